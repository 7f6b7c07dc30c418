''' <summary>
''' Hold window: while it is shown, every inspection run counts as NG (RunInspection). Nothing
''' in the program shows it, so it has no content of its own.
''' </summary>
Public Class FrmHold

End Class
