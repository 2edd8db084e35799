Imports System.Xml
Imports System.Text
Imports Microsoft.Office.Interop

Partial Module Module1

    ' Lignes copiées de dgvUds (valeur et info-bulle de chaque cellule)
    Private copieUds As New List(Of DataGridViewRow)

    ''' <summary>Vignette des cellules image des grilles (hauteur 40, proportions gardées).</summary>
    Public Function ImageResize(image As Bitmap) As Bitmap
        Dim hauteur As Integer = 40
        Dim largeur As Integer = Math.Max(1, CInt(image.Width * hauteur / image.Height))
        Return New Bitmap(image, largeur, hauteur)
    End Function

    ''' <summary>Nom de l'image associée au libellé dans la catégorie du catalogue ; "" si aucune.</summary>
    Public Function renvoiImageAssocie(doc As XmlDocument, libelle As String, categorie As typeElement) As String
        For Each item As XmlNode In doc.SelectNodes("//database_unit/" & categorie.ToString & "/item")
            For Each titre As XmlNode In item.SelectNodes("title")
                If titre.InnerText = libelle AndAlso item.SelectSingleNode("image") IsNot Nothing Then Return item.SelectSingleNode("image").InnerText
            Next
        Next
        Return ""
    End Function

    ''' <summary>Texte des fenêtres ajoutées, dans la langue de l'interface.</summary>
    Friend Function texteLangue(fr As String, en As String) As String
        Return If(CurrentLang = langue.en, en, fr)
    End Function

    ''' <summary>Bouton de fenêtre de dialogue, placé en bas à droite.</summary>
    Friend Function boutonDialogue(frm As Form, texte As String, resultat As DialogResult, rang As Integer) As Button
        Dim b As New Button With {.Text = texte, .DialogResult = resultat, .Width = 90, .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}
        b.Location = New Point(frm.ClientSize.Width - (90 + 10) * rang, frm.ClientSize.Height - b.Height - 10)
        frm.Controls.Add(b)
        Return b
    End Function

    Public Function VersionApp() As String
        Return New renmeNix.Outils().versionApp()
    End Function

    ''' <summary>Ouvre la liste de choix pour le champ donné ("" = cellule courante de la fenêtre active).</summary>
    Public Sub afficheListeChoix(destField As String)
        _destField = destField
        FrmDestListeChoix = accueil.ActiveMdiChild
        frmListechoix.ShowDialog()
    End Sub

    ''' <summary>Tronque valeur au pas donné : valTruncated(1.237, 0.01) = 1.23.</summary>
    Public Function valTruncated(valeur As Double, pas As Double) As Double
        Return Math.Round(Math.Truncate(Math.Round(valeur / pas, 6)) * pas, 10)
    End Function

