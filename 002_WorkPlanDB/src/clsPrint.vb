Public Class clsPrint
    Friend m_excelObj As clsExcel

    Public Sub New()
        MyBase.New
        m_excelObj = Nothing
    End Sub

    ''' <summary>
    ''' Wraps user32 SetWindowPos. A nonzero return means the call succeeded.
    ''' </summary>
    Friend Declare Function SetWindowPos Lib "USER32.DLL" (hWnd As Integer,
            hWndInsertAfter As Integer,
            x As Integer, y As Integer,
            cx As Integer, cy As Integer,
            wFlags As Integer) As Integer
End Class
