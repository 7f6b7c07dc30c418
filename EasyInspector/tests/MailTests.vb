Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports System.Windows.Forms
Imports EasyInspector
Imports Xunit

''' <summary>
''' The EasyMonitoring alert mail: repeat inspection with a network camera sends a mail when a
''' pass turns into a fail, to a small SMTP server of the test.
''' </summary>
Public Class MailTests

    ''' <summary>A camera's snapshot URL: request n (from 1) gets picture(n).</summary>
    Private Class SnapshotServer
        ''' <summary>
        ''' Listens only under the loopback root of the chosen port. Stop closes it, and that also
        ''' ends the serving thread.
        ''' </summary>
        Private ReadOnly listener As New HttpListener
        ''' <summary>
        ''' Holds one arrival time per request, in order. Its count right after adding is the
        ''' request number handed to picture, so request n is Times(n - 1). Both threads use it, so
        ''' changes are made under a lock on the list itself.
        ''' </summary>
        Friend ReadOnly Times As New List(Of DateTime)
        Friend Url As String

        ''' <summary>
        ''' Finds a free port by letting the OS pick one for a short-lived TcpListener on port 0. It
        ''' reads that port, releases it, and then has HttpListener claim the same port for the
        ''' snapshot URL.
        ''' </summary>
        Friend Sub New(ByVal picture As Func(Of Integer, Byte()))
            Dim probe As New TcpListener(IPAddress.Loopback, 0)
            probe.Start()
            Dim port As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
            probe.Stop()
            Url = "http://127.0.0.1:" & port & "/snap.jpg"
            listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
            listener.Start()
            ' Serves requests one after another on a single thread. GetContext blocks until a
            ' request arrives and throws once the listener is closed; the empty Catch turns that
            ' into a quiet end of the thread.
            Dim t As New Thread(Sub()
                                    Try
                                        Do
                                            Dim ctx As HttpListenerContext = listener.GetContext()
                                            Dim n As Integer
                                            ' Adding and counting happen under one lock, so each
                                            ' request gets a distinct number. For example, the
                                            ' third request after a Clear gets n = 3.
                                            SyncLock Times
                                                Times.Add(Now)
                                                n = Times.Count
                                            End SyncLock
                                            Dim data() As Byte = picture(n)
                                            ctx.Response.ContentType = "image/jpeg"
                                            ' The length is set before the body is written, so the
                                            ' client knows where the picture ends.
                                            ctx.Response.ContentLength64 = data.Length
                                            ctx.Response.OutputStream.Write(data, 0, data.Length)
                                            ctx.Response.Close()
                                        Loop
                                    Catch
                                    End Try
                                End Sub)
            ' As a background thread it cannot keep the test process alive if Stop is never
            ' reached.
            t.IsBackground = True
            t.Start()
        End Sub

        ''' <summary>
        ''' Closing the listener makes the blocked GetContext throw, which ends the loop in the
        ''' constructor's thread.
        ''' </summary>
        Friend Sub [Stop]()
            listener.Close()
        End Sub
    End Class

    ''' <summary>Takes every mail it is given; Messages holds their envelope and text.</summary>
    Private Class SmtpSink
        ''' <summary>
        ''' Port 0 lets the OS choose a free port; the real number is read after Start.
        ''' </summary>
        Private ReadOnly listener As New TcpListener(IPAddress.Loopback, 0)
        ''' <summary>
        ''' Each entry is the MAIL and RCPT lines of one transaction followed by every DATA line.
        ''' Every line ends in a single LF.
        ''' </summary>
        Friend ReadOnly Messages As New List(Of String)
        Friend Port As Integer

        Friend Sub New()
            listener.Start()
            Port = CType(listener.LocalEndpoint, IPEndPoint).Port
            Dim t As New Thread(AddressOf Serve)
            t.IsBackground = True
            t.Start()
        End Sub

        ''' <summary>
        ''' Handles one client at a time with a minimal SMTP exchange. It sends the 220 greeting and
        ''' answers every command except DATA and QUIT with 250, so greetings and other setup
        ''' commands all succeed. A dropped connection ends the inner loop; Stop ends the outer one
        ''' through the Catch.
        ''' </summary>
        Private Sub Serve()
            Try
                Do
                    Using client As TcpClient = listener.AcceptTcpClient(), stream As NetworkStream = client.GetStream()
                        Dim reader As New StreamReader(stream, Encoding.ASCII)
                        ' AutoFlush sends each reply at once, so the client never waits on a
                        ' buffered answer. CRLF is the line ending SMTP replies use.
                        Dim writer As New StreamWriter(stream, Encoding.ASCII) With {.NewLine = vbCrLf, .AutoFlush = True}
                        Dim envelope As New StringBuilder
                        writer.WriteLine("220 sink")
                        Do
                            Dim line As String = reader.ReadLine()
                            If line Is Nothing Then Exit Do
                            ' The verb is the first space-separated word, upper-cased. For
                            ' example, "mail FROM:<x>" gives MAIL.
                            Dim verb As String = line.Split(" "c)(0).ToUpperInvariant()
                            If verb = "DATA" Then
                                writer.WriteLine("354 go on")
                                Dim data As New StringBuilder(envelope.ToString())
                                Do
                                    Dim d As String = reader.ReadLine()
                                    ' The message ends at a line holding only a dot, or when the
                                    ' client closes. Lines are kept exactly as sent.
                                    If d Is Nothing OrElse d = "." Then Exit Do
                                    data.Append(d).Append(vbLf)
                                Loop
                                SyncLock Messages
                                    Messages.Add(data.ToString())
                                End SyncLock
                                ' Clearing here means a second mail on the same connection records
                                ' only its own sender and recipients.
                                envelope.Clear()
                                writer.WriteLine("250 kept")
                            ElseIf verb = "QUIT" Then
                                writer.WriteLine("221 bye")
                                Exit Do
                            Else
                                ' Only MAIL and RCPT lines are kept for the envelope, so the
                                ' assertions can check the sender and every recipient.
                                If verb = "MAIL" Or verb = "RCPT" Then envelope.Append(line).Append(vbLf)
                                writer.WriteLine("250 ok")
                            End If
                        Loop
                    End Using
                Loop
            Catch
            End Try
        End Sub

        ''' <summary>
        ''' Stopping the listener makes AcceptTcpClient throw, so Serve leaves through its Catch.
        ''' </summary>
        Friend Sub [Stop]()
            listener.Stop()
        End Sub
    End Class

    <Fact>
    Public Sub PassTurningToFailSendsTheAlertWithItsAttachmentsAfterTheRetries()
        ' The EasyMonitoring start lets one copy of the program run: a second process of this
        ' name would end this one.
        Dim me1 As String = Process.GetCurrentProcess().ProcessName
        ' GetProcessesByName counts every process with this runner's name, this one included, so
        ' exactly 1 means no other copy is running.
        Assert.True(Process.GetProcessesByName(me1).Length = 1, "Another " & me1 & " process runs; the EasyMonitoring start would end this one.")

        ' Each run works in a fresh program folder, so settings and written files come only from
        ' this run.
        Dim root As String = TestApp.NewAppRoot()
        ' The shipped sample is the picture that passes. The fail picture is a blank 640 by 480
        ' bitmap saved as JPEG.
        Dim pass() As Byte = File.ReadAllBytes(Path.Combine(root, "SetupFiles", "Defaults", "sample.JPG"))
        Dim fail() As Byte
        Using dark As New Drawing.Bitmap(640, 480), ms As New MemoryStream
            dark.Save(ms, Drawing.Imaging.ImageFormat.Jpeg)
            fail = ms.ToArray()
        End Using
        ' Cycles: pass; fail (3 tries) -> mail; fail again; pass; fail -> mail.
        Dim camera As New SnapshotServer(Function(n) If(n = 1 Or n = 8, pass, fail))
        Dim smtp As New SmtpSink

        ' All form work runs on the UI thread through TestApp.Ui. The two servers keep answering
        ' on their own threads meanwhile.
        TestApp.Ui(Sub()
                       ' The EasyMonitoring licence dates, as its unlock stores them: encrypted with
                       ' this machine's key by the program's own LicenseForm.
                       Dim f As String = "MM/dd/yyyy HH:mm:ss"
                       ' The invariant culture keeps the fixed pattern's separators the same on
                       ' every machine.
                       Dim inv As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
                       Dim lic As New LicenseForm
                       ' The three values are now minus two days, now minus one day and now plus
                       ' thirty days. Each is formatted and then passed through LicenseForm.EnStr.
                       Dim dates As String = "<skyk0>" & lic.EnStr(Now.AddDays(-2).ToString(f, inv)) & "</skyk0><zkkd>" & lic.EnStr(Now.AddDays(-1).ToString(f, inv)) & "</zkkd><sykg0>" & lic.EnStr(Now.AddDays(30).ToString(f, inv)) & "</sykg0>"
                       lic.Dispose()
                       File.WriteAllText(Path.Combine(root, "cam.ini"), "NETWORK_CAM")
                       ' The settings file sets inspection retries to 2, the repeat interval to
                       ' 0.3 s, fail retries to 2 and the fail interval to 0.2 s, which the timing
                       ' checks below rely on. The alert mail starts disabled, so it is switched
                       ' on only through the dialog. The SMTP host and port point at the sink.
                       File.WriteAllText(Path.Combine(root, "SetupFiles", "init_com.xml"),
                           "<?xml version=""1.0""?><KensaPar_Com xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"">" &
                           "<nudRetry>2</nudRetry><nudKurikaeshi>0.3</nudKurikaeshi><chkKurikaeshi>true</chkKurikaeshi>" & dates &
                           "<txtNWCamURL>" & camera.Url & "</txtNWCamURL>" &
                           "<em_chkdisable_alertmail>true</em_chkdisable_alertmail><em_txtsmtphost>127.0.0.1</em_txtsmtphost><em_txtsmtpport>" & smtp.Port & "</em_txtsmtpport>" &
                           "<em_txtsmtpaccount></em_txtsmtpaccount><em_txtmailfrom>em@example.test</em_txtmailfrom><em_txtmailto>op@example.test</em_txtmailto>" &
                           "<em_nudfailretries>2</em_nudfailretries><em_nudinterval>0.3</em_nudinterval><em_nudfailinterval>0.2</em_nudfailinterval></KensaPar_Com>")

                       ' The program is started only after cam.ini and init_com.xml are written,
                       ' so it reads them at start.
                       Dim main As FrmMain = SettingsTests.StartWithPanel(root)
                       Dim settings As FrmSettings = EasyInspector.My.MyProject.Forms.FrmSettings
                       ' The EasyMonitoring page must be among the tabs for the dialog steps below
                       ' to reach its controls.
                       Assert.Contains(settings.tpEasyMonitoring, settings.tabSettings.TabPages.Cast(Of TabPage))

                       ' On the EasyMonitoring tab: alert mail on, two CC addresses; adding an empty
                       ' one is refused.
                       Dim emptyRefused As Boolean
                       ' The action is registered before the settings button is clicked, so it
                       ' runs once the dialog appears.
                       SettingsTests.WhenShown(Function() settings,
                                               Sub()
                                                   settings.tabSettings.SelectedTab = settings.tpEasyMonitoring
                                                   settings.em_chkDisableAlertMail.Checked = False
                                                   ' Controls.Find with True searches nested
                                                   ' containers, and the first match is taken. These
                                                   ' two controls are reached by name rather than as
                                                   ' fields.
                                                   Dim ccBox As Control = settings.Controls.Find("em_txtSend_cc", True)(0)
                                                   Dim add As Button = CType(settings.Controls.Find("em_btn_Send_cc_Add", True)(0), Button)
                                                   ccBox.Text = ""
                                                   add.PerformClick()
                                                   ' After clicking Add with an empty box, an empty
                                                   ' grid means nothing was added.
                                                   emptyRefused = settings.em_dgvSend_cc.Rows.Count = 0
                                                   For Each cc As String In {"cc1@example.test", "cc2@example.test"}
                                                       ccBox.Text = cc
                                                       add.PerformClick()
                                                   Next
                                                   ' OK accepts the changed settings, including the
                                                   ' alert switch turned on above.
                                                   settings.btnOK.PerformClick()
                                               End Sub)
                       main.btnSettings.PerformClick()
                       Assert.True(emptyRefused)
                       Assert.Equal(2, settings.em_dgvSend_cc.Rows.Count)

                       ' Repeat inspection, once the camera is ready, until the second alert has gone out.
                       For i As Integer = 1 To 100
                           ' Waits up to 100 rounds of 100 ms, about 10 s, for the
                           ' camera-dependent snap button to become enabled.
                           If main.Btn_Snap.Enabled Then Exit For
                           TestApp.Pump(100)
                       Next
                       ' The frame compares in RGB, so the black picture fails it.
                       main.rdoRGB.Checked = True
                       main.Rdo_ViewChange_Mst.PerformClick()
                       ' Pumps messages for 300 ms so the view change settles before inspection
                       ' starts.
                       TestApp.Pump(300)
                       ' Requests made while the camera became ready are dropped, so numbering
                       ' restarts: the first inspection request gets n = 1, which is a pass.
                       SyncLock camera.Times
                           camera.Times.Clear()
                       End SyncLock
                       Dim started As DateTime = Now
                       ' A WinForms timer ticks on the UI thread, so its handler can click Stop
                       ' while the repeat inspection runs.
                       Dim stopper As New System.Windows.Forms.Timer With {.Interval = 50}
                       AddHandler stopper.Tick, Sub()
                                                    ' Stops after 11 requests and 2 mails, or after 40 s
                                                    ' so the test cannot hang. In the timeout case, the
                                                    ' count assertions below then fail.
                                                    If (camera.Times.Count >= 11 And smtp.Messages.Count >= 2) Or (Now - started).TotalSeconds > 40 Then
                                                        stopper.Stop()
                                                        main.btnStop.PerformClick()
                                                    End If
                                                End Sub
                       stopper.Start()
                       ' The timer is started first so its ticks can end the repeat inspection
                       ' that this click begins.
                       main.Btn_Snap.PerformClick()
                       stopper.Dispose()
                       TestApp.CloseProgram()
                   End Sub)
        ' The servers are stopped only after the program has closed, so no late request or mail is
        ' lost.
        camera.Stop()
        smtp.Stop()

        ' Retries: a fail is tried nudRetry + 1 = 3 times, the fail interval apart; a pass once.
        Assert.Equal(11, camera.Times.Count)
        ' Times(i) is request i + 1, so these indices give the gaps between tries within each
        ' failing series (2→3, 3→4, 5→6, 6→7, 9→10, 10→11). Each gap must be at least the 0.2 s
        ' fail interval.
        For Each i As Integer In {2, 3, 5, 6, 9, 10}
            Assert.True((camera.Times(i) - camera.Times(i - 1)).TotalMilliseconds >= 200)
        Next
        ' From the single passing try (request 1) to request 2, the gap must be at least the 0.3 s
        ' repeat interval.
        Assert.True((camera.Times(1) - camera.Times(0)).TotalMilliseconds >= 300)

        ' One mail for each change from pass to fail, built from the EasyMonitoring settings.
        Assert.Equal(2, smtp.Messages.Count)
        ' The first mail comes from the first change from pass to fail.
        Dim mail As String = smtp.Messages(0)
        Assert.Contains("MAIL FROM:<em@example.test>", mail)
        For Each rcpt As String In {"op@example.test", "cc1@example.test", "cc2@example.test"}
            Assert.Contains("RCPT TO:<" & rcpt & ">", mail)
        Next
        Assert.Contains("Subject: Alert from EasyMonitoring", mail)
        ' In multiline mode, ^ anchors to each line, so the To and Cc header lines are matched on
        ' their own.
        Assert.Matches("(?m)^To: .*op@example\.test", mail)
        Assert.Matches("(?m)^Cc: .*cc1@example\.test.*cc2@example\.test", mail)
        Assert.Contains("EasyMonitoring has detected an alert condition.", mail)
        ' The attachment file names must appear in the message text. The files themselves must
        ' exist in the program folder.
        Assert.Contains("EMScreenshot.png", mail)
        Assert.Contains("EMImage.jpg", mail)
        Assert.True(File.Exists(Path.Combine(root, "EMScreenshot.png")))
        Assert.True(File.Exists(Path.Combine(root, "EMImage.jpg")))
    End Sub

End Class
