''' <summary>
''' Builds the form, then sets wbInfomation's Url with the current time appended as the query, so
''' each opening uses a different address.
''' </summary>
Public Class frmHome
    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        Me.wbInfomation.Url = New Uri("http://www.workplan-info.example/workplan/info.html?" & Date.Now.ToString("yyyy/MM/dd HH:mm:ss"))
    End Sub
End Class
