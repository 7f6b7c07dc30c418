<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StageControlForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StageControlForm))
        Me.grbZArrow = New System.Windows.Forms.GroupBox()
        Me.chkReverseZ = New System.Windows.Forms.CheckBox()
        Me.ZCcwButton = New System.Windows.Forms.Button()
        Me.ZCwLimitLabel = New System.Windows.Forms.Label()
        Me.btnStopZ = New System.Windows.Forms.Button()
        Me.ZCcwLimitLabel = New System.Windows.Forms.Label()
        Me.ZCwButton = New System.Windows.Forms.Button()
        Me.grbXYArrow = New System.Windows.Forms.GroupBox()
        Me.chkReverseX = New System.Windows.Forms.CheckBox()
        Me.chkReverseY = New System.Windows.Forms.CheckBox()
        Me.btnReadSts = New System.Windows.Forms.Button()
        Me.XCcwLimitLabel = New System.Windows.Forms.Label()
        Me.YCcwLimitLabel = New System.Windows.Forms.Label()
        Me.YCwLimitLabel = New System.Windows.Forms.Label()
        Me.XCwLimitLabel = New System.Windows.Forms.Label()
        Me.YCcwButton = New System.Windows.Forms.Button()
        Me.YCwButton = New System.Windows.Forms.Button()
        Me.btnStopXY = New System.Windows.Forms.Button()
        Me.XCwButton = New System.Windows.Forms.Button()
        Me.XCcwButton = New System.Windows.Forms.Button()
        Me.lblAddressZ = New System.Windows.Forms.Label()
        Me.lblAddressY = New System.Windows.Forms.Label()
        Me.lblAddressX = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cboAccelZ = New System.Windows.Forms.ComboBox()
        Me.cboAccelY = New System.Windows.Forms.ComboBox()
        Me.cboAccelX = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtStartSpdZ = New System.Windows.Forms.TextBox()
        Me.btnParamGet = New System.Windows.Forms.Button()
        Me.btnParamSet = New System.Windows.Forms.Button()
        Me.ZMaxSpeedTextBox = New System.Windows.Forms.TextBox()
        Me.cboAccel = New System.Windows.Forms.Label()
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
        Me.XMaxSpeedTextBox = New System.Windows.Forms.TextBox()
        Me.grbActX = New System.Windows.Forms.GroupBox()
        Me.txtStepX = New System.Windows.Forms.TextBox()
        Me.btnHomeX = New System.Windows.Forms.Button()
        Me.grbActY = New System.Windows.Forms.GroupBox()
        Me.txtStepY = New System.Windows.Forms.TextBox()
        Me.btnHomeY = New System.Windows.Forms.Button()
        Me.grbActZ = New System.Windows.Forms.GroupBox()
        Me.txtStepZ = New System.Windows.Forms.TextBox()
        Me.btnHomeZ = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.cboNoAxes = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.grbZArrow.SuspendLayout()
        Me.grbXYArrow.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.grbActX.SuspendLayout()
        Me.grbActY.SuspendLayout()
        Me.grbActZ.SuspendLayout()
        Me.SuspendLayout()
        '
        'grbZArrow
        '
        Me.grbZArrow.Controls.Add(Me.chkReverseZ)
        Me.grbZArrow.Controls.Add(Me.ZCcwButton)
        Me.grbZArrow.Controls.Add(Me.ZCwLimitLabel)
        Me.grbZArrow.Controls.Add(Me.btnStopZ)
        Me.grbZArrow.Controls.Add(Me.ZCcwLimitLabel)
        Me.grbZArrow.Controls.Add(Me.ZCwButton)
        Me.grbZArrow.Location = New System.Drawing.Point(197, 34)
        Me.grbZArrow.Name = "grbZArrow"
        Me.grbZArrow.Size = New System.Drawing.Size(72, 201)
        Me.grbZArrow.TabIndex = 6
        Me.grbZArrow.TabStop = False
        Me.grbZArrow.Text = "Z"
        '
        'chkReverseZ
        '
        Me.chkReverseZ.AutoSize = True
        Me.chkReverseZ.Location = New System.Drawing.Point(6, 180)
        Me.chkReverseZ.Name = "chkReverseZ"
        Me.chkReverseZ.Size = New System.Drawing.Size(46, 16)
        Me.chkReverseZ.TabIndex = 4
        Me.chkReverseZ.Text = "Rev."
        Me.chkReverseZ.UseVisualStyleBackColor = True
        '
        'ZCcwButton
        '
        Me.ZCcwButton.Image = CType(resources.GetObject("btnCCWZ.Image"), System.Drawing.Image)
        Me.ZCcwButton.Location = New System.Drawing.Point(6, 18)
        Me.ZCcwButton.Name = "ZCcwButton"
        Me.ZCcwButton.Size = New System.Drawing.Size(48, 48)
        Me.ZCcwButton.TabIndex = 0
        Me.ZCcwButton.UseVisualStyleBackColor = True
        '
        'ZCwLimitLabel
        '
        Me.ZCwLimitLabel.BackColor = System.Drawing.Color.Silver
        Me.ZCwLimitLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ZCwLimitLabel.Location = New System.Drawing.Point(61, 20)
        Me.ZCwLimitLabel.Name = "ZCwLimitLabel"
        Me.ZCwLimitLabel.Size = New System.Drawing.Size(6, 45)
        Me.ZCwLimitLabel.TabIndex = 1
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
        'ZCcwLimitLabel
        '
        Me.ZCcwLimitLabel.BackColor = System.Drawing.Color.Silver
        Me.ZCcwLimitLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ZCcwLimitLabel.Location = New System.Drawing.Point(55, 20)
        Me.ZCcwLimitLabel.Name = "ZCcwLimitLabel"
        Me.ZCcwLimitLabel.Size = New System.Drawing.Size(6, 45)
        Me.ZCcwLimitLabel.TabIndex = 1
        '
        'ZCwButton
        '
        Me.ZCwButton.Image = CType(resources.GetObject("btnCWZ.Image"), System.Drawing.Image)
        Me.ZCwButton.Location = New System.Drawing.Point(6, 126)
        Me.ZCwButton.Name = "ZCwButton"
        Me.ZCwButton.Size = New System.Drawing.Size(48, 48)
        Me.ZCwButton.TabIndex = 0
        Me.ZCwButton.UseVisualStyleBackColor = True
        '
        'grbXYArrow
        '
        Me.grbXYArrow.Controls.Add(Me.chkReverseX)
        Me.grbXYArrow.Controls.Add(Me.chkReverseY)
        Me.grbXYArrow.Controls.Add(Me.btnReadSts)
        Me.grbXYArrow.Controls.Add(Me.XCcwLimitLabel)
        Me.grbXYArrow.Controls.Add(Me.YCcwLimitLabel)
        Me.grbXYArrow.Controls.Add(Me.YCwLimitLabel)
        Me.grbXYArrow.Controls.Add(Me.XCwLimitLabel)
        Me.grbXYArrow.Controls.Add(Me.YCcwButton)
        Me.grbXYArrow.Controls.Add(Me.YCwButton)
        Me.grbXYArrow.Controls.Add(Me.btnStopXY)
        Me.grbXYArrow.Controls.Add(Me.XCwButton)
        Me.grbXYArrow.Controls.Add(Me.XCcwButton)
        Me.grbXYArrow.Location = New System.Drawing.Point(12, 34)
        Me.grbXYArrow.Name = "grbXYArrow"
        Me.grbXYArrow.Size = New System.Drawing.Size(179, 201)
        Me.grbXYArrow.TabIndex = 5
        Me.grbXYArrow.TabStop = False
        Me.grbXYArrow.Text = "X-Y"
        '
        'chkReverseX
        '
        Me.chkReverseX.AutoSize = True
        Me.chkReverseX.Location = New System.Drawing.Point(7, 126)
        Me.chkReverseX.Name = "chkReverseX"
        Me.chkReverseX.Size = New System.Drawing.Size(46, 16)
        Me.chkReverseX.TabIndex = 3
        Me.chkReverseX.Text = "Rev."
        Me.chkReverseX.UseVisualStyleBackColor = True
        '
        'chkReverseY
        '
        Me.chkReverseY.AutoSize = True
        Me.chkReverseY.Location = New System.Drawing.Point(63, 180)
        Me.chkReverseY.Name = "chkReverseY"
        Me.chkReverseY.Size = New System.Drawing.Size(46, 16)
        Me.chkReverseY.TabIndex = 3
        Me.chkReverseY.Text = "Rev."
        Me.chkReverseY.UseVisualStyleBackColor = True
        '
        'btnReadSts
        '
        Me.btnReadSts.Location = New System.Drawing.Point(10, 175)
        Me.btnReadSts.Name = "btnReadSts"
        Me.btnReadSts.Size = New System.Drawing.Size(47, 48)
        Me.btnReadSts.TabIndex = 2
        Me.btnReadSts.Text = "Read" & vbCrLf & "Status"
        Me.btnReadSts.UseVisualStyleBackColor = True
        Me.btnReadSts.Visible = False
        '
        'XCcwLimitLabel
        '
        Me.XCcwLimitLabel.BackColor = System.Drawing.Color.Silver
        Me.XCcwLimitLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.XCcwLimitLabel.Location = New System.Drawing.Point(117, 126)
        Me.XCcwLimitLabel.Name = "XCcwLimitLabel"
        Me.XCcwLimitLabel.Size = New System.Drawing.Size(45, 6)
        Me.XCcwLimitLabel.TabIndex = 1
        '
        'YCcwLimitLabel
        '
        Me.YCcwLimitLabel.BackColor = System.Drawing.Color.Silver
        Me.YCcwLimitLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.YCcwLimitLabel.Location = New System.Drawing.Point(49, 21)
        Me.YCcwLimitLabel.Name = "YCcwLimitLabel"
        Me.YCcwLimitLabel.Size = New System.Drawing.Size(6, 45)
        Me.YCcwLimitLabel.TabIndex = 1
        '
        'YCwLimitLabel
        '
        Me.YCwLimitLabel.BackColor = System.Drawing.Color.Silver
        Me.YCwLimitLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.YCwLimitLabel.Location = New System.Drawing.Point(55, 21)
        Me.YCwLimitLabel.Name = "YCwLimitLabel"
        Me.YCwLimitLabel.Size = New System.Drawing.Size(6, 45)
        Me.YCwLimitLabel.TabIndex = 1
        '
        'XCwLimitLabel
        '
        Me.XCwLimitLabel.BackColor = System.Drawing.Color.Silver
        Me.XCwLimitLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.XCwLimitLabel.Location = New System.Drawing.Point(117, 120)
        Me.XCwLimitLabel.Name = "XCwLimitLabel"
        Me.XCwLimitLabel.Size = New System.Drawing.Size(45, 6)
        Me.XCwLimitLabel.TabIndex = 1
        '
        'YCcwButton
        '
        Me.YCcwButton.Image = CType(resources.GetObject("btnCCWY.Image"), System.Drawing.Image)
        Me.YCcwButton.Location = New System.Drawing.Point(61, 126)
        Me.YCcwButton.Name = "YCcwButton"
        Me.YCcwButton.Size = New System.Drawing.Size(48, 48)
        Me.YCcwButton.TabIndex = 0
        Me.YCcwButton.UseVisualStyleBackColor = True
        '
        'YCwButton
        '
        Me.YCwButton.Image = CType(resources.GetObject("btnCWY.Image"), System.Drawing.Image)
        Me.YCwButton.Location = New System.Drawing.Point(61, 18)
        Me.YCwButton.Name = "YCwButton"
        Me.YCwButton.Size = New System.Drawing.Size(48, 48)
        Me.YCwButton.TabIndex = 0
        Me.YCwButton.UseVisualStyleBackColor = True
        '
        'btnStopXY
        '
        Me.btnStopXY.Image = CType(resources.GetObject("btnStopXY.Image"), System.Drawing.Image)
        Me.btnStopXY.Location = New System.Drawing.Point(61, 72)
        Me.btnStopXY.Name = "btnStopXY"
        Me.btnStopXY.Size = New System.Drawing.Size(48, 48)
        Me.btnStopXY.TabIndex = 0
        Me.btnStopXY.UseVisualStyleBackColor = True
        '
        'XCwButton
        '
        Me.XCwButton.Image = CType(resources.GetObject("btnCWX.Image"), System.Drawing.Image)
        Me.XCwButton.Location = New System.Drawing.Point(115, 72)
        Me.XCwButton.Name = "XCwButton"
        Me.XCwButton.Size = New System.Drawing.Size(48, 48)
        Me.XCwButton.TabIndex = 0
        Me.XCwButton.UseVisualStyleBackColor = True
        '
        'XCcwButton
        '
        Me.XCcwButton.Image = CType(resources.GetObject("btnCCWX.Image"), System.Drawing.Image)
        Me.XCcwButton.Location = New System.Drawing.Point(7, 72)
        Me.XCcwButton.Name = "XCcwButton"
        Me.XCcwButton.Size = New System.Drawing.Size(48, 48)
        Me.XCcwButton.TabIndex = 0
        Me.XCcwButton.UseVisualStyleBackColor = True
        '
        'lblAddressZ
        '
        Me.lblAddressZ.BackColor = System.Drawing.Color.Gold
        Me.lblAddressZ.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAddressZ.Location = New System.Drawing.Point(202, 241)
        Me.lblAddressZ.Name = "lblAddressZ"
        Me.lblAddressZ.Size = New System.Drawing.Size(58, 20)
        Me.lblAddressZ.TabIndex = 9
        Me.lblAddressZ.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAddressY
        '
        Me.lblAddressY.BackColor = System.Drawing.Color.Gold
        Me.lblAddressY.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAddressY.Location = New System.Drawing.Point(114, 241)
        Me.lblAddressY.Name = "lblAddressY"
        Me.lblAddressY.Size = New System.Drawing.Size(58, 20)
        Me.lblAddressY.TabIndex = 8
        Me.lblAddressY.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAddressX
        '
        Me.lblAddressX.BackColor = System.Drawing.Color.Gold
        Me.lblAddressX.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAddressX.Location = New System.Drawing.Point(32, 241)
        Me.lblAddressX.Name = "lblAddressX"
        Me.lblAddressX.Size = New System.Drawing.Size(58, 20)
        Me.lblAddressX.TabIndex = 7
        Me.lblAddressX.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(14, 245)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(12, 12)
        Me.Label18.TabIndex = 12
        Me.Label18.Text = "X"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(96, 245)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(12, 12)
        Me.Label19.TabIndex = 13
        Me.Label19.Text = "Y"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(184, 245)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(12, 12)
        Me.Label20.TabIndex = 10
        Me.Label20.Text = "Z"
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
        Me.GroupBox4.Controls.Add(Me.ZMaxSpeedTextBox)
        Me.GroupBox4.Controls.Add(Me.cboAccel)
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
        Me.GroupBox4.Controls.Add(Me.XMaxSpeedTextBox)
        Me.GroupBox4.Location = New System.Drawing.Point(11, 342)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(255, 148)
        Me.GroupBox4.TabIndex = 14
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Parameters"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(89, 89)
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
        Me.cboAccelZ.Location = New System.Drawing.Point(193, 86)
        Me.cboAccelZ.Name = "cboAccelZ"
        Me.cboAccelZ.Size = New System.Drawing.Size(48, 20)
        Me.cboAccelZ.TabIndex = 3
        '
        'cboAccelY
        '
        Me.cboAccelY.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAccelY.DropDownWidth = 72
        Me.cboAccelY.FormattingEnabled = True
        Me.cboAccelY.Location = New System.Drawing.Point(193, 61)
        Me.cboAccelY.Name = "cboAccelY"
        Me.cboAccelY.Size = New System.Drawing.Size(48, 20)
        Me.cboAccelY.TabIndex = 3
        '
        'cboAccelX
        '
        Me.cboAccelX.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAccelX.DropDownWidth = 72
        Me.cboAccelX.FormattingEnabled = True
        Me.cboAccelX.Location = New System.Drawing.Point(193, 36)
        Me.cboAccelX.Name = "cboAccelX"
        Me.cboAccelX.Size = New System.Drawing.Size(48, 20)
        Me.cboAccelX.TabIndex = 3
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(89, 64)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(11, 12)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = ">"
        '
        'txtStartSpdZ
        '
        Me.txtStartSpdZ.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtStartSpdZ.Location = New System.Drawing.Point(106, 86)
        Me.txtStartSpdZ.Name = "txtStartSpdZ"
        Me.txtStartSpdZ.Size = New System.Drawing.Size(46, 19)
        Me.txtStartSpdZ.TabIndex = 1
        Me.txtStartSpdZ.Text = "100"
        Me.txtStartSpdZ.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnParamGet
        '
        Me.btnParamGet.Location = New System.Drawing.Point(138, 112)
        Me.btnParamGet.Name = "btnParamGet"
        Me.btnParamGet.Size = New System.Drawing.Size(49, 23)
        Me.btnParamGet.TabIndex = 1
        Me.btnParamGet.Text = "Get"
        Me.btnParamGet.UseVisualStyleBackColor = True
        Me.btnParamGet.Visible = False
        '
        'btnParamSet
        '
        Me.btnParamSet.Location = New System.Drawing.Point(193, 112)
        Me.btnParamSet.Name = "btnParamSet"
        Me.btnParamSet.Size = New System.Drawing.Size(48, 23)
        Me.btnParamSet.TabIndex = 1
        Me.btnParamSet.Text = "Set"
        Me.btnParamSet.UseVisualStyleBackColor = True
        '
        'ZMaxSpeedTextBox
        '
        Me.ZMaxSpeedTextBox.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.ZMaxSpeedTextBox.Location = New System.Drawing.Point(37, 86)
        Me.ZMaxSpeedTextBox.Name = "ZMaxSpeedTextBox"
        Me.ZMaxSpeedTextBox.Size = New System.Drawing.Size(46, 19)
        Me.ZMaxSpeedTextBox.TabIndex = 1
        Me.ZMaxSpeedTextBox.Text = "5000"
        Me.ZMaxSpeedTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cboAccel
        '
        Me.cboAccel.AutoSize = True
        Me.cboAccel.Location = New System.Drawing.Point(172, 15)
        Me.cboAccel.Name = "cboAccel"
        Me.cboAccel.Size = New System.Drawing.Size(69, 12)
        Me.cboAccel.TabIndex = 2
        Me.cboAccel.Text = "Acceleration" & vbCrLf
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(89, 39)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(11, 12)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = ">"
        '
        'txtStartSpdY
        '
        Me.txtStartSpdY.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtStartSpdY.Location = New System.Drawing.Point(106, 61)
        Me.txtStartSpdY.Name = "txtStartSpdY"
        Me.txtStartSpdY.Size = New System.Drawing.Size(46, 19)
        Me.txtStartSpdY.TabIndex = 1
        Me.txtStartSpdY.Text = "100"
        Me.txtStartSpdY.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMaxSpdY
        '
        Me.txtMaxSpdY.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtMaxSpdY.Location = New System.Drawing.Point(37, 61)
        Me.txtMaxSpdY.Name = "txtMaxSpdY"
        Me.txtMaxSpdY.Size = New System.Drawing.Size(46, 19)
        Me.txtMaxSpdY.TabIndex = 1
        Me.txtMaxSpdY.Text = "5000"
        Me.txtMaxSpdY.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(19, 89)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(12, 12)
        Me.Label16.TabIndex = 2
        Me.Label16.Text = "Z"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(19, 64)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(12, 12)
        Me.Label15.TabIndex = 2
        Me.Label15.Text = "Y"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(158, 89)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(26, 12)
        Me.Label13.TabIndex = 2
        Me.Label13.Text = "[Hz]"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(19, 39)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(12, 12)
        Me.Label14.TabIndex = 2
        Me.Label14.Text = "X"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(158, 64)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(26, 12)
        Me.Label11.TabIndex = 2
        Me.Label11.Text = "[Hz]"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(158, 39)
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
        Me.txtStartSpdX.Location = New System.Drawing.Point(106, 36)
        Me.txtStartSpdX.Name = "txtStartSpdX"
        Me.txtStartSpdX.Size = New System.Drawing.Size(46, 19)
        Me.txtStartSpdX.TabIndex = 1
        Me.txtStartSpdX.Text = "100"
        Me.txtStartSpdX.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'XMaxSpeedTextBox
        '
        Me.XMaxSpeedTextBox.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.XMaxSpeedTextBox.Location = New System.Drawing.Point(37, 36)
        Me.XMaxSpeedTextBox.Name = "XMaxSpeedTextBox"
        Me.XMaxSpeedTextBox.Size = New System.Drawing.Size(46, 19)
        Me.XMaxSpeedTextBox.TabIndex = 1
        Me.XMaxSpeedTextBox.Text = "5000"
        Me.XMaxSpeedTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'grbActX
        '
        Me.grbActX.Controls.Add(Me.txtStepX)
        Me.grbActX.Controls.Add(Me.btnHomeX)
        Me.grbActX.Location = New System.Drawing.Point(18, 264)
        Me.grbActX.Name = "grbActX"
        Me.grbActX.Size = New System.Drawing.Size(72, 72)
        Me.grbActX.TabIndex = 0
        Me.grbActX.TabStop = False
        Me.grbActX.Text = "X [pulses]"
        '
        'txtStepX
        '
        Me.txtStepX.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtStepX.Location = New System.Drawing.Point(14, 15)
        Me.txtStepX.Name = "txtStepX"
        Me.txtStepX.Size = New System.Drawing.Size(48, 19)
        Me.txtStepX.TabIndex = 1
        Me.txtStepX.Text = "1000"
        Me.txtStepX.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnHomeX
        '
        Me.btnHomeX.Location = New System.Drawing.Point(14, 40)
        Me.btnHomeX.Name = "btnHomeX"
        Me.btnHomeX.Size = New System.Drawing.Size(48, 24)
        Me.btnHomeX.TabIndex = 1
        Me.btnHomeX.Text = "HOME"
        Me.btnHomeX.UseVisualStyleBackColor = True
        '
        'grbActY
        '
        Me.grbActY.Controls.Add(Me.txtStepY)
        Me.grbActY.Controls.Add(Me.btnHomeY)
        Me.grbActY.Location = New System.Drawing.Point(100, 264)
        Me.grbActY.Name = "grbActY"
        Me.grbActY.Size = New System.Drawing.Size(72, 72)
        Me.grbActY.TabIndex = 0
        Me.grbActY.TabStop = False
        Me.grbActY.Text = "Y [pulses]"
        '
        'txtStepY
        '
        Me.txtStepY.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtStepY.Location = New System.Drawing.Point(14, 15)
        Me.txtStepY.Name = "txtStepY"
        Me.txtStepY.Size = New System.Drawing.Size(48, 19)
        Me.txtStepY.TabIndex = 1
        Me.txtStepY.Text = "1000"
        Me.txtStepY.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnHomeY
        '
        Me.btnHomeY.Location = New System.Drawing.Point(14, 40)
        Me.btnHomeY.Name = "btnHomeY"
        Me.btnHomeY.Size = New System.Drawing.Size(48, 24)
        Me.btnHomeY.TabIndex = 1
        Me.btnHomeY.Text = "HOME"
        Me.btnHomeY.UseVisualStyleBackColor = True
        '
        'grbActZ
        '
        Me.grbActZ.Controls.Add(Me.txtStepZ)
        Me.grbActZ.Controls.Add(Me.btnHomeZ)
        Me.grbActZ.Location = New System.Drawing.Point(196, 264)
        Me.grbActZ.Name = "grbActZ"
        Me.grbActZ.Size = New System.Drawing.Size(72, 72)
        Me.grbActZ.TabIndex = 0
        Me.grbActZ.TabStop = False
        Me.grbActZ.Text = "Z [pulses]"
        '
        'txtStepZ
        '
        Me.txtStepZ.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtStepZ.Location = New System.Drawing.Point(14, 15)
        Me.txtStepZ.Name = "txtStepZ"
        Me.txtStepZ.Size = New System.Drawing.Size(48, 19)
        Me.txtStepZ.TabIndex = 1
        Me.txtStepZ.Text = "1000"
        Me.txtStepZ.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnHomeZ
        '
        Me.btnHomeZ.Location = New System.Drawing.Point(14, 40)
        Me.btnHomeZ.Name = "btnHomeZ"
        Me.btnHomeZ.Size = New System.Drawing.Size(48, 24)
        Me.btnHomeZ.TabIndex = 1
        Me.btnHomeZ.Text = "HOME"
        Me.btnHomeZ.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(191, 496)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 15
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'cboNoAxes
        '
        Me.cboNoAxes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNoAxes.DropDownWidth = 48
        Me.cboNoAxes.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboNoAxes.FormattingEnabled = True
        Me.cboNoAxes.Items.AddRange(New Object() {"1", "2", "3"})
        Me.cboNoAxes.Location = New System.Drawing.Point(204, 6)
        Me.cboNoAxes.Name = "cboNoAxes"
        Me.cboNoAxes.Size = New System.Drawing.Size(48, 20)
        Me.cboNoAxes.TabIndex = 17
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.Location = New System.Drawing.Point(9, 9)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(166, 12)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "Number of Axes to control"
        '
        'StageControlForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(278, 524)
        Me.ControlBox = False
        Me.Controls.Add(Me.cboNoAxes)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.grbActX)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.grbActY)
        Me.Controls.Add(Me.grbActZ)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.lblAddressZ)
        Me.Controls.Add(Me.lblAddressY)
        Me.Controls.Add(Me.lblAddressX)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.grbZArrow)
        Me.Controls.Add(Me.grbXYArrow)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "StageControlForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ステージ制御"
        Me.grbZArrow.ResumeLayout(False)
        Me.grbZArrow.PerformLayout()
        Me.grbXYArrow.ResumeLayout(False)
        Me.grbXYArrow.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.grbActX.ResumeLayout(False)
        Me.grbActX.PerformLayout()
        Me.grbActY.ResumeLayout(False)
        Me.grbActY.PerformLayout()
        Me.grbActZ.ResumeLayout(False)
        Me.grbActZ.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grbZArrow As System.Windows.Forms.GroupBox
    Friend WithEvents ZCcwButton As System.Windows.Forms.Button
    Friend WithEvents btnStopZ As System.Windows.Forms.Button
    Friend WithEvents ZCwButton As System.Windows.Forms.Button
    Friend WithEvents grbXYArrow As System.Windows.Forms.GroupBox
    Friend WithEvents YCcwButton As System.Windows.Forms.Button
    Friend WithEvents YCwButton As System.Windows.Forms.Button
    Friend WithEvents btnStopXY As System.Windows.Forms.Button
    Friend WithEvents XCwButton As System.Windows.Forms.Button
    Friend WithEvents XCcwButton As System.Windows.Forms.Button
    Friend WithEvents lblAddressZ As System.Windows.Forms.Label
    Friend WithEvents lblAddressY As System.Windows.Forms.Label
    Friend WithEvents lblAddressX As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cboAccelZ As System.Windows.Forms.ComboBox
    Friend WithEvents cboAccelY As System.Windows.Forms.ComboBox
    Friend WithEvents cboAccelX As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtStartSpdZ As System.Windows.Forms.TextBox
    Friend WithEvents btnParamGet As System.Windows.Forms.Button
    Friend WithEvents btnParamSet As System.Windows.Forms.Button
    Friend WithEvents ZMaxSpeedTextBox As System.Windows.Forms.TextBox
    Friend WithEvents cboAccel As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtStartSpdY As System.Windows.Forms.TextBox
    Friend WithEvents txtMaxSpdY As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtStartSpdX As System.Windows.Forms.TextBox
    Friend WithEvents XMaxSpeedTextBox As System.Windows.Forms.TextBox
    Friend WithEvents grbActX As System.Windows.Forms.GroupBox
    Friend WithEvents txtStepX As System.Windows.Forms.TextBox
    Friend WithEvents btnHomeX As System.Windows.Forms.Button
    Friend WithEvents grbActY As System.Windows.Forms.GroupBox
    Friend WithEvents txtStepY As System.Windows.Forms.TextBox
    Friend WithEvents btnHomeY As System.Windows.Forms.Button
    Friend WithEvents grbActZ As System.Windows.Forms.GroupBox
    Friend WithEvents txtStepZ As System.Windows.Forms.TextBox
    Friend WithEvents btnHomeZ As System.Windows.Forms.Button
    Friend WithEvents XCwLimitLabel As System.Windows.Forms.Label
    Friend WithEvents ZCwLimitLabel As System.Windows.Forms.Label
    Friend WithEvents ZCcwLimitLabel As System.Windows.Forms.Label
    Friend WithEvents XCcwLimitLabel As System.Windows.Forms.Label
    Friend WithEvents YCcwLimitLabel As System.Windows.Forms.Label
    Friend WithEvents YCwLimitLabel As System.Windows.Forms.Label
    Friend WithEvents btnReadSts As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents chkReverseZ As System.Windows.Forms.CheckBox
    Friend WithEvents chkReverseX As System.Windows.Forms.CheckBox
    Friend WithEvents chkReverseY As System.Windows.Forms.CheckBox
    Friend WithEvents cboNoAxes As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
End Class