#Region "Copier / coller"
    ' Lignes de la grille touchées par la sélection, dans l'ordre de la grille
    Private Function lignesSelectionnees(dgv As DataGridView) As List(Of DataGridViewRow)
        Return dgv.SelectedCells.Cast(Of DataGridViewCell).Select(Function(c) c.OwningRow).Distinct.OrderBy(Function(r) r.Index).ToList
    End Function

    Private Function copieLigne(ligne As DataGridViewRow) As DataGridViewRow
        Dim copie As DataGridViewRow = CType(ligne.Clone, DataGridViewRow)
        For i As Integer = 0 To ligne.Cells.Count - 1
            copie.Cells(i).Value = ligne.Cells(i).Value
        Next
        Return copie
    End Function

    ''' <summary>Copie (ou coupe) les lignes sélectionnées de dgvUds.</summary>
    Public Sub copierLignesDgvUd(couper As Boolean)
        Dim lignes As List(Of DataGridViewRow) = lignesSelectionnees(NewFrmUd.dgvUds)
        copieUds = lignes.Select(Function(r) copieLigne(r)).ToList
        If couper Then
            For Each r As DataGridViewRow In lignes
                NewFrmUd.dgvUds.Rows.Remove(r)
            Next
        End If
    End Sub

    Public Sub collerLignesDgvUdEnFin()
        collerLignesDgvUdEnInsertion(NewFrmUd.dgvUds.Rows.Count)
    End Sub

    Public Sub collerLignesDgvUdEnInsertion(index As Integer)
        For Each r As DataGridViewRow In copieUds
            NewFrmUd.dgvUds.Rows.Insert(index, copieLigne(r))
            index += 1
        Next
        NewFrmUd.nbUds.Text = NewFrmUd.dgvUds.Rows.Count & " " & Resources.GetString("id106").ToString
    End Sub

    ''' <summary>Copie (ou coupe) les mesures sélectionnées de dgvMesuresDT dans TabEltCopie.</summary>
    Public Sub copierLignesMesuresDt(couper As Boolean)
        Dim lignes As List(Of DataGridViewRow) = lignesSelectionnees(NewFrmUd.dgvMesuresDT)
        CopiedElementCount = Math.Min(lignes.Count, TabEltCopie.GetUpperBound(0) + 1)
        For i As Integer = 0 To CopiedElementCount - 1
            Dim ligne As DataRow = CType(lignes(i).DataBoundItem, DataRowView).Row
            For c As Integer = 0 To Math.Min(tableMesuresDt.Columns.Count, TabEltCopie.GetUpperBound(1) + 1) - 1
                TabEltCopie(i, c) = ligne(c).ToString
            Next
        Next
        If couper Then
            ' Through the view: Mono's grid removes the wrong row of a sorted view.
            For Each r As DataGridViewRow In lignes
                CType(r.DataBoundItem, DataRowView).Delete()
            Next
        End If
    End Sub

    ''' <summary>Colle les mesures copiées à la ligne sélectionnée (insertion) ou à la fin.</summary>
    Public Sub collerLignesDgvMesuresDt(insertion As Boolean)
        Dim position As Integer = tableMesuresDt.Rows.Count
        If insertion AndAlso NewFrmUd.dgvMesuresDT.SelectedCells.Count > 0 Then
            position = tableMesuresDt.Rows.IndexOf(CType(NewFrmUd.dgvMesuresDT.SelectedCells(0).OwningRow.DataBoundItem, DataRowView).Row)
        End If
        For i As Integer = 0 To CopiedElementCount - 1
            Dim dr As DataRow = tableMesuresDt.NewRow()
            For c As Integer = 0 To Math.Min(tableMesuresDt.Columns.Count, TabEltCopie.GetUpperBound(1) + 1) - 1
                dr(c) = TabEltCopie(i, c)
            Next
            tableMesuresDt.Rows.InsertAt(dr, position + i)
        Next
    End Sub
#End Region

    ''' <summary>
    ''' Pendant de ajouteAuDgvUd pour les mesures Distotablet : chaque élément coché de la pièce
    ''' donne ses lignes de mesure (une seule quand il est non mesuré).
    ''' </summary>
    Public Sub ajouteAuDgvMesures()
        With NewFrmUd
            If .listeLocalisations.Text = "" Then
                MessageBox.Show(Resources.GetString("id073").ToString, NomApp, MessageBoxButtons.OK)
                Exit Sub
            End If
            Dim niveau As String = .listeNiveaux.Text.Trim
            Dim nomPiece As String = If(niveau <> "", niveau & ";", "") & .listeLocalisations.Text
            VerifieListBoxLocaux(nomPiece)
            Dim numPiece As Integer = retrouveNumeroPiece(nomPiece)
            If numPiece = -1 Then numPiece = valMaxNumLocal() + 1
            Dim posX As Integer = Asc(.murDepart.Text & "A")
            If .cbMurs.Checked Then
                For i As Integer = 1 To CInt(.nbMurs.Value)
                    ajouteUdAuxMesures(niveau, numPiece, Chr(posX - 1 + i), "Mur", .SubMurs.Text, .rvtMurs.Text, .cbMursNM.Checked, .raisMurs.Text)
                Next
            End If
            If .cbPorte.Checked Then ajouteUdAuxMesures(niveau, numPiece, "", "Porte", .subPortes.Text, .rvtPortes.Text, .cbPorteNM.Checked, .raisPortes.Text)
            If .cbBatiPorte.Checked Then ajouteUdAuxMesures(niveau, numPiece, "", "Bati porte", .subBatiporte.Text, .rvtBatiPorte.Text, .cbBatiPorteNM.Checked, .raisBatiPorte.Text)
            If .cbFenetre.Checked Then ajouteUdAuxMesures(niveau, numPiece, "", "Fenêtre", .subFenetres.Text, .rvtFenetres.Text, .cbFenetreNM.Checked, .raisFenetres.Text)
            If .cbDormFenetre.Checked Then ajouteUdAuxMesures(niveau, numPiece, "", "Dormant fenêtre", .subDormFenetres.Text, .rvtDormFenetres.Text, .cbDormFenetreNM.Checked, .raisDormFenetres.Text)
            If .cbVolets.Checked Then ajouteUdAuxMesures(niveau, numPiece, "", "Volet", .subVolets.Text, .rvtVolets.Text, .cbVoletsNM.Checked, .raisVolets.Text)
            If .cbPlafond.Checked Then ajouteUdAuxMesures(niveau, numPiece, "", "Plafond", .subPlafond.Text, .rvtPlafond.Text, .cbPlafondNM.Checked, .raisPlafonds.Text)
            If .cbPlinthe.Checked Then ajouteUdAuxMesures(niveau, numPiece, "", "Plinthe", .subPlinthes.Text, .rvtPlinthes.Text, .cbPlintheNM.Checked, .raisPlinthes.Text)
            .nbUds.Text = .dgvMesuresDT.Rows.GetRowCount(DataGridViewElementStates.Visible).ToString() + " " + Resources.GetString("id022").ToString
        End With
    End Sub

    ' Une UD de mesures, comme ajouteEltAuxMesures de RoomElementsForm
    Private Sub ajouteUdAuxMesures(niveau As String, numPiece As Integer, zone As String, element As String, substrat As String, revetement As String, nonMesure As Boolean, raison As String)
        NumUd = valMaxNumUd() + 1
        If revetement.Trim = "" Then revetement = Resources.GetString("id163").ToString
        For compteur As Integer = 1 To If(nonMesure, 1, 2)
            Dim dr As DataRow = tableMesuresDt.NewRow()
            dr("num") = "0" : dr("numMes") = "0" : dr("numUd") = NumUd.ToString("0000")
            dr("Localisation") = NewFrmUd.listeLocalisations.Text : dr("niveau") = niveau : dr("zone") = zone
            dr("élément") = Traduit(element) : dr("substrat") = substrat : dr("Revêtement") = revetement
            dr("Teneur") = "0" : dr("Etat") = Resources.GetString("id170").ToString : dr("dégradation") = "" : dr("pctDeg") = "0"
            dr("Précision") = "0" : dr("Origine") = "" : dr("Hauteur") = ""
            dr("Statut") = If(nonMesure, Resources.GetString("id162").ToString, "") : dr("observations") = If(nonMesure, raison, "")
            dr("Date") = Now.Date.ToString("d", CurrentCultureInfo) : dr("UdPos") = "" : dr("nomUdComplet") = ""
            dr("mes123") = compteur : dr("nomUd") = "" : dr("OrdrePieceEtMesure") = "" : dr("OrdrePiece") = numPiece.ToString("000")
            tableMesuresDt.Rows.Add(dr)
        Next
    End Sub

#Region "Valeurs aléatoires"
    ''' <summary>Nombre d'un réglage de [configuration] dans peltevo.ini, écrit avec un point ou une virgule décimale.</summary>
    Friend Function nombreIni(cle As String, defaut As String) As Double
        Return Val(IniFile.GetCle(FichiniPelteVo, "configuration", cle, defaut, "").Replace(",", "."))
    End Function

    ''' <summary>Teneurs négatives tirées au hasard (0,1 à "valeur maxi négatif") sur les mesures sélectionnées encore à 0.</summary>
    Public Sub metValeursAleatoiresNeg()
        metValeursAleatoires(0.1, nombreIni("valeur maxi négatif", "0.25"))
    End Sub

    ''' <summary>Teneurs positives tirées au hasard ("valeur seuil positif" à "valeur maxi positif") sur les mesures sélectionnées encore à 0.</summary>
    Public Sub metValeursAleatoiresPos()
        metValeursAleatoires(nombreIni("valeur seuil positif", "1.0"),
                             nombreIni("valeur maxi positif", "8"))
    End Sub

    Private Sub metValeursAleatoires(tenMin As Double, tenMax As Double)
        Const prMin As Double = 0.01
        Const prMax As Double = 0.15
        Randomize()
        For Each ligne As DataGridViewRow In lignesSelectionnees(NewFrmUd.dgvMesuresDT)
            If ligne.Cells("statut").Value.ToString.ToLower = Resources.GetString("id162").ToString.ToLower Then Continue For
            If Val(ligne.Cells("teneur").Value.ToString) <> 0 Then Continue For
            ligne.Cells("teneur").Value = ((tenMax - tenMin) * Rnd() + tenMin).ToString("0.00")
            ligne.Cells("précision").Value = ((prMax - prMin) * Rnd() + prMin).ToString("0.00")
        Next
    End Sub
