Namespace NnsTextBox

    ''' <summary>
    ''' Entry field. NnsMode decides what may be typed and what is checked on leaving: numbers in
    ''' NnsMinValue..NnsMaxValue, real dates shown as NnsFormat, text of at most NnsMaxByte Shift_JIS
    ''' bytes. An empty field always passes (the form checks emptiness).
    ''' </summary>
    Public Class NnsTextBox
        Inherits TextBox

        '----------------------------
        ' Enum
        '----------------------------
        Public Enum USE_MODE
            数字
            日付
            文字列
            Num
            All
        End Enum
        ''' <summary>No mode evaluates formulas: both values accept the same keys.</summary>
        Public Enum CHAR_MODE
            計算式不可
            All
        End Enum

        '----------------------------
        ' Shared
        '----------------------------
        ''' <summary>Exit check of every field; the form turns it off while F1, F3 or the staff key is pressed.</summary>
        Public Shared NnsExitCheckSh As Boolean = True
        Private Shared mobjSJIS As System.Text.Encoding = fncGetSJIS()

        '----------------------------
        ' Property
        '----------------------------
        Public Property NnsCharMode As CHAR_MODE = CHAR_MODE.計算式不可
        ''' <summary>Number of decimal places allowed; 0 refuses the decimal point.</summary>
        Public Property NnsDecimal As Integer = 0
        ''' <summary>Not applied: an emptied field stays empty for the form's own "入力がありません" checks.</summary>
        Public Property NnsDefault As String = ""
        ''' <summary>True after the field was left (or checked) holding a wrong value.</summary>
        Public Property NnsErrValue As Boolean = False
        Public Property NnsExitCheck As Boolean = True
        ''' <summary>Display format of a good number or date, for example "0000/00/00".</summary>
        Public Property NnsFormat As String = ""
        Public Property NnsMaxByte As Integer = 32767
        Public Property NnsMaxValue As Decimal = 99999999D
        Public Property NnsMinValue As Decimal = 0D
        Public Property NnsMode As USE_MODE = USE_MODE.All
        Public Property NnsMsg As String = ""
        Public Property NnsNextFocus As Boolean = True
        ''' <summary>When not empty, the only characters that may be typed.</summary>
        Public Property NnsOnlyChar As String = ""
        Public Property NnsSelAll As Boolean = True
        Public Property Nnsﾏｲﾅｽ As Boolean = False

        Private Shared Function fncGetSJIS() As System.Text.Encoding
            Try
                Return System.Text.Encoding.GetEncoding(932)
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        '----------------------------
        '   Shift_JIS バイト数
        '----------------------------
        Public Shared Function fncByteCount(ByVal strText As String) As Integer
            Dim intCnt As Integer = 0
            If String.IsNullOrEmpty(strText) Then Return 0
            If mobjSJIS IsNot Nothing Then Return mobjSJIS.GetByteCount(strText)
            For Each chr As Char In strText
                intCnt += If(AscW(chr) < 128 OrElse (AscW(chr) >= &HFF61 AndAlso AscW(chr) <= &HFF9F), 1, 2)
            Next
            Return intCnt
        End Function

        '----------------------------
        '   入力文字制限
        '----------------------------
        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If e.Handled Then Exit Sub
            If e.KeyChar = ControlChars.Cr Then
                e.Handled = True                                    'Enter は KeyDown で処理（ビープ抑止）
                Exit Sub
            End If
            If Char.IsControl(e.KeyChar) Then Exit Sub              'BackSpace, Ctrl+C/V/X
            If Not fncCharOK(e.KeyChar) Then
                e.Handled = True
                Exit Sub
            End If
            '------------------------------------------------
            ' バイト数制限
            '------------------------------------------------
            If NnsMode = USE_MODE.文字列 OrElse NnsMode = USE_MODE.All Then
                Dim strNew As String = Me.Text.Remove(Me.SelectionStart, Me.SelectionLength)
                If fncByteCount(strNew & e.KeyChar) > NnsMaxByte Then e.Handled = True
            End If
        End Sub

        Private Function fncCharOK(ByVal chr As Char) As Boolean
            Dim strText As String = Me.Text.Remove(Me.SelectionStart, Me.SelectionLength)

            If NnsOnlyChar <> "" AndAlso NnsOnlyChar.IndexOf(chr) < 0 Then Return False
            Select Case NnsMode
                Case USE_MODE.数字, USE_MODE.Num
                    If Char.IsDigit(chr) AndAlso AscW(chr) < 128 Then Return True
                    If chr = "-"c Then Return Nnsﾏｲﾅｽ AndAlso Me.SelectionStart = 0 AndAlso strText.IndexOf("-"c) < 0
                    If chr = "."c Then Return NnsDecimal > 0 AndAlso strText.IndexOf("."c) < 0
                    Return False
                Case USE_MODE.日付
                    Return (Char.IsDigit(chr) AndAlso AscW(chr) < 128) OrElse chr = "/"c
                Case Else
                    Return True
            End Select
        End Function

        ''' <summary>Text put in by paste or IME is cut back to NnsMaxByte bytes.</summary>
        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            If (NnsMode = USE_MODE.文字列 OrElse NnsMode = USE_MODE.All) AndAlso _
                NnsMaxByte > 0 AndAlso fncByteCount(Me.Text) > NnsMaxByte Then
                Dim strText As String = Me.Text
                Do While strText.Length > 0 AndAlso fncByteCount(strText) > NnsMaxByte
                    strText = strText.Substring(0, strText.Length - 1)
                Loop
                Me.Text = strText                                   'TextChanged が再度呼ばれる
                Me.SelectionStart = strText.Length
                Exit Sub
            End If
            MyBase.OnTextChanged(e)
        End Sub

        '----------------------------
        '   値チェック    True = 正しい値（書式を整える）
        '----------------------------
        Public Function fncCheckValue() As Boolean
            Dim strText As String = Me.Text.Trim
            Dim decValue As Decimal

            If strText = "" Then Return True
            Select Case NnsMode
                Case USE_MODE.数字, USE_MODE.Num
                    If Not Decimal.TryParse(strText, NumberStyles.AllowLeadingSign Or NumberStyles.AllowDecimalPoint, _
                                            CultureInfo.InvariantCulture, decValue) Then Return False
                    If decValue < 0 AndAlso Not Nnsﾏｲﾅｽ Then Return False
                    If decValue <> Math.Round(decValue, NnsDecimal) Then Return False
                    If decValue < NnsMinValue OrElse decValue > NnsMaxValue Then Return False
                    If NnsFormat <> "" Then
                        strText = decValue.ToString(NnsFormat, CultureInfo.InvariantCulture)
                    End If
                Case USE_MODE.日付
                    Dim lngDate As Long = fncDateValue(strText)
                    If lngDate <= 0 Then Return False
                    If lngDate < NnsMinValue OrElse lngDate > NnsMaxValue Then Return False
                    strText = lngDate.ToString(If(NnsFormat = "", "0000/00/00", NnsFormat), CultureInfo.InvariantCulture)
                Case Else
                    If fncByteCount(strText) > NnsMaxByte Then Return False
                    Return True                                     '文字列はそのまま
            End Select
            If Me.Text <> strText Then Me.Text = strText
            Return True
        End Function

        ''' <summary>yyyymmdd or yyyy/M/d as the number yyyymmdd; 0 when it is not a real date.</summary>
        Private Shared Function fncDateValue(ByVal strText As String) As Long
            Dim strPart() As String
            Dim intY, intM, intD As Integer

            If strText.Contains("/") Then
                strPart = strText.Split("/"c)
                If strPart.Length <> 3 OrElse strPart(0).Length <> 4 Then Return 0
                If strPart(1).Length < 1 OrElse strPart(1).Length > 2 OrElse _
                   strPart(2).Length < 1 OrElse strPart(2).Length > 2 Then Return 0
            ElseIf strText.Length = 8 Then
                strPart = New String() {strText.Substring(0, 4), strText.Substring(4, 2), strText.Substring(6, 2)}
            Else
                Return 0
            End If
            If Not (Integer.TryParse(strPart(0), intY) AndAlso Integer.TryParse(strPart(1), intM) AndAlso _
                    Integer.TryParse(strPart(2), intD)) Then Return 0
            If intY < 1 OrElse intM < 1 OrElse intM > 12 OrElse intD < 1 Then Return 0
            If intD > DateTime.DaysInMonth(intY, intM) Then Return 0
            Return CLng(intY) * 10000 + intM * 100 + intD
        End Function

        '----------------------------
        '   EXIT チェック
        '----------------------------
        Protected Overrides Sub OnValidating(ByVal e As CancelEventArgs)
            If fncCheckValue() Then
                NnsErrValue = False
            Else
                NnsErrValue = True
                If NnsExitCheck AndAlso NnsExitCheckSh Then
                    e.Cancel = True
                    If NnsMsg <> "" Then
                        MessageBox.Show(NnsMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                    Me.SelectAll()
                End If
            End If
            MyBase.OnValidating(e)
        End Sub

        '----------------------------
        '   FOCUS
        '----------------------------
        Protected Overrides Sub OnEnter(ByVal e As EventArgs)
            MyBase.OnEnter(e)
            If NnsSelAll Then
                Me.SelectAll()
                ' A mouse click places the caret after Enter; select again once it is done.
                If Me.IsHandleCreated Then Me.BeginInvoke(New MethodInvoker(AddressOf subSelAll))
            End If
        End Sub
        Private Sub subSelAll()
            If Me.Focused Then Me.SelectAll()
        End Sub

        ''' <summary>
        ''' The KeyDown event goes to the form first. Enter then moves to the next control only when
        ''' the form's handler neither set e.Handled nor moved the focus itself.
        ''' </summary>
        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.KeyCode <> Keys.Enter OrElse e.Alt OrElse e.Control Then Exit Sub
            If e.Handled OrElse Not NnsNextFocus OrElse Not Me.Focused Then Exit Sub
            e.Handled = True
            Dim ctlTop As Control = Me.FindForm()
            If ctlTop Is Nothing Then ctlTop = Me.Parent
            If ctlTop IsNot Nothing Then ctlTop.SelectNextControl(Me, True, True, True, True)
        End Sub

    End Class

End Namespace
