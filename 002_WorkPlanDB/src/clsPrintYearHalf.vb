''' <summary>
''' Builds the same work-plan sheet as the yearly report, but for one half of a fiscal year, chosen
''' by the label passed to the constructor. The label picks the plan date range and the first month
''' of the loop, and it is appended to the sheet title, the heading cell and the file name. fnPrint
''' loads positions, staff and plan rows into the shared data set and writes position headings down
''' column A. It then fills staff names into one column per month for each am_pm value across six
''' months. The Finally block closes the Excel output and drops the three temporary tables on every
''' path.
''' </summary>
Public Class clsPrintYearHalf

    Inherits clsPrint
    Const TITLE As String = "年間業務計画表"
    ''' <summary>
    ''' Compared literally with "（上半期）" to choose the first half. Any other value, including an
    ''' empty string, selects the second half.
    ''' </summary>
    Dim m_strHalfType As String = ""
    Public Sub New(strHalfType As String)
        MyBase.New()

        ' The half-year label is joined to the title, so each half gets its own title in clsExcel.
        m_excelObj = New clsExcel("excel_template.xlsx", TITLE & strHalfType)
        m_strHalfType = strHalfType
    End Sub
    ''' <summary>
    ''' ht must supply a parseable date under "日付" and an action under "動作". The result is an empty
    ''' string on success, or the exception message on any failure.
    ''' </summary>
    Public Function fnPrint(ht As Hashtable) As String

        Dim rootP As System.Windows.Forms.Form = clsCommon.fnGetRootParent()
        Dim dlg As dlgProgress = New dlgProgress
        Try
            Dim sqlObj As clsSql = clsInterface.DBObject

            Dim iPg As Integer = 1
            dlg.Text = "印刷データを読み込んでいます"
            dlg.TopMost = True
            dlg.ProgressBar1.Step = 1
            dlg.ProgressBar1.Value = 0
            dlg.ProgressBar1.Minimum = 0
            ' Each run makes three load steps, one heading step and 2 × 6 month steps.
            dlg.ProgressBar1.Maximum = 28
            dlg.Show()
            dlg.Activate()
            Application.DoEvents()

            Dim htWB As New Hashtable

            m_excelObj.fnCopyTemplate(12, 1)

            '職種の一覧（表の列の項目）を取得
            Dim sqlPosition As String = clsCommon.SQL_STRINGS("m_position.sql")
            sqlPosition = sqlPosition.Replace("@hospital_id", clsCommon.HOSPITAL_ID)
            sqlPosition = sqlPosition.Replace("@sector_id", clsCommon.SECTOR_ID)
            sqlObj.exExecuteReader(sqlPosition, "pm_position", MissingSchemaAction.Add, True)
            clsCommon.fnSetProgressBarValue(dlg.ProgressBar1, iPg) : iPg += 1

            '職員一覧（表の行の項目）を取得
            Dim sqlStaf As String = clsCommon.SQL_STRINGS("m_staf.sql")
            sqlStaf = sqlStaf.Replace("@hospital_id", clsCommon.HOSPITAL_ID)
            sqlStaf = sqlStaf.Replace("@sector_id", clsCommon.SECTOR_ID)
            sqlObj.exExecuteReader(sqlStaf, "pm_staf", MissingSchemaAction.Add, True)
            clsCommon.fnSetProgressBarValue(dlg.ProgressBar1, iPg) : iPg += 1

            '計画データを取得
            Dim sqlPlan As String = clsCommon.SQL_STRINGS("d_year_plan2.sql")
            sqlPlan = sqlPlan.Replace("@hospital_id", clsCommon.HOSPITAL_ID)
            sqlPlan = sqlPlan.Replace("@sector_id", clsCommon.SECTOR_ID)
            ' wls is the first month of the loop below: 4 for April–September, or 10 for
            ' October–March.
            Dim wls As Integer = 4
            ' For a date in year Y, the first half reads Y/04/01 to Y/09/30. The second half reads
            ' Y/10/01 to (Y+1)/03/31.
            If m_strHalfType = "（上半期）" Then
                sqlPlan = sqlPlan.Replace("@date_from", DateTime.Parse(ht("日付")).ToString("yyyy/04/01"))
                sqlPlan = sqlPlan.Replace("@date_to", DateTime.Parse(ht("日付")).ToString("yyyy/09/30"))
            Else
                wls = 10
                sqlPlan = sqlPlan.Replace("@date_from", DateTime.Parse(ht("日付")).ToString("yyyy/10/01"))
                sqlPlan = sqlPlan.Replace("@date_to", DateTime.Parse(ht("日付")).AddYears(1).ToString("yyyy/03/31"))
            End If
            sqlObj.exExecuteReader(sqlPlan, "temp_data", MissingSchemaAction.Add, True)
            clsCommon.fnSetProgressBarValue(dlg.ProgressBar1, iPg) : iPg += 1

            '年度
            m_excelObj.exOutputSheet.Range("A1").Value = String.Format("{0}　{1}{2}", DateTime.Parse(ht("日付")).ToString("yyyy年度"), TITLE, m_strHalfType)

            '人数
            Dim iStafCount As Integer = sqlObj.exDataSet.Tables("pm_staf").Compute("count(short_name)", "staf_id <> '' and enabled = True")
            m_excelObj.exOutputSheet.Range("A3").Value = String.Format("人員 {0}名", iStafCount)

#Region "列見出し"
            '「人数」の行に見出しをセット
            Dim addressStr As String = ""
            Dim iColIndexFrom As Integer = 7 '開始行インデックス ("A"列=0 → 7)
            Dim iRowIndex As Integer = 6 'A="0"

            ' Category '003' positions are sorted by order_num. The headings, merges, borders and
            ' transfer all walk this same order, so each position's rows line up.
            Dim foundRows() As DataRow = sqlObj.exDataSet.Tables("pm_position").Select("category_id = '003'", "order_num")
            For Each position_row As DataRow In foundRows
                For i As Integer = 1 To Integer.Parse(position_row("column_num"))
                    addressStr = String.Format("A{0}", iRowIndex)

                    ' Only formats from row 6 are pasted. The table is narrower here than in the
                    ' yearly sheet, ending at column AP, because it spans six months instead of
                    ' twelve.
                    If iRowIndex > 6 Then
                        m_excelObj.exOutputSheet.Range("A6:AP6").Copy()
                        m_excelObj.exOutputSheet.Range(addressStr).PasteSpecial(Microsoft.Office.Interop.Excel.XlPasteType.xlPasteFormats)
                    End If
                    m_excelObj.exOutputSheet.Range(addressStr).Value = position_row("long_name")
                    iRowIndex += 1
                Next
            Next
            clsCommon.fnSetProgressBarValue(dlg.ProgressBar1, iPg) : iPg += 1
            '列見出しをセルの結合
            iRowIndex = 6 'A="0"

            For Each position_row As DataRow In foundRows
                ' A position with column_num n gets its heading cells merged over n rows. For
                ' example, a first group with n = 3 covers rows 6–8.
                clsExcel.fnMergeCells(m_excelObj.exOutputApp, m_excelObj.exOutputSheet, 1, iRowIndex, 6, iRowIndex + Integer.Parse(position_row("column_num")) - 1)
                iRowIndex += Integer.Parse(position_row("column_num"))
            Next
#End Region

#Region "行罫線の設定"
            iRowIndex = 6 'A="0"
            For Each position_row As DataRow In foundRows
                addressStr = String.Format("A{0}:AP{0}", iRowIndex)
                With m_excelObj.exOutputSheet.Range(addressStr)
                    ' Each position's first row gets a thin black top border across A:AP, marking
                    ' where its group starts.
                    .Borders(Microsoft.Office.Interop.Excel.Constants.xlTop).Color = ColorTranslator.ToWin32(Drawing.Color.FromArgb(0, 0, 0))
                    .Borders(Microsoft.Office.Interop.Excel.Constants.xlTop).Weight = Microsoft.Office.Interop.Excel.XlBorderWeight.xlThin
                    .Borders(Microsoft.Office.Interop.Excel.Constants.xlTop).LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous
                End With
                iRowIndex += Integer.Parse(position_row("column_num"))
            Next
            ' iRowIndex now points just below the last group. Its top border closes the table, and
            ' the clinic name goes into that same row.
            addressStr = String.Format("A{0}:AP{0}", iRowIndex)
            With m_excelObj.exOutputSheet.Range(addressStr)
                .Borders(Microsoft.Office.Interop.Excel.Constants.xlTop).Weight = Microsoft.Office.Interop.Excel.XlBorderWeight.xlThin
                .Borders(Microsoft.Office.Interop.Excel.Constants.xlTop).LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous
            End With
#End Region

            'クリニック名の印字
            m_excelObj.exOutputSheet.Range(String.Format("A{0}", iRowIndex)).Value = clsCommon.HOSPITAL_NAME

            '要素をループさせて表に転記する
            foundRows = sqlObj.exDataSet.Tables("pm_position").Select("category_id = '003'", "order_num")
            iColIndexFrom = 7 'A="0"
            ' i is the am_pm value. iColIndexFrom keeps growing across both passes, so the am
            ' months use columns 7, 10, …, 22 and the pm months 25, …, 40.
            For i As Integer = 1 To 2
                ' For the second half, nMonth runs 10..15, which the next line maps to 10, 11, 12,
                ' 1, 2 and 3.
                For nMonth As Integer = wls To wls + 5

#Region "予定の転記"　'六か月ずつ期間設定してきているのでそのぶんループする
                    Dim month As Integer = IIf(nMonth > 12, nMonth - 12, nMonth)
                    clsCommon.fnSetProgressBarValue(dlg.ProgressBar1, iPg) : iPg += 1

                    iRowIndex = 6 'A index
                    For Each position_row As DataRow In foundRows
                        ' January to March fall in the calendar year after the given date, so the
                        ' filter uses that later year. Only rows dated the first of the month
                        ' match.
                        If (month >= 1 And month <= 3) Then
                            sqlPlan = String.Format("plan_date = '{0}/{1:D2}/01' and am_pm = '{2}' and position_id = '{3}'", DateTime.Parse(ht("日付")).AddYears(1).ToString("yyyy"), month, i, position_row("position_id"))
                        Else
                            sqlPlan = String.Format("plan_date = '{0}/{1:D2}/01' and am_pm = '{2}' and position_id = '{3}'", DateTime.Parse(ht("日付")).ToString("yyyy"), month, i, position_row("position_id"))
                        End If
                        Dim foundPlanRows() As DataRow = sqlObj.exDataSet.Tables("temp_data").Select(sqlPlan, "order_num")
                        Dim iRowCount As Integer = 0
                        For Each plan_row As DataRow In foundPlanRows
                            ' Names stack downward from the group's first row in the month's
                            ' column, one row per plan entry in order_num order.
                            addressStr = String.Format("{0}{1}", clsExcel.fnNum2Alphabet(iColIndexFrom), iRowIndex + iRowCount)
                            m_excelObj.exOutputSheet.Range(addressStr).Value = plan_row("staf_name")
                            iRowCount += 1
                            ' At most column_num names are written per group. For example, with
                            ' three plans and column_num 2, the third plan is dropped rather than
                            ' spilling into the next group.
                            If iRowCount >= Integer.Parse(position_row("column_num")) Then
                                Exit For  'HACK 表の行を超える場合は中止（DBの登録ミスなどへの対策）
                            End If
                        Next
                        iRowIndex += Integer.Parse(position_row("column_num"))
                    Next
                    ' Each month advances three columns, while names are written only into the
                    ' first.
                    iColIndexFrom += 3
#End Region

                Next
            Next

            'セルA1を選択した状態でシートに詰める
            m_excelObj.exOutputSheet.Range("A1").Activate()

            ' The name carries the half-year suffix, so the two halves of one fiscal year get
            ' different file names.
            Dim strFilename As String = String.Format("{0}　{1}{2}.xlsx", DateTime.Parse(ht("日付")).ToString("yyyy年度"), TITLE, m_strHalfType)
            m_excelObj.fnExecute(ht("動作"), strFilename)

            ' The book is reopened from EXCEL_DIR under the name given to fnExecute, so that call
            ' must leave the file at that path.
            fnOpenBook(clsCommon.EXCEL_DIR & strFilename)

            Return ""
        Catch ex As Exception
            Return ex.Message
        Finally
            ' Runs on both success and failure, so the progress dialog, the Excel output and the
            ' loaded tables are released before either return.
            dlg.Close()
            m_excelObj.fnCloseOutput()
            clsCommon.fnCleanupTables({"pm_staf", "pm_position", "temp_data"})
        End Try
    End Function
End Class
