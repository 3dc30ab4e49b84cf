''' <summary>
''' Help window that hides itself, instead of closing, when its button is clicked.
''' </summary>
Public Class LgfHelpForm

    Private Sub CommandButton1_Click(sender As System.Object, e As System.EventArgs) Handles CommandButton1.Click
        ' Hiding leaves the form undisposed, so it can be shown again.
        Me.Hide()
    End Sub
End Class
