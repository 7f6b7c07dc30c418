<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmParCopyAll
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.NudWaku_BunkatsuTaishou = New System.Windows.Forms.NumericUpDown()
        Me.grbColor = New System.Windows.Forms.GroupBox()
        Me.chkColor = New System.Windows.Forms.CheckBox()
        Me.grbMeas = New System.Windows.Forms.GroupBox()
        Me.chkMeas = New System.Windows.Forms.CheckBox()
        Me.grbProfile = New System.Windows.Forms.GroupBox()
        Me.pr_grbKeisuu = New System.Windows.Forms.GroupBox()
        Me.chkKeisuu = New System.Windows.Forms.CheckBox()
        Me.pr_grbProfiler = New System.Windows.Forms.GroupBox()
        Me.chkProfiler = New System.Windows.Forms.CheckBox()
        Me.grbButsu = New System.Windows.Forms.GroupBox()
        Me.chkButsu = New System.Windows.Forms.CheckBox()
        Me.grbBarQrOcr = New System.Windows.Forms.GroupBox()
        Me.chkBarQrOcr = New System.Windows.Forms.CheckBox()
        Me.grbOCRPro = New System.Windows.Forms.GroupBox()
        Me.chkOCRPro = New System.Windows.Forms.CheckBox()
        Me.chkWakuSize = New System.Windows.Forms.CheckBox()
        Me.nudWakuSize_W = New System.Windows.Forms.NumericUpDown()
        Me.nudWakuSize_H = New System.Windows.Forms.NumericUpDown()
        Me.chkWakuSelect = New System.Windows.Forms.CheckBox()
        Me.lstTargets = New System.Windows.Forms.CheckedListBox()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        CType(Me.NudWaku_BunkatsuTaishou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudWakuSize_W, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudWakuSize_H, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grbColor.SuspendLayout()
        Me.grbMeas.SuspendLayout()
        Me.grbProfile.SuspendLayout()
        Me.pr_grbKeisuu.SuspendLayout()
        Me.pr_grbProfiler.SuspendLayout()
        Me.grbButsu.SuspendLayout()
        Me.grbBarQrOcr.SuspendLayout()
        Me.grbOCRPro.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 18)
        Me.Label1.Text = "Source frame"
        '
        'NudWaku_BunkatsuTaishou
        '
        Me.NudWaku_BunkatsuTaishou.Location = New System.Drawing.Point(120, 10)
        Me.NudWaku_BunkatsuTaishou.Name = "NudWaku_BunkatsuTaishou"
        Me.NudWaku_BunkatsuTaishou.Size = New System.Drawing.Size(60, 19)
        Me.NudWaku_BunkatsuTaishou.Maximum = New Decimal(New Integer() {31, 0, 0, 0})
        Me.NudWaku_BunkatsuTaishou.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NudWaku_BunkatsuTaishou.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'grbColor
        '
        Me.grbColor.Controls.Add(Me.chkColor)
        Me.grbColor.Location = New System.Drawing.Point(12, 40)
        Me.grbColor.Name = "grbColor"
        Me.grbColor.Size = New System.Drawing.Size(276, 108)
        Me.grbColor.Text = "Color comparison"
        '
        'chkColor
        '
        Me.chkColor.Location = New System.Drawing.Point(10, 20)
        Me.chkColor.Name = "chkColor"
        Me.chkColor.Size = New System.Drawing.Size(250, 20)
        Me.chkColor.Text = "Copy the color comparison settings"
        Me.chkColor.Checked = True
        '
        'grbMeas
        '
        Me.grbMeas.Controls.Add(Me.chkMeas)
        Me.grbMeas.Location = New System.Drawing.Point(12, 40)
        Me.grbMeas.Name = "grbMeas"
        Me.grbMeas.Size = New System.Drawing.Size(276, 108)
        Me.grbMeas.Text = "Dimension / angle"
        '
        'chkMeas
        '
        Me.chkMeas.Location = New System.Drawing.Point(10, 20)
        Me.chkMeas.Name = "chkMeas"
        Me.chkMeas.Size = New System.Drawing.Size(250, 20)
        Me.chkMeas.Text = "Copy the dimension / angle settings"
        Me.chkMeas.Checked = True
        '
        'grbProfile
        '
        Me.grbProfile.Controls.Add(Me.pr_grbKeisuu)
        Me.grbProfile.Controls.Add(Me.pr_grbProfiler)
        Me.grbProfile.Location = New System.Drawing.Point(12, 40)
        Me.grbProfile.Name = "grbProfile"
        Me.grbProfile.Size = New System.Drawing.Size(276, 108)
        Me.grbProfile.Text = "Profile"
        '
        'pr_grbKeisuu
        '
        Me.pr_grbKeisuu.Controls.Add(Me.chkKeisuu)
        Me.pr_grbKeisuu.Location = New System.Drawing.Point(6, 18)
        Me.pr_grbKeisuu.Name = "pr_grbKeisuu"
        Me.pr_grbKeisuu.Size = New System.Drawing.Size(264, 40)
        Me.pr_grbKeisuu.Text = "Count / pitch"
        '
        'chkKeisuu
        '
        Me.chkKeisuu.Location = New System.Drawing.Point(10, 15)
        Me.chkKeisuu.Name = "chkKeisuu"
        Me.chkKeisuu.Size = New System.Drawing.Size(240, 20)
        Me.chkKeisuu.Text = "Copy the count / pitch settings"
        Me.chkKeisuu.Checked = True
        '
        'pr_grbProfiler
        '
        Me.pr_grbProfiler.Controls.Add(Me.chkProfiler)
        Me.pr_grbProfiler.Location = New System.Drawing.Point(6, 62)
        Me.pr_grbProfiler.Name = "pr_grbProfiler"
        Me.pr_grbProfiler.Size = New System.Drawing.Size(264, 40)
        Me.pr_grbProfiler.Text = "Beam profile"
        '
        'chkProfiler
        '
        Me.chkProfiler.Location = New System.Drawing.Point(10, 15)
        Me.chkProfiler.Name = "chkProfiler"
        Me.chkProfiler.Size = New System.Drawing.Size(240, 20)
        Me.chkProfiler.Text = "Copy the beam profile settings"
        Me.chkProfiler.Checked = True
        '
        'grbButsu
        '
        Me.grbButsu.Controls.Add(Me.chkButsu)
        Me.grbButsu.Location = New System.Drawing.Point(12, 40)
        Me.grbButsu.Name = "grbButsu"
        Me.grbButsu.Size = New System.Drawing.Size(276, 108)
        Me.grbButsu.Text = "Flaw / foreign matter"
        '
        'chkButsu
        '
        Me.chkButsu.Location = New System.Drawing.Point(10, 20)
        Me.chkButsu.Name = "chkButsu"
        Me.chkButsu.Size = New System.Drawing.Size(250, 20)
        Me.chkButsu.Text = "Copy the flaw / foreign matter settings"
        Me.chkButsu.Checked = True
        '
        'grbBarQrOcr
        '
        Me.grbBarQrOcr.Controls.Add(Me.chkBarQrOcr)
        Me.grbBarQrOcr.Location = New System.Drawing.Point(12, 40)
        Me.grbBarQrOcr.Name = "grbBarQrOcr"
        Me.grbBarQrOcr.Size = New System.Drawing.Size(276, 108)
        Me.grbBarQrOcr.Text = "Barcode / QR / OCR"
        '
        'chkBarQrOcr
        '
        Me.chkBarQrOcr.Location = New System.Drawing.Point(10, 20)
        Me.chkBarQrOcr.Name = "chkBarQrOcr"
        Me.chkBarQrOcr.Size = New System.Drawing.Size(250, 20)
        Me.chkBarQrOcr.Text = "Copy the barcode / QR / OCR settings"
        Me.chkBarQrOcr.Checked = True
        '
        'grbOCRPro
        '
        Me.grbOCRPro.Controls.Add(Me.chkOCRPro)
        Me.grbOCRPro.Location = New System.Drawing.Point(12, 40)
        Me.grbOCRPro.Name = "grbOCRPro"
        Me.grbOCRPro.Size = New System.Drawing.Size(276, 108)
        Me.grbOCRPro.Text = "OCR-Pro"
        '
        'chkOCRPro
        '
        Me.chkOCRPro.Location = New System.Drawing.Point(10, 20)
        Me.chkOCRPro.Name = "chkOCRPro"
        Me.chkOCRPro.Size = New System.Drawing.Size(250, 20)
        Me.chkOCRPro.Text = "Copy the OCR-Pro settings"
        Me.chkOCRPro.Checked = True
        '
        'chkWakuSize
        '
        Me.chkWakuSize.Location = New System.Drawing.Point(12, 154)
        Me.chkWakuSize.Name = "chkWakuSize"
        Me.chkWakuSize.Size = New System.Drawing.Size(116, 20)
        Me.chkWakuSize.Text = "Frame size W, H"
        '
        'nudWakuSize_W
        '
        Me.nudWakuSize_W.Location = New System.Drawing.Point(132, 154)
        Me.nudWakuSize_W.Name = "nudWakuSize_W"
        Me.nudWakuSize_W.Size = New System.Drawing.Size(74, 19)
        Me.nudWakuSize_W.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        '
        'nudWakuSize_H
        '
        Me.nudWakuSize_H.Location = New System.Drawing.Point(214, 154)
        Me.nudWakuSize_H.Name = "nudWakuSize_H"
        Me.nudWakuSize_H.Size = New System.Drawing.Size(74, 19)
        Me.nudWakuSize_H.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        '
        'chkWakuSelect
        '
        Me.chkWakuSelect.Location = New System.Drawing.Point(12, 180)
        Me.chkWakuSelect.Name = "chkWakuSelect"
        Me.chkWakuSelect.Size = New System.Drawing.Size(276, 20)
        Me.chkWakuSelect.Text = "Select the target frames by clicking on the image"
        '
        'lstTargets
        '
        Me.lstTargets.Location = New System.Drawing.Point(12, 204)
        Me.lstTargets.Name = "lstTargets"
        Me.lstTargets.Size = New System.Drawing.Size(276, 148)
        Me.lstTargets.CheckOnClick = True
        Me.lstTargets.FormattingEnabled = True
        '
        'btnApply
        '
        Me.btnApply.Location = New System.Drawing.Point(132, 392)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(75, 23)
        Me.btnApply.Text = "Apply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(213, 392)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'frmParCopyAll
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(300, 427)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnApply)
        Me.Controls.Add(Me.lstTargets)
        Me.Controls.Add(Me.chkWakuSelect)
        Me.Controls.Add(Me.nudWakuSize_H)
        Me.Controls.Add(Me.nudWakuSize_W)
        Me.Controls.Add(Me.chkWakuSize)
        Me.Controls.Add(Me.grbOCRPro)
        Me.Controls.Add(Me.grbBarQrOcr)
        Me.Controls.Add(Me.grbButsu)
        Me.Controls.Add(Me.grbProfile)
        Me.Controls.Add(Me.grbMeas)
        Me.Controls.Add(Me.grbColor)
        Me.Controls.Add(Me.NudWaku_BunkatsuTaishou)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.ShowInTaskbar = False
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmParCopyAll"
        Me.Text = "Apply to all frames"
        CType(Me.NudWaku_BunkatsuTaishou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudWakuSize_W, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudWakuSize_H, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grbColor.ResumeLayout(False)
        Me.grbMeas.ResumeLayout(False)
        Me.grbProfile.ResumeLayout(False)
        Me.pr_grbKeisuu.ResumeLayout(False)
        Me.pr_grbProfiler.ResumeLayout(False)
        Me.grbButsu.ResumeLayout(False)
        Me.grbBarQrOcr.ResumeLayout(False)
        Me.grbOCRPro.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents NudWaku_BunkatsuTaishou As System.Windows.Forms.NumericUpDown
    Friend WithEvents grbColor As System.Windows.Forms.GroupBox
    Friend WithEvents chkColor As System.Windows.Forms.CheckBox
    Friend WithEvents grbMeas As System.Windows.Forms.GroupBox
    Friend WithEvents chkMeas As System.Windows.Forms.CheckBox
    Friend WithEvents grbProfile As System.Windows.Forms.GroupBox
    Friend WithEvents pr_grbKeisuu As System.Windows.Forms.GroupBox
    Friend WithEvents chkKeisuu As System.Windows.Forms.CheckBox
    Friend WithEvents pr_grbProfiler As System.Windows.Forms.GroupBox
    Friend WithEvents chkProfiler As System.Windows.Forms.CheckBox
    Friend WithEvents grbButsu As System.Windows.Forms.GroupBox
    Friend WithEvents chkButsu As System.Windows.Forms.CheckBox
    Friend WithEvents grbBarQrOcr As System.Windows.Forms.GroupBox
    Friend WithEvents chkBarQrOcr As System.Windows.Forms.CheckBox
    Friend WithEvents grbOCRPro As System.Windows.Forms.GroupBox
    Friend WithEvents chkOCRPro As System.Windows.Forms.CheckBox
    Friend WithEvents chkWakuSize As System.Windows.Forms.CheckBox
    Friend WithEvents nudWakuSize_W As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudWakuSize_H As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkWakuSelect As System.Windows.Forms.CheckBox
    Friend WithEvents lstTargets As System.Windows.Forms.CheckedListBox
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
