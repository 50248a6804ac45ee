' Wraps DataRows in typed classes, one for position rows, one for category rows and three small
' code/name shapes, where each property reads and writes one same-named column of m_row, the row
' held by the base class clsRowBase. A wrapper is built either around an existing DataRow, which
' is passed to clsRowBase, or with no row at all, and every property then depends on m_row holding
' a row. Reads turn DBNull into Nothing, which becomes Nothing for String, 0 for Integer and False
' for Boolean. Most getters also return that value while the row is detached, but the getters for
' position_id, category_id and name skip that check. The System.ComponentModel attributes group
' and label the properties for property-grid style display, and clsAttrPropEditor pairs a control
' type with a DataGridView column type on each property of the first two classes.
Imports System.ComponentModel
Imports shareLib

''' <summary>
''' Each property here indexes m_row by a column name, so the row's table must contain every one of
''' these names, or the DataRow indexer throws ArgumentException on first access.
''' </summary>
Public Class clsM_POSITION : Inherits clsRowBase

    ''' <summary>
    ''' Passes no row to clsRowBase; every property below dereferences m_row, so using them depends
    ''' on m_row holding a row.
    ''' </summary>
    Sub New()
    End Sub
    ''' <summary>
    ''' Passes the row on to clsRowBase; the properties work on m_row directly rather than on copied
    ''' values, so each set writes straight into that DataRow.
    ''' </summary>
    Sub New(row As DataRow)
        MyBase.New(row)
    End Sub

