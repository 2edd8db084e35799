''' <summary>À propos : nom, version, société et copyright de l'application.</summary>
Public Class AboutBox1
    Inherits Form

    Public Sub New()
        Dim info = My.Application.Info
        Text = texteLangue("À propos de ", "About ") & info.Title
        Controls.Add(New Label With {.Location = New Point(20, 20), .Size = New Size(360, 100),
                     .Text = info.ProductName & vbCrLf & "Version " & VersionApp() & vbCrLf & info.CompanyName & vbCrLf & info.Copyright & vbCrLf & info.Description})
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        ' Must come before boutonDialogue, which places the button from the current client size:
        ' with rang 1 the OK button gets x = 400 - 100 = 300, at the bottom right.
        ClientSize = New Size(400, 170)
        AcceptButton = boutonDialogue(Me, "OK", DialogResult.OK, 1)
    End Sub
End Class
