Partial Class FrmMain
	Inherits System.Windows.Forms.Form
	
	'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
	'Windows フォーム デザイナーを使用して変更できます。  
	'コード エディターを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponentPart7()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMain))
		'
		'Rdo_ViewChange_Msk
		'
		resources.ApplyResources(Me.Rdo_ViewChange_Msk, "Rdo_ViewChange_Msk")
		Me.Rdo_ViewChange_Msk.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.Rdo_ViewChange_Msk.Cursor = System.Windows.Forms.Cursors.Hand
		Me.Rdo_ViewChange_Msk.Name = "Rdo_ViewChange_Msk"
		Me.ToolTip1.SetToolTip(Me.Rdo_ViewChange_Msk, resources.GetString("Rdo_ViewChange_Msk.ToolTip"))
		Me.Rdo_ViewChange_Msk.UseVisualStyleBackColor = False
		'
		'Rdo_ViewChange_Mst
		'
		resources.ApplyResources(Me.Rdo_ViewChange_Mst, "Rdo_ViewChange_Mst")
		Me.Rdo_ViewChange_Mst.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.Rdo_ViewChange_Mst.Cursor = System.Windows.Forms.Cursors.Hand
		Me.Rdo_ViewChange_Mst.Name = "Rdo_ViewChange_Mst"
		Me.ToolTip1.SetToolTip(Me.Rdo_ViewChange_Mst, resources.GetString("Rdo_ViewChange_Mst.ToolTip"))
		Me.Rdo_ViewChange_Mst.UseVisualStyleBackColor = False
		'
		'Rdo_ViewChange_Li
		'
		resources.ApplyResources(Me.Rdo_ViewChange_Li, "Rdo_ViewChange_Li")
		Me.Rdo_ViewChange_Li.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.Rdo_ViewChange_Li.Checked = True
		Me.Rdo_ViewChange_Li.Cursor = System.Windows.Forms.Cursors.Hand
		Me.Rdo_ViewChange_Li.ForeColor = System.Drawing.Color.Yellow
		Me.Rdo_ViewChange_Li.Name = "Rdo_ViewChange_Li"
		Me.Rdo_ViewChange_Li.TabStop = True
		Me.ToolTip1.SetToolTip(Me.Rdo_ViewChange_Li, resources.GetString("Rdo_ViewChange_Li.ToolTip"))
		Me.Rdo_ViewChange_Li.UseVisualStyleBackColor = False
		'
		'Label17
		'
		resources.ApplyResources(Me.Label17, "Label17")
		Me.Label17.Name = "Label17"
		Me.ToolTip1.SetToolTip(Me.Label17, resources.GetString("Label17.ToolTip"))
		'
		'txtID
		'
		resources.ApplyResources(Me.txtID, "txtID")
		Me.txtID.Name = "txtID"
		Me.ToolTip1.SetToolTip(Me.txtID, resources.GetString("txtID.ToolTip"))
		'
		'btnStop
		'
		resources.ApplyResources(Me.btnStop, "btnStop")
		Me.btnStop.BackColor = System.Drawing.Color.Pink
		Me.btnStop.Name = "btnStop"
		Me.ToolTip1.SetToolTip(Me.btnStop, resources.GetString("btnStop.ToolTip"))
		Me.btnStop.UseVisualStyleBackColor = False
		'
		'chkSaveImg
		'
		resources.ApplyResources(Me.chkSaveImg, "chkSaveImg")
		Me.chkSaveImg.Name = "chkSaveImg"
		Me.ToolTip1.SetToolTip(Me.chkSaveImg, resources.GetString("chkSaveImg.ToolTip"))
		Me.chkSaveImg.UseVisualStyleBackColor = True
		'
		'Btn_Snap
		'
		resources.ApplyResources(Me.Btn_Snap, "Btn_Snap")
		Me.Btn_Snap.Name = "Btn_Snap"
		Me.ToolTip1.SetToolTip(Me.Btn_Snap, resources.GetString("Btn_Snap.ToolTip"))
		Me.Btn_Snap.UseVisualStyleBackColor = True
		'
		'Btn_MasterRefresh2
		'
		resources.ApplyResources(Me.Btn_MasterRefresh2, "Btn_MasterRefresh2")
		Me.Btn_MasterRefresh2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.Btn_MasterRefresh2.Name = "Btn_MasterRefresh2"
		Me.ToolTip1.SetToolTip(Me.Btn_MasterRefresh2, resources.GetString("Btn_MasterRefresh2.ToolTip"))
		Me.Btn_MasterRefresh2.UseVisualStyleBackColor = False
		'
		'Pic_DShow
		'
		resources.ApplyResources(Me.Pic_DShow, "Pic_DShow")
		Me.Pic_DShow.BackColor = System.Drawing.SystemColors.AppWorkspace
		Me.Pic_DShow.Name = "Pic_DShow"
		Me.Pic_DShow.TabStop = False
		Me.ToolTip1.SetToolTip(Me.Pic_DShow, resources.GetString("Pic_DShow.ToolTip"))
		'
		'cboZoom
		'
		resources.ApplyResources(Me.cboZoom, "cboZoom")
		Me.cboZoom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboZoom.DropDownWidth = 64
		Me.cboZoom.FormattingEnabled = True
		Me.cboZoom.Items.AddRange(New Object() {resources.GetString("cboZoom.Items"), resources.GetString("cboZoom.Items1"), resources.GetString("cboZoom.Items2"), resources.GetString("cboZoom.Items3"), resources.GetString("cboZoom.Items4")})
		Me.cboZoom.Name = "cboZoom"
		Me.ToolTip1.SetToolTip(Me.cboZoom, resources.GetString("cboZoom.ToolTip"))
		'
		'Btn_SettingOpen
		'
		resources.ApplyResources(Me.Btn_SettingOpen, "Btn_SettingOpen")
		Me.Btn_SettingOpen.Name = "Btn_SettingOpen"
		Me.ToolTip1.SetToolTip(Me.Btn_SettingOpen, resources.GetString("Btn_SettingOpen.ToolTip"))
		Me.Btn_SettingOpen.UseVisualStyleBackColor = True
		'
		'lblPos_RGB
		'
		resources.ApplyResources(Me.lblPos_RGB, "lblPos_RGB")
		Me.lblPos_RGB.Name = "lblPos_RGB"
		Me.ToolTip1.SetToolTip(Me.lblPos_RGB, resources.GetString("lblPos_RGB.ToolTip"))
		'
		'Pnl_Top
		'
		resources.ApplyResources(Me.Pnl_Top, "Pnl_Top")
		Me.Pnl_Top.Controls.Add(Me.btnMasterOpen_Alias)
		Me.Pnl_Top.Controls.Add(Me.pnlPassFailCnt)
		Me.Pnl_Top.Controls.Add(Me.Btn_TableMax)
		Me.Pnl_Top.Controls.Add(Me.Btn_TableSave)
		Me.Pnl_Top.Controls.Add(Me.Btn_TableClear)
		Me.Pnl_Top.Controls.Add(Me.Dgv_Result)
		Me.Pnl_Top.Name = "Pnl_Top"
		Me.ToolTip1.SetToolTip(Me.Pnl_Top, resources.GetString("Pnl_Top.ToolTip"))
		'
		'btnMasterOpen_Alias
		'
		resources.ApplyResources(Me.btnMasterOpen_Alias, "btnMasterOpen_Alias")
		Me.btnMasterOpen_Alias.BackColor = System.Drawing.SystemColors.Control
		Me.btnMasterOpen_Alias.Name = "btnMasterOpen_Alias"
		Me.ToolTip1.SetToolTip(Me.btnMasterOpen_Alias, resources.GetString("btnMasterOpen_Alias.ToolTip"))
		Me.btnMasterOpen_Alias.UseVisualStyleBackColor = False
		'
		'pnlPassFailCnt
		'
		resources.ApplyResources(Me.pnlPassFailCnt, "pnlPassFailCnt")
		Me.pnlPassFailCnt.Controls.Add(Me.lblErrCnt)
		Me.pnlPassFailCnt.Controls.Add(Me.lblPass)
		Me.pnlPassFailCnt.Controls.Add(Me.lblPassCnt)
		Me.pnlPassFailCnt.Controls.Add(Me.lblFailCnt)
		Me.pnlPassFailCnt.Controls.Add(Me.lblFail)
		Me.pnlPassFailCnt.Name = "pnlPassFailCnt"
		Me.ToolTip1.SetToolTip(Me.pnlPassFailCnt, resources.GetString("pnlPassFailCnt.ToolTip"))
		'
		'lblErrCnt
		'
		resources.ApplyResources(Me.lblErrCnt, "lblErrCnt")
		Me.lblErrCnt.Name = "lblErrCnt"
		Me.ToolTip1.SetToolTip(Me.lblErrCnt, resources.GetString("lblErrCnt.ToolTip"))
		'
		'lblPass
		'
		resources.ApplyResources(Me.lblPass, "lblPass")
		Me.lblPass.ForeColor = System.Drawing.Color.Blue
		Me.lblPass.Name = "lblPass"
		Me.ToolTip1.SetToolTip(Me.lblPass, resources.GetString("lblPass.ToolTip"))
		'
		'lblPassCnt
		'
		resources.ApplyResources(Me.lblPassCnt, "lblPassCnt")
		Me.lblPassCnt.ForeColor = System.Drawing.Color.Blue
		Me.lblPassCnt.Name = "lblPassCnt"
		Me.ToolTip1.SetToolTip(Me.lblPassCnt, resources.GetString("lblPassCnt.ToolTip"))
		'
		'lblFailCnt
		'
		resources.ApplyResources(Me.lblFailCnt, "lblFailCnt")
		Me.lblFailCnt.ForeColor = System.Drawing.Color.Red
		Me.lblFailCnt.Name = "lblFailCnt"
		Me.ToolTip1.SetToolTip(Me.lblFailCnt, resources.GetString("lblFailCnt.ToolTip"))
		'
		'lblFail
		'
		resources.ApplyResources(Me.lblFail, "lblFail")
		Me.lblFail.ForeColor = System.Drawing.Color.Red
		Me.lblFail.Name = "lblFail"
		Me.ToolTip1.SetToolTip(Me.lblFail, resources.GetString("lblFail.ToolTip"))
		'
		'Btn_TableMax
		'
		resources.ApplyResources(Me.Btn_TableMax, "Btn_TableMax")
		Me.Btn_TableMax.Name = "Btn_TableMax"
		Me.ToolTip1.SetToolTip(Me.Btn_TableMax, resources.GetString("Btn_TableMax.ToolTip"))
		Me.Btn_TableMax.UseVisualStyleBackColor = True
		'
		'Btn_TableSave
		'
		resources.ApplyResources(Me.Btn_TableSave, "Btn_TableSave")
		Me.Btn_TableSave.Name = "Btn_TableSave"
		Me.ToolTip1.SetToolTip(Me.Btn_TableSave, resources.GetString("Btn_TableSave.ToolTip"))
		Me.Btn_TableSave.UseVisualStyleBackColor = True
		'
		'Btn_TableClear
		'
		resources.ApplyResources(Me.Btn_TableClear, "Btn_TableClear")
		Me.Btn_TableClear.Name = "Btn_TableClear"
		Me.ToolTip1.SetToolTip(Me.Btn_TableClear, resources.GetString("Btn_TableClear.ToolTip"))
		Me.Btn_TableClear.UseVisualStyleBackColor = True
		'
		'Dgv_Result
		'
		resources.ApplyResources(Me.Dgv_Result, "Dgv_Result")
		Me.Dgv_Result.AllowUserToAddRows = False
		Me.Dgv_Result.AllowUserToDeleteRows = False
		Me.Dgv_Result.AllowUserToResizeColumns = False
		Me.Dgv_Result.AllowUserToResizeRows = False
		Me.Dgv_Result.BackgroundColor = System.Drawing.SystemColors.ControlLightLight
		Me.Dgv_Result.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		Me.Dgv_Result.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.counter, Me.okng, Me.ngwaku, Me.fname})
		Me.Dgv_Result.Name = "Dgv_Result"
		Me.Dgv_Result.ReadOnly = True
		Me.Dgv_Result.RowTemplate.Height = 21
		Me.ToolTip1.SetToolTip(Me.Dgv_Result, resources.GetString("Dgv_Result.ToolTip"))
		'
		'counter
		'
		Me.counter.Frozen = True
		resources.ApplyResources(Me.counter, "counter")
		Me.counter.Name = "counter"
		Me.counter.ReadOnly = True
		'
		'okng
		'
		Me.okng.Frozen = True
		resources.ApplyResources(Me.okng, "okng")
		Me.okng.Name = "okng"
		Me.okng.ReadOnly = True
		'
		'ngwaku
		'
		resources.ApplyResources(Me.ngwaku, "ngwaku")
		Me.ngwaku.Name = "ngwaku"
		Me.ngwaku.ReadOnly = True
		'
		'fname
		'
		Me.fname.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
		resources.ApplyResources(Me.fname, "fname")
		Me.fname.Name = "fname"
		Me.fname.ReadOnly = True
		'
		'tmrRemotingCheck
		'
		Me.tmrRemotingCheck.Interval = 50
		'
		'tmrExecInspect
		'
		Me.tmrExecInspect.Interval = 10
		'
		'tmrEnd
		'
		Me.tmrEnd.Interval = 500
		'
		'tmrLive
		'
		Me.tmrLive.Interval = 50
		'
		'ilFonts
		'
		Me.ilFonts.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
		resources.ApplyResources(Me.ilFonts, "ilFonts")
		Me.ilFonts.TransparentColor = System.Drawing.Color.Transparent
		'
		'tmrAfterBoot
		'
		Me.tmrAfterBoot.Interval = 3000
		'
		'FrmMain
		'
		resources.ApplyResources(Me, "$this")
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
		Me.Controls.Add(Me.Pnl_UsualShow)
		Me.Controls.Add(Me.Pnl_Settings)
		Me.KeyPreview = True
		Me.Name = "FrmMain"
		Me.ToolTip1.SetToolTip(Me, resources.GetString("$this.ToolTip"))
		Me.Pnl_Settings.ResumeLayout(False)
		Me.Pnl_Settings.PerformLayout
		CType(Me.nudEllipsePerc,System.ComponentModel.ISupportInitialize).EndInit
		Me.tabWakuCommon.ResumeLayout(False)
		Me.tabpWakuCommon_CamCtrl.ResumeLayout(False)
		Me.tabpWakuCommon_CamCtrl.PerformLayout
		CType(Me.nudWhiteBalance,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.nudExposure,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.nudGain,System.ComponentModel.ISupportInitialize).EndInit
		Me.tabpWakuCommon_ExtAlgn.ResumeLayout(False)
		Me.tabpWakuCommon_ExtAlgn.PerformLayout
		Me.pnlExtAlNumber.ResumeLayout(False)
		Me.pnlExtAlNumber.PerformLayout
		CType(Me.nudExtAlNumberMax,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.nudExtAlNumberMin,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.cr_pctTrimImg,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.nudLED2,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.nudLED1,System.ComponentModel.ISupportInitialize).EndInit
		Me.tabMeasMode.ResumeLayout(False)
		Me.tabpageColorCompare.ResumeLayout(False)
		Me.grpArea.ResumeLayout(False)
		Me.grpArea.PerformLayout
		Me.tabJudgment.ResumeLayout(False)
		Me.tabpJudgDetect.ResumeLayout(False)
		Me.tabpJudgDetect.PerformLayout
		CType(Me.nudJudgDetectNoiseElim,System.ComponentModel.ISupportInitialize).EndInit
		Me.tabpJudgBlob.ResumeLayout(False)
		Me.tabpJudgBlob.PerformLayout
		CType(Me.nudOkCountMin,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.nudJudgBlobSzMin,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.nudOkCountMax,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.nudJudgBlobSzMax,System.ComponentModel.ISupportInitialize).EndInit
		Me.pnlCountMode.ResumeLayout(False)
		Me.pnlCountMode.PerformLayout
		CType(Me.nudCountSzMax_Perc,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.nudCountSzMin_Perc,System.ComponentModel.ISupportInitialize).EndInit
		Me.GroupBox5.ResumeLayout(False)
		Me.GroupBox5.PerformLayout
		Me.tabMasterMask.ResumeLayout(False)
		Me.tabSMaster.ResumeLayout(False)
		Me.tabSMaster.PerformLayout
		Me.grbTgtSmall.ResumeLayout(False)
		Me.grbTgtSmall.PerformLayout
		Me.grbTgtColor.ResumeLayout(False)
		Me.grbTgtColor.PerformLayout
		Me.tabSColor.ResumeLayout(False)
		Me.tabSColor.PerformLayout
		CType(Me.nudColorSpecify_Blue,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.nudColorSpecify_Green,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.nudColorSpecify_Red,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.pctColorPrev,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.pctColorPicker,System.ComponentModel.ISupportInitialize).EndInit
		Me.tabSMask.ResumeLayout(False)
		Me.tabSMask.PerformLayout
		Me.GroupBox1.ResumeLayout(False)
		Me.GroupBox1.PerformLayout
		CType(Me.nudTrk_b,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.nudTrk_g,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.nudTrk_r,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.Trk_B,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.Trk_G,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.Trk_R,System.ComponentModel.ISupportInitialize).EndInit
		Me.tabpageDimAngle.ResumeLayout(False)
		Me.da_grbKensaSettei.ResumeLayout(False)
		Me.da_grbKensaSettei.PerformLayout
		Me.grbGouhiHantei.ResumeLayout(False)
		Me.grbGouhiHantei.PerformLayout
		CType(Me.da_NudMinus,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.da_NudCrossLine,System.ComponentModel.ISupportInitialize).EndInit
		Me.da_grb_Master.ResumeLayout(False)
		Me.da_grb_MesDimAngle.ResumeLayout(False)
		Me.da_grb_MesDimAngle.PerformLayout
		CType(Me.da_pctMethod,System.ComponentModel.ISupportInitialize).EndInit
		Me.tabpageProfile.ResumeLayout(False)
		Me.bp_grbKensaSettei.ResumeLayout(False)
		Me.bp_grbKensaSettei.PerformLayout
		Me.pr_grbMask.ResumeLayout(False)
		Me.pr_grbMask.PerformLayout
		Me.pr_tabProfItemSelect.ResumeLayout(False)
		Me.pr_tabpage_Keisuu.ResumeLayout(False)
		Me.GroupBox9.ResumeLayout(False)
		Me.GroupBox9.PerformLayout
		CType(Me.pr_pctMethod,System.ComponentModel.ISupportInitialize).EndInit
		Me.GroupBox7.ResumeLayout(False)
		Me.GroupBox7.PerformLayout
		Me.pr_tabpage_beamProf.ResumeLayout(False)
		Me.bp_grbThresh.ResumeLayout(False)
		Me.bp_grbThresh.PerformLayout
		Me.GroupBox6.ResumeLayout(False)
		Me.GroupBox6.PerformLayout
		Me.GroupBox4.ResumeLayout(False)
		Me.GroupBox4.PerformLayout
		Me.pr_tabpage_focus.ResumeLayout(False)
		Me.pr_tabpage_focus.PerformLayout
		Me.GroupBox17.ResumeLayout(False)
		Me.GroupBox17.PerformLayout
		Me.GroupBox14.ResumeLayout(False)
		Me.GroupBox14.PerformLayout
		CType(Me.pr_nudNoiseElim,System.ComponentModel.ISupportInitialize).EndInit
		Me.GroupBox2.ResumeLayout(False)
		CType(Me.pr_pctPlotColor,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.pr_nudPlotWidth,System.ComponentModel.ISupportInitialize).EndInit
		Me.tabpageKizuButsu.ResumeLayout(False)
		Me.tabpageKizuButsu.PerformLayout
		Me.GroupBox11.ResumeLayout(False)
		Me.GroupBox11.PerformLayout
		Me.GroupBox10.ResumeLayout(False)
		CType(Me.kb_nudOKCountMin,System.ComponentModel.ISupportInitialize).EndInit
		Me.kb_pnlPerifMaxW.ResumeLayout(False)
		Me.kb_pnlPerifMaxW.PerformLayout
		CType(Me.kb_nudDetectSizeMin,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.kb_nudOKCountMax,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.kb_nudNoiseJokyo,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.kb_nudKidosa,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.kb_nudDetectSizeMax,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.kb_nudHaba,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.kb_nudGainAdjMax,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.kb_nudGainAdjMin,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.kb_nudGainAdjRange,System.ComponentModel.ISupportInitialize).EndInit
		Me.kb_pnlCountMode.ResumeLayout(False)
		Me.kb_pnlCountMode.PerformLayout
		CType(Me.kb_nudCountSzMax_Perc,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.kb_nudCountSzMin_Perc,System.ComponentModel.ISupportInitialize).EndInit
		Me.tabpageBCR.ResumeLayout(False)
		Me.tabpageBCR.PerformLayout
		Me.grbFormat.ResumeLayout(False)
		Me.grbFormat.PerformLayout
		Me.GroupBox13.ResumeLayout(False)
		Me.GroupBox13.PerformLayout
		CType(Me.cr_nudNumJudgeH,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.cr_nudNumJudgeL,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.cr_nudSubStringEnd,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.cr_nudSubStringStart,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.cr_NudCompFrame,System.ComponentModel.ISupportInitialize).EndInit
		Me.GroupBox12.ResumeLayout(False)
		Me.GroupBox12.PerformLayout
		Me.tabpageOCRPro.ResumeLayout(False)
		Me.tabpageOCRPro.PerformLayout
		Me.ocr_TabFunc.ResumeLayout(False)
		Me.ocr_tabpageHantei.ResumeLayout(False)
		Me.ocr_tabpageHantei.PerformLayout
		Me.GroupBox16.ResumeLayout(False)
		Me.GroupBox16.PerformLayout
		Me.GroupBox15.ResumeLayout(False)
		Me.GroupBox15.PerformLayout
		CType(Me.ocr_nudNumJudgeH,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.ocr_nudNumJudgeL,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.ocr_NudCompFrame,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.ocr_nudSubStringEnd,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.ocr_nudSubStringStart,System.ComponentModel.ISupportInitialize).EndInit
		Me.ocr_tabpageProc.ResumeLayout(False)
		Me.ocr_tabpageProc.PerformLayout
		Me.grbRetry.ResumeLayout(False)
		Me.grbRetry.PerformLayout
		Me.ocr_tabpageFilterSort.ResumeLayout(False)
		Me.ocr_tabpageFilterSort.PerformLayout
		CType(Me.ocr_pctUpArrow,System.ComponentModel.ISupportInitialize).EndInit
		Me.ocr_tabpageDictionary.ResumeLayout(False)
		Me.ocr_tabpageDictionary.PerformLayout
		CType(Me.ocr_nudGoukakuTen,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.pctRegisteredChar,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.picBoundary,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.pctErr,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.picRestoration,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.picBinary,System.ComponentModel.ISupportInitialize).EndInit
		Me.tabpageGauges.ResumeLayout(False)
		Me.tabpageGauges.PerformLayout
		Me.gau_tabGauges.ResumeLayout(False)
		Me.tabpAnalogMeter.ResumeLayout(False)
		Me.tabpAnalogMeter.PerformLayout
		CType(Me.gau_nudScaleMiddle2,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.gau_nudJudgMax,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.gau_nudScaleMiddle1,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.gau_nudJudgMin,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.gau_nudScaleMax,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.gau_nudScaleMin,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.gau_nudColorTolerance_Pointer,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.gau_pctPointerColor,System.ComponentModel.ISupportInitialize).EndInit
		Me.tabpLamps.ResumeLayout(False)
		Me.tabpLamps.PerformLayout
		CType(Me.gau_nudTolerance_Lamp,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.gau_nudColorTolerance_Lamp,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.gau_pctLampColor,System.ComponentModel.ISupportInitialize).EndInit
		Me.tabpageCustom.ResumeLayout(False)
		Me.tabpageCustom.PerformLayout
		Me.grbEdgeTrace.ResumeLayout(False)
		Me.grbEdgeTrace.PerformLayout
		CType(Me.cust1_nudBinarize,System.ComponentModel.ISupportInitialize).EndInit
		Me.grbZure.ResumeLayout(False)
		Me.grbZure.PerformLayout
		Me.al_TabAlgnMode.ResumeLayout(False)
		Me.al_tabpageJidou.ResumeLayout(False)
		Me.al_tabpageJidou.PerformLayout
		Me.al_tabpageShudou.ResumeLayout(False)
		Me.al_tabpageShudou.PerformLayout
		CType(Me.nudKensaWakuBangou,System.ComponentModel.ISupportInitialize).EndInit
		Me.Pnl_UsualShow.ResumeLayout(False)
		Me.Pnl_Pic.ResumeLayout(False)
		CType(Me.pctReticleH1,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.pctReticleV1,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.pctReticleV0,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.pctReticleH0,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.Pic_View,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.Pic_Master,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.Pct_Rect_IN0,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.Pct_Rect_OUT0,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.Pct_Rect_IN1,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.Pct_Rect_OUT1,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.Pct_Rect_IN2,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.Pct_Rect_OUT2,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.Pic_DUT,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.Pic_Mask,System.ComponentModel.ISupportInitialize).EndInit
		Me.Pnl_Bottom.ResumeLayout(False)
		Me.Pnl_Bottom.PerformLayout
		Me.Pnl_BottomControls.ResumeLayout(False)
		Me.Pnl_BottomControls.PerformLayout
		Me.pnlOKNG.ResumeLayout(False)
		CType(Me.Pic_ShowOK,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.Pic_ShowNG,System.ComponentModel.ISupportInitialize).EndInit
		Me.Grb_PicSw.ResumeLayout(False)
		CType(Me.Pic_DShow,System.ComponentModel.ISupportInitialize).EndInit
		Me.Pnl_Top.ResumeLayout(False)
		Me.Pnl_Top.PerformLayout
		Me.pnlPassFailCnt.ResumeLayout(False)
		Me.pnlPassFailCnt.PerformLayout
		CType(Me.Dgv_Result,System.ComponentModel.ISupportInitialize).EndInit
		Me.ResumeLayout(False)
	End Sub
End Class
