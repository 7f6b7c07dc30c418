''' <summary>
''' A remotable object: calling SLSendMessage raises LibCalled with the message, then returns zero.
''' </summary>
<Serializable> _
Public Class ClsRemoteLib
    Inherits MarshalByRefObject
    Implements IFRemoteLib

    Public Event LibCalled(ByVal message As String) Implements IFRemoteLib.LibCalled
    Public Function SLSendMessage(ByVal message As String) As Integer Implements IFRemoteLib.SLSendMessage
        ' Runs any subscribed handlers synchronously; with none attached, nothing happens.
        RaiseEvent LibCalled(message)
        Return 0
    End Function


End Class
