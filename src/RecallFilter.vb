''' <summary>
''' Picks one of the map's saved property filters from cboFilters.
''' </summary>
Public Class RecallFilter

    Private mCancelled As Boolean = True
    Private mFilter As String = ""

    ''' <summary>True unless OK picked a filter.</summary>
    Public ReadOnly Property Cancelled() As Boolean
        Get
            Return mCancelled
        End Get
    End Property

    ''' <summary>The name of the picked filter.</summary>
    Public ReadOnly Property Filter() As String
        Get
            Return mFilter
        End Get
    End Property

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        mFilter = cboFilters.Text
        mCancelled = False
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
