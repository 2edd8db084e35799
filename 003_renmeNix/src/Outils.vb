Imports System.Net.Mail
Imports System.Text
Imports System.Security
Imports System.Security.Cryptography
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Net
Imports System.Globalization
Imports System.Windows.Forms

Public Class Outils

  Public  PieceJointe As New List(Of String)
#Region "FTP"
   ''' <summary>
   ''' Holds the result of the last successful listFichiersFtp call, one entry per line of the
   ''' server's name listing. It is cleared only after the server has answered, so a failed request
   ''' leaves the previous listing in place.
   ''' </summary>
   Public listeFichiers As New List(Of String)

  Public Function GetUserName() As String
        If TypeOf My.User.CurrentPrincipal Is Global.System.Security.Principal.WindowsPrincipal Then
            'The application is using Windows authentication. The name parts are separated by a backslash.(windows) (ou ce nom est le domaine/nom utilisateur)
            Dim parts() As String = Split(My.User.Name, "\")
            Return (parts(1))
        Else
            Return (Split(System.Security.Principal.WindowsIdentity.GetCurrent.Name, "\").Last)
        End If

    End Function

    ''' <summary>
    ''' Native call in advpack.dll: a non-zero return means the current user is an administrator;
    ''' both arguments are passed as zero.
    ''' </summary>
    Private Declare Function IsNTAdmin Lib "advpack.dll" (ByVal dwReserved As Integer, ByRef lpdwReserved As Integer) As Integer


    Public Function isUserAdmin() As Boolean
        ' CBool turns any non-zero result into True, so only a zero return reports a
        ' non-administrator.
        If Not CBool(IsNTAdmin(0, 0)) Then
            isUserAdmin = False
            Exit Function
        Else
            isUserAdmin = True
        End If
    End Function

    ''' <summary>
    ''' Replaces each character of AccChars with the character at the same index in RegChars; spaces
    ''' and apostrophes become underscores, so "l'été à" gives "l_ete_a". The two strings are
    ''' aligned position by position and hold 63 characters each; an insertion in one without the
    ''' other shifts every later mapping, and a shorter RegChars throws.
    ''' </summary>
    Public Function UnAccent(ByVal aString As String) As String
        Dim AccChars() As Char = " 'àèìòùÀÈÌÒÙ äëïöüÄËÏÖÜâêîôûÂÊÎÔÛáéíóúÁÉÍÓÚðÐýÝãñõÃÑÕšŠžŽçÇåÅøØ".ToCharArray
        Dim RegChars() As Char = "__aeiouAEIOU aeiouAEIOUaeiouAEIOUaeiouAEIOUdDyYanoANOsSzZcCaAoO".ToCharArray
        For i As Integer = 0 To AccChars.GetUpperBound(0)
            aString = aString.Replace(AccChars(i), RegChars(i))
        Next
        Return aString
    End Function

    ''' <summary>
    ''' Sends an NLST request for pathFtp plus the typeFile wildcard and stores each returned line
    ''' in listeFichiers. It returns True only when the whole response was read; on any exception it
    ''' shows the error and returns False, the function's default value.
    ''' </summary>
    Public Function listFichiersFtp(ByVal pathFtp As String, ByVal userName As String, ByVal password As String, Optional ByVal typeFile As String = "*.*") As Boolean
        Try
            Dim ftpRequest As FtpWebRequest = DirectCast(FtpWebRequest.Create(pathFtp & "/" & typeFile), FtpWebRequest)
            ftpRequest.Method = Net.WebRequestMethods.Ftp.ListDirectory 'NLST
            ftpRequest.Credentials = New NetworkCredential(userName, password)

            ' The wait cursor stays until the reset after the Try block, which runs both after
            ' success and after a caught error.
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Dim liFtpResponse As System.Net.FtpWebResponse = DirectCast(ftpRequest.GetResponse(), FtpWebResponse)
            Dim liStream As Stream = liFtpResponse.GetResponseStream()
            Dim readStream As New StreamReader(liStream)
            listeFichiers.Clear()
            Do While Not readStream.EndOfStream
                listeFichiers.Add(readStream.ReadLine())
            Loop

            readStream.Close()
            liFtpResponse.Close()
            listFichiersFtp = True
        Catch ex As Exception
            ' nomApp is this class's function giving the assembly name, used as the dialog
            ' caption.
            MessageBox.Show(ex.ToString, nomApp)
        End Try
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Function

    ''' <summary>
    ''' Downloads through My.Computer.Network with the given credentials, no progress UI, a 100000
    ''' ms timeout and overwrite enabled, so an existing local file is replaced. It returns False on
    ''' failure, and the error dialog can be suppressed with afficheMsgErr.
    ''' </summary>
    Public Function downloadFileFtp(ByVal Fichier As String, ByVal localFileDestination As String, ByVal userName As String, ByVal password As String, Optional ByVal afficheMsgErr As Boolean = True) As Boolean
        Try
            My.Computer.Network.DownloadFile( _
               DirectCast(Fichier, String), DirectCast(localFileDestination, String), userName, password, False, 100000, True)
            Return True
        Catch ex As Exception
            If afficheMsgErr Then
                MessageBox.Show("Erreur : " & ex.ToString, nomApp)
            End If
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same as downloadFileFtp but with no credentials and the two-argument overload, which does
    ''' not overwrite: an existing destination file makes the call fail and return False.
    ''' </summary>
    Public Function downloadFileFtpDirect(ByVal Fichier As String, ByVal localFileDestination As String, Optional ByVal afficheMsgErr As Boolean = True) As Boolean
        Try
            My.Computer.Network.DownloadFile( _
               DirectCast(Fichier, String), DirectCast(localFileDestination, String))
            Return True
        Catch ex As Exception
            If afficheMsgErr Then
                MessageBox.Show("Erreur : " & ex.ToString, nomApp)
            End If
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Uploads with explicit credentials; unlike the download functions, an error is always shown
    ''' in a dialog before returning False.
    ''' </summary>
    Public Function uploadFileFtp(ByVal Fichier As String, ByVal ftpFileDestination As String, ByVal userName As String, ByVal password As String) As Boolean
        Try
            My.Computer.Network.UploadFile( _
                Fichier, ftpFileDestination, userName, password)
            Return True
        Catch ex As Exception
            MessageBox.Show("Erreur : " & ex.ToString, nomApp)
            Return False
        End Try
    End Function

#End Region


    ''' <summary>
    ''' Reverse-resolves an address through Dns.GetHostEntry and returns the host name. There is no
    ''' Try here, so resolution errors reach the caller.
    ''' </summary>
    Public Function IPToDNS(ByVal ip As String) As String
        Dim hostEntry As System.Net.IPHostEntry
        hostEntry = System.Net.Dns.GetHostEntry(ip)
        Return hostEntry.HostName
    End Function

    ''' <summary>
    ''' Walks down the ActiveControl chain while the current control is a ContainerControl and
    ''' returns the deepest one reached. For a form whose active control is a user control with a
    ''' focused text box, the text box is returned. A non-container argument comes back unchanged,
    ''' and a container with no active control yields Nothing.
    ''' </summary>
    Public Function FindFocussedControl(ByVal ctr As Control) As Control
        Dim containerCtr As ContainerControl = TryCast(ctr, ContainerControl)
        While containerCtr IsNot Nothing
            ctr = containerCtr.ActiveControl
            containerCtr = TryCast(ctr, ContainerControl)
        End While
        Return ctr
    End Function

    ''' <summary>
    ''' Returns the assembly name; the message boxes in this class use it as their caption.
    ''' </summary>
    Public Function nomApp() As String
        Dim nomSoft As String = My.Application.Info.AssemblyName
        Return nomSoft
    End Function

    ''' <summary>
    ''' Reports only whether any network connection is available; it does not test that a remote
    ''' host can be reached.
    ''' </summary>
    Public Function IsInternetConnect() As Boolean
        If My.Computer.Network.IsAvailable Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' ANSI versions of the Win32 locale functions, used by the DecimalSeparator property for the
    ''' user's default locale.
    ''' </summary>
    Private Declare Function GetLocaleInfo Lib "kernel32" Alias _
      "GetLocaleInfoA" (ByVal Locale As Integer, ByVal LCTYPE As _
      Integer, ByVal lpLCData As String, ByVal cchData As Integer) _
      As Integer

    Private Declare Function SetLocaleInfo Lib "kernel32" Alias _
      "SetLocaleInfoA" (ByVal Locale As Integer, ByVal LCTYPE As _
      Integer, ByVal lpLCData As String) As Integer

    Private Declare Function GetUserDefaultLCID Lib "kernel32" () As _
      Integer

    Private Const LOCALE_SDECIMAL = &HE

    ''' <summary>
    ''' The first call passes an empty buffer of size 0, so it returns the required length including
    ''' the terminating null. One is subtracted, a buffer of that many spaces is allocated, and a
    ''' second call fills it. For a comma separator the first call returns 2, the buffer holds one
    ''' space, and the second call writes ",".
    ''' </summary>
    Public Property DecimalSeparator() As String
        Get
            Dim Locale As Integer
            Dim nSize As Integer
            Dim Buffer As String

            Locale = GetUserDefaultLCID()
            nSize = GetLocaleInfo(Locale, LOCALE_SDECIMAL, "", 0) - 1
            Buffer = Space(nSize)
            GetLocaleInfo(Locale, LOCALE_SDECIMAL, Buffer, nSize + 1)

            Return Buffer

        End Get
        Set(ByVal Value As String)
            ' Only "." or "," are written; any other value is ignored silently. The write changes
            ' the user's default locale setting, which other programs read as well.
            If Value <> "" Then
                If Value = "." Or Value = "," Then
                    SetLocaleInfo(GetUserDefaultLCID(), LOCALE_SDECIMAL, Value)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Compares two "major.minor.build" strings numerically, part by part. It returns True when
    ''' versionLigne is higher and False when the strings are equal or version1 is higher. For
    ''' "1.4.2" against "1.10.0" the majors tie, and 4 &lt; 10 gives True. Exit Function returns the
    ''' default False. A string with fewer than two dots makes Mid throw, and the catch ends in
    ''' False.
    ''' </summary>
    Public Function versionCompare(ByVal version1 As String, ByVal versionLigne As String) As Boolean
        Try
            If version1 = versionLigne Then
                Exit Function
            End If
            Dim nPos As Integer = InStr(1, version1, ".")
            Dim part1 As String = Mid(version1, 1, nPos - 1)
            Dim nPos2 As Integer = InStr(1, versionLigne, ".")
            Dim part2 As String = Mid(versionLigne, 1, nPos2 - 1)
            If Val(part1) > Val(part2) Then
                Exit Function
            End If
            If Val(part1) < Val(part2) Then Return True
            version1 = Mid(version1, nPos + 1)
            versionLigne = Mid(versionLigne, nPos2 + 1)
            nPos = InStr(1, version1, ".")
            Dim part3 As String = Mid(version1, 1, nPos - 1)
            nPos2 = InStr(1, versionLigne, ".")
            Dim part4 As String = Mid(versionLigne, 1, nPos2 - 1)

            If Val(part3) > Val(part4) Then
                Exit Function
            End If
            If Val(part3) < Val(part4) Then Return True

            version1 = Mid(version1, nPos + 1)
            versionLigne = Mid(versionLigne, nPos2 + 1)
            ' The last part is compared through Val on the whole remainder, so if it ties, True is
            ' still returned; the string-equality test above is the only path to False for
            ' matching versions.
            If Val(version1) > Val(versionLigne) Then
                Exit Function
            End If
            Return True
        Catch ex As Exception

        End Try
        Return False
    End Function

    ''' <summary>
    ''' Compares the same three parts as versionCompare and writes each pair to the console. It
    ''' returns True as soon as a part of versionLigne is numerically greater than the part at the
    ''' same position in version1. An exception yields the default False.
    ''' </summary>
    Public Function versionCompareOLd(ByVal version1 As String, ByVal versionLigne As String) As Boolean
        Dim resul As Boolean
        Try
            Dim nPos As Integer = InStr(1, version1, ".")
            Dim nPos2 As Integer
            Dim part1 As String = Mid(version1, 1, nPos - 1)
            Dim part2 As String
            nPos2 = InStr(1, versionLigne, ".")
            part2 = Mid(versionLigne, 1, nPos2 - 1)
            Console.WriteLine("1=" + part1.ToString + " " + part2.ToString)
            If Val(part1) < Val(part2) Then
                resul = True
                Return resul
            End If
            version1 = Mid(version1, nPos + 1)
            versionLigne = Mid(versionLigne, nPos2 + 1)
            nPos = InStr(1, version1, ".")
            Dim part3 As String = Mid(version1, 1, nPos - 1)
            nPos2 = InStr(1, versionLigne, ".")
            Dim part4 As String = Mid(versionLigne, 1, nPos2 - 1)
            Console.WriteLine("2=" + part3.ToString + " " + part4.ToString)
            If Val(part3) < Val(part4) Then
                resul = True
                Return resul
            End If

            version1 = Mid(version1, nPos + 1)
            versionLigne = Mid(versionLigne, nPos2 + 1)
            Console.WriteLine("3=" + part3.ToString + " " + part4.ToString)
            If Val(version1) < Val(versionLigne) Then
                resul = True
            End If
            Return resul
        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Lists the products that have an online version page; versionEnLigne matches on the
    ''' lowercased member name.
    ''' </summary>
    Public Enum nomLogiciel
        Distotablet
        Qeos
        Peltevo
        Batwindows
    End Enum

    ''' <summary>
    ''' Maps the product to its version page, downloads it, and returns the text between the first
    ''' "&lt;p&gt;" and the first "&lt;/p&gt;". A page containing "&lt;p&gt;1.4.2&lt;/p&gt;" returns
    ''' "1.4.2". An unmapped product gives "????", and any download or parsing exception gives
    ''' "???Err".
    ''' </summary>
    Public Function versionEnLigne(ByVal nomSoft As nomLogiciel) As String
        Dim adresse As String = ""
        Try
            Select Case nomSoft.ToString.ToLower
                Case "distotablet"
                    adresse = "http://www.logiciels-maj.example/version_dt.html"
                Case "peltevo"
                    adresse = "http://www.logiciels-maj.example/version_peltevo.html"
                Case "batwindows"
                    adresse = "http://www.logiciels-maj.example/version_bw.html"
                Case "qeos"
                    adresse = "http://www.logiciels-maj.example/version_qeos.html"
                Case Else
                    adresse = ""
            End Select

            If adresse = "" Then
                versionEnLigne = "????"
                Exit Function
            End If
            Dim cli As New WebClient
            Dim page As String = cli.DownloadString(adresse)
            Dim tag As String = "<p>"
            Dim Col As Integer = page.IndexOf(tag) + tag.Length
            ' Builds the closing tag from the opening one by inserting "/" after "<", turning
            ' "<p>" into "</p>".
            tag = "</" + tag.Substring(1)
            Dim Col2 As Integer = page.IndexOf(tag)
            ' If "</p>" is absent, Col2 is -1 and Substring throws, which ends in "???Err".
            versionEnLigne = page.Substring(Col, Col2 - Col)
        Catch ex As Exception
            versionEnLigne = "???Err"
        End Try
    End Function


    Public Function versionApp() As String
        Dim version As String = My.Application.Info.Version.Major.ToString + "." + My.Application.Info.Version.Minor.ToString + "." + My.Application.Info.Version.Build.ToString
        Return version

    End Function


    Public Function versionApp2(ByVal versionToFormat As String) As String
        ' 1.2.12.0 -> 01.02.12
        Dim partMajeure As Integer = versionToFormat.Substring(0, versionToFormat.IndexOf("."))
        versionToFormat = versionToFormat.Substring(versionToFormat.IndexOf(".") + 1)
        Dim partMineure As Integer = versionToFormat.Substring(0, versionToFormat.IndexOf("."))
        versionToFormat = versionToFormat.Substring(versionToFormat.IndexOf(".") + 1)
        ' Everything after the second dot is converted as the build part. ToString("00") pads each
        ' part to at least two digits, so 3 becomes "03" while 123 stays "123".
        Dim partBuild As Integer = versionToFormat.Substring(0)
        Dim versionOK As String = partMajeure.ToString("00") & "." & partMineure.ToString("00") & "." & partBuild.ToString("00")
        Return versionOK
    End Function


    Public Function isValidEmail(ByVal adresse As String) As Boolean
        ' The local part accepts word characters, dots and hyphens. The domain must be one label
        ' followed by one or more dot-suffixes of 2 to 5 word characters, so a domain ending in a
        ' six-letter suffix is rejected.
        Dim expreg As New Regex("^([\w\.\-]+)@([\w\-]+)((\.(\w){2,5})+)$")
        Return expreg.IsMatch(adresse)
    End Function


    '################################ EMAIL #############################################################

    Public Function DateFrancais(ByVal laDate As String) As Date
        '// Définit la langue "French" pour la culture en cours
        Dim MaCulture As New CultureInfo("fr-FR")
        ' Parses with French rules, day before month, so "03/04" is read as the 3rd day of the
        ' fourth month. ToShortDateString produces a string in the current culture, which VB
        ' converts back to Date for the return value. The time of day is dropped.
        Return Date.Parse(laDate, MaCulture).ToShortDateString
    End Function


    'supprimer les caractèrs invalides
    Public Function validTexteCharRegex(ByVal nomChaine As String) As String
        Dim nomChainReturn As String = nomChaine
        Dim charFound As Integer

        ' Every invalid file-name character, then every invalid path character, is replaced with
        ' "-", so "a/b:c" becomes "a-b-c". The InStr test only skips Replace when the character is
        ' absent.
        For Each c In System.IO.Path.GetInvalidFileNameChars
            charFound = InStr(nomChainReturn, c)
            If charFound > 0 Then
                nomChainReturn = nomChainReturn.Replace(c, "-")
            End If
        Next

        For Each c In System.IO.Path.GetInvalidPathChars
            charFound = InStr(nomChainReturn, c)
            If charFound > 0 Then
                nomChainReturn = nomChainReturn.Replace(c, "-")
            End If
        Next
        Return nomChainReturn
    End Function

    ''' <summary>
    ''' Builds an HTML, UTF-8, high-priority message that asks for delivery notifications on success
    ''' and failure. It adds an optional blind copy, read-receipt headers and existing attachments.
    ''' It returns True after a successful send; any exception resets the cursor, shows the error
    ''' and returns False.
    ''' </summary>
    Public Function sendEmail(ByVal adresseEmailExpediteur As String, ByVal adresseEmailDestinataire As String, ByVal sujet As String, ByVal corpsDeMessage As String, ByVal Pj As List(Of String), ByVal smtpServer As String, ByVal useSSL As Boolean, Optional ByVal port As Integer = 25, Optional ByVal SSLemailExp As String = "", Optional ByVal SSLMmotDePasse As String = "", Optional ByVal timeOut As Integer = 100000, Optional ByVal CopieCachée As String = "", Optional ByVal accuseRecept As Boolean = False) As Boolean
        Try


            Dim smtpClnt As New SmtpClient()
            Dim mailMsg As New MailMessage()

            ' Credentials are set only in the SSL branch, so without useSSL the message is sent
            ' with no authentication.
            smtpClnt.UseDefaultCredentials = False

            If useSSL Then
                smtpClnt.Credentials = New System.Net.NetworkCredential(SSLemailExp, SSLMmotDePasse)
                smtpClnt.EnableSsl = True
            End If
            smtpClnt.Port = port
            smtpClnt.Host = smtpServer

            smtpClnt.Timeout = timeOut

            mailMsg.From = New MailAddress(adresseEmailExpediteur)

            mailMsg.To.Add(adresseEmailDestinataire)
            mailMsg.Subject = sujet
            mailMsg.DeliveryNotificationOptions = DeliveryNotificationOptions.OnSuccess Or DeliveryNotificationOptions.OnFailure
            mailMsg.Priority = System.Net.Mail.MailPriority.High

            If CopieCachée <> "" Then
                mailMsg.Bcc.Add(CopieCachée)
            End If

            mailMsg.IsBodyHtml = True
            ' Only CRLF pairs become line breaks, and the rest of the body is passed as HTML, not
            ' escaped.
            mailMsg.Body = corpsDeMessage.Replace(vbCrLf, "<br />")
            mailMsg.BodyEncoding = System.Text.Encoding.UTF8
            If accuseRecept Then
                mailMsg.Headers.Add("Read-Receipt-To", adresseEmailExpediteur)
                mailMsg.Headers.Add("Disposition-Notification-To", adresseEmailExpediteur)
            End If

            If Not Pj Is Nothing Then
                If Pj.Count > 0 Then
                    For i As Integer = 0 To Pj.Count - 1
                        ' Existence is checked on the path as given, but the attachment is opened
                        ' from the trimmed path; missing files are skipped without notice.
                        If My.Computer.FileSystem.FileExists(Pj.Item(i)) Then  ' ajout verif existance
                            mailMsg.Attachments.Add(New Attachment(Trim(Pj.Item(i))))
                        End If
                    Next

                End If
            End If

            Cursor.Current = Cursors.WaitCursor
            smtpClnt.Send(mailMsg)
            Cursor.Current = Cursors.Default
            sendEmail = True

            ' Disposing the message releases the attachment files; this is reached only after a
            ' successful send.
            mailMsg.Dispose()

            Return True
        Catch e As Exception
            Cursor.Current = Cursors.Default
            MsgBox(e.ToString)
            Return False
        End Try

    End Function


    '################################ CRYPT #############################################################

    Public Function AES_Encrypt(ByVal input As String, ByVal pass As String) As String
        Dim AES As New RijndaelManaged
        Dim Hash_AES As New MD5CryptoServiceProvider
        Dim encrypted As String = ""
        Try
            Dim hash(31) As Byte
            Dim temp As Byte() = Hash_AES.ComputeHash(ASCIIEncoding.ASCII.GetBytes(pass))
            Array.Copy(temp, 0, hash, 0, 16)
            Array.Copy(temp, 0, hash, 15, 16)
            AES.Key = hash
            AES.Mode = CipherMode.ECB
            Dim DESEncrypter As ICryptoTransform = AES.CreateEncryptor
            Dim Buffer As Byte() = ASCIIEncoding.UTF8.GetBytes(input)
            encrypted = Convert.ToBase64String(DESEncrypter.TransformFinalBlock(Buffer, 0, Buffer.Length))
            Return encrypted
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Mirrors AES_Encrypt exactly: same key derivation, ECB mode and UTF-8 text. Text from
    ''' AES_Encrypt is recovered only with the same password. Invalid Base64, or a padding error
    ''' that a wrong password usually causes, returns Nothing.
    ''' </summary>
    Public Function AES_Decrypt(ByVal input As String, ByVal pass As String) As String
        Dim AES As New RijndaelManaged
        Dim Hash_AES As New MD5CryptoServiceProvider
        Dim decrypted As String
        Try
            Dim hash(31) As Byte
            Dim temp As Byte() = Hash_AES.ComputeHash(ASCIIEncoding.ASCII.GetBytes(pass))
            Array.Copy(temp, 0, hash, 0, 16)
            Array.Copy(temp, 0, hash, 15, 16)
            AES.Key = hash
            AES.Mode = CipherMode.ECB
            Dim DESDecrypter As ICryptoTransform = AES.CreateDecryptor
            Dim Buffer As Byte() = Convert.FromBase64String(input)
            decrypted = ASCIIEncoding.UTF8.GetString(DESDecrypter.TransformFinalBlock(Buffer, 0, Buffer.Length))
            Return decrypted
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Function GetIsValidName(ByVal strFileName As String) As Boolean

        'Function returns True if file name is valid, else it returns False
        'A file name can not contain any of the following characters:
        '\/:*?"<>|
        Dim i As Long

        ' The list checked is longer than the one in the comment above, also rejecting ; { } ~ ^
        ' and §. The flag is set on the first match and inverted afterwards, so True means none of
        ' these characters was found; "a;b" gives False.
        For i = 1 To Len("\/:;{}~^§*?""<>|")
            If InStr(strFileName, Mid$("\/:;{}~^§*?""<>|", i, 1)) Then
                GetIsValidName = True
                Exit For
            End If
        Next i

        GetIsValidName = Not GetIsValidName

    End Function

    Public Function ArrondiSup(ByVal vValeur As Double, Optional ByVal byNbDec As Byte = 2) As Double
        ' Rounds toward positive infinity at byNbDec decimals using -Int(-x). With 2.341 and 2
        ' decimals: -234.1 becomes -235 under Int, and the negation gives 235, so 2.35. With
        ' -2.349 the result is -2.34.
        ArrondiSup = (-Int(-vValeur * (10 ^ byNbDec))) / (10 ^ byNbDec)
    End Function

    ''' <summary>
    ''' Returns True when the files differ or cannot be compared: a Nothing path, a read error or a
    ''' different length. False comes only from reaching the end with equal bytes, as the function's
    ''' default value.
    ''' </summary>
    Public Function test_difference(ByVal fichier1 As String, ByVal fichier2 As String) As Boolean
        Try
            If fichier1 Is Nothing Then
                Return True
            End If
            If fichier2 Is Nothing Then
                Return True
            End If

            Dim fileItem1() As Byte = My.Computer.FileSystem.ReadAllBytes(fichier1)
            Dim fileItem2() As Byte = My.Computer.FileSystem.ReadAllBytes(fichier2)
            If Not fileItem1.Length = fileItem2.Length Then
                Return True
            End If
            If Not fileItem1.SequenceEqual(fileItem2) Then Return True
        Catch ex As Exception
            Return True
        End Try


    End Function

    ''' <summary>
    ''' Encodes the string's UTF-8 bytes as Base64. A Nothing input throws inside GetBytes and
    ''' returns "".
    ''' </summary>
    Public Function base64FluxEncode(ByVal fluxToEncode As String) As String
        Dim fichier As String = fluxToEncode
        Try
            Return Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(fichier))
        Catch ex As Exception
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Reverses base64FluxEncode. Invalid Base64 returns "", which cannot be told apart from
    ''' decoding an empty string.
    ''' </summary>
    Public Function base64FluxDecode(ByVal fluxToDecode As String) As String
        Dim fichier As String = fluxToDecode
        Try
            Dim Enc() As Byte = Convert.FromBase64String(fichier)
            Return System.Text.Encoding.UTF8.GetString(Enc)
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Returns the whole file as Base64 text, or "" if it cannot be read.
    ''' </summary>
    Public Function base64FileEncodeToFlux(ByVal fileToEncode As String) As String
        Try
            Return Convert.ToBase64String(My.Computer.FileSystem.ReadAllBytes(fileToEncode))
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Returns the raw bytes of the file, or Nothing if it cannot be read.
    ''' </summary>
    Public Function FileEncodeToBytes(ByVal fileToEncode As String) As Byte()
        Try
            Return My.Computer.FileSystem.ReadAllBytes(fileToEncode)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Decodes and writes the bytes, replacing any existing file because append is False. Errors
    ''' are swallowed, so the caller gets no signal.
    ''' </summary>
    Public Sub base64FluxDecodeToFile(ByVal encodedText As String, ByVal nomcompletFichierDest As String)
        Try
            Dim dataDecode As Byte() = Convert.FromBase64String(encodedText)
            My.Computer.FileSystem.WriteAllBytes(nomcompletFichierDest, dataDecode, False)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reads the whole source as Base64 text and decodes it before touching the destination, so
    ''' invalid input leaves an existing destination file intact. Errors are swallowed.
    ''' </summary>
    Public Sub Base64DecodeFile(ByVal srcFile As String, ByVal destFile As String)

        Try
            Dim sr As IO.StreamReader = New IO.StreamReader(srcFile)
            Dim Ligne As String = sr.ReadToEnd
            sr.Close()

            Dim byteArray() As Byte = Convert.FromBase64String(Ligne)

            If IO.File.Exists(destFile) Then
                IO.File.Delete(destFile)
            End If

            Dim fs As IO.FileStream = New IO.FileStream(destFile, IO.FileMode.Create)
            fs.Write(byteArray, 0, byteArray.Length)

            fs.Close()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Reads the source into an array sized to its length, writes it as a single Base64 line, and
    ''' replaces destfile. An empty source gives a zero-length array and an empty output file.
    ''' Errors are swallowed.
    ''' </summary>
    Public Sub Base64EncodeFile(ByVal srcFile As String, ByVal destfile As String)
        Dim ByteArray() As Byte
        Try


            Dim fs As FileStream = New FileStream(srcFile, FileMode.Open)
            ReDim ByteArray(fs.Length - 1)
            fs.Read(ByteArray, 0, fs.Length)
            fs.Close()

            Dim ligne As String = Convert.ToBase64String(ByteArray)

            Dim sw As StreamWriter = New StreamWriter(destfile, False)
            sw.Write(ligne)
            sw.Close()
        Catch ex As Exception

        End Try
        ' Runs after the Try block whether or not an error occurred, dropping the array reference.
        Erase ByteArray


    End Sub
    

End Class
