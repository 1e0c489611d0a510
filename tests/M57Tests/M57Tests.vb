'------------------------------------------------------------------------------------------------------------
' M57 単品登録 のテスト : SQL Server の代わり (scripts/start-db.sh で起動) に接続して行う。
'   テスト用の会社コード 57 の行だけを使う。画面はテスト用の STA スレッドで動かし、
'   出たメッセージボックスは文言を記録して閉じる (Yes/No は AnswerYesNo で答える)。
'------------------------------------------------------------------------------------------------------------
Imports ClosedXML.Excel

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' As with the M52 tests, each test gets a fresh instance, cleaned and seeded rows, and its own
''' work folder.
''' </summary>
Public Class M57Tests
    Implements IDisposable

    Private Const C_KAI As String = "57"
    Private ReadOnly m_strWork As String = Path.Combine(Path.GetTempPath(), "M57Tests_" & Guid.NewGuid.ToString("N"))

#Region "準備・後始末"
    Public Sub New()
        InitProgram("M57", C_KAI)
        ' By default any dialog opened by the screen is recorded by its type name and closed, so
        ' an unexpected dialog fails Assert.Empty. F10_OutputWritesUnitsToWorkbook replaces this
        ' handler.
        OnDialog = Sub(dlg)
                       Messages.Add(dlg.GetType.Name)
                       dlg.Close()
                   End Sub
        gstrAddParam = New String() {gstrTanmatuName}
        ' The business office matches the seeded office 01. The stock start date lies before every
        ' seeded date.
        gstrInpJigyou = "01"
        gunyZAIKO_KAISI_YMD = "20200101"
        GetType(FK01).GetField("m_intMyKengen", C_FLAGS).SetValue(Nothing, 1)
        Directory.CreateDirectory(m_strWork)
        gstrMyPgIniFullPath = Path.Combine(m_strWork, "FkHb_M57.ini")
        gstrMyTmpDirNm = m_strWork
        ' Templates are taken from the test output folder, which the F10 output test relies on.
        gstrXlsDirNm = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "templates")
        Clean()
        Seed()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        Try
            Directory.Delete(m_strWork, True)
        Catch ex As Exception
        End Try
    End Sub

    Private Shared Sub Clean()
        ' Besides the seeded tables, the list holds every table that FncDeleteCheck looks at, plus
        ' the tables the disposal tests insert into, so nothing leaks between tests.
        CleanKaisya(C_KAI, "M57_TANPIN", "M52_HIN", "M50_SOUKO", "M20_JIGYOUSYO", "M62_HIN_SYU", "R31_SOUKO_HIN",
                    "D02_MIT_BD", "D07_JYU_BD", "D08_JYU_SYUKKA", "D09_TANPIN_KOKAN", "D12_URI_BD", "D13_URI_HENKYAK",
                    "D42_NYUSYU_BD", "D61_SYURI", "C14_ACTIVE_PG", "C16_OPELOG")
    End Sub

    ''' <summary>
    ''' 倉庫 01、事業所 01、レンタルの商品種別、単品管理の商品 T57A (建機) と T57C (車両)、単品管理しない T57N、
    ''' T57A の単品 A-001 と A-002 (開始在庫の行つき)
    ''' </summary>
    Private Shared Sub Seed()
        ' Warehouse 01 is the seeded office's warehouse and the one every unit and stock row uses.
        Exec("INSERT INTO M50_SOUKO (KAISYA_CD, SOUKO_CD, SOUKO_RM) VALUES ('57', '01', N'本社倉庫'), ('57', '02', N'第二倉庫')")
        Exec("INSERT INTO M20_JIGYOUSYO (KAISYA_CD, JIGYOU_CD, JIGYOU_NM, JIGYOU_RM, SOUKO_CD) VALUES ('57', '01', N'本社', N'本社', '01')")
        Exec("INSERT INTO M62_HIN_SYU (KAISYA_CD, HIN_SYU_CD, HIN_SYU_BNR, HIN_SYU_NM, HIN_SYU_RM, SIYO_KBN) VALUES ('57', '101', 101, N'レンタル', N'レンタル', 1)")
        ' T57A and T57C are unit-managed (TANPIN_FL 1) and differ in KIZAI_FL; the car test
        ' expects column 24 to show for T57C only. T57N is not unit-managed and must be refused.
        Exec("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, HIN_RM, TANPIN_FL, KIZAI_FL, ZAIKO_YOUHI, SIYO_KBN, CNTER) VALUES " &
             "('57', 'T57A', N'発電機', N'発電機', 1, 0, 1, 1, 0), ('57', 'T57C', N'軽トラック', N'軽トラ', 1, 1, 1, 1, 0), " &
             "('57', 'T57N', N'ロープ', N'ロープ', 0, 0, 1, 1, 0)")
        AddTanpin("A-001")
        AddTanpin("A-002")
    End Sub

    Private Shared Sub AddTanpin(ByVal strNo As String)
        ' Each unit starts at warehouse 01 on 20240101 with CNTER 0. The save test expects CNTER 1
        ' after one update.
        Exec("INSERT INTO M57_TANPIN (KAISYA_CD, HIN_CD, KANRI_NO, ST_KAZN_YMD, SOUKO_CD, KENSA_YMD_ZENKAI, KENSA_YMD_YOTEI, ZAIKO_KIN, " &
             "SYUTOKU_YMD, SYUTOKU_KIN, TAIYO_NENSU, JOKYAKU_YMD, URI_SUMI_FL, MAKER_NM, MODEL_NM, SERIAL_NO, SHOP_NM, SYOZOKU_JIGYOU_CD, " &
             "CAR_SYU_FL, CAR_KEI_FL, CAR_LISENCE_NO, CAR_NAME, CAR_COLOR, COMMENT, SOUKO_CD_NOW, SOUKO_CD_SEKI, TRK_YMD, MNT_YMD, INPMAN, CNTER) " &
             "VALUES ('57', 'T57A', N'" & strNo & "', '20240101', '01', '', '', 1000, '', 0, 0, '', 0, '', '', '', '', '01', 0, 0, '', '', '', '', '01', '01', " &
             "'2024/01/01 00:00:00', '2024/01/01 00:00:00', '9999', 0)")
        ' A stock row of kind 91 with quantity 1 on the same date goes with each unit; R31(strNo,
        ' 91) reads it back in the tests.
        Exec("INSERT INTO R31_SOUKO_HIN (KAISYA_CD, SOUKO_CD, HIN_CD, DEN_YMD, INOUT_YMD, DEN_BNR_CD, DATA_NO, MEI_SEQ, KANRI_NO, " &
             "DENKU_CD, HIN_SYU_BNR, SUR, ZEIOFF, CNTER) VALUES ('57', '01', 'T57A', '20240101', '20240101', '', 0, 0, N'" & strNo & "', '', 91, 1, 1000, 0)")
    End Sub

    Private Shared Function Tanpin(ByVal strNo As String, ByVal strCol As String) As String
        ' Always scoped to item T57A; Scalar yields Nothing when no unit row exists, which the
        ' delete tests use.
        Return Scalar("SELECT " & strCol & " FROM M57_TANPIN WHERE KAISYA_CD = '57' AND HIN_CD = 'T57A' AND KANRI_NO = N'" & strNo & "'")
    End Function

    Private Shared Function R31(ByVal strNo As String, ByVal intBnr As Integer) As String
        ' Returns Nothing when no stock row of that kind exists, so the tests can show that no
        ' opening or disposal row was written.
        Return Scalar("SELECT SUR FROM R31_SOUKO_HIN WHERE KAISYA_CD = '57' AND HIN_CD = 'T57A' AND KANRI_NO = N'" & strNo & "' AND HIN_SYU_BNR = " & intBnr)
    End Function
