' Builds SQL text for order-entry records, runs it through m_Com01.RunSql, and turns each Com01Err
' result into a return code (0 on success, otherwise -255) plus a message in PO_ErrMsg. One method
' copies an order's body rows into a log table, and three delete rows tied to an order data
' number, two of them by joining through the shipment table D08_JYU_SYUKKA. SetBdList_DenpyoZei
' works only on the in-memory header and body structures. It numbers new detail rows, totals
' amounts per tax class and rate through FK22, and spreads rounding remainders onto rows. It then
' adds, updates or marks for deletion the tax lines, calling SetBd_DenSotoLine to fill each one.
' Every public method catches its own exceptions and reports them through PO_ErrMsg instead of
' throwing.
Option Strict Off
Option Explicit On

Imports System.Text

Partial Public Class CLS_D06_Jyu

    ''' <summary>
    ''' Copies every D07_JYU_BD row for one company and data number into DR07_JYU_BD_LOG with a
    ''' single INSERT ... SELECT, so one call logs all detail rows at once, or none if the order has
    ''' no rows. MNT_YMD and CHG_YMD both receive PI_MntYmd. INPMAN is the only column whose source
    ''' depends on PI_LogKbn.
    ''' </summary>
    Public Function Insert_DR07_JYU_BD_LOG_All(ByVal PI_KaisyaCd As String _
                                              , ByVal PI_JDataNo As Integer _
                                              , ByVal PI_LogKbn As FKDef.genmLogKbn _
                                              , ByVal PI_MntYmd As String _
                                              , ByRef PO_ErrMsg As String _
                                              ) As Integer

        ' Starts as the failure code, so every path that does not reach the Success case returns
        ' -255, including an exception.
        Dim intRtn As Integer = -255    'FKDef.cintErrSql

        Dim strSQL As New System.Text.StringBuilder

        Try
            PO_ErrMsg = ""

            strSQL.Length = 0
            strSQL.AppendLine("INSERT INTO DR07_JYU_BD_LOG (")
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
            strSQL.AppendLine(" MNT_PG_ID, ")
            strSQL.AppendLine(" MNT_PC_NM, ")
            strSQL.AppendLine(" TRK_YMD, ")
            strSQL.AppendLine(" MNT_YMD, ")
            strSQL.AppendLine(" CHG_YMD, ")
            strSQL.AppendLine(" INPMAN, ")
            strSQL.AppendLine(" CNTER ")
            strSQL.AppendLine(") ")
            ' The SELECT list is matched to the INSERT column list purely by position, so a column
            ' added or moved in one list must be added or moved in the other at the same place.
            strSQL.AppendLine("SELECT ")
            strSQL.AppendLine(" JB.KAISYA_CD, ")
            strSQL.AppendLine(" JB.JDATA_NO, ")
            strSQL.AppendLine(" JB.JYU_NO, ")
            strSQL.AppendLine(" JB.JMEI_SEQ, ")
            strSQL.AppendLine(" JB.LINE_NO, ")
            strSQL.AppendLine(" JB.MDATA_NO, ")
            strSQL.AppendLine(" JB.MIT_NO, ")
            strSQL.AppendLine(" JB.GYO_SYU_FL, ")
            strSQL.AppendLine(" JB.DENKU_CD, ")
            strSQL.AppendLine(" JB.SYUKKA_FL, ")
            strSQL.AppendLine(" JB.SOUKO_CD, ")
            strSQL.AppendLine(" JB.HIN_CD, ")
            strSQL.AppendLine(" JB.HIN_NM1, ")
            strSQL.AppendLine(" JB.KIKAKU, ")
            strSQL.AppendLine(" JB.HIN_SYU_CD, ")
            strSQL.AppendLine(" JB.KAZEI_CD, ")
            strSQL.AppendLine(" JB.ZEIRIT, ")
            strSQL.AppendLine(" JB.SUR, ")
            strSQL.AppendLine(" JB.TANI_NM, ")
            strSQL.AppendLine(" JB.TANKA, ")
            strSQL.AppendLine(" JB.TANKA_HIWARI, ")
            strSQL.AppendLine(" JB.KIRIKAE_NISSU, ")
            strSQL.AppendLine(" JB.KIN, ")
            strSQL.AppendLine(" JB.ZEIOFF, ")
            strSQL.AppendLine(" JB.ZEI, ")
            strSQL.AppendLine(" JB.IKKATUZEI, ")
            strSQL.AppendLine(" JB.GENTANKA, ")
            strSQL.AppendLine(" JB.GENKA, ")
            strSQL.AppendLine(" JB.GEN_ZEIOFF, ")
            strSQL.AppendLine(" JB.GEN_ZEI, ")
            strSQL.AppendLine(" JB.HAIT_KBN, ")
            strSQL.AppendLine(" JB.HENK_KBN, ")
            strSQL.AppendLine(" JB.HENK_YMD, ")
            strSQL.AppendLine(" JB.TUKISU, ")
            strSQL.AppendLine(" JB.NISSU, ")
            strSQL.AppendLine(" JB.ODOMETER_START, ")
            strSQL.AppendLine(" JB.HOSYO_NISSU, ")
            strSQL.AppendLine(" JB.BIKOU, ")
            strSQL.AppendLine(" JB.SIRSK_CD, ")
            strSQL.AppendLine(" JB.SET_OYAKO_FL, ")
            strSQL.AppendLine(" JB.CHECK_MK, ")
            strSQL.AppendLine(" JB.MNT_PG_ID, ")
            strSQL.AppendLine(" JB.MNT_PC_NM, ")
            strSQL.AppendLine(" JB.TRK_YMD, ")
            ' Each single quote in the value is doubled so the value stays inside its SQL string
            ' literal; for example, a value containing O'K is written as 'O''K'.
            strSQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ") 'MNT_YMD
            strSQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ") 'CHG_YMD
            ' A delete log records the current operator from FK01.gstrInpMan; every other log kind
            ' keeps the INPMAN value already stored on the body row.
            If PI_LogKbn = FKDef.genmLogKbn.Delete Then
                strSQL.AppendLine(" '" & Replace(FK01.gstrInpMan, "'", "''") & "', ") 'INPMAN
            Else
                strSQL.AppendLine(" JB.INPMAN, ")
            End If
            strSQL.AppendLine(" JB.CNTER ")
            strSQL.AppendLine("FROM ")
            strSQL.AppendLine(" D07_JYU_BD AS JB ")
            strSQL.AppendLine("WHERE ")
            ' The data number is written as plain digits. Together with the company code it
            ' selects all detail sequences of the order, which is why each message reports the
            ' detail SEQ as all.
            strSQL.AppendLine(" JB.JDATA_NO = " & CStr(PI_JDataNo) & " AND ")
            strSQL.AppendLine(" JB.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            ' A primary-key error means log rows with the same key already exist, for example when
            ' the same order is logged twice with the same PI_MntYmd. A lock error and any other
            ' result get their own messages, and only Success sets the return code to 0.
            Select Case m_Com01.RunSql(strSQL.ToString, 0)
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" & vbNewLine & _
                                "(受注履歴データボディ　データNo[" & PI_JDataNo & "]　明細SEQ[全て]　更新日時[" & PI_MntYmd & "])"
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" & vbNewLine & _
                                "(受注履歴データボディ　データNo[" & PI_JDataNo & "]　明細SEQ[全て]　更新日時[" & PI_MntYmd & "])"
                Case Com01Def.Com01Err.Success
                    intRtn = 0  'FKDef.cintResSuccess
                Case Else
                    PO_ErrMsg = "受注履歴データボディの追加に失敗しました。" & vbNewLine & _
                                "(受注履歴データボディ　データNo[" & PI_JDataNo & "]　明細SEQ[全て]　更新日時[" & PI_MntYmd & "])"
            End Select

        Catch ex As Exception
            ' The StackTrace is created inside the Catch block, so frame 0 is this method, and the
            ' message names this type and method rather than the place the exception was thrown.
            Dim StackTrace As New StackTrace()
            Dim sf As StackFrame = StackTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        sf.GetMethod().ReflectedType.ToString & vbNewLine & _
                        sf.GetMethod().Name
        End Try

        Return intRtn

    End Function

    ''' <summary>
    ''' Deletes every D13_URI_HENKYAK row for the company and order data number. Unlike the insert
    ''' method, it has no primary-key case, so any result other than a lock error or Success
    ''' produces the generic failure message.
    ''' </summary>
    Public Function Delete_D13_URI_HENKYAK_by_JDataNo(ByVal PI_KaisyaCd As String _
                                                     , ByVal PI_JDataNo As Integer _
                                                     , ByRef PO_ErrMsg As String _
                                                     ) As Integer
        Dim intRtn As Integer = -255    'FKDef.cintErrSql

        Dim strSQL As New System.Text.StringBuilder

        Try
            PO_ErrMsg = ""

            strSQL.Length = 0
            strSQL.AppendLine("DELETE FROM D13_URI_HENKYAK ")
            strSQL.AppendLine("WHERE ")
            strSQL.AppendLine(" JDATA_NO = " & CStr(PI_JDataNo) & " AND ")
            strSQL.AppendLine(" KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            Select Case m_Com01.RunSql(strSQL.ToString, 0)
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他で処理中のため、削除処理ができませんでした。" & vbNewLine & _
                                "(売上返却データ　受注データNo[" & PI_JDataNo & "])"
                Case Com01Def.Com01Err.Success
                    intRtn = 0  'FKDef.cintResSuccess
                Case Else
                    PO_ErrMsg = "売上返却データの削除に失敗しました。" & vbNewLine & _
                                "(売上返却データ　受注データNo[" & PI_JDataNo & "])"
            End Select

        Catch ex As Exception
            Dim StackTrace As New StackTrace()
            Dim sf As StackFrame = StackTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        sf.GetMethod().ReflectedType.ToString & vbNewLine & _
                        sf.GetMethod().Name
        End Try

        Return intRtn
    End Function

    ''' <summary>
    ''' Deletes the R31_SOUKO_HIN rows that belong to the order's shipment rows. R31 has no order
    ''' data number of its own, so it is reached through D08_JYU_SYUKKA on both company code and
    ''' shipment data number.
    ''' </summary>
    Public Function Delete_R31_SOUKO_HIN_by_JDataNo(ByVal PI_KaisyaCd As String _
                                                    , ByVal PI_JDataNo As Integer _
                                                    , ByRef PO_ErrMsg As String _
                                                    ) As Integer
        Dim intRtn As Integer = -255    'FKDef.cintErrSql

        Dim strSQL As New System.Text.StringBuilder

        Try
            PO_ErrMsg = ""

            strSQL.Length = 0
            strSQL.AppendLine("DELETE R31_SOUKO_HIN ")
            strSQL.AppendLine("FROM ")
            strSQL.AppendLine(" R31_SOUKO_HIN AS R31 ")
            strSQL.AppendLine(" INNER JOIN D08_JYU_SYUKKA AS D08 ON ")
            ' Joining on the company code as well keeps the delete from reaching rows of another
            ' company that happen to share a shipment data number.
            strSQL.AppendLine("  (D08.KAISYA_CD = R31.KAISYA_CD AND ")
            strSQL.AppendLine("   D08.SYUKKA_DATA_NO = R31.SYUKKA_DATA_NO) ")
            strSQL.AppendLine("WHERE ")
            ' The filter is applied to D08's columns. Because the join makes D08 and R31 company
            ' codes equal, only R31 rows of the given company are removed.
            strSQL.AppendLine(" D08.JDATA_NO = " & CStr(PI_JDataNo) & " AND ")
            strSQL.AppendLine(" D08.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            Select Case m_Com01.RunSql(strSQL.ToString, 0)
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" & vbNewLine & _
                                "(倉庫商品累計(レンタル分＆返却分)　受注データNo[" & PI_JDataNo & "])"
                Case Com01Def.Com01Err.Success
                    intRtn = 0  'FKDef.cintResSuccess
                Case Else
                    PO_ErrMsg = "倉庫商品累計の更新に失敗しました。" & vbNewLine & _
                                "(倉庫商品累計(レンタル分＆返却分)　受注データNo[" & PI_JDataNo & "])"
            End Select

        Catch ex As Exception
            Dim StackTrace As New StackTrace()
            Dim sf As StackFrame = StackTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        sf.GetMethod().ReflectedType.ToString & vbNewLine & _
                        sf.GetMethod().Name
        End Try

        Return intRtn
    End Function

    ''' <summary>
    ''' Follows the same join-through-D08 pattern to delete the D09_TANPIN_KOKAN rows linked to the
    ''' order's shipment rows.
    ''' </summary>
    Public Function Delete_D09_TANPIN_KOKAN_by_JDataNo(ByVal PI_KaisyaCd As String _
                                                       , ByVal PI_JDataNo As Integer _
                                                       , ByRef PO_ErrMsg As String _
                                                       ) As Integer
        Dim intRtn As Integer = -255    'FKDef.cintErrSql

        Dim strSQL As New System.Text.StringBuilder

        Try
            PO_ErrMsg = ""

            strSQL.Length = 0
            strSQL.AppendLine("DELETE D09_TANPIN_KOKAN ")
            strSQL.AppendLine("FROM ")
            strSQL.AppendLine(" D09_TANPIN_KOKAN AS D09 ")
            strSQL.AppendLine(" INNER JOIN D08_JYU_SYUKKA AS D08 ON ")
            strSQL.AppendLine("   D08.SYUKKA_DATA_NO = D09.SYUKKA_DATA_NO AND ")
            strSQL.AppendLine("   D08.KAISYA_CD = D09.KAISYA_CD ")
            strSQL.AppendLine("WHERE ")
            strSQL.AppendLine(" D08.JDATA_NO = " & CStr(PI_JDataNo) & " AND ")
            strSQL.AppendLine(" D08.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            Select Case m_Com01.RunSql(strSQL.ToString, 0)
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他で処理中のため、削除できませんでした。" & vbNewLine & _
                                "(単品交換データ　受注データNo[" & PI_JDataNo & "])"
                Case Com01Def.Com01Err.Success
                    intRtn = 0  'FKDef.cintResSuccess
                Case Else
                    PO_ErrMsg = "単品交換データの更新に失敗しました。" & vbNewLine & _
                                "(単品交換データ　受注データNo[" & PI_JDataNo & "])"
            End Select

        Catch ex As Exception
            Dim StackTrace As New StackTrace()
            Dim sf As StackFrame = StackTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        sf.GetMethod().ReflectedType.ToString & vbNewLine & _
                        sf.GetMethod().Name
        End Try

        Return intRtn
    End Function

    '受注ボディに消費税行を作成する
    '※営業部門用
    Public Function SetBdList_DenpyoZei(ByVal PI_TaxProcFl As FKDef.genmTaxProcFl _
                                        , ByVal PI_TaxHsuFl As FKDef.genmTaxHsuFl _
                                        , ByVal PI_GenKakeFl As FKDef.genmGenKakeFl _
                                        , ByRef PI_ZeiCyoseiAri As Boolean _
                                        , ByRef PI_TotalByZeirit As List(Of FKDef.gtypTotalByZeirit) _
                                        , ByRef PO_Hd As gtypJyuHd _
                                        , ByRef PO_Hd_old As gtypJyuHd _
                                        , ByRef PO_ErrMsg As String _
                                        ) As Integer
        ' Stays -255 unless every step completes. PO_Hd.Bd is changed in place as the method runs,
        ' so an exception part-way leaves the caller's body list partly updated even though
        ' failure is returned.
        Dim intRtn As Integer = -255
        Dim strDenkuCd As String
        Dim i, j As Integer
        Dim intMaxJmeiSeq As Integer = 0
        ' The first tax line gets this line number, and each later taxed rate gets one more. Old
        ' rows with a LINE_NO at or above this value are treated as tax lines in the scan below.
        Dim intZeiLineNo As Integer = FK01.gunyTAX_LAST_LINE_NO
        Dim typJyuBd As gtypJyuBd = Nothing
        Dim ZeiBdOldList As New List(Of gtypJyuBd)

        Try
            PO_ErrMsg = ""

            intMaxJmeiSeq = 0

            '同一行箋№の最終行取得
            If PO_Hd_old.JDATA_NO <> 0 Then
                ' A non-zero JDATA_NO in the old header means a previously saved order is being
                ' saved again. Its rows raise the highest JMEI_SEQ, so new sequence numbers never
                ' reuse one already stored.
                For i = 0 To PO_Hd_old.Bd.Count - 1
                    If intMaxJmeiSeq < PO_Hd_old.Bd(i).JMEI_SEQ Then
                        intMaxJmeiSeq = PO_Hd_old.Bd(i).JMEI_SEQ
                    End If

                    ' Old tax lines are collected here so they can later be reused for the same
                    ' class and rate, or marked for deletion.
                    If PO_Hd_old.Bd(i).LINE_NO >= FK01.gunyTAX_LAST_LINE_NO Then
                        ZeiBdOldList.Add(PO_Hd_old.Bd(i))
                    End If
                Next i
            End If

            ' The current body can hold sequence numbers above any in the old body, so the maximum
            ' is taken over both lists.
            For i = 0 To PO_Hd.Bd.Count - 1
                If intMaxJmeiSeq < PO_Hd.Bd(i).JMEI_SEQ Then
                    intMaxJmeiSeq = PO_Hd.Bd(i).JMEI_SEQ
                End If
            Next i

            ' Each live row still at JMEI_SEQ 0 takes the next number. For example, with a maximum
            ' of 5 and two new rows, they become 6 and 7. Rows marked DelChk keep whatever
            ' sequence they had. Each row is copied out, changed and stored back through the
            ' indexer so the list holds the new value.
            For i = 0 To PO_Hd.Bd.Count - 1
                If Not PO_Hd.Bd(i).DelChk Then
                    typJyuBd = PO_Hd.Bd(i)
                    If typJyuBd.JMEI_SEQ = 0 Then
                        intMaxJmeiSeq += 1
                        typJyuBd.JMEI_SEQ = intMaxJmeiSeq
                    End If
                    PO_Hd.Bd(i) = typJyuBd
                End If
            Next i

            ' Only when PI_ZeiCyoseiAri is False is the caller's totals list replaced and rebuilt
            ' from the body; otherwise the list passed in is used as it stands. The rebuild adds
            ' three entries per row (the row itself, its KihonLine and its HosyoLine) for every
            ' row, whatever its DelChk.
            If PI_ZeiCyoseiAri = False Then
                '◇消費税は計算モードか？
                PI_TotalByZeirit = New List(Of FKDef.gtypTotalByZeirit)

                '税率別合計表
                For i = 0 To PO_Hd.Bd.Count - 1
                    ' FK22_AddToTotalByZeirit receives the class, name, rate and amounts; the
                    ' grouping into per-rate totals happens inside FK22.
                    With PO_Hd.Bd(i)
                        '明細行（反映区分３の明細行）
                        FK22.FK22_AddToTotalByZeirit(PI_TotalByZeirit, .KAZEI_CD, .KAZEI_RM, .ZEIRIT, .KIN, .ZEIOFF, .ZEI)
                    End With

                    With PO_Hd.Bd(i).KihonLine
                        '基本行（反映区分２の基本行）
                        FK22.FK22_AddToTotalByZeirit(PI_TotalByZeirit, .KAZEI_CD, .KAZEI_RM, .ZEIRIT, .KIN, .ZEIOFF, .ZEI)
                    End With

                    With PO_Hd.Bd(i).HosyoLine
                        '補償行（反映区分１の保証行）
                        FK22.FK22_AddToTotalByZeirit(PI_TotalByZeirit, .KAZEI_CD, .KAZEI_RM, .ZEIRIT, .KIN, .ZEIOFF, .ZEI)
                    End With
                Next i

                '●伝票金額課税計算（保存直前）
                FK22.FK22_CalcDenpyoZei(PI_TaxProcFl, PI_TaxHsuFl, PI_TotalByZeirit, False)
            End If

            '●伝票金額課税計算（保存直前）
            FK22.FK22_CalcDenpyoZei(PI_TaxProcFl, PI_TaxHsuFl, PI_TotalByZeirit, True)

            ' In the three slip-level modes, each total's HasuuZei is added to exactly one live
            ' row. The chosen row is the first in list order whose own class and rate match, or
            ' else whose HosyoLine matches; KihonLine is not checked. If no row matches, that
            ' remainder is placed nowhere.
            If PI_TaxProcFl = FKDef.genmTaxProcFl.DenSoto OrElse PI_TaxProcFl = FKDef.genmTaxProcFl.DenUti OrElse PI_TaxProcFl = FKDef.genmTaxProcFl.DenMeisaiSoto Then
                If PI_TotalByZeirit.Count > 0 Then
                    '計算モードで設定された金額を各行に加算する
                    For i = 0 To PI_TotalByZeirit.Count - 1
                        For j = 0 To PO_Hd.Bd.Count - 1
                            If PO_Hd.Bd(j).DelChk = False Then
                                typJyuBd = PO_Hd.Bd(j)
                                If PI_TotalByZeirit(i).KAZEI_CD = typJyuBd.KAZEI_CD AndAlso
                                   PI_TotalByZeirit(i).ZEIRIT = typJyuBd.ZEIRIT Then
                                    ' In DenUti, the remainder is moved from ZEIOFF to ZEI so
                                    ' their sum is unchanged. For example, ZEIOFF 1000 and ZEI 100
                                    ' with HasuuZei 1 become 999 and 101. The other two modes only
                                    ' raise ZEI.
                                    If PI_TaxProcFl = FKDef.genmTaxProcFl.DenUti Then
                                        '伝票計算モードの場合
                                        typJyuBd.ZEIOFF -= PI_TotalByZeirit(i).HasuuZei
                                        typJyuBd.ZEI += PI_TotalByZeirit(i).HasuuZei
                                        typJyuBd.IKKATUZEI = PI_TotalByZeirit(i).IKKATUZEI
                                    Else
                                        typJyuBd.ZEI += PI_TotalByZeirit(i).HasuuZei
                                    End If
                                    PO_Hd.Bd(j) = typJyuBd
                                    ' Leaves the row loop once the remainder is placed, so a total
                                    ' is never added to two rows.
                                    Exit For
                                ElseIf PI_TotalByZeirit(i).KAZEI_CD = typJyuBd.HosyoLine.KAZEI_CD AndAlso
                                    PI_TotalByZeirit(i).ZEIRIT = typJyuBd.HosyoLine.ZEIRIT Then
                                    If PI_TaxProcFl = FKDef.genmTaxProcFl.DenUti Then
                                        '伝票計算モードの場合
                                        typJyuBd.HosyoLine.ZEIOFF -= PI_TotalByZeirit(i).HasuuZei
                                        typJyuBd.HosyoLine.ZEI += PI_TotalByZeirit(i).HasuuZei
                                        typJyuBd.HosyoLine.IKKATUZEI = PI_TotalByZeirit(i).IKKATUZEI
                                    Else
                                        typJyuBd.HosyoLine.ZEI += PI_TotalByZeirit(i).HasuuZei
                                    End If
                                    PO_Hd.Bd(j) = typJyuBd
                                    Exit For
                                End If
                            End If
                        Next j
                    Next i
                End If
            End If

            ' Only DenSoto and DenMeisaiSoto get separate tax lines. All other modes, including
            ' DenUti, go to the Else branch, where every old tax line is marked for deletion.
            If PI_TaxProcFl = FKDef.genmTaxProcFl.DenSoto OrElse PI_TaxProcFl = FKDef.genmTaxProcFl.DenMeisaiSoto Then

                strDenkuCd = ""
                ' Cash selects one slip code and every other PI_GenKakeFl value selects the other;
                ' the chosen code goes into DENKU_CD of each tax line.
                Select Case PI_GenKakeFl
                    Case FKDef.genmGenKakeFl.Cash
                        strDenkuCd = "971"
                    Case Else
                        strDenkuCd = "961"
                End Select

                If PI_TotalByZeirit.Count > 0 Then
                    '課税区分順・税率順にソートする
                    Dim arySort() As FKDef.gtypTotalByZeirit = PI_TotalByZeirit.OrderBy(Function(n) n.KAZEI_CD).ThenBy(Function(n) n.ZEIRIT).ToArray

                    Dim bolZeiLineFlg As Boolean

                    For j = 0 To arySort.Count - 1
                        bolZeiLineFlg = False
                        ' Zero-rate totals get no tax line, but they still use up a j index. With
                        ' sorted rates [0, 8, 10], j=0 is skipped, then rate 8 gets the base
                        ' number plus 1 and rate 10 gets the base plus 2, leaving the base number
                        ' itself unused.
                        If arySort(j).ZEIRIT = 0 Then
                            '非課税・不課税はとばす
                        Else
                            '既存行を取り出し
                            '若い行番号の行があるかみてくる
                            typJyuBd = New gtypJyuBd
                            typJyuBd.Initialize()

                            ' Takes the first old tax line with the same class and rate, keeping
                            ' its JMEI_SEQ and other stored fields. Otherwise the freshly
                            ' initialized row is used.
                            For di As Integer = 0 To ZeiBdOldList.Count - 1
                                If ZeiBdOldList(di).KAZEI_CD = arySort(j).KAZEI_CD AndAlso
                                   ZeiBdOldList(di).ZEIRIT = arySort(j).ZEIRIT Then
                                    '前の消費税伝票明細に同じ課税・税率の行があれば、明細行番号は引き継ぐ
                                    typJyuBd = ZeiBdOldList(di)
                                    bolZeiLineFlg = True
                                    Exit For
                                End If
                            Next

                            If j <> 0 Then
                                intZeiLineNo += 1
                            End If

                            ' A reused line is flagged Upd and keeps its sequence. A new line
                            ' takes the next JMEI_SEQ after every detail row and is flagged Add.
                            ' Either way SetBd_DenSotoLine overwrites its number, codes and tax
                            ' amount.
                            If PO_Hd_old.JDATA_NO <> 0 AndAlso bolZeiLineFlg <> False Then
                                typJyuBd.KousinSiji = enmKouSiji.Upd
                                SetBd_DenSotoLine(strDenkuCd, intZeiLineNo, arySort(j), typJyuBd)
                            Else
                                intMaxJmeiSeq += 1
                                typJyuBd.JMEI_SEQ = intMaxJmeiSeq
                                typJyuBd.KousinSiji = enmKouSiji.Add
                                SetBd_DenSotoLine(strDenkuCd, intZeiLineNo, arySort(j), typJyuBd)
                            End If

                            ' Tax lines are appended after all detail rows, so the body list keeps
                            ' detail rows first.
                            PO_Hd.Bd.Add(typJyuBd)
                        End If
                    Next j
                End If

                ' An old tax line whose JMEI_SEQ no longer appears anywhere in PO_Hd.Bd, new tax
                ' lines included, is appended again flagged Del. Reused lines kept their sequence,
                ' so they are found and not deleted.
                For jj As Integer = 0 To ZeiBdOldList.Count - 1
                    Dim DeleteRow As Boolean = True
                    '繰越されている消費税行が残っていれば、それは削除する
                    typJyuBd = ZeiBdOldList(jj)
                    For pobdIndex As Integer = 0 To PO_Hd.Bd.Count - 1
                        If typJyuBd.JMEI_SEQ = PO_Hd.Bd(pobdIndex).JMEI_SEQ Then
                            DeleteRow = False
                            Exit For
                        End If
                    Next
                    If DeleteRow Then
                        '削除
                        typJyuBd.KousinSiji = enmKouSiji.Del
                        PO_Hd.Bd.Add(typJyuBd)
                    End If
                Next
            Else
                ' Every old tax line is appended flagged Del, so a mode without separate tax lines
                ' removes any that were saved before.
                If ZeiBdOldList.Count > 0 Then
                    '変換・造り込み・内訳から保存時は消費税行を削除する
                    For i = 0 To ZeiBdOldList.Count - 1
                        '消費税行を取り出し
                        typJyuBd = ZeiBdOldList(i)
                        typJyuBd.KousinSiji = enmKouSiji.Del
                        PO_Hd.Bd.Add(typJyuBd)
                    Next i
                End If
            End If

            ' Reached only after all body changes are made; the caller receives 0 only here.
            intRtn = 0

        Catch ex As Exception
            Dim StackTrace As New StackTrace()
            Dim sf As StackFrame = StackTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        sf.GetMethod().ReflectedType.ToString & vbNewLine & _
                        sf.GetMethod().Name
        End Try

        Return intRtn

    End Function

    ''' <summary>
    ''' Overwrites only the identity, class, rate, slip tax and operator fields of PO_bd. JMEI_SEQ,
    ''' KousinSiji and the amount fields such as KIN and ZEI keep their earlier values, so the line
    ''' carries its tax total in IKKATUZEI. The total is passed ByRef but is only read.
    ''' </summary>
    Private Sub SetBd_DenSotoLine(ByVal PI_denkuCd As String, ByVal PI_taxLineNo As Integer _
                                  , ByRef PI_totalZeirit As FKDef.gtypTotalByZeirit, ByRef PO_bd As gtypJyuBd)
        With PO_bd
            '消費税計算対象の行を一括集計した行を作成する
            .LINE_NO = PI_taxLineNo
            .DENKU_CD = PI_denkuCd
            ' Every tax line uses the same item code from FK01.gunyZEI_CD.
            .HIN_CD = FK01.gunyZEI_CD
            .HIN_NM1 = "消費税"
            .HIN_SYU_CD = ""
            .KAZEI_CD = PI_totalZeirit.KAZEI_CD
            .ZEIRIT = PI_totalZeirit.ZEIRIT
            .IKKATUZEI = PI_totalZeirit.IKKATUZEI
            .INPMAN = FK01.gstrInpMan

        End With
    End Sub


    '受注ボディ
    Public Structure gtypJyuBd2
        Dim ExistLine As Boolean            '★State Of Linesで改行していた場合ONにする
        Dim KAZEI_CD As String              '課税区分
        Dim KAZEI_RM As String              '課税項目カスタマイズ名称
        Dim ZEIRIT As Integer               '税率
        Dim TANKA As Decimal                '単価
        Dim KIN As Decimal                  '金額
        Dim ZEIOFF As Decimal               '非課税額
        Dim ZEI As Decimal                  '消費税
        Dim IKKATUZEI As Decimal            '一括伝票消費税
        Dim GENTANKA As Decimal             '原単価
        Dim GENKA As Decimal                '原価
        Dim GEN_ZEIOFF As Decimal           '原非課税額
        Dim GEN_ZEI As Decimal              '原消費税
        Dim CNTER As Integer                'カウンター(カウンター参照モードの時にセット)
        ''' <summary>
        ''' Tells how the row is to be saved (add, update, delete or skip); Initialize leaves it at
        ''' Skip so an untouched value is not written.
        ''' </summary>
        Dim KousinSiji As enmKouSiji


        ''' <summary>
        ''' Resets every field. Strings become empty rather than Nothing and CNTER becomes -1, so a
        ''' value declared without calling this has Nothing strings and a CNTER of 0 instead.
        ''' </summary>
        Public Sub Initialize()
            Me.ExistLine = False
            Me.KAZEI_CD = ""
            Me.KAZEI_RM = ""
            Me.ZEIRIT = 0
            Me.TANKA = 0
            Me.KIN = 0
            Me.ZEIOFF = 0
            Me.ZEI = 0
            Me.IKKATUZEI = 0
            Me.GENTANKA = 0
            Me.GENKA = 0
            Me.GEN_ZEIOFF = 0
            Me.GEN_ZEI = 0
            ' -1 keeps an unset counter distinct from a real counter value of 0.
            Me.CNTER = -1
            Me.KousinSiji = enmKouSiji.Skip
        End Sub
    End Structure

End Class