#Region "1.基本事項"
    ''' <summary>
    ''' ReadOnly(True) only stops editing in UIs that honour the attribute, such as a PropertyGrid;
    ''' the setter below still writes the column when called from code.
    ''' </summary>
    <CategoryAttribute("1.基本事項"), Description(""), DisplayName("配置コード"), [ReadOnly](True)>
    <clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewTextBoxColumn))>
    Public Property position_id As String
        Get
            ' Unlike most getters in this class, no RowState test comes first, so the key is read
            ' from the row even when it is detached.
            If IsDBNull(m_row("position_id")) Then
                ' DBNull is mapped to Nothing, so callers test the String for Nothing rather than
                ' comparing with DBNull.Value.
                Return Nothing
            Else
                ' The indexer returns Object, which is converted implicitly to String here; that
                ' relies on Option Strict being off.
                Return m_row("position_id")
            End If
        End Get
        Set(value As String)
            ' Writes without any check; on a row attached to a DataTable, an assignment outside
            ' BeginEdit/EndEdit marks an Unchanged row as Modified.
            m_row("position_id") = value
        End Set
    End Property
    <CategoryAttribute("1.基本事項"), Description(""), DisplayName("正式名称"),
     clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewTextBoxColumn))>
    Public Property long_name As String
        Get
            ' A detached row returns Nothing before any column is read, so a value assigned to a
            ' detached row through the setter is not seen by this getter until the row is
            ' attached.
            If (m_row.RowState = DataRowState.Detached) Then Return Nothing
            If IsDBNull(m_row("long_name")) Then
                Return Nothing
            Else
                Return m_row("long_name")
            End If
        End Get
        Set(value As String)
            m_row("long_name") = value
        End Set
    End Property
    <CategoryAttribute("1.基本事項"), Description(""), DisplayName("略式名称"),
     clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewTextBoxColumn))>
    Public Property short_name As String
        Get
            If (m_row.RowState = DataRowState.Detached) Then Return Nothing
            If IsDBNull(m_row("short_name")) Then
                Return Nothing
            Else
                Return m_row("short_name")
            End If
        End Get
        Set(value As String)
            m_row("short_name") = value
        End Set
    End Property
    <CategoryAttribute("1.基本事項"), Description(""), DisplayName("列数"),
     clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewTextBoxColumn))>
    Public Property column_num As Integer
        Get
            ' For an Integer property, Return Nothing yields 0, so a detached row, a DBNull column
            ' and a stored 0 all read as 0; a DBNull column_num read here and written back stores
            ' 0, not DBNull.
            If (m_row.RowState = DataRowState.Detached) Then Return Nothing
            If IsDBNull(m_row("column_num")) Then
                Return Nothing
            Else
                Return m_row("column_num")
            End If
        End Get
        Set(value As Integer)
            ' The parameter is an Integer, so this setter can never put DBNull back into the
            ' column.
            m_row("column_num") = value
        End Set
    End Property
    ''' <summary>
    ''' Paired with a combo-box grid column; the column name matches the category_id column wrapped
    ''' by clsCATEGORY.
    ''' </summary>
    <CategoryAttribute("1.基本事項"), Description(""), DisplayName("分類"),
     clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewComboBoxColumn))>
    Public Property category_id As String
        Get
            ' Like position_id, this getter has no RowState test and reads the row even when it is
            ' detached.
            If IsDBNull(m_row("category_id")) Then
                Return Nothing
            Else
                Return m_row("category_id")
            End If
        End Get
        Set(value As String)
            m_row("category_id") = value
        End Set
    End Property
    <CategoryAttribute("1.基本事項"), Description(""), DisplayName("PM自動入力"),
     clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewCheckBoxColumn))>
    Public Property pm_auto As Boolean
        Get
            ' For a Boolean property, Return Nothing yields False, so a detached row or a DBNull
            ' column is indistinguishable from a stored False.
            If (m_row.RowState = DataRowState.Detached) Then Return Nothing
            If IsDBNull(m_row("pm_auto")) Then
                Return Nothing
            Else
                Return m_row("pm_auto")
            End If
        End Get
        Set(value As Boolean)
            m_row("pm_auto") = value
        End Set
    End Property
    <CategoryAttribute("1.基本事項"), Description(""), DisplayName("休日エラー"),
     clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewCheckBoxColumn))>
    Public Property holiday_error As Boolean
        Get
            ' Same mapping as pm_auto: a detached row or DBNull returns False.
            If (m_row.RowState = DataRowState.Detached) Then Return Nothing
            If IsDBNull(m_row("holiday_error")) Then
                Return Nothing
            Else
                Return m_row("holiday_error")
            End If
        End Get
        Set(value As Boolean)
            m_row("holiday_error") = value
        End Set
    End Property
    <CategoryAttribute("1.基本事項"), Description(""), DisplayName("平日エラー"),
     clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewCheckBoxColumn))>
    Public Property weekday_error As Boolean
        Get
            If (m_row.RowState = DataRowState.Detached) Then Return Nothing
            If IsDBNull(m_row("weekday_error")) Then
                Return Nothing
            Else
                Return m_row("weekday_error")
            End If
        End Get
        Set(value As Boolean)
            m_row("weekday_error") = value
        End Set
    End Property
    <CategoryAttribute("1.基本事項"), Description(""), DisplayName("人員計算対象"),
     clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewCheckBoxColumn))>
    Public Property staf_calc_target As Boolean
        Get
            ' A DBNull staf_calc_target reads as False, so code testing this flag treats an unset
            ' row the same as one explicitly set to False.
            If (m_row.RowState = DataRowState.Detached) Then Return Nothing
            If IsDBNull(m_row("staf_calc_target")) Then
                Return Nothing
            Else
                Return m_row("staf_calc_target")
            End If
        End Get
        Set(value As Boolean)
            m_row("staf_calc_target") = value
        End Set
    End Property
    <CategoryAttribute("1.基本事項"), Description(""), DisplayName("休日勤務"),
     clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewCheckBoxColumn))>
    Public Property holiday_work As Boolean
        Get
            If (m_row.RowState = DataRowState.Detached) Then Return Nothing
            If IsDBNull(m_row("holiday_work")) Then
                Return Nothing
            Else
                Return m_row("holiday_work")
            End If
        End Get
        Set(value As Boolean)
            m_row("holiday_work") = value
        End Set
    End Property
    <CategoryAttribute("1.基本事項"), Description(""), DisplayName("振替休日"),
     clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewCheckBoxColumn))>
    Public Property substitute_holiday As Boolean
        Get
            If (m_row.RowState = DataRowState.Detached) Then Return Nothing
            If IsDBNull(m_row("substitute_holiday")) Then
                Return Nothing
            Else
                Return m_row("substitute_holiday")
            End If
        End Get
        Set(value As Boolean)
            m_row("substitute_holiday") = value
        End Set
    End Property
    <CategoryAttribute("1.基本事項"), Description(""), DisplayName("夜勤"),
     clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewCheckBoxColumn))>
    Public Property night_shift As Boolean
        Get
            ' The Boolean flags in this class all follow the same steps: the detached check, then
            ' the DBNull check, then an implicit conversion of the stored Object to Boolean.
            If (m_row.RowState = DataRowState.Detached) Then Return Nothing
            If IsDBNull(m_row("night_shift")) Then
                Return Nothing
            Else
                Return m_row("night_shift")
            End If
        End Get
        Set(value As Boolean)
            m_row("night_shift") = value
        End Set
    End Property
    <CategoryAttribute("1.基本事項"), Description(""), DisplayName("夜勤入り"),
     clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewCheckBoxColumn))>
    Public Property in_night_shift As Boolean
        Get
            If (m_row.RowState = DataRowState.Detached) Then Return Nothing
            If IsDBNull(m_row("in_night_shift")) Then
                Return Nothing
            Else
                Return m_row("in_night_shift")
            End If
        End Get
        Set(value As Boolean)
            m_row("in_night_shift") = value
        End Set
    End Property
    <CategoryAttribute("1.基本事項"), Description(""), DisplayName("夜勤明け"),
     clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewCheckBoxColumn))>
    Public Property out_night_shift As Boolean
        Get
            If (m_row.RowState = DataRowState.Detached) Then Return Nothing
            If IsDBNull(m_row("out_night_shift")) Then
                Return Nothing
            Else
                Return m_row("out_night_shift")
            End If
        End Get
        Set(value As Boolean)
            m_row("out_night_shift") = value
        End Set
    End Property
    <CategoryAttribute("1.基本事項"), Description(""), DisplayName("夜勤公休"),
     clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewCheckBoxColumn))>
    Public Property night_shift_holiday As Boolean
        Get
            If (m_row.RowState = DataRowState.Detached) Then Return Nothing
            If IsDBNull(m_row("night_shift_holiday")) Then
                Return Nothing
            Else
                Return m_row("night_shift_holiday")
            End If
        End Get
        Set(value As Boolean)
            m_row("night_shift_holiday") = value
        End Set
    End Property
    <CategoryAttribute("1.基本事項"), Description(""), DisplayName("待機"),
     clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewCheckBoxColumn))>
    Public Property stand_by As Boolean
        Get
            If (m_row.RowState = DataRowState.Detached) Then Return Nothing
            If IsDBNull(m_row("stand_by")) Then
                Return Nothing
            Else
                Return m_row("stand_by")
            End If
        End Get
        Set(value As Boolean)
            m_row("stand_by") = value
        End Set
    End Property
    ''' <summary>
    ''' Unlike the other String properties in this class, this one is paired with a combo-box grid
    ''' column.
    ''' </summary>
    <CategoryAttribute("1.基本事項"), Description(""), DisplayName("背景色"),
     clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewComboBoxColumn))>
    Public Property back_color As String
        Get
            If (m_row.RowState = DataRowState.Detached) Then Return Nothing
            If IsDBNull(m_row("back_color")) Then
                Return Nothing
            Else
                ' The stored text is returned as it is; no conversion to a Color happens here.
                Return m_row("back_color")
            End If
        End Get
        Set(value As String)
            m_row("back_color") = value
        End Set
    End Property
    ''' <summary>
    ''' Marked ReadOnly for display like position_id, yet the setter still writes the column from
    ''' code.
    ''' </summary>
    <CategoryAttribute("1.基本事項"), Description(""), DisplayName("表示順"), [ReadOnly](True),
     clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewTextBoxColumn))>
    Public Property order_num As Integer
        Get
            ' A detached row or DBNull reads as 0 here, the same as a stored order of 0.
            If (m_row.RowState = DataRowState.Detached) Then Return Nothing
            If IsDBNull(m_row("order_num")) Then
                Return Nothing
            Else
                Return m_row("order_num")
            End If
        End Get
        Set(value As Integer)
            m_row("order_num") = value
        End Set
    End Property
    <CategoryAttribute("1.基本事項"), Description(""), DisplayName("有効・無効"),
     clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewCheckBoxColumn))>
    Public Property enabled As Boolean
        Get
            ' A DBNull enabled column reads as False, the same as a row explicitly disabled.
            If (m_row.RowState = DataRowState.Detached) Then Return Nothing
            If IsDBNull(m_row("enabled")) Then
                Return Nothing
            Else
                Return m_row("enabled")
            End If
        End Get
        Set(value As Boolean)
            m_row("enabled") = value
        End Set
    End Property
