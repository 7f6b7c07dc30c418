' Server channel sink for .NET Remoting that copies the caller's address from the transport header
' "__IPAddress" into the call context under "ClientIP", so code handling the call can read it from
' CallContext. ProcessMessage does this for each incoming request, pushes itself onto the sink
' stack and passes the message to the next sink; when a reply is sent asynchronously,
' AsyncProcessResponse sets the value from the response headers and forwards the response.
Imports System.Runtime.Remoting.Channels
Imports System.Runtime.Remoting.Messaging
Imports System.Net
Imports System.Runtime.Remoting

Friend Class ClientIpSink
    Inherits BaseChannelObjectWithProperties
    Implements IServerChannelSink


    Private nextSink As IServerChannelSink

    Public Sub New(ByVal nextSink As IServerChannelSink)
        Me.nextSink = nextSink
    End Sub

    Public Overrides ReadOnly Property Properties() As IDictionary Implements IChannelSinkBase.Properties
        Get
            Return MyBase.Properties
        End Get
    End Property


    ' Methods of interface IServerChannelSink

    Public Sub AsyncProcessResponse(ByVal sinkStack As IServerResponseChannelSinkStack, ByVal state As Object, ByVal imessage_0 As System.Runtime.Remoting.Messaging.IMessage, ByVal headers As System.Runtime.Remoting.Channels.ITransportHeaders, ByVal stream As System.IO.Stream) Implements System.Runtime.Remoting.Channels.IServerChannelSink.AsyncProcessResponse
        Try

            ' A header value that is not an IPAddress throws here; the empty Catch lets the call
            ' go on without the value.
            Dim oClientIPAddress As IPAddress = CType(headers.Item("__IPAddress"), IPAddress)

            CallContext.SetData("ClientIP", oClientIPAddress)
        Catch
        End Try

        sinkStack.AsyncProcessResponse(imessage_0, headers, stream)
    End Sub


    Public Function GetResponseStream(ByVal sinkStack As IServerResponseChannelSinkStack, ByVal state As Object, ByVal imessage_0 As System.Runtime.Remoting.Messaging.IMessage, ByVal headers As System.Runtime.Remoting.Channels.ITransportHeaders) As System.IO.Stream Implements System.Runtime.Remoting.Channels.IServerChannelSink.GetResponseStream

        ' Nothing means this sink supplies no response stream of its own.
        Return Nothing

    End Function


    Public ReadOnly Property NextChannelSink() As IServerChannelSink Implements IServerChannelSink.NextChannelSink
        Get
            Return nextSink
        End Get
    End Property

    Public Function ProcessMessage(ByVal sinkStack As IServerChannelSinkStack, ByVal requestMsg As System.Runtime.Remoting.Messaging.IMessage, ByVal requestHeaders As System.Runtime.Remoting.Channels.ITransportHeaders, ByVal requestStream As System.IO.Stream, ByRef responseMsg As System.Runtime.Remoting.Messaging.IMessage, ByRef responseHeaders As System.Runtime.Remoting.Channels.ITransportHeaders, ByRef responseStream As System.IO.Stream) As System.Runtime.Remoting.Channels.ServerProcessing Implements System.Runtime.Remoting.Channels.IServerChannelSink.ProcessMessage

        Try
            Dim oClientIPAddress As IPAddress = CType(requestHeaders.Item("__IPAddress"), IPAddress)

            CallContext.SetData("ClientIP", oClientIPAddress)
        Catch
        End Try

        ' Pushing itself is what gets AsyncProcessResponse called for asynchronous replies; the
        ' state it will receive is Nothing.
        sinkStack.Push(Me, Nothing)

        ' The next sink fills the ByRef response message, headers and stream, which go back to the
        ' caller unchanged.
        Dim processing As ServerProcessing = nextSink.ProcessMessage(sinkStack, requestMsg, requestHeaders, requestStream, responseMsg, responseHeaders, responseStream)

        Select Case processing
            Case ServerProcessing.Complete
        End Select

        Return processing

    End Function

End Class
