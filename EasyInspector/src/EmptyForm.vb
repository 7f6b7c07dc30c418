''' <summary>
''' A blank form with no controls or handlers of its own.
''' </summary>
Public Class EmptyForm

End Class
