''' <summary>Configuration des listes : le fichier des listes en usage (listes.ini ou listes_EN.ini), modifiable et enregistré.</summary>
Public Class frmListeConfig
    Inherits Form

    ''' <summary>
    ''' Anchored on all four sides, the text box grows with the dialog while the buttons keep to the
    ''' bottom right corner.
    ''' </summary>
    Friend WithEvents TextBox1 As New TextBox With {.Multiline = True, .ScrollBars = ScrollBars.Both, .Location = New Point(10, 10), .Size = New Size(580, 340), .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right}

    Public Sub New()
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(600, 400)
        Controls.Add(TextBox1)
        ' Rang 2 puts Save to the left of Cancel: x = 600 - 200 = 400, against 500 for Cancel.
        AcceptButton = boutonDialogue(Me, texteLangue("Enregistrer", "Save"), DialogResult.OK, 2)
        CancelButton = boutonDialogue(Me, texteLangue("Annuler", "Cancel"), DialogResult.Cancel, 1)
    End Sub

    Private Sub frmListeConfig_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' VisibleChanged also fires on hiding. The file is reread each time the dialog is shown,
        ' and a missing file gives an empty box.
        If Not Visible Then Exit Sub
        Text = texteLangue("Configuration des listes", "Lists configuration") & " - " & FichiniListes
        Dim fichier As String = ChemAppli & "\" & FichiniListes
        TextBox1.Text = If(My.Computer.FileSystem.FileExists(fichier), My.Computer.FileSystem.ReadAllText(fichier), "")
    End Sub

    Private Sub frmListeConfig_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Only a close through Save writes, and it replaces the whole file, in UTF-8 without a
        ' byte order mark.
        If DialogResult = DialogResult.OK Then My.Computer.FileSystem.WriteAllText(ChemAppli & "\" & FichiniListes, TextBox1.Text, False, New Text.UTF8Encoding(False))
    End Sub
End Class
