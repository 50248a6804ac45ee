' Wraps one DataRow of a year-plan table as typed properties for grid and property-editor binding,
' reaching the row through m_row from the base class. Each of the twelve properties c1 to c12
' reads and writes the column of the same name, returns Nothing when the row is detached or the
' cell holds DBNull, and writes values back unchecked. All twelve share one category, a
' blank-looking display name and a text box editor paired with a text box grid column.
Imports System.ComponentModel
Imports shareLib

Public Class clsD_YEAR_PLAN
    Inherits clsRowBase
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Hands an existing DataRow to the base constructor; every property below reaches its data
    ''' only through m_row.
    ''' </summary>
    Public Sub New(ByVal row As DataRow)
        MyBase.New(row)
    End Sub

#Region "フィールド"
    ''' <summary>
    ''' The display name is a single full-width space, as on all twelve columns, so a property grid
    ''' or generated grid header shows no readable caption and only the column name in the getter
    ''' and setter identifies the field.
    ''' </summary>
    <Category("1.基本事項")>
    <Description("")>
    <DisplayName("　")>
    <clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewTextBoxColumn))>
    Public Property c4 As String
        Get
            ' The detached test runs before any cell read, so a detached row yields Nothing; rows
            ' in any other state fall through to the DBNull test.
            If m_row.RowState = DataRowState.Detached Then Return Nothing
            ' DBNull becomes Nothing, so callers see the same Nothing for an empty cell and for a
            ' detached row and cannot tell them apart.
            If IsDBNull(m_row("c4")) Then Return Nothing
            ' The cell comes back as Object and is converted to String on return, so an integer 5
            ' stored in this column would read as "5".
            Return m_row("c4")
        End Get
        Set(ByVal Value As String)
            ' The setter has no detached or null check; the value goes straight into column c4,
            ' and if the row's table has no such column the DataRow indexer throws.
            m_row("c4") = Value
        End Set
    End Property
    <Category("1.基本事項")>
    <Description("")>
    <DisplayName("　")>
    <clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewTextBoxColumn))>
    Public Property c5 As String
        Get
            If m_row.RowState = DataRowState.Detached Then Return Nothing
            If IsDBNull(m_row("c5")) Then Return Nothing
            Return m_row("c5")
        End Get
        Set(ByVal Value As String)
            m_row("c5") = Value
        End Set
    End Property
    <Category("1.基本事項")>
    <Description("")>
    <DisplayName("　")>
    <clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewTextBoxColumn))>
    Public Property c6 As String
        Get
            If m_row.RowState = DataRowState.Detached Then Return Nothing
            If IsDBNull(m_row("c6")) Then Return Nothing
            Return m_row("c6")
        End Get
        Set(ByVal Value As String)
            m_row("c6") = Value
        End Set
    End Property
    <Category("1.基本事項")>
    <Description("")>
    <DisplayName("　")>
    <clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewTextBoxColumn))>
    Public Property c7 As String
        Get
            If m_row.RowState = DataRowState.Detached Then Return Nothing
            If IsDBNull(m_row("c7")) Then Return Nothing
            Return m_row("c7")
        End Get
        Set(ByVal Value As String)
            m_row("c7") = Value
        End Set
    End Property
    <Category("1.基本事項")>
    <Description("")>
    <DisplayName("　")>
    <clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewTextBoxColumn))>
    Public Property c8 As String
        Get
            If m_row.RowState = DataRowState.Detached Then Return Nothing
            If IsDBNull(m_row("c8")) Then Return Nothing
            Return m_row("c8")
        End Get
        Set(ByVal Value As String)
            m_row("c8") = Value
        End Set
    End Property
    <Category("1.基本事項")>
    <Description("")>
    <DisplayName("　")>
    <clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewTextBoxColumn))>
    Public Property c9 As String
        Get
            If m_row.RowState = DataRowState.Detached Then Return Nothing
            If IsDBNull(m_row("c9")) Then Return Nothing
            Return m_row("c9")
        End Get
        Set(ByVal Value As String)
            m_row("c9") = Value
        End Set
    End Property
    <Category("1.基本事項")>
    <Description("")>
    <DisplayName("　")>
    <clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewTextBoxColumn))>
    Public Property c10 As String
        Get
            If m_row.RowState = DataRowState.Detached Then Return Nothing
            If IsDBNull(m_row("c10")) Then Return Nothing
            Return m_row("c10")
        End Get
        Set(ByVal Value As String)
            m_row("c10") = Value
        End Set
    End Property
    <Category("1.基本事項")>
    <Description("")>
    <DisplayName("　")>
    <clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewTextBoxColumn))>
    Public Property c11 As String
        Get
            If m_row.RowState = DataRowState.Detached Then Return Nothing
            If IsDBNull(m_row("c11")) Then Return Nothing
            Return m_row("c11")
        End Get
        Set(ByVal Value As String)
            m_row("c11") = Value
        End Set
    End Property
    <Category("1.基本事項")>
    <Description("")>
    <DisplayName("　")>
    <clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewTextBoxColumn))>
    Public Property c12 As String
        Get
            If m_row.RowState = DataRowState.Detached Then Return Nothing
            If IsDBNull(m_row("c12")) Then Return Nothing
            Return m_row("c12")
        End Get
        Set(ByVal Value As String)
            m_row("c12") = Value
        End Set
    End Property
    ''' <summary>
    ''' c1 to c3 are declared after c12, so code that walks these properties in declaration order
    ''' meets them last; they behave exactly like c4 to c12.
    ''' </summary>
    <Category("1.基本事項")>
    <Description("")>
    <DisplayName("　")>
    <clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewTextBoxColumn))>
    Public Property c1 As String
        Get
            If m_row.RowState = DataRowState.Detached Then Return Nothing
            If IsDBNull(m_row("c1")) Then Return Nothing
            Return m_row("c1")
        End Get
        Set(ByVal Value As String)
            m_row("c1") = Value
        End Set
    End Property
    <Category("1.基本事項")>
    <Description("")>
    <DisplayName("　")>
    <clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewTextBoxColumn))>
    Public Property c2 As String
        Get
            If m_row.RowState = DataRowState.Detached Then Return Nothing
            If IsDBNull(m_row("c2")) Then Return Nothing
            Return m_row("c2")
        End Get
        Set(ByVal Value As String)
            m_row("c2") = Value
        End Set
    End Property
    <Category("1.基本事項")>
    <Description("")>
    <DisplayName("　")>
    <clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewTextBoxColumn))>
    Public Property c3 As String
        Get
            ' The property name doubles as the column key in both accessors, so renaming the
            ' property or the table column alone breaks the lookup.
            If m_row.RowState = DataRowState.Detached Then Return Nothing
            If IsDBNull(m_row("c3")) Then Return Nothing
            Return m_row("c3")
        End Get
        Set(ByVal Value As String)
            m_row("c3") = Value
        End Set
    End Property
#End Region
End Class
