Imports shareLib
Imports WeifenLuo.WinFormsUI.Docking

''' <summary>
''' shareLib の使用例: 127.0.0.1:50001 の clsTcpServer が受け取った行ごとに clsSOCKET_INFO を作り、
''' frmChildBase 上の exPropertyEdit (最新の行) と exDataGridView (全行) に表示する
''' </summary>
Public Class frmExample
    Inherits frmParentBase

    Public Const PORT As Integer = 50001

    ''' <summary>
    ''' Listens for TCP text; fnAddRows turns each received chunk into rows of m_tbl.
    ''' </summary>
    Private WithEvents m_server As New clsTcpServer
    Private WithEvents m_edit As New exPropertyEdit With {.Dock = DockStyle.Top, .Height = 130}
    ' 追加用の行があると Mono では最後に足した行が表示されないので、追加用の行は出さない
    Private WithEvents m_dgv As New exDataGridView With {.Dock = DockStyle.Fill, .exHeaderMenu = True, .AllowUserToAddRows = False}
    ''' <summary>
    ''' The column names match the properties of clsSOCKET_INFO, so rows built from it fill these
    ''' columns.
    ''' </summary>
    Private m_tbl As New DataTable

    Public Shared Sub Main()
        Application.Run(New frmExample)
    End Sub

    Public Sub New()
        Me.Text = "shareLib 使用例 127.0.0.1:" & PORT
        m_tbl.Columns.Add("ip_addr")
        m_tbl.Columns.Add("msg_text")
        m_tbl.Columns.Add("event_date", GetType(Date))
        m_tbl.Columns.Add("packet_text")

        ' 列は属性から作る (日時だけ evColumnCreated で dgvDateTimePickerColumn に替える)
        m_dgv.fnSetColumn(New clsSOCKET_INFO)
        ' 列ヘッダのメニューは列情報を列番号で引くので、ファイルに書かずに作っておく
        m_dgv.fnSaveColumnInfo(False)
        m_dgv.DataSource = m_tbl

        Dim frm As New frmChildBase With {.Text = "受信"}
        frm.Controls.Add(m_dgv)
        frm.Controls.Add(m_edit)
        ' Shown as a tabbed document in the parent's DockPanel1.
        frm.Show(Me.DockPanel1, DockState.Document)

        ' Listening starts last, after the grid, the table and the editor are ready for incoming
        ' data.
        m_server.fnListen("127.0.0.1", PORT)
    End Sub

    Private Sub m_server_fnReceivedData(sender As Object, e As clsReceivedDataEventArgs) Handles m_server.fnReceivedData
        ' The event can arrive on the socket's receive thread, so BeginInvoke moves the work onto
        ' the form's thread without blocking the receiver.
        Me.BeginInvoke(New MethodInvoker(Sub() fnAddRows(e.exReceivedString)))
    End Sub

    Private Sub fnAddRows(ByVal strReceived As String)
        ' Splits on CRLF or LF and drops empty lines: "a" & vbCrLf & "b" & vbLf gives two rows, a
        ' and b, and each keeps the whole chunk in packet_text.
        For Each strLine As String In strReceived.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            Dim info As New clsSOCKET_INFO(m_tbl.NewRow)
            ' 127.0.0.1 だけで待ち受けるので送信元も同じアドレス
            info.ip_addr = m_server.exLocalEndPoint.Address.ToString
            info.msg_text = strLine
            info.event_date = Now
            info.packet_text = strReceived
            m_tbl.Rows.Add(info.exDataRowObject)
            ' After the loop, the editor shows the row for the last line.
            m_edit.exSetObject(info)
        Next
    End Sub

    Private Sub m_dgv_evColumnCreated(ByRef sender As Object, e As clsDataGridColumnEvtArg) Handles m_dgv.evColumnCreated
        If e.exPropertyDescriptor.Name <> "event_date" Then Exit Sub
        ' sender is ByRef, so assigning a new column here replaces the one the grid was about to
        ' add.
        sender = New dgvDateTimePickerColumn With {.Name = "event_date", .DataPropertyName = "event_date", .HeaderText = e.exPropertyDescriptor.DisplayName}
    End Sub

    Private Sub m_dgv_evMenuSelected(sender As Object, e As clsDataGridHeaderMenuEvtArg) Handles m_dgv.evMenuSelected
        Select Case e.exSelectedMenu
            Case exDataGridView.SELECTED_MENU.SORT_ASC
                ' Sorting goes through the table's DefaultView; menu choices other than the two
                ' sorts are ignored here.
                m_tbl.DefaultView.Sort = e.exDataPropertyName
            Case exDataGridView.SELECTED_MENU.SORT_DESC
                m_tbl.DefaultView.Sort = e.exDataPropertyName & " DESC"
        End Select
    End Sub

    Private Sub m_edit_evEditorCreated(sender As Object, e As clsPropEditorEvtArg) Handles m_edit.evEditorCreated
        ' Assumes every editor is an exTextBox; any other control throws InvalidCastException.
        DirectCast(sender, exTextBox).InputMode = exTextBox.enmInputMode.ALL
    End Sub

    Private Sub m_edit_evSetValue(sender As Control, e As clsPropEditorEvtArg) Handles m_edit.evSetValue
        sender.Text = e.exFormattedValue
    End Sub

    Private Sub m_edit_evValidated(sender As Object, e As clsPropEditorEvtArg) Handles m_edit.evValidated
        ' Writes the edited text back, through late binding, to the property of the same name on
        ' the selected object.
        CallByName(m_edit.exSelectedObject, e.exPropertyConfig.exPropertyDescriptor.Name, CallType.Let, e.exFormattedValue)
    End Sub
End Class
