'------------------------------------------------------------------------------------------------------------
' FK08 : 売上単価・仕入単価の取得
'   売上単価の決め方
'     得意先品目単価を使う設定（TOKHIN_TANKA_KBN<>0）の時：現場別単価(M65) → 得意先別単価(M54) の順に登録があればその単価
'     上記が無い時：品目マスタ(M52)の単価（単価種類 0:標準売単価 1～4:売上単価１～４）に掛率(%)を掛けて金額端数処理
'   レンタルは品種分類で列を選ぶ（日極:_HI 月極:_TUKI 一括:_RENT 補償:_HOSYO 基本料:_KIHON）
'------------------------------------------------------------------------------------------------------------
Public Module FK08

#Region "構造体・列挙"
    ''' <summary>単価の取得元</summary>
    Public Enum FK08GetUriTnk_SorceTable As Integer
        None = 0            'なし
        GenbaTnk = 1        '現場別単価
        TokskTnk = 2        '得意先別単価
        HinMst = 3          '品目マスタ
    End Enum

    ''' <summary>売上単価取得の条件（得意先・現場）</summary>
    Public Structure gtypFK08UriTnkArg
        Dim TOKSK_CD As String
        Dim TOKSK_RM As String
        Dim GENBA_CD As String
        Dim TKA_SYURUI As Integer           '販売単価種類
        Dim TKA_KAKE_RATE As Decimal        '販売掛率(%)
        Dim TKA_SYURUI_RENT As Integer      'レンタル単価種類
        Dim TKA_KAKE_RATE_RENT As Decimal   'レンタル掛率(%)
        Dim TAX_HSU_FL As FKDef.genmTaxHsuFl
        Dim KNG_HSU_FL As FKDef.genmKngHsuFl
        Dim TOKHIN_TANKA_KBN As Integer     '得意先品目単価を使う

        ''' <summary>
        ''' Gives every field a defined value: empty strings, zero price kinds and rates, Down for
        ''' both rounding modes, and TOKHIN_TANKA_KBN 0. With that last value GetUriTnk skips the
        ''' site and customer price tables.
        ''' </summary>
        Sub Initialize()
            TOKSK_CD = "" : TOKSK_RM = "" : GENBA_CD = ""
            TKA_SYURUI = 0 : TKA_KAKE_RATE = 0 : TKA_SYURUI_RENT = 0 : TKA_KAKE_RATE_RENT = 0
            TAX_HSU_FL = FKDef.genmTaxHsuFl.Down : KNG_HSU_FL = FKDef.genmKngHsuFl.Down : TOKHIN_TANKA_KBN = 0
        End Sub
    End Structure
#End Region

#Region "売上単価"
    ''' <summary>販売品の売上単価</summary>
    ''' <returns>0:取得 15:単価なし -255:エラー</returns>
    Public Function GetUriTnk_Hanbai(ByVal PI_Arg As gtypFK08UriTnkArg, ByVal PI_HinCd As String, ByRef PO_Tanka As Decimal _
                                   , Optional ByRef PO_SorceTable As FK08GetUriTnk_SorceTable = FK08GetUriTnk_SorceTable.None) As Integer
        ' Sales items use the plain price columns (empty suffix) with the sales price kind and
        ' rate.
        Return GetUriTnk(PI_Arg, PI_HinCd, "", PI_Arg.TKA_SYURUI, PI_Arg.TKA_KAKE_RATE, PO_Tanka, PO_SorceTable)
    End Function

    ''' <summary>レンタル品の売上単価（品種分類で日極・月極・一括・補償、PI_Kihon=True は基本料）</summary>
    ''' <returns>0:取得 15:単価なし -255:エラー</returns>
    Public Function GetUriTnk_Rental(ByVal PI_Arg As gtypFK08UriTnkArg, ByVal PI_HinCd As String, ByVal PI_HinSyuBnr As FKDef.genmHinSyuBnr _
                                   , ByRef PO_Tanka As Decimal, Optional ByRef PO_SorceTable As FK08GetUriTnk_SorceTable = FK08GetUriTnk_SorceTable.None _
                                   , Optional ByVal PI_Kihon As Boolean = False) As Integer
        ' Rental items use the rental price kind and rate, and column names with a suffix chosen
        ' by product class. For example, a monthly class reads URI_TNK_NUKI_TUKI from M54.
        Return GetUriTnk(PI_Arg, PI_HinCd, FK08_RentSuffix(PI_HinSyuBnr, PI_Kihon), PI_Arg.TKA_SYURUI_RENT, PI_Arg.TKA_KAKE_RATE_RENT, PO_Tanka, PO_SorceTable)
    End Function

    ''' <summary>品種分類から単価列の接尾辞を決める</summary>
    Public Function FK08_RentSuffix(ByVal PI_HinSyuBnr As FKDef.genmHinSyuBnr, ByVal PI_Kihon As Boolean) As String
        ' The basic-fee flag takes priority over any class. Classes not listed return "", which
        ' selects the same columns as a sales item.
        If PI_Kihon Then Return "_KIHON"
        Select Case PI_HinSyuBnr
            Case FKDef.genmHinSyuBnr.Hosyo
                Return "_HOSYO"
            Case FKDef.genmHinSyuBnr.Rent_Ikkatu
                Return "_RENT"
            Case FKDef.genmHinSyuBnr.Rent_Higime, FKDef.genmHinSyuBnr.Rent_HigimeIkkatu, FKDef.genmHinSyuBnr.Rent_Hiwari
                Return "_HI"
            Case FKDef.genmHinSyuBnr.Rent_TukigimeOnly, FKDef.genmHinSyuBnr.Rent_TukigimeHiwariNew, FKDef.genmHinSyuBnr.Rent_TukigimeKirikae
                Return "_TUKI"
            Case Else
                Return ""
        End Select
    End Function

    Private Function GetUriTnk(ByRef PI_Arg As gtypFK08UriTnkArg, ByVal PI_HinCd As String, ByVal PI_Suffix As String _
                             , ByVal PI_TkaSyurui As Integer, ByVal PI_KakeRate As Decimal _
                             , ByRef PO_Tanka As Decimal, ByRef PO_SorceTable As FK08GetUriTnk_SorceTable) As Integer
        Dim ds As DataSet = Nothing
        ' The outputs are reset first, so a 15 return and any failure before a price is read leave
        ' price 0 and source None.
        PO_Tanka = 0
        PO_SorceTable = FK08GetUriTnk_SorceTable.None
        Try
            '現場別単価・得意先別単価
            If PI_Arg.TOKHIN_TANKA_KBN <> 0 AndAlso If(PI_Arg.TOKSK_CD, "").Trim <> "" Then
                ' The site table is queried only when a site code is given; AndAlso keeps the
                ' query from running otherwise. Any result other than Ok, an error included, falls
                ' through to the customer table.
                If If(PI_Arg.GENBA_CD, "").Trim <> "" AndAlso
                   BizSql_Select(FK01.gcnnMain, "SELECT URI_TNK_NUKI" & PI_Suffix & " AS TNK FROM M65_GENBA_HIN_TNK " _
                               & "WHERE KAISYA_CD = @p0 AND TOKSK_CD = @p1 AND GENBA_CD = @p2 AND HIN_CD = @p3", ds _
                               , FK01.gstrKaiCd, PI_Arg.TOKSK_CD.Trim, PI_Arg.GENBA_CD.Trim, PI_HinCd.Trim) = Com01Def.Com01Err.Ok Then
                    ' Site and customer prices are used as stored, and PI_KakeRate is not applied
                    ' to them. Only the first returned row is read.
                    PO_Tanka = CDec(ds.Tables(0).Rows(0)("TNK"))
                    PO_SorceTable = FK08GetUriTnk_SorceTable.GenbaTnk
                    Return 0
                End If
                ' Reached when no site code was given or the site lookup did not return Ok. A
                ' non-Ok result here also falls through to the item master.
                If BizSql_Select(FK01.gcnnMain, "SELECT URI_TNK_NUKI" & PI_Suffix & " AS TNK FROM M54_TOKSK_TNK " _
                               & "WHERE KAISYA_CD = @p0 AND TOKSK_CD = @p1 AND HIN_CD = @p2", ds _
                               , FK01.gstrKaiCd, PI_Arg.TOKSK_CD.Trim, PI_HinCd.Trim) = Com01Def.Com01Err.Ok Then
                    PO_Tanka = CDec(ds.Tables(0).Rows(0)("TNK"))
                    PO_SorceTable = FK08GetUriTnk_SorceTable.TokskTnk
                    Return 0
                End If
            End If

            '品目マスタ（単価種類の単価×掛率）
            Dim strCol As String = If(PI_TkaSyurui >= 1 AndAlso PI_TkaSyurui <= 4, "URI_TNK" & PI_TkaSyurui & "_NUKI", "HURI_TNK_NUKI") & PI_Suffix
            ' A NULL price reads as 0 and still returns 0 with source HinMst. Inv, meaning the
            ' item is not in M52, returns 15.
            Select Case BizSql_Select(FK01.gcnnMain, "SELECT ISNULL(" & strCol & ", 0) AS TNK FROM M52_HIN WHERE KAISYA_CD = @p0 AND HIN_CD = @p1", ds _
                                    , FK01.gstrKaiCd, PI_HinCd.Trim)
                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.Inv
                    Return 15
                Case Else
                    Return -255
            End Select
            PO_Tanka = CDec(ds.Tables(0).Rows(0)("TNK"))
            ' A rate of 0 means no rate. Otherwise price × rate / 100 goes through FK22_Hasu with
            ' the customer's KNG_HSU_FL; for example, 1234 at rate 85 gives 1048.9 before that
            ' step.
            If PI_KakeRate <> 0 Then PO_Tanka = FK22.FK22_Hasu(PO_Tanka * PI_KakeRate / 100D, PI_Arg.KNG_HSU_FL)
            PO_SorceTable = FK08GetUriTnk_SorceTable.HinMst
            Return 0

        Catch ex As Exception
            ' Any exception ends as -255. One case is a NULL site or customer price failing CDec,
            ' in which case PO_SorceTable is still None.
            Return -255
        Finally
            If ds IsNot Nothing Then ds.Dispose()
        End Try
    End Function
