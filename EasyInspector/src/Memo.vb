''' <summary>
''' An empty class whose only member is a constructor that does nothing.
''' </summary>
Public Class Memo
    Public Sub New()
    End Sub
End Class
