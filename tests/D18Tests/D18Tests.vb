'------------------------------------------------------------------------------------------------------------
' D18 売上一覧編集 のテスト : SQL Server の代わり (scripts/start-db.sh で起動) に接続して行う。
'   テスト用の会社コード D8 の行だけを使う。画面はテスト用の STA スレッドで動かす (TestUi)。
'------------------------------------------------------------------------------------------------------------
Imports System.ComponentModel

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test gets a new instance, so the constructor seeds the D8 rows and Dispose removes them
''' around every test. The shared globals it sets are reset here because some tests change them.
''' </summary>
Public Class D18Tests
    Implements IDisposable

    ''' <summary>
    ''' Company code that scopes every seeded row, every cleanup and every check. The raw SQL
    ''' strings repeat the literal 'D8', so both must change together.
    ''' </summary>
    Private Const C_KAI As String = "D8"
    ''' <summary>
    ''' Slips are dated the 1st of this month and closing dates are built as m_ym plus a day, so the
    ''' data fits whatever month the tests run in.
    ''' </summary>
    Private Shared ReadOnly m_ym As String = Today.ToString("yyyyMM")
    ''' <summary>
    ''' The form's nested FieldId enum, found through C_FLAGS. Col parses a field name against it to
    ''' get the sheet column index.
    ''' </summary>
    Private Shared ReadOnly m_tFld As Type = GetType(SalesListEditForm).GetNestedType("FieldId", C_FLAGS)
    Private Shared ReadOnly m_tMdl As Type = GetType(SalesListEditForm).Assembly.GetType("MiteRio.MDL_Main")

