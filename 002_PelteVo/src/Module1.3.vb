' Saves the DT measurement table to an XML draft file and loads such a draft back into the table.
' EnregistreMesuresDtEnBrouillon goes through tableMesuresDt using a DataView sorted on
' OrdrePieceEtMesure. It writes one Mesure element per row under Fenx/Mesures, saves the document
' and, unless XmlDirect is set, passes the saved file to crypteFichier with the ".dra" extension.
' EnregistreEnBrouillon runs the folder export and then calls that save.
' ChargeUnBrouillonDeMesuresDt reads a file back, decrypting it when XmlDirect is off, rebuilds
' the form's XML name from the file name, and adds one row to tableMesuresDt for each Mesure
' element.
Imports System.Threading
Imports renmeNix
Imports System.Xml


Partial Module Module1

    ' chemin vers un document Excel susceptible d'avoir été ouvert automatiquement par DT14...


    ''' <summary>
    ''' cette procédure enregistre la table des mesures DT dans un format brut non chiffré
    ''' c'est une sauvegarde en cours de route qu'on pourra re-charger pour continuer par exemple
    ''' </summary>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1303:Specify a CultureInfo", Justification:="<En attente>")> _
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1304:Specify CultureInfo", MessageId:="System.String.ToLower", Justification:="<En attente>")> _
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1307:Specify StringComparison", MessageId:="System.String.Replace(System.String,System.String)", Justification:="<En attente>")> _
    Public Sub EnregistreMesuresDtEnBrouillon(Optional ByVal msgAlert As Boolean = False, Optional ByVal suffixeNomFichier As String = "")

        ' si il n'y a aucune mesure dans le tableau, on ne fait rien...
        If Not LancementAvecDisto Or NewFrmUd.dgvMesuresDT.RowCount = 0 Then Exit Sub

        ' The status text set here is replaced a few lines below by a fixed message, so the second
        ' text is the one that shows while the save runs.
        accueil.statusText.Text = Resources.GetString("id077").ToString

        ' The folder comes from the ini file and defaults to a Dossiers folder next to the
        ' executable. The early exit above lets execution reach this point only when
        ' LancementAvecDisto is True, so the next line always replaces this value with
        ' ChemFichierExcel.
        Dim ChemEnrMesDt As String = IniFile.GetCle(FichiniPelteVo, "configuration", "chemin enregistrement dossiers", My.Application.Info.DirectoryPath + "\Dossiers", "")
        If LancementAvecDisto Then ChemEnrMesDt = ChemFichierExcel ' on route le fichier d'enregistrement des mesures en brouillon directement dans le repertoire pricnipal

        accueil.statusText.Text = "Enregistrement en cours"
        ' The wait cursor is reset at the end of the method on success and on error alike, because
        ' the Try below catches every exception.
        Cursor.Current = Cursors.WaitCursor

        ' The document is built entirely in memory and written only by the Save call, so a failure
        ' while rows are being read means this call writes no file.
        Dim xmlDoc As New XmlDocument()
        Dim dvMesDtTrieEnregistrement As DataView
        Try

            ' on crée un tableau qui va reprendre exactement la même structure (colonnes) que le tableau principal, 
            ' mais on va trier les lignes du tableau par N° Mes, ce qui va permettre un groupement plus harmonieux dans la
            ' restitution finale... 
            dvMesDtTrieEnregistrement = New DataView(tableMesuresDt)
            ' The sort only sets the order of the Mesure elements in the file. It changes neither
            ' tableMesuresDt nor the grid's own view.
            dvMesDtTrieEnregistrement.Sort = "OrdrePieceEtMesure ASC"
            Dim xmlElmt1 As XmlElement
            Dim record As XmlElement

            Dim oRow As DataRowView

            ' une déclaration xml
            Dim xmlDeclaration As XmlNode = xmlDoc.CreateXmlDeclaration("1.0", "UTF-8", "yes")
            ' XmlDocument requires the declaration to be the first node, so it must be appended
            ' before the root element.
            xmlDoc.AppendChild(xmlDeclaration)
            ' l'élément de bas niveau
            Dim root As XmlElement = xmlDoc.CreateElement("Fenx")
            xmlDoc.AppendChild(root)

            ' un "fils " aux éléments Mesures
            Dim Mesures As XmlElement = xmlDoc.CreateElement("Mesures")
            root.AppendChild(Mesures)

            ' The element names in the file differ from some column names: Local for localisation,
            ' Concentration for teneur, Origine_Deg for origine. The loader below matches on these
            ' element names, so renaming one on either side breaks reloading.
            For Each oRow In dvMesDtTrieEnregistrement
                record = xmlDoc.CreateElement("Mesure")

                xmlElmt1 = xmlDoc.CreateElement("Num")
                ' Only Zone and Date are checked for DBNull. Any other column holding DBNull makes
                ' its assignment throw, which goes to the Catch below, and no file is saved.
                xmlElmt1.InnerText = oRow.Item("num")
                record.AppendChild(xmlElmt1)
                xmlElmt1 = xmlDoc.CreateElement("NumMes")
                xmlElmt1.InnerText = oRow.Item("numMes")
                record.AppendChild(xmlElmt1)
                xmlElmt1 = xmlDoc.CreateElement("NumUd")
                xmlElmt1.InnerText = oRow.Item("numUd")
                record.AppendChild(xmlElmt1)
                xmlElmt1 = xmlDoc.CreateElement("Local")
                xmlElmt1.InnerText = oRow.Item("localisation")
                record.AppendChild(xmlElmt1)
                xmlElmt1 = xmlDoc.CreateElement("Niveau")
                xmlElmt1.InnerText = oRow.Item("niveau")
                record.AppendChild(xmlElmt1)
                xmlElmt1 = xmlDoc.CreateElement("Zone")
                ' An empty zone is written as an empty Zone element, and the loader reads it back
                ' as an empty string.
                If oRow.Item("zone") Is DBNull.Value Then
                    xmlElmt1.InnerText = ""
                Else
                    xmlElmt1.InnerText = oRow.Item("zone")
                End If

                record.AppendChild(xmlElmt1)
                xmlElmt1 = xmlDoc.CreateElement("Element")
                xmlElmt1.InnerText = oRow.Item("élément")
                record.AppendChild(xmlElmt1)
                xmlElmt1 = xmlDoc.CreateElement("Substrat")
                xmlElmt1.InnerText = oRow.Item("substrat")
                record.AppendChild(xmlElmt1)
                xmlElmt1 = xmlDoc.CreateElement("Revetement")
                xmlElmt1.InnerText = oRow.Item("revêtement")
                record.AppendChild(xmlElmt1)
                xmlElmt1 = xmlDoc.CreateElement("Etat")
                xmlElmt1.InnerText = oRow.Item("Etat")
                record.AppendChild(xmlElmt1)
                xmlElmt1 = xmlDoc.CreateElement("Degradation")
                xmlElmt1.InnerText = oRow.Item("dégradation")
                record.AppendChild(xmlElmt1)
                xmlElmt1 = xmlDoc.CreateElement("Pct_Degradation")
                xmlElmt1.InnerText = oRow.Item("pctDeg")
                record.AppendChild(xmlElmt1)
                xmlElmt1 = xmlDoc.CreateElement("Concentration")
                xmlElmt1.InnerText = oRow.Item("teneur")
                record.AppendChild(xmlElmt1)
                xmlElmt1 = xmlDoc.CreateElement("Precision")
                xmlElmt1.InnerText = oRow.Item("précision")
                record.AppendChild(xmlElmt1)
                xmlElmt1 = xmlDoc.CreateElement("Origine_Deg")
                xmlElmt1.InnerText = oRow.Item("origine")
                record.AppendChild(xmlElmt1)
                xmlElmt1 = xmlDoc.CreateElement("Hauteur")
                xmlElmt1.InnerText = oRow.Item("hauteur")
                record.AppendChild(xmlElmt1)
                xmlElmt1 = xmlDoc.CreateElement("Statut")
                xmlElmt1.InnerText = oRow.Item("Statut")
                record.AppendChild(xmlElmt1)
                xmlElmt1 = xmlDoc.CreateElement("Observations")
                xmlElmt1.InnerText = oRow.Item("Observations")
                record.AppendChild(xmlElmt1)
                xmlElmt1 = xmlDoc.CreateElement("Date")
                If oRow.Item("Date") Is DBNull.Value Then
                    ' A row with no date gets today's date in the current culture's short format,
                    ' so a draft saved and reloaded takes that date permanently.
                    xmlElmt1.InnerText = Now.ToShortDateString
                Else
                    ' CDate and ToShortDateString both use the current culture, and the loader
                    ' accepts the text only if IsDate parses it under the same culture.
                    xmlElmt1.InnerText = CDate(oRow.Item("Date")).ToShortDateString
                End If
                record.AppendChild(xmlElmt1)
                xmlElmt1 = xmlDoc.CreateElement("mes123")
                xmlElmt1.InnerText = oRow.Item("mes123")
                record.AppendChild(xmlElmt1)
                xmlElmt1 = xmlDoc.CreateElement("udPos")
                xmlElmt1.InnerText = oRow.Item("udpos")
                record.AppendChild(xmlElmt1)
                xmlElmt1 = xmlDoc.CreateElement("OrdrePieceEtMesure")
                xmlElmt1.InnerText = oRow.Item("OrdrePieceEtMesure")
                record.AppendChild(xmlElmt1)
                xmlElmt1 = xmlDoc.CreateElement("OrdrePiece")
                xmlElmt1.InnerText = oRow.Item("OrdrePiece")
                record.AppendChild(xmlElmt1)
                xmlElmt1 = xmlDoc.CreateElement("NomUd")
                xmlElmt1.InnerText = oRow.Item("nomUd")
                record.AppendChild(xmlElmt1)
                xmlElmt1 = xmlDoc.CreateElement("NomUdComplet")
                xmlElmt1.InnerText = oRow.Item("nomUdComplet")
                record.AppendChild(xmlElmt1)

                ' Each record is attached to Mesures only after all of its child elements have
                ' been added.
                Mesures.AppendChild(record)
            Next

            ' The file name is a resource prefix, then the form's XML name, an optional "_DT_"
            ' suffix, and ".xml".
            Dim nomSupp As String = ""
            Dim extSupp As String = ".xml"

            ' Example: XML name "Site12" with suffix "14:30" gives the id158 text followed by
            ' "Site12_DT_14-30.xml".
            If suffixeNomFichier <> "" Then
                ' si un suffixe de nom de fichier est fourni, on l'utilise pour nommer le fichier
                ' on "neutralise" suffixeNomFichier s'il contient des ':'
                suffixeNomFichier = "_DT_" + suffixeNomFichier
                ' The colon replacement turns a time such as "14:30" into "14-30", since Windows
                ' file names cannot contain ':'. On reload the id158 prefix is stripped and
                ' everything from "_DT_" onward is cut off.
                nomSupp = Resources.GetString("id158").ToString + NewFrmUd.nomFichierXML.Text + suffixeNomFichier.Replace(":", "-") + extSupp
            Else
                ' Without a suffix the id159 prefix is used. The loader strips either prefix, and
                ' without "_DT_" it drops the last four characters, which here are ".xml".
                nomSupp = Resources.GetString("id159").ToString + NewFrmUd.nomFichierXML.Text + extSupp
            End If

            ' on lui donnera comme nom le n° d'UD
            xmlDoc.Save(ChemEnrMesDt + "\" + nomSupp)

            ' The loader decrypts file contents whenever XmlDirect is off, so the same XmlDirect
            ' setting must be in force when saving and when loading a draft.
            If Not XmlDirect Then
                crypteFichier(ChemEnrMesDt + "\" + nomSupp, ".dra", False, True)
            End If

            ' on prévient l'utilisateur du succès de la manipulation...
            If msgAlert Then MessageBox.Show(Resources.GetString("id091").ToString + " : " + ChemEnrMesDt + "\" + nomSupp.Replace(".xml", ""), NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception
            ' The error box shows the message and the stack trace. Execution then continues to
            ' restore the cursor and clear the status text.
            MessageBox.Show(ex.Message + ":" + ex.StackTrace, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' The view is released explicitly. The table it wraps is untouched.
        dvMesDtTrieEnregistrement = Nothing

        ' The UI thread sleeps 200 ms before the cursor and status are reset, so the wait cursor
        ' stays visible briefly after even a very fast save.
        Thread.Sleep(200)
        Cursor.Current = Cursors.Default
        accueil.statusText.Text = ""
    End Sub

    ''' <summary>
    ''' procédure qui enregistre sous la forme d'un fichier brut des informations qui seront utiles plus tard
    ''' pour recharger un brouillon de DT...
    ''' </summary>
    Public Sub EnregistreEnBrouillon(Optional ByVal msgAlert As Boolean = False)
        ' Status text and wait cursor are reset after the Try, whatever the result.
        accueil.statusText.Text = Resources.GetString("id100").ToString
        Cursor.Current = Cursors.WaitCursor

        Try
            ' on essaie de convertir le fichier de mesures si c'est possible...
            If Echange_FENX.creeLeDossierFenxEtExporte(True) And Not ModeDebug Then crypteFichier(ChemDossiers + "\" + RemoveAccents(NewFrmUd.nomFichierXML.Text), ".dra", True, True)

            ' An empty suffix gives the id159-prefixed file name. The empty Catch below swallows
            ' any exception from the export, so the caller never learns that it failed.
            EnregistreMesuresDtEnBrouillon(msgAlert, "") ' sauvegarde des mesures aussi!!!
        Catch ex As Exception

        End Try

        Cursor.Current = Cursors.Default
        accueil.statusText.Text = ""

    End Sub

    ''' <summary>
    ''' Builds a fresh table of 26 String columns. The save and load code spells some names with
    ''' different case, such as "Localisation" against "localisation", but DataColumnCollection
    ''' falls back to a case-insensitive match, so both spellings reach the same column.
    ''' </summary>
    Public Function nouvelleTableMesuresDt() As System.Data.DataTable
        nouvelleTableMesuresDt = New System.Data.DataTable
        With nouvelleTableMesuresDt
            .Columns.Add("num", GetType(String), "")
            .Columns.Add("numMes", GetType(String), "")
            .Columns.Add("zone", GetType(String), "")
            .Columns.Add("Localisation", GetType(String), "")
            .Columns.Add("élément", GetType(String), "")
            .Columns.Add("substrat", GetType(String), "")
            .Columns.Add("Revêtement", GetType(String), "")
            .Columns.Add("Etat", GetType(String), "")
            .Columns.Add("dégradation", GetType(String), "")
            .Columns.Add("pctDeg", GetType(String), "")
            .Columns.Add("resultat", GetType(String), "")
            .Columns.Add("Teneur", GetType(String), "")
            .Columns.Add("Origine", GetType(String), "")
            .Columns.Add("Précision", GetType(String), "")
            .Columns.Add("Hauteur", GetType(String), "")
            .Columns.Add("Observations", GetType(String), "")
            .Columns.Add("Date", GetType(String), "")
            .Columns.Add("niveau", GetType(String), "")
            .Columns.Add("numUd", GetType(String), "")
            .Columns.Add("Statut", GetType(String), "")
            .Columns.Add("nomUdComplet", GetType(String), "")
            .Columns.Add("nomUd", GetType(String), "")
            .Columns.Add("Mes123", GetType(String), "")
            .Columns.Add("Udpos", GetType(String), "")
            .Columns.Add("OrdrePieceEtMesure", GetType(String), "")
            .Columns.Add("OrdrePiece", GetType(String), "")
        End With
    End Function

    ''' <summary>
    ''' procédure qui utilise en fait la procédure précédente pour recharger un brouillon dans la table de mesures DT
    ''' </summary>
    Public Sub ChargeUnBrouillonDeMesuresDt(Optional ByVal nomFichierMesures As String = "")


        ' Loading is refused with message id084 unless LancementAvecDisto is set.
        If Not LancementAvecDisto Then
            MessageBox.Show(Resources.GetString("id084").ToString, NomApp, MessageBoxButtons.OK)

            Exit Sub
        End If

        Dim nomFichier As String = ""
        ' This is always True after the check above. It overwrites the shared ChemDossiers with
        ' ChemFichierExcel, which changes the folder that other code in the module uses afterward.
        If LancementAvecDisto Then
            ChemDossiers = ChemFichierExcel
            nomFichier = nomFichierMesures
        End If

        ' With no file name passed in, the user picks one. Otherwise the given path is used
        ' without asking.
        If nomFichier = "" Then

            Dim openFileDialog1 As New OpenFileDialog()
            With openFileDialog1
                .Title = Resources.GetString("id101").ToString
                ' si l'export se fait sous forme de fichiers XML directement, des fichiers ".xml"
                If XmlDirect Then
                    ' The filter follows XmlDirect, so the user is offered the same kind of file
                    ' the save step produced.
                    .Filter = Resources.GetString("id015").ToString
                Else
                    ' si l'export se fait sous forme de fichiers cryptés, des fichiers ".dra"
                    .Filter = Resources.GetString("id103").ToString
                End If
                .FilterIndex = 1
                ' The dialog opens in ChemDossiers, which was just set to ChemFichierExcel.
                .InitialDirectory = ChemDossiers
                ' chemin de départ par défaut...

                .ShowDialog()

            End With

            ' The ShowDialog result is not checked. An empty FileName, as left by Cancel, is the
            ' only test, and the method exits before the table is cleared.
            If openFileDialog1.FileName = "" Then
                Exit Sub
            End If
            nomFichier = openFileDialog1.FileName
        End If

        ' on s'assure bien de pouvoir loader les mesures... dans ud...
        creeFormUds() ' 'on charge le formulaire d'UDs s'il n'est pas déjà chargé
        ' on efface le tableau au cas ou il y aurait déjà des données dedans...
        Try

            ' The grid is bound to tableMesuresDt, so the table itself is emptied.
            If NewFrmUd.dgvMesuresDT.RowCount > 0 Then tableMesuresDt.Rows.Clear()
        Catch ex As Exception

        End Try

        ' From here on the table has already been emptied, so any later exit leaves the grid with
        ' no rows.
        accueil.statusText.Text = Resources.GetString("id104").ToString

        ' The whole file is read as text outside any Try, so a read error, or a decryption error
        ' on the next steps, propagates to the caller.
        Dim fichier As String = My.Computer.FileSystem.ReadAllText(nomFichier)


        ' The Outils instance is needed only for AES_Decrypt when XmlDirect is off.
        Dim ot As New Outils
        ' on décrypte le contenu du fichier...
        If Not XmlDirect Then fichier = ot.AES_Decrypt(fichier, "FILE_ENCRYPTION_KEY")

        ' If the text is not well-formed XML, an error is shown and the method exits with the
        ' table already cleared.
        Dim xmlDoc2 As New XmlDocument()
        Try
            ' on charge le fichier dans l'objet xmlDoc2
            xmlDoc2.LoadXml(fichier)
        Catch ex As Exception
            MessageBox.Show(ex.Message, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ot = Nothing
            Exit Sub
        End Try

        ' The form's XML name is rebuilt from the file name. First the id159 or id158 prefix is
        ' removed, then everything from "_DT_" on, or else the last four characters, which are
        ' ".xml" or ".dra". Example: the id159 prefix followed by "Site12.dra" gives "Site12".
        nomFichier = My.Computer.FileSystem.GetName(nomFichier)
        ' Both prefix checks run in turn, so a name starting with either resource text loses that
        ' prefix.
        If nomFichier.StartsWith(Resources.GetString("id159").ToString) Then nomFichier = nomFichier.Substring(Len(Resources.GetString("id159").ToString))
        If nomFichier.StartsWith(Resources.GetString("id158").ToString) Then nomFichier = nomFichier.Substring(Len(Resources.GetString("id158").ToString))
        ' _DT_ dans le nom... on le supprime
        If nomFichier.Contains("_DT_") Then nomFichier = nomFichier.Substring(0, nomFichier.IndexOf("_DT_")) Else nomFichier = nomFichier.Substring(0, nomFichier.Length - 4)

        ' on met le nom XML...
        NewFrmUd.nomFichierXML.Text = nomFichier

        ' MesuresAvecDisto is set before any row is added, so code reading it treats the loaded
        ' measurements like measurements taken with the device.
        MesuresAvecDisto = True ' dans le cas où les mesures sont en chargement, il faut que l'UD attribuée le soit aussi
        ' on stocke les mêmes info que dans un fichier normal
        NewFrmUd.TabControl2.SelectedTab = NewFrmUd.TabControl2.TabPages(1)

        ' This is the fallback for an empty OrdrePiece. It is incremented after every child
        ' element of every record, not once per record. With the 25 elements the save writes,
        ' OrdrePiece is the 23rd child: the first record's fallback would be "023", the second's
        ' "048".
        Dim NumMesAuCasOu As Integer = 1

        Dim num As String
        Dim numMes As String
        Dim cherchePct As String
        Dim localisation As String
        Dim niveau As String
        Dim numUD As String
        Dim zonePiece As String
        Dim element As String
        Dim substrat As String
        Dim revetement As String
        Dim Etat As String
        Dim degradation As String
        Dim teneur As String
        Dim Precision As String
        Dim origine As String
        Dim hauteur As String
        Dim Statut As String
        Dim observations As String
        Dim dateDeMesure As String
        Dim mes123 As String
        Dim udpos As String
        Dim nomUd As String
        Dim nomUdComplet As String
        Dim nomOrdreDeMesure As String = ""
        Dim OrdrePiece As String = ""

        ' Counts Mesure elements from 1. It stands in for NumMes when that element is empty or
        ' missing.
        Dim compteur As Integer = 0

        Try
            ' The "//" path finds a Fenx element at any depth. If no Fenx/Mesures exists, a
            ' message is shown and the table stays empty.
            Dim node As XmlNode = xmlDoc2.SelectSingleNode("//Fenx/Mesures")
            If node Is Nothing Then
                MessageBox.Show("le fichier " + nomFichier + " n'est pas un fichier 'brouillon' valide", NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                For Each chaqueNoeud As XmlNode In node.ChildNodes
                    Dim DataRow As DataRow
                    ' Every field is reset for each record, so a missing element yields an empty
                    ' column instead of the previous record's value.
                    num = ""
                    numMes = ""
                    numUD = ""
                    cherchePct = ""
                    localisation = ""
                    niveau = ""
                    zonePiece = ""
                    element = ""
                    substrat = ""
                    revetement = ""
                    Etat = ""
                    degradation = ""
                    teneur = ""
                    Precision = ""
                    origine = ""
                    hauteur = ""
                    Statut = ""
                    observations = ""
                    dateDeMesure = ""
                    mes123 = ""
                    udpos = ""
                    nomUd = ""
                    nomUdComplet = ""
                    nomOrdreDeMesure = ""
                    OrdrePiece = ""

                    compteur += 1

                    ' Child elements are matched by exact, case-sensitive name. Unknown names are
                    ' ignored, and a file lacking some elements still loads with those columns
                    ' empty.
                    For Each affinageNoeud As XmlNode In chaqueNoeud.ChildNodes
                        If affinageNoeud.Name = "Local" Then
                            localisation = affinageNoeud.InnerText
                        ElseIf affinageNoeud.Name = "Num" Then
                            num = affinageNoeud.InnerText
                        ElseIf affinageNoeud.Name = "NumMes" Then
                            numMes = affinageNoeud.InnerText
                        ElseIf affinageNoeud.Name = "NumUd" Then
                            numUD = affinageNoeud.InnerText
                        ElseIf affinageNoeud.Name = "Local" Then
                            localisation = affinageNoeud.InnerText
                        ElseIf affinageNoeud.Name = "Niveau" Then
                            niveau = affinageNoeud.InnerText
                        ElseIf affinageNoeud.Name = "Zone" Then
                            zonePiece = affinageNoeud.InnerText

                        ElseIf affinageNoeud.Name = "Element" Then
                            element = affinageNoeud.InnerText
                        ElseIf affinageNoeud.Name = "Substrat" Then
                            substrat = affinageNoeud.InnerText
                        ElseIf affinageNoeud.Name = "Revetement" Then
                            revetement = affinageNoeud.InnerText
                        ElseIf affinageNoeud.Name = "Etat" Then
                            Etat = affinageNoeud.InnerText
                        ElseIf affinageNoeud.Name = "Degradation" Then
                            degradation = affinageNoeud.InnerText
                        ElseIf affinageNoeud.Name = "Pct_Degradation" Then
                            cherchePct = affinageNoeud.InnerText
                        ElseIf affinageNoeud.Name = "Concentration" Then
                            teneur = affinageNoeud.InnerText
                        ElseIf affinageNoeud.Name = "Precision" Then
                            Precision = affinageNoeud.InnerText
                        ElseIf affinageNoeud.Name = "Origine_Deg" Then
                            origine = affinageNoeud.InnerText
                        ElseIf affinageNoeud.Name = "Hauteur" Then
                            hauteur = affinageNoeud.InnerText
                        ElseIf affinageNoeud.Name = "Statut" Then
                            Statut = affinageNoeud.InnerText
                        ElseIf affinageNoeud.Name = "Observations" Then
                            observations = affinageNoeud.InnerText
                        ElseIf affinageNoeud.Name = "mes123" Then
                            mes123 = affinageNoeud.InnerText
                        ElseIf affinageNoeud.Name = "udPos" Then
                            udpos = affinageNoeud.InnerText
                        ElseIf affinageNoeud.Name = "OrdrePieceEtMesure" Then
                            nomOrdreDeMesure = affinageNoeud.InnerText
                        ElseIf affinageNoeud.Name = "NomUdComplet" Then
                            nomUdComplet = affinageNoeud.InnerText
                        ElseIf affinageNoeud.Name = "NomUd" Then
                            nomUd = affinageNoeud.InnerText
                        ElseIf affinageNoeud.Name = "OrdrePiece" Then
                            If affinageNoeud.InnerText = "" Then
                                ' An empty OrdrePiece takes the running fallback counter, padded
                                ' to three digits.
                                OrdrePiece = NumMesAuCasOu.ToString("000")
                            Else
                                ' Numeric text is padded to three digits: "7" gives "007".
                                ' Non-numeric text makes CInt throw into the outer Catch, which
                                ' stops loading at that record but keeps the rows already added.
                                OrdrePiece = CInt(affinageNoeud.InnerText).ToString("000")
                            End If

                        ElseIf affinageNoeud.Name = "Date" Then
                            ' A date is kept only if IsDate accepts it under the current culture.
                            ' Otherwise the column stays empty instead of failing the load.
                            If IsDate(affinageNoeud.InnerText) Then dateDeMesure = CDate(affinageNoeud.InnerText).ToShortDateString
                        End If
                        NumMesAuCasOu += 1
                    Next
                    ' The row is created only after all child elements of the record have been
                    ' read.
                    DataRow = tableMesuresDt.NewRow
                    DataRow("num") = num
                    ' IIf returns an Object, so a missing NumMes stores the record counter: the
                    ' third Mesure without NumMes gets "3".
                    DataRow("numMes") = IIf(numMes = "", compteur, numMes)
                    ' NumUd is padded to four digits: "12" gives "0012". An empty or non-numeric
                    ' NumUd makes CInt throw, which ends the load in the outer Catch with earlier
                    ' rows kept.
                    DataRow("numUd") = CInt(numUD).ToString("0000")
                    DataRow("Localisation") = localisation ' plutôt que zone
                    DataRow("niveau") = niveau
                    DataRow("zone") = zonePiece
                    DataRow("élément") = element
                    DataRow("substrat") = substrat
                    DataRow("Revêtement") = revetement
                    DataRow("Teneur") = teneur
                    DataRow("Etat") = Etat
                    DataRow("dégradation") = degradation
                    DataRow("pctDeg") = cherchePct
                    DataRow("Précision") = Precision
                    DataRow("Origine") = origine
                    DataRow("Hauteur") = hauteur
                    DataRow("Statut") = Statut
                    DataRow("Observations") = observations
                    DataRow("Date") = dateDeMesure
                    DataRow("Mes123") = mes123
                    DataRow("UdPos") = udpos
                    DataRow("OrdrePieceEtMesure") = nomOrdreDeMesure
                    DataRow("OrdrePiece") = OrdrePiece
                    DataRow("nomUdComplet") = nomUdComplet
                    DataRow("nomUd") = nomUd
                    ' Rows are appended in file order. Since the save wrote them sorted on
                    ' OrdrePieceEtMesure, the reloaded table follows that order.
                    tableMesuresDt.Rows.Add(DataRow)
                Next
                ' The grid is rebound to the table's default view, which now holds the loaded
                ' rows.
                dvMesuresDT = tableMesuresDt.DefaultView
                NewFrmUd.dgvMesuresDT.DataSource = dvMesuresDT

            End If

        Catch ex As Exception
            ' Unlike the other message boxes here, this one has no title or icon and shows the
            ' stack trace.
            MessageBox.Show(ex.Message + "; " + ex.StackTrace)
        End Try

        accueil.statusText.Text = ""

        ' This runs even when the load failed and shows the count of visible grid rows followed by
        ' the id022 text.
        NewFrmUd.nbUds.Text = NewFrmUd.dgvMesuresDT.Rows.GetRowCount(DataGridViewElementStates.Visible).ToString + " " + Resources.GetString("id022").ToString
        ' The Outils instance is released on the normal path. The parse-error exit above releases
        ' it too.
        ot = Nothing

    End Sub

End Module
