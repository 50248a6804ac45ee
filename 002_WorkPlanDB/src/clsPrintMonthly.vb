' Builds a monthly duty-plan Excel sheet from a copied template sheet. fnPrint loads positions,
' staff, staffing settings, planned shifts and holidays into named tables of the shared DBObject
' DataSet. It then writes the title, headcount, position row blocks and one three-column block per
' day, and calls fnCreateWorkPlan last to fill staff names and replace the per-day AM/PM totals.
' The workbook is then handed to fnExecute and fnOpenBook. Both methods share m_excelObj, created
' in the constructor, and the DataSet tables, which fnPrint's Finally block clears on both success
' and failure.
Imports System.Data.SqlClient
Imports System.Drawing
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions

''' <summary>
''' Monthly print job built on clsPrint; each instance opens its own template workbook in the
''' constructor and uses it for one fnPrint call.
''' </summary>
Public Class clsPrintMonthly
    Inherits clsPrint

    Private Const TITLE As String = "月間勤務計画表"

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    Public Sub New()
        ' The base class is constructed before m_excelObj is assigned, so the template opens only
        ' after base construction has finished.
        MyBase.New()
        '---------------------------------------------------------------
        ' Excelファイル(テンプレート)をオープン
        '---------------------------------------------------------------
        m_excelObj = New clsExcel("excel_template.xlsx", TITLE)
    End Sub

    ''' <summary>
    ''' 印刷処理
    ''' </summary>
    ''' <param name="ht"></param>
    Public Function fnPrint(ht As Hashtable) As String
        ' fnPrint returns an empty string on success or the exception message on failure; ht must
        ' hold a parseable date under 日付 and an action under 動作.
        Dim strRootParent As Form
        strRootParent = fnGetRootParent()
        '---------------------------------------------------------------
        ' メッセージ表示
        '---------------------------------------------------------------
        Dim frmMessage As New dlgProgress

        ' Whatever happens inside, Finally closes the progress dialog, closes the Excel output and
        ' clears the loaded tables.
        Try

            '---------------------------------------------------------------
            ' データベースオブジェクト取得
            '---------------------------------------------------------------
            Dim objSql As clsSql = DBObject

            Dim strSQL As String
            ' htDict is filled by fnGetEmergencyInfo with one text per day, keyed by the date as
            ' yyyyMMdd, and read once per day in the layout loop.
            Dim htDict As New Hashtable

            '---------------------------------------------------------------
            ' プログレスバー処理
            '---------------------------------------------------------------
            Dim ctr As Integer = 1
            frmMessage.Text = "印刷データを読み込んでいます"
            frmMessage.TopMost = True
            frmMessage.ProgressBar1.Step = 1
            frmMessage.ProgressBar1.Value = 0
            frmMessage.ProgressBar1.Minimum = 0
            ' Twelve matches the number of fnSetProgressBarValue calls below; each call is
            ' followed by ctr + 1.
            frmMessage.ProgressBar1.Maximum = 12
            frmMessage.Show()
            frmMessage.Activate()
            ' DoEvents lets the dialog paint before the long synchronous database and Excel work
            ' blocks the UI thread.
            System.Windows.Forms.Application.DoEvents()

            '---------------------------------------------------------------
            ' シートをコピー
            '---------------------------------------------------------------
            m_excelObj.fnCopyTemplate(14, 1) ' No.14・・・月間


            '---------------------------------------------------------------
            ' 職種テーブルの抽出
            '---------------------------------------------------------------
            strSQL = SQL_STRINGS("m_position.sql")
            ' Parameters are inserted by plain text replacement, so the SQL file must contain the
            ' literal @hospital_id and @sector_id tokens; every query below follows the same
            ' pattern.
            strSQL = strSQL.Replace("@hospital_id", HOSPITAL_ID)
            strSQL = strSQL.Replace("@sector_id", SECTOR_ID)
            ' The result lands in the DataSet table named pm_position, and all later Select and
            ' Compute calls refer to these table names.
            objSql.exExecuteReader(strSQL, "pm_position", MissingSchemaAction.Add, True)

            fnSetProgressBarValue(frmMessage.ProgressBar1, ctr)
            ctr = ctr + 1

            '---------------------------------------------------------------
            ' スタッフテーブルの抽出
            '---------------------------------------------------------------
            strSQL = SQL_STRINGS("m_staf.sql")
            strSQL = strSQL.Replace("@hospital_id", HOSPITAL_ID)
            strSQL = strSQL.Replace("@sector_id", SECTOR_ID)
            objSql.exExecuteReader(strSQL, "pm_staf", MissingSchemaAction.Add, True)

            fnSetProgressBarValue(frmMessage.ProgressBar1, ctr)
            ctr = ctr + 1

            '---------------------------------------------------------------
            ' 要員設定情報の取得
            '---------------------------------------------------------------
            strSQL = SQL_STRINGS("m_emergency.sql")
            strSQL = strSQL.Replace("@hospital_id", HOSPITAL_ID)
            strSQL = strSQL.Replace("@sector_id", SECTOR_ID)
            objSql.exExecuteReader(strSQL, "pm_emergency", MissingSchemaAction.Add, True)

            fnSetProgressBarValue(frmMessage.ProgressBar1, ctr)
            ctr = ctr + 1

            '---------------------------------------------------------------
            ' 対象の年月から期間を求める
            '---------------------------------------------------------------
            Dim dtTargetDateFrom As System.DateTime
            Dim dtTargetDateTo As System.DateTime

            ' Both bounds are output arguments; every later day loop walks from dtTargetDateFrom
            ' to dtTargetDateTo inclusive, one day per three-column block.
            Call fnGetDateRange(System.DateTime.Parse(ht("日付")), dtTargetDateFrom, dtTargetDateTo)

            '---------------------------------------------------------------
            ' 勤務表テーブルの抽出
            '---------------------------------------------------------------
            strSQL = SQL_STRINGS("d_work_plan.sql")
            strSQL = strSQL.Replace("@hospital_id", HOSPITAL_ID)
            strSQL = strSQL.Replace("@sector_id", SECTOR_ID)
            ' Dates use yyyy/MM/dd here and in the plan_date filters below, so the filter strings
            ' compare in the same format.
            strSQL = strSQL.Replace("@date_from", dtTargetDateFrom.ToString("yyyy/MM/dd"))
            strSQL = strSQL.Replace("@date_to", dtTargetDateTo.ToString("yyyy/MM/dd"))
            objSql.exExecuteReader(strSQL, "temp_data", MissingSchemaAction.Add, True)
            ' The two added columns copy position attributes onto each plan row, so the Compute
            ' filters in the day loop can test them without a join.
            objSql.exDataSet.Tables("temp_data").Columns.Add("category_id", GetType(String))
            objSql.exDataSet.Tables("temp_data").Columns.Add("staf_calc_target", GetType(Boolean))

            Dim drw() As DataRow
            Dim rowCount As Integer
            Dim strCellRange As String
            Dim rowNum As Integer
            Dim finishRowNum As Integer
            Dim getColor As Color
            Dim roopDate As System.DateTime

            ' Select("") returns every row. A plan row whose position_id has no match gets an
            ' empty category and False, so it never counts toward the AM/PM totals.
            For Each datRow As DataRow In objSql.exDataSet.Tables("temp_data").Select("")
                ' Only the first matching position row is used if several share a position_id.
                drw = objSql.exDataSet.Tables("pm_position").Select($"position_id = '{datRow("position_id")}'")
                If drw.Length > 0 Then
                    datRow("category_id") = drw(0)("category_id")
                    datRow("staf_calc_target") = drw(0)("staf_calc_target")
                Else
                    datRow("category_id") = ""
                    datRow("staf_calc_target") = False
                End If
            Next

            '---------------------------------------------------------------
            ' 要員設定テーブルから対象期間を抜き出す
            '---------------------------------------------------------------
            Call fnGetEmergencyInfo(dtTargetDateFrom, dtTargetDateTo, htDict, "pm_emergency")

            fnSetProgressBarValue(frmMessage.ProgressBar1, ctr)
            ctr = ctr + 1

            '---------------------------------------------------------------
            ' 休日テーブルの抽出
            '---------------------------------------------------------------
            strSQL = SQL_STRINGS("d_holiday.sql")
            strSQL = strSQL.Replace("@hospital_id", HOSPITAL_ID)
            strSQL = strSQL.Replace("@sector_id", SECTOR_ID)
            strSQL = strSQL.Replace("@date_from", dtTargetDateFrom.ToString("yyyy/MM/dd"))
            strSQL = strSQL.Replace("@date_to", dtTargetDateTo.ToString("yyyy/MM/dd"))

            objSql.exExecuteReader(strSQL, "pd_holiday", MissingSchemaAction.Add, True)

            fnSetProgressBarValue(frmMessage.ProgressBar1, ctr)
            ctr = ctr + 1

            '---------------------------------------------------------------
            ' タイトル部
            '---------------------------------------------------------------
            m_excelObj.exOutputSheet.Range("A1").Value = $"{System.DateTime.Parse(ht("日付")).ToString("yyyy年M月")}　{TITLE}"

            '---------------------------------------------------------------
            ' 人員
            '---------------------------------------------------------------
            rowCount = objSql.exDataSet.Tables("pm_staf").Compute("count(short_name)", "staf_id <> '' and enabled = True")
            m_excelObj.exOutputSheet.Range("A3").Value = $"人員 {rowCount}名"

            fnSetProgressBarValue(frmMessage.ProgressBar1, ctr)
            ctr = ctr + 1

            '---------------------------------------------------------------
            ' 職種一覧
            '---------------------------------------------------------------
            strCellRange = ""
            ' Position rows start at row 11, and each slot of a position takes two rows, one for
            ' AM and one for PM.
            rowNum = 11

            ' drw is reused by the merge and border loops below. fnCreateWorkPlan applies the same
            ' filter and order, so its rows line up with these blocks.
            drw = objSql.exDataSet.Tables("pm_position").Select("enabled = True And column_num <> 0 and category_id <> '003'", "order_num")
            For Each datRow As DataRow In drw
                For columnRoop As Integer = 1 To Integer.Parse(datRow("column_num"))
                    strCellRange = $"A{rowNum}"
                    ' The first pair of rows already has the template formatting; each later pair
                    ' copies the formats of A11:J12 before its label is written.
                    If rowNum > 11 Then
                        m_excelObj.exOutputSheet.Range("A11:J12").Copy()
                        m_excelObj.exOutputSheet.Range(strCellRange).PasteSpecial(Excel.XlPasteType.xlPasteFormats, Excel.XlPasteSpecialOperation.xlPasteSpecialOperationNone)
                    End If
                    ' Each slot repeats the position name in column A. A position with column_num
                    ' 2 starting at row 11 writes rows 11 and 13, leaving rowNum at 15.
                    m_excelObj.exOutputSheet.Range(strCellRange).Value = datRow("long_name")
                    ' A position with pm_auto 0 gets separate AM and PM labels in column F;
                    ' otherwise the two rows are merged in H:J below.
                    If datRow("pm_auto") = 0 Then
                        m_excelObj.exOutputSheet.Range($"F{rowNum}").Value = "AM"
                        m_excelObj.exOutputSheet.Range($"F{rowNum + 1}").Value = "PM"
                    End If

                    rowNum = rowNum + 2
                Next

            Next

            fnSetProgressBarValue(frmMessage.ProgressBar1, ctr)
            ctr = ctr + 1

            '---------------------------------------------------------------
            ' 職種の罫線と結合
            '---------------------------------------------------------------
            rowNum = 11 ' 11行目から
            For Each datRow As DataRow In drw
                ' Merges columns A to E over the whole position block, e.g. column_num 3 at row 11
                ' merges rows 11 to 16.
                Call clsExcel.fnMergeCells(m_excelObj.exOutputApp, m_excelObj.exOutputSheet, 1, rowNum, 5, rowNum + (Integer.Parse(datRow("column_num")) * 2) - 1)
                For columnRoop As Integer = 1 To Integer.Parse(datRow("column_num"))
                    ' For pm_auto positions, only the first day's H:J pair is merged here; the day
                    ' loop later copies H:J formats to every other day.
                    If datRow("pm_auto") Then
                        Call clsExcel.fnMergeCells(m_excelObj.exOutputApp, m_excelObj.exOutputSheet, 8, rowNum, 10, rowNum + 1)
                    End If
                    rowNum = rowNum + 2
                Next
            Next

            fnSetProgressBarValue(frmMessage.ProgressBar1, ctr)
            ctr = ctr + 1

            '---------------------------------------------------------------
            ' 備考欄の結合と罫線
            '---------------------------------------------------------------
            Call clsExcel.fnMergeCells(m_excelObj.exOutputApp, m_excelObj.exOutputSheet, 1, rowNum, 7, rowNum + 4)
            Call clsExcel.fnMergeCells(m_excelObj.exOutputApp, m_excelObj.exOutputSheet, 8, rowNum, 10, rowNum + 4)

            m_excelObj.exOutputSheet.Range($"A{rowNum}").HorizontalAlignment = Excel.Constants.xlCenter
            m_excelObj.exOutputSheet.Range($"A{rowNum}").Value = "備考"

            strCellRange = $"A{rowNum}:J{rowNum}"
            m_excelObj.exOutputSheet.Range(strCellRange).Borders(Excel.Constants.xlTop).Weight = 2
            m_excelObj.exOutputSheet.Range(strCellRange).Borders(Excel.Constants.xlTop).LineStyle = Excel.XlLineStyle.xlContinuous

            strCellRange = $"A{rowNum + 4}:J{rowNum + 4}"
            m_excelObj.exOutputSheet.Range(strCellRange).Borders(Excel.Constants.xlBottom).Weight = 2
            m_excelObj.exOutputSheet.Range(strCellRange).Borders(Excel.Constants.xlBottom).LineStyle = Excel.XlLineStyle.xlContinuous

            strCellRange = $"H{rowNum}:H{rowNum + 4}"
            m_excelObj.exOutputSheet.Range(strCellRange).Borders(Excel.Constants.xlLeft).Weight = 1
            m_excelObj.exOutputSheet.Range(strCellRange).Borders(Excel.Constants.xlLeft).LineStyle = Excel.XlLineStyle.xlDot

            strCellRange = $"J{rowNum}:J{rowNum + 4}"
            m_excelObj.exOutputSheet.Range(strCellRange).Borders(Excel.Constants.xlRight).Weight = 1
            m_excelObj.exOutputSheet.Range(strCellRange).Borders(Excel.Constants.xlRight).LineStyle = Excel.XlLineStyle.xlDot

            ' finishRowNum, the last remarks row, is the bottom of every day block and border
            ' drawn from here on.
            finishRowNum = rowNum + 4

            fnSetProgressBarValue(frmMessage.ProgressBar1, ctr)
            ctr = ctr + 1

            ' Grey marks holidays. White is set explicitly because the format paste copies the
            ' first day's fill, which would otherwise spread a holiday grey.
            getColor = Color.FromArgb(217, 217, 217)
            Dim getColorWhite As Color = Color.FromArgb(255, 255, 255)
            Dim columnNum As Integer = 8 ' H列から

            ' Day n (counting from 0) starts at column 8 + 3n, e.g. the third day starts at column
            ' 14, which is N.
            roopDate = dtTargetDateFrom
            Do While roopDate <= dtTargetDateTo
                strCellRange = $"{clsExcel.fnNum2Alphabet(columnNum)}3"

                ' The first day keeps the template formatting; each later day pastes the formats
                ' of H3 down to finishRowNum into its own block.
                If columnNum > 8 Then
                    m_excelObj.exOutputSheet.Range($"H3:J{finishRowNum}").Copy()
                    m_excelObj.exOutputSheet.Range(strCellRange).PasteSpecial(Excel.XlPasteType.xlPasteFormats, Excel.XlPasteSpecialOperation.xlPasteSpecialOperationNone)
                End If

                ' Row 3 holds the date and row 4 the weekday abbreviation, which follows the
                ' current culture.
                m_excelObj.exOutputSheet.Range(strCellRange).Value = roopDate.ToString("M/d")

                strCellRange = $"{clsExcel.fnNum2Alphabet(columnNum)}4"
                m_excelObj.exOutputSheet.Range(strCellRange).Value = roopDate.ToString("ddd")

                '---------------------------------------------------------------
                ' 早番
                '---------------------------------------------------------------
                Dim strFilterCond As String = $"plan_date = '{roopDate.ToString("yyyy/MM/dd")}' and am_pm = 1 and category_id <> '003' and staf_calc_target = True"
                ' Counts AM plan rows for the day, leaving out category 003 and any position not
                ' marked as a calc target.
                Dim targetCount As Integer = objSql.exDataSet.Tables("temp_data").Compute("count(plan_date)", strFilterCond)

                strCellRange = $"{clsExcel.fnNum2Alphabet(columnNum)}5"
                ' The width specifier right-aligns the count in three characters, e.g. 5 becomes
                ' "AM  5名".
                m_excelObj.exOutputSheet.Range(strCellRange).Value = $"AM{targetCount,3}名"

                '---------------------------------------------------------------
                ' 遅番
                '---------------------------------------------------------------
                strFilterCond = $"plan_date = '{roopDate.ToString("yyyy/MM/dd")}' and am_pm = 2 and category_id <> '003' and staf_calc_target = True"
                targetCount = objSql.exDataSet.Tables("temp_data").Compute("count(plan_date)", strFilterCond)

                strCellRange = $"{clsExcel.fnNum2Alphabet(columnNum)}6"
                m_excelObj.exOutputSheet.Range(strCellRange).Value = $"PM{targetCount,3}名"

                ' Covers the day's three columns from row 3 to the end of the remarks area.
                strCellRange = $"{clsExcel.fnNum2Alphabet(columnNum)}3:{clsExcel.fnNum2Alphabet(columnNum + 2)}{finishRowNum}"
                If fnIsHoliday(roopDate, "pd_holiday") Then
                    m_excelObj.exOutputSheet.Range(strCellRange).Interior.Color = ColorTranslator.ToWin32(getColor)
                Else
                    m_excelObj.exOutputSheet.Range(strCellRange).Interior.Color = ColorTranslator.ToWin32(getColorWhite)
                End If

                '---------------------------------------------------------------
                ' 要員設定テーブルから抜き出した情報をセット(その日の1件目)
                '---------------------------------------------------------------
                Dim strText As String = htDict(roopDate.ToString("yyyyMMdd")).ToString
                ' Every day in the range needs an entry in htDict, since ToString on a missing key
                ' throws and fnPrint returns the message; trailing line breaks are removed so the
                ' cell does not end in blank lines.
                strText = Regex.Replace(strText, "[\r\n]+$", "")
                strCellRange = $"{clsExcel.fnNum2Alphabet(columnNum)}7"
                m_excelObj.exOutputSheet.Range(strCellRange).Value = strText

                roopDate = roopDate.AddDays(1)
                ' Advances by three columns so the next day lands in its own block.
                columnNum = columnNum + 3

            Loop

            fnSetProgressBarValue(frmMessage.ProgressBar1, ctr)
            ctr = ctr + 1

            '---------------------------------------------------------------
            ' 罫線
            '---------------------------------------------------------------
            columnNum = 8 ' H列から
            ' A second pass over the same days draws the vertical borders once every block exists.
            roopDate = dtTargetDateFrom

            ' 人員一覧の罫線
            strCellRange = $"A3:A{finishRowNum}"
            ' The left edges of column A and column H frame the label area and the start of the
            ' day area.
            m_excelObj.exOutputSheet.Range(strCellRange).Borders(Excel.Constants.xlLeft).Weight = 2
            m_excelObj.exOutputSheet.Range(strCellRange).Borders(Excel.Constants.xlLeft).LineStyle = Excel.XlLineStyle.xlContinuous

            strCellRange = $"H3:H{finishRowNum}"
            m_excelObj.exOutputSheet.Range(strCellRange).Borders(Excel.Constants.xlLeft).Weight = 2
            m_excelObj.exOutputSheet.Range(strCellRange).Borders(Excel.Constants.xlLeft).LineStyle = Excel.XlLineStyle.xlContinuous

            Do While roopDate <= dtTargetDateTo

                '---------------------------------------------------------------
                ' 曜日に対する各種処理
                '---------------------------------------------------------------
                If columnNum <> 8 Then
                    ' A day 1 that is not the first column marks a month change inside the range
                    ' and gets a left border of weight 3 instead of 2.
                    If roopDate.Day = 1 Then
                        strCellRange = $"{clsExcel.fnNum2Alphabet(columnNum)}3:{clsExcel.fnNum2Alphabet(columnNum)}{finishRowNum}"
                        m_excelObj.exOutputSheet.Range(strCellRange).Borders(Excel.Constants.xlLeft).Weight = 3
                        m_excelObj.exOutputSheet.Range(strCellRange).Borders(Excel.Constants.xlLeft).LineStyle = Excel.XlLineStyle.xlContinuous

                    End If
                End If

                roopDate = roopDate.AddDays(1)
                columnNum = columnNum + 3
            Loop

            fnSetProgressBarValue(frmMessage.ProgressBar1, ctr)
            ctr = ctr + 1


            ' After the loop, columnNum is one past the last day block, so lastColumn is its third
            ' column; e.g. 30 days give 98 and 97.
            Dim lastColumn As Integer = columnNum - 1

            ' 日付の範囲に罫線
            strCellRange = $"A3:{clsExcel.fnNum2Alphabet(lastColumn)}3"
            m_excelObj.exOutputSheet.Range(strCellRange).Borders(Excel.Constants.xlTop).Weight = 2
            m_excelObj.exOutputSheet.Range(strCellRange).Borders(Excel.Constants.xlTop).LineStyle = Excel.XlLineStyle.xlContinuous

            ' The top border of row 11 separates the header rows 3 to 10 from the position rows.
            strCellRange = $"A11:{clsExcel.fnNum2Alphabet(lastColumn)}11"
            m_excelObj.exOutputSheet.Range(strCellRange).Borders(Excel.Constants.xlTop).Weight = 2
            m_excelObj.exOutputSheet.Range(strCellRange).Borders(Excel.Constants.xlTop).LineStyle = Excel.XlLineStyle.xlContinuous

            rowNum = 11 ' 11行目から
            ' Each step jumps to the first row after a position block; the last line drawn falls
            ' on the first remarks row.
            For Each datRow As DataRow In drw
                rowNum = rowNum + (Integer.Parse(datRow("column_num")) * 2)
                strCellRange = $"A{rowNum}:{clsExcel.fnNum2Alphabet(lastColumn)}{rowNum}"
                m_excelObj.exOutputSheet.Range(strCellRange).Borders(Excel.Constants.xlTop).Weight = 2
                m_excelObj.exOutputSheet.Range(strCellRange).Borders(Excel.Constants.xlTop).LineStyle = Excel.XlLineStyle.xlContinuous
            Next

            ' columnNum is the first column after the grid, so its left border closes the right
            ' edge.
            strCellRange = $"{clsExcel.fnNum2Alphabet(columnNum)}3:{clsExcel.fnNum2Alphabet(columnNum)}{finishRowNum}"
            m_excelObj.exOutputSheet.Range(strCellRange).Borders(Excel.Constants.xlLeft).Weight = 2
            m_excelObj.exOutputSheet.Range(strCellRange).Borders(Excel.Constants.xlLeft).LineStyle = Excel.XlLineStyle.xlContinuous

            '---------------------------------------------------------------
            ' 病院名
            '---------------------------------------------------------------
            m_excelObj.exOutputSheet.Range($"A{finishRowNum + 1}").Value = HOSPITAL_NAME

            fnSetProgressBarValue(frmMessage.ProgressBar1, ctr)
            ctr = ctr + 1

            ' This must come after the layout: it writes names into the rows from 11 and
            ' overwrites the AM/PM totals in rows 5 and 6.
            Call fnCreateWorkPlan(dtTargetDateFrom, dtTargetDateTo)

            '---------------------------------------------------------------
            ' Excelの先頭セルを表示
            '---------------------------------------------------------------
            m_excelObj.exOutputSheet.Range("A1").Activate()

            '---------------------------------------------------------------
            ' Excel起動
            '---------------------------------------------------------------
            Dim strBookName As String = $"{System.DateTime.Parse(ht("日付")).ToString("yyyy年M月")}　{TITLE}.xlsx"
            ' The book name repeats the A1 title format plus .xlsx, and fnOpenBook is given
            ' EXCEL_DIR joined with the same name, so both must agree.
            m_excelObj.fnExecute(ht("動作"), strBookName)

            fnOpenBook(EXCEL_DIR & strBookName)
            Return ""
        Catch ex As Exception
            ' Errors come back as text, so callers tell success from failure by the empty string.
            Return ex.Message
        Finally
            frmMessage.Close()
            ' Runs even after an exception, so the output workbook is closed and the named tables
            ' are cleared before the next print.
            Call m_excelObj.fnCloseOutput()

            Call fnCleanupTables(New String() {"pm_staf", "pm_position", "pm_emergency", "temp_data", "print_work_plan"})
        End Try
    End Function

    ''' <summary>
    ''' 勤務計画表作成
    ''' </summary>
    Private Sub fnCreateWorkPlan(dtFrom As System.DateTime, dtTo As System.DateTime)
        ' An exception is passed on to fnPrint, which returns its message instead of opening a
        ' workbook with only what was written up to that point.
        Try
            '---------------------------------------------------------------
            ' データベースオブジェクト取得
            '---------------------------------------------------------------
            Dim objSql As clsSql = DBObject

            ' 要員算出用カウント
            Dim htCnt As New Hashtable

            Dim dtPlanDate As System.DateTime
            Dim intColumn As Integer
            ' Row 11 is the same start row fnPrint used for the position blocks.
            Dim intRow As Integer = 11
            ' The same filter and order as fnPrint's drw, so each position fills the rows laid out
            ' for it.
            Dim drwPosition As DataRow() = objSql.exDataSet.Tables("pm_position").Select("enabled = True And column_num <> 0 and category_id <> '003'", "order_num")

            '---------------------------------------------------------------
            ' 勤務表テーブルの合計をセット
            '---------------------------------------------------------------
            For Each datRow As DataRow In drwPosition

                ' Each slot is written in two passes, AM then PM, and each pass fills one row
                ' across every day of the range.
                For positionNumRoop As Integer = 1 To Integer.Parse(datRow("column_num"))

                    For pamRoop As Integer = 1 To 2

                        ' Each pass starts again at column H and the first day.
                        intColumn = 8 ' 列情報をクリア
                        dtPlanDate = dtFrom

                        Do While dtPlanDate <= dtTo '対象期間分繰り返し

                            Dim strPlanDate As String = dtPlanDate.ToString("yyyy/MM/dd")
                            Dim strFilterCond As String
                            Dim drwPlan As DataRow()
                            Dim strRange As String

                            '---------------------------------------------------------------
                            ' 文字列をセット
                            '---------------------------------------------------------------
                            strFilterCond = $"plan_date = '{strPlanDate}' and am_pm = '{pamRoop}' and position_id = '{datRow("position_id")}' and position_num = '{positionNumRoop}'"

                            ' When several plan rows match the same day, shift, position and slot,
                            ' only the first one's staf_name is shown.
                            drwPlan = objSql.exDataSet.Tables("temp_data").Select(strFilterCond, "plan_date, am_pm, position_num")
                            strRange = $"{clsExcel.fnNum2Alphabet(intColumn)}{intRow}"

                            If drwPlan.Length = 0 Then
                                ' An empty value is written for days without a match, so the cell
                                ' is explicitly cleared.
                                m_excelObj.exOutputSheet.Range(strRange).Value = ""
                            Else
                                m_excelObj.exOutputSheet.Range(strRange).Value = drwPlan(0)("staf_name")
                            End If

                            dtPlanDate = dtPlanDate.AddDays(1) '計上日を一日進める
                            intColumn = intColumn + 3

                        Loop

                        intRow = intRow + 1

                        ' A pm_auto position uses only its AM names: the PM pass is skipped, but
                        ' intRow still moves past the merged second row, e.g. rows 11 and 12 for
                        ' one slot.
                        If datRow("pm_auto") Then
                            intRow = intRow + 1
                            Exit For
                        End If

                    Next

                Next

            Next

            '---------------------------------------------------------------
            ' 要員算出用カウントをセット
            '---------------------------------------------------------------
            For Each datRow As DataRow In drwPosition

                ' Positions with staf_calc_target off add nothing to the counts, so their days
                ' keep fnPrint's totals.
                If datRow("staf_calc_target") = 0 Then
                    Continue For
                End If

                For positionNumRoop As Integer = 1 To Integer.Parse(datRow("column_num"))

                    For pamRoop As Integer = 1 To 2

                        intColumn = 8 ' 列情報をクリア
                        dtPlanDate = dtFrom

                        Do While dtPlanDate <= dtTo '対象期間分繰り返し

                            Dim strPlanDate As String = dtPlanDate.ToString("yyyy/MM/dd")
                            ' The key joins the day's first column with the shift, e.g. "11_2" for
                            ' the second day's PM; every day and shift key is created with 0.
                            Dim strKey As String = $"{intColumn}_{pamRoop}"
                            If htCnt.ContainsKey(strKey) = False Then
                                htCnt(strKey) = 0
                            End If

                            Dim strFilterCond As String = $"plan_date = '{strPlanDate}' and am_pm = '{pamRoop}' and position_id = '{datRow("position_id")}' and position_num = '{positionNumRoop}'"

                            ' This counts filled slots, not rows: a slot matched by two plan rows
                            ' still adds one.
                            If objSql.exDataSet.Tables("temp_data").Select(strFilterCond, "plan_date, am_pm, position_num").Length > 0 Then
                                htCnt(strKey) += 1
                            End If

                            dtPlanDate = dtPlanDate.AddDays(1) '計上日を一日進める
                            intColumn = intColumn + 3
                        Loop

                    Next

                Next

            Next

            ' A third pass writes the counted values into rows 5 and 6 of each day.
            intColumn = 8 ' 列情報をクリア
            dtPlanDate = dtFrom
            '---------------------------------------------------------------
            ' 要員算出用カウントのセルをセット
            '---------------------------------------------------------------
            Do While dtPlanDate <= dtTo '対象期間分繰り返し
                For pamRoop As Integer = 1 To 2
                    Dim strKey As String = $"{intColumn}_{pamRoop}"
                    ' Row 4 + pamRoop gives row 5 for AM and row 6 for PM, the same cells fnPrint
                    ' filled.
                    Dim strRange As String = $"{clsExcel.fnNum2Alphabet(intColumn)}{4 + pamRoop}"

                    ' This runs after fnPrint has written the per-day AM/PM totals into rows 5 and
                    ' 6. A count above zero replaces that total, and a zero leaves it in place.
                    ' Only positions with staf_calc_target set add to these counts.
                    If htCnt(strKey) > 0 Then
                        If pamRoop = 1 Then
                            ' Unlike fnPrint's text, no width padding is used here, so a count of
                            ' 5 becomes "AM5名".
                            m_excelObj.exOutputSheet.Range(strRange).Value = $"AM{htCnt(strKey)}名"
                        Else
                            m_excelObj.exOutputSheet.Range(strRange).Value = $"PM{htCnt(strKey)}名"
                        End If
                    End If
                Next

                dtPlanDate = dtPlanDate.AddDays(1) '計上日を一日進める
                intColumn = intColumn + 3
            Loop

        Catch ex As Exception
            '呼び出し元に通知する
            Throw
        End Try


    End Sub

End Class
