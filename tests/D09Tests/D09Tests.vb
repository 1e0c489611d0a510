'------------------------------------------------------------------------------------------------------------
' D09 商品交換入力 のテスト : SQL Server の代わり (scripts/start-db.sh で起動) に接続して行う。
'   テスト用の会社コード D9 の行だけを使う。画面はテスト用の STA スレッドで動かす (TestUi)。
'------------------------------------------------------------------------------------------------------------
Imports FarPoint.Win.Spread

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class D09Tests
    Implements IDisposable

    ''' <summary>
    ''' Company code for every row the tests write and the scope of each cleanup. InsertRow fills
    ''' KAISYA_CD with it whenever the caller gives no value.
    ''' </summary>
    Private Const C_KAI As String = "D9"
    ''' <summary>
    ''' Tables emptied for the test company before and after each test. They cover every table the
    ''' constructor inserts into, plus the ones the form writes or the tests read.
    ''' </summary>
    Private Shared ReadOnly m_strTables() As String = {"D06_JYU_HD", "D07_JYU_BD", "D08_JYU_SYUKKA", "D09_TANPIN_KOKAN", "R31_SOUKO_HIN", "M57_TANPIN",
                                                       "M52_HIN", "M50_SOUKO", "M62_HIN_SYU", "M32_TOKSK", "C14_ACTIVE_PG", "C15_UNYO", "C16_OPELOG"}
    ''' <summary>
    ''' Assembly of the form, used by reflection to reach the nested structure type and the module
    ''' procedure in the concurrent-update test.
    ''' </summary>
    Private Shared ReadOnly m_asm As Assembly = GetType(ProductExchangeForm).Assembly
    ''' <summary>配達日・開始日 (10日前) と交換日 (2日前)</summary>
    Private Shared ReadOnly m_strHait As String = Today.AddDays(-10).ToString("yyyyMMdd")
    ''' <summary>
    ''' The exchange date is two days back and the start date ten days back, so a default exchange
    ''' passes the start-date check. Tests that need other dates use offsets from today in the same
    ''' way.
    ''' </summary>
    Private Shared ReadOnly m_strKokan As String = Today.AddDays(-2).ToString("yyyyMMdd")

