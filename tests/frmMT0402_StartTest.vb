'==========================================================================================
'   Start, exit, staff and master lookups of frmMT0402
'==========================================================================================
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class frmMT0402_StartTest

    <Test>
    Public Sub 起動_新規モードで見出し名称と予約した伝票番号を表示し次の起動は次の番号()
        subReset()
        Dim frm = fncStartForm()
        ' Header name slots 0, 1 and 9 hold the screen title, the company name from subReset's
        ' settings and the logged-in staff name.
        Assert.AreEqual("部門振替伝票入力", frm.CntHP.mcntHP_NAME(0))
        Assert.AreEqual("株式会社サンプル商事", frm.CntHP.mcntHP_NAME(1))
        Assert.AreEqual("山田太郎", frm.CntHP.mcntHP_NAME(9))
        Assert.AreEqual("新規処理", frm.lbl処理区分.Text)
        Assert.AreEqual("本店", frm.lblOutTenpoNM.Text)
        Assert.AreEqual("山田太郎", frm.lblTantoNM.Text)
        Assert.AreEqual(Format(Today, "yyyy/MM/dd"), frm.txtSDate.Text)
        ' subReset puts IDOTZ_SEQ back to 1, so the first start reserves slip 1.
        Assert.AreEqual("1", frm.txtDenp.Text)
        Assert.AreEqual("通常使うプリンター", frm.lblPrinter.Text)
        Assert.AreEqual("振替元部門*", frm.mrsMEISAI.ColumnHeaders(0, 0).Caption)
        frm.Close()

        frm = fncStartForm()
        ' The first start reserved slip 1 even though nothing was saved, so the next start gets 2.
        Assert.AreEqual("2", frm.txtDenp.Text)
        frm.Close()
    End Sub

    <Test>
    Public Sub 終了_F1で担当者とレベルを共通設定へ書き戻す()
        subReset()
        Dim frm = fncStartForm()
        ' Shift+F1: the staff lookup; staff 3 has no password.
        subAnswer(fncChooseRow(3))
        ' The Shift key goes down first, as on a keyboard, and then F1 with Shift held opens the
        ' lookup; F1 alone then closes the form.
        subKey(frm, Keys.ShiftKey)
        subKey(frm, Keys.F1 Or Keys.Shift)
        subKey(frm, Keys.F1)
        Assert.IsFalse(frm.Visible)

        Dim objCommDB As New clsCommDB.mclsCommDB
        ' A new common-settings object reads back what the exit wrote: staff 3 and that staff
        ' member's level, 2.
        Assert.AreEqual("3", objCommDB.Xml初期設定.Xml担当者)
        Assert.AreEqual("2", objCommDB.Xml初期設定.Xml担当Level)
    End Sub

    <Test>
    Public Sub 担当者切替_パスワード違いは拒否し正しければヘッダーに表示する()
        subReset()
        Dim frm = fncStartForm()
        ' Staff 2 has password 1234: a wrong one is refused and the lookup opens again.
        subAnswer(fncChooseRow(2), fncTypePassWord("1111"), fncChooseRow(2), fncTypePassWord("1234"))
        frm.CntFP.cntsubFP_Disp(2)
        frm.CntFP.cntFkey_Down_Chk(1)
        Assert.That(gstrMessages, Has.Some.StartsWith("パスワードが違います"))
        Assert.AreEqual("佐藤花子", frm.CntHP.mcntHP_NAME(9))
        ' Switching staff also updates the global staff number.
        Assert.AreEqual(2, glngIni担当者)
        frm.Close()
    End Sub

    <Test>
    Public Sub 担当者未登録で起動すると検索を開き選んだ担当者をヘッダーに表示する()
        ' Staff 77 is not on the master, so the lookup opens during start, which means its answer
        ' must be queued before fncStartForm.
        subReset(Sub(x) x.Xml担当者 = "77")
        subAnswer(fncChooseRow(3))
        Dim frm = fncStartForm()
        Assert.AreEqual("鈴木一郎", frm.CntHP.mcntHP_NAME(9))
        Assert.AreEqual("3", frm.txtTanto.Text)
        frm.Close()
    End Sub

    <Test>
    Public Sub 店舗検索_範囲0から999の店舗だけを並べ選んだ店舗を入れる()
        subReset()
        Dim frm = fncStartForm()
        Dim lstCD As New List(Of Long)
        ' The answer first collects column 0 of the lookup, then picks store 2 through
        ' fncChooseRow.
        subAnswer(Sub(f)
                      For Each row As DataGridViewRow In CType(f, frmMs_Get).dgvList.Rows
                          lstCD.Add(CLng(row.Cells(0).Value))
                      Next
                      fncChooseRow(2)(f)
                  End Sub)
        ' Home in the store field opens the store lookup.
        subKey(frm.txtOutTenpo, Keys.Home)
        CollectionAssert.AreEqual({1L, 2L, 3L}, lstCD)
        Assert.AreEqual("2", frm.txtOutTenpo.Text)
        Assert.AreEqual("駅前店", frm.lblOutTenpoNM.Text)
        frm.Close()
    End Sub

    <Test>
    Public Sub コンボ_店舗と担当者を一覧から選ぶと名称を入れ幅は元に戻る()
        subReset()
        Dim frm = fncStartForm()
        Dim intWidth As Integer = frm.cboOutTenpo.Width
        subPick(frm.cboOutTenpo, 1)
        Assert.AreEqual("2", frm.txtOutTenpo.Text)
        Assert.AreEqual("駅前店", frm.lblOutTenpoNM.Text)
        Assert.AreEqual(intWidth, frm.cboOutTenpo.Width)
        ' After the store pick the focus moves on to the staff field, and after the staff pick it
        ' moves to the remarks.
        Assert.AreSame(frm.txtTanto, frm.ActiveControl)
        intWidth = frm.cboTanto.Width
        subPick(frm.cboTanto, 1)
        Assert.AreEqual("佐藤花子", frm.lblTantoNM.Text)
        Assert.AreEqual(intWidth, frm.cboTanto.Width)
        Assert.AreSame(frm.txtBiko, frm.ActiveControl)
        frm.Close()
    End Sub
    ' A pick with the mouse, as the list does it: the list opens, the item is committed, then
    ' the list hides itself.
    Private Sub subPick(ByVal cbo As ComboBox, ByVal intIndex As Integer)
        Dim flg = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        cbo.Focus()
        cbo.DroppedDown = True
        cbo.SelectedIndex = intIndex
        ' listbox_ctrl and HideWindow are private members of Mono's ComboBox, so they are reached
        ' by reflection.
        Dim objList = GetType(ComboBox).GetField("listbox_ctrl", flg).GetValue(cbo)
        ' Setting SelectedIndex from code does not raise SelectionChangeCommitted, so the
        ' protected method is invoked directly.
        GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", flg).Invoke(cbo, {EventArgs.Empty})
        objList.GetType.GetMethod("HideWindow").Invoke(objList, Nothing)
    End Sub

    <Test>
    Public Sub 変更Pass_スーパーパスワード違いは新規のまま正しければ変更モード()
        ' Xml伝票変更Pass 1 makes change mode ask for a password; subReset set the super password to
        ' 9999.
        subReset(Sub(x) x.Xml伝票変更Pass = "1")
        Dim frm = fncStartForm()
        subAnswer(fncTypePassWord("1111"))
        frm.CntFP.cntFkey_Down_Chk(7)
        ' A wrong password leaves the mode at new.
        Assert.AreEqual(処理Mode.新規, genmMode)
        subAnswer(fncTypePassWord("9999"))
        frm.CntFP.cntFkey_Down_Chk(7)
        Assert.AreEqual(処理Mode.変更, genmMode)
        frm.Close()
    End Sub

    '------------------------------------------------------------------
    ' Answers for the lookup and password dialogs
    '------------------------------------------------------------------
    Public Shared Function fncChooseRow(ByVal lngCD As Long) As Action(Of Form)
        ' The lookup's column 0 holds the code, and the matching row becomes current before Enter
        ' picks it; with no match the current cell stays where it was and Enter picks that row.
        Return Sub(f)
                   Dim dgv = CType(f, frmMs_Get).dgvList
                   For Each row As DataGridViewRow In dgv.Rows
                       If CLng(row.Cells(0).Value) = lngCD Then dgv.CurrentCell = row.Cells(0)
                   Next
                   subKey(dgv, Keys.Enter)
               End Sub
    End Function
    Public Shared Function fncTypePassWord(ByVal strPass As String) As Action(Of Form)
        Return Sub(f)
                   ' The password dialog is answered by filling its text box and pressing Enter,
                   ' as a user would.
                   Dim frm = CType(f, FrmPassWard.frmPassW)
                   frm.txtPassWord.Text = strPass
                   subKey(frm.txtPassWord, Keys.Enter)
               End Sub
    End Function
End Class
