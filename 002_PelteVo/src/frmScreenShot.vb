' Shows a screen image pulled from a remote device and refreshes it every half second, with
' controls to pause the refresh and save a frame. On load the form connects through clsDll and
' starts a background thread; if the connection fails, clsDll is cleared and the Shown handler
' closes the form. The thread loops and hands each refresh to lanceCapture on the UI thread. That
' method runs a script, imports screenshot.png and swaps it into PictureBox1. The start/stop
' button aborts the thread or creates a new one, and the save button writes the displayed image to
' the Captures folder.
Imports System.IO
Imports System.Threading
Imports System.Management

Public Class frmScreenShot
    Dim clsDll As New dossierUDs2023.fonctions(MdpAcces)
    Dim resultConnect As Integer
    Dim retOk As Integer
    Dim thrd As Thread
    ''' <summary>
    ''' Holds the stream behind the displayed image, because Image.FromStream needs its stream kept
    ''' open for as long as the image is used; it is disposed only when a newer image replaces it.
    ''' </summary>
    Dim msCapture As MemoryStream
    Private Sub frmScreenShot_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' Any nonzero result is treated as a failure code and inserted into the message; clearing
        ' clsDll tells frmScreenShot_Shown to close the form.
        resultConnect = clsDll.connexion(disableAutoFenxDetection)
        If resultConnect <> 0 Then
            Cursor.Current = Cursors.Default
            MessageBox.Show(String.Format(Resources.GetString("id003").ToString, resultConnect), NomApp, MessageBoxButtons.OK, MessageBoxIcon.Error)
            clsDll = Nothing
            Exit Sub
        End If
        If My.Computer.FileSystem.DirectoryExists(ChemAppli & "\Captures") = False Then My.Computer.FileSystem.CreateDirectory(ChemAppli & "\Captures")
        lanceThread()
        If thrd.IsAlive Then
            Label1.BackColor = Color.DodgerBlue : btnStartStop.Text = "Arrêter"
        Else
            Label1.BackColor = Control.DefaultBackColor : btnStartStop.Text = "Démarrer"
        End If

    End Sub
    Private Sub theThread()
        ' Nothing ever sets this event, so WaitOne(500) only serves as a half-second pause between
        ' captures.
        Dim ev As New ManualResetEvent(False)

        Try
            Do
                ' attendre 0,5 seconde
                ev.WaitOne(500)
                ' Invoke waits until lanceCapture finishes on the UI thread, so two captures never
                ' overlap.
                Me.Invoke(
                    Sub()
                        lanceCapture()
                    End Sub)
            Loop
        Catch ex As Exception
            thrd.Abort()
        End Try

    End Sub
    Private Sub frmScreenShot_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If clsDll IsNot Nothing Then clsDll.Deconnexion()
        Dispose()
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles btnStartStop.Click
        If thrd.IsAlive Then
            thrd.Abort() : Label1.BackColor = Control.DefaultBackColor : PictureBox1.Image = Nothing
            btnStartStop.Text = "Démarrer"
        Else
            lanceThread()
            btnStartStop.Text = "Arrêter"
        End If
    End Sub
    Private Sub lanceThread()
        ' A new Thread object is built on each start because an aborted thread cannot be started
        ' again.
        thrd = New Thread(New ThreadStart(AddressOf theThread))
        With thrd
            ' IsBackground lets the process exit while the loop is still running.
            .Name = "screenShotFenx" : .IsBackground = True
        End With
        thrd.Start()
    End Sub
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' When refresh is stopped the image is Nothing, and the resulting exception is reported.
        Try
            ' The file name is stamped to the second, so two saves within the same second use the
            ' same name.
            Cursor.Current = Cursors.WaitCursor : Label1.BackColor = Color.Green : PictureBox1.Image.Save(ChemAppli & "\Captures\Capture_" & Now.ToString("yyyy-MM-dd-HH-mm-ss") & ".png")
            Cursor.Current = Cursors.Default
        Catch ex As Exception
            Cursor.Current = Cursors.Default : Label1.BackColor = Color.Red
            MessageBox.Show("Erreur ScreenShot : " & ex.Message, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub lanceCapture()
        Try
            executePlinkScriptSurFenx(ChemAppli & "\screenshot.txt", True)
            ' Only a return value of 0 counts as a successful import.
            retOk = clsDll.importFile("screenshot.png", "", "/usr/bin/", "", "", "", False, True)
            If retOk = 0 Then
                Dim ms As MemoryStream
                ' Copying into memory releases the file at End Using, so the next capture can
                ' overwrite screenshot.png.
                Using fs As New FileStream(ChemAppli & "\screenshot.png", FileMode.Open, FileAccess.Read)
                    ms = New MemoryStream
                    fs.CopyTo(ms)
                    ms.Seek(0, SeekOrigin.Begin)
                    Dim oldImg As Image = PictureBox1.Image
                    PictureBox1.Image = Image.FromStream(ms)
                    ' The old image is disposed only after the new one is assigned, so the
                    ' PictureBox never points at a disposed image.
                    If oldImg IsNot Nothing Then oldImg.Dispose()
                    If msCapture IsNot Nothing Then msCapture.Dispose()
                    msCapture = ms
                End Using
                Label1.BackColor = Color.DodgerBlue : PictureBox1.ResumeLayout()
            Else
                Label1.BackColor = Color.Red
            End If
        Catch ex As Exception
            Label1.BackColor = Color.Red
            MessageBox.Show("Erreur ScreenShot : " & ex.Message, NomApp, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    Private Sub frmScreenShot_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If clsDll Is Nothing Then
            Close()
            Exit Sub
        End If
        ' If the device lacks /usr/bin/screenshot, the refresh thread is stopped before the form
        ' closes.
        If Not clsDll.ExistFileSurFenx("/usr/bin/screenshot") Then
            thrd.Abort() : MessageBox.Show("Votre version de l'interface du FEnX ne comporte pas la fonction de capture écran 'screenshot'.", NomApp, MessageBoxButtons.OK, MessageBoxIcon.Information) : Close()
        End If
    End Sub
End Class
