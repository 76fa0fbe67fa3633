' Prints transfer slips from grouped data with ActiveReports, grouped by store, date and slip
' number, with each slip starting on a new page. DataInitialize sets up the groups, the page
' counters and the header captions before any data is read. Detail_Format numbers the rows and
' forces a page break after every 14th row. GroupHeader4's AfterPrint resets both row counters so
' each slip counts again from 1, and the slip footer reformats the totals.
Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document
Imports System.Drawing.Printing

Public Class rptMT0402

#Region "変数宣言"

    ''' <summary>
    ''' Rows placed on the current page; cleared after a forced page break and after each slip
    ''' header.
    ''' </summary>
    Dim mintLineCnt As Integer = 0
    ''' <summary>
    ''' Running row number within the slip, shown in txtLINE; page breaks do not clear it.
    ''' </summary>
    Dim mintLineGyo As Integer = 0

#End Region


    'イベントを定義するとデータを読み込む前に呼ばれる
    Private Sub rptMT0402_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DataInitialize

        'ヘッダーのラベル（見出し）の設定
        With GroupHeader2
            .DataField = "TENPO"
            .GroupKeepTogether = GroupKeepTogether.FirstDetail
            .KeepTogether = True
            .NewPage = NewPage.None
            .RepeatStyle = RepeatStyle.All
        End With

        With GroupHeader3
            .DataField = "DDATE"
            .GroupKeepTogether = GroupKeepTogether.FirstDetail
            .KeepTogether = True
            .NewPage = NewPage.None
            .RepeatStyle = RepeatStyle.OnPageIncludeNoDetail
        End With

        With GroupHeader4
            .DataField = "DENP"
            .GroupKeepTogether = GroupKeepTogether.FirstDetail
            .KeepTogether = False
            .NewPage = NewPage.Before
            .RepeatStyle = RepeatStyle.OnPageIncludeNoDetail
        End With

        'ページ数とページのトータル
        With txtPageNum
            ' A running count that restarts per slip gives the page within the slip, while
            ' txtPageTotal (not running) gives the slip's total page count.
            .SummaryGroup = "GroupHeader4"
            .SummaryRunning = SummaryRunning.Group
            .SummaryType = SummaryType.PageCount
        End With

        With txtPageTotal
            .SummaryGroup = "GroupHeader4"
            .SummaryRunning = SummaryRunning.None
            .SummaryType = SummaryType.PageCount
        End With

        Me.lblDATE.Text = Format(Now, "印字日時 : yyyy年MM月dd日 HH:mm:ss")


        ' Captions reuse the "not registered" messages with " 未登録" removed; a message without that
        ' suffix appears in the labels unchanged.
        Dim strTenpo As String = gstrMsg店舗未登録.Replace(" 未登録", "")
        Dim strTanto As String = gstrMsg担当者未登録.Replace(" 未登録", "")
        Dim strBumon As String = gstrMsg部門未登録.Replace(" 未登録", "")
        Dim strShohin As String = gstrMsg商品未登録.Replace(" 未登録", "")

        With Me

            .Label4.Text = strBumon & "振替 伝票"
            .Label2.Text = " " + strTenpo + "コード : " + strTenpo + "名"
            .lblH5.Text = " " + strTanto + "コード ： " + strTanto + "名"

            .Label11.Text = "  " + strBumon + "       " + strBumon + "名称"
            .Label1.Text = "  " + strBumon + "       " + strBumon + "名称"

        End With

    End Sub

    '明細の制御（例：１行表示された後に改行する）
    Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format

        '行数カウントのインクリメント
        mintLineCnt += 1
        mintLineGyo += 1
        Me.txtLINE.Value = mintLineGyo

        '１ページの行数の制御（詳細行数が１４行の場合に改頁）
        If mintLineCnt < 14 Then
            Me.Detail.NewPage = NewPage.None
        Else
            Me.Detail.NewPage = NewPage.After
            '行数カウントのリセット
            mintLineCnt = 0
        End If

    End Sub

    'トータルページが２ページ未満の制御
    Private Sub GroupHeader4_BeforePrint(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupHeader4.BeforePrint

        ' A one-page slip hides the page number, the total and the separator label.
        If CInt(Me.txtPageTotal.Text) < 2 Then
            Me.txtPageTotal.Visible = False
            Me.txtPageNum.Visible = False
            Me.lblHifun.Visible = False
        Else
            Me.txtPageTotal.Visible = True
            Me.txtPageNum.Visible = True
            Me.lblHifun.Visible = True
        End If
    End Sub


    Private Sub GroupHeader4_AfterPrint(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupHeader4.AfterPrint


        ' Clearing after the header prints makes the first detail row of every slip number 1.
        mintLineCnt = 0
        mintLineGyo = 0
    End Sub

    '合計行の編集
    Private Sub GroupFooter4_BeforePrint(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupFooter4.BeforePrint

        With Me

            '合計行の表示形式の制御
            .txtTKOSU.Text = Format(CDec(.txtSumKOSU.Text), "#,###,###,##0")
            .txtTDKEI.Text = Format(CDec(.txtSumDKEI.Text), "#,###,###,##0")
            .txtTUKEI.Text = Format(CDec(.txtSumUKEI.Text), "#,###,###,##0")

        End With


    End Sub


End Class
