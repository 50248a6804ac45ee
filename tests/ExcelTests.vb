Imports System.IO
Imports Microsoft.Office.Interop
Imports WorkPlanDB
Imports Xunit

Public Class ExcelTests
    ' 雛形（テストの実行フォルダ tests/bin/Debug/net48 から辿る）を一時フォルダへ置き、TEMPLATE_DIR と EXCEL_DIR をそこへ向けて開く
    Private Function fnOpenTemplate(strSheetName As String) As clsExcel
        ' Each call gets its own random folder, so tests never share a template or output. The
        ' trailing "/" is needed because the paths below are joined by plain concatenation.
        Dim strDir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName()) & "/"
        Directory.CreateDirectory(strDir)
        ' The relative path climbs four levels from tests/bin/Debug/net48 to the folder that
        ' contains 002_WorkPlanDB.
        File.Copy("../../../../002_WorkPlanDB/template/excel_template.xlsx", strDir & "excel_template.xlsx")
        clsCommon.TEMPLATE_DIR = strDir
        ' The Excel subfolder is not created here, so the save test relies on clsExcel writing
        ' into it.
        clsCommon.EXCEL_DIR = strDir & "Excel/"
        Return New clsExcel("excel_template.xlsx", strSheetName)
    End Function

    <Fact>
    Public Sub OpenKeepsNamedSheetAndWorkingCopy()
        Dim xls As clsExcel = fnOpenTemplate("月間勤務計画表")
        ' The opened book holds two sheets: the named output sheet first, then the template copy
        ' second.
        Assert.Equal(2, xls.exOutputBook.Worksheets.Count)
        Assert.Equal("月間勤務計画表", xls.exOutputBook.Worksheets(1).Name)
        Assert.Equal("月間勤務計画表", xls.exOutputSheet.Name)
        Assert.Equal(xls.exOutputBook.Worksheets(2).Name, xls.exTemplSheet.Name)
        Assert.Equal("月間勤務計画表", xls.exTemplSheet.Range("A1").Value)
        Assert.Equal("月間勤務計画表", xls.exOutputBook.ActiveSheet.Name)
        ' Opening leaves a working copy, excel_output.xlsx, in TEMPLATE_DIR next to the template.
        Assert.True(File.Exists(clsCommon.TEMPLATE_DIR & "excel_output.xlsx"))
    End Sub

    <Fact>
    Public Sub SaveWritesOnlyOutputSheetIntoExcelDir()
        Dim xls As clsExcel = fnOpenTemplate("配慮参考表")
        xls.exOutputSheet.Range("B3").Value = "4/1"
        xls.fnExecute("保存", "care.xlsx")
        ' A new Excel Application instance opens the saved file to check what was written.
        Dim book As Excel.Workbook = New Excel.Application().Workbooks.Open(clsCommon.EXCEL_DIR & "care.xlsx")
        ' Only the output sheet is saved; the template copy that sat second in the working book is
        ' not.
        Assert.Equal(1, book.Worksheets.Count)
        Assert.Equal("4/1", book.Worksheets(1).Range("B3").Value)
    End Sub
End Class
