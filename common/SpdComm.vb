'------------------------------------------------------------------------------------------------------------
' SpdComm : スプレッド（FarPoint Spread）共通処理
'
'   セルの状態（編集可否・移動時の停止有無）はセルの Tag に genmCellState として保持する。
'   状態は 2 ビットで表す。 1:編集可  2:停止（スキップしない）
'   Editable / UnEditable / CanEdit / BreakOnWhenRow / SkipOnly は、CInt(Boolean)（True = -1）を
'   掛けて各ビットを得るための係数として使う。
'   例) CInt(.CanEditAsNewRow) * genmCellState.CanEdit Or CInt(Not .IsSkip) * genmCellState.BreakOnWhenRow
'------------------------------------------------------------------------------------------------------------
Public Module SpdComm

#Region "定義"
    ''' <summary>セルの状態</summary>
    Public Enum genmCellState As Integer
        ''' <summary>
        ''' Bit 1 means editable and bit 2 means stop; 2 (stop but not editable) has no member here,
        ''' but SetState stores it unchanged.
        ''' </summary>
        UnEditable_Skip = 0         '編集不可・スキップ
        Editable_Skip = 1           '編集可・スキップ
        Editable_NoSkip = 3         '編集可・停止
        '係数（CInt(Boolean) を掛けて使用）
        Editable = -1
        ''' <summary>
        ''' Multiplying by CInt(Boolean) gives -1 * -1 = 1 (the edit bit) for True and 0 for False;
        ''' in the header example, two True flags give 1 Or 2 = 3, which is Editable_NoSkip.
        ''' </summary>
        CanEdit = -1
        ''' <summary>
        ''' CInt(True) * -2 = 2, so this factor and the two below it produce the stop bit, not the
        ''' edit bit.
        ''' </summary>
        UnEditable = -2
        SkipOnly = -2
        BreakOnWhenRow = -2
    End Enum

    ''' <summary>
    ''' The bit values that SetState masks with and that the state tests read.
    ''' </summary>
    Private Const C_BIT_EDIT As Integer = 1
    Private Const C_BIT_STOP As Integer = 2

    ''' <summary>削除行の背景色</summary>
    Public ReadOnly spdDeathRowBackColor As Color = Color.Silver

    '編集可セル・編集不可セルの背景色（入力コントロールのロック色と同じ）
    Private ReadOnly m_clrEditable As Color = Color.White
    ''' <summary>
    ''' Back colour that SetState gives to cells that are not editable; editable cells get
    ''' m_clrEditable.
    ''' </summary>
    Private ReadOnly m_clrLocked As Color = Color.FromArgb(219, 255, 150)
    'フォーカスインジケータ（選択セル）の色
    Private ReadOnly m_clrFocus As Color = Color.Yellow

    'ChangeInputmap を設定済みのスプレッドと、スプレッドに処理させないキー
    Private ReadOnly m_tblInputmap As New System.Runtime.CompilerServices.ConditionalWeakTable(Of FarPoint.Win.Spread.FpSpread, List(Of Keys))
#End Region

#Region "スタイル"
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     文字列セルのスタイルを登録します。</summary>
    ''' <param name="PI_Spd">(I/O)スプレッド</param>
    ''' <param name="PI_StyleNm">(INP)スタイル名</param>
    ''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    ''' <param name="PI_MaxLength">(INP)最大文字数</param>
    ''' <param name="PI_Locked">(INP)ロック</param>
    ''' <param name="PI_HAlign">(INP)水平位置</param>
    ''' <param name="PI_VAlign">(INP)垂直位置</param>
    ''' <param name="PI_BackImagePath">(INP)背景画像のパス（空文字は画像なし）</param>
    ''' <returns>0:正常 -1:異常</returns>
    ''' -----------------------------------------------------------------------------
    Public Function AddNamedStyle_Text(ByRef PI_Spd As FarPoint.Win.Spread.FpSpread,
                                       ByVal PI_StyleNm As String,
                                       ByRef PO_ErrMsg As String,
                                       Optional ByVal PI_MaxLength As Integer = 255,
                                       Optional ByVal PI_Locked As Boolean = True,
                                       Optional ByVal PI_HAlign As FarPoint.Win.Spread.CellHorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left,
                                       Optional ByVal PI_VAlign As FarPoint.Win.Spread.CellVerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center,
                                       Optional ByVal PI_BackImagePath As String = "") As Integer
        ' Image.FromFile and the cell type setup are inside this Try, so a missing or unreadable
        ' image file becomes an error message and -1.
        Try
            Dim objType As New FarPoint.Win.Spread.CellType.TextCellType
            objType.MaxLength = PI_MaxLength
            ' An empty path, or Nothing (which VB compares as equal to ""), leaves the cell type
            ' without a background image.
            If PI_BackImagePath <> "" Then objType.BackgroundImage = Image.FromFile(PI_BackImagePath)
            Return AddStyle(PI_Spd, PI_StyleNm, objType, PI_Locked, PI_HAlign, PI_VAlign, PO_ErrMsg)
        Catch ex As Exception
            PO_ErrMsg = "スタイル（" & PI_StyleNm & "）の登録に失敗しました。" & vbCrLf & ex.Message
            Return -1
        End Try
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     数値セルのスタイルを登録します。</summary>
    ''' <param name="PI_Spd">(I/O)スプレッド</param>
    ''' <param name="PI_StyleNm">(INP)スタイル名</param>
    ''' <param name="PI_DecimalPlaces">(INP)小数桁数</param>
    ''' <param name="PI_Min">(INP)最小値</param>
    ''' <param name="PI_Max">(INP)最大値</param>
    ''' <param name="PI_Separator">(INP)桁区切り表示</param>
    ''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    ''' <param name="PI_ZeroDisp">(INP)ゼロ表示（False はゼロを空白表示）</param>
    ''' <param name="PI_Locked">(INP)ロック</param>
    ''' <param name="PI_NegativeRed">(INP)負数を赤で表示</param>
    ''' <param name="PI_HAlign">(INP)水平位置</param>
    ''' <param name="PI_VAlign">(INP)垂直位置</param>
    ''' <param name="PI_LeadingZero">(INP)先頭ゼロ</param>
    ''' <returns>0:正常 -1:異常</returns>
    ''' -----------------------------------------------------------------------------
    Public Function AddNamedStyle_Currency(ByRef PI_Spd As FarPoint.Win.Spread.FpSpread,
                                           ByVal PI_StyleNm As String,
                                           Optional ByVal PI_DecimalPlaces As Integer = 0,
                                           Optional ByVal PI_Min As Double = -99999999999999.0,
                                           Optional ByVal PI_Max As Double = 99999999999999.0,
                                           Optional ByVal PI_Separator As Boolean = True,
                                           Optional ByRef PO_ErrMsg As String = "",
                                           Optional ByVal PI_ZeroDisp As Boolean = True,
                                           Optional ByVal PI_Locked As Boolean = True,
                                           Optional ByVal PI_NegativeRed As Boolean = True,
                                           Optional ByVal PI_HAlign As FarPoint.Win.Spread.CellHorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right,
                                           Optional ByVal PI_VAlign As FarPoint.Win.Spread.CellVerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center,
                                           Optional ByVal PI_LeadingZero As FarPoint.Win.Spread.CellType.LeadingZero = FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) As Integer
        Try
            Dim objType As FarPoint.Win.Spread.CellType.CurrencyCellType
            ' When zeros are not to be shown, the subclass below is used; both branches then get
            ' exactly the same settings.
            If PI_ZeroDisp Then
                objType = New FarPoint.Win.Spread.CellType.CurrencyCellType
            Else
                objType = New ZeroBlankCellType
            End If
            ' The currency symbol is turned off, so the currency cell type acts as a plain number
            ' cell with separators and sign colouring.
            objType.ShowCurrencySymbol = False
            objType.DecimalPlaces = PI_DecimalPlaces
            ' The default bounds are plus and minus fourteen nines.
            objType.MinimumValue = PI_Min
            objType.MaximumValue = PI_Max
            objType.ShowSeparator = PI_Separator
            objType.NegativeRed = PI_NegativeRed
            objType.LeadingZero = PI_LeadingZero
            Return AddStyle(PI_Spd, PI_StyleNm, objType, PI_Locked, PI_HAlign, PI_VAlign, PO_ErrMsg)
        Catch ex As Exception
            PO_ErrMsg = "スタイル（" & PI_StyleNm & "）の登録に失敗しました。" & vbCrLf & ex.Message
            Return -1
        End Try
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     チェックボックスセルのスタイルを登録します。</summary>
    ''' <returns>0:正常 -1:異常</returns>
    ''' -----------------------------------------------------------------------------
    Public Function AddNamedStyle_CheckBox(ByRef PI_Spd As FarPoint.Win.Spread.FpSpread,
                                           ByVal PI_StyleNm As String,
                                           ByRef PO_ErrMsg As String,
                                           ByVal PI_Locked As Boolean,
                                           ByVal PI_HAlign As FarPoint.Win.Spread.CellHorizontalAlignment,
                                           ByVal PI_VAlign As FarPoint.Win.Spread.CellVerticalAlignment) As Integer
        ' This method has no Try of its own; AddStyle catches its own errors and returns -1 with
        ' the message.
        Return AddStyle(PI_Spd, PI_StyleNm, New FarPoint.Win.Spread.CellType.CheckBoxCellType, PI_Locked, PI_HAlign, PI_VAlign, PO_ErrMsg)
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     日付セルのスタイルを登録します。</summary>
    ''' <returns>0:正常 -1:異常</returns>
    ''' -----------------------------------------------------------------------------
    Public Function AddNamedStyle_DateTime(ByRef PI_Spd As FarPoint.Win.Spread.FpSpread,
                                           ByVal PI_StyleNm As String,
                                           ByRef PO_ErrMsg As String,
                                           Optional ByVal PI_Format As FarPoint.Win.Spread.CellType.DateTimeFormat = FarPoint.Win.Spread.CellType.DateTimeFormat.ShortDate,
                                           Optional ByVal PI_Locked As Boolean = True,
                                           Optional ByVal PI_HAlign As FarPoint.Win.Spread.CellHorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center,
                                           Optional ByVal PI_VAlign As FarPoint.Win.Spread.CellVerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center) As Integer
        ' Only the date format differs from the defaults; lock and alignment go through AddStyle
        ' like the other style methods.
        Dim objType As New FarPoint.Win.Spread.CellType.DateTimeCellType
        objType.DateTimeFormat = PI_Format
        Return AddStyle(PI_Spd, PI_StyleNm, objType, PI_Locked, PI_HAlign, PI_VAlign, PO_ErrMsg)
    End Function

    '同名のスタイルがあれば内容を置き換え、なければ登録する
    Private Function AddStyle(ByVal PI_Spd As FarPoint.Win.Spread.FpSpread,
                              ByVal PI_StyleNm As String,
                              ByVal PI_CellType As FarPoint.Win.Spread.CellType.ICellType,
                              ByVal PI_Locked As Boolean,
                              ByVal PI_HAlign As FarPoint.Win.Spread.CellHorizontalAlignment,
                              ByVal PI_VAlign As FarPoint.Win.Spread.CellVerticalAlignment,
                              ByRef PO_ErrMsg As String) As Integer
        Try
            ' An existing style of the same name is reused, so calling a style method twice with
            ' one name replaces its cell type, lock and alignment instead of adding a second
            ' style.
            Dim objStyle As FarPoint.Win.Spread.NamedStyle = PI_Spd.NamedStyles.Find(PI_StyleNm)
            If objStyle Is Nothing Then
                objStyle = New FarPoint.Win.Spread.NamedStyle(PI_StyleNm)
                PI_Spd.NamedStyles.Add(objStyle)
            End If
            ' Every property is assigned on both paths, so a reused style keeps none of its
            ' earlier settings for these four.
            objStyle.CellType = PI_CellType
            objStyle.Locked = PI_Locked
            objStyle.HorizontalAlignment = PI_HAlign
            objStyle.VerticalAlignment = PI_VAlign
            Return 0
        Catch ex As Exception
            PO_ErrMsg = "スタイル（" & PI_StyleNm & "）の登録に失敗しました。" & vbCrLf & ex.Message
            Return -1
        End Try
    End Function

    'ゼロを空白で表示する数値セル
    Private Class ZeroBlankCellType
        Inherits FarPoint.Win.Spread.CellType.CurrencyCellType

        Public Overrides Function Format(ByVal value As Object) As String
            ' IsNumeric guards CDec from throwing on text; 0, 0.00 and "0" all display as blank,
            ' while Nothing, DBNull and non-numeric values go to the base formatter.
            If value IsNot Nothing AndAlso Not IsDBNull(value) AndAlso IsNumeric(value) AndAlso CDec(value) = 0 Then Return ""
            Return MyBase.Format(value)
        End Function
    End Class
