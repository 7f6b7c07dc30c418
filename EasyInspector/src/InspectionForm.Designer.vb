<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InspectionForm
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(InspectionForm))
        Me.pnlBottom = New System.Windows.Forms.Panel()
        Me.al360_chkRedTgt = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnTestAuto = New System.Windows.Forms.Button()
        Me.al360_chkBWReverse = New System.Windows.Forms.CheckBox()
        Me.al360_chkRotAlgn = New System.Windows.Forms.CheckBox()
        Me.al360_chkFineMatch = New System.Windows.Forms.CheckBox()
        Me.al360_trkBinThresh = New System.Windows.Forms.TrackBar()
        Me.lblInstruction = New System.Windows.Forms.Label()
        Me.PreviewPicture = New System.Windows.Forms.PictureBox()
        Me.pnlBottom.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.al360_trkBinThresh, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PreviewPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlBottom
        '
        resources.ApplyResources(Me.pnlBottom, "pnlBottom")
        Me.pnlBottom.Controls.Add(Me.al360_chkRedTgt)
        Me.pnlBottom.Controls.Add(Me.Label2)
        Me.pnlBottom.Controls.Add(Me.PictureBox2)
        Me.pnlBottom.Controls.Add(Me.btnOK)
        Me.pnlBottom.Controls.Add(Me.btnTestAuto)
        Me.pnlBottom.Controls.Add(Me.al360_chkBWReverse)
        Me.pnlBottom.Controls.Add(Me.al360_chkRotAlgn)
        Me.pnlBottom.Controls.Add(Me.al360_chkFineMatch)
        Me.pnlBottom.Controls.Add(Me.al360_trkBinThresh)
        Me.pnlBottom.Name = "pnlBottom"
        '
        'al360_chkRedTgt
        '
        resources.ApplyResources(Me.al360_chkRedTgt, "al360_chkRedTgt")
        Me.al360_chkRedTgt.Name = "al360_chkRedTgt"
        Me.al360_chkRedTgt.UseVisualStyleBackColor = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'PictureBox2
        '
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = False
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnTestAuto
        '
        resources.ApplyResources(Me.btnTestAuto, "btnTestAuto")
        Me.btnTestAuto.Name = "btnTestAuto"
        Me.btnTestAuto.UseVisualStyleBackColor = True
        '
        'al360_chkBWReverse
        '
        resources.ApplyResources(Me.al360_chkBWReverse, "al360_chkBWReverse")
        Me.al360_chkBWReverse.Name = "al360_chkBWReverse"
        Me.al360_chkBWReverse.UseVisualStyleBackColor = True
        '
        'al360_chkRotAlgn
        '
        resources.ApplyResources(Me.al360_chkRotAlgn, "al360_chkRotAlgn")
        Me.al360_chkRotAlgn.Name = "al360_chkRotAlgn"
        Me.al360_chkRotAlgn.UseVisualStyleBackColor = True
        '
        'al360_chkFineMatch
        '
        resources.ApplyResources(Me.al360_chkFineMatch, "al360_chkFineMatch")
        Me.al360_chkFineMatch.Name = "al360_chkFineMatch"
        Me.al360_chkFineMatch.UseVisualStyleBackColor = True
        '
        'al360_trkBinThresh
        '
        resources.ApplyResources(Me.al360_trkBinThresh, "al360_trkBinThresh")
        Me.al360_trkBinThresh.Maximum = 255
        Me.al360_trkBinThresh.Name = "al360_trkBinThresh"
        Me.al360_trkBinThresh.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'lblInstruction
        '
        resources.ApplyResources(Me.lblInstruction, "lblInstruction")
        Me.lblInstruction.Name = "lblInstruction"
        '
        'PreviewPicture
        '
        resources.ApplyResources(Me.PreviewPicture, "pct360")
        Me.PreviewPicture.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.PreviewPicture.Name = "pct360"
        Me.PreviewPicture.TabStop = False
        '
        'InspectionForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PreviewPicture)
        Me.Controls.Add(Me.lblInstruction)
        Me.Controls.Add(Me.pnlBottom)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "frm360"
        Me.pnlBottom.ResumeLayout(False)
        Me.pnlBottom.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.al360_trkBinThresh, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PreviewPicture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnTestAuto As System.Windows.Forms.Button
    Friend WithEvents al360_chkBWReverse As System.Windows.Forms.CheckBox
    Friend WithEvents al360_chkRotAlgn As System.Windows.Forms.CheckBox
    Friend WithEvents al360_chkFineMatch As System.Windows.Forms.CheckBox
    Friend WithEvents al360_trkBinThresh As System.Windows.Forms.TrackBar
    Friend WithEvents PreviewPicture As System.Windows.Forms.PictureBox
    Friend WithEvents lblInstruction As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents al360_chkRedTgt As System.Windows.Forms.CheckBox
End Class
