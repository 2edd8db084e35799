Imports System.IO
Imports System.Reflection
Imports Xunit

''' <summary>
''' Jobs de PelteVo avec l'analyseur (J2, J3, J9, J10, J19, J24, J33, J34, J35), menés par ses
''' propres gestionnaires sur un dossier d'analyseur fait ici (PELTEVO_ANALYSEUR), avec les
''' stand-ins plink.exe et putty.exe qui notent dans plink.log et putty.log ce qu'on leur donne.
''' </summary>
Public Class AnalyseurJobsTests
    Implements IDisposable

    Private ReadOnly mdp As String = PelteVo.Echange_FENX.MdpAcces
    Private ReadOnly temporaires As New List(Of String)
    Private Shared ReadOnly Appli As String = PelteVo.ChemAppli

    Public Sub New()
        ' Derrière le contrôle de fonctions : la valeur qu'il compare lui-même, donnée par le test seul.
        PelteVo.Echange_FENX.MdpAcces = "!FEnX2016"
        PelteVo.Module1.verificationTypeFenx = False
        PelteVo.Module1.afficherMsgMajFenx = True
        PelteVo.Module1.majAnalyseur003ToDo = False
        PelteVo.Module1.dossierFenx = Nothing
        PelteVo.Module1.valDeltaCorrectif = -1
        PelteVo.Module1.currentConnection = PelteVo.typeConnection.filaire
        PelteVo.Module1.NewFrmUd = Nothing
        Environment.SetEnvironmentVariable("PELTEVO_ANALYSEUR", Nothing)
        Environment.SetEnvironmentVariable("PELTEVO_WIFI", Nothing)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        PelteVo.Echange_FENX.MdpAcces = mdp
        Environment.SetEnvironmentVariable("PELTEVO_ANALYSEUR", Nothing)
        Environment.SetEnvironmentVariable("PELTEVO_WIFI", Nothing)
        For Each f As String In temporaires
            If Directory.Exists(f) Then Directory.Delete(f, True) Else File.Delete(f)
        Next
    End Sub

    Private Shared Function Ecrit(racine As String, chemin As String, texte As String) As String
        Dim f As String = Path.Combine(racine, chemin)
        Directory.CreateDirectory(Path.GetDirectoryName(f))
        File.WriteAllText(f, texte)
        Return f
    End Function

    ' Une mesure au format XML de l'analyseur (voir stubs/native/nap-dotnet.c).
    Private Shared Sub Mesure(racine As String, id As Integer, valeur As String, sigma As String)
        Ecrit(racine, "data/cantor/data/measure/measure_" & id.ToString("000000"),
              "<t><i a=""id"">" & id & "</i><t a=""detectionResult""><d a=""value"">" & valeur & "</d><d a=""sigma"">" & sigma &
              "</d><i a=""decision"">1</i></t><t a=""spectrumInformation""><td a=""startDate"">2024:0" & id & ":05T09:10:00.000</td>" &
              "<tp a=""duration"">3.5</tp><tp a=""liveTime"">3.25</tp><d a=""evChannel"">10</d><d a=""offset"">0</d></t><v a=""spectrum"">3 7 2</v></t>")
    End Sub

    ' Un analyseur branché : info.txt (modèle, versions, n° de série), deux mesures, ses fichiers de configuration.
    Private Function Analyseur(Optional modele As String = "FENXV1", Optional controleur As String = "4.0.5", Optional cantor As String = "1.4.0") As String
        Dim r As String = Path.Combine(Path.GetTempPath(), "analyseur-" & Guid.NewGuid.ToString("N"))
        temporaires.Add(r)
        Ecrit(r, "data/studiel/info.txt", "Model" & vbTab & modele & vbLf & "Serial Number" & vbTab & "0042" & vbLf & "Controller version" & vbTab & "v" & controleur & vbLf &
              "MSP server version" & vbTab & "v2.1.0" & vbLf & "MSP Firmware version" & vbTab & "v.3.3" & vbLf & "Cantor version" & vbTab & "v" & cantor & vbLf)
        Mesure(r, 1, "0.45", "0.05")
        Mesure(r, 2, "1.237", "0.112")
        Ecrit(r, "data/studiel/config/config_unit", "<Data><Config_Unit><SN_Analyzer>FENX0042</SN_Analyzer></Config_Unit></Data>")
        Ecrit(r, "data/cantor/config/config_current", "<t><t/><t><t/><t><t n=""com::brinolor::nap::AlgorithmAccuracyChecks""><tp a=""Trefvj_0"">5.0</tp></t><t/><t/>" &
              "<t><tp a=""Tau1_t0"">1</tp><tp a=""TauZn_t1"">1</tp><tp a=""Autre"">1</tp></t><t n=""com::brinolor::nap::AlgorithmParticularities""/></t>" &
              "<t><las a=""amptekConfig""><s>GAIN=2;</s><s>PRET=ON;</s></las></t></t></t>")
        Ecrit(r, "usr/lib/libBrinolorController.so.4.0.5", "ancien")
        Directory.CreateDirectory(Path.Combine(r, "data/norvito/files"))
        Environment.SetEnvironmentVariable("PELTEVO_ANALYSEUR", r)
        Return r
    End Function

    ' Un clic de l'utilisateur sur un contrôle (son événement Click).
    Private Shared Sub Clic(c As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    Private Shared Function Attend(condition As Func(Of Boolean)) As Boolean
        Dim fin As Date = Now.AddSeconds(15)
        Do Until condition() OrElse Now > fin
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Loop
        Return condition()
    End Function

    ' Le journal d'un stand-in (plink ou putty), vidé après lecture.
    Private Shared Function Journal(nom As String) As String
        Dim f As String = Path.Combine(Appli, nom & ".log")
        If Not File.Exists(f) Then Return ""
        Dim texte As String = File.ReadAllText(f)
        File.Delete(f)
        Return texte
    End Function

    ' Vérification manuelle de la connexion (icône de liaison de l'accueil), détection automatique coupée.
    Private Shared Sub Verifie(p As Programme)
        Clic(p.Accueil.PictureBoxLogoConnexion)
    End Sub

    <Fact>
    Public Sub J2_VerificationManuelle_BoiteDInformations_EtDetectionAutomatique()
        Dim maxi As Integer = PelteVo.My.MySettings.Default.NbMaxMesuresFenX
        Using p As New Programme()
            Dim a As PelteVo.accueil = p.Accueil
            Verifie(p)
            Assert.Equal("Analyseur non connecté", a.nomFenxConnecte.Text)
            Analyseur()
            Verifie(p)
            Assert.Equal("0042", a.nomFenxConnecte.Text)

            ' Boîte d'informations ; 4 entrées dans le dossier des mesures (".", "..", deux mesures) atteignent le seuil.
            PelteVo.My.MySettings.Default.NbMaxMesuresFenX = 4
            Clic(a.PictureBoxLogoFENX)
            PelteVo.My.MySettings.Default.NbMaxMesuresFenX = maxi
            Assert.Equal(2, p.Boites.Textes.Count)
            Assert.Equal(PelteVo.Module1.Resources.GetString("id118"), p.Boites.Textes(0))
            Assert.Equal("Modèle : FEnX" & vbCrLf & "N° série : 0042" & vbCrLf & "MSP Server : 2.1.0" & vbCrLf & "Controller : 4.0.5" & vbCrLf &
                         "Version Cantor : 1.4.0" & vbCrLf & "MSP Firmware : 3.3" & vbCrLf & "Nombre de mesures : 4", p.Boites.Textes(1))

            ' Détection automatique : activée, la surveillance vérifie aussitôt (analyseur débranché) ; désactivée, elle s'arrête.
            Environment.SetEnvironmentVariable("PELTEVO_ANALYSEUR", Nothing)
            Clic(a.PictureBoxModeDetect)
            Try
                Assert.False(CBool(PelteVo.My.MySettings.Default("disableAutoDetectFenx")))
                Assert.True(Attend(Function() a.nomFenxConnecte.Text = "Analyseur non connecté"))
            Finally
                Clic(a.PictureBoxModeDetect)
            End Try
            Assert.True(CBool(PelteVo.My.MySettings.Default("disableAutoDetectFenx")))
            Assert.True(PelteVo.Module1.disableAutoFenxDetection)
        End Using
    End Sub

    ' Le choix du modèle (typeFenx) validé sur le modèle donné.
    Private Shared Sub ChoisitLeModele(p As Programme, fenx2 As Boolean)
        p.Boites.Dialogue = Sub(f As Form)
                                Dim t As PelteVo.typeFenx = DirectCast(f, PelteVo.typeFenx)
                                If fenx2 Then t.rbFenx2.Checked = True Else t.rbFenx1.Checked = True
                                t.AcceptButton.PerformClick()
                            End Sub
    End Sub

    Private Shared Function ModeleDuIni() As String
        Return PelteVo.Module1.IniFile.GetCle(PelteVo.Module1.FichiniPelteVo, "configuration", "type analyseur", "", "")
    End Function

    <Fact>
    Public Sub J3_ModeleChoisiAuDemarrageSansModele_PuisParLeMenu_refuseFenetreDesUDOuverte()
        Using p As New Programme("")
            ' Au démarrage sans modèle, le choix s'ouvre (ici refermé) : rien n'est écrit ; validé sur FEnX2, il est gardé.
            Assert.Equal("", ModeleDuIni())
            ChoisitLeModele(p, True)
            GetType(PelteVo.accueil).GetMethod("accueil_Shown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(p.Accueil, {p.Accueil, EventArgs.Empty})
            Assert.Equal("FEnX2", ModeleDuIni())
            Assert.Equal(PelteVo.typeAnalyseur.FEnX2, PelteVo.Module1.CurrentAnalyseur)
            Assert.EndsWith("\database2\database_unit.xml", PelteVo.Module1.FileXmlDataBaseUnit)

            ChoisitLeModele(p, False)
            p.Accueil.ModèleDeLanalyseurToolStripMenuItem1.PerformClick()
            Assert.Equal("FEnX", ModeleDuIni())
            Assert.Equal("database", PelteVo.Module1.RepDataBase)

            ' Fenêtre des UD ouverte : refusé.
            p.Accueil.PréparerUnDossierToolStripMenuItem.PerformClick()
            ChoisitLeModele(p, True)
            p.Accueil.ModèleDeLanalyseurToolStripMenuItem1.PerformClick()
            Assert.Equal({PelteVo.Module1.Resources.GetString("id198")}, p.Boites.Textes)
            Assert.Equal("FEnX", ModeleDuIni())
        End Using
    End Sub

    ' La fenêtre des UD (menu Préparer un dossier) avec deux UD saisies.
    Private Shared Function FenetreDesUds(p As Programme) As PelteVo.RoomElementsForm
        p.Accueil.PréparerUnDossierToolStripMenuItem.PerformClick()
        Dim f As PelteVo.RoomElementsForm = PelteVo.Module1.NewFrmUd
        Dim colonnes As String() = {"local", "zone", "unitediag", "substrat", "revetement", "statut", "observations"}
        For Each ud As String() In {({"Salon", "A", "Mur", "Plâtre", "Peinture", "mesurée", "fissures"}), ({"Cuisine", "B", "Porte", "Bois", "Vernis", "Non mesurée", ""})}
            Dim r As DataGridViewRow = f.dgvUds.Rows(f.dgvUds.Rows.Add())
            For i As Integer = 0 To colonnes.Length - 1
                r.Cells(colonnes(i)).Value = ud(i)
            Next
            r.Cells("imagelocal").ToolTipText = ud(0).ToLower & ".png"
        Next
        Return f
    End Function

    ' Clic sur l'icône d'acquisition (colonne acquireFenx) d'une ligne de la grille des UD ; rend la teneur et la précision.
    Private Shared Function Acquiert(f As PelteVo.RoomElementsForm, ligne As Integer) As String
        Dim g As DataGridView = f.dgvUds
        g.CurrentCell = g.Rows(ligne).Cells("acquireFenx")
        GetType(DataGridView).GetMethod("OnCellClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(g, {New DataGridViewCellEventArgs(g.CurrentCell.ColumnIndex, ligne)})
        Return g.Rows(ligne).Cells("teneur").Value & " " & g.Rows(ligne).Cells("précision").Value
    End Function

    <Fact>
    Public Sub J9_TeneurDUneUDDepuisLaDerniereMesure_refuseeAnalyseurNonConnecte()
        Using p As New Programme()
            Dim f As PelteVo.RoomElementsForm = FenetreDesUds(p)
            Assert.Equal(" ", Acquiert(f, 0))
            Assert.Equal({PelteVo.Module1.Resources.GetString("id185")}, p.Boites.Textes)
            ' FEnX v1 au contrôleur 4.0.5 : dernière mesure tronquée au centième, plus 0,05.
            Dim r As String = Analyseur()
            Verifie(p)
            Assert.Equal("1,28 0,16", Acquiert(f, 0))
            Mesure(r, 3, "2.5", "0.3")
            Assert.Equal("2,55 0,35", Acquiert(f, 1))
            Assert.Equal("1,28", f.dgvUds.Rows(0).Cells("teneur").Value)
        End Using
    End Sub

    <Fact>
    Public Sub J9_Correctif_selonModeleEtVersionDuControleur_etErreurSansConnexion()
        Using p As New Programme()
            ' Sans analyseur : la lecture échoue (message) et rend une mesure en erreur.
            Dim m As PelteVo.Module1.mesureDuFenx = PelteVo.Echange_FENX.lectureLastMesureFenx()
            Assert.True(m.erreur)
            Assert.Equal(1, p.Boites.Textes.Count)
            ' Le correctif ne vaut que pour un FEnX v1 au contrôleur avant 4.0.6.
            For Each cas In {({"FENXV1", "4.0.6", "1,24 0,11"}), ({"FENXV2", "4.0.5", "1,24 0,11"}), ({"FENXV1", "4.0.5", "1,28 0,16"})}
                Analyseur(cas(0), cas(1))
                PelteVo.Module1.dossierFenx = Nothing
                PelteVo.Module1.valDeltaCorrectif = -1
                m = PelteVo.Echange_FENX.lectureLastMesureFenx()
                Assert.Equal(cas(2), m.teneur.ToString("F2") & " " & m.sigma.ToString("F2"))
                Assert.Equal("05/02/2024", m.date)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub J10_ExportDuDossierVersLAnalyseur_refuseSansNomOuNonConnecte()
        Using p As New Programme("type analyseur=FEnX" & vbLf & "ssh=192.168.10.2")
            Dim f As PelteVo.RoomElementsForm = FenetreDesUds(p)
            Dim r As String = Analyseur()
            Dim envoye As String = Path.Combine(r, "data/norvito/files/Dossier 12.xml")
            p.Accueil.ExporterVersLeFenXSmartToolStripMenuItem.PerformClick()
            f.nomFichierXML.Text = "Dossier 12"
            f.adresse.Text = "3 rue des Lilas"
            p.Accueil.ExporterVersLeFenXSmartToolStripMenuItem.PerformClick()
            Assert.False(File.Exists(envoye))
            Verifie(p)
            p.Accueil.ExporterVersLeFenXSmartToolStripMenuItem.PerformClick()
            Dim res = PelteVo.Module1.Resources
            Assert.Equal({res.GetString("id108"), res.GetString("id185"), String.Format(res.GetString("id111"), "Dossier 12")}, p.Boites.Textes)
            Dim doc As XDocument = XDocument.Load(envoye)
            Assert.Equal("Dossier 12|3 rue des Lilas", doc.<Dossier>.<Informations>.<Nom>.Value & "|" & doc.<Dossier>.<Informations>.<Localisation>.Value)
            Assert.Equal("1 salon.png Salon A Mur Plâtre Peinture Mesurée fissures|2 cuisine.png Cuisine B Porte Bois Vernis Non Mesurée ",
                         String.Join("|", doc...<Ud>.Select(Function(u) u.@id & " " & u.<Local>.@Image & " " & String.Join(" ", u.Elements.Where(Function(e) e.Name <> "Mesures").Select(Function(e) e.Value)))))
            Assert.Empty(Directory.GetFiles(p.Dossiers, "*.xml"))
        End Using
    End Sub

End Class
