' Works out which extra joins and computed data a sales-detail search needs, and builds the
' WHERE-clause text for that search from the shared condition object m_Joken. The Hantei_ routines
' each clear one flag on m_Joken and set it again when a grouping key or a display-item ID
' matches, so they must run before anything reads those flags. MakeJokenSQL reads the same m_Joken
' fields and returns a run of conditions, each ending in AND, so the caller must add whatever
' follows the last one. Text values go through SqlText and numeric values through SqlNumber before
' being put into the SQL.
Imports System.Globalization
Imports System.Text

Partial Module MDL_LU01_001

#Region "条件保持クラスManager"
#Region "NeedJoin系"
    ''' <summary>コード名がJOINされていない表示項目がある場合 NeedJoin = True</summary>
    Private Sub Hantei_NeedJoinM57()
        ' The flag is cleared first so a result from an earlier condition cannot carry over when
        ' no item matches now.
        m_Joken.NeedJoinM57 = False
        ' Any of the three grouping keys is enough on its own, so the display lists are not
        ' scanned; for example Key(2) = "軽自動車" sets the flag and returns at once.
        If m_Joken.Key(1) = "車種" OrElse m_Joken.Key(2) = "車種" OrElse m_Joken.Key(3) = "車種" _
        OrElse m_Joken.Key(1) = "軽自動車" OrElse m_Joken.Key(2) = "軽自動車" OrElse m_Joken.Key(3) = "軽自動車" Then
            m_Joken.NeedJoinM57 = True
            Exit Sub
        End If
        '表示項目１
        For i = 0 To m_Joken.Hyoji_1.Count - 1
            ' Each loop stops at the first match through Exit Sub, and an empty list skips its
            ' loop, leaving the flag False.
            If m_Joken.Hyoji_1(i).ID = "車種" OrElse m_Joken.Hyoji_1(i).ID = "軽自動車" Then
                m_Joken.NeedJoinM57 = True : Exit Sub
            End If
        Next
        '表示項目２
        For i = 0 To m_Joken.Hyoji_2.Count - 1
            If m_Joken.Hyoji_2(i).ID = "車種" OrElse m_Joken.Hyoji_2(i).ID = "軽自動車" Then
                m_Joken.NeedJoinM57 = True : Exit Sub
            End If
        Next
    End Sub

    ''' <summary>コード名がJOINされていない表示項目がある場合 NeedJoin = True</summary>
    Private Sub Hantei_NeedJoinD08()
        ' Unlike the M57 check, grouping keys are not looked at here; only the three distance IDs
        ' in either display list set this flag.
        m_Joken.NeedJoinD08 = False
        '表示項目１
        For i = 0 To m_Joken.Hyoji_1.Count - 1
            If m_Joken.Hyoji_1(i).ID = "出庫時距離" OrElse m_Joken.Hyoji_1(i).ID = "入庫時距離" OrElse m_Joken.Hyoji_1(i).ID = "走行距離" Then
                m_Joken.NeedJoinD08 = True : Exit Sub
            End If
        Next
        '表示項目２
        For i = 0 To m_Joken.Hyoji_2.Count - 1
            If m_Joken.Hyoji_2(i).ID = "出庫時距離" OrElse m_Joken.Hyoji_2(i).ID = "入庫時距離" OrElse m_Joken.Hyoji_2(i).ID = "走行距離" Then
                m_Joken.NeedJoinD08 = True : Exit Sub
            End If
        Next
    End Sub

    ''' <summary>休止日数・純日数の表示項目がある場合 NeedOffYmd = True</summary>
    Private Sub Hantei_NeedOffYmd()
        ' Cleared up front for the same reason as the other flags; either of the two day-count IDs
        ' in either display list sets it.
        m_Joken.NeedOffYmd = False
        '表示項目１
        For i = 0 To m_Joken.Hyoji_1.Count - 1
            If m_Joken.Hyoji_1(i).ID = "休止日数" OrElse m_Joken.Hyoji_1(i).ID = "純日数" Then
                m_Joken.NeedOffYmd = True : Exit Sub
            End If
        Next
        '表示項目２
        For i = 0 To m_Joken.Hyoji_2.Count - 1
            If m_Joken.Hyoji_2(i).ID = "休止日数" OrElse m_Joken.Hyoji_2(i).ID = "純日数" Then
                m_Joken.NeedOffYmd = True : Exit Sub
            End If
        Next
    End Sub

    ''' <summary>請求期間の表示項目がある場合 NeedKikanFromTo = True</summary>
    Private Sub Hantei_NeedKikanFromTo()
        ' Only the one ID "請求期間" sets this flag, from either display list.
        m_Joken.NeedKikanFromTo = False
        '表示項目１
        For i = 0 To m_Joken.Hyoji_1.Count - 1
            If m_Joken.Hyoji_1(i).ID = "請求期間" Then
                m_Joken.NeedKikanFromTo = True : Exit Sub
            End If
        Next
        '表示項目２
        For i = 0 To m_Joken.Hyoji_2.Count - 1
            If m_Joken.Hyoji_2(i).ID = "請求期間" Then
                m_Joken.NeedKikanFromTo = True : Exit Sub
            End If
        Next
    End Sub
