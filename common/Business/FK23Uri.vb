'------------------------------------------------------------------------------------------------------------
' FK23Uri : 売上明細の自動計算（日数・金額・原価・消費税）
'   金額：販売・一括は 数量×単価、日極は ×日数、月極は ×月数、月極日割は 数量×(単価×月数＋単価×日数÷30)
'------------------------------------------------------------------------------------------------------------
Public Module FK23Uri

    ''' <summary>
    ''' Module fields hold one pair for the whole application, and each Initialize call replaces the
    ''' pair set earlier.
    ''' </summary>
    Private m_clsUri As CLS_D11_Uri
    Private m_clsKaisyu As CLS_M23_Kaisyu

    ''' <summary>売上・回収条件のクラスを受け取る</summary>
    Public Function Initialize(ByVal PI_clsUri As CLS_D11_Uri, ByVal PI_clsKaisyu As CLS_M23_Kaisyu, ByRef PO_ErrMsg As String) As Integer
        ' Only stores the two references; the result is always 0.
        PO_ErrMsg = ""
        m_clsUri = PI_clsUri
        m_clsKaisyu = PI_clsKaisyu
        Return 0
    End Function

#Region "金額・原価・消費税"
    ''' <summary>品種分類別の１数量あたりの倍率（日数・月数）を掛けた額</summary>
    Private Function RentKin(ByVal PI_HinSyuBnr As FKDef.genmHinSyuBnr, ByVal PI_Tanka As Decimal, ByVal PI_Tukisu As Decimal, ByVal PI_Nissu As Decimal) As Decimal
        ' There is no separate daily price here, unlike FK22.
        Select Case PI_HinSyuBnr
            Case FKDef.genmHinSyuBnr.Rent_Higime, FKDef.genmHinSyuBnr.Rent_HigimeIkkatu, FKDef.genmHinSyuBnr.Rent_Hiwari
                Return PI_Tanka * PI_Nissu
            Case FKDef.genmHinSyuBnr.Rent_TukigimeOnly
                Return PI_Tanka * PI_Tukisu
            Case FKDef.genmHinSyuBnr.Rent_TukigimeHiwariNew
                ' The daily part uses one thirtieth of the monthly price: 30000 for 1 month and 10
                ' days gives 30000 + 10000 = 40000.
                Return PI_Tanka * PI_Tukisu + PI_Tanka * PI_Nissu / 30D
            ' Kirikae sets either TUKISU or NISSU to 0 and puts the matching price in TANKA, so
            ' the sum picks the right count. A daily 1000 for 7 days gives 7000, and a monthly
            ' 30000 for 2 months gives 60000.
            Case FKDef.genmHinSyuBnr.Rent_TukigimeKirikae
                '切替前は日割単価×日数、切替後は月単価×月数（Kirikae 参照）
                Return PI_Tanka * (PI_Tukisu + PI_Nissu)
            Case Else
                Return PI_Tanka
        End Select
    End Function

    ''' <summary>明細の売上金額（得意先の金額端数処理）</summary>
    Public Function AutoCalc_Kin(ByRef PI_Hd As CLS_D11_Uri.gtypUriHd, ByRef PIO_Bd As CLS_D11_Uri.gtypUriBd, ByRef PIO_ErrMsg As String) As Integer
        With PIO_Bd
            ' Rounds with the header's M32_KNG_HSU_FL after multiplying by quantity; the header is
            ' only read.
            .KIN = FK22.FK22_Hasu(.SUR * RentKin(.HIN_SYU_BNR, .TANKA, .TUKISU, .NISSU), PI_Hd.M32_KNG_HSU_FL)
        End With
        Return 0
    End Function

    ''' <summary>明細の原価（四捨五入）</summary>
    Public Function AutoCalc_Genka(ByRef PI_Hd As CLS_D11_Uri.gtypUriHd, ByRef PIO_Bd As CLS_D11_Uri.gtypUriBd, ByRef PIO_ErrMsg As String) As Integer
        With PIO_Bd
            ' Cost uses GENTANKA under the same class rules, but always rounds with UpDown.
            .GENKA = FK22.FK22_Hasu(.SUR * RentKin(.HIN_SYU_BNR, .GENTANKA, .TUKISU, .NISSU), FKDef.genmKngHsuFl.UpDown)
        End With
        Return 0
    End Function

    ''' <summary>明細の消費税（FK22 と同じ規則）</summary>
    Public Function AutoCalc_LineZei(ByVal PI_Kin As Decimal, ByVal PI_TaxProcFl As FKDef.genmTaxProcFl, ByVal PI_TaxHsuFl As FKDef.genmTaxHsuFl _
                                   , ByVal PI_Zeirit As Decimal, ByRef PO_ZeiOff As Decimal, ByRef PO_Zei As Decimal) As Integer
        ' Sales lines and FK22 callers therefore get identical line tax.
        Return FK22.FK22_AutoCalc_LineZei(PI_Kin, PI_TaxProcFl, PI_TaxHsuFl, PI_Zeirit, PO_ZeiOff, PO_Zei)
    End Function

    ''' <summary>補償料（定率）：対象金額×補償率(%)</summary>
    Public Function AutoCalc_HosyoKin(ByVal PI_DenkuCd As String, ByVal PI_HinSyuBnr As FKDef.genmHinSyuBnr, ByVal PI_BaseKin As Decimal _
                                    , ByVal PI_HosyoRitu As Decimal, ByVal PI_KngHsuFl As FKDef.genmKngHsuFl, ByRef PO_HosyoKin As Decimal) As Integer
        ' The base amount and rate go to FK22 unchanged.
        Return FK22.FK22_AutoCalc_HosyoKin(PI_DenkuCd, PI_HinSyuBnr, PI_BaseKin, PI_HosyoRitu, PI_KngHsuFl, PO_HosyoKin)
    End Function

    ''' <summary>補償料（定額）：数量×補償単価×延べ日数</summary>
    Public Function AutoCalc_HosyoKin(ByVal PI_DenkuCd As String, ByVal PI_HinSyuBnr As FKDef.genmHinSyuBnr, ByVal PI_Sur As Decimal _
                                    , ByVal PI_HosyoTanka As Decimal, ByVal PI_NobeNissu As Decimal, ByVal PI_KngHsuFl As FKDef.genmKngHsuFl _
                                    , ByRef PO_HosyoKin As Decimal) As Integer
        ' The item class plays no part here: the day count passed in is used for every class.
        ' Example: 2 × 100 × 15 days = 3000.
        PO_HosyoKin = FK22.FK22_Hasu(PI_Sur * PI_HosyoTanka * PI_NobeNissu, PI_KngHsuFl)
        Return 0
    End Function

    ''' <summary>基本料：数量×基本料単価</summary>
    Public Function AutoCalc_KihonKin(ByVal PI_DenkuCd As String, ByVal PI_HinSyuBnr As FKDef.genmHinSyuBnr, ByVal PI_Sur As Decimal _
                                    , ByVal PI_Tanka As Decimal, ByVal PI_KngHsuFl As FKDef.genmKngHsuFl, ByRef PO_Kin As Decimal) As Integer
        ' Quantity times basic price, rounded as in FK22.
        Return FK22.FK22_AutoCalc_KihonKin(PI_DenkuCd, PI_HinSyuBnr, PI_Sur, PI_Tanka, PI_KngHsuFl, PO_Kin)
    End Function
