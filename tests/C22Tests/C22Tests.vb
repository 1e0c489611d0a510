'------------------------------------------------------------------------------------------------------------
' C22 伝票ｲﾝﾎﾟｰﾄ のテスト : SQL Server の代わり (scripts/start-db.sh で起動) に接続して行う。
'   テスト用の会社コード T2 の行だけを使う。取込・削除は画面 (FRM_C22_001) の F5・F6 から行う。
'------------------------------------------------------------------------------------------------------------
Imports System.IO
Imports System.Text

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Tests of the slip import screen for company T2: files are written to a private temporary folder,
''' imported or deleted through the F5 and F6 handlers, and checked against the order tables and the
''' log files that the screen writes.
''' </summary>
Public Class C22Tests
    Implements IDisposable

    Private Const C_KAI As String = "T2"
    ''' <summary>
    ''' Log and numbering tables are included, so the history rows and the slip counter left by an
    ''' import are removed for T2 before and after each test.
    ''' </summary>
    Private Shared ReadOnly m_strTables() As String = {"D06_JYU_HD", "D07_JYU_BD", "D08_JYU_SYUKKA", "DR06_JYU_HD_LOG", "DR07_JYU_BD_LOG", "C06_DENKU", "C10_SAIBAN",
                                                      "M32_TOKSK", "M52_HIN", "M62_HIN_SYU", "M50_SOUKO", "C16_OPELOG"}
    ''' <summary>
    ''' A new GUID per test instance keeps one test's input, error log and leftover files apart from
    ''' another's.
    ''' </summary>
    Private ReadOnly m_strWork As String = Path.Combine(Path.GetTempPath(), "C22Tests_" & Guid.NewGuid.ToString("N"))
    ''' <summary>
    ''' Code page 932 (Shift_JIS) is used both to write input files and to read back the error log
    ''' and the leftover-rows file.
    ''' </summary>
    Private Shared ReadOnly m_enc As Encoding = Encoding.GetEncoding(932)

#Region "準備・後始末"
    Public Sub New()
        InitProgram("C22", C_KAI)
        Directory.CreateDirectory(m_strWork)
        ' The screen writes its error log and leftover files into this folder, which is why the
        ' tests read them from m_strWork.
        gstrMyTmpDirNm = m_strWork
        CleanKaisya(C_KAI, m_strTables)
        For Each strSql As String In {
            "INSERT INTO C06_DENKU (KAISYA_CD, DENKU_CD, DENKU_RM, DEN_BNR_CD, SUR_FUGO, TANKA_FUGO, KNG_FUGO, ZAIK_FUGO, ZEIDEN_FL, SIYO_KBN) VALUES " &
            "('T2','410',N'掛受注','4',1,1,1,0,0,1), ('T2','420',N'現金受注','4',1,1,1,0,0,1), ('T2','490',N'摘要','4',0,0,0,0,0,1)",
            "INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, TOKSK_NM2, SEQSK_CD, GENKAKE_FL, SIME_TYPE, SIME_YMD1, TAX_PROC_FL, TAX_HSU_FL, KNG_HSU_FL, SIYO_KBN) VALUES " &
            "('T2','TK01',N'テスト建設',N'',  'TK01', 2, 0, 99, 4, 0, 0, 1)",
            "INSERT INTO M62_HIN_SYU (KAISYA_CD, HIN_SYU_CD, HIN_SYU_BNR, HIN_SYU_NM, SIYO_KBN) VALUES ('T2','001',1,N'販売',1)",
            "INSERT INTO M50_SOUKO (KAISYA_CD, SOUKO_CD, SOUKO_RM, SIYO_KBN) VALUES ('T2','01',N'本社',1)",
            "INSERT INTO M01_KAZEI_HD (KAZEI, KAZEI_RM, SIYO_KBN, ZEIBUN, ZEIRIT_KBN) SELECT '11', N'課税', 1, 1, 0 WHERE NOT EXISTS (SELECT 1 FROM M01_KAZEI_HD WHERE KAZEI = '11')",
            "INSERT INTO M01_KAZEI_BD (KAZEI, TEKIYO_YMD, ZEIRIT) SELECT '11', '20191001', 10 WHERE NOT EXISTS (SELECT 1 FROM M01_KAZEI_BD WHERE KAZEI = '11')",
            "INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, HIN_NM1, HIN_SYU_CD, TANI_NM, ZAIKO_YOUHI, KAZEI_URICD, SIYO_KBN, TANPIN_FL) VALUES " &
            "('T2','H01',N'発電機',N'発電機','001',N'台',1,'11',1,0), ('T2','H02',N'ケーブル',N'ケーブル','001',N'本',0,'11',1,0)"}
            ' The M01_KAZEI rows are not in the cleaned table list, so their inserts are guarded
            ' with NOT EXISTS and seeding twice adds no duplicates.
            Exec(strSql)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CleanKaisya(C_KAI, m_strTables)
        Try
            ' Failure to delete the folder is swallowed, so Dispose still completes after the
            ' tables are cleaned.
            Directory.Delete(m_strWork, True)
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "共通"
    ''' <summary>必須項目に月数を加えたファイル (受注日,得意先,開始日,商品,倉庫,規格,商品種別,数量,単価,月数)</summary>
    Private Function WriteFile(ByVal strNm As String, ByVal chrSep As Char, ByVal enc As Encoding, ParamArray strRows() As String) As String
        Dim strPath As String = Path.Combine(m_strWork, strNm)
        Dim lst As New List(Of String) From {"受注日,得意先コード,開始日,商品コード,倉庫コード,規格,商品種別コード,受注数量,受注単価,月数"}
        ' Appends a months value of 0, so every nine-field row matches the ten-column header; a
        ' shorter row stays short by the same count.
        lst.AddRange(strRows.Select(Function(s) s & ",0"))
        ' Rows are written with commas and then converted, so field values must not contain the
        ' separator.
        File.WriteAllLines(strPath, lst.Select(Function(s) s.Replace(","c, chrSep)).ToArray, enc)
        Return strPath
    End Function

    ''' <summary>画面を開き、ファイル・区切り・文字コードを指定して F5 (取込) を押す</summary>
    Private Sub ImportByScreen(ByVal strPath As String, ByVal blnComma As Boolean, ByVal blnUtf8 As Boolean, Optional ByVal blnAllErr As Boolean = False,
                               Optional ByVal strAddTag As String = "")
        RunUi(Sub()
                  Using frm As New FRM_C22_001
                      frm.Show()
                      '必須項目の後に月数を加える
                      Dim lst As ListBox = CType(Fld(frm, "lstKoumoku"), ListBox)
                      ' Months is added right after the required items, matching the column order
                      ' of the header; First throws if the item list lacks TUKISU.
                      lst.SelectedItem = lst.Items.Cast(Of ImportCommon.KoumokuLabel).First(Function(k) k.labelTag = "TUKISU")
                      CType(Fld(frm, "btnAdd"), Button).PerformClick()
                      '月数の後に加える項目
                      If strAddTag <> "" Then
                          lst.SelectedItem = lst.Items.Cast(Of ImportCommon.KoumokuLabel).First(Function(k) k.labelTag = strAddTag)
                          CType(Fld(frm, "btnAdd"), Button).PerformClick()
                      End If
                      ' An empty path is passed as is, so the no-file test reaches the screen's
                      ' own check.
                      CType(Fld(frm, "txtFile"), TextBox).Text = strPath
                      CType(Fld(frm, "rdoComma"), RadioButton).Checked = blnComma
                      CType(Fld(frm, "rdoTab"), RadioButton).Checked = Not blnComma
                      CType(Fld(frm, "rdoUtf8"), RadioButton).Checked = blnUtf8
                      CType(Fld(frm, "rdoSjis"), RadioButton).Checked = Not blnUtf8
                      ' Each pair of radios is set explicitly, so the result does not depend on
                      ' the form's default choice.
                      CType(Fld(frm, "rdoAllErr"), RadioButton).Checked = blnAllErr
                      CType(Fld(frm, "rdoErrSkip"), RadioButton).Checked = Not blnAllErr
                      Invoke(frm, "SubF5Syori")
                  End Using
              End Sub)
    End Sub

    ''' <summary>取り込んだ受注の明細 (得意先|受注日|取込FL|商品|数量|単価|金額|税率|消費税 を行番号順)</summary>
    Private Function ReadOrders() As List(Of String)
        Dim ds As New DataSet
        gcnnMain.ExecuteAdapter("SELECT H.TOKSK_CD, H.DEN_YMD, H.IMPORT_FL, B.HIN_CD, B.SUR, B.TANKA, B.KIN, B.ZEIRIT, B.ZEI FROM D06_JYU_HD AS H " &
                                "INNER JOIN D07_JYU_BD AS B ON B.KAISYA_CD = H.KAISYA_CD AND B.JDATA_NO = H.JDATA_NO " &
                                "WHERE H.KAISYA_CD = 'T2' AND B.DENKU_CD = '410' ORDER BY H.DEN_YMD, B.LINE_NO", ds, "W")
        ' Decimals are formatted with 0.##, so 2000.00 becomes "2000" and 10.00 becomes "10",
        ' matching the expected strings.
        Return ds.Tables("W").Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray.Select(Function(o) If(TypeOf o Is Decimal, CDec(o).ToString("0.##"), o.ToString)))).ToList
    End Function

    ''' <summary>
    ''' Two rows share one date and the third has another, so the import forms two slips; only the
    ''' first row names a warehouse.
    ''' </summary>
    Private ReadOnly m_strRows() As String = {"20250401,TK01,20250401,H01,01,,001,2,1000",
                                              "20250401,TK01,20250401,H02,,,001,3,150",
                                              "20250402,TK01,20250402,H02,,,001,1,500"}
    ''' <summary>
    ''' Amount is quantity times price and tax is 10% of it: 2×1000=2000 with tax 200, 3×150=450
    ''' with tax 45, 1×500=500 with tax 50.
    ''' </summary>
    Private ReadOnly m_strExpect() As String = {"TK01|20250401|1|H01|2|1000|2000|10|200", "TK01|20250401|1|H02|3|150|450|10|45", "TK01|20250402|1|H02|1|500|500|10|50"}
