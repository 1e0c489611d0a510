''' <summary>
''' Builds and runs the SQL for the LG10 inspection-schedule list, which pairs each single item with
''' the order line whose rental period holds its scheduled or previous inspection date. GetData
''' reads its search conditions from m_Joken, so the caller must fill that Joken value, usually
''' after Initialize, before calling it. The report type in Tyohyo chooses both which inspection
''' date is matched against the rental period and how the rows are sorted. The item rows go into the
''' table "kokan", and the distinct shipment numbers of the same rows go into "syukkaDataCount".
''' </summary>
Module MDL_LG10_001

    ''-----------------------------------------------------------------------------------------------------
    ''' <summary> 帳票種別設定用 </summary>
    Public Enum TyohyoSyu
        ''' <summary>
        ''' The first four values match the rental period against the scheduled date, and the last
        ''' four against the previous date; each value also picks its own ORDER BY in GetData.
        ''' </summary>
        TokskHinYotei   '(予定）単価-品名コード-交換コード
        TokskYotei      '(予定）単価-交換コード-品名コード
        HinYotei        '(予定）品名コード-管理番号-単価-交換コード
        KensaYmdYotei   '(予定）検査日-品名コード-管理番号-単価-交換コード
        TokskHinZenkai  '(前回）単価-品名コード-管理番号-単価-交換コード
        TokskZenkai     '(前回）単価-品名コード-交換コード
        HinZenkai       '(前回）品名コード-管理番号-単価-交換コード
        KensaYmdZenkai  '(前回）検査日-品名コード-管理番号-単価-交換コード
    End Enum

    ''-----------------------------------------------------------------------------------------------------
    ''' <summary>検査予定等一覧表(LG10)に関するメインクラスに設定する検索条件</summary>
    Public Structure Joken
        ''' <summary>
        ''' Chooses the date column in the join's period check and the sort order, so it must always
        ''' hold one of the eight TyohyoSyu values.
        ''' </summary>
        Public Tyohyo As TyohyoSyu           '帳票種別
        Public SoukoCd_Seki As String        '倉庫(赤伝)
        Public JigyouCd As String            '事業所コード
        ''' <summary>
        ''' The Fr/To fields hold year-month text: GetData appends "01" to Fr and "99" to To, so
        ''' text comparison against YYYYMMDD values covers the whole month at each end.
        ''' </summary>
        Public KensaYmYoteiFr As String      '検査日(予定)(Fr)
        Public KensaYmYoteiTo As String      '検査日(予定)(To)
        Public KensaYmZenkaiFr As String     '検査日(前回)(Fr)
        Public KensaYmZenkaiTo As String     '検査日(前回)(To)
        Public TokskCd As String             '得意先コード
        Public HinCd As String               '品名コード
        Public KensaYmdYotei As String       '検査日(予定)
        Public KensaYmdZenkai As String      '検査日(前回)
        Public ChkJyuAri As Boolean          '（注残ありのデータのみ）チェックチェックボックス選択状態

        ''' <summary>
        ''' An empty string means that no filter is applied for that field, while ChkJyuAri starts
        ''' True, so by default only items tied to a matching order are listed.
        ''' </summary>
        Public Sub Initialize()
            Me.Tyohyo = TyohyoSyu.TokskHinYotei

            Me.KensaYmYoteiFr = ""
            Me.KensaYmYoteiTo = ""
            Me.KensaYmZenkaiFr = ""
            Me.KensaYmZenkaiTo = ""
            Me.SoukoCd_Seki = ""
            Me.JigyouCd = ""
            Me.TokskCd = ""
            Me.HinCd = ""
            Me.KensaYmdYotei = ""
            Me.KensaYmdZenkai = ""
            Me.ChkJyuAri = True
        End Sub
    End Structure
    ''-----------------------------------------------------------------------------------------------------
    ''' <summary>検査予定等一覧表(LG10)に関するメインのデータセットを作成</summary>
    ''' <param name="PO_ds">          (OUT)抽出データセット</param>
    ''' <param name="PO_ErrMsg">      (OUT)エラー時：エラーメッセージ</param>
    ''' <returns>0:正常 -255:エラー</returns>
    ''-----------------------------------------------------------------------------------------------------
    Public Function GetData(ByRef PO_ds As System.Data.DataSet, _
                            ByRef PO_ErrMsg As String) As Integer

        ' ExecuteAdapter's result is checked only for being negative; zero or more counts as
        ' success.
        Dim w_Err As Com01Def.Com01Err
        Dim w_StrSql As New System.Text.StringBuilder
        ' Preset to the error code so that each Exit Function and the Catch path return -255; only
        ' the final Return 0 reports success.
        GetData = -255
        Try
            PO_ErrMsg = ""
            w_StrSql.Length = 0

            w_StrSql.AppendLine("SELECT ")
            ' IsNull defaults give items without a matching order empty strings and a shipment
            ' number of 0 instead of DBNull.
            w_StrSql.AppendLine(" IsNull(JYU.JYU_NO, '') AS JYU_NO, ")                        '受注№
            w_StrSql.AppendLine(" IsNull(JYU.GENBA_NM1, '') AS GENBA_NM1, ")                  '現場名称１
            w_StrSql.AppendLine(" IsNull(JYU.HAIT_YMD, '') AS HAIT_YMD, ")                    '配日
            w_StrSql.AppendLine(" IsNull(JYU.HENK_YMD, '') AS HENK_YMD, ")                    '返却日
            w_StrSql.AppendLine(" IsNull(JYU.SYUKKA_DATA_NO, 0) AS SYUKKA_DATA_NO, ")         '出荷ﾃﾞｰﾀ№
            w_StrSql.AppendLine(" IsNull(JYU.TOKSK_CD, '') AS TOKSK_CD, ")                    '得意先コード
            w_StrSql.AppendLine(" IsNull(JYU.TOKSK_RM, '') AS TOKSK_RM, ")                    '得意先略名
            ' Not wrapped in IsNull, because the later SIYO_KBN = 1 condition keeps only rows with
            ' a matching M52 row.
            w_StrSql.AppendLine(" M52.HIN_CD, ")                                              '品名コード
            w_StrSql.AppendLine(" IsNull(M52.HIN_NM, '') AS HIN_NM, ")                        '品名名称
            w_StrSql.AppendLine(" IsNull(M57.KANRI_NO, '') AS KANRI_NO, ")                    '管理番号
            w_StrSql.AppendLine(" IsNull(M57.KENSA_YMD_YOTEI,'') AS KENSA_YMD_YOTEI, ")       '検査日(予定)
            w_StrSql.AppendLine(" IsNull(M57.KENSA_YMD_ZENKAI,'') AS KENSA_YMD_ZENKAI, ")     '検査日(前回)
            w_StrSql.AppendLine(" IsNull(JYU.JYU_NO, '') AS JYU_JYU_NO ")                     '（注残ありのデータのみ）チェック用(1次テーブル) 
            w_StrSql.AppendLine("FROM ")
            w_StrSql.AppendLine(" M57_TANPIN AS M57 ")
            w_StrSql.AppendLine(" LEFT JOIN M52_HIN AS M52 ON ")
            w_StrSql.AppendLine(" M52.HIN_CD = M57.HIN_CD AND ")
            ' Each table is restricted to the company code gstrKaiCd, with single quotes doubled
            ' so it stays one SQL literal.
            w_StrSql.AppendLine(" M52.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")
            w_StrSql.AppendLine(" LEFT JOIN (")
            '--------------------------------------------------
            ' 受注のデータを取得(出荷ﾃﾞｰﾀが複数ある場合にさらに出荷ﾃﾞｰﾀの数分だけﾚｺｰﾄﾞが分かれ、返却日が複数ある場合はさらに分かれる)
            '--------------------------------------------------
            w_StrSql.AppendLine(" SELECT ")
            ' This subquery yields one row per order header, per body line and per shipment of
            ' that line, exposing HIN_CD and KIKAKU for the outer join.
            w_StrSql.AppendLine(" D06.JYU_NO AS JYU_NO, ")                              '受注№
            w_StrSql.AppendLine(" D06.GENBA_NM1 AS GENBA_NM1, ")                        '現場名称１
            w_StrSql.AppendLine(" D06.HAIT_YMD AS HAIT_YMD, ")                          '配日
            w_StrSql.AppendLine(" IsNull(D06.JIGYOU_CD, '') AS JIGYOU_CD, ")            '事業所コード
            w_StrSql.AppendLine(" IsNull(D08.SYUKKA_DATA_NO, 0) AS SYUKKA_DATA_NO, ") '出荷ﾃﾞｰﾀ№
            w_StrSql.AppendLine(" D06.TOKSK_CD AS TOKSK_CD, ")                          '得意先コード
            w_StrSql.AppendLine(" D07.JMEI_SEQ AS JMEI_SEQ, ")                          '受注明細
            w_StrSql.AppendLine(" IsNull(M32.TOKSK_RM, '') AS TOKSK_RM, ")              '得意先略名
            ' An empty return date becomes the far-future value, so a rental not yet returned
            ' matches any inspection date on or after its delivery date.
            w_StrSql.AppendLine(" (CASE WHEN (IsNull(D13.HENK_YMD,IsNull(D07.HENK_YMD, '')) = '') THEN '99991231' ")
            w_StrSql.AppendLine("       ELSE (IsNull(D13.HENK_YMD,IsNull(D07.HENK_YMD, ''))) END) AS HENK_YMD, ")   '返却日
            w_StrSql.AppendLine(" D07.HIN_CD AS HIN_CD, ")                              '品名コード
            w_StrSql.AppendLine(" D07.KIKAKU AS KIKAKU ")                               '規格
            w_StrSql.AppendLine(" FROM D06_JYU_HD AS D06 ")
            w_StrSql.AppendLine(" LEFT JOIN D07_JYU_BD AS D07 ON ")
            ' Only body rows with GYO_SYU_FL = 0 take part in the join.
            w_StrSql.AppendLine(" D07.GYO_SYU_FL = 0 AND ")
            w_StrSql.AppendLine(" D07.JDATA_NO = D06.JDATA_NO AND ")
            w_StrSql.AppendLine(" D07.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "'")
            w_StrSql.AppendLine(" LEFT JOIN D08_JYU_SYUKKA AS D08 ON ")
            w_StrSql.AppendLine(" D08.JDATA_NO = D07.JDATA_NO AND ")
            w_StrSql.AppendLine(" D08.JMEI_SEQ = D07.JMEI_SEQ AND ")
            w_StrSql.AppendLine(" D08.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "'")

            '複数の返却日がある場合は、全て取得する。（出荷ﾃﾞｰﾀ１に対して返却が複数あれに対して出荷ﾃﾞｰﾀ１返却ごとに１行のデータを作成 ⇒ １明細に出荷ﾃﾞｰﾀ１、返却５のとき ５行ﾚｺｰﾄﾞ分データ作成）
            w_StrSql.AppendLine(" LEFT JOIN (")
            '返却のデータを取得
            w_StrSql.AppendLine("  SELECT SYUKKA_DATA_NO, MAX(HENK_YMD) AS HENK_YMD FROM ")
            w_StrSql.AppendLine("  D13_URI_HENKYAK AS D13 ")
            w_StrSql.AppendLine(" WHERE ")
            w_StrSql.AppendLine(" KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "'")
            w_StrSql.AppendLine(" GROUP BY SYUKKA_DATA_NO ")
            w_StrSql.AppendLine(" ) AS D13 ON ")
            w_StrSql.AppendLine(" D13.SYUKKA_DATA_NO = D08.SYUKKA_DATA_NO ")
            w_StrSql.AppendLine(" LEFT JOIN M32_TOKSK AS M32 ON ")
            w_StrSql.AppendLine(" M32.TOKSK_CD = D06.TOKSK_CD AND ")
            w_StrSql.AppendLine(" M32.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "'")
            ' The company filter sits in WHERE, so headers of other companies never reach the
            ' outer join.
            w_StrSql.AppendLine(" WHERE(")
            w_StrSql.AppendLine(" D06.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "'")
            w_StrSql.AppendLine(" ))AS JYU ON")

            ' 配日 <= 検査日 <= 返却日に入ってるデータを取得する
            w_StrSql.AppendLine(" JYU.HIN_CD = M57.HIN_CD AND ")
            ' The order line's KIKAKU is matched against the item's management number, so a row
            ' joins only for that exact item of that product.
            w_StrSql.AppendLine(" JYU.KIKAKU = M57.KANRI_NO AND ")
            ' Dates are YYYYMMDD text, so text comparison follows calendar order; an item whose
            ' date lies outside every rental period keeps its row, with the JYU columns null.
            Select Case m_Joken.Tyohyo
                Case TyohyoSyu.TokskHinYotei, _
                     TyohyoSyu.TokskYotei, _
                     TyohyoSyu.HinYotei, _
                     TyohyoSyu.KensaYmdYotei
                    ' 予定
                    w_StrSql.AppendLine(" (JYU.HAIT_YMD <= M57.KENSA_YMD_YOTEI AND M57.KENSA_YMD_YOTEI <= JYU.HENK_YMD) ")
                Case TyohyoSyu.TokskHinZenkai, _
                     TyohyoSyu.TokskZenkai, _
                     TyohyoSyu.HinZenkai, _
                     TyohyoSyu.KensaYmdZenkai
                    '前回
                    w_StrSql.AppendLine(" (JYU.HAIT_YMD <= M57.KENSA_YMD_ZENKAI AND M57.KENSA_YMD_ZENKAI <= JYU.HENK_YMD) ")
            End Select
            ' Every optional condition ends in AND, and the fixed company condition at the end
            ' closes the chain, so that last condition must stay last.
            w_StrSql.AppendLine("WHERE ")

            With m_Joken
                '検査日(予定)
                If .KensaYmYoteiFr <> "" Then
                    ' With a Fr value, the filter starts at day 01 of that month.
                    w_StrSql.AppendLine(" M57.KENSA_YMD_YOTEI >= '" & Replace(.KensaYmYoteiFr, "'", "''") & "01' AND ")
                End If
                If .KensaYmYoteiTo <> "" Then
                    ' Day "99" sorts after any real day, so the To month is included in full.
                    w_StrSql.AppendLine(" M57.KENSA_YMD_YOTEI <= '" & Replace(.KensaYmYoteiTo, "'", "''") & "99' AND ")
                End If
                '検査日(前回)
                If .KensaYmZenkaiFr <> "" Then
                    w_StrSql.AppendLine(" M57.KENSA_YMD_ZENKAI >= '" & Replace(.KensaYmZenkaiFr, "'", "''") & "01' AND ")
                ' For the previous-date report types with no Fr value, items that have never been
                ' inspected are dropped.
                ElseIf .Tyohyo = TyohyoSyu.TokskHinZenkai _
                Or .Tyohyo = TyohyoSyu.TokskZenkai _
                Or .Tyohyo = TyohyoSyu.HinZenkai _
                Or .Tyohyo = TyohyoSyu.KensaYmdZenkai Then
                    '前回を選択している場合ブランクを除く
                    w_StrSql.AppendLine(" M57.KENSA_YMD_ZENKAI <>'' AND ")
                End If
                If .KensaYmZenkaiTo <> "" Then
                    w_StrSql.AppendLine(" M57.KENSA_YMD_ZENKAI <= '" & Replace(.KensaYmZenkaiTo, "'", "''") & "99' AND ")
                End If
                '倉庫(赤伝)
                If .SoukoCd_Seki <> "" Then
                    w_StrSql.AppendLine(" M57.SOUKO_CD_SEKI = '" & Replace(.SoukoCd_Seki, "'", "''") & "' AND ")
                End If
                '事業所コード
                If .JigyouCd <> "" Then
                    ' Filtering on JYU columns in WHERE also drops items with no matching order
                    ' whenever this filter or the customer filter is set.
                    w_StrSql.AppendLine(" JYU.JIGYOU_CD = '" & Replace(.JigyouCd, "'", "''") & "' AND ")
                End If
                '品名コード
                If .HinCd <> "" Then
                    w_StrSql.AppendLine(" M57.HIN_CD = '" & Replace(.HinCd, "'", "''") & "' AND ")
                End If
                '得意先コード
                If .TokskCd <> "" Then
                    w_StrSql.AppendLine(" JYU.TOKSK_CD = '" & Replace(.TokskCd, "'", "''") & "' AND ")
                End If
                '（注残ありのデータのみ）
                If .ChkJyuAri = True Then
                    ' JYU.JYU_NO is null when no order matched, and a null never satisfies <> '',
                    ' so this keeps only items with an order in range.
                    w_StrSql.AppendLine(" JYU.JYU_NO <>''  AND ")
                End If
            End With
            ' Requiring SIYO_KBN = 1 here also excludes items that have no M52 row.
            w_StrSql.AppendLine(" M52.SIYO_KBN = 1 AND ")      '使用区分：使用可能
            w_StrSql.AppendLine(" M57.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")

            ' A new DataSet replaces whatever the caller passed in.
            PO_ds = New DataSet

            '帳票のレイアウトに沿ってデータをソート
            Select Case m_Joken.Tyohyo
                Case TyohyoSyu.TokskHinYotei,
                     TyohyoSyu.TokskHinZenkai
                    ' ORDER BY is only concatenated into the call and never appended to w_StrSql,
                    ' so the builder still holds the unsorted query for the second statement.
                    w_Err = gcnnMain.ExecuteAdapter(w_StrSql.ToString & " ORDER BY JYU.TOKSK_CD ASC, M52.HIN_CD ASC, M57.KANRI_NO ASC, JYU.JYU_NO ASC, JYU.JMEI_SEQ ASC ", _
                                      PO_ds, "kokan")
                Case TyohyoSyu.TokskYotei
                    w_Err = gcnnMain.ExecuteAdapter(w_StrSql.ToString & " ORDER BY JYU.TOKSK_CD ASC, M57.KENSA_YMD_YOTEI ASC, M52.HIN_CD ASC, M57.KANRI_NO ASC ", _
                                      PO_ds, "kokan")
                Case TyohyoSyu.HinYotei,
                     TyohyoSyu.HinZenkai
                    w_Err = gcnnMain.ExecuteAdapter(w_StrSql.ToString & " ORDER BY M52.HIN_CD ASC, M57.KANRI_NO ASC, JYU.JYU_NO ASC, JYU.JMEI_SEQ ASC ", _
                                      PO_ds, "kokan")
                Case TyohyoSyu.KensaYmdYotei
                    w_Err = gcnnMain.ExecuteAdapter(w_StrSql.ToString & " ORDER BY M57.KENSA_YMD_YOTEI ASC, M52.HIN_CD ASC, M57.KANRI_NO ASC, JYU.JYU_NO ASC, JYU.JMEI_SEQ ASC ", _
                                      PO_ds, "kokan")
                Case TyohyoSyu.TokskZenkai
                    w_Err = gcnnMain.ExecuteAdapter(w_StrSql.ToString & " ORDER BY JYU.TOKSK_CD ASC, M57.KENSA_YMD_ZENKAI ASC, M52.HIN_CD ASC, M57.KANRI_NO ASC ", _
                                      PO_ds, "kokan")
                Case TyohyoSyu.KensaYmdZenkai
                    w_Err = gcnnMain.ExecuteAdapter(w_StrSql.ToString & " ORDER BY M57.KENSA_YMD_ZENKAI ASC, M52.HIN_CD ASC, M57.KANRI_NO ASC ,JYU.JYU_NO ASC, JYU.JMEI_SEQ ASC ", _
                                      PO_ds, "kokan")
            End Select
            ' This one check covers whichever of the ORDER BY branches ran.
            If w_Err < 0 Then
                PO_ErrMsg = "交換データの読み込みに失敗しました"
                Exit Function
            End If

            '汲み上げた交換データの出荷データNoをグループ化して件数を取得するためのデータテーブル
            w_Err = gcnnMain.ExecuteAdapter("SELECT SYUKKA_DATA_NO FROM (" & w_StrSql.ToString & ") AS A GROUP BY SYUKKA_DATA_NO ", _
                              PO_ds, "syukkaDataCount")
            If w_Err < 0 Then
                PO_ErrMsg = "交換データの読み込みに失敗しました"
                Exit Function
            End If

            Return 0
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is GetData itself, so the message names this module and
            ' method; the return value stays -255.
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                         st.GetMethod.ReflectedType.ToString & vbCrLf & _
                         st.GetMethod.Name
        End Try
    End Function

End Module