#End Region

#Region "Numéros les plus hauts du tableau des mesures"
    Private Function valMaxColonne(colonne As String) As Integer
        If tableMesuresDt Is Nothing OrElse tableMesuresDt.Rows.Count = 0 Then Return 0
        Return tableMesuresDt.Rows.Cast(Of DataRow).Max(Function(r) CInt(Val(r(colonne).ToString)))
    End Function

    Public Function valMaxNumUd() As Integer
        Return valMaxColonne("numUd")
    End Function

    Public Function valMaxNumLocal() As Integer
        Return valMaxColonne("OrdrePiece")
    End Function

    ' Sans les vérifications FIN, dont le numéro est celui-ci plus un : renumérotée, FIN reste juste après la dernière mesure.
    Public Function valMaxNumMesures() As Integer
        If tableMesuresDt Is Nothing Then Return 0
        Return tableMesuresDt.Rows.Cast(Of DataRow).Where(Function(r) r("localisation").ToString <> "Verif Etal FIN").Select(Function(r) CInt(Val(r("num").ToString))).DefaultIfEmpty(0).Max()
    End Function
#End Region

#Region "Modèle de FEnX"
    ''' <summary>FEnX v1 : dossiers au pluriel, base "database", logo fenx1.png ; le modèle est gardé dans peltevo.ini.</summary>
    Public Sub definitFenx1Actif()
        definitFenxActif(typeAnalyseur.FEnX, "database", "locaux", "elements", "substrats", "revetements", "fenx1.png")
    End Sub

    ''' <summary>FEnX2 : dossiers au singulier, base "database2", logo fenx2.png.</summary>
    Public Sub definitFenx2Actif()
        definitFenxActif(typeAnalyseur.FEnX2, "database2", "local", "element", "substrat", "revetement", "fenx2.png")
    End Sub

    Private Sub definitFenxActif(modele As typeAnalyseur, base As String, locaux As String, elements As String, substrats As String, revetements As String, logo As String)
        CurrentAnalyseur = modele
        RepDataBase = base
        RepLocaux = locaux
        repElements = elements
        repSubstrats = substrats
        repRevetements = revetements
        FileXmlDataBaseUnit = My.Application.Info.DirectoryPath & "\" & RepDataBase & "\database_unit.xml"
        IniFile.SetCle(FichiniPelteVo, "configuration", "type analyseur", modele.ToString, "")
        accueil.PictureBoxLogoFENX.Load(ChemAppli & "/" & logo)
    End Sub
