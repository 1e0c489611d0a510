'------------------------------------------------------------------------------------------------------------
' D61 修理先検索 (FRM_D61_002) のテスト : SQL Server の代わり (scripts/start-db.sh で起動) に接続して行う。
'   テスト用の会社コード 61 (他社の行は 6Z) の行だけを使う。画面は呼び出し元と同じく New(除外 DATA_NO, 商品) して
'   ShowDialog で開き、開いた後の操作は OnDialog で行う。
'------------------------------------------------------------------------------------------------------------
Imports FarPoint.Win.Spread

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test opens FRM_D61_002 through ShowDlg and works on it from OnDialog. The constructor seeds
''' three products and seven repair slips across two company codes; Dispose removes them.
''' </summary>
Public Class D61Tests
    Implements IDisposable

    Private Const C_KAI As String = "61"

#Region "準備・後始末"
    ''' <summary>
    ''' 修理伝票 1 A修理(H1)、2 C修理(H1)、3・4 B修理(H1、同じ内容)、5 名称なし(H1)、6 D修理(H2)、他社 7 E修理(H1)。商品 H3 は伝票なし
    ''' </summary>
    Public Sub New()
        InitProgram("D61", C_KAI)
        ' Clean runs first so rows from an aborted run cannot duplicate DATA_NO values.
        Clean()
        Exec("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, HIN_NM1, HIN_RM, SIYO_KBN) VALUES " &
             "('61', 'H1', N'発電機', N'発電機', N'発電機', 1), ('61', 'H2', N'投光器', N'投光器', N'投光器', 1), ('61', 'H3', N'足場板', N'足場板', N'足場板', 1)")
        ' Slips 3 and 4 hold identical shop data with trailing spaces in SYRSK_NM2 and
        ' SYRSK_GOTANTOU. This lets the tests see both duplicate removal and trimming of returned
        ' values.
        Exec("INSERT INTO D61_SYURI (KAISYA_CD, DATA_NO, HIN_CD, SYRSK_NM1, SYRSK_NM2, SYRSK_POST_NO, SYRSK_ADR1, SYRSK_ADR2, SYRSK_TELNO, SYRSK_FAXNO, SYRSK_GOTANTOU) VALUES " &
             "('61', 1, 'H1', N'A修理', N'', '', N'', N'', '', '', N''), ('61', 2, 'H1', N'C修理', N'', '', N'', N'', '', '', N''), " &
             "('61', 3, 'H1', N'B修理', N'本店 ', '530-0001', N'大阪府大阪市', N'1-2-3', '06-1111-2222', '06-1111-3333', N'佐藤 '), " &
             "('61', 4, 'H1', N'B修理', N'本店 ', '530-0001', N'大阪府大阪市', N'1-2-3', '06-1111-2222', '06-1111-3333', N'佐藤 '), " &
             "('61', 5, 'H1', N'', N'名称なし', '', N'', N'', '', '', N''), ('61', 6, 'H2', N'D修理', N'', '', N'', N'', '', '', N''), " &
             "('6Z', 7, 'H1', N'E修理', N'', '', N'', N'', '', '', N'')")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
    End Sub

    Private Shared Sub Clean()
        CleanKaisya(C_KAI, "D61_SYURI", "M52_HIN")
        ' Company 6Z is cleared separately because C_KAI covers only 61.
        CleanKaisya("6Z", "D61_SYURI")
    End Sub

    ''' <summary>呼び出し元と同じく開き、開いた画面で PI_Act を行う (閉じなければキャンセルで閉じる)</summary>
    Private Shared Function ShowDlg(ByVal PI_DataNo As Integer, ByVal PI_HinCd As String, ByVal PI_Act As Action(Of FRM_D61_002), ByRef PO_Result As DialogResult) As FRM_D61_002
        Dim frm As FRM_D61_002 = Nothing
        Dim res As DialogResult = DialogResult.None
        ' Runs once the dialog is shown: applies the test's action, then presses Cancel if the
        ' dialog is still open, so ShowDialog always returns.
        OnDialog = Sub(dlg)
                       PI_Act(DirectCast(dlg, FRM_D61_002))
                       If dlg.Visible Then DirectCast(Fld(dlg, "btnCancel"), Button).PerformClick()
                   End Sub
        RunUi(Sub()
                  ' Built the way callers build it: the DATA_NO to leave out and the product code.
                  frm = New FRM_D61_002(PI_DataNo, PI_HinCd)
                  res = frm.ShowDialog()
              End Sub)
        ' Form and result are handed out after the dialog has closed; the form's public fields
        ' stay readable.
        PO_Result = res
        Return frm
    End Function

    Private Shared Function Sheet(ByVal frm As FRM_D61_002) As SheetView
        Return DirectCast(Fld(frm, "spd1_Main"), SheetView)
    End Function

    ''' <summary>一覧の 修理先名1 の並び</summary>
    Private Shared Function Names(ByVal frm As FRM_D61_002) As String
        ' Column 0 of every row, joined with commas.
        Return String.Join(",", Enumerable.Range(0, Sheet(frm).RowCount).Select(Function(r) Sheet(frm).Cells(r, 0).Text))
    End Function
#End Region

    <Fact>
    Public Sub Open_ListsShopsOfTheProduct_AtTopRight_WithoutTheSlipAndNamelessOnes()
        Dim strNames As String = "", ptLoc As Point, strRow As String = ""
        Dim res As DialogResult
        ' Excluding DATA_NO 1 removes A修理. Slip 5 has no first name, 6 is product H2 and 7 belongs
        ' to 6Z. Slips 3 and 4 collapse into one B修理 row, sorted before C修理.
        ShowDlg(1, "H1", Sub(dlg)
                             strNames = Names(dlg)
                             ' Offset from the working area's right edge minus the width and from
                             ' its top; Point.Empty means the dialog sits exactly at the top
                             ' right.
                             ptLoc = dlg.Location - New Size(Screen.FromControl(dlg).WorkingArea.Right - dlg.Width, Screen.FromControl(dlg).WorkingArea.Top)
                             ' The first seven columns of row 0; the grid keeps the trailing
                             ' spaces.
                             strRow = String.Join("|", Enumerable.Range(0, 7).Select(Function(c) Sheet(dlg).Cells(0, c).Text))
                         End Sub, res)
        Assert.Equal("B修理,C修理", strNames)
        Assert.Equal(Point.Empty, ptLoc)
        Assert.Equal("B修理|本店 |大阪府大阪市|1-2-3|06-1111-2222|06-1111-3333|佐藤 ", strRow)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub NoProduct_ListsEveryProduct_ChangedCodeAndF1_ListsAgain()
        Dim strAll As String = "", strH2 As String = ""
        Dim res As DialogResult
        ' DATA_NO 0 excludes nothing, and an empty product lists the named shops of every
        ' company-61 product.
        ShowDlg(0, "", Sub(dlg)
                           strAll = Names(dlg)
                           DirectCast(Fld(dlg, "txtHinCd"), Control).Text = "H2"
                           ' F1 after changing the code lists again for H2 only.
                           Invoke(dlg, "FRM_D61_002_KeyDown", dlg, New KeyEventArgs(Keys.F1))
                           strH2 = Names(dlg)
                       End Sub, res)
        Assert.Equal("A修理,B修理,C修理,D修理", strAll)
        Assert.Equal("D修理", strH2)
    End Sub

    <Fact>
    Public Sub SelectByF5DoubleClickOrEnter_ReturnsTheActiveRowsShop()
        ' Three ways to choose: F5 on the form, a double-click on the sheet, and Enter on the
        ' sheet.
        Dim acts As New List(Of Action(Of FRM_D61_002)) From {
            Sub(dlg) Invoke(dlg, "FRM_D61_002_KeyDown", dlg, New KeyEventArgs(Keys.F5)),
            Sub(dlg)
                ' Double-clicks 5 pixels inside the cell of row 1, column 0.
                Dim rc As Rectangle = DirectCast(Fld(dlg, "spd1"), FpSpread).GetCellRectangle(0, 0, 1, 0)
                Invoke(Fld(dlg, "spd1"), "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, rc.X + 5, rc.Y + 5, 0))
            End Sub,
            Sub(dlg) Invoke(Fld(dlg, "spd1"), "OnKeyDown", New KeyEventArgs(Keys.Enter))}
        For Each act As Action(Of FRM_D61_002) In acts
            Dim res As DialogResult
            Dim frm As FRM_D61_002 = ShowDlg(0, "H1", Sub(dlg)
                                                          ' With DATA_NO 0 and H1 the rows are A修理, B修理, C修理,
                                                          ' so row 1 is B修理.
                                                          Sheet(dlg).ActiveRowIndex = 1
                                                          act(dlg)
                                                      End Sub, res)
            Assert.Equal(DialogResult.OK, res)
            ' Values come back trimmed: "本店 " as "本店" and "佐藤 " as "佐藤".
            Assert.Equal({"B修理", "本店", "530-0001", "大阪府大阪市", "1-2-3", "06-1111-2222", "06-1111-3333", "佐藤"},
                         {frm.SYRSK_NM1, frm.SYRSK_NM2, frm.SYRSK_POST_NO, frm.SYRSK_ADR1, frm.SYRSK_ADR2, frm.SYRSK_TELNO, frm.SYRSK_FAXNO, frm.SYRSK_GOTANTOU})
        Next
    End Sub

    <Fact>
    Public Sub Cancel_ClosesWithoutOk_AndFieldsStayEmpty()
        Dim res As DialogResult
        ' Escape through the form's key handler closes it without OK, and the shop fields stay
        ' empty.
        Dim frm As FRM_D61_002 = ShowDlg(0, "H1", Sub(dlg) Invoke(dlg, "FRM_D61_002_KeyDown", dlg, New KeyEventArgs(Keys.Escape)), res)
        Assert.NotEqual(DialogResult.OK, res)
        Assert.Equal("", frm.SYRSK_NM1 & frm.SYRSK_POST_NO & frm.SYRSK_GOTANTOU)
    End Sub

    <Fact>
    Public Sub ColumnDraggedNarrow_IsSetBackToTheMinimum()
        Dim intWidth As Integer = -1
        Dim res As DialogResult
        ShowDlg(0, "H1", Sub(dlg)
                             Dim spd As FpSpread = DirectCast(Fld(dlg, "spd1"), FpSpread)
                             Dim rc As Rectangle = spd.GetCellRectangle(0, 0, 0, 0)
                             ' Presses on the right edge of column 0 five pixels above the first
                             ' cell, drags to 50 pixels left of the column's left edge and
                             ' releases; the width ends at 2.
                             Invoke(spd, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, rc.Right, rc.Top - 5, 0))
                             Invoke(spd, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, rc.Left - 50, rc.Top - 5, 0))
                             Invoke(spd, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, rc.Left - 50, rc.Top - 5, 0))
                             intWidth = CInt(Sheet(dlg).Columns(0).Width)
                         End Sub, res)
        Assert.Equal(2, intWidth)
    End Sub

    <Fact>
    Public Sub SelectOnEmptyList_HandsNothingBack_AndStaysOpen()
        Dim blnOpen As Boolean, blnSelect As Boolean = True
        Dim res As DialogResult
        ' Product H3 has no repair slips, so the list is empty.
        Dim frm As FRM_D61_002 = ShowDlg(0, "H3", Sub(dlg)
                                                      blnSelect = DirectCast(Fld(dlg, "btnSelect"), Button).Enabled
                                                      ' Selecting anyway leaves the dialog open with
                                                      ' DialogResult None and hands back no shop.
                                                      Invoke(dlg, "SelectData")
                                                      blnOpen = dlg.Visible AndAlso dlg.DialogResult = DialogResult.None
                                                  End Sub, res)
        Assert.Equal(0, Sheet(frm).RowCount)
        Assert.False(blnSelect)
        Assert.True(blnOpen)
        Assert.Equal("", frm.SYRSK_NM1 & frm.SYRSK_POST_NO)
    End Sub

End Class
