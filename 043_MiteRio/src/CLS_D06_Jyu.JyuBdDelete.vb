Option Explicit On

Imports System.Text
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Public Class CLS_D06_Jyu

#Region "明細削除関連"
    '受注データボディ(D07_JYU_BD)の基本料・補償料行を更新する
    Public Function Update_D07_JYU_BD_SubLine(ByVal PI_KaisyaCd As String, ByVal PI_JDataNo As Integer, _
                                              ByVal PI_JyuNo As String, _
                                              ByRef PI_BdStruct As gtypJyuBd, _
                                              ByVal PI_GyoSyuFl As FKDef.genmGyoSyuFl, _
                                              ByRef PI_Bd2Struct As gtypJyuBd2, _
                                              ByVal PI_MntYmd As String, _
                                              ByRef PO_ErrMsg As String) As Integer
        ' Rewrites one basic-charge or compensation row of D07_JYU_BD with a single UPDATE,
        ' located by data number, detail sequence, row-kind flag and company code. Descriptive
        ' columns come from PI_BdStruct, while the price, tax and cost figures come from
        ' PI_Bd2Struct. Returns gc_intRtnOK only when the statement ran and matched at least one
        ' row; otherwise returns gc_intRtnErr with PO_ErrMsg filled.
        Dim SqlErr As Integer
        ' Starts as the error code and is set to OK only at the end of the success path, so every
        ' GoTo Exit_Function and every caught exception returns gc_intRtnErr.
        Dim IntRtn As Integer = gc_intRtnErr
        Dim m_Com01Err As Com01Def.Com01Err

        Dim strSQL As New StringBuilder

        Try
            ' Cleared first so that a caller reusing its message variable gets an empty string on
            ' success.
            PO_ErrMsg = ""

            strSQL.Length = 0
            strSQL.AppendLine("UPDATE D07_JYU_BD SET ")
            ' The order number is trimmed and then left-padded with spaces to width 9, so "123" is
            ' stored as six spaces followed by "123". A value already longer than nine characters
            ' is kept at full length, because PadLeft never truncates.
            strSQL.AppendLine(" JYU_NO = '" & PI_JyuNo.Trim.PadLeft(9) & "', ")
            strSQL.AppendLine(" LINE_NO = " & PI_BdStruct.LINE_NO & ", ")
            strSQL.AppendLine(" MDATA_NO = " & PI_BdStruct.MDATA_NO & ", ")
            ' MIT_NO gets the same trim-and-pad as JYU_NO and is then passed through Com06_ForSql
            ' before quoting. In this statement, only MIT_NO, TANI_NM and BIKOU go through that
            ' helper.
            strSQL.AppendLine(" MIT_NO = '" & Com06_ForSql(PI_BdStruct.MIT_NO.Trim.PadLeft(9), False) & "', ")
            strSQL.AppendLine(" DENKU_CD = '" & PI_BdStruct.DENKU_CD & "', ")
            strSQL.AppendLine(" SYUKKA_FL = " & PI_BdStruct.SYUKKA_FL & ", ")
            ' The warehouse code is always written as an empty string for these rows, whatever
            ' PI_BdStruct holds; KIKAKU below is blanked the same way.
            strSQL.AppendLine(" SOUKO_CD = '', ")
            strSQL.AppendLine(" HIN_CD = '" & PI_BdStruct.HIN_CD & "', ")
            ' The item name is fixed by the row kind. KihonLine writes 基本料 (basic charge), and
            ' every other flag value writes 補償料 (compensation charge), so an unexpected flag still
            ' gets the compensation text.
            If PI_GyoSyuFl = FKDef.genmGyoSyuFl.KihonLine Then
                strSQL.AppendLine(" HIN_NM1 = N'基本料', ")
            Else
                strSQL.AppendLine(" HIN_NM1 = N'補償料', ")
            End If
            strSQL.AppendLine(" KIKAKU = '', ")
            ' The item kind code follows the same split as HIN_NM1: '061' for KihonLine and '062'
            ' for any other flag.
            If PI_GyoSyuFl = FKDef.genmGyoSyuFl.KihonLine Then
                strSQL.AppendLine(" HIN_SYU_CD = '061', ")
            Else
                strSQL.AppendLine(" HIN_SYU_CD = '062', ")
            End If
            ' The tax code and rate come from PI_Bd2Struct, as do the unit price and all amount,
            ' tax and cost columns below. Quantity, unit name and the remaining descriptive
            ' columns still come from PI_BdStruct.
            strSQL.AppendLine(" KAZEI_CD = '" & PI_Bd2Struct.KAZEI_CD & "', ")
            strSQL.AppendLine(" ZEIRIT = " & PI_Bd2Struct.ZEIRIT & ", ")
            strSQL.AppendLine(" SUR = " & PI_BdStruct.SUR & ", ")
            strSQL.AppendLine(" TANI_NM = N'" & Com06_ForSql(PI_BdStruct.TANI_NM, False) & "', ")
            strSQL.AppendLine(" TANKA = " & PI_Bd2Struct.TANKA & ", ")
            ' The daily-split unit price and the switch-over day count are forced to zero for
            ' these rows, whatever the structures contain.
            strSQL.AppendLine(" TANKA_HIWARI = " & 0 & ", ")
            strSQL.AppendLine(" KIRIKAE_NISSU = " & 0 & ", ")
            strSQL.AppendLine(" KIN = " & PI_Bd2Struct.KIN & ", ")
            strSQL.AppendLine(" ZEIOFF = " & PI_Bd2Struct.ZEIOFF & ", ")
            strSQL.AppendLine(" ZEI = " & PI_Bd2Struct.ZEI & ", ")
            strSQL.AppendLine(" IKKATUZEI = " & PI_Bd2Struct.IKKATUZEI & ", ")
            strSQL.AppendLine(" GENTANKA = " & PI_Bd2Struct.GENTANKA & ", ")
            strSQL.AppendLine(" GENKA = " & PI_Bd2Struct.GENKA & ", ")
            strSQL.AppendLine(" GEN_ZEIOFF = " & PI_Bd2Struct.GEN_ZEIOFF & ", ")
            strSQL.AppendLine(" GEN_ZEI = " & PI_Bd2Struct.GEN_ZEI & ", ")
            strSQL.AppendLine(" HAIT_KBN = '" & PI_BdStruct.HAIT_KBN & "', ")
            strSQL.AppendLine(" HENK_KBN = '" & PI_BdStruct.HENK_KBN & "', ")
            strSQL.AppendLine(" HENK_YMD = '" & PI_BdStruct.HENK_YMD & "', ")
            strSQL.AppendLine(" TUKISU = " & PI_BdStruct.TUKISU & ", ")
            strSQL.AppendLine(" NISSU = " & PI_BdStruct.NISSU & ", ")
            strSQL.AppendLine(" ODOMETER_START = " & PI_BdStruct.ODOMETER_START & ", ")
            strSQL.AppendLine(" HOSYO_NISSU = " & PI_BdStruct.HOSYO_NISSU & ", ")
            strSQL.AppendLine(" BIKOU = N'" & Com06_ForSql(PI_BdStruct.BIKOU, False) & "', ")
            strSQL.AppendLine(" SIRSK_CD = '" & PI_BdStruct.SIRSK_CD & "', ")
            strSQL.AppendLine(" SET_OYAKO_FL = " & PI_BdStruct.SET_OYAKO_FL & ", ")
            strSQL.AppendLine(" CHECK_MK = " & PI_BdStruct.CHECK_MK & ", ")
            ' The program id is the fixed literal 'D11', and the terminal name comes from the
            ' global gstrTanmatuName. PI_MntYmd is written to both MNT_YMD and CHG_YMD, so the two
            ' match after this update.
            strSQL.AppendLine(" MNT_PG_ID = 'D11', ")
            strSQL.AppendLine(" MNT_PC_NM = '" & gstrTanmatuName & "', ")
            strSQL.AppendLine(" MNT_YMD = '" & PI_MntYmd & "', ")
            strSQL.AppendLine(" CHG_YMD = '" & PI_MntYmd & "', ")
            ' Here INPMAN is taken from PI_BdStruct, whereas the other update methods in this
            ' class write the global FK01.gstrInpMan.
            strSQL.AppendLine(" INPMAN = '" & PI_BdStruct.INPMAN & "', ")
            ' The counter is incremented by the database from the row's stored value, so each
            ' successful run raises it by one regardless of what the structures hold.
            strSQL.AppendLine(" CNTER = (CNTER + 1) ")
            strSQL.AppendLine("WHERE ")
            ' GYO_SYU_FL is part of the row key, so one JMEI_SEQ can have separate basic-charge
            ' and compensation rows, and only the row whose flag equals PI_GyoSyuFl is touched.
            ' The enum is concatenated as its numeric value.
            strSQL.AppendLine(" JDATA_NO = " & PI_JDataNo & " AND ")
            strSQL.AppendLine(" JMEI_SEQ = " & PI_BdStruct.JMEI_SEQ & " AND ")
            strSQL.AppendLine(" GYO_SYU_FL = " & PI_GyoSyuFl & " AND ")
            strSQL.AppendLine(" KAISYA_CD = '" & PI_KaisyaCd & "' ")

            ' RunSql reports the outcome through its return code and fills SqlErr, which the check
            ' below treats as the number of affected rows.
            m_Com01Err = m_Com01.RunSql(strSQL.ToString, SqlErr)

            ' Any code other than None is a failure. LockErr gets the "being processed elsewhere"
            ' message, and every other code gets the generic update-failed message. Both messages
            ' carry data number, sequence and row-kind flag.
            If m_Com01Err <> Com01Def.Com01Err.None Then
                If m_Com01Err <> Com01Def.Com01Err.LockErr Then
                    PO_ErrMsg = "受注データボディの更新に失敗しました。" & _
                                vbNewLine & "(受注データボディ　データNo[" & PI_JDataNo & _
                                "]　明細SEQ[" & PI_BdStruct.JMEI_SEQ & "]　行種類フラグ[" & PI_GyoSyuFl & "])"
                Else
                    PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" & _
                                vbNewLine & "(受注データボディ　データNo[" & PI_JDataNo & _
                                "]　明細SEQ[" & PI_BdStruct.JMEI_SEQ & "]　行種類フラグ[" & PI_GyoSyuFl & "])"
                End If
                GoTo Exit_Function
            End If
            '　更新データ件数チェック
            If SqlErr = 0 Then
                ' A statement that ran but matched nothing is still a failure here. For example,
                ' sequence 5 with flag KihonLine and no such row leaves SqlErr at 0, so the method
                ' returns gc_intRtnErr with the "no data updated" message.
                PO_ErrMsg = "更新データがありませんでした。" & _
                            vbNewLine & "(受注データボディ　データNo[" & PI_JDataNo & _
                                "]　明細SEQ[" & PI_BdStruct.JMEI_SEQ & "]　行種類フラグ[" & PI_GyoSyuFl & "])"
                GoTo Exit_Function
            End If

            IntRtn = gc_intRtnOK

