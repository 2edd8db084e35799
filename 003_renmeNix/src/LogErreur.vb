''' <summary>
''' Appends one "date : message" line per call to CheminLog\nomFichierLog. By default that is
''' Log.txt in the application directory.
''' </summary>
Public Class LogErreur
    ''' <summary>
    ''' dossier dans lequel est place le fichier de log
    ''' </summary>
    Private _cheminlog As String
    Public Property CheminLog() As String
        Get
            Return _cheminlog
        End Get
        Set(ByVal value As String)
            _cheminlog = value
        End Set
    End Property

    Private _nomLog As String
    Public Property nomFichierLog() As String
        Get
            Return _nomLog
        End Get
        Set(ByVal value As String)
            _nomLog = value
        End Set
    End Property

    ''' <summary>
    ''' Ecrit ds un fichier texte la date et le message d'erreur
    ''' date : message
    ''' </summary>
    ''' <param name="TxtErr">Le message d'erreur a ecrire ds le log</param>
    ''' <historique>07/11/08</historique>
    Public Sub ecrit_log(ByVal TxtErr As String, Optional ByVal AfficheMsg As Boolean = False)
        'fichier texte de log
        Dim chaine As String
        ' File number 99 is closed first because FileOpen fails on a number that is already open.
        FileClose(99) 'au cas ou ->^^
        Try
            ' Append mode creates the file if it is missing and never truncates an existing log.
            FileOpen(99, _cheminlog & "\" & _nomLog, OpenMode.Append)
            ' Now is formatted in the current culture, so the date layout in the log follows the
            ' machine settings.
            chaine = CStr(Now()) & " : " & TxtErr & vbCrLf
            Print(99, chaine)

        Catch ex As Exception
        Finally
            FileClose(99)
            ' Placed in Finally, so the message is still shown when the write failed. The box
            ' title is the full log path.
            If AfficheMsg = True Then
                MsgBox(TxtErr, MsgBoxStyle.Exclamation, _cheminlog & "\" & _nomLog)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' constructeur de la classe log
    ''' le log cree un fichier texte ou sont consignees les erreurs generees par le programme dans le repertoire de l'application
    ''' si nomUnique est faux, la date et l'heure sont ajoutees au nom du fichier
    ''' </summary>
    ''' <historique>22/11/07</historique>
    Public Sub New(ByVal nomUnique As Boolean)
        _cheminlog = My.Application.Info.DirectoryPath.ToString
        _nomLog = "Log.txt"
        If nomUnique = False Then

            ' The result keeps "Log.txt" as a prefix followed by the date and time, for example
            ' "Log.txt-<date time>.txt".
            _nomLog = _nomLog & "-" & Now.ToString & ".txt"
            ' The '/' and ':' from the date format are not allowed in Windows file names, so they
            ' become '-'.
            _nomLog = _nomLog.Replace("/", "-")
            _nomLog = _nomLog.Replace(":", "-")
        End If
    End Sub
End Class
