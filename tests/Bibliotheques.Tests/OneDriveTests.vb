Imports Microsoft.Win32
Imports Xunit

' L8 : oneDriveConvert.OneDrivePathConverter sur des clés de registre écrites par le test.
Public Class OneDriveTests
    Inherits AvecDossier
    ''' <summary>
    ''' Per-user registry root where the converter looks for OneDrive providers. Each test adds a
    ''' subkey under a fresh GUID in braces.
    ''' </summary>
    Private Const Cle = "Software\SyncEngines\Providers\OneDrive\"
    Private ReadOnly guid As String = System.Guid.NewGuid().ToString("B")

    Public Sub New()
        Using k = Registry.CurrentUser.CreateSubKey(Cle & guid)
            ' The namespace URL is mapped to the temporary folder as mount point. Rapports exists
            ' there, so it can be resolved.
            k.SetValue("UrlNamespace", "https://onedrive.test/perso/")
            k.SetValue("MountPoint", dossier)
        End Using
        IO.Directory.CreateDirectory(IO.Path.Combine(dossier, "Rapports"))
    End Sub

    Public Overrides Sub Dispose()
        ' The GUID key and its values are removed before the base class deletes the folder.
        Registry.CurrentUser.DeleteSubKeyTree(Cle & guid)
        MyBase.Dispose()
    End Sub

    <Fact> Public Sub CheminLocal()
        Dim c As New oneDriveConvert.OneDrivePathConverter
        Assert.Equal(dossier & "\Rapports", c.GetCheminLocal("https://onedrive.test/perso/Rapports"))
        ' Un dossier de site absent en local est sauté.
        Assert.Equal(dossier & "\Rapports", c.GetCheminLocal("https://onedrive.test/perso/Equipe/Rapports"))
        ' A URL outside every registered namespace, and a plain path, come back unchanged.
        Assert.Equal("https://ailleurs.test/x", c.GetCheminLocal("https://ailleurs.test/x"))
        Assert.Equal("/tmp/x", c.GetCheminLocal("/tmp/x"))
    End Sub
End Class
