'==========================================================================================
'   The settings screen (Shift+F5) and the slip search (F11)
'==========================================================================================
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class SettingsSearchTest

    <Test>
    Public Sub 設定_パスワード違いは閉じ正しければ保存して画面と次の起動に反映する()
        subReset()
        Dim frm = fncStartForm()
        Assert.IsTrue(frm.txtBiko.Visible)
        ' The settings screen is disposed once Shift+F5 has returned: Mono's finalizer would
        ' otherwise dispose it, and the forms it owns, on its own thread and end the program.
        Dim frm設定 As frmMT0402_設定 = Nothing
        subAnswer(Sub(f)
                      ' The queued answer goes to the password dialog, so the settings screen is
                      ' taken from the open forms in order to check afterwards that it was
                      ' disposed.
                      frm設定 = Application.OpenForms.OfType(Of frmMT0402_設定)().Single()
                      frmMT0402_StartTest.fncTypePassWord("1111")(f)
                  End Sub)
        ' Selecting function-key set 2 makes key 5 act as Shift+F5.
        frm.CntFP.cntsubFP_Disp(2)
        frm.CntFP.cntFkey_Down_Chk(5)
        CollectionAssert.AreEqual({"パスワードが違います。処理を終了します。"}, gstrMessages)
        ' A wrong password closes the settings screen as well.
        Assert.IsTrue(frm設定.IsDisposed)

        ' The answers are taken in order: the password dialog first, then the settings screen
        ' itself.
        subAnswer(frmMT0402_StartTest.fncTypePassWord("9999"),
                  Sub(f)
                      frm設定 = CType(f, frmMT0402_設定)
                      frm設定.cboUse6.SelectedIndex = 1         ' 備考: しない
                      frm設定.CntFP.cntFkey_Down_Chk(12)
                  End Sub)
        frm.CntFP.cntsubFP_Disp(2)
        frm.CntFP.cntFkey_Down_Chk(5)
        Assert.IsTrue(frm設定.IsDisposed)
        Assert.IsFalse(frm.txtBiko.Visible)
        ' Saving writes the remark row's use flag into the layout XML in the bin INI folder, the
        ' copy that subReset restores from src before each test.
        StringAssert.Contains("<Xml備考>備  考 :,0000,", IO.File.ReadAllText(IO.Path.Combine(gstrBinPath, "INI", "MT0402_振替入力.xml")))
        frm.Close()

        ' A fresh form reads that saved file, so the remark field stays hidden.
        frm = fncStartForm()
        Assert.IsFalse(frm.txtBiko.Visible)
        frm.Close()
    End Sub

    <Test>
    Public Sub 検索_生きている伝票だけを並べ選んだ伝票を表示して変更できる()
        subReset()
        subInsertSlip(11, 1)
        subInsertSlip(12, 2)
        subInsertSlip(13, 3)
        ' A nonzero DELDATE marks slip 14 as deleted, so the search must leave it out.
        subInsertSlip(14, 1, intDELDATE:=20261201)
        Dim frm = fncStartForm()
        Dim lstDENP As New List(Of Integer)
        ' Column 2 of the list holds the slip number; the second row, slip 12, is chosen with
        ' Enter.
        subAnswer(Sub(f)
                      Dim dgv = CType(f, frmDENP_Get).dgvList
                      For Each row As DataGridViewRow In dgv.Rows
                          lstDENP.Add(CInt(row.Cells(2).Value))
                      Next
                      dgv.CurrentCell = dgv.Rows(1).Cells(0)
                      subKey(dgv, Keys.Enter)
                  End Sub)
        frm.CntFP.cntFkey_Down_Chk(7)
        frm.CntFP.cntFkey_Down_Chk(11)

        CollectionAssert.AreEqual({11, 12, 13}, lstDENP)
        Assert.AreEqual("12", frm.txtDenp.Text)
        ' The two stored lines show as three rows, the extra one empty for entry; 2 lines ×
        ' quantity 2 give the total of 4.
        Assert.AreEqual(3, frm.mrsMEISAI.MaxMRows)
        Assert.AreEqual("4", frm.lblTkosu.Text)
        frm.CntFP.cntFkey_Down_Chk(12)
        Assert.AreEqual("伝票番号 :    12 を変更登録しました。", frm.CntFP.mcntFPstrMsg)
        frm.Close()
    End Sub
End Class
