'------------------------------------------------------------------------------------------------------------
' LG03 貸出機材確認表 のテスト : SQL Server の代わり (scripts/start-db.sh で起動) に接続して行う。
'   テスト用の会社コード L3 の行だけを使う。画面はテスト用の STA スレッドで動かす (TestUi)。
'   期間は 2026/01/01～2026/01/31 (日の列は 8 + 日 - 1)。
'------------------------------------------------------------------------------------------------------------
Imports ClosedXML.Excel
Imports FarPoint.Win.Spread

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the loan-equipment chart form against the seeded rows of company L3, calling its private
''' handlers by name. The assembly attribute above turns off parallel runs, because every test
''' shares the program-wide variables and the same database rows. Each test gets a new instance, so
''' the constructor reseeds and Dispose cleans up once per test.
''' </summary>
Public Class LG03Tests
    Implements IDisposable

    ''' <summary>
    ''' Every seeded row and every cleanup is keyed on this company code. Rows of other companies
    ''' are never touched.
    ''' </summary>
    Private Const C_KAI As String = "L3"
    ''' <summary>
    ''' These tables are emptied for company L3 before and after each test. A table missing here
    ''' would keep rows from one test into the next.
    ''' </summary>
    Private Shared ReadOnly m_strTables() As String = {"M52_HIN", "M57_TANPIN", "M50_SOUKO", "M62_HIN_SYU", "M32_TOKSK", "M37_HAIHEN", "D06_JYU_HD", "D07_JYU_BD",
                                                       "D08_JYU_SYUKKA", "D09_TANPIN_KOKAN", "D11_URI_HD", "D12_URI_BD", "D13_URI_HENKYAK", "D61_SYURI",
                                                       "C13_KENGEN", "C14_ACTIVE_PG", "C15_UNYO", "C16_OPELOG"}
    ''' <summary>
    ''' Used both when seeding C15_UNYO and in the asserts. Because it differs from the form's
    ''' default, a matching cell shows that the colour was read from the settings and not from the
    ''' built-in value.
    ''' </summary>
    Private Shared ReadOnly m_clrJyuZan As Color = Color.FromArgb(-16744448)     '運用設定の受注残の色 (既定のピンクと違う)
    ''' <summary>
    ''' A fresh folder per instance, holding the temp files, the fake executable and the saved
    ''' workbook.
    ''' </summary>
    Private ReadOnly m_strWork As String = Path.Combine(Path.GetTempPath(), "LG03Tests_" & Guid.NewGuid.ToString("N"))
    ''' <summary>
    ''' Kept so that Dispose can undo the directory change made by FakeExe.
    ''' </summary>
    Private ReadOnly m_strCurDir As String = Environment.CurrentDirectory

