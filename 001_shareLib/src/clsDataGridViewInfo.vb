''' <summary>
''' 列情報(XML保存)
''' </summary>
Public Class clsDataGridViewInfo
    Public Property Name As String
    Public Property Width As Integer
    Public Property Visible As Boolean
    Public Property Align As DataGridViewContentAlignment
    Public Property BackColor As String    'A,R,G,B
    Public Property ForeColor As String    'A,R,G,B
    ''' <summary>
    ''' Only Filter has an explicit default, so a new entry is a filter target while Visible starts
    ''' False and Width starts at 0.
    ''' </summary>
    Public Property Filter As Boolean = True 'フィルタ対象
End Class
