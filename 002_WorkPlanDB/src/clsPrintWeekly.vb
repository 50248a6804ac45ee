' Builds a one-week staff work plan as an Excel sheet from a template, saves it, and opens the
' saved workbook. fnPrint loads the position, staff, emergency and holiday tables into the shared
' data set. It then calls fnCreateWorkPlan, which pivots the week's plan entries into
' print_work_plan, with one row per day and half (am_pm 1 and 2) and one column per position slot.
' The sheet is then laid out column by column from the positions, shaded for holidays, and filled
' row by row, with each day taking a six-row block that starts at row 11. pm_position must be
' loaded before fnCreateWorkPlan runs, and the Finally block removes all six working tables
' whether printing succeeded or failed.
Imports System.Drawing
Imports Excel = Microsoft.Office.Interop.Excel

Public Class clsPrintWeekly
    Inherits clsPrint

    ''' <summary>
    ''' Used for the sheet heading in A1, for the template object and for the saved file name.
    ''' </summary>
    Private Const TITLE As String = "週間勤務計画表"

    Public Sub New()
        ' Binds the inherited m_excelObj to the template workbook; fnPrint writes every cell
        ' through this object.
        m_excelObj = New clsExcel("excel_template.xlsx", TITLE)
    End Sub

    ''' <summary>
    ''' Returns an empty string on success or the exception message on failure. ht supplies "日付",
    ''' the week's start date, read with Date.Parse, and "カラー出力", a colour flag that is coerced to
    ''' Boolean.
    ''' </summary>
    Public Function fnPrint(ht As Hashtable) As String
        clsCommon.fnGetRootParent()

        Dim prg As New dlgProgress
        Try
            Dim objSql = clsInterface.DBObject
            Dim strSql As String

            '職種名を取得
            strSql = clsCommon.SQL_STRINGS.Item("m_position.sql")
            strSql = strSql.Replace("@hospital_id", clsCommon.HOSPITAL_ID)
            strSql = strSql.Replace("@sector_id", clsCommon.SECTOR_ID)
            ' Must run before fnCreateWorkPlan, which reads pm_position to decide the columns of
            ' print_work_plan.
            objSql.exExecuteReader(strSql, "pm_position", MissingSchemaAction.Add, True)

            fnCreateWorkPlan(ht)

            ' plan_date is stored as a yyyy/MM/dd string, so string order matches date order, and
            ' each day's morning row comes before its afternoon row. The fill loop below relies on
            ' this order to step down the sheet.
            Dim rows = objSql.exDataSet.Tables("print_work_plan").Select("", "plan_date, am_pm")
            Dim cnt = 1

            prg.Text = "印刷データを読み込んでいます"
            prg.TopMost = True
            prg.ProgressBar1.Step = 1
            prg.ProgressBar1.Value = 0
            prg.ProgressBar1.Minimum = 0
            ' Eight fixed steps plus one per data row: a week gives 14 rows, so the maximum is 22,
            ' and cnt reaches exactly 22 on the last row.
            prg.ProgressBar1.Maximum = rows.Length + 8
            prg.Show()
            prg.Activate()
            Application.DoEvents()

            Dim ht2 As New Hashtable
            ' Despite the name, this holds a sheet column number; 6 is column F, where the
            ' position slot columns begin.
            Dim rowIndex As Integer = 6

            '雛形シートを複写
            m_excelObj.fnCopyTemplate(52, 1)
            clsCommon.fnSetProgressBarValue(prg.ProgressBar1, cnt): cnt += 1

            '職員マスタを取得
            strSql = clsCommon.SQL_STRINGS.Item("m_staf.sql")
            strSql = strSql.Replace("@hospital_id", clsCommon.HOSPITAL_ID)
            strSql = strSql.Replace("@sector_id", clsCommon.SECTOR_ID)
            objSql.exExecuteReader(strSql, "pm_staf", MissingSchemaAction.Add, True)
            clsCommon.fnSetProgressBarValue(prg.ProgressBar1, cnt): cnt += 1

            '非常勤務マスタを取得
            strSql = clsCommon.SQL_STRINGS.Item("m_emergency.sql")
            strSql = strSql.Replace("@hospital_id", clsCommon.HOSPITAL_ID)
            strSql = strSql.Replace("@sector_id", clsCommon.SECTOR_ID)
            objSql.exExecuteReader(strSql, "pm_emergency", MissingSchemaAction.Add, True)
            clsCommon.fnSetProgressBarValue(prg.ProgressBar1, cnt): cnt += 1

            '非常勤者の勤務を取得
            Dim dateFrom As Date = Date.Parse(ht.Item("日付"))
            ' Covers seven days, start date included.
            Dim dateTo As Date = dateFrom.AddDays(6)
            ' Fills ht2 with entries keyed by yyyyMMdd, which are read back for the afternoon
            ' rows. There is no progress call here, so the bar simply skips a step.
            clsCommon.fnGetEmergencyInfo(dateFrom, dateTo, ht2, "pm_emergency")
            cnt += 1

            '休日マスタを全部取得
            strSql = clsCommon.SQL_STRINGS.Item("d_holiday.sql")
            strSql = strSql.Replace("@hospital_id", clsCommon.HOSPITAL_ID)
            strSql = strSql.Replace("@sector_id", clsCommon.SECTOR_ID)
            strSql = strSql.Replace("@date_from", dateFrom.ToString("yyyy/MM/dd"))
            strSql = strSql.Replace("@date_to", dateTo.ToString("yyyy/MM/dd"))
            objSql.exExecuteReader(strSql, "pd_holiday", MissingSchemaAction.Add, True)
            clsCommon.fnSetProgressBarValue(prg.ProgressBar1, cnt): cnt += 1

            ' IIf evaluates both branches; with the colour flag off, both holiday colours become
            ' LightGray.
            Dim bgColor1 As Color = IIf(ht.Item("カラー出力"), Color.FromArgb(252, 213, 180), Color.LightGray)
            Dim bgColor2 As Color = IIf(ht.Item("カラー出力"), Color.FromArgb(217, 217, 217), Color.LightGray)
            Dim cellStr As String = ""
            Dim cellIndex As String

            '休日の背景色を変更する（A～D列、F列）
            For i As Integer = 0 To 6
                If clsCommon.fnIsHoliday(dateFrom.AddDays(i), "pd_holiday") Then
                    ' Day i occupies sheet rows i*6+11 to i*6+16; for example, i = 2 shades
                    ' A23:D28 and F23:F28.
                    cellStr = String.Format("A{0}:D{1}", i * 6 + 11, i * 6 + 16)
                    m_excelObj.exOutputSheet.Range(cellStr).Interior.Color = ColorTranslator.ToWin32(bgColor1)
                    cellStr = String.Format("F{0}:F{1}", i * 6 + 11, i * 6 + 16)
                    m_excelObj.exOutputSheet.Range(cellStr).Interior.Color = ColorTranslator.ToWin32(bgColor2)
                End If
            Next i

            '印刷データを作成する
            m_excelObj.exOutputSheet.Range("A1").Value = String.Format("{0}　{1}",
                                                                       Date.Parse(ht.Item("日付")).ToString("yyyy年M月"),
                                                                       TITLE)
            m_excelObj.exOutputSheet.Range("A53").Value = clsCommon.HOSPITAL_NAME

            '列を作成する
            Dim kinmuCol As Integer = -1
            ' Uses the same filter and order as fnCreateWorkPlan, so sheet column 6 onward lines
            ' up with print_work_plan column 2 onward.
            Dim plns = objSql.exDataSet.Tables("pm_position").Select("enabled = True And column_num <> 0", "order_num")
            For Each pln In plns
                Dim dateCol As Integer = rowIndex
                cellIndex = ""
                '勤務区分の上にすぐ項目の名称を設定する
                If pln.Item("category_id") = "003" Then
                    If kinmuCol = -1 Then
                        kinmuCol = rowIndex
                    End If
                End If
                For i As Integer = 1 To Integer.Parse(pln.Item("column_num"))
                    '勤務項目の背景色を設定する
                    m_excelObj.exOutputSheet.Range("F3:F52").Copy()
                    cellIndex = String.Format("{0}3", clsExcel.fnNum2Alphabet(rowIndex))
                    m_excelObj.exOutputSheet.Range(cellIndex).PasteSpecial(Excel.XlPasteType.xlPasteFormats,
                                                                           Excel.XlPasteSpecialOperation.xlPasteSpecialOperationNone)
                    m_excelObj.exOutputSheet.Range(cellIndex).Value = pln.Item("long_name")
                    If CBool(ht.Item("カラー出力")) Then
                        ' back_color holds a colour name that is passed to Color.FromName, applied
                        ' only when colour output is on.
                        m_excelObj.exOutputSheet.Range(cellIndex).Interior.Color = ColorTranslator.ToWin32(Color.FromName(pln.Item("back_color")))
                    End If
                    ' Moves to the next sheet column, one per slot of the position.
                    rowIndex += 1
                Next i
                '年月と職種名のセルを結合する
                clsExcel.fnMergeCells(m_excelObj.exOutputApp,
                                      m_excelObj.exOutputSheet,
                                      dateCol,
                                      3,
                                      rowIndex - 1,
                                      10)
            Next pln
            clsCommon.fnSetProgressBarValue(prg.ProgressBar1, cnt): cnt += 1
            '残り5列を用意する
            Dim dateCol2 As Integer = rowIndex
            ' Adds five remark columns after the last position column.
            For i As Integer = 1 To 5
                '勤務項目の背景色を設定する
                m_excelObj.exOutputSheet.Range("F3:F52").Copy()
                cellIndex = String.Format("{0}3", clsExcel.fnNum2Alphabet(rowIndex))
                m_excelObj.exOutputSheet.Range(cellIndex).PasteSpecial(Excel.XlPasteType.xlPasteFormats,
                                                                       Excel.XlPasteSpecialOperation.xlPasteSpecialOperationNone)
                m_excelObj.exOutputSheet.Range(cellIndex).Value = "備考"
                m_excelObj.exOutputSheet.Range(cellIndex).Interior.Color = ColorTranslator.ToWin32(Color.White)
                rowIndex += 1
            Next i
            '年月と職種名のセルを結合する
            clsExcel.fnMergeCells(m_excelObj.exOutputApp,
                                  m_excelObj.exOutputSheet,
                                  dateCol2,
                                  3,
                                  rowIndex - 1,
                                  10)
            '日ごとに備考欄のセルを結合する
            For i As Integer = 0 To 6
                ' Merges each day's six rows across the remark columns, so remarks form one cell
                ' per day.
                clsExcel.fnMergeCells(m_excelObj.exOutputApp,
                                      m_excelObj.exOutputSheet,
                                      dateCol2,
                                      i * 6 + 11,
                                      rowIndex - 1,
                                      i * 6 + 16
                                      )
                ' Range spanning the remark columns on the day's last row, which gets a weight-2
                ' continuous right border.
                cellIndex = String.Format("{0}{1}:{2}{1}",
                                          clsExcel.fnNum2Alphabet(dateCol2),
                                          i * 6 + 16,
                                          clsExcel.fnNum2Alphabet(rowIndex - 1))
                m_excelObj.exOutputSheet.Range(cellIndex).Borders(Excel.Constants.xlRight).Weight = 2
                m_excelObj.exOutputSheet.Range(cellIndex).Borders(Excel.Constants.xlRight).LineStyle = Excel.XlLineStyle.xlContinuous
            Next i
            '最後の列の外枠を太に設定する
            cellIndex = String.Format("{0}11:{0}52", clsExcel.fnNum2Alphabet(rowIndex - 1))
            m_excelObj.exOutputSheet.Range(cellIndex).Borders(Excel.Constants.xlRight).Weight = 2
            m_excelObj.exOutputSheet.Range(cellIndex).Borders(Excel.Constants.xlRight).LineStyle = Excel.XlLineStyle.xlContinuous
            clsCommon.fnSetProgressBarValue(prg.ProgressBar1, cnt): cnt += 1
            '列と列の間に罫線を設定する
            rowIndex = 5
            cellIndex = String.Format("{0}11:{0}52", clsExcel.fnNum2Alphabet(rowIndex))
            m_excelObj.exOutputSheet.Range(cellIndex).Borders(Excel.Constants.xlRight).Weight = 2
            m_excelObj.exOutputSheet.Range(cellIndex).Borders(Excel.Constants.xlRight).LineStyle = Excel.XlLineStyle.xlContinuous
            For Each pln In plns
                ' Steps to each position's last column; for example, with column_num 3 then 2,
                ' borders fall on E, H and J, leaving rowIndex at 10.
                rowIndex += Integer.Parse(pln.Item("column_num"))
                cellIndex = String.Format("{0}11:{0}52", clsExcel.fnNum2Alphabet(rowIndex))
                m_excelObj.exOutputSheet.Range(cellIndex).Borders(Excel.Constants.xlRight).Weight = 2
                m_excelObj.exOutputSheet.Range(cellIndex).Borders(Excel.Constants.xlRight).LineStyle = Excel.XlLineStyle.xlContinuous
            Next pln
            clsCommon.fnSetProgressBarValue(prg.ProgressBar1, cnt): cnt += 1

            ' colMax is the last position column; the fill loop below never writes the remark
            ' columns.
            Dim colMax As Integer = rowIndex
            rowIndex = 6
            ' First data row, the morning row of the first day.
            Dim dataRowIndex = 11
            '印刷用勤務データテーブル（print_work_plan）を基に印刷データを作成する
            For Each rowData In rows
                clsCommon.fnSetProgressBarValue(prg.ProgressBar1, cnt): cnt += 1
                Dim planDate As Date = Date.Parse(rowData.Item("plan_date"))
                '年月日
                If rowData.Item("am_pm") = 1 Then
                    m_excelObj.exOutputSheet.Range(String.Format("A{0}", dataRowIndex)).Value = planDate.ToString("M/d") & vbCrLf & planDate.ToString("ddd")
                Else
                    m_excelObj.exOutputSheet.Range(String.Format("A{0}", dataRowIndex)).Value = ht2.Item(planDate.ToString("yyyyMMdd"))
                End If

                For i As Integer = rowIndex To colMax
                    ' Subtracting 4 maps sheet column F (6) to table column 2, the first slot
                    ' after plan_date and am_pm; the part before "_" is the position_id.
                    Dim titles = objSql.exDataSet.Tables("print_work_plan").Columns(i - 4).ColumnName.Split("_"c)
                    plns = objSql.exDataSet.Tables("pm_position").Select(String.Format("position_id = '{0}'", titles(0)), "order_num")
                    cellIndex = String.Format("{0}{1}", clsExcel.fnNum2Alphabet(i), dataRowIndex)
                    m_excelObj.exOutputSheet.Range(cellIndex).Value = rowData.Item(i - 4)
                    ' For positions flagged pm_auto, the morning cell is merged with the five rows
                    ' below it, so one cell covers the whole day block.
                    If rowData.Item("am_pm") = 1 AndAlso CBool(plns(0).Item("pm_auto")) Then
                        '午後に出勤する人の出発時間は無し
                        clsExcel.fnMergeCells(m_excelObj.exOutputApp,
                                              m_excelObj.exOutputSheet,
                                              i,
                                              dataRowIndex,
                                              i,
                                              dataRowIndex + 5
                            )
                    End If
                Next i
                ' Three rows per half day, so two data rows fill one six-row day block.
                dataRowIndex += 3
            Next rowData
            '一番左側の年月と職種名のセルを結合する
            clsExcel.fnMergeCells(m_excelObj.exOutputApp,
                                  m_excelObj.exOutputSheet,
                                  kinmuCol,
                                  41,
                                  colMax + 1,
                                  46
              )
            clsExcel.fnMergeCells(m_excelObj.exOutputApp,
                                  m_excelObj.exOutputSheet,
                                  kinmuCol,
                                  47,
                                  colMax + 1,
                                  52
              )
            ' Rows 41 to 52 are painted white from kinmuCol through colMax + 6.
            cellIndex = String.Format("{0}{1}:{2}{3}",
                                      clsExcel.fnNum2Alphabet(kinmuCol),
                                      41,
                                      clsExcel.fnNum2Alphabet(colMax + 6),
                                      52)
            Dim color1 = Color.FromArgb(255, 255, 255)
            m_excelObj.exOutputSheet.Range(cellIndex).Interior.Color = ColorTranslator.ToWin32(color1)

            m_excelObj.exOutputSheet.Range("A1").Activate()
            prg.Close()
            '印刷実行された場合
            Dim book = String.Format("{0}～{1}.xlsx", Date.Parse(ht.Item("日付")).ToString("yyyyMMdd"), TITLE)
            m_excelObj.fnExecute("保存", book)

            fnOpenBook(clsCommon.EXCEL_DIR & book)
            fnPrint = ""
        Catch ex As Exception
            ' The dialog is closed on both paths; failures are returned as text rather than
            ' thrown.
            prg.Close()
            fnPrint = ex.Message
        Finally
            ' Runs on both paths; removing print_work_plan lets the next run add it again, since
            ' Tables.Add fails on a duplicate name.
            m_excelObj.fnCloseOutput()
            clsCommon.fnCleanupTables("pm_staf",
                                      "pm_position",
                                      "pm_emergency",
                                      "pd_holiday",
                                      "temp_data",
                                      "print_work_plan"
                )
        End Try

    End Function

    ''' <summary>
    ''' Builds print_work_plan in the shared data set from the week's plan entries, using
    ''' pm_position loaded by the caller.
    ''' </summary>
    Private Sub fnCreateWorkPlan(ht As Hashtable)
        ' Any error is rethrown to fnPrint, which returns its message.
        Try
            Dim objSql = clsInterface.DBObject
            Dim dateFrom As Date = Date.Parse(ht.Item("日付"))
            Dim dateTo As Date = dateFrom.AddDays(6)
            Dim strSql As String

            '勤務計画表を抽出する
            'i_work_planを抽出する
            strSql = clsCommon.SQL_STRINGS.Item("d_work_plan.sql")
            strSql = strSql.Replace("@hospital_id", clsCommon.HOSPITAL_ID)
            strSql = strSql.Replace("@sector_id", clsCommon.SECTOR_ID)
            strSql = strSql.Replace("@date_from", dateFrom.ToString("yyyy/MM/dd"))
            strSql = strSql.Replace("@date_to", dateTo.ToString("yyyy/MM/dd"))
            ' temp_data holds the week's plan entries, filtered by hospital, sector and date
            ' range.
            objSql.exExecuteReader(strSql, "temp_data", MissingSchemaAction.Add, True)

            '印刷用勤務データテーブルを作成する
            objSql.exDataSet.Tables.Add("print_work_plan")
            '項目を作成する
            objSql.exDataSet.Tables("print_work_plan").Columns.Add("plan_date")
            objSql.exDataSet.Tables("print_work_plan").Columns.Add("am_pm")
            '数量項目を作成する
            Dim plns = objSql.exDataSet.Tables("pm_position").Select("enabled = True And column_num <> 0", "order_num")
            For Each pln In plns
                For i As Integer = 1 To Integer.Parse(pln.Item("column_num"))
                    ' Column names join position and slot; for example, a position "01" with
                    ' column_num 3 yields 01_1, 01_2 and 01_3.
                    objSql.exDataSet.Tables("print_work_plan").Columns.Add(pln.Item("position_id") + "_" + i.ToString)
                Next i
            Next pln
            '行項目を作成する
            While dateFrom <= dateTo
                For i As Integer = 1 To 2
                    Dim row = objSql.exDataSet.Tables("print_work_plan").NewRow
                    row.Item("plan_date") = dateFrom.ToString("yyyy/MM/dd")
                    row.Item("am_pm") = i
                    For Each col As DataColumn In objSql.exDataSet.Tables("print_work_plan").Columns
                        If col.ColumnName <> "plan_date" AndAlso col.ColumnName <> "am_pm" Then
                            Dim arr = col.ColumnName.Split("_"c)
                            ' Matches one entry by date, half, position and slot number.
                            strSql = String.Format("plan_date = '{0}' and am_pm = '{1}' and position_id = '{2}' and position_num = '{3}'",
                                                   dateFrom.ToString("yyyy/MM/dd"),
                                                   i,
                                                   arr(0),
                                                   arr(1)
                                )
                            Dim rows = objSql.exDataSet.Tables("temp_data").Select(strSql, "plan_date, am_pm, position_num")
                            ' No match leaves the cell as an empty string; with several matches,
                            ' only the first one's staf_name is used.
                            If rows.Length = 0 Then
                                row.Item(col.ColumnName) = ""
                            Else
                                row.Item(col.ColumnName) = rows(0).Item("staf_name")
                            End If
                        End If
                    Next col
                    objSql.exDataSet.Tables("print_work_plan").Rows.Add(row)
                Next i
                dateFrom = dateFrom.AddDays(1)
            End While
            ' Marks every added row as unchanged.
            objSql.exDataSet.Tables("print_work_plan").AcceptChanges()
        Catch ex As Exception
            '呼び出し元に通知する
            Throw
        End Try
    End Sub

End Class
