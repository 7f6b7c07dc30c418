Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Windows.Forms
Imports EasyInspector
Imports Xunit

''' <summary>
''' A program started with a camera type in cam.ini, its camera's stand-in seeing a picture that
''' this makes: red on the left, blue on the right, and a green square where the default master's
''' frame lies (270,190)-(370,290). Picture(False) has a black square there instead.
''' </summary>
Public Class CameraProgram
    Implements IDisposable
    Public Root As String
    Public Main As FrmMain

    Public Shared Function Picture(ByVal root As String, ByVal good As Boolean) As String
        Dim file As String = Path.Combine(root, If(good, "camera_good.png", "camera_bad.png"))
        Using bmp As New Bitmap(640, 480, PixelFormat.Format24bppRgb), g As Graphics = Graphics.FromImage(bmp)
            g.FillRectangle(Brushes.Red, 0, 0, 320, 480)
            g.FillRectangle(Brushes.Blue, 320, 0, 320, 480)
            g.FillRectangle(If(good, Brushes.Lime, Brushes.Black), 270, 190, 100, 100)
            bmp.Save(file, ImageFormat.Png)
        End Using
        Return file
    End Function

    ''' <summary>
    ''' cam.ini holds camType; the camera shows Picture(True), or has no picture when picture is
    ''' False. Waits for the first live frame when one is to come.
    ''' </summary>
    Public Sub Start(ByVal camType As String, Optional ByVal settingsXml As String = Nothing, Optional ByVal picture As Boolean = True)
        Root = TestApp.NewAppRoot(settingsXml)
        File.WriteAllText(Path.Combine(Root, "cam.ini"), camType)
        Environment.SetEnvironmentVariable("STUB_CAMERA_IMAGE", If(picture, CameraProgram.Picture(Root, True), Nothing))
        TestApp.Dialogs.Clear()
        Main = TestApp.StartProgram(Root)
        ' The frame settings panel holds the master and camera controls.
        Main.Btn_SettingOpen.PerformClick()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' FrmMain's camera-control timer is not among the form's components, so in this process
        ' it outlives the closed form (the program's own process ends there): it is stopped, so
        ' that its late ticks do not reach the released camera or the next program's start.
        If Main IsNot Nothing Then TestApp.Ui(Sub()
                                                  CType(GetType(FrmMain).GetField("_tmrCamCtrl", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Main), System.Windows.Forms.Timer).Enabled = False
                                                  TestApp.CloseProgram()
                                              End Sub)
        Environment.SetEnvironmentVariable("STUB_CAMERA_IMAGE", Nothing)
    End Sub

    ''' <summary>Pumps the message loop until done gives True, for at most ms milliseconds.</summary>
    Public Shared Function WaitFor(ByVal done As Func(Of Boolean), Optional ByVal ms As Integer = 5000) As Boolean
        Dim until As DateTime = Now.AddMilliseconds(ms)
        Do Until done()
            If Now > until Then Return False
            TestApp.Pump(20)
        Loop
        Return True
    End Function

    ''' <summary>
    ''' True once the live view shows the picture and Inspect is usable: the start timer gives
    ''' both (a trigger camera's live view runs on the live timer) a few seconds after the start.
    ''' </summary>
    Public Function LiveAndReady() As Boolean
        Return WaitFor(Function() ShowsPicture(Main.Pic_View.Image) AndAlso Main.Btn_Snap.Enabled)
    End Function

    ''' <summary>True when img shows the picture: red left, blue right, green in the frame.</summary>
    Public Shared Function ShowsPicture(ByVal img As Image) As Boolean
        Dim bmp As Bitmap = TryCast(img, Bitmap)
        If bmp Is Nothing OrElse bmp.Width <> 640 OrElse bmp.Height <> 480 Then Return False
        Return bmp.GetPixel(100, 240).ToArgb() = Color.Red.ToArgb() AndAlso bmp.GetPixel(540, 240).ToArgb() = Color.Blue.ToArgb() _
            AndAlso bmp.GetPixel(320, 240).ToArgb() = Color.Lime.ToArgb()
    End Function

    ''' <summary>True when the master (InspectionEngine.PatternImageBytes, B,G,R rows) is the picture.</summary>
    Public Shared Function MasterIsPicture() As Boolean
        Return InspectionEngine.PatternImageBytes IsNot Nothing AndAlso ShowsPicture(ImageProcessor.CreateBitmapFromBytes(InspectionEngine.PatternImageBytes, 640, 480, PixelFormat.Format24bppRgb))
    End Function

    ''' <summary>Enter in box, as the user confirms a typed value.</summary>
    Public Shared Sub PressEnter(ByVal box As Control)
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, {New KeyEventArgs(Keys.Enter)})
    End Sub

    ''' <summary>
    ''' The live view, master, single inspection (pass, then fail once the camera sees the black
    ''' square) and the exposure and gain set through the boxes and read back from the camera.
    ''' </summary>
    Public Sub LiveMasterInspectExposure(ByVal exposure As Decimal, ByVal gain As Decimal)
        Assert.True(LiveAndReady(), "live view")
        Main.Btn_MasterRefresh.PerformClick()
        Assert.True(MasterIsPicture(), "master")
        ' In alignment state 3 no frame is grabbed, and the master stays.
        Dim state As Integer = InspectionEngine.AlignmentState
        InspectionEngine.AlignmentState = 3
        Main.Btn_MasterRefresh.PerformClick()
        InspectionEngine.AlignmentState = state
        Assert.True(MasterIsPicture(), "master kept")
        Main.Btn_Snap.PerformClick()
        Assert.Equal(0, InspectionEngine.InspectionResults(0).passfail)
        Environment.SetEnvironmentVariable("STUB_CAMERA_IMAGE", Picture(Root, False))
        Main.Btn_Snap.PerformClick()
        Assert.NotEqual(0, InspectionEngine.InspectionResults(0).passfail)
        Environment.SetEnvironmentVariable("STUB_CAMERA_IMAGE", Picture(Root, True))

        Main.nudExposure.Value = exposure
        Main.nudGain.Value = gain
        PressEnter(Main.nudExposure)
        Main.nudExposure.Value = Main.nudExposure.Minimum
        Main.nudGain.Value = Main.nudGain.Minimum
        Main.LoadExposureGainRanges()
        Assert.Equal(exposure, Main.nudExposure.Value)
        Assert.Equal(gain, Main.nudGain.Value)
    End Sub
End Class

''' <summary>BASLER_SW: frmBasler over the pylon stand-in, Bayer frames demosaiced by FrmMain.</summary>
Public Class BaslerCameraTests
    Implements IClassFixture(Of CameraProgram)
    Private ReadOnly program As CameraProgram

    Public Sub New(ByVal fixture As CameraProgram)
        program = fixture
        If program.Main Is Nothing Then TestApp.Ui(Sub() program.Start("BASLER_SW"))
    End Sub

    <Fact>
    Public Sub LiveViewMasterInspectionAndExposure()
        TestApp.Ui(Sub()
                       Assert.Equal("BL", program.Main.GetCameraTypeCode())
                       program.LiveMasterInspectExposure(20000, 7)
                   End Sub)
    End Sub

    <Fact>
    Public Sub RepeatedInspectionRunsUntilStop()
        TestApp.Ui(Sub()
                       Dim main As FrmMain = program.Main
                       Assert.True(program.LiveAndReady())
                       main.Btn_MasterRefresh.PerformClick()
                       Dim settings As FrmSettings = EasyInspector.My.MyProject.Forms.FrmSettings
                       settings.nudKurikaeshiInterval.Value = 0
                       settings.chkKurikaeshi.Checked = True
                       Dim rowsBefore As Integer = main.Dgv_Result.Rows.Count
                       Dim stopper As New System.Windows.Forms.Timer With {.Interval = 50}
                       AddHandler stopper.Tick, Sub()
                                                    If main.Dgv_Result.Rows.Count >= rowsBefore + 3 Then
                                                        stopper.Stop()
                                                        main.btnStop.PerformClick()
                                                    End If
                                                End Sub
                       stopper.Start()
                       Try
                           main.Btn_Snap.PerformClick()
                       Finally
                           stopper.Dispose()
                           settings.chkKurikaeshi.Checked = False
                       End Try
                       Assert.InRange(main.Dgv_Result.Rows.Count, rowsBefore + 3, rowsBefore + 4)
                       Assert.False(main.btnStop.Visible)
                       Assert.True(main.Btn_Snap.Enabled)
                   End Sub)
    End Sub

    ''' <summary>A Basler exposure off the increment reaches the camera rounded down to it.</summary>
    <Fact>
    Public Sub ExposureIsRoundedDownToTheIncrement()
        TestApp.Ui(Sub()
                       Dim main As FrmMain = program.Main
                       main.nudExposure.Increment = 100
                       main.nudExposure.Value = 1250
                       CameraProgram.PressEnter(main.nudExposure)
                       Assert.Equal(1200D, main.nudExposure.Value)
                       main.LoadExposureGainRanges()
                       Assert.Equal(1200D, main.nudExposure.Value)
                   End Sub)
    End Sub
End Class

''' <summary>ICUBE_SW: ICube over the native ICubeSDK64 stand-in.</summary>
Public Class ICubeCameraTests
    Implements IClassFixture(Of CameraProgram)
    Private ReadOnly program As CameraProgram

    Public Sub New(ByVal fixture As CameraProgram)
        program = fixture
        If program.Main Is Nothing Then TestApp.Ui(Sub() program.Start("ICUBE_SW"))
    End Sub

    <Fact>
    Public Sub LiveViewMasterInspectionAndExposure()
        TestApp.Ui(Sub()
                       Assert.Equal("IC", program.Main.GetCameraTypeCode())
                       program.LiveMasterInspectExposure(250, 40)
                   End Sub)
    End Sub

    ''' <summary>An exposure below the camera's minimum (0.1 ms) is refused: the camera keeps its own.</summary>
    <Fact>
    Public Sub ExposureBelowTheMinimumIsRefused()
        TestApp.Ui(Sub()
                       Dim main As FrmMain = program.Main
                       main.nudExposure.Value = 30
                       CameraProgram.PressEnter(main.nudExposure)
                       main.nudExposure.Value = 0
                       CameraProgram.PressEnter(main.nudExposure)
                       main.LoadExposureGainRanges()
                       Assert.Equal(30D, main.nudExposure.Value)
                   End Sub)
    End Sub
End Class

''' <summary>The other camera types, each started once.</summary>
Public Class CameraTypeTests

    Private Shared Sub Run(ByVal camType As String, ByVal body As Action(Of CameraProgram), Optional ByVal settingsXml As String = Nothing, Optional ByVal picture As Boolean = True)
        Using program As New CameraProgram()
            TestApp.Ui(Sub()
                           program.Start(camType, settingsXml, picture)
                           body(program)
                       End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub TeliLiveViewMasterInspectionAndExposure()
        Run("TELI_SW", Sub(p)
                           Assert.Equal("TL", p.Main.GetCameraTypeCode())
                           p.LiveMasterInspectExposure(5000, 6)
                       End Sub)
    End Sub

    ''' <summary>
    ''' TXG: the Baumer camera's frames come by polling to the live view; the master is taken from
    ''' it, and Inspect judges the next polled frame (fails once the camera's picture has the black square).
    ''' </summary>
    <Fact>
    Public Sub BaumerLiveViewMasterAndInspection()
        Run("TXG", Sub(p)
                       Assert.Equal("BM", p.Main.GetCameraTypeCode())
                       Assert.True(p.LiveAndReady(), "live view")
                       p.Main.Btn_MasterRefresh.PerformClick()
                       Assert.True(CameraProgram.MasterIsPicture(), "master")
                       p.Main.Btn_Snap.PerformClick()
                       Assert.Equal(0, InspectionEngine.InspectionResults(0).passfail)
                       File.Copy(CameraProgram.Picture(p.Root, False), Environment.GetEnvironmentVariable("STUB_CAMERA_IMAGE"), True)
                       p.Main.Rdo_ViewChange_Li.Checked = True
                       Assert.True(CameraProgram.WaitFor(Function() Not CameraProgram.ShowsPicture(p.Main.Pic_View.Image)), "changed live view")
                       p.Main.Btn_Snap.PerformClick()
                       Assert.NotEqual(0, InspectionEngine.InspectionResults(0).passfail)
                   End Sub)
    End Sub

    ''' <summary>
    ''' EPIX: the frame grabber draws the live view when the box paints; the master and the picture
    ''' that Inspect judges are read from its buffer.
    ''' </summary>
    <Fact>
    Public Sub FrameGrabberLiveViewMasterAndInspection()
        Run("EPIX", Sub(p)
                        Assert.Equal("EP", p.Main.GetCameraTypeCode())
                        Dim view As PictureBox = p.Main.Pic_View
                        Using shot As New Bitmap(view.Width, view.Height)
                            view.DrawToBitmap(shot, New Rectangle(0, 0, view.Width, view.Height))
                            Assert.Equal(Color.Red.ToArgb(), shot.GetPixel(view.Width \ 6, view.Height \ 2).ToArgb())
                            Assert.Equal(Color.Lime.ToArgb(), shot.GetPixel(view.Width \ 2, view.Height \ 2).ToArgb())
                            Assert.Equal(Color.Blue.ToArgb(), shot.GetPixel(view.Width * 5 \ 6, view.Height \ 2).ToArgb())
                        End Using
                        p.Main.Btn_MasterRefresh.PerformClick()
                        Assert.True(CameraProgram.MasterIsPicture(), "master")
                        Assert.True(CameraProgram.WaitFor(Function() p.Main.Btn_Snap.Enabled), "ready")
                        p.Main.Btn_Snap.PerformClick()
                        Assert.Equal(0, InspectionEngine.InspectionResults(0).passfail)
                        Environment.SetEnvironmentVariable("STUB_CAMERA_IMAGE", CameraProgram.Picture(p.Root, False))
                        p.Main.Btn_Snap.PerformClick()
                        Assert.NotEqual(0, InspectionEngine.InspectionResults(0).passfail)
                    End Sub)
    End Sub

    ''' <summary>
    ''' NETWORK_CAM: snapshots from the URL, with the ID and password that the settings hold, here
    ''' a server on this machine that asks for them.
    ''' </summary>
    <Fact>
    Public Sub NetworkCameraLiveViewMasterAndInspection()
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Dim url As String = "http://127.0.0.1:" & port & "/snapshot.png"
        Dim server As New HttpListener With {.AuthenticationSchemes = AuthenticationSchemes.Basic}
        server.Prefixes.Add("http://127.0.0.1:" & port & "/")
        server.Start()
        Dim serving As New Thread(Sub()
                                      Try
                                          Do
                                              Dim ctx As HttpListenerContext = server.GetContext()
                                              Dim user As HttpListenerBasicIdentity = TryCast(ctx.User?.Identity, HttpListenerBasicIdentity)
                                              Dim picture As String = Environment.GetEnvironmentVariable("STUB_CAMERA_IMAGE")
                                              If user Is Nothing OrElse user.Name <> "inspector" OrElse user.Password <> "secret" OrElse picture Is Nothing Then
                                                  ctx.Response.StatusCode = 403
                                              Else
                                                  Dim bytes As Byte() = File.ReadAllBytes(picture)
                                                  ctx.Response.ContentType = "image/png"
                                                  ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
                                              End If
                                              ctx.Response.Close()
                                          Loop
                                      Catch
                                          ' The server was stopped.
                                      End Try
                                  End Sub)
        serving.IsBackground = True
        serving.Start()
        Try
            Dim settings As String = "<?xml version=""1.0""?><KensaPar_Com xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"">" &
                "<txtNWCamURL>" & url & "</txtNWCamURL><txtNWCamID>inspector</txtNWCamID><txtNWCamPasswd>secret</txtNWCamPasswd></KensaPar_Com>"
            Run("NETWORK_CAM", Sub(p)
                                   Assert.Equal("NW", p.Main.GetCameraTypeCode())
                                   Assert.True(p.LiveAndReady(), "live view")
                                   p.Main.Btn_MasterRefresh.PerformClick()
                                   Assert.True(CameraProgram.MasterIsPicture(), "master")
                                   p.Main.Btn_Snap.PerformClick()
                                   Assert.Equal(0, InspectionEngine.InspectionResults(0).passfail)
                                   Environment.SetEnvironmentVariable("STUB_CAMERA_IMAGE", CameraProgram.Picture(p.Root, False))
                                   p.Main.Btn_Snap.PerformClick()
                                   Assert.NotEqual(0, InspectionEngine.InspectionResults(0).passfail)
                               End Sub, settings)
        Finally
            server.Close()
        End Try
    End Sub

    ''' <summary>
    ''' A type not served here goes to DirectShow (BASLER_HW is Basler only with the SNIPER2
    ''' edition), which is absent, and a camera that is not found: both end in no-camera mode.
    ''' </summary>
    <Fact>
    Public Sub NoCameraModeWhenDirectShowOrTheCameraIsMissing()
        For Each start As String() In {New String() {"BASLER_HW", "DS"}, New String() {"BASLER_SW", Nothing}}
            Run(start(0), Sub(p)
                              Assert.Equal(start(1), p.Main.GetCameraTypeCode())
                              Assert.True(EasyInspector.My.MyProject.Forms.FrmNoCamMode.Visible)
                              Assert.False(p.Main.btnNewMaster.Enabled)
                              Assert.False(p.Main.Btn_MasterRefresh.Enabled)
                          End Sub, picture:=start(0) <> "BASLER_SW")
        Next
    End Sub
End Class

''' <summary>The rules the camera paths rest on.</summary>
Public Class CameraRuleTests

    ''' <summary>
    ''' Each demosaic routine reads its Bayer layout (A GBRG, B BGGR, C RGGB, D GRBG; the colours
    ''' of a 2 x 2 cell from the top left) back into the colour of a one-colour picture, as B,G,R.
    ''' </summary>
    <Fact>
    Public Sub EachDemosaicReadsItsBayerLayout()
        Dim routines As New Dictionary(Of String, Func(Of Byte(), IntPtr)) From {
            {"GBRG", Function(m) ImageProcessor.DemosaicPatternA(m, m.Length, 8, 8)},
            {"BGGR", Function(m) ImageProcessor.DemosaicPatternB(m, m.Length, 8, 8)},
            {"RGGB", Function(m) ImageProcessor.DemosaicPatternC(m, m.Length, 8, 8)},
            {"GRBG", Function(m) ImageProcessor.DemosaicPatternD(m, m.Length, 8, 8)}}
        Dim value As New Dictionary(Of Char, Byte) From {{"R"c, 200}, {"G"c, 100}, {"B"c, 30}}
        For Each layout As String In routines.Keys
            Dim mosaic(63) As Byte
            For y As Integer = 0 To 7
                For x As Integer = 0 To 7
                    mosaic(y * 8 + x) = value(layout((y Mod 2) * 2 + x Mod 2))
                Next
            Next
            Dim rgb As IntPtr = routines(layout)(mosaic)
            Dim bgr(8 * 8 * 3 - 1) As Byte
            Marshal.Copy(rgb, bgr, 0, bgr.Length)
            Marshal.FreeHGlobal(rgb)
            For Each p As Point In {New Point(3, 3), New Point(4, 3), New Point(3, 4), New Point(4, 4)}
                Dim i As Integer = (p.Y * 8 + p.X) * 3
                Assert.True(bgr(i) = 30 AndAlso bgr(i + 1) = 100 AndAlso bgr(i + 2) = 200, layout & " at " & p.ToString())
            Next
        Next
    End Sub

    ''' <summary>
    ''' An iCube in hardware trigger mode refuses the software trigger and sends no frame; back in
    ''' software trigger mode each trigger sends one.
    ''' </summary>
    <Fact>
    Public Sub ICubeTakesSoftwareTriggersOnlyInSoftwareTriggerMode()
        TestApp.Ui(Sub()
                       Dim root As String = TestApp.NewAppRoot()
                       Environment.SetEnvironmentVariable("STUB_CAMERA_IMAGE", CameraProgram.Picture(root, True))
                       Dim cam As New ICube()
                       Dim frames As Integer = 0
                       Try
                           Assert.True(cam.clsInit(0))
                           cam.SetCallbackFunction(Function()
                                                       Interlocked.Increment(frames)
                                                       Return 0
                                                   End Function)
                           Assert.True(cam.StartAcquisition())
                           Assert.True(cam.SetHardTriggerMode())
                           Assert.False(cam.SendSWTrigger())
                           Assert.False(CameraProgram.WaitFor(Function() frames > 0, 500))
                           Assert.True(cam.SetSoftTriggerMode())
                           Assert.True(cam.SendSWTrigger())
                           Assert.True(CameraProgram.WaitFor(Function() frames = 1))
                           Assert.Equal(640 * 480 * 3, cam.GetByteArr().Length)
                       Finally
                           cam.Terminate()
                           Environment.SetEnvironmentVariable("STUB_CAMERA_IMAGE", Nothing)
                       End Try
                   End Sub)
    End Sub
End Class
