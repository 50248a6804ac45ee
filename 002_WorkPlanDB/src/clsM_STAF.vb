' Wraps one DataRow of a staff master table as typed properties for grid and property-editor
' editing, using m_row from the base class. Each property reads and writes the column of the same
' name; getters return Nothing for DBNull and, except for staf_id, also for a detached row.
' Attributes give the captions, mark staf_id and order_num read-only in the editor, and pick a
' check box column for the two Boolean fields.
Imports System.ComponentModel
Imports shareLib

Public Class clsM_STAF
    Inherits clsRowBase
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal row As DataRow)
        MyBase.New(row)
    End Sub

#Region "フィールド"
    <Category("1.基本事項")>
    <Description("")>
    <DisplayName("人員コード")>
    <[ReadOnly](True)>
    <clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewTextBoxColumn))>
    Public Property staf_id As String
        Get
            ' Unlike the other getters there is no detached-row test here, so on a detached row
            ' the cell is read directly instead of returning Nothing.
            If IsDBNull(m_row("staf_id")) Then Return Nothing
            Return m_row("staf_id")
        End Get
        Set(ByVal Value As String)
            m_row("staf_id") = Value
        End Set
    End Property
    <Category("1.基本事項")>
    <Description("")>
    <DisplayName("正式名称")>
    <clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewTextBoxColumn))>
    Public Property long_name As String
        Get
            If m_row.RowState = DataRowState.Detached Then Return Nothing
            If IsDBNull(m_row("long_name")) Then Return Nothing
            Return m_row("long_name")
        End Get
        Set(ByVal Value As String)
            m_row("long_name") = Value
        End Set
    End Property
    <Category("1.基本事項")>
    <Description("")>
    <DisplayName("略式名称")>
    <clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewTextBoxColumn))>
    Public Property short_name As String
        Get
            If m_row.RowState = DataRowState.Detached Then Return Nothing
            If IsDBNull(m_row("short_name")) Then Return Nothing
            Return m_row("short_name")
        End Get
        Set(ByVal Value As String)
            m_row("short_name") = Value
        End Set
    End Property
    <Category("1.基本事項")>
    <Description("")>
    <DisplayName("先頭かな")>
    <clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewTextBoxColumn))>
    Public Property top_text As String
        Get
            If m_row.RowState = DataRowState.Detached Then Return Nothing
            If IsDBNull(m_row("top_text")) Then Return Nothing
            Return m_row("top_text")
        End Get
        Set(ByVal Value As String)
            m_row("top_text") = Value
        End Set
    End Property
    <Category("1.基本事項")>
    <Description("")>
    <DisplayName("配慮対象")>
    <clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewCheckBoxColumn))>
    Public Property care_target As Boolean
        Get
            ' Because the property is Boolean, Return Nothing yields False; a detached row, a
            ' DBNull cell and a stored False all read as False.
            If m_row.RowState = DataRowState.Detached Then Return Nothing
            If IsDBNull(m_row("care_target")) Then Return Nothing
            Return m_row("care_target")
        End Get
        Set(ByVal Value As Boolean)
            m_row("care_target") = Value
        End Set
    End Property
    ''' <summary>
    ''' ReadOnly(True) only blocks editing in a property editor; the public setter still lets code
    ''' assign the value.
    ''' </summary>
    <Category("1.基本事項")>
    <Description("")>
    <DisplayName("表示順")>
    <[ReadOnly](True)>
    <clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewTextBoxColumn))>
    Public Property order_num As Integer
        Get
            ' For an Integer, Nothing becomes 0, so an empty or detached order_num reads as 0, the
            ' same as a stored 0.
            If m_row.RowState = DataRowState.Detached Then Return Nothing
            If IsDBNull(m_row("order_num")) Then Return Nothing
            Return m_row("order_num")
        End Get
        Set(ByVal Value As Integer)
            m_row("order_num") = Value
        End Set
    End Property
    <Category("1.基本事項")>
    <Description("")>
    <DisplayName("有効・無効")>
    <clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewCheckBoxColumn))>
    Public Property enabled As Boolean
        Get
            If m_row.RowState = DataRowState.Detached Then Return Nothing
            If IsDBNull(m_row("enabled")) Then Return Nothing
            Return m_row("enabled")
        End Get
        Set(ByVal Value As Boolean)
            ' The setter always writes a real True or False, so this property never puts DBNull
            ' back into the column.
            m_row("enabled") = Value
        End Set
    End Property
#End Region

End Class
