' Stand-in for DockPanelSuite's theme package (ThemeVS2005 and the like, not served here):
' a plain theme whose factories work, so that docked windows can be shown.
Imports WeifenLuo.WinFormsUI.Docking

Public Class PlainTheme
    Inherits ThemeBase
End Class
