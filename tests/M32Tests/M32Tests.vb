'------------------------------------------------------------------------------------------------------------
' M32 得意先登録 のテスト : SQL Server の代わり (scripts/start-db.sh で起動) に接続して行う。
'   テスト用の会社コード M3 の行だけを使う。画面はテスト用の STA スレッドで動かし、
'   出たメッセージボックスは文言を記録して閉じる。セルの入力は一覧の編集 (キー入力→確定) で行う。
'------------------------------------------------------------------------------------------------------------
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Tests the customer registration screen, its grid lock rules and its customer class against a
''' real database, using only rows of company M3. The constructor sets global program, office,
''' accounting-software and debit options, grants full rights, clears the tables and seeds two
''' offices, one sales rep and two customers: M3A in office 01 and M3B in office 02. Dispose clears
''' the tables again. Tests drive the form's F5 (register), F6 and F7 (add row) handlers and the
''' grid through reflection, type into cells through EditCell, and then check the grid, the stored
''' customer rows, the history log and the recorded message texts.
''' </summary>
Public Class M32Tests
    Implements IDisposable

    Private Const C_KAI As String = "M3"

#Region "準備・後始末"
    Public Sub New()
        InitProgram("M32", C_KAI)
        ' The first extra parameter is the terminal name;
        ' StartedWithCustomerCode_ShowsThatCustomer adds two more to open on a given customer.
        gstrAddParam = New String() {gstrTanmatuName}
        ' The input office is 01, which is why the list first shows only M3A.
        gstrInpJigyou = "01"
        ' Tests that need another accounting software or debit option overwrite these before
        ' building the form.
        gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.NONE
        gunyFB_HIKI_NYUKIN_OPTION = FKDef.genmHikiNyuOption.Nashi
        SetKengen(1)
        Clean()
        Exec("INSERT INTO M20_JIGYOUSYO (KAISYA_CD, JIGYOU_CD, JIGYOU_NM) VALUES ('M3', '01', N'本社'), ('M3', '02', N'支店')")
        Exec("INSERT INTO M29_TANTO (KAISYA_CD, TAN_CD, TAN_NM) VALUES ('M3', 'T1', N'営業一郎')")
        ' Both customers start with CNTER 0 and no inputter; the edit test expects CNTER 1 after
        ' one save, and the history test expects an empty inputter.
        Exec("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, TOKSK_RM, ADR1, EIG_TNT_CD, JIGYOU_CD, OYA_FL, TAX_PROC_FL, JIDO_HIKI_KOZA_FL, SIYO_KBN, TRK_YMD, CNTER) VALUES " &
             "('M3', 'M3A', N'東京建設', N'東京', N'東京都', 'T1', '01', 1, 1, 1, 1, '2026/12/01 09:00:00', 0), " &
             "('M3', 'M3B', N'大阪リース', N'大阪', N'大阪府', 'T1', '02', 1, 1, 1, 1, '2026/12/01 09:00:00', 0)")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
    End Sub

    Private Shared Sub Clean()
        ' Also removes the offices and the sales rep seeded by the constructor.
        CleanKaisya(C_KAI, "M32_TOKSK", "MR32_TOKSK_LOG", "M20_JIGYOUSYO", "M29_TANTO", "C14_ACTIVE_PG", "C16_OPELOG")
    End Sub

    ''' <summary>自プログラムの権限 (1:全て 2:照会のみ)</summary>
    Private Shared Sub SetKengen(ByVal intKengen As Integer)
        ' Writes the program's private shared right straight into FK01 instead of reading it from
        ' C13_KENGEN.
        GetType(FK01).GetField("m_intMyKengen", C_FLAGS).SetValue(Nothing, intKengen)
    End Sub

    Private Shared Function Toksk(ByVal strCd As String, ByVal strCol As String) As String
        ' Returns Nothing when the customer has no row, which deletion tests check with
        ' Assert.Null.
        Return Scalar("SELECT " & strCol & " FROM M32_TOKSK WHERE KAISYA_CD = 'M3' AND TOKSK_CD = '" & strCd & "'")
    End Function
