''' <summary>
''' 列ヘッダクリック時のメニュー。選択された項目を m_nMenu に入れ OK で閉じる。
''' </summary>
Public Class exDataGridViewHeaderMenu

    ''' <summary>
    ''' Stays NONE when the dialog closes without a click on one of the handled controls.
    ''' </summary>
    Public m_nMenu As exDataGridView.SELECTED_MENU = exDataGridView.SELECTED_MENU.NONE

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナーで必要です。
        InitializeComponent()

    End Sub

    Private Sub lblMenu_Click(sender As Object, e As EventArgs) Handles lblSortAsc.Click, lblSortDesc.Click, lblResetFilter.Click, btnOK.Click
        ' The Tag of each handled control, the OK button included, must hold a SELECTED_MENU
        ' value.
        m_nMenu = CType(CType(sender, Control).Tag, exDataGridView.SELECTED_MENU)
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
