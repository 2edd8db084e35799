Imports Xunit

' L1 : renmeNix.ComINI sur des fichiers ini faits par les tests (stand-in kernel32).
Public Class ComINITests
    Inherits AvecDossier
    ''' <summary>
    ''' One ComINI instance per test, and every call names the ini file and the test's temporary
    ''' folder.
    ''' </summary>
    Private ReadOnly ini As New renmeNix.ComINI

    <Fact> Public Sub ClesEtSections()
        Assert.True(ini.SetCle("peltevo.ini", "Général", "Langue", "fr", dossier))
        ini.SetCle("peltevo.ini", "Options", "Zoom", "2", dossier)
        ' Writing to "général" lands in the existing "Général" section. The reads below show that
        ' section and key names match without regard to case.
        ini.SetCle("peltevo.ini", "général", "Dossier", "C:\UDs", dossier)
        Assert.Equal("fr", ini.GetCle("peltevo.ini", "GÉNÉRAL".ToLower(), "LANGUE", "x", dossier))
        ' Sections come back in file order, each listed once.
        Assert.Equal({"Général", "Options"}, ini.GetAllSections("peltevo.ini", dossier).Cast(Of String))
        ' GetSectionCles returns the raw name=value lines in the order they were written.
        Assert.Equal({"Langue=fr", "Dossier=C:\UDs"}, ini.GetSectionCles("peltevo.ini", "Général", dossier).Cast(Of String))
        ' SetSection replaces the whole body of the section: Zoom=2 becomes Zoom=3 alone.
        Assert.True(ini.SetSection("peltevo.ini", "Options", "Zoom=3", dossier))
        Assert.Equal({"Zoom=3"}, ini.GetSectionCles("peltevo.ini", "Options", dossier).Cast(Of String))
        Assert.True(ini.ExisteSection("peltevo.ini", "Options", dossier))
        ini.DelSection("peltevo.ini", "Options", dossier)
        Assert.False(ini.ExisteSection("peltevo.ini", "Options", dossier))
        ' After DelSection the file holds only the Général section, with CRLF line ends and a
        ' trailing CRLF.
        Assert.Equal("[Général]" & vbCrLf & "Langue=fr" & vbCrLf & "Dossier=C:\UDs" & vbCrLf,
                     IO.File.ReadAllText(IO.Path.Combine(dossier, "peltevo.ini")))
    End Sub

    <Fact> Public Sub DefautsVideEtAbsent()
        ' Fichier absent : créé vide, défaut rendu, aucune section.
        Assert.Equal("d", ini.GetCle("neuf.ini", "s", "k", "d", dossier))
        Assert.True(IO.File.Exists(IO.Path.Combine(dossier, "neuf.ini")))
        Assert.Empty(ini.GetAllSections("neuf.ini", dossier))
        ' A hand-written file holding a key whose value is blank once trimmed, a 300-character
        ' value and a double-quoted value.
        IO.File.WriteAllText(IO.Path.Combine(dossier, "a.ini"), "[s]" & vbCrLf & " vide = " & vbCrLf & "long=" & New String("x"c, 300) & vbCrLf & "q=""a b""" & vbCrLf)
        ' A blank value counts as absent, so the default comes back, as it does for a missing key
        ' or a missing section.
        Assert.Equal("d", ini.GetCle("a.ini", "s", "vide", "d", dossier))
        Assert.Equal("d", ini.GetCle("a.ini", "s", "absente", "d", dossier))
        Assert.Equal("d", ini.GetCle("a.ini", "autre", "vide", "d", dossier))
        ' On read, values are cut to 254 characters.
        Assert.Equal(254, ini.GetCle("a.ini", "s", "long", "d", dossier).Length)
        ' The surrounding double quotes are removed.
        Assert.Equal("a b", ini.GetCle("a.ini", "s", "q", "d", dossier))
        ' DelCle ôte la ligne de la clé : le défaut revient.
        ini.DelCle("a.ini", "s", "q", dossier)
        Assert.Equal("d", ini.GetCle("a.ini", "s", "q", "d", dossier))
        ' The removed key is also gone from the section listing.
        Assert.DoesNotContain("q=", ini.GetSectionCles("a.ini", "s", dossier).Cast(Of String))
        ' Une section sans clé est dite absente.
        ini.DelSection("a.ini", "s", dossier)
        Assert.False(ini.ExisteSection("a.ini", "s", dossier))
    End Sub

    <Fact> Public Sub DistotabletDistant()
        ' profil_a.ini is the profile named by the per-user pointer file written below.
        Dim profil = IO.Path.Combine(dossier, "profil_a.ini")
        ' Mode local : distotablet.ini lui-même.
        Assert.True(ini.SetCleDisto("Mesures", "seuil", "1.0", dossier))
        Assert.Equal("1.0", ini.GetCle("distotablet.ini", "Mesures", "seuil", "", dossier))
        ' Mode distant : le profil nommé dans NOM_DU_INI_<utilisateur>.txt.
        ini.SetCle("distotablet.ini", "options", "utilisation à distance", "OUI", dossier)
        ' The pointer file is per user, named with Environment.UserName, and its content names the
        ' profile file in the same folder.
        IO.File.WriteAllText(IO.Path.Combine(dossier, "NOM_DU_INI_" & Environment.UserName & ".txt"), "profil_a.ini" & vbCrLf)
        Assert.True(ini.SetCleDisto("Mesures", "seuil", "1.2", dossier))
        Assert.Equal("1.2", ini.GetCleDisto("Mesures", "seuil", "d", dossier))
        Assert.Equal("1.2", ini.GetCle("profil_a.ini", "Mesures", "seuil", "", dossier))
        ' distotablet.ini keeps 1.0, because in remote mode only the profile is written.
        Assert.Equal("1.0", ini.GetCle("distotablet.ini", "Mesures", "seuil", "", dossier))
        ' Sans fichier NOM_DU_INI : pas de profil, distotablet.ini lui-même.
        IO.File.Delete(IO.Path.Combine(dossier, "NOM_DU_INI_" & Environment.UserName & ".txt"))
        ' The remote key is still OUI, but with no pointer file both reading and writing fall back
        ' to distotablet.ini.
        Assert.Equal("1.0", ini.GetCleDisto("Mesures", "seuil", "d", dossier))
        Assert.True(ini.SetCleDisto("Mesures", "seuil", "9", dossier))
        Assert.Equal("9", ini.GetCle("distotablet.ini", "Mesures", "seuil", "", dossier))
    End Sub
End Class