' The label is inside the Try, so every GoTo stays within the block. Control then falls past End
' Try to the single return with IntRtn still holding the error code.
Exit_Function:

        Catch ex As Exception
            ' Frame 0 of a trace built here is this method, so the message becomes the exception
            ' text followed by the reflected type name and the method name.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        sf.GetMethod.ReflectedType.ToString & vbNewLine & _
                        sf.GetMethod.Name
        End Try

        Return IntRtn

    End Function
    '受注データボディの出荷フラグを全部未出荷に更新
    Public Function Update_D07_JYU_BD_AllMinou(ByVal PI_KaisyaCd As String, ByVal PI_JDataNo As Integer, _
                                               ByVal PI_MntYmd As String, _
                                               ByRef PO_ErrMsg As String) As Integer
        ' Sets SYUKKA_FL to 0 on every D07_JYU_BD row of one order, stamps the maintenance columns
        ' and increments CNTER on each row. There is no affected-row check, so an order with no
        ' body rows still returns gc_intRtnOK.
        Dim SqlErr As Integer
        Dim IntRtn As Integer = gc_intRtnErr
        Dim m_Com01Err As Com01Def.Com01Err

        Dim strSQL As New StringBuilder

        Try
            PO_ErrMsg = ""

            strSQL.Length = 0
            strSQL.AppendLine("UPDATE D07_JYU_BD SET ")
            strSQL.AppendLine(" SYUKKA_FL = " & 0 & ", ")
            strSQL.AppendLine(" MNT_PG_ID = 'D11', ")
            strSQL.AppendLine(" MNT_PC_NM = '" & gstrTanmatuName & "', ")
            strSQL.AppendLine(" MNT_YMD = '" & PI_MntYmd & "', ")
            strSQL.AppendLine(" CHG_YMD = '" & PI_MntYmd & "', ")
            ' The input person here is the global FK01.gstrInpMan, applied to every matched row,
            ' not a per-row value.
            strSQL.AppendLine(" INPMAN = '" & FK01.gstrInpMan & "', ")
            strSQL.AppendLine(" CNTER = (CNTER + 1) ")
            strSQL.AppendLine("WHERE ")
            ' Only data number and company code restrict the update, so all sequences and row
            ' kinds of the order are reset together.
            strSQL.AppendLine(" JDATA_NO = " & PI_JDataNo & " AND ")
            strSQL.AppendLine(" KAISYA_CD = '" & PI_KaisyaCd & "' ")

            m_Com01Err = m_Com01.RunSql(strSQL.ToString, SqlErr)

            ' The error split matches the single-row update: LockErr gets its own message, and any
            ' other failure code gets the generic one. Both carry only the data number, since no
            ' single row is targeted.
            If m_Com01Err <> Com01Def.Com01Err.None Then
                If m_Com01Err <> Com01Def.Com01Err.LockErr Then
                    PO_ErrMsg = "受注データボディの更新に失敗しました。" & _
                                vbNewLine & "(受注データボディ　データNo[" & PI_JDataNo & "])"
                Else
                    PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" & _
                                vbNewLine & "(受注データボディ　データNo[" & PI_JDataNo & "])"
                End If
                GoTo Exit_Function
            End If

            ' This is also reached when no row matched, because the row count in SqlErr is never
            ' examined.
            IntRtn = gc_intRtnOK

