Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    'メモ:  以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMain))
        Me.pr_rdoFocusMax.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.GroupBox14, "GroupBox14")
        Me.GroupBox14.Controls.Add(Me.pr_lblFocusIdx)
        Me.GroupBox14.Controls.Add(Me.pr_chkFocusIdx)
        Me.GroupBox14.Controls.Add(Me.pr_txtFocusMax)
        Me.GroupBox14.Controls.Add(Me.pr_txtFocusMin)
        Me.GroupBox14.Controls.Add(Me.Label119)
        Me.GroupBox14.Controls.Add(Me.Label120)
        Me.GroupBox14.Controls.Add(Me.Label122)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.TabStop = False
        Me.ToolTip1.SetToolTip(Me.GroupBox14, resources.GetString("GroupBox14.ToolTip"))
        resources.ApplyResources(Me.pr_lblFocusIdx, "pr_lblFocusIdx")
        Me.pr_lblFocusIdx.BackColor = System.Drawing.Color.Transparent
        Me.pr_lblFocusIdx.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pr_lblFocusIdx.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.pr_lblFocusIdx.Name = "pr_lblFocusIdx"
        Me.ToolTip1.SetToolTip(Me.pr_lblFocusIdx, resources.GetString("pr_lblFocusIdx.ToolTip"))
        resources.ApplyResources(Me.pr_chkFocusIdx, "pr_chkFocusIdx")
        Me.pr_chkFocusIdx.Name = "pr_chkFocusIdx"
        Me.ToolTip1.SetToolTip(Me.pr_chkFocusIdx, resources.GetString("pr_chkFocusIdx.ToolTip"))
        Me.pr_chkFocusIdx.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.pr_txtFocusMax, "pr_txtFocusMax")
        Me.pr_txtFocusMax.Name = "pr_txtFocusMax"
        Me.ToolTip1.SetToolTip(Me.pr_txtFocusMax, resources.GetString("pr_txtFocusMax.ToolTip"))
        resources.ApplyResources(Me.pr_txtFocusMin, "pr_txtFocusMin")
        Me.pr_txtFocusMin.Name = "pr_txtFocusMin"
        Me.ToolTip1.SetToolTip(Me.pr_txtFocusMin, resources.GetString("pr_txtFocusMin.ToolTip"))
        resources.ApplyResources(Me.Label119, "Label119")
        Me.Label119.Name = "Label119"
        Me.ToolTip1.SetToolTip(Me.Label119, resources.GetString("Label119.ToolTip"))
        resources.ApplyResources(Me.Label120, "Label120")
        Me.Label120.Name = "Label120"
        Me.ToolTip1.SetToolTip(Me.Label120, resources.GetString("Label120.ToolTip"))
        resources.ApplyResources(Me.Label122, "Label122")
        Me.Label122.Name = "Label122"
        Me.ToolTip1.SetToolTip(Me.Label122, resources.GetString("Label122.ToolTip"))
        resources.ApplyResources(Me.pr_cboEdgeSurudosa, "pr_cboEdgeSurudosa")
        Me.pr_cboEdgeSurudosa.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.pr_cboEdgeSurudosa.FormattingEnabled = True
        Me.pr_cboEdgeSurudosa.Items.AddRange(New Object() {resources.GetString("pr_cboEdgeSurudosa.Items"), resources.GetString("pr_cboEdgeSurudosa.Items1"), resources.GetString("pr_cboEdgeSurudosa.Items2"), resources.GetString("pr_cboEdgeSurudosa.Items3"), resources.GetString("pr_cboEdgeSurudosa.Items4"), resources.GetString("pr_cboEdgeSurudosa.Items5"), resources.GetString("pr_cboEdgeSurudosa.Items6"), resources.GetString("pr_cboEdgeSurudosa.Items7"), resources.GetString("pr_cboEdgeSurudosa.Items8")})
        Me.pr_cboEdgeSurudosa.Name = "pr_cboEdgeSurudosa"
        Me.ToolTip1.SetToolTip(Me.pr_cboEdgeSurudosa, resources.GetString("pr_cboEdgeSurudosa.ToolTip"))
        resources.ApplyResources(Me.Label114, "Label114")
        Me.Label114.Name = "Label114"
        Me.ToolTip1.SetToolTip(Me.Label114, resources.GetString("Label114.ToolTip"))
        resources.ApplyResources(Me.Label112, "Label112")
        Me.Label112.Name = "Label112"
        Me.ToolTip1.SetToolTip(Me.Label112, resources.GetString("Label112.ToolTip"))
        resources.ApplyResources(Me.pr_nudNoiseElim, "pr_nudNoiseElim")
        Me.pr_nudNoiseElim.Name = "pr_nudNoiseElim"
        Me.ToolTip1.SetToolTip(Me.pr_nudNoiseElim, resources.GetString("pr_nudNoiseElim.ToolTip"))
        Me.pr_nudNoiseElim.Value = New Decimal(New Integer() {1, 0, 0, 0})
        resources.ApplyResources(Me.Label30, "Label30")
        Me.Label30.BackColor = System.Drawing.Color.Transparent
        Me.Label30.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label30.Name = "Label30"
        Me.ToolTip1.SetToolTip(Me.Label30, resources.GetString("Label30.ToolTip"))
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Controls.Add(Me.pr_Btn_MasterRefresh)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        Me.ToolTip1.SetToolTip(Me.GroupBox2, resources.GetString("GroupBox2.ToolTip"))
        resources.ApplyResources(Me.pr_Btn_MasterRefresh, "pr_Btn_MasterRefresh")
        Me.pr_Btn_MasterRefresh.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.pr_Btn_MasterRefresh.Name = "pr_Btn_MasterRefresh"
        Me.ToolTip1.SetToolTip(Me.pr_Btn_MasterRefresh, resources.GetString("pr_Btn_MasterRefresh.ToolTip"))
        Me.pr_Btn_MasterRefresh.UseVisualStyleBackColor = False
        resources.ApplyResources(Me.pr_pctPlotColor, "pr_pctPlotColor")
        Me.pr_pctPlotColor.BackColor = System.Drawing.Color.Black
        Me.pr_pctPlotColor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pr_pctPlotColor.Name = "pr_pctPlotColor"
        Me.pr_pctPlotColor.TabStop = False
        Me.ToolTip1.SetToolTip(Me.pr_pctPlotColor, resources.GetString("pr_pctPlotColor.ToolTip"))
        resources.ApplyResources(Me.pr_btnSunpouHenkan, "pr_btnSunpouHenkan")
        Me.pr_btnSunpouHenkan.Name = "pr_btnSunpouHenkan"
        Me.ToolTip1.SetToolTip(Me.pr_btnSunpouHenkan, resources.GetString("pr_btnSunpouHenkan.ToolTip"))
        Me.pr_btnSunpouHenkan.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.pr_nudPlotWidth, "pr_nudPlotWidth")
        Me.pr_nudPlotWidth.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.pr_nudPlotWidth.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.pr_nudPlotWidth.Name = "pr_nudPlotWidth"
        Me.ToolTip1.SetToolTip(Me.pr_nudPlotWidth, resources.GetString("pr_nudPlotWidth.ToolTip"))
        Me.pr_nudPlotWidth.Value = New Decimal(New Integer() {1, 0, 0, 0})
        resources.ApplyResources(Me.pr_btnPlotColor, "pr_btnPlotColor")
        Me.pr_btnPlotColor.Name = "pr_btnPlotColor"
        Me.ToolTip1.SetToolTip(Me.pr_btnPlotColor, resources.GetString("pr_btnPlotColor.ToolTip"))
        Me.pr_btnPlotColor.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.Label50, "Label50")
        Me.Label50.Name = "Label50"
        Me.ToolTip1.SetToolTip(Me.Label50, resources.GetString("Label50.ToolTip"))
        resources.ApplyResources(Me.tabpageKizuButsu, "tabpageKizuButsu")
        Me.tabpageKizuButsu.Controls.Add(Me.kb_cboBGStripe)
        Me.tabpageKizuButsu.Controls.Add(Me.Label54)
        Me.tabpageKizuButsu.Controls.Add(Me.GroupBox11)
        Me.tabpageKizuButsu.Controls.Add(Me.GroupBox10)
        Me.tabpageKizuButsu.Controls.Add(Me.Label100)
        Me.tabpageKizuButsu.Controls.Add(Me.Label64)
        Me.tabpageKizuButsu.Controls.Add(Me.kb_nudOKCountMin)
        Me.tabpageKizuButsu.Controls.Add(Me.kb_pnlPerifMaxW)
        Me.tabpageKizuButsu.Controls.Add(Me.kb_cboEvalColor)
        Me.tabpageKizuButsu.Controls.Add(Me.kb_chkCountMode)
        Me.tabpageKizuButsu.Controls.Add(Me.kb_chkMisshu)
        Me.tabpageKizuButsu.Controls.Add(Me.kb_nudDetectSizeMin)
        Me.tabpageKizuButsu.Controls.Add(Me.kb_lblSunpouHenkan)
        Me.tabpageKizuButsu.Controls.Add(Me.Label24)
        Me.tabpageKizuButsu.Controls.Add(Me.kb_btnSunpouHenkan)
        Me.tabpageKizuButsu.Controls.Add(Me.Label55)
        Me.tabpageKizuButsu.Controls.Add(Me.kb_chkInvertOKNG)
        Me.tabpageKizuButsu.Controls.Add(Me.kb_chkLimitWidth)
        Me.tabpageKizuButsu.Controls.Add(Me.Label65)
        Me.tabpageKizuButsu.Controls.Add(Me.kb_lblNGKosuu)
        Me.tabpageKizuButsu.Controls.Add(Me.kb_cboBW)
        Me.tabpageKizuButsu.Controls.Add(Me.kb_nudOKCountMax)
        Me.tabpageKizuButsu.Controls.Add(Me.kb_btnKobetsu)
        Me.tabpageKizuButsu.Controls.Add(Me.kb_nudNoiseJokyo)
        Me.tabpageKizuButsu.Controls.Add(Me.Label56)
        Me.tabpageKizuButsu.Controls.Add(Me.kb_nudKidosa)
        Me.tabpageKizuButsu.Controls.Add(Me.kb_nudDetectSizeMax)
        Me.tabpageKizuButsu.Controls.Add(Me.kb_nudHaba)
        Me.tabpageKizuButsu.Controls.Add(Me.Label111)
        Me.tabpageKizuButsu.Controls.Add(Me.Label53)
        Me.tabpageKizuButsu.Controls.Add(Me.Label27)
        Me.tabpageKizuButsu.Controls.Add(Me.Label8)
        Me.tabpageKizuButsu.Controls.Add(Me.Label2)
        Me.tabpageKizuButsu.Controls.Add(Me.kb_nudGainAdjMax)
        Me.tabpageKizuButsu.Controls.Add(Me.kb_nudGainAdjMin)
        Me.tabpageKizuButsu.Controls.Add(Me.kb_nudGainAdjRange)
        Me.tabpageKizuButsu.Controls.Add(Me.kb_chkAutoGain)
        Me.tabpageKizuButsu.Controls.Add(Me.kb_chkMeidosa)
        Me.tabpageKizuButsu.Controls.Add(Me.kb_lblMeidosa)
        Me.tabpageKizuButsu.Controls.Add(Me.kb_lblAutoGain2)
        Me.tabpageKizuButsu.Controls.Add(Me.kb_lblAutoGain3)
        Me.tabpageKizuButsu.Controls.Add(Me.kb_lblAutoGain1)
        Me.tabpageKizuButsu.Controls.Add(Me.kb_pnlCountMode)
        Me.tabpageKizuButsu.Name = "tabpageKizuButsu"
        Me.ToolTip1.SetToolTip(Me.tabpageKizuButsu, resources.GetString("tabpageKizuButsu.ToolTip"))
        Me.tabpageKizuButsu.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.kb_cboBGStripe, "kb_cboBGStripe")
        Me.kb_cboBGStripe.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.kb_cboBGStripe.FormattingEnabled = True
        Me.kb_cboBGStripe.Items.AddRange(New Object() {resources.GetString("kb_cboBGStripe.Items"), resources.GetString("kb_cboBGStripe.Items1"), resources.GetString("kb_cboBGStripe.Items2"), resources.GetString("kb_cboBGStripe.Items3")})
        Me.kb_cboBGStripe.Name = "kb_cboBGStripe"
        Me.ToolTip1.SetToolTip(Me.kb_cboBGStripe, resources.GetString("kb_cboBGStripe.ToolTip"))
        resources.ApplyResources(Me.Label54, "Label54")
        Me.Label54.BackColor = System.Drawing.Color.Transparent
        Me.Label54.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label54.Name = "Label54"
        Me.ToolTip1.SetToolTip(Me.Label54, resources.GetString("Label54.ToolTip"))
        resources.ApplyResources(Me.GroupBox11, "GroupBox11")
        Me.GroupBox11.Controls.Add(Me.kb_btnAddDetectedPixels)
        Me.GroupBox11.Controls.Add(Me.kb_Btn_MaskPaint)
        Me.GroupBox11.Controls.Add(Me.kb_cboMaskNo)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.TabStop = False
        Me.ToolTip1.SetToolTip(Me.GroupBox11, resources.GetString("GroupBox11.ToolTip"))
        resources.ApplyResources(Me.kb_btnAddDetectedPixels, "kb_btnAddDetectedPixels")
        Me.kb_btnAddDetectedPixels.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.kb_btnAddDetectedPixels.Name = "kb_btnAddDetectedPixels"
        Me.ToolTip1.SetToolTip(Me.kb_btnAddDetectedPixels, resources.GetString("kb_btnAddDetectedPixels.ToolTip"))
        Me.kb_btnAddDetectedPixels.UseVisualStyleBackColor = False
        resources.ApplyResources(Me.kb_Btn_MaskPaint, "kb_Btn_MaskPaint")
        Me.kb_Btn_MaskPaint.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.kb_Btn_MaskPaint.Name = "kb_Btn_MaskPaint"
        Me.ToolTip1.SetToolTip(Me.kb_Btn_MaskPaint, resources.GetString("kb_Btn_MaskPaint.ToolTip"))
        Me.kb_Btn_MaskPaint.UseVisualStyleBackColor = False
        resources.ApplyResources(Me.kb_cboMaskNo, "kb_cboMaskNo")
        Me.kb_cboMaskNo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.kb_cboMaskNo.FormattingEnabled = True
        Me.kb_cboMaskNo.Items.AddRange(New Object() {resources.GetString("kb_cboMaskNo.Items"), resources.GetString("kb_cboMaskNo.Items1"), resources.GetString("kb_cboMaskNo.Items2"), resources.GetString("kb_cboMaskNo.Items3")})
        Me.kb_cboMaskNo.Name = "kb_cboMaskNo"
        Me.ToolTip1.SetToolTip(Me.kb_cboMaskNo, resources.GetString("kb_cboMaskNo.ToolTip"))
        resources.ApplyResources(Me.GroupBox10, "GroupBox10")
        Me.GroupBox10.Controls.Add(Me.kb_Btn_MasterRefresh)
        Me.GroupBox10.Controls.Add(Me.kb_Btn_MasterLoad)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.TabStop = False
        Me.ToolTip1.SetToolTip(Me.GroupBox10, resources.GetString("GroupBox10.ToolTip"))
        resources.ApplyResources(Me.kb_Btn_MasterRefresh, "kb_Btn_MasterRefresh")
        Me.kb_Btn_MasterRefresh.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.kb_Btn_MasterRefresh.Name = "kb_Btn_MasterRefresh"
        Me.ToolTip1.SetToolTip(Me.kb_Btn_MasterRefresh, resources.GetString("kb_Btn_MasterRefresh.ToolTip"))
        Me.kb_Btn_MasterRefresh.UseVisualStyleBackColor = False
        resources.ApplyResources(Me.kb_Btn_MasterLoad, "kb_Btn_MasterLoad")
        Me.kb_Btn_MasterLoad.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.kb_Btn_MasterLoad.Name = "kb_Btn_MasterLoad"
        Me.ToolTip1.SetToolTip(Me.kb_Btn_MasterLoad, resources.GetString("kb_Btn_MasterLoad.ToolTip"))
        Me.kb_Btn_MasterLoad.UseVisualStyleBackColor = False
        resources.ApplyResources(Me.Label100, "Label100")
        Me.Label100.BackColor = System.Drawing.Color.Transparent
        Me.Label100.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label100.Name = "Label100"
        Me.ToolTip1.SetToolTip(Me.Label100, resources.GetString("Label100.ToolTip"))
        resources.ApplyResources(Me.Label64, "Label64")
        Me.Label64.BackColor = System.Drawing.Color.Transparent
        Me.Label64.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label64.Name = "Label64"
        Me.ToolTip1.SetToolTip(Me.Label64, resources.GetString("Label64.ToolTip"))
        resources.ApplyResources(Me.kb_nudOKCountMin, "kb_nudOKCountMin")
        Me.kb_nudOKCountMin.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.kb_nudOKCountMin.Name = "kb_nudOKCountMin"
        Me.ToolTip1.SetToolTip(Me.kb_nudOKCountMin, resources.GetString("kb_nudOKCountMin.ToolTip"))
        resources.ApplyResources(Me.kb_pnlPerifMaxW, "kb_pnlPerifMaxW")
        Me.kb_pnlPerifMaxW.Controls.Add(Me.kb_rdoCalcPeripheral)
        Me.kb_pnlPerifMaxW.Controls.Add(Me.kb_rdoCalcMaxWidth)
        Me.kb_pnlPerifMaxW.Name = "kb_pnlPerifMaxW"
        Me.ToolTip1.SetToolTip(Me.kb_pnlPerifMaxW, resources.GetString("kb_pnlPerifMaxW.ToolTip"))
        resources.ApplyResources(Me.kb_rdoCalcPeripheral, "kb_rdoCalcPeripheral")
        Me.kb_rdoCalcPeripheral.Name = "kb_rdoCalcPeripheral"
        Me.kb_rdoCalcPeripheral.TabStop = True
        Me.ToolTip1.SetToolTip(Me.kb_rdoCalcPeripheral, resources.GetString("kb_rdoCalcPeripheral.ToolTip"))
        Me.kb_rdoCalcPeripheral.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.kb_rdoCalcMaxWidth, "kb_rdoCalcMaxWidth")
        Me.kb_rdoCalcMaxWidth.Name = "kb_rdoCalcMaxWidth"
        Me.kb_rdoCalcMaxWidth.TabStop = True
        Me.ToolTip1.SetToolTip(Me.kb_rdoCalcMaxWidth, resources.GetString("kb_rdoCalcMaxWidth.ToolTip"))
        Me.kb_rdoCalcMaxWidth.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.kb_cboEvalColor, "kb_cboEvalColor")
        Me.kb_cboEvalColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.kb_cboEvalColor.FormattingEnabled = True
        Me.kb_cboEvalColor.Items.AddRange(New Object() {resources.GetString("kb_cboEvalColor.Items"), resources.GetString("kb_cboEvalColor.Items1"), resources.GetString("kb_cboEvalColor.Items2")})
        Me.kb_cboEvalColor.Name = "kb_cboEvalColor"
        Me.ToolTip1.SetToolTip(Me.kb_cboEvalColor, resources.GetString("kb_cboEvalColor.ToolTip"))
        resources.ApplyResources(Me.kb_chkCountMode, "kb_chkCountMode")
        Me.kb_chkCountMode.Name = "kb_chkCountMode"
        Me.ToolTip1.SetToolTip(Me.kb_chkCountMode, resources.GetString("kb_chkCountMode.ToolTip"))
        Me.kb_chkCountMode.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.kb_chkMisshu, "kb_chkMisshu")
        Me.kb_chkMisshu.Name = "kb_chkMisshu"
        Me.ToolTip1.SetToolTip(Me.kb_chkMisshu, resources.GetString("kb_chkMisshu.ToolTip"))
        Me.kb_chkMisshu.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.kb_nudDetectSizeMin, "kb_nudDetectSizeMin")
        Me.kb_nudDetectSizeMin.DecimalPlaces = 1
        Me.kb_nudDetectSizeMin.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.kb_nudDetectSizeMin.Name = "kb_nudDetectSizeMin"
        Me.ToolTip1.SetToolTip(Me.kb_nudDetectSizeMin, resources.GetString("kb_nudDetectSizeMin.ToolTip"))
        Me.kb_nudDetectSizeMin.Value = New Decimal(New Integer() {1, 0, 0, 0})
        resources.ApplyResources(Me.kb_lblSunpouHenkan, "kb_lblSunpouHenkan")
        Me.kb_lblSunpouHenkan.BackColor = System.Drawing.Color.Transparent
        Me.kb_lblSunpouHenkan.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.kb_lblSunpouHenkan.Name = "kb_lblSunpouHenkan"
        Me.ToolTip1.SetToolTip(Me.kb_lblSunpouHenkan, resources.GetString("kb_lblSunpouHenkan.ToolTip"))
        resources.ApplyResources(Me.Label24, "Label24")
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label24.Name = "Label24"
        Me.ToolTip1.SetToolTip(Me.Label24, resources.GetString("Label24.ToolTip"))
        resources.ApplyResources(Me.kb_btnSunpouHenkan, "kb_btnSunpouHenkan")
        Me.kb_btnSunpouHenkan.Name = "kb_btnSunpouHenkan"
        Me.ToolTip1.SetToolTip(Me.kb_btnSunpouHenkan, resources.GetString("kb_btnSunpouHenkan.ToolTip"))
        Me.kb_btnSunpouHenkan.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.Label55, "Label55")
        Me.Label55.BackColor = System.Drawing.Color.Transparent
        Me.Label55.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label55.Name = "Label55"
        Me.ToolTip1.SetToolTip(Me.Label55, resources.GetString("Label55.ToolTip"))
        resources.ApplyResources(Me.kb_chkInvertOKNG, "kb_chkInvertOKNG")
        Me.kb_chkInvertOKNG.Name = "kb_chkInvertOKNG"
        Me.ToolTip1.SetToolTip(Me.kb_chkInvertOKNG, resources.GetString("kb_chkInvertOKNG.ToolTip"))
        Me.kb_chkInvertOKNG.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.kb_chkLimitWidth, "kb_chkLimitWidth")
        Me.kb_chkLimitWidth.Name = "kb_chkLimitWidth"
        Me.ToolTip1.SetToolTip(Me.kb_chkLimitWidth, resources.GetString("kb_chkLimitWidth.ToolTip"))
        Me.kb_chkLimitWidth.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.Label65, "Label65")
        Me.Label65.BackColor = System.Drawing.Color.Transparent
        Me.Label65.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label65.Name = "Label65"
        Me.ToolTip1.SetToolTip(Me.Label65, resources.GetString("Label65.ToolTip"))
        resources.ApplyResources(Me.kb_lblNGKosuu, "kb_lblNGKosuu")
        Me.kb_lblNGKosuu.BackColor = System.Drawing.Color.Transparent
        Me.kb_lblNGKosuu.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.kb_lblNGKosuu.Name = "kb_lblNGKosuu"
        Me.ToolTip1.SetToolTip(Me.kb_lblNGKosuu, resources.GetString("kb_lblNGKosuu.ToolTip"))
        resources.ApplyResources(Me.kb_cboBW, "kb_cboBW")
        Me.kb_cboBW.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.kb_cboBW.FormattingEnabled = True
        Me.kb_cboBW.Items.AddRange(New Object() {resources.GetString("kb_cboBW.Items"), resources.GetString("kb_cboBW.Items1"), resources.GetString("kb_cboBW.Items2")})
        Me.kb_cboBW.Name = "kb_cboBW"
        Me.ToolTip1.SetToolTip(Me.kb_cboBW, resources.GetString("kb_cboBW.ToolTip"))
        resources.ApplyResources(Me.kb_nudOKCountMax, "kb_nudOKCountMax")
        Me.kb_nudOKCountMax.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.kb_nudOKCountMax.Name = "kb_nudOKCountMax"
        Me.ToolTip1.SetToolTip(Me.kb_nudOKCountMax, resources.GetString("kb_nudOKCountMax.ToolTip"))
        resources.ApplyResources(Me.kb_btnKobetsu, "kb_btnKobetsu")
        Me.kb_btnKobetsu.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.kb_btnKobetsu.Name = "kb_btnKobetsu"
        Me.ToolTip1.SetToolTip(Me.kb_btnKobetsu, resources.GetString("kb_btnKobetsu.ToolTip"))
        Me.kb_btnKobetsu.UseVisualStyleBackColor = False
        resources.ApplyResources(Me.kb_nudNoiseJokyo, "kb_nudNoiseJokyo")
        Me.kb_nudNoiseJokyo.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.kb_nudNoiseJokyo.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.kb_nudNoiseJokyo.Name = "kb_nudNoiseJokyo"
        Me.ToolTip1.SetToolTip(Me.kb_nudNoiseJokyo, resources.GetString("kb_nudNoiseJokyo.ToolTip"))
        Me.kb_nudNoiseJokyo.Value = New Decimal(New Integer() {1, 0, 0, 0})
        resources.ApplyResources(Me.Label56, "Label56")
        Me.Label56.BackColor = System.Drawing.Color.Transparent
        Me.Label56.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label56.Name = "Label56"
        Me.ToolTip1.SetToolTip(Me.Label56, resources.GetString("Label56.ToolTip"))
        resources.ApplyResources(Me.kb_nudKidosa, "kb_nudKidosa")
        Me.kb_nudKidosa.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.kb_nudKidosa.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.kb_nudKidosa.Name = "kb_nudKidosa"
        Me.ToolTip1.SetToolTip(Me.kb_nudKidosa, resources.GetString("kb_nudKidosa.ToolTip"))
        Me.kb_nudKidosa.Value = New Decimal(New Integer() {1, 0, 0, 0})
        resources.ApplyResources(Me.kb_nudDetectSizeMax, "kb_nudDetectSizeMax")
        Me.kb_nudDetectSizeMax.DecimalPlaces = 1
        Me.kb_nudDetectSizeMax.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.kb_nudDetectSizeMax.Name = "kb_nudDetectSizeMax"
        Me.ToolTip1.SetToolTip(Me.kb_nudDetectSizeMax, resources.GetString("kb_nudDetectSizeMax.ToolTip"))
        Me.kb_nudDetectSizeMax.Value = New Decimal(New Integer() {9999, 0, 0, 0})
        resources.ApplyResources(Me.kb_nudHaba, "kb_nudHaba")
        Me.kb_nudHaba.Increment = New Decimal(New Integer() {2, 0, 0, 0})
        Me.kb_nudHaba.Maximum = New Decimal(New Integer() {998, 0, 0, 0})
        Me.kb_nudHaba.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.kb_nudHaba.Name = "kb_nudHaba"
        Me.ToolTip1.SetToolTip(Me.kb_nudHaba, resources.GetString("kb_nudHaba.ToolTip"))
        Me.kb_nudHaba.Value = New Decimal(New Integer() {2, 0, 0, 0})
        resources.ApplyResources(Me.Label111, "Label111")
        Me.Label111.BackColor = System.Drawing.Color.Transparent
        Me.Label111.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label111.Name = "Label111"
        Me.ToolTip1.SetToolTip(Me.Label111, resources.GetString("Label111.ToolTip"))
        resources.ApplyResources(Me.Label53, "Label53")
        Me.Label53.BackColor = System.Drawing.Color.Transparent
        Me.Label53.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label53.Name = "Label53"
        Me.ToolTip1.SetToolTip(Me.Label53, resources.GetString("Label53.ToolTip"))
        resources.ApplyResources(Me.Label27, "Label27")
        Me.Label27.BackColor = System.Drawing.Color.Transparent
        Me.Label27.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label27.Name = "Label27"
        Me.ToolTip1.SetToolTip(Me.Label27, resources.GetString("Label27.ToolTip"))
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label8.Name = "Label8"
        Me.ToolTip1.SetToolTip(Me.Label8, resources.GetString("Label8.ToolTip"))
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label2.Name = "Label2"
        Me.ToolTip1.SetToolTip(Me.Label2, resources.GetString("Label2.ToolTip"))
        resources.ApplyResources(Me.kb_nudGainAdjMax, "kb_nudGainAdjMax")
        Me.kb_nudGainAdjMax.Maximum = New Decimal(New Integer() {1023, 0, 0, 0})
        Me.kb_nudGainAdjMax.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.kb_nudGainAdjMax.Name = "kb_nudGainAdjMax"
        Me.ToolTip1.SetToolTip(Me.kb_nudGainAdjMax, resources.GetString("kb_nudGainAdjMax.ToolTip"))
        Me.kb_nudGainAdjMax.Value = New Decimal(New Integer() {64, 0, 0, 0})
        resources.ApplyResources(Me.kb_nudGainAdjMin, "kb_nudGainAdjMin")
        Me.kb_nudGainAdjMin.Maximum = New Decimal(New Integer() {1023, 0, 0, 0})
        Me.kb_nudGainAdjMin.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.kb_nudGainAdjMin.Name = "kb_nudGainAdjMin"
        Me.ToolTip1.SetToolTip(Me.kb_nudGainAdjMin, resources.GetString("kb_nudGainAdjMin.ToolTip"))
        Me.kb_nudGainAdjMin.Value = New Decimal(New Integer() {1, 0, 0, 0})
        resources.ApplyResources(Me.kb_nudGainAdjRange, "kb_nudGainAdjRange")
        Me.kb_nudGainAdjRange.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.kb_nudGainAdjRange.Name = "kb_nudGainAdjRange"
        Me.ToolTip1.SetToolTip(Me.kb_nudGainAdjRange, resources.GetString("kb_nudGainAdjRange.ToolTip"))
        Me.kb_nudGainAdjRange.Value = New Decimal(New Integer() {7, 0, 0, 0})
        resources.ApplyResources(Me.kb_chkAutoGain, "kb_chkAutoGain")
        Me.kb_chkAutoGain.Checked = True
        Me.kb_chkAutoGain.CheckState = System.Windows.Forms.CheckState.Checked
        Me.kb_chkAutoGain.Name = "kb_chkAutoGain"
        Me.ToolTip1.SetToolTip(Me.kb_chkAutoGain, resources.GetString("kb_chkAutoGain.ToolTip"))
        Me.kb_chkAutoGain.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.kb_chkMeidosa, "kb_chkMeidosa")
        Me.kb_chkMeidosa.Checked = True
        Me.kb_chkMeidosa.CheckState = System.Windows.Forms.CheckState.Checked
        Me.kb_chkMeidosa.Name = "kb_chkMeidosa"
        Me.ToolTip1.SetToolTip(Me.kb_chkMeidosa, resources.GetString("kb_chkMeidosa.ToolTip"))
        Me.kb_chkMeidosa.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.kb_lblMeidosa, "kb_lblMeidosa")
        Me.kb_lblMeidosa.BackColor = System.Drawing.Color.Transparent
        Me.kb_lblMeidosa.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.kb_lblMeidosa.Name = "kb_lblMeidosa"
        Me.ToolTip1.SetToolTip(Me.kb_lblMeidosa, resources.GetString("kb_lblMeidosa.ToolTip"))
        resources.ApplyResources(Me.kb_lblAutoGain2, "kb_lblAutoGain2")
        Me.kb_lblAutoGain2.BackColor = System.Drawing.Color.Transparent
        Me.kb_lblAutoGain2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.kb_lblAutoGain2.Name = "kb_lblAutoGain2"
        Me.ToolTip1.SetToolTip(Me.kb_lblAutoGain2, resources.GetString("kb_lblAutoGain2.ToolTip"))
        resources.ApplyResources(Me.kb_lblAutoGain3, "kb_lblAutoGain3")
        Me.kb_lblAutoGain3.BackColor = System.Drawing.Color.Transparent
        Me.kb_lblAutoGain3.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.kb_lblAutoGain3.Name = "kb_lblAutoGain3"
        Me.ToolTip1.SetToolTip(Me.kb_lblAutoGain3, resources.GetString("kb_lblAutoGain3.ToolTip"))
        resources.ApplyResources(Me.kb_lblAutoGain1, "kb_lblAutoGain1")
        Me.kb_lblAutoGain1.BackColor = System.Drawing.Color.Transparent
        Me.kb_lblAutoGain1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.kb_lblAutoGain1.Name = "kb_lblAutoGain1"
        Me.ToolTip1.SetToolTip(Me.kb_lblAutoGain1, resources.GetString("kb_lblAutoGain1.ToolTip"))
        resources.ApplyResources(Me.kb_pnlCountMode, "kb_pnlCountMode")
        Me.kb_pnlCountMode.Controls.Add(Me.kb_nudCountSzMax_Perc)
        Me.kb_pnlCountMode.Controls.Add(Me.kb_nudCountSzMin_Perc)
        Me.kb_pnlCountMode.Controls.Add(Me.kb_chkCountSzMax)
        Me.kb_pnlCountMode.Controls.Add(Me.kb_chkCountSzMin)
        Me.kb_pnlCountMode.Controls.Add(Me.Label115)
        Me.kb_pnlCountMode.Name = "kb_pnlCountMode"
        Me.ToolTip1.SetToolTip(Me.kb_pnlCountMode, resources.GetString("kb_pnlCountMode.ToolTip"))
        resources.ApplyResources(Me.kb_nudCountSzMax_Perc, "kb_nudCountSzMax_Perc")
        Me.kb_nudCountSzMax_Perc.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.kb_nudCountSzMax_Perc.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.kb_nudCountSzMax_Perc.Name = "kb_nudCountSzMax_Perc"
        Me.ToolTip1.SetToolTip(Me.kb_nudCountSzMax_Perc, resources.GetString("kb_nudCountSzMax_Perc.ToolTip"))
        Me.kb_nudCountSzMax_Perc.Value = New Decimal(New Integer() {1, 0, 0, 0})
        resources.ApplyResources(Me.kb_nudCountSzMin_Perc, "kb_nudCountSzMin_Perc")
        Me.kb_nudCountSzMin_Perc.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.kb_nudCountSzMin_Perc.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.kb_nudCountSzMin_Perc.Name = "kb_nudCountSzMin_Perc"
        Me.ToolTip1.SetToolTip(Me.kb_nudCountSzMin_Perc, resources.GetString("kb_nudCountSzMin_Perc.ToolTip"))
        Me.kb_nudCountSzMin_Perc.Value = New Decimal(New Integer() {1, 0, 0, 0})
        resources.ApplyResources(Me.kb_chkCountSzMax, "kb_chkCountSzMax")
        Me.kb_chkCountSzMax.Name = "kb_chkCountSzMax"
        Me.ToolTip1.SetToolTip(Me.kb_chkCountSzMax, resources.GetString("kb_chkCountSzMax.ToolTip"))
        Me.kb_chkCountSzMax.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.kb_chkCountSzMin, "kb_chkCountSzMin")
        Me.kb_chkCountSzMin.Name = "kb_chkCountSzMin"
        Me.ToolTip1.SetToolTip(Me.kb_chkCountSzMin, resources.GetString("kb_chkCountSzMin.ToolTip"))
        Me.kb_chkCountSzMin.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.Label115, "Label115")
        Me.Label115.BackColor = System.Drawing.Color.Transparent
        Me.Label115.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label115.Name = "Label115"
        Me.ToolTip1.SetToolTip(Me.Label115, resources.GetString("Label115.ToolTip"))
        resources.ApplyResources(Me.tabpageBCR, "tabpageBCR")
        Me.tabpageBCR.Controls.Add(Me.grbFormat)
        Me.tabpageBCR.Controls.Add(Me.cr_rdoOCR)
        Me.tabpageBCR.Controls.Add(Me.cr_rdoCodeRead)
        Me.tabpageBCR.Controls.Add(Me.cr_txtResult)
        Me.tabpageBCR.Controls.Add(Me.cr_btnKobetsu)
        Me.tabpageBCR.Controls.Add(Me.GroupBox13)
        Me.tabpageBCR.Controls.Add(Me.GroupBox12)
        Me.tabpageBCR.Controls.Add(Me.Label14)
        Me.tabpageBCR.Controls.Add(Me.Label66)
        Me.tabpageBCR.Controls.Add(Me.cr_Btn_MasterRefresh)
        Me.tabpageBCR.Name = "tabpageBCR"
        Me.ToolTip1.SetToolTip(Me.tabpageBCR, resources.GetString("tabpageBCR.ToolTip"))
        Me.tabpageBCR.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.grbFormat, "grbFormat")
        Me.grbFormat.Controls.Add(Me.cr_chkFmt_Space)
        Me.grbFormat.Controls.Add(Me.cr_chkFmtMultiline)
        Me.grbFormat.Controls.Add(Me.cr_chkFmtSymbol)
        Me.grbFormat.Controls.Add(Me.CheckFmtLowercaseAbc)
        Me.grbFormat.Controls.Add(Me.CheckFmtUppercaseAbc)
        Me.grbFormat.Controls.Add(Me.cr_chkFmt012)
        Me.grbFormat.Controls.Add(Me.cr_txtFmtSymbol)
        Me.grbFormat.Name = "grbFormat"
        Me.grbFormat.TabStop = False
        Me.ToolTip1.SetToolTip(Me.grbFormat, resources.GetString("grbFormat.ToolTip"))
        resources.ApplyResources(Me.cr_chkFmt_Space, "cr_chkFmt_Space")
        Me.cr_chkFmt_Space.Checked = True
        Me.cr_chkFmt_Space.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cr_chkFmt_Space.Name = "cr_chkFmt_Space"
        Me.ToolTip1.SetToolTip(Me.cr_chkFmt_Space, resources.GetString("cr_chkFmt_Space.ToolTip"))
        Me.cr_chkFmt_Space.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.cr_chkFmtMultiline, "cr_chkFmtMultiline")
        Me.cr_chkFmtMultiline.Checked = True
        Me.cr_chkFmtMultiline.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cr_chkFmtMultiline.Name = "cr_chkFmtMultiline"
        Me.ToolTip1.SetToolTip(Me.cr_chkFmtMultiline, resources.GetString("cr_chkFmtMultiline.ToolTip"))
        Me.cr_chkFmtMultiline.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.cr_chkFmtSymbol, "cr_chkFmtSymbol")
        Me.cr_chkFmtSymbol.Checked = True
        Me.cr_chkFmtSymbol.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cr_chkFmtSymbol.Name = "cr_chkFmtSymbol"
        Me.ToolTip1.SetToolTip(Me.cr_chkFmtSymbol, resources.GetString("cr_chkFmtSymbol.ToolTip"))
        Me.cr_chkFmtSymbol.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.CheckFmtLowercaseAbc, "cr_chkFmt_abc")
        Me.CheckFmtLowercaseAbc.Checked = True
        Me.CheckFmtLowercaseAbc.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckFmtLowercaseAbc.Name = "cr_chkFmt_abc"
        Me.ToolTip1.SetToolTip(Me.CheckFmtLowercaseAbc, resources.GetString("cr_chkFmt_abc.ToolTip"))
        Me.CheckFmtLowercaseAbc.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.CheckFmtUppercaseAbc, "cr_chkFmtABC")
        Me.CheckFmtUppercaseAbc.Checked = True
        Me.CheckFmtUppercaseAbc.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckFmtUppercaseAbc.Name = "cr_chkFmtABC"
        Me.ToolTip1.SetToolTip(Me.CheckFmtUppercaseAbc, resources.GetString("cr_chkFmtABC.ToolTip"))
        Me.CheckFmtUppercaseAbc.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.cr_chkFmt012, "cr_chkFmt012")
        Me.cr_chkFmt012.Checked = True
        Me.cr_chkFmt012.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cr_chkFmt012.Name = "cr_chkFmt012"
        Me.ToolTip1.SetToolTip(Me.cr_chkFmt012, resources.GetString("cr_chkFmt012.ToolTip"))
        Me.cr_chkFmt012.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.cr_txtFmtSymbol, "cr_txtFmtSymbol")
        Me.cr_txtFmtSymbol.Name = "cr_txtFmtSymbol"
        Me.ToolTip1.SetToolTip(Me.cr_txtFmtSymbol, resources.GetString("cr_txtFmtSymbol.ToolTip"))
        resources.ApplyResources(Me.cr_rdoOCR, "cr_rdoOCR")
        Me.cr_rdoOCR.Name = "cr_rdoOCR"
        Me.ToolTip1.SetToolTip(Me.cr_rdoOCR, resources.GetString("cr_rdoOCR.ToolTip"))
        Me.cr_rdoOCR.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.cr_rdoCodeRead, "cr_rdoCodeRead")
        Me.cr_rdoCodeRead.Checked = True
        Me.cr_rdoCodeRead.Name = "cr_rdoCodeRead"
        Me.cr_rdoCodeRead.TabStop = True
        Me.ToolTip1.SetToolTip(Me.cr_rdoCodeRead, resources.GetString("cr_rdoCodeRead.ToolTip"))
        Me.cr_rdoCodeRead.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.cr_txtResult, "cr_txtResult")
        Me.cr_txtResult.Name = "cr_txtResult"
        Me.ToolTip1.SetToolTip(Me.cr_txtResult, resources.GetString("cr_txtResult.ToolTip"))
        resources.ApplyResources(Me.cr_btnKobetsu, "cr_btnKobetsu")
        Me.cr_btnKobetsu.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cr_btnKobetsu.Name = "cr_btnKobetsu"
        Me.ToolTip1.SetToolTip(Me.cr_btnKobetsu, resources.GetString("cr_btnKobetsu.ToolTip"))
        Me.cr_btnKobetsu.UseVisualStyleBackColor = False
        resources.ApplyResources(Me.GroupBox13, "GroupBox13")
        Me.GroupBox13.Controls.Add(Me.cr_nudNumJudgeH)
        Me.GroupBox13.Controls.Add(Me.cr_nudNumJudgeL)
        Me.GroupBox13.Controls.Add(Me.cr_chkNumJudge)
        Me.GroupBox13.Controls.Add(Me.cr_lblStrComp2)
        Me.GroupBox13.Controls.Add(Me.cr_chkSubstring)
        Me.GroupBox13.Controls.Add(Me.cr_nudSubStringEnd)
        Me.GroupBox13.Controls.Add(Me.cr_nudSubStringStart)
        Me.GroupBox13.Controls.Add(Me.cr_NudCompFrame)
        Me.GroupBox13.Controls.Add(Me.cr_lblStrComp0)
        Me.GroupBox13.Controls.Add(Me.cr_chkCompWithOtherFrame)
        Me.GroupBox13.Controls.Add(Me.cr_chkIncludeString)
        Me.GroupBox13.Controls.Add(Me.cr_txtIncludeString)
        Me.GroupBox13.Controls.Add(Me.cr_lblStrComp1)
        Me.GroupBox13.Controls.Add(Me.Label143)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.TabStop = False
        Me.ToolTip1.SetToolTip(Me.GroupBox13, resources.GetString("GroupBox13.ToolTip"))
        resources.ApplyResources(Me.cr_nudNumJudgeH, "cr_nudNumJudgeH")
        Me.cr_nudNumJudgeH.DecimalPlaces = 2
        Me.cr_nudNumJudgeH.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.cr_nudNumJudgeH.Minimum = New Decimal(New Integer() {99998, 0, 0, -2147483648})
        Me.cr_nudNumJudgeH.Name = "cr_nudNumJudgeH"
        Me.ToolTip1.SetToolTip(Me.cr_nudNumJudgeH, resources.GetString("cr_nudNumJudgeH.ToolTip"))
        Me.cr_nudNumJudgeH.Value = New Decimal(New Integer() {100, 0, 0, 0})
        resources.ApplyResources(Me.cr_nudNumJudgeL, "cr_nudNumJudgeL")
        Me.cr_nudNumJudgeL.DecimalPlaces = 2
        Me.cr_nudNumJudgeL.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.cr_nudNumJudgeL.Minimum = New Decimal(New Integer() {99998, 0, 0, -2147483648})
        Me.cr_nudNumJudgeL.Name = "cr_nudNumJudgeL"
        Me.ToolTip1.SetToolTip(Me.cr_nudNumJudgeL, resources.GetString("cr_nudNumJudgeL.ToolTip"))
        resources.ApplyResources(Me.cr_chkNumJudge, "cr_chkNumJudge")
        Me.cr_chkNumJudge.Name = "cr_chkNumJudge"
        Me.ToolTip1.SetToolTip(Me.cr_chkNumJudge, resources.GetString("cr_chkNumJudge.ToolTip"))
        Me.cr_chkNumJudge.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.cr_lblStrComp2, "cr_lblStrComp2")
        Me.cr_lblStrComp2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cr_lblStrComp2.Name = "cr_lblStrComp2"
        Me.ToolTip1.SetToolTip(Me.cr_lblStrComp2, resources.GetString("cr_lblStrComp2.ToolTip"))
        resources.ApplyResources(Me.cr_chkSubstring, "cr_chkSubstring")
        Me.cr_chkSubstring.Name = "cr_chkSubstring"
        Me.ToolTip1.SetToolTip(Me.cr_chkSubstring, resources.GetString("cr_chkSubstring.ToolTip"))
        Me.cr_chkSubstring.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.cr_nudSubStringEnd, "cr_nudSubStringEnd")
        Me.cr_nudSubStringEnd.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.cr_nudSubStringEnd.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.cr_nudSubStringEnd.Name = "cr_nudSubStringEnd"
        Me.ToolTip1.SetToolTip(Me.cr_nudSubStringEnd, resources.GetString("cr_nudSubStringEnd.ToolTip"))
        Me.cr_nudSubStringEnd.Value = New Decimal(New Integer() {10, 0, 0, 0})
        resources.ApplyResources(Me.cr_nudSubStringStart, "cr_nudSubStringStart")
        Me.cr_nudSubStringStart.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.cr_nudSubStringStart.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.cr_nudSubStringStart.Name = "cr_nudSubStringStart"
        Me.ToolTip1.SetToolTip(Me.cr_nudSubStringStart, resources.GetString("cr_nudSubStringStart.ToolTip"))
        Me.cr_nudSubStringStart.Value = New Decimal(New Integer() {1, 0, 0, 0})
        resources.ApplyResources(Me.cr_NudCompFrame, "cr_NudCompFrame")
        Me.cr_NudCompFrame.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.cr_NudCompFrame.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.cr_NudCompFrame.Name = "cr_NudCompFrame"
        Me.ToolTip1.SetToolTip(Me.cr_NudCompFrame, resources.GetString("cr_NudCompFrame.ToolTip"))
        Me.cr_NudCompFrame.Value = New Decimal(New Integer() {1, 0, 0, 0})
        resources.ApplyResources(Me.cr_lblStrComp0, "cr_lblStrComp0")
        Me.cr_lblStrComp0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cr_lblStrComp0.Name = "cr_lblStrComp0"
        Me.ToolTip1.SetToolTip(Me.cr_lblStrComp0, resources.GetString("cr_lblStrComp0.ToolTip"))
        resources.ApplyResources(Me.cr_chkCompWithOtherFrame, "cr_chkCompWithOtherFrame")
        Me.cr_chkCompWithOtherFrame.Name = "cr_chkCompWithOtherFrame"
        Me.ToolTip1.SetToolTip(Me.cr_chkCompWithOtherFrame, resources.GetString("cr_chkCompWithOtherFrame.ToolTip"))
        Me.cr_chkCompWithOtherFrame.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.cr_chkIncludeString, "cr_chkIncludeString")
        Me.cr_chkIncludeString.Name = "cr_chkIncludeString"
        Me.ToolTip1.SetToolTip(Me.cr_chkIncludeString, resources.GetString("cr_chkIncludeString.ToolTip"))
        Me.cr_chkIncludeString.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.cr_txtIncludeString, "cr_txtIncludeString")
        Me.cr_txtIncludeString.Name = "cr_txtIncludeString"
        Me.ToolTip1.SetToolTip(Me.cr_txtIncludeString, resources.GetString("cr_txtIncludeString.ToolTip"))
        resources.ApplyResources(Me.cr_lblStrComp1, "cr_lblStrComp1")
        Me.cr_lblStrComp1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cr_lblStrComp1.Name = "cr_lblStrComp1"
        Me.ToolTip1.SetToolTip(Me.cr_lblStrComp1, resources.GetString("cr_lblStrComp1.ToolTip"))
        resources.ApplyResources(Me.Label143, "Label143")
        Me.Label143.Name = "Label143"
        Me.ToolTip1.SetToolTip(Me.Label143, resources.GetString("Label143.ToolTip"))
        resources.ApplyResources(Me.GroupBox12, "GroupBox12")
        Me.GroupBox12.Controls.Add(Me.cr_chkInvertBW)
        Me.GroupBox12.Controls.Add(Me.cr_chk180Rotate)
        Me.GroupBox12.Controls.Add(Me.cr_txtRotArb)
        Me.GroupBox12.Controls.Add(Me.cr_rdoRotArb)
        Me.GroupBox12.Controls.Add(Me.cr_rdoRot180)
        Me.GroupBox12.Controls.Add(Me.cr_rdoRotR90)
        Me.GroupBox12.Controls.Add(Me.cr_rdoRotL90)
        Me.GroupBox12.Controls.Add(Me.cr_rdoRot0)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.TabStop = False
        Me.ToolTip1.SetToolTip(Me.GroupBox12, resources.GetString("GroupBox12.ToolTip"))
        resources.ApplyResources(Me.cr_chkInvertBW, "cr_chkInvertBW")
        Me.cr_chkInvertBW.Name = "cr_chkInvertBW"
        Me.ToolTip1.SetToolTip(Me.cr_chkInvertBW, resources.GetString("cr_chkInvertBW.ToolTip"))
        Me.cr_chkInvertBW.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.cr_chk180Rotate, "cr_chk180Rotate")
        Me.cr_chk180Rotate.Name = "cr_chk180Rotate"
        Me.ToolTip1.SetToolTip(Me.cr_chk180Rotate, resources.GetString("cr_chk180Rotate.ToolTip"))
        Me.cr_chk180Rotate.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.cr_txtRotArb, "cr_txtRotArb")
        Me.cr_txtRotArb.Name = "cr_txtRotArb"
        Me.ToolTip1.SetToolTip(Me.cr_txtRotArb, resources.GetString("cr_txtRotArb.ToolTip"))
        resources.ApplyResources(Me.cr_rdoRotArb, "cr_rdoRotArb")
        Me.cr_rdoRotArb.Name = "cr_rdoRotArb"
        Me.ToolTip1.SetToolTip(Me.cr_rdoRotArb, resources.GetString("cr_rdoRotArb.ToolTip"))
        Me.cr_rdoRotArb.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.cr_rdoRot180, "cr_rdoRot180")
        Me.cr_rdoRot180.Name = "cr_rdoRot180"
        Me.ToolTip1.SetToolTip(Me.cr_rdoRot180, resources.GetString("cr_rdoRot180.ToolTip"))
        Me.cr_rdoRot180.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.cr_rdoRotR90, "cr_rdoRotR90")
        Me.cr_rdoRotR90.Name = "cr_rdoRotR90"
        Me.ToolTip1.SetToolTip(Me.cr_rdoRotR90, resources.GetString("cr_rdoRotR90.ToolTip"))
        Me.cr_rdoRotR90.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.cr_rdoRotL90, "cr_rdoRotL90")
        Me.cr_rdoRotL90.Name = "cr_rdoRotL90"
        Me.ToolTip1.SetToolTip(Me.cr_rdoRotL90, resources.GetString("cr_rdoRotL90.ToolTip"))
        Me.cr_rdoRotL90.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.cr_rdoRot0, "cr_rdoRot0")
        Me.cr_rdoRot0.Checked = True
        Me.cr_rdoRot0.Name = "cr_rdoRot0"
        Me.cr_rdoRot0.TabStop = True
        Me.ToolTip1.SetToolTip(Me.cr_rdoRot0, resources.GetString("cr_rdoRot0.ToolTip"))
        Me.cr_rdoRot0.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.Label14, "Label14")
    End Sub
End Class
