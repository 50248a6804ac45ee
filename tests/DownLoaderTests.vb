Imports System.Reflection
Imports Xunit

Public Class DownLoaderTests
    <Fact>
    Public Sub CancelClosesTheMainForm()
        ' The application class is looked up by name in the assembly of frmDownLoader.
        ' CreateInstance is passed True so a nonpublic constructor can be used, and
        ' OnCreateMainForm then builds the form the way the VB application framework does at
        ' startup.
        Dim t As Type = GetType(WorkPlanDownLoader.frmDownLoader).Assembly.GetType("WorkPlanDownLoader.My.MyApplication")
        Dim app As Object = Activator.CreateInstance(t, True)
        t.GetMethod("OnCreateMainForm", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(app, Nothing)
        Dim frm As Form = t.GetProperty("MainForm", BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(app)
        frm.Show()
        Application.DoEvents()
        ' Find with True searches nested controls too; index 0 throws if no control is named
        ' btnCancel.
        CType(frm.Controls.Find("btnCancel", True)(0), Button).PerformClick()
        Application.DoEvents()
        Assert.True(frm.IsDisposed)
    End Sub

    '取得に失敗したら知らせを閉じた後にボタンが戻り、やり直すか閉じられる
    <Fact>
    Public Sub FailedDownloadEnablesTheButtonsAgain()
        WorkPlanDownLoader.frmDownLoader.PROTOCOL = "SSH_SFTP"
        WorkPlanDownLoader.frmDownLoader.HOST_NAME = "localhost"
        WorkPlanDownLoader.frmDownLoader.SSH_PORT = 1
        Dim frm As New WorkPlanDownLoader.frmDownLoader
        frm.Show()
        Dim tmr As New Timer With {.Interval = 500, .Enabled = True}
        ' PerformClick doesn't return while the failure notice is open. The timer ticks inside
        ' that modal loop every 500 ms and closes the newest open form once it is modal.
        AddHandler tmr.Tick, Sub() If Application.OpenForms(Application.OpenForms.Count - 1).Modal Then Application.OpenForms(Application.OpenForms.Count - 1).Close()
        CType(frm.Controls.Find("btnOK", True)(0), Button).PerformClick()
        tmr.Dispose()
        WorkPlanDownLoader.frmDownLoader.PROTOCOL = "HTTP"
        Assert.True(frm.Controls.Find("btnOK", True)(0).Enabled AndAlso frm.Controls.Find("btnCancel", True)(0).Enabled)
        frm.Close()
    End Sub
End Class
