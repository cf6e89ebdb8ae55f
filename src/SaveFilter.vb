''' <summary>
''' Saves the formula as a property filter under the name typed or picked in cboFilters.
''' </summary>
Public Class SaveFilter
    Inherits FilterDialog

    ''' <summary>The formula that OK saves.</summary>
    Public Property Formula() As String

    Public Sub New()
        Me.Text = "Save Filter"
        Label1.Text = "Save the filter as:"
    End Sub

    Protected Overrides Function Accept(ByVal sName As String) As Boolean
        If sName = "" Then
            MsgBox("Please enter a name for the filter", MsgBoxStyle.Exclamation, "Save Filter")
            Return False
        End If
        Loader.SIS.CreatePropertyFilter(sName, Formula)
        Return True
    End Function

End Class
