Imports System
Imports System.Windows.Forms
Imports System.Drawing

''' <summary>
''' A DateTimePicker that a DataGridView can host as a cell editor, exchanging its value as Text.
''' </summary>
Public Class dgvDateTimePickerEditingControl
    Inherits DateTimePicker
    Implements IDataGridViewEditingControl

    ''' <summary>
    ''' The hosting grid, assigned by the grid through EditingControlDataGridView.
    ''' </summary>
    Private dgvView As DataGridView
    Private rowIndex As Integer
    ''' <summary>
    ''' Set on every text change and exposed to the grid through EditingControlValueChanged.
    ''' </summary>
    Private m_valueChanged As Boolean = False
    ''' <summary>
    ''' Copies font and colors, so the picker looks like the cell it edits.
    ''' </summary>
    Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
        Font = dataGridViewCellStyle.Font
        ForeColor = dataGridViewCellStyle.ForeColor
        BackColor = dataGridViewCellStyle.BackColor

    End Sub

    Public Property EditingControlDataGridView() As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
        Get
            Return dgvView
        End Get
        Set(ByVal value As DataGridView)
            dgvView = value
        End Set
    End Property

    Public Property EditingControlFormattedValue() As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            Return GetEditingControlFormattedValue(DataGridViewDataErrorContexts.Formatting)
        End Get
        Set(ByVal value As Object)
            ' Values are passed as text; the picker parses the string.
            Text = CStr(value)
        End Set
    End Property

    Public Property EditingControlRowIndex() As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return rowIndex
        End Get
        Set(ByVal value As Integer)
            rowIndex = value
        End Set
    End Property

    Public Property EditingControlValueChanged() As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
        Get
            Return m_valueChanged
        End Get
        Set(ByVal value As Boolean)
            m_valueChanged = value
        End Set
    End Property

    Public Function EditingControlWantsInputKey(ByVal keyData As Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
        'Let DateTimePicker handle keys that are relevant for editing.
        Select Case (keyData And Keys.KeyCode)
            ' KeyCode masking drops modifiers, so Shift+Tab counts as Tab. Escape, Tab and Enter
            ' go to the grid to cancel, move or commit, and every other key stays with the picker.
            Case _
                Keys.Escape, _
                Keys.Tab, _
                Keys.Enter
                Return False

            Case Else
                Return True
        End Select

    End Function

    Public ReadOnly Property EditingPanelCursor() As System.Windows.Forms.Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
        Get
            Return MyBase.Cursor
        End Get
    End Property

    Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
        ' The formatted value is the picker's Text, whatever the context.
        Return Text
    End Function

    ''' <summary>
    ''' Nothing to prepare; selectAll is ignored.
    ''' </summary>
    Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit

    End Sub

    Public ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            ' The control keeps its size and position when its value changes.
            Return False
        End Get
    End Property

    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
        m_valueChanged = True
        ' Tells the grid the cell is dirty, so the edit is committed. This needs the grid to have
        ' been assigned, or it throws.
        EditingControlDataGridView.NotifyCurrentCellDirty(True)
        MyBase.OnTextChanged(e)
    End Sub

End Class
