' Builds a yearly Excel sheet that lists, for each enabled care-target staff member, the dates
' they were planned on night-shift, stand-by and holiday-work positions, plus a count per month.
' fnPrint loads staff, plan data, positions and holidays into the shared dataset in turn, copies
' the template, and formats one sheet row per staff member. It then maps each position and weekday
' pair to a column and fills in dates and monthly counts. Finally it saves or runs the output,
' opens the book, and always closes the output and dialog and drops the four tables.
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
Imports shareLib.clsShare

Public Class clsPrintCare

    Inherits clsPrint

    ''' <summary>
    ''' Used both for the template's sheet and in the output file name.
    ''' </summary>
    Private Const TITLE As String = "配慮参考表"

#Region "コンストラクタ"
    Public Sub New()
        ' The helper built here is the inherited m_excelObj that fnPrint writes into and closes in
        ' its Finally block.
        m_excelObj = New clsExcel("excel_template.xlsx", TITLE)
    End Sub
#End Region

#Region "public メソッド"
    ''' <summary>
    ''' Returns an empty string on success or the exception message on failure. ht must hold a
    ''' parseable date under "日付" and the action passed to fnExecute under "動作".
    ''' </summary>
    Public Function fnPrint(ht As Hashtable) As String
        Dim ret As String = ""

        clsCommon.fnGetRootParent()

        Dim dlg As New dlgProgress

        Try
            Dim sql As clsSql = clsInterface.DBObject
            Dim _select As String
            _select = CStr(clsCommon.SQL_STRINGS("m_staf.sql"))
            _select = _select.Replace("@hospital_id", clsCommon.HOSPITAL_ID)
            _select = _select.Replace("@sector_id", clsCommon.SECTOR_ID)
            sql.exExecuteReader(_select, "pm_staf", MissingSchemaAction.Add, True)
            ' The same filtered array, sorted by order_num, drives both row loops, so each staff
            ' member is written to the same sheet row in both passes.
            Dim rows() = sql.exDataSet.Tables("pm_staf").Select("enabled = True And care_target = True", "order_num")

            Dim prog As Integer = 1

            dlg.Text = "印刷データを読み込んでいます"
            dlg.TopMost = True
            dlg.ProgressBar1.Step = 1
            dlg.ProgressBar1.Value = 0
            dlg.ProgressBar1.Minimum = 0
            ' Four fixed steps (after plan data, positions, holidays and the formatting loop) plus
            ' one step per staff row in the second loop; with 5 staff the maximum is 9.
            dlg.ProgressBar1.Maximum = rows.Length + 4
            dlg.Show()
            dlg.Activate()
            Application.DoEvents()

            ' The range always runs from April of the date's calendar year to March of the next,
            ' so 2025/02/10 gives 2025/04/01 to 2026/03/31.
            Dim curr_date As DateTime = DateTime.Parse(CStr(ht.Item("日付")))
            Dim curr_year = curr_date.ToString("yyyy")

            _select = CStr(clsCommon.SQL_STRINGS("print_care.sql"))
            _select = _select.Replace("@hospital_id", clsCommon.HOSPITAL_ID)
            _select = _select.Replace("@sector_id", clsCommon.SECTOR_ID)
            _select = _select.Replace("@date_from", curr_date.ToString("yyyy/04/01"))
            _select = _select.Replace("@date_to", curr_date.AddYears(1).ToString("yyyy/03/31"))
            sql.exExecuteReader(_select, "print_data", MissingSchemaAction.Add, True)
            sql.exDataSet.Tables("print_data").Select("", "")

            clsCommon.fnSetProgressBarValue(dlg.ProgressBar1, prog)
            prog += 1

            m_excelObj.fnCopyTemplate(52, 1)

            _select = CStr(clsCommon.SQL_STRINGS("m_position.sql"))
            _select = _select.Replace("@hospital_id", clsCommon.HOSPITAL_ID)
            _select = _select.Replace("@sector_id", clsCommon.SECTOR_ID)
            sql.exExecuteReader(_select, "pm_position", MissingSchemaAction.Add, True)

            clsCommon.fnSetProgressBarValue(dlg.ProgressBar1, prog)
            prog += 1

            _select = CStr(clsCommon.SQL_STRINGS("d_holiday.sql"))
            _select = _select.Replace("@hospital_id", clsCommon.HOSPITAL_ID)
            _select = _select.Replace("@sector_id", clsCommon.SECTOR_ID)
            _select = _select.Replace("@date_from", curr_date.ToString("yyyy/04/01"))
            _select = _select.Replace("@date_to", curr_date.AddYears(1).ToString("yyyy/03/31"))
            sql.exExecuteReader(_select, "pd_holiday", MissingSchemaAction.Add, True)

            clsCommon.fnSetProgressBarValue(dlg.ProgressBar1, prog)
            prog += 1

            ' A1 shows the calendar year of the given date, matching the year used in the file
            ' name.
            m_excelObj.exOutputSheet.Range("A1").Value = $"{curr_year}年"

            Dim address As String = ""

            ' Staff rows start at sheet row 3, which also serves as the format source copied to
            ' every row.
            Dim row_num As Integer = 3

            Dim gray As System.Drawing.Color = Color.FromArgb(217, 217, 217)

            Dim position_hash As Hashtable
            Dim pm_position() As DataRow

            For Each row In rows
                m_excelObj.exOutputSheet.Range("A3:AN3").Copy()
                address = $"A{row_num}"
                m_excelObj.exOutputSheet.Range(address).PasteSpecial(
                    Paste:=Excel.XlPasteType.xlPasteFormats,
                    Operation:=Excel.XlPasteSpecialOperation.xlPasteSpecialOperationNone
                )
                m_excelObj.exOutputSheet.Range(address).Value = row("short_name")

                ' Shades every even row A:AN gray (rows 4, 6, …) to band the list.
                If row_num Mod 2 = 0 Then
                    address = $"A{row_num}:AN{row_num}"
                    m_excelObj.exOutputSheet.Range(address).Interior.Color = ColorTranslator.ToWin32(gray)
                End If

                row_num += 1
            Next
            clsCommon.fnSetProgressBarValue(dlg.ProgressBar1, prog)
            prog += 1

            ' After the loop, row_num points just below the last staff row; with 5 staff, rows 3
            ' to 7 are filled and row 8 gets the top border.
            address = $"A{row_num}:AN{row_num}"
            With m_excelObj.exOutputSheet.Range(address)
                .Borders(Excel.Constants.xlTop).Color = ColorTranslator.ToWin32(Color.FromArgb(0, 0, 0))
                .Borders(Excel.Constants.xlTop).Weight = 2
                .Borders(Excel.Constants.xlTop).LineStyle = Excel.XlLineStyle.xlContinuous
            End With

            ' Keys have the form "position_id_position_num_weekday" and map to column numbers.
            ' Only position_num 1 is ever added, so plan rows with other numbers find no key and
            ' are skipped. If one position matches several flags, the later assignment overwrites
            ' the earlier column.
            position_hash = New Hashtable

            pm_position = sql.exDataSet.Tables("pm_position").Select("night_shift = True")
            If pm_position.Length > 0 Then
                position_hash($"{pm_position(0)("position_id")}_1_月") = 2
                position_hash($"{pm_position(0)("position_id")}_1_火") = 3
                position_hash($"{pm_position(0)("position_id")}_1_水") = 4
                position_hash($"{pm_position(0)("position_id")}_1_木") = 5
                position_hash($"{pm_position(0)("position_id")}_1_金") = 6
                position_hash($"{pm_position(0)("position_id")}_1_土") = 7
                position_hash($"{pm_position(0)("position_id")}_1_日") = 8
                position_hash($"{pm_position(0)("position_id")}_1_祝") = 9
            End If

            pm_position = sql.exDataSet.Tables("pm_position").Select("stand_by = True")
            If pm_position.Length > 0 Then
                position_hash($"{pm_position(0)("position_id")}_1_月") = 10
                position_hash($"{pm_position(0)("position_id")}_1_火") = 11
                position_hash($"{pm_position(0)("position_id")}_1_水") = 12
                position_hash($"{pm_position(0)("position_id")}_1_木") = 13
                position_hash($"{pm_position(0)("position_id")}_1_金") = 14
                position_hash($"{pm_position(0)("position_id")}_1_土") = 15
                position_hash($"{pm_position(0)("position_id")}_1_日") = 16
                position_hash($"{pm_position(0)("position_id")}_1_祝") = 17
            End If
            ' A second stand-by position, when present, gets its own block of columns 18 to 25.
            If pm_position.Length > 1 Then
                position_hash($"{pm_position(1)("position_id")}_1_月") = 18
                position_hash($"{pm_position(1)("position_id")}_1_火") = 19
                position_hash($"{pm_position(1)("position_id")}_1_水") = 20
                position_hash($"{pm_position(1)("position_id")}_1_木") = 21
                position_hash($"{pm_position(1)("position_id")}_1_金") = 22
                position_hash($"{pm_position(1)("position_id")}_1_土") = 23
                position_hash($"{pm_position(1)("position_id")}_1_日") = 24
                position_hash($"{pm_position(1)("position_id")}_1_祝") = 25
            End If

            ' Holiday work only has Saturday, Sunday and holiday columns (26 to 28), so its
            ' weekday plan rows are dropped.
            pm_position = sql.exDataSet.Tables("pm_position").Select("holiday_work = True")
            If pm_position.Length > 0 Then
                position_hash($"{pm_position(0)("position_id")}_1_土") = 26
                position_hash($"{pm_position(0)("position_id")}_1_日") = 27
                position_hash($"{pm_position(0)("position_id")}_1_祝") = 28
            End If

            ' Reset so the second pass writes into the rows formatted in the first.
            row_num = 3

            For Each row In rows
                clsCommon.fnSetProgressBarValue(dlg.ProgressBar1, prog)
                prog += 1

                Dim month_hash As New Hashtable

                ' Single quotes are doubled for the DataTable filter syntax. Plan rows are matched
                ' on staf_name against the staff short_name.
                _select = $"staf_name = '{CStr(row("short_name")).Replace("'", "''")}'"
                Dim print_data_emp = sql.exDataSet.Tables("print_data").Select(_select, "plan_date, position_id, position_num, day_of_week")
                For Each row_plan In print_data_emp
                    Dim position_key As String = ""
                    ' Weekend dates keep their own day_of_week, even on a holiday. A weekday found
                    ' in pd_holiday becomes 祝, so a Monday holiday lands in the 祝 column, not 月.
                    Select Case DateTime.Parse(CStr(row_plan("plan_date"))).DayOfWeek
                        Case DayOfWeek.Saturday, DayOfWeek.Sunday
                            position_key = $"{row_plan("position_id")}_{row_plan("position_num")}_{row_plan("day_of_week")}"
                        Case Else
                            If clsCommon.fnIsHoliday(CDate(row_plan("plan_date")), "pd_holiday") = True Then
                                position_key = $"{row_plan("position_id")}_{row_plan("position_num")}_祝"
                            Else
                                position_key = $"{row_plan("position_id")}_{row_plan("position_num")}_{row_plan("day_of_week")}"
                            End If
                    End Select
                    If position_hash.Contains(position_key) Then
                        address = $"{clsExcel.fnNum2Alphabet(CInt(position_hash(position_key)))}{row_num}"
                        Dim copy_item = DateTime.Parse(CStr(row_plan("plan_date"))).ToString("M/d")
                        ' Several dates in one cell are joined with CRLF. They appear in plan_date
                        ' order because of the sort above.
                        If Not fnIsNull(m_excelObj.exOutputSheet.Range(address).Value) Then
                            m_excelObj.exOutputSheet.Range(address).Value = m_excelObj.exOutputSheet.Range(address).Value + (vbCrLf & copy_item)
                        Else
                            m_excelObj.exOutputSheet.Range(address).Value = copy_item
                        End If
                        ' Only plan rows that reached a column are counted for the month.
                        Dim row_month As Integer = DateTime.Parse(CStr(row_plan("plan_date"))).Month
                        If month_hash.ContainsKey(row_month) Then
                            month_hash(row_month) += 1
                        Else
                            month_hash(row_month) = 1
                        End If
                    End If
                Next

                For Each par_key As Integer In month_hash.Keys
                    ' Maps the month onto fiscal-year columns 29 to 40: April is 4-3+28=29,
                    ' December is 37, January is 1+12-3+28=38, and March is 40, which is column
                    ' AN, the right edge of each row.
                    Dim row_month As Integer = IIf(par_key < 4, par_key + 12, par_key) - 3 + 28
                    address = $"{clsExcel.fnNum2Alphabet(row_month)}{row_num}"
                    m_excelObj.exOutputSheet.Range(address).Value = month_hash(par_key)
                Next

                row_num += 1
            Next

            m_excelObj.exOutputSheet.Range("A1").Activate()

            ' The file name is built from the year, "年度" and the title; ht "動作" selects what
            ' fnExecute does.
            m_excelObj.fnExecute(CStr(ht.Item("動作")), $"{curr_year}年度　{TITLE}.xlsx")

            ' Opens the workbook by the same name fnExecute was given, under EXCEL_DIR.
            fnOpenBook($"{clsCommon.EXCEL_DIR}{curr_year}年度　{TITLE}.xlsx")

        Catch ex As Exception
            ret = ex.Message

        Finally
            ' Runs on success or failure: releases the output sheet, closes the progress dialog
            ' and removes the four tables this method loaded into the shared dataset.
            m_excelObj.fnCloseOutput()
            dlg.Close()
            clsCommon.fnCleanupTables("pm_position", "pm_staf", "pd_holiday", "print_data")

        End Try

        Return ret
    End Function
#End Region

End Class
