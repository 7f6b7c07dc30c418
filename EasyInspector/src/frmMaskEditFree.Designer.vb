<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMaskEditFree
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
        Me.pnlTools = New System.Windows.Forms.Panel()
        Me.rdoMaster = New System.Windows.Forms.RadioButton()
        Me.rdoOverlay = New System.Windows.Forms.RadioButton()
        Me.btnColor = New System.Windows.Forms.Button()
        Me.pctColor = New System.Windows.Forms.Label()
        Me.nudWidth = New System.Windows.Forms.NumericUpDown()
        Me.chkEraser = New System.Windows.Forms.CheckBox()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.pnlImage = New System.Windows.Forms.Panel()
        Me.pctDisp = New System.Windows.Forms.PictureBox()
        CType(Me.nudWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctDisp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTools.SuspendLayout()
        Me.pnlImage.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlTools
        '
        Me.pnlTools.Controls.Add(Me.rdoMaster)
        Me.pnlTools.Controls.Add(Me.rdoOverlay)
        Me.pnlTools.Controls.Add(Me.btnColor)
        Me.pnlTools.Controls.Add(Me.pctColor)
        Me.pnlTools.Controls.Add(Me.nudWidth)
        Me.pnlTools.Controls.Add(Me.chkEraser)
        Me.pnlTools.Controls.Add(Me.btnClear)
        Me.pnlTools.Controls.Add(Me.btnSave)
        Me.pnlTools.Controls.Add(Me.btnClose)
        Me.pnlTools.Location = New System.Drawing.Point(0, 0)
        Me.pnlTools.Name = "pnlTools"
        Me.pnlTools.Size = New System.Drawing.Size(600, 36)
        Me.pnlTools.Dock = System.Windows.Forms.DockStyle.Top
        '
        'rdoMaster
        '
        Me.rdoMaster.Location = New System.Drawing.Point(6, 8)
        Me.rdoMaster.Name = "rdoMaster"
        Me.rdoMaster.Size = New System.Drawing.Size(90, 20)
        Me.rdoMaster.Text = "Master"
        Me.rdoMaster.Checked = True
        Me.rdoMaster.UseVisualStyleBackColor = True
        '
        'rdoOverlay
        '
        Me.rdoOverlay.Location = New System.Drawing.Point(96, 8)
        Me.rdoOverlay.Name = "rdoOverlay"
        Me.rdoOverlay.Size = New System.Drawing.Size(80, 20)
        Me.rdoOverlay.Text = "Overlay"
        Me.rdoOverlay.UseVisualStyleBackColor = True
        '
        'btnColor
        '
        Me.btnColor.Location = New System.Drawing.Point(180, 6)
        Me.btnColor.Name = "btnColor"
        Me.btnColor.Size = New System.Drawing.Size(60, 23)
        Me.btnColor.Text = "Color"
        Me.btnColor.UseVisualStyleBackColor = True
        '
        'pctColor
        '
        Me.pctColor.Location = New System.Drawing.Point(244, 8)
        Me.pctColor.Name = "pctColor"
        Me.pctColor.Size = New System.Drawing.Size(20, 20)
        Me.pctColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        '
        'nudWidth
        '
        Me.nudWidth.Location = New System.Drawing.Point(270, 8)
        Me.nudWidth.Name = "nudWidth"
        Me.nudWidth.Size = New System.Drawing.Size(50, 19)
        Me.nudWidth.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudWidth.Maximum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.nudWidth.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'chkEraser
        '
        Me.chkEraser.Location = New System.Drawing.Point(326, 8)
        Me.chkEraser.Name = "chkEraser"
        Me.chkEraser.Size = New System.Drawing.Size(70, 20)
        Me.chkEraser.Text = "Eraser"
        Me.chkEraser.UseVisualStyleBackColor = True
        '
        'btnClear
        '
        Me.btnClear.Location = New System.Drawing.Point(400, 6)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(60, 23)
        Me.btnClear.Text = "Clear"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(464, 6)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(60, 23)
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(528, 6)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(60, 23)
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'pnlImage
        '
        Me.pnlImage.Controls.Add(Me.pctDisp)
        Me.pnlImage.Location = New System.Drawing.Point(0, 36)
        Me.pnlImage.Name = "pnlImage"
        Me.pnlImage.Size = New System.Drawing.Size(600, 364)
        Me.pnlImage.AutoScroll = True
        Me.pnlImage.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'pctDisp
        '
        Me.pctDisp.Location = New System.Drawing.Point(0, 0)
        Me.pctDisp.Name = "pctDisp"
        Me.pctDisp.Size = New System.Drawing.Size(100, 100)
        Me.pctDisp.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pctDisp.Cursor = System.Windows.Forms.Cursors.Cross
        '
        'frmMaskEditFree
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(600, 400)
        Me.Controls.Add(Me.pnlImage)
        Me.Controls.Add(Me.pnlTools)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Name = "frmMaskEditFree"
        Me.Text = "Overlay editor"
        CType(Me.nudWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctDisp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTools.ResumeLayout(False)
        Me.pnlImage.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlTools As System.Windows.Forms.Panel
    Friend WithEvents rdoMaster As System.Windows.Forms.RadioButton
    Friend WithEvents rdoOverlay As System.Windows.Forms.RadioButton
    Friend WithEvents btnColor As System.Windows.Forms.Button
    Friend WithEvents pctColor As System.Windows.Forms.Label
    Friend WithEvents nudWidth As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkEraser As System.Windows.Forms.CheckBox
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents pnlImage As System.Windows.Forms.Panel
    Friend WithEvents pctDisp As System.Windows.Forms.PictureBox
End Class