#End Region

#Region "画面の操作"
    Private Shared Function NewForm() As FRM_M32_001
        Dim frm As New FRM_M32_001
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    Private Shared Function Grid(ByVal frm As FRM_M32_001) As FpSpread
        Return DirectCast(Fld(frm, "spdMaster"), FpSpread)
    End Function

    Private Shared Function Sheet(ByVal frm As FRM_M32_001) As SheetView
        Return Grid(frm).ActiveSheet
    End Function

    ''' <summary>セルへ移ってキー入力で書き換え、確定する (ロックされたセルは編集が始まらない)</summary>
    Private Shared Sub EditCell(ByVal frm As FRM_M32_001, ByVal intRow As Integer, ByVal intCol As Integer, ByVal strVal As String)
        Dim spd As FpSpread = Grid(frm)
        ' Moves to the cell, then types a key to start editing. On a locked cell no edit starts
        ' and the editor field stays Nothing, so the text is never set and the cell keeps its
        ' value; EndEdit then commits whatever was typed.
        Invoke(spd, "MoveTo", intRow, intCol, False, False)
        Invoke(spd, "OnKeyPress", New KeyPressEventArgs("x"c))
        Dim tb As Control = DirectCast(Fld(spd, "editor"), Control)
        If tb IsNot Nothing Then tb.Text = strVal
        Invoke(spd, "EndEdit", True)
    End Sub

    Private Shared Function RowOf(ByVal frm As FRM_M32_001, ByVal strCd As String) As Integer
        For intRow As Integer = 0 To Sheet(frm).RowCount - 1
            ' Column 2 holds the customer code.
            If Sheet(frm).Cells(intRow, 2).Text = strCd Then Return intRow
        Next
        Return -1
    End Function

    ''' <summary>行の列がロックされているか (True/False を列の並びで)</summary>
    Private Shared Function Locks(ByVal frm As FRM_M32_001, ByVal intRow As Integer, ParamArray intCols() As Integer) As Boolean()
        ' Returns one lock flag for each requested column, in the order the columns were given.
        Return intCols.Select(Function(c) Sheet(frm).Cells(intRow, c).Locked).ToArray
    End Function
#End Region