#End Region

#Region "画面の呼び出し"
    Private Shared Function NewForm() As FRM_M57_001
        Dim frm As New FRM_M57_001
        frm.Show()
        Application.DoEvents()
        ' This screen can start a background load while opening, for example with an item code as
        ' start argument, so the helper waits before handing the form out.
        WaitWorker(frm)
        Return frm
    End Function

    Private Shared Function Sheet(ByVal frm As FRM_M57_001) As FarPoint.Win.Spread.SheetView
        Return DirectCast(Fld(frm, "spdMaster"), FarPoint.Win.Spread.FpSpread).ActiveSheet
    End Function

    ''' <summary>裏の処理 (一覧表示・登録) が終わるまで待つ</summary>
    Private Shared Sub WaitWorker(ByVal frm As FRM_M57_001)
        Dim dtEnd As Date = Now.AddSeconds(20)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop Until (Not DirectCast(Fld(frm, "bgWorkerKousin"), ComponentModel.BackgroundWorker).IsBusy AndAlso
                    Not DirectCast(Fld(frm, "bgWorkerHyoji"), ComponentModel.BackgroundWorker).IsBusy AndAlso frm.Enabled) OrElse Now > dtEnd
        Application.DoEvents()
    End Sub

    ''' <summary>商品コードを入れて表示 (F1)</summary>
    Private Shared Sub ShowHin(ByVal frm As FRM_M57_001, ByVal strCd As String)
        DirectCast(Fld(frm, "txtHinCd"), Control).Text = strCd
        ' The confirm button loads the item's units through the display worker, hence the wait.
        Invoke(frm, "btnKakutei_Click", Nothing, EventArgs.Empty)
        WaitWorker(frm)
    End Sub

    ''' <summary>一覧のセルを画面のエディタで書き換える</summary>
    Private Shared Sub EditCell(ByVal frm As FRM_M57_001, ByVal intRow As Integer, ByVal intCol As Integer, ByVal strVal As String)
        Invoke(frm, "ShowEditor", intRow, intCol)
        Dim ctlEd As Control = DirectCast(Fld(frm, "m_curEditor"), Control)
        ' Fails at once if ShowEditor opened no editor, for example on a locked cell.
        Assert.NotNull(ctlEd)
        ctlEd.Text = strVal
        Invoke(frm, "HideEditor", True)
    End Sub

    Private Shared Sub F(ByVal frm As FRM_M57_001, ByVal intNo As Integer)
        Invoke(frm, "SubF" & intNo & "Syori")
        WaitWorker(frm)
    End Sub

    ''' <summary>一覧で管理番号の行 (無ければ -1)</summary>
    Private Shared Function RowOf(ByVal frm As FRM_M57_001, ByVal strNo As String) As Integer
        ' Column 2 holds the unit number. Passing "" finds the first empty row, which is where new
        ' units are typed.
        With Sheet(frm)
            For intRow As Integer = 0 To .RowCount - 1
                If .Cells(intRow, 2).Text = strNo Then Return intRow
            Next
        End With
        Return -1
    End Function

    ''' <summary>新規行 (一覧で最初の空き行) に単品を入れる</summary>
    Private Shared Function AddRow(ByVal frm As FRM_M57_001, ByVal strNo As String) As Integer
        ' If no empty row is left, intRow is -1 and is passed on to ShowEditor unchanged. Columns
        ' 3 and 4 take the start date and warehouse code; the new-row test checks that the date is
        ' stored as 20240401.
        Dim intRow As Integer = RowOf(frm, "")
        EditCell(frm, intRow, 2, strNo)
        EditCell(frm, intRow, 3, "2024/04/01")
        EditCell(frm, intRow, 4, "01")
        Return intRow
    End Function
#End Region

#Region "表示・登録"
    <Fact>
    Public Sub LoadEditSave_UpdatesUnitWithCounter()
        RunUi(Sub()
                  Using frm As FRM_M57_001 = NewForm()
                      ShowHin(frm, "T57A")
                      With Sheet(frm)
                          ' The two units fill rows 0 and 1 and the rest are empty input rows.
                          ' Column 24 is hidden for this non-car item.
                          Assert.Equal(12, .RowCount)
                          Assert.Equal("A-001", .Cells(0, 2).Text)
                          Assert.Equal("本社倉庫", .Cells(0, 5).Text)
                          Assert.Equal("本社", .Cells(0, 19).Text)
                          Assert.False(.Columns(24).Visible)
                      End With
                      EditCell(frm, 0, 14, "ヤンマー")
                      EditCell(frm, 0, 16, "SN-77")
                      ' Column 14 takes the maker, column 16 the serial number and column 11 the
                      ' years of use.
                      EditCell(frm, 0, 11, "7")
                      F(frm, 5)
                  End Using
              End Sub)
        Assert.Empty(Messages)
        Assert.Equal("ヤンマー", Tanpin("A-001", "MAKER_NM"))
        Assert.Equal("SN-77", Tanpin("A-001", "SERIAL_NO"))
        Assert.Equal(7D, CDec(Tanpin("A-001", "TAIYO_NENSU")))
        ' CNTER going from 0 to 1 shows that one update ran, while A-002 was left unchanged.
        Assert.Equal("1", Tanpin("A-001", "CNTER"))
        Assert.Equal("", Tanpin("A-002", "MAKER_NM"))
    End Sub

    <Fact>
    Public Sub CarItem_ShowsCarColumns()
        RunUi(Sub()
                  Using frm As FRM_M57_001 = NewForm()
                      ShowHin(frm, "T57C")
                      Assert.Equal(10, Sheet(frm).RowCount)
                      Assert.True(Sheet(frm).Columns(24).Visible)
                      Assert.False(Sheet(frm).Columns(20).Visible)
                  End Using
              End Sub)
    End Sub

    <Fact>
    Public Sub NewRow_InsertsUnitAndOpeningStock()
        RunUi(Sub()
                  Using frm As FRM_M57_001 = NewForm()
                      ShowHin(frm, "T57A")
                      ' Saving a new unit also writes its kind 91 stock row of 1, dated with the
                      ' start date typed into column 3.
                      AddRow(frm, "A-003")
                      F(frm, 5)
                      ShowHin(frm, "T57A")
                      Assert.NotEqual(-1, RowOf(frm, "A-003"))
                  End Using
              End Sub)
        Assert.Empty(Messages)
        Assert.Equal("20240401", Tanpin("A-003", "ST_KAZN_YMD"))
        Assert.Equal(1D, CDec(R31("A-003", 91)))
        Assert.Equal("20240401", Scalar("SELECT DEN_YMD FROM R31_SOUKO_HIN WHERE KAISYA_CD = '57' AND KANRI_NO = N'A-003'"))
    End Sub

    <Fact>
    Public Sub ItemCodeArgument_OpensOnItem()
        ' With the item code as third start argument, the list is already filled when NewForm
        ' returns.
        gstrAddParam = New String() {gstrTanmatuName, "0", "T57A"}
        RunUi(Sub()
                  Using frm As FRM_M57_001 = NewForm()
                      Assert.Equal("A-002", Sheet(frm).Cells(1, 2).Text)
                  End Using
              End Sub)
    End Sub

    <Fact>
    Public Sub NotUnitManagedItem_Refused()
        RunUi(Sub()
                  Using frm As FRM_M57_001 = NewForm()
                      ShowHin(frm, "T57N")
                      ' T57N is refused with a message, the list stays empty and the code box is
                      ' cleared.
                      Assert.Equal(0, Sheet(frm).RowCount)
                      Assert.Equal("", DirectCast(Fld(frm, "txtHinCd"), Control).Text)
                  End Using
              End Sub)
        Assert.Equal({"単品管理する商品を指定してください"}, Messages.ToArray)
    End Sub

    <Fact>
    Public Sub F6_AsksWhileEditedAndReturnsToItemChoice()
        RunUi(Sub()
                  Using frm As FRM_M57_001 = NewForm()
                      ShowHin(frm, "T57A")
                      EditCell(frm, 0, 14, "ホンダ")
                      AnswerYesNo = DialogResult.No
                      ' Both F6 presses ask the discard question. No keeps the item open with its
                      ' code box still read-only; Yes returns to item choice, and the unsaved
                      ' maker is never written.
                      F(frm, 6)
                      Assert.True(DirectCast(Fld(frm, "txtHinCd"), Ctl_GcCdBox).ReadOnly)
                      AnswerYesNo = DialogResult.Yes
                      F(frm, 6)
                      Assert.False(DirectCast(Fld(frm, "txtHinCd"), Ctl_GcCdBox).ReadOnly)
                  End Using
              End Sub)
        Assert.Equal(2, Messages.FindAll(Function(s) s = "表示内容を破棄してよろしいですか？").Count)
        Assert.Equal("", Tanpin("A-001", "MAKER_NM"))
    End Sub

    <Fact>
    Public Sub WindowLayout_ComesBack()
        RunUi(Sub()
                  Using frm As FRM_M57_001 = NewForm()
                      ' Bounds set before Close are saved and must come back on the next form; the
                      ' left edge is not checked.
                      frm.Bounds = New Drawing.Rectangle(30, 40, 900, 650)
                      frm.Close()
                  End Using
                  Using frm As FRM_M57_001 = NewForm()
                      Assert.Equal(900, frm.Width)
                      Assert.Equal(650, frm.Height)
                      Assert.Equal(40, frm.Top)
                  End Using
              End Sub)
    End Sub
#End Region

#Region "入力チェック"
    <Fact>
    Public Sub ErrCheck_DuplicateAndCaseOnlyDuplicate()
        RunUi(Sub()
                  Using frm As FRM_M57_001 = NewForm()
                      ShowHin(frm, "T57A")
                      ' A-001 already exists and is refused first. Changing the same row to a-002
                      ' is then refused as a case-only duplicate, and the count of 2 shows that
                      ' nothing was inserted.
                      Dim intRow As Integer = AddRow(frm, "A-001")
                      F(frm, 5)
                      EditCell(frm, intRow, 2, "a-002")
                      F(frm, 5)
                  End Using
              End Sub)
        Assert.True(Messages(0).StartsWith("指定された規格は既に登録されています。"), Messages(0))
        Assert.Equal("大文字・小文字違いの同じ規格が登録済みのため、この値は登録できません", Messages(1))
        Assert.Equal("2", Scalar("SELECT COUNT(*) FROM M57_TANPIN WHERE KAISYA_CD = '57'"))
    End Sub

    <Fact>
    Public Sub ErrCheck_DateOrderAndSoldWithoutDisposal()
        RunUi(Sub()
                  Using frm As FRM_M57_001 = NewForm()
                      ShowHin(frm, "T57A")
                      ' Column 9 is the acquisition date and column 12 the disposal date.
                      ' 2024/02/01 is later than the 20240101 warehouse date, so the first save is
                      ' refused.
                      EditCell(frm, 0, 9, "2024/02/01")
                      F(frm, 5)
                      EditCell(frm, 0, 9, "2023/12/01")
                      EditCell(frm, 0, 12, "2023/11/01")
                      ' 2023/12/01 now passes, but a disposal date of 2023/11/01 before it is
                      ' refused.
                      F(frm, 5)
                      EditCell(frm, 0, 12, "")
                      ' Column 13 is the sold flag; ticking it without a disposal date is the
                      ' third refusal. The empty SYUTOKU_YMD shows that none of the three saves
                      ' wrote anything.
                      Sheet(frm).Cells(0, 13).Value = True
                      F(frm, 5)
                  End Using
              End Sub)
        Assert.Equal({"取得日は倉庫登録日以前の日付を指定してください", "除却日は取得日以降の日付を指定してください",
                      "売上済をチェックONで更新するときは除却日を指定してください"}, Messages.ToArray)
        Assert.Equal("", Tanpin("A-001", "SYUTOKU_YMD"))
    End Sub
#End Region

#Region "更新の拒否・削除"
    <Fact>
    Public Sub ChangedByOtherTerminal_RefusedNothingSaved()
        RunUi(Sub()
                  Using frm As FRM_M57_001 = NewForm()
                      ShowHin(frm, "T57A")
                      AddRow(frm, "A-009")
                      EditCell(frm, 1, 14, "ホンダ")
                      ' CNTER is changed behind the form's back, so at F5 the loaded counter no
                      ' longer matches. The whole save is refused: A-002's edit, the new unit
                      ' A-009 and its stock row are all missing.
                      Exec("UPDATE M57_TANPIN SET CNTER = 5 WHERE KAISYA_CD = '57' AND KANRI_NO = N'A-002'")
                      F(frm, 5)
                  End Using
              End Sub)
        Assert.StartsWith("他の処理から更新処理が行われています。", Messages(0))
        Assert.Equal("", Tanpin("A-002", "MAKER_NM"))
        Assert.Null(Tanpin("A-009", "KANRI_NO"))
        Assert.Null(R31("A-009", 91))
    End Sub

    <Fact>
    Public Sub Delete_UnusedUnitGoesWithItsStockRows_UsedUnitRefused()
        ' A-002 appears as the unit after an exchange, which blocks its deletion.
        Exec("INSERT INTO D09_TANPIN_KOKAN (KAISYA_CD, HIN_CD, KIKAKU_MAE, KIKAKU_ATO) VALUES ('57', 'T57A', N'X-1', N'A-002')")
        RunUi(Sub()
                  Using frm As FRM_M57_001 = NewForm()
                      ShowHin(frm, "T57A")
                      ' Column 1 is the delete check. With both rows ticked the first F5 is
                      ' refused because of A-002, and A-001 survives it; unticking A-002 lets the
                      ' second F5 delete A-001 together with its stock row.
                      Sheet(frm).Cells(0, 1).Value = True
                      Sheet(frm).Cells(1, 1).Value = True
                      F(frm, 5)
                      Sheet(frm).Cells(1, 1).Value = False
                      F(frm, 5)
                  End Using
              End Sub)
        Assert.Equal("この単品は単品交換テーブル（交換後）で使用されているため削除できません(商品コード[T57A]、管理番号[A-002])", Messages(0))
        Assert.Null(Tanpin("A-001", "KANRI_NO"))
        Assert.Null(R31("A-001", 91))
        Assert.Equal("A-002", Tanpin("A-002", "KANRI_NO"))
    End Sub

    <Fact>
    Public Sub DeleteCheck_EachUseRefuses()
        ' FncDeleteCheck is called directly: with no uses it returns 0, and each table below alone
        ' must make it negative.
        Dim cls As New CLS_M57_Tanpin(gcnnMain)
        Dim typTp As New CLS_M57_Tanpin.gtypTanpin
        Dim strErr As String = ""
        typTp.Initialize()
        typTp.HIN_CD = "T57A"
        typTp.KANRI_NO = "A-001"
        Assert.Equal(0, CInt(Invoke(cls, "FncDeleteCheck", typTp, strErr)))
        For Each strIns As String In {"INSERT INTO D02_MIT_BD (KAISYA_CD, MDATA_NO, MMEI_SEQ, HIN_CD, KIKAKU) VALUES ('57', 1, 1, 'T57A', N'A-001')",
                                      "INSERT INTO D07_JYU_BD (KAISYA_CD, JDATA_NO, JMEI_SEQ, GYO_SYU_FL, HIN_CD, KIKAKU) VALUES ('57', 1, 1, 0, 'T57A', N'A-001')",
                                      "INSERT INTO D09_TANPIN_KOKAN (KAISYA_CD, HIN_CD, KIKAKU_MAE, KIKAKU_ATO) VALUES ('57', 'T57A', N'A-001', N'Z')",
                                      "INSERT INTO D12_URI_BD (KAISYA_CD, DATA_NO, MEI_SEQ, GYO_SYU_FL, HIN_CD, KIKAKU) VALUES ('57', 1, 1, 0, 'T57A', N'A-001')",
                                      "INSERT INTO D42_NYUSYU_BD (KAISYA_CD, DATA_NO, HIN_CD, KIKAKU) VALUES ('57', 1, 'T57A', N'A-001')",
                                      "INSERT INTO D61_SYURI (KAISYA_CD, DATA_NO, HIN_CD, KIKAKU) VALUES ('57', 1, 'T57A', N'A-001')"}
            Exec(strIns)
            ' Splitting on spaces puts the table name at index 2, for example "INSERT INTO
            ' D02_MIT_BD ..." gives D02_MIT_BD. It is used as the assert message and for the
            ' delete that leaves the next pass with a single use.
            Dim strTbl As String = strIns.Split(" "c)(2)
            ' MethodInfo.Invoke writes the ByRef error text back into the array, so args(1) holds
            ' the message afterwards.
            Dim args() As Object = {typTp, ""}
            Assert.True(CInt(cls.GetType.GetMethod("FncDeleteCheck", C_FLAGS).Invoke(cls, args)) < 0, strTbl)
            Assert.Contains("で使用されているため削除できません", CStr(args(1)))
            Exec("DELETE FROM " & strTbl & " WHERE KAISYA_CD = '57'")
        Next
    End Sub
#End Region

#Region "除却"
    <Fact>
    Public Sub Disposal_WritesDisposalRow_RefusedWhileOutOrStockNotOne()
        ' A-002 は貸出中 (出荷 1、返却なし)
        Exec("INSERT INTO D08_JYU_SYUKKA (KAISYA_CD, SYUKKA_DATA_NO, JDATA_NO, JMEI_SEQ, HIN_CD, HIN_SYU_CD, KIKAKU, URI_SUR) VALUES ('57', 1, 1, 1, 'T57A', '101', N'A-002', 1)")
        RunUi(Sub()
                  Using frm As FRM_M57_001 = NewForm()
                      ShowHin(frm, "T57A")
                      ' The first F5 is refused because the shipment has no return.
                      EditCell(frm, 1, 12, "2024/06/30")
                      F(frm, 5)
                      ' A full return clears the outstanding check, but the kind 101 row of -1 on
                      ' 20240501 brings the stock from the opening 1 down to 0 before the
                      ' 2024/06/30 disposal date, so the second F5 is refused on the stock count.
                      Exec("INSERT INTO D13_URI_HENKYAK (KAISYA_CD, JDATA_NO, JMEI_SEQ, HENK_SUR) VALUES ('57', 1, 1, 1)")
                      Exec("INSERT INTO R31_SOUKO_HIN (KAISYA_CD, SOUKO_CD, HIN_CD, DEN_YMD, KANRI_NO, DENKU_CD, HIN_SYU_BNR, SUR, CNTER) VALUES ('57', '01', 'T57A', '20240501', N'A-002', '100', 101, -1, 0)")
                      F(frm, 5)
                      ' With the -1 row gone the stock at the disposal date is 1 again, and the
                      ' third F5 stores the date and a kind 92 row of -1.
                      Exec("DELETE FROM R31_SOUKO_HIN WHERE KAISYA_CD = '57' AND HIN_SYU_BNR = 101")
                      F(frm, 5)
                  End Using
              End Sub)
        Assert.Equal("商品コード[T57A]、単品管理番号[A-002] は未返却があるため、除却日を登録できません", Messages(0))
        Assert.Equal(2, Messages.Count)
        Assert.StartsWith("商品コード[T57A]、単品管理番号[A-002] は除却日の在庫数が", Messages(1))
        Assert.Equal("20240630", Tanpin("A-002", "JOKYAKU_YMD"))
        Assert.Equal(-1D, CDec(R31("A-002", 92)))
    End Sub

    <Fact>
    Public Sub Disposal_DateBeforeAnyStock_RefusedNoDisposalRow()
        RunUi(Sub()
                  Using frm As FRM_M57_001 = NewForm()
                      ShowHin(frm, "T57A")
                      ' 2023/12/31 is before the opening stock row of 20240101, so the stock at
                      ' that date is 0, the save is refused, and no kind 92 row is written.
                      EditCell(frm, 0, 12, "2023/12/31")
                      F(frm, 5)
                  End Using
              End Sub)
        Assert.Equal(1, Messages.Count)
        Assert.StartsWith("商品コード[T57A]、単品管理番号[A-001] は除却日の在庫数が", Messages(0))
        Assert.Equal("", Tanpin("A-001", "JOKYAKU_YMD"))
        Assert.Null(R31("A-001", 92))
    End Sub
#End Region

#Region "出力"
    <Fact>
    Public Sub F10_OutputWritesUnitsToWorkbook()
        Exec("UPDATE M57_TANPIN SET MAKER_NM = N'ヤンマー' WHERE KAISYA_CD = '57' AND KANRI_NO = N'A-002'")
        RunUi(Sub()
                  Using frm As FRM_M57_001 = NewForm()
                      ' The output dialog is driven by calling its SubOutput with 1 and then
                      ' closed, instead of being recorded by the default handler.
                      OnDialog = Sub(dlg)
                                     Invoke(dlg, "SubOutput", 1)
                                     dlg.Close()
                                 End Sub
                      F(frm, 10)
                  End Using
              End Sub)
        ' The workbook is written to the temp folder set in the constructor. Row 4 carries the
        ' item code and name, and row 5 holds A-002 with its warehouse and the maker set above.
        Using wb As New XLWorkbook(Path.Combine(m_strWork, "単品登録.xlsx"))
            Dim ws As IXLWorksheet = wb.Worksheet("単品リスト")
            Assert.Equal("T57A", ws.Cell(4, 1).GetString)
            Assert.Equal("発電機", ws.Cell(4, 2).GetString)
            Assert.Equal("A-002", ws.Cell(5, 3).GetString)
            Assert.Equal("本社倉庫", ws.Cell(5, 5).GetString)
            Assert.Equal("ヤンマー", ws.Cell(5, 14).GetString)
        End Using
    End Sub
#End Region

End Class
