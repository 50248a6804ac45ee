''' <summary>
''' 文字列入力用のテキストボックス
''' </summary>
''' <remarks></remarks>
Public Class exTextBox
    Inherits System.Windows.Forms.TextBox

    ''' 入力モード
    Enum enmInputMode As Byte
        ''' 数字のみ
        DIGIT = 1
        ''' 数字とマイナス符号のみ
        DIGIT_SIGN = 2
        ''' 数字と小数点のみ
        DIGIT_DECIMAL = 3
        ''' 数字と小数点とマイナス符号のみ
        DIGIT_DECIMAL_SIGN = 4
        ''' 日付入力モード ('/','.'のみが入力可能で、入力できる'/'は最大2個)
        DATE_MODE = 5
        ''' 全て
        ALL = 99
    End Enum
    ''' ゼロパディング
    Enum enmZeroPadding As Byte
        ''' ゼロパディングする
        ZERO_PADDING = 1
        ''' ゼロパディングしない
        ZERO_SUPPRESS = 2
    End Enum

    ''' <summary>
    ''' Stored as Integer and cast to enmInputMode by InputMode; the default 1 is DIGIT, so a new
    ''' box accepts digits only.
    ''' </summary>
    Private m_nInputMode As Integer = 1
    ''' <summary>
    ''' The default 1 is ZERO_PADDING, so padding on Leave is on unless changed, though it only
    ''' takes effect when Tag holds a width.
    ''' </summary>
    Private m_nZeroPadding As Integer = 1
    ''' <summary>
    ''' In DATE_MODE each character of this string counts as a letter allowed at the start of the
    ''' text, compared case-insensitively.
    ''' </summary>
    Private m_strGengo As String = "MTSH"
    Private m_nDecPoint As Integer = 0
    Private m_strDefaultText As String = ""
    ''' <summary>
    ''' Set by KeyDown when Alt or Ctrl is held and read by KeyPress, which follows KeyDown for the
    ''' same key, so shortcut characters bypass the digit filters.
    ''' </summary>
    Private m_bPassing As Boolean = False
    ''' <summary>
    ''' 元号
    ''' </summary>
    <System.ComponentModel.DefaultValue("MTSH"), _
    System.ComponentModel.Category("カスタムプロパティ"), _
    System.ComponentModel.Description("元号をアルファベット1文字で指定します。"), _
    System.ComponentModel.DisplayName("元号")> _
    Public Property Gengou() As String
        Get
            Return m_strGengo
        End Get
        Set(ByVal Value As String)
            m_strGengo = Value
        End Set
    End Property
    ''' ゼロパディングを指定します。
    <System.ComponentModel.Category("カスタムプロパティ"), _
    System.ComponentModel.Description("ゼロパディングを指定します。"), _
    System.ComponentModel.DisplayName("ゼロパディング")> _
    Public Property ZeroPadding() As enmZeroPadding
        Get
            Return CType(m_nZeroPadding, enmZeroPadding)
        End Get
        Set(ByVal Value As enmZeroPadding)
            m_nZeroPadding = Value
        End Set
    End Property
    ''' 入力モードを指定します。
    <System.ComponentModel.Category("カスタムプロパティ"), _
    System.ComponentModel.Description("入力モードを指定します。"), _
    System.ComponentModel.DisplayName("入力モード")> _
    Public Property InputMode() As enmInputMode
        Get
            Return CType(m_nInputMode, enmInputMode)
        End Get
        Set(ByVal Value As enmInputMode)
            ' No range check is made: a value with no Case in KeyPress, such as ALL, leaves every
            ' key unfiltered.
            m_nInputMode = Value
        End Set
    End Property
    ''' 小数点以下桁数
    <System.ComponentModel.Category("カスタムプロパティ"), _
    System.ComponentModel.Description("小数点以下桁数を指定します。"), _
    System.ComponentModel.DisplayName("小数点以下桁数")> _
    Public Property DecPoint() As Integer
        Get
            Return m_nDecPoint
        End Get
        Set(ByVal Value As Integer)
            m_nDecPoint = Value
        End Set
    End Property
    ''' テキストのデフォルト値
    <System.ComponentModel.Category("カスタムプロパティ"), _
    System.ComponentModel.Description("テキストのデフォルト値を指定します。"), _
    System.ComponentModel.DisplayName("初期文字列")> _
    Public Property DefaultText() As String
        Get
            Return m_strDefaultText
        End Get
        Set(ByVal Value As String)
            m_strDefaultText = Value
        End Set
    End Property

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Handles both Enter and GotFocus so the whole text is selected whichever fires; with
    ''' everything selected, typing replaces the value and the minus rule in KeyPress allows a
    ''' leading '-'.
    ''' </summary>
    Private Sub clsExTextBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter, Me.GotFocus
        Try
            Me.SelectAll()
        Catch ex As Exception
            ' Any exception goes to clsException.fnException with the product name and a
            ' Type.Method label instead of leaving the event handler.
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
    End Sub
    Private Sub clsExTextBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave

        Try

            ' Read-only or disabled boxes keep their text untouched.
            If ((Me.ReadOnly = True) Or (Me.Enabled = False)) Then Exit Sub

            ' Tag holds the digit width for padding; with no Tag, or with empty Text, nothing is
            ' reformatted.
            If (Me.Tag Is Nothing) Or (Me.Tag = "") Then Exit Sub
            If Me.Text = "" Then Exit Sub
            If m_nZeroPadding = enmZeroPadding.ZERO_PADDING Then
                Select Case CType(InputMode, enmInputMode)
                    Case enmInputMode.DIGIT
                        ' Only DIGIT mode is padded: Tag "5" and Text "42" build the format
                        ' {0:D5}, giving "00042"; text too large for Integer makes CInt throw,
                        ' which lands in the Catch.
                        Me.Text = String.Format("{0:D" & Me.Tag & "}", CInt(Me.Text))
                End Select
            End If

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
    End Sub
    Private Sub clsExTextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress

        Try

            Select Case CType(InputMode, enmInputMode)
                Case enmInputMode.DIGIT
                    ' While Alt or Ctrl was held the character test is skipped; otherwise only
                    ' digits and Backspace reach the box.
                    If m_bPassing = False And Char.IsDigit(e.KeyChar) = False And e.KeyChar <> vbBack Then
                        e.Handled = True
                        Exit Sub
                    End If
                Case enmInputMode.DIGIT_SIGN
                    If m_bPassing = False And Char.IsDigit(e.KeyChar) = False And e.KeyChar <> vbBack And e.KeyChar <> "-"c Then
                        e.Handled = True
                        Exit Sub
                    End If
                    Dim nSt As Integer = Me.SelectionStart
                    If Me.Text.Length <> 0 Then
                        ' A '-' is refused if the text already has one or the caret is not at 0,
                        ' unless the whole text is selected: text "12" with the caret at 0 becomes
                        ' "-12", with the caret at 1 it is refused. This runs even while
                        ' m_bPassing is set.
                        If e.KeyChar = "-"c And (Me.Text.IndexOf("-") <> -1 Or nSt <> 0) And Me.SelectionLength <> Me.Text.Length Then
                            e.Handled = True
                            Exit Sub
                        End If
                    End If
                Case enmInputMode.DIGIT_DECIMAL
                    If m_bPassing = False And Char.IsDigit(e.KeyChar) = False And e.KeyChar <> vbBack And e.KeyChar <> "."c Then
                        e.Handled = True
                        Exit Sub
                    End If
                    ' A second '.' is refused whenever the text already holds one, regardless of
                    ' selection or m_bPassing.
                    If e.KeyChar = "."c And Me.Text.IndexOf(".") <> -1 Then
                        e.Handled = True
                        Exit Sub
                    End If
                Case enmInputMode.DIGIT_DECIMAL_SIGN
                    If m_bPassing = False And Char.IsDigit(e.KeyChar) = False And e.KeyChar <> vbBack And e.KeyChar <> "."c And e.KeyChar <> "-"c Then
                        e.Handled = True
                        Exit Sub
                    End If
                    If e.KeyChar = "."c And Me.Text.IndexOf(".") <> -1 Then
                        e.Handled = True
                        Exit Sub
                    End If
                    Dim nSt As Integer = Me.SelectionStart
                    If Me.Text.Length <> 0 Then
                        If e.KeyChar = "-"c And (Me.Text.IndexOf("-") <> -1 Or nSt <> 0) And Me.SelectionLength <> Me.Text.Length Then
                            e.Handled = True
                            Exit Sub
                        End If
                    End If
                    Exit Sub
                Case enmInputMode.DATE_MODE

                    ' DATE_MODE lets every key through while Alt or Ctrl is held; digits, '/' and
                    ' '.' are always accepted, and no count of '/' is made here.
                    If m_bPassing = True Then Exit Sub
                    If (e.KeyChar >= "0"c And e.KeyChar <= "9"c) Or e.KeyChar = "/"c Or e.KeyChar = "."c Then
                        Exit Sub
                    End If

                    ' A Gengou letter is accepted only when the text is empty or the caret is at
                    ' 0: with "MTSH", 'h' at position 0 passes and at position 3 it is refused.
                    If Me.Text.Length = 0 Or Me.SelectionStart = 0 Then
                        If m_strGengo.ToUpper.Contains(e.KeyChar.ToString.ToUpper) Then
                            Exit Sub
                        End If
                    End If

                    If e.KeyChar = vbBack Then
                        Exit Sub
                    End If
                    ' Every other character, including '-' and letters elsewhere, is discarded.
                    e.Handled = True


            End Select

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
    End Sub
    Private Sub clsExTextBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown


        ' Modifier combinations return before the Enter check, so Ctrl+Enter and Alt+Enter never
        ' trigger validation.
        If e.Alt = True Or e.Control = True Then
            m_bPassing = True
            Exit Sub
        Else
            m_bPassing = False
        End If

        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter raises the Validated event directly with Nothing as event args, so
                ' handlers must not read e; this handler has no Try, unlike the others.
                Me.OnValidated(Nothing)
        End Select

    End Sub
End Class