#Region "準備・後始末"
    ''' <summary>
    ''' 受注 9001 (得意先 K1・B現場) : 1行目 発電機 R100 の単品 A-1 を倉庫 01 から出荷 (出荷 901)、2行目 車両 (902)、
    ''' 3行目 販売 (903)、4行目 返却済 (904)。倉庫 02 に単品 A-2・A-3 の在庫 1
    ''' </summary>
    Public Sub New()
        ' Program id D09 and the test company are set before any helper touches the database.
        InitProgram("D09", C_KAI)
        ' An argument list holding only the terminal name opens the form without a shipment
        ' number. WithForm overwrites it for each test.
        gstrAddParam = New String() {gstrTanmatuName}
        ' Cleaning first clears rows left by an interrupted run, which would otherwise collide
        ' with the fixed keys 9001 and 901–904.
        CleanKaisya(C_KAI, m_strTables)
        Exec("INSERT INTO M50_SOUKO (KAISYA_CD, SOUKO_CD, SOUKO_RM) VALUES ('D9', '01', N'本社倉庫'), ('D9', '02', N'第二倉庫')")
        Exec("INSERT INTO M62_HIN_SYU (KAISYA_CD, HIN_SYU_CD, HIN_SYU_BNR, HIN_SYU_RM, SIYO_KBN) VALUES ('D9', '101', 101, N'レンタル', 1), ('D9', '001', 1, N'販売', 1)")
        Exec("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, HIN_NM1, HIN_RM, HIN_SYU_CD, SIYO_KBN, ZAIKO_YOUHI, TANPIN_FL, KIZAI_FL) VALUES " &
             "('D9', 'R100', N'発電機', N'発電機', N'発電機', '101', 1, 1, 1, 0), ('D9', 'CAR1', N'軽トラ', N'軽トラ', N'軽トラ', '101', 1, 0, 1, 1)")
        ' A-1 has no current warehouse because it is out on shipment 901, while A-2 and A-3 sit in
        ' warehouse 02.
        Exec("INSERT INTO M57_TANPIN (KAISYA_CD, HIN_CD, KANRI_NO, SOUKO_CD_NOW) VALUES ('D9', 'R100', 'A-1', ''), ('D9', 'R100', 'A-2', '02'), ('D9', 'R100', 'A-3', '02')")
        Exec("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, TOKSK_RM, SEQSK_CD, SIME_TYPE, SIME_YMD1, SIYO_KBN, CNTER) VALUES ('D9', 'K1', N'A商事', N'A商事', 'K1', 0, '99', 1, 1)")
        InsertRow("D06_JYU_HD", "JDATA_NO", 9001, "JYU_NO", "     9001", "TOKSK_CD", "K1", "TOKSK_NM1", "A商事", "GENBA_CD", "G1", "GENBA_NM1", "B現場",
                  "DEN_YMD", m_strHait, "HAIT_YMD", m_strHait, "START_YMD", m_strHait, "CNTER", 1)
        ' Each row holds product, lot, product kind and returned quantity. Row 2 is CAR1, whose
        ' KIZAI_FL is 1. Row 3 has kind 001 (販売). Row 4 is already returned. Shipments 902–904
        ' trigger the three rejection messages for these rows.
        Dim objLines(,) As Object = {{"R100", "A-1", "101", 0}, {"CAR1", "C-1", "101", 0}, {"R100", "", "001", 0}, {"R100", "A-3", "101", 1}}
        For i As Integer = 0 To 3
            InsertRow("D07_JYU_BD", "JDATA_NO", 9001, "JMEI_SEQ", i + 1, "LINE_NO", i + 1, "HIN_CD", objLines(i, 0), "HIN_NM1", "発電機", "KIKAKU", objLines(i, 1),
                      "HIN_SYU_CD", objLines(i, 2), "SOUKO_CD", "01", "SUR", 1, "CNTER", 1)
            InsertRow("D08_JYU_SYUKKA", "SYUKKA_DATA_NO", 901 + i, "JDATA_NO", 9001, "JMEI_SEQ", i + 1, "JYU_NO", "     9001", "HIN_CD", objLines(i, 0),
                      "KIKAKU", objLines(i, 1), "HIN_SYU_CD", objLines(i, 2), "SOUKO_CD", "01", "HAIT_YMD", m_strHait, "URI_SUR", 1, "HEN_SUMI_SUR", objLines(i, 3), "CNTER", 1)
        Next
        ' Stock of 1 each for A-2 and A-3 in warehouse 02 lets issues from 02 pass the
        ' negative-stock check. Warehouse 01 gets no stock row for A-2. These rows are not tied to
        ' shipment 901, so R31() never lists them.
        Exec("INSERT INTO R31_SOUKO_HIN (KAISYA_CD, DEN_BNR_CD, DATA_NO, MEI_SEQ, DEN_YMD, INOUT_YMD, SOUKO_CD, HIN_CD, KANRI_NO, SUR) VALUES " &
             "('D9', '3', 1, 1, '20000101', '20000101', '02', 'R100', 'A-2', 1), ('D9', '3', 1, 2, '20000101', '20000101', '02', 'R100', 'A-3', 1)")
    End Sub

    ''' <summary>
    ''' xUnit builds a new instance per test and disposes it afterwards, so every test starts from
    ''' the constructor's data and leaves none behind.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        CleanKaisya(C_KAI, m_strTables)
    End Sub

    ''' <summary>全項目を埋めた行を足す (指定の無い会社はテスト用、文字は空、数値は 0、登録・更新日時は今)</summary>
    Private Shared Sub InsertRow(ByVal strTable As String, ParamArray kv() As Object)
        ' A query matching no rows returns only the schema, so every column of the table gets a
        ' parameter and NOT NULL columns receive a value.
        Dim ds As New DataSet
        Assert.True(gcnnMain.ExecuteAdapter("SELECT * FROM " & strTable & " WHERE 1 = 0", ds, "W") >= 0, gcnnMain.ErrMsg)
        Dim lstPrm As New List(Of SqlClient.SqlParameter)
        For Each col As DataColumn In ds.Tables("W").Columns
            ' kv alternates name and value, so the value is the element right after the matched
            ' name.
            Dim i As Integer = Array.IndexOf(kv, col.ColumnName)
            ' Fallback order: the given value, then the test company for KAISYA_CD, then 0 for
            ' non-string columns, then the current time for the three date-time text columns, and
            ' otherwise "". For example, D07 SUR is given as 1, while an unlisted numeric column
            ' gets 0.
            Dim objVal As Object = If(i >= 0, kv(i + 1), If(col.ColumnName = "KAISYA_CD", C_KAI, If(col.DataType IsNot GetType(String), CObj(0),
                                                            If({"TRK_YMD", "MNT_YMD", "CHG_YMD"}.Contains(col.ColumnName), Now.ToString("yyyy/MM/dd HH:mm:ss"), ""))))
            lstPrm.Add(New SqlClient.SqlParameter("@" & col.ColumnName, objVal))
        Next
        ' Column names are the parameter names without "@". RunSql must return 0, or ErrMsg
        ' becomes the failure text.
        Assert.True(gcnnMain.RunSql("INSERT INTO " & strTable & " (" & String.Join(", ", lstPrm.Select(Function(p) p.ParameterName.Substring(1))) & ") VALUES (" &
                                    String.Join(", ", lstPrm.Select(Function(p) p.ParameterName)) & ")", 0, lstPrm.ToArray) = 0, gcnnMain.ErrMsg)
    End Sub

    ''' <summary>結果の行を "列:列,…" で並べる</summary>
    Private Shared Function Rows(ByVal strSql As String) As String
        Dim ds As New DataSet
        Assert.True(gcnnMain.ExecuteAdapter(strSql, ds, "W") >= 0, gcnnMain.ErrMsg & vbCrLf & strSql)
        ' Each value is trimmed, values are joined with ":" and rows with ",", and no rows gives
        ' "". Trimming strips padding such as the spaces in JYU_NO "     9001". Two stock rows
        ' read as "B10:02:A-2:-1,B11:01:A-1:1".
        Return String.Join(",", ds.Tables("W").Rows.Cast(Of DataRow).Select(Function(dr) String.Join(":", dr.ItemArray.Select(Function(o) o.ToString.Trim))))
    End Function

    Private Shared Function R31() As String
        ' SUR is cast to INT so quantities compare as "1" and "-1". Ordering by DENKU_CD keeps the
        ' B10/B11/B13/B14 sequence stable.
        Return Rows("SELECT DENKU_CD, SOUKO_CD, KANRI_NO, CAST(SUR AS INT) FROM R31_SOUKO_HIN WHERE KAISYA_CD = 'D9' AND SYUKKA_DATA_NO = 901 ORDER BY DENKU_CD, KANRI_NO")
    End Function

    ''' <summary>画面を出荷No (呼び出し元と同じ引数) か引数なしで開いて body を動かす</summary>
    Private Shared Sub WithForm(ByVal intSyukka As Integer, ByVal body As Action(Of ProductExchangeForm))
        ' With a shipment number the arguments are terminal, "0", "即時修正" and the number. Zero
        ' gives the terminal-only list used by the constructor.
        gstrAddParam = If(intSyukka = 0, New String() {gstrTanmatuName}, New String() {gstrTanmatuName, "0", "即時修正", CStr(intSyukka)})
        RunUi(Sub()
                  Using frm As New ProductExchangeForm
                      frm.Show()
                      ' Pending window messages are processed so work queued during Show has run
                      ' before body inspects the form.
                      Application.DoEvents()
                      body(frm)
                  End Using
              End Sub)
    End Sub

    Private Shared Function Sheet(ByVal frm As ProductExchangeForm) As SheetView
        ' The sheet is a private field, read by name.
        Return DirectCast(Fld(frm, "spd1_Sheet1"), SheetView)
    End Function

    ''' <summary>入力行に交換日・返却倉庫・交換後の商品と単品・出庫倉庫・メモを入れる</summary>
    Private Shared Sub Fill(ByVal frm As ProductExchangeForm, ByVal intRow As Integer, ByVal strYmd As String, ByVal strNyuko As String,
                            ByVal strHin As String, ByVal strKanri As String, ByVal strSyukko As String, Optional ByVal strMemo As String = "")
        Invoke(frm, "HideEditor", True)
        Dim sh As SheetView = Sheet(frm)
        ' Columns 7, 8, 10, 11, 12 and 14 take exchange date, return warehouse, new product, new
        ' lot, issue warehouse and memo, matching the saved D09 columns in the register test. An
        ' empty date stays empty so the missing-date check can fire.
        sh.Cells(intRow, 7).Text = If(strYmd = "", "", Com06_DayFmt(strYmd))
        sh.Cells(intRow, 8).Text = strNyuko
        sh.Cells(intRow, 10).Text = strHin
        sh.Cells(intRow, 11).Text = strKanri
        sh.Cells(intRow, 12).Text = strSyukko
        sh.Cells(intRow, 14).Text = strMemo
    End Sub

    ''' <summary>同じ受注No・行で Enter (読み直し)</summary>
    Private Shared Sub Reload(ByVal frm As ProductExchangeForm)
        ' Enter on the order number box reloads the same order line, as after saving.
        Invoke(frm, "txtJyuNo_KeyDown", Fld(frm, "OrderNoBox"), New KeyEventArgs(Keys.Enter))
    End Sub

    Private Shared Function Txt(ByVal frm As ProductExchangeForm, ByVal strNm As String) As String
        Return DirectCast(Fld(frm, strNm), Control).Text
    End Function

    Private Shared Function AllControls(ByVal ctl As Control) As IEnumerable(Of Control)
        ' Depth-first: each child comes before its own descendants. This finds dialog buttons at
        ' any nesting depth.
        Return ctl.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function
