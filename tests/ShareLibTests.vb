Imports System.IO
Imports System.Net.Sockets
Imports System.Threading
Imports shareLib
Imports Xunit

''' <summary>
''' ShareLibRow serves only as a data row for these tests. fnSetColumn reads its class attribute and
''' its per-property attributes, and the test looks up each property name as a column name.
''' </summary>
<clsAttrProperty(GetType(ShareLibRow))>
Public Class ShareLibRow
    ''' <summary>
    ''' The second type argument is the column type the first test expects. a_flag pairs it with a
    ''' Windows Forms column type, and b_name pairs it with a shareLib one.
    ''' </summary>
    <clsAttrPropEditor(GetType(exTextBox), GetType(DataGridViewCheckBoxColumn))>
    Public Property a_flag As Boolean
    <clsAttrPropEditor(GetType(exTextBox), GetType(dgvTextBoxColumn))>
    Public Property b_name As String
End Class

Public Class ShareLibTests

    ' 属性で指定した列の型(System.Windows.Forms のものと shareLib のもの)で列が作られる
    <Fact>
    Public Sub SetColumnMakesAttributeColumnTypes()
        Dim dgv As New exDataGridView
        dgv.fnSetColumn(New ShareLibRow)
        Assert.IsType(Of DataGridViewCheckBoxColumn)(dgv.Columns("a_flag"))
        Assert.IsType(Of dgvTextBoxColumn)(dgv.Columns("b_name"))
    End Sub

    ' 保存した列情報を別のグリッドで読み込める
    <Fact>
    Public Sub ColumnInfoSavesAndLoads()
        Dim strFile As String = Path.GetTempFileName()
        ' Both grids point exInfoFileName at the same temp file, so the only way dgv2 can see 123
        ' and False is through what dgv saved.
        Dim dgv As New exDataGridView With {.exInfoFileName = strFile}
        dgv.fnSetColumn(New ShareLibRow)
        dgv.Columns("b_name").Width = 123
        dgv.Columns("a_flag").Visible = False
        ' Saving comes after the width and visibility changes, which is what puts 123 and False
        ' into the file for the second grid to read back.
        dgv.fnSaveColumnInfo()

        Dim dgv2 As New exDataGridView With {.exInfoFileName = strFile}
        dgv2.fnLoadColumnInfo()
        Assert.Equal(123, dgv2.exColumnInfo("b_name").Width)
        Assert.False(dgv2.exColumnInfo("a_flag").Visible)
        ' Filter is never set in this test, so this checks the value it comes back with when left
        ' untouched.
        Assert.True(dgv2.exColumnInfo("b_name").Filter)
    End Sub

    ' クライアントから送った文字列がサーバーの受信イベントに届く
    <Fact>
    Public Sub TcpServerReceivesClientText()
        Dim strReceived As String = Nothing
        Dim ev As New ManualResetEvent(False)
        Dim srv As New clsTcpServer
        ' The handler stores the text and signals ev, which releases the test thread waiting
        ' below.
        AddHandler srv.fnReceivedData, Sub(sender, e)
                                           strReceived = e.exReceivedString
                                           ev.Set()
                                       End Sub
        srv.fnListen("127.0.0.1", 47231)
        Dim soc As New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
        soc.Connect("127.0.0.1", 47231)
        Dim client As New clsTcpClient(soc)
        client.fnSend("送信テスト")
        ' The wait is capped at 5000 ms. If nothing arrives, strReceived stays Nothing and the
        ' final assert fails instead of the test hanging.
        ev.WaitOne(5000)
        ' Both ends are closed before asserting, so the socket and the listener are shut whether
        ' or not the assertion then fails.
        client.fnClose()
        srv.fnClose()
        Assert.Equal("送信テスト", strReceived)
    End Sub

    ' ウィンドウ位置を書き込み、別のフォームに読み戻す
    <Fact>
    Public Sub WindowStateWritesAndReads()
        Dim strFile As String = Path.GetTempFileName()
        Dim frm As New Form With {.Left = 10, .Top = 20, .Width = 300, .Height = 200}
        ' The first argument chooses the direction: False writes frm's bounds to strFile, and True
        ' (below) reads them back.
        clsShare.fnWindowState(False, frm, strFile, Nothing)

        Dim frm2 As New Form
        Dim info As clsAppInfo = Nothing
        ' info starts as Nothing and is read afterwards, so the reading call is expected to assign
        ' it as well as set frm2's bounds.
        clsShare.fnWindowState(True, frm2, strFile, info)
        Assert.Equal(300, info.Width)
        ' The rectangle is the Left, Top, Width and Height that were given to the first form.
        Assert.Equal(New Rectangle(10, 20, 300, 200), frm2.Bounds)
    End Sub
End Class
