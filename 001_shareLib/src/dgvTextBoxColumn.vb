Imports System
Imports System.Windows.Forms

''' <summary>
''' A column whose cells come from a dgvTextBoxCell template.
''' </summary>
Public Class dgvTextBoxColumn
    Inherits DataGridViewColumn

    Sub New()
        MyBase.New(New dgvTextBoxCell)
    End Sub

    Public Overrides Property CellTemplate() As DataGridViewCell
        Get
            Return MyBase.CellTemplate
        End Get
        Set(ByVal value As DataGridViewCell)
            ' Any other cell type, or Nothing, is rejected with InvalidCastException.
            If Not TypeOf value Is dgvTextBoxCell Then
                Throw New InvalidCastException("dgvTextBoxCellオブジェクトを指定してください。")
            End If

            MyBase.CellTemplate = value
        End Set
    End Property

End Class
