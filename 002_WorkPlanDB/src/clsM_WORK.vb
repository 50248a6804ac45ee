' Wraps one DataRow of a work master table as typed properties for grid and property-editor
' editing, using m_row from the base class. Each property maps to the column of the same name,
' returns Nothing for DBNull, and writes values back unchecked; work_id and cb_position_id skip
' the detached-row test the others apply. The position and both colour fields pair with combo box
' grid columns, and order_num and enabled turn Nothing into 0 and False.
Imports System.ComponentModel
Imports shareLib

Public Class clsM_WORK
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
    <DisplayName("業務コード")>
    <[ReadOnly](True)>
    <clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewTextBoxColumn))>
    Public Property work_id As String
        Get
            ' No detached test here, as with cb_position_id; the key is read from the row whatever
            ' its state.
            If IsDBNull(m_row("work_id")) Then Return Nothing
            Return m_row("work_id")
        End Get
        Set(ByVal Value As String)
            m_row("work_id") = Value
        End Set
    End Property
    <Category("1.基本事項")>
    <Description("")>
    <DisplayName("業務名称")>
    <clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewTextBoxColumn))>
    Public Property work_name As String
        Get
            If m_row.RowState = DataRowState.Detached Then Return Nothing
            If IsDBNull(m_row("work_name")) Then Return Nothing
            Return m_row("work_name")
        End Get
        Set(ByVal Value As String)
            m_row("work_name") = Value
        End Set
    End Property
    ''' <summary>
    ''' Although shown in a combo box column, the value kept is the plain string in cb_position_id;
    ''' this class only stores the selected string and does not supply the list.
    ''' </summary>
    <Category("1.基本事項")>
    <Description("")>
    <DisplayName("配置")>
    <clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewComboBoxColumn))>
    Public Property cb_position_id As String
        Get
            If IsDBNull(m_row("cb_position_id")) Then Return Nothing
            Return m_row("cb_position_id")
        End Get
        Set(ByVal Value As String)
            m_row("cb_position_id") = Value
        End Set
    End Property
    <Category("1.基本事項")>
    <Description("")>
    <DisplayName("文字色")>
    <clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewComboBoxColumn))>
    Public Property fore_color As String
        Get
            ' Colours are kept as strings exactly as stored in the row; nothing here converts them
            ' to colour values or checks their format.
            If m_row.RowState = DataRowState.Detached Then Return Nothing
            If IsDBNull(m_row("fore_color")) Then Return Nothing
            Return m_row("fore_color")
        End Get
        Set(ByVal Value As String)
            m_row("fore_color") = Value
        End Set
    End Property
    <Category("1.基本事項")>
    <Description("")>
    <DisplayName("背景色")>
    <clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewComboBoxColumn))>
    Public Property back_color As String
        Get
            If m_row.RowState = DataRowState.Detached Then Return Nothing
            If IsDBNull(m_row("back_color")) Then Return Nothing
            Return m_row("back_color")
        End Get
        Set(ByVal Value As String)
            m_row("back_color") = Value
        End Set
    End Property
    <Category("1.基本事項")>
    <Description("")>
    <DisplayName("表示順")>
    <[ReadOnly](True)>
    <clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewTextBoxColumn))>
    Public Property order_num As Integer
        Get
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
            ' As with order_num, a detached row or DBNull reads as False, the same as a disabled
            ' row, while the Boolean setter always writes a real value rather than DBNull.
            If m_row.RowState = DataRowState.Detached Then Return Nothing
            If IsDBNull(m_row("enabled")) Then Return Nothing
            Return m_row("enabled")
        End Get
        Set(ByVal Value As Boolean)
            m_row("enabled") = Value
        End Set
    End Property
#End Region

End Class
