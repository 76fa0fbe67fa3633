'==========================================================================================
'   Test helpers: the test database and settings, the form started as the program starts it,
'   key presses, and answers to the modal dialogs and message boxes it opens.
'==========================================================================================
Public Module modTestHelper
    Public Const C_TEST_DB As String = "localhost:5432/mt0402_test"
    ''' <summary>Texts of the message boxes answered since the last subReset.</summary>
    Public gstrMessages As New List(Of String)
    Private mqueAnswers As New Queue(Of Action(Of Form))
    Private WithEvents mtmrDialog As New Timer With {.Interval = 50}
    Private mlstAnswering As New List(Of Form)
    Private mintUnanswered As Integer

    Public ReadOnly Property gstrBinPath As String
        Get
            Return IO.Path.GetDirectoryName(GetType(frmMT0402).Assembly.Location)
        End Get
    End Property

    '------------------------------------------------------------------
    ' Empty slips, numbering from 1, the shipped layout (src/INI) and these common settings.
    '------------------------------------------------------------------
    Public Sub subReset(Optional ByVal objSet As Action(Of clsCommDB.mclsXml初期設定) = Nothing)
        IO.File.Copy(IO.Path.Combine(gstrBinPath, "..", "..", "..", "..", "src", "INI", "MT0402_振替入力.xml"),
                     IO.Path.Combine(gstrBinPath, "INI", "MT0402_振替入力.xml"), True)

        Dim objCommDB As New clsCommDB.mclsCommDB
        With objCommDB.Xml初期設定
            .Xml会社 = "1" : .Xml会社名 = "株式会社サンプル商事" : .Xml店舗 = "1" : .Xml処理店舗 = "99999"
            .Xml端末 = "1" : .Xml端末Level = "1" : .Xml担当者 = "1" : .Xml担当Level = "1"
            .Xml伝票変更Pass = "0" : .Xml伝票削除Pass = "0" : .Xml下代表示 = "1" : .XmlSuperPassWord = "9999"
            .Xml実行chk = "0" : .Xml端数処理 = "0" : .XmlSYS_TYPE = "0"
            .XmlDataSource = C_TEST_DB : .XmlUserID = "mt0402" : .XmlPassWord = "mt0402"
        End With
        If objSet IsNot Nothing Then objSet(objCommDB.Xml初期設定)
        objCommDB.psb共通終了()
        fncExec("DELETE FROM IDOTZ")
        fncExec("UPDATE IDOTZ_SEQ SET NEXTNO = 1")
        gobjCommDB = Nothing
        gstrMessages.Clear()
        mqueAnswers.Clear()
        mtmrDialog.Start()
    End Sub

    '------------------------------------------------------------------
    ' Test database
    '------------------------------------------------------------------
    Private Function fncConnection() As Oracle.DataAccess.Client.OracleConnection
        Dim cnn As New Oracle.DataAccess.Client.OracleConnection("Data Source=" & C_TEST_DB & ";User Id=mt0402;Password=mt0402")
        cnn.Open()
        Return cnn
    End Function
    Public Function fncExec(ByVal strSQL As String) As Integer
        Dim cnn = fncConnection()
        Try
            Return New Oracle.DataAccess.Client.OracleCommand(strSQL, cnn).ExecuteNonQuery()
        Finally
            cnn.Close()
        End Try
    End Function
    Public Function fncQuery(ByVal strSQL As String) As DataTable
        Dim cnn = fncConnection()
        Dim dtb As New DataTable
        Try
            Call New Oracle.DataAccess.Client.OracleDataAdapter(strSQL, cnn).Fill(dtb)
        Finally
            cnn.Close()
        End Try
        Return dtb
    End Function

    ''' <summary>A stored slip of store 1 dated today: lines 10 → 20, 2 × 100 (cost 60).</summary>
    Public Sub subInsertSlip(ByVal intDENP As Integer, ByVal intLines As Integer, Optional ByVal intDENPR As Integer = 1, _
                             Optional ByVal intSEQ As Integer = 1, Optional ByVal intDELDATE As Integer = 0)
        Dim strToday As String = Format(Today, "yyyyMMdd")
        fncExec("INSERT INTO IDOTZ (KAISYA, S_DATE, TENPO, KUBN, ATEN, DDATE, DENP, SEQ, GYO, BUMON, ABUMON, KOSU," & _
                " UKIN, UKEI, DKIN, DKEI, TANTO, DENPR, DELDATE) SELECT 1, " & strToday & ", 1, 3, 1, " & strToday & ", " & _
                intDENP & ", " & intSEQ & ", G, 10, 20, 2, 100, 200, 60, 120, 1, " & intDENPR & ", " & intDELDATE & _
                " FROM generate_series(1, " & intLines & ") G")
    End Sub

    '------------------------------------------------------------------
    ' The form, started and shown as the program does (Load, Shown).
    '------------------------------------------------------------------
    Public Function fncStartForm() As frmMT0402
        Dim frm As New frmMT0402
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>Presses a key on a control (its KeyDown, with the form's key preview first).</summary>
    Public Sub subKey(ByVal ctl As Control, ByVal keyData As Keys)
        Dim frm As Form = ctl.FindForm()
        Dim e As New KeyEventArgs(keyData)
        Dim mthKeyDown = GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        If frm IsNot Nothing AndAlso frm IsNot ctl AndAlso frm.KeyPreview Then mthKeyDown.Invoke(frm, {e})
        If Not e.Handled Then mthKeyDown.Invoke(ctl, {e})
        Application.DoEvents()
    End Sub

    ''' <summary>Types characters into the control with the focus (its KeyPress), then presses Enter.</summary>
    Public Sub subTypeEnter(ByVal ctl As Control, ByVal strText As String)
        Dim mthKeyPress = GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        For Each chr As Char In strText
            mthKeyPress.Invoke(ctl, {New KeyPressEventArgs(chr)})
        Next
        subKey(ctl, Keys.Enter)
    End Sub

    ''' <summary>Types a value into a field and leaves it (Validating, Validated) as Tab does.</summary>
    Public Sub subType(ByVal ctl As Control, ByVal strText As String)
        ctl.Focus()
        ctl.Text = strText
        ctl.FindForm().SelectNextControl(ctl, True, True, True, True)
        Application.DoEvents()
    End Sub

    '------------------------------------------------------------------
    ' Modal dialogs: a message box is answered Yes (OK) and its text kept; the other dialogs take
    ' the queued answers in turn, and are closed when none is left.
    '------------------------------------------------------------------
    Public Sub subAnswer(ByVal ParamArray objAnswers() As Action(Of Form))
        For Each objAnswer In objAnswers
            mqueAnswers.Enqueue(objAnswer)
        Next
    End Sub
    Public Function fncMessageText(ByVal frm As Form) As String
        Dim fld = frm.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        If fld Is Nothing Then Return Nothing
        Return CStr(fld.GetValue(frm))
    End Function
    Private Sub mtmrDialog_Tick(sender As Object, e As EventArgs) Handles mtmrDialog.Tick
        Dim frmTop As Form = Nothing
        ' An answer may open a nested dialog; the one being answered is left alone meanwhile, and
        ' the settings screen gives way to the dialogs it opens. Mono raises a modal form's Shown
        ' before its window exists: such a form is not touched yet.
        For Each frm As Form In New ArrayList(Application.OpenForms)
            If frm.Visible AndAlso frm.Modal AndAlso frm.IsHandleCreated AndAlso Not mlstAnswering.Contains(frm) AndAlso _
               (frmTop Is Nothing OrElse TypeOf frmTop Is frmMT0402_設定) Then frmTop = frm
        Next
        If frmTop Is Nothing Then Exit Sub
        Dim strText As String = fncMessageText(frmTop)
        If strText IsNot Nothing Then
            gstrMessages.Add(strText)
            frmTop.DialogResult = DialogResult.Yes
        ElseIf mqueAnswers.Count > 0 Then
            ' Run from the dialog's message loop, not inside Tick: Mono fires no Tick while one
            ' runs, and the answer may open a message box that needs the next one.
            Dim objAnswer = mqueAnswers.Dequeue()
            Dim frmAnswer As Form = frmTop
            mlstAnswering.Add(frmAnswer)
            frmAnswer.BeginInvoke(New MethodInvoker(Sub()
                                                        Try
                                                            objAnswer(frmAnswer)
                                                        Finally
                                                            mlstAnswering.Remove(frmAnswer)
                                                        End Try
                                                    End Sub))
        Else
            ' A dialog with no answer is closed once it has stayed on top for a while: one
            ' still running its Shown code shows up for a moment and goes on by itself.
            mintUnanswered += 1
            If mintUnanswered < 10 Then Exit Sub
            frmTop.Close()
        End If
        mintUnanswered = 0
    End Sub
End Module
