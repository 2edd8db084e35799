''' <summary>Mot de passe demandé avant l'importation des spectres : LeMotDePasseOk passe à True s'il est juste.</summary>
Public Class motdepasse
    Inherits Form

    Friend WithEvents TextBox1 As New TextBox With {.UseSystemPasswordChar = True, .Location = New Point(20, 20), .Width = 260}

    Public Sub New()
        Text = texteLangue("Mot de passe", "Password")
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(300, 100)
        Controls.Add(TextBox1)
        AcceptButton = boutonDialogue(Me, "OK", DialogResult.OK, 2)
        CancelButton = boutonDialogue(Me, texteLangue("Annuler", "Cancel"), DialogResult.Cancel, 1)
    End Sub

    Private Sub motdepasse_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' LeMotDePasseOk is True only when the dialog closed with OK and the typed text equals
        ' MdpAcces; Cancel or a wrong entry sets it to False.
        LeMotDePasseOk = DialogResult = DialogResult.OK AndAlso TextBox1.Text = MdpAcces
        ' Cleared on each close, so the previous entry is gone if the same instance is shown
        ' again.
        TextBox1.Text = ""
    End Sub
End Class
