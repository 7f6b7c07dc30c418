''' <summary>
''' Shows master, raw and result crops of one inspection region side by side and waits for the
''' operator to pass, fail or abort it. RunComparison picks a crop rectangle from either the region
''' frame or a defect area. It copies the three sources into new 24-bit bitmaps held in fields, then
''' polls with message pumping until a button or F1/F2 handler sets p_intReturn to zero or more.
''' MapResultToCode reads the master and step flags that RunComparison stores, so RunComparison must
''' run first. A timer toggles one right-hand image and repaints the arrow and frame on the main
''' form, while mouse-driven moves and resizes are saved to shared parameters.
''' </summary>
Public Class frmCompare

#Region "変数"
    ''' <summary>
    ''' Holds the operator's answer; cRTN_ERROR (-1) means still waiting, and RunComparison's loop
    ''' ends on any value of zero or more.
    ''' </summary>
    Private p_intReturn As Integer
    Private Const cRTN_ERROR As Integer = -1
    Private Const cRTN_OK As Integer = 0
    Private Const cRTN_NG As Integer = 1
    Private Const cRTN_ABORT As Integer = 2

    Private p_intNo As Integer
    ''' <summary>
    ''' The three crops are owned by this form: each RunComparison disposes the previous bitmap
    ''' before creating a new one, and the current ones stay assigned to the picture boxes.
    ''' </summary>
    Private p_mstImg As Bitmap
    Private p_rawImg As Bitmap
    Private p_rsltImg As Bitmap
    ''' <summary>
    ''' Kept so the flip timer can redraw the arrow on the main form after RunComparison returns
    ''' control to the message loop.
    ''' </summary>
    Private p_PosStart As Point
    Private p_boolMaster As Boolean
    Private p_boolStep1 As Boolean
    ''' <summary>
    ''' Full-size master image cropped by RunComparison; the caller must assign it before calling.
    ''' </summary>
    Friend _masterImage As Bitmap
    Friend _spareImage As Bitmap
#End Region