#End Region

#Region "Enregistrements des mesures de frmMesures"
    ''' <summary>
    ''' Enregistre les mesures de frmMesures dans ChemDossiers au format lu par
    ''' LectureDesMesuresDirectes (//Fenx/Informations, //Fenx/Mesures/Mesure) ; les formats FEX
    ''' sont ensuite cryptés en .fex.
    ''' </summary>
    Public Sub EnregistrerMesuresAuFormatXML_FEX(typeMesures As typesMesures)
        If NewFrmMesures Is Nothing Then Exit Sub
        Dim f As frmMesures = NewFrmMesures
        ' Les mesures directes n'ont pas de nom de dossier : elles prennent le libellé id023 et l'heure.
        Dim directes As Boolean = f.mesuresDirectesLabel.Text = Resources.GetString("id023").ToString
        Dim nom As String = If(f.nomDossierLu.Text <> "", f.nomDossierLu.Text, Resources.GetString("id023").ToString & " " & Now.ToString("yyyy-MM-dd HH-mm"))
        ' L'export XML a son propre nom (Mesures_...) : le nom du dossier est la copie décryptée d'un .fex, que la liste des dossiers efface.
        Dim fichier As String = ChemDossiers & "\" & If(typeMesures = typesMesures.mesuresXML, "Mesures_", "") & nom & ".xml"
        Try
            ' typeMesures et imgResult (codes de l'analyseur), dates en français : ce que relisent
            ' actualiseListeDossiersMesures et lectureDesMesuresDirectesDuFichier.
            Dim doc As New XDocument(New XElement("Fenx",
                New XElement("Informations", New XAttribute("typeMesures", If(directes, "Mesures directes", "Mesures indexées")),
                    New XElement("Date", Now.ToString("d", MyCultureInfoFr)), New XElement("Nom", nom),
                    New XElement("Localisation", f.localisation.Text), New XElement("NumeroSerie", f.NumserieAnalyseur.Text.Substring(f.NumserieAnalyseur.Text.IndexOf(":") + 1).Trim),
                    New XElement("Appareil", f.typeFenx.Text)),
                New XElement("Mesures", f.dgvMesures.Rows.Cast(Of DataGridViewRow).Select(Function(r) New XElement("Mesure",
                    New XAttribute("numMesure", texteCellule(r, "num")), New XAttribute("imgResult", codeResultat(r.Cells("résultat").ToolTipText & "")),
                    New XElement("Local", texteCellule(r, "local")), New XElement("Zone", texteCellule(r, "zone")),
                    New XElement("Element", texteCellule(r, "élément")), New XElement("Substrat", texteCellule(r, "substrat")),
                    New XElement("Revetement", texteCellule(r, "revetement")), New XElement("Etat", texteCellule(r, "état")),
                    New XElement("Degradation", texteCellule(r, "dégradation")), New XElement("Concentration", texteCellule(r, "teneur")),
                    New XElement("Precision", texteCellule(r, "précision")), New XElement("Spectre", texteCellule(r, "spectre")),
                    New XElement("EvChannel", texteCellule(r, "Evchannel")), New XElement("Offset", texteCellule(r, "Offset")),
                    If(texteCellule(r, "date") = "", Nothing, New XElement("Date", Date.Parse(texteCellule(r, "date"), CurrentCultureInfo).ToString("g", MyCultureInfoFr))))))))
            doc.Save(fichier)
            If typeMesures = typesMesures.mesuresDirectesFormatFEX Or typeMesures = typesMesures.mesuresIndexeesFormatFEX Then
                crypteFichier(fichier, ".fex", True, Not XmlDirect)
            Else
                MessageBox.Show(Resources.GetString("id127").ToString & " " & fichier, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ' Code de résultat de l'analyseur pour le texte de l'info-bulle (Positif = POSITIVE...)
    Private Function codeResultat(texte As String) As String
        Dim codes As String() = {"POSITIVE", "NEGATIVE", "UNDETERMINED"}
        Dim i As Integer = Array.IndexOf({Resources.GetString("id019").ToString, Resources.GetString("id020").ToString, Resources.GetString("id021").ToString}, texte)
        Return If(i >= 0, codes(i), texte)
    End Function

    ' Texte d'une cellule de la ligne ("" si la colonne ou la valeur manque)
    Private Function texteCellule(ligne As DataGridViewRow, colonne As String) As String
        If Not ligne.DataGridView.Columns.Contains(colonne) Then Return ""
        Return If(ligne.Cells(colonne).Value, "").ToString
    End Function

    ''' <summary>Enregistre les colonnes texte visibles de dgvMesures en CSV (séparateur ;) dans ChemDossiers.</summary>
    Public Sub enregistreMesuresAuFormatCsv()
        If NewFrmMesures Is Nothing OrElse NewFrmMesures.dgvMesures.Rows.Count = 0 Then
            MessageBox.Show(Resources.GetString("id125").ToString, NomApp, MessageBoxButtons.OK)
            Exit Sub
        End If
        Dim dgv As DataGridView = NewFrmMesures.dgvMesures
        Dim colonnes As List(Of DataGridViewColumn) = dgv.Columns.Cast(Of DataGridViewColumn).Where(Function(c) TypeOf c Is DataGridViewTextBoxColumn AndAlso c.Visible).OrderBy(Function(c) c.DisplayIndex).ToList
        Dim sb As New StringBuilder(String.Join(";", colonnes.Select(Function(c) c.Name)) & vbCrLf)
        For Each r As DataGridViewRow In dgv.Rows
            sb.Append(String.Join(";", colonnes.Select(Function(c) texteCellule(r, c.Name)))).Append(vbCrLf)
        Next
        Dim fichier As String = ChemDossiers & "\Mesures_" & NewFrmMesures.nomDossierLu.Text & "-" & Now.Date.ToString("d", CurrentCultureInfo).Replace("/", "-") & ".csv"
        Try
            My.Computer.FileSystem.WriteAllText(fichier, sb.ToString, False)
            MessageBox.Show(Resources.GetString("id127").ToString & " " & fichier, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show(Resources.GetString("id128").ToString & " : " & ex.Message, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub
#End Region

#Region "Excel / Distotablet"
    ''' <summary>Cherche la feuille MESURES_PB du classeur actif et la met dans ShPlomb.</summary>
    Public Function VerifPresenceFeuillePlomb() As Boolean
        Try
            ShPlomb = ExObj.ActiveWorkbook.Worksheets("MESURES_PB")
            Return True
        Catch ex As Exception
            ShPlomb = Nothing
            MessageBox.Show("La feuille MESURES_PB est absente du classeur actif.", NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End Try
    End Function

    ''' <summary>Rattache l'Excel laissé ouvert par Distotablet avec son classeur ; False sans classeur ouvert.</summary>
    Public Function recupExcel() As Boolean
        Try
            ExObj = GetObject("", "Excel.Application")
            If ExObj.ActiveWorkbook Is Nothing Then
                ExObj = Nothing
                Return False
            End If
            For Each classeur As Excel.Workbook In ExObj.Workbooks
                If classeur.Name.ToLower = "distotablet.xls" Then ChemAppliDt = classeur.Path
            Next
            OmWorksheet = ExObj.ActiveWorkbook.ActiveSheet
            Return True
        Catch ex As Exception
            ExObj = Nothing
            Return False
        End Try
    End Function

    Public Sub ExcelActivate()
        Try
            ExObj.Visible = True
            ExObj.WindowState = Excel.XlWindowState.xlMaximized
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>Libère les objets Excel et la connexion FEnX v1 à la fermeture.</summary>
    Public Sub fermeObjets()
        ShPlomb = Nothing
        ShDest = Nothing
        ShInfo = Nothing
        OmWorksheet = Nothing
        SelectedRange = Nothing
        ExObj = Nothing
        dossierFenx = Nothing
    End Sub

    ''' <summary>Termine les processus WinSCP restés ouverts.</summary>
    Public Sub fermeProcessWinscp()
        For Each p As Process In Process.GetProcessesByName("WinSCP")
            Try
                p.Kill()
            Catch ex As Exception
            End Try
        Next
    End Sub
#End Region

End Module
