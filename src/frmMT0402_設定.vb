''' <summary>
''' Lets a user edit settings for rows 2 to 8 of the shared gudt項目Data array after a password check,
''' then writes the edits back into that array. Load binds the numbered controls into arrays and
''' fills them from the globals through subLoad設定. Shown sets up the header and the F1, F3 and F12
''' buttons on CntFP, then asks for the password. Key presses are passed to CntFP, which raises
''' cntFkey_Down back into this form, where F3 reloads the controls and F12 confirms and copies them
''' into gudt項目Data.
''' </summary>
Public Class frmMT0402_設定

    '初期値表示用の配列
    ''' <summary>
    ''' The arrays have slots 0 to 8, but only 2 to 8 are filled. Slot i holds the controls numbered
    ''' i+1, for example mrbn(2) is rbn3.
    ''' </summary>
    Private mrbn() As RadioButton = New RadioButton(8) {}
    Private mcboUse() As ComboBox = New ComboBox(8) {}
    Private mcboInit() As ComboBox = New ComboBox(8) {}
    Private mtxtValue() As TextBox = New TextBox(8) {}

    ''' <summary>
    ''' Copy of which of the 24 function slots CntFP has enabled, filled in Shown after the buttons
    ''' are registered; index 0 is not written.
    ''' </summary>
    Private Fkey(24) As Boolean             '1オリジンで処理

    Private Const F終了 As Integer = 1
    Private Const F中止 As Integer = 3

    Private Const F実行 As Integer = 12


#Region "フォームロード時のイベント"
    Private Sub frmMT0402_設定_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '配列関連付け
        mrbn(2) = rbn3
        mrbn(3) = rbn4
        mrbn(4) = rbn5
        mrbn(5) = rbn6
        mrbn(6) = rbn7
        mrbn(7) = rbn8
        mrbn(8) = rbn9
        mcboUse(2) = cboUse3
        mcboUse(3) = cboUse4
        mcboUse(4) = cboUse5
        mcboUse(5) = cboUse6
        mcboUse(6) = cboUse7
        mcboUse(7) = cboUse8
        mcboUse(8) = cboUse9
        mcboInit(2) = cboInit3
        mcboInit(3) = cboInit4
        mcboInit(4) = cboInit5
        mcboInit(5) = cboInit6
        mcboInit(6) = cboInit7
        mcboInit(7) = cboInit8
        mcboInit(8) = cboInit9
        mtxtValue(2) = txtValue3
        mtxtValue(3) = txtValue4
        mtxtValue(4) = txtValue5
        mtxtValue(5) = txtValue6
        mtxtValue(6) = txtValue7
        mtxtValue(7) = txtValue8
        mtxtValue(8) = txtValue9

        With Me                             'フォーム定義
            .MaximizeBox = False
            .MinimizeBox = False
            .ControlBox = False
            .StartPosition = FormStartPosition.CenterScreen
            ' KeyPreview lets the form's KeyDown see function keys even when an input control has
            ' focus.
            .KeyPreview = True
        End With

        Call subLoad設定()                'システム項目の読込
    End Sub

    Private Sub frmMT0402_設定_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        '共通ボタン（F1～F12)共通規定
        CntHP.mcntHP_Init()
        CntFP.mcntFP_Init()

        'ヘッダーボタン初期設定
        CntHP.mcntHP_NAME(0) = gudt項目Data(0).strName & " メンテナンス"
        CntHP.mcntHP_Disp()

        '使用ボタン設定
        CntFP.mcntFPintF_FUNC(0) = True

        'F1
        CntFP.mcntFPintF_FUNC(F終了) = True
        CntFP.mcntFPstrL_NAME(F終了) = ("F1")
        CntFP.mcntFPstrB_NAME(F終了) = ("終了")
        CntFP.mcntFPcolBColor(F終了) = Color.LightCoral
        CntFP.mcntFPcolFColor(F終了) = Color.Black
        'F3
        CntFP.mcntFPintF_FUNC(F中止) = True
        CntFP.mcntFPstrL_NAME(F中止) = ("F3")
        CntFP.mcntFPstrB_NAME(F中止) = ("中止")
        CntFP.mcntFPcolBColor(F中止) = Color.LightPink
        CntFP.mcntFPcolFColor(F中止) = Color.Red
        'F12
        CntFP.mcntFPintF_FUNC(F実行) = True
        CntFP.mcntFPstrL_NAME(F実行) = ("F12")
        CntFP.mcntFPstrB_NAME(F実行) = ("実行")
        CntFP.mcntFPcolBColor(F実行) = Color.WhiteSmoke
        CntFP.mcntFPcolFColor(F実行) = Color.DarkGreen

        'I ファンクションキー制御
        Dim i As Integer
        ' Runs after all three buttons are enabled, so Fkey holds their final state.
        For i = 1 To 24
            Fkey(i) = CntFP.mcntFPintF_FUNC(i)
        Next

        'ファンクションボタン再表示
        CntFP.cntsubFP_Disp(1)

        ' The password prompt comes last, after the form and its buttons are set up.
        Call sub処理開始()
    End Sub
