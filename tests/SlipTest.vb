'==========================================================================================
'   F12 in new, change and delete mode, through the form and the database
'==========================================================================================
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class SlipTest

    ''' <summary>
    ''' Each value goes into the active cell followed by Enter, so the values fill the cells in the
    ''' order Enter moves through them: source section, target section, quantity, cost price, sales
    ''' price.
    ''' </summary>
    Private Shared Sub subTypeLine(ByVal mrs As GrapeCity.Win.ElTabelle.MultiRowSheet, ByVal ParamArray strValues() As String)
        For Each strValue In strValues
            subTypeEnter(mrs, strValue)
        Next
    End Sub

    ''' <summary>Change or delete mode: store 1, today, the slip number and Enter read the slip.</summary>
    Private Shared Sub subReadSlip(ByVal frm As frmMT0402, ByVal intKey As Integer, ByVal strDENP As String)
        ' In these tests key 7 selects change mode and key 8 delete mode; the slip is then read by
        ' typing its number and pressing Enter.
        frm.CntFP.cntFkey_Down_Chk(intKey)
        frm.txtDenp.Text = strDENP
        subKey(frm.txtDenp, Keys.Enter)
    End Sub

    <Test>
    Public Sub 新規_F12で2行を登録し次の伝票番号を表示する()
        subReset()
        Dim frm = fncStartForm()
        frm.txtBiko.Text = "棚替え"
        Dim mrs = LineEntryTest.fncStartLines(frm)
        subTypeLine(mrs, "10", "20", "3", "60", "100")
        subTypeLine(mrs, "30", "50", "2", "40", "150")
        ' F12 in new mode stores the two lines as slip 1, the number reserved at start, then
        ' empties the sheet and shows the next number.
        frm.CntFP.cntFkey_Down_Chk(12)

        Assert.AreEqual("伝票番号 :    1 を新規登録しました。", frm.CntFP.mcntFPstrMsg)
        Assert.AreEqual("2", frm.txtDenp.Text)
        Assert.AreEqual(0, frm.mrsMEISAI.MaxMRows)
        Dim dtb = fncQuery("SELECT * FROM IDOTZ ORDER BY GYO")
        Assert.AreEqual(2, dtb.Rows.Count)
        Dim strToday As String = Format(Today, "yyyyMMdd")
        Dim row1 = dtb.Rows(0), row2 = dtb.Rows(1)
        ' The remark typed into txtBiko lands in MEMO, and DENPR 1 leaves the new slip waiting to
        ' be printed.
        Assert.AreEqual({"1", strToday, strToday, "1", "3", "1", "1", "1", "棚替え", "1"},
                        {row1("KAISYA"), row1("S_DATE"), row1("DDATE"), row1("TENPO"), row1("KUBN"), row1("DENP"), row1("SEQ"),
                         row1("TANTO"), row1("MEMO"), row1("DENPR")}.Select(Function(o) o.ToString))
        ' Totals are quantity × price: 3 × 60 = 180 for cost and 3 × 100 = 300 for sales.
        Assert.AreEqual({10D, 20D, 3D, 60D, 180D, 100D, 300D},
                        {row1("BUMON"), row1("ABUMON"), row1("KOSU"), row1("DKIN"), row1("DKEI"), row1("UKIN"), row1("UKEI")}.Select(Function(o) CDec(o)))
        ' 食品 8 %, cut down: 60 → 64, 100 → 108; 雑貨 10 %: 150 → 165.
        Assert.AreEqual({64D, 108D, 324D, 165D}, {CDec(row1("DKINS")), CDec(row1("UKINS")), CDec(row1("UKEIS")), CDec(row2("UKINS"))})
        ' For the second line the sales total is 2 × 150 = 300.
        Assert.AreEqual({30D, 50D, 2D, 300D}, {row2("BUMON"), row2("ABUMON"), row2("KOSU"), row2("UKEI")}.Select(Function(o) CDec(o)))
        frm.Close()
    End Sub

    <Test>
    Public Sub 中止_新規で2行入力後のF3は明細と合計を消し予約した伝票番号を表示する()
        subReset()
        Dim frm = fncStartForm()
        Dim mrs = LineEntryTest.fncStartLines(frm)
        subTypeLine(mrs, "10", "20", "3", "60", "100")
        subTypeLine(mrs, "30", "50", "2", "40", "150")
        ' F3 drops the typed lines and zeroes the totals, but keeps slip number 1, which was
        ' reserved at start.
        frm.CntFP.cntFkey_Down_Chk(3)
        Assert.AreEqual(0, mrs.MaxMRows)
        Assert.AreEqual({"0", "0", "0", "1"}, {frm.lblTkosu.Text, frm.lblTDkei.Text, frm.lblTUkei.Text, frm.txtDenp.Text})
        frm.Close()
    End Sub

    <Test>
    Public Sub 変更_数量の変更を書き削除チェックの行を消し伝票日付と備考は残す()
        subReset()
        subInsertSlip(7, 3)
        fncExec("UPDATE IDOTZ SET DDATE = 20201201, MEMO = CASE GYO WHEN 1 THEN '棚替え' END")
        Dim frm = fncStartForm()
        subReadSlip(frm, 7, "7")
        Dim mrs = frm.mrsMEISAI
        ' Three lines plus an empty entry row make 4 rows; the totals are 3 × 2 = 6 pieces, 3 ×
        ' 120 = 360 and 3 × 200 = 600.
        Assert.AreEqual(4, mrs.MaxMRows)
        Assert.AreEqual({"6", "360", "600"}, {frm.lblTkosu.Text, frm.lblTDkei.Text, frm.lblTUkei.Text})

        mrs.ActiveCellKey = "chkDelete"                 ' line 1
        subKey(mrs, Keys.Space)
        subKey(mrs, Keys.Down)                          ' line 2
        mrs.ActiveCellKey = "KOSU"
        subTypeEnter(mrs, "5")
        Assert.AreEqual({"7", "420", "700"}, {frm.lblTkosu.Text, frm.lblTDkei.Text, frm.lblTUkei.Text})
        frm.CntFP.cntFkey_Down_Chk(12)

        Assert.AreEqual("伝票番号 :    7 を変更登録しました。", frm.CntFP.mcntFPstrMsg)
        Dim dtb = fncQuery("SELECT GYO, KOSU, UKEI, DDATE, MEMO FROM IDOTZ ORDER BY GYO")
        ' The rows come back renumbered by GYO: the first is the changed line with 5 × 100 = 500,
        ' the second is the untouched line with 200.
        Assert.AreEqual({5D, 500D, 2D, 200D}, {dtb.Rows(0)("KOSU"), dtb.Rows(0)("UKEI"), dtb.Rows(1)("KOSU"), dtb.Rows(1)("UKEI")}.Select(Function(o) CDec(o)))
        Assert.AreEqual(2, dtb.Rows.Count)
        Assert.AreEqual({"20201201", "20201201", "棚替え"}, {dtb.Rows(0)("DDATE").ToString, dtb.Rows(1)("DDATE").ToString, dtb.Rows(0)("MEMO").ToString})
        frm.Close()
    End Sub

    <Test>
    Public Sub 削除_F12で伝票を消し以後は読めない()
        subReset()
        subInsertSlip(8, 2)
        Dim frm = fncStartForm()
        subReadSlip(frm, 8, "8")
        Assert.AreEqual(3, frm.mrsMEISAI.MaxMRows)
        frm.CntFP.cntFkey_Down_Chk(12)

        Assert.AreEqual("伝票番号 :    8 を削除しました。", frm.CntFP.mcntFPstrMsg)
        ' Deletion keeps both lines in IDOTZ and stamps DELDATE with today's date instead of
        ' removing them.
        Assert.AreEqual(2L, fncQuery("SELECT COUNT(*) FROM IDOTZ WHERE DELDATE = " & Format(Today, "yyyyMMdd")).Rows(0)(0))
        subReadSlip(frm, 8, "8")
        ' Lines with DELDATE set are not read back.
        CollectionAssert.AreEqual({"この移動伝票はありません。" & vbNewLine & "処理を中止します"}, gstrMessages)
        frm.Close()
    End Sub

    <Test>
    Public Sub 伝票件数_無い複数ある新規で既にあるは読まず登録もしない()
        subReset()
        ' Because slip 1 already exists, the number reserved by new mode clashes with it.
        subInsertSlip(1, 1)                             ' the number the new mode reserves
        subInsertSlip(9, 1)
        ' Slip 9 is stored a second time with SEQ 2, so reading 9 finds more than one slip.
        subInsertSlip(9, 1, intSEQ:=2)
        Dim frm = fncStartForm()
        LineEntryTest.fncStartLines(frm)
        ' The sheet stays empty because slip 1 already exists; its message is the first of the
        ' three recorded.
        Assert.AreEqual(0, frm.mrsMEISAI.MaxMRows)
        subReadSlip(frm, 7, "9")
        subReadSlip(frm, 7, "5")
        ' The messages arrive in the order of the attempts: the existing slip 1 in new mode, slip
        ' 9 stored twice, and slip 5, which was never stored.
        CollectionAssert.AreEqual({"既にこの伝票はあります。 処理を中止します。",
                                   "この移動伝票は複数あります。  F11 検索 で選択して下さい。" & vbNewLine & "処理を中止します",
                                   "この移動伝票はありません。" & vbNewLine & "処理を中止します"}, gstrMessages)
        frm.Close()
    End Sub
End Class
