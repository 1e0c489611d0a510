'------------------------------------------------------------------------------------------------------------
' FK11 : 倉庫別在庫
'
'   在庫数は倉庫別在庫累計 (R31_SOUKO_HIN、入出庫ごとの符号付き数量) の合計。
'   在庫開始日 (gunyZAIKO_KAISI_YMD) から基準日まで、日付は在庫基準 (gunyZAIKO_KJN) で伝票日付か入出庫日。
'------------------------------------------------------------------------------------------------------------
Public Module FK11

#Region "構造体"
    ''' <summary>倉庫・商品の在庫設定 (M53_SOUKO_HIN)</summary>
    Public Structure gtypFK11ZaikoM
        ''' <summary>
        ''' Read from M53_SOUKO_HIN.SAITEI_ZAI. A null column becomes 0 when the other limit has a
        ''' value.
        ''' </summary>
        Dim SAITEI_ZAI As Decimal       '最低在庫
        Dim SAIDAI_ZAI As Decimal       '最大在庫
    End Structure

    ''' <summary>在庫累計</summary>
    Public Structure gtypFK11RuikeiSum
        ''' <summary>
        ''' Signed sum of R31_SOUKO_HIN.SUR, so receipts and issues net out and the result can be
        ''' negative.
        ''' </summary>
        Dim SUR As Decimal              '数量

        Public Sub Initialize()
            SUR = 0
        End Sub
    End Structure
#End Region

