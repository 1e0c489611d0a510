'------------------------------------------------------------------------------------------------------------
' SpdComm / SpdComm2 のルール（セル状態、入力セル検索、複数段の項目位置、セル値、スタイル）
'------------------------------------------------------------------------------------------------------------
Public Class SpdCommTests

    ''' <summary>
    ''' Creates a new spread and one sheet of the given size. The sheet is returned and the spread
    ''' is passed back through PO_Spd. The spread is not placed on any form. Callers that only need
    ''' the spread ignore the returned sheet.
    ''' </summary>
    Private Shared Function NewSheet(ByVal PI_Rows As Integer, ByVal PI_Cols As Integer, ByRef PO_Spd As FarPoint.Win.Spread.FpSpread) As FarPoint.Win.Spread.SheetView
        PO_Spd = New FarPoint.Win.Spread.FpSpread
        Dim objSheet As New FarPoint.Win.Spread.SheetView
        PO_Spd.Sheets.Add(objSheet)
        objSheet.RowCount = PI_Rows
        objSheet.ColumnCount = PI_Cols
        Return objSheet
    End Function

#Region "セル状態"
    <Xunit.Fact>
    Public Sub SetCellState_LocksAndColoursByState()
        Dim spd As FarPoint.Win.Spread.FpSpread = Nothing
        Dim sht As FarPoint.Win.Spread.SheetView = NewSheet(2, 3, spd)

        ' The range overload covers rows 0 to 1 and columns 0 to 2. The single-cell call then
        ' overrides (1,1), so the two cells compared end up in different states, with Locked and
        ' back colour following the state.
        SpdComm.SetCellState(sht, 0, 0, 1, 2, SpdComm.genmCellState.UnEditable_Skip)
        SpdComm.SetCellState(sht, 1, 1, SpdComm.genmCellState.Editable_NoSkip)

        Xunit.Assert.True(sht.Cells(0, 0).Locked)
        Xunit.Assert.False(SpdComm.GetCellState_Editable(sht, 0, 0))
        Xunit.Assert.False(sht.Cells(1, 1).Locked)
        Xunit.Assert.True(SpdComm.GetCellState_Editable(sht, 1, 1))
        Xunit.Assert.NotEqual(sht.Cells(0, 0).BackColor, sht.Cells(1, 1).BackColor)

        '色を変えない設定
        sht.Cells(0, 2).BackColor = Color.Red
        ' The state still sets Locked, but the red back colour set beforehand is kept.
        SpdComm.SetCellState_NoColor(sht, 0, 2, 0, 2, SpdComm.genmCellState.Editable_NoSkip)
        Xunit.Assert.Equal(Color.Red.ToArgb, sht.Cells(0, 2).BackColor.ToArgb)
        Xunit.Assert.False(sht.Cells(0, 2).Locked)
    End Sub

    <Xunit.Fact>
    Public Sub SetCellState_Editable_KeepsLock_AndCoefficientsBuildState()
        Dim spd As FarPoint.Win.Spread.FpSpread = Nothing
        Dim sht As FarPoint.Win.Spread.SheetView = NewSheet(1, 3, spd)

        '編集可否だけを記録し、ロックはフォームが設定する
        sht.Cells(0, 0).Locked = True
        ' Only the state kept in the cell Tag changes; the lock set earlier stays True.
        SpdComm.SetCellState_Editable(sht, 0, 0, True)
        Xunit.Assert.True(SpdComm.GetCellState_Editable(sht, 0, 0))
        Xunit.Assert.True(sht.Cells(0, 0).Locked)

        '新規行入力可・スキップ → 編集可・スキップ（Enter では止まらない）
        Dim blnCanEdit As Boolean = True
        Dim blnIsSkip As Boolean = True
        ' CInt(True) is -1 in Visual Basic, so each term is either the negated flag or 0. Here Not
        ' blnIsSkip is False, so only the CanEdit term is nonzero. The assertions fix the Tag
        ' stored for these combinations, so enum values and SetCellState must stay consistent with
        ' them.
        SpdComm.SetCellState(sht, 0, 1, CInt(blnCanEdit) * SpdComm.genmCellState.CanEdit Or CInt(Not blnIsSkip) * SpdComm.genmCellState.BreakOnWhenRow)
        Xunit.Assert.Equal(SpdComm.genmCellState.Editable_Skip, CType(sht.Cells(0, 1).Tag, SpdComm.genmCellState))
        SpdComm.SetCellState(sht, 0, 2, CInt(True) * SpdComm.genmCellState.Editable Or CInt(True) * SpdComm.genmCellState.UnEditable)
        Xunit.Assert.Equal(SpdComm.genmCellState.Editable_NoSkip, CType(sht.Cells(0, 2).Tag, SpdComm.genmCellState))

        '編集可否だけを変更し、停止の有無はそのまま
        SpdComm.SetCellState_Editable(sht, 0, 1, False)
        SpdComm.SetCellState_Editable(sht, 0, 1, True)
        Xunit.Assert.Equal(SpdComm.genmCellState.Editable_Skip, CType(sht.Cells(0, 1).Tag, SpdComm.genmCellState))

        'スキップだけを変更
        SpdComm.SetCellState_Skip(sht, 0, 1, False)
        Xunit.Assert.Equal(SpdComm.genmCellState.Editable_NoSkip, CType(sht.Cells(0, 1).Tag, SpdComm.genmCellState))
    End Sub
#End Region

#Region "入力セル検索"
    <Xunit.Fact>
    Public Sub SubSearchNextCell_SkipsLockedSkippedAndHidden_WrapsRows()
        Dim spd As FarPoint.Win.Spread.FpSpread = Nothing
        Dim sht As FarPoint.Win.Spread.SheetView = NewSheet(3, 4, spd)
        ' The whole 3×4 grid starts non-editable and skipped. After that, editable stops are
        ' (0,1), (0,3), (1,1) and (2,1), and (0,2) is editable but skipped. Column 3 is hidden.
        SpdComm.SetCellState(sht, 0, 0, 2, 3, SpdComm.genmCellState.UnEditable_Skip)
        SpdComm.SetCellState(sht, 0, 1, SpdComm.genmCellState.Editable_NoSkip)
        SpdComm.SetCellState(sht, 0, 2, SpdComm.genmCellState.Editable_Skip)
        SpdComm.SetCellState(sht, 0, 3, SpdComm.genmCellState.Editable_NoSkip)
        SpdComm.SetCellState(sht, 1, 1, SpdComm.genmCellState.Editable_NoSkip)
        SpdComm.SetCellState(sht, 2, 1, SpdComm.genmCellState.Editable_NoSkip)
        sht.Columns(3).Visible = False
        '見出し行のように Tag だけで編集不可にしたセル
        sht.Cells(1, 1).Tag = SpdComm.genmCellState.UnEditable_Skip

        Dim intRow, intCol As Integer
        ' From (0,1): (0,2) is skipped, (0,3) is hidden, and (1,1) is non-editable only through
        ' its Tag. The search therefore lands on (2,1), which shows it reads the Tag rather than
        ' Locked.
        SpdComm.SubSearchNextCell(sht, 0, 1, intRow, intCol)
        Xunit.Assert.Equal({2, 1}, {intRow, intCol})

        ' There is no editable cell after (2,1), so the search stays put and does not wrap to the
        ' top.
        SpdComm.SubSearchNextCell(sht, 2, 1, intRow, intCol)
        Xunit.Assert.Equal({2, 1}, {intRow, intCol})

        SpdComm.SubSearchBackCell(sht, 2, 1, intRow, intCol)
        Xunit.Assert.Equal({0, 1}, {intRow, intCol})
    End Sub

    <Xunit.Fact>
    Public Sub SpdComm2_FieldIndexAndMovesOverTwoRowRecords()
        Dim spd As FarPoint.Win.Spread.FpSpread = Nothing
        Dim sht As FarPoint.Win.Spread.SheetView = NewSheet(0, 3, spd)
        Dim info As New SpdComm2.gtypSpdInfo
        ' DanSuu 2 means each record occupies two sheet rows.
        info.DanSuu = 2 : info.FldCnt_Dsp = 3 : info.FldCnt_All = 3 : info.ColCnt_Dsp = 3 : info.ColCnt_All = 3
        info.BlankCellStyleNm = "" : info.BlankCellValue = ""
        ReDim info.Fld(2)
        '0:チェック(2段結合・スキップ) 1:コード(上段・入力可) 2:数量(下段・入力可)
        For i As Integer = 0 To 2
            info.Fld(i).Initialize()
        Next
        info.Fld(0).RowSpan = 2 : info.Fld(0).IsSkip = True : info.Fld(0).ValueAsNewRow = False
        info.Fld(1).Retu = 1 : info.Fld(1).CanEditAsNewRow = True : info.Fld(1).ValueAsNewRow = ""
        ' The quantity field sits in the lower row (Dan 1) starting at column 1 and spans two
        ' columns, so it covers columns 1 and 2 of a record's second row.
        info.Fld(2).Retu = 1 : info.Fld(2).Dan = 1 : info.Fld(2).ColSpan = 2 : info.Fld(2).CanEditAsNewRow = True : info.Fld(2).ValueAsNewRow = 0D

        ' Each call inserts DanSuu rows at the given index, so the two calls give four rows. The
        ' row header of each record's first row gets the "*" mark.
        SpdComm2.AddNewRow(info, sht, 0, SpdComm2.cellBorderType.Meisai_Top, "*")
        SpdComm2.AddNewRow(info, sht, 2, SpdComm2.cellBorderType.Meisai_Top, "*")
        Xunit.Assert.Equal(4, sht.RowCount)
        Xunit.Assert.Equal("*", CStr(sht.RowHeader.Cells(2, 0).Value))
        ' (2,0) is the check field of the second record, which is skipped and not editable. (3,1)
        ' is that record's quantity, which is editable because CanEditAsNewRow is set.
        Xunit.Assert.False(SpdComm.GetCellState_Editable(sht, 2, 0))
        Xunit.Assert.True(SpdComm.GetCellState_Editable(sht, 3, 1))

        Dim intFld, intGyo As Integer
        ' Row 3, column 2 lies inside the quantity's span. intGyo returns the record's first sheet
        ' row, 2. Row 1, column 0 still maps to field 0 because the check field spans both rows.
        SpdComm2.GetSpdFldIdx(info, 3, 2, intFld, intGyo)
        Xunit.Assert.Equal({2, 2}, {intFld, intGyo})
        SpdComm2.GetSpdFldIdx(info, 1, 0, intFld, intGyo)
        Xunit.Assert.Equal({0, 0}, {intFld, intGyo})

        Dim intRow, intCol As Integer
        ' Moving forward goes from the code (0,1) to the quantity (1,1), then to the next record's
        ' code (2,1), skipping the check field. Moving down from inside the quantity span lands on
        ' the next record's quantity, reported at its start column 1.
        SpdComm2.SearchNextCell(info, sht, 0, 1, SpdComm2.SearchDirection.NextEditableNoSkip, intRow, intCol)
        Xunit.Assert.Equal({1, 1}, {intRow, intCol})
        SpdComm2.SearchNextCell(info, sht, 1, 1, SpdComm2.SearchDirection.NextEditableNoSkip, intRow, intCol)
        Xunit.Assert.Equal({2, 1}, {intRow, intCol})
        SpdComm2.SearchNextCell(info, sht, 1, 2, SpdComm2.SearchDirection.Down, intRow, intCol)
        Xunit.Assert.Equal({3, 1}, {intRow, intCol})
        '左にはスキップ項目しかないので動かない
        SpdComm2.SearchNextCell(info, sht, 2, 1, SpdComm2.SearchDirection.Left, intRow, intCol)
        Xunit.Assert.Equal({2, 1}, {intRow, intCol})
        SpdComm2.SearcBackCell(info, sht, 2, 1, intRow, intCol)
        Xunit.Assert.Equal({1, 1}, {intRow, intCol})
    End Sub
#End Region

#Region "キー操作"
    '実際のキー入力と同じ経路（OnKeyDown → KeyDown イベント → スプレッドの既定動作）で押下する
    Private Shared Sub PressKey(ByVal PI_Spd As FarPoint.Win.Spread.FpSpread, ByVal PI_Key As Keys)
        ' OnKeyDown is protected, so it is reached by reflection with NonPublic and Instance.
        ' Invoking the base Control method still dispatches to the spread's override.
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic) _
            .Invoke(PI_Spd, New Object() {New KeyEventArgs(PI_Key)})
    End Sub

    <Xunit.Fact>
    Public Sub ChangeInputmap_EnterMovesRightAndWraps_ListedKeysLeftToForm()
        Dim spd As FarPoint.Win.Spread.FpSpread = Nothing
        Dim sht As FarPoint.Win.Spread.SheetView = NewSheet(3, 3, spd)
        sht.Columns(1).Visible = False
        ' PageDown is listed, so the spread's own handling of that key is removed and left to the
        ' form.
        SpdComm.ChangeInputmap(spd, Keys.PageDown)

        sht.SetActiveCell(0, 0)
        ' Enter moves right past the hidden column 1 to (0,2). From the last column it wraps to
        ' the next row's first column. Shift+Enter moves back the same way.
        PressKey(spd, Keys.Enter)
        Xunit.Assert.Equal({0, 2}, {sht.ActiveRowIndex, sht.ActiveColumnIndex})
        PressKey(spd, Keys.Enter)
        Xunit.Assert.Equal({1, 0}, {sht.ActiveRowIndex, sht.ActiveColumnIndex})
        PressKey(spd, Keys.Shift Or Keys.Enter)
        Xunit.Assert.Equal({0, 2}, {sht.ActiveRowIndex, sht.ActiveColumnIndex})

        PressKey(spd, Keys.PageDown)
        Xunit.Assert.Equal({0, 2}, {sht.ActiveRowIndex, sht.ActiveColumnIndex})
    End Sub
#End Region

#Region "セル値"
    <Xunit.Fact>
    Public Sub SetCellValue_ReportsChange_AndDatesRoundTrip()
        Dim spd As FarPoint.Win.Spread.FpSpread = Nothing
        Dim sht As FarPoint.Win.Spread.SheetView = NewSheet(1, 3, spd)

        Dim blnChanged As Boolean = False
        ' blnChanged is reset before the second call, so that call only proves an equal value does
        ' not raise the flag.
        SpdComm.SetCellValue_Decimal(sht, 0, 0, 12.5D, blnChanged)
        Xunit.Assert.True(blnChanged)
        blnChanged = False
        SpdComm.SetCellValue_Decimal(sht, 0, 0, 12.5D, blnChanged)
        Xunit.Assert.False(blnChanged)
        Xunit.Assert.Equal(12.5D, SpdComm.GetCellValue_Decimal(sht, 0, 0))

        '空のセルは 0 / 空文字
        Xunit.Assert.Equal(0D, SpdComm.GetCellValue_Decimal(sht, 0, 1))
        Xunit.Assert.Equal("", SpdComm.GetCellValue_String(sht, 0, 1))

        ' The date is stored as a display string with slashes and read back as yyyyMMdd. A raw
        ' DateTime value is read the same way, and an empty string clears the cell.
        SpdComm.SetCellValue_Date(sht, 0, 2, "20240229")
        Xunit.Assert.Equal("2024/02/29", CStr(sht.Cells(0, 2).Value))
        Xunit.Assert.Equal("20240229", SpdComm.GetCellValue_Date(sht, 0, 2))
        sht.Cells(0, 2).Value = New DateTime(2024, 3, 1)
        Xunit.Assert.Equal("20240301", SpdComm.GetCellValue_Date(sht, 0, 2))
        SpdComm.SetCellValue_Date(sht, 0, 2, "")
        Xunit.Assert.Equal("", SpdComm.GetCellValue_Date(sht, 0, 2))
    End Sub
#End Region

#Region "スタイル"
    <Xunit.Fact>
    Public Sub AddNamedStyle_Currency_HidesZeroWhenAsked_AndReplacesSameName()
        Dim spd As FarPoint.Win.Spread.FpSpread = Nothing
        NewSheet(1, 1, spd)
        Dim strErr As String = ""

        ' The second call reuses the name with one decimal place and a different eighth argument.
        ' It returns 0, and Find then gives the new style, so a same-name style is replaced rather
        ' than rejected. Zero is blank with the first setting and shown as "0.0" with the second.
        Xunit.Assert.Equal(0, SpdComm.AddNamedStyle_Currency(spd, "styInt", 0, -999.0, 999.0, True, strErr, False, True))
        Dim objType As FarPoint.Win.Spread.CellType.ICellType = spd.NamedStyles.Find("styInt").CellType
        Xunit.Assert.Equal("", objType.Format(0D))
        Xunit.Assert.Equal("1,234", objType.Format(1234D))

        Xunit.Assert.Equal(0, SpdComm.AddNamedStyle_Currency(spd, "styInt", 1, -999.0, 999.0, True, strErr, True, True))
        Xunit.Assert.Equal("0.0", spd.NamedStyles.Find("styInt").CellType.Format(0D))
    End Sub
#End Region

End Class
