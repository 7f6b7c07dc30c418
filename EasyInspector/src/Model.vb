''' <summary>
''' Holds a millisecond delay kept as text, defaulting to "0", and grid contents kept as a single
''' string.
''' </summary>
Public Class Model
    Public txtdelay_ms As String = "0"
    Public GridText As String = ""
End Class
