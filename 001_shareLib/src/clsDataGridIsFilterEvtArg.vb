''' <summary>
''' Asks a handler whether the column named by exDataPropertyName is filtered; exIsFiltering stays
''' False unless a handler sets it.
''' </summary>
Public Class clsDataGridIsFilterEvtArg
    Inherits EventArgs

    Public Sub New(ByVal strDataPropertyName As String)
        exDataPropertyName = strDataPropertyName
    End Sub

    Public ReadOnly Property exDataPropertyName As String
    ''' <summary>フィルタがかかっていればハンドラがTrueにする</summary>
    Public Property exIsFiltering As Boolean
End Class