#End Region

    <Fact>
    Public Sub ShiftJisタブ区切りの受注が伝票ごとに登録される()
        ImportByScreen(WriteFile("jyu.txt", ControlChars.Tab, m_enc, m_strRows), False, False)

        Assert.Equal(m_strExpect, ReadOrders())
        ' Three rows grouped by date give two headers.
        Assert.Equal("2", Scalar("SELECT COUNT(*) FROM D06_JYU_HD WHERE KAISYA_CD = 'T2'"))
        Assert.Contains(Messages, Function(m) m.Contains("読込伝票数：2 件") AndAlso m.Contains("登録伝票数：2 件"))
    End Sub

    <Fact>
    Public Sub UTF8カンマ区切りでも同じ行になる()
        ImportByScreen(WriteFile("jyu.csv", ","c, New UTF8Encoding(False), m_strRows), True, True)

        Assert.Equal(m_strExpect, ReadOrders())
    End Sub

    <Fact>
    Public Sub 誤りのある行の伝票は登録せずエラーログと未処理分に出す()
        Dim strPath As String = WriteFile("err.txt", ControlChars.Tab, m_enc,
                                          "20250401,TK01,20250401,H01,01,,001,2,1000",
                                          "20251341,TK01,20251341,H02,,,001,1,100",
                                          "20250403,XX99,20250403,H02,,,001,1,100",
                                          "20250404,TK01,20250404,H99,,,001,1,100")
        ' Each bad row has a different fault (invalid date, unknown customer, unknown product),
        ' and only the first row is valid.
        ImportByScreen(strPath, False, False)

        ' Only the valid first row's slip is stored; the three faulty rows are left out.
        Assert.Equal({"TK01|20250401|1|H01|2|1000|2000|10|200"}, ReadOrders())
        Dim strLog As String = File.ReadAllText(Path.Combine(m_strWork, "err_エラーログ.txt"), m_enc)
        Assert.Contains("3行目：受注日が不正です。", strLog)
        Assert.Contains("4行目：得意先[XX99]がマスタに登録されていません。", strLog)
        Assert.Contains("5行目：商品[H99]がマスタに登録されていません。", strLog)
        Dim strRest() As String = File.ReadAllLines(Path.Combine(m_strWork, "err_未処理分.txt"), m_enc)
        ' The leftover file holds the header plus the three rejected rows.
        Assert.Equal(4, strRest.Length)
        Assert.StartsWith("受注日", strRest(0))
        ' The leftover file uses the input's tab separator, so it is converted before comparing
        ' with the invalid date.
        Assert.StartsWith("20251341", strRest(1).Replace(ControlChars.Tab, ","c))
    End Sub

    <Fact>
    Public Sub 定額補償の商品は補償料原単価から補償料原価を求める()
        Exec("INSERT INTO M62_HIN_SYU (KAISYA_CD, HIN_SYU_CD, HIN_SYU_BNR, HIN_SYU_NM, SIYO_KBN) VALUES ('T2','101',101,N'一括',1)")
        ' HOSYO_TYPE_FL 1 with category 101 makes L01 a product whose fixed compensation cost is
        ' checked below.
        Exec("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, HIN_NM1, HIN_SYU_CD, TANI_NM, ZAIKO_YOUHI, KAZEI_URICD, SIYO_KBN, TANPIN_FL, HOSYO_TYPE_FL) VALUES " &
             "('T2','L01',N'足場',N'足場','101',N'式',0,'11',1,0,1)")
        Dim strPath As String = Path.Combine(m_strWork, "hosyo.txt")
        ' Written directly because the compensation unit cost column follows the months column,
        ' which WriteFile cannot produce.
        File.WriteAllLines(strPath, {"受注日,得意先コード,開始日,商品コード,倉庫コード,規格,商品種別コード,受注数量,受注単価,月数,補償料原単価",
                                     "20250401,TK01,20250401,L01,,,101,2,1000,0,300"}.Select(Function(s) s.Replace(","c, ControlChars.Tab)).ToArray, m_enc)
        ImportByScreen(strPath, False, False, strAddTag:="[Hosyo]GENTANKA")

        '補償料行 (行種別 2) の原単価・原価
        Assert.Equal("300", Scalar("SELECT CAST(GENTANKA AS INT) FROM D07_JYU_BD WHERE KAISYA_CD = 'T2' AND GYO_SYU_FL = 2"))
        ' Cost is quantity times the compensation unit cost: 2×300=600.
        Assert.Equal("600", Scalar("SELECT CAST(GENKA AS INT) FROM D07_JYU_BD WHERE KAISYA_CD = 'T2' AND GYO_SYU_FL = 2"))
    End Sub

    <Fact>
    Public Sub 月極日割の保証日数28は誤りとして取り込まない()
        Exec("INSERT INTO M62_HIN_SYU (KAISYA_CD, HIN_SYU_CD, HIN_SYU_BNR, HIN_SYU_NM, SIYO_KBN) VALUES ('T2','141',141,N'月極日割',1)")
        Exec("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, HIN_NM1, HIN_SYU_CD, TANI_NM, ZAIKO_YOUHI, KAZEI_URICD, SIYO_KBN, TANPIN_FL) VALUES " &
             "('T2','R01',N'足場',N'足場','141',N'式',0,'11',1,0)")
        Dim strPath As String = Path.Combine(m_strWork, "nissu.txt")
        ' Guarantee days 28 must be rejected and 30 accepted for the monthly-by-day category.
        File.WriteAllLines(strPath, {"受注日,得意先コード,開始日,商品コード,倉庫コード,規格,商品種別コード,受注数量,受注単価,月数,保証日数",
                                     "20250401,TK01,20250401,R01,,,141,1,1000,1,28",
                                     "20250402,TK01,20250402,R01,,,141,1,1000,1,30"}.Select(Function(s) s.Replace(","c, ControlChars.Tab)).ToArray, m_enc)
        ImportByScreen(strPath, False, False, strAddTag:="HOSYO_NISSU")

        ' Only the row with 30 days is stored, so the query finds a single value.
        Assert.Equal("30", Scalar("SELECT HOSYO_NISSU FROM D07_JYU_BD WHERE KAISYA_CD = 'T2' AND GYO_SYU_FL = 0"))
        Assert.Contains("2行目：保証日数が無効です。月極日割は　0～27および30 が指定可能です", File.ReadAllText(Path.Combine(m_strWork, "nissu_エラーログ.txt"), m_enc))
    End Sub

    <Fact>
    Public Sub 項目数の足りない行があればファイルごと取り込まない()
        ' The second row has only four fields before the appended months value, so the whole file
        ' is refused and not just that row.
        ImportByScreen(WriteFile("short.txt", ControlChars.Tab, m_enc, "20250401,TK01,20250401,H01,01,,001,2,1000", "20250402,TK01,20250402,H02"), False, False)

        Assert.Empty(ReadOrders())
        Assert.Contains("3行目：項目数が不足しています。", File.ReadAllText(Path.Combine(m_strWork, "short_エラーログ.txt"), m_enc))
    End Sub

    <Fact>
    Public Sub 全件取り込まない指定ではエラーが１件でもあれば何も登録しない()
        ' The last argument selects the mode that refuses everything, so the one valid row is not
        ' stored either.
        ImportByScreen(WriteFile("all.txt", ControlChars.Tab, m_enc, "20250401,TK01,20250401,H01,01,,001,2,1000", "20250402,XX99,20250402,H02,,,001,1,100"), False, False, True)

        Assert.Empty(ReadOrders())
    End Sub

    <Fact>
    Public Sub ファイルを指定しないと何もしない()
        ImportByScreen("", False, False)

        ' Exactly one message is allowed, so the screen must stop before any other processing.
        Assert.Equal({"取込ファイルを指定して下さい。"}, Messages)
        Assert.Empty(ReadOrders())
    End Sub

    <Fact>
    Public Sub 一括削除は出荷済みの受注があれば断ってログに出し受注は残る()
        ImportByScreen(WriteFile("jyu.txt", ControlChars.Tab, m_enc, m_strRows), False, False)
        Dim strJdataNo As String = Scalar("SELECT MIN(JDATA_NO) FROM D06_JYU_HD WHERE KAISYA_CD = 'T2'")
        ' Marks the lowest-numbered order as shipped; the number is inserted as a numeric literal.
        Exec("INSERT INTO D08_JYU_SYUKKA (KAISYA_CD, SYUKKA_DATA_NO, JDATA_NO, JMEI_SEQ) VALUES ('T2', 1, " & strJdataNo & ", 1)")
        ' Trimmed because the stored order number may be padded, and the log message shows it
        ' unpadded.
        Dim strJyuNo As String = Scalar("SELECT JYU_NO FROM D06_JYU_HD WHERE KAISYA_CD = 'T2' AND JDATA_NO = " & strJdataNo).Trim

        '出荷済みは削除しない (No) → 何も消えない
        Messages.Clear()
        ' Answers No only to the shipped-order question and Yes to any other, so deletion is
        ' refused for the whole batch.
        DeleteByScreen(Date.Today, Function(m) If(m.Contains("出荷済み"), DialogResult.No, DialogResult.Yes))
        Assert.Equal("2", Scalar("SELECT COUNT(*) FROM D06_JYU_HD WHERE KAISYA_CD = 'T2'"))
        Assert.Contains("受注番号:" & strJyuNo & "：受注出荷履歴が発生しているため、このデータを削除できません。",
                        File.ReadAllText(Path.Combine(m_strWork, "C22_一括削除エラーログ.txt"), m_enc))

        '出荷の無い受注は削除できる (明細も消える)
        Exec("DELETE FROM D08_JYU_SYUKKA WHERE KAISYA_CD = 'T2'")
        ' With the shipment row removed, every question is answered Yes, and both headers and
        ' lines must disappear.
        DeleteByScreen(Date.Today, Function(m) DialogResult.Yes)
        Assert.Equal("0", Scalar("SELECT COUNT(*) FROM D06_JYU_HD WHERE KAISYA_CD = 'T2'"))
        Assert.Equal("0", Scalar("SELECT COUNT(*) FROM D07_JYU_BD WHERE KAISYA_CD = 'T2'"))
    End Sub

    <Fact>
    Public Sub 途中の伝票の登録に失敗すると全て元に戻す()
        '採番の上限を１件にして、２件目の伝票の登録を失敗させる
        Exec("INSERT INTO C10_SAIBAN (KAISYA_CD, DEN_BUNRUI, SAIBANHOU, DATA_NO, DEN_NO, MIN_NO, MAX_NO) VALUES ('T2', '4', 1, 0, 0, 1, 1)")
        ' The counter allows only number 1, so the second of the two slips cannot get a number;
        ' the import must then undo the first slip and the counter increment.
        ImportByScreen(WriteFile("jyu.txt", ControlChars.Tab, m_enc, m_strRows), False, False)

        Assert.Empty(ReadOrders())
        ' DATA_NO returns to 0, showing the counter update was rolled back with the slips.
        Assert.Equal("0", Scalar("SELECT DATA_NO FROM C10_SAIBAN WHERE KAISYA_CD = 'T2' AND DEN_BUNRUI = '4'"))
        Assert.Contains(Messages, Function(m) m.Contains("採番範囲の上限"))
    End Sub

    <Fact>
    Public Sub 処理中画面で中止すると何も登録しない()
        WithTimer(Sub()
                      ' Between ticks the progress form may not be open yet, so a missing form is
                      ' skipped and checked again on the next tick.
                      Dim frm As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) TypeOf f Is FRM_COM09_001)
                      If frm IsNot Nothing Then CType(Fld(frm, "btnCancel"), Button).PerformClick()
                  End Sub,
                  Sub() ImportByScreen(WriteFile("jyu.txt", ControlChars.Tab, m_enc, m_strRows), False, False))

        ' Cancelling must leave no order stored.
        Assert.Empty(ReadOrders())
        Assert.Contains("処理を中止しました。", Messages)
    End Sub

    ''' <summary>取込日を指定して F6 (削除)。出荷済みの問いには fnAns で答える</summary>
    Private Sub DeleteByScreen(ByVal dtmTrk As Date, ByVal fnAns As Func(Of String, DialogResult))
        RunUi(Sub()
                  Using frm As New FRM_C22_001
                      frm.Show()
                      ' From and to are both set to today, the date on which the test's import
                      ' ran.
                      CType(Fld(frm, "dtpTrkYmdFr"), Ctl_GcColorDate).Value = dtmTrk
                      CType(Fld(frm, "dtpTrkYmdTo"), Ctl_GcColorDate).Value = dtmTrk
                      ' The answer function is set only for the F6 call and cleared afterwards, so
                      ' later dialogs do not reuse it.
                      AnswerFor = fnAns
                      Invoke(frm, "SubF6Syori")
                      AnswerFor = Nothing
                  End Using
              End Sub)
    End Sub

    ''' <summary>body の間、画面スレッドで onTick を繰り返す</summary>
    Private Sub WithTimer(ByVal onTick As Action, ByVal body As Action)
        ' Ticks every 10 ms, so the cancel click comes soon after the progress form opens.
        Dim tmr As New Timer With {.Interval = 10}
        AddHandler tmr.Tick, Sub() onTick()
        tmr.Start()
        Try
            body()
        Finally
            ' Disposed in Finally, so the timer stops even if body throws and cannot click forms
            ' in later tests.
            tmr.Dispose()
        End Try
    End Sub

End Class
