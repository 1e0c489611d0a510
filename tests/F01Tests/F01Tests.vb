'------------------------------------------------------------------------------------------------------------
' F01 マスタインポート のテスト : SQL Server の代わり (scripts/start-db.sh で起動) に接続して行う。
'   テスト用の会社コード F1 の行だけを使う。画面はテスト用の STA スレッドで動かし、
'   出たメッセージボックスは文言を記録して閉じる。
'------------------------------------------------------------------------------------------------------------

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class F01Tests
    Implements IDisposable

    ''' <summary>
    ''' Company code passed to InitProgram and CleanKaisya. Every seeded row and every query below
    ''' also hard-codes 'F1', so changing this constant means changing those literals too.
    ''' </summary>
    Private Const C_KAI As String = "F1"
    ''' <summary>
    ''' Assembly that holds the F01 form, used with reflection to reach module types such as
    ''' MiteRio.MDL_F01_Main.
    ''' </summary>
    Private ReadOnly m_asm As Assembly = GetType(FRM_F01_001).Assembly
    ''' <summary>
    ''' A new GUID is made for each instance, so each test gets its own import file, and Dispose
    ''' deletes it.
    ''' </summary>
    Private ReadOnly m_strFile As String = Path.Combine(Path.GetTempPath(), "F01Tests_" & Guid.NewGuid.ToString("N") & ".txt")

