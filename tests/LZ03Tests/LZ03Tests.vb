'------------------------------------------------------------------------------------------------------------
' LZ03 修理明細表 のテスト : SQL Server の代わり (scripts/start-db.sh で起動) に接続して行う。
'   テスト用の会社コード LZ の行だけを使う。画面はテスト用の STA スレッドで動かす (TestUi)。
'   条件 (MDL_LZ03_Main.m_Joken) とデータの関数はモジュール内のものなので、リフレクションで触る。
'------------------------------------------------------------------------------------------------------------
Imports System.IO
Imports ClosedXML.Excel

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Tests the LZ03 repair list against a test database, using only company LZ rows that the
''' constructor inserts and Dispose removes. The report module keeps its condition in m_Joken, a
''' static value-type field reached by reflection. LoadDefault fills it from a named default. SetJ,
''' or direct writes into its array fields, change it. Rows or GokeiRows then run GetData or
''' GetGokeiData and flatten the result into a string. Dialog and screen tests run forms through
''' RunUi and check Messages and the written workbooks, and every test shares that static condition.
''' </summary>
Public Class LZ03Tests
    Implements IDisposable

    ''' <summary>
    ''' Company code passed to CleanKaisya; the SQL literals in this class also hard-code 'LZ', so
    ''' the two must change together.
    ''' </summary>
    Private Const C_KAI As String = "LZ"
    ''' <summary>
    ''' Tables whose LZ rows are wiped both before the fixture rows go in and again in Dispose.
    ''' </summary>
    Private Shared ReadOnly m_strTables() As String = {"D61_SYURI", "M52_HIN", "M51_HIN_BNR", "M20_JIGYOUSYO", "C15_UNYO", "C16_OPELOG"}
    ''' <summary>
    ''' Assembly holding the LZ03 form; module types such as RepairReportModule and MDL_LZ03_Main
    ''' are looked up in it by name.
    ''' </summary>
    Private Shared ReadOnly m_asm As Assembly = GetType(FRM_LZ03_001).Assembly
    ''' <summary>
    ''' A static field, so every GetValue or SetValue on it passes Nothing as the instance; all
    ''' condition helpers go through this one FieldInfo.
    ''' </summary>
    Private Shared ReadOnly m_fiJoken As FieldInfo = m_asm.GetType("MiteRio.MDL_LZ03_Main").GetField("m_Joken", C_FLAGS)
    ''' <summary>
    ''' A fresh folder name per class instance; xUnit builds one instance per test, so each test
    ''' writes its workbooks into its own folder.
    ''' </summary>
    Private ReadOnly m_strWork As String = Path.Combine(Path.GetTempPath(), "LZ03Tests_" & Guid.NewGuid.ToString("N"))

#Region "準備・後始末"
    ''' <summary>
    ''' 修理 1 予約・H02・本社　2 修理中・H01・支店　3 ﾒﾝﾃ中・H02・本社　4 修理済・H01・本社 (伝票日付・開始日・終了日は 1～4 月)
    ''' </summary>
    Public Sub New()
        InitProgram("LZ03", C_KAI)
        gstrPgNm = "修理明細表"
        gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.Nashi
        Directory.CreateDirectory(m_strWork)
        ' Output files land here, which is where the screen test later opens 修理明細表.xlsx.
        gstrMyTmpDirNm = m_strWork
        ' Cleared first so rows left by an interrupted earlier run cannot clash with the fixed
        ' keys inserted next.
        CleanKaisya(C_KAI, m_strTables)
        Exec("INSERT INTO M20_JIGYOUSYO (KAISYA_CD, JIGYOU_CD, JIGYOU_NM, JIGYOU_RM) VALUES ('LZ', 'J1', N'本社', N'本社'), ('LZ', 'J2', N'支店', N'支店')")
        Exec("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, HIN_RM, HIN_KM, HIN_BNR_CD1, JIGYOU_CD) VALUES " &
             "('LZ', 'H01', N'ドリル', N'ドリル', N'ﾄﾞﾘﾙ', 'B1', 'J1'), ('LZ', 'H02', N'発電機', N'発電機', N'ﾊﾂﾃﾞﾝｷ', 'B1', 'J1')")
        Exec("INSERT INTO M51_HIN_BNR (KAISYA_CD, HIN_BNR_KBN, HIN_BNR_CD, HIN_BNR_NM) VALUES ('LZ', '1', 'B1', N'電動工具')")
        ' Inserted as 3, 1, 4, 2, so the 1|2|3|4 order asserted later must come from the report's
        ' sorting. Only No 2 belongs to office J2, and Nos 2 and 4 are item H01.
        AddSyuri(3, 2, "0301", "H02", "A型", "J1", 1, 3000)
        AddSyuri(1, 0, "0101", "H02", "A型", "J1", 1, 1000)
        AddSyuri(4, 3, "0401", "H01", "C型", "J1", 3, 4000)
        AddSyuri(2, 1, "0201", "H01", "B型", "J2", 2, 2000)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Rows are removed before the folder, so a failing folder delete cannot leave LZ rows
        ' behind.
        CleanKaisya(C_KAI, m_strTables)
        Try
            Directory.Delete(m_strWork, True)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>修理 (伝票日付 2026MMDD、開始日はその 4 日後、終了日は 9 日後)</summary>
    Private Shared Sub AddSyuri(ByVal intNo As Integer, ByVal intState As Integer, ByVal strMd As String, ByVal strHin As String, ByVal strKikaku As String,
                                ByVal strJigyou As String, ByVal intSur As Integer, ByVal intKin As Integer)
        ' The month and day become a number so the other dates can be made by addition. "0301"
        ' gives 301; 301+4=305 gives START_YMD 20260305, and 301+9=310 gives END_YMD 20260310.
        ' With day 01 the sums stay inside the month.
        Dim intMd As Integer = CInt(strMd)
        Exec("INSERT INTO D61_SYURI (KAISYA_CD, DATA_NO, SYURI_STATE, DEN_YMD, START_YMD, END_YMD, HIN_CD, KIKAKU, JIGYOU_CD, SUR, KIN, NAIYOU, KEKKA) VALUES " &
             "('LZ', " & intNo & ", " & intState & ", '2026" & strMd & "', '2026" & (intMd + 4).ToString("0000") & "', '2026" & (intMd + 9).ToString("0000") & "', '" &
             strHin & "', N'" & strKikaku & "', '" & strJigyou & "', " & intSur & ", " & intKin & ", N'内容" & intNo & "', N'結果" & intNo & "')")
    End Sub
