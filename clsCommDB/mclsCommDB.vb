''' <summary>
''' Common settings of the terminal (INI\共通設定.xml in the folder of clsCommDB.dll). Numbers are kept
''' as text, as in the file.
''' </summary>
<XmlRoot("共通設定")>
Public Class mclsXml初期設定
    ''' <summary>
    ''' Read with Val as the company number in pfcGetIdotzSEQ_999, so text Val cannot read, or an
    ''' empty value, gives company 0.
    ''' </summary>
    Public Xml会社 As String = ""
    Public Xml会社名 As String = ""
    Public Xml店舗 As String = ""
    Public Xml処理店舗 As String = ""            '99999 = 店舗を固定しない
    Public Xml端末 As String = ""
    Public Xml端末Level As String = ""
    Public Xml担当者 As String = ""
    Public Xml担当Level As String = ""
    Public Xml伝票変更Pass As String = ""
    Public Xml伝票削除Pass As String = ""
    Public Xml下代表示 As String = ""
    Public XmlSuperPassWord As String = ""
    Public Xml実行chk As String = ""
    Public Xml端数処理 As String = ""            '0 切捨 1 四捨五入 2 切上
    Public XmlCSV_WRITE_PATHLast As String = ""
    ''' <summary>
    ''' Converted once, in New, into gintSYS_TYPE; changing this field later does not change
    ''' gintSYS_TYPE.
    ''' </summary>
    Public XmlSYS_TYPE As String = ""
    ''' <summary>
    ''' These three values are joined into the OracleConnection string only in New, so editing them
    ''' afterwards does not change mcnnMate.
    ''' </summary>
    Public XmlDataSource As String = ""         'host:port/database
    Public XmlUserID As String = ""
    Public XmlPassWord As String = ""
End Class

