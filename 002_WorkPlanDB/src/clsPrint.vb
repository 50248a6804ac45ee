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

    ''' <summary>
    ''' Opens the saved workbook in Excel and, once its window takes input, places it topmost (-1)
    ''' without moving or sizing it (flags 3). An Excel process that has already ended leaves
    ''' nothing to raise.
    ''' </summary>
    Friend Shared Sub fnOpenBook(strPath As String)
        Dim proc As Process = Process.Start(New ProcessStartInfo With {.Arguments = """" & strPath & """", .FileName = "Excel.exe"})
        Try
            proc.WaitForInputIdle()
            SetWindowPos(CInt(proc.MainWindowHandle), -1, 0, 0, 0, 0, 3)
        Catch ex As InvalidOperationException
        End Try
    End Sub
End Class
