Partial Public Class CrimeWizard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Write-only, so callers can set the overlay but never read it back.
    ''' </summary>
    Public WriteOnly Property Overlay() As Integer
        Set(ByVal value As Integer)
            ' Stored unchanged, with no validation.
            iOverlay = value
        End Set
    End Property

End Class
