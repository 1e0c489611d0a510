Option Explicit On

''' <summary>
'''   得意先履歴照会 - データ取得
''' </summary>
Module MDL_MR32_001

#Region "履歴取得"
    '''=============================================================================
    ''' <summary>得意先の変更履歴を取得する</summary>
    ''' <param name="PI_TokskCd">得意先コード</param>
    ''' <param name="PIO_Ds">取得先（Main:履歴 古い順、Sub:変更後の内容）</param>
    ''' <param name="PO_Msg">エラーメッセージ</param>
    ''' <returns>0:正常、負:エラー</returns>
    '''=============================================================================
    Public Function GetData(ByVal PI_TokskCd As String, ByRef PIO_Ds As DataSet, ByRef PO_Msg As String) As Integer
        '名称の補足（営業担当・相殺仕入先）と入力者名
        Const C_SQL_COL As String = ", E.TAN_NM AS EIG_TNT_NM, R.SIRSK_RM, COALESCE(M.TAN_NM, X.INPMAN) AS INP_NM"
        ' The E and M joins both read the staff master, under different aliases. E resolves the
        ' sales staff code and M resolves the input user; COALESCE falls back to the raw INPMAN
        ' when M finds no row.
        Const C_SQL_JOIN As String =
            " LEFT JOIN M29_TANTO AS E ON E.KAISYA_CD = X.KAISYA_CD AND E.TAN_CD = X.EIG_TNT_CD" &
            " LEFT JOIN M42_SIRSK AS R ON R.KAISYA_CD = X.KAISYA_CD AND R.SIRSK_CD = X.SOUSAI_SIRSK_CD" &
            " LEFT JOIN M29_TANTO AS M ON M.KAISYA_CD = X.KAISYA_CD AND M.TAN_CD = X.INPMAN"
        ' Shared by all three queries. The bound values come from NewParams, which always supplies
        ' all four parameters even when a query uses only two.
        Const C_SQL_WHERE As String = " WHERE X.KAISYA_CD = @KAISYA_CD AND X.TOKSK_CD = @TOKSK_CD"
        '変更後の内容は、変更前の履歴の NEW_CNTER にあたるものだけ
        Const C_SQL_NEW As String = " AND X.CNTER IN (SELECT L.NEW_CNTER FROM MR32_TOKSK_LOG AS L" &
            " WHERE L.KAISYA_CD = @KAISYA_CD AND L.TOKSK_CD = @TOKSK_CD AND L.LOG_FL = @UPD_FL)"
        ' Returned unchanged on any Exit Try or exception.
        Dim intRtn As Integer = -255

        Try
            If PIO_Ds Is Nothing Then PIO_Ds = New DataSet
            ' Removes tables left from an earlier customer so Main and Sub reflect only this call.
            PIO_Ds.Tables.Clear()

            'Main：履歴（古い順）
            If gcnnMain.ExecuteAdapter("SELECT X.*" & C_SQL_COL & " FROM MR32_TOKSK_LOG AS X" & C_SQL_JOIN & C_SQL_WHERE & " ORDER BY X.LOG_NO",
                                       PIO_Ds, "Main", NewParams(PI_TokskCd)) < 0 Then
                ' Main failed, so Sub is never read.
                PO_Msg = "得意先履歴の取得に失敗しました。"
                Exit Try
            End If
            ' Guarantees a Main table exists for callers after a successful read.
            If PIO_Ds.Tables("Main") Is Nothing Then PIO_Ds.Tables.Add("Main")

            'Sub：変更後の内容（後の変更・削除の履歴と現在の得意先マスタ、CNTER で対応）
            If gcnnMain.ExecuteAdapter("SELECT X.*" & C_SQL_COL & " FROM MR32_TOKSK_LOG AS X" & C_SQL_JOIN & C_SQL_WHERE & " AND X.LOG_FL <> @ADD_FL" & C_SQL_NEW,
                                       PIO_Ds, "Sub", NewParams(PI_TokskCd)) < 0 OrElse
               gcnnMain.ExecuteAdapter("SELECT X.*" & C_SQL_COL & " FROM M32_TOKSK AS X" & C_SQL_JOIN & C_SQL_WHERE & C_SQL_NEW,
                                       PIO_Ds, "Sub", NewParams(PI_TokskCd)) < 0 Then
                ' If the log read fails, OrElse skips the master read. If only the master read
                ' fails, Sub may already hold log rows.
                PO_Msg = "得意先履歴の取得に失敗しました。"
                Exit Try
            End If
            ' Sub can still be missing when neither query created it, so an empty Sub table is
            ' added for callers.
            If PIO_Ds.Tables("Sub") Is Nothing Then PIO_Ds.Tables.Add("Sub")

            ' Reached only after Main and both Sub reads succeed.
            intRtn = 0
        Catch ex As Exception
            ' The exception text is returned with the -255 default.
            PO_Msg = ex.Message
        End Try

        Return intRtn
    End Function

    ''' <summary>会社コード・得意先コード・履歴区分のパラメータ</summary>
    Private Function NewParams(ByVal PI_TokskCd As String) As SqlClient.SqlParameter()
        ' @ADD_FL and @UPD_FL carry the Add and UpdBefore log flags. C_SQL_NEW uses the UpdBefore
        ' flag to keep only rows whose CNTER equals a NEW_CNTER of an UpdBefore row. For example,
        ' if a before-update row has NEW_CNTER 7, Sub receives the later log row or the master row
        ' whose CNTER is 7.
        Return New SqlClient.SqlParameter() {
            New SqlClient.SqlParameter("@KAISYA_CD", gstrKaiCd),
            New SqlClient.SqlParameter("@TOKSK_CD", PI_TokskCd),
            New SqlClient.SqlParameter("@ADD_FL", CInt(MstDef.defLogFl.Add)),
            New SqlClient.SqlParameter("@UPD_FL", CInt(MstDef.defLogFl.UpdBefore))}
    End Function
#End Region

End Module