#End Region

#Region "条件とデータ (モジュールの関数)"
    Private Shared Function Joken() As Object
        ' Returns a boxed copy of the structure. Reads through it see current values, but writes
        ' to it are lost unless they are stored back as SetJ does.
        Return m_fiJoken.GetValue(Nothing)
    End Function

    Private Shared Function J(ByVal strNm As String) As Object
        ' Array fields come back as the same reference the structure holds, which is why tests can
        ' edit Key elements in place without SetJ.
        Return m_fiJoken.FieldType.GetField(strNm).GetValue(Joken())
    End Function

    Private Shared Sub SetJ(ByVal strNm As String, ByVal objVal As Object)
        '値型の箱は Object の変数に入れると写しになるので ValueType で持つ
        Dim obj As ValueType = DirectCast(Joken(), ValueType)
        ' The setter writes into the box itself, not into the module field.
        m_fiJoken.FieldType.GetField(strNm).SetValue(obj, objVal)
        ' Stores the changed box back into the module field; without this step the new value would
        ' exist only in the local copy.
        m_fiJoken.SetValue(Nothing, obj)
    End Sub

    Private Shared Function CallRpt(ByVal strNm As String, ParamArray args() As Object) As Integer
        ' The args array is the argument list itself, so ByRef outputs come back in it; a result
        ' of 0 is treated as success by every caller.
        Return CInt(InvokeModule(m_asm, "RepairReportModule", strNm, args))
    End Function

    Private Shared Sub LoadDefault(ByVal strNm As String)
        Dim args() As Object = {strNm, ""}
        ' Fails the test at once if the named default cannot be loaded; slot 1 receives the error
        ' text.
        Assert.Equal(0, CInt(InvokeModule(m_asm, "RepairReportModule", "SetDefaultJoken", args)))
    End Sub

    ''' <summary>GetData の列 (行順、"|" 区切り)</summary>
    Private Shared Function Rows(ByVal strCol As String) As String
        ' Slot 0 receives the DataSet, and slot 1 receives the message shown if the call does not
        ' return 0.
        Dim args() As Object = {Nothing, ""}
        Assert.True(CallRpt("GetData", args) = 0, CStr(args(1)))
        ' Only the first table is read, and values are trimmed so padded columns compare equal to
        ' the plain expected text.
        Return String.Join("|", DirectCast(args(0), DataSet).Tables(0).Rows.Cast(Of DataRow).Select(Function(dr) dr(strCol).ToString.Trim))
    End Function

    ''' <summary>GetGokeiData の行 (フラグ:キー1:名1:キー2:名2:数量:金額)</summary>
    Private Shared Function GokeiRows() As String
        Dim strRet As String = ""
        RunUi(Sub()
                  Dim fiSyori As FieldInfo = m_asm.GetType("MiteRio.MDL_LZ03_Main").GetField("m_frmSyori", C_FLAGS)
                  ' The module field m_frmSyori is given a new FRM_COM09_001 before GetGokeiData
                  ' is called.
                  fiSyori.SetValue(Nothing, New FRM_COM09_001(Nothing, True))
                  Try
                      Dim args() As Object = {Nothing, ""}
                      Assert.True(CallRpt("GetGokeiData", args) = 0, CStr(args(1)))
                      ' Each row becomes flag:key1:name1:key2:name2:quantity:amount. SUR and
                      ' TARGET_KIN are formatted with "0", so 6000 prints without a fraction.
                      strRet = String.Join("|", DirectCast(args(0), DataSet).Tables(0).Rows.Cast(Of DataRow).Select(
                          Function(dr) String.Join(":", {dr("KEY_KEI_FL"), dr("KEY1_CD"), dr("KEY1_NM"), dr("KEY2_CD"), dr("KEY2_NM"),
                                                         CDec(dr("SUR")).ToString("0"), CDec(dr("TARGET_KIN")).ToString("0")}.Select(Function(o) o.ToString.Trim))))
                  Finally
                      ' Runs even when the assertion above throws, so the form never outlives the
                      ' test.
                      DirectCast(fiSyori.GetValue(Nothing), Form).Close()
                  End Try
              End Sub)
        Return strRet
    End Function

    <Fact>
    Public Sub DetailCondition_GetData_OneLinePerRepairInSlipNoOrder()
        LoadDefault("修理明細表")
        Assert.Equal("1|2|3|4", Rows("DATA_NO"))
        Assert.Equal("予約|修理中|ﾒﾝﾃ中|修理済", Rows("SYURI_STATE_NM"))
        Assert.Equal("発電機|ドリル|発電機|ドリル", Rows("HIN_RM"))
        Dim lst As IEnumerable = DirectCast(J("DisplayLine1"), IEnumerable)
        Assert.Equal("伝票No,商品コード,商品略名,型番・規格,状況,修理開始日,修理終了日,修理費用,修理内容,修理結果",
                     String.Join(",", lst.Cast(Of Object).Select(Function(o) o.GetType.GetField("ID").GetValue(o).ToString)))
    End Sub

    <Fact>
    Public Sub Filters_DateRangesStatesOfficeItem()
        LoadDefault("修理明細表")
        ' Start dates are 0105, 0205, 0305 and 0405, so the range 0201–0331 keeps Nos 2 and 3.
        SetJ("StartYmdFr", "20260201") : SetJ("StartYmdTo", "20260331")
        Assert.Equal("2|3", Rows("DATA_NO"))
        LoadDefault("修理明細表")
        ' End dates are 0110, 0210, 0310 and 0410; only No 1 (20260110) is on or before 0209.
        SetJ("EndYmdTo", "20260209")
        Assert.Equal("1", Rows("DATA_NO"))
        LoadDefault("修理明細表")
        ' Both bounds are inclusive: slip dates 0201 (No 2) and 0301 (No 3) are kept.
        SetJ("DenYmdFr", "20260201") : SetJ("DenYmdTo", "20260301")
        Assert.Equal("2|3", Rows("DATA_NO"))
        LoadDefault("修理明細表")
        ' Turning off 修理中 (state 1, No 2) and ﾒﾝﾃ中 (state 2, No 3) leaves Nos 1 and 4.
        SetJ("SyuriState_Syuri", False) : SetJ("SyuriState_Maintenance", False)
        Assert.Equal("1|4", Rows("DATA_NO"))
        LoadDefault("修理明細表")
        SetJ("JigyouCd", "J1")
        Assert.Equal("1|3|4", Rows("DATA_NO"))
        ' No LoadDefault in between, so the filters combine: J1 alone drops No 2, and H01 then
        ' leaves No 4 only, because No 2 is H01 but in J2.
        SetJ("HinCd", "H01")
        Assert.Equal("4", Rows("DATA_NO"))
    End Sub

    <Fact>
    Public Sub AmountWithThousandsSeparator_Filters()
        LoadDefault("修理明細表")
        ' Amounts run from 1000 to 4000; the bounds 1,500 and 3,000, written with separators, keep
        ' 2000 and 3000, which are Nos 2 and 3.
        SetJ("KinFr", "1,500") : SetJ("KinTo", "3,000")
        Assert.Equal("2|3", Rows("DATA_NO"))
    End Sub

    <Fact>
    Public Sub SortKeys_GiveRowOrder()
        LoadDefault("修理明細表")
        ' The array is shared with the stored condition, so edits through strKey reach the next
        ' Rows call.
        Dim strKey() As String = DirectCast(J("Key"), String())
        ' Item then state: H01 gives No 2 (state 1) and No 4 (state 3); H02 gives No 1 (state 0)
        ' and No 3 (state 2).
        strKey(1) = "商品" : strKey(2) = "状況"
        Assert.Equal("2|4|1|3", Rows("DATA_NO"))
        ' State alone, from 0 to 3, gives 1|2|3|4; the empty second key adds nothing to the order.
        strKey(1) = "状況" : strKey(2) = ""
        Assert.Equal("1|2|3|4", Rows("DATA_NO"))
        strKey(1) = "修理開始日"
        ' Start dates rise with the number, and turning off 予約 drops No 1.
        SetJ("SyuriState_Yoyaku", False)
        Assert.Equal("2|3|4", Rows("DATA_NO"))
    End Sub

    <Fact>
    Public Sub SlipOfficeKey_NamesTheSlipsOffice()
        LoadDefault("修理明細表")
        ' With 伝票事業所 as the first key, rows come out office by office: J1 for Nos 1, 3 and 4, then
        ' J2. The name column is JIGYOU_RM from M20.
        DirectCast(J("Key"), String())(1) = "伝票事業所"
        Assert.Equal("J1|J1|J1|J2", Rows("JIGYOU_CD"))
        Assert.Equal("本社|本社|本社|支店", Rows("JIGYOU_RM"))
    End Sub

    <Fact>
    Public Sub GokeiData_PerItemWithTotal_SubtotalsForOuterKeys()
        LoadDefault("修理合計表")
        ' The default total groups by item. H01 is Nos 2+4: 2+3=5 and 2000+4000=6000. H02 is Nos
        ' 1+3: 2 and 4000. The flag-0 grand total carries gstrKaiRyk: 7 and 10000.
        Assert.Equal("0:H01:ドリル:::5:6000|0:H02:発電機:::2:4000|0:＊" & gstrKaiRyk & "計＊::::7:10000", GokeiRows())

        ' A second key adds one line per item and state, plus a flag-1 subtotal line per item
        ' named 計.
        DirectCast(J("Key"), String())(2) = "状況"
        Assert.Equal("0:H01:ドリル:1:修理中:2:2000|0:H01:ドリル:3:修理済:3:4000|1:H01:計:::5:6000|" &
                     "0:H02:発電機:0:予約:1:1000|0:H02:発電機:2:ﾒﾝﾃ中:1:3000|1:H02:計:::2:4000|0:＊" & gstrKaiRyk & "計＊::::7:10000", GokeiRows())

        ' A third key (slip No) adds a subtotal under every state line. Each item gives 2 detail
        ' lines, 2 subtotals and 1 item total, so 5 lines; two items give 10, plus the grand total
        ' makes 11.
        DirectCast(J("Key"), String())(3) = "伝票No"
        Dim strRows() As String = GokeiRows().Split("|"c)
        Assert.Equal({"0:H01:ドリル:1:修理中:2:2000", "1:H01:ドリル:1:計:2:2000", "0:H01:ドリル:3:修理済:3:4000", "1:H01:ドリル:3:計:3:4000", "1:H01:計:::5:6000"},
                     strRows.Take(5).ToArray)
        Assert.Equal(11, strRows.Length)
    End Sub