#Region "業務"
    <Fact>
    Public Sub List_ShowsChosenOfficeAndLinkColumnOfSetting()
        ' With Yayoi set, column 59 is shown and columns 60 and 61 are hidden.
        gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Yayoi
        RunUi(Sub()
                  Using frm As FRM_M32_001 = NewForm()
                      With Sheet(frm)
                          Assert.Equal(1, .RowCount)
                          Assert.Equal("M3A", .Cells(0, 2).Text)
                          Assert.Equal("営業一郎", .Cells(0, 22).Text)
                          Assert.Equal({True, False, False}, {.Columns(59).Visible, .Columns(60).Visible, .Columns(61).Visible})
                      End With
                      ' Switching the office list to index 2 refilters the grid to office 02,
                      ' leaving only M3B.
                      DirectCast(Fld(frm, "cboItiranJigyou"), Ctl_GcColorCombo).SelectedIndex = 2
                      Assert.Equal("M3B", Sheet(frm).Cells(0, 2).Text)
                      Assert.Equal(1, Sheet(frm).RowCount)
                  End Using
              End Sub)
    End Sub

    <Fact>
    Public Sub AddRow_GetsDefaults_SavedAndReadBackBySalesEntry()
        RunUi(Sub()
                  Using frm As FRM_M32_001 = NewForm()
                      ' F7 appends a new row below M3A and fills its defaults; each expected text
                      ' pairs with the column at the same position in the list below.
                      Invoke(frm, "SubF7Syori")
                      Dim intRow As Integer = Sheet(frm).RowCount - 1
                      Assert.Equal(1, intRow)
                      With Sheet(frm)
                          Assert.Equal({"0", "通常得意先", "1", "使用する", "99", "月締 末日", "01", "本社", "御中", "1", "請求時外税", "0", "切捨", "0", "切捨"},
                                       {50, 51, 25, 26, 30, 29, 23, 24, 5, 42, 43, 46, 47, 40, 41}.Select(Function(c) .Cells(intRow, c).Text).ToArray)
                          Assert.Equal({"1", "標準", "1", "標準"}, {89, 90, 93, 94}.Select(Function(c) .Cells(intRow, c).Text).ToArray)
                      End With
                      ' Fills the code, name 1 and column 6 before F5, which are enough for the
                      ' new row to save.
                      EditCell(frm, intRow, 2, "M3N")
                      EditCell(frm, intRow, 3, "新規商事株式会社")
                      EditCell(frm, intRow, 6, "新規商事")
                      Invoke(frm, "SubF5Syori")
                      Assert.Equal(2, Sheet(frm).RowCount)
                      ' Column 104 of the saved row gets a value once the row is stored.
                      Assert.NotEqual("", Sheet(frm).Cells(RowOf(frm, "M3N"), 104).Text)
                  End Using
              End Sub)
        Assert.Empty(Messages)
        ' The row is read back through the customer class, so the defaults from the grid must
        ' arrive in its fields, for example a closing day of 99.
        Dim cls As New CLS_M32_Toksk(gcnnMain)
        Assert.Equal(0, cls.GetOneToksk("M3N", ""))
        Assert.Equal("新規商事株式会社", cls.myData.NM1)
        Assert.Equal("01", cls.myData.JIGYOU_CD)
        Assert.Equal(FKDef.genmTaxProcFl.SeiqSoto, cls.myData.TAX_PROC_FL)
        Assert.Equal(99, cls.myData.SIME_YMD1)
    End Sub

    <Fact>
    Public Sub EditSaved_NameAndAddressSaved_CodeTypingRefused()
        RunUi(Sub()
                  Using frm As FRM_M32_001 = NewForm()
                      EditCell(frm, 0, 3, "東京建設株式会社")
                      EditCell(frm, 0, 8, "東京都港区")
                      ' The code cell of a saved row is locked, so typing ZZZ changes nothing.
                      EditCell(frm, 0, 2, "ZZZ")
                      Assert.Equal("M3A", Sheet(frm).Cells(0, 2).Text)
                      Invoke(frm, "SubF5Syori")
                      Assert.True(Sheet(frm).Cells(0, 2).Locked)
                  End Using
              End Sub)
        Assert.Empty(Messages)
        Assert.Equal("東京建設株式会社", Toksk("M3A", "TOKSK_NM1"))
        Assert.Equal("東京都港区", Toksk("M3A", "ADR1"))
        ' CNTER goes from the seeded 0 to 1 after one save.
        Assert.Equal("1", Toksk("M3A", "CNTER"))
    End Sub

    <Fact>
    Public Sub DeleteTick_RemovesCustomer()
        RunUi(Sub()
                  Using frm As FRM_M32_001 = NewForm()
                      ' Ticking column 1 marks the row for deletion on the next F5.
                      Sheet(frm).Cells(0, 1).Value = True
                      Invoke(frm, "SubF5Syori")
                      Assert.Equal(0, Sheet(frm).RowCount)
                  End Using
              End Sub)
        Assert.Null(Toksk("M3A", "TOKSK_CD"))
        Assert.Equal("M3B", Toksk("M3B", "TOKSK_CD"))
    End Sub

    <Fact>
    Public Sub Register_WritesHistoryOfChangedAddedAndDeletedRows()
        ' The inputter T1 is recorded in the history rows of the added and the deleted customers.
        gstrInpMan = "T1"
        RunUi(Sub()
                  Using frm As FRM_M32_001 = NewForm()
                      EditCell(frm, 0, 3, "東京建設株式会社")
                      Invoke(frm, "SubF7Syori")
                      EditCell(frm, 1, 2, "M3N")
                      EditCell(frm, 1, 3, "新規商事")
                      EditCell(frm, 1, 6, "新規")
                      Invoke(frm, "SubF5Syori")
                      ' The second save switches to office 02, ticks M3B and registers its
                      ' deletion.
                      DirectCast(Fld(frm, "cboItiranJigyou"), Ctl_GcColorCombo).SelectedIndex = 2
                      Sheet(frm).Cells(0, 1).Value = True
                      Invoke(frm, "SubF5Syori")
                  End Using
              End Sub)
        Assert.Empty(Messages)
        '変更は変更前の行 (NEW_CNTER は変更後の CNTER)、新規は登録した行、削除は削除した入力者
        Dim ds As New DataSet
        gcnnMain.ExecuteAdapter("SELECT LOG_FL, NEW_CNTER, TOKSK_CD, TOKSK_NM1, INPMAN FROM MR32_TOKSK_LOG WHERE KAISYA_CD = 'M3' ORDER BY LOG_NO", ds, "W")
        Assert.Equal({"1|1|M3A|東京建設|", "0||M3N|新規商事|T1", "3||M3B|大阪リース|T1"},
                     ds.Tables("W").Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)).ToArray)
    End Sub

    <Fact>
    Public Sub BillingUse0_LocksBillingColumns_1Unlocks()
        RunUi(Sub()
                  Using frm As FRM_M32_001 = NewForm()
                      ' With billing in use (1), column 27 is locked and columns 29, 43 and 75 are
                      ' open; with 0, these flip.
                      Assert.Equal({True, False, False, False}, Locks(frm, 0, 27, 29, 43, 75))
                      ' Typing the display text "使用しない" sets the code column 25 to 0; typing the
                      ' code "1" shows its text in column 26.
                      EditCell(frm, 0, 26, "使用しない")
                      Assert.Equal("0", Sheet(frm).Cells(0, 25).Text)
                      Assert.Equal({False, True, True, True}, Locks(frm, 0, 27, 29, 43, 75))
                      EditCell(frm, 0, 26, "1")
                      Assert.Equal("使用する", Sheet(frm).Cells(0, 26).Text)
                      Assert.Equal({True, False, False, False}, Locks(frm, 0, 27, 29, 43, 75))
                  End Using
              End Sub)
    End Sub

    <Fact>
    Public Sub ViewOnly_EveryCellLocked_AddRowAddsNothing()
        SetKengen(2)
        RunUi(Sub()
                  Using frm As FRM_M32_001 = NewForm()
                      ' With right 2, every column from 1 to 107 of the row is locked.
                      Assert.True(Enumerable.Range(1, 107).All(Function(c) Sheet(frm).Cells(0, c).Locked))
                      Invoke(frm, "SubF7Syori")
                      ' F7 adds no row under this right.
                      Assert.Equal(1, Sheet(frm).RowCount)
                  End Using
              End Sub)
    End Sub

    <Fact>
    Public Sub StartedWithCustomerCode_ShowsThatCustomer()
        ' The extra parameters "0" and "M3B" make the form open with M3B as the active row.
        gstrAddParam = New String() {gstrTanmatuName, "0", "M3B"}
        RunUi(Sub()
                  Using frm As FRM_M32_001 = NewForm()
                      Assert.Equal("M3B", Sheet(frm).Cells(Sheet(frm).ActiveRowIndex, 2).Text)
                  End Using
              End Sub)
    End Sub

    <Fact>
    Public Sub EnterColumn_ShowsHelpWithEditorLength()
        RunUi(Sub()
                  Using frm As FRM_M32_001 = NewForm()
                      Invoke(Grid(frm), "MoveTo", 0, 3, False, False)
                      ' Entering column 3 shows that column's help text, including its length
                      ' limits.
                      Assert.Equal("【名称１】必須入力です。全角40文字、半角80文字まで指定できます", DirectCast(Fld(frm, "lblSetumei"), Label).Text)
                  End Using
              End Sub)
    End Sub
