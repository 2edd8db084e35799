''' <summary>Notes de version : le fichier releaseNotes.txt livré à côté du programme.</summary>
Public Class releaseNotes
    Inherits Form

    ''' <summary>
    ''' Multiline, read-only box with both scroll bars, anchored on all sides so it resizes with the
    ''' form.
    ''' </summary>
    Friend WithEvents TextBox1 As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .Location = New Point(10, 10), .Size = New Size(580, 340), .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right}

    Public Sub New()
        Text = texteLangue("Notes de version", "Release notes") & " - " & NomApp & " " & VersionApp()
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(600, 400)
        Controls.Add(TextBox1)
        AcceptButton = boutonDialogue(Me, "OK", DialogResult.OK, 1)
    End Sub

    ''' <summary>
    ''' The notes are read on each Load. A missing releaseNotes.txt in ChemAppli leaves the box
    ''' empty rather than raising an error.
    ''' </summary>
    Private Sub releaseNotes_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim fichier As String = ChemAppli & "\releaseNotes.txt"
        TextBox1.Text = If(My.Computer.FileSystem.FileExists(fichier), My.Computer.FileSystem.ReadAllText(fichier), "")
    End Sub
End Class
