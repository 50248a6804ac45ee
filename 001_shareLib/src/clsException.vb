Imports System
Imports System.Windows.Forms

Public Class clsException
    ''' <summary>
    ''' Shows a critical message box with the caller's message, the location strSolution -
    ''' strFnName, and the VB Err number and description. Err holds the exception last caught in the
    ''' caller's Catch block, so call this from inside Catch. If bLog is set, a timestamped line is
    ''' appended to Errlog.txt in the application base directory through file number 1.
    ''' </summary>
    Public Shared Sub fnException(ByVal strSolution As String, ByVal strFnName As String, Optional ByVal bLog As Boolean = True, Optional ByVal strMsg As String = "")
        Try
            strMsg = String.Format("{0}エラーが発生しました。{1}{2}発生場所 : {3} - {4}{5}{6}エラー番号 : {7} {8}", _
                                    strMsg, vbCrLf, vbCrLf, strSolution, strFnName, vbCrLf, vbCrLf, Err.Number, Err.Description)
            MsgBox(strMsg, vbCritical, "システムエラー")
            If bLog Then
                Dim currentDir As String = System.AppDomain.CurrentDomain.BaseDirectory
                FileOpen(1, currentDir & "\Errlog.txt" _
                        , OpenMode.Append, OpenAccess.Write)
                PrintLine(1, Now & Space(2) & strSolution & "-" & strFnName & "  (" & Err.Number & Space(2) & Err.Description & ")")
                FileClose(1)
            End If
        Catch ex As Exception
            ' If showing or logging the error fails, only this fixed message appears and the
            ' exception goes no further.
            MsgBox("エラー処理中にエラーが発生しました。")
        End Try
    End Sub
End Class
