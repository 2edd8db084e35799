''' <summary>Choix du modèle d'analyseur (FEnX ou FEnX2) : dossiers de la base, logo et clé "type analyseur" de peltevo.ini.</summary>
Public Class typeFenx
    Inherits Form

    Friend WithEvents rbFenx1 As New RadioButton With {.Text = "FEnX", .Location = New Point(20, 20), .AutoSize = True}
    Friend WithEvents rbFenx2 As New RadioButton With {.Text = "FEnX2", .Location = New Point(20, 50), .AutoSize = True}

    Public Sub New()
        Text = texteLangue("Modèle de l'analyseur", "Analyser model")
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(300, 130)
        Controls.AddRange({rbFenx1, rbFenx2})
        AcceptButton = boutonDialogue(Me, "OK", DialogResult.OK, 2)
        CancelButton = boutonDialogue(Me, texteLangue("Annuler", "Cancel"), DialogResult.Cancel, 1)
    End Sub

    ''' <summary>
    ''' The buttons are set from CurrentAnalyseur each time the form becomes visible, so a reshown
    ''' instance reflects the current model. Any value other than FEnX2 selects FEnX.
    ''' </summary>
    Private Sub typeFenx_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Visible Then Exit Sub
        rbFenx1.Checked = CurrentAnalyseur <> typeAnalyseur.FEnX2
        rbFenx2.Checked = CurrentAnalyseur = typeAnalyseur.FEnX2
    End Sub

    Private Sub typeFenx_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Only OK applies the choice. With FEnX2 checked it calls definitFenx2Actif; otherwise it
        ' calls definitFenx1Actif, so OK with neither button checked picks FEnX. On Cancel this
        ' handler calls neither.
        If DialogResult <> DialogResult.OK Then Exit Sub
        If rbFenx2.Checked Then definitFenx2Actif() Else definitFenx1Actif()
    End Sub
End Class
