''' <summary>
''' Saves the formula as a property filter under the name typed or picked in cboFilters.
''' </summary>
Public Class SaveFilter

    Private mCancelled As Boolean = True
    Private mFilter As String = ""

    ''' <summary>The formula that OK saves.</summary>
    Public Property Formula() As String

    ''' <summary>True unless OK saved the filter.</summary>
    Public ReadOnly Property Cancelled() As Boolean
        Get
            Return mCancelled
        End Get
    End Property

    ''' <summary>The name the formula was saved under.</summary>
    Public ReadOnly Property Filter() As String
        Get
            Return mFilter
        End Get
    End Property

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim sName As String = cboFilters.Text.Trim
        If sName = "" Then
            MsgBox("Please enter a name for the filter", MsgBoxStyle.Exclamation, "Save Filter")
            Exit Sub
        End If
        Loader.SIS.CreatePropertyFilter(sName, Formula)
        mFilter = sName
        mCancelled = False
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
