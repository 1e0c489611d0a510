'------------------------------------------------------------------------------------------------------------
' Com01 : データベース接続(SQL Server)
'
'   各プログラムは FK01.gcnnMain として一つのインスタンスを使う。
'   戻り値は Com01Def.Com01Err (0:正常、Inv:該当データなし、負:エラー)。
'------------------------------------------------------------------------------------------------------------
Public Class Com01

#Region "定数・変数"
    ''' <summary>ロック待ちの上限(ミリ秒)。超えると LockErr を返す。</summary>
    Private Const C_LOCK_TIMEOUT As Integer = 10000

    ''' <summary>接続先データベースサーバー</summary>
    Public m_DBServerFl As genmDBServerFl = genmDBServerFl.Lan

    ''' <summary>
    ''' Nothing until Open succeeds and again after Close; every command built by NewCommand takes
    ''' it together with m_trn.
    ''' </summary>
    Private m_cnn As SqlClient.SqlConnection
    ''' <summary>
    ''' Non-Nothing only between BeginTrans and Commit or RollBack; while set, every command joins
    ''' that transaction.
    ''' </summary>
    Private m_trn As SqlClient.SqlTransaction
    Private m_strDatabaseNm As String = ""
    ''' <summary>
    ''' Written by SqlError and by a failed Open but never cleared on success, so ErrMsg is the last
    ''' error seen, not necessarily one from the last call.
    ''' </summary>
    Private m_strErrMsg As String = ""
    Private ReadOnly m_objLock As New Object        '接続は１本のため、別スレッドからの実行を１つずつにする
#End Region

#Region "プロパティ"
    ''' <summary>接続中のデータベース名</summary>
    Public ReadOnly Property DatabaseNm As String
        Get
            Return m_strDatabaseNm
        End Get
    End Property

    ''' <summary>直前のエラーメッセージ</summary>
    Public ReadOnly Property ErrMsg As String
        Get
            Return m_strErrMsg
        End Get
    End Property
#End Region

