Imports System.IO
Imports Xunit

''' <summary>
''' PelteVo.exe démarre dans un dossier neuf (copie de sa sortie de build), sous Mono et
''' l'affichage X de test.sh ; on lit peltevo.ini et les titres des fenêtres ouvertes (xwininfo),
''' puis le processus est arrêté (aucune boîte de dialogue ne reste ouverte).
''' </summary>
Public Class DemarrageTests
    Implements IDisposable

    Private ReadOnly dossiers As New List(Of String)

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each d As String In dossiers
            Directory.Delete(d, True)
        Next
    End Sub

    Private Shared ReadOnly Sortie As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "002_PelteVo", "src", "bin", "Debug"))

    ' Copie le programme dans un dossier neuf, avec un peltevo.ini de départ éventuel.
    Private Function DossierNeuf(Optional ini As String = Nothing) As String
        Dim dossier As String = Path.Combine(Path.GetTempPath(), "peltevo-" & Guid.NewGuid.ToString("N"))
        dossiers.Add(dossier)
        For Each f As String In Directory.GetFiles(Sortie, "*", SearchOption.AllDirectories)
            Dim relatif As String = f.Substring(Sortie.Length + 1)
            If relatif.StartsWith("Dossiers") OrElse relatif = "peltevo.ini" OrElse relatif.StartsWith("Log_") Then Continue For
            Directory.CreateDirectory(Path.GetDirectoryName(Path.Combine(dossier, relatif)))
            File.Copy(f, Path.Combine(dossier, relatif))
        Next
        If ini IsNot Nothing Then File.WriteAllText(Path.Combine(dossier, "peltevo.ini"), ini.Replace(vbLf, vbCrLf))
        Return dossier
    End Function

    Private Shared Function Fenetres() As String
        Dim psi As New ProcessStartInfo("xwininfo", "-root -tree") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using p As Process = Process.Start(psi)
            Dim texte As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return texte
        End Using
    End Function

    ''' <summary>Lance PelteVo, attend une fenêtre dont le titre contient attendu, et rend tous les titres vus.</summary>
    Private Shared Function Lance(dossier As String, arguments As String, attendu As String, Optional classeur As String = Nothing) As String
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(dossier, "PelteVo.exe") & """ " & arguments) With {.UseShellExecute = False, .WorkingDirectory = dossier}
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        psi.EnvironmentVariables.Remove("PELTEVO_EXCEL_CLASSEUR")
        If classeur IsNot Nothing Then psi.EnvironmentVariables("PELTEVO_EXCEL_CLASSEUR") = classeur
        Dim titres As String = ""
        ' Sous Mono, PelteVo tombe parfois au démarrage (SIGSEGV dans libX11) quand la boîte « mot de
        ' passe erroné » de la détection automatique s'ouvre depuis un autre fil : un second essai.
        For essai As Integer = 1 To 2
            Dim tombe As Boolean
            Using p As Process = Process.Start(psi)
                Try
                    Dim fin As Date = Now.AddSeconds(90)
                    Do While Now < fin AndAlso Not p.HasExited
                        titres = Fenetres()
                        If titres.Contains(attendu) Then Exit Do
                        Threading.Thread.Sleep(500)
                    Loop
                    tombe = p.HasExited AndAlso Not titres.Contains(attendu)
                Finally
                    If Not p.HasExited Then p.Kill()
                    p.WaitForExit()
                End Try
            End Using
            If Not tombe Then Exit For
        Next
        Return titres
    End Function

    <Fact>
    Public Sub Demarrage_enFrancais_ecritLesValeursParDefautDuIni()
        Dim dossier As String = DossierNeuf()
        ' Sans modèle d'analyseur dans l'ini, le choix du modèle s'ouvre au démarrage.
        Dim titres As String = Lance(dossier, "/NOMAJ", "Modèle de l'analyseur")
        Assert.Contains("Modèle de l'analyseur", titres)
        Dim ini As String = File.ReadAllText(Path.Combine(dossier, "peltevo.ini"))
        Assert.Contains("chemin enregistrement dossiers=" & dossier & "\Dossiers", ini)
        Assert.Contains("Ouvertures avec les murs=OUI", ini)
        Assert.Contains("valeur1=0.31;0.02;SRM2575;BRINOLOR", ini)
        Assert.Contains("valeur3=1.04;0.06;SRM2573;BRINOLOR", ini)
        Assert.Contains("classement selon ordre saisie pièce=True", ini)
        Assert.True(Directory.Exists(Path.Combine(dossier, "Dossiers", "Poussières")))
    End Sub

    <Fact>
    Public Sub Demarrage_langueEnglish_choisitLAnglais_etUneAutreValeurLeFrancais()
        Assert.Contains("Analyser model", Lance(DossierNeuf("[configuration]" & vbLf & "langue=English" & vbLf), "/NOMAJ", "Analyser model"))
        ' Seule la valeur exacte "English" donne l'anglais.
        Assert.Contains("Modèle de l'analyseur", Lance(DossierNeuf("[configuration]" & vbLf & "langue=english" & vbLf), "/NOMAJ", "Modèle de l'analyseur"))
    End Sub

    <Fact>
    Public Sub SwitchDT_rattacheLeClasseurOuvert_sinonDemarreSansDistotablet()
        Dim ini As String = "[configuration]" & vbLf & "type analyseur=FEnX" & vbLf
        Dim dossier As String = DossierNeuf(ini)
        Dim classeur As String = Path.Combine(dossier, "Dossier client.txt")
        File.WriteAllText(classeur, "[DIVERS]" & vbLf & "@no_dossier=B2" & vbLf & "B2=D-001" & vbLf)
        ' Casse quelconque et switch inconnu ignoré : /dt rattache le classeur, dont le nom passe dans le titre.
        Dim version As String = FileVersionInfo.GetVersionInfo(Path.Combine(dossier, "PelteVo.exe")).FileVersion
        Dim v As String = String.Join(".", version.Split("."c).Take(3))
        Assert.Contains("PelteVo - " & v & " - Dossier client.txt", Lance(dossier, "/NOMAJ /ZZZ /dt", "Dossier client.txt", classeur))
        ' Sans classeur ouvert, recupExcel échoue et PelteVo démarre sans Distotablet.
        Dim titres As String = Lance(DossierNeuf(ini), "/NOMAJ /DT", """PelteVo - " & v & """")
        Assert.Contains("""PelteVo - " & v & """", titres)
    End Sub

End Class
