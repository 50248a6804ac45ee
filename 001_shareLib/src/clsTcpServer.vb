' Runs a TCP listener that accepts connections asynchronously, wraps each accepted socket in a
' clsTcpClient, and keeps those clients in a synchronized list. It raises its own events for each
' client's accepts, received data and disconnects. fnListen binds, listens and starts one
' BeginAccept. Each fnAcceptCallback ends that accept, admits or rejects the client against
' exMaxClients, then starts the next accept while the listening socket still exists. fnStopListen
' and the callback share m_SyncSocket, so the socket is never nulled between an EndAccept or
' BeginAccept and its use.
Imports System.Net
Imports System.Net.Sockets

Public Enum enumServerState
    None
    Listening
    Stopped
End Enum
Public Class clsTcpServer
    Implements IDisposable

    Sub New()
        exMaxClients = 100
        m_SockServer = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
        ' The synchronized wrapper covers single calls such as Add and Remove; loops over the list
        ' still lock SyncRoot themselves.
        m_AcceptedClients = ArrayList.Synchronized(New ArrayList)
    End Sub

#Region "--- Events ---"
    Public Event fnAcceptedClient As fnServerEventHandler
    Public Event fnReceivedData As fnReceivedDataEventHandler
    Public Event fnDisconnectedClient As fnServerEventHandler
#End Region

#Region "--- 変数 ---"
    Private m_SockServer As Socket
    Protected m_ServerState As enumServerState
    Private m_EP As IPEndPoint
    Protected m_AcceptedClients As ArrayList
    Private m_nMaxClients As Integer       'クライアント上限数
    Private ReadOnly m_SyncSocket As New Object 'm_SockServerとm_ServerState排他制御

