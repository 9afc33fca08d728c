''' <summary>
''' Form class whose tile-creation cancel button click handler is empty.
''' </summary>
Public Class Progress

    Private Sub Button_CancelCreateTiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
End Class