Exit_Function:

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        sf.GetMethod.ReflectedType.ToString & vbNewLine & _
                        sf.GetMethod.Name
        End Try

        Return IntRtn

    End Function
    '更新後の受注データボディに不要なデータが残ってたら削除するよう
    Public Function Delete_D07_JYU_BD(ByVal PI_KaisyaCd As String, ByVal PI_JDataNo As Integer, _
                                      ByRef PO_ErrMsg As String, _
                                      Optional ByVal PI_JMeiSeq As Integer = -1, _
                                      Optional ByVal PI_GyoSyuFl As Integer = -1) As Integer
        ' Deletes body rows of one order, narrowing the scope by two optional filters for which -1
        ' means "not given". With only data number 100, every row of that order for the company
        ' goes. Adding PI_JMeiSeq 3 removes sequence 3 rows of every row kind, and adding a flag
        ' as well removes just that one row.
        Dim IntRtn As Integer = gc_intRtnErr
        Dim m_Com01Err As Com01Def.Com01Err

        Try
            PO_ErrMsg = ""

            Dim strSQL As String = ""

            ' Every filter clause ends with " AND " and the company condition always comes last.
            ' This keeps the WHERE clause well formed whichever optional filters are added.
            strSQL = strSQL & "DELETE FROM D07_JYU_BD "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " JDATA_NO = " & PI_JDataNo & " AND "
            ' Because -1 marks an omitted filter, a sequence or flag whose real value is -1 cannot
            ' be targeted through this method.
            If PI_JMeiSeq <> -1 Then
                strSQL = strSQL & " JMEI_SEQ = " & PI_JMeiSeq & " AND "
            End If
            If PI_GyoSyuFl <> -1 Then
                strSQL = strSQL & " GYO_SYU_FL = " & PI_GyoSyuFl & " AND "
            End If
            strSQL = strSQL & " KAISYA_CD = '" & PI_KaisyaCd & "' "

            Dim SqlErr As Integer
            m_Com01Err = m_Com01.RunSql(strSQL, SqlErr)

            ' Both error branches build the same detail text and differ only in the lead sentence.
            ' An omitted filter is shown as [全て] ("all"), so the message states the scope that was
            ' attempted.
            If m_Com01Err <> Com01Def.Com01Err.None Then
                If m_Com01Err <> Com01Def.Com01Err.LockErr Then
                    PO_ErrMsg = "受注データボディの更新に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & _
                                vbNewLine & "(受注データボディ　データNo[" & PI_JDataNo & "]"

                    If PI_JMeiSeq <> -1 Then
                        PO_ErrMsg = PO_ErrMsg & _
                                    "　明細SEQ[" & PI_JMeiSeq & "]"
                    Else
                        PO_ErrMsg = PO_ErrMsg & _
                                    "　明細SEQ[全て]"
                    End If

                    If PI_GyoSyuFl <> -1 Then
                        PO_ErrMsg = PO_ErrMsg & _
                                    "　行種類フラグ[" & PI_GyoSyuFl & "]"
                    Else
                        PO_ErrMsg = PO_ErrMsg & _
                                    "　行種類フラグ[全て]"
                    End If
                    PO_ErrMsg = PO_ErrMsg & ")"
                Else
                    ' The lock case repeats the detail-building steps of the branch above, so a
                    ' change to the message layout has to be made in both places.
                    PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & _
                                vbNewLine & "(受注データボディ　データNo[" & PI_JDataNo & "]"

                    If PI_JMeiSeq <> -1 Then
                        PO_ErrMsg = PO_ErrMsg & _
                                    "　明細SEQ[" & PI_JMeiSeq & "]"
                    Else
                        PO_ErrMsg = PO_ErrMsg & _
                                    "　明細SEQ[全て]"
                    End If

                    If PI_GyoSyuFl <> -1 Then
                        PO_ErrMsg = PO_ErrMsg & _
                                    "　行種類フラグ[" & PI_GyoSyuFl & "]"
                    Else
                        PO_ErrMsg = PO_ErrMsg & _
                                    "　行種類フラグ[全て]"
                    End If
                    PO_ErrMsg = PO_ErrMsg & ")"
                End If
                GoTo Exit_Function
            End If

            ' Success is returned even when no row matched, since SqlErr is never checked in this
            ' method.
            IntRtn = gc_intRtnOK