#Region "画面初期表示"
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' A p_area of zero width means editing (center on the region frame, arrow from the frame top);
    ''' otherwise it is a result view centered on the defect area, with the arrow ending at
    ''' posStart.
    ''' </summary>
    Friend Function RunComparison(intNo As Integer, rawImg As Bitmap, p_area As Rectangle, posStart As Point, boolMaster As Boolean, boolStep1 As Boolean) As Integer
        Dim p_boolAutoSize As Boolean = False
        Dim p_sizRatio As Integer
        Dim g As Graphics = Nothing
        Dim g0 As Graphics = Nothing
        Dim g1 As Graphics = Nothing

        p_intNo = intNo

        p_boolMaster = boolMaster
        p_boolStep1 = boolStep1

        '表示縮小率設定を取得
        If IsNumeric(FrmSettings.cboVisualDispSize.Text.Substring(0, 3)) = True Then
            p_boolAutoSize = False
            ' The first three characters of the display-size text are read as a percentage, e.g.
            ' text beginning "200" gives 200. Non-numeric text auto-sizes to the frame when
            ' editing and falls back to 100 for results.
            p_sizRatio = CInt(FrmSettings.cboVisualDispSize.Text.Substring(0, 3))
        Else
            ' In auto-size mode p_sizRatio stays 0, but that branch never divides by it.
            If p_area.Width = 0 Then
                p_boolAutoSize = True
            Else
                p_boolAutoSize = False
                p_sizRatio = 100
            End If
        End If

        '中心点座標取得
        Dim p_posCenter As Point
        '編集の場合は、枠の中心点
        If (p_area.Width = 0) Then
            ' CInt rounds half to even, so frame edges 10 and 15 give a center of 12.
            p_posCenter.X = CInt((InspectionEngine.InspectionParamsList(intNo).waku_left + InspectionEngine.InspectionParamsList(intNo).waku_right) / 2)
            p_posCenter.Y = CInt((InspectionEngine.InspectionParamsList(intNo).waku_top + InspectionEngine.InspectionParamsList(intNo).waku_bottom) / 2)
        Else
            '結果の場合は、不良部位の中心
            p_posCenter.X = CInt((p_area.Left + p_area.Right) / 2)
            p_posCenter.Y = CInt((p_area.Top + p_area.Bottom) / 2)
        End If

        '表示画像範囲設定
        Dim p_rectWaku As New Rectangle
        If p_boolAutoSize = True Then
            '編集の場合、枠
            p_rectWaku.X = (InspectionEngine.InspectionParamsList(intNo).waku_left)
            p_rectWaku.Y = (InspectionEngine.InspectionParamsList(intNo).waku_top)
            ' Auto-size crops exactly the frame; the width goes through AlignDownTo4 while the
            ' height is used as is.
            p_rectWaku.Width = InspectionEngine.AlignDownTo4(InspectionEngine.InspectionParamsList(intNo).waku_right - InspectionEngine.InspectionParamsList(intNo).waku_left)
            p_rectWaku.Height = (InspectionEngine.InspectionParamsList(intNo).waku_bottom - InspectionEngine.InspectionParamsList(intNo).waku_top)
        Else
            '表示画像の座標・サイズ（ズーム設定による幅）
            p_rectWaku.X = CInt(p_posCenter.X - pctLeft.Width / 2 * 100 / p_sizRatio)
            p_rectWaku.Width = CInt(pctLeft.Width * 100 / p_sizRatio)
            p_rectWaku.Y = CInt(p_posCenter.Y - pctLeft.Height / 2 * 100 / p_sizRatio)
            p_rectWaku.Height = CInt(pctLeft.Height * 100 / p_sizRatio)
        End If

        '編集の場合、線の始点（枠上端）
        If p_area.Width = 0 Then
            p_PosStart.X = p_posCenter.X
            p_PosStart.Y = InspectionEngine.InspectionParamsList(intNo).waku_top
        Else
            p_PosStart = posStart
        End If

        '画像表示
        If p_rectWaku.Width > 3 And p_rectWaku.Height > 3 Then

            ' Crops of 3 pixels or less in either direction are skipped: no bitmaps are rebuilt,
            ' so the previous images remain shown, but the wait loop below still runs.
            If Not IsNothing(p_mstImg) = True Then
                p_mstImg.Dispose()
            End If
            p_mstImg = New System.Drawing.Bitmap(p_rectWaku.Width, p_rectWaku.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)

            If Not IsNothing(p_rawImg) = True Then
                p_rawImg.Dispose()
            End If
            p_rawImg = New System.Drawing.Bitmap(p_rectWaku.Width, p_rectWaku.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)

            If Not IsNothing(p_rsltImg) = True Then
                p_rsltImg.Dispose()
            End If
            p_rsltImg = New System.Drawing.Bitmap(p_rectWaku.Width, p_rectWaku.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)

            '画像に描き込み
            g = Graphics.FromImage(p_mstImg)
            ' Drawing the whole source at the negated crop offset places only the crop region
            ' inside the new bitmap.
            g.DrawImageUnscaled(_masterImage, (0 - p_rectWaku.X), (0 - p_rectWaku.Y))

            g0 = Graphics.FromImage(p_rawImg)
            g0.DrawImageUnscaled(rawImg, (0 - p_rectWaku.X), (0 - p_rectWaku.Y))

            g1 = Graphics.FromImage(p_rsltImg)
            ' The result crop comes from the main form's current DUT picture, not from rawImg.
            g1.DrawImageUnscaled(FrmMain.Pic_DUT.Image, (0 - p_rectWaku.X), (0 - p_rectWaku.Y))

            ' In result mode only, a vertical arrow is drawn in crop coordinates using the frame
            ' width and color from the settings form.
            If p_area.Width > 0 Then
                Dim wd As Integer = CInt(FrmSettings.nudWakuWidth_Now.Value)
                Dim adjCap As New System.Drawing.Drawing2D.AdjustableArrowCap(4, 6)
                Dim p As New Pen(FrmSettings.pctWakuColor_Now.BackColor)
                p.Width = wd
                p.CustomEndCap = adjCap

                ' Example: posStart (300,250) with crop origin (200,100) draws from (100,0) to
                ' (100,145), stopping 5 pixels above the defect point.
                g1.DrawLine(p, posStart.X - p_rectWaku.X, 0, posStart.X - p_rectWaku.X, posStart.Y - p_rectWaku.Y - 5)
                p.Dispose()
                adjCap.Dispose()
            End If

            Call ShowCompareImages()

        End If

        'ボタン入力待ち
        p_intReturn = cRTN_ERROR
        ' DoEvents lets the button, key, timer and radio handlers run on this thread; the 100 ms
        ' sleep limits polling. Any value of zero or more ends the wait.
        Do
            Application.DoEvents()
            If p_intReturn >= cRTN_OK Then Exit Do
            System.Threading.Thread.Sleep(100)
        Loop

        ' The Graphics objects are released only after the answer arrives, and stay Nothing when
        ' the crop was skipped.
        If Not IsNothing(g) Then : g.Dispose() : End If
        If Not IsNothing(g1) Then : g1.Dispose() : End If
        If Not IsNothing(g0) Then : g0.Dispose() : End If

        RunComparison = p_intReturn
    End Function

    ''' <summary>
    ''' Also stores intNo in p_intReturn, which ends a pending wait when it is zero or more. OK
    ''' returns "-1" in master mode, "0" when step1 is off, else "1". NG in master mode returns "1"
    ''' only if chkStopOnFail is checked, otherwise "-1". Every other case returns "1".
    ''' </summary>
    Friend Function MapResultToCode(intNo As Integer) As String
        p_intReturn = intNo
        If intNo = cRTN_OK Then
            If p_boolMaster = True Then
                Return "-1"
            ElseIf p_boolStep1 = False Then
                Return "0"
            Else
                Return "1"
            End If
        ElseIf intNo = cRTN_NG Then
            If p_boolMaster = True Then
                If chkStopOnFail.Checked = True Then
                    Return "1"
                Else
                    Return "-1"
                End If
            Else
                Return "1"
            End If
        Else
            Return "1"
        End If
    End Function

    '比較画像表示
    Private Sub ShowCompareImages()
        ' Master mode puts the master on the left with raw and result stacked on the right;
        ' otherwise the result is on the left. Labels show the 1-based number in three digits,
        ' e.g. index 4 gives "[005]".
        If rdoSW_Master.Checked = True Then
            lblLeft.Text = "Master [" & Format(p_intNo + 1, "000") & "] " & InspectionEngine.InspectionParamsList(p_intNo).kensamei
            lblRight.Text = "Raw / Result [" & Format(p_intNo + 1, "000") & "] " & InspectionEngine.InspectionParamsList(p_intNo).kensamei
            lblLeft.BackColor = Color.SkyBlue
            lblRight.BackColor = Color.Pink
            pctLeft.Image = p_mstImg
            '編集・比較画面表示
            pctRight0.Image = p_rawImg
            pctRight1.Image = p_rsltImg

        Else
            lblLeft.Text = "Result [" & Format(p_intNo + 1, "000") & "] " & InspectionEngine.InspectionParamsList(p_intNo).kensamei
            lblRight.Text = "Master / Raw [" & Format(p_intNo + 1, "000") & "] " & InspectionEngine.InspectionParamsList(p_intNo).kensamei
            lblLeft.BackColor = Color.Pink
            lblRight.BackColor = Color.SkyBlue
            pctLeft.Image = p_rsltImg
            pctRight0.Image = p_mstImg
            pctRight1.Image = p_rawImg
        End If
    End Sub

    Private Sub frmCompare_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Both panels fill the same area; chkSettings decides which one is visible.
        pnlButtons.Dock = DockStyle.Fill
        pnlSettings.Dock = DockStyle.Fill

    End Sub

