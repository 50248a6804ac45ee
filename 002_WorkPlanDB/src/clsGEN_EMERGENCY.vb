' Exposes two emergency-related records as typed objects by wrapping a DataRow reached through the
' base class's m_row, with attributes that let property grids and data grid views lay them out.
' clsD_EMERGENCY maps thirty-one string columns named day01 to day31 onto properties captioned 1
' to 31. clsM_EMERGENCY maps an id, a long and a short name, and a display order. Every getter
' reads its column by name and turns DBNull into Nothing or 0, and every setter writes straight
' back to the same column, so the row itself is the only state the classes hold.
Imports shareLib
Imports System.ComponentModel

''' <summary>
''' One row of day-by-day values, where each property dayNN reads and writes the column of the same
''' name. The column names are hard-coded strings repeated in both the getter and the setter, so
''' renaming a table column means changing two literals per property, sixty-two in all for this
''' class.
''' </summary>
Public Class clsD_EMERGENCY
    Inherits clsRowBase

    ''' <summary>
    ''' Supplies no DataRow, and Visual Basic implicitly calls the base class's parameterless
    ''' constructor. Every accessor below dereferences m_row, so on an object built this way they
    ''' depend on whatever that constructor leaves there.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Passes the row to the base constructor; the accessors below all work through m_row from then
    ''' on.
    ''' </summary>
    Public Sub New(ByVal row As DataRow)
        MyBase.New(row)
    End Sub

    ''' <summary>
    ''' All thirty-one day properties share this attribute set: the same category, an empty
    ''' description, a caption that is just the day number, and a clsAttrPropEditor naming exTextBox
    ''' and DataGridViewCheckBoxColumn for a String value. A layout change has to be repeated on
    ''' each of them.
    ''' </summary>
    <Category("1.基本事項"),
    Description(""),
    DisplayName("1"),
    clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewCheckBoxColumn))>
    Public Property day01 As String
        Get
            ' DBNull is mapped to Nothing, so callers test for a missing day with Is Nothing
            ' rather than IsDBNull. A stored empty string is not DBNull and comes back as "", so
            ' Nothing and "" stay distinct.
            If IsDBNull(m_row.Item("day01")) Then
                Return Nothing
            Else
                ' CStr converts whatever the column holds. A string passes through unchanged, a
                ' Boolean column gives "True" or "False", and a numeric 5 gives "5", so callers
                ' comparing the result must match that text form.
                Return CStr(m_row.Item("day01"))
            End If
        End Get
        Set(ByVal Value As String)
            ' The value is written as given, with no trimming, conversion or check. Whether it is
            ' accepted is left to the DataRow and the column's data type, and the row's own change
            ' tracking records the edit.
            m_row.Item("day01") = Value
        End Set
    End Property
    <Category("1.基本事項"),
    Description(""),
    DisplayName("2"),
    clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewCheckBoxColumn))>
    Public Property day02 As String
        Get
            ' Same DBNull-to-Nothing rule as day01, so an empty day02 and an empty day01 look
            ' identical to callers.
            If IsDBNull(m_row.Item("day02")) Then
                Return Nothing
            Else
                Return CStr(m_row.Item("day02"))
            End If
        End Get
        Set(ByVal Value As String)
            ' Assigning here changes only column day02. Neighbouring days are untouched, so
            ' copying a whole month means setting all thirty-one properties.
            m_row.Item("day02") = Value
        End Set
    End Property
    <Category("1.基本事項"),
    Description(""),
    DisplayName("3"),
    clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewCheckBoxColumn))>
    Public Property day03 As String
        Get
            If IsDBNull(m_row.Item("day03")) Then
                Return Nothing
            Else
                Return CStr(m_row.Item("day03"))
            End If
        End Get
        Set(ByVal Value As String)
            m_row.Item("day03") = Value
        End Set
    End Property
    <Category("1.基本事項"),
    Description(""),
    DisplayName("4"),
    clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewCheckBoxColumn))>
    Public Property day04 As String
        Get
            If IsDBNull(m_row.Item("day04")) Then
                Return Nothing
            Else
                Return CStr(m_row.Item("day04"))
            End If
        End Get
        Set(ByVal Value As String)
            m_row.Item("day04") = Value
        End Set
    End Property
    <Category("1.基本事項"),
    Description(""),
    DisplayName("5"),
    clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewCheckBoxColumn))>
    Public Property day05 As String
        Get
            If IsDBNull(m_row.Item("day05")) Then
                Return Nothing
            Else
                Return CStr(m_row.Item("day05"))
            End If
        End Get
        Set(ByVal Value As String)
            m_row.Item("day05") = Value
        End Set
    End Property
    <Category("1.基本事項"),
    Description(""),
    DisplayName("6"),
    clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewCheckBoxColumn))>
    Public Property day06 As String
        Get
            If IsDBNull(m_row.Item("day06")) Then
                Return Nothing
            Else
                Return CStr(m_row.Item("day06"))
            End If
        End Get
        Set(ByVal Value As String)
            m_row.Item("day06") = Value
        End Set
    End Property
    <Category("1.基本事項"),
    Description(""),
    DisplayName("7"),
    clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewCheckBoxColumn))>
    Public Property day07 As String
        Get
            If IsDBNull(m_row.Item("day07")) Then
                Return Nothing
            Else
                Return CStr(m_row.Item("day07"))
            End If
        End Get
        Set(ByVal Value As String)
            m_row.Item("day07") = Value
        End Set
    End Property
    <Category("1.基本事項"),
    Description(""),
    DisplayName("8"),
    clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewCheckBoxColumn))>
    Public Property day08 As String
        Get
            If IsDBNull(m_row.Item("day08")) Then
                Return Nothing
            Else
                Return CStr(m_row.Item("day08"))
            End If
        End Get
        Set(ByVal Value As String)
            m_row.Item("day08") = Value
        End Set
    End Property
    <Category("1.基本事項"),
    Description(""),
    DisplayName("9"),
    clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewCheckBoxColumn))>
    Public Property day09 As String
        Get
            If IsDBNull(m_row.Item("day09")) Then
                Return Nothing
            Else
                Return CStr(m_row.Item("day09"))
            End If
        End Get
        Set(ByVal Value As String)
            m_row.Item("day09") = Value
        End Set
    End Property
    <Category("1.基本事項"),
    Description(""),
    DisplayName("10"),
    clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewCheckBoxColumn))>
    Public Property day10 As String
        Get
            If IsDBNull(m_row.Item("day10")) Then
                Return Nothing
            Else
                Return CStr(m_row.Item("day10"))
            End If
        End Get
        Set(ByVal Value As String)
            m_row.Item("day10") = Value
        End Set
    End Property
    <Category("1.基本事項"),
    Description(""),
    DisplayName("11"),
    clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewCheckBoxColumn))>
    Public Property day11 As String
        Get
            If IsDBNull(m_row.Item("day11")) Then
                Return Nothing
            Else
                Return CStr(m_row.Item("day11"))
            End If
        End Get
        Set(ByVal Value As String)
            m_row.Item("day11") = Value
        End Set
    End Property
    <Category("1.基本事項"),
    Description(""),
    DisplayName("12"),
    clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewCheckBoxColumn))>
    Public Property day12 As String
        Get
            If IsDBNull(m_row.Item("day12")) Then
                Return Nothing
            Else
                Return CStr(m_row.Item("day12"))
            End If
        End Get
        Set(ByVal Value As String)
            m_row.Item("day12") = Value
        End Set
    End Property
    <Category("1.基本事項"),
    Description(""),
    DisplayName("13"),
    clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewCheckBoxColumn))>
    Public Property day13 As String
        Get
            If IsDBNull(m_row.Item("day13")) Then
                Return Nothing
            Else
                Return CStr(m_row.Item("day13"))
            End If
        End Get
        Set(ByVal Value As String)
            m_row.Item("day13") = Value
        End Set
    End Property
    <Category("1.基本事項"),
    Description(""),
    DisplayName("14"),
    clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewCheckBoxColumn))>
    Public Property day14 As String
        Get
            If IsDBNull(m_row.Item("day14")) Then
                Return Nothing
            Else
                Return CStr(m_row.Item("day14"))
            End If
        End Get
        Set(ByVal Value As String)
            m_row.Item("day14") = Value
        End Set
    End Property
    ''' <summary>
    ''' The middle of the month follows the same pattern; the only per-property differences are the
    ''' column literal and the caption.
    ''' </summary>
    <Category("1.基本事項"),
    Description(""),
    DisplayName("15"),
    clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewCheckBoxColumn))>
    Public Property day15 As String
        Get
            If IsDBNull(m_row.Item("day15")) Then
                Return Nothing
            Else
                Return CStr(m_row.Item("day15"))
            End If
        End Get
        Set(ByVal Value As String)
            m_row.Item("day15") = Value
        End Set
    End Property
    <Category("1.基本事項"),
    Description(""),
    DisplayName("16"),
    clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewCheckBoxColumn))>
    Public Property day16 As String
        Get
            If IsDBNull(m_row.Item("day16")) Then
                Return Nothing
            Else
                Return CStr(m_row.Item("day16"))
            End If
        End Get
        Set(ByVal Value As String)
            m_row.Item("day16") = Value
        End Set
    End Property
    <Category("1.基本事項"),
    Description(""),
    DisplayName("17"),
    clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewCheckBoxColumn))>
    Public Property day17 As String
        Get
            If IsDBNull(m_row.Item("day17")) Then
                Return Nothing
            Else
                Return CStr(m_row.Item("day17"))
            End If
        End Get
        Set(ByVal Value As String)
            m_row.Item("day17") = Value
        End Set
    End Property
    <Category("1.基本事項"),
    Description(""),
    DisplayName("18"),
    clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewCheckBoxColumn))>
    Public Property day18 As String
        Get
            If IsDBNull(m_row.Item("day18")) Then
                Return Nothing
            Else
                Return CStr(m_row.Item("day18"))
            End If
        End Get
        Set(ByVal Value As String)
            m_row.Item("day18") = Value
        End Set
    End Property
    <Category("1.基本事項"),
    Description(""),
    DisplayName("19"),
    clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewCheckBoxColumn))>
    Public Property day19 As String
        Get
            If IsDBNull(m_row.Item("day19")) Then
                Return Nothing
            Else
                Return CStr(m_row.Item("day19"))
            End If
        End Get
        Set(ByVal Value As String)
            m_row.Item("day19") = Value
        End Set
    End Property
    <Category("1.基本事項"),
    Description(""),
    DisplayName("20"),
    clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewCheckBoxColumn))>
    Public Property day20 As String
        Get
            If IsDBNull(m_row.Item("day20")) Then
                Return Nothing
            Else
                Return CStr(m_row.Item("day20"))
            End If
        End Get
        Set(ByVal Value As String)
            m_row.Item("day20") = Value
        End Set
    End Property
    <Category("1.基本事項"),
    Description(""),
    DisplayName("21"),
    clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewCheckBoxColumn))>
    Public Property day21 As String
        Get
            If IsDBNull(m_row.Item("day21")) Then
                Return Nothing
            Else
                Return CStr(m_row.Item("day21"))
            End If
        End Get
        Set(ByVal Value As String)
            m_row.Item("day21") = Value
        End Set
    End Property
    <Category("1.基本事項"),
    Description(""),
    DisplayName("22"),
    clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewCheckBoxColumn))>
    Public Property day22 As String
        Get
            If IsDBNull(m_row.Item("day22")) Then
                Return Nothing
            Else
                Return CStr(m_row.Item("day22"))
            End If
        End Get
        Set(ByVal Value As String)
            m_row.Item("day22") = Value
        End Set
    End Property
    <Category("1.基本事項"),
    Description(""),
    DisplayName("23"),
    clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewCheckBoxColumn))>
    Public Property day23 As String
        Get
            If IsDBNull(m_row.Item("day23")) Then
                Return Nothing
            Else
                Return CStr(m_row.Item("day23"))
            End If
        End Get
        Set(ByVal Value As String)
            m_row.Item("day23") = Value
        End Set
    End Property
    <Category("1.基本事項"),
    Description(""),
    DisplayName("24"),
    clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewCheckBoxColumn))>
    Public Property day24 As String
        Get
            If IsDBNull(m_row.Item("day24")) Then
                Return Nothing
            Else
                Return CStr(m_row.Item("day24"))
            End If
        End Get
        Set(ByVal Value As String)
            m_row.Item("day24") = Value
        End Set
    End Property
    <Category("1.基本事項"),
    Description(""),
    DisplayName("25"),
    clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewCheckBoxColumn))>
    Public Property day25 As String
        Get
            If IsDBNull(m_row.Item("day25")) Then
                Return Nothing
            Else
                Return CStr(m_row.Item("day25"))
            End If
        End Get
        Set(ByVal Value As String)
            m_row.Item("day25") = Value
        End Set
    End Property
    <Category("1.基本事項"),
    Description(""),
    DisplayName("26"),
    clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewCheckBoxColumn))>
    Public Property day26 As String
        Get
            If IsDBNull(m_row.Item("day26")) Then
                Return Nothing
            Else
                Return CStr(m_row.Item("day26"))
            End If
        End Get
        Set(ByVal Value As String)
            m_row.Item("day26") = Value
        End Set
    End Property
    <Category("1.基本事項"),
    Description(""),
    DisplayName("27"),
    clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewCheckBoxColumn))>
    Public Property day27 As String
        Get
            If IsDBNull(m_row.Item("day27")) Then
                Return Nothing
            Else
                Return CStr(m_row.Item("day27"))
            End If
        End Get
        Set(ByVal Value As String)
            m_row.Item("day27") = Value
        End Set
    End Property
    <Category("1.基本事項"),
    Description(""),
    DisplayName("28"),
    clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewCheckBoxColumn))>
    Public Property day28 As String
        Get
            If IsDBNull(m_row.Item("day28")) Then
                Return Nothing
            Else
                Return CStr(m_row.Item("day28"))
            End If
        End Get
        Set(ByVal Value As String)
            m_row.Item("day28") = Value
        End Set
    End Property
    <Category("1.基本事項"),
    Description(""),
    DisplayName("29"),
    clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewCheckBoxColumn))>
    Public Property day29 As String
        Get
            If IsDBNull(m_row.Item("day29")) Then
                Return Nothing
            Else
                Return CStr(m_row.Item("day29"))
            End If
        End Get
        Set(ByVal Value As String)
            m_row.Item("day29") = Value
        End Set
    End Property
    ''' <summary>
    ''' Nothing in this class ties a day column to a calendar month, so day29, day30 and day31 are
    ''' read and written like every other day. A value can sit in day31 for a month that has thirty
    ''' days.
    ''' </summary>
    <Category("1.基本事項"),
    Description(""),
    DisplayName("30"),
    clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewCheckBoxColumn))>
    Public Property day30 As String
        Get
            If IsDBNull(m_row.Item("day30")) Then
                Return Nothing
            Else
                Return CStr(m_row.Item("day30"))
            End If
        End Get
        Set(ByVal Value As String)
            m_row.Item("day30") = Value
        End Set
    End Property
    <Category("1.基本事項"),
    Description(""),
    DisplayName("31"),
    clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewCheckBoxColumn))>
    Public Property day31 As String
        Get
            ' The last day column uses the same DBNull check, so a row whose table has all
            ' thirty-one columns present but empty returns Nothing for each.
            If IsDBNull(m_row.Item("day31")) Then
                Return Nothing
            Else
                Return CStr(m_row.Item("day31"))
            End If
        End Get
        Set(ByVal Value As String)
            ' As with the other days, the setter writes without reference to RowState.
            m_row.Item("day31") = Value
        End Set
    End Property
End Class

''' <summary>
''' One master record for the emergency list: an id, two names and a display order, each bound by
''' name to a column of m_row. The ReadOnly(True) attribute on emergency_id and order_num only stops
''' editing through a property grid. Their setters remain public, and code can still assign them.
''' </summary>
Public Class clsM_EMERGENCY
    Inherits clsRowBase

    ''' <summary>
    ''' Supplies no DataRow and relies on the base class's parameterless constructor, which VB calls
    ''' implicitly.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Passes the row to the base constructor, after which the properties read and write m_row.
    ''' </summary>
    Public Sub New(ByVal row As DataRow)
        MyBase.New(row)
    End Sub

    ''' <summary>
    ''' Shown read-only in the grid, so the code is displayed as the row's identifying value but
    ''' cannot be edited there by the user.
    ''' </summary>
    <Category("1.基本事項"),
   Description(""),
   DisplayName("救急コード"),
   [ReadOnly](True),
   clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewTextBoxColumn))>
    Public Property emergency_id As String
        Get
            ' Unlike long_name, short_name and order_num, this getter does not check RowState
            ' first. On a detached row it goes straight to the column read.
            If IsDBNull(m_row.Item("emergency_id")) Then
                Return Nothing
            Else
                Return CStr(m_row.Item("emergency_id"))
            End If
        End Get
        Set(ByVal Value As String)
            ' Writes regardless of the ReadOnly attribute, so code that assigns a new id changes
            ' the column directly.
            m_row.Item("emergency_id") = Value
        End Set
    End Property

    <Category("1.基本事項"),
    Description(""),
    DisplayName("正式名称"),
    clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewTextBoxColumn))>
    Public Property long_name As String
        Get
            ' A detached row returns Nothing before the column is touched. For a row created with
            ' NewRow and not yet added, setting long_name to "A" stores the value, yet reading
            ' long_name still gives Nothing until the row is added to its table's Rows.
            If (m_row.RowState = DataRowState.Detached) Then
                Return Nothing
            Else
                ' On an attached row, DBNull maps to Nothing and any other value goes through
                ' CStr.
                If IsDBNull(m_row.Item("long_name")) Then
                    Return Nothing
                Else
                    Return CStr(m_row.Item("long_name"))
                End If
            End If
        End Get
        Set(ByVal Value As String)
            ' The setter has no RowState check, so it writes even when the getter would report
            ' Nothing.
            m_row.Item("long_name") = Value
        End Set
    End Property
    <Category("1.基本事項"),
    Description(""),
    DisplayName("略式名称"),
    clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewTextBoxColumn))>
    Public Property short_name As String
        Get
            ' Same detached rule as long_name, so on a fresh, unattached row both names read as
            ' Nothing whatever has been assigned.
            If (m_row.RowState = DataRowState.Detached) Then
                Return Nothing
            Else
                If IsDBNull(m_row.Item("short_name")) Then
                    Return Nothing
                Else
                    Return CStr(m_row.Item("short_name"))
                End If
            End If
        End Get
        Set(ByVal Value As String)
            ' Writes without checking RowState, matching long_name.
            m_row.Item("short_name") = Value
        End Set
    End Property

    <Category("1.基本事項"),
    Description(""),
    DisplayName("表示順"),
    [ReadOnly](True),
    clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewTextBoxColumn))>
    Public Property order_num As Integer
        Get
            ' A detached row and a DBNull value both give 0, so 0 cannot be told apart from a
            ' stored order of 0. When rows are sorted by this value, empty or detached ones group
            ' with any real 0.
            If (m_row.RowState = DataRowState.Detached) Then
                Return 0
            Else
                If IsDBNull(m_row.Item("order_num")) Then
                    Return 0
                Else
                    ' CInt rounds a non-integer value to the nearest whole number, with ties going
                    ' to the even one. A stored 2.5 reads as 2 and 3.5 as 4, and a value outside
                    ' the Integer range throws OverflowException.
                    Return CInt(m_row.Item("order_num"))
                End If
            End If
        End Get
        Set(ByVal Value As Integer)
            ' Writes whatever RowState is, so on a detached row an assigned 7 is stored while the
            ' getter keeps returning 0 until the row is attached.
            m_row.Item("order_num") = Value
        End Set
    End Property

End Class
