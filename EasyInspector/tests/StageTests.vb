Imports System.Diagnostics
Imports System.IO
Imports System.Windows.Forms
Imports EasyInspector
Imports Xunit

''' <summary>
''' The stages of the EI ROBO editions and their point list: the pulse-motion board (stubs/Devices
''' cp430) under StageControlForm, the serial stage controller (stubs/StageController on a socat
''' pseudo-terminal pair) under StageManagerForm, and the rows of frmStgPtsCmd run from FrmMain's F12.
''' The editions come from the licence key, which never answers here, so each test takes the steps
''' that FrmMain_Load takes for its edition.
''' </summary>
Public Class StageTests

    <Fact>
    Public Sub PulseStageStepsHomesKeepsItsSettingsAndRunsThePointListFromF12()
        ' Builds the EI ROBO F setup by hand: the point list grid, the pulse axes and the bit
        ' labels, then opens the stage through FrmRobo's Stage button, as the edition's load
        ' would.
        TestApp.Ui(Sub()
                       Dim root As String = TestApp.NewAppRoot(TestApp.NoCameraSettings())
                       ' X and Y in use, 20000 pulses per second.
                       File.WriteAllText(Path.Combine(root, "SetupFiles", "Models", "initSMan.xml"), File.ReadAllText(Path.Combine(root, "SetupFiles", "Models", "initSMan.xml")).Replace("<HighSpeedX>1000<", "<HighSpeedX>20000<").Replace("<spdhy>1000<", "<spdhy>20000<").Replace("<noaxes>0<", "<noaxes>1<"))
                       Dim main As FrmMain = TestApp.StartProgram(root)
                       ' f is the My.Forms default-instance collection, so each property read
                       ' returns the shared form, or a new one once the previous has been
                       ' disposed.
                       Dim f = EasyInspector.My.MyProject.Forms
                       Dim stage As StageControlForm = f.StageControlForm
                       ' EI ROBO - F: the point list, the axes; the list's Stage button shows them.
                       f.FrmRobo.SetUpGrid()
                       stage.InitializeAxes()
                       f.frmStgPtsCmd.InitializeBitLabels()
                       ' tgt_robo chooses which stage form the Stage button opens: 0 opens
                       ' StageControlForm, as the Visible check shows, and the serial test sets 1
                       ' for StageManagerForm.
                       f.FrmRobo.tgt_robo = 0
                       f.FrmRobo.Show(main)
                       f.FrmRobo.btnStage.PerformClick()
                       Assert.True(stage.Visible)
                       ' Finally closes the stage form even when an assertion fails, so the checks
                       ' after it and later tests never meet this instance still open.
                       Try
                           Assert.Equal("0", stage.lblAddressX.Text)

                           ' Step: CW by the step width, CCW back; Rev turns CW negative.
                           stage.txtStepX.Text = "4000"
                           ' From address 0 a CW step of 4000 lands on 4000, and the address label
                           ' shows the same value read from the board.
                           stage.XCwButton.PerformClick()
                           Assert.Equal(4000, stage.ReadAxisPosition(stage.XAxisIndex))
                           Assert.Equal("4000", stage.lblAddressX.Text)
                           stage.chkReverseX.Checked = True
                           ' With Rev checked the same CW click moves -4000, so X goes from 4000
                           ' back to 0.
                           stage.XCwButton.PerformClick()
                           Assert.Equal(0, stage.ReadAxisPosition(stage.XAxisIndex))
                           stage.chkReverseX.Checked = False
                           stage.txtStepY.Text = "2000"
                           ' CCW moves negative by Y's own step width: 0 - 2000 = -2000.
                           stage.YCcwButton.PerformClick()
                           Assert.Equal(-2000, stage.ReadAxisPosition(stage.YAxisIndex))
                           ' Z is not in use: its buttons do nothing.
                           Dim z As Integer = stage.ReadAxisPosition(stage.ZAxisIndex)
                           ' The settings file was edited to noaxes 1, which the form takes as X
                           ' and Y only, so Z's position must not change.
                           stage.ZCwButton.PerformClick()
                           Assert.Equal(z, stage.ReadAxisPosition(stage.ZAxisIndex))

                           ' Speeds: 5000 pulses per second make a 1000-pulse step take 0.2 s.
                           stage.XMaxSpeedTextBox.Text = "5000"
                           ' btnParamSet sends the new maximum speed to the board; the step timed
                           ' below runs at that speed.
                           stage.btnParamSet.PerformClick()
                           stage.txtStepX.Text = "1000"
                           Dim started As DateTime = Now
                           stage.XCwButton.PerformClick()
                           ' 1000 pulses at 5000 per second take 200 ms, while the file's 20000
                           ' per second would take 50 ms. The 150 ms lower bound tells the two
                           ' apart, and the upper bound leaves room for ramping and the message
                           ' loop.
                           Assert.InRange((Now - started).TotalMilliseconds, 150, 1500)

                           ' HOME (answered Yes) cycles the servo: the axis returns to 0.
                           stage.btnHomeY.PerformClick()
                           ' After homing, both the board position and the address label read 0,
                           ' and CheckAxesReady reports 0.
                           Assert.Equal(0, stage.ReadAxisPosition(stage.YAxisIndex))
                           Assert.Equal("0", stage.lblAddressY.Text)
                           Assert.Equal(0, stage.CheckAxesReady())

                           ' The point list: move, test at two points, end; F12 runs it.
                           Dim rows As String = "MOV" & vbTab & vbTab & "3000" & vbTab & "1000" & vbTab & vbTab & vbCrLf &
                                                "TES" & vbTab & vbTab & "100" & vbTab & "200" & vbTab & vbTab & vbCrLf &
                                                "TES" & vbTab & vbTab & "-100" & vbTab & "200" & vbTab & vbTab & vbCrLf &
                                                "END" & vbTab & vbTab & vbTab & vbTab & vbTab & vbCrLf &
                                                "TES" & vbTab & vbTab & "5" & vbTab & "5" & vbTab & vbTab
                           ' Pastes the rows into FrmRobo's position grid, which F12 in the main
                           ' window runs.
                           f.frmStgPtsCmd.PasteRows(f.FrmRobo.dgvPos, rows, -1, False)
                           ' Taken before F12 so that only the inspections this run adds are
                           ' counted.
                           Dim runs As Integer = main.Dgv_Result.Rows.Count
                           IoTests.NextResult(True)
                           main.Activate()
                           PressKey(main, Keys.F12)
                           ' Two TES rows ran before END, so two result rows are added. The last
                           ' position is the second TES point (-100, 200) and not (5, 5), which
                           ' shows the run stopped at END.
                           Assert.Equal(runs + 2, main.Dgv_Result.Rows.Count)
                           Assert.Equal(-100, stage.ReadAxisPosition(stage.XAxisIndex))
                           Assert.Equal(200, stage.ReadAxisPosition(stage.YAxisIndex))

                           ' The settings are written and read again by the next start of the axes.
                           stage.txtStepX.Text = "1234"
                           ' SaveSettings writes the step width box as XPulses in initSMan.xml,
                           ' the file the next InitializeAxes reads.
                           stage.SaveSettings()
                           Assert.Contains("<XPulses>1234</XPulses>", File.ReadAllText(Path.Combine(root, "SetupFiles", "Models", "initSMan.xml")))
                       Finally
                           ' Closing the modeless form disposes it, so the next read of
                           ' f.StageControlForm makes a new instance.
                           stage.Close()
                       End Try
                       Dim again As StageControlForm = f.StageControlForm
                       Assert.NotSame(stage, again)
                       ' The new instance needs InitializeAxes before the Stage button, just as
                       ' the first one did.
                       again.InitializeAxes()
                       f.FrmRobo.btnStage.PerformClick()
                       ' All three values come from the file: the step saved above, the speed set
                       ' through btnParamSet, and index 1 from the noaxes edit.
                       Assert.Equal("1234", again.txtStepX.Text)
                       Assert.Equal("5000", again.XMaxSpeedTextBox.Text)
                       Assert.Equal(1, again.cboNoAxes.SelectedIndex)
                       again.Close()
                       TestApp.CloseProgram()
                   End Sub)
    End Sub

    <Fact>
    Public Sub SerialStageControllerAnswersTheFormAndRunsThePointList()
        ' Without pseudo-terminal serial support the test returns at once and asserts nothing.
        If Not SerialTry.PtySerialLoaded("EasyInspector.Tests.StageTests.SerialStageControllerAnswersTheFormAndRunsThePointList") Then Return
        TestApp.Ui(Sub()
                       Dim root As String = TestApp.NewAppRoot(TestApp.NoCameraSettings())
                       Dim bin As String = Path.GetDirectoryName(GetType(StageTests).Assembly.Location)
                       ' socat makes a linked pseudo-terminal pair. The program gets stage_port
                       ' and the controller stub gets stage_ctrl.
                       Dim port As Process = SerialTry.StartSocat("pty,raw,echo=0,link=" & root & "/stage_port pty,raw,echo=0,link=" & root & "/stage_ctrl", root & "/stage_ctrl")
                       ' Runs the StageController stub under mono from the test assembly's folder,
                       ' on the controller end of the pair.
                       Dim controller As Process = Process.Start(New ProcessStartInfo("mono", """" & bin & "/StageController.exe"" " & root & "/stage_ctrl") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                       Dim settings As String = Path.Combine(root, "SetupFiles", "Models", "initSMan_O.xml")
                       ' Points the O edition's settings at the pseudo-terminal instead of COM1
                       ' and turns on X and Y.
                       File.WriteAllText(settings, File.ReadAllText(settings).Replace("<commportstr>COM1<", "<commportstr>" & root & "/stage_port<").Replace("<noaxes>0<", "<noaxes>1<"))
                       ' Finally halts both processes even when the program or an assertion fails.
                       Try
                           Dim main As FrmMain = TestApp.StartProgram(root)
                           Dim f = EasyInspector.My.MyProject.Forms
                           Dim stage As StageManagerForm = f.StageManagerForm
                           ' EI ROBO - O: the point list, then the controller: connect, read the
                           ' parameters and teach points, home the axes in use.
                           f.FrmRobo.SetUpGrid()
                           stage.InitializeForm()
                           f.frmStgPtsCmd.InitializeBitLabels()
                           f.FrmRobo.tgt_robo = 1
                           f.FrmRobo.Show(main)
                           f.FrmRobo.btnStage.PerformClick()
                           Assert.True(stage.Visible)
                           ' The port is open once the Stage button has run, and the speeds and
                           ' acceleration shown are the stub's answers to the queries made at
                           ' connection.
                           Assert.True(stage.ControllerPort.IsOpen)
                           Assert.Equal("5000", stage.txtMaxSpdX.Text)
                           Assert.Equal("100", stage.txtStartSpdX.Text)
                           Assert.Equal(0, stage.cboAccelX.SelectedIndex)
                           Assert.Equal("0", stage.lblAddressX.Text)

                           ' Parameters set: "VX20000,100", "RXA"; read back as the form shows them.
                           stage.txtMaxSpdX.Text = "20000"
                           stage.cboAccelX.SelectedIndex = 10
                           stage.btnParamSet.PerformClick()
                           ' The fields are cleared before Get, so 20000 and index 10 can only
                           ' come back from the controller.
                           stage.txtMaxSpdX.Text = ""
                           stage.cboAccelX.SelectedIndex = 0
                           stage.btnParamGet.PerformClick()
                           Assert.Equal("20000", stage.txtMaxSpdX.Text)
                           Assert.Equal(10, stage.cboAccelX.SelectedIndex)

                           ' Step on button press ("SX+1500"), jog on press and stop on release.
                           stage.rdoStepX.Checked = True
                           stage.txtStepX.Text = "1500"
                           ' A plain click would not do here: a jog runs only between press and
                           ' release, so Press keeps the button down for 300 ms.
                           Press(stage.btnCWX)
                           Assert.Equal(1500, stage.QueryAxisValue(stage.AxisXIndex))
                           Assert.Equal("1500", stage.lblAddressX.Text)
                           stage.rdoJogY.Checked = True
                           stage.chkReverseY.Checked = True
                           Press(stage.btnCWY)
                           ' How far a reversed jog goes depends on timing, so only the sign is
                           ' checked. The busy query then gives "0" after the release has stopped
                           ' the axis.
                           Assert.True(stage.QueryAxisValue(stage.AxisYIndex) < 0)
                           Assert.Equal("0", stage.GetAxisBusyStatus(stage.AxisYIndex, False))

                           ' Encoder count set and read back; home.
                           stage.txtEncX.Text = "777"
                           stage.btnEncSetX.PerformClick()
                           ' Cleared before Get so that 777 must be read back from the controller.
                           stage.txtEncX.Text = ""
                           stage.btnEncGetX.PerformClick()
                           Assert.Equal("777", stage.txtEncX.Text)
                           stage.btnHomeY.PerformClick()
                           Assert.Equal(0, stage.QueryAxisValue(stage.AxisYIndex))

                           ' Outputs 0 and 7 on ("O81"), read back; a "Digital output" row keeps
                           ' the bits it marks "-".
                           stage.lblO0.BackColor = Drawing.Color.OrangeRed
                           stage.lblO7.BackColor = Drawing.Color.OrangeRed
                           stage.btnOutputSet.PerformClick()
                           ' O0 is painted off before Get, so Get must repaint it from the
                           ' controller. O1 was never set and stays off.
                           stage.lblO0.BackColor = Drawing.Color.SlateBlue
                           stage.btnOutputGet.PerformClick()
                           Assert.Equal(Drawing.Color.OrangeRed, stage.lblO0.BackColor)
                           Assert.Equal(Drawing.Color.SlateBlue, stage.lblO1.BackColor)
                           ' The rightmost character is bit 0. Here it is '-', so bit 0 stays on.
                           ' The '1' second from the right turns bit 1 on, and the '0' eighth from
                           ' the right turns bit 7 off.
                           Assert.Equal(0, f.frmStgPtsCmd.ExecuteRowCommand("D/O" & vbTab & vbTab & vbTab & vbTab & vbTab & "--------0-----1-"))
                           stage.btnOutputGet.PerformClick()
                           Assert.Equal(Drawing.Color.SlateBlue, stage.lblO7.BackColor)
                           Assert.Equal(Drawing.Color.OrangeRed, stage.lblO1.BackColor)
                           Assert.Equal(Drawing.Color.OrangeRed, stage.lblO0.BackColor)

                           ' Teach points written ("T0X+250", blanks as -2147483648) and read back.
                           stage.dgvTeach.Item(0, 0).Value = "250"
                           ' A blank cell is sent as the minimum Integer and comes back blank.
                           stage.dgvTeach.Item(1, 0).Value = ""
                           stage.btnDgvSet.PerformClick()
                           ' "x" overwrites the cell so that 250 must come back from the
                           ' controller.
                           stage.dgvTeach.Item(0, 0).Value = "x"
                           stage.btnDgvGet.PerformClick()
                           Assert.Equal("250", stage.dgvTeach.Item(0, 0).Value)
                           Assert.Equal("", stage.dgvTeach.Item(1, 0).Value)

                           ' The point list: absolute moves ("AX+3000"), waits, an inspection per
                           ' Test row, until END.
                           Dim runs As Integer = main.Dgv_Result.Rows.Count
                           IoTests.NextResult(True)
                           ' MOV moves absolutely: X to 3000 and Y to -400, from wherever homing
                           ' left them.
                           Assert.Equal(0, f.frmStgPtsCmd.ExecuteRowCommand("MOV" & vbTab & vbTab & "3000" & vbTab & "-400" & vbTab & vbTab))
                           Assert.Equal(3000, stage.QueryAxisValue(stage.AxisXIndex))
                           Assert.Equal(-400, stage.QueryAxisValue(stage.AxisYIndex))
                           ' A TES row gives X only. It moves X to 1000 and adds exactly one
                           ' result row.
                           Assert.Equal(0, f.frmStgPtsCmd.ExecuteRowCommand("TES" & vbTab & vbTab & "1000" & vbTab & vbTab & vbTab))
                           Assert.Equal(1000, stage.QueryAxisValue(stage.AxisXIndex))
                           Assert.Equal(runs + 1, main.Dgv_Result.Rows.Count)
                           ' Set X takes the position from this controller, as Set all does.
                           f.frmStgPtsCmd.Show()
                           f.frmStgPtsCmd.txtAddrX.Text = ""
                           f.frmStgPtsCmd.btnSetX.PerformClick()
                           ' Set X fills the box with the controller's X, which is 1000 after the
                           ' TES move.
                           Assert.Equal("1000", f.frmStgPtsCmd.txtAddrX.Text)
                           f.frmStgPtsCmd.Hide()
                           ' ORG with "XY" homes both axes, which brings X back to 0.
                           Assert.Equal(0, f.frmStgPtsCmd.ExecuteRowCommand("ORG" & vbTab & vbTab & vbTab & vbTab & vbTab & "XY"))
                           Assert.Equal(0, stage.QueryAxisValue(stage.AxisXIndex))

                           ' A controller that answers the acceleration query with an error text:
                           ' Get shows the reply in one message and stops there.
                           SerialTry.Halt(controller)
                           Dim shown As Integer = TestApp.Dialogs.Count
                           Using fake As New IO.Ports.SerialPort(root & "/stage_ctrl", 19200) With {.NewLine = vbCrLf}
                               fake.Open()
                               Dim answers As New Threading.Thread(Sub()
                                                                       Try
                                                                           Do
                                                                               ' Lines starting with "V" get a valid speed reply,
                                                                               ' "5000,100". Every other query gets "NG". The loop
                                                                               ' ends when End Using closes the port and ReadLine
                                                                               ' throws.
                                                                               fake.WriteLine(If(fake.ReadLine().StartsWith("V"), "5000,100", "NG"))
                                                                           Loop
                                                                       Catch
                                                                       End Try
                                                                   End Sub)
                               answers.Start()
                               ' Get fills in the speed first, then meets "NG" on the acceleration
                               ' query, shows one message and reads nothing more.
                               stage.btnParamGet.PerformClick()
                           End Using
                           Assert.Equal("5000", stage.txtMaxSpdX.Text)
                           ' Exactly one new dialog is recorded for the error reply.
                           Assert.Equal(shown + 1, TestApp.Dialogs.Count)

                           ' Close keeps the form's settings; the program writes them on closing.
                           stage.txtStepX.Text = "2500"
                           ' The Close button only hides the form. The values stay in its controls
                           ' until SaveSettings writes them.
                           stage.btnClose.PerformClick()
                           Assert.False(stage.Visible)
                           Assert.Equal(0, stage.SaveSettings())
                           ' Both the step width and the Step mode chosen earlier on X are saved
                           ' to initSMan_O.xml.
                           Assert.Contains("<stepx>2500</stepx>", File.ReadAllText(settings))
                           Assert.Contains("<rdoStepX>true</rdoStepX>", File.ReadAllText(settings))
                           stage.Close()
                           ' Closing the form for good releases the serial port.
                           Assert.False(stage.ControllerPort.IsOpen)
                           TestApp.CloseProgram()
                       Finally
                           ' Halted here as well, so a failure anywhere leaves neither socat nor
                           ' the stub running.
                           SerialTry.Halt(controller)
                           SerialTry.Halt(port)
                       End Try
                   End Sub)
    End Sub

    <Fact>
    Public Sub PointListRowsKeepTheirCommandsThroughTheEditor()
        TestApp.Ui(Sub()
                       Dim editor As frmStgPtsCmd = EasyInspector.My.MyProject.Forms.frmStgPtsCmd
                       ' The bit labels are set up before Show, in the same order the stage tests
                       ' use.
                       editor.InitializeBitLabels()
                       editor.Show()
                       For Each row As String In New String() {
                               "MOV" & vbTab & vbTab & "1" & vbTab & "-2" & vbTab & "3" & vbTab,
                               "TES" & vbTab & vbTab & "10" & vbTab & "20" & vbTab & "30" & vbTab,
                               "WAI" & vbTab & vbTab & vbTab & vbTab & vbTab & "500",
                               "MES" & vbTab & vbTab & vbTab & vbTab & vbTab & "Put the next part",
                               "D/O" & vbTab & vbTab & vbTab & vbTab & vbTab & "10-------------0",
                               "ORG" & vbTab & vbTab & vbTab & vbTab & vbTab & "XZ"}
                           editor.LoadRowIntoForm(row)
                           ' Each row must come back from the form character for character,
                           ' trailing tabs included, so saved point lists keep their layout.
                           Assert.Equal(row, editor.BuildRowString())
                       Next
                       ' The editor shows the settings of its command.
                       Assert.True(editor.grbOrg.Visible)
                       Assert.False(editor.grbAxes.Visible)
                       editor.LoadRowIntoForm("TES" & vbTab & vbTab & "1" & vbTab & "2" & vbTab & "3" & vbTab)
                       Assert.True(editor.grbAxes.Visible)
                       Assert.False(editor.OutputBitsGroup.Visible)
                       editor.LoadRowIntoForm("D/O" & vbTab & vbTab & vbTab & vbTab & vbTab & "0000000000000000")
                       Assert.True(editor.OutputBitsGroup.Visible)
                       Assert.False(editor.grbOrg.Visible)

                       ' A Wait row waits its milliseconds; END stops nothing by itself.
                       Dim started As DateTime = Now
                       Assert.Equal(0, editor.ExecuteRowCommand("WAI" & vbTab & vbTab & vbTab & vbTab & vbTab & "300"))
                       ' The 290 ms lower bound leaves a little slack for timer granularity below
                       ' the 300 ms wait.
                       Assert.InRange((Now - started).TotalMilliseconds, 290, 2000)
                       Assert.Equal(0, editor.ExecuteRowCommand("END" & vbTab & vbTab & vbTab & vbTab & vbTab))
                       ' An empty row is the one input here that returns -1.
                       Assert.Equal(-1, editor.ExecuteRowCommand(""))
                       ' Disposed so that the next use of My.Forms gets a fresh editor.
                       editor.Dispose()
                   End Sub)
    End Sub

    ''' <summary>
    ''' A press of the left mouse button on a button, released 300 ms later while the press is
    ''' still being handled (as the message loop delivers it).
    ''' </summary>
    Private Shared Sub Press(ByVal button As Button)
        ' Left button, one click, at (5, 5) inside the button.
        Dim args As New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)
        ' OnMouseDown and OnMouseUp are protected members of Control, so they are reached through
        ' reflection to raise the button's own handlers.
        Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
        Dim release As New Timer With {.Interval = 300}
        AddHandler release.Tick, Sub()
                                     release.Stop()
                                     GetType(Control).GetMethod("OnMouseUp", flags).Invoke(button, New Object() {args})
                                 End Sub
        release.Start()
        ' The timer is started before the press, so its tick can deliver the release while the
        ' press handler is still pumping messages.
        GetType(Control).GetMethod("OnMouseDown", flags).Invoke(button, New Object() {args})
        ' Pumping 400 ms, longer than the 300 ms interval, makes sure the release arrives even
        ' when the press handler returns at once.
        TestApp.Pump(400)
        release.Dispose()
    End Sub

End Class
