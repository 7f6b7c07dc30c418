Imports System.Diagnostics
Imports System.IO
Imports System.Windows.Forms
Imports System.Xml.Serialization
Imports EasyInspector
Imports Xunit

''' <summary>
''' What the edition tests share. The licence key is never present here, so the program always
''' starts on its no-key path. A test of a key edition begins behind the key check: it gives
''' WarningCount the edition that the check reads from such a key, then runs the routines that
''' follow the check in FrmMain_Load. The editions of AlignmentState (set by Program.Start, not by
''' the key) run through the whole start.
''' </summary>
Friend Module EditionSupport

    ''' <summary>
    ''' Tests read the settings dialog through the default instance kept by My.Forms, so each read
    ''' reaches the same FrmSettings object until that instance is disposed.
    ''' </summary>
    Friend ReadOnly Property Settings As FrmSettings
        Get
            Return EasyInspector.My.MyProject.Forms.FrmSettings
        End Get
    End Property

    ''' <summary>
    ''' Answers the next showing of the modal dialog T as the user would, while the program waits
    ''' in ShowDialog. The timer stays enabled until the dialog has come.
    ''' </summary>
    Friend Function WhenShown(Of T As Form)(ByVal answer As Action(Of T)) As Timer
        ' A Windows Forms Timer ticks on the UI thread's message loop, so it keeps firing while
        ' ShowDialog runs its own modal loop. Every 100 ms it looks for the dialog.
        Dim poll As New Timer With {.Interval = 100}
        AddHandler poll.Tick, Sub()
                                  ' Only a visible form of type T counts, so an instance of T that
                                  ' is still open but hidden is not answered early.
                                  Dim f As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) x.Visible)
                                  If f Is Nothing Then Exit Sub
                                  ' Disposing the timer before the answer runs stops further
                                  ' ticks, so the answer runs only once even while the dialog is
                                  ' still closing. The tests read Enabled still being True as the
                                  ' dialog never having come.
                                  poll.Dispose()
                                  answer(f)
                              End Sub
        poll.Start()
        ' The timer is returned so a caller that expects no dialog can check Enabled and then
        ' dispose it. Otherwise it would answer a later dialog of the same type.
        Return poll
    End Function

    ''' <summary>The program started on its no-key path, then put behind the check of a key of edition.</summary>
    Friend Function StartBehindKey(ByVal root As String, ByVal edition As Integer) As FrmMain
        Dim main As FrmMain = TestApp.StartProgram(root)
        ' This checks the module's premise that the start ran the no-key way before an edition is
        ' put in place.
        Assert.True(main.HaspCheckEnabled)
        main.WarningCount = edition
        ' The check is turned off only after WarningCount holds the edition, so the routines
        ' called next run as if past a passed key check.
        main.HaspCheckEnabled = False
        Return main
    End Function

    ''' <summary>Program.Start, the edition that it would set, then FrmMain shown and loaded.</summary>
    Friend Function StartEdition(ByVal root As String, ByVal alignmentState As Integer) As FrmMain
        ' InspectionEngine's shared parameters outlive a test in the same process. Clearing them
        ' leaves no earlier test's parameters in place when Program.Start runs for this root.
        InspectionEngine.CommonParams = Nothing
        Program.Start(root, New String() {})
        ' This is set after Program.Start, which sets its own value, and before Show, so FrmMain's
        ' Load sees the edition under test.
        InspectionEngine.AlignmentState = alignmentState
        Dim main As FrmMain = EasyInspector.My.MyProject.Forms.FrmMain
        main.Show()
        ' Show raises Load, and pumping for 500 ms lets the messages queued by the start be
        ' handled before the test reads the window.
        TestApp.Pump(500)
        Return main
    End Function

    ''' <summary>
    ''' Page names are listed in the control's order, so the asserts check which tabs remain and
    ''' also their order.
    ''' </summary>
    Friend Function TabNames(ByVal tabs As TabControl) As String()
        Return tabs.TabPages.Cast(Of TabPage).Select(Function(p) p.Name).ToArray()
    End Function

    ''' <summary>Opens Settings from the main window, brings control's page to the front, and reads its visibility.</summary>
    Friend Function ShownInSettings(ByVal main As FrmMain, ByVal control As Func(Of FrmSettings, Control)) As Boolean
        Dim shown As Boolean
        ' The answer is queued before the clicks because the second click opens the dialog modally
        ' and does not return until it is closed.
        WhenShown(Of FrmSettings)(Sub(d)
                                      Dim c As Control = control(d)
                                      ' Control.Visible is False while any parent is hidden. Each
                                      ' enclosing TabPage is therefore selected in its TabControl,
                                      ' walking up from the control to the dialog, so the result
                                      ' reflects only the control's own visibility.
                                      Do Until c Is d
                                          If TypeOf c Is TabPage Then CType(c.Parent, TabControl).SelectedTab = CType(c, TabPage)
                                          c = c.Parent
                                      Loop
                                      ' The control is fetched again because c has been walked up
                                      ' to the dialog.
                                      shown = control(d).Visible
                                      ' Closing ends ShowDialog, so the click below returns and
                                      ' shown has been set before it is returned.
                                      d.Close()
                                  End Sub)
        ' Btn_SettingOpen is pressed first, as a user would before btnSettings. The MS-11 test
        ' shows this click also reveals controls on the main window.
        main.Btn_SettingOpen.PerformClick()
        main.btnSettings.PerformClick()
        Return shown
    End Function

    ''' <summary>Presses key on the main window.</summary>
    Friend Sub PressKey(ByVal main As FrmMain, ByVal key As Keys)
        ' Calling the protected OnKeyDown through reflection raises the form's KeyDown handlers
        ' directly. No focus or real key message is needed.
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(main, {New KeyEventArgs(key)})
    End Sub

    ''' <summary>
    ''' The parent runner leaves this variable unset. In the child, its value is the test name,
    ''' which each ending test compares with its own name to pick the child branch.
    ''' </summary>
    Friend Const ChildVariable As String = "EDITION_TEST_CHILD"

    ''' <summary>
    ''' Runs the test named test again in a runner of its own, with ChildVariable naming it, for a
    ''' path that ends the program (End ends the whole process). Returns what that runner printed.
    ''' </summary>
    Friend Function RunInChild(ByVal test As String, ByRef exitCode As Integer) As String
        ' The child is the same runner executable that started this process (the first
        ' command-line argument), run under mono on this test assembly. Only the one method runs,
        ' named under the EasyInspector.Tests namespace, and -noshadow turns off shadow copying.
        Dim start As New ProcessStartInfo("mono", """" & Environment.GetCommandLineArgs()(0) & """ """ & GetType(EditionSupport).Assembly.Location & """ -noshadow -method EasyInspector.Tests." & test)
        ' Redirecting output and setting environment variables both need UseShellExecute to be
        ' False.
        start.UseShellExecute = False
        start.RedirectStandardOutput = True
        ' The child inherits this process's environment plus the variable naming the test.
        start.EnvironmentVariables(ChildVariable) = test
        Dim child As Process = Process.Start(start)
        ' Reading all output before waiting keeps the child from blocking on a full pipe, which
        ' would otherwise stall WaitForExit.
        Dim output As String = child.StandardOutput.ReadToEnd()
        ' The child gets 120000 ms, two minutes, to end before the test fails.
        Assert.True(child.WaitForExit(120000))
        exitCode = child.ExitCode
        Return output
    End Function

    ''' <summary>In the child runner: marks the step reached, and the dialogs seen when the process ends.</summary>
    Friend Sub Mark(ByVal stepName As String)
        ' Each line reads "EDITION-STEP <step> dialogs <n>". The parent finds a step by this fixed
        ' prefix and can parse n after it.
        Console.WriteLine("EDITION-STEP " & stepName & " dialogs " & TestApp.Dialogs.Count.ToString)
    End Sub

