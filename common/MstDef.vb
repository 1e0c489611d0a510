'------------------------------------------------------------------------------------------------------------
' MstDef : マスタ保守共通の区分・構造体・選択リスト操作
'------------------------------------------------------------------------------------------------------------
Public Module MstDef

#Region "区分"
    ''' <summary>更新指示</summary>
    Public Enum defKousin As Integer
        ''' <summary>
        ''' These are the plain numbers 0 to 3; nothing in this module reads them, so callers
        ''' compare against the member names.
        ''' </summary>
        Skip = 0        '更新なし
        Add = 1         '追加
        Upd = 2         '変更
        Del = 3         '削除
    End Enum

    ''' <summary>マスタ履歴のログ区分 (LOG_FL)　2:変更後</summary>
    Public Enum defLogFl As Integer
        ''' <summary>
        ''' RunMstLog writes CInt of this value straight into LOG_FL, so these numbers are the
        ''' stored codes; the value 2 named in the summary has no member here.
        ''' </summary>
        Add = 0         '新規
        UpdBefore = 1   '変更（変更前）
        Del = 3         '削除
    End Enum

    ''' <summary>使用区分による検索条件</summary>
    Public Enum defFindSiyoKbn As Integer
        SiyoOff = 0     '未使用のみ
        SiyoOn = 1      '使用のみ
        All = 2         '全て
    End Enum

    ''' <summary>マスタ一覧出力形式</summary>
    Public Enum defMstOutListType As Integer
        Excel = 0
        Text = 1
    End Enum

    ''' <summary>マスタ一覧Excel列の書式</summary>
    Public Enum defMstListExcelFormat As Integer
        xlGeneral = 1   '標準
        xlText = 2      '文字列
    End Enum
#End Region

#Region "構造体"
    ''' <summary>選択リストの1項目（値と表示名）</summary>
    Public Structure gtypValList
        ''' <summary>
        ''' GetValListIdx matches this field after trimming both sides and treats Nothing as an
        ''' empty string.
        ''' </summary>
        Dim value As String
        Dim nm As String
    End Structure

    ''' <summary>マスタ一覧出力の項目設定</summary>
    Public Structure gtypMstListKoumoku
        Dim JpnColNm As String          '項目名（日本語）
        Dim SqlColNm As String          'SQL列名
        Dim XlsDataType As defMstListExcelFormat
        Dim SyosuKeta As Integer        '小数桁
        Dim FormatStr As String         '書式
        Dim checked As Boolean          '出力対象

        ''' <summary>
        ''' A New gtypMstListKoumoku leaves XlsDataType at 0, which is not a member of
        ''' defMstListExcelFormat, so call Initialize first to start every field from empty strings,
        ''' 0, False and xlText.
        ''' </summary>
        Public Sub Initialize()
            JpnColNm = ""
            SqlColNm = ""
            XlsDataType = defMstListExcelFormat.xlText
            SyosuKeta = 0
            FormatStr = ""
            checked = False
        End Sub
    End Structure
#End Region

#Region "選択リスト操作"
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     選択リストから値に対応する表示名を取得します。</summary>
    ''' <param name="PI_List">(INP)選択リスト</param>
    ''' <param name="PI_Value">(INP)値</param>
    ''' <returns>表示名（該当なしは空文字）</returns>
    ''' -----------------------------------------------------------------------------
    Public Function GetValListNm(ByRef PI_List As List(Of gtypValList), ByVal PI_Value As String) As String
        ' Goes through GetValListIdx, so the same trimmed, first-match rule applies, and a missing
        ' list or missing value gives an empty string instead of an exception.
        Dim intIdx As Integer = GetValListIdx(PI_List, PI_Value)
        If intIdx < 0 Then Return ""
        Return PI_List(intIdx).nm
    End Function

    Public Function GetValListNm(ByRef PI_List As List(Of gtypValList), ByVal PI_Value As Integer) As String
        ' The number is turned into text with CStr, so 5 matches a list value of "5" or " 5 " but
        ' not "05".
        Return GetValListNm(PI_List, CStr(PI_Value))
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     選択リストから値の位置を取得します。</summary>
    ''' <param name="PI_List">(INP)選択リスト</param>
    ''' <param name="PI_Value">(INP)値</param>
    ''' <returns>位置（該当なしは -1）</returns>
    ''' -----------------------------------------------------------------------------
    Public Function GetValListIdx(ByRef PI_List As List(Of gtypValList), ByVal PI_Value As String) As Integer
        ' A Nothing list gives -1 instead of throwing, and a Nothing value is searched for as an
        ' empty string.
        If PI_List Is Nothing Then Return -1
        Dim strVal As String = If(PI_Value, "").Trim
        ' This is a linear scan from the start, so if the list holds the same value twice the
        ' lower index always wins.
        For intIdx As Integer = 0 To PI_List.Count - 1
            If If(PI_List(intIdx).value, "").Trim = strVal Then Return intIdx
        Next
        Return -1
    End Function

    Public Function GetValListIdx(ByRef PI_List As List(Of gtypValList), ByVal PI_Value As Integer) As Integer
        ' CStr conversion first, then the same trimmed string search as the String overload.
        Return GetValListIdx(PI_List, CStr(PI_Value))
    End Function
#End Region

