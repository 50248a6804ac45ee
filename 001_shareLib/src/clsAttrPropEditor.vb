''' <summary>
''' プロパティの編集コントロールとDataGridViewの列の型を指定する属性
''' </summary>
<AttributeUsage(AttributeTargets.Property)>
Public Class clsAttrPropEditor
    Inherits Attribute

    ''' <summary>
    ''' Values 0 and 1 also serve as indices into m_strTypeName, so adding a member needs a larger
    ''' array.
    ''' </summary>
    Public Enum EDITOR_TYPE
        PROPERTY_GRID = 0     'exPropertyEdit の編集コントロール
        DATA_GRID_VIEW = 1    'exDataGridView の列
    End Enum

    ''' <summary>
    ''' Slot 0 holds the editor control's type name and slot 1 the grid column's; only the
    ''' constructor sets them.
    ''' </summary>
    Private m_strTypeName(1) As String

    Public Sub New(ByVal editorType As Type, ByVal columnType As Type)
        ' Type.GetType で他のアセンブリの型も解決できるようアセンブリ修飾名で持つ
        m_strTypeName(EDITOR_TYPE.PROPERTY_GRID) = editorType.AssemblyQualifiedName
        m_strTypeName(EDITOR_TYPE.DATA_GRID_VIEW) = columnType.AssemblyQualifiedName
    End Sub

    ''' <summary>
    ''' Gives a name string, not a Type, so callers resolve it themselves; a value outside 0 to 1
    ''' throws IndexOutOfRangeException.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal nType As EDITOR_TYPE) As String
        Get
            Return m_strTypeName(nType)
        End Get
    End Property
End Class
