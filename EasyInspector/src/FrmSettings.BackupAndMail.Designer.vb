Partial Class FrmSettings
    Inherits System.Windows.Forms.Form

    Private WithEvents grbEMail As System.Windows.Forms.GroupBox
    Private WithEvents em_btn_Send_cc_Delete As System.Windows.Forms.Button
    Private WithEvents em_txtSend_cc As System.Windows.Forms.TextBox
    Private WithEvents lblSendMail_cc As System.Windows.Forms.Label
    Private WithEvents em_btn_Send_cc_Add As System.Windows.Forms.Button
    Private WithEvents lblSendMail_To As System.Windows.Forms.Label
    Private WithEvents Label47 As System.Windows.Forms.Label
    Private WithEvents Label49 As System.Windows.Forms.Label
    Private WithEvents Label50 As System.Windows.Forms.Label
    Private WithEvents Label51 As System.Windows.Forms.Label
    Private WithEvents Label52 As System.Windows.Forms.Label
    Private WithEvents Label53 As System.Windows.Forms.Label
    Private WithEvents Label54 As System.Windows.Forms.Label
    Private WithEvents Label58 As System.Windows.Forms.Label

End Class
