<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCamChoice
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCamChoice))
        Me.rdoBasler = New System.Windows.Forms.RadioButton()
        Me.rdoToshiba_GigE = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.rdoDirectShowCam = New System.Windows.Forms.RadioButton()
        Me.rdoNetworkCam = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtURL = New System.Windows.Forms.TextBox()
        Me.txtID = New System.Windows.Forms.TextBox()
        Me.txtPasswd = New System.Windows.Forms.TextBox()
        Me.rdoICube = New System.Windows.Forms.RadioButton()
        Me.SuspendLayout()
        '
        'rdoBasler
        '
        resources.ApplyResources(Me.rdoBasler, "rdoBasler")
        Me.rdoBasler.Checked = True
        Me.rdoBasler.Name = "rdoBasler"
        Me.rdoBasler.TabStop = True
        Me.rdoBasler.UseVisualStyleBackColor = True
        '
        'rdoToshiba_GigE
        '
        resources.ApplyResources(Me.rdoToshiba_GigE, "rdoToshiba_GigE")
        Me.rdoToshiba_GigE.Name = "rdoToshiba_GigE"
        Me.rdoToshiba_GigE.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'rdoDirectShowCam
        '
        resources.ApplyResources(Me.rdoDirectShowCam, "rdoDirectShowCam")
        Me.rdoDirectShowCam.Name = "rdoDirectShowCam"
        Me.rdoDirectShowCam.UseVisualStyleBackColor = True
        '
        'rdoNetworkCam
        '
        resources.ApplyResources(Me.rdoNetworkCam, "rdoNetworkCam")
        Me.rdoNetworkCam.Name = "rdoNetworkCam"
        Me.rdoNetworkCam.UseVisualStyleBackColor = True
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
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'txtURL
        '
        resources.ApplyResources(Me.txtURL, "txtURL")
        Me.txtURL.Name = "txtURL"
        '
        'txtID
        '
        resources.ApplyResources(Me.txtID, "txtID")
        Me.txtID.Name = "txtID"
        '
        'txtPasswd
        '
        resources.ApplyResources(Me.txtPasswd, "txtPasswd")
        Me.txtPasswd.Name = "txtPasswd"
        '
        'rdoICube
        '
        resources.ApplyResources(Me.rdoICube, "rdoICube")
        Me.rdoICube.Name = "rdoICube"
        Me.rdoICube.UseVisualStyleBackColor = True
        '
        'frmCamChoice
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ControlBox = False
        Me.Controls.Add(Me.rdoICube)
        Me.Controls.Add(Me.txtPasswd)
        Me.Controls.Add(Me.txtID)
        Me.Controls.Add(Me.txtURL)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.rdoNetworkCam)
        Me.Controls.Add(Me.rdoDirectShowCam)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.rdoToshiba_GigE)
        Me.Controls.Add(Me.rdoBasler)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmCamChoice"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents rdoBasler As System.Windows.Forms.RadioButton
    Friend WithEvents rdoToshiba_GigE As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents rdoDirectShowCam As System.Windows.Forms.RadioButton
    Friend WithEvents rdoNetworkCam As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtURL As System.Windows.Forms.TextBox
    Friend WithEvents txtID As System.Windows.Forms.TextBox
    Friend WithEvents txtPasswd As System.Windows.Forms.TextBox
    Friend WithEvents rdoICube As System.Windows.Forms.RadioButton
End Class