#End Region

#Region "スプレッド設定"
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     フォーカスのあるセル（選択範囲）を着色します。</summary>
    ''' -----------------------------------------------------------------------------
    Public Sub SetFocusIndicator(ByRef PI_Spd As FarPoint.Win.Spread.FpSpread)
        ' Only sheets present at call time are coloured; a sheet added later keeps its own
        ' selection colour.
        For intIdx As Integer = 0 To PI_Spd.Sheets.Count - 1
            PI_Spd.Sheets(intIdx).SelectionBackColor = m_clrFocus
        Next
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     キー操作を変更します。
    '''     Enter / Shift+Enter で右隣 / 左隣のセルへ移動（行末で次行へ折り返す）、
    '''     スペースキーで編集を開始しない。指定キーはスプレッドでは処理しない。</summary>
    ''' <param name="PI_Spd">(I/O)スプレッド</param>
    ''' <param name="PI_Keys">(INP)スプレッドに処理させないキー</param>
    ''' -----------------------------------------------------------------------------
    Public Sub ChangeInputmap(ByRef PI_Spd As FarPoint.Win.Spread.FpSpread, ByVal ParamArray PI_Keys() As Keys)
        Dim lstKeys As List(Of Keys) = Nothing
        ' A spread that is already registered only has its key list replaced; the handlers are not
        ' added again, so each key event still runs them once.
        If m_tblInputmap.TryGetValue(PI_Spd, lstKeys) Then
            lstKeys.Clear()
        Else
            lstKeys = New List(Of Keys)
            ' ConditionalWeakTable does not keep the spread alive, so its entry goes away together
            ' with the spread.
            m_tblInputmap.Add(PI_Spd, lstKeys)
            AddHandler PI_Spd.KeyDown, AddressOf Spd_KeyDown
            AddHandler PI_Spd.KeyPress, AddressOf Spd_KeyPress
        End If
        ' An empty ParamArray adds nothing, so only Enter and space are remapped; the Nothing
        ' check covers an explicit Nothing argument.
        If PI_Keys IsNot Nothing Then lstKeys.AddRange(PI_Keys)
    End Sub

    Private Sub Spd_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Dim objSpd As FarPoint.Win.Spread.FpSpread = CType(sender, FarPoint.Win.Spread.FpSpread)
        Dim lstKeys As List(Of Keys) = Nothing
        ' Does nothing if another handler already handled the key or if the spread was never
        ' passed to ChangeInputmap.
        If e.Handled OrElse Not m_tblInputmap.TryGetValue(objSpd, lstKeys) Then Exit Sub

        ' Listed keys are only marked Handled here; nothing else is done with them in this module.
        If lstKeys.Contains(e.KeyCode) Then
            'フォーム側で処理するキー
            e.Handled = True
        ElseIf e.KeyCode = Keys.Enter AndAlso Not e.Control AndAlso Not e.Alt Then
            e.Handled = True
            MoveColumnWrap(objSpd, If(e.Shift, -1, 1))
        End If
    End Sub

    Private Sub Spd_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        ' Marks space handled at the KeyPress stage, which is how the summary's rule that space
        ' does not start editing is applied.
        If e.KeyChar = " "c Then e.Handled = True
    End Sub

    '表示中の隣のセルへ移動する（行端で前後の行へ折り返す）
    Private Sub MoveColumnWrap(ByVal PI_Spd As FarPoint.Win.Spread.FpSpread, ByVal PI_Step As Integer)
        Dim objSheet As FarPoint.Win.Spread.SheetView = PI_Spd.ActiveSheet
        ' With no active sheet or an empty sheet there is no cell to move to.
        If objSheet Is Nothing OrElse objSheet.RowCount = 0 OrElse objSheet.ColumnCount = 0 Then Exit Sub
        Dim intRow As Integer = objSheet.ActiveRowIndex
        Dim intCol As Integer = objSheet.ActiveColumnIndex
        ' With 3 columns and the active cell at (0, 2), step 1 gives column 3, which wraps to (1,
        ' 0); hidden cells keep the loop going.
        Do
            intCol += PI_Step
            If intCol >= objSheet.ColumnCount Then
                intCol = 0 : intRow += 1
            ElseIf intCol < 0 Then
                intCol = objSheet.ColumnCount - 1 : intRow -= 1
            End If
            ' Only the row can go out of range, because the column is wrapped above; moving past
            ' the first or last row exits without changing the active cell.
            If intRow < 0 OrElse intRow >= objSheet.RowCount Then Exit Sub
        Loop Until IsCellVisible(objSheet, intRow, intCol)
        objSheet.SetActiveCell(intRow, intCol)
        ' Scrolls as little as needed to bring the new active cell into view.
        PI_Spd.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     スプレッド内で重複しないシート名を返します。
    '''     同名のシートがある場合は「名前(2)」「名前(3)」…とします。</summary>
    ''' <param name="PI_Spd">(INP)スプレッド</param>
    ''' <param name="PI_SheetNm">(INP)シート名</param>
    ''' <param name="PI_Renban">(INP)連番を付けるか</param>
    ''' <param name="PI_No">(INP)連番</param>
    ''' -----------------------------------------------------------------------------
    Public Function CheckSameSheetNm(ByRef PI_Spd As FarPoint.Win.Spread.FpSpread, ByVal PI_SheetNm As String,
                                     ByVal PI_Renban As Boolean, ByVal PI_No As Integer) As String
        ' With sheets "Data" and "Data(2)", calling with "Data", False, 0 finds "Data", retries
        ' with "Data(2)", finds that too, and returns "Data(3)".
        Dim strNm As String = If(PI_Renban, PI_SheetNm & "(" & PI_No & ")", PI_SheetNm)
        For intIdx As Integer = 0 To PI_Spd.Sheets.Count - 1
            ' The comparison ignores case, so "data" counts as taken when "Data" exists.
            If String.Equals(PI_Spd.Sheets(intIdx).SheetName, strNm, StringComparison.OrdinalIgnoreCase) Then
                ' Math.Max makes the first suffix at least 2 even when PI_No is 0 or negative;
                ' recursion goes one level deeper for each suffix already in use.
                Return CheckSameSheetNm(PI_Spd, PI_SheetNm, True, Math.Max(PI_No, 1) + 1)
            End If
        Next
        Return strNm
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     セルの表示位置を、スプレッドを配置しているコンテナの座標で返します。
    '''     セルが表示範囲外の場合は Rectangle.Empty を返します。</summary>
    ''' -----------------------------------------------------------------------------
    Public Function GetCellRectangle(ByRef PI_Spd As FarPoint.Win.Spread.FpSpread, ByRef PI_Sheet As FarPoint.Win.Spread.SheetView,
                                     ByVal PI_Row As Integer, ByVal PI_Col As Integer) As Rectangle
        ' Only the active sheet is displayed, so a cell on any other sheet gets Rectangle.Empty.
        If PI_Spd.ActiveSheet IsNot PI_Sheet Then Return Rectangle.Empty
        ' Uses the spread's own rectangle for viewport (0, 0); an empty result means the cell is
        ' not visible there.
        Dim rctCell As Rectangle = PI_Spd.GetCellRectangle(0, 0, PI_Row, PI_Col)
        If rctCell.IsEmpty Then Return Rectangle.Empty
        ' Rectangle is a structure, so Offset shifts only this local copy, moving it from spread
        ' coordinates into those of the spread's container.
        rctCell.Offset(PI_Spd.Location)
        Return rctCell
    End Function
