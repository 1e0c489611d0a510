''' <summary>
''' Builds and runs the SQL that lists sales slips for delivery-note printing, fetches their
''' print-ready detail lines, marks printed slips as issued, and loads and saves print settings.
''' Search conditions live in the module-level m_Joken, and SubMakeJokenSql turns them into a WHERE
''' fragment in m_JokenSql, which GetData_Denpyo splices into the slip query before storing the
''' result in m_dtDenpyo. GetData_Meisai and UpdateFl_DEN_FL both take their DATA_NO values from
''' m_dtPrintOn, so that table must hold the chosen slips before either is called. ReadUnyo_Kyoyu
''' and WriteUnyo_Kyoyu move the same DL11 settings keys between storage and m_Joken. The five
''' GetData/UpdateFl functions return 0 on success and -255 on failure, with the reason in
''' PO_ErrMsg.
''' </summary>
Friend Module SlipDataAccess

#Region "メンバー宣言"
    ''' <summary>
    ''' Shared scratch buffer: SubMakeJokenSql clears and refills it on each call, and
    ''' GetData_Denpyo appends it right after "WHERE". Every fragment in it ends with " AND ", so
    ''' whatever is appended after it must supply the final condition.
    ''' </summary>
    Public m_JokenSql As New System.Text.StringBuilder    '条件SQL

    ''' <summary>
    ''' 印字区分(小数点以下0)
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum enmInjiDecimalZero
        ''' <summary>
        ''' WriteUnyo_Kyoyu saves these values as their integer strings and ReadUnyo_Kyoyu casts
        ''' them back, so renumbering a member changes the meaning of settings already saved.
        ''' </summary>
        Nasi = 0    'あり
        Zero = 1    '0なし
        Space = 2　'スペース
    End Enum


    ''' <summary>
    ''' 発行区分
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum IssueStatus
        ''' <summary>
        ''' SubMakeJokenSql adds no DEN_FL condition for All, "H.DEN_FL = 0" for Yet and "H.DEN_FL =
        ''' 1" for Already.
        ''' </summary>
        All = 0             '全て
        Yet = 1             '未発行分のみ
        Already = 2         '発行済分のみ
    End Enum

    ''' <summary>
    ''' 速伝マーク指定
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum enmMark
        All = 0              '全て
        MarkOn = 1           '速伝マーク指定
        MarkOff = 2          '速伝マーク無し指定
    End Enum

    ''' <summary>
    ''' Holds both the slip search conditions read by SubMakeJokenSql and the print options saved by
    ''' WriteUnyo_Kyoyu. String fields mean "no condition" when empty. Because VB string comparison
    ''' treats Nothing as equal to "", most of them may also be Nothing, but JyuNoFr and JyuNoTo are
    ''' trimmed before the test, so they must not be Nothing.
    ''' </summary>
    Public Structure Joken
        Public DataNo As String             '売上伝票番号
        Public SokudenMark As String        '速伝マーク
        ''' <summary>
        ''' Zero means not given. A non-zero value is used only when SokudenMark is empty, and it
        ''' replaces all normal search conditions.
        ''' </summary>
        Public SokudenJDataNo As Integer    '速伝マーク同一
        Public HakkoKbn As IssueStatus      '発行状況
        Public HaitYmdFr As String          '配達日from
        Public HaitYmdTo As String          '配達日to
        Public TokskCd As String            '相手先
        Public GenbaNm_Like As String       '現場
        Public ChgYmdFr As String           '最終変更日
        Public ChgYmdTo As String
        ''' <summary>
        ''' When True, SubMakeJokenSql keeps only customers whose WR_USER_NAME is neither '' nor
        ''' '9'.
        ''' </summary>
        Public WRRenkeiOnly As Boolean      '商品マスタから、WR連携して商品名を取得するか
        Public SurInjiDecZero As enmInjiDecimalZero    '数量・印字区分
        Public TankaInjiDecZero As enmInjiDecimalZero  '単価・印字区分
        ''' <summary>
        ''' This flag, injiTaxInvoiceNo and the eight WrOn_* flags below are persisted by
        ''' ReadUnyo_Kyoyu and WriteUnyo_Kyoyu under keys of the same names.
        ''' </summary>
        Public injiKubunKisai As Boolean '印字区分を記載する か
        Public injiTaxInvoiceNo As Boolean  '適格請求書事業者登録番号をプレビュー・印刷するか
        Public WrOn_Nouhin As Boolean          '納品書
        Public WrOn_NouhinHikae As Boolean     '納品書の控え
        Public WrOn_Seikyu As Boolean          '請求書
        Public WrOn_2ren As Boolean            '2連
        Public WrOn_Nouhin_Sd As Boolean          '納品書の宛名で印刷
        Public WrOn_NouhinHikae_Sd As Boolean     '納品書の控えの宛名で印刷
        Public WrOn_Seikyu_Sd As Boolean          '請求書の宛名で印刷
        Public WrOn_2ren_Sd As Boolean            '2連の宛名で印刷
        Public DenNoFr As String           '伝票No
        Public DenNoTo As String
        Public DenYmdFr As String          '伝票日付
        Public DenYmdTo As String
        Public JyuNoFr As String           '受注No
        Public JyuNoTo As String
        Public JigyouCd As String          '事業所
        Public BukaCd As String            '部課
        Public TanCd As String             '担当者
        Public Tekiyou_Like As String      '摘要
        Public TokskTno As String          '登録番号
        Public HinCd As String             '品名コード
        Public HinNm_Like As String        '品名
        Public Kenmei_Like As String       '現場あて
        Public Bikou_Like As String        '備考
        Public Inpman As String            '入力者
        Public SortTokskCd As Boolean      '請求先コード順
        Public SokudenPreviewOn As Boolean '速伝マークのついている伝票をプレビュー・印刷するか

        ''' <summary>
        ''' 初期化
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Initialize()

            ' With the default Yet, a fresh search lists only slips whose DEN_FL is 0.
            Me.HakkoKbn = IssueStatus.Yet

            Me.DataNo = ""
            Me.SokudenMark = ""
            Me.SokudenJDataNo = 0
            Me.HaitYmdFr = ""
            Me.HaitYmdTo = ""
            Me.TokskCd = ""
            Me.GenbaNm_Like = ""
            Me.HinCd = ""
            Me.ChgYmdFr = ""
            Me.ChgYmdTo = ""
            Me.WRRenkeiOnly = False

            ' These Space defaults remain only if the stored settings can't be cast.
            ' ReadUnyo_Kyoyu runs next and overwrites them.
            Me.SurInjiDecZero = enmInjiDecimalZero.Space
            Me.TankaInjiDecZero = enmInjiDecimalZero.Space
            Me.injiKubunKisai = False
            Me.injiTaxInvoiceNo = False
            ' ReadUnyo_Kyoyu writes into the module-level m_Joken, not into Me. The loaded
            ' settings therefore reach this instance only when Initialize is called on m_Joken
            ' itself. Because the call comes after the defaults above, loaded values win over
            ' them.
            SlipDataAccess.ReadUnyo_Kyoyu()

            Me.DenNoFr = ""
            Me.DenNoTo = ""
            Me.DenYmdFr = ""
            Me.DenYmdTo = ""
            Me.JyuNoFr = ""
            Me.JyuNoTo = ""
            ' When the setting selects the login office, JigyouCd starts non-empty, so
            ' SubMakeJokenSql filters on H.JIGYOU_CD by default. Otherwise no office condition is
            ' added.
            If gunyKNSK_INIT_JIGYOU = genmKnskInitJigyou.LoginJigyou Then
                Me.JigyouCd = gstrInpJigyou
            Else
                Me.JigyouCd = ""
            End If
            Me.BukaCd = ""
            Me.TanCd = ""
            Me.Tekiyou_Like = ""
            Me.TokskTno = ""
            Me.HinCd = ""
            Me.HinNm_Like = ""

            Me.Kenmei_Like = ""
            Me.Bikou_Like = ""
            Me.Inpman = ""

            Me.SortTokskCd = False

            ' This flag defaults to True, whereas every other Boolean here starts False.
            Me.SokudenPreviewOn = True

        End Sub

    End Structure
