''' <summary>
''' StartPosition is Manual, so callers must set Location before showing.
''' </summary>
Public Class dlgDone

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナーで必要です。
        InitializeComponent()

    End Sub
End Class