#Region "準備・後始末"
    ''' <summary>
    ''' Runs before each test. It sets the program globals, clears any leftover F1 rows, then seeds
    ''' office 01 with warehouse S1, warehouses S1 and S2, category B1, type 001, customer T1 with
    ''' site G1, user F1NG with one permission row, and the existing product H002.
    ''' </summary>
    Public Sub New()
        InitProgram("F01", C_KAI)
        ' Office 01 is the seeded M20 row whose warehouse is S1, and 20240401 is the stock start
        ' date that the single-item tests expect on new rows.
        gstrInpJigyou = "01"
        gunyZAIKO_KAISI_YMD = "20240401"
        ' Cleaning before seeding means rows left by a run that stopped before Dispose cannot
        ' cause duplicate keys in the inserts below.
        Clean()
        Exec("INSERT INTO M20_JIGYOUSYO (KAISYA_CD, JIGYOU_CD, JIGYOU_NM, JIGYOU_RM, SOUKO_CD) VALUES ('F1', '01', N'本社', N'本社', 'S1')")
        Exec("INSERT INTO M50_SOUKO (KAISYA_CD, SOUKO_CD, SOUKO_RM, SIYO_KBN) VALUES ('F1', 'S1', N'本社倉庫', 1), ('F1', 'S2', N'第二倉庫', 1)")
        Exec("INSERT INTO M51_HIN_BNR (KAISYA_CD, HIN_BNR_KBN, HIN_BNR_CD1, HIN_BNR_CD2, HIN_BNR_CD, HIN_BNR_NM) VALUES ('F1', '1', '', '', 'B1', N'建機')")
        Exec("INSERT INTO M62_HIN_SYU (KAISYA_CD, HIN_SYU_CD, HIN_SYU_NM, HIN_SYU_RM, SIYO_KBN) VALUES ('F1', '001', N'販売', N'販売', 1)")
        Exec("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, TOKSK_RM, SIYO_KBN) VALUES ('F1', 'T1', N'山田建設', N'山田', 1)")
        Exec("INSERT INTO M33_GENBA (KAISYA_CD, TOKSK_CD, GENBA_CD, GENBA_NM1, GENBA_RM, SIYO_KBN) VALUES ('F1', 'T1', 'G1', N'駅前', N'駅前', 1)")
        Exec("INSERT INTO M29_TANTO (KAISYA_CD, TAN_CD, TAN_NM, SIYO_KBN, JIGYOU_CD) VALUES ('F1', 'F1NG', N'照会者', 1, '01')")
        ' The permission test logs in as F1NG and relies on this M52 row to be refused.
        Exec("INSERT INTO C13_KENGEN (KAISYA_CD, TAN_CD, PG_ID, KYOKA_KBN) VALUES ('F1', 'F1NG', 'M52', 2)")
        ' H002 starts with CNTER 0, BIKOU '残す' and KAZEI_SIRCD 'Q2'. The first test checks that an
        ' update raises CNTER to 1 and leaves BIKOU alone, because BIKOU is not a file column.
        Exec("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, HIN_RM, BIKOU, HIN_BNR_CD1, SIYO_KBN, KIZAI_FL, TANPIN_FL, TANA_HOU, KAZEI_URICD, KAZEI_SIRCD, CNTER) " &
             "VALUES ('F1', 'H002', N'旧名', N'旧', N'残す', 'B1', 1, 0, 1, 3, 'A2', 'Q2', 0)")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        If File.Exists(m_strFile) Then File.Delete(m_strFile)
    End Sub

    Private Shared Sub Clean()
        ' The list holds the tables the import writes to (history, single items, price tables,
        ' R31, C16) as well as the seeded masters. A table newly written by the import must be
        ' added here, or its rows carry over into the next test.
        CleanKaisya(C_KAI, "M52_HIN", "MR52_HIN_LOG", "M57_TANPIN", "M54_TOKSK_TNK", "M65_GENBA_HIN_TNK", "M20_JIGYOUSYO", "M50_SOUKO", "M51_HIN_BNR",
                    "M62_HIN_SYU", "M32_TOKSK", "M33_GENBA", "M29_TANTO", "C13_KENGEN", "R31_SOUKO_HIN", "C16_OPELOG", "M02_KAISYA")
    End Sub

    ''' <summary>画面でマスタ・区切り・文字コード・列を指定して実行する（キー項目の後の列を PI_Ids の順に選ぶ）</summary>
    Private Sub RunImport(ByVal PI_Master As Integer, ByVal PI_Lines() As String, ByVal PI_Ids() As Integer,
                          Optional ByVal PI_Comma As Boolean = False, Optional ByVal PI_Utf8 As Boolean = False)
        ' The file encoding follows the same flag that sets rdoUtf8 below; otherwise code page 932
        ' (Shift_JIS) is used. If the two disagree, the Japanese text is read garbled.
        File.WriteAllLines(m_strFile, PI_Lines, If(PI_Utf8, Text.Encoding.UTF8, Text.Encoding.GetEncoding(932)))
        RunUi(Sub()
                  Using frm As New FRM_F01_001
                      frm.Show()
                      ' Tests use index 0 for products, 1 for single items, 2 for customer prices
                      ' and 3 for site prices.
                      CType(Fld(frm, "cboMaster"), ComboBox).SelectedIndex = PI_Master
                      CType(Fld(frm, "txtFile"), TextBox).Text = m_strFile
                      CType(Fld(frm, "rdoComma"), RadioButton).Checked = PI_Comma
                      CType(Fld(frm, "rdoUtf8"), RadioButton).Checked = PI_Utf8
                      Dim lvw As ListView = CType(Fld(frm, "lvwItem"), ListView)
                      ' For each id, the item whose Tag equals the id is added, so PI_Ids gives
                      ' the file columns that follow the key, in order. For example, in the comma
                      ' test the id 5 in first place maps the second file column, 分類1.
                      For Each intId As Integer In PI_Ids
                          ' The selection is cleared first so that each Add click adds exactly one
                          ' item.
                          lvw.SelectedItems.Clear()
                          ' First throws when no item has that Tag, so an unknown id fails the
                          ' test here rather than at the import.
                          lvw.Items.Cast(Of ListViewItem).First(Function(x) CInt(x.Tag) = intId).Selected = True
                          Invoke(frm, "btnAdd_Click", Nothing, EventArgs.Empty)
                      Next
                      Invoke(frm, "btnExec_Click", Nothing, EventArgs.Empty)
                  End Using
              End Sub)
    End Sub

    ''' <summary>
    ''' Tests treat Nothing from this call as "row not written". Both arguments are joined straight
    ''' into the SQL, so only test literals are passed in.
    ''' </summary>
    Private Shared Function Hin(ByVal strCd As String, ByVal strCol As String) As String
        Return Scalar("SELECT " & strCol & " FROM M52_HIN WHERE KAISYA_CD = 'F1' AND HIN_CD = '" & strCd & "'")
    End Function
