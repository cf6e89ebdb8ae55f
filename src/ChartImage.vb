''' <summary>
''' A plain window that shows a sample chart; the caller sets its title.
''' </summary>
Public Class ChartImage
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Me.ClientSize = New System.Drawing.Size(400, 300)
        Me.StartPosition = FormStartPosition.CenterParent
    End Sub

End Class