Exit_Function:

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        sf.GetMethod.ReflectedType.ToString & vbNewLine & _
                        sf.GetMethod.Name
        End Try

        Return IntRtn

    End Function
    '受注データボディ(D07_JYU_BD)と紐づいている受注データ出荷(D08_JYU_SYUKKA)を更新 
    Public Function Update_D08_JYU_SYUKKA_Rental(ByVal PI_JyuHd As gtypJyuHd, ByVal PI_JyuBd As gtypJyuBd, _
                                                 ByVal PI_MntYmd As String, _
                                                 ByRef PO_ErrMsg As String) As Integer
        ' Copies header values (START_YMD, HAIT_YMD, TOKSK_CD, GENBA_CD) from PI_JyuHd and item
        ' values from PI_JyuBd onto D08_JYU_SYUKKA rows. The rows are keyed by the header's data
        ' number and company and by the body's detail sequence. Like the single body-row update,
        ' this fails when nothing matched.
        Dim SqlErr As Integer
        Dim IntRtn As Integer = gc_intRtnErr
        Dim m_Com01Err As Com01Def.Com01Err

        Dim strSQL As New StringBuilder

        Try
            PO_ErrMsg = ""

            strSQL.Length = 0
            strSQL.AppendLine("UPDATE D08_JYU_SYUKKA ")
            strSQL.AppendLine("SET ")
            ' The data number and company in the WHERE clause come from PI_JyuHd, but the sequence
            ' comes from PI_JyuBd. Pairing a header with a body row from another order would
            ' therefore target a different order's rows.
            strSQL.AppendLine(" START_YMD = '" & PI_JyuHd.START_YMD & "', ")
            strSQL.AppendLine(" HAIT_YMD = '" & PI_JyuHd.HAIT_YMD & "', ")
            strSQL.AppendLine(" TOKSK_CD = '" & PI_JyuHd.TOKSK_CD & "', ")
            strSQL.AppendLine(" GENBA_CD = '" & PI_JyuHd.GENBA_CD & "', ")
            strSQL.AppendLine(" SOUKO_CD = '" & PI_JyuBd.SOUKO_CD & "', ")
            strSQL.AppendLine(" HIN_CD = '" & PI_JyuBd.HIN_CD & "', ")
            ' Item name and specification go through Com06_ForSql and are written as N-prefixed
            ' literals; codes and numbers are concatenated directly.
            strSQL.AppendLine(" HIN_NM1 = N'" & Com06_ForSql(PI_JyuBd.HIN_NM1, False) & "', ")
            strSQL.AppendLine(" KIKAKU = N'" & Com06_ForSql(PI_JyuBd.KIKAKU, False) & "', ")
            strSQL.AppendLine(" HIN_SYU_CD = '" & PI_JyuBd.HIN_SYU_CD & "', ")
            strSQL.AppendLine(" TANKA = " & PI_JyuBd.TANKA & ", ")
            strSQL.AppendLine(" GENTANKA = " & PI_JyuBd.GENTANKA & ", ")
            strSQL.AppendLine(" ODOMETER_START = " & PI_JyuBd.ODOMETER_START & ", ")
            strSQL.AppendLine(" MNT_PG_ID = 'D11', ")
            strSQL.AppendLine(" MNT_PC_NM = '" & gstrTanmatuName & "', ")
            strSQL.AppendLine(" MNT_YMD = '" & PI_MntYmd & "', ")
            strSQL.AppendLine(" CHG_YMD = '" & PI_MntYmd & "', ")
            ' The input person is the global FK01.gstrInpMan, not a field of either structure.
            strSQL.AppendLine(" INPMAN = '" & FK01.gstrInpMan & "', ")
            strSQL.AppendLine(" CNTER = CNTER + 1 ")
            strSQL.AppendLine("WHERE ")
            strSQL.AppendLine(" JDATA_NO = " & PI_JyuHd.JDATA_NO & " AND ")
            ' Unlike the D07 update, the key has no row-kind flag, so every D08 row of this order
            ' with that sequence is updated together.
            strSQL.AppendLine(" JMEI_SEQ = " & PI_JyuBd.JMEI_SEQ & " AND ")
            strSQL.AppendLine(" KAISYA_CD = '" & PI_JyuHd.KAISYA_CD & "' ")

            m_Com01Err = m_Com01.RunSql(strSQL.ToString, SqlErr)

            ' LockErr gets the "being processed elsewhere" message, and any other failure code
            ' gets the generic one. Both name the order's data number and detail sequence.
            If m_Com01Err <> Com01Def.Com01Err.None Then
                If m_Com01Err <> Com01Def.Com01Err.LockErr Then
                    PO_ErrMsg = "受注出荷履歴の更新に失敗しました。" & _
                                vbNewLine & "(受注出荷履歴　受注データNo[" & PI_JyuHd.JDATA_NO & _
                                "]　受注明細SEQ[" & PI_JyuBd.JMEI_SEQ & "])"
                Else
                    PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" & _
                                vbNewLine & "(受注出荷履歴　受注データNo[" & PI_JyuHd.JDATA_NO & _
                                "]　受注明細SEQ[" & PI_JyuBd.JMEI_SEQ & "])"
                End If
                GoTo Exit_Function
            End If
            '　更新データ件数チェック
            If SqlErr = 0 Then
                ' Zero affected rows is treated as failure. For example, a body row that has no
                ' D08 counterpart yields SqlErr 0, and the method returns gc_intRtnErr.
                PO_ErrMsg = "更新データがありませんでした。" & _
                            vbNewLine & "(受注出荷履歴　受注データNo[" & PI_JyuHd.JDATA_NO & _
                            "]　受注明細SEQ[" & PI_JyuBd.JMEI_SEQ & "])"
                GoTo Exit_Function
            End If

            ' Reached only when RunSql reported None and at least one row changed.
            IntRtn = gc_intRtnOK

