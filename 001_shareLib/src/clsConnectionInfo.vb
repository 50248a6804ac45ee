''' <summary>
''' 接続情報(XML保存)
''' </summary>
Public Class clsConnectionInfo
    ''' <summary>
    ''' Both properties stay Nothing until assigned, and no format is checked.
    ''' </summary>
    Public Property ConnectionName As String
    Public Property ConnectionString As String
End Class
