'------------------------------------------------------------------------------------------------------------
' F90 BtoB受注インポート のテスト : SQL Server の代わり (scripts/start-db.sh で起動) に接続して行う。
'   テスト用の会社コード F9 の行と、得意先 F9K1・F9K2 のカートリスト (レコードNo F9R～) だけを使う。
'------------------------------------------------------------------------------------------------------------
Imports System.IO
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Integration tests for the order-import form, run against the database. Each instance seeds
''' company F9 masters plus five cart lines in the constructor and removes them again in Dispose.
''' Because every test reuses the same rows and the same module-level state, the assembly attribute
''' above keeps the tests from running in parallel.
''' </summary>
Public Class F90Tests
    Implements IDisposable

    ''' <summary>
    ''' Company code for every seeded row. Clean and CleanKaisya delete only by this code, so a test
    ''' that writes rows under any other company leaves them behind.
    ''' </summary>
    Private Const C_KAI As String = "F9"
    ''' <summary>
    ''' Hidden flag column of the list. Once a combo choice is committed, the tests read it as text,
    ''' for example "10" or "2".
    ''' </summary>
    Private Const C_COL_SYORIFL As Integer = 1
    ''' <summary>
    ''' Visible processing column. ChooseSyori opens the combo editor here.
    ''' </summary>
    Private Const C_COL_SYORI As Integer = 2
    ''' <summary>
    ''' Reply delivery date column. SetNouki opens the date editor here.
    ''' </summary>
    Private Const C_COL_NOUKI As Integer = 11
    ''' <summary>
    ''' Assembly of the form under test. ModFld and InvokeModule use it to reach module fields and
    ''' methods by reflection.
    ''' </summary>
    Private Shared ReadOnly m_asm As Assembly = GetType(OrderImportForm).Assembly
    ''' <summary>
    ''' Tables wiped for F9 before and after each test. The shared tax masters and the freight
    ''' setting row are left out on purpose: the constructor inserts them only when they are missing
    ''' and never deletes them.
    ''' </summary>
    Private Shared ReadOnly m_strTables() As String = {"D06_JYU_HD", "D07_JYU_BD", "DR06_JYU_HD_LOG", "DR07_JYU_BD_LOG", "C06_DENKU", "C10_SAIBAN",
                                                       "C14_ACTIVE_PG", "C16_OPELOG", "M20_JIGYOUSYO", "M28_BUKA", "M29_TANTO", "M32_TOKSK", "M52_HIN"}
    ''' <summary>
    ''' One temporary folder per instance, used as the log directory. The F5 error tests can
    ''' therefore expect exactly one error file in it, and Dispose deletes the folder.
    ''' </summary>
    Private ReadOnly m_strLog As String = Path.Combine(Path.GetTempPath(), "F90Tests_" & Guid.NewGuid.ToString("N"))

#Region "準備・後始末"
    Public Sub New()
        InitProgram("F90", C_KAI)
        gstrMyLogDirNm = m_strLog
        Directory.CreateDirectory(m_strLog)
        ' Clean runs before the inserts, so rows left by an aborted earlier run cannot cause key
        ' clashes.
        Clean()
        Exec("INSERT INTO M28_BUKA (KAISYA_CD, BUKA_CD, BUKA_NM, JIGYOU_CD, SIYO_KBN) VALUES ('F9', 'B1', N'営業一課', 'J1', 1)")
        Exec("INSERT INTO M20_JIGYOUSYO (KAISYA_CD, JIGYOU_CD, JIGYOU_NM, SOUKO_CD) VALUES ('F9', 'J1', N'本社', 'S1')")
        Exec("INSERT INTO M29_TANTO (KAISYA_CD, TAN_CD, TAN_NM, BUKA_CD, SIYO_KBN) VALUES ('F9', 'T1', N'営業太郎', 'B1', 1)")
        Exec("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, TOKSK_NM2, TOKSK_RM, EIG_TNT_CD, GENKAKE_FL, SIME_TYPE, SIME_YMD1, KNG_HSU_FL, TAX_HSU_FL, SIYO_KBN) VALUES " &
             "('F9', 'F9K1', N'F9商事株式会社', N'', N'F9商事', 'T1', 2, 0, '20', 0, 0, 1), ('F9', 'F9K2', N'F9建設', N'', N'F9建設', 'T1', 1, 0, '31', 0, 0, 1)")
        ' SORYO is the freight item named in the setting row. The freight-missing test deletes it
        ' here to make the import stop.
        Exec("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, HIN_NM1, HIN_SYU_CD, TANI_NM, ZAIKO_YOUHI, HGEN_TNK_NUKI, KAZEI_URICD, TANPIN_FL, SIYO_KBN) VALUES " &
             "('F9', 'F9H1', N'ヘルメット', N'ヘルメット', '', N'個', 0, 100, '11', 0, 1), ('F9', 'SORYO', N'送料', N'送料', '', N'式', 0, 0, '11', 0, 1)")
        Exec("INSERT INTO C06_DENKU (KAISYA_CD, DENKU_CD, DENKU_RM, DEN_BNR_CD, SUR_FUGO, TANKA_FUGO, KNG_FUGO, ZAIK_FUGO, ZEIDEN_FL, SIYO_KBN) VALUES " &
             "('F9', '410', N'掛受注', '4', 1, 1, 1, 0, 0, 1), ('F9', '420', N'現金受注', '4', 1, 1, 1, 0, 0, 1)")
        ' Numbering row for slip class 4, with its counter at 0. Imported slips take their numbers
        ' from it.
        Exec("INSERT INTO C10_SAIBAN (KAISYA_CD, DEN_BUNRUI, SAIBANHOU, DATA_NO, DEN_NO, MIN_NO, MAX_NO) VALUES ('F9', '4', 1, 0, 0, 1, 999999999)")
        ' Tax masters have no company column. They are inserted only when absent and stay for
        ' other tests.
        Exec("INSERT INTO M01_KAZEI_HD (KAZEI, KAZEI_RM, SIYO_KBN, ZEIBUN, ZEIRIT_KBN) SELECT '11', N'課税', 1, 1, 0 WHERE NOT EXISTS (SELECT 1 FROM M01_KAZEI_HD WHERE KAZEI = '11')")
        Exec("INSERT INTO M01_KAZEI_BD (KAZEI, TEKIYO_YMD, ZEIRIT) SELECT '11', '20191001', 10 WHERE NOT EXISTS (SELECT 1 FROM M01_KAZEI_BD WHERE KAZEI = '11')")
        ' Inserted only when the setting table is empty, so an existing freight item code is kept.
        Exec("INSERT INTO App_BB01_UNYO (SORYO_HIN_CD) SELECT 'SORYO' WHERE NOT EXISTS (SELECT 1 FROM App_BB01_UNYO)")
        '注文 A (F9K1・2行・送料 500)、B (F9K1・1行)、C (F9K2・1行)、取込済の行 (一覧に出ない)
        Cart("F9R01", 2, "F9K1", -10, "F90TEST-A-000000000001", 3, 2, 500)
        ' Same order number as F9R01, so both lines form order A. Both carry freight 500, yet the
        ' import tests expect a single SORYO line of 500 for the order.
        Cart("F9R02", 2, "F9K1", -10, "F90TEST-A-000000000001", 3, 1, 500)
        Cart("F9R03", 2, "F9K1", -5, "F90TEST-B-000000000002", 5, 4, 0)
        Cart("F9R04", 2, "F9K2", -3, "F90TEST-C-000000000003", 7, 1, 0)
        ' GetCartList over F9K1–F9K2 returns four records, so this state-3 row is the one that
        ' never appears.
        Cart("F9R09", 3, "F9K1", -1, "F90TEST-X-000000000009", 7, 1, 0)
    End Sub

    ''' <summary>
    ''' Failures while deleting the folder are swallowed, so a log file still held open does not
    ''' fail an otherwise passing test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        Try
            Directory.Delete(m_strLog, True)
        Catch ex As Exception
        End Try
    End Sub

    Private Shared Sub Clean()
        ' Cart rows are removed by the F9R record prefix rather than by company. Any new test row
        ' must keep that prefix.
        Exec("DELETE FROM App_BB11_CartList WHERE RECORD_NO LIKE 'F9R%'")
        CleanKaisya(C_KAI, m_strTables)
    End Sub

    ''' <summary>
    ''' Builds one cart line by string concatenation. The order date is today plus intHtuDays as
    ''' yyyyMMdd, and the start date is today plus intStartDays as yyyy/MM/dd. The unit price is
    ''' fixed at 1000, so the amount is intSur × 1000: intSur 2 gives KIN_NUKI 2000, which the
    ''' import test later reads back as the line amount.
    ''' </summary>
    Private Shared Sub Cart(ByVal strRec As String, ByVal intState As Integer, ByVal strToksk As String, ByVal intHtuDays As Integer, ByVal strHtuNo As String,
                            ByVal intStartDays As Integer, ByVal intSur As Integer, ByVal intSoryo As Integer)
        Exec("INSERT INTO App_BB11_CartList (RECORD_NO, STATE, TOKSK_CD, HTU_YMD, HTU_NO, USER_NAME, USER_MAIL, START_YMD, HENK_YMD, HAIT_KBN, HENK_KBN, HIN_CD, OUTHIN_NM, " &
             "HIN_SYU_CD, HIN_SYU_BNR, SUR, TANI_NM, TANKA_NUKI, KIN_NUKI, TANKA_NUKI_KIHON, TANKA_NUKI_HOSYO, TANKA_HIWARI_NUKI, KIRIKAE_NISSU, HOSYO_NISSU, " &
             "KAZEI_URICD, ZEIRIT, KAZEI_URICD_HOSYO, ZEIRIT_HOSYO, TAX_PROC_FL, TAX_HSU_FL, GOKEI_SORYO_NUKI, SORYO_KAZEI_URICD, SORYO_ZEIRIT, GENBA_CD, GENBA_NM1, GENBA_NM2, GOTANTOU, TEL1) VALUES (" &
             "'" & strRec & "', " & intState & ", '" & strToksk & "', '" & Ymd(intHtuDays) & "', '" & strHtuNo & "', N'山田', 'y@example.jp', '" & Ymd(intStartDays, "yyyy/MM/dd") & "', '', '', '', " &
             "'F9H1', N'ヘルメット', '', 1, " & intSur & ", N'個', 1000, " & intSur * 1000 & ", 0, 0, 0, 0, 0, '11', 10, '', 0, 3, 0, " & intSoryo & ", '11', 10, '', N'新宿現場', N'', N'山田', '03-1111-2222')")
    End Sub

    ''' <summary>
    ''' InvariantCulture keeps the "/" in the start-date format literal. For example, Ymd(1) gives
    ''' tomorrow's eight digits, which is what the import stores as HAIT_YMD.
    ''' </summary>
    Private Shared Function Ymd(ByVal intDays As Integer, Optional ByVal strFmt As String = "yyyyMMdd") As String
        Return Today.AddDays(intDays).ToString(strFmt, Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Returns STATE as text. For a deleted row the delete test expects Nothing.
    ''' </summary>
    Private Shared Function State(ByVal strRec As String) As String
        Return Scalar("SELECT STATE FROM App_BB11_CartList WHERE RECORD_NO = '" & strRec & "'")
    End Function

    ''' <summary>
    ''' Returns the count as text, so the asserts compare it with "0" or "1".
    ''' </summary>
    Private Shared Function SlipCount() As String
        Return Scalar("SELECT COUNT(*) FROM D06_JYU_HD WHERE KAISYA_CD = 'F9'")
    End Function

    ''' <summary>各行の列を | でつないだもの</summary>
    Private Shared Function Rows(ByVal strSql As String) As String()
        Dim ds As New DataSet
        ' A negative return from the adapter fails the test and shows the connection's error
        ' message.
        Assert.True(gcnnMain.ExecuteAdapter(strSql, ds, "W") >= 0, gcnnMain.ErrMsg)
        ' Joins each row's values with "|". A DBNull becomes empty text, which is why the freight
        ' line reads "|SORYO|500" when it has no record number.
        Return ds.Tables("W").Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)).ToArray
    End Function

    Private Shared Function ModFld(ByVal strModule As String, ByVal strNm As String) As FieldInfo
        ' Gets a static field of a module type. Callers use SetValue(Nothing) and
        ' GetValue(Nothing) on it to seed or read module state around a call.
        Return m_asm.GetType("MiteRio." & strModule).GetField(strNm, C_FLAGS)
    End Function
#End Region

#Region "画面の操作"
    ''' <summary>画面を開き、得意先 From を入れて (To へ写る) 検索 (F1) してから body を動かす</summary>
    Private Shared Sub WithList(ByVal strToksk As String, ByVal body As Action(Of OrderImportForm, SheetView))
        ' Everything runs inside RunUi. The form is shown and its events are pumped before any
        ' typing, and it is hidden before Using disposes it.
        RunUi(Sub()
                  Using frm As New OrderImportForm
                      frm.Show()
                      Application.DoEvents()
                      Dim txtFrom As Ctl_GcCdBox = DirectCast(Fld(frm, "txtTokskCdFrom"), Ctl_GcCdBox)
                      txtFrom.Text = strToksk
                      ' Raising the customer box's Validated handler copies From into To, as the
                      ' first test checks.
                      Invoke(frm, "txtSirskCdFrom_Validated", txtFrom, EventArgs.Empty)
                      Invoke(frm, "FRM_F90_001_KeyDown", frm, New KeyEventArgs(Keys.F1))
                      body(frm, DirectCast(Fld(frm, "spdMain"), FpSpread).ActiveSheet)
                      frm.Hide()
                  End Using
              End Sub)
    End Sub

    ''' <summary>処理の欄をコンボで選ぶ (0:取込 1:保留 2:ｷｬﾝｾﾙ 3:削除)</summary>
    Private Shared Sub ChooseSyori(ByVal frm As OrderImportForm, ByVal intRow As Integer, ByVal intIdx As Integer)
        ' The editor must be shown over the cell before the combo exists for that row.
        ' HideEditor(True) then writes the selected index back to the sheet.
        Invoke(frm, "ShowEditor", intRow, C_COL_SYORI)
        DirectCast(Fld(frm, "cboItiranCombo"), GcComboBox).SelectedIndex = intIdx
        Invoke(frm, "HideEditor", True)
    End Sub

    ''' <summary>回答納期を日付エディタで入れる (Nothing で空に)</summary>
    Private Shared Sub SetNouki(ByVal frm As OrderImportForm, ByVal intRow As Integer, ByVal dtm As Date?)
        Invoke(frm, "ShowEditor", intRow, C_COL_NOUKI)
        ' Assigning Nothing clears the date. The empty-date test relies on this.
        DirectCast(Fld(frm, "txtItiranDate"), GcDateTime).Value = dtm
        Invoke(frm, "HideEditor", True)
    End Sub

    ''' <summary>取込結果 (0:正常 1:警告 2:中止 3:データエラー 4:割込 5:エラー)</summary>
    Private Shared Function ImportResult(ByVal frm As OrderImportForm) As Integer
        ' Reads the nested Result field of the form's result object. The meaning of each value is
        ' listed in the summary above.
        Return CInt(Fld(Fld(frm, "m_TorikomiResult"), "Result"))
    End Function

    Private Shared Sub PressF5(ByVal frm As OrderImportForm)
        ' F5 goes through OnKeyDown, whereas F1 calls the form's KeyDown handler directly.
        Invoke(frm, "OnKeyDown", New KeyEventArgs(Keys.F5))
    End Sub

    ''' <summary>カートリストの取得 (得意先の範囲)</summary>
    Private Shared Function CartList(ByVal strFrom As String, ByVal strTo As String, Optional ByVal strHtuFrom As String = "",
                                     Optional ByVal strStartTo As String = "", Optional ByVal strAimai As String = "") As DataSet
        ' GetCartList takes its conditions from the static m_Joken field rather than from
        ' parameters, so the field is filled first.
        Dim fi As FieldInfo = ModFld("CartListQuery", "m_Joken")
        Dim joken As ValueType = DirectCast(Activator.CreateInstance(fi.FieldType), ValueType)     'Object に入れると値がコピーされる
        ' Each pair sets one condition field by name, and empty text leaves that filter open.
        ' HtuNoAimam is the field name as it stands.
        For Each kv In {({"TokskCdFrom", strFrom}), ({"TokskCdTo", strTo}), ({"HtuYmdFrom", strHtuFrom}), ({"StartYmdTo", strStartTo}), ({"HtuNoAimam", strAimai})}
            fi.FieldType.GetField(kv(0)).SetValue(joken, kv(1))
        Next
        ' The boxed structure is written back into the static field only after all of its fields
        ' are set.
        fi.SetValue(Nothing, joken)
        Dim args() As Object = {New DataSet, ""}
        ' GetCartList returns 0 on success. It fills args(0) with the data set and args(1) with an
        ' error message, both through the array.
        Assert.True(CInt(InvokeModule(m_asm, "CartListQuery", "GetCartList", args)) = 0, CStr(args(1)))
        Return DirectCast(args(0), DataSet)
    End Function
#End Region

#Region "検索・取込 (画面)"
    <Fact>
    Public Sub SearchAndImport_MakesSlipAndUpdatesCart()
        ' F9K1 lists three rows: two lines of order A and one of B. Only the visible number part
        ' of the order number is shown, and column 13 holds the record number.
        WithList("F9K1", Sub(frm, sht)
                             Assert.Equal("F9K1", DirectCast(Fld(frm, "txtTokskCdTo"), Control).Text)
                             Assert.Equal(3, sht.RowCount)
                             Assert.Equal("000000000001", sht.Cells(0, 6).Text)
                             Assert.Equal("取込", sht.Cells(0, C_COL_SYORI).Text)
                             ' The second line of an order has a gray processing cell, because its
                             ' choice follows the first line.
                             Assert.Equal(Color.LightGray, sht.Cells(1, C_COL_SYORI).BackColor)
                             Assert.Equal("F9R03", sht.Cells(2, 13).Text)
                             ' Order A gets tomorrow as its reply date and is imported by default.
                             ' Order B (row 2) is set to cancel.
                             SetNouki(frm, 0, Today.AddDays(1))
                             ChooseSyori(frm, 2, 2)
                             PressF5(frm)
                             Assert.Contains("1件の受注伝票を作成しました" & vbCrLf & "1件のｶｰﾄﾘｽﾄをｷｬﾝｾﾙしました" & vbCrLf & "0件のｶｰﾄﾘｽﾄを削除しました", Messages)
                             ' After a successful import the list is emptied and the result is 0.
                             Assert.Equal(0, sht.RowCount)
                             Assert.Equal(0, ImportResult(frm))
                         End Sub)
        Assert.Equal("1", SlipCount())
        ' The header keeps the reply date as HAIT_YMD, the customer's order number in TOKSK_TNO,
        ' and GENKAKE_FL 2 from the F9K1 master.
        Assert.Equal({"F9K1|" & Ymd(1) & "|1|000000000001|2"}, Rows("SELECT TOKSK_CD, HAIT_YMD, IMPORT_FL, TOKSK_TNO, GENKAKE_FL FROM D06_JYU_HD WHERE KAISYA_CD = 'F9'"))
        ' Lines in JMEI_SEQ order: 2 × 1000 and 1 × 1000 with their record numbers, then one
        ' freight line of 500 with no record number.
        Assert.Equal({"F9R01|F9H1|2000", "F9R02|F9H1|1000", "|SORYO|500"}, Rows("SELECT B_RECORD_NO, HIN_CD, CAST(KIN AS INT) FROM D07_JYU_BD WHERE KAISYA_CD = 'F9' ORDER BY JMEI_SEQ"))
        ' A's lines become 3, cancelled B becomes 9, and C, which was never listed, stays 2.
        Assert.Equal({"3", "3", "9", "2"}, {State("F9R01"), State("F9R02"), State("F9R03"), State("F9R04")})
    End Sub

    <Fact>
    Public Sub Search_UnknownCustomerClearedAndNoData()
        RunUi(Sub()
                  Using frm As New OrderImportForm
                      frm.Show()
                      Dim txtFrom As Ctl_GcCdBox = DirectCast(Fld(frm, "txtTokskCdFrom"), Ctl_GcCdBox)
                      txtFrom.Text = "F9ZZ"
                      Invoke(frm, "txtSirskCdFrom_Validated", txtFrom, EventArgs.Empty)
                      ' An unknown customer code empties the box instead of keeping the text.
                      Assert.Equal("", txtFrom.Text)
                      txtFrom.Text = "F9K2"
                      Invoke(frm, "txtSirskCdFrom_Validated", txtFrom, EventArgs.Empty)
                      ' Order C's number holds "C-0", not "A-0", so the F9K2 search finds nothing
                      ' and F5 stays disabled.
                      DirectCast(Fld(frm, "txtHtuNoAimai"), Control).Text = "A-0"
                      Invoke(frm, "FRM_F90_001_KeyDown", frm, New KeyEventArgs(Keys.F1))
                      Assert.Equal({"対象のデータはありません"}, Messages)
                      Assert.False(DirectCast(Fld(frm, "btnF5"), Button).Enabled)
                  End Using
              End Sub)
    End Sub

    <Fact>
    Public Sub Search_CancelWhileShowing_ClosesProgressAndEmptiesList()
        ' Thirty extra F9K2 rows make the second listing long enough for the timer to fire while
        ' rows are still being added.
        For i As Integer = 10 To 39
            Cart("F9R" & i, 2, "F9K2", -3, "F90TEST-D-0000000000" & i, 7, 1, 0)
        Next
        Dim fi As FieldInfo = ModFld("MDL_F90_Main", "m_frmSyori")
        RunUi(Sub()
                  Using frm As New OrderImportForm
                      frm.Show()
                      Dim sht As SheetView = DirectCast(Fld(frm, "spdMain"), FpSpread).ActiveSheet
                      Invoke(frm, "FRM_F90_001_KeyDown", frm, New KeyEventArgs(Keys.F1))
                      ' The tick runs on the UI thread, so it fires only while the second F1
                      ' search is pumping messages.
                      Dim tmr As New Timer With {.Interval = 1}
                      AddHandler tmr.Tick, Sub()
                                               '二度目の一覧の表示中に中止を押す
                                               If fi.GetValue(Nothing) Is Nothing OrElse sht.RowCount = 0 Then Return
                                               tmr.Stop()
                                               ' Clicks cancel on the progress form that the module
                                               ' holds in m_frmSyori.
                                               Invoke(fi.GetValue(Nothing), "btnCancel_Click", Nothing, EventArgs.Empty)
                                           End Sub
                      tmr.Start()
                      Invoke(frm, "FRM_F90_001_KeyDown", frm, New KeyEventArgs(Keys.F1))
                      tmr.Dispose()
                      Assert.Contains("処理を中止しました。", Messages)
                      ' After the cancel, the module field is cleared and no progress form is left
                      ' open.
                      Assert.Null(fi.GetValue(Nothing))
                      Assert.DoesNotContain(Application.OpenForms.Cast(Of Form), Function(f) TypeOf f Is FRM_COM09_001)
                      '途中まで埋まった一覧は残らず、取込 (F5) のできない初期の状態に戻る
                      Assert.Equal(0, sht.RowCount)
                      Assert.Equal("Init", Fld(frm, "m_mode").ToString)
                  End Using
              End Sub)
    End Sub

    <Fact>
    Public Sub GetCartList_FiltersAndSorts()
        ' No date or number filter here. The rows come back sorted by record number, and ROW_NO
        ' counts from 1, so the fourth row is 4.
        Dim dt As DataTable = CartList("F9K1", "F9K2").Tables(0)
        Assert.Equal({"F9R01", "F9R02", "F9R03", "F9R04"}, dt.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("RECORD_NO"))).ToArray)
        Assert.Equal("4", dt.Rows(3)("ROW_NO").ToString)
        ' Order-date filter from five days ago: F9R03 (−5) is kept, which shows the bound is
        ' inclusive. F9R04 (−3) is also kept, and order A (−10) is dropped.
        Assert.Equal({"F9R03", "F9R04"}, CartList("F9K1", "F9K2", Ymd(-5)).Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("RECORD_NO"))).ToArray)
        ' Start-date filter up to five days ahead: starts of 3, 3 and 5 days pass and 7 days
        ' fails, which gives three rows.
        Assert.Equal(3, CartList("F9K1", "F9K2", "", Ymd(5)).Tables(0).Rows.Count)
        ' The fuzzy number "C-0" matches only F9R04's order number.
        Assert.Equal("F9R04", CartList("F9K1", "F9K2", "", "", "C-0").Tables(0).Rows(0)("RECORD_NO"))
        Assert.Equal(1, CartList("F9K2", "F9K2").Tables(0).Rows.Count)
    End Sub

    <Fact>
    Public Sub SyoriCombo_SetsEveryLineOfTheOrder()
        WithList("F9K1", Sub(frm, sht)
                             Invoke(frm, "ShowEditor", 0, C_COL_SYORI)
                             Dim cbo As GcComboBox = DirectCast(Fld(frm, "cboItiranCombo"), GcComboBox)
                             ' The combo offers exactly four choices, in this order.
                             Assert.Equal({"取込", "保留", "ｷｬﾝｾﾙ", "削除"}, Enumerable.Range(0, cbo.Items.Count).Select(Function(i) cbo.Items(i).Text).ToArray)
                             cbo.SelectedIndex = 3
                             Invoke(frm, "HideEditor", True)
                             ' Choosing delete on row 0 sets "10" on both lines of order A and
                             ' leaves order B's row at "2".
                             Assert.Equal({"10", "10", "2"}, Enumerable.Range(0, 3).Select(Function(i) sht.Cells(i, C_COL_SYORIFL).Text).ToArray)
                             Assert.Equal("削除", sht.Cells(1, C_COL_SYORI).Text)
                             '同じ注文の2行目 (グレー) にはエディタを出さない
                             Invoke(frm, "ShowEditor", 1, C_COL_SYORI)
                             ' Because no editor is opened for the gray line, m_curEditor stays
                             ' Nothing.
                             Assert.Null(Fld(frm, "m_curEditor"))
                             SetNouki(frm, 0, New Date(2027, 3, 4))
                             ' The committed date shows in yyyy/MM/dd form.
                             Assert.Equal("2027/03/04", sht.Cells(0, C_COL_NOUKI).Text)
                         End Sub)
    End Sub

    <Fact>
    Public Sub F5_AllOnHold_NothingToImport()
        WithList("F9K1", Sub(frm, sht)
                             ' Putting both orders on hold leaves nothing to import or update, so
                             ' no slip is made and the cart keeps state 2.
                             ChooseSyori(frm, 0, 1)
                             ChooseSyori(frm, 2, 1)
                             PressF5(frm)
                             Assert.Equal({"取込、更新対象のデータはありません"}, Messages)
                         End Sub)
        Assert.Equal("0", SlipCount())
        Assert.Equal("2", State("F9R01"))
    End Sub

    <Fact>
    Public Sub F5_EmptyNouki_ShowsMessageAndWritesNothing()
        WithList("F9K1", Sub(frm, sht)
                             ' An empty reply date fails both date checks at once, and both
                             ' messages are logged under list row 1.
                             SetNouki(frm, 0, Nothing)
                             ChooseSyori(frm, 2, 1)
                             PressF5(frm)
                             ' Result 3 with the list kept shows that the import stopped before
                             ' writing anything.
                             Assert.Equal(3, ImportResult(frm))
                             Assert.Equal(3, sht.RowCount)
                         End Sub)
        Dim strLog As String = Directory.GetFiles(m_strLog, "BtoB受注インポートエラー_*.txt").Single
        Assert.Contains("取込データにエラーがありました。" & vbCrLf & "詳細は " & strLog & " を参照して下さい。" & vbCrLf & "取込処理を中断します。", Messages)
        ' The log is read with the default encoding and starts with an empty line.
        Assert.Equal({"", "<1行目>", "・回答納期（配達日）が設定されていません", "・回答納期（配達日）は本日以降の日付を入力してください"}, File.ReadAllLines(strLog, Text.Encoding.Default))
        Assert.Equal("0", SlipCount())
        Assert.Equal({"2", "2"}, {State("F9R01"), State("F9R02")})
    End Sub

    <Fact>
    Public Sub F5_LineError_WritesLogUnderRowNo()
        ' A blank item code on F9R04 makes that line fail the item lookup.
        Exec("UPDATE App_BB11_CartList SET HIN_CD = '' WHERE RECORD_NO = 'F9R04'")
        WithList("F9K2", Sub(frm, sht)
                             SetNouki(frm, 0, Today.AddDays(2))
                             PressF5(frm)
                             ' The error is logged under the list row number 1, not under the
                             ' record number.
                             Assert.Equal(1, sht.RowCount)
                             Assert.Equal(3, ImportResult(frm))
                         End Sub)
        Dim strLog As String = Directory.GetFiles(m_strLog, "BtoB受注インポートエラー_*.txt").Single
        Assert.Contains("取込データにエラーがありました。" & vbCrLf & "詳細は " & strLog & " を参照して下さい。" & vbCrLf & "取込処理を中断します。", Messages)
        Assert.Equal({"", "<1行目>", "・ふくろう販売に登録されていない商品ｺｰﾄﾞです"}, File.ReadAllLines(strLog, Text.Encoding.Default))
        Assert.Equal("0", SlipCount())
        Assert.Equal("2", State("F9R04"))
    End Sub

    <Fact>
    Public Sub F5_FreightItemMissing_StopsTheImportAndWritesNothing()
        ' Only the item master row is removed. The setting row still names SORYO, yet the import
        ' reports a failure to get the freight item and stops with result 5.
        Exec("DELETE FROM M52_HIN WHERE KAISYA_CD = 'F9' AND HIN_CD = 'SORYO'")
        WithList("F9K1", Sub(frm, sht)
                             SetNouki(frm, 0, Today.AddDays(1))
                             ChooseSyori(frm, 2, 1)
                             PressF5(frm)
                             Assert.Contains("BtoB運用設定マスタの送料商品コード取得に失敗しました。", Messages)
                             Assert.Equal(5, ImportResult(frm))
                             Assert.Equal(3, sht.RowCount)
                         End Sub)
        Assert.Equal("0", SlipCount())
        Assert.Equal({"2", "2"}, {State("F9R01"), State("F9R02")})
    End Sub

    <Fact>
    Public Sub F5_Cancel_WritesNothing()
        WithList("F9K1", Sub(frm, sht)
                             ' Dates are set on both orders so that validation passes and the
                             ' import reaches the processing stage.
                             SetNouki(frm, 0, Today.AddDays(1))
                             SetNouki(frm, 2, Today.AddDays(1))
                             '処理中画面が「読込データ加工中」になったら中止を押す
                             Using tmr As New Timer With {.Interval = 1}
                                 AddHandler tmr.Tick, Sub()
                                                          ' Each tick scans the open progress forms and clicks
                                                          ' cancel once the stage label shows the processing
                                                          ' text. The list is copied first so the loop is not
                                                          ' disturbed if a form closes.
                                                          For Each f As FRM_COM09_001 In Application.OpenForms.OfType(Of FRM_COM09_001).ToList
                                                              If DirectCast(Fld(f, "lblSyori"), Label).Text = "読込データ加工中" Then DirectCast(Fld(f, "btnCancel"), Button).PerformClick()
                                                          Next
                                                      End Sub
                                 tmr.Start()
                                 PressF5(frm)
                             End Using
                             Assert.Contains("処理を中止しました。", Messages)
                             ' A cancel gives result 2 and writes neither slips nor cart states.
                             Assert.Equal(2, ImportResult(frm))
                             Assert.Equal(3, sht.RowCount)
                         End Sub)
        Assert.Equal("0", SlipCount())
        Assert.Equal("2", State("F9R01"))
    End Sub

    <Fact>
    Public Sub F5_LockedCartLine_RollsBackSlipsAndCart()
        Dim strErr As String = ""
        Dim cnn2 As New Com01
        ' A second connection, to the server named by an environment variable or to a local
        ' default.
        Assert.True(cnn2.Open(If(Environment.GetEnvironmentVariable("MITERIO_SQL_SERVER"), "127.0.0.1"), "MiteRio", "sa", "MiteRio", strErr) = 0, strErr)
        Try
            '他の端末が注文 B の行を更新中
            cnn2.BeginTrans()
            ' An update inside the open transaction holds a lock on order B's row. The import's
            ' cart update then fails, with result 5.
            Assert.Equal(Com01Err.Ok, cnn2.RunSql("UPDATE App_BB11_CartList SET USER_NAME = USER_NAME WHERE RECORD_NO = 'F9R03'"))
            WithList("F9K1", Sub(frm, sht)
                                 SetNouki(frm, 0, Today.AddDays(1))
                                 ChooseSyori(frm, 2, 2)
                                 PressF5(frm)
                                 Assert.Contains("カートリストの状況の更新に失敗しました", Messages)
                                 Assert.Equal(5, ImportResult(frm))
                                 Assert.Equal(3, sht.RowCount)
                             End Sub)
        Finally
            ' Rolling back here releases the lock before the state checks read the row.
            cnn2.RollBack()
            cnn2.Close()
        End Try
        ' No slip remains, even though order A was processed before B's cart update failed, which
        ' shows the slip inserts were rolled back too.
        Assert.Equal("0", SlipCount())
        Assert.Equal({"2", "2", "2"}, {State("F9R01"), State("F9R02"), State("F9R03")})
    End Sub

    <Fact>
    Public Sub Close_AsksWhileListedAndGeometryComesBack()
        RunUi(Sub()
                  Using frm As New OrderImportForm
                      frm.Show()
                      Invoke(frm, "FRM_F90_001_KeyDown", frm, New KeyEventArgs(Keys.F1))
                      ' While a list is shown, closing asks for confirmation. Answering No keeps
                      ' the form open.
                      AnswerYesNo = DialogResult.No
                      frm.Close()
                      Assert.Equal({"終了してよろしいですか？"}, Messages)
                      Assert.True(frm.Visible)
                      frm.Size = New Size(1000, 650)
                      AnswerYesNo = DialogResult.Yes
                      frm.Close()
                      Assert.True(frm.IsDisposed)
                  End Using
                  ' The size set before the confirmed close is restored by the next form.
                  Using frm As New OrderImportForm
                      frm.Show()
                      Assert.Equal(New Size(1000, 650), frm.Size)
                      frm.Close()
                  End Using
              End Sub)
    End Sub
