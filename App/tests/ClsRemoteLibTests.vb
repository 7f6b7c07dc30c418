Imports Xunit

''' <summary>
''' Each test builds its own ClsRemoteLib, so no handler or received value carries over between
''' tests.
''' </summary>
Public Class ClsRemoteLibTests

    <Fact>
    Public Sub SLSendMessageRaisesLibCalledWithTheMessage()
        Dim remote As New ClsRemoteLib
        Dim received As String = Nothing
        ' The lambda stores the message, so received stays Nothing unless SLSendMessage raises
        ' LibCalled before it returns.
        AddHandler remote.LibCalled, Sub(message As String) received = message
        Assert.Equal(0, remote.SLSendMessage("START"))
        Assert.Equal("START", received)
    End Sub

End Class
