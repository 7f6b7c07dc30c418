<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LedControlForm
    Inherits System.Windows.Forms.Form

    'Form은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    '참고: 다음 프로시저는 Windows Form 디자이너에 필요합니다.
    '수정하려면 Windows Form 디자이너를 사용하십시오.  
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.trkLED1 = New System.Windows.Forms.TrackBar()
        Me.trkLED2 = New System.Windows.Forms.TrackBar()
        Me.lblLED1 = New System.Windows.Forms.Label()
        Me.lblLED2 = New System.Windows.Forms.Label()
        Me.chkLED1 = New System.Windows.Forms.CheckBox()
        Me.chkLED2 = New System.Windows.Forms.CheckBox()
        Me.SPLED = New System.IO.Ports.SerialPort(Me.components)
        CType(Me.trkLED1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trkLED2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trkLED1
        '
        Me.trkLED1.LargeChange = 20
        Me.trkLED1.Location = New System.Drawing.Point(49, 4)
        Me.trkLED1.Maximum = 255
        Me.trkLED1.Name = "trkLED1"
        Me.trkLED1.Size = New System.Drawing.Size(104, 45)
        Me.trkLED1.TabIndex = 0
        Me.trkLED1.TickFrequency = 20
        '
        'trkLED2
        '
        Me.trkLED2.LargeChange = 20
        Me.trkLED2.Location = New System.Drawing.Point(208, 4)
        Me.trkLED2.Maximum = 255
        Me.trkLED2.Name = "trkLED2"
        Me.trkLED2.Size = New System.Drawing.Size(104, 45)
        Me.trkLED2.TabIndex = 0
        Me.trkLED2.TickFrequency = 20
        '
        'lblLED1
        '
        Me.lblLED1.Location = New System.Drawing.Point(11, 31)
        Me.lblLED1.Name = "lblLED1"
        Me.lblLED1.Size = New System.Drawing.Size(32, 16)
        Me.lblLED1.TabIndex = 1
        Me.lblLED1.Text = "0"
        Me.lblLED1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblLED2
        '
        Me.lblLED2.Location = New System.Drawing.Point(170, 31)
        Me.lblLED2.Name = "lblLED2"
        Me.lblLED2.Size = New System.Drawing.Size(32, 16)
        Me.lblLED2.TabIndex = 1
        Me.lblLED2.Text = "0"
        Me.lblLED2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkLED1
        '
        Me.chkLED1.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkLED1.Location = New System.Drawing.Point(3, 4)
        Me.chkLED1.Name = "chkLED1"
        Me.chkLED1.Size = New System.Drawing.Size(40, 24)
        Me.chkLED1.TabIndex = 2
        Me.chkLED1.Text = "LED1"
        Me.chkLED1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkLED1.UseVisualStyleBackColor = True
        '
        'chkLED2
        '
        Me.chkLED2.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkLED2.Location = New System.Drawing.Point(162, 4)
        Me.chkLED2.Name = "chkLED2"
        Me.chkLED2.Size = New System.Drawing.Size(40, 24)
        Me.chkLED2.TabIndex = 2
        Me.chkLED2.Text = "LED2"
        Me.chkLED2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkLED2.UseVisualStyleBackColor = True
        '
        'SPLED
        '
        Me.SPLED.BaudRate = 57600
        '
        'LedControlForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(324, 51)
        Me.ControlBox = False
        Me.Controls.Add(Me.chkLED2)
        Me.Controls.Add(Me.chkLED1)
        Me.Controls.Add(Me.lblLED2)
        Me.Controls.Add(Me.lblLED1)
        Me.Controls.Add(Me.trkLED2)
        Me.Controls.Add(Me.trkLED1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "LedControlForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "LED Control"
        CType(Me.trkLED1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trkLED2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents trkLED1 As System.Windows.Forms.TrackBar
    Friend WithEvents trkLED2 As System.Windows.Forms.TrackBar
    Friend WithEvents lblLED1 As System.Windows.Forms.Label
    Friend WithEvents lblLED2 As System.Windows.Forms.Label
    Friend WithEvents chkLED1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkLED2 As System.Windows.Forms.CheckBox
    Friend WithEvents SPLED As System.IO.Ports.SerialPort
End Class