#End Region

#Region "セル状態"
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     セル状態（編集可否・スキップ）を設定し、ロックと背景色を合わせます。</summary>
    ''' -----------------------------------------------------------------------------
    Public Sub SetCellState(ByRef PI_Sheet As FarPoint.Win.Spread.SheetView, ByVal PI_Row As Integer, ByVal PI_Col As Integer,
                            ByVal PI_State As genmCellState)
        ' Sets Tag, Locked and BackColor together, so lock and colour follow the edit bit of
        ' PI_State.
        SetState(PI_Sheet.Cells(PI_Row, PI_Col), PI_State, True, True)
    End Sub

    Public Sub SetCellState(ByRef PI_Sheet As FarPoint.Win.Spread.SheetView, ByVal PI_Row As Integer, ByVal PI_Col As Integer,
                            ByVal PI_Row2 As Integer, ByVal PI_Col2 As Integer, ByVal PI_State As genmCellState)
        ' Applies the same Tag, lock and colour to every cell of the range from (PI_Row, PI_Col)
        ' to (PI_Row2, PI_Col2).
        SetState(PI_Sheet.Cells(PI_Row, PI_Col, PI_Row2, PI_Col2), PI_State, True, True)
    End Sub

    ''' <summary>セル状態とロックを設定します（背景色は変更しない）。</summary>
    Public Sub SetCellState_NoColor(ByRef PI_Sheet As FarPoint.Win.Spread.SheetView, ByVal PI_Row As Integer, ByVal PI_Col As Integer,
                                    ByVal PI_Row2 As Integer, ByVal PI_Col2 As Integer, ByVal PI_State As genmCellState)
        ' The same as the range overload, but existing back colours are kept.
        SetState(PI_Sheet.Cells(PI_Row, PI_Col, PI_Row2, PI_Col2), PI_State, True, False)
    End Sub

    ''' <summary>編集可否だけを設定します（停止の有無はそのまま）。ロックは変更しない。</summary>
    Public Sub SetCellState_Editable(ByRef PI_Sheet As FarPoint.Win.Spread.SheetView, ByVal PI_Row As Integer, ByVal PI_Col As Integer,
                                     ByVal Editable As Boolean)
        ' Keeps only the stop bit; for a cell in state 3 with Editable False the result is 2, the
        ' colour becomes the locked colour, and Locked stays as it was.
        Dim intState As Integer = GetState(PI_Sheet, PI_Row, PI_Col) And C_BIT_STOP
        If Editable Then intState = intState Or C_BIT_EDIT
        SetState(PI_Sheet.Cells(PI_Row, PI_Col), intState, False, True)
    End Sub

    ''' <summary>スキップの有無だけを設定します（編集可否はそのまま）。</summary>
    Public Sub SetCellState_Skip(ByRef PI_Sheet As FarPoint.Win.Spread.SheetView, ByVal PI_Row As Integer, ByVal PI_Col As Integer,
                                 ByVal PI_IsSkip As Boolean)
        ' Keeps only the edit bit and writes Tag directly, so neither lock nor colour changes; an
        ' untagged unlocked cell reads as 3, and with PI_IsSkip True it becomes 1.
        Dim intState As Integer = GetState(PI_Sheet, PI_Row, PI_Col) And C_BIT_EDIT
        If Not PI_IsSkip Then intState = intState Or C_BIT_STOP
        PI_Sheet.Cells(PI_Row, PI_Col).Tag = CType(intState, genmCellState)
    End Sub

    ''' <summary>セルが編集可能かを返します。</summary>
    Public Function GetCellState_Editable(ByRef PI_Sheet As FarPoint.Win.Spread.SheetView, ByVal PI_Row As Integer, ByVal PI_Col As Integer) As Boolean
        ' For an untagged cell, GetState falls back on Locked, so an unlocked cell counts as
        ' editable.
        Return (GetState(PI_Sheet, PI_Row, PI_Col) And C_BIT_EDIT) <> 0
    End Function

    Private Sub SetState(ByVal PI_Cell As FarPoint.Win.Spread.Cell, ByVal PI_State As Integer,
                         ByVal PI_SetLock As Boolean, ByVal PI_SetColor As Boolean)
        ' The edit bit alone decides lock and colour, whatever the stop bit holds.
        Dim blnEdit As Boolean = (PI_State And C_BIT_EDIT) <> 0
        ' Masking with 3 means a coefficient value passed directly is reduced to real bits:
        ' CanEdit (-1) becomes 3 and UnEditable (-2) becomes 2.
        PI_Cell.Tag = CType(PI_State And (C_BIT_EDIT Or C_BIT_STOP), genmCellState)
        If PI_SetLock Then PI_Cell.Locked = Not blnEdit
        If PI_SetColor Then PI_Cell.BackColor = If(blnEdit, m_clrEditable, m_clrLocked)
    End Sub

    '状態未設定のセルはロックの有無で判断する
    Private Function GetState(ByVal PI_Sheet As FarPoint.Win.Spread.SheetView, ByVal PI_Row As Integer, ByVal PI_Col As Integer) As Integer
        Dim objTag As Object = PI_Sheet.Cells(PI_Row, PI_Col).Tag
        ' A Tag of any other type, including Nothing, falls through to the Locked check.
        If TypeOf objTag Is genmCellState OrElse TypeOf objTag Is Integer Then Return CInt(objTag)
        ' An untagged locked cell is treated as 0 (not editable, skip) and an unlocked one as 3
        ' (editable, stop).
        Return If(PI_Sheet.Cells(PI_Row, PI_Col).Locked, genmCellState.UnEditable_Skip, genmCellState.Editable_NoSkip)
    End Function

    Friend Function IsCellVisible(ByVal PI_Sheet As FarPoint.Win.Spread.SheetView, ByVal PI_Row As Integer, ByVal PI_Col As Integer) As Boolean
        ' Checks the row and column flags only, not whether the cell is scrolled into view.
        Return PI_Sheet.Rows(PI_Row).Visible AndAlso PI_Sheet.Columns(PI_Col).Visible
    End Function

    '入力で止まるセル（表示中・編集可・停止）か
    Friend Function IsInputStop(ByVal PI_Sheet As FarPoint.Win.Spread.SheetView, ByVal PI_Row As Integer, ByVal PI_Col As Integer) As Boolean
        ' Both bits must be set, so an editable cell marked for skipping is passed over by the
        ' next-cell search.
        Return IsCellVisible(PI_Sheet, PI_Row, PI_Col) AndAlso
               (GetState(PI_Sheet, PI_Row, PI_Col) And (C_BIT_EDIT Or C_BIT_STOP)) = (C_BIT_EDIT Or C_BIT_STOP)
    End Function

    'カーソル移動で止まるセル（表示中・停止）か
    Friend Function IsCursorStop(ByVal PI_Sheet As FarPoint.Win.Spread.SheetView, ByVal PI_Row As Integer, ByVal PI_Col As Integer) As Boolean
        ' Only the stop bit counts here, so a read-only cell that is not marked skip still stops
        ' the cursor.
        Return IsCellVisible(PI_Sheet, PI_Row, PI_Col) AndAlso (GetState(PI_Sheet, PI_Row, PI_Col) And C_BIT_STOP) <> 0
    End Function
#End Region

#Region "次セル検索"
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     現在セルの次（右、行末では次行の先頭）の入力セルを探します。
    '''     見つからない場合は現在セルを返します。</summary>
    ''' -----------------------------------------------------------------------------
    Public Sub SubSearchNextCell(ByRef PI_Sheet As FarPoint.Win.Spread.SheetView, ByVal PI_CurRow As Integer, ByVal PI_CurCol As Integer,
                                 ByRef PO_NewRow As Integer, ByRef PO_NewCol As Integer)
        ' Step 1 searches forward; see SearchCell for the wrap rule.
        SearchCell(PI_Sheet, PI_CurRow, PI_CurCol, 1, PO_NewRow, PO_NewCol)
    End Sub

    ''' <summary>現在セルの前（左、行頭では前行の末尾）の入力セルを探します。</summary>
    Public Sub SubSearchBackCell(ByRef PI_Sheet As FarPoint.Win.Spread.SheetView, ByVal PI_CurRow As Integer, ByVal PI_CurCol As Integer,
                                 ByRef PO_NewRow As Integer, ByRef PO_NewCol As Integer)
        ' Step -1 searches backward through the same row-major order.
        SearchCell(PI_Sheet, PI_CurRow, PI_CurCol, -1, PO_NewRow, PO_NewCol)
    End Sub

    Private Sub SearchCell(ByVal PI_Sheet As FarPoint.Win.Spread.SheetView, ByVal PI_CurRow As Integer, ByVal PI_CurCol As Integer,
                           ByVal PI_Step As Integer, ByRef PO_NewRow As Integer, ByRef PO_NewCol As Integer)
        ' The outputs start at the current cell, so when no cell qualifies the caller gets its own
        ' position back.
        PO_NewRow = PI_CurRow
        PO_NewCol = PI_CurCol
        Dim intColCnt As Integer = PI_Sheet.ColumnCount
        ' Without columns the division and Mod below would fail, so the current cell is returned.
        If intColCnt = 0 Then Exit Sub
        ' Cells are numbered row-major: with 4 columns, (1, 3) is position 7, so step 1 tests
        ' position 8, which is (2, 0), and step -1 from (1, 0) tests position 3, which is (0, 3).
        Dim intPos As Integer = PI_CurRow * intColCnt + PI_CurCol + PI_Step
        ' The search stops at the first or last cell of the sheet and does not wrap from bottom to
        ' top.
        Do While intPos >= 0 AndAlso intPos < PI_Sheet.RowCount * intColCnt
            If IsInputStop(PI_Sheet, intPos \ intColCnt, intPos Mod intColCnt) Then
                PO_NewRow = intPos \ intColCnt
                PO_NewCol = intPos Mod intColCnt
                Exit Sub
            End If
            intPos += PI_Step
        Loop
    End Sub
