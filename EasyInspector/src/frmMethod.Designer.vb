<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMethod
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMethod))
        Me.LV = New System.Windows.Forms.ListView()
        Me.IL = New System.Windows.Forms.ImageList(Me.components)
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LV
        '
        resources.ApplyResources(Me.LV, "LV")
        Me.LV.LargeImageList = Me.IL
        Me.LV.MultiSelect = False
        Me.LV.Name = "LV"
        Me.LV.UseCompatibleStateImageBehavior = False
        '
        'IL
        '
        Me.IL.ImageStream = CType(resources.GetObject("IL.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.IL.TransparentColor = System.Drawing.Color.Transparent
        Me.IL.Images.SetKeyName(0, "pxalb.bmp")
        Me.IL.Images.SetKeyName(1, "pxalw.bmp")
        Me.IL.Images.SetKeyName(2, "pxarb.bmp")
        Me.IL.Images.SetKeyName(3, "pxarw.bmp")
        Me.IL.Images.SetKeyName(4, "pyatb.bmp")
        Me.IL.Images.SetKeyName(5, "pyatw.bmp")
        Me.IL.Images.SetKeyName(6, "pyabb.bmp")
        Me.IL.Images.SetKeyName(7, "pyabw.bmp")
        Me.IL.Images.SetKeyName(8, "pxahb.bmp")
        Me.IL.Images.SetKeyName(9, "pxahw.bmp")
        Me.IL.Images.SetKeyName(10, "pyavb.bmp")
        Me.IL.Images.SetKeyName(11, "pyavw.bmp")
        Me.IL.Images.SetKeyName(12, "cpfab.bmp")
        Me.IL.Images.SetKeyName(13, "cpfaw.bmp")
        Me.IL.Images.SetKeyName(14, "a-alb.bmp")
        Me.IL.Images.SetKeyName(15, "a-alw.bmp")
        Me.IL.Images.SetKeyName(16, "a-arb.bmp")
        Me.IL.Images.SetKeyName(17, "a-arw.bmp")
        Me.IL.Images.SetKeyName(18, "a-atb.bmp")
        Me.IL.Images.SetKeyName(19, "a-atw.bmp")
        Me.IL.Images.SetKeyName(20, "a-abb.bmp")
        Me.IL.Images.SetKeyName(21, "a-abw.bmp")
        Me.IL.Images.SetKeyName(22, "a-ahb.bmp")
        Me.IL.Images.SetKeyName(23, "a-ahw.bmp")
        Me.IL.Images.SetKeyName(24, "a-avb.bmp")
        Me.IL.Images.SetKeyName(25, "a-avw.bmp")
        Me.IL.Images.SetKeyName(26, "pxflb.bmp")
        Me.IL.Images.SetKeyName(27, "pxflw.bmp")
        Me.IL.Images.SetKeyName(28, "pxfrb.bmp")
        Me.IL.Images.SetKeyName(29, "pxfrw.bmp")
        Me.IL.Images.SetKeyName(30, "pyftb.bmp")
        Me.IL.Images.SetKeyName(31, "pyftw.bmp")
        Me.IL.Images.SetKeyName(32, "pyfbb.bmp")
        Me.IL.Images.SetKeyName(33, "pyfbw.bmp")
        Me.IL.Images.SetKeyName(34, "pxfhb.bmp")
        Me.IL.Images.SetKeyName(35, "pxfhw.bmp")
        Me.IL.Images.SetKeyName(36, "pyfvb.bmp")
        Me.IL.Images.SetKeyName(37, "pyfvw.bmp")
        Me.IL.Images.SetKeyName(38, "pxblb.bmp")
        Me.IL.Images.SetKeyName(39, "pxblw.bmp")
        Me.IL.Images.SetKeyName(40, "pxbrb.bmp")
        Me.IL.Images.SetKeyName(41, "pxbrw.bmp")
        Me.IL.Images.SetKeyName(42, "pybtb.bmp")
        Me.IL.Images.SetKeyName(43, "pybtw.bmp")
        Me.IL.Images.SetKeyName(44, "pybbb.bmp")
        Me.IL.Images.SetKeyName(45, "pybbw.bmp")
        Me.IL.Images.SetKeyName(46, "pxbhb.bmp")
        Me.IL.Images.SetKeyName(47, "pxbhw.bmp")
        Me.IL.Images.SetKeyName(48, "pybvb.bmp")
        Me.IL.Images.SetKeyName(49, "pybvw.bmp")
        Me.IL.Images.SetKeyName(50, "rx---.bmp")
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
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnOK)
        Me.Panel1.Controls.Add(Me.btnCancel)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'frmMethod
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.ControlBox = False
        Me.Controls.Add(Me.LV)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "frmMethod"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#Region " Windows フォーム デザイナで生成されたコード "

    Friend WithEvents LV As System.Windows.Forms.ListView
    Friend WithEvents IL As System.Windows.Forms.ImageList
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
#End Region
End Class
