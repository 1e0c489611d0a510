'------------------------------------------------------------------------------------------------------------
' マスタ参照 (FK02・参照画面 FRM_FK02_001・Ctl_GcCdBox) のテスト
'   SQL Server の代わり (scripts/start-db.sh で起動) に接続して行う。接続先は環境変数 MITERIO_SQL_SERVER
'   (既定 127.0.0.1)。テスト用の会社コード ZX の行だけを使う。参照画面はタイマーで見つけて操作する。
'------------------------------------------------------------------------------------------------------------
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test opens its own connection and seeds customers and warehouses for company ZX, then
''' removes them again in Dispose. Tests therefore start from the same rows. They share the global
''' connection and the shared FK02 records, so they rely on the assembly-wide switch that runs tests
''' one at a time.
''' </summary>
Public Class FK02Tests
    Implements IDisposable

    ''' <summary>
    ''' Test company code. Every seeded row and every cleanup DELETE is limited to it, so other
    ''' companies' rows in the shared database are left alone.
    ''' </summary>
    Private Const C_KAI As String = "ZX"

    Public Sub New()
        Dim strErr As String = ""
        ' A missing environment variable gives Nothing, which If() replaces with the local
        ' address.
        Dim strServer As String = If(Environment.GetEnvironmentVariable("MITERIO_SQL_SERVER"), "127.0.0.1")
        FK01.gcnnMain = New Com01
        ' The test fails at once with the driver's error text if the connection cannot be opened.
        ' Every later RunSql goes through this global connection.
        Assert.True(FK01.gcnnMain.Open(strServer, "MiteRio", "sa", "", strErr) = Com01Err.Ok, strErr)
        ' Set before any search so the FK02 lookups read rows of the test company.
        FK01.gstrKaiCd = C_KAI
        ' Old rows from an earlier run that stopped early are cleared first, so the INSERTs below
        ' cannot hit duplicate keys.
        DeleteRows()
        ' Customer 000100 is in use (SIYO_KBN 1) with rate 80 and a one-digit closing day '5'. The
        ' search tests expect that day back padded to "05".
        RunSql("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, TOKSK_RM, SIYO_KBN, TKA_KAKE_RATE, SIME_YMD1) VALUES ('ZX', '000100', N'山田建設', N'山田', 1, 80, '5')")
        ' Customer 000200 has SIYO_KBN 0, so the usage filter keeps it out of SiyoOn searches and
        ' lets it through SiyoOff and SiyoAll.
        RunSql("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, TOKSK_RM, SIYO_KBN) VALUES ('ZX', '000200', N'旧鈴木工務店', N'鈴木', 0)")
        ' Three warehouses; only '02' contains 東, which the narrowing test depends on.
        RunSql("INSERT INTO M50_SOUKO (KAISYA_CD, SOUKO_CD, SOUKO_RM) VALUES ('ZX', '01', N'本社倉庫')")
        RunSql("INSERT INTO M50_SOUKO (KAISYA_CD, SOUKO_CD, SOUKO_RM) VALUES ('ZX', '02', N'東倉庫')")
        RunSql("INSERT INTO M50_SOUKO (KAISYA_CD, SOUKO_CD, SOUKO_RM) VALUES ('ZX', '03', N'西倉庫')")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        DeleteRows()
        FK01.gcnnMain.Close()
    End Sub

    ''' <summary>
    ''' Cleanup limited to the test company, used both before seeding and in Dispose.
    ''' </summary>
    Private Sub DeleteRows()
        RunSql("DELETE FROM M32_TOKSK WHERE KAISYA_CD = 'ZX'")
        RunSql("DELETE FROM M50_SOUKO WHERE KAISYA_CD = 'ZX'")
    End Sub

    Private Sub RunSql(ByVal strSql As String)
        ' A failing statement fails the test where it is run, not later at an assertion about
        ' missing rows.
        Assert.Equal(CInt(Com01Err.Ok), FK01.gcnnMain.RunSql(strSql))
    End Sub

    ''' <summary>参照画面が開いたら PI_Action で操作する（開かなければ 5 秒で止める）</summary>
    Private Shared Sub OnDialog(ByVal PI_Action As Action(Of FRM_FK02_001))
        ' A Windows Forms timer ticks on the UI thread's message loop. It can still fire while the
        ' reference dialog's modal loop runs, which lets the test reach the open dialog from
        ' inside the blocking search call.
        Dim tmr As New Timer With {.Interval = 100}
        Dim intTick As Integer = 0
        AddHandler tmr.Tick, Sub()
                                 intTick += 1
                                 Dim frm As FRM_FK02_001 = Application.OpenForms.OfType(Of FRM_FK02_001).FirstOrDefault()
                                 ' Keeps polling every 100 ms until the dialog is found. After 50
                                 ' ticks (5 seconds) it stops without calling the action, so the
                                 ' search call is left to finish or hang on its own.
                                 If frm Is Nothing AndAlso intTick < 50 Then Exit Sub
                                 ' Stopped before the action runs, so a second tick cannot act on
                                 ' the same dialog again.
                                 tmr.Stop()
                                 If frm IsNot Nothing Then PI_Action(frm)
                             End Sub
        ' Must be started before the call that shows the dialog, because that call does not return
        ' until the dialog closes.
        tmr.Start()
    End Sub

    ''' <summary>
    ''' Searches only the form's top-level controls and takes the first of type T; First throws if
    ''' there is none.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(ByVal frm As Form) As T
        Return frm.Controls.OfType(Of T).First()
    End Function

    <Fact>
    Public Sub SearchToksk_ByCode_FillsRecord()
        FK02.gusrFK02_Toksk.Initialize()
        ' Result 0 means found, and the shared record gusrFK02_Toksk is filled from the row.
        Assert.Equal(0, FK02.FK02_Search_Toksk("000100", False, FK02.FK02Siyokbn.SiyoAll, ""))
        Assert.Equal("000100", FK02.gusrFK02_Toksk.TOKSK_CD)
        Assert.Equal("山田", FK02.gusrFK02_Toksk.TOKSK_RM)
        Assert.Equal(80, FK02.gusrFK02_Toksk.TKA_KAKE_RATE)
        Assert.Equal("05", FK02.gusrFK02_Toksk.SIME_YMD1_DD)       '締日は２桁
        '画面を出さない検索で空のコードは該当なし
        Assert.Equal(15, FK02.FK02_Search_Toksk("", False, FK02.FK02Siyokbn.SiyoAll, ""))
    End Sub

    <Fact>
    Public Sub SearchToksk_UseFilter_HidesStoppedCustomer()
        FK02.gusrFK02_Toksk.Initialize()
        ' With SiyoOn the stopped customer returns 15. The record was initialized just before and
        ' stays empty, so nothing from the row was copied.
        Assert.Equal(15, FK02.FK02_Search_Toksk("000200", False, FK02.FK02Siyokbn.SiyoOn, ""))
        Assert.Equal("", FK02.gusrFK02_Toksk.TOKSK_CD)
        Assert.Equal(0, FK02.FK02_Search_Toksk("000200", False, FK02.FK02Siyokbn.SiyoAll, ""))
        Assert.Equal("鈴木", FK02.gusrFK02_Toksk.TOKSK_RM)
        Assert.Equal(0, FK02.FK02_Search_Toksk("000200", False, FK02.FK02Siyokbn.SiyoOff, ""))
        ' SiyoOff finds only stopped rows, so the in-use customer 000100 is not found.
        Assert.Equal(15, FK02.FK02_Search_Toksk("000100", False, FK02.FK02Siyokbn.SiyoOff, ""))
    End Sub

    <Fact>
    Public Sub SearchSouko_Dialog_NarrowsAndChooses()
        Dim intListed As Integer = -1
        Dim intNarrowed As Integer = -1
        ' The action runs inside the open dialog. It records the row counts before and after
        ' typing the filter text, then presses 決定 to choose the single remaining row.
        OnDialog(Sub(frm)
                     Dim dgv As DataGridView = Find(Of DataGridView)(frm)
                     intListed = dgv.Rows.Count
                     Find(Of TextBox)(frm).Text = "東"
                     intNarrowed = dgv.Rows.Count
                     frm.Controls.OfType(Of Button).First(Function(b) b.Text = "決定").PerformClick()
                 End Sub)

        ' Empty code with the dialog flag set opens the list of all three warehouses (SiyoAll) and
        ' returns 0 once a row is chosen.
        Assert.Equal(0, FK02.FK02_Search_Souko("", True, FK02.FK02Siyokbn.SiyoAll))
        Assert.Equal(3, intListed)
        Assert.Equal(1, intNarrowed)
        ' The chosen row is copied into gusrFK02_Souko, so code and name come from the narrowed
        ' row.
        Assert.Equal("02", FK02.gusrFK02_Souko.SOUKO_CD)
        Assert.Equal("東倉庫", FK02.gusrFK02_Souko.SOUKO_RM)
    End Sub

    <Fact>
    Public Sub SearchToksk_DialogCancel_LeavesRecord()
        ' Fills the shared record with 000100 first, so the cancel can be shown to leave it
        ' unchanged.
        Assert.Equal(0, FK02.FK02_Search_Toksk("000100", False, FK02.FK02Siyokbn.SiyoOn, ""))
        Dim intListed As Integer = -1
        OnDialog(Sub(frm)
                     intListed = Find(Of DataGridView)(frm).Rows.Count
                     ' Closing through the form's CancelButton ends the dialog without choosing.
                     frm.CancelButton.PerformClick()
                 End Sub)

        ' A cancelled dialog returns 1, unlike 0 (chosen) and 15 (not found).
        Assert.Equal(1, FK02.FK02_Search_Toksk("", True, FK02.FK02Siyokbn.SiyoOn, ""))
        ' Only one row is listed because SiyoOn hides the stopped customer 000200.
        Assert.Equal(1, intListed)
        Assert.Equal("000100", FK02.gusrFK02_Toksk.TOKSK_CD)
    End Sub

    <Fact>
    Public Sub CdBox_CdCheck_FillsNameLabel_AndClearsUnknownCode()
        Dim lbl As New Label
        ' The box checks codes against the warehouse master and writes the short name into lbl.
        ' orgInvalidCdClear makes an unknown code clear the box.
        Dim txt As New Ctl_GcCdBox With {.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Souko, .orgLabelRm = lbl, .orgInvalidCdClear = True}

        txt.Text = "03"
        ' CdCheck looks up the typed code and fills both the label and m_Rm with the short name.
        txt.CdCheck()
        Assert.Equal("西倉庫", lbl.Text)
        Assert.Equal("西倉庫", txt.m_Rm)

        txt.Text = "99"
        ' Unknown code 99 returns 15. Because of orgInvalidCdClear, both the box text and the
        ' label are emptied.
        Assert.Equal(15, txt.CdCheck())
        Assert.Equal("", txt.Text)
        Assert.Equal("", lbl.Text)
    End Sub

    <Fact>
    Public Sub CdBox_ShowSansyo_PutsChoiceAndNameInBox()
        Dim lbl As New Label
        ' SiyoAll lists the stopped customer too, so the list has both customers.
        Dim txt As New Ctl_GcCdBox With {.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Toksk, .orgLabelRm = lbl, .orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll}
        Dim strSelected As String = ""
        ' The SansyoSelected handler receives the chosen code, which lets the test check the event
        ' as well as the box text.
        AddHandler txt.SansyoSelected, Sub(ByRef s As Object, cd As String) strSelected = cd
        OnDialog(Sub(frm)
                     Dim dgv As DataGridView = Find(Of DataGridView)(frm)
                     ' Second row, so with both customers listed the choice is 000200.
                     dgv.CurrentCell = dgv.Rows(1).Cells(0)
                     frm.Controls.OfType(Of Button).First(Function(b) b.Text = "決定").PerformClick()
                 End Sub)

        ' F4 opens the reference dialog; 0 is returned after a row is chosen. The chosen code goes
        ' into the box and its short name into the label.
        Assert.Equal(0, txt.ShowSansyo(New KeyEventArgs(Keys.F4)))
        Assert.Equal("000200", txt.Text)
        Assert.Equal("000200", strSelected)
        Assert.Equal("鈴木", lbl.Text)
    End Sub

End Class
