Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMain))
        Me.Label14.Name = "Label14"
        Me.ToolTip1.SetToolTip(Me.Label14, resources.GetString("Label14.ToolTip"))
        ''
        ''Label66
        ''
        resources.ApplyResources(Me.Label66, "Label66")
        Me.Label66.Name = "Label66"
        Me.ToolTip1.SetToolTip(Me.Label66, resources.GetString("Label66.ToolTip"))
        ''
        ''cr_Btn_MasterRefresh
        ''
        resources.ApplyResources(Me.cr_Btn_MasterRefresh, "cr_Btn_MasterRefresh")
        Me.cr_Btn_MasterRefresh.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cr_Btn_MasterRefresh.Name = "cr_Btn_MasterRefresh"
        Me.ToolTip1.SetToolTip(Me.cr_Btn_MasterRefresh, resources.GetString("cr_Btn_MasterRefresh.ToolTip"))
        Me.cr_Btn_MasterRefresh.UseVisualStyleBackColor = False
        ''
        ''tabpageOCRPro
        ''
        resources.ApplyResources(Me.tabpageOCRPro, "tabpageOCRPro")
        Me.tabpageOCRPro.Controls.Add(Me.ocr_btnKobetsu)
        Me.tabpageOCRPro.Controls.Add(Me.ocr_TabFunc)
        Me.tabpageOCRPro.Controls.Add(Me.Label77)
        Me.tabpageOCRPro.Controls.Add(Me.ocr_Btn_MasterRefresh)
        Me.tabpageOCRPro.Controls.Add(Me.ocr_chkFmtString)
        Me.tabpageOCRPro.Controls.Add(Me.ocr_btnDictionary)
        Me.tabpageOCRPro.Name = "tabpageOCRPro"
        Me.ToolTip1.SetToolTip(Me.tabpageOCRPro, resources.GetString("tabpageOCRPro.ToolTip"))
        Me.tabpageOCRPro.UseVisualStyleBackColor = True
        ''
        ''ocr_btnKobetsu
        ''
        resources.ApplyResources(Me.ocr_btnKobetsu, "ocr_btnKobetsu")
        Me.ocr_btnKobetsu.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ocr_btnKobetsu.Name = "ocr_btnKobetsu"
        Me.ToolTip1.SetToolTip(Me.ocr_btnKobetsu, resources.GetString("ocr_btnKobetsu.ToolTip"))
        Me.ocr_btnKobetsu.UseVisualStyleBackColor = False
        ''
        ''ocr_TabFunc
        ''
        resources.ApplyResources(Me.ocr_TabFunc, "ocr_TabFunc")
        Me.ocr_TabFunc.Controls.Add(Me.ocr_tabpageHantei)
        Me.ocr_TabFunc.Controls.Add(Me.ocr_tabpageProc)
        Me.ocr_TabFunc.Controls.Add(Me.ocr_tabpageFilterSort)
        Me.ocr_TabFunc.Controls.Add(Me.ocr_tabpageDictionary)
        Me.ocr_TabFunc.Name = "ocr_TabFunc"
        Me.ocr_TabFunc.SelectedIndex = 0
        Me.ToolTip1.SetToolTip(Me.ocr_TabFunc, resources.GetString("ocr_TabFunc.ToolTip"))
        ''
        ''ocr_tabpageHantei
        ''
        resources.ApplyResources(Me.ocr_tabpageHantei, "ocr_tabpageHantei")
        Me.ocr_tabpageHantei.Controls.Add(Me.ocr_txtResult)
        Me.ocr_tabpageHantei.Controls.Add(Me.Label29)
        Me.ocr_tabpageHantei.Controls.Add(Me.cr_txtFmtString)
        Me.ocr_tabpageHantei.Controls.Add(Me.GroupBox16)
        Me.ocr_tabpageHantei.Controls.Add(Me.Label78)
        Me.ocr_tabpageHantei.Controls.Add(Me.GroupBox15)
        Me.ocr_tabpageHantei.Name = "ocr_tabpageHantei"
        Me.ToolTip1.SetToolTip(Me.ocr_tabpageHantei, resources.GetString("ocr_tabpageHantei.ToolTip"))
        Me.ocr_tabpageHantei.UseVisualStyleBackColor = True
        ''
        ''ocr_txtResult
        ''
        resources.ApplyResources(Me.ocr_txtResult, "ocr_txtResult")
        Me.ocr_txtResult.Name = "ocr_txtResult"
        Me.ToolTip1.SetToolTip(Me.ocr_txtResult, resources.GetString("ocr_txtResult.ToolTip"))
        ''
        ''Label29
        ''
        resources.ApplyResources(Me.Label29, "Label29")
        Me.Label29.Name = "Label29"
        Me.ToolTip1.SetToolTip(Me.Label29, resources.GetString("Label29.ToolTip"))
        ''
        ''cr_txtFmtString
        ''
        resources.ApplyResources(Me.cr_txtFmtString, "cr_txtFmtString")
        Me.cr_txtFmtString.Name = "cr_txtFmtString"
        Me.ToolTip1.SetToolTip(Me.cr_txtFmtString, resources.GetString("cr_txtFmtString.ToolTip"))
        ''
        ''GroupBox16
        ''
        resources.ApplyResources(Me.GroupBox16, "GroupBox16")
        Me.GroupBox16.Controls.Add(Me.ocr_TxtRotArb)
        Me.GroupBox16.Controls.Add(Me.ocr_rdoRotArb)
        Me.GroupBox16.Controls.Add(Me.ocr_chkRetryRot180)
        Me.GroupBox16.Controls.Add(Me.ocr_rdoRot180)
        Me.GroupBox16.Controls.Add(Me.ocr_rdoRotR90)
        Me.GroupBox16.Controls.Add(Me.ocr_rdoRotL90)
        Me.GroupBox16.Controls.Add(Me.ocr_rdoRot0)
        Me.GroupBox16.Name = "GroupBox16"
        Me.GroupBox16.TabStop = False
        Me.ToolTip1.SetToolTip(Me.GroupBox16, resources.GetString("GroupBox16.ToolTip"))
        ''
        ''ocr_TxtRotArb
        ''
        resources.ApplyResources(Me.ocr_TxtRotArb, "ocr_TxtRotArb")
        Me.ocr_TxtRotArb.Name = "ocr_TxtRotArb"
        Me.ToolTip1.SetToolTip(Me.ocr_TxtRotArb, resources.GetString("ocr_TxtRotArb.ToolTip"))
        ''
        ''ocr_rdoRotArb
        ''
        resources.ApplyResources(Me.ocr_rdoRotArb, "ocr_rdoRotArb")
        Me.ocr_rdoRotArb.Name = "ocr_rdoRotArb"
        Me.ToolTip1.SetToolTip(Me.ocr_rdoRotArb, resources.GetString("ocr_rdoRotArb.ToolTip"))
        Me.ocr_rdoRotArb.UseVisualStyleBackColor = True
        ''
        ''ocr_chkRetryRot180
        ''
        resources.ApplyResources(Me.ocr_chkRetryRot180, "ocr_chkRetryRot180")
        Me.ocr_chkRetryRot180.Name = "ocr_chkRetryRot180"
        Me.ToolTip1.SetToolTip(Me.ocr_chkRetryRot180, resources.GetString("ocr_chkRetryRot180.ToolTip"))
        Me.ocr_chkRetryRot180.UseVisualStyleBackColor = True
        ''
        ''ocr_rdoRot180
        ''
        resources.ApplyResources(Me.ocr_rdoRot180, "ocr_rdoRot180")
        Me.ocr_rdoRot180.Name = "ocr_rdoRot180"
        Me.ToolTip1.SetToolTip(Me.ocr_rdoRot180, resources.GetString("ocr_rdoRot180.ToolTip"))
        Me.ocr_rdoRot180.UseVisualStyleBackColor = True
        ''
        ''ocr_rdoRotR90
        ''
        resources.ApplyResources(Me.ocr_rdoRotR90, "ocr_rdoRotR90")
        Me.ocr_rdoRotR90.Name = "ocr_rdoRotR90"
        Me.ToolTip1.SetToolTip(Me.ocr_rdoRotR90, resources.GetString("ocr_rdoRotR90.ToolTip"))
        Me.ocr_rdoRotR90.UseVisualStyleBackColor = True
        ''
        ''ocr_rdoRotL90
        ''
        resources.ApplyResources(Me.ocr_rdoRotL90, "ocr_rdoRotL90")
        Me.ocr_rdoRotL90.Name = "ocr_rdoRotL90"
        Me.ToolTip1.SetToolTip(Me.ocr_rdoRotL90, resources.GetString("ocr_rdoRotL90.ToolTip"))
        Me.ocr_rdoRotL90.UseVisualStyleBackColor = True
        ''
        ''ocr_rdoRot0
        ''
        resources.ApplyResources(Me.ocr_rdoRot0, "ocr_rdoRot0")
        Me.ocr_rdoRot0.Checked = True
        Me.ocr_rdoRot0.Name = "ocr_rdoRot0"
        Me.ocr_rdoRot0.TabStop = True
        Me.ToolTip1.SetToolTip(Me.ocr_rdoRot0, resources.GetString("ocr_rdoRot0.ToolTip"))
        Me.ocr_rdoRot0.UseVisualStyleBackColor = True
        ''
        ''Label78
        ''
        resources.ApplyResources(Me.Label78, "Label78")
        Me.Label78.Name = "Label78"
        Me.ToolTip1.SetToolTip(Me.Label78, resources.GetString("Label78.ToolTip"))
        ''
        ''GroupBox15
        ''
        resources.ApplyResources(Me.GroupBox15, "GroupBox15")
        Me.GroupBox15.Controls.Add(Me.Label142)
        Me.GroupBox15.Controls.Add(Me.ocr_nudNumJudgeH)
        Me.GroupBox15.Controls.Add(Me.ocr_nudNumJudgeL)
        Me.GroupBox15.Controls.Add(Me.ocr_chkNumJudge)
        Me.GroupBox15.Controls.Add(Me.ocr_NudCompFrame)
        Me.GroupBox15.Controls.Add(Me.ocr_lblStrComp0)
        Me.GroupBox15.Controls.Add(Me.ocr_lblStrComp2)
        Me.GroupBox15.Controls.Add(Me.ocr_chkSubstring)
        Me.GroupBox15.Controls.Add(Me.ocr_nudSubStringEnd)
        Me.GroupBox15.Controls.Add(Me.ocr_nudSubStringStart)
        Me.GroupBox15.Controls.Add(Me.ocr_chkCompWithOtherFrame)
        Me.GroupBox15.Controls.Add(Me.ocr_lblStrComp1)
        Me.GroupBox15.Controls.Add(Me.ocr_chkIncludeString)
        Me.GroupBox15.Controls.Add(Me.ocr_txtIncludeString)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.TabStop = False
        Me.ToolTip1.SetToolTip(Me.GroupBox15, resources.GetString("GroupBox15.ToolTip"))
        ''
        ''Label142
        ''
        resources.ApplyResources(Me.Label142, "Label142")
        Me.Label142.Name = "Label142"
        Me.ToolTip1.SetToolTip(Me.Label142, resources.GetString("Label142.ToolTip"))
        ''
        ''ocr_nudNumJudgeH
        ''
        resources.ApplyResources(Me.ocr_nudNumJudgeH, "ocr_nudNumJudgeH")
        Me.ocr_nudNumJudgeH.DecimalPlaces = 2
        Me.ocr_nudNumJudgeH.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.ocr_nudNumJudgeH.Minimum = New Decimal(New Integer() {99998, 0, 0, -2147483648})
        Me.ocr_nudNumJudgeH.Name = "ocr_nudNumJudgeH"
        Me.ToolTip1.SetToolTip(Me.ocr_nudNumJudgeH, resources.GetString("ocr_nudNumJudgeH.ToolTip"))
        Me.ocr_nudNumJudgeH.Value = New Decimal(New Integer() {100, 0, 0, 0})
        ''
        ''ocr_nudNumJudgeL
        ''
        resources.ApplyResources(Me.ocr_nudNumJudgeL, "ocr_nudNumJudgeL")
        Me.ocr_nudNumJudgeL.DecimalPlaces = 2
        Me.ocr_nudNumJudgeL.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.ocr_nudNumJudgeL.Minimum = New Decimal(New Integer() {99998, 0, 0, -2147483648})
        Me.ocr_nudNumJudgeL.Name = "ocr_nudNumJudgeL"
        Me.ToolTip1.SetToolTip(Me.ocr_nudNumJudgeL, resources.GetString("ocr_nudNumJudgeL.ToolTip"))
        ''
        ''ocr_chkNumJudge
        ''
        resources.ApplyResources(Me.ocr_chkNumJudge, "ocr_chkNumJudge")
        Me.ocr_chkNumJudge.Name = "ocr_chkNumJudge"
        Me.ToolTip1.SetToolTip(Me.ocr_chkNumJudge, resources.GetString("ocr_chkNumJudge.ToolTip"))
        Me.ocr_chkNumJudge.UseVisualStyleBackColor = True
        ''
        ''ocr_NudCompFrame
        ''
        resources.ApplyResources(Me.ocr_NudCompFrame, "ocr_NudCompFrame")
        Me.ocr_NudCompFrame.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.ocr_NudCompFrame.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.ocr_NudCompFrame.Name = "ocr_NudCompFrame"
        Me.ToolTip1.SetToolTip(Me.ocr_NudCompFrame, resources.GetString("ocr_NudCompFrame.ToolTip"))
        Me.ocr_NudCompFrame.Value = New Decimal(New Integer() {1, 0, 0, 0})
        ''
        ''ocr_lblStrComp0
        ''
        resources.ApplyResources(Me.ocr_lblStrComp0, "ocr_lblStrComp0")
        Me.ocr_lblStrComp0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ocr_lblStrComp0.Name = "ocr_lblStrComp0"
        Me.ToolTip1.SetToolTip(Me.ocr_lblStrComp0, resources.GetString("ocr_lblStrComp0.ToolTip"))
        ''
        ''ocr_lblStrComp2
        ''
        resources.ApplyResources(Me.ocr_lblStrComp2, "ocr_lblStrComp2")
        Me.ocr_lblStrComp2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ocr_lblStrComp2.Name = "ocr_lblStrComp2"
        Me.ToolTip1.SetToolTip(Me.ocr_lblStrComp2, resources.GetString("ocr_lblStrComp2.ToolTip"))
        ''
        ''ocr_chkSubstring
        ''
        resources.ApplyResources(Me.ocr_chkSubstring, "ocr_chkSubstring")
        Me.ocr_chkSubstring.Name = "ocr_chkSubstring"
        Me.ToolTip1.SetToolTip(Me.ocr_chkSubstring, resources.GetString("ocr_chkSubstring.ToolTip"))
        Me.ocr_chkSubstring.UseVisualStyleBackColor = True
        ''
        ''ocr_nudSubStringEnd
        ''
        resources.ApplyResources(Me.ocr_nudSubStringEnd, "ocr_nudSubStringEnd")
        Me.ocr_nudSubStringEnd.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.ocr_nudSubStringEnd.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.ocr_nudSubStringEnd.Name = "ocr_nudSubStringEnd"
        Me.ToolTip1.SetToolTip(Me.ocr_nudSubStringEnd, resources.GetString("ocr_nudSubStringEnd.ToolTip"))
        Me.ocr_nudSubStringEnd.Value = New Decimal(New Integer() {10, 0, 0, 0})
        ''
        ''ocr_nudSubStringStart
        ''
        resources.ApplyResources(Me.ocr_nudSubStringStart, "ocr_nudSubStringStart")
        Me.ocr_nudSubStringStart.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.ocr_nudSubStringStart.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.ocr_nudSubStringStart.Name = "ocr_nudSubStringStart"
        Me.ToolTip1.SetToolTip(Me.ocr_nudSubStringStart, resources.GetString("ocr_nudSubStringStart.ToolTip"))
        Me.ocr_nudSubStringStart.Value = New Decimal(New Integer() {1, 0, 0, 0})
        ''
        ''ocr_chkCompWithOtherFrame
        ''
        resources.ApplyResources(Me.ocr_chkCompWithOtherFrame, "ocr_chkCompWithOtherFrame")
        Me.ocr_chkCompWithOtherFrame.Name = "ocr_chkCompWithOtherFrame"
        Me.ToolTip1.SetToolTip(Me.ocr_chkCompWithOtherFrame, resources.GetString("ocr_chkCompWithOtherFrame.ToolTip"))
        Me.ocr_chkCompWithOtherFrame.UseVisualStyleBackColor = True
        ''
        ''ocr_lblStrComp1
        ''
        resources.ApplyResources(Me.ocr_lblStrComp1, "ocr_lblStrComp1")
        Me.ocr_lblStrComp1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ocr_lblStrComp1.Name = "ocr_lblStrComp1"
        Me.ToolTip1.SetToolTip(Me.ocr_lblStrComp1, resources.GetString("ocr_lblStrComp1.ToolTip"))
        ''
        ''ocr_chkIncludeString
        ''
        resources.ApplyResources(Me.ocr_chkIncludeString, "ocr_chkIncludeString")
        Me.ocr_chkIncludeString.Name = "ocr_chkIncludeString"
        Me.ToolTip1.SetToolTip(Me.ocr_chkIncludeString, resources.GetString("ocr_chkIncludeString.ToolTip"))
        Me.ocr_chkIncludeString.UseVisualStyleBackColor = True
        ''
        ''ocr_txtIncludeString
        ''
        resources.ApplyResources(Me.ocr_txtIncludeString, "ocr_txtIncludeString")
        Me.ocr_txtIncludeString.Name = "ocr_txtIncludeString"
        Me.ToolTip1.SetToolTip(Me.ocr_txtIncludeString, resources.GetString("ocr_txtIncludeString.ToolTip"))
        ''
        ''ocr_tabpageProc
        ''
        resources.ApplyResources(Me.ocr_tabpageProc, "ocr_tabpageProc")
        Me.ocr_tabpageProc.Controls.Add(Me.ocr_chkRedChar)
        Me.ocr_tabpageProc.Controls.Add(Me.Label107)
        Me.ocr_tabpageProc.Controls.Add(Me.Label104)
        Me.ocr_tabpageProc.Controls.Add(Me.Label106)
        Me.ocr_tabpageProc.Controls.Add(Me.Label93)
        Me.ocr_tabpageProc.Controls.Add(Me.Label105)
        Me.ocr_tabpageProc.Controls.Add(Me.Label86)
        Me.ocr_tabpageProc.Controls.Add(Me.grbRetry)
        Me.ocr_tabpageProc.Controls.Add(Me.ocr_chkMultiPPP)
        Me.ocr_tabpageProc.Controls.Add(Me.ocr_chkInvertBW)
        Me.ocr_tabpageProc.Controls.Add(Me.ocr_cboPreProc5)
        Me.ocr_tabpageProc.Controls.Add(Me.ocr_cboPreProc4)
        Me.ocr_tabpageProc.Controls.Add(Me.ocr_cboPreProc3)
        Me.ocr_tabpageProc.Controls.Add(Me.ocr_cboPreProc2)
        Me.ocr_tabpageProc.Controls.Add(Me.ocr_cboPreProc1)
        Me.ocr_tabpageProc.Controls.Add(Me.ocr_cboPreProc0)
        Me.ocr_tabpageProc.Controls.Add(Me.ocr_rdoBin_Local)
        Me.ocr_tabpageProc.Controls.Add(Me.ocr_rdoBin_Fixed)
        Me.ocr_tabpageProc.Controls.Add(Me.ocr_txtBinFlexWidth)
        Me.ocr_tabpageProc.Controls.Add(Me.ocr_txtBinFlexSense)
        Me.ocr_tabpageProc.Controls.Add(Me.ocr_txtThBinary)
        Me.ocr_tabpageProc.Controls.Add(Me.Label85)
        Me.ocr_tabpageProc.Controls.Add(Me.Label80)
        Me.ocr_tabpageProc.Controls.Add(Me.Label83)
        Me.ocr_tabpageProc.Controls.Add(Me.Label84)
        Me.ocr_tabpageProc.Name = "ocr_tabpageProc"
        Me.ToolTip1.SetToolTip(Me.ocr_tabpageProc, resources.GetString("ocr_tabpageProc.ToolTip"))
        Me.ocr_tabpageProc.UseVisualStyleBackColor = True
        ''
        ''ocr_chkRedChar
        ''
        resources.ApplyResources(Me.ocr_chkRedChar, "ocr_chkRedChar")
        Me.ocr_chkRedChar.Name = "ocr_chkRedChar"
        Me.ToolTip1.SetToolTip(Me.ocr_chkRedChar, resources.GetString("ocr_chkRedChar.ToolTip"))
        Me.ocr_chkRedChar.UseVisualStyleBackColor = True
        ''
        ''Label107
        ''
        resources.ApplyResources(Me.Label107, "Label107")
        Me.Label107.Name = "Label107"
        Me.ToolTip1.SetToolTip(Me.Label107, resources.GetString("Label107.ToolTip"))
        ''
        ''Label104
        ''
        resources.ApplyResources(Me.Label104, "Label104")
        Me.Label104.Name = "Label104"
        Me.ToolTip1.SetToolTip(Me.Label104, resources.GetString("Label104.ToolTip"))
        ''
        ''Label106
        ''
        resources.ApplyResources(Me.Label106, "Label106")
        Me.Label106.Name = "Label106"
        Me.ToolTip1.SetToolTip(Me.Label106, resources.GetString("Label106.ToolTip"))
        ''
        ''Label93
        ''
        resources.ApplyResources(Me.Label93, "Label93")
        Me.Label93.Name = "Label93"
        Me.ToolTip1.SetToolTip(Me.Label93, resources.GetString("Label93.ToolTip"))
        ''
        ''Label105
        ''
        resources.ApplyResources(Me.Label105, "Label105")
        Me.Label105.Name = "Label105"
        Me.ToolTip1.SetToolTip(Me.Label105, resources.GetString("Label105.ToolTip"))
        ''
        ''Label86
        ''
        resources.ApplyResources(Me.Label86, "Label86")
        Me.Label86.Name = "Label86"
        Me.ToolTip1.SetToolTip(Me.Label86, resources.GetString("Label86.ToolTip"))
        ''
        ''grbRetry
        ''
        resources.ApplyResources(Me.grbRetry, "grbRetry")
        Me.grbRetry.Controls.Add(Me.Label101)
        Me.grbRetry.Controls.Add(Me.Label102)
        Me.grbRetry.Controls.Add(Me.ocr_txtThRetry5)
        Me.grbRetry.Controls.Add(Me.ocr_cboPreProc9)
        Me.grbRetry.Controls.Add(Me.ocr_txtThRetry3)
        Me.grbRetry.Controls.Add(Me.ocr_txtThRetry4)
        Me.grbRetry.Controls.Add(Me.ocr_cboPreProc8)
        Me.grbRetry.Controls.Add(Me.ocr_txtThRetry2)
        Me.grbRetry.Controls.Add(Me.ocr_txtThRetry1)
        Me.grbRetry.Controls.Add(Me.ocr_cboPreProc7)
        Me.grbRetry.Controls.Add(Me.ocr_txtThRetry0)
        Me.grbRetry.Controls.Add(Me.Label103)
        Me.grbRetry.Controls.Add(Me.ocr_cboPreProc6)
        Me.grbRetry.Name = "grbRetry"
        Me.grbRetry.TabStop = False
        Me.ToolTip1.SetToolTip(Me.grbRetry, resources.GetString("grbRetry.ToolTip"))
        ''
        ''Label101
        ''
        resources.ApplyResources(Me.Label101, "Label101")
        Me.Label101.Name = "Label101"
        Me.ToolTip1.SetToolTip(Me.Label101, resources.GetString("Label101.ToolTip"))
        ''
        ''Label102
        ''
        resources.ApplyResources(Me.Label102, "Label102")
        Me.Label102.Name = "Label102"
        Me.ToolTip1.SetToolTip(Me.Label102, resources.GetString("Label102.ToolTip"))
        ''
        ''ocr_txtThRetry5
        ''
        resources.ApplyResources(Me.ocr_txtThRetry5, "ocr_txtThRetry5")
        Me.ocr_txtThRetry5.Name = "ocr_txtThRetry5"
        Me.ToolTip1.SetToolTip(Me.ocr_txtThRetry5, resources.GetString("ocr_txtThRetry5.ToolTip"))
        ''
        ''ocr_cboPreProc9
        ''
        resources.ApplyResources(Me.ocr_cboPreProc9, "ocr_cboPreProc9")
        Me.ocr_cboPreProc9.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ocr_cboPreProc9.FormattingEnabled = True
        Me.ocr_cboPreProc9.Items.AddRange(New Object() {resources.GetString("ocr_cboPreProc9.Items"), resources.GetString("ocr_cboPreProc9.Items1"), resources.GetString("ocr_cboPreProc9.Items2"), resources.GetString("ocr_cboPreProc9.Items3"), resources.GetString("ocr_cboPreProc9.Items4")})
        Me.ocr_cboPreProc9.Name = "ocr_cboPreProc9"
        Me.ToolTip1.SetToolTip(Me.ocr_cboPreProc9, resources.GetString("ocr_cboPreProc9.ToolTip"))
        ''
        ''ocr_txtThRetry3
        ''
        resources.ApplyResources(Me.ocr_txtThRetry3, "ocr_txtThRetry3")
        Me.ocr_txtThRetry3.Name = "ocr_txtThRetry3"
        Me.ToolTip1.SetToolTip(Me.ocr_txtThRetry3, resources.GetString("ocr_txtThRetry3.ToolTip"))
        ''
        ''ocr_txtThRetry4
        ''
        resources.ApplyResources(Me.ocr_txtThRetry4, "ocr_txtThRetry4")
        Me.ocr_txtThRetry4.Name = "ocr_txtThRetry4"
        Me.ToolTip1.SetToolTip(Me.ocr_txtThRetry4, resources.GetString("ocr_txtThRetry4.ToolTip"))
        ''
        ''ocr_cboPreProc8
        ''
        resources.ApplyResources(Me.ocr_cboPreProc8, "ocr_cboPreProc8")
        Me.ocr_cboPreProc8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ocr_cboPreProc8.FormattingEnabled = True
        Me.ocr_cboPreProc8.Items.AddRange(New Object() {resources.GetString("ocr_cboPreProc8.Items"), resources.GetString("ocr_cboPreProc8.Items1"), resources.GetString("ocr_cboPreProc8.Items2"), resources.GetString("ocr_cboPreProc8.Items3"), resources.GetString("ocr_cboPreProc8.Items4")})
        Me.ocr_cboPreProc8.Name = "ocr_cboPreProc8"
        Me.ToolTip1.SetToolTip(Me.ocr_cboPreProc8, resources.GetString("ocr_cboPreProc8.ToolTip"))
        ''
        ''ocr_txtThRetry2
        ''
        resources.ApplyResources(Me.ocr_txtThRetry2, "ocr_txtThRetry2")
        Me.ocr_txtThRetry2.Name = "ocr_txtThRetry2"
        Me.ToolTip1.SetToolTip(Me.ocr_txtThRetry2, resources.GetString("ocr_txtThRetry2.ToolTip"))
        ''
        ''ocr_txtThRetry1
        ''
        resources.ApplyResources(Me.ocr_txtThRetry1, "ocr_txtThRetry1")
        Me.ocr_txtThRetry1.Name = "ocr_txtThRetry1"
        Me.ToolTip1.SetToolTip(Me.ocr_txtThRetry1, resources.GetString("ocr_txtThRetry1.ToolTip"))
        ''
        ''ocr_cboPreProc7
        ''
        resources.ApplyResources(Me.ocr_cboPreProc7, "ocr_cboPreProc7")
        Me.ocr_cboPreProc7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ocr_cboPreProc7.FormattingEnabled = True
        Me.ocr_cboPreProc7.Items.AddRange(New Object() {resources.GetString("ocr_cboPreProc7.Items"), resources.GetString("ocr_cboPreProc7.Items1"), resources.GetString("ocr_cboPreProc7.Items2"), resources.GetString("ocr_cboPreProc7.Items3"), resources.GetString("ocr_cboPreProc7.Items4")})
        Me.ocr_cboPreProc7.Name = "ocr_cboPreProc7"
        Me.ToolTip1.SetToolTip(Me.ocr_cboPreProc7, resources.GetString("ocr_cboPreProc7.ToolTip"))
        ''
        ''ocr_txtThRetry0
        ''
        resources.ApplyResources(Me.ocr_txtThRetry0, "ocr_txtThRetry0")
        Me.ocr_txtThRetry0.Name = "ocr_txtThRetry0"
        Me.ToolTip1.SetToolTip(Me.ocr_txtThRetry0, resources.GetString("ocr_txtThRetry0.ToolTip"))
        ''
        ''Label103
        ''
        resources.ApplyResources(Me.Label103, "Label103")
        Me.Label103.Name = "Label103"
        Me.ToolTip1.SetToolTip(Me.Label103, resources.GetString("Label103.ToolTip"))
        ''
        ''ocr_cboPreProc6
        ''
        resources.ApplyResources(Me.ocr_cboPreProc6, "ocr_cboPreProc6")
        Me.ocr_cboPreProc6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ocr_cboPreProc6.FormattingEnabled = True
        Me.ocr_cboPreProc6.Items.AddRange(New Object() {resources.GetString("ocr_cboPreProc6.Items"), resources.GetString("ocr_cboPreProc6.Items1"), resources.GetString("ocr_cboPreProc6.Items2"), resources.GetString("ocr_cboPreProc6.Items3"), resources.GetString("ocr_cboPreProc6.Items4")})
        Me.ocr_cboPreProc6.Name = "ocr_cboPreProc6"
        Me.ToolTip1.SetToolTip(Me.ocr_cboPreProc6, resources.GetString("ocr_cboPreProc6.ToolTip"))
        ''
        ''ocr_chkMultiPPP
        ''
        resources.ApplyResources(Me.ocr_chkMultiPPP, "ocr_chkMultiPPP")
        Me.ocr_chkMultiPPP.Name = "ocr_chkMultiPPP"
        Me.ToolTip1.SetToolTip(Me.ocr_chkMultiPPP, resources.GetString("ocr_chkMultiPPP.ToolTip"))
        Me.ocr_chkMultiPPP.UseVisualStyleBackColor = True
        ''
        ''ocr_chkInvertBW
        ''
        resources.ApplyResources(Me.ocr_chkInvertBW, "ocr_chkInvertBW")
        Me.ocr_chkInvertBW.Name = "ocr_chkInvertBW"
        Me.ToolTip1.SetToolTip(Me.ocr_chkInvertBW, resources.GetString("ocr_chkInvertBW.ToolTip"))
        Me.ocr_chkInvertBW.UseVisualStyleBackColor = True
        ''
        ''ocr_cboPreProc5
        ''
        resources.ApplyResources(Me.ocr_cboPreProc5, "ocr_cboPreProc5")
        Me.ocr_cboPreProc5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ocr_cboPreProc5.FormattingEnabled = True
        Me.ocr_cboPreProc5.Items.AddRange(New Object() {resources.GetString("ocr_cboPreProc5.Items"), resources.GetString("ocr_cboPreProc5.Items1"), resources.GetString("ocr_cboPreProc5.Items2"), resources.GetString("ocr_cboPreProc5.Items3"), resources.GetString("ocr_cboPreProc5.Items4")})
        Me.ocr_cboPreProc5.Name = "ocr_cboPreProc5"
        Me.ToolTip1.SetToolTip(Me.ocr_cboPreProc5, resources.GetString("ocr_cboPreProc5.ToolTip"))
        ''
        ''ocr_cboPreProc4
        ''
        resources.ApplyResources(Me.ocr_cboPreProc4, "ocr_cboPreProc4")
        Me.ocr_cboPreProc4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ocr_cboPreProc4.FormattingEnabled = True
        Me.ocr_cboPreProc4.Items.AddRange(New Object() {resources.GetString("ocr_cboPreProc4.Items"), resources.GetString("ocr_cboPreProc4.Items1"), resources.GetString("ocr_cboPreProc4.Items2"), resources.GetString("ocr_cboPreProc4.Items3"), resources.GetString("ocr_cboPreProc4.Items4")})
        Me.ocr_cboPreProc4.Name = "ocr_cboPreProc4"
        Me.ToolTip1.SetToolTip(Me.ocr_cboPreProc4, resources.GetString("ocr_cboPreProc4.ToolTip"))
        ''
        ''ocr_cboPreProc3
        ''
        resources.ApplyResources(Me.ocr_cboPreProc3, "ocr_cboPreProc3")
        Me.ocr_cboPreProc3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ocr_cboPreProc3.FormattingEnabled = True
        Me.ocr_cboPreProc3.Items.AddRange(New Object() {resources.GetString("ocr_cboPreProc3.Items"), resources.GetString("ocr_cboPreProc3.Items1"), resources.GetString("ocr_cboPreProc3.Items2"), resources.GetString("ocr_cboPreProc3.Items3"), resources.GetString("ocr_cboPreProc3.Items4")})
        Me.ocr_cboPreProc3.Name = "ocr_cboPreProc3"
        Me.ToolTip1.SetToolTip(Me.ocr_cboPreProc3, resources.GetString("ocr_cboPreProc3.ToolTip"))
        ''
        ''ocr_cboPreProc2
        ''
        resources.ApplyResources(Me.ocr_cboPreProc2, "ocr_cboPreProc2")
        Me.ocr_cboPreProc2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ocr_cboPreProc2.FormattingEnabled = True
        Me.ocr_cboPreProc2.Items.AddRange(New Object() {resources.GetString("ocr_cboPreProc2.Items"), resources.GetString("ocr_cboPreProc2.Items1"), resources.GetString("ocr_cboPreProc2.Items2"), resources.GetString("ocr_cboPreProc2.Items3"), resources.GetString("ocr_cboPreProc2.Items4")})
        Me.ocr_cboPreProc2.Name = "ocr_cboPreProc2"
        Me.ToolTip1.SetToolTip(Me.ocr_cboPreProc2, resources.GetString("ocr_cboPreProc2.ToolTip"))
        ''
        ''ocr_cboPreProc1
        ''
        resources.ApplyResources(Me.ocr_cboPreProc1, "ocr_cboPreProc1")
        Me.ocr_cboPreProc1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ocr_cboPreProc1.FormattingEnabled = True
        Me.ocr_cboPreProc1.Items.AddRange(New Object() {resources.GetString("ocr_cboPreProc1.Items"), resources.GetString("ocr_cboPreProc1.Items1"), resources.GetString("ocr_cboPreProc1.Items2"), resources.GetString("ocr_cboPreProc1.Items3"), resources.GetString("ocr_cboPreProc1.Items4")})
        Me.ocr_cboPreProc1.Name = "ocr_cboPreProc1"
        Me.ToolTip1.SetToolTip(Me.ocr_cboPreProc1, resources.GetString("ocr_cboPreProc1.ToolTip"))
        ''
        ''ocr_cboPreProc0
        ''
        resources.ApplyResources(Me.ocr_cboPreProc0, "ocr_cboPreProc0")
        Me.ocr_cboPreProc0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ocr_cboPreProc0.FormattingEnabled = True
        Me.ocr_cboPreProc0.Items.AddRange(New Object() {resources.GetString("ocr_cboPreProc0.Items"), resources.GetString("ocr_cboPreProc0.Items1"), resources.GetString("ocr_cboPreProc0.Items2"), resources.GetString("ocr_cboPreProc0.Items3"), resources.GetString("ocr_cboPreProc0.Items4")})
        Me.ocr_cboPreProc0.Name = "ocr_cboPreProc0"
        Me.ToolTip1.SetToolTip(Me.ocr_cboPreProc0, resources.GetString("ocr_cboPreProc0.ToolTip"))
        ''
        ''ocr_rdoBin_Local
        ''
        resources.ApplyResources(Me.ocr_rdoBin_Local, "ocr_rdoBin_Local")
        Me.ocr_rdoBin_Local.Name = "ocr_rdoBin_Local"
        Me.ToolTip1.SetToolTip(Me.ocr_rdoBin_Local, resources.GetString("ocr_rdoBin_Local.ToolTip"))
        Me.ocr_rdoBin_Local.UseVisualStyleBackColor = True
        ''
        ''ocr_rdoBin_Fixed
        ''
        resources.ApplyResources(Me.ocr_rdoBin_Fixed, "ocr_rdoBin_Fixed")
        Me.ocr_rdoBin_Fixed.Checked = True
        Me.ocr_rdoBin_Fixed.Name = "ocr_rdoBin_Fixed"
        Me.ocr_rdoBin_Fixed.TabStop = True
        Me.ToolTip1.SetToolTip(Me.ocr_rdoBin_Fixed, resources.GetString("ocr_rdoBin_Fixed.ToolTip"))
        Me.ocr_rdoBin_Fixed.UseVisualStyleBackColor = True
        ''
        ''ocr_txtBinFlexWidth
        ''
        resources.ApplyResources(Me.ocr_txtBinFlexWidth, "ocr_txtBinFlexWidth")
        Me.ocr_txtBinFlexWidth.Name = "ocr_txtBinFlexWidth"
        Me.ToolTip1.SetToolTip(Me.ocr_txtBinFlexWidth, resources.GetString("ocr_txtBinFlexWidth.ToolTip"))
        ''
        ''ocr_txtBinFlexSense
        ''
        resources.ApplyResources(Me.ocr_txtBinFlexSense, "ocr_txtBinFlexSense")
        Me.ocr_txtBinFlexSense.Name = "ocr_txtBinFlexSense"
        Me.ToolTip1.SetToolTip(Me.ocr_txtBinFlexSense, resources.GetString("ocr_txtBinFlexSense.ToolTip"))
        ''
        ''ocr_txtThBinary
        ''
        resources.ApplyResources(Me.ocr_txtThBinary, "ocr_txtThBinary")
        Me.ocr_txtThBinary.Name = "ocr_txtThBinary"
        Me.ToolTip1.SetToolTip(Me.ocr_txtThBinary, resources.GetString("ocr_txtThBinary.ToolTip"))
        ''
        ''Label85
        ''
        resources.ApplyResources(Me.Label85, "Label85")
        Me.Label85.Name = "Label85"
        Me.ToolTip1.SetToolTip(Me.Label85, resources.GetString("Label85.ToolTip"))
        ''
        ''Label80
        ''
        resources.ApplyResources(Me.Label80, "Label80")
        Me.Label80.Name = "Label80"
        Me.ToolTip1.SetToolTip(Me.Label80, resources.GetString("Label80.ToolTip"))
        ''
        ''Label83
        ''
        resources.ApplyResources(Me.Label83, "Label83")
        Me.Label83.Name = "Label83"
        Me.ToolTip1.SetToolTip(Me.Label83, resources.GetString("Label83.ToolTip"))
        ''
        ''Label84
        ''
        resources.ApplyResources(Me.Label84, "Label84")
        Me.Label84.Name = "Label84"
        Me.ToolTip1.SetToolTip(Me.Label84, resources.GetString("Label84.ToolTip"))
        ''
        ''ocr_tabpageFilterSort
        ''
        resources.ApplyResources(Me.ocr_tabpageFilterSort, "ocr_tabpageFilterSort")
        Me.ocr_tabpageFilterSort.Controls.Add(Me.ocr_btnAutoArinashi)
        Me.ocr_tabpageFilterSort.Controls.Add(Me.ocr_btnAutoPeriod)
        Me.ocr_tabpageFilterSort.Controls.Add(Me.ocr_btnAutoReadChar)
        Me.ocr_tabpageFilterSort.Controls.Add(Me.ocr_pctUpArrow)
        Me.ocr_tabpageFilterSort.Controls.Add(Me.Label147)
        Me.ocr_tabpageFilterSort.Controls.Add(Me.ocr_lblCharRectSize_H)
        Me.ocr_tabpageFilterSort.Controls.Add(Me.ocr_lblCharRectSize_W)
        Me.ocr_tabpageFilterSort.Controls.Add(Me.ocr_chkHDoublesizeFont)
        Me.ocr_tabpageFilterSort.Controls.Add(Me.ocr_txtAriNashiMaxH)
        Me.ocr_tabpageFilterSort.Controls.Add(Me.ocr_txtAriNashiMaxW)
        Me.ocr_tabpageFilterSort.Controls.Add(Me.ocr_txtPeriodMaxH)
        Me.ocr_tabpageFilterSort.Controls.Add(Me.ocr_txtAriNashiMinW)
        Me.ocr_tabpageFilterSort.Controls.Add(Me.ocr_txtPeriodMaxW)
        Me.ocr_tabpageFilterSort.Controls.Add(Me.ocr_txtAriNashiMinH)
        Me.ocr_tabpageFilterSort.Controls.Add(Me.ocr_txtPeriodMinW)
        Me.ocr_tabpageFilterSort.Controls.Add(Me.ocr_txtPeriodMinH)
        Me.ocr_tabpageFilterSort.Controls.Add(Me.ocr_chkPeriodHyphen)
        Me.ocr_tabpageFilterSort.Controls.Add(Me.ocr_chkSearchChar)
        Me.ocr_tabpageFilterSort.Controls.Add(Me.ocr_txtMaxHeight)
        Me.ocr_tabpageFilterSort.Controls.Add(Me.ocr_txtMinHeight)
        Me.ocr_tabpageFilterSort.Controls.Add(Me.ocr_txtMaxWidth)
        Me.ocr_tabpageFilterSort.Controls.Add(Me.ocr_txtMinWidth)
        Me.ocr_tabpageFilterSort.Controls.Add(Me.Label95)
        Me.ocr_tabpageFilterSort.Controls.Add(Me.Label89)
        Me.ocr_tabpageFilterSort.Controls.Add(Me.Label96)
        Me.ocr_tabpageFilterSort.Controls.Add(Me.Label90)
        Me.ocr_tabpageFilterSort.Controls.Add(Me.Label91)
        Me.ocr_tabpageFilterSort.Controls.Add(Me.Label87)
        Me.ocr_tabpageFilterSort.Controls.Add(Me.Label88)
        Me.ocr_tabpageFilterSort.Controls.Add(Me.Label145)
        Me.ocr_tabpageFilterSort.Controls.Add(Me.Label144)
        Me.ocr_tabpageFilterSort.Controls.Add(Me.Label146)
        Me.ocr_tabpageFilterSort.Name = "ocr_tabpageFilterSort"
        Me.ToolTip1.SetToolTip(Me.ocr_tabpageFilterSort, resources.GetString("ocr_tabpageFilterSort.ToolTip"))
        Me.ocr_tabpageFilterSort.UseVisualStyleBackColor = True
        ''
        ''ocr_btnAutoArinashi
        ''
        resources.ApplyResources(Me.ocr_btnAutoArinashi, "ocr_btnAutoArinashi")
        Me.ocr_btnAutoArinashi.Name = "ocr_btnAutoArinashi"
        Me.ToolTip1.SetToolTip(Me.ocr_btnAutoArinashi, resources.GetString("ocr_btnAutoArinashi.ToolTip"))
        Me.ocr_btnAutoArinashi.UseVisualStyleBackColor = True
        ''
        ''ocr_btnAutoPeriod
        ''
        resources.ApplyResources(Me.ocr_btnAutoPeriod, "ocr_btnAutoPeriod")
        Me.ocr_btnAutoPeriod.Name = "ocr_btnAutoPeriod"
        Me.ToolTip1.SetToolTip(Me.ocr_btnAutoPeriod, resources.GetString("ocr_btnAutoPeriod.ToolTip"))
        Me.ocr_btnAutoPeriod.UseVisualStyleBackColor = True
        ''
        ''ocr_btnAutoReadChar
        ''
        resources.ApplyResources(Me.ocr_btnAutoReadChar, "ocr_btnAutoReadChar")
        Me.ocr_btnAutoReadChar.Name = "ocr_btnAutoReadChar"
        Me.ToolTip1.SetToolTip(Me.ocr_btnAutoReadChar, resources.GetString("ocr_btnAutoReadChar.ToolTip"))
        Me.ocr_btnAutoReadChar.UseVisualStyleBackColor = True
        ''
        ''ocr_pctUpArrow
        ''
        resources.ApplyResources(Me.ocr_pctUpArrow, "ocr_pctUpArrow")
        Me.ocr_pctUpArrow.Name = "ocr_pctUpArrow"
        Me.ocr_pctUpArrow.TabStop = False
        Me.ToolTip1.SetToolTip(Me.ocr_pctUpArrow, resources.GetString("ocr_pctUpArrow.ToolTip"))
        ''
        ''Label147
        ''
        resources.ApplyResources(Me.Label147, "Label147")
        Me.Label147.Name = "Label147"
        Me.ToolTip1.SetToolTip(Me.Label147, resources.GetString("Label147.ToolTip"))
        ''
        ''ocr_lblCharRectSize_H
        ''
        resources.ApplyResources(Me.ocr_lblCharRectSize_H, "ocr_lblCharRectSize_H")
        Me.ocr_lblCharRectSize_H.BackColor = System.Drawing.Color.Silver
        Me.ocr_lblCharRectSize_H.Name = "ocr_lblCharRectSize_H"
        Me.ToolTip1.SetToolTip(Me.ocr_lblCharRectSize_H, resources.GetString("ocr_lblCharRectSize_H.ToolTip"))
        ''
        ''ocr_lblCharRectSize_W
        ''
        resources.ApplyResources(Me.ocr_lblCharRectSize_W, "ocr_lblCharRectSize_W")
        Me.ocr_lblCharRectSize_W.BackColor = System.Drawing.Color.Silver
        Me.ocr_lblCharRectSize_W.Name = "ocr_lblCharRectSize_W"
        Me.ToolTip1.SetToolTip(Me.ocr_lblCharRectSize_W, resources.GetString("ocr_lblCharRectSize_W.ToolTip"))
        ''
        ''ocr_chkHDoublesizeFont
        ''
        resources.ApplyResources(Me.ocr_chkHDoublesizeFont, "ocr_chkHDoublesizeFont")
        Me.ocr_chkHDoublesizeFont.Name = "ocr_chkHDoublesizeFont"
        Me.ToolTip1.SetToolTip(Me.ocr_chkHDoublesizeFont, resources.GetString("ocr_chkHDoublesizeFont.ToolTip"))
        Me.ocr_chkHDoublesizeFont.UseVisualStyleBackColor = True
        ''
        ''ocr_txtAriNashiMaxH
        ''
        resources.ApplyResources(Me.ocr_txtAriNashiMaxH, "ocr_txtAriNashiMaxH")
        Me.ocr_txtAriNashiMaxH.Name = "ocr_txtAriNashiMaxH"
        Me.ToolTip1.SetToolTip(Me.ocr_txtAriNashiMaxH, resources.GetString("ocr_txtAriNashiMaxH.ToolTip"))
        ''
        ''ocr_txtAriNashiMaxW
        ''
        resources.ApplyResources(Me.ocr_txtAriNashiMaxW, "ocr_txtAriNashiMaxW")
        Me.ocr_txtAriNashiMaxW.Name = "ocr_txtAriNashiMaxW"
        Me.ToolTip1.SetToolTip(Me.ocr_txtAriNashiMaxW, resources.GetString("ocr_txtAriNashiMaxW.ToolTip"))
        ''
        ''ocr_txtPeriodMaxH
        ''
        resources.ApplyResources(Me.ocr_txtPeriodMaxH, "ocr_txtPeriodMaxH")
        Me.ocr_txtPeriodMaxH.Name = "ocr_txtPeriodMaxH"
        Me.ToolTip1.SetToolTip(Me.ocr_txtPeriodMaxH, resources.GetString("ocr_txtPeriodMaxH.ToolTip"))
        ''
        ''ocr_txtAriNashiMinW
        ''
        resources.ApplyResources(Me.ocr_txtAriNashiMinW, "ocr_txtAriNashiMinW")
        Me.ocr_txtAriNashiMinW.Name = "ocr_txtAriNashiMinW"
        Me.ToolTip1.SetToolTip(Me.ocr_txtAriNashiMinW, resources.GetString("ocr_txtAriNashiMinW.ToolTip"))
        ''
        ''ocr_txtPeriodMaxW
        ''
        resources.ApplyResources(Me.ocr_txtPeriodMaxW, "ocr_txtPeriodMaxW")
        Me.ocr_txtPeriodMaxW.Name = "ocr_txtPeriodMaxW"
        Me.ToolTip1.SetToolTip(Me.ocr_txtPeriodMaxW, resources.GetString("ocr_txtPeriodMaxW.ToolTip"))
        ''
        ''ocr_txtAriNashiMinH
        ''
        resources.ApplyResources(Me.ocr_txtAriNashiMinH, "ocr_txtAriNashiMinH")
        Me.ocr_txtAriNashiMinH.Name = "ocr_txtAriNashiMinH"
        Me.ToolTip1.SetToolTip(Me.ocr_txtAriNashiMinH, resources.GetString("ocr_txtAriNashiMinH.ToolTip"))
        ''
        ''ocr_txtPeriodMinW
        ''
        resources.ApplyResources(Me.ocr_txtPeriodMinW, "ocr_txtPeriodMinW")
        Me.ocr_txtPeriodMinW.Name = "ocr_txtPeriodMinW"
        Me.ToolTip1.SetToolTip(Me.ocr_txtPeriodMinW, resources.GetString("ocr_txtPeriodMinW.ToolTip"))
        ''
        ''ocr_txtPeriodMinH
        ''
        resources.ApplyResources(Me.ocr_txtPeriodMinH, "ocr_txtPeriodMinH")
        Me.ocr_txtPeriodMinH.Name = "ocr_txtPeriodMinH"
        Me.ToolTip1.SetToolTip(Me.ocr_txtPeriodMinH, resources.GetString("ocr_txtPeriodMinH.ToolTip"))
        ''
        ''ocr_chkPeriodHyphen
        ''
        resources.ApplyResources(Me.ocr_chkPeriodHyphen, "ocr_chkPeriodHyphen")
        Me.ocr_chkPeriodHyphen.Name = "ocr_chkPeriodHyphen"
        Me.ToolTip1.SetToolTip(Me.ocr_chkPeriodHyphen, resources.GetString("ocr_chkPeriodHyphen.ToolTip"))
        Me.ocr_chkPeriodHyphen.UseVisualStyleBackColor = True
        ''
        ''ocr_chkSearchChar
        ''
        resources.ApplyResources(Me.ocr_chkSearchChar, "ocr_chkSearchChar")
        Me.ocr_chkSearchChar.Name = "ocr_chkSearchChar"
        Me.ToolTip1.SetToolTip(Me.ocr_chkSearchChar, resources.GetString("ocr_chkSearchChar.ToolTip"))
        Me.ocr_chkSearchChar.UseVisualStyleBackColor = True
        ''
        ''ocr_txtMaxHeight
        ''
        resources.ApplyResources(Me.ocr_txtMaxHeight, "ocr_txtMaxHeight")
        Me.ocr_txtMaxHeight.Name = "ocr_txtMaxHeight"
        Me.ToolTip1.SetToolTip(Me.ocr_txtMaxHeight, resources.GetString("ocr_txtMaxHeight.ToolTip"))
        ''
        ''ocr_txtMinHeight
        ''
        resources.ApplyResources(Me.ocr_txtMinHeight, "ocr_txtMinHeight")
        Me.ocr_txtMinHeight.Name = "ocr_txtMinHeight"
        Me.ToolTip1.SetToolTip(Me.ocr_txtMinHeight, resources.GetString("ocr_txtMinHeight.ToolTip"))
        ''
        ''ocr_txtMaxWidth
        ''
        resources.ApplyResources(Me.ocr_txtMaxWidth, "ocr_txtMaxWidth")
        Me.ocr_txtMaxWidth.Name = "ocr_txtMaxWidth"
        Me.ToolTip1.SetToolTip(Me.ocr_txtMaxWidth, resources.GetString("ocr_txtMaxWidth.ToolTip"))
        ''
        ''ocr_txtMinWidth
        ''
        resources.ApplyResources(Me.ocr_txtMinWidth, "ocr_txtMinWidth")
        Me.ocr_txtMinWidth.Name = "ocr_txtMinWidth"
        Me.ToolTip1.SetToolTip(Me.ocr_txtMinWidth, resources.GetString("ocr_txtMinWidth.ToolTip"))
        ''
        ''Label95
        ''
        resources.ApplyResources(Me.Label95, "Label95")
        Me.Label95.Name = "Label95"
        Me.ToolTip1.SetToolTip(Me.Label95, resources.GetString("Label95.ToolTip"))
        ''
        ''Label89
        ''
        resources.ApplyResources(Me.Label89, "Label89")
        Me.Label89.BackColor = System.Drawing.Color.Silver
        Me.Label89.Name = "Label89"
        Me.ToolTip1.SetToolTip(Me.Label89, resources.GetString("Label89.ToolTip"))
        ''
        ''Label96
        ''
        resources.ApplyResources(Me.Label96, "Label96")
        Me.Label96.Name = "Label96"
        Me.ToolTip1.SetToolTip(Me.Label96, resources.GetString("Label96.ToolTip"))
        ''
        ''Label90
        ''
        resources.ApplyResources(Me.Label90, "Label90")
        Me.Label90.Name = "Label90"
        Me.ToolTip1.SetToolTip(Me.Label90, resources.GetString("Label90.ToolTip"))
        ''
        ''Label91
        ''
        resources.ApplyResources(Me.Label91, "Label91")
        Me.Label91.BackColor = System.Drawing.Color.Silver
        Me.Label91.Name = "Label91"
        Me.ToolTip1.SetToolTip(Me.Label91, resources.GetString("Label91.ToolTip"))
        ''
        ''Label87
        ''
        resources.ApplyResources(Me.Label87, "Label87")
        Me.Label87.BackColor = System.Drawing.Color.Silver
        Me.Label87.Name = "Label87"
        Me.ToolTip1.SetToolTip(Me.Label87, resources.GetString("Label87.ToolTip"))
        ''
        ''Label88
        ''
        resources.ApplyResources(Me.Label88, "Label88")
        Me.Label88.BackColor = System.Drawing.Color.Silver
        Me.Label88.Name = "Label88"
        Me.ToolTip1.SetToolTip(Me.Label88, resources.GetString("Label88.ToolTip"))
        ''
        ''Label145
        ''
        resources.ApplyResources(Me.Label145, "Label145")
        Me.Label145.BackColor = System.Drawing.Color.Silver
        Me.Label145.Name = "Label145"
        Me.ToolTip1.SetToolTip(Me.Label145, resources.GetString("Label145.ToolTip"))
        ''
        ''Label144
        ''
        resources.ApplyResources(Me.Label144, "Label144")
        Me.Label144.BackColor = System.Drawing.Color.Silver
        Me.Label144.Name = "Label144"
        Me.ToolTip1.SetToolTip(Me.Label144, resources.GetString("Label144.ToolTip"))
        ''
        ''Label146
        ''
        resources.ApplyResources(Me.Label146, "Label146")
        Me.Label146.Name = "Label146"
        Me.ToolTip1.SetToolTip(Me.Label146, resources.GetString("Label146.ToolTip"))
        ''
        ''ocr_tabpageDictionary
        ''
        resources.ApplyResources(Me.ocr_tabpageDictionary, "ocr_tabpageDictionary")
        Me.ocr_tabpageDictionary.Controls.Add(Me.ocr_chkResetWeight)
        Me.ocr_tabpageDictionary.Controls.Add(Me.ocr_btnForceLearning)
        Me.ocr_tabpageDictionary.Controls.Add(Me.ocr_nudGoukakuTen)
        Me.ocr_tabpageDictionary.Controls.Add(Me.pctRegisteredChar)
        Me.ocr_tabpageDictionary.Controls.Add(Me.lblRecogPts0)
        Me.ocr_tabpageDictionary.Controls.Add(Me.lblRecogPts1)
        Me.ocr_tabpageDictionary.Controls.Add(Me.lblLearningInfo)
        Me.ocr_tabpageDictionary.Controls.Add(Me.ocr_btnRegisterdCharDel)
        Me.ocr_tabpageDictionary.Controls.Add(Me.Label94)
        Me.ocr_tabpageDictionary.Controls.Add(Me.Label76)
        Me.ocr_tabpageDictionary.Controls.Add(Me.ocr_lblCharRectSize)
        Me.ocr_tabpageDictionary.Controls.Add(Me.lblBnd)
        Me.ocr_tabpageDictionary.Controls.Add(Me.txtCategory)
        Me.ocr_tabpageDictionary.Controls.Add(Me.txtRecognitionName2)
        Me.ocr_tabpageDictionary.Controls.Add(Me.txtRecognitionName1)
        Me.ocr_tabpageDictionary.Controls.Add(Me.Label79)
        Me.ocr_tabpageDictionary.Controls.Add(Me.ocr_btnEntry)
        Me.ocr_tabpageDictionary.Controls.Add(Me.lblLearningProgressRepo)
        Me.ocr_tabpageDictionary.Controls.Add(Me.lblNGImgCnt)
        Me.ocr_tabpageDictionary.Controls.Add(Me.txtRecognitionName0)
        Me.ocr_tabpageDictionary.Controls.Add(Me.Label81)
        Me.ocr_tabpageDictionary.Controls.Add(Me.Label82)
        Me.ocr_tabpageDictionary.Controls.Add(Me.lblRecogPts2)
        Me.ocr_tabpageDictionary.Controls.Add(Me.picBoundary)
        Me.ocr_tabpageDictionary.Controls.Add(Me.pctErr)
        Me.ocr_tabpageDictionary.Controls.Add(Me.Label92)
        Me.ocr_tabpageDictionary.Controls.Add(Me.ocr_btnNewFont)
        Me.ocr_tabpageDictionary.Controls.Add(Me.ocr_cboFonts)
        Me.ocr_tabpageDictionary.Controls.Add(Me.lvFontImages)
        Me.ocr_tabpageDictionary.Controls.Add(Me.Label70)
        Me.ocr_tabpageDictionary.Controls.Add(Me.Label113)
        Me.ocr_tabpageDictionary.Controls.Add(Me.picRestoration)
        Me.ocr_tabpageDictionary.Controls.Add(Me.picBinary)
        Me.ocr_tabpageDictionary.Name = "ocr_tabpageDictionary"
        Me.ToolTip1.SetToolTip(Me.ocr_tabpageDictionary, resources.GetString("ocr_tabpageDictionary.ToolTip"))
        Me.ocr_tabpageDictionary.UseVisualStyleBackColor = True
        ''
        ''ocr_chkResetWeight
        ''
        resources.ApplyResources(Me.ocr_chkResetWeight, "ocr_chkResetWeight")
        Me.ocr_chkResetWeight.Checked = True
        Me.ocr_chkResetWeight.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ocr_chkResetWeight.Name = "ocr_chkResetWeight"
        Me.ToolTip1.SetToolTip(Me.ocr_chkResetWeight, resources.GetString("ocr_chkResetWeight.ToolTip"))
        Me.ocr_chkResetWeight.UseVisualStyleBackColor = True
        ''
        ''ocr_btnForceLearning
        ''
        resources.ApplyResources(Me.ocr_btnForceLearning, "ocr_btnForceLearning")
        Me.ocr_btnForceLearning.Name = "ocr_btnForceLearning"
        Me.ToolTip1.SetToolTip(Me.ocr_btnForceLearning, resources.GetString("ocr_btnForceLearning.ToolTip"))
        ''
        ''ocr_nudGoukakuTen
        ''
        resources.ApplyResources(Me.ocr_nudGoukakuTen, "ocr_nudGoukakuTen")
        Me.ocr_nudGoukakuTen.Name = "ocr_nudGoukakuTen"
        Me.ToolTip1.SetToolTip(Me.ocr_nudGoukakuTen, resources.GetString("ocr_nudGoukakuTen.ToolTip"))
        Me.ocr_nudGoukakuTen.Value = New Decimal(New Integer() {20, 0, 0, 0})
        ''
        ''pctRegisteredChar
        ''
        resources.ApplyResources(Me.pctRegisteredChar, "pctRegisteredChar")
        Me.pctRegisteredChar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pctRegisteredChar.Name = "pctRegisteredChar"
        Me.pctRegisteredChar.TabStop = False
        Me.ToolTip1.SetToolTip(Me.pctRegisteredChar, resources.GetString("pctRegisteredChar.ToolTip"))
        ''
        ''lblRecogPts0
        ''
        resources.ApplyResources(Me.lblRecogPts0, "lblRecogPts0")
        Me.lblRecogPts0.Name = "lblRecogPts0"
        Me.ToolTip1.SetToolTip(Me.lblRecogPts0, resources.GetString("lblRecogPts0.ToolTip"))
        ''
        ''lblRecogPts1
        ''
        resources.ApplyResources(Me.lblRecogPts1, "lblRecogPts1")
        Me.lblRecogPts1.Name = "lblRecogPts1"
        Me.ToolTip1.SetToolTip(Me.lblRecogPts1, resources.GetString("lblRecogPts1.ToolTip"))
        ''
        ''lblLearningInfo
        ''
        resources.ApplyResources(Me.lblLearningInfo, "lblLearningInfo")
        Me.lblLearningInfo.Name = "lblLearningInfo"
        Me.ToolTip1.SetToolTip(Me.lblLearningInfo, resources.GetString("lblLearningInfo.ToolTip"))
        ''
        ''ocr_btnRegisterdCharDel
        ''
        resources.ApplyResources(Me.ocr_btnRegisterdCharDel, "ocr_btnRegisterdCharDel")
        Me.ocr_btnRegisterdCharDel.Name = "ocr_btnRegisterdCharDel"
        Me.ToolTip1.SetToolTip(Me.ocr_btnRegisterdCharDel, resources.GetString("ocr_btnRegisterdCharDel.ToolTip"))
        Me.ocr_btnRegisterdCharDel.UseVisualStyleBackColor = True
        ''
        ''Label94
        ''
        resources.ApplyResources(Me.Label94, "Label94")
        Me.Label94.Name = "Label94"
        Me.ToolTip1.SetToolTip(Me.Label94, resources.GetString("Label94.ToolTip"))
        ''
        ''Label76
        ''
        resources.ApplyResources(Me.Label76, "Label76")
        Me.Label76.Name = "Label76"
        Me.ToolTip1.SetToolTip(Me.Label76, resources.GetString("Label76.ToolTip"))
        ''
        ''ocr_lblCharRectSize
        ''
        resources.ApplyResources(Me.ocr_lblCharRectSize, "ocr_lblCharRectSize")
        Me.ocr_lblCharRectSize.Name = "ocr_lblCharRectSize"
        Me.ToolTip1.SetToolTip(Me.ocr_lblCharRectSize, resources.GetString("ocr_lblCharRectSize.ToolTip"))
        ''
        ''lblBnd
        ''
        resources.ApplyResources(Me.lblBnd, "lblBnd")
        Me.lblBnd.Name = "lblBnd"
        Me.ToolTip1.SetToolTip(Me.lblBnd, resources.GetString("lblBnd.ToolTip"))
        ''
        ''txtCategory
        ''
        resources.ApplyResources(Me.txtCategory, "txtCategory")
        Me.txtCategory.ForeColor = System.Drawing.Color.Blue
        Me.txtCategory.Name = "txtCategory"
        Me.ToolTip1.SetToolTip(Me.txtCategory, resources.GetString("txtCategory.ToolTip"))
        ''
        ''txtRecognitionName2
        ''
        resources.ApplyResources(Me.txtRecognitionName2, "txtRecognitionName2")
        Me.txtRecognitionName2.Name = "txtRecognitionName2"
        Me.ToolTip1.SetToolTip(Me.txtRecognitionName2, resources.GetString("txtRecognitionName2.ToolTip"))
        ''
        ''txtRecognitionName1
        ''
        resources.ApplyResources(Me.txtRecognitionName1, "txtRecognitionName1")
        Me.txtRecognitionName1.Name = "txtRecognitionName1"
        Me.ToolTip1.SetToolTip(Me.txtRecognitionName1, resources.GetString("txtRecognitionName1.ToolTip"))
        ''
        ''Label79
        ''
        resources.ApplyResources(Me.Label79, "Label79")
        Me.Label79.Name = "Label79"
        Me.ToolTip1.SetToolTip(Me.Label79, resources.GetString("Label79.ToolTip"))
        ''
        ''ocr_btnEntry
        ''
        resources.ApplyResources(Me.ocr_btnEntry, "ocr_btnEntry")
        Me.ocr_btnEntry.Name = "ocr_btnEntry"
        Me.ToolTip1.SetToolTip(Me.ocr_btnEntry, resources.GetString("ocr_btnEntry.ToolTip"))
        ''
        ''lblLearningProgressRepo
        ''
        resources.ApplyResources(Me.lblLearningProgressRepo, "lblLearningProgressRepo")
        Me.lblLearningProgressRepo.Name = "lblLearningProgressRepo"
        Me.ToolTip1.SetToolTip(Me.lblLearningProgressRepo, resources.GetString("lblLearningProgressRepo.ToolTip"))
        ''
        ''lblNGImgCnt
        ''
        resources.ApplyResources(Me.lblNGImgCnt, "lblNGImgCnt")
        Me.lblNGImgCnt.Name = "lblNGImgCnt"
        Me.ToolTip1.SetToolTip(Me.lblNGImgCnt, resources.GetString("lblNGImgCnt.ToolTip"))
        ''
        ''txtRecognitionName0
        ''
        resources.ApplyResources(Me.txtRecognitionName0, "txtRecognitionName0")
        Me.txtRecognitionName0.Name = "txtRecognitionName0"
        Me.ToolTip1.SetToolTip(Me.txtRecognitionName0, resources.GetString("txtRecognitionName0.ToolTip"))
        ''
        ''Label81
        ''
        resources.ApplyResources(Me.Label81, "Label81")
        Me.Label81.Name = "Label81"
        Me.ToolTip1.SetToolTip(Me.Label81, resources.GetString("Label81.ToolTip"))
        ''
        ''Label82
        ''
        resources.ApplyResources(Me.Label82, "Label82")
        Me.Label82.Name = "Label82"
        Me.ToolTip1.SetToolTip(Me.Label82, resources.GetString("Label82.ToolTip"))
        ''
        ''lblRecogPts2
        ''
        resources.ApplyResources(Me.lblRecogPts2, "lblRecogPts2")
        Me.lblRecogPts2.Name = "lblRecogPts2"
        Me.ToolTip1.SetToolTip(Me.lblRecogPts2, resources.GetString("lblRecogPts2.ToolTip"))
        ''
        ''picBoundary
        ''
        resources.ApplyResources(Me.picBoundary, "picBoundary")
        Me.picBoundary.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picBoundary.Name = "picBoundary"
        Me.picBoundary.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picBoundary, resources.GetString("picBoundary.ToolTip"))
        ''
        ''pctErr
        ''
        resources.ApplyResources(Me.pctErr, "pctErr")
        Me.pctErr.BackColor = System.Drawing.Color.White
        Me.pctErr.Name = "pctErr"
        Me.pctErr.TabStop = False
        Me.ToolTip1.SetToolTip(Me.pctErr, resources.GetString("pctErr.ToolTip"))
        ''
        ''Label92
        ''
        resources.ApplyResources(Me.Label92, "Label92")
        Me.Label92.Name = "Label92"
        Me.ToolTip1.SetToolTip(Me.Label92, resources.GetString("Label92.ToolTip"))
        ''
        ''ocr_btnNewFont
        ''
        resources.ApplyResources(Me.ocr_btnNewFont, "ocr_btnNewFont")
        Me.ocr_btnNewFont.Name = "ocr_btnNewFont"
        Me.ToolTip1.SetToolTip(Me.ocr_btnNewFont, resources.GetString("ocr_btnNewFont.ToolTip"))
        ''
        ''ocr_cboFonts
        ''
        resources.ApplyResources(Me.ocr_cboFonts, "ocr_cboFonts")
        Me.ocr_cboFonts.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ocr_cboFonts.FormattingEnabled = True
        Me.ocr_cboFonts.Name = "ocr_cboFonts"
        Me.ToolTip1.SetToolTip(Me.ocr_cboFonts, resources.GetString("ocr_cboFonts.ToolTip"))
        ''
        ''lvFontImages
        ''
        resources.ApplyResources(Me.lvFontImages, "lvFontImages")
        Me.lvFontImages.ForeColor = System.Drawing.Color.Blue
        Me.lvFontImages.Name = "lvFontImages"
        Me.ToolTip1.SetToolTip(Me.lvFontImages, resources.GetString("lvFontImages.ToolTip"))
        Me.lvFontImages.UseCompatibleStateImageBehavior = False
        ''
        ''Label70
        ''
        resources.ApplyResources(Me.Label70, "Label70")
        Me.Label70.Name = "Label70"

    End Sub
End Class
