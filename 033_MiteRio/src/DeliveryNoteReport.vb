''' <summary>
''' Builds and runs the SQL that loads delivery-note rows, and afterwards marks the printed rows.
''' Filter values live in the shared m_Joken, a Joken value that Initialize resets and
''' ReadUnyo_Kyoyu partly fills from stored settings. GetData_Syukka calls SubMakeJokenSql to refill
''' the shared m_JokenSql buffer with AND-terminated predicates, puts that buffer into its WHERE
''' clause, and loads the result into the Denpyo table and m_dtDenpyo. After printing,
''' UpdateFl_DEN_FL walks m_dtPrintOn_Kasi inside one transaction, and UpdateFl_SYUKKA_FL checks and
''' sets DEN_FL = 1 for each shipment row. WriteUnyo_Kyoyu saves the same four settings that
''' ReadUnyo_Kyoyu reads.
''' </summary>
Module DeliveryNoteReport

    '*************************************
    '* クエリ結果出力文字列生成用変数
    '*************************************
    Public m_JokenSql As New Text.StringBuilder

    '*************************************
    '* 条件列挙定数
    '*************************************
    'HakkoKbn：貸渡書発行区分用
    Enum enmHakkoKbn
        ''' <summary>
        ''' Chooses the DEN_FL filter in SubMakeJokenSql; All adds no DEN_FL predicate, so printed
        ''' and unprinted rows both load.
        ''' </summary>
        All
        ''' <summary>
        ''' Adds SYUKKA.DEN_FL = 0, the default that Initialize sets.
        ''' </summary>
        Yet
        ''' <summary>
        ''' Adds SYUKKA.DEN_FL = 1, the value that UpdateFl_SYUKKA_FL writes after printing.
        ''' </summary>
        Already
    End Enum

    'SurInjiDecZero,TankaInjiDecZero:金額小数点０印字区分
    Enum enmInjiDecimalZero
        ''' <summary>
        ''' Members take the implicit values 0, 1 and 2, which are the integers WriteUnyo_Kyoyu
        ''' persists and ReadUnyo_Kyoyu casts back.
        ''' </summary>
        Nasi            '無し
        Zero            '「0」と印字
        Space           'スペース「_」と印字
    End Enum


    Enum enmMark
        All
        MarkOn
        MarkOff
    End Enum

    '*************************************
    '* 条件構造体
    '*************************************
    Public Structure Joken
        ''' <summary>
        ''' When non-empty, this is the only filter SubMakeJokenSql writes, and it also switches
        ''' GetData_Syukka to the shorter ORDER BY.
        ''' </summary>
        Public SokudenMark As String                        '速伝マーク
        ''' <summary>
        ''' Used only when SokudenMark is empty; it then limits the query to one JDATA_NO and skips
        ''' every other filter, HakkoKbn included.
        ''' </summary>
        Public SokudenJDataNo As Integer                    '速伝Ｊデータ№（プレビューより呼ばれた場合）
        Public HakkoKbn As enmHakkoKbn                      '貸渡書発行区分
        ''' <summary>
        ''' Both dates are compared as string literals against SYUKKA.HAIT_YMD, inclusive at each
        ''' end; an empty string means no bound.
        ''' </summary>
        Public HaitYmdFr As String                          '配日
        Public HaitYmdTo As String                          '配日
        Public TokskCd As String                            '得意先コード
        ''' <summary>
        ''' Matched as a case-insensitive substring against either JH.GENBA_NM1 or JH.GENBA_NM2.
        ''' </summary>
        Public GenbaNm_Like As String                       '現場名
        Public HinCd As String                              '製品
        Public Annai As String                              '案内
        Public SurInjiDecZero As enmInjiDecimalZero         '金額小数点０印字区分（数量）
        Public TankaInjiDecZero As enmInjiDecimalZero       '金額小数点０印字区分（単価）
        ''' <summary>
        ''' When False, GetData_Syukka also requires HNS.HIN_SYU_BNR &gt;= 101; because that test
        ''' sits in WHERE, rows with no M62_HIN_SYU match are dropped too.
        ''' </summary>
        Public HanbPrint As Boolean                         '包装を印刷するか否か

        'EDPID=0382　受付№（システムより手入力に変更） -----------ST
        Public JyuNoFr As String                      '受付№（From)
        ''' <summary>
        ''' Both JyuNo bounds are tested after Trim, so whitespace alone means no bound, but the
        ''' untrimmed text goes into the SQL. Trim throws on Nothing, so these must be set, as
        ''' Initialize does, before SubMakeJokenSql runs.
        ''' </summary>
        Public JyuNoTo As String                      '受付№（To)
        'EDPID=0382　受付№（システムより手入力に変更） -----------ED

        Public JigyouCd As String               '所属事業所
        Public BukaCd As String                 '部課
        Public TanCd As String                  '担当者
        Public Tekiyou_Like As String       '摘要
        Public TokskTno As String           '取引先T番号
        Public HinNm_Like As String         '品名
        Public Kenmei_Like As String        '件名
        Public Bikou_Like As String         '備考
        Public Inpman As String                 '入力者
        Public SortTokskCd As Boolean       '取引先別
        Public SokudenPreviewOn As Boolean      '速伝を対象としてプレビューしたか否か

        ''' <summary>
        ''' Resets every filter to its default. It must run before SubMakeJokenSql because the JyuNo
        ''' fields are trimmed there.
        ''' </summary>
        Public Sub Initialize()
            SokudenMark = ""                                '速伝マーク
            SokudenJDataNo = 0
            HakkoKbn = enmHakkoKbn.Yet                       'デフォルト：未発行のみ
            HaitYmdFr = ""                                  '配日FromToは、
            HaitYmdTo = ""                                      '画面起動の都度黒塗で設定しなおすため、クリアのみ
            TokskCd = ""                                    '得意先コード
            GenbaNm_Like = ""                               '現場名
            HinCd = ""
            Annai = ""
            ' These four print settings are only fallbacks. ReadUnyo_Kyoyu below writes stored
            ' values straight into m_Joken, so they reach this instance only when Initialize is
            ' invoked on m_Joken itself. A stored value that fails to convert leaves the fallback
            ' in place.
            SurInjiDecZero = enmInjiDecimalZero.Nasi          '金額小数点０印字区分（数量）
            TankaInjiDecZero = enmInjiDecimalZero.Nasi        '金額小数点０印字区分（単価）
            HanbPrint = True                                'デフォルト：包装を印刷

            '共有情報設定
            Call ReadUnyo_Kyoyu()

            'EDPID=0382　受付№（システムより手入力に変更） -----------ST
            JyuNoFr = ""
            JyuNoTo = ""

            ' The office filter defaults to the login office only under the LoginJigyou setting;
            ' otherwise the office is left open.
            If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                JigyouCd = gstrInpJigyou
            Else
                JigyouCd = ""
            End If

            BukaCd = ""
            TanCd = ""
            Tekiyou_Like = ""                                   '摘要
            TokskTno = ""                                       '取引先T番号
            HinNm_Like = ""                                     '品名
            Kenmei_Like = ""                                    '件名
            Bikou_Like = ""                                     '備考
            Inpman = ""                                         '入力者
            SortTokskCd = False                                 '得意先別
            SokudenPreviewOn = True
        End Sub
    End Structure

    '*************************************
    '　伝票データ取得
    '   セレクトクエリー生成
    '*************************************
    Public Function GetData_Syukka(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As New Text.StringBuilder
        ' -255 stays the result unless the Denpyo table loads; the caller gets 0 on success, and
        ' otherwise PO_ErrMsg holds the reason.
        Dim intRtn As Integer = -255

        Try
            PO_ErrMsg = ""

            '--------------- SQL生成 -------------------
            strSQL.Length = 0
            strSQL.AppendLine("SELECT ")
            ' JDATA_NO cast to text gives each row its order header number as a string key.
            strSQL.AppendLine(" (cast(SYUKKA.JDATA_NO AS varchar(9))) AS PAGE_KEY, ")
            strSQL.AppendLine(" SYUKKA.SYUKKA_DATA_NO, ")
            strSQL.AppendLine(" SYUKKA.JDATA_NO, ")
            strSQL.AppendLine(" SYUKKA.JMEI_SEQ, ")
            strSQL.AppendLine(" SYUKKA.TOKSK_CD, ")
            strSQL.AppendLine(" SYUKKA.GENBA_CD, ")
            strSQL.AppendLine(" SYUKKA.HAIT_YMD, ")
            strSQL.AppendLine(" JH.HAIT_TIME, ")
            strSQL.AppendLine("  JH.START_YMD, ")
            strSQL.AppendLine(" SYUKKA.JYU_NO, ")
            strSQL.AppendLine(" SYUKKA.URI_SUR, ")
            strSQL.AppendLine(" SYUKKA.HIN_NM1, ")
            strSQL.AppendLine(" TK.TOKSK_RM, ")
            strSQL.AppendLine(" TK.NHN_PRN_FL, ")
            strSQL.AppendLine(" TK.KEISYO_NM AS TOKSK_KEISYO_NM, ")
            strSQL.AppendLine(" TK.ADR1 AS TOKSK_ADR1, ")
            strSQL.AppendLine(" TK.ADR2 AS TOKSK_ADR2, ")

            strSQL.AppendLine(" JH.JYU_NO, ")
            strSQL.AppendLine(" JH.TOKSK_NM1, ")
            strSQL.AppendLine(" JH.TOKSK_NM2, ")
            strSQL.AppendLine(" JH.GENBA_NM1, ")
            strSQL.AppendLine(" JH.GENBA_NM2, ")
            strSQL.AppendLine(" JH.POST_NO, ")
            strSQL.AppendLine(" JH.ADR1, ")
            strSQL.AppendLine(" JH.ADR2, ")
            strSQL.AppendLine(" JH.TELNO, ")
            strSQL.AppendLine(" JH.GOTANTOU, ")
            strSQL.AppendLine(" JH.NOUNYU_HIN_NM1, ")
            strSQL.AppendLine(" JH.NOUNYU_KIN, ")
            strSQL.AppendLine(" JH.TEKI_NM, ")
            strSQL.AppendLine(" JH.TOKSK_TNO, ")

            strSQL.AppendLine(" JB.LINE_NO, ")
            strSQL.AppendLine(" JB.HIN_CD, ")
            strSQL.AppendLine(" JB.HIN_NM1, ")
            strSQL.AppendLine(" JB.KIKAKU, ")
            strSQL.AppendLine(" JB.SUR, ")
            strSQL.AppendLine(" JB.TANI_NM, ")
            strSQL.AppendLine(" JB.TANKA, ")
            strSQL.AppendLine(" JB.KIN, ")
            strSQL.AppendLine(" JB.TANKA_HIWARI, ")
            strSQL.AppendLine(" JB.BIKOU, ")

            ' B_HOSYO is the D07_JYU_BD line of the same order line with GYO_SYU_FL = 2. IsNull
            ' turns a missing one into 0, so a line without that row still prints with zero
            ' values.
            strSQL.AppendLine(" IsNull(B_HOSYO.TANKA, 0) AS HOSYO_TANKA, ")
            strSQL.AppendLine(" IsNull(B_HOSYO.KIN, 0) AS HOSYO_KIN, ")

            strSQL.AppendLine(" HNS.HIN_SYU_NM, ")
            strSQL.AppendLine(" CO.KAISYA_NM AS KAISYA_NM, ")
            strSQL.AppendLine(" IsNull(JG.JIGYOU_NM, '') AS JIGYOU_NM, ")
            strSQL.AppendLine(" IsNull(JG.PRINT_MOJI1, '') AS PRINT_MOJI1, ")
            strSQL.AppendLine(" IsNull(JG.PRINT_MOJI2, '') AS PRINT_MOJI2, ")
            strSQL.AppendLine(" IsNull(JG.PRINT_MOJI3, '') AS PRINT_MOJI3, ")
            strSQL.AppendLine(" IsNull(HNS.HIN_SYU_BNR, 0) AS HIN_SYU_BNR, ")
            strSQL.AppendLine(" IsNull(JH.START_YMD, '') AS START_YMD, ")
            strSQL.AppendLine(" IsNull(HAIHEN.HAIHEN_NM, '') AS HAIT_KBN_NM, ")
            strSQL.AppendLine(" IsNull(INS.OUTHIN_CD, '') AS OUTHIN_CD, ")
            strSQL.AppendLine(" IsNull(INS.HIN_NM, '') AS OUTHIN_NM1, ")
            strSQL.AppendLine(" IsNull(TN.TAN_NM, '') AS TAN_NM, ")
            strSQL.AppendLine(" IsNull(TN.TAN_RM, '') AS TAN_RM, ")
            strSQL.AppendLine(" IsNull(INP.TAN_RM, '') AS INPMAN_RM ")
            strSQL.AppendLine("FROM ")

            strSQL.AppendLine(" D08_JYU_SYUKKA AS SYUKKA ")
            strSQL.AppendLine(" INNER JOIN M32_TOKSK AS TK ON SYUKKA.TOKSK_CD = TK.TOKSK_CD AND TK.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' JB keeps only the GYO_SYU_FL = 0 body line that matches the shipment's JDATA_NO and
            ' JMEI_SEQ.
            strSQL.AppendLine(" INNER JOIN D07_JYU_BD AS JB ON SYUKKA.JDATA_NO = JB.JDATA_NO AND SYUKKA.JMEI_SEQ = JB.JMEI_SEQ AND " & _
                                  " JB.GYO_SYU_FL = 0 AND JB.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine(" LEFT JOIN D07_JYU_BD AS B_HOSYO ON B_HOSYO.JDATA_NO = SYUKKA.JDATA_NO AND B_HOSYO.JMEI_SEQ = SYUKKA.JMEI_SEQ AND " & _
                                  " B_HOSYO.GYO_SYU_FL = 2 AND B_HOSYO.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine(" INNER JOIN D06_JYU_HD AS JH ON JB.JDATA_NO = JH.JDATA_NO AND JH.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' CO is joined on the company code alone, so the one company name is repeated on every
            ' row.
            strSQL.AppendLine(" INNER JOIN M02_KAISYA AS CO ON CO.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine(" LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = JH.TAN_CD AND TN.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine(" LEFT JOIN M29_TANTO AS INP ON INP.TAN_CD = SYUKKA.INPMAN AND INP.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine(" LEFT JOIN M52_HIN AS HN ON HN.HIN_CD = SYUKKA.HIN_CD AND HN.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine(" LEFT JOIN M62_HIN_SYU AS HNS ON HNS.HIN_SYU_CD = SYUKKA.HIN_SYU_CD AND HNS.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine(" LEFT JOIN M09_TOKSK_HIN_INSATU AS INS ON INS.TOKSK_CD = SYUKKA.TOKSK_CD AND INS.HIN_CD = SYUKKA.HIN_CD AND INS.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine(" LEFT JOIN M37_HAIHEN AS HAIHEN ON " & _
                                  " HAIHEN.HAIHEN_FL = 0 AND HAIHEN.HAIHEN_CD = JB.HAIT_KBN AND HAIHEN.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS JG ON JG.JIGYOU_CD = JH.JIGYOU_CD AND JG.KAISYA_CD = '" & gstrKaiCd & "' ")

            ' This must run before WHERE is appended because it rebuilds m_JokenSql from m_Joken.
            ' Every predicate it writes ends in AND, so the fixed predicates below close the
            ' chain. For example, with HakkoKbn Yet and TokskCd A01 the clause reads SYUKKA.DEN_FL
            ' = 0 AND SYUKKA.TOKSK_CD = 'A01' AND TK.KASI_PRN_FL <> 0 AND … SYUKKA.KAISYA_CD =
            ' '…'.
            Call SubMakeJokenSql(PO_ErrMsg)

            strSQL.AppendLine("WHERE ")
            strSQL.Append(m_JokenSql)

            ' Fixed filters: the customer's KASI_PRN_FL is non-zero, the product's NOUHIN_PRIN_FL
            ' is 1, and the slip category is 410 or 420. The HN test in WHERE also drops shipments
            ' with no M52_HIN row, even though HN is a LEFT JOIN.
            strSQL.AppendLine(" TK.KASI_PRN_FL <> 0 AND ")
            strSQL.AppendLine(" HN.NOUHIN_PRIN_FL = 1 AND ")
            strSQL.AppendLine(" JB.DENKU_CD IN ('410','420') AND ")

            '######################################
            '包装を含まない場合
            '######################################
            If m_Joken.HanbPrint = False Then
                strSQL.AppendLine(" JB.DENKU_CD IN ('410','420') AND ")
                strSQL.AppendLine(" HNS.HIN_SYU_BNR >= 101 AND ")
            End If

            ' The company predicate is the only line without a trailing AND, so it must stay last.
            strSQL.AppendLine(" SYUKKA.KAISYA_CD = '" & gstrKaiCd & "' ")

            ' 2021.01.13-----------------------------
            strSQL.AppendLine(" ORDER BY ")
            ' In single-slip mode rows follow JYU_NO and line order; otherwise the newest delivery
            ' date comes first.
            If m_Joken.SokudenMark <> "" Or m_Joken.SokudenJDataNo <> 0 Then
                'スケジューラー速伝以外の伝票が条件に紛れ込む不具合修正
                strSQL.AppendLine(" SYUKKA.JYU_NO, JB.LINE_NO, SYUKKA.SYUKKA_DATA_NO ")
            Else
                strSQL.AppendLine(" SYUKKA.HAIT_YMD DESC, SYUKKA.JYU_NO, JB.LINE_NO, SYUKKA.SYUKKA_DATA_NO")
            End If
            ' 2021.01.13-----------------------------

            '-------------------------------------------

            '前回データが存在する場合は、先に削除する
            Try
                ' Remove throws when no Denpyo table exists yet, as on the first call; the empty
                ' Catch lets the load go on.
                PO_ds.Tables.Remove("Denpyo")
            Catch ex As Exception
            End Try

            ' A negative adapter result counts as failure; Exit Try leaves intRtn at -255 with the
            ' message set.
            If gcnnMain.ExecuteAdapter(strSQL.ToString, PO_ds, "Denpyo") < 0 Then
                PO_ErrMsg = "伝票データの読み込みに失敗しました"
                Exit Try
            End If
            ' m_dtDenpyo, declared in MDL_DL10_Main, is reassigned only after a successful load.
            m_dtDenpyo = PO_ds.Tables("Denpyo")
            intRtn = 0

        Catch ex As Exception
            ' Frame 0 of a fresh StackTrace is this method, so the message names GetData_Syukka
            ' and its module, not the frame that threw.
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & st.GetMethod.ReflectedType.ToString & ControlChars.CrLf & st.GetMethod.Name
        End Try

        Return intRtn
    End Function

    '**************************************************************
    ' Function Name : SubMakeJokenSql
    ' Arguments     : PO_ErrMsg  - エラーメッセージ出力用
    ' Return        : 処理結果   - 0:正常
    ' Explanation   :「D08_JYU_SYUKKA」の条件文字列取得
    '**************************************************************
    Function SubMakeJokenSql(ByRef PO_ErrMsg As String) As Integer
        Dim intRtn As Integer = -255

        '----------------- SQL生成 ---------------------
        m_JokenSql.Length = 0

        ' Exactly one branch runs, by precedence: SokudenMark, then SokudenJDataNo, then all the
        ' general filters.
        With m_Joken
            '◆速伝マーク
            If .SokudenMark <> "" Then
                ' In this branch HakkoKbn is not applied, so rows with this mark load whether or
                ' not they were printed.
                m_JokenSql.AppendLine(" SYUKKA.SOKUDEN_MARK = '" & EscapeSql(.SokudenMark) & "' AND ")

                '（プレビューから呼ばれた場合）
            ElseIf .SokudenJDataNo <> 0 Then
                ' SokudenJDataNo is an Integer, so it goes into the SQL unquoted and needs no
                ' escaping.
                m_JokenSql.AppendLine(" SYUKKA.JDATA_NO = " & .SokudenJDataNo & " AND ")

            Else
                '指定時には、伝票発行対象のみ取り出し
                Select Case .HakkoKbn
                    Case enmHakkoKbn.Yet '未発行の指定
                        m_JokenSql.AppendLine(" SYUKKA.DEN_FL = 0 AND ")
                    Case enmHakkoKbn.Already '発行済みの指定
                        m_JokenSql.AppendLine(" SYUKKA.DEN_FL = 1 AND ")
                    Case Else
                End Select

                '◆配日FromTo
                If .HaitYmdFr <> "" Then
                    ' Inclusive string comparison; a From later than To gives an empty result, not
                    ' an error.
                    m_JokenSql.AppendLine(" SYUKKA.HAIT_YMD >= '" & EscapeSql(.HaitYmdFr) & "' AND ")
                End If
                If .HaitYmdTo <> "" Then
                    m_JokenSql.AppendLine(" SYUKKA.HAIT_YMD <= '" & EscapeSql(.HaitYmdTo) & "' AND ")
                End If

                '◆追加条件
                '得意先コード
                If .TokskCd <> "" Then
                    m_JokenSql.AppendLine(" SYUKKA.TOKSK_CD = '" & EscapeSql(.TokskCd) & "' AND ")
                End If

                '現場(名１or名２）
                If .GenbaNm_Like <> "" Then
                    ' N marks Unicode literals, and LOWER on both sides makes the match
                    ' case-insensitive. For example, abc becomes LIKE LOWER(N'%abc%'). EscapeSql
                    ' only doubles quotes, so % and _ typed by the user still act as wildcards.
                    m_JokenSql.AppendLine(" (LOWER(JH.GENBA_NM1) LIKE LOWER(N'%" & EscapeSql(.GenbaNm_Like) & "%') OR " & _
                                                " LOWER(JH.GENBA_NM2) LIKE LOWER(N'%" & EscapeSql(.GenbaNm_Like) & "%')) AND ")
                End If

                '製品コード
                If .HinCd <> "" Then
                    m_JokenSql.AppendLine(" SYUKKA.HIN_CD = '" & EscapeSql(.HinCd) & "' AND ")
                End If

                'EDPID=0382　受付№（システムより手入力に変更） -----------ST
                '受付№（From)
                If .JyuNoFr.Trim <> "" Then
                    ' JYU_NO is compared as text, so the order is character by character: with a
                    ' From of 9, a JYU_NO of 10 is excluded because '10' < '9'.
                    m_JokenSql.AppendLine(" SYUKKA.JYU_NO >= '" & EscapeSql(.JyuNoFr) & "' AND ")
                End If

                '受付№（To)
                If .JyuNoTo.Trim <> "" Then
                    m_JokenSql.AppendLine(" SYUKKA.JYU_NO <= '" & EscapeSql(.JyuNoTo) & "' AND ")
                End If
                'EDPID=0382　受付№（システムより手入力に変更） -----------ED

                '事業所コード
                If .JigyouCd <> "" Then
                    ' This may carry the login office that Initialize preset, not a user choice.
                    m_JokenSql.AppendLine(" JH.JIGYOU_CD = '" & EscapeSql(.JigyouCd) & "' AND ")
                End If

                '部課コード
                If .BukaCd <> "" Then
                    m_JokenSql.AppendLine(" JH.BUKA_CD = '" & EscapeSql(.BukaCd) & "' AND ")
                End If

                '担当者コード
                If .TanCd <> "" Then
                    m_JokenSql.AppendLine(" JH.TAN_CD = '" & EscapeSql(.TanCd) & "' AND ")
                End If

                ' 摘要
                If .Tekiyou_Like <> "" Then
                    m_JokenSql.AppendLine(" LOWER(JH.TEKI_NM) LIKE LOWER(N'%" & EscapeSql(.Tekiyou_Like) & "%') AND ")
                End If

                ' 取引先T番号
                If .TokskTno <> "" Then
                    ' Exact match on the T number, case-insensitive, with no wildcards.
                    m_JokenSql.AppendLine(" LOWER(JH.TOKSK_TNO) = LOWER(N'" & EscapeSql(.TokskTno) & "') AND ")
                End If

                ' 品名
                If .HinNm_Like <> "" Then
                    m_JokenSql.AppendLine(" (LOWER(SYUKKA.HIN_NM1) LIKE LOWER(N'%" & EscapeSql(.HinNm_Like) & "%')) AND ")
                End If

                ' 件名
                If .Kenmei_Like <> "" Then
                    m_JokenSql.AppendLine(" (LOWER(JH.KENMEI) LIKE LOWER(N'%" & EscapeSql(.Kenmei_Like) & "%')) AND ")
                End If

                ' 備考
                If .Bikou_Like <> "" Then
                    m_JokenSql.AppendLine(" (LOWER(JB.BIKOU) LIKE LOWER(N'%" & EscapeSql(.Bikou_Like) & "%')) AND ")
                End If

                ' 入力者
                If .Inpman <> "" Then
                    m_JokenSql.AppendLine(" SYUKKA.INPMAN = '" & EscapeSql(.Inpman) & "' AND ")
                End If

                ' Set only in the general-filter branch.
                intRtn = 0
            End If
        End With

        Return intRtn

    End Function

    '************************************
    ' Function Name: EscapeSql
    ' 機能　　　　　：SQL文字列リテラル用に単一引用符をエスケープ
    '************************************
    Private Function EscapeSql(ByVal PI_Value As String) As String
        ' Doubles each single quote so the value stays inside its '…' literal; for example, a'b
        ' becomes a''b.
        Return Replace(PI_Value, "'", "''")
    End Function

    '************************************
    ' Function Name: UpdateFl_DEN_FL
    ' 機能　　　　　：DEN_FL更新処理　貸渡書（１：発行済）
    '************************************
    Public Function UpdateFl_DEN_FL(ByRef PO_ErrMsg As String) As Integer
        ' bolTrans records that a transaction is open, so Finally rolls back only when one is open
        ' and the method has not succeeded.
        Dim intRtn As Integer = -255
        Dim bolTrans As Boolean = False

        Try

            PO_ErrMsg = ""

            '▼▼▼ トランザクション開始 ▲▲▲
            If (gcnnMain.BeginTrans() <> 0) Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            bolTrans = True

            '↓↓↓伝票毎にDEN_FL更新↓↓↓
            With m_dtPrintOn_Kasi
                ' The first row that fails stops the loop, and the whole transaction is rolled
                ' back, so either every listed shipment gets DEN_FL = 1 or none does. An empty
                ' table commits with no updates and returns 0; a Nothing table throws and is
                ' rolled back.
                For i As Integer = 0 To .Rows.Count - 1
                    Dim dr As DataRow = .Rows(i)
                    If UpdateFl_SYUKKA_FL(dr, PO_ErrMsg) < 0 Then
                        Exit Try
                    End If
                Next
            End With

            '▼▼▼ コミット処理 ▲▲▲
            If gcnnMain.Commit() <> 0 Then
                PO_ErrMsg = "コミットに失敗しました。"
                Exit Try
            End If
            ' Cleared right after the commit so that Finally does not try to roll back work
            ' already committed.
            bolTrans = False

            intRtn = 0

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & st.GetMethod.ReflectedType.ToString & ControlChars.CrLf & st.GetMethod.Name

        Finally
            '▼▼▼ ロールバック処理 ▲▲▲
            If intRtn <> 0 And bolTrans = True Then
                ' Also runs after an exception, because the Catch leaves intRtn at -255.
                gcnnMain.RollBack()
                bolTrans = False
            End If
        End Try

        Return intRtn

    End Function

    '************************************
    ' Function Name: UpdateFl_SYUKKA_FL
    ' 機能　　　　　：受注出荷履歴の貸渡書発行フラグ更新
    '************************************
    Private Function UpdateFl_SYUKKA_FL(ByRef PI_dr As DataRow, ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As New Text.StringBuilder
        Dim ds As DataSet
        Dim intRtn As Integer = -255

        Try
            PO_ErrMsg = ""

            '同一データの排他チェック
            strSQL.Length = 0
            ' Re-reads the shipment row by SYUKKA_DATA_NO and company before updating it. Only the
            ' ExecuteAdapter return code decides what happens next; the CNTER value itself is not
            ' compared.
            strSQL.AppendLine("SELECT CNTER FROM D08_JYU_SYUKKA WHERE SYUKKA_DATA_NO = " & CInt(PI_dr("SYUKKA_DATA_NO")) & " AND KAISYA_CD = '" & gstrKaiCd & "'")
            ds = New DataSet

            ' Judging by the messages, LockErr means another process holds the row and Inv means
            ' the row was deleted. Any other non-Ok code is reported as a lock failure. Each case
            ' leaves intRtn at -255, which makes the caller roll back.
            Select Case gcnnMain.ExecuteAdapter(strSQL.ToString, ds, "")
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません　（受注出荷履歴　出荷ﾃﾞｰﾀNo= " & CInt(PI_dr("SYUKKA_DATA_NO")) & "）"
                    Exit Try

                Case Com01Def.Com01Err.Ok
                    '対象データあり（いれば次の処理へ）


                Case Com01Def.Com01Err.Inv
                    PO_ErrMsg = "他の端末または他の処理により削除されています　（受注出荷履歴　出荷ﾃﾞｰﾀNo= " & CInt(PI_dr("SYUKKA_DATA_NO")) & "）"
                    Exit Try

                Case Else
                    PO_ErrMsg = "見積受注データのロックに失敗しました　（受注出荷履歴　出荷ﾃﾞｰﾀNo= " & CInt(PI_dr("SYUKKA_DATA_NO")) & "）"
                    Exit Try

            End Select

            ds.Dispose()
            ds = Nothing

            '------------- 同一データの更新 -----------------
            strSQL.Length = 0
            ' Runs inside the transaction that UpdateFl_DEN_FL opened, so it takes effect only
            ' when that method commits.
            strSQL.AppendLine("UPDATE D08_JYU_SYUKKA SET DEN_FL = 1 WHERE SYUKKA_DATA_NO = " & CInt(PI_dr("SYUKKA_DATA_NO")) & " AND KAISYA_CD = '" & gstrKaiCd & "'")

            If gcnnMain.RunSql(strSQL.ToString, 0) <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "貸渡書発行フラグの更新に失敗しました"
                Exit Try
            End If
            '-----------------------------------------------

            intRtn = 0

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & st.GetMethod.ReflectedType.ToString & ControlChars.CrLf & st.GetMethod.Name
        End Try

        Return intRtn

    End Function

    '***********************************************
    ' Function Name: ReadUnyo_Kyoyu
    ' 機能　　　　　：運用情報テーブル読み込み　共有部分
    '***********************************************
    Public Sub ReadUnyo_Kyoyu()
        ' Receives the second output of each settings read; it is not used afterwards.
        Dim strWork As String = ""

        Try
            'メニュー共有　---------------------------------------
            'メニュー設定（案内）
            Dim strAnnai As String = ""
            ' Reads the ANNAI setting stored under this program's C_PG_ID and keeps it trimmed.
            FK01_GetUnyoInfoOne(C_PG_ID, "", "ANNAI", strAnnai, strWork, "", "", "")
            m_Joken.Annai = strAnnai.Trim

            '帳票設定　　　　　------------------------------------
            '金額小数点０印字区分、端数処理（数量）
            Dim strSurInjiDecZero As String = ""
            FK01_GetUnyoInfoOne(C_PG_ID, "", "SUR_INJI_DEC_ZERO", strSurInjiDecZero, strWork, "", "", "")
            ' Each setting has its own Try, so a missing or non-numeric value keeps the current
            ' value without stopping the later reads. For example, a stored 1 becomes
            ' enmInjiDecimalZero.Zero.
            Try
                m_Joken.SurInjiDecZero = CInt(strSurInjiDecZero)
            Catch ex As Exception
            End Try

            '金額小数点０印字区分、端数処理（単価）
            Dim strTankaInjiDecZero As String = ""
            FK01_GetUnyoInfoOne(C_PG_ID, "", "TANKA_INJI_DEC_ZERO", strTankaInjiDecZero, strWork, "", "", "")
            Try
                m_Joken.TankaInjiDecZero = CInt(strTankaInjiDecZero)
            Catch ex As Exception
            End Try

            '包装を印刷する/しない　20120404 ---------------ST
            '---- 包装を印刷する/しない・・・初期選択を保持 ----
            Dim strHanbPrint As String = ""
            FK01_GetUnyoInfoOne(C_PG_ID, "", "HANBAI_INJI", strHanbPrint, strWork, "", "", "")
            Try
                ' WriteUnyo_Kyoyu stores CInt(True), which is -1, and CBool("-1") reads it back as
                ' True; "0" gives False.
                m_Joken.HanbPrint = CBool(strHanbPrint)
            Catch ex As Exception
            End Try
            '20120404 ---------------ED

        Catch ex As Exception

        End Try
    End Sub

    '***********************************************
    ' Function Name: WriteUnyo_Kyoyu
    ' 機能　　　　　：運用情報テーブル書き込み　共有部分
    '***********************************************
    Public Sub WriteUnyo_Kyoyu()
        ' Writes the same four keys that ReadUnyo_Kyoyu reads, storing the enums and the Boolean
        ' as integer text.
        Dim strWork As String = ""

        ' A write that throws is silently swallowed, and the keys after it are not written.
        Try
            'メニュー共有　---------------------------------------
            'メニュー設定（案内）
            FK01_WriteUnyoInfo(C_PG_ID, "", "ANNAI", m_Joken.Annai, strWork, True, True, "", "", "", "")


            '帳票設定　----------------------------------------------
            '金額小数点０印字区分・端数処理（数量）
            FK01_WriteUnyoInfo(C_PG_ID, "", "SUR_INJI_DEC_ZERO", CInt(m_Joken.SurInjiDecZero).ToString, strWork, True, True, "", "", "", "")

            '金額小数点０印字区分・端数処理（単価）
            FK01_WriteUnyoInfo(C_PG_ID, "", "TANKA_INJI_DEC_ZERO", CInt(m_Joken.TankaInjiDecZero).ToString, strWork, True, True, "", "", "", "")

            '包装を印刷する/しない　20120404 ---------------ST
            '---- 包装を印刷する/しない・・・初期選択を保持 ----
            FK01_WriteUnyoInfo(C_PG_ID, "", "HANBAI_INJI", CInt(m_Joken.HanbPrint).ToString, strWork, True, True, "", "", "", "")
            '20120404 ---------------ED

        Catch ex As Exception

        End Try
    End Sub

End Module
