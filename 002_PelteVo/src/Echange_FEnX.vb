' Moves measurement data and update files between this application and a connected analyser
' through the dossierUDs2023.fonctions and MesuresFEnX.fonctions classes, and fills the forms that
' display that data. Most operations follow the same order: create a fonctions object with
' MdpAcces, call connexion and treat a nonzero code as failure, do the work, and often call
' Deconnexion. InfoModeleFenx reads the device's info.txt into the shared connectedAnalyseur,
' whose modele and versions steer value correction in lectureLastMesureFenx, the v1/v2 switch in
' verificationFenx1ouFenx2 and the patch routines. Imports pull measure folders and dust files
' into local folders, then encrypt or list them. The patch routines upload files with
' TransfertFichier, edit the device's XML configuration through a local Temp folder and upload a
' marker file last, so the verifMaj*OkSurFenx checks can tell a patch is done.
Imports System.IO
Imports System.Xml
Imports System.Globalization
Imports System.Net.NetworkInformation


Module Echange_FENX

    ''' <summary>
    ''' Access key passed to each dossierUDs2023.fonctions instance this module creates; every
    ''' operation builds its own instance with it rather than sharing one.
    ''' </summary>
    Public MdpAcces As String = "<ACCESS_PASSWORD>"

    ''' <summary>
    ''' Backing table for the dust grid. listDustFileOnFenx rebuilds it on a full load and only
    ''' clears its rows on a refresh, so a refresh expects a full load to have run first; until then
    ''' it is Nothing.
    ''' </summary>
    Dim tableDust As DataTable


    ''' <summary>
    ''' Returns the newest reading from the analyser as formatted strings. The shared dossierFenx
    ''' handle is created and connected only when it is Nothing, then reused by later calls. If
    ''' connexion returns -1 or -2, the handle is cleared and the result comes back with erreur set.
    ''' Any exception while reading or formatting yields a fresh mesureDuFenx whose fields keep
    ''' their default values.
    ''' </summary>
    Function lectureLastMesureFenx() As Module1.mesureDuFenx
        'Démarre la connexion avec la dllUDs et récupère les infos du Fenx
        Dim retVal As New Module1.mesureDuFenx
        Dim retour As Integer
        Dim UneMesure As MesuresFEnX.fonctions.mesure


        If dossierFenx Is Nothing Then
            Try
                accueil.statusText.Text = "Tentative d'accès aux données du " & Module1.CurrentAnalyseur.ToString & " ..."

                dossierFenx = New MesuresFEnX.fonctions
                Try
                    retour = dossierFenx.connexion()
                    ' Only -1 and -2 count as failures here; any other code carries on with this
                    ' handle.
                    If retour = -1 Or retour = -2 Then
                        'La connexion a échoué
                        MessageBox.Show("Impossible d'établir la connexion avec le " & Module1.CurrentAnalyseur.ToString, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        accueil.statusText.Text = ""
                        ' Clearing the shared handle makes the next call attempt a fresh
                        ' connection instead of reusing a failed one.
                        dossierFenx = Nothing
                        retVal.erreur = True
                        Cursor.Current = Cursors.Default
                        Return retVal
                    End If

                Catch ex As Exception

                End Try
            Catch ex As Exception

            End Try
        End If

        ' A delta of -1 means the correction is not yet known. Only then is a second connection
        ' opened with dossierUDs2023 so that InfoModeleFenx can read info.txt. That call also
        ' refreshes connectedAnalyseur. When info.txt is read or found missing, the delta becomes
        ' 0 or 0.05, so later calls skip this lookup.
        If Module1.valDeltaCorrectif = -1 Then
            Dim dosFenxV2 As New dossierUDs2023.fonctions(MdpAcces)
            retour = dosFenxV2.connexion(Module1.disableAutoFenxDetection)
            Module1.connectedAnalyseur = InfoModeleFenx(dosFenxV2, chemTemp)
            Module1.valDeltaCorrectif = Module1.connectedAnalyseur.valeurDeltaCorrectif
        End If


        ' The read goes through dossierFenx even if the block above could not connect. A Nothing
        ' handle raises here and the Catch below turns it into an empty result.
        Try
            'Une fois connecté, récupère la dernière mesure
            UneMesure = dossierFenx.derniereMesure

            'Repetition pour avoir le résultat raisonnable
            If UneMesure.concentration = 0 AndAlso UneMesure.sigma = 0 AndAlso Year(UneMesure.date) < 1970 Then
                ' Reached when the reading has zero concentration, zero sigma and a year before
                ' 1970, which the code treats as no measurement. The shared handle is reconnected,
                ' or dropped on failure, so the next call starts fresh. This call still formats
                ' the reading it already holds.
                If Not dossierFenx Is Nothing Then
                    accueil.statusText.Text = String.Format(Module1.Resources.GetString("id195").ToString, Module1.CurrentAnalyseur.ToString)
                    retour = dossierFenx.connexion()
                    If retour = -1 Or retour = -2 Then
                        'La connexion a échoué
                        MessageBox.Show(String.Format(Module1.Resources.GetString("id194").ToString, Module1.CurrentAnalyseur.ToString), NomApp, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        dossierFenx = Nothing
                    End If
                    accueil.statusText.Text = ""
                Else
                    MessageBox.Show(String.Format(Module1.Resources.GetString("id194").ToString, Module1.CurrentAnalyseur.ToString), NomApp, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    dossierFenx = Nothing
                End If
            End If

            accueil.statusText.Text = ""


            ' Correction applies only when connectedAnalyseur reports typeAnalyseur.FEnX and the
            ' delta is nonzero. For example, with a delta of 0.05 the concentration and sigma are
            ' each passed through valTruncated with step 0.01 and then 0.05 is added. A delta of
            ' 0, or any other model, gives the raw values with two decimals.
            If connectedAnalyseur.modele = typeAnalyseur.FEnX.ToString Then
                If Module1.valDeltaCorrectif = 0 Then
                    retVal.teneur = UneMesure.concentration.ToString("f2")
                    retVal.sigma = UneMesure.sigma.ToString("f2")
                Else
                    retVal.teneur = (valTruncated(UneMesure.concentration, 0.01)) + valDeltaCorrectif
                    retVal.sigma = (valTruncated(UneMesure.sigma, 0.01)) + valDeltaCorrectif
                End If

                ' Dates use the short date pattern of CurrentCultureInfo in both branches.
                retVal.date = UneMesure.date.ToString("d", CurrentCultureInfo)

            Else
                retVal.teneur = UneMesure.concentration.ToString("f2")
                retVal.sigma = UneMesure.sigma.ToString("f2")
                retVal.date = UneMesure.date.ToString("d", CurrentCultureInfo)
            End If


        Catch ex As Exception
            ' A failure anywhere in the read or formatting replaces the partly filled result, so
            ' callers never see a mix of new and default fields.
            retVal = New Module1.mesureDuFenx
        Finally
            Cursor.Current = Cursors.Default
            UneMesure = Nothing
        End Try
        Return retVal

    End Function

    ''' <summary>
    ''' Returns 1 when the given device path exists, 0 when it does not, and -1 when a connection
    ''' was needed and connexion returned nonzero. It connects only if clsDll is not already
    ''' connected, and on success it leaves the connection open for the caller. Only the failure
    ''' path calls Deconnexion.
    ''' </summary>
    Function TestFichierExist(ByVal NomFichierSurFenx As String, clsDll As dossierUDs2023.fonctions) As Integer


        'Teste s'il y a déjà une connexion avec le Fenx
        Dim resultat As Integer = 0
        If Not clsDll.isConnected Then
            resultat = clsDll.connexion(Module1.disableAutoFenxDetection)
        End If

        ' resultat stays 0 when the connection was already open, so this branch runs only after a
        ' failed connect attempt.
        If resultat <> 0 Then
            'Les bases ne sont pas initialisées
            resultat = clsDll.Deconnexion
            Return -1
        End If

        If clsDll.ExistFileSurFenx(NomFichierSurFenx) Then
            Return 1
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Uploads fichierSource from the local folder chemSource into ChemDestFenx, using the host
    ''' stored under the ssh key of the configuration section. The result is False only when an
    ''' exception is thrown. Nonzero codes from Rename_File and exportFile are written to the log
    ''' but do not change the result, so callers that chain transfers keep going after a device-side
    ''' error code.
    ''' </summary>
    Public Function TransfertFichier(clsDLL As dossierUDs2023.fonctions, ByVal fichierSource As String, ByVal chemSource As String, ByVal ChemDestFenx As String, Optional ByVal fileToRenameToBak As String = "") As Boolean
        Dim erreur As Integer = 0
        Dim retVal As Boolean = True

        Dim IpFenx As String = Module1.IniFile.GetCle(FichiniPelteVo, "configuration", "ssh", "", "")
        Cursor.Current = Cursors.WaitCursor
        accueil.statusText.Text = "Transfert de " & fichierSource
        ' Refresh repaints the status text before the blocking transfer begins.
        accueil.Refresh()

        Try
            If fileToRenameToBak <> "" Then
                ' With a backup name the device copy is renamed aside before the upload, and the
                ' upload then takes its name. Example: with fichierSource lib.so.2, backup name
                ' lib.so.1 and destination /usr/lib/, the file /usr/lib/lib.so.1 becomes
                ' lib.so.1.bak, lib.so.2 is uploaded, and /usr/lib/lib.so.2 is renamed to
                ' /usr/lib/lib.so.1. Paths are built by plain concatenation, so ChemDestFenx must
                ' end with a slash.
                erreur = clsDLL.Rename_File(ChemDestFenx & fileToRenameToBak, ChemDestFenx & fileToRenameToBak & ".bak")
                logTxt.ecrit_log(VersionApp() & vbTab & ": retval=" & erreur & " :  Renomme " & ChemDestFenx & fileToRenameToBak & " en " & fileToRenameToBak & ".bak", False)
                erreur = clsDLL.exportFile(fichierSource, chemSource, ChemDestFenx, "", IpFenx, "", False)
                logTxt.ecrit_log(VersionApp() & vbTab & ": retval=" & erreur & " :  Export " & fichierSource & " vers " & ChemDestFenx, False)
                erreur = clsDLL.Rename_File(ChemDestFenx & fichierSource, ChemDestFenx & fileToRenameToBak)
                logTxt.ecrit_log(VersionApp() & vbTab & ": retval=" & erreur & " :  Renomme " & ChemDestFenx & fichierSource & " en " & fileToRenameToBak, False)
            Else
                erreur = clsDLL.exportFile(fichierSource, chemSource, ChemDestFenx, "", IpFenx, "", False)
                logTxt.ecrit_log(VersionApp() & vbTab & ": retval=" & erreur & " :  Export " & fichierSource & " vers " & ChemDestFenx, False)
            End If

        Catch ex As Exception
            Cursor.Current = Cursors.Default
            MessageBox.Show("Erreur de transfert du fichier " & fichierSource, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Hand)
            logTxt.ecrit_log(VersionApp() & vbTab & " : Erreur de transfert du fichier " & fichierSource & ":" & ex.Message, True)
            retVal = False
        End Try

        Cursor.Current = Cursors.Default
        Return retVal

    End Function

    ''' <summary>
    ''' Rebuilds frmListeDossiersMesures.lvDossiers from the measure folder files stored in
    ''' ChemDossiers. With XmlDirect the .xml files are read as they are. Otherwise each .fex file
    ''' goes through DecrypteFichier to get a readable .xml copy, which is deleted again after its
    ''' row is added. Each file becomes one row: name, localisation, date, a fourth column and the
    ''' measurement count. The fourth column holds the measurement-type label for analyser-format
    ''' files and the Ud count for the older folder format.
    ''' </summary>
    Sub actualiseListeDossiersMesures()
        frmListeDossiersMesures.lvDossiers.Items.Clear()

        Dim clsEmul As New dossierUDs2023.fonctions(MdpAcces)

        Dim mask As String


        If XmlDirect Then
            mask = "*.xml"
        Else
            mask = "*.fex"
        End If
        Cursor.Current = Cursors.Default
        Dim list As Generic.List(Of String) = New List(Of String)
        Try
            Cursor.Current = Cursors.WaitCursor
            ' Only the top level of ChemDossiers is searched and only bare names are kept; full
            ' paths are rebuilt below with ChemDossiers and a backslash.
            For Each foundFile As String In My.Computer.FileSystem.GetFiles(ChemDossiers, FileIO.SearchOption.SearchTopLevelOnly, mask)
                list.Add(My.Computer.FileSystem.GetName(foundFile))
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, NomApp, MessageBoxButtons.OK)
            Cursor.Current = Cursors.Default
            Exit Sub
        End Try

        Cursor.Current = Cursors.Default


        ' An empty folder just clears the status text; the list view stays empty because it was
        ' cleared at the start.
        If list Is Nothing Then
            accueil.statusText.Text = ""
            Exit Sub
        End If
        If list.Count = 0 Then
            accueil.statusText.Text = ""
            Exit Sub
        End If
        Cursor.Current = Cursors.WaitCursor
        Dim x As XmlNode
        Dim nombreMesures As Integer
        Dim nombreUds As Integer
        Dim NomFichierFex As String
        Dim leFichier As XmlDocument = New XmlDocument
        Dim TypeMesures As typesMesures
        Dim leNoeudInfos As XmlNode

        If list.Count > 0 Then
            For i = 0 To list.Count - 1
                If XmlDirect = False Then
                    ' DecrypteFichier's return value is used as the name of the readable copy
                    ' inside ChemDossiers. That name, not the .fex name, is loaded below and later
                    ' deleted.
                    NomFichierFex = DecrypteFichier(ChemDossiers & "\" & list(i), ".xml")
                Else
                    NomFichierFex = list(i)
                End If

                nombreMesures = 0
                Dim nomLocalisation As String = ""
                Dim typeFichier As String = ""

                ' PelteVo.xml in the same folder is never listed.
                If NomFichierFex = "PelteVo.xml" Then
                    Continue For
                End If

                Try
                    leFichier.Load(ChemDossiers & "\" & NomFichierFex)

                    ' Files default to the older layout. Only a //Fenx/Informations node whose
                    ' typeMesures attribute holds one of the two exact labels switches the file to
                    ' an analyser format. A missing attribute throws inside the inner Try and
                    ' keeps the default.
                    TypeMesures = typesMesures.mesuresIndexeesOrigine

                    leNoeudInfos = leFichier.SelectSingleNode("//Fenx/Informations")
                    If Not leNoeudInfos Is Nothing Then
                        Try
                            If leNoeudInfos.Attributes("typeMesures").Value = "Mesures directes" Then
                                TypeMesures = typesMesures.mesuresDirectesFormatFEX
                                typeFichier = Module1.Resources.GetString("id023").ToString
                            ElseIf leNoeudInfos.Attributes("typeMesures").Value = "Mesures indexées" Then
                                TypeMesures = typesMesures.mesuresIndexeesFormatFEX
                                typeFichier = Module1.Resources.GetString("id154").ToString
                            End If
                        Catch ex As Exception

                        End Try
                    End If

                    If TypeMesures = typesMesures.mesuresDirectesFormatFEX Or TypeMesures = typesMesures.mesuresIndexeesFormatFEX Then
                        ' Then 'donc c'est un fichier issu d'un Fenx
                        leNoeudInfos = leFichier.SelectSingleNode("//Fenx/Informations")

                        If Not leNoeudInfos Is Nothing Then
                            Dim strDate As String = ""

                            ' Only Date and Localisation are kept; Nom is matched and ignored. If
                            ' Date is absent, strDate stays empty, both parses below throw, and
                            ' the outer Catch reports the file.
                            For Each x In leNoeudInfos.ChildNodes
                                Select Case x.Name
                                    Case "Date"
                                        strDate = x.InnerText
                                    Case "Nom"
                                    Case "Localisation"
                                        nomLocalisation = x.InnerText
                                End Select
                            Next

                            ' XPath count over the whole document returns a number that is stored
                            ' as an Integer; Mesure elements at any depth are counted.
                            nombreMesures = leFichier.CreateNavigator.Evaluate("count(//Mesure)")

                            nombreUds = 0
                            Dim lvitem As ListViewItem = frmListeDossiersMesures.lvDossiers.Items.Add(Path.GetFileNameWithoutExtension(NomFichierFex))
                            lvitem.SubItems.Add(nomLocalisation)
                            ' The French culture is tried first and the English one only when that
                            ' throws. The parsed date is then shown with the short pattern of
                            ' MyCultureInfoFrJaJP.
                            Try
                                MyDateTime = DateTime.Parse(strDate, MyCultureInfoFr)
                            Catch ex As Exception
                                MyDateTime = DateTime.Parse(strDate, MyCultureInfoEn)
                            End Try

                            lvitem.SubItems.Add(MyDateTime.ToString("d", MyCultureInfoFrJaJP))
                            lvitem.SubItems.Add(typeFichier)
                            lvitem.SubItems.Add(nombreMesures.ToString)

                            lvitem = Nothing
                        End If

                        ' Only the temporary decrypted copy is removed and the .fex file remains.
                        ' With XmlDirect the loaded file is the original and is kept.
                        If Not XmlDirect Then
                            FileIO.FileSystem.DeleteFile(ChemDossiers & "\" & NomFichierFex, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
                        End If
                    Else
                        ' Older-layout files keep their header under //Dossier/Informations and
                        ' also hold Ud elements, which are counted separately from Mesure
                        ' elements.
                        leNoeudInfos = leFichier.SelectSingleNode("//Dossier/Informations")
                        If Not leNoeudInfos Is Nothing Then
                            nomLocalisation = ""
                            Dim strDate As String = ""
                            For Each x In leNoeudInfos.ChildNodes
                                Select Case x.Name
                                    Case "Date"
                                        strDate = x.InnerText
                                    Case "Nom"
                                    Case "Localisation"
                                        nomLocalisation = x.InnerText
                                End Select
                            Next

                            Dim navi As XPath.XPathNavigator
                            navi = leFichier.CreateNavigator
                            nombreMesures = navi.Evaluate("count(//Mesure)")
                            nombreUds = navi.Evaluate("count(//Ud)")

                            Dim lvitem As ListViewItem = frmListeDossiersMesures.lvDossiers.Items.Add(Path.GetFileNameWithoutExtension(NomFichierFex))
                            lvitem.SubItems.Add(nomLocalisation)
                            Try
                                MyDateTime = DateTime.Parse(strDate, MyCultureInfoFr)
                            Catch ex As Exception
                                MyDateTime = DateTime.Parse(strDate, MyCultureInfoEn)
                            End Try

                            lvitem.SubItems.Add(MyDateTime.ToString("d", MyCultureInfoFrJaJP))
                            lvitem.SubItems.Add(nombreUds.ToString)
                            lvitem.SubItems.Add(nombreMesures.ToString)

                            lvitem = Nothing


                        End If

                        If Not XmlDirect Then
                            FileIO.FileSystem.DeleteFile(ChemDossiers & "\" & NomFichierFex, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
                        End If

                    End If
                Catch ex As Exception
                    ' A load or parse failure in one file is reported with its name, and the loop
                    ' moves on to the next file.
                    MessageBox.Show(String.Format(Module1.Resources.GetString("id113").ToString, NomFichierFex) & " : " & ex.Message, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Continue For
                End Try


            Next

        End If
        Cursor.Current = Cursors.Default
        list = Nothing

    End Sub

    ''' <summary>
    ''' Sends one echo request with a 1000 ms timeout and returns True only on IPStatus.Success.
    ''' Timeouts, unreachable hosts and any exception, such as a name that cannot be resolved, all
    ''' give False.
    ''' </summary>
    Public Function pingAdresseIP(ip As String) As Boolean
        Dim pingSender As New Ping()
        Try
            ' Envoyez la requête ping avec un délai d'attente de 1000 ms (1 seconde)
            Dim reply As PingReply = pingSender.Send(ip, 1000)

            ' Vérifiez le statut de la réponse
            If reply.Status = IPStatus.Success Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Builds a modeleFenx describing the connected device from /data/studiel/info.txt. It also
    ''' copies the connection type into the shared currentConnection used by the script runners
    ''' below. TestFichierExist picks the path. A result of 1 downloads and parses the file into
    ''' cheminInfosTxt. A result of 0 (file absent) assumes typeAnalyseur.FEnX with a 0.05 delta. A
    ''' result of -1 (connect failed) assumes the same model but leaves the delta unset.
    ''' </summary>
    Public Function InfoModeleFenx(cls As dossierUDs2023.fonctions, cheminInfosTxt As String) As modeleFenx

        Dim retVal As New modeleFenx

        retVal.modele = ""
        retVal.connexionType = cls.ConnexionType
        currentConnection = retVal.connexionType

        Dim retour As Integer = TestFichierExist("/data/studiel/info.txt", cls)
        If retour = 1 Then
            'Le fichier info.txt existe, on le charge
            Try
                Try
                    ' The stale copy under chemTemp is removed first; if it is missing, the
                    ' exception is ignored.
                    My.Computer.FileSystem.DeleteFile(chemTemp & "\info.txt")
                Catch ex As Exception

                End Try
                retour = cls.importFile("info.txt", cheminInfosTxt, "/data/studiel/", "", "", "", False, False)
                ' A failed download leaves modele empty and the delta unset, so comparisons
                ' against typeAnalyseur names elsewhere match neither model.
                If retour = 0 Then


                    retVal.versionController = ""
                    Dim lecture As New StreamReader(cheminInfosTxt & "\info.txt")
                    Dim uneLigne As String
                    ' Lines are tested in order. A model tag anywhere in the line, checked in
                    ' upper case, wins over the prefixed fields. A later line overwrites an
                    ' earlier value of the same field.
                    While lecture.EndOfStream = False
                        uneLigne = lecture.ReadLine
                        If uneLigne.ToUpper.Contains("FENXV1") Then
                            retVal.modele = typeAnalyseur.FEnX.ToString
                        ElseIf uneLigne.ToUpper.Contains("FENXV2") Then
                            retVal.modele = typeAnalyseur.FEnX2.ToString
                        ElseIf uneLigne.StartsWith("Controller version") Then
                            ' Example: for "Controller version", a tab and "v4.0.9", Substring(19)
                            ' skips the 18-character label plus one separator and gives "v4.0.9".
                            ' Removing "v" leaves "4.0.9". Any other v in the value is removed
                            ' too.
                            retVal.versionController = uneLigne.Substring("Controller version".Length + 1).Replace(vbTab, "").Replace("v", "")
                        ElseIf uneLigne.StartsWith("MSP server version") Then
                            retVal.versionMspServer = uneLigne.Substring("MSP server version".Length + 1).Replace(vbTab, "").Replace("v", "")
                        ElseIf uneLigne.StartsWith("MSP Firmware version") Then
                            ' The test uses a capital F but the length comes from the lower-case
                            ' spelling. Both are 20 characters, so the cut point is the same. Here
                            ' "v." is stripped instead of "v".
                            retVal.versionMspFirmware = uneLigne.Substring("MSP firmware version".Length + 1).Replace(vbTab, "").Replace("v.", "")
                        ElseIf uneLigne.StartsWith("Serial Number") Then
                            ' The serial number keeps every character except tabs; no v is
                            ' removed.
                            retVal.numSerie = uneLigne.Substring("Serial Number".Length + 1).Replace(vbTab, "")
                        ElseIf uneLigne.StartsWith("Cantor version") Then
                            retVal.versionCantor = uneLigne.Substring("Cantor version".Length + 1).Replace(vbTab, "").Replace("v", "")
                        End If

                    End While

                    lecture.Close()
                    lecture = Nothing

                    ' Only the controller version drives the delta. A True from versionCompare
                    ' with "4.0.6" as first argument selects 0, and False selects 0.05. An empty
                    ' versionController, when no such line exists, is still passed in.
                    If versionCompare("4.0.6", retVal.versionController) Then
                        retVal.valeurDeltaCorrectif = 0
                    Else
                        retVal.valeurDeltaCorrectif = 0.05
                    End If

                End If
            Catch ex As Exception
            End Try

        ElseIf retour = 0 Then
            'Selon la version on est FenxV1 ou V2 //transfert
            retVal.modele = typeAnalyseur.FEnX.ToString
            ' An absent info.txt is treated as typeAnalyseur.FEnX with the correction on, and the
            ' version fields show "---".
            retVal.valeurDeltaCorrectif = 0.05
            retVal.versionController = "---"
            retVal.versionMspServer = "---"
            retVal.versionMspFirmware = "---"
            retVal.versionCantor = "---"
            retVal.numSerie = ""
        Else
            ' On connection failure the same placeholders are used, but valeurDeltaCorrectif keeps
            ' whatever value a new modeleFenx starts with.
            retVal.modele = typeAnalyseur.FEnX.ToString
            retVal.versionController = "---"
            retVal.versionMspServer = "---"
            retVal.versionMspFirmware = "---"
            retVal.versionCantor = "---"
            retVal.numSerie = ""
        End If
        Return retVal
    End Function

    ''' <summary>
    ''' Fills frmMesuresPoussieres.dgvPoussieres with dust measurements, one row per file whose name
    ''' lacks "dustcount". An empty chemLocal means the device. It connects, lists
    ''' /data/studiel/dust/, downloads each file into ChemDust, reads it with lectureDustFile, and
    ''' deletes the local copy unless ModeDebug is set. A non-empty chemLocal reads files already in
    ''' that folder and never calls connexion, though Deconnexion still runs at the end.
    ''' </summary>
    Public Sub listDustFileOnFenx(actualisation As Boolean, chemLocal As String)
        Cursor.Current = Cursors.WaitCursor
        accueil.statusText.Text = Module1.Resources.GetString("id207").ToString

        Dim DLLUds As New dossierUDs2023.fonctions(MdpAcces)

        Dim codeErreur As Integer


        If chemLocal = "" Then
            Try
                codeErreur = DLLUds.connexion(Module1.disableAutoFenxDetection)
            Catch ex As Exception
                accueil.statusText.Text = ""
                Cursor.Current = Cursors.Default
                MessageBox.Show(ex.Message, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Error)
                DLLUds = Nothing
                Exit Sub
            End Try
            If codeErreur <> 0 Then
                Cursor.Current = Cursors.Default
                accueil.statusText.Text = ""
                MessageBox.Show(String.Format(Module1.Resources.GetString("id003").ToString, codeErreur), NomApp, MessageBoxButtons.OK, MessageBoxIcon.Error)
                DLLUds = Nothing
                Exit Sub
            End If
        End If

        ' actualisation=False rebuilds the table and adds the trash-icon column. True reuses the
        ' existing table after clearing its rows, and only then does the duplicate check below
        ' run.
        Dim redoAll As Boolean = Not actualisation
        Dim newRow As DataRow
        Dim mesure As dustResult
        Dim isAlreadyIn As Boolean

        If redoAll Then

            tableDust = New DataTable

            ' num and date are text columns, so the later sort on num is textual: descending order
            ' puts "9" before "10". Concentration and Sigma hold Double values.
            tableDust.Columns.Add("Delete", Type.GetType("System.String"))
            tableDust.Columns.Add("num", Type.GetType("System.String"))
            tableDust.Columns.Add("date", Type.GetType("System.String"))
            tableDust.Columns.Add("Concentration", Type.GetType("System.Double"))
            tableDust.Columns.Add("Sigma", Type.GetType("System.Double"))
            tableDust.Columns.Add("Commentaires", Type.GetType("System.String"))

            ' Créez la colonne d'images

            Dim imageColumn As New DataGridViewImageColumn()
            imageColumn.HeaderText = ""
            imageColumn.Name = "delete"
            imageColumn.Image = My.Resources.trash20
            imageColumn.ImageLayout = DataGridViewImageCellLayout.Normal
            imageColumn.DisplayIndex = 0
            imageColumn.Width = 30

            ' Ajoutez la colonne d'images au DataGridView
            frmMesuresPoussieres.dgvPoussieres.Columns.Add(imageColumn)
        Else
            tableDust.Rows.Clear()
        End If

        Dim fichiers As List(Of String)
        fichiers = Nothing

        If chemLocal = "" Then

            ' AccesDistant is passed through to ListFile along with the device folder. The local
            ' branch below passes False with a local folder path instead.
            fichiers = DLLUds.ListFile(AccesDistant, "", "/data/studiel/dust/")

            For i = 0 To fichiers.Count - 1
                accueil.statusText.Text = Module1.Resources.GetString("id206").ToString & " " & fichiers(i)

                ' Names containing "dustcount" are skipped in both branches.
                If Not fichiers(i).Contains("dustcount") Then
                    isAlreadyIn = False

                    If Not redoAll Then

                        For Each item As DataRow In tableDust.Rows
                            ' A row counts as present when its num equals the file name with
                            ' ".xml" removed; for example, "D42.xml" matches num "D42". Present
                            ' files are not downloaded again.
                            If item("num").ToString = fichiers(i).Replace(".xml", "") Then
                                isAlreadyIn = True
                                Exit For
                            End If
                        Next
                    End If

                    If Not isAlreadyIn Then
                        ' The file is saved into ChemDust under its own name, given as the fourth
                        ' argument. A nonzero code skips the file without any message.
                        codeErreur = DLLUds.importFile(fichiers(i), ChemDust, "/data/studiel/dust/", fichiers(i), "", "", False, False)
                        If codeErreur = 0 Then

                            mesure = lectureDustFile(ChemDust & "\" & fichiers(i))

                            newRow = tableDust.NewRow
                            newRow("num") = fichiers(i).Replace(".xml", "")
                            ' The columns were created as date, Concentration and Sigma. DataRow
                            ' lookups by name fall back to a case-insensitive match, so these
                            ' differently cased names reach the same columns.
                            newRow("Date") = mesure.dateMesures
                            newRow("concentration") = mesure.concentration
                            newRow("sigma") = mesure.sigma
                            newRow("Commentaires") = ""
                            tableDust.Rows.Add(newRow)
                            If ModeDebug = False Then
                                My.Computer.FileSystem.DeleteFile(ChemDust & "\" & fichiers(i))
                            End If

                        End If ' gestion erreur import fichier mesure poussieres
                    End If
                End If
            Next
        Else
            fichiers = DLLUds.ListFile(False, chemLocal, "")

            For i = 0 To fichiers.Count - 1
                accueil.statusText.Text = Module1.Resources.GetString("id206").ToString & " " & fichiers(i)
                If Not fichiers(i).Contains("dustcount") Then
                    mesure = lectureDustFile(chemLocal & "\" & fichiers(i))

                    newRow = tableDust.NewRow
                    newRow("num") = fichiers(i).Replace(".xml", "")
                    newRow("Date") = mesure.dateMesures
                    newRow("concentration") = mesure.concentration
                    newRow("sigma") = mesure.sigma
                    newRow("Commentaires") = ""
                    tableDust.Rows.Add(newRow)
                End If

            Next
        End If
        ' The table is bound only after all rows are added. The sort then orders the rows by num
        ' as descending text.
        frmMesuresPoussieres.dgvPoussieres.DataSource = tableDust

        frmMesuresPoussieres.dgvPoussieres.Sort(frmMesuresPoussieres.dgvPoussieres.Columns("num"), System.ComponentModel.ListSortDirection.Descending)

        accueil.statusText.Text = ""

        DLLUds.Deconnexion()

        Cursor.Current = Cursors.Default
        DLLUds = Nothing
        fichiers = Nothing

    End Sub


    ''' <summary>
    ''' Imports user-chosen measure folder files into local storage and encrypts them. In device
    ''' mode (AccesDistant and not tempAccesLocal) it connects, downloads shock.xml and lists the
    ''' device's folders. In tempAccesLocal mode it reads a copied device file tree under
    ''' cheminLecture. Each selected file is downloaded or copied, tagged with the serial number and
    ''' model, and passed to crypteFichier, which reads from ChemDossiers. cheminLecture defaults to
    ''' ChemDossiers, which keeps the device-mode downloads where that step looks for them.
    ''' </summary>
    Public Sub importeFichiersMesuresDuFenx(Optional cheminLecture As String = "")
        ' Démarre la connexion avec la dllUDs et crypte, copie dans le dossier des rapports et dossiers
        Dim Retour As Integer
        Dim ReadShock As Integer

        accueil.statusText.Text = Module1.Resources.GetString("id017").ToString
        If cheminLecture = "" Then cheminLecture = ChemDossiers

        ' Background monitoring is stopped for the whole import; the early exits below restart it
        ' before returning.
        accueil.StopSurveillance()

        Dim DLLUds As New dossierUDs2023.fonctions(MdpAcces)


        If (AccesDistant And tempAccesLocal = False) Then
            Cursor.Current = Cursors.WaitCursor
            accueil.statusText.Text = Module1.Resources.GetString("id005").ToString

            accueil.StatusStrip1.Refresh()

            'Teste s'il y a déjà une connexion avec le Fenx
            Try
                Retour = DLLUds.connexion(Module1.disableAutoFenxDetection)
            Catch ex As Exception
                accueil.statusText.Text = ""
                Cursor.Current = Cursors.Default
                MessageBox.Show(ex.Message, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Error)
                DLLUds = Nothing
                accueil.StartSurveillance()
                Exit Sub
            End Try

            ' Any nonzero connexion code is shown to the user through the id003 message.
            If Retour <> 0 Then
                Cursor.Current = Cursors.Default
                accueil.statusText.Text = ""
                MessageBox.Show(String.Format(Module1.Resources.GetString("id003").ToString, Retour), NomApp, MessageBoxButtons.OK, MessageBoxIcon.Error)
                DLLUds = Nothing
                accueil.StartSurveillance()
                Exit Sub
            End If

            accueil.statusText.Text = ""
        End If


        Cursor.Current = Cursors.Default

        Dim FichiersEnRetour As List(Of String)

        accueil.statusText.Text = Module1.Resources.GetString("id114").ToString


        FichiersEnRetour = Nothing

        ReadShock = 0
        Retour = 0


        Try
            Cursor.Current = Cursors.WaitCursor


            If tempAccesLocal Then
                If cheminLecture.ToLower.Contains("studiel") Then
                    ' repbase keeps the path up to and including "studiel" (IndexOf plus 7
                    ' characters). Example: "E:\studiel\folders" gives "E:\studiel", and the first
                    ' file listed in "E:\studiel\shock" is read as the shock file.
                    Dim repbase As String = cheminLecture.Substring(0, cheminLecture.IndexOf("studiel") + 7)
                    FichiersEnRetour = DLLUds.ListFile(False, repbase & "\shock", "")
                    If FichiersEnRetour.Count > 0 Then lectureFichierShock(repbase & "\shock\" & FichiersEnRetour(0))
                    FichiersEnRetour.Clear()
                End If

                FichiersEnRetour = DLLUds.ListFile(False, cheminLecture, "")
            Else
                Cursor.Current = Cursors.WaitCursor
                ' shock.xml is downloaded beside the measure folders and read only when the
                ' download returns 0; a missing file is not treated as an error.
                ReadShock = DLLUds.importFile("shock.xml", cheminLecture, "/data/studiel/shock/", "", "", "", False, False)
                If ReadShock = 0 Then lectureFichierShock(cheminLecture & "\shock.xml")

                Cursor.Current = Cursors.Default
                FichiersEnRetour = DLLUds.ListFile(AccesDistant, cheminLecture, "")
            End If


        Catch ex As Exception
            accueil.statusText.Text = ""
            MessageBox.Show(ex.Message, NomApp, MessageBoxButtons.OK)
            DLLUds = Nothing

            Cursor.Current = Cursors.Default
            accueil.StartSurveillance()

            Exit Sub
        End Try


        Cursor.Current = Cursors.Default


        ' A Nothing or empty list ends with the same nothing-to-import message and restarts
        ' monitoring.
        If FichiersEnRetour Is Nothing Then
            accueil.statusText.Text = ""
            MessageBox.Show(Module1.Resources.GetString("id115").ToString, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
            DLLUds = Nothing
            accueil.StartSurveillance()

            Exit Sub
        End If

        If FichiersEnRetour.Count = 0 Then
            accueil.statusText.Text = ""
            MessageBox.Show(Module1.Resources.GetString("id115").ToString, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
            DLLUds = Nothing
            accueil.StartSurveillance()
            Exit Sub
        End If


        ' FilesToImport is reset before the checklist dialog and read after it closes. An empty
        ' list at that point ends the import without any change.
        FilesToImport = New ArrayList

        Dim nombreDossiers As Integer = FichiersEnRetour.Count

        listeDossierToImport.CheckedListBox1.Items.Clear()

        For n = 0 To nombreDossiers - 1
            listeDossierToImport.CheckedListBox1.Items.Add(FichiersEnRetour.Item(n).ToString)
        Next

        listeDossierToImport.ShowDialog()

        accueil.Refresh()

        If FilesToImport.Count = 0 Then
            Cursor.Current = Cursors.Default
            accueil.statusText.Text = ""
            DLLUds = Nothing
            FichiersEnRetour = Nothing
            Cursor.Current = Cursors.Default
            accueil.StartSurveillance()
            Exit Sub
        End If

        Dim nombreTraites As Integer = 0

        Cursor.Current = Cursors.WaitCursor

        ' Spectrum import needs the "importation spectres" setting to be OUI and the password
        ' dialog to leave LeMotDePasseOk True. LeMotDePasseOk is reset to False first, so an
        ' earlier success does not carry over.
        Dim lePwd As String = Module1.IniFile.GetCle(FichiniPelteVo, "configuration", "importation spectres", "NON", "")


        If lePwd = "OUI" Then
            ImportSpectre = True
        Else
            ImportSpectre = False
        End If

        LeMotDePasseOk = False
        If ImportSpectre Then
            motdepasse.ShowDialog()
        End If


        Dim nombreDossierAImporter As Integer = FilesToImport.Count
        Dim unDocMesure As XmlDocument = New XmlDocument
        Dim unDocConfig As XmlDocument = New XmlDocument

        ' The loop walks the listed names rather than the selections, so files are handled in list
        ' order while the counter shows progress against the number selected.
        For i = 0 To nombreDossiers - 1
            If FilesToImport.Contains(FichiersEnRetour(i)) Then
                nombreTraites += 1
                If (AccesDistant And tempAccesLocal = False) Then
                    ' config_unit is fetched again for every file, and its result goes into
                    ' ReadShock. From here on, ReadShock only signals whether that config download
                    ' worked.
                    ReadShock = DLLUds.importFile("config_unit", cheminLecture, "/data/studiel/config/", "", "", "", False, True)

                    If LeMotDePasseOk Then
                        accueil.statusText.Text = nombreTraites & "/" & nombreDossierAImporter & " - " & Module1.Resources.GetString("id116").ToString & " " & FichiersEnRetour(i).ToString
                        accueil.Refresh()
                        Cursor.Current = Cursors.WaitCursor
                        Retour = DLLUds.importFileWithSpectrum(FichiersEnRetour(i), cheminLecture, "", "", "", "", False, False)
                    Else
                        accueil.statusText.Text = nombreTraites & "/" & nombreDossierAImporter & " - " & Module1.Resources.GetString("id116").ToString & " " & FichiersEnRetour(i).ToString
                        Cursor.Current = Cursors.WaitCursor
                        accueil.Refresh()

                        Retour = DLLUds.importFile(FichiersEnRetour(i), cheminLecture, "", "", "", "", False, False)
                    End If


                    Cursor.Current = Cursors.Default

                    ' A failed download is reported with its code. Retour stays nonzero, so the
                    ' encryption step below is skipped for this file.
                    If Retour <> 0 Then
                        accueil.Refresh()
                        Cursor.Current = Cursors.Default
                        MessageBox.Show(Retour & " " & Module1.Resources.GetString("id117").ToString & " " & FichiersEnRetour(i), NomApp, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If

                    ' The serial number and model from config_unit are stored in the shared
                    ' snAnalyzer and modeleDeFenx. They are then appended as NumeroSerie and
                    ' Appareil under /Dossier/Informations. Nothing is appended when no serial
                    ' number was read.
                    If ReadShock = 0 Then
                        Dim retVal As modeleFenx = lectureFichierConfig(cheminLecture & "\config_unit")
                        snAnalyzer = retVal.numSerie
                        modeleDeFenx = retVal.modele

                        Try
                            My.Computer.FileSystem.DeleteFile(cheminLecture & "\config_unit")
                        Catch ex As Exception

                        End Try

                        If snAnalyzer <> "" Then
                            unDocMesure.Load(cheminLecture & "\" & FichiersEnRetour(i))
                            Dim unNoeud As XmlNode = unDocMesure.SelectSingleNode("/Dossier/Informations")
                            Dim unElement As XmlElement
                            unElement = unDocMesure.CreateElement("NumeroSerie")
                            unElement.InnerText = snAnalyzer
                            unNoeud.AppendChild(unElement)

                            unElement = unDocMesure.CreateElement("Appareil")
                            unElement.InnerText = modeleDeFenx
                            unNoeud.AppendChild(unElement)

                            unDocMesure.Save(cheminLecture & "\" & FichiersEnRetour(i))
                        End If

                    End If
                    Cursor.Current = Cursors.Default
                ElseIf tempAccesLocal = True Then

                    ' In local mode an older copy in ChemDossiers is deleted and replaced by the
                    ' file from cheminLecture.
                    Cursor.Current = Cursors.WaitCursor
                    If My.Computer.FileSystem.FileExists(ChemDossiers & "\" & FichiersEnRetour(i)) Then
                        My.Computer.FileSystem.DeleteFile(ChemDossiers & "\" & FichiersEnRetour(i))
                    End If
                    ' copie le fichier dans le dossier "dossiers" des mesures
                    My.Computer.FileSystem.CopyFile(cheminLecture & "\" & FichiersEnRetour(i), ChemDossiers & "\" & FichiersEnRetour(i))

                    'Corrige les dateTime qui ne sont pas les bonnes si l'analyseur a perdu la date

                    Dim dossInfo As New DirectoryInfo(cheminLecture)
                    ' Both paths come from the folder layout. Example: cheminLecture
                    ' "E:\root\studiel\folders" gives the config folder "E:\root\studiel\config"
                    ' and the measure folder "E:\root\cantor\data\measure".
                    Dim cheminConfig As String = dossInfo.Parent.FullName & "\config"
                    Dim cheminMeasures As String = dossInfo.Parent.Parent.FullName & "\cantor\data\measure"

                    Dim lafenxModele As modeleFenx = lectureFichierConfig(cheminConfig & "\config_unit")
                    snAnalyzer = lafenxModele.numSerie
                    modeleDeFenx = lafenxModele.modele

                    Try
                        unDocMesure.Load(ChemDossiers & "\" & FichiersEnRetour(i))

                        Dim mesures As XmlNodeList = unDocMesure.SelectNodes("/Dossier/Uds/Ud/Mesures/Mesure")

                        Dim t0 As Integer = 0
                        Dim unElement As XmlElement

                        For t0 = 0 To mesures.Count - 1
                            Dim moment As String = mesures(t0).Attributes("Id").InnerText

                            ' Each Mesure's Id names its raw file, zero-padded to six digits; for
                            ' example, Id "42" reads measure_000042.
                            Dim leFicMesure As String = "measure_" & moment.PadLeft(6, "0"c)
                            unDocConfig.Load(cheminMeasures & "\" & leFicMesure)

                            ' The first td of the root's fifth t is used only when its attribute a
                            ' is startDate; otherwise that measure gets no Date element.
                            Dim SoloNode As XmlNode = unDocConfig.SelectSingleNode("/t/t[5]/td")
                            If SoloNode.Attributes("a").Value = "startDate" Then
                                Dim theDate As String = SoloNode.InnerText
                                unElement = unDocMesure.CreateElement("Date")
                                ' The raw value has colons in its date part and a T separator. The
                                ' date part's colons become dashes and the T becomes a space, so
                                ' French-culture parsing accepts it. The result is then written in
                                ' round-trip ("o") format.
                                theDate = theDate.Substring(0, theDate.IndexOf("T")).Replace(":", "-") & " " & theDate.Substring(theDate.IndexOf("T") + 1)

                                unElement.InnerText = DateTime.Parse(theDate, MyCultureInfoFr).ToString("o", CurrentCultureInfo)

                                mesures(t0).AppendChild(unElement)
                            End If
                        Next

                        ' Unlike the device branch, NumeroSerie and Appareil are appended here
                        ' even when the serial number is empty.
                        Dim unNoeud As XmlNode = unDocMesure.SelectSingleNode("/Dossier/Informations")
                        unElement = unDocMesure.CreateElement("NumeroSerie")
                        unElement.InnerText = snAnalyzer
                        unNoeud.AppendChild(unElement)

                        unElement = unDocMesure.CreateElement("Appareil")
                        unElement.InnerText = modeleDeFenx
                        unNoeud.AppendChild(unElement)

                        unDocMesure.Save(ChemDossiers & "\" & FichiersEnRetour(i))

                    Catch ex As Exception
                        ' Any failure in this fix-up, such as a missing measure file, a missing
                        ' attribute or a bad date, is shown. The copy in ChemDossiers stays as
                        ' copied because Save comes last.
                        MsgBox(ex.Message)
                    End Try
                    Cursor.Current = Cursors.Default

                End If


                ' Retour is still 0 in local mode from before the loop, so locally copied files
                ' reach this step. In device mode Retour holds the download result.
                If Retour = 0 Then

                    ' cryptage + déplacement du fichier si Import effectué correctement.   --> 001-2016-05-12 1_7_Mai_2016.xml
                    If FichiersEnRetour(i).ToUpper.Substring(FichiersEnRetour(i).Length - 4) = ".XML" Then

                        If XmlDirect = True Then
                            crypteFichier(ChemDossiers & "\" & FichiersEnRetour(i), ".fex", False, False)
                        Else
                            crypteFichier(ChemDossiers & "\" & FichiersEnRetour(i), ".fex", False, True)
                        End If

                    End If

                End If


            End If
        Next i

        Cursor.Current = Cursors.Default

        unDocMesure = Nothing
        unDocConfig = Nothing
        accueil.statusText.Text = ""

        DLLUds = Nothing
        FichiersEnRetour = Nothing

        'Affichage de la liste des dossiers
        chargeFormulaireListeDossiers()

    End Sub

    ''' <summary>
    ''' Creates a measure folder from the rows of NewFrmUd. An XML file named after the
    ''' accent-stripped folder name is written into ChemDossiers with creationDossier, then
    ''' creationUd adds one Ud per grid row. Unless draft is set, in remote mode the file is
    ''' uploaded when verifConnexionFenxByInfoLabel reported a connection. Returns False only for
    ''' the three input checks at the top; past them it returns True whatever the upload result.
    ''' </summary>
    Public Function creeLeDossierFenxEtExporte(Optional draft As Boolean = False) As Boolean

        ' Démarre la création d'un dossier dans le Fenx.
        Dim nomDuDossierAvecAccents As String
        If NewFrmUd Is Nothing Then Return False
        If NewFrmUd.dgvUds.Rows.Count = 0 Then Return False
        Dim AvecConnexion As Boolean = False


        AvecConnexion = verifConnexionFenxByInfoLabel(False)
        If NewFrmUd.nomFichierXML.Text = "" Then

            MessageBox.Show(Module1.Resources.GetString("id108").ToString, NomApp, MessageBoxButtons.OK)
            NewFrmUd.ErrorProvider1.SetError(NewFrmUd.nomFichierXML, Module1.Resources.GetString("id074").ToString)
            Return False
        End If

        nomDuDossierAvecAccents = RemoveAccents(NewFrmUd.nomFichierXML.Text)
        'Creation du dossier dans le fichier xml local


        Dim informations As dossierUDs2023.fonctions.dossier
        informations.nom = nomDuDossierAvecAccents
        informations.date = Now

        ' For typeAnalyseur.FEnX the address goes into localisation and the device label stays
        ' empty. Other models get the address and the town separately, plus a fixed label.
        If CInt(CurrentAnalyseur) = typeAnalyseur.FEnX Then
            informations.localisation = NewFrmUd.adresse.Text
            informations.appareil = ""
        Else
            informations.adresse = NewFrmUd.adresse.Text
            informations.localisation = NewFrmUd.cpVille.Text
            informations.appareil = "FEnXv2"
        End If

        accueil.StopSurveillance()

        Dim fctUS As New dossierUDs2023.fonctions(MdpAcces)

        ' creationUd below targets the same file name in ChemDossiers, so this call has to come
        ' first.
        fctUS.creationDossier(informations, nomDuDossierAvecAccents & ".xml", Module1.ChemDossiers, CurrentAnalyseur.ToString)

        Dim i As Integer
        Dim uneUnité As dossierUDs2023.fonctions.ud

        Cursor.Current = Cursors.WaitCursor
        For i = 0 To NewFrmUd.dgvUds.Rows.Count - 1
            uneUnité = New dossierUDs2023.fonctions.ud

            ' Ids are 1-based in grid order; for example, the third row gets id 3.
            uneUnité.id = i + 1
            uneUnité.local = NewFrmUd.dgvUds.Rows(i).Cells("local").Value
            ' Image references come from each cell's ToolTipText, not its Value.
            uneUnité.imageLocal = NewFrmUd.dgvUds.Rows(i).Cells("imagelocal").ToolTipText

            uneUnité.zone = NewFrmUd.dgvUds.Rows(i).Cells("zone").Value
            uneUnité.element = NewFrmUd.dgvUds.Rows(i).Cells("unitediag").Value
            uneUnité.imageElement = NewFrmUd.dgvUds.Rows(i).Cells("imageelt").ToolTipText


            uneUnité.substrat = NewFrmUd.dgvUds.Rows(i).Cells("substrat").Value
            uneUnité.imageSubstrat = NewFrmUd.dgvUds.Rows(i).Cells("imagesub").ToolTipText

            uneUnité.revetement = NewFrmUd.dgvUds.Rows(i).Cells("revetement").Value
            uneUnité.imageRevetement = NewFrmUd.dgvUds.Rows(i).Cells("imagervt").ToolTipText

            uneUnité.statut = NewFrmUd.dgvUds.Rows(i).Cells("statut").Value
            If Not uneUnité.statut = "" Then
                ' Any "mesurée" in the status becomes "Mesurée"; an empty status is left alone.
                uneUnité.statut = uneUnité.statut.Replace("mesurée", "Mesurée")
            End If
            uneUnité.observation = NewFrmUd.dgvUds.Rows(i).Cells("observations").Value

            fctUS.creationUd(uneUnité, nomDuDossierAvecAccents & ".xml", Module1.ChemDossiers)
        Next

        Dim IpFenx As String = Module1.IniFile.GetCle(FichiniPelteVo, "configuration", "ip", "", "")
        Dim sshIp As String = Module1.IniFile.GetCle(FichiniPelteVo, "configuration", "ssh", "", "")

        Dim resultat As Integer
        If draft = False Then
            resultat = 0

            If AccesDistant Then
                Try

                    If AvecConnexion Then
                        resultat = fctUS.exportFile(nomDuDossierAvecAccents & ".xml", Module1.ChemDossiers, "", "", sshIp, "", False)
                    Else
                        MessageBox.Show(Module1.Resources.GetString("id185").ToString, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                Catch ex As Exception
                    ' -999 marks an exception already shown to the user, so the generic failure
                    ' message below is not shown a second time.
                    resultat = -999
                    MessageBox.Show(ex.Message, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try


                If resultat <> 0 And resultat <> -999 Then
                    MessageBox.Show(String.Format(Module1.Resources.GetString("id109").ToString, resultat) & vbCrLf & Module1.Resources.GetString("id110").ToString, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If

            End If


            ' In remote mode without XmlDirect, the plain XML written above is deleted after the
            ' upload step, whatever its outcome.
            If XmlDirect = False And AccesDistant = True Then
                FileIO.FileSystem.DeleteFile(ChemDossiers & "\" & nomDuDossierAvecAccents & ".xml", FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
            End If

        End If


        uneUnité = Nothing
        fctUS = Nothing
        informations = Nothing
        Cursor.Current = Cursors.Default

        ' The success message appears only for a remote upload that returned 0 while connected. In
        ' local mode the message gives the folder where the file was written instead.
        If draft = False And resultat = 0 And AccesDistant = True Then
            If AvecConnexion Then
                MessageBox.Show(String.Format(Module1.Resources.GetString("id111").ToString, nomDuDossierAvecAccents), NomApp, MessageBoxButtons.OK)
            End If
        ElseIf draft = False And AccesDistant = False Then
            MessageBox.Show(String.Format(Module1.Resources.GetString("id112").ToString, ChemDossiers, nomDuDossierAvecAccents), NomApp, MessageBoxButtons.OK)
        End If

        accueil.statusText.Text = ""
        accueil.StartSurveillance()
        Return True

    End Function

    ''' <summary>
    ''' Erases the measure folders on the device after two confirmations, each defaulting to Cancel
    ''' (Button2). In local mode it returns right after the confirmations without changing anything.
    ''' A Delete_Folders_Measures result of 0 is reported as success, and any other code as failure.
    ''' </summary>
    Sub initialiseEspaceStockageFenX()
        Dim theDLLUds As dossierUDs2023.fonctions = Nothing

        Try
            Dim resultat As DialogResult
            resultat = MessageBox.Show(Module1.Resources.GetString("id119").ToString & vbCrLf & Module1.Resources.GetString("id099").ToString, NomApp, MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2)
            If resultat = DialogResult.Cancel Then Exit Sub
            resultat = MessageBox.Show(Module1.Resources.GetString("id120").ToString & vbCrLf & Module1.Resources.GetString("id099").ToString, NomApp, MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2)
            If resultat = DialogResult.Cancel Then Exit Sub

            If Not AccesDistant Then
                Exit Sub
            End If

            theDLLUds = New dossierUDs2023.fonctions(MdpAcces)

            Cursor.Current = Cursors.WaitCursor
            accueil.statusText.Text = Module1.Resources.GetString("id005").ToString
            accueil.ResumeLayout()

            Dim retour As Integer
            'Teste s'il y a déjà une connexion avec le Fenx
            Try
                retour = theDLLUds.connexion(Module1.disableAutoFenxDetection)
            Catch ex As Exception
                accueil.statusText.Text = ""
                Cursor.Current = Cursors.Default
                MessageBox.Show(ex.Message, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Error)
                theDLLUds = Nothing

                Exit Sub
            End Try

            If retour <> 0 Then
                Cursor.Current = Cursors.Default
                accueil.statusText.Text = ""
                MessageBox.Show(String.Format(Module1.Resources.GetString("id003").ToString, retour), NomApp, MessageBoxButtons.OK, MessageBoxIcon.Error)
                theDLLUds = Nothing

                Exit Sub
            End If

            accueil.statusText.Text = ""

            ' Only the success or failure of the deletion reaches the user; the numeric code is
            ' not shown.
            retour = theDLLUds.Delete_Folders_Measures


            If retour = 0 Then
                MessageBox.Show(Module1.Resources.GetString("id121").ToString, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show(Module1.Resources.GetString("id122").ToString, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show(Module1.Resources.GetString("id123").ToString & vbCrLf & ex.Message, NomApp, MessageBoxButtons.OK)
        Finally
            theDLLUds = Nothing
            Cursor.Current = Cursors.Default
        End Try

    End Sub


    ''' <summary>
    ''' Reads raw measure files found anywhere below cheminBase whose last-write time lies between
    ''' dateMin and datemax, and returns one mesure per file. idNap comes from the file name. The
    ''' result, sigma and concentration come from the element whose a attribute is detectionResult.
    ''' Live time and start date come from the element marked spectrumInformation. A file that fails
    ''' to parse is still added with whatever had been filled in.
    ''' </summary>
    Public Function ListeMesuresCantorCarteSd(cheminBase As String, dateMin As DateTime, datemax As DateTime) As List(Of dossierUDs2023.fonctions.mesure)
        Dim filtre As String = "measure_*"
        Dim list As New List(Of dossierUDs2023.fonctions.mesure)

        Dim uneMesure As dossierUDs2023.fonctions.mesure = New dossierUDs2023.fonctions.mesure

        Dim allFiles As String() = Directory.GetFiles(cheminBase, filtre, SearchOption.AllDirectories)

        For i As Integer = 0 To allFiles.Length - 1

            Dim fichier = allFiles(i)
            ' Files outside the window are skipped before being opened; both bounds count as
            ' inside.
            If My.Computer.FileSystem.GetFileInfo(fichier).LastWriteTime < dateMin Or My.Computer.FileSystem.GetFileInfo(fichier).LastWriteTime > datemax Then Continue For


            Try
                Dim doc As XDocument = XDocument.Load(fichier)
                Dim nom As String = Path.GetFileNameWithoutExtension(fichier)
                ' The number after "measure_" becomes idNap; for example, measure_000042 gives 42.
                ' A non-numeric suffix throws and is swallowed by the Catch below.
                Dim MomentMesure As Integer = CInt(nom.Substring(Len("measure_")))
                uneMesure.idNap = MomentMesure

                Dim unNoeud As XElement = doc.Descendants().Where(Function(el) el.Attribute("a")?.Value = "detectionResult").Select(Function(el) el).FirstOrDefault()
                If Not unNoeud Is Nothing Then

                    For Each el As XElement In unNoeud.Elements()
                        If el.Name = "i" AndAlso el.HasAttributes Then
                            If el.FirstAttribute.Name = "a" And el.FirstAttribute.Value = "decision" Then
                                ' decision is an integer code turned into text by etatDecision; a
                                ' non-numeric value throws on the implicit conversion.
                                uneMesure.resultat = etatDecision(el.Value)
                            End If
                        ElseIf el.Name = "d" AndAlso el.HasAttributes Then
                            If el.FirstAttribute.Name = "a" And el.FirstAttribute.Value = "sigma" Then
                                ' Val reads the leading number and ignores trailing text. The
                                ' value is then stored as two-decimal text; for example, 0.456
                                ' becomes "0.46".
                                uneMesure.sigma = Val(el.Value).ToString("f2")
                            ElseIf el.FirstAttribute.Name = "a" And el.FirstAttribute.Value = "value" Then
                                uneMesure.concentration = Val(el.Value).ToString("f2")
                            End If
                        End If
                    Next

                End If

                ' Cherchez l'élément parent spécifique avec l'attribut "a" égal à "spectrumInformation"
                unNoeud = doc.Descendants().Where(Function(el) el.Attribute("a")?.Value = "spectrumInformation").Select(Function(el) el).FirstOrDefault()

                ' Si l'élément parent est trouvé, lit les valeurs des éléments enfants
                If Not unNoeud Is Nothing Then

                    ' Parcourez les éléments enfants de l'élément parent
                    For Each element As XElement In unNoeud.Elements()
                        ' Vérifiez si l'élément enfant a un nom « tp » et un attribut « a »
                        If element.Name = "tp" AndAlso element.HasAttributes Then
                            If element.FirstAttribute.Name = "a" And element.FirstAttribute.Value = "liveTime" Then
                                ' Live time is scaled by one million; for example, a value of 0.25
                                ' becomes 250000.
                                uneMesure.livetime = Val(element.Value) * 1000000
                            End If

                        ElseIf element.Name = "td" AndAlso element.HasAttributes Then
                            If element.FirstAttribute.Name = "a" And element.FirstAttribute.Value = "startDate" Then
                                ' ConvertirDateSpecifique throws on any other format. That ends
                                ' this file's parsing, though the measure is still added below.
                                uneMesure.date = ConvertirDateSpecifique(element.Value)
                            End If

                        End If
                    Next
                End If

            Catch ex As Exception

            End Try
            list.Add(uneMesure)
        Next

        Return list

    End Function


    ''' <summary>
    ''' Finds the measure_* files below cheminBase with the earliest and the latest last-write time.
    ''' A missing folder or no match returns Nothing, which for this value tuple means both items
    ''' are Nothing. With a single file, both items are that file.
    ''' </summary>
    Function GetFichiersExtremes(cheminBase As String) As (FileInfo, FileInfo)

        If Not My.Computer.FileSystem.DirectoryExists(cheminBase) Then Return Nothing

        Dim dossiers As New DirectoryInfo(cheminBase)

        Dim fichiersFiltres As FileInfo() = dossiers.GetFiles("measure_*", SearchOption.AllDirectories)

        ' Si aucun fichier correspondant n'est trouvé, retourner Nothing
        If fichiersFiltres Is Nothing OrElse Not fichiersFiltres.Any() Then
            Return Nothing
        End If

        ' Trouver le fichier le plus ancien et le plus récent
        Dim oldestFile As FileInfo = fichiersFiltres.OrderBy(Function(f) f.LastWriteTime).First()
        ' Both sorts are stable, so among equal timestamps each picks the first file in directory
        ' order.
        Dim newestFile As FileInfo = fichiersFiltres.OrderByDescending(Function(f) f.LastWriteTime).First()

        Return (oldestFile, newestFile)
    End Function

    ''' <summary>
    ''' Parses the device's timestamp exactly under the invariant culture: colons between year,
    ''' month and day, a literal T, and exactly three millisecond digits. Any other shape throws a
    ''' FormatException with the input in its message.
    ''' </summary>
    Function ConvertirDateSpecifique(dateString As String) As DateTime
        ' Format de la date dans la chaîne de caractères
        Dim format As String = "yyyy:MM:dd'T'HH:mm:ss.fff"

        ' Converti la chaîne de caractères en objet DateTime
        Dim convertedDate As DateTime
        If DateTime.TryParseExact(dateString, format, CultureInfo.InvariantCulture, DateTimeStyles.None, convertedDate) Then
            Return convertedDate
        Else
            Throw New FormatException("Le format de la date est invalide : " & dateString)
        End If
    End Function


    ''' <summary>
    ''' Maps the device's decision codes 0 to 6 to fixed uppercase names; any other value gives an
    ''' empty string.
    ''' </summary>
    Function etatDecision(decision As Integer) As String

        Select Case decision
            Case 0
                Return "POSITIVE"
            Case 1
                Return "NEGATIVE"
            Case 2
                Return "UNDETERMINED"
            Case 3
                Return "INSUFFICIENT_ACQTIME"
            Case 4
                Return "COMPTON_ERROR"
            Case 5
                Return "ACCURACY_OK"
            Case 6
                Return "ACCURACY_ERROR"
            Case Else
                Return ""
        End Select

    End Function

    ''' <summary>
    ''' Deletes the named measure folder from the device after a confirmation, appending ".xml" to
    ''' the name. A failed connection is reported with its code and nothing is deleted. The result
    ''' of suppressionDossier is not reported.
    ''' </summary>
    Public Sub suprimeUnDossiersurFenx(nomDuDossierWithoutExt As String)


        If MessageBox.Show(String.Format(Module1.Resources.GetString("id096").ToString, nomDuDossierWithoutExt), NomApp, MessageBoxButtons.OKCancel) = DialogResult.Cancel Then
            Exit Sub
        End If

        Dim clsDLL As New dossierUDs2023.fonctions(MdpAcces)

        Dim IpFenx As String = Module1.IniFile.GetCle(FichiniPelteVo, "configuration", "ip", "", "")
        Dim SshFenx As String = Module1.IniFile.GetCle(FichiniPelteVo, "configuration", "ssh", "", "")

        Cursor.Current = Cursors.WaitCursor
        Dim retour As Integer = clsDLL.connexion(Module1.disableAutoFenxDetection)

        If retour <> 0 Then
            Cursor.Current = Cursors.Default
            MessageBox.Show(String.Format(Module1.Resources.GetString("id003").ToString, retour), NomApp, MessageBoxButtons.OK, MessageBoxIcon.Error)
            clsDLL = Nothing

            Exit Sub
        End If

        clsDLL.suppressionDossier(nomDuDossierWithoutExt & ".xml", "")

    End Sub

    ''' <summary>
    ''' Decides whether the connected analyser is v1 or v2 and activates the matching mode. The
    ''' first successful connection reads info.txt through InfoModeleFenx, shows the serial number,
    ''' and sets verificationTypeFenx, so later calls reuse connectedAnalyseur without connecting.
    ''' For v1 devices it also sets majAnalyseur003ToDo when patch 003 is missing and both version
    ''' checks pass. The question about that patch is asked on a later call, in the cached branch.
    ''' </summary>
    Public Sub verificationFenx1ouFenx2()

        If verificationTypeFenx Then
            'Déjà vérifié, inutile de le faire à nouveau
            If majAnalyseur003ToDo And afficherMsgMajFenx Then
                ' afficherMsgMajFenx is cleared after the question whatever the answer, so it is
                ' not asked again unless that flag is set elsewhere.
                Dim res As DialogResult = MessageBox.Show("La mise à jour FENX1_003 (11/2022) est disponible pour cet appareil." & vbCrLf &
                                "Voulez-vous l'appliquer maintenant ?",
                               NomApp, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If res = DialogResult.Yes Then
                    appliquerMajFenxV1_n3()
                End If
                afficherMsgMajFenx = False
            End If


            ' A modele of "FEnX" in any letter case selects v1. Every other value, including the
            ' empty one from a failed info.txt read, selects v2.
            If connectedAnalyseur.modele.ToLower = "fenx" Then
                definitFenx1Actif()
            Else
                definitFenx2Actif()
            End If
            Exit Sub
        End If
        'on test si c'est bien un Fenx1 ou Fenx2

        Try
            Dim dllUDs As New dossierUDs2023.fonctions(MdpAcces)

            ' A failed connection leaves verificationTypeFenx False, so the next call tries again.
            If dllUDs.connexion(Module1.disableAutoFenxDetection) = 0 Then
                connectedAnalyseur = InfoModeleFenx(dllUDs, chemTemp)
                accueil.nomFenxConnecte.Text = connectedAnalyseur.numSerie

                If connectedAnalyseur.modele.ToLower = "fenx" Then
                    definitFenx1Actif()

                    If Not currentConnection = typeConnection.WiFiDirecte Then
                        If Not verifMaj003OkSurFenx(dllUDs) Then
                            ' Both comparisons must return -1 for the flag to be set: the
                            ' controller version against 4.2.0 and versionCantor against 1.5.0.
                            If versionCompare2(connectedAnalyseur.versionController, "4.2.0") = -1 And versionCompare2(connectedAnalyseur.versionCantor, "1.5.0") = -1 Then
                                majAnalyseur003ToDo = True
                            End If
                        End If
                    Else
                        'Vérifie s'il y a un numero de série de module de com
                        If ConnectedLan.Contains("-") Then
                            ' Over a direct WiFi link the check runs only when the first dash in
                            ' ConnectedLan is at index 5, as in "ABCDE-12". Other names skip the
                            ' patch check.
                            If ConnectedLan.IndexOf("-") = 5 Then
                                If Not verifMaj003OkSurFenx(dllUDs) Then
                                    If versionCompare2(connectedAnalyseur.versionController, "4.2.0") = -1 And versionCompare2(connectedAnalyseur.versionCantor, "1.5.0") = -1 Then
                                        majAnalyseur003ToDo = True
                                    End If
                                End If
                            End If
                        End If
                    End If
                Else
                    definitFenx2Actif()
                End If

                verificationTypeFenx = True

            End If
            dllUDs = Nothing
        Catch ex As Exception

        End Try
        Cursor.Current = Cursors.Default
        accueil.statusText.Text = ""
        accueil.StatusStrip1.Refresh()
    End Sub

    ''' <summary>
    ''' Patch state is read from marker files under /usr/lib, which each patch routine uploads as
    ''' its last step; a present file means the patch is applied.
    ''' </summary>
    Public Function verifMaj_FENXV2_001_Ok_SurFenx(clsDLL As dossierUDs2023.fonctions) As Boolean
        If clsDLL.ExistFileSurFenx("/usr/lib/maj_FENXV2_001.ok") Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Marker for patch 003, checked by verificationFenx1ouFenx2 and appliquerMajFenxV1_n3.
    ''' </summary>
    Public Function verifMaj003OkSurFenx(clsDLL As dossierUDs2023.fonctions) As Boolean
        If clsDLL.ExistFileSurFenx("/usr/lib/maj003.ok") Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Marker for patch 002. appliquerMajFenxV1_n3 uses it to skip the config steps that
    ''' appliquerMajFenxV1_n2 also performs.
    ''' </summary>
    Public Function verifMaj002OkSurFenx(clsDLL As dossierUDs2023.fonctions) As Boolean
        If clsDLL.ExistFileSurFenx("/usr/lib/maj002.ok") Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Marker for patch 001, read by appliquerMajFenxV1_n1 and appliquerMajFenxV1_n3 for the same
    ''' purpose.
    ''' </summary>
    Public Function verifMaj001OkSurFenx(clsDLL As dossierUDs2023.fonctions) As Boolean
        If clsDLL.ExistFileSurFenx("/usr/lib/maj001.ok") Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Applies patch FENXV2_001 to v2 analysers. It connects, refreshes connectedAnalyseur from
    ''' info.txt, stops if the device is not v2 or already has the marker, and asks for
    ''' confirmation. The patch itself is only the upload of the marker file, done when
    ''' versionCantor falls in the range checked below. Outside that range the routine ends without
    ''' a message after restarting monitoring.
    ''' </summary>
    Public Sub appliquerMajFenxV2_n1()
        If Not verifConnexionFenxByInfoLabel(True) Then
            Exit Sub
        End If

        Dim transfertOk As Boolean
        Dim clsDLL As New dossierUDs2023.fonctions(MdpAcces)

        accueil.StopSurveillance()

        Dim retVal As Integer = clsDLL.connexion(Module1.disableAutoFenxDetection)

        If retVal <> 0 Then
            Cursor.Current = Cursors.Default
            MessageBox.Show(String.Format(Module1.Resources.GetString("id003").ToString, retVal), NomApp, MessageBoxButtons.OK, MessageBoxIcon.Error)
            clsDLL = Nothing
            accueil.StartSurveillance()
            Exit Sub
        End If

        ' connectedAnalyseur is refreshed from the device rather than trusted from an earlier
        ' check, so the model test below matches the analyser connected now.
        connectedAnalyseur = InfoModeleFenx(clsDLL, chemTemp)

        If connectedAnalyseur.modele <> typeAnalyseur.FEnX2.ToString Then
            MessageBox.Show("Inutile, le patch ne concerne que les FEnX v2.", NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
            clsDLL = Nothing
            accueil.StartSurveillance()
            Exit Sub
        End If

        accueil.statusText.Text = "Vérifications pour la mise à jour ..."

        Dim enErreur As Boolean


        '/usr/lib/maj_FENXV2_001.ok
        If verifMaj_FENXV2_001_Ok_SurFenx(clsDLL) Then
            accueil.statusText.Text = ""
            clsDLL.Deconnexion()
            clsDLL = Nothing
            MessageBox.Show("Inutile, le patch FENXV2_001 a déjà été appliqué.", NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
            accueil.StartSurveillance()
            Exit Sub
        Else
            If MessageBox.Show("Vous allez appliquer le patch FENXV2_001 sur le FENX v2." & vbCr & "Continuer ?", NomApp, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = DialogResult.Cancel Then
                accueil.statusText.Text = ""
                clsDLL = Nothing
                accueil.StartSurveillance()
            Else
                logTxt.ecrit_log(VersionApp() & vbTab & ": Application patch FENXV2_001 ----- 03/2024 -----------------", False)

                ' Creating Temp also acts as a write-permission check: if the folder still does
                ' not exist, the user is told to run with elevated rights. The folder is removed
                ' again below, before any transfer.
                If Not My.Computer.FileSystem.DirectoryExists(chemTemp & "\Temp") Then
                    My.Computer.FileSystem.CreateDirectory(chemTemp & "\Temp")
                    If Not My.Computer.FileSystem.DirectoryExists(chemTemp & "\Temp") Then
                        MessageBox.Show("Impossible d'appliquer la mise à jour. Exécutez PelteVo en mode 'Administrateur' (clic droit \ Propriétés sur l'exécutable peltevo.exe)", NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        accueil.StartSurveillance()
                        Exit Sub
                    End If
                End If

                ' Le patch ne concerne que les versions Cantor de 2.2.0 à 2.2.5 exclue
                enErreur = False
                ' enErreur works as the go flag despite its name: it becomes True only when the
                ' first comparison gives 0 or 1 and the second gives -1.
                Dim verifRetval As Integer = versionCompare2(connectedAnalyseur.versionCantor, "2.2.0")
                If verifRetval = 0 Or verifRetval = 1 Then
                    verifRetval = versionCompare2(connectedAnalyseur.versionCantor, "2.2.5")
                    If verifRetval = -1 Then
                        enErreur = True
                    End If
                End If
                Try
                    My.Computer.FileSystem.DeleteDirectory(chemTemp & "\Temp", FileIO.DeleteDirectoryOption.DeleteAllContents)
                Catch ex2 As Exception

                End Try

                If enErreur Then
                    ' The marker upload is the whole patch here; on success the device has to be
                    ' power-cycled.
                    transfertOk = TransfertFichier(clsDLL, "maj_FENXV2_001.ok", ChemAppli & "\maj_FENXV2_001\usr-lib", "/usr/lib/")
                    If transfertOk Then
                        accueil.statusText.Text = ""
                        clsDLL.Deconnexion()
                        clsDLL = Nothing
                        logTxt.ecrit_log(VersionApp() & vbTab & ": Fin Application patch FENXV2_001 -----03/2024-----------------", False)
                        MessageBox.Show("Mises à jour effectuées. Eteignez et rallumez l'analyseur pour que les mises à jour soient effectives", NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        accueil.StartSurveillance()
                    Else
                        MessageBox.Show("Impossible de remplacer les fichiers. Contactez Brinolor Electronic", NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        accueil.statusText.Text = ""
                        clsDLL = Nothing
                        accueil.StartSurveillance()
                        Exit Sub
                    End If
                Else
                    accueil.StartSurveillance()
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the screenshot form only when verifConnexionFenxByInfoLabel(False) reports a
    ''' connection.
    ''' </summary>
    Public Sub lanceScreenShotFenx()
        If Not verifConnexionFenxByInfoLabel(False) Then
            MessageBox.Show("Analyseur non connecté", NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Dim theForm As New frmScreenShot
        theForm.Show()
    End Sub

    ''' <summary>
    ''' Applies patch 003 to v1 analysers. After the same connect, model and marker checks as the
    ''' other patch routines, it uploads a fixed list of pages, binaries, libraries, widgets and a
    ''' default config. It then runs scriptMaj003.txt on the device through
    ''' executePlinkScriptSurFenx, edits the config files, and finally uploads maj003.ok.
    ''' </summary>
    Public Sub appliquerMajFenxV1_n3()
        Dim AvecConnexion As Boolean

        AvecConnexion = verifConnexionFenxByInfoLabel(True)
        If AvecConnexion = False Then Exit Sub

        Dim clsDLL As New dossierUDs2023.fonctions(MdpAcces)
        Dim retval As Integer = 999

        accueil.StopSurveillance()

        retval = clsDLL.connexion(Module1.disableAutoFenxDetection)



        If retval <> 0 Then
            Cursor.Current = Cursors.Default
            MessageBox.Show(String.Format(Module1.Resources.GetString("id003").ToString, retval), NomApp, MessageBoxButtons.OK, MessageBoxIcon.Error)
            clsDLL = Nothing
            accueil.StartSurveillance()
            Exit Sub
        End If

        connectedAnalyseur = InfoModeleFenx(clsDLL, chemTemp)


        If connectedAnalyseur.modele <> typeAnalyseur.FEnX.ToString Then
            MessageBox.Show("Inutile, le patch ne concerne que les FEnX v1.", NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
            clsDLL = Nothing
            accueil.StartSurveillance()
            Exit Sub
        End If

        accueil.statusText.Text = "Vérifications pour la mise à jour ..."
        Dim queEnumirMaj003 As Boolean = verifMaj003OkSurFenx(clsDLL)

        If queEnumirMaj003 Then
            accueil.statusText.Text = ""
            retval = clsDLL.Deconnexion
            clsDLL = Nothing
            MessageBox.Show("Inutile, le patch 003 a déjà été appliqué.", NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
            accueil.StartSurveillance()

            Exit Sub
        Else

            If MessageBox.Show("Vous allez appliquer le patch 003 sur le FENX v1." & vbCr & "Continuer ?", NomApp, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = DialogResult.Cancel Then
                accueil.statusText.Text = ""
                clsDLL = Nothing
                accueil.StartSurveillance()
            Else

                ' The markers for the earlier patches are read before any change, so the config
                ' steps below know whether 001 or 002 already ran.
                Dim maj001OK As Boolean = verifMaj001OkSurFenx(clsDLL)
                Dim queEnumirMaj002 As Boolean = verifMaj002OkSurFenx(clsDLL)

                logTxt.ecrit_log(VersionApp() & vbTab & ": Application patch 003 -----11/2022-----------------", False)

                ' Si le dossier Temp n'existe pas on le crée
                If Not My.Computer.FileSystem.DirectoryExists(chemTemp & "\Temp") Then
                    My.Computer.FileSystem.CreateDirectory(chemTemp & "\Temp")
                    If Not My.Computer.FileSystem.DirectoryExists(chemTemp & "\Temp") Then
                        MessageBox.Show("Impossible d'appliquer la mise à jour. Exécutez PelteVo en mode 'Administrateur' (clic droit \ Propriétés sur l'exécutable peltevo.exe)", NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        accueil.StartSurveillance()
                        Exit Sub
                    End If
                End If

                Dim AppVs As String = ChemAppli & "\maj_FEnX1_v3\usr-lib-qt5-qml-Brinolor-Pages"
                Dim PghQt As String = "/usr/lib/qt5/qml/Brinolor/Pages/"

                ' Remplacement des fichiers
                AvecConnexion = TransfertFichier(clsDLL, "DirectMeasuresPage.qml", AppVs, PghQt)
                If AvecConnexion Then
                    AvecConnexion = TransfertFichier(clsDLL, "InitPage.qml", AppVs, PghQt)
                    If AvecConnexion Then
                        AvecConnexion = TransfertFichier(clsDLL, "SettingInformationsPage.qml", AppVs, PghQt)
                        If AvecConnexion Then
                            AvecConnexion = TransfertFichier(clsDLL, "SettingsPage.qml", AppVs, PghQt)
                            If AvecConnexion Then
                                AvecConnexion = TransfertFichier(clsDLL, "SettingThresholdPage.qml", AppVs, PghQt)
                                If AvecConnexion Then
                                    AvecConnexion = TransfertFichier(clsDLL, "WarningErrorPage.qml", AppVs, PghQt)
                                    If AvecConnexion Then
                                        AvecConnexion = TransfertFichier(clsDLL, "AccuracyPage.qml", AppVs, PghQt)
                                        If AvecConnexion Then
                                            AppVs = ChemAppli & "\maj_FEnX1_v3\usr-bin"
                                            PghQt = "/usr/bin/"
                                            AvecConnexion = TransfertFichier(clsDLL, "IHM_Premium", AppVs, PghQt)
                                            If AvecConnexion Then
                                                AvecConnexion = TransfertFichier(clsDLL, "msp_server", AppVs, PghQt)
                                                If AvecConnexion Then
                                                    AvecConnexion = TransfertFichier(clsDLL, "nap_server", AppVs, PghQt)
                                                    If AvecConnexion Then
                                                        AppVs = ChemAppli & "\maj_FEnX1_v3\usr-lib"
                                                        PghQt = "/usr/lib/"
                                                        AvecConnexion = TransfertFichier(clsDLL, "libMSPPremium.so.4.0.5", AppVs, PghQt)
                                                        If AvecConnexion Then
                                                            AvecConnexion = TransfertFichier(clsDLL, "libBrinolorController.so.4.0.9", AppVs, PghQt)
                                                            If AvecConnexion Then
                                                                AvecConnexion = TransfertFichier(clsDLL, "libCantor.so.1.4.0", AppVs, PghQt)
                                                                If AvecConnexion Then
                                                                    AppVs = ChemAppli & "\maj_FEnX1_v3\usr-lib-qt5-qml-Brinolor-Widgets"
                                                                    PghQt = "/usr/lib/qt5/qml/Brinolor/Widgets/"
                                                                    AvecConnexion = TransfertFichier(clsDLL, "MenuNavigationWidget.qml", AppVs, PghQt)
                                                                    If AvecConnexion Then
                                                                        AvecConnexion = TransfertFichier(clsDLL, "PopupWidget.qml", AppVs, PghQt)
                                                                        If AvecConnexion Then
                                                                            AppVs = ChemAppli & "\maj_FEnX1_v3\usr-share-cantor-config"
                                                                            PghQt = "/usr/share/cantor/config/"
                                                                            AvecConnexion = TransfertFichier(clsDLL, "config_default", AppVs, PghQt)
                                                                            If AvecConnexion Then
                                                                                ' The script runs only after every upload succeeded.
                                                                                ' Its window is shown, and its return value is not
                                                                                ' used.
                                                                                executePlinkScriptSurFenx(ChemAppli & "\maj_FEnX1_v3\scriptMaj003.txt", False)
                                                                            End If ' config_default
                                                                        End If
                                                                    End If
                                                                End If 'libCantor vers v1.4.0
                                                            End If
                                                        End If 'libMSPPremium v4.0.5
                                                    End If
                                                End If ' msp_server
                                            End If ' IHM_Premium
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If


                ' The body runs once with AvecConnexion True. If the final marker upload fails,
                ' the loop runs again and takes the failure branch, which reports the error and
                ' exits; the config edits are never repeated.
                Do
                    If AvecConnexion = False Then
                        MessageBox.Show("Impossible de remplacer les fichiers. Contactez Brinolor Electronic", NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        accueil.statusText.Text = ""
                        clsDLL = Nothing
                        accueil.StartSurveillance()
                        Exit Sub
                    Else
                        accueil.statusText.Text = "Suite de la mise à jour... "
                        ' Add_Folder's return code is only logged; a failure does not stop the
                        ' update.
                        retval = clsDLL.Add_Folder("/data/studiel/shock/")
                        logTxt.ecrit_log(VersionApp() & vbTab & ": retval=" & retval & " : rep /data/studiel/shock/", False)

                        accueil.statusText.Text = "Suite de mise à jour... config_current"
                        ' Parts 2 and 3 are also run by appliquerMajFenxV1_n1 and
                        ' appliquerMajFenxV1_n2, so they are skipped here when either marker is
                        ' present. MajFenxV1_n1_part2 appends its LimBrKalpha_0 element without
                        ' looking for an existing one.
                        If queEnumirMaj002 = False And maj001OK = False Then
                            If Not MajFenxV1_n1_part2(clsDLL) Then
                                MessageBox.Show("Impossible de mettre à jour le fichier /data/cantor/config/config_current. Contactez Brinolor Electronic", NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                accueil.statusText.Text = ""
                                clsDLL = Nothing
                                accueil.StartSurveillance()
                                Exit Sub
                            End If
                        End If

                        If queEnumirMaj002 = False And maj001OK = False Then
                            accueil.statusText.Text = "Suite de la mise à jour... config_unit"
                            If Not MajFenxV1_n1_part3(clsDLL) Then
                                MessageBox.Show("Impossible de mettre à jour le fichier /data/studiel/config/config_unit. Contactez Brinolor Electronic", NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                accueil.statusText.Text = ""
                                clsDLL = Nothing
                                accueil.StartSurveillance()
                                Exit Sub
                            End If
                        End If

                        ' This config_current edit runs on every device that reaches this point.
                        ' It is safe to repeat because it checks for its own parameters first.
                        If Not MajFenxV1_n3_config_current(clsDLL) Then
                            MessageBox.Show("Impossible de mettre à jour le fichier /data/cantor/config/config_current. Contactez Brinolor Electronic", NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            accueil.statusText.Text = ""
                            clsDLL = Nothing
                            accueil.StartSurveillance()
                            Exit Sub
                        End If

                        Try
                            My.Computer.FileSystem.DeleteDirectory(chemTemp & "\Temp", FileIO.DeleteDirectoryOption.DeleteAllContents)
                        Catch ex2 As Exception

                        End Try
                        ' The marker goes last, so a device that failed any earlier step still
                        ' reports patch 003 as pending.
                        AvecConnexion = TransfertFichier(clsDLL, "maj003.ok", ChemAppli & "\maj_FEnX1_v3\usr-lib", "/usr/lib/")

                    End If
                Loop While AvecConnexion = False


                accueil.statusText.Text = ""
                retval = clsDLL.Deconnexion()
                clsDLL = Nothing
                logTxt.ecrit_log(VersionApp() & vbTab & ": Fin Application patch 003 -----11/2022-----------------", False)
                MessageBox.Show("Mises à jour effectuées. Eteignez et rallumez l'analyseur pour que les mises à jour soient effectives", NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
                accueil.StartSurveillance()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies patch 002 to v1 analysers. It asks for confirmation before connecting, then checks
    ''' the model and the maj002.ok marker. Next it uploads the pages, binaries and libraries in
    ''' order, runs config parts 2 and 3 unconditionally, and uploads maj002.ok.
    ''' </summary>
    Public Sub appliquerMajFenxV1_n2()
        Dim AvecConnexion As Boolean

        AvecConnexion = verifConnexionFenxByInfoLabel(True)
        If AvecConnexion = False Then Exit Sub


        If MessageBox.Show("Vous allez appliquer le patch 002 sur le FENX v1." & vbCr & "Continuer ?", NomApp, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = DialogResult.Cancel Then
            Exit Sub
        End If

        Dim retval As Integer = 999

        Dim clsDLL As New dossierUDs2023.fonctions(MdpAcces)

        accueil.StopSurveillance()

        retval = clsDLL.connexion(Module1.disableAutoFenxDetection)


        If retval <> 0 Then
            Cursor.Current = Cursors.Default
            MessageBox.Show(String.Format(Module1.Resources.GetString("id003").ToString, retval), NomApp, MessageBoxButtons.OK, MessageBoxIcon.Error)
            clsDLL = Nothing
            Exit Sub
        End If

        connectedAnalyseur = InfoModeleFenx(clsDLL, chemTemp)

        If connectedAnalyseur.modele <> typeAnalyseur.FEnX.ToString Then
            MessageBox.Show("Inutile, le patch ne concerne que les FEnX v1.", NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
            clsDLL = Nothing
            Exit Sub
        End If

        accueil.statusText.Text = "Vérifications pour la mise à jour ..."
        If verifMaj002OkSurFenx(clsDLL) Then
            accueil.statusText.Text = ""
            retval = clsDLL.Deconnexion
            clsDLL = Nothing
            MessageBox.Show("Impossible, le pacth 002 a déjà été appliqué.", NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If


        logTxt.ecrit_log(VersionApp() & vbTab & ": Application patch 002 -----10/2022-----------------", False)

        ' Cree le dossier Temp s'il n'existe pas
        If Not My.Computer.FileSystem.DirectoryExists(chemTemp & "\Temp") Then
            My.Computer.FileSystem.CreateDirectory(chemTemp & "\Temp")
        End If

        Dim AppVs As String = ChemAppli & "\maj_FEnX1_v2\usr-lib-qt5-qml-Brinolor-Pages"
        Dim PghQt As String = "/usr/lib/qt5/qml/Brinolor/Pages/"


        ' Remplacement des fichiers
        AvecConnexion = TransfertFichier(clsDLL, "DirectMeasuresPage.qml", AppVs, PghQt)
        If AvecConnexion Then
            AvecConnexion = TransfertFichier(clsDLL, "InitPage.qml", AppVs, PghQt)
            If AvecConnexion Then
                AvecConnexion = TransfertFichier(clsDLL, "SettingInformationsPage.qml", AppVs, PghQt)
                If AvecConnexion Then
                    AvecConnexion = TransfertFichier(clsDLL, "SettingsPage.qml", AppVs, PghQt)
                    If AvecConnexion Then
                        AvecConnexion = TransfertFichier(clsDLL, "SettingThresholdPage.qml", AppVs, PghQt)
                        If AvecConnexion Then
                            AvecConnexion = TransfertFichier(clsDLL, "WarningErrorPage.qml", AppVs, PghQt)
                            If AvecConnexion Then
                                AppVs = ChemAppli & "\maj_FEnX1_v2\usr-bin"
                                PghQt = "/usr/bin/"
                                AvecConnexion = TransfertFichier(clsDLL, "IHM_Premium", AppVs, PghQt)
                                If AvecConnexion Then
                                    AvecConnexion = TransfertFichier(clsDLL, "msp_server", AppVs, PghQt)
                                    If AvecConnexion Then
                                        AppVs = ChemAppli & "\maj_FEnX1_v2\usr-lib"
                                        PghQt = "/usr/lib/"
                                        ' The optional fifth argument backs up the device's
                                        ' libBrinolorController.so.4.0.5 as .bak. It then places
                                        ' the 4.0.8 upload under the old 4.0.5 name. The next call
                                        ' uploads 4.0.8 again under its own name, so both names
                                        ' end up holding the new library.
                                        AvecConnexion = TransfertFichier(clsDLL, "libBrinolorController.so.4.0.8", AppVs, PghQt, "libBrinolorController.so.4.0.5")
                                        If AvecConnexion Then
                                            AvecConnexion = TransfertFichier(clsDLL, "libBrinolorController.so.4.0.8", AppVs, PghQt)
                                            If AvecConnexion Then
                                                ' Same backup-then-replace pattern as the controller
                                                ' library above, applied to libMSPPremium: the old
                                                ' 4.0.0 name ends up holding 4.0.4.
                                                AvecConnexion = TransfertFichier(clsDLL, "libMSPPremium.so.4.0.4", AppVs, PghQt, "libMSPPremium.so.4.0.0")
                                                If AvecConnexion Then
                                                    AvecConnexion = TransfertFichier(clsDLL, "libMSPPremium.so.4.0.4", AppVs, PghQt)
                                                    If AvecConnexion Then
                                                        AvecConnexion = TransfertFichier(clsDLL, "libCantor.so.1.3.0", AppVs, PghQt)
                                                        If AvecConnexion Then
                                                            AppVs = ChemAppli & "\maj_FEnX1_v2\usr-lib-qt5-qml-Brinolor-Widgets"
                                                            PghQt = "/usr/lib/qt5/qml/Brinolor/Widgets/"
                                                            AvecConnexion = TransfertFichier(clsDLL, "MenuNavigationWidget.qml", AppVs, PghQt)
                                                            If AvecConnexion Then
                                                                AvecConnexion = TransfertFichier(clsDLL, "PopupWidget.qml", AppVs, PghQt)
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' Same single-pass loop as in appliquerMajFenxV1_n3: a failed marker upload sends it round
        ' once more into the failure branch.
        Do
            If AvecConnexion = False Then
                MessageBox.Show("Impossible de remplacer les fichiers. Contactez Brinolor Electronic", NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
                accueil.statusText.Text = ""
                clsDLL = Nothing
                Exit Sub
            Else
                accueil.statusText.Text = "Suite de mise à jour... "
                retval = clsDLL.Add_Folder("/data/studiel/shock/")
                logTxt.ecrit_log(VersionApp() & vbTab & ": retval=" & retval & " : rep /data/studiel/shock/", False)
                accueil.statusText.Text = "Suite de mise à jour... config_current"

                If Not MajFenxV1_n1_part2(clsDLL) Then
                    MessageBox.Show("Impossible de mettre à jour le fichier /data/cantor/config/config_current. Contactez Brinolor Electronic", NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    accueil.statusText.Text = ""
                    clsDLL = Nothing
                    Exit Sub
                End If

                accueil.statusText.Text = "Suite de mise à jour... config_unit"

                ' config_unit is edited only after config_current succeeded; a failure in either
                ' skips the marker upload.
                If Not MajFenxV1_n1_part3(clsDLL) Then
                    MessageBox.Show("Impossible de mettre à jour le fichier /data/studiel/config/config_unit. Contactez Brinolor Electronic", NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    accueil.statusText.Text = ""
                    clsDLL = Nothing
                    Exit Sub
                End If

                Try
                    My.Computer.FileSystem.DeleteDirectory(chemTemp & "\Temp", FileIO.DeleteDirectoryOption.DeleteAllContents)
                Catch ex2 As Exception

                End Try
                AvecConnexion = TransfertFichier(clsDLL, "maj002.ok", ChemAppli & "\maj_FEnX1_v2\usr-lib", "/usr/lib/")
            End If
        Loop While AvecConnexion = False


        accueil.statusText.Text = ""
        retval = clsDLL.Deconnexion()
        clsDLL = Nothing
        logTxt.ecrit_log(VersionApp() & vbTab & ": Fin Application patch 002 -----10/2022-----------------", False)
        MessageBox.Show("Mises à jour effectuées. Eteignez et rallumez l'analyseur pour que les mises à jour soient effectives", NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
        accueil.StartSurveillance()
    End Sub

    ''' <summary>
    ''' Sets the analyser's system and hardware clocks from this PC by writing a shell script and
    ''' running it in an interactive SSH console window. The time written is the PC's local time
    ''' minus one hour, formatted yyyy-MM-dd HH:mm:ss. hwclock -w -u then stores the system time in
    ''' the hardware clock as UTC.
    ''' </summary>
    Public Sub executeScriptDate()
        If Not verifConnexionFenxByInfoLabel(True) Then
            MessageBox.Show("Analyseur non connecté", NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        accueil.StopSurveillance()

        Dim monTexte As String = vbCrLf & "# Modification de la date et heure" & vbCrLf
        monTexte &= "date --set """ & DateAndTime.Now.AddHours(-1).ToString("yyyy-MM-dd HH:mm:ss") & """" & vbCrLf
        monTexte &= "hwclock -w -u" & vbCrLf
        ' The final read waits for a key so the console stays open until the user dismisses it;
        ' the routine blocks until that window closes.
        monTexte &= "echo -e ""Appuyer sur une touche pour continuer""" & vbCrLf
        monTexte &= "read -n1 -s -r -p ""Appuyer sur une touche pour continuer""" & vbCrLf

        ' The script file in ChemAppli is overwritten on each call.
        My.Computer.FileSystem.WriteAllText(ChemAppli & "\scriptputty.sh", monTexte, False)

        executePuttyScriptSurFenx(ChemAppli & "\scriptputty.sh")


        logTxt.ecrit_log(VersionApp() & vbTab & ": modification de la date et heure par le script putty", False)
        accueil.StartSurveillance()

    End Sub

    ''' <summary>
    ''' Chooses the device address from currentConnection, which InfoModeleFenx sets. Only direct
    ''' WiFi and wired connections have an address; any other type returns without running anything.
    ''' The console runs the script passed with -m, and this method blocks until the console exits.
    ''' </summary>
    Private Sub executePuttyScriptSurFenx(nomDuScript As String)
        Dim UneAdresse As String
        If currentConnection = typeConnection.WiFiDirecte Then
            UneAdresse = "192.168.42.1"
        ElseIf currentConnection = typeConnection.filaire Then
            UneAdresse = "192.168.10.2"
        Else
            UneAdresse = ""
        End If

        If UneAdresse = "" Then Exit Sub

        Dim processusInfo As New ProcessStartInfo
        processusInfo.FileName = ChemAppli & "\putty.exe"
        processusInfo.UseShellExecute = True
        processusInfo.Arguments = " -ssh root@" & UneAdresse & " -pw <ROOT_PASSWORD> -m """ & nomDuScript & """"

        Dim proc As Process = Process.Start(processusInfo)

        Using proc
            proc.WaitForExit()
        End Using

    End Sub

    ''' <summary>
    ''' Uses the same address choice as executePuttyScriptSurFenx, but the command-line client runs
    ''' with -batch so no interactive prompt can stall it. masquerFenetre=True starts it without
    ''' shell execute and without a window; False shows a normal console. The result is never
    ''' assigned, so the function returns False on every path.
    ''' </summary>
    Public Function executePlinkScriptSurFenx(nomDuScript As String, Optional masquerFenetre As Boolean = False) As Boolean
        Dim UneAdresse As String
        If currentConnection = typeConnection.WiFiDirecte Then
            UneAdresse = "192.168.42.1"
        ElseIf currentConnection = typeConnection.filaire Then
            UneAdresse = "192.168.10.2"
        Else
            UneAdresse = ""
        End If

        If UneAdresse = "" Then Exit Function

        Dim processusInfo As New ProcessStartInfo

        processusInfo.FileName = ChemAppli & "\plink.exe"

        processusInfo.UseShellExecute = Not masquerFenetre  ' True pour une fenetre utilisateur normal
        processusInfo.CreateNoWindow = masquerFenetre       ' False pour afficher la fenetre utilisateur
        processusInfo.Arguments = " -ssh root@" & UneAdresse & " -pw <ROOT_PASSWORD> -batch -m """ & nomDuScript & """"

        Dim proc As Process = Process.Start(processusInfo)

        Using proc
            proc.WaitForExit()
        End Using

        proc = Nothing

    End Function

    ''' <summary>
    ''' Applies patch 001 to v1 analysers. It uploads the pages, two binaries and the libraries in
    ''' order, then runs config parts 2 and 3 and uploads maj001.ok. As in patch 002, controller
    ''' library 4.0.6 is placed under both the old 4.0.5 name and its own name.
    ''' </summary>
    Public Sub appliquerMajFenxV1_n1()
        Dim AvecConnexion As Boolean

        AvecConnexion = verifConnexionFenxByInfoLabel(True)
        If AvecConnexion = False Then Exit Sub


        If MessageBox.Show("Vous allez appliquer le patch 001 sur le FENX v1." & vbCr & "Continuer ?", NomApp, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = DialogResult.Cancel Then
            Exit Sub
        End If

        Dim retval As Integer = 999

        Dim clsDLL As New dossierUDs2023.fonctions(MdpAcces)

        accueil.StopSurveillance()

        retval = clsDLL.connexion(Module1.disableAutoFenxDetection)


        If retval <> 0 Then
            Cursor.Current = Cursors.Default
            MessageBox.Show(String.Format(Module1.Resources.GetString("id003").ToString, retval), NomApp, MessageBoxButtons.OK, MessageBoxIcon.Error)
            clsDLL = Nothing
            Exit Sub
        End If

        connectedAnalyseur = InfoModeleFenx(clsDLL, chemTemp)

        If connectedAnalyseur.modele <> typeAnalyseur.FEnX.ToString Then
            MessageBox.Show("Inutile, le patch ne concerne que les FEnX v1.", NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
            clsDLL = Nothing
            Exit Sub
        End If

        accueil.statusText.Text = "Vérifications pour la mise à jour ..."
        If verifMaj001OkSurFenx(clsDLL) Then
            accueil.statusText.Text = ""
            retval = clsDLL.Deconnexion
            clsDLL = Nothing
            MessageBox.Show("Impossible, le pacth 001 a déjà été appliqué.", NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If


        'applique le patch 001

        logTxt.ecrit_log(VersionApp() & vbTab & ": Application patch 001 -----03/2022-----------------", False)

        ' Cree le dossier Temp s'il n'existe pas
        If Not My.Computer.FileSystem.DirectoryExists(chemTemp & "\Temp") Then
            My.Computer.FileSystem.CreateDirectory(chemTemp & "\Temp")
        End If

        Dim AppVs As String = ChemAppli & "\maj_FEnX1_v1\usr-lib-qt5-qml-Brinolor-Pages"
        Dim PghQt As String = "/usr/lib/qt5/qml/Brinolor/Pages/"

        ' Remplacement des fichiers
        AvecConnexion = TransfertFichier(clsDLL, "DirectMeasuresPage.qml", AppVs, PghQt)
        If AvecConnexion Then
            AvecConnexion = TransfertFichier(clsDLL, "InitPage.qml", AppVs, PghQt)
            If AvecConnexion Then
                AvecConnexion = TransfertFichier(clsDLL, "SettingInformationsPage.qml", AppVs, PghQt)
                If AvecConnexion Then
                    AppVs = ChemAppli & "\maj_FEnX1_v1\usr-bin"
                    PghQt = "/usr/bin/"
                    AvecConnexion = TransfertFichier(clsDLL, "IHM_Premium", AppVs, PghQt)
                    If AvecConnexion Then
                        AvecConnexion = TransfertFichier(clsDLL, "msp_server", AppVs, PghQt)
                        If AvecConnexion Then
                            AppVs = ChemAppli & "\maj_FEnX1_v1\usr-lib"
                            PghQt = "/usr/lib/"
                            AvecConnexion = TransfertFichier(clsDLL, "libBrinolorController.so.4.0.6", AppVs, PghQt, "libBrinolorController.so.4.0.5")
                            If AvecConnexion Then
                                AvecConnexion = TransfertFichier(clsDLL, "libBrinolorController.so.4.0.6", AppVs, PghQt)
                                If AvecConnexion Then
                                    ' Both libMSPPremium versions are uploaded under their own
                                    ' names, with no rename.
                                    AvecConnexion = TransfertFichier(clsDLL, "libMSPPremium.so.4.0.0", AppVs, PghQt)
                                    If AvecConnexion Then
                                        AvecConnexion = TransfertFichier(clsDLL, "libMSPPremium.so.4.0.3", AppVs, PghQt)
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' Same loop pattern as the other v1 patches: one pass on success, and a second pass into
        ' the failure branch only if the marker upload throws.
        Do
            If AvecConnexion = False Then
                MessageBox.Show("Impossible de remplacer les fichiers. Contactez Brinolor Electronic", NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
                accueil.statusText.Text = ""
                clsDLL = Nothing
                Exit Sub
            Else
                accueil.statusText.Text = "Suite de mise à jour... "
                retval = clsDLL.Add_Folder("/data/studiel/shock/")
                logTxt.ecrit_log(VersionApp() & vbTab & ": retval=" & retval & " : rep /data/studiel/shock/", False)
                accueil.statusText.Text = "Suite de mise à jour... config_current"

                If Not MajFenxV1_n1_part2(clsDLL) Then
                    MessageBox.Show("Impossible de mettre à jour le fichier /data/cantor/config/config_current. Contactez Brinolor Electronic", NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    accueil.statusText.Text = ""
                    clsDLL = Nothing
                    Exit Sub
                End If

                accueil.statusText.Text = "Suite de mise à jour... config_unit"

                If Not MajFenxV1_n1_part3(clsDLL) Then
                    MessageBox.Show("Impossible de mettre à jour le fichier /data/studiel/config/config_unit. Contactez Brinolor Electronic", NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    accueil.statusText.Text = ""
                    clsDLL = Nothing
                    Exit Sub
                End If

                Try
                    My.Computer.FileSystem.DeleteDirectory(chemTemp & "\Temp", FileIO.DeleteDirectoryOption.DeleteAllContents)
                Catch ex2 As Exception

                End Try
                AvecConnexion = TransfertFichier(clsDLL, "maj001.ok", ChemAppli & "\maj_FEnX1_v1\usr-lib", "/usr/lib/")
            End If
        Loop While AvecConnexion = False


        accueil.statusText.Text = ""
        retval = clsDLL.Deconnexion()
        clsDLL = Nothing
        logTxt.ecrit_log(VersionApp() & vbTab & ": Fin Application patch 001 -----03/2022-----------------", False)
        MessageBox.Show("Mises à jour effectuées. Eteignez et rallumez l'analyseur pour que les mises à jour soient effectives", NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information)
        accueil.StartSurveillance()
    End Sub

    ''' <summary>
    ''' Downloads /data/studiel/config/config_unit into chemTemp\Temp, which the callers create
    ''' beforehand. It sets Waiting_For_Go under /Data/Config_Unit to 180, creating the element when
    ''' missing, and uploads the file back. Returns False when the download or the upload returns
    ''' nonzero. An XML error is only shown in a message, and the file, possibly unchanged, is still
    ''' uploaded.
    ''' </summary>
    Public Function MajFenxV1_n1_part3(clsDLL As dossierUDs2023.fonctions) As Boolean

        Dim retval As Boolean = True

        'Modification de config_unit
        Cursor.Current = Cursors.WaitCursor
        Dim res As Integer
        Dim monFich As String = chemTemp & "\Temp\config_unit"
        res = clsDLL.importFile("config_unit", chemTemp & "\Temp", "/data/studiel/config/", "", "", "", False, False)
        If res = 0 Then
            Dim monDoc As XmlDocument = New XmlDocument
            Try
                monDoc.Load(monFich)

                ' Running this twice is harmless: the second run finds the element and writes the
                ' same value.
                Dim SoloNode As XmlNode = monDoc.SelectSingleNode("/Data/Config_Unit/Waiting_For_Go")
                If SoloNode Is Nothing Then
                    SoloNode = monDoc.SelectSingleNode("/Data/Config_Unit")
                    Dim monElement As XmlElement = monDoc.CreateElement("Waiting_For_Go")
                    monElement.InnerText = "180"
                    SoloNode.AppendChild(monElement)
                Else
                    SoloNode.InnerText = "180"
                End If

                monDoc.Save(monFich)

            Catch ex As Exception
                MessageBox.Show(ex.Message, NomApp)
            End Try

            res = clsDLL.exportFile("config_unit", chemTemp & "\Temp", "/data/studiel/config/", "", "", "", False)

            If res <> 0 Then
                retval = False
            End If
        Else
            retval = False
        End If
        logTxt.ecrit_log(VersionApp() & vbTab & ": retval=" & res & " : maj partie 3 : /data/studiel/config/config_unit", False)

        Cursor.Current = Cursors.Default

        Return retval
    End Function

    ''' <summary>
    ''' Updates /data/cantor/config/config_current. It adds four accuracy parameters when
    ''' ValeurLalphavjlimite is absent, then sets the Tau values in the fourth parameter block. The
    ''' file goes through chemTemp\Temp and is uploaded even after an XML error; the error is logged
    ''' and makes the result False.
    ''' </summary>
    Public Function MajFenxV1_n3_config_current(clsDLL As dossierUDs2023.fonctions) As Boolean

        Dim retval As Boolean = True

        'Modification de config_current
        Cursor.Current = Cursors.WaitCursor
        Dim res As Integer
        Dim monFich As String = chemTemp & "\Temp\config_current"
        res = clsDLL.importFile("config_current", chemTemp & "\Temp", "/data/cantor/config/", "", "", "", False, False)
        If res = 0 Then
            Dim monDoc As XmlDocument = New XmlDocument
            Try
                monDoc.Load(monFich)

                Dim param1found As Boolean
                ' SelectSingleNode returns the first t under /t/t[2]/t[2]. The additions happen
                ' only when that node's n attribute names the AlgorithmAccuracyChecks group.
                Dim SoloNode As XmlNode = monDoc.SelectSingleNode("/t/t[2]/t[2]/t")

                '---- Ajoute les paramètres s'il n'existe pas de paramètre ValeurLalphavjlimite ---

                Dim liste As XmlNodeList

                liste = SoloNode.ChildNodes

                For Each el As XmlNode In liste
                    ' A child without an a attribute throws here and ends the edit through the
                    ' Catch.
                    If el.Attributes("a").Value = "ValeurLalphavjlimite" Then
                        param1found = True
                        Exit For
                    End If
                Next


                ' ValeurLalphavjlimite is appended last of the four, so its presence means the
                ' block was added before and a rerun adds nothing.
                If param1found <> True Then

                    If SoloNode.Attributes("n").Value = "com::brinolor::nap::AlgorithmAccuracyChecks" Then
                        Dim monElement As XmlElement
                        Dim monAttrib As XmlAttribute

                        ' <d a="Lim_ratio_vj">0.2</d>
                        monElement = monDoc.CreateElement("d")
                        monAttrib = monDoc.CreateAttribute("a")
                        monAttrib.Value = "Lim_ratio_vj"
                        monElement.InnerText = "0.2"
                        monElement.Attributes.Append(monAttrib)
                        SoloNode.AppendChild(monElement)

                        ' <d a="LimiteLalphavj">1.2</d>
                        monElement = monDoc.CreateElement("d")
                        monAttrib = monDoc.CreateAttribute("a")
                        monAttrib.Value = "LimiteLalphavj"
                        monElement.InnerText = "1.2"
                        monElement.Attributes.Append(monAttrib)
                        SoloNode.AppendChild(monElement)

                        ' <tp a="Tratiovj_0">10.0</tp>
                        monElement = monDoc.CreateElement("tp")
                        monAttrib = monDoc.CreateAttribute("a")
                        monAttrib.Value = "Tratiovj_0"
                        monElement.InnerText = "10.0"
                        monElement.Attributes.Append(monAttrib)
                        SoloNode.AppendChild(monElement)

                        ' <d a="ValeurLalphavjlimite">1.2</d>
                        monElement = monDoc.CreateElement("d")
                        monAttrib = monDoc.CreateAttribute("a")
                        monAttrib.Value = "ValeurLalphavjlimite"
                        monElement.InnerText = "1.2"
                        monElement.Attributes.Append(monAttrib)
                        SoloNode.AppendChild(monElement)


                        monDoc.Save(monFich)
                    End If

                End If

                ' Only tp children of the fourth t are touched, and names not listed keep their
                ' values. For example, Tau2_t1 becomes 6.50000 and TauZn_t0 becomes 8.00000.
                Dim liste2 As XmlNodeList = monDoc.SelectNodes("/t/t[2]/t[2]/t[4]/tp")

                For i = 0 To liste2.Count - 1

                    ' The document is saved after each match, so the file on disk holds every
                    ' change once the loop ends.
                    If liste2(i).Attributes("a").Value = "Tau1_t0" Then
                        liste2(i).InnerText = "5.00000"
                        monDoc.Save(monFich)

                    ElseIf liste2(i).Attributes("a").Value = "Tau1_t1" Then
                        liste2(i).InnerText = "5.50000"
                        monDoc.Save(monFich)

                    ElseIf liste2(i).Attributes("a").Value = "Tau2_t0" Then
                        liste2(i).InnerText = "6.00000"
                        monDoc.Save(monFich)

                    ElseIf liste2(i).Attributes("a").Value = "Tau2_t1" Then
                        liste2(i).InnerText = "6.50000"
                        monDoc.Save(monFich)

                    ElseIf liste2(i).Attributes("a").Value = "Tau3_t0" Then
                        liste2(i).InnerText = "7.00000"
                        monDoc.Save(monFich)

                    ElseIf liste2(i).Attributes("a").Value = "Tau3_t1" Then
                        liste2(i).InnerText = "7.00000"
                        monDoc.Save(monFich)

                    ElseIf liste2(i).Attributes("a").Value = "Tau4_t0" Then
                        liste2(i).InnerText = "7.00000"
                        monDoc.Save(monFich)

                    ElseIf liste2(i).Attributes("a").Value = "Tau4_t1" Then
                        liste2(i).InnerText = "7.00000"
                        monDoc.Save(monFich)

                    ElseIf liste2(i).Attributes("a").Value = "TauTi_t0" Then
                        liste2(i).InnerText = "8.00000"
                        monDoc.Save(monFich)

                    ElseIf liste2(i).Attributes("a").Value = "TauTi_t1" Then
                        liste2(i).InnerText = "9.00000"
                        monDoc.Save(monFich)

                    ElseIf liste2(i).Attributes("a").Value = "TauZn_t0" Then
                        liste2(i).InnerText = "8.00000"
                        monDoc.Save(monFich)

                    ElseIf liste2(i).Attributes("a").Value = "TauZn_t1" Then
                        liste2(i).InnerText = "9.00000"
                        monDoc.Save(monFich)
                    End If

                Next


            Catch ex As Exception
                logTxt.ecrit_log(VersionApp() & vbTab & " : MajFenxV1_n3_config_current : " & ex.Message, True)
                retval = False
            End Try

            res = clsDLL.exportFile("config_current", chemTemp & "\Temp", "/data/cantor/config/", "", "", "", False)

            If res <> 0 Then
                retval = False
            End If
        Else
            retval = False
        End If
        logTxt.ecrit_log(VersionApp() & vbTab & ": retval=" & res & " : MajFenxV1_n3_config_current : /data/cantor/config/config_current", False)

        Cursor.Current = Cursors.Default

        Return retval
    End Function

    ''' <summary>
    ''' Updates config_current for patches 001 and 002, and for 003 when neither of those ran. It
    ''' sets Trefvj_0 to 10.0000, appends LimBrKalpha_0 with value 250 to the
    ''' AlgorithmParticularities group, and sets the PRET line of amptekConfig to "PRET=OFF;". The
    ''' file goes through chemTemp\Temp and is uploaded whatever happened in the edit.
    ''' </summary>
    Public Function MajFenxV1_n1_part2(clsDLL As dossierUDs2023.fonctions) As Boolean

        Dim retval As Boolean = True

        'Modification de config_current
        Cursor.Current = Cursors.WaitCursor
        Dim res As Integer
        Dim monFich As String = chemTemp & "\Temp\config_current"
        res = clsDLL.importFile("config_current", chemTemp & "\Temp", "/data/cantor/config/", "", "", "", False, False)
        If res = 0 Then
            Dim monDoc As XmlDocument = New XmlDocument
            Try
                monDoc.Load(monFich)

                ' Only the very first tp of the first group is tested; Trefvj_0 anywhere else is
                ' not changed.
                Dim SoloNode As XmlNode = monDoc.SelectSingleNode("/t/t[2]/t[2]/t/tp")

                If SoloNode.Attributes("a").Value = "Trefvj_0" Then
                    SoloNode.InnerText = "10.0000"
                    monDoc.Save(monFich)
                End If

                SoloNode = monDoc.SelectSingleNode("/t/t[2]/t[2]/t[5]")
                If SoloNode.Attributes("n").Value = "com::brinolor::nap::AlgorithmParticularities" Then
                    Dim monElement As XmlElement
                    Dim monAttrib As XmlAttribute
                    ' No existing LimBrKalpha_0 is searched for, so each call appends another
                    ' element.
                    monElement = monDoc.CreateElement("d")
                    monElement.InnerText = "250"
                    monAttrib = monDoc.CreateAttribute("a")
                    monAttrib.Value = "LimBrKalpha_0"
                    monElement.Attributes.Append(monAttrib)
                    SoloNode.AppendChild(monElement)
                    monDoc.Save(monFich)

                End If


                SoloNode = monDoc.SelectSingleNode("/t/t[2]/t[3]/las")
                ' If the first las of the third group is not amptekConfig, the result is False,
                ' yet the file with the earlier changes is still uploaded. If no child starts with
                ' PRET, nothing changes and the result stays True.
                If SoloNode.Attributes("a").Value = "amptekConfig" Then
                    For Each uneLigne As XmlNode In SoloNode.ChildNodes
                        If uneLigne.InnerText.StartsWith("PRET") Then
                            uneLigne.InnerText = "PRET=OFF;"
                            monDoc.Save(monFich)
                            Exit For
                        End If
                    Next

                Else
                    retval = False
                End If

            Catch ex As Exception
                logTxt.ecrit_log(VersionApp() & vbTab & " : MajFenxV1_n1_part2 : " & ex.Message, True)
                retval = False
            End Try

            ' The upload runs even after an edit failure. The download code, the edit flag and
            ' this upload code together decide the result.
            res = clsDLL.exportFile("config_current", chemTemp & "\Temp", "/data/cantor/config/", "", "", "", False)

            If res <> 0 Then
                retval = False
            End If
        Else
            retval = False
        End If
        logTxt.ecrit_log(VersionApp() & vbTab & ": retval=" & res & " : maj partie 2 : /data/cantor/config/config_current", False)

        Cursor.Current = Cursors.Default

        Return retval
    End Function


End Module
