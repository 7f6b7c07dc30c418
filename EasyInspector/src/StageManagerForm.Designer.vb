Partial Class StageManagerForm
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StageManagerForm))
        Me.ControllerPort = New System.IO.Ports.SerialPort(Me._components)
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.txtEncY = New System.Windows.Forms.TextBox()
        Me.txtEncX = New System.Windows.Forms.TextBox()
        Me.lblAddressZ = New System.Windows.Forms.Label()
        Me.lblAddressY = New System.Windows.Forms.Label()
        Me.btnEncGetY = New System.Windows.Forms.Button()
        Me.btnEncGetX = New System.Windows.Forms.Button()
        Me.btnEncSetY = New System.Windows.Forms.Button()
        Me.btnEncSetX = New System.Windows.Forms.Button()
        Me.lblAddressX = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cboAccelZ = New System.Windows.Forms.ComboBox()
        Me.cboAccelY = New System.Windows.Forms.ComboBox()
        Me.cboAccelX = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtStartSpdZ = New System.Windows.Forms.TextBox()
        Me.btnParamGet = New System.Windows.Forms.Button()
        Me.btnParamSet = New System.Windows.Forms.Button()
        Me.txtMaxSpdZ = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtStartSpdY = New System.Windows.Forms.TextBox()
        Me.txtMaxSpdY = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtStartSpdX = New System.Windows.Forms.TextBox()
        Me.txtMaxSpdX = New System.Windows.Forms.TextBox()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.grbActX = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtStepX = New System.Windows.Forms.TextBox()
        Me.rdoJogX = New System.Windows.Forms.RadioButton()
        Me.rdoStepX = New System.Windows.Forms.RadioButton()
        Me.btnHomeX = New System.Windows.Forms.Button()
        Me.grbActY = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtStepY = New System.Windows.Forms.TextBox()
        Me.rdoJogY = New System.Windows.Forms.RadioButton()
        Me.rdoStepY = New System.Windows.Forms.RadioButton()
        Me.btnHomeY = New System.Windows.Forms.Button()
        Me.grbActZ = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtStepZ = New System.Windows.Forms.TextBox()
        Me.rdoJogZ = New System.Windows.Forms.RadioButton()
        Me.rdoStepZ = New System.Windows.Forms.RadioButton()
        Me.btnHomeZ = New System.Windows.Forms.Button()
        Me.grbTeach = New System.Windows.Forms.GroupBox()
        Me.dgvTeach = New System.Windows.Forms.DataGridView()
        Me.XColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.YColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ZColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GoButtonColumn = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.Teach = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.btnDgvSet = New System.Windows.Forms.Button()
        Me.btnDgvGet = New System.Windows.Forms.Button()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.grbZArrow = New System.Windows.Forms.GroupBox()
        Me.chkReverseZ = New System.Windows.Forms.CheckBox()
        Me.btnCCWZ = New System.Windows.Forms.Button()
        Me.btnStopZ = New System.Windows.Forms.Button()
        Me.btnCWZ = New System.Windows.Forms.Button()
        Me.grbXYArrow = New System.Windows.Forms.GroupBox()
        Me.chkReverseX = New System.Windows.Forms.CheckBox()
        Me.chkReverseY = New System.Windows.Forms.CheckBox()
        Me.btnDemo = New System.Windows.Forms.Button()
        Me.btnCCWY = New System.Windows.Forms.Button()
        Me.btnCWY = New System.Windows.Forms.Button()
        Me.btnStopXY = New System.Windows.Forms.Button()
        Me.btnCWX = New System.Windows.Forms.Button()
        Me.btnCCWX = New System.Windows.Forms.Button()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.cboCommport = New System.Windows.Forms.ComboBox()
        Me.cboNoAxes = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.grbIO = New System.Windows.Forms.GroupBox()
        Me.lblO7 = New System.Windows.Forms.Label()
        Me.lblI7 = New System.Windows.Forms.Label()
        Me.lblO3 = New System.Windows.Forms.Label()
        Me.lblI3 = New System.Windows.Forms.Label()
        Me.lblO6 = New System.Windows.Forms.Label()
        Me.lblI6 = New System.Windows.Forms.Label()
        Me.lblO2 = New System.Windows.Forms.Label()
        Me.lblI2 = New System.Windows.Forms.Label()
        Me.lblO5 = New System.Windows.Forms.Label()
        Me.lblI5 = New System.Windows.Forms.Label()
        Me.lblO1 = New System.Windows.Forms.Label()
        Me.lblI1 = New System.Windows.Forms.Label()
        Me.lblO4 = New System.Windows.Forms.Label()
        Me.lblI4 = New System.Windows.Forms.Label()
        Me.lblO0 = New System.Windows.Forms.Label()
        Me.lblI0 = New System.Windows.Forms.Label()
        Me.btnOutputGet = New System.Windows.Forms.Button()
        Me.btnInputGet = New System.Windows.Forms.Button()
        Me.btnOutputSet = New System.Windows.Forms.Button()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.grbActX.SuspendLayout()
        Me.grbActY.SuspendLayout()
        Me.grbActZ.SuspendLayout()
        Me.grbTeach.SuspendLayout()
        CType(Me.dgvTeach, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grbZArrow.SuspendLayout()
        Me.grbXYArrow.SuspendLayout()
        Me.grbIO.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.GroupBox5)
        Me.GroupBox1.Controls.Add(Me.GroupBox4)
        Me.GroupBox1.Controls.Add(Me.GroupBox11)
        Me.GroupBox1.Controls.Add(Me.grbTeach)
        Me.GroupBox1.Controls.Add(Me.grbZArrow)
        Me.GroupBox1.Controls.Add(Me.grbXYArrow)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(510, 545)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Stage Control"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.txtEncY)
        Me.GroupBox5.Controls.Add(Me.txtEncX)
        Me.GroupBox5.Controls.Add(Me.lblAddressZ)
        Me.GroupBox5.Controls.Add(Me.lblAddressY)
        Me.GroupBox5.Controls.Add(Me.btnEncGetY)
        Me.GroupBox5.Controls.Add(Me.btnEncGetX)
        Me.GroupBox5.Controls.Add(Me.btnEncSetY)
        Me.GroupBox5.Controls.Add(Me.btnEncSetX)
        Me.GroupBox5.Controls.Add(Me.lblAddressX)
        Me.GroupBox5.Controls.Add(Me.Label18)
        Me.GroupBox5.Controls.Add(Me.Label19)
        Me.GroupBox5.Controls.Add(Me.Label24)
        Me.GroupBox5.Controls.Add(Me.Label20)
        Me.GroupBox5.Controls.Add(Me.Label23)
        Me.GroupBox5.Location = New System.Drawing.Point(6, 227)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(236, 138)
        Me.GroupBox5.TabIndex = 4
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Address/Encoder count"
        '
        'txtEncY
        '
        Me.txtEncY.ForeColor = System.Drawing.Color.Blue
        Me.txtEncY.Location = New System.Drawing.Point(92, 56)
        Me.txtEncY.Name = "txtEncY"
        Me.txtEncY.Size = New System.Drawing.Size(58, 19)
        Me.txtEncY.TabIndex = 3
        Me.txtEncY.Text = "0"
        Me.txtEncY.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtEncX
        '
        Me.txtEncX.ForeColor = System.Drawing.Color.Blue
        Me.txtEncX.Location = New System.Drawing.Point(92, 32)
        Me.txtEncX.Name = "txtEncX"
        Me.txtEncX.Size = New System.Drawing.Size(58, 19)
        Me.txtEncX.TabIndex = 3
        Me.txtEncX.Text = "0"
        Me.txtEncX.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblAddressZ
        '
        Me.lblAddressZ.BackColor = System.Drawing.Color.Gold
        Me.lblAddressZ.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAddressZ.Location = New System.Drawing.Point(24, 80)
        Me.lblAddressZ.Name = "lblAddressZ"
        Me.lblAddressZ.Size = New System.Drawing.Size(58, 20)
        Me.lblAddressZ.TabIndex = 0
        Me.lblAddressZ.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAddressY
        '
        Me.lblAddressY.BackColor = System.Drawing.Color.Gold
        Me.lblAddressY.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAddressY.Location = New System.Drawing.Point(24, 55)
        Me.lblAddressY.Name = "lblAddressY"
        Me.lblAddressY.Size = New System.Drawing.Size(58, 20)
        Me.lblAddressY.TabIndex = 0
        Me.lblAddressY.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnEncGetY
        '
        Me.btnEncGetY.ForeColor = System.Drawing.Color.Blue
        Me.btnEncGetY.Location = New System.Drawing.Point(154, 53)
        Me.btnEncGetY.Name = "btnEncGetY"
        Me.btnEncGetY.Size = New System.Drawing.Size(37, 24)
        Me.btnEncGetY.TabIndex = 1
        Me.btnEncGetY.Text = "Get"
        Me.btnEncGetY.UseVisualStyleBackColor = True
        '
        'btnEncGetX
        '
        Me.btnEncGetX.ForeColor = System.Drawing.Color.Blue
        Me.btnEncGetX.Location = New System.Drawing.Point(154, 30)
        Me.btnEncGetX.Name = "btnEncGetX"
        Me.btnEncGetX.Size = New System.Drawing.Size(37, 24)
        Me.btnEncGetX.TabIndex = 1
        Me.btnEncGetX.Text = "Get"
        Me.btnEncGetX.UseVisualStyleBackColor = True
        '
        'btnEncSetY
        '
        Me.btnEncSetY.ForeColor = System.Drawing.Color.Blue
        Me.btnEncSetY.Location = New System.Drawing.Point(193, 53)
        Me.btnEncSetY.Name = "btnEncSetY"
        Me.btnEncSetY.Size = New System.Drawing.Size(37, 24)
        Me.btnEncSetY.TabIndex = 1
        Me.btnEncSetY.Text = "Set"
        Me.btnEncSetY.UseVisualStyleBackColor = True
        '
        'btnEncSetX
        '
        Me.btnEncSetX.ForeColor = System.Drawing.Color.Blue
        Me.btnEncSetX.Location = New System.Drawing.Point(193, 30)
        Me.btnEncSetX.Name = "btnEncSetX"
        Me.btnEncSetX.Size = New System.Drawing.Size(37, 24)
        Me.btnEncSetX.TabIndex = 1
        Me.btnEncSetX.Text = "Set"
        Me.btnEncSetX.UseVisualStyleBackColor = True
        '
        'lblAddressX
        '
        Me.lblAddressX.BackColor = System.Drawing.Color.Gold
        Me.lblAddressX.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAddressX.Location = New System.Drawing.Point(24, 31)
        Me.lblAddressX.Name = "lblAddressX"
        Me.lblAddressX.Size = New System.Drawing.Size(58, 20)
        Me.lblAddressX.TabIndex = 0
        Me.lblAddressX.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(6, 34)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(12, 12)
        Me.Label18.TabIndex = 2
        Me.Label18.Text = "X"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(6, 59)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(12, 12)
        Me.Label19.TabIndex = 2
        Me.Label19.Text = "Y"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(90, 15)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(78, 12)
        Me.Label24.TabIndex = 2
        Me.Label24.Text = "Encoder count"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(6, 84)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(12, 12)
        Me.Label20.TabIndex = 2
        Me.Label20.Text = "Z"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(22, 15)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(47, 12)
        Me.Label23.TabIndex = 2
        Me.Label23.Text = "Address"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label12)
        Me.GroupBox4.Controls.Add(Me.cboAccelZ)
        Me.GroupBox4.Controls.Add(Me.cboAccelY)
        Me.GroupBox4.Controls.Add(Me.cboAccelX)
        Me.GroupBox4.Controls.Add(Me.Label8)
        Me.GroupBox4.Controls.Add(Me.txtStartSpdZ)
        Me.GroupBox4.Controls.Add(Me.btnParamGet)
        Me.GroupBox4.Controls.Add(Me.btnParamSet)
        Me.GroupBox4.Controls.Add(Me.txtMaxSpdZ)
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.Controls.Add(Me.Label7)
        Me.GroupBox4.Controls.Add(Me.txtStartSpdY)
        Me.GroupBox4.Controls.Add(Me.txtMaxSpdY)
        Me.GroupBox4.Controls.Add(Me.Label16)
        Me.GroupBox4.Controls.Add(Me.Label15)
        Me.GroupBox4.Controls.Add(Me.Label13)
        Me.GroupBox4.Controls.Add(Me.Label14)
        Me.GroupBox4.Controls.Add(Me.Label11)
        Me.GroupBox4.Controls.Add(Me.Label10)
        Me.GroupBox4.Controls.Add(Me.Label5)
        Me.GroupBox4.Controls.Add(Me.Label2)
        Me.GroupBox4.Controls.Add(Me.txtStartSpdX)
        Me.GroupBox4.Controls.Add(Me.txtMaxSpdX)
        Me.GroupBox4.Location = New System.Drawing.Point(248, 227)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(255, 138)
        Me.GroupBox4.TabIndex = 2
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Parameters"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(89, 84)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(11, 12)
        Me.Label12.TabIndex = 2
        Me.Label12.Text = ">"
        '
        'cboAccelZ
        '
        Me.cboAccelZ.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAccelZ.DropDownWidth = 72
        Me.cboAccelZ.FormattingEnabled = True
        Me.cboAccelZ.Items.AddRange(New Object() {"00 (Fast)", "01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "11", "12", "13", "14", "15 (Slow)"})
        Me.cboAccelZ.Location = New System.Drawing.Point(193, 81)
        Me.cboAccelZ.Name = "cboAccelZ"
        Me.cboAccelZ.Size = New System.Drawing.Size(48, 20)
        Me.cboAccelZ.TabIndex = 3
        '
        'cboAccelY
        '
        Me.cboAccelY.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAccelY.DropDownWidth = 72
        Me.cboAccelY.FormattingEnabled = True
        Me.cboAccelY.Items.AddRange(New Object() {"00 (Fast)", "01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "11", "12", "13", "14", "15 (Slow)"})
        Me.cboAccelY.Location = New System.Drawing.Point(193, 56)
        Me.cboAccelY.Name = "cboAccelY"
        Me.cboAccelY.Size = New System.Drawing.Size(48, 20)
        Me.cboAccelY.TabIndex = 3
        '
        'cboAccelX
        '
        Me.cboAccelX.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAccelX.DropDownWidth = 72
        Me.cboAccelX.FormattingEnabled = True
        Me.cboAccelX.Items.AddRange(New Object() {"00 (Fast)", "01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "11", "12", "13", "14", "15 (Slow)"})
        Me.cboAccelX.Location = New System.Drawing.Point(193, 31)
        Me.cboAccelX.Name = "cboAccelX"
        Me.cboAccelX.Size = New System.Drawing.Size(48, 20)
        Me.cboAccelX.TabIndex = 3
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(89, 59)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(11, 12)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = ">"
        '
        'txtStartSpdZ
        '
        Me.txtStartSpdZ.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtStartSpdZ.Location = New System.Drawing.Point(106, 81)
        Me.txtStartSpdZ.Name = "txtStartSpdZ"
        Me.txtStartSpdZ.Size = New System.Drawing.Size(46, 19)
        Me.txtStartSpdZ.TabIndex = 1
        Me.txtStartSpdZ.Text = "100"
        Me.txtStartSpdZ.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnParamGet
        '
        Me.btnParamGet.Location = New System.Drawing.Point(138, 107)
        Me.btnParamGet.Name = "btnParamGet"
        Me.btnParamGet.Size = New System.Drawing.Size(49, 23)
        Me.btnParamGet.TabIndex = 1
        Me.btnParamGet.Text = "Get"
        Me.btnParamGet.UseVisualStyleBackColor = True
        '
        'btnParamSet
        '
        Me.btnParamSet.Location = New System.Drawing.Point(193, 107)
        Me.btnParamSet.Name = "btnParamSet"
        Me.btnParamSet.Size = New System.Drawing.Size(48, 23)
        Me.btnParamSet.TabIndex = 1
        Me.btnParamSet.Text = "Set"
        Me.btnParamSet.UseVisualStyleBackColor = True
        '
        'txtMaxSpdZ
        '
        Me.txtMaxSpdZ.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtMaxSpdZ.Location = New System.Drawing.Point(37, 81)
        Me.txtMaxSpdZ.Name = "txtMaxSpdZ"
        Me.txtMaxSpdZ.Size = New System.Drawing.Size(46, 19)
        Me.txtMaxSpdZ.TabIndex = 1
        Me.txtMaxSpdZ.Text = "5000"
        Me.txtMaxSpdZ.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(172, 15)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(69, 12)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "Acceleration" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(89, 34)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(11, 12)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = ">"
        '
        'txtStartSpdY
        '
        Me.txtStartSpdY.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtStartSpdY.Location = New System.Drawing.Point(106, 56)
        Me.txtStartSpdY.Name = "txtStartSpdY"
        Me.txtStartSpdY.Size = New System.Drawing.Size(46, 19)
        Me.txtStartSpdY.TabIndex = 1
        Me.txtStartSpdY.Text = "100"
        Me.txtStartSpdY.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMaxSpdY
        '
        Me.txtMaxSpdY.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtMaxSpdY.Location = New System.Drawing.Point(37, 56)
        Me.txtMaxSpdY.Name = "txtMaxSpdY"
        Me.txtMaxSpdY.Size = New System.Drawing.Size(46, 19)
        Me.txtMaxSpdY.TabIndex = 1
        Me.txtMaxSpdY.Text = "5000"
        Me.txtMaxSpdY.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(19, 84)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(12, 12)
        Me.Label16.TabIndex = 2
        Me.Label16.Text = "Z"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(19, 59)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(12, 12)
        Me.Label15.TabIndex = 2
        Me.Label15.Text = "Y"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(158, 84)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(26, 12)
        Me.Label13.TabIndex = 2
        Me.Label13.Text = "[Hz]"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(19, 34)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(12, 12)
        Me.Label14.TabIndex = 2
        Me.Label14.Text = "X"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(158, 59)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(26, 12)
        Me.Label11.TabIndex = 2
        Me.Label11.Text = "[Hz]"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(158, 34)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(26, 12)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "[Hz]"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(104, 15)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 12)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Start speed"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(35, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(62, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Max. speed"
        '
        'txtStartSpdX
        '
        Me.txtStartSpdX.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtStartSpdX.Location = New System.Drawing.Point(106, 31)
        Me.txtStartSpdX.Name = "txtStartSpdX"
        Me.txtStartSpdX.Size = New System.Drawing.Size(46, 19)
        Me.txtStartSpdX.TabIndex = 1
        Me.txtStartSpdX.Text = "100"
        Me.txtStartSpdX.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMaxSpdX
        '
        Me.txtMaxSpdX.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtMaxSpdX.Location = New System.Drawing.Point(37, 31)
        Me.txtMaxSpdX.Name = "txtMaxSpdX"
        Me.txtMaxSpdX.Size = New System.Drawing.Size(46, 19)
        Me.txtMaxSpdX.TabIndex = 1
        Me.txtMaxSpdX.Text = "5000"
        Me.txtMaxSpdX.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.grbActX)
        Me.GroupBox11.Controls.Add(Me.grbActY)
        Me.GroupBox11.Controls.Add(Me.grbActZ)
        Me.GroupBox11.Location = New System.Drawing.Point(248, 18)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(255, 203)
        Me.GroupBox11.TabIndex = 3
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "Action"
        '
        'grbActX
        '
        Me.grbActX.Controls.Add(Me.Label1)
        Me.grbActX.Controls.Add(Me.txtStepX)
        Me.grbActX.Controls.Add(Me.rdoJogX)
        Me.grbActX.Controls.Add(Me.rdoStepX)
        Me.grbActX.Controls.Add(Me.btnHomeX)
        Me.grbActX.Location = New System.Drawing.Point(6, 18)
        Me.grbActX.Name = "grbActX"
        Me.grbActX.Size = New System.Drawing.Size(243, 48)
        Me.grbActX.TabIndex = 0
        Me.grbActX.TabStop = False
        Me.grbActX.Text = "X"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(158, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(20, 12)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "pls"
        '
        'txtStepX
        '
        Me.txtStepX.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtStepX.Location = New System.Drawing.Point(107, 17)
        Me.txtStepX.Name = "txtStepX"
        Me.txtStepX.Size = New System.Drawing.Size(45, 19)
        Me.txtStepX.TabIndex = 1
        Me.txtStepX.Text = "1000"
        Me.txtStepX.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'rdoJogX
        '
        Me.rdoJogX.AutoSize = True
        Me.rdoJogX.Location = New System.Drawing.Point(6, 18)
        Me.rdoJogX.Name = "rdoJogX"
        Me.rdoJogX.Size = New System.Drawing.Size(42, 16)
        Me.rdoJogX.TabIndex = 0
        Me.rdoJogX.TabStop = True
        Me.rdoJogX.Text = "Jog"
        Me.rdoJogX.UseVisualStyleBackColor = True
        '
        'rdoStepX
        '
        Me.rdoStepX.AutoSize = True
        Me.rdoStepX.Location = New System.Drawing.Point(59, 18)
        Me.rdoStepX.Name = "rdoStepX"
        Me.rdoStepX.Size = New System.Drawing.Size(46, 16)
        Me.rdoStepX.TabIndex = 0
        Me.rdoStepX.TabStop = True
        Me.rdoStepX.Text = "Step"
        Me.rdoStepX.UseVisualStyleBackColor = True
        '
        'btnHomeX
        '
        Me.btnHomeX.Location = New System.Drawing.Point(187, 15)
        Me.btnHomeX.Name = "btnHomeX"
        Me.btnHomeX.Size = New System.Drawing.Size(48, 24)
        Me.btnHomeX.TabIndex = 1
        Me.btnHomeX.Text = "Home"
        Me.btnHomeX.UseVisualStyleBackColor = True
        '
        'grbActY
        '
        Me.grbActY.Controls.Add(Me.Label3)
        Me.grbActY.Controls.Add(Me.txtStepY)
        Me.grbActY.Controls.Add(Me.rdoJogY)
        Me.grbActY.Controls.Add(Me.rdoStepY)
        Me.grbActY.Controls.Add(Me.btnHomeY)
        Me.grbActY.Location = New System.Drawing.Point(6, 72)
        Me.grbActY.Name = "grbActY"
        Me.grbActY.Size = New System.Drawing.Size(243, 48)
        Me.grbActY.TabIndex = 0
        Me.grbActY.TabStop = False
        Me.grbActY.Text = "Y"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(158, 21)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(20, 12)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "pls"
        '
        'txtStepY
        '
        Me.txtStepY.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtStepY.Location = New System.Drawing.Point(107, 17)
        Me.txtStepY.Name = "txtStepY"
        Me.txtStepY.Size = New System.Drawing.Size(45, 19)
        Me.txtStepY.TabIndex = 1
        Me.txtStepY.Text = "1000"
        Me.txtStepY.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'rdoJogY
        '
        Me.rdoJogY.AutoSize = True
        Me.rdoJogY.Location = New System.Drawing.Point(6, 18)
        Me.rdoJogY.Name = "rdoJogY"
        Me.rdoJogY.Size = New System.Drawing.Size(42, 16)
        Me.rdoJogY.TabIndex = 0
        Me.rdoJogY.TabStop = True
        Me.rdoJogY.Text = "Jog"
        Me.rdoJogY.UseVisualStyleBackColor = True
        '
        'rdoStepY
        '
        Me.rdoStepY.AutoSize = True
        Me.rdoStepY.Location = New System.Drawing.Point(59, 18)
        Me.rdoStepY.Name = "rdoStepY"
        Me.rdoStepY.Size = New System.Drawing.Size(46, 16)
        Me.rdoStepY.TabIndex = 0
        Me.rdoStepY.TabStop = True
        Me.rdoStepY.Text = "Step"
        Me.rdoStepY.UseVisualStyleBackColor = True
        '
        'btnHomeY
        '
        Me.btnHomeY.Location = New System.Drawing.Point(187, 15)
        Me.btnHomeY.Name = "btnHomeY"
        Me.btnHomeY.Size = New System.Drawing.Size(48, 24)
        Me.btnHomeY.TabIndex = 1
        Me.btnHomeY.Text = "Home"
        Me.btnHomeY.UseVisualStyleBackColor = True
        '
        'grbActZ
        '
        Me.grbActZ.Controls.Add(Me.Label4)
        Me.grbActZ.Controls.Add(Me.txtStepZ)
        Me.grbActZ.Controls.Add(Me.rdoJogZ)
        Me.grbActZ.Controls.Add(Me.rdoStepZ)
        Me.grbActZ.Controls.Add(Me.btnHomeZ)
        Me.grbActZ.Location = New System.Drawing.Point(6, 126)
        Me.grbActZ.Name = "grbActZ"
        Me.grbActZ.Size = New System.Drawing.Size(243, 48)
        Me.grbActZ.TabIndex = 0
        Me.grbActZ.TabStop = False
        Me.grbActZ.Text = "Z"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(158, 21)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(20, 12)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "pls"
        '
        'txtStepZ
        '
        Me.txtStepZ.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtStepZ.Location = New System.Drawing.Point(107, 17)
        Me.txtStepZ.Name = "txtStepZ"
        Me.txtStepZ.Size = New System.Drawing.Size(45, 19)
        Me.txtStepZ.TabIndex = 1
        Me.txtStepZ.Text = "1000"
        Me.txtStepZ.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'rdoJogZ
        '
        Me.rdoJogZ.AutoSize = True
        Me.rdoJogZ.Location = New System.Drawing.Point(6, 18)
        Me.rdoJogZ.Name = "rdoJogZ"
        Me.rdoJogZ.Size = New System.Drawing.Size(42, 16)
        Me.rdoJogZ.TabIndex = 0
        Me.rdoJogZ.TabStop = True
        Me.rdoJogZ.Text = "Jog"
        Me.rdoJogZ.UseVisualStyleBackColor = True
        '
        'rdoStepZ
        '
        Me.rdoStepZ.AutoSize = True
        Me.rdoStepZ.Location = New System.Drawing.Point(59, 18)
        Me.rdoStepZ.Name = "rdoStepZ"
        Me.rdoStepZ.Size = New System.Drawing.Size(46, 16)
        Me.rdoStepZ.TabIndex = 0
        Me.rdoStepZ.TabStop = True
        Me.rdoStepZ.Text = "Step"
        Me.rdoStepZ.UseVisualStyleBackColor = True
        '
        'btnHomeZ
        '
        Me.btnHomeZ.Location = New System.Drawing.Point(187, 15)
        Me.btnHomeZ.Name = "btnHomeZ"
        Me.btnHomeZ.Size = New System.Drawing.Size(48, 24)
        Me.btnHomeZ.TabIndex = 1
        Me.btnHomeZ.Text = "Home"
        Me.btnHomeZ.UseVisualStyleBackColor = True
        '
        'grbTeach
        '
        Me.grbTeach.Controls.Add(Me.dgvTeach)
        Me.grbTeach.Controls.Add(Me.btnDgvSet)
        Me.grbTeach.Controls.Add(Me.btnDgvGet)
        Me.grbTeach.Controls.Add(Me.Label28)
        Me.grbTeach.Location = New System.Drawing.Point(6, 376)
        Me.grbTeach.Name = "grbTeach"
        Me.grbTeach.Size = New System.Drawing.Size(497, 163)
        Me.grbTeach.TabIndex = 5
        Me.grbTeach.TabStop = False
        Me.grbTeach.Text = "Teaching points"
        '
        'dgvTeach
        '
        Me.dgvTeach.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTeach.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.XColumn, Me.YColumn, Me.ZColumn, Me.GoButtonColumn, Me.Teach})
        Me.dgvTeach.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.dgvTeach.Location = New System.Drawing.Point(6, 18)
        Me.dgvTeach.Name = "dgvTeach"
        Me.dgvTeach.RowTemplate.Height = 21
        Me.dgvTeach.Size = New System.Drawing.Size(485, 109)
        Me.dgvTeach.TabIndex = 2
        '
        'XColumn
        '
        Me.XColumn.HeaderText = "X"
        Me.XColumn.MaxInputLength = 128
        Me.XColumn.Name = "X"
        Me.XColumn.Width = 92
        '
        'YColumn
        '
        Me.YColumn.HeaderText = "Y"
        Me.YColumn.MaxInputLength = 128
        Me.YColumn.Name = "Y"
        Me.YColumn.Width = 92
        '
        'ZColumn
        '
        Me.ZColumn.HeaderText = "Z"
        Me.ZColumn.MaxInputLength = 128
        Me.ZColumn.Name = "Z"
        Me.ZColumn.Width = 92
        '
        'GoButtonColumn
        '
        Me.GoButtonColumn.HeaderText = "Go"
        Me.GoButtonColumn.Name = "Go"
        Me.GoButtonColumn.Text = "Go"
        Me.GoButtonColumn.UseColumnTextForButtonValue = True
        Me.GoButtonColumn.Width = 72
        '
        'Teach
        '
        Me.Teach.HeaderText = "Teach"
        Me.Teach.Name = "Teach"
        Me.Teach.Text = "Teach"
        Me.Teach.UseColumnTextForButtonValue = True
        Me.Teach.Width = 72
        '
        'btnDgvSet
        '
        Me.btnDgvSet.Location = New System.Drawing.Point(443, 133)
        Me.btnDgvSet.Name = "btnDgvSet"
        Me.btnDgvSet.Size = New System.Drawing.Size(48, 23)
        Me.btnDgvSet.TabIndex = 1
        Me.btnDgvSet.Text = "Set"
        Me.btnDgvSet.UseVisualStyleBackColor = True
        '
        'btnDgvGet
        '
        Me.btnDgvGet.Location = New System.Drawing.Point(388, 133)
        Me.btnDgvGet.Name = "btnDgvGet"
        Me.btnDgvGet.Size = New System.Drawing.Size(49, 23)
        Me.btnDgvGet.TabIndex = 1
        Me.btnDgvGet.Text = "Get"
        Me.btnDgvGet.UseVisualStyleBackColor = True
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(6, 138)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(286, 12)
        Me.Label28.TabIndex = 2
        Me.Label28.Text = "Blank cell : The axis will not be driven by ""Go"" button."
        '
        'grbZArrow
        '
        Me.grbZArrow.Controls.Add(Me.chkReverseZ)
        Me.grbZArrow.Controls.Add(Me.btnCCWZ)
        Me.grbZArrow.Controls.Add(Me.btnStopZ)
        Me.grbZArrow.Controls.Add(Me.btnCWZ)
        Me.grbZArrow.Location = New System.Drawing.Point(181, 18)
        Me.grbZArrow.Name = "grbZArrow"
        Me.grbZArrow.Size = New System.Drawing.Size(61, 203)
        Me.grbZArrow.TabIndex = 2
        Me.grbZArrow.TabStop = False
        Me.grbZArrow.Text = "Z"
        '
        'chkReverseZ
        '
        Me.chkReverseZ.AutoSize = True
        Me.chkReverseZ.Location = New System.Drawing.Point(6, 180)
        Me.chkReverseZ.Name = "chkReverseZ"
        Me.chkReverseZ.Size = New System.Drawing.Size(46, 16)
        Me.chkReverseZ.TabIndex = 5
        Me.chkReverseZ.Text = "Rev."
        Me.chkReverseZ.UseVisualStyleBackColor = True
        '
        'btnCCWZ
        '
        Me.btnCCWZ.Image = CType(resources.GetObject("btnCCWZ.Image"), System.Drawing.Image)
        Me.btnCCWZ.Location = New System.Drawing.Point(6, 126)
        Me.btnCCWZ.Name = "btnCCWZ"
        Me.btnCCWZ.Size = New System.Drawing.Size(48, 48)
        Me.btnCCWZ.TabIndex = 0
        Me.btnCCWZ.UseVisualStyleBackColor = True
        '
        'btnStopZ
        '
        Me.btnStopZ.Image = CType(resources.GetObject("btnStopZ.Image"), System.Drawing.Image)
        Me.btnStopZ.Location = New System.Drawing.Point(6, 72)
        Me.btnStopZ.Name = "btnStopZ"
        Me.btnStopZ.Size = New System.Drawing.Size(48, 48)
        Me.btnStopZ.TabIndex = 0
        Me.btnStopZ.UseVisualStyleBackColor = True
        '
        'btnCWZ
        '
        Me.btnCWZ.Image = CType(resources.GetObject("btnCWZ.Image"), System.Drawing.Image)
        Me.btnCWZ.Location = New System.Drawing.Point(6, 18)
        Me.btnCWZ.Name = "btnCWZ"
        Me.btnCWZ.Size = New System.Drawing.Size(48, 48)
        Me.btnCWZ.TabIndex = 0
        Me.btnCWZ.UseVisualStyleBackColor = True
        '
        'grbXYArrow
        '
        Me.grbXYArrow.Controls.Add(Me.chkReverseX)
        Me.grbXYArrow.Controls.Add(Me.chkReverseY)
        Me.grbXYArrow.Controls.Add(Me.btnDemo)
        Me.grbXYArrow.Controls.Add(Me.btnCCWY)
        Me.grbXYArrow.Controls.Add(Me.btnCWY)
        Me.grbXYArrow.Controls.Add(Me.btnStopXY)
        Me.grbXYArrow.Controls.Add(Me.btnCWX)
        Me.grbXYArrow.Controls.Add(Me.btnCCWX)
        Me.grbXYArrow.Location = New System.Drawing.Point(6, 18)
        Me.grbXYArrow.Name = "grbXYArrow"
        Me.grbXYArrow.Size = New System.Drawing.Size(169, 203)
        Me.grbXYArrow.TabIndex = 1
        Me.grbXYArrow.TabStop = False
        Me.grbXYArrow.Text = "X-Y"
        '
        'chkReverseX
        '
        Me.chkReverseX.AutoSize = True
        Me.chkReverseX.Location = New System.Drawing.Point(6, 126)
        Me.chkReverseX.Name = "chkReverseX"
        Me.chkReverseX.Size = New System.Drawing.Size(46, 16)
        Me.chkReverseX.TabIndex = 5
        Me.chkReverseX.Text = "Rev."
        Me.chkReverseX.UseVisualStyleBackColor = True
        '
        'chkReverseY
        '
        Me.chkReverseY.AutoSize = True
        Me.chkReverseY.Location = New System.Drawing.Point(60, 180)
        Me.chkReverseY.Name = "chkReverseY"
        Me.chkReverseY.Size = New System.Drawing.Size(46, 16)
        Me.chkReverseY.TabIndex = 4
        Me.chkReverseY.Text = "Rev."
        Me.chkReverseY.UseVisualStyleBackColor = True
        '
        'btnDemo
        '
        Me.btnDemo.Location = New System.Drawing.Point(114, 18)
        Me.btnDemo.Name = "btnDemo"
        Me.btnDemo.Size = New System.Drawing.Size(48, 48)
        Me.btnDemo.TabIndex = 1
        Me.btnDemo.Text = "DEMO"
        Me.btnDemo.UseVisualStyleBackColor = True
        '
        'btnCCWY
        '
        Me.btnCCWY.Image = CType(resources.GetObject("btnCCWY.Image"), System.Drawing.Image)
        Me.btnCCWY.Location = New System.Drawing.Point(60, 126)
        Me.btnCCWY.Name = "btnCCWY"
        Me.btnCCWY.Size = New System.Drawing.Size(48, 48)
        Me.btnCCWY.TabIndex = 0
        Me.btnCCWY.UseVisualStyleBackColor = True
        '
        'btnCWY
        '
        Me.btnCWY.Image = CType(resources.GetObject("btnCWY.Image"), System.Drawing.Image)
        Me.btnCWY.Location = New System.Drawing.Point(60, 18)
        Me.btnCWY.Name = "btnCWY"
        Me.btnCWY.Size = New System.Drawing.Size(48, 48)
        Me.btnCWY.TabIndex = 0
        Me.btnCWY.UseVisualStyleBackColor = True
        '
        'btnStopXY
        '
        Me.btnStopXY.Image = CType(resources.GetObject("btnStopXY.Image"), System.Drawing.Image)
        Me.btnStopXY.Location = New System.Drawing.Point(60, 72)
        Me.btnStopXY.Name = "btnStopXY"
        Me.btnStopXY.Size = New System.Drawing.Size(48, 48)
        Me.btnStopXY.TabIndex = 0
        Me.btnStopXY.UseVisualStyleBackColor = True
        '
        'btnCWX
        '
        Me.btnCWX.Image = CType(resources.GetObject("btnCWX.Image"), System.Drawing.Image)
        Me.btnCWX.Location = New System.Drawing.Point(114, 72)
        Me.btnCWX.Name = "btnCWX"
        Me.btnCWX.Size = New System.Drawing.Size(48, 48)
        Me.btnCWX.TabIndex = 0
        Me.btnCWX.UseVisualStyleBackColor = True
        '
        'btnCCWX
        '
        Me.btnCCWX.Image = CType(resources.GetObject("btnCCWX.Image"), System.Drawing.Image)
        Me.btnCCWX.Location = New System.Drawing.Point(6, 72)
        Me.btnCCWX.Name = "btnCCWX"
        Me.btnCCWX.Size = New System.Drawing.Size(48, 48)
        Me.btnCCWX.TabIndex = 0
        Me.btnCCWX.UseVisualStyleBackColor = True
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(177, 670)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(81, 12)
        Me.Label25.TabIndex = 2
        Me.Label25.Text = "Comm port No."
        '
        'cboCommport
        '
        Me.cboCommport.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCommport.DropDownWidth = 75
        Me.cboCommport.FormattingEnabled = True
        Me.cboCommport.Location = New System.Drawing.Point(264, 667)
        Me.cboCommport.Name = "cboCommport"
        Me.cboCommport.Size = New System.Drawing.Size(75, 20)
        Me.cboCommport.TabIndex = 3
        '
        'cboNoAxes
        '
        Me.cboNoAxes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNoAxes.DropDownWidth = 48
        Me.cboNoAxes.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboNoAxes.FormattingEnabled = True
        Me.cboNoAxes.Items.AddRange(New Object() {"1", "2", "3"})
        Me.cboNoAxes.Location = New System.Drawing.Point(123, 667)
        Me.cboNoAxes.Name = "cboNoAxes"
        Me.cboNoAxes.Size = New System.Drawing.Size(48, 20)
        Me.cboNoAxes.TabIndex = 3
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.Location = New System.Drawing.Point(15, 670)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(102, 12)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "Number of Axes"
        '
        'grbIO
        '
        Me.grbIO.Controls.Add(Me.lblO7)
        Me.grbIO.Controls.Add(Me.lblI7)
        Me.grbIO.Controls.Add(Me.lblO3)
        Me.grbIO.Controls.Add(Me.lblI3)
        Me.grbIO.Controls.Add(Me.lblO6)
        Me.grbIO.Controls.Add(Me.lblI6)
        Me.grbIO.Controls.Add(Me.lblO2)
        Me.grbIO.Controls.Add(Me.lblI2)
        Me.grbIO.Controls.Add(Me.lblO5)
        Me.grbIO.Controls.Add(Me.lblI5)
        Me.grbIO.Controls.Add(Me.lblO1)
        Me.grbIO.Controls.Add(Me.lblI1)
        Me.grbIO.Controls.Add(Me.lblO4)
        Me.grbIO.Controls.Add(Me.lblI4)
        Me.grbIO.Controls.Add(Me.lblO0)
        Me.grbIO.Controls.Add(Me.lblI0)
        Me.grbIO.Controls.Add(Me.btnOutputGet)
        Me.grbIO.Controls.Add(Me.btnInputGet)
        Me.grbIO.Controls.Add(Me.btnOutputSet)
        Me.grbIO.Controls.Add(Me.Label29)
        Me.grbIO.Controls.Add(Me.Label27)
        Me.grbIO.Controls.Add(Me.PictureBox2)
        Me.grbIO.Controls.Add(Me.Label17)
        Me.grbIO.Controls.Add(Me.PictureBox1)
        Me.grbIO.Location = New System.Drawing.Point(12, 563)
        Me.grbIO.Name = "grbIO"
        Me.grbIO.Size = New System.Drawing.Size(510, 93)
        Me.grbIO.TabIndex = 2
        Me.grbIO.TabStop = False
        Me.grbIO.Text = "I/O Control"
        '
        'lblO7
        '
        Me.lblO7.BackColor = System.Drawing.Color.SlateBlue
        Me.lblO7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblO7.ForeColor = System.Drawing.Color.White
        Me.lblO7.Location = New System.Drawing.Point(60, 63)
        Me.lblO7.Name = "lblO7"
        Me.lblO7.Size = New System.Drawing.Size(36, 23)
        Me.lblO7.TabIndex = 3
        Me.lblO7.Text = "BSY"
        Me.lblO7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblI7
        '
        Me.lblI7.BackColor = System.Drawing.Color.SlateBlue
        Me.lblI7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblI7.ForeColor = System.Drawing.Color.White
        Me.lblI7.Location = New System.Drawing.Point(60, 34)
        Me.lblI7.Name = "lblI7"
        Me.lblI7.Size = New System.Drawing.Size(36, 23)
        Me.lblI7.TabIndex = 3
        Me.lblI7.Text = "PB3"
        Me.lblI7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblO3
        '
        Me.lblO3.BackColor = System.Drawing.Color.SlateBlue
        Me.lblO3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblO3.ForeColor = System.Drawing.Color.White
        Me.lblO3.Location = New System.Drawing.Point(228, 63)
        Me.lblO3.Name = "lblO3"
        Me.lblO3.Size = New System.Drawing.Size(36, 23)
        Me.lblO3.TabIndex = 3
        Me.lblO3.Text = "3"
        Me.lblO3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblI3
        '
        Me.lblI3.BackColor = System.Drawing.Color.SlateBlue
        Me.lblI3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblI3.ForeColor = System.Drawing.Color.White
        Me.lblI3.Location = New System.Drawing.Point(228, 34)
        Me.lblI3.Name = "lblI3"
        Me.lblI3.Size = New System.Drawing.Size(36, 23)
        Me.lblI3.TabIndex = 3
        Me.lblI3.Text = "ME"
        Me.lblI3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblO6
        '
        Me.lblO6.BackColor = System.Drawing.Color.SlateBlue
        Me.lblO6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblO6.ForeColor = System.Drawing.Color.White
        Me.lblO6.Location = New System.Drawing.Point(102, 63)
        Me.lblO6.Name = "lblO6"
        Me.lblO6.Size = New System.Drawing.Size(36, 23)
        Me.lblO6.TabIndex = 3
        Me.lblO6.Text = "NG"
        Me.lblO6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblI6
        '
        Me.lblI6.BackColor = System.Drawing.Color.SlateBlue
        Me.lblI6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblI6.ForeColor = System.Drawing.Color.White
        Me.lblI6.Location = New System.Drawing.Point(102, 34)
        Me.lblI6.Name = "lblI6"
        Me.lblI6.Size = New System.Drawing.Size(36, 23)
        Me.lblI6.TabIndex = 3
        Me.lblI6.Text = "PB2"
        Me.lblI6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblO2
        '
        Me.lblO2.BackColor = System.Drawing.Color.SlateBlue
        Me.lblO2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblO2.ForeColor = System.Drawing.Color.White
        Me.lblO2.Location = New System.Drawing.Point(270, 63)
        Me.lblO2.Name = "lblO2"
        Me.lblO2.Size = New System.Drawing.Size(36, 23)
        Me.lblO2.TabIndex = 3
        Me.lblO2.Text = "2"
        Me.lblO2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblI2
        '
        Me.lblI2.BackColor = System.Drawing.Color.SlateBlue
        Me.lblI2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblI2.ForeColor = System.Drawing.Color.White
        Me.lblI2.Location = New System.Drawing.Point(270, 34)
        Me.lblI2.Name = "lblI2"
        Me.lblI2.Size = New System.Drawing.Size(36, 23)
        Me.lblI2.TabIndex = 3
        Me.lblI2.Text = "2"
        Me.lblI2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblO5
        '
        Me.lblO5.BackColor = System.Drawing.Color.SlateBlue
        Me.lblO5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblO5.ForeColor = System.Drawing.Color.White
        Me.lblO5.Location = New System.Drawing.Point(144, 63)
        Me.lblO5.Name = "lblO5"
        Me.lblO5.Size = New System.Drawing.Size(36, 23)
        Me.lblO5.TabIndex = 3
        Me.lblO5.Text = "OK"
        Me.lblO5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblI5
        '
        Me.lblI5.BackColor = System.Drawing.Color.SlateBlue
        Me.lblI5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblI5.ForeColor = System.Drawing.Color.White
        Me.lblI5.Location = New System.Drawing.Point(144, 34)
        Me.lblI5.Name = "lblI5"
        Me.lblI5.Size = New System.Drawing.Size(36, 23)
        Me.lblI5.TabIndex = 3
        Me.lblI5.Text = "PB1"
        Me.lblI5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblO1
        '
        Me.lblO1.BackColor = System.Drawing.Color.SlateBlue
        Me.lblO1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblO1.ForeColor = System.Drawing.Color.White
        Me.lblO1.Location = New System.Drawing.Point(312, 63)
        Me.lblO1.Name = "lblO1"
        Me.lblO1.Size = New System.Drawing.Size(36, 23)
        Me.lblO1.TabIndex = 3
        Me.lblO1.Text = "1"
        Me.lblO1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblI1
        '
        Me.lblI1.BackColor = System.Drawing.Color.SlateBlue
        Me.lblI1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblI1.ForeColor = System.Drawing.Color.White
        Me.lblI1.Location = New System.Drawing.Point(312, 34)
        Me.lblI1.Name = "lblI1"
        Me.lblI1.Size = New System.Drawing.Size(36, 23)
        Me.lblI1.TabIndex = 3
        Me.lblI1.Text = "1"
        Me.lblI1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblO4
        '
        Me.lblO4.BackColor = System.Drawing.Color.SlateBlue
        Me.lblO4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblO4.ForeColor = System.Drawing.Color.White
        Me.lblO4.Location = New System.Drawing.Point(186, 63)
        Me.lblO4.Name = "lblO4"
        Me.lblO4.Size = New System.Drawing.Size(36, 23)
        Me.lblO4.TabIndex = 3
        Me.lblO4.Text = "STG"
        Me.lblO4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblI4
        '
        Me.lblI4.BackColor = System.Drawing.Color.SlateBlue
        Me.lblI4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblI4.ForeColor = System.Drawing.Color.White
        Me.lblI4.Location = New System.Drawing.Point(186, 34)
        Me.lblI4.Name = "lblI4"
        Me.lblI4.Size = New System.Drawing.Size(36, 23)
        Me.lblI4.TabIndex = 3
        Me.lblI4.Text = "PB0"
        Me.lblI4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblO0
        '
        Me.lblO0.BackColor = System.Drawing.Color.SlateBlue
        Me.lblO0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblO0.ForeColor = System.Drawing.Color.White
        Me.lblO0.Location = New System.Drawing.Point(354, 63)
        Me.lblO0.Name = "lblO0"
        Me.lblO0.Size = New System.Drawing.Size(36, 23)
        Me.lblO0.TabIndex = 3
        Me.lblO0.Text = "0"
        Me.lblO0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblI0
        '
        Me.lblI0.BackColor = System.Drawing.Color.SlateBlue
        Me.lblI0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblI0.ForeColor = System.Drawing.Color.White
        Me.lblI0.Location = New System.Drawing.Point(354, 34)
        Me.lblI0.Name = "lblI0"
        Me.lblI0.Size = New System.Drawing.Size(36, 23)
        Me.lblI0.TabIndex = 3
        Me.lblI0.Text = "0"
        Me.lblI0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnOutputGet
        '
        Me.btnOutputGet.Location = New System.Drawing.Point(396, 63)
        Me.btnOutputGet.Name = "btnOutputGet"
        Me.btnOutputGet.Size = New System.Drawing.Size(49, 23)
        Me.btnOutputGet.TabIndex = 1
        Me.btnOutputGet.Text = "Get"
        Me.btnOutputGet.UseVisualStyleBackColor = True
        '
        'btnInputGet
        '
        Me.btnInputGet.Location = New System.Drawing.Point(396, 34)
        Me.btnInputGet.Name = "btnInputGet"
        Me.btnInputGet.Size = New System.Drawing.Size(49, 23)
        Me.btnInputGet.TabIndex = 1
        Me.btnInputGet.Text = "Get"
        Me.btnInputGet.UseVisualStyleBackColor = True
        '
        'btnOutputSet
        '
        Me.btnOutputSet.Location = New System.Drawing.Point(452, 63)
        Me.btnOutputSet.Name = "btnOutputSet"
        Me.btnOutputSet.Size = New System.Drawing.Size(48, 23)
        Me.btnOutputSet.TabIndex = 1
        Me.btnOutputSet.Text = "Set"
        Me.btnOutputSet.UseVisualStyleBackColor = True
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(5, 68)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(39, 12)
        Me.Label29.TabIndex = 2
        Me.Label29.Text = "Output"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(5, 39)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(30, 12)
        Me.Label27.TabIndex = 2
        Me.Label27.Text = "Input"
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.Gold
        Me.PictureBox2.Location = New System.Drawing.Point(57, 60)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(168, 29)
        Me.PictureBox2.TabIndex = 6
        Me.PictureBox2.TabStop = False
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Gold
        Me.Label17.Location = New System.Drawing.Point(58, 19)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(53, 12)
        Me.Label17.TabIndex = 5
        Me.Label17.Text = "Reserved"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Gold
        Me.PictureBox1.Location = New System.Drawing.Point(57, 18)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(210, 42)
        Me.PictureBox1.TabIndex = 4
        Me.PictureBox1.TabStop = False
        '
        'btnClose
        '
        Me.btnClose.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnClose.Location = New System.Drawing.Point(408, 662)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(104, 29)
        Me.btnClose.TabIndex = 6
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'StageManagerForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(529, 700)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.grbIO)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.cboNoAxes)
        Me.Controls.Add(Me.cboCommport)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmStgMan_O"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "EI Stage and I/O Controller"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox11.ResumeLayout(False)
        Me.grbActX.ResumeLayout(False)
        Me.grbActX.PerformLayout()
        Me.grbActY.ResumeLayout(False)
        Me.grbActY.PerformLayout()
        Me.grbActZ.ResumeLayout(False)
        Me.grbActZ.PerformLayout()
        Me.grbTeach.ResumeLayout(False)
        Me.grbTeach.PerformLayout()
        CType(Me.dgvTeach, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grbZArrow.ResumeLayout(False)
        Me.grbZArrow.PerformLayout()
        Me.grbXYArrow.ResumeLayout(False)
        Me.grbXYArrow.PerformLayout()
        Me.grbIO.ResumeLayout(False)
        Me.grbIO.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