#Region "在庫"
    ''' <summary>
    ''' 倉庫・商品の最低・最大在庫 (M53_SOUKO_HIN) と商品の在庫要否 (M52_HIN) を読む
    ''' </summary>
    ''' <returns>0:あり、Com01Err.Inv:倉庫の在庫設定なし (最低・最大は0)、-255:エラー</returns>
    Public Function Read_M53_SOUKO_HIN(ByVal PI_SoukoCd As String, ByVal PI_HinCd As String, ByRef PO_ZaikoM As gtypFK11ZaikoM,
                                       ByRef PO_ZaikoYouhi As genmZaikoYouhi, ByRef PO_ErrMsg As String) As Integer
        Dim ds As New DataSet

        PO_ErrMsg = ""
        ' Reset first so that every Inv or error return leaves both limits at 0.
        PO_ZaikoM = New gtypFK11ZaikoM
        ' The item table drives the query and the warehouse table is left-joined. ZAIKO_YOUHI is
        ' therefore read even when the warehouse has no row, and the S columns then come back as
        ' DBNull.
        If gcnnMain.ExecuteAdapter("SELECT H.ZAIKO_YOUHI, S.SAITEI_ZAI, S.SAIDAI_ZAI FROM M52_HIN AS H " &
                                   "LEFT JOIN M53_SOUKO_HIN AS S ON S.KAISYA_CD = H.KAISYA_CD AND S.SOUKO_CD = @SOUKO_CD AND S.HIN_CD = H.HIN_CD " &
                                   "WHERE H.KAISYA_CD = @KAISYA_CD AND H.HIN_CD = @HIN_CD", ds, "",
                                   New SqlClient.SqlParameter("@KAISYA_CD", gstrKaiCd), New SqlClient.SqlParameter("@SOUKO_CD", Trim(PI_SoukoCd)),
                                   New SqlClient.SqlParameter("@HIN_CD", Trim(PI_HinCd))) < 0 Then
            PO_ErrMsg = "倉庫別の在庫設定の読込に失敗しました。"
            Return -255
        End If
        ' No row means the item itself was not found for the company. PO_ZaikoYouhi is then left
        ' as the caller passed it.
        If ds.Tables(0).Rows.Count = 0 Then Return Com01Err.Inv
        With ds.Tables(0).Rows(0)
            ' Assigned only when the column has a value. Otherwise the caller's ByRef value stays,
            ' so callers should preset it.
            If Not IsDBNull(.Item("ZAIKO_YOUHI")) Then PO_ZaikoYouhi = CType(CInt(.Item("ZAIKO_YOUHI")), genmZaikoYouhi)
            ' Both limits null covers a missing warehouse row and also a row whose two columns are
            ' empty. Inv is returned here, but PO_ZaikoYouhi has already been set.
            If IsDBNull(.Item("SAITEI_ZAI")) AndAlso IsDBNull(.Item("SAIDAI_ZAI")) Then Return Com01Err.Inv
            PO_ZaikoM.SAITEI_ZAI = If(IsDBNull(.Item("SAITEI_ZAI")), 0D, CDec(.Item("SAITEI_ZAI")))
            PO_ZaikoM.SAIDAI_ZAI = If(IsDBNull(.Item("SAIDAI_ZAI")), 0D, CDec(.Item("SAIDAI_ZAI")))
        End With
        Return 0
    End Function

    ''' <summary>
    ''' 倉庫・商品 (・管理番号) の基準日の在庫数
    ''' </summary>
    ''' <param name="PI_Kikaku">管理番号 (空は全て)</param>
    ''' <param name="PI_KjnYmd">基準日 yyyyMMdd</param>
    ''' <param name="PI_DenBnrCd">除く伝票の伝票分類 (空は除かない。修正中の伝票を除くため)</param>
    ''' <param name="PI_DataNo">除く伝票のデータNo</param>
    ''' <param name="PI_blnKjnYmd">True:基準日の入出庫を含む、False:基準日の前日まで</param>
    ''' <param name="PI_blnLock">True:累計の行をロックする (トランザクション内)</param>
    ''' <returns>0:正常、-255:エラー</returns>
    Public Function GetRuikeiSum(ByVal PI_SoukoCd As String, ByVal PI_HinCd As String, ByVal PI_Kikaku As String, ByVal PI_KjnYmd As String,
                                 ByRef PO_Sum As gtypFK11RuikeiSum, ByRef PO_ErrMsg As String,
                                 Optional ByVal PI_DenBnrCd As String = "", Optional ByVal PI_DataNo As Integer = 0,
                                 Optional ByVal PI_blnKjnYmd As Boolean = True, Optional ByVal PI_blnLock As Boolean = False) As Integer
        Dim ds As New DataSet
        ' The upper date bound uses INOUT_YMD only when gunyZAIKO_KJN is HaitYmd, and DEN_YMD
        ' otherwise. The lower bound against the stock start date always uses DEN_YMD.
        Dim strYmdCol As String = If(gunyZAIKO_KJN = genmZaikoKjn.HaitYmd, "INOUT_YMD", "DEN_YMD")

        PO_ErrMsg = ""
        ' Reset so that SUR is 0 on the error path.
        PO_Sum.Initialize()
        ' UPDLOCK holds update locks on the summed rows until the surrounding transaction ends. A
        ' blank PI_Kikaku drops the KANRI_NO filter and sums every management number. PI_blnKjnYmd
        ' chooses between <= and <, so False stops at the day before the base date. A row is
        ' excluded only when both DEN_BNR_CD and DATA_NO match, so rows of another slip class with
        ' the same DATA_NO stay in the sum.
        If gcnnMain.ExecuteAdapter("SELECT ISNULL(SUM(SUR), 0) AS SUR FROM R31_SOUKO_HIN" & If(PI_blnLock, " WITH (UPDLOCK)", "") &
                                   " WHERE KAISYA_CD = @KAISYA_CD AND SOUKO_CD = @SOUKO_CD AND HIN_CD = @HIN_CD" &
                                   If(Trim(PI_Kikaku) <> "", " AND KANRI_NO = @KANRI_NO", "") &
                                   " AND DEN_YMD >= @KAISI_YMD AND " & strYmdCol & If(PI_blnKjnYmd, " <= ", " < ") & "@KJN_YMD" &
                                   If(PI_DenBnrCd <> "", " AND NOT (DEN_BNR_CD = @DEN_BNR_CD AND DATA_NO = @DATA_NO)", ""), ds, "",
                                   New SqlClient.SqlParameter("@KAISYA_CD", gstrKaiCd), New SqlClient.SqlParameter("@SOUKO_CD", Trim(PI_SoukoCd)),
                                   New SqlClient.SqlParameter("@HIN_CD", Trim(PI_HinCd)), New SqlClient.SqlParameter("@KANRI_NO", Trim(PI_Kikaku)),
                                   New SqlClient.SqlParameter("@KAISI_YMD", gunyZAIKO_KAISI_YMD), New SqlClient.SqlParameter("@KJN_YMD", PI_KjnYmd),
                                   New SqlClient.SqlParameter("@DEN_BNR_CD", PI_DenBnrCd), New SqlClient.SqlParameter("@DATA_NO", PI_DataNo)) < 0 Then
            PO_ErrMsg = "在庫数の集計に失敗しました。"
            Return -255
        End If
        ' ISNULL(SUM(...), 0) makes the aggregate return exactly one row even when nothing
        ' matches, so Rows(0) exists here.
        PO_Sum.SUR = CDec(ds.Tables(0).Rows(0)("SUR"))
        Return 0
    End Function

    ''' <summary>
    ''' 倉庫の平均原価単価 (基準日までに倉庫へ仕入れた数量で重み付けした仕入単価の平均)
    ''' </summary>
    ''' <param name="PI_DataNo">修正中の売上伝票のデータNo (仕入には関係しない)</param>
    ''' <param name="PI_TaxProcFl">得意先の税処理 (仕入単価は税抜で持つので使わない)</param>
    ''' <param name="PO_AvgTnk">平均単価 (仕入が無ければ0)</param>
    ''' <returns>0:正常、-255:エラー</returns>
    Public Function FK11_CalcSoukoAvgTnk(ByVal PI_DataNo As Integer, ByVal PI_SoukoCd As String, ByVal PI_HinCd As String,
                                         ByVal PI_TaxProcFl As genmTaxProcFl, ByVal PI_KjnYmd As String, ByRef PO_AvgTnk As Decimal,
                                         ByRef PO_ErrMsg As String) As Integer
        Dim ds As New DataSet

        PO_ErrMsg = ""
        PO_AvgTnk = 0
        ' Weighted average is SUM(SUR*TANKA)/SUM(SUR) over purchase lines into this warehouse
        ' whose header DEN_YMD lies from the stock start date to the base date inclusive;
        ' gunyZAIKO_KJN is not applied. For example, 10 at 100 and 30 at 200 give 7000/40 = 175.
        If gcnnMain.ExecuteAdapter("SELECT ISNULL(SUM(B.SUR * B.TANKA), 0) AS KIN, ISNULL(SUM(B.SUR), 0) AS SUR FROM D32_SIR_BD AS B " &
                                   "INNER JOIN D31_SIR_HD AS H ON H.KAISYA_CD = B.KAISYA_CD AND H.DATA_NO = B.DATA_NO " &
                                   "WHERE B.KAISYA_CD = @KAISYA_CD AND B.SOUKO_CD = @SOUKO_CD AND B.HIN_CD = @HIN_CD " &
                                   "AND H.DEN_YMD >= @KAISI_YMD AND H.DEN_YMD <= @KJN_YMD", ds, "",
                                   New SqlClient.SqlParameter("@KAISYA_CD", gstrKaiCd), New SqlClient.SqlParameter("@SOUKO_CD", Trim(PI_SoukoCd)),
                                   New SqlClient.SqlParameter("@HIN_CD", Trim(PI_HinCd)), New SqlClient.SqlParameter("@KAISI_YMD", gunyZAIKO_KAISI_YMD),
                                   New SqlClient.SqlParameter("@KJN_YMD", PI_KjnYmd)) < 0 Then
            PO_ErrMsg = "倉庫の平均原価単価の算出に失敗しました。"
            Return -255
        End If
        With ds.Tables(0).Rows(0)
            ' Divides only when the total quantity is positive, which avoids a division by zero. A
            ' zero or negative total leaves PO_AvgTnk at 0. The quotient goes through
            ' COM07_RoundDecimal with gKetaTANKA_SYOSU_DISP and the UpDown mode before it is
            ' returned.
            If CDec(.Item("SUR")) > 0 Then PO_AvgTnk = COM07_RoundDecimal(CDec(.Item("KIN")) / CDec(.Item("SUR")), gKetaTANKA_SYOSU_DISP, Com07_RoundKbn.UpDown, True)
        End With
        Return 0
    End Function
#End Region

End Module
