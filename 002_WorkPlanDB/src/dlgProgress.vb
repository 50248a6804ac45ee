''' <summary>
''' 処理の進捗を表示するダイアログ（モードレス）。呼び出し側がProgressBar1とLabel1を更新する。
''' </summary>
Public Class dlgProgress
End Class
