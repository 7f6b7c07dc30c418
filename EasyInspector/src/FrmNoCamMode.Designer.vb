<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmNoCamMode
    Inherits System.Windows.Forms.Form

    'Form は Dispose をオーバーライドしてコンポーネントの一覧をクリーンアップします。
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmNoCamMode))
        Me.btn_MasterChange = New System.Windows.Forms.Button()
        Me.btn_DUTChange = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtNCDUT = New System.Windows.Forms.TextBox()
        Me.txtNCMaster = New System.Windows.Forms.TextBox()
        Me.chkFileNameToID = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'btn_MasterChange
        '
        resources.ApplyResources(Me.btn_MasterChange, "btn_MasterChange")
        Me.btn_MasterChange.Name = "btn_MasterChange"
        Me.btn_MasterChange.UseVisualStyleBackColor = True
        '
        'btn_DUTChange
        '
        resources.ApplyResources(Me.btn_DUTChange, "btn_DUTChange")
        Me.btn_DUTChange.Name = "btn_DUTChange"
        Me.btn_DUTChange.UseVisualStyleBackColor = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'txtNCDUT
        '
        resources.ApplyResources(Me.txtNCDUT, "txtNCDUT")
        Me.txtNCDUT.Name = "txtNCDUT"
        Me.txtNCDUT.ReadOnly = True
        '
        'txtNCMaster
        '
        resources.ApplyResources(Me.txtNCMaster, "txtNCMaster")
        Me.txtNCMaster.Name = "txtNCMaster"
        Me.txtNCMaster.ReadOnly = True
        '
        'chkFileNameToID
        '
        resources.ApplyResources(Me.chkFileNameToID, "chkFileNameToID")
        Me.chkFileNameToID.Name = "chkFileNameToID"
        Me.chkFileNameToID.UseVisualStyleBackColor = True
        '
        'FrmNoCamMode
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ControlBox = False
        Me.Controls.Add(Me.txtNCMaster)
        Me.Controls.Add(Me.txtNCDUT)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.btn_DUTChange)
        Me.Controls.Add(Me.btn_MasterChange)
        Me.Controls.Add(Me.chkFileNameToID)
        Me.Controls.Add(Me.Label3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FrmNoCamMode"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btn_MasterChange As System.Windows.Forms.Button
    Friend WithEvents btn_DUTChange As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtNCDUT As System.Windows.Forms.TextBox
    Friend WithEvents txtNCMaster As System.Windows.Forms.TextBox
    Friend WithEvents chkFileNameToID As System.Windows.Forms.CheckBox
End Class
