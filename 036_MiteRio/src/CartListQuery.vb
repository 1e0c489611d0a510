' Builds one SQL query over App_BB11_CartList, left-joined to the M32, M29, M28, M20, M52 and M37
' master tables, runs it and fills the caller's DataSet with the rows. The filters come from the
' module-level m_Joken structure, so a caller sets its fields before calling GetCartList. Every
' master join is limited to the company code in gstrKaiCd. The result is 0 on success, and -255
' when the adapter call fails or an exception is thrown; the reason is then in PO_ErrMsg.
Option Explicit On

Module CartListQuery

    ''' <summary>
    ''' Shared filter state that GetCartList reads. Each field left empty, or never set, adds no
    ''' condition, because VB string comparison treats Nothing the same as "".
    ''' </summary>
    Public m_Joken As Joken
    Public Structure Joken
        Dim TokskCdFrom As String       '得意先コード(開始)
        Dim TokskCdTo As String         '得意先コード(終了)
        Dim HtuYmdFrom As String        '発注日(開始)
        Dim HtuYmdTo As String          '発注日(終了)
        Dim StartYmdFrom As String    '運送日(開始)
        Dim StartYmdTo As String      '運送日(終了)
        ''' <summary>
        ''' Matched as a substring of HTU_NO through LIKE '%value%', not as an exact match.
        ''' </summary>
        Dim HtuNoAimam As String      '発注番号(曖昧)

        '初期化
        Public Sub Initialize()
            ' Resets every field to "", which turns off every optional filter in GetCartList.
            Me.TokskCdFrom = ""
            Me.TokskCdTo = ""
            Me.HtuYmdFrom = ""
            Me.HtuYmdTo = ""
            Me.StartYmdFrom = ""
            Me.StartYmdTo = ""
            Me.HtuNoAimam = ""
        End Sub

    End Structure

    'SQL文字列リテラル用に単一引用符をエスケープする
    Private Function SqlText(ByVal value As String) As String
        ' Doubles each single quote so that a value can sit inside a '...' SQL literal, e.g. ab'c
        ' becomes ab''c. Other characters pass through unchanged.
        Return Replace(value, "'", "''")
    End Function

    ''' <summary>
    ''' カートリスト(BotB受注インポート用)情報の取得
    ''' </summary>
    ''' <remarks>該当するレコードがない場合は 0 件の DataSet を返す</remarks>
    Public Function GetCartList(ByRef PO_ds As DataSet _
                                , ByRef PO_ErrMsg As String) As Integer

        Dim strSQL As String = ""
        ' Stays -255 unless the adapter call succeeds; both failure paths jump to STP_EXIT without
        ' changing it.
        Dim Rtn As Integer = -255

        ' The same key feeds both ROW_NUMBER and the final ORDER BY, so ROW_NO runs 1..n in the
        ' order the rows are returned. The leading space is needed because the string is appended
        ' straight after "ORDER BY".
        Dim key As String = " CL.TOKSK_CD,CL.HTU_YMD,CL.HTU_NO,CL.USER_NAME,CL.RECORD_NO"

        Try
            PO_ErrMsg = ""
            strSQL = ""
            strSQL &= "SELECT  "
            ' PARTITION BY 1 puts all rows in a single partition, so the numbering is continuous
            ' across customers.
            strSQL &= "ROW_NUMBER() OVER (PARTITION BY 1 ORDER BY" & key & " ) AS ROW_NO, "
            ' The enum value is concatenated as a bare number (2), so every row gets the constant
            ' SYORI_FL = 2.
            strSQL &= enmSyoriFl.Torikomi & " AS SYORI_FL, "

            strSQL &= "ISNULL(CL.TOKSK_CD,'') AS TOKSK_CD, "
            strSQL &= "ISNULL(M32.TOKSK_RM,'') AS TOKSK_RM, "
            strSQL &= "ISNULL(CL.HTU_YMD,'') AS HTU_YMD, "
            strSQL &= "ISNULL(CL.HTU_NO,'') AS HTU_NO, "
            strSQL &= "ISNULL(CL.USER_NAME,'') AS USER_NAME, "
            strSQL &= "ISNULL(CL.USER_MAIL,'') AS USER_MAIL, "

            ' Slashes are removed, so a stored YYYY/MM/DD comes out as YYYYMMDD. HAIT_YMD on the
            ' next line is always an empty string.
            strSQL &= "REPLACE(ISNULL(CL.START_YMD,''),'/','') AS START_YMD, "
            strSQL &= "'' AS HAIT_YMD, "

            strSQL &= "ISNULL(CL.HAIT_KBN,'') AS HAIT_KBN, "
            strSQL &= "ISNULL(M37.HAIHEN_NM,'') AS HAIT_KBN_NM, "
            strSQL &= "ISNULL(CL.HENK_KBN,'') AS HENK_KBN, "
            strSQL &= "ISNULL(CL.RECORD_NO,'') AS RECORD_NO, "
            strSQL &= "ISNULL(CL.HIN_CD,'') AS HIN_CD, "
            strSQL &= "ISNULL(CL.OUTHIN_NM,'') AS HIN_NM, "
            strSQL &= "CASE WHEN ISNULL(M52.TANPIN_FL,0) = 1 THEN '単品' ELSE '' END AS Hin_TANPIN_NM, "
            ' A NULL code becomes 0 and, like any code other than the six listed, falls through to
            ' '販売'.
            strSQL &= "CASE WHEN ISNULL(CL.HIN_SYU_BNR,0) = '101' THEN '一括' "
            strSQL &= " WHEN ISNULL(CL.HIN_SYU_BNR,0) = '102' THEN '日極一括'  "
            strSQL &= " WHEN ISNULL(CL.HIN_SYU_BNR,0) = '111' THEN '日極'  "
            strSQL &= " WHEN ISNULL(CL.HIN_SYU_BNR,0) = '121' THEN '月極'  "
            strSQL &= " WHEN ISNULL(CL.HIN_SYU_BNR,0) = '141' THEN '月極日割'  "
            strSQL &= " WHEN ISNULL(CL.HIN_SYU_BNR,0) = '151' THEN '月極切替'  "
            strSQL &= " ELSE '販売' END HIN_SYU_BNR_NM, "
            strSQL &= "REPLACE(ISNULL(CL.HENK_YMD,''),'/','') AS HENK_YMD, "
            strSQL &= "ISNULL(CL.SUR,0) AS SUR, "
            strSQL &= "ISNULL(CL.TANI_NM,'') AS TANI_NM, "

            strSQL &= "CL.TANKA_NUKI AS TANKA, "

            ' Unit suffix for the price, keyed on the same codes as HIN_SYU_BNR_NM: '/日' for 102
            ' and 111, '/月' for 121, 141 and 151, and empty otherwise.
            strSQL &= "CASE WHEN ISNULL(CL.HIN_SYU_BNR,0) = '101' THEN '' "
            strSQL &= " WHEN ISNULL(CL.HIN_SYU_BNR,0) = '102' THEN '/日'  "
            strSQL &= " WHEN ISNULL(CL.HIN_SYU_BNR,0) = '111' THEN '/日'  "
            strSQL &= " WHEN ISNULL(CL.HIN_SYU_BNR,0) = '121' THEN '/月'  "
            strSQL &= " WHEN ISNULL(CL.HIN_SYU_BNR,0) = '141' THEN '/月'  "
            strSQL &= " WHEN ISNULL(CL.HIN_SYU_BNR,0) = '151' THEN '/月'  "
            strSQL &= " ELSE '' END TANKA_TANI, "

            strSQL &= "CL.KIN_NUKI AS KIN, "

            strSQL &= "CL.TANKA_NUKI_KIHON AS TANKA_NUKI_KIHON, "
            strSQL &= "CL.TANKA_NUKI_HOSYO AS TANKA_NUKI_HOSYO, "
            strSQL &= "CL.TANKA_HIWARI_NUKI AS TANKA_HIWARI_NUKI , "
            strSQL &= "CL.KIRIKAE_NISSU AS KIRIKAE_NISSU, "
            strSQL &= "CL.HOSYO_NISSU AS HOSYO_NISSU, "

            strSQL &= "ISNULL(CL.GENBA_CD,'') AS GENBA_CD, "
            strSQL &= "ISNULL(CL.GENBA_NM1,'') AS GENBA_NM1, "
            strSQL &= "ISNULL(CL.GENBA_NM2,'') AS GENBA_NM2, "
            strSQL &= "ISNULL(CL.GOTANTOU,'') AS GOTANTOU, "
            strSQL &= "ISNULL(CL.TEL1 ,'') AS TEL1 , "

            strSQL &= "CL.GOKEI_SORYO_NUKI AS SORYO_KIN, "

            strSQL &= "ISNULL(CL.SORYO_KAZEI_URICD,'') AS SORYO_KAZEI_URICD, "
            strSQL &= "ISNULL(CL.SORYO_ZEIRIT,0) AS SORYO_ZEIRIT, "

            ' The Tok_ and Hin_ aliases match field names in typSpdHideFld. Hin_HOSYO_TYPE_FL
            ' defaults to 1, as typSpdHideFld.Initialize does.
            strSQL &= "ISNULL(M32.EIG_TNT_CD,'') AS Tok_EIG_TNT_CD, "
            strSQL &= "ISNULL(M32.TOKSK_NM1,'') AS Tok_TOKSK_NM1, "
            strSQL &= "ISNULL(M32.TOKSK_NM2,'') AS Tok_TOKSK_NM2, "
            strSQL &= "ISNULL(M32.GENKAKE_FL,0) AS Tok_GENKAKE_FL, "
            strSQL &= "ISNULL(M32.SIME_TYPE,0) AS Tok_SIME_TYPE, "
            strSQL &= "ISNULL(M32.SIME_YMD1,'') AS Tok_SIME_YMD1, "
            strSQL &= "CL.TAX_PROC_FL AS TAX_PROC_FL, "
            strSQL &= "ISNULL(M32.KNG_HSU_FL,0) AS Tok_KNG_HSU_FL, "
            strSQL &= "CL.TAX_HSU_FL AS TAX_HSU_FL, "
            strSQL &= "ISNULL(M28.BUKA_CD,'') AS Tok_BUKA_CD, "
            strSQL &= "ISNULL(M28.JIGYOU_CD,'') AS Tok_JIGYOU_CD, "
            strSQL &= "ISNULL(M52.ZAIKO_YOUHI,0) AS Hin_ZAIKO_YOUHI, "
            strSQL &= "ISNULL(M20.SOUKO_CD,'') AS Hin_SOUKO_CD, "
            strSQL &= "ISNULL(CL.HIN_SYU_BNR,'') AS HIN_SYU_BNR, "
            strSQL &= "ISNULL(CL.HIN_SYU_CD,'') AS HIN_SYU_CD, "
            strSQL &= "ISNULL(CL.KAZEI_URICD,'') AS KAZEI_URICD, "
            strSQL &= "ISNULL(CL.ZEIRIT,0) AS ZEIRIT, "
            strSQL &= "ISNULL(CL.KAZEI_URICD_HOSYO,'') AS KAZEI_URICD_HOSYO, "
            strSQL &= "ISNULL(CL.ZEIRIT_HOSYO,0) AS ZEIRIT_HOSYO, "
            strSQL &= "ISNULL(M52.GENKA_HOU,0) AS Hin_GENKA_HOU, "
            strSQL &= "ISNULL(M52.HGEN_TNK_NUKI,0) AS Hin_HGEN_TNK_NUKI, "
            strSQL &= "ISNULL(M52.HGEN_TNK_NUKI_HI,0) AS Hin_HGEN_TNK_NUKI_HI, "
            strSQL &= "ISNULL(M52.HGEN_TNK_NUKI_TUKI,0) AS Hin_HGEN_TNK_NUKI_TUKI, "
            strSQL &= "ISNULL(M52.HOSYO_TYPE_FL,1) AS Hin_HOSYO_TYPE_FL,"
            strSQL &= "ISNULL(M52.HOSYO_RITU,0) AS Hin_HOSYO_RITU, "

            ' From here the list repeats aliases already selected above, this time with NULL
            ' replaced by 0 or ''. TANKA_HIWARI_NUKI reappears as TANKA_HIWARI, the name used in
            ' typSpdHideFld.
            strSQL &= "ISNULL(CL.KIN_NUKI,0) AS KIN, "

            strSQL &= "ISNULL(CL.TANKA_NUKI_KIHON,0) AS TANKA_NUKI_KIHON, "
            strSQL &= "ISNULL(CL.TANKA_NUKI_HOSYO,0) AS TANKA_NUKI_HOSYO, "
            strSQL &= "ISNULL(CL.TANKA_HIWARI_NUKI,0) AS TANKA_HIWARI, "
            strSQL &= "ISNULL(CL.KIRIKAE_NISSU,0) AS KIRIKAE_NISSU, "
            strSQL &= "ISNULL(CL.HOSYO_NISSU,0) AS HOSYO_NISSU, "

            strSQL &= "ISNULL(CL.HAIT_KBN,'') AS HAIT_KBN, "
            strSQL &= "ISNULL(CL.GENBA_CD,'') AS GENBA_CD, "
            strSQL &= "ISNULL(CL.GENBA_NM1,'') AS GENBA_NM1, "
            strSQL &= "ISNULL(CL.GENBA_NM2,'') AS GENBA_NM2, "
            strSQL &= "ISNULL(CL.GOTANTOU,'') AS GOTANTOU, "
            strSQL &= "ISNULL(CL.TEL1,'') AS TEL1, "
            strSQL &= "ISNULL(CL.HENK_KBN,'') AS HENK_KBN "

            ' The joins chain M32 on TOKSK_CD, M29 on M32.EIG_TNT_CD, M28 on M29.BUKA_CD and M20
            ' on M28.JIGYOU_CD. All of them are LEFT JOINs, so a missing master row keeps the cart
            ' row and yields the ISNULL defaults.
            strSQL &= "FROM App_BB11_CartList AS CL "
            strSQL &= "LEFT JOIN M32_TOKSK AS M32 ON  "
            strSQL &= "M32.TOKSK_CD = CL.TOKSK_CD AND  "
            strSQL &= "M32.KAISYA_CD = '" & SqlText(gstrKaiCd) & "' "
            strSQL &= "LEFT JOIN M29_TANTO AS M29 ON "
            strSQL &= "M29.TAN_CD = M32.EIG_TNT_CD AND   "
            strSQL &= "M29.KAISYA_CD = '" & SqlText(gstrKaiCd) & "' "
            strSQL &= "LEFT JOIN M28_BUKA AS M28 ON  "
            strSQL &= "M28.BUKA_CD = M29.BUKA_CD AND "
            strSQL &= "M28.KAISYA_CD = '" & SqlText(gstrKaiCd) & "' "
            strSQL &= "LEFT JOIN M20_JIGYOUSYO AS M20 ON  "
            strSQL &= "M20.JIGYOU_CD = M28.JIGYOU_CD AND "
            strSQL &= "M20.KAISYA_CD = '" & SqlText(gstrKaiCd) & "' "
            strSQL &= "LEFT JOIN M52_HIN AS M52 ON  "
            strSQL &= "M52.HIN_CD = CL.HIN_CD AND "
            strSQL &= "M52.KAISYA_CD = '" & SqlText(gstrKaiCd) & "' "
            strSQL &= "LEFT JOIN M37_HAIHEN AS M37 ON  "
            strSQL &= "M37.HAIHEN_CD = CL.HAIT_KBN AND "
            ' Only M37 rows with HAIHEN_FL = 0 can supply HAIT_KBN_NM.
            strSQL &= "M37.HAIHEN_FL = 0 AND "
            strSQL &= "M37.KAISYA_CD = '" & SqlText(gstrKaiCd) & "' "

            ' Each optional condition ends in "AND ", and the fixed conditions after the With
            ' block close the chain, so the WHERE clause stays valid whichever filters are set.
            strSQL &= "WHERE  "

            With m_Joken
                ' The From/To bounds are inclusive string comparisons. Either side may be given
                ' alone to make a one-sided range.
                If .TokskCdFrom <> "" Then
                    strSQL &= "CL.TOKSK_CD >= '" & SqlText(.TokskCdFrom) & "' AND "
                End If
                If .TokskCdTo <> "" Then
                    strSQL &= "CL.TOKSK_CD <= '" & SqlText(.TokskCdTo) & "' AND "
                End If
                If .HtuYmdFrom <> "" Then
                    strSQL &= "CL.HTU_YMD >= '" & SqlText(.HtuYmdFrom) & "' AND "
                End If
                If .HtuYmdTo <> "" Then
                    strSQL &= "CL.HTU_YMD <= '" & SqlText(.HtuYmdTo) & "' AND "
                End If
                If .StartYmdFrom <> "" Then
                    ' The column is compared after its slashes are removed, so StartYmdFrom and
                    ' StartYmdTo must be given as YYYYMMDD. HTU_YMD, by contrast, is compared as
                    ' stored.
                    strSQL &= "REPLACE(CL.START_YMD,'/','') >= '" & SqlText(.StartYmdFrom) & "' AND "
                End If
                If .StartYmdTo <> "" Then
                    strSQL &= "REPLACE(CL.START_YMD,'/','') <= '" & SqlText(.StartYmdTo) & "' AND "
                End If
                If .HtuNoAimam <> "" Then
                    ' SqlText leaves % and _ as they are, so they act as LIKE wildcards inside
                    ' HtuNoAimam.
                    strSQL &= "CL.HTU_NO LIKE  '%" & SqlText(.HtuNoAimam) & "%' AND "
                End If
            End With

            ' These conditions are always applied: rows with an empty customer code, HTU_NO or
            ' RECORD_NO are dropped, and only STATE = 2 (enmSyoriFl.Torikomi) is read.
            strSQL &= "CL.TOKSK_CD <> '' AND  "
            strSQL &= "CL.STATE = " & enmSyoriFl.Torikomi & " AND "
            strSQL &= "CL.HTU_NO <> '' AND  "
            strSQL &= "CL.RECORD_NO <>''  "
            strSQL &= "ORDER BY  "
            strSQL &= key & " "

            ' A negative return counts as failure; PO_ds is passed ByRef for the adapter to fill.
            If gcnnMain.ExecuteAdapter(strSQL.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "カートリスト(BotBオプション用)の取得に失敗しました"
                GoTo STP_EXIT
            End If

            Rtn = 0

        Catch ex As Exception
            ' GetFrame(0) of a new StackTrace is this method itself, so the message names
            ' GetCartList and its module, not the frame that threw.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod().Name
            GoTo STP_EXIT
        End Try

STP_EXIT:

        Return Rtn

    End Function

End Module