#End Region

    '商品: 0 コード 2 品名 3 略名 4 事業所 5 分類1 8 種別 10 在庫要否 27 課税売上 37 標準売上単価
    Private ReadOnly m_idsHin() As Integer = {2, 3, 4, 5, 8, 10, 27, 37}

    <Fact>
    Public Sub 商品_タブ区切りSJIS_新規は既定値_既存はファイルの列だけ更新()
        ' The first line is a header. The message "追加 1 件、更新 1 件" counts only the two data lines:
        ' new H001 gets the defaults Q2 and SIYO_KBN 1, and existing H002 only has its file
        ' columns updated.
        RunImport(0, {"コード	品名	略名	事業所	分類1	種別	在庫	課税	単価",
                      "H001	発電機Ａ	発電A	01	B1	001	必要	A2	1500",
                      "H002	新名	新	01	B1	001	不要	A2	800"}, m_idsHin)
        Assert.Contains("追加 1 件、更新 1 件", Messages.Last)
        Assert.Equal("発電機Ａ", Hin("H001", "HIN_NM"))
        Assert.Equal("001", Hin("H001", "HIN_SYU_CD"))
        ' The value goes through CDec and the "0" format, so the check does not depend on the
        ' decimal scale of the stored text.
        Assert.Equal("1500", CDec(Hin("H001", "HURI_TNK_NUKI")).ToString("0"))
        Assert.Equal("Q2", Hin("H001", "KAZEI_SIRCD"))
        Assert.Equal("1", Hin("H001", "SIYO_KBN"))
        Assert.Equal("新名", Hin("H002", "HIN_NM"))
        Assert.Equal("残す", Hin("H002", "BIKOU"))
        Assert.Equal("1", Hin("H002", "CNTER"))
    End Sub

    <Fact>
    Public Sub 商品_追加と更新を商品履歴に書く()
        RunImport(0, {"見出し", "H001	発電機Ａ	発電A	01	B1	001	必要	A2	1500", "H002	新名	新	01	B1	001	不要	A2	800"}, m_idsHin)
        Dim ds As New DataSet
        gcnnMain.ExecuteAdapter("SELECT LOG_FL, NEW_CNTER, HIN_CD, HIN_NM, INPMAN FROM MR52_HIN_LOG WHERE KAISYA_CD = 'F1' ORDER BY LOG_NO", ds, "W")
        ' The add row has LOG_FL 0, an empty NEW_CNTER and INPMAN 9999. The update row has LOG_FL
        ' 1, NEW_CNTER 1, an empty INPMAN and the name from before the update, 旧名. DBNull items
        ' join as empty strings.
        Assert.Equal({"0||H001|発電機Ａ|9999", "1|1|H002|旧名|"}, ds.Tables("W").Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)).ToArray)
    End Sub

    <Fact>
    Public Sub 商品_カンマ区切りUTF8_列順違いでも同じ行()
        ' The ids are listed in the header's order after コード, so the shuffled comma-separated
        ' UTF-8 file must give the same H001 row as the tab file.
        RunImport(0, {"コード,分類1,品名,単価,事業所,略名,種別,在庫,課税", "H001,B1,発電機Ａ,1500,01,発電A,001,必要,A2"}, {5, 2, 37, 4, 3, 8, 10, 27}, True, True)
        Assert.Contains("追加 1 件、更新 0 件", Messages.Last)
        Assert.Equal("発電機Ａ", Hin("H001", "HIN_NM"))
        Assert.Equal("発電A", Hin("H001", "HIN_RM"))
        Assert.Equal("1500", CDec(Hin("H001", "HURI_TNK_NUKI")).ToString("0"))
    End Sub

    <Fact>
    Public Sub 商品_未登録の分類と不正な数値は行番号付きのエラーで何も書かない()
        RunImport(0, {"見出し", "H001	発電機	発電	01	B1	001	必要	A2	100", "H003	投光器	投光	01	B9	001	必要	A2	100"}, m_idsHin)
        Assert.StartsWith("3行目", Messages.Last)
        Assert.Null(Hin("H001", "HIN_NM"))
        RunImport(0, {"見出し", "H001	発電機	発電	01	B1	001	必要	A2	abc"}, m_idsHin)
        Assert.StartsWith("2行目", Messages.Last)
        Assert.Null(Hin("H001", "HIN_NM"))
    End Sub

    <Fact>
    Public Sub 商品_前の取込の後に追加した種別も次の取込で使える()
        RunImport(0, {"見出し", "H001	発電機	発電	01	B1	001	必要	A2	100"}, m_idsHin)
        Assert.Contains("追加 1 件", Messages.Last)
        ' Type 002 is added only after the first import has run. The second import must accept it,
        ' so master lookups kept from the earlier run would fail this test.
        Exec("INSERT INTO M62_HIN_SYU (KAISYA_CD, HIN_SYU_CD, HIN_SYU_NM, HIN_SYU_RM, SIYO_KBN) VALUES ('F1', '002', N'レンタル', N'レンタル', 1)")
        RunImport(0, {"見出し", "H003	投光器	投光	01	B1	002	必要	A2	100"}, m_idsHin)
        Assert.Contains("追加 1 件", Messages.Last)
        Assert.Equal("002", Hin("H003", "HIN_SYU_CD"))
    End Sub

    <Fact>
    Public Sub 商品_丸めると0になる負の単位重量は範囲外で何も書かない()
        ' Adds id 77 (unit weight). The test expects -0.4 to be rejected as out of range even
        ' though it rounds to 0.
        RunImport(0, {"見出し", "H001	発電機	発電	01	B1	001	必要	A2	100	-0.4"}, m_idsHin.Concat({77}).ToArray)
        Assert.Contains("単位重量", Messages.Last)
        Assert.Contains("範囲外", Messages.Last)
        Assert.Null(Hin("H001", "HIN_NM"))
    End Sub

    <Fact>
    Public Sub 商品_項目数の足りない行はエラーで何も書かない()
        RunImport(0, {"見出し", "H001	発電機	発電	01	B1	001	必要	A2	100", "H003	投光器"}, m_idsHin)
        Assert.Contains("3行目", Messages.Last)
        Assert.Contains("ファイルの項目数が足りません", Messages.Last)
        Assert.Null(Hin("H001", "HIN_NM"))
    End Sub

    <Fact>
    Public Sub 商品_追加変更の権限が無ければ読まない()
        ' F1NG is the user seeded with the C13 row. The exact refusal message is expected and
        ' nothing is imported.
        gstrInpMan = "F1NG"
        RunImport(0, {"見出し", "H001	発電機	発電	01	B1	001	必要	A2	100"}, m_idsHin)
        Assert.Equal("商品登録の追加、変更権限がありません", Messages.Last)
        Assert.Null(Hin("H001", "HIN_NM"))
    End Sub

    <Fact>
    Public Sub 商品_中止すると何も書かない()
        ' The content barely matters, because the cancel flag is set before Import_Hin starts.
        File.WriteAllLines(m_strFile, {"H001	発電機"}, Text.Encoding.GetEncoding(932))
        ' The arguments are file, 0 and an output message. Reflection copies ByRef values back
        ' into this array, so args(2) can be read after the call.
        Dim args() As Object = {m_strFile, 0, ""}
        RunUi(Sub()
                  Dim frmSyori As New FRM_COM09_001(Nothing, True, "")
                  ' The cancel flag is preset so Import_Hin stops at its first cancel check and
                  ' returns -255.
                  GetType(FRM_COM09_001).GetField("m_blnCancel", C_FLAGS).SetValue(frmSyori, True)
                  Dim tMain As Type = m_asm.GetType("MiteRio.MDL_F01_Main")
                  ' Import_Hin reads these shared module fields, so they must be set before the
                  ' call. Ids {0, 2} are the code and name columns.
                  tMain.GetField("m_frmSyori").SetValue(Nothing, frmSyori)
                  tMain.GetField("m_arrID").SetValue(Nothing, New List(Of Integer) From {0, 2})
                  Assert.Equal(-255, CInt(InvokeModule(m_asm, "ProductImportModule", "Import_Hin", args)))
                  frmSyori.Close()
              End Sub)
        Assert.Equal("処理を中止しました。", args(2))
        Assert.Null(Hin("H001", "HIN_NM"))
    End Sub

    <Fact>
    Public Sub 単品_新規は事業所の倉庫と在庫開始日_既存は更新()
        ' コード and 管理No are the keys, so ids 12 and 3 map メーカー and 倉庫. K2 is first created in S2
        ' and then exists when the next import runs.
        RunImport(1, {"コード	管理No	メーカー	倉庫", "H002	K2	旧	S2"}, {12, 3})
        Assert.Contains("追加 1 件、更新 0 件", Messages.Last)
        ' This run has no warehouse column. New K1 must take S1 from office 01 and the stock start
        ' date, while existing K2 only gets its maker changed to XYZ.
        RunImport(1, {"コード	管理No	メーカー", "H002	K1	ABC", "H002	K2	XYZ"}, {12})
        Assert.Contains("追加 1 件、更新 1 件", Messages.Last)
        Assert.Equal("S1", Scalar("SELECT SOUKO_CD FROM M57_TANPIN WHERE KAISYA_CD = 'F1' AND KANRI_NO = 'K1'"))
        ' Slashes are removed so the check works whether or not the date comes back formatted with
        ' them.
        Assert.Equal("20240401", Scalar("SELECT ST_KAZN_YMD FROM M57_TANPIN WHERE KAISYA_CD = 'F1' AND KANRI_NO = 'K1'").Replace("/", ""))
        Assert.Equal("XYZ", Scalar("SELECT MAKER_NM FROM M57_TANPIN WHERE KAISYA_CD = 'F1' AND KANRI_NO = 'K2'"))
    End Sub

    <Fact>
    Public Sub 単品_全角の管理Noは20バイトを超えるとエラーで何も書かない()
        ' Only key columns are used. The value is 11 full-width characters, which is 22 bytes in
        ' Shift_JIS. It must fail the 20-byte limit even though its character count is under 20.
        RunImport(1, {"コード	管理No", "H002	発電機一号機ＡＢＣＤＥ"}, New Integer() {})
        Assert.Contains("20ﾊﾞｲﾄを超えています", Messages.Last)
        Assert.Null(Scalar("SELECT KANRI_NO FROM M57_TANPIN WHERE KAISYA_CD = 'F1'"))
    End Sub

    <Fact>
    Public Sub 単品_在庫開始日より前の在庫登録日は在庫開始日として取得日と比べる()
        ' Ids 2 and 7 map 在庫登録日 and 取得日. Registration 20230101 is before the stock start 20240401,
        ' so it is stored as 20240401. That value is then compared with acquisition 20231201, and
        ' the row is still added.
        RunImport(1, {"コード	管理No	在庫登録日	取得日", "H002	K1	20230101	20231201"}, {2, 7})
        Assert.Contains("追加 1 件", Messages.Last)
        Assert.Equal("20240401", Scalar("SELECT ST_KAZN_YMD FROM M57_TANPIN WHERE KAISYA_CD = 'F1' AND KANRI_NO = 'K1'").Replace("/", ""))
    End Sub

    <Fact>
    Public Sub 単品_サンプルの担当者9999は所属事業所の倉庫で2台を追加する()
        ' Copies the sample company and its user 9999 into F1, then loads them with
        ' ReadKaisyaTanto, which must return 0.
        CopySample("M02_KAISYA", "1 = 1", C_KAI)
        CopySample("M29_TANTO", "TAN_CD = '9999'", C_KAI)
        Assert.Equal(0, CInt(GetType(FK01).GetMethod("ReadKaisyaTanto", C_FLAGS).Invoke(Nothing, New Object() {""})))
        FK02.gusrFK02_Jigyou = Nothing      '起動したてのプログラムと同じく、事業所の検索結果の無い所から
        ' Two rows with key columns only. K2 landing in S1 shows that the second row also finds
        ' the office warehouse when the office lookup starts empty.
        RunImport(1, {"コード	管理No", "H002	K1", "H002	K2"}, New Integer() {})
        Assert.Contains("追加 2 件、更新 0 件", Messages.Last)
        Assert.Equal("S1", Scalar("SELECT SOUKO_CD FROM M57_TANPIN WHERE KAISYA_CD = 'F1' AND KANRI_NO = 'K2'"))
    End Sub

    <Fact>
    Public Sub 得意先別単価と現場別単価()
        ' After the keys T1 and H002 come six price columns (ids 2 to 7). The sixth value, 600,
        ' must land in URI_TNK_NUKI_HOSYO. The header is shorter than the data, so header names
        ' are not matched.
        RunImport(2, {"得意先	商品	単価", "T1	H002	100	200	300	400	500	600"}, {2, 3, 4, 5, 6, 7})
        Assert.Contains("追加 1 件", Messages.Last)
        Assert.Equal("600", CDec(Scalar("SELECT URI_TNK_NUKI_HOSYO FROM M54_TOKSK_TNK WHERE KAISYA_CD = 'F1' AND TOKSK_CD = 'T1' AND HIN_CD = 'H002'")).ToString("0"))
        ' The site price file has three keys (customer, site, product), so ids start at 3. The
        ' second price, 210, must land in URI_TNK_NUKI_RENT.
        RunImport(3, {"得意先	現場	商品	単価", "T1	G1	H002	110	210	310	410	510	610"}, {3, 4, 5, 6, 7, 8})
        Assert.Contains("追加 1 件", Messages.Last)
        Assert.Equal("210", CDec(Scalar("SELECT URI_TNK_NUKI_RENT FROM M65_GENBA_HIN_TNK WHERE KAISYA_CD = 'F1' AND GENBA_CD = 'G1' AND HIN_CD = 'H002'")).ToString("0"))
    End Sub

End Class
