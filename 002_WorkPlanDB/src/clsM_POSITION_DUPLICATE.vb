''' <summary>
''' Wraps one data row and exposes its columns c001 to c200 as Boolean properties, one per column.
''' The row must contain all 200 columns under exactly these names. Each property looks its column
''' up by a string, so a missing or misspelled column compiles cleanly and fails only when that
''' property is read or written. Reading any column of a deleted row throws. A read-only column
''' throws when its property is set.
''' </summary>
Public Class clsM_POSITION_DUPLICATE
    Inherits shareLib.clsRowBase


    ''' <summary>
    ''' Passes no row. Every property goes through m_row, so the base class must hold a row before
    ''' any property is touched. Otherwise each getter and setter fails on its first lookup.
    ''' </summary>
    Public Sub New()

    End Sub
    ''' <summary>
    ''' The usual constructor. The wrapper does not copy the row, so changes made through these
    ''' properties show up in the caller's table, and changes made to the table show up here.
    ''' </summary>
    Public Sub New(row As DataRow)
        ' Hands the row to the base class without checking it. This class never assigns m_row
        ' itself, so the properties work on whatever row the base stores from this argument. A
        ' Nothing row is accepted here and fails later, on the first property access.
        MyBase.new(row)
    End Sub

    ''' <summary>
    ''' All 200 flags share the same category, an empty description and the same one-character blank
    ''' display name. In a property grid their labels therefore look identical, and only the
    ''' property name (c001 to c200) tells them apart. The editor attribute pairs each flag with a
    ''' checkbox grid column. A new flag should copy this attribute block exactly so it is shown the
    ''' same way as the others.
    ''' </summary>
    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c001() As Boolean
        Get
            ' A null database value reads as False. The check must come before the return below,
            ' because converting DBNull to Boolean throws an invalid cast. As a result, a caller
            ' cannot tell a null column from one that holds False.
            If IsDBNull(m_row("c001")) Then Return False
            ' Returns Object and relies on Visual Basic converting it to Boolean implicitly, which
            ' only compiles with Option Strict Off. For a bit or Boolean column this returns the
            ' stored value. A numeric value converts as nonzero to True and zero to False. A
            ' string converts only if it reads as a Boolean or a number, and anything else throws.
            Return m_row("c001")
        End Get
        Set(ByVal value As Boolean)
            ' Always stores a real True or False, never DBNull. If an editor reads a null column
            ' (shown as False) and writes that value back, the null is replaced with False. The
            ' assignment goes through the row's indexer, so the table's column-changing and
            ' column-changed events fire for it.
            m_row("c001") = value
        End Set
    End Property

    ''' <summary>
    ''' From here through c200, every property repeats c001 exactly, with only the column name
    ''' changed. A change to the null handling, the conversion or the attributes must be made in all
    ''' 200 properties to keep the flags consistent. The three-digit zero padding keeps each
    ''' property name identical to its column name and makes text order match numeric order: "c010"
    ''' sorts after "c009", whereas "c10" would sort before "c9".
    ''' </summary>
    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c002() As Boolean
        Get
            ' If the table has no column named c002, this indexer throws an ArgumentException
            ' before IsDBNull runs. The False default covers only a null value, never a missing
            ' column.
            If IsDBNull(m_row("c002")) Then Return False
            Return m_row("c002")
        End Get
        Set(ByVal value As Boolean)
            m_row("c002") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c003() As Boolean
        Get
            If IsDBNull(m_row("c003")) Then Return False
            ' Worked example for c003: an integer column holding -1 or 7 returns True, and only an
            ' exact 0 returns False, because any nonzero number converts to True.
            Return m_row("c003")
        End Get
        Set(ByVal value As Boolean)
            m_row("c003") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c004() As Boolean
        Get
            If IsDBNull(m_row("c004")) Then Return False
            Return m_row("c004")
        End Get
        Set(ByVal value As Boolean)
            ' Assigning c004 on a row whose state is Unchanged moves it to Modified, so the
            ' table's GetChanges then includes this row. A row that is already Added stays Added.
            m_row("c004") = value
        End Set
    End Property

    ''' <summary>
    ''' All three column strings in this block must read "c005". A pasted block that keeps a
    ''' neighbour's name still compiles, and then two properties read and write the same column.
    ''' </summary>
    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c005() As Boolean
        Get
            If IsDBNull(m_row("c005")) Then Return False
            Return m_row("c005")
        End Get
        Set(ByVal value As Boolean)
            m_row("c005") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c006() As Boolean
        Get
            ' A row made with NewRow starts with each column's default value, which is DBNull
            ' unless the table sets another, so c006 reads False until something is written.
            If IsDBNull(m_row("c006")) Then Return False
            Return m_row("c006")
        End Get
        Set(ByVal value As Boolean)
            m_row("c006") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c007() As Boolean
        Get
            If IsDBNull(m_row("c007")) Then Return False
            ' For a Double or Decimal column, a stored 0.5 returns True and 0.0 returns False,
            ' since the conversion only asks whether the number is zero.
            Return m_row("c007")
        End Get
        Set(ByVal value As Boolean)
            m_row("c007") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c008() As Boolean
        Get
            If IsDBNull(m_row("c008")) Then Return False
            Return m_row("c008")
        End Get
        Set(ByVal value As Boolean)
            ' Between BeginEdit and EndEdit this write goes into the row's proposed version. The
            ' getter reads the default version, which is the proposed one during an edit, so c008
            ' reads the new value back at once.
            m_row("c008") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c009() As Boolean
        Get
            ' Reading c009 never writes to the row. Even a null that comes back as False leaves
            ' the row state and its original values untouched.
            If IsDBNull(m_row("c009")) Then Return False
            Return m_row("c009")
        End Get
        Set(ByVal value As Boolean)
            m_row("c009") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c010() As Boolean
        Get
            If IsDBNull(m_row("c010")) Then Return False
            ' Only non-null values reach this line, because the DBNull case already returned. A
            ' False from here means c010 really stores false or zero.
            Return m_row("c010")
        End Get
        Set(ByVal value As Boolean)
            m_row("c010") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c011() As Boolean
        Get
            If IsDBNull(m_row("c011")) Then Return False
            Return m_row("c011")
        End Get
        Set(ByVal value As Boolean)
            ' The setter does not test the row state. On a row that has been deleted, this
            ' assignment throws a DeletedRowInaccessibleException, just as the getter does.
            m_row("c011") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c012() As Boolean
        Get
            If IsDBNull(m_row("c012")) Then Return False
            Return m_row("c012")
        End Get
        Set(ByVal value As Boolean)
            ' Until AcceptChanges runs, RejectChanges restores c012's original value, including a
            ' DBNull that this setter replaced with False.
            m_row("c012") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c013() As Boolean
        Get
            ' The name "c013" is resolved here, again on the next line and once more in the
            ' setter. Renaming the column means changing all three strings together.
            If IsDBNull(m_row("c013")) Then Return False
            Return m_row("c013")
        End Get
        Set(ByVal value As Boolean)
            m_row("c013") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c014() As Boolean
        Get
            ' A misspelled name here, such as "c14" for "c014", is not caught by the compiler. It
            ' throws an ArgumentException on the first read of this property.
            If IsDBNull(m_row("c014")) Then Return False
            Return m_row("c014")
        End Get
        Set(ByVal value As Boolean)
            m_row("c014") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c015() As Boolean
        Get
            If IsDBNull(m_row("c015")) Then Return False
            ' Worked example for c015: a stored 1 gives True, a stored 0 gives False, and a stored
            ' -5 also gives True. Zero is the only number that yields False.
            Return m_row("c015")
        End Get
        Set(ByVal value As Boolean)
            m_row("c015") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c016() As Boolean
        Get
            If IsDBNull(m_row("c016")) Then Return False
            Return m_row("c016")
        End Get
        Set(ByVal value As Boolean)
            ' Writing c016 on an Unchanged row makes the row Modified even when True replaces
            ' True, so an unchanged flag can still put the row into GetChanges.
            m_row("c016") = value
        End Set
    End Property

    ''' <summary>
    ''' The attribute block above c017 must stay identical to the others. The property name, and the
    ''' "c017" strings inside it, are the only things that differ from the neighbouring flags.
    ''' </summary>
    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c017() As Boolean
        Get
            If IsDBNull(m_row("c017")) Then Return False
            Return m_row("c017")
        End Get
        Set(ByVal value As Boolean)
            m_row("c017") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c018() As Boolean
        Get
            ' Nothing assigned c018 when its row came from NewRow, so it holds DBNull, or the
            ' table's default for the column, and reads False until set.
            If IsDBNull(m_row("c018")) Then Return False
            Return m_row("c018")
        End Get
        Set(ByVal value As Boolean)
            m_row("c018") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c019() As Boolean
        Get
            If IsDBNull(m_row("c019")) Then Return False
            ' With a Decimal column, c019 holding 0.01 returns True. A small nonzero value is not
            ' rounded to zero before the Boolean conversion.
            Return m_row("c019")
        End Get
        Set(ByVal value As Boolean)
            m_row("c019") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c020() As Boolean
        Get
            If IsDBNull(m_row("c020")) Then Return False
            Return m_row("c020")
        End Get
        Set(ByVal value As Boolean)
            ' Inside BeginEdit, writing c020 changes only the proposed value. CancelEdit throws
            ' that value away, and reads of c020 then show the value from before the edit.
            m_row("c020") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c021() As Boolean
        Get
            ' The getter reads and never assigns, so calling c021 on a row only to display it
            ' cannot mark that row as changed.
            If IsDBNull(m_row("c021")) Then Return False
            Return m_row("c021")
        End Get
        Set(ByVal value As Boolean)
            m_row("c021") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c022() As Boolean
        Get
            If IsDBNull(m_row("c022")) Then Return False
            ' By this point a null c022 has already turned into False above. Here the stored value
            ' itself decides, so True means a true or nonzero value is stored.
            Return m_row("c022")
        End Get
        Set(ByVal value As Boolean)
            m_row("c022") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c023() As Boolean
        Get
            If IsDBNull(m_row("c023")) Then Return False
            Return m_row("c023")
        End Get
        Set(ByVal value As Boolean)
            ' After the row is deleted, assigning c023 throws instead of quietly changing a row
            ' that is about to be removed. Callers must check the row state first.
            m_row("c023") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c024() As Boolean
        Get
            If IsDBNull(m_row("c024")) Then Return False
            Return m_row("c024")
        End Get
        Set(ByVal value As Boolean)
            ' RejectChanges on the row or its table undoes this write and brings back the earlier
            ' c024 value, null included, as long as AcceptChanges has not run in between.
            m_row("c024") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c025() As Boolean
        Get
            ' Three separate strings name c025: here, in the return and in the setter. If only one
            ' is edited, reads and writes disagree about which column they touch.
            If IsDBNull(m_row("c025")) Then Return False
            Return m_row("c025")
        End Get
        Set(ByVal value As Boolean)
            m_row("c025") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c026() As Boolean
        Get
            ' A table loaded without a c026 column makes this line throw on read. The setter fails
            ' the same way on write, so a partial table is caught only at run time.
            If IsDBNull(m_row("c026")) Then Return False
            Return m_row("c026")
        End Get
        Set(ByVal value As Boolean)
            m_row("c026") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c027() As Boolean
        Get
            If IsDBNull(m_row("c027")) Then Return False
            ' Worked example for c027: integer 2 gives True, integer 0 gives False, and DBNull
            ' never reaches this line because it returned False above.
            Return m_row("c027")
        End Get
        Set(ByVal value As Boolean)
            m_row("c027") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c028() As Boolean
        Get
            If IsDBNull(m_row("c028")) Then Return False
            Return m_row("c028")
        End Get
        Set(ByVal value As Boolean)
            ' The first assignment to c028 after the row is loaded changes its state from
            ' Unchanged to Modified, and the original value stays available until AcceptChanges.
            m_row("c028") = value
        End Set
    End Property

    ''' <summary>
    ''' The one-character display name on c029 is the same as on every other flag, so a grid that
    ''' shows display names cannot separate c029 from c030 without the property name.
    ''' </summary>
    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c029() As Boolean
        Get
            If IsDBNull(m_row("c029")) Then Return False
            Return m_row("c029")
        End Get
        Set(ByVal value As Boolean)
            m_row("c029") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c030() As Boolean
        Get
            ' A fresh row from NewRow holds DBNull in c030 unless the column has a default value,
            ' and this check then makes the property report False.
            If IsDBNull(m_row("c030")) Then Return False
            Return m_row("c030")
        End Get
        Set(ByVal value As Boolean)
            m_row("c030") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c031() As Boolean
        Get
            If IsDBNull(m_row("c031")) Then Return False
            ' For a Single or Double column, c031 holding -0.25 returns True. Only a value equal
            ' to zero converts to False.
            Return m_row("c031")
        End Get
        Set(ByVal value As Boolean)
            m_row("c031") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c032() As Boolean
        Get
            If IsDBNull(m_row("c032")) Then Return False
            Return m_row("c032")
        End Get
        Set(ByVal value As Boolean)
            ' Writing c032 between BeginEdit and EndEdit is not committed to the current version
            ' until EndEdit. Reads in the meantime already see the written value.
            m_row("c032") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c033() As Boolean
        Get
            ' The getter has no side effects on the row, so reading c033 any number of times
            ' leaves RowState exactly as it was.
            If IsDBNull(m_row("c033")) Then Return False
            Return m_row("c033")
        End Get
        Set(ByVal value As Boolean)
            m_row("c033") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c034() As Boolean
        Get
            If IsDBNull(m_row("c034")) Then Return False
            ' A False returned here comes from the stored value, not from null handling, because
            ' DBNull was already handled by the line above for c034.
            Return m_row("c034")
        End Get
        Set(ByVal value As Boolean)
            m_row("c034") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c035() As Boolean
        Get
            If IsDBNull(m_row("c035")) Then Return False
            Return m_row("c035")
        End Get
        Set(ByVal value As Boolean)
            ' No row-state check precedes this write. On a deleted row, assigning c035 raises a
            ' DeletedRowInaccessibleException rather than doing nothing.
            m_row("c035") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c036() As Boolean
        Get
            If IsDBNull(m_row("c036")) Then Return False
            Return m_row("c036")
        End Get
        Set(ByVal value As Boolean)
            ' If c036 was null before this write, RejectChanges brings the DBNull back. Only
            ' AcceptChanges makes the False or True stored here permanent.
            m_row("c036") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c037() As Boolean
        Get
            ' "c037" must match across this line, the return and the setter. A copy-and-edit
            ' mistake in any one of them sends that access to another column.
            If IsDBNull(m_row("c037")) Then Return False
            Return m_row("c037")
        End Get
        Set(ByVal value As Boolean)
            m_row("c037") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c038() As Boolean
        Get
            ' Because the indexer throws for an unknown name, a table without c038 fails here.
            ' IsDBNull never sees a missing column, so no False is returned for it.
            If IsDBNull(m_row("c038")) Then Return False
            Return m_row("c038")
        End Get
        Set(ByVal value As Boolean)
            m_row("c038") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c039() As Boolean
        Get
            If IsDBNull(m_row("c039")) Then Return False
            ' Worked example for c039: 100 returns True, 0 returns False, and -100 returns True,
            ' since only zero converts to False.
            Return m_row("c039")
        End Get
        Set(ByVal value As Boolean)
            m_row("c039") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c040() As Boolean
        Get
            If IsDBNull(m_row("c040")) Then Return False
            Return m_row("c040")
        End Get
        Set(ByVal value As Boolean)
            ' Setting c040 on an Unchanged row marks the row Modified. After AcceptChanges the row
            ' is Unchanged again, with True or False as its new original value.
            m_row("c040") = value
        End Set
    End Property

    ''' <summary>
    ''' When a flag like c041 is added or copied, the column strings inside the block must be edited
    ''' as well as the property name. The attributes themselves stay unchanged.
    ''' </summary>
    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c041() As Boolean
        Get
            If IsDBNull(m_row("c041")) Then Return False
            Return m_row("c041")
        End Get
        Set(ByVal value As Boolean)
            m_row("c041") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c042() As Boolean
        Get
            ' Rows created by NewRow and never assigned hold the column default in c042, DBNull
            ' unless one is set, so they read False here.
            If IsDBNull(m_row("c042")) Then Return False
            Return m_row("c042")
        End Get
        Set(ByVal value As Boolean)
            m_row("c042") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c043() As Boolean
        Get
            If IsDBNull(m_row("c043")) Then Return False
            ' A Decimal c043 of 0.00 returns False and 1.50 returns True. Fractions are not
            ' rounded first; any nonzero amount counts as True.
            Return m_row("c043")
        End Get
        Set(ByVal value As Boolean)
            m_row("c043") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c044() As Boolean
        Get
            If IsDBNull(m_row("c044")) Then Return False
            Return m_row("c044")
        End Get
        Set(ByVal value As Boolean)
            ' Within BeginEdit, this write to c044 stays proposed. EndEdit commits it and
            ' CancelEdit drops it, so the setter alone does not decide whether the value survives.
            m_row("c044") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c045() As Boolean
        Get
            ' Reading c045 does not change the row, so checking all 200 flags in a loop leaves a
            ' freshly loaded row Unchanged.
            If IsDBNull(m_row("c045")) Then Return False
            Return m_row("c045")
        End Get
        Set(ByVal value As Boolean)
            m_row("c045") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c046() As Boolean
        Get
            If IsDBNull(m_row("c046")) Then Return False
            ' This line runs only for a non-null c046. False here therefore reflects a stored
            ' false or zero, while a null was answered False by the line above.
            Return m_row("c046")
        End Get
        Set(ByVal value As Boolean)
            m_row("c046") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c047() As Boolean
        Get
            If IsDBNull(m_row("c047")) Then Return False
            Return m_row("c047")
        End Get
        Set(ByVal value As Boolean)
            ' Assigning c047 after the row has been deleted throws a
            ' DeletedRowInaccessibleException. The setter makes no attempt to detect the deleted
            ' state itself.
            m_row("c047") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c048() As Boolean
        Get
            If IsDBNull(m_row("c048")) Then Return False
            Return m_row("c048")
        End Get
        Set(ByVal value As Boolean)
            ' Until AcceptChanges, the previous c048 value, DBNull or not, is kept as the original
            ' version, and RejectChanges puts it back.
            m_row("c048") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c049() As Boolean
        Get
            ' The lookup "c049" is repeated on the next line and in the setter. All three must be
            ' kept the same, because nothing ties them to the property name.
            If IsDBNull(m_row("c049")) Then Return False
            Return m_row("c049")
        End Get
        Set(ByVal value As Boolean)
            m_row("c049") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c050() As Boolean
        Get
            ' If the column "c050" does not exist, reading this property throws an
            ' ArgumentException at this line, not a null-related error.
            If IsDBNull(m_row("c050")) Then Return False
            Return m_row("c050")
        End Get
        Set(ByVal value As Boolean)
            m_row("c050") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c051() As Boolean
        Get
            If IsDBNull(m_row("c051")) Then Return False
            ' Worked example for c051: a stored 3 returns True, 0 returns False, and DBNull was
            ' already answered False above, so these are the only two outcomes.
            Return m_row("c051")
        End Get
        Set(ByVal value As Boolean)
            m_row("c051") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c052() As Boolean
        Get
            If IsDBNull(m_row("c052")) Then Return False
            Return m_row("c052")
        End Get
        Set(ByVal value As Boolean)
            ' The first write to c052 on an Unchanged row changes RowState to Modified. An Added
            ' row keeps its Added state whatever is written.
            m_row("c052") = value
        End Set
    End Property

    ''' <summary>
    ''' c053 shares its category and blank display name with every flag. A property grid grouped by
    ''' category puts all 200 flags in one group.
    ''' </summary>
    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c053() As Boolean
        Get
            If IsDBNull(m_row("c053")) Then Return False
            Return m_row("c053")
        End Get
        Set(ByVal value As Boolean)
            m_row("c053") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c054() As Boolean
        Get
            ' c054 holds DBNull after NewRow unless the table gives the column a default, and this
            ' check turns that into False for the caller.
            If IsDBNull(m_row("c054")) Then Return False
            Return m_row("c054")
        End Get
        Set(ByVal value As Boolean)
            m_row("c054") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c055() As Boolean
        Get
            If IsDBNull(m_row("c055")) Then Return False
            ' A Double c055 of 1e-9 returns True. The conversion tests for exactly zero, so tiny
            ' nonzero values are not treated as False.
            Return m_row("c055")
        End Get
        Set(ByVal value As Boolean)
            m_row("c055") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c056() As Boolean
        Get
            If IsDBNull(m_row("c056")) Then Return False
            Return m_row("c056")
        End Get
        Set(ByVal value As Boolean)
            ' During BeginEdit, assigning c056 sets the proposed value. The getter already returns
            ' it, and CancelEdit would restore the value that was there before.
            m_row("c056") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c057() As Boolean
        Get
            ' Reading c057 cannot change RowState. Only the setter below touches the row, so
            ' display-only code can call the getter freely.
            If IsDBNull(m_row("c057")) Then Return False
            Return m_row("c057")
        End Get
        Set(ByVal value As Boolean)
            m_row("c057") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c058() As Boolean
        Get
            If IsDBNull(m_row("c058")) Then Return False
            ' Because nulls returned above, a False from this line means c058 stores false or
            ' zero, and a True means it stores true or a nonzero value.
            Return m_row("c058")
        End Get
        Set(ByVal value As Boolean)
            m_row("c058") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c059() As Boolean
        Get
            If IsDBNull(m_row("c059")) Then Return False
            Return m_row("c059")
        End Get
        Set(ByVal value As Boolean)
            ' The setter writes without checking RowState, so on a deleted row this line throws.
            ' Callers that loop over rows must skip deleted ones before setting c059.
            m_row("c059") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c060() As Boolean
        Get
            If IsDBNull(m_row("c060")) Then Return False
            Return m_row("c060")
        End Get
        Set(ByVal value As Boolean)
            ' If this write replaced a DBNull in c060, RejectChanges restores the DBNull and the
            ' getter then reports False from the null check again.
            m_row("c060") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c061() As Boolean
        Get
            ' The getter, the return and the setter each carry their own "c061" string. Changing
            ' the column name in only one of them splits reads from writes.
            If IsDBNull(m_row("c061")) Then Return False
            Return m_row("c061")
        End Get
        Set(ByVal value As Boolean)
            m_row("c061") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c062() As Boolean
        Get
            ' An unknown column name throws here before the null test. A table without c062 cannot
            ' be read through this property at all.
            If IsDBNull(m_row("c062")) Then Return False
            Return m_row("c062")
        End Get
        Set(ByVal value As Boolean)
            m_row("c062") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c063() As Boolean
        Get
            If IsDBNull(m_row("c063")) Then Return False
            ' Worked example for c063: an integer 5 returns True, 0 returns False, and a Boolean
            ' True returns True unchanged.
            Return m_row("c063")
        End Get
        Set(ByVal value As Boolean)
            m_row("c063") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c064() As Boolean
        Get
            If IsDBNull(m_row("c064")) Then Return False
            Return m_row("c064")
        End Get
        Set(ByVal value As Boolean)
            ' Writing c064 on an Unchanged row flips it to Modified, so it appears in the table's
            ' GetChanges until AcceptChanges runs.
            m_row("c064") = value
        End Set
    End Property

    ''' <summary>
    ''' Like the other flags, c065 pairs a text-box type with a checkbox grid column in its editor
    ''' attribute. Changing only this block would make c065 show differently from the rest.
    ''' </summary>
    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c065() As Boolean
        Get
            If IsDBNull(m_row("c065")) Then Return False
            Return m_row("c065")
        End Get
        Set(ByVal value As Boolean)
            m_row("c065") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c066() As Boolean
        Get
            ' A new row from NewRow has c066 set to the column's default, DBNull unless specified,
            ' so the property reads False until the first assignment.
            If IsDBNull(m_row("c066")) Then Return False
            Return m_row("c066")
        End Get
        Set(ByVal value As Boolean)
            m_row("c066") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c067() As Boolean
        Get
            If IsDBNull(m_row("c067")) Then Return False
            ' A Decimal c067 of -0.5 converts to True. Only an exact zero gives False, so no sign
            ' or size rule applies.
            Return m_row("c067")
        End Get
        Set(ByVal value As Boolean)
            m_row("c067") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c068() As Boolean
        Get
            If IsDBNull(m_row("c068")) Then Return False
            Return m_row("c068")
        End Get
        Set(ByVal value As Boolean)
            ' Inside a BeginEdit block the value written to c068 is proposed. It becomes current
            ' on EndEdit and is discarded by CancelEdit.
            m_row("c068") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c069() As Boolean
        Get
            ' Calling the c069 getter on an Unchanged row leaves it Unchanged. Reading has no
            ' effect on change tracking.
            If IsDBNull(m_row("c069")) Then Return False
            Return m_row("c069")
        End Get
        Set(ByVal value As Boolean)
            m_row("c069") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c070() As Boolean
        Get
            If IsDBNull(m_row("c070")) Then Return False
            ' The DBNull case returned above, so this line converts a real stored value for c070.
            ' A False means false or zero is stored.
            Return m_row("c070")
        End Get
        Set(ByVal value As Boolean)
            m_row("c070") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c071() As Boolean
        Get
            If IsDBNull(m_row("c071")) Then Return False
            Return m_row("c071")
        End Get
        Set(ByVal value As Boolean)
            ' On a deleted row, this assignment to c071 throws a DeletedRowInaccessibleException.
            ' The row must not be Deleted when the setter runs.
            m_row("c071") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c072() As Boolean
        Get
            If IsDBNull(m_row("c072")) Then Return False
            Return m_row("c072")
        End Get
        Set(ByVal value As Boolean)
            ' RejectChanges undoes this write to c072 and restores its original value, which may
            ' be DBNull, provided AcceptChanges has not run since.
            m_row("c072") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c073() As Boolean
        Get
            ' "c073" appears here, on the next line and in the setter. Editing one occurrence
            ' without the others makes the property read one column and write another.
            If IsDBNull(m_row("c073")) Then Return False
            Return m_row("c073")
        End Get
        Set(ByVal value As Boolean)
            m_row("c073") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c074() As Boolean
        Get
            ' If "c074" is missing from the table, this indexer throws an ArgumentException. The
            ' null check does not protect against a missing column.
            If IsDBNull(m_row("c074")) Then Return False
            Return m_row("c074")
        End Get
        Set(ByVal value As Boolean)
            m_row("c074") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c075() As Boolean
        Get
            If IsDBNull(m_row("c075")) Then Return False
            ' Worked example for c075: stored 1 returns True, stored 0 returns False, and stored
            ' -1 returns True, because every nonzero integer converts to True.
            Return m_row("c075")
        End Get
        Set(ByVal value As Boolean)
            m_row("c075") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c076() As Boolean
        Get
            If IsDBNull(m_row("c076")) Then Return False
            Return m_row("c076")
        End Get
        Set(ByVal value As Boolean)
            ' An assignment to c076 on an Unchanged row makes it Modified, so the row is included
            ' the next time the table's GetChanges is called.
            m_row("c076") = value
        End Set
    End Property

    ''' <summary>
    ''' The category and blank display name on c077 match every other flag, so only the property
    ''' name c077 identifies this flag in a property grid.
    ''' </summary>
    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c077() As Boolean
        Get
            If IsDBNull(m_row("c077")) Then Return False
            Return m_row("c077")
        End Get
        Set(ByVal value As Boolean)
            m_row("c077") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c078() As Boolean
        Get
            ' DBNull is the usual content of c078 on a row created by NewRow with no column
            ' default, and this line reports it as False.
            If IsDBNull(m_row("c078")) Then Return False
            Return m_row("c078")
        End Get
        Set(ByVal value As Boolean)
            m_row("c078") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c079() As Boolean
        Get
            If IsDBNull(m_row("c079")) Then Return False
            ' A floating-point c079 holding 0.0001 returns True. No threshold is applied; zero is
            ' the only value that converts to False.
            Return m_row("c079")
        End Get
        Set(ByVal value As Boolean)
            m_row("c079") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c080() As Boolean
        Get
            If IsDBNull(m_row("c080")) Then Return False
            Return m_row("c080")
        End Get
        Set(ByVal value As Boolean)
            ' While the row is in BeginEdit, writing c080 changes only the proposed value. A
            ' CancelEdit afterwards puts back the value from before the edit.
            m_row("c080") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c081() As Boolean
        Get
            ' Reading c081 is free of side effects on the row. RowState and the original values
            ' stay the same however often the getter runs.
            If IsDBNull(m_row("c081")) Then Return False
            Return m_row("c081")
        End Get
        Set(ByVal value As Boolean)
            m_row("c081") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c082() As Boolean
        Get
            If IsDBNull(m_row("c082")) Then Return False
            ' Reaching this line means c082 is not null. The result is False only when the stored
            ' value itself is false or zero.
            Return m_row("c082")
        End Get
        Set(ByVal value As Boolean)
            m_row("c082") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c083() As Boolean
        Get
            If IsDBNull(m_row("c083")) Then Return False
            Return m_row("c083")
        End Get
        Set(ByVal value As Boolean)
            ' The setter assumes the row is not Deleted. Writing c083 to a deleted row throws a
            ' DeletedRowInaccessibleException.
            m_row("c083") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c084() As Boolean
        Get
            If IsDBNull(m_row("c084")) Then Return False
            Return m_row("c084")
        End Get
        Set(ByVal value As Boolean)
            ' The value replaced in c084, including DBNull, stays as the original version until
            ' AcceptChanges, so RejectChanges can restore it.
            m_row("c084") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c085() As Boolean
        Get
            ' Each of the three "c085" strings is looked up separately. Renaming the column
            ' requires editing all of them, or the getter and setter drift apart.
            If IsDBNull(m_row("c085")) Then Return False
            Return m_row("c085")
        End Get
        Set(ByVal value As Boolean)
            m_row("c085") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c086() As Boolean
        Get
            ' A table lacking the c086 column throws an ArgumentException here on read, before any
            ' DBNull handling takes place.
            If IsDBNull(m_row("c086")) Then Return False
            Return m_row("c086")
        End Get
        Set(ByVal value As Boolean)
            m_row("c086") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c087() As Boolean
        Get
            If IsDBNull(m_row("c087")) Then Return False
            ' Worked example for c087: 0 returns False, while 1, 2 and -3 all return True. The
            ' conversion checks only for zero.
            Return m_row("c087")
        End Get
        Set(ByVal value As Boolean)
            m_row("c087") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c088() As Boolean
        Get
            If IsDBNull(m_row("c088")) Then Return False
            Return m_row("c088")
        End Get
        Set(ByVal value As Boolean)
            ' Setting c088 on an Unchanged row changes RowState to Modified. An Added or Modified
            ' row keeps its state.
            m_row("c088") = value
        End Set
    End Property

    ''' <summary>
    ''' The display name of c089 is the same one-character blank as every other flag, so a new grid
    ''' column for it looks the same as its neighbours.
    ''' </summary>
    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c089() As Boolean
        Get
            If IsDBNull(m_row("c089")) Then Return False
            Return m_row("c089")
        End Get
        Set(ByVal value As Boolean)
            m_row("c089") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c090() As Boolean
        Get
            ' c090 on a row straight from NewRow holds the column default, DBNull if none is set,
            ' and this check makes it read False.
            If IsDBNull(m_row("c090")) Then Return False
            Return m_row("c090")
        End Get
        Set(ByVal value As Boolean)
            m_row("c090") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c091() As Boolean
        Get
            If IsDBNull(m_row("c091")) Then Return False
            ' A Decimal c091 of 0.1 gives True and 0 gives False. The amount is not rounded before
            ' the zero test.
            Return m_row("c091")
        End Get
        Set(ByVal value As Boolean)
            m_row("c091") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c092() As Boolean
        Get
            If IsDBNull(m_row("c092")) Then Return False
            Return m_row("c092")
        End Get
        Set(ByVal value As Boolean)
            ' If BeginEdit is active, the write to c092 is proposed until EndEdit. The getter
            ' shows it right away because it reads the proposed version during the edit.
            m_row("c092") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c093() As Boolean
        Get
            ' The c093 getter only reads, so it never moves the row out of the Unchanged state.
            If IsDBNull(m_row("c093")) Then Return False
            Return m_row("c093")
        End Get
        Set(ByVal value As Boolean)
            m_row("c093") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c094() As Boolean
        Get
            If IsDBNull(m_row("c094")) Then Return False
            ' Nulls were turned into False above, so this line handles only stored values of c094.
            ' False here means the stored value is false or zero.
            Return m_row("c094")
        End Get
        Set(ByVal value As Boolean)
            m_row("c094") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c095() As Boolean
        Get
            If IsDBNull(m_row("c095")) Then Return False
            Return m_row("c095")
        End Get
        Set(ByVal value As Boolean)
            ' Writing c095 to a deleted row throws a DeletedRowInaccessibleException. The setter
            ' does not guard against that state.
            m_row("c095") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c096() As Boolean
        Get
            If IsDBNull(m_row("c096")) Then Return False
            Return m_row("c096")
        End Get
        Set(ByVal value As Boolean)
            ' RejectChanges restores the c096 value from before this write, DBNull included, until
            ' AcceptChanges makes the new value the original.
            m_row("c096") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c097() As Boolean
        Get
            ' The string "c097" is used three times in this property. All three must change
            ' together if the column is renamed.
            If IsDBNull(m_row("c097")) Then Return False
            Return m_row("c097")
        End Get
        Set(ByVal value As Boolean)
            m_row("c097") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c098() As Boolean
        Get
            ' This indexer throws an ArgumentException when the row's table has no "c098" column,
            ' so a missing column is never reported as False.
            If IsDBNull(m_row("c098")) Then Return False
            Return m_row("c098")
        End Get
        Set(ByVal value As Boolean)
            m_row("c098") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c099() As Boolean
        Get
            If IsDBNull(m_row("c099")) Then Return False
            ' Worked example for c099: stored 10 returns True and stored 0 returns False. A
            ' Boolean column returns its own value unchanged.
            Return m_row("c099")
        End Get
        Set(ByVal value As Boolean)
            m_row("c099") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c100() As Boolean
        Get
            If IsDBNull(m_row("c100")) Then Return False
            Return m_row("c100")
        End Get
        Set(ByVal value As Boolean)
            ' Assigning c100 on an Unchanged row moves it to Modified. That is enough for the row
            ' to appear in GetChanges until AcceptChanges runs.
            m_row("c100") = value
        End Set
    End Property

    ''' <summary>
    ''' The editor attribute on c101 is identical to that of every other flag. Any change to the
    ''' editor or column type must be repeated in all 200 blocks.
    ''' </summary>
    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c101() As Boolean
        Get
            If IsDBNull(m_row("c101")) Then Return False
            Return m_row("c101")
        End Get
        Set(ByVal value As Boolean)
            m_row("c101") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c102() As Boolean
        Get
            ' A NewRow row holds DBNull in c102 unless the column has a default, so it reads False
            ' until assigned.
            If IsDBNull(m_row("c102")) Then Return False
            Return m_row("c102")
        End Get
        Set(ByVal value As Boolean)
            m_row("c102") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c103() As Boolean
        Get
            If IsDBNull(m_row("c103")) Then Return False
            ' A Double c103 of -2.5 returns True. Only a value equal to zero returns False,
            ' whatever its sign or size.
            Return m_row("c103")
        End Get
        Set(ByVal value As Boolean)
            m_row("c103") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c104() As Boolean
        Get
            If IsDBNull(m_row("c104")) Then Return False
            Return m_row("c104")
        End Get
        Set(ByVal value As Boolean)
            ' During an edit opened with BeginEdit, writing c104 sets the proposed version.
            ' EndEdit keeps it and CancelEdit discards it.
            m_row("c104") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c105() As Boolean
        Get
            ' Reading c105 changes nothing in the row, so a getter call never adds the row to
            ' GetChanges.
            If IsDBNull(m_row("c105")) Then Return False
            Return m_row("c105")
        End Get
        Set(ByVal value As Boolean)
            m_row("c105") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c106() As Boolean
        Get
            If IsDBNull(m_row("c106")) Then Return False
            ' A False from here is a stored false or zero in c106, because DBNull was answered
            ' False by the line above.
            Return m_row("c106")
        End Get
        Set(ByVal value As Boolean)
            m_row("c106") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c107() As Boolean
        Get
            If IsDBNull(m_row("c107")) Then Return False
            Return m_row("c107")
        End Get
        Set(ByVal value As Boolean)
            ' On a deleted row this assignment throws a DeletedRowInaccessibleException, so
            ' deleted rows must be filtered out before writing c107.
            m_row("c107") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c108() As Boolean
        Get
            If IsDBNull(m_row("c108")) Then Return False
            Return m_row("c108")
        End Get
        Set(ByVal value As Boolean)
            ' The original c108 value, DBNull or not, can be brought back by RejectChanges until
            ' AcceptChanges is called.
            m_row("c108") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c109() As Boolean
        Get
            ' The getter, the return and the setter each name "c109" separately. Keeping them
            ' identical is what binds this property to one column.
            If IsDBNull(m_row("c109")) Then Return False
            Return m_row("c109")
        End Get
        Set(ByVal value As Boolean)
            m_row("c109") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c110() As Boolean
        Get
            ' If the table lacks column "c110", reading this property throws at this line with an
            ' ArgumentException rather than returning False.
            If IsDBNull(m_row("c110")) Then Return False
            Return m_row("c110")
        End Get
        Set(ByVal value As Boolean)
            m_row("c110") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c111() As Boolean
        Get
            If IsDBNull(m_row("c111")) Then Return False
            ' Worked example for c111: an integer 4 returns True and 0 returns False. A Boolean
            ' column passes its True or False straight through.
            Return m_row("c111")
        End Get
        Set(ByVal value As Boolean)
            m_row("c111") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c112() As Boolean
        Get
            If IsDBNull(m_row("c112")) Then Return False
            Return m_row("c112")
        End Get
        Set(ByVal value As Boolean)
            ' The first write to c112 on an Unchanged row changes RowState to Modified. Later
            ' writes leave it Modified.
            m_row("c112") = value
        End Set
    End Property

    ''' <summary>
    ''' c113 carries the same attribute block as every other flag. In a property grid only its
    ''' property name tells it apart from c112 or c114.
    ''' </summary>
    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c113() As Boolean
        Get
            If IsDBNull(m_row("c113")) Then Return False
            Return m_row("c113")
        End Get
        Set(ByVal value As Boolean)
            m_row("c113") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c114() As Boolean
        Get
            ' NewRow gives c114 the column default, usually DBNull, so a brand-new row reads False
            ' here before any value is set.
            If IsDBNull(m_row("c114")) Then Return False
            Return m_row("c114")
        End Get
        Set(ByVal value As Boolean)
            m_row("c114") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c115() As Boolean
        Get
            If IsDBNull(m_row("c115")) Then Return False
            ' A Decimal c115 holding 0.0 returns False and 0.3 returns True. The test is for zero
            ' only.
            Return m_row("c115")
        End Get
        Set(ByVal value As Boolean)
            m_row("c115") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c116() As Boolean
        Get
            If IsDBNull(m_row("c116")) Then Return False
            Return m_row("c116")
        End Get
        Set(ByVal value As Boolean)
            ' Writing c116 inside BeginEdit updates the proposed value. CancelEdit restores the
            ' prior value, and EndEdit makes the new one current.
            m_row("c116") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c117() As Boolean
        Get
            ' The getter is read-only toward the row, so reading c117 cannot change RowState or
            ' the original values.
            If IsDBNull(m_row("c117")) Then Return False
            Return m_row("c117")
        End Get
        Set(ByVal value As Boolean)
            m_row("c117") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c118() As Boolean
        Get
            If IsDBNull(m_row("c118")) Then Return False
            ' Only a non-null c118 gets here. True means a stored true or nonzero value, and False
            ' means false or zero.
            Return m_row("c118")
        End Get
        Set(ByVal value As Boolean)
            m_row("c118") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c119() As Boolean
        Get
            If IsDBNull(m_row("c119")) Then Return False
            Return m_row("c119")
        End Get
        Set(ByVal value As Boolean)
            ' This write to c119 throws a DeletedRowInaccessibleException if the row has been
            ' deleted. The setter does no state check of its own.
            m_row("c119") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c120() As Boolean
        Get
            If IsDBNull(m_row("c120")) Then Return False
            Return m_row("c120")
        End Get
        Set(ByVal value As Boolean)
            ' If c120 was DBNull before this write, RejectChanges brings the DBNull back, and the
            ' getter then returns False through the null check again.
            m_row("c120") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c121() As Boolean
        Get
            ' "c121" appears in this line, the return and the setter. A rename that misses one of
            ' them makes that access use a different or missing column.
            If IsDBNull(m_row("c121")) Then Return False
            Return m_row("c121")
        End Get
        Set(ByVal value As Boolean)
            m_row("c121") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c122() As Boolean
        Get
            ' A missing c122 column makes the indexer throw an ArgumentException here, before
            ' IsDBNull can turn anything into False.
            If IsDBNull(m_row("c122")) Then Return False
            Return m_row("c122")
        End Get
        Set(ByVal value As Boolean)
            m_row("c122") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c123() As Boolean
        Get
            If IsDBNull(m_row("c123")) Then Return False
            ' Worked example for c123: 1 returns True, 0 returns False and -7 returns True. Every
            ' nonzero number converts to True.
            Return m_row("c123")
        End Get
        Set(ByVal value As Boolean)
            m_row("c123") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c124() As Boolean
        Get
            If IsDBNull(m_row("c124")) Then Return False
            Return m_row("c124")
        End Get
        Set(ByVal value As Boolean)
            ' Assigning c124 on an Unchanged row makes it Modified. Rows already Added or Modified
            ' keep their state.
            m_row("c124") = value
        End Set
    End Property

    ''' <summary>
    ''' The flag c125 uses the same category, description and blank display name as the rest. Its
    ''' property name is the only visible difference.
    ''' </summary>
    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c125() As Boolean
        Get
            If IsDBNull(m_row("c125")) Then Return False
            Return m_row("c125")
        End Get
        Set(ByVal value As Boolean)
            m_row("c125") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c126() As Boolean
        Get
            ' A row from NewRow holds DBNull in c126 unless a default is defined, so the property
            ' returns False until a value is written.
            If IsDBNull(m_row("c126")) Then Return False
            Return m_row("c126")
        End Get
        Set(ByVal value As Boolean)
            m_row("c126") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c127() As Boolean
        Get
            If IsDBNull(m_row("c127")) Then Return False
            ' A floating-point c127 of 0.75 returns True and exactly 0 returns False. The
            ' conversion does not round.
            Return m_row("c127")
        End Get
        Set(ByVal value As Boolean)
            m_row("c127") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c128() As Boolean
        Get
            If IsDBNull(m_row("c128")) Then Return False
            Return m_row("c128")
        End Get
        Set(ByVal value As Boolean)
            ' With BeginEdit active, the value written to c128 is proposed. The getter already
            ' sees it, and CancelEdit would undo it.
            m_row("c128") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c129() As Boolean
        Get
            ' Reading c129 leaves the row unchanged, so RowState stays as it was loaded.
            If IsDBNull(m_row("c129")) Then Return False
            Return m_row("c129")
        End Get
        Set(ByVal value As Boolean)
            m_row("c129") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c130() As Boolean
        Get
            If IsDBNull(m_row("c130")) Then Return False
            ' DBNull was handled above, so c130's stored value is converted here. False means
            ' false or zero is stored.
            Return m_row("c130")
        End Get
        Set(ByVal value As Boolean)
            m_row("c130") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c131() As Boolean
        Get
            If IsDBNull(m_row("c131")) Then Return False
            Return m_row("c131")
        End Get
        Set(ByVal value As Boolean)
            ' Assigning c131 to a deleted row throws a DeletedRowInaccessibleException. Only rows
            ' that are not Deleted can be written.
            m_row("c131") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c132() As Boolean
        Get
            If IsDBNull(m_row("c132")) Then Return False
            Return m_row("c132")
        End Get
        Set(ByVal value As Boolean)
            ' Until AcceptChanges, RejectChanges restores whatever c132 held before this write,
            ' including DBNull.
            m_row("c132") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c133() As Boolean
        Get
            ' Three strings name c133 in this property. All must match the column for reads and
            ' writes to reach the same value.
            If IsDBNull(m_row("c133")) Then Return False
            Return m_row("c133")
        End Get
        Set(ByVal value As Boolean)
            m_row("c133") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c134() As Boolean
        Get
            ' A table without "c134" throws an ArgumentException here on read, so this property
            ' cannot hide a missing column as False.
            If IsDBNull(m_row("c134")) Then Return False
            Return m_row("c134")
        End Get
        Set(ByVal value As Boolean)
            m_row("c134") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c135() As Boolean
        Get
            If IsDBNull(m_row("c135")) Then Return False
            ' Worked example for c135: stored 8 returns True and stored 0 returns False. A stored
            ' Boolean returns as it is.
            Return m_row("c135")
        End Get
        Set(ByVal value As Boolean)
            m_row("c135") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c136() As Boolean
        Get
            If IsDBNull(m_row("c136")) Then Return False
            Return m_row("c136")
        End Get
        Set(ByVal value As Boolean)
            ' Setting c136 on an Unchanged row changes RowState to Modified, and the row then
            ' appears in the table's GetChanges.
            m_row("c136") = value
        End Set
    End Property

    ''' <summary>
    ''' Copying the block for c137 keeps its appearance in line with the other flags. The three
    ''' strings inside must still be changed to "c137".
    ''' </summary>
    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c137() As Boolean
        Get
            If IsDBNull(m_row("c137")) Then Return False
            Return m_row("c137")
        End Get
        Set(ByVal value As Boolean)
            m_row("c137") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c138() As Boolean
        Get
            ' The default content of c138 on a NewRow row is the column default, DBNull when none
            ' is set, and this line reports it as False.
            If IsDBNull(m_row("c138")) Then Return False
            Return m_row("c138")
        End Get
        Set(ByVal value As Boolean)
            m_row("c138") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c139() As Boolean
        Get
            If IsDBNull(m_row("c139")) Then Return False
            ' A Decimal c139 of 0.05 returns True. Only zero returns False, with no rounding
            ' first.
            Return m_row("c139")
        End Get
        Set(ByVal value As Boolean)
            m_row("c139") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c140() As Boolean
        Get
            If IsDBNull(m_row("c140")) Then Return False
            Return m_row("c140")
        End Get
        Set(ByVal value As Boolean)
            ' Inside BeginEdit, writing c140 sets only the proposed version. EndEdit commits it
            ' and CancelEdit discards it.
            m_row("c140") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c141() As Boolean
        Get
            ' The getter does not modify the row, so reading c141 never changes RowState.
            If IsDBNull(m_row("c141")) Then Return False
            Return m_row("c141")
        End Get
        Set(ByVal value As Boolean)
            m_row("c141") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c142() As Boolean
        Get
            If IsDBNull(m_row("c142")) Then Return False
            ' This line sees only non-null c142 values. A False result means the stored value is
            ' false or zero.
            Return m_row("c142")
        End Get
        Set(ByVal value As Boolean)
            m_row("c142") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c143() As Boolean
        Get
            If IsDBNull(m_row("c143")) Then Return False
            Return m_row("c143")
        End Get
        Set(ByVal value As Boolean)
            ' The setter does not check for deletion. Writing c143 to a deleted row throws a
            ' DeletedRowInaccessibleException.
            m_row("c143") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c144() As Boolean
        Get
            If IsDBNull(m_row("c144")) Then Return False
            Return m_row("c144")
        End Get
        Set(ByVal value As Boolean)
            ' The c144 value replaced here, DBNull included, can be restored by RejectChanges
            ' until AcceptChanges runs.
            m_row("c144") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c145() As Boolean
        Get
            ' "c145" is repeated on the next line and in the setter. Renaming needs all three
            ' edits, or reads and writes use different columns.
            If IsDBNull(m_row("c145")) Then Return False
            Return m_row("c145")
        End Get
        Set(ByVal value As Boolean)
            m_row("c145") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c146() As Boolean
        Get
            ' An absent c146 column throws an ArgumentException at this indexer, so the False
            ' default applies only to a null value.
            If IsDBNull(m_row("c146")) Then Return False
            Return m_row("c146")
        End Get
        Set(ByVal value As Boolean)
            m_row("c146") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c147() As Boolean
        Get
            If IsDBNull(m_row("c147")) Then Return False
            ' Worked example for c147: 1 and -1 both return True, and 0 returns False. Only zero
            ' converts to False.
            Return m_row("c147")
        End Get
        Set(ByVal value As Boolean)
            m_row("c147") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c148() As Boolean
        Get
            If IsDBNull(m_row("c148")) Then Return False
            Return m_row("c148")
        End Get
        Set(ByVal value As Boolean)
            ' Writing c148 on an Unchanged row moves it to Modified. An Added row stays Added.
            m_row("c148") = value
        End Set
    End Property

    ''' <summary>
    ''' The display name on c149 is the same blank character as on every flag. Tooling that lists
    ''' display names shows 200 identical entries.
    ''' </summary>
    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c149() As Boolean
        Get
            If IsDBNull(m_row("c149")) Then Return False
            Return m_row("c149")
        End Get
        Set(ByVal value As Boolean)
            m_row("c149") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c150() As Boolean
        Get
            ' A NewRow row has c150 at its column default, DBNull if none is set, so it reads
            ' False here until assigned.
            If IsDBNull(m_row("c150")) Then Return False
            Return m_row("c150")
        End Get
        Set(ByVal value As Boolean)
            m_row("c150") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c151() As Boolean
        Get
            If IsDBNull(m_row("c151")) Then Return False
            ' A Double c151 of 1e-6 returns True. Any nonzero value, however small, converts to
            ' True.
            Return m_row("c151")
        End Get
        Set(ByVal value As Boolean)
            m_row("c151") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c152() As Boolean
        Get
            If IsDBNull(m_row("c152")) Then Return False
            Return m_row("c152")
        End Get
        Set(ByVal value As Boolean)
            ' If the row is between BeginEdit and EndEdit, writing c152 changes the proposed
            ' value. CancelEdit restores the earlier one.
            m_row("c152") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c153() As Boolean
        Get
            ' Reading c153 has no effect on change tracking, so the row stays Unchanged when only
            ' the getter is used.
            If IsDBNull(m_row("c153")) Then Return False
            Return m_row("c153")
        End Get
        Set(ByVal value As Boolean)
            m_row("c153") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c154() As Boolean
        Get
            If IsDBNull(m_row("c154")) Then Return False
            ' A False here comes from the stored c154 value itself, since a DBNull was already
            ' turned into False above.
            Return m_row("c154")
        End Get
        Set(ByVal value As Boolean)
            m_row("c154") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c155() As Boolean
        Get
            If IsDBNull(m_row("c155")) Then Return False
            Return m_row("c155")
        End Get
        Set(ByVal value As Boolean)
            ' Writing c155 throws on a deleted row with a DeletedRowInaccessibleException. The
            ' caller must make sure the row is not Deleted.
            m_row("c155") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c156() As Boolean
        Get
            If IsDBNull(m_row("c156")) Then Return False
            Return m_row("c156")
        End Get
        Set(ByVal value As Boolean)
            ' RejectChanges puts back c156's previous value, DBNull included, as long as
            ' AcceptChanges has not run since this write.
            m_row("c156") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c157() As Boolean
        Get
            ' The three "c157" strings in this property must be kept identical. They are the only
            ' link between the property and its column.
            If IsDBNull(m_row("c157")) Then Return False
            Return m_row("c157")
        End Get
        Set(ByVal value As Boolean)
            m_row("c157") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c158() As Boolean
        Get
            ' If the row's table has no column "c158", this line throws an ArgumentException
            ' before the null check runs.
            If IsDBNull(m_row("c158")) Then Return False
            Return m_row("c158")
        End Get
        Set(ByVal value As Boolean)
            m_row("c158") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c159() As Boolean
        Get
            If IsDBNull(m_row("c159")) Then Return False
            ' Worked example for c159: stored 6 returns True and stored 0 returns False. A Boolean
            ' True returns True.
            Return m_row("c159")
        End Get
        Set(ByVal value As Boolean)
            m_row("c159") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c160() As Boolean
        Get
            If IsDBNull(m_row("c160")) Then Return False
            Return m_row("c160")
        End Get
        Set(ByVal value As Boolean)
            ' Assigning c160 on an Unchanged row makes it Modified, so a later GetChanges includes
            ' this row.
            m_row("c160") = value
        End Set
    End Property

    ''' <summary>
    ''' c161's attribute block repeats the shared category and editor. A change to how flags display
    ''' must be made here and in every other block.
    ''' </summary>
    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c161() As Boolean
        Get
            If IsDBNull(m_row("c161")) Then Return False
            Return m_row("c161")
        End Get
        Set(ByVal value As Boolean)
            m_row("c161") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c162() As Boolean
        Get
            ' After NewRow, c162 holds the column default, DBNull unless set, and this check makes
            ' the property return False.
            If IsDBNull(m_row("c162")) Then Return False
            Return m_row("c162")
        End Get
        Set(ByVal value As Boolean)
            m_row("c162") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c163() As Boolean
        Get
            If IsDBNull(m_row("c163")) Then Return False
            ' A Decimal c163 of -0.01 returns True. Zero is the only value that gives False.
            Return m_row("c163")
        End Get
        Set(ByVal value As Boolean)
            m_row("c163") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c164() As Boolean
        Get
            If IsDBNull(m_row("c164")) Then Return False
            Return m_row("c164")
        End Get
        Set(ByVal value As Boolean)
            ' During BeginEdit, writing c164 updates the proposed value. EndEdit keeps it and
            ' CancelEdit throws it away.
            m_row("c164") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c165() As Boolean
        Get
            ' The c165 getter does not write to the row, so reading it has no effect on RowState.
            If IsDBNull(m_row("c165")) Then Return False
            Return m_row("c165")
        End Get
        Set(ByVal value As Boolean)
            m_row("c165") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c166() As Boolean
        Get
            If IsDBNull(m_row("c166")) Then Return False
            ' Since DBNull returned above, this converts a real c166 value. False means a stored
            ' false or zero.
            Return m_row("c166")
        End Get
        Set(ByVal value As Boolean)
            m_row("c166") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c167() As Boolean
        Get
            If IsDBNull(m_row("c167")) Then Return False
            Return m_row("c167")
        End Get
        Set(ByVal value As Boolean)
            ' On a deleted row, assigning c167 throws a DeletedRowInaccessibleException. The
            ' setter has no guard for that state.
            m_row("c167") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c168() As Boolean
        Get
            If IsDBNull(m_row("c168")) Then Return False
            Return m_row("c168")
        End Get
        Set(ByVal value As Boolean)
            ' The original c168 value, DBNull or not, is kept until AcceptChanges, so
            ' RejectChanges can undo this assignment.
            m_row("c168") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c169() As Boolean
        Get
            ' "c169" is looked up here, in the return and in the setter. Each string must be
            ' updated if the column is renamed.
            If IsDBNull(m_row("c169")) Then Return False
            Return m_row("c169")
        End Get
        Set(ByVal value As Boolean)
            m_row("c169") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c170() As Boolean
        Get
            ' Reading this property on a table without c170 throws an ArgumentException here, so
            ' the property never reports a missing column as False.
            If IsDBNull(m_row("c170")) Then Return False
            Return m_row("c170")
        End Get
        Set(ByVal value As Boolean)
            m_row("c170") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c171() As Boolean
        Get
            If IsDBNull(m_row("c171")) Then Return False
            ' Worked example for c171: 0 returns False and 12 returns True. Any nonzero integer
            ' converts to True.
            Return m_row("c171")
        End Get
        Set(ByVal value As Boolean)
            m_row("c171") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c172() As Boolean
        Get
            If IsDBNull(m_row("c172")) Then Return False
            Return m_row("c172")
        End Get
        Set(ByVal value As Boolean)
            ' Setting c172 on an Unchanged row changes RowState to Modified. The earlier value
            ' stays as the original version.
            m_row("c172") = value
        End Set
    End Property

    ''' <summary>
    ''' The c173 block must keep the same attributes as the others and use "c173" in all three
    ''' column strings inside the property.
    ''' </summary>
    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c173() As Boolean
        Get
            If IsDBNull(m_row("c173")) Then Return False
            Return m_row("c173")
        End Get
        Set(ByVal value As Boolean)
            m_row("c173") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c174() As Boolean
        Get
            ' A row from NewRow has c174 at the column default, DBNull unless set, so it reads
            ' False before any assignment.
            If IsDBNull(m_row("c174")) Then Return False
            Return m_row("c174")
        End Get
        Set(ByVal value As Boolean)
            m_row("c174") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c175() As Boolean
        Get
            If IsDBNull(m_row("c175")) Then Return False
            ' A Double c175 of 0.5 returns True and 0.0 returns False. The conversion only tests
            ' for zero.
            Return m_row("c175")
        End Get
        Set(ByVal value As Boolean)
            m_row("c175") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c176() As Boolean
        Get
            If IsDBNull(m_row("c176")) Then Return False
            Return m_row("c176")
        End Get
        Set(ByVal value As Boolean)
            ' Within BeginEdit, the c176 write is proposed. The getter already returns it, and
            ' CancelEdit restores the previous value.
            m_row("c176") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c177() As Boolean
        Get
            ' Calling the c177 getter never changes the row. RowState stays as it was.
            If IsDBNull(m_row("c177")) Then Return False
            Return m_row("c177")
        End Get
        Set(ByVal value As Boolean)
            m_row("c177") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c178() As Boolean
        Get
            If IsDBNull(m_row("c178")) Then Return False
            ' Only non-null c178 values reach this line. False means the stored value is false or
            ' zero.
            Return m_row("c178")
        End Get
        Set(ByVal value As Boolean)
            m_row("c178") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c179() As Boolean
        Get
            If IsDBNull(m_row("c179")) Then Return False
            Return m_row("c179")
        End Get
        Set(ByVal value As Boolean)
            ' Writing c179 to a deleted row throws a DeletedRowInaccessibleException. The setter
            ' assumes the row is live.
            m_row("c179") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c180() As Boolean
        Get
            If IsDBNull(m_row("c180")) Then Return False
            Return m_row("c180")
        End Get
        Set(ByVal value As Boolean)
            ' RejectChanges restores c180's value from before this write, DBNull included, until
            ' AcceptChanges is called.
            m_row("c180") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c181() As Boolean
        Get
            ' Three "c181" strings tie this property to its column. If they differ, reads and
            ' writes hit different columns.
            If IsDBNull(m_row("c181")) Then Return False
            Return m_row("c181")
        End Get
        Set(ByVal value As Boolean)
            m_row("c181") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c182() As Boolean
        Get
            ' A table missing c182 throws an ArgumentException at this line, not a DBNull-related
            ' error.
            If IsDBNull(m_row("c182")) Then Return False
            Return m_row("c182")
        End Get
        Set(ByVal value As Boolean)
            m_row("c182") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c183() As Boolean
        Get
            If IsDBNull(m_row("c183")) Then Return False
            ' Worked example for c183: 9 returns True, 0 returns False and -9 returns True,
            ' because only zero converts to False.
            Return m_row("c183")
        End Get
        Set(ByVal value As Boolean)
            m_row("c183") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c184() As Boolean
        Get
            If IsDBNull(m_row("c184")) Then Return False
            Return m_row("c184")
        End Get
        Set(ByVal value As Boolean)
            ' Writing c184 on an Unchanged row makes it Modified. That row then shows up in
            ' GetChanges.
            m_row("c184") = value
        End Set
    End Property

    ''' <summary>
    ''' The attributes on c185 match every other flag, so its grid column and editor behave like all
    ''' the rest.
    ''' </summary>
    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c185() As Boolean
        Get
            If IsDBNull(m_row("c185")) Then Return False
            Return m_row("c185")
        End Get
        Set(ByVal value As Boolean)
            m_row("c185") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c186() As Boolean
        Get
            ' c186 on a fresh NewRow row holds DBNull unless the column has a default, and the
            ' property reports that as False.
            If IsDBNull(m_row("c186")) Then Return False
            Return m_row("c186")
        End Get
        Set(ByVal value As Boolean)
            m_row("c186") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c187() As Boolean
        Get
            If IsDBNull(m_row("c187")) Then Return False
            ' A Decimal c187 of 2.0 returns True and 0 returns False. The value is not rounded
            ' before the test.
            Return m_row("c187")
        End Get
        Set(ByVal value As Boolean)
            m_row("c187") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c188() As Boolean
        Get
            If IsDBNull(m_row("c188")) Then Return False
            Return m_row("c188")
        End Get
        Set(ByVal value As Boolean)
            ' If BeginEdit is in effect, writing c188 changes only the proposed value. CancelEdit
            ' would restore the earlier one.
            m_row("c188") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c189() As Boolean
        Get
            ' Reading c189 does not alter the row, so the getter is free of change-tracking
            ' effects.
            If IsDBNull(m_row("c189")) Then Return False
            Return m_row("c189")
        End Get
        Set(ByVal value As Boolean)
            m_row("c189") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c190() As Boolean
        Get
            If IsDBNull(m_row("c190")) Then Return False
            ' DBNull returned above, so this line converts a stored c190. A False here reflects a
            ' stored false or zero.
            Return m_row("c190")
        End Get
        Set(ByVal value As Boolean)
            m_row("c190") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c191() As Boolean
        Get
            If IsDBNull(m_row("c191")) Then Return False
            Return m_row("c191")
        End Get
        Set(ByVal value As Boolean)
            ' The setter writes c191 without checking RowState. On a deleted row it throws a
            ' DeletedRowInaccessibleException.
            m_row("c191") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c192() As Boolean
        Get
            If IsDBNull(m_row("c192")) Then Return False
            Return m_row("c192")
        End Get
        Set(ByVal value As Boolean)
            ' Until AcceptChanges, RejectChanges can put back c192's prior value, including a
            ' DBNull replaced here.
            m_row("c192") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c193() As Boolean
        Get
            ' "c193" is written out three times in this property. A rename must touch all three,
            ' or the getter and setter disagree.
            If IsDBNull(m_row("c193")) Then Return False
            Return m_row("c193")
        End Get
        Set(ByVal value As Boolean)
            m_row("c193") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c194() As Boolean
        Get
            ' If column c194 is absent, this indexer throws an ArgumentException before IsDBNull
            ' runs, so no False is returned.
            If IsDBNull(m_row("c194")) Then Return False
            Return m_row("c194")
        End Get
        Set(ByVal value As Boolean)
            m_row("c194") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c195() As Boolean
        Get
            If IsDBNull(m_row("c195")) Then Return False
            ' Worked example for c195: stored 1 returns True, stored 0 returns False. A Boolean
            ' column passes its value straight through.
            Return m_row("c195")
        End Get
        Set(ByVal value As Boolean)
            m_row("c195") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c196() As Boolean
        Get
            If IsDBNull(m_row("c196")) Then Return False
            Return m_row("c196")
        End Get
        Set(ByVal value As Boolean)
            ' Assigning c196 on an Unchanged row moves it to Modified. An Added row stays Added.
            m_row("c196") = value
        End Set
    End Property

    ''' <summary>
    ''' c197 repeats the shared attribute block. In a property grid it is told apart from c196 and
    ''' c198 only by its property name.
    ''' </summary>
    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c197() As Boolean
        Get
            If IsDBNull(m_row("c197")) Then Return False
            Return m_row("c197")
        End Get
        Set(ByVal value As Boolean)
            m_row("c197") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c198() As Boolean
        Get
            ' A NewRow row holds the column default in c198, DBNull unless one is defined, so this
            ' line returns False until a value is written.
            If IsDBNull(m_row("c198")) Then Return False
            Return m_row("c198")
        End Get
        Set(ByVal value As Boolean)
            m_row("c198") = value
        End Set
    End Property

    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c199() As Boolean
        Get
            If IsDBNull(m_row("c199")) Then Return False
            ' Worked example for c199: 0.0 returns False and 0.2 returns True in a Double column.
            ' Only zero converts to False.
            Return m_row("c199")
        End Get
        Set(ByVal value As Boolean)
            m_row("c199") = value
        End Set
    End Property

    ''' <summary>
    ''' The last flag. There are exactly 200 flags here, so a table with more columns of this kind
    ''' has the extras silently ignored. A table with fewer fails only when a missing flag is
    ''' accessed.
    ''' </summary>
    <System.ComponentModel.Category("1.基本事項"),
     System.ComponentModel.Description(""),
     System.ComponentModel.DisplayName("　"),
     shareLib.clsAttrPropEditor(GetType(shareLib.exTextBox),
                                GetType(DataGridViewCheckBoxColumn))>
    Public Property c200() As Boolean
        Get
            ' Same rule as every other flag: a null column reads as False, and writing the value
            ' back stores False.
            If IsDBNull(m_row("c200")) Then Return False
            ' Worked example for c200: stored 1 returns True, 0 returns False and -1 returns True.
            ' Any nonzero number converts to True.
            Return m_row("c200")
        End Get
        Set(ByVal value As Boolean)
            ' Inside BeginEdit, this write sets c200's proposed value. The getter already sees it,
            ' EndEdit commits it and CancelEdit restores the earlier value.
            m_row("c200") = value
        End Set
    End Property

End Class
