Imports System.Net
Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Messaging
Imports System.Runtime.Remoting.Channels
Imports System.Runtime.Remoting.Channels.Tcp
Imports System.Runtime.Serialization.Formatters
Imports System.Runtime.CompilerServices
Imports System.Collections
''' <summary>
''' Hosts a TCP remoting service on port 8100 whose events this form writes to a file, and
''' separately acts as a client of another service on port 8101.
''' </summary>
Public Class RemotingServerForm

    Public Sub New()
        MyBase.New()

        '周 This call is required by the Windows Form Designer.
        InitializeComponent()

        '周 Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Proxy to the service that StartServer registers in this same process; it is used to attach
    ''' ReceiveLibCall to the LibCalled event.
    ''' </summary>
    Private slr As IFRemoteLib
    Private channel As TcpChannel
    ''' <summary>
    ''' Server channel that StartServer registers and Terminate unregisters.
    ''' </summary>
    Private chanel As IChannel
    Private serverProv As New BinaryServerFormatterSinkProvider
    Private clientprov As New BinaryClientFormatterSinkProvider
    ''' <summary>
    ''' Channel properties that StartServer fills in before it creates the server channel.
    ''' </summary>
    Private props As IDictionary = New Hashtable()
    Private clientIpProvider As New ClientIpSinkProvider

    Friend Sub StartServer()
        'Create the server channel.

        Try ' Try to create the remote channel...
            ' Remoting events pass delegates across the channel, and the binary formatter only
            ' deserializes those at the Full level.
            serverProv.TypeFilterLevel = TypeFilterLevel.Full
            props("port") = "8100"
            props("name") = "slremoting"
            ' With this set, the TCP channel accepts connections from the local machine only.
            props("rejectRemoteRequests") = True
            ' Incoming messages go through the binary formatter first and then through the
            ' client-IP sink.
            serverProv.Next = clientIpProvider

            chanel = New TcpChannel(props, clientprov, serverProv)
            ChannelServices.RegisterChannel(chanel, False)
            ' In Singleton mode every caller shares one ClsRemoteLib instance. An event raised
            ' through one client therefore reaches the handler attached here.
            RemotingConfiguration.RegisterWellKnownServiceType(GetType(ClsRemoteLib), "slremoting", WellKnownObjectMode.Singleton)

            lstConsole.Items.Add("Remoting Operation Started.")
            ' Connect the client to the remote object
            Try
                ' The proxy points back at the channel just registered, using the port and name
                ' set above.
                slr = DirectCast(Activator.GetObject(GetType(IFRemoteLib), "tcp://localhost:8100/slremoting"), IFRemoteLib)
                If slr Is Nothing Then
                    MsgBox("No Server Found.")
                End If
            Catch
            End Try

            ' This line sits outside the inner Try. If slr was never set, AddHandler throws here,
            ' and the outer Catch logs the message to lstConsole.
            AddHandler slr.LibCalled, AddressOf ReceiveLibCall

        Catch e As Exception ' Unable to create the channel
            lstConsole.Items.Add("Error:" + e.Message)
        End Try

    End Sub
    ''' <summary>
    ''' OneWay means the remote caller does not wait for this handler. Each message overwrites
    ''' remotingmsg.txt under the application root. While the file cannot be opened, the loop
    ''' retries every 1 ms with no limit, so it never returns if the open keeps failing.
    ''' </summary>
    <OneWay()> Public Shared Sub ReceiveLibCall(ByVal message As String)
        Dim svclibfname As String

        svclibfname = InspectionEngine.AppRootDir & "\remotingmsg.txt"
        While (True)
            Try
                Dim mysliderfile As New IO.StreamWriter(svclibfname)
                mysliderfile.WriteLine(message)
                mysliderfile.Close()
                Exit While
            Catch
                '同一Fileが既にopenの場合エラーになる
                Threading.Thread.Sleep(1)
            End Try
        End While
    End Sub
    Private Function GetClientIp() As String
        ' The call context must hold an IPAddress under "ClientIP" for the current call. If the
        ' entry is absent, Ip is Nothing and ToString throws.
        Dim Ip As IPAddress = DirectCast(CallContext.GetData("ClientIP"), IPAddress)
        Return Ip.ToString
    End Function
    Private tcp_c As TcpChannel
    Private slr_c As IFRemoteLib
    Private serverProv_c As BinaryServerFormatterSinkProvider
    Private clientprov_c As BinaryClientFormatterSinkProvider
    Private props_c As IDictionary = New Hashtable()
    ''' <summary>
    ''' Port 0 lets the system pick a free port, which the client side needs for receiving
    ''' callbacks. This method only builds the channel; StartRemotingClient_2 registers it.
    ''' </summary>
    Private Sub StartRemotingClient()
        serverProv_c = New BinaryServerFormatterSinkProvider
        clientprov_c = New BinaryClientFormatterSinkProvider
        serverProv_c.TypeFilterLevel = TypeFilterLevel.Full
        props_c("port") = 0
        props_c("rejectRemoteRequests") = True
        tcp_c = New TcpChannel(props_c, clientprov_c, serverProv_c)
    End Sub
    Private Sub StartRemotingClient_2()
        StartRemotingClient()
        ChannelServices.RegisterChannel(tcp_c, False)

        Try
            ' The target is a different service on port 8101, named slremoting_c.
            slr_c = DirectCast(Activator.GetObject(GetType(IFRemoteLib), "tcp://localhost:8101/slremoting_c"), IFRemoteLib)
            If slr_c Is Nothing Then
                MsgBox("No server found.")
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Connect must run first. Until then slr_c is Nothing, and the resulting exception is shown in
    ''' a message box.
    ''' </summary>
    Friend Sub SendMessage(ByVal message As String)
        Try
            slr_c.SLSendMessage(message)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Friend Sub Connect()
        StartRemotingClient_2()
    End Sub
    ''' <summary>
    ''' Closes the link on exit: the server channel is unregistered and the client channel let go.
    ''' </summary>
    Friend Sub Terminate()
        ' A failure here is ignored so that the client channel is still released.
        Try
            ChannelServices.UnregisterChannel(chanel)
        Catch
        End Try
        DisconnectClient()
    End Sub
    ''' <summary>
    ''' The fields are cleared so that a later Connect can build a fresh channel. If
    ''' UnregisterChannel throws, for example when no client channel exists, the clearing is
    ''' skipped.
    ''' </summary>
    Friend Sub DisconnectClient()
        Try
            ChannelServices.UnregisterChannel(tcp_c)
            slr_c = Nothing
            tcp_c = Nothing
            serverProv_c = Nothing
            clientprov_c = Nothing
        Catch
        End Try
    End Sub
End Class
