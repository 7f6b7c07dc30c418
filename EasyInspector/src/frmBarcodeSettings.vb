''' <summary>
''' Barcode settings window. Its only opener, FrmMain.ShowSettingsDialog, is attached to no
''' control, and no setting of it is read anywhere, so the window has no content of its own.
''' </summary>
Public Class frmBarcodeSettings

End Class
