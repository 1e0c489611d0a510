' Builds SQL text by string concatenation and runs it through m_Com01.RunSql to write the
' D06_JYU_HD header table and the D07_JYU_BD body table. Text values pass through
' Com06.Com06_ForSql before being wrapped in quotes, while numbers and flags are appended bare.
' Each method presets its result to -255; every error branch and the Catch block leave it there
' with a message in PO_ErrMsg, and only the final Return yields Success. The full header update
' derives its shipping flag, total and line count from the body rows in PI_HdStruct.Bd. The other
' methods take their values directly from arguments or globals.
Option Strict Off
Option Explicit On

Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields
Imports GrapeCity.Win.Editors.ComponentModel
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win
Imports System.Data.SqlTypes

Partial Public Class CLS_D06_Jyu

    '-------------------------------------------------------------------------------
    '受注データヘッダの更新
    '
    '   引数 PI_HdStruct       : 更新内容
    '        PI_MntYmd         : メンテ日付
    '        PO_ERRMsg         : ERR時、ｴﾗｰﾒｯｾｰｼﾞ
    '
    '       戻り   0:OK 　<0:NG 
    '-------------------------------------------------------------------------------
    Public Function Update_D06_JYU_HD(ByRef PI_HdStruct As gtypJyuHd, PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer

        Dim lngKensu As Integer
        ' Preset failure code. Each Exit Function below, and the Catch path, return -255 with a
        ' message, so callers can test for a negative result.
        Update_D06_JYU_HD = -255
        Dim lngRtn As Com01Def.Com01Err
        Dim strSQL As New Text.StringBuilder
        Dim lngUpdCnt As Integer
        Dim lngCnt As Integer
        Dim blnSyukkaAllFl As Boolean


        Try

            PO_ErrMsg = ""

            strSQL.Length = 0

            strSQL.AppendLine("UPDATE D06_JYU_HD SET ")

            ' JYU_NO and MIT_NO are trimmed and then left-padded with spaces to nine characters,
            ' so "12345" is stored as four spaces followed by "12345". The body insert pads its
            ' order and estimate numbers the same way.
            strSQL.AppendLine(" JYU_NO = '" & Com06.Com06_ForSql(PI_HdStruct.JYU_NO.Trim.PadLeft(9), False) & "', ")
            ' Numeric and flag members are concatenated without quotes, so their string form
            ' becomes the SQL literal as it is.
            strSQL.AppendLine(" MDATA_NO = " & PI_HdStruct.MDATA_NO & ", ")
            strSQL.AppendLine(" MIT_NO = '" & Com06.Com06_ForSql(PI_HdStruct.MIT_NO.Trim.PadLeft(9), False) & "', ")
            strSQL.AppendLine(" SETL_YMD = '" & Com06.Com06_ForSql(PI_HdStruct.SETL_YMD, False) & "', ")
            strSQL.AppendLine(" DEN_YMD = '" & Com06.Com06_ForSql(PI_HdStruct.DEN_YMD, False) & "', ")
            strSQL.AppendLine(" START_YMD = '" & Com06.Com06_ForSql(PI_HdStruct.START_YMD, False) & "', ")
            strSQL.AppendLine(" HAIT_YMD = '" & Com06.Com06_ForSql(PI_HdStruct.HAIT_YMD, False) & "', ")
            strSQL.AppendLine(" HAIT_TIME = '" & Com06.Com06_ForSql(PI_HdStruct.HAIT_TIME, False) & "', ")
            strSQL.AppendLine(" TOKSK_CD = '" & Com06.Com06_ForSql(PI_HdStruct.TOKSK_CD, False) & "', ")
            ' Columns written with an N'' prefix are sent as Unicode literals (names, phone,
            ' person, memo). Plain '' columns carry codes, dates and the file path.
            strSQL.AppendLine(" TOKSK_NM1 = N'" & Com06.Com06_ForSql(PI_HdStruct.TOKSK_NM1, False) & "', ")
            strSQL.AppendLine(" TOKSK_NM2 = N'" & Com06.Com06_ForSql(PI_HdStruct.TOKSK_NM2, False) & "', ")
            strSQL.AppendLine(" GENBA_CD = '" & Com06.Com06_ForSql(PI_HdStruct.GENBA_CD, False) & "', ")
            strSQL.AppendLine(" GENBA_NM1 = N'" & Com06.Com06_ForSql(PI_HdStruct.GENBA_NM1, False) & "', ")
            strSQL.AppendLine(" GENBA_NM2 = N'" & Com06.Com06_ForSql(PI_HdStruct.GENBA_NM2, False) & "', ")
            strSQL.AppendLine(" TELNO = N'" & Com06.Com06_ForSql(PI_HdStruct.TELNO, False) & "', ")
            strSQL.AppendLine(" GOTANTOU = N'" & Com06.Com06_ForSql(PI_HdStruct.GOTANTOU, False) & "', ")
            strSQL.AppendLine(" TOKSK_TNO = N'" & Com06.Com06_ForSql(PI_HdStruct.TOKSK_TNO, False) & "', ")
            strSQL.AppendLine(" GENKAKE_FL = " & PI_HdStruct.GENKAKE_FL & ", ")
            strSQL.AppendLine(" SIME_TYPE = " & PI_HdStruct.SIME_TYPE & ", ")
            strSQL.AppendLine(" TAX_PROC_FL = " & PI_HdStruct.TAX_PROC_FL & ", ")
            strSQL.AppendLine(" TAN_CD = '" & Com06.Com06_ForSql(PI_HdStruct.TAN_CD, False) & "', ")
            strSQL.AppendLine(" BUKA_CD = '" & Com06.Com06_ForSql(PI_HdStruct.BUKA_CD, False) & "', ")
            strSQL.AppendLine(" JIGYOU_CD = '" & Com06.Com06_ForSql(PI_HdStruct.JIGYOU_CD, False) & "', ")
            strSQL.AppendLine(" KENMEI = N'" & Com06.Com06_ForSql(PI_HdStruct.KENMEI, False) & "', ")
            strSQL.AppendLine(" TEKI_CD = '" & Com06.Com06_ForSql(PI_HdStruct.TEKI_CD, False) & "', ")
            strSQL.AppendLine(" TEKI_NM = N'" & Com06.Com06_ForSql(PI_HdStruct.TEKI_NM, False) & "', ")
            strSQL.AppendLine(" MEMO = N'" & Com06.Com06_ForSql(PI_HdStruct.MEMO, False) & "', ")
            strSQL.AppendLine(" FILE_PATH = '" & Com06.Com06_ForSql(PI_HdStruct.FILE_PATH, False) & "', ")
            strSQL.AppendLine(" CHECK_FL = " & PI_HdStruct.CHECK_FL & ", ")
            strSQL.AppendLine(" DENHA_FL = " & PI_HdStruct.DENHA_FL & ", ")  'Add 2016/01/23
            strSQL.AppendLine(" HOSYO_FROM_FL = " & PI_HdStruct.HOSYO_FROM_FL & ", ")

            '出荷Allフラグの設定
            blnSyukkaAllFl = True
            ' blnSyukkaAllFl starts True and the counters start at zero. With an empty Bd the
            ' header therefore gets SYUKKA_ALL_FL = 1, TOTAL_KIN = 0 and LINE_CNT = 0.
            lngUpdCnt = 0
            'Add Start 2019/02/01
            Dim decTotalKin As Decimal = 0
            'Add End  2019/02/01
            For lngCnt = 0 To PI_HdStruct.Bd.Count - 1
                ' Rows whose KousinSiji is Del are skipped entirely and change none of the three
                ' values. Rows with DelChk set still enter, but each inner test excludes them.
                If PI_HdStruct.Bd(lngCnt).KousinSiji <> enmKouSiji.Del Then
                    ' The flag drops to False as soon as one live row (DelChk False) is not fully
                    ' shipped, except rows with DENKU_CD "490", which never block it. Example:
                    ' rows All, not-All with code "490", and All keep it True. One not-All row
                    ' with any other code makes it False.
                    If PI_HdStruct.Bd(lngCnt).SYUKKA_FL <> FKDef.genmSyukkaFl.All And PI_HdStruct.Bd(lngCnt).DelChk = False And PI_HdStruct.Bd(lngCnt).DENKU_CD <> "490" Then       'UPD 2016/02/08
                        blnSyukkaAllFl = False
                    End If
                    'Add Start 2019/02/01
                    If PI_HdStruct.Bd(lngCnt).DelChk = False Then
                        ' Adds the tax-excluded amount and lump-sum tax of the row itself plus
                        ' those of its KihonLine and HosyoLine sub-lines. Example: row 1000 + 80,
                        ' KihonLine 500 + 40, HosyoLine 0 + 0 adds 1620 to the total.
                        decTotalKin += PI_HdStruct.Bd(lngCnt).ZEIOFF + PI_HdStruct.Bd(lngCnt).IKKATUZEI + PI_HdStruct.Bd(lngCnt).KihonLine.ZEIOFF + PI_HdStruct.Bd(lngCnt).KihonLine.IKKATUZEI + PI_HdStruct.Bd(lngCnt).HosyoLine.ZEIOFF + PI_HdStruct.Bd(lngCnt).HosyoLine.IKKATUZEI
                    End If
                    'Add End  2019/02/01
                    '2018/11/01 修正 行数は削除行を含めない（削除行数を含める意味がないため） start -----
                    If PI_HdStruct.Bd(lngCnt).DelChk = False Then
                        ' A live row counts when its DENKU_CD is "991", whatever its LINE_NO. Any
                        ' other row counts only when its LINE_NO is below
                        ' FK01.gunyTAX_LAST_LINE_NO. Example: if that limit were 100, non-991 rows
                        ' at LINE_NO 5 and 100 add 1, and a "991" row at 100 adds another.
                        If PI_HdStruct.Bd(lngCnt).DENKU_CD = "991" Then
                            lngUpdCnt = lngUpdCnt + 1
                        ElseIf PI_HdStruct.Bd(lngCnt).LINE_NO < FK01.gunyTAX_LAST_LINE_NO Then
                            lngUpdCnt = lngUpdCnt + 1
                        End If
                        '2018/11/01 修正 行数は削除行を含めない（削除行数を含める意味がないため） end -------
                    End If
                End If
            Next
            ' The Boolean is written as the integer 1 or 0.
            strSQL.AppendLine(" SYUKKA_ALL_FL = " & If(blnSyukkaAllFl = True, 1, 0) & ", ")
            'Add Start 2019/02/01
            strSQL.AppendLine(" TOTAL_KIN = " & decTotalKin & ", ")
            'Add End  2019/02/01
            strSQL.AppendLine(" LINE_CNT = " & lngUpdCnt & ", ")
            ' The program ID is fixed at 'D11' here and in the other writers. The PC name comes
            ' from the global FK01.gstrTanmatuName.
            strSQL.AppendLine(" MNT_PG_ID = 'D11', ")
            strSQL.AppendLine(" MNT_PC_NM = '" & Com06.Com06_ForSql(FK01.gstrTanmatuName, False) & "', ")
            strSQL.AppendLine(" MNT_YMD = '" & Com06.Com06_ForSql(PI_MntYmd, False) & "', ")
            ' MNT_YMD and CHG_YMD both receive the same PI_MntYmd value.
            strSQL.AppendLine(" CHG_YMD = '" & Com06.Com06_ForSql(PI_MntYmd, False) & "', ")
            strSQL.AppendLine(" INPMAN = '" & Com06.Com06_ForSql(PI_HdStruct.INPMAN, False) & "', ")
            ' CNTER is incremented on the server on each update. As the last SET item it carries
            ' no trailing comma, which keeps the statement valid before WHERE.
            strSQL.AppendLine(" CNTER = (CNTER + 1) ")

            strSQL.AppendLine("WHERE ")
            ' The row is found by JDATA_NO plus KAISYA_CD. JYU_NO sits in the SET list, so this
            ' statement can rewrite it rather than match on it.
            strSQL.AppendLine(" JDATA_NO = " & PI_HdStruct.JDATA_NO & " AND ")
            strSQL.AppendLine(" KAISYA_CD = '" & Com06.Com06_ForSql(PI_HdStruct.KAISYA_CD, False) & "' ")

            ' RunSql returns a Com01Err status, and lngKensu is then read as the number of rows
            ' the statement reported.
            lngRtn = m_Com01.RunSql(strSQL.ToString, lngKensu)
            Select Case lngRtn
                Case Com01Def.Com01Err.Success
                    ' Success with zero rows means no header matched JDATA_NO and KAISYA_CD. It is
                    ' reported as "no data to update" and the result stays -255.
                    If lngKensu = 0 Then
                        PO_ErrMsg = "更新データがありませんでした。" & vbCrLf &
                                    "(受注データヘッダ　データNo[" & PI_HdStruct.JDATA_NO & "])"
                        Exit Function
                    End If
                ' LockErr gets its own "being processed elsewhere" message, and every other status
                ' falls to the generic failure text. Both name JDATA_NO.
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" & vbCrLf &
                                "(受注データヘッダ　データNo[" & PI_HdStruct.JDATA_NO & "])"
                    Exit Function
                Case Else
                    PO_ErrMsg = "受注データヘッダの更新に失敗しました。" & vbCrLf &
                                "(受注データヘッダ　データNo[" & PI_HdStruct.JDATA_NO & "])"
                    Exit Function
            End Select

            Return Com01Def.Com01Err.Success

        Catch ex As Exception
            ' Frame 0 of a fresh StackTrace is this method. The message therefore ends with the
            ' declaring type and the method name, and the result stays -255.
            Dim stFrame As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        stFrame.GetMethod.ReflectedType.ToString & vbCrLf &
                         stFrame.GetMethod.Name
        End Try

    End Function


    '-------------------------------------------------------------------------------
    '受注データヘッダの削除
    '
    '   引数   PI_KaisyaCd    :　会社コード
    '          PI_JDataNo     : 受注データ№					
    '          PO_ERRMsg      : ERR時、ｴﾗｰﾒｯｾｰｼﾞ
    '
    '       戻り   0:OK 　<0:NG 
    '-------------------------------------------------------------------------------
    Public Function Delete_D06_JYU_HD(PI_KaisyaCd As String, PI_JDataNo As Integer, ByRef PO_ErrMsg As String) As Integer

        ' Same -255 preset as the header update; only the final Return replaces it.
        Delete_D06_JYU_HD = -255

        Try
            PO_ErrMsg = ""

            Dim lngRtn As Com01Def.Com01Err
            Dim strSQL As String

            strSQL = ""
            strSQL = strSQL & "DELETE FROM D06_JYU_HD "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " JDATA_NO = " & PI_JDataNo & " AND "
            strSQL = strSQL & " KAISYA_CD = '" & Com06.Com06_ForSql(PI_KaisyaCd, False) & "' "

            ' Passes 0 instead of a count variable, so the number of deleted rows is never
            ' checked. Deleting a header that does not exist still returns Success, unlike
            ' Update_D06_JYU_HD, which fails on zero rows. Only D06_JYU_HD is touched here.
            lngRtn = m_Com01.RunSql(strSQL.ToString, 0)
            Select Case lngRtn
                Case Com01Def.Com01Err.Success
                ' Success needs no action. Lock and other failures reuse the update wording of the
                ' header methods.
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" & vbCrLf &
                                "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                    Exit Function
                Case Else
                    PO_ErrMsg = "受注データヘッダの更新に失敗しました。" & vbCrLf &
                                "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                    Exit Function
            End Select

            Return Com01Def.Com01Err.Success

        Catch ex As Exception
            Dim stFrame As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        stFrame.GetMethod.ReflectedType.ToString & vbCrLf &
                         stFrame.GetMethod.Name
        End Try

    End Function

    '-------------------------------------------------------------------------------
    '受注データヘッダの出荷ALLフラグ更新
    '
    '   引数   PI_KaisyaCd     : 会社コード
    '          PI_JDataNo      : 受注ﾃﾞｰﾀ№
    '          PI_MntYmd       : メンテ日付
    '          PO_ERRMsg       : ERR時、ｴﾗｰﾒｯｾｰｼﾞ
    '
    '       戻り   0:OK 　<0:NG 
    '-------------------------------------------------------------------------------
    Public Function Update_D06_JYU_HD_SyukkaAllFl(PI_KaisyaCd As String, PI_JDataNo As Integer, PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer

        Dim lngKensu As Integer
        Update_D06_JYU_HD_SyukkaAllFl = -255
        Dim lngRtn As Com01Def.Com01Err
        Dim strSQL As New Text.StringBuilder


        Try

            PO_ErrMsg = ""

            strSQL.Length = 0

            strSQL.AppendLine("UPDATE D06_JYU_HD SET ")

            ' Clears SYUKKA_ALL_FL to 0 unconditionally, without looking at any body rows, whereas
            ' Update_D06_JYU_HD derives the flag from Bd.
            strSQL.AppendLine(" SYUKKA_ALL_FL = 0, ")
            strSQL.AppendLine(" MNT_PG_ID = 'D11', ")
            strSQL.AppendLine(" MNT_PC_NM = '" & Com06.Com06_ForSql(FK01.gstrTanmatuName, False) & "', ")
            strSQL.AppendLine(" MNT_YMD = '" & Com06.Com06_ForSql(PI_MntYmd, False) & "', ")
            strSQL.AppendLine(" CHG_YMD = '" & Com06.Com06_ForSql(PI_MntYmd, False) & "', ")
            ' INPMAN comes from the global FK01.gstrInpMan rather than from a structure. This is
            ' the last SET item, and CNTER is not incremented by this statement.
            strSQL.AppendLine(" INPMAN = '" & Com06.Com06_ForSql(FK01.gstrInpMan, False) & "' ")

            strSQL.AppendLine("WHERE ")
            strSQL.AppendLine(" JDATA_NO = " & PI_JDataNo & " AND ")
            strSQL.AppendLine(" KAISYA_CD = '" & Com06.Com06_ForSql(PI_KaisyaCd, False) & "' ")

            ' lngKensu receives the count, but the Success branch does not test it, so zero
            ' matched rows still returns Success.
            lngRtn = m_Com01.RunSql(strSQL.ToString, lngKensu)
            Select Case lngRtn
                Case Com01Def.Com01Err.Success
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" & vbCrLf &
                                "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                    Exit Function
                Case Else
                    PO_ErrMsg = "受注データヘッダの更新に失敗しました。" & vbCrLf &
                                "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                    Exit Function
            End Select

            Return Com01Def.Com01Err.Success

        Catch ex As Exception
            Dim stFrame As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        stFrame.GetMethod.ReflectedType.ToString & vbCrLf &
                         stFrame.GetMethod.Name
        End Try

    End Function


    '-------------------------------------------------------------------------------
    '受注データボディ(通常行)の追加
    '
    '   引数   PI_KaisyaCd    : 会社ｺｰﾄﾞ
    '          PI_JDataNo     : 受注ﾃﾞｰﾀ№
    '          PI_JyuNo       : 受注№
    '          PI_BdStruct    : 追加内容
    '          PI_MntYmd      : メンテ日付
    '          PO_ERRMsg      : ERR時、ｴﾗｰﾒｯｾｰｼﾞ
    '
    '       戻り   0:OK 　<0:NG 
    '-------------------------------------------------------------------------------
    Public Function Insert_D07_JYU_BD_NrmLine(PI_KaisyaCd As String, PI_JDataNo As Integer, PI_JyuNo As String, ByRef PI_BdStruct As gtypJyuBd, PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer

        ' Preset failure code, replaced only by the final Return Success.
        Insert_D07_JYU_BD_NrmLine = -255
        Dim lngRtn As Com01Def.Com01Err
        Dim strSQL As New Text.StringBuilder

        Try

            PO_ErrMsg = ""

            strSQL.Length = 0

            ' The column list and the VALUES list are matched by position only. Adding, removing
            ' or reordering a column needs the same change in both halves, or values land in the
            ' wrong columns.
            strSQL.AppendLine("INSERT INTO D07_JYU_BD (")
            strSQL.AppendLine(" KAISYA_CD, ")
            strSQL.AppendLine(" JDATA_NO, ")
            strSQL.AppendLine(" JYU_NO, ")
            strSQL.AppendLine(" JMEI_SEQ, ")
            strSQL.AppendLine(" LINE_NO, ")
            strSQL.AppendLine(" MDATA_NO, ")
            strSQL.AppendLine(" MIT_NO, ")
            strSQL.AppendLine(" GYO_SYU_FL, ")
            strSQL.AppendLine(" DENKU_CD, ")
            strSQL.AppendLine(" SYUKKA_FL, ")
            strSQL.AppendLine(" SOUKO_CD, ")
            strSQL.AppendLine(" HIN_CD, ")
            strSQL.AppendLine(" HIN_NM1, ")
            strSQL.AppendLine(" KIKAKU, ")
            strSQL.AppendLine(" HIN_SYU_CD, ")
            strSQL.AppendLine(" KAZEI_CD, ")
            strSQL.AppendLine(" ZEIRIT, ")
            strSQL.AppendLine(" SUR, ")
            strSQL.AppendLine(" TANI_NM, ")
            strSQL.AppendLine(" TANKA, ")
            strSQL.AppendLine(" TANKA_HIWARI, ")
            strSQL.AppendLine(" KIRIKAE_NISSU, ")
            strSQL.AppendLine(" KIN, ")
            strSQL.AppendLine(" ZEIOFF, ")
            strSQL.AppendLine(" ZEI, ")
            strSQL.AppendLine(" IKKATUZEI, ")
            strSQL.AppendLine(" GENTANKA, ")
            strSQL.AppendLine(" GENKA, ")
            strSQL.AppendLine(" GEN_ZEIOFF, ")
            strSQL.AppendLine(" GEN_ZEI, ")
            strSQL.AppendLine(" HAIT_KBN, ")
            strSQL.AppendLine(" HENK_KBN, ")
            strSQL.AppendLine(" HENK_YMD, ")
            strSQL.AppendLine(" TUKISU, ")
            strSQL.AppendLine(" NISSU, ")
            strSQL.AppendLine(" ODOMETER_START, ")
            strSQL.AppendLine(" HOSYO_NISSU, ")
            strSQL.AppendLine(" BIKOU, ")
            strSQL.AppendLine(" SIRSK_CD, ")
            strSQL.AppendLine(" SET_OYAKO_FL, ")
            strSQL.AppendLine(" CHECK_MK, ")
            strSQL.AppendLine(" B_MIT_NO, ")
            strSQL.AppendLine(" B_HTU_NO, ")
            strSQL.AppendLine(" B_RECORD_NO, ")
            strSQL.AppendLine(" B_KIBOU_NOUKI_YMD, ")
            strSQL.AppendLine(" B_MIT_YMD, ")
            strSQL.AppendLine(" B_HTU_YMD, ")
            strSQL.AppendLine(" B_USER_NAME, ")
            strSQL.AppendLine(" B_USER_MAIL, ")
            strSQL.AppendLine(" MNT_PG_ID, ")
            strSQL.AppendLine(" MNT_PC_NM, ")
            strSQL.AppendLine(" TRK_YMD, ")
            strSQL.AppendLine(" MNT_YMD, ")
            strSQL.AppendLine(" CHG_YMD, ")
            strSQL.AppendLine(" INPMAN, ")
            strSQL.AppendLine(" CNTER ")
            strSQL.AppendLine(") VALUES (")
            strSQL.AppendLine(" '" & Com06.Com06_ForSql(PI_KaisyaCd, False) & "', ")
            strSQL.AppendLine(" " & PI_JDataNo & ", ")
            ' The order number is trimmed and left-padded to nine characters, matching how
            ' Update_D06_JYU_HD writes JYU_NO.
            strSQL.AppendLine(" '" & Com06.Com06_ForSql(PI_JyuNo.Trim.PadLeft(9), False) & "', ")
            strSQL.AppendLine(" " & PI_BdStruct.JMEI_SEQ & ", ")
            strSQL.AppendLine(" " & PI_BdStruct.LINE_NO & ", ")
            strSQL.AppendLine(" " & PI_BdStruct.MDATA_NO & ", ")
            strSQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.MIT_NO.Trim.PadLeft(9), False) & "', ")
            ' GYO_SYU_FL is fixed at 0 for this normal-line insert. The same 0 appears as the
            ' line-type value in every error message below.
            strSQL.AppendLine(" " & 0 & ", ")
            strSQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.DENKU_CD, False) & "', ")
            '本部倉庫(手入力代行見積書OCR)対応　2021/04/07 追加 start ---
            If PI_BdStruct.DENKU_CD = "961" Or PI_BdStruct.DENKU_CD = "971" Or PI_BdStruct.DENKU_CD = "490" Then
                ' For DENKU_CD "961", "971" or "490", SYUKKA_FL is forced to 1 whatever the
                ' structure holds. Other codes store PI_BdStruct.SYUKKA_FL as given.
                strSQL.AppendLine(" " & 1 & ", ")     '外部見積(OCR)経由では更新しない
            Else
                strSQL.AppendLine(" " & PI_BdStruct.SYUKKA_FL & ", ")
            End If

            '本部倉庫(手入力代行見積書OCR)対応　2021/04/07 追加 end -----
            strSQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.SOUKO_CD, False) & "', ")
            strSQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.HIN_CD, False) & "', ")
            strSQL.AppendLine(" N'" & Com06.Com06_ForSql(PI_BdStruct.HIN_NM1, False) & "', ")
            strSQL.AppendLine(" N'" & Com06.Com06_ForSql(PI_BdStruct.KIKAKU, False) & "', ")
            strSQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.HIN_SYU_CD, False) & "', ")
            strSQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.KAZEI_CD, False) & "', ")
            strSQL.AppendLine(" " & PI_BdStruct.ZEIRIT & ", ")
            strSQL.AppendLine(" " & PI_BdStruct.SUR & ", ")
            strSQL.AppendLine(" N'" & Com06.Com06_ForSql(PI_BdStruct.TANI_NM, False) & "', ")
            strSQL.AppendLine(" " & PI_BdStruct.TANKA & ", ")
            strSQL.AppendLine(" " & PI_BdStruct.TANKA_HIWARI & ", ")
            ' KIRIKAE_NISSU is derived, not read from the structure. It is 0 when TANKA_HIWARI is
            ' 0, which avoids dividing by zero. Otherwise it is TANKA / TANKA_HIWARI rounded up:
            ' 10000 / 3000 = 3.33 gives 4, and 9000 / 3000 gives 3.
            If PI_BdStruct.TANKA_HIWARI = 0 Then
                strSQL.AppendLine(" 0, ")
            Else
                ' Convert.ToInt32 throws OverflowException when the rounded quotient is outside
                ' the Int32 range. That exception is caught below and the result stays -255.
                strSQL.AppendLine(" " & Convert.ToInt32(Math.Ceiling(PI_BdStruct.TANKA / PI_BdStruct.TANKA_HIWARI)) & ", ")
            End If
            strSQL.AppendLine(" " & PI_BdStruct.KIN & ", ")
            strSQL.AppendLine(" " & PI_BdStruct.ZEIOFF & ", ")
            strSQL.AppendLine(" " & PI_BdStruct.ZEI & ", ")
            strSQL.AppendLine(" " & PI_BdStruct.IKKATUZEI & ", ")
            strSQL.AppendLine(" " & PI_BdStruct.GENTANKA & ", ")
            strSQL.AppendLine(" " & PI_BdStruct.GENKA & ", ")
            strSQL.AppendLine(" " & PI_BdStruct.GEN_ZEIOFF & ", ")
            strSQL.AppendLine(" " & PI_BdStruct.GEN_ZEI & ", ")
            strSQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.HAIT_KBN, False) & "', ")
            strSQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.HENK_KBN, False) & "', ")     '2015/10/13 変更入力値のままを登録するよう修正
            strSQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.HENK_YMD, False) & "', ")
            strSQL.AppendLine(" " & PI_BdStruct.TUKISU & ", ")
            strSQL.AppendLine(" " & PI_BdStruct.NISSU & ", ")
            strSQL.AppendLine(" " & PI_BdStruct.ODOMETER_START & ", ")
            strSQL.AppendLine(" " & PI_BdStruct.HOSYO_NISSU & ", ")
            strSQL.AppendLine(" N'" & Com06.Com06_ForSql(PI_BdStruct.BIKOU, False) & "', ")
            strSQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.SIRSK_CD, False) & "', ")
            strSQL.AppendLine(" " & PI_BdStruct.SET_OYAKO_FL & ", ")

            'Add Start 2020/03/13
            strSQL.AppendLine(" " & PI_BdStruct.CHECK_MK & ", ")
            'Add End  2020/03/13
            '本部倉庫(手入力代行見積書OCR)対応　2021/04/07 追加 start ---
            strSQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.B_MIT_NO, False) & "', ")
            strSQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.B_HTU_NO, False) & "', ")
            strSQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.B_RECORD_NO, False) & "', ")
            strSQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.B_KIBOU_NOUKI_YMD, False) & "', ")
            strSQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.B_MIT_YMD, False) & "', ")
            strSQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.B_HTU_YMD, False) & "', ")
            strSQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.B_USER_NAME, False) & "', ")
            strSQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.B_USER_MAIL, False) & "', ")
            '本部倉庫(手入力代行見積書OCR)対応　2021/04/07 追加 end -----
            strSQL.AppendLine(" 'D11', ")
            strSQL.AppendLine(" '" & Com06.Com06_ForSql(FK01.gstrTanmatuName, False) & "', ")
            ' TRK_YMD, MNT_YMD and CHG_YMD all receive PI_MntYmd, so a new row's registration and
            ' maintenance dates are identical.
            strSQL.AppendLine(" '" & Com06.Com06_ForSql(PI_MntYmd, False) & "', ")
            strSQL.AppendLine(" '" & Com06.Com06_ForSql(PI_MntYmd, False) & "', ")
            strSQL.AppendLine(" '" & Com06.Com06_ForSql(PI_MntYmd, False) & "', ")
            strSQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.INPMAN, False) & "', ")
            ' CNTER starts at 0 for a new row. The full header update increments its header
            ' counter by 1 per update.
            strSQL.AppendLine(" " & 0 & " ")
            strSQL.AppendLine(") ")


            ' No count variable is passed, so success depends only on the returned status.
            lngRtn = m_Com01.RunSql(strSQL.ToString, 0)
            Select Case lngRtn
                Case Com01Def.Com01Err.Success
                ' PrKeyErr means a row with the same primary key already exists. The message
                ' identifies the row by JDATA_NO, JMEI_SEQ and line type 0, and the result stays
                ' -255.
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" & vbCrLf &
                                "(受注データボディ　データNo[" & PI_JDataNo & "]　明細SEQ[" & PI_BdStruct.JMEI_SEQ & "]　行種類フラグ[" & 0 & "])"
                    Exit Function
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" & vbCrLf &
                                "(受注データボディ　データNo[" & PI_JDataNo & "]　明細SEQ[" & PI_BdStruct.JMEI_SEQ & "]　行種類フラグ[" & 0 & "])"
                    Exit Function
                Case Else
                    PO_ErrMsg = "受注データボディの追加に失敗しました。" & vbCrLf &
                                "(受注データボディ　データNo[" & PI_JDataNo & "]　明細SEQ[" & PI_BdStruct.JMEI_SEQ & "]　行種類フラグ[" & 0 & "])"
                    Exit Function
            End Select

            Return Com01Def.Com01Err.Success

        Catch ex As Exception
            Dim stFrame As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        stFrame.GetMethod.ReflectedType.ToString & vbCrLf &
                         stFrame.GetMethod.Name
        End Try

    End Function

End Class