#End Region

#Region "データ取得"

    ''' <summary>
    ''' 伝票データ取得ＳＱＬ作成
    ''' </summary>
    ''' <param name="PO_ds"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetData_Denpyo(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        ' Result convention: iRtn stays -255 unless every step succeeds. Both the failed-adapter
        ' path and the exception path leave it at -255.
        Dim strSQL As New System.Text.StringBuilder
        Dim iRtn As Integer = -255
        Try
            PO_ErrMsg = ""
            strSQL.Length = 0

            strSQL.AppendLine("SELECT A.* FROM ")
            strSQL.AppendLine("(")
            ' The inner join to D12_URI_BD yields one row per matching detail line. DISTINCT
            ' collapses these back to one row per slip, since every selected column comes from the
            ' header or from one-row joins.
            strSQL.AppendLine("SELECT DISTINCT ")
            strSQL.AppendLine(" H.DEN_YMD, ")
            strSQL.AppendLine(" H.DEN_NO, ")
            strSQL.AppendLine(" H.HAIT_YMD, ")
            strSQL.AppendLine(" H.HAIT_TIME, ")
            strSQL.AppendLine(" H.DATA_NO, ")
            strSQL.AppendLine(" H.TOKSK_CD, ")
            strSQL.AppendLine(" H.TOKSK_NM1, ")
            strSQL.AppendLine(" H.TOKSK_NM2, ")
            strSQL.AppendLine(" H.GENBA_CD, ")
            strSQL.AppendLine(" H.GENBA_NM1, ")
            strSQL.AppendLine(" H.GENBA_NM2, ")
            strSQL.AppendLine(" H.POST_NO, ")
            strSQL.AppendLine(" H.ADR1, ")
            strSQL.AppendLine(" H.ADR2, ")
            strSQL.AppendLine(" H.TELNO, ")
            strSQL.AppendLine(" IsNull(TK.WR_USER_NAME, '') AS WR_USER_NAME, ")      'WR伝送区分
            strSQL.AppendLine(" IsNull(B1.HIN_NM1, '') AS HIN_NM1_Line1, ")
            strSQL.AppendLine(" IsNull(B2.HIN_NM1, '') AS HIN_NM1_Line2, ")
            strSQL.AppendLine(" IsNull(TN.TAN_RM, '') AS TAN_RM, ")                  '備考(担当者)
            strSQL.AppendLine(" IsNull(INP.TAN_RM, '') AS INPMAN_RM ")                '備考(入力者)

            strSQL.AppendLine("FROM ")
            strSQL.AppendLine(" D11_URI_HD AS H ")
            ' Only detail lines of type MEISAI_DATA take part. A slip with no such line never
            ' appears, and detail filters such as JYU_NO, HIN_CD, HIN_NM1 and BIKOU match if any
            ' one of its lines qualifies.
            strSQL.AppendLine(" INNER JOIN D12_URI_BD AS B ON B.GYO_SYU_FL = " & enmGyoSyu.MEISAI_DATA & " AND B.DATA_NO = H.DATA_NO AND B.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' This is an inner join, so a slip whose customer is missing from M32_TOKSK is
            ' dropped. The customer's NHN_PRN_FL and WR_USER_NAME are then available for the WHERE
            ' fragment.
            strSQL.AppendLine(" INNER JOIN M32_TOKSK AS TK ON TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' SYUKKA is needed only by the SokudenMark and SokudenJDataNo conditions. When either
            ' is used, slips with no matching row are excluded because a NULL column fails the
            ' comparison.
            strSQL.AppendLine(" LEFT JOIN D08_JYU_SYUKKA AS SYUKKA ON SYUKKA.JDATA_NO = H.JDATA_NO AND SYUKKA.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine(" LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = H.TAN_CD AND TN.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine(" LEFT JOIN M29_TANTO AS INP ON INP.TAN_CD = H.INPMAN AND INP.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine(" LEFT JOIN M52_HIN AS HN ON HN.HIN_CD = B.HIN_CD AND HN.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine(" LEFT JOIN M62_HIN_SYU AS HNS ON HNS.HIN_SYU_CD = B.HIN_SYU_CD AND HNS.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine(" LEFT JOIN D12_URI_BD AS B1 ON B1.GYO_SYU_FL = " & enmGyoSyu.MEISAI_DATA & " AND B1.DATA_NO = H.DATA_NO AND B1.LINE_NO = 1 AND B1.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine(" LEFT JOIN D12_URI_BD AS B2 ON B2.GYO_SYU_FL = " & enmGyoSyu.MEISAI_DATA & " AND B2.DATA_NO = H.DATA_NO AND B2.LINE_NO = 2 AND B2.KAISYA_CD = '" & gstrKaiCd & "' ")

            '抽出条件
            SubMakeJokenSql(PO_ErrMsg)
            ' SubMakeJokenSql must run first so that m_JokenSql reflects the current m_Joken. Its
            ' return value is not checked here: its override branches return -255 even though they
            ' build a valid fragment.
            strSQL.AppendLine("WHERE ")
            strSQL.Append(m_JokenSql)
            '決算書計上伝票は表示しない
            strSQL.AppendLine(" H.KESSAN_SETL_YMD = '' AND ")
            ' Comparing HN.NOUHIN_PRIN_FL in the WHERE clause rejects lines whose item is missing
            ' from M52_HIN, since NULL never equals the value. A slip is listed only if at least
            ' one of its MEISAI_DATA lines has a printable item.
            strSQL.AppendLine(" HN.NOUHIN_PRIN_FL = " & enmHinNoPrin.Ok & " AND ")
            strSQL.AppendLine(" H.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' The DISTINCT query is wrapped as derived table A so the ORDER BY below applies to
            ' the collapsed rows. Newest slip date comes first, and ties are broken by the higher
            ' DATA_NO.
            strSQL.AppendLine(") AS A ")
            'Order by
            strSQL.AppendLine(" ORDER BY ")
            strSQL.AppendLine(" A.DEN_YMD DESC, A.DATA_NO DESC ")

            '**ﾃｰﾌﾞﾙ存在をクリアしてからDataSet取得
            Try
                ' Dropping any earlier "Denpyo" table makes the adapter build a fresh one instead
                ' of adding rows to old results. On the first call the table doesn't exist, so
                ' Remove throws and the empty Catch ignores it.
                PO_ds.Tables.Remove("Denpyo")
            Catch ex As Exception
            End Try
            ' A negative adapter result is treated as failure. The table is then not stored, and
            ' m_dtDenpyo keeps whatever it held before.
            If gcnnMain.ExecuteAdapter(strSQL.ToString, PO_ds, "Denpyo") < 0 Then
                PO_ErrMsg = "伝票データの読み込みに失敗しました"
                GoTo Exit_Function
            End If
            ' m_dtDenpyo refers to the same DataTable object as PO_ds.Tables("Denpyo"), so a
            ' change made through either is seen by both.
            m_dtDenpyo = PO_ds.Tables("Denpyo")

            iRtn = 0

        Catch ex As Exception
            ' GetFrame(0) of a new StackTrace is this method itself, so the message ends with the
            ' module type and the method name.
            Dim stFm As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFm.GetMethod().ReflectedType.ToString & vbCrLf & stFm.GetMethod().Name
        End Try

Exit_Function:

        Return iRtn

    End Function

    ''' <summary>
    ''' SQL文字列リテラル用のエスケープ
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function EscSql(ByVal value As String) As String
        ' A Nothing input becomes "" and each single quote is doubled, so O'Neil becomes O''Neil
        ' inside the quoted literal. The % and _ characters are left unchanged, so in the LIKE
        ' conditions they keep their wildcard meaning.
        Return If(value, "").Replace("'", "''")
    End Function

    ''' <summary>
    ''' SQL数値リテラルの作成（数値でない場合は文字列リテラル）
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SqlNumLiteral(ByVal value As String) As String
        Dim decValue As Decimal
        ' Only surrounding spaces, a leading sign and a decimal point are accepted, read with the
        ' invariant culture. For example, " 00120 " becomes 120 and "-1.50" becomes -1.50, while
        ' "1,000" and "12a" fail to parse and go out as the quoted strings '1,000' and '12a'.
        If Decimal.TryParse(value, System.Globalization.NumberStyles.AllowLeadingWhite Or System.Globalization.NumberStyles.AllowTrailingWhite Or System.Globalization.NumberStyles.AllowLeadingSign Or System.Globalization.NumberStyles.AllowDecimalPoint, System.Globalization.CultureInfo.InvariantCulture, decValue) Then
            Return decValue.ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If
        Return "'" & EscSql(value) & "'"
    End Function

    ''' <summary>
    ''' 伝票データ抽出条件(Where)
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SubMakeJokenSql(ByRef PO_ErrMsg As String) As Integer

        ' The function returns 0 only from the normal-search branch. The three override branches
        ' leave -255, and PO_ErrMsg is never set here.
        Dim iRtn As Integer = -255
        ' Clearing the buffer first means conditions from an earlier search never carry over into
        ' this one.
        m_JokenSql.Length = 0

        ' Reads the module-level m_Joken, so the conditions must be stored there before
        ' GetData_Denpyo is called.
        With m_Joken

            'WR伝送区分が0の得意先は除く
            m_JokenSql.AppendLine(" TK.NHN_PRN_FL <> " & enmNhnPrnFl.Ng & " AND ")
            '伝票番号が999999999の速伝マークは除く
            m_JokenSql.AppendLine(" H.DEN_NO <> " & 999999999 & " AND ")

            '速伝マーク指定があった場合は全てのチェックは無効
            If .SokudenMark <> "" Then       '速伝マークあり

                ' Precedence is SokudenMark, then SokudenJDataNo, then DataNo, and only if all
                ' three are empty do the normal conditions apply. For example, with SokudenMark
                ' "5" the fragment is just the two fixed conditions plus "SYUKKA.SOKUDEN_MARK =
                ' 5", and HakkoKbn and the dates are ignored.
                m_JokenSql.AppendLine(" SYUKKA.SOKUDEN_MARK = " & SqlNumLiteral(.SokudenMark) & " AND ")

            ElseIf .SokudenJDataNo <> 0 Then    'その他画面で速伝マークが指定された

                m_JokenSql.AppendLine(" SYUKKA.JDATA_NO = " & .SokudenJDataNo & " AND ")

            ElseIf .DataNo <> "" Then    '伝票番号指定


                m_JokenSql.AppendLine(" H.DATA_NO = " & SqlNumLiteral(.DataNo) & " AND ")

            Else                                     '通常の検索条件

                ' The All case falls through the Select with nothing appended, so both issued and
                ' unissued slips are listed.
                Select Case .HakkoKbn

                    Case IssueStatus.Yet '未発行のみ

                        m_JokenSql.AppendLine(" H.DEN_FL = 0 AND ")

                    Case IssueStatus.Already '発行済のみ

                        m_JokenSql.AppendLine(" H.DEN_FL = 1 AND ")

                End Select


                'SQL 配達日
                If .HaitYmdFr <> "" Then
                    ' These dates are compared as strings, so the input must use the same
                    ' fixed-width format as HAIT_YMD for the range to be correct. The same holds
                    ' for DEN_YMD below.
                    m_JokenSql.AppendLine(" H.HAIT_YMD >= '" & EscSql(.HaitYmdFr) & "' AND ")    '配達日from
                End If
                If .HaitYmdTo <> "" Then
                    m_JokenSql.AppendLine(" H.HAIT_YMD <= '" & EscSql(.HaitYmdTo) & "' AND ")    '配達日to
                End If

                '相手先
                If .TokskCd <> "" Then
                    m_JokenSql.AppendLine(" H.TOKSK_CD = '" & EscSql(.TokskCd) & "' AND ")
                End If

                '現場
                If .GenbaNm_Like <> "" Then
                    ' Both name columns are searched as a case-insensitive substring match under
                    ' one pair of parentheses. Without those parentheses the OR would bind wrongly
                    ' against the surrounding ANDs.
                    m_JokenSql.AppendLine(" (LOWER(H.GENBA_NM1) LIKE LOWER(N'%" & EscSql(.GenbaNm_Like) & "%') OR  LOWER(H.GENBA_NM2) LIKE LOWER(N'%" & EscSql(.GenbaNm_Like) & "%')) AND ")
                End If

                '更新日
                If .ChgYmdFr <> "" Then
                    ' Time-of-day suffixes make the range cover whole days, from 00:00:00 on the
                    ' From day to 23:59:59 on the To day, which suits a CHG_YMD that holds date
                    ' and time.
                    m_JokenSql.AppendLine(" H.CHG_YMD >= '" & EscSql(Com06_DayFmt(.ChgYmdFr)) & " 00:00:00' AND ")
                End If
                If .ChgYmdTo <> "" Then
                    m_JokenSql.AppendLine(" H.CHG_YMD <= '" & EscSql(Com06_DayFmt(.ChgYmdTo)) & " 23:59:59' AND ")
                End If

                'WR連携のみ
                If .WRRenkeiOnly = True Then
                    ' Both checks are needed: a customer passes only when WR_USER_NAME is neither
                    ' empty nor '9'.
                    m_JokenSql.AppendLine(" TK.WR_USER_NAME <> '' AND ")
                    m_JokenSql.AppendLine(" TK.WR_USER_NAME <> '9' AND ")
                End If

                '売上伝票No 
                If .DenNoFr <> "" Then
                    ' A numeric input becomes an unquoted number, so DEN_NO is compared
                    ' numerically. For example, "00120" matches slip number 120 and above.
                    m_JokenSql.AppendLine(" H.DEN_NO >= " & SqlNumLiteral(.DenNoFr) & " AND ")
                End If
                If .DenNoTo <> "" Then
                    m_JokenSql.AppendLine(" H.DEN_NO <= " & SqlNumLiteral(.DenNoTo) & " AND ")
                End If

                '売上伝票日付
                If .DenYmdFr <> "" Then
                    m_JokenSql.AppendLine(" H.DEN_YMD >= '" & EscSql(.DenYmdFr) & "' AND ")
                End If
                If .DenYmdTo <> "" Then
                    m_JokenSql.AppendLine(" H.DEN_YMD <= '" & EscSql(.DenYmdTo) & "' AND ")
                End If

                '受注No
                If .JyuNoFr.Trim <> "" Then
                    m_JokenSql.AppendLine(" B.JYU_NO >= '" & EscSql(.JyuNoFr) & "' AND ")
                End If
                If .JyuNoTo.Trim <> "" Then
                    m_JokenSql.AppendLine(" B.JYU_NO <= '" & EscSql(.JyuNoTo) & "' AND ")
                End If

                '事業所コード
                If .JigyouCd <> "" Then
                    m_JokenSql.AppendLine(" H.JIGYOU_CD = '" & EscSql(.JigyouCd) & "' AND ")
                End If

                '部課コード
                If .BukaCd <> "" Then
                    m_JokenSql.AppendLine(" H.BUKA_CD = '" & EscSql(.BukaCd) & "' AND ")
                End If

                '担当者コード
                If .TanCd <> "" Then
                    m_JokenSql.AppendLine(" H.TAN_CD = '" & EscSql(.TanCd) & "' AND ")
                End If

                '摘要
                If .Tekiyou_Like <> "" Then
                    m_JokenSql.AppendLine(" LOWER(H.TEKI_NM) LIKE LOWER(N'%" & EscSql(.Tekiyou_Like) & "%') AND ")
                End If

                '登録番号で検索
                If .TokskTno <> "" Then
                    ' The registration number must match exactly apart from letter case, unlike
                    ' the substring searches around it.
                    m_JokenSql.AppendLine(" LOWER(H.TOKSK_TNO) = LOWER(N'" & EscSql(.TokskTno) & "') AND ")
                End If

                '品名コード
                If .HinCd <> "" Then
                    ' As with the other B.* conditions, a slip qualifies if any one of its
                    ' MEISAI_DATA lines has this item code.
                    m_JokenSql.AppendLine(" B.HIN_CD = '" & EscSql(.HinCd) & "' AND ")
                End If

                '品名名
                If .HinNm_Like <> "" Then
                    m_JokenSql.AppendLine(" (LOWER(B.HIN_NM1) LIKE LOWER(N'%" & EscSql(.HinNm_Like) & "%')) AND ")
                End If

                '件名
                If .Kenmei_Like <> "" Then
                    m_JokenSql.AppendLine(" (LOWER(H.KENMEI) LIKE LOWER(N'%" & EscSql(.Kenmei_Like) & "%')) AND ")
                End If

                '備考
                If .Bikou_Like <> "" Then
                    m_JokenSql.AppendLine(" (LOWER(B.BIKOU) LIKE LOWER(N'%" & EscSql(.Bikou_Like) & "%')) AND ")
                End If

                '入力者
                If .Inpman <> "" Then
                    m_JokenSql.AppendLine(" H.INPMAN = '" & EscSql(.Inpman) & "' AND ")
                End If

                iRtn = 0

            End If

        End With  '  With m_Joken

Exit_Function:

        Return iRtn

    End Function

    ''' <summary>
    ''' 明細データ取得ＳＱＬ作成
    ''' </summary>
    ''' <param name="PO_ds"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetData_Meisai(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As New System.Text.StringBuilder
        Dim iRtn As Integer = -255
        Try
            PO_ErrMsg = ""
            strSQL.Length = 0

            ' Returns one row per MEISAI_DATA detail line of the selected slips, with the header,
            ' company, office, tax, bank-account and print-name data each line needs for printing.
            strSQL.AppendLine("SELECT ")
            strSQL.AppendLine(" H.TOKSK_CD, ")
            strSQL.AppendLine(" H.TOKSK_NM1, ")
            strSQL.AppendLine(" H.TOKSK_NM2, ")
            strSQL.AppendLine(" H.GENBA_CD, ")
            strSQL.AppendLine(" H.GENBA_NM1, ")
            strSQL.AppendLine(" H.GENBA_NM2, ")
            strSQL.AppendLine(" H.POST_NO, ")
            strSQL.AppendLine(" H.ADR1, ")
            strSQL.AppendLine(" H.ADR2, ")
            strSQL.AppendLine(" H.TELNO, ")
            strSQL.AppendLine(" H.GOTANTOU, ")
            strSQL.AppendLine(" H.DEN_YMD, ")
            strSQL.AppendLine(" H.DEN_NO, ")
            strSQL.AppendLine(" H.DATA_NO, ")
            strSQL.AppendLine(" H.TOKSK_TNO, ")
            strSQL.AppendLine(" H.HAIT_YMD, ")
            strSQL.AppendLine(" H.HAIT_TIME, ")
            strSQL.AppendLine(" H.SIME_YMD, ")
            strSQL.AppendLine(" H.TEKI_NM, ")
            strSQL.AppendLine(" H.TAX_PROC_FL, ")
            strSQL.AppendLine(" H.KENMEI, ")
            strSQL.AppendLine(" B.MEI_SEQ, ")
            strSQL.AppendLine(" B.JYU_NO, ")
            strSQL.AppendLine(" B.DENKU_CD, ")
            strSQL.AppendLine(" B.LINE_NO, ")
            strSQL.AppendLine(" B.HIN_CD, ")
            strSQL.AppendLine(" B.HIN_NM1, ")
            strSQL.AppendLine(" B.KIKAKU, ")
            strSQL.AppendLine(" B.SUR, ")
            strSQL.AppendLine(" B.TANI_NM, ")
            strSQL.AppendLine(" B.TANKA, ")
            strSQL.AppendLine(" B.KIN, ")
            strSQL.AppendLine(" B.ZEIOFF, ")
            strSQL.AppendLine(" B.IKKATUZEI, ")
            strSQL.AppendLine(" B.BIKOU, ")
            strSQL.AppendLine(" B.ZEI, ")
            strSQL.AppendLine(" B.KAZEI_CD, ")
            strSQL.AppendLine(" B.ZEIRIT, ")
            strSQL.AppendLine(" B.NISSU, ")
            strSQL.AppendLine(" IsNull(TN.TAN_NM, '') AS TAN_NM, ")
            strSQL.AppendLine(" CO.KAISYA_NM AS KAISYA_NM, ")
            strSQL.AppendLine(" IsNull(CO.TAXINVOICE_NO, '') AS TAXINVOICE_NO, ")   '適格請求書事業者登録番号
            strSQL.AppendLine(" IsNull(JG.JIGYOU_NM, '') AS JIGYOU_NM, ")
            strSQL.AppendLine(" IsNull(JG.PRINT_MOJI1, '') AS PRINT_MOJI1, ")
            strSQL.AppendLine(" IsNull(JG.PRINT_MOJI2, '') AS PRINT_MOJI2, ")
            strSQL.AppendLine(" IsNull(JG.PRINT_MOJI3, '') AS PRINT_MOJI3, ")

            strSQL.AppendLine(" IsNull(ZE.KAZEI_RM, '') AS KAZEI_RM, ")
            strSQL.AppendLine(" IsNull(ZE.ZEIRIT_KBN, '') AS ZEIRIT_KBN, ")
            strSQL.AppendLine(" IsNull(HNS.HIN_SYU_BNR, 0) AS HIN_SYU_BNR, ")

            strSQL.AppendLine(" IsNull(TK.KEISYO_NM, '') AS TOKSK_KEISYO_NM, ")

            ' IsNull fills in defaults (NHN_PRN_FL below, NOUHIN_PRIN_FL = 1 and the account type
            ' in the loop) for rows where the left-joined master has no match, so the consumer
            ' never reads NULL for these flags.
            strSQL.AppendLine(" IsNull(TK.NHN_PRN_FL, " & enmNhnPrnFl.Ok & ") AS NHN_PRN_FL, ")

            strSQL.AppendLine(" IsNull(JH.START_YMD, '') AS START_YMD, ")
            strSQL.AppendLine(" IsNull(HAIHEN.HAIHEN_NM, '') AS HAIT_KBN_NM, ")


            strSQL.AppendLine(" IsNull(HN.NOUHIN_PRIN_FL, 1) AS NOUHIN_PRIN_FL, ")


            ' Adds four sets of account columns, KOZA_NM_1 to KANAMEIGI_4. They pair with the KZ_1
            ' to KZ_4 joins below, which read JG.KOZA_CD_1 to KOZA_CD_4.
            For Item As Integer = 1 To 4
                strSQL.AppendLine(" IsNull(KZ_" & Item & ".KOZA_NM, '') AS KOZA_NM_" & Item & ", ")
                strSQL.AppendLine(" IsNull(KZ_" & Item & ".KOZA_SYU, " & enmKozaSyu.Yokin & ") AS KOZA_SYU_" & Item & ", ")
                strSQL.AppendLine(" IsNull(KZ_" & Item & ".KOZA_NO, '') AS KOZA_NO_" & Item & ", ")
                strSQL.AppendLine(" IsNull(KZ_" & Item & ".KANAMEIGI, '') AS KANAMEIGI_" & Item & ", ")
            Next
            strSQL.AppendLine(" IsNull(INS.OUTHIN_CD, '') AS OUTHIN_CD, ")
            strSQL.AppendLine(" IsNull(INS.HIN_NM, '') AS OUTHIN_NM1 ")

            strSQL.AppendLine("FROM ")
            strSQL.AppendLine(" D11_URI_HD AS H ")
            ' Unlike in GetData_Denpyo, the line-type filter is applied in the WHERE clause rather
            ' than in the join. The result is the same for an inner join.
            strSQL.AppendLine(" INNER JOIN D12_URI_BD AS B ON B.DATA_NO = H.DATA_NO AND B.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine(" INNER JOIN M32_TOKSK AS TK ON TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' This join has only a constant condition, so the company's name and invoice number
            ' are repeated on every line.
            strSQL.AppendLine(" INNER JOIN M02_KAISYA AS CO ON CO.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine(" LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = H.TAN_CD AND TN.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine(" LEFT JOIN M52_HIN AS HN ON HN.HIN_CD = B.HIN_CD AND HN.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine(" LEFT JOIN M62_HIN_SYU AS HNS ON HNS.HIN_SYU_CD = B.HIN_SYU_CD AND HNS.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' Gives a per-customer print code and name for an item, falling back to '' when the
            ' customer has none for that item.
            strSQL.AppendLine(" LEFT JOIN M09_TOKSK_HIN_INSATU AS INS ON INS.TOKSK_CD = H.TOKSK_CD AND INS.HIN_CD = B.HIN_CD AND INS.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS JG ON JG.JIGYOU_CD = H.JIGYOU_CD AND JG.KAISYA_CD = '" & gstrKaiCd & "' ")

            strSQL.AppendLine(" LEFT JOIN D06_JYU_HD AS JH ON JH.JDATA_NO = H.JDATA_NO AND JH.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine(" LEFT JOIN M37_HAIHEN AS HAIHEN ON " & _
            " HAIHEN.HAIHEN_FL = " & enmHaihenFl.Nouhin & _
            " AND HAIHEN.HAIHEN_CD = B.HAIT_KBN AND HAIHEN.KAISYA_CD = '" & gstrKaiCd & "' ")

            ' Tax master rows are matched by tax code and the sales category only, with no company
            ' condition.
            strSQL.AppendLine(" LEFT JOIN M01_KAZEI_HD AS ZE ON ZE.KAZEI = B.KAZEI_CD AND ZE.ZEIBUN = " & enmKazeiBunrui.Uri & " ")


            For Item As Integer = 1 To 4
                strSQL.AppendLine(" LEFT JOIN M24_KOZA AS KZ_" & Item & " ON KZ_" & Item & ".KOZA_CD = JG.KOZA_CD_" & Item & " AND KZ_" & Item & ".KAISYA_CD = '" & gstrKaiCd & "' ")
            Next

            '表示したデータのみ
            strSQL.AppendLine("WHERE ")
            strSQL.AppendLine(" B.GYO_SYU_FL = " & enmGyoSyu.MEISAI_DATA & " AND ")

            '画面で表示していた伝票番号を抽出対象とする
            Dim strDENNO_LIST As String
            strDENNO_LIST = ""
            ' DATA_NO values are joined with commas and used unquoted, for example rows 101 and
            ' 105 give "IN (101,105)". With no rows in m_dtPrintOn the list is empty and "IN ()"
            ' is not valid SQL, so at least one slip must be selected.
            For i As Integer = 0 To m_dtPrintOn.Rows.Count - 1
                If i = 0 Then
                    strDENNO_LIST = m_dtPrintOn.Rows(i)("DATA_NO")
                Else
                    strDENNO_LIST = strDENNO_LIST & "," & m_dtPrintOn.Rows(i)("DATA_NO")
                End If
            Next
            strSQL.AppendLine(" (H.DATA_NO IN (" & strDENNO_LIST & ")) AND  ")

            strSQL.AppendLine(" H.KAISYA_CD = '" & gstrKaiCd & "' ")
            'Order by
            strSQL.AppendLine(" ORDER BY ")
            ' The slip order matches GetData_Denpyo, newest first, and lines within each slip run
            ' by LINE_NO. Lines of one slip are therefore contiguous.
            strSQL.AppendLine(" H.DEN_YMD DESC, H.DATA_NO DESC, B.LINE_NO ASC ")

            '**ﾃｰﾌﾞﾙ存在をクリアしてからDataSet取得
            Try
                ' As with "Denpyo", any previous "Meisai" table is dropped so the adapter creates
                ' a fresh one. The exception raised when none exists is ignored.
                PO_ds.Tables.Remove("Meisai")
            Catch ex As Exception
            End Try
            If gcnnMain.ExecuteAdapter(strSQL.ToString, PO_ds, "Meisai") < 0 Then
                PO_ErrMsg = "明細データの読み込みに失敗しました"
                GoTo Exit_Function
            End If
            ' m_dtMeisai refers to the same table object held in PO_ds.
            m_dtMeisai = PO_ds.Tables("Meisai")

            iRtn = 0

        Catch ex As Exception
            Dim stFm As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFm.GetMethod().ReflectedType.ToString & vbCrLf & stFm.GetMethod().Name
        End Try

Exit_Function:

        Return iRtn

    End Function


    ''' <summary>
    ''' 明細データ取得ＳＱＬ作成
    ''' </summary>
    ''' <param name="PI_dataNo"></param>
    ''' <param name="PI_meiSeqList"></param>
    ''' <param name="PO_DataTable"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetData_Meisai_KihonHosyo(ByVal PI_dataNo As Integer, ByVal PI_meiSeqList As List(Of Integer), ByRef PO_DataTable As DataTable, ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As New System.Text.StringBuilder
        Dim iRtn As Integer = -255
        Dim dsKihonHosyo As DataSet
        Try
            PO_ErrMsg = ""
            strSQL.Length = 0

            ' Returns the non-zero basic-fee and compensation lines of one slip whose MEI_SEQ is
            ' in the given list. A private DataSet is used, so the caller's tables are untouched.
            strSQL.AppendLine("SELECT ")
            strSQL.AppendLine(" B.DATA_NO, ")
            strSQL.AppendLine(" B.MEI_SEQ, ")
            strSQL.AppendLine(" B.GYO_SYU_FL, ")
            strSQL.AppendLine(" B.JYU_NO, ")
            strSQL.AppendLine(" B.DENKU_CD, ")
            strSQL.AppendLine(" B.LINE_NO, ")
            strSQL.AppendLine(" B.HIN_CD, ")
            strSQL.AppendLine(" B.HIN_NM1, ")
            strSQL.AppendLine(" B.KIKAKU, ")
            strSQL.AppendLine(" B.SUR, ")
            strSQL.AppendLine(" B.TANI_NM, ")
            strSQL.AppendLine(" B.TANKA, ")
            strSQL.AppendLine(" B.KIN, ")
            strSQL.AppendLine(" B.ZEIOFF, ")
            strSQL.AppendLine(" B.IKKATUZEI, ")
            strSQL.AppendLine(" B.BIKOU, ")
            strSQL.AppendLine(" B.ZEI, ")
            strSQL.AppendLine(" B.KAZEI_CD, ")
            strSQL.AppendLine(" B.ZEIRIT, ")
            strSQL.AppendLine(" B.NISSU, ")

            strSQL.AppendLine(" IsNull(ZE.KAZEI_RM, '') AS KAZEI_RM, ")
            strSQL.AppendLine(" IsNull(ZE.ZEIRIT_KBN, '') AS ZEIRIT_KBN, ")
            strSQL.AppendLine(" IsNull(HNS.HIN_SYU_BNR, 0) AS HIN_SYU_BNR ")

            strSQL.AppendLine("FROM ")
            strSQL.AppendLine(" D11_URI_HD AS H ")
            ' The header join adds no columns. It keeps only lines whose DATA_NO has a header row.
            strSQL.AppendLine(" INNER JOIN D12_URI_BD AS B ON B.DATA_NO = H.DATA_NO AND B.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine(" LEFT JOIN M52_HIN AS HN ON HN.HIN_CD = B.HIN_CD AND HN.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine(" LEFT JOIN M62_HIN_SYU AS HNS ON HNS.HIN_SYU_CD = B.HIN_SYU_CD AND HNS.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine(" LEFT JOIN M01_KAZEI_HD AS ZE ON ZE.KAZEI = B.KAZEI_CD AND ZE.ZEIBUN = " & enmKazeiBunrui.Uri & " ")

            '対象とする伝票の指定
            strSQL.AppendLine("WHERE ")
            strSQL.AppendLine("  B.DATA_NO = " & PI_dataNo & " AND ")

            '抽出データ判定に使っているフィールド
            '基本料、補償料、値引き、割増は下の１つでよいが、他と混ぜた時に明細の順序制御用として活用しているので、同じものを指定している
            strSQL.AppendLine(" (B.GYO_SYU_FL = " & enmGyoSyu.KIHON_HOSYO_DATA & " OR ")
            ' Both line types are accepted in one parenthesised OR, so this fragment can be
            ' extended without disturbing the ANDs around it.
            strSQL.AppendLine("  B.GYO_SYU_FL = " & enmGyoSyu.ATO_HIKI_HOSYO_DATA & ") AND ")

            '金額
            strSQL.AppendLine(" B.KIN <> 0 AND ")

            '明細SEQ
            Dim strMEI_SEQ_LIST As String
            strMEI_SEQ_LIST = ""
            ' The integers are joined with commas, so a list of 3, 5 and 8 gives "(B.MEI_SEQ IN
            ' (3,5,8))". An empty list produces "IN ()", which is not valid SQL, so the caller
            ' must pass at least one value.
            For i As Integer = 0 To PI_meiSeqList.Count - 1
                If i = 0 Then
                    strMEI_SEQ_LIST = PI_meiSeqList(i)
                Else
                    strMEI_SEQ_LIST = strMEI_SEQ_LIST & "," & PI_meiSeqList(i)
                End If
            Next
            strSQL.AppendLine(" (B.MEI_SEQ IN (" & strMEI_SEQ_LIST & ")) AND  ")

            strSQL.AppendLine(" B.KAISYA_CD = '" & gstrKaiCd & "' ")

            ' Each call builds a new DataSet, so results from different slips never mix in one
            ' table.
            dsKihonHosyo = New DataSet
            If gcnnMain.ExecuteAdapter(strSQL.ToString, dsKihonHosyo, "Meisai_KihonHosyo") < 0 Then
                PO_ErrMsg = "明細データの読み込みに失敗しました（基本料、補償料）"
                GoTo Exit_Function
            End If
            ' PO_DataTable is set only on success. On any failure it keeps the value the caller
            ' passed in.
            PO_DataTable = dsKihonHosyo.Tables("Meisai_KihonHosyo")

            iRtn = 0

        Catch ex As Exception
            Dim stFm As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFm.GetMethod().ReflectedType.ToString & vbCrLf & stFm.GetMethod().Name
        End Try

Exit_Function:

        Return iRtn

    End Function


    ''' <summary>
    ''' 納品書発行フラグの更新。更新ロックあり。
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UpdateFl_DEN_FL(ByRef PO_ErrMsg As String) As Integer

        Dim strSQL As New System.Text.StringBuilder
        Dim iRtn As Integer = -255
        Dim iUpdateRows As Integer
        Dim iRet As Com01Def.Com01Err
        ' Records whether a transaction is open, so that Finally rolls back only a transaction
        ' this method began and did not commit.
        Dim bTrStart As Boolean = False

        Dim dsD11_URI_HD As DataSet
        Try

            PO_ErrMsg = ""   'エラーメッセージ初期化

            'トランザクション開始
            iRet = gcnnMain.BeginTrans
            ' A failed start leaves bTrStart False, so Finally issues no rollback.
            If iRet <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                GoTo Exit_Function
            End If
            bTrStart = True
            '------------------------------------------------
            'プレビュー対象の全てについて発行済みにする
            '------------------------------------------------
            For iRow As Integer = 0 To m_dtPrintOn.Rows.Count - 1
                ' The whole loop runs in one transaction, so the update is all or nothing. If the
                ' third of five slips is locked or deleted, the updates to the first two are
                ' rolled back and no slip is marked issued. An empty m_dtPrintOn commits an empty
                ' transaction and returns 0.
                Dim strDENNO As String = m_dtPrintOn.Rows(iRow)("DATA_NO")

                '更新ロック
                strSQL.Length = 0
                ' Reading the row's CNTER first lets the adapter's result code report a lock held
                ' elsewhere (LockErr) or a missing row (Inv) before anything is updated.
                strSQL.AppendLine("SELECT CNTER FROM D11_URI_HD WHERE DATA_NO = " & strDENNO & " AND KAISYA_CD = '" & gstrKaiCd & "'")

                dsD11_URI_HD = New DataSet
                iRet = gcnnMain.ExecuteAdapter(strSQL.ToString, dsD11_URI_HD, "")
                ' Only 0 lets the loop go on. Each other result sets a message naming the DATA_NO
                ' and jumps out, which makes Finally roll back.
                Select Case iRet
                    Case 0    '正常終了
                    Case Com01Def.Com01Err.LockErr  '他処理ロック
                        PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません（売上データNo= " & strDENNO & "）"
                        GoTo Exit_Function
                    Case Com01Def.Com01Err.Inv      'データ不在
                        PO_ErrMsg = "他の端末または他の処理により削除されています（売上データNo= " & strDENNO & "）"
                        GoTo Exit_Function
                    Case Else
                        PO_ErrMsg = "見積受注データのロックに失敗しました（売上データNo= " & strDENNO & "）"
                        GoTo Exit_Function
                End Select

                'DataSetクリア
                dsD11_URI_HD.Dispose()
                ' The lock-check DataSet is released before the update, and a new one is created
                ' for each row.
                dsD11_URI_HD = Nothing

                '売上画面でロックしている可能性もある

                '--------------------------------
                'SQL（ヘッダー更新）
                '--------------------------------
                strSQL.Length = 0
                ' DEN_FL = 1 marks the slip as issued, so a later search with HakkoKbn Yet no
                ' longer lists it.
                strSQL.AppendLine("UPDATE D11_URI_HD SET DEN_FL = 1 WHERE DATA_NO = " & strDENNO & " AND KAISYA_CD = '" & gstrKaiCd & "'")
                '更新実行
                iRet = gcnnMain.RunSql(strSQL.ToString, iUpdateRows)
                ' Success is judged by RunSql's return code alone. The affected-row count in
                ' iUpdateRows is not examined.
                If iRet <> 0 Then
                    PO_ErrMsg = "納品書発行フラグの更新に失敗しました"
                    GoTo Exit_Function
                End If
            Next iRow

            'Commit
            If gcnnMain.Commit() <> 0 Then
                ' A failed commit leaves bTrStart True and iRtn -255, so Finally still attempts a
                ' rollback.
                PO_ErrMsg = "コミットに失敗しました。"
                GoTo Exit_Function
            End If
            ' Clearing the flag before iRtn becomes 0 keeps Finally from ever rolling back a
            ' committed transaction.
            bTrStart = False

            iRtn = 0

        Catch ex As Exception
            Dim stFm As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFm.GetMethod().ReflectedType.ToString & vbCrLf & stFm.GetMethod().Name
            GoTo Exit_Function
        Finally
            ' Each GoTo Exit_Function inside the Try passes through this Finally first, so every
            ' failure path after BeginTrans ends in a rollback.
            If (iRtn <> 0) And bTrStart Then
                gcnnMain.RollBack()
                bTrStart = False
            End If
        End Try

Exit_Function:

        Return iRtn

    End Function

    ''' <summary>
    ''' 納品書発行フラグの更新。更新ロックあり。
    ''' </summary>
    ''' <param name="PI_drPrintOn"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UpdateFl_DEN_FL_WRUpload(ByVal PI_drPrintOn As DataRow, ByRef PO_ErrMsg As String) As Integer

        ' Same lock-then-update sequence as UpdateFl_DEN_FL, but for the single row passed in,
        ' which is committed in its own transaction. Earlier or later calls for other slips are
        ' unaffected by a failure here.
        Dim strSQL As New System.Text.StringBuilder
        Dim iRtn As Integer = -255
        Dim iUpdateRows As Integer
        Dim iRet As Com01Def.Com01Err
        Dim bTrStart As Boolean = False

        Dim dsD11_URI_HD As DataSet
        Try

            PO_ErrMsg = ""   'エラーメッセージ初期化

            'トランザクション開始
            iRet = gcnnMain.BeginTrans
            If iRet <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                GoTo Exit_Function
            End If
            bTrStart = True
            '------------------------------------------------
            '指定の伝票を発行済みにする
            '------------------------------------------------
            Dim strDENNO As String = PI_drPrintOn("DATA_NO")

            '更新ロック
            strSQL.Length = 0
            ' The row's DATA_NO is inserted unquoted, so it must hold a numeric value.
            strSQL.AppendLine("SELECT CNTER FROM D11_URI_HD WHERE DATA_NO = " & strDENNO & " AND KAISYA_CD = '" & gstrKaiCd & "'")

            dsD11_URI_HD = New DataSet
            iRet = gcnnMain.ExecuteAdapter(strSQL.ToString, dsD11_URI_HD, "")
            ' The result codes are handled as in UpdateFl_DEN_FL: only 0 continues, and anything
            ' else rolls back with a message naming the slip.
            Select Case iRet
                Case 0    '正常終了
                Case Com01Def.Com01Err.LockErr  '他処理ロック
                    PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません（売上データNo= " & strDENNO & "）"
                    GoTo Exit_Function
                Case Com01Def.Com01Err.Inv      'データ不在
                    PO_ErrMsg = "他の端末または他の処理により削除されています（売上データNo= " & strDENNO & "）"
                    GoTo Exit_Function
                Case Else
                    PO_ErrMsg = "見積受注データのロックに失敗しました（売上データNo= " & strDENNO & "）"
                    GoTo Exit_Function
            End Select

            'DataSetクリア
            dsD11_URI_HD.Dispose()
            dsD11_URI_HD = Nothing

            '売上画面でロックしている可能性もある

            '--------------------------------
            'SQL（ヘッダー更新）
            '--------------------------------
            strSQL.Length = 0
            ' Sets DEN_FL = 1 for this one slip.
            strSQL.AppendLine("UPDATE D11_URI_HD SET DEN_FL = 1 WHERE DATA_NO = " & strDENNO & " AND KAISYA_CD = '" & gstrKaiCd & "'")
            '更新実行
            iRet = gcnnMain.RunSql(strSQL.ToString, iUpdateRows)
            If iRet <> 0 Then
                PO_ErrMsg = "納品書発行フラグの更新に失敗しました"
                GoTo Exit_Function
            End If

            'Commit
            If gcnnMain.Commit() <> 0 Then
                PO_ErrMsg = "コミットに失敗しました。"
                GoTo Exit_Function
            End If
            ' Cleared before iRtn = 0 so the Finally block skips the rollback after a successful
            ' commit.
            bTrStart = False

            iRtn = 0

        Catch ex As Exception
            Dim stFm As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFm.GetMethod().ReflectedType.ToString & vbCrLf & stFm.GetMethod().Name
            GoTo Exit_Function
        Finally
            ' Any failure after BeginTrans leaves iRtn at -255 with bTrStart True, so this rolls
            ' the single update back.
            If (iRtn <> 0) And bTrStart Then
                gcnnMain.RollBack()
                bTrStart = False
            End If
        End Try

Exit_Function:

        Return iRtn

    End Function

#End Region

#Region "印字区分保持処理"
    ''' <summary>
    ''' 運用情報（印字区分等）の読込
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ReadUnyo_Kyoyu()

        ' Error text from each lookup goes into strERR and is not checked. A failed lookup shows
        ' up only as a value that is missing or can't be cast.
        Dim strERR As String = ""
        Try
            '運用情報（印字区分）の設定

            Dim strRcv As String

            '数量・印字区分
            strRcv = ""
            ' Each setting is read under section "DL11" into strRcv, which is reset to "" before
            ' every call so a failed read never reuses the previous key's value.
            FK01_GetUnyoInfoOne("DL11", "", "SUR_INJI_DEC_ZERO", strRcv, strERR, "", "", "")
            Try
                ' CType converts the string through Integer, so "2" becomes Space. Text that is
                ' empty or non-numeric throws and is ignored, leaving the current value. A number
                ' outside 0 to 2, such as "7", is accepted as an undefined enum value.
                m_Joken.SurInjiDecZero = CType(strRcv, enmInjiDecimalZero)
            Catch ex As Exception
            End Try

            '単価・印字区分
            strRcv = ""
            FK01_GetUnyoInfoOne("DL11", "", "TANKA_INJI_DEC_ZERO", strRcv, strERR, "", "", "")
            Try
                m_Joken.TankaInjiDecZero = CType(strRcv, enmInjiDecimalZero)
            Catch ex As Exception
            End Try

            '印字区分を記載するか
            strRcv = ""
            FK01_GetUnyoInfoOne("DL11", "", "INJI_KUBUN_KISAI", strRcv, strERR, "", "", "")
            ' Only the exact string "0" turns the flag off. Any other result turns it on, as it
            ' does for injiTaxInvoiceNo and every WrOn_* flag below.
            If strRcv = "0" Then
                m_Joken.injiKubunKisai = False
            Else
                m_Joken.injiKubunKisai = True
            End If

            'プレビュー・印刷　適格請求書事業者登録番号印字
            strRcv = ""
            FK01_GetUnyoInfoOne("DL11", "", "INJI_TAXINVOICE_NO", strRcv, strERR, "", "", "")
            If strRcv = "0" Then
                m_Joken.injiTaxInvoiceNo = False
            Else
                m_Joken.injiTaxInvoiceNo = True
            End If

            '納品書　　WRon
            strRcv = ""
            FK01_GetUnyoInfoOne("DL11", "", "WrOn_Nouhin", strRcv, strERR, "", "", "")
            ' This compact form follows the same rule as the If blocks above: anything other than
            ' "0" gives True.
            m_Joken.WrOn_Nouhin = strRcv <> "0"

            '納品書の控え WRon
            strRcv = ""
            FK01_GetUnyoInfoOne("DL11", "", "WrOn_NouhinHikae", strRcv, strERR, "", "", "")
            m_Joken.WrOn_NouhinHikae = strRcv <> "0"

            '請求書 WRon
            strRcv = ""
            FK01_GetUnyoInfoOne("DL11", "", "WrOn_Seikyu", strRcv, strERR, "", "", "")
            m_Joken.WrOn_Seikyu = strRcv <> "0"

            '2連　WRon
            strRcv = ""
            FK01_GetUnyoInfoOne("DL11", "", "WrOn_2ren", strRcv, strERR, "", "", "")
            m_Joken.WrOn_2ren = strRcv <> "0"

            '納品書　　宛名WRon
            strRcv = ""
            FK01_GetUnyoInfoOne("DL11", "", "WrOn_Nouhin_Sd", strRcv, strERR, "", "", "")
            m_Joken.WrOn_Nouhin_Sd = strRcv <> "0"

            '納品書の控え 宛名WRon
            strRcv = ""
            FK01_GetUnyoInfoOne("DL11", "", "WrOn_NouhinHikae_Sd", strRcv, strERR, "", "", "")
            m_Joken.WrOn_NouhinHikae_Sd = strRcv <> "0"

            '請求書 宛名WRon
            strRcv = ""
            FK01_GetUnyoInfoOne("DL11", "", "WrOn_Seikyu_Sd", strRcv, strERR, "", "", "")
            m_Joken.WrOn_Seikyu_Sd = strRcv <> "0"

            '2連 宛名WRon
            strRcv = ""
            FK01_GetUnyoInfoOne("DL11", "", "WrOn_2ren_Sd", strRcv, strERR, "", "", "")
            m_Joken.WrOn_2ren_Sd = strRcv <> "0"

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' 運用情報（印字区分等）の書込
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub WriteUnyo_Kyoyu()

        ' Error text from each write goes into strERR and is ignored, and the outer Catch hides
        ' exceptions, so a failed save is not reported to the caller.
        Dim strERR As String = ""
        ' The keys match ReadUnyo_Kyoyu one for one. Enums are written as their integers and flags
        ' as "1" or "0", so a save followed by a load round-trips. For example, Space is written
        ' as "2" and cast back to Space.
        Try
            '運用情報（印字区分）の保持
            '数量・印字区分
            FK01_WriteUnyoInfo("DL11", "", "SUR_INJI_DEC_ZERO", CInt(m_Joken.SurInjiDecZero).ToString, strERR, True, True, "", "", "", "")

            '単価・印字区分
            FK01_WriteUnyoInfo("DL11", "", "TANKA_INJI_DEC_ZERO", CInt(m_Joken.TankaInjiDecZero).ToString, strERR, True, True, "", "", "", "")

            '印字区分を記入するか
            If m_Joken.injiKubunKisai = True Then
                ' True is saved as "1". ReadUnyo_Kyoyu treats anything but "0" as True, so the
                ' pair stays consistent.
                FK01_WriteUnyoInfo("DL11", "", "INJI_KUBUN_KISAI", "1", strERR, True, True, "", "", "", "")
            Else
                FK01_WriteUnyoInfo("DL11", "", "INJI_KUBUN_KISAI", "0", strERR, True, True, "", "", "", "")
            End If

            'プレビュー・印刷 適格請求書登録番号
            If m_Joken.injiTaxInvoiceNo = True Then
                FK01_WriteUnyoInfo("DL11", "", "INJI_TAXINVOICE_NO", "1", strERR, True, True, "", "", "", "")
            Else
                FK01_WriteUnyoInfo("DL11", "", "INJI_TAXINVOICE_NO", "0", strERR, True, True, "", "", "", "")
            End If

            '納品書　　WRon
            FK01_WriteUnyoInfo("DL11", "", "WrOn_Nouhin", If(m_Joken.WrOn_Nouhin, "1", "0"), strERR, True, True, "", "", "", "")

            '納品書の控え WRon
            FK01_WriteUnyoInfo("DL11", "", "WrOn_NouhinHikae", If(m_Joken.WrOn_NouhinHikae, "1", "0"), strERR, True, True, "", "", "", "")

            '請求書 WRon
            FK01_WriteUnyoInfo("DL11", "", "WrOn_Seikyu", If(m_Joken.WrOn_Seikyu, "1", "0"), strERR, True, True, "", "", "", "")

            '2連 WRon
            FK01_WriteUnyoInfo("DL11", "", "WrOn_2ren", If(m_Joken.WrOn_2ren, "1", "0"), strERR, True, True, "", "", "", "")


            '納品書　　宛名WRon
            FK01_WriteUnyoInfo("DL11", "", "WrOn_Nouhin_Sd", If(m_Joken.WrOn_Nouhin_Sd, "1", "0"), strERR, True, True, "", "", "", "")

            '納品書の控え 宛名WRon
            FK01_WriteUnyoInfo("DL11", "", "WrOn_NouhinHikae_Sd", If(m_Joken.WrOn_NouhinHikae_Sd, "1", "0"), strERR, True, True, "", "", "", "")

            '請求書 宛名WRon
            FK01_WriteUnyoInfo("DL11", "", "WrOn_Seikyu_Sd", If(m_Joken.WrOn_Seikyu_Sd, "1", "0"), strERR, True, True, "", "", "", "")

            '2連 宛名WRon
            FK01_WriteUnyoInfo("DL11", "", "WrOn_2ren_Sd", If(m_Joken.WrOn_2ren_Sd, "1", "0"), strERR, True, True, "", "", "", "")


        Catch ex As Exception
        End Try

    End Sub
#End Region

End Module