#Region "準備・後始末"
    Public Sub New()
        ' Sets up program D18 for company D8 before anything touches the database.
        InitProgram("D18", C_KAI)
        ' Blank login office and role "0" are what most tests expect. Search_OtherOffice changes
        ' both, and these globals outlive the instance, so each test starts by resetting them.
        gstrInpJigyou = ""
        gstrInpYaku = "0"
        ' Clean runs before Seed so rows left by an aborted earlier run cannot collide with the
        ' fixed DATA_NO and DEN_NO values.
        Clean()
        Seed()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Also removes the C15_UNYO settings and the log rows the form writes during a test.
        Clean()
    End Sub

    Private Shared Sub Clean()
        CleanKaisya(C_KAI, "D11_URI_HD", "D12_URI_BD", "M32_TOKSK", "M33_GENBA", "M52_HIN", "M62_HIN_SYU", "M20_JIGYOUSYO", "C06_DENKU",
                    "C15_UNYO", "C14_ACTIVE_PG", "C16_OPELOG")
    End Sub

    ''' <summary>
    ''' 得意先 K1 (月末締) : 9101 本社 2行+消費税行、9102 大阪、999999999 (仮伝票)、9104 決算済
    ''' 得意先 K2 (5日締・当月10日まで請求確定) : 9105 10日締 (確定済)、9106 月末締
    ''' 得意先 K3 (当月末まで請求締切済) : 9107 月末締
    ''' </summary>
    Private Shared Sub Seed()
        ' The setting must be inserted before FK01_GetUnyoInfoComm reloads the common settings.
        ' Slip puts the tax line at LINE_NO 901, above this value, and the expected search results
        ' never list it.
        Exec("INSERT INTO C15_UNYO (KAISYA_CD, PG_ID, TAN_CD, UNYO_KEY, UNYO_VAL) VALUES ('D8', '', '', 'TAX_LAST_LINE_NO', '900')")
        FK01_GetUnyoInfoComm("")
        ' 510 is the sale kind with quantity, price and amount signs of 1. 961 is the tax kind,
        ' with ZEIDEN_FL 1.
        Exec("INSERT INTO C06_DENKU (KAISYA_CD, DENKU_CD, DENKU_RM, DEN_BNR_CD, SUR_FUGO, TANKA_FUGO, KNG_FUGO, ZAIK_FUGO, ZEIDEN_FL, SIYO_KBN) VALUES " &
             "('D8', '510', N'掛売上', '5', 1, 1, 1, -1, 0, 1), ('D8', '961', N'消費税', '5', 0, 0, 1, 0, 1, 1)")
        Exec("INSERT INTO M62_HIN_SYU (KAISYA_CD, HIN_SYU_CD, HIN_SYU_BNR, HIN_SYU_NM, HIN_SYU_RM, SIYO_KBN) VALUES ('D8', '001', 1, N'販売', N'販売', 1)")
        Exec("INSERT INTO M20_JIGYOUSYO (KAISYA_CD, JIGYOU_CD, JIGYOU_NM, JIGYOU_RM) VALUES ('D8', '01', N'本社', N'本社'), ('D8', '02', N'大阪支店', N'大阪')")
        ' K2's SEIQ_KAKUTEI_YMD is the 10th of this month, so its slips closing up to then count
        ' as billing-confirmed. K3's SEIQ_SIM_YMD uses the "99" day of this month.
        Exec("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, TOKSK_RM, SIME_TYPE, SIME_YMD1, CHUKET_MD, HONKET_MD, SEIQ_KAKUTEI_YMD, SEIQ_SIM_YMD, KNG_HSU_FL, TAX_HSU_FL, SIYO_KBN) VALUES " &
             "('D8', 'K1', N'Ａ商事株式会社', N'Ａ商事', 0, '99', '', '', '', '', 0, 0, 1), " &
             "('D8', 'K2', N'Ｂ建設株式会社', N'Ｂ建設', 0, '05', '', '', '" & m_ym & "10', '', 0, 0, 1), " &
             "('D8', 'K3', N'Ｃ工業株式会社', N'Ｃ工業', 0, '99', '', '', '', '" & m_ym & "99', 0, 0, 1)")
        ' The first site matches the one every slip is written with; the second is what the edit
        ' test switches to by typing "2".
        Exec("INSERT INTO M33_GENBA (KAISYA_CD, TOKSK_CD, GENBA_CD, GENBA_NM1, GENBA_NM2, SIYO_KBN) VALUES " &
             "('D8', 'K1', '000001', N'港区ビル', N'第一工区', 1), ('D8', 'K1', '000002', N'品川倉庫', N'', 1)")
        ' Only slip 101 gets the second goods line, which is why K1's list reads
        ' 9101-1,9101-2,9102-1.
        Slip(101, 9101, "K1", "01", m_ym & "99", "", True)
        Slip(102, 9102, "K1", "02", m_ym & "99")
        ' 103 and 104 differ from 101 only in number and settlement date, so the search tests show
        ' that exactly those two things keep a slip out of the list.
        Slip(103, 999999999, "K1", "01", m_ym & "99")
        Slip(104, 9104, "K1", "01", m_ym & "99", m_ym & "99")
        ' 105 closes on the 10th, inside K2's confirmed period, so searching K2 returns only 9106.
        Slip(105, 9105, "K2", "01", m_ym & "10")
        Slip(106, 9106, "K2", "01", m_ym & "99")
        Slip(107, 9107, "K3", "01", m_ym & "99")
    End Sub

    ''' <summary>伝票毎外税の売上伝票 (1行目 発電機 2×5000、消費税行 901)</summary>
    Private Shared Sub Slip(ByVal intData As Integer, ByVal intDen As Integer, ByVal strToksk As String, ByVal strJigyou As String,
                            ByVal strSime As String, Optional ByVal strKessan As String = "", Optional ByVal blnLine2 As Boolean = False)
        ' CNTER is left to the table default, which Cnter reads as "0" on untouched slips.
        ' TOTAL_KIN 11000 is the 10000 goods line plus the 1000 tax line.
        Exec("INSERT INTO D11_URI_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, SIME_YMD, TOKSK_CD, TOKSK_NM1, GENBA_CD, GENBA_NM1, GENBA_NM2, JIGYOU_CD, " &
             "SEQSK_CD, JYU_NO, SIME_TYPE, TAX_PROC_FL, KEIZOKU_FL, TOTAL_KIN, KESSAN_SETL_YMD) VALUES ('D8', " & intData & ", " & intDen & ", '" & m_ym & "01', '" &
             strSime & "', '" & strToksk & "', N'', '000001', N'港区ビル', N'第一工区', '" & strJigyou & "', '" & strToksk & "', '', 0, 3, 0, 11000, '" & strKessan & "')")
        ' Shared column list and leading values; each Exec below appends MEI_SEQ onward.
        Dim strCols As String = "INSERT INTO D12_URI_BD (KAISYA_CD, DATA_NO, MEI_SEQ, GYO_SYU_FL, LINE_NO, DENKU_CD, HIN_CD, HIN_NM1, KIKAKU, HIN_SYU_CD, " &
                                "SUR, TANKA, KIN, ZEIOFF, ZEI, ZEIRIT, KAZEI_CD, BIKOU, KIKAN_FROM, KIKAN_TO, OFF_YMD) VALUES ('D8', " & intData & ", "
        ' Quantity 2 at 5000 gives KIN and ZEIOFF 10000 at rate 10.
        Exec(strCols & "1, 0, 1, '510', 'H1', N'発電機', '5kVA', '001', 2, 5000, 10000, 10000, 0, 10, '11', N'', '', '', '')")
        ' The tax line always takes MEI_SEQ 3, leaving MEI_SEQ 2 for the optional line inserted
        ' after it.
        Exec(strCols & "3, 0, 901, '961', 'ZEI', N'消費税', '', '', 0, 0, 1000, 0, 1000, 10, '11', N'', '', '', '')")
        If blnLine2 Then Exec(strCols & "2, 0, 2, '510', 'H2', N'投光器', 'LED', '001', 1, 3000, 3000, 3000, 0, 10, '11', N'', '', '', '')")
    End Sub