Exit_Function:

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        sf.GetMethod.ReflectedType.ToString & vbNewLine & _
                        sf.GetMethod.Name
        End Try

        Return IntRtn

    End Function
    '受注データ出荷(D08_JYU_SYUKKA)を削除 
    Public Function Delete_D08_JYU_SYUKKA_All(ByVal PI_KaisyaCd As String, ByVal PI_JDataNo As Integer, _
                                              ByRef PO_ErrMsg As String) As Integer
        ' Deletes every D08_JYU_SYUKKA row for one order and company in a single statement. There
        ' is no affected-row check, so an order with no such rows still returns gc_intRtnOK.
        Dim IntRtn As Integer = gc_intRtnErr
        Dim m_Com01Err As Com01Def.Com01Err

        Try
            PO_ErrMsg = ""

            Dim strSQL As String = ""

            strSQL = strSQL & "DELETE FROM D08_JYU_SYUKKA "
            strSQL = strSQL & "WHERE "
            ' The WHERE clause uses only data number and company, so no single detail sequence can
            ' be removed through this method.
            strSQL = strSQL & " JDATA_NO = " & PI_JDataNo & " AND "
            strSQL = strSQL & " KAISYA_CD = '" & PI_KaisyaCd & "' "

            Dim SqlErr As Integer
            m_Com01Err = m_Com01.RunSql(strSQL, SqlErr)

            ' LockErr gets the "being processed elsewhere" message, and every other failure code
            ' gets the generic one with the data number.
            If m_Com01Err <> Com01Def.Com01Err.None Then
                If m_Com01Err <> Com01Def.Com01Err.LockErr Then
                    PO_ErrMsg = "受注出荷履歴の更新に失敗しました。" & _
                                vbNewLine & "(受注出荷履歴　データNo[" & PI_JDataNo & "])"
                Else
                    PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" & _
                                vbNewLine & "(受注出荷履歴　データNo[" & PI_JDataNo & "])"
                End If
                GoTo Exit_Function
            End If

            IntRtn = gc_intRtnOK

