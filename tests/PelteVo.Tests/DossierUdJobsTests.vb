Imports System.Xml
Imports Xunit
Imports PelteVo

''' <summary>
''' Jobs de la fenêtre des UD (RoomElementsForm) et des menus de dossier de l'accueil, depuis le
''' programme démarré : préparer un dossier, ajouter une pièce ou un élément, le catalogue, la
''' grille des UD, le brouillon, le CSV, le dossier des dossiers, le cryptage, l'aide et les
''' versions.
''' </summary>
Public Class DossierUdJobsTests

    ' Ouvre la fenêtre des UD par le menu de l'accueil
    Private Shared Function ouvreUds(p As Programme) As RoomElementsForm
        ' Clicking the home menu item and then pumping messages with DoEvents lets the queued form
        ' handling finish before Module1.NewFrmUd is read. The form returned is whatever that
        ' module field holds afterwards, and the first test checks that it is the active MDI
        ' child.
        p.Accueil.PréparerUnDossierToolStripMenuItem.PerformClick()
        Application.DoEvents()
        Return Module1.NewFrmUd
    End Function

    ' Ajoute une pièce : les éléments cochés (les autres décochés), nbMurs murs
    Private Shared Sub ajoutePiece(f As RoomElementsForm, piece As String, nbMurs As Integer, ParamArray coches As CheckBox())
        ' The room controls sit on TabPage1, so that tab is selected before the location, boxes
        ' and wall count are set.
        f.TabControl1.SelectedTab = f.TabPage1
        f.listeLocalisations.Text = piece
        ' Each of the eight element boxes is set explicitly: it is checked only if it was passed
        ' in coches. Boxes left from an earlier room therefore never carry over, and an empty
        ' coches unchecks all eight. The not-measured boxes such as cbFenetreNM are outside this
        ' list and keep their state between calls.
        For Each c As CheckBox In {f.cbMurs, f.cbPorte, f.cbBatiPorte, f.cbFenetre, f.cbDormFenetre, f.cbVolets, f.cbPlafond, f.cbPlinthe}
            c.Checked = coches.Contains(c)
        Next
        f.nbMurs.Value = nbMurs
        f.ButtonAjoutePieceListe.PerformClick()
    End Sub

    ' Texte d'une colonne de chaque ligne de la grille des UD
    Private Shared Function colonne(f As RoomElementsForm, nom As String) As String
        ' CStr turns a Nothing cell into an empty string, which shows up as an empty entry between
        ' commas. For example, the ceiling row has no zone, which gives the trailing comma in
        ' "A,A,A,B,C,C,C,". Hidden rows are included, because every row is read.
        Return String.Join(",", f.dgvUds.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(nom).Value)))
    End Function

    ' Sélectionne une cellule de chacune des lignes données
    Private Shared Sub selectionne(f As RoomElementsForm, ParamArray lignes As Integer())
        ' Clearing the selection first means only the listed rows end up selected. Selecting one
        ' UniteDiag cell per row is enough to mark the row for the grid's row commands.
        f.dgvUds.ClearSelection()
        For Each l In lignes : f.dgvUds.Rows(l).Cells("UniteDiag").Selected = True : Next
    End Sub

    ' Remplit la boîte de fichier de Mono (zone du nom) et la valide
    Private Shared Sub choisitFichier(d As Form, chemin As String)
        ' The dialog's controls are gathered depth-first with an explicit stack, because the
        ' file-name box and the Open button are nested inside containers.
        Dim liste As New List(Of Control)
        Dim pile As New Stack(Of Control)(d.Controls.Cast(Of Control))
        While pile.Count > 0
            Dim c = pile.Pop() : liste.Add(c)
            For Each e As Control In c.Controls : pile.Push(e) : Next
        End While
        ' The name box is the first control whose exact type is ComboBox and whose text lacks
        ' "(*". This skips the file-type filter box, whose text holds a pattern. First throws if
        ' no control matches, so a different dialog layout fails here.
        liste.First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso Not c.Text.Contains("(*")).Text = chemin
        CType(liste.First(Function(c) TypeOf c Is Button AndAlso c.Text = "Open"), Button).PerformClick()
    End Sub

    <Fact>
    Public Sub preparerUnDossier_piecesEtElementLibre()
        Using p As New Programme()
            Dim f As RoomElementsForm = ouvreUds(p)
            ' The form reached through the menu must be the MDI child that is active in the home
            ' window.
            Assert.Same(f, p.Accueil.ActiveMdiChild)
            ' Sans localisation : message id073, rien d'ajouté.
            ajoutePiece(f, "", 2, f.cbMurs)
            ' With an empty location, no row is added, and the refusal text becomes the last entry
            ' in p.Boites.Textes.
            Assert.Equal(0, f.dgvUds.Rows.Count)
            Assert.Equal("Saisissez ou choisissez une localisation", p.Boites.Textes.Last)

            ' Ouvertures avec les murs (OUI à la création de l'ini) : portes et fenêtres sur le mur A.
            f.SubMurs.Text = "Plâtre" : f.rvtMurs.Text = "Peinture"
            ' Murs des portes par la liste de choix (Button15) : A et C, deux portes.
            p.Boites.Dialogue = Sub(d)
                                    ' The hook answers the choice list by typing "AC" (walls A and
                                    ' C) and confirming with Button1.
                                    Dim l As frmListechoix = CType(d, frmListechoix)
                                    l.TextBox1.Text = "AC" : l.Button1.PerformClick()
                                End Sub
            f.Button15.PerformClick()
            ' Resetting the hook stops later dialogs from being answered with "AC".
            p.Boites.Dialogue = Nothing
            Assert.Equal("AC|2", f.posPorteMurs.Text & "|" & f.nbPortes.Value)
            ' Worked trace with three walls A, B and C and doors on A and C. Each door gives an
            ' int row and an ext row right after its wall, numbered in wall order. The ceiling
            ' comes last with no zone.
            ajoutePiece(f, "Cuisine", 3, f.cbMurs, f.cbPorte, f.cbPlafond)
            Assert.Equal("Mur,Porte 1 (int.),Porte 1 (ext.),Mur,Mur,Porte 2 (int.),Porte 2 (ext.),Plafond", colonne(f, "UniteDiag"))
            Assert.Equal("A,A,A,B,C,C,C,", colonne(f, "Zone"))
            ' Wall rows take the coating typed in rvtMurs. Door and ceiling rows, which were given
            ' no coating, show "Brut".
            Assert.Equal("Peinture,Brut,Brut,Peinture,Peinture,Brut,Brut,Brut", colonne(f, "revetement"))
            ' The substrate image name is derived from "Plâtre" as the accent-free, lower-case
            ' file "platre.png", shown as the cell tooltip.
            Assert.Equal("platre.png", f.dgvUds.Rows(0).Cells("ImageSub").ToolTipText)
            ' Sans : les murs, puis chaque élément coché.
            f.traiterOuvertureAvecLesMurs.Checked = False
            ' Unchecking the option writes NON to the configuration section of the ini file at
            ' once, before any room is added.
            Assert.Equal("NON", Module1.IniFile.GetCle(FichiniPelteVo, "configuration", "Ouvertures avec les murs", "", ""))
            f.cbFenetreNM.Checked = True : f.raisFenetres.Text = "Inaccessible"
            ajoutePiece(f, "Chambre", 3, f.cbMurs, f.cbFenetre)
            ' Skip(8) drops the eight Cuisine rows. With the option off, the single window follows
            ' all three walls and gets no number.
            Assert.Equal("Mur,Mur,Mur,Fenêtre (int.),Fenêtre (ext.)", String.Join(",", colonne(f, "UniteDiag").Split(","c).Skip(8)))
            ' Both window rows carry the not-measured status and the reason typed in raisFenetres.
            ' The wall rows leave both columns empty.
            Assert.Equal(",,,Non mesurée,Non mesurée|,,,Inaccessible,Inaccessible", String.Join(",", colonne(f, "statut").Split(","c).Skip(8)) & "|" & String.Join(",", colonne(f, "observations").Split(","c).Skip(8)))
            ' The room list holds the rooms in the order they were added, one entry per room.
            Assert.Equal({"Cuisine", "Chambre"}, f.ListBoxLocauxUDs.Items.Cast(Of String))

            ' Élément libre : nom vide refusé (id072), puis ajouté en fin.
            f.TabControl1.SelectedTab = f.TabPage2
            ' Checking CheckBoxAjouteEltEnFin makes the free element go to the end of the grid
            ' rather than being inserted.
            f.CheckBoxAjouteEltEnFin.Checked = True
            f.listeLocalisations.Text = "Séjour"
            ' ElementTxt is still empty here, so the click is refused with a message and adds
            ' nothing.
            f.ButtonAjouteElementListe.PerformClick()
            Assert.Equal("Saisissez un élément", p.Boites.Textes.Last)
            f.ElementTxt.Text = "Radiateur" : f.zoneTxt.Text = "C" : f.substratTxt.Text = "Métal" : f.revtTxt.Text = ""
            f.ButtonAjouteElementListe.PerformClick()
            ' Index 13 is the fourteenth row: 8 Cuisine rows + 5 Chambre rows + this element,
            ' which matches "14 UD".
            Dim r As DataGridViewRow = f.dgvUds.Rows(13)
            ' The empty coating typed in revtTxt comes out as "Brut" in the row.
            Assert.Equal({"Séjour", "Radiateur", "C", "Métal", "Brut"}, {"Local", "UniteDiag", "Zone", "substrat", "revetement"}.Select(Function(c) CStr(r.Cells(c).Value)))
            Assert.Equal("metal.png", r.Cells("ImageSub").ToolTipText)
            Assert.Equal("14 UD", f.nbUds.Text)
            ' Deux fenêtres sur la liste « B » : la deuxième n'a pas de mur, aucune position des portes (« AC ») ne lui en donne un.
            f.dgvUds.Rows.Clear() : f.traiterOuvertureAvecLesMurs.Checked = True : f.cbFenetreNM.Checked = False
            f.posFenMurs.Text = "B" : f.nbFnetres.Value = 2
            ajoutePiece(f, "Salon", 3, f.cbMurs, f.cbPorte, f.cbFenetre)
            Assert.Equal("Mur,Porte 1 (int.),Porte 1 (ext.),Mur,Fenêtre 1 (int.),Fenêtre 1 (ext.),Mur,Porte 2 (int.),Porte 2 (ext.)", colonne(f, "UniteDiag"))
            Assert.Equal("A,A,A,B,B,B,C,C,C", colonne(f, "Zone"))
            ' En insertion, grille vide : les lignes s'ajoutent, avec ou sans les ouvertures avec les murs.
            For Each avecLesMurs As Boolean In {True, False}
                ' In insert mode with an empty grid, two walls with doors on "AC" give: with the
                ' option on, Mur A, Porte 1 int and ext, then Mur B, which is 4 rows, since there
                ' is no wall C for door 2. With the option off, they give two walls plus two doors
                ' of two rows each, which is 6 rows.
                f.dgvUds.Rows.Clear() : f.CheckBoxAjouteEnFin.Checked = False : f.traiterOuvertureAvecLesMurs.Checked = avecLesMurs
                ajoutePiece(f, "Salon", 2, f.cbMurs, f.cbPorte)
                Assert.Equal(If(avecLesMurs, 4, 6), f.dgvUds.Rows.Count)
            Next
            ' Le menu rouvre la même fenêtre.
            p.Accueil.PréparerUnDossierToolStripMenuItem.PerformClick()
            ' A second click on the menu reuses the open form instead of creating another child.
            Assert.Single(p.Accueil.MdiChildren)
        End Using
    End Sub

    <Fact>
    Public Sub catalogue_listesStandardEtPersonnelles()
        Dim perso As String = Path.Combine(ChemAppli, "database", "database_unit_perso.xml")
        ' The personal database file is shared on disk, so its bytes are kept here and written
        ' back in Finally, even when an assertion fails.
        Dim origine As Byte() = File.ReadAllBytes(perso)
        Try
            Using p As New Programme()
                Dim f As RoomElementsForm = ouvreUds(p)
                f.TabControl1.SelectedTab = f.TabPage2
                ' Switching to the personal lists enables the save buttons and points
                ' FileXmlDataBaseUnit at database_unit_perso.xml.
                f.btnListesPerso.PerformClick()
                Assert.True(f.btnSaveElement.Enabled)
                Assert.EndsWith("database_unit_perso.xml", FileXmlDataBaseUnit)
                f.ElementTxt.Text = "Radiateur fonte" : f.btnSaveElement.PerformClick()
                f.substratTxt.Text = "Fonte" : f.btnSaveSub.PerformClick()
                f.revtTxt.Text = "" : f.btnSaveRevet.PerformClick()
                f.listeLocalisations.Text = "Cellier" : f.btnSaveLoc.PerformClick()
                Dim doc As New XmlDocument : doc.Load(perso)
                Dim item As XmlNode = doc.SelectSingleNode("//database_unit/elements/item[title='Radiateur fonte']")
                Assert.Equal("element|true|vide.png|Radiateur fonte", item.Attributes("type").Value & "|" & item.Attributes("activated").Value & "|" & item("image").InnerText & "|" & item.SelectSingleNode("title[@lang='en']").InnerText)
                ' The order attribute equals the element count after the save, so the new item is
                ' numbered last, counting from 1.
                Assert.Equal(CStr(doc.SelectNodes("//elements/item").Count), item.Attributes("order").Value)
                Assert.NotNull(doc.SelectSingleNode("//substrats/item[@type='substrat'][title='Fonte']"))
                Assert.NotNull(doc.SelectSingleNode("//locaux/item[@type='local'][title='Cellier']"))
                ' Revêtement vide : rien d'ajouté.
                Dim avant As New XmlDocument : avant.Load(New MemoryStream(origine))
                Assert.Equal(avant.SelectNodes("//revetements/item").Count, doc.SelectNodes("//revetements/item").Count)
                Assert.Contains("Radiateur fonte", f.ListeElement.Items.Cast(Of Object).Select(Function(o) o.ToString))
                f.btnListesStd.PerformClick()
                ' Going back to the standard lists disables all four save buttons and reloads the
                ' lists without the personal element.
                Assert.False(f.btnSaveElement.Enabled OrElse f.btnSaveSub.Enabled OrElse f.btnSaveRevet.Enabled OrElse f.btnSaveLoc.Enabled)
                Assert.EndsWith("database_unit.xml", FileXmlDataBaseUnit)
                Assert.DoesNotContain("Radiateur fonte", f.ListeElement.Items.Cast(Of Object).Select(Function(o) o.ToString))
            End Using
        Finally
            File.WriteAllBytes(perso, origine)
        End Try
    End Sub

    <Fact>
    Public Sub grilleDesUds_choixCopierCollerDeplacerFiltrerConfig()
        Dim listes As String = Path.Combine(ChemAppli, "listes.ini")
        ' listes.ini is rewritten by the list configuration below, so it is restored from these
        ' bytes in Finally.
        Dim origine As Byte() = File.ReadAllBytes(listes)
        Try
            ' The settings text is given as key=value lines separated by vbLf. Here the openings
            ' are not attached to the walls.
            Using p As New Programme("type analyseur=FEnX" & vbLf & "Ouvertures avec les murs=NON")
                Dim f As RoomElementsForm = ouvreUds(p)
                ' Cuisine with three walls and Chambre with a wall and a ceiling give zones A, B,
                ' C, A and an empty zone: five rows.
                ajoutePiece(f, "Cuisine", 3, f.cbMurs)
                ajoutePiece(f, "Chambre", 1, f.cbMurs, f.cbPlafond)
                ' Liste de choix sur le substrat du mur B : la liste des substrats, Bois choisi.
                f.dgvUds.CurrentCell = f.dgvUds.Rows(1).Cells("substrat")
                Dim choix As New List(Of String)
                p.Boites.Dialogue = Sub(d)
                                        Dim l As frmListechoix = CType(d, frmListechoix)
                                        choix.AddRange(l.ListBox1.Items.Cast(Of Object).Select(Function(o) o.ToString))
                                        l.TextBox1.Text = "Bois" : l.Button1.PerformClick()
                                    End Sub
                f.ItemModifier.PerformClick()
                Assert.Contains("Métal", choix)
                ' Changing the substrate also refreshes the image tooltip of the row.
                Assert.Equal("Bois|bois.png", f.dgvUds.Rows(1).Cells("substrat").Value & "|" & f.dgvUds.Rows(1).Cells("ImageSub").ToolTipText)
                Assert.Equal("A,B,C,A,", colonne(f, "Zone"))

                ' Copier A et B ; coller en fin, puis en insertion devant la ligne 3.
                selectionne(f, 0, 1) : f.ItemCopier.PerformClick()
                ' Pasting without insert appends the copied A and B rows at the end, giving seven
                ' rows.
                f.Itemcoller.PerformClick()
                Assert.Equal("A,B,C,A,,A,B", colonne(f, "Zone"))
                Assert.Equal("7 UD", f.nbUds.Text)
                Assert.Equal("bois.png", f.dgvUds.Rows(6).Cells("ImageSub").ToolTipText)
                ' collerInsert puts the copied rows in front of the selected row 3: A,B,C then A,B
                ' then A,"",A,B.
                selectionne(f, 3) : f.collerInsert.PerformClick()
                Assert.Equal("A,B,C,A,B,A,,A,B", colonne(f, "Zone"))
                ' Couper les deux premières, coller en fin.
                selectionne(f, 0, 1) : f.CouperLesLignesToolStripMenuItem.PerformClick()
                Assert.Equal("C,A,B,A,,A,B", colonne(f, "Zone"))
                ' Itemcoller appends at the end whichever cell is selected, so the cut A and B
                ' rows land last.
                f.dgvUds.Rows(0).Cells(2).Selected = True : f.Itemcoller.PerformClick()
                Assert.Equal("C,A,B,A,,A,B,A,B", colonne(f, "Zone"))
                ' Dupliquer (menu et bouton), monter, descendre.
                selectionne(f, 0) : f.DupliquerToolStripMenuItem1.PerformClick()
                ' Duplicating puts the copy right after its source row.
                Assert.Equal("C,C,A,B,A,,A,B,A,B", colonne(f, "Zone"))
                ' Button22 also duplicates: row 3 (B) is followed by a second B.
                selectionne(f, 3) : f.Button22.PerformClick()
                Assert.Equal("C,C,A,B,B,A,,A,B,A,B", colonne(f, "Zone"))
                ' Button20 moves the selected row up one place: the A at index 2 goes to index 1.
                selectionne(f, 2) : f.Button20.PerformClick()
                Assert.Equal("C,A,C,B,B,A,,A,B,A,B", colonne(f, "Zone"))
                ' The selection follows the moved row, so two clicks on Button21 take that A from
                ' index 1 down to index 3.
                f.Button21.PerformClick() : f.Button21.PerformClick()
                Assert.Equal("C,C,B,A,B,A,,A,B,A,B", colonne(f, "Zone"))
                ' Supprimer : refusé puis accepté.
                p.Boites.Reponse = DialogResult.No
                selectionne(f, 0, 1) : f.Button23.PerformClick()
                Assert.Equal(11, f.dgvUds.Rows.Count)
                p.Boites.Reponse = DialogResult.Yes
                ' The rows 0 and 1 selected earlier are still selected. With Yes, supprimeLigne
                ' removes them, leaving nine rows.
                f.supprimeLigne.PerformClick()
                Assert.Equal("B,A,B,A,,A,B,A,B", colonne(f, "Zone"))
                ' Both delete commands ask this same confirmation.
                Assert.Equal("Supprimer les lignes sélectionnées ?", p.Boites.Textes.Last)
                ' Filtre par pièce, puis tout.
                f.ListBoxLocauxUDs.SelectedItem = "Chambre"
                Assert.Equal("Chambre,Chambre", String.Join(",", f.dgvUds.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.Visible).Select(Function(r) r.Cells("Local").Value)))
                f.Button13.PerformClick()
                ' Button13 makes all nine rows visible again.
                Assert.Equal(9, f.dgvUds.Rows.GetRowCount(DataGridViewElementStates.Visible))
                ' Replier le panneau des listes, puis le déplier.
                f.Button4.PerformClick()
                ' Folding the panel sets the splitter to 40 and hides the list tabs. A second
                ' click shows them again.
                Assert.Equal("40|False", f.SplitContainer1.SplitterDistance & "|" & f.TabControl1.Visible)
                f.Button4.PerformClick()
                Assert.True(f.TabControl1.Visible)

                ' Configuration des listes : le fichier en usage, enregistré à la validation.
                p.Boites.Dialogue = Sub(d)
                                        Dim c As frmListeConfig = CType(d, frmListeConfig)
                                        Assert.Contains("etage1=Sous-sol", c.TextBox1.Text)
                                        c.TextBox1.Text = "[etages]" & vbCrLf & "etage1=Combles" & vbCrLf
                                        CType(c.AcceptButton, Button).PerformClick()
                                    End Sub
                f.Button10.PerformClick()
                Assert.Equal("Combles", Module1.IniFile.GetCle(FichiniListes, "etages", "etage1", "", ""))
            End Using
        Finally
            File.WriteAllBytes(listes, origine)
        End Try
    End Sub

    <Fact>
    Public Sub brouillonEnregistreRechargeEtCsv()
        ' The access password is set on Echange_FENX before the program is started.
        Echange_FENX.MdpAcces = Programme.MotDePasseFonctions
        Using p As New Programme("type analyseur=FEnX" & vbLf & "saisie teneur dans Ud=True")
            Dim f As RoomElementsForm = ouvreUds(p)
            f.SubMurs.Text = "Plâtre" : f.rvtMurs.Text = "Peinture"
            ajoutePiece(f, "Cuisine", 2, f.cbMurs)
            f.cbPlafondNM.Checked = True : f.raisPlafonds.Text = "Hauteur"
            ajoutePiece(f, "Séjour", 1, f.cbMurs, f.cbPlafond)
            ' Teneur and précision are written straight into the first row. They come out later in
            ' the CSV under Pb and précision.
            f.dgvUds.Rows(0).Cells("teneur").Value = "1.2" : f.dgvUds.Rows(0).Cells("précision").Value = "0.3"
            ' Sans nom de dossier : message id108, aucun fichier.
            p.Accueil.EnregistrerLeBrouillonToolStripMenuItem.PerformClick()
            Assert.Equal("Donnez un nom au dossier", p.Boites.Textes.Last)
            ' Without a folder name, only a message appears and the folders directory stays empty.
            Assert.Empty(Directory.GetFiles(p.Dossiers))
            f.nomFichierXML.Text = "Maison Dupré" : f.adresse.Text = "3 rue des Lilas"
            p.Accueil.EnregistrerLeBrouillonToolStripMenuItem.PerformClick()
            ' The draft is named after the folder with the accent dropped and given the .dra
            ' extension.
            Dim dra As String = Path.Combine(p.Dossiers, "Maison Dupre.dra")
            Assert.Equal({dra}, Directory.GetFiles(p.Dossiers))
            Dim doc As New XmlDocument
            ' The draft is AES-encrypted text. Decrypting it with the same key string gives the
            ' folder XML.
            doc.LoadXml(New renmeNix.Outils().AES_Decrypt(File.ReadAllText(dra), "FILE_ENCRYPTION_KEY"))
            Assert.Equal("3 rue des Lilas", doc.SelectSingleNode("//Dossier/Informations/Localisation").InnerText)
            ' Two Cuisine walls, then the Séjour wall and ceiling: four Ud nodes in grid order.
            Assert.Equal("Mur,Mur,Mur,Plafond", String.Join(",", doc.SelectNodes("//Dossier/Uds/Ud/Element").Cast(Of XmlNode).Select(Function(n) n.InnerText)))
            Assert.Equal("platre.png", doc.SelectSingleNode("//Dossier/Uds/Ud/Substrat/@Image").Value)

            ' CSV avec les valeurs (menu visible avec « saisie teneur dans Ud »).
            Assert.True(p.Accueil.EnregistrerAuFormatCSVAvecLesValeursToolStripMenuItem.Available)
            p.Accueil.EnregistrerAuFormatCSVAvecLesValeursToolStripMenuItem.PerformClick()
            ' The CSV file name keeps the accent and adds a suffix after the hyphen, hence the
            ' wildcard. Single throws unless exactly one file matches.
            Dim csv As String() = File.ReadAllLines(Directory.GetFiles(p.Dossiers, "UD_Mesures_Maison Dupré-*.csv").Single)
            ' The header is separated by semicolons, and the teneur column appears as Pb.
            Assert.Equal({"Local;UniteDiag;Zone;substrat;revetement;Pb;précision;statut;observations", "Cuisine;Mur;A;Plâtre;Peinture;1.2;0.3;;"}, csv.Take(2))
            Assert.Equal("Séjour;Plafond;;;Brut;;;Non mesurée;Hauteur", csv(4))

            ' Recharger : la grille vidée est refaite depuis le brouillon choisi.
            f.dgvUds.Rows.Clear() : f.nomFichierXML.Text = "" : f.adresse.Text = ""
            p.Boites.Dialogue = Sub(d) choisitFichier(d, dra)
            p.Accueil.ChargerToolStripMenuItem.PerformClick()
            ' Loading refills the existing form rather than creating a new one.
            Assert.Same(f, Module1.NewFrmUd)
            Assert.Equal("Mur,Mur,Mur,Plafond", colonne(f, "UniteDiag"))
            Assert.Equal("Maison Dupre|3 rue des Lilas|peinture.png", f.nomFichierXML.Text & "|" & f.adresse.Text & "|" & f.dgvUds.Rows(0).Cells("ImageRvt").ToolTipText)
            ' The loaded status reads "Non Mesurée" with a capital M, which differs from the text
            ' written when the room was added.
            Assert.Equal("Non Mesurée|Hauteur", f.dgvUds.Rows(3).Cells("statut").Value & "|" & f.dgvUds.Rows(3).Cells("observations").Value)

            ' Un dossier XML en clair d'un autre logiciel (diaginbox) se charge sans décryptage.
            Dim xml As String = Path.Combine(p.Dossiers, "Autre.xml")
            ' A logiciel element under Informations marks the file as coming from other software.
            ' It is saved as plain XML, and AppliSource shows it after "Source : ".
            doc.SelectSingleNode("//Dossier/Informations").AppendChild(doc.CreateElement("logiciel")).InnerText = "diaginbox"
            doc.Save(xml)
            p.Boites.Dialogue = Sub(d) choisitFichier(d, xml)
            p.Accueil.ChargerToolStripMenuItem.PerformClick()
            Assert.Equal("Autre|Source : diaginbox|4", f.nomFichierXML.Text & "|" & f.AppliSource.Text & "|" & f.dgvUds.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub crypteEtDecrypteUnFichierDeDossier()
        Using p As New Programme()
            ' Sans Ctrl, l'ouverture du menu Fichier cache les deux entrées.
            p.Accueil.FichierToolStripMenuItem.PerformClick()
            ' Opening the Fichier menu without Ctrl held hides both the encrypt and the decrypt
            ' entries.
            Assert.False(p.Accueil.CrypteEnFichierFEXToolStripMenuItem.Available OrElse p.Accueil.DécrypteFichierFEXToolStripMenuItem.Available)
            Dim xml As String = Path.Combine(p.Dossiers, "Dossier A.xml")
            Dim contenu As String = "<Dossier><Informations><Nom>Dossier A</Nom></Informations><Uds><Ud><Element>Mur</Element></Ud></Uds></Dossier>"
            File.WriteAllText(xml, contenu)
            p.Boites.Dialogue = Sub(d) choisitFichier(d, xml)
            p.Accueil.CrypteEnFichierFEXToolStripMenuItem.PerformClick()
            Dim fex As String = Path.ChangeExtension(xml, ".fex")
            ' Encrypting writes a .fex file beside the XML and leaves the XML in place.
            Assert.True(File.Exists(xml))
            Assert.Equal(contenu, New renmeNix.Outils().AES_Decrypt(File.ReadAllText(fex), "FILE_ENCRYPTION_KEY"))
            ' Backslashes in the message are turned into slashes, so the comparison does not
            ' depend on the path separator.
            Assert.Equal("Fichier crypté créé : " & Path.Combine(p.Dossiers, "Dossier A") & ".fex", p.Boites.Textes.Last.Replace("\", "/"))
            ' Décrypter le .fex (puis un brouillon .dra) : le .xml refait ; notepad absent, sans erreur.
            File.Delete(xml)
            p.Boites.Dialogue = Sub(d) choisitFichier(d, fex)
            p.Accueil.DécrypteFichierFEXToolStripMenuItem.PerformClick()
            Assert.Equal(contenu, File.ReadAllText(xml))
            Dim dra As String = Path.Combine(p.Dossiers, "B.dra")
            File.WriteAllText(dra, New renmeNix.Outils().AES_Encrypt("<Dossier/>", "FILE_ENCRYPTION_KEY"))
            p.Boites.Dialogue = Sub(d) choisitFichier(d, dra)
            p.Accueil.DécrypteFichierFEXToolStripMenuItem.PerformClick()
            ' A .dra draft is accepted too and gives an .xml file with the same base name.
            Assert.Equal("<Dossier/>", File.ReadAllText(Path.ChangeExtension(dra, ".xml")))
            ' Un .fex qui n'est pas crypté : AES_Decrypt rend Nothing, le .xml est vide, sans message.
            Dim faux As String = Path.Combine(p.Dossiers, "Faux.fex")
            File.WriteAllText(faux, "pas crypté")
            ' The message count is kept to check that a file that fails to decrypt adds no
            ' message.
            Dim nb As Integer = p.Boites.Textes.Count
            p.Boites.Dialogue = Sub(d) choisitFichier(d, faux)
            p.Accueil.DécrypteFichierFEXToolStripMenuItem.PerformClick()
            Assert.Equal(nb, p.Boites.Textes.Count)
            Assert.Equal("", File.ReadAllText(Path.ChangeExtension(faux, ".xml")))
        End Using
    End Sub

    <Fact>
    Public Sub dossierAideAssistanceVersions_programmesHotes()
        ' Aucune requête ne sort : le proxy par défaut est un port local fermé.
        Dim proxy As Net.IWebProxy = Net.WebRequest.DefaultWebProxy
        ' Every request goes through port 9 on the loopback address, so nothing leaves the
        ' machine. The previous proxy is restored in Finally.
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:9")
        Try
            Using p As New Programme()
                Dim titres As New List(Of String), notes As String = Nothing
                For Each h As String In {"explorer", "AnyDesk"}
                    ' Journal is called once for each host program name before any menu runs. The
                    ' later calls with 5 are compared with the arguments each program is expected
                    ' to receive.
                    Journal(h)
                Next
                p.Boites.Dialogue = Sub(d)
                                        titres.Add(d.Text)
                                        If TypeOf d Is releaseNotes Then notes = CType(d, releaseNotes).TextBox1.Text
                                        ' The preferences dialog gets a new folders path, opens it
                                        ' with Button1 and is then cancelled. Every other dialog
                                        ' is closed as soon as it is recorded.
                                        If TypeOf d Is frmPreferences Then CType(d, frmPreferences).ChemDestDossiers.Text = ChemAppli & "\Dossiers" : CType(d, frmPreferences).Button1.PerformClick() : CType(d, frmPreferences).Cancel_Button.PerformClick() Else d.Close()
                                    End Sub
                ' L'explorateur sur le dossier des dossiers, depuis le menu puis les préférences. L'aide : Mono ne remet pas le PDF à un ouvreur, l'erreur est gardée par le code
                p.Accueil.OuvreLeRépertoireDesDossiersToolStripMenuItem.PerformClick()
                ' The explorer receives the folders directory followed by a line feed.
                Assert.Equal(p.Dossiers & vbLf, Journal("explorer", 5))
                p.Accueil.ParamètresToolStripMenuItem.PerformClick()
                ' From the preferences, the explorer receives the path typed into ChemDestDossiers
                ' instead.
                Assert.Equal(ChemAppli & "\Dossiers" & vbLf, Journal("explorer", 5))
                p.Accueil.ToolStripMenuItem2.PerformClick()
                ' Opening the help shows no message.
                Assert.Empty(p.Boites.Textes)
                ' Notes de version, à propos.
                p.Accueil.ToolStripMenuItem4.PerformClick()
                p.Accueil.AProposToolStripMenuItem.PerformClick()
                ' Three dialogs were shown: the preferences, the release notes and the about box,
                ' in that order.
                Assert.Equal(3, titres.Count)
                Assert.StartsWith("Notes de version - ", titres(1))
                Assert.Equal("PelteVo 1.0.0" & vbCrLf, notes)
                Assert.StartsWith("À propos de ", titres(2))
                ' Assistance : AnyDesk.exe à côté de PelteVo.exe
                p.Accueil.ToolStripMenuItem5.PerformClick()
                ' The assistance program is started with no argument, which leaves only the line
                ' feed.
                Assert.Equal(vbLf, Journal("AnyDesk", 5))
                ' Nouvelle version : la page ne répond pas, aucun téléchargement.
                p.Accueil.NouvelleVersionDisponibleToolStripMenuItem.PerformClick()
                ' (sans réseau du tout, verifVersionEnLigne ne fait rien)
                Assert.Equal(Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable(), p.Boites.Textes.LastOrDefault = "Vous disposez de la dernière version")
                ' Appending "" turns a Nothing file name into an empty string, showing that no
                ' setup file was set for download.
                Assert.Equal("", FileNameSetupPelteVo & "")
            End Using
        Finally
            Net.WebRequest.DefaultWebProxy = proxy
        End Try
    End Sub

    ' Mesures Distotablet (onglet 2, /DT) : ajouteAuDgvMesures, renumérotation, copier/couper/coller
    <Fact>
    Public Sub MesuresDt_ajoutePieceNumeroteCopierColler()
        Using p As New Programme()
            Dim f As RoomElementsForm = ouvreUds(p)
            ' A fresh measurement table and its view are bound to the grid. LancementAvecDisto is
            ' set before the tab is selected, and Finally resets this module state for other
            ' tests.
            Module1.tableMesuresDt = nouvelleTableMesuresDt()
            Module1.dvMesuresDT = Module1.tableMesuresDt.DefaultView
            f.dgvMesuresDT.DataSource = Module1.dvMesuresDT
            Module1.LancementAvecDisto = True
            Try
                f.TabControl2.SelectedTab = f.TabPage5
                ' Selecting TabPage5 is what sets MesuresAvecDisto.
                Assert.True(Module1.MesuresAvecDisto)
                ajoutePiece(f, "Cuisine", 2, f.cbMurs)
                f.cbPlafondNM.Checked = True : f.raisPlafonds.Text = "Hauteur"
                ajoutePiece(f, "Chambre", 1, f.cbMurs, f.cbPlafond)
                Dim mesures = Function(c As String) String.Join(",", f.dgvMesuresDT.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(c).Value)))
                ' Deux mesures par élément, une seule pour le plafond non mesuré ; numéros suivis.
                Assert.Equal("Mur,Mur,Mur,Mur,Mur,Mur,Plafond", mesures("élément"))
                Assert.Equal("1,2,3,4,5,6,7", mesures("num"))
                ' Mes123 numbers the measurements within each element: 1 and 2 for each wall, and
                ' only 1 for the ceiling.
                Assert.Equal("1,2,1,2,1,2,1", mesures("Mes123"))
                ' OrdrePiece is the room index padded to three digits: 000 for Cuisine and 001 for
                ' Chambre.
                Assert.Equal("000,000,000,000,001,001,001", mesures("OrdrePiece"))
                Assert.Equal("Non mesurée|Hauteur", f.dgvMesuresDT.Rows(6).Cells("Statut").Value & "|" & f.dgvMesuresDT.Rows(6).Cells("observations").Value)
                ' Copier les deux mesures du mur B, coller devant la ligne 5, puis couper la première.
                f.dgvMesuresDT.ClearSelection()
                ' Rows 2 and 3 are the two measurements of wall B.
                f.dgvMesuresDT.Rows(2).Cells("zone").Selected = True : f.dgvMesuresDT.Rows(3).Cells("zone").Selected = True
                copierLignesMesuresDt(False)
                f.dgvMesuresDT.ClearSelection() : f.dgvMesuresDT.Rows(4).Cells("zone").Selected = True
                ' Pasting with True inserts the copied B rows in front of row 4, giving
                ' A,A,B,B,B,B,A,A then the empty ceiling zone.
                collerLignesDgvMesuresDt(True)
                Assert.Equal("A,A,B,B,B,B,A,A,", mesures("zone"))
                f.dgvMesuresDT.ClearSelection() : f.dgvMesuresDT.Rows(0).Cells("zone").Selected = True
                ' Copying with True cuts the row as well: the first A is removed.
                copierLignesMesuresDt(True)
                Assert.Equal("A,B,B,B,B,A,A,", mesures("zone"))
                ' Pasting with False appends the cut row, so the table grows to nine rows and ends
                ' with the Cuisine A measurement 1.
                collerLignesDgvMesuresDt(False)
                Dim derniere As DataRow = tableMesuresDt.Rows(tableMesuresDt.Rows.Count - 1)
                Assert.Equal("9|Cuisine|A|1", tableMesuresDt.Rows.Count & "|" & derniere("Localisation") & "|" & derniere("zone") & "|" & derniere("mes123"))
            Finally
                Module1.LancementAvecDisto = False : Module1.MesuresAvecDisto = False
                Module1.tableMesuresDt = Nothing
            End Try
        End Using
    End Sub

End Class
