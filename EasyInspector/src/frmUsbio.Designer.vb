<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUsbio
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUsbio))
        Me.btnSendRecv = New System.Windows.Forms.Button
        Me.btnConnect = New System.Windows.Forms.Button
        Me.txtRcvSeq = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtRcvData = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtRcvCmd = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtSendSeq = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtSendData = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtCmd = New System.Windows.Forms.TextBox
        Me.btnPort2OutputCont = New System.Windows.Forms.Button
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtPort2 = New System.Windows.Forms.TextBox
        Me.btnPort2Input = New System.Windows.Forms.Button
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtPort4 = New System.Windows.Forms.TextBox
        Me.btnP1Output = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'btnSendRecv
        '
        Me.btnSendRecv.Location = New System.Drawing.Point(274, 121)
        Me.btnSendRecv.Name = "btnSendRecv"
        Me.btnSendRecv.Size = New System.Drawing.Size(59, 27)
        Me.btnSendRecv.TabIndex = 35
        Me.btnSendRecv.Text = "送受信"
        Me.btnSendRecv.UseVisualStyleBackColor = True
        '
        'btnConnect
        '
        Me.btnConnect.Location = New System.Drawing.Point(14, 12)
        Me.btnConnect.Name = "btnConnect"
        Me.btnConnect.Size = New System.Drawing.Size(59, 27)
        Me.btnConnect.TabIndex = 34
        Me.btnConnect.Text = "接続"
        Me.btnConnect.UseVisualStyleBackColor = True
        '
        'txtRcvSeq
        '
        Me.txtRcvSeq.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtRcvSeq.Location = New System.Drawing.Point(87, 450)
        Me.txtRcvSeq.Name = "txtRcvSeq"
        Me.txtRcvSeq.Size = New System.Drawing.Size(33, 19)
        Me.txtRcvSeq.TabIndex = 33
        Me.txtRcvSeq.Text = "&h00"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(24, 453)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(52, 12)
        Me.Label8.TabIndex = 32
        Me.Label8.Text = "シーケンス"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(25, 342)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(33, 12)
        Me.Label11.TabIndex = 31
        Me.Label11.Text = "データ"
        '
        'txtRcvData
        '
        Me.txtRcvData.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtRcvData.Location = New System.Drawing.Point(87, 339)
        Me.txtRcvData.Multiline = True
        Me.txtRcvData.Name = "txtRcvData"
        Me.txtRcvData.Size = New System.Drawing.Size(246, 105)
        Me.txtRcvData.TabIndex = 30
        Me.txtRcvData.Text = resources.GetString("txtRcvData.Text")
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(25, 317)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(40, 12)
        Me.Label12.TabIndex = 29
        Me.Label12.Text = "コマンド"
        '
        'txtRcvCmd
        '
        Me.txtRcvCmd.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtRcvCmd.Location = New System.Drawing.Point(87, 314)
        Me.txtRcvCmd.Name = "txtRcvCmd"
        Me.txtRcvCmd.Size = New System.Drawing.Size(33, 19)
        Me.txtRcvCmd.TabIndex = 28
        Me.txtRcvCmd.Text = "&h00"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 305)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(29, 12)
        Me.Label7.TabIndex = 27
        Me.Label7.Text = "受信"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 118)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(29, 12)
        Me.Label6.TabIndex = 26
        Me.Label6.Text = "送信"
        '
        'txtSendSeq
        '
        Me.txtSendSeq.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtSendSeq.Location = New System.Drawing.Point(87, 265)
        Me.txtSendSeq.Name = "txtSendSeq"
        Me.txtSendSeq.Size = New System.Drawing.Size(33, 19)
        Me.txtSendSeq.TabIndex = 25
        Me.txtSendSeq.Text = "&h00"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(24, 268)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 12)
        Me.Label3.TabIndex = 24
        Me.Label3.Text = "シーケンス"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(25, 199)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(51, 12)
        Me.Label5.TabIndex = 21
        Me.Label5.Text = """,""区切り"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(25, 178)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(41, 12)
        Me.Label4.TabIndex = 22
        Me.Label4.Text = "62Byte"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(25, 157)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(33, 12)
        Me.Label2.TabIndex = 23
        Me.Label2.Text = "データ"
        '
        'txtSendData
        '
        Me.txtSendData.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtSendData.Location = New System.Drawing.Point(87, 154)
        Me.txtSendData.Multiline = True
        Me.txtSendData.Name = "txtSendData"
        Me.txtSendData.Size = New System.Drawing.Size(246, 105)
        Me.txtSendData.TabIndex = 20
        Me.txtSendData.Text = resources.GetString("txtSendData.Text")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(25, 132)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 12)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "コマンド"
        '
        'txtCmd
        '
        Me.txtCmd.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtCmd.Location = New System.Drawing.Point(87, 129)
        Me.txtCmd.Name = "txtCmd"
        Me.txtCmd.Size = New System.Drawing.Size(33, 19)
        Me.txtCmd.TabIndex = 18
        Me.txtCmd.Text = "&h00"
        '
        'btnPort2OutputCont
        '
        Me.btnPort2OutputCont.Location = New System.Drawing.Point(224, 47)
        Me.btnPort2OutputCont.Name = "btnPort2OutputCont"
        Me.btnPort2OutputCont.Size = New System.Drawing.Size(109, 27)
        Me.btnPort2OutputCont.TabIndex = 36
        Me.btnPort2OutputCont.Text = "Port2 outputcont"
        Me.btnPort2OutputCont.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(129, 54)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(20, 12)
        Me.Label9.TabIndex = 37
        Me.Label9.Text = "&&H"
        '
        'txtPort2
        '
        Me.txtPort2.Location = New System.Drawing.Point(155, 51)
        Me.txtPort2.Name = "txtPort2"
        Me.txtPort2.Size = New System.Drawing.Size(59, 19)
        Me.txtPort2.TabIndex = 38
        '
        'btnPort2Input
        '
        Me.btnPort2Input.Location = New System.Drawing.Point(14, 76)
        Me.btnPort2Input.Name = "btnPort2Input"
        Me.btnPort2Input.Size = New System.Drawing.Size(109, 27)
        Me.btnPort2Input.TabIndex = 36
        Me.btnPort2Input.Text = "Port2 input"
        Me.btnPort2Input.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(129, 83)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(20, 12)
        Me.Label10.TabIndex = 37
        Me.Label10.Text = "&&H"
        '
        'txtPort4
        '
        Me.txtPort4.Location = New System.Drawing.Point(155, 80)
        Me.txtPort4.Name = "txtPort4"
        Me.txtPort4.Size = New System.Drawing.Size(59, 19)
        Me.txtPort4.TabIndex = 38
        '
        'btnP1Output
        '
        Me.btnP1Output.Location = New System.Drawing.Point(14, 47)
        Me.btnP1Output.Name = "btnP1Output"
        Me.btnP1Output.Size = New System.Drawing.Size(109, 27)
        Me.btnP1Output.TabIndex = 39
        Me.btnP1Output.Text = "Port1 output"
        Me.btnP1Output.UseVisualStyleBackColor = True
        '
        'frmUsbio
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(343, 479)
        Me.Controls.Add(Me.btnP1Output)
        Me.Controls.Add(Me.txtPort4)
        Me.Controls.Add(Me.txtPort2)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.btnPort2Input)
        Me.Controls.Add(Me.btnPort2OutputCont)
        Me.Controls.Add(Me.btnSendRecv)
        Me.Controls.Add(Me.btnConnect)
        Me.Controls.Add(Me.txtRcvSeq)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.txtRcvData)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.txtRcvCmd)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtSendSeq)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtSendData)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtCmd)
        Me.Name = "frmUsbio"
        Me.Text = "Form1"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnSendRecv As System.Windows.Forms.Button
    Friend WithEvents btnConnect As System.Windows.Forms.Button
    Friend WithEvents txtRcvSeq As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtRcvData As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtRcvCmd As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtSendSeq As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtSendData As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtCmd As System.Windows.Forms.TextBox
    Friend WithEvents btnPort2OutputCont As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtPort2 As System.Windows.Forms.TextBox
    Friend WithEvents btnPort2Input As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtPort4 As System.Windows.Forms.TextBox
    Friend WithEvents btnP1Output As System.Windows.Forms.Button
End Class
