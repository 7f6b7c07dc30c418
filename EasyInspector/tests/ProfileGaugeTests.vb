Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports EasyInspector
Imports Xunit

''' <summary>The program started once, in no-camera mode, for the profile and gauge tests.</summary>
Public Class ProfileGaugeProgram
    Implements IDisposable
    Public Root As String
    Public Main As FrmMain

    Public Sub New()
        TestApp.Ui(Sub()
                       Root = TestApp.NewAppRoot(TestApp.NoCameraSettings())
                       Main = TestApp.StartProgram(Root)
                   End Sub)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        TestApp.Ui(Sub() TestApp.CloseProgram())
    End Sub
End Class

''' <summary>
''' The profile (inspmode 2) and gauge (inspmode 6) frames, run as the frame's "Test this frame"
''' runs them: RunInspection(1) on the no-camera test picture.
''' </summary>
Public Class ProfileGaugeTests
    Implements IClassFixture(Of ProfileGaugeProgram)

    Private ReadOnly program As ProfileGaugeProgram

    Public Sub New(ByVal fixture As ProfileGaugeProgram)
        program = fixture
    End Sub

    ''' <summary>Saves a white 640 x 480 picture with what draw paints, as the file under test.</summary>
    Private Sub UsePicture(ByVal name As String, ByVal draw As Action(Of Graphics))
        ' A 24-bit RGB canvas; the white clear means only what draw paints differs from the
        ' background.
        Dim bmp As New Bitmap(640, 480, PixelFormat.Format24bppRgb)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.White)
            draw(g)
        End Using
        ' The file lands in the program's root folder, so it is created fresh with each fixture.
        Dim file As String = Path.Combine(program.Root, name)
        bmp.Save(file, ImageFormat.Bmp)
        bmp.Dispose()
        ' Path.Combine gives forward slashes here, so they are turned into the backslash form
        ' before the path is put in the no-camera form's field that RunInspection reads its
        ' picture from.
        EasyInspector.My.MyProject.Forms.FrmNoCamMode.txtNCDUT.Text = file.Replace("/", "\")
    End Sub

    ''' <summary>Frame 1 with the given method and rectangle, its pixel list rebuilt as the editor does.</summary>
    Private Function Frame(ByVal inspmode As Integer, ByVal area As Rectangle) As KensaPar
        ' Frame 1 is entry 0 of the parameter list, and the tests go on setting fields of the
        ' returned par between Inspect calls.
        Dim par As KensaPar = InspectionEngine.InspectionParamsList(0)
        par.inspmode = inspmode
        par.algn_tab_idx = 0
        par.algn_omakase = False
        par.algn_none = True
        ' waku_right and waku_bottom take exactly the values passed to Rectangle.FromLTRB, e.g.
        ' 320 and 290 for the profile frame.
        par.waku_left = area.Left
        par.waku_top = area.Top
        par.waku_right = area.Right
        par.waku_bottom = area.Bottom
        Return par
    End Function

    Private Function Inspect() As KensaResult
        ' The mask for entry 0 is rebuilt before every run, so each run uses the rectangle as
        ' Frame last set it.
        InspectionEngine.BuildInspectionMask(0, InspectionEngine.MaskImageBytes)
        ' Frame number 1 in RunInspection corresponds to index 0 in InspectionResults.
        program.Main.RunInspection(1)
        Return InspectionEngine.InspectionResults(0)
    End Function

    <Fact>
    Public Sub ProfileCountsDarkLinesAndJudgesCountAndPitch()
        TestApp.Ui(Sub()
                       UsePicture("bars.bmp", Sub(g)
                                                  ' Five 6-pixel-wide bars at x = 120, 160, 200, 240
                                                  ' and 280, each from y 100 to 300, give a count of 5
                                                  ' and a pitch of 40.
                                                  For x As Integer = 120 To 280 Step 40
                                                      g.FillRectangle(Brushes.Black, x, 100, 6, 200)
                                                  Next
                                              End Sub)
                       ' The frame spans x 100 to 320, which covers all five bars, and y 110 to
                       ' 290, which lies inside the bars' height.
                       Dim par As KensaPar = Frame(2, Rectangle.FromLTRB(100, 110, 320, 290))
                       par.pr_tab_idx = 0
                       par.pr_method = 2
                       par.pr_rdoprof_avg = True
                       par.pr_chkKandoAuto = False
                       par.pr_cboKando = 2
                       ' Count limits of 5 to 5 and pitch limits of 39 to 41 both bracket the
                       ' measured 5 and 40, so the frame passes.
                       par.pr_chkCounts = True
                       par.pr_txtCountL = 5
                       par.pr_txtCountH = 5
                       par.pr_chkPitch = True
                       par.pr_txtPitchL = 39
                       par.pr_txtPitchH = 41

                       Dim result As KensaResult = Inspect()
                       ' values(0) holds the count and values(1) the pitch, the pitch compared to
                       ' one decimal place.
                       Assert.Equal(5.0F, result.values(0))
                       Assert.Equal(40.0F, result.values(1), 1)
                       Assert.Equal(0, result.passfail)

                       ' Limits of 6 to 8 exclude the measured count of 5, so passfail turns to 1.
                       par.pr_txtCountL = 6
                       par.pr_txtCountH = 8
                       Assert.Equal(1, Inspect().passfail)

                       ' With the count out of the judgement only the pitch limits count.
                       par.pr_chkCounts = False
                       ' The measured pitch of 40 is below the new lower limit of 41.
                       par.pr_txtPitchL = 41
                       par.pr_txtPitchH = 45
                       Assert.Equal(1, Inspect().passfail)
                   End Sub)
    End Sub

    <Fact>
    Public Sub SpotProfileMeasuresTheSpotUpToTheFrameEdge()
        TestApp.Ui(Sub()
                       ' A 2 x 2 spot in the frame's bottom-right corner: its brightest pixel lies on
                       ' the second-to-last row and column.
                       UsePicture("spot.bmp", Sub(g)
                                                  ' A black background makes the white spot the only
                                                  ' bright area in the frame.
                                                  g.Clear(Color.Black)
                                                  g.FillRectangle(Brushes.White, 198, 198, 2, 2)
                                              End Sub)
                       Dim par As KensaPar = Frame(2, Rectangle.FromLTRB(100, 100, 199, 199))
                       ' Second profile tab, with the peak option chosen.
                       par.pr_tab_idx = 1
                       par.pr_rdoP_peak = True
                       Dim result As KensaResult = Inspect()
                       Assert.Equal(1.0F, result.values(0))
                       Assert.Equal(1.0F, result.values(1))
                   End Sub)
    End Sub

    ''' <summary>A black pointer of length 100 from (320, 240) at the math angle degrees.</summary>
    Private Sub UseDial(ByVal degrees As Double)
        UsePicture("dial.bmp", Sub(g)
                                   Dim a As Double = degrees * Math.PI / 180
                                   Using p As New Pen(Color.Black, 5)
                                       ' Screen y grows downward, so the sine is subtracted; at 90
                                       ' degrees the tip is at (320, 140), which is the tip point
                                       ' Dial sets.
                                       g.DrawLine(p, 320, 240, CInt(320 + 100 * Math.Cos(a)), CInt(240 - 100 * Math.Sin(a)))
                                   End Using
                               End Sub)
    End Sub

    ''' <summary>
    ''' A dial from 0 at 225 degrees (lower left) clockwise to 100 at 315 degrees (lower right):
    ''' value v lies at 225 - 2.7 v degrees.
    ''' </summary>
    Private Function Dial() As KensaPar
        ' The 240-pixel square frame is centred on (320, 240) and holds the whole 100-pixel
        ' pointer circle.
        Dim par As KensaPar = Frame(6, Rectangle.FromLTRB(200, 120, 440, 360))
        par.gau_tabidx = 0
        par.gau_tgtmeteridx = 0
        par.gau_pos_ptrrotcenter = New Point(320, 240)
        par.gau_pos_ptrtip = New Point(320, 140)
        ' (249, 311) and (391, 311) lie about 100 pixels from the centre at 225 and 315 degrees;
        ' going clockwise over the top spans 270 degrees, so 100 units give 2.7 degrees each.
        par.gau_pos_scalemin = New Point(249, 311)
        par.gau_pos_scalemax = New Point(391, 311)
        par.gau_nudscalemin = 0
        par.gau_nudscalemax = 100
        par.gau_chkscalemid1 = False
        par.gau_chkscalemid2 = False
        par.gau_pctptrcolor = Color.Black.ToArgb()
        par.gau_nudcoltole_anamtr = 60
        par.gau_chkbrightnesscorr = False
        par.gau_chkjudge = True
        ' A judgement range of 20 to 40 holds the reading of 30 that the first test draws.
        par.gau_nudjudgmin = 20
        par.gau_nudjudgmax = 40
        Return par
    End Function

    <Fact>
    Public Sub GaugeReadsThePointerBetweenTheScalePointsAndJudgesIt()
        TestApp.Ui(Sub()
                       ' 225 - 81 = 144 degrees, which is the pointer position for a value of 30.
                       UseDial(225 - 2.7 * 30)
                       Dim par As KensaPar = Dial()
                       Dim result As KensaResult = Inspect()
                       Assert.InRange(result.values(0), 28.5F, 31.5F)
                       Assert.Equal(0, result.passfail)

                       ' A range of 50 to 60 excludes the reading of 30.
                       par.gau_nudjudgmin = 50
                       par.gau_nudjudgmax = 60
                       Assert.Equal(1, Inspect().passfail)

                       ' A middle scale point of 50 a third of the way round bends the scale: the
                       ' same pointer now reads 45.
                       par.gau_chkjudge = False
                       par.gau_chkscalemid1 = True
                       ' (249, 169) lies at 135 degrees, 90 of the 270 degrees from the minimum;
                       ' with 50 placed there, the pointer's 81 degrees give 50 × 81 / 90 = 45.
                       par.gau_pos_scalemid1 = New Point(249, 169)
                       par.gau_nudscalemid1 = 50
                       Assert.InRange(Inspect().values(0), 43.0F, 47.0F)

                       ' A pointer colour that is nowhere on the scale is a harmless mistake: NG.
                       par.gau_pctptrcolor = Color.Lime.ToArgb()
                       Assert.Equal(1, Inspect().passfail)
                   End Sub)
    End Sub

    <Fact>
    Public Sub AGaugeWithItsPointsNotSetYetLoadsAndShowsItsTab()
        TestApp.Ui(Sub()
                       Dim par As KensaPar = Dial()
                       ' Point.Empty, i.e. (0, 0), is left in all four positions.
                       par.gau_pos_ptrrotcenter = Point.Empty
                       par.gau_pos_ptrtip = Point.Empty
                       par.gau_pos_scalemin = Point.Empty
                       par.gau_pos_scalemax = Point.Empty
                       InspectionEngine.ApplyParamsToForm(program.Main, 0)
                       ' Applying the parameters must still select the gauge tab.
                       Assert.Same(program.Main.tabpageGauges, program.Main.tabMeasMode.SelectedTab)
                   End Sub)
    End Sub

    <Fact>
    Public Sub LampDetectionMeansPassOrFailAsChosen()
        TestApp.Ui(Sub()
                       ' The red disc covers π × 30² ≈ 2827 pixels of a frame of about 79 × 79 =
                       ' 6241, which is roughly 45 percent and so within the 40 to 50 range
                       ' asserted below.
                       UsePicture("lamp.bmp", Sub(g) g.FillEllipse(Brushes.Red, 300, 200, 60, 60))
                       Dim par As KensaPar = Frame(6, Rectangle.FromLTRB(290, 190, 369, 269))
                       par.gau_tabidx = 1
                       par.gau_tgtmeteridx = 1
                       par.gau_pctlampcolor = Color.Red.ToArgb()
                       par.gau_nudcoltole_lamp = 40
                       ' The 45 percent red share is above 30, so the lamp is detected, and
                       ' detect-is-fail turns that into 1.
                       par.gau_nudtole_lamp = 30
                       par.gau_rdo_detect_is_fail = True
                       par.gau_rdo_detect_is_pass = False

                       Dim result As KensaResult = Inspect()
                       Assert.InRange(result.values(0), 40.0F, 50.0F)
                       Assert.Equal(1, result.passfail)

                       par.gau_rdo_detect_is_fail = False
                       ' The same detection now passes.
                       par.gau_rdo_detect_is_pass = True
                       Assert.Equal(0, Inspect().passfail)

                       ' Above the lit share the lamp counts as off, which now fails.
                       par.gau_nudtole_lamp = 60
                       Assert.Equal(1, Inspect().passfail)
                   End Sub)
    End Sub

End Class
