' Builds the SQL pieces and the work table used to read sales totals, and runs that read.
' GetGokeiData sets the m_Joken flags NeedKesiSyukei and NeedJoinM57. When needed, it fills
' WLU01_URI_MIKESI through MakeWkTbl_Kesi, then runs the totals query and post-processes its first
' table. MakeJoinTblSQL builds the join text from header alias H and takes detail alias B from one
' of two builders, chosen by SyukeiGokei. It reads the same m_Joken flags to decide which optional
' joins to emit, so those flags must be set before it runs. Most joins are filtered by gstrKaiCd,
' and the work table also by gstrTanmatu.
Partial Module MDL_LU01_001
    ''' <summary>
    ''' JOIN部分のSQLを作成する
    ''' </summary>
    ''' <returns></returns>
    Function MakeJoinTblSQL() As String
        Dim sbSQL As New System.Text.StringBuilder()

        ' The text starts with the header table and its alias H and has no FROM keyword, so the
        ' caller supplies FROM. Every later join refers to H or to the detail alias B supplied by
        ' the branch below.
        sbSQL.AppendLine("D11_URI_HD AS H ")
        ' Both builders expose the detail rows as B. Only MakeJoinTblSQL_Bd flattens base and
        ' extra lines into one row per normal line; the gokei_zei path keeps every raw detail row.
        If m_Joken.SyukeiGokei = enmSyukei.gokei_zei Then
            sbSQL.Append(MakeJoinTblSQL_Bd_Zei())
        Else
            sbSQL.Append(MakeJoinTblSQL_Bd())
        End If
        sbSQL.AppendLine("LEFT JOIN D06_JYU_HD AS JH ON ")
        ' This is a LEFT JOIN, so sales rows with no matching order header stay in the result with
        ' JH columns NULL. The INNER JOINs further down drop rows instead.
        sbSQL.AppendLine(" JH.JDATA_NO = B.JDATA_NO AND JH.KAISYA_CD = '" & gstrKaiCd & "' ")
        sbSQL.AppendLine("LEFT JOIN D07_JYU_BD AS JB ON ")
        sbSQL.AppendLine(" JB.GYO_SYU_FL = " & genmGyoSyuFl.NrmLine & "AND ")
        sbSQL.AppendLine(" JB.JDATA_NO = B.JDATA_NO AND JB.JMEI_SEQ = B.JMEI_SEQ AND JB.KAISYA_CD = '" & gstrKaiCd & "' ")
        ' This is an INNER JOIN, so a header whose TOKSK_CD has no M32_TOKSK row for gstrKaiCd
        ' removes all of its detail rows from the result.
        sbSQL.AppendLine("INNER JOIN M32_TOKSK AS TK ON " _
        & " TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & gstrKaiCd & "' ")
        sbSQL.AppendLine("LEFT JOIN M33_GENBA AS GE ON " _
        & " GE.TOKSK_CD = H.TOKSK_CD AND GE.GENBA_CD = H.GENBA_CD AND GE.KAISYA_CD = '" & gstrKaiCd & "' ")
        sbSQL.AppendLine("INNER JOIN C06_DENKU AS DN ON ")
        sbSQL.AppendLine(" DN.DENKU_CD = B.DENKU_CD AND DN.KAISYA_CD = '" & gstrKaiCd & "' ")
        ' The extra condition sits in the ON clause of an INNER JOIN, so it acts as a filter. When
        ' ZeiKomi is False, only details whose DENKU_CD maps to ZEIDEN_FL = HokaZeiKbn.Hoka
        ' survive.
        If m_Joken.ZeiKomi = False Then
            sbSQL.AppendLine(" AND DN.ZEIDEN_FL = " & HokaZeiKbn.Hoka & " ")
        End If
        ' KESI reads rows that MakeWkTbl_Kesi wrote for the same gstrTanmatu and gstrKaiCd.
        ' GetGokeiData sets this flag and fills that table before running the query. If the join
        ' were emitted without that step, the KESI columns would come from stale rows or be NULL.
        If m_Joken.NeedKesiSyukei = True Then
            sbSQL.AppendLine("LEFT JOIN WLU01_URI_MIKESI AS KESI ON ")
            sbSQL.AppendLine(" KESI.DATA_NO = B.DATA_NO AND KESI.MEI_SEQ = B.MEI_SEQ AND ")
            sbSQL.AppendLine(" KESI.TANID = '" & gstrTanmatu & "' AND KESI.KAISYA_CD = '" & gstrKaiCd & "' ")
        End If
        sbSQL.AppendLine("LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = H.TAN_CD AND TN.KAISYA_CD = '" & gstrKaiCd & "' ")
        sbSQL.AppendLine("LEFT JOIN M20_JIGYOUSYO AS JG ON JG.JIGYOU_CD = H.JIGYOU_CD AND JG.KAISYA_CD = '" & gstrKaiCd & "' ")
        ' M37_HAIHEN is joined twice under two aliases, told apart by HAIHEN_FL. HenkKB keys on
        ' JB.HENK_KBN, so it is NULL whenever the JB join above found no order line.
        sbSQL.AppendLine("LEFT JOIN M37_HAIHEN AS HaitKB ON " _
        & " HaitKB.HAIHEN_FL =  " & genmHaihenFl.Haitatu & " AND " _
        & " HaitKB.HAIHEN_CD = B.HAIT_KBN AND HaitKB.KAISYA_CD = '" & gstrKaiCd & "' ")
        sbSQL.AppendLine("LEFT JOIN M37_HAIHEN AS HenkKB ON " _
        & " HenkKB.HAIHEN_FL =  " & genmHaihenFl.Henkyaku & " AND " _
        & " HenkKB.HAIHEN_CD = JB.HENK_KBN AND HenkKB.KAISYA_CD = '" & gstrKaiCd & "' ")

        ' This lookup matches on KAZEI alone, without the gstrKaiCd condition used by the other
        ' joins.
        sbSQL.AppendLine("LEFT JOIN M01_KAZEI_HD AS KZ ON " _
        & " KZ.KAZEI = B.KAZEI_CD ")
        ' B.HOSYO_KAZEI_CD is a column that the derived table in MakeJoinTblSQL_Bd builds. The raw
        ' D12_URI_BD alias used in the gokei_zei branch is not given it here, so this join follows
        ' the same branch test as above.
        If m_Joken.SyukeiGokei <> enmSyukei.gokei_zei Then
            sbSQL.AppendLine("LEFT JOIN M01_KAZEI_HD AS HOSYO_KZEI ON " _
            & " HOSYO_KZEI.KAZEI = B.HOSYO_KAZEI_CD ")
        End If
        sbSQL.AppendLine("LEFT JOIN M62_HIN_SYU AS HNS ON " _
        & " HNS.HIN_SYU_CD = B.HIN_SYU_CD AND HNS.KAISYA_CD = '" & gstrKaiCd & "' ")
        sbSQL.AppendLine("LEFT JOIN M50_SOUKO AS SO ON " _
        & " SO.SOUKO_CD = B.SOUKO_CD AND SO.KAISYA_CD = '" & gstrKaiCd & "' ")
        sbSQL.AppendLine("LEFT JOIN M42_SIRSK AS SK ON " _
        & " SK.SIRSK_CD = B.SIRSK_CD AND SK.KAISYA_CD = '" & gstrKaiCd & "' ")
        sbSQL.AppendLine("LEFT JOIN M52_HIN AS HN ON " _
        & " HN.HIN_CD = B.HIN_CD AND HN.KAISYA_CD = '" & gstrKaiCd & "' ")
        ' Classification levels are chained. Level 1 matches on its own code, level 2 on CD1 plus
        ' its code, and level 3 on CD1, CD2 plus its code. A missing HN row therefore leaves all
        ' three NULL.
        sbSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB1 ON " _
        & " HNB1.HIN_BNR_KBN = '1' AND " _
        & " HNB1.HIN_BNR_CD = HN.HIN_BNR_CD1 AND HNB1.KAISYA_CD = '" & gstrKaiCd & "' ")
        sbSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB2 ON " _
        & " HNB2.HIN_BNR_KBN = '2' AND " _
        & " HNB2.HIN_BNR_CD1 = HN.HIN_BNR_CD1 AND " _
        & " HNB2.HIN_BNR_CD = HN.HIN_BNR_CD2 AND HNB2.KAISYA_CD = '" & gstrKaiCd & "' ")
        sbSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB3 ON " _
        & " HNB3.HIN_BNR_KBN = '3' AND " _
        & " HNB3.HIN_BNR_CD1 = HN.HIN_BNR_CD1 AND " _
        & " HNB3.HIN_BNR_CD2 = HN.HIN_BNR_CD2 AND " _
        & " HNB3.HIN_BNR_CD = HN.HIN_BNR_CD3 AND HNB3.KAISYA_CD = '" & gstrKaiCd & "' ")
        sbSQL.AppendLine("LEFT JOIN M29_TANTO AS TokTN ON" _
        & " TokTN.TAN_CD = TK.EIG_TNT_CD AND TokTN.KAISYA_CD = '" & gstrKaiCd & "' ")
        ' This is an INNER JOIN, so when NeedJoinD08 is set, details without a matching D08 row
        ' for SYUKKA_DATA_NO are dropped from the totals.
        If m_Joken.NeedJoinD08 Then
            sbSQL.AppendLine("INNER JOIN D08_JYU_SYUKKA AS D08 ON " _
            & " D08.SYUKKA_DATA_NO = B.SYUKKA_DATA_NO AND D08.KAISYA_CD = '" & gstrKaiCd & "' ")
        End If
        ' GetGokeiData sets NeedJoinM57 when any of Key(1) to Key(3) equals 車種 or 軽自動車. TP matches
        ' KANRI_NO against the detail's KIKAKU value.
        If m_Joken.NeedJoinM57 Then
            sbSQL.AppendLine("LEFT JOIN M57_TANPIN AS TP ON " _
                       & " TP.HIN_CD = B.HIN_CD AND TP.KANRI_NO = B.KIKAKU AND TP.KAISYA_CD = '" & gstrKaiCd & "' ")
        End If
        Return sbSQL.ToString()
    End Function

    ''' <summary>
    ''' Builds derived table B with one row per normal detail line (GYO_SYU_FL = NrmLine). The base
    ''' and extra lines with the same DATA_NO and MEI_SEQ become KIHON_ and HOSYO_ columns. When a
    ''' flag is off, constants 0 or '' fill the same column names, so the outer query sees the same
    ''' columns either way.
    ''' </summary>
    Function MakeJoinTblSQL_Bd() As String
        Dim sbSQL As New System.Text.StringBuilder()
        ' The leading blank line keeps this text on a line separate from the header alias that the
        ' caller has already appended.
        sbSQL.AppendLine("")
        sbSQL.AppendLine("INNER JOIN (SELECT ")
        If m_Joken.ReadKihon Then
            ' IsNull turns a missing base line into 0. For example, a normal line with no base
            ' line gives KIHON_KIN 0 rather than NULL.
            sbSQL.AppendLine("  IsNull(Kihon.TANKA, 0) AS KIHON_TANKA, IsNull(Kihon.KIN, 0) AS KIHON_KIN, ")
            sbSQL.AppendLine("  IsNull(Kihon.ZEIOFF, 0) AS KIHON_ZEIOFF, IsNull(Kihon.ZEI, 0) AS KIHON_ZEI, IsNull(Kihon.IKKATUZEI, 0) AS KIHON_IKKATUZEI, ")
            sbSQL.AppendLine("  IsNull(Kihon.GENTANKA, 0) AS KIHON_GENTANKA, ")
            sbSQL.AppendLine("  IsNull(Kihon.GEN_ZEIOFF, 0) AS KIHON_GEN_ZEIOFF, ")
        Else
            sbSQL.AppendLine("  0 AS KIHON_TANKA, 0 AS KIHON_KIN, ")
            sbSQL.AppendLine("  0 AS KIHON_ZEIOFF, 0 AS KIHON_ZEI, 0 AS KIHON_IKKATUZEI, ")
            sbSQL.AppendLine("  0 AS KIHON_GENTANKA, ")
            sbSQL.AppendLine("  0 AS KIHON_GEN_ZEIOFF, ")
        End If
        If m_Joken.ReadHosyo Then
            sbSQL.AppendLine("  IsNull(Hosyo.TANKA, 0) AS HOSYO_TANKA, IsNull(Hosyo.KIN, 0) AS HOSYO_KIN, ")
            sbSQL.AppendLine("  IsNull(Hosyo.ZEIOFF, 0) AS HOSYO_ZEIOFF, IsNull(Hosyo.ZEI, 0) AS HOSYO_ZEI, IsNull(Hosyo.IKKATUZEI, 0) AS HOSYO_IKKATUZEI, ")
            sbSQL.AppendLine("  IsNull(Hosyo.GENTANKA, 0) AS HOSYO_GENTANKA, ")
            sbSQL.AppendLine("  IsNull(Hosyo.GEN_ZEIOFF, 0) AS HOSYO_GEN_ZEIOFF, ")
            sbSQL.AppendLine("  IsNull(Hosyo.KAZEI_CD, '') AS HOSYO_KAZEI_CD, ")
            sbSQL.AppendLine("  IsNull(Hosyo.ZEIRIT, 0) AS HOSYO_ZEIRIT, ")
        Else
            sbSQL.AppendLine("  0 AS HOSYO_TANKA, 0 AS HOSYO_KIN, ")
            sbSQL.AppendLine("  0 AS HOSYO_ZEIOFF, 0 AS HOSYO_ZEI, 0 AS HOSYO_IKKATUZEI, ")
            sbSQL.AppendLine("  0 AS HOSYO_GENTANKA, ")
            sbSQL.AppendLine("  0 AS HOSYO_GEN_ZEIOFF, ")
            sbSQL.AppendLine("  '' AS HOSYO_KAZEI_CD, ")
            sbSQL.AppendLine("  0 AS HOSYO_ZEIRIT, ")
        End If
        ' Normal.* comes last because every column line above ends with a trailing comma.
        sbSQL.AppendLine("  Normal.* ")
        sbSQL.AppendLine(" FROM ")
        ' The Normal subquery has no gstrKaiCd filter of its own. The ON clause of the outer join
        ' to H applies it to B.KAISYA_CD.
        sbSQL.AppendLine("  (SELECT * FROM D12_URI_BD WHERE GYO_SYU_FL = " & genmGyoSyuFl.NrmLine & ") AS Normal ")
        If m_Joken.ReadKihon Then
            sbSQL.AppendLine(" LEFT JOIN ")
            sbSQL.AppendLine("  (SELECT * FROM D12_URI_BD WHERE GYO_SYU_FL = " & genmGyoSyuFl.KihonLine & ") AS Kihon ON ")
            ' The joined line must match both DATA_NO and MEI_SEQ. A normal line without one keeps
            ' a single row, and the IsNull calls above supply zeros.
            sbSQL.AppendLine("  Kihon.DATA_NO = Normal.DATA_NO And Kihon.MEI_SEQ = Normal.MEI_SEQ AND Kihon.KAISYA_CD = '" & gstrKaiCd & "'")
        End If
        If m_Joken.ReadHosyo Then
            sbSQL.AppendLine(" LEFT JOIN ")
            sbSQL.AppendLine("  (SELECT * FROM D12_URI_BD WHERE GYO_SYU_FL = " & genmGyoSyuFl.HosyoLine & ") AS Hosyo ON ")
            sbSQL.AppendLine("  Hosyo.DATA_NO = Normal.DATA_NO And Hosyo.MEI_SEQ = Normal.MEI_SEQ AND Hosyo.KAISYA_CD = '" & gstrKaiCd & "'")
        End If
        sbSQL.AppendLine(") AS B ON " _
        & " B.DATA_NO = H.DATA_NO AND B.KAISYA_CD = '" & gstrKaiCd & "' ")
        sbSQL.AppendLine("")

        Return sbSQL.ToString()
    End Function

    ''' <summary>
    ''' Joins every D12_URI_BD row of the header with no GYO_SYU_FL filter. Base, extra and normal
    ''' lines therefore each appear as separate B rows.
    ''' </summary>
    Function MakeJoinTblSQL_Bd_Zei() As String
        Dim sbSQL As New System.Text.StringBuilder()
        sbSQL.AppendLine("")
        sbSQL.AppendLine("INNER JOIN D12_URI_BD AS B ON " _
                    & " B.DATA_NO = H.DATA_NO And B.KAISYA_CD = '" & gstrKaiCd & "' ")
        sbSQL.AppendLine("")
        Return sbSQL.ToString()
    End Function
    ''' <summary>
    ''' 売消未消込消込フラグ指定の為、未消込金額集計用のワークを作成する
    ''' </summary>
    ''' <returns></returns>
    Function MakeWkTbl_Kesi(ByRef PO_ErrMsg As String) As Integer
        Dim sbSQL As New System.Text.StringBuilder()
        Dim iRet As Integer = -255
        Try
            PO_ErrMsg = ""
            ' The old rows for this gstrTanmatu and gstrKaiCd are deleted first. Without this, the
            ' INSERT below would add duplicate DATA_NO and MEI_SEQ pairs to the previous run's
            ' rows.
            sbSQL.AppendLine("DELETE FROM WLU01_URI_MIKESI WHERE")
            sbSQL.AppendLine(" TANID = '" & gstrTanmatu & "' AND ")
            sbSQL.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")
            If gcnnMain.RunSql(sbSQL.ToString, 0) < 0 Then
                PO_ErrMsg = "売上明細未消込ワークの削除に失敗しました"
                GoTo Exit_Function
            End If
            ' Clears the builder so the INSERT text does not include the DELETE statement.
            sbSQL.Length = 0

            sbSQL.AppendLine("INSERT INTO WLU01_URI_MIKESI (")
            sbSQL.AppendLine(" TANID, KAISYA_CD, ")
            sbSQL.AppendLine(" DATA_NO, ")
            sbSQL.AppendLine(" MEI_SEQ, ")
            sbSQL.AppendLine(" MIKESI_KIN ")
            sbSQL.AppendLine(" ) ")
            sbSQL.AppendLine(" SELECT ")
            sbSQL.AppendLine(" '" & gstrTanmatu & "', ")
            sbSQL.AppendLine(" '" & gstrKaiCd & "', ")
            sbSQL.AppendLine(" Bd.DATA_NO, ")
            sbSQL.AppendLine(" Bd.MEI_SEQ, ")
            sbSQL.AppendLine(" (Bd.KIN - IsNull(KESI.KESI_KIN, 0)) ")
            sbSQL.AppendLine("FROM ")
            '売上B集計：ここから
            sbSQL.AppendLine("/* 売上B集計　ここから */")
            sbSQL.AppendLine("(SELECT ")
            sbSQL.AppendLine(" B.DATA_NO, ")
            sbSQL.AppendLine(" B.MEI_SEQ, ")
            ' The amount depends on H.TAX_PROC_FL. For DenUti it is SUM(KIN); otherwise it is
            ' SUM(ZEIOFF)+SUM(IKKATUZEI). For example, ZEIOFF 1000, IKKATUZEI 100 and KESI_KIN 600
            ' give MIKESI_KIN 500.
            sbSQL.AppendLine(" (CASE H.TAX_PROC_FL WHEN " & genmTaxProcFl.DenUti & " THEN SUM(B.KIN) ELSE (SUM(B.ZEIOFF)+SUM(B.IKKATUZEI)) END) AS KIN ")
            sbSQL.AppendLine("FROM ")
            ' There is no GYO_SYU_FL filter, so every line type sharing DATA_NO and MEI_SEQ is
            ' summed into the same group.
            sbSQL.AppendLine("D12_URI_BD AS B ")
            sbSQL.AppendLine("INNER JOIN D11_URI_HD AS H ON " _
                           & " H.DATA_NO = B.DATA_NO AND H.KAISYA_CD = '" & gstrKaiCd & "' ")
            sbSQL.AppendLine("INNER JOIN M32_TOKSK AS TK ON " _
                       & " TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & gstrKaiCd & "' ")
            sbSQL.AppendLine("INNER JOIN C06_DENKU AS DN ON " _
                       & " DN.DENKU_CD = B.DENKU_CD AND DN.KAISYA_CD = '" & gstrKaiCd & "' ")
            sbSQL.AppendLine("LEFT JOIN M52_HIN AS HN ON " _
                       & " HN.HIN_CD = B.HIN_CD AND HN.KAISYA_CD = '" & gstrKaiCd & "' ")
            sbSQL.AppendLine(" LEFT JOIN M29_TANTO AS TokTN ON")
            sbSQL.AppendLine(" TokTN.TAN_CD = TK.EIG_TNT_CD AND TokTN.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' The text from MakeJokenSQL is placed directly before the B.KAISYA_CD test, so it
            ' must be empty or end with a connector.
            sbSQL.AppendLine("WHERE " & MakeJokenSQL(True, True))
            sbSQL.AppendLine(" B.KAISYA_CD = '" & gstrKaiCd & "' ")
            sbSQL.AppendLine("GROUP BY H.TAX_PROC_FL, B.DATA_NO, B.MEI_SEQ ")
            sbSQL.AppendLine("/* 売上B集計　ここまで */")
            sbSQL.AppendLine(") AS Bd ")

            '--売上未消込取得
            sbSQL.AppendLine("LEFT JOIN ")
            ' Payments are summed per DATA_NO and MEI_SEQ before the join, so a line with several
            ' D16 rows still gives one work row. A line with none uses 0 through IsNull.
            sbSQL.AppendLine("(SELECT DATA_NO, MEI_SEQ, SUM(KESI_KIN) AS KESI_KIN FROM D16_URI_KESI ")
            sbSQL.AppendLine(" WHERE KAISYA_CD = '" & gstrKaiCd & "' ")
            sbSQL.AppendLine(" GROUP BY DATA_NO, MEI_SEQ) ")
            sbSQL.AppendLine(" AS KESI ON KESI.DATA_NO = Bd.DATA_NO AND KESI.MEI_SEQ = Bd.MEI_SEQ ")
            If gcnnMain.RunSql(sbSQL.ToString, 0) < 0 Then
                PO_ErrMsg = "売上明細未消込ワークの更新に失敗しました"
                GoTo Exit_Function
            End If
            iRet = 0
        Catch ex As Exception
            ' Frame 0 is this method, so the message gets the module type and method name
            ' appended. iRet stays -255 on this path.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & sf.GetMethod().ReflectedType.ToString() & ControlChars.CrLf & sf.GetMethod().Name
        End Try
Exit_Function:
        Return iRet
    End Function
    Function GetGokeiData(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        Dim errCd As Com01Def.Com01Err
        Dim returnVal As Integer
        Dim iRet As Integer = -255
        Try
            PO_ErrMsg = ""
            ' The flag is reset on every call so a previous search's value cannot leave the KESI
            ' join in place.
            m_Joken.NeedKesiSyukei = False
            ' The work table is needed unless both KesiAll and KesiZan are True. It has to be
            ' filled before the totals query runs, because that query's KESI join reads it.
            If m_Joken.KesiAll = False OrElse m_Joken.KesiZan = False Then
                '消込もしくは未消込はすべてではなかったら消込を指定した時のみ、
                '明細の集計が必要
                m_Joken.NeedKesiSyukei = True
                If m_Joken.NeedKesiSyukei = True Then
                    returnVal = MakeWkTbl_Kesi(PO_ErrMsg)
                    If returnVal < 0 Then
                        GoTo Exit_Function
                    End If
                End If
            End If

            ' The flag is reset each time so the TP join appears only when the current keys
            ' include 車種 or 軽自動車.
            m_Joken.NeedJoinM57 = False
            If m_Joken.Key(1) = "車種" OrElse m_Joken.Key(2) = "車種" OrElse m_Joken.Key(3) = "車種" _
               OrElse m_Joken.Key(1) = "軽自動車" OrElse m_Joken.Key(2) = "軽自動車" OrElse m_Joken.Key(3) = "軽自動車" Then
                m_Joken.NeedJoinM57 = True
            End If

            If m_Joken.SyukeiGokei = enmSyukei.gokei_zei Then
                errCd = gcnnMain.ExecuteAdapter(MakeGokeiSQL_Zei(), PO_ds, "")
            Else
                errCd = gcnnMain.ExecuteAdapter(MakeGokeiSQL(), PO_ds, "")
            End If
            ' ExecuteAdapter reports failure as a negative Com01Err value, and that case is
            ' treated as a read error.
            If errCd < 0 Then
                PO_ErrMsg = "売上データの読み込みに失敗しました"
                GoTo Exit_Function
            End If

            ' When there are no rows, the naming and value steps are skipped and the call still
            ' returns 0.
            If PO_ds.Tables(0).Rows.Count > 0 Then

                ' These steps run in order on the same first table. The first negative return
                ' stops the chain, and that method's message in PO_ErrMsg is kept.
                returnVal = SetGokei_UtiwakeNm(PO_ds.Tables(0), PO_ErrMsg)
                If returnVal < 0 Then
                    GoTo Exit_Function
                End If
                returnVal = SetGokei_CarSyuNm(PO_ds.Tables(0), PO_ErrMsg)
                If returnVal < 0 Then
                    'メッセージ設定済
                    GoTo Exit_Function
                End If
                returnVal = SetGokei_CarKeiNm(PO_ds.Tables(0), PO_ErrMsg)
                If returnVal < 0 Then
                    'メッセージ設定済
                    GoTo Exit_Function
                End If
                ' The value step follows the same SyukeiGokei branch as the query choice above, so
                ' each result shape is handled by its matching setter.
                If m_Joken.SyukeiGokei = enmSyukei.gokei_zei Then
                    returnVal = SetOtherValue_Zei(PO_ds.Tables(0), PO_ErrMsg)
                Else
                    returnVal = SetOtherValue(PO_ds.Tables(0), PO_ErrMsg)
                End If
                If returnVal < 0 Then
                    GoTo Exit_Function
                End If
            End If

            iRet = 0
        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & sf.GetMethod().ReflectedType.ToString() & ControlChars.CrLf & sf.GetMethod().Name
        End Try

Exit_Function:
        Return iRet
    End Function
End Module