#End Region
End Class
''' <summary>
''' Wraps one row of the category data with the same read and write pattern as clsM_POSITION, over
''' category_id, category_name, order_num and enabled columns.
''' </summary>
Public Class clsCATEGORY : Inherits clsRowBase

    ''' <summary>
    ''' Passes no row to clsRowBase, so using the properties depends on m_row holding a row.
    ''' </summary>
    Sub New()
    End Sub
    ''' <summary>
    ''' The given row is handed to clsRowBase, and every property below reads and writes it
    ''' directly.
    ''' </summary>
    Sub New(row As DataRow)
        MyBase.New(row)
    End Sub

#Region "1.基本事項"
    ''' <summary>
    ''' The two attribute blocks together carry the same set of attributes as the single combined
    ''' list used in clsM_POSITION.
    ''' </summary>
    <CategoryAttribute("1.基本事項"), Description("")>
    <DisplayName("分類コード"), clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewTextBoxColumn))>
    Public Property category_id As String
        Get
            ' The key getter has no RowState test, as in clsM_POSITION.
            If IsDBNull(m_row("category_id")) Then
                Return Nothing
            Else
                Return m_row("category_id")
            End If
        End Get
        Set(value As String)
            m_row("category_id") = value
        End Set
    End Property
    <CategoryAttribute("1.基本事項"), Description("")>
    <DisplayName("分類名称"), clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewTextBoxColumn))>
    Public Property category_name As String
        Get
            ' A detached row gives Nothing here even if a name was assigned through the setter.
            If (m_row.RowState = DataRowState.Detached) Then Return Nothing
            If IsDBNull(m_row("category_name")) Then
                Return Nothing
            Else
                Return m_row("category_name")
            End If
        End Get
        Set(value As String)
            m_row("category_name") = value
        End Set
    End Property
    ''' <summary>
    ''' Not marked ReadOnly, so a property grid allows this order to be edited, unlike order_num in
    ''' clsM_POSITION.
    ''' </summary>
    <CategoryAttribute("1.基本事項"), Description("")>
    <DisplayName("表示順"), clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewTextBoxColumn))>
    Public Property order_num As Integer
        Get
            ' A detached row or DBNull gives 0.
            If (m_row.RowState = DataRowState.Detached) Then Return Nothing
            If IsDBNull(m_row("order_num")) Then
                Return Nothing
            Else
                Return m_row("order_num")
            End If
        End Get
        Set(value As Integer)
            m_row("order_num") = value
        End Set
    End Property
    <CategoryAttribute("1.基本事項"), Description("")>
    <DisplayName("有効・無効"), clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewCheckBoxColumn))>
    Public Property enabled As Boolean
        Get
            ' A detached row or DBNull gives False.
            If (m_row.RowState = DataRowState.Detached) Then Return Nothing
            If IsDBNull(m_row("enabled")) Then
                Return Nothing
            Else
                Return m_row("enabled")
            End If
        End Get
        Set(value As Boolean)
            m_row("enabled") = value
        End Set
    End Property
#End Region
End Class
''' <summary>
''' A two-column code/name shape over the position_id and long_name columns, the same names
''' clsM_POSITION uses, labelled コード and 名称; it carries no clsAttrPropEditor attribute.
''' </summary>
Public Class clsCODE_NAME1 : Inherits clsRowBase

    Sub New()
    End Sub
    ''' <summary>
    ''' Passes the row to clsRowBase for the two properties below to read and write.
    ''' </summary>
    Sub New(row As DataRow)
        MyBase.New(row)
    End Sub

