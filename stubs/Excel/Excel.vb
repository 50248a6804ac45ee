' Stand-in for Microsoft Excel's COM interop assembly (Microsoft.Office.Interop.Excel): only the
' types and members WorkPlanDB calls, handing the work to ClosedXML. Printing is a plain stand-in.
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports ClosedXML.Excel

Public Enum Constants
    xlTop = -4160
    xlBottom = -4107
    xlLeft = -4131
    xlRight = -4152
    xlCenter = -4108
End Enum

Public Enum XlPasteType
    xlPasteAll = -4104
    xlPasteFormats = -4122
End Enum

Public Enum XlPasteSpecialOperation
    xlPasteSpecialOperationNone = -4142
End Enum

Public Enum XlLineStyle
    xlContinuous = 1
    xlDot = -4118
    xlLineStyleNone = -4142
End Enum

Public Enum XlBorderWeight
    xlThin = 2
End Enum

Public Enum XlBordersIndex
    xlEdgeLeft = 7
    xlEdgeTop = 8
    xlEdgeBottom = 9
    xlEdgeRight = 10
End Enum

<ProgId("Excel.Application")>
Public Class Application
    Public Property DisplayAlerts As Boolean = True
    Public Property Visible As Boolean
    Public ReadOnly Property Workbooks As New Workbooks
    ' The clipboard that Range.Copy fills and PasteSpecial reads; CutCopyMode = False empties it.
    Friend Shared Clip As IXLRange

    Public ReadOnly Property Application As Application
        Get
            Return Me
        End Get
    End Property

    Public WriteOnly Property CutCopyMode As Object
        Set(value As Object)
            If Not value Then Clip = Nothing
        End Set
    End Property

    Public Sub Quit()
        Workbooks.Close()
    End Sub
End Class

Public Class Workbooks
    Private m_books As New List(Of Workbook)

    Public Function Open(Filename As String) As Workbook
        Open = New Workbook(New XLWorkbook(Filename))
        m_books.Add(Open)
    End Function

    Public Sub Close()
        m_books.ForEach(Sub(b) b.Close())
        m_books.Clear()
    End Sub
End Class

Public Class Workbook
    Private m_wb As XLWorkbook

    Friend Sub New(wb As XLWorkbook)
        m_wb = wb
    End Sub

    Public ReadOnly Property Worksheets As Sheets
        Get
            Return New Sheets(m_wb)
        End Get
    End Property

    Public ReadOnly Property ActiveSheet As Worksheet
        Get
            Return New Worksheet(If(m_wb.Worksheets.FirstOrDefault(Function(s) s.TabActive), m_wb.Worksheet(1)))
        End Get
    End Property

    Public Sub SaveAs(Filename As String)
        m_wb.SaveAs(Filename)
    End Sub

    ''' <summary>
    ''' SaveChanges is ignored and the workbook is disposed unsaved, whereas Excel saves it first
    ''' when SaveChanges is True.
    ''' </summary>
    Public Sub Close(Optional SaveChanges As Object = False)
        m_wb.Dispose()
    End Sub
End Class

Public Class Sheets
    Private m_wb As XLWorkbook

    Friend Sub New(wb As XLWorkbook)
        m_wb = wb
    End Sub

    ' A sheet by name or by 1-based position.
    Default Public ReadOnly Property Item(Index As Object) As Worksheet
        Get
            Return New Worksheet(If(TypeOf Index Is String, m_wb.Worksheet(CStr(Index)), m_wb.Worksheet(CInt(Index))))
        End Get
    End Property

    Public ReadOnly Property Count As Integer
        Get
            Return m_wb.Worksheets.Count
        End Get
    End Property
End Class

Public Class Worksheet
    Private m_ws As IXLWorksheet

    Friend Sub New(ws As IXLWorksheet)
        m_ws = ws
    End Sub

    Public ReadOnly Property Name As String
        Get
            Return m_ws.Name
        End Get
    End Property

    Public ReadOnly Property Range(Cell1 As String) As Range
        Get
            Return New Range(m_ws.Range(Cell1))
        End Get
    End Property

    Public ReadOnly Property Rows(RowIndex As Integer) As Range
        Get
            Return New Range(m_ws.Row(RowIndex).AsRange())
        End Get
    End Property

    Public Sub Delete()
        m_ws.Delete()
    End Sub

    Public Sub Activate()
        m_ws.SetTabActive()
    End Sub

    ' The copy is named as Excel names it and lands right after the sheet After.
    Public Sub Copy(Optional Before As Object = Nothing, Optional After As Worksheet = Nothing)
        ' Before is ignored and After must be given, whereas Excel can also place the copy before
        ' a sheet, or in a new workbook when neither is passed.
        m_ws.CopyTo(m_ws.Name & " (2)", After.m_ws.Position + 1)
    End Sub

    ' No printer here: the print or its preview is taken as done.
    Public Function PrintOut(Optional Preview As Object = False) As Object
        Return True
    End Function
End Class

