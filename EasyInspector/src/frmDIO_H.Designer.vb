<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDIO_H
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.BtnGetDevInf = New System.Windows.Forms.Button()
        Me.BtnOpen = New System.Windows.Forms.Button()
        Me.BtnDeviceClose = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CmbInfo = New System.Windows.Forms.ComboBox()
        Me.LblInfo0 = New System.Windows.Forms.Label()
        Me.LblInfo1 = New System.Windows.Forms.Label()
        Me.LblInfo2 = New System.Windows.Forms.Label()
        Me.LblInfo3 = New System.Windows.Forms.Label()
        Me.LblInfo4 = New System.Windows.Forms.Label()
        Me.LblBrdID = New System.Windows.Forms.Label()
        Me.LblEPcnt = New System.Windows.Forms.Label()
        Me.LblEPspc0 = New System.Windows.Forms.Label()
        Me.LblEPspc1 = New System.Windows.Forms.Label()
        Me.LblInfo5 = New System.Windows.Forms.Label()
        Me.LblEPsiz0 = New System.Windows.Forms.Label()
        Me.LblEPsiz1 = New System.Windows.Forms.Label()
        Me.LblEPopt0 = New System.Windows.Forms.Label()
        Me.LblEPopt1 = New System.Windows.Forms.Label()
        Me.LblEPhdl0 = New System.Windows.Forms.Label()
        Me.LblEPhdl1 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.LblIn15 = New System.Windows.Forms.Label()
        Me.ShpIn31 = New System.Windows.Forms.Label()
        Me.ShpIn30 = New System.Windows.Forms.Label()
        Me.ShpIn29 = New System.Windows.Forms.Label()
        Me.ShpIn28 = New System.Windows.Forms.Label()
        Me.LblIn14 = New System.Windows.Forms.Label()
        Me.LblIn13 = New System.Windows.Forms.Label()
        Me.ShpIn27 = New System.Windows.Forms.Label()
        Me.ShpIn26 = New System.Windows.Forms.Label()
        Me.ShpIn25 = New System.Windows.Forms.Label()
        Me.ShpIn24 = New System.Windows.Forms.Label()
        Me.LblIn12 = New System.Windows.Forms.Label()
        Me.LblIn11 = New System.Windows.Forms.Label()
        Me.ShpIn23 = New System.Windows.Forms.Label()
        Me.ShpIn22 = New System.Windows.Forms.Label()
        Me.ShpIn21 = New System.Windows.Forms.Label()
        Me.ShpIn20 = New System.Windows.Forms.Label()
        Me.LblIn10 = New System.Windows.Forms.Label()
        Me.LblIn9 = New System.Windows.Forms.Label()
        Me.ShpIn19 = New System.Windows.Forms.Label()
        Me.ShpIn18 = New System.Windows.Forms.Label()
        Me.ShpIn17 = New System.Windows.Forms.Label()
        Me.ShpIn16 = New System.Windows.Forms.Label()
        Me.LblIn8 = New System.Windows.Forms.Label()
        Me.LblIn7 = New System.Windows.Forms.Label()
        Me.ShpIn15 = New System.Windows.Forms.Label()
        Me.ShpIn14 = New System.Windows.Forms.Label()
        Me.ShpIn13 = New System.Windows.Forms.Label()
        Me.ShpIn12 = New System.Windows.Forms.Label()
        Me.LblIn6 = New System.Windows.Forms.Label()
        Me.LblIn5 = New System.Windows.Forms.Label()
        Me.ShpIn11 = New System.Windows.Forms.Label()
        Me.ShpIn10 = New System.Windows.Forms.Label()
        Me.ShpIn9 = New System.Windows.Forms.Label()
        Me.LblIn4 = New System.Windows.Forms.Label()
        Me.ShpIn8 = New System.Windows.Forms.Label()
        Me.LblIn3 = New System.Windows.Forms.Label()
        Me.ShpIn7 = New System.Windows.Forms.Label()
        Me.ShpIn6 = New System.Windows.Forms.Label()
        Me.ShpIn5 = New System.Windows.Forms.Label()
        Me.ShpIn4 = New System.Windows.Forms.Label()
        Me.LblIn2 = New System.Windows.Forms.Label()
        Me.LblIn1 = New System.Windows.Forms.Label()
        Me.ShpIn3 = New System.Windows.Forms.Label()
        Me.ShpIn2 = New System.Windows.Forms.Label()
        Me.ShpIn1 = New System.Windows.Forms.Label()
        Me.LblIn0 = New System.Windows.Forms.Label()
        Me.ShpIn0 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.BtnOut31 = New System.Windows.Forms.Button()
        Me.BtnOut30 = New System.Windows.Forms.Button()
        Me.BtnOut29 = New System.Windows.Forms.Button()
        Me.BtnOut28 = New System.Windows.Forms.Button()
        Me.BtnOut27 = New System.Windows.Forms.Button()
        Me.BtnOut26 = New System.Windows.Forms.Button()
        Me.BtnOut25 = New System.Windows.Forms.Button()
        Me.BtnOut24 = New System.Windows.Forms.Button()
        Me.BtnOut23 = New System.Windows.Forms.Button()
        Me.BtnOut22 = New System.Windows.Forms.Button()
        Me.BtnOut21 = New System.Windows.Forms.Button()
        Me.BtnOut20 = New System.Windows.Forms.Button()
        Me.BtnOut19 = New System.Windows.Forms.Button()
        Me.BtnOut18 = New System.Windows.Forms.Button()
        Me.BtnOut17 = New System.Windows.Forms.Button()
        Me.BtnOut16 = New System.Windows.Forms.Button()
        Me.BtnOut15 = New System.Windows.Forms.Button()
        Me.BtnOut14 = New System.Windows.Forms.Button()
        Me.BtnOut13 = New System.Windows.Forms.Button()
        Me.BtnOut12 = New System.Windows.Forms.Button()
        Me.BtnOut11 = New System.Windows.Forms.Button()
        Me.BtnOut10 = New System.Windows.Forms.Button()
        Me.BtnOut9 = New System.Windows.Forms.Button()
        Me.BtnOut8 = New System.Windows.Forms.Button()
        Me.BtnOut7 = New System.Windows.Forms.Button()
        Me.BtnOut6 = New System.Windows.Forms.Button()
        Me.BtnOut5 = New System.Windows.Forms.Button()
        Me.BtnOut4 = New System.Windows.Forms.Button()
        Me.BtnOut3 = New System.Windows.Forms.Button()
        Me.BtnOut2 = New System.Windows.Forms.Button()
        Me.BtnOut1 = New System.Windows.Forms.Button()
        Me.BtnOut0 = New System.Windows.Forms.Button()
        Me.LblOut15 = New System.Windows.Forms.Label()
        Me.LblOut14 = New System.Windows.Forms.Label()
        Me.LblOut13 = New System.Windows.Forms.Label()
        Me.LblOut12 = New System.Windows.Forms.Label()
        Me.LblOut11 = New System.Windows.Forms.Label()
        Me.LblOut10 = New System.Windows.Forms.Label()
        Me.LblOut9 = New System.Windows.Forms.Label()
        Me.LblOut8 = New System.Windows.Forms.Label()
        Me.LblOut7 = New System.Windows.Forms.Label()
        Me.LblOut6 = New System.Windows.Forms.Label()
        Me.LblOut5 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LblOut4 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LblOut0 = New System.Windows.Forms.Label()
        Me.TmrInOut = New System.Windows.Forms.Timer(Me.components)
        Me.btnFrmInit = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.lblOut1 = New System.Windows.Forms.Label()
        Me.lblOut2 = New System.Windows.Forms.Label()
        Me.lblOut3 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnGetDevInf
        '
        Me.BtnGetDevInf.Location = New System.Drawing.Point(8, 38)
        Me.BtnGetDevInf.Name = "BtnGetDevInf"
        Me.BtnGetDevInf.Size = New System.Drawing.Size(119, 24)
        Me.BtnGetDevInf.TabIndex = 0
        Me.BtnGetDevInf.Text = "Device info."
        Me.BtnGetDevInf.Visible = False
        '
        'BtnOpen
        '
        Me.BtnOpen.Enabled = False
        Me.BtnOpen.Location = New System.Drawing.Point(8, 68)
        Me.BtnOpen.Name = "BtnOpen"
        Me.BtnOpen.Size = New System.Drawing.Size(119, 24)
        Me.BtnOpen.TabIndex = 1
        Me.BtnOpen.Text = "Open device"
        Me.BtnOpen.Visible = False
        '
        'BtnDeviceClose
        '
        Me.BtnDeviceClose.Enabled = False
        Me.BtnDeviceClose.Location = New System.Drawing.Point(8, 98)
        Me.BtnDeviceClose.Name = "BtnDeviceClose"
        Me.BtnDeviceClose.Size = New System.Drawing.Size(119, 24)
        Me.BtnDeviceClose.TabIndex = 2
        Me.BtnDeviceClose.Text = "Close device"
        Me.BtnDeviceClose.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CmbInfo)
        Me.GroupBox1.Location = New System.Drawing.Point(157, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(62, 48)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "BoardID"
        '
        'CmbInfo
        '
        Me.CmbInfo.Location = New System.Drawing.Point(6, 18)
        Me.CmbInfo.Name = "CmbInfo"
        Me.CmbInfo.Size = New System.Drawing.Size(48, 20)
        Me.CmbInfo.TabIndex = 0
        '
        'LblInfo0
        '
        Me.LblInfo0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblInfo0.Location = New System.Drawing.Point(236, 8)
        Me.LblInfo0.Name = "LblInfo0"
        Me.LblInfo0.Size = New System.Drawing.Size(72, 16)
        Me.LblInfo0.TabIndex = 4
        '
        'LblInfo1
        '
        Me.LblInfo1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblInfo1.Location = New System.Drawing.Point(236, 24)
        Me.LblInfo1.Name = "LblInfo1"
        Me.LblInfo1.Size = New System.Drawing.Size(72, 16)
        Me.LblInfo1.TabIndex = 5
        '
        'LblInfo2
        '
        Me.LblInfo2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblInfo2.Location = New System.Drawing.Point(236, 40)
        Me.LblInfo2.Name = "LblInfo2"
        Me.LblInfo2.Size = New System.Drawing.Size(72, 16)
        Me.LblInfo2.TabIndex = 6
        '
        'LblInfo3
        '
        Me.LblInfo3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblInfo3.Location = New System.Drawing.Point(236, 56)
        Me.LblInfo3.Name = "LblInfo3"
        Me.LblInfo3.Size = New System.Drawing.Size(72, 16)
        Me.LblInfo3.TabIndex = 7
        '
        'LblInfo4
        '
        Me.LblInfo4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblInfo4.Location = New System.Drawing.Point(236, 72)
        Me.LblInfo4.Name = "LblInfo4"
        Me.LblInfo4.Size = New System.Drawing.Size(72, 16)
        Me.LblInfo4.TabIndex = 8
        '
        'LblBrdID
        '
        Me.LblBrdID.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblBrdID.Location = New System.Drawing.Point(316, 8)
        Me.LblBrdID.Name = "LblBrdID"
        Me.LblBrdID.Size = New System.Drawing.Size(72, 16)
        Me.LblBrdID.TabIndex = 9
        '
        'LblEPcnt
        '
        Me.LblEPcnt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblEPcnt.Location = New System.Drawing.Point(316, 24)
        Me.LblEPcnt.Name = "LblEPcnt"
        Me.LblEPcnt.Size = New System.Drawing.Size(72, 16)
        Me.LblEPcnt.TabIndex = 10
        '
        'LblEPspc0
        '
        Me.LblEPspc0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblEPspc0.Location = New System.Drawing.Point(316, 40)
        Me.LblEPspc0.Name = "LblEPspc0"
        Me.LblEPspc0.Size = New System.Drawing.Size(32, 16)
        Me.LblEPspc0.TabIndex = 11
        '
        'LblEPspc1
        '
        Me.LblEPspc1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblEPspc1.Location = New System.Drawing.Point(356, 40)
        Me.LblEPspc1.Name = "LblEPspc1"
        Me.LblEPspc1.Size = New System.Drawing.Size(32, 16)
        Me.LblEPspc1.TabIndex = 12
        '
        'LblInfo5
        '
        Me.LblInfo5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblInfo5.Location = New System.Drawing.Point(236, 88)
        Me.LblInfo5.Name = "LblInfo5"
        Me.LblInfo5.Size = New System.Drawing.Size(72, 16)
        Me.LblInfo5.TabIndex = 13
        '
        'LblEPsiz0
        '
        Me.LblEPsiz0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblEPsiz0.Location = New System.Drawing.Point(316, 56)
        Me.LblEPsiz0.Name = "LblEPsiz0"
        Me.LblEPsiz0.Size = New System.Drawing.Size(32, 16)
        Me.LblEPsiz0.TabIndex = 14
        '
        'LblEPsiz1
        '
        Me.LblEPsiz1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblEPsiz1.Location = New System.Drawing.Point(356, 56)
        Me.LblEPsiz1.Name = "LblEPsiz1"
        Me.LblEPsiz1.Size = New System.Drawing.Size(32, 16)
        Me.LblEPsiz1.TabIndex = 15
        '
        'LblEPopt0
        '
        Me.LblEPopt0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblEPopt0.Location = New System.Drawing.Point(316, 72)
        Me.LblEPopt0.Name = "LblEPopt0"
        Me.LblEPopt0.Size = New System.Drawing.Size(32, 16)
        Me.LblEPopt0.TabIndex = 16
        '
        'LblEPopt1
        '
        Me.LblEPopt1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblEPopt1.Location = New System.Drawing.Point(356, 72)
        Me.LblEPopt1.Name = "LblEPopt1"
        Me.LblEPopt1.Size = New System.Drawing.Size(32, 16)
        Me.LblEPopt1.TabIndex = 17
        '
        'LblEPhdl0
        '
        Me.LblEPhdl0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblEPhdl0.Location = New System.Drawing.Point(316, 88)
        Me.LblEPhdl0.Name = "LblEPhdl0"
        Me.LblEPhdl0.Size = New System.Drawing.Size(32, 16)
        Me.LblEPhdl0.TabIndex = 18
        '
        'LblEPhdl1
        '
        Me.LblEPhdl1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblEPhdl1.Location = New System.Drawing.Point(356, 88)
        Me.LblEPhdl1.Name = "LblEPhdl1"
        Me.LblEPhdl1.Size = New System.Drawing.Size(32, 16)
        Me.LblEPhdl1.TabIndex = 19
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.LblIn15)
        Me.GroupBox2.Controls.Add(Me.ShpIn31)
        Me.GroupBox2.Controls.Add(Me.ShpIn30)
        Me.GroupBox2.Controls.Add(Me.ShpIn29)
        Me.GroupBox2.Controls.Add(Me.ShpIn28)
        Me.GroupBox2.Controls.Add(Me.LblIn14)
        Me.GroupBox2.Controls.Add(Me.LblIn13)
        Me.GroupBox2.Controls.Add(Me.ShpIn27)
        Me.GroupBox2.Controls.Add(Me.ShpIn26)
        Me.GroupBox2.Controls.Add(Me.ShpIn25)
        Me.GroupBox2.Controls.Add(Me.ShpIn24)
        Me.GroupBox2.Controls.Add(Me.LblIn12)
        Me.GroupBox2.Controls.Add(Me.LblIn11)
        Me.GroupBox2.Controls.Add(Me.ShpIn23)
        Me.GroupBox2.Controls.Add(Me.ShpIn22)
        Me.GroupBox2.Controls.Add(Me.ShpIn21)
        Me.GroupBox2.Controls.Add(Me.ShpIn20)
        Me.GroupBox2.Controls.Add(Me.LblIn10)
        Me.GroupBox2.Controls.Add(Me.LblIn9)
        Me.GroupBox2.Controls.Add(Me.ShpIn19)
        Me.GroupBox2.Controls.Add(Me.ShpIn18)
        Me.GroupBox2.Controls.Add(Me.ShpIn17)
        Me.GroupBox2.Controls.Add(Me.ShpIn16)
        Me.GroupBox2.Controls.Add(Me.LblIn8)
        Me.GroupBox2.Controls.Add(Me.LblIn7)
        Me.GroupBox2.Controls.Add(Me.ShpIn15)
        Me.GroupBox2.Controls.Add(Me.ShpIn14)
        Me.GroupBox2.Controls.Add(Me.ShpIn13)
        Me.GroupBox2.Controls.Add(Me.ShpIn12)
        Me.GroupBox2.Controls.Add(Me.LblIn6)
        Me.GroupBox2.Controls.Add(Me.LblIn5)
        Me.GroupBox2.Controls.Add(Me.ShpIn11)
        Me.GroupBox2.Controls.Add(Me.ShpIn10)
        Me.GroupBox2.Controls.Add(Me.ShpIn9)
        Me.GroupBox2.Controls.Add(Me.LblIn4)
        Me.GroupBox2.Controls.Add(Me.ShpIn8)
        Me.GroupBox2.Controls.Add(Me.LblIn3)
        Me.GroupBox2.Controls.Add(Me.ShpIn7)
        Me.GroupBox2.Controls.Add(Me.ShpIn6)
        Me.GroupBox2.Controls.Add(Me.ShpIn5)
        Me.GroupBox2.Controls.Add(Me.ShpIn4)
        Me.GroupBox2.Controls.Add(Me.LblIn2)
        Me.GroupBox2.Controls.Add(Me.LblIn1)
        Me.GroupBox2.Controls.Add(Me.ShpIn3)
        Me.GroupBox2.Controls.Add(Me.ShpIn2)
        Me.GroupBox2.Controls.Add(Me.ShpIn1)
        Me.GroupBox2.Controls.Add(Me.LblIn0)
        Me.GroupBox2.Controls.Add(Me.ShpIn0)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 126)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(391, 121)
        Me.GroupBox2.TabIndex = 20
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "IN PORT"
        '
        'LblIn15
        '
        Me.LblIn15.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblIn15.Location = New System.Drawing.Point(6, 15)
        Me.LblIn15.Name = "LblIn15"
        Me.LblIn15.Size = New System.Drawing.Size(17, 17)
        Me.LblIn15.TabIndex = 47
        Me.LblIn15.Text = "32"
        Me.LblIn15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblIn15.Visible = False
        '
        'ShpIn31
        '
        Me.ShpIn31.BackColor = System.Drawing.Color.White
        Me.ShpIn31.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ShpIn31.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ShpIn31.Location = New System.Drawing.Point(6, 39)
        Me.ShpIn31.Name = "ShpIn31"
        Me.ShpIn31.Size = New System.Drawing.Size(17, 17)
        Me.ShpIn31.TabIndex = 31
        Me.ShpIn31.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ShpIn31.Visible = False
        '
        'ShpIn30
        '
        Me.ShpIn30.BackColor = System.Drawing.Color.White
        Me.ShpIn30.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ShpIn30.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ShpIn30.Location = New System.Drawing.Point(30, 39)
        Me.ShpIn30.Name = "ShpIn30"
        Me.ShpIn30.Size = New System.Drawing.Size(17, 17)
        Me.ShpIn30.TabIndex = 30
        Me.ShpIn30.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ShpIn30.Visible = False
        '
        'ShpIn29
        '
        Me.ShpIn29.BackColor = System.Drawing.Color.White
        Me.ShpIn29.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ShpIn29.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ShpIn29.Location = New System.Drawing.Point(54, 39)
        Me.ShpIn29.Name = "ShpIn29"
        Me.ShpIn29.Size = New System.Drawing.Size(17, 17)
        Me.ShpIn29.TabIndex = 29
        Me.ShpIn29.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ShpIn29.Visible = False
        '
        'ShpIn28
        '
        Me.ShpIn28.BackColor = System.Drawing.Color.White
        Me.ShpIn28.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ShpIn28.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ShpIn28.Location = New System.Drawing.Point(78, 39)
        Me.ShpIn28.Name = "ShpIn28"
        Me.ShpIn28.Size = New System.Drawing.Size(17, 17)
        Me.ShpIn28.TabIndex = 28
        Me.ShpIn28.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ShpIn28.Visible = False
        '
        'LblIn14
        '
        Me.LblIn14.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblIn14.Location = New System.Drawing.Point(78, 15)
        Me.LblIn14.Name = "LblIn14"
        Me.LblIn14.Size = New System.Drawing.Size(17, 17)
        Me.LblIn14.TabIndex = 42
        Me.LblIn14.Text = "29"
        Me.LblIn14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblIn14.Visible = False
        '
        'LblIn13
        '
        Me.LblIn13.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblIn13.Location = New System.Drawing.Point(102, 15)
        Me.LblIn13.Name = "LblIn13"
        Me.LblIn13.Size = New System.Drawing.Size(17, 17)
        Me.LblIn13.TabIndex = 41
        Me.LblIn13.Text = "28"
        Me.LblIn13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblIn13.Visible = False
        '
        'ShpIn27
        '
        Me.ShpIn27.BackColor = System.Drawing.Color.White
        Me.ShpIn27.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ShpIn27.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ShpIn27.Location = New System.Drawing.Point(102, 39)
        Me.ShpIn27.Name = "ShpIn27"
        Me.ShpIn27.Size = New System.Drawing.Size(17, 17)
        Me.ShpIn27.TabIndex = 27
        Me.ShpIn27.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ShpIn27.Visible = False
        '
        'ShpIn26
        '
        Me.ShpIn26.BackColor = System.Drawing.Color.White
        Me.ShpIn26.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ShpIn26.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ShpIn26.Location = New System.Drawing.Point(126, 39)
        Me.ShpIn26.Name = "ShpIn26"
        Me.ShpIn26.Size = New System.Drawing.Size(17, 17)
        Me.ShpIn26.TabIndex = 26
        Me.ShpIn26.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ShpIn26.Visible = False
        '
        'ShpIn25
        '
        Me.ShpIn25.BackColor = System.Drawing.Color.White
        Me.ShpIn25.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ShpIn25.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ShpIn25.Location = New System.Drawing.Point(150, 39)
        Me.ShpIn25.Name = "ShpIn25"
        Me.ShpIn25.Size = New System.Drawing.Size(17, 17)
        Me.ShpIn25.TabIndex = 25
        Me.ShpIn25.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ShpIn25.Visible = False
        '
        'ShpIn24
        '
        Me.ShpIn24.BackColor = System.Drawing.Color.White
        Me.ShpIn24.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ShpIn24.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ShpIn24.Location = New System.Drawing.Point(174, 39)
        Me.ShpIn24.Name = "ShpIn24"
        Me.ShpIn24.Size = New System.Drawing.Size(17, 17)
        Me.ShpIn24.TabIndex = 24
        Me.ShpIn24.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ShpIn24.Visible = False
        '
        'LblIn12
        '
        Me.LblIn12.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblIn12.Location = New System.Drawing.Point(174, 15)
        Me.LblIn12.Name = "LblIn12"
        Me.LblIn12.Size = New System.Drawing.Size(17, 17)
        Me.LblIn12.TabIndex = 36
        Me.LblIn12.Text = "25"
        Me.LblIn12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblIn12.Visible = False
        '
        'LblIn11
        '
        Me.LblIn11.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblIn11.Location = New System.Drawing.Point(198, 15)
        Me.LblIn11.Name = "LblIn11"
        Me.LblIn11.Size = New System.Drawing.Size(17, 17)
        Me.LblIn11.TabIndex = 35
        Me.LblIn11.Text = "24"
        Me.LblIn11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblIn11.Visible = False
        '
        'ShpIn23
        '
        Me.ShpIn23.BackColor = System.Drawing.Color.White
        Me.ShpIn23.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ShpIn23.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ShpIn23.Location = New System.Drawing.Point(198, 39)
        Me.ShpIn23.Name = "ShpIn23"
        Me.ShpIn23.Size = New System.Drawing.Size(17, 17)
        Me.ShpIn23.TabIndex = 23
        Me.ShpIn23.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ShpIn23.Visible = False
        '
        'ShpIn22
        '
        Me.ShpIn22.BackColor = System.Drawing.Color.White
        Me.ShpIn22.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ShpIn22.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ShpIn22.Location = New System.Drawing.Point(222, 39)
        Me.ShpIn22.Name = "ShpIn22"
        Me.ShpIn22.Size = New System.Drawing.Size(17, 17)
        Me.ShpIn22.TabIndex = 22
        Me.ShpIn22.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ShpIn22.Visible = False
        '
        'ShpIn21
        '
        Me.ShpIn21.BackColor = System.Drawing.Color.White
        Me.ShpIn21.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ShpIn21.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ShpIn21.Location = New System.Drawing.Point(246, 39)
        Me.ShpIn21.Name = "ShpIn21"
        Me.ShpIn21.Size = New System.Drawing.Size(17, 17)
        Me.ShpIn21.TabIndex = 21
        Me.ShpIn21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ShpIn21.Visible = False
        '
        'ShpIn20
        '
        Me.ShpIn20.BackColor = System.Drawing.Color.White
        Me.ShpIn20.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ShpIn20.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ShpIn20.Location = New System.Drawing.Point(270, 39)
        Me.ShpIn20.Name = "ShpIn20"
        Me.ShpIn20.Size = New System.Drawing.Size(17, 17)
        Me.ShpIn20.TabIndex = 20
        Me.ShpIn20.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ShpIn20.Visible = False
        '
        'LblIn10
        '
        Me.LblIn10.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblIn10.Location = New System.Drawing.Point(270, 15)
        Me.LblIn10.Name = "LblIn10"
        Me.LblIn10.Size = New System.Drawing.Size(17, 17)
        Me.LblIn10.TabIndex = 30
        Me.LblIn10.Text = "21"
        Me.LblIn10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblIn10.Visible = False
        '
        'LblIn9
        '
        Me.LblIn9.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblIn9.Location = New System.Drawing.Point(294, 15)
        Me.LblIn9.Name = "LblIn9"
        Me.LblIn9.Size = New System.Drawing.Size(17, 17)
        Me.LblIn9.TabIndex = 29
        Me.LblIn9.Text = "20"
        Me.LblIn9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblIn9.Visible = False
        '
        'ShpIn19
        '
        Me.ShpIn19.BackColor = System.Drawing.Color.White
        Me.ShpIn19.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ShpIn19.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ShpIn19.Location = New System.Drawing.Point(294, 39)
        Me.ShpIn19.Name = "ShpIn19"
        Me.ShpIn19.Size = New System.Drawing.Size(17, 17)
        Me.ShpIn19.TabIndex = 19
        Me.ShpIn19.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ShpIn19.Visible = False
        '
        'ShpIn18
        '
        Me.ShpIn18.BackColor = System.Drawing.Color.White
        Me.ShpIn18.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ShpIn18.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ShpIn18.Location = New System.Drawing.Point(318, 39)
        Me.ShpIn18.Name = "ShpIn18"
        Me.ShpIn18.Size = New System.Drawing.Size(17, 17)
        Me.ShpIn18.TabIndex = 18
        Me.ShpIn18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ShpIn18.Visible = False
        '
        'ShpIn17
        '
        Me.ShpIn17.BackColor = System.Drawing.Color.White
        Me.ShpIn17.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ShpIn17.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ShpIn17.Location = New System.Drawing.Point(342, 39)
        Me.ShpIn17.Name = "ShpIn17"
        Me.ShpIn17.Size = New System.Drawing.Size(17, 17)
        Me.ShpIn17.TabIndex = 17
        Me.ShpIn17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ShpIn17.Visible = False
        '
        'ShpIn16
        '
        Me.ShpIn16.BackColor = System.Drawing.Color.White
        Me.ShpIn16.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ShpIn16.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ShpIn16.Location = New System.Drawing.Point(366, 39)
        Me.ShpIn16.Name = "ShpIn16"
        Me.ShpIn16.Size = New System.Drawing.Size(17, 17)
        Me.ShpIn16.TabIndex = 16
        Me.ShpIn16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ShpIn16.Visible = False
        '
        'LblIn8
        '
        Me.LblIn8.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblIn8.Location = New System.Drawing.Point(366, 15)
        Me.LblIn8.Name = "LblIn8"
        Me.LblIn8.Size = New System.Drawing.Size(17, 17)
        Me.LblIn8.TabIndex = 24
        Me.LblIn8.Text = "17"
        Me.LblIn8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblIn8.Visible = False
        '
        'LblIn7
        '
        Me.LblIn7.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblIn7.Location = New System.Drawing.Point(6, 71)
        Me.LblIn7.Name = "LblIn7"
        Me.LblIn7.Size = New System.Drawing.Size(17, 17)
        Me.LblIn7.TabIndex = 23
        Me.LblIn7.Text = "16"
        Me.LblIn7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblIn7.Visible = False
        '
        'ShpIn15
        '
        Me.ShpIn15.BackColor = System.Drawing.Color.White
        Me.ShpIn15.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ShpIn15.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ShpIn15.Location = New System.Drawing.Point(6, 95)
        Me.ShpIn15.Name = "ShpIn15"
        Me.ShpIn15.Size = New System.Drawing.Size(17, 17)
        Me.ShpIn15.TabIndex = 15
        Me.ShpIn15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ShpIn15.Visible = False
        '
        'ShpIn14
        '
        Me.ShpIn14.BackColor = System.Drawing.Color.White
        Me.ShpIn14.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ShpIn14.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ShpIn14.Location = New System.Drawing.Point(30, 95)
        Me.ShpIn14.Name = "ShpIn14"
        Me.ShpIn14.Size = New System.Drawing.Size(17, 17)
        Me.ShpIn14.TabIndex = 14
        Me.ShpIn14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ShpIn14.Visible = False
        '
        'ShpIn13
        '
        Me.ShpIn13.BackColor = System.Drawing.Color.White
        Me.ShpIn13.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ShpIn13.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ShpIn13.Location = New System.Drawing.Point(54, 95)
        Me.ShpIn13.Name = "ShpIn13"
        Me.ShpIn13.Size = New System.Drawing.Size(17, 17)
        Me.ShpIn13.TabIndex = 13
        Me.ShpIn13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ShpIn13.Visible = False
        '
        'ShpIn12
        '
        Me.ShpIn12.BackColor = System.Drawing.Color.White
        Me.ShpIn12.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ShpIn12.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ShpIn12.Location = New System.Drawing.Point(78, 95)
        Me.ShpIn12.Name = "ShpIn12"
        Me.ShpIn12.Size = New System.Drawing.Size(17, 17)
        Me.ShpIn12.TabIndex = 12
        Me.ShpIn12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ShpIn12.Visible = False
        '
        'LblIn6
        '
        Me.LblIn6.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblIn6.Location = New System.Drawing.Point(78, 71)
        Me.LblIn6.Name = "LblIn6"
        Me.LblIn6.Size = New System.Drawing.Size(17, 17)
        Me.LblIn6.TabIndex = 18
        Me.LblIn6.Text = "13"
        Me.LblIn6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblIn6.Visible = False
        '
        'LblIn5
        '
        Me.LblIn5.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblIn5.Location = New System.Drawing.Point(102, 71)
        Me.LblIn5.Name = "LblIn5"
        Me.LblIn5.Size = New System.Drawing.Size(17, 17)
        Me.LblIn5.TabIndex = 17
        Me.LblIn5.Text = "12"
        Me.LblIn5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblIn5.Visible = False
        '
        'ShpIn11
        '
        Me.ShpIn11.BackColor = System.Drawing.Color.White
        Me.ShpIn11.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ShpIn11.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ShpIn11.Location = New System.Drawing.Point(102, 95)
        Me.ShpIn11.Name = "ShpIn11"
        Me.ShpIn11.Size = New System.Drawing.Size(17, 17)
        Me.ShpIn11.TabIndex = 11
        Me.ShpIn11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ShpIn11.Visible = False
        '
        'ShpIn10
        '
        Me.ShpIn10.BackColor = System.Drawing.Color.White
        Me.ShpIn10.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ShpIn10.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ShpIn10.Location = New System.Drawing.Point(126, 95)
        Me.ShpIn10.Name = "ShpIn10"
        Me.ShpIn10.Size = New System.Drawing.Size(17, 17)
        Me.ShpIn10.TabIndex = 10
        Me.ShpIn10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ShpIn10.Visible = False
        '
        'ShpIn9
        '
        Me.ShpIn9.BackColor = System.Drawing.Color.White
        Me.ShpIn9.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ShpIn9.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ShpIn9.Location = New System.Drawing.Point(150, 95)
        Me.ShpIn9.Name = "ShpIn9"
        Me.ShpIn9.Size = New System.Drawing.Size(17, 17)
        Me.ShpIn9.TabIndex = 9
        Me.ShpIn9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ShpIn9.Visible = False
        '
        'LblIn4
        '
        Me.LblIn4.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblIn4.Location = New System.Drawing.Point(174, 71)
        Me.LblIn4.Name = "LblIn4"
        Me.LblIn4.Size = New System.Drawing.Size(17, 17)
        Me.LblIn4.TabIndex = 13
        Me.LblIn4.Text = "9"
        Me.LblIn4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblIn4.Visible = False
        '
        'ShpIn8
        '
        Me.ShpIn8.BackColor = System.Drawing.Color.White
        Me.ShpIn8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ShpIn8.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ShpIn8.Location = New System.Drawing.Point(174, 95)
        Me.ShpIn8.Name = "ShpIn8"
        Me.ShpIn8.Size = New System.Drawing.Size(17, 17)
        Me.ShpIn8.TabIndex = 8
        Me.ShpIn8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ShpIn8.Visible = False
        '
        'LblIn3
        '
        Me.LblIn3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblIn3.Location = New System.Drawing.Point(198, 71)
        Me.LblIn3.Name = "LblIn3"
        Me.LblIn3.Size = New System.Drawing.Size(17, 17)
        Me.LblIn3.TabIndex = 11
        Me.LblIn3.Text = "8"
        Me.LblIn3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblIn3.Visible = False
        '
        'ShpIn7
        '
        Me.ShpIn7.BackColor = System.Drawing.Color.White
        Me.ShpIn7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ShpIn7.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ShpIn7.Location = New System.Drawing.Point(198, 95)
        Me.ShpIn7.Name = "ShpIn7"
        Me.ShpIn7.Size = New System.Drawing.Size(17, 17)
        Me.ShpIn7.TabIndex = 7
        Me.ShpIn7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ShpIn7.Visible = False
        '
        'ShpIn6
        '
        Me.ShpIn6.BackColor = System.Drawing.Color.White
        Me.ShpIn6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ShpIn6.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ShpIn6.Location = New System.Drawing.Point(222, 95)
        Me.ShpIn6.Name = "ShpIn6"
        Me.ShpIn6.Size = New System.Drawing.Size(17, 17)
        Me.ShpIn6.TabIndex = 6
        Me.ShpIn6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ShpIn6.Visible = False
        '
        'ShpIn5
        '
        Me.ShpIn5.BackColor = System.Drawing.Color.White
        Me.ShpIn5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ShpIn5.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ShpIn5.Location = New System.Drawing.Point(246, 95)
        Me.ShpIn5.Name = "ShpIn5"
        Me.ShpIn5.Size = New System.Drawing.Size(17, 17)
        Me.ShpIn5.TabIndex = 5
        Me.ShpIn5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ShpIn5.Visible = False
        '
        'ShpIn4
        '
        Me.ShpIn4.BackColor = System.Drawing.Color.White
        Me.ShpIn4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ShpIn4.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ShpIn4.Location = New System.Drawing.Point(270, 95)
        Me.ShpIn4.Name = "ShpIn4"
        Me.ShpIn4.Size = New System.Drawing.Size(17, 17)
        Me.ShpIn4.TabIndex = 4
        Me.ShpIn4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ShpIn4.Visible = False
        '
        'LblIn2
        '
        Me.LblIn2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblIn2.Location = New System.Drawing.Point(270, 71)
        Me.LblIn2.Name = "LblIn2"
        Me.LblIn2.Size = New System.Drawing.Size(17, 17)
        Me.LblIn2.TabIndex = 6
        Me.LblIn2.Text = "5"
        Me.LblIn2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblIn2.Visible = False
        '
        'LblIn1
        '
        Me.LblIn1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblIn1.Location = New System.Drawing.Point(294, 71)
        Me.LblIn1.Name = "LblIn1"
        Me.LblIn1.Size = New System.Drawing.Size(17, 17)
        Me.LblIn1.TabIndex = 5
        Me.LblIn1.Text = "4"
        Me.LblIn1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblIn1.Visible = False
        '
        'ShpIn3
        '
        Me.ShpIn3.BackColor = System.Drawing.Color.White
        Me.ShpIn3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ShpIn3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ShpIn3.Location = New System.Drawing.Point(294, 95)
        Me.ShpIn3.Name = "ShpIn3"
        Me.ShpIn3.Size = New System.Drawing.Size(17, 17)
        Me.ShpIn3.TabIndex = 3
        Me.ShpIn3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ShpIn3.Visible = False
        '
        'ShpIn2
        '
        Me.ShpIn2.BackColor = System.Drawing.Color.White
        Me.ShpIn2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ShpIn2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ShpIn2.Location = New System.Drawing.Point(318, 95)
        Me.ShpIn2.Name = "ShpIn2"
        Me.ShpIn2.Size = New System.Drawing.Size(17, 17)
        Me.ShpIn2.TabIndex = 2
        Me.ShpIn2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ShpIn2.Visible = False
        '
        'ShpIn1
        '
        Me.ShpIn1.BackColor = System.Drawing.Color.White
        Me.ShpIn1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ShpIn1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ShpIn1.Location = New System.Drawing.Point(342, 95)
        Me.ShpIn1.Name = "ShpIn1"
        Me.ShpIn1.Size = New System.Drawing.Size(17, 17)
        Me.ShpIn1.TabIndex = 1
        Me.ShpIn1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ShpIn1.Visible = False
        '
        'LblIn0
        '
        Me.LblIn0.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblIn0.Location = New System.Drawing.Point(366, 71)
        Me.LblIn0.Name = "LblIn0"
        Me.LblIn0.Size = New System.Drawing.Size(17, 17)
        Me.LblIn0.TabIndex = 1
        Me.LblIn0.Text = "1"
        Me.LblIn0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblIn0.Visible = False
        '
        'ShpIn0
        '
        Me.ShpIn0.BackColor = System.Drawing.Color.White
        Me.ShpIn0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ShpIn0.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ShpIn0.Location = New System.Drawing.Point(366, 95)
        Me.ShpIn0.Name = "ShpIn0"
        Me.ShpIn0.Size = New System.Drawing.Size(17, 17)
        Me.ShpIn0.TabIndex = 0
        Me.ShpIn0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ShpIn0.Visible = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.lblOut3)
        Me.GroupBox3.Controls.Add(Me.lblOut2)
        Me.GroupBox3.Controls.Add(Me.lblOut1)
        Me.GroupBox3.Controls.Add(Me.BtnOut31)
        Me.GroupBox3.Controls.Add(Me.BtnOut30)
        Me.GroupBox3.Controls.Add(Me.BtnOut29)
        Me.GroupBox3.Controls.Add(Me.BtnOut28)
        Me.GroupBox3.Controls.Add(Me.BtnOut27)
        Me.GroupBox3.Controls.Add(Me.BtnOut26)
        Me.GroupBox3.Controls.Add(Me.BtnOut25)
        Me.GroupBox3.Controls.Add(Me.BtnOut24)
        Me.GroupBox3.Controls.Add(Me.BtnOut23)
        Me.GroupBox3.Controls.Add(Me.BtnOut22)
        Me.GroupBox3.Controls.Add(Me.BtnOut21)
        Me.GroupBox3.Controls.Add(Me.BtnOut20)
        Me.GroupBox3.Controls.Add(Me.BtnOut19)
        Me.GroupBox3.Controls.Add(Me.BtnOut18)
        Me.GroupBox3.Controls.Add(Me.BtnOut17)
        Me.GroupBox3.Controls.Add(Me.BtnOut16)
        Me.GroupBox3.Controls.Add(Me.BtnOut15)
        Me.GroupBox3.Controls.Add(Me.BtnOut14)
        Me.GroupBox3.Controls.Add(Me.BtnOut13)
        Me.GroupBox3.Controls.Add(Me.BtnOut12)
        Me.GroupBox3.Controls.Add(Me.BtnOut11)
        Me.GroupBox3.Controls.Add(Me.BtnOut10)
        Me.GroupBox3.Controls.Add(Me.BtnOut9)
        Me.GroupBox3.Controls.Add(Me.BtnOut8)
        Me.GroupBox3.Controls.Add(Me.BtnOut7)
        Me.GroupBox3.Controls.Add(Me.BtnOut6)
        Me.GroupBox3.Controls.Add(Me.BtnOut5)
        Me.GroupBox3.Controls.Add(Me.BtnOut4)
        Me.GroupBox3.Controls.Add(Me.BtnOut3)
        Me.GroupBox3.Controls.Add(Me.BtnOut2)
        Me.GroupBox3.Controls.Add(Me.BtnOut1)
        Me.GroupBox3.Controls.Add(Me.BtnOut0)
        Me.GroupBox3.Controls.Add(Me.LblOut15)
        Me.GroupBox3.Controls.Add(Me.LblOut14)
        Me.GroupBox3.Controls.Add(Me.LblOut13)
        Me.GroupBox3.Controls.Add(Me.LblOut12)
        Me.GroupBox3.Controls.Add(Me.LblOut11)
        Me.GroupBox3.Controls.Add(Me.LblOut10)
        Me.GroupBox3.Controls.Add(Me.LblOut9)
        Me.GroupBox3.Controls.Add(Me.LblOut8)
        Me.GroupBox3.Controls.Add(Me.LblOut7)
        Me.GroupBox3.Controls.Add(Me.LblOut6)
        Me.GroupBox3.Controls.Add(Me.LblOut5)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.LblOut4)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.LblOut0)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 253)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(391, 137)
        Me.GroupBox3.TabIndex = 21
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "OUT PORT"
        '
        'BtnOut31
        '
        Me.BtnOut31.Enabled = False
        Me.BtnOut31.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnOut31.Location = New System.Drawing.Point(6, 39)
        Me.BtnOut31.Name = "BtnOut31"
        Me.BtnOut31.Size = New System.Drawing.Size(17, 17)
        Me.BtnOut31.TabIndex = 31
        Me.BtnOut31.Visible = False
        '
        'BtnOut30
        '
        Me.BtnOut30.Enabled = False
        Me.BtnOut30.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnOut30.Location = New System.Drawing.Point(30, 39)
        Me.BtnOut30.Name = "BtnOut30"
        Me.BtnOut30.Size = New System.Drawing.Size(17, 17)
        Me.BtnOut30.TabIndex = 30
        Me.BtnOut30.Visible = False
        '
        'BtnOut29
        '
        Me.BtnOut29.Enabled = False
        Me.BtnOut29.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnOut29.Location = New System.Drawing.Point(54, 39)
        Me.BtnOut29.Name = "BtnOut29"
        Me.BtnOut29.Size = New System.Drawing.Size(17, 17)
        Me.BtnOut29.TabIndex = 29
        Me.BtnOut29.Visible = False
        '
        'BtnOut28
        '
        Me.BtnOut28.Enabled = False
        Me.BtnOut28.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnOut28.Location = New System.Drawing.Point(78, 39)
        Me.BtnOut28.Name = "BtnOut28"
        Me.BtnOut28.Size = New System.Drawing.Size(17, 17)
        Me.BtnOut28.TabIndex = 28
        Me.BtnOut28.Visible = False
        '
        'BtnOut27
        '
        Me.BtnOut27.Enabled = False
        Me.BtnOut27.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnOut27.Location = New System.Drawing.Point(102, 39)
        Me.BtnOut27.Name = "BtnOut27"
        Me.BtnOut27.Size = New System.Drawing.Size(17, 17)
        Me.BtnOut27.TabIndex = 27
        Me.BtnOut27.Visible = False
        '
        'BtnOut26
        '
        Me.BtnOut26.Enabled = False
        Me.BtnOut26.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnOut26.Location = New System.Drawing.Point(126, 39)
        Me.BtnOut26.Name = "BtnOut26"
        Me.BtnOut26.Size = New System.Drawing.Size(17, 17)
        Me.BtnOut26.TabIndex = 26
        Me.BtnOut26.Visible = False
        '
        'BtnOut25
        '
        Me.BtnOut25.Enabled = False
        Me.BtnOut25.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnOut25.Location = New System.Drawing.Point(150, 39)
        Me.BtnOut25.Name = "BtnOut25"
        Me.BtnOut25.Size = New System.Drawing.Size(17, 17)
        Me.BtnOut25.TabIndex = 25
        Me.BtnOut25.Visible = False
        '
        'BtnOut24
        '
        Me.BtnOut24.Enabled = False
        Me.BtnOut24.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnOut24.Location = New System.Drawing.Point(174, 39)
        Me.BtnOut24.Name = "BtnOut24"
        Me.BtnOut24.Size = New System.Drawing.Size(17, 17)
        Me.BtnOut24.TabIndex = 24
        Me.BtnOut24.Visible = False
        '
        'BtnOut23
        '
        Me.BtnOut23.Enabled = False
        Me.BtnOut23.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnOut23.Location = New System.Drawing.Point(198, 39)
        Me.BtnOut23.Name = "BtnOut23"
        Me.BtnOut23.Size = New System.Drawing.Size(17, 17)
        Me.BtnOut23.TabIndex = 23
        Me.BtnOut23.Visible = False
        '
        'BtnOut22
        '
        Me.BtnOut22.Enabled = False
        Me.BtnOut22.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnOut22.Location = New System.Drawing.Point(222, 39)
        Me.BtnOut22.Name = "BtnOut22"
        Me.BtnOut22.Size = New System.Drawing.Size(17, 17)
        Me.BtnOut22.TabIndex = 22
        Me.BtnOut22.Visible = False
        '
        'BtnOut21
        '
        Me.BtnOut21.Enabled = False
        Me.BtnOut21.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnOut21.Location = New System.Drawing.Point(246, 39)
        Me.BtnOut21.Name = "BtnOut21"
        Me.BtnOut21.Size = New System.Drawing.Size(17, 17)
        Me.BtnOut21.TabIndex = 21
        Me.BtnOut21.Visible = False
        '
        'BtnOut20
        '
        Me.BtnOut20.Enabled = False
        Me.BtnOut20.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnOut20.Location = New System.Drawing.Point(270, 39)
        Me.BtnOut20.Name = "BtnOut20"
        Me.BtnOut20.Size = New System.Drawing.Size(17, 17)
        Me.BtnOut20.TabIndex = 20
        Me.BtnOut20.Visible = False
        '
        'BtnOut19
        '
        Me.BtnOut19.Enabled = False
        Me.BtnOut19.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnOut19.Location = New System.Drawing.Point(294, 39)
        Me.BtnOut19.Name = "BtnOut19"
        Me.BtnOut19.Size = New System.Drawing.Size(17, 17)
        Me.BtnOut19.TabIndex = 19
        Me.BtnOut19.Visible = False
        '
        'BtnOut18
        '
        Me.BtnOut18.Enabled = False
        Me.BtnOut18.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnOut18.Location = New System.Drawing.Point(318, 39)
        Me.BtnOut18.Name = "BtnOut18"
        Me.BtnOut18.Size = New System.Drawing.Size(17, 17)
        Me.BtnOut18.TabIndex = 18
        Me.BtnOut18.Visible = False
        '
        'BtnOut17
        '
        Me.BtnOut17.Enabled = False
        Me.BtnOut17.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnOut17.Location = New System.Drawing.Point(342, 39)
        Me.BtnOut17.Name = "BtnOut17"
        Me.BtnOut17.Size = New System.Drawing.Size(17, 17)
        Me.BtnOut17.TabIndex = 17
        Me.BtnOut17.Visible = False
        '
        'BtnOut16
        '
        Me.BtnOut16.Enabled = False
        Me.BtnOut16.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnOut16.Location = New System.Drawing.Point(366, 39)
        Me.BtnOut16.Name = "BtnOut16"
        Me.BtnOut16.Size = New System.Drawing.Size(17, 17)
        Me.BtnOut16.TabIndex = 16
        Me.BtnOut16.Visible = False
        '
        'BtnOut15
        '
        Me.BtnOut15.Enabled = False
        Me.BtnOut15.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnOut15.Location = New System.Drawing.Point(6, 95)
        Me.BtnOut15.Name = "BtnOut15"
        Me.BtnOut15.Size = New System.Drawing.Size(17, 17)
        Me.BtnOut15.TabIndex = 15
        Me.BtnOut15.Visible = False
        '
        'BtnOut14
        '
        Me.BtnOut14.Enabled = False
        Me.BtnOut14.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnOut14.Location = New System.Drawing.Point(30, 95)
        Me.BtnOut14.Name = "BtnOut14"
        Me.BtnOut14.Size = New System.Drawing.Size(17, 17)
        Me.BtnOut14.TabIndex = 14
        Me.BtnOut14.Visible = False
        '
        'BtnOut13
        '
        Me.BtnOut13.Enabled = False
        Me.BtnOut13.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnOut13.Location = New System.Drawing.Point(54, 95)
        Me.BtnOut13.Name = "BtnOut13"
        Me.BtnOut13.Size = New System.Drawing.Size(17, 17)
        Me.BtnOut13.TabIndex = 13
        Me.BtnOut13.Visible = False
        '
        'BtnOut12
        '
        Me.BtnOut12.Enabled = False
        Me.BtnOut12.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnOut12.Location = New System.Drawing.Point(78, 95)
        Me.BtnOut12.Name = "BtnOut12"
        Me.BtnOut12.Size = New System.Drawing.Size(17, 17)
        Me.BtnOut12.TabIndex = 12
        Me.BtnOut12.Visible = False
        '
        'BtnOut11
        '
        Me.BtnOut11.Enabled = False
        Me.BtnOut11.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnOut11.Location = New System.Drawing.Point(102, 95)
        Me.BtnOut11.Name = "BtnOut11"
        Me.BtnOut11.Size = New System.Drawing.Size(17, 17)
        Me.BtnOut11.TabIndex = 11
        Me.BtnOut11.Visible = False
        '
        'BtnOut10
        '
        Me.BtnOut10.Enabled = False
        Me.BtnOut10.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnOut10.Location = New System.Drawing.Point(126, 95)
        Me.BtnOut10.Name = "BtnOut10"
        Me.BtnOut10.Size = New System.Drawing.Size(17, 17)
        Me.BtnOut10.TabIndex = 10
        Me.BtnOut10.Visible = False
        '
        'BtnOut9
        '
        Me.BtnOut9.Enabled = False
        Me.BtnOut9.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnOut9.Location = New System.Drawing.Point(150, 95)
        Me.BtnOut9.Name = "BtnOut9"
        Me.BtnOut9.Size = New System.Drawing.Size(17, 17)
        Me.BtnOut9.TabIndex = 9
        Me.BtnOut9.Visible = False
        '
        'BtnOut8
        '
        Me.BtnOut8.Enabled = False
        Me.BtnOut8.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnOut8.Location = New System.Drawing.Point(174, 95)
        Me.BtnOut8.Name = "BtnOut8"
        Me.BtnOut8.Size = New System.Drawing.Size(17, 17)
        Me.BtnOut8.TabIndex = 8
        Me.BtnOut8.Visible = False
        '
        'BtnOut7
        '
        Me.BtnOut7.Enabled = False
        Me.BtnOut7.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnOut7.Location = New System.Drawing.Point(198, 95)
        Me.BtnOut7.Name = "BtnOut7"
        Me.BtnOut7.Size = New System.Drawing.Size(17, 17)
        Me.BtnOut7.TabIndex = 7
        Me.BtnOut7.Visible = False
        '
        'BtnOut6
        '
        Me.BtnOut6.Enabled = False
        Me.BtnOut6.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnOut6.Location = New System.Drawing.Point(222, 95)
        Me.BtnOut6.Name = "BtnOut6"
        Me.BtnOut6.Size = New System.Drawing.Size(17, 17)
        Me.BtnOut6.TabIndex = 6
        Me.BtnOut6.Visible = False
        '
        'BtnOut5
        '
        Me.BtnOut5.Enabled = False
        Me.BtnOut5.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnOut5.Location = New System.Drawing.Point(246, 95)
        Me.BtnOut5.Name = "BtnOut5"
        Me.BtnOut5.Size = New System.Drawing.Size(17, 17)
        Me.BtnOut5.TabIndex = 5
        Me.BtnOut5.Visible = False
        '
        'BtnOut4
        '
        Me.BtnOut4.Enabled = False
        Me.BtnOut4.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnOut4.Location = New System.Drawing.Point(270, 95)
        Me.BtnOut4.Name = "BtnOut4"
        Me.BtnOut4.Size = New System.Drawing.Size(17, 17)
        Me.BtnOut4.TabIndex = 4
        Me.BtnOut4.Visible = False
        '
        'BtnOut3
        '
        Me.BtnOut3.Enabled = False
        Me.BtnOut3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnOut3.Location = New System.Drawing.Point(294, 95)
        Me.BtnOut3.Name = "BtnOut3"
        Me.BtnOut3.Size = New System.Drawing.Size(17, 17)
        Me.BtnOut3.TabIndex = 3
        Me.BtnOut3.Visible = False
        '
        'BtnOut2
        '
        Me.BtnOut2.Enabled = False
        Me.BtnOut2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnOut2.Location = New System.Drawing.Point(318, 95)
        Me.BtnOut2.Name = "BtnOut2"
        Me.BtnOut2.Size = New System.Drawing.Size(17, 17)
        Me.BtnOut2.TabIndex = 2
        Me.BtnOut2.Visible = False
        '
        'BtnOut1
        '
        Me.BtnOut1.Enabled = False
        Me.BtnOut1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnOut1.Location = New System.Drawing.Point(342, 95)
        Me.BtnOut1.Name = "BtnOut1"
        Me.BtnOut1.Size = New System.Drawing.Size(17, 17)
        Me.BtnOut1.TabIndex = 1
        Me.BtnOut1.Visible = False
        '
        'BtnOut0
        '
        Me.BtnOut0.Enabled = False
        Me.BtnOut0.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnOut0.Location = New System.Drawing.Point(366, 95)
        Me.BtnOut0.Name = "BtnOut0"
        Me.BtnOut0.Size = New System.Drawing.Size(17, 17)
        Me.BtnOut0.TabIndex = 0
        Me.BtnOut0.Visible = False
        '
        'LblOut15
        '
        Me.LblOut15.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblOut15.Location = New System.Drawing.Point(6, 15)
        Me.LblOut15.Name = "LblOut15"
        Me.LblOut15.Size = New System.Drawing.Size(17, 17)
        Me.LblOut15.TabIndex = 55
        Me.LblOut15.Text = "32"
        Me.LblOut15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblOut15.Visible = False
        '
        'LblOut14
        '
        Me.LblOut14.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblOut14.Location = New System.Drawing.Point(78, 15)
        Me.LblOut14.Name = "LblOut14"
        Me.LblOut14.Size = New System.Drawing.Size(17, 17)
        Me.LblOut14.TabIndex = 54
        Me.LblOut14.Text = "29"
        Me.LblOut14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblOut14.Visible = False
        '
        'LblOut13
        '
        Me.LblOut13.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblOut13.Location = New System.Drawing.Point(102, 15)
        Me.LblOut13.Name = "LblOut13"
        Me.LblOut13.Size = New System.Drawing.Size(17, 17)
        Me.LblOut13.TabIndex = 53
        Me.LblOut13.Text = "28"
        Me.LblOut13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblOut13.Visible = False
        '
        'LblOut12
        '
        Me.LblOut12.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblOut12.Location = New System.Drawing.Point(174, 15)
        Me.LblOut12.Name = "LblOut12"
        Me.LblOut12.Size = New System.Drawing.Size(17, 17)
        Me.LblOut12.TabIndex = 52
        Me.LblOut12.Text = "25"
        Me.LblOut12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblOut12.Visible = False
        '
        'LblOut11
        '
        Me.LblOut11.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblOut11.Location = New System.Drawing.Point(194, 15)
        Me.LblOut11.Name = "LblOut11"
        Me.LblOut11.Size = New System.Drawing.Size(17, 17)
        Me.LblOut11.TabIndex = 51
        Me.LblOut11.Text = "24"
        Me.LblOut11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblOut11.Visible = False
        '
        'LblOut10
        '
        Me.LblOut10.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblOut10.Location = New System.Drawing.Point(270, 15)
        Me.LblOut10.Name = "LblOut10"
        Me.LblOut10.Size = New System.Drawing.Size(17, 17)
        Me.LblOut10.TabIndex = 50
        Me.LblOut10.Text = "21"
        Me.LblOut10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblOut10.Visible = False
        '
        'LblOut9
        '
        Me.LblOut9.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblOut9.Location = New System.Drawing.Point(294, 15)
        Me.LblOut9.Name = "LblOut9"
        Me.LblOut9.Size = New System.Drawing.Size(17, 17)
        Me.LblOut9.TabIndex = 49
        Me.LblOut9.Text = "20"
        Me.LblOut9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblOut9.Visible = False
        '
        'LblOut8
        '
        Me.LblOut8.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblOut8.Location = New System.Drawing.Point(366, 15)
        Me.LblOut8.Name = "LblOut8"
        Me.LblOut8.Size = New System.Drawing.Size(17, 17)
        Me.LblOut8.TabIndex = 48
        Me.LblOut8.Text = "17"
        Me.LblOut8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblOut8.Visible = False
        '
        'LblOut7
        '
        Me.LblOut7.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblOut7.Location = New System.Drawing.Point(6, 115)
        Me.LblOut7.Name = "LblOut7"
        Me.LblOut7.Size = New System.Drawing.Size(17, 17)
        Me.LblOut7.TabIndex = 31
        Me.LblOut7.Text = "16"
        Me.LblOut7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblOut7.Visible = False
        '
        'LblOut6
        '
        Me.LblOut6.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblOut6.Location = New System.Drawing.Point(78, 115)
        Me.LblOut6.Name = "LblOut6"
        Me.LblOut6.Size = New System.Drawing.Size(17, 17)
        Me.LblOut6.TabIndex = 30
        Me.LblOut6.Text = "13"
        Me.LblOut6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblOut6.Visible = False
        '
        'LblOut5
        '
        Me.LblOut5.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblOut5.Location = New System.Drawing.Point(102, 115)
        Me.LblOut5.Name = "LblOut5"
        Me.LblOut5.Size = New System.Drawing.Size(17, 17)
        Me.LblOut5.TabIndex = 29
        Me.LblOut5.Text = "12"
        Me.LblOut5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblOut5.Visible = False
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label12.Location = New System.Drawing.Point(199, 115)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(17, 17)
        Me.Label12.TabIndex = 28
        Me.Label12.Text = "8"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label10.Location = New System.Drawing.Point(247, 115)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(17, 17)
        Me.Label10.TabIndex = 28
        Me.Label10.Text = "6"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.Location = New System.Drawing.Point(293, 115)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(17, 17)
        Me.Label8.TabIndex = 28
        Me.Label8.Text = "4"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(343, 115)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(17, 17)
        Me.Label6.TabIndex = 28
        Me.Label6.Text = "2"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label11.Location = New System.Drawing.Point(222, 115)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(17, 17)
        Me.Label11.TabIndex = 28
        Me.Label11.Text = "7"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.Location = New System.Drawing.Point(270, 115)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(17, 17)
        Me.Label9.TabIndex = 28
        Me.Label9.Text = "5"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.Location = New System.Drawing.Point(316, 115)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(17, 17)
        Me.Label7.TabIndex = 28
        Me.Label7.Text = "3"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(366, 115)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(17, 17)
        Me.Label5.TabIndex = 28
        Me.Label5.Text = "1"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblOut4
        '
        Me.LblOut4.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblOut4.Location = New System.Drawing.Point(174, 115)
        Me.LblOut4.Name = "LblOut4"
        Me.LblOut4.Size = New System.Drawing.Size(17, 17)
        Me.LblOut4.TabIndex = 28
        Me.LblOut4.Text = "9"
        Me.LblOut4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblOut4.Visible = False
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Red
        Me.Label4.Location = New System.Drawing.Point(318, 71)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(17, 17)
        Me.Label4.TabIndex = 24
        Me.Label4.Text = "ZO"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Red
        Me.Label3.Location = New System.Drawing.Point(340, 71)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(17, 17)
        Me.Label3.TabIndex = 24
        Me.Label3.Text = "YO"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblOut0
        '
        Me.LblOut0.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblOut0.ForeColor = System.Drawing.Color.Red
        Me.LblOut0.Location = New System.Drawing.Point(366, 71)
        Me.LblOut0.Name = "LblOut0"
        Me.LblOut0.Size = New System.Drawing.Size(17, 17)
        Me.LblOut0.TabIndex = 24
        Me.LblOut0.Text = "XO"
        Me.LblOut0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnFrmInit
        '
        Me.btnFrmInit.Location = New System.Drawing.Point(8, 8)
        Me.btnFrmInit.Name = "btnFrmInit"
        Me.btnFrmInit.Size = New System.Drawing.Size(119, 24)
        Me.btnFrmInit.TabIndex = 22
        Me.btnFrmInit.Text = "Initialize"
        Me.btnFrmInit.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(326, 396)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 23
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnRefresh
        '
        Me.btnRefresh.Location = New System.Drawing.Point(243, 396)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(75, 23)
        Me.btnRefresh.TabIndex = 24
        Me.btnRefresh.Text = "Refresh"
        Me.btnRefresh.UseVisualStyleBackColor = True
        '
        'lblOut1
        '
        Me.lblOut1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblOut1.Location = New System.Drawing.Point(148, 71)
        Me.lblOut1.Name = "lblOut1"
        Me.lblOut1.Size = New System.Drawing.Size(19, 17)
        Me.lblOut1.TabIndex = 56
        Me.lblOut1.Text = "OK"
        Me.lblOut1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblOut1.Visible = False
        '
        'lblOut2
        '
        Me.lblOut2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblOut2.Location = New System.Drawing.Point(172, 71)
        Me.lblOut2.Name = "lblOut2"
        Me.lblOut2.Size = New System.Drawing.Size(29, 17)
        Me.lblOut2.TabIndex = 57
        Me.lblOut2.Text = "BSY"
        Me.lblOut2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblOut2.Visible = False
        '
        'lblOut3
        '
        Me.lblOut3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblOut3.Location = New System.Drawing.Point(126, 71)
        Me.lblOut3.Name = "lblOut3"
        Me.lblOut3.Size = New System.Drawing.Size(17, 17)
        Me.lblOut3.TabIndex = 58
        Me.lblOut3.Text = "NG"
        Me.lblOut3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblOut3.Visible = False
        '
        'frmDIO_H
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(407, 453)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnRefresh)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnFrmInit)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.LblEPhdl1)
        Me.Controls.Add(Me.LblEPhdl0)
        Me.Controls.Add(Me.LblEPopt1)
        Me.Controls.Add(Me.LblEPopt0)
        Me.Controls.Add(Me.LblEPsiz1)
        Me.Controls.Add(Me.LblEPsiz0)
        Me.Controls.Add(Me.LblInfo5)
        Me.Controls.Add(Me.LblEPspc1)
        Me.Controls.Add(Me.LblEPspc0)
        Me.Controls.Add(Me.LblEPcnt)
        Me.Controls.Add(Me.LblBrdID)
        Me.Controls.Add(Me.LblInfo4)
        Me.Controls.Add(Me.LblInfo3)
        Me.Controls.Add(Me.LblInfo2)
        Me.Controls.Add(Me.LblInfo1)
        Me.Controls.Add(Me.LblInfo0)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.BtnDeviceClose)
        Me.Controls.Add(Me.BtnOpen)
        Me.Controls.Add(Me.BtnGetDevInf)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmDIO_H"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "[HVT] HUSB-DIO464"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents BtnGetDevInf As System.Windows.Forms.Button
    Friend WithEvents BtnOpen As System.Windows.Forms.Button
    Friend WithEvents BtnDeviceClose As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents LblInfo0 As System.Windows.Forms.Label
    Friend WithEvents LblInfo1 As System.Windows.Forms.Label
    Friend WithEvents LblInfo2 As System.Windows.Forms.Label
    Friend WithEvents LblInfo3 As System.Windows.Forms.Label
    Friend WithEvents LblInfo4 As System.Windows.Forms.Label
    Friend WithEvents LblBrdID As System.Windows.Forms.Label
    Friend WithEvents LblEPspc0 As System.Windows.Forms.Label
    Friend WithEvents LblEPspc1 As System.Windows.Forms.Label
    Friend WithEvents CmbInfo As System.Windows.Forms.ComboBox
    Friend WithEvents LblEPsiz0 As System.Windows.Forms.Label
    Friend WithEvents LblEPsiz1 As System.Windows.Forms.Label
    Friend WithEvents LblEPopt0 As System.Windows.Forms.Label
    Friend WithEvents LblEPopt1 As System.Windows.Forms.Label
    Friend WithEvents LblEPhdl0 As System.Windows.Forms.Label
    Friend WithEvents LblEPhdl1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents BtnOut0 As System.Windows.Forms.Button
    Friend WithEvents BtnOut1 As System.Windows.Forms.Button
    Friend WithEvents BtnOut3 As System.Windows.Forms.Button
    Friend WithEvents BtnOut2 As System.Windows.Forms.Button
    Friend WithEvents BtnOut7 As System.Windows.Forms.Button
    Friend WithEvents BtnOut6 As System.Windows.Forms.Button
    Friend WithEvents BtnOut5 As System.Windows.Forms.Button
    Friend WithEvents BtnOut4 As System.Windows.Forms.Button
    Friend WithEvents BtnOut15 As System.Windows.Forms.Button
    Friend WithEvents BtnOut14 As System.Windows.Forms.Button
    Friend WithEvents BtnOut13 As System.Windows.Forms.Button
    Friend WithEvents BtnOut12 As System.Windows.Forms.Button
    Friend WithEvents BtnOut11 As System.Windows.Forms.Button
    Friend WithEvents BtnOut10 As System.Windows.Forms.Button
    Friend WithEvents BtnOut9 As System.Windows.Forms.Button
    Friend WithEvents BtnOut8 As System.Windows.Forms.Button
    Friend WithEvents BtnOut31 As System.Windows.Forms.Button
    Friend WithEvents BtnOut30 As System.Windows.Forms.Button
    Friend WithEvents BtnOut29 As System.Windows.Forms.Button
    Friend WithEvents BtnOut28 As System.Windows.Forms.Button
    Friend WithEvents BtnOut27 As System.Windows.Forms.Button
    Friend WithEvents BtnOut26 As System.Windows.Forms.Button
    Friend WithEvents BtnOut25 As System.Windows.Forms.Button
    Friend WithEvents BtnOut24 As System.Windows.Forms.Button
    Friend WithEvents BtnOut23 As System.Windows.Forms.Button
    Friend WithEvents BtnOut22 As System.Windows.Forms.Button
    Friend WithEvents BtnOut21 As System.Windows.Forms.Button
    Friend WithEvents BtnOut20 As System.Windows.Forms.Button
    Friend WithEvents BtnOut19 As System.Windows.Forms.Button
    Friend WithEvents BtnOut18 As System.Windows.Forms.Button
    Friend WithEvents BtnOut17 As System.Windows.Forms.Button
    Friend WithEvents BtnOut16 As System.Windows.Forms.Button
    Public WithEvents BtnOut As System.Windows.Forms.Button
    Friend WithEvents TmrInOut As System.Windows.Forms.Timer
    Public WithEvents ShpIn0 As System.Windows.Forms.Label
    Public WithEvents LblIn15 As System.Windows.Forms.Label
    Public WithEvents ShpIn31 As System.Windows.Forms.Label
    Public WithEvents ShpIn30 As System.Windows.Forms.Label
    Public WithEvents ShpIn29 As System.Windows.Forms.Label
    Public WithEvents ShpIn28 As System.Windows.Forms.Label
    Public WithEvents LblIn14 As System.Windows.Forms.Label
    Friend WithEvents LblIn13 As System.Windows.Forms.Label
    Public WithEvents ShpIn27 As System.Windows.Forms.Label
    Public WithEvents ShpIn26 As System.Windows.Forms.Label
    Public WithEvents ShpIn25 As System.Windows.Forms.Label
    Public WithEvents ShpIn24 As System.Windows.Forms.Label
    Friend WithEvents LblIn12 As System.Windows.Forms.Label
    Public WithEvents LblIn11 As System.Windows.Forms.Label
    Public WithEvents ShpIn23 As System.Windows.Forms.Label
    Public WithEvents ShpIn22 As System.Windows.Forms.Label
    Public WithEvents ShpIn21 As System.Windows.Forms.Label
    Public WithEvents ShpIn20 As System.Windows.Forms.Label
    Public WithEvents LblIn10 As System.Windows.Forms.Label
    Public WithEvents LblIn9 As System.Windows.Forms.Label
    Public WithEvents ShpIn19 As System.Windows.Forms.Label
    Public WithEvents ShpIn18 As System.Windows.Forms.Label
    Public WithEvents ShpIn17 As System.Windows.Forms.Label
    Public WithEvents ShpIn16 As System.Windows.Forms.Label
    Public WithEvents LblIn8 As System.Windows.Forms.Label
    Friend WithEvents LblIn7 As System.Windows.Forms.Label
    Public WithEvents ShpIn15 As System.Windows.Forms.Label
    Public WithEvents ShpIn14 As System.Windows.Forms.Label
    Public WithEvents ShpIn13 As System.Windows.Forms.Label
    Public WithEvents ShpIn12 As System.Windows.Forms.Label
    Friend WithEvents LblIn6 As System.Windows.Forms.Label
    Public WithEvents LblIn5 As System.Windows.Forms.Label
    Public WithEvents ShpIn11 As System.Windows.Forms.Label
    Public WithEvents ShpIn10 As System.Windows.Forms.Label
    Friend WithEvents ShpIn9 As System.Windows.Forms.Label
    Friend WithEvents LblIn4 As System.Windows.Forms.Label
    Public WithEvents ShpIn8 As System.Windows.Forms.Label
    Friend WithEvents LblIn3 As System.Windows.Forms.Label
    Public WithEvents ShpIn7 As System.Windows.Forms.Label
    Public WithEvents ShpIn6 As System.Windows.Forms.Label
    Public WithEvents ShpIn5 As System.Windows.Forms.Label
    Public WithEvents ShpIn4 As System.Windows.Forms.Label
    Public WithEvents LblIn2 As System.Windows.Forms.Label
    Friend WithEvents LblIn1 As System.Windows.Forms.Label
    Public WithEvents ShpIn3 As System.Windows.Forms.Label
    Public WithEvents ShpIn2 As System.Windows.Forms.Label
    Friend WithEvents ShpIn1 As System.Windows.Forms.Label
    Friend WithEvents LblIn0 As System.Windows.Forms.Label
    Public WithEvents LblOut15 As System.Windows.Forms.Label
    Friend WithEvents LblOut14 As System.Windows.Forms.Label
    Friend WithEvents LblOut13 As System.Windows.Forms.Label
    Public WithEvents LblOut12 As System.Windows.Forms.Label
    Public WithEvents LblOut11 As System.Windows.Forms.Label
    Public WithEvents LblOut10 As System.Windows.Forms.Label
    Public WithEvents LblOut9 As System.Windows.Forms.Label
    Friend WithEvents LblOut8 As System.Windows.Forms.Label
    Friend WithEvents LblOut7 As System.Windows.Forms.Label
    Friend WithEvents LblOut6 As System.Windows.Forms.Label
    Friend WithEvents LblOut5 As System.Windows.Forms.Label
    Public WithEvents LblOut4 As System.Windows.Forms.Label
    Public WithEvents LblOut0 As System.Windows.Forms.Label
    Friend WithEvents LblEPcnt As System.Windows.Forms.Label
    Friend WithEvents btnFrmInit As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Public WithEvents lblOut1 As System.Windows.Forms.Label
    Public WithEvents lblOut3 As System.Windows.Forms.Label
    Public WithEvents lblOut2 As System.Windows.Forms.Label
    Friend WithEvents LblInfo5 As System.Windows.Forms.Label
End Class
