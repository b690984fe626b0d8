Namespace CopieMemoire
Public Class Telnelix

    ''' <summary>
    ''' The form has no control box, so this button is the only way to close it.
    ''' </summary>
    Private Sub btnFermer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFermer.Click
        Me.Dispose()
    End Sub
End Class
End Namespace
