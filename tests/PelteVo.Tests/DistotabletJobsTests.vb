Imports System.Reflection
Imports Xunit
Imports PelteVo
Imports Microsoft.Office.Interop

''' <summary>
''' Travaux Distotablet (/DT) et voisins : tableau des mesures, brouillons,
''' étalons, mesures inutiles, transfert et enregistrement Excel, préférences, listes. Le classeur
''' que Distotablet laisse ouvert est un fichier au format du stand-in Excel
''' (PELTEVO_EXCEL_CLASSEUR) ; distotablet.ini est dans le dossier de l'application. peltevo.ini
''' est neuf : ses nombres sont ceux que PelteVo écrit par défaut.
''' </summary>
Public Class DistotabletJobsTests
    Implements IDisposable, IClassFixture(Of DistotabletJobsTests.Nettoyage)

    ''' <summary>
    ''' Shared by every test in the class; the GUID suffix keeps concurrent runs apart. It holds the
    ''' workbook, drafts, backups and analyser files until Nettoyage deletes it.
    ''' </summary>
    Private Shared ReadOnly DossierDt As String = Path.Combine(Path.GetTempPath(), "peltevo-dt-" & Guid.NewGuid.ToString("N"))
    ''' <summary>
    ''' Tests add further configuration lines separated by vbLf, or replace the analyser type, to
    ''' change how Programme behaves.
    ''' </summary>
    Private Const Config As String = "type analyseur=FEnX"
    ''' <summary>
    ''' Key passed to AES_Decrypt to read the encrypted .dra drafts and backups back as XML text.
    ''' </summary>
    Private Const Cle As String = "FILE_ENCRYPTION_KEY"
    ' Sans /PATH:, distotablet.ini est lu dans le dossier de l'application
    Private Shared ReadOnly DistoIni As String = Path.Combine(ChemAppli, "distotablet.ini")

    Shared Sub New()
        Directory.CreateDirectory(DossierDt)
        File.WriteAllText(Path.Combine(DossierDt, "client.xls"), String.Join(vbLf,
            "[MESURES_PB]", "@no_dossier=A1", "A1=Dossier 42", "B1=Mes",
            "[DIVERS]", "@DEB_LOCAUX_NON_VISITES=C10", "@locaux_non_visites=C10:C14", "@effondrement=B2", "@COULURES=B3", "@MOISISSURES=B4",
            "[P_Cuisine]", "[P_Salon]"))
        ' An environment variable is process-wide, so every Programme created in this class reads
        ' this same workbook.
        Environment.SetEnvironmentVariable("PELTEVO_EXCEL_CLASSEUR", Path.Combine(DossierDt, "client.xls"))
    End Sub

    ' Chaque test part d'un programme neuf : pas de tableau de mesures, pas de brouillon.
    Public Sub New()
        ' Resets the shared globals and deletes any ini left by an earlier test before the new ini
        ' is written.
        Dispose()
        ' Each section feeds a list in the form: etages gives the levels and construction mur
        ' gives the wall materials. Observations gives both the wall remarks and the choice list.
        ' The tests expect these lists in key order with a blank first item, even though obs2 is
        ' missing.
        File.WriteAllText(DistoIni, String.Join(vbCrLf,
            "[etages]", "etage1=RDC", "etage2=R+1", "[construction mur]", "mur1=Plâtre", "mur2=Brique",
            "[revetements mur]", "mur1=Peinture", "mur2=Papier peint", "[porte]", "p1=Vernis", "[construction porte]", "p1=Bois",
            "[observations]", "obs1=Neuf", "obs3=Brut", "[mesure]", "me1=Radiateur", "me2=Garde-corps", ""))
        ' Removes drafts and backups from earlier tests, because a /DT launch reloads the
        ' dossier's draft if one exists.
        For Each f As String In Directory.GetFiles(DossierDt, "*_mesures_*")
            File.Delete(f)
        Next
    End Sub

    ''' <summary>
    ''' Also called in the middle of a test to imitate a fresh launch: files in DossierDt survive,
    ''' but distotablet.ini is deleted, so later launches in that test run without it.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(DistoIni)
        ' These flags are globals read by Programme. Leaving one set, for example XmlDirect, would
        ' change how the next launch saves and loads drafts.
        LancementAvecDisto = False : InstanceExcelExist = False : MesuresAvecDisto = False : XmlDirect = False
        ChemFichierExcel = "" : ExObj = Nothing
        tableMesuresDt = Nothing : NewFrmUd = Nothing : NewFrmMesures = Nothing
        ' The preferences test switches to English, so the language, culture and list file name go
        ' back to the French defaults after every test.
        CurrentLang = langue.fr : CurrentCultureInfo = New Globalization.CultureInfo("fr-FR") : FichiniListes = "listes.ini"
    End Sub

    ' PelteVo lancé avec /DT
    Private Shared Function LanceDt(Optional configuration As String = Config) As Programme
        ' Set before construction, so startup takes the /DT path and opens NewFrmUd filled from
        ' the workbook.
        LancementAvecDisto = True
        Return New Programme(configuration)
    End Function

    ' Après le dernier test de la classe, le dossier du classeur s'efface
    Public Class Nettoyage
        Implements IDisposable
        ''' <summary>
        ''' xUnit disposes the class fixture after the class's last test; the recursive delete also
        ''' removes drafts, backups and analyser files.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            Directory.Delete(DossierDt, True)
        End Sub
    End Class

    ''' <summary>
    ''' Only works once ExObj holds the application attached by a /DT launch; the sheet is looked up
    ''' by name in the active workbook.
    ''' </summary>
    Private Shared Function Feuille(nom As String) As Excel.Worksheet
        Return ExObj.ActiveWorkbook.Worksheets(nom)
    End Function

    ''' <summary>
    ''' Snapshot of one column in table row order; DBNull.ToString gives "", which is why empty
    ''' cells appear as "" in the expected arrays.
    ''' </summary>
    Private Shared Function Colonne(nom As String) As String()
        Return tableMesuresDt.Rows.Cast(Of DataRow).Select(Function(r) r(nom).ToString).ToArray
    End Function

    ' Une pièce de deux murs (A, B) en plâtre et une porte non mesurée, dans Cuisine
    Private Shared Sub AjouteCuisine(f As RoomElementsForm)
        f.listeLocalisations.Text = "Cuisine"
        f.cbMurs.Checked = True : f.nbMurs.Value = 2 : f.SubMurs.Text = "Plâtre" : f.rvtMurs.Text = "Peinture"
        ' Clears every element box except the door, so Cuisine yields exactly five rows: two for
        ' wall A, two for wall B and one for the door.
        For Each c As CheckBox In {f.cbPorte, f.cbFenetre, f.cbDormFenetre, f.cbVolets, f.cbPlinthe, f.cbBatiPorte, f.cbPlafond}
            c.Checked = c Is f.cbPorte
        Next
        ' A door marked as not measured gets the status "Non mesurée" and a content of 0 in the
        ' later checks.
        f.cbPorteNM.Checked = True : f.raisPortes.Text = "Neuf"
        f.ButtonAjoutePieceListe.PerformClick()
    End Sub

    ' Teneurs saisies dans le tableau, dans l'ordre des lignes de la table
    Private Shared Sub Teneurs(ParamArray valeurs As String())
        ' Writes into rows 0 to n-1 only; later rows keep their "0". The table must already hold
        ' at least as many rows as values are given.
        For i As Integer = 0 To valeurs.Length - 1
            tableMesuresDt.Rows(i)("Teneur") = valeurs(i)
            tableMesuresDt.Rows(i)("Précision") = "0.05"
        Next
    End Sub

    ''' <summary>
    ''' GetField with NonPublic does not return private fields declared by base classes, so the loop
    ''' climbs BaseType until a type declares the field. If no type declares it, t becomes Nothing
    ''' and the next GetField call throws.
    ''' </summary>
    Private Shared Function Champ(o As Object, nom As String) As Object
        Dim t As Type = o.GetType
        Do Until t.GetField(nom, BindingFlags.NonPublic Or BindingFlags.Instance) IsNot Nothing
            t = t.BaseType
        Loop
        Return t.GetField(nom, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(o)
    End Function

    ' Remplit le nom de fichier de la boîte Ouvrir/Enregistrer (Mono) et la valide
    Private Shared Sub ChoisitFichier(f As Form, fichier As String)
        ' Depends on the private field names of the dialog implementation: "owner" on the form
        ' leads to the dialog, which holds the name box and the open/save button.
        Dim dlg As Object = Champ(f, "owner")
        CType(Champ(dlg, "fileNameComboBox"), ComboBox).Text = fichier
        CType(Champ(dlg, "openSaveButton"), Button).PerformClick()
    End Sub

    <Fact>
    Public Sub TableauMesuresDt_piecesElementCopieNumerotationValeurs()
        ' The two extra configuration lines turn on random positive values with a maximum of 8;
        ' that is why wall A values are later checked between 1 and 8.
        Using p As Programme = LanceDt(Config & vbLf & "valeur positif alea=OUI" & vbLf & "valeur maxi positif=8")
            Dim f As RoomElementsForm = NewFrmUd
            ' Read from the cell named no_dossier in the workbook, and the form opens on its
            ' second tab.
            Assert.Equal("Dossier 42", f.nomFichierXML.Text)
            Assert.Equal(1, f.TabControl2.SelectedIndex)
            ' Listes de distotablet.ini et pièces P_* du classeur
            Assert.Equal({"", "RDC", "R+1"}, f.listeNiveaux.Items.Cast(Of String))
            Assert.Equal({"", "Plâtre", "Brique"}, f.SubMurs.Items.Cast(Of String))
            Assert.Equal({"", "Neuf", "Brut"}, f.raisMurs.Items.Cast(Of String))
            ' The rooms come from the P_ sections in sheet order, followed by a separator entry.
            Assert.Equal({"Cuisine", "Salon", "__________"}, f.listeLocalisations.Items.Cast(Of String))

            ' With no location typed, the click only shows a message and adds no row.
            f.ButtonAjoutePieceListe.PerformClick()
            Assert.Equal({"Saisissez ou choisissez une localisation"}, p.Boites.Textes)
            AjouteCuisine(f)
            f.TabControl1.SelectedTab = f.TabPage2
            f.listeLocalisations.Text = "Salon" : f.listeNiveaux.Text = "R+1" : f.ElementTxt.Text = "Radiateur"
            f.ButtonAjouteElementListe.PerformClick()
            ' Seven rows: five from Cuisine and two from the Salon radiator. OrdrePiece counts
            ' rooms from 000 in the order they were added.
            Assert.Equal({"1", "2", "3", "4", "5", "6", "7"}, Colonne("num"))
            Assert.Equal({"A", "A", "B", "B", "", "", ""}, Colonne("zone"))
            Assert.Equal({"", "", "", "", "Non mesurée", "", ""}, Colonne("Statut"))
            Assert.Equal({"000", "000", "000", "000", "000", "001", "001"}, Colonne("OrdrePiece"))
            ' The room list prefixes the level when one is set, giving "R+1;Salon"; Cuisine has no
            ' level.
            Assert.Equal({"Cuisine", "R+1;Salon"}, f.ListBoxLocauxMesuresDisto.Items.Cast(Of String))

            ' Copier les deux lignes du mur B, coller à la fin, renuméroter
            f.dgvMesuresDT.ClearSelection()
            ' Selecting cells in the num column is enough to choose rows 2 and 3, which are wall
            ' B's two lines.
            f.dgvMesuresDT.Rows(2).Cells("num").Selected = True
            f.dgvMesuresDT.Rows(3).Cells("num").Selected = True
            f.CopierLesLignesDeLaSélectionToolStripMenuItem.PerformClick()
            f.CollerLesLignesÀLaFinToolStripMenuItem.PerformClick()
            ' The seven original rows plus the two pasted copies of wall B.
            Assert.Equal(9, tableMesuresDt.Rows.Count)
            Assert.Equal({"B", "B"}, Colonne("zone").Skip(7))
            ' Dupliquer une ligne, la supprimer (confirmé), couper la dernière et la recoller
            f.dgvMesuresDT.ClearSelection()
            f.dgvMesuresDT.Rows(0).Cells("num").Selected = True
            ' Button28 duplicates the selected row, taking the table to 10 rows.
            f.Button28.PerformClick()
            Assert.Equal(10, tableMesuresDt.Rows.Count)
            f.dgvMesuresDT.ClearSelection()
            f.dgvMesuresDT.Rows(0).Cells("num").Selected = True
            ' Button26 asks for confirmation first; Boites answers it, so the row goes and the
            ' count drops back to 9.
            f.Button26.PerformClick()
            Assert.Equal("Supprimer les lignes sélectionnées ?", p.Boites.Textes.Last)
            Assert.Equal(9, tableMesuresDt.Rows.Count)
            f.dgvMesuresDT.ClearSelection()
            ' Cutting the last row leaves 8; pasting it back at the end restores 9, and Button14
            ' then renumbers 1 to 9.
            f.dgvMesuresDT.Rows(8).Cells("num").Selected = True
            f.CouperLesLignesDeLaSélectionToolStripMenuItem.PerformClick()
            Assert.Equal(8, tableMesuresDt.Rows.Count)
            f.CollerLesLignesÀLaFinToolStripMenuItem.PerformClick()
            f.Button14.PerformClick()
            Assert.Equal(Enumerable.Range(1, 9).Select(Function(i) i.ToString), Colonne("num"))

            ' Sets the current cell and then invokes the protected OnCellClick, so the grid raises
            ' CellClick as a user click would. The handler's input box is answered by whatever
            ' Boites.Dialogue holds at that moment.
            Dim clic = Sub(ligne As Integer, colonne As String)
                           f.dgvMesuresDT.CurrentCell = f.dgvMesuresDT.Rows(ligne).Cells(colonne)
                           GetType(DataGridView).GetMethod("OnCellClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.dgvMesuresDT, {New DataGridViewCellEventArgs(f.dgvMesuresDT.CurrentCell.ColumnIndex, ligne)})
                       End Sub
            ' Teneur et précision tapées comme le tableau montre les nombres, puis précision acceptée telle quelle
            p.Boites.Dialogue = Sub(b) Boites.Repond(b, "0.18")
            clic(2, "teneur")
            p.Boites.Dialogue = Sub(b) Boites.Repond(b, "0.07")
            clic(2, "précision")
            p.Boites.Dialogue = Sub(b) b.AcceptButton.PerformClick()
            clic(2, "précision")
            Assert.Equal({"0.18", "0.07"}, {"Teneur", "Précision"}.Select(Function(c) tableMesuresDt.Rows(2)(c).ToString))
            ' Entrée sur la précision : la saisie part de la teneur et va dans la teneur, virgule décimale comprise
            Dim entree = Sub()
                             f.dgvMesuresDT.CurrentCell = f.dgvMesuresDT.Rows(2).Cells("précision")
                             GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.dgvMesuresDT, {New KeyEventArgs(Keys.Enter)})
                         End Sub
            ' Dialogue still only accepts the box here, so nothing changes: the input starts from
            ' the current teneur, not the précision.
            entree()
            Assert.Equal({"0.18", "0.07"}, {"Teneur", "Précision"}.Select(Function(c) tableMesuresDt.Rows(2)(c).ToString))
            ' A comma decimal is accepted and stored with a point and two decimals: "0,2" becomes
            ' "0.20".
            p.Boites.Dialogue = Sub(b) Boites.Repond(b, "0,2")
            entree()
            Assert.Equal("0.20", tableMesuresDt.Rows(2)("Teneur"))

            ' Valeurs au hasard : positives sur le mur A, puis négatives sur le reste, sauf la porte non mesurée
            f.dgvMesuresDT.ClearSelection()
            f.dgvMesuresDT.Rows(0).Cells("num").Selected = True
            f.dgvMesuresDT.Rows(1).Cells("num").Selected = True
            ' Button19 draws positive values for the selected rows 0 and 1, which are wall A.
            f.Button19.PerformClick()
            f.dgvMesuresDT.SelectAll()
            ' The negative draw runs on every row. By the checks below, it leaves the wall A
            ' positives alone and gives the rest 0.1 to 0.25.
            f.BtnMesAleatoiresNeg.PerformClick()
            For Each r As DataRow In tableMesuresDt.Rows
                Dim t As Double = CDbl(r("Teneur"))
                ' Rows with a status, here the unmeasured door, must stay at 0. Wall A rows must
                ' keep their positive draw in 1 to 8. Every other row, including the radiator rows
                ' with an empty zone, must lie in 0.1 to 0.25.
                If r("Statut").ToString <> "" Then Assert.Equal(0, t) Else If r("zone").ToString = "A" Then Assert.InRange(t, 1, 8) Else Assert.InRange(t, 0.1, 0.25)
            Next

            ' Liste de choix (observations de distotablet.ini) pour la cellule courante
            f.dgvMesuresDT.CurrentCell = f.dgvMesuresDT.Rows(2).Cells("observations")
            ' Button27 opens frmListechoix with the observation list from distotablet.ini. Index 1
            ' is "Brut", copied to the text box and confirmed, and it ends up in the current cell.
            p.Boites.Dialogue = Sub(c)
                                    Dim l As frmListechoix = CType(c, frmListechoix)
                                    Assert.Equal({"Neuf", "Brut"}, l.ListBox1.Items.Cast(Of String))
                                    l.ListBox1.SelectedIndex = 1
                                    l.TextBox1.Text = l.ListBox1.Text
                                    l.Button1.PerformClick()
                                End Sub
            f.Button27.PerformClick()
            Assert.Equal("Brut", f.dgvMesuresDT.Rows(2).Cells("observations").Value)

            ' Valeur de l'analyseur : refusée sans analyseur, puis lue dans sa dernière mesure
            clic(0, "acquireFenx")
            Assert.Equal("Analyseur non connecté", p.Boites.Textes.Last)
            ' Builds the analyser's measurement folder under DossierDt with one measurement,
            ' number 7, holding value 0.42 and sigma 0.06.
            Dim an As String = Path.Combine(DossierDt, "analyseur")
            Directory.CreateDirectory(Path.Combine(an, "data/cantor/data/measure"))
            File.WriteAllText(Path.Combine(an, "data/cantor/data/measure/measure_000007"), "<t><i a=""id"">7</i><t a=""detectionResult""><d a=""value"">0.42</d><d a=""sigma"">0.06</d><i a=""decision"">1</i></t>" &
                              "<t a=""spectrumInformation""><td a=""startDate"">2024:03:05T09:10:00.000</td><tp a=""duration"">3.5</tp><tp a=""liveTime"">3.25</tp></t></t>")
            ' The folder variable, the access password and the connected-analyser name together
            ' make the next click read measurement 7 instead of refusing.
            Environment.SetEnvironmentVariable("PELTEVO_ANALYSEUR", an)
            Dim mdp As String = Echange_FENX.MdpAcces
            Echange_FENX.MdpAcces = Programme.MotDePasseFonctions
            p.Accueil.nomFenxConnecte.Text = "FENX-0042"
            ' The finally block restores the variable and password and clears dossierFenx, even if
            ' the click throws, so later tests start disconnected.
            Try
                clic(0, "acquireFenx")
            Finally
                Environment.SetEnvironmentVariable("PELTEVO_ANALYSEUR", Nothing)
                Echange_FENX.MdpAcces = mdp
                dossierFenx = Nothing
            End Try
            ' FEnX v1 : valeurs tronquées plus le delta correctif de 0.05
            Assert.Equal({"0.47", "0.11", "05/03/2024"}, {"Teneur", "Précision", "Date"}.Select(Function(c) tableMesuresDt.Rows(0)(c).ToString))
            ' Négatifs aléatoires : la valeur lue de l'analyseur reste
            f.dgvMesuresDT.SelectAll()
            f.BtnMesAleatoiresNeg.PerformClick()
            ' 0.47 is neither blank nor zero, and the negative draw leaves it as it is.
            Assert.Equal("0.47", tableMesuresDt.Rows(0)("Teneur"))
            ' Pourcentage de dégradation tapé dans la boîte de saisie
            p.Boites.Dialogue = Sub(b) Boites.Repond(b, "30")
            clic(3, "pctDeg")
            Assert.Equal("30", f.dgvMesuresDT.Rows(3).Cells("pctDeg").Value)

            ' Filtre sur une pièce, puis toutes
            f.ListBoxLocauxMesuresDisto.SelectedIndex = 1
            ' Index 1 is "R+1;Salon", so the filter keeps its two radiator rows. Button12 then
            ' shows all nine again.
            afficheUniquementMesuresDuLocal(f.ListBoxLocauxMesuresDisto.Text)
            Assert.Equal(2, f.dgvMesuresDT.Rows.Count)
            f.Button12.PerformClick()
            Assert.Equal(9, f.dgvMesuresDT.Rows.Count)

            ' Fenêtre fermée puis rouverte : les lignes choisies, et elles seules, sont supprimées
            f.Close()
            p.Accueil.PréparerUnDossierToolStripMenuItem.PerformClick()
            f = NewFrmUd
            f.dgvMesuresDT.ClearSelection()
            Dim nums = Function() f.dgvMesuresDT.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("num").Value.ToString).ToArray
            ' The expected survivors are taken from the num values before deletion. Selecting rows
            ' does not reorder the grid, so nums()(i) still names row i.
            Dim restent As New List(Of String)(nums())
            For Each i As Integer In {1, 3, 5}
                f.dgvMesuresDT.Rows(i).Selected = True
                restent.Remove(nums()(i))
            Next
            f.Button26.PerformClick()
            Assert.Equal(restent, nums())
        End Using
    End Sub

    <Fact>
    Public Sub BrouillonMesures_enregistreRepriseAuLancementEtALaFermeture()
        ' The draft is named after the dossier and saved encrypted as .dra; clair decrypts it each
        ' time it is called, so it always sees the file's current content.
        Dim brouillon As String = Path.Combine(DossierDt, "brouillon_mesures_Dossier 42.dra")
        Dim clair = Function() New renmeNix.Outils().AES_Decrypt(File.ReadAllText(brouillon), Cle)
        Using p As Programme = LanceDt()
            AjouteCuisine(NewFrmUd)
            Teneurs("2.50", "0.30")
            ' Without /X, only the encrypted .dra is written; no .xml copy sits beside it.
            p.Accueil.EnregistreLaSaisieEnCoursToolStripMenuItem.PerformClick()
            Assert.False(File.Exists(Path.ChangeExtension(brouillon, ".xml")))
            Dim xml As XDocument = XDocument.Parse(clair())
            Assert.Equal({"Cuisine", "Cuisine", "Cuisine", "Cuisine", "Cuisine"}, xml.Descendants("Local").Select(Function(x) x.Value))
            ' Rows not given a teneur keep "0", including the door row.
            Assert.Equal({"2.50", "0.30", "0", "0", "0"}, xml.Descendants("Concentration").Select(Function(x) x.Value))
        End Using
        ' Resets the globals, including the table and NewFrmUd, while the draft stays in DossierDt
        ' for the next launch to find.
        Dispose()
        ' Lancement suivant : le brouillon du dossier du classeur est rechargé
        Using p As Programme = LanceDt()
            Assert.Equal("Dossier 42", NewFrmUd.nomFichierXML.Text)
            Assert.Equal({"2.50", "0.30", "0", "0", "0"}, Colonne("Teneur"))
            ' Both lines of a wall share one Ud number, counted from 0002, and the door takes the
            ' next one.
            Assert.Equal({"0002", "0002", "0003", "0003", "0004"}, Colonne("numUd"))
            ' Une ligne de plus, puis la fermeture de la fenêtre enregistre le brouillon
            NewFrmUd.listeLocalisations.Text = "Salon"
            NewFrmUd.TabControl1.SelectedTab = NewFrmUd.TabPage2
            NewFrmUd.ElementTxt.Text = "Garde-corps"
            ' The new element is marked as not measured; closing the window alone must rewrite the
            ' draft with it.
            NewFrmUd.cbAutresNM.Checked = True
            NewFrmUd.ButtonAjouteElementListe.PerformClick()
            NewFrmUd.Close()
            Assert.Contains("<Element>Garde-corps</Element>", clair())
            ' Reprise par le menu : la boîte Ouvrir choisit le brouillon, qui remplace le tableau
            p.Boites.Dialogue = Sub(f) ChoisitFichier(f, brouillon)
            p.Accueil.ReprendreUnBrouillonMesuresToolStripMenuItem.PerformClick()
            Assert.Equal({"Cuisine", "Cuisine", "Cuisine", "Cuisine", "Cuisine", "Salon"}, Colonne("Localisation"))
            Assert.Empty(p.Boites.Textes)
        End Using
        ' Avec /X, le brouillon reste en XML clair et se recharge tel quel au lancement suivant
        Dispose()
        ' Dispose clears XmlDirect, so it is set again before each launch that must save or read
        ' the plain .xml draft.
        XmlDirect = True
        Using p As Programme = LanceDt()
            AjouteCuisine(NewFrmUd)
            p.Accueil.EnregistreLaSaisieEnCoursToolStripMenuItem.PerformClick()
            Assert.Equal(5, XDocument.Load(Path.ChangeExtension(brouillon, ".xml")).Descendants("Mesure").Count)
        End Using
        Dispose()
        XmlDirect = True
        Using p As Programme = LanceDt()
            Assert.Equal(5, tableMesuresDt.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub Etalons_valeurObligatoireDebutEtRst()
        Using p As Programme = LanceDt()
            AjouteCuisine(NewFrmUd)
            Dim erreurs As New List(Of String)
            ' The handler runs inside the modal étalons window. Empty, non-numeric and valid
            ' inputs are tried in turn, and each error text is recorded. Then a RST at 1.1 and a
            ' FIN at 1.05 are added with standard 2, before the window is closed.
            p.Boites.Dialogue = Sub(f)
                                    Dim m As mesuresEtalons = CType(f, mesuresEtalons)
                                    m.ComboBox1.SelectedIndex = 0
                                    m.RadioButtonDEBUT.Checked = True
                                    For Each v As String In {"", "abc", "0.33"}
                                        m.TextBox1.Text = v
                                        m.Button1.PerformClick()
                                        erreurs.Add(m.ErrorProvider1.GetError(m.TextBox1))
                                    Next
                                    m.ComboBox1.SelectedIndex = 2
                                    m.RadioButtonRST.Checked = True
                                    m.TextBox1.Text = "1.1"
                                    m.Button1.PerformClick()
                                    m.RadioButtonFIN.Checked = True
                                    m.TextBox1.Text = "1.05"
                                    m.Button1.PerformClick()
                                    m.Close()
                                End Sub
            p.Accueil.MesuresDétalonnageToolStripMenuItem.PerformClick()
            Assert.Equal({"Valeur obligatoire", "Valeur numérique obligatoire", ""}, erreurs)
            ' Chaque vérification en tête du tableau ; DEBUT prend le n° 1, RST le nombre de lignes + 1, FIN le plus haut + 1
            Assert.Equal({"Verif Etal FIN", "Verif Etal RST", "Verif Etal DEBUT", "Cuisine"}, Colonne("Localisation").Take(4))
            ' Worked numbering: DEBUT takes 1 and shifts the five Cuisine rows to 2 to 6. RST
            ' takes 6 rows + 1 = 7, and FIN takes the highest, 7, + 1 = 8.
            Assert.Equal({"8", "7", "1", "2", "3", "4", "5", "6"}, Colonne("num"))
            ' Renumérotée, FIN reste juste après la dernière mesure
            NewFrmUd.Button14.PerformClick()
            Assert.Equal({"8", "7", "1", "2", "3", "4", "5", "6"}, Colonne("num"))
            ' 1.1 is stored as "1.10". RST and FIN both keep standard index 2, so they carry the
            ' same observation, while DEBUT carries that of index 0.
            Assert.Equal({"1.05", "1.10", "0.33"}, Colonne("Teneur").Take(3))
            Assert.Equal({"1.04;0.06;SRM2573;BRINOLOR", "1.04;0.06;SRM2573;BRINOLOR", "0.31;0.02;SRM2575;BRINOLOR"}, Colonne("Observations").Take(3))
        End Using
    End Sub

    <Fact>
    Public Sub MesuresInutiles_sauvegardeAvantPuisSuppressionApresPositif()
        Using p As Programme = LanceDt()
            AjouteCuisine(NewFrmUd)
            ' Wall A gets 2.50 then 0.30 and wall B gets 0.10 then 0.20; the door stays at 0.
            Teneurs("2.50", "0.30", "0.10", "0.20")
            ' Plomb avant travaux : rien n'est supprimé, tout est renuméroté
            NewFrmUd.chkPlombTrx.Checked = True
            p.Accueil.SupprimeLesMesuresInutilesToolStripMenuItem.PerformClick()
            Assert.Equal(5, tableMesuresDt.Rows.Count)
            NewFrmUd.chkPlombTrx.Checked = False
            ' Unchecked, the 0.30 line is removed because it follows a positive 2.50 on the same
            ' wall. Wall B, with no positive, keeps both lines, and the rest is renumbered 1 to 4.
            p.Accueil.SupprimeLesMesuresInutilesToolStripMenuItem.PerformClick()
            Assert.Equal({"2.50", "0.10", "0.20", "0"}, Colonne("Teneur"))
            Assert.Equal({"1", "2", "3", "4"}, Colonne("num"))
            ' Chaque passage a d'abord sauvegardé les mesures (date et heure dans le nom)
            Dim sauvegarde As String = Directory.GetFiles(DossierDt, "sauvegarde_mesures_Dossier 42_DT_" & Now.ToString("yyyy-MM-dd") & "-*.dra").Max
            Assert.Contains("<Concentration>0.30</Concentration>", New renmeNix.Outils().AES_Decrypt(File.ReadAllText(sauvegarde), Cle))
            ' La sauvegarde reprise : le nom du dossier sans préfixe ni date
            NewFrmUd.nomFichierXML.Text = ""
            p.Boites.Dialogue = Sub(f) ChoisitFichier(f, sauvegarde)
            p.Accueil.ReprendreUnBrouillonMesuresToolStripMenuItem.PerformClick()
            Assert.Equal("Dossier 42", NewFrmUd.nomFichierXML.Text)
            Assert.Empty(p.Boites.Textes)
        End Using
    End Sub

    <Fact>
    Public Sub TransfertDansDistotablet_feuilleEffaceePuisRemplie()
        Using p As Programme = LanceDt()
            ' The sheet reference is kept across transfers and is also used to rename the sheet
            ' further on.
            Dim plomb As Excel.Worksheet = Feuille("MESURES_PB")
            ' With no table yet, the transfer stops at a message.
            p.Accueil.TransfertDesMesuresDansDistotabletToolStripMenuItem.PerformClick()
            Assert.Equal({"Pas de mesures présentes"}, p.Boites.Textes)
            AjouteCuisine(NewFrmUd)
            Teneurs("2.50", "0.30", "0.10", "0.20")
            ' Old values mark cells that erasing must clear.
            plomb.Range("B2").Value = "vieux" : plomb.Range("N20").Value = "vieux"
            NewFrmUd.cbxEffacerAvantEnvoi.Checked = True
            ' Erasing needs confirmation; answering No writes nothing at all, so B2 keeps its old
            ' value.
            p.Boites.Reponse = DialogResult.No
            p.Accueil.TransfertDesMesuresDansDistotabletToolStripMenuItem.PerformClick()
            Assert.Equal("vieux", plomb.Range("B2").Value)
            p.Boites.Reponse = DialogResult.Yes
            p.Accueil.TransfertDesMesuresDansDistotabletToolStripMenuItem.PerformClick()
            Assert.Equal("Transfert dans client.xls effectué", p.Boites.Textes.Last)
            ' Reads columns B to F, H to L and N of one sheet row; G is skipped because it holds a
            ' formula.
            Dim ligne = Function(r As Integer) "BCDEFHIJKLN".Select(Function(c) plomb.Range(c & r).Value)
            ' Row 2 is the first measure. Text cells start with an apostrophe, the teneur is
            ' written as a number, and the précision 0.05 comes from Teneurs.
            Assert.Equal({"1", "'A/Mur", "'Plâtre/Peinture", "Non dégradé/", "0", 2.5, "", 0.05, "'/", "Cuisine", "'" & Now.ToString("dd/MM/yyyy")}, ligne(2))
            ' Row 6 is the unmeasured door: content 0, précision 0 and the observation "Neuf".
            Assert.Equal({"5", "'/Porte", "'/Brut", "Non mesuré/", "0", 0.0, "", 0.0, "'/Neuf", "Cuisine", "'" & Now.ToString("dd/MM/yyyy")}, ligne(6))
            ' Each row's G cell compares the teneur in the next column with 1 and shows "Pos" or
            ' "Nég".
            Assert.Equal("=IF(AND(RC[1]>=1,RC[1]<>""NA""),""Pos"",""Nég"")", plomb.Range("G3").FormulaR1C1)
            Assert.Equal("Mes", plomb.Range("B1").Value)
            ' Five measures fill rows 2 to 6, so row 7 stays empty; N20 was cleared by the erase,
            ' while the header in B1 was kept.
            Assert.Null(plomb.Range("B7").Value) : Assert.Null(plomb.Range("N20").Value)
            ' Sans effacement, les mesures s'ajoutent après la dernière ligne
            NewFrmUd.cbxEffacerAvantEnvoi.Checked = False
            p.Accueil.TransfertDesMesuresDansDistotabletToolStripMenuItem.PerformClick()
            ' Appended after the last filled row, so row 7 repeats row 2.
            Assert.Equal(ligne(2), ligne(7))
            ' Classeur sans feuille MESURES_PB : rien n'est transféré
            plomb.Name = "AUTRE"
            ' The finally block restores the name even if the click throws, so the workbook stays
            ' usable.
            Try
                p.Accueil.TransfertDesMesuresDansDistotabletToolStripMenuItem.PerformClick()
            Finally
                plomb.Name = "MESURES_PB"
            End Try
            Assert.Equal("La feuille MESURES_PB est absente du classeur actif.", p.Boites.Textes.Last)
        End Using
    End Sub

    ' Ouvre dans frmMesures des mesures directes (fichier .fex crypté par PelteVo), comme la liste des dossiers
    Private Shared Sub OuvreMesuresDirectes()
        ' The measures use comma decimals, as the program's own files do. crypteFichier turns the
        ' XML into the .fex file that lectureDesMesuresDirectesDuFichier reads by name.
        File.WriteAllText(ChemDossiers & "\directes.xml", "<Fenx><Informations typeMesures=""mesuresDirectesFormatFEX""><Date>05/03/2024</Date><Nom>directes</Nom>" &
            "<Localisation>12 rue Haute</Localisation><NumeroSerie>0123</NumeroSerie><Appareil>FEnX</Appareil></Informations><Mesures>" &
            "<Mesure numMesure=""7"" imgResult=""POSITIVE""><Concentration>2,50</Concentration><Precision>0,20</Precision><Date>05/03/2024 09:10:00</Date></Mesure>" &
            "<Mesure numMesure=""8"" imgResult=""NEGATIVE""><Concentration>0,30</Concentration><Precision>0,05</Precision><Date>06/03/2024 10:00:00</Date></Mesure></Mesures></Fenx>")
        crypteFichier(ChemDossiers & "\directes.xml", ".fex")
        creeFormMesures(False, True)
        lectureDesMesuresDirectesDuFichier("directes")
    End Sub

    <Fact>
    Public Sub MesuresExcel_classeurEnregistrePuisClasseurDistotablet()
        ' Without /DT, saving to Excel goes to a file chosen in the Save box instead of the open
        ' workbook.
        Using p As New Programme(Config)
            creeFormMesures(False, True)
            ' With no measures loaded, it only shows a message.
            p.Accueil.EnregistrerAuFormatExcelxlsxToolStripMenuItem.PerformClick()
            Assert.Equal({"Aucune mesure"}, p.Boites.Textes)
            OuvreMesuresDirectes()
            Dim xlsx As String = Path.Combine(p.Dossiers, "mesures.xlsx")
            p.Boites.Dialogue = Sub(f) ChoisitFichier(f, xlsx)
            p.Accueil.EnregistrerAuFormatExcelxlsxToolStripMenuItem.PerformClick()
            ' Texte enregistré par le stand-in : drapeaux, modèle et n° de série, en-têtes, mesures
            Dim lignes As String() = File.ReadAllLines(xlsx)
            Assert.Equal("[Feuil1]", lignes(0))
            For Each l As String In {"A1=H:NON", "E1=FEnX", "F1='0123", "G1=CREP", "A2=N°", "K2=Pb", "P2=Livetime", "A3=7", "J3=Positif", "K3=2.5", "L3=0.2", "N3='05/03/2024", "A4=8", "J4=Négatif", "K4=0.3"}
                Assert.Contains(l, lignes)
            Next
            ' A successful save adds no message, so the list still holds only the first one.
            Assert.Equal({"Aucune mesure"}, p.Boites.Textes)
        End Using
        Dispose()
        ' With /DT, the same command stores the measures into the open workbook instead.
        Using p As Programme = LanceDt()
            OuvreMesuresDirectes()
            NewFrmMesures.lvLocauxNV.Items.Add(New ListViewItem({"Cave", "Fermée"}))
            NewFrmMesures.lvLocauxNV.Items.Add(New ListViewItem({"Grenier", "Sans accès"}))
            NewFrmMesures.risqueHumidite.Checked = True
            ' C10 already holds a room, so the new unvisited rooms must go below it.
            Feuille("DIVERS").Range("C10").Value = "Garage"
            p.Accueil.EnregistrerAuFormatExcelxlsxToolStripMenuItem.PerformClick()
            Assert.Equal({"Stockage dans client.xls effectué"}, p.Boites.Textes)
            Dim plomb As Excel.Worksheet = Feuille("MESURES_PB"), divers As Excel.Worksheet = Feuille("DIVERS")
            Assert.Equal({"7", "/", 2.5, 0.2, "'05/03/2024", "8", 0.3}, {"B2", "C2", "H2", "J2", "N2", "B3", "H3"}.Select(Function(a) plomb.Range(a).Value))
            ' Two measures fill rows 2 and 3 of the plomb sheet. In DIVERS, the risk cells are
            ' found through their names, and the unvisited rooms fill C11 and C12 after the
            ' existing C10, with a mark in D and the reason in G.
            Assert.Null(plomb.Range("B4").Value)
            ' Locaux non visités et risques dans DIVERS, par leurs noms
            Assert.Equal({"NON", "NON", "OUI", "Garage", "Cave", "X", "Fermée", "Grenier"}, {"B2", "B3", "B4", "C10", "C11", "D11", "G11", "C12"}.Select(Function(a) divers.Range(a).Value))
        End Using
    End Sub

    ' Clic différé : la minuterie de Boites doit pouvoir fermer la boîte de message qu'il ouvre
    Private Shared Sub Valide(b As Button)
        ' BeginInvoke needs the button's handle to exist, and it runs the click only after the
        ' current handler has returned.
        b.BeginInvoke(New MethodInvoker(AddressOf b.PerformClick))
    End Sub

    Private Shared Function Ini(cle As String) As String
        ' Reads a key from the configuration section of the PelteVo ini, with "" when the key is
        ' absent.
        Return IniFile.GetCle(FichiniPelteVo, "configuration", cle, "", "")
    End Function

    <Fact>
    Public Sub Preferences_anglaisRefuseAvecFenxPuisReglagesEtLangueGardes()
        Using p As New Programme(Config)
            ' The handler is called for every Preferences window that opens, so etape tells the
            ' first opening from the one reopened after the refusal.
            Dim etape As Integer = 0, erreur As Exception = Nothing
            p.Boites.Dialogue = Sub(f)
                                    Dim pr As frmPreferences = CType(f, frmPreferences)
                                    If etape = 0 Then
                                        ' English is chosen, then OK is clicked later. With this
                                        ' analyser type, the choice is refused and Preferences
                                        ' reopens in French, which step 1 waits for.
                                        etape = 1 : pr.langueUtilisee.Text = "English" : Valide(pr.OK_Button)
                                    ElseIf etape = 1 AndAlso pr.langueUtilisee.Text = "Français" Then
                                        etape = 2
                                        pr.socNom.Text = "Labo Plomb" : pr.valseuil.Text = "1.5" : pr.ComboBox1.Text = "Neuf"
                                        pr.CheckBoxSpectres.Checked = True : pr.triParNom.Checked = True
                                        pr.CbxSaisieTeneurDansUd.Checked = True : pr.CheckBoxTraiteOuvOrdreMurs.Checked = False
                                        ' Sans boîte de message en français : OK cliqué ici, la fenêtre fermée s'il échoue
                                        Try : pr.OK_Button.PerformClick() : Catch ex As Exception : erreur = ex : pr.Close() : End Try
                                    End If
                                End Sub
            p.Accueil.ParamètresToolStripMenuItem.PerformClick()
            Assert.Null(erreur)
            Assert.Equal({"La langue anglaise n'est pas disponible avec le FEnX"}, p.Boites.Textes)
            ' The ini stores check boxes differently: spectres as OUI/NON and the saisie option as
            ' "True", while the sort option is saved as "nom".
            Assert.Equal({"Labo Plomb", "1.5", "Neuf", "OUI", "nom", "True", "NON", "Français"},
                         {"société nom", "valeur seuil positif", "valeur observation par défaut sur non mesuré", "importation spectres", "tri", "saisie teneur dans Ud", "Ouvertures avec les murs", "langue"}.Select(AddressOf Ini))
            ' The threshold is also updated in memory, not only in the ini.
            Assert.Equal(1.5, valSeuilPositif)
            ' Le menu des UD avec leurs valeurs suit la saisie de la teneur dans les UD
            Assert.True(p.Accueil.EnregistrerAuFormatCSVAvecLesValeursToolStripMenuItem.Available)
            ' La fenêtre des UD ouverte suit la saisie de la teneur (Préférences montrées sans boucle modale, que le test ne peut quitter)
            p.Accueil.PréparerUnDossierToolStripMenuItem.PerformClick()
            ' Shown without a modal loop, so OK can be clicked directly. Unchecking the option
            ' must hide the précision column in the UD window already open.
            Dim pref As New frmPreferences
            pref.Show()
            pref.CbxSaisieTeneurDansUd.Checked = False
            pref.OK_Button.PerformClick()
            Assert.False(NewFrmUd.dgvUds.Columns("précision").Visible)
            NewFrmUd.Close()
        End Using
        ' Avec le FEnX2, l'anglais est gardé et demande un redémarrage
        Using p As New Programme(Config.Replace("FEnX", "FEnX2"))
            Dim fait As Boolean = False
            p.Boites.Dialogue = Sub(f)
                                    Dim pr As frmPreferences = CType(f, frmPreferences)
                                    If Not fait Then fait = True : pr.langueUtilisee.Text = "English" : Valide(pr.OK_Button)
                                End Sub
            p.Accueil.ParamètresToolStripMenuItem.PerformClick()
            Assert.Equal({"You need to restart the application to apply language setting"}, p.Boites.Textes)
            Assert.Equal("English", Ini("langue"))
            ' CurrentLang switches at once, even though the message asks for a restart; Dispose
            ' resets it after the test.
            Assert.Equal(langue.en, CurrentLang)
        End Using
    End Sub

    <Fact>
    Public Sub ModifTables_etalonsEnQuatreChampsEtCataloguePersonnel()
        Dim perso As String = Path.Combine(ChemAppli, "database", "database_unit_perso.xml")
        ' The personal catalogue is changed by the test, so its text is kept and written back in
        ' the finally block.
        Dim origine As String = File.ReadAllText(perso)
        Using p As New Programme(Config)
            Dim etalons As New List(Of String())
            Dim etape As Integer = 0
            ' Step 0 edits two lists and saves. Step 1 runs when the window reopens after the
            ' first message: it rereads the standards, drops one and saves again.
            p.Boites.Dialogue = Sub(f)
                                    Dim m As modifTables = CType(f, modifTables)
                                    Dim lignes = Function() m.DataGridView1.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) r.Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value)).ToArray).ToList
                                    If etape = 0 Then
                                        etape = 1
                                        ' With no list chosen, Button1 saves nothing and shows no
                                        ' message.
                                        m.Button1.PerformClick() ' aucune liste choisie : rien
                                        ' Index 5 is the standards list: its three initial rows
                                        ' are recorded, then a fourth is added and saved.
                                        m.ComboBox1.SelectedIndex = 5
                                        etalons.AddRange(lignes())
                                        m.DataGridView1.Rows.Add("1.5", "0.1", "SRM2576", "NIST")
                                        m.Button1.PerformClick()
                                        m.ComboBox1.SelectedIndex = 1
                                        m.DataGridView1.Rows.Add("Grenier", "Attic")
                                        ' Tab-separated text, as a spreadsheet copies it; the
                                        ' trailing empty line must not become a row, since only
                                        ' Cave is added.
                                        Clipboard.SetText("Cave" & vbTab & "Cellar" & vbCrLf & vbCrLf)
                                        m.Button3.PerformClick() ' lignes collées depuis un tableur
                                        ' Deferred, so the message box "Enregistrement effectué"
                                        ' can open and be closed while the window is still
                                        ' running.
                                        Valide(m.Button1)
                                    ElseIf etape = 1 AndAlso p.Boites.Textes.Count = 1 Then
                                        ' Rouverte : les étalons enregistrés se relisent en quatre champs ; un étalon retiré
                                        etape = 2
                                        m.ComboBox1.SelectedIndex = 5
                                        etalons.AddRange(lignes())
                                        ' Removes the second standard, the 0.71 one, then saves
                                        ' and closes.
                                        m.DataGridView1.Rows.RemoveAt(1)
                                        m.Button1.PerformClick()
                                        m.Close()
                                    End If
                                End Sub
            Try
                p.Accueil.ModificationDesListesToolStripMenuItem.PerformClick()
                Assert.Equal({"Enregistrement effectué"}, p.Boites.Textes)
                ' The rooms keep their order, with typed and pasted rows appended. Each item
                ' stores an image name followed by its two titles.
                Dim locaux = XDocument.Load(perso).Root.Element("locaux").Elements("item")
                Assert.Equal({"Cuisine", "Séjour", "Grenier", "Cave"}, locaux.Select(Function(x) x.Element("title").Value))
                Assert.Equal({"vide.png", "Cave", "Cellar"}, locaux.Last.Elements.Select(Function(x) x.Value))
            Finally
                File.WriteAllText(perso, origine)
            End Try
            ' Enregistrés valeur;incertitude;NIST;fabricant, comme à la lecture (et comme les étalons de départ)
            Dim attendus As String() = {"0.31;0.02;SRM2575;BRINOLOR", "0.71;0.08;SRM2574;BRINOLOR", "1.04;0.06;SRM2573;BRINOLOR", "1.5;0.1;SRM2576;NIST"}
            ' The first reading gives the three initial standards; the second gives all four, read
            ' back as four fields.
            Assert.Equal(attendus.Take(3).Concat(attendus), etalons.Select(Function(e) String.Join(";", e)))
            ' After the removal, three standards stay as valeur1 to valeur3, and valeur4 reads
            ' back empty.
            Assert.Equal({attendus(0), attendus(2), attendus(3), ""}, Enumerable.Range(1, 4).Select(Function(i) IniFile.GetCle(FichiniPelteVo, "Etalons", "valeur" & i, "", "")))
        End Using
    End Sub

End Class
