<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class dgvTextBox
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。  
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose( _
        ByVal disposing As Boolean _
     )
        Try
            'すべてのマネージ リソースが解放されていることを確認します。  
            If disposing Then
                '他のマネージ リソースで解放されたアンアタッチされたフックがある場合は、それを今解放します。  
                If components IsNot Nothing Then
                    '参照されるコンポーネントを解放します。  
                    components.Dispose()
                End If
            End If
        Finally
            'スーパークラスのメソッドを直接呼び出します。  
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。  
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。  
    'Windows フォーム デザイナを使って変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font

    End Sub

End Class
