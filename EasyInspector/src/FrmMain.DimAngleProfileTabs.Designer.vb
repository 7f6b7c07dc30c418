Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMain))
        resources.ApplyResources(Me.da_grbKensaSettei, "da_grbKensaSettei")
        Me.da_grbKensaSettei.Controls.Add(Me.grbGouhiHantei)
        Me.da_grbKensaSettei.Controls.Add(Me.da_rdoCalcCenterPos)
        Me.da_grbKensaSettei.Controls.Add(Me.da_rdoCalcWidth)
        Me.da_grbKensaSettei.Controls.Add(Me.da_NudMinus)
        Me.da_grbKensaSettei.Controls.Add(Me.da_NudCrossLine)
        Me.da_grbKensaSettei.Controls.Add(Me.Label59)
        Me.da_grbKensaSettei.Controls.Add(Me.Label57)
        Me.da_grbKensaSettei.Controls.Add(Me.Label58)
        Me.da_grbKensaSettei.Controls.Add(Me.da_chkCalcCross)
        Me.da_grbKensaSettei.Controls.Add(Me.Label21)
        Me.da_grbKensaSettei.Controls.Add(Me.da_chkCalcDiff)
        Me.da_grbKensaSettei.Controls.Add(Me.da_lblSunpouHenkan)
        Me.da_grbKensaSettei.Controls.Add(Me.Label26)
        Me.da_grbKensaSettei.Controls.Add(Me.da_chk_SeifuHanten)
        Me.da_grbKensaSettei.Controls.Add(Me.da_btnSunpouHenkan)
        Me.da_grbKensaSettei.Controls.Add(Me.da_grb_Master)
        Me.da_grbKensaSettei.Controls.Add(Me.Label13)
        Me.da_grbKensaSettei.Controls.Add(Me.da_lblResult2)
        Me.da_grbKensaSettei.Controls.Add(Me.da_lblResult)
        Me.da_grbKensaSettei.Controls.Add(Me.da_grb_MesDimAngle)
        Me.da_grbKensaSettei.Controls.Add(Me.da_btnKobetsu)
        Me.da_grbKensaSettei.Controls.Add(Me.Label22)
        Me.da_grbKensaSettei.Name = "da_grbKensaSettei"
        Me.da_grbKensaSettei.TabStop = False
        Me.ToolTip1.SetToolTip(Me.da_grbKensaSettei, resources.GetString("da_grbKensaSettei.ToolTip"))
        resources.ApplyResources(Me.grbGouhiHantei, "grbGouhiHantei")
        Me.grbGouhiHantei.Controls.Add(Me.Label12)
        Me.grbGouhiHantei.Controls.Add(Me.Label15)
        Me.grbGouhiHantei.Controls.Add(Me.da_txtRangeAL)
        Me.grbGouhiHantei.Controls.Add(Me.da_txtRangeXL)
        Me.grbGouhiHantei.Controls.Add(Me.Label20)
        Me.grbGouhiHantei.Controls.Add(Me.da_txtRangeAH)
        Me.grbGouhiHantei.Controls.Add(Me.da_txtRangeXH)
        Me.grbGouhiHantei.Controls.Add(Me.da_txtRangeYL)
        Me.grbGouhiHantei.Controls.Add(Me.da_txtRangeYH)
        Me.grbGouhiHantei.Controls.Add(Me.da_chkJudgA)
        Me.grbGouhiHantei.Controls.Add(Me.da_chkJudgX)
        Me.grbGouhiHantei.Controls.Add(Me.da_chkOutRangeY)
        Me.grbGouhiHantei.Controls.Add(Me.da_chkOutRangeA)
        Me.grbGouhiHantei.Controls.Add(Me.da_chkJudgY)
        Me.grbGouhiHantei.Controls.Add(Me.da_chkOutRangeX)
        Me.grbGouhiHantei.Name = "grbGouhiHantei"
        Me.grbGouhiHantei.TabStop = False
        Me.ToolTip1.SetToolTip(Me.grbGouhiHantei, resources.GetString("grbGouhiHantei.ToolTip"))
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        Me.ToolTip1.SetToolTip(Me.Label12, resources.GetString("Label12.ToolTip"))
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        Me.ToolTip1.SetToolTip(Me.Label15, resources.GetString("Label15.ToolTip"))
        resources.ApplyResources(Me.da_txtRangeAL, "da_txtRangeAL")
        Me.da_txtRangeAL.Name = "da_txtRangeAL"
        Me.ToolTip1.SetToolTip(Me.da_txtRangeAL, resources.GetString("da_txtRangeAL.ToolTip"))
        resources.ApplyResources(Me.da_txtRangeXL, "da_txtRangeXL")
        Me.da_txtRangeXL.Name = "da_txtRangeXL"
        Me.ToolTip1.SetToolTip(Me.da_txtRangeXL, resources.GetString("da_txtRangeXL.ToolTip"))
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        Me.ToolTip1.SetToolTip(Me.Label20, resources.GetString("Label20.ToolTip"))
        resources.ApplyResources(Me.da_txtRangeAH, "da_txtRangeAH")
        Me.da_txtRangeAH.Name = "da_txtRangeAH"
        Me.ToolTip1.SetToolTip(Me.da_txtRangeAH, resources.GetString("da_txtRangeAH.ToolTip"))
        resources.ApplyResources(Me.da_txtRangeXH, "da_txtRangeXH")
        Me.da_txtRangeXH.Name = "da_txtRangeXH"
        Me.ToolTip1.SetToolTip(Me.da_txtRangeXH, resources.GetString("da_txtRangeXH.ToolTip"))
        resources.ApplyResources(Me.da_txtRangeYL, "da_txtRangeYL")
        Me.da_txtRangeYL.Name = "da_txtRangeYL"
        Me.ToolTip1.SetToolTip(Me.da_txtRangeYL, resources.GetString("da_txtRangeYL.ToolTip"))
        resources.ApplyResources(Me.da_txtRangeYH, "da_txtRangeYH")
        Me.da_txtRangeYH.Name = "da_txtRangeYH"
        Me.ToolTip1.SetToolTip(Me.da_txtRangeYH, resources.GetString("da_txtRangeYH.ToolTip"))
        resources.ApplyResources(Me.da_chkJudgA, "da_chkJudgA")
        Me.da_chkJudgA.BackColor = System.Drawing.Color.Transparent
        Me.da_chkJudgA.Name = "da_chkJudgA"
        Me.ToolTip1.SetToolTip(Me.da_chkJudgA, resources.GetString("da_chkJudgA.ToolTip"))
        Me.da_chkJudgA.UseVisualStyleBackColor = False
        resources.ApplyResources(Me.da_chkJudgX, "da_chkJudgX")
        Me.da_chkJudgX.BackColor = System.Drawing.Color.Transparent
        Me.da_chkJudgX.Name = "da_chkJudgX"
        Me.ToolTip1.SetToolTip(Me.da_chkJudgX, resources.GetString("da_chkJudgX.ToolTip"))
        Me.da_chkJudgX.UseVisualStyleBackColor = False
        resources.ApplyResources(Me.da_chkOutRangeY, "da_chkOutRangeY")
        Me.da_chkOutRangeY.BackColor = System.Drawing.Color.Transparent
        Me.da_chkOutRangeY.Name = "da_chkOutRangeY"
        Me.ToolTip1.SetToolTip(Me.da_chkOutRangeY, resources.GetString("da_chkOutRangeY.ToolTip"))
        Me.da_chkOutRangeY.UseVisualStyleBackColor = False
        resources.ApplyResources(Me.da_chkOutRangeA, "da_chkOutRangeA")
        Me.da_chkOutRangeA.BackColor = System.Drawing.Color.Transparent
        Me.da_chkOutRangeA.Name = "da_chkOutRangeA"
        Me.ToolTip1.SetToolTip(Me.da_chkOutRangeA, resources.GetString("da_chkOutRangeA.ToolTip"))
        Me.da_chkOutRangeA.UseVisualStyleBackColor = False
        resources.ApplyResources(Me.da_chkJudgY, "da_chkJudgY")
        Me.da_chkJudgY.BackColor = System.Drawing.Color.Transparent
        Me.da_chkJudgY.Name = "da_chkJudgY"
        Me.ToolTip1.SetToolTip(Me.da_chkJudgY, resources.GetString("da_chkJudgY.ToolTip"))
        Me.da_chkJudgY.UseVisualStyleBackColor = False
        resources.ApplyResources(Me.da_chkOutRangeX, "da_chkOutRangeX")
        Me.da_chkOutRangeX.BackColor = System.Drawing.Color.Transparent
        Me.da_chkOutRangeX.Name = "da_chkOutRangeX"
        Me.ToolTip1.SetToolTip(Me.da_chkOutRangeX, resources.GetString("da_chkOutRangeX.ToolTip"))
        Me.da_chkOutRangeX.UseVisualStyleBackColor = False
        resources.ApplyResources(Me.da_rdoCalcCenterPos, "da_rdoCalcCenterPos")
        Me.da_rdoCalcCenterPos.Name = "da_rdoCalcCenterPos"
        Me.ToolTip1.SetToolTip(Me.da_rdoCalcCenterPos, resources.GetString("da_rdoCalcCenterPos.ToolTip"))
        Me.da_rdoCalcCenterPos.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.da_rdoCalcWidth, "da_rdoCalcWidth")
        Me.da_rdoCalcWidth.Checked = True
        Me.da_rdoCalcWidth.Name = "da_rdoCalcWidth"
        Me.da_rdoCalcWidth.TabStop = True
        Me.ToolTip1.SetToolTip(Me.da_rdoCalcWidth, resources.GetString("da_rdoCalcWidth.ToolTip"))
        Me.da_rdoCalcWidth.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.da_NudMinus, "da_NudMinus")
        Me.da_NudMinus.Maximum = New Decimal(New Integer() {32, 0, 0, 0})
        Me.da_NudMinus.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.da_NudMinus.Name = "da_NudMinus"
        Me.ToolTip1.SetToolTip(Me.da_NudMinus, resources.GetString("da_NudMinus.ToolTip"))
        Me.da_NudMinus.Value = New Decimal(New Integer() {1, 0, 0, 0})
        resources.ApplyResources(Me.da_NudCrossLine, "da_NudCrossLine")
        Me.da_NudCrossLine.Maximum = New Decimal(New Integer() {32, 0, 0, 0})
        Me.da_NudCrossLine.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.da_NudCrossLine.Name = "da_NudCrossLine"
        Me.ToolTip1.SetToolTip(Me.da_NudCrossLine, resources.GetString("da_NudCrossLine.ToolTip"))
        Me.da_NudCrossLine.Value = New Decimal(New Integer() {1, 0, 0, 0})
        resources.ApplyResources(Me.Label59, "Label59")
        Me.Label59.BackColor = System.Drawing.Color.Transparent
        Me.Label59.Name = "Label59"
        Me.ToolTip1.SetToolTip(Me.Label59, resources.GetString("Label59.ToolTip"))
        resources.ApplyResources(Me.Label57, "Label57")
        Me.Label57.BackColor = System.Drawing.Color.Transparent
        Me.Label57.Name = "Label57"
        Me.ToolTip1.SetToolTip(Me.Label57, resources.GetString("Label57.ToolTip"))
        resources.ApplyResources(Me.Label58, "Label58")
        Me.Label58.BackColor = System.Drawing.Color.Transparent
        Me.Label58.Name = "Label58"
        Me.ToolTip1.SetToolTip(Me.Label58, resources.GetString("Label58.ToolTip"))
        resources.ApplyResources(Me.da_chkCalcCross, "da_chkCalcCross")
        Me.da_chkCalcCross.BackColor = System.Drawing.Color.Transparent
        Me.da_chkCalcCross.Name = "da_chkCalcCross"
        Me.ToolTip1.SetToolTip(Me.da_chkCalcCross, resources.GetString("da_chkCalcCross.ToolTip"))
        Me.da_chkCalcCross.UseVisualStyleBackColor = False
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.Name = "Label21"
        Me.ToolTip1.SetToolTip(Me.Label21, resources.GetString("Label21.ToolTip"))
        resources.ApplyResources(Me.da_chkCalcDiff, "da_chkCalcDiff")
        Me.da_chkCalcDiff.Name = "da_chkCalcDiff"
        Me.ToolTip1.SetToolTip(Me.da_chkCalcDiff, resources.GetString("da_chkCalcDiff.ToolTip"))
        Me.da_chkCalcDiff.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.da_lblSunpouHenkan, "da_lblSunpouHenkan")
        Me.da_lblSunpouHenkan.BackColor = System.Drawing.Color.Transparent
        Me.da_lblSunpouHenkan.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.da_lblSunpouHenkan.Name = "da_lblSunpouHenkan"
        Me.ToolTip1.SetToolTip(Me.da_lblSunpouHenkan, resources.GetString("da_lblSunpouHenkan.ToolTip"))
        resources.ApplyResources(Me.Label26, "Label26")
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        Me.Label26.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label26.Name = "Label26"
        Me.ToolTip1.SetToolTip(Me.Label26, resources.GetString("Label26.ToolTip"))
        resources.ApplyResources(Me.da_chk_SeifuHanten, "da_chk_SeifuHanten")
        Me.da_chk_SeifuHanten.Name = "da_chk_SeifuHanten"
        Me.ToolTip1.SetToolTip(Me.da_chk_SeifuHanten, resources.GetString("da_chk_SeifuHanten.ToolTip"))
        Me.da_chk_SeifuHanten.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.da_btnSunpouHenkan, "da_btnSunpouHenkan")
        Me.da_btnSunpouHenkan.Name = "da_btnSunpouHenkan"
        Me.ToolTip1.SetToolTip(Me.da_btnSunpouHenkan, resources.GetString("da_btnSunpouHenkan.ToolTip"))
        Me.da_btnSunpouHenkan.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.da_grb_Master, "da_grb_Master")
        Me.da_grb_Master.Controls.Add(Me.da_Btn_MasterRefresh)
        Me.da_grb_Master.Controls.Add(Me.da_Btn_MasterSave)
        Me.da_grb_Master.Controls.Add(Me.da_Btn_MasterLoad)
        Me.da_grb_Master.Name = "da_grb_Master"
        Me.da_grb_Master.TabStop = False
        Me.ToolTip1.SetToolTip(Me.da_grb_Master, resources.GetString("da_grb_Master.ToolTip"))
        resources.ApplyResources(Me.da_Btn_MasterRefresh, "da_Btn_MasterRefresh")
        Me.da_Btn_MasterRefresh.BackColor = System.Drawing.Color.FromArgb(255, 255, 192)
        Me.da_Btn_MasterRefresh.Name = "da_Btn_MasterRefresh"
        Me.ToolTip1.SetToolTip(Me.da_Btn_MasterRefresh, resources.GetString("da_Btn_MasterRefresh.ToolTip"))
        Me.da_Btn_MasterRefresh.UseVisualStyleBackColor = False
        resources.ApplyResources(Me.da_Btn_MasterSave, "da_Btn_MasterSave")
        Me.da_Btn_MasterSave.BackColor = System.Drawing.Color.FromArgb(255, 255, 192)
        Me.da_Btn_MasterSave.Name = "da_Btn_MasterSave"
        Me.ToolTip1.SetToolTip(Me.da_Btn_MasterSave, resources.GetString("da_Btn_MasterSave.ToolTip"))
        Me.da_Btn_MasterSave.UseVisualStyleBackColor = False
        resources.ApplyResources(Me.da_Btn_MasterLoad, "da_Btn_MasterLoad")
        Me.da_Btn_MasterLoad.BackColor = System.Drawing.Color.FromArgb(255, 255, 192)
        Me.da_Btn_MasterLoad.Name = "da_Btn_MasterLoad"
        Me.ToolTip1.SetToolTip(Me.da_Btn_MasterLoad, resources.GetString("da_Btn_MasterLoad.ToolTip"))
        Me.da_Btn_MasterLoad.UseVisualStyleBackColor = False
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label13.Name = "Label13"
        Me.ToolTip1.SetToolTip(Me.Label13, resources.GetString("Label13.ToolTip"))
        resources.ApplyResources(Me.da_lblResult2, "da_lblResult2")
        Me.da_lblResult2.BackColor = System.Drawing.Color.Transparent
        Me.da_lblResult2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.da_lblResult2.Name = "da_lblResult2"
        Me.ToolTip1.SetToolTip(Me.da_lblResult2, resources.GetString("da_lblResult2.ToolTip"))
        resources.ApplyResources(Me.da_lblResult, "da_lblResult")
        Me.da_lblResult.BackColor = System.Drawing.Color.Transparent
        Me.da_lblResult.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.da_lblResult.Name = "da_lblResult"
        Me.ToolTip1.SetToolTip(Me.da_lblResult, resources.GetString("da_lblResult.ToolTip"))
        resources.ApplyResources(Me.da_grb_MesDimAngle, "da_grb_MesDimAngle")
        Me.da_grb_MesDimAngle.Controls.Add(Me.da_cboEdgeSurudosa)
        Me.da_grb_MesDimAngle.Controls.Add(Me.da_cboEdgeKando)
        Me.da_grb_MesDimAngle.Controls.Add(Me.Label19)
        Me.da_grb_MesDimAngle.Controls.Add(Me.Label18)
        Me.da_grb_MesDimAngle.Controls.Add(Me.da_cmdMethodChange)
        Me.da_grb_MesDimAngle.Controls.Add(Me.da_pctMethod)
        Me.da_grb_MesDimAngle.Name = "da_grb_MesDimAngle"
        Me.da_grb_MesDimAngle.TabStop = False
        Me.ToolTip1.SetToolTip(Me.da_grb_MesDimAngle, resources.GetString("da_grb_MesDimAngle.ToolTip"))
        resources.ApplyResources(Me.da_cboEdgeSurudosa, "da_cboEdgeSurudosa")
        Me.da_cboEdgeSurudosa.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.da_cboEdgeSurudosa.FormattingEnabled = True
        Me.da_cboEdgeSurudosa.Items.AddRange(New Object() {resources.GetString("da_cboEdgeSurudosa.Items"), resources.GetString("da_cboEdgeSurudosa.Items1"), resources.GetString("da_cboEdgeSurudosa.Items2"), resources.GetString("da_cboEdgeSurudosa.Items3"), resources.GetString("da_cboEdgeSurudosa.Items4"), resources.GetString("da_cboEdgeSurudosa.Items5"), resources.GetString("da_cboEdgeSurudosa.Items6"), resources.GetString("da_cboEdgeSurudosa.Items7"), resources.GetString("da_cboEdgeSurudosa.Items8")})
        Me.da_cboEdgeSurudosa.Name = "da_cboEdgeSurudosa"
        Me.ToolTip1.SetToolTip(Me.da_cboEdgeSurudosa, resources.GetString("da_cboEdgeSurudosa.ToolTip"))
        resources.ApplyResources(Me.da_cboEdgeKando, "da_cboEdgeKando")
        Me.da_cboEdgeKando.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.da_cboEdgeKando.FormattingEnabled = True
        Me.da_cboEdgeKando.Items.AddRange(New Object() {resources.GetString("da_cboEdgeKando.Items"), resources.GetString("da_cboEdgeKando.Items1"), resources.GetString("da_cboEdgeKando.Items2"), resources.GetString("da_cboEdgeKando.Items3"), resources.GetString("da_cboEdgeKando.Items4"), resources.GetString("da_cboEdgeKando.Items5"), resources.GetString("da_cboEdgeKando.Items6"), resources.GetString("da_cboEdgeKando.Items7"), resources.GetString("da_cboEdgeKando.Items8"), resources.GetString("da_cboEdgeKando.Items9"), resources.GetString("da_cboEdgeKando.Items10")})
        Me.da_cboEdgeKando.Name = "da_cboEdgeKando"
        Me.ToolTip1.SetToolTip(Me.da_cboEdgeKando, resources.GetString("da_cboEdgeKando.ToolTip"))
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        Me.ToolTip1.SetToolTip(Me.Label19, resources.GetString("Label19.ToolTip"))
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        Me.ToolTip1.SetToolTip(Me.Label18, resources.GetString("Label18.ToolTip"))
        resources.ApplyResources(Me.da_cmdMethodChange, "da_cmdMethodChange")
        Me.da_cmdMethodChange.Name = "da_cmdMethodChange"
        Me.ToolTip1.SetToolTip(Me.da_cmdMethodChange, resources.GetString("da_cmdMethodChange.ToolTip"))
        Me.da_cmdMethodChange.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.da_pctMethod, "da_pctMethod")
        Me.da_pctMethod.Name = "da_pctMethod"
        Me.da_pctMethod.TabStop = False
        Me.ToolTip1.SetToolTip(Me.da_pctMethod, resources.GetString("da_pctMethod.ToolTip"))
        resources.ApplyResources(Me.da_btnKobetsu, "da_btnKobetsu")
        Me.da_btnKobetsu.BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        Me.da_btnKobetsu.Name = "da_btnKobetsu"
        Me.ToolTip1.SetToolTip(Me.da_btnKobetsu, resources.GetString("da_btnKobetsu.ToolTip"))
        Me.da_btnKobetsu.UseVisualStyleBackColor = False
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.Name = "Label22"
        Me.ToolTip1.SetToolTip(Me.Label22, resources.GetString("Label22.ToolTip"))
        resources.ApplyResources(Me.tabpageProfile, "tabpageProfile")
        Me.tabpageProfile.Controls.Add(Me.bp_grbKensaSettei)
        Me.tabpageProfile.Name = "tabpageProfile"
        Me.ToolTip1.SetToolTip(Me.tabpageProfile, resources.GetString("tabpageProfile.ToolTip"))
        Me.tabpageProfile.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.bp_grbKensaSettei, "bp_grbKensaSettei")
        Me.bp_grbKensaSettei.Controls.Add(Me.pr_grbMask)
        Me.bp_grbKensaSettei.Controls.Add(Me.pr_chkProfDisp)
        Me.bp_grbKensaSettei.Controls.Add(Me.pr_lblSunpouHenkan)
        Me.bp_grbKensaSettei.Controls.Add(Me.pr_btnKobetsu)
        Me.bp_grbKensaSettei.Controls.Add(Me.pr_tabProfItemSelect)
        Me.bp_grbKensaSettei.Controls.Add(Me.Label30)
        Me.bp_grbKensaSettei.Controls.Add(Me.GroupBox2)
        Me.bp_grbKensaSettei.Controls.Add(Me.pr_pctPlotColor)
        Me.bp_grbKensaSettei.Controls.Add(Me.pr_btnSunpouHenkan)
        Me.bp_grbKensaSettei.Controls.Add(Me.pr_nudPlotWidth)
        Me.bp_grbKensaSettei.Controls.Add(Me.pr_btnPlotColor)
        Me.bp_grbKensaSettei.Controls.Add(Me.Label50)
        Me.bp_grbKensaSettei.Name = "bp_grbKensaSettei"
        Me.bp_grbKensaSettei.TabStop = False
        Me.ToolTip1.SetToolTip(Me.bp_grbKensaSettei, resources.GetString("bp_grbKensaSettei.ToolTip"))
        resources.ApplyResources(Me.pr_grbMask, "pr_grbMask")
        Me.pr_grbMask.Controls.Add(Me.pr_Btn_MaskPaint)
        Me.pr_grbMask.Controls.Add(Me.pr_cboMaskNo)
        Me.pr_grbMask.Name = "pr_grbMask"
        Me.pr_grbMask.TabStop = False
        Me.ToolTip1.SetToolTip(Me.pr_grbMask, resources.GetString("pr_grbMask.ToolTip"))
        resources.ApplyResources(Me.pr_Btn_MaskPaint, "pr_Btn_MaskPaint")
        Me.pr_Btn_MaskPaint.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        Me.pr_Btn_MaskPaint.Name = "pr_Btn_MaskPaint"
        Me.ToolTip1.SetToolTip(Me.pr_Btn_MaskPaint, resources.GetString("pr_Btn_MaskPaint.ToolTip"))
        Me.pr_Btn_MaskPaint.UseVisualStyleBackColor = False
        resources.ApplyResources(Me.pr_cboMaskNo, "pr_cboMaskNo")
        Me.pr_cboMaskNo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.pr_cboMaskNo.FormattingEnabled = True
        Me.pr_cboMaskNo.Items.AddRange(New Object() {resources.GetString("pr_cboMaskNo.Items"), resources.GetString("pr_cboMaskNo.Items1"), resources.GetString("pr_cboMaskNo.Items2"), resources.GetString("pr_cboMaskNo.Items3")})
        Me.pr_cboMaskNo.Name = "pr_cboMaskNo"
        Me.ToolTip1.SetToolTip(Me.pr_cboMaskNo, resources.GetString("pr_cboMaskNo.ToolTip"))
        resources.ApplyResources(Me.pr_chkProfDisp, "pr_chkProfDisp")
        Me.pr_chkProfDisp.Name = "pr_chkProfDisp"
        Me.ToolTip1.SetToolTip(Me.pr_chkProfDisp, resources.GetString("pr_chkProfDisp.ToolTip"))
        Me.pr_chkProfDisp.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.pr_lblSunpouHenkan, "pr_lblSunpouHenkan")
        Me.pr_lblSunpouHenkan.BackColor = System.Drawing.Color.Transparent
        Me.pr_lblSunpouHenkan.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.pr_lblSunpouHenkan.Name = "pr_lblSunpouHenkan"
        Me.ToolTip1.SetToolTip(Me.pr_lblSunpouHenkan, resources.GetString("pr_lblSunpouHenkan.ToolTip"))
        resources.ApplyResources(Me.pr_btnKobetsu, "pr_btnKobetsu")
        Me.pr_btnKobetsu.BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        Me.pr_btnKobetsu.Name = "pr_btnKobetsu"
        Me.ToolTip1.SetToolTip(Me.pr_btnKobetsu, resources.GetString("pr_btnKobetsu.ToolTip"))
        Me.pr_btnKobetsu.UseVisualStyleBackColor = False
        resources.ApplyResources(Me.pr_tabProfItemSelect, "pr_tabProfItemSelect")
        Me.pr_tabProfItemSelect.Controls.Add(Me.pr_tabpage_Keisuu)
        Me.pr_tabProfItemSelect.Controls.Add(Me.pr_tabpage_beamProf)
        Me.pr_tabProfItemSelect.Controls.Add(Me.pr_tabpage_focus)
        Me.pr_tabProfItemSelect.Name = "pr_tabProfItemSelect"
        Me.pr_tabProfItemSelect.SelectedIndex = 0
        Me.ToolTip1.SetToolTip(Me.pr_tabProfItemSelect, resources.GetString("pr_tabProfItemSelect.ToolTip"))
        resources.ApplyResources(Me.pr_tabpage_Keisuu, "pr_tabpage_Keisuu")
        Me.pr_tabpage_Keisuu.Controls.Add(Me.GroupBox9)
        Me.pr_tabpage_Keisuu.Controls.Add(Me.GroupBox7)
        Me.pr_tabpage_Keisuu.Name = "pr_tabpage_Keisuu"
        Me.ToolTip1.SetToolTip(Me.pr_tabpage_Keisuu, resources.GetString("pr_tabpage_Keisuu.ToolTip"))
        Me.pr_tabpage_Keisuu.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.GroupBox9, "GroupBox9")
        Me.GroupBox9.Controls.Add(Me.pr_rdoProfMin)
        Me.GroupBox9.Controls.Add(Me.pr_rdoProfMax)
        Me.GroupBox9.Controls.Add(Me.pr_rdoProfAvg)
        Me.GroupBox9.Controls.Add(Me.pr_chkKandoAuto)
        Me.GroupBox9.Controls.Add(Me.pr_cboKando)
        Me.GroupBox9.Controls.Add(Me.pr_lblKidoMax)
        Me.GroupBox9.Controls.Add(Me.pr_lblKidoMin)
        Me.GroupBox9.Controls.Add(Me.pr_pctMethod)
        Me.GroupBox9.Controls.Add(Me.pr_btnMethod)
        Me.GroupBox9.Controls.Add(Me.Label52)
        Me.GroupBox9.Controls.Add(Me.Label51)
        Me.GroupBox9.Controls.Add(Me.Label43)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.TabStop = False
        Me.ToolTip1.SetToolTip(Me.GroupBox9, resources.GetString("GroupBox9.ToolTip"))
        resources.ApplyResources(Me.pr_rdoProfMin, "pr_rdoProfMin")
        Me.pr_rdoProfMin.Name = "pr_rdoProfMin"
        Me.ToolTip1.SetToolTip(Me.pr_rdoProfMin, resources.GetString("pr_rdoProfMin.ToolTip"))
        Me.pr_rdoProfMin.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.pr_rdoProfMax, "pr_rdoProfMax")
        Me.pr_rdoProfMax.Name = "pr_rdoProfMax"
        Me.ToolTip1.SetToolTip(Me.pr_rdoProfMax, resources.GetString("pr_rdoProfMax.ToolTip"))
        Me.pr_rdoProfMax.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.pr_rdoProfAvg, "pr_rdoProfAvg")
        Me.pr_rdoProfAvg.Checked = True
        Me.pr_rdoProfAvg.Name = "pr_rdoProfAvg"
        Me.pr_rdoProfAvg.TabStop = True
        Me.ToolTip1.SetToolTip(Me.pr_rdoProfAvg, resources.GetString("pr_rdoProfAvg.ToolTip"))
        Me.pr_rdoProfAvg.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.pr_chkKandoAuto, "pr_chkKandoAuto")
        Me.pr_chkKandoAuto.Checked = True
        Me.pr_chkKandoAuto.CheckState = System.Windows.Forms.CheckState.Checked
        Me.pr_chkKandoAuto.Name = "pr_chkKandoAuto"
        Me.ToolTip1.SetToolTip(Me.pr_chkKandoAuto, resources.GetString("pr_chkKandoAuto.ToolTip"))
        Me.pr_chkKandoAuto.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.pr_cboKando, "pr_cboKando")
        Me.pr_cboKando.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.pr_cboKando.FormattingEnabled = True
        Me.pr_cboKando.Items.AddRange(New Object() {resources.GetString("pr_cboKando.Items"), resources.GetString("pr_cboKando.Items1"), resources.GetString("pr_cboKando.Items2"), resources.GetString("pr_cboKando.Items3"), resources.GetString("pr_cboKando.Items4"), resources.GetString("pr_cboKando.Items5"), resources.GetString("pr_cboKando.Items6"), resources.GetString("pr_cboKando.Items7"), resources.GetString("pr_cboKando.Items8"), resources.GetString("pr_cboKando.Items9")})
        Me.pr_cboKando.Name = "pr_cboKando"
        Me.ToolTip1.SetToolTip(Me.pr_cboKando, resources.GetString("pr_cboKando.ToolTip"))
        resources.ApplyResources(Me.pr_lblKidoMax, "pr_lblKidoMax")
        Me.pr_lblKidoMax.BackColor = System.Drawing.Color.Transparent
        Me.pr_lblKidoMax.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pr_lblKidoMax.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.pr_lblKidoMax.Name = "pr_lblKidoMax"
        Me.ToolTip1.SetToolTip(Me.pr_lblKidoMax, resources.GetString("pr_lblKidoMax.ToolTip"))
        resources.ApplyResources(Me.pr_lblKidoMin, "pr_lblKidoMin")
        Me.pr_lblKidoMin.BackColor = System.Drawing.Color.Transparent
        Me.pr_lblKidoMin.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pr_lblKidoMin.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.pr_lblKidoMin.Name = "pr_lblKidoMin"
        Me.ToolTip1.SetToolTip(Me.pr_lblKidoMin, resources.GetString("pr_lblKidoMin.ToolTip"))
        resources.ApplyResources(Me.pr_pctMethod, "pr_pctMethod")
        Me.pr_pctMethod.Name = "pr_pctMethod"
        Me.pr_pctMethod.TabStop = False
        Me.ToolTip1.SetToolTip(Me.pr_pctMethod, resources.GetString("pr_pctMethod.ToolTip"))
        resources.ApplyResources(Me.pr_btnMethod, "pr_btnMethod")
        Me.pr_btnMethod.Name = "pr_btnMethod"
        Me.ToolTip1.SetToolTip(Me.pr_btnMethod, resources.GetString("pr_btnMethod.ToolTip"))
        Me.pr_btnMethod.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.Label52, "Label52")
        Me.Label52.Name = "Label52"
        Me.ToolTip1.SetToolTip(Me.Label52, resources.GetString("Label52.ToolTip"))
        resources.ApplyResources(Me.Label51, "Label51")
        Me.Label51.Name = "Label51"
        Me.ToolTip1.SetToolTip(Me.Label51, resources.GetString("Label51.ToolTip"))
        resources.ApplyResources(Me.Label43, "Label43")
        Me.Label43.Name = "Label43"
        Me.ToolTip1.SetToolTip(Me.Label43, resources.GetString("Label43.ToolTip"))
        resources.ApplyResources(Me.GroupBox7, "GroupBox7")
        Me.GroupBox7.Controls.Add(Me.pr_lblM_Baratsuki)
        Me.GroupBox7.Controls.Add(Me.pr_lblM_Pitch)
        Me.GroupBox7.Controls.Add(Me.pr_lblM_Counts)
        Me.GroupBox7.Controls.Add(Me.pr_cboBaratsuki)
        Me.GroupBox7.Controls.Add(Me.pr_chkCounts)
        Me.GroupBox7.Controls.Add(Me.pr_chkBaratsuki)
        Me.GroupBox7.Controls.Add(Me.pr_chkPitch)
        Me.GroupBox7.Controls.Add(Me.pr_txtPitchH)
        Me.GroupBox7.Controls.Add(Me.pr_txtPitchL)
        Me.GroupBox7.Controls.Add(Me.pr_txtCountsH)
        Me.GroupBox7.Controls.Add(Me.Label49)
        Me.GroupBox7.Controls.Add(Me.pr_txtCountsL)
        Me.GroupBox7.Controls.Add(Me.Label36)
        Me.GroupBox7.Controls.Add(Me.Label37)
        Me.GroupBox7.Controls.Add(Me.Label46)
        Me.GroupBox7.Controls.Add(Me.Label40)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.TabStop = False
        Me.ToolTip1.SetToolTip(Me.GroupBox7, resources.GetString("GroupBox7.ToolTip"))
        resources.ApplyResources(Me.pr_lblM_Baratsuki, "pr_lblM_Baratsuki")
        Me.pr_lblM_Baratsuki.BackColor = System.Drawing.Color.Transparent
        Me.pr_lblM_Baratsuki.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pr_lblM_Baratsuki.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.pr_lblM_Baratsuki.Name = "pr_lblM_Baratsuki"
        Me.ToolTip1.SetToolTip(Me.pr_lblM_Baratsuki, resources.GetString("pr_lblM_Baratsuki.ToolTip"))
        resources.ApplyResources(Me.pr_lblM_Pitch, "pr_lblM_Pitch")
        Me.pr_lblM_Pitch.BackColor = System.Drawing.Color.Transparent
        Me.pr_lblM_Pitch.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pr_lblM_Pitch.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.pr_lblM_Pitch.Name = "pr_lblM_Pitch"
        Me.ToolTip1.SetToolTip(Me.pr_lblM_Pitch, resources.GetString("pr_lblM_Pitch.ToolTip"))
        resources.ApplyResources(Me.pr_lblM_Counts, "pr_lblM_Counts")
        Me.pr_lblM_Counts.BackColor = System.Drawing.Color.Transparent
        Me.pr_lblM_Counts.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pr_lblM_Counts.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.pr_lblM_Counts.Name = "pr_lblM_Counts"
        Me.ToolTip1.SetToolTip(Me.pr_lblM_Counts, resources.GetString("pr_lblM_Counts.ToolTip"))
        resources.ApplyResources(Me.pr_cboBaratsuki, "pr_cboBaratsuki")
        Me.pr_cboBaratsuki.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.pr_cboBaratsuki.FormattingEnabled = True
        Me.pr_cboBaratsuki.Items.AddRange(New Object() {resources.GetString("pr_cboBaratsuki.Items"), resources.GetString("pr_cboBaratsuki.Items1"), resources.GetString("pr_cboBaratsuki.Items2"), resources.GetString("pr_cboBaratsuki.Items3"), resources.GetString("pr_cboBaratsuki.Items4"), resources.GetString("pr_cboBaratsuki.Items5"), resources.GetString("pr_cboBaratsuki.Items6"), resources.GetString("pr_cboBaratsuki.Items7"), resources.GetString("pr_cboBaratsuki.Items8"), resources.GetString("pr_cboBaratsuki.Items9"), resources.GetString("pr_cboBaratsuki.Items10"), resources.GetString("pr_cboBaratsuki.Items11"), resources.GetString("pr_cboBaratsuki.Items12"), resources.GetString("pr_cboBaratsuki.Items13")})
        Me.pr_cboBaratsuki.Name = "pr_cboBaratsuki"
        Me.ToolTip1.SetToolTip(Me.pr_cboBaratsuki, resources.GetString("pr_cboBaratsuki.ToolTip"))
        resources.ApplyResources(Me.pr_chkCounts, "pr_chkCounts")
        Me.pr_chkCounts.Name = "pr_chkCounts"
        Me.ToolTip1.SetToolTip(Me.pr_chkCounts, resources.GetString("pr_chkCounts.ToolTip"))
        Me.pr_chkCounts.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.pr_chkBaratsuki, "pr_chkBaratsuki")
        Me.pr_chkBaratsuki.Name = "pr_chkBaratsuki"
        Me.ToolTip1.SetToolTip(Me.pr_chkBaratsuki, resources.GetString("pr_chkBaratsuki.ToolTip"))
        Me.pr_chkBaratsuki.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.pr_chkPitch, "pr_chkPitch")
        Me.pr_chkPitch.Name = "pr_chkPitch"
        Me.ToolTip1.SetToolTip(Me.pr_chkPitch, resources.GetString("pr_chkPitch.ToolTip"))
        Me.pr_chkPitch.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.pr_txtPitchH, "pr_txtPitchH")
        Me.pr_txtPitchH.Name = "pr_txtPitchH"
        Me.ToolTip1.SetToolTip(Me.pr_txtPitchH, resources.GetString("pr_txtPitchH.ToolTip"))
        resources.ApplyResources(Me.pr_txtPitchL, "pr_txtPitchL")
        Me.pr_txtPitchL.Name = "pr_txtPitchL"
        Me.ToolTip1.SetToolTip(Me.pr_txtPitchL, resources.GetString("pr_txtPitchL.ToolTip"))
        resources.ApplyResources(Me.pr_txtCountsH, "pr_txtCountsH")
        Me.pr_txtCountsH.Name = "pr_txtCountsH"
        Me.ToolTip1.SetToolTip(Me.pr_txtCountsH, resources.GetString("pr_txtCountsH.ToolTip"))
        resources.ApplyResources(Me.Label49, "Label49")
        Me.Label49.Name = "Label49"
        Me.ToolTip1.SetToolTip(Me.Label49, resources.GetString("Label49.ToolTip"))
        resources.ApplyResources(Me.pr_txtCountsL, "pr_txtCountsL")
        Me.pr_txtCountsL.Name = "pr_txtCountsL"
        Me.ToolTip1.SetToolTip(Me.pr_txtCountsL, resources.GetString("pr_txtCountsL.ToolTip"))
        resources.ApplyResources(Me.Label36, "Label36")
        Me.Label36.Name = "Label36"
        Me.ToolTip1.SetToolTip(Me.Label36, resources.GetString("Label36.ToolTip"))
        resources.ApplyResources(Me.Label37, "Label37")
        Me.Label37.Name = "Label37"
        Me.ToolTip1.SetToolTip(Me.Label37, resources.GetString("Label37.ToolTip"))
        resources.ApplyResources(Me.Label46, "Label46")
        Me.Label46.Name = "Label46"
        Me.ToolTip1.SetToolTip(Me.Label46, resources.GetString("Label46.ToolTip"))
        resources.ApplyResources(Me.Label40, "Label40")
        Me.Label40.Name = "Label40"
        Me.ToolTip1.SetToolTip(Me.Label40, resources.GetString("Label40.ToolTip"))
        resources.ApplyResources(Me.pr_tabpage_beamProf, "pr_tabpage_beamProf")
        Me.pr_tabpage_beamProf.Controls.Add(Me.bp_grbThresh)
        Me.pr_tabpage_beamProf.Controls.Add(Me.GroupBox6)
        Me.pr_tabpage_beamProf.Controls.Add(Me.GroupBox4)
        Me.pr_tabpage_beamProf.Name = "pr_tabpage_beamProf"
        Me.ToolTip1.SetToolTip(Me.pr_tabpage_beamProf, resources.GetString("pr_tabpage_beamProf.ToolTip"))
        Me.pr_tabpage_beamProf.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.bp_grbThresh, "bp_grbThresh")
        Me.bp_grbThresh.Controls.Add(Me.pr_txtT_perc)
        Me.bp_grbThresh.Controls.Add(Me.pr_rdoT_perc)
        Me.bp_grbThresh.Controls.Add(Me.pr_rdoT_FixedCount)
        Me.bp_grbThresh.Controls.Add(Me.pr_rdoT_e2)
        Me.bp_grbThresh.Controls.Add(Me.pr_rdoT_e)
        Me.bp_grbThresh.Controls.Add(Me.pr_txtT_FixedCount)
        Me.bp_grbThresh.Controls.Add(Me.pr_rdoT_FWHM)
        Me.bp_grbThresh.Name = "bp_grbThresh"
        Me.bp_grbThresh.TabStop = False
        Me.ToolTip1.SetToolTip(Me.bp_grbThresh, resources.GetString("bp_grbThresh.ToolTip"))
        resources.ApplyResources(Me.pr_txtT_perc, "pr_txtT_perc")
        Me.pr_txtT_perc.Name = "pr_txtT_perc"
        Me.ToolTip1.SetToolTip(Me.pr_txtT_perc, resources.GetString("pr_txtT_perc.ToolTip"))
        resources.ApplyResources(Me.pr_rdoT_perc, "pr_rdoT_perc")
        Me.pr_rdoT_perc.Name = "pr_rdoT_perc"
        Me.pr_rdoT_perc.TabStop = True
        Me.ToolTip1.SetToolTip(Me.pr_rdoT_perc, resources.GetString("pr_rdoT_perc.ToolTip"))
        Me.pr_rdoT_perc.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.pr_rdoT_FixedCount, "pr_rdoT_FixedCount")
        Me.pr_rdoT_FixedCount.Name = "pr_rdoT_FixedCount"
        Me.pr_rdoT_FixedCount.TabStop = True
        Me.ToolTip1.SetToolTip(Me.pr_rdoT_FixedCount, resources.GetString("pr_rdoT_FixedCount.ToolTip"))
        Me.pr_rdoT_FixedCount.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.pr_rdoT_e2, "pr_rdoT_e2")
        Me.pr_rdoT_e2.Name = "pr_rdoT_e2"
        Me.pr_rdoT_e2.TabStop = True
        Me.ToolTip1.SetToolTip(Me.pr_rdoT_e2, resources.GetString("pr_rdoT_e2.ToolTip"))
        Me.pr_rdoT_e2.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.pr_rdoT_e, "pr_rdoT_e")
        Me.pr_rdoT_e.Name = "pr_rdoT_e"
        Me.pr_rdoT_e.TabStop = True
        Me.ToolTip1.SetToolTip(Me.pr_rdoT_e, resources.GetString("pr_rdoT_e.ToolTip"))
        Me.pr_rdoT_e.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.pr_txtT_FixedCount, "pr_txtT_FixedCount")
        Me.pr_txtT_FixedCount.Name = "pr_txtT_FixedCount"
        Me.ToolTip1.SetToolTip(Me.pr_txtT_FixedCount, resources.GetString("pr_txtT_FixedCount.ToolTip"))
        resources.ApplyResources(Me.pr_rdoT_FWHM, "pr_rdoT_FWHM")
        Me.pr_rdoT_FWHM.Checked = True
        Me.pr_rdoT_FWHM.Name = "pr_rdoT_FWHM"
        Me.pr_rdoT_FWHM.TabStop = True
        Me.ToolTip1.SetToolTip(Me.pr_rdoT_FWHM, resources.GetString("pr_rdoT_FWHM.ToolTip"))
        Me.pr_rdoT_FWHM.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.GroupBox6, "GroupBox6")
        Me.GroupBox6.Controls.Add(Me.Label31)
        Me.GroupBox6.Controls.Add(Me.pr_lblM_widthX)
        Me.GroupBox6.Controls.Add(Me.pr_lblM_widthY)
        Me.GroupBox6.Controls.Add(Me.pr_lblM_peakcnt)
        Me.GroupBox6.Controls.Add(Me.Label38)
        Me.GroupBox6.Controls.Add(Me.pr_lblM_area)
        Me.GroupBox6.Controls.Add(Me.pr_lblM_countsum)
        Me.GroupBox6.Controls.Add(Me.pr_txtL_countsumU)
        Me.GroupBox6.Controls.Add(Me.Label41)
        Me.GroupBox6.Controls.Add(Me.pr_txtL_countsumL)
        Me.GroupBox6.Controls.Add(Me.Label44)
        Me.GroupBox6.Controls.Add(Me.pr_txtL_areaU)
        Me.GroupBox6.Controls.Add(Me.Label47)
        Me.GroupBox6.Controls.Add(Me.pr_txtL_areaL)
        Me.GroupBox6.Controls.Add(Me.pr_txtL_peakcntU)
        Me.GroupBox6.Controls.Add(Me.pr_txtL_peakcntL)
        Me.GroupBox6.Controls.Add(Me.pr_txtL_widthxL)
        Me.GroupBox6.Controls.Add(Me.pr_txtL_widthyU)
        Me.GroupBox6.Controls.Add(Me.pr_txtL_widthxU)
        Me.GroupBox6.Controls.Add(Me.pr_txtL_widthyL)
        Me.GroupBox6.Controls.Add(Me.Label32)
        Me.GroupBox6.Controls.Add(Me.Label35)
        Me.GroupBox6.Controls.Add(Me.Label34)
        Me.GroupBox6.Controls.Add(Me.Label33)
        Me.GroupBox6.Controls.Add(Me.Label39)
        Me.GroupBox6.Controls.Add(Me.Label42)
        Me.GroupBox6.Controls.Add(Me.Label48)
        Me.GroupBox6.Controls.Add(Me.Label45)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.TabStop = False
        Me.ToolTip1.SetToolTip(Me.GroupBox6, resources.GetString("GroupBox6.ToolTip"))
        resources.ApplyResources(Me.Label31, "Label31")
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        Me.Label31.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label31.Name = "Label31"
        Me.ToolTip1.SetToolTip(Me.Label31, resources.GetString("Label31.ToolTip"))
        resources.ApplyResources(Me.pr_lblM_widthX, "pr_lblM_widthX")
        Me.pr_lblM_widthX.BackColor = System.Drawing.Color.Transparent
        Me.pr_lblM_widthX.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pr_lblM_widthX.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.pr_lblM_widthX.Name = "pr_lblM_widthX"
        Me.ToolTip1.SetToolTip(Me.pr_lblM_widthX, resources.GetString("pr_lblM_widthX.ToolTip"))
        resources.ApplyResources(Me.pr_lblM_widthY, "pr_lblM_widthY")
        Me.pr_lblM_widthY.BackColor = System.Drawing.Color.Transparent
        Me.pr_lblM_widthY.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pr_lblM_widthY.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.pr_lblM_widthY.Name = "pr_lblM_widthY"
        Me.ToolTip1.SetToolTip(Me.pr_lblM_widthY, resources.GetString("pr_lblM_widthY.ToolTip"))
        resources.ApplyResources(Me.pr_lblM_peakcnt, "pr_lblM_peakcnt")
        Me.pr_lblM_peakcnt.BackColor = System.Drawing.Color.Transparent
        Me.pr_lblM_peakcnt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pr_lblM_peakcnt.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.pr_lblM_peakcnt.Name = "pr_lblM_peakcnt"
        Me.ToolTip1.SetToolTip(Me.pr_lblM_peakcnt, resources.GetString("pr_lblM_peakcnt.ToolTip"))
        resources.ApplyResources(Me.Label38, "Label38")
        Me.Label38.BackColor = System.Drawing.Color.Transparent
        Me.Label38.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label38.Name = "Label38"
        Me.ToolTip1.SetToolTip(Me.Label38, resources.GetString("Label38.ToolTip"))
        resources.ApplyResources(Me.pr_lblM_area, "pr_lblM_area")
        Me.pr_lblM_area.BackColor = System.Drawing.Color.Transparent
        Me.pr_lblM_area.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pr_lblM_area.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.pr_lblM_area.Name = "pr_lblM_area"
        Me.ToolTip1.SetToolTip(Me.pr_lblM_area, resources.GetString("pr_lblM_area.ToolTip"))
        resources.ApplyResources(Me.pr_lblM_countsum, "pr_lblM_countsum")
        Me.pr_lblM_countsum.BackColor = System.Drawing.Color.Transparent
        Me.pr_lblM_countsum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pr_lblM_countsum.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.pr_lblM_countsum.Name = "pr_lblM_countsum"
        Me.ToolTip1.SetToolTip(Me.pr_lblM_countsum, resources.GetString("pr_lblM_countsum.ToolTip"))
        resources.ApplyResources(Me.pr_txtL_countsumU, "pr_txtL_countsumU")
        Me.pr_txtL_countsumU.Name = "pr_txtL_countsumU"
        Me.ToolTip1.SetToolTip(Me.pr_txtL_countsumU, resources.GetString("pr_txtL_countsumU.ToolTip"))
        resources.ApplyResources(Me.Label41, "Label41")
        Me.Label41.BackColor = System.Drawing.Color.Transparent
        Me.Label41.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label41.Name = "Label41"
        Me.ToolTip1.SetToolTip(Me.Label41, resources.GetString("Label41.ToolTip"))
        resources.ApplyResources(Me.pr_txtL_countsumL, "pr_txtL_countsumL")
        Me.pr_txtL_countsumL.Name = "pr_txtL_countsumL"
        Me.ToolTip1.SetToolTip(Me.pr_txtL_countsumL, resources.GetString("pr_txtL_countsumL.ToolTip"))
        resources.ApplyResources(Me.Label44, "Label44")
        Me.Label44.BackColor = System.Drawing.Color.Transparent
        Me.Label44.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label44.Name = "Label44"
        Me.ToolTip1.SetToolTip(Me.Label44, resources.GetString("Label44.ToolTip"))
        resources.ApplyResources(Me.pr_txtL_areaU, "pr_txtL_areaU")
        Me.pr_txtL_areaU.Name = "pr_txtL_areaU"
        Me.ToolTip1.SetToolTip(Me.pr_txtL_areaU, resources.GetString("pr_txtL_areaU.ToolTip"))
        resources.ApplyResources(Me.Label47, "Label47")
        Me.Label47.BackColor = System.Drawing.Color.Transparent
        Me.Label47.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label47.Name = "Label47"
        Me.ToolTip1.SetToolTip(Me.Label47, resources.GetString("Label47.ToolTip"))
        resources.ApplyResources(Me.pr_txtL_areaL, "pr_txtL_areaL")
        Me.pr_txtL_areaL.Name = "pr_txtL_areaL"
        Me.ToolTip1.SetToolTip(Me.pr_txtL_areaL, resources.GetString("pr_txtL_areaL.ToolTip"))
        resources.ApplyResources(Me.pr_txtL_peakcntU, "pr_txtL_peakcntU")
        Me.pr_txtL_peakcntU.Name = "pr_txtL_peakcntU"
        Me.ToolTip1.SetToolTip(Me.pr_txtL_peakcntU, resources.GetString("pr_txtL_peakcntU.ToolTip"))
        resources.ApplyResources(Me.pr_txtL_peakcntL, "pr_txtL_peakcntL")
        Me.pr_txtL_peakcntL.Name = "pr_txtL_peakcntL"
        Me.ToolTip1.SetToolTip(Me.pr_txtL_peakcntL, resources.GetString("pr_txtL_peakcntL.ToolTip"))
        resources.ApplyResources(Me.pr_txtL_widthxL, "pr_txtL_widthxL")
        Me.pr_txtL_widthxL.Name = "pr_txtL_widthxL"
        Me.ToolTip1.SetToolTip(Me.pr_txtL_widthxL, resources.GetString("pr_txtL_widthxL.ToolTip"))
        resources.ApplyResources(Me.pr_txtL_widthyU, "pr_txtL_widthyU")
        Me.pr_txtL_widthyU.Name = "pr_txtL_widthyU"
        Me.ToolTip1.SetToolTip(Me.pr_txtL_widthyU, resources.GetString("pr_txtL_widthyU.ToolTip"))
        resources.ApplyResources(Me.pr_txtL_widthxU, "pr_txtL_widthxU")
        Me.pr_txtL_widthxU.Name = "pr_txtL_widthxU"
        Me.ToolTip1.SetToolTip(Me.pr_txtL_widthxU, resources.GetString("pr_txtL_widthxU.ToolTip"))
        resources.ApplyResources(Me.pr_txtL_widthyL, "pr_txtL_widthyL")
        Me.pr_txtL_widthyL.Name = "pr_txtL_widthyL"
        Me.ToolTip1.SetToolTip(Me.pr_txtL_widthyL, resources.GetString("pr_txtL_widthyL.ToolTip"))
        resources.ApplyResources(Me.Label32, "Label32")
        Me.Label32.BackColor = System.Drawing.Color.Transparent
        Me.Label32.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label32.Name = "Label32"
        Me.ToolTip1.SetToolTip(Me.Label32, resources.GetString("Label32.ToolTip"))
        resources.ApplyResources(Me.Label35, "Label35")
        Me.Label35.Name = "Label35"
        Me.ToolTip1.SetToolTip(Me.Label35, resources.GetString("Label35.ToolTip"))
        resources.ApplyResources(Me.Label34, "Label34")
        Me.Label34.Name = "Label34"
        Me.ToolTip1.SetToolTip(Me.Label34, resources.GetString("Label34.ToolTip"))
        resources.ApplyResources(Me.Label33, "Label33")
        Me.Label33.Name = "Label33"
        Me.ToolTip1.SetToolTip(Me.Label33, resources.GetString("Label33.ToolTip"))
        resources.ApplyResources(Me.Label39, "Label39")
        Me.Label39.Name = "Label39"
        Me.ToolTip1.SetToolTip(Me.Label39, resources.GetString("Label39.ToolTip"))
        resources.ApplyResources(Me.Label42, "Label42")
        Me.Label42.Name = "Label42"
        Me.ToolTip1.SetToolTip(Me.Label42, resources.GetString("Label42.ToolTip"))
        resources.ApplyResources(Me.Label48, "Label48")
        Me.Label48.Name = "Label48"
        Me.ToolTip1.SetToolTip(Me.Label48, resources.GetString("Label48.ToolTip"))
        resources.ApplyResources(Me.Label45, "Label45")
        Me.Label45.Name = "Label45"
        Me.ToolTip1.SetToolTip(Me.Label45, resources.GetString("Label45.ToolTip"))
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Controls.Add(Me.pr_rdoP_xysum)
        Me.GroupBox4.Controls.Add(Me.pr_rdoP_gravity)
        Me.GroupBox4.Controls.Add(Me.pr_rdoP_frame)
        Me.GroupBox4.Controls.Add(Me.pr_rdoP_peak)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        Me.ToolTip1.SetToolTip(Me.GroupBox4, resources.GetString("GroupBox4.ToolTip"))
        resources.ApplyResources(Me.pr_rdoP_xysum, "pr_rdoP_xysum")
        Me.pr_rdoP_xysum.Name = "pr_rdoP_xysum"
        Me.pr_rdoP_xysum.TabStop = True
        Me.ToolTip1.SetToolTip(Me.pr_rdoP_xysum, resources.GetString("pr_rdoP_xysum.ToolTip"))
        Me.pr_rdoP_xysum.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.pr_rdoP_gravity, "pr_rdoP_gravity")
        Me.pr_rdoP_gravity.Name = "pr_rdoP_gravity"
        Me.pr_rdoP_gravity.TabStop = True
        Me.ToolTip1.SetToolTip(Me.pr_rdoP_gravity, resources.GetString("pr_rdoP_gravity.ToolTip"))
        Me.pr_rdoP_gravity.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.pr_rdoP_frame, "pr_rdoP_frame")
        Me.pr_rdoP_frame.Checked = True
        Me.pr_rdoP_frame.Name = "pr_rdoP_frame"
        Me.pr_rdoP_frame.TabStop = True
        Me.ToolTip1.SetToolTip(Me.pr_rdoP_frame, resources.GetString("pr_rdoP_frame.ToolTip"))
        Me.pr_rdoP_frame.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.pr_rdoP_peak, "pr_rdoP_peak")
        Me.pr_rdoP_peak.Name = "pr_rdoP_peak"
        Me.pr_rdoP_peak.TabStop = True
        Me.ToolTip1.SetToolTip(Me.pr_rdoP_peak, resources.GetString("pr_rdoP_peak.ToolTip"))
        Me.pr_rdoP_peak.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.pr_tabpage_focus, "pr_tabpage_focus")
        Me.pr_tabpage_focus.Controls.Add(Me.GroupBox17)
        Me.pr_tabpage_focus.Controls.Add(Me.GroupBox14)
        Me.pr_tabpage_focus.Controls.Add(Me.pr_cboEdgeSurudosa)
        Me.pr_tabpage_focus.Controls.Add(Me.Label114)
        Me.pr_tabpage_focus.Controls.Add(Me.Label112)
        Me.pr_tabpage_focus.Controls.Add(Me.pr_nudNoiseElim)
        Me.pr_tabpage_focus.Name = "pr_tabpage_focus"
        Me.ToolTip1.SetToolTip(Me.pr_tabpage_focus, resources.GetString("pr_tabpage_focus.ToolTip"))
        Me.pr_tabpage_focus.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.GroupBox17, "GroupBox17")
        Me.GroupBox17.Controls.Add(Me.pr_rdoFocusSum)
        Me.GroupBox17.Controls.Add(Me.pr_rdoFocusTop1PerSum)
        Me.GroupBox17.Controls.Add(Me.pr_rdoFocusMax)
        Me.GroupBox17.Name = "GroupBox17"
        Me.GroupBox17.TabStop = False
        Me.ToolTip1.SetToolTip(Me.GroupBox17, resources.GetString("GroupBox17.ToolTip"))
        resources.ApplyResources(Me.pr_rdoFocusSum, "pr_rdoFocusSum")
        Me.pr_rdoFocusSum.Name = "pr_rdoFocusSum"
        Me.pr_rdoFocusSum.TabStop = True
        Me.ToolTip1.SetToolTip(Me.pr_rdoFocusSum, resources.GetString("pr_rdoFocusSum.ToolTip"))
        Me.pr_rdoFocusSum.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.pr_rdoFocusTop1PerSum, "pr_rdoFocusTop1PerSum")
        Me.pr_rdoFocusTop1PerSum.Name = "pr_rdoFocusTop1PerSum"
        Me.pr_rdoFocusTop1PerSum.TabStop = True
        Me.ToolTip1.SetToolTip(Me.pr_rdoFocusTop1PerSum, resources.GetString("pr_rdoFocusTop1PerSum.ToolTip"))
        Me.pr_rdoFocusTop1PerSum.UseVisualStyleBackColor = False
        resources.ApplyResources(Me.pr_rdoFocusMax, "pr_rdoFocusMax")
        Me.pr_rdoFocusMax.Name = "pr_rdoFocusMax"
        Me.pr_rdoFocusMax.TabStop = True
        Me.ToolTip1.SetToolTip(Me.pr_rdoFocusMax, resources.GetString("pr_rdoFocusMax.ToolTip"))
    End Sub
End Class
