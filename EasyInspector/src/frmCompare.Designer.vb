<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCompare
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCompare))
        Me.splCompare = New System.Windows.Forms.SplitContainer()
        Me.pctLeft = New System.Windows.Forms.PictureBox()
        Me.lblLeft = New System.Windows.Forms.Label()
        Me.pctRight0 = New System.Windows.Forms.PictureBox()
        Me.pctRight1 = New System.Windows.Forms.PictureBox()
        Me.lblRight = New System.Windows.Forms.Label()
        Me.pnlBottom = New System.Windows.Forms.Panel()
        Me.pnlSettings = New System.Windows.Forms.Panel()
        Me.rdoSW_Master = New System.Windows.Forms.RadioButton()
        Me.chkStopOnFail = New System.Windows.Forms.CheckBox()
        Me.rdoSW_Result = New System.Windows.Forms.RadioButton()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.btnAbort = New System.Windows.Forms.Button()
        Me.btnPass = New System.Windows.Forms.Button()
        Me.btnFail = New System.Windows.Forms.Button()
        Me.chkSettings = New System.Windows.Forms.CheckBox()
        Me.tmrFlip = New System.Windows.Forms.Timer(Me.components)
        CType(Me.splCompare, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splCompare.Panel1.SuspendLayout()
        Me.splCompare.Panel2.SuspendLayout()
        Me.splCompare.SuspendLayout()
        CType(Me.pctLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctRight0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctRight1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBottom.SuspendLayout()
        Me.pnlSettings.SuspendLayout()
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'splCompare
        '
        resources.ApplyResources(Me.splCompare, "splCompare")
        Me.splCompare.Name = "splCompare"
        '
        'splCompare.Panel1
        '
        resources.ApplyResources(Me.splCompare.Panel1, "splCompare.Panel1")
        Me.splCompare.Panel1.Controls.Add(Me.pctLeft)
        Me.splCompare.Panel1.Controls.Add(Me.lblLeft)
        '
        'splCompare.Panel2
        '
        resources.ApplyResources(Me.splCompare.Panel2, "splCompare.Panel2")
        Me.splCompare.Panel2.Controls.Add(Me.pctRight0)
        Me.splCompare.Panel2.Controls.Add(Me.pctRight1)
        Me.splCompare.Panel2.Controls.Add(Me.lblRight)
        '
        'pctLeft
        '
        resources.ApplyResources(Me.pctLeft, "pctLeft")
        Me.pctLeft.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.pctLeft.Name = "pctLeft"
        Me.pctLeft.TabStop = False
        '
        'lblLeft
        '
        resources.ApplyResources(Me.lblLeft, "lblLeft")
        Me.lblLeft.Name = "lblLeft"
        '
        'pctRight0
        '
        resources.ApplyResources(Me.pctRight0, "pctRight0")
        Me.pctRight0.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.pctRight0.Name = "pctRight0"
        Me.pctRight0.TabStop = False
        '
        'pctRight1
        '
        resources.ApplyResources(Me.pctRight1, "pctRight1")
        Me.pctRight1.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.pctRight1.Name = "pctRight1"
        Me.pctRight1.TabStop = False
        '
        'lblRight
        '
        resources.ApplyResources(Me.lblRight, "lblRight")
        Me.lblRight.Name = "lblRight"
        '
        'pnlBottom
        '
        resources.ApplyResources(Me.pnlBottom, "pnlBottom")
        Me.pnlBottom.Controls.Add(Me.pnlSettings)
        Me.pnlBottom.Controls.Add(Me.pnlButtons)
        Me.pnlBottom.Controls.Add(Me.chkSettings)
        Me.pnlBottom.Name = "pnlBottom"
        '
        'pnlSettings
        '
        resources.ApplyResources(Me.pnlSettings, "pnlSettings")
        Me.pnlSettings.Controls.Add(Me.rdoSW_Master)
        Me.pnlSettings.Controls.Add(Me.chkStopOnFail)
        Me.pnlSettings.Controls.Add(Me.rdoSW_Result)
        Me.pnlSettings.Name = "pnlSettings"
        '
        'rdoSW_Master
        '
        resources.ApplyResources(Me.rdoSW_Master, "rdoSW_Master")
        Me.rdoSW_Master.Checked = True
        Me.rdoSW_Master.Name = "rdoSW_Master"
        Me.rdoSW_Master.TabStop = True
        Me.rdoSW_Master.UseVisualStyleBackColor = True
        '
        'chkStopOnFail
        '
        resources.ApplyResources(Me.chkStopOnFail, "chkStopOnFail")
        Me.chkStopOnFail.Name = "chkStopOnFail"
        Me.chkStopOnFail.UseVisualStyleBackColor = True
        '
        'rdoSW_Result
        '
        resources.ApplyResources(Me.rdoSW_Result, "rdoSW_Result")
        Me.rdoSW_Result.Name = "rdoSW_Result"
        Me.rdoSW_Result.UseVisualStyleBackColor = True
        '
        'pnlButtons
        '
        resources.ApplyResources(Me.pnlButtons, "pnlButtons")
        Me.pnlButtons.Controls.Add(Me.btnAbort)
        Me.pnlButtons.Controls.Add(Me.btnPass)
        Me.pnlButtons.Controls.Add(Me.btnFail)
        Me.pnlButtons.Name = "pnlButtons"
        '
        'btnAbort
        '
        resources.ApplyResources(Me.btnAbort, "btnAbort")
        Me.btnAbort.BackColor = System.Drawing.SystemColors.Control
        Me.btnAbort.Name = "btnAbort"
        Me.btnAbort.UseVisualStyleBackColor = True
        '
        'btnPass
        '
        resources.ApplyResources(Me.btnPass, "btnPass")
        Me.btnPass.BackColor = System.Drawing.Color.SkyBlue
        Me.btnPass.Name = "btnPass"
        Me.btnPass.UseVisualStyleBackColor = False
        '
        'btnFail
        '
        resources.ApplyResources(Me.btnFail, "btnFail")
        Me.btnFail.BackColor = System.Drawing.Color.Pink
        Me.btnFail.Name = "btnFail"
        Me.btnFail.UseVisualStyleBackColor = False
        '
        'chkSettings
        '
        resources.ApplyResources(Me.chkSettings, "chkSettings")
        Me.chkSettings.Image = SplashImages.GetGearImage()
        Me.chkSettings.Name = "chkSettings"
        Me.chkSettings.UseVisualStyleBackColor = True
        '
        'tmrFlip
        '
        Me.tmrFlip.Interval = 300
        '
        'frmCompare
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ControlBox = False
        Me.Controls.Add(Me.splCompare)
        Me.Controls.Add(Me.pnlBottom)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.KeyPreview = True
        Me.Name = "frmCompare"
        Me.splCompare.Panel1.ResumeLayout(False)
        Me.splCompare.Panel2.ResumeLayout(False)
        CType(Me.splCompare, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splCompare.ResumeLayout(False)
        CType(Me.pctLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctRight0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctRight1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBottom.ResumeLayout(False)
        Me.pnlSettings.ResumeLayout(False)
        Me.pnlSettings.PerformLayout()
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents splCompare As System.Windows.Forms.SplitContainer
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents btnFail As System.Windows.Forms.Button
    Friend WithEvents btnPass As System.Windows.Forms.Button
    Friend WithEvents chkStopOnFail As System.Windows.Forms.CheckBox
    Friend WithEvents pctLeft As System.Windows.Forms.PictureBox
    Friend WithEvents pctRight1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblLeft As System.Windows.Forms.Label
    Friend WithEvents lblRight As System.Windows.Forms.Label
    Friend WithEvents pctRight0 As System.Windows.Forms.PictureBox
    Friend WithEvents tmrFlip As System.Windows.Forms.Timer
    Friend WithEvents btnAbort As System.Windows.Forms.Button
    Friend WithEvents rdoSW_Result As System.Windows.Forms.RadioButton
    Friend WithEvents rdoSW_Master As System.Windows.Forms.RadioButton
    Friend WithEvents chkSettings As System.Windows.Forms.CheckBox
    Friend WithEvents pnlSettings As System.Windows.Forms.Panel
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
End Class
