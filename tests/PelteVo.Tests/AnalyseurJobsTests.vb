Imports System.IO
Imports System.Reflection
Imports Xunit

''' <summary>
''' Jobs de PelteVo avec l'analyseur, menés par ses
''' propres gestionnaires sur un dossier d'analyseur fait ici (PELTEVO_ANALYSEUR), avec les
''' stand-ins plink.exe et putty.exe qui notent dans plink.log et putty.log ce qu'on leur donne.
''' </summary>
Public Class AnalyseurJobsTests
    Implements IDisposable

    ''' <summary>
    ''' The value in effect before the test, put back in Dispose.
    ''' </summary>
    Private ReadOnly mdp As String = PelteVo.Echange_FENX.MdpAcces
    ''' <summary>
    ''' Folders and files made by a test, deleted in Dispose.
    ''' </summary>
    Private ReadOnly temporaires As New List(Of String)
    ''' <summary>
    ''' ChemAppli, read once for all tests.
    ''' </summary>
    Private Shared ReadOnly Appli As String = PelteVo.ChemAppli

    Public Sub New()
        ' Derrière le contrôle de fonctions : la valeur qu'il compare lui-même, donnée par le test seul.
        PelteVo.Echange_FENX.MdpAcces = Programme.MotDePasseFonctions
        ' PelteVo's module fields outlive a test, so each one is reset to the same start.
        ' dossierFenx at Nothing and valDeltaCorrectif at -1 clear what a previous analyser left,
        ' as the correction test also does between its cases.
        PelteVo.Module1.verificationTypeFenx = False
        PelteVo.Module1.afficherMsgMajFenx = True
        PelteVo.Module1.majAnalyseur003ToDo = False
        PelteVo.Module1.dossierFenx = Nothing
        PelteVo.Module1.valDeltaCorrectif = -1
        PelteVo.Module1.currentConnection = PelteVo.typeConnection.filaire
        PelteVo.Module1.NewFrmUd = Nothing
        PelteVo.Module1.AccesDistant = True
        Journal("plink")
        Journal("putty")
        ' No analyser and no Wi-Fi profile until a test sets them; Analyseur() sets
        ' PELTEVO_ANALYSEUR.
        Environment.SetEnvironmentVariable("PELTEVO_ANALYSEUR", Nothing)
        Environment.SetEnvironmentVariable("PELTEVO_WIFI", Nothing)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        PelteVo.Echange_FENX.MdpAcces = mdp
        ' These process-wide variables are cleared again, so the next test starts without an
        ' analyser.
        Environment.SetEnvironmentVariable("PELTEVO_ANALYSEUR", Nothing)
        Environment.SetEnvironmentVariable("PELTEVO_WIFI", Nothing)
        For Each f As String In temporaires
            ' Each path is removed as a folder or a file, whichever it is; File.Delete on a
            ' missing path does nothing.
            If Directory.Exists(f) Then Directory.Delete(f, True) Else File.Delete(f)
        Next
    End Sub

    ' Une mesure au format XML de l'analyseur (voir stubs/native/nap-dotnet.c).
    Private Shared Sub Mesure(racine As String, id As Integer, valeur As String, sigma As String)
        ' The file name pads the id to six digits (measure_000001). The start date puts the id in
        ' the month, so id 2 gives 2024:02:05, read later as 05/02/2024.
        Ecrit(racine, "data/cantor/data/measure/measure_" & id.ToString("000000"),
              "<t><i a=""id"">" & id & "</i><t a=""detectionResult""><d a=""value"">" & valeur & "</d><d a=""sigma"">" & sigma &
              "</d><i a=""decision"">1</i></t><t a=""spectrumInformation""><td a=""startDate"">2024:0" & id & ":05T09:10:00.000</td>" &
              "<tp a=""duration"">3.5</tp><tp a=""liveTime"">3.25</tp><d a=""evChannel"">10</d><d a=""offset"">0</d></t><v a=""spectrum"">3 7 2</v></t>")
    End Sub

    ' Un analyseur branché : info.txt (modèle, versions, n° de série), deux mesures, ses fichiers de configuration.
    Private Function Analyseur(Optional modele As String = "FENXV1", Optional controleur As String = "4.0.5", Optional cantor As String = "1.4.0") As String
        ' A fresh folder under the system temporary path for each call, recorded for deletion.
        Dim r As String = Path.Combine(Path.GetTempPath(), "analyseur-" & Guid.NewGuid.ToString("N"))
        temporaires.Add(r)
        ' info.txt lines are tab-separated. Versions carry a leading v that later shows stripped:
        ' v4.0.5 shows as 4.0.5, and v.3.3 as 3.3.
        Ecrit(r, "data/studiel/info.txt", "Model" & vbTab & modele & vbLf & "Serial Number" & vbTab & "0042" & vbLf & "Controller version" & vbTab & "v" & controleur & vbLf &
              "MSP server version" & vbTab & "v2.1.0" & vbLf & "MSP Firmware version" & vbTab & "v.3.3" & vbLf & "Cantor version" & vbTab & "v" & cantor & vbLf)
        Mesure(r, 1, "0.45", "0.05")
        ' The second measure, 1.237 with sigma 0.112, is the last one, and it is what acquisition
        ' and the correction checks read.
        Mesure(r, 2, "1.237", "0.112")
        ' Serial FENX0042 in config_unit; update 001 later adds the value 180 after it.
        Ecrit(r, "data/studiel/config/config_unit", "<Data><Config_Unit><SN_Analyzer>FENX0042</SN_Analyzer></Config_Unit></Data>")
        Ecrit(r, "data/cantor/config/config_current", "<t><t/><t><t/><t><t n=""com::brinolor::nap::AlgorithmAccuracyChecks""><tp a=""Trefvj_0"">5.0</tp></t><t/><t/>" &
              "<t><tp a=""Tau1_t0"">1</tp><tp a=""TauZn_t1"">1</tp><tp a=""Autre"">1</tp></t><t n=""com::brinolor::nap::AlgorithmParticularities""/></t>" &
              "<t><las a=""amptekConfig""><s>GAIN=2;</s><s>PRET=ON;</s></las></t></t></t>")
        ' A library named after controller 4.0.5, which update 001 replaces while keeping a .bak.
        Ecrit(r, "usr/lib/libBrinolorController.so.4.0.5", "ancien")
        For Each d As String In {"data/norvito/files", "usr/bin", "usr/lib/qt5/qml/Brinolor/Pages", "usr/lib/qt5/qml/Brinolor/Widgets", "usr/share/cantor/config"}
            Directory.CreateDirectory(Path.Combine(r, d))
        Next
        ' Setting the variable is what makes the next check find this folder as a connected
        ' analyser.
        Environment.SetEnvironmentVariable("PELTEVO_ANALYSEUR", r)
        Return r
    End Function

    ' Un clic de l'utilisateur sur un contrôle (son événement Click).
    Private Shared Sub Clic(c As Control)
        ' OnClick is protected, so it is invoked by reflection; DoEvents then runs the queued
        ' messages.
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    Private Shared Function Attend(condition As Func(Of Boolean)) As Boolean
        ' Polls every 50 ms for up to 15 s while pumping messages. The final call gives the
        ' result, so a condition that turns true at the deadline still passes.
        Dim fin As Date = Now.AddSeconds(15)
        Do Until condition() OrElse Now > fin
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Loop
        Return condition()
    End Function

    ' Vérification manuelle de la connexion (icône de liaison de l'accueil), détection automatique coupée.
    Private Shared Sub Verifie(p As Programme)
        Clic(p.Accueil.PictureBoxLogoConnexion)
    End Sub

    <Fact>
    Public Sub VerificationManuelle_BoiteDInformations_EtDetectionAutomatique()
        Dim maxi As Integer = PelteVo.My.MySettings.Default.NbMaxMesuresFenX
        Using p As New Programme()
            Dim a As PelteVo.accueil = p.Accueil
            ' Before any analyser exists, a check followed by the FEnX logo shows the
            ' not-connected name and no message box.
            Verifie(p)
            Clic(a.PictureBoxLogoFENX)
            Assert.Equal("Analyseur non connecté", a.nomFenxConnecte.Text)
            Assert.Empty(p.Boites.Textes)
            Analyseur()
            Verifie(p)
            ' After a check, the label shows the serial number from info.txt.
            Assert.Equal("0042", a.nomFenxConnecte.Text)
            ' Un FEnX v1 d'avant la mise à jour 003 : elle est proposée à la vérification suivante, une fois.
            p.Boites.Reponse = DialogResult.No
            Verifie(p)
            Verifie(p)
            Assert.Equal({"La mise à jour FENX1_003 (11/2022) est disponible pour cet appareil." & vbCrLf & "Voulez-vous l'appliquer maintenant ?"}, p.Boites.Textes)
            p.Boites.Textes.Clear()

            ' Boîte d'informations ; 4 entrées dans le dossier des mesures (".", "..", deux mesures) atteignent le seuil.
            PelteVo.My.MySettings.Default.NbMaxMesuresFenX = 4
            Clic(a.PictureBoxLogoFENX)
            ' Restored right after the click, before any assert, so a failure cannot leave the
            ' lowered limit saved.
            PelteVo.My.MySettings.Default.NbMaxMesuresFenX = maxi
            Assert.Equal(2, p.Boites.Textes.Count)
            ' At the threshold, a warning (resource id118) comes first, then the information box.
            Assert.Equal(PelteVo.Module1.Resources.GetString("id118"), p.Boites.Textes(0))
            ' Model FENXV1 shows as FEnX, and the leading v has been removed from every version.
            Assert.Equal("Modèle : FEnX" & vbCrLf & "N° série : 0042" & vbCrLf & "MSP Server : 2.1.0" & vbCrLf & "Controller : 4.0.5" & vbCrLf &
                         "Version Cantor : 1.4.0" & vbCrLf & "MSP Firmware : 3.3" & vbCrLf & "Nombre de mesures : 4", p.Boites.Textes(1))

            ' Détection automatique : activée, la surveillance vérifie aussitôt (analyseur débranché) ; désactivée, elle s'arrête.
            Environment.SetEnvironmentVariable("PELTEVO_ANALYSEUR", Nothing)
            ' The toggle saves disableAutoDetectFenx. With detection on, the label must change by
            ' itself within the 15 s of Attend.
            Clic(a.PictureBoxModeDetect)
            Try
                Assert.False(CBool(PelteVo.My.MySettings.Default("disableAutoDetectFenx")))
                Assert.True(Attend(Function() a.nomFenxConnecte.Text = "Analyseur non connecté"))
            Finally
                ' Clicked again in Finally, so detection is switched off for later tests even if
                ' an assert fails.
                Clic(a.PictureBoxModeDetect)
            End Try
            Assert.True(CBool(PelteVo.My.MySettings.Default("disableAutoDetectFenx")))
            Assert.True(PelteVo.Module1.disableAutoFenxDetection)
        End Using
    End Sub

    ' Le choix du modèle (typeFenx) validé sur le modèle donné.
    Private Shared Sub ChoisitLeModele(p As Programme, fenx2 As Boolean)
        ' p.Boites.Dialogue receives the typeFenx form. Checking the wanted button and clicking
        ' AcceptButton closes it with OK, which applies the model.
        p.Boites.Dialogue = Sub(f As Form)
                                Dim t As PelteVo.typeFenx = DirectCast(f, PelteVo.typeFenx)
                                If fenx2 Then t.rbFenx2.Checked = True Else t.rbFenx1.Checked = True
                                t.AcceptButton.PerformClick()
                            End Sub
    End Sub

    Private Shared Function ModeleDuIni() As String
        ' Reads "type analyseur" in the configuration section of the PelteVo ini, with an empty
        ' default and an empty folder argument.
        Return PelteVo.Module1.IniFile.GetCle(PelteVo.Module1.FichiniPelteVo, "configuration", "type analyseur", "", "")
    End Function

    <Fact>
    Public Sub ModeleChoisiAuDemarrageSansModele_PuisParLeMenu_refuseFenetreDesUDOuverte()
        ' The empty argument starts the program with no model in the ini.
        Using p As New Programme("")
            ' Au démarrage sans modèle, le choix s'ouvre (ici refermé) : rien n'est écrit ; validé sur FEnX2, il est gardé.
            Assert.Equal("", ModeleDuIni())
            ChoisitLeModele(p, True)
            ' accueil_Shown is private, so it is invoked by reflection to reproduce the startup
            ' path.
            GetType(PelteVo.accueil).GetMethod("accueil_Shown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(p.Accueil, {p.Accueil, EventArgs.Empty})
            Assert.Equal("FEnX2", ModeleDuIni())
            Assert.Equal(PelteVo.typeAnalyseur.FEnX2, PelteVo.Module1.CurrentAnalyseur)
            ' FEnX2 points the unit database at the database2 folder.
            Assert.EndsWith("\database2\database_unit.xml", PelteVo.Module1.FileXmlDataBaseUnit)

            ChoisitLeModele(p, False)
            p.Accueil.ModèleDeLanalyseurToolStripMenuItem1.PerformClick()
            Assert.Equal("FEnX", ModeleDuIni())
            ' Back on FEnX, RepDataBase returns to database.
            Assert.Equal("database", PelteVo.Module1.RepDataBase)

            ' Fenêtre des UD ouverte : refusé.
            p.Accueil.PréparerUnDossierToolStripMenuItem.PerformClick()
            ' With the UD window open, a model change is refused with id198 and the ini keeps
            ' FEnX.
            ChoisitLeModele(p, True)
            p.Accueil.ModèleDeLanalyseurToolStripMenuItem1.PerformClick()
            Assert.Equal({PelteVo.Module1.Resources.GetString("id198")}, p.Boites.Textes)
            Assert.Equal("FEnX", ModeleDuIni())
        End Using
    End Sub

    ' La fenêtre des UD (menu Préparer un dossier) avec deux UD saisies.
    Private Shared Function FenetreDesUds(p As Programme) As PelteVo.RoomElementsForm
        ' The menu creates the form and stores it in NewFrmUd, which the constructor reset to
        ' Nothing.
        p.Accueil.PréparerUnDossierToolStripMenuItem.PerformClick()
        Dim f As PelteVo.RoomElementsForm = PelteVo.Module1.NewFrmUd
        Dim colonnes As String() = {"local", "zone", "unitediag", "substrat", "revetement", "statut", "observations"}
        ' Two UDs, one measured with an observation and one not. Cells are filled by column name
        ' in the order of colonnes.
        For Each ud As String() In {({"Salon", "A", "Mur", "Plâtre", "Peinture", "mesurée", "fissures"}), ({"Cuisine", "B", "Porte", "Bois", "Vernis", "Non mesurée", ""})}
            Dim r As DataGridViewRow = f.dgvUds.Rows(f.dgvUds.Rows.Add())
            For i As Integer = 0 To colonnes.Length - 1
                r.Cells(colonnes(i)).Value = ud(i)
            Next
            ' The local image name is kept in the imagelocal tooltip (salon.png, cuisine.png) and
            ' reappears in the exported XML.
            r.Cells("imagelocal").ToolTipText = ud(0).ToLower & ".png"
        Next
        Return f
    End Function

    ' Clic sur l'icône d'acquisition (colonne acquireFenx) d'une ligne de la grille des UD ; rend la teneur et la précision.
    Private Shared Function Acquiert(f As PelteVo.RoomElementsForm, ligne As Integer) As String
        Dim g As DataGridView = f.dgvUds
        ' CurrentCell is set first so the handler sees the chosen row. OnCellClick is protected,
        ' so it is invoked by reflection.
        g.CurrentCell = g.Rows(ligne).Cells("acquireFenx")
        GetType(DataGridView).GetMethod("OnCellClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(g, {New DataGridViewCellEventArgs(g.CurrentCell.ColumnIndex, ligne)})
        ' If both cells are empty, the result is a single space.
        Return g.Rows(ligne).Cells("teneur").Value & " " & g.Rows(ligne).Cells("précision").Value
    End Function

    <Fact>
    Public Sub TeneurDUneUDDepuisLaDerniereMesure_refuseeAnalyseurNonConnecte()
        Using p As New Programme()
            Dim f As PelteVo.RoomElementsForm = FenetreDesUds(p)
            ' Not connected: nothing is written, and id185 is shown.
            Assert.Equal(" ", Acquiert(f, 0))
            Assert.Equal({PelteVo.Module1.Resources.GetString("id185")}, p.Boites.Textes)
            ' FEnX v1 au contrôleur 4.0.5 : dernière mesure tronquée au centième, plus 0.05.
            Dim r As String = Analyseur()
            Verifie(p)
            ' 1.237 truncated to 1.23 plus 0.05 gives 1.28, and sigma 0.112 truncated to 0.11 plus
            ' 0.05 gives 0.16.
            Assert.Equal("1.28 0.16", Acquiert(f, 0))
            ' A third, newer measure, read by acquisition on row 1: 2.5+0.05 and 0.3+0.05.
            Mesure(r, 3, "2.5", "0.3")
            Assert.Equal("2.55 0.35", Acquiert(f, 1))
            ' Row 0 keeps its value, because acquisition writes only the clicked row.
            Assert.Equal("1.28", f.dgvUds.Rows(0).Cells("teneur").Value)
        End Using
    End Sub

    <Fact>
    Public Sub Correctif_selonModeleEtVersionDuControleur_etErreurSansConnexion()
        Using p As New Programme()
            ' Sans analyseur : la lecture échoue (message) et rend une mesure en erreur.
            Dim m As PelteVo.Module1.mesureDuFenx = PelteVo.Echange_FENX.lectureLastMesureFenx()
            Assert.True(m.erreur)
            Assert.Equal(1, p.Boites.Textes.Count)
            ' Le correctif ne vaut que pour un FEnX v1 au contrôleur avant 4.0.6.
            For Each cas In {({"FENXV1", "4.0.6", "1.24 0.11"}), ({"FENXV2", "4.0.5", "1.24 0.11"}), ({"FENXV1", "4.0.5", "1.28 0.16"})}
                Analyseur(cas(0), cas(1))
                ' Cleared so the new analyser folder and correction value are found again.
                PelteVo.Module1.dossierFenx = Nothing
                PelteVo.Module1.valDeltaCorrectif = -1
                m = PelteVo.Echange_FENX.lectureLastMesureFenx()
                Assert.Equal(cas(2), m.teneur.ToString("F2") & " " & m.sigma.ToString("F2"))
                ' The date of measure 2, read as day/month/year.
                Assert.Equal("05/02/2024", m.date)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ExportDuDossierVersLAnalyseur_refuseSansNomOuNonConnecte_localAvecL()
        ' The ini text sets the model and the ssh address that the remote tools use.
        Using p As New Programme("type analyseur=FEnX" & vbLf & "ssh=192.168.10.2")
            Dim f As PelteVo.RoomElementsForm = FenetreDesUds(p)
            Dim r As String = Analyseur()
            Dim envoye As String = Path.Combine(r, "data/norvito/files/Dossier 12.xml")
            ' First export, with no file name yet: refused with id108.
            p.Accueil.ExporterVersLeFenXSmartToolStripMenuItem.PerformClick()
            f.nomFichierXML.Text = "Dossier 12"
            f.adresse.Text = "3 rue des Lilas"
            ' With a name and an address but no check done: refused with id185, and no file is
            ' written.
            p.Accueil.ExporterVersLeFenXSmartToolStripMenuItem.PerformClick()
            Assert.False(File.Exists(envoye))
            Verifie(p)
            ' After a check, the dossier goes to data/norvito/files on the analyser and is
            ' confirmed with id111 formatted with the name.
            p.Accueil.ExporterVersLeFenXSmartToolStripMenuItem.PerformClick()
            Dim res = PelteVo.Module1.Resources
            Assert.Equal({res.GetString("id108"), res.GetString("id185"), String.Format(res.GetString("id111"), "Dossier 12")}, p.Boites.Textes)
            Dim doc As XDocument = XDocument.Load(envoye)
            ' For FEnX, the address is written to Localisation.
            Assert.Equal("Dossier 12|3 rue des Lilas", doc.<Dossier>.<Informations>.<Nom>.Value & "|" & doc.<Dossier>.<Informations>.<Localisation>.Value)
            ' Each Ud has its id starting from 1, the image from the tooltip, then its child
            ' values except Mesures. The status is written with a capital M.
            Assert.Equal("1 salon.png Salon A Mur Plâtre Peinture Mesurée fissures|2 cuisine.png Cuisine B Porte Bois Vernis Non Mesurée ",
                         String.Join("|", doc...<Ud>.Select(Function(u) u.@id & " " & u.<Local>.@Image & " " & String.Join(" ", u.Elements.Where(Function(e) e.Name <> "Mesures").Select(Function(e) e.Value)))))
            ' When the dossier is sent to the analyser, nothing stays in the PC folder.
            Assert.Empty(Directory.GetFiles(p.Dossiers, "*.xml"))
            ' Avec /L, le dossier reste sur le PC.
            PelteVo.Module1.AccesDistant = False
            ' With AccesDistant off, the export goes to p.Dossiers and id112 names that folder and
            ' the dossier.
            p.Accueil.ExporterVersLeFenXSmartToolStripMenuItem.PerformClick()
            PelteVo.Module1.AccesDistant = True
            Assert.Equal(String.Format(res.GetString("id112"), p.Dossiers, "Dossier 12"), p.Boites.Textes.Last)
            Assert.Equal("Dossier 12", XDocument.Load(Path.Combine(p.Dossiers, "Dossier 12.xml")).<Dossier>.<Informations>.<Nom>.Value)
        End Using
    End Sub

    <Fact>
    Public Sub DossierDUnFEnX2_adresseEtVilleSeparees()
        Using p As New Programme("type analyseur=FEnX2")
            Dim f As PelteVo.RoomElementsForm = FenetreDesUds(p)
            f.nomFichierXML.Text = "Dossier 13"
            f.adresse.Text = "3 rue des Lilas"
            f.cpVille.Text = "69000 Lyon"
            PelteVo.Module1.AccesDistant = False
            p.Accueil.ExporterVersLeFenXSmartToolStripMenuItem.PerformClick()
            Dim infos As XElement = XDocument.Load(Path.Combine(p.Dossiers, "Dossier 13.xml")).<Dossier>.<Informations>.Single
            ' For FEnX2, the street goes to Adresse, the postcode and city to Localisation, and
            ' Appareil is FEnXv2.
            Assert.Equal("3 rue des Lilas|69000 Lyon|FEnXv2", infos.<Adresse>.Value & "|" & infos.<Localisation>.Value & "|" & infos.<Appareil>.Value)
        End Using
    End Sub

    ' Chaque InputBox reçoit la réponse suivante et est validée.
    Private Shared Sub Repond(p As Programme, ParamArray reponses As String())
        ' Answers are used in order, one per dialog. A further dialog would find the queue empty,
        ' and Dequeue would throw.
        Dim suivante As New Queue(Of String)(reponses)
        p.Boites.Dialogue = Sub(f As Form) Boites.Repond(f, suivante.Dequeue())
    End Sub

    <Fact>
    Public Sub DetailsDUneMesure_numeroNonNumerique_etMesureAbsente()
        Using p As New Programme()
            Analyseur()
            Verifie(p)
            ' The three clicks below use the answers 2, deux and 9 in that order.
            Repond(p, "2", "deux", "9")
            For i As Integer = 1 To 3
                p.Accueil.InformationsDuneMesureToolStripMenuItem.PerformClick()
            Next
            ' Values show rounded to two decimals with the raw value in brackets; measure 2 is
            ' reported as NEGATIVE.
            Assert.Equal({"Id : 2" & vbCrLf & "Fichier : measure_000002" & vbCrLf & "Date : 05/02/2024 09:10:00" & vbCrLf & "Durée : 3.5" & vbCrLf &
                          "Concentration : 1.24 (1.237)" & vbCrLf & "Sigma : 0.11 (0.112)" & vbCrLf & "Résultat : NEGATIVE",
                          "Le numéro de la mesure doit être un nombre.", "Aucune mesure 9 trouvée"}, p.Boites.Textes)
        End Using
    End Sub

    <Fact>
    Public Sub ReinitialisationDuStockage_apresDeuxConfirmations_annulable()
        Using p As New Programme()
            Dim r As String = Analyseur()
            ' A dossier on the analyser, which the reset must also remove.
            Ecrit(r, "data/norvito/files/dossier1.xml", "<Dossier/>")
            Dim menu As ToolStripItem = p.Accueil.RéinitialisationDuStockageSurLeFEnXToolStripMenuItem
            ' First attempt before any check: refused with id185.
            menu.PerformClick()
            Verifie(p)
            ' Cancel at the first confirmation (id119) stops the reset, so both measures remain.
            p.Boites.Reponse = DialogResult.Cancel
            menu.PerformClick()
            Assert.Equal(2, Directory.GetFiles(Path.Combine(r, "data/cantor/data/measure")).Length)
            p.Boites.Reponse = DialogResult.OK
            ' OK to both confirmations, id119 then id120, empties the measures and the dossier
            ' folder; id121 follows.
            menu.PerformClick()
            Assert.Empty(Directory.GetFiles(Path.Combine(r, "data/cantor/data/measure")))
            Assert.Empty(Directory.GetFileSystemEntries(Path.Combine(r, "data/norvito/files")))
            Dim res = PelteVo.Module1.Resources
            Dim confirme = Function(id As String) res.GetString(id) & vbCrLf & res.GetString("id099")
            Assert.Equal({res.GetString("id185"), confirme("id119"), confirme("id119"), confirme("id120"), res.GetString("id121")}, p.Boites.Textes)
        End Using
    End Sub

    <Fact>
    Public Sub MisesAJourFEnX1_001_002_003_fichiersConfigurationsEtScript()
        Using p As New Programme()
            Dim a As PelteVo.accueil = p.Accueil
            ' Before any check, update 001 is refused with id185.
            a.AppliquerLaMiseÀJourFENX1V10ToolStripMenuItem.PerformClick()
            Dim r As String = Analyseur()
            Verifie(p)
            a.AppliquerLaMiseÀJourFENX1V10ToolStripMenuItem.PerformClick()
            ' A second run of 001 asks first, then refuses because it was already applied.
            a.AppliquerLaMiseÀJourFENX1V10ToolStripMenuItem.PerformClick()
            a.AppliquerLaMiseÀJourFENX1002ToolStripMenuItem.PerformClick()
            a.AppliquerLaMiseÀJourFENX1003ToolStripMenuItem.PerformClick()
            For Each f As String In {"usr/lib/maj001.ok", "usr/lib/maj002.ok", "usr/lib/maj003.ok", "usr/bin/IHM_Premium", "usr/bin/nap_server", "usr/lib/libMSPPremium.so.4.0.3",
                                     "usr/lib/libCantor.so.1.4.0", "usr/lib/qt5/qml/Brinolor/Pages/AccuracyPage.qml", "usr/lib/qt5/qml/Brinolor/Widgets/PopupWidget.qml", "usr/share/cantor/config/config_default"}
                Assert.True(File.Exists(Path.Combine(r, f)), f)
            Next
            ' 001 garde l'ancienne bibliothèque en .bak et met la nouvelle sous l'ancien nom ; 002 refait de même.
            Assert.Equal("", File.ReadAllText(Path.Combine(r, "usr/lib/libBrinolorController.so.4.0.5")))
            Assert.True(File.Exists(Path.Combine(r, "usr/lib/libBrinolorController.so.4.0.5.bak")))
            Assert.True(Directory.Exists(Path.Combine(r, "data/studiel/shock")))
            ' config_unit gains a second value, 180, after the serial.
            Assert.Equal("FENX0042 180", String.Join(" ", XElement.Load(Path.Combine(r, "data/studiel/config/config_unit")).<Config_Unit>.Elements.Select(Function(e) e.Value)))
            Dim config As XElement = XElement.Load(Path.Combine(r, "data/cantor/config/config_current"))
            ' The second child of the second child holds the algorithm blocks. Block 0 gets the
            ' accuracy values, block 3 the tau values and block 4 the limits.
            Dim blocs As XElement() = config.Elements.ElementAt(1).Elements.ElementAt(1).Elements.ToArray
            Assert.Equal("Trefvj_0=10.0000 Lim_ratio_vj=0.2 LimiteLalphavj=1.2 Tratiovj_0=10.0 ValeurLalphavjlimite=1.2", String.Join(" ", blocs(0).Elements.Select(Function(e) e.@a & "=" & e.Value)))
            ' Only the two tau entries change; Autre keeps 1.
            Assert.Equal("Tau1_t0=5.00000 TauZn_t1=9.00000 Autre=1", String.Join(" ", blocs(3).Elements.Select(Function(e) e.@a & "=" & e.Value)))
            ' 001 et 002 ajoutent chacune leur limite.
            Assert.Equal("LimBrKalpha_0=250 LimBrKalpha_0=250", String.Join(" ", blocs(4).Elements.Select(Function(e) e.@a & "=" & e.Value)))
            ' PRET=ON becomes OFF, and GAIN is left as it was.
            Assert.Equal("GAIN=2; PRET=OFF;", String.Join(" ", config...<s>.Select(Function(e) e.Value)))
            ' 003 lance son script par plink, en filaire.
            Dim script As String = Appli & "\maj_FEnX1_v3\scriptMaj003.txt"
            ' plink gets the wired address, -batch and the script path; the log then holds the
            ' script text.
            Assert.Equal("-ssh root@192.168.10.2 -pw <ROOT_PASSWORD> -batch -m " & script & vbLf & File.ReadAllText(script), Journal("plink"))
            Dim fin As String = "Mises à jour effectuées. Eteignez et rallumez l'analyseur pour que les mises à jour soient effectives"
            ' Each update asks before applying, and the second run of 001 stops after its
            ' question.
            Assert.Equal({PelteVo.Module1.Resources.GetString("id185"), "Vous allez appliquer le patch 001 sur le FENX v1." & vbCr & "Continuer ?", fin,
                          "Vous allez appliquer le patch 001 sur le FENX v1." & vbCr & "Continuer ?", "Impossible, le pacth 001 a déjà été appliqué.",
                          "Vous allez appliquer le patch 002 sur le FENX v1." & vbCr & "Continuer ?", fin, "Vous allez appliquer le patch 003 sur le FENX v1." & vbCr & "Continuer ?", fin}, p.Boites.Textes)
        End Using
    End Sub

    <Fact>
    Public Sub MiseAJourFEnX2_001_selonLaVersionCantor_inutileSurUnFEnX1()
        Using p As New Programme()
            Dim menu As ToolStripItem = p.Accueil.AppliqureLaMiseÀJourFEnX2001032024ToolStripMenuItem
            ' The cases are a v1 on Cantor 2.2.3, a v2 on 2.2.5 and a v2 on 2.2.3. Only the last
            ' one leaves maj_FENXV2_001.ok.
            For Each cas In {({"FENXV1", "2.2.3"}), ({"FENXV2", "2.2.5"}), ({"FENXV2", "2.2.3"})}
                Dim r As String = Analyseur(cas(0), "4.3.0", cas(1))
                Verifie(p)
                menu.PerformClick()
                Assert.Equal(cas(1) = "2.2.3" AndAlso cas(0) = "FENXV2", File.Exists(Path.Combine(r, "usr/lib/maj_FENXV2_001.ok")))
            Next
            ' Another run on that last v2 finds the update already applied.
            menu.PerformClick()
            Dim question As String = "Vous allez appliquer le patch FENXV2_001 sur le FENX v2." & vbCr & "Continuer ?"
            Assert.Equal({"Inutile, le patch ne concerne que les FEnX v2.", question, question,
                          "Mises à jour effectuées. Eteignez et rallumez l'analyseur pour que les mises à jour soient effectives",
                          "Inutile, le patch FENXV2_001 a déjà été appliqué."}, p.Boites.Textes)
        End Using
    End Sub

    <Fact>
    Public Sub HeureDeLAnalyseurParPutty_filaireEtWiFi_refuseeNonConnecte()
        Using p As New Programme()
            Dim a As PelteVo.accueil = p.Accueil
            Dim menu As ToolStripItem = a.MiseÀNiveauDateEtHeureToolStripMenuItem
            ' Not connected: id185 is shown, then a not-connected message.
            menu.PerformClick()
            Assert.Equal({PelteVo.Module1.Resources.GetString("id185"), "Analyseur non connecté"}, p.Boites.Textes)
            Analyseur("FENXV1", "4.3.0")
            Verifie(p)
            menu.PerformClick()
            Dim script As String = Appli & "\scriptputty.sh"
            Dim texte As String = File.ReadAllText(script)
            ' putty gets the wired address and the script, and unlike plink no -batch flag.
            Assert.Equal("-ssh root@192.168.10.2 -pw <ROOT_PASSWORD> -m " & script & vbLf & texte, Journal("putty"))
            ' L'heure du PC moins une heure, gardée par l'horloge matérielle.
            Dim heure As Date = Date.ParseExact(texte.Split(""""c)(1), "yyyy-MM-dd HH:mm:ss", Nothing)
            ' That date must fall between zero and one minute before now minus one hour.
            Assert.InRange(Now.AddHours(-1) - heure, TimeSpan.Zero, TimeSpan.FromMinutes(1))
            Assert.Contains(vbCrLf & "hwclock -w -u" & vbCrLf, texte)

            ' En Wi-Fi (profil "fenx", vu par la détection automatique) : l'adresse du Wi-Fi.
            Environment.SetEnvironmentVariable("PELTEVO_WIFI", "FEnX-0042")
            ' Turning detection on lets it see the Wi-Fi profile. Attend waits for WiFiDirecte,
            ' and Finally turns detection back off.
            Clic(a.PictureBoxModeDetect)
            Try
                Assert.True(Attend(Function() PelteVo.Module1.connectedAnalyseur.connexionType = PelteVo.typeConnection.WiFiDirecte))
            Finally
                Clic(a.PictureBoxModeDetect)
            End Try
            menu.PerformClick()
            Assert.StartsWith("-ssh root@192.168.42.1 ", Journal("putty"))
            ' No new message appears in Wi-Fi mode.
            Assert.Equal(2, p.Boites.Textes.Count)
        End Using
    End Sub

    <Fact>
    Public Sub CaptureDEcranEnDirect_enregistree_absenteDeLInterfaceOuNonConnecte()
        ' Le programme reçoit la capture dans Application.StartupPath, qui est ChemAppli sauf sous xunit : un lien l'y mène.
        Dim recue As String = Path.Combine(Application.StartupPath, "screenshot.png"), vue As String = Path.Combine(Appli, "screenshot.png")
        ' Both paths and the Captures folder are removed in Dispose.
        temporaires.AddRange({recue, vue, Path.Combine(Appli, "Captures")})
        File.Delete(vue)
        ' Makes vue a symbolic link to recue; the File.Delete just before removes any older file
        ' at that path.
        Dim lien As Process = Process.Start("ln", "-s """ & recue & """ """ & vue & """")
        lien.WaitForExit()
        Using p As New Programme()
            Dim menu As ToolStripItem = p.Accueil.ScreenshotToolStripMenuItem
            ' A click before any check shows the not-connected message.
            menu.PerformClick()
            Dim r As String = Analyseur()
            Verifie(p)
            ' Connected, but usr/bin/screenshot is missing: the interface message is shown and the
            ' form closes.
            menu.PerformClick()
            Assert.True(Attend(Function() Application.OpenForms.OfType(Of PelteVo.frmScreenShot).Count = 0))
            ' An empty screenshot program and a 4 by 3 PNG make a capture available.
            Ecrit(r, "usr/bin/screenshot", "")
            Using b As New Bitmap(4, 3)
                b.Save(Path.Combine(r, "usr/bin/screenshot.png"), Imaging.ImageFormat.Png)
            End Using
            menu.PerformClick()
            Dim f As PelteVo.frmScreenShot = Application.OpenForms.OfType(Of PelteVo.frmScreenShot).Single
            ' The image arrives asynchronously, so the test waits for it.
            Assert.True(Attend(Function() f.PictureBox1.Image IsNot Nothing))
            Assert.Equal(New Size(4, 3), f.PictureBox1.Image.Size)
            ' After Button3, btnStartStop and Close, exactly one Capture_*.png must be in
            ' Captures.
            f.Button3.PerformClick()
            f.btnStartStop.PerformClick()
            f.Close()
            Assert.Single(Directory.GetFiles(Path.Combine(Appli, "Captures"), "Capture_*.png"))
            ' Analyseur débranché depuis la dernière vérification : la connexion échoue, la fenêtre se ferme.
            Environment.SetEnvironmentVariable("PELTEVO_ANALYSEUR", Nothing)
            ' With the analyser gone, the form reports code -2 through id003 and closes.
            menu.PerformClick()
            Assert.True(Attend(Function() Application.OpenForms.OfType(Of PelteVo.frmScreenShot).Count = 0))
            ' plink was given screenshot.txt, whose content runs /usr/bin/screenshot.
            Assert.StartsWith("-ssh root@192.168.10.2 -pw <ROOT_PASSWORD> -batch -m " & Appli & "\screenshot.txt" & vbLf & "/usr/bin/screenshot" & vbLf, Journal("plink"))
            Assert.Equal({"Analyseur non connecté", "Votre version de l'interface du FEnX ne comporte pas la fonction de capture écran 'screenshot'.",
                          String.Format(PelteVo.Module1.Resources.GetString("id003"), -2)}, p.Boites.Textes)
        End Using
    End Sub

End Class
