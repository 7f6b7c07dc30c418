<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Dlg_CaptureDevice
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Lbl_Device = New System.Windows.Forms.Label()
        Me.Cmb_Device = New System.Windows.Forms.ComboBox()
        Me.Btn_OK = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Lbl_Device
        '
        Me.Lbl_Device.AutoSize = True
        Me.Lbl_Device.Location = New System.Drawing.Point(12, 15)
        Me.Lbl_Device.Name = "Lbl_Device"
        Me.Lbl_Device.Size = New System.Drawing.Size(95, 12)
        Me.Lbl_Device.TabIndex = 0
        Me.Lbl_Device.Text = "Video input device"
        '
        'Cmb_Device
        '
        Me.Cmb_Device.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_Device.FormattingEnabled = True
        Me.Cmb_Device.Location = New System.Drawing.Point(12, 33)
        Me.Cmb_Device.Name = "Cmb_Device"
        Me.Cmb_Device.Size = New System.Drawing.Size(300, 20)
        Me.Cmb_Device.TabIndex = 1
        '
        'Btn_OK
        '
        Me.Btn_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Btn_OK.Location = New System.Drawing.Point(237, 66)
        Me.Btn_OK.Name = "Btn_OK"
        Me.Btn_OK.Size = New System.Drawing.Size(75, 23)
        Me.Btn_OK.TabIndex = 2
        Me.Btn_OK.Text = "OK"
        Me.Btn_OK.UseVisualStyleBackColor = True
        '
        'Dlg_CaptureDevice
        '
        Me.AcceptButton = Me.Btn_OK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(324, 101)
        Me.Controls.Add(Me.Btn_OK)
        Me.Controls.Add(Me.Cmb_Device)
        Me.Controls.Add(Me.Lbl_Device)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Dlg_CaptureDevice"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Capture Device"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Lbl_Device As System.Windows.Forms.Label
    Friend WithEvents Cmb_Device As System.Windows.Forms.ComboBox
    Friend WithEvents Btn_OK As System.Windows.Forms.Button
End Class
