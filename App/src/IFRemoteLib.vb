''' <summary>What a .NET Remoting client calls on the server's ClsRemoteLib.</summary>
Public Interface IFRemoteLib
    Event LibCalled(ByVal message As String)
    Function SLSendMessage(ByVal message As String) As Integer
End Interface
