'------------------------------------------------------------------------------------------------------------
' F36 現場別休止設定 のテスト : SQL Server の代わり (scripts/start-db.sh で起動) に接続して行う。
'   テスト用の会社コード F3 の行だけを使う。画面はテスト用の STA スレッドで動かす (TestUi)。
'   表示期間は 20240401～20240430 (30日)。出荷 101 (事業所01・東京現場・休止日 20240405)、102 (事業所02・大阪現場)。
'------------------------------------------------------------------------------------------------------------
Imports System.ComponentModel
Imports FarPoint.Win.Spread

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class F36Tests
    Implements IDisposable

    Private Const C_KAI As String = "F3"
    Private Const C_COL_DAY1 As Integer = 8     '期間の1日目の列 (enmCol.ListEnd)
    Private Shared ReadOnly m_strTables() As String = {"M32_TOKSK", "M62_HIN_SYU", "D06_JYU_HD", "D07_JYU_BD", "D08_JYU_SYUKKA", "D13_URI_HENKYAK", "D11_URI_HD", "D12_URI_BD", "C13_KENGEN", "C15_UNYO", "C14_ACTIVE_PG", "C16_OPELOG"}

#Region "準備・後始末"
    Public Sub New()
        InitProgram("F36", C_KAI)
        gstrInpJigyou = "01"
        gstrInpYaku = FKDef.genmYaku.OtherJigyoOK
        CleanKaisya(C_KAI, m_strTables)
        InvokeModule(GetType(FK01).Assembly, "FK01", "ReadProgram", {""})
        Exec("INSERT INTO C15_UNYO (KAISYA_CD, PG_ID, TAN_CD, UNYO_KEY, UNYO_VAL, KEY_NM) VALUES ('F3', '', '', 'TAX_LAST_LINE_NO', '900', N'消費税行の行番号')")
        Exec("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, TOKSK_RM) VALUES ('F3', 'T001', N'得意先A', N'得意先A')")     '請求確定日は既定値
        Exec("INSERT INTO M62_HIN_SYU (KAISYA_CD, HIN_SYU_CD, HIN_SYU_BNR, HIN_SYU_RM) VALUES ('F3', 'S41', 141, N'月極日割')")
        Seed(101, 1, "J0001", "01", "東京現場", "20240405 ")
        Seed(102, 2, "J0002", "02", "大阪現場", "")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CleanKaisya(C_KAI, m_strTables)
    End Sub

    ''' <summary>受注ヘッダ・明細・出荷を1件ずつ入れる</summary>
    Private Shared Sub Seed(ByVal intSyukka As Integer, ByVal intJData As Integer, ByVal strJyuNo As String, ByVal strJigyou As String, ByVal strGenba As String, ByVal strOff As String)
        Exec("INSERT INTO D06_JYU_HD (KAISYA_CD, JDATA_NO, JYU_NO, JIGYOU_CD, GENBA_NM1, GENBA_NM2, TOKSK_NM1, TOKSK_NM2, HAIT_TIME) VALUES ('F3', " & intJData & ", '" & strJyuNo & "', '" & strJigyou & "', N'" & strGenba & "', '', N'得意先A', '', '09:00')")
        Exec("INSERT INTO D07_JYU_BD (KAISYA_CD, JDATA_NO, JMEI_SEQ, GYO_SYU_FL, LINE_NO, SUR, TANKA, TANKA_HIWARI, HOSYO_NISSU, HENK_YMD) VALUES ('F3', " & intJData & ", 1, 0, 1, 1, 3000, 100, 0, '')")
        Exec("INSERT INTO D08_JYU_SYUKKA (KAISYA_CD, SYUKKA_DATA_NO, JDATA_NO, JMEI_SEQ, JYU_NO, TOKSK_CD, GENBA_CD, HAIT_YMD, START_YMD, HIN_CD, HIN_NM1, KIKAKU, URI_SUR, HEN_SUMI_SUR, HEN_SUMI_FL, HIN_SYU_CD, OFF_YMD, INPMAN) " &
             "VALUES ('F3', " & intSyukka & ", " & intJData & ", 1, '" & strJyuNo & "', 'T001', 'G" & intJData & "', '20240401', '20240401', 'H01', N'発電機', '', 1, 0, 0, 'S41', '" & strOff & "', 'OLD')")
        '請求済みの売上伝票 (4/10～4/30 の21日分、月極日割 月額3000円)
        Exec("INSERT INTO D11_URI_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, SIME_YMD, TOKSK_CD, JDATA_NO, JYU_NO, SYUKKA_DATA_NO, START_YMD, JIGYOU_CD, TAX_PROC_FL, KEIJO_FL, KEIZOKU_FL, SIME_TYPE) " &
             "VALUES ('F3', " & (900 + intSyukka) & ", " & (9000 + intSyukka) & ", '20240430', '20240430', 'T001', " & intJData & ", '" & strJyuNo & "', " & intSyukka & ", '20240401', '" & strJigyou & "', 0, 1, 0, 0)")
        Exec("INSERT INTO D12_URI_BD (KAISYA_CD, DATA_NO, MEI_SEQ, GYO_SYU_FL, LINE_NO, HIN_CD, HIN_NM1, HIN_SYU_CD, SUR, TANKA, KIN, SYUKKA_DATA_NO, KIKAN_FROM, KIKAN_TO, OFF_YMD, TUKISU, NISSU, RENT_MEIS_TYPE) " &
             "VALUES ('F3', " & (900 + intSyukka) & ", 1, 0, 1, 'H01', N'発電機', 'S41', 1, 3000, 2100, " & intSyukka & ", '20240410', '20240430', '', 0, 21, 0)")
        Exec("INSERT INTO D12_URI_BD (KAISYA_CD, DATA_NO, MEI_SEQ, GYO_SYU_FL, LINE_NO, HIN_CD, SYUKKA_DATA_NO, KIN) VALUES ('F3', " & (900 + intSyukka) & ", 1, 2, 1, 'H01', " & intSyukka & ", 0)")   '補償料行
    End Sub

    Private Shared Function OffYmd(ByVal intSyukka As Integer) As String
        Return Scalar("SELECT OFF_YMD FROM D08_JYU_SYUKKA WHERE KAISYA_CD = 'F3' AND SYUKKA_DATA_NO = " & intSyukka).Trim
    End Function
#End Region

#Region "画面の操作"
    Private Shared Function NewForm() As FRM_F36_001
        Dim frm As New FRM_F36_001
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    Private Shared Function Sheet(ByVal frm As FRM_F36_001) As SheetView
        Return CType(Fld(frm, "spd1"), FpSpread).ActiveSheet
    End Function

    ''' <summary>裏処理が終わるまで待つ</summary>
    Private Shared Sub WaitWorker(ByVal frm As FRM_F36_001, ByVal strWorker As String)
        Dim bw As BackgroundWorker = CType(Fld(frm, strWorker), BackgroundWorker)
        Dim dtEnd As Date = Now.AddSeconds(60)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop While (bw.IsBusy OrElse Not frm.Enabled) AndAlso Now < dtEnd
        Application.DoEvents()
    End Sub

    ''' <summary>条件を入れて 検索(F1)</summary>
    Private Shared Sub Search(ByVal frm As FRM_F36_001, Optional ByVal strFr As String = "20240401", Optional ByVal strTo As String = "20240430", Optional ByVal strToksk As String = "T001")
        CType(Fld(frm, "txtKikanFr"), Control).Text = strFr
        CType(Fld(frm, "txtKikanTo"), Control).Text = strTo
        CType(Fld(frm, "txtTokskCd"), Control).Text = strToksk
        Invoke(frm, "btnHyoji_Click", frm, EventArgs.Empty)
        WaitWorker(frm, "bgWorkerHyoji")
    End Sub

    Private Shared Sub Click(ByVal frm As FRM_F36_001, ByVal intRow As Integer, ByVal intCol As Integer, Optional ByVal blnHeader As Boolean = False)
        Invoke(frm, "spd1_CellClick", Fld(frm, "spd1"), New CellClickEventArgs(Nothing, intRow, intCol, 0, 0, MouseButtons.Left, blnHeader, False))
    End Sub

    Private Shared Function IsOff(ByVal frm As FRM_F36_001, ByVal intRow As Integer, ByVal intCol As Integer) As Boolean
        Return CType(Sheet(frm).Cells(intRow, intCol).CellType, CellType.EditBaseCellType).BackgroundImage IsNot Nothing
    End Function

    Private Shared Sub F5(ByVal frm As FRM_F36_001)
        Invoke(frm, "SubF5Syori")
        WaitWorker(frm, "bgWorkerKousin")
    End Sub
#End Region

#Region "ジョブ"
    <Fact>
    Public Sub Search_ListsShipmentsWithDayColumnsAndOffDays()
        RunUi(Sub()
                  Using frm As FRM_F36_001 = NewForm()
                      Search(frm)
                      Dim sht As SheetView = Sheet(frm)
                      Assert.Equal(2, sht.RowCount)
                      Assert.Equal(C_COL_DAY1 + 30, sht.ColumnCount)
                      Assert.Equal("101", CStr(sht.Cells(0, 0).Value))
                      Assert.True(IsOff(frm, 0, C_COL_DAY1 + 4))      '20240405
                      Assert.False(IsOff(frm, 0, C_COL_DAY1 + 5))
                      Assert.Equal("月", sht.ColumnHeader.Cells(2, C_COL_DAY1).Text)   '20240401 は月曜
                      Assert.Equal(30, sht.ColumnHeader.Cells(0, C_COL_DAY1).ColumnSpan)
                      Invoke(frm, "ShowSyosaiInfo", 0, C_COL_DAY1)
                      Assert.StartsWith("J0001", CType(Fld(frm, "lblFt_JyuNo"), Control).Text)
                      Assert.Empty(Messages)
                  End Using
              End Sub)
    End Sub

    <Fact>
    Public Sub Search_ConditionsNarrowTheList()
        RunUi(Sub()
                  Using frm As FRM_F36_001 = NewForm()
                      CType(Fld(frm, "txtGenbaNm"), Control).Text = "大阪"
                      Search(frm)
                      Assert.Equal(1, Sheet(frm).RowCount)
                      Assert.Equal("102", CStr(Sheet(frm).Cells(0, 0).Value))
                      CType(Fld(frm, "txtGenbaNm"), Control).Text = ""
                      CType(Fld(frm, "txtJyuNo"), Control).Text = "J0001"
                      Search(frm)
                      Assert.Equal(1, Sheet(frm).RowCount)
                      Assert.Equal("101", CStr(Sheet(frm).Cells(0, 0).Value))
                      CType(Fld(frm, "txtJyuNo"), Control).Text = ""
                      CType(Fld(frm, "chkHyoji_Hiwari"), CheckBox).Checked = False
                      Search(frm)
                      Assert.Equal(0, Sheet(frm).RowCount)
                  End Using
              End Sub)
    End Sub

    <Fact>
    Public Sub ClickAndF5_WritesOffDaysAndSearchShowsThem()
        RunUi(Sub()
                  Using frm As FRM_F36_001 = NewForm()
                      Search(frm)
                      Click(frm, 0, C_COL_DAY1 + 4)           '20240405 を解除
                      Click(frm, 0, C_COL_DAY1 + 9)           '20240410 を休止
                      Assert.False(IsOff(frm, 0, C_COL_DAY1 + 4))
                      Assert.True(IsOff(frm, 0, C_COL_DAY1 + 9))
                      Assert.Equal("1", CStr(Sheet(frm).Cells(0, 2).Value))
                      F5(frm)
                      Assert.Empty(Messages)
                      Assert.Equal("20240410", OffYmd(101))
                      Assert.Equal("20240410", Scalar("SELECT OFF_YMD FROM D12_URI_BD WHERE KAISYA_CD = 'F3' AND SYUKKA_DATA_NO = 101 AND GYO_SYU_FL = 0"))   '売上伝票の日数・金額も休止日で計算し直す
                      Assert.Equal(20D, CDec(Scalar("SELECT NISSU FROM D12_URI_BD WHERE KAISYA_CD = 'F3' AND SYUKKA_DATA_NO = 101 AND GYO_SYU_FL = 0")))
                      Assert.Equal(2000D, CDec(Scalar("SELECT KIN FROM D12_URI_BD WHERE KAISYA_CD = 'F3' AND SYUKKA_DATA_NO = 101 AND GYO_SYU_FL = 0")))
                      Assert.Equal("9999", Scalar("SELECT INPMAN FROM D08_JYU_SYUKKA WHERE KAISYA_CD = 'F3' AND SYUKKA_DATA_NO = 101"))
                      Search(frm)
                      Assert.True(IsOff(frm, 0, C_COL_DAY1 + 9))
                      Assert.False(IsOff(frm, 0, C_COL_DAY1 + 4))
                  End Using
              End Sub)
    End Sub

    <Fact>
    Public Sub HeaderClick_TogglesTheDayForEveryRow()
        RunUi(Sub()
                  Using frm As FRM_F36_001 = NewForm()
                      Search(frm)
                      Click(frm, 1, C_COL_DAY1 + 2, True)
                      Assert.True(IsOff(frm, 0, C_COL_DAY1 + 2))
                      Assert.True(IsOff(frm, 1, C_COL_DAY1 + 2))
                      Click(frm, 1, C_COL_DAY1 + 2, True)
                      Assert.False(IsOff(frm, 0, C_COL_DAY1 + 2))
                      Assert.False(IsOff(frm, 1, C_COL_DAY1 + 2))
                      'スペースキーは現在のセルだけを切り替える
                      Sheet(frm).SetActiveCell(1, C_COL_DAY1 + 20)
                      Invoke(frm, "spd1_KeyDown", Fld(frm, "spd1"), New KeyEventArgs(Keys.Space))
                      Assert.True(IsOff(frm, 1, C_COL_DAY1 + 20))
                      Assert.False(IsOff(frm, 0, C_COL_DAY1 + 20))
                  End Using
              End Sub)
    End Sub

    <Fact>
    Public Sub F6AndNewSearch_AskBeforeDiscarding()
        RunUi(Sub()
                  Using frm As FRM_F36_001 = NewForm()
                      Search(frm)
                      Click(frm, 0, C_COL_DAY1)
                      Search(frm)
                      Assert.Equal("入力内容は登録されていません。破棄してもよろしいですか？", Messages.Single)
                      Click(frm, 0, C_COL_DAY1)
                      Invoke(frm, "SubF6Syori")
                      Application.DoEvents()
                      Assert.Equal("表示内容を破棄してよろしいですか？", Messages(1))
                      Assert.Equal(0, Sheet(frm).RowCount)
                      Assert.Equal("20240405", OffYmd(101))
                  End Using
              End Sub)
    End Sub

    <Fact>
    Public Sub OtherOffice_IsToldAndLeftUnchanged()
        RunUi(Sub()
                  gstrInpYaku = "1"
                  Using frm As FRM_F36_001 = NewForm()
                      Search(frm)
                      Assert.StartsWith("他事業所データの変更権限がないため", Messages.Single)
                      Click(frm, 1, C_COL_DAY1 + 2, True)
                      F5(frm)
                      Assert.Single(Messages)
                      Assert.Equal("20240403", OffYmd(101).Replace("20240405", "").Trim)
                      Assert.Equal("", OffYmd(102))
                  End Using
              End Sub)
    End Sub

    <Fact>
    Public Sub DoubleClick_StartsOrderEntryOnlyWithTheRight()
        RunUi(Sub()
                  Using frm As FRM_F36_001 = NewForm()
                      Search(frm)
                      Dim e As New CellClickEventArgs(Nothing, 0, 3, 0, 0, MouseButtons.Left, False, False)
                      Assert.Equal(1, CInt(Fld(frm, "m_nKyokaKbn_Jyu")))
                      Invoke(frm, "spd1_CellDoubleClick", Fld(frm, "spd1"), e)
                      Assert.Single(Messages)            'FkHb_D06.exe は無いので起動エラー
                      GetType(FRM_F36_001).GetField("m_nKyokaKbn_Jyu", C_FLAGS).SetValue(frm, 0)
                      Invoke(frm, "spd1_CellDoubleClick", Fld(frm, "spd1"), e)
                      Assert.Single(Messages)
                  End Using
              End Sub)
    End Sub

    <Fact>
    Public Sub WindowSize_IsSavedAndRestored()
        RunUi(Sub()
                  Using frm As FRM_F36_001 = NewForm()
                      frm.Width = 900 : frm.Height = 650
                      frm.Close()
                  End Using
                  Using frm As New FRM_F36_001
                      Assert.Equal(900, frm.Width)
                      Assert.Equal(650, frm.Height)
                  End Using
              End Sub)
    End Sub

    <Fact>
    Public Sub Search_ChecksPeriodAndCustomer()
        RunUi(Sub()
                  Using frm As FRM_F36_001 = NewForm()
                      Search(frm, strFr:="")
                      Search(frm, strFr:="20240501")
                      Search(frm, strToksk:="")
                      Assert.Equal({"期間を指定してください", "期間の範囲指定が不正です", "得意先を指定してください"}, Messages)
                  End Using
              End Sub)
    End Sub
#End Region

#Region "規則"
    <Fact>
    Public Sub F5_WritesOffDaysOfAShipmentWithoutSalesSlip()
        RunUi(Sub()
                  Exec("DELETE FROM D12_URI_BD WHERE KAISYA_CD = 'F3' AND SYUKKA_DATA_NO = 102")
                  Exec("DELETE FROM D11_URI_HD WHERE KAISYA_CD = 'F3' AND SYUKKA_DATA_NO = 102")
                  Using frm As FRM_F36_001 = NewForm()
                      Search(frm)
                      Click(frm, 1, C_COL_DAY1 + 2)
                      F5(frm)
                      Assert.Empty(Messages)
                      Assert.Equal("20240403", OffYmd(102))
                  End Using
              End Sub)
    End Sub

    <Fact>
    Public Sub F5_RecomputesASwitchRateSlipAtTheDailyRate()
        RunUi(Sub()
                  Exec("INSERT INTO M62_HIN_SYU (KAISYA_CD, HIN_SYU_CD, HIN_SYU_BNR, HIN_SYU_RM) VALUES ('F3', 'S51', 151, N'月極切替')")
                  Exec("UPDATE D08_JYU_SYUKKA SET HIN_SYU_CD = 'S51' WHERE KAISYA_CD = 'F3' AND SYUKKA_DATA_NO = 102")
                  Exec("UPDATE D07_JYU_BD SET KIRIKAE_NISSU = 40 WHERE KAISYA_CD = 'F3' AND JDATA_NO = 2")
                  Exec("UPDATE D12_URI_BD SET HIN_SYU_CD = 'S51', JDATA_NO = 2, JMEI_SEQ = 1, KIKAN_FROM = '20240401' WHERE KAISYA_CD = 'F3' AND SYUKKA_DATA_NO = 102")
                  Using frm As FRM_F36_001 = NewForm()
                      Search(frm)
                      Click(frm, 1, C_COL_DAY1 + 14)          '20240415 を休止 (切替日数40日以内なので日割単価100円×29日)
                      F5(frm)
                      Assert.Empty(Messages)
                      Assert.Equal(2900D, CDec(Scalar("SELECT KIN FROM D12_URI_BD WHERE KAISYA_CD = 'F3' AND SYUKKA_DATA_NO = 102 AND GYO_SYU_FL = 0")))
                  End Using
              End Sub)
    End Sub

    <Fact>
    Public Sub F5_RefusesASlipConfirmedForBillingWithoutTheRight()
        RunUi(Sub()
                  '4/20 締の売上伝票 (4/10～4/30) を 4/20 まで請求確定済み、請求締年月日は空
                  Exec("UPDATE D11_URI_HD SET SIME_YMD = '20240420' WHERE KAISYA_CD = 'F3' AND SYUKKA_DATA_NO = 101")
                  Exec("UPDATE M32_TOKSK SET SEIQ_KAKUTEI_YMD = '20240420', SEIQ_SIM_YMD = '' WHERE KAISYA_CD = 'F3' AND TOKSK_CD = 'T001'")
                  Using frm As FRM_F36_001 = NewForm()
                      Search(frm)
                      Click(frm, 0, C_COL_DAY1 + 24)          '20240425 を休止
                      F5(frm)
                      Assert.Contains(Messages, Function(m) m.Contains("2024/04/20の請求確定済みです。"))
                      Assert.Equal("20240405", OffYmd(101))
                      Assert.Equal(2100D, CDec(Scalar("SELECT KIN FROM D12_URI_BD WHERE KAISYA_CD = 'F3' AND SYUKKA_DATA_NO = 101 AND GYO_SYU_FL = 0")))
                  End Using
              End Sub)
    End Sub

    <Fact>
    Public Sub HeaderAndCellClick_LeaveGrayDaysAsTheyAre()
        RunUi(Sub()
                  Exec("UPDATE D08_JYU_SYUKKA SET START_YMD = '20240410' WHERE KAISYA_CD = 'F3' AND SYUKKA_DATA_NO = 102")
                  Using frm As FRM_F36_001 = NewForm()
                      Search(frm)
                      Click(frm, 1, C_COL_DAY1 + 2, True)     '20240403 は出荷102の開始日より前 (灰色)
                      Click(frm, 1, C_COL_DAY1 + 3)
                      Assert.True(IsOff(frm, 0, C_COL_DAY1 + 2))
                      Assert.False(IsOff(frm, 1, C_COL_DAY1 + 2))
                      Assert.False(IsOff(frm, 1, C_COL_DAY1 + 3))
                      Assert.Equal(0, CInt(Sheet(frm).Cells(1, 2).Value))
                  End Using
              End Sub)
    End Sub

    <Fact>
    Public Sub Kousin_RollsBackWhenALockedRowIsGone()
        RunUi(Sub()
                  Using frm As FRM_F36_001 = NewForm()
                      Search(frm)
                      Click(frm, 1, C_COL_DAY1 + 2, True)
                      Exec("DELETE FROM D08_JYU_SYUKKA WHERE KAISYA_CD = 'F3' AND SYUKKA_DATA_NO = 102")
                      F5(frm)
                      Assert.StartsWith("他の端末または他の処理により削除されています", Messages.Single)
                      Assert.Equal("20240405", OffYmd(101))
                  End Using
              End Sub)
    End Sub
#End Region

End Class
