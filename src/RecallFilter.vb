''' <summary>
''' Picks one of the map's saved property filters from cboFilters.
''' </summary>
Public Class RecallFilter
    Inherits FilterDialog

    Public Sub New()
        Me.Text = "Recall Filter"
        Label1.Text = "Recall the filter:"
        cboFilters.DropDownStyle = ComboBoxStyle.DropDownList
    End Sub

End Class