End Module

''' <summary>Each edition's path behind the key check, through its dialog and forms to the main window.</summary>
Public Class EditionTests

    <Fact>
    Public Sub BasicKeyAsksForItsFunctionOnceAndKeepsItInFncIni()
        ' Edition 0 is run through its function dialog on the first load and through the stored
        ' choice on the next load.
        TestApp.Ui(Sub()
                       Dim root As String = TestApp.NewAppRoot(TestApp.NoCameraSettings())
                       Dim fnc As String = Path.Combine(root, "fnc.ini")
                       Try
                           Dim main As FrmMain = StartBehindKey(root, 0)
                           ' The answer is queued before LoadEditionFunctions, which waits inside
                           ' the dialog's modal loop.
                           WhenShown(Of dlgEIFunc)(Sub(d)
                                                        ' OK must start disabled, so the dialog cannot be
                                                        ' confirmed before a function is picked.
                                                        Assert.False(d.OK_Button.Enabled)
                                                        d.cboFunction.SelectedIndex = 1
                                                        d.OK_Button.PerformClick()
                                                    End Sub)
                           main.LoadEditionFunctions()
                           ' The entry at index 1 is stored as "2", one more than the index.
                           Assert.Equal("2", File.ReadAllText(fnc))
                           ' The stored choice narrows licensefunc from the key's mask to
                           ' LicenseFlag2.
                           Assert.Equal(main.LicenseFlag2, main.licensefunc)
                           main.LimitResolutions()
                           main.RemoveUnlicensedTabs()
                           ' Under this function, only the dimension/angle page remains, only four
                           ' camera resolutions are offered, and blob judging is disabled.
                           Assert.Equal({"tabpageDimAngle"}, TabNames(main.tabMeasMode))
                           Assert.Equal(4, Settings.cboCamResol.Items.Count)
                           Assert.False(main.tabpJudgBlob.Enabled)

                           ' The next start: the key check sets the full mask again, fnc.ini gives it, no dialog.
                           main.licensefunc = 23
                           ' If this answer ran, it would store index 0 and change the function.
                           ' It is queued only to prove that no dialog comes.
                           Dim asking As Timer = WhenShown(Of dlgEIFunc)(Sub(d)
                                                                              d.cboFunction.SelectedIndex = 0
                                                                              d.OK_Button.PerformClick()
                                                                          End Sub)
                           main.LoadEditionFunctions()
                           ' The timer is still enabled, so dlgEIFunc never appeared during the
                           ' second load.
                           Assert.True(asking.Enabled)
                           ' Disposing the unused timer keeps it from answering a dialog in a
                           ' later test.
                           asking.Dispose()
                           ' The mask read back from fnc.ini replaces the full mask of 23.
                           Assert.Equal(main.LicenseFlag2, main.licensefunc)
                       Finally
                           TestApp.CloseProgram()
                       End Try
                   End Sub)
    End Sub

    <Fact>
    Public Sub Ei310AsksForOcrBcrAndKeepsItsTabs()
        ' Edition 2 stores its choice in fnc310.ini as the item's text, unlike the index-based
        ' number that edition 0 keeps in fnc.ini.
        TestApp.Ui(Sub()
                       Dim root As String = TestApp.NewAppRoot(TestApp.NoCameraSettings())
                       Dim fnc As String = Path.Combine(root, "fnc310.ini")
                       ' The file exists but holds no choice, and the dialog is still expected to
                       ' appear.
                       File.WriteAllText(fnc, "")
                       Try
                           Dim main As FrmMain = StartBehindKey(root, 2)
                           WhenShown(Of Ei310FunctionDialog)(Sub(d)
                                                                  ' OCR/BCR is the only function this dialog offers.
                                                                  Assert.Equal({"OCR/BCR"}, d.cboFunction.Items.Cast(Of String).ToArray())
                                                                  d.cboFunction.SelectedIndex = 0
                                                                  d.OK_Button.PerformClick()
                                                              End Sub)
                           main.LoadEditionFunctions()
                           Assert.Equal("OCR/BCR", File.ReadAllText(fnc))
                           main.LimitResolutions()
                           main.RemoveUnlicensedTabs()
                           ' OCR/BCR keeps the barcode, OCR and gauge pages in that order. It
                           ' offers 26 resolutions and leaves blob judging enabled.
                           Assert.Equal({"tabpageBCR", "tabpageOCRPro", "tabpageGauges"}, TabNames(main.tabMeasMode))
                           Assert.Equal(26, Settings.cboCamResol.Items.Count)
                           Assert.True(main.tabpJudgBlob.Enabled)

                           ' With "OCR/BCR" now stored, the second load must not show the dialog,
                           ' and the file must stay as written.
                           Dim asking As Timer = WhenShown(Of Ei310FunctionDialog)(Sub(d) d.OK_Button.PerformClick())
                           main.LoadEditionFunctions()
                           Assert.True(asking.Enabled)
                           asking.Dispose()
                           Assert.Equal("OCR/BCR", File.ReadAllText(fnc))
                       Finally
                           TestApp.CloseProgram()
                       End Try
                   End Sub)
    End Sub

    <Fact>
    Public Sub RoboFSetsUpTheStageAndRunsThePointListOnF12()
        ' Edition 3 with ROBO-F chosen opens the robot form, builds a two-row point list in its
        ' row editor, and runs it with F12 against the stage.
        TestApp.Ui(Sub()
                       Dim root As String = TestApp.NewAppRoot(TestApp.NoCameraSettings())
                       Try
                           ' The stage settings as StageControlForm saves them: X, Y and Z in use.
                           Directory.CreateDirectory(Path.Combine(root, "SetupFiles", "Models"))
                           ' The Models folder is created first because FileStream does not create
                           ' missing folders.
                           Using fs As New FileStream(Path.Combine(root, "SetupFiles", "Models", "initSMan.xml"), FileMode.Create)
                               Dim axes As New InitSMan
                               axes.noaxes = 2
                               Dim ser As New XmlSerializer(GetType(InitSMan))
                               ser.Serialize(fs, axes)
                           End Using
                           ' An empty fnc710.ini holds no choice, so the edition 3 dialog is
                           ' expected.
                           File.WriteAllText(Path.Combine(root, "fnc710.ini"), "")
                           Dim main As FrmMain = StartBehindKey(root, 3)
                           WhenShown(Of Ei310FunctionDialog)(Sub(d)
                                                                  ' Edition 3 offers two robot and two SNiPER
                                                                  ' functions through the same dialog type as edition
                                                                  ' 2.
                                                                  Assert.Equal({"EI ROBO - F", "EI ROBO - O", "EI SNIPER", "EI SNIPER2"}, d.cboFunction.Items.Cast(Of String).ToArray())
                                                                  d.cboFunction.SelectedItem = "EI ROBO - F"
                                                                  d.OK_Button.PerformClick()
                                                              End Sub)
                           main.LoadEditionFunctions()
                           ' As with fnc310.ini, the choice is stored as the item's text.
                           Assert.Equal("EI ROBO - F", File.ReadAllText(Path.Combine(root, "fnc710.ini")))
                           Dim robo As FrmRobo = EasyInspector.My.MyProject.Forms.FrmRobo
                           Assert.True(robo.Visible)
                           ' ROBO-F sets tgt_robo to 0, while the ROBO-O test expects 1.
                           Assert.Equal(0, robo.tgt_robo)
                           ' Under ROBO-F, the option for adding the axis address to file names is
                           ' shown in Settings.
                           Assert.True(ShownInSettings(main, Function(d) d.chkIncludeAxisAddressToFilename))

                           ' A point list of two rows, each made in the row editor, run with F12.
                           For Each row As String() In {New String() {"Move Axes", "300", "200", "100"}, New String() {"Test", "600", "200", "100"}}
                               ' values is a per-row local read by the lambda, which runs inside
                               ' this row's btnNew click.
                               Dim values As String() = row
                               ' The command is chosen before New so the row editor opens for it.
                               ' For both commands the editor shows only the axis group.
                               robo.cboCommand.SelectedItem = values(0)
                               WhenShown(Of frmStgPtsCmd)(Sub(d)
                                                               Assert.True(d.grbAxes.Visible)
                                                               ' Or is applied to the two Booleans, so the assert
                                                               ' fails if either group is visible.
                                                               Assert.False(d.grbOrg.Visible Or d.OutputBitsGroup.Visible)
                                                               d.txtAddrX.Text = values(1)
                                                               d.txtAddrY.Text = values(2)
                                                               d.txtAddrZ.Text = values(3)
                                                               d.btnOK.PerformClick()
                                                           End Sub)
                               robo.btnNew.PerformClick()
                           Next
                           Assert.Equal(2, robo.dgvPos.Rows.Count)
                           ' The result count is taken before running, so only the rows added by
                           ' F12 are counted.
                           Dim results As Integer = main.Dgv_Result.Rows.Count
                           PressKey(main, Keys.F12)
                           Dim stage As StageControlForm = EasyInspector.My.MyProject.Forms.StageControlForm
                           ' The stage ends at the last row's address (600, 200, 100), so both
                           ' rows ran, in list order.
                           Assert.Equal(600, stage.ReadAxisPosition(stage.XAxisIndex))
                           Assert.Equal(200, stage.ReadAxisPosition(stage.YAxisIndex))
                           Assert.Equal(100, stage.ReadAxisPosition(stage.ZAxisIndex))
                           ' The two point rows add a single result row.
                           Assert.Equal(results + 1, main.Dgv_Result.Rows.Count)
                       Finally
                           TestApp.CloseProgram()
                       End Try
                   End Sub)
    End Sub

    <Fact>
    Public Sub RoboOSetsUpTheSerialStageForThePointList()
        TestApp.Ui(Sub()
                       Dim root As String = TestApp.NewAppRoot(TestApp.NoCameraSettings())
                       ' The choice is stored before the start and no answer is queued, so an
                       ' unexpected dialog would block this test.
                       File.WriteAllText(Path.Combine(root, "fnc710.ini"), "EI ROBO - O")
                       Try
                           Dim main As FrmMain = StartBehindKey(root, 3)
                           main.LoadEditionFunctions()
                           Dim robo As FrmRobo = EasyInspector.My.MyProject.Forms.FrmRobo
                           Assert.True(robo.Visible)
                           Assert.Equal(1, robo.tgt_robo)
                           ' ROBO-O gives tgt_robo 1 and a command list of eight entries.
                           Assert.Equal(8, robo.cboCommand.Items.Count)
                       Finally
                           TestApp.CloseProgram()
                       End Try
                   End Sub)
    End Sub

    <Fact>
    Public Sub SniperEditionsSetTheirTriggeredCameraAndIoBoard()
        TestApp.Ui(Sub()
                       Dim root As String = TestApp.NewAppRoot(TestApp.NoCameraSettings())
                       ' SNIPER and SNIPER2 each write their camera choice to cam.ini and keep the
                       ' SNiPER settings page.
                       Dim fnc As String = Path.Combine(root, "fnc710.ini")
                       Dim cam As String = Path.Combine(root, "cam.ini")
                       File.WriteAllText(fnc, "EI SNIPER")
                       Try
                           Dim main As FrmMain = StartBehindKey(root, 3)
                           ' The no-key start removed the SNiPER settings page; the key's start would not have.
                           Settings.tabSettings.TabPages.Add(Settings.tpSNiPER)
                           main.LoadEditionFunctions()
                           ' The stored function, not a dialog, decides the camera. "EI SNIPER"
                           ' writes TXG_TRIG here and "EI SNIPER2" later writes BASLER_HW.
                           Assert.Equal("TXG_TRIG", File.ReadAllText(cam))
                           Assert.Contains("tpSNiPER", TabNames(Settings.tabSettings))

                           ' The I/O board answers input 3 (rising) by switching every output off.
                           EasyInspector.My.MyProject.Forms.frmDIO_C.SetOutputBit(2, 1)
                           Assert.NotEqual(0, DioDriver.OutputBits)
                           ' 8 is binary 1000, so bit 3 is set, the input the comment above names.
                           ' Raising it from 0 makes the rising edge.
                           DioDriver.InputBits = 8
                           ' Pumping for 300 ms lets the program's handlers see the input while it
                           ' is high before it is lowered again.
                           TestApp.Pump(300)
                           DioDriver.InputBits = 0
                           Assert.Equal(0, DioDriver.OutputBits)

                           ' Rewriting the file and loading again switches the edition with no
                           ' dialog.
                           File.WriteAllText(fnc, "EI SNIPER2")
                           main.LoadEditionFunctions()
                           Assert.Equal("BASLER_HW", File.ReadAllText(cam))
                           Assert.Contains("tpSNiPER", TabNames(Settings.tabSettings))
                       Finally
                           TestApp.CloseProgram()
                       End Try
                   End Sub)
    End Sub

    <Fact>
    Public Sub Ms11OpensItsLedPortAndShowsTheLedControls()
        TestApp.Ui(Sub()
                       Dim root As String = TestApp.NewAppRoot(TestApp.NoCameraSettings())
                       Try
                           ' Edition 3 here is an AlignmentState, so the test takes the full start
                           ' through Program.Start rather than the key path.
                           Dim main As FrmMain = StartEdition(root, 3)
                           Dim led As LedControlForm = EasyInspector.My.MyProject.Forms.LedControlForm
                           ' The LED serial port name is "COM" followed by the number typed in
                           ' Settings.
                           Assert.Equal("COM" & Settings.txtLED_ComPort.Text, led.SPLED.PortName)
                           main.Btn_SettingOpen.PerformClick()
                           Assert.True(main.nudLED1.Visible)
                           Assert.True(main.chkLED2.Visible)
                           Assert.Contains("MS-11 ", main.Text)
                           ' No camera is opened: the picture files are inspected at the size of the resolution setting.
                           Assert.True(main.Btn_Snap.Enabled)
                           ' The no-camera root still yields a 640 by 480 inspection image.
                           Assert.Equal(New Drawing.Size(640, 480), InspectionEngine.ImageSize)
                           ' MS-11 shows the LED port setting and hides the camera resolution
                           ' list.
                           Assert.True(ShownInSettings(main, Function(d) d.txtLED_ComPort))
                           Assert.False(ShownInSettings(main, Function(d) d.cboCamResol))
                       Finally
                           TestApp.CloseProgram()
                       End Try
                   End Sub)
    End Sub

    <Fact>
    Public Sub BeamProfilerKeepsTheProfileTabsOnly()
        TestApp.Ui(Sub()
                       Dim root As String = TestApp.NewAppRoot(TestApp.NoCameraSettings())
                       Try
                           ' AlignmentState 6 keeps the profile, OCR and gauge pages in that
                           ' order, drops the Keisuu page from the profile items, and sets the
                           ' width box to 744.
                           Dim main As FrmMain = StartEdition(root, 6)
                           Assert.Equal({"tabpageProfile", "tabpageOCRPro", "tabpageGauges"}, TabNames(main.tabMeasMode))
                           Assert.DoesNotContain("pr_tabpage_Keisuu", TabNames(main.pr_tabProfItemSelect))
                           Assert.Contains("Beam profiler", main.Text)
                           Assert.Equal("744", Settings.txtResolW.Text)
                       Finally
                           TestApp.CloseProgram()
                       End Try
                   End Sub)
    End Sub

End Class

''' <summary>The rules the edition paths rest on.</summary>
Public Class EditionRuleTests

    <Fact>
    Public Sub FunctionMaskChoosesTheInspectionTabs()
        TestApp.Ui(Sub()
                       Dim root As String = TestApp.NewAppRoot(TestApp.NoCameraSettings())
                       Try
                           ' Each case below resets licensefunc to the full mask of 23 and loads
                           ' again, so only the edition and the stored function decide the tabs.
                           Dim main As FrmMain = StartBehindKey(root, 0)
                           ' The full page list is taken once, before any removal, so each case
                           ' can restore it.
                           Dim pages As TabPage() = main.tabMeasMode.TabPages.Cast(Of TabPage).ToArray()
                           Dim check As Action(Of Integer, String, String, String()) =
                               Sub(edition, file, text, kept)
                                   For i As Integer = 0 To pages.Length - 1
                                       ' RemoveUnlicensedTabs takes pages out of the control.
                                       ' Reinserting each missing page at its first index, in
                                       ' ascending order, rebuilds the list before every case.
                                       If Not main.tabMeasMode.TabPages.Contains(pages(i)) Then main.tabMeasMode.TabPages.Insert(i, pages(i))
                                   Next
                                   ' Only edition 0 reads a stored function. The later cases pass
                                   ' Nothing and write no file.
                                   If file IsNot Nothing Then System.IO.File.WriteAllText(Path.Combine(root, file), text)
                                   main.WarningCount = edition
                                   main.licensefunc = 23
                                   main.LoadEditionFunctions()
                                   main.RemoveUnlicensedTabs()
                                   Assert.Equal(kept, TabNames(main.tabMeasMode))
                               End Sub
                           ' With fnc.ini set to "1", edition 0 keeps only color compare. The
                           ' basic key test shows that "2" keeps dimension/angle instead.
                           check(0, "fnc.ini", "1", {"tabpageColorCompare"})
                           check(1, Nothing, Nothing, {"tabpageColorCompare", "tabpageDimAngle"})
                           check(2, Nothing, Nothing, {"tabpageColorCompare", "tabpageDimAngle", "tabpageProfile", "tabpageKizuButsu"})
                           ' Edition 3 keeps every page.
                           check(3, Nothing, Nothing, pages.Select(Function(p) p.Name).ToArray())
                       Finally
                           TestApp.CloseProgram()
                       End Try
                   End Sub)
    End Sub

    <Fact>
    Public Sub ResolutionIsCappedByEdition()
        TestApp.Ui(Sub()
                       Dim root As String = TestApp.NewAppRoot(TestApp.NoCameraSettings())
                       Try
                           Dim main As FrmMain = StartBehindKey(root, 0)
                           Dim limit As Action(Of Integer, String, String, Integer) =
                               Sub(edition, w, h, index)
                                   ' Each case sets the size and list index as stored settings,
                                   ' then loads the edition and applies its cap.
                                   InspectionEngine.CommonParams.txtresolw = w
                                   InspectionEngine.CommonParams.txtresolh = h
                                   InspectionEngine.CommonParams.camresolution_idx = index
                                   main.WarningCount = edition
                                   main.LoadEditionFunctions()
                                   main.LimitResolutions()
                               End Sub
                           File.WriteAllText(Path.Combine(root, "fnc.ini"), "1")
                           ' The dialog count is taken before the first case, so exactly one
                           ' dialog from that case's clamping is expected.
                           Dim shown As Integer = TestApp.Dialogs.Count
                           limit(0, "1280", "1024", 12)
                           Assert.Equal(4, Settings.cboCamResol.Items.Count)
                           ' Edition 0 with function 1 offers four resolutions, so index 12 falls
                           ' to the last one, 3, and 1280 by 1024 falls to 640 by 480.
                           Assert.Equal(3, InspectionEngine.CommonParams.camresolution_idx)
                           Assert.Equal({"640", "480"}, {InspectionEngine.CommonParams.txtresolw, InspectionEngine.CommonParams.txtresolh})
                           Assert.Equal("640", Settings.txtResolW.Text)
                           Assert.Equal(shown + 1, TestApp.Dialogs.Count)

                           ' Index 2 already lies within the four entries, so the 800 by 600 size
                           ' is left unchanged.
                           limit(0, "800", "600", 2)
                           Assert.Equal({"800", "600"}, {InspectionEngine.CommonParams.txtresolw, InspectionEngine.CommonParams.txtresolh})

                           limit(1, "1600", "1200", 20)
                           Assert.Equal(10, Settings.cboCamResol.Items.Count)
                           ' Edition 1 offers ten resolutions, so index 20 falls to 9, and 1600 by
                           ' 1200 falls to 1280 by 1024.
                           Assert.Equal(9, InspectionEngine.CommonParams.camresolution_idx)
                           Assert.Equal({"1280", "1024"}, {InspectionEngine.CommonParams.txtresolw, InspectionEngine.CommonParams.txtresolh})
                       Finally
                           TestApp.CloseProgram()
                       End Try
                   End Sub)
    End Sub

    <Fact>
    Public Sub WrongFnc310StringEndsTheProgram()
        ' Only the child runner has the variable set to this test's name. The parent skips this
        ' branch and starts the child.
        If Environment.GetEnvironmentVariable(ChildVariable) = "EditionRuleTests.WrongFnc310StringEndsTheProgram" Then
            TestApp.Ui(Sub()
                           Dim root As String = TestApp.NewAppRoot(TestApp.NoCameraSettings())
                           ' "OCR" is not the "OCR/BCR" text that the edition 2 dialog offers.
                           File.WriteAllText(Path.Combine(root, "fnc310.ini"), "OCR")
                           Dim main As FrmMain = StartBehindKey(root, 2)
                           main.LoadEditionFunctions()
                           main.LimitResolutions()
                           Mark("tabs")
                           ' The handler is added after the "tabs" mark, so "ended" can only be
                           ' printed by the exit that comes during RemoveUnlicensedTabs.
                           AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() Mark("ended")
                           main.RemoveUnlicensedTabs()
                           Mark("went on")
                       End Sub)
            ' The child returns here, so it never starts a child of its own.
            Return
        End If
        Dim exitCode As Integer
        Dim output As String = RunInChild("EditionRuleTests.WrongFnc310StringEndsTheProgram", exitCode)
        Dim reached As Integer = output.IndexOf("EDITION-STEP tabs dialogs ")
        Assert.True(reached >= 0, output)
        ' The prefix "EDITION-STEP tabs dialogs " is 26 characters long, so the substring starts
        ' at the dialog count, and splitting at the line break keeps just the number.
        Dim before As Integer = CInt(output.Substring(reached + 26).Split({vbLf, vbCr}, StringSplitOptions.None)(0))
        ' One dialog more than at the "tabs" mark means exactly one dialog was shown before the
        ' process ended.
        Assert.Contains("EDITION-STEP ended dialogs " & (before + 1).ToString, output)
        Assert.DoesNotContain("EDITION-STEP went on", output)
        ' The ended child exits with code 0.
        Assert.Equal(0, exitCode)
    End Sub

    <Fact>
    Public Sub NoKeyEndsTheEditionsThatNeedOne()
        If Environment.GetEnvironmentVariable(ChildVariable) = "EditionRuleTests.NoKeyEndsTheEditionsThatNeedOne" Then
            TestApp.Ui(Sub()
                           ' The handler is added before the start because the process is expected
                           ' to end inside StartEdition.
                           AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() Mark("ended")
                           Mark("start")
                           ' AlignmentState 4 goes through the full start, where the key check
                           ' finds no key.
                           StartEdition(TestApp.NewAppRoot(TestApp.NoCameraSettings()), 4)
                           Mark("went on")
                       End Sub)
            Return
        End If
        Dim exitCode As Integer
        Dim output As String = RunInChild("EditionRuleTests.NoKeyEndsTheEditionsThatNeedOne", exitCode)
        Assert.Contains("EDITION-STEP start", output)
        ' The child ends after one dialog and never reaches the step after the start.
        Assert.Contains("EDITION-STEP ended dialogs 1", output)
        Assert.DoesNotContain("EDITION-STEP went on", output)
        Assert.Equal(0, exitCode)
    End Sub

End Class
