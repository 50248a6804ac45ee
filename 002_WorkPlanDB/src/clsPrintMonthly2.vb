' Builds a one-month summary workbook of each staff member's daily work positions from an Excel
' template, then saves or prints it and opens the saved file. The constructor loads the template.
' fnPrint loads master and plan tables into the shared DataSet and writes the calendar header. It
' then writes one two-row block per enabled staff member and each day's position abbreviation into
' those blocks. The header must be written before the name blocks, because later blocks copy their
' formatting from the first block, holiday shading included; the Finally block closes the output
' and clears the tables whether or not a step fails.
Imports System.Text.RegularExpressions
Imports Excel = Microsoft.Office.Interop.Excel

Public Class clsPrintMonthly2
    Inherits clsPrint

    ''' <summary>
    ''' Used as the template sheet name, in the A1 caption and in the output file name.
    ''' </summary>
    Private Const TITLE As String = "一ヶ月所定勤務内容総括表"

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks>
    ''' <para>[機能]</para>
    ''' <para>・テンプレートのロード</para>
    ''' </remarks>
    Public Sub New()

        'テンプレートのロード
        m_excelObj = New clsExcel("excel_template.xlsx", TITLE)

    End Sub

    ''' <summary>
    ''' 一ヶ月所定勤務内容総括表の作成
    ''' </summary>
    ''' <param name="ht">パラメーターテーブル</param>
    ''' <returns>エラーメッセージ</returns>
    ''' <remarks>
    ''' <para>[機能]</para>
    ''' <para>・パラメーターテーブルから出力条件取得</para>
    ''' <para>日付	検索する月</para>
    ''' <para>出力モード	印刷：PRINT　HTML：HTML</para>
    ''' </remarks>
    Public Function fnPrint(ByVal ht As Hashtable) As String

        Dim frmP As dlgProgress
        Dim clsDB As clsSql
        Dim htEmergency As Hashtable
        Dim insertNum As Integer
        Dim strSql As String
        Dim dtFrom As Date
        Dim dtTo As Date
        Dim backColor As Color
        Dim range As String
        Dim row As Integer
        Dim dtDate As Date
        Dim col As Integer
        Dim num As Integer
        Dim movedHoliday As String
        Dim rows As DataRow()
        Dim plan_date As String
        Dim rowsPositions As DataRow()
        Dim rowsPositions_i As Integer
        Dim dr As DataRow
        Dim strFile As String

        '親フォームの取得
        Call clsCommon.fnGetRootParent()

        'プログレスの生成
        frmP = New dlgProgress

        ' Any exception from the loading or sheet writing below is caught and its message
        ' returned, so callers treat an empty string as success.
        Try

            'インターフェースの取得
            clsDB = clsInterface.DBObject
            htEmergency = New Hashtable
            insertNum = 1

            'プログレスの表示
            frmP.Text = "印刷データを読み込んでいます"
            frmP.TopMost = True
            frmP.ProgressBar1.[Step] = 1
            frmP.ProgressBar1.Value = 0
            frmP.ProgressBar1.Minimum = 0
            ' There are nine progress steps (five table loads, the staff count, the dates, the
            ' names and the positions), so Maximum 9 is reached by the last step.
            frmP.ProgressBar1.Maximum = 9
            frmP.Show()
            frmP.Activate()
            Call Application.DoEvents()

            'テンプレートファイルのコピー
            Call m_excelObj.fnCopyTemplate(12, 1)

            strSql = CStr(clsCommon.SQL_STRINGS("m_position.sql")).Replace("@hospital_id", clsCommon.HOSPITAL_ID).Replace("@sector_id", clsCommon.SECTOR_ID)
            Call clsDB.exExecuteReader(strSql, "pm_position", MissingSchemaAction.Add, True)
            Call clsCommon.fnSetProgressBarValue(frmP.ProgressBar1, insertNum)
            insertNum += 1

            strSql = CStr(clsCommon.SQL_STRINGS("m_staf.sql")).Replace("@hospital_id", clsCommon.HOSPITAL_ID).Replace("@sector_id", clsCommon.SECTOR_ID)
            Call clsDB.exExecuteReader(strSql, "pm_staf", MissingSchemaAction.Add, True)
            Call clsCommon.fnSetProgressBarValue(frmP.ProgressBar1, insertNum)
            insertNum += 1

            strSql = CStr(clsCommon.SQL_STRINGS("m_emergency.sql")).Replace("@hospital_id", clsCommon.HOSPITAL_ID).Replace("@sector_id", clsCommon.SECTOR_ID)
            Call clsDB.exExecuteReader(strSql, "pm_emergency", MissingSchemaAction.Add, True)
            Call clsCommon.fnSetProgressBarValue(frmP.ProgressBar1, insertNum)
            insertNum += 1

            dtFrom = Date.Parse(CStr(ht("日付")))
            ' The range runs one month from the given date up to the day before the same day next
            ' month; a date on the 1st of a 30-day month gives the 1st to the 30th.
            dtTo = dtFrom.AddMonths(+1).AddDays(-1)
            strSql = CStr(clsCommon.SQL_STRINGS("d_work_plan.sql")).Replace("@hospital_id", clsCommon.HOSPITAL_ID).Replace("@sector_id", clsCommon.SECTOR_ID).Replace("@date_from", dtFrom.ToString("yyyy/MM/dd")).Replace("@date_to", dtTo.ToString("yyyy/MM/dd"))
            Call clsDB.exExecuteReader(strSql, "temp_data", MissingSchemaAction.Add, True)
            ' Fills htEmergency with one text entry per day, keyed yyyyMMdd; the date loop below
            ' reads an entry for every day in the range.
            Call clsCommon.fnGetEmergencyInfo(dtFrom, dtTo, htEmergency, "pm_emergency")
            Call clsCommon.fnSetProgressBarValue(frmP.ProgressBar1, insertNum)
            insertNum += 1

            strSql = CStr(clsCommon.SQL_STRINGS("d_holiday.sql")).Replace("@hospital_id", clsCommon.HOSPITAL_ID).Replace("@sector_id", clsCommon.SECTOR_ID).Replace("@date_from", dtFrom.ToString("yyyy/MM/dd")).Replace("@date_to", dtTo.ToString("yyyy/MM/dd"))
            Call clsDB.exExecuteReader(strSql, "pd_holiday", MissingSchemaAction.Add, True)
            Call clsCommon.fnSetProgressBarValue(frmP.ProgressBar1, insertNum)
            insertNum += 1

            '年月の設定
            m_excelObj.exOutputSheet.Range("A1").Value = String.Format("{0}　{1}", Date.Parse(CStr(ht("日付"))).ToString("yyyy年M月"), TITLE)

            '人員数のコピー
            num = CInt(clsDB.exDataSet.Tables("pm_staf").Compute("count(short_name)", "staf_id <> '' and enabled = True"))
            ' The count uses the same filter as the name rows below, so the headcount in A3
            ' matches the number of name blocks.
            m_excelObj.exOutputSheet.Range("A3").Value = String.Format("人員 {0}名", num)
            Call clsCommon.fnSetProgressBarValue(frmP.ProgressBar1, insertNum)
            insertNum += 1

            '日付のコピー
            backColor = Color.FromArgb(217, 217, 217)
            range = ""

            ' Each day takes two columns starting at column 6, so the 31st day lands on column 66,
            ' and its pair column 67 is BO, the right edge of the block copied for each staff
            ' member.
            col = 6
            dtDate = dtFrom
            Do While dtDate <= dtTo
                range = String.Format("{0}6", clsExcel.fnNum2Alphabet(col))
                m_excelObj.exOutputSheet.Range(range).Value = dtDate.Day.ToString
                range = String.Format("{0}8", clsExcel.fnNum2Alphabet(col))
                m_excelObj.exOutputSheet.Range(range).Value = dtDate.ToString("ddd")
                If clsCommon.fnIsHoliday(dtDate, "pd_holiday") = True Then
                    ' Shading covers rows 6 to 14 of both columns of the day, which includes the
                    ' first staff block (rows 13 to 14); later blocks inherit it through the
                    ' format copy.
                    range = String.Format("{0}6:{1}14", clsExcel.fnNum2Alphabet(col), clsExcel.fnNum2Alphabet(col + 1))
                    m_excelObj.exOutputSheet.Range(range).Interior.Color = ColorTranslator.ToWin32(backColor)
                End If

                '4.8.5
                movedHoliday = htEmergency.Item(dtDate.ToString("yyyyMMdd")).ToString()
                ' 4.8.5.4
                movedHoliday = Regex.Replace(movedHoliday, "[\r\n]+$", "")
                ' 4.8.5.5
                range = String.Format("{0}9", clsExcel.fnNum2Alphabet(col))
                ' Trailing line breaks were stripped above so the row 9 cell does not end in empty
                ' lines.
                m_excelObj.exOutputSheet.Range(range).Value = movedHoliday

                ' 繰り返し加算
                dtDate = dtDate.AddDays(1)
                col += 2
            Loop
            Call clsCommon.fnSetProgressBarValue(frmP.ProgressBar1, insertNum)
            insertNum += 1

            '職員名
            row = 13
            ' Sorted by order_num; the position loop reuses this same array, so its row numbers
            ' line up with the names written here.
            rows = clsDB.exDataSet.Tables("pm_staf").Select("staf_id <> '' and enabled = True", "order_num")
            For Each dr In rows
                range = String.Format("A{0}", row)
                ' The first block already has the template's formatting; each later block copies
                ' the formats of A13:BO14, so the third staff member at row 17 gets the same
                ' borders and holiday shading.
                If row > 13 Then
                    Call m_excelObj.exOutputSheet.Range("A13:BO14").Copy()
                    m_excelObj.exOutputSheet.Range(range).PasteSpecial(Excel.XlPasteType.xlPasteFormats, Excel.XlPasteSpecialOperation.xlPasteSpecialOperationNone)
                End If
                m_excelObj.exOutputSheet.Range(range).Value = dr.Item("long_name")

                row += 2
            Next
            ' After the loop, row is the first row below the last block (row 19 for three staff),
            ' where a top border closes the table and the hospital name is written.
            range = String.Format("A{0}:BO{0}", row)
            m_excelObj.exOutputSheet.Range(range).Borders(CType(Excel.Constants.xlTop, Excel.XlBordersIndex)).Weight = 2
            m_excelObj.exOutputSheet.Range(range).Borders(CType(Excel.Constants.xlTop, Excel.XlBordersIndex)).LineStyle = Excel.XlLineStyle.xlContinuous
            m_excelObj.exOutputSheet.Range(String.Format("A{0}", row)).Value = clsCommon.HOSPITAL_NAME
            Call clsCommon.fnSetProgressBarValue(frmP.ProgressBar1, insertNum)
            insertNum += 1

            '勤務場所
            row = 13
            rowsPositions = rows
            For rowsPositions_i = 0 To rowsPositions.Length - 1
                dr = rowsPositions(rowsPositions_i)
                col = 6
                dtDate = dtFrom
                Do While dtDate <= dtTo

                    plan_date = dtDate.ToString("yyyy/MM/dd")
                    ' Plans are matched by the staff member's short name, with single quotes
                    ' doubled so a name containing one does not break the filter expression.
                    strSql = String.Format("plan_date = '{0}' and staf_name = '{1}'", plan_date, dr.Item("short_name").ToString().Replace("'", "''"))
                    For Each _dr As DataRow In clsDB.exDataSet.Tables("temp_data").Select(strSql, "plan_date, am_pm")
                        ' Only the first plan row of the day, in am_pm order, that has a position
                        ' decides the cell; later rows are not examined.
                        If shareLib.clsShare.fnIsNull(_dr.Item("position_id")) = False Then
                            range = String.Format("{0}{1}", clsExcel.fnNum2Alphabet(col), row)
                            Dim rowsPM As DataRow() = clsDB.exDataSet.Tables("pm_position").Select(String.Format("position_id = '{0}' and category_id <> '003'", _dr.Item("position_id").ToString().Replace("'", "''")))
                            ' If that position is not found among positions outside category 003,
                            ' the search for the day stops and the cell stays blank.
                            If rowsPM.Length <= 0 Then
                                Exit For
                            End If
                            m_excelObj.exOutputSheet.Range(range).Value = rowsPM(0).Item("short_name")
                            Exit For
                        End If
                    Next

                    dtDate = dtDate.AddDays(1)
                    col += 2
                Loop
                row += 2
            Next
            Call clsCommon.fnSetProgressBarValue(frmP.ProgressBar1, insertNum)
            insertNum += 1

            'A1にフォーカスの移動
            m_excelObj.exOutputSheet.Range("A1").Activate()

            'ファイル出力・印刷・プレビュー
            strFile = String.Format("{0}　{1}.xlsx", Date.Parse(CStr(ht("日付"))).ToString("yyyy年M月"), TITLE)
            ' The action key selects the output mode, and the same file name is then used to open
            ' the saved workbook from the Excel directory.
            Call m_excelObj.fnExecute(CStr(ht("動作")), strFile)
            Call fnOpenBook(clsCommon.EXCEL_DIR & strFile)

            Return ""

        Catch ex As Exception
            Return ex.Message
        Finally
            'Excelテンプレートのクリーンアップ
            frmP.Close()
            ' Runs on success and on error, so the progress dialog and the output workbook are
            ' always closed and the loaded tables cleared.
            Call m_excelObj.fnCloseOutput()

            'テーブルのクリアー
            Call clsCommon.fnCleanupTables({"pm_staf", "pm_position", "pm_emergency", "temp_data", "print_work_plan"})
        End Try

    End Function

End Class
