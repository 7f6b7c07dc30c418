Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports EasyInspector
Imports Xunit

''' <summary>
''' Pictures and a setup made here: a grey 640 x 480 scene with 100 x 100 blue squares, the
''' master holding one at (100, 120), and one colour frame 10 pixels around it (90, 110)-(210, 230)
''' that fails on a 40 x 40 black spot. The program is driven through its own members.
''' </summary>
Public MustInherit Class ResultScenes

    ''' <summary>The program's own form of a path: backslashes.</summary>
    Friend Shared Function ProgramPath(ByVal ParamArray parts() As String) As String
        ' Path.Combine joins with the platform's separator, so every forward slash is then turned
        ' into a backslash; for example, parts "root", "log1" and "result.csv" give
        ' "root\log1\result.csv" on a system that joins with "/".
        Return Path.Combine(parts).Replace("/", "\")
    End Function

    ''' <summary>Squares at the given corners; a spot in the first square when spotted.</summary>
    Friend Shared Function Scene(ByVal spotted As Boolean, ByVal ParamArray corners() As Point) As Bitmap
        ' Three bytes per pixel: the byte buffer used with ImageProcessor further down is sized
        ' 640 * 480 * 3 to match this format.
        Dim bmp As New Bitmap(640, 480, PixelFormat.Format24bppRgb)
        Using g As Graphics = Graphics.FromImage(bmp)
            ' Grey background (200, 200, 200) with blue squares (30, 60, 180), so a square stands
            ' out from the scene around it.
            g.Clear(Color.FromArgb(200, 200, 200))
            For Each c As Point In corners
                ' Each corner is the top-left of a 100 x 100 square; the master's corner (100,
                ' 120) fills (100, 120)-(200, 220).
                g.FillRectangle(New SolidBrush(Color.FromArgb(30, 60, 180)), c.X, c.Y, 100, 100)
            Next
            ' The spot goes only in the first square, 30 pixels in; with the master corner it
            ' covers (130, 150)-(170, 190), inside frame 1. A spotted scene needs at least one
            ' corner, or corners(0) is out of range.
            If spotted Then g.FillRectangle(Brushes.Black, corners(0).X + 30, corners(0).Y + 30, 40, 40)
        End Using
        Return bmp
    End Function

    ''' <summary>
    ''' Frame 1 at (90, 110)-(210, 230) leaves 10 pixels of grey on each side of the square at this
    ''' corner.
    ''' </summary>
    Friend Shared ReadOnly MasterCorner As New Point(100, 120)

    Friend Shared Function SavePicture(ByVal root As String, ByVal name As String, ByVal bmp As Bitmap) As String
        ' The bitmap is disposed once saved, so a caller must not use it after this call; only the
        ' returned path is meant to be used.
        bmp.Save(Path.Combine(root, name), ImageFormat.Bmp)
        bmp.Dispose()
        ' The path comes back in the program's backslash form, ready for the program's text boxes
        ' and open calls.
        Return ProgramPath(root, name)
    End Function

    ''' <summary>
    ''' The master and its setup (the shipped sample's frame, compared in RGB, no alignment, NG
    ''' text "spot" above the range), opened as Open master opens them. edit changes frame 1.
    ''' </summary>
    Friend Shared Sub OpenMaster(ByVal main As FrmMain, ByVal root As String, Optional ByVal edit As Action(Of KensaPar) = Nothing)
        Dim sample As New KensaParFile
        ' The shipped default setup under root is the starting point; its first frame is then
        ' changed.
        StdUtilities.OpenInit(Path.Combine(root, "SetupFiles", "Defaults", "sample_s.xml"), sample)
        Dim p As KensaPar = sample.arrKPar(0)
        ' Frame 1 is placed 10 pixels around the master's square: (90, 110)-(210, 230), so 120 x
        ' 120.
        p.waku_left = 90 : p.waku_top = 110 : p.waku_right = 210 : p.waku_bottom = 230
        p.compmode_rgb = True
        ' With alignment off, the frame stays at its taught coordinates, and the test pictures
        ' place their squares exactly where the master has its square.
        p.algn_omakase = False : p.algn_none = True
        p.txtNGStrU = "spot"
        ' edit runs after these defaults, so a caller's changes win over them, and before the
        ' array is cut.
        If edit IsNot Nothing Then edit(p)
        ' Only frame 1 is kept, which is why results elsewhere are read at index 0 and the frame
        ' shows up as 001.
        ReDim Preserve sample.arrKPar(0)
        ' The setup is written before the open call below, so it is on disk when the master is
        ' opened.
        StdUtilities.SaveInit(Path.Combine(root, "master_s.xml"), sample)
        ' The master picture is the unspotted square at MasterCorner.
        main.OpenMasterAndSettings(SavePicture(root, "master.bmp", Scene(False, MasterCorner)))
    End Sub

    ''' <summary>Snap (F5) in no-camera mode on the picture: the no-camera window's test image.</summary>
    Friend Shared Function Snap(ByVal main As FrmMain, ByVal file As String) As Integer
        ' The no-camera window's test-image box supplies the picture. RunInspection(0) gives 0 on
        ' a pass and 1 on a fail in these tests, and -1 when the kept NG state blocks the run.
        EasyInspector.My.MyProject.Forms.FrmNoCamMode.txtNCDUT.Text = file
        Return main.RunInspection(0)
    End Function

    ''' <summary>
    ''' Each column of one result-table row is joined with "|". A cell whose Value is Nothing
    ''' becomes an empty string, so a pass row reads like "1|OK||name".
    ''' </summary>
    Friend Shared Function Row(ByVal main As FrmMain, ByVal index As Integer) As String
        Dim cells As New List(Of String)
        For c As Integer = 0 To main.Dgv_Result.ColumnCount - 1
            cells.Add(Convert.ToString(main.Dgv_Result(c, index).Value))
        Next
        Return String.Join("|", cells)
    End Function

    ''' <summary>A private member of the program's main form, run as the form runs it.</summary>
    Friend Shared Function CallMain(ByVal main As FrmMain, ByVal name As String, ByVal ParamArray args() As Object) As Object
        ' Private instance methods are found only by exact name. A wrong name gives Nothing from
        ' GetMethod and so a NullReferenceException, and the arguments must match the method's
        ' parameters.
        Return GetType(FrmMain).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(main, args)
    End Function

    ''' <summary>
    ''' Common settings as Settings writes them: no camera, no OK / NG sound (Mono's player spins
    ''' without a sound device), plus the given elements.
    ''' </summary>
    Friend Shared Function CommonSettings(ByVal elements As String) As String
        ' The elements are inserted just before the closing KensaPar_Com tag, so each call adds
        ' the two sound switches followed by the caller's extra elements.
        Return TestApp.NoCameraSettings().Replace("</KensaPar_Com>", "<sound_on_ok>false</sound_on_ok><sound_on_ng>false</sound_on_ng>" & elements & "</KensaPar_Com>")
    End Function
End Class

''' <summary>The program started once in no-camera mode with the master of ResultScenes.</summary>
Public Class ResultProgram
    Implements IDisposable

    ''' <summary>
    ''' Set on the UI thread by the constructor and shared by every test of a class that uses this
    ''' fixture.
    ''' </summary>
    Public Root As String
    Public Main As FrmMain

    ''' <summary>
    ''' Runs once per test class through xUnit's class fixture, so all of that class's tests share
    ''' one running program. Each test sets the settings it needs and puts back those that would
    ''' disturb the others.
    ''' </summary>
    Public Sub New()
        TestApp.Ui(Sub()
                       Root = TestApp.NewAppRoot(ResultScenes.CommonSettings(""))
                       Main = TestApp.StartProgram(Root)
                       ResultScenes.OpenMaster(Main, Root)
                   End Sub)
    End Sub

    ''' <summary>
    ''' Closes the program on the UI thread once the class's tests are done.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        TestApp.Ui(Sub() TestApp.CloseProgram())
    End Sub
End Class

''' <summary>
''' What an inspection leaves: the result table, the result CSV log, saved OK / NG pictures, the
''' value list and the operator's visual check. Fewer than ten inspections, as without a licence
''' key the program nags from the tenth on.
''' </summary>
Public Class ResultTests
    Inherits ResultScenes
    Implements IClassFixture(Of ResultProgram)

    ''' <summary>
    ''' The same started program for every test here, so settings changed by one test are still in
    ''' place for the next unless reset.
    ''' </summary>
    Private ReadOnly prog As ResultProgram

    Public Sub New(ByVal program As ResultProgram)
        prog = program
    End Sub

    ''' <summary>
    ''' Deletes and recreates the folder under root, so file listings see only what the current test
    ''' wrote, even on a rerun.
    ''' </summary>
    Private Function Dir(ByVal name As String) As String
        Dim full As String = Path.Combine(prog.Root, name)
        If Directory.Exists(full) Then Directory.Delete(full, True)
        Directory.CreateDirectory(full)
        Return full
    End Function

    ''' <summary>
    ''' Paths come back relative to folder, with forward slashes and sorted; for example, a file in
    ''' a date subfolder lists as "yy-MM-dd/name.bmp". The + 1 skips the separator after folder,
    ''' which must not end in one.
    ''' </summary>
    Private Shared Function Files(ByVal folder As String) As String()
        Return Directory.GetFiles(folder, "*", SearchOption.AllDirectories).Select(Function(f) f.Substring(folder.Length + 1).Replace("\", "/")).OrderBy(Function(f) f).ToArray()
    End Function

    <Fact>
    Public Sub InspectionsFillTableLogAndSavedPictures()
        TestApp.Ui(Sub()
                       Dim main As FrmMain = prog.Main
                       Dim okDir As String = Dir("ok1")
                       Dim ngDir As String = Dir("ng1")
                       ' Both OK and NG pictures are saved, each to its own fresh folder, with
                       ' item and format choice 0 (the jpg files with the _res ending asserted
                       ' below).
                       Settings.Chk_HozonOK.Checked = True
                       Settings.Chk_HozonNG.Checked = True
                       Settings.txtKekkaGazouPathOk.Text = ProgramPath(okDir)
                       Settings.txtKekkaGazouPathNg.Text = ProgramPath(ngDir)
                       Settings.cboSaveImgItem.SelectedIndex = 0
                       Settings.cboKekkaGazouFmt_OK.SelectedIndex = 0
                       Settings.cboKekkaGazouFmt_NG.SelectedIndex = 0
                       Settings.chkCreateDateFolder.Checked = False
                       Settings.chkLogSave.Checked = True
                       Settings.chkCSVDaily.Checked = False
                       Settings.rdoCsvFormatH.Checked = True
                       ' Horizontal CSV, one fixed file, no daily name: one line per run.
                       Settings.txtKekkaFilePath.Text = ProgramPath(Dir("log1"), "result.csv")
                       ' The table starts empty, so run numbers restart at 1 and the files'
                       ' five-digit counter is 00001 for the first run.
                       CallMain(main, "ResetResultGrid") ' what Clear table does once its question is answered OK
                       main.txtID.Text = ""

                       ' A clean square passes (0) and shows the OK picture.
                       Assert.Equal(0, Snap(main, SavePicture(prog.Root, "ok.bmp", Scene(False, MasterCorner))))
                       Assert.True(main.Pic_ShowOK.Visible)
                       main.txtID.Text = "LOT7"
                       Assert.Equal(1, Snap(main, SavePicture(prog.Root, "ng.bmp", Scene(True, MasterCorner))))
                       Assert.True(main.Pic_ShowNG.Visible)

                       Dim okFiles() As String = Files(okDir)
                       Dim ngFiles() As String = Files(ngDir)
                       Assert.Single(okFiles)
                       ' Name pattern: 12 digits, the five-digit run number, then _res; with the
                       ' ID box empty, no ID part appears.
                       Assert.Matches("^\d{12}_00001_res\.jpg$", okFiles(0))
                       Assert.Single(ngFiles)
                       ' The ID "LOT7" goes between the run number and _res.
                       Assert.Matches("^\d{12}_00002_LOT7_res\.jpg$", ngFiles(0))

                       ' Row cells: run number, judgement, failed frames (empty on OK, "1 " when
                       ' frame 1 failed), then the saved name without the ending.
                       Assert.Equal("1|OK||" & okFiles(0).Replace("_res.jpg", ""), Row(main, 0))
                       Assert.Equal("2|NG|1 |" & ngFiles(0).Replace("_res.jpg", ""), Row(main, 1))
                       ' A third row follows the two runs, with empty number and judgement cells
                       ' and the two loaded sentences carrying 1 and 50.00%.
                       Assert.Equal("||" & Lang.LoadedSentences.VI186 & " = 1|" & Lang.LoadedSentences.VI187 & " = 50.00%", Row(main, 2))

                       Dim log() As String = File.ReadAllLines(Path.Combine(prog.Root, "log1", "result.csv"))
                       Assert.Equal(2, log.Length)
                       ' Log columns: a first field, judgement, run number, ID, picture name,
                       ' frame "*001", value (0.00000 on the clean square), an integer, the
                       ' frame's judgement, NG text and a trailing empty field.
                       Assert.Matches("^[^,]+,OK,1,," & okFiles(0).Replace("_res.jpg", "") & ",\*001,0\.00000,-?\d+,OK,,$", log(0))
                       ' The NG text "spot" is the txtNGStrU set by OpenMaster.
                       Assert.Matches("^[^,]+,NG,2,LOT7," & ngFiles(0).Replace("_res.jpg", "") & ",\*001,\d+\.\d{5},-?\d+,NG,spot,$", log(1))
                   End Sub)
    End Sub

    <Fact>
    Public Sub SavedPictureNamesFollowItemFormatDateFolderAndId()
        TestApp.Ui(Sub()
                       Dim main As FrmMain = prog.Main
                       Dim okDir As String = Dir("ok2")
                       Dim ngDir As String = Dir("ng2")
                       Settings.chkLogSave.Checked = False
                       Settings.Chk_HozonOK.Checked = True
                       Settings.Chk_HozonNG.Checked = False
                       Settings.txtKekkaGazouPathOk.Text = ProgramPath(okDir)
                       Settings.txtKekkaGazouPathNg.Text = ProgramPath(ngDir)
                       ' Item choice 2 saves two files per run, the picture and its _res twin;
                       ' format choice 2 gives bmp for OK and choice 1 gives png for NG.
                       Settings.cboSaveImgItem.SelectedIndex = 2
                       Settings.cboKekkaGazouFmt_OK.SelectedIndex = 2
                       Settings.cboKekkaGazouFmt_NG.SelectedIndex = 1
                       ' Pictures go into a subfolder named with the day in yy-MM-dd form.
                       Settings.chkCreateDateFolder.Checked = True
                       main.txtID.Text = ""
                       ' Taken before the runs and compared with the folder name the program
                       ' creates.
                       Dim day As String = Format(Now, "yy-MM-dd")

                       Assert.Equal(0, Snap(main, SavePicture(prog.Root, "ok.bmp", Scene(False, MasterCorner))))
                       Dim okFiles() As String = Files(okDir)
                       Assert.Equal(2, okFiles.Length)
                       Assert.Matches("^" & day & "/\d{12}_\d{5}\.bmp$", okFiles(0))
                       ' The second listed file is the _res twin of the first.
                       Assert.Equal(okFiles(0).Replace(".bmp", "_res.bmp"), okFiles(1))
                       ' The encoding itself is checked, not just the extension.
                       Assert.Equal(ImageFormat.Bmp.Guid, Image.FromFile(Path.Combine(okDir, okFiles(0))).RawFormat.Guid)

                       ' A frame test ("Test this frame", RunInspection(1)) saves only by the manual
                       ' box, which clears itself; an ID a file name cannot hold is left out.
                       main.chkSaveImg.Checked = True
                       ' A slash cannot stand in a file name, and the regex below expects no ID
                       ' part in the name.
                       main.txtID.Text = "A/B"
                       EasyInspector.My.MyProject.Forms.FrmNoCamMode.txtNCDUT.Text = SavePicture(prog.Root, "ng.bmp", Scene(True, MasterCorner))
                       ' RunInspection(1) is the frame test; 1 means the spotted frame failed.
                       Assert.Equal(1, main.RunInspection(1))
                       Assert.False(main.chkSaveImg.Checked)
                       Dim ngFiles() As String = Files(ngDir)
                       Assert.Equal(2, ngFiles.Length)
                       Assert.Matches("^" & day & "/\d{12}_\d{5}\.png$", ngFiles(0))
                       Assert.Equal(ngFiles(0).Replace(".png", "_res.png"), ngFiles(1))
                       Assert.Equal(ImageFormat.Png.Guid, Image.FromFile(Path.Combine(ngDir, ngFiles(1))).RawFormat.Guid)
                       ' Cleared so later tests start with no ID.
                       main.txtID.Text = ""
                   End Sub)
    End Sub

    <Fact>
    Public Sub ResultLogOneRowPerFrameInADailyFile()
        TestApp.Ui(Sub()
                       Dim main As FrmMain = prog.Main
                       Dim logDir As String = Dir("log3")
                       Settings.Chk_HozonOK.Checked = False
                       Settings.Chk_HozonNG.Checked = False
                       Settings.chkLogSave.Checked = True
                       ' Daily file: the name gets _yyMMdd before the extension. Vertical format:
                       ' one line for the run, then one line per frame.
                       Settings.chkCSVDaily.Checked = True
                       Settings.rdoCsvFormatV.Checked = True
                       Settings.txtKekkaFilePath.Text = ProgramPath(logDir, "result.csv")
                       main.txtID.Text = "V1"

                       Assert.Equal(1, Snap(main, SavePicture(prog.Root, "ng.bmp", Scene(True, MasterCorner))))
                       ' Only the dated file exists; for example, result.csv becomes result_
                       ' followed by today's yyMMdd and .csv.
                       Assert.Equal(New String() {"result_" & Format(Now, "yyMMdd") & ".csv"}, Files(logDir))
                       Dim log() As String = File.ReadAllLines(Directory.GetFiles(logDir)(0))
                       Assert.Equal(2, log.Length)
                       ' Run line: a first field, judgement, run number, ID "V1" and a trailing
                       ' empty field.
                       Assert.Matches("^[^,]+,NG,\d+,V1,$", log(0))
                       ' Frame line: frame number, value with five decimals, an integer, judgement
                       ' and the NG text.
                       Assert.Matches("^\*001,\d+\.\d{5},-?\d+,NG,spot$", log(1))

                       ' Puts back the horizontal, non-daily format and turns logging off, so the
                       ' shared program's later tests are not affected.
                       Settings.rdoCsvFormatH.Checked = True
                       Settings.chkCSVDaily.Checked = False
                       Settings.chkLogSave.Checked = False
                       main.txtID.Text = ""
                   End Sub)
    End Sub

    <Fact>
    Public Sub ValueListShowsTheListedFramesWithValueAndJudgement()
        TestApp.Ui(Sub()
                       Dim main As FrmMain = prog.Main
                       Dim vlist As frmVList = EasyInspector.My.MyProject.Forms.frmVList
                       Settings.chkVList.Checked = True
                       ' Checking the box in Settings shows the value list at once.
                       Assert.True(vlist.Visible)
                       ' Only frames marked for the list appear there, under their inspection
                       ' name.
                       InspectionEngine.InspectionParamsList(0).chk_showinvlist = True
                       InspectionEngine.InspectionParamsList(0).kensamei = "square"

                       Assert.Equal(1, Snap(main, SavePicture(prog.Root, "ng.bmp", Scene(True, MasterCorner))))
                       Assert.Equal(1, vlist.dgvList.Rows.Count)
                       Dim cells() As String = vlist.dgvList.Rows(0).Cells.Cast(Of DataGridViewCell).Select(Function(c) Convert.ToString(c.Value)).ToArray()
                       Assert.Equal("001", cells(0))
                       Assert.Equal("square", cells(1))
                       ' The shown value is the frame's first value, formatted with two decimals.
                       Assert.Equal(Format(InspectionEngine.InspectionResults(0).values(0), "0.00"), cells(2))
                       ' The judgement cell uses the same text as the main form's fail label.
                       Assert.Equal(main.lblFail.Text, cells(3))
                       ' A failed frame's row is coloured light pink.
                       Assert.Equal(Color.LightPink, vlist.dgvList.Rows(0).DefaultCellStyle.BackColor)

                       ' Puts back both switches for the shared program.
                       Settings.chkVList.Checked = False
                       InspectionEngine.InspectionParamsList(0).chk_showinvlist = False
                   End Sub)
    End Sub

    <Fact>
    Public Sub VisualCheckRecordsTheOperatorsPassAndFail()
        TestApp.Ui(Sub()
                       Dim main As FrmMain = prog.Main
                       Dim compare As frmCompare = EasyInspector.My.MyProject.Forms.frmCompare
                       Dim answer As Action = Nothing
                       Dim ticks As Integer = 0
                       ' A WinForms timer ticks on the UI thread, so it can act while the run
                       ' waits for the compare window; 100 ticks at 100 ms give about 10 seconds.
                       Dim operatorAtScreen As New Timer With {.Interval = 100}
                       AddHandler operatorAtScreen.Tick, Sub()
                                                             ticks += 1
                                                             If compare.Visible AndAlso answer IsNot Nothing Then
                                                                 ' The answer is cleared before it runs, so it fires
                                                                 ' once. The Assert.Null(answer) checks below show
                                                                 ' that the window did appear and was answered.
                                                                 Dim a As Action = answer
                                                                 answer = Nothing
                                                                 a()
                                                             ElseIf ticks > 100 Then
                                                                 ' Never shown: end the wait, so the test fails instead of hanging.
                                                                 compare.MapResultToCode(2)
                                                             End If
                                                         End Sub
                       ' Started before the runs, because each run waits for the answer inside
                       ' Snap.
                       operatorAtScreen.Start()
                       ' The operator's visual check is turned on; saving and logging are turned
                       ' off so this test writes no files.
                       Settings.chkVisualCheck.Checked = True
                       Settings.chkLogSave.Checked = False
                       Settings.Chk_HozonOK.Checked = False
                       Settings.Chk_HozonNG.Checked = False
                       Try
                           Dim ng As String = SavePicture(prog.Root, "ng.bmp", Scene(True, MasterCorner))

                           ' The operator passes the failed frame: the run passes.
                           answer = Sub() compare.btnPass.PerformClick()
                           ' Each wait gets its own count of ticks before the fallback.
                           ticks = 0
                           Assert.Equal(0, Snap(main, ng))
                           Assert.Null(answer)
                           Assert.False(compare.Visible)
                           ' The operator's pass overrides the engine's fail for frame 1.
                           Assert.Equal(0, InspectionEngine.InspectionResults(0).passfail)
                           Assert.True(main.Pic_ShowOK.Visible)
                           ' The row above the last one holds this run's result.
                           Assert.Matches("^\d+\|OK\|", Row(main, main.Dgv_Result.Rows.Count - 2))

                           ' The remote VC command answers for the operator: 1 fails the frame.
                           Dim reply As String = Nothing
                           ' The reply of the remote command is kept so its returned value can be
                           ' checked.
                           answer = Sub() reply = CStr(CallMain(main, "ExecuteCommand", "VC,1"))
                           ticks = 0
                           Assert.Equal(1, Snap(main, ng))
                           Assert.Equal("1", reply)
                           Assert.NotEqual(0, InspectionEngine.InspectionResults(0).passfail)
                           Assert.True(main.Pic_ShowNG.Visible)
                           Assert.Matches("^\d+\|NG\|1 \|", Row(main, main.Dgv_Result.Rows.Count - 2))
                       Finally
                           ' In Finally, so a failed assert still stops the timer and turns the
                           ' visual check off for the shared program.
                           operatorAtScreen.Stop()
                           Settings.chkVisualCheck.Checked = False
                       End Try
                   End Sub)
    End Sub

End Class

''' <summary>
''' Settings that take effect at the start: the fail log (written on closing, old months removed
''' at the start) and the kept NG state, each tried in a program of its own.
''' </summary>
Public Class FailLogAndLatchTests
    Inherits ResultScenes

    <Fact>
    Public Sub FailLogIsWrittenOnClosingAndExpiredMonthsGoAtTheStart()
        TestApp.Ui(Sub()
                       ' A program of its own: the fail log with a 30-day expiry is read at the
                       ' start.
                       Dim root As String = TestApp.NewAppRoot(CommonSettings("<chkfaillog>true</chkfaillog><nudfaillog_expiration>30</nudfaillog_expiration>"))
                       Dim logDir As String = Path.Combine(root, "LOG")
                       Directory.CreateDirectory(logDir)
                       ' The two files' last-write times fall either side of the 30-day limit, 31
                       ' and 29 days back, so only the older one is removed when the program
                       ' starts.
                       File.WriteAllText(Path.Combine(logDir, "EILOG_2401.csv"), "old")
                       File.SetLastWriteTime(Path.Combine(logDir, "EILOG_2401.csv"), Now.AddDays(-31))
                       File.WriteAllText(Path.Combine(logDir, "EILOG_2402.csv"), "kept")
                       File.SetLastWriteTime(Path.Combine(logDir, "EILOG_2402.csv"), Now.AddDays(-29))
                       Dim main As FrmMain = TestApp.StartProgram(root)
                       Assert.False(File.Exists(Path.Combine(logDir, "EILOG_2401.csv")))
                       Assert.True(File.Exists(Path.Combine(logDir, "EILOG_2402.csv")))

                       OpenMaster(main, root)
                       Dim ng As String = SavePicture(root, "ng.bmp", Scene(True, MasterCorner))
                       ' Taken before the runs, to name this month's log file and to check the
                       ' first line's date.
                       Dim first As DateTime = Now
                       ' Three failed runs and one pass: only the failed ones are written.
                       Assert.Equal(1, Snap(main, ng))
                       Assert.Equal(0, Snap(main, SavePicture(root, "ok.bmp", Scene(False, MasterCorner))))
                       Assert.Equal(1, Snap(main, ng))
                       Assert.Equal(1, Snap(main, ng))
                       ' The log is written on closing, so it is read only after this.
                       TestApp.CloseProgram()

                       ' One line per failed frame of the three failed runs, after the header.
                       Dim log() As String = File.ReadAllLines(Path.Combine(logDir, "EILOG_" & Format(first, "yyMM") & ".csv"))
                       ' Header plus one line per failed run.
                       Assert.Equal(4, log.Length)
                       Assert.Equal("Date,Time,Frame No.,X,Y,W,H", log(0))
                       For i As Integer = 1 To 3
                           ' Frame 001 with X, Y, W and H from frame (90, 110)-(210, 230): W = 210
                           ' - 90 = 120 and H = 230 - 110 = 120.
                           Assert.Matches("^\d\d/\d\d/\d\d,\d\d:\d\d:\d\d,001,90,110,120,120$", log(i))
                       Next
                       ' The first line carries the date of the first failed run, in yy/MM/dd
                       ' form.
                       Assert.Equal(Format(first, "yy/MM/dd"), log(1).Substring(0, 8))
                   End Sub)
    End Sub

    <Fact>
    Public Sub KeptNGStateBlocksTheNextRunUntilReset()
        TestApp.Ui(Sub()
                       ' A program of its own with the kept NG state on, read at the start.
                       Dim root As String = TestApp.NewAppRoot(CommonSettings("<chkkeepngstat>true</chkkeepngstat>"))
                       Dim main As FrmMain = TestApp.StartProgram(root)
                       OpenMaster(main, root)
                       Dim ng As String = SavePicture(root, "ng.bmp", Scene(True, MasterCorner))
                       Dim ok As String = SavePicture(root, "ok.bmp", Scene(False, MasterCorner))

                       Assert.Equal(0, Snap(main, ok))
                       Assert.False(main.btnNGReset.Visible)
                       ' After a fail, the reset button shows and Snap is disabled until the state
                       ' is reset.
                       Assert.Equal(1, Snap(main, ng))
                       Assert.True(main.btnNGReset.Visible)
                       Assert.False(main.Btn_Snap.Enabled)
                       Dim rows As Integer = main.Dgv_Result.Rows.Count

                       ' Latched: neither Snap nor the remote T0 inspects.
                       Assert.Equal(-1, Snap(main, ok))
                       Assert.Equal("-1", CallMain(main, "ExecuteCommand", "T0"))
                       Assert.Equal(Lang.LoadedSentences.VI271, main.lblStatus.Text)
                       Assert.Equal(rows, main.Dgv_Result.Rows.Count)

                       ' Shift+F5 resets; the next run inspects again.
                       CallMain(main, "OnKeyDown", New KeyEventArgs(Keys.F5 Or Keys.Shift))
                       Assert.False(main.btnNGReset.Visible)
                       Assert.True(main.Btn_Snap.Enabled)
                       Assert.Equal(0, Snap(main, ok))
                       ' Exactly one row is added by the run after the reset.
                       Assert.Equal(rows + 1, main.Dgv_Result.Rows.Count)

                       ' The remote TR presses the reset button too.
                       Assert.Equal(1, Snap(main, ng))
                       ' TR answers "0" and hides the reset button, so the next run inspects.
                       Assert.Equal("0", CallMain(main, "ExecuteCommand", "TR"))
                       Assert.False(main.btnNGReset.Visible)
                       Assert.Equal(0, Snap(main, ok))
                       TestApp.CloseProgram()
                   End Sub)
    End Sub

End Class

''' <summary>
''' External-shape alignment, tried only where option bit 0 of LicenseForm is set (without it the
''' tab is removed). Pictures with the master's square at three places, one of them spotted.
''' </summary>
Public Class ExtAlignmentTests
    Inherits ResultScenes
    Implements IClassFixture(Of ResultProgram)

    Private ReadOnly prog As ResultProgram

    Public Sub New(ByVal program As ResultProgram)
        prog = program
    End Sub

    ''' <summary>
    ''' The first place is spotted by Scene; the second is the master's own corner.
    ''' </summary>
    Private Shared ReadOnly Places() As Point = {New Point(240, 300), New Point(100, 120), New Point(360, 100)}

    Private Function Licensed() As Boolean
        ' Bit 0 of the licence flags. The assert also checks that the tab is present with the bit
        ' and removed without it.
        Dim bit0 As Boolean = (EasyInspector.My.MyProject.Forms.LicenseForm.GetFlags() And 1UL) <> 0
        Assert.Equal(bit0, prog.Main.tabWakuCommon.TabPages.Contains(prog.Main.tabpWakuCommon_ExtAlgn))
        Return bit0
    End Function

    ''' <summary>Frame 1 set up for the method (0 single 360, 1 plural 360, 2 single 2D, 3 plural 2D).</summary>
    Private Sub Method(ByVal select2d360 As Integer)
        ' Starts from OpenMaster's setup, with the chosen method and a count of 3 for both the 360
        ' and the 2D search.
        OpenMaster(prog.Main, prog.Root, Sub(p)
                                             p.extal_chkenable = True
                                             p.extal_rdo2d360_select = select2d360
                                             p.al360_chkkosuu = True : p.al360_nudkosuu = 3
                                             p.al2d_chkkosuu = True : p.al2d_nudkosuu = 3
                                             p.al2d_cbofineness = 4 : p.al2d_cboaccu = 8
                                         End Sub)
    End Sub

    <Fact>
    Public Sub EachPlaceFoundIsInspectedWithTheFramesWhereTaught()
        TestApp.Ui(Sub()
                       ' Without the licence bit the test returns early and passes.
                       If Not Licensed() Then Return
                       Dim main As FrmMain = prog.Main
                       Method(3)
                       ' Empty table, so the three places found become rows 1 to 3.
                       CallMain(main, "ResetResultGrid") ' what Clear table does once its question is answered OK
                       ' One picture with three squares: the run fails because one place is
                       ' spotted.
                       Assert.Equal(1, Snap(main, SavePicture(prog.Root, "three.bmp", Scene(True, Places))))
                       Assert.Equal("1|OK||", Row(main, 0))
                       Assert.Equal("2|OK||", Row(main, 1))
                       Assert.Equal("3|NG|1 |", Row(main, 2))
                       Assert.True(main.Pic_ShowNG.Visible)
                       Dim p As KensaPar = InspectionEngine.InspectionParamsList(0)
                       ' The stored frame stays at its taught coordinates after being inspected at
                       ' each place.
                       Assert.Equal(New Integer() {90, 110, 210, 230}, {p.waku_left, p.waku_top, p.waku_right, p.waku_bottom})
                   End Sub)
    End Sub

    <Fact>
    Public Sub PlacesAreTheRect2CornersIn2DAndTheObjectCentresIn360()
        TestApp.Ui(Sub()
                       If Not Licensed() Then Return
                       Dim bmp As Bitmap = Scene(False, Places)
                       ' 640 * 480 pixels at three bytes each.
                       Dim bytes(640 * 480 * 3 - 1) As Byte
                       ImageProcessor.CopyBitmap24ToByteArray(bmp, bytes)
                       Dim found As Func(Of Integer, String) = Function(select2d360)
                                                                   Method(select2d360)
                                                                   Dim align As New clsExtAlgn
                                                                   ' The target is a copy of the three-square picture,
                                                                   ' so the master and the target hold the same
                                                                   ' squares.
                                                                   Dim target As Bitmap = ImageProcessor.CopyBMP24toBMP24(bmp)
                                                                   Dim targetBytes(bytes.Length - 1) As Byte
                                                                   Assert.True(align.Align(target, bmp, bytes, targetBytes))
                                                                   ' Positions are sorted by X, so the order does not
                                                                   ' depend on the order they were found in.
                                                                   Return String.Join(" ", align.Positions.OrderBy(Function(q) q.X).Select(Function(q) q.X & "," & q.Y))
                                                               End Function
                       ' 2D: frame 1 (90, 110)-(210, 230) is the template, 10 pixels around each square.
                       Assert.Equal("90,110 230,290 350,90", found(3))
                       ' A single 2D search must find one of the three places the plural search
                       ' finds.
                       Assert.Contains(found(2), found(3).Split(" "c))
                       ' 360: the centres of the squares.
                       Assert.Equal("150,170 290,350 410,150", found(1))
                       ' Likewise, a single 360 search finds one of the plural search's centres.
                       Assert.Contains(found(0), found(1).Split(" "c))
                   End Sub)
    End Sub

End Class
