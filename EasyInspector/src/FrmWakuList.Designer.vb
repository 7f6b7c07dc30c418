<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmWakuList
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
        Me.lstWaku = New System.Windows.Forms.ListBox()
        Me.SuspendLayout()
        '
        'lstWaku
        '
        Me.lstWaku.Location = New System.Drawing.Point(0, 0)
        Me.lstWaku.Name = "lstWaku"
        Me.lstWaku.Size = New System.Drawing.Size(240, 320)
        Me.lstWaku.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstWaku.FormattingEnabled = True
        Me.lstWaku.IntegralHeight = False
        '
        'FrmWakuList
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(240, 320)
        Me.Controls.Add(Me.lstWaku)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.ShowInTaskbar = False
        Me.Name = "FrmWakuList"
        Me.Text = "Frames"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstWaku As System.Windows.Forms.ListBox
End Class
