Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart6()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMain))
        '
        'Label70
        '
        ToolTip1.SetToolTip(Me.Label70, resources.GetString("Label70.ToolTip"))
        '
        'Label113
        '
        resources.ApplyResources(Me.Label113, "Label113")
        Me.Label113.Name = "Label113"
        ToolTip1.SetToolTip(Me.Label113, resources.GetString("Label113.ToolTip"))
        '
        'picRestoration
        '
        resources.ApplyResources(Me.picRestoration, "picRestoration")
        Me.picRestoration.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picRestoration.Name = "picRestoration"
        Me.picRestoration.TabStop = False
        ToolTip1.SetToolTip(Me.picRestoration, resources.GetString("picRestoration.ToolTip"))
        '
        'picBinary
        '
        resources.ApplyResources(Me.picBinary, "picBinary")
        Me.picBinary.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picBinary.Name = "picBinary"
        Me.picBinary.TabStop = False
        ToolTip1.SetToolTip(Me.picBinary, resources.GetString("picBinary.ToolTip"))
        '
        'Label77
        '
        resources.ApplyResources(Me.Label77, "Label77")
        Me.Label77.Name = "Label77"
        ToolTip1.SetToolTip(Me.Label77, resources.GetString("Label77.ToolTip"))
        '
        'ocr_Btn_MasterRefresh
        '
        resources.ApplyResources(Me.ocr_Btn_MasterRefresh, "ocr_Btn_MasterRefresh")
        Me.ocr_Btn_MasterRefresh.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ocr_Btn_MasterRefresh.Name = "ocr_Btn_MasterRefresh"
        ToolTip1.SetToolTip(Me.ocr_Btn_MasterRefresh, resources.GetString("ocr_Btn_MasterRefresh.ToolTip"))
        Me.ocr_Btn_MasterRefresh.UseVisualStyleBackColor = False
        '
        'ocr_chkFmtString
        '
        resources.ApplyResources(Me.ocr_chkFmtString, "ocr_chkFmtString")
        Me.ocr_chkFmtString.Name = "ocr_chkFmtString"
        ToolTip1.SetToolTip(Me.ocr_chkFmtString, resources.GetString("ocr_chkFmtString.ToolTip"))
        Me.ocr_chkFmtString.UseVisualStyleBackColor = True
        '
        'ocr_btnDictionary
        '
        resources.ApplyResources(Me.ocr_btnDictionary, "ocr_btnDictionary")
        Me.ocr_btnDictionary.Name = "ocr_btnDictionary"
        ToolTip1.SetToolTip(Me.ocr_btnDictionary, resources.GetString("ocr_btnDictionary.ToolTip"))
        Me.ocr_btnDictionary.UseVisualStyleBackColor = True
        '
        'tabpageGauges
        '
        resources.ApplyResources(Me.tabpageGauges, "tabpageGauges")
        Me.tabpageGauges.Controls.Add(Me.gau_btnKobetsu)
        Me.tabpageGauges.Controls.Add(Me.Label134)
        Me.tabpageGauges.Controls.Add(Me.gau_Btn_MasterRefresh)
        Me.tabpageGauges.Controls.Add(Me.gau_tabGauges)
        Me.tabpageGauges.Name = "tabpageGauges"
        ToolTip1.SetToolTip(Me.tabpageGauges, resources.GetString("tabpageGauges.ToolTip"))
        Me.tabpageGauges.UseVisualStyleBackColor = True
        '
        'gau_btnKobetsu
        '
        resources.ApplyResources(Me.gau_btnKobetsu, "gau_btnKobetsu")
        Me.gau_btnKobetsu.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.gau_btnKobetsu.Name = "gau_btnKobetsu"
        ToolTip1.SetToolTip(Me.gau_btnKobetsu, resources.GetString("gau_btnKobetsu.ToolTip"))
        Me.gau_btnKobetsu.UseVisualStyleBackColor = False
        '
        'Label134
        '
        resources.ApplyResources(Me.Label134, "Label134")
        Me.Label134.Name = "Label134"
        ToolTip1.SetToolTip(Me.Label134, resources.GetString("Label134.ToolTip"))
        '
        'gau_Btn_MasterRefresh
        '
        resources.ApplyResources(Me.gau_Btn_MasterRefresh, "gau_Btn_MasterRefresh")
        Me.gau_Btn_MasterRefresh.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.gau_Btn_MasterRefresh.Name = "gau_Btn_MasterRefresh"
        ToolTip1.SetToolTip(Me.gau_Btn_MasterRefresh, resources.GetString("gau_Btn_MasterRefresh.ToolTip"))
        Me.gau_Btn_MasterRefresh.UseVisualStyleBackColor = False
        '
        'gau_tabGauges
        '
        resources.ApplyResources(Me.gau_tabGauges, "gau_tabGauges")
        Me.gau_tabGauges.Controls.Add(Me.tabpAnalogMeter)
        Me.gau_tabGauges.Controls.Add(Me.tabpLamps)
        Me.gau_tabGauges.Name = "gau_tabGauges"
        Me.gau_tabGauges.SelectedIndex = 0
        ToolTip1.SetToolTip(Me.gau_tabGauges, resources.GetString("gau_tabGauges.ToolTip"))
        '
        'tabpAnalogMeter
        '
        resources.ApplyResources(Me.tabpAnalogMeter, "tabpAnalogMeter")
        Me.tabpAnalogMeter.Controls.Add(Me.gau_chkMiddlePoint2)
        Me.tabpAnalogMeter.Controls.Add(Me.gau_nudScaleMiddle2)
        Me.tabpAnalogMeter.Controls.Add(Me.gau_txtReadValue)
        Me.tabpAnalogMeter.Controls.Add(Me.Label136)
        Me.tabpAnalogMeter.Controls.Add(Me.Label133)
        Me.tabpAnalogMeter.Controls.Add(Me.gau_btnSetpos_ScaleMiddle2)
        Me.tabpAnalogMeter.Controls.Add(Me.Label132)
        Me.tabpAnalogMeter.Controls.Add(Me.gau_chkMiddlePoint1)
        Me.tabpAnalogMeter.Controls.Add(Me.gau_chkJudge)
        Me.tabpAnalogMeter.Controls.Add(Me.gau_nudJudgMax)
        Me.tabpAnalogMeter.Controls.Add(Me.gau_nudScaleMiddle1)
        Me.tabpAnalogMeter.Controls.Add(Me.gau_nudJudgMin)
        Me.tabpAnalogMeter.Controls.Add(Me.gau_nudScaleMax)
        Me.tabpAnalogMeter.Controls.Add(Me.gau_nudScaleMin)
        Me.tabpAnalogMeter.Controls.Add(Me.gau_btnSetpos_PtrTip)
        Me.tabpAnalogMeter.Controls.Add(Me.Label126)
        Me.tabpAnalogMeter.Controls.Add(Me.gau_chkBrightnessCorrection)
        Me.tabpAnalogMeter.Controls.Add(Me.Label131)
        Me.tabpAnalogMeter.Controls.Add(Me.Label135)
        Me.tabpAnalogMeter.Controls.Add(Me.gau_nudColorTolerance_Pointer)
        Me.tabpAnalogMeter.Controls.Add(Me.Label129)
        Me.tabpAnalogMeter.Controls.Add(Me.gau_btnSetpos_ScaleMiddle1)
        Me.tabpAnalogMeter.Controls.Add(Me.gau_btnSetpos_ScaleMax)
        Me.tabpAnalogMeter.Controls.Add(Me.Label130)
        Me.tabpAnalogMeter.Controls.Add(Me.Label128)
        Me.tabpAnalogMeter.Controls.Add(Me.gau_btnSetpos_ScaleMin)
        Me.tabpAnalogMeter.Controls.Add(Me.gau_btnSetpos_PtrRotCenter)
        Me.tabpAnalogMeter.Controls.Add(Me.gau_pctPointerColor)
        Me.tabpAnalogMeter.Controls.Add(Me.gau_btnSetColor_Pointer)
        Me.tabpAnalogMeter.Controls.Add(Me.Label127)
        Me.tabpAnalogMeter.Controls.Add(Me.Label118)
        Me.tabpAnalogMeter.Controls.Add(Me.Label10)
        Me.tabpAnalogMeter.Name = "tabpAnalogMeter"
        ToolTip1.SetToolTip(Me.tabpAnalogMeter, resources.GetString("tabpAnalogMeter.ToolTip"))
        Me.tabpAnalogMeter.UseVisualStyleBackColor = True
        '
        'gau_chkMiddlePoint2
        '
        resources.ApplyResources(Me.gau_chkMiddlePoint2, "gau_chkMiddlePoint2")
        Me.gau_chkMiddlePoint2.Name = "gau_chkMiddlePoint2"
        ToolTip1.SetToolTip(Me.gau_chkMiddlePoint2, resources.GetString("gau_chkMiddlePoint2.ToolTip"))
        Me.gau_chkMiddlePoint2.UseVisualStyleBackColor = True
        '
        'gau_nudScaleMiddle2
        '
        resources.ApplyResources(Me.gau_nudScaleMiddle2, "gau_nudScaleMiddle2")
        Me.gau_nudScaleMiddle2.DecimalPlaces = 2
        Me.gau_nudScaleMiddle2.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.gau_nudScaleMiddle2.Minimum = New Decimal(New Integer() {99998, 0, 0, -2147483648})
        Me.gau_nudScaleMiddle2.Name = "gau_nudScaleMiddle2"
        ToolTip1.SetToolTip(Me.gau_nudScaleMiddle2, resources.GetString("gau_nudScaleMiddle2.ToolTip"))
        Me.gau_nudScaleMiddle2.Value = New Decimal(New Integer() {60, 0, 0, 0})
        '
        'gau_txtReadValue
        '
        resources.ApplyResources(Me.gau_txtReadValue, "gau_txtReadValue")
        Me.gau_txtReadValue.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.gau_txtReadValue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gau_txtReadValue.Name = "gau_txtReadValue"
        Me.gau_txtReadValue.ReadOnly = True
        Me.gau_txtReadValue.TabStop = False
        ToolTip1.SetToolTip(Me.gau_txtReadValue, resources.GetString("gau_txtReadValue.ToolTip"))
        '
        'Label136
        '
        resources.ApplyResources(Me.Label136, "Label136")
        Me.Label136.Name = "Label136"
        ToolTip1.SetToolTip(Me.Label136, resources.GetString("Label136.ToolTip"))
        '
        'Label133
        '
        resources.ApplyResources(Me.Label133, "Label133")
        Me.Label133.Name = "Label133"
        ToolTip1.SetToolTip(Me.Label133, resources.GetString("Label133.ToolTip"))
        '
        'gau_btnSetpos_ScaleMiddle2
        '
        resources.ApplyResources(Me.gau_btnSetpos_ScaleMiddle2, "gau_btnSetpos_ScaleMiddle2")
        Me.gau_btnSetpos_ScaleMiddle2.Name = "gau_btnSetpos_ScaleMiddle2"
        ToolTip1.SetToolTip(Me.gau_btnSetpos_ScaleMiddle2, resources.GetString("gau_btnSetpos_ScaleMiddle2.ToolTip"))
        Me.gau_btnSetpos_ScaleMiddle2.UseVisualStyleBackColor = True
        '
        'Label132
        '
        resources.ApplyResources(Me.Label132, "Label132")
        Me.Label132.Name = "Label132"
        ToolTip1.SetToolTip(Me.Label132, resources.GetString("Label132.ToolTip"))
        '
        'gau_chkMiddlePoint1
        '
        resources.ApplyResources(Me.gau_chkMiddlePoint1, "gau_chkMiddlePoint1")
        Me.gau_chkMiddlePoint1.Name = "gau_chkMiddlePoint1"
        ToolTip1.SetToolTip(Me.gau_chkMiddlePoint1, resources.GetString("gau_chkMiddlePoint1.ToolTip"))
        Me.gau_chkMiddlePoint1.UseVisualStyleBackColor = True
        '
        'gau_chkJudge
        '
        resources.ApplyResources(Me.gau_chkJudge, "gau_chkJudge")
        Me.gau_chkJudge.Name = "gau_chkJudge"
        ToolTip1.SetToolTip(Me.gau_chkJudge, resources.GetString("gau_chkJudge.ToolTip"))
        Me.gau_chkJudge.UseVisualStyleBackColor = True
        '
        'gau_nudJudgMax
        '
        resources.ApplyResources(Me.gau_nudJudgMax, "gau_nudJudgMax")
        Me.gau_nudJudgMax.DecimalPlaces = 2
        Me.gau_nudJudgMax.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.gau_nudJudgMax.Minimum = New Decimal(New Integer() {99998, 0, 0, -2147483648})
        Me.gau_nudJudgMax.Name = "gau_nudJudgMax"
        ToolTip1.SetToolTip(Me.gau_nudJudgMax, resources.GetString("gau_nudJudgMax.ToolTip"))
        Me.gau_nudJudgMax.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'gau_nudScaleMiddle1
        '
        resources.ApplyResources(Me.gau_nudScaleMiddle1, "gau_nudScaleMiddle1")
        Me.gau_nudScaleMiddle1.DecimalPlaces = 2
        Me.gau_nudScaleMiddle1.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.gau_nudScaleMiddle1.Minimum = New Decimal(New Integer() {99998, 0, 0, -2147483648})
        Me.gau_nudScaleMiddle1.Name = "gau_nudScaleMiddle1"
        ToolTip1.SetToolTip(Me.gau_nudScaleMiddle1, resources.GetString("gau_nudScaleMiddle1.ToolTip"))
        Me.gau_nudScaleMiddle1.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'gau_nudJudgMin
        '
        resources.ApplyResources(Me.gau_nudJudgMin, "gau_nudJudgMin")
        Me.gau_nudJudgMin.DecimalPlaces = 2
        Me.gau_nudJudgMin.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.gau_nudJudgMin.Minimum = New Decimal(New Integer() {99998, 0, 0, -2147483648})
        Me.gau_nudJudgMin.Name = "gau_nudJudgMin"
        ToolTip1.SetToolTip(Me.gau_nudJudgMin, resources.GetString("gau_nudJudgMin.ToolTip"))
        '
        'gau_nudScaleMax
        '
        resources.ApplyResources(Me.gau_nudScaleMax, "gau_nudScaleMax")
        Me.gau_nudScaleMax.DecimalPlaces = 2
        Me.gau_nudScaleMax.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.gau_nudScaleMax.Minimum = New Decimal(New Integer() {99998, 0, 0, -2147483648})
        Me.gau_nudScaleMax.Name = "gau_nudScaleMax"
        ToolTip1.SetToolTip(Me.gau_nudScaleMax, resources.GetString("gau_nudScaleMax.ToolTip"))
        Me.gau_nudScaleMax.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'gau_nudScaleMin
        '
        resources.ApplyResources(Me.gau_nudScaleMin, "gau_nudScaleMin")
        Me.gau_nudScaleMin.DecimalPlaces = 2
        Me.gau_nudScaleMin.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.gau_nudScaleMin.Minimum = New Decimal(New Integer() {99998, 0, 0, -2147483648})
        Me.gau_nudScaleMin.Name = "gau_nudScaleMin"
        ToolTip1.SetToolTip(Me.gau_nudScaleMin, resources.GetString("gau_nudScaleMin.ToolTip"))
        '
        'gau_btnSetpos_PtrTip
        '
        resources.ApplyResources(Me.gau_btnSetpos_PtrTip, "gau_btnSetpos_PtrTip")
        Me.gau_btnSetpos_PtrTip.Name = "gau_btnSetpos_PtrTip"
        ToolTip1.SetToolTip(Me.gau_btnSetpos_PtrTip, resources.GetString("gau_btnSetpos_PtrTip.ToolTip"))
        Me.gau_btnSetpos_PtrTip.UseVisualStyleBackColor = True
        '
        'Label126
        '
        resources.ApplyResources(Me.Label126, "Label126")
        Me.Label126.Name = "Label126"
        ToolTip1.SetToolTip(Me.Label126, resources.GetString("Label126.ToolTip"))
        '
        'gau_chkBrightnessCorrection
        '
        resources.ApplyResources(Me.gau_chkBrightnessCorrection, "gau_chkBrightnessCorrection")
        Me.gau_chkBrightnessCorrection.Name = "gau_chkBrightnessCorrection"
        ToolTip1.SetToolTip(Me.gau_chkBrightnessCorrection, resources.GetString("gau_chkBrightnessCorrection.ToolTip"))
        Me.gau_chkBrightnessCorrection.UseVisualStyleBackColor = True
        '
        'Label131
        '
        resources.ApplyResources(Me.Label131, "Label131")
        Me.Label131.Name = "Label131"
        ToolTip1.SetToolTip(Me.Label131, resources.GetString("Label131.ToolTip"))
        '
        'Label135
        '
        resources.ApplyResources(Me.Label135, "Label135")
        Me.Label135.Name = "Label135"
        ToolTip1.SetToolTip(Me.Label135, resources.GetString("Label135.ToolTip"))
        '
        'gau_nudColorTolerance_Pointer
        '
        resources.ApplyResources(Me.gau_nudColorTolerance_Pointer, "gau_nudColorTolerance_Pointer")
        Me.gau_nudColorTolerance_Pointer.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.gau_nudColorTolerance_Pointer.Name = "gau_nudColorTolerance_Pointer"
        ToolTip1.SetToolTip(Me.gau_nudColorTolerance_Pointer, resources.GetString("gau_nudColorTolerance_Pointer.ToolTip"))
        Me.gau_nudColorTolerance_Pointer.Value = New Decimal(New Integer() {255, 0, 0, 0})
        '
        'Label129
        '
        resources.ApplyResources(Me.Label129, "Label129")
        Me.Label129.Name = "Label129"
        ToolTip1.SetToolTip(Me.Label129, resources.GetString("Label129.ToolTip"))
        '
        'gau_btnSetpos_ScaleMiddle1
        '
        resources.ApplyResources(Me.gau_btnSetpos_ScaleMiddle1, "gau_btnSetpos_ScaleMiddle1")
        Me.gau_btnSetpos_ScaleMiddle1.Name = "gau_btnSetpos_ScaleMiddle1"
        ToolTip1.SetToolTip(Me.gau_btnSetpos_ScaleMiddle1, resources.GetString("gau_btnSetpos_ScaleMiddle1.ToolTip"))
        Me.gau_btnSetpos_ScaleMiddle1.UseVisualStyleBackColor = True
        '
        'gau_btnSetpos_ScaleMax
        '
        resources.ApplyResources(Me.gau_btnSetpos_ScaleMax, "gau_btnSetpos_ScaleMax")
        Me.gau_btnSetpos_ScaleMax.Name = "gau_btnSetpos_ScaleMax"
        ToolTip1.SetToolTip(Me.gau_btnSetpos_ScaleMax, resources.GetString("gau_btnSetpos_ScaleMax.ToolTip"))
        Me.gau_btnSetpos_ScaleMax.UseVisualStyleBackColor = True
        '
        'Label130
        '
        resources.ApplyResources(Me.Label130, "Label130")
        Me.Label130.Name = "Label130"
        ToolTip1.SetToolTip(Me.Label130, resources.GetString("Label130.ToolTip"))
        '
        'Label128
        '
        resources.ApplyResources(Me.Label128, "Label128")
        Me.Label128.Name = "Label128"
        ToolTip1.SetToolTip(Me.Label128, resources.GetString("Label128.ToolTip"))
        '
        'gau_btnSetpos_ScaleMin
        '
        resources.ApplyResources(Me.gau_btnSetpos_ScaleMin, "gau_btnSetpos_ScaleMin")
        Me.gau_btnSetpos_ScaleMin.Name = "gau_btnSetpos_ScaleMin"
        ToolTip1.SetToolTip(Me.gau_btnSetpos_ScaleMin, resources.GetString("gau_btnSetpos_ScaleMin.ToolTip"))
        Me.gau_btnSetpos_ScaleMin.UseVisualStyleBackColor = True
        '
        'gau_btnSetpos_PtrRotCenter
        '
        resources.ApplyResources(Me.gau_btnSetpos_PtrRotCenter, "gau_btnSetpos_PtrRotCenter")
        Me.gau_btnSetpos_PtrRotCenter.Name = "gau_btnSetpos_PtrRotCenter"
        ToolTip1.SetToolTip(Me.gau_btnSetpos_PtrRotCenter, resources.GetString("gau_btnSetpos_PtrRotCenter.ToolTip"))
        Me.gau_btnSetpos_PtrRotCenter.UseVisualStyleBackColor = True
        '
        'gau_pctPointerColor
        '
        resources.ApplyResources(Me.gau_pctPointerColor, "gau_pctPointerColor")
        Me.gau_pctPointerColor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.gau_pctPointerColor.Name = "gau_pctPointerColor"
        Me.gau_pctPointerColor.TabStop = False
        ToolTip1.SetToolTip(Me.gau_pctPointerColor, resources.GetString("gau_pctPointerColor.ToolTip"))
        '
        'gau_btnSetColor_Pointer
        '
        resources.ApplyResources(Me.gau_btnSetColor_Pointer, "gau_btnSetColor_Pointer")
        Me.gau_btnSetColor_Pointer.Name = "gau_btnSetColor_Pointer"
        ToolTip1.SetToolTip(Me.gau_btnSetColor_Pointer, resources.GetString("gau_btnSetColor_Pointer.ToolTip"))
        Me.gau_btnSetColor_Pointer.UseVisualStyleBackColor = True
        '
        'Label127
        '
        resources.ApplyResources(Me.Label127, "Label127")
        Me.Label127.Name = "Label127"
        ToolTip1.SetToolTip(Me.Label127, resources.GetString("Label127.ToolTip"))
        '
        'Label118
        '
        resources.ApplyResources(Me.Label118, "Label118")
        Me.Label118.Name = "Label118"
        ToolTip1.SetToolTip(Me.Label118, resources.GetString("Label118.ToolTip"))
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        ToolTip1.SetToolTip(Me.Label10, resources.GetString("Label10.ToolTip"))
        '
        'tabpLamps
        '
        resources.ApplyResources(Me.tabpLamps, "tabpLamps")
        Me.tabpLamps.Controls.Add(Me.gau_lblDetected)
        Me.tabpLamps.Controls.Add(Me.Label141)
        Me.tabpLamps.Controls.Add(Me.gau_txtPercenage)
        Me.tabpLamps.Controls.Add(Me.Label138)
        Me.tabpLamps.Controls.Add(Me.gau_rdoDetectionMeansPass)
        Me.tabpLamps.Controls.Add(Me.gau_rdoDetectionMeansFail)
        Me.tabpLamps.Controls.Add(Me.Label137)
        Me.tabpLamps.Controls.Add(Me.gau_nudTolerance_Lamp)
        Me.tabpLamps.Controls.Add(Me.Label139)
        Me.tabpLamps.Controls.Add(Me.gau_nudColorTolerance_Lamp)
        Me.tabpLamps.Controls.Add(Me.gau_pctLampColor)
        Me.tabpLamps.Controls.Add(Me.gau_btnSetColor_Lamp)
        Me.tabpLamps.Controls.Add(Me.Label140)
        Me.tabpLamps.Name = "tabpLamps"
        ToolTip1.SetToolTip(Me.tabpLamps, resources.GetString("tabpLamps.ToolTip"))
        Me.tabpLamps.UseVisualStyleBackColor = True
        '
        'gau_lblDetected
        '
        resources.ApplyResources(Me.gau_lblDetected, "gau_lblDetected")
        Me.gau_lblDetected.BackColor = System.Drawing.Color.DimGray
        Me.gau_lblDetected.Name = "gau_lblDetected"
        ToolTip1.SetToolTip(Me.gau_lblDetected, resources.GetString("gau_lblDetected.ToolTip"))
        '
        'Label141
        '
        resources.ApplyResources(Me.Label141, "Label141")
        Me.Label141.Name = "Label141"
        ToolTip1.SetToolTip(Me.Label141, resources.GetString("Label141.ToolTip"))
        '
        'gau_txtPercenage
        '
        resources.ApplyResources(Me.gau_txtPercenage, "gau_txtPercenage")
        Me.gau_txtPercenage.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.gau_txtPercenage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gau_txtPercenage.Name = "gau_txtPercenage"
        Me.gau_txtPercenage.ReadOnly = True
        Me.gau_txtPercenage.TabStop = False
        ToolTip1.SetToolTip(Me.gau_txtPercenage, resources.GetString("gau_txtPercenage.ToolTip"))
        '
        'Label138
        '
        resources.ApplyResources(Me.Label138, "Label138")
        Me.Label138.Name = "Label138"
        ToolTip1.SetToolTip(Me.Label138, resources.GetString("Label138.ToolTip"))
        '
        'gau_rdoDetectionMeansPass
        '
        resources.ApplyResources(Me.gau_rdoDetectionMeansPass, "gau_rdoDetectionMeansPass")
        Me.gau_rdoDetectionMeansPass.Name = "gau_rdoDetectionMeansPass"
        ToolTip1.SetToolTip(Me.gau_rdoDetectionMeansPass, resources.GetString("gau_rdoDetectionMeansPass.ToolTip"))
        Me.gau_rdoDetectionMeansPass.UseVisualStyleBackColor = True
        '
        'gau_rdoDetectionMeansFail
        '
        resources.ApplyResources(Me.gau_rdoDetectionMeansFail, "gau_rdoDetectionMeansFail")
        Me.gau_rdoDetectionMeansFail.Checked = True
        Me.gau_rdoDetectionMeansFail.Name = "gau_rdoDetectionMeansFail"
        Me.gau_rdoDetectionMeansFail.TabStop = True
        ToolTip1.SetToolTip(Me.gau_rdoDetectionMeansFail, resources.GetString("gau_rdoDetectionMeansFail.ToolTip"))
        Me.gau_rdoDetectionMeansFail.UseVisualStyleBackColor = True
        '
        'Label137
        '
        resources.ApplyResources(Me.Label137, "Label137")
        Me.Label137.Name = "Label137"
        ToolTip1.SetToolTip(Me.Label137, resources.GetString("Label137.ToolTip"))
        '
        'gau_nudTolerance_Lamp
        '
        resources.ApplyResources(Me.gau_nudTolerance_Lamp, "gau_nudTolerance_Lamp")
        Me.gau_nudTolerance_Lamp.DecimalPlaces = 1
        Me.gau_nudTolerance_Lamp.Name = "gau_nudTolerance_Lamp"
        ToolTip1.SetToolTip(Me.gau_nudTolerance_Lamp, resources.GetString("gau_nudTolerance_Lamp.ToolTip"))
        Me.gau_nudTolerance_Lamp.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label139
        '
        resources.ApplyResources(Me.Label139, "Label139")
        Me.Label139.Name = "Label139"
        ToolTip1.SetToolTip(Me.Label139, resources.GetString("Label139.ToolTip"))
        '
        'gau_nudColorTolerance_Lamp
        '
        resources.ApplyResources(Me.gau_nudColorTolerance_Lamp, "gau_nudColorTolerance_Lamp")
        Me.gau_nudColorTolerance_Lamp.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.gau_nudColorTolerance_Lamp.Name = "gau_nudColorTolerance_Lamp"
        ToolTip1.SetToolTip(Me.gau_nudColorTolerance_Lamp, resources.GetString("gau_nudColorTolerance_Lamp.ToolTip"))
        Me.gau_nudColorTolerance_Lamp.Value = New Decimal(New Integer() {255, 0, 0, 0})
        '
        'gau_pctLampColor
        '
        resources.ApplyResources(Me.gau_pctLampColor, "gau_pctLampColor")
        Me.gau_pctLampColor.Name = "gau_pctLampColor"
        Me.gau_pctLampColor.TabStop = False
        ToolTip1.SetToolTip(Me.gau_pctLampColor, resources.GetString("gau_pctLampColor.ToolTip"))
        '
        'gau_btnSetColor_Lamp
        '
        resources.ApplyResources(Me.gau_btnSetColor_Lamp, "gau_btnSetColor_Lamp")
        Me.gau_btnSetColor_Lamp.Name = "gau_btnSetColor_Lamp"
        ToolTip1.SetToolTip(Me.gau_btnSetColor_Lamp, resources.GetString("gau_btnSetColor_Lamp.ToolTip"))
        Me.gau_btnSetColor_Lamp.UseVisualStyleBackColor = True
        '
        'Label140
        '
        resources.ApplyResources(Me.Label140, "Label140")
        Me.Label140.Name = "Label140"
        ToolTip1.SetToolTip(Me.Label140, resources.GetString("Label140.ToolTip"))
        '
        'tabpageCustom
        '
        resources.ApplyResources(Me.tabpageCustom, "tabpageCustom")
        Me.tabpageCustom.Controls.Add(Me.cust1_btnKobetsu)
        Me.tabpageCustom.Controls.Add(Me.cust1_Btn_MasterRefresh)
        Me.tabpageCustom.Controls.Add(Me.Label23)
        Me.tabpageCustom.Controls.Add(Me.grbEdgeTrace)
        Me.tabpageCustom.Name = "tabpageCustom"
        ToolTip1.SetToolTip(Me.tabpageCustom, resources.GetString("tabpageCustom.ToolTip"))
        Me.tabpageCustom.UseVisualStyleBackColor = True
        '
        'cust1_btnKobetsu
        '
        resources.ApplyResources(Me.cust1_btnKobetsu, "cust1_btnKobetsu")
        Me.cust1_btnKobetsu.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cust1_btnKobetsu.Name = "cust1_btnKobetsu"
        ToolTip1.SetToolTip(Me.cust1_btnKobetsu, resources.GetString("cust1_btnKobetsu.ToolTip"))
        Me.cust1_btnKobetsu.UseVisualStyleBackColor = False
        '
        'cust1_Btn_MasterRefresh
        '
        resources.ApplyResources(Me.cust1_Btn_MasterRefresh, "cust1_Btn_MasterRefresh")
        Me.cust1_Btn_MasterRefresh.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cust1_Btn_MasterRefresh.Name = "cust1_Btn_MasterRefresh"
        ToolTip1.SetToolTip(Me.cust1_Btn_MasterRefresh, resources.GetString("cust1_Btn_MasterRefresh.ToolTip"))
        Me.cust1_Btn_MasterRefresh.UseVisualStyleBackColor = False
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Name = "Label23"
        ToolTip1.SetToolTip(Me.Label23, resources.GetString("Label23.ToolTip"))
        '
        'grbEdgeTrace
        '
        resources.ApplyResources(Me.grbEdgeTrace, "grbEdgeTrace")
        Me.grbEdgeTrace.Controls.Add(Me.Label71)
        Me.grbEdgeTrace.Controls.Add(Me.Label73)
        Me.grbEdgeTrace.Controls.Add(Me.Label72)
        Me.grbEdgeTrace.Controls.Add(Me.Label60)
        Me.grbEdgeTrace.Controls.Add(Me.cust1_txtFurihabaResult)
        Me.grbEdgeTrace.Controls.Add(Me.cust1_txtFurihabaH)
        Me.grbEdgeTrace.Controls.Add(Me.Label75)
        Me.grbEdgeTrace.Controls.Add(Me.Label61)
        Me.grbEdgeTrace.Controls.Add(Me.cust1_txtFurihabaL)
        Me.grbEdgeTrace.Controls.Add(Me.Label74)
        Me.grbEdgeTrace.Controls.Add(Me.cust1_txtPtsResult)
        Me.grbEdgeTrace.Controls.Add(Me.Label62)
        Me.grbEdgeTrace.Controls.Add(Me.cust1_txtPtsH)
        Me.grbEdgeTrace.Controls.Add(Me.cust1_txtPtsL)
        Me.grbEdgeTrace.Controls.Add(Me.Label63)
        Me.grbEdgeTrace.Controls.Add(Me.Label25)
        Me.grbEdgeTrace.Controls.Add(Me.cust1_nudBinarize)
        Me.grbEdgeTrace.Name = "grbEdgeTrace"
        Me.grbEdgeTrace.TabStop = False
        ToolTip1.SetToolTip(Me.grbEdgeTrace, resources.GetString("grbEdgeTrace.ToolTip"))
        '
        'Label71
        '
        resources.ApplyResources(Me.Label71, "Label71")
        Me.Label71.Name = "Label71"
        ToolTip1.SetToolTip(Me.Label71, resources.GetString("Label71.ToolTip"))
        '
        'Label73
        '
        resources.ApplyResources(Me.Label73, "Label73")
        Me.Label73.Name = "Label73"
        ToolTip1.SetToolTip(Me.Label73, resources.GetString("Label73.ToolTip"))
        '
        'Label72
        '
        resources.ApplyResources(Me.Label72, "Label72")
        Me.Label72.Name = "Label72"
        ToolTip1.SetToolTip(Me.Label72, resources.GetString("Label72.ToolTip"))
        '
        'Label60
        '
        resources.ApplyResources(Me.Label60, "Label60")
        Me.Label60.Name = "Label60"
        ToolTip1.SetToolTip(Me.Label60, resources.GetString("Label60.ToolTip"))
        '
        'cust1_txtFurihabaResult
        '
        resources.ApplyResources(Me.cust1_txtFurihabaResult, "cust1_txtFurihabaResult")
        Me.cust1_txtFurihabaResult.Name = "cust1_txtFurihabaResult"
        ToolTip1.SetToolTip(Me.cust1_txtFurihabaResult, resources.GetString("cust1_txtFurihabaResult.ToolTip"))
        '
        'cust1_txtFurihabaH
        '
        resources.ApplyResources(Me.cust1_txtFurihabaH, "cust1_txtFurihabaH")
        Me.cust1_txtFurihabaH.Name = "cust1_txtFurihabaH"
        ToolTip1.SetToolTip(Me.cust1_txtFurihabaH, resources.GetString("cust1_txtFurihabaH.ToolTip"))
        '
        'Label75
        '
        resources.ApplyResources(Me.Label75, "Label75")
        Me.Label75.Name = "Label75"
        ToolTip1.SetToolTip(Me.Label75, resources.GetString("Label75.ToolTip"))
        '
        'Label61
        '
        resources.ApplyResources(Me.Label61, "Label61")
        Me.Label61.Name = "Label61"
        ToolTip1.SetToolTip(Me.Label61, resources.GetString("Label61.ToolTip"))
        '
        'cust1_txtFurihabaL
        '
        resources.ApplyResources(Me.cust1_txtFurihabaL, "cust1_txtFurihabaL")
        Me.cust1_txtFurihabaL.Name = "cust1_txtFurihabaL"
        ToolTip1.SetToolTip(Me.cust1_txtFurihabaL, resources.GetString("cust1_txtFurihabaL.ToolTip"))
        '
        'Label74
        '
        resources.ApplyResources(Me.Label74, "Label74")
        Me.Label74.Name = "Label74"
        ToolTip1.SetToolTip(Me.Label74, resources.GetString("Label74.ToolTip"))
        '
        'cust1_txtPtsResult
        '
        resources.ApplyResources(Me.cust1_txtPtsResult, "cust1_txtPtsResult")
        Me.cust1_txtPtsResult.Name = "cust1_txtPtsResult"
        ToolTip1.SetToolTip(Me.cust1_txtPtsResult, resources.GetString("cust1_txtPtsResult.ToolTip"))
        '
        'Label62
        '
        resources.ApplyResources(Me.Label62, "Label62")
        Me.Label62.Name = "Label62"
        ToolTip1.SetToolTip(Me.Label62, resources.GetString("Label62.ToolTip"))
        '
        'cust1_txtPtsH
        '
        resources.ApplyResources(Me.cust1_txtPtsH, "cust1_txtPtsH")
        Me.cust1_txtPtsH.Name = "cust1_txtPtsH"
        ToolTip1.SetToolTip(Me.cust1_txtPtsH, resources.GetString("cust1_txtPtsH.ToolTip"))
        '
        'cust1_txtPtsL
        '
        resources.ApplyResources(Me.cust1_txtPtsL, "cust1_txtPtsL")
        Me.cust1_txtPtsL.Name = "cust1_txtPtsL"
        ToolTip1.SetToolTip(Me.cust1_txtPtsL, resources.GetString("cust1_txtPtsL.ToolTip"))
        '
        'Label63
        '
        resources.ApplyResources(Me.Label63, "Label63")
        Me.Label63.Name = "Label63"
        ToolTip1.SetToolTip(Me.Label63, resources.GetString("Label63.ToolTip"))
        '
        'Label25
        '
        resources.ApplyResources(Me.Label25, "Label25")
        Me.Label25.Name = "Label25"
        ToolTip1.SetToolTip(Me.Label25, resources.GetString("Label25.ToolTip"))
        '
        'cust1_nudBinarize
        '
        resources.ApplyResources(Me.cust1_nudBinarize, "cust1_nudBinarize")
        Me.cust1_nudBinarize.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.cust1_nudBinarize.Name = "cust1_nudBinarize"
        ToolTip1.SetToolTip(Me.cust1_nudBinarize, resources.GetString("cust1_nudBinarize.ToolTip"))
        '
        'btnNewMaster
        '
        resources.ApplyResources(Me.btnNewMaster, "btnNewMaster")
        Me.btnNewMaster.BackColor = System.Drawing.SystemColors.Control
        Me.btnNewMaster.Name = "btnNewMaster"
        ToolTip1.SetToolTip(Me.btnNewMaster, resources.GetString("btnNewMaster.ToolTip"))
        Me.btnNewMaster.UseVisualStyleBackColor = False
        '
        'grbZure
        '
        resources.ApplyResources(Me.grbZure, "grbZure")
        Me.grbZure.Controls.Add(Me.al_cboSchRange)
        Me.grbZure.Controls.Add(Me.al_TabAlgnMode)
        Me.grbZure.Controls.Add(Me.al_lblSch1)
        Me.grbZure.Name = "grbZure"
        Me.grbZure.TabStop = False
        ToolTip1.SetToolTip(Me.grbZure, resources.GetString("grbZure.ToolTip"))
        '
        'al_cboSchRange
        '
        resources.ApplyResources(Me.al_cboSchRange, "al_cboSchRange")
        Me.al_cboSchRange.DropDownHeight = 300
        Me.al_cboSchRange.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.al_cboSchRange.DropDownWidth = 80
        Me.al_cboSchRange.FormattingEnabled = True
        Me.al_cboSchRange.Items.AddRange(New Object() {resources.GetString("al_cboSchRange.Items"), resources.GetString("al_cboSchRange.Items1"), resources.GetString("al_cboSchRange.Items2"), resources.GetString("al_cboSchRange.Items3"), resources.GetString("al_cboSchRange.Items4"), resources.GetString("al_cboSchRange.Items5"), resources.GetString("al_cboSchRange.Items6"), resources.GetString("al_cboSchRange.Items7"), resources.GetString("al_cboSchRange.Items8"), resources.GetString("al_cboSchRange.Items9"), resources.GetString("al_cboSchRange.Items10"), resources.GetString("al_cboSchRange.Items11")})
        Me.al_cboSchRange.Name = "al_cboSchRange"
        ToolTip1.SetToolTip(Me.al_cboSchRange, resources.GetString("al_cboSchRange.ToolTip"))
        '
        'al_TabAlgnMode
        '
        resources.ApplyResources(Me.al_TabAlgnMode, "al_TabAlgnMode")
        Me.al_TabAlgnMode.Controls.Add(Me.al_tabpageJidou)
        Me.al_TabAlgnMode.Controls.Add(Me.al_tabpageShudou)
        Me.al_TabAlgnMode.Name = "al_TabAlgnMode"
        Me.al_TabAlgnMode.SelectedIndex = 0
        ToolTip1.SetToolTip(Me.al_TabAlgnMode, resources.GetString("al_TabAlgnMode.ToolTip"))
        '
        'al_tabpageJidou
        '
        resources.ApplyResources(Me.al_tabpageJidou, "al_tabpageJidou")
        Me.al_tabpageJidou.Controls.Add(Me.al_rdoMaewakuTekiyou)
        Me.al_tabpageJidou.Controls.Add(Me.al_rdoNoAlgn)
        Me.al_tabpageJidou.Controls.Add(Me.al_rdoOmakase)
        Me.al_tabpageJidou.Name = "al_tabpageJidou"
        ToolTip1.SetToolTip(Me.al_tabpageJidou, resources.GetString("al_tabpageJidou.ToolTip"))
        Me.al_tabpageJidou.UseVisualStyleBackColor = True
        '
        'al_rdoMaewakuTekiyou
        '
        resources.ApplyResources(Me.al_rdoMaewakuTekiyou, "al_rdoMaewakuTekiyou")
        Me.al_rdoMaewakuTekiyou.Name = "al_rdoMaewakuTekiyou"
        ToolTip1.SetToolTip(Me.al_rdoMaewakuTekiyou, resources.GetString("al_rdoMaewakuTekiyou.ToolTip"))
        Me.al_rdoMaewakuTekiyou.UseVisualStyleBackColor = True
        '
        'al_rdoNoAlgn
        '
        resources.ApplyResources(Me.al_rdoNoAlgn, "al_rdoNoAlgn")
        Me.al_rdoNoAlgn.Name = "al_rdoNoAlgn"
        ToolTip1.SetToolTip(Me.al_rdoNoAlgn, resources.GetString("al_rdoNoAlgn.ToolTip"))
        Me.al_rdoNoAlgn.UseVisualStyleBackColor = True
        '
        'al_rdoOmakase
        '
        resources.ApplyResources(Me.al_rdoOmakase, "al_rdoOmakase")
        Me.al_rdoOmakase.Checked = True
        Me.al_rdoOmakase.Name = "al_rdoOmakase"
        Me.al_rdoOmakase.TabStop = True
        ToolTip1.SetToolTip(Me.al_rdoOmakase, resources.GetString("al_rdoOmakase.ToolTip"))
        Me.al_rdoOmakase.UseVisualStyleBackColor = True
        '
        'al_tabpageShudou
        '
        resources.ApplyResources(Me.al_tabpageShudou, "al_tabpageShudou")
        Me.al_tabpageShudou.Controls.Add(Me.al_rdoEdge)
        Me.al_tabpageShudou.Controls.Add(Me.al_rdoPattern)
        Me.al_tabpageShudou.Controls.Add(Me.Chk_AlnRot)
        Me.al_tabpageShudou.Controls.Add(Me.Chk_AlnTL)
        Me.al_tabpageShudou.Name = "al_tabpageShudou"
        ToolTip1.SetToolTip(Me.al_tabpageShudou, resources.GetString("al_tabpageShudou.ToolTip"))
        Me.al_tabpageShudou.UseVisualStyleBackColor = True
        '
        'al_rdoEdge
        '
        resources.ApplyResources(Me.al_rdoEdge, "al_rdoEdge")
        Me.al_rdoEdge.Name = "al_rdoEdge"
        Me.al_rdoEdge.TabStop = True
        ToolTip1.SetToolTip(Me.al_rdoEdge, resources.GetString("al_rdoEdge.ToolTip"))
        Me.al_rdoEdge.UseVisualStyleBackColor = True
        '
        'al_rdoPattern
        '
        resources.ApplyResources(Me.al_rdoPattern, "al_rdoPattern")
        Me.al_rdoPattern.Name = "al_rdoPattern"
        Me.al_rdoPattern.TabStop = True
        ToolTip1.SetToolTip(Me.al_rdoPattern, resources.GetString("al_rdoPattern.ToolTip"))
        Me.al_rdoPattern.UseVisualStyleBackColor = True
        '
        'Chk_AlnRot
        '
        resources.ApplyResources(Me.Chk_AlnRot, "Chk_AlnRot")
        Me.Chk_AlnRot.Name = "Chk_AlnRot"
        ToolTip1.SetToolTip(Me.Chk_AlnRot, resources.GetString("Chk_AlnRot.ToolTip"))
        Me.Chk_AlnRot.UseVisualStyleBackColor = True
        '
        'Chk_AlnTL
        '
        resources.ApplyResources(Me.Chk_AlnTL, "Chk_AlnTL")
        Me.Chk_AlnTL.Name = "Chk_AlnTL"
        ToolTip1.SetToolTip(Me.Chk_AlnTL, resources.GetString("Chk_AlnTL.ToolTip"))
        Me.Chk_AlnTL.UseVisualStyleBackColor = True
        '
        'al_lblSch1
        '
        resources.ApplyResources(Me.al_lblSch1, "al_lblSch1")
        Me.al_lblSch1.Name = "al_lblSch1"
        ToolTip1.SetToolTip(Me.al_lblSch1, resources.GetString("al_lblSch1.ToolTip"))
        '
        'lblWakuMax
        '
        resources.ApplyResources(Me.lblWakuMax, "lblWakuMax")
        Me.lblWakuMax.Name = "lblWakuMax"
        ToolTip1.SetToolTip(Me.lblWakuMax, resources.GetString("lblWakuMax.ToolTip"))
        '
        'btnWakuSakujo
        '
        resources.ApplyResources(Me.btnWakuSakujo, "btnWakuSakujo")
        Me.btnWakuSakujo.Name = "btnWakuSakujo"
        ToolTip1.SetToolTip(Me.btnWakuSakujo, resources.GetString("btnWakuSakujo.ToolTip"))
        Me.btnWakuSakujo.UseVisualStyleBackColor = True
        '
        'btnWakuTsuika
        '
        resources.ApplyResources(Me.btnWakuTsuika, "btnWakuTsuika")
        Me.btnWakuTsuika.Name = "btnWakuTsuika"
        ToolTip1.SetToolTip(Me.btnWakuTsuika, resources.GetString("btnWakuTsuika.ToolTip"))
        Me.btnWakuTsuika.UseVisualStyleBackColor = True
        '
        'btnMasterSave
        '
        resources.ApplyResources(Me.btnMasterSave, "btnMasterSave")
        Me.btnMasterSave.BackColor = System.Drawing.SystemColors.Control
        Me.btnMasterSave.Name = "btnMasterSave"
        ToolTip1.SetToolTip(Me.btnMasterSave, resources.GetString("btnMasterSave.ToolTip"))
        Me.btnMasterSave.UseVisualStyleBackColor = False
        '
        'btnMasterOpen
        '
        resources.ApplyResources(Me.btnMasterOpen, "btnMasterOpen")
        Me.btnMasterOpen.BackColor = System.Drawing.SystemColors.Control
        Me.btnMasterOpen.Name = "btnMasterOpen"
        ToolTip1.SetToolTip(Me.btnMasterOpen, resources.GetString("btnMasterOpen.ToolTip"))
        Me.btnMasterOpen.UseVisualStyleBackColor = False
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        ToolTip1.SetToolTip(Me.Label11, resources.GetString("Label11.ToolTip"))
        '
        'nudKensaWakuBangou
        '
        resources.ApplyResources(Me.nudKensaWakuBangou, "nudKensaWakuBangou")
        Me.nudKensaWakuBangou.Maximum = New Decimal(New Integer() {32, 0, 0, 0})
        Me.nudKensaWakuBangou.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudKensaWakuBangou.Name = "nudKensaWakuBangou"
        ToolTip1.SetToolTip(Me.nudKensaWakuBangou, resources.GetString("nudKensaWakuBangou.ToolTip"))
        Me.nudKensaWakuBangou.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'txtKensamei
        '
        resources.ApplyResources(Me.txtKensamei, "txtKensamei")
        Me.txtKensamei.BackColor = System.Drawing.SystemColors.Window
        Me.txtKensamei.Name = "txtKensamei"
        ToolTip1.SetToolTip(Me.txtKensamei, resources.GetString("txtKensamei.ToolTip"))
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Name = "Label7"
        ToolTip1.SetToolTip(Me.Label7, resources.GetString("Label7.ToolTip"))
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label6.Name = "Label6"
        ToolTip1.SetToolTip(Me.Label6, resources.GetString("Label6.ToolTip"))
        '
        'lblScrollTrigger
        '
        resources.ApplyResources(Me.lblScrollTrigger, "lblScrollTrigger")
        Me.lblScrollTrigger.Name = "lblScrollTrigger"
        ToolTip1.SetToolTip(Me.lblScrollTrigger, resources.GetString("lblScrollTrigger.ToolTip"))
        '
        'btnParCopy
        '
        resources.ApplyResources(Me.btnParCopy, "btnParCopy")
        Me.btnParCopy.Name = "btnParCopy"
        ToolTip1.SetToolTip(Me.btnParCopy, resources.GetString("btnParCopy.ToolTip"))
        Me.btnParCopy.UseVisualStyleBackColor = True
        '
        'btnWakuByouga
        '
        resources.ApplyResources(Me.btnWakuByouga, "btnWakuByouga")
        Me.btnWakuByouga.Name = "btnWakuByouga"
        ToolTip1.SetToolTip(Me.btnWakuByouga, resources.GetString("btnWakuByouga.ToolTip"))
        Me.btnWakuByouga.UseVisualStyleBackColor = True
        '
        'txtMasterGazou
        '
        resources.ApplyResources(Me.txtMasterGazou, "txtMasterGazou")
        Me.txtMasterGazou.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txtMasterGazou.Name = "txtMasterGazou"
        ToolTip1.SetToolTip(Me.txtMasterGazou, resources.GetString("txtMasterGazou.ToolTip"))
        '
        'txtWakuFolder
        '
        resources.ApplyResources(Me.txtWakuFolder, "txtWakuFolder")
        Me.txtWakuFolder.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txtWakuFolder.Name = "txtWakuFolder"
        ToolTip1.SetToolTip(Me.txtWakuFolder, resources.GetString("txtWakuFolder.ToolTip"))
        '
        'ToolTip1
        '
        Me.ToolTip1.AutomaticDelay = 0
        Me.ToolTip1.AutoPopDelay = 0
        Me.ToolTip1.InitialDelay = 0
        Me.ToolTip1.ReshowDelay = 0
        Me.ToolTip1.StripAmpersands = True
        '
        'Pnl_UsualShow
        '
        resources.ApplyResources(Me.Pnl_UsualShow, "Pnl_UsualShow")
        Me.Pnl_UsualShow.Controls.Add(Me.Pnl_Pic)
        Me.Pnl_UsualShow.Controls.Add(Me.Pnl_Bottom)
        Me.Pnl_UsualShow.Controls.Add(Me.Pnl_Top)
        Me.Pnl_UsualShow.Name = "Pnl_UsualShow"
        ToolTip1.SetToolTip(Me.Pnl_UsualShow, resources.GetString("Pnl_UsualShow.ToolTip"))
        '
        'Pnl_Pic
        '
        resources.ApplyResources(Me.Pnl_Pic, "Pnl_Pic")
        Me.Pnl_Pic.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.Pnl_Pic.Controls.Add(Me.pctReticleH1)
        Me.Pnl_Pic.Controls.Add(Me.pctReticleV1)
        Me.Pnl_Pic.Controls.Add(Me.pctReticleV0)
        Me.Pnl_Pic.Controls.Add(Me.pctReticleH0)
        Me.Pnl_Pic.Controls.Add(Me.Pic_View)
        Me.Pnl_Pic.Controls.Add(Me.Pic_Master)
        Me.Pnl_Pic.Controls.Add(Me.Pct_Rect_IN0)
        Me.Pnl_Pic.Controls.Add(Me.Pct_Rect_OUT0)
        Me.Pnl_Pic.Controls.Add(Me.Pct_Rect_IN1)
        Me.Pnl_Pic.Controls.Add(Me.Pct_Rect_OUT1)
        Me.Pnl_Pic.Controls.Add(Me.Pct_Rect_IN2)
        Me.Pnl_Pic.Controls.Add(Me.Pct_Rect_OUT2)
        Me.Pnl_Pic.Controls.Add(Me.Pic_DUT)
        Me.Pnl_Pic.Controls.Add(Me.Pic_Mask)
        Me.Pnl_Pic.Name = "Pnl_Pic"
        ToolTip1.SetToolTip(Me.Pnl_Pic, resources.GetString("Pnl_Pic.ToolTip"))
        '
        'pctReticleH1
        '
        resources.ApplyResources(Me.pctReticleH1, "pctReticleH1")
        Me.pctReticleH1.BackColor = System.Drawing.Color.Lime
        Me.pctReticleH1.Name = "pctReticleH1"
        Me.pctReticleH1.TabStop = False
        ToolTip1.SetToolTip(Me.pctReticleH1, resources.GetString("pctReticleH1.ToolTip"))
        '
        'pctReticleV1
        '
        resources.ApplyResources(Me.pctReticleV1, "pctReticleV1")
        Me.pctReticleV1.BackColor = System.Drawing.Color.Lime
        Me.pctReticleV1.Name = "pctReticleV1"
        Me.pctReticleV1.TabStop = False
        ToolTip1.SetToolTip(Me.pctReticleV1, resources.GetString("pctReticleV1.ToolTip"))
        '
        'pctReticleV0
        '
        resources.ApplyResources(Me.pctReticleV0, "pctReticleV0")
        Me.pctReticleV0.BackColor = System.Drawing.Color.Lime
        Me.pctReticleV0.Name = "pctReticleV0"
        Me.pctReticleV0.TabStop = False
        ToolTip1.SetToolTip(Me.pctReticleV0, resources.GetString("pctReticleV0.ToolTip"))
        '
        'pctReticleH0
        '
        resources.ApplyResources(Me.pctReticleH0, "pctReticleH0")
        Me.pctReticleH0.BackColor = System.Drawing.Color.Lime
        Me.pctReticleH0.Name = "pctReticleH0"
        Me.pctReticleH0.TabStop = False
        ToolTip1.SetToolTip(Me.pctReticleH0, resources.GetString("pctReticleH0.ToolTip"))
        '
        'Pic_View
        '
        resources.ApplyResources(Me.Pic_View, "Pic_View")
        Me.Pic_View.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Pic_View.Name = "Pic_View"
        Me.Pic_View.TabStop = False
        ToolTip1.SetToolTip(Me.Pic_View, resources.GetString("Pic_View.ToolTip"))
        '
        'Pic_Master
        '
        resources.ApplyResources(Me.Pic_Master, "Pic_Master")
        Me.Pic_Master.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Pic_Master.Name = "Pic_Master"
        Me.Pic_Master.TabStop = False
        ToolTip1.SetToolTip(Me.Pic_Master, resources.GetString("Pic_Master.ToolTip"))
        '
        'Pct_Rect_IN0
        '
        resources.ApplyResources(Me.Pct_Rect_IN0, "Pct_Rect_IN0")
        Me.Pct_Rect_IN0.BackColor = System.Drawing.Color.Transparent
        Me.Pct_Rect_IN0.Name = "Pct_Rect_IN0"
        Me.Pct_Rect_IN0.TabStop = False
        ToolTip1.SetToolTip(Me.Pct_Rect_IN0, resources.GetString("Pct_Rect_IN0.ToolTip"))
        '
        'Pct_Rect_OUT0
        '
        resources.ApplyResources(Me.Pct_Rect_OUT0, "Pct_Rect_OUT0")
        Me.Pct_Rect_OUT0.BackColor = System.Drawing.Color.Red
        Me.Pct_Rect_OUT0.Name = "Pct_Rect_OUT0"
        Me.Pct_Rect_OUT0.TabStop = False
        ToolTip1.SetToolTip(Me.Pct_Rect_OUT0, resources.GetString("Pct_Rect_OUT0.ToolTip"))
        '
        'Pct_Rect_IN1
        '
        resources.ApplyResources(Me.Pct_Rect_IN1, "Pct_Rect_IN1")
        Me.Pct_Rect_IN1.BackColor = System.Drawing.Color.Transparent
        Me.Pct_Rect_IN1.Name = "Pct_Rect_IN1"
        Me.Pct_Rect_IN1.TabStop = False
        ToolTip1.SetToolTip(Me.Pct_Rect_IN1, resources.GetString("Pct_Rect_IN1.ToolTip"))
        '
        'Pct_Rect_OUT1
        '
        resources.ApplyResources(Me.Pct_Rect_OUT1, "Pct_Rect_OUT1")
        Me.Pct_Rect_OUT1.BackColor = System.Drawing.Color.Cyan
        Me.Pct_Rect_OUT1.Name = "Pct_Rect_OUT1"
        Me.Pct_Rect_OUT1.TabStop = False
        ToolTip1.SetToolTip(Me.Pct_Rect_OUT1, resources.GetString("Pct_Rect_OUT1.ToolTip"))
        '
        'Pct_Rect_IN2
        '
        resources.ApplyResources(Me.Pct_Rect_IN2, "Pct_Rect_IN2")
        Me.Pct_Rect_IN2.BackColor = System.Drawing.Color.Transparent
        Me.Pct_Rect_IN2.Name = "Pct_Rect_IN2"
        Me.Pct_Rect_IN2.TabStop = False
        ToolTip1.SetToolTip(Me.Pct_Rect_IN2, resources.GetString("Pct_Rect_IN2.ToolTip"))
        '
        'Pct_Rect_OUT2
        '
        resources.ApplyResources(Me.Pct_Rect_OUT2, "Pct_Rect_OUT2")
        Me.Pct_Rect_OUT2.BackColor = System.Drawing.Color.Blue
        Me.Pct_Rect_OUT2.Name = "Pct_Rect_OUT2"
        Me.Pct_Rect_OUT2.TabStop = False
        ToolTip1.SetToolTip(Me.Pct_Rect_OUT2, resources.GetString("Pct_Rect_OUT2.ToolTip"))
        '
        'Pic_DUT
        '
        resources.ApplyResources(Me.Pic_DUT, "Pic_DUT")
        Me.Pic_DUT.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Pic_DUT.Name = "Pic_DUT"
        Me.Pic_DUT.TabStop = False
        ToolTip1.SetToolTip(Me.Pic_DUT, resources.GetString("Pic_DUT.ToolTip"))
        '
        'Pic_Mask
        '
        resources.ApplyResources(Me.Pic_Mask, "Pic_Mask")
        Me.Pic_Mask.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Pic_Mask.Name = "Pic_Mask"
        Me.Pic_Mask.TabStop = False
        ToolTip1.SetToolTip(Me.Pic_Mask, resources.GetString("Pic_Mask.ToolTip"))
        '
        'Pnl_Bottom
        '
        resources.ApplyResources(Me.Pnl_Bottom, "Pnl_Bottom")
        Me.Pnl_Bottom.Controls.Add(Me.lblStatus)
        Me.Pnl_Bottom.Controls.Add(Me.Pnl_BottomControls)
        Me.Pnl_Bottom.Controls.Add(Me.Pic_DShow)
        Me.Pnl_Bottom.Controls.Add(Me.cboZoom)
        Me.Pnl_Bottom.Controls.Add(Me.Btn_SettingOpen)
        Me.Pnl_Bottom.Controls.Add(Me.lblPos_RGB)
        Me.Pnl_Bottom.Name = "Pnl_Bottom"
        ToolTip1.SetToolTip(Me.Pnl_Bottom, resources.GetString("Pnl_Bottom.ToolTip"))
        '
        'lblStatus
        '
        resources.ApplyResources(Me.lblStatus, "lblStatus")
        Me.lblStatus.BackColor = System.Drawing.Color.Blue
        Me.lblStatus.ForeColor = System.Drawing.Color.White
        Me.lblStatus.Name = "lblStatus"
        ToolTip1.SetToolTip(Me.lblStatus, resources.GetString("lblStatus.ToolTip"))
        '
        'Pnl_BottomControls
        '
        resources.ApplyResources(Me.Pnl_BottomControls, "Pnl_BottomControls")
        Me.Pnl_BottomControls.Controls.Add(Me.btnNGReset)
        Me.Pnl_BottomControls.Controls.Add(Me.pnlOKNG)
        Me.Pnl_BottomControls.Controls.Add(Me.lblAsp)
        Me.Pnl_BottomControls.Controls.Add(Me.lblInspTime)
        Me.Pnl_BottomControls.Controls.Add(Me.prgMain)
        Me.Pnl_BottomControls.Controls.Add(Me.Grb_PicSw)
        Me.Pnl_BottomControls.Controls.Add(Me.Label17)
        Me.Pnl_BottomControls.Controls.Add(Me.txtID)
        Me.Pnl_BottomControls.Controls.Add(Me.btnStop)
        Me.Pnl_BottomControls.Controls.Add(Me.chkSaveImg)
        Me.Pnl_BottomControls.Controls.Add(Me.Btn_Snap)
        Me.Pnl_BottomControls.Controls.Add(Me.Btn_MasterRefresh2)
        Me.Pnl_BottomControls.Name = "Pnl_BottomControls"
        ToolTip1.SetToolTip(Me.Pnl_BottomControls, resources.GetString("Pnl_BottomControls.ToolTip"))
        '
        'btnNGReset
        '
        resources.ApplyResources(Me.btnNGReset, "btnNGReset")
        Me.btnNGReset.BackColor = System.Drawing.Color.Pink
        Me.btnNGReset.Name = "btnNGReset"
        ToolTip1.SetToolTip(Me.btnNGReset, resources.GetString("btnNGReset.ToolTip"))
        Me.btnNGReset.UseVisualStyleBackColor = False
        '
        'pnlOKNG
        '
        resources.ApplyResources(Me.pnlOKNG, "pnlOKNG")
        Me.pnlOKNG.Controls.Add(Me.Pic_ShowOK)
        Me.pnlOKNG.Controls.Add(Me.Pic_ShowNG)
        Me.pnlOKNG.Name = "pnlOKNG"
        ToolTip1.SetToolTip(Me.pnlOKNG, resources.GetString("pnlOKNG.ToolTip"))
        '
        'Pic_ShowOK
        '
        resources.ApplyResources(Me.Pic_ShowOK, "Pic_ShowOK")
        Me.Pic_ShowOK.BackColor = System.Drawing.Color.Transparent
        Me.Pic_ShowOK.Name = "Pic_ShowOK"
        Me.Pic_ShowOK.TabStop = False
        ToolTip1.SetToolTip(Me.Pic_ShowOK, resources.GetString("Pic_ShowOK.ToolTip"))
        '
        'Pic_ShowNG
        '
        resources.ApplyResources(Me.Pic_ShowNG, "Pic_ShowNG")
        Me.Pic_ShowNG.BackColor = System.Drawing.Color.Transparent
        Me.Pic_ShowNG.Name = "Pic_ShowNG"
        Me.Pic_ShowNG.TabStop = False
        ToolTip1.SetToolTip(Me.Pic_ShowNG, resources.GetString("Pic_ShowNG.ToolTip"))
        '
        'lblAsp
        '
        resources.ApplyResources(Me.lblAsp, "lblAsp")
        Me.lblAsp.Name = "lblAsp"
        ToolTip1.SetToolTip(Me.lblAsp, resources.GetString("lblAsp.ToolTip"))
        '
        'lblInspTime
        '
        resources.ApplyResources(Me.lblInspTime, "lblInspTime")
        Me.lblInspTime.Name = "lblInspTime"
        ToolTip1.SetToolTip(Me.lblInspTime, resources.GetString("lblInspTime.ToolTip"))
        '
        'prgMain
        '
        resources.ApplyResources(Me.prgMain, "prgMain")
        Me.prgMain.Name = "prgMain"
        ToolTip1.SetToolTip(Me.prgMain, resources.GetString("prgMain.ToolTip"))
        '
        'Grb_PicSw
        '
        resources.ApplyResources(Me.Grb_PicSw, "Grb_PicSw")
        Me.Grb_PicSw.Controls.Add(Me.Rdo_ViewChange_DUT)
        Me.Grb_PicSw.Controls.Add(Me.Rdo_ViewChange_Msk)
        Me.Grb_PicSw.Controls.Add(Me.Rdo_ViewChange_Mst)
        Me.Grb_PicSw.Controls.Add(Me.Rdo_ViewChange_Li)
        Me.Grb_PicSw.Name = "Grb_PicSw"
        Me.Grb_PicSw.TabStop = False
        ToolTip1.SetToolTip(Me.Grb_PicSw, resources.GetString("Grb_PicSw.ToolTip"))
        '
        'Rdo_ViewChange_DUT
        '
        resources.ApplyResources(Me.Rdo_ViewChange_DUT, "Rdo_ViewChange_DUT")
        Me.Rdo_ViewChange_DUT.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Rdo_ViewChange_DUT.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Rdo_ViewChange_DUT.ForeColor = System.Drawing.Color.Yellow
        Me.Rdo_ViewChange_DUT.Name = "Rdo_ViewChange_DUT"
        Me.Rdo_ViewChange_DUT.TabStop = True
        ToolTip1.SetToolTip(Me.Rdo_ViewChange_DUT, resources.GetString("Rdo_ViewChange_DUT.ToolTip"))
        Me.Rdo_ViewChange_DUT.UseVisualStyleBackColor = False
    End Sub

End Class
