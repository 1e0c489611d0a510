'------------------------------------------------------------------------------------------------------------
' LG02 入出荷予定表 のテスト : SQL Server の代わり (scripts/start-db.sh で起動) に接続して行う。
'   テスト用の会社コード L2 の行だけを使う。画面はテスト用の STA スレッドで動かし、
'   出たメッセージボックスは文言を記録して閉じる (Yes/No は AnswerYesNo で答える)。
'------------------------------------------------------------------------------------------------------------
Imports System.IO
Imports ClosedXML.Excel

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Tests the inbound/outbound schedule screen and its module against a live SQL Server database,
''' touching only rows whose company code is L2. Each test runs in a new instance: the constructor
''' sets the shared globals, opens the shared connection on first use, deletes and reseeds the L2
''' rows, and Dispose deletes them again and removes a per-instance temp folder. Module tests reach
''' private members by reflection: SetJoken fills the search condition, while GetRows and UpdateUnso
''' call module functions and read back their results. Screen tests build the form inside RunUi and
''' fire handlers by name through Invoke. They then assert the recorded message texts, grid cells,
''' written workbooks and ini values.
''' </summary>
Public Class LG02Tests
    Implements IDisposable

    ''' <summary>
    ''' Company code used by every seeded row and by every DELETE in Clean, so the tests never read
    ''' or remove other companies' data.
    ''' </summary>
    Private Const C_KAI As String = "L2"
    ''' <summary>
    ''' Assembly holding the screen, used for reflection lookups of the module types MDL_LG02_001
    ''' and MDL_LG02_Main and their private members.
    ''' </summary>
    Private Shared ReadOnly m_asm As Assembly = GetType(FRM_LG02_001).Assembly
    ''' <summary>
    ''' Search period start, tomorrow as yyyyMMdd. It is computed once per test run, so every test
    ''' and every seeded HAIT_YMD agree on the same day.
    ''' </summary>
    Private Shared ReadOnly m_d1 As String = Today.AddDays(1).ToString("yyyyMMdd")
    Private Shared ReadOnly m_d2 As String = Today.AddDays(2).ToString("yyyyMMdd")

    ''' <summary>
    ''' Per-instance working folder with a GUID suffix. It holds the ini file, the temp output
    ''' workbooks and the launched script, so no file is left over between tests.
    ''' </summary>
    Private ReadOnly m_strWork As String = Path.Combine(Path.GetTempPath(), "LG02Tests_" & Guid.NewGuid.ToString("N"))

