' Wraps one DataRow that holds a single send/receive record (IP, message, timestamp and packet
' content) as typed properties. The row constructor passes the row to the clsRowBase constructor,
' and every property then reads and writes m_row by column name, so the row's table must carry the
' ip_addr, msg_text, event_date and packet_text columns. Getters turn DBNull into a default value
' instead of failing the cast. The ComponentModel attributes group and label the properties under
' one category for property-grid style display.
Imports System.ComponentModel
''' <summary>
''' 送受信情報格納 tablemain.vb の結果をコピー
''' </summary>
''' <remarks></remarks>
<Serializable>
<clsAttrProperty(GetType(clsSOCKET_INFO))> Public Class clsSOCKET_INFO
    Inherits shareLib.clsRowBase

    Public Sub New()
    End Sub
    ''' <summary>
    ''' データ行から初期化するコンストラクタ
    ''' </summary>
    Public Sub New(ByVal row As System.Data.DataRow)
        MyBase.new(row)
    End Sub
#Region "プロパティー"
    <Category("1.送受信情報"), Description(""), DisplayName("IP"),
        clsAttrPropEditor(GetType(exTextBox), GetType(dgvTextBoxColumn))> _
    Public Property ip_addr() As String
        Get
            ' A null column yields Nothing instead of throwing an invalid cast from DBNull.
            If IsDBNull(m_row("ip_addr")) Then
                Return Nothing
            End If
            Return CType(m_row("ip_addr"), String)
        End Get
        Set(ByVal Value As String)
            m_row("ip_addr") = Value
        End Set
    End Property

    <Category("1.送受信情報"), Description(""), DisplayName("メッセージ"),
        clsAttrPropEditor(GetType(exTextBox), GetType(dgvTextBoxColumn))> _
    Public Property msg_text() As String
        Get
            If IsDBNull(m_row("msg_text")) Then
                Return Nothing
            End If
            Return CType(m_row("msg_text"), String)
        End Get
        Set(ByVal Value As String)
            m_row("msg_text") = Value
        End Set
    End Property

    <Category("1.送受信情報"), Description(""), DisplayName("日時"),
        clsAttrPropEditor(GetType(exTextBox), GetType(dgvTextBoxColumn))> _
    Public Property event_date() As Date
        Get
            If IsDBNull(m_row("event_date")) Then
                ' Date is a value type, so a null column comes back as Date's default (midnight, 1
                ' January of year 1), and callers cannot tell it apart from a stored value of that
                ' date.
                Return CType(Nothing, Date)
            End If
            Return CType(m_row("event_date"), Date)
        End Get
        Set(ByVal Value As Date)
            m_row("event_date") = Value
        End Set
    End Property

    <Category("1.送受信情報"), Description(""), DisplayName("送受信内容"),
        clsAttrPropEditor(GetType(exTextBox), GetType(dgvTextBoxColumn))> _
    Public Property packet_text() As String
        Get
            If IsDBNull(m_row("packet_text")) Then
                Return Nothing
            End If
            Return CType(m_row("packet_text"), String)
        End Get
        Set(ByVal Value As String)
            m_row("packet_text") = Value
        End Set
    End Property


#End Region
End Class