#End Region

#Region "規則・エラー"
    <Fact>
    Public Sub CellLock_ByEachRightAndRowState()
        RunUi(Sub()
                  Using frm As FRM_M32_001 = NewForm()
                      ' The added row gives row 1 as a new row, and row 0 stays a saved row.
                      Invoke(frm, "SubF7Syori")
                      '権限 (追加・変更・削除) → 保存済の行・新規行の 削除・コード・名称１ のロック
                      For Each b As Boolean() In {New Boolean() {True, True, True, False, True, False, False, False, False},
                                                  New Boolean() {True, False, True, True, True, True, False, False, False},
                                                  New Boolean() {False, True, False, True, True, False, True, True, True}}
                          ' In each array, the first three flags are the add, edit and delete
                          ' rights, the next three are the expected locks of columns 1, 2 and 3 on
                          ' saved row 0, and the last three are the same for new row 1. For
                          ' example, with edit right only, the saved row's delete and code cells
                          ' are locked but name 1 is not, and every checked cell of the new row is
                          ' locked.
                          MDL_M32_Main.m_kengenAdd = b(0)
                          MDL_M32_Main.m_kengenEdt = b(1)
                          MDL_M32_Main.m_kengenDel = b(2)
                          For intRow As Integer = 0 To 1
                              ' SetSpdCellLock is run on one row at a time and must return 0
                              ' before its locks are checked.
                              Assert.Equal(0, CInt(Invoke(frm, "SetSpdCellLock", intRow, intRow, "")))
                              Assert.Equal(b.Skip(3 + intRow * 3).Take(3).ToArray, Locks(frm, intRow, 1, 2, 3))
                          Next
                      Next
                  End Using
              End Sub)
    End Sub

    <Fact>
    Public Sub CellLockByLine_TaxAndDebitAccountColumns()
        ' Debit option 1 is set so that the debit account columns follow their switch.
        gunyFB_HIKI_NYUKIN_OPTION = CType(1, FKDef.genmHikiNyuOption)
        RunUi(Sub()
                  Using frm As FRM_M32_001 = NewForm()
                      Assert.Equal({True, False}, Locks(frm, 0, 45, 66))
                      ' Choosing "内税" in column 43 unlocks column 45; choosing "指定しない" in column
                      ' 65 locks columns 66 and 73.
                      EditCell(frm, 0, 43, "内税")
                      EditCell(frm, 0, 65, "指定しない")
                      Assert.Equal({False, True, True}, Locks(frm, 0, 45, 66, 73))
                  End Using
              End Sub)
    End Sub

    <Fact>
    Public Sub Register_MissingNameRefused_DuplicateRollsBackWholeBatch()
        RunUi(Sub()
                  Using frm As FRM_M32_001 = NewForm()
                      EditCell(frm, 0, 3, "変更後")
                      Invoke(frm, "SubF7Syori")
                      EditCell(frm, 1, 2, "M3N")
                      ' The new row M3N has no name 1, so this F5 is refused with the missing-name
                      ' message and nothing is saved.
                      Invoke(frm, "SubF5Syori")
                      EditCell(frm, 1, 3, "新規")
                      EditCell(frm, 1, 6, "新規")
                      Invoke(frm, "SubF7Syori")
                      EditCell(frm, 2, 2, "M3A")
                      EditCell(frm, 2, 3, "重複")
                      EditCell(frm, 2, 6, "重複")
                      ' This batch adds a row coded M3A, which already exists, so the whole batch
                      ' is rolled back, including the M3A rename and M3N.
                      Invoke(frm, "SubF5Syori")
                  End Using
              End Sub)
        ' Each refused F5 leaves exactly one recorded message, in order.
        Assert.Equal({"【名称１】を入力してください", "得意先コード[M3A]は既に登録されています"}, Messages.ToArray)
        Assert.Null(Toksk("M3N", "TOKSK_CD"))
        Assert.Equal("東京建設", Toksk("M3A", "TOKSK_NM1"))
    End Sub
#End Region

End Class
