Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Windows.Forms
Imports EasyInspector
Imports Xunit

''' <summary>
''' The program started once per test class in no-camera mode. Without a licence key it nags
''' (a dialog of 5 s or more) from the eleventh inspection on, so a class inspects at most ten
''' pictures.
''' </summary>
Public Class InspectionProgram
    Implements IDisposable

    Public Root As String
    Public Main As FrmMain

    Public Sub New()
        Me.New(TestApp.NoCameraSettings())
    End Sub

    Protected Sub New(ByVal settingsXml As String)
        TestApp.Ui(Sub()
                       Root = TestApp.NewAppRoot(settingsXml)
                       Main = TestApp.StartProgram(Root)
                       Directory.CreateDirectory(Path.Combine(Root, "pics"))
                   End Sub)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        TestApp.Ui(Sub() TestApp.CloseProgram())
    End Sub
End Class

''' <summary>
''' Inspecting picture files in no-camera mode (Snap / F5 on the no-camera window's test image),
''' each frame by its method, on pictures made here: a grey 640 x 480 master with a 200 x 200
''' blue square (edges at x 100 and 300, y 120 and 320), a red disc and a black bar; the same
''' picture, with black spots, or shifted.
''' </summary>
Public MustInherit Class InspectionTestBase

    Protected ReadOnly prog As InspectionProgram

    Protected Sub New(ByVal program As InspectionProgram)
        prog = program
    End Sub

    Protected ReadOnly Property Main As FrmMain
        Get
            Return prog.Main
        End Get
    End Property

    ''' <summary>The program's own form of a path: backslashes.</summary>
    Protected Function Pic(ByVal name As String) As String
        Return Path.Combine(prog.Root, "pics", name).Replace("/", "\")
    End Function

    ''' <summary>The master scene moved by (dx, dy), with black spots.</summary>
    Protected Shared Function Picture(ByVal dx As Integer, ByVal dy As Integer, ParamArray spots() As Rectangle) As Bitmap
        Dim bmp As New Bitmap(640, 480, PixelFormat.Format24bppRgb)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.FromArgb(200, 200, 200))
            ' The square's edges lie on the columns 100 and 300 and the rows 120 and 320, drawn
            ' half way between the background and the square, as a camera sees an edge.
            g.FillRectangle(New SolidBrush(Color.FromArgb(115, 130, 190)), 100 + dx, 120 + dy, 201, 201)
            g.FillRectangle(New SolidBrush(Color.FromArgb(30, 60, 180)), 101 + dx, 121 + dy, 199, 199)
            g.FillEllipse(New SolidBrush(Color.FromArgb(180, 40, 30)), 420 + dx, 190 + dy, 100, 100)
            g.FillRectangle(Brushes.Black, 60 + dx, 60 + dy, 520, 10)
            For Each r As Rectangle In spots
                g.FillRectangle(Brushes.Black, r)
            Next
        End Using
        Return bmp
    End Function

    Protected Shared ReadOnly Spot As New Rectangle(180, 200, 6, 6)

    Protected Function SavePicture(ByVal name As String, ByVal bmp As Bitmap) As String
        bmp.Save(Path.Combine(prog.Root, "pics", name), ImageFormat.Bmp)
        bmp.Dispose()
        Return Pic(name)
    End Function

    ''' <summary>
    ''' The master with its frames set up as the program saves them (the shipped sample's frame
    ''' with RGB tolerances and no alignment, changed by one edit per frame), opened as Open
    ''' master opens it.
    ''' </summary>
    Protected Sub OpenMaster(ParamArray edits() As Action(Of KensaPar))
        Dim setup As New KensaParFile
        ReDim setup.arrKPar(edits.Length - 1)
        For i As Integer = 0 To edits.Length - 1
            Dim sample As New KensaParFile
            StdUtilities.OpenInit(Path.Combine(prog.Root, "SetupFiles", "Defaults", "sample_s.xml"), sample)
            Dim p As KensaPar = sample.arrKPar(0)
            p.waku_left = 80 : p.waku_top = 100 : p.waku_right = 340 : p.waku_bottom = 340
            p.compmode_rgb = True
            p.algn_omakase = False : p.algn_none = True
            p.kb_chkautogain = False
            edits(i)(p)
            setup.arrKPar(i) = p
        Next
        StdUtilities.SaveInit(Path.Combine(prog.Root, "pics", "master_s.xml"), setup)
        Main.OpenMasterAndSettings(SavePicture("master.bmp", Picture(0, 0)))
    End Sub

    ''' <summary>Snap (F5) in no-camera mode: the test image of the no-camera window is inspected.</summary>
    Protected Function Snap(ByVal file As String) As Integer
        EasyInspector.My.MyProject.Forms.FrmNoCamMode.txtNCDUT.Text = file
        Return Main.RunInspection(0)
    End Function

    Protected Function Snap(ByVal bmp As Bitmap) As Integer
        Return Snap(SavePicture("dut.bmp", bmp))
    End Function

    Protected Shared Function Result(Optional ByVal frame As Integer = 0) As KensaResult
        Return InspectionEngine.InspectionResults(frame)
    End Function

    Protected Shared Function Par(Optional ByVal frame As Integer = 0) As KensaPar
        Return InspectionEngine.InspectionParamsList(frame)
    End Function

    Protected Function LastRow() As String
        Dim row As DataGridViewRow = Main.Dgv_Result.Rows(Main.Dgv_Result.Rows.Count - 2)
        Return row.Cells(1).Value & "/" & row.Cells(2).Value
    End Function

    Protected Function ResultPixel(ByVal x As Integer, ByVal y As Integer) As Integer
        Return CType(Main.Pic_DUT.Image, Bitmap).GetPixel(x, y).ToArgb()
    End Function

    Protected Shared ReadOnly Property NGColor As Integer
        Get
            Return EasyInspector.My.MyProject.Forms.FrmSettings.Pic_NGColor.BackColor.ToArgb()
        End Get
    End Property

End Class

''' <summary>Inspecting a picture file, judged by master difference.</summary>
Public Class FileInspectionTests
    Inherits InspectionTestBase
    Implements IClassFixture(Of InspectionProgram)

    Public Sub New(ByVal program As InspectionProgram)
        MyBase.New(program)
    End Sub

    <Fact>
    Public Sub MasterDifferenceJudgesTheSamePictureOkAndMarksADefect()
        TestApp.Ui(Sub()
                       OpenMaster(Sub(p) p.txtToleU = 1000)   ' at most 0.01 % of the frame may differ
                       EasyInspector.My.MyProject.Forms.FrmNoCamMode.txtNCDUT.Text = SavePicture("same.bmp", Picture(0, 0))
                       Main.Btn_Snap.PerformClick()
                       Assert.Equal(0, Result().passfail)
                       Assert.Equal("OK/", LastRow())
                       Assert.True(Main.Pic_ShowOK.Visible)

                       Assert.Equal(1, Snap(Picture(0, 0, Spot)))
                       Assert.Equal("NG/1 ", LastRow())
                       Assert.True(Main.Pic_ShowNG.Visible)
                       ' The 36 spot pixels of the 261 x 241 frame differ and are painted in the NG colour.
                       Assert.Equal(36 / (261 * 241) * 100, Result().values(0), 4)
                       Assert.Equal(NGColor, ResultPixel(182, 202))
                       Assert.NotEqual(NGColor, ResultPixel(175, 202))

                       ' The pass and fail counters instead of the table.
                       EasyInspector.My.MyProject.Forms.FrmSettings.chkPassFailCnt.Checked = True
                       Snap(Picture(0, 0, Spot))
                       Snap(Picture(0, 0))
                       Assert.Equal("1", Main.lblPassCnt.Text)
                       Assert.Equal("1", Main.lblFailCnt.Text)
                       EasyInspector.My.MyProject.Forms.FrmSettings.chkPassFailTable.Checked = True
                   End Sub)
    End Sub

    <Fact>
    Public Sub APictureOfAnotherSizeGetsTheMessageAndNoResult()
        TestApp.Ui(Sub()
                       OpenMaster(Sub(p) p.txtToleU = 1000)
                       Dim rows As Integer = Main.Dgv_Result.Rows.Count
                       Dim dialogs As Integer = TestApp.Dialogs.Count
                       Assert.Equal(-1, Snap(New Bitmap(320, 240, PixelFormat.Format24bppRgb)))
                       Assert.Equal(dialogs + 1, TestApp.Dialogs.Count)
                       Assert.Equal(rows, Main.Dgv_Result.Rows.Count)
                       ' A missing file gets its message too and no pass, and Snap works again afterwards.
                       Assert.Equal(-1, Snap(Pic("none.bmp")))
                       Assert.Equal(dialogs + 2, TestApp.Dialogs.Count)
                       Assert.True(Main.Btn_Snap.Enabled)
                       Assert.Equal(0, Snap(Picture(0, 0)))
                   End Sub)
    End Sub

    <Fact>
    Public Sub TolerancesBoundWhatCountsAsADifferenceAndThePassRange()
        TestApp.Ui(Sub()
                       OpenMaster(Sub(p) p.txtToleU = 1000)
                       ' The spot (0, 0, 0) differs from the square (30, 60, 180) by at most 180.
                       Par().pixelkyoyou_red = 180 : Par().pixelkyoyou_green = 180 : Par().pixelkyoyou_blue = 180
                       Assert.Equal(0, Snap(Picture(0, 0, Spot)))
                       Par().pixelkyoyou_blue = 179
                       Assert.Equal(1, Snap(Picture(0, 0, Spot)))
                       ' The pass range is in 1/100000 %: the spot's 0.057 % passes below 0.06 %.
                       Par().txtToleU = 6000
                       Assert.Equal(0, Snap(Picture(0, 0, Spot)))
                       ' Below the lower limit is NG as well.
                       Par().txtToleL = 1
                       Assert.Equal(1, Snap(Picture(0, 0)))
                       Assert.Equal(-1, Result().passfail)

                       ' Appearance and disappearance on blue alone: the bar's top row, gone from the
                       ' picture, is marked, though the grey above it matches the picture's grey.
                       OpenMaster(Sub(p)
                                      p.txtToleU = 1000 : p.matchlevel = 1
                                      p.kensataishou_all = False : p.kensataishou_blue = True
                                      p.waku_left = 150 : p.waku_top = 40 : p.waku_right = 300 : p.waku_bottom = 90
                                  End Sub)
                       Dim gone As Bitmap = Picture(0, 0)
                       Using g As Graphics = Graphics.FromImage(gone)
                           g.FillRectangle(New SolidBrush(Color.FromArgb(200, 200, 200)), 200, 60, 60, 10)
                       End Using
                       Assert.Equal(1, Snap(gone))
                       Assert.Equal(NGColor, ResultPixel(230, 60))
                   End Sub)
    End Sub

