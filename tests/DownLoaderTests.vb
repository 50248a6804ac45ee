Imports System.Reflection
Imports Xunit

Public Class DownLoaderTests
    <Fact>
    Public Sub CancelClosesTheMainForm()
        Dim t As Type = GetType(WorkPlanDownLoader.frmDownLoader).Assembly.GetType("WorkPlanDownLoader.My.MyApplication")
        Dim app As Object = Activator.CreateInstance(t, True)
        t.GetMethod("OnCreateMainForm", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(app, Nothing)
        Dim frm As Form = t.GetProperty("MainForm", BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(app)
        frm.Show()
        Application.DoEvents()
        CType(frm.Controls.Find("btnCancel", True)(0), Button).PerformClick()
        Application.DoEvents()
        Assert.True(frm.IsDisposed)
    End Sub
End Class