#End Region

    Private Sub frmMT0402_設定_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F12 Then
            ' Converts the key to a 1-based slot number, e.g. F3 gives 3, which matches F中止.
            CntFP.cntFkey_Down_Chk(e.KeyCode - Keys.F1 + 1)
        End If
    End Sub

    Private Sub frmMT0402_設定_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp

    End Sub

#Region " F key "
    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
        '各F_KEYのクリックイベントをここへ定義 
        Select Case e
            Case F終了                          '【Ｆ１】終了                            
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
                Call Me.Close()

            Case F中止
                ' Discards unsaved edits by refilling every control from the globals.
                Call subLoad設定()                'システム項目の読込

            Case F実行
                ' Closing with Yes marks that the data was updated; if the user declines the
                ' confirmation, the form still closes, with Cancel.
                If fnc設定実行() = True Then
                    Me.DialogResult = Windows.Forms.DialogResult.Yes
                Else
                    Me.DialogResult = Windows.Forms.DialogResult.Cancel
                End If
                Call Me.Close()

        End Select
    End Sub
#End Region

    Private Sub sub処理開始()
        'パスワードチェック
        gobjPassWord.ShowDialog()
        ' On a mismatch the form closes right after the warning, before any editing.
        If gobjPassWord.mintPassWord <> gintIniSuperPassWord Then
            Dim strMsg As String = "パスワードが違います。処理を終了します。"
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Call Me.Close()
        End If

    End Sub

#Region " 初期値の読込 "
    Private Sub subLoad設定()
        Dim i As Integer

        'i = 0     処理名は除外(表示のみ)
        '使用
        For i = 2 To 8
            Call subSetComboBox(mcboUse(i), gudt項目Data(i).intLevel)
            Call subSetComboBox(mcboInit(i), gudt項目Data(i).intInit)

            ' For row 2 only zero versus nonzero matters, so a stored "5" is shown as "1".
            Dim intNewSet As Integer = fncCheck_CInt(gudt項目Data(i).strNewSet.Trim())
            Select Case i
                Case 2
                    Select Case intNewSet
                        Case 0
                            mtxtValue(i).Text = "0"
                        Case Else
                            mtxtValue(i).Text = "1"
                    End Select
                Case 3
                    ' Rows 3 and 4 show the store and staff values from the ini globals instead of
                    ' their stored strNewSet, and F12 then saves that text into strNewSet.
                    mtxtValue(i).Text = gintIni店舗.ToString
                Case 4
                    mtxtValue(i).Text = glngIni担当者.ToString
                Case Else
                    mtxtValue(i).Text = gudt項目Data(i).strNewSet
            End Select

            ' Only sets a button and never clears one.
            If gudt項目Data(i).intFocus > 0 Then
                mrbn(i).Checked = True
            End If
        Next
    End Sub

    Private Sub subSetComboBox(ByVal cmb As ComboBox, ByVal intValue As Integer)
        If intValue <> 0 Then
            ' Nonzero maps to the first item and zero to the second; fnc設定実行 reverses this with
            ' Xor 1.
            cmb.SelectedIndex = 0
        Else
            cmb.SelectedIndex = 1
        End If
    End Sub

    '使用フラグに「0」がセットされていると[しない]が、「0」以外がセットされていると[する]が表示されます。
    Private Function fnc設定実行() As Boolean
        Dim i As Integer
        Dim strMsg As String = ""
        '（確認処理）
        strMsg = "この設定に更新してもよろしいですか？　"
        If DialogResult.Yes <> MessageBox.Show(strMsg, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) Then
            Return False
        End If

        'i = 0     処理名は除外(表示のみ)
        For i = 2 To 8
            ' Xor 1 turns the index back into a flag: index 0 gives 1 and index 1 gives 0, so a
            ' stored level of 3 comes back as 1 after saving.
            gudt項目Data(i).intLevel = mcboUse(i).SelectedIndex Xor 1
            gudt項目Data(i).intInit = mcboInit(i).SelectedIndex Xor 1
            ' A checked radio button is saved as 1 and an unchecked one as 0.
            gudt項目Data(i).intFocus = IIf(mrbn(i).Checked, 1, 0)
            gudt項目Data(i).strNewSet = mtxtValue(i).Text
        Next
        Return True
    End Function

#End Region


End Class