#End Region

#Region "表示"
    <Fact>
    Public Sub 受注Noから受注明細参照で行を選ぶと明細と入力行が出る()
        OnDialog = Sub(dlg) AllControls(dlg).OfType(Of Button).First(Function(b) b.Text = "選択(&S)").PerformClick()
        WithForm(0, Sub(frm)
                        DirectCast(Fld(frm, "OrderNoBox"), Control).Text = "9001"
                        Invoke(frm, "txtJyuNo_KeyDown", Fld(frm, "OrderNoBox"), New KeyEventArgs(Keys.F4))
                        Assert.Empty(Messages)
                        Assert.Equal({"1", "K1", "A商事", "B現場", Com06_DayFmt(m_strHait), "発電機", "レンタル"},
                                     {"lblJyuLineNo", "txtTokskCd", "txtTokskNm1", "txtGenbaNm1", "txtStartYmd", "txtHinNm", "txtHinSyuRm"}.Select(Function(s) Txt(frm, s)).ToArray)
                        Dim sh As SheetView = Sheet(frm)
                        Assert.Equal(1, sh.RowCount)
                        ' With no exchange yet there is one row: delivery date, R100, A-1, the
                        ' warehouse name, and 01 carried into the return-warehouse column 8.
                        Assert.Equal({Com06_DayFmt(m_strHait), "R100", "A-1", "本社倉庫", "01"}, {sh.Cells(0, 3).Text, sh.Cells(0, 4).Text, sh.Cells(0, 5).Text, sh.Cells(0, 6).Text, sh.Cells(0, 8).Text})
                    End Sub)
    End Sub

    ''' <summary>
    ''' Each shipment hits exactly one rejection, so exactly that message appears and the input
    ''' panel stays hidden.
    ''' </summary>
    <Theory>
    <InlineData(902, "機材タイプが車両の交換入力はできません")>
    <InlineData(903, "レンタルではない受注明細の交換入力はできません")>
    <InlineData(904, "返却済みの受注明細は交換入力できません")>
    Public Sub 車両_レンタル以外_返却済の明細は交換入力できない(ByVal intSyukka As Integer, ByVal strMsg As String)
        WithForm(intSyukka, Sub(frm)
                                Assert.Equal({strMsg}, Messages)
                                Assert.False(DirectCast(Fld(frm, "Panel2"), Control).Visible)
                            End Sub)
    End Sub

    <Fact>
    Public Sub 読み直しで受注が読めなければ前の受注の内容を出さない()
        ' The header is deleted after loading, so the reload cannot find the order and must blank
        ' the fields instead of keeping order 9001's values.
        WithForm(901, Sub(frm)
                          Assert.Equal("K1", Txt(frm, "txtTokskCd"))
                          Exec("DELETE FROM D06_JYU_HD WHERE KAISYA_CD = 'D9'")
                          Reload(frm)
                          Assert.Equal({"", "", ""}, {"txtTokskCd", "txtGenbaNm1", "txtHinNm"}.Select(Function(s) Txt(frm, s)).ToArray)
                      End Sub)
    End Sub