#Region "準備・後始末"
    ''' <summary>
    ''' Sets the program globals before any form exists. The temp folder and the Excel template
    ''' folder must be in place before F10 runs. Cleaning comes before Seed so that rows left by an
    ''' aborted run cannot duplicate keys.
    ''' </summary>
    Public Sub New()
        InitProgram("LG03", C_KAI)
        gstrPgNm = "貸出機材確認表"
        gstrAddParam = {gstrTanmatuName}
        Directory.CreateDirectory(m_strWork)
        gstrMyTmpDirNm = m_strWork
        gstrXlsDirNm = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "templates")
        CleanKaisya(C_KAI, m_strTables)
        Seed()
    End Sub

    ''' <summary>
    ''' Restores the working directory first, because FakeExe may have moved it into the folder that
    ''' is deleted below. A failed delete, such as a locked file, is swallowed so that it cannot
    ''' hide the test's own result.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.CurrentDirectory = m_strCurDir
        CleanKaisya(C_KAI, m_strTables)
        Try
            Directory.Delete(m_strWork, True)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' 単品 GEN01 A001 (取得 2025/01/01 200,000) : 返却済 101 (3～6日、売上 801 税抜 10,000・基本料 2,000・補償料 500)、
    ''' 受注残 102 (10～15日)・103 (14～18日、重なり)、出荷済 104 (25日～)。
    ''' 単品 GEN01 A002 : 修理中 901 (5～8日)、交換で持ち出し 105 (20～22日)。NOT01 は単品管理しない商品。
    ''' </summary>
    Private Shared Sub Seed()
        ' Colour settings for LG03 with an empty TAN_CD. Search reads these ARGB values, and the
        ' tests compare day cells against the same numbers.
        Exec("INSERT INTO C15_UNYO (KAISYA_CD, PG_ID, TAN_CD, UNYO_KEY, UNYO_VAL) VALUES ('L3', 'LG03', '', 'ColorMitumori', '-16711681'), " &
             "('L3', 'LG03', '', 'ColorJyuYoyaku', '-744352'), ('L3', 'LG03', '', 'ColorJyuZan', '" & m_clrJyuZan.ToArgb & "'), ('L3', 'LG03', '', 'ColorJyuSumi', '-10496'), " &
             "('L3', 'LG03', '', 'ColorHenSumi', '-5383962'), ('L3', 'LG03', '', 'colorKokan', '-2252579'), ('L3', 'LG03', '', 'ColorSyuri', '-2968436')")
        Exec("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, HIN_RM, ZAIKO_YOUHI, TANPIN_FL, HIN_BNR_CD1, HIN_BNR_CD2, SIYO_KBN) VALUES " &
             "('L3', 'GEN01', N'発電機5kVA', N'発電機', 1, 1, '', '', 1), ('L3', 'NOT01', N'足場板', N'足場板', 1, 0, '', '', 1)")
        ' A002 has acquisition amount 0, so its recovery rate shows 0% rather than a division
        ' result.
        Exec("INSERT INTO M57_TANPIN (KAISYA_CD, HIN_CD, KANRI_NO, SYUTOKU_YMD, SYUTOKU_KIN, SOUKO_CD_NOW, SOUKO_CD_SEKI, JOKYAKU_YMD) VALUES " &
             "('L3', 'GEN01', 'A001', '20250101', 200000, 'S1', 'S1', ''), ('L3', 'GEN01', 'A002', '20250201', 0, 'S1', 'S1', '')")
        ' The S1 colour string is split into RGB and painted in item column 3. S9 owns no units,
        ' so searching it gives the zero-row message.
        Exec("INSERT INTO M50_SOUKO (KAISYA_CD, SOUKO_CD, SOUKO_RM, SOUKO_COLOR) VALUES ('L3', 'S1', N'本社倉庫', '255,200,0'), ('L3', 'S9', N'空倉庫', '')")
        Exec("INSERT INTO M62_HIN_SYU (KAISYA_CD, HIN_SYU_CD, HIN_SYU_BNR) VALUES ('L3', 'H1', '101')")
        Exec("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_RM) VALUES ('L3', 'K1', N'A商事')")
        Exec("INSERT INTO M37_HAIHEN (KAISYA_CD, HAIHEN_FL, HAIHEN_CD, HAIHEN_NM) VALUES ('L3', 0, '1', N'配送'), ('L3', 1, '1', N'引取')")
        ' Order numbers are right-aligned in a nine-character field (six spaces plus three
        ' digits). Filters and lookups compare against this padded form.
        Exec("INSERT INTO D06_JYU_HD (KAISYA_CD, JDATA_NO, JYU_NO, TOKSK_CD, GENBA_CD, GENBA_NM1, GENBA_NM2, ADR1, ADR2, HAIT_YMD, HAIT_TIME, START_YMD) VALUES " &
             "('L3', 101, '      101', 'K1', 'G1', N'A現場', N'', N'東京都', N'', '20260103', '09:00', '20260103'), " &
             "('L3', 102, '      102', 'K1', 'G1', N'B現場', N'', N'東京都', N'', '20260110', '09:00', '20260110'), " &
             "('L3', 103, '      103', 'K1', 'G1', N'C現場', N'', N'東京都', N'', '20260114', '09:00', '20260114'), " &
             "('L3', 104, '      104', 'K1', 'G1', N'D現場', N'', N'東京都', N'', '20260125', '09:00', '20260125'), " &
             "('L3', 105, '      105', 'K1', 'G1', N'E現場', N'', N'東京都', N'', '20260118', '09:00', '20260118')")
        ' An empty HENK_YMD (104, 105) leaves the period open to the end of the search range.
        ' SYUKKA_FL 0 marks 102 and 103 as order remainder, and 1 marks them as shipped.
        Exec("INSERT INTO D07_JYU_BD (KAISYA_CD, JDATA_NO, JMEI_SEQ, GYO_SYU_FL, JYU_NO, DENKU_CD, HIN_CD, KIKAKU, HIN_SYU_CD, HENK_YMD, SYUKKA_FL, HAIT_KBN, HENK_KBN, SOUKO_CD) VALUES " &
             "('L3', 101, 1, 0, '      101', '410', 'GEN01', 'A001', 'H1', '20260106', 1, '1', '1', 'S1'), " &
             "('L3', 102, 1, 0, '      102', '410', 'GEN01', 'A001', 'H1', '20260115', 0, '1', '1', 'S1'), " &
             "('L3', 103, 1, 0, '      103', '410', 'GEN01', 'A001', 'H1', '20260118', 0, '1', '1', 'S1'), " &
             "('L3', 104, 1, 0, '      104', '410', 'GEN01', 'A001', 'H1', '', 1, '1', '1', 'S1'), " &
             "('L3', 105, 1, 0, '      105', '410', 'GEN01', 'B001', 'H1', '', 1, '1', '1', 'S1')")
        ' HEN_SUMI_FL 1 on 501 makes order 101 count as returned. 502 and 503 are still out.
        Exec("INSERT INTO D08_JYU_SYUKKA (KAISYA_CD, SYUKKA_DATA_NO, JDATA_NO, JMEI_SEQ, JYU_NO, HEN_SUMI_FL, TOKSK_CD, GENBA_CD, HIN_CD, HIN_SYU_CD, SOUKO_CD) VALUES " &
             "('L3', 501, 101, 1, '      101', 1, 'K1', 'G1', 'GEN01', 'H1', 'S1'), ('L3', 502, 104, 1, '      104', 0, 'K1', 'G1', 'GEN01', 'H1', 'S1'), " &
             "('L3', 503, 105, 1, '      105', 0, 'K1', 'G1', 'GEN01', 'H1', 'S1')")
        ' Order 105 names B001, but this exchange record puts A002 out from the before date to the
        ' after date. That is why A002's row is coloured on days 20–22.
        Exec("INSERT INTO D09_TANPIN_KOKAN (KAISYA_CD, SYUKKA_DATA_NO, LINE_NO, HIN_CD_MAE, KIKAKU_MAE, KOKAN_YMD_MAE, KOKAN_YMD_ATO, HIN_CD_ATO, KIKAKU_ATO, SAISIN_FL) VALUES " &
             "('L3', 503, 1, 'GEN01', 'A002', '20260120', '20260122', 'GEN01', 'B001', 1)")
        Exec("INSERT INTO D13_URI_HENKYAK (KAISYA_CD, SYUKKA_DATA_NO, HENK_YMD, HENK_SUR) VALUES ('L3', 501, '20260106', 1)")
        ' Sales header 801 is tied to shipment 501. Its DEN_NO 3001 appears on the slip's second
        ' row, and its DATA_NO is passed to the sales entry program.
        Exec("INSERT INTO D11_URI_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, KEIJO_FL, SYUKKA_DATA_NO, HENK_YMD) VALUES ('L3', 801, 3001, '20260106', 1, 501, '20260106')")
        ' GYO_SYU_FL 0, 1 and 2 split the 10,000 item amount from the 2,000 base and 500
        ' compensation amounts. The two checkboxes decide whether the last two are added.
        Exec("INSERT INTO D12_URI_BD (KAISYA_CD, DATA_NO, MEI_SEQ, GYO_SYU_FL, HIN_CD, KIKAKU, ZEIOFF) VALUES " &
             "('L3', 801, 1, 0, 'GEN01', 'A001', 10000), ('L3', 801, 1, 1, 'KIHON', '', 2000), ('L3', 801, 1, 2, 'HOSYO', '', 500)")
        ' The repair record marks A002 as under repair on days 5–8 and lists it as slip 901 in
        ' A002's slip list.
        Exec("INSERT INTO D61_SYURI (KAISYA_CD, DATA_NO, DEN_NO, SYURI_STATE, HIN_CD, KIKAKU, SOUKO_CD, START_YMD, END_YMD, SYRSK_NM1, SYRSK_NM2, SYRSK_ADR1, SYRSK_ADR2) VALUES " &
             "('L3', 901, 4001, 1, 'GEN01', 'A002', 'S1', '20260105', '20260108', N'B整備', N'', N'大阪府', N'')")
    End Sub
