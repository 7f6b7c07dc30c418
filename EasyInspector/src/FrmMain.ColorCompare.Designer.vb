Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMain))
        Me.Pnl_Settings.Controls.Add(Me.btnParCopy)
        Me.Pnl_Settings.Controls.Add(Me.btnWakuByouga)
        Me.Pnl_Settings.Controls.Add(Me.txtMasterGazou)
        Me.Pnl_Settings.Controls.Add(Me.txtWakuFolder)
        Me.Pnl_Settings.Name = "Pnl_Settings"
        Me.ToolTip1.SetToolTip(Me.Pnl_Settings, resources.GetString("Pnl_Settings.ToolTip"))
        resources.ApplyResources(Me.chkDispAllWaku, "chkDispAllWaku")
        Me.chkDispAllWaku.Name = "chkDispAllWaku"
        Me.ToolTip1.SetToolTip(Me.chkDispAllWaku, resources.GetString("chkDispAllWaku.ToolTip"))
        Me.chkDispAllWaku.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.Label108, "Label108")
        Me.Label108.Name = "Label108"
        Me.ToolTip1.SetToolTip(Me.Label108, resources.GetString("Label108.ToolTip"))
        resources.ApplyResources(Me.nudEllipsePerc, "nudEllipsePerc")
        Me.nudEllipsePerc.DecimalPlaces = 1
        Me.nudEllipsePerc.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nudEllipsePerc.Maximum = New Decimal(New Integer() {999, 0, 0, 65536})
        Me.nudEllipsePerc.Name = "nudEllipsePerc"
        Me.ToolTip1.SetToolTip(Me.nudEllipsePerc, resources.GetString("nudEllipsePerc.ToolTip"))
        Me.nudEllipsePerc.Value = New Decimal(New Integer() {999, 0, 0, 65536})
        resources.ApplyResources(Me.chkEllipse, "chkEllipse")
        Me.chkEllipse.Name = "chkEllipse"
        Me.ToolTip1.SetToolTip(Me.chkEllipse, resources.GetString("chkEllipse.ToolTip"))
        Me.chkEllipse.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.Label97, "Label97")
        Me.Label97.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label97.Name = "Label97"
        Me.ToolTip1.SetToolTip(Me.Label97, resources.GetString("Label97.ToolTip"))
        resources.ApplyResources(Me.tabWakuCommon, "tabWakuCommon")
        Me.tabWakuCommon.Controls.Add(Me.tabpWakuCommon_CamCtrl)
        Me.tabWakuCommon.Controls.Add(Me.tabpWakuCommon_ExtAlgn)
        Me.tabWakuCommon.Multiline = True
        Me.tabWakuCommon.Name = "tabWakuCommon"
        Me.tabWakuCommon.SelectedIndex = 0
        Me.ToolTip1.SetToolTip(Me.tabWakuCommon, resources.GetString("tabWakuCommon.ToolTip"))
        resources.ApplyResources(Me.tabpWakuCommon_CamCtrl, "tabpWakuCommon_CamCtrl")
        Me.tabpWakuCommon_CamCtrl.Controls.Add(Me.Label67)
        Me.tabpWakuCommon_CamCtrl.Controls.Add(Me.nudWhiteBalance)
        Me.tabpWakuCommon_CamCtrl.Controls.Add(Me.nudExposure)
        Me.tabpWakuCommon_CamCtrl.Controls.Add(Me.Label68)
        Me.tabpWakuCommon_CamCtrl.Controls.Add(Me.nudGain)
        Me.tabpWakuCommon_CamCtrl.Controls.Add(Me.Label69)
        Me.tabpWakuCommon_CamCtrl.Name = "tabpWakuCommon_CamCtrl"
        Me.ToolTip1.SetToolTip(Me.tabpWakuCommon_CamCtrl, resources.GetString("tabpWakuCommon_CamCtrl.ToolTip"))
        Me.tabpWakuCommon_CamCtrl.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.Label67, "Label67")
        Me.Label67.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label67.Name = "Label67"
        Me.ToolTip1.SetToolTip(Me.Label67, resources.GetString("Label67.ToolTip"))
        resources.ApplyResources(Me.nudWhiteBalance, "nudWhiteBalance")
        Me.nudWhiteBalance.Name = "nudWhiteBalance"
        Me.ToolTip1.SetToolTip(Me.nudWhiteBalance, resources.GetString("nudWhiteBalance.ToolTip"))
        resources.ApplyResources(Me.nudExposure, "nudExposure")
        Me.nudExposure.Name = "nudExposure"
        Me.ToolTip1.SetToolTip(Me.nudExposure, resources.GetString("nudExposure.ToolTip"))
        resources.ApplyResources(Me.Label68, "Label68")
        Me.Label68.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label68.Name = "Label68"
        Me.ToolTip1.SetToolTip(Me.Label68, resources.GetString("Label68.ToolTip"))
        resources.ApplyResources(Me.nudGain, "nudGain")
        Me.nudGain.Name = "nudGain"
        Me.ToolTip1.SetToolTip(Me.nudGain, resources.GetString("nudGain.ToolTip"))
        resources.ApplyResources(Me.Label69, "Label69")
        Me.Label69.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label69.Name = "Label69"
        Me.ToolTip1.SetToolTip(Me.Label69, resources.GetString("Label69.ToolTip"))
        resources.ApplyResources(Me.tabpWakuCommon_ExtAlgn, "tabpWakuCommon_ExtAlgn")
        Me.tabpWakuCommon_ExtAlgn.Controls.Add(Me.pnlExtAlNumber)
        Me.tabpWakuCommon_ExtAlgn.Controls.Add(Me.chkExtAlgnEnable)
        Me.tabpWakuCommon_ExtAlgn.Controls.Add(Me.lblExtAlgnDetails)
        Me.tabpWakuCommon_ExtAlgn.Controls.Add(Me.btnExtAlgn)
        Me.tabpWakuCommon_ExtAlgn.Name = "tabpWakuCommon_ExtAlgn"
        Me.ToolTip1.SetToolTip(Me.tabpWakuCommon_ExtAlgn, resources.GetString("tabpWakuCommon_ExtAlgn.ToolTip"))
        Me.tabpWakuCommon_ExtAlgn.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.pnlExtAlNumber, "pnlExtAlNumber")
        Me.pnlExtAlNumber.Controls.Add(Me.nudExtAlNumberMax)
        Me.pnlExtAlNumber.Controls.Add(Me.nudExtAlNumberMin)
        Me.pnlExtAlNumber.Controls.Add(Me.Label98)
        Me.pnlExtAlNumber.Controls.Add(Me.txtExtAlNumber)
        Me.pnlExtAlNumber.Controls.Add(Me.Label99)
        Me.pnlExtAlNumber.Controls.Add(Me.chkExtAlNumber)
        Me.pnlExtAlNumber.Name = "pnlExtAlNumber"
        Me.ToolTip1.SetToolTip(Me.pnlExtAlNumber, resources.GetString("pnlExtAlNumber.ToolTip"))
        resources.ApplyResources(Me.nudExtAlNumberMax, "nudExtAlNumberMax")
        Me.nudExtAlNumberMax.Name = "nudExtAlNumberMax"
        Me.ToolTip1.SetToolTip(Me.nudExtAlNumberMax, resources.GetString("nudExtAlNumberMax.ToolTip"))
        resources.ApplyResources(Me.nudExtAlNumberMin, "nudExtAlNumberMin")
        Me.nudExtAlNumberMin.Name = "nudExtAlNumberMin"
        Me.ToolTip1.SetToolTip(Me.nudExtAlNumberMin, resources.GetString("nudExtAlNumberMin.ToolTip"))
        resources.ApplyResources(Me.Label98, "Label98")
        Me.Label98.Name = "Label98"
        Me.ToolTip1.SetToolTip(Me.Label98, resources.GetString("Label98.ToolTip"))
        resources.ApplyResources(Me.txtExtAlNumber, "txtExtAlNumber")
        Me.txtExtAlNumber.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtExtAlNumber.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtExtAlNumber.Name = "txtExtAlNumber"
        Me.txtExtAlNumber.ReadOnly = True
        Me.txtExtAlNumber.TabStop = False
        Me.ToolTip1.SetToolTip(Me.txtExtAlNumber, resources.GetString("txtExtAlNumber.ToolTip"))
        resources.ApplyResources(Me.Label99, "Label99")
        Me.Label99.Name = "Label99"
        Me.ToolTip1.SetToolTip(Me.Label99, resources.GetString("Label99.ToolTip"))
        resources.ApplyResources(Me.chkExtAlNumber, "chkExtAlNumber")
        Me.chkExtAlNumber.Name = "chkExtAlNumber"
        Me.ToolTip1.SetToolTip(Me.chkExtAlNumber, resources.GetString("chkExtAlNumber.ToolTip"))
        Me.chkExtAlNumber.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.chkExtAlgnEnable, "chkExtAlgnEnable")
        Me.chkExtAlgnEnable.Name = "chkExtAlgnEnable"
        Me.ToolTip1.SetToolTip(Me.chkExtAlgnEnable, resources.GetString("chkExtAlgnEnable.ToolTip"))
        Me.chkExtAlgnEnable.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.lblExtAlgnDetails, "lblExtAlgnDetails")
        Me.lblExtAlgnDetails.Name = "lblExtAlgnDetails"
        Me.ToolTip1.SetToolTip(Me.lblExtAlgnDetails, resources.GetString("lblExtAlgnDetails.ToolTip"))
        resources.ApplyResources(Me.btnExtAlgn, "btnExtAlgn")
        Me.btnExtAlgn.Name = "btnExtAlgn"
        Me.ToolTip1.SetToolTip(Me.btnExtAlgn, resources.GetString("btnExtAlgn.ToolTip"))
        Me.btnExtAlgn.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.btnConcierge, "btnConcierge")
        Me.btnConcierge.Name = "btnConcierge"
        Me.ToolTip1.SetToolTip(Me.btnConcierge, resources.GetString("btnConcierge.ToolTip"))
        Me.btnConcierge.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.btnEnd, "btnEnd")
        Me.btnEnd.BackColor = System.Drawing.Color.Gray
        Me.btnEnd.ForeColor = System.Drawing.Color.White
        Me.btnEnd.Name = "btnEnd"
        Me.ToolTip1.SetToolTip(Me.btnEnd, resources.GetString("btnEnd.ToolTip"))
        Me.btnEnd.UseVisualStyleBackColor = False
        resources.ApplyResources(Me.btnSettings, "btnSettings")
        Me.btnSettings.Name = "btnSettings"
        Me.ToolTip1.SetToolTip(Me.btnSettings, resources.GetString("btnSettings.ToolTip"))
        Me.btnSettings.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.chkShowInVList, "chkShowInVList")
        Me.chkShowInVList.Name = "chkShowInVList"
        Me.ToolTip1.SetToolTip(Me.chkShowInVList, resources.GetString("chkShowInVList.ToolTip"))
        Me.chkShowInVList.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.Btn_SettingClose, "Btn_SettingClose")
        Me.Btn_SettingClose.Name = "Btn_SettingClose"
        Me.ToolTip1.SetToolTip(Me.Btn_SettingClose, resources.GetString("Btn_SettingClose.ToolTip"))
        Me.Btn_SettingClose.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.btnMasterSaveAs, "btnMasterSaveAs")
        Me.btnMasterSaveAs.BackColor = System.Drawing.SystemColors.Control
        Me.btnMasterSaveAs.Name = "btnMasterSaveAs"
        Me.ToolTip1.SetToolTip(Me.btnMasterSaveAs, resources.GetString("btnMasterSaveAs.ToolTip"))
        Me.btnMasterSaveAs.UseVisualStyleBackColor = False
        resources.ApplyResources(Me.Btn_LoadDUT, "Btn_LoadDUT")
        Me.Btn_LoadDUT.Name = "Btn_LoadDUT"
        Me.ToolTip1.SetToolTip(Me.Btn_LoadDUT, resources.GetString("Btn_LoadDUT.ToolTip"))
        Me.Btn_LoadDUT.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.chkLED2, "chkLED2")
        Me.chkLED2.Name = "chkLED2"
        Me.ToolTip1.SetToolTip(Me.chkLED2, resources.GetString("chkLED2.ToolTip"))
        Me.chkLED2.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.chkLED1, "chkLED1")
        Me.chkLED1.Name = "chkLED1"
        Me.ToolTip1.SetToolTip(Me.chkLED1, resources.GetString("chkLED1.ToolTip"))
        Me.chkLED1.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.cr_pctTrimImg, "cr_pctTrimImg")
        Me.cr_pctTrimImg.BackColor = System.Drawing.Color.DimGray
        Me.cr_pctTrimImg.Name = "cr_pctTrimImg"
        Me.cr_pctTrimImg.TabStop = False
        Me.ToolTip1.SetToolTip(Me.cr_pctTrimImg, resources.GetString("cr_pctTrimImg.ToolTip"))
        resources.ApplyResources(Me.nudLED2, "nudLED2")
        Me.nudLED2.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.nudLED2.Name = "nudLED2"
        Me.ToolTip1.SetToolTip(Me.nudLED2, resources.GetString("nudLED2.ToolTip"))
        resources.ApplyResources(Me.nudLED1, "nudLED1")
        Me.nudLED1.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.nudLED1.Name = "nudLED1"
        Me.ToolTip1.SetToolTip(Me.nudLED1, resources.GetString("nudLED1.ToolTip"))
        resources.ApplyResources(Me.btnApplyToAllWaku, "btnApplyToAllWaku")
        Me.btnApplyToAllWaku.Name = "btnApplyToAllWaku"
        Me.ToolTip1.SetToolTip(Me.btnApplyToAllWaku, resources.GetString("btnApplyToAllWaku.ToolTip"))
        Me.btnApplyToAllWaku.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.tabMeasMode, "tabMeasMode")
        Me.tabMeasMode.Controls.Add(Me.tabpageColorCompare)
        Me.tabMeasMode.Controls.Add(Me.tabpageDimAngle)
        Me.tabMeasMode.Controls.Add(Me.tabpageProfile)
        Me.tabMeasMode.Controls.Add(Me.tabpageKizuButsu)
        Me.tabMeasMode.Controls.Add(Me.tabpageBCR)
        Me.tabMeasMode.Controls.Add(Me.tabpageOCRPro)
        Me.tabMeasMode.Controls.Add(Me.tabpageGauges)
        Me.tabMeasMode.Controls.Add(Me.tabpageCustom)
        Me.tabMeasMode.Name = "tabMeasMode"
        Me.tabMeasMode.SelectedIndex = 0
        Me.ToolTip1.SetToolTip(Me.tabMeasMode, resources.GetString("tabMeasMode.ToolTip"))
        'tabpageColorCompare
        resources.ApplyResources(Me.tabpageColorCompare, "tabpageColorCompare")
        Me.tabpageColorCompare.BackColor = System.Drawing.Color.Transparent
        Me.tabpageColorCompare.Controls.Add(Me.grpArea)
        Me.tabpageColorCompare.Name = "tabpageColorCompare"
        Me.ToolTip1.SetToolTip(Me.tabpageColorCompare, resources.GetString("tabpageColorCompare.ToolTip"))
        Me.tabpageColorCompare.UseVisualStyleBackColor = True
        'grpArea
        resources.ApplyResources(Me.grpArea, "grpArea")
        Me.grpArea.BackColor = System.Drawing.SystemColors.Control
        Me.grpArea.Controls.Add(Me.tabJudgment)
        Me.grpArea.Controls.Add(Me.btnKobetsuInspect)
        Me.grpArea.Controls.Add(Me.GroupBox5)
        Me.grpArea.Controls.Add(Me.tabMasterMask)
        Me.grpArea.Controls.Add(Me.GroupBox1)
        Me.grpArea.Name = "grpArea"
        Me.grpArea.TabStop = False
        Me.ToolTip1.SetToolTip(Me.grpArea, resources.GetString("grpArea.ToolTip"))
        'tabJudgment
        resources.ApplyResources(Me.tabJudgment, "tabJudgment")
        Me.tabJudgment.Controls.Add(Me.tabpJudgDetect)
        Me.tabJudgment.Controls.Add(Me.tabpJudgBlob)
        Me.tabJudgment.Name = "tabJudgment"
        Me.tabJudgment.SelectedIndex = 0
        Me.ToolTip1.SetToolTip(Me.tabJudgment, resources.GetString("tabJudgment.ToolTip"))
        'tabpJudgDetect
        resources.ApplyResources(Me.tabpJudgDetect, "tabpJudgDetect")
        Me.tabpJudgDetect.Controls.Add(Me.nudJudgDetectNoiseElim)
        Me.tabpJudgDetect.Controls.Add(Me.Label116)
        Me.tabpJudgDetect.Controls.Add(Me.txtOKNG)
        Me.tabpJudgDetect.Controls.Add(Me.Label4)
        Me.tabpJudgDetect.Controls.Add(Me.Txt_ToleL)
        Me.tabpJudgDetect.Controls.Add(Me.Label28)
        Me.tabpJudgDetect.Controls.Add(Me.txtNGStrL)
        Me.tabpJudgDetect.Controls.Add(Me.Txt_ToleU)
        Me.tabpJudgDetect.Controls.Add(Me.txtNGStrU)
        Me.tabpJudgDetect.Controls.Add(Me.Label9)
        Me.tabpJudgDetect.Controls.Add(Me.Label5)
        Me.tabpJudgDetect.Controls.Add(Me.Lbl_OKNG)
        Me.tabpJudgDetect.Name = "tabpJudgDetect"
        Me.ToolTip1.SetToolTip(Me.tabpJudgDetect, resources.GetString("tabpJudgDetect.ToolTip"))
        Me.tabpJudgDetect.UseVisualStyleBackColor = True
        'nudJudgDetectNoiseElim
        resources.ApplyResources(Me.nudJudgDetectNoiseElim, "nudJudgDetectNoiseElim")
        Me.nudJudgDetectNoiseElim.Maximum = New Decimal(New Integer() {8, 0, 0, 0})
        Me.nudJudgDetectNoiseElim.Name = "nudJudgDetectNoiseElim"
        Me.ToolTip1.SetToolTip(Me.nudJudgDetectNoiseElim, resources.GetString("nudJudgDetectNoiseElim.ToolTip"))
        'Label116
        resources.ApplyResources(Me.Label116, "Label116")
        Me.Label116.BackColor = System.Drawing.Color.Transparent
        Me.Label116.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label116.Name = "Label116"
        Me.ToolTip1.SetToolTip(Me.Label116, resources.GetString("Label116.ToolTip"))
        'txtOKNG
        resources.ApplyResources(Me.txtOKNG, "txtOKNG")
        Me.txtOKNG.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtOKNG.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtOKNG.Name = "txtOKNG"
        Me.txtOKNG.ReadOnly = True
        Me.txtOKNG.TabStop = False
        Me.ToolTip1.SetToolTip(Me.txtOKNG, resources.GetString("txtOKNG.ToolTip"))
        'Label4
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        Me.ToolTip1.SetToolTip(Me.Label4, resources.GetString("Label4.ToolTip"))
        'Txt_ToleL
        resources.ApplyResources(Me.Txt_ToleL, "Txt_ToleL")
        Me.Txt_ToleL.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Txt_ToleL.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Txt_ToleL.Name = "Txt_ToleL"
        Me.Txt_ToleL.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Txt_ToleL, resources.GetString("Txt_ToleL.ToolTip"))
        'Label28
        resources.ApplyResources(Me.Label28, "Label28")
        Me.Label28.Name = "Label28"
        Me.ToolTip1.SetToolTip(Me.Label28, resources.GetString("Label28.ToolTip"))
        'txtNGStrL
        resources.ApplyResources(Me.txtNGStrL, "txtNGStrL")
        Me.txtNGStrL.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtNGStrL.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtNGStrL.Name = "txtNGStrL"
        Me.txtNGStrL.TabStop = False
        Me.ToolTip1.SetToolTip(Me.txtNGStrL, resources.GetString("txtNGStrL.ToolTip"))
        'Txt_ToleU
        resources.ApplyResources(Me.Txt_ToleU, "Txt_ToleU")
        Me.Txt_ToleU.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Txt_ToleU.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Txt_ToleU.Name = "Txt_ToleU"
        Me.Txt_ToleU.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Txt_ToleU, resources.GetString("Txt_ToleU.ToolTip"))
        'txtNGStrU
        resources.ApplyResources(Me.txtNGStrU, "txtNGStrU")
        Me.txtNGStrU.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtNGStrU.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtNGStrU.Name = "txtNGStrU"
        Me.txtNGStrU.TabStop = False
        Me.ToolTip1.SetToolTip(Me.txtNGStrU, resources.GetString("txtNGStrU.ToolTip"))
        'Label9
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        Me.ToolTip1.SetToolTip(Me.Label9, resources.GetString("Label9.ToolTip"))
        'Label5
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        Me.ToolTip1.SetToolTip(Me.Label5, resources.GetString("Label5.ToolTip"))
        'Lbl_OKNG
        resources.ApplyResources(Me.Lbl_OKNG, "Lbl_OKNG")
        Me.Lbl_OKNG.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Lbl_OKNG.Name = "Lbl_OKNG"
        Me.ToolTip1.SetToolTip(Me.Lbl_OKNG, resources.GetString("Lbl_OKNG.ToolTip"))
        'tabpJudgBlob
        resources.ApplyResources(Me.tabpJudgBlob, "tabpJudgBlob")
        Me.tabpJudgBlob.Controls.Add(Me.Label125)
        Me.tabpJudgBlob.Controls.Add(Me.txtJudgBlobCnt)
        Me.tabpJudgBlob.Controls.Add(Me.nudOkCountMin)
        Me.tabpJudgBlob.Controls.Add(Me.nudJudgBlobSzMin)
        Me.tabpJudgBlob.Controls.Add(Me.Label121)
        Me.tabpJudgBlob.Controls.Add(Me.nudOkCountMax)
        Me.tabpJudgBlob.Controls.Add(Me.Label123)
        Me.tabpJudgBlob.Controls.Add(Me.nudJudgBlobSzMax)
        Me.tabpJudgBlob.Controls.Add(Me.chkJudgBlobEnable)
        Me.tabpJudgBlob.Controls.Add(Me.Label124)
        Me.tabpJudgBlob.Controls.Add(Me.Label117)
        Me.tabpJudgBlob.Controls.Add(Me.lblValid310orUpper)
        Me.tabpJudgBlob.Controls.Add(Me.chkCountMode)
        Me.tabpJudgBlob.Controls.Add(Me.pnlCountMode)
        Me.tabpJudgBlob.Name = "tabpJudgBlob"
        Me.ToolTip1.SetToolTip(Me.tabpJudgBlob, resources.GetString("tabpJudgBlob.ToolTip"))
        Me.tabpJudgBlob.UseVisualStyleBackColor = True
        'Label125
        resources.ApplyResources(Me.Label125, "Label125")
        Me.Label125.BackColor = System.Drawing.Color.Transparent
        Me.Label125.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label125.Name = "Label125"
        Me.ToolTip1.SetToolTip(Me.Label125, resources.GetString("Label125.ToolTip"))
        'txtJudgBlobCnt
        resources.ApplyResources(Me.txtJudgBlobCnt, "txtJudgBlobCnt")
        Me.txtJudgBlobCnt.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtJudgBlobCnt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtJudgBlobCnt.Name = "txtJudgBlobCnt"
        Me.txtJudgBlobCnt.ReadOnly = True
        Me.txtJudgBlobCnt.TabStop = False
        Me.ToolTip1.SetToolTip(Me.txtJudgBlobCnt, resources.GetString("txtJudgBlobCnt.ToolTip"))
        'nudOkCountMin
        resources.ApplyResources(Me.nudOkCountMin, "nudOkCountMin")
        Me.nudOkCountMin.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.nudOkCountMin.Name = "nudOkCountMin"
        Me.ToolTip1.SetToolTip(Me.nudOkCountMin, resources.GetString("nudOkCountMin.ToolTip"))
        'nudJudgBlobSzMin
        resources.ApplyResources(Me.nudJudgBlobSzMin, "nudJudgBlobSzMin")
        Me.nudJudgBlobSzMin.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.nudJudgBlobSzMin.Name = "nudJudgBlobSzMin"
        Me.ToolTip1.SetToolTip(Me.nudJudgBlobSzMin, resources.GetString("nudJudgBlobSzMin.ToolTip"))
        Me.nudJudgBlobSzMin.Value = New Decimal(New Integer() {1, 0, 0, 0})
        'Label121
        resources.ApplyResources(Me.Label121, "Label121")
        Me.Label121.BackColor = System.Drawing.Color.Transparent
        Me.Label121.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label121.Name = "Label121"
        Me.ToolTip1.SetToolTip(Me.Label121, resources.GetString("Label121.ToolTip"))
        'nudOkCountMax
        resources.ApplyResources(Me.nudOkCountMax, "nudOkCountMax")
        Me.nudOkCountMax.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.nudOkCountMax.Name = "nudOkCountMax"
        Me.ToolTip1.SetToolTip(Me.nudOkCountMax, resources.GetString("nudOkCountMax.ToolTip"))
        'Label123
        resources.ApplyResources(Me.Label123, "Label123")
        Me.Label123.BackColor = System.Drawing.Color.Transparent
        Me.Label123.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label123.Name = "Label123"
        Me.ToolTip1.SetToolTip(Me.Label123, resources.GetString("Label123.ToolTip"))
        'nudJudgBlobSzMax
        resources.ApplyResources(Me.nudJudgBlobSzMax, "nudJudgBlobSzMax")
        Me.nudJudgBlobSzMax.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudJudgBlobSzMax.Name = "nudJudgBlobSzMax"
        Me.ToolTip1.SetToolTip(Me.nudJudgBlobSzMax, resources.GetString("nudJudgBlobSzMax.ToolTip"))
        Me.nudJudgBlobSzMax.Value = New Decimal(New Integer() {9999, 0, 0, 0})
        'chkJudgBlobEnable
        resources.ApplyResources(Me.chkJudgBlobEnable, "chkJudgBlobEnable")
        Me.chkJudgBlobEnable.Name = "chkJudgBlobEnable"
        Me.ToolTip1.SetToolTip(Me.chkJudgBlobEnable, resources.GetString("chkJudgBlobEnable.ToolTip"))
        Me.chkJudgBlobEnable.UseVisualStyleBackColor = True
        'Label124
        resources.ApplyResources(Me.Label124, "Label124")
        Me.Label124.BackColor = System.Drawing.Color.Transparent
        Me.Label124.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label124.Name = "Label124"
        Me.ToolTip1.SetToolTip(Me.Label124, resources.GetString("Label124.ToolTip"))
        'Label117
        resources.ApplyResources(Me.Label117, "Label117")
        Me.Label117.BackColor = System.Drawing.Color.Transparent
        Me.Label117.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label117.Name = "Label117"
        Me.ToolTip1.SetToolTip(Me.Label117, resources.GetString("Label117.ToolTip"))
        'lblValid310orUpper
        resources.ApplyResources(Me.lblValid310orUpper, "lblValid310orUpper")
        Me.lblValid310orUpper.ForeColor = System.Drawing.Color.Red
        Me.lblValid310orUpper.Name = "lblValid310orUpper"
        Me.ToolTip1.SetToolTip(Me.lblValid310orUpper, resources.GetString("lblValid310orUpper.ToolTip"))
        'chkCountMode
        resources.ApplyResources(Me.chkCountMode, "chkCountMode")
        Me.chkCountMode.Name = "chkCountMode"
        Me.ToolTip1.SetToolTip(Me.chkCountMode, resources.GetString("chkCountMode.ToolTip"))
        Me.chkCountMode.UseVisualStyleBackColor = True
        'pnlCountMode
        resources.ApplyResources(Me.pnlCountMode, "pnlCountMode")
        Me.pnlCountMode.Controls.Add(Me.nudCountSzMax_Perc)
        Me.pnlCountMode.Controls.Add(Me.nudCountSzMin_Perc)
        Me.pnlCountMode.Controls.Add(Me.chkCountSzMax)
        Me.pnlCountMode.Controls.Add(Me.chkCountSzMin)
        Me.pnlCountMode.Controls.Add(Me.Label110)
        Me.pnlCountMode.Name = "pnlCountMode"
        Me.ToolTip1.SetToolTip(Me.pnlCountMode, resources.GetString("pnlCountMode.ToolTip"))
        'nudCountSzMax_Perc
        resources.ApplyResources(Me.nudCountSzMax_Perc, "nudCountSzMax_Perc")
        Me.nudCountSzMax_Perc.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.nudCountSzMax_Perc.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudCountSzMax_Perc.Name = "nudCountSzMax_Perc"
        Me.ToolTip1.SetToolTip(Me.nudCountSzMax_Perc, resources.GetString("nudCountSzMax_Perc.ToolTip"))
        Me.nudCountSzMax_Perc.Value = New Decimal(New Integer() {1, 0, 0, 0})
        'nudCountSzMin_Perc
        resources.ApplyResources(Me.nudCountSzMin_Perc, "nudCountSzMin_Perc")
        Me.nudCountSzMin_Perc.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.nudCountSzMin_Perc.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudCountSzMin_Perc.Name = "nudCountSzMin_Perc"
        Me.ToolTip1.SetToolTip(Me.nudCountSzMin_Perc, resources.GetString("nudCountSzMin_Perc.ToolTip"))
        Me.nudCountSzMin_Perc.Value = New Decimal(New Integer() {1, 0, 0, 0})
        'chkCountSzMax
        resources.ApplyResources(Me.chkCountSzMax, "chkCountSzMax")
        Me.chkCountSzMax.Name = "chkCountSzMax"
        Me.ToolTip1.SetToolTip(Me.chkCountSzMax, resources.GetString("chkCountSzMax.ToolTip"))
        Me.chkCountSzMax.UseVisualStyleBackColor = True
        'chkCountSzMin
        resources.ApplyResources(Me.chkCountSzMin, "chkCountSzMin")
        Me.chkCountSzMin.Name = "chkCountSzMin"
        Me.ToolTip1.SetToolTip(Me.chkCountSzMin, resources.GetString("chkCountSzMin.ToolTip"))
        Me.chkCountSzMin.UseVisualStyleBackColor = True
        'Label110
        resources.ApplyResources(Me.Label110, "Label110")
        Me.Label110.BackColor = System.Drawing.Color.Transparent
        Me.Label110.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label110.Name = "Label110"
        Me.ToolTip1.SetToolTip(Me.Label110, resources.GetString("Label110.ToolTip"))
        'btnKobetsuInspect
        resources.ApplyResources(Me.btnKobetsuInspect, "btnKobetsuInspect")
        Me.btnKobetsuInspect.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnKobetsuInspect.Name = "btnKobetsuInspect"
        Me.ToolTip1.SetToolTip(Me.btnKobetsuInspect, resources.GetString("btnKobetsuInspect.ToolTip"))
        Me.btnKobetsuInspect.UseVisualStyleBackColor = False
        'GroupBox5
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        Me.GroupBox5.Controls.Add(Me.rdoKenshutuhoushiki_master)
        Me.GroupBox5.Controls.Add(Me.rdoKenshutuhoushiki_shiteishoku)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
        Me.ToolTip1.SetToolTip(Me.GroupBox5, resources.GetString("GroupBox5.ToolTip"))
        'rdoKenshutuhoushiki_master
        resources.ApplyResources(Me.rdoKenshutuhoushiki_master, "rdoKenshutuhoushiki_master")
        Me.rdoKenshutuhoushiki_master.Checked = True
        Me.rdoKenshutuhoushiki_master.Name = "rdoKenshutuhoushiki_master"
        Me.rdoKenshutuhoushiki_master.TabStop = True
        Me.ToolTip1.SetToolTip(Me.rdoKenshutuhoushiki_master, resources.GetString("rdoKenshutuhoushiki_master.ToolTip"))
        Me.rdoKenshutuhoushiki_master.UseVisualStyleBackColor = True
        'rdoKenshutuhoushiki_shiteishoku
        resources.ApplyResources(Me.rdoKenshutuhoushiki_shiteishoku, "rdoKenshutuhoushiki_shiteishoku")
        Me.rdoKenshutuhoushiki_shiteishoku.BackColor = System.Drawing.Color.Transparent
        Me.rdoKenshutuhoushiki_shiteishoku.Name = "rdoKenshutuhoushiki_shiteishoku"
        Me.ToolTip1.SetToolTip(Me.rdoKenshutuhoushiki_shiteishoku, resources.GetString("rdoKenshutuhoushiki_shiteishoku.ToolTip"))
        Me.rdoKenshutuhoushiki_shiteishoku.UseVisualStyleBackColor = False
        'tabMasterMask
        resources.ApplyResources(Me.tabMasterMask, "tabMasterMask")
        Me.tabMasterMask.Controls.Add(Me.tabSMaster)
        Me.tabMasterMask.Controls.Add(Me.tabSColor)
        Me.tabMasterMask.Controls.Add(Me.tabSMask)
        Me.tabMasterMask.Name = "tabMasterMask"
        Me.tabMasterMask.SelectedIndex = 0
        Me.ToolTip1.SetToolTip(Me.tabMasterMask, resources.GetString("tabMasterMask.ToolTip"))
        'tabSMaster
        resources.ApplyResources(Me.tabSMaster, "tabSMaster")
        Me.tabSMaster.Controls.Add(Me.Label16)
        Me.tabSMaster.Controls.Add(Me.grbTgtSmall)
        Me.tabSMaster.Controls.Add(Me.grbTgtColor)
        Me.tabSMaster.Controls.Add(Me.Cbo_MatchLevel)
        Me.tabSMaster.Controls.Add(Me.Btn_MasterSave)
        Me.tabSMaster.Controls.Add(Me.Btn_MasterRefresh)
        Me.tabSMaster.Controls.Add(Me.Btn_MasterLoad)
        Me.tabSMaster.Name = "tabSMaster"
        Me.ToolTip1.SetToolTip(Me.tabSMaster, resources.GetString("tabSMaster.ToolTip"))
        Me.tabSMaster.UseVisualStyleBackColor = True
        'Label16
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        Me.ToolTip1.SetToolTip(Me.Label16, resources.GetString("Label16.ToolTip"))
        'grbTgtSmall
        resources.ApplyResources(Me.grbTgtSmall, "grbTgtSmall")
        Me.grbTgtSmall.Controls.Add(Me.Rdo_Small_Both)
        Me.grbTgtSmall.Controls.Add(Me.Rdo_Small_Disappear)
        Me.grbTgtSmall.Controls.Add(Me.Rdo_Small_Appear)
        Me.grbTgtSmall.Name = "grbTgtSmall"
        Me.grbTgtSmall.TabStop = False
        Me.ToolTip1.SetToolTip(Me.grbTgtSmall, resources.GetString("grbTgtSmall.ToolTip"))
        'Rdo_Small_Both
        resources.ApplyResources(Me.Rdo_Small_Both, "Rdo_Small_Both")
        Me.Rdo_Small_Both.Checked = True
        Me.Rdo_Small_Both.Name = "Rdo_Small_Both"
        Me.Rdo_Small_Both.TabStop = True
        Me.ToolTip1.SetToolTip(Me.Rdo_Small_Both, resources.GetString("Rdo_Small_Both.ToolTip"))
        Me.Rdo_Small_Both.UseVisualStyleBackColor = True
        'Rdo_Small_Disappear
        resources.ApplyResources(Me.Rdo_Small_Disappear, "Rdo_Small_Disappear")
        Me.Rdo_Small_Disappear.Name = "Rdo_Small_Disappear"
        Me.ToolTip1.SetToolTip(Me.Rdo_Small_Disappear, resources.GetString("Rdo_Small_Disappear.ToolTip"))
        Me.Rdo_Small_Disappear.UseVisualStyleBackColor = True
        'Rdo_Small_Appear
        resources.ApplyResources(Me.Rdo_Small_Appear, "Rdo_Small_Appear")
        Me.Rdo_Small_Appear.Name = "Rdo_Small_Appear"
        Me.ToolTip1.SetToolTip(Me.Rdo_Small_Appear, resources.GetString("Rdo_Small_Appear.ToolTip"))
        Me.Rdo_Small_Appear.UseVisualStyleBackColor = True
        'grbTgtColor
        resources.ApplyResources(Me.grbTgtColor, "grbTgtColor")
        Me.grbTgtColor.Controls.Add(Me.Rdo_TgtAll)
        Me.grbTgtColor.Controls.Add(Me.Rdo_TgtB)
        Me.grbTgtColor.Controls.Add(Me.Rdo_TgtG)
        Me.grbTgtColor.Controls.Add(Me.Rdo_TgtR)
        Me.grbTgtColor.Name = "grbTgtColor"
        Me.grbTgtColor.TabStop = False
        Me.ToolTip1.SetToolTip(Me.grbTgtColor, resources.GetString("grbTgtColor.ToolTip"))
        'Rdo_TgtAll
        resources.ApplyResources(Me.Rdo_TgtAll, "Rdo_TgtAll")
        Me.Rdo_TgtAll.Checked = True
        Me.Rdo_TgtAll.Name = "Rdo_TgtAll"
        Me.Rdo_TgtAll.TabStop = True
        Me.ToolTip1.SetToolTip(Me.Rdo_TgtAll, resources.GetString("Rdo_TgtAll.ToolTip"))
        Me.Rdo_TgtAll.UseVisualStyleBackColor = True
        'Rdo_TgtB
        resources.ApplyResources(Me.Rdo_TgtB, "Rdo_TgtB")
        Me.Rdo_TgtB.Name = "Rdo_TgtB"
        Me.ToolTip1.SetToolTip(Me.Rdo_TgtB, resources.GetString("Rdo_TgtB.ToolTip"))
        Me.Rdo_TgtB.UseVisualStyleBackColor = True
        'Rdo_TgtG
        resources.ApplyResources(Me.Rdo_TgtG, "Rdo_TgtG")
        Me.Rdo_TgtG.Name = "Rdo_TgtG"
        Me.ToolTip1.SetToolTip(Me.Rdo_TgtG, resources.GetString("Rdo_TgtG.ToolTip"))
        Me.Rdo_TgtG.UseVisualStyleBackColor = True
        'Rdo_TgtR
        resources.ApplyResources(Me.Rdo_TgtR, "Rdo_TgtR")
        Me.Rdo_TgtR.Name = "Rdo_TgtR"
        Me.ToolTip1.SetToolTip(Me.Rdo_TgtR, resources.GetString("Rdo_TgtR.ToolTip"))
        Me.Rdo_TgtR.UseVisualStyleBackColor = True
        'Cbo_MatchLevel
        resources.ApplyResources(Me.Cbo_MatchLevel, "Cbo_MatchLevel")
        Me.Cbo_MatchLevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cbo_MatchLevel.DropDownWidth = 80
        Me.Cbo_MatchLevel.FormattingEnabled = True
        Me.Cbo_MatchLevel.Name = "Cbo_MatchLevel"
        Me.ToolTip1.SetToolTip(Me.Cbo_MatchLevel, resources.GetString("Cbo_MatchLevel.ToolTip"))
        'Btn_MasterSave
        resources.ApplyResources(Me.Btn_MasterSave, "Btn_MasterSave")
        Me.Btn_MasterSave.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Btn_MasterSave.Name = "Btn_MasterSave"
        Me.ToolTip1.SetToolTip(Me.Btn_MasterSave, resources.GetString("Btn_MasterSave.ToolTip"))
        Me.Btn_MasterSave.UseVisualStyleBackColor = False
        'Btn_MasterRefresh
        resources.ApplyResources(Me.Btn_MasterRefresh, "Btn_MasterRefresh")
        Me.Btn_MasterRefresh.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Btn_MasterRefresh.Name = "Btn_MasterRefresh"
        Me.ToolTip1.SetToolTip(Me.Btn_MasterRefresh, resources.GetString("Btn_MasterRefresh.ToolTip"))
        Me.Btn_MasterRefresh.UseVisualStyleBackColor = False
        'Btn_MasterLoad
        resources.ApplyResources(Me.Btn_MasterLoad, "Btn_MasterLoad")
        Me.Btn_MasterLoad.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Btn_MasterLoad.Name = "Btn_MasterLoad"
        Me.ToolTip1.SetToolTip(Me.Btn_MasterLoad, resources.GetString("Btn_MasterLoad.ToolTip"))
        Me.Btn_MasterLoad.UseVisualStyleBackColor = False
        'tabSColor
        resources.ApplyResources(Me.tabSColor, "tabSColor")
        Me.tabSColor.Controls.Add(Me.nudColorSpecify_Blue)
        Me.tabSColor.Controls.Add(Me.nudColorSpecify_Green)
        Me.tabSColor.Controls.Add(Me.nudColorSpecify_Red)
        Me.tabSColor.Controls.Add(Me.btnColorPickerCancel)
        Me.tabSColor.Controls.Add(Me.rdoSC_OtherColor)
        Me.tabSColor.Controls.Add(Me.rdoSC_ThisClolor)
        Me.tabSColor.Controls.Add(Me.btnColorPicker)
        Me.tabSColor.Controls.Add(Me.pctColorPrev)
        Me.tabSColor.Controls.Add(Me.pctColorPicker)
        Me.tabSColor.Name = "tabSColor"
        Me.ToolTip1.SetToolTip(Me.tabSColor, resources.GetString("tabSColor.ToolTip"))
        Me.tabSColor.UseVisualStyleBackColor = True
        'nudColorSpecify_Blue
        resources.ApplyResources(Me.nudColorSpecify_Blue, "nudColorSpecify_Blue")
        Me.nudColorSpecify_Blue.BackColor = System.Drawing.Color.Blue
        Me.nudColorSpecify_Blue.ForeColor = System.Drawing.Color.White
        Me.nudColorSpecify_Blue.Increment = New Decimal(New Integer() {2, 0, 0, 0})
        Me.nudColorSpecify_Blue.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.nudColorSpecify_Blue.Name = "nudColorSpecify_Blue"
        Me.ToolTip1.SetToolTip(Me.nudColorSpecify_Blue, resources.GetString("nudColorSpecify_Blue.ToolTip"))
        Me.nudColorSpecify_Blue.Value = New Decimal(New Integer() {255, 0, 0, 0})
        'nudColorSpecify_Green
        resources.ApplyResources(Me.nudColorSpecify_Green, "nudColorSpecify_Green")
        Me.nudColorSpecify_Green.BackColor = System.Drawing.Color.Lime
        Me.nudColorSpecify_Green.ForeColor = System.Drawing.Color.Black
        Me.nudColorSpecify_Green.Increment = New Decimal(New Integer() {2, 0, 0, 0})
        Me.nudColorSpecify_Green.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.nudColorSpecify_Green.Name = "nudColorSpecify_Green"
        Me.ToolTip1.SetToolTip(Me.nudColorSpecify_Green, resources.GetString("nudColorSpecify_Green.ToolTip"))
        Me.nudColorSpecify_Green.Value = New Decimal(New Integer() {255, 0, 0, 0})
        'nudColorSpecify_Red
        resources.ApplyResources(Me.nudColorSpecify_Red, "nudColorSpecify_Red")
        Me.nudColorSpecify_Red.BackColor = System.Drawing.Color.Red
        Me.nudColorSpecify_Red.ForeColor = System.Drawing.Color.White
        Me.nudColorSpecify_Red.Increment = New Decimal(New Integer() {2, 0, 0, 0})
        Me.nudColorSpecify_Red.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.nudColorSpecify_Red.Name = "nudColorSpecify_Red"
        Me.ToolTip1.SetToolTip(Me.nudColorSpecify_Red, resources.GetString("nudColorSpecify_Red.ToolTip"))
        Me.nudColorSpecify_Red.Value = New Decimal(New Integer() {255, 0, 0, 0})
        'btnColorPickerCancel
        resources.ApplyResources(Me.btnColorPickerCancel, "btnColorPickerCancel")
        Me.btnColorPickerCancel.Name = "btnColorPickerCancel"
        Me.ToolTip1.SetToolTip(Me.btnColorPickerCancel, resources.GetString("btnColorPickerCancel.ToolTip"))
        Me.btnColorPickerCancel.UseVisualStyleBackColor = True
        'rdoSC_OtherColor
        resources.ApplyResources(Me.rdoSC_OtherColor, "rdoSC_OtherColor")
        Me.rdoSC_OtherColor.Name = "rdoSC_OtherColor"
        Me.rdoSC_OtherColor.TabStop = True
        Me.ToolTip1.SetToolTip(Me.rdoSC_OtherColor, resources.GetString("rdoSC_OtherColor.ToolTip"))
        Me.rdoSC_OtherColor.UseVisualStyleBackColor = True
        'rdoSC_ThisClolor
        resources.ApplyResources(Me.rdoSC_ThisClolor, "rdoSC_ThisClolor")
        Me.rdoSC_ThisClolor.Name = "rdoSC_ThisClolor"
        Me.rdoSC_ThisClolor.TabStop = True
        Me.ToolTip1.SetToolTip(Me.rdoSC_ThisClolor, resources.GetString("rdoSC_ThisClolor.ToolTip"))
        Me.rdoSC_ThisClolor.UseVisualStyleBackColor = True
        'btnColorPicker
        resources.ApplyResources(Me.btnColorPicker, "btnColorPicker")
        Me.btnColorPicker.Name = "btnColorPicker"
        Me.ToolTip1.SetToolTip(Me.btnColorPicker, resources.GetString("btnColorPicker.ToolTip"))
        Me.btnColorPicker.UseVisualStyleBackColor = True
        'pctColorPrev
        resources.ApplyResources(Me.pctColorPrev, "pctColorPrev")
        Me.pctColorPrev.Name = "pctColorPrev"
        Me.pctColorPrev.TabStop = False
        Me.ToolTip1.SetToolTip(Me.pctColorPrev, resources.GetString("pctColorPrev.ToolTip"))
        'pctColorPicker
        resources.ApplyResources(Me.pctColorPicker, "pctColorPicker")
        Me.pctColorPicker.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pctColorPicker.Name = "pctColorPicker"
        Me.pctColorPicker.TabStop = False
        Me.ToolTip1.SetToolTip(Me.pctColorPicker, resources.GetString("pctColorPicker.ToolTip"))
        'tabSMask
        resources.ApplyResources(Me.tabSMask, "tabSMask")
        Me.tabSMask.Controls.Add(Me.cboMaskNo)
        Me.tabSMask.Controls.Add(Me.Btn_MaskPaint)
        Me.tabSMask.Controls.Add(Me.Btn_MaskRotShift)
        Me.tabSMask.Controls.Add(Me.Btn_AddDetectedPixels)
        Me.tabSMask.Controls.Add(Me.Btn_MaskSave)
        Me.tabSMask.Controls.Add(Me.Btn_MaskLoad)
        Me.tabSMask.Controls.Add(Me.Label109)
        Me.tabSMask.Name = "tabSMask"
        Me.ToolTip1.SetToolTip(Me.tabSMask, resources.GetString("tabSMask.ToolTip"))
        Me.tabSMask.UseVisualStyleBackColor = True
        'cboMaskNo
        resources.ApplyResources(Me.cboMaskNo, "cboMaskNo")
        Me.cboMaskNo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMaskNo.FormattingEnabled = True
        Me.cboMaskNo.Items.AddRange(New Object() {resources.GetString("cboMaskNo.Items"), resources.GetString("cboMaskNo.Items1"), resources.GetString("cboMaskNo.Items2"), resources.GetString("cboMaskNo.Items3")})
        Me.cboMaskNo.Name = "cboMaskNo"
        Me.ToolTip1.SetToolTip(Me.cboMaskNo, resources.GetString("cboMaskNo.ToolTip"))
        'Btn_MaskPaint
        resources.ApplyResources(Me.Btn_MaskPaint, "Btn_MaskPaint")
        Me.Btn_MaskPaint.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Btn_MaskPaint.Name = "Btn_MaskPaint"
        Me.ToolTip1.SetToolTip(Me.Btn_MaskPaint, resources.GetString("Btn_MaskPaint.ToolTip"))
        Me.Btn_MaskPaint.UseVisualStyleBackColor = False
        'Btn_MaskRotShift
        resources.ApplyResources(Me.Btn_MaskRotShift, "Btn_MaskRotShift")
        Me.Btn_MaskRotShift.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Btn_MaskRotShift.Name = "Btn_MaskRotShift"
        Me.ToolTip1.SetToolTip(Me.Btn_MaskRotShift, resources.GetString("Btn_MaskRotShift.ToolTip"))
        Me.Btn_MaskRotShift.UseVisualStyleBackColor = False
        'Btn_AddDetectedPixels
        resources.ApplyResources(Me.Btn_AddDetectedPixels, "Btn_AddDetectedPixels")
        Me.Btn_AddDetectedPixels.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Btn_AddDetectedPixels.Name = "Btn_AddDetectedPixels"
        Me.ToolTip1.SetToolTip(Me.Btn_AddDetectedPixels, resources.GetString("Btn_AddDetectedPixels.ToolTip"))
        Me.Btn_AddDetectedPixels.UseVisualStyleBackColor = False
        'Btn_MaskSave
        resources.ApplyResources(Me.Btn_MaskSave, "Btn_MaskSave")
        Me.Btn_MaskSave.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Btn_MaskSave.Name = "Btn_MaskSave"
        Me.ToolTip1.SetToolTip(Me.Btn_MaskSave, resources.GetString("Btn_MaskSave.ToolTip"))
        Me.Btn_MaskSave.UseVisualStyleBackColor = False
        'Btn_MaskLoad
        resources.ApplyResources(Me.Btn_MaskLoad, "Btn_MaskLoad")
        Me.Btn_MaskLoad.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Btn_MaskLoad.Name = "Btn_MaskLoad"
        Me.ToolTip1.SetToolTip(Me.Btn_MaskLoad, resources.GetString("Btn_MaskLoad.ToolTip"))
        Me.Btn_MaskLoad.UseVisualStyleBackColor = False
        'Label109
        resources.ApplyResources(Me.Label109, "Label109")
        Me.Label109.Name = "Label109"
        Me.ToolTip1.SetToolTip(Me.Label109, resources.GetString("Label109.ToolTip"))
        'GroupBox1
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.nudTrk_b)
        Me.GroupBox1.Controls.Add(Me.nudTrk_g)
        Me.GroupBox1.Controls.Add(Me.nudTrk_r)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.rdoHSV)
        Me.GroupBox1.Controls.Add(Me.rdoRGB)
        Me.GroupBox1.Controls.Add(Me.lblB)
        Me.GroupBox1.Controls.Add(Me.lblG)
        Me.GroupBox1.Controls.Add(Me.lblR)
        Me.GroupBox1.Controls.Add(Me.chkRendou)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Trk_B)
        Me.GroupBox1.Controls.Add(Me.Trk_G)
        Me.GroupBox1.Controls.Add(Me.Trk_R)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        Me.ToolTip1.SetToolTip(Me.GroupBox1, resources.GetString("GroupBox1.ToolTip"))
        'nudTrk_b
        resources.ApplyResources(Me.nudTrk_b, "nudTrk_b")
        Me.nudTrk_b.BackColor = System.Drawing.Color.Blue
        Me.nudTrk_b.ForeColor = System.Drawing.Color.White
        Me.nudTrk_b.Increment = New Decimal(New Integer() {2, 0, 0, 0})
        Me.nudTrk_b.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.nudTrk_b.Name = "nudTrk_b"
        Me.ToolTip1.SetToolTip(Me.nudTrk_b, resources.GetString("nudTrk_b.ToolTip"))
        Me.nudTrk_b.Value = New Decimal(New Integer() {255, 0, 0, 0})
        'nudTrk_g
        resources.ApplyResources(Me.nudTrk_g, "nudTrk_g")
        Me.nudTrk_g.BackColor = System.Drawing.Color.Lime
        Me.nudTrk_g.ForeColor = System.Drawing.Color.Black
        Me.nudTrk_g.Increment = New Decimal(New Integer() {2, 0, 0, 0})
        Me.nudTrk_g.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.nudTrk_g.Name = "nudTrk_g"
        Me.ToolTip1.SetToolTip(Me.nudTrk_g, resources.GetString("nudTrk_g.ToolTip"))
        Me.nudTrk_g.Value = New Decimal(New Integer() {255, 0, 0, 0})
        'nudTrk_r
        resources.ApplyResources(Me.nudTrk_r, "nudTrk_r")
        Me.nudTrk_r.BackColor = System.Drawing.Color.Red
        Me.nudTrk_r.ForeColor = System.Drawing.Color.White
        Me.nudTrk_r.Increment = New Decimal(New Integer() {2, 0, 0, 0})
        Me.nudTrk_r.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.nudTrk_r.Name = "nudTrk_r"
        Me.ToolTip1.SetToolTip(Me.nudTrk_r, resources.GetString("nudTrk_r.ToolTip"))
        Me.nudTrk_r.Value = New Decimal(New Integer() {255, 0, 0, 0})
        'Label1
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        Me.ToolTip1.SetToolTip(Me.Label1, resources.GetString("Label1.ToolTip"))
        'rdoHSV
        resources.ApplyResources(Me.rdoHSV, "rdoHSV")
        Me.rdoHSV.Name = "rdoHSV"
        Me.rdoHSV.TabStop = True
        Me.ToolTip1.SetToolTip(Me.rdoHSV, resources.GetString("rdoHSV.ToolTip"))
        Me.rdoHSV.UseVisualStyleBackColor = True
        'rdoRGB
        resources.ApplyResources(Me.rdoRGB, "rdoRGB")
        Me.rdoRGB.Name = "rdoRGB"
        Me.rdoRGB.TabStop = True
        Me.ToolTip1.SetToolTip(Me.rdoRGB, resources.GetString("rdoRGB.ToolTip"))
        Me.rdoRGB.UseVisualStyleBackColor = True
        'lblB
        resources.ApplyResources(Me.lblB, "lblB")
        Me.lblB.Name = "lblB"
        Me.ToolTip1.SetToolTip(Me.lblB, resources.GetString("lblB.ToolTip"))
        'lblG
        resources.ApplyResources(Me.lblG, "lblG")
        Me.lblG.Name = "lblG"
        Me.ToolTip1.SetToolTip(Me.lblG, resources.GetString("lblG.ToolTip"))
        'lblR
        resources.ApplyResources(Me.lblR, "lblR")
        Me.lblR.Name = "lblR"
        Me.ToolTip1.SetToolTip(Me.lblR, resources.GetString("lblR.ToolTip"))
        'chkRendou
        resources.ApplyResources(Me.chkRendou, "chkRendou")
        Me.chkRendou.Name = "chkRendou"
        Me.ToolTip1.SetToolTip(Me.chkRendou, resources.GetString("chkRendou.ToolTip"))
        Me.chkRendou.UseVisualStyleBackColor = True
        'Label3
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        Me.ToolTip1.SetToolTip(Me.Label3, resources.GetString("Label3.ToolTip"))
        'Trk_B
        resources.ApplyResources(Me.Trk_B, "Trk_B")
        Me.Trk_B.LargeChange = 10
        Me.Trk_B.Maximum = 255
        Me.Trk_B.Name = "Trk_B"
        Me.Trk_B.TickFrequency = 10
        Me.Trk_B.TickStyle = System.Windows.Forms.TickStyle.None
        Me.ToolTip1.SetToolTip(Me.Trk_B, resources.GetString("Trk_B.ToolTip"))
        Me.Trk_B.Value = 30
        'Trk_G
        resources.ApplyResources(Me.Trk_G, "Trk_G")
        Me.Trk_G.LargeChange = 10
        Me.Trk_G.Maximum = 255
        Me.Trk_G.Name = "Trk_G"
        Me.Trk_G.TickFrequency = 10
        Me.Trk_G.TickStyle = System.Windows.Forms.TickStyle.None
        Me.ToolTip1.SetToolTip(Me.Trk_G, resources.GetString("Trk_G.ToolTip"))
        Me.Trk_G.Value = 30
        'Trk_R
        resources.ApplyResources(Me.Trk_R, "Trk_R")
        Me.Trk_R.LargeChange = 10
        Me.Trk_R.Maximum = 255
        Me.Trk_R.Name = "Trk_R"
        Me.Trk_R.TickFrequency = 10
        Me.Trk_R.TickStyle = System.Windows.Forms.TickStyle.None
        Me.ToolTip1.SetToolTip(Me.Trk_R, resources.GetString("Trk_R.ToolTip"))
        Me.Trk_R.Value = 30
        'tabpageDimAngle
        resources.ApplyResources(Me.tabpageDimAngle, "tabpageDimAngle")
        Me.tabpageDimAngle.BackColor = System.Drawing.Color.Transparent
        Me.tabpageDimAngle.Controls.Add(Me.da_grbKensaSettei)
        Me.tabpageDimAngle.Name = "tabpageDimAngle"
        Me.ToolTip1.SetToolTip(Me.tabpageDimAngle, resources.GetString("tabpageDimAngle.ToolTip"))
        Me.tabpageDimAngle.UseVisualStyleBackColor = True
    End Sub

End Class