#End Region

#Region "登録・削除"
    <Fact>
    Public Sub 呼び出し元の出荷Noで開き交換を登録すると全ての行が書かれ読み直すと交換が出る()
        WithForm(901, Sub(frm)
                          Assert.Equal({"9001", "1"}, {Txt(frm, "OrderNoBox").Trim, Txt(frm, "lblJyuLineNo")})
                          Fill(frm, 0, m_strKokan, "01", "R100", "A-2", "02", "異音")
                          Invoke(frm, "SubF5Syori")
                          Assert.Empty(Messages)
                          ' One D09 row is expected: the before side (delivery date, R100, A-1,
                          ' issued and returned at 01), the after side (exchange date, R100, A-2,
                          ' issued at 02), the memo, and SAISIN_FL 1.
                          Assert.Equal("901:1:R100:" & m_strHait & ":R100:A-1:01:01:" & m_strKokan & ":R100:A-2:02:異音:1",
                                       Rows("SELECT SYUKKA_DATA_NO, LINE_NO, HIN_CD, KOKAN_YMD_MAE, HIN_CD_MAE, KIKAKU_MAE, SOUKO_CD_MAE_SYUKKO, SOUKO_CD_MAE_NYUKO, " &
                                            "KOKAN_YMD_ATO, HIN_CD_ATO, KIKAKU_ATO, SOUKO_CD_ATO_SYUKKO, MEMO, SAISIN_FL FROM D09_TANPIN_KOKAN WHERE KAISYA_CD = 'D9'"))
                          ' B10 takes A-2 out of 02 (-1) and B11 returns A-1 into 01 (+1). Both
                          ' rows carry shipment 901.
                          Assert.Equal("B10:02:A-2:-1,B11:01:A-1:1", R31())
                          ' The order line and the shipment both switch to A-2 in 02, and the
                          ' header, line and shipment counters each move from 1 to 2.
                          Assert.Equal("R100:A-2:02:2", Rows("SELECT HIN_CD, KIKAKU, SOUKO_CD, CNTER FROM D07_JYU_BD WHERE KAISYA_CD = 'D9' AND JMEI_SEQ = 1"))
                          Assert.Equal("R100:A-2:02:2", Rows("SELECT HIN_CD, KIKAKU, SOUKO_CD, CNTER FROM D08_JYU_SYUKKA WHERE KAISYA_CD = 'D9' AND SYUKKA_DATA_NO = 901"))
                          Assert.Equal("2", Scalar("SELECT CNTER FROM D06_JYU_HD WHERE KAISYA_CD = 'D9'"))
                          Assert.Equal("A-1:01,A-2:02", Rows("SELECT KANRI_NO, SOUKO_CD_NOW FROM M57_TANPIN WHERE KAISYA_CD = 'D9' AND KANRI_NO IN ('A-1', 'A-2') ORDER BY KANRI_NO"))

                          Reload(frm)
                          Dim sh As SheetView = Sheet(frm)
                          ' After the reload, row 0 is the saved exchange and row 1 is a new input
                          ' row whose before side is A-2 from 02, dated from the exchange.
                          Assert.Equal(2, sh.RowCount)
                          Assert.Equal({Com06_DayFmt(m_strKokan), "R100", "A-2", "第二倉庫", "異音"}, {sh.Cells(0, 7).Text, sh.Cells(0, 10).Text, sh.Cells(0, 11).Text, sh.Cells(0, 13).Text, sh.Cells(0, 14).Text})
                          Assert.Equal({Com06_DayFmt(m_strKokan), "R100", "A-2", "02"}, {sh.Cells(1, 3).Text, sh.Cells(1, 4).Text, sh.Cells(1, 5).Text, sh.Cells(1, 1).Text})
                      End Sub)
    End Sub

    <Fact>
    Public Sub 最新の交換を削除するとその行と在庫の行が消え一つ前が最新になる()
        ' Two chained exchanges: A-1→A-2, then A-2→A-3 returned to 02. Only the second keeps
        ' SAISIN_FL 1.
        WithForm(901, Sub(frm)
                          Fill(frm, 0, m_strKokan, "01", "R100", "A-2", "02")
                          Invoke(frm, "SubF5Syori")
                          Reload(frm)
                          Fill(frm, 1, m_strKokan, "02", "R100", "A-3", "02")
                          Invoke(frm, "SubF5Syori")
                          Reload(frm)
                          Assert.Equal("1:0,2:1", Rows("SELECT LINE_NO, SAISIN_FL FROM D09_TANPIN_KOKAN WHERE KAISYA_CD = 'D9' ORDER BY LINE_NO"))

                          ' Column 2 is the delete tick. Ticking the latest row and pressing F5
                          ' deletes that exchange.
                          Sheet(frm).Cells(1, 2).Value = True
                          Invoke(frm, "SubF5Syori")
                          Assert.Empty(Messages)
                          Assert.Equal("1:1", Rows("SELECT LINE_NO, SAISIN_FL FROM D09_TANPIN_KOKAN WHERE KAISYA_CD = 'D9'"))
                          ' Stock rows, shipment and A-2's warehouse return to the state after the
                          ' first exchange, which is now the latest.
                          Assert.Equal("B10:02:A-2:-1,B11:01:A-1:1", R31())
                          Assert.Equal("R100:A-2:02", Rows("SELECT HIN_CD, KIKAKU, SOUKO_CD FROM D08_JYU_SYUKKA WHERE KAISYA_CD = 'D9' AND SYUKKA_DATA_NO = 901"))
                          Assert.Equal("A-2:02", Rows("SELECT KANRI_NO, SOUKO_CD_NOW FROM M57_TANPIN WHERE KAISYA_CD = 'D9' AND KANRI_NO = 'A-2'"))
                      End Sub)
    End Sub

    <Fact>
    Public Sub 返却倉庫が出庫倉庫と違えば倉庫間の振替の行も書く()
        WithForm(901, Sub(frm)
                          ' Return warehouse 02 differs from the original issue warehouse 01.
                          ' Besides B10/B11 (now into 02), B13 +1 at 02 and B14 -1 at 01 record
                          ' the move of A-1.
                          Fill(frm, 0, m_strKokan, "02", "R100", "A-2", "02")
                          Invoke(frm, "SubF5Syori")
                          Assert.Empty(Messages)
                          Assert.Equal("B10:02:A-2:-1,B11:02:A-1:1,B13:02:A-1:1,B14:01:A-1:-1", R31())
                          Assert.Equal("A-1:02", Rows("SELECT KANRI_NO, SOUKO_CD_NOW FROM M57_TANPIN WHERE KAISYA_CD = 'D9' AND KANRI_NO = 'A-1'"))
                      End Sub)
    End Sub

    <Fact>
    Public Sub 在庫不要の商品で倉庫の違う交換を削除すると倉庫間の振替の行も消える()
        ' Setting ZAIKO_YOUHI 0 before opening suppresses B10/B11, so only transfer rows are
        ' written. Deleting the exchange must then remove those too, leaving R31 empty.
        Exec("UPDATE M52_HIN SET ZAIKO_YOUHI = 0 WHERE KAISYA_CD = 'D9' AND HIN_CD = 'R100'")
        WithForm(901, Sub(frm)
                          Fill(frm, 0, m_strKokan, "02", "R100", "A-2", "02")
                          Invoke(frm, "SubF5Syori")
                          Reload(frm)
                          Assert.Equal("B13:02:A-1:1,B14:01:A-1:-1", R31())

                          Sheet(frm).Cells(0, 2).Value = True
                          Invoke(frm, "SubF5Syori")
                          Assert.Empty(Messages)
                          Assert.Equal("0", Scalar("SELECT COUNT(*) FROM D09_TANPIN_KOKAN WHERE KAISYA_CD = 'D9'"))
                          Assert.Equal("", R31())
                      End Sub)
    End Sub

    <Fact>
    Public Sub 読んだ後に受注が更新されていれば負100を返し何も書かない()
        WithForm(901, Sub(frm)
                          Fill(frm, 0, m_strKokan, "01", "R100", "A-2", "02")
                          ' The nested structure type is found by name with "+", since the test
                          ' cannot refer to it directly.
                          Dim t As Type = m_asm.GetType("MiteRio.ProductExchangeModule+typHinKokan")
                          ' The array is passed as the argument list so SetToStruct, called with 0
                          ' first, fills the instance held in a(1).
                          Dim a() As Object = {0, Activator.CreateInstance(t)}
                          t.GetMethod("Initialize").Invoke(a(1), Nothing)
                          Invoke(frm, "SetToStruct", a)
                          ' A List of that type is built by reflection. The Add call resolves at
                          ' run time.
                          Dim lst As Object = Activator.CreateInstance(GetType(List(Of )).MakeGenericType(t))
                          lst.Add(a(1))
                          ' The stored header counter moves from 1 to 2, while the form still
                          ' holds the header it read with counter 1.
                          Exec("UPDATE D06_JYU_HD SET CNTER = CNTER + 1 WHERE KAISYA_CD = 'D9'")

                          ' args(3) receives the error message by reference and is read back after
                          ' the call.
                          Dim args() As Object = {Fld(frm, "_orderHeader"), Fld(frm, "_orderDetail"), lst, ""}
                          Assert.Equal(-100, CInt(InvokeModule(m_asm, "ProductExchangeModule", "TanpinKokanProc", args)))
                          Assert.Equal("対象の受注データに対して他処理により更新処理が行われています", args(3))
                          Assert.Equal("0", Scalar("SELECT COUNT(*) FROM D09_TANPIN_KOKAN WHERE KAISYA_CD = 'D9'"))
                          Assert.Equal("", R31())
                          ' The line stays A-1 with counter 1, as do D09 and R31, so the procedure
                          ' wrote nothing.
                          Assert.Equal("A-1:1", Rows("SELECT KIKAKU, CNTER FROM D07_JYU_BD WHERE KAISYA_CD = 'D9' AND JMEI_SEQ = 1"))
                      End Sub)
    End Sub
