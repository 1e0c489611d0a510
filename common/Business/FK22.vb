'------------------------------------------------------------------------------------------------------------
' FK22 : 明細金額・消費税の自動計算（受注・見積用）と伝票税率別合計
'------------------------------------------------------------------------------------------------------------
Public Module FK22

#Region "端数処理"
    ''' <summary>金額の端数処理（0:切り捨て 1:切り上げ 2:四捨五入、負の金額も正と対称）</summary>
    Friend Function FK22_Hasu(ByVal PI_Value As Decimal, ByVal PI_HsuFl As Integer) As Decimal
        ' The integer flag is converted straight to Com07_RoundKbn with 0 decimal places, so the
        ' numeric codes of the flag enums that callers pass here must line up with that
        ' enumeration.
        Return Com07.COM07_RoundDecimal(PI_Value, 0, CType(PI_HsuFl, Com07.Com07_RoundKbn), True)
    End Function
#End Region

#Region "税率別合計"
    ''' <summary>
    ''' 税率別合計表に１行分の金額を加算する（課税区分・税率が同じ行へ集計）
    ''' </summary>
    Public Sub FK22_AddToTotalByZeirit(ByRef PIO_Total As List(Of FKDef.gtypTotalByZeirit) _
                                     , ByVal PI_KazeiCd As String, ByVal PI_KazeiRm As String, ByVal PI_Zeirit As Decimal _
                                     , ByVal PI_Kin As Decimal, ByVal PI_ZeiOff As Decimal, ByVal PI_Zei As Decimal)
        ' A Nothing list is created so the first line can be added.
        If PIO_Total Is Nothing Then PIO_Total = New List(Of FKDef.gtypTotalByZeirit)
        ' A Nothing tax code counts as blank. A blank-code line is skipped only when all three
        ' amounts are 0; otherwise it is totaled under a blank code.
        If PI_KazeiCd Is Nothing Then PI_KazeiCd = ""
        '課税区分の無い空行は集計しない
        If PI_KazeiCd.Trim = "" AndAlso PI_Kin = 0 AndAlso PI_ZeiOff = 0 AndAlso PI_Zei = 0 Then Exit Sub

        Dim typTotal As FKDef.gtypTotalByZeirit
        ' Lines group by trimmed tax code and exact rate. Two code-1 lines at 10 with 1000 and 500
        ' become one row of 1500, while a code-1 line at 8 gets its own row.
        For i As Integer = 0 To PIO_Total.Count - 1
            typTotal = PIO_Total(i)
            If typTotal.KAZEI_CD = PI_KazeiCd.Trim AndAlso typTotal.ZEIRIT = PI_Zeirit Then
                typTotal.KIN += PI_Kin
                typTotal.ZEIOFF += PI_ZeiOff
                typTotal.ZEI += PI_Zei
                ' Storing back by index is what keeps the change when the element type is a
                ' structure, since the local holds a copy.
                PIO_Total(i) = typTotal
                Exit Sub
            End If
        Next

        ' When no row matches, a new one starts from Initialize, and its tax name comes from this
        ' first line only.
        typTotal = New FKDef.gtypTotalByZeirit
        typTotal.Initialize()
        typTotal.KAZEI_CD = PI_KazeiCd.Trim
        typTotal.KAZEI_RM = If(PI_KazeiRm, "")
        typTotal.ZEIRIT = PI_Zeirit
        typTotal.KIN = PI_Kin
        typTotal.ZEIOFF = PI_ZeiOff
        typTotal.ZEI = PI_Zei
        PIO_Total.Add(typTotal)
    End Sub

    ''' <summary>
    ''' 伝票金額課税計算：税率別に伝票消費税（IKKATUZEI）を求める。
    ''' PI_SetHasuu=True のとき、伝票単位で計算する方式（内税・伝票毎外税）は
    ''' 伝票消費税と明細消費税合計の差額を HasuuZei に入れる（明細へ振り分ける額）。
    ''' </summary>
    Public Sub FK22_CalcDenpyoZei(ByVal PI_TaxProcFl As FKDef.genmTaxProcFl, ByVal PI_TaxHsuFl As FKDef.genmTaxHsuFl _
                                , ByRef PIO_Total As List(Of FKDef.gtypTotalByZeirit), ByVal PI_SetHasuu As Boolean)
        If PIO_Total Is Nothing Then PIO_Total = New List(Of FKDef.gtypTotalByZeirit)

        Dim typTotal As FKDef.gtypTotalByZeirit
        ' Each rate's row gets its slip tax from its own totals.
        For i As Integer = 0 To PIO_Total.Count - 1
            typTotal = PIO_Total(i)
            With typTotal
                Select Case PI_TaxProcFl
                    ' KIN holds tax-included amounts: 11000 at 10 percent gives 11000 × 10 / 110 =
                    ' 1000 before rounding.
                    Case FKDef.genmTaxProcFl.DenUti
                        '内税：税込合計から割り戻す
                        .IKKATUZEI = FK22_Hasu(.KIN * .ZEIRIT / (100D + .ZEIRIT), PI_TaxHsuFl)
                    ' ZEIOFF is tax-excluded: 10000 at 10 percent gives 1000.
                    Case FKDef.genmTaxProcFl.DenSoto
                        '伝票毎外税：税抜合計に税率を掛ける
                        .IKKATUZEI = FK22_Hasu(.ZEIOFF * .ZEIRIT / 100D, PI_TaxHsuFl)
                    ' Per-line methods adopt the sum of line taxes, so their slip tax never
                    ' differs from it.
                    Case FKDef.genmTaxProcFl.DenMeisaiSoto, FKDef.genmTaxProcFl.GyoSoto, FKDef.genmTaxProcFl.DenMeisaiUti
                        '明細毎：明細消費税の合計
                        .IKKATUZEI = .ZEI
                    ' Any other method leaves the slip without tax.
                    Case Else
                        '請求時外税・税計算なし：伝票では消費税を持たない
                        .IKKATUZEI = 0
                End Select

                ' Reset for every row, so rows never keep a difference from an earlier call.
                .HasuuZei = 0
                If PI_SetHasuu AndAlso (PI_TaxProcFl = FKDef.genmTaxProcFl.DenUti OrElse PI_TaxProcFl = FKDef.genmTaxProcFl.DenSoto) Then
                    ' Only the two slip-level methods get a difference. Example: three lines of
                    ' 3333 at 10 percent with rounding up give 334 each, 1002 in total, while the
                    ' slip tax on 9999 is 999.9, up to 1000, so HasuuZei is -2.
                    .HasuuZei = .IKKATUZEI - .ZEI
                End If
            End With
            ' Stored back by index, as in the adding routine.
            PIO_Total(i) = typTotal
        Next
    End Sub
#End Region

#Region "明細自動計算"
    ''' <summary>
    ''' 明細消費税の計算（内税：税込額から割り戻し、外税：税抜額×税率、請求時外税・税計算なし：0）
    ''' </summary>
    Public Function FK22_AutoCalc_LineZei(ByVal PI_Kin As Decimal, ByVal PI_TaxProcFl As FKDef.genmTaxProcFl _
                                        , ByVal PI_TaxHsuFl As FKDef.genmTaxHsuFl, ByVal PI_Zeirit As Decimal _
                                        , ByRef PO_ZeiOff As Decimal, ByRef PO_Zei As Decimal _
                                        , Optional ByRef PO_ErrMsg As String = "") As Integer
        PO_ErrMsg = ""
        ' The tax rule follows the processing method, and the rounding flag is converted to
        ' Com07_RoundKbn in the same way as in FK22_Hasu.
        Select Case PI_TaxProcFl
            Case FKDef.genmTaxProcFl.DenUti, FKDef.genmTaxProcFl.DenMeisaiUti
                Com07.Com07_CalcZeiOff(PI_Kin, PI_Zeirit, Com07.Com07_Zeikbn.Uti, CType(PI_TaxHsuFl, Com07.Com07_RoundKbn), PO_ZeiOff, PO_Zei)
            Case FKDef.genmTaxProcFl.DenMeisaiSoto, FKDef.genmTaxProcFl.DenSoto, FKDef.genmTaxProcFl.GyoSoto
                Com07.Com07_CalcZeiOff(PI_Kin, PI_Zeirit, Com07.Com07_Zeikbn.Soto, CType(PI_TaxHsuFl, Com07.Com07_RoundKbn), PO_ZeiOff, PO_Zei)
            ' Methods without line tax treat the whole amount as tax-excluded.
            Case Else
                PO_Zei = 0
                PO_ZeiOff = PI_Kin
        End Select
        Return 0
    End Function

    ''' <summary>
    ''' 売上金額（受注明細）：品種分類に応じて 数量×単価×(日数・月数) を求める
    ''' </summary>
    Public Function FK22_AutoCalc_Kin_Jyu(ByVal PI_DenkuCd As String, ByVal PI_HinSyuBnr As FKDef.genmHinSyuBnr _
                                        , ByVal PI_Sur As Decimal, ByVal PI_Tanka As Decimal, ByVal PI_TankaHiwari As Decimal _
                                        , ByVal PI_Tukisu As Decimal, ByVal PI_Nissu As Decimal _
                                        , ByVal PI_HosyoNissuNasi As Decimal, ByVal PI_HosyoNissu As Decimal _
                                        , ByVal PI_KngHsuFl As FKDef.genmKngHsuFl, ByRef PO_Kin As Decimal _
                                        , Optional ByRef PO_ErrMsg As String = "") As Integer
        PO_ErrMsg = ""
        ' Rounding is applied once, after multiplying by quantity. Example: quantity 2, monthly
        ' price 30000, daily price 1000, 1 month and 5 days in a month-plus-days class give 2 ×
        ' (30000 + 5000) = 70000.
        PO_Kin = FK22_Hasu(PI_Sur * FK22_RentBairitu(PI_HinSyuBnr, PI_Tanka, PI_TankaHiwari, PI_Tukisu, PI_Nissu), PI_KngHsuFl)
        Return 0
    End Function

    ''' <summary>
    ''' 原価：数量×原単価×(日数・月数)（原価は四捨五入）
    ''' </summary>
    Public Function FK22_AutoCalc_Genka(ByVal PI_DenkuCd As String, ByVal PI_HinSyuBnr As FKDef.genmHinSyuBnr _
                                      , ByVal PI_Sur As Decimal, ByVal PI_GenTanka As Decimal _
                                      , ByVal PI_Tukisu As Decimal, ByVal PI_Nissu As Decimal _
                                      , ByVal PI_HosyoNissuNasi As Decimal, ByVal PI_HosyoNissu As Decimal _
                                      , ByRef PO_Genka As Decimal, Optional ByRef PO_ErrMsg As String = "") As Integer
        PO_ErrMsg = ""
        ' A daily price of 0 means month-plus-days classes cost only the months, and cost always
        ' rounds with UpDown, whatever the customer setting.
        PO_Genka = FK22_Hasu(PI_Sur * FK22_RentBairitu(PI_HinSyuBnr, PI_GenTanka, 0, PI_Tukisu, PI_Nissu), FKDef.genmKngHsuFl.UpDown)
        Return 0
    End Function

    ''' <summary>
    ''' 基本料金額：数量×基本料単価
    ''' </summary>
    Public Function FK22_AutoCalc_KihonKin(ByVal PI_DenkuCd As String, ByVal PI_HinSyuBnr As FKDef.genmHinSyuBnr _
                                         , ByVal PI_Sur As Decimal, ByVal PI_Tanka As Decimal _
                                         , ByVal PI_KngHsuFl As FKDef.genmKngHsuFl, ByRef PO_Kin As Decimal _
                                         , Optional ByRef PO_ErrMsg As String = "") As Integer
        PO_ErrMsg = ""
        ' No period factor applies: quantity times price, rounded once.
        PO_Kin = FK22_Hasu(PI_Sur * PI_Tanka, PI_KngHsuFl)
        Return 0
    End Function

    ''' <summary>
    ''' 補償料金額（定率）：対象金額×補償率(%)
    ''' </summary>
    Public Function FK22_AutoCalc_HosyoKin(ByVal PI_DenkuCd As String, ByVal PI_HinSyuBnr As FKDef.genmHinSyuBnr _
                                         , ByVal PI_BaseKin As Decimal, ByVal PI_HosyoRitu As Decimal _
                                         , ByVal PI_KngHsuFl As FKDef.genmKngHsuFl, ByRef PO_HosyoKin As Decimal _
                                         , Optional ByRef PO_ErrMsg As String = "") As Integer
        PO_ErrMsg = ""
        ' Example: a base of 50000 at rate 3 gives 1500. This overload is picked when a base
        ' amount and a rate are passed.
        PO_HosyoKin = FK22_Hasu(PI_BaseKin * PI_HosyoRitu / 100D, PI_KngHsuFl)
        Return 0
    End Function

    ''' <summary>
    ''' 補償料金額（補償単価）：数量×補償単価×(日数・月数)
    ''' </summary>
    Public Function FK22_AutoCalc_HosyoKin(ByVal PI_DenkuCd As String, ByVal PI_HinSyuBnr As FKDef.genmHinSyuBnr _
                                         , ByVal PI_Sur As Decimal, ByVal PI_HosyoTanka As Decimal _
                                         , ByVal PI_Tukisu As Decimal, ByVal PI_Nissu As Decimal _
                                         , ByVal PI_KngHsuFl As FKDef.genmKngHsuFl, ByRef PO_HosyoKin As Decimal _
                                         , Optional ByRef PO_ErrMsg As String = "") As Integer
        PO_ErrMsg = ""
        ' This overload applies the class multiplier to the guarantee price, so daily classes
        ' multiply by days and monthly classes by months.
        PO_HosyoKin = FK22_Hasu(PI_Sur * FK22_RentBairitu(PI_HinSyuBnr, PI_HosyoTanka, 0, PI_Tukisu, PI_Nissu), PI_KngHsuFl)
        Return 0
    End Function

    ''' <summary>
    ''' 品種分類別の１数量あたり金額（日極：単価×日数、月極：単価×月数、月極日割：月額＋日割額、販売・一括：単価）
    ''' </summary>
    Private Function FK22_RentBairitu(ByVal PI_HinSyuBnr As FKDef.genmHinSyuBnr, ByVal PI_Tanka As Decimal, ByVal PI_TankaHiwari As Decimal _
                                    , ByVal PI_Tukisu As Decimal, ByVal PI_Nissu As Decimal) As Decimal
        ' Sales, cost and guarantee amounts all go through here, so they follow the same class
        ' rules. The daily part uses its own daily price, whereas FK23Uri derives it from the
        ' monthly price divided by 30.
        Select Case PI_HinSyuBnr
            Case FKDef.genmHinSyuBnr.Rent_Higime, FKDef.genmHinSyuBnr.Rent_HigimeIkkatu, FKDef.genmHinSyuBnr.Rent_Hiwari
                Return PI_Tanka * PI_Nissu
            Case FKDef.genmHinSyuBnr.Rent_TukigimeOnly
                Return PI_Tanka * PI_Tukisu
            Case FKDef.genmHinSyuBnr.Rent_TukigimeHiwariNew, FKDef.genmHinSyuBnr.Rent_TukigimeKirikae
                Return PI_Tanka * PI_Tukisu + PI_TankaHiwari * PI_Nissu
            Case Else
                ' Sales and any other class ignore the period, so the result is the unit price.
                Return PI_Tanka
        End Select
    End Function
#End Region

End Module
