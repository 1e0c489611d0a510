'------------------------------------------------------------------------------------------------------------
' SpdComm2 : 複数段（1明細を DanSuu 行で表示）スプレッドの項目情報と、項目単位のセル移動
'
'   明細 n の先頭行は n * DanSuu。項目 i のセルは (先頭行 + Fld(i).Dan, Fld(i).Retu)。
'   表示項目は Fld(0) ～ Fld(FldCnt_Dsp - 1)、以降は非表示項目。
'------------------------------------------------------------------------------------------------------------
Public Module SpdComm2

#Region "定義"
    ''' <summary>項目情報</summary>
    Public Structure gtypSpdFldInfo
        ''' <summary>
        ''' Offset of the field's anchor row within one detail; the sheet row is the detail's first
        ''' row plus this value.
        ''' </summary>
        Dim Nm As String                '項目名
        Dim Dan As Integer              '段（明細内の行）
        Dim Retu As Integer             '列
        ''' <summary>
        ''' Values below 1 are treated as 1 by every method in the module, so a zero left by a plain
        ''' New behaves like no merge.
        ''' </summary>
        Dim RowSpan As Integer          '行結合数
        Dim ColSpan As Integer          '列結合数
        ''' <summary>
        ''' The flags on this and the next line are not read by the shown methods; being displayed
        ''' follows from the field's index relative to FldCnt_Dsp instead.
        ''' </summary>
        Dim IsDisp As Boolean           '表示項目
        Dim IsYuko As Boolean           '有効（運用設定で使わない項目は False）
        ''' <summary>
        ''' Read only by AddNewRow, where a field that is not skipped gets the BreakOnWhenRow cell
        ''' state.
        ''' </summary>
        Dim IsSkip As Boolean           'カーソル移動でスキップ
        ''' <summary>
        ''' Read only by AddNewRow, where it decides whether the new row's cell gets the CanEdit
        ''' state.
        ''' </summary>
        Dim CanEditAsNewRow As Boolean  '新規行で入力可
        Dim CellStyleNm As String       'スタイル名
        Dim ValueAsNewRow As Object     '新規行の初期値

        ''' <summary>
        ''' Sets the one-cell span, displayed and enabled, not skipped and not editable on a new
        ''' row; call it after New so spans start at 1.
        ''' </summary>
        Public Sub Initialize()
            Nm = ""
            Dan = 0
            Retu = 0
            RowSpan = 1
            ColSpan = 1
            IsDisp = True
            IsYuko = True
            IsSkip = False
            CanEditAsNewRow = False
            CellStyleNm = ""
            ValueAsNewRow = Nothing
        End Sub
    End Structure

    ''' <summary>スプレッド（明細）情報</summary>
    Public Structure gtypSpdInfo
        ''' <summary>
        ''' Rows per detail; zero or negative is treated as 1, so detail n starts at row n * max(1,
        ''' DanSuu).
        ''' </summary>
        Dim DanSuu As Integer           '段数
        ''' <summary>
        ''' Width of the top border that AddNewRow draws on a new detail.
        ''' </summary>
        Dim ColCnt_Dsp As Integer       '列数（表示項目）
        ''' <summary>
        ''' Columns that get the blank style and value in AddNewRow, clipped to the sheet's actual
        ''' column count.
        ''' </summary>
        Dim ColCnt_All As Integer       '列数（全項目）
        ''' <summary>
        ''' Cell navigation only sees fields Fld(0) to Fld(FldCnt_Dsp - 1).
        ''' </summary>
        Dim FldCnt_Dsp As Integer       '項目数（表示項目）
        ''' <summary>
        ''' Cell lookup and new-row setup walk Fld(0) to Fld(FldCnt_All - 1), so Fld must hold at
        ''' least this many entries.
        ''' </summary>
        Dim FldCnt_All As Integer       '項目数（全項目）
        Dim Fld() As gtypSpdFldInfo     '項目情報
        Dim BlankCellStyleNm As String  '項目のないセルのスタイル名
        Dim BlankCellValue As Object    '項目のないセルの値
    End Structure

    ''' <summary>セル移動の方向</summary>
    Public Enum SearchDirection As Integer
        ''' <summary>
        ''' Only this mode requires an input stop (editable); the four directions accept any cursor
        ''' stop.
        ''' </summary>
        NextEditableNoSkip = 0      '次の入力セル（右→次段→次明細）
        Up = 1
        Down = 2
        Left = 3
        Right = 4
    End Enum

    ''' <summary>新規行の罫線</summary>
    Public Enum cellBorderType As Integer
        ''' <summary>
        ''' AddNewRow draws a border only when it is given this value; any other value leaves the
        ''' new rows without one.
        ''' </summary>
        Meisai_Top = 1              '明細の上端に罫線
    End Enum
#End Region

#Region "項目位置"
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     セル位置から項目番号と明細の先頭行を求めます。</summary>
    ''' <param name="PI_SpdInfo">(INP)スプレッド情報</param>
    ''' <param name="PI_Row">(INP)行</param>
    ''' <param name="PI_Col">(INP)列</param>
    ''' <param name="PO_FldIdx">(OUT)項目番号（該当なしは -1）</param>
    ''' <param name="PO_GyoIdx">(OUT)明細の先頭行</param>
    ''' <returns>0:正常 -1:該当項目なし</returns>
    ''' -----------------------------------------------------------------------------
    Public Function GetSpdFldIdx(ByRef PI_SpdInfo As gtypSpdInfo, ByVal PI_Row As Integer, ByVal PI_Col As Integer,
                                 ByRef PO_FldIdx As Integer, Optional ByRef PO_GyoIdx As Integer = 0) As Integer
        ' Clamping to 1 keeps the Mod below from dividing by zero when DanSuu is unset.
        Dim intDanSuu As Integer = Math.Max(1, PI_SpdInfo.DanSuu)
        ' Example with DanSuu 3: row 7 gives 7 - 7 Mod 3 = 6, so the detail starts at row 6 and
        ' the row inside it is 1.
        PO_GyoIdx = PI_Row - PI_Row Mod intDanSuu
        PO_FldIdx = -1
        Dim intDan As Integer = PI_Row - PO_GyoIdx
        ' Hidden fields are searched too, and the first field in index order whose merged area
        ' covers the cell wins.
        For intIdx As Integer = 0 To PI_SpdInfo.FldCnt_All - 1
            With PI_SpdInfo.Fld(intIdx)
                If .Dan <= intDan AndAlso intDan < .Dan + Math.Max(1, .RowSpan) AndAlso
                   .Retu <= PI_Col AndAlso PI_Col < .Retu + Math.Max(1, .ColSpan) Then
                    PO_FldIdx = intIdx
                    Return 0
                End If
            End With
        Next
        ' Reached for a cell that no field covers; PO_GyoIdx is still set to the detail's first
        ' row.
        Return -1
    End Function
#End Region

#Region "新規行"
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     明細1件分（DanSuu 行）を挿入し、項目のスタイル・初期値・結合・セル状態を設定します。</summary>
    ''' <param name="PI_SpdInfo">(INP)スプレッド情報</param>
    ''' <param name="PI_Sheet">(I/O)シート</param>
    ''' <param name="PI_RowPos">(INP)挿入位置（明細の先頭行）</param>
    ''' <param name="PI_Border">(INP)罫線</param>
    ''' <param name="PI_RowHeader">(INP)行ヘッダの表示文字</param>
    ''' -----------------------------------------------------------------------------
    Public Sub AddNewRow(ByRef PI_SpdInfo As gtypSpdInfo, ByRef PI_Sheet As FarPoint.Win.Spread.SheetView,
                         ByVal PI_RowPos As Integer, ByVal PI_Border As cellBorderType, ByVal PI_RowHeader As String)
        Dim intDanSuu As Integer = Math.Max(1, PI_SpdInfo.DanSuu)
        ' The rows are inserted before any formatting, so every Cells reference below addresses
        ' the new rows.
        PI_Sheet.AddRows(PI_RowPos, intDanSuu)

        '項目のないセル
        Dim intColCnt As Integer = Math.Min(PI_SpdInfo.ColCnt_All, PI_Sheet.ColumnCount)
        ' First every cell of the new rows gets the blank style, value and a not-editable, skipped
        ' state; the field loop then overwrites the cells that belong to fields.
        If intColCnt > 0 Then
            With PI_Sheet.Cells(PI_RowPos, 0, PI_RowPos + intDanSuu - 1, intColCnt - 1)
                .StyleName = PI_SpdInfo.BlankCellStyleNm
                .Value = PI_SpdInfo.BlankCellValue
            End With
            SpdComm.SetCellState(PI_Sheet, PI_RowPos, 0, PI_RowPos + intDanSuu - 1, intColCnt - 1, SpdComm.genmCellState.UnEditable_Skip)
        End If

        '項目のセル
        For intIdx As Integer = 0 To PI_SpdInfo.FldCnt_All - 1
            ' Hidden fields are set up too; only the anchor cell gets the style, value and span,
            ' and the merged area hides the covered cells.
            With PI_SpdInfo.Fld(intIdx)
                Dim intRow As Integer = PI_RowPos + .Dan
                With PI_Sheet.Cells(intRow, PI_SpdInfo.Fld(intIdx).Retu)
                    .RowSpan = Math.Max(1, PI_SpdInfo.Fld(intIdx).RowSpan)
                    .ColumnSpan = Math.Max(1, PI_SpdInfo.Fld(intIdx).ColSpan)
                    .StyleName = PI_SpdInfo.Fld(intIdx).CellStyleNm
                    .Value = PI_SpdInfo.Fld(intIdx).ValueAsNewRow
                End With
                SpdComm.SetCellState(PI_Sheet, intRow, .Retu,
                                     CInt(.CanEditAsNewRow) * SpdComm.genmCellState.CanEdit Or CInt(Not .IsSkip) * SpdComm.genmCellState.BreakOnWhenRow)
            End With
        Next

        ' The thin black line is the top side of the detail's first row across the displayed
        ' columns, separating this detail from the one above.
        If PI_Border = cellBorderType.Meisai_Top AndAlso PI_SpdInfo.ColCnt_Dsp > 0 Then
            Dim objTop As New FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.ThinLine, Color.Black)
            PI_Sheet.Cells(PI_RowPos, 0, PI_RowPos, PI_SpdInfo.ColCnt_Dsp - 1).Border = New FarPoint.Win.ComplexBorder(Nothing, objTop, Nothing, Nothing)
        End If

        ' One row-header cell spans the detail's rows, so the caption appears once per detail.
        PI_Sheet.RowHeader.Cells(PI_RowPos, 0).RowSpan = intDanSuu
        PI_Sheet.RowHeader.Cells(PI_RowPos, 0).Value = PI_RowHeader
    End Sub
#End Region

#Region "セル移動"
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     項目単位で移動先のセルを探します。
    '''     NextEditableNoSkip は次の入力セル（表示項目・編集可・停止）、
    '''     上下左右はその方向で最も近い停止セル（表示項目）。
    '''     見つからない場合は現在セルを返します。</summary>
    ''' -----------------------------------------------------------------------------
    Public Sub SearchNextCell(ByRef PI_SpdInfo As gtypSpdInfo, ByRef PI_Sheet As FarPoint.Win.Spread.SheetView,
                              ByVal PI_CurRow As Integer, ByVal PI_CurCol As Integer, ByVal PI_Direction As SearchDirection,
                              ByRef PO_NewRow As Integer, ByRef PO_NewCol As Integer)
        ' Defaulting the outputs to the current cell is what the caller sees when no candidate
        ' passes the filters.
        PO_NewRow = PI_CurRow
        PO_NewCol = PI_CurCol

        ' The cell list is rebuilt on every call from the sheet's current row count, so rows added
        ' or removed since the last call are included.
        Dim lstCell As List(Of Rectangle) = GetFldCells(PI_SpdInfo, PI_Sheet)
        '現在セルを含む項目セル（項目外ならそのセル）
        Dim rctCur As New Rectangle(PI_CurCol, PI_CurRow, 1, 1)
        For Each rctCell As Rectangle In lstCell
            If rctCell.Contains(PI_CurCol, PI_CurRow) Then rctCur = rctCell : Exit For
        Next

        Dim blnFound As Boolean = False
        ' Only a strictly smaller distance replaces the best, so on a tie the earlier cell in
        ' row-then-column order is kept.
        Dim intBest As Integer = Integer.MaxValue
        For Each rctCell As Rectangle In lstCell
            Dim intDist As Integer
            Select Case PI_Direction
                Case SearchDirection.NextEditableNoSkip
                    If Not SpdComm.IsInputStop(PI_Sheet, rctCell.Y, rctCell.X) Then Continue For
                    ' Only cells whose anchor comes after the current anchor in reading order
                    ' qualify, which also excludes the current field itself.
                    If rctCell.Y < rctCur.Y OrElse (rctCell.Y = rctCur.Y AndAlso rctCell.X <= rctCur.X) Then Continue For
                    ' Weighting the row gap by ColumnCount + 1 makes any cell on a nearer row win,
                    ' since X never reaches that weight; with 10 columns, a cell 2 columns right
                    ' on the same row scores 2 while column 0 of the next row scores 11.
                    intDist = (rctCell.Y - rctCur.Y) * (PI_Sheet.ColumnCount + 1) + rctCell.X
                Case SearchDirection.Up, SearchDirection.Down
                    If Not SpdComm.IsCursorStop(PI_Sheet, rctCell.Y, rctCell.X) Then Continue For
                    ' Candidates must cover the current column, so movement stays in a vertical
                    ' line across merged fields.
                    If rctCell.Left > PI_CurCol OrElse rctCell.Right <= PI_CurCol Then Continue For
                    ' Rectangle Bottom is Y + Height, so a field directly above or below scores 0;
                    ' e.g. current Top 4 and a candidate at row 2 with height 2 gives 4 - 4 = 0
                    ' going up.
                    intDist = If(PI_Direction = SearchDirection.Up, rctCur.Top - rctCell.Bottom, rctCell.Top - rctCur.Bottom)
                    ' A negative gap means the candidate overlaps the current area or lies on the
                    ' other side, including the current field itself.
                    If intDist < 0 Then Continue For
                ' Handles Left and Right by the same gap rule on rows.
                Case Else
                    If Not SpdComm.IsCursorStop(PI_Sheet, rctCell.Y, rctCell.X) Then Continue For
                    If rctCell.Top > PI_CurRow OrElse rctCell.Bottom <= PI_CurRow Then Continue For
                    intDist = If(PI_Direction = SearchDirection.Left, rctCur.Left - rctCell.Right, rctCell.Left - rctCur.Right)
                    If intDist < 0 Then Continue For
            End Select
            If intDist < intBest Then
                intBest = intDist
                PO_NewRow = rctCell.Y
                PO_NewCol = rctCell.X
            End If
        Next
    End Sub

    ''' <summary>前の入力セル（表示項目・編集可・停止）を探します。見つからない場合は現在セルを返します。</summary>
    Public Sub SearcBackCell(ByRef PI_SpdInfo As gtypSpdInfo, ByRef PI_Sheet As FarPoint.Win.Spread.SheetView,
                             ByVal PI_CurRow As Integer, ByVal PI_CurCol As Integer,
                             ByRef PO_NewRow As Integer, ByRef PO_NewCol As Integer)
        PO_NewRow = PI_CurRow
        PO_NewCol = PI_CurCol
        ' The list is sorted by row then column, so the last input stop seen before the loop stops
        ' is the nearest one before the current cell.
        For Each rctCell As Rectangle In GetFldCells(PI_SpdInfo, PI_Sheet)
            ' Stops at the first anchor at or after the current cell; if none came before, the
            ' outputs stay on the current cell.
            If rctCell.Y > PI_CurRow OrElse (rctCell.Y = PI_CurRow AndAlso rctCell.X >= PI_CurCol) Then Exit For
            ' Stops when reaching the merged field that holds the current cell, so the field's own
            ' anchor is never returned.
            If rctCell.Contains(PI_CurCol, PI_CurRow) Then Exit For
            If SpdComm.IsInputStop(PI_Sheet, rctCell.Y, rctCell.X) Then
                PO_NewRow = rctCell.Y
                PO_NewCol = rctCell.X
            End If
        Next
    End Sub

    '全明細の表示項目セル（X:列 Y:行 幅・高さ:結合数）を行・列の順に返す
    Private Function GetFldCells(ByRef PI_SpdInfo As gtypSpdInfo, ByVal PI_Sheet As FarPoint.Win.Spread.SheetView) As List(Of Rectangle)
        Dim lstCell As New List(Of Rectangle)
        Dim intDanSuu As Integer = Math.Max(1, PI_SpdInfo.DanSuu)
        ' Steps through each detail's first row down to the end of the sheet, including a trailing
        ' detail that is only partly present.
        For intTop As Integer = 0 To PI_Sheet.RowCount - 1 Step intDanSuu
            For intIdx As Integer = 0 To PI_SpdInfo.FldCnt_Dsp - 1
                With PI_SpdInfo.Fld(intIdx)
                    ' Only the anchor is checked against the sheet size; a span that runs past the
                    ' edge is kept as it is.
                    If intTop + .Dan < PI_Sheet.RowCount AndAlso .Retu < PI_Sheet.ColumnCount Then
                        lstCell.Add(New Rectangle(.Retu, intTop + .Dan, Math.Max(1, .ColSpan), Math.Max(1, .RowSpan)))
                    End If
                End With
            Next
        Next
        ' Both searches depend on this row-then-column order: SearcBackCell stops on it and ties
        ' in SearchNextCell are broken by it.
        lstCell.Sort(Function(a, b) If(a.Y <> b.Y, a.Y.CompareTo(b.Y), a.X.CompareTo(b.X)))
        Return lstCell
    End Function
#End Region

End Module