#End Region

#Region "仕入単価"
    ''' <summary>
    ''' 基準日以前の最終仕入単価（税抜、内税の得意先には税込）
    ''' </summary>
    ''' <returns>0:取得（仕入なしは単価0） -255:エラー</returns>
    Public Function FK08_GetLastSirTnk(ByVal PI_HinCd As String, ByVal PI_TaxProcFl As FKDef.genmTaxProcFl, ByVal PI_KjnYmd As String _
                                     , ByRef PO_Tanka As Decimal, ByRef PO_ErrMsg As String) As Integer
        Dim ds As DataSet = Nothing
        PO_ErrMsg = ""
        PO_Tanka = 0
        Try
            ' Takes the latest purchase line for the item dated on or before the base date,
            ' ordered by voucher date descending and then DATA_NO descending. Lines with SUR = 0
            ' are excluded, which keeps the later division by SUR from dividing by zero. Slashes
            ' are removed from the base date, so "yyyy/mm/dd" is compared as "yyyymmdd".
            Select Case BizSql_Select(FK01.gcnnMain, "SELECT TOP 1 B.SUR, B.ZEIOFF, B.ZEI FROM D32_SIR_BD AS B " _
                                    & " INNER JOIN D31_SIR_HD AS H ON H.KAISYA_CD = B.KAISYA_CD AND H.DATA_NO = B.DATA_NO " _
                                    & "WHERE B.KAISYA_CD = @p0 AND B.HIN_CD = @p1 AND H.DEN_YMD <= @p2 AND B.SUR <> 0 " _
                                    & "ORDER BY H.DEN_YMD DESC, H.DATA_NO DESC", ds _
                                    , FK01.gstrKaiCd, If(PI_HinCd, "").Trim, Replace(If(PI_KjnYmd, ""), "/", ""))
                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.Inv
                    ' Finding no purchase is not an error: the function returns 0 with price 0.
                    Return 0
                Case Else
                    PO_ErrMsg = "仕入データの読み込みに失敗しました。"
                    Return -255
            End Select
            With ds.Tables(0).Rows(0)
                Dim decKin As Decimal = CDec(.Item("ZEIOFF"))
                ' For DenUti the tax is added before dividing. For example, ZEIOFF 1000, ZEI 100
                ' and SUR 3 give 1100 / 3 = 366.666…, shown as 366.67; without tax it is 1000 / 3
                ' = 333.33. Rounding is to two decimals, with halves away from zero.
                If PI_TaxProcFl = FKDef.genmTaxProcFl.DenUti Then decKin += CDec(.Item("ZEI"))
                PO_Tanka = Math.Round(decKin / CDec(.Item("SUR")), 2, MidpointRounding.AwayFromZero)
            End With
            Return 0
        Catch ex As Exception
            ' Any exception, such as a NULL column failing CDec, returns -255 with the exception's
            ' message.
            PO_ErrMsg = ex.Message
            Return -255
        Finally
            If ds IsNot Nothing Then ds.Dispose()
        End Try
    End Function
