Namespace cntFkeyPanel

    ''' <summary>
    ''' Function key panel: 12 key buttons in groups of 4 (F1-F12, or the shifted keys 13-24 after
    ''' cntsubFP_Disp(2)), a message line and a progress bar below. The arrays are indexed by key
    ''' number 1 to 24; slot 0 of mcntFPintF_FUNC switches the whole panel on.
    ''' </summary>
    Public Class cntFkeyPanel
        Inherits UserControl

        '----------------------------
        ' Event
        '----------------------------
        ''' <summary>An enabled key was pressed (keyboard or click); e is the key number 1-24.</summary>
        Public Event cntFkey_Down(ByVal e As Integer)
        ''' <summary>
        ''' True when the pointer enters key intI's button (before a press gives it the focus) or the
        ''' key is pressed on the keyboard; False when the pointer leaves and after the key's work.
        ''' </summary>
        Public Event cntFkey_Mouse(ByVal e As Boolean, ByVal intI As Integer)

        '----------------------------
        ' Public Data
        '----------------------------
        Public mcntFPintF_FUNC(24) As Boolean           'キー使用可
        ''' <summary>
        ''' Trailing spaces are trimmed before this text becomes the first line of the button
        ''' caption.
        ''' </summary>
        Public mcntFPstrL_NAME(24) As String            'キー名 "F1"
        ''' <summary>
        ''' This text becomes the second caption line, under the key name, and is added only when it
        ''' is not empty.
        ''' </summary>
        Public mcntFPstrB_NAME(24) As String            '機能名 "終了"
        ''' <summary>
        ''' The two colour arrays apply only while a key is enabled. A disabled key is drawn in the
        ''' system control and gray-text colours instead.
        ''' </summary>
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        Public mcntFPstrMsg As String = ""              'メッセージ行
        ''' <summary>
        ''' The bar value is clamped to 0 through the maximum. Changes to this array and to the
        ''' message show only after cntsubFP_Disp(5) or (6).
        ''' </summary>
        Public mcntFPintPbar(1) As Integer              '(0) 最大値 0 = 非表示, (1) 現在値

        '----------------------------
        ' Controls
        '----------------------------
        Private Const C_KEY As Integer = 12
        ''' <summary>
        ''' Slot 0 is not used. Each button's Tag holds its position 1-12, and the key number is
        ''' that position plus mintShift.
        ''' </summary>
        Private mbtnKey(C_KEY) As Button                '1 - 12
        Private mlblMsg As New Label
        Private mpbrBar As New ProgressBar
        ''' <summary>
        ''' The shift is added to a button position to get its key number: 0 maps the buttons to
        ''' keys 1-12, and 12 maps them to keys 13-24.
        ''' </summary>
        Private mintShift As Integer = 0                '0 = F1-F12, 12 = シフト表示
        ''' <summary>
        ''' This field is non-zero while a True notification is outstanding. MouseLeave checks it so
        ''' that False is sent only once, and MouseMove checks it so that True is not repeated for
        ''' the same key.
        ''' </summary>
        Private mintMouseKey As Integer = 0             'cntFkey_Mouse(True) 通知済みのキー
        ''' <summary>
        ''' A MouseMove at exactly this screen position does not raise True again. The False sent by
        ''' a click therefore stays in force until the pointer really moves.
        ''' </summary>
        Private mptClick As Point                       'Mono はクリック後に同じ位置で MouseMove を送る

        Public Sub New()
            Dim i As Integer

            Me.SuspendLayout()
            Me.SetStyle(ControlStyles.Selectable, False)    '無効キーのクリックでフォーカスを取らない
            For i = 1 To C_KEY
                mbtnKey(i) = New Button
                With mbtnKey(i)
                    ' fncBtnNo reads the Tag back to turn a clicked button into its key number.
                    .Tag = i
                    ' With TabStop off, the Tab key skips the keys. A key gets the focus only
                    ' through a click or through cntsubFP_Focus.
                    .TabStop = False
                    .UseVisualStyleBackColor = False
                    .Font = New Font("ＭＳ ゴシック", 9.75!, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
                    .TextAlign = ContentAlignment.MiddleCenter
                End With
                AddHandler mbtnKey(i).MouseEnter, AddressOf btnKey_MouseEnter
                AddHandler mbtnKey(i).MouseMove, AddressOf btnKey_MouseMove
                AddHandler mbtnKey(i).MouseLeave, AddressOf btnKey_MouseLeave
                AddHandler mbtnKey(i).Click, AddressOf btnKey_Click
                Me.Controls.Add(mbtnKey(i))
            Next
            With mlblMsg
                .BorderStyle = BorderStyle.Fixed3D
                .BackColor = Color.White
                .ForeColor = Color.Blue
                .TextAlign = ContentAlignment.MiddleLeft
                .Font = New Font("ＭＳ ゴシック", 11.25!, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
            End With
            mpbrBar.Visible = False
            Me.Controls.Add(mlblMsg)
            Me.Controls.Add(mpbrBar)
            ' Layout is not run here. subLayout runs from OnLayout, and also through subDispMsg
            ' when mcntFP_Init is called below.
            Me.ResumeLayout(False)

            ' Every slot is filled with an empty string before subDispKeys reads it, so no caption
            ' is built from Nothing.
            mcntFP_Init()
        End Sub

        '----------------------------
        '   初期化
        '----------------------------
        Public Sub mcntFP_Init()
            Dim i As Integer
            ' Slot 0 is included in the reset, so after init the panel switch is off. Every key
            ' shows disabled until the caller sets slot 0 and the key slots and then calls
            ' cntsubFP_Disp.
            For i = 0 To 24
                mcntFPintF_FUNC(i) = False
                mcntFPstrL_NAME(i) = ""
                mcntFPstrB_NAME(i) = ""
                mcntFPcolBColor(i) = SystemColors.Control
                mcntFPcolFColor(i) = SystemColors.ControlText
            Next
            mcntFPstrMsg = ""
            mcntFPintPbar(0) = 0
            mcntFPintPbar(1) = 0
            mintShift = 0
            subDispKeys()
            subDispMsg()
        End Sub

        '----------------------------
        '   表示   1 = F1-F12, 2 = シフトキー, 5 = メッセージ行, 6 = プログレスバー
        '----------------------------
        Public Sub cntsubFP_Disp(ByVal intMode As Integer)
            ' Modes 1 and 2 redraw only the keys, and modes 5 and 6 redraw only the message line
            ' and bar, both in the same way. Any other mode does nothing.
            Select Case intMode
                Case 1
                    mintShift = 0
                    subDispKeys()
                Case 2
                    mintShift = C_KEY
                    subDispKeys()
                Case 5, 6
                    subDispMsg()
            End Select
        End Sub

        ''' <summary>
        ''' The 12 buttons are redrawn from the slots of the current page. For example, with
        ''' mintShift at 12, button 3 shows the slots of key 15.
        ''' </summary>
        Private Sub subDispKeys()
            Dim i, intNo As Integer
            Dim strCaption As String

            For i = 1 To C_KEY
                intNo = i + mintShift
                ' The name slots must hold strings, not Nothing; mcntFP_Init sets every slot to an
                ' empty string.
                strCaption = mcntFPstrL_NAME(intNo).TrimEnd
                If mcntFPstrB_NAME(intNo) <> "" Then strCaption &= vbCrLf & mcntFPstrB_NAME(intNo)
                With mbtnKey(i)
                    .Text = strCaption
                    .Enabled = fncKeyOK(intNo)
                    If .Enabled Then
                        .BackColor = mcntFPcolBColor(intNo)
                        .ForeColor = mcntFPcolFColor(intNo)
                    Else
                        .BackColor = SystemColors.Control
                        .ForeColor = SystemColors.GrayText
                    End If
                End With
            Next
        End Sub

        ''' <summary>
        ''' Setting the bar visible or hidden changes the width left for the message, so the layout
        ''' is redone every time.
        ''' </summary>
        Private Sub subDispMsg()
            mlblMsg.Text = mcntFPstrMsg
            If mcntFPintPbar(0) > 0 Then
                mpbrBar.Maximum = mcntFPintPbar(0)
                ' For example, with a maximum of 50, a current value of 80 shows 50 and a current
                ' value of -3 shows 0.
                mpbrBar.Value = Math.Max(0, Math.Min(mcntFPintPbar(1), mcntFPintPbar(0)))
                mpbrBar.Visible = True
            Else
                mpbrBar.Visible = False
            End If
            subLayout()
            ' Refresh repaints the label at once, so the message appears during long work on the
            ' UI thread.
            mlblMsg.Refresh()
        End Sub

        ''' <summary>
        ''' A key is usable only when both the panel switch in slot 0 and the key's own slot are
        ''' True. Numbers outside 1-24 are never usable.
        ''' </summary>
        Private Function fncKeyOK(ByVal intNo As Integer) As Boolean
            If intNo < 1 OrElse intNo > 24 Then Return False
            Return mcntFPintF_FUNC(0) AndAlso mcntFPintF_FUNC(intNo)
        End Function

        '----------------------------
        '   キー押下（キーボード）  while the shifted keys show, 1-12 become 13-24
        '----------------------------
        Public Sub cntFkey_Down_Chk(ByVal intNo As Integer)
            ' Numbers 1-12 follow the page shown, so F3 on the shifted page gives key 15. Numbers
            ' 13-24 pass through unchanged.
            If intNo >= 1 AndAlso intNo <= C_KEY Then intNo += mintShift
            If Not fncKeyOK(intNo) Then Exit Sub
            ' As a press of its button: the form can switch off the exit check before the work.
            subMouse(True, intNo)
            RaiseEvent cntFkey_Down(intNo)
            subMouse(False, intNo)
        End Sub

        ''' <summary>
        ''' Keys 13-24 map back to button positions 1-12 whichever page is shown. A disabled button
        ''' is not focused.
        ''' </summary>
        Public Sub cntsubFP_Focus(ByVal intNo As Integer)
            If intNo > C_KEY Then intNo -= C_KEY
            If intNo >= 1 AndAlso intNo <= C_KEY AndAlso mbtnKey(intNo).Enabled Then
                mbtnKey(intNo).Focus()
            End If
        End Sub

        '----------------------------
        '   マウス
        '----------------------------
        Private Function fncBtnNo(ByVal sender As Object) As Integer
            ' The key number depends on mintShift at the moment of the event, so the same button
            ' gives 3 or 15 depending on the page.
            Return CInt(CType(sender, Control).Tag) + mintShift
        End Function

        ' Enter, or a real move after a click: the form hears True before a press takes the focus.
        Private Sub btnKey_MouseEnter(ByVal sender As Object, ByVal e As EventArgs)
            subMouse(True, fncBtnNo(sender))
        End Sub

        Private Sub btnKey_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
            Dim intNo As Integer = fncBtnNo(sender)
            ' True is sent again only for a different key than the one already notified, and only
            ' when the pointer is not at the last click position.
            If mintMouseKey <> intNo AndAlso Control.MousePosition <> mptClick Then subMouse(True, intNo)
        End Sub

        Private Sub btnKey_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
            ' False is sent only when a True is outstanding, so leaving the button after a click,
            ' which has already sent False, gives no second False.
            If mintMouseKey <> 0 Then subMouse(False, fncBtnNo(sender))
        End Sub

        Private Sub btnKey_Click(ByVal sender As Object, ByVal e As EventArgs)
            Dim intNo As Integer = fncBtnNo(sender)
            ' The check reads the arrays at the moment of the click, so a key switched off since
            ' the last subDispKeys is not raised.
            If fncKeyOK(intNo) Then RaiseEvent cntFkey_Down(intNo)
            ' The position is taken after the handler returns, so the MouseMove that follows at
            ' the same spot is ignored.
            mptClick = Control.MousePosition
            ' False is sent after every click, whether or not the key was enabled.
            subMouse(False, intNo)
        End Sub

        Private Sub subMouse(ByVal blnOn As Boolean, ByVal intNo As Integer)
            ' The stored key drives the guards in btnKey_MouseMove and btnKey_MouseLeave.
            mintMouseKey = If(blnOn, intNo, 0)
            RaiseEvent cntFkey_Mouse(blnOn, intNo)
        End Sub

        '----------------------------
        '   レイアウト（自身の大きさから）
        '----------------------------
        Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
            MyBase.OnLayout(e)
            ' All positions are computed from the control's own size, so they follow every resize.
            subLayout()
        End Sub

        Private Sub subLayout()
            Const C_MARGIN As Integer = 4
            Const C_GAP As Integer = 2
            Const C_GROUP As Integer = 12
            Dim intW As Integer = Me.ClientSize.Width
            Dim intH As Integer = Me.ClientSize.Height
            ' The keys take 60% of the height, with a minimum of 20. For example, a height of 60
            ' gives keys 36 high.
            Dim intKeyH As Integer = Math.Max(20, CInt(intH * 0.6))
            ' Two margins, two group gaps (after keys 4 and 8) and nine small gaps are taken off
            ' before dividing by 12. For example, a width of 800 gives (800-8-24-18)\12 = 62.
            Dim intKeyW As Integer = Math.Max(10, (intW - C_MARGIN * 2 - C_GROUP * 2 - C_GAP * 9) \ C_KEY)
            Dim intX As Integer = C_MARGIN
            Dim intMsgY As Integer = C_MARGIN + intKeyH + C_MARGIN
            ' The message takes the rest of the height below the keys, with a minimum of 16. For
            ' example, a height of 60 gives 60-44-4 = 12, which is raised to 16.
            Dim intMsgH As Integer = Math.Max(16, intH - intMsgY - C_MARGIN)
            Dim intMsgW As Integer = intW - C_MARGIN * 2
            Dim i As Integer

            ' Layout is skipped until the buttons exist.
            If mbtnKey(1) Is Nothing Then Exit Sub
            For i = 1 To C_KEY
                mbtnKey(i).SetBounds(intX, C_MARGIN, intKeyW, intKeyH)
                ' After every fourth key the wider group gap follows instead of the small gap.
                intX += intKeyW + If(i Mod 4 = 0, C_GROUP, C_GAP)
            Next
            If mcntFPintPbar(0) > 0 Then
                ' The bar takes the right quarter of the message width, and the message shrinks by
                ' the bar's width plus a gap.
                Dim intBarW As Integer = intMsgW \ 4
                mpbrBar.SetBounds(intW - C_MARGIN - intBarW, intMsgY, intBarW, intMsgH)
                intMsgW -= intBarW + C_GAP
            End If
            mlblMsg.SetBounds(C_MARGIN, intMsgY, intMsgW, intMsgH)
        End Sub

    End Class

End Namespace