#End Region

#Region "チェック"
    ''' <summary>
    ''' Cases: the same product and lot as before, a missing date, a missing product, and a product
    ''' without a lot. Each shows exactly its message and saves no row.
    ''' </summary>
    <Theory>
    <InlineData("R100", "A-1", True, "交換前と交換後の商品が同じです。違う商品または単品を指定してください")>
    <InlineData("R100", "A-2", False, "交換日を入力してください")>
    <InlineData("", "", True, "交換後商品ｺｰﾄﾞを入力してください")>
    <InlineData("R100", "", True, "交換後規格を入力してください")>
    Public Sub 入力行の誤りは知らせて何も書かない(ByVal strHin As String, ByVal strKanri As String, ByVal blnYmd As Boolean, ByVal strMsg As String)
        WithForm(901, Sub(frm)
                          Fill(frm, 0, If(blnYmd, m_strKokan, ""), "01", strHin, strKanri, "02")
                          Invoke(frm, "SubF5Syori")
                          Assert.Equal({strMsg}, Messages)
                          Assert.Equal("0", Scalar("SELECT COUNT(*) FROM D09_TANPIN_KOKAN WHERE KAISYA_CD = 'D9'"))
                      End Sub)
    End Sub

    ''' <summary>
    ''' Cases: an exchange 11 days back falls before the start 10 days back. A minimum of -1 rejects
    ''' -2, a minimum of -2 accepts -2 (the bound is inclusive), and a maximum of -3 rejects -2.
    ''' </summary>
    <Theory>
    <InlineData(-11, "", 0, "交換日には使用開始日以降の日付を指定してください。")>
    <InlineData(-2, "INP_MIN_YMD", -1, "以降の日付のみ入力可能です。")>
    <InlineData(-2, "INP_MIN_YMD", -2, "")>
    <InlineData(-2, "INP_MAX_YMD", -3, "以前の日付のみ入力可能です。")>
    Public Sub 交換日は使用開始日以降で入力可能年月日の範囲内(ByVal intKokan As Integer, ByVal strKey As String, ByVal intLimit As Integer, ByVal strMsg As String)
        ' The limit row has empty PG_ID and TAN_CD, and its value is the limit date in yyyyMMdd.
        If strKey <> "" Then Exec("INSERT INTO C15_UNYO (KAISYA_CD, PG_ID, TAN_CD, UNYO_KEY, UNYO_VAL) VALUES ('D9', '', '', '" & strKey & "', '" & Today.AddDays(intLimit).ToString("yyyyMMdd") & "')")
        WithForm(901, Sub(frm)
                          Fill(frm, 0, Today.AddDays(intKokan).ToString("yyyyMMdd"), "01", "R100", "A-2", "02")
                          Invoke(frm, "SubF5Syori")
                          If strMsg = "" Then
                              Assert.Empty(Messages)
                          Else
                              ' Only the end of the message is compared; its start is not checked.
                              Assert.EndsWith(strMsg, Assert.Single(Messages))
                          End If
                          Assert.Equal(If(strMsg = "", "1", "0"), Scalar("SELECT COUNT(*) FROM D09_TANPIN_KOKAN WHERE KAISYA_CD = 'D9'"))
                      End Sub)
    End Sub

    ''' <summary>
    ''' A-2 is issued from 01, which has no stock row for it. Mode 2 refuses even on Yes, mode 1
    ''' asks and saves only on Yes, and mode 0 shows nothing and saves.
    ''' </summary>
    <Theory>
    <InlineData(2, True, False)>
    <InlineData(1, False, False)>
    <InlineData(1, True, True)>
    <InlineData(0, True, True)>
    Public Sub 在庫がマイナスになる出庫は知らせ運用設定に従い断るか尋ねる(ByVal intMode As Integer, ByVal blnYes As Boolean, ByVal blnSaved As Boolean)
        Exec("INSERT INTO C15_UNYO (KAISYA_CD, PG_ID, TAN_CD, UNYO_KEY, UNYO_VAL) VALUES ('D9', '', '', 'CHECK_ZAIKO', '" & intMode & "')")
        ' The yes/no answer is set before the form opens, since the prompt comes during F5.
        AnswerYesNo = If(blnYes, DialogResult.Yes, DialogResult.No)
        WithForm(901, Sub(frm)
                          Fill(frm, 0, m_strKokan, "01", "R100", "A-2", "01")
                          Invoke(frm, "SubF5Syori")
                          If intMode = 0 Then
                              Assert.Empty(Messages)
                          Else
                              Assert.StartsWith("倉庫＝ 01の 商品ｺｰﾄﾞ＝R100、規格＝ A-2 の在庫がマイナスになります", Assert.Single(Messages))
                              If intMode = 2 Then Assert.EndsWith("登録できません", Messages(0))
                          End If
                          Assert.Equal(If(blnSaved, "1", "0"), Scalar("SELECT COUNT(*) FROM D09_TANPIN_KOKAN WHERE KAISYA_CD = 'D9'"))
                      End Sub)
    End Sub