#End Region

#Region "セル値"
    ''' <summary>セル値を文字列で返します（値なしは空文字）。</summary>
    Public Function GetCellValue_String(ByRef PI_Sheet As FarPoint.Win.Spread.SheetView, ByVal PI_Row As Integer, ByVal PI_Col As Integer) As String
        Dim objValue As Object = PI_Sheet.Cells(PI_Row, PI_Col).Value
        ' Nothing and DBNull both become an empty string, so an empty cell and a cleared cell read
        ' the same.
        If objValue Is Nothing OrElse IsDBNull(objValue) Then Return ""
        Return CStr(objValue)
    End Function

    ''' <summary>セル値を数値で返します（値なし・数値以外は 0）。</summary>
    Public Function GetCellValue_Decimal(ByRef PI_Sheet As FarPoint.Win.Spread.SheetView, ByVal PI_Row As Integer, ByVal PI_Col As Integer) As Decimal
        Dim objValue As Object = PI_Sheet.Cells(PI_Row, PI_Col).Value
        ' A Boolean value, such as a checkbox cell's, reads as 0 instead of CDec's -1 or 1.
        If objValue Is Nothing OrElse IsDBNull(objValue) OrElse TypeOf objValue Is Boolean Then Return 0D
        ' Thousands separators are removed first, so "1,234" reads as 1234.
        Dim strValue As String = CStr(objValue).Replace(",", "").Trim
        If strValue = "" OrElse Not IsNumeric(strValue) Then Return 0D
        Return CDec(strValue)
    End Function

    Public Function GetCellValue_Integer(ByRef PI_Sheet As FarPoint.Win.Spread.SheetView, ByVal PI_Row As Integer, ByVal PI_Col As Integer) As Integer
        ' CInt rounds a Decimal to the nearest even integer, so 2.5 gives 2 and 3.5 gives 4, and a
        ' value beyond Integer range throws.
        Return CInt(GetCellValue_Decimal(PI_Sheet, PI_Row, PI_Col))
    End Function

    ''' <summary>チェックボックスの値を返します。</summary>
    Public Function GetCellValue_Boolean(ByRef PI_Sheet As FarPoint.Win.Spread.SheetView, ByVal PI_Row As Integer, ByVal PI_Col As Integer) As Boolean
        Dim objValue As Object = PI_Sheet.Cells(PI_Row, PI_Col).Value
        If objValue Is Nothing OrElse IsDBNull(objValue) Then Return False
        If TypeOf objValue Is Boolean Then Return CBool(objValue)
        ' Any non-zero number, including the text "1", reads as True.
        If IsNumeric(objValue) Then Return CDec(objValue) <> 0
        ' Any other text is True only when it is "True" in some letter case; everything else reads
        ' False.
        Return String.Equals(CStr(objValue).Trim, "True", StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>日付を yyyyMMdd 形式で返します（値なし・日付以外は空文字）。</summary>
    Public Function GetCellValue_Date(ByRef PI_Sheet As FarPoint.Win.Spread.SheetView, ByVal PI_Row As Integer, ByVal PI_Col As Integer) As String
        Dim objValue As Object = PI_Sheet.Cells(PI_Row, PI_Col).Value
        ' A real DateTime value is formatted directly; a text value goes through ToYmd and must be
        ' yyyyMMdd or yyyy/MM/dd.
        If TypeOf objValue Is DateTime Then Return CDate(objValue).ToString("yyyyMMdd")
        Return ToYmd(GetCellValue_String(PI_Sheet, PI_Row, PI_Col))
    End Function

    ''' <summary>文字列を設定します。PO_Changed は値が変わった時に True になります。</summary>
    Public Sub SetCellValue_String(ByRef PI_Sheet As FarPoint.Win.Spread.SheetView, ByVal PI_Row As Integer, ByVal PI_Col As Integer,
                                   ByVal PI_Value As String)
        ' The literal False is passed ByRef, so the change flag is thrown away.
        SetCellValue_String(PI_Sheet, PI_Row, PI_Col, PI_Value, False)
    End Sub

    Public Sub SetCellValue_String(ByRef PI_Sheet As FarPoint.Win.Spread.SheetView, ByVal PI_Row As Integer, ByVal PI_Col As Integer,
                                   ByVal PI_Value As String, ByRef PO_Changed As Boolean)
        Dim strValue As String = If(PI_Value, "")
        ' PO_Changed is only ever set to True, never reset, so one flag can collect changes over
        ' several calls.
        If GetCellValue_String(PI_Sheet, PI_Row, PI_Col) <> strValue Then PO_Changed = True
        ' The value is written even when it is unchanged.
        PI_Sheet.Cells(PI_Row, PI_Col).Value = strValue
    End Sub

    ''' <summary>数値を設定します。PO_Changed は値が変わった時に True になります。</summary>
    Public Sub SetCellValue_Decimal(ByRef PI_Sheet As FarPoint.Win.Spread.SheetView, ByVal PI_Row As Integer, ByVal PI_Col As Integer,
                                    ByVal PI_Value As Decimal)
        SetCellValue_Decimal(PI_Sheet, PI_Row, PI_Col, PI_Value, False)
    End Sub

    Public Sub SetCellValue_Decimal(ByRef PI_Sheet As FarPoint.Win.Spread.SheetView, ByVal PI_Row As Integer, ByVal PI_Col As Integer,
                                    ByVal PI_Value As Decimal, ByRef PO_Changed As Boolean)
        Dim objOld As Object = PI_Sheet.Cells(PI_Row, PI_Col).Value
        ' A Nothing cell counts as changed even when PI_Value is 0, although GetCellValue_Decimal
        ' would read 0 for it; a DBNull cell set to 0 does not count as changed.
        If objOld Is Nothing OrElse GetCellValue_Decimal(PI_Sheet, PI_Row, PI_Col) <> PI_Value Then PO_Changed = True
        ' The cell receives a Decimal, not text.
        PI_Sheet.Cells(PI_Row, PI_Col).Value = PI_Value
    End Sub

    Public Sub SetCellValue_Integer(ByRef PI_Sheet As FarPoint.Win.Spread.SheetView, ByVal PI_Row As Integer, ByVal PI_Col As Integer,
                                    ByVal PI_Value As Integer)
        SetCellValue_Integer(PI_Sheet, PI_Row, PI_Col, PI_Value, False)
    End Sub

    Public Sub SetCellValue_Integer(ByRef PI_Sheet As FarPoint.Win.Spread.SheetView, ByVal PI_Row As Integer, ByVal PI_Col As Integer,
                                    ByVal PI_Value As Integer, ByRef PO_Changed As Boolean)
        Dim objOld As Object = PI_Sheet.Cells(PI_Row, PI_Col).Value
        ' The comparison uses the rounded integer reading, so a cell holding 2.5 read as 2 and set
        ' to 2 is not flagged as changed.
        If objOld Is Nothing OrElse GetCellValue_Integer(PI_Sheet, PI_Row, PI_Col) <> PI_Value Then PO_Changed = True
        PI_Sheet.Cells(PI_Row, PI_Col).Value = PI_Value
    End Sub

    ''' <summary>チェックボックスの値を設定します。</summary>
    Public Sub SetCellValue_Boolean(ByRef PI_Sheet As FarPoint.Win.Spread.SheetView, ByVal PI_Row As Integer, ByVal PI_Col As Integer,
                                    ByVal PI_Value As Boolean)
        SetCellValue_Boolean(PI_Sheet, PI_Row, PI_Col, PI_Value, False)
    End Sub

    Public Sub SetCellValue_Boolean(ByRef PI_Sheet As FarPoint.Win.Spread.SheetView, ByVal PI_Row As Integer, ByVal PI_Col As Integer,
                                    ByVal PI_Value As Boolean, ByRef PO_Changed As Boolean)
        ' An empty cell reads as False, so setting False on it is not a change.
        If GetCellValue_Boolean(PI_Sheet, PI_Row, PI_Col) <> PI_Value Then PO_Changed = True
        PI_Sheet.Cells(PI_Row, PI_Col).Value = PI_Value
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     日付（yyyyMMdd または yyyy/MM/dd）を yyyy/MM/dd の文字列で設定します。
    '''     日付でない値はクリアします。PO_Changed は値が変わった時に True になります。</summary>
    ''' -----------------------------------------------------------------------------
    Public Sub SetCellValue_Date(ByRef PI_Sheet As FarPoint.Win.Spread.SheetView, ByVal PI_Row As Integer, ByVal PI_Col As Integer,
                                 ByVal PI_Value As String)
        SetCellValue_Date(PI_Sheet, PI_Row, PI_Col, PI_Value, False)
    End Sub

    Public Sub SetCellValue_Date(ByRef PI_Sheet As FarPoint.Win.Spread.SheetView, ByVal PI_Row As Integer, ByVal PI_Col As Integer,
                                 ByVal PI_Value As String, ByRef PO_Changed As Boolean)
        ' Input in either format is normalized first, and invalid input becomes an empty string,
        ' which clears the cell below.
        Dim strYmd As String = ToYmd(PI_Value)
        ' Both sides are compared as yyyyMMdd, so a cell holding yyyy/MM/dd text and an input in
        ' yyyyMMdd form for the same day are equal.
        If GetCellValue_Date(PI_Sheet, PI_Row, PI_Col) <> strYmd Then PO_Changed = True
        If strYmd = "" Then
            PI_Sheet.Cells(PI_Row, PI_Col).Value = Nothing
        Else
            ' The cell receives yyyy/MM/dd text, not a DateTime value.
            PI_Sheet.Cells(PI_Row, PI_Col).Value = strYmd.Substring(0, 4) & "/" & strYmd.Substring(4, 2) & "/" & strYmd.Substring(6, 2)
        End If
    End Sub

    'yyyyMMdd / yyyy/MM/dd の日付文字列を yyyyMMdd に揃える（日付でなければ空文字）
    Private Function ToYmd(ByVal PI_Value As String) As String
        ' All slashes are removed before the exact eight-digit parse, so a month or day written
        ' with one digit leaves too few digits and gives an empty string.
        Dim strValue As String = If(PI_Value, "").Replace("/", "").Trim
        Dim dtmValue As DateTime
        If DateTime.TryParseExact(strValue, "yyyyMMdd", Globalization.CultureInfo.InvariantCulture,
                                  Globalization.DateTimeStyles.None, dtmValue) Then
            ' Returns the slash-free input itself, which has just been checked to be exactly
            ' yyyyMMdd.
            Return strValue
        End If
        Return ""
    End Function

#End Region

End Module
