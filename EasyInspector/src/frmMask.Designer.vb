<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMask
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

	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。  
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMask))
		Me.Btn_Cancel = New System.Windows.Forms.Button()
		Me.Btn_OK = New System.Windows.Forms.Button()
		Me.Btn_MaskClear = New System.Windows.Forms.Button()
		Me.nud_Width = New System.Windows.Forms.NumericUpDown()
		Me.Label11 = New System.Windows.Forms.Label()
		Me.TT_Pen = New System.Windows.Forms.ToolTip(Me.components)
		Me.Rdo_MskPen = New System.Windows.Forms.RadioButton()
		Me.Rdo_MskEraser = New System.Windows.Forms.RadioButton()
		Me.nudTolerance = New System.Windows.Forms.NumericUpDown()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.btnUndo = New System.Windows.Forms.Button()
		Me.chkFill = New System.Windows.Forms.CheckBox()
		Me.btnDilate = New System.Windows.Forms.Button()
		CType(Me.nud_Width, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.nudTolerance, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'Btn_Cancel
		'
		resources.ApplyResources(Me.Btn_Cancel, "Btn_Cancel")
		Me.Btn_Cancel.Name = "Btn_Cancel"
		Me.Btn_Cancel.UseVisualStyleBackColor = True
		'
		'Btn_OK
		'
		resources.ApplyResources(Me.Btn_OK, "Btn_OK")
		Me.Btn_OK.Name = "Btn_OK"
		Me.Btn_OK.UseVisualStyleBackColor = True
		'
		'Btn_MaskClear
		'
		resources.ApplyResources(Me.Btn_MaskClear, "Btn_MaskClear")
		Me.Btn_MaskClear.BackColor = System.Drawing.SystemColors.Control
		Me.Btn_MaskClear.Name = "Btn_MaskClear"
		Me.Btn_MaskClear.UseVisualStyleBackColor = True
		'
		'nud_Width
		'
		resources.ApplyResources(Me.nud_Width, "nud_Width")
		Me.nud_Width.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
		Me.nud_Width.Name = "nud_Width"
		Me.nud_Width.Value = New Decimal(New Integer() {30, 0, 0, 0})
		'
		'Label11
		'
		resources.ApplyResources(Me.Label11, "Label11")
		Me.Label11.Name = "Label11"
		'
		'TT_Pen
		'
		Me.TT_Pen.AutoPopDelay = 5000
		Me.TT_Pen.InitialDelay = 200
		Me.TT_Pen.ReshowDelay = 100
		'
		'Rdo_MskPen
		'
		resources.ApplyResources(Me.Rdo_MskPen, "Rdo_MskPen")
		Me.Rdo_MskPen.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.Rdo_MskPen.Checked = True
		Me.Rdo_MskPen.Name = "Rdo_MskPen"
		Me.Rdo_MskPen.TabStop = True
		Me.TT_Pen.SetToolTip(Me.Rdo_MskPen, resources.GetString("Rdo_MskPen.ToolTip"))
		Me.Rdo_MskPen.UseVisualStyleBackColor = False
		'
		'Rdo_MskEraser
		'
		resources.ApplyResources(Me.Rdo_MskEraser, "Rdo_MskEraser")
		Me.Rdo_MskEraser.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.Rdo_MskEraser.Name = "Rdo_MskEraser"
		Me.TT_Pen.SetToolTip(Me.Rdo_MskEraser, resources.GetString("Rdo_MskEraser.ToolTip"))
		Me.Rdo_MskEraser.UseVisualStyleBackColor = False
		'
		'nudTolerance
		'
		resources.ApplyResources(Me.nudTolerance, "nudTolerance")
		Me.nudTolerance.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
		Me.nudTolerance.Name = "nudTolerance"
		Me.nudTolerance.Value = New Decimal(New Integer() {20, 0, 0, 0})
		'
		'Label2
		'
		resources.ApplyResources(Me.Label2, "Label2")
		Me.Label2.Name = "Label2"
		'
		'btnUndo
		'
		resources.ApplyResources(Me.btnUndo, "btnUndo")
		Me.btnUndo.BackColor = System.Drawing.SystemColors.Control
		Me.btnUndo.Name = "btnUndo"
		Me.btnUndo.UseVisualStyleBackColor = True
		'
		'chkFill
		'
		resources.ApplyResources(Me.chkFill, "chkFill")
		Me.chkFill.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.chkFill.Name = "chkFill"
		Me.chkFill.UseVisualStyleBackColor = False
		'
		'btnDilate
		'
		resources.ApplyResources(Me.btnDilate, "btnDilate")
		Me.btnDilate.Name = "btnDilate"
		Me.btnDilate.UseVisualStyleBackColor = True
		'
		'frmMask
		'
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
		resources.ApplyResources(Me, "$this")
		Me.ControlBox = False
		Me.Controls.Add(Me.btnDilate)
		Me.Controls.Add(Me.chkFill)
		Me.Controls.Add(Me.nudTolerance)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.btnUndo)
		Me.Controls.Add(Me.Btn_MaskClear)
		Me.Controls.Add(Me.nud_Width)
		Me.Controls.Add(Me.Label11)
		Me.Controls.Add(Me.Rdo_MskPen)
		Me.Controls.Add(Me.Rdo_MskEraser)
		Me.Controls.Add(Me.Btn_Cancel)
		Me.Controls.Add(Me.Btn_OK)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmMask"
		Me.ShowInTaskbar = False
		CType(Me.nud_Width, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.nudTolerance, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents Btn_Cancel As System.Windows.Forms.Button
	Friend WithEvents Btn_OK As System.Windows.Forms.Button
	Friend WithEvents Btn_MaskClear As System.Windows.Forms.Button
	Friend WithEvents nud_Width As System.Windows.Forms.NumericUpDown
	Friend WithEvents Label11 As System.Windows.Forms.Label
	Friend WithEvents Rdo_MskPen As System.Windows.Forms.RadioButton
	Friend WithEvents Rdo_MskEraser As System.Windows.Forms.RadioButton
	Friend WithEvents TT_Pen As System.Windows.Forms.ToolTip
	Friend WithEvents nudTolerance As System.Windows.Forms.NumericUpDown
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents btnUndo As System.Windows.Forms.Button
	Friend WithEvents chkFill As System.Windows.Forms.CheckBox
    Friend WithEvents btnDilate As System.Windows.Forms.Button
End Class
