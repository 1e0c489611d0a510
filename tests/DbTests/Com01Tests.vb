'------------------------------------------------------------------------------------------------------------
' Com01 (gcnnMain) のテスト : SQL Server の代わり (scripts/start-db.sh で起動) に接続して行う。
'   接続先は環境変数 MITERIO_SQL_SERVER (既定 127.0.0.1)。テスト用の会社コード ZZ の行だけを使う。
'------------------------------------------------------------------------------------------------------------
Public Class Com01Tests
    Implements IDisposable

    ''' <summary>
    ''' One connection per test instance, opened in the constructor and closed in Dispose.
    ''' </summary>
    Private ReadOnly m_cnn As New Com01

    Public Sub New()
        Dim strErr As String = ""
        ' The server comes from MITERIO_SQL_SERVER when set, otherwise 127.0.0.1. The open error
        ' text is shown in the assertion message.
        Dim strServer As String = If(Environment.GetEnvironmentVariable("MITERIO_SQL_SERVER"), "127.0.0.1")
        Assert.True(m_cnn.Open(strServer, "MiteRio", "sa", "", strErr) = Com01Err.Ok, strErr)
        ' ZZ rows are deleted first so an earlier aborted run cannot cause key clashes.
        m_cnn.RunSql("DELETE FROM M29_TANTO WHERE KAISYA_CD = 'ZZ'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_cnn.RunSql("DELETE FROM M29_TANTO WHERE KAISYA_CD = 'ZZ'")
        m_cnn.Close()
    End Sub

    Private Function Insert(ByVal strTanCd As String, ByVal strTanNm As String) As Integer
        ' Values are concatenated straight into the SQL, and TAN_RM is written as NULL, which the
        ' NULL tests rely on. The return is the Com01Err code from RunSql.
        Return m_cnn.RunSql("INSERT INTO M29_TANTO (KAISYA_CD, TAN_CD, TAN_NM, TAN_RM) VALUES ('ZZ', '" & strTanCd & "', N'" & strTanNm & "', NULL)")
    End Function

    ''' <summary>
    ''' Asserts Ok, so a query with no rows fails here (Inv) instead of returning Nothing. The first
    ''' cell of table "W" is returned.
    ''' </summary>
    Private Function Scalar(ByVal strSql As String) As Object
        Dim ds As DataSet = Nothing
        Assert.Equal(Com01Err.Ok, m_cnn.ExecuteAdapter(strSql, ds, "W"))
        Return ds.Tables("W").Rows(0)(0)
    End Function

    <Fact>
    Public Sub Select_FillsNamedTable_WithColumnsAsWritten()
        Insert("001", "山田")
        Insert("002", "鈴木")
        Dim ds As New DataSet
        Dim intRet As Integer = m_cnn.ExecuteAdapter("SELECT A.TAN_CD, A.Tan_Nm AS TanNm FROM M29_TANTO AS A WHERE A.KAISYA_CD = 'ZZ' ORDER BY A.TAN_CD", ds, "Tanto")
        Assert.Equal(Com01Err.Ok, intRet)
        Dim dt As DataTable = ds.Tables("Tanto")
        Assert.Equal(2, dt.Rows.Count)
        Assert.Equal("鈴木", dt.Rows(1)("TanNm"))
        Assert.Equal("TAN_CD", dt.Columns(0).ColumnName)
        Assert.Equal("TanNm", dt.Columns(1).ColumnName)
    End Sub

    <Fact>
    Public Sub Select_NoRows_ReturnsInv()
        Dim ds As New DataSet
        ' An empty result returns Inv rather than Ok, yet still leaves an empty table; with table
        ' name "" it is found at index 0.
        Assert.Equal(Com01Err.Inv, m_cnn.ExecuteAdapter("SELECT TAN_CD FROM M29_TANTO WHERE KAISYA_CD = 'ZZ'", ds, ""))
        Assert.Equal(0, ds.Tables(0).Rows.Count)
    End Sub

    <Fact>
    Public Sub InsertUpdateDelete_ReturnRowCounts()
        Dim intCnt As Integer
        Assert.Equal(Com01Err.Ok, Insert("001", "山田"))
        Insert("002", "鈴木")
        Assert.Equal(Com01Err.Ok, m_cnn.RunSql("UPDATE M29_TANTO SET TAN_RM = N'担当' WHERE KAISYA_CD = 'ZZ'", intCnt))
        Assert.Equal(2, intCnt)
        Assert.Equal(Com01Err.Ok, m_cnn.RunSql("DELETE FROM M29_TANTO WHERE KAISYA_CD = 'ZZ' AND TAN_CD = '001'", intCnt))
        Assert.Equal(1, intCnt)
        Assert.Equal(Com01Err.Ok, m_cnn.RunSql("DELETE FROM M29_TANTO WHERE KAISYA_CD = 'ZZ' AND TAN_CD = '001'", intCnt))
        Assert.Equal(0, intCnt)
    End Sub

    <Fact>
    Public Sub Parameters_AreSentAsValues()
        Dim intCnt As Integer
        ' Parameters carry the quote in O'Brien as data, with no escaping.
        Assert.Equal(Com01Err.Ok, m_cnn.RunSql("INSERT INTO M29_TANTO (KAISYA_CD, TAN_CD, TAN_NM, SIYO_KBN) VALUES (@KAISYA_CD, @TAN_CD, @TAN_NM, @SIYO_KBN)", intCnt,
            New SqlClient.SqlParameter("@KAISYA_CD", "ZZ"), New SqlClient.SqlParameter("@TAN_CD", "003"),
            New SqlClient.SqlParameter("@TAN_NM", "O'Brien"), New SqlClient.SqlParameter("@SIYO_KBN", 2)))
        Assert.Equal(1, intCnt)
        Dim ds As New DataSet
        Assert.Equal(Com01Err.Ok, m_cnn.ExecuteAdapter("SELECT TAN_NM FROM M29_TANTO WHERE KAISYA_CD = @KAISYA_CD AND SIYO_KBN = @SIYO_KBN", ds, "T",
            New SqlClient.SqlParameter("@KAISYA_CD", "ZZ"), New SqlClient.SqlParameter("@SIYO_KBN", 2)))
        Assert.Equal("O'Brien", ds.Tables("T").Rows(0)("TAN_NM"))
    End Sub

    <Fact>
    Public Sub Commit_KeepsRows()
        Assert.Equal(Com01Err.Ok, m_cnn.BeginTrans())
        Insert("001", "山田")
        Assert.Equal(Com01Err.Ok, m_cnn.Commit())
        Assert.Equal(1, CInt(Scalar("SELECT COUNT(*) FROM M29_TANTO WHERE KAISYA_CD = 'ZZ'")))
    End Sub

    <Fact>
    Public Sub RollBack_LeavesNoRow()
        Assert.Equal(Com01Err.Ok, m_cnn.BeginTrans())
        Insert("001", "山田")
        Assert.Equal(1, CInt(Scalar("SELECT COUNT(*) FROM M29_TANTO WHERE KAISYA_CD = 'ZZ'")))
        Assert.Equal(Com01Err.Ok, m_cnn.RollBack())
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM M29_TANTO WHERE KAISYA_CD = 'ZZ'")))
    End Sub

    <Fact>
    Public Sub FailedStatement_InTransaction_KeepsEarlierWork()
        m_cnn.BeginTrans()
        Insert("001", "山田")
        Assert.Equal(Com01Err.PrKeyErr, Insert("001", "山田"))
        Insert("002", "鈴木")
        m_cnn.Commit()
        Assert.Equal(2, CInt(Scalar("SELECT COUNT(*) FROM M29_TANTO WHERE KAISYA_CD = 'ZZ'")))
    End Sub

    <Fact>
    Public Sub BadStatement_ReturnsErrorAndMessage()
        Dim ds As New DataSet
        Assert.Equal(Com01Err.SqlErr, m_cnn.ExecuteAdapter("SELECT NO_SUCH_COL FROM M29_TANTO", ds, "T"))
        Assert.Contains("no_such_col", m_cnn.ErrMsg)
        Assert.Equal(Com01Err.SqlErr, m_cnn.RunSql("UPDATE NO_SUCH_TABLE SET A = 1"))
        Assert.Contains("no_such_table", m_cnn.ErrMsg)
    End Sub

    <Fact>
    Public Sub UpdLock_HeldByAnother_ReturnsLockErr()
        Dim cnn2 As New Com01
        Dim ds As New DataSet
        Insert("001", "山田")
        cnn2.Open(If(Environment.GetEnvironmentVariable("MITERIO_SQL_SERVER"), "127.0.0.1"), "MiteRio", "sa", "", "")
        Try
            cnn2.BeginTrans()
            Assert.Equal(Com01Err.Ok, cnn2.ExecuteAdapter("SELECT TAN_CD FROM M29_TANTO WITH (UPDLOCK) WHERE KAISYA_CD = 'ZZ'", ds, ""))
            m_cnn.BeginTrans()
            Assert.Equal(Com01Err.LockErr, m_cnn.ExecuteAdapter("SELECT TAN_CD FROM M29_TANTO WITH (UPDLOCK) WHERE KAISYA_CD = 'ZZ'", ds, ""))
            m_cnn.RollBack()
        Finally
            cnn2.Close()
        End Try
    End Sub

    <Fact>
    Public Sub GetSvrTime_GivesServerNow()
        ' False gives "yyyy/MM/dd HH:mm:ss" within one minute of the local clock; True gives today
        ' as yyyyMMdd.
        Dim strNow As String = m_cnn.GetSvrTime(False)
        Assert.Matches("^\d{4}/\d{2}/\d{2} \d{2}:\d{2}:\d{2}$", strNow)
        Assert.InRange(Math.Abs((CDate(strNow) - Now).TotalMinutes), 0, 1)
        Assert.Equal(Today.ToString("yyyyMMdd"), m_cnn.GetSvrTime(True))
    End Sub

#Region "T-SQL の書き換え"
    <Fact>
    Public Sub StringPlus_WithNull_IsNull()
        Insert("001", "山田")
        Dim ds As New DataSet
        m_cnn.ExecuteAdapter("SELECT TAN_NM + TAN_RM AS A, TAN_NM + '様' AS B, ISNULL(TAN_RM, '') + TAN_NM AS C FROM M29_TANTO WHERE KAISYA_CD = 'ZZ'", ds, "T")
        Dim dr As DataRow = ds.Tables("T").Rows(0)
        Assert.Equal(DBNull.Value, dr("A"))
        Assert.Equal("山田様", dr("B"))
        Assert.Equal("山田", dr("C"))
    End Sub

    <Fact>
    Public Sub IsNull_OnNumbers_Adds()
        Dim ds As New DataSet
        m_cnn.ExecuteAdapter("SELECT ISNULL(MAX(SIYO_KBN), 0) + 5 AS N, ISNULL(SUM(SIYO_KBN * 1.5), 0) AS D FROM M29_TANTO WHERE KAISYA_CD = 'ZZ'", ds, "T")
        Assert.Equal(5, CInt(ds.Tables("T").Rows(0)("N")))
        Assert.Equal(0D, ds.Tables("T").Rows(0)("D"))
    End Sub

    <Fact>
    Public Sub DateDiff_CountsDays()
        Assert.Equal(2, CInt(Scalar("SELECT DATEDIFF(day, '2024/02/28', '2024/03/01')")))
        Assert.Equal(1, CInt(Scalar("SELECT DATEDIFF(day, '2024/12/31 23:59:59', '2025/01/01 00:00:01')")))
    End Sub

    <Fact>
    Public Sub UpdateAndDeleteFromJoin_TouchOnlyJoinedRows()
        Dim intCnt As Integer
        Insert("001", "山田")
        Insert("002", "鈴木")
        m_cnn.RunSql("UPDATE M29_TANTO SET TAN_RM = S.TAN_NM + N'様' FROM M29_TANTO AS T INNER JOIN M29_TANTO AS S ON S.KAISYA_CD = T.KAISYA_CD AND S.TAN_CD = T.TAN_CD " &
                     "WHERE T.KAISYA_CD = 'ZZ' AND T.TAN_CD = '001'", intCnt)
        Assert.Equal(1, intCnt)
        Assert.Equal("山田様", Scalar("SELECT TAN_RM FROM M29_TANTO WHERE KAISYA_CD = 'ZZ' AND TAN_CD = '001'"))
        Assert.Equal(DBNull.Value, Scalar("SELECT TAN_RM FROM M29_TANTO WHERE KAISYA_CD = 'ZZ' AND TAN_CD = '002'"))
        m_cnn.RunSql("DELETE T FROM M29_TANTO AS T INNER JOIN M29_TANTO AS S ON S.KAISYA_CD = T.KAISYA_CD AND S.TAN_CD = T.TAN_CD WHERE S.TAN_RM IS NULL AND T.KAISYA_CD = 'ZZ'", intCnt)
        Assert.Equal(1, intCnt)
        Assert.Equal("001", Scalar("SELECT TAN_CD FROM M29_TANTO WHERE KAISYA_CD = 'ZZ'"))
    End Sub

    <Fact>
    Public Sub OrderBy_SortsNullFirst()
        Insert("001", "山田")
        Insert("002", "鈴木")
        m_cnn.RunSql("UPDATE M29_TANTO SET TAN_RM = 'A' WHERE KAISYA_CD = 'ZZ' AND TAN_CD = '001'")
        Assert.Equal("002", Scalar("SELECT TAN_CD FROM M29_TANTO WHERE KAISYA_CD = 'ZZ' ORDER BY TAN_RM"))
        Assert.Equal("001", Scalar("SELECT TAN_CD FROM M29_TANTO WHERE KAISYA_CD = 'ZZ' ORDER BY TAN_RM DESC"))
    End Sub

    <Fact>
    Public Sub Convert_Style111_And_Top()
        Assert.Equal("2024/03/01", Scalar("SELECT CONVERT(VARCHAR, CAST('2024-03-01 10:20:30' AS DATETIME), 111)"))
        Assert.Equal("20240301", Scalar("SELECT CONVERT(VARCHAR(8), DATEADD(day, 1, '2024/02/29'), 112)"))
        Insert("001", "山田")
        Insert("002", "鈴木")
        Assert.Equal("002", Scalar("SELECT TOP 1 TAN_CD FROM [M29_TANTO] WHERE KAISYA_CD = 'ZZ' ORDER BY TAN_CD DESC"))
    End Sub
#End Region

End Class