#End Region

#Region "条件の保存"
    <Fact>
    Public Sub SaveUserJoken_SetUserJoken_GivesBackEveryField()
        LoadDefault("修理明細表")
        Dim args() As Object
        DirectCast(J("Key"), String())(2) = "商品"
        SetJ("JokenNm", "私の条件")
        SetJ("DenYmdFr", "20260101") : SetJ("SyuriState_Sumi", False) : SetJ("HinCd", "H01") : SetJ("JigyouCd", "J1")
        SetJ("Naiyou_Like", "モーター") : SetJ("KaiPage", True) : SetJ("DesignSheetNm", "修理明細表")
        SetJ("LineCount", 2)
        ' AddHyoji is a method of the structure; invoking it on the boxed copy obj changes that
        ' box, which is stored back after the loop.
        Dim objAdd As MethodInfo = m_fiJoken.FieldType.GetMethod("AddHyoji")
        Dim objCell As Object = InvokeModule(m_asm, "RepairReportModule", "MakeCellDef", {"修理先名１"})
        Dim obj As ValueType = DirectCast(Joken(), ValueType)
        For i As Integer = 1 To 10
            objAdd.Invoke(obj, {2, objCell})
        Next
        m_fiJoken.SetValue(Nothing, obj)
        ' A boxed copy taken now keeps the saved values after the next LoadDefault replaces the
        ' module field.
        Dim objSaved As Object = Joken()

        args = {"私の条件", objSaved, ""}
        Assert.True(CallRpt("SaveUserJoken", args) = 0, CStr(args(2)))
        ' Loading the other default first means the comparison only passes if SetUserJoken brings
        ' the saved values back.
        LoadDefault("修理合計表")
        args = {"私の条件", ""}
        Assert.True(CallRpt("SetUserJoken", args) = 0, CStr(args(1)))

        For Each fi As FieldInfo In m_fiJoken.FieldType.GetFields
            ' Fields whose names start with ColNm_, StartYmd or EndYmd are left out of the
            ' comparison.
            If fi.Name.StartsWith("ColNm_") OrElse fi.Name.StartsWith("StartYmd") OrElse fi.Name.StartsWith("EndYmd") Then Continue For
            Dim objWant As Object = fi.GetValue(objSaved)
            Dim objGot As Object = fi.GetValue(Joken())
            ' Collections are compared element by element through IdOf; strings are enumerable but
            ' go through plain equality.
            If TypeOf objWant Is IEnumerable AndAlso Not TypeOf objWant Is String Then
                Assert.Equal(DirectCast(objWant, IEnumerable).Cast(Of Object).Select(AddressOf IdOf), DirectCast(objGot, IEnumerable).Cast(Of Object).Select(AddressOf IdOf))
            Else
                Assert.Equal(objWant, objGot)
            End If
        Next
        ' The first user condition is stored in C15_UNYO under the key Joken1_JokenNm for program
        ' LZ03.
        Assert.Equal("私の条件", Scalar("SELECT UNYO_VAL FROM C15_UNYO WHERE KAISYA_CD = 'LZ' AND PG_ID = 'LZ03' AND UNYO_KEY = 'Joken1_JokenNm'"))
    End Sub

    Private Shared Function IdOf(ByVal obj As Object) As Object
        Dim fi As FieldInfo = obj.GetType.GetField("ID")
        ' Elements with a public ID field compare by that value; all other values compare as
        ' themselves.
        Return If(fi Is Nothing, obj, fi.GetValue(obj))
    End Function
