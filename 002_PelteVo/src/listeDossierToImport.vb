''' <summary>Choix des dossiers du FEnX à importer : les noms cochés vont dans FilesToImport.</summary>
Public Class listeDossierToImport
    Inherits Form

    ''' <summary>
    ''' CheckOnClick lets one click toggle an item, and the four anchors make the list grow with the
    ''' dialog.
    ''' </summary>
    Friend WithEvents CheckedListBox1 As New CheckedListBox With {.Location = New Point(10, 10), .Size = New Size(380, 300), .CheckOnClick = True, .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right}

    Public Sub New()
        Text = texteLangue("Dossiers à importer", "Folders to import")
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(400, 360)
        Controls.Add(CheckedListBox1)
        AcceptButton = boutonDialogue(Me, texteLangue("Importer", "Import"), DialogResult.OK, 2)
        CancelButton = boutonDialogue(Me, texteLangue("Annuler", "Cancel"), DialogResult.Cancel, 1)
    End Sub

    Private Sub listeDossierToImport_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Only an OK close adds names: each checked item's text is appended to FilesToImport,
        ' which this handler does not clear, so earlier entries stay.
        If DialogResult <> DialogResult.OK Then Exit Sub
        For Each nom As Object In CheckedListBox1.CheckedItems
            FilesToImport.Add(nom.ToString)
        Next
    End Sub
End Class
