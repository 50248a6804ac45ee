' Lets the user pick a month and returns its first day. Year and month live only as label text
' with 年/月 suffixes, seeded from today's date. The arrow buttons parse a label, step the number
' and write it back; month steps roll the year over. Save turns both labels into a DateTime in
' m_dtResult and closes with OK, while Cancel closes without setting it. Errors in the constructor
' and the step and save handlers go to clsException.fnException.
Imports shareLib

Public Class dlgDate
    Private m_bInitialized As Boolean = False
    ''' <summary>
    ''' Set only by Save, so callers should read it only after the dialog returns OK; otherwise it
    ''' keeps whatever value it held before.
    ''' </summary>
    Public m_dtResult As DateTime

    Sub New()

        ' この呼び出しはデザイナーで必要です。
        Try
            InitializeComponent()
            ' The label texts are the dialog's only year and month state; every handler strips the
            ' suffix and parses the number back.
            tslYear.Text = Now.Date.Year.ToString & "年"
            tslMonth.Text = Now.Date.Month.ToString & "月"

            Dim frmParent As frmMain = TryCast(clsCommon.fnGetRootParent, frmMain)
            ' Sets this form's font to the root frmMain's font family at size 9.
            clsCommon.fnChangeFont(Me, frmParent.Font.FontFamily.Name, 9, FontStyle.Regular)
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Try

            ' Builds a year/month/01 string, e.g. 3月 gives Y/3/01 for year label Y年, so the result
            ' is always day 1.
            m_dtResult = DateTime.Parse($"{tslYear.Text.Replace("年", "")}/{tslMonth.Text.Replace("月", "")}/01")

            DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub tsbPrevYear_Click(sender As Object, e As EventArgs) Handles tsbPrevYear.Click
        Try
            ' Year steps leave the month label unchanged.
            Dim iValue As Integer = Integer.Parse(tslYear.Text.Replace("年", "")) - 1
            tslYear.Text = iValue.ToString & "年"
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    Private Sub tsbNextYear_Click(sender As Object, e As EventArgs) Handles tsbNextYear.Click
        Try
            Dim iValue As Integer = Integer.Parse(tslYear.Text.Replace("年", "")) + 1
            tslYear.Text = iValue.ToString & "年"
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    Private Sub tsbPrevMonth_Click(sender As Object, e As EventArgs) Handles tsbPrevMonth.Click
        Try
            Dim iValue As Integer = Integer.Parse(tslMonth.Text.Replace("月", "")) - 1
            ' Stepping back from 1月 gives 0, which wraps to 12月 and moves the year label back by
            ' one.
            If iValue = 0 Then
                iValue = 12
                Dim iYear As Integer = Integer.Parse(tslYear.Text.Replace("年", "")) - 1
                tslYear.Text = iYear.ToString & "年"
            End If
            tslMonth.Text = iValue.ToString & "月"
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    Private Sub tsbNextMonth_Click(sender As Object, e As EventArgs) Handles tsbNextMonth.Click
        Try
            Dim iValue As Integer = Integer.Parse(tslMonth.Text.Replace("月", "")) + 1
            ' Stepping forward from 12月 gives 13, which wraps to 1月 and moves the year label
            ' forward by one.
            If iValue = 13 Then
                iValue = 1
                Dim iYear As Integer = Integer.Parse(tslYear.Text.Replace("年", "")) + 1
                tslYear.Text = iYear.ToString & "年"
            End If
            tslMonth.Text = iValue.ToString & "月"
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
    End Sub
End Class
