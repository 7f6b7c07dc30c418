Partial Public Class RemotingServerForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lstConsole As System.Windows.Forms.ListBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lstConsole = New System.Windows.Forms.ListBox
        Me.SuspendLayout()
        '
        'lstConsole
        '
        Me.lstConsole.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstConsole.ItemHeight = 12
        Me.lstConsole.Location = New System.Drawing.Point(0, 0)
        Me.lstConsole.Name = "lstConsole"
        Me.lstConsole.Size = New System.Drawing.Size(322, 52)
        Me.lstConsole.TabIndex = 0
        '
        'RemotingServerForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(322, 52)
        Me.Controls.Add(Me.lstConsole)
        Me.Name = "RemotingServerForm"
        Me.Text = "EI100 Server"
        Me.ResumeLayout(False)

    End Sub

#End Region
End Class
