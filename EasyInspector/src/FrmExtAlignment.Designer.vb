<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExtAlignment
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExtAlignment))
        Me.btnOK = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.al360_btnSettings = New System.Windows.Forms.Button()
        Me.al360_chkManual = New System.Windows.Forms.CheckBox()
        Me.Label112 = New System.Windows.Forms.Label()
        Me.grb360 = New System.Windows.Forms.GroupBox()
        Me.al360_cboConincidence = New System.Windows.Forms.ComboBox()
        Me.al360_nudKosuu = New System.Windows.Forms.NumericUpDown()
        Me.al360_chkKosuu = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.grb2D = New System.Windows.Forms.GroupBox()
        Me.al2D_chkShadingCorr = New System.Windows.Forms.CheckBox()
        Me.al2D_chkManual = New System.Windows.Forms.CheckBox()
        Me.al2D_cboFineness = New System.Windows.Forms.ComboBox()
        Me.Label100 = New System.Windows.Forms.Label()
        Me.al2D_cboAccuracy = New System.Windows.Forms.ComboBox()
        Me.Label99 = New System.Windows.Forms.Label()
        Me.al2D_cboConincidence = New System.Windows.Forms.ComboBox()
        Me.al2D_nudKosuu = New System.Windows.Forms.NumericUpDown()
        Me.al2D_chkKosuu = New System.Windows.Forms.CheckBox()
        Me.Label98 = New System.Windows.Forms.Label()
        Me.rdoPlural360 = New System.Windows.Forms.RadioButton()
        Me.rdoSingle360 = New System.Windows.Forms.RadioButton()
        Me.rdoPlural2D = New System.Windows.Forms.RadioButton()
        Me.rdoSingle2D = New System.Windows.Forms.RadioButton()
        Me.pctselect = New System.Windows.Forms.PictureBox()
        Me.grb360.SuspendLayout()
        CType(Me.al360_nudKosuu, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grb2D.SuspendLayout()
        CType(Me.al2D_nudKosuu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctselect, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'al360_btnSettings
        '
        resources.ApplyResources(Me.al360_btnSettings, "al360_btnSettings")
        Me.al360_btnSettings.Name = "al360_btnSettings"
        Me.al360_btnSettings.UseVisualStyleBackColor = True
        '
        'al360_chkManual
        '
        resources.ApplyResources(Me.al360_chkManual, "al360_chkManual")
        Me.al360_chkManual.Name = "al360_chkManual"
        Me.al360_chkManual.UseVisualStyleBackColor = True
        '
        'Label112
        '
        resources.ApplyResources(Me.Label112, "Label112")
        Me.Label112.Name = "Label112"
        '
        'grb360
        '
        Me.grb360.Controls.Add(Me.al360_cboConincidence)
        Me.grb360.Controls.Add(Me.al360_nudKosuu)
        Me.grb360.Controls.Add(Me.al360_chkKosuu)
        Me.grb360.Controls.Add(Me.Label2)
        Me.grb360.Controls.Add(Me.al360_chkManual)
        Me.grb360.Controls.Add(Me.al360_btnSettings)
        Me.grb360.Controls.Add(Me.Label112)
        resources.ApplyResources(Me.grb360, "grb360")
        Me.grb360.Name = "grb360"
        Me.grb360.TabStop = False
        '
        'al360_cboConincidence
        '
        Me.al360_cboConincidence.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.al360_cboConincidence.FormattingEnabled = True
        Me.al360_cboConincidence.Items.AddRange(New Object() {resources.GetString("al360_cboConincidence.Items"), resources.GetString("al360_cboConincidence.Items1"), resources.GetString("al360_cboConincidence.Items2"), resources.GetString("al360_cboConincidence.Items3"), resources.GetString("al360_cboConincidence.Items4"), resources.GetString("al360_cboConincidence.Items5"), resources.GetString("al360_cboConincidence.Items6"), resources.GetString("al360_cboConincidence.Items7"), resources.GetString("al360_cboConincidence.Items8")})
        resources.ApplyResources(Me.al360_cboConincidence, "al360_cboConincidence")
        Me.al360_cboConincidence.Name = "al360_cboConincidence"
        '
        'al360_nudKosuu
        '
        resources.ApplyResources(Me.al360_nudKosuu, "al360_nudKosuu")
        Me.al360_nudKosuu.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.al360_nudKosuu.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.al360_nudKosuu.Name = "al360_nudKosuu"
        Me.al360_nudKosuu.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'al360_chkKosuu
        '
        resources.ApplyResources(Me.al360_chkKosuu, "al360_chkKosuu")
        Me.al360_chkKosuu.Name = "al360_chkKosuu"
        Me.al360_chkKosuu.UseVisualStyleBackColor = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Name = "Label2"
        '
        'grb2D
        '
        Me.grb2D.Controls.Add(Me.al2D_chkShadingCorr)
        Me.grb2D.Controls.Add(Me.al2D_chkManual)
        Me.grb2D.Controls.Add(Me.al2D_cboFineness)
        Me.grb2D.Controls.Add(Me.Label100)
        Me.grb2D.Controls.Add(Me.al2D_cboAccuracy)
        Me.grb2D.Controls.Add(Me.Label99)
        Me.grb2D.Controls.Add(Me.al2D_cboConincidence)
        Me.grb2D.Controls.Add(Me.al2D_nudKosuu)
        Me.grb2D.Controls.Add(Me.al2D_chkKosuu)
        Me.grb2D.Controls.Add(Me.Label98)
        resources.ApplyResources(Me.grb2D, "grb2D")
        Me.grb2D.Name = "grb2D"
        Me.grb2D.TabStop = False
        '
        'al2D_chkShadingCorr
        '
        resources.ApplyResources(Me.al2D_chkShadingCorr, "al2D_chkShadingCorr")
        Me.al2D_chkShadingCorr.Name = "al2D_chkShadingCorr"
        Me.al2D_chkShadingCorr.UseVisualStyleBackColor = True
        '
        'al2D_chkManual
        '
        resources.ApplyResources(Me.al2D_chkManual, "al2D_chkManual")
        Me.al2D_chkManual.Name = "al2D_chkManual"
        Me.al2D_chkManual.UseVisualStyleBackColor = True
        '
        'al2D_cboFineness
        '
        Me.al2D_cboFineness.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.al2D_cboFineness.FormattingEnabled = True
        Me.al2D_cboFineness.Items.AddRange(New Object() {resources.GetString("al2D_cboFineness.Items"), resources.GetString("al2D_cboFineness.Items1"), resources.GetString("al2D_cboFineness.Items2"), resources.GetString("al2D_cboFineness.Items3"), resources.GetString("al2D_cboFineness.Items4")})
        resources.ApplyResources(Me.al2D_cboFineness, "al2D_cboFineness")
        Me.al2D_cboFineness.Name = "al2D_cboFineness"
        '
        'Label100
        '
        resources.ApplyResources(Me.Label100, "Label100")
        Me.Label100.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label100.Name = "Label100"
        '
        'al2D_cboAccuracy
        '
        Me.al2D_cboAccuracy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.al2D_cboAccuracy.FormattingEnabled = True
        Me.al2D_cboAccuracy.Items.AddRange(New Object() {resources.GetString("al2D_cboAccuracy.Items"), resources.GetString("al2D_cboAccuracy.Items1"), resources.GetString("al2D_cboAccuracy.Items2"), resources.GetString("al2D_cboAccuracy.Items3"), resources.GetString("al2D_cboAccuracy.Items4"), resources.GetString("al2D_cboAccuracy.Items5"), resources.GetString("al2D_cboAccuracy.Items6"), resources.GetString("al2D_cboAccuracy.Items7"), resources.GetString("al2D_cboAccuracy.Items8")})
        resources.ApplyResources(Me.al2D_cboAccuracy, "al2D_cboAccuracy")
        Me.al2D_cboAccuracy.Name = "al2D_cboAccuracy"
        '
        'Label99
        '
        resources.ApplyResources(Me.Label99, "Label99")
        Me.Label99.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label99.Name = "Label99"
        '
        'al2D_cboConincidence
        '
        Me.al2D_cboConincidence.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.al2D_cboConincidence.FormattingEnabled = True
        Me.al2D_cboConincidence.Items.AddRange(New Object() {resources.GetString("al2D_cboConincidence.Items"), resources.GetString("al2D_cboConincidence.Items1"), resources.GetString("al2D_cboConincidence.Items2"), resources.GetString("al2D_cboConincidence.Items3"), resources.GetString("al2D_cboConincidence.Items4"), resources.GetString("al2D_cboConincidence.Items5"), resources.GetString("al2D_cboConincidence.Items6"), resources.GetString("al2D_cboConincidence.Items7"), resources.GetString("al2D_cboConincidence.Items8")})
        resources.ApplyResources(Me.al2D_cboConincidence, "al2D_cboConincidence")
        Me.al2D_cboConincidence.Name = "al2D_cboConincidence"
        '
        'al2D_nudKosuu
        '
        resources.ApplyResources(Me.al2D_nudKosuu, "al2D_nudKosuu")
        Me.al2D_nudKosuu.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.al2D_nudKosuu.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.al2D_nudKosuu.Name = "al2D_nudKosuu"
        Me.al2D_nudKosuu.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'al2D_chkKosuu
        '
        resources.ApplyResources(Me.al2D_chkKosuu, "al2D_chkKosuu")
        Me.al2D_chkKosuu.Name = "al2D_chkKosuu"
        Me.al2D_chkKosuu.UseVisualStyleBackColor = True
        '
        'Label98
        '
        resources.ApplyResources(Me.Label98, "Label98")
        Me.Label98.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label98.Name = "Label98"
        '
        'rdoPlural360
        '
        resources.ApplyResources(Me.rdoPlural360, "rdoPlural360")
        Me.rdoPlural360.Name = "rdoPlural360"
        Me.rdoPlural360.UseVisualStyleBackColor = True
        '
        'rdoSingle360
        '
        resources.ApplyResources(Me.rdoSingle360, "rdoSingle360")
        Me.rdoSingle360.Checked = True
        Me.rdoSingle360.Name = "rdoSingle360"
        Me.rdoSingle360.TabStop = True
        Me.rdoSingle360.UseVisualStyleBackColor = True
        '
        'rdoPlural2D
        '
        resources.ApplyResources(Me.rdoPlural2D, "rdoPlural2D")
        Me.rdoPlural2D.Name = "rdoPlural2D"
        Me.rdoPlural2D.TabStop = True
        Me.rdoPlural2D.UseVisualStyleBackColor = True
        '
        'rdoSingle2D
        '
        resources.ApplyResources(Me.rdoSingle2D, "rdoSingle2D")
        Me.rdoSingle2D.Name = "rdoSingle2D"
        Me.rdoSingle2D.UseVisualStyleBackColor = True
        '
        'pctselect
        '
        Me.pctselect.BackColor = System.Drawing.Color.Yellow
        resources.ApplyResources(Me.pctselect, "pctselect")
        Me.pctselect.Name = "pctselect"
        Me.pctselect.TabStop = False
        '
        'frmExtAlignment
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.ControlBox = False
        Me.Controls.Add(Me.grb2D)
        Me.Controls.Add(Me.grb360)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.rdoSingle2D)
        Me.Controls.Add(Me.rdoSingle360)
        Me.Controls.Add(Me.rdoPlural2D)
        Me.Controls.Add(Me.rdoPlural360)
        Me.Controls.Add(Me.pctselect)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmExtAlignment"
        Me.grb360.ResumeLayout(False)
        Me.grb360.PerformLayout()
        CType(Me.al360_nudKosuu, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grb2D.ResumeLayout(False)
        Me.grb2D.PerformLayout()
        CType(Me.al2D_nudKosuu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctselect, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents rdoPlural360 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoSingle360 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoPlural2D As System.Windows.Forms.RadioButton
    Friend WithEvents rdoSingle2D As System.Windows.Forms.RadioButton
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents al360_btnSettings As System.Windows.Forms.Button
    Friend WithEvents al360_chkManual As System.Windows.Forms.CheckBox
    Friend WithEvents Label112 As System.Windows.Forms.Label
    Friend WithEvents grb360 As System.Windows.Forms.GroupBox
    Friend WithEvents grb2D As System.Windows.Forms.GroupBox
    Friend WithEvents al2D_chkShadingCorr As System.Windows.Forms.CheckBox
    Friend WithEvents al2D_chkManual As System.Windows.Forms.CheckBox
    Friend WithEvents al2D_cboFineness As System.Windows.Forms.ComboBox
    Friend WithEvents Label100 As System.Windows.Forms.Label
    Friend WithEvents al2D_cboAccuracy As System.Windows.Forms.ComboBox
    Friend WithEvents Label99 As System.Windows.Forms.Label
    Friend WithEvents al2D_cboConincidence As System.Windows.Forms.ComboBox
    Friend WithEvents al2D_nudKosuu As System.Windows.Forms.NumericUpDown
    Friend WithEvents al2D_chkKosuu As System.Windows.Forms.CheckBox
    Friend WithEvents Label98 As System.Windows.Forms.Label
    Friend WithEvents pctselect As System.Windows.Forms.PictureBox
    Friend WithEvents al360_cboConincidence As System.Windows.Forms.ComboBox
    Friend WithEvents al360_nudKosuu As System.Windows.Forms.NumericUpDown
    Friend WithEvents al360_chkKosuu As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
