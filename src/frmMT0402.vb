' Runs a Windows Forms screen that creates, changes, deletes and prints KUBN 3 vouchers through
' gobjIDOTZ, each grid line moving a quantity and prices from a source BUMON code to a destination
' BUMON code within one shop. Load reads the screen layout from an XML file under the application
' path and builds the head panel, the function-key panel and the mrsMEISAI grid; Shown then loads
' the master tables, settles the 担当者 and reserves a new voucher number. Function keys arrive in
' CntFP_cntFkey_Down, which switches genmMode between 新規, 変更 and 削除 and runs search, print and 実行.
' Grid cells are checked in mrsMEISAI_LeaveCell and stored in gudtMeisai, where grid row r lives
' in slot r + 1 and slot 0 holds no line, and F12 hands that array and the header key to
' gobjIDOTZ. mblnChk_Cancel is shared by most handlers: while it is True, field checks and some
' messages are skipped.
Imports System.Xml.Serialization
Imports GrapeCity.Win.ElTabelle

Public Class frmMT0402
    '----------------------------
    ' Const
    '----------------------------
    Private Const C_FILE_MyXML As String = "\INI\MT0402_振替入力.xml"
    '----------------------------
    ' ファンクションキーバインド
    '----------------------------
    Private Const F終了 As Integer = 1
    ''' <summary>
    ''' Each constant is a slot index into mblnFkeyUse and the CntFP arrays; frmMT0402_KeyDown turns
    ''' F1 to F24 into 1 to 24, so F中止 = 3 is fired by F3 and F実行 = 12 by F12.
    ''' </summary>
    Private Const F中止 As Integer = 3
    Private Const Fフリー As Integer = 5
    Private Const F新規 As Integer = 6
    Private Const F変更 As Integer = 7
    Private Const F削除 As Integer = 8
    Private Const F印刷 As Integer = 9
    Private Const F検索 As Integer = 11
    Private Const F実行 As Integer = 12
    ''' <summary>
    ''' Slots 13 and 17 lie above F12; subInit_FuncPanel labels them "F1 " and "F5 ", and holding
    ''' Shift redraws the panel with argument 2 instead of 1.
    ''' </summary>
    Private Const F担当 As Integer = 13
    Private Const F設定 As Integer = 17
    '----------------------------
    ' Variable
    '----------------------------
    Private mblnFkeyUse(24) As Boolean              '使用するファンクションキー
    ''' <summary>
    ''' While True, fncGetNM and subTANTO_Get skip their lookups and fncCell_BUMON suppresses its
    ''' message box; routines that raise it while they move focus or write controls set it back to
    ''' False before they return.
    ''' </summary>
    Private mblnChk_Cancel As Boolean
    ''' <summary>
    ''' Set True at the start of subTANTO_Get and fncGetNM and set back to False only when a code is
    ''' accepted: by subTANTO_OK, or by fncGetNM finding the code or allowing an unknown one.
    ''' </summary>
    Private mblnERR_On As Boolean
    ''' <summary>
    ''' True only for the duration of the backward SelectNextControl in frmMT0402_KeyDown.
    ''' </summary>
    Private blnFlgUpKey As Boolean
    '----------------------------
    ' Controls in array
    '----------------------------
    Private mctrlKey(8) As Control
    '----------------------------
    ' XML Data Class (serialize)
    '----------------------------
    ''' <summary>
    ''' Layout and names that XmlSerializer reads from and writes to the INI XML. Xml伝票印刷 to
    ''' Xml伝票番号 each hold one line in fncMake1Line format.
    ''' </summary>
    Public Structure XmlData
        Public Xml名称 As String
        Public XmlTitle As String
        Public XmlMyPrinter As String
        Public Xml伝票印刷 As String
        Public Xml店舗 As String
        Public Xml担当者 As String
        Public Xml備考 As String
        Public Xml処理日付 As String
        Public Xml伝票日付 As String
        Public Xml伝票番号 As String
        '----------------------------------
        ' Print Only
        '----------------------------------
        ''' <summary>
        ''' When these are absent from the file, subCheckMasterName sets them to default words.
        ''' </summary>
        Public XmlTENPO As String
        Public XmlBUMON As String
        Public XmlSIIRE As String
        Public XmlSYOHN As String
        Public XmlTANTO As String
    End Structure
    ''' <summary>
    ''' Holds the deserialized layout file; filled by subXml_画面定義_Read, completed with default names
    ''' by subCheckMasterName and written back by subSaveMyXML.
    ''' </summary>
    Private mXml画面定義 As XmlData

    ''' <summary>
    ''' Voucher number reserved through pfcGetIdotzSEQ_999 at start-up and after each successful 新規
    ''' run; 新規 and 中止 in 新規 mode write it back into txtDenp, and 変更/削除 blank txtDenp while it still
    ''' shows it.
    ''' </summary>
    Private mintNewDenp As Integer = 0
    ''' <summary>
    ''' Re-entry guard for F12: fnc実行処理 sets it, and the F実行 branch clears it after the call
    ''' whatever the result.
    ''' </summary>
    Private mblnDoubleAction As Boolean = False

    Private mIniCnnState As ConnectionState         '初期表示時の状態

    ''' <summary>
    ''' Set in Load from the clsCommDB.dll version and gintSYS_TYPE; when True, sub画面初期化 leaves the
    ''' F設定 key off.
    ''' </summary>
    Private mblnModeASP As Boolean = False          'ASPモードか
    ''' <summary>
    ''' X position of the last mouse press on mrsMEISAI, compared with mintPosX1/2_mrsBUMON in
    ''' mrsMEISAI_DoubleClick.
    ''' </summary>
    Private mintMouseX As Integer
    ''' <summary>
    ''' Left and right pixel edges of the grid's first data column, measured in subSet_MrsPropaty;
    ''' the left edge equals the row-header width.
    ''' </summary>
    Private mintPosX1_mrsBUMON As Integer
    Private mintPosX2_mrsBUMON As Integer

    ''' <summary>
    ''' Every other constructor chains here first, so the designer controls exist and gstrVER is set
    ''' before gobjCommDB is assigned.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        gstrVER = "Ver " & Me.ProductVersion
    End Sub
    Public Sub New(ByVal strArg As String)
        Me.New()
    End Sub
    ''' <summary>
    ''' A passed-in object becomes the shared gobjCommDB; Load creates a new one only when none has
    ''' been set.
    ''' </summary>
    Public Sub New(ByVal objCommDB As clsCommDB.mclsCommDB)
        Me.New()
        gobjCommDB = objCommDB
    End Sub
    Public Sub New(ByVal objCommDB As clsCommDB.mclsCommDB, ByVal strArg As String)
        Me.New()
        gobjCommDB = objCommDB
    End Sub
    '==========================================================================================
    '   運用マスタ名称のチェック
    '==========================================================================================
    Private Sub subCheckMasterName()
        '-------------------------------------------------
        ' XmlTENPO Nothing ===> 「店舗」
        '-------------------------------------------------
        If mXml画面定義.XmlTENPO Is Nothing Then
            ' A name absent from the file gets a default word and leaves the global 未登録 message
            ' untouched; only a name read from the file rewrites gstrMsg店舗未登録. BUMON, SYOHN and
            ' TANTO below follow the same pattern, while SIIRE has no message.
            mXml画面定義.XmlTENPO = "店舗"
        Else
            gstrMsg店舗未登録 = mXml画面定義.XmlTENPO & " 未登録"
        End If
        '-------------------------------------------------
        ' XmlBUMON Nothing ===> 「部門」
        '-------------------------------------------------
        If mXml画面定義.XmlBUMON Is Nothing Then
            mXml画面定義.XmlBUMON = "部門"
        Else
            gstrMsg部門未登録 = mXml画面定義.XmlBUMON & " 未登録"
            ' Both the unregistered text and the 扱い wording follow the configured BUMON name;
            ' fncCell_BUMON shows gstrMsg部門未登録 when a grid code is not found.
            gstrMsg部門扱い = mXml画面定義.XmlBUMON & "扱い"
        End If
        '-------------------------------------------------
        ' XmlSIIRE Nothing ===> 「仕入先」
        '-------------------------------------------------
        If mXml画面定義.XmlSIIRE Is Nothing Then
            mXml画面定義.XmlSIIRE = "仕入先"
        End If
        '-------------------------------------------------
        ' XmlSYOHN Nothing ===> 「商品」
        '-------------------------------------------------
        If mXml画面定義.XmlSYOHN Is Nothing Then
            mXml画面定義.XmlSYOHN = "商品"
        Else
            gstrMsg商品未登録 = mXml画面定義.XmlSYOHN & " 未登録"
        End If
        '-------------------------------------------------
        ' XmlTANTO Nothing ===> 「担当者」
        '-------------------------------------------------
        If mXml画面定義.XmlTANTO Is Nothing Then
            mXml画面定義.XmlTANTO = "担当者"
        Else
            gstrMsg担当者未登録 = mXml画面定義.XmlTANTO & " 未登録"
        End If
    End Sub
    ''' <summary>
    ''' Order matters: the XML must be read and subCheckMasterName run before the panels and grid
    ''' are built, because subInit_HeadPanel, subInit_FuncPanel and subSet_MrsPropaty all compose
    ''' captions from XmlTENPO, XmlTANTO and XmlBUMON.
    ''' </summary>
    Private Sub frmMT0402_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Covers the parameterless and strArg constructors, which leave gobjCommDB unset.
        If gobjCommDB Is Nothing Then                           'OBJECT db
            gobjCommDB = New clsCommDB.mclsCommDB
        End If
        ' Recorded before fncStartMain runs, so FormClosed closes the connection only if it was
        ' closed when the form opened.
        mIniCnnState = gobjCommDB.mcnnMate.State                'INIファイルを直接読込む場合があるのでDBの状態を保存
        ' The form always opens in 新規 mode; sub処理区分画面設定 later paints colours and labels from
        ' genmMode.
        genmMode = 処理Mode.新規

        ' A failing start-up routine ends the whole process with End, not just this form.
        If Not (fncStartMain()) Then                            '初期処理
            End
        End If

        subXml_画面定義_Read()
        '-----------------------------------------------------------
        ' 運用マスタ名称セット
        '-----------------------------------------------------------
        subCheckMasterName()
        '-----------------------------------------------------------
        ' HP設定&&FP設定
        '-----------------------------------------------------------
        subInit_HeadPanel()
        ' Passes mblnFkeyUse so the panel's default on/off states are copied back into it; these
        ' defaults are what subFkey_Function shows in Shown.
        subInit_FuncPanel(mblnFkeyUse)
        subSet_MrsPropaty()

        mblnModeASP = False
        ' The dots are stripped from the DLL's product version and Val reads the remaining digits
        ' as one number; ASP mode needs that number to be at least 2050 and gintSYS_TYPE to be 1,
        ' otherwise it stays False.
        If Val(FileVersionInfo.GetVersionInfo(gstrAPL_PATH & "\clsCommDB.dll").ProductVersion.Replace(".", "")) >= 2050 Then
            If gobjCommDB.gintSYS_TYPE = 1 Then
                mblnModeASP = True
            End If
        End If

    End Sub
    ''' <summary>
    ''' Runs once the form is visible, so the head panel and status text are painted before the
    ''' slower database work in subInitDB begins.
    ''' </summary>
    Private Sub frmMT0402_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        '-----------------------------------------------------------
        ' 画面初期化（間引）
        '-----------------------------------------------------------
        sub画面初期化(True)
        '-----------------------------------------------------------
        ' FKey 管理
        '-----------------------------------------------------------
        subFkey_Function()
        CntHP.mcntHP_Disp()
        Me.Refresh()
        subInitDB()

    End Sub

    ''' <summary>
    ''' Stores the current 担当者, level and last CSV path into gobjCommDB.Xml初期設定 before psb共通終了 runs,
    ''' so that call sees the values changed in this session; subTANTO_OK is what updates glngIni担当者
    ''' and gintIni担当Level.
    ''' </summary>
    Private Sub frmMT0402_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        gobjCommDB.Xml初期設定.Xml担当者 = glngIni担当者.ToString
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast

        gobjCommDB.psb共通終了()

        ' Only a connection that was closed at Load is closed here; one that arrived open with a
        ' passed-in gobjCommDB is left open.
        If mIniCnnState = ConnectionState.Closed Then
            gobjCommDB.mcnnMate.Close()
        End If

    End Sub
    '==========================================================================================
    '   データベースオブジェクトの取得
    '==========================================================================================
    Private Sub subInitDB()
        ' Loads master data, fills the combos, settles the 担当者, clears the screen with keys
        ' enabled and reserves a new voucher number; any error text from fncInitDB ends the
        ' program.
        Dim strErrMsg As String
        '-----------------------------------------------------------
        ' 初期情報取得
        '-----------------------------------------------------------
        CntFP.mcntFPstrMsg = " 初期情報を取得中・・・  しばらくお待ち下さい"
        ' Fフリー is the panel's free-message slot; Refresh forces the text to paint before the
        ' blocking fncInitDB call.
        CntFP.cntsubFP_Disp(Fフリー)
        Me.CntFP.Refresh()

        ' An empty return means success; any other text is shown and the process ends.
        strErrMsg = fncInitDB()
        If strErrMsg <> "" Then
            MessageBox.Show(strErrMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End
        End If
        '-----------------------------------------------------------
        ' Combo作成
        '-----------------------------------------------------------
        subMF_Index_Get_Tenpo(Me.cboOutTenpo)
        subMF_Index_Get_Tanto(Me.cboTanto)
        ' Called with Nothing because this form has no BUMON combo; grid cells look BUMON codes up
        ' one at a time instead.
        subMF_Index_Get_Bumon(Nothing)
        '-----------------------------------------------------------
        ' プリンター設定有無をチェックしラベルへセット
        '-----------------------------------------------------------
        Me.lblPrinter.Text = fncCheckPrinter(mXml画面定義.XmlMyPrinter.Trim)

        '-----------------------------------------------------------
        ' Sub or Main 担当者取得直後、HeadPanelへセット
        '-----------------------------------------------------------
        '初期処理の終了と再度処理へ
        '-----------------------------------------------------------
        subTANTO_Get(False)
        ' Slot 8 is reset from glngIni担当者, which only subTANTO_OK changes; the loop then repeats
        ' subTANTO_Get, with its master search, as long as slot 8 reads as 0 or less.
        CntHP.mcntHP_NAME(8) = glngIni担当者.ToString
        ' CLng needs numeric panel text; e.g. "00012" reads as 12 and ends the loop, while 0
        ' repeats it.
        Do While 0 >= CLng(Me.CntHP.mcntHP_NAME(8))
            subTANTO_Get(False)
        Loop
        '-----------------------------------------------------------
        ' HP再表示：担当者
        '-----------------------------------------------------------
        CntHP.mcntHP_Disp()

        '-----------------------------------------------------------
        ' 画面初期化
        '-----------------------------------------------------------
        sub画面初期化(False)
        Me.txtTanto.Text = glngIni担当者.ToString
        Me.lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, glngIni担当者)
        '-----------------------------------------------------------
        ' 新しい伝票番号を表示、確保
        '-----------------------------------------------------------
        gobjCommDB.pfcGetIdotzSEQ_999()
        ' The number is read back from mintIdotzSEQ_999 after the call and kept in mintNewDenp so
        ' later mode changes can restore or recognise it.
        mintNewDenp = gobjCommDB.mintIdotzSEQ_999
        Me.txtDenp.Text = mintNewDenp.ToString

        '-----------------------------------------------------------
        ' 店舗
        '-----------------------------------------------------------
        If gintIni処理店舗 <> 99999 Then
            ' Any gintIni処理店舗 other than 99999 fixes the shop: its code is shown and both shop
            ' controls are disabled, so focus starts at the 担当者 field; with 99999 the default
            ' gintIni店舗 is shown and stays editable.
            Me.txtOutTenpo.Text = gintIni処理店舗.ToString
            Me.txtOutTenpo.Enabled = False
            Me.cboOutTenpo.Enabled = False
            Me.lblOutTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, gintIni処理店舗)
            Me.txtTanto.Focus()
        Else
            Me.txtOutTenpo.Text = gintIni店舗.ToString
            Me.lblOutTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, gintIni店舗)
            Me.txtOutTenpo.Focus()
        End If
        '------------------------------------------------------------
        ' OK
        '------------------------------------------------------------
        mblnChk_Cancel = False
    End Sub

    ''' <summary>
    ''' Pushes slots 1 to 24 of mblnFkeyUse into the panel and redraws it with argument F終了 (1), the
    ''' same argument used when Shift is released; slot 0 is not copied.
    ''' </summary>
    Private Sub subFkey_Function()
        Dim i As Integer
        For i = 1 To 24
            Me.CntFP.mcntFPintF_FUNC(i) = mblnFkeyUse(i)
        Next
        Me.CntFP.cntsubFP_Disp(F終了)
    End Sub
    Private Sub subTextBox_Leave(sender As System.Object, e As System.EventArgs)


    End Sub


    '==========================================================================================
    '
    '   Main Module
    '
    '==========================================================================================
    '------------------------------------------------------------
    ' 処理区分 新規、変更、削除 選択時の画面初期化　条件がある場合 parameter処理
    '------------------------------------------------------------
    Private Sub sub画面初期化(ByVal blnKeyInit As Boolean)
        '------------------------------------------------
        ' 抑制 KEY関係以外CONTROL（間引対象を除く）
        '------------------------------------------------
        mblnChk_Cancel = True
        '------------------------------------------------
        ' 項目 初期化
        '------------------------------------------------
        subInit_KeyControl(blnKeyInit)                          'SUBセット
        ' The totals are reset even when blnKeyInit is True; grid rows themselves are cleared only
        ' in the False branch below.
        With Me
            .lblTkosu.Text = "0"
            .lblTDkei.Text = "0"
            .lblTUkei.Text = "0"
        End With
        '------------------------------------------------
        ' 初期状態設定
        '------------------------------------------------
        sub処理区分画面設定(genmMode)
        '------------------------------------------------
        ' ボタン セット・リセット
        '------------------------------------------------
        If Not blnKeyInit Then
            ' The False branch restores a state where a new header can be typed: panel and date
            ' fields are re-enabled after sub表示_1伝票 or sub新規表入力 locked them, and the shop fields
            ' only when no fixed 処理店舗 is set.
            With Me
                ' Panel ON
                If Not .pnlKey.Enabled Then .pnlKey.Enabled = True
                ' Double negative: the shop controls are re-enabled only when gintIni処理店舗 equals
                ' 99999.
                If Not (gintIni処理店舗 <> 99999) Then
                    If Not .txtOutTenpo.Enabled Then .txtOutTenpo.Enabled = True
                    If Not .cboOutTenpo.Enabled Then .cboOutTenpo.Enabled = True
                End If
                If Not .txtSDate.Enabled Then .txtSDate.Enabled = True
                If Not .txtDDate.Enabled Then .txtDDate.Enabled = True
            End With
            '======================================
            mblnFkeyUse(F終了) = True
            ' Header-stage key set: 終了, 中止, the mode keys, 印刷 and 担当 on, 実行 off until lines are
            ' entered or a voucher is loaded and sub処理区分Fkey設定 turns it on.
            mblnFkeyUse(F中止) = True
            mblnFkeyUse(F新規) = True
            mblnFkeyUse(F変更) = True
            mblnFkeyUse(F削除) = True
            mblnFkeyUse(F印刷) = True
            ' 検索 loads existing vouchers, so it is off in 新規 and on in 変更 and 削除.
            If genmMode = 処理Mode.新規 Then
                mblnFkeyUse(F検索) = False
            Else
                mblnFkeyUse(F検索) = True
            End If
            mblnFkeyUse(F実行) = False
            mblnFkeyUse(F担当) = True
            ' 設定 stays off in ASP mode.
            mblnFkeyUse(F設定) = Not mblnModeASP
            subFkey_Function()

            '------------------------------------------------
            ' 明細 初期化
            '------------------------------------------------
            If 0 < mrsMEISAI.MaxMRows Then
                ' Clearing the grid and setting MaxMRows to 0 leaves no rows, so subTotal_Mrs and
                ' the detail routines see nothing.
                mrsMEISAI.Clear()
                mrsMEISAI.MaxMRows = 0
            End If

            ' The arrays restart with six slots, 0 to 5; slot 0 never holds a line, and
            ' fncCheckSet_MrsValue grows both as rows are added.
            ReDim gudtMeisai(5)
            ReDim gudtIniValue(5)
        Else
        End If
        '------------------------------------------------
        ' OK
        '------------------------------------------------
        mblnChk_Cancel = False
    End Sub
    '*************************************************************
    '* KEY event section START
    '*************************************************************
    Private Sub frmMT0402_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        '------------------------------------------------
        ' KEYDOWN
        '------------------------------------------------
        Select Case e.KeyCode
            ' Holding Shift redraws the panel with argument 2 and frmMT0402_KeyUp redraws it with
            ' 1 on release; KeyPreview, set in subInit_HeadPanel, lets the form see these keys
            ' before the focused control does.
            Case Keys.ShiftKey
                Me.CntFP.cntsubFP_Disp(2)
            ' Maps the key to 1 to 24, e.g. Keys.F12 - Keys.F1 + 1 = 12 = F実行; cntFkey_Down_Chk
            ' receives that slot number.
            Case Keys.F1 To Keys.F24
                'Ｆキー機能チェック
                CntFP.cntFkey_Down_Chk(e.KeyCode - Keys.F1 + 1)
            ' Up moves focus to the previous header control, but inside mrsMEISAI the grid keeps
            ' its own arrow handling.
            Case Keys.Up     'Up
                '------------------------------------------------
                ' Pgup, PgDn, up, down処理　
                '------------------------------------------------
                If Not Me.ActiveControl Is mrsMEISAI Then
                    blnFlgUpKey = True
                    SelectNextControl(Me.ActiveControl, False, True, True, True)
                End If
                blnFlgUpKey = False
            ' Down moves forward except from the grid and from txtDenp, whose Enter handler starts
            ' a voucher lookup.
            Case Keys.Down     'down
                If Not Me.ActiveControl Is mrsMEISAI AndAlso _
                    Not Me.ActiveControl Is txtDenp Then
                    SelectNextControl(Me.ActiveControl, True, True, True, True)
                End If
            ' Page keys are caught but trigger nothing.
            Case Keys.Prior     'Pgup
            Case Keys.Next      'PgDn

        End Select

    End Sub

    Private Sub frmMT0402_KeyUp(sender As Object, e As KeyEventArgs) Handles MyBase.KeyUp

        If (e.KeyCode = Keys.ShiftKey) Then
            Me.CntFP.cntsubFP_Disp(F終了)
        End If

    End Sub
    '------------------------------------------------
    ' FKEYGの実行　起動　終了
    '------------------------------------------------
    Private Sub CntFP_cntFkey_Mouse(ByVal e As Boolean, ByVal intI As Integer) Handles CntFP.cntFkey_Mouse
        If Not (e) Then
            mblnChk_Cancel = False
            NnsTextBox.NnsTextBox.NnsExitCheckSh = True
        Else
            ' The three comparisons are combined with Boolean Or, so Case True matches when intI
            ' equals any one of the three slots.
            Select Case (F終了 = intI) Or (F中止 = intI) Or (F担当 = intI)
                Case True
                    NnsTextBox.NnsTextBox.NnsExitCheckSh = False
                    mblnChk_Cancel = True
                Case Else
                    ' 何もしない。
            End Select
        End If
    End Sub

    '------------------------------------------------
    ' Fkey Down処理
    '------------------------------------------------
    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
        ' Receives the slot number of the pressed function key; most branches change genmMode or
        ' the key set and then return focus to the header through subSetFocus_KeyControl.
        Select Case e
            Case F終了
                '------------------------------------------------ Fkey F1  終了
                Me.Close()
            ' 中止 discards the current entry: header and grid are re-initialised and the status
            ' line cleared.
            Case F中止
                '------------------------------------------------ Fkey F3  中止
                sub画面初期化(False)
                CntFP.mcntFPstrMsg = ""
                CntFP.cntsubFP_Disp(Fフリー)
                ' sub画面初期化 can overwrite txtDenp with the configured initial text, so in 新規 the
                ' reserved number is written back afterwards.
                If genmMode = 処理Mode.新規 Then
                    Me.txtDenp.Text = mintNewDenp.ToString
                End If
                subSetFocus_KeyControl()
            ' Forces every header slot back to its initial value and only then shows the reserved
            ' number, because slot 8 of that reset writes txtDenp too.
            Case F新規
                '------------------------------------------------ 処理区分新規
                subInit_KeyControl(True)
                Me.txtDenp.Text = mintNewDenp.ToString
                genmMode = 処理Mode.新規
                ' Runs after the number is set; in 新規 it disables txtDenp, leaving the reserved
                ' number on screen.
                sub処理区分画面設定(genmMode)
                mblnFkeyUse(F検索) = False
                subFkey_Function()
                subSetFocus_KeyControl()
            Case F変更
                '------------------------------------------------ 処理区分変更
                Dim objPass As FrmPassWard.frmPassW = Nothing
                ' A password dialog appears only when gintIni伝票変更Pass is above 0.
                If gintIni伝票変更Pass > 0 Then
                    objPass = New FrmPassWard.frmPassW
                    objPass.ShowDialog()
                End If
                ' With the setting at 0, OrElse stops after the first test, so objPass, which is
                ' then Nothing, is never read; otherwise the mode changes only on
                ' DialogResult.Yes.
                If gintIni伝票変更Pass = 0 OrElse objPass.DialogResult = Windows.Forms.DialogResult.Yes Then
                    genmMode = 処理Mode.変更
                    sub処理区分画面設定(genmMode)
                    mblnFkeyUse(F検索) = True
                    subFkey_Function()
                    subSetFocus_KeyControl()
                End If
                ' The dialog is created per key press and disposed here whichever way it closed.
                If objPass IsNot Nothing Then objPass.Dispose()
            ' Same password flow as 変更, governed by gintIni伝票削除Pass; in 削除 sub処理区分画面設定 makes the
            ' grid read-only.
            Case F削除
                '------------------------------------------------ 処理区分削除
                Dim objPass As FrmPassWard.frmPassW = Nothing
                If gintIni伝票削除Pass > 0 Then
                    objPass = New FrmPassWard.frmPassW
                    objPass.ShowDialog()
                End If
                If gintIni伝票削除Pass = 0 OrElse objPass.DialogResult = Windows.Forms.DialogResult.Yes Then
                    genmMode = 処理Mode.削除
                    sub処理区分画面設定(genmMode)
                    mblnFkeyUse(F検索) = True
                    subFkey_Function()
                    subSetFocus_KeyControl()
                End If
                If objPass IsNot Nothing Then objPass.Dispose()
            Case F印刷
                '------------------------------------------------ 印刷
                Dim intKUBN As Integer = 3
                ' KUBN 3 is the same voucher class that fncMake振替Data, fncGetDenpCount and
                ' fnc検索_FrmDENP_GET use.
                Dim strSql As String

                ' In 新規 every flagged voucher of the chosen shop is printed through
                ' fncMakePrintSQL; in 変更/削除 only the voucher on screen, which must have been
                ' loaded so the grid has rows.
                If genmMode = 処理Mode.新規 Then
                    strSql = fncMakePrintSQL(intKUBN)
                Else
                    '==========================================
                    If mrsMEISAI.MaxMRows < 1 Then
                        '==========================================
                        Dim strMessage As String
                        strMessage = "印刷する伝票データを検索、選択し、 表示してから行います。"

                        MessageBox.Show(strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    Else
                        ' fncMakeNowSQL uses the full key left in gobjIDOTZ.mudtKey by the search
                        ' or lookup that loaded the voucher.
                        strSql = fncMakeNowSQL(intKUBN)
                    End If
                End If

                ' fncPrint returns True only when the preview closes with Yes, and only then is
                ' fncUpdatePrintFlg called, with 3 and 4 as its two class arguments.
                If fncPrint(strSql) Then
                    fncUpdatePrintFlg(intKUBN)
                End If

                ' Reached after both outcomes of fncPrint, so cursor, progress bar and status line
                ' are always reset; the empty-grid message above exits before any of them changed.
                Me.Cursor = Cursors.Default
                CntFP.mcntFPintPbar(0) = 0
                Me.CntFP.cntsubFP_Disp(6)
                CntFP.mcntFPstrMsg = ""
                CntFP.cntsubFP_Disp(Fフリー)
                subSetFocus_KeyControl()
            Case F検索
                '------------------------------------------------ 検索
                If genmMode = 処理Mode.変更 Or genmMode = 処理Mode.削除 Then
                    ' Only a voucher picked in the search dialog is read; fnc検索_FrmDENP_GET has
                    ' already put its full key, SEQ included, into gobjIDOTZ.mudtKey.
                    If fnc検索_FrmDENP_GET() Then
                        If gobjIDOTZ.FncIdotz_DATA_Get() Then
                            sub表示_1伝票()
                        End If
                        subSetFocus_KeyControl()
                    End If
                End If
            Case F実行
                '------------------------------------------------ 実行
                If mblnDoubleAction = True Then Exit Sub
                ' mblnDoubleAction, tested just above, is raised inside fnc実行処理, so an F12 handled
                ' while a run is still in progress returns at once.
                If fnc実行処理(genmMode) Then
                    If genmMode = 処理Mode.新規 Then
                        ' After a successful insert the next number is reserved before the screen
                        ' is cleared, so the fresh header already shows it.
                        gobjCommDB.pfcGetIdotzSEQ_999()
                        mintNewDenp = gobjCommDB.mintIdotzSEQ_999
                        Me.txtDenp.Text = mintNewDenp.ToString
                    End If
                    ' Clears header and grid only on success; a failed run leaves the entry on
                    ' screen for correction.
                    sub画面初期化(False)
                    ' Makes the next HeddaControl_GotFocus keep the result message from fnc実行処理
                    ' instead of replacing it with a field guide.
                    gblnFlgGuidMsg残す = True
                    subSetFocus_KeyControl()
                End If
                ' Cleared on every outcome, including the early returns inside fnc実行処理.
                mblnDoubleAction = False
            Case F担当
                '------------------------------------------------ 担当
                mblnChk_Cancel = False
                ' -14 asks fnc検索ByMasterGet for the 担当者 master and, after a pick, runs
                ' subTANTO_Get(True) with its password check.
                fnc検索ByMasterGet(-14, Nothing)
                Me.CntFP.cntsubFP_Disp(F終了)
            Case F設定
                '------------------------------------------------ 設定
                Dim frm設定 As New frmMT0402_設定
                ' frmMT0402_設定 edits the shared gudt項目Data; a Yes result saves it, reads the file
                ' back and reapplies it to the screen.
                frm設定.ShowDialog()
                If frm設定.DialogResult = Windows.Forms.DialogResult.Yes Then
                    ' Only slots 2 to 8 are taken from gudt項目Data when saving; title and printer
                    ' are written as they were loaded.
                    subSaveMyXML()
                    subXml_画面定義_Read()
                    subXml_to_項目Data()
                    sub画面項目セット処理()
                    ' Reapplies the initial values of every header slot without clearing the grid,
                    ' since the True argument skips that branch.
                    sub画面初期化(True)
                End If
                frm設定.Dispose()
                frm設定 = Nothing
                Me.CntFP.cntsubFP_Disp(F終了)
                subSetFocus_KeyControl()
        End Select
    End Sub
    '==========================================================================================
    Private Sub subSaveMyXML()

        '------------------------------------------------

        Dim strFilePath As String = gstrAPL_PATH & C_FILE_MyXML
        ' Overwrites the file (append False) using the same Encoding.Default as subXml_画面定義_Read,
        ' so saved text reads back unchanged.
        Dim sw As New System.IO.StreamWriter(strFilePath, False, System.Text.Encoding.Default)
        ' XmlSerializer writes the public fields of XmlData; since subCheckMasterName has already
        ' filled absent names, the saved file carries those default words from then on and later
        ' loads treat them as configured names.
        Dim serializer As New XmlSerializer(GetType(XmlData))
        '----------------------------------------------------------------------
        ' 項目Data
        ' ===========================>
        '----------------------------------------------------------------------
        mXml画面定義.Xml伝票印刷 = fncMake1Line(gudt項目Data(2))
        ' Slot numbers match those subXml_to_項目Data reads into, so a save followed by a read
        ' returns the same settings.
        mXml画面定義.Xml店舗 = fncMake1Line(gudt項目Data(3))
        mXml画面定義.Xml担当者 = fncMake1Line(gudt項目Data(4))
        mXml画面定義.Xml備考 = fncMake1Line(gudt項目Data(5))
        mXml画面定義.Xml処理日付 = fncMake1Line(gudt項目Data(6))
        mXml画面定義.Xml伝票日付 = fncMake1Line(gudt項目Data(7))
        mXml画面定義.Xml伝票番号 = fncMake1Line(gudt項目Data(8))
        'serialize XMLファイル生成
        serializer.Serialize(sw, mXml画面定義)
        'ファイルを閉じる
        sw.Close()

    End Sub
    '==========================================================================================
    '   処理区分　選択時、画面初期化処理
    '==========================================================================================
    Private Sub sub処理区分画面設定(ByVal enmMode As 処理Mode)
        '----------------------------------------------------
        Select Case enmMode
            ' Each mode sets form, key-panel and tail-panel colours and the mode label, and
            ' decides whether the grid is editable and whether txtDenp takes input.
            Case 処理Mode.新規
                '----------------------------------------------------
                Me.BackColor = gcolB新規
                Me.pnlKey.BackColor = gcolB新規
                Me.pnlTAIL.BackColor = gcolB新規
                Me.lbl処理区分.Text = gstr新規処理
                Me.lbl処理区分.ForeColor = gcolF新規
                Me.lbl処理区分.Text = gstr新規処理
                Me.mrsMEISAI.EditType = EditType.MREdit
                ' In 新規 the number is the reserved one, so txtDenp is locked.
                If Me.txtDenp.Enabled Then Me.txtDenp.Enabled = False
                '----------------------------------------------------
            Case 処理Mode.変更
                '----------------------------------------------------
                Me.BackColor = gcolB変更
                Me.pnlKey.BackColor = gcolB変更
                Me.pnlTAIL.BackColor = gcolB変更
                Me.lbl処理区分.Text = gstr新規処理
                Me.lbl処理区分.ForeColor = gcolF変更
                Me.lbl処理区分.Text = gstr変更処理
                Me.mrsMEISAI.EditType = EditType.MREdit
                ' 変更 needs an existing number, so txtDenp is opened; a reserved new number still
                ' shown there is blanked, while any other typed number is kept.
                If Not Me.txtDenp.Enabled Then Me.txtDenp.Enabled = True
                If Me.txtDenp.Text = mintNewDenp.ToString Then
                    Me.txtDenp.Text = ""
                End If
                '----------------------------------------------------
            Case 処理Mode.削除
                '----------------------------------------------------
                Me.BackColor = gcolB削除
                Me.pnlKey.BackColor = gcolB削除
                Me.pnlTAIL.BackColor = gcolB削除
                Me.lbl処理区分.Text = gstr新規処理
                Me.lbl処理区分.ForeColor = gcolF削除
                Me.lbl処理区分.Text = gstr削除処理
                ' 削除 shows the lines but blocks edits in the grid.
                Me.mrsMEISAI.EditType = EditType.ReadOnly
                If Not Me.txtDenp.Enabled Then Me.txtDenp.Enabled = True
                If Me.txtDenp.Text = mintNewDenp.ToString Then
                    Me.txtDenp.Text = ""
                End If
                '----------------------------------------------------
        End Select
    End Sub
    ''' <summary>
    ''' Key set once lines are being entered or a voucher is loaded: 終了, mode keys, 担当 and 設定 are
    ''' off, so the user must finish with 実行 or leave with 中止; 印刷 stays on only for 変更 and 削除.
    ''' </summary>
    Private Sub sub処理区分Fkey設定(ByVal enmMode As 処理Mode)

        Select Case enmMode
            Case 処理Mode.新規
                '======================================
                mblnFkeyUse(F終了) = False
                mblnFkeyUse(F中止) = True
                mblnFkeyUse(F新規) = False
                mblnFkeyUse(F変更) = False
                mblnFkeyUse(F削除) = False
                mblnFkeyUse(F印刷) = False
                mblnFkeyUse(F検索) = False
                mblnFkeyUse(F実行) = True
                mblnFkeyUse(F担当) = False
                mblnFkeyUse(F設定) = False
            Case 処理Mode.変更, 処理Mode.削除
                '======================================
                mblnFkeyUse(F終了) = False
                mblnFkeyUse(F中止) = True
                mblnFkeyUse(F新規) = False
                mblnFkeyUse(F変更) = False
                mblnFkeyUse(F削除) = False
                mblnFkeyUse(F印刷) = True
                mblnFkeyUse(F検索) = False
                mblnFkeyUse(F実行) = True
                mblnFkeyUse(F担当) = False
                mblnFkeyUse(F設定) = False
        End Select

        subFkey_Function()

    End Sub
    '==========================================================================================
    Private Sub subTANTO_Get(ByVal blnCheck As Boolean)
        ' Validates the 担当者 code in head-panel slot 8; with blnCheck True a stored password must
        ' also match. A failed check opens the 担当者 search, whose pick calls back into this method
        ' with blnCheck True.
        Dim strMSG As String
        Dim blnRet As Boolean
        Dim lngTANTO As Long
        Const intMaster As Integer = -14
        '
        mblnERR_On = True
        ' Skipped entirely while mblnChk_Cancel is True, but the head panel is still redrawn and
        ' the flag cleared at the end.
        If Not mblnChk_Cancel Then
            '----------------------------------------
            ' 担当者取得
            '----------------------------------------
            lngTANTO = CntHP.mcntHP_NAME(8)

            ' gobjTanto takes company and code as inputs; when fncTANTO_Check returns True, its
            ' mstrTANTO_Name, mintLevel and mintPassWord are read below.
            gobjTanto.mintKAISYA = gintIni会社
            gobjTanto.mlngCD = lngTANTO
            blnRet = gobjTanto.fncTANTO_Check
            If blnRet Then
                '----------------------------------------------------
                If Not blnCheck Then
                    subTANTO_OK(lngTANTO)
                Else
                    ' For an Integer, comparing with Nothing is the same as comparing with 0, so
                    ' both tests let a 担当者 without a password through.
                    If gobjTanto.mintPassWord = Nothing OrElse gobjTanto.mintPassWord = 0 Then
                        subTANTO_OK(lngTANTO)
                    Else
                        ' gobjPassWord is a shared dialog; its mintPassWord is compared once it
                        ' closes.
                        gobjPassWord.ShowDialog()
                        If gobjTanto.mintPassWord = gobjPassWord.mintPassWord Then
                            subTANTO_OK(lngTANTO)
                        Else
                            strMSG = "パスワードが違います。" & mXml画面定義.XmlTANTO & "入力できません"
                            MessageBox.Show(strMSG, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            mblnERR_On = True
                            ' A wrong password reopens the search; a new pick re-enters this
                            ' method through fnc検索ByMasterGet.
                            fnc検索ByMasterGet(intMaster, Nothing)
                        End If

                    End If
                End If
                '----------------------------------------------------
            Else
                ' An unknown code shows the configured 担当者 name plus 未登録 in slot 9 before the
                ' search opens.
                CntHP.mcntHP_NAME(9) = mXml画面定義.XmlTANTO & "未登録"
                mblnERR_On = True
                fnc検索ByMasterGet(intMaster, Nothing)
            End If
        End If
        CntHP.mcntHP_Disp()                       '担当者名すなわちHeadPanel　再表示
        ' Clears the flag for callers such as fnc検索ByMasterGet, which raise it before moving
        ' focus.
        mblnChk_Cancel = False
    End Sub
    '===============================================================================
    Private Sub subTANTO_OK(ByVal lngTANTO As Long)
        ' Slot 8 shows the code zero-padded to five digits, e.g. 12 becomes "00012"; glngIni担当者
        ' and gintIni担当Level set here also decide which fields subSet画面項目属性 shows and are saved in
        ' FormClosed.
        CntHP.mcntHP_NAME(8) = Format(lngTANTO, "00000")
        CntHP.mcntHP_NAME(9) = gobjTanto.mstrTANTO_Name
        glngIni担当者 = lngTANTO
        gintIni担当Level = gobjTanto.mintLevel
        mblnERR_On = False
    End Sub
    '*************************************************************
    '* MAIN 実行section
    '* 移動データの各処理　新規Add 変更 削除 DB IO 
    '*************************************************************
    Private Function fnc実行処理(ByVal enmMode As 処理Mode) As Boolean
        ' Checks the entry, optionally asks for confirmation, hands gudtMeisai and the header key
        ' to gobjIDOTZ and runs the insert, update or delete for enmMode; returns True only when
        ' that database call succeeds.
        Dim blnRet As Boolean
        Dim strMessage As String = ""
        Dim strMode As String = ""
        '------------------------------------------------
        mblnDoubleAction = True

        ' The grid always keeps one trailing "*" row, so MaxMRows = 1 means no line has been
        ' entered.
        If Me.mrsMEISAI.MaxMRows = 1 Then
            strMessage = "データが完全に入力されていません。" & _
                                          " 処理を中止します。"
            MessageBox.Show(strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        '----------------------------------------------
        If enmMode <> 処理Mode.削除 Then
            ' Header fields are not rechecked for 削除, whose key came from the loaded voucher.
            If Not (Me.fncCheck_HeddaKeyValue) Then
                Return False
            End If
        End If
        ' A duplicate check with the full key, voucher date included, stops a second insert of the
        ' same number.
        If enmMode = 処理Mode.新規 Then
            If 0 < fncGetDenpCount(True) Then
                strMessage = "既にこの伝票はあります。" & _
                                          " 新規登録処理を中止します。"
                MessageBox.Show(strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
        End If
        '----------------------------------------------------

        If gblnIni実行chk Then
            ' Confirmation is optional (gblnIni実行chk); when it is off, strMode stays empty and the
            ' status line shows only the running text.
            Select Case enmMode
                Case 処理Mode.新規
                    strMode = "　新規登録処理　"

                Case 処理Mode.変更
                    strMode = "　変更登録処理　"

                Case 処理Mode.削除
                    strMode = "　削除処理　"

            End Select
            strMessage = strMode & "を実行してもいよろしいですか？　"
            '----------------------------------------------------
            Dim dgResult As DialogResult
            dgResult = MessageBox.Show(strMessage, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If dgResult = Windows.Forms.DialogResult.No Then
                Return False
            End If
        End If
        '----------------------------------------------------------
        ' 実行開始
        '----------------------------------------------------------
        Me.Cursor = Cursors.WaitCursor
        CntFP.mcntFPstrMsg = strMode & " 実行中・・・"
        CntFP.cntsubFP_Disp(Fフリー)
        Me.CntFP.Refresh()

        '------------------------------------------------
        ' データー作成準備
        '------------------------------------------------
        Dim strMsg As String
        ' A negative result means a set item has no matching single item; status line and cursor
        ' are reset before returning False.
        If fncMake振替Data(genmMode) < 0 Then
            strMessage = "セット" & mXml画面定義.XmlSYOHN & "の該当バラ" & mXml画面定義.XmlSYOHN & "の登録がありません。" & _
                                          " 処理を中止します。"
            MessageBox.Show(strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            CntFP.mcntFPstrMsg = ""  '実行中の表示をメッセージか初期表示の為
            CntFP.cntsubFP_Disp(Fフリー)
            Me.Cursor = Cursors.Default
            Return False
        End If
        ' Fills the object state the Insert, Update and Delete calls use; mudtKey was set by
        ' fncMake振替Data just before.
        With gobjIDOTZ
            .mintTNMTNO = gintIni端末
            .mlngTANTO = Me.txtTanto.Text
            .mintKaisya = gintIni会社
            .mstrPGMID = gstrPGMID
            ' The count excludes the trailing blank row: 3 entered rows give MaxMRows 4 and a
            ' value of 3, matching gudtMeisai(1) to (3).
            .mintM_udt_Max = Me.mrsMEISAI.MaxMRows - 1
            ' mudtMB carries an empty slot 0, so Length - 1 is the number of stored entries.
            .mintMB_udt_Max = .mudtMB.Length - 1
            ' gintReadMax is the line count of the voucher as loaded, set in sub表示_1伝票.
            .mintM_Raed_Max = gintReadMax
        End With

        Select Case enmMode             '移動データの各処理　新規　変更　削除
            Case 処理Mode.新規

                blnRet = gobjIDOTZ.FncIdotz_Insert_Syori()
                strMsg = "伝票番号 :    " & Me.txtDenp.Text & " を新規登録しました。"
            Case 処理Mode.変更
                blnRet = gobjIDOTZ.FncIdotz_Update_Syori()
                strMsg = "伝票番号 :    " & Me.txtDenp.Text & " を変更登録しました。"

            Case 処理Mode.削除
                blnRet = gobjIDOTZ.FncIdotz_Delete_Syori()
                strMsg = "伝票番号 :    " & Me.txtDenp.Text & " を削除しました。"

        End Select

        ' Success leaves the result message in the status line; CntFP_cntFkey_Down then sets
        ' gblnFlgGuidMsg残す so it survives the next focus change.
        If blnRet Then
            CntFP.mcntFPstrMsg = strMsg
            CntFP.cntsubFP_Disp(Fフリー)
        Else
            ' One message covers insert, update and delete failures; the voucher stays on screen
            ' because the caller clears it only on True.
            strMessage = "伝票番号 : " & Me.txtDenp.Text & " の登録(削除)に失敗しました。"
            MessageBox.Show(strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            CntFP.mcntFPstrMsg = ""  '実行中の表示をメッセージか初期表示の為
            CntFP.cntsubFP_Disp(Fフリー)
        End If

        Me.Cursor = Cursors.Default
        Return blnRet
    End Function

    ''' <summary>
    ''' Builds the stored line for a header slot: nine comma-separated fields, with level, initial
    ''' flag, tab index and tab stop as four digits, focus as five and strNewSet padded left to
    ''' eight, e.g. level 1 gives "0001". sub各項目定義変換処理 splits on every comma, so name and memo texts
    ''' must not contain commas.
    ''' </summary>
    Private Function fncMake1Line(ByVal udt項目Data As 項目) As String

        fncMake1Line = ""
        '--------------------------------------
        Dim str1Line As String = ""
        str1Line = udt項目Data.strName
        str1Line = str1Line & "," & Format(udt項目Data.intLevel, "0000")
        str1Line = str1Line & "," & Format(udt項目Data.intInit, "0000")
        str1Line = str1Line & "," & Format(udt項目Data.intIndex, "0000")
        str1Line = str1Line & "," & Format(udt項目Data.intTabStop, "0000")
        str1Line = str1Line & "," & Format(udt項目Data.intFocus, "00000")
        str1Line = str1Line & "," & udt項目Data.strNewSet.PadLeft(8)      'データ前半固定長のため
        str1Line = str1Line & "," & udt項目Data.strMemo1
        str1Line = str1Line & "," & udt項目Data.strMemo2
        fncMake1Line = str1Line
    End Function

    '==========================================================================================
    '
    '   印刷処理
    '
    '==========================================================================================
    Private Function fncPrint(ByVal strSQL As String) As Boolean
        ' Fills gdtbPrint from strSQL, runs rptMT0402 and shows it in frmViewMT0402; returns True
        ' only when the viewer closes with Yes, which is what the caller waits for before updating
        ' print flags.
        Dim intRec As Integer = -1
        Dim rpt振替伝票 As rptMT0402
        Dim strMSG As String = ""

        Me.Cursor = Cursors.WaitCursor
        CntFP.mcntFPstrMsg = " 印刷データ収集中・・・"
        CntFP.cntsubFP_Disp(Fフリー)
        Me.CntFP.Refresh()
        ' Progress slot 0 is set to 100 and slot 1 advances 0, 30, 100 as data is read and the
        ' report runs.
        CntFP.mcntFPintPbar(0) = 100
        CntFP.mcntFPintPbar(1) = 0

        ' The shared table is created once and reused by later prints.
        If gdtbPrint Is Nothing Then
            gdtbPrint = New DataTable
        End If

        ' The returned row count decides the outcome: 0 shows a notice, below 0 returns quietly,
        ' above 0 goes on to the report.
        intRec = gobjIDOTZ.FncSQL_DataTable_EXEC(strSQL, gdtbPrint)

        If intRec = 0 Then
            strMSG = "印刷する伝票はありません。"
            MessageBox.Show(strMSG, "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        ElseIf intRec < 0 Then
            Return False
        End If

        CntFP.mcntFPintPbar(1) = 30
        Me.CntFP.cntsubFP_Disp(Fフリー)

        rpt振替伝票 = New rptMT0402
        rpt振替伝票.DataSource = gdtbPrint
        rpt振替伝票.Document.Printer.Landscape = True

        Call rpt振替伝票.Run()
        ' The viewer form is used through its default instance; its Viewer1 shows the finished
        ' document.
        frmViewMT0402.Viewer1.Document = rpt振替伝票.Document

        CntFP.mcntFPintPbar(1) = 100
        Me.CntFP.cntsubFP_Disp(Fフリー)

        If frmViewMT0402.ShowDialog = Windows.Forms.DialogResult.Yes Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' SQL印刷
    ''' </summary>
    ''' <remarks></remarks>
    Private Function fncMakePrintSQL(ByVal intKUBN As Integer) As String

        ' Lists every non-deleted line of class intKUBN for the shop in txtOutTenpo whose DENPR is
        ' 1, the value fncMake振替Data writes when chkPrint is checked.
        Dim strSQL As String = ""
        Dim intATenpo As Integer


        ' The shop code is concatenated into the SQL as an Integer.
        intATenpo = fncCheck_CInt(txtOutTenpo.Text)

        strSQL = strSQL & " SELECT "
        strSQL = strSQL & "   NVL(A.TENPO    ,0 ) AS TENPO   "      '店舗
        strSQL = strSQL & "  ,NVL(B.NM    ,' '  ) AS TENPO_NM "      '店舗名
        strSQL = strSQL & "  ,NVL(A.DDATE   ,0 )  AS DDATE  "       '伝票日付
        strSQL = strSQL & "  ,NVL(A.DENP    ,0 )  AS DENP   "       '伝票番号
        strSQL = strSQL & "  ,NVL(A.GYO     ,0 ) AS GYO    "        '行番号
        strSQL = strSQL & "  ,NVL(A.TANTO   ,0 ) AS TANTO  "        '担当者ｺｰﾄﾞ
        strSQL = strSQL & "  ,NVL(E.NM   ,' '  ) AS TANTO_NM "      '担当者名称

        strSQL = strSQL & "  ,NVL(A.BUMON   ,0 ) AS BUMON    "      '部門ｺｰﾄﾞ
        strSQL = strSQL & "  ,NVL(C.NM     ,' ') AS BUMON_NM "      '部門名称
        strSQL = strSQL & "  ,NVL(A.ABUMON  ,0 ) AS ABUMON   "      'A部門ｺｰﾄﾞ
        strSQL = strSQL & "  ,NVL(D.NM     ,' ') AS ABUMON_NM"      'A部門名称
        strSQL = strSQL & "  ,NVL(A.KOSU    ,0 ) AS KOSU   "        '個数
        strSQL = strSQL & "  ,NVL(A.DKIN    ,0 ) AS DKIN   "        'D金額
        strSQL = strSQL & "  ,NVL(A.UKIN    ,0 ) AS UKIN   "        'U金額
        strSQL = strSQL & "  ,NVL(A.DKEI    ,0 ) AS DKEI   "        'D計
        strSQL = strSQL & "  ,NVL(A.UKEI    ,0 ) AS UKEI   "        'U計
        strSQL = strSQL & "  ,NVL(A.MEMO  ,' ' ) AS MEMO "   '行別備考
        ' TENPO, TANTO and BUMON are joined with the (+) outer-join form, so a line with an
        ' unknown code still appears and NVL turns the missing name into a blank; BUMON is joined
        ' twice, C for the source code and D for the destination.
        strSQL = strSQL & " FROM IDOTZ A, TENPO B, BUMON C, BUMON D, TANTO E"
        strSQL = strSQL & " WHERE "
        strSQL = strSQL & "       A.KAISYA = " & gintIni会社
        strSQL = strSQL & "  AND A.KUBN   = " & intKUBN.ToString

        strSQL = strSQL & "  AND A.TENPO = " & intATenpo.ToString

        strSQL = strSQL & "  AND A.KAISYA = B.KAISYA(+)"
        strSQL = strSQL & "  AND A.TENPO = B.CD(+)"

        strSQL = strSQL & "  AND A.KAISYA = C.KAISYA(+)"
        strSQL = strSQL & "  AND A.BUMON  = C.CD(+)"
        strSQL = strSQL & "  AND A.KAISYA = D.KAISYA(+)"
        strSQL = strSQL & "  AND A.ABUMON = D.CD(+)"
        strSQL = strSQL & "  AND A.KAISYA = E.KAISYA(+)"
        strSQL = strSQL & "  AND A.TANTO = E.CD(+)"
        strSQL = strSQL & "   AND A.DENPR = 1 "
        ' Lines count as present when DELDATE is either 0 or 99999999.
        strSQL = strSQL & "   AND (A.DELDATE = 0 OR A.DELDATE = 99999999)"
        ' Sorting by shop, date, voucher and GYO keeps each voucher's lines together and in line
        ' order for the report.
        strSQL = strSQL & " ORDER BY A.TENPO, A.DDATE, A.DENP, A.GYO "

        Return strSQL
    End Function

    Private Function fncUpdatePrintFlg(ByVal intKUBN As Integer) As Boolean
        '------------------------------------------------
        ' 印刷済フラグ更新
        '------------------------------------------------
        CntFP.mcntFPstrMsg = " 印刷済フラグ更新中・・・"
        CntFP.cntsubFP_Disp(Fフリー)
        Me.CntFP.Refresh()

        ' Only company and program id are set here; FncIdotz_Update_DENPR receives intKUBN and
        ' intKUBN + 1, which are 3 and 4 from the print branch.
        With gobjIDOTZ
            .mintKaisya = gintIni会社
            .mstrPGMID = gstrPGMID
        End With

        Return gobjIDOTZ.FncIdotz_Update_DENPR(intKUBN, intKUBN + 1)

    End Function

    ''' <summary>
    ''' 表示中伝票の印刷SQL
    ''' </summary>
    ''' <remarks></remarks>
    Private Function fncMakeNowSQL(ByVal intKUBN As Integer) As String

        ' Same columns and joins as fncMakePrintSQL, but filtered to the one voucher in
        ' gobjIDOTZ.mudtKey and without the DENPR test, so the voucher on screen prints whatever
        ' its flag.
        Dim strSQL As String = ""

        strSQL = strSQL & " SELECT "
        strSQL = strSQL & "   NVL(A.TENPO    ,0 ) AS TENPO   "      '店舗
        strSQL = strSQL & "  ,NVL(B.NM    ,' '  ) AS TENPO_NM "      '店舗名
        strSQL = strSQL & "  ,NVL(A.DDATE   ,0 )  AS DDATE  "       '伝票日付
        strSQL = strSQL & "  ,NVL(A.DENP    ,0 )  AS DENP   "       '伝票番号
        strSQL = strSQL & "  ,NVL(A.GYO     ,0 ) AS GYO    "        '行番号
        strSQL = strSQL & "  ,NVL(A.TANTO   ,0 ) AS TANTO  "        '担当者ｺｰﾄﾞ
        strSQL = strSQL & "  ,NVL(E.NM   ,' '  ) AS TANTO_NM "      '担当者名称

        strSQL = strSQL & "  ,NVL(A.BUMON   ,0 ) AS BUMON    "      '部門ｺｰﾄﾞ
        strSQL = strSQL & "  ,NVL(C.NM     ,' ') AS BUMON_NM "      '部門名称
        strSQL = strSQL & "  ,NVL(A.ABUMON  ,0 ) AS ABUMON   "      'A部門ｺｰﾄﾞ
        strSQL = strSQL & "  ,NVL(D.NM     ,' ') AS ABUMON_NM"      'A部門名称
        strSQL = strSQL & "  ,NVL(A.KOSU    ,0 ) AS KOSU   "        '個数
        strSQL = strSQL & "  ,NVL(A.DKIN    ,0 ) AS DKIN   "        'D金額
        strSQL = strSQL & "  ,NVL(A.UKIN    ,0 ) AS UKIN   "        'U金額
        strSQL = strSQL & "  ,NVL(A.DKEI    ,0 ) AS DKEI   "        'D計
        strSQL = strSQL & "  ,NVL(A.UKEI    ,0 ) AS UKEI   "        'U計
        strSQL = strSQL & "  ,NVL(A.MEMO  ,' ' ) AS MEMO "   '行別備考
        strSQL = strSQL & " FROM IDOTZ A, TENPO B, BUMON C, BUMON D, TANTO E"
        strSQL = strSQL & " WHERE "
        strSQL = strSQL & "       A.KAISYA = " & gintIni会社
        strSQL = strSQL & "  AND A.KUBN   = " & intKUBN.ToString

        With gobjIDOTZ
            ' All five key parts come from mudtKey, which must describe the loaded voucher.
            strSQL = strSQL & "  AND A.S_DATE   = " & .mudtKey.intS_DATE
            strSQL = strSQL & "  AND A.TENPO   = " & .mudtKey.intTENPO
            strSQL = strSQL & "  AND A.SEQ   = " & .mudtKey.intSEQ
            strSQL = strSQL & "  AND A.DDATE   = " & .mudtKey.intDDATE
            strSQL = strSQL & "  AND A.DENP   = " & .mudtKey.intDENP
        End With


        strSQL = strSQL & "  AND A.KAISYA = B.KAISYA(+)"
        strSQL = strSQL & "  AND A.TENPO = B.CD(+)"

        strSQL = strSQL & "  AND A.KAISYA = C.KAISYA(+)"
        strSQL = strSQL & "  AND A.BUMON  = C.CD(+)"
        strSQL = strSQL & "  AND A.KAISYA = D.KAISYA(+)"
        strSQL = strSQL & "  AND A.ABUMON = D.CD(+)"
        strSQL = strSQL & "  AND A.KAISYA = E.KAISYA(+)"
        strSQL = strSQL & "  AND A.TANTO = E.CD(+)"
        strSQL = strSQL & "   AND (A.DELDATE = 0 OR A.DELDATE = 99999999)"
        strSQL = strSQL & " ORDER BY A.TENPO, A.DDATE, A.DENP, A.GYO "

        Return strSQL
    End Function
    '==========================================================================================
    '   画面初期処理
    '==========================================================================================
    Private Sub subInit_HeadPanel()
        '
        With Me.CntHP
            ' Head-panel slots: 0 title, 1 and 2 name and version, 3 and 4 shop label and code, 5
            ' and 6 terminal, 7 and 8 担当者 label and code; slot 9 receives the 担当者 name in
            ' subTANTO_OK.
            .mcntHP_Init()
            '-------------------------------------------------
            ' 名称
            '-------------------------------------------------
            .mcntHP_NAME(0) = mXml画面定義.XmlTitle
            .mcntHP_NAME(1) = gstrName
            .mcntHP_NAME(2) = gstrVER
            '-------------------------------------------------
            ' 店舗
            '-------------------------------------------------
            .mcntHP_NAME(3) = mXml画面定義.XmlTENPO & "番号:"
            .mcntHP_NAME(4) = gintIni店舗.ToString
            '-------------------------------------------------
            ' 端末番号
            '-------------------------------------------------
            .mcntHP_NAME(5) = "端末番号:"
            .mcntHP_NAME(6) = gintIni端末.ToString
            '-------------------------------------------------
            ' 担当者
            '-------------------------------------------------
            .mcntHP_NAME(7) = mXml画面定義.XmlTANTO & ":"
            ' Slot 8 is the text subTANTO_Get reads as the code to check.
            .mcntHP_NAME(8) = glngIni担当者.ToString
        End With
        '-----------------------------------------------------------
        ' Mainフォーム PROPERTY
        '-----------------------------------------------------------
        With Me
            '------------------------------------------------
            ' 最大化・最小化ボタン
            ' 閉じるボタン
            '------------------------------------------------
            .MaximizeBox = False
            .MinimizeBox = False
            ' The title-bar buttons are removed; F1 (終了) closes the form through Me.Close.
            Me.ControlBox = False
            '------------------------------------------------
            .StartPosition = FormStartPosition.CenterScreen
            ' KeyPreview lets frmMT0402_KeyDown see F keys, Shift and arrows before the focused
            ' control.
            .KeyPreview = True
            ' The window title is MT0402 followed by the XML title with its spaces removed.
            .Text = "MT0402" & Replace(.CntHP.mcntHP_NAME(0), " ", "")
            '------------------------------------------------
            .lblPrnTitle.BorderStyle = BorderStyle.None
            .lblPrinter.BorderStyle = BorderStyle.None
            .lbl処理区分.BorderStyle = BorderStyle.None

        End With
        '-----------------------------------------------------------
        ' htControl List：Key関連　Hedda 内　Controls Array list
        '-----------------------------------------------------------
        With Me
            ' Each Tag is read back in HeddaControl_GotFocus as an index into gudt項目Data, so the
            ' KeyCtrl values must equal the slots 2 to 8 used in mctrlKey below.
            .chkPrint.Tag = KeyCtrl.伝票印刷
            .txtOutTenpo.Tag = KeyCtrl.店舗
            .txtTanto.Tag = KeyCtrl.担当者
            .txtBiko.Tag = KeyCtrl.備考
            .txtSDate.Tag = KeyCtrl.処理日付
            .txtDDate.Tag = KeyCtrl.伝票日付
            .txtDenp.Tag = KeyCtrl.伝票番号

            ' mctrlKey slots 2 to 8 line up with gudt項目Data slots 2 to 8, letting
            ' subInit_KeyControl, subSetFocus_KeyControl and the header checks walk the header by
            ' index; slots 0 and 1 stay empty.
            mctrlKey(2) = .chkPrint
            mctrlKey(3) = .txtOutTenpo
            mctrlKey(4) = .txtTanto
            mctrlKey(5) = .txtBiko
            mctrlKey(6) = .txtSDate
            mctrlKey(7) = .txtDDate
            mctrlKey(8) = .txtDenp
        End With
    End Sub

    ''' <summary>
    ''' Sets the label, caption and colours of each used key and its starting state, then copies
    ''' states 1 to 24 back into blnFkeyUse; at start only 終了, 担当 and 設定 are on.
    ''' </summary>
    Private Sub subInit_FuncPanel(ByRef blnFkeyUse() As Boolean)
        Dim i As Integer
        '
        With Me.CntFP
            .mcntFP_Init()
            ' Slot 0 belongs to no key and is set on.
            .mcntFPintF_FUNC(0) = True

            .mcntFPintF_FUNC(F終了) = True
            .mcntFPstrL_NAME(F終了) = "F1"
            .mcntFPstrB_NAME(F終了) = "終了"
            .mcntFPcolBColor(F終了) = Color.LightCoral
            .mcntFPcolFColor(F終了) = Color.Black
            '------------------------------------
            .mcntFPintF_FUNC(F中止) = False
            .mcntFPstrL_NAME(F中止) = "F3"
            .mcntFPstrB_NAME(F中止) = "中止"
            .mcntFPcolBColor(F中止) = Color.LightPink
            .mcntFPcolFColor(F中止) = Color.Red
            '------------------------------------
            .mcntFPintF_FUNC(Fフリー) = False
            .mcntFPstrL_NAME(Fフリー) = "F5"
            .mcntFPstrB_NAME(Fフリー) = ""
            .mcntFPcolBColor(Fフリー) = gcolBフリー
            .mcntFPcolFColor(Fフリー) = gcolFフリー
            '------------------------------------
            .mcntFPintF_FUNC(F新規) = False
            .mcntFPstrL_NAME(F新規) = "F6"
            .mcntFPstrB_NAME(F新規) = "新規"
            .mcntFPcolBColor(F新規) = gcolB新規
            .mcntFPcolFColor(F新規) = gcolF新規
            '------------------------------------
            .mcntFPintF_FUNC(F変更) = False
            .mcntFPstrL_NAME(F変更) = "F7"
            .mcntFPstrB_NAME(F変更) = "変更"
            .mcntFPcolBColor(F変更) = gcolB変更
            .mcntFPcolFColor(F変更) = gcolF変更
            '------------------------------------
            .mcntFPintF_FUNC(F削除) = False
            .mcntFPstrL_NAME(F削除) = "F8"
            .mcntFPstrB_NAME(F削除) = "削除"
            .mcntFPcolBColor(F削除) = gcolB削除
            .mcntFPcolFColor(F削除) = gcolF削除
            '------------------------------------
            .mcntFPintF_FUNC(F印刷) = False
            .mcntFPstrL_NAME(F印刷) = "F9"
            .mcntFPstrB_NAME(F印刷) = "印刷"
            .mcntFPcolBColor(F印刷) = gcolB印字
            .mcntFPcolFColor(F印刷) = gcolF印字
            '------------------------------------
            .mcntFPintF_FUNC(F検索) = False
            .mcntFPstrL_NAME(F検索) = "F11"
            .mcntFPstrB_NAME(F検索) = "検索"
            .mcntFPcolBColor(F検索) = Color.LightGray
            .mcntFPcolFColor(F検索) = Color.Black
            '------------------------------------
            .mcntFPintF_FUNC(F実行) = False
            .mcntFPstrL_NAME(F実行) = "F12"
            .mcntFPstrB_NAME(F実行) = "実行"
            .mcntFPcolBColor(F実行) = Color.WhiteSmoke
            .mcntFPcolFColor(F実行) = Color.DarkGreen
            '------------------------------------
            .mcntFPintF_FUNC(F担当) = True
            ' The caption of slot 13 follows the configured 担当者 name.
            .mcntFPstrL_NAME(F担当) = "F1 "
            .mcntFPstrB_NAME(F担当) = mXml画面定義.XmlTANTO
            .mcntFPcolBColor(F担当) = Color.LightGray
            .mcntFPcolFColor(F担当) = Color.Black
            '------------------------------------
            .mcntFPintF_FUNC(F設定) = True
            .mcntFPstrL_NAME(F設定) = "F5 "
            .mcntFPstrB_NAME(F設定) = "設定"
            .mcntFPcolBColor(F設定) = Color.LightGray
            .mcntFPcolFColor(F設定) = Color.Black

            '------------------------------------
            For i = 1 To 24
                ' The copy-back keeps mblnFkeyUse equal to the panel defaults until sub画面初期化
                ' changes it.
                blnFkeyUse(i) = .mcntFPintF_FUNC(i)
            Next
        End With

    End Sub
    '==========================================================================================
    '   データーグリッド：部門Control
    '==========================================================================================
    Private Sub subSet_MrsPropaty()
        ' Prepares mrsMEISAI: alternating row colours, Enter acting as Tab, no user-added rows,
        ' the column range for the double-click search, hidden DKIN cells when gintIni下代表示 is 0,
        ' and captions built from the BUMON name.
        Dim posWidth As Integer

        Dim myKeyAction(0) As MKeyAction
        Dim colColors(1) As Color
        Dim aCol(0) As Integer

        With mrsMEISAI

            colColors(0) = Color.White
            colColors(1) = Color.FromArgb(192, 255, 255)
            .AlternateMRowColor = True
            .MRowColorPattern = colColors

            ' Enter is bound to the Tab action, so Enter moves between cells rather than down a
            ' row.
            myKeyAction(0) = MKeyAction.Tab
            .Shortcuts.Add(Keys.Enter, myKeyAction)
            '改行で最終列の時に次の行[0]ではなく次の列[1]に移動する
            aCol(0) = -1
            .Shortcuts.Add(Keys.F4, aCol)
            .KeepHighlighted = False
            .EditType = EditType.MREdit
            .HighlightEditText = True
            .ExitOnArrows = True
            ' Rows are added only by fncCheckSet_MrsValue, after a valid destination code on the
            ' last row.
            .AllowUserToAddMRows = False
            posWidth = .RowHeaders.GetColumnWidth(0)
            ' The first data column starts after the row header; e.g. a 40-pixel row header and an
            ' 80-pixel column give the range 40 to 120 used by mrsMEISAI_DoubleClick.
            Me.mintPosX1_mrsBUMON = posWidth
            Me.mintPosX2_mrsBUMON = mintPosX1_mrsBUMON + .ColumnHeaders(0, 0).Size.Width

            ' With gintIni下代表示 at 0, template cell (3,1) cannot be activated, cells (3,1) and
            ' (4,1) and their headers lose their text, lblDKEI and lblTDkei are hidden, and
            ' subDisp_MeisaiArray and subDisp_MrsGrid skip DKIN and DKEI.
            If gintIni下代表示 = 0 Then
                Dim objTemplate As Template
                objTemplate = Me.mrsMEISAI.Template
                objTemplate.Cells(3, 1).CanActivate = False
                objTemplate.Cells(3, 1).Text = ""
                objTemplate.Cells(4, 1).Text = ""
                ' The changed template is assigned back so the grid uses it.
                Me.mrsMEISAI.Template = objTemplate
                .ColumnHeaders(3, 1).Value = ""
                .ColumnHeaders(4, 1).Value = ""
                lblDKEI.Visible = False
                lblTDkei.Visible = False
            End If

            ' Runs after subCheckMasterName, so XmlBUMON is never Nothing here.
            .ColumnHeaders(0, 0).Caption = "振替元" & mXml画面定義.XmlBUMON & "*"
            .ColumnHeaders(0, 1).Caption = "振替先" & mXml画面定義.XmlBUMON & "*"
            .ColumnHeaders(1, 0).Caption = mXml画面定義.XmlBUMON & "名称"
        End With

    End Sub
    '==========================================================================================
    '
    '   XML 運用　定義読み込み
    '   Form-load 時 & 設定変更時 
    '
    '==========================================================================================
    Private Sub subXml_画面定義_Read()
        ' Any failure while deserialising or applying the file ends the program after this
        ' message, since the screen cannot be built without it.
        Const C_MESSAGE As String = "運用設定情報の取得エラー" & vbCrLf & _
                                    "プログラムを終了します"

        Dim strFilePath As String = gstrAPL_PATH & C_FILE_MyXML
        Dim serializer As New XmlSerializer(GetType(XmlData))
        ' Read with Encoding.Default, matching subSaveMyXML.
        Dim sr As New System.IO.StreamReader(strFilePath, System.Text.Encoding.Default)

        'XMLファイルから読み込み、逆シリアル化する
        Try
            ' Deserialize replaces the whole structure, so names missing from the file come back
            ' as Nothing.
            mXml画面定義 = CType(serializer.Deserialize(sr), XmlData)
            sr.Close()
            '----------------------------------------------------------------------
            ' 項目Data
            ' ===========================>
            '----------------------------------------------------------------------
            subXml_to_項目Data()
            ' sub画面項目セット処理 runs inside the Try, so a bad field in any slot also ends the program.
            sub画面項目セット処理()

        Catch ex As Exception
            ' The reader is closed on both paths before End.
            sr.Close()
            MessageBox.Show(C_MESSAGE, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End
        End Try
    End Sub
    '==========================================================================================
    '   XML 定義 gudt項目Dataへセット
    '==========================================================================================
    Private Sub subXml_to_項目Data()

        ' Slots 0 and 1 carry only a name (title and printer); slots 2 to 8 are parsed from their
        ' comma lines.
        gudt項目Data(0).strName = mXml画面定義.XmlTitle
        gudt項目Data(1).strName = mXml画面定義.XmlMyPrinter

        Dim strData() As String
        '------------------------------------------------------------------------------------
        strData = Split(mXml画面定義.Xml伝票印刷, ",")
        ' The order of XML fields and slot numbers matches subSaveMyXML and mctrlKey.
        sub各項目定義変換処理(strData, 2)
        strData = Split(mXml画面定義.Xml店舗, ",")
        sub各項目定義変換処理(strData, 3)
        strData = Split(mXml画面定義.Xml担当者, ",")
        sub各項目定義変換処理(strData, 4)
        strData = Split(mXml画面定義.Xml備考, ",")
        sub各項目定義変換処理(strData, 5)
        strData = Split(mXml画面定義.Xml処理日付, ",")
        sub各項目定義変換処理(strData, 6)
        strData = Split(mXml画面定義.Xml伝票日付, ",")
        sub各項目定義変換処理(strData, 7)
        strData = Split(mXml画面定義.Xml伝票番号, ",")
        sub各項目定義変換処理(strData, 8)
    End Sub

    ''' <summary>
    ''' Expects at least nine fields: fewer raise an index error, and non-numeric level, init,
    ''' index, tab-stop or focus text fails the implicit Integer conversion; called from
    ''' subXml_画面定義_Read, both reach its Catch.
    ''' </summary>
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        With gudt項目Data(intI)
            .strName = strData(0)
            .intLevel = strData(1)
            .intInit = strData(2)
            .intIndex = strData(3)
            .intTabStop = strData(4)
            .intFocus = strData(5)
            ' Trim undoes the left padding added by fncMake1Line.
            .strNewSet = strData(6).Trim                      'データ前半固定長のため
            .strMemo1 = strData(7).Trim.TrimEnd
            .strMemo2 = strData(8).TrimEnd
        End With
    End Sub

    '==========================================================================================
    '   項目Data XML定義 Display画面項目セット処理 名称　表示　項目順　入力順　ラベルセット
    '==========================================================================================
    Private Sub sub画面項目セット処理()

        ' Only the shop and 担当者 rows have a third label for the looked-up name, and chkPrint has
        ' no caption label.
        With Me
            Call subSet画面項目属性(2, Nothing, .chkPrint, Nothing)
            Call subSet画面項目属性(3, .lblOutTenpoCD, .txtOutTenpo, .lblOutTenpoNM)
            Call subSet画面項目属性(4, .lblTantoCD, .txtTanto, .lblTantoNM)
            Call subSet画面項目属性(5, .lblBiko, .txtBiko)
            Call subSet画面項目属性(6, .lblSDate, .txtSDate)
            Call subSet画面項目属性(7, .lblDDate, .txtDDate)
            Call subSet画面項目属性(8, .lblDenp, .txtDenp)
        End With
    End Sub
    ''' <summary>
    ''' Hides the caption, control and name label first, then shows them again only when the slot's
    ''' level passes; TabIndex and TabStop are taken from the slot only for shown fields.
    ''' </summary>
    Private Sub subSet画面項目属性(ByVal intI As Integer, _
                          ByVal lbl項目名 As Label, _
                          ByVal NnsTxt As Control, _
                          Optional ByVal lblコメント As Label = Nothing)

        '-------------------------------------------
        If Not (lbl項目名 Is Nothing) Then
            lbl項目名.Visible = False
        End If
        '-------------------------------------------
        NnsTxt.Visible = False
        If lblコメント IsNot Nothing Then
            lblコメント.Visible = False
        End If

        With gudt項目Data(intI)
            ' A level of 0 or less keeps the field hidden for everyone.
            If 0 < .intLevel Then
                ' Shown when the field level reaches either the terminal level or the 担当者 level;
                ' e.g. field level 2, terminal level 3 and 担当者 level 1 gives 2 >= 1, so the field
                ' is shown.
                If .intLevel >= gintIni端末Level Or .intLevel >= gintIni担当Level Then
                    If lbl項目名 IsNot Nothing Then
                        lbl項目名.Visible = True            ' disp　True   False = Visible Default
                    End If
                    NnsTxt.Visible = True
                    If lbl項目名 IsNot Nothing Then
                        lbl項目名.Text = Trim(.strName)     'Label -> text
                    End If
                    NnsTxt.TabIndex = .intIndex
                    ' An Integer assigned to the Boolean TabStop is True for any nonzero value.
                    NnsTxt.TabStop = .intTabStop
                    If lblコメント IsNot Nothing Then
                        lblコメント.Visible = True
                    End If
                End If
            End If
        End With

    End Sub
    '============================================================================
    '   画面　KEY & DATA関連　CONTROL
    '============================================================================

    Private Sub subNextCtrl_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles chkPrint.KeyDown

        ' Enter on chkPrint moves focus to the next control in tab order.
        If e.KeyCode = Keys.Enter Then
            Call SelectNextControl(Me.ActiveControl, True, True, True, True)
        End If

    End Sub
    Private Sub txtDenp_KeyDown(sender As Object, e As KeyEventArgs) Handles txtDenp.KeyDown
        '==========================================
        If e.KeyCode = Keys.Enter Then
            ' Enter does nothing in 新規, where the field is disabled; in 変更 and 削除 it looks the
            ' voucher up without its date (fncGet_1伝票(False)), which is why fncCheck_HeddaKey検索
            ' does not require the date.
            Select Case genmMode
                Case 処理Mode.新規

                Case 処理Mode.変更, 処理Mode.削除
                    ' 必須項目チェック
                    If Not (Me.fncCheck_HeddaKey検索) Then
                        Exit Sub                                       'ENDチェック　ERROR
                    End If
                    If fncGet_1伝票(False) Then
                        sub表示_1伝票()

                    End If
            End Select
        End If

        '======================================
    End Sub


    '------------------------------------------------
    ' 新規　明細入力開始
    '------------------------------------------------
    Private Sub sub新規表入力()
        '------------------------------------------------
        ' 必須チェック
        '------------------------------------------------
        If Not (Me.fncCheck_HeddaKeyValue) Then Exit Sub
        ' Reached from Enter in txtDDate in 新規 mode; once the header and duplicate checks pass,
        ' the shop is locked, the first grid row created and the key set switched to entry mode.
        Dim strMessage As String
        '------------------------------------------------
        ' 重複チェック
        '------------------------------------------------
        If 0 < fncGetDenpCount(True) Then
            strMessage = "既にこの伝票はあります。" & _
                         " 処理を中止します。"
            MessageBox.Show(strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        '------------------------------------------------
        ' 先頭行に入力  
        '------------------------------------------------
        Me.txtOutTenpo.Enabled = False
        ' The shop is fixed from here on because it is part of the voucher key built in
        ' fncMake振替Data.
        Me.cboOutTenpo.Enabled = False

        ' A new voucher starts with one row captioned "*"; a grid that already has rows is kept as
        ' it is.
        If mrsMEISAI.MaxMRows = 0 Then
            mrsMEISAI.MaxMRows = 1
            mrsMEISAI.RowHeaders(0, 0, 0).Caption = "*"
        End If
        ' Turns off 終了, the mode keys and 設定, and turns 実行 on.
        sub処理区分Fkey設定(genmMode)
        Me.mrsMEISAI.Focus()
        ' End followed by Home leaves the active cell at the grid's Home position.
        mrsMEISAI.KeyAction(MKeyAction.End)
        mrsMEISAI.KeyAction(MKeyAction.Home)
        ' 行移動終わり
        '------------------------------------------------
    End Sub

    '------------------------------------------------
    ' 振り分ける店舗名称取得　KEY UP  移動コードLeave
    '------------------------------------------------
    Private Sub txtOutTenpo_Validated(sender As Object, e As System.EventArgs) Handles txtOutTenpo.Validated
        ' The code text is converted with fncCheck_CInt and looked up in gdtbTENPO; an unknown
        ' code shows whatever fncGetNM_MyTable returns, which other checks compare with "未登録".
        Me.lblOutTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, fncCheck_CInt(Me.txtOutTenpo.Text))
        Me.lblOutTenpoNM.Refresh()
    End Sub
    '------------------------------------------------
    ' 担当者名称取得表示
    '------------------------------------------------
    Private Sub txtTanto_Validated(sender As Object, e As System.EventArgs) Handles txtTanto.Validated
        Me.lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, fncCheck_CInt(Me.txtTanto.Text))
        Me.lblTantoNM.Refresh()
    End Sub
    '------------------------------------------------
    ' 存在チェック　存在時の名称　Return
    '------------------------------------------------
    Private Function fncGetNM(ByVal bln未登録_許可 As Boolean, _
                        ByVal sender As Object, _
                        ByRef strNM As String, _
                        ByVal dtb As DataTable) As Integer

        ' Returns 1 when the code is found and strNM receives the name, -1 when it is not found,
        ' and 0 when the check is skipped or the text is empty.
        Dim objNNS As NnsTextBox.NnsTextBox = CType(sender, NnsTextBox.NnsTextBox)
        Dim varCD As Object
        Dim strNMM As String = ""

        fncGetNM = 0
        mblnERR_On = True
        ' Nothing is looked up while mblnChk_Cancel is set or while the NnsTextBox already reports
        ' an out-of-range value.
        If mblnChk_Cancel Or objNNS.NnsErrValue Then
            '初期値取得処理　または　数値範囲外　NNS返値
        ElseIf objNNS.Text = "" Then                                'cntrol Class property
            objNNS.Focus()
            mblnERR_On = True                                       '空白処理なし
        Else
            '----------------------------------------
            varCD = objNNS.Text
            strNMM = fncGetNM_MyTable(dtb, varCD)
            '----------------------------------------------------
            If strNMM <> "未登録" Then
                objNNS.Text = varCD.ToString
                mblnERR_On = False
                strNM = strNMM
                fncGetNM = 1
            Else
                '************************
                'CASE  未登録
                '************************
                fncGetNM = -1
                ' With bln未登録_許可 an unknown code passes; otherwise the text is selected and the
                ' field keeps focus.
                If bln未登録_許可 Then                              'TYPE 2 = 未登録の場合 OK
                    mblnERR_On = False
                Else
                    objNNS.SelectAll()
                    objNNS.Focus()
                    mblnERR_On = True
                End If
            End If
        End If
        mblnChk_Cancel = False
    End Function
    '==========================================================================================
    '   HEADERTY     初期化処理から予め代入するデータ処理
    '==========================================================================================
    Private Sub subInit_KeyControl(ByVal bln初期化 As Boolean)
        ' Writes initial values into header slots 2 to 8: with bln初期化 True every slot is written,
        ' otherwise only slots whose intInit is above 0, so the other fields keep what the user
        ' typed.
        Dim i As Integer
        '------------------------------------------------
        ' 処理
        '------------------------------------------------
        For i = 2 To 8
            With Me
                If 0 < gudt項目Data(i).intInit Or bln初期化 Then
                    ' Raised before writing so handlers that test mblnChk_Cancel stay quiet;
                    ' cleared once the loop ends.
                    mblnChk_Cancel = True
                    Select Case i
                        Case 2
                            ' strNewSet is converted to Boolean implicitly, so it must hold text
                            ' such as "True", "False" or a number.
                            chkPrint.Checked = gudt項目Data(i).strNewSet
                        Case 3
                            ' Same rule as subInitDB: any gintIni処理店舗 other than 99999 is written,
                            ' otherwise gintIni店舗.
                            If gintIni処理店舗 <> 99999 Then
                                mctrlKey(i).Text = gintIni処理店舗.ToString
                                Me.lblOutTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, gintIni処理店舗)
                            Else
                                mctrlKey(i).Text = gintIni店舗.ToString
                                Me.lblOutTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, gintIni店舗)
                            End If
                        Case 4
                            mctrlKey(i).Text = glngIni担当者.ToString
                            Me.lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, glngIni担当者)
                        ' A strNewSet that fncCheck_CInt reads as 0 leaves the date blank; any
                        ' other value fills in today's date as yyyy/MM/dd.
                        Case 6, 7
                            If fncCheck_CInt(gudt項目Data(i).strNewSet) = 0 Then
                                mctrlKey(i).Text = ""
                            Else
                                mctrlKey(i).Text = Format(Today, "yyyy/MM/dd")
                            End If
                        ' Slots 5 and 8 (txtBiko and txtDenp) take strNewSet as plain text, which
                        ' is why 中止 and 新規 rewrite txtDenp afterwards.
                        Case Else
                            mctrlKey(i).Text = gudt項目Data(i).strNewSet
                    End Select
                End If
            End With
        Next
        '------------------------------------------------
        ' OK
        '------------------------------------------------
        mblnChk_Cancel = False
    End Sub

    '==========================================================================================
    '   操作対象の設定
    '==========================================================================================
    Private Sub subSetFocus_KeyControl()
        ' Focuses the first header slot from 3 to 8 whose intFocus is above 0, and the 担当者 field
        ' (slot 4) when none is marked.
        Dim i As Integer
        '------------------------------------------------
        ' 処理
        '------------------------------------------------
        mblnChk_Cancel = True
        For i = 3 To 8
            With Me
                If gudt項目Data(i).intFocus > 0 Then                        'focus
                    mctrlKey(i).Focus()
                    mblnChk_Cancel = False                                  'END
                    Exit Sub
                End If
            End With
        Next
        mctrlKey(4).Focus()
        mblnChk_Cancel = False
    End Sub
    '==========================================================================================
    '   HEADER BLANK チェック  担当者存在チェック
    '==========================================================================================
    Private Function fncCheck_HeddaKeyValue() As Boolean
        ' Checks that the required header fields are filled, with 備考 optional, that shop and 担当者
        ' exist in their masters, and that the voucher number is not 0; the first problem found
        ' gets a message and focus.
        Dim strMessage As String = ""
        Dim i As Integer
        '----------------------------------------
        ' HEDDA KEY  INPUT CHECK
        '----------------------------------------
        For i = 3 To 8
            If i <> 5 Then      'Biko
                ' When a blank is found, Exit For keeps i at that slot so the focus call below
                ' reaches the right control; with no blank the loop ends with i at 9 and no
                ' message.
                If mctrlKey(i).Text = "" Then
                    Select Case i
                        Case 3
                            strMessage = mXml画面定義.XmlTENPO & "番号の入力がありません"
                        Case 4
                            strMessage = mXml画面定義.XmlTANTO & "の入力がありません"
                        Case 6
                            strMessage = "処理日の入力がありません"
                        Case 7
                            strMessage = "伝票日付の入力がありません"
                        Case 8
                            strMessage = "伝票番号の入力がありません"
                    End Select
                    Exit For
                End If
            End If
        Next
        '---------------------------------------
        ' 伝票番号関連 check
        '---------------------------------------
        If strMessage <> "" Then
            MessageBox.Show(strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            mctrlKey(i).Focus()
            Return False
        End If
        '---------------------------------------
        ' MasterCheck
        '---------------------------------------
        If fncGetNM_MyTable(gdtbTENPO, CInt(txtOutTenpo.Text)) = "未登録" Then
            ' CInt needs numeric shop and 担当者 text here; i is set to the slot that should get
            ' focus.
            strMessage = mXml画面定義.XmlTENPO & "番号の登録がありません"
            i = 3
        End If
        ' The 担当者 master is checked only when the shop passed.
        If strMessage = "" Then
            If fncGetNM_MyTable(gdtbTANTO, CInt(txtTanto.Text)) = "未登録" Then
                strMessage = mXml画面定義.XmlTANTO & "番号の登録がありません"
                i = 4
            End If
        End If
        If strMessage <> "" Then
            MessageBox.Show(strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            mctrlKey(i).Focus()
            Return False
        End If
        '-------------------------------------
        If CInt(mctrlKey(8).Text.Trim) = 0 Then
            ' A voucher number of 0 fails without any message.
            Return False
        End If
        Return True
    End Function
    '==========================================================================================
    '   HEADER BLANK チェック　検索用
    '==========================================================================================
    Private Function fncCheck_HeddaKey検索() As Boolean
        ' Lighter check used before a lookup: only shop, processing date and voucher number are
        ' required, and a value that fncCheck_CLng reads as 0 counts as missing.
        Dim strMessage As String = ""
        Dim i As Integer
        '----------------------------------------
        ' HEDDA KEY  INPUT CHECK
        '----------------------------------------
        For i = 3 To 8
            If i <> 5 Then      'Biko
                ' 担当者 and voucher date are skipped because the Enter lookup does not use them.
                If i <> 4 AndAlso i <> 7 Then   '担当と伝票日付
                    If fncCheck_CLng(mctrlKey(i).Text) = 0 Then
                        Select Case i
                            Case 3
                                strMessage = mXml画面定義.XmlTENPO & "番号の入力がありません"
                            Case 6
                                strMessage = "処理日の入力がありません"
                            Case 8
                                strMessage = "伝票番号の入力がありません"
                        End Select
                        Exit For
                    End If
                End If
            End If
        Next
        '---------------------------------------
        ' 伝票番号関連 check
        '---------------------------------------
        If strMessage <> "" Then
            MessageBox.Show(strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            mctrlKey(i).Focus()
            Return False
        End If
        Return True

    End Function
    Private Sub HeddaControl_GotFocus(sender As Object, e As System.EventArgs) Handles txtDenp.GotFocus, txtBiko.GotFocus, txtDDate.GotFocus, txtSDate.GotFocus, chkPrint.GotFocus, txtTanto.GotFocus, txtOutTenpo.GotFocus

        Dim intI As Integer
        ' A set gblnFlgGuidMsg残す lets one focus change pass without replacing the status line, and
        ' is then cleared.
        If gblnFlgGuidMsg残す Then
            gblnFlgGuidMsg残す = False
        Else
            ' The control's Tag is the gudt項目Data slot whose strMemo1 holds the guide text.
            intI = CType(sender, Control).Tag
            '
            CntFP.mcntFPstrMsg = gudt項目Data(intI).strMemo1
            CntFP.cntsubFP_Disp(Fフリー)
        End If

    End Sub
    '=======================================================
    '           MasterINPUT   
    '=======================================================
    Private Sub txtOutTenpo_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtOutTenpo.KeyDown
        Dim lngCD As Long
        ' Master id 3 opens the shop search with a code range of 0 to 999, set in
        ' fnc検索ByMasterGet.
        Const intI = 3
        '
        If e.KeyCode = Keys.Home Then
            ' The search returns -1 when nothing is chosen, and the name label is then refreshed
            ' from the code already in the field; a chosen code also moves focus on through the
            ' Case Else branch of fnc検索ByMasterGet.
            lngCD = fnc検索ByMasterGet(intI, Me.lblOutTenpoNM)
            If lngCD > -1 Then      ' -1　未登録
                Me.txtOutTenpo.Text = lngCD.ToString
            Else
                Me.lblOutTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, fncCheck_CInt(Me.txtOutTenpo.Text))
            End If
        End If
        Me.lblOutTenpoNM.Refresh()
    End Sub
    Private Sub txtOutTenpo_DoubleClick(sender As Object, e As System.EventArgs) Handles txtOutTenpo.DoubleClick, lblOutTenpoCD.Click
        Dim lngCD As Long
        Const intI = 3
        '
        If Me.txtOutTenpo.Enabled Then
            lngCD = fnc検索ByMasterGet(intI, Me.lblOutTenpoNM)
            If lngCD > -1 Then
                Me.txtOutTenpo.Text = lngCD.ToString
                ' After that forward move, the double-click path sets focus on txtTanto
                ' explicitly.
                Me.txtTanto.Focus()
            Else
                Me.lblOutTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, fncCheck_CInt(Me.txtOutTenpo.Text))
                Me.txtOutTenpo.Focus()
            End If
            Me.lblOutTenpoNM.Refresh()
        End If
    End Sub
    Private Sub txtTanto_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtTanto.KeyDown
        Dim lngCD As Long
        ' Positive 14 searches the 担当者 master without the password step that -14 adds.
        Const intI = 14
        '
        If e.KeyCode = Keys.Home Then
            lngCD = fnc検索ByMasterGet(intI, Me.lblTantoNM)
            If lngCD > -1 Then      ' -1　未登録
                Me.txtTanto.Text = lngCD.ToString
            Else
                Me.lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, fncCheck_CInt(Me.txtTanto.Text))
            End If
            Me.lblTantoNM.Refresh()
        End If
    End Sub
    Private Sub txtTanto_DoubleClick(sender As Object, e As System.EventArgs) Handles txtTanto.DoubleClick, lblTantoCD.Click
        Dim lngCD As Long
        Const intI = 14
        '
        If Me.txtTanto.Enabled Then
            lngCD = fnc検索ByMasterGet(intI, Me.lblTantoNM)
            If lngCD > -1 Then
                Me.txtTanto.Text = lngCD.ToString
                Me.txtBiko.Focus()
            Else
                Me.lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, fncCheck_CInt(Me.txtTanto.Text))
                Me.txtTanto.Focus()
            End If
            Me.lblTantoNM.Refresh()
        End If
    End Sub

    Private Sub cboOutTenpo_DropDown(sender As Object, e As EventArgs) Handles cboOutTenpo.DropDown
        ' The combo widens over the name label while open; DropDownClosed takes the same width off
        ' again.
        Me.cboOutTenpo.Width += Me.lblOutTenpoNM.Width
    End Sub

    Private Sub cboOutTenpo_DropDownClosed(sender As Object, e As EventArgs) Handles cboOutTenpo.DropDownClosed
        Me.cboOutTenpo.Width -= Me.lblOutTenpoNM.Width
        ' Closing the list always moves focus to the 担当者 field, whether or not an item was chosen.
        Call Me.txtTanto.Focus()
    End Sub
    Private Sub cboOutTenpo_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles cboOutTenpo.SelectionChangeCommitted
        ' SelectedIndex is used as a row index into gdtbTENPO, so the combo items must be in the
        ' same order as the table rows.
        Me.txtOutTenpo.Text = gdtbTENPO.Rows(cboOutTenpo.SelectedIndex).Item("CD").ToString
        Me.lblOutTenpoNM.Text = gdtbTENPO.Rows(cboOutTenpo.SelectedIndex).Item("NM").ToString
    End Sub

    Private Sub cboTanto_DropDown(sender As Object, e As EventArgs) Handles cboTanto.DropDown
        Me.cboTanto.Width += Me.lblTantoNM.Width
    End Sub

    Private Sub cboTanto_DropDownClosed(sender As Object, e As EventArgs) Handles cboTanto.DropDownClosed
        Me.cboTanto.Width -= Me.lblTantoNM.Width
        Call Me.txtBiko.Focus()
    End Sub

    ''' <summary>
    ''' Same row-index rule as the shop combo, against gdtbTANTO.
    ''' </summary>
    Private Sub cboTanto_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles cboTanto.SelectionChangeCommitted
        Me.txtTanto.Text = gdtbTANTO.Rows(cboTanto.SelectedIndex).Item("CD").ToString
        Me.lblTantoNM.Text = gdtbTANTO.Rows(cboTanto.SelectedIndex).Item("NM").ToString
    End Sub
    '==========================================================================================
    '   日付入力処理 FORM表示
    '==========================================================================================
    Private Sub txtSDate_DoubleClick(sender As Object, e As EventArgs) Handles txtSDate.DoubleClick
        ' subShowCalendar fills the date field; a confirmed pick (mblnOutFlag) moves focus on to
        ' the voucher date.
        subShowCalendar(sender)
        If mFrmMCalender.mblnOutFlag Then Me.txtDDate.Focus()
    End Sub
    Private Sub lblSDate_Click(sender As Object, e As EventArgs) Handles lblSDate.Click
        subShowCalendar(Me.txtSDate)
        If mFrmMCalender.mblnOutFlag Then Me.txtDDate.Focus()
    End Sub
    Private Sub txtSDate_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtSDate.KeyDown

        If e.KeyCode = Keys.Home Then
            subShowCalendar(sender)
            If mFrmMCalender.mblnOutFlag Then Me.txtDDate.Focus()
        End If

    End Sub
    ''' <summary>
    ''' After a confirmed voucher date, focus moves to txtDenp.
    ''' </summary>
    Private Sub txtDDate_DoubleClick(sender As Object, e As EventArgs) Handles txtDDate.DoubleClick
        subShowCalendar(sender)
        If mFrmMCalender.mblnOutFlag Then Me.txtDenp.Focus()
    End Sub
    Private Sub lblDDate_Click(sender As Object, e As EventArgs) Handles lblDDate.Click
        subShowCalendar(Me.txtDDate)
        If mFrmMCalender.mblnOutFlag Then Me.txtDenp.Focus()
    End Sub
    Private Sub txtDDate_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtDDate.KeyDown

        ' Home opens the calendar; Enter starts line entry in 新規 and moves to txtDenp for the
        ' lookup in the other modes.
        If e.KeyCode = Keys.Home Then
            subShowCalendar(Me.txtDDate)
            If mFrmMCalender.mblnOutFlag Then Me.txtDenp.Focus()
        ElseIf e.KeyCode = Keys.Enter Then
            If genmMode = 処理Mode.新規 Then
                ' DoEvents lets pending messages run before sub新規表入力 checks the header values.
                My.Application.DoEvents()
                sub新規表入力()
            Else
                Me.txtDenp.Focus()
            End If
        End If
    End Sub

    '==========================================================================================
    '   データーグリッド  明細MRS
    '==========================================================================================
    Private Sub mrsMEISAI_CellNotify(sender As Object, e As MCellNotifyEventArgs) Handles mrsMEISAI.CellNotify
        '===============================
        Dim intMRow As Integer      'CELL位置
        '---------------------------------------------------------------

        intMRow = Me.mrsMEISAI.ActiveMRowIndex
        ' Only CheckChanged is handled: the handler flips chkDelete itself, mirrors it into
        ' gudtMeisai(row + 1), then recomputes totals, which leave out rows marked 1.
        Select Case e.Name

            Case CellNotifyEvents.CheckChanged
                '-------------------------------
                ' CheckChanged削除フラグ
                '-------------------------------

                If CInt(Me.mrsMEISAI(intMRow, "chkDelete").Value) = 0 Then
                    Me.mrsMEISAI(intMRow, "chkDelete").Value = 1
                    gudtMeisai(intMRow + 1).intchkDelete = 1
                Else
                    Me.mrsMEISAI(intMRow, "chkDelete").Value = 0
                    gudtMeisai(intMRow + 1).intchkDelete = 0
                End If
                subTotal_Mrs()

        End Select

    End Sub
    '==========================================================================================
    '   明細　Cell状態表示
    '==========================================================================================
    Private Sub mrsMEISAI_EnterEdit(sender As Object, e As MEnterEditEventArgs) Handles mrsMEISAI.EnterEdit

        ' Shows a guide for the cell about to be edited; the BUMON texts follow the configured
        ' BUMON name and the chkDelete text depends on the mode.
        Dim strKey As String = mrsMEISAI.ActiveCellKey
        '----------------------------------------------------------------
        Select Case strKey
            Case "BUMON"
                CntFP.mcntFPstrMsg = "振替元の" & mXml画面定義.XmlBUMON & "コードを入力して下さい。"
            Case "ABUMON"
                CntFP.mcntFPstrMsg = "振替先の" & mXml画面定義.XmlBUMON & "コードを入力して下さい。"
            Case "KOSU"
                CntFP.mcntFPstrMsg = "数量を入力して下さい。"
            Case "DKIN"
                CntFP.mcntFPstrMsg = "原単価を確認、入力して下さい。"
            Case "UKIN"
                CntFP.mcntFPstrMsg = "売単価を確認、入力して下さい。"
            Case "chkDelete"
                If genmMode = 処理Mode.新規 Then
                    CntFP.mcntFPstrMsg = "この行を取り消す（登録しない）場合、チェックして下さい"
                Else
                    CntFP.mcntFPstrMsg = "この行を削除する場合、チェックして下さい"
                End If
        End Select
        CntFP.cntsubFP_Disp(Fフリー)
    End Sub

    Private Sub mrsMEISAI_MRowInserted(sender As Object, e As MRowInsertedEventArgs) Handles mrsMEISAI.MRowInserted

    End Sub
    '==========================================================================================
    '   OPTION
    '==========================================================================================
    Private Sub mrsMEISAI_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles mrsMEISAI.KeyDown
        ' Only Home acts; the other listed keys fall through to the grid's own handling.
        If Me.mrsMEISAI.MaxMRows <= 0 Then Exit Sub
        '
        Select Case e.KeyCode

            Case Keys.Left     'left
            Case Keys.Right     'right
            Case Keys.Up     'Up
            Case Keys.Down     'down
            Case Keys.End     'end
            Case Keys.Home     'home

                ' On a BUMON or ABUMON cell, Home opens the BUMON search (master 5, range 0 to
                ' 9999); a pick writes the code and moves from BUMON to ABUMON, or from ABUMON to
                ' KOSU.
                If Me.mrsMEISAI.ActiveCellKey = "BUMON" OrElse _
                   Me.mrsMEISAI.ActiveCellKey = "ABUMON" Then

                    Dim intX As Integer
                    Const intI = 5

                    intX = fnc検索ByMasterGet(intI)
                    If intX > -1 Then      ' -1　未登録
                        Me.mrsMEISAI.ActiveCell.Text = intX.ToString
                        If mrsMEISAI.ActiveCellKey = "BUMON" Then
                            Me.mrsMEISAI.ActiveCellKey = "ABUMON"
                        Else
                            Me.mrsMEISAI.ActiveCellKey = "KOSU"
                        End If
                        ' Handled stops the grid from also moving to its Home cell.
                        e.Handled = True
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Same search as Home, but only when the mouse press recorded in mrsMEISAI_MouseDown fell
    ''' between mintPosX1_mrsBUMON and mintPosX2_mrsBUMON, the first data column whose headers carry
    ''' the 振替元 and 振替先 captions.
    ''' </summary>
    Private Sub mrsMEISAI_DoubleClick(sender As Object, e As EventArgs) Handles mrsMEISAI.DoubleClick
        Dim intX As Integer
        Const intI = 5  '項目№
        '----------------------------------------------------------
        If Me.mrsMEISAI.MaxMRows <= 0 Then Exit Sub
        '
        If (Me.mrsMEISAI.ActiveCellKey = "BUMON" Or Me.mrsMEISAI.ActiveCellKey = "ABUMON") _
           And (mintPosX1_mrsBUMON < mintMouseX And mintMouseX < mintPosX2_mrsBUMON) Then

            intX = fnc検索ByMasterGet(intI)
            If intX > -1 Then
                Me.mrsMEISAI.ActiveCell.Text = intX.ToString
                If mrsMEISAI.ActiveCellKey = "BUMON" Then
                    Me.mrsMEISAI.ActiveCellKey = "ABUMON"
                Else
                    Me.mrsMEISAI.ActiveCellKey = "KOSU"
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs the cell check when a cell is left: on success the row is redrawn from gudtMeisai and
    ''' the totals recomputed, on failure e.Cancel keeps the cell active.
    ''' </summary>
    Private Sub mrsMEISAI_LeaveCell(sender As Object, e As MLeaveCellEventArgs) Handles mrsMEISAI.LeaveCell
        '================================================================================
        ' 同じ列　明細入力後　下げに行く時　その状態を保持　同一伝票セット
        '================================================================================
        Dim intRow As Integer
        Dim bln矢印key As Boolean

        intRow = mrsMEISAI.ActiveMRowIndex
        bln矢印key = False
        '  e.MoveStatusの種類
        'MoveStatus.Empty , Modified, MoveEnter, MoveUp, MoveDown, MoveLeft, MoveRight, 
        'MoveTab, MovePrevPage, MoveNextPage, MoveHome, MoveEnd, MoveCtrlHome, MoveCtrlEnd,
        'MoveDefinedCell, MoveRowEditing
        If e.MoveStatus <> MoveStatus.Modified Then
            ' bln矢印key is True for every move status except Modified; for price cells it lets an
            ' unchanged value skip recalculation.
            bln矢印key = True
        End If
        '
        If fncCheckSet_MrsValue(sender, bln矢印key) Then
            subDisp_MeisaiArray(intRow)
            subTotal_Mrs()
        Else
            e.Cancel = True
        End If

    End Sub
    ''' <summary>
    ''' When the grid loses focus, the active row is checked again only if it holds a source or
    ''' destination code, so leaving from the empty trailing row does nothing.
    ''' </summary>
    Private Sub mrsMEISAI_Validated(sender As Object, e As System.EventArgs) Handles mrsMEISAI.Validated
        Dim bln矢印key As Boolean
        Dim intRow As Integer

        intRow = mrsMEISAI.ActiveMRowIndex
        ' A negative ActiveMRowIndex means there is no active row.
        If intRow < 0 Then Exit Sub
        bln矢印key = True
        If 0 < CInt(Me.mrsMEISAI(intRow, "BUMON").Value) OrElse _
           0 < CInt(Me.mrsMEISAI(intRow, "ABUMON").Value) Then
            If fncCheckSet_MrsValue(sender, bln矢印key) Then
                subDisp_MeisaiArray(intRow)
                subTotal_Mrs()
            Else
                ' Focus is pulled back into the grid only when the failing row is not the last
                ' one.
                If intRow + 1 < mrsMEISAI.MaxMRows Then
                    Me.mrsMEISAI.Focus()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Validates the active cell and stores it in gudtMeisai(row + 1), returning False to keep the
    ''' user in the cell; price cells recalculate only when the value changed or the cell was left
    ''' with a Modified status.
    ''' </summary>
    Private Function fncCheckSet_MrsValue(ByVal sender As Object, ByVal bln矢印key As Boolean) As Boolean
        '-------------------------------------------------------------------
        Dim strMessage As String
        Dim intMRow As Integer      'CELL位置
        '-------------------------------------------------------------------
        '
        intMRow = mrsMEISAI.ActiveMRowIndex
        strMessage = ""

        ' Row index 100 is the 101st row; its content is deleted and the move refused, so at most
        ' 100 lines can be entered.
        If 100 <= intMRow Then
            strMessage = "登録は最大 " & CStr(100) & "行までです。" & _
                         "  追加出来ません。"
            MessageBox.Show(strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            mrsMEISAI.KeyAction(MKeyAction.DeleteRowContent)
            Return False
        End If
        ' Grid row r uses slot r + 1, so the arrays need more slots than rows; e.g. length 6 (0 to
        ' 5) grows to 0 to 11 when MaxMRows reaches 6, and gudtIniValue is kept the same size.
        If gudtMeisai.Length <= mrsMEISAI.MaxMRows Then
            ReDim Preserve gudtMeisai(mrsMEISAI.MaxMRows + 5)
            ReDim Preserve gudtIniValue(mrsMEISAI.MaxMRows + 5)
        End If

        Dim decDKINN As Decimal
        Dim decUKINN As Decimal


        Select Case Me.mrsMEISAI.ActiveCellKey

            Case "BUMON"                                    'BUMON CODE GET
                ' A 0 on the last, blank row is accepted without lookup, as is an unchanged
                ' nonzero code, so leaving a cell again does not repeat the query.
                If intMRow = Me.mrsMEISAI.MaxMRows - 1 AndAlso Me.mrsMEISAI.ActiveCell.Text = "0" Then
                    Return True
                ElseIf gudtMeisai(intMRow + 1).intBUMON = CInt(Me.mrsMEISAI.ActiveCell.Text) AndAlso _
                    Me.mrsMEISAI.ActiveCell.Text <> "0" Then
                    Return True
                End If
                If Not (fncCell_BUMON(intMRow)) Then
                    Return False
                End If
                '--------------------------------------------------------------------------------
            Case "ABUMON"                                   'ABUMON CODE GET
                ' Same shortcuts as BUMON; in addition the destination code may not equal the
                ' source code.
                If intMRow = Me.mrsMEISAI.MaxMRows - 1 AndAlso Me.mrsMEISAI.ActiveCell.Text = "0" Then
                    Return True
                ElseIf gudtMeisai(intMRow + 1).intABUMON = CInt(Me.mrsMEISAI.ActiveCell.Text) AndAlso _
                    Me.mrsMEISAI.ActiveCell.Text <> "0" Then
                    Return True
                ElseIf gudtMeisai(intMRow + 1).intBUMON = CInt(Me.mrsMEISAI.ActiveCell.Text) Then
                    strMessage = "振替元" & mXml画面定義.XmlBUMON & "と同じです"
                    MessageBox.Show(strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End If
                If Not (fncCell_BUMON(intMRow)) Then
                    Return False
                End If
                '新行追加処理  
                If intMRow + 1 = Me.mrsMEISAI.MaxMRows AndAlso Me.mrsMEISAI.MaxMRows <= 100 Then
                    ' A valid destination on the last row numbers that row and appends a new "*"
                    ' row; e.g. with MaxMRows 1, row 0 is captioned "1", MaxMRows becomes 2 and
                    ' row 1 gets "*".
                    mrsMEISAI.RowHeaders(intMRow, 0, 0).Caption = (intMRow + 1).ToString
                    Me.mrsMEISAI.MaxMRows += 1
                    mrsMEISAI.RowHeaders(Me.mrsMEISAI.MaxMRows - 1, 0, 0).Caption = "*"
                End If   '新行追加処理　終わり
                '--------------------------------------------------------------------------------
            Case "KOSU"                                'COST    数量入力
                ' The cell text reaches the Decimal parameter by implicit conversion.
                subCell_KOSU(intMRow, Me.mrsMEISAI.ActiveCell.Text)
                '--------------------------------------------------------------------------------
            Case "DKIN"                              'UP   D金額入力
                decDKINN = Me.mrsMEISAI.ActiveCell.Text

                '------------------------------
                If gudtMeisai(intMRow + 1).decDKIN <> decDKINN Or bln矢印key = False Then
                    ' Recalculates when the price changed or when bln矢印key is False.
                    Call subCell_DKIN(intMRow, decDKINN)
                End If
                '--------------------------------------------------------------------------------
            Case "UKIN"                   'UKIN   U金額入力
                decUKINN = Me.mrsMEISAI.ActiveCell.Text
                '------------------------------
                If gudtMeisai(intMRow + 1).decUKIN <> decUKINN Or bln矢印key = False Then
                    Call subCell_UKIN(intMRow, decUKINN)
                End If
                '--------------------------------------------------------------------------------
        End Select
        Return True
    End Function
    '======================================================================================
    '   部門代入処理
    '======================================================================================
    Private Function fncCell_BUMON(ByVal intMRow As Integer) As Boolean
        Dim strMessage As String = ""
        Dim blnRet As Boolean


        ' A one-element Data array serves as the lookup input; the code comes from the active
        ' cell's text.
        gobjBumon.mudtBUMON = New clsBUMON.mclsBUMON.Data(0) {}  'Initial data 必要
        gobjBumon.mudtBUMON(0).mintKAISYA = gintIni会社
        gobjBumon.mudtBUMON(0).mintCD = Me.mrsMEISAI.ActiveCell.Text
        blnRet = gobjBumon.fnc部門_get()
        If blnRet Then
            ' For BUMON only the name and code are stored; for ABUMON the name is shown and
            ' subSet_MeisaiArray fills the rest of the line, taking intITAK and intTAXKUBN from
            ' the record just looked up.
            If Me.mrsMEISAI.ActiveCellKey = "BUMON" Then
                Me.mrsMEISAI(intMRow, "BUMON_NM").Value = gobjBumon.mudtBUMON(0).mstrNM
                gudtMeisai(intMRow + 1).intBUMON = gobjBumon.mudtBUMON(0).mintCD
            Else
                Me.mrsMEISAI(intMRow, "ABUMON_NM").Value = gobjBumon.mudtBUMON(0).mstrNM
                subSet_MeisaiArray(intMRow, gobjBumon.mudtBUMON(0))
            End If
        Else
            ' The message is the global one prepared by subCheckMasterName.
            strMessage = gstrMsg部門未登録
        End If
        '-----------------------------------
        ' Error処理
        '-----------------------------------
        If strMessage <> "" Then
            ' While mblnChk_Cancel is set the message is suppressed, but the cell still fails.
            If Not mblnChk_Cancel Then
                MessageBox.Show(strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            Return False
        End If
        Return True
    End Function
    '======================================================================================
    '   数量代入処理
    '======================================================================================
    Private Sub subCell_KOSU(ByVal intMRow As Integer, _
                             ByVal decKOSU As Decimal)
        ' Sets the quantity and recomputes the four line totals from the stored unit prices; e.g.
        ' DKIN 120 and KOSU 3 give DKEI 360.
        Dim intX As Integer
        '-------------------------------
        intX = intMRow + 1
        With gudtMeisai(intX)
            .decKOSU = decKOSU
            .decDKEI = .decDKIN * .decKOSU
            .decDKEIS = .decDKINS * .decKOSU
            .decUKEI = .decUKIN * .decKOSU
            .decUKEIS = .decUKINS * .decKOSU
        End With         'D計(込)    U計(込)    小計(込)
    End Sub

    '======================================================================================
    '   金額代入処理
    '======================================================================================
    Private Sub subCell_DKIN(ByVal intMRow As Integer, _
                             ByVal decDKINN As Decimal)
        Dim intX As Integer
        '----------------------------------------------
        intX = intMRow + 1
        With gudtMeisai(intX)
            .decDKIN = decDKINN
            ' intTAXKUBN 0 or 1 derives DKINS through fncGet税込額 with gint端数処理 and the line's
            ' BUMON, 2 copies the entered price, and any other value leaves DKINS as it was.
            Select Case .intTAXKUBN                            'END原単価　売単価の計算

                Case 0, 1
                    .decDKINS = fncGet税込額(.decDKIN, gint端数処理, .intBUMON)
                Case 2
                    .decDKINS = decDKINN
            End Select

            ' Totals use the current quantity, so entering the price before or after KOSU gives
            ' the same result.
            .decDKEI = .decDKIN * .decKOSU
            .decDKEIS = .decDKINS * .decKOSU
            '--------------------------------------------------------
        End With
        '--------------------------------------------------------
    End Sub
    '
    '======================================================================================
    '   金額代入処理
    '======================================================================================
    Private Sub subCell_UKIN(ByVal intMRow As Integer, _
                             ByVal decUKINN As Decimal)
        Dim intX As Integer
        '--------------------------------------------------------
        intX = intMRow + 1
        With gudtMeisai(intX)
            '--------------------------------------------------------
            .decUKIN = decUKINN

            ' Same tax-class rule as subCell_DKIN, applied to UKIN and UKINS.
            Select Case .intTAXKUBN                            'END原単価　売単価の計算
                Case 0, 1
                    .decUKINS = fncGet税込額(.decUKIN, gint端数処理, .intBUMON)
                Case 2
                    .decUKINS = decUKINN
            End Select
            .decUKEI = .decUKIN * .decKOSU
            .decUKEIS = .decUKINS * .decKOSU
        End With
    End Sub

    '======================================================================================
    '   部門情報セット　Array & MRS
    '======================================================================================
    Private Sub subSet_MeisaiArray(ByVal intMRow As Integer, _
                           ByVal udtBUMON As clsBUMON.mclsBUMON.Data)
        ' Fills the line fields that do not come from a cell: line number, 担当者 from txtTanto, the
        ' destination code from the grid and the values from the looked-up record.
        Dim intX As Integer
        intX = intMRow + 1
        '-------------------------------------------------------
        ' 項目Default設定
        '-------------------------------------------------------
        gudtMeisai(intX).intLine = intMRow + 1
        '----------------------------------------------------------------
        gudtMeisai(intX).intMKUBN = 0        '商品区分 未使用
        gudtMeisai(intX).intBGYO = 0         '部門行番号　未使用
        gudtMeisai(intX).lngTANTO = fncCheck_CLng(Me.txtTanto.Text)
        '----------------------------------------------------------------
        gudtMeisai(intX).intSIIRE = 0        '仕入先　　　COPY MOTO ONLY
        gudtMeisai(intX).intMAKER = 0        'メーカー　　COPY MOTO ONLY
        gudtMeisai(intX).intABUMON = Me.mrsMEISAI(intMRow, "ABUMON").Value
        gudtMeisai(intX).lngJAN = 0          'JAN
        gudtMeisai(intX).intITAK = udtBUMON.mintIKUBN

        gudtMeisai(intX).intTAXKUBN = udtBUMON.mintSIRTAX
        ' A line whose intGYO is already set keeps its FRKUBN, SKUBN and ZKOSIN; only lines with
        ' intGYO 0 get them set to 0.
        If gudtMeisai(intX).intGYO = 0 Then
            gudtMeisai(intX).intFRKUBN = 0
            gudtMeisai(intX).intSKUBN = 0
            gudtMeisai(intX).intZKOSIN = 0
        End If
    End Sub
    '======================================================================================
    '   SET部門セット
    '======================================================================================
    Private Sub subDisp_MeisaiArray(ByVal intMRow As Integer)
        ' Writes gudtMeisai(intMRow + 1) back into grid row intMRow.
        Dim intX As Integer
        intX = intMRow + 1

        mrsMEISAI(intMRow, "BUMON").Value = gudtMeisai(intX).intBUMON
        mrsMEISAI(intMRow, "ABUMON").Value = gudtMeisai(intX).intABUMON

        mrsMEISAI(intMRow, "KOSU").Value = gudtMeisai(intX).decKOSU
        mrsMEISAI(intMRow, "UKIN").Value = gudtMeisai(intX).decUKIN
        ' UKEI is shown as UKIN × KOSU, e.g. 150 × 4 = 600.
        mrsMEISAI(intMRow, "UKEI").Value = gudtMeisai(intX).decUKIN * gudtMeisai(intX).decKOSU
        If gintIni下代表示 > 0 Then
            mrsMEISAI(intMRow, "DKIN").Value = gudtMeisai(intX).decDKIN
            mrsMEISAI(intMRow, "DKEI").Value = gudtMeisai(intX).decDKIN * gudtMeisai(intX).decKOSU
        End If

    End Sub


    '======================================================================================
    '   明細表示
    '======================================================================================
    Private Sub subDisp_MrsGrid(ByVal udtkey As clsIDOT.ClsIDOT.Data_Key, _
                                 ByVal intReadMax As Integer)
        ' Sizes the grid for intReadMax lines plus the trailing "*" row, e.g. 3 lines give
        ' MaxMRows 4, then fills rows 0 to n - 1 from slots 1 to n and looks both BUMON names up
        ' in gdtbBUMON.
        Dim intLine As Integer
        Dim intX As Integer
        '-----------------------------------
        Me.mrsMEISAI.MaxMRows = intReadMax + 1

        For intLine = 1 To intReadMax
            intX = intLine - 1
            With gudtMeisai(intLine)
                '------------------------------------------
                .intLine = intLine
                mrsMEISAI(intX, "BUMON").Value = .intBUMON
                mrsMEISAI(intX, "ABUMON").Value = .intABUMON
                mrsMEISAI(intX, "KOSU").Value = .decKOSU
                mrsMEISAI(intX, "UKIN").Value = .decUKIN
                mrsMEISAI(intX, "UKEI").Value = .decUKEI
                If gintIni下代表示 > 0 Then
                    mrsMEISAI(intX, "DKIN").Value = .decDKIN
                    mrsMEISAI(intX, "DKEI").Value = .decDKEI
                End If
                mrsMEISAI(intX, "BUMON_NM").Value = fncGetNM_MyTable(gdtbBUMON, .intBUMON)
                mrsMEISAI(intX, "ABUMON_NM").Value = fncGetNM_MyTable(gdtbBUMON, .intABUMON)
            End With
        Next
        '-------------------------------------
        mrsMEISAI.RowHeaders(mrsMEISAI.MaxMRows - 1, 0, 0).Caption = "*"
    End Sub

    '==========================================================================================
    '   明細一覧の合計取得
    '==========================================================================================
    Private Sub subTotal_Mrs()
        ' Sums slots 1 to MaxMRows - 1, that is every grid row except the trailing blank one,
        ' skipping rows whose chkDelete is set; e.g. MaxMRows 4 sums slots 1 to 3.
        Dim decTOTAL_KOSU As Decimal = 0
        Dim decTOTAL_DKEI As Decimal = 0
        Dim decTOTAL_DKEIs As Decimal = 0
        Dim decTOTAL_UKEI As Decimal = 0
        Dim decTOTAL_UKEIs As Decimal = 0
        Dim intIndex As Integer
        Dim intI As Integer
        For intIndex = 0 To mrsMEISAI.MaxMRows - 2
            intI = intIndex + 1
            With gudtMeisai(intI)
                If .intchkDelete = 0 Then
                    decTOTAL_KOSU += .decKOSU
                    decTOTAL_DKEI += .decDKEI
                    decTOTAL_DKEIs += .decDKEIS
                    decTOTAL_UKEI += .decUKEI
                    decTOTAL_UKEIs += .decUKEIS
                End If
            End With
        Next
        '--------------------------------------------------------
        ' Disp
        '--------------------------------------------------------
        With Me
            ' The format groups thousands and shows 0 for zero, e.g. 1234567 becomes "1,234,567".
            .lblTkosu.Text = Format(decTOTAL_KOSU, "##,###,###,##0")
            .lblTDkei.Text = Format(decTOTAL_DKEI, "##,###,###,##0")
            .lblTUkei.Text = Format(decTOTAL_UKEI, "##,###,###,##0")
        End With
        '-------------------------------------------------------

    End Sub
    Private Function fncMake振替Data(ByVal enmMode As 処理Mode) As Integer
        Dim intX As Integer
        Dim intLinex As Integer
        fncMake振替Data = 0             '無し
        Dim udtM_WK As New List(Of clsIDOT.ClsIDOT.Data_M)
        Dim intPrint As Integer         '印刷ONOFF (IDOT.DenpR)
        intPrint = 0
        ' chkPrint becomes DENPR 1 on every line; fncMakePrintSQL later selects only lines with
        ' DENPR 1.
        If chkPrint.Checked Then intPrint = 1
        '-------------------------------------------------------------------------------
        With gobjIDOTZ
            .mudtKey.intKAISYA = gintIni会社
            .mudtKey.intS_DATE = fncCheck_CInt(Me.txtSDate.Text)        ' 処理日付
            .mudtKey.intTENPO = fncCheck_CInt(Me.txtOutTenpo.Text)      ' 移動Data 出荷店(振り分け店舗)
            ' Class 3 matches the value used by the lookups and print queries.
            .mudtKey.intKUBN = 3                                        ' 移動区分
            ' Sending and receiving shop are the same; the movement on each line is between its
            ' two BUMON codes.
            .mudtKey.intATEN = .mudtKey.intTENPO                        ' 移動Data 出荷店(振り分け店舗)
            .mudtKey.intDDATE = fncCheck_CInt(Me.txtDDate.Text)             '  伝票日付
            .mudtKey.intDENP = fncCheck_CInt(Me.txtDenp.Text)               '  Hedda 項目②　伝票番号
            '                                                               'Meisai 項目10　摘要欄　gudtMeisai(intLine).strMEMO
            gudtMeisai(1).strMEMO = Me.txtBiko.Text.TrimEnd                     ' 項目『備考』を摘要欄先頭行に代入
            '---------------------------------------------------------------------------------
        End With
        '----------------------------------------------------------------------------------------------------
        ' IDOT Data
        For intLinex = 0 To mrsMEISAI.MaxMRows - 2
            ' The loop covers the entered lines only, slots 1 to MaxMRows - 1.
            intX = intLinex + 1
            gudtMeisai(intX).intDENPR = intPrint        ' 印刷ONOFF
        Next
        ReDim gobjIDOTZ.mudtM(gudtMeisai.Length)            'MAX 追加　Array宣言
        ReDim gobjIDOTZ.mudtMB(udtM_WK.Count)

        gobjIDOTZ.mudtM = gudtMeisai
        ' mudtMB is filled from index 1, leaving slot 0 empty as in the detail array.
        udtM_WK.CopyTo(gobjIDOTZ.mudtMB, 1)                      '[0]は使用しない

    End Function

    Private Sub mrsMEISAI_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles mrsMEISAI.MouseDown
        ' Recorded on every press so mrsMEISAI_DoubleClick knows where the click landed.
        mintMouseX = e.X
    End Sub

    '*********************************************
    '  Read Idot  Data & 画面セット
    '*********************************************
    Private Function fncGet_1伝票(ByVal blnFullKey As Boolean) As Boolean
        ' Counts matching vouchers first: below 0 is an error, 0 means none, more than 1 asks the
        ' user to choose with F11, and exactly 1 is read with its SEQ and then its data.
        Dim strMessage As String
        Dim intStatus As Integer
        Dim blnRet As Boolean
        '-------------------------------------------------
        strMessage = ""
        blnRet = False

        intStatus = fncGetDenpCount(blnFullKey)
        '-------------------------------------------------
        If intStatus < 0 Then
            strMessage = "伝票番号のチェック エラー。"
        End If
        '-------------------------------------------------
        If intStatus = 0 Then
            strMessage = "この移動伝票はありません。"
        End If
        '-------------------------------------------------
        If intStatus > 1 Then
            strMessage = "この移動伝票は複数あります。" & _
                         "  F11 検索 で選択して下さい。"
        End If
        '-------------------------------------------------
        ' ERROR 処理 return false
        '-------------------------------------------------
        If strMessage <> "" Then
            strMessage = strMessage & vbNewLine & "処理を中止します"
            MessageBox.Show(strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If
        '-------------------------------------------------
        ' 1件　read
        '-------------------------------------------------
        blnRet = gobjIDOTZ.FncIdotz_SEQ_Get()
        If blnRet Then
            ' The data read runs only after the SEQ lookup succeeded.
            blnRet = gobjIDOTZ.FncIdotz_DATA_Get                           ' DB IO (READ)
        End If
        Return blnRet
    End Function
    '*********************************************
    Private Sub sub表示_1伝票()

        '-------------------------------------------
        gintReadMax = gobjIDOTZ.mintM_Raed_Max
        ' Both arrays get five spare slots beyond the read lines so new rows fit before
        ' fncCheckSet_MrsValue grows them; CopyTo then fills from slot 0, so mudtM may hold at
        ' most gintReadMax + 6 elements.
        ReDim gudtMeisai(gintReadMax + 5)
        ReDim gudtIniValue(gintReadMax + 5)

        gobjIDOTZ.mudtM.CopyTo(gudtMeisai, 0)
        '-------------------------------------------
        With Me
            .lblOutTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, fncCheck_CInt(Me.txtOutTenpo.Text))
            .lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, gudtMeisai(1).lngTANTO)
            .txtTanto.Text = gudtMeisai(1).lngTANTO.ToString
            .txtBiko.Text = gudtMeisai(1).strMEMO
            ' An eight-digit yyyymmdd value is shown as yyyy/mm/dd through the "0000/00/00" mask.
            .txtDDate.Text = Format(gobjIDOTZ.mudtKey.intDDATE, "0000/00/00")
            ' intDENPR is converted implicitly: 0 unchecks the box and any other value checks it.
            .chkPrint.Checked = gudtMeisai(1).intDENPR
        End With
        '-----------------------------------------------------
        ' 明細表示
        '-----------------------------------------------------
        subDisp_MrsGrid(gobjIDOTZ.mudtKey, gintReadMax)
        ' Totals are recomputed from the copied lines.
        subTotal_Mrs()
        '---------------------------------------------------
        ' Field状態
        '---------------------------------------------------
        sub処理区分Fkey設定(genmMode)                       'FKEY表示
        ' Key fields are locked once a voucher is loaded; 中止, through sub画面初期化(False) and
        ' sub処理区分画面設定, unlocks them again.
        With Me
            .txtOutTenpo.Enabled = False
            .cboOutTenpo.Enabled = False
            .txtSDate.Enabled = False
            .txtDenp.Enabled = False
        End With

        ' 変更 puts the cursor into the grid; 削除 only prompts for F12 and moves focus to that key.
        If genmMode = 処理Mode.変更 Then
            Me.mrsMEISAI.Focus()
            mrsMEISAI.KeyAction(MKeyAction.End)
            mrsMEISAI.KeyAction(MKeyAction.Home)
        ElseIf genmMode = 処理Mode.削除 Then
            CntFP.mcntFPstrMsg = " F12実行で、この伝票を削除します。"
            CntFP.cntsubFP_Disp(Fフリー)
            CntFP.cntsubFP_Focus(F実行)
        End If

    End Sub


    '***********************************************
    '  IDOTZ_Get 
    '***********************************************
    Private Function fnc検索_FrmDENP_GET() As Boolean
        ' Opens the voucher search for class 3 and the current shop; on confirmation the chosen
        ' voucher goes into the header fields and its full key, SEQ included, into
        ' gobjIDOTZ.mudtKey.
        Dim blnRet As Boolean
        blnRet = False
        '
        '
        With mobjDENP_Get
            .mcnnMate = gobjCommDB.mcnnMate
            .gintInMode = 1
            .gintInDenpNo = 38
            .gintInIKaisya = gintIni会社
            .gintIn区分 = 3
            .gintIn処理日付 = 99999999
            '-----------------------------
            ' 0 = ALL user
            ' 0 以外 = Target user 
            .gintIn伝票日付 = 99999999
            ' The search is limited to the shop in txtOutTenpo.
            .gintIn店舗 = fncCheck_CInt(Me.txtOutTenpo.Text)
            .glngIn担当者 = 0   '0 = 条件無し
            .gintIn伝票番号 = 0
        End With
        '-----------------------------------
        ' open condition 対象Dataがあれば
        '-----------------------------------
        mobjDENP_Get.ShowDialog()
        If mobjDENP_Get.gblnOutFlag Then
            '-------------------------------------------------------DATA ISH
            With mobjDENP_Get
                Me.txtSDate.Text = Format(.gintOut処理日付, "0000/00/00")
                Me.txtDDate.Text = Format(.gintOut伝票日付, "0000/00/00")
                Me.txtOutTenpo.Text = .gintOut店舗.ToString
                Me.txtDenp.Text = .gintOut伝票番号.ToString
            End With
            '-----------------------------------------------------------------
            gobjIDOTZ.mintKaisya = gintIni会社   'COMMON KEY DATA
            With gobjIDOTZ.mudtKey
                .intKAISYA = gintIni会社
                .intS_DATE = mobjDENP_Get.gintOut処理日付
                .intTENPO = mobjDENP_Get.gintOut店舗
                .intKUBN = mobjDENP_Get.gintOut区分
                .intDDATE = mobjDENP_Get.gintOut伝票日付
                .intDENP = mobjDENP_Get.gintOut伝票番号
                ' SEQ comes only from the dialog here; the F11 branch reads the voucher with this
                ' key right after.
                .intSEQ = mobjDENP_Get.gintOut連番

            End With

            blnRet = True
        End If
        Me.Refresh()   ' FORM 本体 Refresh 
        Return blnRet
    End Function
    '===================================================================================
    '   フォームキーを順番に切り替える処理をしないこと ENTER 2回押しと干渉する
    '===================================================================================
    Private Function fnc検索ByMasterGet(ByVal intMaster As Integer, _
                               Optional ByVal lblNM As Label = Nothing) As Long
        ' Opens the shared gFrmMs_Get search and returns the chosen code, or -1 when it closes
        ' without a choice; a negative intMaster selects the same master as its absolute value but
        ' marks the 担当者 sign-in path.
        Dim lngCD As Long = -1
        Const blnY = True : Const blnN = False
        '***************************************

        With gFrmMs_Get
            ' Both condition slots are reset first so settings from an earlier search do not carry
            ' over.
            .mblnInCond1_Flag = blnN
            .mstrInCond1_Name = ""
            .mlngInCond1_From = 0
            .mlngInCond1_To = 0
            '
            .mblnInCond2_Flag = blnN
            .mstrInCond2_Name = ""
            .mlngInCond2_From = 0
            .mlngInCond2_To = 0
            '------------------------------------
            If intMaster < 0 Then
                ' e.g. -14 becomes 14 for the dialog, while the original sign is kept for the
                ' switch after it closes.
                .mintInMaster = intMaster * -1
            Else
                .mintInMaster = intMaster
            End If
            .mintInKaisya = gintIni会社
            '***************************************
            mblnChk_Cancel = True
            ' Only shops (3), BUMON (5) and 仕入先 (8) get a range condition; 14 opens without one.
            Select Case .mintInMaster
                Case 3                                  'intMaster
                    ' 店舗
                    .mblnInCond1_Flag = blnY
                    .mstrInCond1_Name = mXml画面定義.XmlTENPO & ":"
                    .mlngInCond1_From = 0
                    .mlngInCond1_To = 999

                Case 5
                    ' 部門
                    .mblnInCond1_Flag = blnY
                    .mstrInCond1_Name = mXml画面定義.XmlBUMON & ":"
                    .mlngInCond1_From = 0
                    .mlngInCond1_To = 9999

                Case 8
                    ' 仕入先コード　999999
                    .mblnInCond1_Flag = blnY
                    .mstrInCond1_Name = "仕入先:"
                    .mlngInCond1_From = 1
                    .mlngInCond1_To = 999999

            End Select

            ' Height 500 for one condition and 525 for two; with none the form keeps its height.
            If .mblnInCond1_Flag Then
                .Height = 500
                If .mblnInCond2_Flag Then
                    .Height = 525
                End If
            End If

        End With
        '***********************************
        ' 対象となるマスターデータが複数の場合
        '***********************************
        gFrmMs_Get.ShowDialog()
        '**********************************
        With gFrmMs_Get                             ' Return value
            If .mblnOutFlag Then
                Select Case intMaster
                    ' -14 shows the picked code in head-panel slot 8 and re-runs subTANTO_Get with
                    ' the password check.
                    Case -14

                        CntHP.mcntHP_NAME(8) = .mlngOutCD.ToString  'HP担当者ｺｰﾄﾞ表示
                        mblnChk_Cancel = False
                        subTANTO_Get(True)

                    ' For BUMON the grid caller writes the code into the cell and moves the cell
                    ' itself.
                    Case 5

                    Case Else

                        ' Other masters move focus to the next control with mblnChk_Cancel set, so
                        ' the checks of the field being left do not fire.
                        mblnChk_Cancel = True
                        Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                End Select
                lngCD = .mlngOutCD
                If lblNM IsNot Nothing Then
                    lblNM.Text = .mstrOutNM.TrimEnd
                End If
            End If

        End With
        ' Cleared on every path, including a cancelled search.
        mblnChk_Cancel = False
        '
        Return lngCD
    End Function

    '***********************************************
    '   伝票件数取得
    '***********************************************
    Private Function fncGetDenpCount(ByVal blnFullKey As Boolean) As Integer
        ' Builds the lookup key from the header and asks FncIdotz_Check_SEQ how many vouchers
        ' match; with blnFullKey False the voucher date is sent as 0.
        Dim intDDate As Integer
        Dim intStatus As Integer
        '-------------------------------------------------
        intDDate = fncCheck_CInt(Me.txtDDate.Text)
        gobjIDOTZ.mintKaisya = gintIni会社
        With gobjIDOTZ.mudtKey
            .intKAISYA = gintIni会社
            .intS_DATE = fncCheck_CInt(Me.txtSDate.Text)
            .intTENPO = fncCheck_CInt(Me.txtOutTenpo.Text)
            .intKUBN = 3
            ' IIf returns Object, converted to Integer on assignment; e.g. blnFullKey False gives
            ' 0 whatever date is typed.
            .intDDATE = IIf(blnFullKey, intDDate, 0)
            .intDENP = fncCheck_CInt(Me.txtDenp.Text)
        End With
        intStatus = gobjIDOTZ.FncIdotz_Check_SEQ
        Return intStatus
    End Function


End Class
