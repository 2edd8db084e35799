Imports System.Windows.Forms
Imports Xunit

' L2 à L6 : renmeNix.LogErreur et renmeNix.Outils (versions, codage, textes et fichiers, système).
Public Class OutilsTests
    Inherits AvecDossier
    ''' <summary>
    ''' xunit builds a new class instance for each test, so every test gets its own Outils and its
    ''' own folder.
    ''' </summary>
    Private ReadOnly o As New renmeNix.Outils

    ''' <summary>
    ''' Builds a path in the test folder. With text it also writes the file; without text it only
    ''' returns the path, which lets a test name an output file or an absent one.
    ''' </summary>
    Private Function Fichier(nom As String, Optional texte As String = Nothing) As String
        Dim f = IO.Path.Combine(dossier, nom)
        If texte IsNot Nothing Then IO.File.WriteAllText(f, texte)
        Return f
    End Function

    <Fact> Public Sub LogDate()
        ' With True the log keeps the given file name, and lines go to CheminLog.
        Dim log As New renmeNix.LogErreur(True) With {.CheminLog = dossier, .nomFichierLog = "Log_Peltevo.txt"}
        log.ecrit_log("connexion perdue")
        ' The False second argument still writes a line; the two calls give exactly two lines.
        log.ecrit_log("reprise", False)
        Dim lignes = IO.File.ReadAllLines(Fichier("Log_Peltevo.txt"))
        Assert.Equal(2, lignes.Length)
        Assert.EndsWith(" : reprise", lignes(1))
        ' The text before " : " must survive a CDate then CStr round trip, so it is a date in the
        ' current culture's format.
        Assert.Equal(CStr(CDate(lignes(0).Substring(0, lignes(0).IndexOf(" : ")))), lignes(0).Substring(0, lignes(0).IndexOf(" : ")))
        ' Nom non unique : la date entre dans le nom, sans / ni :.
        Dim autre As New renmeNix.LogErreur(False)
        Assert.Matches("^Log\.txt-[^/:]+\.txt$", autre.nomFichierLog)
    End Sub

    <Fact> Public Sub Versions()
        ' My.Application.Info est celui de l'exe lancé ; sous la console xunit (pas d'exe d'entrée), renmeNix.
        Dim exe = If(Reflection.Assembly.GetEntryAssembly(), GetType(renmeNix.Outils).Assembly).GetName()
        Assert.Equal(exe.Version.ToString(3), o.versionApp())
        Assert.Equal(exe.Name, o.nomApp())
        Assert.Equal("01.02.12", o.versionApp2("1.2.12.0"))
        Dim ancien = Net.WebRequest.DefaultWebProxy
        Try   ' le proxy sur un port fermé de cette machine : rien ne sort, échec de la page.
            Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:" & PortLibre())
            Assert.Equal("???Err", o.versionEnLigne(renmeNix.Outils.nomLogiciel.Peltevo))
        Finally
            ' The default proxy is process-wide, so it is restored even when an assert fails.
            Net.WebRequest.DefaultWebProxy = ancien
        End Try
    End Sub

    Friend Shared Function PortLibre() As Integer
        ' Port 0 lets the system pick a free loopback port. The listener is stopped at once, so
        ' the port is only likely to still be free when the caller uses it.
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        PortLibre = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
    End Function

    <Fact> Public Sub ComparaisonDeVersions()
        ' versionCompare : vrai quand la version en ligne est plus récente.
        Assert.True(o.versionCompare("1.2.3", "1.2.4"))
        ' Parts compare as numbers, not as text: 9 is less than 10.
        Assert.True(o.versionCompare("1.9.3", "1.10.3"))
        Assert.True(o.versionCompare("1.5.0", "2.1.0"))
        Assert.True(o.versionCompare("1.2.5", "1.3.1"))
        Assert.False(o.versionCompare("1.2.3", "1.2.3"))
        Assert.False(o.versionCompare("1.3.0", "1.2.9"))
        ' An unparsable online version gives False, so ???Err counts as not newer.
        Assert.False(o.versionCompare("1.2.3", "???Err"))
        ' versionCompareOLd : vrai dès qu'une partie en ligne est plus grande.
        Assert.True(o.versionCompareOLd("1.9.9", "2.0.0"))
        ' versionCompareOLd also compares numerically: 3 against 10 in the third part.
        Assert.True(o.versionCompareOLd("1.2.3", "1.2.10"))
        Assert.False(o.versionCompareOLd("1.2.3", "1.2.3"))
        ' A non-numeric local version gives False.
        Assert.False(o.versionCompareOLd("abc", "1.0.0"))
    End Sub

    <Fact> Public Sub Codage()
        Dim chiffre = o.AES_Encrypt("secret é", "k")
        ' The same text and key always give this ciphertext, so the encryption is deterministic.
        Assert.Equal("RFmw0OTqEidCWxYVb/+bxA==", chiffre)
        Assert.Equal("secret é", o.AES_Decrypt(chiffre, "k"))
        ' A wrong key, or input that is not base64, returns Nothing rather than throwing.
        Assert.Null(o.AES_Decrypt(chiffre, "autre"))
        Assert.Null(o.AES_Decrypt("pas du base64", "k"))
        Assert.Equal("bWVzdXJlIMOp", o.base64FluxEncode("mesure é"))
        Assert.Equal("mesure é", o.base64FluxDecode("bWVzdXJlIMOp"))
        ' Invalid base64 decodes to an empty string.
        Assert.Equal("", o.base64FluxDecode("%%"))
        ' Fichiers : en base64 et retour.
        Dim source = Fichier("a.bin", "données")
        ' Encoding a file gives exactly Convert.ToBase64String of its raw bytes.
        Assert.Equal(Convert.ToBase64String(IO.File.ReadAllBytes(source)), o.base64FileEncodeToFlux(source))
        o.base64FluxDecodeToFile(o.base64FileEncodeToFlux(source), Fichier("b.bin"))
        o.Base64EncodeFile(source, Fichier("c.b64"))
        o.Base64DecodeFile(Fichier("c.b64"), Fichier("d.bin"))
        ' Both routes, through a string and through a .b64 file, restore the original bytes.
        Assert.Equal(IO.File.ReadAllBytes(source), o.FileEncodeToBytes(Fichier("b.bin")))
        Assert.Equal(IO.File.ReadAllBytes(source), IO.File.ReadAllBytes(Fichier("d.bin")))
        ' A missing file gives Nothing here, but an empty string from base64FileEncodeToFlux.
        Assert.Null(o.FileEncodeToBytes(Fichier("absent")))
        Assert.Equal("", o.base64FileEncodeToFlux(Fichier("absent")))
    End Sub

    <Fact> Public Sub TextesEtFichiers()
        ' Accents are stripped, and spaces and apostrophes become underscores.
        Assert.Equal("eleve_a_l_ete", o.UnAccent("élève à l'été"))
        ' Slashes become hyphens.
        Assert.Equal("a-b-c", o.validTexteCharRegex("a/b/c"))
        Assert.True(o.GetIsValidName("rapport 2023.xlsx"))
        Assert.False(o.GetIsValidName("rapport:2023"))
        ' A § is refused just like a colon.
        Assert.False(o.GetIsValidName("a§b"))
        Assert.True(o.isValidEmail("jean.dupont@exemple.fr"))
        ' An address whose domain has no dot is refused.
        Assert.False(o.isValidEmail("jean@exemple"))
        ' DateFrancais reads the day first.
        Assert.Equal(#12/25/2023#, o.DateFrancais("25/12/2023"))
        ' ArrondiSup rounds up, to two decimals by default: 1.231 gives 1.24, and with 0 decimals
        ' 1.2 gives 2.
        Assert.Equal(1.24, o.ArrondiSup(1.231))
        Assert.Equal(2.0, o.ArrondiSup(1.2, 0))
        ' test_difference : vrai si les contenus diffèrent ou si un fichier manque.
        Dim a = Fichier("a.txt", "abc"), b = Fichier("b.txt", "xyz"), c = Fichier("c.txt", "abcd")
        Assert.True(o.test_difference(a, b))
        Assert.False(o.test_difference(a, Fichier("e.txt", "abc")))
        ' The same prefix with a different length still counts as different.
        Assert.True(o.test_difference(a, c))
        Assert.True(o.test_difference(a, Fichier("absent")))
        ' A Nothing path counts as different.
        Assert.True(o.test_difference(Nothing, a))
        ' FindFocussedControl follows ActiveControl down through nested containers to the
        ' innermost control.
        Using conteneur As New UserControl, interieur As New UserControl, champ As New TextBox
            interieur.Controls.Add(champ)
            conteneur.Controls.Add(interieur)
            conteneur.ActiveControl = interieur
            interieur.ActiveControl = champ
            Assert.Same(champ, o.FindFocussedControl(conteneur))
        End Using
    End Sub

    <Fact> Public Sub Systeme()
        Assert.Equal(Environment.UserName, o.GetUserName())
        Dim principal = Threading.Thread.CurrentPrincipal
        Try   ' principal Windows (cadre d'application VB) : nom "machine\utilisateur".
            Threading.Thread.CurrentPrincipal = New Security.Principal.WindowsPrincipal(Security.Principal.WindowsIdentity.GetCurrent())
            ' The machine prefix is dropped, leaving only the user name.
            Assert.Equal(Environment.UserName, o.GetUserName())
        Finally
            Threading.Thread.CurrentPrincipal = principal
        End Try
        ' isUserAdmin is expected to be True exactly when the user is root.
        Assert.Equal(Environment.UserName = "root", o.isUserAdmin())
        Dim separateur = o.DecimalSeparator
        Assert.Contains(separateur, {".", ","})
        o.DecimalSeparator = ","
        Assert.Equal(",", o.DecimalSeparator)
        ' Only "." and "," are accepted. A ";" is ignored, and the previous value stays.
        o.DecimalSeparator = ";"
        Assert.Equal(",", o.DecimalSeparator)
        ' The original separator is put back for later tests.
        o.DecimalSeparator = separateur
        Assert.Equal(Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable(), o.IsInternetConnect())
        ' A reverse lookup of the loopback address gives localhost.
        Assert.Equal("localhost", o.IPToDNS("127.0.0.1"))
    End Sub
End Class