#End Region

#Region "画面の操作"
    ''' <summary>
    ''' DoEvents lets Load and Shown run before the test touches controls. A form started with
    ''' parameters searches during this step.
    ''' </summary>
    Private Shared Function NewForm() As RentalEquipmentCheckForm
        Dim frm As New RentalEquipmentCheckForm
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>
    ''' Reads a private field of the form by name and casts it. A renamed control fails here with a
    ''' cast or null error.
    ''' </summary>
    Private Shared Function Ctl(Of T As Control)(ByVal frm As Form, ByVal strNm As String) As T
        Return DirectCast(Fld(frm, strNm), T)
    End Function

    Private Shared Function Items(ByVal frm As RentalEquipmentCheckForm) As SheetView
        Return DirectCast(Fld(frm, "itemSheet"), SheetView)
    End Function

    Private Shared Function Slips(ByVal frm As RentalEquipmentCheckForm) As SheetView
        Return DirectCast(Fld(frm, "slipSheet"), SheetView)
    End Function

    ''' <summary>1月の期間・商品・チェックを入れて検索 (F1)</summary>
    Private Shared Sub Search(ByVal frm As RentalEquipmentCheckForm, Optional ByVal blnHyoji As Boolean = False, Optional ByVal blnKihon As Boolean = False,
                              Optional ByVal blnHosyo As Boolean = False, Optional ByVal strHinCd As String = "GEN01", Optional ByVal strKikanFr As String = "20260101")
        Ctl(Of Control)(frm, "txtKikanFr").Text = strKikanFr
        Ctl(Of Control)(frm, "txtKikanTo").Text = "20260131"
        Ctl(Of Control)(frm, "txtHinCd").Text = strHinCd
        Ctl(Of CheckBox)(frm, "HiddenDisplayCheck").Checked = blnHyoji
        Ctl(Of CheckBox)(frm, "chkKihonKin").Checked = blnKihon
        Ctl(Of CheckBox)(frm, "chkHosyoKin").Checked = blnHosyo
        ' Calls the F1 handler directly rather than clicking, so the search runs synchronously on
        ' the UI thread.
        Invoke(frm, "btnSearch_Click", Nothing, EventArgs.Empty)
    End Sub

    ''' <summary>その日 (1月 nDay 日) の色</summary>
    Private Shared Function DayColor(ByVal frm As RentalEquipmentCheckForm, ByVal nRow As Integer, ByVal nDay As Integer) As Integer
        ' Day columns follow the eight fixed columns: day 1 is column 8 and day 14 is column 21.
        ' An uncoloured cell reads as ARGB 0.
        Return Items(frm).Cells(nRow, 8 + nDay - 1).BackColor.ToArgb
    End Function

    ''' <summary>伝票一覧の行をダブルクリック</summary>
    Private Shared Sub DoubleClickSlip(ByVal frm As RentalEquipmentCheckForm, ByVal nRow As Integer)
        ' Column 2 of the row given is clicked, and the form is the sender. Row 0 is the first row
        ' of the first listed slip.
        Invoke(frm, "spdDenpyo_CellDoubleClick", frm, New CellClickEventArgs(Nothing, nRow, 2, 0, 0, MouseButtons.Left, False, False))
    End Sub

    ''' <summary>起動された時の引数を書く代わりのプログラム (作業フォルダに置き、そこから起動させる)</summary>
    Private Function FakeExe(ByVal strExe As String) As String
        ' The script writes each argument on its own line to this file, so the test can compare
        ' them with File.ReadAllLines.
        Dim strArgs As String = Path.Combine(m_strWork, strExe & ".args")
        File.WriteAllText(Path.Combine(m_strWork, strExe), "#!/bin/sh" & vbLf & "printf '%s\n' ""$@"" > """ & strArgs & """" & vbLf)
        ' Needs a Unix-like host with sh and chmod. Without the execute bit, starting the fake
        ' executable would fail.
        Process.Start("chmod", "+x """ & Path.Combine(m_strWork, strExe) & """").WaitForExit()
        ' Makes the form find the fake executable in the work folder when it starts the other
        ' program by name.
        Environment.CurrentDirectory = m_strWork
        Return strArgs
    End Function

    Private Shared Function AllCtl(ByVal parent As Control) As IEnumerable(Of Control)
        ' Depth-first flattening of the control tree, parent before its children. Dialog buttons
        ' and grids nested in panels are found this way.
        Return parent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(AllCtl(c)))
    End Function
#End Region

#Region "検索・表示"
    <Fact>
    Public Sub Search_DrawsTwoRowsAUnit_DaysInSettingColours_OverlapRed()
        RunUi(Sub()
                  Using frm As RentalEquipmentCheckForm = NewForm()
                      Search(frm)
                      Dim sh As SheetView = Items(frm)
                      Assert.Equal(4, sh.RowCount)
                      Assert.Equal(8 + 31, sh.ColumnCount)
                      Assert.Equal("A001,A002", sh.Cells(0, 2).Text & "," & sh.Cells(2, 2).Text)
                      Assert.Equal(Color.FromArgb(255, 200, 0).ToArgb, sh.Cells(0, 3).BackColor.ToArgb)
                      '返却済 3～6日、受注残 10～13日、重なり 14・15日は赤、出荷済 25日～
                      Assert.Equal({0, -5383962, -5383962, 0, m_clrJyuZan.ToArgb, Color.Red.ToArgb, Color.Red.ToArgb, m_clrJyuZan.ToArgb, -10496, -10496},
                                   {2, 3, 6, 7, 13, 14, 15, 16, 25, 31}.Select(Function(d) DayColor(frm, 0, d)).ToArray)
                      ' A returned span draws an arrow: its first day reads "<---", middle days
                      ' "----" and its last day "--->".
                      Assert.Equal("<---,----,--->", String.Join(",", {3, 4, 6}.Select(Function(d) sh.Cells(0, 8 + d - 1).Text)))
                      '修理 5～8日、交換で持ち出し 20～22日
                      Assert.Equal({-2968436, -2968436, 0, -2252579, -2252579, 0}, {5, 8, 9, 20, 22, 23}.Select(Function(d) DayColor(frm, 2, d)).ToArray)
                      ' The three header rows show month, day and weekday over the first day
                      ' column (8).
                      Assert.Equal("2026年01月,01,木", sh.ColumnHeader.Cells(0, 8).Text & "," & sh.ColumnHeader.Cells(1, 8).Text & "," & sh.ColumnHeader.Cells(2, 8).Text)
                  End Using
              End Sub)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub Search_ByOrderNo_LeavesOutOtherOrdersAndRepairs()
        RunUi(Sub()
                  Using frm As RentalEquipmentCheckForm = NewForm()
                      Ctl(Of Control)(frm, "OrderNoFromBox").Text = "      102"
                      Ctl(Of Control)(frm, "OrderNoToBox").Text = "      102"
                      Search(frm)
                      Assert.Equal({0, m_clrJyuZan.ToArgb, m_clrJyuZan.ToArgb, 0}, {6, 10, 15, 16}.Select(Function(d) DayColor(frm, 0, d)).ToArray)
                      Assert.Equal(0, DayColor(frm, 2, 5))
                  End Using
              End Sub)
    End Sub

    ''' <summary>
    ''' Recovery is the sales amount divided by the acquisition amount of 200,000. 10,000 gives 5%,
    ''' and adding the base of 2,000 gives 12,000, which is 6%. Adding the compensation of 500 gives
    ''' 10,500, which is 5.25% shown as 5.3%. Both together give 12,500, which is 6.25% shown as
    ''' 6.3%. So the rate rounds half up to one decimal and drops a trailing zero.
    ''' </summary>
    <Fact>
    Public Sub RecoveryColumns_Ticked_ShowAmountAndRate_WithBaseAndCompensationAsChecked()
        RunUi(Sub()
                  Using frm As RentalEquipmentCheckForm = NewForm()
                      Dim lst As New List(Of String)
                      ' Each pass searches the same form again, which also shows that a new search
                      ' replaces the previous amounts.
                      For Each bln In {({False, False}), ({True, False}), ({False, True}), ({True, True})}
                          Search(frm, True, bln(0), bln(1))
                          Dim sh As SheetView = Items(frm)
                          lst.Add(sh.Cells(0, 6).Text & " " & sh.Cells(0, 7).Text)
                          Assert.True(sh.Columns(4).Visible)
                          Assert.Equal("2025/01/01", sh.Cells(0, 4).Text)
                          Assert.Equal("200,000", sh.Cells(0, 5).Text)
                          '取得価格 0 の単品は回収率 0%
                          Assert.Equal("0%", sh.Cells(2, 7).Text)
                      Next
                      Assert.Equal({"10,000 5%", "12,000 6%", "10,500 5.3%", "12,500 6.3%"}, lst.ToArray)
                  End Using
              End Sub)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub RecoveryColumns_NotTicked_StayEmpty_AndAmountsAreNotRead()
        RunUi(Sub()
                  Using frm As RentalEquipmentCheckForm = NewForm()
                      Dim fiUriKin As FieldInfo = GetType(RentalEquipmentCheckForm).Assembly.GetType("MiteRio.UnitReportData").GetField("m_dtUriKin")
                      fiUriKin.SetValue(Nothing, Nothing)
                      Search(frm, False, True, True)
                      Assert.Null(fiUriKin.GetValue(Nothing))
                      Assert.False(Items(frm).Columns(4).Visible)
                      Assert.Equal("", Items(frm).Cells(0, 6).Text & Items(frm).Cells(0, 7).Text)
                  End Using
              End Sub)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub MovingToUnit_ListsItsSlips()
        RunUi(Sub()
                  Using frm As RentalEquipmentCheckForm = NewForm()
                      Search(frm)
                      Dim sh As SheetView = Slips(frm)
                      Dim fnKinds = Function() String.Join(",", Enumerable.Range(0, sh.RowCount \ 2).Select(Function(i) sh.Cells(i * 2, 2).Text & ":" & sh.Cells(i * 2, 0).Text))
                      Assert.Equal("返却済:801,受注残:102,受注残:103,出荷済:104", fnKinds())
                      Assert.Equal("3001", sh.Cells(1, 3).Text)
                      '重なった受注残の期間は赤字
                      Assert.Equal(Color.Red.ToArgb, sh.Cells(4, 7).ForeColor.ToArgb)
                      Invoke(frm, "spdMain_EnterCell", frm, New EnterCellEventArgs(Nothing, 3, 9))
                      Assert.Equal("修理中:901,交換済:105", fnKinds())
                      Assert.Equal("GEN01 発電機5kVA A002", Ctl(Of Label)(frm, "ItemLabel").Text)
                      Assert.Equal("GEN01 (B001)  へ交換", sh.Cells(3, 11).Text)
                  End Using
              End Sub)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub StartedBySalesEntry_WithProduct_FillsAndSearchesAtOnce()
        gstrAddParam = {gstrTanmatuName, "0", "GEN01", "20260110"}
        RunUi(Sub()
                  Using frm As RentalEquipmentCheckForm = NewForm()
                      Assert.Equal("GEN01", Ctl(Of Control)(frm, "txtHinCd").Text)
                      Assert.Equal("発電機", Ctl(Of Label)(frm, "ItemNameLabel").Text)
                      Assert.Equal(4, Items(frm).RowCount)
                      Assert.Equal(Scalar("SELECT HWND FROM C14_ACTIVE_PG WHERE KAISYA_CD = 'L3' AND PG_ID = 'LG03'"), frm.Handle.ToInt64.ToString)
                  End Using
              End Sub)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub Search_Errors_NotUnitProduct_ReversedPeriod_NoRows()
        RunUi(Sub()
                  Using frm As RentalEquipmentCheckForm = NewForm()
                      Search(frm, strHinCd:="NOT01")
                      Search(frm, strKikanFr:="20260201")
                      Ctl(Of Control)(frm, "txtSoukoCd").Text = "S9"
                      Search(frm)
                      Assert.True(frm.Enabled)
                  End Using
              End Sub)
        Assert.Equal({"単品管理する商品を指定してください", "期間の範囲指定が不正です", "集計結果は０件でした。"}, Messages.ToArray)
    End Sub
#End Region

#Region "伝票を開く"
    <Fact>
    Public Sub DoubleClickReturnedSlip_StartsSalesEntry_AndWaitsForItsWindow()
        Dim strArgs As String = FakeExe("FkHb_D11.exe")
        Dim sw As New Stopwatch
        RunUi(Sub()
                  Using frm As RentalEquipmentCheckForm = NewForm()
                      Search(frm)
                      '起動された売上入力が 1 秒後に画面を登録する
                      Dim th As New Threading.Thread(
                          Sub()
                              Threading.Thread.Sleep(1000)
                              Dim cnn As New Com01
                              Dim strErr As String = ""
                              ' Opens its own connection, because this thread must not share the
                              ' connection used by the UI thread.
                              cnn.Open(If(Environment.GetEnvironmentVariable("MITERIO_SQL_SERVER"), "127.0.0.1"), "MiteRio", "sa", "MiteRio", strErr)
                              cnn.RunSql("UPDATE C14_ACTIVE_PG SET HWND = 12345 WHERE KAISYA_CD = 'L3' AND PG_ID = 'D11'")
                          End Sub)
                      th.Start()
                      sw.Start()
                      DoubleClickSlip(frm, 1)
                      sw.Stop()
                      th.Join()
                      Assert.True(frm.Enabled)
                  End Using
              End Sub)
        Assert.Empty(Messages)
        Assert.InRange(sw.ElapsedMilliseconds, 900, 4000)
        ' The expected arguments are the company, the operator, the terminal, the terminal name,
        ' "0", the immediate-edit mode and sales data number 801 from the returned slip's row.
        Assert.Equal({"L3", "9999", gstrTanmatu, gstrTanmatuName, "0", "即時修正", "801"}, File.ReadAllLines(strArgs))
    End Sub

    <Fact>
    Public Sub DoubleClick_NeedsRight_RepairGoesToD61_OthersToD06()
        Dim strArgs As String = FakeExe("FkHb_D11.exe")
        Exec("INSERT INTO C13_KENGEN (KAISYA_CD, TAN_CD, PG_ID, KYOKA_KBN) VALUES ('L3', 'T01', 'D11', 0)")
        gstrInpMan = "T01"
        RunUi(Sub()
                  Using frm As RentalEquipmentCheckForm = NewForm()
                      Search(frm)
                      DoubleClickSlip(frm, 0)
                  End Using
              End Sub)
        Assert.False(File.Exists(strArgs))
        Assert.Empty(Messages)
        gstrInpMan = "9999"
        RunUi(Sub()
                  Using frm As RentalEquipmentCheckForm = NewForm()
                      Search(frm)
                      '受注入力がこの端末で表示中
                      Exec("INSERT INTO C14_ACTIVE_PG (KAISYA_CD, TANID, PG_ID, HWND) VALUES ('L3', '" & gstrTanmatu & "', 'D06', " & frm.Handle.ToInt64 & ")")
                      DoubleClickSlip(frm, 2)
                      '修理の行は修理入力 (どのパートにもない) を起動しようとする
                      Invoke(frm, "spdMain_EnterCell", frm, New EnterCellEventArgs(Nothing, 2, 9))
                      DoubleClickSlip(frm, 0)
                  End Using
              End Sub)
        Assert.Equal(2, Messages.Count)
        Assert.Equal("受注入力は表示中です。先に閉じてください", Messages(0))
        Assert.Contains("spdDenpyo_CellDoubleClick", Messages(1))
        Assert.Equal("0", Scalar("SELECT HWND FROM C14_ACTIVE_PG WHERE KAISYA_CD = 'L3' AND PG_ID = 'D61'"))
    End Sub
#End Region

#Region "受注No参照・Excel・詳細設定・画面設定"
    <Fact>
    Public Sub OrderNo_F4_OpensLookup_ChosenNoFillsBox()
        OnDialog = Sub(dlg)
                       Dim grd As DataGridView = AllCtl(dlg).OfType(Of DataGridView).Single
                       grd.CurrentCell = grd.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("JDATA_NO").Value) = "102").Cells(0)
                       AllCtl(dlg).OfType(Of Button).First(Function(b) b.Text.StartsWith("選択")).PerformClick()
                   End Sub
        RunUi(Sub()
                  Using frm As RentalEquipmentCheckForm = NewForm()
                      Dim txt As Control = Ctl(Of Control)(frm, "OrderNoFromBox")
                      Invoke(frm, "txtJyuNo_KeyDown", txt, New KeyEventArgs(Keys.F4))
                      Assert.Equal("102", txt.Text)
                      ' Validating the From box copies the padded number into the empty To box.
                      Invoke(frm, "txtJyuNoFr_Validated", txt, EventArgs.Empty)
                      Assert.Equal("      102", Ctl(Of Control)(frm, "OrderNoToBox").Text)
                  End Using
              End Sub)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub F10_WritesChartToWorkbookFromTemplate()
        OnDialog = Sub(frm) AllCtl(frm).OfType(Of Button).First(Function(b) b.Text.Contains("Save")).PerformClick()
        RunUi(Sub()
                  Using frm As RentalEquipmentCheckForm = NewForm()
                      Search(frm, True)
                      Invoke(frm, "SubF10Syori")
                  End Using
              End Sub)
        Dim strFile As String = Path.Combine(m_strWork, "貸出機材確認表.xlsx")
        Using wb As New XLWorkbook(strFile)
            Dim ws As IXLWorksheet = wb.Worksheet("貸出機材確認表")
            Assert.Equal("GEN01,A001,本社倉庫,2025/01/01,5%", String.Join(",", {"B", "D", "E", "F", "I"}.Select(Function(c) ws.Cell(c & "10").GetString)))
            '日の列は J から (表示あり)。3日は返却済、14日は重なりの赤
            Assert.Equal("2026年01月,03,土", ws.Cell("J7").GetString & "," & ws.Cell("L8").GetString & "," & ws.Cell("L9").GetString)
            Assert.Equal("<---", ws.Cell("L10").GetString)
            Assert.Equal(-5383962, ws.Cell("L10").Style.Fill.BackgroundColor.Color.ToArgb)
            Assert.Equal(Color.Red.ToArgb, ws.Cell("W10").Style.Fill.BackgroundColor.Color.ToArgb)
        End Using
        Dim strVal As String = ""
        ' The chosen path is remembered in the program's ini file. Backslashes are turned into
        ' slashes before comparing, so the check does not depend on the separator style.
        Com05_IniGet(gstrMyPgIniFullPath, "RentalEquipmentCheckForm", "XlsPath", strVal)
        Assert.Equal(strFile, strVal.Replace("\", "/"))
    End Sub

    <Fact>
    Public Sub DetailSettings_Ok_SearchesAgainInChosenColours()
        OnDialog = Sub(dlg)
                       DirectCast(Fld(dlg, "m_btnColor"), List(Of Button))(2).BackColor = Color.Purple
                       Ctl(Of Button)(dlg, "btnOk").PerformClick()
                   End Sub
        RunUi(Sub()
                  Using frm As RentalEquipmentCheckForm = NewForm()
                      Search(frm)
                      Invoke(frm, "btnSyosai_Click", Nothing, EventArgs.Empty)
                      Assert.Equal(Color.Purple.ToArgb, DayColor(frm, 0, 10))
                      Assert.Equal(-5383962, DayColor(frm, 0, 3))
                  End Using
              End Sub)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub Closing_SavesWindowChecksAndSlipPanel_NextStartRestoresThem()
        RunUi(Sub()
                  Using frm As RentalEquipmentCheckForm = NewForm()
                      frm.Bounds = New Rectangle(30, 40, 900, 600)
                      Ctl(Of CheckBox)(frm, "HiddenDisplayCheck").Checked = True
                      Ctl(Of CheckBox)(frm, "chkHosyoKin").Checked = True
                      Ctl(Of Panel)(frm, "pnlDenpyo").Height = 150
                      frm.Close()
                  End Using
                  Using frm As RentalEquipmentCheckForm = NewForm()
                      Assert.Equal(New Rectangle(30, 40, 900, 600), frm.Bounds)
                      Assert.True(Ctl(Of CheckBox)(frm, "HiddenDisplayCheck").Checked)
                      Assert.False(Ctl(Of CheckBox)(frm, "chkKihonKin").Checked)
                      Assert.True(Ctl(Of CheckBox)(frm, "chkHosyoKin").Checked)
                      Assert.Equal(150, Ctl(Of Panel)(frm, "pnlDenpyo").Height)
                  End Using
              End Sub)
        Assert.Empty(Messages)
    End Sub
#End Region

End Class
