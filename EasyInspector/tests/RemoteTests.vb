Imports System.Diagnostics
Imports System.IO
Imports System.Net.Sockets
Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Channels
Imports System.Text
Imports System.Threading
Imports System.Threading.Tasks
Imports System.Windows.Forms
Imports EasyInspector
Imports Xunit

''' <summary>
''' What the remote tests share: common settings for an instance with one link, a strict master
''' made from the shipped sample, the shipped pictures, and waiting with the message loop running.
''' Instances 93 to 96 keep the socket port (8893) clear of programs of lower instances; the
''' remoting test needs ports 8100 and 8101, which the code fixes.
''' </summary>
Friend Module RemoteSupport

    ''' <summary>Common settings (init_com_NN.xml) with always no-camera and the link that comm sets.</summary>
    Friend Sub WriteSettings(ByVal root As String, ByVal instance As Integer, ByVal comm As String)
        ' The file is named SetupFiles/init_com_ plus the two-digit instance, e.g.
        ' init_com_93.xml; comm is inserted as raw XML right before the closing tag.
        File.WriteAllText(Path.Combine(root, "SetupFiles", "init_com_" & instance.ToString("00") & ".xml"),
            "<?xml version=""1.0""?><KensaPar_Com xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"">" &
            "<always_nocam>true</always_nocam><comm_rdo_none>false</comm_rdo_none>" & comm & "</KensaPar_Com>")
    End Sub

    ''' <summary>
    ''' root\masters\strict.JPG: the shipped sample with a narrow pass range, so that the shipped
    ''' sample under test fails and the sample itself passes.
    ''' </summary>
    Friend Function MakeStrictMaster(ByVal root As String) As String
        ' The copied picture and the edited setup must share the name stem, strict.JPG and
        ' strict_s.xml.
        Dim dir As String = Path.Combine(root, "masters")
        Directory.CreateDirectory(dir)
        File.Copy(Path.Combine(root, "SetupFiles", "Defaults", "sample.JPG"), Path.Combine(dir, "strict.JPG"))
        Dim setup As String = File.ReadAllText(Path.Combine(root, "SetupFiles", "Defaults", "sample_s.xml"))
        ' Only the upper tolerance changes, from 50000 to 10.
        Dim strict As String = setup.Replace("<txtToleU>50000</txtToleU>", "<txtToleU>10</txtToleU>")
        ' Fails here if the shipped setup no longer holds that exact element, rather than later
        ' with a master that is not strict.
        Assert.NotEqual(setup, strict)
        File.WriteAllText(Path.Combine(dir, "strict_s.xml"), strict)
        Return WinPath(root, "masters\strict.JPG")
    End Function

    ''' <summary>A file in the program folder as a remote client names it, with backslashes.</summary>
    Friend Function WinPath(ByVal root As String, ByVal relative As String) As String
        ' Joins with a backslash whatever the platform, so the result matches the path text the
        ' program shows back.
        Return root & "\" & relative
    End Function

    Friend Function FailingPicture(ByVal root As String) As String
        Return WinPath(root, "SetupFiles\Defaults\sample_undertest.JPG")
    End Function

    Friend Function PassingPicture(ByVal root As String) As String
        Return WinPath(root, "SetupFiles\Defaults\sample.JPG")
    End Function

    ''' <summary>Runs the message loop until done gives True; False after the timeout.</summary>
    Friend Function PumpUntil(ByVal done As Func(Of Boolean), Optional ByVal seconds As Integer = 60) As Boolean
        Dim until As DateTime = Now.AddSeconds(seconds)
        ' done is checked before every pump, so a condition that is already true returns True
        ' without waiting.
        Do Until done()
            If Now > until Then Return False
            ' The tests run on the UI thread, so DoEvents is what lets the program's timers and
            ' handlers on that thread run; Sleep keeps the loop from spinning at full speed.
            Application.DoEvents()
            Thread.Sleep(5)
        Loop
        Return True
    End Function

    ''' <summary>One request over one connection to 127.0.0.1:port; the reply is all that comes back.</summary>
    Friend Function AskSocket(ByVal port As Integer, ByVal request As String) As String
        ' The blocking exchange runs on a pool thread so that this UI thread can keep pumping
        ' messages while the program, started on the same thread, handles the request.
        Dim exchange As Task(Of String) = Task.Run(
            Function()
                Using client As New TcpClient("127.0.0.1", port), received As New MemoryStream
                    ' Request and reply both use Encoding.Default.
                    Dim bytes() As Byte = Encoding.Default.GetBytes(request)
                    client.GetStream().Write(bytes, 0, bytes.Length)
                    ' CopyTo reads until the program closes the connection, so the whole reply,
                    ' delimiter included, is what the server wrote before closing.
                    client.GetStream().CopyTo(received)
                    Return Encoding.Default.GetString(received.ToArray())
                End Using
            End Function)
        Assert.True(PumpUntil(Function() exchange.IsCompleted), "no reply to " & request)
        ' A failed exchange surfaces here as the task's exception.
        Return exchange.Result
    End Function

