'------------------------------------------------------------------------------------------------------------
' レンタル日数・金額の規則（FK21・FK23Uri）のテスト : データベースを使わない
'------------------------------------------------------------------------------------------------------------
Public Class RentalCalcTests

    <Theory>
    <InlineData(FKDef.genmHinSyuBnr.Hanbai, 2000)>
    <InlineData(FKDef.genmHinSyuBnr.Rent_Higime, 10000)>
    <InlineData(FKDef.genmHinSyuBnr.Rent_TukigimeOnly, 4000)>
    <InlineData(FKDef.genmHinSyuBnr.Rent_TukigimeHiwariNew, 4333)>
    Public Sub AutoCalc_Kin_ByHinSyuBnr(ByVal PI_Bnr As FKDef.genmHinSyuBnr, ByVal PI_Kin As Integer)
        Dim typHd As New CLS_D11_Uri.gtypUriHd
        typHd.Initialize()
        Dim typBd As New CLS_D11_Uri.gtypUriBd
        typBd.Initialize()
        ' Sharing one set of inputs lets each expected amount show which quantities are used: 2 ×
        ' 1000 for a sale, 2 × 1000 × 5 days for the daily kind and 2 × 1000 × 2 months for the
        ' monthly-only kind.
        typBd.HIN_SYU_BNR = PI_Bnr : typBd.SUR = 2 : typBd.TANKA = 1000D : typBd.TUKISU = 2 : typBd.NISSU = 5 : typBd.GENTANKA = 100D
        FK23Uri.AutoCalc_Kin(typHd, typBd, "エラー表示する")
        Assert.Equal(CDec(PI_Kin), typBd.KIN)
    End Sub

    <Fact>
    Public Sub SetNissu_Higime_LeavesOutOffDays()
        Dim decTuki As Decimal, decNissu As Decimal, strErr As String = ""
        Dim lstOff As New List(Of String) From {"20240105", "20240106", "20240301"}
        ' The span mixes the plain and slash date forms; the ten days from 1 to 10 January less
        ' the two listed off days inside it give 8, and 20240301 lies outside the span.
        Assert.Equal(0, FK23Uri.SetNissu_Higime("20240101", "2024/01/10", lstOff, decTuki, decNissu, strErr))
        Assert.Equal(8D, decNissu)
    End Sub

    <Fact>
    Public Sub NissuTukisu_MonthsThenDays()
        Dim decTuki As Decimal, decNissu As Decimal
        ' From 15 January to 20 March the test expects two whole months first, then 6 remaining
        ' days.
        FK21.CalcNissuTukisu("20240115", "20240320", decTuki, decNissu, 0D)
        Assert.Equal(2D, decTuki)
        Assert.Equal(6D, decNissu)
    End Sub

    <Fact>
    Public Sub YoteiNissu_NoReturnDate_IsZero()
        ' The outputs start at 9 so that zeros afterwards prove the call wrote them when the
        ' return date is empty.
        Dim decTuki As Decimal = 9D, decNissu As Decimal = 9D, decNobe As Decimal = 9D
        FK21.CalcYoteiNissu(FKDef.genmHinSyuBnr.Rent_Higime, "20240101", "", decTuki, decNissu, decNobe, 0)
        Assert.Equal(0D, decNissu)
        Assert.Equal(0D, decNobe)
    End Sub

    <Fact>
    Public Sub OutouYmd_MovedByOffDays()
        ' The expected date is two days past 15 February, matching the two off days in the list.
        Assert.Equal("20240217", FK23Uri.Calc_OutouYmd_addOffYmd("20240120 20240121", "20240115"))
        ' Three of the four listed dates fall between 20240101 and 20240110, so both range ends
        ' count and 20240201 does not.
        Assert.Equal(3, FK21.Get_OffNissu("20240101 20240105 20240110 20240201", "20240101", "20240110"))
    End Sub

    <Theory>
    <InlineData("20240220", "20", False, "20240120")>
    <InlineData("20240299", "99", False, "20240199")>
    <InlineData("20240220", "20", True, "20240210")>
    Public Sub PreSimeYmd_PreviousClosingDay(ByVal PI_Kon As String, ByVal PI_DD As String, ByVal PI_Ketu As Boolean, ByVal PI_Pre As String)
        Dim strPre As String = "", strErr As String = ""
        ' The two closing-day rows expect the same day of the previous month, with 99 kept as
        ' given; with the last flag True the expected result instead matches the "0210" argument
        ' in the same year.
        Assert.Equal(0, FK23Uri.Calc_PreSimeYmd(PI_Kon, PI_DD, "0210", "0810", PI_Ketu, strPre, strErr))
        Assert.Equal(PI_Pre, strPre)
    End Sub

    <Theory>
    <InlineData("20240110", 100, 0, 10)>
    <InlineData("20240320", 1000, 3, 0)>
    Public Sub Kirikae_DailyUntilSwitchThenMonthly(ByVal PI_To As String, ByVal PI_Tanka As Integer, ByVal PI_Tuki As Integer, ByVal PI_Nissu As Integer)
        Dim typBd As New CLS_D11_Uri.gtypUriBd
        typBd.Initialize()
        Dim strErr As String = ""
        ' Ten days expect the 100 price charged as 10 days, while the span to 20 March expects the
        ' 1000 price charged as 3 whole months and no days.
        Assert.Equal(0, FK23Uri.SetNissuTanka_Kirikae_Tudo("20240101", PI_To, "", FKDef.genmHosyoSeiqFl.inValid, 14, 0D, 1000D, 100D, typBd, strErr))
        Assert.Equal(CDec(PI_Tanka), typBd.TANKA)
        Assert.Equal(CDec(PI_Tuki), typBd.TUKISU)
        Assert.Equal(CDec(PI_Nissu), typBd.NISSU)
    End Sub

End Class