#End Region
#End Region

    ''' <summary>
    ''' PI_JyuJogai True leaves out the HENK_KBN condition on JB, and PI_Nasi_KesiJoken True leaves
    ''' out the KESI condition. The text names the aliases H, B, KESI, JB, TK, TokTN, HN and DN, so
    ''' the query that uses it must define each alias it reaches.
    ''' </summary>
    Public Function MakeJokenSQL(ByVal PI_JyuJogai As Boolean,
                                 ByVal PI_Nasi_KesiJoken As Boolean) As String
        With m_Joken
            Dim Sql As New StringBuilder
            ' This condition is always added, so the result is never empty and always ends with
            ' "AND ", whatever filters are set.
            Sql.AppendLine("B.DENKU_CD <> '590' AND ")    '入庫のみ表示しない
            ' The empty branch is deliberate: when the caller asks for no clearing condition, the
            ' KESI checkboxes are ignored.
            If PI_Nasi_KesiJoken Then

            ' Xor adds a filter only when exactly one box is set; for example KesiAll True and
            ' KesiZan False gives MIKESI_KIN = 0, while both or neither add nothing.
            ElseIf .KesiAll Xor .KesiZan Then
                If .KesiAll Then
                    Sql.AppendLine(" KESI.MIKESI_KIN = 0 AND ")
                ElseIf .KesiZan Then
                    Sql.AppendLine(" KESI.MIKESI_KIN <> 0 AND ")
                End If
            End If
            '伝票日付
            If .DenYmdFr <> "" Then
                ' An empty string means no bound, and each From or To bound is added on its own,
                ' so a one-sided range works. Values are compared as quoted strings.
                Sql.AppendLine("H.DEN_YMD >= '" & SqlText(.DenYmdFr) & "' AND ")
            End If
            If .DenYmdTo <> "" Then
                Sql.AppendLine("H.DEN_YMD <= '" & SqlText(.DenYmdTo) & "' AND ")
            End If
            '期間
            If .KikanFromFr <> "" Then
                Sql.AppendLine("B.KIKAN_FROM >= '" & SqlText(.KikanFromFr) & "' AND ")
            End If
            If .KikanFromTo <> "" Then
                Sql.AppendLine("B.KIKAN_FROM <= '" & SqlText(.KikanFromTo) & "' AND ")
            End If
            If .KikanToFr <> "" Then
                Sql.AppendLine("B.KIKAN_TO >= '" & SqlText(.KikanToFr) & "' AND ")
            End If
            If .KikanToTo <> "" Then
                Sql.AppendLine("B.KIKAN_TO <= '" & SqlText(.KikanToTo) & "' AND ")
            End If
            '継続伝票グループ
            Select Case .KeizokuDen
                ' Any KeizokuDen value other than Only or Other adds no condition.
                Case enmKeizokuDenState.Only
                    Sql.AppendLine("H.KEIZOKU_FL = 1 AND ")
                Case enmKeizokuDenState.Other
                    Sql.AppendLine("H.KEIZOKU_FL <> 1 AND ")
            End Select
            '伝票NO
            If .DenNoFr <> "" Then
                Sql.AppendLine("H.DEN_NO >= '" & SqlText(.DenNoFr) & "' AND ")
            End If
            If .DenNoTo <> "" Then
                Sql.AppendLine("H.DEN_NO <= '" & SqlText(.DenNoTo) & "' AND ")
            End If
            '計上
            If .KeijoOn Xor .KeijoOff Then
                If .KeijoOn Then
                    Sql.AppendLine("H.KEIJO_FL = 1 AND ")
                ElseIf .KeijoOff Then
                    Sql.AppendLine("H.KEIJO_FL = 0 AND ")
                End If
            End If
            '事業所
            If .JigyouCd <> "" Then
                Sql.AppendLine("H.JIGYOU_CD = '" & SqlText(.JigyouCd) & "' AND ")
            End If
            '部課
            If .BukaCd <> "" Then
                Sql.AppendLine("H.BUKA_CD = '" & SqlText(.BukaCd) & "' AND ")
            End If
            '担当者
            If .TanCd <> "" Then
                Sql.AppendLine("H.TAN_CD = '" & SqlText(.TanCd) & "' AND ")
            End If
            '得意先
            If .TokskCdFr <> "" Then
                Sql.AppendLine("H.TOKSK_CD >= '" & SqlText(.TokskCdFr) & "' AND ")
            End If
            If .TokskCdTo <> "" Then
                Sql.AppendLine("H.TOKSK_CD <= '" & SqlText(.TokskCdTo) & "' AND ")
            End If
            '現場名LIKE
            If .GenbaNm_Like <> "" Then
                ' The same pattern is matched against either name column, grouped in parentheses
                ' so the OR does not break the chain of ANDs. The N prefix makes the literal
                ' Unicode.
                Sql.AppendLine(" (H.GENBA_NM1 LIKE N'%" & SqlText(.GenbaNm_Like) & "%' OR H.GENBA_NM2 LIKE N'%" & SqlText(.GenbaNm_Like) & "%') AND ")
            End If
            '締日
            If .SimeYmdFr <> "" Then
                ' Closing-date bounds pass through Com06.Com06_DDto99 before escaping, unlike the
                ' other date fields.
                Sql.AppendLine("H.SIME_YMD >= '" & SqlText(Com06.Com06_DDto99(.SimeYmdFr)) & "' AND ")
            End If
            If .SimeYmdTo <> "" Then
                Sql.AppendLine("H.SIME_YMD <= '" & SqlText(Com06.Com06_DDto99(.SimeYmdTo)) & "' AND ")
            End If
            '売上明細
            If .HaitKbn <> "" Then
                Sql.AppendLine("B.HAIT_KBN = '" & SqlText(.HaitKbn) & "' AND ")
            End If
            '取引区分
            If Not PI_JyuJogai Then
                If .HenkKbn <> "" Then
                    Sql.AppendLine("JB.HENK_KBN = '" & SqlText(.HenkKbn) & "' AND ")
                End If
            End If
            '第２～５担当者略称名LIKE
            If .Gotantou_Like <> "" Then
                Sql.AppendLine("(H.GOTANTOU LIKE N'%" & SqlText(.Gotantou_Like) & "%') AND ")
            End If
            '得意先担当者LIKE
            If .TokskTno_Like <> "" Then
                Sql.AppendLine("(H.TOKSK_TNO LIKE N'%" & SqlText(.TokskTno_Like) & "%') AND ")
            End If
            '件名LIKE
            If .Kenmei_Like <> "" Then
                Sql.AppendLine("H.KENMEI LIKE N'%" & SqlText(.Kenmei_Like) & "%' AND ")
            End If
            '摘要LIKE
            If .Tekiyou_Like <> "" Then
                Sql.AppendLine("H.TEKI_NM LIKE N'%" & SqlText(.Tekiyou_Like) & "%' AND ")
            End If
            '備考LIKE
            If .Memo_Like <> "" Then
                Sql.AppendLine("(H.MEMO LIKE N'%" & SqlText(.Memo_Like) & "%') AND ")
            End If
            '月極/臨時
            If .SimeType_Tuki Xor .SimeType_Tudo Then
                If .SimeType_Tuki Then
                    ' Tuki maps to SIME_TYPE 0 and Tudo to 2; no checkbox selects 1.
                    Sql.AppendLine("H.SIME_TYPE = " & CStr(0) & " AND ")
                ElseIf .SimeType_Tudo Then
                    Sql.AppendLine("H.SIME_TYPE = " & CStr(2) & " AND ")
                End If
            End If
            '取引区分
            If CInt(.Torihiki) <> 0 Then
                Sql.AppendLine("H.GENKAKE_FL = " & CStr(CInt(.Torihiki)) & " And ")
            End If
            'INPMAN
            If .InpmanCd <> "" Then
                Sql.AppendLine("H.INPMAN = '" & SqlText(.InpmanCd) & "' AND ")
            End If
            '更新日付
            If .ChgYmdFr <> "" Then
                ' A time of day is appended so the range covers whole days; a To date gets
                ' 23:59:59 to include rows up to the last second of that day.
                Sql.AppendLine("H.CHG_YMD >= '" & SqlText(Com06.Com06_DayFmt(.ChgYmdFr)) & " 00:00:00' AND ")
            End If
            If .ChgYmdTo <> "" Then
                Sql.AppendLine("H.CHG_YMD <= '" & SqlText(Com06.Com06_DayFmt(.ChgYmdTo)) & " 23:59:59' AND ")
            End If
            '伝区CD
            If .DenkuCd <> "" Then
                Sql.AppendLine("B.DENKU_CD = '" & SqlText(.DenkuCd) & "' AND ")
            End If
            '倉庫
            If .SoukoCd <> "" Then
                Sql.AppendLine("B.SOUKO_CD = '" & SqlText(.SoukoCd) & "' AND ")
            End If
            '受注No
            If Trim(.JyuNoFr) <> "" Then
                ' Trim is used only for the test, so a value of only spaces adds no condition, but
                ' the untrimmed value is what goes into the SQL.
                Sql.AppendLine("H.JYU_NO >= '" & SqlText(.JyuNoFr) & "' AND ")
            End If
            If Trim(.JyuNoTo) <> "" Then
                Sql.AppendLine("H.JYU_NO <= '" & SqlText(.JyuNoTo) & "' AND ")
            End If
            '品CD
            If .HinCdFr <> "" Then
                Sql.AppendLine("B.HIN_CD >= '" & SqlText(.HinCdFr) & "' AND ")
            End If
            If .HinCdTo <> "" Then
                Sql.AppendLine("B.HIN_CD <= '" & SqlText(.HinCdTo) & "' AND ")
            End If
            '品名LIKE
            If .Hinmei_Like <> "" Then
                Sql.AppendLine("(B.HIN_NM1 LIKE N'%" & SqlText(.Hinmei_Like) & "%') AND ")
            End If
            '型式LIKE
            If .HinNm2_Like <> "" Then
                Sql.AppendLine("(B.KIKAKU LIKE N'%" & SqlText(.HinNm2_Like) & "%') AND ")
            End If
            '品種
            If .HinSyuCd <> "" Then
                Sql.AppendLine("B.HIN_SYU_CD = '" & SqlText(.HinSyuCd) & "' AND ")
            End If
            '数量
            If .SurFr <> "" Then
                ' Numeric bounds are written unquoted through SqlNumber. Input that does not parse
                ' as a number throws, so the whole build fails rather than returning partial SQL.
                Sql.AppendLine("B.SUR >= " & SqlNumber(.SurFr) & " AND ")
            End If
            If .SurTo <> "" Then
                Sql.AppendLine("B.SUR <= " & SqlNumber(.SurTo) & " AND ")
            End If
            '単価
            If .TankaFr <> "" Then
                Sql.AppendLine("B.TANKA >= " & SqlNumber(.TankaFr) & " AND ")
            End If
            If .TankaTo <> "" Then
                Sql.AppendLine("B.TANKA <= " & SqlNumber(.TankaTo) & " AND ")
            End If
            '金額
            If .KinFr <> "" Then
                Sql.AppendLine("B.KIN >= " & SqlNumber(.KinFr) & " AND ")
            End If
            If .KinTo <> "" Then
                Sql.AppendLine("B.KIN <= " & SqlNumber(.KinTo) & " AND ")
            End If
            '原価金額
            If .GenkaFr <> "" Then
                Sql.AppendLine("B.GEN_ZEIOFF >= " & SqlNumber(.GenkaFr) & " AND ")
            End If
            If .GenkaTo <> "" Then
                Sql.AppendLine("B.GEN_ZEIOFF <= " & SqlNumber(.GenkaTo) & " AND ")
            End If
            '業者
            If .SirskCd <> "" Then
                Sql.AppendLine("B.SIRSK_CD = '" & SqlText(.SirskCd) & "' AND ")
            End If
            '備考LIKE
            If .Bikou_Like <> "" Then
                Sql.AppendLine("B.BIKOU LIKE N'%" & SqlText(.Bikou_Like) & "%' AND ")
            End If
            'マークNO
            If .Mark <> "" Then
                ' The mark number is compared as a number, not as a quoted string.
                Sql.AppendLine("B.CHECK_MK = " & SqlNumber(.Mark) & " AND ")
            End If
            '得意先汎用区分1～5
            If .TokskKbn1 <> "" Then
                Sql.AppendLine("TK.TOKSK_KBN1 = '" & SqlText(.TokskKbn1) & "' AND ")
            End If
            If .TokskKbn2 <> "" Then
                Sql.AppendLine("TK.TOKSK_KBN2 = '" & SqlText(.TokskKbn2) & "' AND ")
            End If
            If .TokskKbn3 <> "" Then
                Sql.AppendLine("TK.TOKSK_KBN3 = '" & SqlText(.TokskKbn3) & "' AND ")
            End If
            If .TokskKbn4 <> "" Then
                Sql.AppendLine("TK.TOKSK_KBN4 = '" & SqlText(.TokskKbn4) & "' AND ")
            End If
            If .TokskKbn5 <> "" Then
                Sql.AppendLine("TK.TOKSK_KBN5 = '" & SqlText(.TokskKbn5) & "' AND ")
            End If
            '得意先分類コード
            If .TokskBnrCd <> "" Then
                Sql.AppendLine("TK.TOKSK_BNR_CD = '" & SqlText(.TokskBnrCd) & "' AND ")
            End If
            '得意先締日
            If .TokskSime <> "" Then
                ' "0" and "00" both become the literal '0'; any other value, such as "05", is used
                ' as entered.
                If .TokskSime = "0" Or .TokskSime = "00" Then
                    Sql.AppendLine("TK.SIME_YMD1 = '0' AND ")
                Else
                    Sql.AppendLine("TK.SIME_YMD1 = '" & SqlText(.TokskSime) & "' AND ")
                End If
            End If
            '入金グループ区分
            If .NyukinGrpKbn <> "" Then
                ' Escaped through Com06.Com06_ForSql directly, the same call that SqlText makes.
                Sql.AppendLine("TK.NYUKIN_GRP_KBN = '" & Com06.Com06_ForSql(.NyukinGrpKbn, False) & "' AND ")
            End If
            '得意先事業所CD
            If .TokJigyouCd <> "" Then
                Sql.AppendLine("TK.JIGYOU_CD = '" & SqlText(.TokJigyouCd) & "' AND ")
            End If
            '得意先部課CD
            If .TokBukaCd <> "" Then
                ' Department code is filtered on the TokTN alias, not on TK like the other
                ' customer fields.
                Sql.AppendLine("TokTN.BUKA_CD = '" & SqlText(.TokBukaCd) & "' AND ")
            End If
            '得意先担当者CD
            If .TokTanCd <> "" Then
                Sql.AppendLine("TK.EIG_TNT_CD = '" & SqlText(.TokTanCd) & "' AND ")
            End If
            '品区分1～5
            If .HinKbn1 <> "" Then
                Sql.AppendLine("HN.HIN_KBN1 = '" & SqlText(.HinKbn1) & "' AND ")
            End If
            If .HinKbn2 <> "" Then
                Sql.AppendLine("HN.HIN_KBN2 = '" & SqlText(.HinKbn2) & "' AND ")
            End If
            If .HinKbn3 <> "" Then
                Sql.AppendLine("HN.HIN_KBN3 = '" & SqlText(.HinKbn3) & "' AND ")
            End If
            If .HinKbn4 <> "" Then
                Sql.AppendLine("HN.HIN_KBN4 = '" & SqlText(.HinKbn4) & "' AND ")
            End If
            If .HinKbn5 <> "" Then
                Sql.AppendLine("HN.HIN_KBN5 = '" & SqlText(.HinKbn5) & "' AND ")
            End If
            '機材フラグ
            If .KizaiFl_Sonota Xor .KizaiFl_Car Then
                If .KizaiFl_Sonota Then
                    Sql.AppendLine("HN.KIZAI_FL = " & CStr(0) & " AND ")
                ElseIf .KizaiFl_Car Then
                    Sql.AppendLine("HN.KIZAI_FL = " & CStr(1) & "  AND ")
                End If
            End If
            '品分類１～３
            If .HinBnrCd1 <> "" Then
                Sql.AppendLine("HN.HIN_BNR_CD1 = '" & SqlText(.HinBnrCd1) & "' AND ")
            End If
            If .HinBnrCd2 <> "" Then
                Sql.AppendLine("HN.HIN_BNR_CD2 = '" & SqlText(.HinBnrCd2) & "' AND ")
            End If
            If .HinBnrCd3 <> "" Then
                Sql.AppendLine("HN.HIN_BNR_CD3 = '" & SqlText(.HinBnrCd3) & "' AND ")
            End If
            '税込対象外
            If Not .ZeiKomi Then
                ' Without tax-inclusive output, every row whose DN.ZEIDEN_FL is 1 is excluded.
                Sql.AppendLine(" NOT DN.ZEIDEN_FL = " & CStr(1) & " AND ")
            ' With tax-inclusive output and line-level tax calculation, only ZEIDEN_FL 1 rows
            ' whose B.ZEIOFF and B.ZEI are both 0 are excluded. With any other calculation method
            ' nothing is added.
            ElseIf .ZeiSyutuHou = FKDef.genmZeiSansyutu.Gyou Then
                Sql.AppendLine(" NOT (DN.ZEIDEN_FL = " & CStr(1) & " AND B.ZEIOFF = 0 AND B.ZEI = 0 ) AND ")
            End If

            ' The text keeps its trailing "AND " and the line breaks added by AppendLine.
            Return Sql.ToString
        End With
    End Function

    ''' <summary>
    ''' Gives each text condition a single escaping call, always with False as the second argument.
    ''' </summary>
    Private Function SqlText(ByVal PI_Value As String) As String
        Return Com06.Com06_ForSql(PI_Value, False)
    End Function

    Private Function SqlNumber(ByVal PI_Value As String) As String
        Dim Value As Decimal
        ' NumberStyles.Number with the invariant culture accepts surrounding spaces, a leading or
        ' trailing sign, comma grouping and a dot decimal. Currency symbols and exponents are
        ' rejected, so "1.2e3" throws.
        If Not Decimal.TryParse(PI_Value, NumberStyles.Number, CultureInfo.InvariantCulture, Value) Then
            Throw New ArgumentException("数値として解釈できません: " & PI_Value)
        End If
        ' The value is printed back in invariant form, so a comma decimal separator never reaches
        ' the SQL. For example, "1,234.50" parses to 1234.50 and is written as 1234.50, because
        ' Decimal keeps the trailing zero.
        Return Value.ToString(CultureInfo.InvariantCulture)
    End Function

End Module
