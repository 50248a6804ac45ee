Imports System.IO
Imports WorkPlanDB
Imports WorkPlanDownLoader
Imports Xunit

Public Class UpdateTests
    ''' <summary>
    ''' Both tests read this server-side version file.
    ''' </summary>
    Const VERSION_FILE As String = "/home/wpuser/www/workplan/bin/version.txt"

    <Fact>
    Public Sub ServerVersionIsStoredAndReadBack()
        Dim frm As New frmDownLoader
        ' The file's fields are tab-separated. The array keeps their order, and fnReadVersion must
        ' return the same order that fnWriteVersion stored.
        Dim arrVersion As String() = frm.fnReadTextFileFromServer(VERSION_FILE).Split(CChar(vbTab))
        frm.fnWriteVersion(arrVersion)
        Assert.Equal(arrVersion, clsCommon.fnReadVersion())
    End Sub

    <Fact>
    Public Sub StartCopiesServerBinAndTemplateBesideTheUpdater()
        '更新プログラムの親フォルダーに Bin と Template を用意する
        Dim strParent As String = Directory.GetParent(Path.GetDirectoryName(GetType(frmDownLoader).Assembly.Location)).ToString & "/"
        For Each strFile As String In {"Bin/version.txt", "Template/excel_template.xlsx"}
            Directory.CreateDirectory(Path.GetDirectoryName(strParent & strFile))
            ' Any earlier copies are deleted first, so the asserts below can only pass if the
            ' start button writes these files again.
            File.Delete(strParent & strFile)
        Next
        '開始の最後に起動される WorkPlanDB は、バージョンを表示するだけで終わる
        Environment.SetEnvironmentVariable("MONO_ENV_OPTIONS", "--version")
        Dim frm As New frmDownLoader
        frm.Show()
        ' Passing True makes Find search nested controls too. Index 0 relies on a control named
        ' btnOK being present.
        CType(frm.Controls.Find("btnOK", True)(0), Button).PerformClick()
        ' The option is cleared right after the click, so processes started later do not inherit
        ' it.
        Environment.SetEnvironmentVariable("MONO_ENV_OPTIONS", Nothing)
        Assert.Equal(frm.fnReadTextFileFromServer(VERSION_FILE), File.ReadAllText(strParent & "Bin/version.txt"))
        Assert.True(File.Exists(strParent & "Template/excel_template.xlsx"))
        ' The click is expected both to copy the files and to dispose the form.
        Assert.True(frm.IsDisposed)
    End Sub
End Class
