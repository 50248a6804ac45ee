Imports System
Imports System.Windows.Forms

''' <summary>
''' A text box cell whose editor is dgvDateTimePickerEditingControl.
''' </summary>
Public Class dgvDateTimePickerCell
    Inherits DataGridViewTextBoxCell
    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
        MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
        ' Index -1 is a shared row, which has no single value to copy.
        If rowIndex <> -1 Then
            Dim dgvEditingDaterimePicker As dgvDateTimePickerEditingControl = _
                TryCast(DataGridView.EditingControl, dgvDateTimePickerEditingControl)
            '値
            If dgvEditingDaterimePicker IsNot Nothing AndAlso Not IsDBNull(DataGridView.Item(ColumnIndex, rowIndex).Value) Then
                dgvEditingDaterimePicker.Text = CStr(DataGridView.Item(ColumnIndex, rowIndex).Value)
            End If
        End If
    End Sub
    Public Overrides ReadOnly Property EditType() As Type
        Get
            Return GetType(dgvDateTimePickerEditingControl)
        End Get
    End Property
    Public Overrides ReadOnly Property ValueType() As Type
        Get
            ' Object lets the cell hold any value, including DBNull, without type conversion.
            Return GetType(Object)
        End Get
    End Property
    Public Overrides ReadOnly Property DefaultNewRowValue() As Object
        Get
            Return MyBase.DefaultNewRowValue
        End Get
    End Property

End Class