#Region "接続"
    ''' <summary>
    ''' データベースに接続する
    ''' </summary>
    ''' <param name="PI_Server">サーバー名(127.0.0.1 または 127.0.0.1,ポート)</param>
    ''' <param name="PI_DbNm">データベース名</param>
    ''' <param name="PI_User">ユーザーID</param>
    ''' <param name="PI_Pass">パスワード</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常、負:エラー</returns>
    Public Function Open(ByVal PI_Server As String, ByVal PI_DbNm As String, ByVal PI_User As String,
                         ByVal PI_Pass As String, ByRef PO_ErrMsg As String) As Com01Err
        Dim csb As New SqlClient.SqlConnectionStringBuilder

        ' Stays SqlErr unless every step succeeds; calling Close first rolls back any open
        ' transaction and disposes the old connection, so Open can be called again on the same
        ' instance.
        Open = Com01Err.SqlErr
        PO_ErrMsg = ""
        Try
            Me.Close()
            csb.DataSource = PI_Server
            csb.InitialCatalog = PI_DbNm
            csb.UserID = PI_User
            csb.Password = PI_Pass
            m_cnn = New SqlClient.SqlConnection(csb.ConnectionString)
            m_cnn.Open()
            m_strDatabaseNm = m_cnn.Database

            'ロック待ちは C_LOCK_TIMEOUT まで (超えると LockErr)
            If RunSql("SET LOCK_TIMEOUT " & C_LOCK_TIMEOUT) <> Com01Err.Ok Then
                PO_ErrMsg = m_strErrMsg
                Exit Try
            End If
            Open = Com01Err.Ok

        Catch ex As Exception
            PO_ErrMsg = "データベースに接続できません。" & vbCrLf & ex.Message
            m_strErrMsg = PO_ErrMsg
        End Try
    End Function

    ''' <summary>
    ''' 接続を閉じる (未確定のトランザクションは取り消す)
    ''' </summary>
    Public Sub Close()
        ' RollBack must run while the connection still exists, hence before Dispose.
        If m_trn IsNot Nothing Then RollBack()
        If m_cnn IsNot Nothing Then
            m_cnn.Dispose()
            m_cnn = Nothing
        End If
    End Sub

    ''' <summary>接続を閉じて破棄する</summary>
    Public Sub Dispose()
        Close()
    End Sub
#End Region

#Region "SQL実行"
    ''' <summary>
    ''' SELECT の結果を DataSet に読み込む (テーブル名は既定)
    ''' </summary>
    Public Function ExecuteAdapter(ByVal PI_Sql As String, ByRef PIO_Ds As DataSet) As Com01Err
        Return ExecuteAdapter(PI_Sql, PIO_Ds, "")
    End Function

    ''' <summary>
    ''' SELECT の結果を DataSet の指定テーブルに読み込む
    ''' </summary>
    ''' <param name="PI_Sql">SQL文</param>
    ''' <param name="PIO_Ds">読み込み先 DataSet (Nothing なら作る)</param>
    ''' <param name="PI_TableNm">テーブル名 (空なら既定の名前)</param>
    ''' <param name="PI_Params">SQL文の @パラメータ</param>
    ''' <returns>0:1件以上、Inv:0件、負:エラー</returns>
    Public Function ExecuteAdapter(ByVal PI_Sql As String, ByRef PIO_Ds As DataSet, ByVal PI_TableNm As String,
                                   ByVal ParamArray PI_Params() As SqlClient.SqlParameter) As Com01Err
        Dim intCnt As Integer

        Try
            ' A caller's DataSet is filled in place, adding to what it holds; Fill without a name
            ' uses the adapter's default table name.
            If PIO_Ds Is Nothing Then PIO_Ds = New DataSet
            SyncLock m_objLock
                Using cmd As SqlClient.SqlCommand = NewCommand(PI_Sql, PI_Params),
                      da As New SqlClient.SqlDataAdapter(cmd)
                    If PI_TableNm = "" Then
                        intCnt = da.Fill(PIO_Ds)
                    Else
                        intCnt = da.Fill(PIO_Ds, PI_TableNm)
                    End If
                End Using
            End SyncLock
            ' Fill returns the number of rows added, so a query that matches nothing is Inv rather
            ' than Ok; BizSql_SelectList and FK14_SetKazeiInfo turn Inv into 15.
            If intCnt = 0 Then Return Com01Err.Inv
            Return Com01Err.Ok

        Catch ex As Exception
            Return SqlError(ex, PI_Sql)
        End Try
    End Function

    ''' <summary>
    ''' 更新系の SQL を実行する
    ''' </summary>
    ''' <param name="PI_Sql">SQL文</param>
    ''' <param name="PO_Cnt">処理件数</param>
    ''' <returns>0:正常(0件を含む)、負:エラー</returns>
    Public Function RunSql(ByVal PI_Sql As String, Optional ByRef PO_Cnt As Integer = 0) As Com01Err
        Return RunSql(PI_Sql, PO_Cnt, New SqlClient.SqlParameter() {})
    End Function

    ''' <summary>
    ''' 更新系の SQL を @パラメータ付きで実行する
    ''' </summary>
    Public Function RunSql(ByVal PI_Sql As String, ByRef PO_Cnt As Integer,
                           ByVal ParamArray PI_Params() As SqlClient.SqlParameter) As Com01Err
        PO_Cnt = 0
        Try
            SyncLock m_objLock
                Using cmd As SqlClient.SqlCommand = NewCommand(PI_Sql, PI_Params)
                    ' ExecuteNonQuery gives the affected row count, or -1 for statements such as
                    ' SET, and zero rows is still Ok.
                    PO_Cnt = cmd.ExecuteNonQuery()
                End Using
            End SyncLock
            Return Com01Err.Ok

        Catch ex As Exception
            Return SqlError(ex, PI_Sql)
        End Try
    End Function

    ''' <summary>
    ''' サーバーの現在日時
    ''' </summary>
    ''' <param name="PI_DateOnly">True:yyyyMMdd (伝票日付と同じ形)、False:yyyy/MM/dd HH:mm:ss</param>
    Public Function GetSvrTime(Optional ByVal PI_DateOnly As Boolean = False) As String
        ' Starts as the local clock so that a failed query still returns a time, with the error
        ' left in ErrMsg.
        Dim dtmNow As Date = Now

        Try
            SyncLock m_objLock
                Using cmd As SqlClient.SqlCommand = NewCommand("SELECT GETDATE()", Nothing)
                    dtmNow = CDate(cmd.ExecuteScalar())
                End Using
            End SyncLock
        Catch ex As Exception
            '取得できない時は端末の日時
            SqlError(ex, "SELECT GETDATE()")
        End Try
        ' The date-only form uses the invariant culture; the full form uses the current culture,
        ' where / and : stand for that culture's separators.
        If PI_DateOnly Then Return dtmNow.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture)
        Return dtmNow.ToString("yyyy/MM/dd HH:mm:ss")
    End Function

    Private Function NewCommand(ByVal PI_Sql As String, ByVal PI_Params() As SqlClient.SqlParameter) As SqlClient.SqlCommand
        ' Attaching m_trn keeps each command inside an open transaction; a SqlParameter can sit in
        ' only one command's collection, so an array from BizSql_Params serves a single call.
        Dim cmd As New SqlClient.SqlCommand(PI_Sql, m_cnn, m_trn)
        cmd.CommandTimeout = C_sqlTimeout
        ' GetSvrTime passes Nothing, meaning no parameters.
        If PI_Params IsNot Nothing Then cmd.Parameters.AddRange(PI_Params)
        Return cmd
    End Function

    ''' <summary>例外を Com01Err に変換し、メッセージを残す</summary>
    Private Function SqlError(ByVal ex As Exception, ByVal PI_Sql As String) As Com01Err
        m_strErrMsg = ex.Message
        Console.Error.WriteLine("SQLエラー: " & ex.Message & vbCrLf & PI_Sql)
        ' 2627 and 2601 are SQL Server's duplicate-key errors and become PrKeyErr; 1222 is the
        ' lock timeout set in Open and 1205 a deadlock, both LockErr; anything else, including
        ' non-SQL exceptions, is SqlErr.
        If TypeOf ex Is SqlClient.SqlException Then
            Select Case DirectCast(ex, SqlClient.SqlException).Number
                Case 2627, 2601
                    Return Com01Err.PrKeyErr
                Case 1222, 1205
                    Return Com01Err.LockErr
            End Select
        End If
        Return Com01Err.SqlErr
    End Function
