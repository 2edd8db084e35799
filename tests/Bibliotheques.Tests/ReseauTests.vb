Imports Xunit

' Serveurs FTP (pyftpdlib) et SMTP (aiosmtpd, boîte Maildir) de Debian sur 127.0.0.1, ports libres.
Public Class Serveurs
    Inherits AvecDossier
    ''' <summary>
    ''' Each port comes from PortLibre and is handed to one of the two servers started below.
    ''' </summary>
    Public ReadOnly portFtp As Integer = OutilsTests.PortLibre(), portSmtp As Integer = OutilsTests.PortLibre()
    ''' <summary>
    ''' The started servers, killed in Dispose.
    ''' </summary>
    Private ReadOnly processus As New List(Of Process)

    Public Sub New()
        ' The FTP root must exist before the server starts. The -w flag allows writes, which the
        ' upload needs.
        IO.Directory.CreateDirectory(dossier & "/ftp")
        Lance($"-m pyftpdlib -i 127.0.0.1 -p {portFtp} -d {dossier}/ftp -w", portFtp)
        ' The Mailbox handler stores each received mail as a Maildir file, and Courrier reads it
        ' from boite/new.
        Lance($"-m aiosmtpd -n -l 127.0.0.1:{portSmtp} -c aiosmtpd.handlers.Mailbox {dossier}/boite", portSmtp)
    End Sub

    Public ReadOnly Property Racine As String
        Get
            Return dossier
        End Get
    End Property

    Private Sub Lance(arguments As String, port As Integer)
        ' Output and error are redirected and drained asynchronously, so a full pipe cannot stall
        ' the server.
        Dim p = Process.Start(New ProcessStartInfo("/usr/bin/python3", arguments) With {.UseShellExecute = False, .RedirectStandardError = True, .RedirectStandardOutput = True})
        p.BeginErrorReadLine()
        p.BeginOutputReadLine()
        processus.Add(p)
        ' Tries a TCP connection up to 100 times, 100 ms apart (about 10 s). If none succeeds, it
        ' throws TimeoutException carrying the arguments.
        For i = 1 To 100
            Try
                Using c As New Net.Sockets.TcpClient("127.0.0.1", port)
                    Return
                End Using
            Catch ex As Net.Sockets.SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
        Throw New TimeoutException(arguments)
    End Sub

    Public Overrides Sub Dispose()
        ' Each server is killed and awaited before the base class deletes the folder it writes in.
        For Each p In processus
            p.Kill()
            p.WaitForExit()
        Next
        MyBase.Dispose()
    End Sub
End Class

' L7 : FTP et courrier de renmeNix.Outils.
Public Class ReseauTests
    Implements IClassFixture(Of Serveurs)
    ''' <summary>
    ''' IClassFixture gives one Serveurs to all tests of the class, and ftp is the base URL with its
    ''' port.
    ''' </summary>
    Private ReadOnly s As Serveurs, o As New renmeNix.Outils, ftp As String

    Public Sub New(serveurs As Serveurs)
        s = serveurs
        ftp = "ftp://127.0.0.1:" & s.portFtp
    End Sub

    ' Les chemins d'erreur ouvrent une boîte de message : l'appel tourne à part, et le test échoue
    ' au lieu d'attendre un clic.
    Private Shared Function SansBoite(f As Func(Of Boolean)) As Boolean
        ' r is written by the background thread and read only after Join, which orders the two.
        Dim r As Boolean, t As New Threading.Thread(Sub() r = f()) With {.IsBackground = True}
        t.Start()
        ' Join waits up to 60 s. On timeout the assert fails with this message, and the background
        ' thread does not keep the process alive.
        Assert.True(t.Join(60000), "une boîte de message attend")
        Return r
    End Function

    <Fact> Public Sub TransfertsFtp()
        IO.File.WriteAllText(s.Racine & "/ftp/mesures.xml", "<mesures/>")
        IO.File.WriteAllText(s.Racine & "/envoi.xml", "<dossier/>")
        ' Lists the FTP root, and the names land in o.listeFichiers.
        Assert.True(SansBoite(Function() o.listFichiersFtp(ftp, "anonymous", "x", "")))
        Assert.Equal({"mesures.xml"}, o.listeFichiers)
        Assert.True(SansBoite(Function() o.downloadFileFtp(ftp & "/mesures.xml", s.Racine & "/recu.xml", "anonymous", "x")))
        Assert.Equal("<mesures/>", IO.File.ReadAllText(s.Racine & "/recu.xml"))
        Assert.True(SansBoite(Function() o.uploadFileFtp(s.Racine & "/envoi.xml", ftp & "/envoi.xml", "anonymous", "x")))
        Assert.Equal("<dossier/>", IO.File.ReadAllText(s.Racine & "/ftp/envoi.xml"))
        ' downloadFileFtpDirect takes no credentials.
        Assert.True(SansBoite(Function() o.downloadFileFtpDirect(ftp & "/envoi.xml", s.Racine & "/direct.xml")))
        Assert.Equal("<dossier/>", IO.File.ReadAllText(s.Racine & "/direct.xml"))
        ' Erreurs sans boîte : utilisateur refusé, fichier absent.
        Assert.False(SansBoite(Function() o.downloadFileFtp(ftp & "/mesures.xml", s.Racine & "/x.xml", "intrus", "x", False)))
        Assert.False(SansBoite(Function() o.downloadFileFtpDirect(ftp & "/absent.xml", s.Racine & "/y.xml", False)))
    End Sub

    <Fact> Public Sub Courrier()
        IO.File.WriteAllText(s.Racine & "/rapport.txt", "UD 12")
        ' One attachment exists and one does not; only the existing file is attached.
        Dim pj As New List(Of String) From {s.Racine & "/rapport.txt", s.Racine & "/absent.txt"}
        ' accuseRecept adds a Disposition-Notification-To header naming the sender.
        Assert.True(SansBoite(Function() o.sendEmail("technicien@exemple.fr", "client@exemple.fr", "Rapport", "ligne 1" & vbCrLf & "ligne 2", pj,
                                                     "127.0.0.1", False, s.portSmtp, CopieCachée:="archive@exemple.fr", accuseRecept:=True)))
        ' Single fails unless exactly one mail arrived.
        Dim recu = IO.File.ReadAllText(IO.Directory.GetFiles(s.Racine & "/boite/new").Single())
        Assert.Contains("Subject: Rapport", recu)
        Assert.Contains("Disposition-Notification-To: technicien@exemple.fr", recu)
        Assert.Contains("rapport.txt", recu)
        Assert.DoesNotContain("absent.txt", recu)
    End Sub
End Class
