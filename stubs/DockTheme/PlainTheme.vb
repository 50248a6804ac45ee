' Stand-in for DockPanelSuite's theme package (ThemeVS2005 and the like, not served here):
' a plain theme whose factories work, so that docked windows can be shown.
' It takes the library's built-in factories and adds a pane strip that draws and hit-tests the tabs.
Imports System.Drawing.Drawing2D
Imports WeifenLuo.WinFormsUI.Docking

Public Class PlainTheme
    Inherits ThemeBase

    Public Sub New()
        Dim objDefault As DockPanelExtender = New DockPanel().Theme.Extender
        For Each p In GetType(DockPanelExtender).GetProperties()
            p.SetValue(Extender, p.GetValue(objDefault))
        Next
        Extender.DockPaneStripFactory = New PlainStripFactory()
        Extender.AutoHideStripFactory = New HiddenAutoHideStripFactory With {.objDefault = objDefault.AutoHideStripFactory}
    End Sub

    ' 組み込みの自動非表示ストリップは何も描かず Region で透けるが、Mono は子コントロールの Region を使わず
    ' ドッキングした画面を覆ってしまうので隠す
    Private Class HiddenAutoHideStripFactory
        Implements DockPanelExtender.IAutoHideStripFactory

        Public objDefault As DockPanelExtender.IAutoHideStripFactory

        Public Function CreateAutoHideStrip(panel As DockPanel) As AutoHideStripBase Implements DockPanelExtender.IAutoHideStripFactory.CreateAutoHideStrip
            Dim strip As AutoHideStripBase = objDefault.CreateAutoHideStrip(panel)
            strip.Visible = False
            Return strip
        End Function
    End Class

    Private Class PlainStripFactory
        Implements DockPanelExtender.IDockPaneStripFactory

        Public Function CreateDockPaneStrip(pane As DockPane) As DockPaneStripBase Implements DockPanelExtender.IDockPaneStripFactory.CreateDockPaneStrip
            Return New PlainStrip(pane)
        End Function
    End Class

    ' タブを左から同じ幅で並べ、各タブの TabText を描く
    Private Class PlainStrip
        Inherits DockPaneStripBase

        Private Const TAB_WIDTH As Integer = 120

        Public Sub New(pane As DockPane)
            MyBase.New(pane)
        End Sub

        Protected Overrides Function MeasureHeight() As Integer
            Return Font.Height + 8
        End Function

        Protected Overrides Function GetTabBounds(tab As Tab) As Rectangle
            ' Every tab is 120 pixels wide whatever its text, whereas the library's own themes
            ' size tabs to fit their text.
            Return New Rectangle(Tabs.IndexOf(tab) * TAB_WIDTH, 0, TAB_WIDTH, Height)
        End Function

        Protected Overrides Function HitTest(pt As Point) As Integer
            For i As Integer = 0 To Tabs.Count - 1
                If GetTabBounds(Tabs(i)).Contains(pt) Then Return i
            Next
            Return -1
        End Function

        Public Overrides Function GetOutline(index As Integer) As GraphicsPath
            Dim path As New GraphicsPath()
            path.AddRectangle(RectangleToScreen(GetTabBounds(Tabs(index))))
            Return path
        End Function

        ''' <summary>
        ''' Empty, so tabs beyond the strip's width are never scrolled into view, unlike in the
        ''' library's themes.
        ''' </summary>
        Protected Overrides Sub EnsureTabVisible(content As IDockContent)
        End Sub

        Protected Overrides Sub OnRefreshChanges()
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            For Each t As Tab In Tabs
                Dim rc As Rectangle = GetTabBounds(t)
                e.Graphics.FillRectangle(If(t.Content Is DockPane.ActiveContent, SystemBrushes.ControlLightLight, SystemBrushes.Control), rc)
                e.Graphics.DrawRectangle(SystemPens.ControlDark, rc.X, rc.Y, rc.Width - 1, rc.Height - 1)
                TextRenderer.DrawText(e.Graphics, t.Content.DockHandler.TabText, Font, rc, SystemColors.ControlText)
            Next
        End Sub
    End Class
End Class
