' A dialog that shows one month as a Monday-first week grid and returns the Monday that starts the
' week the user selected. The constructor builds seven day columns and then calls fnUpdate.
' fnUpdate rebuilds a "calendar" table in the shared DataSet of clsInterface.DBObject and binds a
' filtered view of it to the grid. The year and month live only as the text of tslYear and
' tslMonth, with 年 and 月 suffixes, and every handler parses them back from there. The navigation
' buttons rewrite those labels and call fnUpdate again. Save puts the Monday in m_dtResult and
' closes with OK.
Imports shareLib

Public Class dlgPrintWeekly
    ''' <summary>
    ''' Stays False until the grid columns exist, so fnUpdate does nothing if it is called before
    ''' then.
    ''' </summary>
    Private m_bInitialized As Boolean = False
    ''' <summary>
    ''' Read by the caller after the dialog closes with DialogResult.OK.
    ''' </summary>
    Public m_dtResult As Date

    Public Sub New()
        Try
            Call InitializeComponent()

            tslYear.Text = (DateAndTime.Now.Date).Year.ToString() + "年"
            tslMonth.Text = (DateAndTime.Now.Date).Month.ToString() + "月"

            Dim root As frmMain = TryCast(clsCommon.fnGetRootParent(), frmMain)
            Call clsCommon.fnChangeFont(Me, root.Font.FontFamily.Name, 9, FontStyle.Regular)

            For i = 1 To 7

                Dim dgc As New DataGridViewTextBoxColumn
                dgc.Name = i.ToString()
                dgc.DataPropertyName = i.ToString()
                ' Headers run Monday through Sunday, so grid column i-1 matches data column i.
                dgc.HeaderText = "月火水木金土日".Substring(i - 1, 1)
                dgc.Width = dgvCalendar.Width / 7.0
                dgc.Resizable = DataGridViewTriState.NotSet
                dgc.SortMode = DataGridViewColumnSortMode.NotSortable
                dgc.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                dgvCalendar.Columns.Add(dgc)
            Next
            dgvCalendar.AutoGenerateColumns = False

            ' Must be set before the call below, or fnUpdate returns at once and the grid stays
            ' empty.
            m_bInitialized = True

            Call Me.fnUpdate()

        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType().Name + "." + System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try

    End Sub

    Public Sub fnUpdate()
        Try
            If Not m_bInitialized Then Return

            Dim sql As clsSql = clsInterface.DBObject
            ' The label text is converted to Integer once the suffix is stripped.
            Dim year As Integer = tslYear.Text.Replace("年", "")
            Dim month As Integer = tslMonth.Text.Replace("月", "")

            clsCommon.fnGetRootParent()

            ' Dropping any earlier table lets each refresh add a fresh one under the same name.
            If sql.exDataSet.Tables.Contains("calendar") Then
                sql.exDataSet.Tables.Remove("calendar")
            End If
            Dim dt As DataTable = sql.exDataSet.Tables.Add("calendar")
            For i = 1 To 7
                dt.Columns.Add(i.ToString())
            Next
            ' "month" drives the row filter below and "seq" numbers the weeks from 1.
            dt.Columns.Add("month")
            dt.Columns.Add("seq")

            Dim nCount As Integer = 1
            Dim dr As DataRow = dt.NewRow()
            dt.Rows.Add(dr)
            dr("seq") = nCount
            Dim dtCheck As Date = Date.Parse($"{year}/{month}/01")
            ' Converts DayOfWeek, where Sunday is 0, to a Monday-first index 0 to 6. For example,
            ' if the 1st is a Wednesday, 3 becomes 2, so day 1 lands in column "3".
            Dim idx As Integer = IIf(dtCheck.DayOfWeek = DayOfWeek.Sunday, 7, dtCheck.DayOfWeek) - 1
            While dtCheck.Month = month
                dr(idx Mod 7) = dtCheck.Day
                dr("month") = month
                dtCheck = dtCheck.AddDays(1)
                ' A new week row starts when the next day is a Monday. If the month ends on a
                ' Sunday, that row gets only a seq and no month.
                If dtCheck.DayOfWeek = DayOfWeek.Monday Then
                    dr = dt.NewRow()
                    nCount += 1
                    dt.Rows.Add(dr)
                    dr("seq") = nCount
                End If
                idx += 1
            End While

            Dim dv As New DataView(dt)
            ' Hides rows with no month value, such as the trailing empty week described above.
            dv.RowFilter = $"month = '{month}'"
            dgvCalendar.DataSource = dv

            dgvCalendar.CurrentCell = dgvCalendar.Rows(0).Cells(0)

            ' Today's cell is selected only when the current month is shown. Exit For leaves just
            ' the inner loop, but a day number appears only once in the month.
            If year = DateAndTime.Now.Date.Year And month = DateAndTime.Now.Date.Month Then
                For i = 0 To dgvCalendar.Rows.Count - 1
                    For j = 0 To 6
                        If Not clsShare.fnIsNull(dgvCalendar.Rows(i).Cells(j).Value) Then
                            If Integer.Parse(dgvCalendar.Rows(i).Cells(j).Value) = DateAndTime.Now.Date.Day Then
                                dgvCalendar.CurrentCell = dgvCalendar.Rows(i).Cells(j)
                                Exit For
                            End If
                        End If
                    Next
                Next
            End If

        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType().Name + "." + System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Try
            Dim nRow As Integer = dgvCalendar.CurrentCell.RowIndex
            Dim nCol As Integer = dgvCalendar.CurrentCell.ColumnIndex

            ' The first filled cell of the selected row gives a real date, so any cell in a week
            ' yields the same result.
            For i = 0 To 6
                If Not clsShare.fnIsNull(dgvCalendar.Rows(nRow).Cells(i).Value) Then
                    Dim year As Integer = tslYear.Text.Replace("年", "")
                    Dim month As Integer = tslMonth.Text.Replace("月", "")
                    m_dtResult = Date.Parse($"{year}/{month}/{dgvCalendar.Rows(nRow).Cells(i).Value}")
                    Exit For
                End If
            Next

            ' Steps back to Monday, possibly into the previous month or year. For example, if a
            ' month starts on a Wednesday the 1st, the result is the Monday two days earlier.
            While m_dtResult.DayOfWeek <> DayOfWeek.Monday
                m_dtResult = m_dtResult.AddDays(-1)
            End While

            Me.DialogResult = DialogResult.OK
            Me.Close()

        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType().Name + "." + System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Moves only the year, keeping the month, and then rebuilds the grid.
    ''' </summary>
    Private Sub tsbPrevYear_Click(sender As Object, e As EventArgs) Handles tsbPrevYear.Click
        Try
            Dim nYear As Integer = Integer.Parse(tslYear.Text.Replace("年", "")) - 1
            tslYear.Text = nYear.ToString() + "年"

            Call Me.fnUpdate()

        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType().Name + "." + System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    Private Sub tsbNextYear_Click(sender As Object, e As EventArgs) Handles tsbNextYear.Click
        Try
            Dim nYear As Integer = Integer.Parse(tslYear.Text.Replace("年", "")) + 1
            tslYear.Text = nYear.ToString() + "年"

            Call Me.fnUpdate()

        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType().Name + "." + System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    Private Sub tsbPrevMonth_Click(sender As Object, e As EventArgs) Handles tsbPrevMonth.Click
        Try
            Dim nMonth As Integer = Integer.Parse(tslMonth.Text.Replace("月", "")) - 1
            ' Stepping back from January wraps to December of the previous year.
            If nMonth = 0 Then
                nMonth = 12
                Dim nYear As Integer = Integer.Parse(tslYear.Text.Replace("年", "")) - 1
                tslYear.Text = nYear.ToString() + "年"
            End If
            tslMonth.Text = nMonth.ToString() + "月"

            Call Me.fnUpdate()

        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType().Name + "." + System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    Private Sub tsbNextMonth_Click(sender As Object, e As EventArgs) Handles tsbNextMonth.Click
        Try
            Dim nMonth As Integer = Integer.Parse(tslMonth.Text.Replace("月", "")) + 1
            ' Stepping past December wraps to January of the next year.
            If nMonth = 13 Then
                nMonth = 1
                Dim nYear As Integer = Integer.Parse(tslYear.Text.Replace("年", "")) + 1
                tslYear.Text = nYear.ToString() + "年"
            End If
            tslMonth.Text = nMonth.ToString() + "月"

            Call Me.fnUpdate()

        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType().Name + "." + System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try

    End Sub

End Class