#End Region

#Region "詳細設定"
    Private Shared Function Ctl(Of T As Control)(ByVal frm As Form, ByVal strNm As String) As T
        ' An unknown name or a control of another type makes the cast throw.
        Return DirectCast(Fld(frm, strNm), T)
    End Function

    <Fact>
    Public Sub Dialog_NoStateOrReversedSlipDates_StaysOpenWithMessage()
        LoadDefault("修理明細表")
        RunUi(Sub()
                  Using frm As New RepairDetailForm("修理明細表")
                      Assert.NotEqual(DialogResult.Abort, frm.DialogResult)
                      ' With only a default condition loaded, the overwrite and delete buttons
                      ' start disabled.
                      Assert.False(Ctl(Of Button)(frm, "btnHozonUwagaki").Enabled)
                      Assert.False(Ctl(Of Button)(frm, "btnHozonSakujo").Enabled)
                      For Each strNm As String In {"chkSyuriState_Yoyaku", "chkSyuriState_Syuri", "chkSyuriState_Maintenance", "chkSyuriState_Sumi"}
                          ' With all four states unchecked, OK must leave DialogResult at None and
                          ' record the first message.
                          Ctl(Of CheckBox)(frm, strNm).Checked = False
                      Next
                      Invoke(frm, "btnOk_Click", Nothing, EventArgs.Empty)
                      Assert.Equal(DialogResult.None, frm.DialogResult)
                      Ctl(Of CheckBox)(frm, "chkSyuriState_Maintenance").Checked = True
                      ' One state is back, but slip-from 0301 is after slip-to 0101, so OK is
                      ' refused again with the second message.
                      Ctl(Of Control)(frm, "txtDenYmdFr").Text = "20260301"
                      Ctl(Of Control)(frm, "txtDenYmdTo").Text = "20260101"
                      Invoke(frm, "btnOk_Click", Nothing, EventArgs.Empty)
                      Assert.Equal(DialogResult.None, frm.DialogResult)
                      Ctl(Of Control)(frm, "txtDenYmdTo").Text = "20260331"
                      Invoke(frm, "btnOk_Click", Nothing, EventArgs.Empty)
                      ' Only when both checks pass is DialogResult OK.
                      Assert.Equal(DialogResult.OK, frm.DialogResult)
                  End Using
              End Sub)
        ' The messages appear in the order of the two refusals.
        Assert.Equal({"状況はどれか１つ以上チェックを付けてください", "伝票日付の範囲指定が不正です"}, Messages.ToArray)
        ' The accepted dialog wrote into m_Joken: only ﾒﾝﾃ中 is checked and slip dates run
        ' 0301–0331, which leaves No 3.
        Assert.False(CBool(J("SyuriState_Yoyaku")))
        Assert.Equal("3", Rows("DATA_NO"))
    End Sub

    <Fact>
    Public Sub Dialog_OutputColumns_MoveDeleteAddChoose()
        LoadDefault("修理明細表")
        ' Answers the dialog opened during this test by choosing 修理先名１ and confirming.
        OnDialog = Sub(frm)
                       DirectCast(FindCtl(frm, "lstKoumoku"), ListBox).SelectedItem = "修理先名１"
                       Invoke(frm, "btnOk_Click", Nothing, EventArgs.Empty)
                   End Sub
        RunUi(Sub()
                  Using frm As New RepairDetailForm("修理明細表")
                      Dim spd As FarPoint.Win.Spread.FpSpread = Ctl(Of FarPoint.Win.Spread.FpSpread)(frm, "spdOutputItem")
                      ' The active cell is set before each button, and the buttons act on that
                      ' position.
                      spd.ActiveSheet.SetActiveCell(0, 0)
                      Invoke(frm, "btnMoveRight_Click", Nothing, EventArgs.Empty)
                      Invoke(frm, "btnDelColumn_Click", Nothing, EventArgs.Empty)
                      spd.ActiveSheet.SetActiveCell(0, 1)
                      Invoke(frm, "btnAddColumn_Click", Nothing, EventArgs.Empty)
                      spd.ActiveSheet.SetActiveCell(0, 2)
                      Invoke(frm, "btnSelectOutput_Click", Nothing, EventArgs.Empty)
                      Invoke(frm, "btnOk_Click", Nothing, EventArgs.Empty)
                      Assert.Equal(DialogResult.OK, frm.DialogResult)
                  End Using
              End Sub)
        Assert.Equal("商品コード,商品略名,修理先名１,型番・規格,状況,修理開始日,修理終了日,修理費用,修理内容,修理結果",
                     String.Join(",", DirectCast(J("DisplayLine1"), IEnumerable).Cast(Of Object).Select(AddressOf IdOf)))
    End Sub

    <Fact>
    Public Sub Dialog_SaveAsNewName_21stRefused()
        For i As Integer = 1 To 20
            ' Twenty names with empty TAN_CD fill the slots Joken1 to Joken20.
            Exec("INSERT INTO C15_UNYO (KAISYA_CD, PG_ID, TAN_CD, UNYO_KEY, UNYO_VAL) VALUES ('LZ', 'LZ03', '', 'Joken" & i & "_JokenNm', N'条件" & i & "')")
        Next
        LoadDefault("修理明細表")
        RunUi(Sub()
                  Using frm As New RepairDetailForm("修理明細表")
                      Invoke(frm, "btnHozonNamae_Click", Nothing, EventArgs.Empty)
                  End Using
              End Sub)
        ' Save-as-new is refused, and the limit message is the only one recorded.
        Assert.Equal({"ユーザが登録できる条件は20個までです"}, Messages.ToArray)
    End Sub