End Class

''' <summary>Specified colour, blob judgement and dimension frames.</summary>
Public Class MethodTests
    Inherits InspectionTestBase
    Implements IClassFixture(Of InspectionProgram)

    Public Sub New(ByVal program As InspectionProgram)
        MyBase.New(program)
    End Sub

    <Fact>
    Public Sub SpecifiedColourCountsThePixelsOfThatColour()
        TestApp.Ui(Sub()
                       OpenMaster(Sub(p)
                                      p.kenshutuhoushiki_master = False : p.kenshutuhoushiki_shiteishoku = True
                                      p.shiteishoku_r = 30 : p.shiteishoku_g = 60 : p.shiteishoku_b = 180
                                      p.shiteishoku_konoiro = True
                                      p.pixelkyoyou_red = 10 : p.pixelkyoyou_green = 10 : p.pixelkyoyou_blue = 10
                                      p.txtToleL = 6000000 : p.txtToleU = 6500000   ' 60 % to 65 %
                                  End Sub)
                       ' The square's 199 x 199 blue pixels are 62.96 % of the frame; the spot takes 36 away.
                       Assert.Equal(0, Snap(Picture(0, 0)))
                       Assert.Equal(199 * 199 / (261 * 241) * 100, Result().values(0), 3)
                       Snap(Picture(0, 0, Spot))
                       Assert.Equal((199 * 199 - 36) / (261 * 241) * 100, Result().values(0), 3)
                       Dim found As Integer = EasyInspector.My.MyProject.Forms.FrmSettings.Pic_FoundColor.BackColor.ToArgb()
                       Assert.Equal(found, ResultPixel(150, 150))
                       Assert.NotEqual(found, ResultPixel(182, 202))
                   End Sub)
    End Sub

    <Fact>
    Public Sub BlobJudgementCountsBlobsBySizeAndCountModeFailsAnOddOne()
        TestApp.Ui(Sub()
                       ' Blob sizes are outline lengths: 20 for the 6 x 6 spot, 44 for a 12 x 12 one.
                       Dim big As New Rectangle(220, 250, 12, 12)
                       OpenMaster(Sub(p)
                                      p.txtToleU = 100000
                                      p.chkjudgblob_enable = True
                                      p.nudjudgblob_szmin = 10 : p.nudjudgblob_szmax = 30
                                      p.nudjudgblob_cntmin = 0 : p.nudjudgblob_cntmax = 0
                                  End Sub)
                       Assert.Equal(1, Snap(Picture(0, 0, Spot, big)))
                       Assert.Equal(1, Result().values(1))
                       Par().nudjudgblob_szmax = 50 : Par().nudjudgblob_cntmax = 2
                       Assert.Equal(0, Snap(Picture(0, 0, Spot, big)))
                       Assert.Equal(2, Result().values(1))
                       ' Count mode: a blob more than 20 % below the typical (median) blob fails.
                       Par().chkcountmode = True : Par().chkcountszmin = True : Par().nudcountszmin_perc = 20
                       Assert.Equal(1, Snap(Picture(0, 0, Spot, big)))
                       Assert.Equal(0, Snap(Picture(0, 0, New Rectangle(180, 200, 12, 12), big)))
                   End Sub)
    End Sub

    <Fact>
    Public Sub DimensionMeasuresWidthAngleAndRadiusAndFailsWithoutAnEdge()
        TestApp.Ui(Sub()
                       Dim common As Action(Of KensaPar) = Sub(p)
                                                               p.inspmode = 1
                                                               p.da_cbo_edgekando = 3 : p.da_cbo_edgesurudosa = 0 : p.da_rdo_calcwidth = True : p.da_lencalib = 1
                                                           End Sub
                       OpenMaster(Sub(p)
                                      common(p) : p.da_itemname = "pxfhb"   ' X width between a left and a right edge
                                      p.waku_left = 60 : p.waku_right = 340 : p.waku_top = 200 : p.waku_bottom = 240
                                      p.da_chk_jud_x = True : p.da_txt_range_xl = "199" : p.da_txt_range_xh = "201"
                                  End Sub,
                                  Sub(p)
                                      common(p) : p.da_itemname = "a-alb"   ' angle of a left edge, a fitted line
                                      p.waku_left = 60 : p.waku_right = 160 : p.waku_top = 160 : p.waku_bottom = 280
                                      p.da_chk_jud_a = True : p.da_txt_range_al = "89" : p.da_txt_range_ah = "91"
                                  End Sub,
                                  Sub(p)
                                      common(p) : p.da_itemname = "rx---"   ' circle: radius and centre
                                      p.waku_left = 400 : p.waku_top = 170 : p.waku_right = 540 : p.waku_bottom = 310
                                      p.da_chk_jud_x = True : p.da_txt_range_xl = "49" : p.da_txt_range_xh = "51"
                                  End Sub,
                                  Sub(p)
                                      common(p) : p.da_itemname = "c--ab"   ' blob: the square's four edges
                                      p.waku_left = 80 : p.waku_right = 320 : p.waku_top = 100 : p.waku_bottom = 340
                                  End Sub)
                       Assert.Equal(0, Snap(Picture(0, 0)))
                       Assert.Equal(200, Result().values(0))
                       Assert.Equal(200, Result().values(3))   ' the centre
                       Assert.InRange(Result(1).values(2), 89.5, 90.5)
                       Assert.Equal(50, Result(2).values(0))
                       Assert.Equal(470, Result(2).values(3))
                       ' The blob's size is the mean of its width and height, about the square's 200.
                       Assert.Equal((Result(3).values(0) + Result(3).values(1)) / 2, Result(3).values(5))
                       Assert.InRange(Result(3).values(5), 198, 202)
                       ' The range decides.
                       Par().da_txt_range_xh = "199.5"
                       Assert.Equal(1, Snap(Picture(0, 0)))
                       Assert.Equal(1, Result().passfail)
                       ' No edge in the frame: measurement error, NG.
                       Par().da_txt_range_xh = "201"
                       Assert.Equal(1, Snap(New Bitmap(640, 480, PixelFormat.Format24bppRgb)))
                       Assert.Equal(-99999, Result().values(0))
                   End Sub)
    End Sub

End Class

''' <summary>Flaw frames, and the alignment of the picture before a frame is judged.</summary>
Public Class FlawAndAlignmentTests
    Inherits InspectionTestBase
    Implements IClassFixture(Of InspectionProgram)

    Public Sub New(ByVal program As InspectionProgram)
        MyBase.New(program)
    End Sub

    <Fact>
    Public Sub FlawsFindTheSpotWithinTheSizeLimits()
        TestApp.Ui(Sub()
                       OpenMaster(Sub(p)
                                      p.inspmode = 3
                                      p.waku_left = 120 : p.waku_right = 280 : p.waku_top = 140 : p.waku_bottom = 300
                                      p.kb_kidosa = 40 : p.kb_haba = 10
                                      p.kb_nuddetectszmin = 1 : p.kb_nuddetectszmax = 9999 : p.kb_nudokcntmin = 0 : p.kb_nudokcntmax = 0
                                  End Sub)
                       Assert.Equal(0, Snap(Picture(0, 0)))
                       Assert.Equal(1, Snap(Picture(0, 0, Spot)))
                       Assert.Equal(1, Result().values(0))
                       Assert.NotEqual(ResultPixel(175, 202), ResultPixel(182, 202))
                       ' Flaws smaller than the minimum size do not count.
                       Par().kb_nuddetectszmin = 30
                       Assert.Equal(0, Snap(Picture(0, 0, Spot)))
                       ' Contour points (the rings of an elliptic frame) on green find it too, and a mask
                       ' on a layer the frame does not use leaves it found.
                       Par().kb_nuddetectszmin = 1 : Par().kb_bgstripe = 3 : Par().kb_cbobasecolor = 1 : Par().chk_elliptic_waku = True : Par().nud_ellip_perc = 0
                       For y As Integer = 195 To 210
                           For x As Integer = 175 To 190
                               InspectionEngine.MaskImageBytes((y * 640 + x) * 3 + 1) = 255
                           Next
                       Next
                       InspectionEngine.BuildInspectionMask(0, InspectionEngine.MaskImageBytes)
                       Assert.Equal(1, Snap(Picture(0, 0, Spot)))
                   End Sub)
    End Sub

    <Fact>
    Public Sub AutomaticAlignmentFindsTheShiftWithinTheSearchRange()
        TestApp.Ui(Sub()
                       OpenMaster(Sub(p) p.txtToleU = 1000)
                       Assert.Equal(1, Snap(Picture(4, 3)))
                       Par().algn_none = False : Par().algn_omakase = True
                       Assert.Equal(0, Snap(Picture(4, 3)))
                       Assert.Equal(4, Main.AlignShiftX)
                       Assert.Equal(3, Main.AlignShiftY)
                       ' A shift beyond the 5 px search range is not found.
                       Assert.Equal(1, Snap(Picture(8, 0)))
                       ' A 10 px range finds it; here as the offsets-only run (remote P,0), which
                       ' aligns by frame 1 and judges no frame.
                       Par().algn_schrange = 1
                       EasyInspector.My.MyProject.Forms.FrmNoCamMode.txtNCDUT.Text = SavePicture("dut.bmp", Picture(8, 0))
                       Assert.Equal(0, Main.RunInspection(2))
                       Assert.Equal(8, Main.AlignShiftX)
                       Assert.Equal(0, Main.AlignShiftY)
                   End Sub)
    End Sub

    <Fact>
    Public Sub PatternEdgeAndPreviousFrameAlignmentFindTheShift()
        TestApp.Ui(Sub()
                       ' Frame 1 aligns on a pattern (the disc), frame 2 takes frame 1's aligned picture.
                       OpenMaster(Sub(p)
                                      p.txtToleU = 1000
                                      p.algn_none = False : p.algn_tab_idx = 1 : p.algn_waku_pattern = True : p.ichiawase_shift = True
                                      p.rect0_l = 400 : p.rect0_t = 170 : p.rect0_r = 540 : p.rect0_b = 310
                                  End Sub,
                                  Sub(p)
                                      p.txtToleU = 1000
                                      p.waku_left = 400 : p.waku_top = 170 : p.waku_right = 540 : p.waku_bottom = 310
                                      p.algn_none = False : p.algn_maewakutekiyou = True
                                  End Sub)
                       Assert.Equal(0, Snap(Picture(-3, 2)))
                       Assert.Equal(-3, Main.AlignShiftX)
                       Assert.Equal(2, Main.AlignShiftY)
                       Assert.Equal(0, Result(1).passfail)
                       ' A red frame drawn right to left is warned of, and the offsets-only run then finds
                       ' no turn from it and the aqua frame.
                       Par().algn_waku_edge = False : Par().algn_waku_pattern = True : Par().ichiawase_rot = True
                       Par().rect0_l = 540 : Par().rect0_r = 400
                       Par().rect1_l = 500 : Par().rect1_t = 40 : Par().rect1_r = 600 : Par().rect1_b = 90
                       EasyInspector.My.MyProject.Forms.FrmNoCamMode.txtNCDUT.Text = SavePicture("dut.bmp", Picture(-3, 2))
                       Main.RunInspection(2)
                       Assert.Equal(0.0, Main.RotationAngle)
                       Par().ichiawase_rot = False
                       ' Edge alignment: the red strip across the square's left edge gives x, the aqua
                       ' strip across its top edge gives y.
                       Par().algn_waku_pattern = False : Par().algn_waku_edge = True
                       Par().rect0_l = 60 : Par().rect0_t = 200 : Par().rect0_r = 140 : Par().rect0_b = 220
                       Par().rect1_l = 180 : Par().rect1_t = 80 : Par().rect1_r = 200 : Par().rect1_b = 160
                       Assert.Equal(0, Snap(Picture(-3, 2)))
                       Assert.Equal(-3, Main.AlignShiftX)
                       Assert.Equal(2, Main.AlignShiftY)
                       ' With rotation, a second pattern (the two ends of the bar) gives the angle:
                       ' a picture turned 2 degrees is turned back by about 2 degrees.
                       Par().algn_waku_edge = False : Par().algn_waku_pattern = True : Par().ichiawase_rot = True
                       Par().rect0_l = 50 : Par().rect0_t = 40 : Par().rect0_r = 130 : Par().rect0_b = 90
                       Par().rect1_l = 500 : Par().rect1_t = 40 : Par().rect1_r = 600 : Par().rect1_b = 90
                       Dim turned As New Bitmap(640, 480, PixelFormat.Format24bppRgb)
                       Using g As Graphics = Graphics.FromImage(turned), master As Bitmap = Picture(0, 0)
                           g.Clear(Color.FromArgb(200, 200, 200))
                           g.TranslateTransform(320, 240) : g.RotateTransform(2) : g.TranslateTransform(-320, -240)
                           g.DrawImage(master, 0, 0, 640, 480)
                       End Using
                       Dim turnedFile As String = SavePicture("turned.bmp", turned)
                       Snap(turnedFile)
                       Assert.InRange(Main.RotationAngle, -2.5, -1.5)
                       ' So does a pair one above the other (the square's left corners), where the
                       ' turn takes the line between them past the vertical.
                       Par().rect0_l = 80 : Par().rect0_t = 100 : Par().rect0_r = 130 : Par().rect0_b = 150
                       Par().rect1_l = 80 : Par().rect1_t = 290 : Par().rect1_r = 130 : Par().rect1_b = 340
                       Par().algn_schrange = 1
                       Snap(turnedFile)
                       Assert.InRange(Main.RotationAngle, -2.5, -1.5)
                   End Sub)
    End Sub