#End Region

#Region "ボタン・キー押下"
    Private Sub btnPass_Click(sender As Object, e As EventArgs) Handles btnPass.Click
        p_intReturn = cRTN_OK
    End Sub

    Private Sub btnFail_Click(sender As Object, e As EventArgs) Handles btnFail.Click
        p_intReturn = cRTN_NG
    End Sub

    Private Sub btnAbort_Click(sender As Object, e As EventArgs) Handles btnAbort.Click
        p_intReturn = cRTN_ABORT
    End Sub

    Private Sub frmCompare_LocationChanged(sender As Object, e As EventArgs) Handles Me.LocationChanged
        ' Only moves made while the left mouse button is held are saved, so programmatic
        ' positioning does not overwrite the stored values.
        If (Control.MouseButtons And MouseButtons.Left) = MouseButtons.Left Then
            InspectionEngine.CommonParams.frmcompposx = Me.Left
            InspectionEngine.CommonParams.frmcompposy = Me.Top
        End If
    End Sub

    Private Sub frmCompare_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Same rule as for location: only mouse-driven resizes update the stored size.
        If (Control.MouseButtons And MouseButtons.Left) = MouseButtons.Left Then
            InspectionEngine.CommonParams.frmcompwidth = Me.Width
            InspectionEngine.CommonParams.frmcompheight = Me.Height
        End If
    End Sub

    Private Sub frmCompare_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            ' F1 and F2 mirror the pass and fail buttons; no key here sets abort.
            Case Keys.F1
                '合格
                p_intReturn = cRTN_OK
            Case Keys.F2
                '不合格
                p_intReturn = cRTN_NG
        End Select

    End Sub
