''' <summary>
''' Each button hides the form and sets shared fields on FormLayerGroupController: one sets LGFValid
''' True, the other sets it False and empties LayerString.
''' </summary>
Public Class FormStringReport
    Private Sub CommandButton2_Click(sender As Object, e As EventArgs) Handles CommandButton2.Click
        Me.Hide()
        FormLayerGroupController.LGFValid = True
    End Sub

    Private Sub CommandButton3_Click(sender As Object, e As EventArgs) Handles CommandButton3.Click
        Me.Hide()
        FormLayerGroupController.LGFValid = False
        ' LayerString is emptied along with setting LGFValid False, so no string is left over from
        ' this choice.
        FormLayerGroupController.LayerString = ""
    End Sub
End Class
