''' <summary>
''' 起動中に表示するダイアログ（モードレス）
''' </summary>
Public Class dlgStart
End Class