Public Class Range
    Private m_rng As IXLRange

    Friend Sub New(rng As IXLRange)
        m_rng = rng
        Interior = New Interior(rng)
        Borders = New Borders(rng)
    End Sub

    Public ReadOnly Property Interior As Interior
    Public ReadOnly Property Borders As Borders

    ' Reads the first cell (Nothing when empty); a write fills every cell. Text with a line break
    ' stays text, as in Excel (ClosedXML would read "12/8" & vbCrLf & "火" as a date).
    Public Property Value As Object
        Get
            Return If(m_rng.FirstCell().IsEmpty(), Nothing, m_rng.FirstCell().Value)
        End Get
        Set(value As Object)
            If TypeOf value Is String AndAlso value.Contains(vbLf) Then m_rng.SetValue(Of String)(value) : Return
            m_rng.Value = value
        End Set
    End Property

    Public Sub Copy()
        Application.Clip = m_rng
    End Sub

    ' Pastes the copied range at this range's first cell, or only its formats (styles and merges).
    Public Sub PasteSpecial(Optional Paste As XlPasteType = XlPasteType.xlPasteAll,
                            Optional Operation As XlPasteSpecialOperation = XlPasteSpecialOperation.xlPasteSpecialOperationNone)
        Dim src = Application.Clip, dst = m_rng.FirstCell()
        If Paste <> XlPasteType.xlPasteFormats Then
            src.CopyTo(dst)
            Return
        End If
        Dim dr = dst.Address.RowNumber - src.RangeAddress.FirstAddress.RowNumber
        Dim dc = dst.Address.ColumnNumber - src.RangeAddress.FirstAddress.ColumnNumber
        For Each c In src.CellsUsed(True)
            c.CellRight(dc).CellBelow(dr).Style = c.Style
        Next
        For Each m In src.Worksheet.MergedRanges.Where(Function(r) src.Contains(r)).ToList()
            dst.Worksheet.Range(m.FirstCell().CellRight(dc).CellBelow(dr), m.LastCell().CellRight(dc).CellBelow(dr)).Merge()
        Next
    End Sub

    Public Sub Activate()
        m_rng.FirstCell().SetActive()
    End Sub

    Public WriteOnly Property HorizontalAlignment As Object
        Set(value As Object)
            ' Any value except xlLeft or xlRight centres the cells, whereas Excel also accepts
            ' settings such as xlGeneral or xlJustify.
            m_rng.Style.Alignment.Horizontal = If(value = Constants.xlLeft, XLAlignmentHorizontalValues.Left,
                If(value = Constants.xlRight, XLAlignmentHorizontalValues.Right, XLAlignmentHorizontalValues.Center))
        End Set
    End Property

    Public WriteOnly Property MergeCells As Boolean
        Set(value As Boolean)
            If value Then m_rng.Merge() Else m_rng.Unmerge()
        End Set
    End Property

    Public Property RowHeight As Double
        Get
            Return m_rng.Worksheet.Row(m_rng.RangeAddress.FirstAddress.RowNumber).Height
        End Get
        Set(value As Double)
            m_rng.Worksheet.Rows(m_rng.RangeAddress.FirstAddress.RowNumber, m_rng.RangeAddress.LastAddress.RowNumber).Height = value
        End Set
    End Property
End Class

Public Class Interior
    Private m_rng As IXLRange

    Friend Sub New(rng As IXLRange)
        m_rng = rng
    End Sub

    ' An Excel colour number (ColorTranslator.ToWin32). As through COM, a System.Drawing.Color is refused.
    Public WriteOnly Property Color As Object
        Set(value As Object)
            m_rng.Style.Fill.BackgroundColor = XLColor.FromColor(ColorTranslator.FromWin32(value))
        End Set
    End Property
End Class

Public Class Borders
    Private m_rng As IXLRange

    Friend Sub New(rng As IXLRange)
        m_rng = rng
    End Sub

    ' One edge, given as Constants.xlTop/xlBottom/xlLeft/xlRight or as an XlBordersIndex edge.
    Default Public ReadOnly Property Item(Index As XlBordersIndex) As Border
        Get
            Return New Border(m_rng, If([Enum].GetName(GetType(Constants), CInt(Index)), Index.ToString()).Replace("xlEdge", "").Replace("xl", ""))
        End Get
    End Property

    ' xlLineStyleNone clears every border of the range.
    Public WriteOnly Property LineStyle As Object
        Set(value As Object)
            ' The value is ignored and any assignment clears all borders, whereas Excel applies
            ' the given line style.
            m_rng.Style.Border.OutsideBorder = XLBorderStyleValues.None
            m_rng.Style.Border.InsideBorder = XLBorderStyleValues.None
        End Set
    End Property
End Class

Public Class Border
    Private m_border As IXLBorder
    Private m_edge As String

    Friend Sub New(rng As IXLRange, edge As String)
        m_border = rng.Style.Border
        m_edge = edge
    End Sub

    Private Property Style As XLBorderStyleValues
        Get
            Return CallByName(m_border, m_edge & "Border", CallType.Get)
        End Get
        Set(value As XLBorderStyleValues)
            CallByName(m_border, m_edge & "Border", CallType.Let, value)
        End Set
    End Property

    ' xlDot draws dots; xlContinuous keeps the weight already set, or a thin line.
    Public WriteOnly Property LineStyle As Object
        Set(value As Object)
            ' Any value except xlDot counts as continuous, so xlLineStyleNone puts a thin line on
            ' an empty edge, whereas Excel removes the edge.
            If value = XlLineStyle.xlDot Then
                Style = XLBorderStyleValues.Dotted
            ElseIf Style = XLBorderStyleValues.None Then
                Style = XLBorderStyleValues.Thin
            End If
        End Set
    End Property

    ' 1 hairline, 2 thin (xlThin), 3 medium, 4 thick.
    Public WriteOnly Property Weight As Object
        Set(value As Object)
            ' Only values 1 to 4 fit this array; Excel's xlMedium is -4138, which is out of range
            ' here.
            Style = {XLBorderStyleValues.Hair, XLBorderStyleValues.Thin, XLBorderStyleValues.Medium, XLBorderStyleValues.Thick}(value - 1)
        End Set
    End Property

    ' An Excel colour number, as Interior.Color.
    Public WriteOnly Property Color As Object
        Set(value As Object)
            CallByName(m_border, m_edge & "BorderColor", CallType.Let, XLColor.FromColor(ColorTranslator.FromWin32(value)))
        End Set
    End Property
End Class
