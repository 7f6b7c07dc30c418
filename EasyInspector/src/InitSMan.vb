''' <summary>
''' Holds default motion settings for three axes in public fields: pulse values stored as the string
''' "1000", high speeds 1000, low speeds 100, accelerations 1000, reverse flags False, and an
''' integer starting at zero.
''' </summary>
Public Class InitSMan
    Public XPulses As String = CStr(1000)
    Public ypls As String = CStr(1000)
    Public ZPulses As String = CStr(1000)

    Public HighSpeedX As Integer = 1000
    Public spdhy As Integer = 1000
    Public HighSpeedZ As Integer = 1000

    Public LowSpeedX As Integer = 100
    Public spdly As Integer = 100
    Public LowSpeedZ As Integer = 100

    Public AccelerationX As Integer = 1000
    Public accy As Integer = 1000
    Public AccelerationZ As Integer = 1000
    Public revx As Boolean = False
    Public revy As Boolean = False
    Public ReverseZ As Boolean = False

    Public noaxes As Integer = 0

End Class
