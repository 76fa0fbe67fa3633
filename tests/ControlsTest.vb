'==========================================================================================
'   The header field and the function key panel, as frmMT0402 uses them
'==========================================================================================
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class ControlsTest

    <Test>
    Public Sub 日付項目_yyyymmddは書式で表示し誤りは通知して留まる()
        subReset()
        Dim frm = fncStartForm()
        ' Eight digits typed as yyyymmdd come back with slashes: 20261201 is shown as 2026/12/01
        ' and the error flag stays off.
        subType(frm.txtSDate, "20261201")
        Assert.AreEqual("2026/12/01", frm.txtSDate.Text)
        Assert.IsFalse(frm.txtSDate.NnsErrValue)

        ' A value that cannot be read as a date gives exactly one message, sets NnsErrValue and
        ' keeps the focus on the field.
        subType(frm.txtSDate, "99")
        CollectionAssert.AreEqual({"入力の日付が正しくありません"}, gstrMessages)
        Assert.IsTrue(frm.txtSDate.NnsErrValue)
        Assert.AreSame(frm.txtSDate, frm.ActiveControl)

        ' F3 still resets the screen and moves to the focus field while the field is wrong.
        frm.CntFP.cntFkey_Down_Chk(3)
        ' The count stays at 1, so F3 on the wrong field adds no second message.
        Assert.AreEqual(1, gstrMessages.Count)
        Assert.AreSame(frm.txtOutTenpo, frm.ActiveControl)
        frm.Close()
    End Sub

    <Test>
    Public Sub カレンダー_Homeで開き選んだ日を書式で入れEscは変えない()
        subReset()
        Dim frm = fncStartForm()
        ' Enter and Escape run in turn with the same expected text. The Escape pass picks 12/9,
        ' but the field must still show 2026/12/03 from the Enter pass, so Escape leaves the field
        ' as it was.
        For Each keyChoose In {Keys.Enter, Keys.Escape}
            ' The queued answer casts the dialog to frmMCalender, so Home on txtSDate must open
            ' that calendar.
            subAnswer(Sub(f)
                          Dim frmCal = CType(f, frmMCalender)
                          frmCal.calDate.SetDate(If(keyChoose = Keys.Enter, #12/3/2026#, #12/9/2026#))
                          subKey(frmCal.calDate, keyChoose)
                      End Sub)
            frm.txtSDate.Focus()
            subKey(frm.txtSDate, Keys.Home)
            Assert.AreEqual("2026/12/03", frm.txtSDate.Text)
        Next
        frm.Close()
    End Sub

    <Test>
    Public Sub Fキー_使えないキーは何もせずShift中は13から24になる()
        subReset()
        Dim frm = fncStartForm()
        frm.CntFP.cntFkey_Down_Chk(12)          ' F12 is off until line entry starts
        ' No message either: a key that is off is ignored without a word.
        CollectionAssert.IsEmpty(gstrMessages)

        Dim typDialog As Type = Nothing
        subAnswer(Sub(f)
                      typDialog = f.GetType
                      f.Close()
                  End Sub)
        ' With Shift held, F1 must act as key 13. The queued answer records the dialog type and
        ' closes it, so the form stays visible.
        subKey(frm, Keys.ShiftKey)
        subKey(frm, Keys.F1 Or Keys.Shift)      ' 13: the staff lookup
        Assert.AreEqual(GetType(frmMs_Get), typDialog)
        Assert.IsTrue(frm.Visible)

        ' OnKeyUp is not public, so it is called by reflection to release Shift; after that, F1 is
        ' key 1 again and hides the form.
        GetType(Control).GetMethod("OnKeyUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
            .Invoke(frm, {New KeyEventArgs(Keys.ShiftKey)})
        subKey(frm, Keys.F1)                    ' 1: 終了
        Assert.IsFalse(frm.Visible)
    End Sub
End Class
