'------------------------------------------------------------------------------------------------------------
' 消費税の規則（FK22・MDL_FK14・CLS_D11_Uri.SetBdList_DenpyoZei）のテスト : データベースを使わない
'------------------------------------------------------------------------------------------------------------
Public Class TaxRuleTests

    ''' <summary>
    ''' Line tax is computed and added to the rate totals for each amount, then the slip tax is
    ''' computed on the totals; every amount uses rate 10 and code "1", so exactly one total is
    ''' expected.
    ''' </summary>
    Private Shared Function Total(ByVal PI_TaxProcFl As FKDef.genmTaxProcFl, ByVal PI_HsuFl As FKDef.genmTaxHsuFl _
                                , ByVal PI_SetHasuu As Boolean, ByVal ParamArray PI_Kin() As Decimal) As FKDef.gtypTotalByZeirit
        ' Starts as Nothing, so the test relies on FK22_AddToTotalByZeirit creating the list.
        Dim lst As List(Of FKDef.gtypTotalByZeirit) = Nothing
        For Each decKin As Decimal In PI_Kin
            Dim decZeiOff As Decimal, decZei As Decimal
            FK22.FK22_AutoCalc_LineZei(decKin, PI_TaxProcFl, PI_HsuFl, 10, decZeiOff, decZei)
            FK22.FK22_AddToTotalByZeirit(lst, "1", "課税", 10, decKin, decZeiOff, decZei)
        Next
        FK22.FK22_CalcDenpyoZei(PI_TaxProcFl, PI_HsuFl, lst, PI_SetHasuu)
        Assert.Single(lst)
        Return lst(0)
    End Function

    <Theory>
    <InlineData(FKDef.genmTaxHsuFl.Down, 105)>
    <InlineData(FKDef.genmTaxHsuFl.Up, 106)>
    <InlineData(FKDef.genmTaxHsuFl.UpDown, 106)>
    Public Sub LineZei_Soto_RoundsByTaxHsuFl(ByVal PI_HsuFl As FKDef.genmTaxHsuFl, ByVal PI_Zei As Integer)
        Dim decZeiOff As Decimal, decZei As Decimal
        ' 10% of 1055 is 105.5, which rounds to 105 down and to 106 up or half-up; tax added on
        ' top leaves the pre-tax amount at 1055.
        FK22.FK22_AutoCalc_LineZei(1055D, FKDef.genmTaxProcFl.GyoSoto, PI_HsuFl, 10, decZeiOff, decZei)
        Assert.Equal(CDec(PI_Zei), decZei)
        Assert.Equal(1055D, decZeiOff)
    End Sub

    <Fact>
    Public Sub LineZei_Uti_TakesTaxOutOfAmount()
        Dim decZeiOff As Decimal, decZei As Decimal
        ' With tax included, 1100 splits into 1000 net and 100 tax.
        FK22.FK22_AutoCalc_LineZei(1100D, FKDef.genmTaxProcFl.DenUti, FKDef.genmTaxHsuFl.Down, 10, decZeiOff, decZei)
        Assert.Equal(100D, decZei)
        Assert.Equal(1000D, decZeiOff)
    End Sub

    <Fact>
    Public Sub LineZei_ReturnSlip_RoundsTowardZero()
        Dim decZeiOff As Decimal, decZei As Decimal
        ' A negative amount rounds toward zero: -105.5 becomes -105, not -106.
        FK22.FK22_AutoCalc_LineZei(-1055D, FKDef.genmTaxProcFl.DenSoto, FKDef.genmTaxHsuFl.Down, 10, decZeiOff, decZei)
        Assert.Equal(-105D, decZei)
    End Sub

    <Fact>
    Public Sub LineZei_SeiqSoto_HasNoLineTax()
        Dim decZeiOff As Decimal, decZei As Decimal
        ' Tax billed per invoice gives a line no tax, and the whole amount stays as the pre-tax
        ' amount.
        FK22.FK22_AutoCalc_LineZei(1000D, FKDef.genmTaxProcFl.SeiqSoto, FKDef.genmTaxHsuFl.Down, 10, decZeiOff, decZei)
        Assert.Equal(0D, decZei)
        Assert.Equal(1000D, decZeiOff)
    End Sub

    <Fact>
    Public Sub DenpyoZei_DenSoto_TaxOnTotal_RemainderInHasuu()
        '明細毎は 105+105=210、伝票合計 2110 の 10% は 211
        Dim typ As FKDef.gtypTotalByZeirit = Total(FKDef.genmTaxProcFl.DenSoto, FKDef.genmTaxHsuFl.Down, True, 1055D, 1055D)
        Assert.Equal(211D, typ.IKKATUZEI)
        ' The remainder is the slip tax less the line taxes: 211 - 210.
        Assert.Equal(1D, typ.HasuuZei)
    End Sub

    <Fact>
    Public Sub DenpyoZei_DenUti_TaxOutOfTotal()
        ' 1650 including tax holds 150 tax, equal to the three line taxes of 50, so no remainder
        ' is left.
        Dim typ As FKDef.gtypTotalByZeirit = Total(FKDef.genmTaxProcFl.DenUti, FKDef.genmTaxHsuFl.Down, True, 550D, 550D, 550D)
        Assert.Equal(150D, typ.IKKATUZEI)
        Assert.Equal(0D, typ.HasuuZei)
    End Sub

    <Fact>
    Public Sub DenpyoZei_GyoSoto_SumOfLineTax_NoHasuu()
        ' Tax added per line keeps the sum of the line taxes, 105 + 105.
        Dim typ As FKDef.gtypTotalByZeirit = Total(FKDef.genmTaxProcFl.GyoSoto, FKDef.genmTaxHsuFl.Down, True, 1055D, 1055D)
        Assert.Equal(210D, typ.IKKATUZEI)
        Assert.Equal(0D, typ.HasuuZei)
    End Sub

    <Fact>
    Public Sub DenpyoZei_SeiqSoto_NoSlipTax()
        Assert.Equal(0D, Total(FKDef.genmTaxProcFl.SeiqSoto, FKDef.genmTaxHsuFl.Down, True, 1000D).IKKATUZEI)
    End Sub

    <Fact>
    Public Sub TotalByZeirit_SeparatesRates()
        Dim lst As List(Of FKDef.gtypTotalByZeirit) = Nothing
        FK22.FK22_AddToTotalByZeirit(lst, "1", "課税", 10, 1000D, 1000D, 100D)
        FK22.FK22_AddToTotalByZeirit(lst, "2", "軽減", 8, 500D, 500D, 40D)
        FK22.FK22_AddToTotalByZeirit(lst, "1", "課税", 10, 300D, 300D, 30D)
        ' An entry with an empty code is expected not to form a group, so the count stays 2.
        FK22.FK22_AddToTotalByZeirit(lst, "", "", 0, 0D, 0D, 0D)
        Assert.Equal(2, lst.Count)
        ' Both rate-10 entries merge into the first group in insertion order, 1000 + 300.
        Assert.Equal(1300D, lst(0).KIN)
        Assert.Equal(40D, lst(1).ZEI)
    End Sub

    <Fact>
    Public Sub GetZeirit_ByDateOfSlip()
        Dim aryKazei() As MDL_FK14.gtypFK14Kazei = {
            New MDL_FK14.gtypFK14Kazei With {.KAZEI_CD = "1", .TEKIYO_YMD = "19970401", .ZEIRIT = 5},
            New MDL_FK14.gtypFK14Kazei With {.KAZEI_CD = "1", .TEKIYO_YMD = "20140401", .ZEIRIT = 8},
            New MDL_FK14.gtypFK14Kazei With {.KAZEI_CD = "1", .TEKIYO_YMD = "20191001", .ZEIRIT = 10}}
        ' The rate of the latest row whose start date is not after the slip date is expected; 30
        ' September 2019 still gets 8, and the slash date form is accepted.
        Assert.Equal(8, MDL_FK14.FK14_GetZeirit(aryKazei, "1", "20190930"))
        Assert.Equal(10, MDL_FK14.FK14_GetZeirit(aryKazei, "1", "2019/10/01"))
        ' An unknown tax code is expected to give rate 0.
        Assert.Equal(0, MDL_FK14.FK14_GetZeirit(aryKazei, "9", "20200101"))
    End Sub

    <Fact>
    Public Sub SetBdList_DenSoto_AddsTaxLineAndSpreadsRemainder()
        ' The tax line takes its number from this setting, checked below as LINE_NO 900.
        FK01.gunyTAX_LAST_LINE_NO = 900
        FK01.gunyZEI_CD = "ZEI"
        ' The connection object is never opened, so this path is expected to run without the
        ' database.
        Dim cls As New CLS_D11_Uri(New Com01)
        Dim typHd As New CLS_D11_Uri.gtypUriHd
        typHd.Initialize()
        For i As Integer = 1 To 2
            Dim typBd As New CLS_D11_Uri.gtypUriBd
            typBd.Initialize()
            typBd.LINE_NO = i : typBd.KAZEI_CD = "1" : typBd.ZEIRIT = 10 : typBd.KIN = 1055D : typBd.ZEIOFF = 1055D : typBd.ZEI = 105D
            typBd.KousinSiji = CLS_D11_Uri.enmKouSiji.Add
            typHd.Bd.Add(typBd)
        Next
        Dim strErr As String = ""
        Assert.Equal(0, cls.SetBdList_DenpyoZei(FKDef.genmTaxProcFl.DenSoto, FKDef.genmTaxHsuFl.Down, FKDef.genmGenKakeFl.Kake _
                                              , False, Nothing, typHd, Nothing, strErr))
        Assert.Equal(3, typHd.Bd.Count)
        ' Line taxes 105 + 105 fall 1 short of the slip tax 211, and that 1 is added to the first
        ' line.
        Assert.Equal(106D, typHd.Bd(0).ZEI)                 '端数1円は最初の行へ
        With typHd.Bd(2)
            Assert.Equal(900, .LINE_NO)
            Assert.Equal("961", .DENKU_CD)
            Assert.Equal(211D, .IKKATUZEI)
            ' The tax line is appended after the two details, becoming the third row.
            Assert.Equal(3, .MEI_SEQ)
        End With
    End Sub

End Class
