''' <summary>
''' Names one of the map's property filters in cboFilters; the caller fills cboFilters and reads
''' back the formula filed under Filter.
''' </summary>
Public Class FilterDialog

    Private mCancelled As Boolean = True
    Private mFilter As String = ""

    ''' <summary>True unless OK accepted a name.</summary>
    Public ReadOnly Property Cancelled() As Boolean
        Get
            Return mCancelled
        End Get
    End Property

    ''' <summary>The name that OK accepted.</summary>
    Public ReadOnly Property Filter() As String
        Get
            Return mFilter
        End Get
    End Property

    ''' <summary>What OK does with the name before the dialog closes; False keeps it open.</summary>
    Protected Overridable Function Accept(ByVal sName As String) As Boolean
        Return True
    End Function

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim sName As String = cboFilters.Text.Trim
        If Not Accept(sName) Then Exit Sub
        mFilter = sName
        mCancelled = False
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
