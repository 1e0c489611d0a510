' Builds and runs the SQL queries for return slips and keeps their print settings. The search
' conditions live in m_Joken. SubMakeJokenSql turns them into a WHERE fragment in the shared
' m_JokenSql, which GetData_Henkyaku_Hyoji wraps to list one distinct row per return date, time,
' customer and site into the Denpyo table and m_dtDenpyo. GetData_Henkyaku_Meisai then takes one
' such row and fetches its detail lines by matching the same eight columns. ReadUnyo_Kyoyu and
' WriteUnyo_Kyoyu load and save the shared print options under program ID DL12 with the same key
' names, so a saved value is read back on the next Initialize.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Text
Imports System.Math
Imports CASTCommon
Imports FarPoint
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Input
Imports FKCOM

Module MDL_DL12_001
	''' <summary>
	''' Shared WHERE fragment that SubMakeJokenSql clears and rebuilds and GetData_Henkyaku_Hyoji
	''' appends, so it holds only the conditions of the last build.
	''' </summary>
	Public m_JokenSql As New System.Text.StringBuilder
    Public m_IkkatuSyukkaNoCSV As String = ""
	''' <summary>
	''' 印字区分
	''' </summary>
	Enum enmFormatType As Integer
		Henkyaku
		ListEnd
	End Enum
	''' <summary>
	''' 印字ゼロ指定
	''' </summary>
	Enum enmInjiDecimalZero
		''' <summary>
		''' The integer values 0, 1 and 2 are what WriteUnyo_Kyoyu saves and ReadUnyo_Kyoyu casts
		''' back, so reordering these members changes the meaning of stored settings.
		''' </summary>
		Nasi
		Zero
		Space
	End Enum
	''' <summary>
	''' Search conditions and print options held in the module-level m_Joken; SokudenSiji, when set,
	''' replaces every other filter in SubMakeJokenSql.
	''' </summary>
	Public Structure Joken
		Public SokudenSiji As String
		Public HenkYmdFr As String
		Public HenkYmdTo As String
		Public Annai As String
		Public SurInjiDecZero As enmInjiDecimalZero
		Public TankaInjiDecZero As enmInjiDecimalZero
		Public injiHanbaiTanka As Boolean
        Public TokskCd As String
        Public GenbaNm_Like As String
        Public JigyouCd As String
        Public TanCd As String
        Public SortTokskCd As Boolean
        Public SokudenPreviewOn As Boolean
		Public Sub Initialize()
			SokudenSiji = ""
			HenkYmdFr = ""
			HenkYmdTo = ""
			Annai = ""
			' Print options are reset before ReadUnyo_Kyoyu, which loads the stored values into
			' m_Joken; the filter fields set after that call are not touched by it.
			SurInjiDecZero = enmInjiDecimalZero.Space
			TankaInjiDecZero = enmInjiDecimalZero.Space
			injiHanbaiTanka = False
            ReadUnyo_Kyoyu()
            TokskCd = ""
            GenbaNm_Like = ""
            ' The office filter starts at the login office only when the shared setting asks for
            ' it; otherwise the empty value adds no office condition.
            If FK01.gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                JigyouCd = FK01.gstrInpJigyou
            Else
                JigyouCd = ""
            End If
            TanCd = ""
            SortTokskCd = False
			SokudenPreviewOn = True
		End Sub
	End Structure
    ''' <summary>
    ''' SQL文字列リテラル用に単一引用符をエスケープ
    ''' </summary>
    Private Function EscapeSql(ByVal value As String) As String
        ' Doubles each single quote so a value stays inside its SQL literal, e.g. ab'c becomes
        ' ab''c; Nothing becomes an empty string.
        If value Is Nothing Then Return ""
        Return value.Replace("'", "''")
    End Function
    ''' <summary>
    ''' 返却書用データ
    ''' </summary>
    ''' <param name="PI_drTaisyo">[IN]対象データを持つDataRow</param>
    ''' <param name="PO_dtMeisai">[OUT]取得データを持つDataTable</param>
    ''' <param name="PO_ErrMsg">[OUT]エラー発生時のメッセージ</param>
    ''' <returns>0:正常、0以外:異常</returns>
    Public Function GetData_Henkyaku_Meisai(ByRef PI_drTaisyo As DataRow, _
                                           ByRef PO_dtMeisai As DataTable, _
                                           ByRef PO_ErrMsg As String) As Integer
        ' Returns 0 on success; intRtn stays -255 when the adapter reports a negative result or an
        ' exception is caught, and PO_ErrMsg then holds the reason. PO_dtMeisai is set only on
        ' success.
        Dim SQL As New StringBuilder
        Dim ds As DataSet
        Dim intRtn As Integer = -255

        Try

            PO_ErrMsg = ""
            SQL.Length = 0
            SQL.AppendLine("SELECT ")
            SQL.AppendLine(" HEN.HENK_YMD, ")
            SQL.AppendLine(" HEN.HENK_TIME, ")
            SQL.AppendLine(" HEN.SYUKKA_DATA_NO, ")
            SQL.AppendLine(" HEN.HENK_DATA_NO, ")
            SQL.AppendLine(" HEN.HENK_SUR, ")
            SQL.AppendLine(" HEN.END_YMD, ")
            SQL.AppendLine(" IsNull(HNS.HIN_SYU_RM, '') AS HIN_SYU_RM, ")
            SQL.AppendLine(" IsNull(HNS.HIN_SYU_BNR, 0) AS HIN_SYU_BNR, ")
            SQL.AppendLine(" IsNull(HAIHEN.HAIHEN_NM, '') AS HENK_KBN_NM, ")
            SQL.AppendLine(" IsNull(UH.DATA_NO, 0) AS DATA_NO, ")
            SQL.AppendLine(" IsNull(UH.JYU_NO, '') AS JYU_NO, ")
            SQL.AppendLine(" IsNull(UH.TOKSK_CD, '') AS TOKSK_CD, ")
            SQL.AppendLine(" IsNull(UH.TOKSK_NM1, '') AS TOKSK_NM1, ")
            SQL.AppendLine(" IsNull(UH.TOKSK_NM2, '') AS TOKSK_NM2, ")
            SQL.AppendLine(" IsNull(UH.GENBA_CD, '') AS GENBA_CD, ")
            SQL.AppendLine(" IsNull(UH.START_YMD, '') AS START_YMD, ")
            SQL.AppendLine(" IsNull(UH.GENBA_NM1, '') AS GENBA_NM1, ")
            SQL.AppendLine(" IsNull(UH.GENBA_NM2, '') AS GENBA_NM2, ")
            SQL.AppendLine(" IsNull(UH.TAN_CD, '') AS TAN_CD, ")
            SQL.AppendLine(" IsNull(UH.POST_NO, '') AS POST_NO, ")
            SQL.AppendLine(" IsNull(UH.ADR1, '') AS ADR1, ")
            SQL.AppendLine(" IsNull(UH.ADR2, '') AS ADR2, ")
            SQL.AppendLine(" IsNull(UH.TELNO, '') AS TELNO, ")
            SQL.AppendLine(" IsNull(UH.DEN_NO, '') AS DEN_NO, ")
            SQL.AppendLine(" IsNull(UB.LINE_NO, 0) AS LINE_NO, ")
            SQL.AppendLine(" IsNull(UB.GYO_SYU_FL, '') AS GYO_SYU_FL, ")
            SQL.AppendLine(" IsNull(UB.HIN_NM1, '') AS HIN_NM1, ")
            SQL.AppendLine(" IsNull(UB.TANKA, 0) AS TANKA, ")
            SQL.AppendLine(" IsNull(UB.ZEIOFF, 0) AS ZEIOFF, ")
            SQL.AppendLine(" IsNull(UB.HENK_YMD, '') AS UB_HENK_YMD, ")
            SQL.AppendLine(" IsNull(UB.LINE_NO, '') AS UB_LINE_NO, ")
            SQL.AppendLine(" IsNull(UB.HIN_CD, '') AS HIN_CD, ")
            SQL.AppendLine(" IsNull(UB.HIN_NM1, '') AS HIN_NM1, ")
            SQL.AppendLine(" IsNull(UB.KIKAKU, '') AS KIKAKU, ")
            SQL.AppendLine(" IsNull(UB.HIN_SYU_CD, '') AS HIN_SYU_CD, ")
            SQL.AppendLine(" IsNull(UB.BIKOU, '') AS BIKOU, ")
            SQL.AppendLine(" IsNull(UB.KIKAN_FROM, '') AS KIKAN_FROM, ")
            SQL.AppendLine(" IsNull(UB.KIKAN_TO, '') AS KIKAN_TO, ")
            SQL.AppendLine(" IsNull(UB.OFF_YMD, '') AS OFF_YMD, ")
            SQL.AppendLine(" IsNull(UB.NISSU, 0) AS NISSU, ")
            SQL.AppendLine(" IsNull(UB.TUKISU, 0) AS TUKISU, ")
            SQL.AppendLine(" IsNull(UB.KIN, 0) AS KIN, ")
            SQL.AppendLine(" IsNull(UB.SUR, 0) AS URI_SUR,")
            SQL.AppendLine(" IsNull(TK.KEISYO_NM, '') AS TOKSK_KEISYO_NM, ")
            ' Lines whose item has no master row get the PropOfHin guarantee type as their
            ' default.
            SQL.AppendLine(" IsNull(HN.HOSYO_TYPE_FL, " & enmHoshouTypeFlg.PropOfHin & ") AS HOSYO_TYPE_FL, ")
            SQL.AppendLine(" CO.KAISYA_NM AS KAISYA_NM, ")
            SQL.AppendLine(" IsNull(JG.JIGYOU_NM, '') AS JIGYOU_NM, ")
            SQL.AppendLine(" IsNull(JG.PRINT_MOJI1, '') AS PRINT_MOJI1, ")
            SQL.AppendLine(" IsNull(JG.PRINT_MOJI2, '') AS PRINT_MOJI2, ")
            SQL.AppendLine(" IsNull(JG.PRINT_MOJI3, '') AS PRINT_MOJI3, ")
            SQL.AppendLine(" IsNull(INS.OUTHIN_CD, '') AS OUTHIN_CD, ")
            SQL.AppendLine(" IsNull(INS.HIN_NM, '') AS OUTHIN_NM1, ")
            SQL.AppendLine(" IsNull(TN.TAN_NM, '') AS TAN_NM, ")
            SQL.AppendLine(" IsNull(TN.TAN_RM, '') AS TAN_RM ")
            SQL.AppendLine("FROM ")
            SQL.AppendLine(" D13_URI_HENKYAK AS HEN ")
            ' Every join is also limited to the login company code, so rows of different companies
            ' are never combined.
            SQL.AppendLine(" LEFT JOIN D11_URI_HD AS UH ON ")
            SQL.AppendLine("  UH.HENK_DATA_NO = HEN.HENK_DATA_NO AND UH.KAISYA_CD = '" & FK01.gstrKaiCd & "'")
            SQL.AppendLine(" LEFT JOIN D12_URI_BD AS UB ON ")
            SQL.AppendLine("  UB.DATA_NO = UH.DATA_NO AND ")
            SQL.AppendLine("  UB.KAISYA_CD = '" & FK01.gstrKaiCd & "'")
            SQL.AppendLine(" LEFT JOIN M02_KAISYA AS CO ON CO.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN M62_HIN_SYU AS HNS ON HNS.HIN_SYU_CD = UB.HIN_SYU_CD AND HNS.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN M32_TOKSK AS TK ON TK.TOKSK_CD = UH.TOKSK_CD AND TK.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = UH.TAN_CD AND TN.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN M52_HIN AS HN ON HN.HIN_CD = UB.HIN_CD AND HN.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN M09_TOKSK_HIN_INSATU AS INS ON INS.TOKSK_CD = UH.TOKSK_CD AND INS.HIN_CD = UB.HIN_CD AND INS.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS JG ON JG.JIGYOU_CD = UH.JIGYOU_CD AND JG.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            ' The return kind name comes through the order detail line: UB points to JB by order
            ' data number and sequence, and JB.HENK_KBN picks the M37 row carrying the UstSiire
            ' flag.
            SQL.AppendLine(" LEFT JOIN D07_JYU_BD AS JB ON JB.GYO_SYU_FL = " & enmDetailGyoSyuFlg.Meisai & " AND JB.JDATA_NO = UB.JDATA_NO AND JB.JMEI_SEQ = UB.JMEI_SEQ AND JB.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            SQL.AppendLine(" LEFT JOIN M37_HAIHEN AS HAIHEN ON " _
                         & " HAIHEN.HAIHEN_FL = " & enmHaihenFlg.UstSiire _
                         & " AND HAIHEN.HAIHEN_CD = JB.HENK_KBN" _
                         & " AND HAIHEN.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            SQL.AppendLine("WHERE ")
            ' Conditions on UB columns drop rows where the UB join found nothing, so only
            ' detail-type sale lines are returned, and lines with RENT_MEIS_TYPE -1 are excluded.
            SQL.AppendLine(" UB.RENT_MEIS_TYPE <> -1 ")
            SQL.AppendLine(" AND UB.GYO_SYU_FL = " & enmDetailGyoSyuFlg.Meisai & " ")
            ' The next eight conditions match the same columns GetData_Henkyaku_Hyoji returns, so
            ' passing one of its Denpyo rows selects exactly that slip's lines; name columns use N
            ' literals for Unicode text.
            SQL.AppendLine(" AND UH.TOKSK_CD = '" & EscapeSql(CType(PI_drTaisyo("TOKSK_CD"), String).Trim) & "'")
            SQL.AppendLine(" AND UH.TOKSK_NM1 = N'" & EscapeSql(CType(PI_drTaisyo("TOKSK_NM1"), String).Trim) & "'")
            SQL.AppendLine(" AND UH.TOKSK_NM2 = N'" & EscapeSql(CType(PI_drTaisyo("TOKSK_NM2"), String).Trim) & "'")
            SQL.AppendLine(" AND UH.GENBA_CD = '" & EscapeSql(CType(PI_drTaisyo("GENBA_CD"), String).Trim) & "'")
            SQL.AppendLine(" AND UH.GENBA_NM1 = N'" & EscapeSql(CType(PI_drTaisyo("GENBA_NM1"), String).Trim) & "'")
            SQL.AppendLine(" AND UH.GENBA_NM2 = N'" & EscapeSql(CType(PI_drTaisyo("GENBA_NM2"), String).Trim) & "'")
            SQL.AppendLine(" AND HEN.HENK_YMD = '" & EscapeSql(CType(PI_drTaisyo("HENK_YMD"), String).Trim) & "'")
            SQL.AppendLine(" AND HEN.HENK_TIME = '" & EscapeSql(CType(PI_drTaisyo("HENK_TIME"), String).Trim) & "'")
            ' Only line numbers below gunyTAX_LAST_LINE_NO are kept, so lines at or after that
            ' number are left off the slip.
            SQL.AppendLine(" AND UB.LINE_NO < " & gunyTAX_LAST_LINE_NO & " ")
            SQL.AppendLine(" AND HEN.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            SQL.AppendLine(" ORDER BY ")
            ' Sorted by sale data number and then line number, so each sale's lines stay together
            ' in entry order.
            SQL.AppendLine(" IsNull(UH.DATA_NO, 0) ASC, ")
            SQL.AppendLine(" IsNull(UB.LINE_NO, 0) ASC ")

            ds = New DataSet
            If FK01.gcnnMain.ExecuteAdapter(SQL.ToString, ds, "") < 0 Then
                PO_ErrMsg = "出力用返却データの読み込みに失敗しました"
                Exit Try
            End If

            PO_dtMeisai = ds.Tables(0)

            intRtn = 0

        Catch ex As Exception
            ' Frame 0 of a new stack trace is this method itself, so the message names this method
            ' rather than the place the exception was thrown.
            Dim stkFrame As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                & stkFrame.GetMethod.ReflectedType.ToString & vbCrLf _
                & stkFrame.GetMethod.Name
        End Try

        Return intRtn

    End Function
	''' <summary>
	''' 条件部sql文作成
	''' </summary>
    Public Function SubMakeJokenSql(ByVal PI_IsMeisaiSQL As Boolean, ByRef PO_ErrMsg As String) As Integer

        ' Cleared first because m_JokenSql is module-level and would otherwise keep fragments from
        ' an earlier call.
        m_JokenSql.Length = 0
        Dim intRtn As Integer = -255

        With m_Joken
            ' Each fragment ends with AND, so the caller must append one more condition. With only
            ' HenkYmdFr set, the result reads HEN.HENK_YMD >= 'value' AND, and
            ' GetData_Henkyaku_Hyoji completes it with the company code.
            If Not .SokudenSiji = "" Then
                ' An underscore in the instruction value becomes a space before it is matched
                ' against MNT_YMD, e.g. A_B is compared as 'A B'. No other filter is added in this
                ' branch.
                m_JokenSql.AppendLine(" HEN.MNT_YMD = '" & EscapeSql(.SokudenSiji.Replace("_", " ")) & "' AND ")
            Else
                If Not m_Joken.HenkYmdFr = "" Then
                    m_JokenSql.AppendLine(" HEN.HENK_YMD >= '" & EscapeSql(m_Joken.HenkYmdFr) & "' AND ")
                End If
                If Not m_Joken.HenkYmdTo = "" Then
                    m_JokenSql.AppendLine(" HEN.HENK_YMD <= '" & EscapeSql(m_Joken.HenkYmdTo) & "' AND ")
                End If
                If Not .TokskCd.Trim = "" Then
                    m_JokenSql.AppendLine(" UH.TOKSK_CD = '" & EscapeSql(.TokskCd.Trim) & "' AND ")
                End If

                If Not .GenbaNm_Like = "" Then
                    ' Lowering both sides makes the match case-insensitive, and the surrounding
                    ' percent signs find the text anywhere in either site name line.
                    m_JokenSql.AppendLine(" (LOWER(UH.GENBA_NM1) LIKE LOWER(N'%" & EscapeSql(.GenbaNm_Like) & "%') OR " _
                        & " LOWER(UH.GENBA_NM2) LIKE LOWER(N'%" & EscapeSql(.GenbaNm_Like) & "%')) AND ")
                End If

                If Not .JigyouCd = "" Then
                    m_JokenSql.AppendLine(" UH.JIGYOU_CD = '" & EscapeSql(.JigyouCd) & "' AND ")
                End If

                If Not .TanCd = "" Then
                    m_JokenSql.AppendLine(" UH.TAN_CD = '" & EscapeSql(.TanCd) & "' AND ")
                End If

                intRtn = 0
            End If
        End With

        Return intRtn

    End Function
	''' <summary>
	''' 返却書表示用取得SQL
	''' </summary>
	''' <param name="PO_ds">[OUT]取得データセット</param>
	''' <param name="PO_ErrMsg">[OUT]エラー時に呼出元に返すメッセージ</param>
	''' <returns>0:正常、0以外:異常</returns>
    Public Function GetData_Henkyaku_Hyoji(ByRef PO_ds As DataSet, _
                                           ByRef PO_ErrMsg As String) As Integer
        ' Returns 0 on success and -255 with a message otherwise; on success the rows are also
        ' kept in m_dtDenpyo.
        Dim SQL As New System.Text.StringBuilder
        Dim intRtn As Integer = -255

        Try
            PO_ErrMsg = ""
            SQL.Length = 0
            ' DISTINCT collapses the return records to one row per slip: return date and time plus
            ' customer and site code and names.
            SQL.AppendLine("SELECT DISTINCT ")
            SQL.AppendLine(" HEN.HENK_YMD ")
            SQL.AppendLine(" , HEN.HENK_TIME ")
            SQL.AppendLine(" , IsNull(UH.TOKSK_CD, '') AS TOKSK_CD ")
            SQL.AppendLine(" , IsNull(UH.TOKSK_NM1, '') AS TOKSK_NM1 ")
            SQL.AppendLine(" , IsNull(UH.TOKSK_NM2, '') AS TOKSK_NM2 ")
            SQL.AppendLine(" , IsNull(UH.GENBA_CD, '') AS GENBA_CD ")
            SQL.AppendLine(" , IsNull(UH.GENBA_NM1, '') AS GENBA_NM1 ")
            SQL.AppendLine(" , IsNull(UH.GENBA_NM2, '') AS GENBA_NM2 ")
            SQL.AppendLine("FROM ")
            SQL.AppendLine(" D13_URI_HENKYAK AS HEN ")
            SQL.AppendLine(" LEFT JOIN D11_URI_HD AS UH ON ")
            SQL.AppendLine("  UH.HENK_DATA_NO = HEN.HENK_DATA_NO AND UH.KAISYA_CD = '" & FK01.gstrKaiCd & "'")
            SQL.AppendLine("WHERE ")
            ' The return value of SubMakeJokenSql is not checked; whatever fragment it built is
            ' inserted here, and the company condition that follows closes its trailing AND.
            SubMakeJokenSql(False, PO_ErrMsg)
            SQL.Append(m_JokenSql)
            SQL.AppendLine(" HEN.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            SQL.AppendLine(" ORDER BY ")
            ' Newest returns come first, then rows are ordered by customer and site.
            SQL.AppendLine(" HEN.HENK_YMD DESC ")
            SQL.AppendLine(" , HEN.HENK_TIME DESC ")
            SQL.AppendLine(" , IsNull(UH.TOKSK_CD, '')  ASC  ")
            SQL.AppendLine(" , IsNull(UH.TOKSK_NM1, '')  ASC ")
            SQL.AppendLine(" , IsNull(UH.TOKSK_NM2, '')  ASC  ")
            SQL.AppendLine(" , IsNull(UH.GENBA_CD, '')  ASC  ")
            SQL.AppendLine(" , IsNull(UH.GENBA_NM1, '')  ASC  ")
            SQL.AppendLine(" , IsNull(UH.GENBA_NM2, '')  ASC  ")

            Try
                ' Removes a Denpyo table left by an earlier search so the adapter fills a fresh
                ' one; the empty Catch covers the first call, when Remove throws because no such
                ' table exists.
                PO_ds.Tables.Remove("Denpyo")
            Catch ex As Exception

            End Try
			If FK01.gcnnMain.ExecuteAdapter(SQL.ToString, PO_ds, "Denpyo") < 0 Then
				PO_ErrMsg = "返却データの読み込みに失敗しました"
				Exit Try
			End If

			' The slip list is kept in this module-level table for the rest of the program to
			' read.
			m_dtDenpyo = PO_ds.Tables("Denpyo")

			intRtn = 0

		Catch ex As Exception
			Dim frame As StackFrame = New StackTrace().GetFrame(0)

			PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
				& frame.GetMethod.ReflectedType.ToString & vbCrLf _
				& frame.GetMethod.Name
		End Try

		Return intRtn

	End Function
	''' <summary>
	''' 共有設定読込
	''' </summary>
	Public Sub ReadUnyo_Kyoyu()
        ' Every error, including strErrMsg from the loader, is ignored; a setting that cannot be
        ' read leaves the current value in m_Joken.
        Dim strErrMsg As String = ""
        Try
            Dim strWORK As String = ""
            '-----------------------------------------
            FK01_GetUnyoInfoOne("DL12", "", "ANNAI", strWORK, strErrMsg, "", "", "")
            m_Joken.Annai = strWORK.Trim
            '-----------------------------------------
            strWORK = ""
            FK01_GetUnyoInfoOne("DL12", "", "SUR_INJI_DEC_ZERO", strWORK, strErrMsg, "", "", "")
            Try
                ' CInt fails on an empty or non-numeric value, and the inner Catch then keeps the
                ' previous option; a stored 1 maps to Zero.
                m_Joken.SurInjiDecZero = CInt(strWORK)
            Catch ex As Exception

            End Try
            '-----------------------------------------
            strWORK = ""
            FK01_GetUnyoInfoOne("DL12", "", "TANKA_INJI_DEC_ZERO", strWORK, strErrMsg, "", "", "")
            Try
                m_Joken.TankaInjiDecZero = CInt(strWORK)
            Catch ex As Exception

            End Try
            '-----------------------------------------
            strWORK = ""
            FK01_GetUnyoInfoOne("DL12", "", "INJI_HANBAI_TANKA", strWORK, strErrMsg, "", "", "")
            ' Only an exact 0 turns selling-price printing off; an empty or missing value turns it
            ' on.
            If strWORK = "0" Then
                m_Joken.injiHanbaiTanka = False
            Else
                m_Joken.injiHanbaiTanka = True
            End If

            '-----------------------------------------

        Catch ex As Exception
        End Try
    End Sub
	''' <summary>
	''' 共有設定書込
	''' </summary>
	Public Sub WriteUnyo_Kyoyu()
        ' Writes the same four keys that ReadUnyo_Kyoyu reads, each under program ID DL12;
        ' failures are ignored.
        Dim strErrMsg As String = ""
        Try
            Dim PI_PgId, PI_DspNo As String
            Dim PI_SubNo, PI_KomNo, PI_Value As String
            '-----------------------------------------
            PI_PgId = "DL12"
            PI_DspNo = ""
            PI_SubNo = "ANNAI"
            FK01_WriteUnyoInfo(PI_PgId, PI_DspNo, PI_SubNo, m_Joken.Annai, strErrMsg, True, True, "", "", "", "")
            '-----------------------------------------
            PI_PgId = "DL12"
            PI_DspNo = ""
            PI_SubNo = "SUR_INJI_DEC_ZERO"
            ' Enums are stored as their integer, e.g. Space is saved as 2, which matches the CInt
            ' read-back.
            PI_Value = CInt(m_Joken.SurInjiDecZero).ToString
            FK01_WriteUnyoInfo(PI_PgId, PI_DspNo, PI_SubNo, PI_Value, strErrMsg, True, True, "", "", "", "")
            '-----------------------------------------
            PI_PgId = "DL12"
            PI_DspNo = ""
            PI_SubNo = "TANKA_INJI_DEC_ZERO"
            PI_Value = CInt(m_Joken.TankaInjiDecZero).ToString
            FK01_WriteUnyoInfo(PI_PgId, PI_DspNo, PI_SubNo, PI_Value, strErrMsg, True, True, "", "", "", "")
            '-----------------------------------------
            If m_Joken.injiHanbaiTanka = True Then
                PI_PgId = "DL12"
                PI_DspNo = ""
                PI_SubNo = "INJI_HANBAI_TANKA"
                PI_Value = "1"
                FK01_WriteUnyoInfo(PI_PgId, PI_DspNo, PI_SubNo, PI_Value, strErrMsg, True, True, "", "", "", "")
            Else
                PI_PgId = "DL12"
                PI_DspNo = ""
                PI_SubNo = "INJI_HANBAI_TANKA"
                PI_Value = "0"
                FK01_WriteUnyoInfo(PI_PgId, PI_DspNo, PI_SubNo, PI_Value, strErrMsg, True, True, "", "", "", "")
            End If
            '-----------------------------------------

        Catch ex As Exception
        End Try

    End Sub
End Module