#End Region

#Region "取込の部品"
    <Fact>
    Public Sub MakeJyuLst_OneSlipPerOrderWithFreightLine()
        ' Every row gets a reply date, because MakeJyuLst runs without the screen's date checks.
        Dim ds As DataSet = CartList("F9K1", "F9K2")
        For Each row As DataRow In ds.Tables(0).Rows
            row("HAIT_YMD") = Ymd(1)
        Next
        ' MakeJyuLst reads the list, the slip helper and the tax table from module fields, so all
        ' three are set before the call.
        ModFld("MDL_F90_Main", "m_ds_ImpJyu").SetValue(Nothing, ds)
        ModFld("MDL_F90_Main", "g_clsJyu").SetValue(Nothing, New CLS_D06_Jyu(gcnnMain))
        Dim typKazei() As gtypFK14Kazei = Nothing
        ' FK14_SetKazeiInfo must return 0. The filled tax array is then handed to the import
        ' module.
        Assert.Equal(0, FK14_SetKazeiInfo(typKazei, ""))
        ModFld("ImportJyuData", "m_KazeiAll").SetValue(Nothing, typKazei)
        RunUi(Sub()
                  Using frmSyori As New FRM_COM09_001(Nothing, True, "1", "2")
                      Assert.Equal(0, CInt(InvokeModule(m_asm, "ImportJyuData", "MakeJyuLst", {frmSyori, ""})))
                  End Using
              End Sub)
        ' One header per order number. A gets two item lines, the freight line and a closing line;
        ' B and C get their item line and a closing line.
        Dim lst = DirectCast(ModFld("ImportJyuData", "m_JyuHdLst").GetValue(Nothing), List(Of CLS_D06_Jyu.gtypJyuHd))
        'カートの消費税処理 3 (伝票毎外税) のまま : 最後に伝票消費税の行が付く
        Assert.Equal({"F9K1:F9H1/410,F9H1/410,SORYO/410,/961", "F9K1:F9H1/410,/961", "F9K2:F9H1/420,/971"},
                     lst.Select(Function(h) h.TOKSK_CD & ":" & String.Join(",", h.Bd.Select(Function(b) b.HIN_CD & "/" & b.DENKU_CD))).ToArray)
        ' Line amounts come from the cart's KIN_NUKI: 2 × 1000, 1 × 1000, and 500 freight taken
        ' once.
        Assert.Equal({2000D, 1000D, 500D}, lst(0).Bd.Take(3).Select(Function(b) b.KIN).ToArray)
    End Sub

    <Fact>
    Public Sub DeleteCartList_ByFlag()
        Dim ds As DataSet = CartList("F9K1", "F9K2")
        For Each row As DataRow In ds.Tables(0).Rows
            ' Flags by record: F9R03 gets 9, F9R04 gets 10, and the rest get 2.
            row("SYORI_FL") = If(CStr(row("RECORD_NO")) = "F9R03", 9, If(CStr(row("RECORD_NO")) = "F9R04", 10, 2))
        Next
        ModFld("MDL_F90_Main", "m_ds_ImpJyu").SetValue(Nothing, ds)
        ' The counter structure is replaced with a fresh instance so that the counts start from
        ' zero.
        ModFld("MDL_F90_Main", "m_SyoriCnt").SetValue(Nothing, Activator.CreateInstance(ModFld("MDL_F90_Main", "m_SyoriCnt").FieldType))
        RunUi(Sub()
                  Using frmSyori As New FRM_COM09_001(Nothing, True, "1", "2", "3", "4")
                      Assert.Equal(0, CInt(InvokeModule(m_asm, "ImportJyuData", "DeleteCartList", {frmSyori, ""})))
                  End Using
              End Sub)
        ' Rows flagged 2 end in state 3, F9R03 stays 9, and F9R04's row is deleted.
        Assert.Equal({"3", "3", "9", Nothing}, {State("F9R01"), State("F9R02"), State("F9R03"), State("F9R04")})
        Dim cnt As Object = ModFld("MDL_F90_Main", "m_SyoriCnt").GetValue(Nothing)
        ' One cancel and one delete are counted.
        Assert.Equal({1, 1}, {CInt(Fld(cnt, "CartLstCancel")), CInt(Fld(cnt, "CartLstDel"))})
    End Sub
#End Region

End Class
