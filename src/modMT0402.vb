'==========================================================================================
'   MT0402 共通モジュール
'   Names frmMT0402, its settings form and its report use with no owner: the modes, the
'   layout items, the settings copied from the common settings file, the master tables and
'   the shared objects and dialogs.
'==========================================================================================
Public Module modMT0402
    '----------------------------
    ' 処理区分・項目
    '----------------------------
    Public Enum 処理Mode
        新規
        変更
        削除
    End Enum
    ''' <summary>
    ''' Header fields; each value is the field's index in gudt項目Data and mctrlKey.
    ''' </summary>
    Public Enum KeyCtrl
        伝票印刷 = 2
        店舗
        担当者
        備考
        処理日付
        伝票日付
        伝票番号 = 8
    End Enum
    ''' <summary>
    ''' One layout line of INI\MT0402_振替入力.xml: "name,level,init,index,tabstop,focus,newset,memo1,memo2".
    ''' </summary>
    Public Structure 項目
        Public strName As String
        Public intLevel As Integer
        Public intInit As Integer
        Public intIndex As Integer
        Public intTabStop As Integer
        Public intFocus As Integer
        Public strNewSet As String
        Public strMemo1 As String
        Public strMemo2 As String
    End Structure
    ''' <summary>
    ''' The upper bound 8 gives nine entries, indexed 0 to 8. KeyCtrl.伝票番号 = 8 is the highest index
    ''' it allows, and indexes 0 and 1 have no KeyCtrl name.
    ''' </summary>
    Public gudt項目Data(8) As 項目

    ''' <summary>
    ''' Until it is assigned, this holds the enum's zero value, 新規.
    ''' </summary>
    Public genmMode As 処理Mode
    Public gstrVER As String = ""
    Public gstrAPL_PATH As String = ""
    Public gstrName As String = ""
    Public gstrPGMID As String = "MT0402"
    '----------------------------
    ' 共通設定（fncStartMainで取得）
    '----------------------------
    Public gintIni会社 As Integer
    Public gintIni店舗 As Integer
    ''' <summary>
    ''' fncStartMain overwrites this. A blank or non-numeric setting then becomes 0, so 99999 lasts
    ''' only until that call.
    ''' </summary>
    Public gintIni処理店舗 As Integer = 99999
    Public gintIni端末 As Integer
    Public gintIni端末Level As Integer
    Public glngIni担当者 As Long
    Public gintIni担当Level As Integer
    Public gintIni伝票変更Pass As Integer
    Public gintIni伝票削除Pass As Integer
    Public gintIni下代表示 As Integer
    Public gintIniSuperPassWord As Integer
    Public gblnIni実行chk As Boolean
    Public gint端数処理 As Integer
    Public gstrIniCSV_WRITE_PATHLast As String = ""
    '----------------------------
    ' 色・処理区分名称
    '----------------------------
    Public gcolB新規 As Color = Color.FromArgb(224, 255, 224)
    Public gcolF新規 As Color = Color.DarkGreen
    Public gcolB変更 As Color = Color.FromArgb(255, 255, 192)
    Public gcolF変更 As Color = Color.Blue
    Public gcolB削除 As Color = Color.FromArgb(255, 224, 224)
    Public gcolF削除 As Color = Color.Red
    Public gcolBフリー As Color = Color.WhiteSmoke
    Public gcolFフリー As Color = Color.Black
    Public gcolB印字 As Color = Color.LightSteelBlue
    Public gcolF印字 As Color = Color.Navy
    Public gstr新規処理 As String = "新規処理"
    Public gstr変更処理 As String = "変更処理"
    Public gstr削除処理 As String = "削除処理"
    '----------------------------
    ' メッセージ
    '----------------------------
    Public gstrMsg店舗未登録 As String = "店舗 未登録"
    Public gstrMsg担当者未登録 As String = "担当者 未登録"
    Public gstrMsg部門未登録 As String = "部門 未登録"
    Public gstrMsg商品未登録 As String = "商品 未登録"
    Public gstrMsg部門扱い As String = "部門扱い"
    Public gblnFlgGuidMsg残す As Boolean
    '----------------------------
    ' Data
    '----------------------------
    Public gudtMeisai() As clsIDOT.ClsIDOT.Data_M
    Public gudtIniValue() As clsIDOT.ClsIDOT.Data_M
    Public gintReadMax As Integer
    Public gdtbTENPO As DataTable
    Public gdtbTANTO As DataTable
    Public gdtbBUMON As DataTable
    Public gdtbPrint As DataTable
    '----------------------------
    ' Objects
    '----------------------------
    Public gobjCommDB As clsCommDB.mclsCommDB
    Public gobjIDOTZ As New clsIDOT.ClsIDOT
    Public gobjBumon As New clsBUMON.mclsBUMON
    Public gobjTanto As New clsTANTO.mclsTANTO
    Public gobjPassWord As New FrmPassWard.frmPassW
    ''' <summary>
    ''' These dialogs are created once when the module loads and reused on every call.
    ''' subShowCalendar therefore resets its flag before each showing.
    ''' </summary>
    Public gFrmMs_Get As New frmMs_Get
    Public mobjDENP_Get As New frmDENP_Get
    Public mFrmMCalender As New frmMCalender

    '==========================================================================================
    '   初期処理：アプリケーションパス、共通設定、DB接続
    '==========================================================================================
    Public Function fncStartMain() As Boolean
        ' This is the folder of the assembly that holds this module, not the current working
        ' directory.
        gstrAPL_PATH = IO.Path.GetDirectoryName(GetType(modMT0402).Assembly.Location)
        ' Each numeric setting goes through fncCheck_CInt or fncCheck_CLng. Slashes are dropped
        ' and a blank or non-numeric value becomes 0 instead of throwing.
        With gobjCommDB.Xml初期設定
            gintIni会社 = fncCheck_CInt(.Xml会社)
            gstrName = .Xml会社名
            gintIni店舗 = fncCheck_CInt(.Xml店舗)
            gintIni処理店舗 = fncCheck_CInt(.Xml処理店舗)
            gintIni端末 = fncCheck_CInt(.Xml端末)
            gintIni端末Level = fncCheck_CInt(.Xml端末Level)
            glngIni担当者 = fncCheck_CLng(.Xml担当者)
            gintIni担当Level = fncCheck_CInt(.Xml担当Level)
            gintIni伝票変更Pass = fncCheck_CInt(.Xml伝票変更Pass)
            gintIni伝票削除Pass = fncCheck_CInt(.Xml伝票削除Pass)
            gintIni下代表示 = fncCheck_CInt(.Xml下代表示)
            gintIniSuperPassWord = fncCheck_CInt(.XmlSuperPassWord)
            ' Any nonzero number turns the check on. A blank or non-numeric value turns it off.
            gblnIni実行chk = (fncCheck_CInt(.Xml実行chk) <> 0)
            gint端数処理 = fncCheck_CInt(.Xml端数処理)
            gstrIniCSV_WRITE_PATHLast = .XmlCSV_WRITE_PATHLast
        End With
        Try
            ' The connection is opened only when it is Closed. An already open connection is
            ' reused. The settings above are copied even if this open fails.
            If gobjCommDB.mcnnMate.State = ConnectionState.Closed Then gobjCommDB.mcnnMate.Open()
        Catch ex As Exception
            MessageBox.Show("データベースに接続できません。" & vbCrLf & ex.Message, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End Try
        Return True
    End Function

    '==========================================================================================
    '   マスタ取得（店舗・担当者・部門）　"" または エラーメッセージ
    '==========================================================================================
    Public Function fncInitDB() As String
        Try
            ' Each assignment happens only after its query succeeds. If the second query throws,
            ' gdtbTENPO is already replaced while gdtbTANTO and gdtbBUMON keep their earlier
            ' values, possibly Nothing.
            gdtbTENPO = fncGetMaster("SELECT CD, NM FROM TENPO WHERE KAISYA = :KAISYA ORDER BY CD")
            gdtbTANTO = fncGetMaster("SELECT CD, NM FROM TANTO WHERE KAISYA = :KAISYA ORDER BY CD")
            ' TAXRATE is loaded here because fncGet税込額 reads it to compute the tax rate.
            gdtbBUMON = fncGetMaster("SELECT CD, NM, SIRTAX, TAXRATE FROM BUMON WHERE KAISYA = :KAISYA ORDER BY CD")
        Catch ex As Exception
            Return "マスタの取得に失敗しました。" & vbCrLf & ex.Message
        End Try
        ' An empty string means all three tables loaded. Any other return is the message to show.
        Return ""
    End Function
    Private Function fncGetMaster(ByVal strSQL As String) As DataTable
        Dim dtb As New DataTable
        Dim objCmd As New Oracle.DataAccess.Client.OracleCommand(strSQL, gobjCommDB.mcnnMate)
        ' The :KAISYA placeholder takes gintIni会社. Until fncStartMain has run, that value is 0.
        objCmd.Parameters.Add("KAISYA", gintIni会社)
        Dim objAdp As New Oracle.DataAccess.Client.OracleDataAdapter(objCmd)
        objAdp.Fill(dtb)
        Return dtb
    End Function

    '==========================================================================================
    '   マスタ名称　無い時は「未登録」
    '==========================================================================================
    Public Function fncGetNM_MyTable(ByVal dtb As DataTable, ByVal objCD As Object) As String
        ' The code goes through CStr and fncCheck_CLng, so "0012" and " 12 " both match CD 12. A
        ' Nothing code becomes 0.
        Dim lngCD As Long = fncCheck_CLng(CStr(objCD))
        ' Shown resets the fields before fncInitDB has loaded the masters.
        If dtb Is Nothing Then Return "未登録"
        For Each row As DataRow In dtb.Rows
            ' The first row whose CD equals the code supplies the name. The comparison is numeric,
            ' so leading zeros in the text do not matter.
            If CLng(row("CD")) = lngCD Then Return row("NM").ToString
        Next
        ' A missing code and a missing table give the same text, so callers cannot tell them
        ' apart.
        Return "未登録"
    End Function

    '==========================================================================================
    '   入力値の数値化　空白・数値以外は 0、日付 "yyyy/MM/dd" は yyyymmdd
    '==========================================================================================
    Public Function fncCheck_CInt(ByVal strText As String) As Integer
        ' Values outside the Integer range, such as "3000000000", make CInt throw
        ' OverflowException instead of returning 0.
        Return CInt(fncCheck_CLng(strText))
    End Function
    Public Function fncCheck_CLng(ByVal strText As String) As Long
        ' Concatenating with "" turns Nothing into "". Removing slashes lets a "yyyy/MM/dd" date
        ' pass IsNumeric as eight digits. IsNumeric also accepts decimals, which CLng rounds to
        ' even: "1.5" and "2.5" both give 2.
        Dim strNum As String = (strText & "").Replace("/", "").Trim
        If strNum = "" OrElse Not IsNumeric(strNum) Then Return 0
        Return CLng(strNum)
    End Function

    '==========================================================================================
    '   部門の税込単価　端数処理 0:切捨て 1:四捨五入 2:切上げ
    '==========================================================================================
    Public Function fncGet税込額(ByVal decKIN As Decimal, ByVal int端数処理 As Integer, ByVal intBUMON As Integer) As Decimal
        ' The loop does not stop at a match, so the last row with that CD wins. An unknown
        ' department leaves the rate at 0, and only rounding is applied. gdtbBUMON must already be
        ' loaded by fncInitDB.
        Dim decRate As Decimal = 0
        For Each row As DataRow In gdtbBUMON.Rows
            If CInt(row("CD")) = intBUMON Then decRate = CDec(row("TAXRATE"))
        Next
        ' Example: 1234 at a rate of 10 gives 1234 × 110 / 100 = 1357.4. Mode 0 returns 1357, mode
        ' 1 returns 1357 and mode 2 returns 1358. Multiplying before dividing keeps the Decimal
        ' result exact here.
        Dim decZei As Decimal = decKIN * (100 + decRate) / 100
        Select Case int端数処理
            Case 1
                ' AwayFromZero sends halves upward in size: 100.5 becomes 101, where the default
                ' banker's rounding would give 100.
                Return Math.Round(decZei, 0, MidpointRounding.AwayFromZero)
            Case 2
                ' The ceiling of the absolute value, with the sign put back, rounds away from zero
                ' on both sides. For example, -1357.4 becomes -1358.
                Return Math.Sign(decZei) * Math.Ceiling(Math.Abs(decZei))
            Case Else
                ' This branch truncates toward zero. It handles 0 and every code other than 1 or
                ' 2, so -1357.4 becomes -1357.
                Return Decimal.Truncate(decZei)
        End Select
    End Function

    '==========================================================================================
    '   印字するプリンター名
    '==========================================================================================
    Public Function fncCheckPrinter(ByVal strPrinter As String) As String
        ' VB treats Nothing as equal to "", so a Nothing name also gets this display text.
        If strPrinter = "" Then Return "通常使うプリンター"
        Return strPrinter
    End Function

    '==========================================================================================
    '   ComboBox作成 " code name"（表の行順）
    '==========================================================================================
    Public Sub subMF_Index_Get_Tenpo(ByVal cbo As ComboBox)
        ' These three wrappers fill from the tables loaded by fncInitDB. The boxes therefore list
        ' codes in CD order, as the queries sort them.
        subMF_Index_Get(cbo, gdtbTENPO)
    End Sub
    Public Sub subMF_Index_Get_Tanto(ByVal cbo As ComboBox)
        subMF_Index_Get(cbo, gdtbTANTO)
    End Sub
    Public Sub subMF_Index_Get_Bumon(ByVal cbo As ComboBox)
        subMF_Index_Get(cbo, gdtbBUMON)
    End Sub
    Private Sub subMF_Index_Get(ByVal cbo As ComboBox, ByVal dtb As DataTable)
        ' A Nothing box is ignored. Otherwise the old items are cleared first, so calling this
        ' again does not duplicate entries.
        If cbo Is Nothing Then Exit Sub
        cbo.Items.Clear()
        For Each row As DataRow In dtb.Rows
            ' Each item is a space, the code, a space, then the name. For CD 12 the item starts
            ' with " 12 ".
            cbo.Items.Add(" " & row("CD").ToString & " " & row("NM").ToString)
        Next
    End Sub

    '==========================================================================================
    '   カレンダー表示　選択日を "yyyy/MM/dd" で日付項目へ
    '==========================================================================================
    Public Sub subShowCalendar(ByVal sender As Object)
        ' The sender must be a Control, since its Text is both read and written. Any other sender
        ' makes CType throw.
        Dim ctlDate As Control = CType(sender, Control)
        Dim dtmDate As Date
        ' Text that does not match yyyy/MM/dd exactly, such as a blank or partial date, opens the
        ' calendar on today.
        If Not Date.TryParseExact(ctlDate.Text, "yyyy/MM/dd", Nothing, Globalization.DateTimeStyles.None, dtmDate) Then
            dtmDate = Today
        End If
        ' Clearing the flag before ShowDialog means the flag read afterwards reflects only this
        ' showing.
        mFrmMCalender.mblnOutFlag = False
        mFrmMCalender.calDate.SetDate(dtmDate)
        mFrmMCalender.ShowDialog()
        If mFrmMCalender.mblnOutFlag Then
            ' The chosen date is written back in the same yyyy/MM/dd pattern, so the next call
            ' parses it and fncCheck_CLng turns it into yyyymmdd.
            ctlDate.Text = Format(mFrmMCalender.calDate.SelectionStart, "yyyy/MM/dd")
        End If
    End Sub
End Module
