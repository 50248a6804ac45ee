' Shared helper routines for a Windows Forms application cover several areas: XML persistence of
' settings arrays and window geometry through XmlSerializer, font and color conversion, Shift_JIS
' byte-length cutting and padding, null-to-default conversion, and rounding and formatting driven
' by a rounding-mode code. Further routines build SQL range conditions, propagate and serialize
' tree-view check states, parse CSV, and convert Japanese character widths. Most methods catch
' their own exceptions, report them through clsException.fnException with the current method name,
' and return a fallback value instead of rethrowing. fnFormatString and fnCompareValue both round
' through fnRoundDouble. Most emptiness checks go through fnIsNull, which treats DBNull, Nothing
' and "" alike. fnGetCheckNodesBoolean writes check states in the same depth-first order that
' fnSetCheckNodesBoolean reads them back.
Imports System.IO
Imports System.Data
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Collections
Imports System.Xml.Serialization
Imports System.Drawing
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports System.Reflection
''' <summary>
''' Every member is Shared and the class keeps no fields, so calls share no state and need no
''' instance.
''' </summary>
Public Class clsShare

    ''' <summary>
    ''' Reaches into the PropertyGrid through reflection: it reads the non-public instance field
    ''' "gridView" and invokes that object's non-public MoveSplitterTo with the requested width. If
    ''' either member cannot be found, the method returns quietly and the splitter stays where it
    ''' was.
    ''' </summary>
    Public Shared Sub fnMovePropertyGridSplitterTo(ByVal grid As PropertyGrid, ByVal width As Integer)

        Try

            Dim p As FieldInfo = grid.GetType().GetField("gridView", BindingFlags.NonPublic Or BindingFlags.Instance)
            If p Is Nothing Then Return
            Dim gridView As Object = p.GetValue(grid)
            If gridView Is Nothing Then Return
            Dim m As MethodInfo = gridView.GetType().GetMethod("MoveSplitterTo", BindingFlags.NonPublic Or BindingFlags.Instance)
            If m Is Nothing Then Return

            ' MethodInfo.Invoke takes its arguments as an Object array, so the width is boxed into
            ' a one-element array.
            Dim args As Object() = {width}
            m.Invoke(gridView, args)

        Catch ex As Exception
            clsException.fnException(Application.ProductName, "clsShare." + System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Prefixes the class name with the fixed namespace in the string and resolves it with
    ''' Type.GetType. A name that does not resolve gives Nothing rather than an exception, so
    ''' callers must check the result.
    ''' </summary>
    Public Shared Function fnGetType(ByVal strClassName As Object) As System.Type

        Return System.Type.GetType("AlphaLib." & strClassName)

    End Function

    ''' <summary>
    ''' Deserializes a whole clsConnectionInfo array from an XML file written by XmlSerializer. It
    ''' returns Nothing both when the file is absent and when reading or deserializing fails, so
    ''' Nothing does not tell the caller which case occurred.
    ''' </summary>
    Public Shared Function fnGetConnectionInfo(ByVal strFileName As String) As clsConnectionInfo()

        Dim fs As FileStream = Nothing

        Try
            If File.Exists(strFileName) Then

                Dim xmls As New XmlSerializer(GetType(clsConnectionInfo()))
                fs = New FileStream(strFileName, FileMode.Open)
                ' Deserialize returns Object; the implicit conversion to the array type relies on
                ' late binding, and the Finally block still closes the stream after this Return.
                Return xmls.Deserialize(fs)

            Else
                Return Nothing
            End If

        Catch ex As Exception
            clsException.fnException(Application.ProductName, "clsShare." + System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
            Return Nothing
        Finally
            If Not fs Is Nothing Then fs.Close()
        End Try

    End Function

    ''' <summary>
    ''' Reads back the grid layout array written by fnSetDataGridViewInfo, which uses the same
    ''' serializer type. A missing file or a read error gives Nothing.
    ''' </summary>
    Public Shared Function fnGetDataGridViewInfo(ByVal strFileName As String) As clsDataGridViewInfo()

        Dim fs As FileStream = Nothing

        Try
            If File.Exists(strFileName) Then

                Dim xmls As New XmlSerializer(GetType(clsDataGridViewInfo()))
                fs = New FileStream(strFileName, FileMode.Open)
                Return xmls.Deserialize(fs)

            Else
                Return Nothing
            End If

        Catch ex As Exception
            clsException.fnException(Application.ProductName, "clsShare." + System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
            Return Nothing
        Finally
            If Not fs Is Nothing Then fs.Close()
        End Try
    End Function

    ''' <summary>
    ''' Writes the grid layout array as XML so that fnGetDataGridViewInfo can restore it. Errors are
    ''' logged and not reported to the caller.
    ''' </summary>
    Public Shared Sub fnSetDataGridViewInfo(ByVal strFileName As String, ByVal dginfo As clsDataGridViewInfo())

        Dim fs As FileStream = Nothing

        Try

            Dim xmls As New XmlSerializer(GetType(clsDataGridViewInfo()))
            ' FileMode.Create makes a new file or truncates an existing one, so each save replaces
            ' the previous contents completely.
            fs = New FileStream(strFileName, FileMode.Create)
            xmls.Serialize(fs, dginfo)

        Catch ex As Exception
            clsException.fnException(Application.ProductName, "clsShare." + System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        Finally
            If Not fs Is Nothing Then fs.Close()
        End Try
    End Sub


    ''' <summary>
    ''' Selects the combo box item whose text begins with the typed code and returns the part of the
    ''' text before the first space. For example, typing "12" searches for "12 ", which matches an
    ''' item such as "12 Apple" but not "123 Pear", and then returns "12". If no item matches, it
    ''' returns Nothing and leaves the selection unchanged.
    ''' </summary>
    Public Shared Function fnSelectComboBoxItem(ByVal cb As ComboBox, ByRef strMsg As String) As Object

        Try

            ' strMsg is ByRef. Whether or not a match is found, a non-Nothing value is replaced by
            ' a not-found message that wraps the caller's label, so the caller can show it when
            ' Nothing comes back.
            If Not strMsg Is Nothing Then strMsg = "指定された" + strMsg + "が見つかりません。"
            Dim i As Integer = -1
            ' Text that already contains a space is treated as a full item text and matched as
            ' typed. Otherwise a space is appended so that the prefix search cannot stop at a
            ' longer code that shares the same leading digits.
            If cb.Text.IndexOf(" ") <> -1 Then
                ' FindString does a case-insensitive prefix match and returns the first matching
                ' index, or -1 when there is none.
                i = cb.FindString(cb.Text)
            Else
                i = cb.FindString(cb.Text + " ")
            End If
            If i = -1 Then Return Nothing

            cb.SelectedItem = cb.Items(i)

            ' Selecting the item rewrites the box text to the full item text, so the split takes
            ' the code from the item rather than from what was typed.
            Return cb.Text.Split(" ")(0)

        Catch ex As Exception
            clsException.fnException(Application.ProductName, "clsShare." + System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' With bLoad True, restores the form's position, size and window state from the XML file. With
    ''' bLoad False, captures them into appInfo and writes the file. appInfo is ByRef, so the caller
    ''' ends up holding whatever was loaded or saved.
    ''' </summary>
    Public Shared Sub fnWindowState(ByVal bLoad As Boolean, ByRef frm As Form, ByVal strFileName As String, ByRef appInfo As clsAppInfo)

        Dim fs As FileStream = Nothing

        Try
            If bLoad Then

                ' When the file does not exist, the caller's appInfo is kept. A default clsAppInfo
                ' is created only when that value is Nothing.
                If File.Exists(strFileName) Then

                    Dim xmls As New XmlSerializer(GetType(clsAppInfo))
                    fs = New FileStream(strFileName, FileMode.Open)
                    appInfo = xmls.Deserialize(fs)
                    ' The stream is closed here and again in Finally; closing an already closed
                    ' FileStream has no effect.
                    fs.Close()

                End If

                If appInfo Is Nothing Then appInfo = New clsAppInfo

                frm.Left = appInfo.X
                frm.Top = appInfo.Y
                frm.Width = appInfo.Width
                frm.Height = appInfo.Height
                frm.WindowState = appInfo.WindowState

            Else 'save

                If appInfo Is Nothing Then appInfo = New clsAppInfo

                ' The state must be read before the next line forces Normal. A minimized window is
                ' stored as Normal, so a later load never starts minimized.
                appInfo.WindowState = IIf(frm.WindowState = FormWindowState.Minimized, FormWindowState.Normal, frm.WindowState)
                ' Switching to Normal before reading the bounds stores the restored size and
                ' position rather than the maximized bounds. Loading then sets those bounds first
                ' and applies the saved state last.
                frm.WindowState = FormWindowState.Normal
                appInfo.X = frm.Left
                appInfo.Y = frm.Top
                appInfo.Width = frm.Width
                appInfo.Height = frm.Height

                Dim xmls As New XmlSerializer(GetType(clsAppInfo))
                fs = New FileStream(strFileName, FileMode.Create)
                xmls.Serialize(fs, appInfo)
                fs.Close()

            End If
        Catch ex As Exception
            clsException.fnException(Application.ProductName, "clsShare." + System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        Finally
            If Not fs Is Nothing Then fs.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Overwrites the ByRef font face and size only on NT version 5.1 or 6.0; on any other platform
    ''' or version both arguments keep the values the caller passed in. Callers therefore preset
    ''' their own defaults and call this to override them.
    ''' </summary>
    Public Shared Sub fnSetFont(ByRef strFontFace As String, ByRef fFontSize As Single)

        Try
            Dim os As OperatingSystem = System.Environment.OSVersion

            Select Case os.Platform
                Case PlatformID.Win32NT

                    Select Case os.Version.Major
                        Case 5
                            Select Case os.Version.Minor
                                Case 1  'XP
                                    strFontFace = "MS UI Gothic"
                                    fFontSize = 9.75
                            End Select
                        Case 6
                            Select Case os.Version.Minor
                                Case 0  'Vista
                                    strFontFace = "メイリオ"
                                    fFontSize = 9
                            End Select
                    End Select

            End Select
        Catch ex As Exception
            clsException.fnException(Application.ProductName, "clsShare." + System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the font of every descendant of ctrl, recursing depth-first, while keeping each
    ''' child's own style and GDI character set. The font size is in points. ctrl itself is not
    ''' changed. There is no Try block, so an invalid face or size throws to the caller.
    ''' </summary>
    Public Shared Sub fnChangeFont(ByVal ctrl As Control, ByVal strFontFace As String, ByVal fFontSize As Single)

        If Not ctrl.Controls Is Nothing Then

            For Each cn As Control In ctrl.Controls

                Dim fnt As New Font(strFontFace, fFontSize, cn.Font.Style, GraphicsUnit.Point, cn.Font.GdiCharSet)
                cn.Font = fnt
                fnChangeFont(cn, strFontFace, fFontSize)

            Next

        End If

    End Sub


    ''' <summary>
    ''' This overload applies fsFontStyle to ctrl's direct children. The recursion below goes
    ''' through the three-argument overload, so deeper descendants keep their own style and receive
    ''' only the new face and size.
    ''' </summary>
    Public Shared Sub fnChangeFont(ByVal ctrl As Control, ByVal strFontFace As String, ByVal fFontSize As Single, ByVal fsFontStyle As FontStyle)

        If Not ctrl.Controls Is Nothing Then

            For Each cn As Control In ctrl.Controls

                Dim fnt As Font = Nothing

                fnt = New Font(strFontFace, fFontSize, fsFontStyle, GraphicsUnit.Point, cn.Font.GdiCharSet)

                cn.Font = fnt
                fnChangeFont(cn, strFontFace, fFontSize)

            Next

        End If

    End Sub

    ''' <summary>
    ''' Parses the "A,R,G,B" text produced by fnColorToARGB; for example, "255,0,128,255" gives an
    ''' opaque color with R 0, G 128 and B 255. Fewer than four parts, a non-numeric part or a
    ''' component outside 0-255 is logged, and the result is Color.Black.
    ''' </summary>
    Public Shared Function fnARGBToColor(ByVal strColor As String) As Color
        Try
            Dim parts() As String = strColor.Split(",")
            Return Color.FromArgb(parts(0), parts(1), parts(2), parts(3))
        Catch ex As Exception
            clsException.fnException(Application.ProductName, "clsShare." + System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
            Return Color.Black
        End Try
    End Function

    ''' <summary>
    ''' Formats alpha first, then red, green and blue; opaque red becomes "255,255,0,0". The
    ''' fallback "255,0,0,0" is opaque black, which matches fnARGBToColor's fallback.
    ''' </summary>
    Public Shared Function fnColorToARGB(ByVal color As Color) As String
        Try
            Return String.Format("{0},{1},{2},{3}", color.A, color.R, color.G, color.B)
        Catch ex As Exception
            clsException.fnException(Application.ProductName, "clsShare." + System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
            Return "255,0,0,0"
        End Try
    End Function

    ''' <summary>
    ''' Cuts text so that its Shift_JIS encoding is at most nLimit bytes without leaving half of a
    ''' double-byte character. Text that fits, and null or empty text, is returned unchanged.
    ''' </summary>
    Public Shared Function fnLimitText(ByVal strText As String, ByVal nLimit As Integer) As String

        Try

            If fnIsNull(strText) Then Return strText
            Dim enc As Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
            Dim bytes() As Byte = enc.GetBytes(strText)

            ' Worked case: three full-width kana take 6 bytes. With nLimit 3, the kept bytes are
            ' the first character plus the lead byte of the second. The decoder is called with
            ' flush False, so it holds the lone lead byte back and the result is just the first
            ' character.
            If enc.GetByteCount(strText) > nLimit Then
                Array.Resize(bytes, nLimit)
                ' The buffer holds nLimit + 1 characters. Every character needs at least one byte,
                ' so nLimit bytes can never decode to more characters than that.
                Dim chars(nLimit) As Char
                Dim nChars As Integer = enc.GetDecoder().GetChars(bytes, 0, bytes.Length, chars, 0, False)
                strText = New String(chars, 0, nChars)
            End If

            Return strText

        Catch ex As Exception
            clsException.fnException(Application.ProductName, "clsShare." + System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
            Return strText
        End Try
    End Function

    ''' <summary>
    ''' Decides whether the integer part of a numeric string lies outside the Decimal range by
    ''' comparing it as text with Decimal.MaxValue or MinValue, never by parsing, so values too
    ''' large to parse can still be tested. A shorter integer part is in range and a longer one is
    ''' out of range. Equal lengths fall back to an ordinal string comparison, which orders digit
    ''' strings of equal length numerically.
    ''' </summary>
    Public Shared Function fnDecimalOutOfRange(ByVal obj As Object) As Boolean

        Try

            Dim parts() As String
            Dim d As Decimal = 0

            ' Any fractional part is ignored; only the text before the first "." is compared.
            parts = CStr(obj).Split(".")
            ' A minus sign switches the limit to MinValue, whose text includes its own "-", so
            ' both strings carry the sign and equal lengths still line up.
            If parts(0).Contains("-") Then
                d = Decimal.MinValue
            Else
                d = Decimal.MaxValue
            End If

            If parts(0).Length < d.ToString.Length Then
                Return False
            ElseIf parts(0).Length > d.ToString.Length Then
                Return True
            ElseIf parts(0) > d.ToString Then
                Return True
            End If

            Return False

        Catch ex As Exception
            clsException.fnException(Application.ProductName, "clsShare." + System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same text-length test against Int16 bounds. For example, "32768" has the same length as
    ''' "32767" but compares greater, so it gives True, while "-32768" equals MinValue and gives
    ''' False. The result is a Boolean returned as Object.
    ''' </summary>
    Public Shared Function fnInt16OutOfRange(ByVal obj As Object)

        Try

            Dim parts() As String
            Dim i As Int16 = 0

            parts = CStr(obj).Split(".")
            If parts(0).Contains("-") Then
                i = Int16.MinValue
            Else
                i = Int16.MaxValue
            End If

            If parts(0).Length < i.ToString.Length Then
                Return False
            ElseIf parts(0).Length > i.ToString.Length Then
                Return True
            ElseIf parts(0) > i.ToString Then
                Return True
            End If

            Return False

        Catch ex As Exception
            clsException.fnException(Application.ProductName, "clsShare." + System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same text-length test against Int32 bounds, for example "2147483648" is out of range. Like
    ''' the Int16 version it returns a Boolean typed as Object.
    ''' </summary>
    Public Shared Function fnInt32OutOfRange(ByVal obj As Object)

        Try

            Dim parts() As String
            Dim i As Int32 = 0

            parts = CStr(obj).Split(".")
            If parts(0).Contains("-") Then
                i = Int32.MinValue
            Else
                i = Int32.MaxValue
            End If

            If parts(0).Length < i.ToString.Length Then
                Return False
            ElseIf parts(0).Length > i.ToString.Length Then
                Return True
            ElseIf parts(0) > i.ToString Then
                Return True
            End If

            Return False

        Catch ex As Exception
            clsException.fnException(Application.ProductName, "clsShare." + System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Mode 1 uses the year modulo 100 padded to two digits. Any other mode uses the full year.
    ''' Month and day are always padded to two digits with D2, so month 3 and day 5 appear as "03"
    ''' and "05", joined by the separator (default "/").
    ''' </summary>
    Public Shared Function fnGetDateString(ByVal dt As DateTime, ByVal mode As Integer, Optional ByVal strSeparator As String = "/") As String

        Dim strS As String = IIf(mode = 1, (dt.Year Mod 100).ToString("00"), dt.Year.ToString)

        Return String.Format("{0}{1}{2:D2}{3}{4:D2}", strS, strSeparator, dt.Month, strSeparator, dt.Day)

    End Function

    ''' <summary>
    ''' Returns the abbreviated day-of-week name from the Japanese culture with the Japanese era
    ''' calendar. An impossible year, month or day combination throws in the DateTime constructor,
    ''' and the inner Catch turns that into "" without logging.
    ''' </summary>
    Public Shared Function fnGetDayOfWeek(ByVal nYear As Integer, ByVal nMonth As Integer, ByVal nDay As Integer) As String
        Try
            Try
                Dim cultur As New System.Globalization.CultureInfo("ja-JP")
                cultur.DateTimeFormat.Calendar = New System.Globalization.JapaneseCalendar
                Return New DateTime(nYear, nMonth, nDay).ToString("ddd", cultur)
            Catch ex As Exception
            End Try
            Return ""
        Catch ex As Exception
            clsException.fnException(Application.ProductName, "clsShare." + System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' An empty path or a missing file gives "" without logging. With no encoding supplied,
    ''' Encoding.Default is used, which on the .NET Framework is the system ANSI code page.
    ''' </summary>
    Public Shared Function fnReadTextFile(ByVal strFileName As String, Optional ByVal enc As Encoding = Nothing) As String

        Try

            If strFileName = "" Then Return ""
            If Not File.Exists(strFileName) Then Return ""

            If enc Is Nothing Then enc = System.Text.Encoding.Default

            ' StreamReader also checks for a byte-order mark, which overrides the encoding passed
            ' in when one is present.
            Dim sr As New StreamReader(strFileName, enc)
            Dim s As String = sr.ReadToEnd()
            sr.Close()

            If s Is Nothing Then Return ""

            Return s

        Catch ex As Exception
            clsException.fnException(Application.ProductName, "clsShare." + System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Only DBNull and Nothing are mapped to ""; anything else is converted through ToString.
    ''' </summary>
    Public Shared Function fnNullToEmptyString(ByVal value As Object) As String

        Try

            If IsDBNull(value) OrElse value Is Nothing Then
                Return ""
            Else
                Return value.ToString
            End If

        Catch ex As Exception
            clsException.fnException(Application.ProductName, "clsShare." + System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' DBNull, Nothing and "" all become a single space, following fnIsNull's definition of empty.
    ''' </summary>
    Public Shared Function fnNullToSpace(ByVal value As Object) As String
        Return If(fnIsNull(value), " ", value.ToString)
    End Function

    ''' <summary>
    ''' DBNull, Nothing and "" all become the text "0"; any other value goes through ToString
    ''' unchanged.
    ''' </summary>
    Public Shared Function fnNullToZeroString(ByVal value As Object) As String
        Return If(fnIsNull(value), "0", value.ToString)
    End Function

    ''' <summary>
    ''' CInt rounds half to even, so "2.5" gives 2 and "3.5" gives 4. Text that is not numeric is
    ''' logged and gives 0, the same as an empty value.
    ''' </summary>
    Public Shared Function fnNullToZeroInt(ByVal value As Object) As Int32

        Try

            If fnIsNull(value) Then Return 0
            Return CInt(value)

        Catch ex As Exception
            clsException.fnException(Application.ProductName, "clsShare." + System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
            Return 0
        End Try

    End Function

    Public Shared Function fnNullToZeroDouble(ByVal value As Object) As Double

        Try

            If fnIsNull(value) Then Return 0.0
            Return CDbl(value)

        Catch ex As Exception
            clsException.fnException(Application.ProductName, "clsShare." + System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
            Return 0.0
        End Try

    End Function

    ''' <summary>
    ''' Only DBNull is mapped to Nothing. An empty string passes through unchanged, unlike in
    ''' fnIsNull.
    ''' </summary>
    Public Shared Function fnNullToNothing(ByVal value As Object) As Object

        Try

            If IsDBNull(value) Then
                Return Nothing
            Else
                Return value
            End If

        Catch ex As Exception
            clsException.fnException(Application.ProductName, "clsShare." + System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Formats a numeric string with exactly four decimals and no grouping, so "12.3" becomes
    ''' "12.3000". Empty input gives "0.0000". Non-numeric text is logged and returned unchanged.
    ''' </summary>
    Public Shared Function fnStringToMoney(ByVal strText As String) As String
        Try
            If Not fnIsNull(strText) Then
                Return CDbl(strText).ToString("#0.0000")
            End If
            Return "0.0000"
        Catch ex As Exception
            clsException.fnException(Application.ProductName, "clsShare." + System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
            Return strText
        End Try
    End Function

    ''' <summary>
    ''' This is the shared emptiness test: DBNull, Nothing and a String equal to "" all count as
    ''' null. Whitespace such as " " and numeric zero do not.
    ''' </summary>
    Public Shared Function fnIsNull(ByVal value As Object) As Boolean

        Try

            If IsDBNull(value) OrElse value Is Nothing Then Return True

            ' The uppercase type-name check matches System.String, and only then is the late-bound
            ' comparison with "" made.
            If value.GetType.Name.ToUpper = "STRING" AndAlso value = "" Then Return True

            Return False

        Catch ex As Exception
            clsException.fnException(Application.ProductName, "clsShare." + System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Rounds both values half away from zero at two decimals, then formats each with nDecimal
    ''' decimals and compares the texts. For example, "1.234" and "1.2349" both round to 1.23, so
    ''' with nDecimal 2 they give True. If either value is empty the result is False.
    ''' </summary>
    Public Shared Function fnCompareValue(ByVal strVal1 As String, ByVal strVal2 As String, ByVal strHasu As String, Optional ByVal nDecimal As Integer = 0) As Boolean

        Try

            If strVal1 = "" Or strVal2 = "" Then Return False

            Dim d1 As Double = fnRoundDouble(CDbl(strVal1), 1, 2)
            Dim d2 As Double = fnRoundDouble(CDbl(strVal2), 1, 2)

            Dim s As String = ""
            ' Builds the decimal part of the format string, for example ".00" when nDecimal is 2,
            ' because String.Format pads the zero to that many digits.
            If nDecimal <> 0 Then s = String.Format(".{0:D" + nDecimal.ToString + "}", 0)

            If d1.ToString("#0" + s) = d2.ToString("#0" + s) Then Return True

            Return False

        Catch ex As Exception
            clsException.fnException(Application.ProductName, "clsShare." + System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Formats a value for display, rounding it through fnRoundDouble with mode strHasu. For
    ''' example, 1234.561 with two decimals and grouping gives "1,234.56" in mode "1" or "2" and
    ''' "1,234.57" in mode "3". An empty input returns strDefault.
    ''' </summary>
    Public Shared Function fnFormatString(ByVal obj As Object, Optional ByVal blnConma As Boolean = True, Optional ByVal strDefault As String = "", Optional ByVal nDecPoint As Integer = 0, Optional ByVal strHasu As String = "1") As String

        Try

            If fnIsNull(obj) Then Return strDefault
            Dim s As String = obj.ToString

            Dim strS As String = ""
            If nDecPoint <> 0 Then

                strS = String.Format(".{0:D" + nDecPoint.ToString + "}", 0)

                Dim d As Double = CDbl(s)
                d = fnRoundDouble(d, strHasu, nDecPoint)

                If blnConma Then
                    s = d.ToString("#,##0" + strS)
                Else
                    s = d.ToString("#0" + strS)
                End If
            Else
                ' With no decimals, the rounded Double is stored back into the string, so grouping
                ' is applied only when blnConma asks for it.
                s = fnRoundDouble(CDbl(s), strHasu, 0)
                If blnConma Then
                    s = CDbl(s).ToString("#,##0")
                End If
            End If

            ' A zero result such as "0" or "0.00" becomes "" when no default was given, so zero
            ' amounts show as blank.
            If s = "0" + strS And strDefault = "" Then s = ""
            Return s

        Catch ex As Exception
            clsException.fnException(Application.ProductName, "clsShare." + System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
            Return strDefault
        End Try
    End Function

    ''' <summary>
    ''' Rounds at nDecimal places by scaling by 10^nDecimal, rounding the magnitude and scaling
    ''' back. Mode 1 rounds half away from zero, mode 2 truncates toward zero, and mode 3 adds 0.999
    ''' before truncating. For -2.5 at zero places, modes 1, 2 and 3 give -3, -2 and -3. In mode 3,
    ''' 2.0004 stays 2 because its fraction is below 0.001. Any other mode leaves the value
    ''' unrounded.
    ''' </summary>
    Public Shared Function fnRoundDouble(ByVal dValue As Double, ByVal strHasu As Integer, Optional ByVal nDecimal As Integer = 0) As Double
        Try

            Dim result As Double = dValue
            ' A zero or negative nDecimal skips the scaling, so rounding then happens at whole
            ' units.
            If nDecimal > 0 Then result *= (10 ^ nDecimal)

            ' strHasu is an Integer compared against string cases. The comparison converts the
            ' text, so callers can pass either "1" or 1.
            Select Case strHasu
                Case "1"
                    result = Math.Sign(result) * Int(Math.Abs(result) + 0.5)
                Case "2"
                    result = Math.Sign(result) * Int(Math.Abs(result))
                Case "3"
                    result = Math.Sign(result) * Int(Math.Abs(result) + 0.999)
            End Select

            If nDecimal > 0 Then result /= 10 ^ nDecimal
            Return result

        Catch ex As Exception
            clsException.fnException(Application.ProductName, "clsShare." + System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
            Return dValue
        End Try

    End Function

    ''' <summary>
    ''' Enables or disables the form, then applies the same state to the menu of the first MenuStrip
    ''' found among the form's direct controls. fnEnableMenu decides how far down each menu the
    ''' change reaches.
    ''' </summary>
    Public Shared Sub fnEnableForm(ByVal frm As Form, ByRef bEnabled As Boolean)

        Try

            frm.Enabled = bEnabled

            For Each ctl As Control In frm.Controls
                ' The match is on the exact type name, so a control derived from MenuStrip is not
                ' treated as a menu. The loop stops after the first strip.
                If ctl.GetType.Name = "MenuStrip" Then
                    For Each menu As ToolStripMenuItem In CType(ctl, MenuStrip).Items
                        fnEnableMenu(menu, bEnabled)
                    Next
                    Exit For
                End If
            Next

        Catch ex As Exception
            clsException.fnException(Application.ProductName, "clsShare." + System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Always sets the item itself. It recurses only into drop-down children that are exactly
    ''' ToolStripMenuItem and have a shortcut key, so children without a shortcut, and everything
    ''' below them, keep their current Enabled state.
    ''' </summary>
    Public Shared Sub fnEnableMenu(ByVal ti As ToolStripMenuItem, ByVal bEnabled As Boolean)

        Try
            ti.Enabled = bEnabled
            If ti.HasDropDownItems Then
                For Each foo As ToolStripItem In ti.DropDownItems
                    If foo.GetType.Name = "ToolStripMenuItem" Then
                        Dim t As ToolStripMenuItem = CType(foo, ToolStripMenuItem)
                        If t.ShortcutKeys <> Keys.None Then fnEnableMenu(t, bEnabled)
                    End If
                Next
            End If
        Catch ex As Exception
            clsException.fnException(Application.ProductName, "clsShare." + System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns ctrl's descendants in depth-first preorder, with each child followed by its own
    ''' descendants. For example, a panel holding two buttons gives panel, button 1, button 2. The
    ''' top control itself is not included.
    ''' </summary>
    Public Shared Function fnGetAllControls(ByVal top As Control) As Control()

        Try

            Dim list As New ArrayList

            For Each foo As Control In top.Controls
                list.Add(foo)
                list.AddRange(fnGetAllControls(foo))
            Next foo

            Return CType(list.ToArray(GetType(Control)), Control())

        Catch ex As Exception
            clsException.fnException(Application.ProductName, "clsShare." + System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Only direct children are checked. Focused is true only for the control that holds focus
    ''' itself, so when focus sits deeper inside a container the result is Nothing.
    ''' </summary>
    Public Shared Function fnGetFocusControl(ByVal top As Control) As Control

        Try

            For Each foo As Control In top.Controls
                If foo.Focused Then Return foo
            Next foo

            Return Nothing

        Catch ex As Exception
            clsException.fnException(Application.ProductName, "clsShare." + System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Returns the first open form in Application.OpenForms that has no parent control, which skips
    ''' forms embedded in another control. It gives Nothing when none is open.
    ''' </summary>
    Public Shared Function fnGetRootParent() As Form

        Try

            For Each foo As Form In Application.OpenForms
                If foo.Parent Is Nothing Then Return foo
            Next foo

            Return Nothing

        Catch ex As Exception
            clsException.fnException(Application.ProductName, "clsShare." + System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Builds a range condition for a WHERE clause from optional bounds. With no bounds it gives
    ''' "". With only strTo it gives "field &lt;= to", with only strFrom "field &gt;= from", and
    ''' with both a BETWEEN. bAnd prefixes " AND " so the result can be appended to an existing
    ''' condition. For example, ("CODE", "A01", "A09", "'") gives " AND CODE BETWEEN 'A01' AND
    ''' 'A09'".
    ''' </summary>
    Public Shared Function fnWhereString(ByVal strFieldName As String, ByVal strFrom As String, ByVal strTo As String, ByVal strSingleQuote As String, Optional ByVal bAnd As Boolean = True) As String

        Try
            Dim strWhere As String = ""

            If fnIsNull(strFrom) Then
                If fnIsNull(strTo) Then
                    strWhere = ""
                Else
                    ' strSingleQuote wraps each value and is doubled inside it by fnEscapeQuote,
                    ' so the value a'b becomes 'a''b'. An empty quote leaves values bare, as for
                    ' numeric columns. The field name is inserted as given.
                    strWhere = String.Format("{0}{1} <= {2}{3}{4}", IIf(bAnd, " AND ", ""), strFieldName, strSingleQuote, fnEscapeQuote(strTo, strSingleQuote), strSingleQuote)
                End If
            Else
                If fnIsNull(strTo) Then
                    strWhere = String.Format("{0}{1} >= {2}{3}{4}", IIf(bAnd, " AND ", ""), strFieldName, strSingleQuote, fnEscapeQuote(strFrom, strSingleQuote), strSingleQuote)
                Else
                    strWhere = String.Format("{0}{1} BETWEEN {2}{3}{4} AND {5}{6}{7}", IIf(bAnd, " AND ", ""), strFieldName, strSingleQuote, fnEscapeQuote(strFrom, strSingleQuote), strSingleQuote, strSingleQuote, fnEscapeQuote(strTo, strSingleQuote), strSingleQuote)
                End If
            End If

            Return strWhere
        Catch ex As Exception
            clsException.fnException(Application.ProductName, "clsShare." + System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Doubles every occurrence of the quote string in the value. If either the quote or the value
    ''' is empty, the value is returned unchanged.
    ''' </summary>
    Private Shared Function fnEscapeQuote(ByVal strValue As String, ByVal strSingleQuote As String) As String
        If fnIsNull(strSingleQuote) OrElse fnIsNull(strValue) Then Return strValue
        Return strValue.Replace(strSingleQuote, strSingleQuote + strSingleQuote)
    End Function

    ''' <summary>
    ''' Copies the rows into a new array sized to the collection. Later additions to or removals
    ''' from the collection do not change the array, and an empty collection gives a zero-length
    ''' array.
    ''' </summary>
    Public Shared Function fnDataRowCollectionToArray(ByVal drc As DataRowCollection) As DataRow()
        Try
            Dim dr() As DataRow = {}
            Array.Resize(dr, drc.Count)
            drc.CopyTo(dr, 0)
            Return dr
        Catch ex As Exception
            clsException.fnException(Application.ProductName, "clsShare." + System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Copies the menu item's text, image, color and tooltip onto the split button. The Tag is set
    ''' from strTag rather than from the menu item's own Tag.
    ''' </summary>
    Public Shared Sub fnChangeToolStripSplitButton(ByVal tssb As ToolStripSplitButton, ByVal tsmi As ToolStripMenuItem, ByVal strTag As String)

        tssb.Text = tsmi.Text
        tssb.Image = tsmi.Image
        tssb.Tag = strTag
        tssb.ForeColor = tsmi.ForeColor
        tssb.ToolTipText = tsmi.ToolTipText

    End Sub

    ''' <summary>
    ''' Shows a message on the status label for msec milliseconds, blocking the UI thread. DoEvents
    ''' lets the label repaint before Thread.Sleep, so the message is visible during the pause;
    ''' nothing else on the UI responds until the sleep ends.
    ''' </summary>
    Public Shared Sub fnShowMsgOnStatusBar(ByVal ctrl As ToolStripStatusLabel, ByVal strMsg As String, ByVal colFore As Color, ByVal colBack As Color, ByVal msec As Integer, Optional ByVal bClear As Boolean = True)

        Dim colFore_backup As Color = ctrl.ForeColor
        Dim colBack_backup As Color = ctrl.BackColor
        Dim strMsg_backup As String = ctrl.Text

        ctrl.ForeColor = colFore
        ctrl.BackColor = colBack
        ctrl.Text = strMsg

        Application.DoEvents()
        System.Threading.Thread.Sleep(msec)

        ' bClear True leaves an empty label in the system colors. False restores the text and
        ' colors captured before the message was shown.
        If bClear Then
            ctrl.Text = ""
            ctrl.ForeColor = SystemColors.ControlText
            ctrl.BackColor = SystemColors.Control
        Else
            ctrl.Text = strMsg_backup
            ctrl.ForeColor = colFore_backup
            ctrl.BackColor = colBack_backup
        End If

    End Sub

    ''' <summary>
    ''' Re-enables the root form, then shows the done dialog owned by that form, centered over it
    ''' and TopMost, for one second on the blocking UI thread. Afterwards it optionally copies the
    ''' message and color into ctrl. It needs an open top-level form to find through
    ''' fnGetRootParent.
    ''' </summary>
    Public Shared Sub fnShowDoneDlg(ByVal strMsg As String, Optional ByVal ctrl As Control = Nothing, Optional ByVal colFore As KnownColor = System.Drawing.KnownColor.WindowText)

        Try
            Dim frm As Form = fnGetRootParent()
            Dim dlgD As dlgDone
            fnEnableForm(frm, True)
            dlgD = New dlgDone
            dlgD.TopMost = True
            dlgD.lblDone.ForeColor = Color.FromKnownColor(colFore)
            dlgD.lblDone.Text = strMsg
            dlgD.Left = frm.Left + (frm.Width - dlgD.Width) / 2
            dlgD.Top = frm.Top + (frm.Height - dlgD.Height) / 2
            dlgD.Show(frm)
            Application.DoEvents()
            System.Threading.Thread.Sleep(1000)
            dlgD.Close()
            If Not ctrl Is Nothing Then
                ctrl.Text = strMsg
                ctrl.ForeColor = Color.FromKnownColor(colFore)
            End If
            Application.DoEvents()
        Catch ex As Exception
            clsException.fnException(Application.ProductName, "clsShare." + System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Removes all rows of the named table when it exists and has rows. A name not in the DataSet
    ''' makes the indexer return Nothing, and the method does nothing. Rows.Clear removes rows
    ''' rather than marking them Deleted, so a later adapter update sends no deletes for them.
    ''' </summary>
    Public Shared Sub fnClearDataRow(ByVal ds As DataSet, ByVal strTableName As String)

        Try

            If Not ds.Tables(strTableName) Is Nothing Then
                If ds.Tables(strTableName).Rows.Count > 0 Then
                    ds.Tables(strTableName).Rows.Clear()
                End If
            End If

        Catch ex As Exception
            clsException.fnException(Application.ProductName, "clsShare." + System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Maps the distinct row indexes of the selected cells to their underlying DataRows, in
    ''' ascending index order with no duplicates. This needs a grid bound through a DataView,
    ''' because each DataBoundItem is cast to DataRowView.
    ''' </summary>
    Public Shared Function fnGetSelectedRows(ByVal dgView As DataGridView) As ArrayList

        Try

            Dim indexes As ArrayList = fnGetSelectedRowsIndex(dgView)

            Dim rows As New ArrayList

            For Each index As Integer In indexes
                Dim drv As DataRowView = CType(dgView.Rows(index).DataBoundItem, DataRowView)
                If Not rows.Contains(drv.Row) Then rows.Add(drv.Row)
            Next

            Return rows

        Catch ex As Exception
            clsException.fnException(Application.ProductName, "clsShare." + System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Collects the row index of every selected cell once and sorts them ascending, so cell
    ''' selection and full-row selection give the same list. For example, cells in rows 5, 2 and 5
    ''' give 2, 5.
    ''' </summary>
    Public Shared Function fnGetSelectedRowsIndex(ByVal dgView As DataGridView) As ArrayList

        Try

            Dim rowsIndex As New ArrayList

            For Each cell As DataGridViewCell In dgView.SelectedCells
                If Not rowsIndex.Contains(cell.RowIndex) Then rowsIndex.Add(cell.RowIndex)
            Next cell

            rowsIndex.Sort()

            Return rowsIndex

        Catch ex As Exception
            clsException.fnException(Application.ProductName, "clsShare." + System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Finds an executable path through the registry under HKEY_LOCAL_MACHINE. The ProgID's CLSID
    ''' value leads to that CLSID's LocalServer32 default value, and the text is cut just after the
    ''' first case-insensitive occurrence of sEXE, then trimmed. For example, "...\APP.EXE
    ''' /automation" with sEXE "app.exe" gives "...\APP.EXE". A missing key makes OpenSubKey return
    ''' Nothing, and the error is logged with "" as the result.
    ''' </summary>
    Public Shared Function fnGetOfficeAppPath(ByVal sProgId As String, ByVal sEXE As String) As String

        Try

            Dim regkeyR As RegistryKey = Registry.LocalMachine

            'レジストリサブキーを開く（CLSIDキー値の取得）
            Dim regKeySub As RegistryKey = regkeyR.OpenSubKey("Software\Classes\" & sProgId + "\CLSID")
            Dim sCLSID As String = CStr(regKeySub.GetValue(""))
            regKeySub.Close()

            'レジストリサブキーを開く
            Dim regKeySub2 As RegistryKey = regkeyR.OpenSubKey("Software\Classes\CLSID\" & sCLSID & "\LocalServer32")
            Dim sAppPath As String = CStr(regKeySub2.GetValue(""))
            regKeySub2.Close()

            'EXE文字を検索
            Dim i As Integer = InStr(1, sAppPath, sEXE, CompareMethod.Text)
            sAppPath = Left(sAppPath, i + Len(sEXE) - 1)
            Return Trim(sAppPath)

        Catch ex As Exception
            clsException.fnException(Application.ProductName, "clsShare." + System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Moves one month ahead, takes day 1 of that month, and steps back one day, which gives the
    ''' last day of dt's month at midnight. Moving a month-end day such as 31 forward cannot skip a
    ''' month, because the result is rebuilt from day 1. December rolls into January of the next
    ''' year and back to day 31.
    ''' </summary>
    Public Shared Function fnGetLastDay(ByVal dt As DateTime) As DateTime

        Try
            dt = dt.AddMonths(1)
            dt = DateSerial(dt.Year, dt.Month, 1).AddDays(-1)
            Return dt
        Catch ex As Exception
            clsException.fnException(Application.ProductName, "clsShare." + System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Lists each date in the closing period that ends on nClosingDate of the given month and
    ''' starts the day after the same day one month earlier. For example, month 5 with closing day
    ''' 20 gives day 21 of month 4 through day 20 of month 5, 30 entries. DateSerial rolls an
    ''' out-of-range day, such as 31 in a 30-day month, into the following month.
    ''' </summary>
    Public Shared Function fnGetClosingDateRange(ByVal nYear As Integer, ByVal nMonth As Integer, ByVal nClosingDate As Integer) As ArrayList

        Try
            Dim dtFrom As DateTime
            Dim dtTo As DateTime = DateSerial(nYear, nMonth, nClosingDate)
            dtFrom = dtTo.AddMonths(-1).AddDays(1)
            dtFrom = DateSerial(dtFrom.Year, dtFrom.Month, dtFrom.Day)
            Dim aryDate As New ArrayList
            Do While dtFrom <= dtTo
                aryDate.Add(dtFrom)
                dtFrom = dtFrom.AddDays(1)
            Loop
            Return aryDate
        Catch ex As Exception
            clsException.fnException(Application.ProductName, "clsShare." + System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Parses a CSV file read in Encoding.Default into an ArrayList of rows, each an ArrayList of
    ''' field strings. Quoted fields may hold commas, doubled quotes and line breaks. If the text
    ''' ends while a quote is still open, the result is Nothing without logging. A blank line in the
    ''' middle becomes a row with one empty field.
    ''' </summary>
    Public Shared Function fnCSVtoArrayList(ByVal strPathName As String) As ArrayList

        Try
            Dim aryRows As New ArrayList
            Dim sr As New StreamReader(strPathName, System.Text.Encoding.Default)
            Dim s As String = sr.ReadToEnd()
            sr.Close()

            s = s.Trim(ControlChars.Lf, ControlChars.Cr) '先頭の改行を削除
            ' In Multiline mode each match is one physical line including its "\n". The dot also
            ' matches "\r", so a CRLF ending stays in the value until the TrimEnd below.
            Dim rRowHeads As New Regex("^.*(?:\n|$)", RegexOptions.Multiline)
            ' Each field is either a quoted run in which "" stands for a quote, or an unquoted run
            ' without commas, and it must be followed by a comma. That is why a comma is appended
            ' to every row before matching.
            Dim rColumns As New Regex("(\""(?:[^\""]|\""\"")*\""|[^,]*),", RegexOptions.None)

            Dim mRowHead As Match = rRowHeads.Match(s)
            Do While mRowHead.Success
                Dim tmpStr As String = mRowHead.Value

                ' An odd number of quotes means a quoted field continues onto the next physical
                ' line, so following lines are appended until the count is even. For example, the
                ' lines a,"x and y" join into one row whose second field holds the line break.
                Do While (fnCountString(tmpStr, """") Mod 2) = 1
                    mRowHead = mRowHead.NextMatch()
                    If Not mRowHead.Success Then Return Nothing
                    tmpStr += mRowHead.Value
                Loop

                tmpStr = tmpStr.TrimEnd(ControlChars.Lf, ControlChars.Cr) '末尾の改行を削除
                tmpStr += "," 'カラムの正規表現に,を追加
                Dim columns As New ArrayList
                Dim mColumn As Match = rColumns.Match(tmpStr)
                Do While mColumn.Success
                    Dim tmpstr2 As String = mColumn.Groups(1).Value

                    ' Quoted fields lose their outer quotes and have doubled quotes collapsed, so
                    ' the line a,"b,c","d""e" gives a, b,c and d"e.
                    If (tmpstr2.StartsWith("""") And tmpstr2.EndsWith("""")) Then
                        tmpstr2 = tmpstr2.Substring(1, tmpstr2.Length - 2)
                        tmpstr2 = tmpstr2.Replace("""""", """")
                    End If

                    columns.Add(tmpstr2)

                    mColumn = mColumn.NextMatch()
                Loop

                columns.TrimToSize()
                aryRows.Add(columns)

                mRowHead = mRowHead.NextMatch()
            Loop

            aryRows.TrimToSize()

            Return aryRows
        Catch ex As Exception
            clsException.fnException(Application.ProductName, "clsShare." + System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Counts occurrences of strFind, restarting the search one character after each match, so
    ''' overlapping matches count: "aaa" contains "aa" twice.
    ''' </summary>
    Public Shared Function fnCountString(ByVal strInput As String, ByVal strFind As String) As Integer

        Try

            Dim nCount As Integer = 0
            Dim nIndex As Integer = strInput.IndexOf(strFind)

            Do While nIndex > -1
                nCount += 1
                nIndex = strInput.IndexOf(strFind, nIndex + 1)
            Loop
            Return nCount

        Catch ex As Exception
            clsException.fnException(Application.ProductName, "clsShare." + System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try

    End Function

    ''' <summary>
    ''' Makes a fixed-width field exactly nMaxLength Shift_JIS bytes long. Shorter text is padded
    ''' with spaces and longer text is cut. Empty text or a non-positive nMaxLength returns the
    ''' input unchanged.
    ''' </summary>
    Public Shared Function fnCutString(ByVal strSrcText As String, ByVal nMaxLength As Integer) As String

        Try
            Dim cp_sjis As Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
            Dim intLen As Integer = cp_sjis.GetByteCount(strSrcText)

            If nMaxLength < 1 Or strSrcText.Length < 1 Then Return strSrcText
            If intLen <= nMaxLength Then
                ' PadRight counts characters while the width is in bytes, so the number of
                ' double-byte characters is subtracted. For example, one full-width kana plus "a"
                ' is 3 bytes in 2 characters; with a limit of 5 it is padded to 4 characters,
                ' which is 5 bytes.
                Return strSrcText.PadRight(nMaxLength - (intLen - strSrcText.Length), " ")
            End If

            Dim bytesStr() As Byte = cp_sjis.GetBytes(strSrcText)
            Dim retStr As String = cp_sjis.GetString(bytesStr, 0, nMaxLength)
            ' A result ending in NUL or "・" is taken as a double-byte character split by the cut.
            ' It is decoded again one byte shorter and a space is added, keeping the field
            ' nMaxLength bytes; a genuine "・" at the cut position is replaced the same way.
            If retStr.EndsWith(ControlChars.NullChar) Or retStr.EndsWith("・") Then
                retStr = cp_sjis.GetString(bytesStr, 0, nMaxLength - 1) & " "
            End If

            Return retStr
        Catch ex As Exception
            clsException.fnException(Application.ProductName, "clsShare." + System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Returns the first horizontal or vertical scroll bar in ctrl or its descendants, searched
    ''' depth-first, and ctrl itself when it is one. A DataGridView hosts its scroll bars as child
    ''' controls, which is what this search finds.
    ''' </summary>
    Public Shared Function fnGetDataGridViewScrollBar(ByVal horizontal As Boolean, ByVal ctrl As Control) As ScrollBar

        Try
            If ctrl Is Nothing Then Return Nothing

            If horizontal And TypeOf ctrl Is HScrollBar Then
                Return ctrl
            ElseIf Not horizontal And TypeOf ctrl Is VScrollBar Then
                Return ctrl
            End If

            For Each child As Control In ctrl.Controls

                Dim sb As ScrollBar = fnGetDataGridViewScrollBar(horizontal, child)
                If Not sb Is Nothing Then Return sb

            Next

            Return Nothing
        Catch ex As Exception
            clsException.fnException(Application.ProductName, "clsShare." + System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Gives the node and every ancestor up to the root the same checked state. Each assignment
    ''' raises the TreeView's check events, so an AfterCheck handler that calls this runs again for
    ''' every ancestor.
    ''' </summary>
    Public Shared Sub fnCheckParentNodes(ByVal treeNode As TreeNode, ByVal nodeChecked As Boolean)

        Dim node As TreeNode = treeNode
        node.Checked = nodeChecked

        If Not treeNode.Parent Is Nothing AndAlso Not node.Parent Is Nothing Then
            fnCheckParentNodes(node.Parent, nodeChecked) '再帰呼出
        End If

    End Sub

    ''' <summary>
    ''' Sets every descendant of the node, at all depths, to nodeChecked; the node itself is not
    ''' changed.
    ''' </summary>
    Public Shared Sub fnCheckAllChildNodes(ByVal treeNode As TreeNode, ByVal nodeChecked As Boolean)

        Dim node As TreeNode
        For Each node In treeNode.Nodes
            node.Checked = nodeChecked
            If node.Nodes.Count > 0 Then '子ノードが存在すれば再帰呼出
                Call fnCheckAllChildNodes(node, nodeChecked)
            End If
        Next node

    End Sub
    ''' <summary>
    ''' With bCheckFlag True, forces the node and all its ancestors to nodeChecked, repeating the
    ''' climb from each ancestor. With it False, a parent is set only when none of the current
    ''' node's siblings, the node included, is checked, checked again level by level. Unchecking the
    ''' last checked child therefore clears its parent and then any ancestor whose children have all
    ''' become unchecked.
    ''' </summary>
    Public Shared Sub fnParentCheck(ByVal treeNode As TreeNode, ByVal nodeChecked As Boolean, ByVal bCheckFlag As Boolean)

        ' The count is taken before any change at this level. At the next level up it already sees
        ' the parent state set here.
        Dim nCount As Integer = fnFindLevelCheckNodeCount(treeNode)

        If bCheckFlag Then
            fnCheckParentNodes(treeNode, nodeChecked)
        ElseIf Not bCheckFlag Then
            If treeNode.Parent Is Nothing Then Exit Sub
            If nCount = 0 Then treeNode.Parent.Checked = nodeChecked
        End If

        If Not treeNode.Parent Is Nothing Then
            fnParentCheck(treeNode.Parent, nodeChecked, bCheckFlag) '再帰呼出
        End If

    End Sub

    ''' <summary>
    ''' Counts checked nodes among treeNode and its siblings. A root node has no parent, so the
    ''' result is 0 and top-level siblings are never counted.
    ''' </summary>
    Public Shared Function fnFindLevelCheckNodeCount(ByVal treeNode As TreeNode) As Integer

        Try

            If treeNode.Parent Is Nothing Then Return 0

            Dim n As Integer = 0

            For Each node As TreeNode In treeNode.Parent.Nodes
                If node.Checked Then n += 1
            Next node

            Return n

        Catch ex As Exception
            clsException.fnException(Application.ProductName, "clsShare." + System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Returns the names of all checked nodes under the first root as a quoted list, for example
    ''' "'A','B'"; the root itself is excluded. The trailing comma is removed by appending another
    ''' comma and deleting ",,". A tree with no nodes is logged and gives "".
    ''' </summary>
    Public Shared Function fnGetCheckNodes(ByVal tv As TreeView) As String

        Try
            Dim strChecks As String = ""

            fnFindCheckNode(tv.Nodes(0), strChecks)

            If strChecks <> "" Then
                strChecks += ","
                strChecks = strChecks.Replace(",,", "")
            End If

            Return strChecks
        Catch ex As Exception
            clsException.fnException(Application.ProductName, "clsShare." + System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Walks the subtree in preorder, appending each checked node's name in single quotes followed
    ''' by a comma. strChecks is ByRef so the recursive calls build one string.
    ''' </summary>
    Public Shared Sub fnFindCheckNode(ByVal nodeParent As TreeNode, ByRef strChecks As String)

        Try

            For Each node As TreeNode In nodeParent.Nodes
                If node.Checked Then
                    strChecks += String.Format("'{0}',", node.Name)
                End If
                fnFindCheckNode(node, strChecks)
            Next

        Catch ex As Exception
            clsException.fnException(Application.ProductName, "clsShare." + System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Serializes check states as comma-separated True/False text: first the first root, then every
    ''' descendant in preorder. For example, a checked root with children unchecked and checked
    ''' gives "True,False,True". Other root nodes are not included. fnSetCheckNodesBoolean applies
    ''' the same order in reverse.
    ''' </summary>
    Public Shared Function fnGetCheckNodesBoolean(ByVal tv As TreeView) As String

        Try
            Dim strChecks As String = ""

            fnGetCheckNodesBoolean(tv.Nodes(0), strChecks)
            strChecks += ","
            strChecks = strChecks.Replace(",,", "")

            Return tv.Nodes(0).Checked.ToString + "," + strChecks
        Catch ex As Exception
            clsException.fnException(Application.ProductName, "clsShare." + System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Appends every descendant's state in preorder, each followed by a comma. This private
    ''' overload shares the public method's name but takes a node.
    ''' </summary>
    Private Shared Sub fnGetCheckNodesBoolean(ByVal nodeParent As TreeNode, ByRef strChecks As String)

        Try

            For Each node As TreeNode In nodeParent.Nodes
                strChecks += node.Checked.ToString + ","
                fnGetCheckNodesBoolean(node, strChecks)
            Next

        Catch ex As Exception
            clsException.fnException(Application.ProductName, "clsShare." + System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Applies states in the order fnGetCheckNodesBoolean produced them: element 0 to the first
    ''' root, then the rest in preorder through a shared ByRef index. The tree must have the same
    ''' shape as when it was saved. An empty array throws on element 0, which is logged.
    ''' </summary>
    Public Shared Sub fnSetCheckNodesBoolean(ByVal tv As TreeView, ByVal bChecks() As Boolean)

        Try
            tv.Nodes(0).Checked = bChecks(0)
            Dim i As Integer = 1
            fnSetCheckNodesBoolean(tv.Nodes(0), bChecks, i)
        Catch ex As Exception
            clsException.fnException(Application.ProductName, "clsShare." + System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' The walk visits the whole subtree even after the array runs out, so nodes beyond its length
    ''' keep their current state.
    ''' </summary>
    Private Shared Sub fnSetCheckNodesBoolean(ByVal nodeParent As TreeNode, ByVal bChecks() As Boolean, ByRef i As Integer)

        Try

            For Each node As TreeNode In nodeParent.Nodes
                If bChecks.Length > i Then
                    node.Checked = bChecks(i)
                    i += 1
                End If
                fnSetCheckNodesBoolean(node, bChecks, i)
            Next

        Catch ex As Exception
            clsException.fnException(Application.ProductName, "clsShare." + System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Each run of characters in the half-width katakana block U+FF61-U+FF9F is converted to full
    ''' width with StrConv. All other characters are left as they are.
    ''' </summary>
    Public Shared Function fnHankakuKanaToZenkaku(ByVal Src As String) As String
        Dim ret As String = Regex.Replace(Src, "[\uFF61-\uFF9F]+", AddressOf fnReplacer1)
        Return ret
    End Function

    Private Shared Function fnReplacer1(ByVal m As Match) As String
        '文字列置換用のMatchEvaluatorデリゲート
        Return StrConv(m.Value, VbStrConv.Wide)
    End Function

    ''' <summary>
    ''' Runs of full-width digits, Latin letters, colon, comma, hyphen-minus and ideographic space
    ''' become their narrow forms; every other character stays unchanged.
    ''' </summary>
    Public Shared Function fnAlphaNumericToHankaku(ByVal s As String) As String
        '英数を半角にする
        Dim ret As String = Regex.Replace(s, _
        "[０-９Ａ-Ｚａ-ｚ：，－　]+", AddressOf fnReplacer2)

        Return ret

    End Function

    Private Shared Function fnReplacer2(ByVal m As Match) As String
        '文字列置換用のMatchEvaluatorデリゲート
        Return StrConv(m.Value, VbStrConv.Narrow)
    End Function

    ''' <summary>
    ''' Decodes nByteSize Shift_JIS bytes starting at the zero-based byte offset nStart. There is no
    ''' Try block, so a range beyond the encoded length throws to the caller.
    ''' </summary>
    Public Shared Function fnMidByte(ByVal strTarget As String, ByVal nStart As Integer, ByVal nByteSize As Integer) As String
        Dim enc As Encoding
        enc = System.Text.Encoding.GetEncoding("Shift_JIS")

        Dim bytes() As Byte
        bytes = enc.GetBytes(strTarget)
        Return enc.GetString(bytes, nStart, nByteSize)
    End Function

    ''' <summary>
    ''' Splits one CSV line into trimmed fields, allowing spaces around commas and quoted fields
    ''' with doubled quotes. Each field must be followed by a comma to be matched and, unlike
    ''' fnCSVtoArrayList, no comma is appended here. Input "a,b" therefore yields only "a" unless
    ''' the caller adds the trailing comma.
    ''' </summary>
    Public Shared Function fnGetColumns(ByVal str As String) As ArrayList
        Try
            Dim rColumns As New Regex("\s*(""(?:[^""]|"""")*""|[^,]*)\s*,", RegexOptions.None)
            Dim columns As New ArrayList

            str = str.Trim(vbCrLf)
            Dim mColumn As Match = rColumns.Match(str)
            Do While mColumn.Success
                Dim tmpstr2 As String = mColumn.Groups(1).Value
                tmpstr2 = tmpstr2.Trim
                If tmpstr2.StartsWith("""") And tmpstr2.EndsWith("""") Then
                    tmpstr2 = tmpstr2.Substring(1, tmpstr2.Length - 2)
                    tmpstr2 = tmpstr2.Replace("""""", """")
                End If
                columns.Add(tmpstr2)
                mColumn = mColumn.NextMatch()
            Loop
            Return columns
        Catch ex As Exception
            clsException.fnException(Application.ProductName, "clsShare." + System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Colors the named date column of each bound row by weekday: Sunday crimson, Saturday blue and
    ''' all others black. Monday rows also get a one-pixel divider. The cast through DataRowView
    ''' needs DataView binding, and a row whose date is DBNull makes the loop stop there through the
    ''' catch.
    ''' </summary>
    Public Shared Sub fnSetWeekColor(ByVal dgv As DataGridView, ByVal strColumnName As String)

        Try

            For n As Integer = 0 To dgv.Rows.Count - 1

                Dim dt As DateTime = CType(dgv.Rows(n).DataBoundItem, DataRowView).Row(strColumnName)

                Select Case dt.DayOfWeek
                    Case DayOfWeek.Sunday
                        dgv.Rows(n).Cells(strColumnName).Style.ForeColor = Color.Crimson
                    Case DayOfWeek.Monday
                        dgv.Rows(n).Cells(strColumnName).Style.ForeColor = Color.Black
                        dgv.Rows(n).DividerHeight = 1
                    Case DayOfWeek.Saturday
                        dgv.Rows(n).Cells(strColumnName).Style.ForeColor = Color.Blue
                    Case Else
                        dgv.Rows(n).Cells(strColumnName).Style.ForeColor = Color.Black
                End Select

            Next

        Catch ex As Exception
            clsException.fnException(Application.ProductName, "clsShare." + System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Converts hiragana to katakana with StrConv, then maps full-width spaces, punctuation,
    ''' brackets, quotation marks and symbols to their ASCII forms. The middle dot becomes its
    ''' half-width form and the yen sign becomes a backslash. Full-width letters and digits are not
    ''' converted here.
    ''' </summary>
    Public Shared Function fnConvText(ByVal strSrc As String) As String

        Return StrConv(strSrc, VbStrConv.Katakana).ToString.Replace("　", " ").Replace("！", "!") _
            .Replace(ChrW(&H201D), """").Replace("＃", "#").Replace("＄", "$").Replace("％", "%").Replace("＆", "&").Replace("’", "'") _
            .Replace("（", "(").Replace("）", ")").Replace("＝", "=").Replace("～", "~").Replace("｜", "|").Replace("‘", "`") _
            .Replace("｛", "{").Replace("＋", "+").Replace("＊", "*").Replace("｝", "}").Replace("＞", ">").Replace("？", "?") _
            .Replace("＿", "_").Replace("＠", "@").Replace("「", "[").Replace("；", ";").Replace("：", ":").Replace("」", "]") _
            .Replace("、", ",").Replace("。", ".").Replace("・", "･").Replace("／", "/").Replace("￥", "\")

    End Function

    Public Shared Function abc123ToHankaku(ByVal s As String) As String
        Dim re As New Regex("[]+")
        Return re.Replace(s, AddressOf myReplacer)
    End Function

    ''' <summary>
    ''' MatchEvaluator that narrows the matched text with StrConv, the same conversion as
    ''' fnReplacer2.
    ''' </summary>
    Public Shared Function myReplacer(ByVal m As Match) As String
        Return StrConv(m.Value, VbStrConv.Narrow)
    End Function


End Class
