' Closes the clipboard notice once staff confirm the external steps.
Namespace CopieMemoire
Public Class Telnelix

    Private Sub btnFermer_Click(sender As System.Object, e As System.EventArgs) Handles btnFermer.Click
        Me.Dispose()

    End Sub

End Class
End Namespace
