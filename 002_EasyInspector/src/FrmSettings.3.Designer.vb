Partial Class FrmSettings
    Inherits System.Windows.Forms.Form

End Class
