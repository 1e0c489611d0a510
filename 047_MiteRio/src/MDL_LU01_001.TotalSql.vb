' Builds SQL Server query text that totals detail rows grouped by the three key labels held in
' MDL_LU01_Main.m_Joken.Key(1..3). Both functions emit an inner SELECT and an outer SELECT. The
' inner SELECT turns each chosen label into a code column and a name column and computes per-row
' amounts. The outer SELECT sums those amounts for each key combination. Join text comes from
' MakeJoinTblSQL and filter text from MakeJokenSQL, and the inner expressions refer to their table
' aliases (H, B, TK, HN and others), so those pieces must stay in step. MakeGokeiSQL folds tax
' into the amounts or leaves it out, while MakeGokeiSQL_Zei returns the tax-excluded amount and
' the tax as separate sums and can also group by tax code or tax rate.
Imports MiteRio.FK01
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Module MDL_LU01_001

    ''' <summary>
    ''' Returns the whole query as one string, with KEY_KEI_FL fixed at 0 on every row.
    ''' m_Joken.ZeiKomi and m_Joken.ZeiSyutuHou decide which inner expressions feed NORMAL_KIN,
    ''' KIHON_KIN and HOSYO_KIN.
    ''' </summary>
    Public Function MakeGokeiSQL() As String

        Dim strSql As New System.Text.StringBuilder

        strSql.AppendLine("SELECT 0 AS KEY_KEI_FL, ")
        strSql.AppendLine(" A.KEY1_CD, A.KEY1_NM, A.KEY2_CD, A.KEY2_NM, A.KEY3_CD, A.KEY3_NM, ")
        strSql.AppendLine(" SUM(A.SUR) AS SUR, ")
        strSql.AppendLine(" SUM(A.NORMAL_KIN) AS NORMAL_KIN, ")
        strSql.AppendLine(" SUM(A.KIHON_KIN) AS KIHON_KIN, ")
        strSql.AppendLine(" SUM(A.HOSYO_KIN) AS HOSYO_KIN, ")
        ' TARGET_KIN is the three amount kinds added per row, then summed per group. NORMAL 1000,
        ' KIHON 200 and HOSYO 50 contribute 1250.
        strSql.AppendLine(" SUM(A.NORMAL_KIN + A.KIHON_KIN + A.HOSYO_KIN) AS TARGET_KIN, ")
        strSql.AppendLine(" SUM(A.ZEIOFF) AS ZEIOFF, SUM(A.GEN_ZEIOFF) AS GEN_ZEIOFF ")
        strSql.AppendLine("FROM ")
        strSql.AppendLine("(SELECT ")

        ' Each pass writes one key level, and i is concatenated into the alias. Pass 2 therefore
        ' yields KEY2_CD and KEY2_NM, the names the outer SELECT and GROUP BY expect.
        For i As Integer = 1 To 3
            Dim KeyCD As String = ""
            Dim KeyNM As String = ""

            ' Labels are compared as text in order, and the first match wins. The gstrHIN_BNR
            ' cases compare against runtime values, so a label equal to an earlier literal case
            ' takes that earlier case.
            Select Case MDL_LU01_Main.m_Joken.Key(i)
                Case "得意先" : KeyCD = "H.TOKSK_CD" : KeyNM = "IsNull(TK.TOKSK_RM, ' ')"
                ' Both codes are trimmed and joined with a dot, so the same GENBA_CD under two
                ' TOKSK_CD values stays apart: 'T01 ' and 'G5' give 'T01.G5'.
                Case "現場" : KeyCD = "(RTRIM(H.TOKSK_CD) + '.' + RTRIM(H.GENBA_CD))" : KeyNM = "IsNull(GE.GENBA_RM, ' ')"
                Case "倉庫" : KeyCD = "B.SOUKO_CD" : KeyNM = "IsNull(SO.SOUKO_RM, ' ')"
                Case "商品" : KeyCD = "B.HIN_CD" : KeyNM = "IsNull(HN.HIN_RM, ' ')"
                Case "管理番号" : KeyCD = "B.KIKAKU" : KeyNM = ""
                Case "売上日" : KeyCD = "H.DEN_YMD" : KeyNM = ""
                Case "売上年月" : KeyCD = "LEFT(H.DEN_YMD,6)" : KeyNM = ""
                Case "請求締日" : KeyCD = "H.SIME_YMD" : KeyNM = ""
                ' DEN_NO is right-aligned in nine characters so the text ORDER BY follows numeric
                ' order. 42 becomes seven spaces plus '42', which sorts before six spaces plus
                ' '123'.
                Case "伝票No" : KeyCD = "RIGHT('         ' + CAST(H.DEN_NO AS varchar), 9)" : KeyNM = ""
                Case "受注No" : KeyCD = "H.JYU_NO" : KeyNM = ""
                ' The line number is zero-padded to three digits, so JYU_NO 'A100' with LINE_NO 7
                ' gives 'A100-007'. If either part is NULL, the whole concatenation is NULL and
                ' becomes ''.
                Case "受注行No" : KeyCD = "IsNull((H.JYU_NO + '-' + (RIGHT('000' + CAST(JB.LINE_NO AS varchar), 3))),'')"
                    KeyNM = ""
                Case "配達日" : KeyCD = "H.HAIT_YMD" : KeyNM = ""
                Case "期間FROM" : KeyCD = "IsNull(B.KIKAN_FROM, ' ')" : KeyNM = ""
                Case "期間TO" : KeyCD = "IsNull(B.KIKAN_TO, ' ')" : KeyNM = ""
                Case "開始日" : KeyCD = "H.START_YMD" : KeyNM = ""
                Case "返却日" : KeyCD = "H.HENK_YMD" : KeyNM = ""
                Case "種別" : KeyCD = "B.HIN_SYU_CD" : KeyNM = "IsNull(HNS.HIN_SYU_RM, ' ')"
                ' KeyNM holds the SQL literal '' rather than empty VB text, so it is emitted as
                ' written instead of falling back to ' '.
                Case "内訳区分" : KeyCD = "CAST(HNS.HIN_SYU_UTIWAKE_FL AS varchar)" : KeyNM = "''"
                Case "配達区分" : KeyCD = "B.HAIT_KBN" : KeyNM = "IsNull(HaitKB.HAIHEN_NM, ' ')"
                Case "返却区分" : KeyCD = "IsNull(JB.HENK_KBN, ' ')" : KeyNM = "IsNull(HenkKB.HAIHEN_NM, ' ')"
                Case "商品カナ名" : KeyCD = "IsNull(HN.HIN_KM, ' ')" : KeyNM = ""

                Case gstrHIN_BNR1
                    KeyCD = "IsNull(HN.HIN_BNR_CD1, ' ')" : KeyNM = "IsNull(HNB1.HIN_BNR_NM, ' ')"
                Case gstrHIN_BNR2
                    KeyCD = "IsNull(HN.HIN_BNR_CD2, ' ')" : KeyNM = "IsNull(HNB2.HIN_BNR_NM, ' ')"
                Case gstrHIN_BNR3
                    KeyCD = "IsNull(HN.HIN_BNR_CD3, ' ')" : KeyNM = "IsNull(HNB3.HIN_BNR_NM, ' ')"

                Case "商品分類全て"
                    KeyCD = "(IsNull(HN.HIN_BNR_CD1, ' ') + ' ' + IsNull(HN.HIN_BNR_CD2, ' ') + ' ' + IsNull(HN.HIN_BNR_CD3, ' '))"
                    KeyNM = "IsNull(HNB1.HIN_BNR_NM, ' ') + ' ' + IsNull(HNB2.HIN_BNR_NM, ' ') + ' ' + IsNull(HNB3.HIN_BNR_NM, ' ')"

                Case "担当者"
                    KeyCD = "H.TAN_CD"
                    KeyNM = "IsNull(TN.TAN_RM, ' ')"
                Case "事業所"
                    KeyCD = "H.JIGYOU_CD"
                    KeyNM = "IsNull(JG.JIGYOU_RM, ' ')"
                Case "仕入先"
                    KeyCD = "B.SIRSK_CD"
                    KeyNM = "IsNull(SK.SIRSK_RM, ' ')"
                Case "入金ｸﾞﾙｰﾌﾟ"
                    KeyCD = "IsNull(TK.NYUKIN_GRP_KBN, ' ')"
                    ' The code and the name both come from the same column.
                    KeyNM = "IsNull(TK.NYUKIN_GRP_KBN, ' ')"

                Case "車種"
                    ' A NULL flag is grouped as '0', together with rows whose flag is 0.
                    KeyCD = "IsNull(CAST(TP.CAR_SYU_FL AS varchar), '0') "
                    KeyNM = "''"
                Case "軽自動車"
                    KeyCD = "IsNull(CAST(TP.CAR_KEI_FL AS varchar), '0') "
                    KeyNM = "''"

                Case Else
                    ' An unrecognised or unset label gives no expression. The branches below then
                    ' write the constant ' ', so that key level forms a single group.
                    KeyCD = "" : KeyNM = ""
            End Select

            If KeyCD = "" Then
                strSql.AppendLine(" ' ' AS KEY" & i & "_CD, ")
            Else
                strSql.AppendLine(" " & KeyCD & " AS KEY" & i & "_CD, ")
            End If

            If KeyNM = "" Then
                strSql.AppendLine(" ' ' AS KEY" & i & "_NM, ")
            Else
                strSql.AppendLine(" " & KeyNM & " AS KEY" & i & "_NM, ")
            End If
        Next

        ' SUR is taken row by row and only summed in the outer query.
        strSql.AppendLine(" (B.SUR) AS SUR, ")

        ''外税"外税から内税に切り替え with end: 2022.04.12 ADD START
        If m_Joken.ZeiKomi Then
            '本体税区分の設定
            If m_Joken.ZeiSyutuHou = FKDef.genmZeiSansyutu.Gyou Then
                '【行】
                strSql.AppendLine(" (B.ZEIOFF + B.ZEI) AS NORMAL_KIN, ")
                ' In tax-inclusive per-line mode, each amount is its tax-excluded part plus its
                ' own tax. KIHON_ZEIOFF 1000 with KIHON_ZEI 100 gives KIHON_KIN 1100.
                strSql.AppendLine(" (B.KIHON_ZEIOFF + B.KIHON_ZEI) AS KIHON_KIN,")
                strSql.AppendLine(" (B.HOSYO_ZEIOFF + B.HOSYO_ZEI) AS HOSYO_KIN,")
            Else
                '【1括】
                strSql.AppendLine("CASE H.TAX_PROC_FL WHEN 2 THEN B.KIN ELSE (B.ZEIOFF+B.IKKATUZEI) END AS NORMAL_KIN,")
                ' In lump-tax mode, a row whose H.TAX_PROC_FL is 2 takes the stored KIN column
                ' unchanged. Any other value adds the lump tax share to the tax-excluded part.
                strSql.AppendLine("CASE H.TAX_PROC_FL WHEN 2 THEN B.KIHON_KIN ELSE (B.KIHON_ZEIOFF+B.KIHON_IKKATUZEI) END AS KIHON_KIN,")
                strSql.AppendLine("CASE H.TAX_PROC_FL WHEN 2 THEN B.HOSYO_KIN ELSE (B.HOSYO_ZEIOFF+B.HOSYO_IKKATUZEI) END AS HOSYO_KIN,")
            End If

        Else
            '外税
            strSql.AppendLine(" (B.ZEIOFF) AS NORMAL_KIN, ")
            ' Without tax inclusion, the three amounts are the tax-excluded figures alone, so the
            ' outer TARGET_KIN contains no tax.
            strSql.AppendLine(" (B.KIHON_ZEIOFF) AS KIHON_KIN, ")
            strSql.AppendLine(" (B.HOSYO_ZEIOFF) AS HOSYO_KIN, ")
        End If
        ''外税"外税から内税に切り替え with end: 2022.04.12 ADD START

        '基本料（原価）
        strSql.AppendLine(" B.KIHON_GEN_ZEIOFF AS KIHON_GENKA, ")
        '補償料（原価）
        strSql.AppendLine(" B.HOSYO_GEN_ZEIOFF AS HOSYO_GENKA, ")

        ''外税"外税から内税に切り替え with end: 2022.04.12 ADD START
        strSql.AppendLine(" (B.ZEIOFF + B.KIHON_ZEIOFF + B.HOSYO_ZEIOFF) AS ZEIOFF, ")
        ' ZEIOFF and GEN_ZEIOFF add all three parts in every tax mode, so these two sums do not
        ' change when ZeiKomi or ZeiSyutuHou changes.
        strSql.AppendLine(" (B.GEN_ZEIOFF + B.KIHON_GEN_ZEIOFF +  B.HOSYO_GEN_ZEIOFF) AS GEN_ZEIOFF ")
        ''外税"外税から内税に切り替え with end: 2022.04.12 ADD START


        strSql.AppendLine("FROM ")

        ' MakeJoinTblSQL supplies the table list and the aliases that the key and amount
        ' expressions above refer to.
        strSql.Append(MakeJoinTblSQL())

        ' The company condition follows MakeJokenSQL's text directly, with no connector of its
        ' own. That text must therefore end where another condition can follow.
        strSql.Append("WHERE " & MakeJokenSQL(False, False))
        ' Doubling each single quote keeps gstrKaiCd inside its SQL string literal: AB'C is
        ' written as 'AB''C'.
        strSql.AppendLine(" H.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")
        strSql.AppendLine(") AS A ")
        ' Names are grouped together with codes, so a code whose name expression differs across
        ' rows splits into separate result rows.
        strSql.AppendLine("GROUP BY KEY1_CD, KEY1_NM, KEY2_CD, KEY2_NM, KEY3_CD, KEY3_NM ")
        ' Rows are ordered by code text only, which is why the numeric codes above are padded.
        strSql.AppendLine("ORDER BY KEY1_CD ASC, KEY2_CD ASC, KEY3_CD ASC ")

        Return strSql.ToString()
    End Function

    ''外税"外税から内税に切り替え with end: 2022.04.12 ADD START
    Public Function MakeGokeiSQL_Zei() As String

        ' Builds the tax-split variant. Key handling, FROM text and WHERE text follow
        ' MakeGokeiSQL, but the outer query sums TARGET_KIN and TARGET_ZEI separately instead of
        ' three amount kinds.
        Dim strSql As New System.Text.StringBuilder

        strSql.AppendLine("SELECT 0 AS KEY_KEI_FL, ")
        strSql.AppendLine(" A.KEY1_CD, A.KEY1_NM, A.KEY2_CD, A.KEY2_NM, A.KEY3_CD, A.KEY3_NM, ")
        strSql.AppendLine(" SUM(A.SUR) AS SUR, ")
        strSql.AppendLine(" SUM(A.TARGET_KIN) AS TARGET_KIN, ")
        strSql.AppendLine(" SUM(A.TARGET_ZEI) AS TARGET_ZEI, ")
        strSql.AppendLine(" SUM(A.ZEIOFF) AS ZEIOFF, SUM(A.GEN_ZEIOFF) AS GEN_ZEIOFF ")
        strSql.AppendLine("FROM ")
        strSql.AppendLine("(SELECT ")

        For i As Integer = 1 To 3
            Dim KeyCD As String = ""
            Dim KeyNM As String = ""

            ' This label list repeats MakeGokeiSQL's list and adds two tax keys. A label added to
            ' only one of the two functions falls to Case Else in the other and collapses to ' '.
            Select Case MDL_LU01_Main.m_Joken.Key(i)
                Case "得意先" : KeyCD = "H.TOKSK_CD" : KeyNM = "IsNull(TK.TOKSK_RM, ' ')"
                Case "現場" : KeyCD = "(RTRIM(H.TOKSK_CD) + '.' + RTRIM(H.GENBA_CD))" : KeyNM = "IsNull(GE.GENBA_RM, ' ')"
                Case "倉庫" : KeyCD = "B.SOUKO_CD" : KeyNM = "IsNull(SO.SOUKO_RM, ' ')"
                Case "商品" : KeyCD = "B.HIN_CD" : KeyNM = "IsNull(HN.HIN_RM, ' ')"
                Case "管理番号" : KeyCD = "B.KIKAKU" : KeyNM = ""
                Case "売上日" : KeyCD = "H.DEN_YMD" : KeyNM = ""
                Case "売上年月" : KeyCD = "LEFT(H.DEN_YMD,6)" : KeyNM = ""
                Case "請求締日" : KeyCD = "H.SIME_YMD" : KeyNM = ""
                Case "伝票No" : KeyCD = "RIGHT('         ' + CAST(H.DEN_NO AS varchar), 9)" : KeyNM = ""
                Case "受注No" : KeyCD = "H.JYU_NO" : KeyNM = ""
                Case "受注行No" : KeyCD = "IsNull((H.JYU_NO + '-' + (RIGHT('000' + CAST(JB.LINE_NO AS varchar), 3))),'')"
                    KeyNM = ""
                Case "配達日" : KeyCD = "H.HAIT_YMD" : KeyNM = ""
                Case "期間FROM" : KeyCD = "IsNull(B.KIKAN_FROM, ' ')" : KeyNM = ""
                Case "期間TO" : KeyCD = "IsNull(B.KIKAN_TO, ' ')" : KeyNM = ""
                Case "開始日" : KeyCD = "H.START_YMD" : KeyNM = ""
                Case "返却日" : KeyCD = "H.HENK_YMD" : KeyNM = ""
                Case "種別" : KeyCD = "B.HIN_SYU_CD" : KeyNM = "IsNull(HNS.HIN_SYU_RM, ' ')"
                Case "内訳区分" : KeyCD = "CAST(HNS.HIN_SYU_UTIWAKE_FL AS varchar)" : KeyNM = "''"
                Case "配達区分" : KeyCD = "B.HAIT_KBN" : KeyNM = "IsNull(HaitKB.HAIHEN_NM, ' ')"
                Case "返却区分" : KeyCD = "IsNull(JB.HENK_KBN, ' ')" : KeyNM = "IsNull(HenkKB.HAIHEN_NM, ' ')"
                Case "商品カナ名" : KeyCD = "IsNull(HN.HIN_KM, ' ')" : KeyNM = ""

                Case gstrHIN_BNR1
                    KeyCD = "IsNull(HN.HIN_BNR_CD1, ' ')" : KeyNM = "IsNull(HNB1.HIN_BNR_NM, ' ')"
                Case gstrHIN_BNR2
                    KeyCD = "IsNull(HN.HIN_BNR_CD2, ' ')" : KeyNM = "IsNull(HNB2.HIN_BNR_NM, ' ')"
                Case gstrHIN_BNR3
                    KeyCD = "IsNull(HN.HIN_BNR_CD3, ' ')" : KeyNM = "IsNull(HNB3.HIN_BNR_NM, ' ')"

                Case "商品分類全て"
                    KeyCD = "(IsNull(HN.HIN_BNR_CD1, ' ') + ' ' + IsNull(HN.HIN_BNR_CD2, ' ') + ' ' + IsNull(HN.HIN_BNR_CD3, ' '))"
                    KeyNM = "IsNull(HNB1.HIN_BNR_NM, ' ') + ' ' + IsNull(HNB2.HIN_BNR_NM, ' ') + ' ' + IsNull(HNB3.HIN_BNR_NM, ' ')"

                Case "担当者"
                    KeyCD = "H.TAN_CD"
                    KeyNM = "IsNull(TN.TAN_RM, ' ')"
                Case "事業所"
                    KeyCD = "H.JIGYOU_CD"
                    KeyNM = "IsNull(JG.JIGYOU_RM, ' ')"
                Case "仕入先"
                    KeyCD = "B.SIRSK_CD"
                    KeyNM = "IsNull(SK.SIRSK_RM, ' ')"
                Case "入金ｸﾞﾙｰﾌﾟ"
                    KeyCD = "IsNull(TK.NYUKIN_GRP_KBN, ' ')"
                    KeyNM = "IsNull(TK.NYUKIN_GRP_KBN, ' ')"

                ''外税"外税から内税に切り替え with end: 2022.04.12 ADD START
                Case "税区分"
                    ' Groups by tax code, taking the name from the KZ alias.
                    KeyCD = "B.KAZEI_CD"
                    KeyNM = "ISNULL(KZ.KAZEI_RM, ' ')"

                Case "税率"
                    ' The rate becomes text right-aligned in nine characters, so text order
                    ' follows numeric order: "8.00" sorts before "10.00".
                    KeyCD = "RIGHT('         ' + CONVERT(VARCHAR, B.ZEIRIT), 9)"
                    ' The name column is a literal of two full-width spaces for every rate.
                    KeyNM = "'　　'"
                ''外税"外税から内税に切り替え with end: 2022.04.12 ADD START

                Case "車種"
                    KeyCD = "IsNull(CAST(TP.CAR_SYU_FL AS varchar), '0') "
                    KeyNM = "''"
                Case "軽自動車"
                    KeyCD = "IsNull(CAST(TP.CAR_KEI_FL AS varchar), '0') "
                    KeyNM = "''"

                Case Else
                    KeyCD = "" : KeyNM = ""
            End Select

            If KeyCD = "" Then
                strSql.AppendLine(" ' ' AS KEY" & i & "_CD, ")
            Else
                strSql.AppendLine(" " & KeyCD & " AS KEY" & i & "_CD, ")
            End If

            If KeyNM = "" Then
                strSql.AppendLine(" ' ' AS KEY" & i & "_NM, ")
            Else
                strSql.AppendLine(" " & KeyNM & " AS KEY" & i & "_NM, ")
            End If
        Next

        strSql.AppendLine(" (B.SUR) AS SUR, ")

        ' TARGET_KIN is the tax-excluded B.ZEIOFF in every mode, and only TARGET_ZEI varies: B.ZEI
        ' in per-line mode, B.IKKATUZEI in lump mode, and 0 without tax inclusion. Unlike
        ' MakeGokeiSQL, this function does not consult H.TAX_PROC_FL.
        If m_Joken.ZeiKomi Then

            '外税"外税から内税に切り替え with end: 2022.04.12 ADD START
            strSql.AppendLine(" (B.ZEIOFF) AS TARGET_KIN, ")

            If m_Joken.ZeiSyutuHou = FKDef.genmZeiSansyutu.Gyou Then
                '【行】
                strSql.AppendLine(" (B.ZEI) AS TARGET_ZEI,  ")
            Else
                '【1括】

                ''外税"外税から内税に切り替え with end: 2022.04.12 ADD START
                strSql.AppendLine(" (B.IKKATUZEI) AS TARGET_ZEI, ")
            End If

        Else
            '外税
            strSql.AppendLine(" (B.ZEIOFF) AS TARGET_KIN, ")
            strSql.AppendLine(" 0 AS TARGET_ZEI, ")
            ''外税"外税から内税に切り替え with end: 2022.04.12 ADD START
        End If

        ''外税"外税から内税に切り替え with end: 2022.04.12 ADD START
        strSql.AppendLine(" (B.ZEIOFF) AS ZEIOFF, ")
        ' ZEIOFF and GEN_ZEIOFF here cover only B.ZEIOFF and B.GEN_ZEIOFF. They leave out the
        ' KIHON and HOSYO parts that MakeGokeiSQL adds.
        strSql.AppendLine(" (B.GEN_ZEIOFF) AS GEN_ZEIOFF ")
        ''外税"外税から内税に切り替え with end: 2022.04.12 ADD START

        strSql.AppendLine("FROM ")

        strSql.Append(MakeJoinTblSQL())

        ' The filter, company condition, grouping and ordering are built exactly as in
        ' MakeGokeiSQL, including the rule that MakeJokenSQL's text must leave room for the next
        ' condition.
        strSql.Append("WHERE " & MakeJokenSQL(False, False))
        strSql.AppendLine(" H.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")
        strSql.AppendLine(") AS A ")
        strSql.AppendLine("GROUP BY KEY1_CD, KEY1_NM, KEY2_CD, KEY2_NM, KEY3_CD, KEY3_NM ")
        strSql.AppendLine("ORDER BY KEY1_CD ASC, KEY2_CD ASC, KEY3_CD ASC ")

        Return strSql.ToString()
    End Function
    ''外税"外税から内税に切り替え with start: 2022.04.12 ADD END

End Module