Exit_Function:

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        sf.GetMethod.ReflectedType.ToString & vbNewLine & _
                        sf.GetMethod.Name
        End Try

        Return IntRtn

    End Function
#End Region
#Region "受注履歴ログ"
    ''' <summary>
    ''' Copies the current D06_JYU_HD header row of one order into DR06_JYU_HD_LOG with a single
    ''' INSERT ... SELECT, so the log holds the header exactly as stored at call time. PI_LogKbn is
    ''' written to LOG_FL and also decides where INPMAN comes from. There is no affected-row check,
    ''' so a missing header inserts nothing and still returns gc_intRtnOK.
    ''' </summary>
    Public Function Insert_DR06_JYU_HD_LOG(ByVal PI_KaisyaCd As String, _
                                   ByVal PI_JDataNo As Integer, _
                                   ByVal PI_LogKbn As FKDef.genmLogKbn, _
                                   ByVal PI_MntYmd As String, _
                                   ByRef PO_ErrMsg As String) As Integer
        Dim SqlErr As Integer
        Dim IntRtn As Integer = gc_intRtnErr
        Dim m_Com01Err As Com01Def.Com01Err

        Dim strSQL As New StringBuilder

        Try
            PO_ErrMsg = ""

            ' The INSERT column list and the SELECT list below are matched by position, not by
            ' name. Adding or moving a column means changing both lists at the same position.
            strSQL.Length = 0
            strSQL.AppendLine("INSERT INTO DR06_JYU_HD_LOG (")
            strSQL.AppendLine(" KAISYA_CD, ")
            strSQL.AppendLine(" JDATA_NO, ")
            strSQL.AppendLine(" JYU_NO, ")
            strSQL.AppendLine(" MDATA_NO, ")
            strSQL.AppendLine(" MIT_NO, ")
            strSQL.AppendLine(" SETL_YMD, ")
            strSQL.AppendLine(" DEN_YMD, ")
            strSQL.AppendLine(" START_YMD, ")
            strSQL.AppendLine(" HAIT_YMD, ")
            strSQL.AppendLine(" HAIT_TIME, ")
            strSQL.AppendLine(" TOKSK_CD, ")
            strSQL.AppendLine(" TOKSK_NM1, ")
            strSQL.AppendLine(" TOKSK_NM2, ")
            strSQL.AppendLine(" GENBA_CD, ")
            strSQL.AppendLine(" GENBA_NM1, ")
            strSQL.AppendLine(" GENBA_NM2, ")
            strSQL.AppendLine(" TELNO, ")
            strSQL.AppendLine(" GOTANTOU, ")
            strSQL.AppendLine(" TOKSK_TNO, ")
            strSQL.AppendLine(" GENKAKE_FL, ")
            strSQL.AppendLine(" SIME_TYPE, ")
            strSQL.AppendLine(" TAX_PROC_FL, ")
            strSQL.AppendLine(" TAN_CD, ")
            strSQL.AppendLine(" BUKA_CD, ")
            strSQL.AppendLine(" JIGYOU_CD, ")
            strSQL.AppendLine(" KENMEI, ")
            strSQL.AppendLine(" TEKI_CD, ")
            strSQL.AppendLine(" TEKI_NM, ")
            strSQL.AppendLine(" MEMO, ")
            strSQL.AppendLine(" FILE_PATH, ")
            strSQL.AppendLine(" CHECK_FL, ")
            strSQL.AppendLine(" DENHA_FL, ")
            strSQL.AppendLine(" HOSYO_FROM_FL, ")
            strSQL.AppendLine(" IMPORT_FL, ")
            strSQL.AppendLine(" SYUKKA_ALL_FL, ")
            strSQL.AppendLine(" TOTAL_KIN, ")
            strSQL.AppendLine(" LINE_CNT, ")
            strSQL.AppendLine(" MNT_PG_ID, ")
            strSQL.AppendLine(" MNT_PC_NM, ")
            strSQL.AppendLine(" LOG_FL, ")
            strSQL.AppendLine(" TRK_YMD, ")
            strSQL.AppendLine(" MNT_YMD, ")
            strSQL.AppendLine(" CHG_YMD, ")
            strSQL.AppendLine(" INPMAN, ")
            strSQL.AppendLine(" CNTER ")
            strSQL.AppendLine(") ")

            strSQL.AppendLine("SELECT ")
            strSQL.AppendLine(" JH.KAISYA_CD, ")
            strSQL.AppendLine(" JH.JDATA_NO, ")
            strSQL.AppendLine(" JH.JYU_NO, ")
            strSQL.AppendLine(" JH.MDATA_NO, ")
            strSQL.AppendLine(" JH.MIT_NO, ")
            strSQL.AppendLine(" JH.SETL_YMD, ")
            strSQL.AppendLine(" JH.DEN_YMD, ")
            strSQL.AppendLine(" JH.START_YMD, ")
            strSQL.AppendLine(" JH.HAIT_YMD, ")
            strSQL.AppendLine(" JH.HAIT_TIME, ")
            strSQL.AppendLine(" JH.TOKSK_CD, ")
            strSQL.AppendLine(" JH.TOKSK_NM1, ")
            strSQL.AppendLine(" JH.TOKSK_NM2, ")
            strSQL.AppendLine(" JH.GENBA_CD, ")
            strSQL.AppendLine(" JH.GENBA_NM1, ")
            strSQL.AppendLine(" JH.GENBA_NM2, ")
            strSQL.AppendLine(" JH.TELNO, ")
            strSQL.AppendLine(" JH.GOTANTOU, ")
            strSQL.AppendLine(" JH.TOKSK_TNO, ")
            strSQL.AppendLine(" JH.GENKAKE_FL, ")
            strSQL.AppendLine(" JH.SIME_TYPE, ")
            strSQL.AppendLine(" JH.TAX_PROC_FL, ")
            strSQL.AppendLine(" JH.TAN_CD, ")
            strSQL.AppendLine(" JH.BUKA_CD, ")
            strSQL.AppendLine(" JH.JIGYOU_CD, ")
            strSQL.AppendLine(" JH.KENMEI, ")
            strSQL.AppendLine(" JH.TEKI_CD, ")
            strSQL.AppendLine(" JH.TEKI_NM, ")
            strSQL.AppendLine(" JH.MEMO, ")
            strSQL.AppendLine(" JH.FILE_PATH, ")
            strSQL.AppendLine(" JH.CHECK_FL, ")
            strSQL.AppendLine(" JH.DENHA_FL, ")
            strSQL.AppendLine(" JH.HOSYO_FROM_FL, ")
            strSQL.AppendLine(" JH.IMPORT_FL, ")
            strSQL.AppendLine(" JH.SYUKKA_ALL_FL, ")
            strSQL.AppendLine(" JH.TOTAL_KIN, ")
            strSQL.AppendLine(" JH.LINE_CNT, ")
            ' These positions fill MNT_PG_ID with the fixed literal 'D11', MNT_PC_NM with the
            ' terminal name, and LOG_FL with the log kind's numeric value quoted as text.
            strSQL.AppendLine(" 'D11', ")
            strSQL.AppendLine(" '" & gstrTanmatuName & "', ")
            strSQL.AppendLine(" '" & PI_LogKbn & "', ")
            ' TRK_YMD is carried over from the header unchanged, while MNT_YMD and CHG_YMD both
            ' receive PI_MntYmd.
            strSQL.AppendLine(" JH.TRK_YMD, ")
            strSQL.AppendLine(" '" & PI_MntYmd & "', ")
            strSQL.AppendLine(" '" & PI_MntYmd & "', ")
            ' For a Delete log entry, the input person is the global FK01.gstrInpMan. For any
            ' other log kind, the header's own INPMAN is copied.
            If PI_LogKbn = FKDef.genmLogKbn.Delete Then
                strSQL.AppendLine(" '" & FK01.gstrInpMan & "', ")
            Else
                strSQL.AppendLine(" JH.INPMAN, ")
            End If
            ' CNTER is copied from the header as is, not incremented, so the log records the
            ' counter value the header had.
            strSQL.AppendLine(" JH.CNTER ")
            strSQL.AppendLine("FROM ")
            strSQL.AppendLine(" D06_JYU_HD AS JH ")
            strSQL.AppendLine("WHERE ")
            ' The SELECT is keyed by data number and company, so at most the header rows matching
            ' that pair are copied.
            strSQL.AppendLine(" JH.JDATA_NO = " & PI_JDataNo & " AND ")
            strSQL.AppendLine(" JH.KAISYA_CD = '" & PI_KaisyaCd & "' ")

            m_Com01Err = m_Com01.RunSql(strSQL.ToString, SqlErr)

            ' A duplicate-key failure is checked first and gets its own message naming the data
            ' number and PI_MntYmd. LockErr comes next, and every other code falls to the generic
            ' insert-failed message.
            If m_Com01Err <> Com01Def.Com01Err.None Then
                If m_Com01Err = Com01Def.Com01Err.PrKeyErr Then

                    PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" & _
                    vbNewLine & "(受注履歴データヘッダ　データNo[" & PI_JDataNo & "]　更新日時[" & PI_MntYmd & "])"

                ElseIf m_Com01Err <> Com01Def.Com01Err.LockErr Then

                    PO_ErrMsg = "受注履歴データヘッダの追加に失敗しました。" & _
                    vbNewLine & "(受注履歴データヘッダ　データNo[" & PI_JDataNo & "]　更新日時[" & PI_MntYmd & "])"

                Else

                    PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" & _
                    vbNewLine & "(受注履歴データヘッダ　データNo[" & PI_JDataNo & "]　更新日時[" & PI_MntYmd & "])"

                End If
                GoTo Exit_Function
            End If

            IntRtn = gc_intRtnOK

Exit_Function:

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        sf.GetMethod.ReflectedType.ToString & vbNewLine & _
                        sf.GetMethod.Name
        End Try

        Return IntRtn

    End Function
#End Region

End Class