#Region "準備・後始末"
    ''' <summary>
    ''' The program id is set before FK01_Initialize runs. Messages and OnDialog are reset so that
    ''' no recorded text or dialog handler leaks in from an earlier test. AnswerYesNo defaults to
    ''' Yes, so any confirmation question is accepted.
    ''' </summary>
    Public Sub New()
        Dim strErr As String = ""
        gstrPgID = "LG02"
        Assert.True(FK01_Initialize(False, strErr) = 0, strErr)
        Messages.Clear()
        OnDialog = Nothing
        AnswerYesNo = DialogResult.Yes
        gstrPgNm = "入出荷予定表"
        gstrKaiCd = C_KAI
        gstrInpMan = "9999"
        gstrTanmatu = "LG02TEST"
        gstrTanmatuName = "端末テスト"
        Directory.CreateDirectory(m_strWork)
        ' Pointing the ini path into the fresh folder means every test starts with no saved window
        ' size, printers or Excel folder. The Syosai test relies on this to check that Cancel
        ' creates no file.
        gstrMyPgIniFullPath = Path.Combine(m_strWork, "FkHb_LG02.ini")
        gstrMyTmpDirNm = m_strWork
        ' The connection is shared across tests and opened only once. The server address comes
        ' from MITERIO_SQL_SERVER, falling back to the local loopback address.
        If gcnnMain Is Nothing Then
            gcnnMain = New Com01
            Assert.True(gcnnMain.Open(If(Environment.GetEnvironmentVariable("MITERIO_SQL_SERVER"), "127.0.0.1"), "MiteRio", "sa", "MiteRio", strErr) = 0, strErr)
        End If
        ' Clean runs before Seed so that rows left behind by an aborted earlier run cannot create
        ' duplicate keys.
        Clean()
        Seed()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Removes the L2 rows before deleting the folder. Any failure to delete the folder, for
        ' example a file still held open, is swallowed so cleanup cannot fail the test.
        Clean()
        Try
            Directory.Delete(m_strWork, True)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Every table the tests read or write is listed here. These include the permission table C13,
    ''' the active-program table C14 and the operation log C16, so rows inserted by the tests and
    ''' log lines written by the screen are removed too.
    ''' </summary>
    Private Shared Sub Clean()
        For Each strTbl As String In {"D06_JYU_HD", "D07_JYU_BD", "D08_JYU_SYUKKA", "D13_URI_HENKYAK", "M29_TANTO", "M32_TOKSK", "M33_GENBA",
                                      "M37_HAIHEN", "M42_SIRSK", "M50_SOUKO", "M62_HIN_SYU", "C13_KENGEN", "C14_ACTIVE_PG", "C16_OPELOG"}
            gcnnMain.RunSql("DELETE FROM " & strTbl & " WHERE KAISYA_CD = '" & C_KAI & "'")
        Next
    End Sub

    ''' <summary>
    ''' 受注 9001 (A現場) : 明細1 運送会社(2000)・担当 T02・倉庫 S1、明細2 配送(1)・担当 T01・倉庫 S2 で翌々日に返却(引取は運送会社)
    ''' 受注 9002 (B工事) : 明細1 引取(0)・担当なし・倉庫 S1　　受注 9003 : 期間外
    ''' 配送、引取のみ (配達・返却区分 2000) は 9001 明細1 の出庫と明細2 の入庫。
    ''' </summary>
    Private Shared Sub Seed()
        ' Seeds two staff members. The grid shows the short names (T01 → 山田, T02 → 鈴木), while the
        ' printed lists show the full names.
        Exec("INSERT INTO M29_TANTO (KAISYA_CD, TAN_CD, TAN_NM, TAN_RM, SIYO_KBN) VALUES ('L2', 'T01', N'山田太郎', N'山田', 1), ('L2', 'T02', N'鈴木次郎', N'鈴木', 1)")
        ' Seeds the delivery/return kinds. HAIHEN_FL 0 rows are delivery kinds and HAIHEN_FL 1 is
        ' the return kind. Code 2000 appears under both flags, which is the value the "delivery
        ' only" filters pick up.
        Exec("INSERT INTO M37_HAIHEN (KAISYA_CD, HAIHEN_FL, HAIHEN_CD, HAIHEN_NM) VALUES ('L2', 0, '2000', N'運送会社'), ('L2', 0, '1', N'配送'), ('L2', 0, '0', N'引取'), ('L2', 1, '2000', N'運送会社')")
        Exec("INSERT INTO M50_SOUKO (KAISYA_CD, SOUKO_CD, SOUKO_RM) VALUES ('L2', 'S1', N'本社倉庫'), ('L2', 'S2', N'第二倉庫')")
        Exec("INSERT INTO M62_HIN_SYU (KAISYA_CD, HIN_SYU_CD, HIN_SYU_RM, HIN_SYU_UTIWAKE_FL) VALUES ('L2', 'H1', N'レンタル', 0)")
        Exec("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TELNO) VALUES ('L2', 'K1', '03-1111-1111'), ('L2', 'K2', '03-2222-2222')")
        Exec("INSERT INTO M33_GENBA (KAISYA_CD, TOKSK_CD, GENBA_CD, ADR1, ADR2) VALUES ('L2', 'K1', 'G1', N'東京都港区', N'1-2-3')")
        ' Two orders fall on the start day. Order 9003 falls 30 days out, so every search in these
        ' tests leaves it out. Order 9002 has an empty address, which the map test uses for the
        ' site-name fallback.
        Exec("INSERT INTO D06_JYU_HD (KAISYA_CD, JDATA_NO, JYU_NO, TOKSK_CD, TOKSK_NM1, TOKSK_NM2, GENBA_CD, GENBA_NM1, GENBA_NM2, TELNO, ADR1, ADR2, HAIT_YMD, HAIT_TIME) VALUES " &
             "('L2', 9001, '90001', 'K1', N'A商事', N'', 'G1', N'A現場', N'', '090-1', N'東京都港区', N'1-2-3', '" & m_d1 & "', '09:00'), " &
             "('L2', 9002, '90002', 'K2', N'B建設', N'', 'G2', N'B工事', N'', '090-2', N'', N'', '" & m_d1 & "', '13:00'), " &
             "('L2', 9003, '90003', 'K2', N'B建設', N'', 'G2', N'B工事', N'', '090-2', N'', N'', '" & Today.AddDays(30).ToString("yyyyMMdd") & "', '10:00')")
        Exec("INSERT INTO D07_JYU_BD (KAISYA_CD, JDATA_NO, JMEI_SEQ, GYO_SYU_FL, LINE_NO, DENKU_CD, HIN_NM1, KIKAKU, SUR, HIN_SYU_CD, HENK_YMD, BIKOU, SYUKKA_FL, " &
             "HAIT_KBN, HENK_KBN, SOUKO_CD, SIRSK_CD, UNSO_SYUKKA_TAN_CD, UNSO_SYUKKA_MEMO, UNSO_NYUUKA_TAN_CD, UNSO_NYUUKA_MEMO, UNSO_NYUUKA_TIME) VALUES " &
             "('L2', 9001, 1, 0, 1, '410', N'発電機', N'5kVA', 2, 'H1', '', N'', 0, '2000', '', 'S1', '', 'T02', N'', '', N'', ''), " &
             "('L2', 9001, 2, 0, 2, '410', N'投光器', N'LED', 4, 'H1', '" & m_d2 & "', N'', 1, '1', '2000', 'S2', '', 'T01', N'', 'T01', N'', '16:00'), " &
             "('L2', 9002, 1, 0, 1, '420', N'足場板', N'4m', 10, 'H1', '', N'', 0, '0', '', 'S1', '', '', N'', '', N'', ''), " &
             "('L2', 9003, 1, 0, 1, '410', N'発電機', N'5kVA', 1, 'H1', '', N'', 0, '2000', '', 'S1', '', '', N'', '', N'', '')")
    End Sub


    ''' <summary>
    ''' Returns the first column of the first row as text. It fails the test with the error message
    ''' and the SQL text when the query does not return 0. An empty result throws on Rows(0).
    ''' </summary>
    Private Shared Function Scalar(ByVal strSql As String) As String
        Dim ds As New DataSet
        Assert.True(gcnnMain.ExecuteAdapter(strSql, ds, "W") = 0, gcnnMain.ErrMsg & vbCrLf & strSql)
        Return ds.Tables("W").Rows(0)(0).ToString
    End Function
#End Region

#Region "画面・モジュールの呼び出し"
    ''' <summary>画面を作って表示する</summary>
    Private Shared Function NewList() As FRM_LG02_001
        Dim frm As New FRM_LG02_001
        frm.Show()
        ' Lets the form's Load and Shown handlers run, restoring settings and the initial grid,
        ' before the test touches any controls.
        Application.DoEvents()
        Return frm
    End Function

    Private Shared Function Sheet(ByVal frm As FRM_LG02_001) As FarPoint.Win.Spread.SheetView
        Return DirectCast(Fld(frm, "spd1_Sheet1"), FarPoint.Win.Spread.SheetView)
    End Function

    ''' <summary>MDL_LG02_001 の関数を呼ぶ (ByRef の戻りは args に入る)</summary>
    Private Shared Function Mdl(ByVal strNm As String, ByVal args() As Object) As Integer
        ' Calls a static module function by name. Reflection writes ByRef parameters back into the
        ' args array, which is how callers read the error message from args(0) or args(1).
        Return CInt(m_asm.GetType("MiteRio.MDL_LG02_001").GetMethod(strNm, C_FLAGS).Invoke(Nothing, args))
    End Function

    ''' <summary>検索条件 m_Joken を初期化し、期間 d1～d2 と指定の値にする</summary>
    Private Shared Sub SetJoken(ByVal dicVal As Dictionary(Of String, Object))
        Dim fiJoken As FieldInfo = m_asm.GetType("MiteRio.MDL_LG02_Main").GetField("m_Joken", C_FLAGS)
        ' DirectCast to ValueType boxes the structure once, so Initialize, SetKikanFr and
        ' SetKikanTo all change that single box. That box is written back at the end. Calling
        ' through a plain copy would lose the changes.
        Dim objJoken As ValueType = DirectCast(fiJoken.GetValue(Nothing), ValueType)   'Object だと VB が値をコピーする
        objJoken.GetType.GetMethod("Initialize").Invoke(objJoken, Nothing)
        objJoken.GetType.GetMethod("SetKikanFr").Invoke(objJoken, {m_d1})
        objJoken.GetType.GetMethod("SetKikanTo").Invoke(objJoken, {m_d2})
        ' Default sort keys: only the second slot is used, sorting by the outgoing/incoming kind.
        ' Callers may pass "Key" in dicVal to replace the whole array.
        objJoken.GetType.GetField("Key").SetValue(objJoken, New String() {"", "OUT_IN", "", ""})
        ' Each dictionary key must name a public field of the condition structure. An unknown name
        ' makes GetField return Nothing, and SetValue then throws.
        For Each kv In dicVal
            objJoken.GetType.GetField(kv.Key).SetValue(objJoken, kv.Value)
        Next
        fiJoken.SetValue(Nothing, objJoken)
    End Sub

    ''' <summary>GetData を呼び、並んだ行を "出/入:受注データ番号-明細SEQ" で返す</summary>
    Private Shared Function GetRows(ByVal dicVal As Dictionary(Of String, Object)) As String
        Dim args() As Object = {""}
        SetJoken(dicVal)
        ' Resets the module field m_ds to Nothing before each call, so GetData starts without a
        ' DataSet left by an earlier call.
        m_asm.GetType("MiteRio.MDL_LG02_001").GetField("m_ds", C_FLAGS).SetValue(Nothing, Nothing)
        Assert.True(Mdl("GetData", args) = 0, CStr(args(0)))
        Dim dt As DataTable = DirectCast(m_asm.GetType("MiteRio.MDL_LG02_001").GetField("m_allData", C_FLAGS).GetValue(Nothing), DataTable)
        ' Joins the rows in m_allData order into a string such as "出:9001-1,入:9001-2". One string
        ' comparison then checks both which rows were chosen and their order.
        Return String.Join(",", dt.Rows.Cast(Of DataRow).Select(Function(dr) dr("OUT_IN_NM").ToString & ":" & dr("JDATA_NO").ToString & "-" & dr("JMEI_SEQ").ToString))
    End Function

    Private Shared Function Jk(ParamArray kv() As Object) As Dictionary(Of String, Object)
        Dim dic As New Dictionary(Of String, Object)
        ' Reads the arguments as name/value pairs. An odd count throws on kv(i + 1). No arguments
        ' give an empty dictionary, which keeps the defaults set by SetJoken.
        For i As Integer = 0 To kv.Length - 1 Step 2
            dic(CStr(kv(i))) = kv(i + 1)
        Next
        Return dic
    End Function

    ''' <summary>画面で検索する</summary>
    Private Shared Sub Search(ByVal frm As FRM_LG02_001)
        ' Fills the period text boxes with d1 to d2, then fires the search button handler
        ' directly, as a click would.
        DirectCast(Fld(frm, "txtKikanFr"), Control).Text = m_d1
        DirectCast(Fld(frm, "txtKikanTo"), Control).Text = m_d2
        Invoke(frm, "btnSearch_Click", Nothing, EventArgs.Empty)
    End Sub