''' <summary>
''' Common DB object handed between the programs: the connection, the common settings and the slip
''' numbering.
''' </summary>
Public Class mclsCommDB
    ''' <summary>
    ''' Created in New but not opened; each user opens it when its State is Closed and leaves it
    ''' open for the next call.
    ''' </summary>
    Public mcnnMate As OracleConnection
    Public Xml初期設定 As mclsXml初期設定
    ''' <summary>
    ''' Val of XmlSYS_TYPE: "2" gives 2, "2abc" gives 2 and "" gives 0.
    ''' </summary>
    Public gintSYS_TYPE As Integer
    ''' <summary>
    ''' Holds the number from the last pfcGetIdotzSEQ_999 call.
    ''' </summary>
    Public mintIdotzSEQ_999 As Integer

    Private mstrXmlPath As String

    Public Sub New()
        ' Resolved from the DLL's own folder rather than the working directory, so every program
        ' that loads this assembly reads and writes the same file.
        mstrXmlPath = Path.Combine(Path.GetDirectoryName(GetType(mclsCommDB).Assembly.Location), "INI", "共通設定.xml")
        '----------------------------------------------------
        ' 共通設定 読込
        '----------------------------------------------------
        Xml初期設定 = New mclsXml初期設定
        ' When the file is missing, every setting stays "", so the connection string gets empty
        ' parts; psb共通終了 creates the file later.
        If File.Exists(mstrXmlPath) Then
            Using stmRead As New FileStream(mstrXmlPath, FileMode.Open, FileAccess.Read)
                ' The whole object is replaced; elements absent from the file keep their ""
                ' initialisers.
                Xml初期設定 = CType(New XmlSerializer(GetType(mclsXml初期設定)).Deserialize(stmRead), mclsXml初期設定)
            End Using
        End If
        gintSYS_TYPE = CInt(Val(Xml初期設定.XmlSYS_TYPE))
        '----------------------------------------------------
        ' 接続 (開くのは使う側)
        '----------------------------------------------------
        mcnnMate = New OracleConnection("Data Source=" & Xml初期設定.XmlDataSource & _
                                        ";User Id=" & Xml初期設定.XmlUserID & _
                                        ";Password=" & Xml初期設定.XmlPassWord)
    End Sub

    '==========================================================================================
    '   共通終了: 共通設定を書き戻す
    '==========================================================================================
    Public Sub psb共通終了()
        ' Needed when the INI folder does not exist yet, for example because New found no file; it
        ' does nothing when the folder is already there.
        Directory.CreateDirectory(Path.GetDirectoryName(mstrXmlPath))
        ' FileMode.Create truncates the file, so it ends up holding exactly the current Xml初期設定,
        ' including changes made by the programs since New.
        Using stmWrite As New FileStream(mstrXmlPath, FileMode.Create, FileAccess.Write)
            Dim xmlWrite As New XmlSerializer(GetType(mclsXml初期設定))
            xmlWrite.Serialize(stmWrite, Xml初期設定)
        End Using
    End Sub

    '==========================================================================================
    '   移動伝票番号の確保: IDOTZ_SEQ.NEXTNO (会社ごとの次の番号) を渡して 1 進める
    '   (99999999 の次は 1)。結果は mintIdotzSEQ_999、失敗は 0。
    '==========================================================================================
    Public Function pfcGetIdotzSEQ_999() As Boolean
        Dim trnSEQ As OracleTransaction = Nothing
        Dim intKaisya As Integer = CInt(Val(Xml初期設定.Xml会社))
        Dim objNext As Object
        Dim intNo As Integer

        ' Cleared before any database work and set only after Commit, which is how every failure
        ' path ends with 0.
        mintIdotzSEQ_999 = 0
        Try
            ' The connection is left open afterwards for later callers.
            If mcnnMate.State = ConnectionState.Closed Then mcnnMate.Open()
            trnSEQ = mcnnMate.BeginTransaction()

            ' FOR UPDATE locks this company's row until Commit or Rollback, so a second terminal
            ' asking at the same time waits and then reads the advanced value instead of the same
            ' number.
            Dim cmdSel As New OracleCommand("SELECT NEXTNO FROM IDOTZ_SEQ WHERE KAISYA = :KAISYA FOR UPDATE", mcnnMate)
            cmdSel.Transaction = trnSEQ
            cmdSel.Parameters.Add("KAISYA", intKaisya)
            objNext = cmdSel.ExecuteScalar()

            Dim cmdSet As OracleCommand
            ' ExecuteScalar gives Nothing when the company has no row yet.
            If objNext Is Nothing OrElse IsDBNull(objNext) Then
                '---- 会社の行がまだ無い: 1 を渡し、次は 2
                intNo = 1
                cmdSet = New OracleCommand("INSERT INTO IDOTZ_SEQ (KAISYA, NEXTNO) VALUES (:KAISYA, :NEXTNO)", mcnnMate)
                cmdSet.Parameters.Add("KAISYA", intKaisya)
                cmdSet.Parameters.Add("NEXTNO", 2)
            Else
                intNo = CInt(objNext)
                cmdSet = New OracleCommand("UPDATE IDOTZ_SEQ SET NEXTNO = :NEXTNO WHERE KAISYA = :KAISYA", mcnnMate)
                ' For example, NEXTNO 41 hands out 41 and stores 42; NEXTNO 99999999 hands out
                ' 99999999 and stores 1.
                cmdSet.Parameters.Add("NEXTNO", If(intNo >= 99999999, 1, intNo + 1))
                cmdSet.Parameters.Add("KAISYA", intKaisya)
            End If
            cmdSet.Transaction = trnSEQ
            cmdSet.ExecuteNonQuery()
            ' The lock on the row is released here.
            trnSEQ.Commit()

            mintIdotzSEQ_999 = intNo
            Return True
        Catch ex As Exception
            Console.Error.WriteLine("pfcGetIdotzSEQ_999: " & ex.Message)
            ' A failed Rollback is swallowed, so the caller still just gets False.
            If trnSEQ IsNot Nothing Then
                Try
                    trnSEQ.Rollback()
                Catch
                End Try
            End If
            Return False
        End Try
    End Function
End Class
