Imports System.IO
Imports System.Reflection
Imports WeifenLuo.WinFormsUI.Docking
Imports Xunit

Public Class DockThemeTests

    ' 設計時の設定 (PlainTheme) のままの DockPanel を載せた shareLib のフォームを表示する
    Private Function fnNewPanel() As DockPanel
        ' The DockPanel belongs to a form that is shown here, so each call makes a separate
        ' visible form that the test must close itself.
        Dim frm As New shareLib.frmParentBase()
        frm.Show()
        Return frm.DockPanel1
    End Function

    ' 2 つの画面をドキュメントとして表示し、2 つ目のタブのクリックで切り替わり、レイアウトを保存・復元できる
    <Fact>
    Public Sub TabClickActivatesAndLayoutRoundTrips()
        Dim dp As DockPanel = fnNewPanel()
        Dim doc1 As New DockContent With {.Text = "ホーム"}
        Dim doc2 As New DockContent With {.Text = "マスタ"}
        doc1.Show(dp)
        doc2.Show(dp)
        ' Activating doc1 first makes the later switch to doc2 observable; without it, doc2 would
        ' already be active because it was shown last.
        doc1.Activate()
        Application.DoEvents()
        Assert.Same(doc1, doc1.Pane.ActiveContent)

        Dim strip As Control = doc1.Pane.Controls.OfType(Of DockPaneStripBase)().First()
        ' GetChild(1) of the strip's accessibility object is taken as the second tab, and its
        ' Bounds are screen coordinates, which match Cursor.Position.
        Dim rc As Rectangle = strip.AccessibilityObject.GetChild(1).Bounds
        Cursor.Position = New Point(rc.X + rc.Width \ 2, rc.Y + rc.Height \ 2)
        ' OnMouseDown is protected, so reflection calls it straight on the strip. The event args
        ' carry X and Y of 0, so the tab is pointed at only through Cursor.Position, which is set
        ' on the line before.
        GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(strip, {New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
        Assert.Same(doc2, doc1.Pane.ActiveContent)

        Dim strPath As String = Path.GetTempFileName()
        dp.SaveAsXml(strPath)
        Dim dp2 As DockPanel = fnNewPanel()
        ' The callback ignores the persist string and makes a plain DockContent for each saved
        ' entry, so only the count and dock state of the restored contents can be checked.
        dp2.LoadFromXml(strPath, Function(s) New DockContent())
        File.Delete(strPath)
        Assert.Equal(2, dp2.Contents.Count)
        Assert.All(dp2.Contents, Sub(c) Assert.Equal(DockState.Document, c.DockHandler.DockState))
        ' Both panels sit on forms that fnNewPanel showed, so both forms are closed here.
        dp.FindForm().Close()
        dp2.FindForm().Close()
    End Sub

End Class