#End Region

#Region "日数"
    ''' <summary>日極：期間の延べ日数から休日を引いた日数（月数は0）</summary>
    Public Function SetNissu_Higime(ByVal PI_FromYmd As String, ByVal PI_ToYmd As String, ByVal PI_OffYmdLst As List(Of String) _
                                  , ByRef PO_Tukisu As Decimal, ByRef PO_Nissu As Decimal, ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        ' Both dates are checked first because CalcNobeNissu would otherwise fall back to months ×
        ' 30 + days, which with zeros gives 0.
        If Not FK21.FK21_ToDate(PI_FromYmd).HasValue OrElse Not FK21.FK21_ToDate(PI_ToYmd).HasValue Then
            PO_ErrMsg = "期間の日付が正しくありません。"
            Return -255
        End If
        ' Example: a 10-day period with one holiday inside and one after it gives 10 - 1 = 9. A
        ' reversed period can end at 0 or below, because nothing clamps it here.
        FK21.CalcNobeNissu(PI_FromYmd, PI_ToYmd, PO_Nissu, 0, 0)
        PO_Nissu -= OffNissu(PI_OffYmdLst, PI_FromYmd, PI_ToYmd)
        PO_Tukisu = 0
        Return 0
    End Function

    ''' <summary>月極日割（都度締め）：期間の月数と、休日を引いた端数日数</summary>
    Public Function SetNissu_Hiwari_Tudo(ByVal PI_FromYmd As String, ByVal PI_ToYmd As String, ByVal PI_OffYmdLst As List(Of String) _
                                       , ByRef PO_Tukisu As Decimal, ByRef PO_Nissu As Decimal, ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        If Not FK21.FK21_ToDate(PI_FromYmd).HasValue OrElse Not FK21.FK21_ToDate(PI_ToYmd).HasValue Then
            PO_ErrMsg = "期間の日付が正しくありません。"
            Return -255
        End If
        ' Every holiday from From to To reduces only the leftover days, which CalcNissuTukisu
        ' clamps at 0. A reversed period still returns 0, with 0 months and 0 days.
        FK21.CalcNissuTukisu(PI_FromYmd, PI_ToYmd, PO_Tukisu, PO_Nissu, OffNissu(PI_OffYmdLst, PI_FromYmd, PI_ToYmd))
        Return 0
    End Function

    ''' <summary>月極日割（月締め）：締め期間の月数と、休日を引いた端数日数（都度締めと同じ数え方）</summary>
    Public Function SetNissu_Hiwari_Tuki(ByVal PI_FromYmd As String, ByVal PI_ToYmd As String, ByVal PI_OffYmdLst As List(Of String) _
                                       , ByRef PO_Tukisu As Decimal, ByRef PO_Nissu As Decimal, ByRef PO_ErrMsg As String) As Integer
        ' Counts exactly like the per-slip case.
        Return SetNissu_Hiwari_Tudo(PI_FromYmd, PI_ToYmd, PI_OffYmdLst, PO_Tukisu, PO_Nissu, PO_ErrMsg)
    End Function

    ''' <summary>今回の休日（期間内）と、それ以外の期間の休日を合わせた一覧（重複なし・日付順）</summary>
    Public Function AllOffYmd_Upd_KonOffYmd(ByVal PI_AllOffYmd As String, ByVal PI_FromYmd As String, ByVal PI_ToYmd As String _
                                          , ByVal PI_KonOffYmdLst As List(Of String)) As List(Of String)
        Dim strFr As String = Replace(If(PI_FromYmd, ""), "/", "")
        Dim strTo As String = Replace(If(PI_ToYmd, ""), "/", "")
        ' Every stored holiday inside the period is replaced by the new list; with a blank To,
        ' everything from From on goes. Example: stored the 5th and 20th of month 1 and the 10th
        ' of month 2, period the 15th to 31st of month 1, new list the 25th: the result is the
        ' 5th, the 25th and the 10th of month 2.
        Dim lst As List(Of String) = FK21.Make_OffYmdList(PI_AllOffYmd)
        '期間内は今回の指定で置き換える
        lst.RemoveAll(Function(s) s >= strFr AndAlso (strTo = "" OrElse s <= strTo))
        ' The new list is added as given, so any of its dates outside the period are kept too.
        If PI_KonOffYmdLst IsNot Nothing Then lst.AddRange(PI_KonOffYmdLst)
        ' Distinct removes duplicates, and text order of yyyyMMdd is date order.
        Return lst.Distinct.OrderBy(Function(s) s).ToList
    End Function

    ''' <summary>切替日：開始日から切替日数後（その間の休日の分だけ後ろへずらす）</summary>
    Public Function Calc_KirikaeYmd_addOffYmd(ByVal PI_OffYmd As String, ByVal PI_StartYmd As String, ByVal PI_KirikaeNissu As Integer) As String
        Dim dtm As Date? = FK21.FK21_ToDate(PI_StartYmd)
        If Not dtm.HasValue Then Return ""
        ' Returns yyyyMMdd, or "" when the start is invalid.
        Return AddOffDays(PI_OffYmd, dtm.Value, dtm.Value.AddDays(PI_KirikaeNissu))
    End Function

    ''' <summary>応当日：開始日の翌月の同日（その間の休日の分だけ後ろへずらす）</summary>
    Public Function Calc_OutouYmd_addOffYmd(ByVal PI_OffYmd As String, ByVal PI_StartYmd As String) As String
        Dim dtm As Date? = FK21.FK21_ToDate(PI_StartYmd)
        If Not dtm.HasValue Then Return ""
        ' AddMonths clamps, so a start on 31 January lands on the last day of February before
        ' holidays are added.
        Return AddOffDays(PI_OffYmd, dtm.Value, dtm.Value.AddMonths(1))
    End Function

    ''' <summary>
    ''' Counts holidays from PI_From up to but not including the current end, and pushes the end by
    ''' each newly found count until the count stops changing. Example: start day 1 and 10 days
    ''' gives day 11, with holidays on days 3, 10 and 12. Two holidays in range move the end to day
    ''' 13, which brings in day 12, so the end moves to day 14, and the count then stays at 3.
    ''' </summary>
    Private Function AddOffDays(ByVal PI_OffYmd As String, ByVal PI_From As Date, ByVal PI_To As Date) As String
        Dim lst As List(Of String) = FK21.Make_OffYmdList(PI_OffYmd)
        Dim dtmTo As Date = PI_To
        '休日を足すと期間が延びるので、延びた期間の休日も数える
        Dim intCnt As Integer = 0
        Do
            ' A holiday on the start date counts; one on the current end date does not.
            Dim intNew As Integer = lst.Where(Function(s) s >= PI_From.ToString("yyyyMMdd") AndAlso s < dtmTo.ToString("yyyyMMdd")).Count
            If intNew = intCnt Then Exit Do
            dtmTo = dtmTo.AddDays(intNew - intCnt)
            intCnt = intNew
        Loop
        Return dtmTo.ToString("yyyyMMdd")
    End Function

    Private Function OffNissu(ByVal PI_OffYmdLst As List(Of String), ByVal PI_FromYmd As String, ByVal PI_ToYmd As String) As Decimal
        ' Nothing means no holidays. Otherwise the list is joined back into text so FK21 can trim
        ' it to the period and count it.
        If PI_OffYmdLst Is Nothing Then Return 0
        Return FK21.Get_OffNissu(String.Join(" ", PI_OffYmdLst), PI_FromYmd, PI_ToYmd)
    End Function
#End Region

#Region "締日"
    ''' <summary>
    ''' 前回締年月日：今回締年月日より前で最も近い締日（締日 PI_SimeDD、99:月末。PI_Ketu=True の時は本決・中決の月日 MMDD も締日）
    ''' 日付は yyyyMMdd、月末締めは yyyyMM99
    ''' </summary>
    Public Function Calc_PreSimeYmd(ByVal PI_KonSimeYmd99 As String, ByVal PI_SimeDD As String, ByVal PI_KetuMD1 As String _
                                  , ByVal PI_KetuMD2 As String, ByVal PI_Ketu As Boolean, ByRef PO_PreSimeYmd99 As String, ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        PO_PreSimeYmd99 = ""
        ' The current closing date may use the yyyyMM99 month-end form.
        Dim dtmKon As Date? = FK23_99ToDate(PI_KonSimeYmd99)
        Dim intDD As Integer
        ' A blank, non-numeric or non-positive closing day is rejected.
        If Not dtmKon.HasValue OrElse Not Integer.TryParse(If(PI_SimeDD, "").Trim, intDD) OrElse intDD <= 0 Then
            PO_ErrMsg = "今回締年月日または締日が正しくありません。"
            Return -255
        End If
        Dim dtmPre As Date = Date.MinValue
        Dim blnMatubi As Boolean = False
        ' Checks the current month and the two before it. The candidate two months back is always
        ' earlier than the current closing date, so a date is always found.
        For intM As Integer = -2 To 0
            Dim dtmMonth As Date = New Date(dtmKon.Value.Year, dtmKon.Value.Month, 1).AddMonths(intM)
            Dim intLast As Integer = Date.DaysInMonth(dtmMonth.Year, dtmMonth.Month)
            ' Days beyond the month end, 99 included, clip to the last day, so closing day 31 in a
            ' 30-day month gives the 30th.
            Dim dtmCand As Date = dtmMonth.AddDays(Math.Min(intDD, intLast) - 1)
            ' Only dates strictly before the current closing date count, and the latest candidate
            ' wins.
            If dtmCand < dtmKon.Value AndAlso dtmCand > dtmPre Then
                dtmPre = dtmCand
                ' The month-end form is kept only for a closing day of 99 or more.
                blnMatubi = (intDD >= 99)
            End If
            If PI_Ketu Then
                For Each strMD As String In New String() {PI_KetuMD1, PI_KetuMD2}
                    Dim intMD As Integer
                    ' MMDD splits into month (\ 100) and day (Mod 100). Values for another month,
                    ' or that fail to parse, are skipped, and a winning settlement date clears the
                    ' month-end form.
                    If Not Integer.TryParse(If(strMD, "").Trim, intMD) OrElse intMD \ 100 <> dtmMonth.Month Then Continue For
                    dtmCand = dtmMonth.AddDays(Math.Min(intMD Mod 100, intLast) - 1)
                    If dtmCand < dtmKon.Value AndAlso dtmCand > dtmPre Then
                        dtmPre = dtmCand
                        blnMatubi = False
                    End If
                Next
            End If
        Next
        ' Example: the current date is the March month-end form (the 31st) with closing day 20.
        ' The candidates are the 20th of January, February and March, and March 20 wins. With
        ' closing day 99, March 31 is not earlier, so February's end wins and is written in the
        ' yyyyMM99 form. With PI_Ketu and MMDD 0325, March 25 beats March 20.
        PO_PreSimeYmd99 = If(blnMatubi, dtmPre.ToString("yyyyMM") & "99", dtmPre.ToString("yyyyMMdd"))
        Return 0
    End Function

    ''' <summary>yyyyMMdd・yyyyMM99（月末）を日付にする</summary>
    Private Function FK23_99ToDate(ByVal PI_Ymd99 As String) As Date?
        Dim strYmd As String = If(Replace(If(PI_Ymd99, ""), "/", ""), "").Trim
        ' An eight-character value ending in 99 means the last day of that month, so February of a
        ' leap year gives the 29th.
        If strYmd.Length = 8 AndAlso strYmd.EndsWith("99") Then
            Dim dtm As Date? = FK21.FK21_ToDate(strYmd.Substring(0, 6) & "01")
            If dtm.HasValue Then Return dtm.Value.AddMonths(1).AddDays(-1)
        End If
        ' Anything else goes through FK21_ToDate, so invalid text gives Nothing.
        Return FK21.FK21_ToDate(strYmd)
    End Function

    ''' <summary>
    ''' 出荷の売上伝票のうち、前回締年月日までの決算処理済（決算決済年月日あり）のものがあるか
    ''' </summary>
    ''' <returns>0:あり 15:なし -255:エラー</returns>
    Public Function Read_D11_URI_HD_TokskKessan(ByVal PI_SyukkaDataNo As Integer, ByVal PI_PreSimeYmd99 As String, ByRef PO_ErrMsg As String) As Integer
        Dim ds As DataSet = Nothing
        PO_ErrMsg = ""
        Try
            ' The previous closing date is bound unchanged, so a yyyyMM99 month-end form goes into
            ' the comparison as it is.
            Select Case BizSql_Select(FK01.gcnnMain, "SELECT COUNT(*) AS CNT FROM D11_URI_HD WHERE KAISYA_CD = @p0 AND SYUKKA_DATA_NO = @p1 " _
                                    & "AND ISNULL(KESSAN_SETL_YMD, '') <> '' AND SIME_YMD <= @p2", ds, FK01.gstrKaiCd, PI_SyukkaDataNo, PI_PreSimeYmd99)
                Case Com01Def.Com01Err.Ok
                    Return If(CInt(ds.Tables(0).Rows(0)("CNT")) > 0, 0, 15)
                ' Inv and every other non-Ok result are reported as errors here, unlike FK20,
                ' which accepts Inv.
                Case Else
                    PO_ErrMsg = "売上データの読み込みに失敗しました。"
                    Return -255
            End Select
        Finally
            If ds IsNot Nothing Then ds.Dispose()
        End Try
    End Function
#End Region

#Region "月極切替"
    ''' <summary>都度締め：開始日から期間至までを切替の規則で日数・単価にする</summary>
    Public Function SetNissuTanka_Kirikae_Tudo(ByVal PI_StartYmd As String, ByVal PI_ToYmd As String, ByVal PI_AllOffYmd As String _
                                             , ByVal PI_HosyoSeiqFl As FKDef.genmHosyoSeiqFl, ByVal PI_KirikaeNissu As Integer, ByVal PI_HosyoNissu As Decimal _
                                             , ByVal PI_Tanka As Decimal, ByVal PI_TankaHiwari As Decimal, ByRef PIO_Bd As CLS_D11_Uri.gtypUriBd _
                                             , ByRef PO_ErrMsg As String) As Integer
        ' The start date serves as both start and period-from, so the whole span from the start is
        ' priced.
        Return Kirikae(PI_StartYmd, PI_StartYmd, PI_ToYmd, PI_AllOffYmd, PI_HosyoSeiqFl, PI_KirikaeNissu, PI_HosyoNissu, PI_Tanka, PI_TankaHiwari, PIO_Bd, PO_ErrMsg)
    End Function

    ''' <summary>締め（出荷の最初の伝票）：開始日から期間至まで（PI_ShoriMode 1:返却あり）</summary>
    Public Function SetNissuTanka_Kirikae_Syukka(ByVal PI_ShoriMode As Integer, ByVal PI_AllOffYmd As String, ByVal PI_StartYmd As String, ByVal PI_ToYmd As String _
                                               , ByVal PI_HosyoSeiqFl As FKDef.genmHosyoSeiqFl, ByVal PI_KirikaeNissu As Integer, ByVal PI_HosyoNissu As Decimal _
                                               , ByVal PI_Tanka As Decimal, ByVal PI_TankaHiwari As Decimal, ByRef PIO_Bd As CLS_D11_Uri.gtypUriBd _
                                               , ByRef PO_ErrMsg As String) As Integer
        ' Priced like the per-slip case: from the start to To, as the first slip of the shipment.
        Return Kirikae(PI_StartYmd, PI_StartYmd, PI_ToYmd, PI_AllOffYmd, PI_HosyoSeiqFl, PI_KirikaeNissu, PI_HosyoNissu, PI_Tanka, PI_TankaHiwari, PIO_Bd, PO_ErrMsg)
    End Function

    ''' <summary>締め（継続の伝票）：期間自～至を、開始日からの通算で切替を判断して日数・単価にする（今回の休日は PI_OffYmdLst）</summary>
    Public Function SetNissuTanka_Kirikae_Keizoku(ByVal PI_ShoriMode As Integer, ByVal PI_AllOffYmd As String, ByVal PI_StartYmd As String _
                                                , ByVal PI_FromYmd As String, ByVal PI_ToYmd As String, ByVal PI_OffYmdLst As List(Of String) _
                                                , ByVal PI_HosyoSeiqFl As FKDef.genmHosyoSeiqFl, ByVal PI_KirikaeNissu As Integer, ByVal PI_HosyoNissu As Decimal _
                                                , ByVal PI_Tanka As Decimal, ByVal PI_TankaHiwari As Decimal, ByRef PIO_Bd As CLS_D11_Uri.gtypUriBd _
                                                , ByRef PO_ErrMsg As String) As Integer
        ' Holidays for this period come from PI_OffYmdLst and the rest from the stored list, so
        ' the running total from the start uses both.
        Dim strAll As String = String.Join(" ", AllOffYmd_Upd_KonOffYmd(PI_AllOffYmd, PI_FromYmd, PI_ToYmd, PI_OffYmdLst))
        Return Kirikae(PI_StartYmd, PI_FromYmd, PI_ToYmd, strAll, PI_HosyoSeiqFl, PI_KirikaeNissu, PI_HosyoNissu, PI_Tanka, PI_TankaHiwari, PIO_Bd, PO_ErrMsg)
    End Function

    ''' <summary>
    ''' 開始日からの通算日数（休日を除く）が切替日数以内なら日割単価×日数、超えたら月単価×月数（端数月は１か月、月単価固定）。
    ''' 補償請求する得意先は補償日数（上限 PI_HosyoNissu）も入れる。
    ''' </summary>
    Private Function Kirikae(ByVal PI_StartYmd As String, ByVal PI_FromYmd As String, ByVal PI_ToYmd As String, ByVal PI_AllOffYmd As String _
                           , ByVal PI_HosyoSeiqFl As FKDef.genmHosyoSeiqFl, ByVal PI_KirikaeNissu As Integer, ByVal PI_HosyoNissu As Decimal _
                           , ByVal PI_Tanka As Decimal, ByVal PI_TankaHiwari As Decimal, ByRef PIO_Bd As CLS_D11_Uri.gtypUriBd, ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        If Not FK21.FK21_ToDate(PI_StartYmd).HasValue OrElse Not FK21.FK21_ToDate(PI_FromYmd).HasValue OrElse Not FK21.FK21_ToDate(PI_ToYmd).HasValue Then
            PO_ErrMsg = "期間の日付が正しくありません。"
            Return -255
        End If
        Dim decTotal As Decimal, decKikan As Decimal, decTuki As Decimal, decNissu As Decimal
        ' decTotal is the working days from the start to To and decides the price. decKikan is the
        ' working days in this slip's period and is the count billed.
        FK21.CalcNobeNissu(PI_StartYmd, PI_ToYmd, decTotal, 0, 0)
        decTotal -= FK21.Get_OffNissu(PI_AllOffYmd, PI_StartYmd, PI_ToYmd)
        FK21.CalcNobeNissu(PI_FromYmd, PI_ToYmd, decKikan, 0, 0)
        decKikan -= FK21.Get_OffNissu(PI_AllOffYmd, PI_FromYmd, PI_ToYmd)

        With PIO_Bd
            ' Example with a switch after 10 days: start on the 1st, period the 1st to the 8th, no
            ' holidays. The total of 8 is within 10, so the line gets the daily price × 8 days and
            ' 0 months. A slip for the following month has a total above 10 and switches to the
            ' monthly price.
            If decTotal <= PI_KirikaeNissu Then
                .TANKA = PI_TankaHiwari
                .TUKISU = 0
                .NISSU = decKikan
                .TUKITANKA_KOTEI_FL = 0
            Else
                ' In the monthly branch, holidays again cut only the leftover days, and any
                ' leftover day counts as a whole month. One month and 5 days with 2 holidays
                ' becomes 2 months; with 5 or more holidays it stays at 1.
                FK21.CalcNissuTukisu(PI_FromYmd, PI_ToYmd, decTuki, decNissu, FK21.Get_OffNissu(PI_AllOffYmd, PI_FromYmd, PI_ToYmd))
                .TANKA = PI_Tanka
                .TUKISU = decTuki + If(decNissu > 0, 1D, 0D)
                .NISSU = 0
                ' TUKITANKA_KOTEI_FL records which branch set the price: 0 daily, 1 monthly.
                .TUKITANKA_KOTEI_FL = 1
            End If
            ' Only holidays inside this period are saved on the line, both as a list and as
            ' space-separated text.
            .OFF_YMD_Lst = FK21.Make_OffYmdList(PI_AllOffYmd)
            FK21.Trim_OffYmdLst_OutRange(.OFF_YMD_Lst, PI_FromYmd, PI_ToYmd)
            .OFF_YMD = String.Join(" ", .OFF_YMD_Lst)
            ' NISSU_HOSYO_NASI always gets the working days of this period.
            .NISSU_HOSYO_NASI = decKikan
            If PI_HosyoSeiqFl <> FKDef.genmHosyoSeiqFl.inValid Then
                ' Guarantee days are capped at PI_HosyoNissu when that is positive, and otherwise
                ' equal the period's working days. For inValid the existing value is left as it
                ' is.
                .HosyoLine.NISSU = If(PI_HosyoNissu > 0, Math.Min(decKikan, PI_HosyoNissu), decKikan)
            End If
        End With
        Return 0
    End Function

    ''' <summary>同じ出荷で他の売上伝票に計上済の金額（前月までの請求済み分）</summary>
    Public Function GetKin_ZengetuTyosei(ByRef PI_Hd As CLS_D11_Uri.gtypUriHd, ByRef PI_Bd As CLS_D11_Uri.gtypUriBd) As Decimal
        Dim ds As DataSet = Nothing
        Try
            ' Sums only GYO_SYU_FL 0 lines of the same shipment on other slips. Any non-Ok result
            ' returns 0, the same as when nothing was billed before.
            If BizSql_Select(FK01.gcnnMain, "SELECT ISNULL(SUM(KIN), 0) AS KIN FROM D12_URI_BD WHERE KAISYA_CD = @p0 AND SYUKKA_DATA_NO = @p1 " _
                           & "AND GYO_SYU_FL = 0 AND DATA_NO <> @p2", ds, FK01.gstrKaiCd, PI_Bd.SYUKKA_DATA_NO, PI_Hd.DATA_NO) <> Com01Def.Com01Err.Ok Then Return 0
            Return CDec(ds.Tables(0).Rows(0)("KIN"))
        Finally
            If ds IsNot Nothing Then ds.Dispose()
        End Try
    End Function
#End Region

End Module