#End Region

#Region "単価の参照画面"
    ''' <summary>販売単価の候補（現場別・得意先別・標準・売上単価１～４）から選ぶ</summary>
    ''' <returns>0:選択 1:取消 15:品目なし -255:エラー</returns>
    Public Function ShowUriTnkBox_Hanbai(ByVal PI_Owner As IWin32Window, ByVal PI_Arg As gtypFK08UriTnkArg, ByVal PI_HinCd As String _
                                       , ByVal PI_HinSyuBnr As FKDef.genmHinSyuBnr, ByRef PO_Tanka As Decimal) As Integer
        Return ShowUriTnkBox(PI_Owner, PI_Arg, PI_HinCd, "", PI_Arg.TKA_KAKE_RATE, PO_Tanka)
    End Function

    ''' <summary>レンタル単価の候補から選ぶ（品種分類で日極・月極・一括・補償、PI_Kihon=True は基本料）</summary>
    Public Function ShowUriTnkBox_Rental(ByVal PI_Owner As IWin32Window, ByVal PI_Arg As gtypFK08UriTnkArg, ByVal PI_HinCd As String _
                                       , ByVal PI_HinSyuBnr As FKDef.genmHinSyuBnr, ByRef PO_Tanka As Decimal, ByVal PI_Kihon As Boolean) As Integer
        Return ShowUriTnkBox(PI_Owner, PI_Arg, PI_HinCd, FK08_RentSuffix(PI_HinSyuBnr, PI_Kihon), PI_Arg.TKA_KAKE_RATE_RENT, PO_Tanka)
    End Function

    Private Function ShowUriTnkBox(ByVal PI_Owner As IWin32Window, ByVal PI_Arg As gtypFK08UriTnkArg, ByVal PI_HinCd As String _
                                 , ByVal PI_Suffix As String, ByVal PI_KakeRate As Decimal, ByRef PO_Tanka As Decimal) As Integer
        Dim ds As DataSet = Nothing
        ' Candidate table for the reference dialog. Only 単価区分 is a String column, so the dialog's
        ' filter text searches that column alone.
        Dim dt As New DataTable
        dt.Columns.Add("単価区分", GetType(String))
        dt.Columns.Add("単価", GetType(Decimal))
        dt.Columns.Add("掛率適用", GetType(Decimal))
        ' There is no Catch, so exceptions from the query or the dialog reach the caller; Finally
        ' still disposes ds.
        Try
            ' String.Format replaces {0} with the suffix in every price column, and @p2 is used in
            ' both joins. The LEFT JOINs keep the item row when no customer or site price exists,
            ' leaving TT or TG NULL.
            Dim strSql As String = "SELECT M52.HURI_TNK_NUKI{0} AS T0, M52.URI_TNK1_NUKI{0} AS T1, M52.URI_TNK2_NUKI{0} AS T2, " _
                                 & "M52.URI_TNK3_NUKI{0} AS T3, M52.URI_TNK4_NUKI{0} AS T4, M54.URI_TNK_NUKI{0} AS TT, M65.URI_TNK_NUKI{0} AS TG " _
                                 & "FROM M52_HIN AS M52 " _
                                 & "LEFT JOIN M54_TOKSK_TNK AS M54 ON M54.KAISYA_CD = M52.KAISYA_CD AND M54.HIN_CD = M52.HIN_CD AND M54.TOKSK_CD = @p2 " _
                                 & "LEFT JOIN M65_GENBA_HIN_TNK AS M65 ON M65.KAISYA_CD = M52.KAISYA_CD AND M65.HIN_CD = M52.HIN_CD " _
                                 & "AND M65.TOKSK_CD = @p2 AND M65.GENBA_CD = @p3 WHERE M52.KAISYA_CD = @p0 AND M52.HIN_CD = @p1"
            Select Case BizSql_Select(FK01.gcnnMain, String.Format(strSql, PI_Suffix), ds, FK01.gstrKaiCd, If(PI_HinCd, "").Trim _
                                    , If(PI_Arg.TOKSK_CD, "").Trim, If(PI_Arg.GENBA_CD, "").Trim)
                Case Com01Def.Com01Err.Ok
                ' Inv here means the item itself is not in M52.
                Case Com01Def.Com01Err.Inv
                    MessageBox.Show("品目マスタに登録されていません。", "単価参照", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return 15
                Case Else
                    Return -255
            End Select
            With ds.Tables(0).Rows(0)
                ' Candidates are listed in this order: site price, customer price, standard price,
                ' then prices 1 to 4. NULL columns are skipped.
                For Each strCol As String In New String() {"TG", "TT", "T0", "T1", "T2", "T3", "T4"}
                    If IsDBNull(.Item(strCol)) Then Continue For
                    Dim decTnk As Decimal = CDec(.Item(strCol))
                    ' The rate applies only to item master columns, which are "T" followed by a
                    ' digit (T0 to T4). For TT and TG the second character is a letter, so both
                    ' price columns show the stored price.
                    Dim decKake As Decimal = If(PI_KakeRate <> 0 AndAlso strCol.StartsWith("T") AndAlso Char.IsDigit(strCol(1)),
                                                FK22.FK22_Hasu(decTnk * PI_KakeRate / 100D, PI_Arg.KNG_HSU_FL), decTnk)
                    ' T1 to T4 get their digit appended to the name, so "T2" becomes 売上単価2.
                    Dim strNm As String = If(strCol = "TG", "現場別単価", If(strCol = "TT", "得意先別単価", If(strCol = "T0", "標準売単価", "売上単価" & strCol(1))))
                    dt.Rows.Add(strNm, decTnk, decKake)
                Next
            End With
            Dim dr As DataRow = Nothing
            ' Cancel returns 1 and leaves PO_Tanka unchanged.
            If FRM_FK03_Sansyo.ShowTable(PI_Owner, "単価参照", dt, "", dr) <> 0 Then Return 1
            ' The returned price is the rate-applied column, not the raw price.
            PO_Tanka = CDec(dr("掛率適用"))
            Return 0
        Finally
            If ds IsNot Nothing Then ds.Dispose()
        End Try
    End Function
#End Region

End Module
