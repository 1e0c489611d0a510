'------------------------------------------------------------------------------------------------------------
' CLS_D11_Uri : 売上に伴う受注・出荷・返却・倉庫品・得意先の更新
'------------------------------------------------------------------------------------------------------------
Partial Public Class CLS_D11_Uri

#Region "受注（D06_JYU_HD / D07_JYU_BD）"
    ''' <summary>受注データヘッダのロック（受注クラスに委ねる）</summary>
    Public Function Lock_D06_JYU_HD(ByVal PI_KaisyaCd As String, ByVal PI_JDataNo As Integer, ByRef PO_ErrMsg As String _
                                  , Optional ByVal PI_OldCnter As Integer = -1) As Integer
        ' Delegates to m_clsJyu, passing PI_OldCnter through unchanged; with the default of -1 the
        ' caller supplies no counter read earlier.
        Return m_clsJyu.Lock_D06_JYU_HD(PI_KaisyaCd, PI_JDataNo, PO_ErrMsg, PI_OldCnter)
    End Function

    ''' <summary>受注データヘッダのレコード№を進める</summary>
    Public Function Update_D06_JYU_HD(ByVal PI_KaisyaCd As String, ByVal PI_JDataNo As Integer, ByRef PO_ErrMsg As String) As Integer
        ' Delegates to m_clsJyu.Update_D06_JYU_HD_Cnter, so the header's counter changes there and
        ' not in this class.
        Return m_clsJyu.Update_D06_JYU_HD_Cnter(PI_KaisyaCd, PI_JDataNo, PO_ErrMsg)
    End Function

    ''' <summary>受注データヘッダの全数出荷フラグを明細から更新する</summary>
    Public Function Update_D06_JYU_HD_SyukkaAllFl(ByVal PI_KaisyaCd As String, ByVal PI_JDataNo As Integer, ByVal PI_MntYmd As String _
                                                , ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        ' The flag becomes 0 if any normal detail row (GYO_SYU_FL = 0) is not fully shipped, and 1
        ' otherwise. For example, with three normal rows where one is still partial, the flag is
        ' 0. A header with no normal rows gets 1, because EXISTS finds nothing. Run this after the
        ' Update_D07_JYU_BD calls so it reads their new SYUKKA_FL values.
        Return RunWrite("UPDATE D06_JYU_HD SET SYUKKA_ALL_FL = CASE WHEN EXISTS (SELECT 1 FROM D07_JYU_BD WHERE KAISYA_CD = @p0 " _
                      & "AND JDATA_NO = @p1 AND GYO_SYU_FL = 0 AND SYUKKA_FL <> @p2) THEN 0 ELSE 1 END, MNT_YMD = @p3, INPMAN = @p4 " _
                      & "WHERE KAISYA_CD = @p0 AND JDATA_NO = @p1" _
                      , New Object() {PI_KaisyaCd, PI_JDataNo, FKDef.genmSyukkaFl.All, PI_MntYmd, FK01.gstrInpMan} _
                      , "受注データヘッダの更新", "受注データNo[" & PI_JDataNo & "]", PO_ErrMsg)
    End Function

    ''' <summary>受注明細（通常行）の出荷フラグを更新する</summary>
    Public Function Update_D07_JYU_BD(ByVal PI_KaisyaCd As String, ByVal PI_JDataNo As Integer, ByVal PI_JmeiSeq As Integer _
                                    , ByVal PI_SyukkaFl As FKDef.genmSyukkaFl, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        ' Only normal rows (GYO_SYU_FL = 0) are touched, so a JMEI_SEQ that points at another row
        ' type updates nothing. CNTER is bumped so anyone holding the earlier counter value can
        ' detect the change.
        Return RunWrite("UPDATE D07_JYU_BD SET SYUKKA_FL = @p0, MNT_YMD = @p1, CNTER = CNTER + 1 " _
                      & "WHERE KAISYA_CD = @p2 AND JDATA_NO = @p3 AND JMEI_SEQ = @p4 AND GYO_SYU_FL = 0" _
                      , New Object() {PI_SyukkaFl, PI_MntYmd, PI_KaisyaCd, PI_JDataNo, PI_JmeiSeq} _
                      , "受注データボディの更新", "受注データNo[" & PI_JDataNo & "]　明細SEQ[" & PI_JmeiSeq & "]", PO_ErrMsg)
    End Function
#End Region

#Region "出荷（D08_JYU_SYUKKA）"
    ''' <summary>受注出荷を追加する（SYUKKA_DATA_NO は呼び出し側で採番済）</summary>
    Public Function Insert_D08_JYU_SYUKKA(ByRef PI_Syukka As gtypJyuSyukka, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        With PI_Syukka
            ' An empty KAISYA_CD falls back to FK01.gstrKaiCd. URI_KIN is derived here as URI_SUR
            ' × TANKA, so 3 × 1500 stores 4500. The return columns start at quantity 0, flag 0 and
            ' date '', and CNTER starts at 1.
            Return RunWrite("INSERT INTO D08_JYU_SYUKKA (KAISYA_CD, SYUKKA_DATA_NO, JDATA_NO, JMEI_SEQ, JYU_NO, DENKU_CD, HAIT_YMD, START_YMD, " _
                          & "TOKSK_CD, GENBA_CD, SOUKO_CD, HIN_CD, HIN_NM1, KIKAKU, HIN_SYU_CD, URI_SUR, URI_KIN, TANKA, GENTANKA, " _
                          & "ODOMETER_START, OFF_YMD, DEN_FL, SOKUDEN_MARK, HEN_SUMI_SUR, HEN_SUMI_FL, HEN_SUMI_YMD, MNT_YMD, INPMAN, CNTER) " _
                          & "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11, @p12, @p13, @p14, @p15, @p16, @p17, @p18, " _
                          & "@p19, @p20, @p21, @p22, 0, 0, '', @p23, @p24, 1)" _
                          , New Object() {If(.KAISYA_CD = "", FK01.gstrKaiCd, .KAISYA_CD), .SYUKKA_DATA_NO, .JDATA_NO, .JMEI_SEQ, .JYU_NO, .DENKU_CD,
                                          .HAIT_YMD, .START_YMD, .TOKSK_CD, .GENBA_CD, .SOUKO_CD, .HIN_CD, .HIN_NM1, .KIKAKU, .HIN_SYU_CD,
                                          .URI_SUR, .URI_SUR * .TANKA, .TANKA, .GENTANKA, .ODOMETER_START, .OFF_YMD, .DEN_FL, .SOKUDEN_MARK,
                                          PI_MntYmd, FK01.gstrInpMan} _
                          , "受注出荷の追加", "出荷データNo[" & .SYUKKA_DATA_NO & "]", PO_ErrMsg)
        End With
    End Function

    ''' <summary>
    ''' 出荷（カンマ区切りの出荷データNo）の返却済数量・返却済フラグ・最終返却日を返却データから集計し直す
    ''' </summary>
    Public Function Update_D08_JYU_SYUKKA_Henkyaku(ByVal PI_SyukkaDataNoLst As String, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        ' Blank entries are skipped, so "12,,15, " processes 12 and then 15. An entry that is not
        ' numeric makes CInt throw instead of returning a code.
        For Each strNo As String In PI_SyukkaDataNoLst.Split(","c)
            If strNo.Trim = "" Then Continue For
            Dim intNo As Integer = CInt(strNo.Trim)
            ' Both values are rebuilt from every D13 row for this shipment rather than adjusted by
            ' a delta. So call this after each D13 insert or delete. With no returns left, the
            ' quantity becomes 0 and the date becomes ''. The company code here is always
            ' FK01.gstrKaiCd, not a caller argument.
            Dim intRtn As Integer = RunWrite(
                "UPDATE D08_JYU_SYUKKA SET " _
              & " HEN_SUMI_SUR = ISNULL((SELECT SUM(D13.HENK_SUR) FROM D13_URI_HENKYAK AS D13 WHERE D13.KAISYA_CD = @p0 AND D13.SYUKKA_DATA_NO = @p1), 0), " _
              & " HEN_SUMI_YMD = ISNULL((SELECT MAX(D13.HENK_YMD) FROM D13_URI_HENKYAK AS D13 WHERE D13.KAISYA_CD = @p0 AND D13.SYUKKA_DATA_NO = @p1), ''), " _
              & " MNT_YMD = @p2, CNTER = CNTER + 1 " _
              & "WHERE KAISYA_CD = @p0 AND SYUKKA_DATA_NO = @p1" _
              , New Object() {FK01.gstrKaiCd, intNo, PI_MntYmd}, "受注出荷の更新", "出荷データNo[" & intNo & "]", PO_ErrMsg)
            ' This is a separate statement so the comparison sees the HEN_SUMI_SUR just written;
            ' within the previous UPDATE, SQL Server would compare against the old value. For
            ' example, URI_SUR 5 with returns of 3 and 2 gives 1. Deleting the return of 2 then
            ' gives 3 and flag 0.
            If intRtn = 0 Then
                '全数返却で返却済
                intRtn = RunWrite("UPDATE D08_JYU_SYUKKA SET HEN_SUMI_FL = CASE WHEN HEN_SUMI_SUR >= URI_SUR THEN 1 ELSE 0 END " _
                                & "WHERE KAISYA_CD = @p0 AND SYUKKA_DATA_NO = @p1" _
                                , New Object() {FK01.gstrKaiCd, intNo}, "受注出荷の更新", "出荷データNo[" & intNo & "]", PO_ErrMsg)
            End If
            ' The loop stops at the first failing number. Numbers already processed keep their
            ' updates, since nothing is undone here.
            If intRtn <> 0 Then Return intRtn
        Next
        ' An empty or all-blank list also reaches this line and returns 0.
        Return 0
    End Function
#End Region

#Region "返却（D13_URI_HENKYAK）"
    ''' <summary>返却データを追加する（HENK_DATA_NO は呼び出し側で採番済）</summary>
    Public Function Insert_D13_URI_HENKYAK(ByRef PI_Henk As gtypUriHenkyak, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        With PI_Henk
            ' @p15 fills both TRK_YMD and MNT_YMD, and @p16 is INPMAN. The array therefore has 17
            ' values for 19 columns plus the literal CNTER.
            Return RunWrite("INSERT INTO D13_URI_HENKYAK (KAISYA_CD, HENK_DATA_NO, SYUKKA_DATA_NO, JDATA_NO, JMEI_SEQ, JYU_NO, HENK_YMD, " _
                          & "HENK_TIME, END_YMD, HENK_SUR, SOUKO_CD, HOSYO_TO_FL, ODOMETER_END, OFF_YMD, HENK_BIKOU, TRK_YMD, MNT_YMD, INPMAN, CNTER) " _
                          & "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11, @p12, @p13, @p14, @p15, @p15, @p16, 1)" _
                          , New Object() {If(.KAISYA_CD = "", FK01.gstrKaiCd, .KAISYA_CD), .HENK_DATA_NO, .SYUKKA_DATA_NO, .JDATA_NO, .JMEI_SEQ, .JYU_NO,
                                          .HENK_YMD, .HENK_TIME, .END_YMD, .HENK_SUR, .SOUKO_CD, .HOSYO_TO_FL, .ODOMETER_END, .OFF_YMD,
                                          .HENK_BIKOU, PI_MntYmd, FK01.gstrInpMan} _
                          , "返却データの追加", "返却データNo[" & .HENK_DATA_NO & "]", PO_ErrMsg)
        End With
    End Function

    ''' <summary>返却データを削除する</summary>
    Public Function Delete_D13_URI_HENKYAK(ByVal PI_KaisyaCd As String, ByVal PI_HenkDataNo As Integer, ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        ' Only the D13 row is removed. Its R31 rows need Delete_R31_SOUKO_HIN_Henkyak, and the
        ' shipment totals stay stale until Update_D08_JYU_SYUKKA_Henkyaku runs.
        Return RunWrite("DELETE FROM D13_URI_HENKYAK WHERE KAISYA_CD = @p0 AND HENK_DATA_NO = @p1", New Object() {PI_KaisyaCd, PI_HenkDataNo} _
                      , "返却データの削除", "返却データNo[" & PI_HenkDataNo & "]", PO_ErrMsg)
    End Function
#End Region

#Region "倉庫品（R31_SOUKO_HIN）"
    ''' <summary>
    ''' Shipment movements use class "B" with DATA_NO = SYUKKA_DATA_NO.
    ''' </summary>
    Private Const C_R31_SYUKKA As String = "B"      '伝票分類：出荷
    ''' <summary>
    ''' Return movements use class "8" with DATA_NO = HENK_DATA_NO, whether they are the receipt row
    ''' or the transfer rows.
    ''' </summary>
    Private Const C_R31_HENK As String = "8"        '伝票分類：返却

    ''' <summary>レンタル出荷の出庫（出荷倉庫から出荷数量を減らす）</summary>
    Public Function Insert_R31_SOUKO_HIN_Rental(ByVal PI_KaisyaCd As String, ByVal PI_SyukkaDataNo As Integer, ByVal PI_MntYmd As String _
                                              , ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        ' The row is copied from the D08 shipment, so it must run after Insert_D08_JYU_SYUKKA. If
        ' no shipment matches, INSERT…SELECT adds nothing. Quantity and amount are negated, so
        ' URI_SUR 4 becomes SUR -4. KIKAKU goes into KANRI_NO, MEI_SEQ is fixed at 1, and HAIT_YMD
        ' is used for both dates.
        Return RunWrite("INSERT INTO R31_SOUKO_HIN (KAISYA_CD, DEN_BNR_CD, DATA_NO, MEI_SEQ, DEN_YMD, INOUT_YMD, DENKU_CD, SOUKO_CD, HIN_CD, " _
                      & "KANRI_NO, HIN_SYU_BNR, SUR, ZEIOFF, SYUKKA_DATA_NO, TRK_YMD, MNT_YMD, INPMAN, CNTER) " _
                      & "SELECT KAISYA_CD, @p2, SYUKKA_DATA_NO, 1, HAIT_YMD, HAIT_YMD, DENKU_CD, SOUKO_CD, HIN_CD, KIKAKU, @p3, -URI_SUR, -URI_KIN, " _
                      & "SYUKKA_DATA_NO, @p4, @p4, @p5, 1 FROM D08_JYU_SYUKKA WHERE KAISYA_CD = @p0 AND SYUKKA_DATA_NO = @p1" _
                      , New Object() {PI_KaisyaCd, PI_SyukkaDataNo, C_R31_SYUKKA, FKDef.genmHinSyu_BunruiRec.Rental, PI_MntYmd, FK01.gstrInpMan} _
                      , "倉庫品の追加", "出荷データNo[" & PI_SyukkaDataNo & "]", PO_ErrMsg)
    End Function

    ''' <summary>返却の入庫（返却倉庫へ返却数量を戻す）</summary>
    Public Function Insert_R31_SOUKO_HIN_Henkyak(ByRef PI_Henk As gtypUriHenkyak, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        ' This writes MEI_SEQ 1, adding +HENK_SUR to the return warehouse. The empty class code
        ' makes InsertR31Henk take DENKU_CD from the shipment.
        Return InsertR31Henk(PI_Henk, 1, "", PI_Henk.SOUKO_CD, PI_Henk.HENK_SUR, PI_MntYmd, PO_ErrMsg)
    End Function

    ''' <summary>返却倉庫と出荷倉庫が違う時の帳簿上の振替（出荷倉庫から返却倉庫へ）</summary>
    Public Function Insert_R31_SOUKO_HIN_Chobo(ByRef PI_Henk As gtypUriHenkyak, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        ' Two rows follow the receipt row. MEI_SEQ 2 (B13) adds +HENK_SUR to the shipping
        ' warehouse, and MEI_SEQ 3 (B14) adds -HENK_SUR to the return warehouse. For a return of 2
        ' shipped from A and returned to C, the rows are seq 1 +2 at C, seq 2 +2 at A and seq 3 -2
        ' at C. If seq 2 fails, seq 3 is not attempted, and PO_ErrMsg keeps the first message.
        If InsertR31Henk(PI_Henk, 2, "B13", PI_Henk.SOUKO_CD_Syukka, PI_Henk.HENK_SUR, PI_MntYmd, PO_ErrMsg) <> 0 Then Return -255
        Return InsertR31Henk(PI_Henk, 3, "B14", PI_Henk.SOUKO_CD, -PI_Henk.HENK_SUR, PI_MntYmd, PO_ErrMsg)
    End Function

    ''' <summary>返却に伴う倉庫品（入庫・振替）を削除する</summary>
    Public Function Delete_R31_SOUKO_HIN_Henkyak(ByVal PI_KaisyaCd As String, ByVal PI_HenkDataNo As Integer, ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        ' This matches on class "8" and the return number only, so it removes MEI_SEQ 1 and also 2
        ' and 3 when a transfer was written.
        Return RunWrite("DELETE FROM R31_SOUKO_HIN WHERE KAISYA_CD = @p0 AND DEN_BNR_CD = @p1 AND DATA_NO = @p2" _
                      , New Object() {PI_KaisyaCd, C_R31_HENK, PI_HenkDataNo}, "倉庫品の削除", "返却データNo[" & PI_HenkDataNo & "]", PO_ErrMsg)
    End Function

    ''' <summary>返却データNoを伝票番号として倉庫品を１行追加する（品目・管理Noは出荷から、伝区は空なら出荷の伝区）</summary>
    Private Function InsertR31Henk(ByRef PI_Henk As gtypUriHenkyak, ByVal PI_MeiSeq As Integer, ByVal PI_DenkuCd As String _
                                 , ByVal PI_SoukoCd As String, ByVal PI_Sur As Decimal, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer
        With PI_Henk
            ' Item, KANRI_NO and shipment number come from the D08 row. If @p6 is '', the
            ' shipment's DENKU_CD is used. ZEIOFF is always 0 for these rows. If the shipment is
            ' missing, the insert adds nothing.
            Return RunWrite("INSERT INTO R31_SOUKO_HIN (KAISYA_CD, DEN_BNR_CD, DATA_NO, MEI_SEQ, DEN_YMD, INOUT_YMD, DENKU_CD, SOUKO_CD, HIN_CD, " _
                          & "KANRI_NO, HIN_SYU_BNR, SUR, ZEIOFF, SYUKKA_DATA_NO, TRK_YMD, MNT_YMD, INPMAN, CNTER) " _
                          & "SELECT KAISYA_CD, @p2, @p3, @p4, @p5, @p5, CASE WHEN @p6 = '' THEN DENKU_CD ELSE @p6 END, @p7, HIN_CD, KIKAKU, @p8, @p9, 0, " _
                          & "SYUKKA_DATA_NO, @p10, @p10, @p11, 1 FROM D08_JYU_SYUKKA WHERE KAISYA_CD = @p0 AND SYUKKA_DATA_NO = @p1" _
                          , New Object() {If(.KAISYA_CD = "", FK01.gstrKaiCd, .KAISYA_CD), .SYUKKA_DATA_NO, C_R31_HENK, .HENK_DATA_NO, PI_MeiSeq,
                                          .HENK_YMD, PI_DenkuCd, PI_SoukoCd, FKDef.genmHinSyu_BunruiRec.Rental, PI_Sur, PI_MntYmd, FK01.gstrInpMan} _
                          , "倉庫品の追加", "返却データNo[" & .HENK_DATA_NO & "]", PO_ErrMsg)
        End With
    End Function
#End Region

#Region "得意先（M32_TOKSK）"
    ''' <summary>
    ''' 得意先マスタのロック
    ''' </summary>
    ''' <param name="PI_OldCnter">読込時のレコード№（-1:比べない）</param>
    ''' <returns>0:正常 -150:削除済 -100:他で更新済 -255:エラー</returns>
    Public Function Lock_M32_TOKSK(ByVal PI_KaisyaCd As String, ByVal PI_TokskCd As String, ByVal PI_UpdCnter As Boolean _
                                 , ByVal PI_SimeType As FKDef.genmSimeType, ByRef PO_ErrMsg As String _
                                 , ByVal PI_OldCnter As Integer, ByVal PI_SeqskCd As String) As Integer
        PO_ErrMsg = ""
        ' UPDLOCK keeps the row locked until the enclosing transaction ends. LockRec compares
        ' CNTER with PI_OldCnter and returns 0, -150, -100 or -255 as documented above.
        Dim intRtn As Integer = LockRec("SELECT CNTER FROM M32_TOKSK WITH (UPDLOCK) WHERE KAISYA_CD = @p0 AND TOKSK_CD = @p1", PI_OldCnter _
                                      , "得意先マスタ　得意先コード[" & PI_TokskCd & "]", PO_ErrMsg, PI_KaisyaCd, PI_TokskCd)
        ' A failed lock is returned as is. With PI_UpdCnter False, the row is only locked.
        If intRtn <> 0 OrElse Not PI_UpdCnter Then Return intRtn
        ' Incrementing CNTER makes a later lock that passes the previously read counter see a
        ' mismatch.
        Return RunWrite("UPDATE M32_TOKSK SET CNTER = CNTER + 1 WHERE KAISYA_CD = @p0 AND TOKSK_CD = @p1", New Object() {PI_KaisyaCd, PI_TokskCd} _
                      , "得意先マスタの更新", "得意先コード[" & PI_TokskCd & "]", PO_ErrMsg)
    End Function

    ''' <summary>
    ''' 請求先の締後売上年月日（締日後に作成した売上の最新締年月日）を更新する
    ''' </summary>
    Public Function Update_M32_TOKSK_SimegoOnly(ByVal PI_KaisyaCd As String, ByVal PI_SeqskCd As String, ByVal PI_SimeYmd As String _
                                              , ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        ' A blank closing date does nothing and counts as success.
        If PI_SimeYmd.Trim = "" Then Return 0
        ' The value only moves forward; an equal or later stored value leaves the row unchanged,
        ' and NULL compares as ''. The comparison is done on strings, so it orders correctly only
        ' when both values share the same fixed-width format.
        Return RunWrite("UPDATE M32_TOKSK SET SIMEGO_YMD = @p0, MNT_YMD = @p1 " _
                      & "WHERE KAISYA_CD = @p2 AND TOKSK_CD = @p3 AND ISNULL(SIMEGO_YMD, '') < @p0" _
                      , New Object() {PI_SimeYmd, PI_MntYmd, PI_KaisyaCd, PI_SeqskCd}, "得意先マスタの更新", "得意先コード[" & PI_SeqskCd & "]", PO_ErrMsg)
    End Function
#End Region

End Class
