' Runs the settings form's options and communication pages and mirrors many settings straight onto
' the main window. The five optional features are handled as three parallel control arrays (action
' button, deactivate button, status label), indexed 0 to 4. Each index matches a bit of the
' license flags and a license slot number. InitializeSettingControls must fill those arrays before
' UpdateOptionButtons, DisableDeActivateButtons or the option click handlers run. The
' communication radio buttons switch which input groups are editable, and ValidateCommSettings
' checks the chosen mode when OK is pressed: -1 on the first failed check, 0 otherwise.
Imports System.Net
Imports System.Net.Sockets

Partial Public Class FrmSettings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows the license state of options 0 to 4 from one bit each in the loaded flags. A set bit
    ''' shows the option as active: deactivate enabled, bold lime label. A clear bit shows it as
    ''' available: action enabled, deactivate disabled. The clear-bit branch leaves label color and
    ''' font as they were; the deactivate handler is what restores the regular look.
    ''' </summary>
    Friend Sub UpdateOptionButtons()
        Dim flags As ULong = My.Forms.LicenseForm.LoadLicenseFlags()
        Dim bit As ULong
        For i As Integer = 0 To 4
            ' Bit i is 1 shifted left by i, so i runs over 1, 2, 4, 8, 16. For example flags = 5
            ' (binary 101) marks options 0 and 2 active and options 1, 3 and 4 available.
            bit = CULng(1 << i)
            If (flags And bit) > 0 Then
                ' Index 3 is the special-cameras option; its action button keeps its current
                ' Enabled state when licensed, and its click handler also opens the camera choice
                ' dialog.
                If i <> 3 Then
                    ActionButtons(i).Enabled = False
                End If
                NavigationButtons(i).Enabled = True
                StatusLabels(i).Text = Lang.LoadedSentences.SE056
                StatusLabels(i).ForeColor = Color.Lime
                StatusLabels(i).Font = New Font(StatusLabels(i).Font, FontStyle.Bold)
            Else
                ActionButtons(i).Enabled = True
                NavigationButtons(i).Enabled = False
                StatusLabels(i).Text = Lang.LoadedSentences.SE057
            End If
        Next
    End Sub
    Friend Sub DisableDeActivateButtons()
        ' Disables the deactivate button of every option without touching the action buttons or
        ' labels.
        For cnt As Integer = 0 To 4
            NavigationButtons(cnt).Enabled = False
        Next
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' ValidateCommSettings returns -1 on failure, which converts to True here; 0 (success)
        ' converts to False and falls through to closing.
        If ValidateCommSettings() Then
            ' On failure the user has already seen a message box, and the form stays open on the
            ' tpAfterBoot page.
            tabSettings.SelectTab(tpAfterBoot)
            Exit Sub
        End If

        ' Hide rather than Close, so this form instance and the values in its controls stay
        ' available. The dialog result ends ShowDialog as well, which gives the main window back
        ' its input also where hiding alone would leave it disabled (Mono).
        Me.DialogResult = DialogResult.OK
        Me.Hide()
        ' Gives focus back to the main window once the hidden dialog ends.
        frmMain.Activate()
    End Sub

    Private Sub Btn_NGColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_NGColor.Click
        Dim newColor As Color
        ' The picker's False return is taken as a completed pick; on any other result the preview
        ' color is left as it was.
        If Not StdUtilities.ColorPicker(Pic_NGColor.BackColor, newColor) Then
            Pic_NGColor.BackColor = newColor
        End If
    End Sub

    Private Sub Btn_FoundColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_FoundColor.Click
        Dim newColor As Color
        If Not StdUtilities.ColorPicker(Pic_FoundColor.BackColor, newColor) Then
            Pic_FoundColor.BackColor = newColor
        End If
    End Sub

    Private Sub Btn_ImgDirOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_ImgDirOk.Click
        ' Return value is discarded here; the function form exists so other code can call the same
        ' browse and read the result.
        BrowseOkImageDir()
    End Sub

    ''' <summary>
    ''' Lets the user pick the folder for OK result images, starting from the current text. An empty
    ''' result leaves the text box unchanged, but the empty string is still returned so callers can
    ''' tell that nothing was chosen.
    ''' </summary>
    Friend Function BrowseOkImageDir() As String
        Dim ret As String
        ret = StdUtilities.GetDir(Lang.LoadedSentences.SE000, txtKekkaGazouPathOk.Text, Me)
        If ret <> "" Then
            txtKekkaGazouPathOk.Text = ret
        End If

        Return ret
    End Function

    Private Sub Btn_ImgDirNg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_ImgDirNg.Click
        BrowseNgImageDir()
    End Sub

    ''' <summary>
    ''' Same as BrowseOkImageDir but for the NG result image folder and its own prompt.
    ''' </summary>
    Friend Function BrowseNgImageDir() As String
        Dim ret As String
        ret = StdUtilities.GetDir(Lang.LoadedSentences.SE001, txtKekkaGazouPathNg.Text, Me)
        If ret <> "" Then
            txtKekkaGazouPathNg.Text = ret
        End If

        Return ret
    End Function

    Private Sub btnKekkaFileHozonsaki_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKekkaFileHozonsaki.Click
        Dim ret As String

        ' Offers a CSV file name starting at the stored result path; only a non-empty answer
        ' replaces the text box.
        ret = StdUtilities.MakeFName(Lang.LoadedSentences.SE002, InspectionEngine.CommonParams.kekkahozon_path, "CSV")
        If ret <> "" Then
            txtKekkaFilePath.Text = ret
        End If
    End Sub

    Private Sub btnWakuColor_Now_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWakuColor_Now.Click
        Dim newColor As Color
        ' Color of the current frame; applied only when the picker returns False, as in the other
        ' color buttons.
        If Not StdUtilities.ColorPicker(pctWakuColor_Now.BackColor, newColor) Then
            pctWakuColor_Now.BackColor = newColor
        End If
    End Sub

    Private Sub btnWakuColor_Others_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWakuColor_Others.Click
        Dim newcolor As Color

        ' Same pattern for the color of the other frames.
        If Not (StdUtilities.ColorPicker(pctWakuColor_Others.BackColor, newcolor)) Then
            pctWakuColor_Others.BackColor = newcolor
        End If
    End Sub

    Private Sub chkCloseButtonHide_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCloseButtonHide.CheckedChanged
        ' Hiding the end button and the control box together removes both ways of closing the main
        ' window from its own title and buttons.
        If chkCloseButtonHide.Checked Then
            frmMain.btnEnd.Visible = False
            frmMain.ControlBox = False
        Else
            frmMain.btnEnd.Visible = True
            frmMain.ControlBox = True
        End If
    End Sub

    ''' <summary>
    ''' Reopens device selection on the main form with the live view paused, then restores the live
    ''' view to its earlier state.
    ''' </summary>
    Private Sub btnCamSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCamSelect.Click
        Dim cnt As Integer
        Dim LiveStatus As Boolean

        ' Remember whether live view was running so the same state is restored, not forced on.
        LiveStatus = frmMain.tmrLive.Enabled

        frmMain.tmrLive.Enabled = False 'dc1394_slcr does not allow to be accessed from 2 or more threads at the same time.
        ' -1 is passed straight to SelectDevice; what it selects is decided there.
        frmMain.SelectDevice(-1)

        ' 301 passes of a 10 ms sleep plus DoEvents keep the UI responsive for about 3 seconds,
        ' for example 301 × 10 ms ≈ 3.01 s, before live view may restart.
        For cnt = 0 To 300
            Threading.Thread.Sleep(10)
            Application.DoEvents()
        Next

        ' Restored after the wait, so the timer only resumes if it was on when the button was
        ' pressed.
        frmMain.tmrLive.Enabled = LiveStatus
    End Sub

    Private Sub ValidateSocketPort(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtSocetPort.Validating
        ' Setting e.Cancel keeps focus in the port box until its text passes IsNumeric.
        If Not IsNumeric(txtSocetPort.Text) Then
            e.Cancel = True
            MsgBox(Lang.LoadedSentences.SE003, MsgBoxStyle.Exclamation)
        End If
    End Sub

    Private Sub txtLED_ComPort_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtLED_ComPort.Validating
        ' Reads the text through sender, so the handler works for whichever box raised it; the
        ' message shares SE004 with the resolution check.
        If Not IsNumeric(DirectCast(sender, TextBox).Text) Then
            e.Cancel = True
            MsgBox(Lang.LoadedSentences.SE004, MsgBoxStyle.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' Fills the socket IP box with an address of this computer. Zero addresses shows a message.
    ''' Exactly one address is used whatever its family. Several addresses are filtered to IPv4 and
    ''' offered in a list dialog.
    ''' </summary>
    Private Sub btnGetIP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetIP.Click
        Dim tcpiplist As IPAddress()
        Dim addr As System.Net.IPAddress
        Dim myipaddr As frmIPAddr

        Dim strHostName As String
        strHostName = System.Net.Dns.GetHostName
        tcpiplist = System.Net.Dns.GetHostAddresses(strHostName)
        ' GetHostAddresses can return an empty array, which is reported instead of indexed.
        If tcpiplist.Length = 0 Then
            MsgBox(Lang.LoadedSentences.SE005, vbInformation)
        ElseIf tcpiplist.Length = 1 Then
            ' With a single address no IPv4 filter is applied, so an IPv6 address can land in the
            ' box.
            txtSocetIP.Text = tcpiplist(0).ToString
        Else
            myipaddr = New frmIPAddr
            For Each addr In tcpiplist
                ' Only InterNetwork (IPv4) addresses are listed when there is a choice.
                If addr.AddressFamily = AddressFamily.InterNetwork Then
                    myipaddr.lstIPAddr.Items.Add(addr.ToString)
                End If
            Next
            ' Every address may have been IPv6, leaving the list empty; that case gets the same
            ' message as no address.
            If myipaddr.lstIPAddr.Items.Count = 0 Then
                MsgBox(Lang.LoadedSentences.SE005, vbInformation)
            Else
                ' Preselecting the first entry means closing the dialog without a choice still
                ' yields an address.
                myipaddr.lstIPAddr.SelectedIndex = 0
                myipaddr.ShowDialog()
                ' The dialog result is not checked; whatever is selected in the list when it
                ' closes is copied.
                txtSocetIP.Text = myipaddr.lstIPAddr.Text
            End If
            ' Disposed in both branches, since the dialog was created here for this click only.
            myipaddr.Dispose()
        End If
    End Sub

    Private Sub rdoCommNone_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoCommNone.CheckedChanged
        ' CheckedChanged fires for the button being unchecked too, so each mode handler acts only
        ' on the button that became checked; "none" disables every communication input.
        If rdoCommNone.Checked Then
            txtSocetPort.Enabled = False
            cboSocketPC.Enabled = False
            txtSocetIP.Enabled = False
            btnGetIP.Enabled = False
            cboSocketDelimiter.Enabled = False
            txtTxtExchCommand.Enabled = False
            txtTxtExchResp.Enabled = False
            btnCommTxtCmd.Enabled = False
            btnCommTxtResp.Enabled = False
            cboComPort.Enabled = False
        End If
    End Sub

    Private Sub rdoCommSocket_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoCommSocket.CheckedChanged
        If rdoCommSocket.Checked Then
            txtSocetPort.Enabled = True
            cboSocketPC.Enabled = True
            cboSocketDelimiter.Enabled = True
            ' Index 1 of cboSocketPC is the remote-PC choice that needs an address; at index 0 the
            ' IP box and button stay as they were, and cboSocketPC_SelectedIndexChanged sets them.
            If cboSocketPC.SelectedIndex = 1 Then
                txtSocetIP.Enabled = True
                btnGetIP.Enabled = True
            End If
            txtTxtExchCommand.Enabled = False
            txtTxtExchResp.Enabled = False
            btnCommTxtCmd.Enabled = False
            btnCommTxtResp.Enabled = False
            cboComPort.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Text exchange enables only the command and response file fields and their browse buttons.
    ''' </summary>
    Private Sub rdoCommTxtExch_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoCommTxtExch.CheckedChanged
        If rdoCommTxtExch.Checked Then
            txtSocetPort.Enabled = False
            cboSocketPC.Enabled = False
            txtSocetIP.Enabled = False
            btnGetIP.Enabled = False
            cboSocketDelimiter.Enabled = False
            txtTxtExchCommand.Enabled = True
            txtTxtExchResp.Enabled = True
            btnCommTxtCmd.Enabled = True
            btnCommTxtResp.Enabled = True
            cboComPort.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' RS-232C mode enables only the COM port box.
    ''' </summary>
    Private Sub rdoComm232C_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoComm232C.CheckedChanged
        If rdoComm232C.Checked Then
            txtSocetPort.Enabled = False
            cboSocketPC.Enabled = False
            txtSocetIP.Enabled = False
            btnGetIP.Enabled = False
            cboSocketDelimiter.Enabled = False
            txtTxtExchCommand.Enabled = False
            txtTxtExchResp.Enabled = False
            btnCommTxtCmd.Enabled = False
            btnCommTxtResp.Enabled = False
            cboComPort.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Remoting mode needs no inputs here, so everything is disabled as in the "none" mode.
    ''' </summary>
    Private Sub rdoCommRemoting_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoCommRemoting.CheckedChanged
        If rdoCommRemoting.Checked Then
            txtSocetPort.Enabled = False
            cboSocketPC.Enabled = False
            txtSocetIP.Enabled = False
            btnGetIP.Enabled = False
            cboSocketDelimiter.Enabled = False
            txtTxtExchCommand.Enabled = False
            txtTxtExchResp.Enabled = False
            btnCommTxtCmd.Enabled = False
            btnCommTxtResp.Enabled = False
            cboComPort.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Index 0 fixes the address to "localhost" and locks it; any other index, including -1 for no
    ''' selection, clears the box for entry. ValidateCommSettings then rejects an empty address at
    ''' index 1.
    ''' </summary>
    Private Sub cboSocketPC_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSocketPC.SelectedIndexChanged
        If cboSocketPC.SelectedIndex = 0 Then
            txtSocetIP.Enabled = False
            txtSocetIP.Text = "localhost"
            btnGetIP.Enabled = False
        Else
            txtSocetIP.Enabled = True
            txtSocetIP.Text = ""
            btnGetIP.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Checks only the inputs of the selected mode and stops at the first failure with a message
    ''' and -1. Passing, as well as the none and remoting modes, leaves the Integer result at its
    ''' default 0.
    ''' </summary>
    Private Function ValidateCommSettings() As Integer
        If rdoCommNone.Checked Then
        ElseIf rdoCommSocket.Checked Then
            If Not IsNumeric(txtSocetPort.Text) Then
                MsgBox(Lang.LoadedSentences.SE006, MsgBoxStyle.Exclamation)
                ValidateCommSettings = -1
                Exit Function
            End If
            ' Both sides of And are evaluated, but both are plain property reads.
            If cboSocketPC.SelectedIndex = 1 And txtSocetIP.Text = "" Then
                MsgBox(Lang.LoadedSentences.SE007, MsgBoxStyle.Exclamation)
                ValidateCommSettings = -1
                Exit Function
            End If
        ElseIf rdoCommTxtExch.Checked Then
            ' Both exchange files must already exist; the command file is checked first, so its
            ' message wins when both are missing.
            If Not System.IO.File.Exists(txtTxtExchCommand.Text) Then
                MsgBox(Lang.LoadedSentences.SE008, MsgBoxStyle.Exclamation)
                ValidateCommSettings = -1
                Exit Function
            End If
            If Not System.IO.File.Exists(txtTxtExchResp.Text) Then
                MsgBox(Lang.LoadedSentences.SE009, MsgBoxStyle.Exclamation)
                ValidateCommSettings = -1
                Exit Function
            End If
        ElseIf rdoComm232C.Checked Then
            ' Only emptiness is checked here; the port name itself is not compared with existing
            ' ports.
            If cboComPort.Text = "" Then
                MsgBox(Lang.LoadedSentences.SE010, MsgBoxStyle.Exclamation)
                ValidateCommSettings = -1
                Exit Function
            End If
        ElseIf rdoCommRemoting.Checked Then
        End If
    End Function

    Private Sub btnCommTxtCmd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCommTxtCmd.Click
        ' The chosen file name replaces the box text directly, starting with no folder and a TXT
        ' filter.
        txtTxtExchCommand.Text = StdUtilities.GetFName(Lang.LoadedSentences.SE011, "", "TXT")
    End Sub

    Private Sub btnCommTxtResp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCommTxtResp.Click
        txtTxtExchResp.Text = StdUtilities.GetFName(Lang.LoadedSentences.SE012, "", "TXT")
    End Sub

    Private Sub chkNoHint_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNoHint.CheckedChanged
        ' One switch turns tooltips on or off on this form, the mask form pen tooltip and the main
        ' window together.
        If chkNoHint.Checked Then
            ToolTips.Active = False
            frmMask.TT_Pen.Active = False
            frmMain.ToolTip1.Active = False
        Else
            ToolTips.Active = True
            frmMask.TT_Pen.Active = True
            frmMain.ToolTip1.Active = True
        End If
    End Sub

    ''' <summary>
    ''' Sets up controls that depend on loaded language text and builds the option control arrays.
    ''' It must run before any method here that indexes ActionButtons, NavigationButtons or
    ''' StatusLabels.
    ''' </summary>
    Friend Sub InitializeSettingControls()
        cboSocketDelimiter.Items.Clear()
        ' Item order gives the delimiter indices: 0 None, 1 CrLf, 2 Cr, 3 Lf.
        cboSocketDelimiter.Items.Add("None")
        cboSocketDelimiter.Items.Add("CrLf")
        cboSocketDelimiter.Items.Add("Cr")
        cboSocketDelimiter.Items.Add("Lf")

        With ToolTips
            .SetToolTip(chkLogSave, Lang.LoadedSentences.SE013)
            .SetToolTip(btnKekkaFileHozonsaki, Lang.LoadedSentences.SE014)
            .SetToolTip(txtKekkaFilePath, Lang.LoadedSentences.SE015)
            .SetToolTip(Chk_HozonOK, Lang.LoadedSentences.SE016)
            .SetToolTip(cboKekkaGazouFmt_OK, Lang.LoadedSentences.SE017)
            .SetToolTip(Btn_ImgDirOk, Lang.LoadedSentences.SE018)
            .SetToolTip(txtKekkaGazouPathOk, Lang.LoadedSentences.SE019)
            .SetToolTip(Chk_HozonNG, Lang.LoadedSentences.SE020)
            .SetToolTip(cboKekkaGazouFmt_NG, Lang.LoadedSentences.SE021)
            .SetToolTip(Btn_ImgDirNg, Lang.LoadedSentences.SE022)
            .SetToolTip(txtKekkaGazouPathNg, Lang.LoadedSentences.SE023)
            .SetToolTip(Btn_NGColor, Lang.LoadedSentences.SE024)
            .SetToolTip(btnWakuColor_Now, Lang.LoadedSentences.SE025)
            .SetToolTip(btnWakuColor_Others, Lang.LoadedSentences.SE026)
            .SetToolTip(nudWakuWidth_Now, Lang.LoadedSentences.SE027)
            .SetToolTip(nudWakuWidth_Others, Lang.LoadedSentences.SE028)
            .SetToolTip(Chk_SoundOk, Lang.LoadedSentences.SE029)
            .SetToolTip(Chk_SoundNg, Lang.LoadedSentences.SE030)
            .SetToolTip(chkNGWaku, Lang.LoadedSentences.SE031)
            .SetToolTip(chkCloseButtonHide, Lang.LoadedSentences.SE032)
            .SetToolTip(chkNoHint, Lang.LoadedSentences.SE033)
            .SetToolTip(rdoKenshuturituKeisan_Pixels, Lang.LoadedSentences.SE034)
            .SetToolTip(rdoKenshuturituKeisan_WAKU, Lang.LoadedSentences.SE035)
            .SetToolTip(rdoCommNone, Lang.LoadedSentences.SE036)
            .SetToolTip(rdoCommSocket, Lang.LoadedSentences.SE037)
            .SetToolTip(txtSocetPort, Lang.LoadedSentences.SE038)
            .SetToolTip(cboSocketPC, Lang.LoadedSentences.SE039)
            .SetToolTip(txtSocetIP, Lang.LoadedSentences.SE040)
            .SetToolTip(btnGetIP, Lang.LoadedSentences.SE041)
            .SetToolTip(rdoCommTxtExch, Lang.LoadedSentences.SE042)
            .SetToolTip(txtTxtExchCommand, Lang.LoadedSentences.SE043)
            .SetToolTip(txtTxtExchResp, Lang.LoadedSentences.SE044)
            .SetToolTip(btnCommTxtCmd, Lang.LoadedSentences.SE045)
            .SetToolTip(btnCommTxtResp, Lang.LoadedSentences.SE046)
            .SetToolTip(rdoComm232C, Lang.LoadedSentences.SE047)
            .SetToolTip(cboComPort, Lang.LoadedSentences.SE048)
            .SetToolTip(rdoCommRemoting, Lang.LoadedSentences.SE049)
            .SetToolTip(chkNoCamAlways, Lang.LoadedSentences.SE050)
            .SetToolTip(chkNoCamWindowHideAlways, Lang.LoadedSentences.SE051)
            .SetToolTip(chkDispLastMasterOnBoot, Lang.LoadedSentences.SE052)
            .SetToolTip(btnCamSelect, Lang.LoadedSentences.SE053)
            .SetToolTip(btnOK, Lang.LoadedSentences.SE054)
            .SetToolTip(chkShowResult, Lang.LoadedSentences.SE055)
            .SetToolTip(chkIncludeAxisAddressToFilename, "Turn ON if you want to include XY stage addresses in the filename.")
        End With

        'Enable buttons for dialogs 
        ActionButtons(0) = btnOpt_ExtendedAlignment
        ' Array positions 0 to 4 must match the license bit and slot numbers used by
        ' UpdateOptionButtons and the option click handlers.
        ActionButtons(1) = btnOpt_MultiMask
        ActionButtons(2) = btnOpt_RingInspectionFrame
        ActionButtons(3) = btnOpt_SpecialCameras
        ActionButtons(4) = btnOpt_ExtCmd

        StatusLabels(0) = lblOpt_ExtendedAlignment
        StatusLabels(1) = lblOpt_MultiMask
        StatusLabels(2) = lblOpt_RingInspectionFrame
        StatusLabels(3) = lblOpt_SpecialCameras
        StatusLabels(4) = lblOpt_ExtCmd

        'Disable buttons for dialogs 
        NavigationButtons(0) = btnOpt_ExtendedAlignment_DeActivate
        ' Deactivate buttons are stored in the same index order as their action buttons and
        ' labels.
        NavigationButtons(1) = btnOpt_MultiMask_DeActivate
        NavigationButtons(2) = btnOpt_RingInspectionFrame_DeActivate
        NavigationButtons(3) = btnOpt_SpecialCameras_DeActivate
        NavigationButtons(4) = btnOpt_ExtCmd_DeActivate
    End Sub

    Private Sub FrmSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    Private Sub chkPasswd_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPasswd.CheckedChanged
        ' The password box is editable only while the password option is checked.
        txtPasswd.Enabled = chkPasswd.Checked
    End Sub

    Private Sub chkDisableBGColor_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDisableBGColor.CheckedChanged
        If chkDisableBGColor.Checked Then
            ' Only the checked state changes the main window color; unchecking restores nothing
            ' here.
            frmMain.BackColor = System.Drawing.SystemColors.Control
        End If
    End Sub

    ''' <summary>
    ''' Keeps the pass/fail table and the pass/fail counter mutually exclusive and shows the
    ''' matching parts of the main window.
    ''' </summary>
    Private Sub chkPassFailTable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        chkPassFailTable.CheckedChanged, chkPassFailCnt.CheckedChanged
        If sender Is chkPassFailTable Then
            If chkPassFailTable.Checked Then
                ' Unchecking the counter re-enters this handler with the counter as sender. That
                ' inner call changes no check box, updates visibility once, and the outer call
                ' then repeats the same update.
                chkPassFailCnt.Checked = False
            End If
        Else
            If chkPassFailCnt.Checked Then
                chkPassFailTable.Checked = False
            End If
        End If

        With frmMain
            ' The top panel of the main window holds both displays, so it stays visible while
            ' either one is on.
            frmMain.Pnl_Top.Visible = chkPassFailTable.Checked Or chkPassFailCnt.Checked
            nudTableMax.Enabled = chkPassFailTable.Checked
            .Dgv_Result.Visible = chkPassFailTable.Checked
            .Btn_TableSave.Visible = chkPassFailTable.Checked
            .Btn_TableMax.Visible = chkPassFailTable.Checked
            .pnlPassFailCnt.Visible = chkPassFailCnt.Checked
            If chkPassFailTable.Checked Then
                chkPassFailTable.BringToFront()
            Else
                chkPassFailCnt.BringToFront()
            End If
        End With

        ' ShowPassFailCount follows the pass/fail counter display.
        If chkPassFailCnt.Checked Then
            ' Mirrors the counter check box after the visibility updates.
            ShowPassFailCount = True
        Else
            ShowPassFailCount = False
        End If
    End Sub

    ''' <summary>
    ''' Shows or closes the value list window with the size, position and column widths stored in
    ''' CommonParams.
    ''' </summary>
    Private Sub chkVList_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkVList.CheckedChanged
        Dim i As Integer

        If chkVList.Checked Then
            ' The stored size is passed through EnforceMinFormSize and the position through
            ' ClampPointToScreens, so saved values from another screen layout are adjusted before
            ' use.
            frmVList.Size = InspectionEngine.EnforceMinFormSize(New System.Drawing.Size(InspectionEngine.CommonParams.frmvlistwidth, InspectionEngine.CommonParams.frmvlistheight))
            frmVList.Location = InspectionEngine.ClampPointToScreens(New Point(InspectionEngine.CommonParams.frmvlistposx, InspectionEngine.CommonParams.frmvlistposy), frmVList.Size)
            For i = 0 To frmVList.dgvList.ColumnCount - 1
                ' One stored width per grid column; frmvlistcolwidth must have at least
                ' ColumnCount entries.
                frmVList.dgvList.Columns(i).Width = InspectionEngine.CommonParams.frmvlistcolwidth(i)
            Next

            ' The list is only shown, owned by the main window, while the main window is visible;
            ' otherwise only its size and place are set now.
            If frmMain.Visible Then
                frmVList.Show(frmMain)
                frmMain.chkShowInVList.Enabled = True
            End If
        Else
            ' Closing also disables the main window's option to show results in the list.
            frmVList.Close()
            frmMain.chkShowInVList.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Both resolution boxes must be numeric. The width must always be a multiple of 4, and the
    ''' height only when a rotate or flip setting (index above 0) is chosen.
    ''' </summary>
    Private Sub ValidateResolution(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtResolH.Validating, txtResolW.Validating
        If Not IsNumeric(DirectCast(sender, TextBox).Text) Then
            e.Cancel = True
            MsgBox(Lang.LoadedSentences.SE004, MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        If sender Is txtResolW Then
            ' A nonzero remainder converts to True: 642 Mod 4 = 2 rejects 642, while 640 Mod 4 = 0
            ' accepts it.
            If CInt(txtResolW.Text) Mod 4 Then
                e.Cancel = True
                ' The message text is taken from the form's own lblResolArb label.
                MessageBox.Show(lblResolArb.Text, "Error")
            End If
        Else
            If cboCamRotFlip.SelectedIndex > 0 Then
                If CInt(txtResolH.Text) Mod 4 Then
                    e.Cancel = True
                    MessageBox.Show("Resolution H must be a multiple of 4", "Error")
                End If
            End If
        End If
    End Sub

    Private Sub chkResolArb_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkResolArb.CheckedChanged
        ' Arbitrary resolution swaps the preset list for the free width and height boxes; focus
        ' moves to the width box so it is validated on leaving.
        If DirectCast(sender, CheckBox).Checked Then
            cboCamResol.Enabled = False
            txtResolW.Enabled = True
            txtResolH.Enabled = True
            txtResolW.Focus()
        Else
            cboCamResol.Enabled = True
            txtResolW.Enabled = False
            txtResolH.Enabled = False
        End If
    End Sub

    Private Sub chkFailLog_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFailLog.CheckedChanged
        ' The fail-log options panel is usable only while fail logging is on.
        pnlFailLog.Enabled = chkFailLog.Checked
    End Sub

    Private Sub chkFolderInspection_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        chkFolderInspection.CheckedChanged
        If chkFolderInspection.Checked Then
            ' Folder inspection forces the no-camera setting on. Together with
            ' chkNoCamAlways_CheckedChanged this keeps the rule that folder inspection is never on
            ' without it.
            chkNoCamAlways.Checked = True
            chkFolderStopOnFail.Enabled = True
            txtFolderInspection.Enabled = True
            btnFolderInspBrowse.Enabled = True
        Else
            ' Unchecking leaves the no-camera setting as the user left it.
            chkFolderStopOnFail.Enabled = False
            txtFolderInspection.Enabled = False
            btnFolderInspBrowse.Enabled = False
        End If
    End Sub

    Private Sub btnFolderInspBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFolderInspBrowse.Click
        Dim path As String = StdUtilities.GetDir("Select a folder", txtFolderInspection.Text, Me)
        ' A cancelled or empty choice keeps the previous folder text.
        If path = "" Then Exit Sub
        txtFolderInspection.Text = path
        ' The path is non-empty here, so Length - 1 is at least 0; the caret is placed just before
        ' the last character.
        txtFolderInspection.SelectionStart = txtFolderInspection.Text.Length - 1
    End Sub

    Private Sub chkNoCamAlways_CheckedChanged(sender As Object, e As EventArgs) Handles chkNoCamAlways.CheckedChanged
        ' Turning off the no-camera setting also turns off folder inspection, which depends on it.
        If chkNoCamAlways.Checked = False Then
            chkFolderInspection.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' HotPixelCheckRequested is set before PerformClick, so the OK path, including validation and hiding, runs
    ''' with it already True.
    ''' </summary>
    Private Sub btnHotpixelCorr_Click(sender As Object, e As EventArgs) Handles btnHotpixelCorr.Click
        ' When validation fails, btnOK_Click returns before hiding and nothing here clears the
        ' flag.
        HotPixelCheckRequested = True
        btnOK.PerformClick()
    End Sub

    Private Sub rdoKenshuturituKeisan_Pixels_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        rdoKenshuturituKeisan_Pixels.CheckedChanged, rdoKenshuturituKeisan_WAKU.CheckedChanged
        ' One handler serves both radio buttons; the main window label shows the unit of the
        ' detection value, pixels or percent.
        If rdoKenshuturituKeisan_Pixels.Checked Then
            frmMain.Lbl_OKNG.Text = "[Pixels]"
        Else
            frmMain.Lbl_OKNG.Text = "[%]"
        End If
    End Sub

    ''' <summary>
    ''' The four reticle picture boxes form the cross line and are shown or hidden together.
    ''' </summary>
    Private Sub chkDispCrossLine_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDispCrossLine.CheckedChanged
        With frmMain
            .pctReticleH0.Visible = chkDispCrossLine.Checked
            .pctReticleH1.Visible = chkDispCrossLine.Checked
            .pctReticleV0.Visible = chkDispCrossLine.Checked
            .pctReticleV1.Visible = chkDispCrossLine.Checked
        End With
    End Sub

    Private Sub btnCrossLineColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCrossLineColor.Click
        Dim newColor As Color
        ' After a completed pick, the preview and all four reticle boxes get the same color.
        If Not StdUtilities.ColorPicker(pctCrossLineColor.BackColor, newColor) Then
            pctCrossLineColor.BackColor = newColor

            With frmMain
                .pctReticleH0.BackColor = pctCrossLineColor.BackColor
                .pctReticleH1.BackColor = pctCrossLineColor.BackColor
                .pctReticleV0.BackColor = pctCrossLineColor.BackColor
                .pctReticleV1.BackColor = pctCrossLineColor.BackColor
            End With
        End If
    End Sub

    ''' <summary>
    ''' Line thickness is the height of the horizontal segments and the width of the vertical ones;
    ''' Convert.ToInt32 on the Decimal rounds to nearest even, so 2.5 becomes 2.
    ''' </summary>
    Private Sub nudCrossLineWidth_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudCrossLineWidth.ValueChanged
        With frmMain
            .pctReticleH0.Height = Convert.ToInt32(nudCrossLineWidth.Value)
            .pctReticleH1.Height = Convert.ToInt32(nudCrossLineWidth.Value)
            .pctReticleV0.Width = Convert.ToInt32(nudCrossLineWidth.Value)
            .pctReticleV1.Width = Convert.ToInt32(nudCrossLineWidth.Value)
        End With
    End Sub

    ''' <summary>
    ''' One handler for all five activation buttons; the clicked button's index in ActionButtons is
    ''' the license slot to check.
    ''' </summary>
    Private Sub btnOpt_ExtendedAlignment_Click(sender As Object, e As EventArgs) Handles _
        btnOpt_ExtendedAlignment.Click, btnOpt_MultiMask.Click, btnOpt_RingInspectionFrame.Click, btnOpt_SpecialCameras.Click, btnOpt_ExtCmd.Click
        Dim id As Integer = 0
        ' The scan stops at the matching button or after index 63.
        While True
            If sender Is ActionButtons(id) Then
                Exit While
            End If
            id += 1
            If id > 63 Then
                Exit While
            End If
        End While

        ' The first check passes no owner form; only a result of 0 leads to a second check owned
        ' by this form.
        Dim ret As Integer = My.Forms.LicenseForm.CheckLicenseSlot(id, Nothing, "")
        If ret = 0 Then
            ret = My.Forms.LicenseForm.CheckLicenseSlot(id, Me, "")
        End If
        ' Result 2 marks the option activated: slot 3 first opens the camera choice dialog, then
        ' the label and action button change. The deactivate button and the bold lime look are
        ' left for UpdateOptionButtons.
        If ret = 2 Then
            Select Case id
                Case 3
                    frmCamChoice.ShowDialog(Me)
            End Select
            StatusLabels(id).Text = Lang.LoadedSentences.SE056
            ActionButtons(id).Enabled = False
            MessageBox.Show(Lang.LoadedSentences.SE058, "Optional Features", MessageBoxButtons.OK, MessageBoxIcon.Information)
        ElseIf ret = 0 Then
            StatusLabels(id).Text = Lang.LoadedSentences.SE057
            ActionButtons(id).Enabled = True
            MessageBox.Show(Lang.LoadedSentences.SE059, "Optional Features", MessageBoxButtons.OK, MessageBoxIcon.Information)
        ElseIf ret = -1 Then
        Else
            MessageBox.Show("This value is not allowed")
        End If
    End Sub

    ''' <summary>
    ''' One handler for all five deactivate buttons; the index comes from NavigationButtons and
    ''' names the license file to delete.
    ''' </summary>
    Private Sub btnOpt_ExtendedAlignment_DeActivate_Click(sender As Object, e As EventArgs) Handles _
        btnOpt_ExtendedAlignment_DeActivate.Click, btnOpt_MultiMask_DeActivate.Click, btnOpt_RingInspectionFrame_DeActivate.Click, _
        btnOpt_SpecialCameras_DeActivate.Click, btnOpt_ExtCmd_DeActivate.Click
        Dim id As Integer = 0
        While True
            If sender Is NavigationButtons(id) Then
                Exit While
            End If
            id += 1
            If id > 63 Then
                Exit While
            End If
        End While

        ' Nothing is deleted unless the user confirms with Yes.
        If MessageBox.Show(Lang.LoadedSentences.SE062, "Optional Features", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        ' A True return ends the handler with the controls unchanged; only False leads to the
        ' reset below.
        If My.Forms.LicenseForm.DeleteLicenseFile(id) Then
            Exit Sub
        End If
        StatusLabels(id).Text = Lang.LoadedSentences.SE057
        ActionButtons(id).Enabled = True
        NavigationButtons(id).Enabled = False
        ' Undoes the lime color and bold font that UpdateOptionButtons applies to active options.
        StatusLabels(id).ForeColor = SystemColors.ControlText
        StatusLabels(id).Font = New Font(StatusLabels(id).Font, FontStyle.Regular)
    End Sub

    ''' <summary>
    ''' Opens the free mask editor on the master image, or on an overlay loaded from file when that
    ''' option is set and the load succeeds.
    ''' </summary>
    Private Sub btnMasterOvlEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMasterOvlEdit.Click
        Dim ret As Boolean

        ' ret stays False when loading from file is off, so the master bitmap path below is then
        ' always taken.
        If chkOvlFromFile.Checked Then
            ret = frmMaskEditFree.LoadOverlayFromFile(False)
        End If
        If Not (ret) Or Not (chkOvlFromFile.Checked) Then
            ' The editor gets the bitmap from CopyBMP24toBMP24 of the pattern bitmap and starts in
            ' master view.
            frmMaskEditFree.MasterBitmap = ImageProcessor.CopyBMP24toBMP24(InspectionEngine.PatternBitmap)
            frmMaskEditFree.pctDisp.Image = frmMaskEditFree.MasterBitmap
            frmMaskEditFree.rdoMaster.Checked = True
        End If
        ' The editor takes this form's size, with the minimum enforced, and its location clamped
        ' to the screens, so it opens over the settings form.
        frmMaskEditFree.Size = InspectionEngine.EnforceMinFormSize(Size)
        frmMaskEditFree.Location = InspectionEngine.ClampPointToScreens(Location, Size)

        frmMaskEditFree.ShowDialog(Me)
    End Sub

    Private Sub chkBtnMasterOpenAliasVisible_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBtnMasterOpenAliasVisible.CheckedChanged
        ' Shows or hides the alias button for opening a master on the main window.
        frmMain.btnMasterOpen_Alias.Visible = chkBtnMasterOpenAliasVisible.Checked
    End Sub


End Class