#End Region

#Region "画面の操作"
    Private Shared Function NewForm() As SalesListEditForm
        '裏の更新処理の完了を画面のスレッドで受ける (本番は Application.Run が用意する)
        If Not TypeOf Threading.SynchronizationContext.Current Is WindowsFormsSynchronizationContext Then
            Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext)
        End If
        Dim frm As New SalesListEditForm
        ' Show followed by DoEvents lets Load and the first messages run, so controls and the
        ' sheet are ready before the test reads them.
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    Private Shared Function Sheet(ByVal frm As SalesListEditForm) As FarPoint.Win.Spread.SheetView
        Return DirectCast(Fld(frm, "spd1_Main"), FarPoint.Win.Spread.SheetView)
    End Function

    Private Shared Function Col(ByVal strFld As String) As Integer
        ' Col("HIN_NM") is the numeric value of FieldId.HIN_NM. The columns test proves each value
        ' equals its sheet column index.
        Return CInt([Enum].Parse(m_tFld, strFld))
    End Function

    Private Shared Function Mode(ByVal frm As SalesListEditForm) As Integer
        Return CInt(Fld(frm, "m_Mode"))     '1:検索条件 2:検索結果
    End Function

    ''' <summary>得意先で検索し、一覧の行を "伝票No-行No" で返す</summary>
    Private Shared Function Search(ByVal frm As SalesListEditForm, ByVal strToksk As String) As String
        ' Fills the customer box directly and runs the switch to result mode, skipping key
        ' handling. An empty code leaves only the office as a condition.
        DirectCast(Fld(frm, "txtTokskCd"), Control).Text = strToksk
        Invoke(frm, "SubModeResult")
        ' Reads the form's m_UriMei model rather than the sheet, so the text shows which slip
        ' lines were loaded and in what order.
        Return String.Join(",", frm.m_UriMei.Select(Function(m) m.UriHd.DEN_NO & "-" & m.UriBd.LINE_NO))
    End Function

    ''' <summary>一覧のセルのエディタに値を入れて確定する</summary>
    Private Shared Sub Edit(ByVal frm As SalesListEditForm, ByVal intRow As Integer, ByVal strFld As String, ByVal objVal As Object)
        ' Opens the editor on that row and column; m_curEditor then holds the live editing
        ' control.
        Invoke(frm, "ShowEditor", intRow, Col(strFld), True)
        Dim ctl As Control = DirectCast(Fld(frm, "m_curEditor"), Control)
        ' A Nothing editor means the column refused editing, and the message names the field.
        Assert.True(ctl IsNot Nothing, strFld & " は入力できません")
        Select Case True
            Case TypeOf ctl Is Ctl_GcColorDate
                ' Date editors take a real Date parsed from yyyyMMdd, so callers convert "99"
                ' month-end forms first with Com06_99toDD.
                DirectCast(ctl, Ctl_GcColorDate).Value = Date.ParseExact(CStr(objVal), "yyyyMMdd", Nothing)
            Case TypeOf ctl Is Ctl_GcColorNum
                ' Numeric editors take a Decimal, so callers pass values such as 6000D.
                DirectCast(ctl, Ctl_GcColorNum).Value = CDec(objVal)
            Case Else
                ctl.Text = CStr(objVal)
        End Select
        ' Sets Modified through late binding so HideEditor(True) treats the value as an edit
        ' rather than an untouched cell.
        CallByName(ctl, "Modified", CallType.Let, True)
        ' Closes the editor and commits. Tests check recalculated values right after Edit, so the
        ' row model is updated by the time this returns.
        Invoke(frm, "HideEditor", True)
    End Sub

    ''' <summary>F5 (更新) を押し、裏の更新処理が終わるまで待つ</summary>
    Private Shared Sub Save(ByVal frm As SalesListEditForm)
        ' Taken before F5 so its IsBusy can be polled while the save runs.
        Dim bgw As BackgroundWorker = DirectCast(Fld(frm, "bgwKousin"), BackgroundWorker)
        Dim sw As Stopwatch = Stopwatch.StartNew
        Invoke(frm, "SubF5Syori")
        ' Waits until the worker is done and the form is enabled again. Pumping messages lets the
        ' posted completion run. The 60 second cap ends a hung save so the following assertions
        ' fail instead of blocking the run.
        Do While (bgw.IsBusy OrElse Not frm.Enabled) AndAlso sw.ElapsedMilliseconds < 60000
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        ' One more pump for messages queued as the last step finished.
        Application.DoEvents()
    End Sub

    Private Shared Function Cnter(ByVal intData As Integer) As String
        ' A successful save raises the counter (107 goes from "0" to "1"), so "0" proves a slip
        ' was never written.
        Return Scalar("SELECT CNTER FROM D11_URI_HD WHERE KAISYA_CD = 'D8' AND DATA_NO = " & intData)
    End Function

    Private Shared Function Unyo(ByVal strTan As String, ByVal strKey As String) As String
        ' Settings the form saved for program D18 under one staff code.
        Return Scalar("SELECT UNYO_VAL FROM C15_UNYO WHERE KAISYA_CD = 'D8' AND PG_ID = 'D18' AND TAN_CD = '" & strTan & "' AND UNYO_KEY = '" & strKey & "'")
    End Function

    Private Shared Sub Menu(ByVal frm As SalesListEditForm, ByVal strText As String)
        ' The handler gets a new menu item carrying only the text, so the text must match the
        ' caption exactly, accelerator included.
        Invoke(frm, "TitleMenuItem_Click", New ToolStripMenuItem(strText), EventArgs.Empty)
    End Sub
#End Region

#Region "検索・編集・更新"
    <Fact>
    Public Sub SearchEditSave_SavesChangedSlip_AndReadsBack()
        ' Next month's closing date in the "99" form, as the header stores it; Edit receives it
        ' converted to a real date.
        Dim strNextEnd As String = Today.AddMonths(1).ToString("yyyyMM") & "99"
        RunUi(Sub()
                  Using frm As SalesListEditForm = NewForm()
                      ' The 999999999 slip, the settled slip 9104 and the tax lines are absent.
                      Assert.Equal("9101-1,9101-2,9102-1", Search(frm, "K1"))
                      Assert.Equal("発電機", Sheet(frm).Cells(0, Col("HIN_NM")).Text)
                      Assert.Equal("Ａ商事", Sheet(frm).Cells(0, Col("TOKSK_RM")).Text)
                      ' Typing "2" resolves to site 000002 and fills in its name.
                      Edit(frm, 0, "GENBA_CD", "2")
                      Assert.Equal("品川倉庫", Sheet(frm).Cells(0, Col("GENBA_NM1")).Text)
                      Edit(frm, 0, "HIN_NM", "発電機B")
                      ' 6000 times quantity 2 gives 12000.
                      Edit(frm, 0, "TANKA", 6000D)
                      Assert.Equal(12000D, frm.m_UriMei(0).UriBd.KIN)
                      ' The closing date lives on the header, so editing row 0 also changes row 1,
                      ' the other line of slip 9101.
                      Edit(frm, 0, "SIME_YMD", Com06_99toDD(strNextEnd))
                      Assert.Equal(strNextEnd, frm.m_UriMei(1).UriHd.SIME_YMD)
                      Edit(frm, 1, "BIKOU", "二行目")
                      Save(frm)
                      ' A completed save leaves the list and returns to mode 1.
                      Assert.Equal(1, Mode(frm))
                      Assert.Equal("9101-1,9101-2,9102-1", Search(frm, "K1"))
                      Assert.Equal("発電機B", Sheet(frm).Cells(0, Col("HIN_NM")).Text)
                  End Using
              End Sub)
        ' No message box appeared during the whole edit and save.
        Assert.Empty(Messages)
        Dim typHd As New CLS_D11_Uri.gtypUriHd
        Dim strErr As String = ""
        ' Reads slip 101 back through the data class; 0 means it was found, otherwise strErr
        ' explains why not.
        Assert.True(New CLS_D11_Uri(gcnnMain).GetOneDenpyo(101, typHd, strErr) = 0, strErr)
        Assert.Equal({"000002", "品川倉庫", strNextEnd}, {typHd.GENBA_CD, typHd.GENBA_NM1, typHd.SIME_YMD})
        Assert.Equal({"発電機B", "6000", "12000"}, {typHd.Bd(0).HIN_NM1, CStr(CInt(typHd.Bd(0).TANKA)), CStr(CInt(typHd.Bd(0).KIN))})
        Assert.Equal("二行目", typHd.Bd(1).BIKOU)
        ' Slip 102 was listed but never edited, so its counter shows it was not rewritten.
        Assert.Equal("0", Cnter(102))
    End Sub

    <Fact>
    Public Sub Columns_FollowFieldIdAndDesignerHeader()
        RunUi(Sub()
                  Using frm As SalesListEditForm = NewForm()
                      Dim info As SpdComm2.gtypSpdInfo = DirectCast(Fld(frm, "m_SpdInfo"), SpdComm2.gtypSpdInfo)
                      Dim sh As FarPoint.Win.Spread.SheetView = Sheet(frm)
                      ' 33 sheet columns and 33 fields, of which 31 are displayed, leaving the
                      ' last two hidden.
                      Assert.Equal({33, 31, 33}, {sh.ColumnCount, info.FldCnt_Dsp, info.FldCnt_All})
                      For i As Integer = 0 To info.FldCnt_All - 1
                          Assert.Equal(i, info.Fld(i).Retu)
                          ' Column i is visible exactly when it is one of the first 31.
                          Assert.Equal(i < 31, sh.Columns(i).Visible)
                      Next
                      For Each kv In {"DEN_NO:伝票No", "TOKSK_RM:得意先略名", "GENBA_NM2:現場名２", "HIN_NM:品名", "KIKAKU:規格", "HIN_SYU_RM:種別",
                                      "DEN_YMD:売上日", "SIME_YMD:請求締日", "SUR:数量", "TUKISU:月数", "NISSU:日数", "TANKA:単価", "KIN:金額", "BIKOU:備考"}
                          ' Each pair is a field name and its designer header text, looked up
                          ' through the FieldId column.
                          Assert.Equal(kv.Split(":"c)(1), sh.ColumnHeader.Cells(0, Col(kv.Split(":"c)(0))).Text)
                      Next
                      ' One style name per kind of field: date, amount, unit price and quantity.
                      Assert.Equal({"styYmd", "styKin", "styTanka", "stySur"},
                                   {info.Fld(Col("SIME_YMD")).CellStyleNm, info.Fld(Col("HOSYO_KIN")).CellStyleNm, info.Fld(Col("KIHON_TANKA")).CellStyleNm, info.Fld(Col("SUR")).CellStyleNm})
                  End Using
              End Sub)
    End Sub

    <Fact>
    Public Sub Search_OtherOffice_OnlyWithRole_AndLeavesOutClosedSlips()
        ' Login office 01, with role "0" from the constructor.
        gstrInpJigyou = "01"
        RunUi(Sub()
                  Using frm As SalesListEditForm = NewForm()
                      ' Without the role, the office combo stays locked to the login office.
                      Assert.False(DirectCast(Fld(frm, "BranchCombo"), Control).Enabled)
                      ' 9102 belongs to office 02 and is left out.
                      Assert.Equal("9101-1,9101-2", Search(frm, "K1"))
                      ' 9105 closes inside K2's confirmed period and is left out as well.
                      Assert.Equal("9106-1", Search(frm, "K2"))
                  End Using
                  ' Role allowing other offices; the next form reads it when created.
                  gstrInpYaku = CStr(FKDef.genmYaku.OtherJigyoOK)
                  Using frm As SalesListEditForm = NewForm()
                      Dim cbo As Ctl_GcColorCombo = DirectCast(Fld(frm, "BranchCombo"), Ctl_GcColorCombo)
                      Assert.True(cbo.Enabled)
                      ' The first entry opens the search to both offices, as the following result
                      ' shows.
                      cbo.SelectedIndex = 0
                      Assert.Equal("9101-1,9101-2,9102-1", Search(frm, "K1"))
                  End Using
              End Sub)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub Search_RefusesOfficeOnlyAndReversedRange()
        RunUi(Sub()
                  Using frm As SalesListEditForm = NewForm()
                      ' An empty customer code leaves only the office condition, which is refused
                      ' with the first message, and no rows load.
                      Assert.Equal("", Search(frm, ""))
                      DirectCast(Fld(frm, "txtDenYmdFr"), Ctl_GcColorDate).Value = Today
                      ' A "to" date one day before "from" is refused with the second message, and
                      ' the form stays in mode 1.
                      DirectCast(Fld(frm, "txtDenYmdTo"), Ctl_GcColorDate).Value = Today.AddDays(-1)
                      Search(frm, "K1")
                      Assert.Equal(1, Mode(frm))
                  End Using
              End Sub)
        Assert.Equal({"伝票の事業所以外のいずれかの条件を指定してください。", "売上日の範囲指定が不正です"}, Messages.ToArray)
    End Sub

    <Fact>
    Public Sub AmountEdit_RateGuaranteeItem_RecalculatesGuaranteeAmount()
        ' Product H1 with guarantee type 0 and rate 10.
        Exec("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, HOSYO_TYPE_FL, HOSYO_RITU) VALUES ('D8', 'H1', N'発電機', 0, 10)")
        ' A GYO_SYU_FL 2 row with the same MEI_SEQ and LINE_NO as slip 101's first line; the form
        ' attaches it to that line as HosyoLine.
        Exec("INSERT INTO D12_URI_BD (KAISYA_CD, DATA_NO, MEI_SEQ, GYO_SYU_FL, LINE_NO, DENKU_CD, HIN_CD, HIN_NM1, KIKAKU, HIN_SYU_CD, " &
             "SUR, TANKA, KIN, ZEIOFF, ZEI, ZEIRIT, KAZEI_CD, BIKOU, KIKAN_FROM, KIKAN_TO, OFF_YMD) VALUES " &
             "('D8', 101, 1, 2, 1, '510', 'H1', N'発電機', '', '001', 0, 0, 1000, 1000, 0, 10, '11', N'', '', '', '')")
        RunUi(Sub()
                  Using frm As SalesListEditForm = NewForm()
                      Search(frm, "K1")
                      Edit(frm, 0, "KIN", 20000D)
                      ' An amount of 20000 at rate 10 gives 2000, in both the model and the
                      ' HOSYO_KIN cell.
                      Assert.Equal(2000D, frm.m_UriMei(0).UriBd.HosyoLine.KIN)
                      Assert.Equal(2000D, CDec(Sheet(frm).Cells(0, Col("HOSYO_KIN")).Value))
                  End Using
              End Sub)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub Save_ClosingBeforeSalesDate_SavesNothing()
        RunUi(Sub()
                  Using frm As SalesListEditForm = NewForm()
                      Search(frm, "K1")
                      ' The 15th of last month falls before the slip's date, the 1st of this
                      ' month.
                      Edit(frm, 0, "SIME_YMD", Today.AddMonths(-1).ToString("yyyyMM") & "15")
                      Save(frm)
                      ' The save stops with the error and stays on the list.
                      Assert.Equal(2, Mode(frm))
                  End Using
              End Sub)
        Assert.Equal({"請求締日には売上日以降の日付を入力して下さい。"}, Messages.ToArray)
        Assert.Equal("0", Cnter(101))
    End Sub

    <Fact>
    Public Sub Save_BillingConfirmedCustomer_IsNamedAndNotSaved()
        RunUi(Sub()
                  Using frm As SalesListEditForm = NewForm()
                      Assert.Equal("9106-1", Search(frm, "K2"))
                      ' The 5th of this month falls inside K2's billing, confirmed up to the 10th.
                      Edit(frm, 0, "SIME_YMD", m_ym & "05")
                      Save(frm)
                  End Using
              End Sub)
        Assert.Single(Messages)
        ' The message starts with customer code, short name and confirmed date, and may continue
        ' after that.
        Assert.StartsWith("K2 : Ｂ建設　は　" & Com06_DayFmt(m_ym & "10") & "　の請求確定済みです。", Messages(0))
        Assert.Equal("0", Cnter(106))
    End Sub

    <Fact>
    Public Sub Save_ClosedCustomer_AsksFirst_NoSavesNothing()
        RunUi(Sub()
                  Using frm As SalesListEditForm = NewForm()
                      Search(frm, "K3")
                      Edit(frm, 0, "BIKOU", "締切後の変更")
                      ' Answer given to the confirmation the save asks for a customer whose
                      ' billing is closed.
                      AnswerYesNo = DialogResult.No
                      Save(frm)
                      ' After No, nothing is written and the form stays on the list.
                      Assert.Equal("0", Cnter(107))
                      Assert.Equal(2, Mode(frm))
                      AnswerYesNo = DialogResult.Yes
                      ' After Yes, the form saves and returns to mode 1.
                      Save(frm)
                      Assert.Equal(1, Mode(frm))
                  End Using
              End Sub)
        Assert.Equal(2, Messages.Count)
        ' The first message is the question, and it names customer K3.
        Assert.StartsWith("請求締切済みデータの更新があります。", Messages(0))
        Assert.Contains("K3 : ", Messages(0))
        Assert.Equal("1", Cnter(107))
    End Sub

    <Fact>
    Public Sub Save_SlipChangedOrDeletedElsewhere_IsSkippedAndListed()
        ' An extra K1 slip, listed fourth.
        Slip(108, 9108, "K1", "01", m_ym & "99")
        RunUi(Sub()
                  Using frm As SalesListEditForm = NewForm()
                      Assert.Equal("9101-1,9101-2,9102-1,9108-1", Search(frm, "K1"))
                      ' Rows 0, 2 and 3 are 9101-1, 9102-1 and 9108-1.
                      Edit(frm, 0, "BIKOU", "A")
                      Edit(frm, 2, "BIKOU", "B")
                      Edit(frm, 3, "BIKOU", "C")
                      ' After loading, slip 101's counter is raised and slip 108 is deleted behind
                      ' the form, so the form's copies of both are stale.
                      Exec("UPDATE D11_URI_HD SET CNTER = CNTER + 1 WHERE KAISYA_CD = 'D8' AND DATA_NO = 101")
                      Exec("DELETE FROM D11_URI_HD WHERE KAISYA_CD = 'D8' AND DATA_NO = 108")
                      ' The save writes 102, skips the other two, lists them in one message, and
                      ' still returns to mode 1.
                      Save(frm)
                      Assert.Equal(1, Mode(frm))
                  End Using
              End Sub)
        Assert.Single(Messages)
        Assert.Contains("売上伝票No＝9101：他処理からの更新あり" & vbCrLf & "売上伝票No＝9108：他処理から削除済み", Messages(0))
        ' "1" comes from the outside raise alone; the form did not write 101.
        Assert.Equal("1", Cnter(101))
        Assert.Equal("B", Scalar("SELECT BIKOU FROM D12_URI_BD WHERE KAISYA_CD = 'D8' AND DATA_NO = 102 AND LINE_NO = 1"))
    End Sub

    <Fact>
    Public Sub F6_WithEdits_AsksBeforeGoingBack()
        RunUi(Sub()
                  Using frm As SalesListEditForm = NewForm()
                      Search(frm, "K1")
                      Edit(frm, 0, "BIKOU", "破棄")
                      AnswerYesNo = DialogResult.No
                      ' F6 with an unsaved edit asks first; No keeps the list.
                      Invoke(frm, "SubF6Syori")
                      Assert.Equal(2, Mode(frm))
                      AnswerYesNo = DialogResult.Yes
                      Invoke(frm, "SubF6Syori")
                      Assert.Equal(1, Mode(frm))
                  End Using
              End Sub)
        Assert.Equal(2, Messages.Count)
        Assert.All(Messages, Sub(s) Assert.Equal("入力内容を破棄し、検索条件指定へ戻ります。よろしいですか？", s))
        ' The discarded edit never reaches the database.
        Assert.Equal("0", Cnter(101))
    End Sub
#End Region

#Region "設定"
    <Fact>
    Public Sub Settings_SavedUnderD18_AppliedNow_AndAtNextStart()
        ' Captured by the dialog handler. It is switched to True between the two menu calls, so
        ' the first dialog closes without OK and the second confirms.
        Dim blnOk As Boolean = False
        OnDialog = Sub(dlg)
                       ' The asserts tie the first display box to GENBA_CD and the fourth skip box
                       ' to HIN_NM.
                       DirectCast(Fld(dlg, "chkHyoji"), List(Of CheckBox))(0).Checked = False
                       DirectCast(Fld(dlg, "chkSkip"), List(Of CheckBox))(3).Checked = True
                       If blnOk Then Invoke(dlg, "btnOk_Click", Nothing, EventArgs.Empty) Else dlg.Close()
                   End Sub
        RunUi(Sub()
                  Using frm As SalesListEditForm = NewForm()
                      Menu(frm, "伝票設定(&D)")
                      ' Closing without OK changed nothing.
                      Assert.True(Sheet(frm).Columns(Col("GENBA_CD")).Visible)
                      blnOk = True
                      Menu(frm, "伝票設定(&D)")
                      Assert.False(Sheet(frm).Columns(Col("GENBA_CD")).Visible)
                  End Using
                  ' A new form applies the saved settings at start.
                  Using frm As SalesListEditForm = NewForm()
                      Dim info As SpdComm2.gtypSpdInfo = DirectCast(Fld(frm, "m_SpdInfo"), SpdComm2.gtypSpdInfo)
                      Assert.False(Sheet(frm).Columns(Col("GENBA_CD")).Visible)
                      Assert.True(info.Fld(Col("HIN_NM")).IsSkip)
                      Assert.False(info.Fld(Col("TANKA")).IsSkip)
                      'Enter は現場名2 から品名を飛ばして種別へ
                      Search(frm, "K1")
                      ' Opens the editor on GENBA_NM2 and presses Enter through the form's key
                      ' handler. HIN_NM is marked to skip, so the cursor lands on HIN_SYU_RM.
                      Invoke(frm, "ShowEditor", 0, Col("GENBA_NM2"), True)
                      Invoke(frm, "FncItiranKeyDown", Fld(frm, "m_curEditor"), New KeyEventArgs(Keys.Enter))
                      Assert.Equal(Col("HIN_SYU_RM"), CInt(Fld(frm, "m_curCol")))
                  End Using
              End Sub)
        ' Stored for program D18 under staff code "9999", one row per key, with "0" for hidden and
        ' "1" for skip.
        Assert.Equal({"0", "1", "0"}, {Unyo("9999", "Hyoji_GENBA_CD"), Unyo("9999", "Skip_HIN_NM"), Unyo("9999", "Skip_TANKA")})

        '担当者ごとの設定が許されている時は担当者の下に保存する
        Exec("INSERT INTO C15_UNYO (KAISYA_CD, PG_ID, TAN_CD, UNYO_KEY, UNYO_VAL) VALUES ('D8', '', '', 'HYOJI_SETTEI_TANTO', '1')")
        ' Reloaded after the insert so per-staff settings take effect for the next form.
        FK01_GetUnyoInfoComm("")
        gstrInpMan = "T1"
        RunUi(Sub()
                  Using frm As SalesListEditForm = NewForm()
                      ' Staff T1 has no saved settings yet, so GENBA_CD is visible again.
                      Assert.True(Sheet(frm).Columns(Col("GENBA_CD")).Visible)
                      ' blnOk is still True and OnDialog still set, so this dialog hides GENBA_CD
                      ' and saves it under T1.
                      Menu(frm, "伝票設定(&D)")
                  End Using
              End Sub)
        Assert.Equal("0", Unyo("T1", "Hyoji_GENBA_CD"))
    End Sub

    <Fact>
    Public Sub FontWidthsAndWindow_ComeBackAtNextStart()
        RunUi(Sub()
                  Using frm As SalesListEditForm = NewForm()
                      ' The large font sets the form to 10.75 points.
                      Menu(frm, "フォントサイズ大(&B)")
                      Assert.Equal(10.75F, frm.Font.Size)
                      frm.Size = New Size(1000, 600)
                      Sheet(frm).Columns(Col("HIN_NM")).Width = 150
                      ' Closing saves the font, the window size and the column widths.
                      frm.Close()
                  End Using
                  Using frm As SalesListEditForm = NewForm()
                      ' The second form restores all three.
                      Assert.Equal({10.75F, 150.0F}, {frm.Font.Size, Sheet(frm).Columns(Col("HIN_NM")).Width})
                      Assert.Equal(New Size(1000, 600), frm.Size)
                      Menu(frm, "フォントサイズ小(&S)")
                      ' Clears the stored widths and shows the message checked at the end. The
                      ' width of 90 set afterwards is not saved on close, as the empty spdWidth
                      ' entry shows.
                      Menu(frm, "明細列幅クリア(&W)")
                      Sheet(frm).Columns(Col("HIN_NM")).Width = 90
                      frm.Close()
                  End Using
              End Sub)
        Dim strVal As String = ""
        Com05_IniGet(gstrMyPgIniFullPath, "SalesListEditForm", "spdWidth", strVal)
        Assert.Equal("", strVal)
        ' The small font is stored as "9.75" in C15_UNYO under "9999".
        Assert.Equal("9.75", Unyo("9999", "FormFontSize"))
        Assert.Equal({"保存されてる明細列幅をクリアして初期値に戻します。" & vbCrLf & "一旦伝票入力画面を終了して開きなおしてください"}, Messages.ToArray)
    End Sub
#End Region

End Class
