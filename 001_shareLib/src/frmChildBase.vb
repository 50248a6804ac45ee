''' <summary>
''' Base form for dockable child windows built on the DockPanel Suite DockContent class. After
''' designer setup it hands its designer font name and size to clsShare helpers. It keeps two tables
''' of undo and redo lists, each list keyed by any caller-chosen object and created on first access.
''' One system message is swallowed in WndProc. The exExecuting, exIsHandleSelectedChanged and
''' exSelectCode flags are only stored here for callers to set and read.
''' </summary>
Public Class frmChildBase
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

    Private m_bIsHandleSelectedChanged As Boolean = True
    Private m_strSelectCode As String = String.Empty

    ''' <summary>
    ''' Undo and redo are kept in separate tables; no shown code moves entries between them.
    ''' </summary>
    Private m_hashUndo As New Hashtable
    Private m_hashRedo As New Hashtable

    Private m_bExecuting As Boolean = False

    Public Property exExecuting() As Boolean
        Set(ByVal value As Boolean)
            m_bExecuting = value
        End Set
        Get
            Return m_bExecuting
        End Get
    End Property
    ''' <summary>
    ''' Default property, so form(key) returns the undo list itself; callers add and remove entries
    ''' on the returned list directly.
    ''' </summary>
    Default Public ReadOnly Property exUndo(ByVal key As Object) As ArrayList
        Get
            If m_hashUndo.ContainsKey(key) = False Then
                m_hashUndo.Add(key, New ArrayList)
            End If
            Return CType(m_hashUndo(key), ArrayList)
        End Get
    End Property
    ''' <summary>
    ''' Returns Nothing when nIndex is at or past the end; a negative index passes that check and
    ''' makes the ArrayList throw.
    ''' </summary>
    Public ReadOnly Property exGetUndo(ByVal key As Object, ByVal nIndex As Integer) As Object
        Get
            Dim aryList As ArrayList
            If m_hashUndo.ContainsKey(key) = True Then
                aryList = CType(m_hashUndo(key), ArrayList)
            Else
                aryList = New ArrayList
                m_hashUndo.Add(key, aryList)
            End If
            If aryList.Count <= nIndex Then Return Nothing
            Return aryList(nIndex)
        End Get
    End Property
    Public ReadOnly Property exRedo(ByVal key As Object) As ArrayList
        Get
            If m_hashRedo.ContainsKey(key) = False Then
                m_hashRedo.Add(key, New ArrayList)
            End If
            Return CType(m_hashRedo(key), ArrayList)
        End Get
    End Property
    Public ReadOnly Property exGetRedo(ByVal key As Object, ByVal nIndex As Integer) As Object
        Get
            Dim aryList As ArrayList
            If m_hashRedo.ContainsKey(key) = True Then
                aryList = CType(m_hashRedo(key), ArrayList)
            Else
                aryList = New ArrayList
                m_hashRedo.Add(key, aryList)
            End If
            If aryList.Count <= nIndex Then Return Nothing
            Return aryList(nIndex)
        End Get
    End Property

    ''' <summary>
    ''' メニュー上のＸクローズ動作を無効化
    ''' </summary>
    ''' <param name="m"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub WndProc( _
        ByRef m As System.Windows.Forms.Message)
        ' Only a message matching both this id and this parameter is dropped; every other message
        ' goes on to the base handler.
        If (m.Msg = &H112 AndAlso _
            m.WParam.ToInt32() = &HF060) = False Then

            MyBase.WndProc(m)
        End If
    End Sub

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナーで必要です。
        InitializeComponent()

        ' Read after InitializeComponent so the values reflect the designer's font, then passed to
        ' clsShare.fnSetFont before clsShare.fnChangeFont is applied to this form with the same
        ' variables.
        Dim strFont As String = Me.Font.Name
        Dim nSize As Single = Me.Font.Size

        clsShare.fnSetFont(strFont, nSize)
        clsShare.fnChangeFont(Me, strFont, nSize)
    End Sub
    Public Property exIsHandleSelectedChanged() As Boolean
        Set(ByVal value As Boolean)
            m_bIsHandleSelectedChanged = value
        End Set
        Get
            Return m_bIsHandleSelectedChanged
        End Get
    End Property
    Public Property exSelectCode() As String
        Set(ByVal value As String)
            m_strSelectCode = value
        End Set
        Get
            Return m_strSelectCode
        End Get
    End Property
End Class
