' Sink provider that, when a server channel builds its chain, has the next provider build the rest
' first and wraps that in a ClientIpSink, so the sink sees each request before the sinks after it.
' NextProvider must be set before CreateSink runs.
Imports System.Runtime.Remoting.Messaging
Imports System.Runtime.Remoting.Channels

Friend Class ClientIpSinkProvider
    Implements IServerChannelSinkProvider
    Private nextSink As IServerChannelSinkProvider

    Public Sub New()

    End Sub
    ''' <summary>
    ''' Signature used when remoting configuration creates the provider; properties and provider
    ''' data are ignored.
    ''' </summary>
    Public Sub New(ByVal properties As IDictionary, ByVal providerData As ICollection)

    End Sub
    Public Function CreateSink(ByVal channel As IChannelReceiver) As IServerChannelSink Implements IServerChannelSinkProvider.CreateSink

        Dim sink As IServerChannelSink = nextSink.CreateSink(channel)
        Return New ClientIpSink(sink)

    End Function

    Public Property NextProvider() As IServerChannelSinkProvider Implements IServerChannelSinkProvider.Next
        Get
            Return nextSink
        End Get
        Set(ByVal Value As IServerChannelSinkProvider)
            nextSink = Value
        End Set
    End Property
    Public Sub GetChannelData(ByVal channelData As IChannelDataStore) Implements IServerChannelSinkProvider.GetChannelData

    End Sub
End Class
