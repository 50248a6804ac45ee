Imports System
Imports System.Windows.Forms

Friend Class dgvTextBox

    ''' <summary>
    ''' Runs the designer's InitializeComponent to build the control.
    ''' </summary>
    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。  
        InitializeComponent()

    End Sub

End Class
