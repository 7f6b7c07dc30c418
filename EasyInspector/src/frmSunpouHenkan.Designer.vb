<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSunpouHenkan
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSunpouHenkan))
        Me.da_rdoCorrectDim = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.da_lblSunpouHenkan = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.da_txtCorrectDim = New System.Windows.Forms.TextBox
        Me.da_rdoChokusetsu = New System.Windows.Forms.RadioButton
        Me.da_txtChokusetsu = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.da_btnOK = New System.Windows.Forms.Button
        Me.da_btnCancel = New System.Windows.Forms.Button
        Me.lblWidthX = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'da_rdoCorrectDim
        '
        resources.ApplyResources(Me.da_rdoCorrectDim, "da_rdoCorrectDim")
        Me.da_rdoCorrectDim.Checked = True
        Me.da_rdoCorrectDim.Name = "da_rdoCorrectDim"
        Me.da_rdoCorrectDim.TabStop = True
        Me.da_rdoCorrectDim.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'da_lblSunpouHenkan
        '
        resources.ApplyResources(Me.da_lblSunpouHenkan, "da_lblSunpouHenkan")
        Me.da_lblSunpouHenkan.Name = "da_lblSunpouHenkan"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'da_txtCorrectDim
        '
        resources.ApplyResources(Me.da_txtCorrectDim, "da_txtCorrectDim")
        Me.da_txtCorrectDim.Name = "da_txtCorrectDim"
        '
        'da_rdoChokusetsu
        '
        resources.ApplyResources(Me.da_rdoChokusetsu, "da_rdoChokusetsu")
        Me.da_rdoChokusetsu.Name = "da_rdoChokusetsu"
        Me.da_rdoChokusetsu.UseVisualStyleBackColor = True
        '
        'da_txtChokusetsu
        '
        resources.ApplyResources(Me.da_txtChokusetsu, "da_txtChokusetsu")
        Me.da_txtChokusetsu.Name = "da_txtChokusetsu"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'da_btnOK
        '
        resources.ApplyResources(Me.da_btnOK, "da_btnOK")
        Me.da_btnOK.Name = "da_btnOK"
        Me.da_btnOK.UseVisualStyleBackColor = True
        '
        'da_btnCancel
        '
        resources.ApplyResources(Me.da_btnCancel, "da_btnCancel")
        Me.da_btnCancel.Name = "da_btnCancel"
        Me.da_btnCancel.UseVisualStyleBackColor = True
        '
        'lblWidthX
        '
        resources.ApplyResources(Me.lblWidthX, "lblWidthX")
        Me.lblWidthX.Name = "lblWidthX"
        '
        'frmSunpouHenkan
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.ControlBox = False
        Me.Controls.Add(Me.lblWidthX)
        Me.Controls.Add(Me.da_btnCancel)
        Me.Controls.Add(Me.da_btnOK)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.da_txtChokusetsu)
        Me.Controls.Add(Me.da_rdoChokusetsu)
        Me.Controls.Add(Me.da_txtCorrectDim)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.da_lblSunpouHenkan)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.da_rdoCorrectDim)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmSunpouHenkan"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents da_rdoCorrectDim As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents da_lblSunpouHenkan As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents da_txtCorrectDim As System.Windows.Forms.TextBox
    Friend WithEvents da_rdoChokusetsu As System.Windows.Forms.RadioButton
    Friend WithEvents da_txtChokusetsu As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents da_btnOK As System.Windows.Forms.Button
    Friend WithEvents da_btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblWidthX As System.Windows.Forms.Label
End Class