End Module

''' <summary>The program started once with the socket link (instance 93, port 8893, CrLf).</summary>
Public Class SocketProgram
    Implements IDisposable

    ''' <summary>
    ''' Must equal the comm_socket_txt_port value written in the constructor.
    ''' </summary>
    Friend Const Port As Integer = 8893
    Friend ReadOnly Root As String
    Friend ReadOnly Master As String
    Friend Main As FrmMain

    Public Sub New()
        ' Unlike the profile fixture, no settings are passed here; WriteSettings below supplies
        ' always_nocam.
        Root = TestApp.NewAppRoot()
        WriteSettings(Root, 93, "<comm_rdo_socket>true</comm_rdo_socket><comm_socket_txt_port>8893</comm_socket_txt_port><comm_socket_delimiter>CrLf</comm_socket_delimiter>")
        ' The master is made before the program starts, so M0 can open it in every test.
        Master = MakeStrictMaster(Root)
        ' The instance argument "93" matches the init_com_93.xml written above.
        TestApp.Ui(Sub() Main = TestApp.StartProgram(Root, "93"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        TestApp.Ui(AddressOf TestApp.CloseProgram)
    End Sub
End Class

''' <summary>
''' The socket link, then ExecuteCommand's parsing and replies for each command family, each sent
''' as a client would over the socket.
''' </summary>
Public Class RemoteTests
    Implements IClassFixture(Of SocketProgram)

    Private ReadOnly program As SocketProgram

    Public Sub New(ByVal program As SocketProgram)
        Me.program = program
    End Sub

    ''' <summary>The reply of one command, without the CrLf delimiter the settings choose.</summary>
    Private Function Ask(ByVal command As String) As String
        Dim reply As String = AskSocket(SocketProgram.Port, command)
        Assert.EndsWith(vbCrLf, reply)
        ' Asserting CrLf first guarantees the two removed characters are the delimiter.
        Return reply.Substring(0, reply.Length - 2)
    End Function

    <Fact>
    Public Sub SocketLinkAnswersEachConnectionWithTheReplyAndTheDelimiter()
        TestApp.Ui(Sub()
                       ' M0 opens the strict master (reply 0), and T1 then judges the shipped test
                       ' picture as failing (reply 1).
                       Assert.Equal("0" & vbCrLf, AskSocket(SocketProgram.Port, "M0," & program.Master & vbCrLf))
                       Assert.Equal("1" & vbCrLf, AskSocket(SocketProgram.Port, "T1," & FailingPicture(program.Root) & vbCrLf))
                       ' ECHO is sent without a delimiter and is still answered, with CrLf
                       ' appended to the reply.
                       Assert.Equal("ECHO" & vbCrLf, AskSocket(SocketProgram.Port, "ECHO"))
                       Assert.Equal("-1" & vbCrLf, AskSocket(SocketProgram.Port, "NOSUCHCOMMAND" & vbCrLf))
                       ' A client that closes without a word leaves the link serving the next one.
                       Using silent As New TcpClient("127.0.0.1", SocketProgram.Port)
                       End Using
                       ' The same exchange as before proves the silent client did not stop the
                       ' link.
                       Assert.Equal("ECHO" & vbCrLf, AskSocket(SocketProgram.Port, "ECHO"))
                   End Sub)
    End Sub

    <Fact>
    Public Sub InspectCommandsReplyTheResultsOfThePictureFile()
        TestApp.Ui(Sub()
                       Dim main As FrmMain = program.Main
                       Assert.Equal("0", Ask("M0," & program.Master))
                       ' T0 passes the sample picture; the lower-case t0 is accepted the same way.
                       Assert.Equal("0", Ask("T0," & PassingPicture(program.Root)))
                       Assert.Equal("1", Ask("t0," & FailingPicture(program.Root)))
                       ' An ID= field before the path is put into txtID, and the path goes into
                       ' the no-camera field.
                       Assert.Equal("1", Ask("T1,ID=lot7," & FailingPicture(program.Root)))
                       Assert.Equal("lot7", main.txtID.Text)
                       Assert.Equal(FailingPicture(program.Root), EasyInspector.My.MyProject.Forms.FrmNoCamMode.txtNCDUT.Text)
                       ' T2 replies the pass/fail, then a number with five decimals.
                       Assert.Matches("^1,\d+\.\d{5}$", Ask("T2," & FailingPicture(program.Root)))
                       ' With blob judging the blob area follows as a third field.
                       InspectionEngine.InspectionParamsList(0).chkjudgblob_enable = True
                       Assert.Matches("^1,\d+\.\d{5},\d+$", Ask("T2," & FailingPicture(program.Root)))
                       ' Reset because the fixture's program is shared with the other tests.
                       InspectionEngine.InspectionParamsList(0).chkjudgblob_enable = False
                       Assert.Matches("^-?\d+(\.\d+)?$", Ask("LJ"))
                       ' No blob frame in the setup, so T10 has nothing to reply.
                       Assert.Equal("-1", Ask("T10,0," & FailingPicture(program.Root)))
                       Assert.Equal("-1", Ask("T10"))
                       Assert.Matches("^-?\d+,-?\d+$", Ask("EDGEDETECT," & PassingPicture(program.Root)))

                       ' INSPECTSINGLE queues the run on tmrExecInspect and replies at once.
                       Assert.Equal("0", Ask("T1," & PassingPicture(program.Root)))
                       Assert.Equal("0", Ask("INSPECTSINGLE," & FailingPicture(program.Root)))
                       ' The reply "0" arrived before this run finished, which PumpUntil then
                       ' waits for.
                       Assert.True(PumpUntil(Function() InspectionEngine.InspectionResults(0).passfail = 1))
                       Assert.Equal("0", Ask("S"))
                       ' A missing picture file is refused at once.
                       Assert.Equal("-1", Ask("INSPECTSINGLE," & WinPath(program.Root, "none.JPG")))
                   End Sub)
    End Sub

    <Fact>
    Public Sub MasterCommandsOpenTheMasterAndSetTheFolder()
        TestApp.Ui(Sub()
                       Dim main As FrmMain = program.Main
                       Assert.Equal("0", Ask("M0," & program.Master))
                       ' M0 shows only the file name, and the folder goes to txtWakuFolder.
                       Assert.Equal("strict.JPG", main.txtMasterGazou.Text)
                       Assert.Equal(WinPath(program.Root, "masters"), main.txtWakuFolder.Text)
                       ' A master that does not exist is refused.
                       Assert.Equal("-1", Ask("M0," & WinPath(program.Root, "masters\none.JPG")))
                       ' SETMASTERIMAGE switches the master to the passing sample, and the name
                       ' field follows.
                       Assert.Equal("0", Ask("SETMASTERIMAGE," & PassingPicture(program.Root)))
                       Assert.Equal("sample.JPG", main.txtMasterGazou.Text)
                       Assert.Equal("0", Ask("SETMASTERFOLDER," & WinPath(program.Root, "masters")))
                       Assert.Equal(WinPath(program.Root, "masters"), main.txtWakuFolder.Text)
                       ' M1 refuses a folder that does not exist.
                       Assert.Equal("-1", Ask("M1,/no/such/folder/new.JPG"))
                   End Sub)
    End Sub

    <Fact>
    Public Sub StatusAndViewCommandsAnswerAndDriveTheWindow()
        TestApp.Ui(Sub()
                       Dim main As FrmMain = program.Main
                       ' The first direct child whose exact type is Panel; subclasses of Panel do
                       ' not match.
                       Dim panel As Control = main.Controls.Cast(Of Control).First(Function(c) c.GetType() Is GetType(Panel))
                       Assert.Equal("0", Ask("S"))
                       Assert.Equal("0", Ask("STATUS?"))
                       ' The lower-case command is answered in upper case.
                       Assert.Equal("ECHO", Ask("echo"))
                       ' No key: LicenseChecker finds no edition.
                       Assert.Equal("-1", Ask("HASPVERSION?"))

                       ' D,2 selects the master view and D,1 the picture-under-test view; D
                       ' without an argument is refused.
                       Assert.Equal("0", Ask("D,2"))
                       Assert.True(main.Rdo_ViewChange_Mst.Checked)
                       Assert.Equal("0", Ask("D,1"))
                       Assert.True(main.Rdo_ViewChange_DUT.Checked)
                       Assert.Equal("-1", Ask("D"))

                       ' L removes the control box and disables the panel, and UNLOCKGUI restores
                       ' both.
                       Assert.Equal("0", Ask("L"))
                       Assert.False(main.ControlBox)
                       Assert.False(panel.Enabled)
                       Assert.Equal("0", Ask("UNLOCKGUI"))
                       Assert.True(main.ControlBox)
                       Assert.True(panel.Enabled)

                       ' Xvfb has no window manager to minimise the window: only the replies are seen.
                       Assert.Equal("0", Ask("Z,1"))
                       Assert.Equal("0", Ask("Z,0"))
                       Assert.Equal("-1", Ask("Z"))

                       ' TR is refused while btnNGReset is hidden, and once it is shown TR replies
                       ' 0 and hides it.
                       Assert.Equal("-1", Ask("TR"))
                       main.btnNGReset.Visible = True
                       Assert.Equal("0", Ask("TR"))
                       Assert.False(main.btnNGReset.Visible)

                       ' VC with 9 is refused.
                       Assert.Equal("-1", Ask("VC,9"))
                   End Sub)
    End Sub

    <Fact>
    Public Sub ExtendedCommandsWorkWithOptionBit4OfTheNoKeyDemo()
        TestApp.Ui(Sub()
                       Dim settings As FrmSettings = EasyInspector.My.MyProject.Forms.FrmSettings
                       Dim saved As String = Path.Combine(program.Root, "result.png")
                       ' With no key the program's own demo path turns every option bit on.
                       Assert.NotEqual(0UL, EasyInspector.My.MyProject.Forms.LicenseForm.GetFlags() And 16UL)

                       ' The value is read without regard to case, "true" and "FALSE" alike, and
                       ' anything else is refused.
                       Assert.Equal("0", Ask("CS,CHK_SAVE_NG,true"))
                       Assert.True(settings.Chk_HozonNG.Checked)
                       Assert.Equal("0", Ask("CS,CHK_SAVE_NG,FALSE"))
                       Assert.False(settings.Chk_HozonNG.Checked)
                       Assert.Equal("-1", Ask("CS,CHK_SAVE_NG,maybe"))
                       Assert.Equal("0", Ask("CS,TXT_RESULTFILE_PATH," & program.Root))
                       Assert.Equal(program.Root, settings.txtKekkaFilePath.Text)
                       Assert.Equal("-1", Ask("CS,NO_SUCH_ITEM,1"))

                       ' An inspection runs before F, so there is a result for F to save.
                       Assert.Equal("0", Ask("M0," & program.Master))
                       Assert.Equal("1", Ask("T1," & FailingPicture(program.Root)))
                       Assert.Equal("0", Ask("F," & saved))
                       Assert.True(File.Exists(saved))
                       ' The .gif extension is refused where .png is accepted.
                       Assert.Equal("-1", Ask("F," & Path.Combine(program.Root, "result.gif")))

                       ' After R,1,2 the repeat box is unchecked and the interval is 2; R without
                       ' arguments is refused.
                       Assert.Equal("0", Ask("R,1,2"))
                       Assert.False(settings.chkKurikaeshi.Checked)
                       Assert.Equal(2D, settings.nudKurikaeshiInterval.Value)
                       Assert.Equal("-1", Ask("R"))

                       ' P replies two signed five-digit integers and a number with three
                       ' decimals, padded with optional spaces.
                       Assert.Matches("^ *-?\d{5}, *-?\d{5}, ?-?\d{3}\.\d{3}$", Ask("P"))
                       Assert.Equal("0", Ask("RS,640,480"))
                       ' Three arguments are refused, and the size from the accepted RS stays in
                       ' ImageSize.
                       Assert.Equal("-1", Ask("RS,1,2,3"))
                       Assert.Equal(640, InspectionEngine.ImageSize.Width)
                   End Sub)
    End Sub

    <Fact>
    Public Sub LoadEnvFileReadsCommonSettingsFromTheFile()
        TestApp.Ui(Sub()
                       Dim env As String = Path.Combine(program.Root, "env.xml")
                       Dim text As String = File.ReadAllText(Path.Combine(program.Root, "SetupFiles", "init_com_93.xml"))
                       ' The new element is inserted before always_nocam inside a copy of the
                       ' fixture's own settings file.
                       File.WriteAllText(env, text.Replace("<always_nocam>", "<kekkahozon_path>/results/line2</kekkahozon_path><always_nocam>"))
                       Assert.Equal("0", Ask("LOADENVFILE," & env))
                       Assert.Equal("/results/line2", InspectionEngine.CommonParams.kekkahozon_path)
                       Assert.Equal("-1", Ask("LOADENVFILE," & Path.Combine(program.Root, "none.xml")))
                       ' The fixture's own settings are loaded again, so the other tests of the
                       ' shared program run with them.
                       Assert.Equal("0", Ask("LOADENVFILE," & Path.Combine(program.Root, "SetupFiles", "init_com_93.xml")))
                   End Sub)
    End Sub

End Class

''' <summary>The text-file exchange: the command file's first line runs, the reply goes to the response file.</summary>
Public Class TextFileLinkTests

    <Fact>
    Public Sub CommandFileIsRunAndAnsweredInTheResponseFileUntilExit()
        TestApp.Ui(Sub()
                       Dim root As String = TestApp.NewAppRoot()
                       Dim command As String = Path.Combine(root, "command.txt")
                       Dim response As String = Path.Combine(root, "response.txt")
                       ' Instance 94 uses the text-file link, with both file paths inside this
                       ' test's own root.
                       WriteSettings(root, 94, "<comm_rdo_txt>true</comm_rdo_txt><comm_txtexch_txt_commandpath>" & command & "</comm_txtexch_txt_commandpath><comm_txtexch_txt_resppath>" & response & "</comm_txtexch_txt_resppath>")
                       Dim master As String = MakeStrictMaster(root)
                       ' The program is started by this test alone and closed at its end, not by a
                       ' fixture.
                       Dim main As FrmMain = TestApp.StartProgram(root, "94")

                       Dim ask As Func(Of String, String) =
                           Function(line As String)
                               ' Deleting the old response makes the wait below see only the reply
                               ' to this line.
                               If File.Exists(response) Then File.Delete(response)
                               File.WriteAllText(command, line & vbCrLf)
                               ' Waiting for the trailing LF keeps a half-written response from
                               ' being read.
                               Assert.True(PumpUntil(Function() File.Exists(response) AndAlso File.ReadAllText(response).EndsWith(vbLf)), "no reply to " & line)
                               Return File.ReadAllText(response).TrimEnd(vbCr, vbLf)
                           End Function

                       Assert.Equal("ECHO", ask("ECHO"))
                       ' After a command has run, the command file is left empty.
                       Assert.Equal("", File.ReadAllText(command).Trim())
                       Assert.Equal("0", ask("M0," & master))
                       Assert.Equal("1", ask("T1," & FailingPicture(root)))
                       Assert.Equal("-1", ask("NOSUCHCOMMAND"))
                       ' EXIT replies 0 and then closes the main form, which must happen within 10
                       ' seconds.
                       Assert.Equal("0", ask("EXIT"))
                       Assert.True(PumpUntil(Function() main.IsDisposed, 10))
                       TestApp.CloseProgram()
                   End Sub)
    End Sub

End Class

''' <summary>
''' .NET Remoting: the client calls SLSendMessage on tcp://127.0.0.1:8100/slremoting and gets the
''' reply on its own ClsRemoteLib at 8101/slremoting_c once CONNECT joined the program to it.
''' </summary>
Public Class RemotingLinkTests

    <Fact>
    Public Sub MessagesRunThroughRemotingmsgAndRepliesComeBackOnTheClientChannel()
        ' A unique temporary file, so parallel or repeated runs do not share a configuration.
        Dim config As String = Path.Combine(Path.GetTempPath(), "ei_client_" & Guid.NewGuid().ToString("N") & ".config")
        ' The client channel listens on 8101, where the program sends its replies.
        File.WriteAllText(config, "<configuration><system.runtime.remoting><application><channels>" &
                          "<channel ref=""tcp"" name=""eitestclient"" port=""8101"" rejectRemoteRequests=""true"" />" &
                          "</channels></application></system.runtime.remoting></configuration>")
        RemotingConfiguration.Configure(config, False)
        ' LibCalled may fire on a remoting thread, so the replies are queued in a thread-safe
        ' collection and taken on the UI thread.
        Dim replies As New System.Collections.Concurrent.BlockingCollection(Of String)
        Dim client As New ClsRemoteLib
        AddHandler client.LibCalled, Sub(message As String) replies.Add(message)
        ' Publishing the client object as slremoting_c on 8101 gives the program the object it
        ' calls back after CONNECT.
        RemotingServices.Marshal(client, "slremoting_c")
        Try
            TestApp.Ui(Sub()
                           Dim root As String = TestApp.NewAppRoot()
                           WriteSettings(root, 95, "<comm_rdo_remoting>true</comm_rdo_remoting>")
                           Dim master As String = MakeStrictMaster(root)
                           TestApp.StartProgram(root, "95")
                           Assert.NotNull(ChannelServices.GetChannel("slremoting"))
                           ' A proxy to the program's server object on port 8100.
                           Dim server As IFRemoteLib = DirectCast(Activator.GetObject(GetType(IFRemoteLib), "tcp://127.0.0.1:8100/slremoting"), IFRemoteLib)

                           Dim ask As Func(Of String, String) =
                               Function(message As String)
                                   Dim reply As String = Nothing
                                   ' SLSendMessage only accepts the message with 0; the reply
                                   ' comes later through LibCalled, so the loop pumps until one
                                   ' can be taken.
                                   Assert.Equal(0, server.SLSendMessage(message))
                                   Assert.True(PumpUntil(Function() replies.TryTake(reply)), "no reply to " & message)
                                   Return reply
                               End Function

                           Assert.Equal("0", ask("CONNECT"))
                           Assert.Equal("ECHO", ask("ECHO"))
                           Assert.Equal("0", ask("M0," & master))
                           Assert.Equal("1", ask("T1," & FailingPicture(root)))
                           Assert.Equal("-1", ask("NOSUCHCOMMAND"))
                           TestApp.CloseProgram()
                           ' Closing terminates the link: the server channel is unregistered.
                           Assert.Null(ChannelServices.GetChannel("slremoting"))
                       End Sub)
        Finally
            ' This cleanup runs even when an assert fails, releasing the client object, its
            ' channel on 8101 and the configuration file.
            RemotingServices.Disconnect(client)
            ChannelServices.UnregisterChannel(ChannelServices.GetChannel("eitestclient"))
            File.Delete(config)
        End Try
    End Sub

End Class

''' <summary>
''' RS-232C on a pty pair: socat's pty, linked as /dev/ttySEI96 so that SerialPort.GetPortNames
''' lists it, is the port named in the settings; socat's standard input and output are the peer.
''' The program runs as its own process, because Mono's SerialPort opens a pty only with
''' stubs/ptyserial preloaded (LD_PRELOAD at the process start).
''' </summary>
Public Class SerialLinkTests

    <Fact>
    Public Sub EachLineOnThePortIsAnsweredWithTheResultLine()
        ' The folder holding the test assembly and its built files.
        Dim bin As String = Path.GetDirectoryName(GetType(SerialLinkTests).Assembly.Location)
        Dim root As String = TestApp.NewAppRoot()
        Dim link As String = "/dev/ttySEI96"
        ' The program's assemblies, EasyInspector.exe and files sharing its name are copied into
        ' root, which becomes the child process's working directory.
        For Each f As String In Directory.GetFiles(bin, "*.dll").Concat(Directory.GetFiles(bin, "EasyInspector.exe*"))
            File.Copy(f, Path.Combine(root, Path.GetFileName(f)))
        Next
        WriteSettings(root, 96, "<comm_rdo_232c>true</comm_rdo_232c><comm_232c_commport>" & link & "</comm_232c_commport>")
        Dim master As String = MakeStrictMaster(root)
        Dim shim As String = Path.Combine(bin, "ptyserial.so")

        ' A stale link is removed, so the wait below sees only socat's new one.
        If File.Exists(link) Then File.Delete(link)
        ' socat makes a raw pty without echo, links it at the settings' port name, and ties it to
        ' its standard streams, which this test reads and writes as the peer.
        Dim peer As New ProcessStartInfo("socat", "pty,raw,echo=0,link=" & link & " STDIO")
        peer.UseShellExecute = False
        peer.RedirectStandardInput = True
        peer.RedirectStandardOutput = True
        Dim socat As Process = Process.Start(peer)
        Dim inspector As Process = Nothing
        Try
            ' Waits up to 10 seconds for socat to create the link.
            Assert.True(SpinWait.SpinUntil(Function() File.Exists(link), 10000))
            ' The argument 96 selects init_com_96.xml, written above.
            Dim start As New ProcessStartInfo("mono", "--debug EasyInspector.exe 96")
            start.UseShellExecute = False
            start.WorkingDirectory = root
            start.RedirectStandardOutput = True
            ' Output and error are read asynchronously, so the child never blocks on a full pipe.
            start.RedirectStandardError = True
            start.EnvironmentVariables("LD_PRELOAD") = shim
            ' MONO_IOMAP lets Mono map the backslash paths in commands onto this file system.
            start.EnvironmentVariables("MONO_IOMAP") = "all"
            inspector = Process.Start(start)
            inspector.BeginOutputReadLine()
            inspector.BeginErrorReadLine()

            Dim ask As Func(Of String, String) =
                Function(line As String)
                    socat.StandardInput.Write(line & vbCrLf)
                    socat.StandardInput.Flush()
                    Dim reply As New StringBuilder
                    ' Each reply is read character by character until CrLf or end of stream, on a
                    ' task so that Wait can stop after 60 seconds.
                    Dim reading As Task(Of String) = Task.Run(
                        Function()
                            Do Until reply.ToString().EndsWith(vbCrLf)
                                Dim c As Integer = socat.StandardOutput.Read()
                                ' Read gives a negative value once socat's output closes.
                                If c < 0 Then Exit Do
                                reply.Append(ChrW(c))
                            Loop
                            Return reply.ToString()
                        End Function)
                    Assert.True(reading.Wait(60000), "no reply to " & line)
                    Return reading.Result
                End Function

            ' The first reply shows the port open; S turns 0 once FrmMain_Load has finished.
            Assert.Equal("ECHO" & vbCrLf, ask("ECHO"))
            ' Each attempt sends S again, and a single attempt may itself wait up to 60 seconds.
            Assert.True(SpinWait.SpinUntil(Function() ask("S") = "0" & vbCrLf, 60000))
            Assert.Equal("0" & vbCrLf, ask("M0," & master))
            Assert.Equal("1" & vbCrLf, ask("T1," & FailingPicture(root)))
            Assert.Equal("-1" & vbCrLf, ask("NOSUCHCOMMAND"))
            ' E replies 0 and then ends the process, which must exit within 20 seconds.
            Assert.Equal("0" & vbCrLf, ask("E"))
            Assert.True(inspector.WaitForExit(20000))
        Finally
            ' Cleanup kills a program still running, closes socat's input so it ends (killing it
            ' after 5 seconds otherwise), then removes the link and the whole root folder.
            If inspector IsNot Nothing AndAlso Not inspector.HasExited Then inspector.Kill()
            socat.StandardInput.Close()
            If Not socat.WaitForExit(5000) Then socat.Kill()
            If File.Exists(link) Then File.Delete(link)
            Directory.Delete(root, True)
        End Try
    End Sub

End Class