End Class

''' <summary>
''' The program started with watch-folder inspection set (Settings: folder inspection, its
''' folder, stop on a fail), as it starts after those settings were saved.
''' </summary>
Public Class WatchFolderProgram
    Inherits InspectionProgram

    Public Shared ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "ei_watch_" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        MyBase.New(TestApp.NoCameraSettings().Replace("</KensaPar_Com>",
                   "<chkfolderinsp>true</chkfolderinsp><chkfolderstoponfail>true</chkfolderstoponfail><txtfolderinstp>" & Folder & "</txtfolderinstp></KensaPar_Com>"))
    End Sub
End Class

''' <summary>Snap in watch-folder mode.</summary>
Public Class WatchFolderTests
    Inherits InspectionTestBase
    Implements IClassFixture(Of WatchFolderProgram)

    Public Sub New(ByVal program As WatchFolderProgram)
        MyBase.New(program)
    End Sub

    <Fact>
    Public Sub EveryPictureIsInspectedAndMovedToProcessedUntilAFail()
        TestApp.Ui(Sub()
                       OpenMaster(Sub(p) p.txtToleU = 1000)
                       Dim processed As String = Path.Combine(WatchFolderProgram.Folder, "Processed")
                       Directory.CreateDirectory(WatchFolderProgram.Folder)
                       ' jpg files are taken before bmp files: the failing one comes first.
                       Picture(0, 0, Spot).Save(Path.Combine(WatchFolderProgram.Folder, "ng.jpg"), ImageFormat.Jpeg)
                       Picture(0, 0).Save(Path.Combine(WatchFolderProgram.Folder, "ok.bmp"), ImageFormat.Bmp)
                       Main.Btn_Snap.PerformClick()
                       Assert.True(File.Exists(Path.Combine(processed, "ng.jpg")))
                       Assert.True(File.Exists(Path.Combine(WatchFolderProgram.Folder, "ok.bmp")))
                       Assert.Equal("NG/1 ", LastRow())

                       ' Without stop on a fail the folder is watched until Stop is pressed.
                       EasyInspector.My.MyProject.Forms.FrmSettings.chkFolderStopOnFail.Checked = False
                       Picture(0, 0).Save(Path.Combine(WatchFolderProgram.Folder, "ok2.bmp"), ImageFormat.Bmp)
                       Dim stopper As New Timer With {.Interval = 100, .Enabled = True}
                       AddHandler stopper.Tick, Sub()
                                                    If Directory.GetFiles(WatchFolderProgram.Folder).Length = 0 Then Main.btnStop.PerformClick()
                                                End Sub
                       Main.Btn_Snap.PerformClick()
                       stopper.Dispose()
                       Assert.True(File.Exists(Path.Combine(processed, "ok.bmp")))
                       Assert.True(File.Exists(Path.Combine(processed, "ok2.bmp")))
                       Assert.Equal("OK/", LastRow())
                       Assert.True(Main.Btn_Snap.Enabled)
                   End Sub)
    End Sub

End Class
