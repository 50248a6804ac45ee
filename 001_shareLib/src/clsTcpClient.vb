Imports System.Net.Sockets
Imports System.Text

''' <summary>
''' 接続済みソケットの送受信
''' </summary>
Public Class clsTcpClient

    Public Event fnDisconnected(ByVal sender As Object, ByVal e As EventArgs)
    Public Event fnReceivedData As fnReceivedDataEventHandler

    ''' <summary>
    ''' Set to Nothing once the client is closed; exIsClosed and the receive loop both read it.
    ''' </summary>
    Private m_soc As Socket
    ''' <summary>
    ''' One receive takes at most 1024 bytes, so a longer message reaches handlers over several
    ''' fnReceivedData events.
    ''' </summary>
    Private m_buf(1023) As Byte
    ''' <summary>
    ''' Sending and receiving both use Shift_JIS.
    ''' </summary>
    Private m_enc As Encoding = Encoding.GetEncoding("Shift_JIS")

    Public Sub New(ByVal soc As Socket)
        m_soc = soc
    End Sub

    Public ReadOnly Property exIsClosed() As Boolean
        Get
            Return m_soc Is Nothing
        End Get
    End Property

    Public Sub fnSend(ByVal str As String)
        m_soc.Send(m_enc.GetBytes(str))
    End Sub

    Public Sub fnStartReceive()
        ' The callback runs on a worker thread, so both events are raised off the caller's thread.
        m_soc.BeginReceive(m_buf, 0, m_buf.Length, SocketFlags.None, AddressOf fnReceiveCallback, Nothing)
    End Sub

    Private Sub fnReceiveCallback(ByVal ar As IAsyncResult)
        Dim n As Integer = 0
        Try
            n = m_soc.EndReceive(ar)
        Catch ex As Exception
        End Try

        '0バイトまたは例外は切断
        If n <= 0 Then
            fnClose()
            RaiseEvent fnDisconnected(Me, EventArgs.Empty)
            Return
        End If

        RaiseEvent fnReceivedData(Me, New clsReceivedDataEventArgs(Me, m_enc.GetString(m_buf, 0, n)))
        ' A handler may call fnClose during fnReceivedData; this check then keeps a new receive
        ' from starting on the closed client.
        If Not exIsClosed Then fnStartReceive()
    End Sub

    Public Sub fnClose()
        Dim soc As Socket = m_soc
        ' The field is cleared before Close, so a second call returns early.
        m_soc = Nothing
        If soc Is Nothing Then Exit Sub
        soc.Close()
    End Sub
End Class
