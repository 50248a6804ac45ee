Imports System.IO
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices
Imports System.Globalization
Imports shareLib.clsException

''' <summary>
''' Wraps one Excel instance holding an output workbook whose sheet 1 is the output sheet and sheet
''' 2 a working copy of the template sheet; call fnCloseOutput to quit it.
''' </summary>
Public Class clsExcel
    Private m_xlsOutputApp As Excel.Application
    Private m_xlsOutputBook As Excel.Workbook
    Private m_xlsStampBook As Excel.Workbook
    Private m_xlsOutputSheet As Excel.Worksheet
    Private m_xlsTemplSheet As Excel.Worksheet
    Private m_strSheetName As String

    Sub New()
        MyBase.New
        m_xlsOutputApp = Nothing
        m_xlsOutputBook = Nothing
        m_xlsStampBook = Nothing
        m_xlsOutputSheet = Nothing
        m_xlsTemplSheet = Nothing
        m_strSheetName = ""
        fnConstrustor()
    End Sub
    Sub New(strTemplateBookName As String, strSheetName As String)
        MyBase.New
        m_xlsOutputApp = Nothing
        m_xlsOutputBook = Nothing
        m_xlsStampBook = Nothing
        m_xlsOutputSheet = Nothing
        m_xlsTemplSheet = Nothing
        m_strSheetName = ""
        fnConstrustor()
        fnOpen(strTemplateBookName, strSheetName)
    End Sub
    ''' <summary>
    ''' Every clsExcel starts its own Excel process, which fnCloseOutput quits.
    ''' </summary>
    Private Sub fnConstrustor()
        m_xlsOutputApp = CreateObject("Excel.Application")
    End Sub


    Property exTemplSheet() As Excel.Worksheet
        Set(value As Excel.Worksheet)
            m_xlsTemplSheet = value
        End Set
        Get
            Return m_xlsTemplSheet
        End Get
    End Property
    Property exOutputBook() As Excel.Workbook
        Set(value As Excel.Workbook)
            m_xlsOutputBook = value
        End Set
        Get
            Return m_xlsOutputBook
        End Get
    End Property
    Property exOutputSheet() As Excel.Worksheet
        Set(value As Excel.Worksheet)
            m_xlsOutputSheet = value
        End Set
        Get
            Return m_xlsOutputSheet
        End Get
    End Property
    ReadOnly Property exOutputApp As Excel.Application
        Get
            Return m_xlsOutputApp
        End Get
    End Property
    ''' <summary>
    ''' Open a Excel file
    ''' </summary>
    ''' <param name="strTemplateBookName">set excel file name that you want to open</param>
    ''' <param name="strSheetName">Set sheet name of Excel file that you want to open</param>
    ''' <remarks></remarks>
    Sub fnOpen(strTemplateBookName As String, strSheetName As String)
        Try
            ' Kept so that fnExecute can remove the working template copy before printing or
            ' saving.
            m_strSheetName = strSheetName
            ' Copy template file to another file to avoid to change the template content
            FileIO.FileSystem.CopyFile(clsCommon.TEMPLATE_DIR & strTemplateBookName, _
                                       clsCommon.TEMPLATE_DIR & "excel_output.xlsx", True)
            ' The template is opened from a copy that is overwritten on each call, so edits never
            ' reach the template file.
            m_xlsOutputBook = m_xlsOutputApp.Workbooks.Open(clsCommon.TEMPLATE_DIR & "excel_output.xlsx")
            ' Leaves only the named sheet, which becomes sheet 1 and the output sheet.
            fnDeleteOutputSheets(strSheetName)
            '------- Default sheet is 2 -------
            m_xlsTemplSheet = m_xlsOutputBook.Worksheets(strSheetName)
            ' The copy is inserted after the kept sheet, so it becomes sheet 2 and is used as the
            ' template source for later pastes.
            m_xlsTemplSheet.Copy(, m_xlsTemplSheet)
            m_xlsTemplSheet = m_xlsOutputBook.Worksheets(2)

            ' fnExecute prints ActiveSheet, so the output sheet must be the active one.
            m_xlsOutputSheet.Activate()
        Catch ex As Exception
            fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try

    End Sub

    Private Sub fnDeleteOutputSheets(strSheetName As String)
        Dim nIndex As Integer
        Dim xlsSheet As Excel.Worksheet

        ' Suppresses the confirmation prompt that Excel shows for each sheet deletion.
        m_xlsOutputApp.DisplayAlerts = False
        nIndex = 1
        ' The index advances only past the kept sheet, so other sheets are always deleted at the
        ' current position. If no sheet has that name, sheets are deleted until one remains.
        While m_xlsOutputBook.Worksheets.Count > 1
            xlsSheet = m_xlsOutputBook.Worksheets(nIndex)
            If xlsSheet.Name = strSheetName Then
                nIndex += 1
            Else
                xlsSheet.Delete()
            End If
        End While
        m_xlsOutputApp.DisplayAlerts = True
        m_xlsOutputSheet = m_xlsOutputBook.Worksheets(1)
    End Sub

    Sub fnCopyTemplate(nCount As Integer, nDstPage As Integer)
        '-------- Copy format -------------
        If nDstPage > 1 Then
            m_xlsTemplSheet.Range(String.Format("1:{0}", nCount)).Copy()
            m_xlsOutputSheet.Range(String.Format("A{0}", nCount * (nDstPage - 1) + 1)).PasteSpecial()
        End If
    End Sub

    Sub fnCopyTemplate(nSrcLine As Integer, nCount As Integer, nDstPage As Integer, Optional bPass As Boolean = False)
        '-------- Copy format -------------
        If nDstPage > 0 Or bPass Then
            ' Copies template rows nSrcLine to nSrcLine+nCount-1. For example, nSrcLine=5,
            ' nCount=10 and nDstPage=2 paste rows 5:14 at row 11.
            m_xlsTemplSheet.Range(String.Format("{0}:{1}", nSrcLine, nSrcLine + nCount - 1)).Copy()
            m_xlsOutputSheet.Range(String.Format("A{0}", nCount * (nDstPage - 1) + 1)).PasteSpecial()
        End If
    End Sub

    ''' <summary>
    ''' Copy Template sheet and paste to Output sheet by line
    ''' </summary>
    ''' <param name="nCopyLine1"> Start line for copy in template sheet</param>
    ''' <param name="nCopyLine2"> End line for copy in template sheet</param>
    ''' <param name="nPasteLine"> line number for paste in output sheet</param>
    ''' <remarks></remarks>
    Sub fnCopyTemplateByLine(nCopyLine1 As Integer, nCopyLine2 As Integer, nPasteLine As Integer)
        '-------- Copy format -------------
        m_xlsTemplSheet.Range(String.Format("{0}:{1}", nCopyLine1, nCopyLine2)).Copy()
        m_xlsOutputSheet.Range(String.Format("{0}:{0}", nPasteLine)).PasteSpecial()
    End Sub

    ''' <summary>
    ''' Open a Excel file
    ''' </summary>
    ''' <param name="strStampSheet">set sheet name of stamp Excel file that you want</param>
    ''' <remarks></remarks>
    Sub fnCopyStampTemplate(strStampSheet As String)
        Dim m_xlsApp As Excel.Application
        Dim m_xlsBook As Excel.Workbook = Nothing
        Dim m_xlsTmplSheet As Excel.Worksheet = Nothing
        Dim strTmplStampName As String
        Dim nPage As Integer
        Dim nRowCnt As Integer

        ' The stamp workbook is opened in a separate Excel instance, which is quit at the end of
        ' this method.
        m_xlsApp = CreateObject("Excel.Application")
        Try
            strTmplStampName = String.Format("{0}印鑑欄テンプレート_{1}.xlsx", clsCommon.TEMPLATE_DIR, clsCommon.HOSPITAL_NAME)
            m_xlsBook = m_xlsApp.Workbooks.Open(strTmplStampName)
            m_xlsTmplSheet = m_xlsBook.Worksheets(strStampSheet)

            nPage = 1
            ' Since nPage is 1, only row 1 of the stamp sheet is copied, and only its formats are
            ' pasted.
            m_xlsTmplSheet.Range(String.Format("1:{0}", nPage)).Copy()
            m_xlsOutputSheet.Range("A1").PasteSpecial(Excel.XlPasteType.xlPasteFormats)
            For nRowCnt = 1 To nPage
                ' Row heights are copied one by one from the stamp sheet.
                m_xlsOutputSheet.Rows(nRowCnt).RowHeight = m_xlsTmplSheet.Rows(nRowCnt).RowHeight
            Next

        Finally
            If m_xlsTmplSheet IsNot Nothing Then Marshal.ReleaseComObject(m_xlsTmplSheet)
            ' Copy mode is cancelled before the stamp book closes because the clipboard still
            ' references its range.
            m_xlsApp.Application.CutCopyMode = False
            If m_xlsBook IsNot Nothing Then
                m_xlsBook.Close(False)
                Marshal.ReleaseComObject(m_xlsBook)
            End If
            m_xlsApp.Workbooks.Close()
            m_xlsApp.Quit()
            Marshal.ReleaseComObject(m_xlsApp)
        End Try

        m_xlsTmplSheet = Nothing
        m_xlsBook = Nothing
        m_xlsApp = Nothing
    End Sub

    ''' <summary>
    ''' 編集モードに応じて、プレビュー、印刷、保存を実施する。
    ''' </summary>
    ''' <param name="strFileName"></param>
    ''' <param name="strCommand">プレビュー：プレビュー表示
    ''' 　　　　　　         　印刷：印刷実施
    '''　　　　　　　       　　保存：excelファイル作成</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function fnExecute(strCommand As String, Optional strFileName As String = "") As Boolean
        Dim bNext As Boolean

        ' Deletes the working template copy so that only the output sheet is previewed, printed or
        ' saved.
        If m_strSheetName <> "" Then
            ' Select sheet which prepare to use next time
            fnDeleteOutputSheets(m_strSheetName)
        End If

        Select Case strCommand
            Case "プレビュー"
                ' Excel must be visible for the preview window to appear.
                exOutputApp.Application.Visible = True
                '１ページ毎に改ページプレビュー
                bNext = exOutputBook.ActiveSheet.PrintOut(Preview:=True)
                Return bNext

            Case "印刷"
                exOutputBook.ActiveSheet.PrintOut()
                ' Print and save return False, as does any unrecognised command.
                Exit Function

            Case "保存"
                If Not Directory.Exists(clsCommon.EXCEL_DIR) Then
                    Directory.CreateDirectory(clsCommon.EXCEL_DIR)
                End If
                ' SaveAs overwrites an existing file without prompting while alerts are off.
                exOutputApp.DisplayAlerts = False
                exOutputBook.SaveAs(clsCommon.EXCEL_DIR & strFileName)
                exOutputApp.DisplayAlerts = True
                Exit Function
        End Select
        Return False
    End Function

    ''' <summary>
    ''' Releases sheet, then book, then application. Cleared fields are skipped, so the method can
    ''' be called more than once. The book is closed without saving.
    ''' </summary>
    Sub fnCloseOutput()
        '	開いているexcelファイルを閉じる
        If m_xlsOutputSheet IsNot Nothing AndAlso Marshal.IsComObject(m_xlsOutputSheet) Then
            Marshal.FinalReleaseComObject(m_xlsOutputSheet)
            m_xlsOutputSheet = Nothing
        End If
        If m_xlsOutputBook IsNot Nothing AndAlso Marshal.IsComObject(m_xlsOutputBook) Then
            m_xlsOutputApp.Application.CutCopyMode = False
            m_xlsOutputBook.Close(False)
            Marshal.FinalReleaseComObject(m_xlsOutputBook)
            m_xlsOutputBook = Nothing
        End If
        If m_xlsOutputApp IsNot Nothing AndAlso Marshal.IsComObject(m_xlsOutputApp) Then
            m_xlsOutputApp.Workbooks.Close()
            m_xlsOutputApp.Quit()
            Marshal.FinalReleaseComObject(m_xlsOutputApp)
            m_xlsOutputApp = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Copy Template sheet and paste to Output sheet
    ''' </summary>
    ''' <param name="xlSheet"> output sheet for paste </param>
    ''' <param name="xlSheet2"> template sheet for copy </param>
    ''' <param name="nPage"> page number to copy</param>
    ''' <param name="EXCEL_PAGE_LINE">line count to copy</param>
    ''' <remarks></remarks>
    Public Shared Sub fnCopyPaste(xlSheet As Excel.Worksheet, xlSheet2 As Excel.Worksheet, nPage As Integer, EXCEL_PAGE_LINE As Integer)
        ' Unlike fnCopyTemplate, page 1 is also pasted, at row 1. For example, EXCEL_PAGE_LINE=50
        ' and nPage=2 paste at row 51.
        If nPage > 0 Then
            xlSheet2.Range(String.Format("1:{0}", EXCEL_PAGE_LINE)).Copy()
            xlSheet.Range(String.Format("{0}:{0}", EXCEL_PAGE_LINE * (nPage - 1) + 1)).PasteSpecial()
        End If
    End Sub

    ''' <summary>
    ''' Remove broaders of certain line
    ''' </summary>
    ''' <param name="xlSheet"> sheet </param>
    ''' <param name="nRangeFrom"> start line</param>
    ''' <param name="nRangeTo">end line</param>
    ''' <remarks></remarks>
    Public Shared Sub fnLineDelete(xlSheet As Excel.Worksheet, nRangeFrom As Integer, nRangeTo As Integer)
        xlSheet.Range(String.Format("{0}:{1}", nRangeFrom, nRangeTo)).Borders.LineStyle = Excel.XlLineStyle.xlLineStyleNone
    End Sub

    ''' <summary>
    ''' Get Closing date range of year and month
    ''' </summary>
    ''' <param name="nYear"></param>
    ''' <param name="nMonth"></param>
    ''' <param name="nClosingDate">cut-off day </param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function fnGetClosingDateRange(nYear As Integer, nMonth As Integer, nClosingDate As Integer) As ArrayList
        Dim dtFromDate As Date
        Dim dtToDate As Date
        Dim dtFocusDate As Date
        Dim arrDate As ArrayList

        Try
            ' DateSerial rolls overflowing days forward, e.g. day 31 in February lands in early
            ' March.
            dtToDate = DateSerial(nYear, nMonth, nClosingDate)
            ' set start date (= closing day of privious month + 1)
            dtFromDate = dtToDate.AddMonths(-1).AddDays(1)
            dtFocusDate = DateSerial(dtFromDate.Year, dtFromDate.Month, dtFromDate.Day)
            arrDate = New ArrayList
            Do While dtFocusDate <= dtToDate
                arrDate.Add(dtFocusDate)
                dtFocusDate = dtFocusDate.AddDays(1)
            Loop
            Return arrDate
        Catch ex As Exception
            clsCommon.fnMsgBox(ex, MsgBoxStyle.OkOnly, Nothing)
            ' Callers must handle Nothing when the date cannot be built.
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Change AD date to JP date
    ''' </summary>
    ''' <param name="wkDate"></param>
    ''' <param name="nType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function fnAD2JDate(ByVal wkDate As Date, ByVal nType As Integer) As String
        ' A new CultureInfo instance is needed because the calendar can only be replaced on a
        ' writable instance.
        Dim myJCI As CultureInfo = New System.Globalization.CultureInfo("ja-JP")
        Dim strJDate As String

        strJDate = ""
        myJCI.DateTimeFormat.Calendar = New System.Globalization.JapaneseCalendar()

        ' Any nType outside 1 to 4 returns an empty string. gg is the era name and yy the
        ' two-digit era year.
        Select Case nType
            ' Year
            Case 1
                strJDate = wkDate.ToString("ggyy年", myJCI)
                ' Year Month
            Case 2
                strJDate = wkDate.ToString("ggyy年M月", myJCI)
                ' Year Month Day
            Case 3
                strJDate = wkDate.ToString("ggyy年M月d日", myJCI)
            Case 4 : strJDate = wkDate.ToString("ggyy年M月d日 (ddd)", myJCI)
        End Select
        Return strJDate
    End Function

    ''' <summary>
    ''' Change JP date to AD date
    ''' </summary>
    ''' <param name="target"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function fnJDate2AD(ByVal target As String) As Date
        Dim myJCI As CultureInfo = New System.Globalization.CultureInfo("ja-JP")
        Dim objADate As Date = Date.MinValue

        myJCI.DateTimeFormat.Calendar = New JapaneseCalendar()

        ' Accepts only the exact case-3 format of fnAD2JDate. Any other text throws
        ' FormatException.
        Return Date.ParseExact(target, "ggyy年M月d日", myJCI)
    End Function

    ''' <summary>
    ''' convert number to Alphabet
    ''' </summary>
    ''' <param name="n"></param>
    ''' <returns>Alphabet</returns>
    ''' <remarks></remarks>
    Public Shared Function fnNum2Alphabet(n As Integer) As String
        ' Valid for 1 to 702 (A to ZZ). For example, 27 gives "AA", 52 gives "AZ" and 26 gives
        ' "Z". Values of 0 or less return Nothing.
        Dim strChar As String = Nothing

        ' 1桁目の英字を取得
        Dim x1 As Integer = Int((n - 1) / 26)

        ' 2桁目の英字を取得
        Dim x2 As Integer = n - x1 * 26

        ' 2桁が必要な場合
        If x1 > 0 Then strChar = Chr(x1 + 64)

        ' 文字列に追加
        If x2 > 0 Then strChar += Chr(x2 + 64)

        Return strChar
    End Function
    ''' <summary>
    ''' get start date in current Fiscal year from closing date
    ''' </summary>
    ''' <param name="dtClosingDate"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' When 1 month <= cutoff month< 4 month, start date of year is 4 month of cutoff year. 
    ''' Otherwise, start date of year is 4 month of previous cutoff year.
    ''' </remarks>
    Public Shared Function fnGetStartDate(dtClosingDate As DateTime) As String
        Dim nYearAdjust As Integer
        ' January to March belong to the fiscal year that began the previous April. For example,
        ' 2024/02/15 gives 2023/04/01.
        nYearAdjust = IIf(dtClosingDate.Month < 4, -1, 0)
        ' In a .NET custom format "/" is replaced by the current culture's date separator.
        Return dtClosingDate.AddYears(nYearAdjust).ToString("yyyy/04/01")
    End Function
    ''' <summary>
    ''' get year range from closing date
    ''' </summary>
    ''' <param name="dtClosingDate"></param>
    ''' <returns></returns> 
    ''' <remarks>
    ''' Start date = Fiscal year
    ''' End Date = closingDate 
    ''' </remarks>
    Public Shared Function fnYearRange(dtClosingDate As DateTime) As String
        Dim strSQL As String
        Dim nYearAdjust As Integer
        nYearAdjust = IIf(dtClosingDate.Month < 4, -1, 0)
        ' Example: 2024/02/10 gives "between '2023-04-30' and '2024-02-10'".
        strSQL = String.Format("between '{0:D4}-04-30' and '{1:D4}-{2:D2}-{3:D2}'",
                               dtClosingDate.AddYears(nYearAdjust).Year,
                               dtClosingDate.Year, dtClosingDate.Month, dtClosingDate.Day)
        Return strSQL
    End Function

    ''' <summary>
    ''' get previous year range from closing date
    ''' </summary>
    ''' <param name="dtClosingDate"></param>
    ''' <returns></returns> 
    ''' <remarks>
    ''' Start date = previous fiscal year
    ''' End Date = fiscal year 
    ''' </remarks>
    Public Shared Function fnPrevYearRange(dtClosingDate As DateTime) As String
        Dim strSQL As String
        Dim nYearAdjust As Integer
        nYearAdjust = IIf(dtClosingDate.Month < 4, -1, 0)
        ' Example: 2024/06/15 gives "between '2023-04-30' and '2024-03-31'".
        strSQL = String.Format("between '{0:D4}-04-30' and '{1:D4}-03-31'",
                                dtClosingDate.AddYears(nYearAdjust - 1).Year,
                                dtClosingDate.AddYears(nYearAdjust).Year)
        Return strSQL
    End Function

    ''' <summary>
    ''' get year range of previous year from closing date
    ''' for compare with same year.
    ''' </summary>
    ''' <param name="dtClosingDate"></param>
    ''' <returns></returns> 
    ''' <remarks></remarks>
    Public Shared Function fnPrevSameYearRange(dtClosingDate As DateTime) As String
        Dim strSQL As String
        Dim nYearAdjust As Integer
        nYearAdjust = IIf(dtClosingDate.Month < 4, -1, 0)

        ' A Feb 29 closing date always has a non-leap previous year, so this branch applies to
        ' every Feb 29. The date is capped at 02-28 so that it exists. For example, 2024/02/29
        ' gives "between '2022-04-30' and '2023-02-28'".
        If dtClosingDate.AddYears(-1).Year Mod 4 <> 0 And dtClosingDate.Month = 2 And dtClosingDate.Day = 29 Then
            'if closing day is Feb 29,  2015 and leap year 2016,2015 no 0229
            'current day:2016/02/29 previous compare day:2015-04-30~2015-02-28
            strSQL = String.Format("between '{0:D4}-04-30' and '{1:D4}-02-28'",
                dtClosingDate.AddYears(-1).AddYears(nYearAdjust).Year, dtClosingDate.AddYears(-1).Year)
        Else
            ' The same span one year earlier. For example, 2024/06/15 gives "between '2022-04-30'
            ' and '2023-06-15'".
            strSQL = String.Format("between '{0:D4}-04-30' and '{1:D4}-{2:D2}-{3:D2}'",
                dtClosingDate.AddYears(-1).AddYears(nYearAdjust).Year, dtClosingDate.AddYears(-1).Year,
                dtClosingDate.Month, dtClosingDate.Day)
        End If

        Return strSQL
    End Function

    Public Shared Function fnParamCheck(ht As Hashtable, strParams As String()) As Boolean
        Dim nCount As Integer

        ' Returns True only if every name is a key. An empty name array returns True.
        For nCount = 0 To strParams.Length - 1
            If Not ht.ContainsKey(strParams(nCount)) Then
                Return False
            End If
        Next
        Return True
    End Function

    Public Shared Sub fnMergeCells(xlsApp As Excel.Application, xlsSheet As Excel.Worksheet,
                                   strStartColumn As String, strStartRow As String,
                                   strEndColumn As String, strEndRow As String)
        ' Suppresses Excel's prompt that merging keeps only the upper-left value. Columns are
        ' numbers converted to letters, e.g. "2","3","4","5" gives B3:D5.
        xlsApp.DisplayAlerts = False
        xlsSheet.Range(String.Format("{0}{1}:{2}{3}",
                                     clsExcel.fnNum2Alphabet(CInt(strStartColumn)), strStartRow,
                                      clsExcel.fnNum2Alphabet(CInt(strEndColumn)), strEndRow)).MergeCells = True
        xlsApp.DisplayAlerts = True
    End Sub
    Public Shared Sub fnFreeMergeCells(xlsApp As Excel.Application, xlsSheet As Excel.Worksheet,
                                   range0 As String, range1 As String, range2 As String, range3 As String)
        ' This sets MergeCells to False, the opposite of fnMergeCells.
        xlsApp.DisplayAlerts = False
        xlsSheet.Range(String.Format("{0}{1}:{2}{3}",
                                     clsExcel.fnNum2Alphabet(CInt(range0)), range1,
                                      clsExcel.fnNum2Alphabet(CInt(range2)), range3)).MergeCells = False
        xlsApp.DisplayAlerts = True
    End Sub
End Class
