'------------------------------------------------------------------------------------------------------------
' 売上伝票・得意先・現場・回収条件・単価・課税区分のテスト : SQL Server の代わり (scripts/start-db.sh) に接続して行う。
'   接続先は環境変数 MITERIO_SQL_SERVER (既定 127.0.0.1)。テスト用の会社コード ZZ の行だけを使う。
'------------------------------------------------------------------------------------------------------------
Public Class UriDenpyoTests
    Implements IDisposable

    ''' <summary>
    ''' Every test row is written under company code ZZ, so deleting by that code clears them
    ''' without touching other data.
    ''' </summary>
    Private Shared ReadOnly C_TABLES() As String = {"D12_URI_BD", "D11_URI_HD", "M32_TOKSK", "M33_GENBA", "M23_KAISYU", "M52_HIN",
                                                    "M54_TOKSK_TNK", "M65_GENBA_HIN_TNK", "C06_DENKU", "C10_SAIBAN",
                                                    "D08_JYU_SYUKKA", "D13_URI_HENKYAK", "R31_SOUKO_HIN"}
    ''' <summary>
    ''' xUnit creates the class anew for each test, so each test gets its own connection and a
    ''' freshly seeded database.
    ''' </summary>
    Private ReadOnly m_cnn As New Com01

    Public Sub New()
        Dim strErr As String = ""
        Dim strServer As String = If(Environment.GetEnvironmentVariable("MITERIO_SQL_SERVER"), "127.0.0.1")
        ' The assertion fails the test at construction when the server cannot be reached, with the
        ' driver's message.
        Assert.True(m_cnn.Open(strServer, "MiteRio", "sa", "", strErr) = Com01Err.Ok, strErr)
        ' The code under test reads the connection, company, user and tax-line settings from these
        ' shared fields, so they must be set before any call.
        FK01.gcnnMain = m_cnn
        FK01.gstrKaiCd = "ZZ"
        FK01.gstrInpMan = "T01"
        FK01.gunyINP_MIN_YMD = ""
        FK01.gunyINP_MAX_YMD = ""
        FK01.gunyTAX_LAST_LINE_NO = 900
        FK01.gunyZEI_CD = "ZEI"
        ' Clearing first removes rows left by an earlier run that stopped before Dispose, so the
        ' inserts below cannot collide.
        CleanUp()
        '得意先 T001（請求先 S001）・請求先 S001（請求確定 2024/01/31）
        Run("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, TOKSK_RM, SEQSK_CD, SIME_TYPE, SIME_YMD1, TAX_HSU_FL, KNG_HSU_FL, " &
            "TAX_PROC_FL, KAISYU_CD_TUDO, SIYO_KBN, CNTER) VALUES ('ZZ', 'T001', N'得意先一', N'得一', 'S001', 1, '31', 0, 0, 3, 'K1', 1, 1)")
        ' The closing date 20240131 here is what makes a slip with that closing date refused in
        ' the closed-billing test.
        Run("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, TOKSK_RM, SEQSK_CD, SEIQ_KAKUTEI_YMD, SIYO_KBN, CNTER) " &
            "VALUES ('ZZ', 'S001', N'請求先', N'請求', 'S001', '20240131', 1, 1)")
        ' Customer T001 refers to this collection code K1 through KAISYU_CD_TUDO.
        Run("INSERT INTO M23_KAISYU (KAISYA_CD, KAISYU_CD, KAISYU_NM, KAISYU_KBN, KAISYU_MM, KAISYU_DD) VALUES ('ZZ', 'K1', N'翌月末振込', 1, 1, 99)")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The connection is still open here, so the cleanup runs before Close.
        CleanUp()
        m_cnn.Close()
    End Sub

    Private Sub CleanUp()
        For Each strTbl As String In C_TABLES
            m_cnn.RunSql("DELETE FROM " & strTbl & " WHERE KAISYA_CD = 'ZZ'")
        Next
        ' The tax masters are not keyed by company, so only the test code Z1 is removed.
        m_cnn.RunSql("DELETE FROM M01_KAZEI_BD WHERE KAZEI = 'Z1'")
        m_cnn.RunSql("DELETE FROM M01_KAZEI_HD WHERE KAZEI = 'Z1'")
    End Sub

    Private Sub Run(ByVal strSql As String)
        ' Any seed statement that fails stops the test at once, instead of failing later on
        ' missing data.
        Assert.Equal(Com01Err.Ok, m_cnn.RunSql(strSql))
    End Sub

    ''' <summary>売上入力と同じ手順で伝票を作る（明細２行＋補償行、伝票毎外税）</summary>
    Private Shared Function NewDenpyo(ByVal strSimeYmd As String) As CLS_D11_Uri.gtypUriHd
        Dim typHd As New CLS_D11_Uri.gtypUriHd
        typHd.Initialize()
        typHd.DEN_NO = 1001 : typHd.DEN_YMD = "20240215" : typHd.SIME_YMD = strSimeYmd : typHd.TOKSK_CD = "T001" : typHd.SEQSK_CD = "S001"
        typHd.TAX_PROC_FL = FKDef.genmTaxProcFl.DenSoto : typHd.SIME_TYPE = FKDef.genmSimeType.Sime
        For i As Integer = 1 To 2
            Dim typBd As New CLS_D11_Uri.gtypUriBd
            typBd.Initialize()
            typBd.LINE_NO = i : typBd.DENKU_CD = "510" : typBd.HIN_CD = "H00" & i : typBd.HIN_NM1 = "品目" & i
            typBd.KAZEI_CD = "1" : typBd.ZEIRIT = 10 : typBd.SUR = 1 : typBd.TANKA = 1055D : typBd.KIN = 1055D
            ' Each 1055 line gets 105 tax under outer tax per slip with rounding down.
            FK22.FK22_AutoCalc_LineZei(typBd.KIN, typHd.TAX_PROC_FL, FKDef.genmTaxHsuFl.Down, typBd.ZEIRIT, typBd.ZEIOFF, typBd.ZEI)
            typBd.KousinSiji = CLS_D11_Uri.enmKouSiji.Add
            typHd.Bd.Add(typBd)
        Next
        ' The element is copied out, edited and stored back, so the compensation line on the
        ' second detail reaches the list.
        Dim typLine As CLS_D11_Uri.gtypUriBd = typHd.Bd(1)
        With typLine.HosyoLine
            .ExistLine = True : .KAZEI_CD = "1" : .ZEIRIT = 10 : .KIN = 200D : .ZEIOFF = 200D : .ZEI = 20D
            .KousinSiji = CLS_D11_Uri.enmKouSiji.Add
        End With
        typHd.Bd(1) = typLine
        Return typHd
    End Function

    <Fact>
    Public Sub UriDenpyo_PostReadUpdateDelete()
        Dim cls As New CLS_D11_Uri(m_cnn)
        Dim typHd As CLS_D11_Uri.gtypUriHd = NewDenpyo("20240229")
        Dim strErr As String = "", strWrn As String = ""

        '登録（伝票消費税行を付けてから）
        Assert.Equal(0, cls.SetBdList_DenpyoZei(typHd.TAX_PROC_FL, FKDef.genmTaxHsuFl.Down, typHd.GENKAKE_FL, False, Nothing, typHd, Nothing, strErr))
        Assert.True(cls.InsertOneDenpyo(typHd, "2024/02/15 10:00:00", True, strErr, strWrn, True, True, 0D, True) = 0, strErr)
        Assert.True(typHd.DATA_NO > 0)

        '読込：明細・補償行・消費税行・合計
        Dim typRead As CLS_D11_Uri.gtypUriHd = Nothing
        Assert.True(cls.GetOneDenpyo(typHd.DATA_NO, typRead, strErr) = 0, strErr)
        ' Two details and one tax line; the compensation line is carried on the second detail, not
        ' as a separate row.
        Assert.Equal(3, typRead.Bd.Count)
        Assert.Equal(typHd.DEN_NO, typRead.DEN_NO)
        Assert.Equal("得一", typRead.TOKSK_RM)
        Assert.Equal("20240229", typRead.SIME_YMD_INIT)
        ' Line taxes 105 + 105 + 20 fall 1 short of the slip tax 231, so the first line carries
        ' 106.
        Assert.Equal(106D, typRead.Bd(0).ZEI)
        Assert.True(typRead.Bd(1).HosyoLine.ExistLine)
        Assert.Equal(200D, typRead.Bd(1).HosyoLine.KIN)
        Assert.Equal(231D, typRead.Bd(2).IKKATUZEI)                 '(1055+1055+200) の 10%
        ' Amounts 2310 plus the slip tax 231 make 2541.
        Assert.Equal(1055D + 1055D + 200D + 231D, typRead.TOTAL_KIN)

        '更新：１行目の金額変更、補償行の削除
        Dim typUpd As CLS_D11_Uri.gtypUriHd = typRead.Clone
        Dim typBd As CLS_D11_Uri.gtypUriBd = typUpd.Bd(0)
        ' Only rows marked Upd or Del are expected to be written, so the flags are set along with
        ' the new amounts.
        typBd.KIN = 2000D : typBd.ZEIOFF = 2000D : typBd.ZEI = 200D : typBd.KousinSiji = CLS_D11_Uri.enmKouSiji.Upd
        typUpd.Bd(0) = typBd
        ' Copied out, edited and stored back, as in NewDenpyo.
        typBd = typUpd.Bd(1)
        typBd.HosyoLine.KousinSiji = CLS_D11_Uri.enmKouSiji.Del
        typUpd.Bd(1) = typBd
        Assert.True(cls.UpdateOneDenpyo(typUpd, "2024/02/16 10:00:00", True, strErr, True, True, False, False) = 0, strErr)
        Assert.True(cls.GetOneDenpyo(typHd.DATA_NO, typRead, strErr) = 0, strErr)
        Assert.Equal(2000D, typRead.Bd(0).KIN)
        Assert.False(typRead.Bd(1).HosyoLine.ExistLine)

        '読込後に他で更新された伝票は更新できない
        Dim typOld As CLS_D11_Uri.gtypUriHd = typUpd.Clone
        ' Lowering the counter makes the slip look read before another update, and the update is
        ' expected to return -100.
        typOld.CNTER -= 1
        Assert.Equal(-100, cls.UpdateOneDenpyo(typOld, "2024/02/16 11:00:00", True, strErr, True, True, False, False))

        '削除
        Assert.True(cls.DeleteOneDenpyo(typRead, "2024/02/17 10:00:00", True, strErr, True, True) = 0, strErr)
        ' After deletion a read is expected to report no data rather than succeed with an empty
        ' slip.
        Assert.Equal(CInt(CLS_D11_Uri.RtnCode.NO_DATA), cls.GetOneDenpyo(typHd.DATA_NO, typRead, strErr))
    End Sub

    <Fact>
    Public Sub UriDenpyo_SeiqKakuteiZumi_IsRefused()
        Dim cls As New CLS_D11_Uri(m_cnn)
        Dim typHd As CLS_D11_Uri.gtypUriHd = NewDenpyo("20240131")
        Dim strErr As String = "", strWrn As String = ""
        ' Closing date 20240131 equals the billing customer's confirmed date, so the insert is
        ' refused with -255.
        Assert.Equal(-255, cls.InsertOneDenpyo(typHd, "2024/02/15 10:00:00", True, strErr, strWrn, True, True, 0D, True))
        Assert.Contains("請求確定済", strErr)
        ' The same call with the sixth argument False succeeds, so that argument switches the
        ' closed-billing check.
        Assert.Equal(0, cls.InsertOneDenpyo(typHd, "2024/02/15 10:00:00", True, strErr, strWrn, True, False, 0D, True))

        '原価のみ変更は請求確定後でも登録できる
        Dim typUpd As CLS_D11_Uri.gtypUriHd = Nothing
        Assert.True(cls.GetOneDenpyo(typHd.DATA_NO, typUpd, strErr) = 0, strErr)
        ' Reading back gives a slip that the check still refuses on update until the cost-only
        ' flag is set.
        Assert.Equal(-255, cls.UpdateOneDenpyo(typUpd, "2024/02/16 10:00:00", True, strErr, True, True, False, False))
        typUpd.IsGenkaOnlyEdit = True
        Assert.True(cls.UpdateOneDenpyo(typUpd, "2024/02/16 10:00:00", True, strErr, True, True, False, False) = 0, strErr)
    End Sub

    <Fact>
    Public Sub Saiban_NoRow_NumbersAutomatically()
        Dim enmHou As FKDef.genmSaibanHou, intDataNo As Integer, intDenNo As Integer, intMin As Integer, intMax As Integer
        Dim strErr As String = ""
        For i As Integer = 1 To 2
            ' With no numbering row for ZZ, two calls are expected to give slip numbers 1 then 2
            ' by the normal method.
            Assert.True(FK01.FK01_GetSaiban(True, "5", "20240215", enmHou, intDataNo, intDenNo, strErr, intMin, intMax) = 0, strErr)
            Assert.Equal(FKDef.genmSaibanHou.Nomal, enmHou)
            Assert.Equal(i, intDenNo)
        Next
    End Sub

    <Fact>
    Public Sub Nengo_SeirekiToWareki()
        Dim lst As List(Of CLS_C21_Nengo.gtypNengo) = Nothing
        Dim strErr As String = ""
        ' The era list comes from the database and is not removed by the cleanup.
        Assert.True(New CLS_C21_Nengo(m_cnn).GetNengoLst(lst, strErr) = 0, strErr)
        Assert.Equal("令和6", Com10.Com10_SeirekiToNengo(lst, "20240401", True))
        ' 1 May 2019 is expected to give the first era year as 令和元, while the day before stays
        ' 平成31.
        Assert.Equal("令和元", Com10.Com10_SeirekiToNengo(lst, "2019/05/01", True))
        Assert.Equal("平成31", Com10.Com10_SeirekiToNengo(lst, "20190430", True))
    End Sub

    <Fact>
    Public Sub Toksk_ReadsCustomerAndBillingCustomer()
        Dim cls As New CLS_M32_Toksk(m_cnn)
        Dim strErr As String = ""
        Assert.True(cls.GetOneToksk("T001", strErr, MstDef.defFindSiyoKbn.All) = 0, strErr)
        Assert.Equal("得意先一", cls.myData.NM1)
        ' The seeded TAX_PROC_FL value 3 is expected to read back as DenSoto.
        Assert.Equal(FKDef.genmTaxProcFl.DenSoto, cls.myData.TAX_PROC_FL)
        ' The collection name is read through the customer's collection code K1.
        Assert.Equal("翌月末振込", cls.myData.KAISYU_NM_TUDO)
        ' The billing customer is read alongside the customer, including its confirmed billing
        ' date.
        Assert.Equal("S001", cls.OyaData.CD)
        Assert.Equal("20240131", cls.OyaData.SEIQ_KAKUTEI_YMD)
        Assert.Equal(CInt(CLS_M32_Toksk.RtnCode.NO_DATA), cls.GetOneToksk("T999", strErr))
    End Sub

    <Fact>
    Public Sub Genba_NewNumberInsertRead()
        Dim cls As New CLS_M33_Genba(m_cnn)
        Dim strErr As String = ""
        Dim typ As New CLS_M33_Genba.gtypGenba
        typ.Initialize()
        typ.TOKSK_CD = "T001" : typ.NM1 = "現場一"
        ' A customer with no sites is expected to get "000001", and "000002" once that site is
        ' saved.
        typ.CD = cls.GetNewGenbaNo("T001")
        Assert.Equal("000001", typ.CD)
        Assert.True(cls.FncInsert(typ, True, strErr) = 0, strErr)
        Assert.Equal("000002", cls.GetNewGenbaNo("T001"))
        Dim lst As New List(Of CLS_M33_Genba.gtypGenba)
        Assert.Equal(0, cls.GetGenba(lst, strErr))
        Assert.Equal("現場一", lst.Single.NM1)
    End Sub

    <Fact>
    Public Sub KaisyuKin_SetsCollectionTermAndTotal()
        Dim cls As New CLS_D11_Uri(m_cnn)
        Dim typHd As CLS_D11_Uri.gtypUriHd = NewDenpyo("20240229")
        Dim strErr As String = ""
        ' The slip has no tax line yet, so the expected total is the amounts alone: 1055 + 1055 +
        ' 200.
        Assert.True(cls.SetHd_KaisyuKin("K1", typHd, strErr) = 0, strErr)
        Assert.Equal("翌月末振込", typHd.KaisyuMstRec.KAISYU_NM)
        Assert.Equal(CLS_D11_Uri.enmAutoMakeKaisyuYotei.Make, typHd.AutoMake_KaisyuYoteiData)
        Assert.Equal(1055D + 1055D + 200D, typHd.GokeiKin_for_KaisyuYoteiData)
        ' An unknown collection code is expected to return -255.
        Assert.Equal(-255, cls.SetHd_KaisyuKin("K9", typHd, strErr))
    End Sub

    Private Function Tanka(ByVal intTokhin As Integer, ByVal strGenba As String, ByVal intSyurui As Integer, ByVal decRate As Decimal _
                         , ByVal enmBnr As FKDef.genmHinSyuBnr, ByVal blnKihon As Boolean, ByRef PO_Src As FK08.FK08GetUriTnk_SorceTable) As Decimal
        Dim typArg As New FK08.gtypFK08UriTnkArg
        typArg.Initialize()
        typArg.TOKSK_CD = "T001" : typArg.GENBA_CD = strGenba : typArg.TOKHIN_TANKA_KBN = intTokhin
        ' The sale and rental price kind and rate get the same values, so one helper covers both
        ' lookups.
        typArg.TKA_SYURUI = intSyurui : typArg.TKA_KAKE_RATE = decRate : typArg.TKA_SYURUI_RENT = intSyurui : typArg.TKA_KAKE_RATE_RENT = decRate
        Dim decTanka As Decimal
        ' Sales go to GetUriTnk_Hanbai; every other kind goes to GetUriTnk_Rental with the
        ' base-fee flag.
        If enmBnr = FKDef.genmHinSyuBnr.Hanbai Then
            Assert.Equal(0, FK08.GetUriTnk_Hanbai(typArg, "H001", decTanka, PO_Src))
        Else
            Assert.Equal(0, FK08.GetUriTnk_Rental(typArg, "H001", enmBnr, decTanka, PO_Src, blnKihon))
        End If
        Return decTanka
    End Function

    <Fact>
    Public Sub UriTnk_PriceRules()
        Run("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HURI_TNK_NUKI, URI_TNK2_NUKI, HURI_TNK_NUKI_HI, HURI_TNK_NUKI_KIHON) VALUES ('ZZ', 'H001', 1000, 901, 300, 50)")
        Run("INSERT INTO M54_TOKSK_TNK (KAISYA_CD, TOKSK_CD, HIN_CD, URI_TNK_NUKI) VALUES ('ZZ', 'T001', 'H001', 800)")
        Run("INSERT INTO M65_GENBA_HIN_TNK (KAISYA_CD, TOKSK_CD, GENBA_CD, HIN_CD, URI_TNK_NUKI) VALUES ('ZZ', 'T001', 'G1', 'H001', 700)")
        Dim enmSrc As FK08.FK08GetUriTnk_SorceTable
        ' With the customer-price flag 1, a site price for G1 wins over the customer price.
        Assert.Equal(700D, Tanka(1, "G1", 0, 0, FKDef.genmHinSyuBnr.Hanbai, False, enmSrc))        '現場別単価
        Assert.Equal(FK08.FK08GetUriTnk_SorceTable.GenbaTnk, enmSrc)
        ' G2 has no site price, so the customer price 800 is expected.
        Assert.Equal(800D, Tanka(1, "G2", 0, 0, FKDef.genmHinSyuBnr.Hanbai, False, enmSrc))        '得意先別単価
        Assert.Equal(FK08.FK08GetUriTnk_SorceTable.TokskTnk, enmSrc)
        ' Flag 0 skips both special prices and uses the item master's 1000.
        Assert.Equal(1000D, Tanka(0, "G1", 0, 0, FKDef.genmHinSyuBnr.Hanbai, False, enmSrc))       '標準売単価
        Assert.Equal(FK08.FK08GetUriTnk_SorceTable.HinMst, enmSrc)
        ' Price kind 2 uses 901, and 90% of it is 810.9, which drops to 810.
        Assert.Equal(810D, Tanka(0, "", 2, 90, FKDef.genmHinSyuBnr.Hanbai, False, enmSrc))         '売上単価２×90%（切り捨て）
        Assert.Equal(300D, Tanka(0, "", 0, 0, FKDef.genmHinSyuBnr.Rent_Higime, False, enmSrc))     '日極
        ' The same rental lookup with the base-fee flag returns the base fee 50 instead of the
        ' daily 300.
        Assert.Equal(50D, Tanka(0, "", 0, 0, FKDef.genmHinSyuBnr.Rent_Higime, True, enmSrc))       '基本料
    End Sub

    <Fact>
    Public Sub KazeiInfo_AndDenkuList_FromMasters()
        Run("INSERT INTO M01_KAZEI_HD (KAZEI, KAZEI_RM, ZEIBUN, SIYO_KBN) VALUES ('Z1', N'テスト課税', 1, 1)")
        Run("INSERT INTO M01_KAZEI_BD (KAZEI, TEKIYO_YMD, ZEIRIT) VALUES ('Z1', '20140401', 8)")
        Run("INSERT INTO M01_KAZEI_BD (KAZEI, TEKIYO_YMD, ZEIRIT) VALUES ('Z1', '20191001', 10)")
        Run("INSERT INTO C06_DENKU (KAISYA_CD, DENKU_CD, DENKU_RM, DEN_BNR_CD, SIYO_KBN, SUR_FUGO, TANKA_FUGO, KNG_FUGO) VALUES ('ZZ', '510', N'売上', '5', 1, 1, 1, 1)")
        Run("INSERT INTO C06_DENKU (KAISYA_CD, DENKU_CD, DENKU_RM, DEN_BNR_CD, SIYO_KBN, SUR_FUGO, TANKA_FUGO, KNG_FUGO) VALUES ('ZZ', '520', N'返品', '5', 1, -1, 1, -1)")
        Dim strErr As String = ""
        Dim aryKazei() As MDL_FK14.gtypFK14Kazei = Nothing
        ' The tax masters are read from the database, including the Z1 rows seeded above.
        Assert.True(MDL_FK14.FK14_SetKazeiInfo(aryKazei, strErr) = 0, strErr)
        Assert.Equal(8, MDL_FK14.FK14_GetZeirit(aryKazei, "Z1", "20190930"))
        Assert.Equal(10, MDL_FK14.FK14_GetZeirit(aryKazei, "Z1", "20191001"))

        Dim aryDenku() As FK07.gtypFK07Denku = Nothing
        ' Loads the slip kinds for classification "5"; the returns kind 520 is expected to carry
        ' quantity sign -1.
        Assert.True(FK07.FK07_SetDenkuLst("5", aryDenku, Nothing, strErr, 1, "", False) = 0, strErr)
        Assert.Equal(-1, aryDenku(FK07.FK07_GetDenkuIdx(aryDenku, "520")).SUR_FUGO)
        ' An unknown code gives index -1.
        Assert.Equal(-1, FK07.FK07_GetDenkuIdx(aryDenku, "999"))
        ' With an extra condition that matches no row, the load is expected to return 15 rather
        ' than 0.
        Assert.Equal(15, FK07.FK07_SetDenkuLst("5", aryDenku, Nothing, strErr, 1, "C06.DENKU_CD = '810'", False))
    End Sub

    <Fact>
    Public Sub Syukka_Henkyak_UpdatesStockAndShipment()
        Dim cls As New CLS_D11_Uri(m_cnn)
        Dim strErr As String = ""
        Dim typSyk As New CLS_D11_Uri.gtypJyuSyukka
        typSyk.Initialize()
        typSyk.SYUKKA_DATA_NO = 501 : typSyk.JDATA_NO = 1 : typSyk.HAIT_YMD = "20240201" : typSyk.SOUKO_CD = "S1"
        typSyk.HIN_CD = "H001" : typSyk.KIKAKU = "K-01" : typSyk.URI_SUR = 3 : typSyk.TANKA = 100D
        ' A shipment of 3 units from warehouse S1 and its stock rows are written first.
        Assert.True(cls.Insert_D08_JYU_SYUKKA(typSyk, "2024/02/01 09:00:00", strErr) = 0, strErr)
        Assert.True(cls.Insert_R31_SOUKO_HIN_Rental("ZZ", 501, "2024/02/01 09:00:00", strErr) = 0, strErr)

        '出荷倉庫と違う倉庫へ全数返却
        Dim typHenk As New CLS_D11_Uri.gtypUriHenkyak
        typHenk.Initialize()
        typHenk.HENK_DATA_NO = 601 : typHenk.SYUKKA_DATA_NO = 501 : typHenk.HENK_YMD = "20240210" : typHenk.HENK_SUR = 3
        typHenk.SOUKO_CD = "S2" : typHenk.SOUKO_CD_Syukka = "S1"
        Assert.True(cls.Insert_D13_URI_HENKYAK(typHenk, "2024/02/10 09:00:00", strErr) = 0, strErr)
        Assert.True(cls.Insert_R31_SOUKO_HIN_Henkyak(typHenk, "2024/02/10 09:00:00", strErr) = 0, strErr)
        ' This call brings the shipment's returned quantity and flag in line with the return rows.
        Assert.True(cls.Update_D08_JYU_SYUKKA_Henkyaku("501", "2024/02/10 09:00:00", strErr) = 0, strErr)

        Dim ds As DataSet = Nothing
        ' The first read uses an empty table name and is read as Tables(0); later reads use the
        ' names "Z" and "Y" so each one is read from its own table in the same DataSet.
        Assert.Equal(Com01Err.Ok, m_cnn.ExecuteAdapter("SELECT HEN_SUMI_SUR, HEN_SUMI_FL, HEN_SUMI_YMD FROM D08_JYU_SYUKKA WHERE KAISYA_CD = 'ZZ' AND SYUKKA_DATA_NO = 501", ds, ""))
        Assert.Equal(3D, CDec(ds.Tables(0).Rows(0)("HEN_SUMI_SUR")))
        Assert.Equal(1, CInt(ds.Tables(0).Rows(0)("HEN_SUMI_FL")))
        Assert.Equal(Com01Err.Ok, m_cnn.ExecuteAdapter("SELECT SOUKO_CD, SUM(SUR) AS SUR FROM R31_SOUKO_HIN WHERE KAISYA_CD = 'ZZ' GROUP BY SOUKO_CD ORDER BY SOUKO_CD", ds, "Z"))
        Assert.Equal(-3D, CDec(ds.Tables("Z").Rows(0)("SUR")))         'S1 から出庫
        Assert.Equal(3D, CDec(ds.Tables("Z").Rows(1)("SUR")))          'S2 へ入庫

        '返却の取消
        Assert.True(cls.Delete_D13_URI_HENKYAK("ZZ", 601, strErr) = 0, strErr)
        Assert.True(cls.Delete_R31_SOUKO_HIN_Henkyak("ZZ", 601, strErr) = 0, strErr)
        ' After the return rows are deleted, the same call brings the returned quantity back to 0,
        ' so it follows the return rows rather than adding to the stored count.
        Assert.True(cls.Update_D08_JYU_SYUKKA_Henkyaku("501", "2024/02/11 09:00:00", strErr) = 0, strErr)
        Assert.Equal(Com01Err.Ok, m_cnn.ExecuteAdapter("SELECT HEN_SUMI_SUR, HEN_SUMI_FL FROM D08_JYU_SYUKKA WHERE KAISYA_CD = 'ZZ' AND SYUKKA_DATA_NO = 501", ds, "Y"))
        Assert.Equal(0D, CDec(ds.Tables("Y").Rows(0)("HEN_SUMI_SUR")))
        Assert.Equal(0, CInt(ds.Tables("Y").Rows(0)("HEN_SUMI_FL")))
    End Sub

End Class
