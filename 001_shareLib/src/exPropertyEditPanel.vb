' Windows Forms Panel subclass whose constructors both run InitializeComponent; the container
' overload chains to the parameterless one, then adds itself to the container when one is given.
Partial Public Class exPropertyEditPanel
    Inherits Panel

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyClass.New()

        'Windows.Forms クラス作成デザイナのサポートに必要です
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()

        'この呼び出しは、コンポーネント デザイナで必要です。
        InitializeComponent()

    End Sub
End Class
