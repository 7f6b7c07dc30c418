<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStgPtsCmd
    Inherits System.Windows.Forms.Form

    'Form は Dispose をオーバーライドしてコンポーネントの一覧をクリーンアップします。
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblComment = New System.Windows.Forms.Label
        Me.txtComment = New System.Windows.Forms.TextBox
        Me.btnOpen = New System.Windows.Forms.Button
        Me.txtAddrX = New System.Windows.Forms.TextBox
        Me.txtAddrY = New System.Windows.Forms.TextBox
        Me.txtAddrZ = New System.Windows.Forms.TextBox
        Me.grbAxes = New System.Windows.Forms.GroupBox
        Me.btnSetZ = New System.Windows.Forms.Button
        Me.btnSetY = New System.Windows.Forms.Button
        Me.btnSetAll = New System.Windows.Forms.Button
        Me.btnSetX = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.OutputBitsGroup = New System.Windows.Forms.GroupBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Port1Bit0Label = New System.Windows.Forms.Label
        Me.Port1Bit4Label = New System.Windows.Forms.Label
        Me.Port0Bit0Label = New System.Windows.Forms.Label
        Me.Port1Bit1Label = New System.Windows.Forms.Label
        Me.Port0Bit4Label = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Port1Bit5Label = New System.Windows.Forms.Label
        Me.Port0Bit1Label = New System.Windows.Forms.Label
        Me.Port1Bit2Label = New System.Windows.Forms.Label
        Me.Port0Bit5Label = New System.Windows.Forms.Label
        Me.Port1Bit6Label = New System.Windows.Forms.Label
        Me.Port0Bit2Label = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Port1Bit3Label = New System.Windows.Forms.Label
        Me.Port0Bit6Label = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Port1Bit7Label = New System.Windows.Forms.Label
        Me.Port0Bit3Label = New System.Windows.Forms.Label
        Me.Port0Bit7Label = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnAdd = New System.Windows.Forms.Button
        Me.grbOrg = New System.Windows.Forms.GroupBox
        Me.chkOrgZ = New System.Windows.Forms.CheckBox
        Me.chkOrgY = New System.Windows.Forms.CheckBox
        Me.chkOrgX = New System.Windows.Forms.CheckBox
        Me.grbAxes.SuspendLayout()
        Me.OutputBitsGroup.SuspendLayout()
        Me.grbOrg.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblComment
        '
        Me.lblComment.AutoSize = True
        Me.lblComment.Location = New System.Drawing.Point(12, 9)
        Me.lblComment.Name = "lblComment"
        Me.lblComment.Size = New System.Drawing.Size(65, 12)
        Me.lblComment.TabIndex = 0
        Me.lblComment.Text = "lblComment"
        '
        'txtComment
        '
        Me.txtComment.Location = New System.Drawing.Point(14, 24)
        Me.txtComment.Name = "txtComment"
        Me.txtComment.Size = New System.Drawing.Size(261, 19)
        Me.txtComment.TabIndex = 1
        '
        'btnOpen
        '
        Me.btnOpen.Location = New System.Drawing.Point(281, 22)
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.Size = New System.Drawing.Size(75, 23)
        Me.btnOpen.TabIndex = 2
        Me.btnOpen.Text = "Open"
        Me.btnOpen.UseVisualStyleBackColor = True
        '
        'txtAddrX
        '
        Me.txtAddrX.Location = New System.Drawing.Point(36, 18)
        Me.txtAddrX.Name = "txtAddrX"
        Me.txtAddrX.Size = New System.Drawing.Size(89, 19)
        Me.txtAddrX.TabIndex = 1
        Me.txtAddrX.Text = "0"
        Me.txtAddrX.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtAddrY
        '
        Me.txtAddrY.Location = New System.Drawing.Point(36, 39)
        Me.txtAddrY.Name = "txtAddrY"
        Me.txtAddrY.Size = New System.Drawing.Size(89, 19)
        Me.txtAddrY.TabIndex = 1
        Me.txtAddrY.Text = "0"
        Me.txtAddrY.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtAddrZ
        '
        Me.txtAddrZ.Location = New System.Drawing.Point(36, 60)
        Me.txtAddrZ.Name = "txtAddrZ"
        Me.txtAddrZ.Size = New System.Drawing.Size(89, 19)
        Me.txtAddrZ.TabIndex = 1
        Me.txtAddrZ.Text = "0"
        Me.txtAddrZ.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'grbAxes
        '
        Me.grbAxes.Controls.Add(Me.txtAddrX)
        Me.grbAxes.Controls.Add(Me.txtAddrY)
        Me.grbAxes.Controls.Add(Me.btnSetZ)
        Me.grbAxes.Controls.Add(Me.btnSetY)
        Me.grbAxes.Controls.Add(Me.btnSetAll)
        Me.grbAxes.Controls.Add(Me.btnSetX)
        Me.grbAxes.Controls.Add(Me.txtAddrZ)
        Me.grbAxes.Controls.Add(Me.Label3)
        Me.grbAxes.Controls.Add(Me.Label2)
        Me.grbAxes.Controls.Add(Me.Label1)
        Me.grbAxes.Location = New System.Drawing.Point(12, 49)
        Me.grbAxes.Name = "grbAxes"
        Me.grbAxes.Size = New System.Drawing.Size(263, 84)
        Me.grbAxes.TabIndex = 3
        Me.grbAxes.TabStop = False
        Me.grbAxes.Text = "Axes addresses (from origin)"
        '
        'btnSetZ
        '
        Me.btnSetZ.Location = New System.Drawing.Point(131, 59)
        Me.btnSetZ.Name = "btnSetZ"
        Me.btnSetZ.Size = New System.Drawing.Size(32, 20)
        Me.btnSetZ.TabIndex = 2
        Me.btnSetZ.Text = "Set"
        Me.btnSetZ.UseVisualStyleBackColor = True
        '
        'btnSetY
        '
        Me.btnSetY.Location = New System.Drawing.Point(131, 38)
        Me.btnSetY.Name = "btnSetY"
        Me.btnSetY.Size = New System.Drawing.Size(32, 20)
        Me.btnSetY.TabIndex = 2
        Me.btnSetY.Text = "Set"
        Me.btnSetY.UseVisualStyleBackColor = True
        '
        'btnSetAll
        '
        Me.btnSetAll.Location = New System.Drawing.Point(178, 32)
        Me.btnSetAll.Name = "btnSetAll"
        Me.btnSetAll.Size = New System.Drawing.Size(72, 32)
        Me.btnSetAll.TabIndex = 2
        Me.btnSetAll.Text = "Set all"
        Me.btnSetAll.UseVisualStyleBackColor = True
        '
        'btnSetX
        '
        Me.btnSetX.Location = New System.Drawing.Point(131, 17)
        Me.btnSetX.Name = "btnSetX"
        Me.btnSetX.Size = New System.Drawing.Size(32, 20)
        Me.btnSetX.TabIndex = 2
        Me.btnSetX.Text = "Set"
        Me.btnSetX.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 63)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(12, 12)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Z"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(12, 12)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Y"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(12, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "X"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(281, 107)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'OutputBitsGroup
        '
        Me.OutputBitsGroup.Controls.Add(Me.Label28)
        Me.OutputBitsGroup.Controls.Add(Me.Label27)
        Me.OutputBitsGroup.Controls.Add(Me.Label26)
        Me.OutputBitsGroup.Controls.Add(Me.Label25)
        Me.OutputBitsGroup.Controls.Add(Me.Label5)
        Me.OutputBitsGroup.Controls.Add(Me.Port1Bit0Label)
        Me.OutputBitsGroup.Controls.Add(Me.Port1Bit4Label)
        Me.OutputBitsGroup.Controls.Add(Me.Port0Bit0Label)
        Me.OutputBitsGroup.Controls.Add(Me.Port1Bit1Label)
        Me.OutputBitsGroup.Controls.Add(Me.Port0Bit4Label)
        Me.OutputBitsGroup.Controls.Add(Me.Label23)
        Me.OutputBitsGroup.Controls.Add(Me.Port1Bit5Label)
        Me.OutputBitsGroup.Controls.Add(Me.Port0Bit1Label)
        Me.OutputBitsGroup.Controls.Add(Me.Port1Bit2Label)
        Me.OutputBitsGroup.Controls.Add(Me.Port0Bit5Label)
        Me.OutputBitsGroup.Controls.Add(Me.Port1Bit6Label)
        Me.OutputBitsGroup.Controls.Add(Me.Port0Bit2Label)
        Me.OutputBitsGroup.Controls.Add(Me.Label24)
        Me.OutputBitsGroup.Controls.Add(Me.Port1Bit3Label)
        Me.OutputBitsGroup.Controls.Add(Me.Port0Bit6Label)
        Me.OutputBitsGroup.Controls.Add(Me.Label22)
        Me.OutputBitsGroup.Controls.Add(Me.Port1Bit7Label)
        Me.OutputBitsGroup.Controls.Add(Me.Port0Bit3Label)
        Me.OutputBitsGroup.Controls.Add(Me.Port0Bit7Label)
        Me.OutputBitsGroup.Controls.Add(Me.Label4)
        Me.OutputBitsGroup.Location = New System.Drawing.Point(12, 49)
        Me.OutputBitsGroup.Name = "OutputBitsGroup"
        Me.OutputBitsGroup.Size = New System.Drawing.Size(263, 84)
        Me.OutputBitsGroup.TabIndex = 4
        Me.OutputBitsGroup.TabStop = False
        Me.OutputBitsGroup.Text = "Output bits (click to change)"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(176, 63)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(59, 12)
        Me.Label28.TabIndex = 1
        Me.Label28.Text = "No change"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(123, 63)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(27, 12)
        Me.Label27.TabIndex = 1
        Me.Label27.Text = "OFF"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(69, 63)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(21, 12)
        Me.Label26.TabIndex = 1
        Me.Label26.Text = "ON"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(6, 63)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(20, 12)
        Me.Label25.TabIndex = 1
        Me.Label25.Text = "Ex."
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 40)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(32, 12)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "Port1"
        '
        'Port1Bit0Label
        '
        Me.Port1Bit0Label.BackColor = System.Drawing.Color.Gray
        Me.Port1Bit0Label.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Port1Bit0Label.ForeColor = System.Drawing.Color.White
        Me.Port1Bit0Label.Location = New System.Drawing.Point(232, 36)
        Me.Port1Bit0Label.Name = "Port1Bit0Label"
        Me.Port1Bit0Label.Size = New System.Drawing.Size(24, 18)
        Me.Port1Bit0Label.TabIndex = 1
        Me.Port1Bit0Label.Text = "0"
        Me.Port1Bit0Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Port1Bit4Label
        '
        Me.Port1Bit4Label.BackColor = System.Drawing.Color.Gray
        Me.Port1Bit4Label.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Port1Bit4Label.ForeColor = System.Drawing.Color.White
        Me.Port1Bit4Label.Location = New System.Drawing.Point(125, 36)
        Me.Port1Bit4Label.Name = "Port1Bit4Label"
        Me.Port1Bit4Label.Size = New System.Drawing.Size(24, 18)
        Me.Port1Bit4Label.TabIndex = 1
        Me.Port1Bit4Label.Text = "4"
        Me.Port1Bit4Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Port0Bit0Label
        '
        Me.Port0Bit0Label.BackColor = System.Drawing.Color.Gray
        Me.Port0Bit0Label.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Port0Bit0Label.ForeColor = System.Drawing.Color.White
        Me.Port0Bit0Label.Location = New System.Drawing.Point(232, 15)
        Me.Port0Bit0Label.Name = "Port0Bit0Label"
        Me.Port0Bit0Label.Size = New System.Drawing.Size(24, 18)
        Me.Port0Bit0Label.TabIndex = 1
        Me.Port0Bit0Label.Text = "0"
        Me.Port0Bit0Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Port1Bit1Label
        '
        Me.Port1Bit1Label.BackColor = System.Drawing.Color.Gray
        Me.Port1Bit1Label.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Port1Bit1Label.ForeColor = System.Drawing.Color.White
        Me.Port1Bit1Label.Location = New System.Drawing.Point(205, 36)
        Me.Port1Bit1Label.Name = "Port1Bit1Label"
        Me.Port1Bit1Label.Size = New System.Drawing.Size(24, 18)
        Me.Port1Bit1Label.TabIndex = 1
        Me.Port1Bit1Label.Text = "1"
        Me.Port1Bit1Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Port0Bit4Label
        '
        Me.Port0Bit4Label.BackColor = System.Drawing.Color.Gray
        Me.Port0Bit4Label.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Port0Bit4Label.ForeColor = System.Drawing.Color.White
        Me.Port0Bit4Label.Location = New System.Drawing.Point(125, 15)
        Me.Port0Bit4Label.Name = "Port0Bit4Label"
        Me.Port0Bit4Label.Size = New System.Drawing.Size(24, 18)
        Me.Port0Bit4Label.TabIndex = 1
        Me.Port0Bit4Label.Text = "4"
        Me.Port0Bit4Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.RoyalBlue
        Me.Label23.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label23.ForeColor = System.Drawing.Color.White
        Me.Label23.Location = New System.Drawing.Point(98, 60)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(24, 18)
        Me.Label23.TabIndex = 1
        Me.Label23.Text = "0"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Port1Bit5Label
        '
        Me.Port1Bit5Label.BackColor = System.Drawing.Color.Gray
        Me.Port1Bit5Label.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Port1Bit5Label.ForeColor = System.Drawing.Color.White
        Me.Port1Bit5Label.Location = New System.Drawing.Point(98, 36)
        Me.Port1Bit5Label.Name = "Port1Bit5Label"
        Me.Port1Bit5Label.Size = New System.Drawing.Size(24, 18)
        Me.Port1Bit5Label.TabIndex = 1
        Me.Port1Bit5Label.Text = "5"
        Me.Port1Bit5Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Port0Bit1Label
        '
        Me.Port0Bit1Label.BackColor = System.Drawing.Color.Gray
        Me.Port0Bit1Label.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Port0Bit1Label.ForeColor = System.Drawing.Color.White
        Me.Port0Bit1Label.Location = New System.Drawing.Point(205, 15)
        Me.Port0Bit1Label.Name = "Port0Bit1Label"
        Me.Port0Bit1Label.Size = New System.Drawing.Size(24, 18)
        Me.Port0Bit1Label.TabIndex = 1
        Me.Port0Bit1Label.Text = "1"
        Me.Port0Bit1Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Port1Bit2Label
        '
        Me.Port1Bit2Label.BackColor = System.Drawing.Color.Gray
        Me.Port1Bit2Label.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Port1Bit2Label.ForeColor = System.Drawing.Color.White
        Me.Port1Bit2Label.Location = New System.Drawing.Point(178, 36)
        Me.Port1Bit2Label.Name = "Port1Bit2Label"
        Me.Port1Bit2Label.Size = New System.Drawing.Size(24, 18)
        Me.Port1Bit2Label.TabIndex = 1
        Me.Port1Bit2Label.Text = "2"
        Me.Port1Bit2Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Port0Bit5Label
        '
        Me.Port0Bit5Label.BackColor = System.Drawing.Color.Gray
        Me.Port0Bit5Label.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Port0Bit5Label.ForeColor = System.Drawing.Color.White
        Me.Port0Bit5Label.Location = New System.Drawing.Point(98, 15)
        Me.Port0Bit5Label.Name = "Port0Bit5Label"
        Me.Port0Bit5Label.Size = New System.Drawing.Size(24, 18)
        Me.Port0Bit5Label.TabIndex = 1
        Me.Port0Bit5Label.Text = "5"
        Me.Port0Bit5Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Port1Bit6Label
        '
        Me.Port1Bit6Label.BackColor = System.Drawing.Color.Gray
        Me.Port1Bit6Label.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Port1Bit6Label.ForeColor = System.Drawing.Color.White
        Me.Port1Bit6Label.Location = New System.Drawing.Point(71, 36)
        Me.Port1Bit6Label.Name = "Port1Bit6Label"
        Me.Port1Bit6Label.Size = New System.Drawing.Size(24, 18)
        Me.Port1Bit6Label.TabIndex = 1
        Me.Port1Bit6Label.Text = "6"
        Me.Port1Bit6Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Port0Bit2Label
        '
        Me.Port0Bit2Label.BackColor = System.Drawing.Color.Gray
        Me.Port0Bit2Label.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Port0Bit2Label.ForeColor = System.Drawing.Color.White
        Me.Port0Bit2Label.Location = New System.Drawing.Point(178, 15)
        Me.Port0Bit2Label.Name = "Port0Bit2Label"
        Me.Port0Bit2Label.Size = New System.Drawing.Size(24, 18)
        Me.Port0Bit2Label.TabIndex = 1
        Me.Port0Bit2Label.Text = "2"
        Me.Port0Bit2Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.Gray
        Me.Label24.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label24.ForeColor = System.Drawing.Color.White
        Me.Label24.Location = New System.Drawing.Point(151, 60)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(24, 18)
        Me.Label24.TabIndex = 1
        Me.Label24.Text = "0"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Port1Bit3Label
        '
        Me.Port1Bit3Label.BackColor = System.Drawing.Color.Gray
        Me.Port1Bit3Label.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Port1Bit3Label.ForeColor = System.Drawing.Color.White
        Me.Port1Bit3Label.Location = New System.Drawing.Point(151, 36)
        Me.Port1Bit3Label.Name = "Port1Bit3Label"
        Me.Port1Bit3Label.Size = New System.Drawing.Size(24, 18)
        Me.Port1Bit3Label.TabIndex = 1
        Me.Port1Bit3Label.Text = "3"
        Me.Port1Bit3Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Port0Bit6Label
        '
        Me.Port0Bit6Label.BackColor = System.Drawing.Color.Gray
        Me.Port0Bit6Label.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Port0Bit6Label.ForeColor = System.Drawing.Color.White
        Me.Port0Bit6Label.Location = New System.Drawing.Point(71, 15)
        Me.Port0Bit6Label.Name = "Port0Bit6Label"
        Me.Port0Bit6Label.Size = New System.Drawing.Size(24, 18)
        Me.Port0Bit6Label.TabIndex = 1
        Me.Port0Bit6Label.Text = "6"
        Me.Port0Bit6Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.OrangeRed
        Me.Label22.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label22.ForeColor = System.Drawing.Color.White
        Me.Label22.Location = New System.Drawing.Point(44, 60)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(24, 18)
        Me.Label22.TabIndex = 1
        Me.Label22.Text = "0"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Port1Bit7Label
        '
        Me.Port1Bit7Label.BackColor = System.Drawing.Color.Gray
        Me.Port1Bit7Label.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Port1Bit7Label.ForeColor = System.Drawing.Color.White
        Me.Port1Bit7Label.Location = New System.Drawing.Point(44, 36)
        Me.Port1Bit7Label.Name = "Port1Bit7Label"
        Me.Port1Bit7Label.Size = New System.Drawing.Size(24, 18)
        Me.Port1Bit7Label.TabIndex = 1
        Me.Port1Bit7Label.Text = "7"
        Me.Port1Bit7Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Port0Bit3Label
        '
        Me.Port0Bit3Label.BackColor = System.Drawing.Color.Gray
        Me.Port0Bit3Label.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Port0Bit3Label.ForeColor = System.Drawing.Color.White
        Me.Port0Bit3Label.Location = New System.Drawing.Point(151, 15)
        Me.Port0Bit3Label.Name = "Port0Bit3Label"
        Me.Port0Bit3Label.Size = New System.Drawing.Size(24, 18)
        Me.Port0Bit3Label.TabIndex = 1
        Me.Port0Bit3Label.Text = "3"
        Me.Port0Bit3Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Port0Bit7Label
        '
        Me.Port0Bit7Label.BackColor = System.Drawing.Color.Gray
        Me.Port0Bit7Label.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Port0Bit7Label.ForeColor = System.Drawing.Color.White
        Me.Port0Bit7Label.Location = New System.Drawing.Point(44, 15)
        Me.Port0Bit7Label.Name = "Port0Bit7Label"
        Me.Port0Bit7Label.Size = New System.Drawing.Size(24, 18)
        Me.Port0Bit7Label.TabIndex = 1
        Me.Port0Bit7Label.Text = "7"
        Me.Port0Bit7Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 19)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(32, 12)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Port0"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(281, 51)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 2
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(281, 78)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(75, 23)
        Me.btnAdd.TabIndex = 2
        Me.btnAdd.Text = "Add row"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'grbOrg
        '
        Me.grbOrg.Controls.Add(Me.chkOrgZ)
        Me.grbOrg.Controls.Add(Me.chkOrgY)
        Me.grbOrg.Controls.Add(Me.chkOrgX)
        Me.grbOrg.Location = New System.Drawing.Point(12, 49)
        Me.grbOrg.Name = "grbOrg"
        Me.grbOrg.Size = New System.Drawing.Size(263, 84)
        Me.grbOrg.TabIndex = 5
        Me.grbOrg.TabStop = False
        Me.grbOrg.Text = "Axes to move to origin"
        '
        'chkOrgZ
        '
        Me.chkOrgZ.AutoSize = True
        Me.chkOrgZ.Location = New System.Drawing.Point(81, 18)
        Me.chkOrgZ.Name = "chkOrgZ"
        Me.chkOrgZ.Size = New System.Drawing.Size(31, 16)
        Me.chkOrgZ.TabIndex = 2
        Me.chkOrgZ.Text = "Z"
        Me.chkOrgZ.UseVisualStyleBackColor = True
        '
        'chkOrgY
        '
        Me.chkOrgY.AutoSize = True
        Me.chkOrgY.Location = New System.Drawing.Point(44, 18)
        Me.chkOrgY.Name = "chkOrgY"
        Me.chkOrgY.Size = New System.Drawing.Size(31, 16)
        Me.chkOrgY.TabIndex = 1
        Me.chkOrgY.Text = "Y"
        Me.chkOrgY.UseVisualStyleBackColor = True
        '
        'chkOrgX
        '
        Me.chkOrgX.AutoSize = True
        Me.chkOrgX.Location = New System.Drawing.Point(6, 18)
        Me.chkOrgX.Name = "chkOrgX"
        Me.chkOrgX.Size = New System.Drawing.Size(31, 16)
        Me.chkOrgX.TabIndex = 0
        Me.chkOrgX.Text = "X"
        Me.chkOrgX.UseVisualStyleBackColor = True
        '
        'frmStgPtsCmd
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(368, 139)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnOpen)
        Me.Controls.Add(Me.txtComment)
        Me.Controls.Add(Me.lblComment)
        Me.Controls.Add(Me.grbOrg)
        Me.Controls.Add(Me.grbAxes)
        Me.Controls.Add(Me.OutputBitsGroup)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmStgPtsCmd"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Test"
        Me.grbAxes.ResumeLayout(False)
        Me.grbAxes.PerformLayout()
        Me.OutputBitsGroup.ResumeLayout(False)
        Me.OutputBitsGroup.PerformLayout()
        Me.grbOrg.ResumeLayout(False)
        Me.grbOrg.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblComment As System.Windows.Forms.Label
    Friend WithEvents txtComment As System.Windows.Forms.TextBox
    Friend WithEvents btnOpen As System.Windows.Forms.Button
    Friend WithEvents txtAddrX As System.Windows.Forms.TextBox
    Friend WithEvents txtAddrY As System.Windows.Forms.TextBox
    Friend WithEvents txtAddrZ As System.Windows.Forms.TextBox
    Friend WithEvents grbAxes As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents OutputBitsGroup As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Port1Bit0Label As System.Windows.Forms.Label
    Friend WithEvents Port1Bit4Label As System.Windows.Forms.Label
    Friend WithEvents Port0Bit0Label As System.Windows.Forms.Label
    Friend WithEvents Port1Bit1Label As System.Windows.Forms.Label
    Friend WithEvents Port0Bit4Label As System.Windows.Forms.Label
    Friend WithEvents Port1Bit5Label As System.Windows.Forms.Label
    Friend WithEvents Port0Bit1Label As System.Windows.Forms.Label
    Friend WithEvents Port1Bit2Label As System.Windows.Forms.Label
    Friend WithEvents Port0Bit5Label As System.Windows.Forms.Label
    Friend WithEvents Port1Bit6Label As System.Windows.Forms.Label
    Friend WithEvents Port0Bit2Label As System.Windows.Forms.Label
    Friend WithEvents Port1Bit3Label As System.Windows.Forms.Label
    Friend WithEvents Port0Bit6Label As System.Windows.Forms.Label
    Friend WithEvents Port1Bit7Label As System.Windows.Forms.Label
    Friend WithEvents Port0Bit3Label As System.Windows.Forms.Label
    Friend WithEvents Port0Bit7Label As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents btnSetZ As System.Windows.Forms.Button
    Friend WithEvents btnSetY As System.Windows.Forms.Button
    Friend WithEvents btnSetX As System.Windows.Forms.Button
    Friend WithEvents btnSetAll As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents grbOrg As System.Windows.Forms.GroupBox
    Friend WithEvents chkOrgZ As System.Windows.Forms.CheckBox
    Friend WithEvents chkOrgY As System.Windows.Forms.CheckBox
    Friend WithEvents chkOrgX As System.Windows.Forms.CheckBox
End Class
