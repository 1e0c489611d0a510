'------------------------------------------------------------------------------------------------------------
' LU05 返却一覧表 のテスト : SQL Server の代わり (scripts/start-db.sh で起動) に接続して行う。
'   テスト用の会社コード L5 の行だけを使う。画面はテスト用の STA スレッドで動かす (TestUi)。
'------------------------------------------------------------------------------------------------------------
Imports System.IO
Imports ClosedXML.Excel
Imports FarPoint.Win.Spread
Imports MiteRio.Tests.TestUi

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Checks the return list screen and its query module against a database, using only rows under
''' company L5 that the constructor clears and reseeds and Dispose clears again. Some tests drive
''' the form on the UI thread (RunUi): they set controls and call private handlers through
''' reflection (Fld, Invoke), then read the spread or the written workbook. Others call GetRows,
''' which writes the module-level condition structure and calls GetData_Sumi or GetData_Zan
''' directly. Parallel runs are switched off because every test shares program-wide globals, the
''' same seeded rows and the module's condition field.
''' </summary>
Public Class LU05Tests
    Implements IDisposable

    ''' <summary>
    ''' Must match the 'L5' literals written inside Seed, because cleanup deletes by this code and
    ''' Seed does not use it.
    ''' </summary>
    Private Const C_KAI As String = "L5"
    ''' <summary>
    ''' The assembly under test, through which GetRows resolves the module type and InvokeModule
    ''' finds the query module.
    ''' </summary>
    Private Shared ReadOnly m_asm As Assembly = GetType(ReturnListForm).Assembly
    ''' <summary>
    ''' Every table Seed writes or the form may write for company L5 must be listed here, or its
    ''' rows survive into the next test; C14_ACTIVE_PG is also read back by the launch tests.
    ''' </summary>
    Private Shared ReadOnly m_strTables() As String = {"D06_JYU_HD", "D07_JYU_BD", "D08_JYU_SYUKKA", "D11_URI_HD", "D12_URI_BD", "D13_URI_HENKYAK",
                                                       "M32_TOKSK", "M37_HAIHEN", "M62_HIN_SYU", "C14_ACTIVE_PG", "C16_OPELOG"}
    ''' <summary>
    ''' A fresh name per instance; xUnit builds a new instance for each test, so generated files and
    ''' fake launchers never collide between tests.
    ''' </summary>
    Private ReadOnly m_strWork As String = Path.Combine(Path.GetTempPath(), "LU05Tests_" & Guid.NewGuid.ToString("N"))

    ''' <summary>2025年11月 n 日 (yyyyMMdd)</summary>
    Private Shared Function D(ByVal n As Integer) As String
        ' D(5) gives "20251105"; n is padded to two digits, so it only forms a real date for 1 to
        ' 30.
        Return "202511" & n.ToString("00")
    End Function

    ''' <summary>受注No (9桁右寄せ)</summary>
    Private Shared Function J(ByVal n As Integer) As String
        ' J(1) gives eight spaces followed by "1"; order numbers are stored in this padded form,
        ' so an OrderNo condition must be passed through J as well.
        Return String.Format("{0,9}", n)
    End Function

#Region "準備・後始末"
    ''' <summary>
    ''' Order matters: InitProgram sets up the program globals first, then the temp and template
    ''' folders are pointed at, and the company rows are cleared before seeding in case an aborted
    ''' run left some behind.
    ''' </summary>
    Public Sub New()
        InitProgram("LU05", C_KAI)
        gstrPgNm = "返却一覧表"
        Directory.CreateDirectory(m_strWork)
        gstrMyTmpDirNm = m_strWork
        gstrXlsDirNm = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "templates")
        CleanKaisya(C_KAI, m_strTables)
        Seed()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CleanKaisya(C_KAI, m_strTables)
        Try
            ' A failure here is swallowed, so a locked file in the work folder cannot fail
            ' Dispose.
            Directory.Delete(m_strWork, True)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' 出荷 11 (受注1 A現場 P2 返却済)、12 (受注2 B工事 P1 3個中1個返却)、13 (受注3 C現場 P3 2個中1個返却)、
    ''' 14 (受注3 販売品 P9)、15 (受注1 A現場 P2 未返却)。
    ''' 返却 21 (出荷11 5日 倉庫S2 売上101)、22 (出荷12 4日 S1 売上102)、23 (出荷14 6日 売上103 販売品)、24 (出荷13 3日 S2 売上104)
    ''' </summary>
    Private Shared Sub Seed()
        Exec("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_RM) VALUES ('L5', 'K1', N'A商事'), ('L5', 'K2', N'B建設')")
        ' H1 (classification 101) is the rental class and H9 (classification 1) the sales class;
        ' the tests expect sales-class lines, such as return 23, to stay off both lists.
        Exec("INSERT INTO M62_HIN_SYU (KAISYA_CD, HIN_SYU_CD, HIN_SYU_BNR, HIN_SYU_RM) VALUES ('L5', 'H1', 101, N'レンタル'), ('L5', 'H9', 1, N'販売')")
        Exec("INSERT INTO M37_HAIHEN (KAISYA_CD, HAIHEN_FL, HAIHEN_CD, HAIHEN_NM) VALUES ('L5', 1, '1', N'引取')")
        Exec("INSERT INTO D06_JYU_HD (KAISYA_CD, JDATA_NO, JYU_NO, TOKSK_CD, TOKSK_NM1, TOKSK_NM2, GENBA_NM1, GENBA_NM2, START_YMD, HAIT_TIME) VALUES " &
             "('L5', 1, '" & J(1) & "', 'K1', N'A商事', N'', N'A現場', N'', '" & D(1) & "', '09:00'), " &
             "('L5', 2, '" & J(2) & "', 'K2', N'B建設', N'', N'B工事', N'', '" & D(2) & "', '10:00'), " &
             "('L5', 3, '" & J(3) & "', 'K1', N'A商事', N'', N'C現場', N'', '" & D(3) & "', '11:00')")
        Exec("INSERT INTO D07_JYU_BD (KAISYA_CD, JDATA_NO, JMEI_SEQ, GYO_SYU_FL, HENK_KBN, HENK_YMD) VALUES " &
             "('L5', 1, 1, 0, '1', '" & D(20) & "'), ('L5', 1, 2, 0, '1', '" & D(21) & "'), ('L5', 2, 1, 0, '1', '" & D(22) & "'), " &
             "('L5', 3, 1, 0, '1', '" & D(23) & "'), ('L5', 3, 2, 0, '1', '" & D(24) & "')")
        ' URI_SUR is the shipped count and HEN_SUMI_SUR the returned count, so the remaining
        ' counts are 11:0, 12:2, 13:1; only shipment 11 has HEN_SUMI_FL 1, which is why it is
        ' absent from the not-returned lists.
        Exec("INSERT INTO D08_JYU_SYUKKA (KAISYA_CD, SYUKKA_DATA_NO, JDATA_NO, JMEI_SEQ, JYU_NO, TOKSK_CD, HIN_CD, HIN_NM1, KIKAKU, HIN_SYU_CD, HAIT_YMD, " &
             "URI_SUR, HEN_SUMI_SUR, HEN_SUMI_FL, SOUKO_CD, START_YMD, ODOMETER_START, ODOMETER_END) VALUES " &
             "('L5', 11, 1, 1, '" & J(1) & "', 'K1', 'P2', N'投光器', N'T-1', 'H1', '" & D(1) & "', 2, 2, 1, 'S1', '" & D(1) & "', 120, 0), " &
             "('L5', 12, 2, 1, '" & J(2) & "', 'K2', 'P1', N'発電機', N'G-1', 'H1', '" & D(2) & "', 3, 1, 0, 'S2', '" & D(2) & "', 0, 0), " &
             "('L5', 13, 3, 1, '" & J(3) & "', 'K1', 'P3', N'足場板', N'A-1', 'H1', '" & D(3) & "', 2, 1, 0, 'S1', '" & D(3) & "', 0, 0), " &
             "('L5', 14, 3, 2, '" & J(3) & "', 'K1', 'P9', N'燃料', N'', 'H9', '" & D(3) & "', 2, 1, 0, 'S1', '" & D(3) & "', 0, 0), " &
             "('L5', 15, 1, 2, '" & J(1) & "', 'K1', 'P2', N'投光器', N'T-2', 'H1', '" & D(4) & "', 1, 0, 0, 'S2', '" & D(4) & "', 0, 0)")
        ' Return warehouses deliberately differ from shipment warehouses (11 ships from S1 and
        ' returns to S2, 12 the reverse), so the two warehouse conditions can be told apart.
        Exec("INSERT INTO D13_URI_HENKYAK (KAISYA_CD, HENK_DATA_NO, SYUKKA_DATA_NO, JDATA_NO, JMEI_SEQ, JYU_NO, HENK_YMD, HENK_TIME, HENK_SUR, END_YMD, SOUKO_CD) VALUES " &
             "('L5', 21, 11, 1, 1, '" & J(1) & "', '" & D(5) & "', '10:00', 2, '" & D(5) & "', 'S2'), " &
             "('L5', 22, 12, 2, 1, '" & J(2) & "', '" & D(4) & "', '09:00', 1, '" & D(4) & "', 'S1'), " &
             "('L5', 23, 14, 3, 2, '" & J(3) & "', '" & D(6) & "', '08:00', 1, '" & D(6) & "', 'S1'), " &
             "('L5', 24, 13, 3, 1, '" & J(3) & "', '" & D(3) & "', '16:00', 1, '" & D(3) & "', 'S2')")
        ' DATA_NO is the sales data number the return lists are keyed by, DEN_NO the slip number
        ' shown in the last column, and HENK_DATA_NO ties each sale to one return.
        Exec("INSERT INTO D11_URI_HD (KAISYA_CD, DATA_NO, DEN_NO, HENK_DATA_NO, TOKSK_CD, GENBA_NM1, GENBA_NM2, JDATA_NO, JMEI_SEQ) VALUES " &
             "('L5', 101, 1101, 21, 'K1', N'A現場', N'', 1, 1), ('L5', 102, 1102, 22, 'K2', N'B工事', N'', 2, 1), " &
             "('L5', 103, 1103, 23, 'K1', N'C現場', N'', 3, 2), ('L5', 104, 1104, 24, 'K1', N'C現場', N'', 3, 1)")
        Exec("INSERT INTO D12_URI_BD (KAISYA_CD, DATA_NO, MEI_SEQ, GYO_SYU_FL, HENK_DATA_NO, HIN_SYU_CD, HIN_CD, HIN_NM1, KIKAKU) VALUES " &
             "('L5', 101, 1, 0, 21, 'H1', 'P2', N'投光器', N'T-1'), ('L5', 102, 1, 0, 22, 'H1', 'P1', N'発電機', N'G-1'), " &
             "('L5', 103, 1, 0, 23, 'H9', 'P9', N'燃料', N''), ('L5', 104, 1, 0, 24, 'H1', 'P3', N'足場板', N'A-1')")
    End Sub
#End Region

#Region "画面・モジュールの呼び出し"
    ''' <summary>画面を作って表示する</summary>
    Private Shared Function NewForm() As ReturnListForm
        ' DoEvents lets pending load and show messages run before the test touches any control.
        Dim frm As New ReturnListForm
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    Private Shared Function Spd(ByVal frm As ReturnListForm) As FpSpread
        Return DirectCast(Fld(frm, "spdMain"), FpSpread)
    End Function

    ''' <summary>期間 (返却日 / 配達日) を入れて集計する</summary>
    Private Shared Sub Search(ByVal frm As ReturnListForm, ByVal strFr As String, ByVal strTo As String)
        ' Fills both date boxes and then calls the click handler directly; in not-returned mode
        ' the same boxes hold the delivery dates.
        DirectCast(Fld(frm, "txtHenkYmdFr"), Control).Text = strFr
        DirectCast(Fld(frm, "txtHenkYmdTo"), Control).Text = strTo
        Invoke(frm, "btnSearch_Click", Nothing, EventArgs.Empty)
    End Sub

    ''' <summary>列 intCol の値を行ごとに並べる (合計行を除く)</summary>
    Private Shared Function Col(ByVal frm As ReturnListForm, ByVal intCol As Integer) As String
        Dim sht As SheetView = Spd(frm).ActiveSheet
        ' RowCount - 1 drops the last row, the total row; with 4 rows, only rows 0 to 2 are
        ' joined.
        Return String.Join(",", Enumerable.Range(0, sht.RowCount - 1).Select(Function(r) sht.Cells(r, intCol).Text))
    End Function

    ''' <summary>
    ''' 条件 m_Joken を初期化して帳票種別と値を入れ、返却済 (GetData_Sumi) は売上データ番号、未返却 (GetData_Zan) は出荷データ番号を並べて返す
    ''' </summary>
    Private Shared Function GetRows(ByVal intKind As Integer, ParamArray kv() As Object) As String
        Dim fiJoken As FieldInfo = m_asm.GetType("MiteRio.MDL_LU05_Main").GetField("m_Joken", C_FLAGS)
        ' The box is changed in place by the Invoke and SetValue calls below and written back at
        ' the end; if it were not written back, the module would keep its old conditions.
        Dim objJoken As ValueType = DirectCast(fiJoken.GetValue(Nothing), ValueType)   'Object だと VB が値をコピーする
        Dim t As Type = objJoken.GetType
        ' Resets the structure so values set by an earlier call or test do not carry into this
        ' one.
        t.GetMethod("Initialize").Invoke(objJoken, Nothing)
        ' Layouts 0 to 2 are the returned lists and 3 to 5 the not-returned ones; the same split
        ' chooses the query and the key column below.
        t.GetField("HenkStatus").SetValue(objJoken, intKind < 3)
        t.GetField("HenkYmdFr").SetValue(objJoken, "")
        t.GetField("HenkYmdTo").SetValue(objJoken, "")
        ' SetValue on an enum field needs a value of that enum type, hence Enum.ToObject instead
        ' of the plain integer.
        t.GetField("Report").SetValue(objJoken, [Enum].ToObject(t.GetField("Report").FieldType, intKind))
        ' kv holds name and value pairs; an odd count throws on kv(i + 1), and a misspelt field
        ' name makes GetField return Nothing.
        For i As Integer = 0 To kv.Length - 1 Step 2
            t.GetField(CStr(kv(i))).SetValue(objJoken, kv(i + 1))
        Next
        ' Called only after every field is set, so whatever SetKeys derives sees the final
        ' conditions.
        t.GetMethod("SetKeys").Invoke(objJoken, Nothing)
        fiJoken.SetValue(Nothing, objJoken)

        ' Both slots are passed by reference: the DataSet gets filled, and the string slot carries
        ' any message back; a result of 0 is treated as success.
        Dim args() As Object = {New DataSet, ""}
        Assert.Equal(0, CInt(InvokeModule(m_asm, "ReturnListQueries", If(intKind < 3, "GetData_Sumi", "GetData_Zan"), args)))
        Dim strId As String = If(intKind < 3, "URI_DATA_NO", "SYUKKA_DATA_NO")
        Return String.Join(",", DirectCast(args(0), DataSet).Tables(0).Rows.Cast(Of DataRow).Select(Function(dr) dr(strId).ToString))
    End Function
#End Region

#Region "集計"
    <Fact>
    Public Sub Search_Sumi_ListsReturnsOnSiteSheet_WithTotalRow()
        RunUi(Sub()
                  Using frm As ReturnListForm = NewForm()
                      Search(frm, D(1), D(30))
                      Assert.Equal(1, Spd(frm).ActiveSheetIndex)                 '得意先-現場・返却日順
                      ' Column 2 holds the sales data number; both K1 sites come before K2, and
                      ' within K1, A現場 comes before C現場.
                      Assert.Equal("101,104,102", Col(frm, 2))
                      Assert.Equal("A現場,C現場,B工事", Col(frm, 7))
                      Assert.Equal("2025/11/05,2025/11/03,2025/11/04", Col(frm, 8))
                      Assert.Equal("1101,1104,1102", Col(frm, 22))
                      With Spd(frm).ActiveSheet
                          ' Row 3 is the total row after the three data rows.
                          Assert.Equal("合計", .Cells(3, 7).Text)
                          ' 2 + 1 + 1 from returns 21, 24 and 22.
                          Assert.Equal(4D, CDec(.Cells(3, 13).Value))            '返却数
                          Assert.Equal(3D, CDec(.Cells(3, 15).Value))            '返却残 (0 + 1 + 2)
                      End With
                  End Using
              End Sub)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub GetData_SortsByEachLayoutsKeys()
        ' Return dates are 21:5th, 22:4th, 24:3rd, and products are P2:101, P1:102, P3:104, which
        ' gives the orders below.
        Assert.Equal("101,104,102", GetRows(0))     '得意先-現場・返却日順
        Assert.Equal("104,102,101", GetRows(1))     '返却日・得意先-現場順
        Assert.Equal("102,101,104", GetRows(2))     '商品・返却日・得意先-現場順 (販売品の返却 103 は出ない)
        ' Delivery dates are 12:2nd, 13:3rd, 15:4th; under customer-site order, K1 A現場 (15) and
        ' C現場 (13) come before K2 (12).
        Assert.Equal("15,13,12", GetRows(3))        '得意先-現場・配達日順 (返却済の 11、販売品の 14 は出ない)
        Assert.Equal("12,13,15", GetRows(4))        '配達日・得意先-現場順
        Assert.Equal("12,15,13", GetRows(5))        '商品・配達日・得意先-現場順
    End Sub

    <Fact>
    Public Sub GetData_NarrowsByEachCondition()
        ' The 4th to 5th return window leaves out 104, returned on the 3rd, and the list stays in
        ' return-date order.
        Assert.Equal("102,101", GetRows(1, "HenkYmdFr", D(4), "HenkYmdTo", D(5)))
        Assert.Equal("101", GetRows(1, "OrderNo", J(1)))
        Assert.Equal("102", GetRows(1, "TokskCd", "K2"))
        Assert.Equal("104", GetRows(1, "ProductCode", "P3"))
        ' A partial match on 現場 keeps A現場 and C現場 but not B工事.
        Assert.Equal("104,101", GetRows(1, "GenbaNm_Like", "現場"))
        ' Only shipment 12 left from S2 among the returned ones, and only its return came back to
        ' S1, so the two warehouse conditions both give 102.
        Assert.Equal("102", GetRows(1, "SoukoCd_Syukka", "S2"))
        Assert.Equal("102", GetRows(1, "SoukoCd_Henk", "S1"))
        ' The 3rd to 4th delivery window drops 12 (2nd); 14 is a sales line and never listed.
        Assert.Equal("13,15", GetRows(4, "HaitYmdFr", D(3), "HaitYmdTo", D(4)))
        Assert.Equal("13", GetRows(4, "OrderNo", J(3)))
        Assert.Equal("13,15", GetRows(4, "TokskCd", "K1"))
        Assert.Equal("15", GetRows(4, "ProductCode", "P2"))
        Assert.Equal("12", GetRows(4, "GenbaNm_Like", "工事"))
        ' 13 is the only not-returned rental shipment from S1; 12 and 15 left from S2.
        Assert.Equal("13", GetRows(4, "SoukoCd_Syukka", "S1"))
    End Sub

    <Fact>
    Public Sub GetData_Sumi_LeavesOutAnotherCompanysSalesLines()
        '会社 L6 の売上明細が L5 の売上 101・返却 21 と同じ番号を持つ
        CleanKaisya("L6", "D12_URI_BD")
        Try
            Exec("INSERT INTO D12_URI_BD (KAISYA_CD, DATA_NO, MEI_SEQ, GYO_SYU_FL, HENK_DATA_NO, HIN_SYU_CD, HIN_CD, HIN_NM1, KIKAKU) VALUES " &
                 "('L6', 101, 1, 0, 21, 'H1', 'P2', N'投光器', N'T-1')")
            ' Company L6 has a line with the same DATA_NO and HENK_DATA_NO, so the same three rows
            ' in the same order show that only L5 lines were joined.
            Assert.Equal("101,104,102", GetRows(0))
        Finally
            CleanKaisya("L6", "D12_URI_BD")
        End Try
    End Sub

    <Fact>
    Public Sub MiHenkyaku_ShowsDeliveryLayouts_EmptiesDates_LocksReturnWarehouse()
        RunUi(Sub()
                  Using frm As ReturnListForm = NewForm()
                      DirectCast(Fld(frm, "radHenkMi"), RadioButton).Checked = True
                      Dim cbo As Ctl_GcColorCombo = DirectCast(Fld(frm, "cboTyohyo"), Ctl_GcColorCombo)
                      ' Only layouts 3 to 5 stay visible; the tags hold the layout numbers.
                      Assert.Equal({3, 4, 5}, cbo.Items.Cast(Of GrapeCity.Win.Editors.ListItem).Where(Function(it) it.Visible).Select(Function(it) CInt(it.Tag)).ToArray)
                      ' Index 3 counts the hidden items as well, so it is the first visible
                      ' layout.
                      Assert.Equal(3, cbo.SelectedIndex)
                      Assert.Equal("配達日", DirectCast(Fld(frm, "lblHenkYmdTitle"), Label).Text)
                      Assert.Equal("", DirectCast(Fld(frm, "txtHenkYmdFr"), Control).Text.Trim)
                      Assert.True(DirectCast(Fld(frm, "txtSoukoCd_Henk"), Ctl_GcCdBox).ReadOnly)
                      Search(frm, "", "")
                      ' In this layout, column 3 holds the shipment number.
                      Assert.Equal("15,13,12", Col(frm, 3))
                      Assert.Equal("出荷数", Spd(frm).ActiveSheet.Columns(13).Label)
                  End Using
              End Sub)
    End Sub

    <Fact>
    Public Sub ReturnDateRangeReversed_IsRefused_NothingSearched()
        RunUi(Sub()
                  Using frm As ReturnListForm = NewForm()
                      Search(frm, D(30), D(1))
                      ' m_ds staying Nothing shows the query never ran.
                      Assert.Null(Fld(frm, "m_ds"))
                  End Using
              End Sub)
        ' Exactly one message is raised.
        Assert.Equal({"返却日の範囲指定が不正です"}, Messages.ToArray)
    End Sub
#End Region

#Region "他プログラム起動・印刷・設定"
    <Fact>
    Public Sub DoubleClick_StartsSalesOrOrderEntry_WithSevenArguments()
        For Each strExe As String In {"FkHb_D11", "FkHb_D06"}
            ' Each fake launcher is a shell script that writes its arguments, one per line, to a
            ' .txt file of the same name; this needs a chmod command on the host.
            File.WriteAllText(Path.Combine(m_strWork, strExe & ".exe"), "#!/bin/sh" & vbLf & "printf '%s\n' ""$@"" > """ & Path.Combine(m_strWork, strExe & ".txt") & """" & vbLf)
            Process.Start("chmod", "+x """ & Path.Combine(m_strWork, strExe & ".exe") & """").WaitForExit()
        Next
        ' Points the launcher at the work folder, where the fake programs were just written.
        gstrExeDirNm = m_strWork
        RunUi(Sub()
                  Using frm As ReturnListForm = NewForm()
                      ' Row 0, column 5, left button, not a header cell; the same arguments are
                      ' reused for both searches.
                      Dim e As New CellClickEventArgs(Nothing, 0, 5, 0, 0, MouseButtons.Left, False, False)
                      Search(frm, D(1), D(30))
                      ' Row 0 of the returned list is sales 101, so FkHb_D11 gets 101; in
                      ' not-returned mode, row 0 is shipment 15 of order 1, so FkHb_D06 gets 1.
                      Invoke(frm, "spdMain_CellDoubleClick", frm, e)
                      DirectCast(Fld(frm, "radHenkMi"), RadioButton).Checked = True
                      Search(frm, "", "")
                      Invoke(frm, "spdMain_CellDoubleClick", frm, e)
                      ' The form must be enabled again after both launches.
                      Assert.True(frm.Enabled)
                  End Using
              End Sub)
        ' The first six arguments are the same for both programs; only the seventh, the data
        ' number, differs.
        Dim strHead As String = "L5,9999," & gstrTanmatu & "," & gstrTanmatuName & ",0,即時修正,"
        Assert.Equal(strHead & "101", String.Join(",", File.ReadAllLines(Path.Combine(m_strWork, "FkHb_D11.txt"))))
        Assert.Equal(strHead & "1", String.Join(",", File.ReadAllLines(Path.Combine(m_strWork, "FkHb_D06.txt"))))
        ' The D06 launch leaves a row for company L5 in the active program table with a handle of
        ' 0.
        Assert.Equal("0", Scalar("SELECT HWND FROM C14_ACTIVE_PG WHERE KAISYA_CD = 'L5' AND PG_ID = 'D06'"))
    End Sub

    <Fact>
    Public Sub DoubleClickOnColumnHeader_StartsNothing()
        File.WriteAllText(Path.Combine(m_strWork, "FkHb_D11.exe"), "#!/bin/sh" & vbLf & "printf '%s\n' ""$@"" > """ & Path.Combine(m_strWork, "FkHb_D11.txt") & """" & vbLf)
        Process.Start("chmod", "+x """ & Path.Combine(m_strWork, "FkHb_D11.exe") & """").WaitForExit()
        gstrExeDirNm = m_strWork
        RunUi(Sub()
                  Using frm As ReturnListForm = NewForm()
                      Search(frm, D(1), D(30))
                      ' The True in the column header slot marks a header cell, which must launch
                      ' nothing.
                      Invoke(frm, "spdMain_CellDoubleClick", frm, New CellClickEventArgs(Nothing, 0, 5, 0, 0, MouseButtons.Left, True, False))
                      Assert.True(frm.Enabled)
                  End Using
              End Sub)
        ' Gives any wrongly launched script time to write its file before checking that the file
        ' is absent.
        Threading.Thread.Sleep(500)
        Assert.False(File.Exists(Path.Combine(m_strWork, "FkHb_D11.txt")))
        Assert.Equal("0", Scalar("SELECT COUNT(*) FROM C14_ACTIVE_PG WHERE KAISYA_CD = 'L5' AND PG_ID = 'D11'"))
    End Sub

    <Fact>
    Public Sub F10_FillsLayoutSheet_RuledRows_AndConditionHeader()
        RunUi(Sub()
                  Using frm As ReturnListForm = NewForm()
                      ' Preview is switched off, so F10 goes straight to output.
                      DirectCast(Fld(frm, "chkPreview"), CheckBox).Checked = False
                      Search(frm, D(1), D(30))
                      Invoke(frm, "SubF10Syori")
                  End Using
              End Sub)
        ' Every message must be the no-printer notice, yet the workbook is still expected in the
        ' work folder.
        Assert.All(Messages, Sub(m) Assert.StartsWith("印刷できるプリンタが無いため", m))
        Using wb As New XLWorkbook(Path.Combine(m_strWork, "返却一覧表.xlsx"))
            Dim ws As IXLWorksheet = wb.Worksheet("返却一覧表_現場順_返却済")
            Assert.Equal("返 却 一 覧 表", ws.Cell("B1").GetString)
            Assert.StartsWith("得意先-現場・返却日順 返却日:2025/11/01～2025/11/30", ws.Cell("B3").GetString)
            ' Sheet rows 8 to 10 hold the three data rows in the same order as the screen.
            Dim fnCol As Func(Of String, String) = Function(c) String.Join(",", {8, 9, 10}.Select(Function(r) ws.Cell(c & r).GetString))
            Assert.Equal("K1,K1,K2", fnCol("B"))
            Assert.Equal("A現場,C現場,B工事", fnCol("D"))
            Assert.Equal("2025/11/05,2025/11/03,2025/11/04", fnCol("E"))
            ' Returned counts for returns 21, 24 and 22.
            Assert.Equal("2,1,1", fnCol("J"))
            Assert.Equal("1101,1104,1102", fnCol("S"))
            ' The three data rows are ruled from the top of B8 down to the bottom of S10, and row
            ' 11 stays empty.
            Assert.Equal(XLBorderStyleValues.Thin, ws.Cell("B8").Style.Border.TopBorder)
            Assert.Equal(XLBorderStyleValues.Thin, ws.Cell("S10").Style.Border.BottomBorder)
            Assert.Equal("", ws.Cell("B11").GetString)
        End Using
    End Sub

    <Fact>
    Public Sub Syosai_OkSavesPrinterAndSearches_CancelChangesNothing()
        Dim blnOk As Boolean = False
        Dim strPrinter As String = ""
        ' Runs when the detail dialog opens: it picks the first printer and then presses OK or
        ' Cancel depending on blnOk.
        OnDialog = Sub(frm)
                       Dim cbo As Ctl_GcColorCombo = DirectCast(Fld(frm, "cboPrinter"), Ctl_GcColorCombo)
                       cbo.SelectedIndex = 0
                       strPrinter = cbo.SelectedItem.Text
                       Invoke(frm, If(blnOk, "btnOk_Click", "btnCancel_Click"), Nothing, EventArgs.Empty)
                   End Sub
        RunUi(Sub()
                  Using frm As ReturnListForm = NewForm()
                      DirectCast(Fld(frm, "txtHenkYmdFr"), Control).Text = D(1)
                      DirectCast(Fld(frm, "txtHenkYmdTo"), Control).Text = D(30)
                      Invoke(frm, "btnSyosai_Click", Nothing, EventArgs.Empty)
                      ' After Cancel, no search has run and no settings file has been written.
                      Assert.Null(Fld(frm, "m_ds"))
                      Assert.False(File.Exists(gstrMyPgIniFullPath))
                      blnOk = True
                      Invoke(frm, "btnSyosai_Click", Nothing, EventArgs.Empty)
                      ' After OK, the search runs: three data rows plus the total row.
                      Assert.Equal(4, Spd(frm).ActiveSheet.RowCount)
                  End Using
              End Sub)
        Dim strVal As String = ""
        Com05_IniGet(gstrMyPgIniFullPath, "FRM_LU05_001", "ZenkaiPrinterName", strVal)
        ' A non-empty name shows the dialog listed at least one printer, so the saved value is
        ' meaningful.
        Assert.NotEqual("", strPrinter)
        Assert.Equal(strPrinter, strVal)
    End Sub

    <Fact>
    Public Sub WindowSizeAndPreview_ComeBackAtNextStart()
        RunUi(Sub()
                  Using frm As ReturnListForm = NewForm()
                      ' The bounds and preview state set here are written on Close and must come
                      ' back in the next instance.
                      frm.Bounds = New Rectangle(40, 30, 1000, 640)
                      DirectCast(Fld(frm, "chkPreview"), CheckBox).Checked = False
                      frm.Close()
                  End Using
                  Using frm As ReturnListForm = NewForm()
                      Assert.Equal(New Rectangle(40, 30, 1000, 640), frm.Bounds)
                      Assert.False(DirectCast(Fld(frm, "chkPreview"), CheckBox).Checked)
                  End Using
              End Sub)
    End Sub
#End Region

End Class