#Region "1.基本事項"
    <CategoryAttribute("1.基本事項"), Description("")>
    <DisplayName("コード")>
    Public Property position_id As String
        Get
            ' No RowState test here, so the code is read even from a detached row, while long_name
            ' below returns Nothing in that case.
            If IsDBNull(m_row("position_id")) Then
                Return Nothing
            Else
                Return m_row("position_id")
            End If
        End Get
        Set(value As String)
            m_row("position_id") = value
        End Set
    End Property
    <CategoryAttribute("1.基本事項"), Description("")>
    <DisplayName("名称")>
    Public Property long_name As String
        Get
            ' A detached row gives Nothing before the column is touched.
            If (m_row.RowState = DataRowState.Detached) Then Return Nothing
            If IsDBNull(m_row("long_name")) Then
                Return Nothing
            Else
                Return m_row("long_name")
            End If
        End Get
        Set(value As String)
            m_row("long_name") = value
        End Set
    End Property
#End Region
End Class
''' <summary>
''' A two-column code/name shape over category_id and category_name, the same column names as
''' clsCATEGORY, with the same labels as clsCODE_NAME1.
''' </summary>
Public Class clsCODE_NAME2 : Inherits clsRowBase

    Sub New()
    End Sub
    ''' <summary>
    ''' Passes the row to clsRowBase for the two properties below to read and write.
    ''' </summary>
    Sub New(row As DataRow)
        MyBase.New(row)
    End Sub

#Region "1.基本事項"
    <CategoryAttribute("1.基本事項"), Description("")>
    <DisplayName("コード")>
    Public Property category_id As String
        Get
            ' No RowState test here, unlike category_name below.
            If IsDBNull(m_row("category_id")) Then
                Return Nothing
            Else
                Return m_row("category_id")
            End If
        End Get
        Set(value As String)
            m_row("category_id") = value
        End Set
    End Property
    <CategoryAttribute("1.基本事項"), Description("")>
    <DisplayName("名称")>
    Public Property category_name As String
        Get
            ' A detached row gives Nothing before the column is touched.
            If (m_row.RowState = DataRowState.Detached) Then Return Nothing
            If IsDBNull(m_row("category_name")) Then
                Return Nothing
            Else
                Return m_row("category_name")
            End If
        End Get
        Set(value As String)
            m_row("category_name") = value
        End Set
    End Property
#End Region
End Class
''' <summary>
''' A one-column shape over a column called name, labelled コード for display.
''' </summary>
Public Class clsCODE_NAME3 : Inherits clsRowBase

    Sub New()
    End Sub
    ''' <summary>
    ''' Passes the row to clsRowBase for the single property below.
    ''' </summary>
    Sub New(row As DataRow)
        MyBase.New(row)
    End Sub

#Region "1.基本事項"
    <CategoryAttribute("1.基本事項"), Description("")>
    <DisplayName("コード")>
    Public Property name As String
        Get
            ' No RowState test; a DBNull name reads as Nothing.
            If IsDBNull(m_row("name")) Then
                Return Nothing
            Else
                Return m_row("name")
            End If
        End Get
        Set(value As String)
            ' Writes the value directly into the name column without any check.
            m_row("name") = value
        End Set
    End Property
#End Region
End Class