#End Region

#Region "F6・画面の設定"
    <Fact>
    Public Sub F6は入力があれば尋ねてから画面を消す()
        WithForm(901, Sub(frm)
                          Dim pnl As Control = DirectCast(Fld(frm, "Panel2"), Control)
                          ' Enabling F5 makes the form treat the screen as having input, so F6
                          ' asks before discarding.
                          frm.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, FRM_COM01_001.SyoriBtnState.CanUse)
                          AnswerYesNo = DialogResult.No
                          Invoke(frm, "SubF6Syori")
                          Assert.Equal({"入力内容を破棄し、再読み込みを行います。よろしいですか？"}, Messages)
                          Assert.True(pnl.Visible)

                          AnswerYesNo = DialogResult.Yes
                          Invoke(frm, "SubF6Syori")
                          Assert.False(pnl.Visible)
                          ' Answering Yes hides the panel and resets the held shipment number to
                          ' 0.
                          Assert.Equal(0, CInt(Fld(frm, "m_SyukkaDataNo")))
                      End Sub)
    End Sub

    ''' <summary>
    ''' Bounds set before Close are expected back on the next open within the same run.
    ''' </summary>
    <Fact>
    Public Sub 画面の大きさと位置は次に開いた時に戻る()
        RunUi(Sub()
                  Using frm As New ProductExchangeForm
                      frm.Show()
                      frm.SetBounds(30, 40, 900, 650)
                      frm.Close()
                  End Using
                  Using frm As New ProductExchangeForm
                      frm.Show()
                      Assert.Equal(New Rectangle(30, 40, 900, 650), frm.Bounds)
                  End Using
              End Sub)
        Assert.Empty(Messages)
    End Sub

    ''' <summary>
    ''' The large-font menu item sets 10.75, and reopening keeps it. After switching gstrInpMan to
    ''' "0001", the next open shows 9.75, so the setting is kept per operator.
    ''' </summary>
    <Fact>
    Public Sub タイトルメニューのフォントサイズは担当者ごとに次に開いた時に戻る()
        RunUi(Sub()
                  Using frm As New ProductExchangeForm
                      frm.Show()
                      Invoke(frm, "TitleMenuItem_Click", New ToolStripMenuItem("フォントサイズ大(&B)"), EventArgs.Empty)
                      Assert.Equal(10.75!, frm.Font.Size)
                  End Using
                  Using frm As New ProductExchangeForm
                      frm.Show()
                      Assert.Equal(10.75!, frm.Font.Size)
                  End Using
                  gstrInpMan = "0001"
                  Using frm As New ProductExchangeForm
                      frm.Show()
                      Assert.Equal(9.75!, frm.Font.Size)
                  End Using
              End Sub)
        Assert.Empty(Messages)
    End Sub
#End Region

End Class
