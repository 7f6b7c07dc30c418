Imports System.IO

Partial Public Class FrmMain
    Inherits Form

    'コマンドパース
    Private Function ExecuteCommand(ByVal strItem As String) As String
        ' The reply starts as "-1". A branch that never assigns a value keeps it, and the dispatch
        ' after the Try still sends it. Examples are an unknown command, "Z,5", "T10,3" or "R,7".
        ExecuteCommand = "-1"
        Try
            ' The request is split on every comma with no limit, so "T0,ID=A1,C:\img.bmp" gives
            ' three items and UBound(aryItem) is 2. Items after the first are trimmed where they
            ' are used, so spaces around commas are ignored. A comma inside a path splits that
            ' path into two items.
            Dim aryItem() As String = Split(strItem, ",", -1, CompareMethod.Text)
            ' Only the command name is trimmed and upper-cased, so "t0" and " T0 " both reach Case
            ' "T0". Arguments keep their case unless a branch applies UCase itself.
            Dim strCmd As String = UCase(Trim(aryItem(0)))
            Select Case strCmd
                Case "T0"
                    ' When the keep-NG option is on and the NG reset button is showing, T0 is
                    ' refused with "-1" and a status message. Exit Select skips the rest of the
                    ' case but still reaches the reply dispatch at the end. T1 and T2 have the
                    ' same guard; T10, EDGEDETECT and INSPECTSINGLE do not.
                    If InspectionEngine.CommonParams.chkkeepngstat AndAlso btnNGReset.Visible Then 'NG状態保持モード＆RESETボタン表示中：コマンド抑制
                        SetLblStatus(Lang.LoadedSentences.VI271, Color.Red)
                        ExecuteCommand = "-1"
                        Exit Select
                    End If

                    ' This is the synchronous path. It is taken when the visual-check box is off
                    ' or the visual-check command option is off, and the repeat box is not
                    ' checked. Or and And do not short-circuit, so all three values are read.
                    ' Otherwise the Else path replies "0" at once and leaves the inspection to the
                    ' timer.
                    If (Not My.Forms.FrmSettings.chkVisualCheck.Checked _
                      Or Not InspectionEngine.CommonParams.chk_use_vccommand) _
                      And Not My.Forms.FrmSettings.chkKurikaeshi.Checked Then '新アプリ:外観チェック無効ならばT0は検査実施しない
                        Dim tmpkekkaint As Integer
                        ' Argument forms: "T0" runs RunInspection(0), and "T0,ID=xxx" fills the ID
                        ' box and then runs it. "T0,path" inspects that image file, and
                        ' "T0,ID=xxx,path" does both. The integer result becomes the reply.
                        If UBound(aryItem) = 0 Then
                            tmpkekkaint = RunInspection(0)
                        ElseIf UBound(aryItem) = 1 Then
                            ' Only the first three characters are compared, and case-sensitively,
                            ' so "id=5" is taken as a file path. An argument shorter than three
                            ' characters makes Substring throw, which the outer Catch turns into
                            ' "-1".
                            If Trim(aryItem(1)).Substring(0, 3) = "ID=" Then
                                ' Substring(3) drops the prefix, so "ID=A12" puts "A12" in the ID
                                ' box.
                                txtID.Text = Trim(aryItem(1)).Substring(3)
                                tmpkekkaint = RunInspection(0)
                            Else
                                tmpkekkaint = InspectImageFile(Trim(aryItem(1)), 0)
                                ' The file path is copied into the no-camera form's DUT box after
                                ' the inspection has run.
                                My.Forms.FrmNoCamMode.txtNCDUT.Text = Trim(aryItem(1))
                            End If
                        Else
                            ' With three or more items, the first three characters of the second
                            ' item are dropped without checking for "ID=". Items after the third
                            ' are ignored.
                            txtID.Text = Trim(aryItem(1)).Substring(3)
                            tmpkekkaint = InspectImageFile(Trim(aryItem(2)), 0)
                            My.Forms.FrmNoCamMode.txtNCDUT.Text = Trim(aryItem(2))
                        End If
                        ' The reply is the integer returned by RunInspection or InspectImageFile,
                        ' written as text.
                        ExecuteCommand = tmpkekkaint.ToString
                    Else
                        ' This is the deferred path. The arguments are stored here and the
                        ' exec-inspect timer's handler does the work. LastMessage holds the image
                        ' path for that handler, and each sub-branch sets it, either to the path
                        ' or to "".
                        If UBound(aryItem) = 0 Then '検査タイマー起動
                            LastMessage = ""
                        ElseIf UBound(aryItem) = 1 Then
                            If Trim(aryItem(1)).Substring(0, 3) = "ID=" Then
                                LastMessage = ""
                                txtID.Text = Trim(aryItem(1)).Substring(3)
                            Else
                                LastMessage = Trim(aryItem(1))
                                My.Forms.FrmNoCamMode.txtNCDUT.Text = Trim(aryItem(1))
                            End If
                        Else
                            txtID.Text = Trim(aryItem(1)).Substring(3)
                            LastMessage = Trim(aryItem(2))
                            My.Forms.FrmNoCamMode.txtNCDUT.Text = Trim(aryItem(2))
                        End If
                        ' "0" only means the command was accepted; no inspection result is in this
                        ' reply.
                        ExecuteCommand = "0" 'コマンド受付・実行するで
                        ' Bit 0 of CurrentState is set. Clients read it through S or STATUS?, for
                        ' example "1" when only this bit is set. This method sets the bit but
                        ' never clears it.
                        CurrentState = CurrentState Or 1US
                        ' Enabling the timer hands the work to its Tick handler, after this reply
                        ' has been sent.
                        tmrExecInspect.Enabled = True
                    End If
                Case "T1"
                    If InspectionEngine.CommonParams.chkkeepngstat AndAlso btnNGReset.Visible Then 'NG状態保持モード＆RESETボタン表示中：コマンド抑制
                        SetLblStatus(Lang.LoadedSentences.VI271, Color.Red)
                        ExecuteCommand = "-1"
                        Exit Select
                    End If

                    ' T1 always inspects synchronously, whatever the visual-check and repeat
                    ' settings are. "T1,x" always treats x as a file path, with no "ID=" test.
                    ' With three items, the first three characters of the second item become the
                    ' ID.
                    If UBound(aryItem) = 0 Then
                        RunInspection(0) '検査実施
                    ElseIf UBound(aryItem) = 1 Then
                        InspectImageFile(Trim(aryItem(1)), 0)
                        My.Forms.FrmNoCamMode.txtNCDUT.Text = Trim(aryItem(1))
                    Else
                        txtID.Text = Trim(aryItem(1)).Substring(3)
                        InspectImageFile(Trim(aryItem(2)), 0)
                        My.Forms.FrmNoCamMode.txtNCDUT.Text = Trim(aryItem(2))
                    End If
                    ' The reply is each item's passfail text joined by single spaces, with no
                    ' trailing space. If three items print as 1, 0 and 1, the reply is "1 0 1".
                    Dim str1 As String = ""
                    ' The bound comes from InspectionParamsList but the loop indexes
                    ' InspectionResults, so the results array needs at least as many entries;
                    ' otherwise the outer Catch replies "-1". An empty parameter list gives UBound
                    ' -1, so the loop does not run and the reply is "".
                    For i As Integer = 0 To UBound(InspectionEngine.InspectionParamsList)
                        str1 = str1 & InspectionEngine.InspectionResults(i).passfail.ToString
                        If i < UBound(InspectionEngine.InspectionParamsList) Then
                            str1 = str1 & " "
                        End If
                    Next
                    ExecuteCommand = str1
                Case "T2"
                    If InspectionEngine.CommonParams.chkkeepngstat AndAlso btnNGReset.Visible Then 'NG状態保持モード＆RESETボタン表示中：コマンド抑制
                        SetLblStatus(Lang.LoadedSentences.VI271, Color.Red)
                        ExecuteCommand = "-1"
                        Exit Select
                    End If

                    ' T2 accepts the same argument forms as T1 and runs the same inspection calls.
                    ' Only the reply format differs.
                    If UBound(aryItem) = 0 Then
                        RunInspection(0) '検査実施
                    ElseIf UBound(aryItem) = 1 Then
                        InspectImageFile(Trim(aryItem(1)), 0)
                        My.Forms.FrmNoCamMode.txtNCDUT.Text = Trim(aryItem(1))
                    Else
                        txtID.Text = Trim(aryItem(1)).Substring(3)
                        InspectImageFile(Trim(aryItem(2)), 0)
                        My.Forms.FrmNoCamMode.txtNCDUT.Text = Trim(aryItem(2))
                    End If
                    ' The reply holds one group per item, with fields joined by commas and groups
                    ' separated by one space. Format uses .NET custom numeric patterns with the
                    ' current culture, so the decimal separator can differ between machines. Items
                    ' whose inspmode is not 0 to 6 add nothing, not even a separator.
                    Dim str1 As String = ""
                    For i As Integer = 0 To UBound(InspectionEngine.InspectionParamsList)
                        ' Mode 0 sends passfail and values(0) to five decimals, so 0.1234567
                        ' becomes "0.12346". When blob judgement is enabled, values(1) rounded to
                        ' a whole number is added, for example "1,0.12346,42".
                        If InspectionEngine.InspectionParamsList(i).inspmode = 0 Then
                            str1 = str1 & InspectionEngine.InspectionResults(i).passfail.ToString & "," & Format(InspectionEngine.InspectionResults(i).values(0), "0.00000")
                            If InspectionEngine.InspectionParamsList(i).chkjudgblob_enable Then '判定面積が有効なら
                                str1 = str1 & "," & Format(InspectionEngine.InspectionResults(i).values(1), "0")
                            End If
                            If i < UBound(InspectionEngine.InspectionParamsList) Then
                                str1 = str1 & " "
                            End If
                        ElseIf InspectionEngine.InspectionParamsList(i).inspmode = 1 Then
                            ' Mode 1 sends three values to three decimals and ends the group with
                            ' a comma, for example "1,1.500,2.250,0.000," followed by the
                            ' separating space.
                            str1 = str1 & InspectionEngine.InspectionResults(i).passfail.ToString & "," & Format(InspectionEngine.InspectionResults(i).values(0), "0.000") & "," & Format(InspectionEngine.InspectionResults(i).values(1), "0.000") & "," & Format(InspectionEngine.InspectionResults(i).values(2), "0.000") & ","
                            If i < UBound(InspectionEngine.InspectionParamsList) Then
                                str1 = str1 & " "
                            End If
                        ElseIf InspectionEngine.InspectionParamsList(i).inspmode = 2 Then
                            ' In mode 2, pr_tab_idx picks the fields. With 0 the reply has one
                            ' whole number and two three-decimal values. With 1 it has five values
                            ' in the mixed patterns shown, and with 2 a single three-decimal
                            ' value. Any other pr_tab_idx adds only the separator.
                            If InspectionEngine.InspectionParamsList(i).pr_tab_idx = 0 Then
                                str1 = str1 & InspectionEngine.InspectionResults(i).passfail.ToString & "," & Format(InspectionEngine.InspectionResults(i).values(0), "0") & "," & Format(InspectionEngine.InspectionResults(i).values(1), "0.000") & "," & Format(InspectionEngine.InspectionResults(i).values(2), "0.000")
                            ElseIf InspectionEngine.InspectionParamsList(i).pr_tab_idx = 1 Then
                                str1 = str1 & InspectionEngine.InspectionResults(i).passfail.ToString & "," & Format(InspectionEngine.InspectionResults(i).values(0), "0.000") & "," & Format(InspectionEngine.InspectionResults(i).values(1), "0.000") & "," & Format(InspectionEngine.InspectionResults(i).values(2), "0") & "," & Format(InspectionEngine.InspectionResults(i).values(3), "0.000") & "," & Format(InspectionEngine.InspectionResults(i).values(4), "0")
                            ElseIf InspectionEngine.InspectionParamsList(i).pr_tab_idx = 2 Then
                                str1 = str1 & InspectionEngine.InspectionResults(i).passfail.ToString & "," & Format(InspectionEngine.InspectionResults(i).values(0), "0.000")
                            End If
                            If i < UBound(InspectionEngine.InspectionParamsList) Then
                                str1 = str1 & " "
                            End If

                        ElseIf InspectionEngine.InspectionParamsList(i).inspmode = 3 Then
                            ' Mode 3 sends passfail and values(0) rounded to a whole number, for
                            ' example "0,17".
                            str1 = str1 & InspectionEngine.InspectionResults(i).passfail.ToString & "," & Format(InspectionEngine.InspectionResults(i).values(0), "0")
                            If i < UBound(InspectionEngine.InspectionParamsList) Then
                                str1 = str1 & " "
                            End If
                        ElseIf InspectionEngine.InspectionParamsList(i).inspmode = 4 Or InspectionEngine.InspectionParamsList(i).inspmode = 5 Then 'TXTCH
                            ' Modes 4 and 5 send the text result strvalue as it is, followed by a
                            ' comma. Commas or spaces inside strvalue are not escaped, so they
                            ' change how the client splits the reply.
                            str1 = str1 & InspectionEngine.InspectionResults(i).passfail.ToString & "," & InspectionEngine.InspectionResults(i).strvalue & ","
                            If i < UBound(InspectionEngine.InspectionParamsList) Then
                                str1 = str1 & " "
                            End If
                        ElseIf InspectionEngine.InspectionParamsList(i).inspmode = 6 Then
                            ' Mode 6 sends passfail and values(0) to two decimals, so 3.14159
                            ' becomes "3.14".
                            str1 = str1 & InspectionEngine.InspectionResults(i).passfail.ToString & "," & Format(InspectionEngine.InspectionResults(i).values(0), "0.00")
                            If i < UBound(InspectionEngine.InspectionParamsList) Then
                                str1 = str1 & " "
                            End If
                        End If
                    Next
                    ExecuteCommand = str1
                Case "T10"
                    ' The form is "T10,n[,path]". A missing n gives "-1" with a status message. A
                    ' non-numeric n makes CInt throw, and the Catch replies "-1". Only 0 and 1 are
                    ' handled: 0 runs inspection mode 10 and 1 runs mode 11.
                    If UBound(aryItem) >= 1 Then
                        Select Case CInt(Trim(aryItem(1)))
                            Case 0, 1
                                Dim modeint As Integer
                                If CInt(Trim(aryItem(1))) = 0 Then
                                    modeint = 10
                                Else
                                    modeint = 11
                                End If
                                ' Two items inspect with RunInspection and three items inspect the
                                ' given file. With four or more items no inspection runs, but the
                                ' reply is still built from the results already stored.
                                If UBound(aryItem) = 1 Then
                                    RunInspection(modeint) '検査実施
                                ElseIf UBound(aryItem) = 2 Then
                                    InspectImageFile(Trim(aryItem(2)), modeint)
                                    My.Forms.FrmNoCamMode.txtNCDUT.Text = Trim(aryItem(2))
                                End If
                                Dim str1 As String = ""
                                For i As Integer = 0 To UBound(InspectionEngine.InspectionParamsList)
                                    ' Only items with inspmode 3, or inspmode 0 with blob
                                    ' judgement on, are reported, each as "passfail,strvalue". The
                                    ' separator test uses the index in the full list, so the reply
                                    ' ends with a space when the last listed item is not reported.
                                    If InspectionEngine.InspectionParamsList(i).inspmode = 3 Or (InspectionEngine.InspectionParamsList(i).inspmode = 0 And InspectionEngine.InspectionParamsList(i).chkjudgblob_enable) Then
                                        str1 = str1 & InspectionEngine.InspectionResults(i).passfail.ToString & "," & InspectionEngine.InspectionResults(i).strvalue
                                        If i < UBound(InspectionEngine.InspectionParamsList) Then
                                            str1 = str1 & " "
                                        End If
                                    End If
                                Next
                                ExecuteCommand = str1
                                ' If no item qualifies, the empty text is replaced by "-1".
                                If ExecuteCommand = "" Then
                                    ExecuteCommand = "-1"
                                End If
                        End Select
                    Else
                        ExecuteCommand = "-1"
                        ' The whole raw request is added to the status text so the operator can
                        ' see what was received.
                        SetLblStatus(Lang.LoadedSentences.VI162 & strItem, Color.Red)
                    End If
                Case "VC"
                    ' The trimmed text is assigned to an Integer through VB's implicit conversion.
                    ' Non-numeric input throws, and so does a missing argument (index out of
                    ' range). Both end in the outer Catch and reply "-1".
                    Dim Param As Integer = Trim(aryItem(1))
                    Select Case Param
                        Case 0, 1, 2
                            ' Only 0, 1 and 2 are passed to the compare form's MapResultToCode,
                            ' and whatever it returns is the reply.
                            ExecuteCommand = My.Forms.frmCompare.MapResultToCode(Param)
                        Case Else '未定義は無視
                            ExecuteCommand = "-1"
                            SetLblStatus(Lang.LoadedSentences.VI162, Color.Red)
                    End Select
                Case "S"
                    ' The reply is CurrentState in decimal. STATUS? returns the same value.
                    ExecuteCommand = CStr(CurrentState)
                Case "Z"
                    ' "Z,0" restores the window and "Z,1" minimizes it, both replying "0". Any
                    ' other number, or a missing argument, leaves "-1" without a status message.
                    If UBound(aryItem) = 1 Then
                        If CInt(Trim(aryItem(1))) = 0 Then 'Restore
                            WindowState = FormWindowState.Normal
                            ExecuteCommand = "0"
                        ElseIf CInt(Trim(aryItem(1))) = 1 Then 'Minimize
                            WindowState = FormWindowState.Minimized
                            ExecuteCommand = "0"
                        End If
                    End If
                Case "LJ"
                    ' The reply is LastResultScore as text, from whichever inspection last set it.
                    ExecuteCommand = LastResultScore.ToString
                Case "M0"
                    ' The form is "M0,path" and the file must exist. The no-camera master box and
                    ' the folder box are filled before loading, so they keep the new path even
                    ' when OpenMasterAndSettings returns a non-zero value. In that case the reply
                    ' is "-1".
                    If File.Exists(Trim(aryItem(1))) Then
                        My.Forms.FrmNoCamMode.txtNCMaster.Text = Trim(aryItem(1))
                        txtWakuFolder.Text = StdUtilities.DeleteStrAfterCharX(Trim(aryItem(1)), "\")
                        If OpenMasterAndSettings(Trim(aryItem(1))) <> 0 Then
                            ExecuteCommand = "-1"
                        Else
                            ' The master image box is updated only after a successful load, and
                            ' the caret goes after the last character. The status line is cleared
                            ' in both outcomes.
                            txtMasterGazou.Text = StdUtilities.DeleteStrBeforeCharX(Trim(aryItem(1)), "\")
                            txtMasterGazou.SelectionStart = Len(txtMasterGazou.Text)
                            ExecuteCommand = "0"
                        End If
                        SetLblStatus("", Color.Black)
                    Else
                        ExecuteCommand = "-1"
                        SetLblStatus(Lang.LoadedSentences.VI157, Color.Red)
                    End If
                Case "M1" 'マスター設定 
                    ' The form is "M1,path", and the path's directory must exist. The three text
                    ' boxes are filled whether or not SaveMasterImage2 succeeds. Without a path,
                    ' SaveMasterImage2("") runs and the boxes are left alone.
                    If UBound(aryItem) > 0 Then
                        If IO.Directory.Exists(IO.Path.GetDirectoryName(Trim(aryItem(1)))) Then
                            If SaveMasterImage2(Trim(aryItem(1))) <> 0 Then
                                ExecuteCommand = "-1"
                            Else
                                ExecuteCommand = "0"
                            End If
                            My.Forms.FrmNoCamMode.txtNCMaster.Text = Trim(aryItem(1))
                            txtMasterGazou.Text = StdUtilities.DeletePathNameFromFileName(Trim(aryItem(1)))
                            txtWakuFolder.Text = StdUtilities.DeleteStrAfterCharX(Trim(aryItem(1)), "\")
                        Else
                            SetLblStatus("Folder does not exist.", Color.Red)
                            ExecuteCommand = "-1"
                        End If
                    Else
                        If SaveMasterImage2("") <> 0 Then
                            ExecuteCommand = "-1"
                        Else
                            ExecuteCommand = "0"
                        End If
                    End If
                Case "M2" 'マスター再設定 
                    ' M2 does the same as M1 with no arguments: it calls SaveMasterImage2("") and
                    ' replies "0" only if that returns zero.
                    If SaveMasterImage2("") <> 0 Then
                        ExecuteCommand = "-1"
                    Else
                        ExecuteCommand = "0"
                    End If
                Case "E"
                    ' "E,1" sets SaveMasterOnClose to True and any other number sets it to False.
                    ' With no argument the flag keeps its value. Non-numeric input throws before
                    ' the close flags are set, so the form stays open and the reply is "-1".
                    If UBound(aryItem) = 1 Then
                        If CInt(Trim(aryItem(1))) = 1 Then
                            SaveMasterOnClose = True
                        Else
                            SaveMasterOnClose = False
                        End If
                    End If
                    ' The form is not closed here. The flag is set, the reply "0" is sent at the
                    ' end of this method, and tmrEnd's handler acts afterwards.
                    ClosedByRemoteCommand = True
                    ExecuteCommand = "0"
                    tmrEnd.Enabled = True
                Case "L"
                    ' The control box is hidden and each direct child Panel of the form is
                    ' disabled. GetType Is compares the exact type, so classes derived from Panel,
                    ' and panels nested deeper, are not affected. LOCKGUI does the same.
                    ControlBox = False
                    For Each cText As Control In Me.Controls
                        If cText.GetType Is GetType(Panel) Then
                            cText.Enabled = False
                        End If
                    Next
                    ExecuteCommand = "0"
                Case "U"
                    ' This reverses L: the control box comes back and the same direct child Panels
                    ' are enabled again. UNLOCKGUI does the same.
                    ControlBox = True
                    For Each cText As Control In Me.Controls
                        If cText.GetType Is GetType(Panel) Then
                            cText.Enabled = True
                        End If
                    Next
                    ExecuteCommand = "0"
                Case "D"
                    ' "D,n" switches the view: 0 is live, 1 is DUT, 2 is master and 3 is mask.
                    ' Other numbers change nothing but still reply "0". A missing argument replies
                    ' "-1" with the request in the status line.
                    If UBound(aryItem) = 1 Then
                        If CInt(Trim(aryItem(1))) = 0 Then
                            SwitchToLiveView()
                        ElseIf CInt(Trim(aryItem(1))) = 1 Then
                            ShowDutView()
                        ElseIf CInt(Trim(aryItem(1))) = 2 Then
                            ShowMasterView()
                        ElseIf CInt(Trim(aryItem(1))) = 3 Then
                            ShowMaskView()
                        End If
                        ExecuteCommand = "0"
                    Else
                        ExecuteCommand = "-1"
                        SetLblStatus(Lang.LoadedSentences.VI162 & strItem, Color.Red)
                    End If
                Case "R"
                    '繰り返し検査
                    If (My.Forms.LicenseForm.GetFlags() And 16) <> 0 Then
                        ' R, P, F, CS and RS all require bit value 16 in the license form's flags.
                        ' "R,0" checks the repeat box and enables the timer. "R,1" unchecks the
                        ' box and calls ResetLiveState, and "R,-1" only calls ResetLiveState. With
                        ' no argument the reply is "-1".
                        If UBound(aryItem) >= 1 Then
                            '繰り返し設定
                            If CInt(Trim(aryItem(1))) = 0 Then
                                My.Forms.FrmSettings.chkKurikaeshi.Checked = True
                                tmrExecInspect.Enabled = True
                                ExecuteCommand = "0"
                            ElseIf CInt(Trim(aryItem(1))) = 1 Then
                                My.Forms.FrmSettings.chkKurikaeshi.Checked = False
                                ResetLiveState()
                                ExecuteCommand = "0"
                            ElseIf CInt(Trim(aryItem(1))) = -1 Then
                                ResetLiveState()
                                ExecuteCommand = "0"
                            End If
                            ' An optional third item sets the interval. The value must be strictly
                            ' between the control's Minimum and Maximum, so both bounds are
                            ' refused. For example, with Minimum 1 and Maximum 100, both 1 and 100
                            ' fail. The mode change above has already been applied when this check
                            ' fails with "-1". An empty item leaves the interval unchanged.
                            If UBound(aryItem) = 2 Then '間隔設定
                                Try
                                    If Trim(aryItem(2)) <> "" Then
                                        Dim tmpval As Single = CSng(Trim(aryItem(2)))
                                        If tmpval > My.Forms.FrmSettings.nudKurikaeshiInterval.Minimum And tmpval < My.Forms.FrmSettings.nudKurikaeshiInterval.Maximum Then
                                            My.Forms.FrmSettings.nudKurikaeshiInterval.Value = CDec(Trim(aryItem(2)))
                                        Else
                                            SetLblStatus("Interval out of range", Color.Red)
                                            ExecuteCommand = "-1"
                                        End If
                                    End If
                                Catch ex As Exception
                                    SetLblStatus(ex.Message, Color.Red)
                                    ExecuteCommand = "-1"
                                End Try
                            End If
                        Else
                            ExecuteCommand = "-1"
                            SetLblStatus(",0 or ,1 is missing.", Color.Red)
                        End If
                    Else
                        ExecuteCommand = "-1"
                        SetLblStatus("Extended commands feature required.", Color.Red)
                    End If
                Case "P"
                    '外観チェック前の位置補正
                    If (My.Forms.LicenseForm.GetFlags() And 16) <> 0 Then
                        ' "P,0" runs RunInspection(2), while "P,1" or a bare "P" runs
                        ' RunInspection(0). Any other number runs nothing, and the reply still
                        ' reports the last stored shift and angle.
                        If UBound(aryItem) > 0 Then 'P,mode,point
                            If CInt(Trim(aryItem(1))) = 0 Then 'P,0
                                RunInspection(2) 'オフセットのみ
                            ElseIf CInt(Trim(aryItem(1))) = 1 Then
                                RunInspection(0)
                            End If
                        Else
                            RunInspection(0) 'オフセットのみ
                        End If
                        ' The angle gets a leading space when it is not negative, so the sign
                        ' column lines up: 1.5 gives " 001.500" and -1.5 gives "-001.500".
                        Dim str As String = ""
                        If RotationAngle >= 0 Then
                            str = " "
                        End If
                        str = str & RotationAngle.ToString("000.000")
                        ' {0,6:D5} pads to five digits, right-aligned in a field six wide. So 12
                        ' becomes " 00012", -12 becomes "-00012", and a full reply looks like "
                        ' 00012,-00003, 001.500".
                        ExecuteCommand = String.Format("{0,6:D5}", AlignShiftX) & "," & String.Format("{0,6:D5}", AlignShiftY) & "," & str
                    Else
                        ExecuteCommand = "-1"
                        SetLblStatus("Extended commands feature required.", Color.Red)
                    End If
                Case "F"
                    'ファイル保存
                    If (My.Forms.LicenseForm.GetFlags() And 16) <> 0 Then
                        Try 'F,ファイル名
                            ' The form is "F,path". The last three characters of the untrimmed
                            ' path, upper-cased, choose the format, so "a.jpeg" is refused as an
                            ' invalid extension. Backslashes become the platform separator before
                            ' Pic_DUT's image is saved. A missing argument, or no image in the
                            ' box, throws, and the Catch replies "-1" with the message.
                            Select Case UCase(Strings.Right(aryItem(1), 3))
                                Case "JPG"
                                    Pic_DUT.Image.Save(aryItem(1).Replace("\"c, IO.Path.DirectorySeparatorChar), Imaging.ImageFormat.Jpeg)
                                Case "BMP"
                                    Pic_DUT.Image.Save(aryItem(1).Replace("\"c, IO.Path.DirectorySeparatorChar), Imaging.ImageFormat.Bmp)
                                Case "PNG"
                                    Pic_DUT.Image.Save(aryItem(1).Replace("\"c, IO.Path.DirectorySeparatorChar), Imaging.ImageFormat.Png)
                                Case Else
                                    SetLblStatus(strCmd & ": Invalid extension.", Color.Red)
                                    ExecuteCommand = "-1"
                                    ' Exit Try skips the success lines below, so the "-1" just set
                                    ' is kept.
                                    Exit Try
                            End Select
                            ExecuteCommand = "0"
                            SetLblStatus("", Color.Black)
                        Catch ex As Exception
                            ExecuteCommand = "-1"
                            SetLblStatus(strCmd & ": " & ex.Message, Color.Red)
                        End Try
                    Else
                        ExecuteCommand = "-1"
                        SetLblStatus("Extended commands feature required.", Color.Red)
                    End If
                Case "CS"
                    'Control Set
                    If (My.Forms.LicenseForm.GetFlags() And 16) <> 0 Then
                        Try
                            ' The form is "CS,name,value", and name is matched without regard to
                            ' case. Check-box items accept only "TRUE" or "FALSE", in any case.
                            ' Text items take the trimmed value as it is. A missing value throws,
                            ' and the Catch replies "-1".
                            Dim GuiSubCmd As String = UCase(Trim(aryItem(1)))
                            Select Case GuiSubCmd
                                Case "CHK_RESULTFILE_SAVE"
                                    If UCase(Trim(aryItem(2))) = "TRUE" Then
                                        My.Forms.FrmSettings.chkLogSave.Checked = True
                                    ElseIf UCase(Trim(aryItem(2))) = "FALSE" Then
                                        My.Forms.FrmSettings.chkLogSave.Checked = False
                                    Else
                                        SetLblStatus(strCmd & ": Invalid parameter.", Color.Red)
                                        ExecuteCommand = "-1"
                                        Exit Try
                                    End If
                                Case "TXT_RESULTFILE_PATH"
                                    My.Forms.FrmSettings.txtKekkaFilePath.Text = Trim(aryItem(2))
                                Case "CHK_SAVE_OK"
                                    If UCase(Trim(aryItem(2))) = "TRUE" Then
                                        My.Forms.FrmSettings.Chk_HozonOK.Checked = True
                                    ElseIf UCase(Trim(aryItem(2))) = "FALSE" Then
                                        My.Forms.FrmSettings.Chk_HozonOK.Checked = False
                                    Else
                                        SetLblStatus(strCmd & ": Invalid parameter.", Color.Red)
                                        ExecuteCommand = "-1"
                                        Exit Try
                                    End If
                                Case "TXT_SAVE_OK"
                                    My.Forms.FrmSettings.txtKekkaGazouPathOk.Text = Trim(aryItem(2))
                                Case "CHK_SAVE_NG"
                                    If UCase(Trim(aryItem(2))) = "TRUE" Then
                                        My.Forms.FrmSettings.Chk_HozonNG.Checked = True
                                    ElseIf UCase(Trim(aryItem(2))) = "FALSE" Then
                                        My.Forms.FrmSettings.Chk_HozonNG.Checked = False
                                    Else
                                        SetLblStatus(strCmd & ": Invalid parameter.", Color.Red)
                                        ExecuteCommand = "-1"
                                        Exit Try
                                    End If
                                Case "TXT_SAVE_NG"
                                    My.Forms.FrmSettings.txtKekkaGazouPathNg.Text = Trim(aryItem(2))
                                Case "CBO_SAVE_ITEM"
                                    ' Only 0, 1 and 2 are accepted as the combo index. Anything
                                    ' else, or a missing value, gives "-1" with no status message.
                                    If UBound(aryItem) > 1 Then
                                        If CInt(Trim(aryItem(2))) = 0 Then
                                            My.Forms.FrmSettings.cboSaveImgItem.SelectedIndex = 0
                                        ElseIf CInt(Trim(aryItem(2))) = 1 Then
                                            My.Forms.FrmSettings.cboSaveImgItem.SelectedIndex = 1
                                        ElseIf CInt(Trim(aryItem(2))) = 2 Then
                                            My.Forms.FrmSettings.cboSaveImgItem.SelectedIndex = 2
                                        Else
                                            ExecuteCommand = "-1"
                                            Exit Try
                                        End If
                                    Else
                                        ExecuteCommand = "-1"
                                        Exit Try
                                    End If
                                Case "CHK_REPEAT_INSPECTION"
                                    If UCase(Trim(aryItem(2))) = "TRUE" Then
                                        My.Forms.FrmSettings.chkKurikaeshi.Checked = True
                                    ElseIf UCase(Trim(aryItem(2))) = "FALSE" Then
                                        My.Forms.FrmSettings.chkKurikaeshi.Checked = False
                                    Else
                                        SetLblStatus(strCmd & ": Invalid parameter.", Color.Red)
                                        ExecuteCommand = "-1"
                                        Exit Try
                                    End If
                                Case "NUD_REPEAT_INTERVAL"
                                    ' This path has no range check. The up-down control throws
                                    ' when the value is outside Minimum..Maximum, and the Catch
                                    ' replies "-1" with that message. Unlike R, the bounds
                                    ' themselves are accepted here.
                                    My.Forms.FrmSettings.nudKurikaeshiInterval.Value = CDec(Trim(aryItem(2)))
                                Case "CHK_OVERLAY_MASTER_TORESULT"
                                    If UCase(Trim(aryItem(2))) = "TRUE" Then
                                        My.Forms.FrmSettings.chkOvlToResult.Checked = True
                                    ElseIf UCase(Trim(aryItem(2))) = "FALSE" Then
                                        My.Forms.FrmSettings.chkOvlToResult.Checked = False
                                    Else
                                        SetLblStatus(strCmd & ": Invalid parameter.", Color.Red)
                                        ExecuteCommand = "-1"
                                        Exit Try
                                    End If
                                Case "CHK_OVERLAY_MASTER_TOLIVE"
                                    If UCase(Trim(aryItem(2))) = "TRUE" Then
                                        My.Forms.FrmSettings.chkOvlToLive.Checked = True
                                    ElseIf UCase(Trim(aryItem(2))) = "FALSE" Then
                                        My.Forms.FrmSettings.chkOvlToLive.Checked = False
                                    Else
                                        SetLblStatus(strCmd & ": Invalid parameter.", Color.Red)
                                        ExecuteCommand = "-1"
                                        Exit Try
                                    End If
                                Case "CHK_OVERLAY_USEOVLFILE"
                                    If UCase(Trim(aryItem(2))) = "TRUE" Then
                                        My.Forms.FrmSettings.chkOvlFromFile.Checked = True
                                    ElseIf UCase(Trim(aryItem(2))) = "FALSE" Then
                                        My.Forms.FrmSettings.chkOvlFromFile.Checked = False
                                    Else
                                        SetLblStatus(strCmd & ": Invalid parameter.", Color.Red)
                                        ExecuteCommand = "-1"
                                        Exit Try
                                    End If
                                Case Else
                                    SetLblStatus(strCmd & ": Invalid control item.", Color.Red)
                                    ExecuteCommand = "-1"
                                    Exit Try
                            End Select
                            ' These lines are reached only when no branch left through Exit Try or
                            ' an exception.
                            ExecuteCommand = "0"
                            SetLblStatus("", Color.Black)
                        Catch ex As Exception
                            ExecuteCommand = "-1"
                            SetLblStatus(strCmd & ": " & ex.Message, Color.Red)
                        End Try
                    Else
                        ExecuteCommand = "-1"
                        SetLblStatus("Extended commands feature required.", Color.Red)
                    End If
                Case "RS"
                    'Resize
                    If (My.Forms.LicenseForm.GetFlags() And 16) <> 0 Then
                        ' A second check tests licensefunc against LicenseFlag16. Failing it gives
                        ' a different status message from the first flag check.
                        If (licensefunc And LicenseFlag16) <> 0 Then
                            Try
                                Dim camsize As New System.Drawing.Size
                                ' aryItem.Length counts the command too, so "RS,2" has Length 2
                                ' and uses entry 2 of the resolution tables. "RS,1280,720" has
                                ' Length 3 and sets the size directly. An out-of-range index or
                                ' non-numeric value throws, and the Catch replies "-1".
                                If aryItem.Length = 2 Then '引数2個
                                    camsize.Width = ResolutionWidths(CInt(aryItem(1)))
                                    camsize.Height = ResolutionHeights(CInt(aryItem(1)))
                                ElseIf aryItem.Length = 3 Then '引数3個
                                    camsize.Width = CInt(aryItem(1))
                                    camsize.Height = CInt(aryItem(2))
                                Else
                                    ExecuteCommand = "-1"
                                    SetLblStatus("Invalid command parameters." & vbCrLf & strItem, Color.Red)
                                    Exit Try
                                End If
                                ' The work below runs only when width or height differ from the
                                ' current size. Sending the current size just replies "0".
                                If Not camsize.Width = InspectionEngine.ImageSize.Width Or Not camsize.Height = InspectionEngine.ImageSize.Height Then
                                    InspectionEngine.ImageSize.Width = camsize.Width
                                    InspectionEngine.ImageSize.Height = camsize.Height
                                    ' ReDim without Preserve replaces both buffers with fresh
                                    ' zeroed arrays sized at three bytes per pixel. For 640x480
                                    ' that is 921600 bytes, upper bound 921599, and their previous
                                    ' contents are dropped.
                                    ReDim InspectionEngine.PatternImageBytes(InspectionEngine.ImageSize.Width * InspectionEngine.ImageSize.Height * 3 - 1)
                                    ReDim InspectionEngine.MaskImageBytes(InspectionEngine.ImageSize.Width * InspectionEngine.ImageSize.Height * 3 - 1)
                                    ' The text between the first "(" and the first ")" of the
                                    ' title is replaced, so "App (640x480)" becomes "App
                                    ' (1280x720)". The title must contain ")". Without it
                                    ' Substring throws, and the reply is "-1" although size and
                                    ' buffers have already changed.
                                    Dim s1 As Integer = Text.IndexOf("(")
                                    Dim s2 As Integer = Text.IndexOf(")")
                                    Text = Text.Substring(0, s1 + 1) & InspectionEngine.ImageSize.Width.ToString & "x" & InspectionEngine.ImageSize.Height.ToString & Text.Substring(s2)
                                    ' The index form stores the combo index and clears the
                                    ' arbitrary-resolution flag. The WxH form stores the width and
                                    ' height texts and sets that flag. Each change is written to
                                    ' both the settings form and CommonParams.
                                    If aryItem.Length = 2 Then
                                        My.Forms.FrmSettings.cboCamResol.SelectedIndex = CInt(aryItem(1))
                                        InspectionEngine.CommonParams.camresolution_idx = CInt(aryItem(1))
                                        My.Forms.FrmSettings.chkResolArb.Checked = False
                                        InspectionEngine.CommonParams.chkresolarb = False
                                    ElseIf aryItem.Length = 3 Then
                                        My.Forms.FrmSettings.txtResolW.Text = InspectionEngine.ImageSize.Width.ToString
                                        My.Forms.FrmSettings.txtResolH.Text = InspectionEngine.ImageSize.Height.ToString
                                        InspectionEngine.CommonParams.txtresolw = InspectionEngine.ImageSize.Width.ToString
                                        InspectionEngine.CommonParams.txtresolh = InspectionEngine.ImageSize.Height.ToString
                                        My.Forms.FrmSettings.chkResolArb.Checked = True
                                        InspectionEngine.CommonParams.chkresolarb = True
                                    End If

                                    ' This rebuilds the spiral search tables for the new width.
                                    ' For each square ring of radius r from 0 to 300, each border
                                    ' point (x, y) is stored with its byte offset (x + W*y)*3.
                                    ' Ring r holds 8r points, so the tables receive 1 +
                                    ' 8*(1+...+300) = 361201 = 601² entries. With W=640, (1,-1)
                                    ' gives (1-640)*3 = -1917.
                                    Dim tmpcount As Integer = 0
                                    Dim max_r As Integer = 0
                                    Do
                                        ' Within a ring, x runs outer and y inner, each from -r to
                                        ' r. The If keeps only border points, so a ring's points
                                        ' are listed column by column rather than around the ring.
                                        For x As Integer = -max_r To max_r
                                            For y As Integer = -max_r To max_r
                                                If Math.Abs(x) = max_r Or Math.Abs(y) = max_r Then
                                                    SpiralByteOffsets(tmpcount) = (x + InspectionEngine.ImageSize.Width * y) * 3
                                                    SpiralDx(tmpcount) = x
                                                    SpiralDy(tmpcount) = y
                                                    tmpcount = tmpcount + 1
                                                End If
                                            Next
                                        Next
                                        max_r = max_r + 1
                                    Loop Until max_r > 300
                                    ' The current zoom choice is applied again so the display
                                    ' follows the new image size.
                                    ApplyZoomLevel(cboZoom.SelectedIndex)
                                End If
                                ExecuteCommand = "0"
                            Catch ex As Exception
                                ExecuteCommand = "-1"
                                SetLblStatus(strItem & ": " & ex.Message, Color.Red)
                            End Try
                        Else
                            ExecuteCommand = "-1"
                            SetLblStatus(strItem & ": Invalid license level", Color.Red)

                        End If
                    Else
                        ExecuteCommand = "-1"
                        SetLblStatus("Extended commands feature required.", Color.Red)

                    End If
                Case "TR"
                    'Trigger
                    If btnNGReset.Visible Then
                        btnNGReset.PerformClick()
                        ExecuteCommand = "0"
                    Else
                        ExecuteCommand = "-1"
                    End If
                Case "ECHO"
                    ' The reply is the upper-cased command name, always "ECHO" here, whatever
                    ' arguments follow.
                    ExecuteCommand = strCmd
                Case "CONNECT"
                    My.Forms.RemotingServerForm.Connect()
                    ExecuteCommand = "0"
                Case "LOADENVFILE"
                    ' The form is "LOADENVFILE,path". MsgBox is modal, so when the file is missing
                    ' the "-1" reply is not sent until someone closes the box.
                    If IO.File.Exists(Trim(aryItem(1))) Then
                        InspectionEngine.InitCommonSettings(Trim(aryItem(1)))
                        ExecuteCommand = "0"
                    Else
                        ExecuteCommand = "-1"
                        MsgBox(Lang.LoadedSentences.VI156 & Trim(aryItem(1)), vbInformation)
                    End If
                Case "SETMASTERFOLDER"
                    ' The folder text is taken untrimmed and is not checked for existence.
                    txtWakuFolder.Text = aryItem(1)
                    txtWakuFolder.SelectionStart = Len(txtWakuFolder.Text)
                    ExecuteCommand = "0"
                Case "SETMASTERIMAGE"
                    ' This works like M0, but a failed OpenMasterAndSettings leaves through Exit
                    ' Try. The master image box is then not updated and the status line is not
                    ' cleared. A missing file shows a modal MsgBox that holds back the reply.
                    If IO.File.Exists(Trim(aryItem(1))) Then
                        My.Forms.FrmNoCamMode.txtNCMaster.Text = Trim(aryItem(1))
                        txtWakuFolder.Text = StdUtilities.DeleteStrAfterCharX(Trim(aryItem(1)), "\")
                        If OpenMasterAndSettings(Trim(aryItem(1))) <> 0 Then
                            ExecuteCommand = "-1"
                            Exit Try
                        End If
                        txtMasterGazou.Text = StdUtilities.DeleteStrBeforeCharX(Trim(aryItem(1)), "\")
                        txtMasterGazou.SelectionStart = Len(txtMasterGazou.Text)
                        ExecuteCommand = "0"
                    Else
                        ExecuteCommand = "-1"
                        MsgBox(Lang.LoadedSentences.VI157 & vbCrLf & Trim(aryItem(1)), vbInformation)
                    End If
                Case "EDGEDETECT"
                    ' "EDGEDETECT" inspects with RunInspection(0) and "EDGEDETECT,path" inspects
                    ' the file. The reply is the plain shifts with no padding, for example
                    ' "12,-3".
                    If UBound(aryItem) = 0 Then
                        RunInspection(0)
                    Else
                        InspectImageFile(Trim(aryItem(1)), 0)
                    End If
                    ExecuteCommand = AlignShiftX.ToString & "," & AlignShiftY.ToString
                Case "INSPECTSINGLE"
                    ' This is the deferred start, like the timer path of T0, with no "ID=" form
                    ' and no NG-state guard. A file argument must exist; otherwise a modal MsgBox
                    ' is shown and the reply is "-1".
                    If UBound(aryItem) = 0 Then
                        LastMessage = ""
                        tmrExecInspect.Enabled = True
                        ExecuteCommand = "0"
                        CurrentState = CurrentState Or 1US
                    Else
                        If IO.File.Exists(Trim(aryItem(1))) Then
                            My.Forms.FrmNoCamMode.txtNCDUT.Text = Trim(aryItem(1))
                            LastMessage = Trim(aryItem(1))
                            tmrExecInspect.Enabled = True
                            ExecuteCommand = "0"
                            CurrentState = CurrentState Or 1US
                        Else
                            ExecuteCommand = "-1"
                            MsgBox(Lang.LoadedSentences.VI158 & vbCrLf & Trim(aryItem(1)), vbInformation)
                        End If
                    End If
                Case "STATUS?"
                    ExecuteCommand = CStr(CurrentState)
                Case "HASPVERSION?"
                    ' The reply depends on the result of LicenseChecker.CheckDG200Ver(). For 0 it
                    ' also depends on licensefunc: 1 gives "100", 2 gives "200", and other values
                    ' give "ERR". Results 1, 2 and 3 map to fixed codes, and any other result
                    ' gives "-1".
                    Select Case LicenseChecker.CheckDG200Ver()
                        Case 0
                            If licensefunc = 1 Then 'クライアント１台
                                ExecuteCommand = "100"
                            ElseIf licensefunc = 2 Then 'クライアント制限なし
                                ExecuteCommand = "200"
                            Else
                                ExecuteCommand = "ERR"
                            End If
                        Case 1
                            ExecuteCommand = "300"
                        Case 2
                            ExecuteCommand = "310"
                        Case 3
                            ExecuteCommand = "710"
                        Case Else
                            ExecuteCommand = "-1"
                    End Select
                Case "EXIT"
                    ' EXIT does the same as E: "EXIT,1" sets SaveMasterOnClose to True, another
                    ' number sets it to False, and no argument keeps it. Shutdown is left to
                    ' tmrEnd after "0" is sent.
                    If UBound(aryItem) = 1 Then
                        If CInt(Trim(aryItem(1))) = 1 Then
                            SaveMasterOnClose = True
                        Else
                            SaveMasterOnClose = False
                        End If
                    End If
                    ClosedByRemoteCommand = True
                    ExecuteCommand = "0"
                    tmrEnd.Enabled = True
                Case "LOCKGUI"
                    ControlBox = False
                    For Each cText As Control In Me.Controls
                        If cText.GetType Is GetType(Panel) Then
                            cText.Enabled = False
                        End If
                    Next
                    ExecuteCommand = "0"
                Case "UNLOCKGUI"
                    ControlBox = True
                    For Each cText As Control In Me.Controls
                        If cText.GetType Is GetType(Panel) Then
                            cText.Enabled = True
                        End If
                    Next
                    ExecuteCommand = "0"
            End Select
        Catch ex As Exception
            ' Any exception in a branch ends here. The status line shows the message and the reply
            ' is "-1", and control still reaches the dispatch below.
            SetLblStatus(ex.Message, Color.Red)
            ExecuteCommand = "-1"
        End Try

        ' The reply goes out on the first enabled channel in this order: remoting, then the text
        ' response file. Only one channel is used even if several flags are set. The same text is
        ' also the function's return value.
        If InspectionEngine.CommonParams.comm_rdo_remoting Then '通信：リモーティング
            My.Forms.RemotingServerForm.SendMessage(ExecuteCommand)
        ElseIf InspectionEngine.CommonParams.comm_rdo_txt Then 'txt通信
            WriteResponseFile(ExecuteCommand)
        ElseIf InspectionEngine.CommonParams.comm_rdo_socket Then 'ソケット通信
        ElseIf InspectionEngine.CommonParams.comm_rdo_232c Then '232C
        End If

    End Function

End Class
