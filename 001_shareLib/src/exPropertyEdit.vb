' Lists the browsable properties of an object given to exSetObject as rows, drawing each name and
' formatted value itself and placing a hidden editor control over each editable row's value cell.
' Per-property settings come from the first clsAttrProperty attribute on the object's type,
' indexed by property name. A row index counts only browsable properties, in TypeDescriptor order,
' and exIndex, exSelect, painting, layout and key handling all repeat that counting, so they must
' all skip the same rows. Selecting a row hides the old editor, loads the new one through
' evSetValue, then shows and focuses it; validation raises evValidated with the editor text and
' leaves the write-back to subscribers. Rows scroll by moving scrPanel up in whole-row steps, and
' dragging the name/value splitter moves every label and editor.
Imports WeifenLuo.WinFormsUI.Docking
Public Class exPropertyEdit
    ''' <summary>
    ''' Smallest width in pixels kept on each side of the name/value splitter; for example, with a
    ''' panel right edge of 300 a drag is clamped to 50..250.
    ''' </summary>
    Private Const MIN_SPLITTER_PANEL_SIZE As Integer = 50
    ''' <summary>
    ''' プロパティエディタで編集中のオブジェクト
    ''' </summary>
    ''' <remarks></remarks>
    Private m_obj As Object = Nothing
    ''' <summary>
    ''' Set by exRemove while it disposes the editors, so that exEditor_Validated ignores any
    ''' validation that arrives during that teardown.
    ''' </summary>
    Private m_bRemove As Boolean = False
    ''' <summary>
    ''' 編集中のオブジェクトのプロパティに設定された属性
    ''' </summary>
    ''' <remarks></remarks>
    Private m_attr() As clsAttrProperty
    ''' <summary>
    ''' マウスキャプチャーフラグ
    ''' </summary>
    ''' <remarks></remarks>
    Private m_bMouseCapture As Boolean = False
    ''' <summary>
    ''' 編集エリアのパネル幅
    ''' </summary>
    ''' <remarks></remarks>
    Private m_dLeftPercent As Double = 0.5
    ''' <summary>
    ''' 選択中のセルのインデックス番号(0ベース)
    ''' </summary>
    ''' <remarks></remarks>
    Private m_nSelectedIndex As Integer = -1
    ''' <summary>
    ''' スプリッタ(項目名と項目値の間の分割線)の座標
    ''' </summary>
    ''' <remarks></remarks>
    Private m_nSplitter As Integer = 100
    ''' <summary>
    ''' セルの幅
    ''' </summary>
    ''' <remarks></remarks>
    Private m_nCellHeight As Integer = 1
    ''' <summary>
    ''' オブジェクトのデータの件数
    ''' </summary>
    ''' <remarks></remarks>
    Private m_nDataCount As Integer = 1

    ''' <summary>
    ''' Raised right after m_attr is loaded and before rows are counted and editors are built, so
    ''' handlers can still adjust the per-property configs.
    ''' </summary>
    Public Event evAttributeCreated(sender As Object, e As EventArgs)
    ''' <summary>
    ''' Raised by Shift+Tab/Shift+Enter only when the backward search never reaches the selected
    ''' row, as when nothing is selected.
    ''' </summary>
    Public Event evFirstOrder(sender As Object, e As EventArgs)
    ''' <summary>
    ''' Raised by Tab/Enter when no editable row follows the selected one; the key then goes on to
    ''' the base dialog-key handling.
    ''' </summary>
    Public Event evLastOrder(sender As Object, e As EventArgs)
    Public Event evValidating(sender As Object, e As System.ComponentModel.CancelEventArgs)
    Public Event evValidated(sender As Object, e As clsPropEditorEvtArg)
    Public Event evEditorCreated(sender As Object, e As clsPropEditorEvtArg)
    Public Event evSelectedIndexChanged(sender As Object, ByVal e As clsPropEditorEvtArg)

    ''' <summary>
    ''' A handler fills exFormattedValue to control the painted text. evSetValue asks a handler to
    ''' load a value into the editor passed as sender. evSetError is raised per editor after each
    ''' exSetObject so error marks can be refreshed.
    ''' </summary>
    Public Event evFormattedValue(sender As Object, e As clsPropEditorEvtArg)
    Public Event evSetValue(sender As Windows.Forms.Control, ByVal e As clsPropEditorEvtArg)
    Public Event evSetError(sender As Windows.Forms.Control, ByVal e As clsPropEditorEvtArg)

    Public ReadOnly Property exSplitContainer As SplitContainer
        Get
            Return SplitContainer1
        End Get
    End Property

    ''' <summary>
    ''' Returns the first clsAttrProperty of the edited type, so it is valid only after exSetObject
    ''' has loaded an object whose type carries that attribute.
    ''' </summary>
    Public ReadOnly Property exAttribute As clsAttrProperty
        Get
            Return m_attr(0)
        End Get
    End Property

    Public ReadOnly Property exSelectedIndex As Integer
        Get
            Return m_nSelectedIndex
        End Get
    End Property

    Public ReadOnly Property exSelectedObject As Object
        Get
            Return m_obj
        End Get
    End Property

    Public Property exDescription As String
        Get
            Return Me.lblDescription.Text
        End Get
        Set(value As String)
            Me.lblDescription.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Builds a value label and an editor control for every browsable, writable row that names a
    ''' property-grid editor type, then lays them out. It relies on m_obj and m_attr having already
    ''' been set by exSetObject.
    ''' </summary>
    Private Sub exCreateEditor(ByVal obj As Object)
        Try
            ' オブジェクトのプロパティを取得
            Dim props As System.ComponentModel.PropertyDescriptorCollection = System.ComponentModel.TypeDescriptor.GetProperties(obj)

            ' 全てのプロパティの名前とタイプ、値を出力
            For Each propDesc As System.ComponentModel.PropertyDescriptor In props
                ' The attribute is indexed by each descriptor's name. Any failure ends the whole
                ' loop in the Catch, leaving the later rows without editors.
                Dim Attr As clsPropertyConfig = m_attr(0)(propDesc.Name)
                If Attr.exIsBrowsable = False Then
                    Continue For
                End If
                Dim strEditorType As String = Attr.exEditorTypeName(clsAttrPropEditor.EDITOR_TYPE.PROPERTY_GRID)
                ' Rows that have no editor type or are read-only get neither label nor editor and
                ' are only painted. Elsewhere, a Nothing exEditor marks such a display-only row.
                If strEditorType = "" Or propDesc.IsReadOnly = True Or Attr.exIsReadonly Then
                    Attr.exEditor = Nothing
                    Attr.exLabelValue = Nothing
                    Continue For
                End If

                ' The label is the editor's backdrop in the value cell. Its name "Name@Value" lets
                ' exChild_MouseDown recover the property from the text before '@'.
                Attr.exLabelValue = New Windows.Forms.Label
                Attr.exLabelValue.Parent = scrPanel
                Attr.exLabelValue.TextAlign = Drawing.ContentAlignment.MiddleLeft
                Attr.exLabelValue.BackColor = Attr.exPropertyValueBackColor
                Attr.exLabelValue.Name = propDesc.Name + "@Value"

                ' The padding of -1 on the left shifts label text one pixel left against the
                ' splitter line.
                Attr.exLabelValue.Padding = New System.Windows.Forms.Padding(-1, 0, 0, 0)

                Attr.exLabelValue.BringToFront()

                ' Clicking the label selects its row. Moving over it resets the cursor, so the
                ' split cursor from scrPanel does not stay shown.
                AddHandler Attr.exLabelValue.MouseDown, AddressOf exChild_MouseDown
                AddHandler Attr.exLabelValue.MouseMove, AddressOf exChild_MouseMove

                ' Type.GetType looks up a non-qualified name only in the calling assembly and
                ' mscorlib. If it returns Nothing, CreateInstance throws into the Catch.
                Dim type As Type = System.Type.GetType(strEditorType)

                Attr.exEditor = Activator.CreateInstance(type)
                Attr.exEditor.Parent = scrPanel
                ' The "@Edit" suffix lets exEditor_Validated match the control back to its
                ' property through Split("@"c)(0).
                Attr.exEditor.Name = propDesc.Name + "@Edit"


                Attr.exEditor.BringToFront()
                AddHandler Attr.exEditor.MouseMove, AddressOf exChild_MouseMove
                AddHandler Attr.exEditor.Validating, AddressOf exEditor_Validating
                AddHandler Attr.exEditor.Validated, AddressOf exEditor_Validated

                ' The current value is read by reflection and turned into a String by the
                ' assignment, so evEditorCreated handlers receive text.
                Dim v As String = m_obj.GetType.GetProperty(Attr.exPropertyDescriptor.Name).GetValue(m_obj, Nothing)
                Dim event_Arg1 As clsPropEditorEvtArg
                event_Arg1 = New clsPropEditorEvtArg(v, Attr)
                RaiseEvent evEditorCreated(Attr.exEditor, event_Arg1)
                ' Error icons sit to the left of the value label, 3 pixels away, so they appear
                ' just right of the splitter.
                ErrorProvider1.SetIconAlignment(Attr.exLabelValue, Windows.Forms.ErrorIconAlignment.MiddleLeft)
                ErrorProvider1.SetIconPadding(Attr.exLabelValue, 3)

                ' Editors start hidden. Only the selected row's editor is shown, by exSelect or
                ' the Enter handler.
                Attr.exEditor.Visible = False

            Next
            ' Layout first sets the scroll range and panel width. exMoveControl then places the
            ' labels at the splitter and sizes each editor to the new width.
            Call exPropertyEdit_Layout(Nothing, Nothing)
            exMoveControl()
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name + "." + System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
    End Sub


    ''' <summary>
    ''' Repositions every value label at the current splitter and row, and fits its editor over it.
    ''' It is called after editors are built and after a splitter drag ends.
    ''' </summary>
    Private Sub exMoveControl()
        Try
            If m_obj Is Nothing Then Exit Sub
            ' オブジェクトのプロパティを取得
            Dim props As System.ComponentModel.PropertyDescriptorCollection = System.ComponentModel.TypeDescriptor.GetProperties(m_obj)

            ' 全てのプロパティの名前とタイプ、値を出力
            Dim nIndex As Integer = 0
            For Each propDesc As System.ComponentModel.PropertyDescriptor In props
                Dim Attr As clsPropertyConfig = m_attr(0)(propDesc.Name)
                If Attr.exIsBrowsable = False Then Continue For

                If Attr.exEditor IsNot Nothing Then
                    ' Labels start one pixel right of the splitter line, and row n spans n*h to
                    ' (n+1)*h; with h=22, row 3 starts at y=66.
                    Attr.exLabelValue.Left = m_nSplitter + 1
                    Attr.exLabelValue.Top = m_nCellHeight * nIndex
                    Attr.exLabelValue.Height = m_nCellHeight
                    Attr.exLabelValue.Width = 1
                    exMoveEditor(Attr)
                    ' Re-selecting the row whose editor is visible repaints its highlight and
                    ' scrolls it back into view after the move.
                    If Attr.exEditor.Visible Then exSelect(nIndex)
                End If
                ' nIndex counts every browsable row, editable or not, matching the numbering used
                ' by painting and exIndex.
                nIndex += 1
            Next
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name + "." + System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Overridable so derived controls can place other editor types. It reads only the label's
    ''' bounds and scrPanel's right edge, so the label must be positioned first.
    ''' </summary>
    Protected Overridable Sub exMoveEditor(ByVal config As clsPropertyConfig)
        Try
            If TypeOf (config.exEditor) Is System.Windows.Forms.TextBox Then
                config.exEditor.Left = config.exLabelValue.Left + 3
                ' Centres a TextBox vertically in the row, rounding half away from zero. With a
                ' label 22 high and an editor 19 high, dList=1.5 and the offset is 2; with -1.5 it
                ' would be -2.
                Dim dList As Double = (config.exLabelValue.Height - config.exEditor.Height) / 2
                config.exEditor.Top = config.exLabelValue.Top + CInt(Math.Sign(dList) * Int(Math.Abs(dList) + 0.5))
                ' A TextBox keeps its own height and is inset 3 pixels left and 6 right. Other
                ' editors cover the whole value cell.
                config.exEditor.Width = Me.scrPanel.Right - config.exEditor.Left - 6
            Else
                config.exEditor.Left = config.exLabelValue.Left
                config.exEditor.Height = config.exLabelValue.Height
                config.exEditor.Top = config.exLabelValue.Top
                config.exEditor.Width = Me.scrPanel.Right - config.exEditor.Left
            End If
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name + "." + System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        Finally
            ' Focus moves to the editor only while this control already holds the focus, even
            ' after an exception, so a relayout does not take focus from other controls.
            If Me.ContainsFocus Then config.exEditor.Focus()
        End Try
    End Sub

    Private Sub exPropertyEdit_Enter(sender As Object, e As EventArgs) Handles Me.Enter
        Try
            ' Entering the control re-shows the selected editor, which may have been hidden by a
            ' splitter drag or by a deselect.
            If m_nSelectedIndex = -1 Then Exit Sub
            Dim cfg As clsPropertyConfig = exIndex(m_nSelectedIndex)
            If cfg.exEditor Is Nothing Then Exit Sub
            cfg.exEditor.Visible = True
            exSelect(m_nSelectedIndex)
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name + "." + System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    Private Sub exPropertyEdit_Leave(sender As Object, e As EventArgs) Handles Me.Leave
        Try
            If m_nSelectedIndex = -1 Then Exit Sub
            Dim cfg As clsPropertyConfig = exIndex(m_nSelectedIndex)
            If cfg.exEditor Is Nothing Then Exit Sub
            Dim v As Boolean = cfg.exEditor.Visible
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name + "." + System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Row height is taken from a DateTimePicker using this control's font, so that every row can
    ''' hold such an editor.
    ''' </summary>
    Private Sub exPropertyEdit_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            If Me.DesignMode Then Exit Sub
            Dim dtp As New Windows.Forms.DateTimePicker
            dtp.Font = Me.Font
            m_nCellHeight = dtp.Size.Height
            dtp = Nothing
            ' A BlinkRate of 0 makes the ErrorProvider icon stay shown without blinking.
            ErrorProvider1.BlinkRate = 0
            ' The scroll bar width follows the system setting so the width subtracted from
            ' scrPanel matches what is drawn.
            VScrollBar1.Width = Windows.Forms.SystemInformation.VerticalScrollBarWidth
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name + "." + System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Size changes and splitter moves both run the full layout, because the number of visible rows
    ''' and the panel width depend on them.
    ''' </summary>
    Private Sub exPropertyEdit_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged

        exPropertyEdit_Layout(Nothing, Nothing)
    End Sub

    Private Sub SplitContainer1_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles SplitContainer1.SplitterMoved
        exPropertyEdit_Layout(Nothing, Nothing)
    End Sub


    Private Sub exPropertyEdit_Layout(sender As Object, e As LayoutEventArgs) Handles MyBase.Layout
        Try
            ' When the split container's top panel is at least as tall as the list, every row
            ' fits, so the scroll bar is hidden and the panel is pinned to the top. Otherwise the
            ' bar is shown and the panel is narrowed to leave room for it.
            If SplitContainer1.SplitterDistance >= scrPanel.Height - 1 Then
                If VScrollBar1.Visible Then
                    VScrollBar1.Visible = False
                    scrPanel.Top = 0
                End If
                If scrPanel.Width <> SplitContainer1.Panel1.Width Then
                    scrPanel.Width = SplitContainer1.Panel1.Width
                End If
            Else
                If VScrollBar1.Visible = False Then
                    VScrollBar1.Visible = True
                End If
                If scrPanel.Width <> SplitContainer1.Panel1.Width - VScrollBar1.Width Then
                    scrPanel.Width = SplitContainer1.Panel1.Width - VScrollBar1.Width - 1
                End If
            End If
            If VScrollBar1.Visible Then
                ' Number of whole rows visible in the top panel; for example, 180 \ 22 gives 8.
                Dim nCellCount As Integer = SplitContainer1.SplitterDistance \ m_nCellHeight

                VScrollBar1.Minimum = 0
                VScrollBar1.SmallChange = 1
                ' With 20 rows, LargeChange is 4. Maximum becomes 20-8+4-1=15, so the largest
                ' Value the user can reach is 15-4+1=12 = 20-8, which leaves the last row at the
                ' bottom.
                VScrollBar1.LargeChange = m_nDataCount \ 5
                VScrollBar1.Maximum = m_nDataCount - nCellCount + VScrollBar1.LargeChange - 1
                ' When the last row would already be in view, Value is pulled back by the whole
                ' rows of empty space below scrPanel, so the list stays aligned to the bottom.
                If VScrollBar1.Value + nCellCount >= m_nDataCount Then
                    VScrollBar1.Value -= (SplitContainer1.Panel1.Bottom - scrPanel.Bottom) \ m_nCellHeight
                End If
                ' Scrolling moves the whole panel up by Value rows; the controls inside keep their
                ' row coordinates.
                scrPanel.Top = -VScrollBar1.Value * m_nCellHeight
            End If
            ' オブジェクトのプロパティを取得
            Dim props As System.ComponentModel.PropertyDescriptorCollection = System.ComponentModel.TypeDescriptor.GetProperties(m_obj)

            ' 全てのプロパティの名前とタイプ、値を出力
            Dim nIndex As Integer = 0
            For Each propDesc As System.ComponentModel.PropertyDescriptor In props
                Dim Attr As clsPropertyConfig = m_attr(0)(propDesc.Name)
                If Attr.exIsBrowsable = False Then Continue For

                If Attr.exEditor IsNot Nothing Then
                    ' Only editors are re-sized here, because their width follows scrPanel's right
                    ' edge. Labels keep the positions set by exMoveControl.
                    exMoveEditor(Attr)
                    If Attr.exEditor.Visible Then exSelect(nIndex)
                End If
                nIndex += 1
            Next
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name + "." + System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    Private Sub VScrollBar1_Scroll(sender As Object, e As ScrollEventArgs) Handles VScrollBar1.Scroll
        Try
            ' First, Last and EndScroll change nothing. Every other scroll type moves the panel to
            ' the new Value, one whole row per step.
            Select Case e.Type
                Case ScrollEventType.First,
                     ScrollEventType.Last,
                     ScrollEventType.EndScroll
                Case Else
                    scrPanel.Top = -e.NewValue * m_nCellHeight
            End Select
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name + "." + System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' The control handles its own evEditorCreated: a TextBox editor becomes borderless and
    ''' auto-sized so it fits inside the label's row. Any exception here is ignored.
    ''' </summary>
    Private Sub exPropertyEdit_evEditorCreated(ByVal sender As Object, ByVal e As clsPropEditorEvtArg) Handles Me.evEditorCreated
        Try
            Dim txt As Windows.Forms.TextBox = TryCast(sender, Windows.Forms.TextBox)
            If txt IsNot Nothing Then
                txt.AutoSize = True
                txt.BorderStyle = Windows.Forms.BorderStyle.None
                txt.TextAlign = Windows.Forms.HorizontalAlignment.Left
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub scrPanel_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles scrPanel.Paint
        Try
            Call exPaint(e.Graphics)
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name + "." + System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' プロパティを描画する
    ''' </summary>
    ''' <param name="g">描画キャンパス</param>
    ''' <remarks></remarks>
    Private Sub exPaint(Optional ByVal g As Graphics = Nothing)
        Try
            If m_obj Is Nothing Then Exit Sub
            ' Without a Graphics from Paint, one is created from scrPanel. It is not disposed
            ' here.
            If g Is Nothing Then g = Me.scrPanel.CreateGraphics()

            Dim Pen1 As New System.Drawing.Pen(System.Drawing.Color.FromKnownColor(KnownColor.ControlDark))

            ' オブジェクトのプロパティを取得
            Dim props As System.ComponentModel.PropertyDescriptorCollection = System.ComponentModel.TypeDescriptor.GetProperties(m_obj)

            ' 全てのプロパティの名前とタイプ、値を出力
            Dim nItemCount As Integer = 0
            ' Each browsable row gets its name cell, its value text and the divider along its top
            ' edge, in that order.
            For Each pd As System.ComponentModel.PropertyDescriptor In props
                Dim cfg As clsPropertyConfig = m_attr(0)(pd.Name)
                If cfg.exIsBrowsable = False Then Continue For
                exPaintSelect(cfg, nItemCount, g)
                exPaintValue(cfg, nItemCount, g)
                g.DrawLine(Pen1, scrPanel.Left, nItemCount * m_nCellHeight, scrPanel.Width, nItemCount * m_nCellHeight)
                nItemCount += 1
            Next
            ' Closing line under the last row at count*h. It is the reason scrPanel is made one
            ' pixel taller than count*h.
            g.DrawLine(Pen1, scrPanel.Left, nItemCount * m_nCellHeight, scrPanel.Width, nItemCount * m_nCellHeight)
            ' The vertical splitter line ends one pixel above that closing line.
            g.DrawLine(Pen1, m_nSplitter, 0, m_nSplitter, nItemCount * m_nCellHeight - 1)
            Pen1.Dispose()

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name + "." + System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' プロパティ項目の描画
    ''' </summary>
    ''' <param name="config">項目のプロパティ設定</param>
    ''' <param name="nIndex">項目のコントロール上の位置</param>
    ''' <param name="g"></param>
    ''' <remarks></remarks>
    Private Sub exPaintSelect(ByVal config As clsPropertyConfig, ByVal nIndex As Integer, Optional ByVal g As Graphics = Nothing)
        ' When the Graphics has to be created here, gOwn holds it so that Finally disposes only a
        ' Graphics this method created.
        Dim gOwn As Graphics = Nothing
        Try
            If g Is Nothing Then
                gOwn = Me.scrPanel.CreateGraphics()
                g = gOwn
            End If
            ' The selected row uses the system highlight colours; other rows use the colours from
            ' the property config. IIf returns an Object that is converted back to Color.
            Dim fgcolor As Color = IIf(m_nSelectedIndex = nIndex, Color.FromKnownColor(KnownColor.HighlightText), config.exPropertyNameForeColor)
            Dim bgcolor As Color = IIf(m_nSelectedIndex = nIndex, Color.FromKnownColor(KnownColor.Highlight), config.exPropertyNameBackColor)
            Dim rect1 As New Rectangle(SplitContainer1.Panel1.Left, nIndex * m_nCellHeight, m_nSplitter, m_nCellHeight)

            Using brBack As New SolidBrush(bgcolor)
                ' The fill starts one pixel below the row top and is one pixel shorter, so the
                ' divider line drawn at the row top stays visible.
                g.FillRectangle(brBack, New Rectangle(rect1.Left, rect1.Top + 1, rect1.Width, rect1.Height - 1))
            End Using

            Using sf As StringFormat = New StringFormat()
                sf.LineAlignment = System.Drawing.StringAlignment.Center
                sf.FormatFlags = StringFormatFlags.NoWrap

                Using brFore As New SolidBrush(fgcolor)
                    g.DrawString(config.exPropertyDescriptor.DisplayName, Me.Font, brFore, New Rectangle(rect1.Left + 1, rect1.Top + 1, rect1.Width - 3, rect1.Height), sf)
                End Using
            End Using
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name + "." + System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        Finally
            If gOwn IsNot Nothing Then gOwn.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' プロパティ値の描画
    ''' </summary>
    ''' <param name="config"></param>
    ''' <param name="nIndex"></param>
    ''' <param name="g"></param>
    ''' <remarks></remarks>
    Private Sub exPaintValue(ByVal config As clsPropertyConfig, ByVal nIndex As Integer, Optional ByVal g As Graphics = Nothing)
        Dim gOwn As Graphics = Nothing
        Try
            If g Is Nothing Then
                gOwn = Me.scrPanel.CreateGraphics()
                g = gOwn
            End If
            ' The raw value goes to evFormattedValue handlers, and the text they leave in
            ' exFormattedValue is what gets drawn.
            Dim v As Object = m_obj.GetType.GetProperty(config.exPropertyDescriptor.Name).GetValue(m_obj, Nothing)
            Dim event_Arg As New clsPropEditorEvtArg(v, config)

            RaiseEvent evFormattedValue(Me, event_Arg)
            Dim fgcolor As Color = m_attr(0)(config.exPropertyDescriptor.Name).exPropertyValueForeColor
            Dim bgcolor As Color = m_attr(0)(config.exPropertyDescriptor.Name).exPropertyValueBackColor

            ' The value cell runs from one pixel right of the splitter to the control's width.
            ' Editable rows are later covered by their label and editor.
            Dim rect1 As New Rectangle(m_nSplitter + 1, nIndex * m_nCellHeight, Me.Width - m_nSplitter, m_nCellHeight)

            Using brBack As New SolidBrush(bgcolor)
                g.FillRectangle(brBack, New Rectangle(rect1.Left, rect1.Top + 1, rect1.Width, rect1.Height - 1))
            End Using

            Using sf As StringFormat = New StringFormat()
                sf.LineAlignment = System.Drawing.StringAlignment.Center
                sf.FormatFlags = StringFormatFlags.NoWrap

                Using brFore As New SolidBrush(fgcolor)
                    g.DrawString(CStr(event_Arg.exFormattedValue), Me.Font, brFore, New Rectangle(rect1.Left + 1, rect1.Top + 1, rect1.Width - 3, rect1.Height), sf)
                End Using
            End Using
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name + "." + System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        Finally
            If gOwn IsNot Nothing Then gOwn.Dispose()
        End Try
    End Sub

    Private Sub SplitContainer1_Paint(sender As Object, e As PaintEventArgs) Handles SplitContainer1.Paint

    End Sub
    Private Sub exEditor_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        RaiseEvent evValidating(sender, e)

    End Sub
    Private Sub exEditor_Validated(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' This returns when no object is loaded, or while exRemove is disposing editors.
            If m_obj Is Nothing OrElse m_bRemove Then Exit Sub

            Dim ctrl As Windows.Forms.Control = DirectCast(sender, Windows.Forms.Control)

            ' オブジェクトのプロパティを取得
            Dim props As System.ComponentModel.PropertyDescriptorCollection = System.ComponentModel.TypeDescriptor.GetProperties(m_obj)

            ' 最初のプロパティを取得する
            Dim strFirstProp = ""
            For Each pd As System.ComponentModel.PropertyDescriptor In props
                Dim Config As clsPropertyConfig = m_attr(0)(pd.Name)
                If Config.exIsBrowsable = False Or Config.exEditor Is Nothing Then Continue For
                If strFirstProp = "" Then strFirstProp = pd.Name
                Dim strPropName As String = pd.Name
            Next
            ' 全てのプロパティに順次アクセスする
            For Each pd As System.ComponentModel.PropertyDescriptor In props
                Dim Config As clsPropertyConfig = m_attr(0)(pd.Name)
                ' Matches the validated control to its property through the part of its name
                ' before '@', which exCreateEditor set.
                If ctrl.Name.Split("@"c)(0) <> Config.exPropertyDescriptor.Name Then Continue For
                Dim objProp = m_obj.GetType.GetProperty(Config.exPropertyDescriptor.Name)
                ' The editor's Text is passed on as it is. Nothing is written back to m_obj here;
                ' evValidated subscribers do that.
                Dim v As String = Config.exEditor.Text
                Dim event_Arg1 As New clsPropEditorEvtArg(v, Config)
                RaiseEvent evValidated(sender, event_Arg1)
                Exit For
            Next
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name + "." + System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Switches the editor to a new object. Nothing clears everything. A new type, or bCreate,
    ''' rebuilds rows and editors. The same type only swaps the object and refreshes values. Every
    ''' path except Nothing then reloads editor values and raises evSetError for each editor.
    ''' </summary>
    Public Sub exSetObject(ByVal value As Object, Optional ByVal bCreate As Boolean = False)
        Try
            ' Editors are disposed before m_obj is cleared, because exRemove needs m_obj to find
            ' them.
            If value Is Nothing Then
                exRemove()
                m_obj = Nothing
                m_nSelectedIndex = -1
                scrPanel.Invalidate()
                Exit Sub

            ElseIf m_obj Is Nothing OrElse m_obj.GetType.FullName <> value.GetType.FullName OrElse bCreate Then
                ' The panel is hidden and layout suspended while controls are created, so
                ' intermediate states are not drawn.
                scrPanel.Visible = False
                scrPanel.SuspendLayout()

                exRemove()
                m_obj = value

                m_nSelectedIndex = -1

                ' オブジェクトの属性情報を取得する
                Dim props As System.ComponentModel.PropertyDescriptorCollection = System.ComponentModel.TypeDescriptor.GetProperties(value)

                ' The type must carry a clsAttrProperty attribute; with none, m_attr(0) throws and
                ' the rebuild stops in the Catch.
                m_attr = CType(m_obj.GetType.GetCustomAttributes(GetType(clsAttrProperty), False), clsAttrProperty())
                RaiseEvent evAttributeCreated(Me, New EventArgs)

                m_nDataCount = 0
                For Each pd As System.ComponentModel.PropertyDescriptor In props
                    Dim Config As clsPropertyConfig = m_attr(0)(pd.Name)
                    If Config.exIsBrowsable = False Then Continue For
                    m_nDataCount += 1
                Next

                ' Height holds every browsable row plus one pixel for the closing line; with 10
                ' rows of 22 pixels it is 221.
                scrPanel.Height = m_nCellHeight * m_nDataCount + 1

                exCreateEditor(value)
                exPropertyEdit_SizeChanged(Nothing, Nothing)
                scrPanel.ResumeLayout()

                ' The splitter's position is recorded as a fraction of the panel width.
                m_dLeftPercent = m_nSplitter / scrPanel.Width
                scrPanel.Visible = True
            Else
                m_obj = value

                ' For the same type, the selected row is reselected only while a control inside
                ' this one has focus, so a background update does not steal focus.
                Dim ctrl As Windows.Forms.Control = clsShare.fnGetFocusControl(Me)
                If ctrl IsNot Nothing Then
                    exSelect(m_nSelectedIndex)
                End If
            End If

            ' Every editor, visible or not, gets the new object's value through evSetValue, so a
            ' later selection shows current data.
            Call exSetPropertyValue()
            scrPanel.Invalidate()

            ' オブジェクトの属性情報を取得する
            Dim props2 As System.ComponentModel.PropertyDescriptorCollection = System.ComponentModel.TypeDescriptor.GetProperties(m_obj)

            For Each pd As System.ComponentModel.PropertyDescriptor In props2
                Dim Config As clsPropertyConfig = m_attr(0)(pd.Name)
                If Config.exEditor Is Nothing Then Continue For
                Dim v As String = m_obj.GetType.GetProperty(Config.exPropertyDescriptor.Name).GetValue(m_obj, Nothing)
                Dim event_Arg1 As New clsPropEditorEvtArg(v, Config)
                ' Raised for every property with an editor, including rows that are not browsable,
                ' as long as they still hold an editor.
                RaiseEvent evSetError(Config.exEditor, event_Arg1)
            Next

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name + "." + System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Selects the browsable row nIndex. It hides the old editor, repaints both name cells, loads
    ''' and shows the new editor, scrolls the row into view and shows its description. A negative
    ''' index only clears the old highlight and editor, and leaves m_nSelectedIndex unchanged.
    ''' </summary>
    Public Sub exSelect(ByVal nIndex As Integer)
        Try
            Dim cfgOld As clsPropertyConfig = Nothing
            Dim nOldIndex As Integer = m_nSelectedIndex
            If nIndex < 0 Then
                If nOldIndex <> -1 Then
                    cfgOld = exIndex(nOldIndex)
                    If cfgOld.exEditor IsNot Nothing Then cfgOld.exEditor.Visible = False
                    exPaintSelect(cfgOld, nOldIndex)
                End If
                Exit Sub
            End If

            ' nCount ends at the last valid row index. With 5 browsable rows it is 4, so
            ' exSelect(5) returns without changing anything.
            Dim nCount As Integer = -1
            Dim props As System.ComponentModel.PropertyDescriptorCollection = System.ComponentModel.TypeDescriptor.GetProperties(m_obj)
            For Each propDesc As System.ComponentModel.PropertyDescriptor In props
                Dim Attr As clsPropertyConfig = m_attr(0)(propDesc.Name)
                If Attr.exIsBrowsable = False Then Continue For
                nCount += 1
            Next
            If nCount < nIndex Then Exit Sub

            m_nSelectedIndex = nIndex
            ' The old row is repainted after m_nSelectedIndex changes, so it is drawn with normal
            ' rather than highlight colours.
            If nOldIndex <> -1 Then
                cfgOld = exIndex(nOldIndex)
                If cfgOld.exEditor IsNot Nothing Then cfgOld.exEditor.Visible = False
                exPaintSelect(cfgOld, nOldIndex)
            End If

            Dim cfg As clsPropertyConfig = exIndex(m_nSelectedIndex)
            exPaintSelect(cfg, m_nSelectedIndex)

            ' The value is loaded before the editor is shown and focused, so it never appears with
            ' stale content. evSelectedIndexChanged comes last and sees the loaded editor.
            If cfg.exEditor IsNot Nothing Then
                Dim v As String = m_obj.GetType.GetProperty(cfg.exPropertyDescriptor.Name).GetValue(m_obj, Nothing)
                Dim event_Arg1 As New clsPropEditorEvtArg(v, cfg)
                RaiseEvent evSetValue(cfg.exEditor, event_Arg1)
                cfg.exEditor.Visible = True
                cfg.exEditor.Focus()
                RaiseEvent evSelectedIndexChanged(cfg.exEditor, event_Arg1)
            Else
                ' When the new row is display-only, no editor focus change will validate the old
                ' row, so it is validated explicitly here.
                If cfgOld IsNot Nothing Then exValidateProperty(cfgOld.exPropertyDescriptor.Name)
            End If

            Dim nCellCount As Integer = SplitContainer1.SplitterDistance \ m_nCellHeight

            ' If the row is above the first visible one, the view scrolls up so the row becomes
            ' first.
            If m_nSelectedIndex <> -1 And m_nSelectedIndex < VScrollBar1.Value Then
                VScrollBar1.Value = m_nSelectedIndex
                scrPanel.Top = -VScrollBar1.Value * m_nCellHeight
            End If

            ' If the row is below the last visible one, the view scrolls just enough to show it.
            ' With Value=3 and 4 rows visible (3..6), selecting 8 adds 2, giving 5..8.
            If VScrollBar1.Visible And m_nSelectedIndex > VScrollBar1.Value + nCellCount - 1 Then
                VScrollBar1.Value += m_nSelectedIndex - (VScrollBar1.Value + nCellCount - 1)
                scrPanel.Top = -VScrollBar1.Value * m_nCellHeight
            End If

            Me.lblDescription.Text = cfg.exPropertyDescriptor.Description
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name + "." + System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Converts a property name to its browsable row index and selects it. An unknown or
    ''' non-browsable name selects nothing.
    ''' </summary>
    Public Sub exSelect(ByVal strPropertyName As String)
        Try
            ' オブジェクトのプロパティを取得
            Dim props As System.ComponentModel.PropertyDescriptorCollection = System.ComponentModel.TypeDescriptor.GetProperties(m_obj)

            Dim nIndex As Integer = 0
            For Each propDesc As System.ComponentModel.PropertyDescriptor In props
                Dim Attr As clsPropertyConfig = m_attr(0)(propDesc.Name)
                If Attr.exIsBrowsable = False Then Continue For

                ' Only browsable rows advance nIndex, so the index matches the numbering used by
                ' exSelect(Integer).
                If propDesc.Name <> strPropertyName Then
                    nIndex += 1
                    Continue For
                End If
                Call exSelect(nIndex)
                Exit For
            Next

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name + "." + System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")

        End Try
    End Sub

    ''' <summary>
    ''' strPropertyNameで指定されたプロパティ値のコントロールを再描画する
    ''' </summary>
    ''' <param name="strPropertyName">プロパティ名称</param>
    ''' <remarks></remarks>
    Public Sub exPaintProperty(ByVal strPropertyName As String)
        Try
            ' オブジェクトのプロパティを取得
            Dim props As System.ComponentModel.PropertyDescriptorCollection = System.ComponentModel.TypeDescriptor.GetProperties(m_obj)

            Dim nIndex As Integer = 0
            For Each pd As System.ComponentModel.PropertyDescriptor In props
                Dim Config As clsPropertyConfig = m_attr(0)(pd.Name)
                If Config.exIsBrowsable = False Then Continue For

                If pd.Name <> strPropertyName Then
                    nIndex += 1
                    Continue For
                End If
                ' 項目の値を書き換える
                If Config.exLabelValue IsNot Nothing Then
                    ' Rows with a label are refreshed by invalidating their value cell, which the
                    ' Paint handler then redraws. Display-only rows are drawn at once with a
                    ' temporary Graphics.
                    scrPanel.Invalidate(New Rectangle(m_nSplitter + 1, nIndex * m_nCellHeight, scrPanel.Width - m_nSplitter, m_nCellHeight))
                Else
                    exPaintValue(Config, nIndex)
                End If
                Exit For
            Next

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name + "." + System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")

        End Try
    End Sub

    ''' <summary>
    ''' With no name, it validates the selected row's editor. With a name, it validates that
    ''' property's editor, or only repaints it if the row is display-only.
    ''' </summary>
    Public Sub exValidateProperty(Optional ByVal strPropertyName As String = Nothing)
        Try
            Dim cfg As clsPropertyConfig
            If strPropertyName Is Nothing Then
                If m_nSelectedIndex <> -1 Then
                    cfg = exIndex(m_nSelectedIndex)
                    If cfg.exEditor IsNot Nothing Then exEditor_Validated(cfg.exEditor, New EventArgs)
                End If
                Exit Sub
            End If
            ' オブジェクトのプロパティを取得
            Dim props As System.ComponentModel.PropertyDescriptorCollection = System.ComponentModel.TypeDescriptor.GetProperties(m_obj)
            For Each pd As System.ComponentModel.PropertyDescriptor In props
                cfg = m_attr(0)(pd.Name)
                If cfg.exIsBrowsable = False Then Continue For
                If pd.Name <> strPropertyName Then Continue For
                If cfg.exEditor IsNot Nothing Then
                    ' The label is invalidated before validation so the cell is redrawn even if no
                    ' handler changes anything.
                    cfg.exLabelValue.Invalidate()
                    exEditor_Validated(cfg.exEditor, New EventArgs)
                Else
                    exPaintProperty(strPropertyName)
                End If
                Exit For
            Next

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name + "." + System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")

        End Try
    End Sub

    ''' <summary>
    ''' Disposes every label and editor of the current object, including those of non-browsable
    ''' rows, and clears the references so later checks see display-only rows.
    ''' </summary>
    Private Sub exRemove()
        Try
            If m_obj Is Nothing Then Exit Sub
            ' exEditor_Validated checks this flag, because validation may come through while
            ' editors are being disposed; Finally always clears it.
            m_bRemove = True
            ' オブジェクトのプロパティを取得
            Dim props As System.ComponentModel.PropertyDescriptorCollection = System.ComponentModel.TypeDescriptor.GetProperties(m_obj)

            ' 全てのプロパティの名前とタイプ、値を出力
            For Each pd As System.ComponentModel.PropertyDescriptor In props
                Dim cfg As clsPropertyConfig = m_attr(0)(pd.Name)
                If cfg.exEditor IsNot Nothing Then
                    cfg.exEditor.Dispose()
                    cfg.exEditor = Nothing
                End If
                If cfg.exLabelValue IsNot Nothing Then
                    cfg.exLabelValue.Dispose()
                    cfg.exLabelValue = Nothing
                End If
            Next
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name + "." + System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        Finally
            m_bRemove = False
        End Try
    End Sub

    ''' <summary>
    ''' Maps a row index to its config by counting browsable properties in descriptor order. Beyond
    ''' the last row it returns Nothing.
    ''' </summary>
    Private Function exIndex(ByVal nIndex As Integer) As clsPropertyConfig
        ' オブジェクトのプロパティを取得
        Dim props As System.ComponentModel.PropertyDescriptorCollection = System.ComponentModel.TypeDescriptor.GetProperties(m_obj)
        Dim nItemCount As Integer = 0
        For Each pd As System.ComponentModel.PropertyDescriptor In props
            Dim Attr As clsPropertyConfig = m_attr(0)(pd.Name)
            If Attr.exIsBrowsable = False Then Continue For
            If nItemCount = nIndex Then Return Attr
            nItemCount += 1
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Pushes each property's current value, as a String, to its editor through evSetValue. The
    ''' handler decides how the editor shows it.
    ''' </summary>
    Private Sub exSetPropertyValue()
        Try
            If m_obj Is Nothing Then Exit Sub

            ' オブジェクトのプロパティを取得
            Dim props As System.ComponentModel.PropertyDescriptorCollection = System.ComponentModel.TypeDescriptor.GetProperties(m_obj)

            ' 全てのプロパティに順次アクセスする
            For Each pd As System.ComponentModel.PropertyDescriptor In props
                Dim Config As clsPropertyConfig = m_attr(0)(pd.Name)
                If Config.exEditor Is Nothing Then Continue For
                Dim v As String = m_obj.GetType.GetProperty(Config.exPropertyDescriptor.Name).GetValue(m_obj, Nothing)
                Dim event_Arg As New clsPropEditorEvtArg(v, Config)
                RaiseEvent evSetValue(Config.exEditor, event_Arg)
            Next
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name + "." + System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Errors are attached to a property's value label, so only properties with an editor can carry
    ''' one; the rest return "".
    ''' </summary>
    Public Function exGetError(ByVal strPropertyName As String) As String
        Try
            If m_obj Is Nothing Then Return ""

            Dim config As clsPropertyConfig = m_attr(0)(strPropertyName)
            If config.exEditor IsNot Nothing Then Return ErrorProvider1.GetError(config.exLabelValue)
            Return ""
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name + "." + System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Sets or replaces the error on the value label. ErrorProvider treats an empty message as no
    ''' error.
    ''' </summary>
    Public Sub exSetError(ByVal strPropertyName As String, ByVal strMsg As String)
        Try
            If m_obj Is Nothing Then Exit Sub
            Dim config As clsPropertyConfig = m_attr(0)(strPropertyName)
            If config.exEditor IsNot Nothing Then ErrorProvider1.SetError(config.exLabelValue, strMsg)
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name + "." + System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' パネル上のキーボード処理
    ''' </summary>
    ''' <param name="keyData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function ProcessDialogKey(keyData As System.Windows.Forms.Keys) As Boolean
        Try
            If m_obj Is Nothing Then
                Return MyBase.ProcessDialogKey(keyData)
            End If

            ' オブジェクトのプロパティを取得
            Dim props As System.ComponentModel.PropertyDescriptorCollection = System.ComponentModel.TypeDescriptor.GetProperties(m_obj)

            Dim nItemCount As Integer = 0

            ' Splits the key into its code and its modifier bits, so Tab and Shift+Tab reach the
            ' same Case.
            Dim kye_Data As Keys = keyData And Keys.KeyCode
            Dim key_Shft As Keys = keyData And Keys.Shift ' SHIFTキーが押されているか
            Dim key_Alt As Keys = keyData And Keys.Alt    ' ALTキーが押されているか

            Select Case kye_Data
                Case Keys.Tab, Keys.Enter
                    If key_Shft = Keys.Shift Then
                        ' On row 0 backward navigation does nothing and raises no event.
                        If m_nSelectedIndex <> 0 Then
                            Dim nOldIndex As Integer = 0
                            For Each pd As System.ComponentModel.PropertyDescriptor In props
                                Dim Config As clsPropertyConfig = m_attr(0)(pd.Name)
                                If Config.exIsBrowsable Then
                                    If nItemCount = m_nSelectedIndex Then
                                        exSelect(nOldIndex)
                                        Return True
                                    End If
                                    ' nOldIndex remembers the last editable row before the current
                                    ' one. If there is none, it stays 0, so row 0 is selected.
                                    If Config.exEditor IsNot Nothing Then nOldIndex = nItemCount
                                    nItemCount += 1
                                End If
                            Next
                            RaiseEvent evFirstOrder(Me, New EventArgs)
                        End If

                    Else
                        ' Forward navigation selects the first editable row past the selected one.
                        ' With no selection (-1), that is the first editable row.
                        For Each pd As System.ComponentModel.PropertyDescriptor In props
                            Dim Config As clsPropertyConfig = m_attr(0)(pd.Name)
                            If Config.exIsBrowsable Then
                                If m_nSelectedIndex <> nItemCount Then
                                    If Config.exEditor IsNot Nothing Then
                                        If nItemCount > m_nSelectedIndex Then
                                            exSelect(nItemCount)
                                            Return True
                                        End If
                                    End If
                                End If
                                nItemCount += 1
                            End If
                        Next
                        ' 最後の項目です
                        RaiseEvent evLastOrder(Me, New EventArgs)
                    End If
                ' Alt+Home selects row 0 even if it is display-only. Without Alt, Home goes to the
                ' base class.
                Case Keys.Home
                    If key_Alt = Keys.Alt Then
                        exSelect(0)
                        Return True
                    End If
                Case Keys.End
                    If key_Alt = Keys.Alt Then
                        ' Alt+End counts the browsable rows to select the last one. With no rows,
                        ' nothing is selected and the key goes to the base class.
                        For Each pd As System.ComponentModel.PropertyDescriptor In props

                            Dim Attr As clsPropertyConfig = m_attr(0)(pd.Name)
                            If Attr.exIsBrowsable = False Then Continue For
                            nItemCount += 1
                        Next
                        If nItemCount <> 0 Then
                            exSelect(nItemCount - 1)
                            Return True
                        End If
                    End If
            End Select
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name + "." + System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
            Return MyBase.ProcessDialogKey(keyData)
        End Try
        Return MyBase.ProcessDialogKey(keyData)
    End Function

    Private Sub Panel1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles scrPanel.MouseDown
        Try
            If m_obj Is Nothing Then Exit Sub
            ' A click made while the cursor is not the split cursor, or with any button but the
            ' left, selects the row under it. A left click with the split cursor starts a splitter
            ' drag.
            If Me.Cursor = Windows.Forms.Cursors.Default Or e.Button <> Windows.Forms.MouseButtons.Left Then
                ' 位置からセルの番号を求める
                Dim nIndex As Integer = e.Y \ m_nCellHeight
                ' A click exactly on a row's top divider belongs to the row above. With h=22, y=44
                ' gives 2-1=1, and y=0 gives -1, which only clears the highlight.
                nIndex += IIf(e.Y Mod m_nCellHeight = 0, -1, 0)
                exSelect(nIndex)
            ElseIf m_nSplitter - 5 < e.X And e.X < m_nSplitter + 5 Then
                ' Set it in MouseCapture
                ' オブジェクトのプロパティを取得
                Dim props As System.ComponentModel.PropertyDescriptorCollection = System.ComponentModel.TypeDescriptor.GetProperties(m_obj)

                ' 属性を非表示にする
                For Each pd As System.ComponentModel.PropertyDescriptor In props
                    Dim Attr As clsPropertyConfig = m_attr(0)(pd.Name)
                    ' During the drag all labels and the selected editor are hidden, so the value
                    ' column is repainted at each new splitter position without controls in the
                    ' way.
                    If Attr.exLabelValue IsNot Nothing Then Attr.exLabelValue.Visible = False
                Next
                If m_nSelectedIndex <> -1 Then
                    Dim Attr As clsPropertyConfig = exIndex(m_nSelectedIndex)
                    If Attr.exEditor IsNot Nothing AndAlso Attr.exEditor.Visible Then
                        Attr.exEditor.Visible = False
                    End If
                End If

                ' From here MouseMove follows the pointer with the splitter until MouseUp.
                m_bMouseCapture = True
            End If
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name + "." + System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' 子コントロールでのマウスクリックイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub exChild_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            Dim ctrl As Windows.Forms.Control = TryCast(sender, Windows.Forms.Label)
            If ctrl IsNot Nothing Then
                ' The label name is "Property@Value", so the part before '@' is the property name
                ' to select.
                Dim strPropName As String() = ctrl.Name.Split("@"c)
                exSelect(strPropName(0))
            End If
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name + "." + System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    Private Sub Panel1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles scrPanel.MouseMove
        Try
            If m_obj Is Nothing Then Exit Sub
            ' VB's And binds tighter than Or: the split cursor shows within 5 pixels of the
            ' splitter, or at any point while a drag is in progress.
            If m_nSplitter - 5 < e.X And e.X < m_nSplitter + 5 Or m_bMouseCapture Then
                Me.Cursor = Windows.Forms.Cursors.VSplit
            Else
                Me.Cursor = Windows.Forms.Cursors.Default
            End If
            If m_bMouseCapture Then
                ' The splitter follows the pointer. The panel is repainted only while the pointer
                ' lies inside the allowed range, then the value is clamped; for example, x=20
                ' becomes 50.
                m_nSplitter = e.Location.X
                If m_nSplitter > MIN_SPLITTER_PANEL_SIZE And m_nSplitter < Me.scrPanel.ClientRectangle.Right - MIN_SPLITTER_PANEL_SIZE Then
                    scrPanel.Invalidate()
                End If
                If m_nSplitter < MIN_SPLITTER_PANEL_SIZE Then
                    m_nSplitter = MIN_SPLITTER_PANEL_SIZE
                End If
                If m_nSplitter > Me.scrPanel.Right - MIN_SPLITTER_PANEL_SIZE Then
                    m_nSplitter = Me.scrPanel.Right - MIN_SPLITTER_PANEL_SIZE
                End If
            End If
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name + "." + System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Child controls always show the default cursor, which also makes MouseDown on scrPanel treat
    ''' the next click as a row selection.
    ''' </summary>
    Private Sub exChild_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Me.Cursor = Windows.Forms.Cursors.Default
    End Sub

    Private Sub Panel1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles scrPanel.MouseUp
        Try
            If m_obj Is Nothing Then Exit Sub
            ' A release only ends a drag when a capture is active and the split cursor is still
            ' shown.
            If Me.Cursor = Windows.Forms.Cursors.Default Or m_bMouseCapture = False Then Exit Sub
            scrPanel.SuspendLayout()

            ' The final position is clamped like the live drag. With a client right edge of 300,
            ' x=280 becomes 250.
            m_nSplitter = e.X
            Me.Cursor = Windows.Forms.Cursors.Default
            If m_nSplitter < MIN_SPLITTER_PANEL_SIZE Then
                m_nSplitter = MIN_SPLITTER_PANEL_SIZE
            End If
            If m_nSplitter > Me.scrPanel.ClientRectangle.Right - MIN_SPLITTER_PANEL_SIZE Then
                m_nSplitter = Me.scrPanel.ClientRectangle.Right - MIN_SPLITTER_PANEL_SIZE
            End If

            ' Labels and editors are moved to the new splitter before they are shown again.
            exMoveControl()

            m_dLeftPercent = m_nSplitter / scrPanel.Width

            ' 属性を表示する
            ' オブジェクトのプロパティを取得
            Dim props As System.ComponentModel.PropertyDescriptorCollection = System.ComponentModel.TypeDescriptor.GetProperties(m_obj)

            For Each pd As System.ComponentModel.PropertyDescriptor In props
                Dim Attr As clsPropertyConfig = m_attr(0)(pd.Name)
                If Attr.exLabelValue IsNot Nothing Then Attr.exLabelValue.Visible = True
            Next
            If m_nSelectedIndex <> -1 Then
                Dim Attr As clsPropertyConfig = exIndex(m_nSelectedIndex)
                If Attr.exEditor IsNot Nothing Then
                    Attr.exEditor.Visible = True
                    ' The selected editor is shown again and reselected, so it gets focus and its
                    ' row stays in view.
                    exSelect(m_nSelectedIndex)
                End If
            End If
            ' Refresh redraws at once, so the splitter line and the value column match the moved
            ' controls.
            scrPanel.Refresh()
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name + "." + System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        Finally
            ' Finally ends the capture and resumes layout even if the relayout failed, so the
            ' control does not stay in drag mode.
            m_bMouseCapture = False
            scrPanel.ResumeLayout()
        End Try
    End Sub
End Class
