Imports System
Imports System.Windows.Forms

Public Class dgvDateTimePickerColumn
    Inherits DataGridViewColumn

    Public Sub New()
        ' The template cell given to the base constructor decides the cells created for this
        ' column.
        MyBase.New(New dgvDateTimePickerCell())

    End Sub

    Public Overrides Property CellTemplate() As DataGridViewCell
        Get
            Return MyBase.CellTemplate
        End Get
        Set(ByVal value As DataGridViewCell)
            'dgvDateTimePickerCellがnullや、dgvDateTimePickerCellでない場合は、
            'Not演算子は、与えた方より逆の結果を返します。
            If Not TypeOf value Is dgvDateTimePickerCell Then
                ' Nothing also fails the TypeOf test, so it throws too.
                Throw New InvalidCastException("dgvDateTimePickerCellオブジェクトを指定してください。")
            End If
            MyBase.CellTemplate = value
        End Set
    End Property
End Class
