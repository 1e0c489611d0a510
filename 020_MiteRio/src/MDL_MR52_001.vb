Option Explicit On

''' <summary>
'''   商品履歴照会 - データ取得
''' </summary>
Module MDL_MR52_001

#Region "履歴取得"
    '''=============================================================================
    ''' <summary>商品の変更履歴を取得する</summary>
    ''' <param name="PI_HinCd">商品コード</param>
    ''' <param name="PIO_Ds">取得先（Main:履歴 古い順、Sub:変更後の内容）</param>
    ''' <param name="PO_Msg">エラーメッセージ</param>
    ''' <returns>0:正常、負:エラー</returns>
    '''=============================================================================
    Public Function GetData(ByVal PI_HinCd As String, ByRef PIO_Ds As DataSet, ByRef PO_Msg As String) As Integer
        '名称の補足（商品種別・倉庫・得意先・仕入先）と入力者名
        Const C_SQL_COL As String = ", S.HIN_SYU_RM, W.SOUKO_RM, T.TOKSK_RM, R.SIRSK_RM, COALESCE(M.TAN_NM, X.INPMAN) AS INP_NM"
        ' Every join is a LEFT JOIN on company code plus one code column, so a history row stays
        ' in the result even when the master row is missing; only its name column comes back NULL.
        ' The master-table query below replaces X.SOUKO_CD with NULL in this string. Its warehouse
        ' join then compares with NULL and never matches, so SOUKO_RM is always NULL for those
        ' rows.
        Const C_SQL_JOIN As String =
            " LEFT JOIN M62_HIN_SYU AS S ON S.KAISYA_CD = X.KAISYA_CD AND S.HIN_SYU_CD = X.HIN_SYU_CD" &
            " LEFT JOIN M50_SOUKO AS W ON W.KAISYA_CD = X.KAISYA_CD AND W.SOUKO_CD = X.SOUKO_CD" &
            " LEFT JOIN M32_TOKSK AS T ON T.KAISYA_CD = X.KAISYA_CD AND T.TOKSK_CD = X.TOKSK_CD" &
            " LEFT JOIN M42_SIRSK AS R ON R.KAISYA_CD = X.KAISYA_CD AND R.SIRSK_CD = X.SIRSK_CD" &
            " LEFT JOIN M29_TANTO AS M ON M.KAISYA_CD = X.KAISYA_CD AND M.TAN_CD = X.INPMAN"
        ' Both the Main and Sub reads share this filter. NewParams supplies @KAISYA_CD and @HIN_CD
        ' for it.
        Const C_SQL_WHERE As String = " WHERE X.KAISYA_CD = @KAISYA_CD AND X.HIN_CD = @HIN_CD"
        ' Stays -255 unless every read succeeds. Any Exit Try or exception returns this value.
        Dim intRtn As Integer = -255

        Try
            If PIO_Ds Is Nothing Then PIO_Ds = New DataSet
            ' Dropping all tables first means a reused DataSet keeps nothing from an earlier
            ' product, so Main and Sub hold only rows from this call.
            PIO_Ds.Tables.Clear()

            'Main：履歴（古い順）
            If gcnnMain.ExecuteAdapter("SELECT X.*" & C_SQL_COL & " FROM MR52_HIN_LOG AS X" & C_SQL_JOIN & C_SQL_WHERE & " ORDER BY X.LOG_NO",
                                       PIO_Ds, "Main", NewParams(PI_HinCd)) < 0 Then
                PO_Msg = "商品履歴の取得に失敗しました。"
                Exit Try
            End If
            ' Guarantees a Main table exists after a successful read, so callers can index it
            ' directly.
            If PIO_Ds.Tables("Main") Is Nothing Then PIO_Ds.Tables.Add("Main")

            'Sub：変更後の内容（後の変更・削除の履歴と現在の商品マスタ、CNTER で対応）
            If gcnnMain.ExecuteAdapter("SELECT X.*" & C_SQL_COL & " FROM MR52_HIN_LOG AS X" & C_SQL_JOIN & C_SQL_WHERE & " AND X.LOG_FL <> @LOG_FL",
                                       PIO_Ds, "Sub", NewParams(PI_HinCd, New SqlClient.SqlParameter("@LOG_FL", CInt(MstDef.defLogFl.Add)))) < 0 OrElse
               gcnnMain.ExecuteAdapter("SELECT X.*, NULL AS SOUKO_CD" & C_SQL_COL & " FROM M52_HIN AS X" & C_SQL_JOIN.Replace("X.SOUKO_CD", "NULL") & C_SQL_WHERE,
                                       PIO_Ds, "Sub", NewParams(PI_HinCd)) < 0 Then
                ' OrElse skips the master read once the log read fails. If only the master read
                ' fails, Sub may already hold the log rows.
                PO_Msg = "商品履歴の取得に失敗しました。"
                Exit Try
            End If

            ' Reached only after both Sub reads return a non-negative result.
            intRtn = 0
        Catch ex As Exception
            ' The exception text becomes the message, and the -255 default is returned.
            PO_Msg = ex.Message
        End Try

        Return intRtn
    End Function

    ''' <summary>会社コード・商品コードのパラメータ</summary>
    Private Function NewParams(ByVal PI_HinCd As String, ByVal ParamArray PI_Add() As SqlClient.SqlParameter) As SqlClient.SqlParameter()
        ' The company code always comes from the global gstrKaiCd and is listed first, with the
        ' product code second.
        Dim lstParam As New List(Of SqlClient.SqlParameter) From {
            New SqlClient.SqlParameter("@KAISYA_CD", gstrKaiCd),
            New SqlClient.SqlParameter("@HIN_CD", PI_HinCd)}
        ' When the caller passes no extra parameters, the ParamArray is an empty array and nothing
        ' is appended.
        lstParam.AddRange(PI_Add)
        ' Each call builds new parameter objects, so no two queries share a parameter instance.
        Return lstParam.ToArray
    End Function
#End Region

End Module
