<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConci
    Inherits System.Windows.Forms.Form

    'Form は dispose をオーバーライドしてコンポーネントの一覧をクリーンアップします。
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
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConci))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblShp3 = New System.Windows.Forms.Label
        Me.lblShp2 = New System.Windows.Forms.Label
        Me.lblShp1 = New System.Windows.Forms.Label
        Me.rdo3 = New System.Windows.Forms.RadioButton
        Me.rdo2 = New System.Windows.Forms.RadioButton
        Me.rdo1 = New System.Windows.Forms.RadioButton
        Me.btnNext = New System.Windows.Forms.Button
        Me.btnBack = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.lblQ = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.link_slinfo = New System.Windows.Forms.LinkLabel
        Me.pctConci = New System.Windows.Forms.PictureBox
        Me.pctConci2 = New System.Windows.Forms.PictureBox
        Me.GroupBox1.SuspendLayout()
        CType(Me.pctConci, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctConci2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblShp3)
        Me.GroupBox1.Controls.Add(Me.lblShp2)
        Me.GroupBox1.Controls.Add(Me.lblShp1)
        Me.GroupBox1.Controls.Add(Me.rdo3)
        Me.GroupBox1.Controls.Add(Me.rdo2)
        Me.GroupBox1.Controls.Add(Me.rdo1)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'lblShp3
        '
        Me.lblShp3.BackColor = System.Drawing.Color.Tan
        resources.ApplyResources(Me.lblShp3, "lblShp3")
        Me.lblShp3.ForeColor = System.Drawing.Color.Black
        Me.lblShp3.Name = "lblShp3"
        '
        'lblShp2
        '
        Me.lblShp2.BackColor = System.Drawing.Color.Tan
        resources.ApplyResources(Me.lblShp2, "lblShp2")
        Me.lblShp2.ForeColor = System.Drawing.Color.Black
        Me.lblShp2.Name = "lblShp2"
        '
        'lblShp1
        '
        Me.lblShp1.BackColor = System.Drawing.Color.Tan
        resources.ApplyResources(Me.lblShp1, "lblShp1")
        Me.lblShp1.ForeColor = System.Drawing.Color.Black
        Me.lblShp1.Name = "lblShp1"
        '
        'rdo3
        '
        Me.rdo3.BackColor = System.Drawing.Color.Tan
        Me.rdo3.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.rdo3, "rdo3")
        Me.rdo3.Name = "rdo3"
        Me.rdo3.TabStop = True
        Me.rdo3.UseVisualStyleBackColor = False
        '
        'rdo2
        '
        Me.rdo2.BackColor = System.Drawing.Color.Tan
        Me.rdo2.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.rdo2, "rdo2")
        Me.rdo2.Name = "rdo2"
        Me.rdo2.TabStop = True
        Me.rdo2.UseVisualStyleBackColor = False
        '
        'rdo1
        '
        Me.rdo1.BackColor = System.Drawing.Color.Tan
        Me.rdo1.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.rdo1, "rdo1")
        Me.rdo1.Name = "rdo1"
        Me.rdo1.TabStop = True
        Me.rdo1.UseVisualStyleBackColor = False
        '
        'btnNext
        '
        resources.ApplyResources(Me.btnNext, "btnNext")
        Me.btnNext.ForeColor = System.Drawing.Color.Maroon
        Me.btnNext.Name = "btnNext"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'btnBack
        '
        Me.btnBack.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.btnBack, "btnBack")
        Me.btnBack.Name = "btnBack"
        Me.btnBack.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'lblQ
        '
        Me.lblQ.BackColor = System.Drawing.Color.Maroon
        resources.ApplyResources(Me.lblQ, "lblQ")
        Me.lblQ.ForeColor = System.Drawing.Color.Gold
        Me.lblQ.Name = "lblQ"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Maroon
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.SaddleBrown
        Me.Label1.Name = "Label1"
        '
        'link_slinfo
        '
        resources.ApplyResources(Me.link_slinfo, "link_slinfo")
        Me.link_slinfo.Name = "link_slinfo"
        Me.link_slinfo.TabStop = True
        '
        'pctConci
        '
        resources.ApplyResources(Me.pctConci, "pctConci")
        Me.pctConci.InitialImage = Nothing
        Me.pctConci.Name = "pctConci"
        Me.pctConci.TabStop = False
        '
        'pctConci2
        '
        resources.ApplyResources(Me.pctConci2, "pctConci2")
        Me.pctConci2.InitialImage = Nothing
        Me.pctConci2.Name = "pctConci2"
        Me.pctConci2.TabStop = False
        '
        'frmConci
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me, "$this")
        Me.ControlBox = False
        Me.Controls.Add(Me.link_slinfo)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblQ)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnBack)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.pctConci)
        Me.Controls.Add(Me.pctConci2)
        Me.Name = "frmConci"
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.pctConci, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctConci2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pctConci As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents rdo2 As System.Windows.Forms.RadioButton
    Friend WithEvents rdo1 As System.Windows.Forms.RadioButton
    Friend WithEvents rdo3 As System.Windows.Forms.RadioButton
    Friend WithEvents lblQ As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblShp1 As System.Windows.Forms.Label
    Friend WithEvents lblShp3 As System.Windows.Forms.Label
    Friend WithEvents lblShp2 As System.Windows.Forms.Label
    Friend WithEvents link_slinfo As System.Windows.Forms.LinkLabel
    Friend WithEvents pctConci2 As System.Windows.Forms.PictureBox
End Class
