' Loads shipping-instruction rows into a DataSet table named "Denpyo", and afterwards marks the
' printed orders as issued. GetData_Syukka builds the fixed SELECT and JOIN text. It calls
' SubMakeJokenSql to fill the shared m_JokenSql buffer from the module-level m_Joken filter,
' appends that buffer after WHERE, and keeps the result in m_dtDenpyo. UpdateFl_DEN_FL walks
' m_dtPrintOn_Kasi inside one transaction, calling UpdateFl_SYUKKA_FL for each row to check the
' header and set DENHA_FL to 1, the flag the issued/unissued filter reads. ReadUnyo_Kyoyu and
' WriteUnyo_Kyoyu keep the decimal-zero print setting of m_Joken between runs.
Option Strict On
Option Explicit On

Imports System.Text
Imports FKDef

Module MDL_DL06_001

    ''' <summary>SQL文編集用</summary>
    Public m_JokenSql As New System.Text.StringBuilder()


    ''' <summary>
    ''' Returns 0 when the table was loaded and -255 otherwise, with PO_ErrMsg holding the reason.
    ''' It produces one row for each qualifying order line, carrying that line's header, customer,
    ''' site and master-lookup columns.
    ''' </summary>
    Public Function GetData_Syukka(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        Dim w_sb As New StringBuilder()
        Dim w_Return As Integer = -255

        Try
            PO_ErrMsg = ""
            w_sb.Length = 0

            w_sb.AppendLine("SELECT ")
            ' JDATA_NO is cast to text to give a per-order key, so all lines of one order share
            ' the same PAGE_KEY.
            w_sb.AppendLine(" (cast(JH.JDATA_NO AS varchar(9))) AS PAGE_KEY, ")
            w_sb.AppendLine(" JH.JYU_NO, ") '受注№
            w_sb.AppendLine(" JH.JDATA_NO, ") '受注データNo
            w_sb.AppendLine(" JH.TOKSK_CD, ") '相手先CD
            w_sb.AppendLine(" JH.TOKSK_NM1, ") '相手先名
            w_sb.AppendLine(" JH.TOKSK_NM2, ") '相手先名2
            w_sb.AppendLine(" JH.HAIT_YMD, ") '配達日付
            w_sb.AppendLine(" JH.HAIT_TIME, ") '配達時間
            ' IsNull here and on the LEFT-joined columns below replaces DBNull with '' (or 0 for
            ' HIN_SYU_BNR) when the column is null or no master row matched.
            w_sb.AppendLine(" IsNull(JH.START_YMD, '') AS START_YMD, ") '使用開始日
            w_sb.AppendLine(" JH.GENBA_CD, ") '現場CD
            w_sb.AppendLine(" JH.GENBA_NM1, ") '現場名1
            w_sb.AppendLine(" JH.GENBA_NM2, ") '現場名2
            w_sb.AppendLine(" JH.POST_NO, ") '郵便№
            w_sb.AppendLine(" JH.TELNO, ") '電話番号
            w_sb.AppendLine(" JH.GOTANTOU, ") '御担当
            w_sb.AppendLine(" JH.NOUNYU_HIN_NM1, ") '納入品名
            w_sb.AppendLine(" JH.NOUNYU_KIN, ") '納入価格
            w_sb.AppendLine(" JH.TEKI_NM, ") '摘要内容
            w_sb.AppendLine(" JH.TOKSK_TNO, ") '相手先管理番号

            w_sb.AppendLine(" JB.LINE_NO, ") 'LINE№
            w_sb.AppendLine(" JB.HIN_CD, ") '品名コード
            w_sb.AppendLine(" JB.HIN_NM1, ") '品名1
            w_sb.AppendLine(" JB.KIKAKU, ") '規格
            w_sb.AppendLine(" JB.SUR, ") '数量
            w_sb.AppendLine(" JB.TANI_NM, ") '単位
            w_sb.AppendLine(" JB.TANKA, ") '単価
            w_sb.AppendLine(" JB.TANKA_HIWARI, ") '単価表示
            w_sb.AppendLine(" JB.BIKOU, ") '備考

            '詳細データ
            w_sb.AppendLine(" TK.TOKSK_RM, ") '相手先略名
            w_sb.AppendLine(" TK.NHN_PRN_FL, ") '納品書発行フラグ
            w_sb.AppendLine(" TK.KEISYO_NM AS TOKSK_KEISYO_NM, ") '相手先敬称名
            w_sb.AppendLine(" TK.ADR1 AS TOKSK_ADR1, ") '相手先住所１
            w_sb.AppendLine(" TK.ADR2 AS TOKSK_ADR2, ") '相手先住所２

            w_sb.AppendLine(" IsNull(GE.ADR1, '') AS ADR1, ") '現場住所１
            w_sb.AppendLine(" IsNull(GE.ADR2, '') AS ADR2, ") '現場住所２

            w_sb.AppendLine(" CO.KAISYA_NM AS KAISYA_NM, ") '会社名

            w_sb.AppendLine(" IsNull(JG.JIGYOU_NM, '') AS JIGYOU_NM, ") '事業所名
            w_sb.AppendLine(" IsNull(JG.PRINT_MOJI1, '') AS PRINT_MOJI1, ") '印字文字１
            w_sb.AppendLine(" IsNull(JG.PRINT_MOJI2, '') AS PRINT_MOJI2, ") '印字文字２
            w_sb.AppendLine(" IsNull(JG.PRINT_MOJI3, '') AS PRINT_MOJI3, ") '印字文字３

            w_sb.AppendLine(" IsNull(HNS.HIN_SYU_BNR, 0) AS HIN_SYU_BNR, ") '品種分類

            w_sb.AppendLine(" IsNull(HAIHEN.HAIHEN_NM, '') AS HAIT_KBN_NM, ") '配変区分名

            w_sb.AppendLine(" IsNull(INS.OUTHIN_CD, '') AS OUTHIN_CD, ") '出荷品コード
            w_sb.AppendLine(" IsNull(INS.HIN_NM, '') AS OUTHIN_NM1, ") '出荷品名

            w_sb.AppendLine(" IsNull(TN.TAN_NM, '') AS TAN_NM, ") '担当名
            w_sb.AppendLine(" IsNull(TN.TAN_RM, '') AS TAN_RM, ") '担当略名
            w_sb.AppendLine(" IsNull(INP.TAN_RM, '') AS INPMAN_RM ") '入力者略名
            w_sb.AppendLine("FROM ")

            w_sb.AppendLine(" D06_JYU_HD AS JH ")

            ' INNER joins drop any order whose customer, company or qualifying body line is
            ' missing, while LEFT joins keep the line and leave the looked-up columns empty. Every
            ' join is limited to the current company code gstrKaiCd.
            w_sb.AppendLine(" INNER JOIN M32_TOKSK AS TK ON JH.TOKSK_CD = TK.TOKSK_CD AND TK.KAISYA_CD = '" & gstrKaiCd & "' ")
            w_sb.AppendLine(" LEFT JOIN M33_GENBA AS GE ON GE.TOKSK_CD = JH.TOKSK_CD AND GE.GENBA_CD = JH.GENBA_CD AND GE.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' Only body rows with GYO_SYU_FL = 0 are joined, so other line kinds never appear in
            ' the output.
            w_sb.AppendLine(" INNER JOIN D07_JYU_BD AS JB ON JH.JDATA_NO = JB.JDATA_NO AND  JB.GYO_SYU_FL = " & CStr(0) & " AND JB.KAISYA_CD = '" & gstrKaiCd & "' ") '伝票行
            ' The company master is matched on company code alone, which puts the same KAISYA_NM
            ' on each row.
            w_sb.AppendLine(" INNER JOIN M02_KAISYA AS CO ON CO.KAISYA_CD = '" & gstrKaiCd & "' ")
            w_sb.AppendLine(" LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = JH.TAN_CD AND TN.KAISYA_CD = '" & gstrKaiCd & "' ") '担当者
            w_sb.AppendLine(" LEFT JOIN M29_TANTO AS INP ON INP.TAN_CD = JH.INPMAN AND INP.KAISYA_CD = '" & gstrKaiCd & "' ") '入力者
            w_sb.AppendLine(" LEFT JOIN M52_HIN AS HN ON HN.HIN_CD = JB.HIN_CD AND HN.KAISYA_CD = '" & gstrKaiCd & "' ") '品名
            w_sb.AppendLine(" LEFT JOIN M62_HIN_SYU AS HNS ON HNS.HIN_SYU_CD = JB.HIN_SYU_CD AND HNS.KAISYA_CD = '" & gstrKaiCd & "' ") '品種
            w_sb.AppendLine(" LEFT JOIN M09_TOKSK_HIN_INSATU AS INS ON INS.TOKSK_CD = JH.TOKSK_CD AND INS.HIN_CD = JB.HIN_CD AND INS.KAISYA_CD = '" & gstrKaiCd & "' ") '相手先商品印刷
            ' Only delivery-change entries with HAIHEN_FL = 0 are matched against the line's
            ' HAIT_KBN.
            w_sb.AppendLine(" LEFT JOIN M37_HAIHEN AS HAIHEN ON " & _
                            " HAIHEN.HAIHEN_FL = " & CStr(0) & " AND HAIHEN.HAIHEN_CD = JB.HAIT_KBN AND HAIHEN.KAISYA_CD = '" & gstrKaiCd & "' ") '配変区分
            w_sb.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS JG ON JG.JIGYOU_CD = JH.JIGYOU_CD AND JG.KAISYA_CD = '" & gstrKaiCd & "' ")

            ' +++++++++++++ 条件 +++++++++++++++++++++++++++++++++++++++++
            SubMakeJokenSql(PO_ErrMsg)

            '条件
            w_sb.AppendLine("WHERE ")
            ' m_JokenSql was rebuilt by the SubMakeJokenSql call just above. Each of its fragments
            ' ends in " AND ", so it chains straight into the fixed conditions that follow; an
            ' empty buffer leaves only those conditions.
            w_sb.Append(m_JokenSql)
            '出荷品納品書発行フラグがオンまたは、摘要名がシークレットタイプ
            w_sb.AppendLine(" TK.SYUKKA_PRN_FL <> " & CStr(0) & " AND ")
            w_sb.AppendLine(" (HN.SYUKKA_PRIN_FL = " & CStr(1) & " OR ")
            w_sb.AppendLine(" JB.DENKU_CD  IN ('490') ) AND ")


            '会社CD
            w_sb.AppendLine(" JH.KAISYA_CD = '" & gstrKaiCd & "' ")
            '並び順
            w_sb.AppendLine(" ORDER BY ")
            ' In single-order mode rows are ordered by order number and then line number;
            ' otherwise the latest delivery date comes first, then JYU_NO and LINE_NO within each
            ' date.
            If m_Joken.SokudenJDataNo <> 0 Then
                w_sb.AppendLine(" JH.JYU_NO, JB.LINE_NO, JH.JDATA_NO ")
            Else
                w_sb.AppendLine(" JH.HAIT_YMD DESC, JH.JYU_NO, JB.LINE_NO, JH.JDATA_NO")
            End If

            Try
                ' Remove throws when no "Denpyo" table exists yet, and the empty Catch absorbs
                ' that, so both a first call and a repeated call on the same PO_ds start without
                ' the table.
                PO_ds.Tables.Remove("Denpyo")
            Catch ex As Exception
            End Try

            '伝票データSELECT
            If gcnnMain.ExecuteAdapter(w_sb.ToString, PO_ds, "Denpyo") < 0 Then
                PO_ErrMsg = "伝票データの読み込みに失敗しました"
                Exit Try
            End If
            ' The loaded table is shared through m_dtDenpyo as well as returned in PO_ds.
            m_dtDenpyo = PO_ds.Tables("Denpyo")
            w_Return = 0

        Catch ex As Exception
            ' StackTrace() built without the exception makes frame 0 the current method, so the
            ' message names this method and its module rather than the place where the exception
            ' was thrown.
            Dim objStack As New System.Diagnostics.StackTrace()
            Dim objFrame As System.Diagnostics.StackFrame = objStack.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objFrame.GetMethod.ReflectedType.ToString & vbCrLf & objFrame.GetMethod.Name
        End Try

        Return w_Return
    End Function

    ''' <summary>
    ''' 条件文の作成
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    Public Function SubMakeJokenSql(ByRef PO_ErrMsg As String) As Integer
        ' Clearing first keeps fragments from a previous search out of the new WHERE text.
        m_JokenSql.Length = 0

        ' The result becomes 0 only at the end of the filter-screen branch; the single-order
        ' branch leaves it at -255.
        SubMakeJokenSql = -255


        With m_Joken

            ' A nonzero SokudenJDataNo limits the search to that one order and ignores every other
            ' filter. For example, 1234 yields " JH.JDATA_NO = 1234 AND ".
            If .SokudenJDataNo <> 0 Then
                m_JokenSql.AppendLine(" JH.JDATA_NO = " & CStr(.SokudenJDataNo) & " AND ")
            Else
                ' +++++++++++++ 条件 +++++++++++++++++++++++++++++++++++++++++

                Select Case .HakkoKbn
                    ' Yet and Already select DENHA_FL 0 and 1, the flag that UpdateFl_SYUKKA_FL
                    ' sets to 1; All adds no condition.
                    Case MDL_DL06_001.enmHakkoKbn.Yet
                        m_JokenSql.AppendLine(" JH.DENHA_FL = 0 AND ")
                    Case MDL_DL06_001.enmHakkoKbn.Already
                        m_JokenSql.AppendLine(" JH.DENHA_FL = 1 AND ")
                    Case Else
                        '何もしない
                End Select

                '条件(配達日付自)
                If .HaitYmdFr <> "" Then
                    ' Each text filter is skipped when empty, and VB's string comparison treats
                    ' Nothing like "" here. The two order-number bounds call Trim, though, so they
                    ' must not be Nothing; Initialize sets them. Single quotes in the input are
                    ' doubled before it is placed inside quotes. Dates are compared as text, so
                    ' both sides must use the same format to order correctly.
                    m_JokenSql.AppendLine(" JH.HAIT_YMD >= '" & Replace(.HaitYmdFr, "'", "''") & "' AND ")
                End If

                '条件(配達日付至)
                If .HaitYmdTo <> "" Then
                    m_JokenSql.AppendLine(" JH.HAIT_YMD <= '" & Replace(.HaitYmdTo, "'", "''") & "' AND ")
                End If

                '条件(相手先CD)
                If .TokskCd <> "" Then
                    m_JokenSql.AppendLine(" JH.TOKSK_CD = '" & Replace(.TokskCd, "'", "''") & "' AND ")
                End If

                '条件(現場名１、2)
                If .GenbaNm_Like <> "" Then
                    ' Matches part of either site name, ignoring case through LOWER on both sides.
                    ' For example, ab'c becomes LIKE LOWER(N'%ab''c%'). A % or _ typed by the user
                    ' still acts as a LIKE wildcard.
                    m_JokenSql.AppendLine(" (LOWER(JH.GENBA_NM1) LIKE LOWER(N'%" & Replace(.GenbaNm_Like, "'", "''") & "%') OR " & _
                                   " LOWER(JH.GENBA_NM2) LIKE LOWER(N'%" & Replace(.GenbaNm_Like, "'", "''") & "%')) AND ")
                End If

                '条件(品名CD)
                If .HinCd <> "" Then
                    m_JokenSql.AppendLine(" JB.HIN_CD = '" & Replace(.HinCd, "'", "''") & "' AND ")
                End If

                '受注番号自
                If .JyuNoFr.Trim <> "" Then
                    '検索文字列の入力がある場合
                    m_JokenSql.AppendLine(" JH.JYU_NO >= '" & Replace(.JyuNoFr, "'", "''") & "' AND ")
                End If

                '受注№至
                If .JyuNoTo.Trim <> "" Then
                    '検索文字列の入力がある場合
                    m_JokenSql.AppendLine(" JH.JYU_NO <= '" & Replace(.JyuNoTo, "'", "''") & "' AND ")
                End If

                '事業所
                If .JigyouCd <> "" Then
                    m_JokenSql.AppendLine(" JH.JIGYOU_CD = '" & Replace(.JigyouCd, "'", "''") & "' AND ")
                End If

                '部課
                If .BukaCd <> "" Then
                    m_JokenSql.AppendLine(" JH.BUKA_CD = '" & Replace(.BukaCd, "'", "''") & "' AND ")
                End If

                '担当者
                If .TanCd <> "" Then
                    m_JokenSql.AppendLine(" JH.TAN_CD = '" & Replace(.TanCd, "'", "''") & "' AND ")
                End If

                '摘要内容
                If .Tekiyou_Like <> "" Then
                    m_JokenSql.AppendLine(" LOWER(JH.TEKI_NM) LIKE LOWER(N'%" & Replace(.Tekiyou_Like, "'", "''") & "%') AND ")
                End If

                '相手先管理番号
                If .TokskTno <> "" Then
                    ' The customer reference number must match exactly, ignoring case, unlike the
                    ' partial-match filters.
                    m_JokenSql.AppendLine(" LOWER(JH.TOKSK_TNO) = LOWER(N'" & Replace(.TokskTno, "'", "''") & "') AND ")
                End If

                '品名
                If .HinNm_Like <> "" Then
                    m_JokenSql.AppendLine(" (LOWER(JB.HIN_NM1) LIKE LOWER(N'%" & Replace(.HinNm_Like, "'", "''") & "%')) AND ")
                End If

                '件名
                If .Kenmei_Like <> "" Then
                    m_JokenSql.AppendLine(" (LOWER(JH.KENMEI) LIKE LOWER(N'%" & Replace(.Kenmei_Like, "'", "''") & "%')) AND ")
                End If

                '備考
                If .Bikou_Like <> "" Then
                    m_JokenSql.AppendLine(" (LOWER(JB.BIKOU) LIKE LOWER(N'%" & Replace(.Bikou_Like, "'", "''") & "%')) AND ")
                End If

                '入力者
                If .Inpman <> "" Then
                    m_JokenSql.AppendLine(" JH.INPMAN = '" & Replace(.Inpman, "'", "''") & "' AND ")
                End If

                ' Reached only when SokudenJDataNo is 0.
                SubMakeJokenSql = 0
            End If

        End With

    End Function


    ''' <summary>
    ''' 印字フラグのアップデート
    ''' </summary>
    ''' <returns></returns>
    Public Function UpdateFl_DEN_FL(ByRef PO_ErrMsg As String) As Integer
        ' Stays -255 unless every row is updated and the commit succeeds; the Finally block reads
        ' this value to decide whether to roll back.
        UpdateFl_DEN_FL = -255
        Dim w_TransFlg As Boolean = False

        Try
            PO_ErrMsg = ""

            'トランザクション開始
            If gcnnMain.BeginTrans <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Function
            Else
                w_TransFlg = True
            End If

            ' m_dtPrintOn_Kasi holds the rows to mark. An empty table still opens and commits a
            ' transaction and returns 0.
            With MDL_DL06_Main.m_dtPrintOn_Kasi
                For i As Integer = 0 To .Rows.Count - 1
                    Dim dr As DataRow = .Rows(i)
                    ' A failed row jumps to EndSub, outside the Try, which still runs Finally. The
                    ' return therefore stays -255 and every row already updated in this
                    ' transaction is rolled back, with PO_ErrMsg holding that row's message.
                    If UpdateFl_SYUKKA_FL(dr, PO_ErrMsg) < 0 Then GoTo EndSub

                Next i
            End With

            ' If Commit fails, Exit Function also passes through Finally with w_TransFlg still
            ' True, so RollBack is called.
            If gcnnMain.Commit() <> 0 Then
                PO_ErrMsg = "コミットに失敗しました。"
                Exit Function
            End If
            ' Cleared after the commit so that Finally does not roll back committed work.
            w_TransFlg = False

            UpdateFl_DEN_FL = 0

        Catch ex As Exception
            Dim objStack As New System.Diagnostics.StackTrace()
            Dim objFrame As System.Diagnostics.StackFrame = objStack.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objFrame.GetMethod.ReflectedType.ToString & vbCrLf & objFrame.GetMethod.Name

        Finally
            ' Rolls back only when the transaction is still open and success was not reached; this
            ' also covers exceptions thrown inside the loop.
            If UpdateFl_DEN_FL <> 0 And w_TransFlg Then
                gcnnMain.RollBack()
                w_TransFlg = False
            End If
        End Try
EndSub:
    End Function
    ''' <summary>
    ''' Marks one order header, matched by JDATA_NO and company, as issued. Returns 0 on success, or
    ''' -255 with a message otherwise. It neither opens nor commits a transaction, so it relies on
    ''' the caller's.
    ''' </summary>
    Private Function UpdateFl_SYUKKA_FL(ByRef PI_dr As DataRow, ByRef PO_ErrMsg As String) As Integer
        Dim w_sb As New StringBuilder()
        Dim w_ret As Com01Def.Com01Err

        UpdateFl_SYUKKA_FL = -255
        Try
            PO_ErrMsg = ""
            w_sb.Length = 0

            ' JDATA_NO is read from the row through CInt, so a DBNull or non-numeric value throws
            ' and is reported by the Catch.
            w_sb.AppendLine("SELECT CNTER FROM D06_JYU_HD WHERE JDATA_NO = " & CStr(CInt(PI_dr("JDATA_NO"))) & " AND KAISYA_CD = '" & gstrKaiCd & "'")
            Dim w_ds As New DataSet

            '排他制御のロック
            w_ret = gcnnMain.ExecuteAdapter(w_sb.ToString, w_ds)
            ' ExecuteAdapter's Com01Err result separates a row held by another process (LockErr),
            ' a row that no longer exists (Inv) and success. Any other code is reported as a lock
            ' failure, and every message includes the JDATA_NO.
            Select Case w_ret
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません　（受注履歴　受注ﾃﾞｰﾀNo= " & CStr(CInt(PI_dr("JDATA_NO"))) & "）"
                    GoTo EndSub


                Case Com01Def.Com01Err.Inv
                    PO_ErrMsg = "他の端末または他の処理により削除されています　（受注履歴　受注ﾃﾞｰﾀNo= " & CStr(CInt(PI_dr("JDATA_NO"))) & "）"
                    GoTo EndSub

                Case Com01Def.Com01Err.OK
                    'Nothing
                Case Else
                    PO_ErrMsg = "見積受注データのロックに失敗しました　（受注履歴　受注ﾃﾞｰﾀNo= " & CStr(CInt(PI_dr("JDATA_NO"))) & "）"
                    GoTo EndSub

            End Select

            w_ds.Dispose()
            w_ds = Nothing


            w_sb.Length = 0
            ' Setting DENHA_FL to 1 moves the order out of the Yet filter and into the Already
            ' filter of SubMakeJokenSql.
            w_sb.AppendLine("UPDATE D06_JYU_HD SET DENHA_FL = 1 WHERE JDATA_NO = " & CStr(CInt(PI_dr("JDATA_NO"))) & " AND KAISYA_CD = '" & gstrKaiCd & "'")

            '出荷指示書発行フラグ
            w_ret = gcnnMain.RunSql(w_sb.ToString, 0)
            If w_ret <> Com01Def.Com01Err.OK Then
                PO_ErrMsg = "出荷指示書発行フラグの更新に失敗しました"
                Exit Function
            End If

            UpdateFl_SYUKKA_FL = 0
        Catch ex As Exception
            Dim objStack As New System.Diagnostics.StackTrace()
            Dim objFrame As System.Diagnostics.StackFrame = objStack.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objFrame.GetMethod.ReflectedType.ToString & vbCrLf & objFrame.GetMethod.Name
        End Try
EndSub:
    End Function

    ''' <summary>
    ''' 前回設定された共有情報を読み込み(無い場合は既定値のまま)
    ''' </summary>
    Public Sub ReadUnyo_Kyoyu()
        Dim w_ErrMsg As String = ""
        Try

            Dim w_KeyValue As String = ""

            ' Reads the stored value for key SUR_INJI_DEC_ZERO under this program's ID into
            ' w_KeyValue; the error text returned in w_ErrMsg is not checked.
            FK01_GetUnyoInfoOne(MDL_DL06_Main.C_PG_ID, "", "SUR_INJI_DEC_ZERO", w_KeyValue, w_ErrMsg)
            Try
                ' Writes to the module-level m_Joken. An empty or non-numeric value makes CInt
                ' throw, and the current value is kept. Any integer converts without a range
                ' check, so "2" gives Space.
                m_Joken.SurInjiDecZero = CType(CInt(w_KeyValue), MDL_DL06_001.enmInjiDecimalZero)
            Catch ex As Exception

            End Try

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' 共有情報を書き込み
    ''' </summary>
    Public Sub WriteUnyo_Kyoyu()
        Dim w_ErrMsg As String = ""
        Try

            ' The enum is stored as its integer text, so Zero is written as "1", the form
            ' ReadUnyo_Kyoyu parses back; failures are ignored.
            FK01_WriteUnyoInfo(MDL_DL06_Main.C_PG_ID, "", "SUR_INJI_DEC_ZERO", CInt(m_Joken.SurInjiDecZero).ToString, w_ErrMsg)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>メイン画面の条件構造体</summary>
    Public Structure Joken
        ''' <summary>外部プログラムからのデータ表示マーク(表示しない場合はnull)</summary>
        Public SokudenMark As String

        ''' <summary>外部プログラムから呼んだ際の単一データNo(使用しない場合は0)</summary>
        Public SokudenJDataNo As Integer

        '条件(発行)
        Public HakkoKbn As MDL_DL06_001.enmHakkoKbn

        '条件（配達日付自）
        Public HaitYmdFr As String

        '条件（配達日付至）
        Public HaitYmdTo As String

        '条件（相手先)
        Public TokskCd As String

        '条件（現場名１、２)
        Public GenbaNm_Like As String

        '条件（品名)
        Public HinCd As String

        '条件(小数ゼロ)
        Public SurInjiDecZero As MDL_DL06_001.enmInjiDecimalZero

        ''' <summary>受注№自</summary>
        Public JyuNoFr As String
        ''' <summary>受注№至</summary>
        Public JyuNoTo As String

        ' 事業所
        Public JigyouCd As String

        '  部課
        Public BukaCd As String

        '  担当者
        Public TanCd As String

        '  摘要内容
        Public Tekiyou_Like As String

        ' 相手先管理番号
        Public TokskTno As String

        '品名
        Public HinNm_Like As String
        '件名
        Public Kenmei_Like As String

        '備考
        Public Bikou_Like As String

        '入力者
        Public Inpman As String


        Public SortTokskCd As Boolean

        ''' <summary>即伝のプレビューの表示前と後の処理が終わったか(起動時1回だけ)</summary>
        Public SokudenPreviewOn As Boolean

        ''' <summary>
        ''' Resets every filter to its empty or default value. SurInjiDecZero is set to Nasi first,
        ''' then ReadUnyo_Kyoyu loads the saved setting into m_Joken. Because Joken is a value type,
        ''' that setting reaches this instance only when Initialize is called on m_Joken itself.
        ''' </summary>
        Public Sub Initialize()
            SokudenMark = ""
            SokudenJDataNo = 0
            ' A new search starts with unissued orders only.
            HakkoKbn = MDL_DL06_001.enmHakkoKbn.Yet
            HaitYmdFr = ""
            HaitYmdTo = ""
            TokskCd = ""
            GenbaNm_Like = ""
            HinCd = ""
            SurInjiDecZero = MDL_DL06_001.enmInjiDecimalZero.Nasi
            ReadUnyo_Kyoyu()

            '受注№
            JyuNoFr = ""
            JyuNoTo = ""

            '基幹初期表示に事業所をログイン時の事業所とする
            If gunyKNSK_INIT_JIGYOU = genmKnskInitJigyou.LoginJigyou Then
                ' The office filter starts as the login office only when the global initial-office
                ' setting is LoginJigyou; otherwise there is no office filter.
                JigyouCd = gstrInpJigyou
            Else
                JigyouCd = ""
            End If

            BukaCd = ""
            TanCd = ""
            Tekiyou_Like = ""   ' 摘要内容
            TokskTno = ""   ' 相手先管理番号
            HinNm_Like = ""   '  品名
            Kenmei_Like = ""   '  件名
            Bikou_Like = ""   '備考
            Inpman = ""   ' 入力者

            SortTokskCd = False
            SokudenPreviewOn = True

        End Sub
    End Structure


#Region "列挙体定義"


    ''' <summary>発行区分</summary>
    Public Enum enmHakkoKbn
        ''' <summary>すべて</summary>
        All = 0
        ''' <summary>未発行のみ</summary>
        Yet = 1
        ''' <summary>発行済のみ</summary>
        Already = 2
    End Enum

    ''' <summary>数量小数点0印字区分</summary>
    Public Enum enmInjiDecimalZero
        ''' <summary>なし</summary>
        Nasi = 0
        ''' <summary>ZERO</summary>
        Zero = 1
        ''' <summary>SPACE</summary>
        Space = 2
    End Enum


    Public Enum enmMark
        ''' <summary>既定値</summary>
        All = 0
        ''' <summary>印字する</summary>
        MarkOn = 1
        ''' <summary>印字しない</summary>
        MarkOff = 2
    End Enum


#End Region

End Module
