' Builds and runs literal SQL that writes rows of the D07_JYU_BD table. One method inserts a row
' with a caller-given line-kind flag, and the other updates an existing row whose flag is
' NotHitumoku. Each method assembles its statement in a StringBuilder, passes text values through
' Com06_ForSql, and hands the result to m_Com01.RunSql, which returns a Com01Err status and an
' affected-row count. Both methods return -255 unless the statement finishes with Normal status,
' in which case they return 0; on failure PO_ErrMsg holds a Japanese message naming the row, or
' the exception text plus the method name. The insert starts CNTER at 0 and stamps all three date
' columns with one date, while the update increments CNTER and leaves TRK_YMD as stored.
Option Strict Off
Option Explicit On

Imports System.Text
Partial Public Class CLS_D06_Jyu

    '********************************************************************************
    '　機能：受注データボディ(D07_JYU_BD)(通常行)を追加する
    '　引数：(INP)PI_KaisyaCd   ：会社コード
    '　　　：(INP)PI_JDataNo    ：受注データNo
    '　　　：(INP)PI_JyuNo      ：受注No
    '　　　：(INP)PI_BdStruct   ：受注データボディの１レコードデータ
    '　　　：(INP)PI_GyoSyuFl   : 行種類フラグ
    '　　　：(INP)PI_Bd2Struct  ：受注データボディ２の１レコードデータ
    '　　　：(INP)PI_MntYmd     ：保守年月日(今日の日付)
    '　　　：(OUT)PO_ErrMsg     ：エラーMSG
    '  戻り値：0:正常、0以外:異常 
    '********************************************************************************
    Public Function Insert_D07_JYU_BD_SubLine _
    (ByVal PI_KaisyaCd As String, ByVal PI_JDataNo As Integer, ByVal PI_JyuNo As String, _
     ByRef PI_BdStruct As gtypJyuBd, _
     ByVal PI_GyoSyuFl As genmGyoSyuFl, ByRef PI_Bd2Struct As gtypJyuBd2, _
     ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String _
    ) As Integer

        ' The result stays -255 unless the statement runs with Normal status, so every exception
        ' or database error path returns nonzero without any further assignment.
        Insert_D07_JYU_BD_SubLine = -255

        Try
            Dim strSQL As New StringBuilder()
            Dim RecCnt As Integer 'レコードカウント
            Dim Err As Com01Def.Com01Err

            ' PO_ErrMsg is cleared first so a caller that reuses the variable sees an empty
            ' message on success.
            PO_ErrMsg = ""
            strSQL.Length = 0

            ' Columns are listed here and values follow below in the same order, one value line
            ' per column (56 each). Adding or removing a column means changing both lists at
            ' matching positions; otherwise the INSERT fails or stores values in the wrong
            ' columns.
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
            ' Text values go through Com06_ForSql and are wrapped in single quotes, while numeric
            ' fields such as PI_JDataNo are concatenated unquoted as their string form.
            strSQL.AppendLine(" '" & Com06_ForSql(PI_KaisyaCd, False) & "', ")
            strSQL.AppendLine(" " & PI_JDataNo & ", ")
            ' Trim then PadLeft(9) right-aligns the number in a nine-character field with leading
            ' spaces, e.g. " 123 " becomes six spaces plus "123". A value already longer than nine
            ' characters is kept whole, and a Nothing value makes Trim throw, which lands in the
            ' Catch and returns -255.
            strSQL.AppendLine(" '" & Com06_ForSql(PI_JyuNo.Trim.PadLeft(9), False) & "', ")
            strSQL.AppendLine(" " & PI_BdStruct.JMEI_SEQ & ", ")
            strSQL.AppendLine(" " & PI_BdStruct.LINE_NO & ", ")
            strSQL.AppendLine(" " & PI_BdStruct.MDATA_NO & ", ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_BdStruct.MIT_NO.Trim.PadLeft(9), False) & "', ")
            ' The enum is written as its underlying number, so the stored GYO_SYU_FL is whatever
            ' line kind the caller passes, unlike the update below, which only touches NotHitumoku
            ' rows.
            strSQL.AppendLine(" " & PI_GyoSyuFl & ", ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_BdStruct.DENKU_CD, False) & "', ")
            strSQL.AppendLine(" " & PI_BdStruct.SYUKKA_FL & ", ")
            '2020/01/21 保守で、補償見積とリンクをはった瞬間に倉庫コードが H3 になっていた 以後ここは固定長にする
            strSQL.AppendLine(" '', ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_BdStruct.HIN_CD, False) & "', ")
            ' The item name and, two values later, the item kind code are chosen by the same flag:
            ' KihonLine gives N'基本料' with '061', and every other flag gives N'補償料' with '062'.
            ' KIKAKU between them is always empty.
            If PI_GyoSyuFl = genmGyoSyuFl.KihonLine Then
                strSQL.AppendLine(" N'基本料', ")
            Else
                strSQL.AppendLine(" N'補償料', ")
            End If
            strSQL.AppendLine(" '', ")
            If PI_GyoSyuFl = genmGyoSyuFl.KihonLine Then
                strSQL.AppendLine(" '061', ")
            Else
                strSQL.AppendLine(" '062', ")
            End If
            ' From here the tax class, rate, unit price, amount, tax and cost fields come from
            ' PI_Bd2Struct, while quantity, unit name and the remaining descriptive fields still
            ' come from PI_BdStruct, so the caller must fill both structures consistently.
            strSQL.AppendLine(" '" & Com06_ForSql(PI_Bd2Struct.KAZEI_CD, False) & "', ")
            strSQL.AppendLine(" " & PI_Bd2Struct.ZEIRIT & ", ")
            strSQL.AppendLine(" " & PI_BdStruct.SUR & ", ")
            strSQL.AppendLine(" N'" & Com06_ForSql(PI_BdStruct.TANI_NM, False) & "', ")
            strSQL.AppendLine(" " & PI_Bd2Struct.TANKA & ", ")
            ' TANKA_HIWARI and KIRIKAE_NISSU are inserted as zero regardless of input;
            ' KIRIKAE_NISSU is only derived in the update method.
            strSQL.AppendLine(" " & 0 & ", ")
            strSQL.AppendLine(" " & 0 & ", ")
            strSQL.AppendLine(" " & PI_Bd2Struct.KIN & ", ")
            strSQL.AppendLine(" " & PI_Bd2Struct.ZEIOFF & ", ")
            strSQL.AppendLine(" " & PI_Bd2Struct.ZEI & ", ")
            strSQL.AppendLine(" " & PI_Bd2Struct.IKKATUZEI & ", ")
            strSQL.AppendLine(" " & PI_Bd2Struct.GENTANKA & ", ")
            strSQL.AppendLine(" " & PI_Bd2Struct.GENKA & ", ")
            strSQL.AppendLine(" " & PI_Bd2Struct.GEN_ZEIOFF & ", ")
            strSQL.AppendLine(" " & PI_Bd2Struct.GEN_ZEI & ", ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_BdStruct.HAIT_KBN, False) & "', ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_BdStruct.HENK_KBN, False) & "', ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_BdStruct.HENK_YMD, False) & "', ")
            strSQL.AppendLine(" " & PI_BdStruct.TUKISU & ", ")
            strSQL.AppendLine(" " & PI_BdStruct.NISSU & ", ")
            strSQL.AppendLine(" " & PI_BdStruct.ODOMETER_START & ", ")
            strSQL.AppendLine(" " & PI_BdStruct.HOSYO_NISSU & ", ")
            strSQL.AppendLine(" N'" & Com06_ForSql(PI_BdStruct.BIKOU, False) & "', ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_BdStruct.SIRSK_CD, False) & "', ")
            strSQL.AppendLine(" " & PI_BdStruct.SET_OYAKO_FL & ", ")
            strSQL.AppendLine(" " & PI_BdStruct.CHECK_MK & ", ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_BdStruct.B_MIT_NO, False) & "', ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_BdStruct.B_HTU_NO, False) & "', ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_BdStruct.B_RECORD_NO, False) & "', ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_BdStruct.B_KIBOU_NOUKI_YMD, False) & "', ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_BdStruct.B_MIT_YMD, False) & "', ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_BdStruct.B_HTU_YMD, False) & "', ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_BdStruct.B_USER_NAME, False) & "', ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_BdStruct.B_USER_MAIL, False) & "', ")
            ' MNT_PG_ID is the fixed literal 'D11' and MNT_PC_NM takes FK01.gstrTanmatuName, the
            ' same as in the update.
            strSQL.AppendLine(" 'D11', ")
            strSQL.AppendLine(" '" & Com06_ForSql(FK01.gstrTanmatuName, False) & "', ")
            ' The same PI_MntYmd fills TRK_YMD, MNT_YMD and CHG_YMD, so a freshly inserted row has
            ' identical creation and change dates.
            strSQL.AppendLine(" '" & Com06_ForSql(PI_MntYmd, False) & "', ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_MntYmd, False) & "', ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_MntYmd, False) & "', ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_BdStruct.INPMAN, False) & "', ")
            ' CNTER starts at 0 here, and each successful update adds one.
            strSQL.AppendLine(" " & 0 & " ")
            strSQL.AppendLine(") ")

            ' RunSql executes the statement and fills RecCnt; the insert judges success only by
            ' the returned status and never looks at RecCnt.
            Err = m_Com01.RunSql(strSQL.ToString, RecCnt)
            ' A primary-key clash gets its own message, a lock gets another, and any other
            ' non-Normal status gets a generic one. Each message appends the data no, detail SEQ
            ' and flag so the failing row can be found.
            If Err = Com01Def.Com01Err.PrKeyErr Then
                PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" & vbCrLf & _
                            "(受注データボディ　データNo[" & PI_JDataNo & "]　明細SEQ[" & PI_BdStruct.JMEI_SEQ & "]　行種類フラグ[" & PI_GyoSyuFl & "])"
            ElseIf Err = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" & vbCrLf & _
                            "(受注データボディ　データNo[" & PI_JDataNo & "]　明細SEQ[" & PI_BdStruct.JMEI_SEQ & "]　行種類フラグ[" & PI_GyoSyuFl & "])"
            ElseIf Err <> Com01Def.Com01Err.Normal Then
                PO_ErrMsg = "受注データボディの追加に失敗しました。" & vbCrLf & _
                            "(受注データボディ　データNo[" & PI_JDataNo & "]　明細SEQ[" & PI_BdStruct.JMEI_SEQ & "]　行種類フラグ[" & PI_GyoSyuFl & "])"
            Else
                Insert_D07_JYU_BD_SubLine = 0
            End If

        Catch ex As Exception
            ' Frame 0 of a StackTrace created inside the Catch is the method running it, so the
            ' message adds this method's declaring type and name after the exception text. The
            ' return value stays -255.
            Dim st As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name
        End Try

    End Function

    '********************************************************************************
    '　機能：受注データボディ(D07_JYU_BD)(通常行)の情報を更新する 
    '　引数：(INP)PI_KaisyaCd   ：会社コード
    '　　　：(INP)PI_JDataNo    ：受注データNo
    '　　　：(INP)PI_JyuNo      ：受注No
    '　　　：(INP)PI_BdStruct   ：受注データボディの１レコードデータ
    '　　　：(INP)PI_MntYmd     ：保守年月日(今日の日付)
    '　　　：(OUT)PO_ErrMsg     ：エラーMSG
    '  戻り値：0:正常、0以外:異常 
    '********************************************************************************
    Public Function Update_D07_JYU_BD_NrmLine _
    (ByVal PI_KaisyaCd As String, ByVal PI_JDataNo As Integer, ByVal PI_JyuNo As String, _
     ByRef PI_BdStruct As gtypJyuBd, _
     ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer

        ' The contract matches the insert: the method returns -255 unless the update succeeds and
        ' touches at least one row.
        Update_D07_JYU_BD_NrmLine = -255

        Try
            Dim strSQL As New StringBuilder()
            Dim RecCnt As Integer 'レコードカウント
            Dim Err As Com01Def.Com01Err

            PO_ErrMsg = ""

            strSQL.Length = 0

            strSQL.AppendLine("UPDATE D07_JYU_BD SET ")
            ' JYU_NO and MIT_NO get the same trim and nine-character padding as on insert, so
            ' stored values keep one format.
            strSQL.AppendLine(" JYU_NO = '" & Com06_ForSql(PI_JyuNo.Trim.PadLeft(9), False) & "', ")
            strSQL.AppendLine(" LINE_NO = " & PI_BdStruct.LINE_NO & ", ")
            strSQL.AppendLine(" MDATA_NO = " & PI_BdStruct.MDATA_NO & ", ")
            strSQL.AppendLine(" MIT_NO = '" & Com06_ForSql(PI_BdStruct.MIT_NO.Trim.PadLeft(9), False) & "', ")
            strSQL.AppendLine(" DENKU_CD = '" & Com06_ForSql(PI_BdStruct.DENKU_CD, False) & "', ")
            ' Only these three DENKU_CD values override the caller's SYUKKA_FL with the Syuka
            ' value; every other code writes PI_BdStruct.SYUKKA_FL unchanged.
            If PI_BdStruct.DENKU_CD = cDKCD961 Or PI_BdStruct.DENKU_CD = cDKCD971 Or PI_BdStruct.DENKU_CD = cDKCD490 Then
                '電付区分が販売車両新車 または 販売車両中古車 または 盛岡支社への往復交通費 なら必ず出荷フラグは「済」
                strSQL.AppendLine(" SYUKKA_FL = " & genmSyukkaFl.Syuka & ", ")
            Else
                strSQL.AppendLine(" SYUKKA_FL = " & PI_BdStruct.SYUKKA_FL & ", ")
            End If
            ' Unlike the insert, the update writes SOUKO_CD, HIN_NM1, KIKAKU, HIN_SYU_CD and all
            ' price and tax fields from PI_BdStruct alone, since there is no second structure
            ' here.
            strSQL.AppendLine(" SOUKO_CD = '" & Com06_ForSql(PI_BdStruct.SOUKO_CD, False) & "', ")
            strSQL.AppendLine(" HIN_CD = '" & Com06_ForSql(PI_BdStruct.HIN_CD, False) & "', ")
            strSQL.AppendLine(" HIN_NM1 = N'" & Com06_ForSql(PI_BdStruct.HIN_NM1, False) & "', ")
            strSQL.AppendLine(" KIKAKU = N'" & Com06_ForSql(PI_BdStruct.KIKAKU, False) & "', ")
            strSQL.AppendLine(" HIN_SYU_CD = '" & Com06_ForSql(PI_BdStruct.HIN_SYU_CD, False) & "', ")
            strSQL.AppendLine(" KAZEI_CD = '" & Com06_ForSql(PI_BdStruct.KAZEI_CD, False) & "', ")
            strSQL.AppendLine(" ZEIRIT = " & PI_BdStruct.ZEIRIT & ", ")
            strSQL.AppendLine(" SUR = " & PI_BdStruct.SUR & ", ")
            strSQL.AppendLine(" TANI_NM = N'" & Com06_ForSql(PI_BdStruct.TANI_NM, False) & "', ")
            strSQL.AppendLine(" TANKA = " & PI_BdStruct.TANKA & ", ")
            ' KIRIKAE_NISSU is derived rather than passed. When TANKA_HIWARI is 0 it is set to 0,
            ' which also avoids dividing by zero; otherwise it is TANKA divided by TANKA_HIWARI,
            ' rounded up.
            strSQL.AppendLine(" TANKA_HIWARI = " & PI_BdStruct.TANKA_HIWARI & ", ")
            '2018/09/12 start
            If PI_BdStruct.TANKA_HIWARI = 0 Then
                strSQL.AppendLine(" KIRIKAE_NISSU = 0, ")
            Else
                ' Example: TANKA 10000 and TANKA_HIWARI 3000 give 3.33…, which Math.Ceiling raises
                ' to 4, and CInt writes 4. An exact 9000 / 3000 stays 3.
                strSQL.AppendLine(" KIRIKAE_NISSU = " & CInt(Math.Ceiling(PI_BdStruct.TANKA / PI_BdStruct.TANKA_HIWARI)) & ", ")
            End If
            '2018/09/12 end
            strSQL.AppendLine(" KIN = " & PI_BdStruct.KIN & ", ")
            strSQL.AppendLine(" ZEIOFF = " & PI_BdStruct.ZEIOFF & ", ")
            strSQL.AppendLine(" ZEI = " & PI_BdStruct.ZEI & ", ")
            strSQL.AppendLine(" IKKATUZEI = " & PI_BdStruct.IKKATUZEI & ", ")
            strSQL.AppendLine(" GENTANKA = " & PI_BdStruct.GENTANKA & ", ")
            strSQL.AppendLine(" GENKA = " & PI_BdStruct.GENKA & ", ")
            strSQL.AppendLine(" GEN_ZEIOFF = " & PI_BdStruct.GEN_ZEIOFF & ", ")
            strSQL.AppendLine(" GEN_ZEI = " & PI_BdStruct.GEN_ZEI & ", ")
            strSQL.AppendLine(" HAIT_KBN = '" & Com06_ForSql(PI_BdStruct.HAIT_KBN, False) & "', ")
            strSQL.AppendLine(" HENK_KBN = '" & Com06_ForSql(PI_BdStruct.HENK_KBN, False) & "', ")
            strSQL.AppendLine(" HENK_YMD = '" & Com06_ForSql(PI_BdStruct.HENK_YMD, False) & "', ")
            strSQL.AppendLine(" TUKISU = " & PI_BdStruct.TUKISU & ", ")
            strSQL.AppendLine(" NISSU = " & PI_BdStruct.NISSU & ", ")
            strSQL.AppendLine(" ODOMETER_START = " & PI_BdStruct.ODOMETER_START & ", ")
            strSQL.AppendLine(" HOSYO_NISSU = " & PI_BdStruct.HOSYO_NISSU & ", ")
            strSQL.AppendLine(" BIKOU = N'" & Com06_ForSql(PI_BdStruct.BIKOU, False) & "', ")
            strSQL.AppendLine(" SIRSK_CD = '" & Com06_ForSql(PI_BdStruct.SIRSK_CD, False) & "', ")
            strSQL.AppendLine(" SET_OYAKO_FL = " & PI_BdStruct.SET_OYAKO_FL & ", ")
            strSQL.AppendLine(" CHECK_MK = " & PI_BdStruct.CHECK_MK & ", ")
            strSQL.AppendLine(" B_MIT_NO = '" & Com06_ForSql(PI_BdStruct.B_MIT_NO, False) & "', ")
            strSQL.AppendLine(" B_HTU_NO = '" & Com06_ForSql(PI_BdStruct.B_HTU_NO, False) & "', ")
            strSQL.AppendLine(" B_RECORD_NO = '" & Com06_ForSql(PI_BdStruct.B_RECORD_NO, False) & "', ")
            strSQL.AppendLine(" B_KIBOU_NOUKI_YMD = '" & Com06_ForSql(PI_BdStruct.B_KIBOU_NOUKI_YMD, False) & "', ")
            strSQL.AppendLine(" B_MIT_YMD = '" & Com06_ForSql(PI_BdStruct.B_MIT_YMD, False) & "', ")
            strSQL.AppendLine(" B_HTU_YMD = '" & Com06_ForSql(PI_BdStruct.B_HTU_YMD, False) & "', ")
            strSQL.AppendLine(" B_USER_NAME = '" & Com06_ForSql(PI_BdStruct.B_USER_NAME, False) & "', ")
            strSQL.AppendLine(" B_USER_MAIL = '" & Com06_ForSql(PI_BdStruct.B_USER_MAIL, False) & "', ")
            strSQL.AppendLine(" MNT_PG_ID = 'D11', ")
            strSQL.AppendLine(" MNT_PC_NM = '" & Com06_ForSql(FK01.gstrTanmatuName, False) & "', ")
            strSQL.AppendLine(" MNT_YMD = '" & Com06_ForSql(PI_MntYmd, False) & "', ")
            strSQL.AppendLine(" CHG_YMD = '" & Com06_ForSql(PI_MntYmd, False) & "', ")
            strSQL.AppendLine(" INPMAN = '" & Com06_ForSql(PI_BdStruct.INPMAN, False) & "', ")
            ' CNTER is incremented in the database rather than set from the structure, so each
            ' successful update raises the stored count by one. TRK_YMD, GYO_SYU_FL and the key
            ' columns are never changed here.
            strSQL.AppendLine(" CNTER = (CNTER + 1) ")
            strSQL.AppendLine("WHERE ")
            ' The row is identified by company code, data no, detail SEQ and GYO_SYU_FL fixed to
            ' NotHitumoku, so rows with any other line-kind flag are never matched by this update.
            strSQL.AppendLine(" JDATA_NO = " & PI_JDataNo & " AND ")
            strSQL.AppendLine(" JMEI_SEQ = " & PI_BdStruct.JMEI_SEQ & " AND ")
            strSQL.AppendLine(" GYO_SYU_FL = " & genmGyoSyuFl.NotHitumoku & " AND ")
            strSQL.AppendLine(" KAISYA_CD = '" & Com06_ForSql(PI_KaisyaCd, False) & "' ")

            ' Unlike the insert, a primary-key status has no separate branch here and falls into
            ' the generic failure message.
            Err = m_Com01.RunSql(strSQL.ToString, RecCnt)

            If Err = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" & vbCrLf & _
                            "(受注データボディ　データNo[" & PI_JDataNo & "]　明細SEQ[" & PI_BdStruct.JMEI_SEQ & "]　行種類フラグ[" & genmGyoSyuFl.NotHitumoku & "])"
            ElseIf Err <> Com01Def.Com01Err.Normal Then
                PO_ErrMsg = "受注データボディの更新に失敗しました。" & vbCrLf & _
                            "(受注データボディ　データNo[" & PI_JDataNo & "]　明細SEQ[" & PI_BdStruct.JMEI_SEQ & "]　行種類フラグ[" & genmGyoSyuFl.NotHitumoku & "])"
            ElseIf RecCnt = 0 Then
                ' A Normal status with zero affected rows still counts as failure: no row matched
                ' the WHERE keys, nothing was changed, and -255 is returned.
                PO_ErrMsg = "更新データがありませんでした。" & vbCrLf & _
                            "(受注データボディ　データNo[" & PI_JDataNo & "]　明細SEQ[" & PI_BdStruct.JMEI_SEQ & "]　行種類フラグ[" & genmGyoSyuFl.NotHitumoku & "])"
            Else
                Update_D07_JYU_BD_NrmLine = 0
            End If

        Catch ex As Exception
            ' As in the insert, the message gets the exception text followed by this method's type
            ' and name, and the result stays -255.
            Dim st As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name
        End Try
    End Function


End Class
