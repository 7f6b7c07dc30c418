<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmParCopy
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmParCopy))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.nudKensaWakuBangou = New System.Windows.Forms.NumericUpDown()
        Me.rdoAppend = New System.Windows.Forms.RadioButton()
        Me.rdoInsert = New System.Windows.Forms.RadioButton()
        Me.nudInsertAfter = New System.Windows.Forms.NumericUpDown()
        Me.chkDoNotShift = New System.Windows.Forms.CheckBox()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.nudKensaWakuBangou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudInsertAfter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'OK_Button
        '
        resources.ApplyResources(Me.OK_Button, "OK_Button")
        Me.OK_Button.Name = "OK_Button"
        '
        'Cancel_Button
        '
        resources.ApplyResources(Me.Cancel_Button, "Cancel_Button")
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Name = "Cancel_Button"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'nudKensaWakuBangou
        '
        resources.ApplyResources(Me.nudKensaWakuBangou, "nudKensaWakuBangou")
        Me.nudKensaWakuBangou.Maximum = New Decimal(New Integer() {31, 0, 0, 0})
        Me.nudKensaWakuBangou.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudKensaWakuBangou.Name = "nudKensaWakuBangou"
        Me.nudKensaWakuBangou.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'rdoAppend
        '
        resources.ApplyResources(Me.rdoAppend, "rdoAppend")
        Me.rdoAppend.Checked = True
        Me.rdoAppend.Name = "rdoAppend"
        Me.rdoAppend.TabStop = True
        Me.rdoAppend.UseVisualStyleBackColor = True
        '
        'rdoInsert
        '
        resources.ApplyResources(Me.rdoInsert, "rdoInsert")
        Me.rdoInsert.Name = "rdoInsert"
        Me.rdoInsert.UseVisualStyleBackColor = True
        '
        'nudInsertAfter
        '
        resources.ApplyResources(Me.nudInsertAfter, "nudInsertAfter")
        Me.nudInsertAfter.Maximum = New Decimal(New Integer() {31, 0, 0, 0})
        Me.nudInsertAfter.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudInsertAfter.Name = "nudInsertAfter"
        Me.nudInsertAfter.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'chkDoNotShift
        '
        resources.ApplyResources(Me.chkDoNotShift, "chkDoNotShift")
        Me.chkDoNotShift.Name = "chkDoNotShift"
        Me.chkDoNotShift.UseVisualStyleBackColor = True
        '
        'frmParCopy
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.ControlBox = False
        Me.Controls.Add(Me.chkDoNotShift)
        Me.Controls.Add(Me.nudInsertAfter)
        Me.Controls.Add(Me.rdoInsert)
        Me.Controls.Add(Me.rdoAppend)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.nudKensaWakuBangou)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmParCopy"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.nudKensaWakuBangou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudInsertAfter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents nudKensaWakuBangou As System.Windows.Forms.NumericUpDown
    Friend WithEvents rdoAppend As System.Windows.Forms.RadioButton
    Friend WithEvents rdoInsert As System.Windows.Forms.RadioButton
    Friend WithEvents nudInsertAfter As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkDoNotShift As System.Windows.Forms.CheckBox
End Class
