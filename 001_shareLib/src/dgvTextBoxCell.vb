Imports System
Imports System.Windows.Forms

''' <summary>
''' Adds no members, so it acts exactly as DataGridViewTextBoxCell.
''' </summary>
Public Class dgvTextBoxCell
    Inherits DataGridViewTextBoxCell

End Class
