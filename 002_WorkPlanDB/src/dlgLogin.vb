''' <summary>
''' ログインダイアログ。病院IDと部署IDを入力させ、clsCommonに設定する。
''' </summary>
Public Class dlgLogin

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' Both IDs are needed to read s_hospital, so an empty field keeps the dialog open.
        If txtHospitalId.Text = "" OrElse txtSectorId.Text = "" Then
            Call clsCommon.fnMsgBox("病院IDと部署IDを入力してください。")
            Return
        End If
        clsCommon.HOSPITAL_ID = txtHospitalId.Text
        clsCommon.SECTOR_ID = txtSectorId.Text
        DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class
