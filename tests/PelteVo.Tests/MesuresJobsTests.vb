Imports System.Reflection
Imports System.Xml
Imports Xunit

''' <summary>
''' Jobs des mesures dans le processus : un dossier d'analyseur fait ici
''' (PELTEVO_ANALYSEUR : mesures, dossiers, poussières, chocs, config_unit, info.txt), PelteVo
''' mené par ses menus et ses fenêtres ; les fenêtres modales sont remplies par p.Boites.Dialogue.
''' </summary>
Public Class MesuresJobsTests
    Implements IDisposable

    ' Le mot de passe que fonctions (006) compare lui-même : donné ici seulement, dans ce test.
    Private Const MotDePasse As String = Programme.MotDePasseFonctions
    ''' <summary>
    ''' A new directory under the temp folder, named from a GUID in "N" form (32 hex digits, no
    ''' hyphens). xUnit builds one instance of the class per test, so each test gets its own
    ''' analyser tree, and Dispose deletes it.
    ''' </summary>
    Private ReadOnly analyseur As String = Path.Combine(Path.GetTempPath(), "fenx-" & Guid.NewGuid.ToString("N"))

    ''' <summary>
    ''' Runs before every test and builds the same tree each time: three measures, two prepared
    ''' folders, two dust files, a shock history, the unit config and info.txt. Only then does it
    ''' point PELTEVO_ANALYSEUR at that tree.
    ''' </summary>
    Public Sub New()
        ' The tests below take the matching password from MotDePasse; Dispose puts the field back
        ' afterwards.
        PelteVo.Echange_FENX.MdpAcces = MotDePasse
        PelteVo.Module1.NewFrmMesures = Nothing ' comme au lancement (un test précédent a pu la laisser)
        ' The model is on the first line, followed by tab-separated key/value lines. The serial
        ' "0042" is the value later expected in nomFenxConnecte, in NumeroSerie of the imported
        ' folders, and at the end of NumserieAnalyseur.
        Ecrit("data/studiel/info.txt", "FENXV1" & vbLf & "Serial Number" & vbTab & "0042" & vbLf & "Controller version" & vbTab & "v4.2.1" & vbLf & "Cantor version" & vbTab & "v1.5.2")
        Ecrit("usr/lib/maj003.ok", "")
        Ecrit("data/studiel/config/config_unit", "<Data><Config_Unit><SN_Analyzer>FENX0042</SN_Analyzer></Config_Unit></Data>")
        ' The shock text "choc 12g" is what both folder imports expect to find among the messages
        ' shown to the user.
        Ecrit("data/studiel/shock/shock.xml", "<history_shocks><shock>05/03/2024 choc 12g</shock></history_shocks>")
        ' The three measures set up the branch cases: decision 1, 0 and 2 are expected to show as
        ' Négatif, Positif and Indéterminé. The dates (5 March, 10 April, 20 May at 14:05) let a
        ' start date of 1 April drop only the first measure.
        Mesure(1, "0.45", "0.05", 1, #2024-03-05 09:10:00#, "3 7 2")
        Mesure(2, "1.8", "0.2", 0, #2024-04-10 10:00:00#, "5 6 9 4")
        Mesure(3, "0.9", "0.1", 2, #2024-05-20 14:05:00#, "1 2")
        ' The Lyon folder has one UD with measures Id 1 and 2, so the list shows 1 UD and 2
        ' measures. Its measure values are joined by Id: Id 2 gets 1.8 and the spectrum "5 6 9 4"
        ' from measure_000002. Zone A is expected again in the CSV.
        Ecrit("data/norvito/files/Dupont.xml", Dossier("Dupont", "Lyon", "01-06-2024", "<Ud id=""1""><Local>Salon</Local><Zone>A</Zone><Element>Mur</Element><Statut>à mesurer</Statut><Mesures><Mesure Id=""1""><Resultat>Négative</Resultat></Mesure><Mesure Id=""2""><Resultat>Positive</Resultat></Mesure></Mesures></Ud>"))
        ' The Nice folder holds only measure Id 3, so its date is expected to come from
        ' measure_000003: 20 May 2024 at 14:05.
        Ecrit("data/norvito/files/Martin.xml", Dossier("Martin", "Nice", "15-05-2024", "<Ud id=""1""><Local>Cuisine</Local><Element>Porte</Element><Statut>à mesurer</Statut><Mesures><Mesure Id=""3""><Resultat>Indéterminée</Resultat></Mesure></Mesures></Ud>"))
        ' The count matches the two dust files written just below.
        Ecrit("data/studiel/dust/dustcount", "2")
        ' Each entry is the file number, the date, the mean concentration and the sigma. The grid
        ' and the CSV are expected to list 0008 first, then 0007.
        For Each x In {({"0007", "2024-05-20 11:30:00", "12.5", "1.5"}), ({"0008", "2024-05-21 09:00:00", "3.25", "0.5"})}
            ' Only the Moyenne block is checked afterwards: its concentration and sigma are what
            ' the grid and the CSV export show.
            Ecrit("data/studiel/dust/" & x(0) & ".xml", "<Dust><Date>" & x(1) & "</Date><Mesure 1><Concentration>1</Concentration></Mesure 1><Moyenne><Concentration>" & x(2) & "</Concentration><Sigma>" & x(3) & "</Sigma><Resultat>POSITIVE</Resultat></Moyenne></Dust>")
        Next
        ' The variable is set after every file exists. PELTEVO_WIFI is cleared so that no value
        ' from the environment stays in effect.
        Environment.SetEnvironmentVariable("PELTEVO_ANALYSEUR", analyseur)
        Environment.SetEnvironmentVariable("PELTEVO_WIFI", Nothing)
    End Sub

    ''' <summary>
    ''' xUnit calls this even after a failed assertion. It restores the shared password field and
    ''' unsets the variable so that the next test class starts clean.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        PelteVo.Echange_FENX.MdpAcces = "<ACCESS_PASSWORD>"
        Environment.SetEnvironmentVariable("PELTEVO_ANALYSEUR", Nothing)
        ' Directory.Delete throws when the directory is missing, hence the existence check.
        If Directory.Exists(analyseur) Then Directory.Delete(analyseur, True)
    End Sub

    ''' <summary>
    ''' Returns the path that Fichiers.Ecrit reports, so Mesure can then set the file's timestamp.
    ''' </summary>
    Private Function Ecrit(chemin As String, texte As String) As String
        Return Fichiers.Ecrit(analyseur, chemin, texte)
    End Function

    ''' <summary>
    ''' The day is given as dd-MM-yyyy with a fixed time of 09:05:00. The folder list shows it as
    ''' yyyy/MM/dd, so "01-06-2024" becomes "2024/06/01".
    ''' </summary>
    Private Shared Function Dossier(nom As String, lieu As String, jour As String, uds As String) As String
        Return "<Dossier><Informations><Date>" & jour & " 09:05:00</Date><Nom>" & nom & "</Nom><Localisation>" & lieu & "</Localisation></Informations><Uds>" & uds & "</Uds></Dossier>"
    End Function

    ' Une mesure au format XML de l'analyseur (comme tests/Analyseur.Tests).
    Private Sub Mesure(id As Integer, valeur As String, sigma As String, decision As Integer, debut As Date, spectre As String)
        ' The id is padded to six digits, so id 1 gives "measure_000001". The start date uses
        ' colons between the date parts: #2024-03-05 09:10# is written as
        ' "2024:03:05T09:10:00.000".
        Dim f As String = Ecrit("data/cantor/data/measure/measure_" & id.ToString("000000"),
            "<t><i a=""id"">" & id & "</i><t a=""instrument""/><t a=""acqConditions""/><t a=""customData""/>" &
            "<t a=""detectionResult""><d a=""value"">" & valeur & "</d><d a=""sigma"">" & sigma & "</d><i a=""decision"">" & decision & "</i></t>" &
            "<t a=""spectrumInformation""><td a=""startDate"">" & debut.ToString("yyyy:MM:dd'T'HH:mm:ss.fff") & "</td><tp a=""duration"">3.5</tp>" &
            "<tp a=""liveTime"">3.25</tp><d a=""evChannel"">10.5</d><d a=""offset"">-2</d></t><v a=""spectrum"">" & spectre & "</v></t>")
        ' The SD-card path reads file dates. A two-hour shift keeps the same calendar day, so
        ' measure 3 still shows 20/05/2024.
        File.SetLastWriteTime(f, debut.AddHours(2))
    End Sub

    ' Le clic de l'utilisateur sur un contrôle (PictureBox, bouton...), par son gestionnaire.
    Private Shared Sub Clique(c As Control)
        ' Control.OnClick is protected, so reflection is used to raise Click the way a user click
        ' would. This works for a PictureBox, which has no PerformClick. DoEvents then runs
        ' whatever the handler posted.
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    ' Coche tout dans listeDossierToImport, donne le mot de passe à motdepasse, valide.
    Private Shared Sub Valide(f As Form, Optional mdp As String = MotDePasse)
        ' Every item is checked, not just the first, so every folder on the analyser gets
        ' imported.
        If TypeOf f Is PelteVo.listeDossierToImport Then
            Dim l As CheckedListBox = CType(f, PelteVo.listeDossierToImport).CheckedListBox1
            For i As Integer = 0 To l.Items.Count - 1
                l.SetItemChecked(i, True)
            Next
        ElseIf TypeOf f Is PelteVo.motdepasse Then
            ' The default is the right password. Passing another one, as "faux" does, makes the
            ' check fail while the dialog still returns OK.
            CType(f, PelteVo.motdepasse).TextBox1.Text = mdp
        End If
        ' DialogResult is set before Close so the caller's ShowDialog returns OK rather than
        ' Cancel.
        f.DialogResult = DialogResult.OK
        f.Close()
    End Sub

    ' Un événement de la grille de mesures (CellClick, CellDoubleClick, CellMouseClick) sur une cellule.
    Private Shared Sub Cellule(g As DataGridView, evenement As String, ligne As Integer, colonne As String)
        ' The current cell is set first so that handlers reading CurrentCell see the same cell as
        ' the event arguments.
        g.CurrentCell = g.Rows(ligne).Cells(colonne)
        Dim c As Integer = g.Columns(colonne).Index
        ' CellMouseClick needs mouse arguments: a single left click at (1,1). CellClick and
        ' CellDoubleClick take plain cell arguments.
        Dim e As Object = If(evenement = "CellMouseClick", New DataGridViewCellMouseEventArgs(c, ligne, 1, 1, New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0)), New DataGridViewCellEventArgs(c, ligne))
        ' The method name is built from the event name, so "CellDoubleClick" calls
        ' OnCellDoubleClick. A misspelt name makes GetMethod return Nothing, and Invoke then
        ' throws.
        GetType(DataGridView).GetMethod("On" & evenement, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(g, {e})
        Application.DoEvents()
    End Sub

    ' Le contenu en clair d'un .fex du dossier des dossiers.
    Private Shared Function Clair(fex As String) As XmlDocument
        Dim doc As New XmlDocument
        ' The .fex text is decrypted with Outils.AES_Decrypt and parsed as XML. Output that is not
        ' valid XML makes LoadXml throw and the test fail.
        doc.LoadXml(New renmeNix.Outils().AES_Decrypt(File.ReadAllText(fex), "FILE_ENCRYPTION_KEY"))
        Return doc
    End Function

    ' Vérification manuelle de l'analyseur, puis import de tous ses dossiers.
    Private Shared Sub ImporteDeLAnalyseur(p As Programme)
        ' The logo click comes first because, without that check, the import menu only shows a
        ' refusal message.
        Clique(p.Accueil.PictureBoxLogoConnexion)
        ' While the import runs, every modal it opens is accepted with all items checked and the
        ' right password. The handler is reset afterwards so that later dialogs in the test are
        ' not answered by it.
        p.Boites.Dialogue = Sub(f) Valide(f)
        p.Accueil.ImporterDepuisLanalyseurToolStripMenuItem.PerformClick()
        p.Boites.Dialogue = Nothing
    End Sub

    Private Shared ReadOnly Property Liste As PelteVo.frmListeDossiersMesures
        Get
            ' The My.Forms default instance is the window the menus fill. Reading it again after
            ' it has been closed gives a new instance.
            Return PelteVo.My.MyProject.Forms.frmListeDossiersMesures
        End Get
    End Property

    ' Un clic sur un dossier de la liste puis sur un article de son menu.
    Private Shared Sub Choisit(nom As String, article As ToolStripMenuItem)
        ' First throws if no row has that text, which fails the test with a clear cause.
        Dim i As ListViewItem = Liste.lvDossiers.Items.Cast(Of ListViewItem).First(Function(x) x.Text = nom)
        ' Setting both Selected and Focused mirrors what a user click on the row does.
        i.Selected = True
        i.Focused = True
        article.PerformClick()
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub ImportDesDossiersDeLAnalyseur()
        ' The settings are "key=value" lines. Turning spectrum import on is what puts the
        ' comma-separated spectrum into the .fex.
        Using p As New Programme("type analyseur=FEnX" & vbLf & "importation spectres=OUI")
            ' Analyseur non vérifié : le menu refuse (id185).
            p.Accueil.ImporterDepuisLanalyseurToolStripMenuItem.PerformClick()
            ' Before the check, the only effect is one message; nothing is written.
            Assert.Single(p.Boites.Textes)
            ImporteDeLAnalyseur(p)
            Assert.Equal("0042", p.Accueil.nomFenxConnecte.Text)
            Assert.Contains(p.Boites.Textes, Function(t) t.Contains("choc 12g"))
            ' One .fex is written per folder file of the analyser, named after it.
            Assert.Equal({"Dupont.fex", "Martin.fex"}, Directory.GetFiles(p.Dossiers).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f))
            Dim d As XmlDocument = Clair(Path.Combine(p.Dossiers, "Dupont.fex"))
            Assert.Equal("0042", d.SelectSingleNode("/Dossier/Informations/NumeroSerie").InnerText)
            ' The concentration 1.8 comes from measure_000002, joined to the folder's Mesure
            ' through Id 2.
            Assert.Equal("1.8", d.SelectSingleNode("//Mesure[@Id='2']/Concentration").InnerText)
            ' Spaces in the spectrum become commas; StartsWith leaves room for anything appended
            ' after the last channel.
            Assert.StartsWith("5,6,9,4", d.SelectSingleNode("//Mesure[@Id='2']/spectre").InnerText)
            ' Heure de l'après-midi sur 24 heures
            Assert.Equal(#2024-05-20 14:05:00#, Date.Parse(Clair(Path.Combine(p.Dossiers, "Martin.fex")).SelectSingleNode("//Mesure[@Id='3']/Date").InnerText))
            ' The names are sorted here because the list's own order follows its sort setting.
            Assert.Equal("Dupont Martin", String.Join(" ", Liste.lvDossiers.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).OrderBy(Function(t) t)))
        End Using
    End Sub

    <Fact>
    Public Sub ImportDesDossiersDeLaCarteSD()
        ' La carte SD : studiel\dossiers, studiel\config, studiel\shock et cantor\data\measure.
        Dim carte As String = Path.Combine(analyseur, "carte")
        ' Copies the config, shock and measure files into the SD card's layout.
        For Each d As String In {"studiel/config", "studiel/shock", "cantor/data/measure"}
            Directory.CreateDirectory(Path.Combine(carte, d))
            For Each f As String In Directory.GetFiles(Path.Combine(analyseur, "data", d))
                File.Copy(f, Path.Combine(carte, d, Path.GetFileName(f)))
            Next
        Next
        ' The folder files go to studiel/dossiers rather than norvito/files.
        Directory.CreateDirectory(Path.Combine(carte, "studiel/dossiers"))
        For Each f As String In Directory.GetFiles(Path.Combine(analyseur, "data/norvito/files"))
            File.Copy(f, Path.Combine(carte, "studiel/dossiers", Path.GetFileName(f)))
        Next
        ' An empty analyser type, with CurrentAnalyseur forced to NC, is the "model not chosen"
        ' case.
        Using p As New Programme("type analyseur=")
            ' Modèle non choisi (fenêtre typeFenx fermée) : refusé (id179).
            PelteVo.Module1.CurrentAnalyseur = PelteVo.typeAnalyseur.NC
            p.Accueil.ImporterDepuisLaCarteSDToolStripMenuItem.PerformClick()
            Assert.Single(p.Boites.Textes)
            ' The refusal writes nothing to the folders directory.
            Assert.Empty(Directory.GetFiles(p.Dossiers))
        End Using
        ' Le dossier studiel\dossiers de la carte choisi dans le sélecteur, puis tous ses dossiers.
        Using p As New Programme("type analyseur=FEnX")
            ' The import list is accepted directly. Any other dialog is first given the card's
            ' studiel/dossiers path as the browser's selection, then accepted.
            p.Boites.Dialogue = Sub(f)
                                    If TypeOf f Is PelteVo.listeDossierToImport Then Valide(f) : Exit Sub
                                    p.Accueil.FolderBrowserDialog1.SelectedPath = Path.Combine(carte, "studiel/dossiers")
                                    Valide(f)
                                End Sub
            p.Accueil.ImporterDepuisLaCarteSDToolStripMenuItem.PerformClick()
            ' The chosen directory is saved in the ini file under configuration / "chemin
            ' parcourir".
            Assert.Equal(Path.Combine(carte, "studiel/dossiers"), PelteVo.Module1.IniFile.GetCle(PelteVo.Module1.FichiniPelteVo, "configuration", "chemin parcourir", "", ""))
            Assert.Contains(p.Boites.Textes, Function(t) t.Contains("choc 12g"))
            Assert.Equal({"Dupont.fex", "Martin.fex"}, Directory.GetFiles(p.Dossiers).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f))
            Dim d As XmlDocument = Clair(Path.Combine(p.Dossiers, "Martin.fex"))
            ' From the SD card, the .fex carries both the serial and the device type, so the
            ' expected value is "0042 FENX".
            Assert.Equal("0042 FENX", d.SelectSingleNode("/Dossier/Informations/NumeroSerie").InnerText & " " & d.SelectSingleNode("/Dossier/Informations/Appareil").InnerText)
            Assert.Equal(#2024-05-20 14:05:00#, Date.Parse(d.SelectSingleNode("//Mesure[@Id='3']/Date").InnerText))
            Assert.Equal(2, Liste.lvDossiers.Items.Count)
        End Using
    End Sub

    <Fact>
    Public Sub ListeOuvertureEtSuppressionDesDossiers()
        Using p As New Programme("type analyseur=FEnX")
            ' Aucun dossier : la liste est vide, l'ouverture refusée (id058).
            p.Accueil.ListeDesFichiersDeMesuresExistantsToolStripMenuItem.PerformClick()
            Assert.Empty(Liste.lvDossiers.Items)
            Liste.OuvrirToolStripMenuItem.PerformClick()
            Assert.Single(p.Boites.Textes)
            ImporteDeLAnalyseur(p)
            p.Accueil.ListeDesFichiersDeMesuresExistantsToolStripMenuItem.PerformClick()
            ' Tri par date (tri=date par défaut), puis par nom au clic sur la colonne, deux fois.
            Dim lignes = Function() Liste.lvDossiers.Items.Cast(Of ListViewItem).Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(x) x.Text))).ToArray
            ' The columns are name, location, date, UD count and measure count. With the default
            ' date sort, the Nice folder (15 May) comes before the Lyon folder (1 June).
            Assert.Equal({"Martin|Nice|2024/05/15|1|1", "Dupont|Lyon|2024/06/01|1|2"}, lignes())
            Dim colonne = GetType(ListView).GetMethod("OnColumnClick", BindingFlags.NonPublic Or BindingFlags.Instance)
            ' The first click on column 0 sorts by name with the Lyon folder first; the second
            ' click reverses the order.
            colonne.Invoke(Liste.lvDossiers, {New ColumnClickEventArgs(0)})
            Assert.StartsWith("Dupont", lignes()(0))
            colonne.Invoke(Liste.lvDossiers, {New ColumnClickEventArgs(0)})
            Assert.StartsWith("Martin", lignes()(0))
            ' Suppression refusée puis acceptée : le .fex part avec la ligne.
            p.Boites.Reponse = DialogResult.No
            Choisit("Martin", Liste.SupprimerToolStripMenuItem)
            Assert.True(File.Exists(Path.Combine(p.Dossiers, "Martin.fex")))
            p.Boites.Reponse = DialogResult.Yes
            Choisit("Martin", Liste.SupprimerToolStripMenuItem)
            Assert.False(File.Exists(Path.Combine(p.Dossiers, "Martin.fex")))
            Assert.Single(Liste.lvDossiers.Items)
            ' Ouverture : frmMesures reçoit les mesures du dossier.
            Choisit("Dupont", Liste.ToolStripMenuItem1)
            Dim m As PelteVo.frmMesures = PelteVo.Module1.NewFrmMesures
            ' The serial is read as the last space-separated word of NumserieAnalyseur.
            Assert.Equal("Dupont Lyon 0042", m.nomDossierLu.Text & " " & m.localisation.Text & " " & m.NumserieAnalyseur.Text.Split(" "c).Last)
            ' The content is shown with two decimals, so 1.8 reads "1.80".
            Assert.Equal({"1|Salon|Mur|0.45", "2|Salon|Mur|1.80"}, m.dgvMesures.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("num").Value & "|" & r.Cells("local").Value & "|" & r.Cells("élément").Value & "|" & r.Cells("teneur").Value))
            ' Opening a folder leaves the folders directory unchanged.
            Assert.Equal({"Dupont.fex"}, Directory.GetFiles(p.Dossiers).Select(Function(f) Path.GetFileName(f)))
        End Using
    End Sub

    <Fact>
    Public Sub RevueDesMesuresEtSpectre()
        Using p As New Programme("type analyseur=FEnX" & vbLf & "importation spectres=OUI")
            ImporteDeLAnalyseur(p)
            Choisit("Dupont", Liste.OuvrirToolStripMenuItem)
            Dim m As PelteVo.frmMesures = PelteVo.Module1.NewFrmMesures
            Dim g As DataGridView = m.dgvMesures
            ' Spectre de la mesure 2 (double-clic sur son numéro).
            Cellule(g, "CellDoubleClick", 1, "num")
            ' Row index 1 is measure 2. Its spectrum "5 6 9 4" is stored with commas.
            Assert.StartsWith("5,6,9,4,", g.Rows(1).Cells("spectre").Value)
            Dim s As Form = PelteVo.Module1.NewFrmSpectre
            Assert.Equal("Spectre de la mesure 2", s.Text)
            ' The spectrum window is drawn to a bitmap, and its middle pixel row is scanned for
            ' pure blue as evidence that the curve was drawn.
            Using b As New Bitmap(s.Width, s.Height)
                s.DrawToBitmap(b, New Rectangle(0, 0, s.Width, s.Height))
                Assert.True(Enumerable.Range(0, b.Width).Any(Function(x) b.GetPixel(x, b.Height \ 2).ToArgb = Color.Blue.ToArgb), "courbe du spectre")
            End Using
            ' Local changé par la liste de choix.
            g.CurrentCell = g.Rows(0).Cells("local")
            ' The choice list gets "Cuisine" selected and copied into its text box, then Button1
            ' accepts it.
            p.Boites.Dialogue = Sub(f)
                                    Dim l As PelteVo.frmListechoix = CType(f, PelteVo.frmListechoix)
                                    l.ListBox1.SelectedItem = "Cuisine"
                                    l.TextBox1.Text = l.ListBox1.Text
                                    l.Button1.PerformClick()
                                End Sub
            ' ItemModifier acts on the current cell, so the local column of row 0 changes.
            m.ItemModifier.PerformClick()
            Assert.Equal("Cuisine", g.Rows(0).Cells("local").Value)
            ' Teneur corrigée (InputBox) : au-dessus du seuil, le résultat devient positif.
            p.Boites.Dialogue = Sub(f) Boites.Repond(f, "2.5")
            Cellule(g, "CellDoubleClick", 0, "teneur")
            Assert.Equal("2.50", g.Rows(0).Cells("teneur").Value)
            Assert.Equal("Positif", g.Rows(0).Cells("résultat").ToolTipText)
            ' Virgule décimale : la fraction reste.
            p.Boites.Dialogue = Sub(f) Boites.Repond(f, "0,5")
            Cellule(g, "CellDoubleClick", 0, "teneur")
            Assert.Equal("0.50|Négatif", g.Rows(0).Cells("teneur").Value & "|" & g.Rows(0).Cells("résultat").ToolTipText)
            ' Précision acceptée telle quelle, copie de la teneur dans le presse-papiers.
            p.Boites.Dialogue = Sub(f) f.AcceptButton.PerformClick()
            Cellule(g, "CellDoubleClick", 0, "précision")
            Assert.Equal("0.05", g.Rows(0).Cells("précision").Value)
            ' A single click on a content cell copies its shown text, here "1.80" from row 1, to
            ' the clipboard.
            Cellule(g, "CellClick", 1, "teneur")
            Assert.Equal("1.80", Clipboard.GetText())
            ' Avant travaux : état, dégradation et résultat cachés.
            m.CheckBoxavantTrx.Checked = True
            Assert.False(g.Columns("résultat").Visible)
            ' Suppression d'une ligne (croix), refusée puis confirmée.
            p.Boites.Reponse = DialogResult.No
            ' The click on the selection column asks for confirmation. No keeps both rows; Yes
            ' deletes row 1 and leaves measure 1 alone.
            Cellule(g, "CellMouseClick", 1, "selection")
            Assert.Equal(2, g.Rows.Count)
            p.Boites.Reponse = DialogResult.Yes
            Cellule(g, "CellMouseClick", 1, "selection")
            Assert.Equal("1", g.Rows.Cast(Of DataGridViewRow).Single.Cells("num").Value)
        End Using
    End Sub

    ' Les lignes de frmMesures : numéro, teneur, résultat (info-bulle), spectre présent.
    Private Shared Function Lignes() As String()
        ' Each row is reduced to number, content, result tooltip and spectrum. An empty last field
        ' means no spectrum was loaded.
        Return PelteVo.Module1.NewFrmMesures.dgvMesures.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join("|", r.Cells("num").Value, r.Cells("teneur").Value, r.Cells("résultat").ToolTipText, r.Cells("spectre").Value)).ToArray
    End Function

    <Fact>
    Public Sub MesuresDirectesParDatesDeLAnalyseurEtDeLaCarte()
        ' Setting "chemin parcourir" to the measure directory gives the SD-card import a directory
        ' to read.
        Using p As New Programme("type analyseur=FEnX" & vbLf & "importation spectres=OUI" & vbLf & "chemin parcourir=" & Path.Combine(analyseur, "data/cantor/data/measure"))
            Clique(p.Accueil.PictureBoxLogoConnexion)
            ' The handler is called for more than one dialog. The flag makes only the first import
            ' window be driven; later calls return at once.
            Dim fait As Boolean
            ' Dates lues sur l'analyseur, début ramené au 1er avril ; mot de passe faux : sans spectres.
            p.Boites.Dialogue = Sub(f)
                                    ' A wrong password is still answered with OK, and the import
                                    ' goes ahead without spectra, which is why the rows end empty.
                                    If TypeOf f Is PelteVo.motdepasse Then Valide(f, "faux") : Exit Sub
                                    If fait Then Exit Sub
                                    fait = True
                                    Dim d As PelteVo.frmImportMesuresDirectes = CType(f, PelteVo.frmImportMesuresDirectes)
                                    ' Reading the dates sets the end to the latest measure, 20 May
                                    ' at 14:05. Moving the start to 1 April keeps measures 2 and 3
                                    ' and drops measure 1 of 5 March.
                                    d.Button3.PerformClick()
                                    Assert.Equal(#2024-05-20 14:05:00#, d.DateTimePicker2.Value)
                                    d.DateTimePicker1.Value = #2024-04-01#
                                    ' Posté : le mot de passe demandé ensuite passe par un nouveau tic des Boites.
                                    d.BeginInvoke(New Action(AddressOf d.Button1.PerformClick))
                                End Sub
            p.Accueil.DepuisLanalyseurToolStripMenuItem.PerformClick()
            Assert.Equal({"2|1.80|Positif|", "3|0.90|Indéterminé|"}, Lignes())
            Assert.Equal("Mesures directes", PelteVo.Module1.NewFrmMesures.mesuresDirectesLabel.Text)
            ' Carte SD (dossier de chemin parcourir) : dates des fichiers, toutes les mesures.
            fait = False
            p.Boites.Dialogue = Sub(f)
                                    If fait Then Exit Sub
                                    fait = True
                                    CType(f, PelteVo.frmImportMesuresDirectes).Button1.PerformClick()
                                End Sub
            ' From the SD card, all three measures come in, because no date range is narrowed.
            p.Accueil.DepuisLaCarteSDToolStripMenuItem.PerformClick()
            Assert.Equal({"1|0.45|Négatif|", "2|1.80|Positif|", "3|0.90|Indéterminé|"}, Lignes())
            Assert.Equal("20/05/2024", PelteVo.Module1.NewFrmMesures.dgvMesures.Rows(2).Cells("date").Value)
        End Using
        ' Ni carte SD ni chemin parcourir : la fenêtre s'ouvre, sans dates ni importation.
        Using p As New Programme("type analyseur=FEnX")
            ' The value stays Nothing if the window never shows, and Assert.False then fails on
            ' the null.
            Dim importable As Boolean? = Nothing
            p.Boites.Dialogue = Sub(f)
                                    ' Only the state of the import button is recorded; the window
                                    ' is closed without importing.
                                    importable = CType(f, PelteVo.frmImportMesuresDirectes).Button1.Enabled
                                    f.Close()
                                End Sub
            p.Accueil.DepuisLaCarteSDToolStripMenuItem.PerformClick()
            Assert.False(importable)
        End Using
    End Sub

    <Fact>
    Public Sub PoussieresImporteesPuisEnCsv()
        Using p As New Programme("type analyseur=FEnX")
            ' Analyseur non vérifié : refusé (id185), pas de fenêtre.
            p.Accueil.IMmporterLesMesuresDePoussièresToolStripMenuItem.PerformClick()
            Assert.Single(p.Boites.Textes)
            Clique(p.Accueil.PictureBoxLogoConnexion)
            p.Accueil.IMmporterLesMesuresDePoussièresToolStripMenuItem.PerformClick()
            ' The dust window's default instance holds the grid filled by the import.
            Dim g As DataGridView = PelteVo.My.MyProject.Forms.frmMesuresPoussieres.dgvPoussieres
            ' FormattedValue is compared, so numbers appear as the grid formats them, 3.25 and
            ' 0.5.
            Assert.Equal({"0008|3.25|0.5", "0007|12.5|1.5"}, g.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join("|", r.Cells("num").Value, r.Cells("Concentration").FormattedValue, r.Cells("Sigma").FormattedValue)))
            ' A refresh keeps the same two rows and leaves no .xml in the Poussières directory.
            PelteVo.My.MyProject.Forms.frmMesuresPoussieres.btnActualiser.PerformClick()
            Assert.Equal(2, g.Rows.Count)
            Assert.Empty(Directory.GetFiles(Path.Combine(p.Dossiers, "Poussières"), "*.xml"))
            ' Ouvrir dans Excel : oui ; EXCEL.EXE reçoit le fichier, chemin entier
            Journal("EXCEL")
            p.Accueil.EnregistreLesMesuresPoussièresAuFormatCSVToolStripMenuItem.PerformClick()
            Dim csv As String = Directory.GetFiles(Path.Combine(p.Dossiers, "Poussières"), "Export_Poussières_*.csv").Single
            ' Excel is expected to receive ChemDust, a backslash and the CSV file name, followed
            ' by a line feed.
            Assert.Equal(PelteVo.Module1.ChemDust & "\" & Path.GetFileName(csv) & vbLf, Journal("EXCEL", 5))
            ' The CSV uses semicolons and dd/MM/yyyy HH:mm dates; the comment column is empty.
            Assert.Equal("num;date;Concentration;Sigma;Commentaires|0008;21/05/2024 09:00;3.25;0.5;|0007;20/05/2024 11:30;12.5;1.5;", String.Join("|", File.ReadAllLines(csv)))
        End Using
    End Sub

    <Fact>
    Public Sub MesuresEnXmlCsvEtFex()
        Using p As New Programme("type analyseur=FEnX")
            ' Aucune fenêtre de mesures : CSV refusé (id125).
            p.Accueil.EnregistrerAuFormatCSVToolStripMenuItem.PerformClick()
            ' Without a measures window, the only result is this message.
            Assert.Equal({"Aucune mesure"}, p.Boites.Textes)
            ImporteDeLAnalyseur(p)
            Choisit("Dupont", Liste.OuvrirToolStripMenuItem)
            p.Accueil.EnregistrerAuFormatXmlToolStripMenuItem.PerformClick()
            ' The XML export is named "Mesures_" plus the folder name and written to the folders
            ' directory.
            Dim x As XElement = XElement.Load(Path.Combine(p.Dossiers, "Mesures_Dupont.xml"))
            Assert.Equal("Mesures indexées|Dupont|Lyon|0042", String.Join("|", x.Element("Informations").Attribute("typeMesures").Value, x.Element("Informations").Element("Nom").Value, x.Element("Informations").Element("Localisation").Value, x.Element("Informations").Element("NumeroSerie").Value))
            ' The result image attribute turns the folder's results into NEGATIVE and POSITIVE.
            Assert.Equal({"1 NEGATIVE Salon Mur 0.45", "2 POSITIVE Salon Mur 1.80"}, x.Element("Mesures").Elements.Select(Function(m) String.Join(" ", m.Attribute("numMesure").Value, m.Attribute("imgResult").Value, m.Element("Local").Value, m.Element("Element").Value, m.Element("Concentration").Value)))
            p.Accueil.EnregistrerAuFormatCSVToolStripMenuItem.PerformClick()
            ' Single fails if zero or several CSV files match the pattern.
            Dim csv As String() = File.ReadAllLines(Directory.GetFiles(p.Dossiers, "Mesures_Dupont-*.csv").Single)
            ' The file holds the header line and one line per measure.
            Assert.Equal(3, csv.Length)
            Assert.StartsWith("num;numUd;local;niveau;zone;élément;substrat;revetement;état;dégradation;teneur;précision;hauteur;observations;date;livetime", csv(0))
            ' Zone A comes from the folder's UD and sits in the fifth field.
            Assert.StartsWith("2;1;Salon;;A;Mur;;;;;1.80;", csv(2))
            ' Mesures directes de l'analyseur enregistrées en .fex : listées et relues telles quelles.
            Dim fait As Boolean
            p.Boites.Dialogue = Sub(f)
                                    If fait Then Exit Sub
                                    fait = True
                                    Dim d As PelteVo.frmImportMesuresDirectes = CType(f, PelteVo.frmImportMesuresDirectes)
                                    d.Button3.PerformClick()
                                    ' Reading the analyser dates and then importing brings in the
                                    ' three measures.
                                    d.Button1.PerformClick()
                                End Sub
            p.Accueil.DepuisLanalyseurToolStripMenuItem.PerformClick()
            Dim directes As String() = Lignes()
            ' Saving as PelteVo writes a .fex whose name starts with "Mesures directes ".
            p.Accueil.EnregistrerAuFormatPelteVoToolStripMenuItem.PerformClick()
            Dim fex As String = Directory.GetFiles(p.Dossiers, "Mesures directes *.fex").Single
            ' With XmlDirect off, no readable .xml is left beside the .fex.
            Assert.False(File.Exists(Path.ChangeExtension(fex, ".xml")))
            p.Accueil.ListeDesFichiersDeMesuresExistantsToolStripMenuItem.PerformClick()
            Dim nom As String = Path.GetFileNameWithoutExtension(fex)
            ' For this file, column 3 shows "Mesures directes" where prepared folders show a UD
            ' count, and column 4 shows the count 3.
            Assert.Equal("Mesures directes|3", Liste.lvDossiers.Items.Cast(Of ListViewItem).Where(Function(i) i.Text = nom).Select(Function(i) i.SubItems(3).Text & "|" & i.SubItems(4).Text).Single)
            Choisit(nom, Liste.OuvrirToolStripMenuItem)
            ' Reopening the .fex gives exactly the rows that were on screen before saving.
            Assert.Equal(directes, Lignes())
            ' La liste relue n'a pas effacé l'export XML
            Assert.True(File.Exists(Path.Combine(p.Dossiers, "Mesures_Dupont.xml")))
            Assert.Equal("20/05/2024", PelteVo.Module1.NewFrmMesures.dgvMesures.Rows(2).Cells("date").Value)
        End Using
    End Sub

    <Fact>
    Public Sub RapportDeMesuresImprime()
        ' The company name setting is present so that the report has something to print in its
        ' header.
        Using p As New Programme("type analyseur=FEnX" & vbLf & "société nom=Diag Plomb SARL")
            ' Sans fenêtre de mesures, le menu n'ouvre rien.
            p.Accueil.ImprimerLeRapportDeMesuresToolStripMenuItem.PerformClick()
            Assert.Empty(p.Boites.Textes)
            ImporteDeLAnalyseur(p)
            Choisit("Dupont", Liste.OuvrirToolStripMenuItem)
            ' The messages left by the import are cleared, so the counts below only see the
            ' printing.
            p.Boites.Textes.Clear()
            ' Le rapport : une page dessinée par le document de la fenêtre, puis Imprimer (dialogue
            ' validé) ; sans imprimante, le message de l'erreur, et la fenêtre reste ouverte.
            Dim etape As Integer, suite As Boolean = True
            p.Boites.Dialogue = Sub(f)
                                    If Not TypeOf f Is PelteVo.impression Then
                                        f.DialogResult = DialogResult.OK
                                        f.Close()
                                        etape = 2
                                    ElseIf etape = 0 Then
                                        Dim i As PelteVo.impression = CType(f, PelteVo.impression)
                                        ' A letter-sized page of 850×1100 pixels with 50-pixel
                                        ' margins is passed to OnPrintPage. HasMorePages false
                                        ' means the report fits on one page.
                                        Using b As New Bitmap(850, 1100), g As Graphics = Graphics.FromImage(b)
                                            Dim e As New Printing.PrintPageEventArgs(g, New Rectangle(50, 50, 750, 1000), New Rectangle(0, 0, 850, 1100), Nothing)
                                            GetType(Printing.PrintDocument).GetMethod("OnPrintPage", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(i.document, {e})
                                            suite = e.HasMorePages
                                        End Using
                                        etape = 1
                                        ' The print click is posted so that it runs after this
                                        ' handler returns and the dialog loop is free again.
                                        i.BeginInvoke(New Action(AddressOf i.btnImprimer.PerformClick))
                                    ElseIf etape = 2 AndAlso p.Boites.Textes.Count = 2 Then
                                        f.Close()
                                    End If
                                End Sub
            p.Accueil.ImprimerLeRapportDeMesuresToolStripMenuItem.PerformClick()
            ' One page, a print dialog accepted, and only the no-printer message, possibly shown
            ' twice.
            Assert.False(suite)
            Assert.Equal(2, etape)
            Assert.Equal({"No printers are installed."}, p.Boites.Textes.Distinct)
        End Using
    End Sub

    <Fact>
    Public Sub Branches_ImportAnalyseurDebrancheEtXmlDirect()
        Using p As New Programme("type analyseur=FEnX")
            Clique(p.Accueil.PictureBoxLogoConnexion)
            ' Analyseur débranché depuis la vérification : message d'erreur de connexion, rien d'importé.
            Environment.SetEnvironmentVariable("PELTEVO_ANALYSEUR", Nothing)
            p.Accueil.ImporterDepuisLanalyseurToolStripMenuItem.PerformClick()
            Assert.Equal({"Erreur de connexion à l'analyseur (code -2)"}, p.Boites.Textes)
            Assert.Empty(Directory.GetFiles(p.Dossiers))
            ' Avec /X, le .xml reste à côté du .fex et la liste lit les .xml.
            Environment.SetEnvironmentVariable("PELTEVO_ANALYSEUR", analyseur)
            ' The flag is shared module state, so Finally resets it even if an assertion fails.
            PelteVo.Module1.XmlDirect = True
            Try
                ImporteDeLAnalyseur(p)
                ' With XmlDirect on, each folder gets a readable .xml beside its .fex; the list
                ' still counts two folders.
                Assert.Equal({"Dupont.fex", "Dupont.xml", "Martin.fex", "Martin.xml"}, Directory.GetFiles(p.Dossiers).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f))
                Assert.Equal(2, Liste.lvDossiers.Items.Count)
                ' The decrypted .fex and the unformatted .xml have the same XML text.
                Assert.Equal(Clair(Path.Combine(p.Dossiers, "Dupont.fex")).OuterXml, XElement.Load(Path.Combine(p.Dossiers, "Dupont.xml")).ToString(SaveOptions.DisableFormatting))
            Finally
                PelteVo.Module1.XmlDirect = False
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Branches_FenetreDesMesuresSansSpectreEtMesuresDirectes()
        ' Spectrum import is not turned on here, so the imported measures carry no spectrum.
        Using p As New Programme("type analyseur=FEnX" & vbLf & "chemin parcourir=" & Path.Combine(analyseur, "data/cantor/data/measure"))
            ImporteDeLAnalyseur(p)
            Choisit("Dupont", Liste.OuvrirToolStripMenuItem)
            p.Boites.Textes.Clear()
            ' Importé sans spectres : le double-clic sur le numéro le dit (id066).
            Cellule(PelteVo.Module1.NewFrmMesures.dgvMesures, "CellDoubleClick", 0, "num")
            Assert.Equal({"Pas de spectre pour cette mesure"}, p.Boites.Textes)
            ' Mesures directes (carte SD) : ni liste de choix (id065), ni teneur modifiable.
            Dim fait As Boolean
            p.Boites.Dialogue = Sub(f)
                                    ' After the import window, any further dialog is closed
                                    ' unanswered.
                                    If fait Then f.Close() : Exit Sub
                                    fait = True
                                    CType(f, PelteVo.frmImportMesuresDirectes).Button1.PerformClick()
                                End Sub
            p.Accueil.DepuisLaCarteSDToolStripMenuItem.PerformClick()
            Dim g As DataGridView = PelteVo.Module1.NewFrmMesures.dgvMesures
            ' ItemModifier and the double-click are both refused for direct measures.
            g.CurrentCell = g.Rows(0).Cells("local")
            PelteVo.Module1.NewFrmMesures.ItemModifier.PerformClick()
            Cellule(g, "CellDoubleClick", 0, "teneur")
            ' The content keeps 0.45, and the last message gives the refusal.
            Assert.Equal("0.45", g.Rows(0).Cells("teneur").Value)
            Assert.Equal("Modification impossible pour cette colonne ou pour des mesures directes", p.Boites.Textes.Last)
        End Using
    End Sub

End Class