#End Region

#Region "矢印点滅"
    '矢印点滅
    Private Sub tmrFlip_Tick(sender As Object, e As EventArgs) Handles tmrFlip.Tick
        ' The color is chosen before the toggle: OrangeRed while the image hides, Blue while it
        ' shows, so the main form's arrow and frame blink in step.
        Dim p_colBack As Color
        If pctRight0.Visible = True Then
            p_colBack = Color.OrangeRed
        Else
            p_colBack = Color.Blue
        End If

        '画像・ラベル切り替え
        If pctRight0.Visible = True Then
            pctRight0.Visible = False
            ' In result-left layout pctRight0 holds the master, so the label is SkyBlue while it
            ' shows and Pink while it is hidden; master layout leaves the label color unchanged.
            If rdoSW_Master.Checked = False Then
                lblRight.BackColor = Color.Pink
            End If
        Else
            pctRight0.Visible = True
            If rdoSW_Master.Checked = False Then
                lblRight.BackColor = Color.SkyBlue
            End If
        End If

        '線描画
        FrmMain.DrawArrowLine(p_PosStart, p_colBack)
        '枠色（色点滅→一時的に編集枠色変更）
        FrmMain.DrawWakuFrame(p_intNo, p_colBack)

    End Sub
#End Region

#Region "ラジオボタン（仕様：masterと結果画像の表示順）"

    Private Sub rdoSW_Master_CheckedChanged(sender As Object, e As EventArgs) Handles rdoSW_Master.CheckedChanged
        ' Ignores changes while the form is hidden, e.g. during initialization, when the crops may
        ' not exist yet.
        If Not Visible Then Return

        Call ShowCompareImages()

    End Sub

#End Region

#Region "buttons' size change"
    Private Sub pnlButtons_SizeChanged(sender As Object, e As EventArgs) Handles pnlButtons.SizeChanged
        Call ResizeButtons()
    End Sub

    Private Sub ResizeButtons()
        ' Buttons split the panel width 20/40/40: at 500 pixels abort is 100 wide at 0, pass 200
        ' at 100, fail 200 at 300.
        btnAbort.Height = pnlButtons.Height
        btnPass.Height = pnlButtons.Height
        btnFail.Height = pnlButtons.Height
        btnAbort.Width = CInt(pnlButtons.Width * 0.2)
        btnPass.Width = CInt(pnlButtons.Width * 0.4)
        btnFail.Width = CInt(pnlButtons.Width * 0.4)
        btnAbort.Left = 0
        btnPass.Left = btnAbort.Width
        btnFail.Left = btnAbort.Width + btnPass.Width

    End Sub

#End Region

    Private Sub chkSettings_CheckedChanged(sender As Object, e As EventArgs) Handles chkSettings.CheckedChanged

        ' While settings are shown the pass, fail and abort buttons are hidden, so F1 and F2 are
        ' the only ways to answer; the icon switches between a back arrow and a gear.
        If chkSettings.Checked Then
            chkSettings.Image = SplashImages.GetLeftArrowImage()
            pnlSettings.Visible = True
            pnlButtons.Visible = False
        Else
            chkSettings.Image = SplashImages.GetGearImage()
            pnlButtons.Visible = True
            pnlSettings.Visible = False
        End If
    End Sub
End Class
