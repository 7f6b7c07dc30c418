Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports EasyInspector
Imports Xunit

''' <summary>
''' The I/O boards, lamps, LED controller and USB watch, each through the program's own path, with
''' the board stand-ins of stubs/ (stubs/NativeHid for the USB-HID board).
''' </summary>
Public Class IoTests

    <DllImport("libnativehid.so")>
    Private Shared Sub StubHid_SetInputBits(ByVal bits As Integer)
    End Sub

    <DllImport("libnativehid.so")>
    Private Shared Function StubHid_OutputBits() As Integer
    End Function

    <Fact>
    Public Sub UsbHidBoardStartInputRunsOneInspectionPerPressOutputsTheResultAndResetsNg()
        TestApp.Ui(Sub()
                       StubHid_SetInputBits(0)
                       Dim main As FrmMain = TestApp.StartProgram(NewRootKeepingNg())
                       ' The HID board was found: its status has the "*".
                       Assert.StartsWith("*", main.lblStatus.Text)
                       Dim runs As Integer = main.Dgv_Result.Rows.Count
                       NextResult(True)

                       ' Start (port 2 bit 0) pressed: one inspection, then busy off and OK on.
                       StubHid_SetInputBits(1)
                       TestApp.Pump(500)
                       Assert.Equal(runs + 1, main.Dgv_Result.Rows.Count)
                       Assert.Equal(&HF2, StubHid_OutputBits() And &HFF)
                       ' Held, or released: no other run.
                       TestApp.Pump(400)
                       StubHid_SetInputBits(0)
                       TestApp.Pump(400)
                       Assert.Equal(runs + 1, main.Dgv_Result.Rows.Count)

                       ' The next press fails: NG on, OK off, and the NG is held.
                       NextResult(False)
                       StubHid_SetInputBits(1)
                       TestApp.Pump(500)
                       Assert.Equal(runs + 2, main.Dgv_Result.Rows.Count)
                       Assert.Equal(&HF4, StubHid_OutputBits() And &HFF)
                       Assert.True(main.btnNGReset.Visible)
                       StubHid_SetInputBits(0)
                       TestApp.Pump(300)
                       StubHid_SetInputBits(1)
                       TestApp.Pump(400)
                       Assert.Equal(runs + 2, main.Dgv_Result.Rows.Count)

                       ' NG reset (bit 1): the latch goes and busy, OK and NG are off.
                       StubHid_SetInputBits(2)
                       TestApp.Pump(400)
                       Assert.False(main.btnNGReset.Visible)
                       Assert.Equal(&HF0, StubHid_OutputBits() And &HFF)
                       StubHid_SetInputBits(0)
                       TestApp.CloseProgram()
                   End Sub)
    End Sub

    <Fact>
    Public Sub UsbIoBoardStartInputRunsAnInspectionAndItsPortOneShowsBusyAndNg()
        TestApp.Ui(Sub()
                       ' With the HID board unplugged the program takes the Km2Net USB-IO board.
                       USBIO.InputBits = 0
                       Environment.SetEnvironmentVariable("STUB_HID_UNPLUGGED", "1")
                       Dim main As FrmMain
                       Try
                           main = TestApp.StartProgram(NewRootKeepingNg())
                       Finally
                           Environment.SetEnvironmentVariable("STUB_HID_UNPLUGGED", Nothing)
                       End Try
                       Assert.False(main.lblStatus.Text.StartsWith("*"))
                       Dim runs As Integer = main.Dgv_Result.Rows.Count
                       NextResult(True)
                       TestApp.Pump(300)

                       ' Port 1 pin 0 pulled low: one inspection. Pins 0 and 1 stay high (inputs),
                       ' pin 2 high = not busy, pin 3 low = not NG.
                       USBIO.InputBits = &H100
                       TestApp.Pump(500)
                       Assert.Equal(runs + 1, main.Dgv_Result.Rows.Count)
                       Assert.Equal(&H7, USBIO.OutputBits >> 8)
                       TestApp.Pump(300)
                       Assert.Equal(runs + 1, main.Dgv_Result.Rows.Count)

                       NextResult(False)
                       USBIO.InputBits = 0
                       TestApp.Pump(300)
                       USBIO.InputBits = &H100
                       TestApp.Pump(500)
                       Assert.Equal(runs + 2, main.Dgv_Result.Rows.Count)
                       Assert.Equal(&HF, USBIO.OutputBits >> 8)
                       USBIO.InputBits = 0
                       TestApp.CloseProgram()
                   End Sub)
    End Sub

    <Fact>
    Public Sub ArduinoInputsStartAnInspectionAndResetNgWithPins18To20AsBusyOkNg()
        If Not SerialTry.PtySerialLoaded("EasyInspector.Tests.IoTests.ArduinoInputsStartAnInspectionAndResetNgWithPins18To20AsBusyOkNg") Then Return
        Dim board As String = Path.Combine(Path.GetTempPath(), "ei_" & Guid.NewGuid().ToString("N") & "_COM4")
        Dim port As Process = SerialTry.StartSocat("pty,raw,echo=0,link=" & board & " pty,raw,echo=0", board)
        TestApp.Ui(Sub()
                       LattePanda.Firmata.frmArduino.InputBits = 0
                       Dim main As FrmMain = TestApp.StartProgram(NewRootKeepingNg("<chk_use_iotype4>true</chk_use_iotype4><cbo_commport_type4>" & board & "</cbo_commport_type4>"))
                       Dim runs As Integer = main.Dgv_Result.Rows.Count
                       NextResult(True)

                       ' Pin 0 pulled low: one inspection, then pin 19 (OK) high and 18 (busy) low.
                       LattePanda.Firmata.frmArduino.InputBits = 1
                       TestApp.Pump(300)
                       Assert.Equal(runs + 1, main.Dgv_Result.Rows.Count)
                       Assert.Equal(1 << 19, LattePanda.Firmata.frmArduino.OutputBits)

                       NextResult(False)
                       LattePanda.Firmata.frmArduino.InputBits = 0
                       LattePanda.Firmata.frmArduino.InputBits = 1
                       TestApp.Pump(300)
                       Assert.Equal(runs + 2, main.Dgv_Result.Rows.Count)
                       Assert.Equal(1 << 20, LattePanda.Firmata.frmArduino.OutputBits)
                       Assert.True(main.btnNGReset.Visible)

                       ' Pin 1 pulled low: NG reset, and every output pin off.
                       LattePanda.Firmata.frmArduino.InputBits = 1 Or 2
                       TestApp.Pump(300)
                       Assert.False(main.btnNGReset.Visible)
                       Assert.Equal(0, LattePanda.Firmata.frmArduino.OutputBits)
                       LattePanda.Firmata.frmArduino.InputBits = 0
                       TestApp.CloseProgram()
                   End Sub)
        SerialTry.Halt(port)
    End Sub

    <Fact>
    Public Sub ContecDioInterruptsPressNgReset()
        TestApp.Ui(Sub()
                       DioDriver.InputBits = 0
                       Dim main As FrmMain = TestApp.StartProgram(NewRootKeepingNg())
                       ' As the EI SNIPER edition's start does.
                       EasyInspector.My.MyProject.Forms.frmDIO_C.InitializeBoard()
                       Assert.Equal(0, DioDriver.OutputBits)

                       NextResult(False)
                       main.Btn_Snap.PerformClick()
                       Assert.True(main.btnNGReset.Visible)
                       ' Input 2 rising: the twin of the NG reset button.
                       DioDriver.InputBits = 4
                       TestApp.Pump(300)
                       Assert.False(main.btnNGReset.Visible)
                       DioDriver.InputBits = 0
                       TestApp.CloseProgram()
                   End Sub)
    End Sub

    <Fact>
    Public Sub Dio464BoardTakesThePointListOutputsAndShowsItsInputs()
        TestApp.Ui(Sub()
                       Dim main As FrmMain = TestApp.StartProgram(TestApp.NewAppRoot(TestApp.NoCameraSettings()))
                       Dim dio As frmDIO_H = EasyInspector.My.MyProject.Forms.frmDIO_H
                       ' As the EI ROBO - F edition's start does.
                       Assert.Equal(0, dio.InitializeBoards())
                       EasyInspector.My.MyProject.Forms.FrmRobo.tgt_robo = 0

                       ' A "Digital output" row: the rightmost character is bit 0, "-" keeps a bit.
                       Dio464Driver.InputBits = 0
                       dio.SetOutputBit(4, 1)
                       Assert.Equal(0, EasyInspector.My.MyProject.Forms.frmStgPtsCmd.ExecuteRowCommand("D/O" & vbTab & vbTab & vbTab & vbTab & vbTab & "1-------------01"))
                       Assert.Equal((1 << 15) Or (1 << 4) Or 1, Dio464Driver.OutputBits)

                       ' Its window shows the inputs and outputs read back.
                       Dio464Driver.InputBits = &H5
                       dio.Show()
                       dio.btnRefresh.PerformClick()
                       Assert.Equal(Drawing.Color.Lime, dio.ShpIn0.BackColor)
                       Assert.Equal(Drawing.Color.White, dio.ShpIn1.BackColor)
                       Assert.Equal(Drawing.Color.Lime, dio.ShpIn2.BackColor)
                       Assert.Equal(Drawing.Color.Lime, dio.BtnOut15.BackColor)
                       dio.CloseDevice()
                       Assert.Equal(0, Dio464Driver.OutputBits)
                       Dio464Driver.InputBits = 0
                       TestApp.CloseProgram()
                   End Sub)
    End Sub

    <Fact>
    Public Sub LedControllerGetsSwitchAndBrightnessCommandsOnItsSerialPort()
        If Not SerialTry.PtySerialLoaded("EasyInspector.Tests.IoTests.LedControllerGetsSwitchAndBrightnessCommandsOnItsSerialPort") Then Return
        TestApp.Ui(Sub()
                       Dim root As String = TestApp.NewAppRoot(TestApp.NoCameraSettings().Replace("</KensaPar_Com>", "<txtled_com>7</txtled_com></KensaPar_Com>"))
                       Dim cwd As String = Environment.CurrentDirectory
                       ' The controller's end of the pair keeps what arrives in led.txt; the
                       ' program's end is COM7 in the working folder, as "COM" & the setting names it.
                       Directory.SetCurrentDirectory(root)
                       Dim port As Process = SerialTry.StartSocat("-u pty,raw,echo=0,link=" & root & "/COM7 OPEN:" & root & "/led.txt,creat,append", root & "/COM7")
                       Try
                           Dim main As FrmMain = TestApp.StartProgram(root)
                           ' The LED edition's start (AlignmentState 3) opens the port; that edition
                           ' has no camera set-up of its own in the program, so the start is the
                           ' plain one and the LED step follows it.
                           InspectionEngine.AlignmentState = 3
                           EasyInspector.My.MyProject.Forms.LedControlForm.SPLED.NewLine = vbCrLf
                           Assert.Equal(0, EasyInspector.My.MyProject.Forms.LedControlForm.OpenPort("COM" & EasyInspector.My.MyProject.Forms.FrmSettings.txtLED_ComPort.Text))

                           main.chkLED1.Checked = True
                           main.nudLED1.Value = 10
                           main.nudLED2.Value = 255
                           main.chkLED1.Checked = False
                           TestApp.Pump(300)
                           TestApp.CloseProgram()
                           Assert.False(EasyInspector.My.MyProject.Forms.LedControlForm.SPLED.IsOpen)
                       Finally
                           InspectionEngine.AlignmentState = 0
                           Directory.SetCurrentDirectory(cwd)
                           SerialTry.Halt(port)
                       End Try
                       Dim lines As String() = File.ReadAllText(root & "/led.txt").Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                       Assert.Equal(New String() {"CU", "L1 0", "CU", "SI 0 0A", "CU", "SI 1 FF", "CU", "L0 0"}, lines)
                   End Sub)
    End Sub

    <Fact>
    Public Sub UsbDeviceChangeWithNoKeyMarksTheTitleAndShowsTheCover()
        TestApp.Ui(Sub()
                       Dim main As FrmMain = TestApp.StartProgram(TestApp.NewAppRoot(TestApp.NoCameraSettings().Replace("</KensaPar_Com>", "<chkUSBCheck>true</chkUSBCheck></KensaPar_Com>")))
                       Dim watch As frmUSBChange = EasyInspector.My.MyProject.Forms.frmUSBChange
                       Assert.True(watch.IsHandleCreated)
                       Assert.False(watch.Visible)
                       Assert.NotEqual("*", main.Text.Substring(0, 1))

                       ' WM_DEVICECHANGE, as Windows sends it to every top-level window.
                       DeviceChange(watch)
                       Assert.StartsWith("*", main.Text)
                       Assert.True(watch.Visible)
                       Assert.Equal(main.Size, watch.Size)
                       watch.btnOK.PerformClick()
                       Assert.False(watch.Visible)

                       ' Within 5 seconds a change is counted and nothing else.
                       DeviceChange(watch)
                       Assert.Equal("2", watch.lblCnt.Text)
                       Assert.False(watch.Visible)
                       TestApp.CloseProgram()
                   End Sub)
    End Sub

    Private Shared Sub DeviceChange(ByVal target As Form)
        Dim m As Message = Message.Create(target.Handle, &H219, New IntPtr(7), IntPtr.Zero)
        GetType(Control).GetMethod("WndProc", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, New Object() {m})
    End Sub

    ''' <summary>
    ''' The pass range of frame 1 (percent, stored times 100000): wide open for a pass, below 0 for a
    ''' fail, whatever the picture shows.
    ''' </summary>
    Friend Shared Sub NextResult(ByVal pass As Boolean)
        InspectionEngine.InspectionParamsList(0).txtToleL = 0
        InspectionEngine.InspectionParamsList(0).txtToleU = If(pass, 1.0E+12F, -100000.0F)
    End Sub

    ''' <summary>A program folder whose settings keep an NG result until it is reset.</summary>
    Private Shared Function NewRootKeepingNg(Optional ByVal more As String = "") As String
        Return TestApp.NewAppRoot(TestApp.NoCameraSettings().Replace("</KensaPar_Com>", "<chkkeepngstat>true</chkkeepngstat>" & more & "</KensaPar_Com>"))
    End Function

End Class

''' <summary>
''' Serial ports on a pseudo-terminal pair (socat), as the I/O and stage tests use them.
''' </summary>
Friend Module SerialTry

    ''' <summary>
    ''' Mono's SerialPort opens a pseudo-terminal only with the modem-line stand-in stubs/ptyserial
    ''' preloaded (LD_PRELOAD). True when it is; otherwise the named test runs
    ''' again in a runner that preloads it, this asserts that it passed, and the result is False.
    ''' </summary>
    Friend Function PtySerialLoaded(ByVal testName As String) As Boolean
        If (Environment.GetEnvironmentVariable("LD_PRELOAD") & "").Contains("ptyserial") Then Return True
        Dim tests As String = GetType(SerialTry).Assembly.Location
        Dim shim As String = Path.Combine(Path.GetDirectoryName(tests), "ptyserial.so")
        Dim psi As New ProcessStartInfo("mono", """" & Environment.GetCommandLineArgs()(0) & """ """ & tests & """ -noshadow -method " & testName)
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.EnvironmentVariables("LD_PRELOAD") = shim
        Using runner As Process = Process.Start(psi)
            Dim output As String = runner.StandardOutput.ReadToEnd()
            runner.WaitForExit()
            Assert.True(runner.ExitCode = 0 AndAlso output.Contains("Total: 1, Errors: 0, Failed: 0"), output)
        End Using
        Return False
    End Function

    ''' <summary>Ends a process started here, unless it has ended by itself.</summary>
    Friend Sub Halt(ByVal p As Process)
        If Not p.HasExited Then p.Kill()
        p.WaitForExit()
    End Sub

    ''' <summary>Starts socat with the addresses given and waits for the link it makes.</summary>
    Friend Function StartSocat(ByVal addresses As String, ByVal link As String) As Process
        Dim psi As New ProcessStartInfo("socat", addresses)
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.RedirectStandardError = True
        Dim socat As Process = Process.Start(psi)
        Dim until As DateTime = Now.AddSeconds(5)
        Do While Not File.Exists(link) AndAlso Now < until
            Threading.Thread.Sleep(20)
        Loop
        Return socat
    End Function

End Module
