''' <summary>
''' Event data for a column header menu. One constructor fills the column's data property name and
''' header text, and the other sets only the selected menu, leaving both read-only names Nothing.
''' Handlers can still set exCustomControl and exSelectedMenu.
''' </summary>
Public Class clsDataGridHeaderMenuEvtArg
    Inherits EventArgs

    Public Sub New(ByVal strDataPropertyName As String, ByVal strHeaderText As String)
        exDataPropertyName = strDataPropertyName
        exHeaderText = strHeaderText
    End Sub

    Public Sub New(ByVal nMenu As exDataGridView.SELECTED_MENU)
        exSelectedMenu = nMenu
    End Sub

    Public ReadOnly Property exDataPropertyName As String
    Public ReadOnly Property exHeaderText As String
    ''' <summary>フィルタ用にメニューへ挿入するコントロール</summary>
    Public Property exCustomControl As Control
    Public Property exSelectedMenu As exDataGridView.SELECTED_MENU
End Class