#End Region
#Region "--- Property ---"
    Protected ReadOnly Property exServer() As Socket
        Get
            Return m_SockServer
        End Get
    End Property

    Public ReadOnly Property exServerState() As enumServerState
        Get
            Return m_ServerState
        End Get
    End Property

    Public ReadOnly Property exLocalEndPoint() As IPEndPoint
        Get
            Return m_EP
        End Get
    End Property

    ''' <summary>
    ''' ToArray copies the list, so callers can walk the result while clients connect or disconnect.
    ''' </summary>
    Public Overridable ReadOnly Property exAcceptedClients() As clsTcpClient()
        Get
            Return DirectCast(m_AcceptedClients.ToArray(GetType(clsTcpClient)), clsTcpClient())
        End Get
    End Property

    Public Property exMaxClients() As Integer
        Get
            Return m_nMaxClients
        End Get
        Set(ByVal Value As Integer)
            m_nMaxClients = Value
        End Set
    End Property
#End Region

    Public Sub fnListen(ByVal host As String, ByVal portNum As Integer)
        fnListen(host, portNum, 100)
    End Sub

    ''' <summary>
    ''' A server listens at most once: fnStopListen nulls the socket and sets Stopped, and both
    ''' checks below then refuse a second call.
    ''' </summary>
    Public Sub fnListen(ByVal host As String, ByVal port As Integer, ByVal backlog As Integer)
        If m_SockServer Is Nothing Then
            Throw New ApplicationException("破棄されています。")
        End If

        If Me.exServerState <> enumServerState.None Then
            Throw New ApplicationException("すでに受信状態です。")
        End If

        m_EP = New IPEndPoint(IPAddress.Parse(host), Integer.Parse(CStr(port)))

        m_SockServer.Bind(m_EP)
        m_SockServer.Listen(backlog)

        m_ServerState = enumServerState.Listening

        ' Only one accept is pending at a time; fnAcceptCallback starts the next one.
        m_SockServer.BeginAccept(AddressOf fnAcceptCallback, Nothing)
    End Sub

    Public Overridable Sub fnSendMessageToAllClients(ByVal msg As String)
        ' Every CRLF pair is stripped, so "a" & vbCrLf & "b" is sent as "ab".
        msg = msg.Replace(vbCrLf, "")
        fnSendToAllClients(msg)
    End Sub

    Protected Sub fnSendToAllClients(ByVal str As String)
        SyncLock m_AcceptedClients.SyncRoot
            Dim i As Integer
            ' Holding SyncRoot keeps Count fixed while each client is sent the string.
            For i = 0 To m_AcceptedClients.Count - 1
                DirectCast(m_AcceptedClients.Item(i), clsTcpClient).fnSend(str)
            Next

        End SyncLock

    End Sub

    Public Sub fnStopListen()
        SyncLock m_SyncSocket
            If m_SockServer Is Nothing Then
                'すでに停止している
                Exit Sub
            End If

            m_SockServer.Close()
            m_SockServer = Nothing
            m_ServerState = enumServerState.Stopped
        End SyncLock
    End Sub

    Public Sub fnClose()
        fnStopListen()
        fnCloseAllClients()
    End Sub

#Region "クライアント操作"

    Public Sub fnCloseClient(ByVal client As clsTcpClient)
        m_AcceptedClients.Remove(client)
        client.fnClose()
    End Sub

    Public Sub fnCloseAllClients()
        SyncLock m_AcceptedClients.SyncRoot
            ' fnCloseClient removes index 0 each pass, so the list shrinks to empty; the lock is
            ' re-entrant for that Remove.
            While (m_AcceptedClients.Count > 0)
                fnCloseClient(CType(m_AcceptedClients(0), clsTcpClient))
            End While
        End SyncLock
    End Sub

    Protected Overridable Sub OnAcceptedClient(ByVal e As clsServerEventArgs)
        RaiseEvent fnAcceptedClient(Me, e)
    End Sub

    Protected Overridable Sub OnReceivedData(ByVal e As clsReceivedDataEventArgs)
        RaiseEvent fnReceivedData(Me, e)
    End Sub

    Protected Overridable Sub OnDisconnectedClient(ByVal e As clsServerEventArgs)
        RaiseEvent fnDisconnectedClient(Me, e)
    End Sub

#End Region

    ''' <summary>
    ''' Derived servers override this to build their own client type for each accepted socket.
    ''' </summary>
    Protected Overridable Function fnCreateClient(ByVal soc As Socket) As clsTcpClient
        Return New clsTcpClient(soc)
    End Function

    Private Sub fnAcceptCallback(ByVal ar As IAsyncResult)
        Dim socClient As Socket = Nothing
        Dim client As clsTcpClient
        Try
            SyncLock m_SyncSocket
                ' After fnStopListen, EndAccept either fails on the closed socket or hits a
                ' Nothing reference; the catch closes everything and ends the accept chain.
                socClient = m_SockServer.EndAccept(ar)
            End SyncLock

        Catch ex As Exception
            fnClose()
            Return
        End Try

        client = fnCreateClient(socClient)


        ' With exMaxClients = 100 and 100 tracked clients, the 101st is closed at once, but
        ' accepting still continues below.
        If m_AcceptedClients.Count >= Me.exMaxClients Then
            client.fnClose()
        Else
            m_AcceptedClients.Add(client)

            AddHandler client.fnDisconnected, AddressOf OnDisconnected
            AddHandler client.fnReceivedData, AddressOf OnReceivedDataFromClient

            ' Handlers are attached before the accepted event is raised, and receiving starts only
            ' afterward. A subscriber may therefore close the client here, and exIsClosed then
            ' skips fnStartReceive.
            OnAcceptedClient(New clsServerEventArgs(client))

            If Not client.exIsClosed Then
                client.fnStartReceive()
            End If
        End If


        SyncLock m_SyncSocket
            If m_SockServer IsNot Nothing Then
                m_SockServer.BeginAccept(AddressOf fnAcceptCallback, Nothing)
            End If
        End SyncLock
    End Sub

    Private Sub OnDisconnected(ByVal sender As Object, ByVal e As EventArgs)
        ' A disconnected client leaves the list before subscribers are told, so exAcceptedClients
        ' no longer contains it.
        m_AcceptedClients.Remove(CType(sender, clsTcpClient))
        OnDisconnectedClient(New clsServerEventArgs(CType(sender, clsTcpClient)))
    End Sub

    Private Sub OnReceivedDataFromClient(ByVal sender As Object, ByVal e As clsReceivedDataEventArgs)
        ' Client data is raised again with the client object carried in the new arguments.
        OnReceivedData(New clsReceivedDataEventArgs(CType(sender, clsTcpClient), e.exReceivedString))
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        fnClose()
    End Sub

End Class

''' <summary>
''' データ受信時に実行されるイベントハンドラを表す
''' </summary>
Public Delegate Sub fnReceivedDataEventHandler(ByVal sender As Object, ByVal e As clsReceivedDataEventArgs)
Public Delegate Sub fnServerEventHandler(ByVal sender As Object, ByVal e As clsServerEventArgs)