#End Region

#Region "検索"
    <Fact>
    Public Sub Search_ListsOutAndInRows_UnderDateHeaders()
        RunUi(Sub()
                  Using frm As FRM_LG02_001 = NewList()
                      Search(frm)
                      Assert.Empty(Messages)
                      Dim sh As FarPoint.Win.Spread.SheetView = Sheet(frm)
                      Dim lst As New List(Of String)
                      For intRow As Integer = 0 To sh.RowCount - 1
                          ' Rows with an empty column 5 are date headers and are written as
                          ' "[date]" from column 4. Other rows join columns 5, 11 and 15, for
                          ' example 出 + 90001 + 発電機 gives "出90001発電機".
                          lst.Add(If(sh.Cells(intRow, 5).Text = "", "[" & sh.Cells(intRow, 4).Text & "]", sh.Cells(intRow, 5).Text & sh.Cells(intRow, 11).Text & sh.Cells(intRow, 15).Text))
                      Next
                      ' Expected layout: header d1, three outgoing rows (9001-1, 9001-2, 9002-1),
                      ' header d2, and one incoming row. That makes six grid rows, and order 9003
                      ' does not appear.
                      Assert.Equal("[" & Com06_DayFmt(m_d1) & "],出90001発電機,出90001投光器,出90002足場板,[" & Com06_DayFmt(m_d2) & "],入90001投光器", String.Join(",", lst))
                      ' Row 1 is 9001-1, whose outgoing staff is T02, so the staff column shows
                      ' the short name 鈴木. Row 5 is the incoming 9001-2, showing its time 16:00 in
                      ' column 7.
                      Assert.Equal("鈴木", sh.Cells(1, 9).Text)
                      Assert.Equal("16:00", sh.Cells(5, 7).Text)
                  End Using
              End Sub)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub GetData_SortsByKeys()
        Assert.Equal("出:9001-1,出:9001-2,出:9002-1,入:9001-2", GetRows(Jk()))
        Assert.Equal("出:9002-1,出:9001-2,出:9001-1,入:9001-2", GetRows(Jk("Key", New String() {"", "UNSO_TAN_CD", "", ""})))
        Assert.Equal("出:9001-2,出:9001-1,出:9002-1,入:9001-2", GetRows(Jk("Key", New String() {"", "GENBA_NM", "UNSO_TAN_CD", ""})))
    End Sub

    <Fact>
    Public Sub GetData_Filters()
        ' T01 is the outgoing and incoming staff only on 9001-2, and S2 is only its warehouse, so
        ' both filters return its two rows. 工事 matches only B工事, and 9003 falls outside the
        ' period. The delivery-only flag keeps the outgoing 9001-1 (kind 2000) and the incoming
        ' 9001-2 (return kind 2000).
        Assert.Equal("出:9001-2,入:9001-2", GetRows(Jk("unsoTanCd", "T01")))
        Assert.Equal("出:9002-1", GetRows(Jk("GenbaNm_Like", "工事")))
        Assert.Equal("出:9001-2,入:9001-2", GetRows(Jk("SoukoCd", "S2")))
        Assert.Equal("出:9001-1,入:9001-2", GetRows(Jk("chkGetHaisoOnly", True)))
        Assert.Equal("入:9001-2", GetRows(Jk("chkGetOut", False)))
        Assert.Equal("出:9001-1,出:9001-2,出:9002-1", GetRows(Jk("chkGetIn", False)))
    End Sub

    <Fact>
    Public Sub Search_BadRange_And_NoDirection_AreRefused()
        RunUi(Sub()
                  Using frm As FRM_LG02_001 = NewList()
                      ' The grid's row count at startup is kept so the test can show that neither
                      ' refused search changed the grid.
                      Dim intRows As Integer = Sheet(frm).RowCount
                      ' The start date comes after the end date, giving the first refusal message.
                      ' The second attempt restores the range but clears both direction checks,
                      ' giving the second message.
                      DirectCast(Fld(frm, "txtKikanFr"), Control).Text = m_d2
                      DirectCast(Fld(frm, "txtKikanTo"), Control).Text = m_d1
                      Invoke(frm, "btnSearch_Click", Nothing, EventArgs.Empty)

                      DirectCast(Fld(frm, "txtKikanTo"), Control).Text = m_d2
                      DirectCast(Fld(frm, "chkGetOut"), CheckBox).Checked = False
                      DirectCast(Fld(frm, "chkGetIn"), CheckBox).Checked = False
                      Invoke(frm, "btnSearch_Click", Nothing, EventArgs.Empty)
                      Assert.Equal(intRows, Sheet(frm).RowCount)
                  End Using
              End Sub)
        Assert.Equal({"期間の範囲指定が不正です", "出庫と入庫はどちらか１つ以上チェックを付けてください"}, Messages.ToArray)
    End Sub

    <Fact>
    Public Sub Syosai_OkSavesPrintersAndSearches_CancelChangesNothing()
        Dim blnOk As Boolean = False
        ' Handles the detail-settings dialog when it opens. It adds a printer named Printer0 or
        ' Printer1 to each combo, selects it, then presses OK or Cancel depending on blnOk at that
        ' moment.
        OnDialog = Sub(frm)
                         For Each strCbo As String In {"cboPrinter0", "cboPrinter1"}
                             Dim cbo As Ctl_GcColorCombo = DirectCast(Fld(frm, strCbo), Ctl_GcColorCombo)
                             cbo.AddList("Printer" & strCbo.Last, "Printer" & strCbo.Last)
                             cbo.SelectedIndex = cbo.Items.Count - 1
                         Next
                         Invoke(frm, If(blnOk, "btnOk_Click", "btnCancel_Click"), Nothing, EventArgs.Empty)
                     End Sub
        RunUi(Sub()
                  Using frm As FRM_LG02_001 = NewList()
                      Dim intRows As Integer = Sheet(frm).RowCount
                      DirectCast(Fld(frm, "txtKikanFr"), Control).Text = m_d1
                      DirectCast(Fld(frm, "txtKikanTo"), Control).Text = m_d2
                      ' First pass with Cancel: the grid is unchanged and no ini file is written.
                      ' Second pass with OK: the grid holds six rows, proving OK also runs the
                      ' search, and both printer names are saved.
                      Invoke(frm, "btnSyosai_Click", Nothing, EventArgs.Empty)
                      Assert.Equal(intRows, Sheet(frm).RowCount)
                      Assert.False(File.Exists(gstrMyPgIniFullPath))

                      blnOk = True
                      Invoke(frm, "btnSyosai_Click", Nothing, EventArgs.Empty)
                      Assert.Equal(6, Sheet(frm).RowCount)
                  End Using
              End Sub)
        Dim strVal As String = ""
        Com05_IniGet(gstrMyPgIniFullPath, "FRM_LG02_001", "ZenkaiPrinterName0", strVal)
        Assert.Equal("Printer0", strVal)
        Com05_IniGet(gstrMyPgIniFullPath, "FRM_LG02_001", "ZenkaiPrinterName1", strVal)
        Assert.Equal("Printer1", strVal)
    End Sub

    <Fact>
    Public Sub WindowSizeAndChecks_ComeBackAtNextStart()
        RunUi(Sub()
                  Using frm As FRM_LG02_001 = NewList()
                      ' Sets a non-default size and clears two checks, then closes the form. The
                      ' size and checks are restored by the next form, while its position is not
                      ' asserted.
                      frm.Bounds = New Rectangle(40, 30, 1000, 640)
                      DirectCast(Fld(frm, "chkPreview"), CheckBox).Checked = False
                      DirectCast(Fld(frm, "chkPrintHaisoOnly"), CheckBox).Checked = False
                      frm.Close()
                  End Using
                  Using frm As FRM_LG02_001 = NewList()
                      Assert.Equal(New Size(1000, 640), frm.Size)
                      Assert.False(DirectCast(Fld(frm, "chkPreview"), CheckBox).Checked)
                      Assert.False(DirectCast(Fld(frm, "chkPrintHaisoOnly"), CheckBox).Checked)
                  End Using
              End Sub)
    End Sub

    <Fact>
    Public Sub Tizu_PutsSiteAddressInMapUrl_OrRefusesBlankRow()
        RunUi(Sub()
                  Using frm As FRM_LG02_001 = NewList()
                      Search(frm)
                      ' Row 0 is a date header, so the first click gives the blank-row message.
                      ' Row 1 (9001-1) maps its address 東京都港区 + 1-2-3. Row 3 (9002-1) has no
                      ' address, so it falls back to the site name B工事.
                      Sheet(frm).SetActiveCell(0, 5)
                      Invoke(frm, "btnTizu_Click", Nothing, EventArgs.Empty)
                      Sheet(frm).SetActiveCell(1, 5)
                      Invoke(frm, "btnTizu_Click", Nothing, EventArgs.Empty)
                      Sheet(frm).SetActiveCell(3, 5)
                      Invoke(frm, "btnTizu_Click", Nothing, EventArgs.Empty)
                  End Using
              End Sub)
        Assert.Equal("現在選択されている行は現場住所、現場名が空白のため表示できません", Messages(0))
        Dim ds As New DataSet
        ' Reads the URLs from the operation log rather than from a browser. It takes each SYORI
        ' text from "http" on, ordered by log time, so the two entries come out in click order.
        gcnnMain.ExecuteAdapter("SELECT SYORI FROM C16_OPELOG WHERE KAISYA_CD = 'L2' AND SYORI LIKE '地図表示%' ORDER BY LOG_YMD", ds, "W")
        Assert.Equal({"http://maps.google.co.jp/maps?hl=ja&q=" & Web.HttpUtility.UrlEncode("東京都港区1-2-3") & "&lr=lang_ja&um=1&ie=UTF-8&sa=N&tab=wl&z=15",
                      "http://maps.google.co.jp/maps?hl=ja&q=" & Web.HttpUtility.UrlEncode("B工事") & "&lr=lang_ja&um=1&ie=UTF-8&sa=N&tab=wl&z=15"},
                     ds.Tables("W").Rows.Cast(Of DataRow).Select(Function(dr) CStr(dr(0)).Substring(CStr(dr(0)).IndexOf("http"))).ToArray)
    End Sub

    <Fact>
    Public Sub DoubleClick_StartsOrderEntry_WithSevenArguments_OnlyWithRights()
        Dim strArgs As String = Path.Combine(m_strWork, "args.txt")
        ' Writes a shell script under the program name the form starts. The script prints each
        ' argument on its own line into args.txt, so the test can read exactly what was passed.
        File.WriteAllText(Path.Combine(m_strWork, "FkHb_D06.exe"), "#!/bin/sh" & vbLf & "printf '%s\n' ""$@"" > """ & strArgs & """" & vbLf)
        Process.Start("chmod", "+x """ & Path.Combine(m_strWork, "FkHb_D06.exe") & """").WaitForExit()
        gstrExeDirNm = m_strWork
        ' A permission row for T01 on D06 with KYOKA_KBN 0. While the inputter is T01 the
        ' double-click must not start the program, as the missing args file shows. Inputter 9999
        ' has no row and does start it.
        Exec("INSERT INTO C13_KENGEN (KAISYA_CD, TAN_CD, PG_ID, KYOKA_KBN) VALUES ('L2', 'T01', 'D06', 0)")
        RunUi(Sub()
                  Using frm As FRM_LG02_001 = NewList()
                      Search(frm)
                      ' The double-click event targets row 1, column 5, which is outgoing 9001-1,
                      ' so order number 9001 becomes the last argument.
                      Dim e As New FarPoint.Win.Spread.CellClickEventArgs(Nothing, 1, 5, 0, 0, MouseButtons.Left, False, False)
                      gstrInpMan = "T01"
                      Invoke(frm, "spdSub_CellDoubleClick", frm, e)
                      Assert.False(File.Exists(strArgs))
                      gstrInpMan = "9999"
                      Invoke(frm, "spdSub_CellDoubleClick", frm, e)
                      Assert.True(frm.Enabled)
                  End Using
              End Sub)
        ' Waits for the started script to finish writing the file before reading it.
        Threading.Thread.Sleep(500)
        ' Expected arguments: company, inputter, terminal id, terminal name, 0, the immediate-edit
        ' mode text, and the order data number.
        Assert.Equal({"L2", "9999", "LG02TEST", "端末テスト", "0", "即時修正", "9001"}, File.ReadAllLines(strArgs))
        ' After the start, D06 is recorded as active with HWND 0.
        Assert.Equal("0", Scalar("SELECT HWND FROM C14_ACTIVE_PG WHERE KAISYA_CD = 'L2' AND PG_ID = 'D06'"))
    End Sub
#End Region

#Region "運送情報の更新"
    ''' <summary>
    ''' Builds one boxed JyuUnso structure and fills its fields by name. OUT_IN 0 means an outgoing
    ''' row and 1 an incoming row; the field values follow from the Update test's results.
    ''' </summary>
    Private Shared Function Unso(ByVal intJData As Integer, ByVal intSeq As Integer, ByVal intOutIn As Integer, ByVal strTan As String, ByVal strMemo As String, ByVal strTime As String) As Object
        Dim obj As ValueType = DirectCast(Activator.CreateInstance(m_asm.GetType("MiteRio.MDL_LG02_001+JyuUnso")), ValueType)
        For Each kv In Jk("JDATA_NO", intJData, "JMEI_SEQ", intSeq, "OUT_IN", intOutIn, "UNSO_TAN_CD", strTan, "UNSO_MEMO", strMemo, "UNSO_NYUUKA_TIME", strTime)
            obj.GetType.GetField(kv.Key).SetValue(obj, kv.Value)
        Next
        Return obj
    End Function

    Private Shared Function UpdateUnso(ParamArray objItems() As Object) As Object()
        ' The module function needs a List of the real nested type, so the list type is built at
        ' run time with MakeGenericType and filled through IList.
        Dim lst As IList = DirectCast(Activator.CreateInstance(GetType(List(Of )).MakeGenericType(m_asm.GetType("MiteRio.MDL_LG02_001+JyuUnso"))), IList)
        For Each obj In objItems
            lst.Add(obj)
        Next
        Dim args() As Object = {lst, ""}
        ' Returns {return code, message}, the message being read back from the ByRef argument.
        Return {Mdl("Update_D07_JYU_BD_Unso", args), args(1)}
    End Function

    Private Shared Function Bd(ByVal intJData As Integer, ByVal intSeq As Integer) As String
        ' Joins the outgoing and incoming staff, memo and time with the stamp columns into one
        ' "a|b|c|…" string. ISNULL keeps the program id and inputter from nulling the result
        ' before the first update.
        Return Scalar("SELECT UNSO_SYUKKA_TAN_CD + '|' + UNSO_SYUKKA_MEMO + '|' + UNSO_NYUUKA_TAN_CD + '|' + UNSO_NYUUKA_MEMO + '|' + UNSO_NYUUKA_TIME + '|' + " &
                      "ISNULL(MNT_PG_ID, '') + '|' + ISNULL(INPMAN, '') FROM D07_JYU_BD WHERE KAISYA_CD = 'L2' AND JDATA_NO = " & intJData & " AND JMEI_SEQ = " & intSeq)
    End Function

    <Fact>
    Public Sub Update_WritesOutgoingOrIncomingColumns()
        ' The outgoing item writes only the outgoing staff and memo, so its time 99:99 is not
        ' stored. The incoming item writes the incoming staff, memo and time, and leaves the
        ' seeded outgoing T01 alone. Both rows are stamped with LG02 and inputter 9999.
        Dim objRet() As Object = UpdateUnso(Unso(9001, 1, 0, "T01", "午前着", "99:99"), Unso(9001, 2, 1, "T02", "午後回収", "15:30"))
        Assert.True(CInt(objRet(0)) = 0, CStr(objRet(1)))
        Assert.Equal("T01|午前着||||LG02|9999", Bd(9001, 1))
        Assert.Equal("T01||T02|午後回収|15:30|LG02|9999", Bd(9001, 2))
    End Sub

    <Fact>
    Public Sub Update_LockedOrder_RollsBackAll()
        Dim cnn2 As New Com01
        Dim ds As New DataSet
        Assert.Equal(0, cnn2.Open(If(Environment.GetEnvironmentVariable("MITERIO_SQL_SERVER"), "127.0.0.1"), "MiteRio", "sa", "MiteRio", ""))
        Try
            cnn2.BeginTrans()
            ' A second connection holds update locks on every 9001 line inside an open
            ' transaction. This makes the update of 9001-1 fail after 9002-1 has already been
            ' processed.
            cnn2.ExecuteAdapter("SELECT CNTER FROM D07_JYU_BD WITH (UPDLOCK) WHERE KAISYA_CD = 'L2' AND JDATA_NO = 9001", ds, "")
            Dim objRet() As Object = UpdateUnso(Unso(9002, 1, 0, "T01", "先に更新", ""), Unso(9001, 1, 0, "T01", "", ""))
            ' Return code -255 with the lock message. The 9002 memo is still empty afterwards, so
            ' the earlier item was rolled back with the failed one.
            Assert.Equal(-255, CInt(objRet(0)))
            Assert.Equal("他の処理で処理中のためロックできません", CStr(objRet(1)))
        Finally
            ' Releases the locks and closes the second connection even when an assertion fails, so
            ' later tests are not blocked.
            cnn2.RollBack()
            cnn2.Close()
        End Try
        Assert.Equal("", Scalar("SELECT UNSO_SYUKKA_MEMO FROM D07_JYU_BD WHERE KAISYA_CD = 'L2' AND JDATA_NO = 9002"))
    End Sub
    <Fact>
    Public Sub EditDriverAndMemo_InGrid_F5Saves()
        RunUi(Sub()
                  Using frm As FRM_LG02_001 = NewList()
                      Search(frm)
                      ' Opens the in-grid editor on row 1, column 10 (memo), and commits it. It
                      ' then edits column 9 (staff) through the combo. Column 0 then holds "1" as
                      ' the changed mark, and F5 becomes enabled.
                      Invoke(frm, "ShowEditor", 1, 10)
                      DirectCast(Fld(frm, "txtItiranMemo"), Control).Text = "午前着"
                      Invoke(frm, "HideEditor", True)
                      Invoke(frm, "ShowEditor", 1, 9)
                      DirectCast(Fld(frm, "cboItiranUnsoTanto"), Ctl_GcColorCombo).SelectedIndex = 1
                      Invoke(frm, "HideEditor", True)
                      Assert.Equal("1", Sheet(frm).Cells(1, 0).Text)
                      Assert.True(DirectCast(Fld(frm, "btnF5"), Button).Enabled)

                      ' Saving clears the change state and disables F5. The grid shows combo index
                      ' 1 as 山田, and the row now holds T01 with the memo 午前着.
                      Invoke(frm, "SubF5Syori")
                      Assert.False(DirectCast(Fld(frm, "btnF5"), Button).Enabled)
                      Assert.Equal("山田", Sheet(frm).Cells(1, 9).Text)
                      Assert.Equal("午前着", Sheet(frm).Cells(1, 10).Text)
                  End Using
              End Sub)
        Assert.Empty(Messages)
        Assert.Equal("T01|午前着||||LG02|9999", Bd(9001, 1))
    End Sub
#End Region

#Region "印刷・Excel"
    ''' <summary>ブックの全シートの値 (空でないもの)</summary>
    Private Shared Function BookValues(ByVal strPath As String) As List(Of String)
        Using wb As New XLWorkbook(strPath)
            ' Collects the formatted text of every used cell across all sheets, dropping empty
            ' strings, so tests can count titles and check values without knowing cell positions.
            Return wb.Worksheets.SelectMany(Function(ws) ws.CellsUsed).Select(Function(c) c.GetFormattedString).Where(Function(v) v <> "").ToList
        End Using
    End Function

    <Fact>
    Public Sub F10_WritesOutgoingAndIncomingLists_APagePerDriverAndDate()
        ' Presses Print in the print dialog. With preview checked, the lists are written as
        ' workbooks into the working folder.
        OnDialog = Sub(frm) Invoke(frm, "btnPrint_Click", Nothing, EventArgs.Empty)
        RunUi(Sub()
                  Using frm As FRM_LG02_001 = NewList()
                      DirectCast(Fld(frm, "chkPreview"), CheckBox).Checked = True
                      DirectCast(Fld(frm, "chkPrintHaisoOnly"), CheckBox).Checked = False
                      Search(frm)
                      Invoke(frm, "SubF10Syori")
                  End Using
              End Sub)
        Dim lstOut As List(Of String) = BookValues(Path.Combine(m_strWork, "出庫リスト.xlsx"))
        ' Three title and date occurrences mean one page per staff and date: T02 (9001-1), T01
        ' (9001-2) and no staff (9002-1), all on d1. The incoming list has a single page for
        ' 9001-2 on d2.
        Assert.Equal(3, lstOut.Where(Function(v) v = "出庫リスト").Count)
        Assert.Equal(3, lstOut.Where(Function(v) v = Com06_DayFmt(m_d1)).Count)
        Assert.Contains("山田太郎", lstOut)
        Assert.Contains("鈴木次郎", lstOut)
        Assert.Contains("A商事", lstOut)
        Assert.Contains("東京都港区1-2-3", lstOut)
        Assert.Contains("足場板", lstOut)
        Assert.Contains("90002", lstOut)
        ' 10 is the quantity of 足場板 on order 9002.
        Assert.Contains("10", lstOut)
        Dim lstIn As List(Of String) = BookValues(Path.Combine(m_strWork, "入庫リスト.xlsx"))
        Assert.Equal(1, lstIn.Where(Function(v) v = "入庫リスト").Count)
        Assert.Contains("投光器", lstIn)
        Assert.Contains("16:00", lstIn)
        Assert.DoesNotContain("発電機", lstIn)
    End Sub

    <Fact>
    Public Sub F10_EditsThatCannotBeSaved_AreNotPrinted()
        OnDialog = Sub(frm) Invoke(frm, "btnPrint_Click", Nothing, EventArgs.Empty)
        Dim cnn2 As New Com01
        Dim ds As New DataSet
        Assert.Equal(0, cnn2.Open(If(Environment.GetEnvironmentVariable("MITERIO_SQL_SERVER"), "127.0.0.1"), "MiteRio", "sa", "MiteRio", ""))
        Try
            RunUi(Sub()
                      Using frm As FRM_LG02_001 = NewList()
                          DirectCast(Fld(frm, "chkPreview"), CheckBox).Checked = True
                          DirectCast(Fld(frm, "chkPrintHaisoOnly"), CheckBox).Checked = False
                          Search(frm)
                          Invoke(frm, "ShowEditor", 1, 10)
                          DirectCast(Fld(frm, "txtItiranMemo"), Control).Text = "午前着"
                          Invoke(frm, "HideEditor", True)
                          ' The lock is taken after the memo edit and before F10. Printing with
                          ' unsaved edits first asks to save, which AnswerYesNo accepts. The save
                          ' then fails on the lock, so no workbook is written and F5 stays
                          ' enabled.
                          cnn2.BeginTrans()
                          cnn2.ExecuteAdapter("SELECT CNTER FROM D07_JYU_BD WITH (UPDLOCK) WHERE KAISYA_CD = 'L2' AND JDATA_NO = 9001", ds, "")
                          Invoke(frm, "SubF10Syori")
                          Assert.True(DirectCast(Fld(frm, "btnF5"), Button).Enabled)
                      End Using
                  End Sub)
        Finally
            cnn2.RollBack()
            cnn2.Close()
        End Try
        Assert.Equal({"データが保存されていません。保存後に印刷されますがよろしいですか？", "他の処理で処理中のためロックできません"}, Messages.ToArray)
        Assert.False(File.Exists(Path.Combine(m_strWork, "出庫リスト.xlsx")))
        Assert.False(File.Exists(Path.Combine(m_strWork, "入庫リスト.xlsx")))
    End Sub

    <Fact>
    Public Sub F10_DeliveryOnly_WritesTheRowsTheSearchShows()
        OnDialog = Sub(frm) Invoke(frm, "btnPrint_Click", Nothing, EventArgs.Empty)
        RunUi(Sub()
                  Using frm As FRM_LG02_001 = NewList()
                      DirectCast(Fld(frm, "chkPreview"), CheckBox).Checked = True
                      ' The delivery-only search shows four rows: two date headers, outgoing
                      ' 9001-1 and incoming 9001-2. Printing delivery-only then splits them into
                      ' the delivery list (発電機) and the pickup list (投光器).
                      DirectCast(Fld(frm, "chkGetUnsoOnly"), CheckBox).Checked = True
                      DirectCast(Fld(frm, "chkPrintHaisoOnly"), CheckBox).Checked = True
                      Search(frm)
                      Assert.Equal(4, Sheet(frm).RowCount)
                      Invoke(frm, "SubF10Syori")
                  End Using
              End Sub)
        Assert.DoesNotContain(Messages, Function(m) m.Contains("出力するデータはありません"))
        Dim lstOut As List(Of String) = BookValues(Path.Combine(m_strWork, "配送リスト.xlsx"))
        Assert.Contains("発電機", lstOut)
        Assert.DoesNotContain("投光器", lstOut)
        Assert.Contains("投光器", BookValues(Path.Combine(m_strWork, "引取リスト.xlsx")))
    End Sub

    <Fact>
    Public Sub F11_WritesChosenFile_AndRemembersFolder()
        ' Handles the file dialog by clicking the button whose text contains "Save", keeping the
        ' proposed file name in the working folder.
        OnDialog = Sub(frm) AllControls(frm).OfType(Of Button).First(Function(b) b.Text.Contains("Save")).PerformClick()
        RunUi(Sub()
                  Using frm As FRM_LG02_001 = NewList()
                      Search(frm)
                      Invoke(frm, "SubF11Syori")
                  End Using
              End Sub)
        Dim lstOut As List(Of String) = BookValues(Path.Combine(m_strWork, "配送リスト.xlsx"))
        Assert.Contains("配送リスト", lstOut)
        Assert.Contains("発電機", lstOut)
        Dim strVal As String = ""
        Com05_IniGet(gstrMyPgIniFullPath, "FRM_LG02_001", "XlsPath", strVal)
        ' Backslashes are replaced before taking the folder, so the saved XlsPath compares equal
        ' to the working folder on a "/" path system.
        Assert.Equal(m_strWork, Path.GetDirectoryName(strVal.Replace("\", "/")))
    End Sub

    ''' <summary>
    ''' Yields every control depth-first, each parent before its children, so buttons nested inside
    ''' panels of a dialog are found as well.
    ''' </summary>
    Private Shared Iterator Function AllControls(ByVal ctl As Control) As IEnumerable(Of Control)
        For Each c As Control In ctl.Controls
            Yield c
            For Each c2 As Control In AllControls(c)
                Yield c2
            Next
        Next
    End Function
#End Region

End Class
