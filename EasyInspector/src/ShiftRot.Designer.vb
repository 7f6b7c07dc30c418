<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ShiftRot
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ShiftRot))
        Me.Nud_Rot = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Nud_ShiftY = New System.Windows.Forms.NumericUpDown()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Nud_ShiftX = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Btn_OK = New System.Windows.Forms.Button()
        Me.Btn_Cancel = New System.Windows.Forms.Button()
        CType(Me.Nud_Rot, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Nud_ShiftY, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Nud_ShiftX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Nud_Rot
        '
        Me.Nud_Rot.AccessibleDescription = Nothing
        Me.Nud_Rot.AccessibleName = Nothing
        resources.ApplyResources(Me.Nud_Rot, "Nud_Rot")
        Me.Nud_Rot.DecimalPlaces = 1
        Me.Nud_Rot.Font = Nothing
        Me.Nud_Rot.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.Nud_Rot.Maximum = New Decimal(New Integer() {180, 0, 0, 0})
        Me.Nud_Rot.Minimum = New Decimal(New Integer() {180, 0, 0, -2147483648})
        Me.Nud_Rot.Name = "Nud_Rot"
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Font = Nothing
        Me.Label1.Name = "Label1"
        '
        'Nud_ShiftY
        '
        Me.Nud_ShiftY.AccessibleDescription = Nothing
        Me.Nud_ShiftY.AccessibleName = Nothing
        resources.ApplyResources(Me.Nud_ShiftY, "Nud_ShiftY")
        Me.Nud_ShiftY.Font = Nothing
        Me.Nud_ShiftY.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.Nud_ShiftY.Name = "Nud_ShiftY"
        '
        'Label10
        '
        Me.Label10.AccessibleDescription = Nothing
        Me.Label10.AccessibleName = Nothing
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Font = Nothing
        Me.Label10.Name = "Label10"
        '
        'Nud_ShiftX
        '
        Me.Nud_ShiftX.AccessibleDescription = Nothing
        Me.Nud_ShiftX.AccessibleName = Nothing
        resources.ApplyResources(Me.Nud_ShiftX, "Nud_ShiftX")
        Me.Nud_ShiftX.Font = Nothing
        Me.Nud_ShiftX.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.Nud_ShiftX.Name = "Nud_ShiftX"
        '
        'Label2
        '
        Me.Label2.AccessibleDescription = Nothing
        Me.Label2.AccessibleName = Nothing
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Font = Nothing
        Me.Label2.Name = "Label2"
        '
        'Btn_OK
        '
        Me.Btn_OK.AccessibleDescription = Nothing
        Me.Btn_OK.AccessibleName = Nothing
        resources.ApplyResources(Me.Btn_OK, "Btn_OK")
        Me.Btn_OK.BackgroundImage = Nothing
        Me.Btn_OK.Font = Nothing
        Me.Btn_OK.Name = "Btn_OK"
        Me.Btn_OK.UseVisualStyleBackColor = True
        '
        'Btn_Cancel
        '
        Me.Btn_Cancel.AccessibleDescription = Nothing
        Me.Btn_Cancel.AccessibleName = Nothing
        resources.ApplyResources(Me.Btn_Cancel, "Btn_Cancel")
        Me.Btn_Cancel.BackgroundImage = Nothing
        Me.Btn_Cancel.Font = Nothing
        Me.Btn_Cancel.Name = "Btn_Cancel"
        Me.Btn_Cancel.UseVisualStyleBackColor = True
        '
        'ShiftRot
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.Btn_Cancel)
        Me.Controls.Add(Me.Btn_OK)
        Me.Controls.Add(Me.Nud_ShiftX)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Nud_Rot)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Nud_ShiftY)
        Me.Controls.Add(Me.Label10)
        Me.Font = Nothing
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = Nothing
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ShiftRot"
        Me.ShowInTaskbar = False
        CType(Me.Nud_Rot, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Nud_ShiftY, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Nud_ShiftX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Nud_Rot As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Nud_ShiftY As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Nud_ShiftX As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Btn_OK As System.Windows.Forms.Button
    Friend WithEvents Btn_Cancel As System.Windows.Forms.Button
End Class
