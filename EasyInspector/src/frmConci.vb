''' <summary>
''' Runs a step-by-step guided setup beside the main window, using a table of question steps keyed
''' by step number and filled on Load. Each step shows a prompt with up to three radio choices, and
''' the chosen radio picks the next step number. Next first applies the current step's answer to
''' FrmMain (methodFirstPos), then shows the chosen step (methodSetForm), pushes it onto the history
''' and runs its on-arrival actions (methodMoveForm). Back pops the history and redisplays the
''' earlier step. The radios and the Next and Back buttons are shared by every step, so their state
''' must be reset whenever the step changes.
''' </summary>
Public Class frmConci

    ''' <summary>
    ''' Step numbers in the order they were visited. listFlow(numNowFlow) is the step on screen, and
    ''' entries above the cursor are stale after Back until Next overwrites them. Holds indexes 0 to
    ''' 99.
    ''' </summary>
    Private listFlow(99) As Integer
    Private numNowFlow As Integer
    ''' <summary>
    ''' Indexed directly by step number, so step numbers must lie in 0..1000; slots never passed to
    ''' setQuestion stay unset.
    ''' </summary>
    Private arrQuestion(1000) As QuestionStep

    ''' <summary>
    ''' Position codes for methodFormPos.
    ''' </summary>
    Private Const PosTopLeft As Integer = 0
    Private Const PosBottomLeft As Integer = 1
    Private Const PosTopRight As Integer = 2
    Private Const PosBottomRight As Integer = 3

    Private Sub frmConci_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' 画像切り抜き
        Dim bmpTitle As New Bitmap(pctConci.Image)
        bmpTitle.MakeTransparent(Color.Magenta)
        pctConci.Image.Dispose()
        pctConci.Image = bmpTitle

        Dim bmpTitle2 As New Bitmap(pctConci2.Image)
        bmpTitle2.MakeTransparent(Color.Magenta)
        pctConci2.Image.Dispose()
        pctConci2.Image = bmpTitle2

        ' コアシロン設定
        ' setQuestion(step,Q,srcRadio1,srcRadio2,srcRadio3,rdo1,rdo2,rdo3,next,back)
        setQuestion(0, Lang.LoadedSentences.CC000, False, False, False, "", "", "", 10, 10, 10, False, True)
        setQuestion(10, Lang.LoadedSentences.CC001, True, True, True, Lang.LoadedSentences.CC002, Lang.LoadedSentences.CC003, Lang.LoadedSentences.CC004, 11, 20, 12, True, True)
        setQuestion(11, Lang.LoadedSentences.CC005, False, False, False, "", "", "", 20, 20, 20, True, True)
        setQuestion(12, Lang.LoadedSentences.CC006, False, False, False, "", "", "", 20, 20, 20, True, True)
        setQuestion(20, Lang.LoadedSentences.CC007, True, True, True, Lang.LoadedSentences.CC008, Lang.LoadedSentences.CC009, Lang.LoadedSentences.CC010, 30, 70, 130, True, True)
        setQuestion(30, Lang.LoadedSentences.CC011, True, True, False, Lang.LoadedSentences.CC012, Lang.LoadedSentences.CC013, "", 33, 40, 0, True, True)
        setQuestion(33, Lang.LoadedSentences.CC014, False, False, False, "", "", "", 35, 0, 0, True, True)
        ' Step 35 shows no radios but still has two exits. methodFirstPos(35) checks rdo1 or rdo2
        ' from frmMethod.ItemName before Next reads the radios, which sends the flow to 50 or 60.
        setQuestion(35, Lang.LoadedSentences.CC015, False, False, False, "", "", "", 50, 60, 0, True, True)
        setQuestion(40, Lang.LoadedSentences.CC016, True, True, False, Lang.LoadedSentences.CC017, Lang.LoadedSentences.CC018, "", 45, 42, 0, True, True)
        setQuestion(42, Lang.LoadedSentences.CC019, False, False, False, "", "", "", 33, 0, 0, True, True)
        setQuestion(45, Lang.LoadedSentences.CC020, False, False, False, "", "", "", 48, 0, 0, True, True)
        setQuestion(48, Lang.LoadedSentences.CC021, False, False, False, "", "", "", 58, 0, 0, True, True)
        setQuestion(50, Lang.LoadedSentences.CC022, False, False, False, "", "", "", 55, 0, 0, True, True)
        setQuestion(55, Lang.LoadedSentences.CC023, False, False, False, "", "", "", 58, 0, 0, True, True)
        setQuestion(58, Lang.LoadedSentences.CC024, False, False, False, "", "", "", 1000, 0, 0, True, True)
        setQuestion(60, Lang.LoadedSentences.CC025, True, True, False, Lang.LoadedSentences.CC026, Lang.LoadedSentences.CC027, "", 64, 50, 0, True, True)
        setQuestion(64, Lang.LoadedSentences.CC028, False, False, False, "", "", "", 66, 0, 0, True, True)
        setQuestion(66, Lang.LoadedSentences.CC029, False, False, False, "", "", "", 50, 0, 0, True, True)
        setQuestion(70, Lang.LoadedSentences.CC030, False, False, False, "", "", "", 72, 0, 0, True, True)
        setQuestion(72, Lang.LoadedSentences.CC031, False, False, False, "", "", "", 75, 0, 0, True, True)
        setQuestion(75, Lang.LoadedSentences.CC032, True, True, False, Lang.LoadedSentences.CC033, Lang.LoadedSentences.CC034, "", 80, 200, 0, True, True)
        setQuestion(80, Lang.LoadedSentences.CC035, True, True, True, Lang.LoadedSentences.CC036, Lang.LoadedSentences.CC037, Lang.LoadedSentences.CC038, 110, 84, 90, True, True)
        setQuestion(84, Lang.LoadedSentences.CC039, False, False, False, "", "", "", 110, 0, 0, True, True)
        setQuestion(90, Lang.LoadedSentences.CC040, True, True, False, Lang.LoadedSentences.CC041, Lang.LoadedSentences.CC042, "", 95, 100, 0, True, True)
        setQuestion(95, Lang.LoadedSentences.CC043, False, False, False, "", "", "", 100, 0, 0, True, True)
        setQuestion(100, Lang.LoadedSentences.CC044, True, True, False, Lang.LoadedSentences.CC045, Lang.LoadedSentences.CC046, "", 105, 110, 0, True, True)
        setQuestion(105, Lang.LoadedSentences.CC047, False, False, False, "", "", "", 110, 0, 0, True, True)
        setQuestion(110, Lang.LoadedSentences.CC048, True, True, True, Lang.LoadedSentences.CC049, Lang.LoadedSentences.CC050, Lang.LoadedSentences.CC051, 120, 115, 116, True, True)
        setQuestion(115, Lang.LoadedSentences.CC052, False, False, False, "", "", "", 120, 0, 0, True, True)
        setQuestion(116, Lang.LoadedSentences.CC053, False, False, False, "", "", "", 120, 0, 0, True, True)
        setQuestion(120, Lang.LoadedSentences.CC054, False, False, False, "", "", "", 200, 0, 0, True, True)
        setQuestion(130, Lang.LoadedSentences.CC055, False, False, False, "", "", "", 135, 0, 0, True, True)
        setQuestion(135, Lang.LoadedSentences.CC056, True, True, False, Lang.LoadedSentences.CC057, Lang.LoadedSentences.CC058, "", 70, 70, 0, True, True)
        setQuestion(200, Lang.LoadedSentences.CC059, False, False, False, "", "", "", 210, 0, 0, True, True)
        setQuestion(210, Lang.LoadedSentences.CC060, False, False, False, "", "", "", 220, 0, 0, True, True)
        setQuestion(220, Lang.LoadedSentences.CC061, False, False, False, "", "", "", 230, 0, 0, True, True)
        setQuestion(230, Lang.LoadedSentences.CC062, False, False, False, "", "", "", 240, 0, 0, True, True)
        setQuestion(240, Lang.LoadedSentences.CC063, False, False, False, "", "", "", 250, 0, 0, True, True)
        setQuestion(250, Lang.LoadedSentences.CC064, False, False, False, "", "", "", 260, 0, 0, True, True)
        setQuestion(260, Lang.LoadedSentences.CC065, False, False, False, "", "", "", 1000, 0, 0, True, True)
        ' Final step: Next is disabled and its next entries are 0, so only Back leaves it.
        setQuestion(1000, Lang.LoadedSentences.CC066, False, False, False, "", "", "", 0, 0, 0, True, False)

        ' Must run after the table is filled, because setFirstPos displays step 0 from
        ' arrQuestion.
        setFirstPos()

    End Sub


    ''' <summary>
    ''' コアシロン：画面遷移。初登場なら用意してあげる。
    ''' </summary>
    Private Sub methodMoveForm(ByVal nextFlow As Integer)

        Dim mainForm As FrmMain = My.Forms.FrmMain

        ' Runs each time a step is reached by Next or Back, so these actions repeat when the user
        ' returns to a step. Steps with no case here only get their texts and radios.
        Select Case nextFlow

            Case 11
                methodFormPos(PosTopRight)
                mainForm.Rdo_ViewChange_Li.PerformClick()
            Case 12
                mainForm.Rdo_ViewChange_Mst.PerformClick()
                mainForm.btnWakuTsuika.PerformClick()

            Case 20
                mainForm.Rdo_ViewChange_Mst.PerformClick()

                ' The radios keep their Enabled state across steps, so all three are first
                ' disabled and then enabled per license bit. LicenseFlag1 enables choices 2 and 3,
                ' and LicenseFlag2 enables choice 1. methodFirstPos(20) re-enables all of them
                ' when Next leaves the step.
                rdo1.Enabled = False
                rdo2.Enabled = False
                rdo3.Enabled = False
                If (mainForm.licensefunc And mainForm.LicenseFlag1) <> 0 Then
                    rdo2.Enabled = True : rdo3.Enabled = True
                End If
                If (mainForm.licensefunc And mainForm.LicenseFlag2) <> 0 Then
                    rdo1.Enabled = True
                End If
            Case 30
                ' Choice 2 of step 30 is unavailable while nudKensaWakuBangou is below 3;
                ' methodFirstPos(30) re-enables it when Next leaves the step.
                If mainForm.nudKensaWakuBangou.Value < 3 Then
                    rdo2.Enabled = False
                End If
            Case 33
                methodFormPos(PosTopRight)
                mainForm.Rdo_ViewChange_Mst.PerformClick()
            Case 35
                methodFormPos(PosTopRight)
                mainForm.da_cmdMethodChange.PerformClick()
            Case 48
                methodFormPos(PosTopLeft)
            Case 50
                mainForm.Rdo_ViewChange_Li.PerformClick()
            Case 60
                methodFormPos(PosBottomRight)
            Case 62
                mainForm.Rdo_ViewChange_Li.PerformClick()
            Case 64
                methodFormPos(PosBottomRight)
                mainForm.Rdo_ViewChange_DUT.PerformClick()
            Case 66
                methodFormPos(PosBottomRight)
                mainForm.da_btnSunpouHenkan.PerformClick()
            Case 55
                methodFormPos(PosBottomRight)
                mainForm.Rdo_ViewChange_DUT.PerformClick()
            Case 58
                methodFormPos(PosBottomLeft)
            Case 70
                methodFormPos(PosTopRight)
                mainForm.Rdo_ViewChange_Mst.PerformClick()
            Case 72
                mainForm.Rdo_ViewChange_Li.PerformClick()
            Case 80
                methodFormPos(PosTopRight)
                mainForm.Rdo_ViewChange_Mst.PerformClick()
            Case 84
                methodFormPos(PosBottomRight)
            Case 95
                methodFormPos(PosTopRight)
                mainForm.Rdo_ViewChange_Mst.PerformClick()
            Case 105
                methodFormPos(PosTopRight)
                mainForm.Rdo_ViewChange_Mst.PerformClick()
            Case 110
                methodFormPos(PosBottomRight)

            Case 130
                methodFormPos(PosTopRight)
                mainForm.tabMasterMask.SelectedTab = mainForm.tabSColor
                mainForm.btnColorPicker.PerformClick()

            Case 200
                methodFormPos(PosBottomRight)
            Case 210
                mainForm.Rdo_ViewChange_Li.PerformClick()
            Case 220
                methodFormPos(PosBottomRight)
            Case 240
                methodFormPos(PosTopRight)

            Case 260
                methodFormPos(PosBottomRight)
            Case 1000
                ' Hidden on reaching the final step; btnBack_Click shows it again.
                pctConci.Visible = False
        End Select

        mainForm = Nothing
    End Sub
    ''' <summary>
    ''' フォーム位置セッティング
    ''' </summary>
    ''' <param name="pos">目標地点にきめた数字で設定</param>
    Private Sub methodFormPos(ByVal pos As Integer)

        Dim screen_area As Rectangle = Screen.PrimaryScreen.WorkingArea
        Dim mainForm As FrmMain = My.Forms.FrmMain
        Dim nowY As Integer
        Dim nowX As Integer

        ' Left variants align with the main form's left edge. Bottom variants align both forms'
        ' bottom edges through main Top + main Height − own Height. Right variants place this form
        ' just right of Pic_Master, or flush with the working area's right edge when it would not
        ' fit. Example: main Left 100, Pic_Master width 800, own width 300 and work area width
        ' 1920 give 1200 < 1920, so X = 900. With Left 1000 the sum is 2100, so X = 1920 − 300 =
        ' 1620. An unlisted pos leaves both values at 0.
        Select Case pos

            Case PosTopLeft
                nowY = mainForm.Top
                nowX = mainForm.Left
            Case PosBottomLeft
                nowY = mainForm.Top + (mainForm.Height - Me.Height)
                nowX = mainForm.Left
            Case PosTopRight
                nowY = mainForm.Top
                If mainForm.Left + mainForm.Pic_Master.Width + Me.Width < screen_area.Width Then
                    nowX = mainForm.Left + mainForm.Pic_Master.Width
                Else
                    nowX = screen_area.Width - Me.Width
                End If
            Case PosBottomRight
                nowY = mainForm.Top + (mainForm.Height - Me.Height)
                If mainForm.Left + mainForm.Pic_Master.Width + Me.Width < screen_area.Width Then
                    nowX = mainForm.Left + mainForm.Pic_Master.Width
                Else
                    nowX = screen_area.Width - Me.Width
                End If
        End Select

        mainForm = Nothing
        Me.Left = nowX
        Me.Top = nowY
    End Sub

    ''' <summary>
    ''' Applies the answer given on the step being left to FrmMain, keyed by that step's number, and
    ''' runs before Next reads the radios. Some cases also restore radio Enabled state or force the
    ''' radio that decides the next step.
    ''' </summary>
    Private Sub methodFirstPos(ByVal nextFlow As Integer)
        ' 最初のページギミック
        Dim mainForm As FrmMain = My.Forms.FrmMain

        Select Case nextFlow
            Case 11
                mainForm.btnNewMaster.PerformClick()
                mainForm.Rdo_ViewChange_Mst.PerformClick()
            Case 20
                ' rdo3 only checks rdoKenshutuhoushiki_shiteishoku and leaves tabMeasMode on
                ' whatever tab it already shows.
                If rdo1.Checked = True Then
                    mainForm.tabMeasMode.SelectedTab = mainForm.tabpageDimAngle
                ElseIf rdo2.Checked = True Then
                    mainForm.tabMeasMode.SelectedTab = mainForm.tabpageColorCompare
                    mainForm.rdoKenshutuhoushiki_master.Checked = True
                ElseIf rdo3.Checked = True Then
                    mainForm.rdoKenshutuhoushiki_shiteishoku.Checked = True
                End If

                ' Undoes the license-based disabling from methodMoveForm(20), so later steps start
                ' with all radios enabled.
                rdo1.Enabled = True : rdo2.Enabled = True : rdo3.Enabled = True

            Case 30
                If rdo1.Checked = True Then
                    mainForm.da_chkCalcDiff.Checked = False
                ElseIf rdo2.Checked = True Then
                    mainForm.da_chkCalcDiff.Checked = True
                End If
                rdo2.Enabled = True
            Case 35
                ' 自該値
                Dim head As String = My.Forms.frmMethod.ItemName.Substring(0, 1)
                ' Forces the branch of step 35. An ItemName starting with "a" checks rdo1 (next
                ' step 50), and anything else checks rdo2 (next step 60).
                If head = "a" Then
                    rdo1.Checked = True
                Else
                    rdo2.Checked = True
                End If
            Case 42
                mainForm.da_chkCalcDiff.Checked = False
            Case 75
                ' Only choice 2 of step 75 changes FrmMain; choice 1 leaves the alignment settings
                ' as they are.
                If rdo1.Checked = False Then
                    If rdo2.Checked = True Then
                        mainForm.al_TabAlgnMode.SelectedTab = mainForm.al_tabpageJidou
                        mainForm.al_rdoNoAlgn.Checked = True
                    End If
                End If
            Case 80
                If rdo1.Checked = True Then
                    mainForm.al_TabAlgnMode.SelectedTab = mainForm.al_tabpageJidou
                    mainForm.al_rdoOmakase.Checked = True
                ElseIf rdo2.Checked = True Then
                    mainForm.al_TabAlgnMode.SelectedTab = mainForm.al_tabpageJidou
                    mainForm.al_rdoMaewakuTekiyou.Checked = True
                ElseIf rdo3.Checked = True Then
                    mainForm.al_TabAlgnMode.SelectedTab = mainForm.al_tabpageShudou
                    mainForm.al_rdoPattern.Checked = True
                End If
            Case 90
                If rdo1.Checked = True Then
                    mainForm.Chk_AlnTL.Checked = True
                ElseIf rdo2.Checked = True Then
                    mainForm.Chk_AlnTL.Checked = False
                End If
            Case 100
                If rdo1.Checked = True Then
                    mainForm.Chk_AlnRot.Checked = True
                ElseIf rdo2.Checked = True Then
                    mainForm.Chk_AlnRot.Checked = False
                End If
            Case 130
                mainForm.btnColorPickerCancel.PerformClick()
            Case 135
                If rdo1.Checked = True Then
                    mainForm.rdoSC_ThisClolor.Checked = True
                ElseIf rdo2.Checked = True Then
                    mainForm.rdoSC_OtherColor.Checked = True
                End If
        End Select

        mainForm = Nothing
    End Sub

    Private Sub setFirstPos()
        ' 最初からスタートする

        ' カーソル設定
        numNowFlow = 0
        ' Resets the cursor and seeds the history with step 0; older entries above it are
        ' overwritten only as Next advances.
        listFlow(numNowFlow) = 0

        ' 0が最初にとる値
        methodSetForm(0)

    End Sub



    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click

        btnNext.Visible = False

        ' クエスチョン更新前にギミック発動
        methodFirstPos(listFlow(numNowFlow))

        ' クエスチョンの値をとる
        Dim numNext As Integer

        ' The checked radio is recorded as the step's answer so Back can restore it, and its
        ' ANext, BNext or CNext gives the next step. If no radio is checked, numNext stays 0 and
        ' the flow returns to step 0.
        If rdo1.Checked = True Then
            arrQuestion(listFlow(numNowFlow)).selectedList = 1
            numNext = arrQuestion(listFlow(numNowFlow)).ANext
        ElseIf rdo2.Checked = True Then
            arrQuestion(listFlow(numNowFlow)).selectedList = 2
            numNext = arrQuestion(listFlow(numNowFlow)).BNext
        ElseIf rdo3.Checked = True Then
            arrQuestion(listFlow(numNowFlow)).selectedList = 3
            numNext = arrQuestion(listFlow(numNowFlow)).CNext
        End If

        ' クエスチョンを更新させる
        methodSetForm(numNext)
        ' The new step is displayed before the cursor advances. methodMoveForm runs only after the
        ' step is stored, so it acts on the step now shown.
        numNowFlow += 1

        ' カーソルにためる
        listFlow(numNowFlow) = numNext

        ' 移動後ギミック
        methodMoveForm(listFlow(numNowFlow))

        btnNext.Visible = True
    End Sub

    ''' <summary>
    ''' Back does not run methodFirstPos, so settings already pushed to FrmMain by earlier Next
    ''' clicks stay in place; only the earlier step's on-arrival actions repeat.
    ''' </summary>
    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        btnBack.Visible = False

        ' 一つ前に戻す
        numNowFlow -= 1

        ' クエスチョンを更新させる
        methodSetForm(listFlow(numNowFlow))

        methodMoveForm(listFlow(numNowFlow))

        btnBack.Visible = True
        ' Restores the picture that reaching step 1000 hides; this runs on every Back.
        pctConci.Visible = True
    End Sub

    ''' <summary>
    ''' Copies one step's settings onto the shared controls. A selectedList stored on an earlier
    ''' visit re-checks that radio, so a revisited step shows its previous answer.
    ''' </summary>
    Private Sub methodSetForm(ByVal intNumQuestion As Integer)
        ' クエスチョンリストから設定をとってくる

        Dim NowQ As QuestionStep = arrQuestion(intNumQuestion)

        ' 再作成と同じ
        methodSetRadioVisible(NowQ.source1, NowQ.source2, NowQ.source3)
        methodSetSelectedRadio(NowQ.selectedList)

        lblQ.Text = NowQ.questionSentence
        rdo1.Text = NowQ.questionA
        rdo2.Text = NowQ.questionB
        rdo3.Text = NowQ.questionC

        btnBack.Enabled = NowQ.back
        btnNext.Enabled = NowQ.ok

        methodSetRadioVisible(NowQ.source1, NowQ.source2, NowQ.source3)
        methodSetSelectedRadio(NowQ.selectedList)

        lblQ.Text = NowQ.questionSentence
        rdo1.Text = NowQ.questionA
        rdo2.Text = NowQ.questionB
        rdo3.Text = NowQ.questionC

        btnBack.Enabled = NowQ.back
        btnNext.Enabled = NowQ.ok

        NowQ = Nothing
    End Sub

    ''' <summary>
    ''' Each lblShp label follows the visibility of its radio.
    ''' </summary>
    Private Sub methodSetRadioVisible(ByVal source1 As Boolean, ByVal source2 As Boolean, ByVal source3 As Boolean)
        rdo1.Visible = source1
        rdo2.Visible = source2
        rdo3.Visible = source3
        lblShp1.Visible = source1
        lblShp2.Visible = source2
        lblShp3.Visible = source3
    End Sub
    Private Sub methodSetSelectedRadio(ByVal selected As Integer)
        If selected = 1 Then
            rdo1.Checked = True
        ElseIf selected = 2 Then
            rdo2.Checked = True
        ElseIf selected = 3 Then
            rdo3.Checked = True
        ElseIf selected = 0 Then
            rdo1.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Creates the step's entry on first use and sets every field except selectedList. Calling it
    ''' again for the same step replaces its settings but keeps any recorded answer.
    ''' </summary>
    Private Sub setQuestion(ByVal intFlow As Integer, ByVal questionSentence As String, ByVal source1 As Boolean, ByVal source2 As Boolean, ByVal source3 As Boolean, ByVal questionA As String, ByVal questionB As String, ByVal questionC As String, ByVal ANext As Integer, ByVal BNext As Integer, ByVal CNext As Integer, ByVal canBack As Boolean, ByVal ok As Boolean)

        If IsNothing(arrQuestion(intFlow)) Then
            arrQuestion(intFlow) = New QuestionStep
        End If

        arrQuestion(intFlow).questionSentence = questionSentence
        arrQuestion(intFlow).source1 = source1
        arrQuestion(intFlow).source2 = source2
        arrQuestion(intFlow).source3 = source3
        arrQuestion(intFlow).questionA = questionA
        arrQuestion(intFlow).questionB = questionB
        arrQuestion(intFlow).questionC = questionC
        arrQuestion(intFlow).ANext = ANext
        arrQuestion(intFlow).BNext = BNext
        arrQuestion(intFlow).CNext = CNext
        arrQuestion(intFlow).back = canBack
        arrQuestion(intFlow).ok = ok

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Dispose releases this form. The history and recorded answers live only in its fields, so
        ' the walkthrough does not survive it.
        Dispose()
    End Sub

    Private Sub link_slinfo_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles link_slinfo.LinkClicked
        ' Process.Start hands the localized CC067 text to the shell, so what opens depends on that
        ' sentence's content.
        System.Diagnostics.Process.Start(Lang.LoadedSentences.CC067)

    End Sub
End Class