#End Region

#Region "画面・印刷"
    ''' <summary>ブックの 1 シートの値 (行ごとに、空でないセルを "," 区切り)</summary>
    Private Shared Function SheetRows(ByVal strPath As String) As List(Of String)
        Using wb As New XLWorkbook(strPath)
            Dim ws As IXLWorksheet = wb.Worksheet(1)
            ' Only used rows and non-empty formatted cells are kept, so blank cells leave no empty
            ' entries between commas.
            Return ws.RowsUsed.Select(Function(r) String.Join(",", r.CellsUsed.Select(Function(c) c.GetFormattedString).Where(Function(v) v <> ""))).ToList
        End Using
    End Function

    <Fact>
    Public Sub Screen_F10_PrintsDetailAndTotalLists()
        RunUi(Sub()
                  Using frm As New FRM_LZ03_001
                      Assert.NotEqual(DialogResult.Abort, frm.DialogResult)
                      frm.Show()
                      ' The start date from 20260201 applies to both lists and removes No 1 (start
                      ' 0105).
                      Ctl(Of Control)(frm, "txtStartYmdFr").Text = "20260201"
                      Invoke(frm, "SubF10Syori")
                      Dim cbo As ComboBox = Ctl(Of ComboBox)(frm, "cboJoken")
                      ' The combo offers the two defaults in this order; index 1 switches to the
                      ' total list.
                      Assert.Equal({"修理明細表", "修理合計表"}, cbo.Items.Cast(Of String).ToArray)
                      cbo.SelectedIndex = 1
                      Invoke(frm, "SubF10Syori")
                  End Using
              End Sub)
        ' One message per workbook, and the first names the full output path.
        Assert.Equal(2, Messages.Count)
        Assert.True(Messages(0).Contains(Path.Combine(m_strWork, "修理明細表.xlsx")), String.Join(vbLf, Messages))
        Dim lst As List(Of String) = SheetRows(Path.Combine(m_strWork, "修理明細表.xlsx"))
        ' lst(1) is the header row and lst(2) onward are Nos 2–4, with dates formatted yyyy/MM/dd.
        Assert.Equal("伝票No,商品コード,商品略名,規格,状況,修理開始日,修理終了日,修理費用,修理内容,修理結果", lst(1))
        Assert.Equal({"2,H01,ドリル,B型,修理中,2026/02/05,2026/02/10,2000,内容2,結果2", "3,H02,発電機,A型,ﾒﾝﾃ中,2026/03/05,2026/03/10,3000,内容3,結果3",
                      "4,H01,ドリル,C型,修理済,2026/04/05,2026/04/10,4000,内容4,結果4"}, lst.Skip(2).ToArray)
        lst = SheetRows(Path.Combine(m_strWork, "修理合計表.xlsx"))
        ' Without No 1, H02 keeps only No 3 (1 and 3000), and the total falls from 7/10000 to
        ' 6/9000.
        Assert.Equal({"商品,数量,修理費用", "H01 ドリル,5,6000", "H02 発電機,1,3000", "＊" & gstrKaiRyk & "計＊,6,9000"}, lst.Skip(1).ToArray)
    End Sub
#End Region

End Class
