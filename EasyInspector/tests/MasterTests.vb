Imports System.IO
Imports System.Windows.Forms
Imports EasyInspector
Imports Xunit

''' <summary>
''' The program, started once for the class in a fresh program folder (no camera).
''' </summary>
Public Class MasterProgram
    Implements IDisposable

    ''' <summary>
    ''' Set once in the constructor; every test in the class works under this folder.
    ''' </summary>
    Public ReadOnly Root As String

    ''' <summary>
    ''' xUnit builds this fixture once for the class. The program starts on the UI thread, and the
    ''' folder passes through a local because a lambda may not assign a ReadOnly field.
    ''' </summary>
    Public Sub New()
        Dim folder As String = Nothing
        TestApp.Ui(Sub()
                       folder = TestApp.NewAppRoot(TestApp.NoCameraSettings())
                       TestApp.StartProgram(folder)
                   End Sub)
        Root = folder
    End Sub

    ''' <summary>
    ''' Runs after the last test of the class and closes the program on the UI thread.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        TestApp.Ui(Sub() TestApp.CloseProgram())
    End Sub
End Class

''' <summary>
''' Issue 10: masters and their setups, frames, parameter copy, masks, unit conversion.
''' </summary>
Public Class MasterTests
    Implements IClassFixture(Of MasterProgram)

    ''' <summary>
    ''' The shared fixture, passed in by xUnit through the constructor.
    ''' </summary>
    Private ReadOnly program As MasterProgram

    Public Sub New(ByVal program As MasterProgram)
        Me.program = program
    End Sub

    ''' <summary>
    ''' The default FrmMain instance from My.Forms, read on every use so it refers to the form of
    ''' the current start.
    ''' </summary>
    Private Shared ReadOnly Property Main As FrmMain
        Get
            Return EasyInspector.My.MyProject.Forms.FrmMain
        End Get
    End Property

    ''' <summary>A copy of the shipped sample picture as a master with no setup, in the program's way of writing paths.</summary>
    Private Function NewMaster(ByVal name As String) As String
        ' Each master gets its own folder, named with six characters of a new GUID, so setup and
        ' mask files of different tests never collide.
        Dim dir As String = Path.Combine(program.Root, "m_" & Guid.NewGuid().ToString("N").Substring(0, 6))
        Directory.CreateDirectory(dir)
        File.Copy(Path.Combine(program.Root, "SetupFiles", "Defaults", "sample.JPG"), Path.Combine(dir, name))
        ' The path is returned with backslashes. The assertions turn it back into forward slashes
        ' before deriving the names of its side files.
        Return dir.Replace("/", "\") & "\" & name
    End Function

    <Fact>
    Public Sub SetupWithTwoFramesAndMaskIsBackAfterRestart()
        TestApp.Ui(Sub()
                       Dim master As String = NewMaster("m1.jpg")
                       Dim original() As Byte = Nothing

                       ' A picture without a setup opens with one default frame the editor can show.
                       Assert.Equal(0, Main.OpenMasterAndSettings(master))
                       ' A picture without a setup opens with exactly one frame.
                       Assert.Equal(1, InspectionEngine.InspectionParamsList.Length)
                       ' Cloned so the later comparison uses the bytes as first loaded, unaffected
                       ' by later changes to the engine's array.
                       original = CType(InspectionEngine.PatternImageBytes.Clone(), Byte())
                       Main.Btn_SettingOpen.PerformClick()

                       ' Frame 1: colour comparison, drawn round the square.
                       Main.txtKensamei.Text = "color"
                       ' Trk_R is stored as the frame's pixelkyoyou_red, checked as 40 after the
                       ' restart.
                       Main.Trk_R.Value = 40
                       Main.gau_nudScaleMiddle2.Value = 5
                       Main.gau_nudScaleMiddle1.Value = 40
                       ' The rectangle is (x, y, width, height), so the frame is stored as left
                       ' 100, top 120, right 300, bottom 340.
                       InspectionEngine.MouseRectangle.mrect = New System.Drawing.Rectangle(100, 120, 200, 220)

                       ' Frame 2 is added as a copy of frame 1, then set to dimension measurement.
                       SettingsTests.WhenShown(Function() EasyInspector.My.MyProject.Forms.frmParCopy, Sub() EasyInspector.My.MyProject.Forms.frmParCopy.OK_Button.PerformClick())
                       Main.btnWakuTsuika.PerformClick()
                       Assert.Equal(2, InspectionEngine.InspectionParamsList.Length)
                       Main.txtKensamei.Text = "dim"
                       ' The dimension tab makes this frame's inspmode 1; the colour frame stays
                       ' 0.
                       Main.tabMeasMode.SelectedTab = Main.tabpageDimAngle
                       Main.da_txtRangeXH.Text = "150"
                       InspectionEngine.MouseRectangle.mrect = New System.Drawing.Rectangle(350, 130, 200, 220)

                       ' A painted block on mask layer 0.
                       For y As Integer = 200 To 209
                           For x As Integer = 150 To 159
                               ' Pixels are 3 bytes each in 640-pixel rows, and the first byte is
                               ' mask layer 0. For example, pixel (x 150, y 200) starts at (200 ×
                               ' 640 + 150) × 3 = 384450. This marks a 10 by 10 block.
                               InspectionEngine.MaskImageBytes((y * 640 + x) * 3) = 255
                           Next
                       Next
                       Main.btnMasterSave.PerformClick()
                       ' Closing asks whether to save again, and the default answer does.
                       TestApp.CloseProgram()
                       ' The setup file sits beside the master, named after it with "_s.xml". For
                       ' example, m1.jpg gives m1_s.xml.
                       Dim saved As String = File.ReadAllText(master.Replace("\", "/").Replace(".jpg", "_s.xml"))

                       ' The program opens the last master at start.
                       TestApp.StartProgram(program.Root)
                       Assert.Equal("m1.jpg", Main.txtMasterGazou.Text)
                       Dim frames() As KensaPar = InspectionEngine.InspectionParamsList
                       Assert.Equal(2, frames.Length)
                       Assert.Equal("color", frames(0).kensamei)
                       Assert.Equal(0, frames(0).inspmode)
                       Assert.Equal(40, frames(0).pixelkyoyou_red)
                       Assert.Equal(New Integer() {100, 120, 300, 340}, New Integer() {frames(0).waku_left, frames(0).waku_top, frames(0).waku_right, frames(0).waku_bottom})
                       Assert.Equal("dim", frames(1).kensamei)
                       Assert.Equal(1, frames(1).inspmode)
                       Assert.Equal("150", frames(1).da_txt_range_xh)
                       Assert.Equal(350, frames(1).waku_left)
                       ' Every parameter of every frame as it was written.
                       Dim reloaded As New KensaParFile With {.arrKPar = frames}
                       Using w As New StringWriter()
                           Dim s As New System.Xml.Serialization.XmlSerializer(GetType(KensaParFile))
                           s.Serialize(w, reloaded)
                           Assert.Equal(saved.Substring(saved.IndexOf("<arrKPar>")), w.ToString().Substring(w.ToString().IndexOf("<arrKPar>")))
                       End Using

                       ' (x 155, y 205) lies inside the painted block; (x 155, y 100) lies outside
                       ' it.
                       Assert.Equal(255, InspectionEngine.MaskImageBytes((205 * 640 + 155) * 3))
                       Assert.Equal(0, InspectionEngine.MaskImageBytes((100 * 640 + 155) * 3))
                       ' The master picture itself came back (JPEG re-encoding aside).
                       Dim diff As Long = 0
                       ' Compares the bytes one by one over the original's length. A mean absolute
                       ' difference below 2 allows for the JPEG re-encoding on save.
                       For i As Integer = 0 To original.Length - 1
                           diff += Math.Abs(CInt(original(i)) - InspectionEngine.PatternImageBytes(i))
                       Next
                       Assert.True(diff / original.Length < 2, "master picture changed by " & (diff / original.Length).ToString())

                       ' Save as: the new master gets its own setup and mask, the old one keeps its own.
                       Dim oldMask As Byte() = File.ReadAllBytes(master.Replace("\", "/").Replace(".jpg", "_mask.png"))
                       ' Saving as m2.jpg must return 0 and write m2_s.xml and m2_mask.png. The
                       ' check on m1_mask.png confirms the old mask file is unchanged.
                       Assert.Equal(0, Main.SaveMasterImage2(master.Replace("m1.jpg", "m2.jpg")))
                       Assert.True(File.Exists(master.Replace("\", "/").Replace("m1.jpg", "m2_s.xml")))
                       Assert.True(File.Exists(master.Replace("\", "/").Replace("m1.jpg", "m2_mask.png")))
                       Assert.Equal(oldMask, File.ReadAllBytes(master.Replace("\", "/").Replace(".jpg", "_mask.png")))

                       ' An overlay comes with its master and goes with the next master that has none.
                       Dim withOverlay As String = NewMaster("o1.jpg")
                       ' A blank 640 by 480 PNG named after the master with "_ovl.png" serves as
                       ' its overlay.
                       Using overlay As New System.Drawing.Bitmap(640, 480)
                           overlay.Save(withOverlay.Replace("\", "/").Replace(".jpg", "_ovl.png"), System.Drawing.Imaging.ImageFormat.Png)
                       End Using
                       Main.OpenMasterAndSettings(withOverlay)
                       Assert.NotNull(InspectionEngine.ThumbnailBitmap)
                       Main.OpenMasterAndSettings(NewMaster("o2.jpg"))
                       ' The overlay is cleared when the next master has none, rather than kept
                       ' from the previous one.
                       Assert.Null(InspectionEngine.ThumbnailBitmap)
                   End Sub)
    End Sub

    <Fact>
    Public Sub OldNumberedSetupFilesAreConvertedIntoOneSetup()
        TestApp.Ui(Sub()
                       Dim master As String = NewMaster("old.jpg")
                       ' The numbered files are written beside the master so opening it finds
                       ' them.
                       Dim dir As String = Path.GetDirectoryName(master.Replace("\", "/"))
                       For n As Integer = 1 To 2
                           ' Frame n gets name "old" & n, mode n - 1, left 10n and right 100n.
                           ' Frame 2 therefore has mode 1 and right 200, as asserted below.
                           Dim par As New KensaPar With {.kensamei = "old" & n, .inspmode = n - 1, .waku_left = 10 * n, .waku_top = 10, .waku_right = 100 * n, .waku_bottom = 100}
                           ' The file names are "init", the master's base name, "_00" and the
                           ' frame number: initold_001.xml and initold_002.xml.
                           StdUtilities.SaveInit(Path.Combine(dir, "initold_00" & n & ".xml"), par)
                       Next

                       Assert.Equal(0, Main.OpenMasterAndSettings(master))
                       Assert.Equal(2, InspectionEngine.InspectionParamsList.Length)
                       Assert.Equal("old2", InspectionEngine.InspectionParamsList(1).kensamei)
                       Assert.Equal(1, InspectionEngine.InspectionParamsList(1).inspmode)
                       Assert.Equal(200, InspectionEngine.InspectionParamsList(1).waku_right)
                       ' The numbered files give way to the one setup file.
                       Assert.False(File.Exists(Path.Combine(dir, "initold_001.xml")))
                       Assert.False(File.Exists(Path.Combine(dir, "initold_002.xml")))
                       Dim converted As New KensaParFile
                       ' The single setup is old_s.xml and keeps the frames in number order.
                       StdUtilities.OpenInit(Path.Combine(dir, "old_s.xml"), converted)
                       Assert.Equal(New String() {"old1", "old2"}, converted.arrKPar.Select(Function(p) p.kensamei).ToArray())
                   End Sub)
    End Sub

    <Fact>
    Public Sub ParametersAreCopiedToAnotherFrameAndToAll()
        TestApp.Ui(Sub()
                       Dim master As String = NewMaster("copy.jpg")
                       ' The two-frame setup is written straight to the master's "_s.xml" before
                       ' opening, so the test skips the editor.
                       Dim setup As New KensaParFile With {.arrKPar = {
                           New KensaPar With {.kensamei = "src", .pixelkyoyou_red = 12, .waku_left = 10, .waku_top = 10, .waku_right = 60, .waku_bottom = 60},
                           New KensaPar With {.kensamei = "dst", .inspmode = 1, .waku_left = 300, .waku_top = 200, .waku_right = 400, .waku_bottom = 300}}}
                       StdUtilities.SaveInit(master.Replace("\", "/").Replace(".jpg", "_s.xml"), setup)
                       Main.OpenMasterAndSettings(master)
                       Main.Btn_SettingOpen.PerformClick()

                       ' Frame 2 takes frame 1's settings and keeps its own place.
                       Main.nudKensaWakuBangou.Value = 2
                       Main.SetCurrentWaku(1)
                       SettingsTests.WhenShown(Function() EasyInspector.My.MyProject.Forms.frmParCopy, Sub()
                                                                                 ' The source chosen in the copy dialog is frame 1.
                                                                                 EasyInspector.My.MyProject.Forms.frmParCopy.nudKensaWakuBangou.Value = 1
                                                                                 EasyInspector.My.MyProject.Forms.frmParCopy.OK_Button.PerformClick()
                                                                             End Sub)
                       Main.btnParCopy.PerformClick()
                       Dim dst As KensaPar = InspectionEngine.InspectionParamsList(1)
                       Assert.Equal("src", dst.kensamei)
                       ' The mode comes from the source (0) even though the target had 1, while
                       ' the target's own place (left 300) is kept.
                       Assert.Equal(0, dst.inspmode)
                       Assert.Equal(12, dst.pixelkyoyou_red)
                       Assert.Equal(300, dst.waku_left)
                       Assert.Equal("src", Main.txtKensamei.Text)

                       ' From frame 1 to all frames: the colour settings shown on the form.
                       Main.nudKensaWakuBangou.Value = 1
                       ' Back on frame 1 (index 0) so the form shows its settings before Trk_R is
                       ' changed.
                       Main.SetCurrentWaku(0)
                       Main.Trk_R.Value = 77
                       Main.btnApplyToAllWaku.PerformClick()
                       ' btnApply copies the form's colour settings into every frame. Frame 2 then
                       ' holds 77 but keeps its own place.
                       EasyInspector.My.MyProject.Forms.frmParCopyAll.btnApply.PerformClick()
                       Assert.Equal(77, InspectionEngine.InspectionParamsList(1).pixelkyoyou_red)
                       Assert.Equal(300, InspectionEngine.InspectionParamsList(1).waku_left)
                       EasyInspector.My.MyProject.Forms.frmParCopyAll.btnClose.PerformClick()
                   End Sub)
    End Sub

    <Fact>
    Public Sub MaskIsShiftedAndRotated()
        TestApp.Ui(Sub()
                       Main.OpenMasterAndSettings(NewMaster("mask.jpg"))
                       Main.Btn_SettingOpen.PerformClick()
                       Main.tabMeasMode.SelectedTab = Main.tabpageColorCompare
                       Main.tabMasterMask.SelectedTab = Main.tabSMask
                       ' A one-pixel mark on the layer ShiftRot works on, 50 px right of the centre.
                       Dim mark As Integer = (240 * 640 + 370) * 3 + 2
                       ' The offset + 2 is the third byte of pixel (x 370, y 240), the layer
                       ' ShiftRot works on, 50 px right of the centre at x 320.
                       InspectionEngine.MaskImageBytes(mark) = 255

                       ' OK with nothing previewed keeps the mask.
                       EditionSupport.WhenShown(Of ShiftRot)(Sub(f) f.Btn_OK.PerformClick())
                       Main.Btn_MaskRotShift.PerformClick()
                       Assert.Equal(255, InspectionEngine.MaskImageBytes(mark))

                       ' Shift X moves right, shift Y moves up.
                       EditionSupport.WhenShown(Of ShiftRot)(Sub(f)
                                                 ' From (370, 240), a shift of 10 right and 5 up puts
                                                 ' the mark at (380, 235), since a positive Y shift
                                                 ' lowers the row index.
                                                 f.Nud_ShiftX.Value = 10
                                                 f.Nud_ShiftY.Value = 5
                                                 f.ApplyShift()
                                                 f.Btn_OK.PerformClick()
                                             End Sub)
                       Main.Btn_MaskRotShift.PerformClick()
                       ' The old position must be cleared, which shows the mark moved rather than
                       ' being copied.
                       Assert.Equal(255, InspectionEngine.MaskImageBytes((235 * 640 + 380) * 3 + 2))
                       Assert.Equal(0, InspectionEngine.MaskImageBytes(mark))

                       ' 90 degrees about the picture centre turns the mark (60 px right, 5 px up)
                       ' to 60 px above the centre, 5 px right.
                       EditionSupport.WhenShown(Of ShiftRot)(Sub(f)
                                                 ' Applied to the already shifted mask, which holds
                                                 ' the mark at (380, 235).
                                                 f.Nud_Rot.Value = 90
                                                 f.ApplyShift()
                                                 f.Btn_OK.PerformClick()
                                             End Sub)
                       Main.Btn_MaskRotShift.PerformClick()
                       Dim found As Boolean = False
                       ' A hit anywhere in the 5 by 5 window centred on (315, 180), 60 rows above
                       ' the centre, counts, which allows for rounding when the position is
                       ' turned.
                       For y As Integer = 178 To 182
                           For x As Integer = 313 To 317
                               If InspectionEngine.MaskImageBytes((y * 640 + x) * 3 + 2) = 255 Then found = True
                           Next
                       Next
                       Assert.True(found)
                   End Sub)
    End Sub

    <Fact>
    Public Sub UnitConversionScalesFromAKnownLength()
        TestApp.Ui(Sub()
                       Main.OpenMasterAndSettings(NewMaster("unit.jpg"))
                       Main.Btn_SettingOpen.PerformClick()
                       ' A new frame measures in pixels.
                       Assert.Equal(1.0F, InspectionEngine.InspectionParamsList(0).da_lencalib)
                       Dim dialog As frmSunpouHenkan = EasyInspector.My.MyProject.Forms.frmSunpouHenkan

                       ' Dimension: a width of 130 px measured, 65 mm true.
                       Main.tabMeasMode.SelectedTab = Main.tabpageDimAngle
                       ' The dialog takes its measured width from this label; the assertion inside
                       ' shows it reading 130 from "(-, 130.00)".
                       Main.da_lblResult2.Text = "(-, 130.00)"
                       SettingsTests.WhenShown(Function() dialog, Sub()
                                             Assert.Equal("130", dialog.da_txtCorrectDim.Text)
                                             dialog.da_rdoCorrectDim.Checked = True
                                             dialog.da_txtCorrectDim.Text = "65"
                                             ' A true length of 65 for 130 px measured gives 65 /
                                             ' 130 = 0.5.
                                             dialog.da_btnOK.PerformClick()
                                             ' A refused length leaves the dialog open.
                                             If dialog.Visible Then dialog.da_btnCancel.PerformClick()
                                         End Sub)
                       Main.da_btnSunpouHenkan.PerformClick()
                       Assert.Equal(0.5F, InspectionEngine.InspectionParamsList(0).da_lencalib)
                       ' The profile tab's label shows the same factor as text.
                       Assert.Equal("0.5", Main.pr_lblSunpouHenkan.Text)

                       ' Profile: its width label holds a plain number.
                       Main.tabMeasMode.SelectedTab = Main.tabpageProfile
                       ' On the profile tab, the measured width is read from this plain number.
                       Main.pr_lblM_widthX.Text = "200"
                       SettingsTests.WhenShown(Function() dialog, Sub()
                                             dialog.da_rdoCorrectDim.Checked = True
                                             dialog.da_txtCorrectDim.Text = "50"
                                             dialog.da_btnOK.PerformClick()
                                             ' A refused length leaves the dialog open.
                                             If dialog.Visible Then dialog.da_btnCancel.PerformClick()
                                         End Sub)
                       Main.pr_btnSunpouHenkan.PerformClick()
                       ' The expected value equals the earlier factor times the new ratio: 0.5 ×
                       ' (50 / 200) = 0.125.
                       Assert.Equal(0.125F, InspectionEngine.InspectionParamsList(0).da_lencalib)
                   End Sub)
    End Sub

End Class