#End Region

#Region "トランザクション"
    ''' <summary>トランザクションを開始する</summary>
    Public Function BeginTrans() As Com01Err
        Try
            SyncLock m_objLock
                ' Fails with SqlErr if Open has not succeeded, or if a transaction is already
                ' open, since one SqlConnection allows only one at a time; m_trn then keeps its
                ' earlier value.
                m_trn = m_cnn.BeginTransaction()
            End SyncLock
            Return Com01Err.Ok
        Catch ex As Exception
            Return SqlError(ex, "BEGIN TRANSACTION")
        End Try
    End Function

    ''' <summary>トランザクションを確定する</summary>
    Public Function Commit() As Com01Err
        Try
            SyncLock m_objLock
                Try
                    If m_trn IsNot Nothing Then m_trn.Commit()
                Finally
                    ' Cleared even when Commit throws, so later commands stop attaching a
                    ' transaction that can no longer be used.
                    m_trn = Nothing
                End Try
            End SyncLock
            Return Com01Err.Ok
        Catch ex As Exception
            Return SqlError(ex, "COMMIT")
        End Try
    End Function

    ''' <summary>トランザクションを取り消す</summary>
    Public Function RollBack() As Com01Err
        Try
            SyncLock m_objLock
                Try
                    ' With no open transaction this does nothing and returns Ok; the Finally
                    ' clears m_trn even if Rollback throws.
                    If m_trn IsNot Nothing Then m_trn.Rollback()
                Finally
                    m_trn = Nothing
                End Try
            End SyncLock
            Return Com01Err.Ok
        Catch ex As Exception
            Return SqlError(ex, "ROLLBACK")
        End Try
    End Function
#End Region

End Class
