''' <summary>
''' ウィンドウ位置(XML保存)
''' </summary>
Public Class clsAppInfo
    Public Property X As Integer = 0
    Public Property Y As Integer = 0
    ''' <summary>
    ''' A new instance sits at 0,0, measures 1024 by 768 and is in Normal state until other values
    ''' are assigned.
    ''' </summary>
    Public Property Width As Integer = 1024
    Public Property Height As Integer = 768
    Public Property WindowState As FormWindowState = FormWindowState.Normal
End Class
