' Two event-argument carriers for the TCP server side: one pairs a clsTcpClient with text received
' from it, the other holds only the client. Both take their values in the constructor and expose
' them read-only, so a handler cannot replace them.
Imports System.Net.Sockets

Public Class clsReceivedDataEventArgs
    Inherits EventArgs

    Public Sub New(c As clsTcpClient, str As String)
        m_clsTcpClient = c
        m_strReceived = str
    End Sub

#Region "プロパティ"
    Dim m_strReceived As String
    Dim m_clsTcpClient As clsTcpClient
    Public ReadOnly Property exReceivedString As String
        Get
            Return m_strReceived
        End Get
    End Property
    Public ReadOnly Property exClient As clsTcpClient
        Get
            Return m_clsTcpClient
        End Get
    End Property
#End Region
End Class
Public Class clsServerEventArgs

    Private m_clsTcpClient As clsTcpClient
    Public ReadOnly Property exClient As clsTcpClient
        Get
            Return m_clsTcpClient
        End Get
    End Property

    Public Sub New(c As clsTcpClient)

        m_clsTcpClient = c
    End Sub
End Class
