Imports System.Math

Partial Public Class FrmMain
    Inherits Form

    ''' <summary>
    ''' The caption numbers frames from 1 and pads to three digits, so index 4 gives "[005] " and
    ''' the name.
    ''' </summary>
    Private Sub DrawItemLabel(ByVal itemIndex As Integer)
        ' 枠とフォント設定
        InspectionEngine.MouseRectangle.SetRectPen(My.Forms.FrmSettings.pctWakuColor_Now.BackColor, Convert.ToInt32(My.Forms.FrmSettings.nudWakuWidth_Now.Value))
        ' 枠ラベルセット
        InspectionEngine.MouseRectangle.SetLabelText("[" + Format(itemIndex + 1, "000") + "] " + InspectionEngine.InspectionParamsList(itemIndex).kensamei)
        ' フォント設定
        Dim solidBrush As New SolidBrush(My.Forms.FrmSettings.pctWakuColor_Now.BackColor)
        InspectionEngine.MouseRectangle.SetLabelStyle(solidBrush, Convert.ToInt32(My.Forms.FrmSettings.nudFontSize.Value))
        solidBrush.Dispose()

    End Sub

    Friend Sub UpdateMeasureOverlay(ByVal resetRect As Boolean)

        Dim check_edCP As Boolean
        Dim check_bgCP As Boolean
        Dim check_ellipse As Boolean
        ' The flags start False and the percentage starts 0, so an unchecked ellipse box passes 0.
        Dim ellipse_perc As Single

#Region "検査設定"
        ' This stays Nothing except on the gauges tab with its first sub-tab selected, and
        ' DrawMeterOverlay then gets Nothing.
        Dim gau_ana_disp As AnaMeter_Disp = Nothing
#End Region

        If (tabMeasMode.SelectedTab.Equals(tabpageProfile)) Then
            '▼▼▼▼▼プロファイルパラメータセット▼▼▼▼▼
            If (pr_tabProfItemSelect.SelectedIndex = 0) Then '位置ずれ
                ' 外周
                Select Case My.Forms.frmMethod_pr.selected_method
                    ' Methods 0 and 2 mark edges and 1 and 3 mark background. Any other value
                    ' leaves both marks off.
                    Case 2, 0
                        check_edCP = True
                    Case 1, 3
                        check_bgCP = True
                End Select

            ElseIf (pr_tabProfItemSelect.SelectedIndex = 1) Then '欠陥検出
                ' Defect detection marks both edges and background, but only when the frame option
                ' is checked.
                If (pr_rdoP_frame.Checked) Then ' 外周
                    check_edCP = True
                    check_bgCP = True
                End If
            ElseIf (pr_tabProfItemSelect.SelectedIndex = 2) Then 'リング検査

            End If

        ElseIf tabMeasMode.SelectedTab.Equals(tabpageGauges) And gau_tabGauges.SelectedIndex = 0 Then
            'ゲージ測定
            gau_ana_disp = New AnaMeter_Disp
            ' The frame number box counts from 1 and the list from 0, so frame 3 reads entry 2. A
            ' number past the list end throws here.
            Dim idx As Integer = Convert.ToInt32(nudKensaWakuBangou.Value) - 1
            gau_ana_disp.pt_pointer_rotcenter = InspectionEngine.InspectionParamsList(idx).gau_pos_ptrrotcenter
            gau_ana_disp.pt_pointer_tip = InspectionEngine.InspectionParamsList(idx).gau_pos_ptrtip
            gau_ana_disp.pt_scalemin = InspectionEngine.InspectionParamsList(idx).gau_pos_scalemin
            gau_ana_disp.pt_scalemax = InspectionEngine.InspectionParamsList(idx).gau_pos_scalemax
            gau_ana_disp.pt_scalemid1 = InspectionEngine.InspectionParamsList(idx).gau_pos_scalemid1
            gau_ana_disp.pt_scalemid2 = InspectionEngine.InspectionParamsList(idx).gau_pos_scalemid2

            gau_ana_disp.scalemin = gau_nudScaleMin.Value
            gau_ana_disp.scalemax = gau_nudScaleMax.Value
            gau_ana_disp.scalemid1 = gau_nudScaleMiddle1.Value
            gau_ana_disp.scalemid2 = gau_nudScaleMiddle2.Value
            gau_ana_disp.chk_scalemid1 = gau_chkMiddlePoint1.Checked
            gau_ana_disp.chk_scalemid2 = gau_chkMiddlePoint2.Checked
            gau_ana_disp.chk_judge = gau_chkJudge.Checked
            gau_ana_disp.judgmin = gau_nudJudgMin.Value
            gau_ana_disp.judgmax = gau_nudJudgMax.Value

        End If

        ' 楕円補正
        If (chkEllipse.Checked) Then
            check_ellipse = True
            ellipse_perc = nudEllipsePerc.Value
        End If

        ' The saved frame is copied back first, which erases every earlier overlay; mrect is kept.
        If resetRect Then InspectionEngine.MouseRectangle.RestoreOriginal()
        InspectionEngine.MouseRectangle.DrawMeterOverlay(InspectionEngine.MouseRectangle.mrect, check_edCP, check_bgCP, check_ellipse, ellipse_perc, gau_ana_disp)

    End Sub


End Class
