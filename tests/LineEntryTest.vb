'==========================================================================================
'   Line entry in the grid mrsMEISAI: departments, totals, the delete tick, the tax price
'==========================================================================================
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class LineEntryTest

    ''' <summary>Enter on 伝票日付 starts line entry on the blank "*" row.</summary>
    Public Shared Function fncStartLines(ByVal frm As frmMT0402) As GrapeCity.Win.ElTabelle.MultiRowSheet
        subKey(frm.txtDDate, Keys.Enter)
        Return frm.mrsMEISAI
    End Function

    <Test>
    Public Sub 明細入力_部門名称と行計と合計を表示し削除チェックの行は合計から外す()
        subReset()
        Dim frm = fncStartForm()
        Dim mrs = fncStartLines(frm)
        ' A fresh grid holds only the blank row marked "*" in its row header, with the cursor on
        ' BUMON.
        Assert.AreEqual(1, mrs.MaxMRows)
        Assert.AreEqual("*", mrs.RowHeaders(0, 0, 0).Caption)
        Assert.AreEqual("BUMON", mrs.ActiveCellKey)

        subTypeEnter(mrs, "10")
        Assert.AreEqual("食品", mrs(0, "BUMON_NM").Value)
        ' Typing 10 into ABUMON as well is refused with one message and the cursor stays there;
        ' the cell is cleared before 20 is typed.
        subTypeEnter(mrs, "10")                          ' the same department is refused
        CollectionAssert.AreEqual({"振替元部門と同じです"}, gstrMessages)
        Assert.AreEqual("ABUMON", mrs.ActiveCellKey)
        mrs.ActiveCell.Text = ""
        subTypeEnter(mrs, "20")
        Assert.AreEqual("衣料", mrs(0, "ABUMON_NM").Value)
        ' Once the first line has both departments, its header becomes 1 and a new "*" row is
        ' added, so MaxMRows is 2.
        Assert.AreEqual(2, mrs.MaxMRows)
        Assert.AreEqual("1", mrs.RowHeaders(0, 0, 0).Caption)
        Assert.AreEqual("*", mrs.RowHeaders(1, 0, 0).Caption)
        For Each strValue In {"3", "60", "100"}          ' 数量, 原単価, 売単価
            subTypeEnter(mrs, strValue)
        Next
        ' UKEI is 数量 times 売単価: 3 × 100 = 300.
        Assert.AreEqual(300D, mrs(0, "UKEI").Value)
        For Each strValue In {"30", "50", "2", "40", "150"}
            subTypeEnter(mrs, strValue)
        Next
        Assert.AreEqual({"5", "260", "600"}, {frm.lblTkosu.Text, frm.lblTDkei.Text, frm.lblTUkei.Text})

        subKey(mrs, Keys.Up)
        mrs.ActiveCellKey = "chkDelete"
        subKey(mrs, Keys.Space)
        Assert.AreEqual(1, gudtMeisai(2).intchkDelete)
        Assert.AreEqual({"3", "180", "300"}, {frm.lblTkosu.Text, frm.lblTDkei.Text, frm.lblTUkei.Text})
        frm.Close()
    End Sub

    <Test>
    Public Sub 部門一覧_振替元と振替先を一覧から選ぶと同じ行の数量へ進み数量ごと登録する()
        subReset()
        Dim frm = fncStartForm()
        Dim mrs = fncStartLines(frm)
        ' Two answers are queued in order: department 30 for the Home on BUMON and 40 for the Home
        ' on ABUMON.
        subAnswer(frmMT0402_StartTest.fncChooseRow(30), frmMT0402_StartTest.fncChooseRow(40))
        subKey(mrs, Keys.Home)
        Assert.AreEqual({"ABUMON", "雑貨"}, {mrs.ActiveCellKey, mrs(0, "BUMON_NM").Value})
        subKey(mrs, Keys.Home)
        ' After the second pick the cursor moves to KOSU on the same row 0.
        Assert.AreEqual({"KOSU", "0", "非課税品"}, {mrs.ActiveCellKey, mrs.ActiveMRowIndex.ToString, mrs(0, "ABUMON_NM").Value})
        For Each strValue In {"2", "100", "150"}
            subTypeEnter(mrs, strValue)
        Next
        frm.CntFP.cntFkey_Down_Chk(12)
        Dim row = fncQuery("SELECT * FROM IDOTZ").Rows(0)
        ' Each column goes through CDec, so the stored numbers compare equal to the Decimal
        ' literals whatever their column type.
        Assert.AreEqual({30D, 40D, 2D, 100D, 150D}, {row("BUMON"), row("ABUMON"), row("KOSU"), row("DKIN"), row("UKIN")}.Select(Function(o) CDec(o)))
        frm.Close()
    End Sub

    <Test>
    Public Sub 税込単価_端数処理は切捨て四捨五入切上げ()
        subReset()
        ' The middle argument picks the rounding. For 5.5, 0 gives 5, 1 gives 6 and 2 gives 6; for
        ' 3.3, 1 gives 3 and 2 gives 4.
        Dim frm = fncStartForm()
        ' 雑貨 (30) 10 %: 5 → 5.5, 3 → 3.3
        Assert.AreEqual({5D, 6D, 6D, 3D, 4D}, {fncGet税込額(5, 0, 30), fncGet税込額(5, 1, 30), fncGet税込額(5, 2, 30),
                                               fncGet税込額(3, 1, 30), fncGet税込額(3, 2, 30)})
        frm.Close()
    End Sub
    <Test>
    Public Sub 下代表示0_原単価は入力できず原価計は隠す()
        subReset(Sub(x) x.Xml下代表示 = "0")
        Dim frm = fncStartForm()
        Dim mrs = fncStartLines(frm)
        ' With Xml下代表示 "0", the three values fill BUMON, ABUMON and 数量, and the cursor then skips
        ' 原単価 straight to UKIN.
        For Each strValue In {"10", "20", "3"}
            subTypeEnter(mrs, strValue)
        Next
        Assert.AreEqual("UKIN", mrs.ActiveCellKey)
        Assert.IsFalse(frm.lblTDkei.Visible)
        frm.Close()
    End Sub
End Class
