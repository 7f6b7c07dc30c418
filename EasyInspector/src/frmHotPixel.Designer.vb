<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHotPixel
    Inherits System.Windows.Forms.Form

    'Form は Dispose をオーバーライドしてコンポーネントの一覧をクリーンアップします。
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHotPixel))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.lblDirection = New System.Windows.Forms.Label()
        Me.lblStep = New System.Windows.Forms.Label()
        Me.pctHotpixel = New System.Windows.Forms.PictureBox()
        Me.pctDetected = New System.Windows.Forms.PictureBox()
        CType(Me.pctHotpixel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctDetected, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'lblDirection
        '
        resources.ApplyResources(Me.lblDirection, "lblDirection")
        Me.lblDirection.Name = "lblDirection"
        '
        'lblStep
        '
        resources.ApplyResources(Me.lblStep, "lblStep")
        Me.lblStep.Name = "lblStep"
        '
        'pctHotpixel
        '
        resources.ApplyResources(Me.pctHotpixel, "pctHotpixel")
        Me.pctHotpixel.Name = "pctHotpixel"
        Me.pctHotpixel.TabStop = False
        '
        'pctDetected
        '
        resources.ApplyResources(Me.pctDetected, "pctDetected")
        Me.pctDetected.Name = "pctDetected"
        Me.pctDetected.TabStop = False
        '
        'frmHotPixel
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ControlBox = False
        Me.Controls.Add(Me.lblStep)
        Me.Controls.Add(Me.lblDirection)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.pctHotpixel)
        Me.Controls.Add(Me.pctDetected)
        Me.MaximizeBox = False
        Me.Name = "frmHotPixel"
        CType(Me.pctHotpixel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctDetected, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents pctHotpixel As System.Windows.Forms.PictureBox
    Friend WithEvents pctDetected As System.Windows.Forms.PictureBox
    Friend WithEvents lblDirection As System.Windows.Forms.Label
    Friend WithEvents lblStep As System.Windows.Forms.Label
End Class