#Region "マスタ履歴"
    '履歴テーブルごとの、マスタから写す列
    Private ReadOnly m_dicLogCol As New Dictionary(Of String, String())

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     マスタ１行の追加・変更・削除の SQL を実行し、同じトランザクションで履歴テーブルに１行書きます。
    '''     新規は実行後の行、変更は実行前の行（NEW_CNTER は変更後の CNTER）、削除は実行前の行（入力者・日時は削除のもの）。</summary>
    ''' <param name="PI_Com01">(INP)接続</param>
    ''' <param name="PI_Sql">(INP)マスタの追加・変更・削除の SQL</param>
    ''' <param name="PO_Cnt">(OUT)PI_Sql の処理件数</param>
    ''' <param name="PI_Prm">(INP)PI_Sql のパラメータ</param>
    ''' <param name="PI_LogTbl">(INP)履歴テーブル</param>
    ''' <param name="PI_MstTbl">(INP)マスタテーブル</param>
    ''' <param name="PI_KeyCol">(INP)会社コード以外のキーの列</param>
    ''' <param name="PI_KeyVal">(INP)キーの値</param>
    ''' <param name="PI_LogFl">(INP)ログ区分</param>
    ''' <returns>Com01Err</returns>
    ''' -----------------------------------------------------------------------------
    Public Function RunMstLog(ByVal PI_Com01 As Com01, ByVal PI_Sql As String, ByRef PO_Cnt As Integer, ByVal PI_Prm() As SqlClient.SqlParameter,
                              ByVal PI_LogTbl As String, ByVal PI_MstTbl As String, ByVal PI_KeyCol As String, ByVal PI_KeyVal As String,
                              ByVal PI_LogFl As defLogFl) As Com01Def.Com01Err
        Dim intRet As Com01Def.Com01Err = Com01Def.Com01Err.Ok
        ' PO_Cnt is cleared first, so an early return on a schema error still reports 0 processed
        ' rows.
        PO_Cnt = 0
        ' The column list is cached only under the log table name, so the columns built with the
        ' first PI_MstTbl given for that log table are reused on every later call for it.
        If Not m_dicLogCol.ContainsKey(PI_LogTbl) Then
            Dim ds As New DataSet
            ' WHERE 1 = 0 returns no rows but fills the DataSet with each table's columns; if
            ' either read fails, the function returns SqlErr before caching anything or running
            ' any SQL.
            If PI_Com01.ExecuteAdapter("SELECT * FROM " & PI_LogTbl & " WHERE 1 = 0", ds, "Log") < 0 OrElse
               PI_Com01.ExecuteAdapter("SELECT * FROM " & PI_MstTbl & " WHERE 1 = 0", ds, "Mst") < 0 Then Return Com01Def.Com01Err.SqlErr
            ' Keeps only log columns that also exist in the master table, upper-cased so that the
            ' INPMAN and MNT_YMD checks in the next statement match whatever case the schema uses.
            m_dicLogCol(PI_LogTbl) = (From col As DataColumn In ds.Tables("Log").Columns Where ds.Tables("Mst").Columns.Contains(col.ColumnName)
                                      Select col.ColumnName.ToUpper).ToArray
        End If
        ' For a delete, INPMAN and MNT_YMD come from parameters instead of the master row, so the
        ' log records who deleted the row and when, not who last edited it.
        Dim strSel = From strCol As String In m_dicLogCol(PI_LogTbl)
                     Select If(PI_LogFl = defLogFl.Del AndAlso (strCol = "INPMAN" OrElse strCol = "MNT_YMD"), "@" & strCol, strCol)
        ' With log columns KAISYA_CD, CD and NM and PI_KeyCol CD, an Add builds "INSERT INTO log
        ' (LOG_FL, NEW_CNTER, KAISYA_CD, CD, NM) SELECT @LOG_FL, NULL, KAISYA_CD, CD, NM FROM mst
        ' WHERE KAISYA_CD = @KAISYA_CD AND CD = @KEY"; UpdBefore selects CNTER + 1 for NEW_CNTER
        ' instead of NULL.
        Dim strLogSql As String = "INSERT INTO " & PI_LogTbl & " (LOG_FL, NEW_CNTER, " & String.Join(", ", m_dicLogCol(PI_LogTbl)) & ") SELECT @LOG_FL, " &
            If(PI_LogFl = defLogFl.UpdBefore, "CNTER + 1", "NULL") & ", " & String.Join(", ", strSel) &
            " FROM " & PI_MstTbl & " WHERE KAISYA_CD = @KAISYA_CD AND " & PI_KeyCol & " = @KEY"
        ' All five parameters are always passed, even when the statement uses none of @INPMAN and
        ' @MNT_YMD; the server time is fetched only for a delete and is an empty string otherwise.
        Dim prmLog() As SqlClient.SqlParameter = {New SqlClient.SqlParameter("@LOG_FL", CInt(PI_LogFl)), New SqlClient.SqlParameter("@KAISYA_CD", FK01.gstrKaiCd),
            New SqlClient.SqlParameter("@KEY", PI_KeyVal), New SqlClient.SqlParameter("@INPMAN", FK01.gstrInpMan), New SqlClient.SqlParameter("@MNT_YMD", If(PI_LogFl = defLogFl.Del, PI_Com01.GetSvrTime(False), ""))}

        '変更・削除は実行前、新規は実行後の行を書く
        If PI_LogFl <> defLogFl.Add Then intRet = PI_Com01.RunSql(strLogSql, 0, prmLog)
        ' The master SQL runs only when the before-image log insert succeeded, or immediately for
        ' Add, where no log row has been written yet.
        If intRet = Com01Def.Com01Err.Ok Then intRet = PI_Com01.RunSql(PI_Sql, PO_Cnt, PI_Prm)
        ' For Add, the log insert runs after the master SQL so that its SELECT can find the newly
        ' inserted row.
        If intRet = Com01Def.Com01Err.Ok AndAlso PI_LogFl = defLogFl.Add Then intRet = PI_Com01.RunSql(strLogSql, 0, prmLog)
        ' Returns the first non-Ok result; every step after a failure is skipped.
        Return intRet
    End Function
#End Region

End Module
