' Fills the sales-detail grid spd1_Main from the m_UriMei list, and copies header dates entered on
' one line to the other lines of the same slip. SetSpdFromList clears and resizes the grid,
' applies column styles, defaults and edit states from m_SpdInfo, writes each row's header and
' body values, marks slip boundaries, locks the cells and places the initial focus. The two
' SpdInput_On_ handlers start at a given row and walk forward until the next row whose LINE_NO is
' 1. They write to both the grid cells and the list through SetUrimeiListValue, so the two stay in
' step. Each routine catches its own exceptions and turns them into a message that names the
' method.
Option Explicit On
Imports FarPoint.Win

Partial Public Class SalesListEditForm
    Inherits BaseEditForm

    ''' <summary>
    ''' リストのデータをスプレッドの一覧にセットします
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SetSpdFromList(ByRef PO_ErrMsg As String) As Integer
        ' Stays -255 unless the routine reaches C_NOMAL_END; if an exception is thrown it keeps
        ' -255 and the message goes to PO_ErrMsg.
        Dim intRtn As Integer = -255

        Dim FocusRow As Integer = -1

        Try
            PO_ErrMsg = ""

            '初期化
            spd1_Main.RowCount = 0

            'データが無ければ抜ける
            If m_UriMei.Count = 0 Then
                ' An empty list counts as a normal end: the grid is left with zero rows and no
                ' focus is set.
                intRtn = C_NOMAL_END
                Exit Try
            End If

            '明細を作る行数
            spd1_Main.RowCount = m_UriMei.Count

            'フォーマット設定(一覧の列毎)
            With spd1_Main
                ' For every field in m_SpdInfo, the column gets its style and every row in it gets
                ' ValueAsNewRow first, so any cell the per-row loop below does not write (such as
                ' OFF_YMD_Btn for some rental kinds) keeps this default.
                For intCol As Integer = 0 To m_SpdInfo.FldCnt_All - 1
                    With m_SpdInfo.Fld(intCol)
                        spd1_Main.Columns(.Retu).StyleName = .CellStyleNm
                        spd1_Main.Cells(0, .Retu, spd1_Main.RowCount - 1, .Retu).Value = .ValueAsNewRow
                    End With
                Next

                With m_SpdInfo
                    'フォーマット設定(セルの状態)

                    For intCol As Integer = 0 To .FldCnt_All - 1
                        ' The state argument is built from the field's CanEditAsNewRow and IsSkip
                        ' settings; each term is zero when its condition is false, since
                        ' CInt(False) is 0. The range covers every row of that field's column.
                        SpdComm.SetCellState(spd1_Main, 0, .Fld(intCol).Retu, spd1_Main.RowCount - 1, .Fld(intCol).Retu _
                                                    , CInt(.Fld(intCol).CanEditAsNewRow = True) * SpdComm.genmCellState.CanEdit _
                                                    Or CInt(.Fld(intCol).IsSkip = False) * SpdComm.genmCellState.BreakOnWhenRow)
                    Next
                End With

                With m_SpdInfo
                    'デフォルト値セット(一覧の行毎)
                    For intRow = 0 To m_UriMei.Count - 1

                        ' Each shown field is addressed by its FieldId, from DEN_NO to HOSYO_NISSU.
                        With .Fld(FieldId.DEN_NO)
                            ' Header values (UriHd) are repeated on every line of a slip, while
                            ' body values (UriBd) belong to each line; every write goes to row
                            ' intRow at the column .Retu mapped for that field.
                            SpdComm.SetCellValue_Integer(spd1_Main, intRow, .Retu, m_UriMei.Item(intRow).UriHd.DEN_NO)
                        End With
                        With .Fld(FieldId.JYU_NO)
                            SpdComm.SetCellValue_String(spd1_Main, intRow, .Retu, m_UriMei.Item(intRow).UriHd.JYU_NO)
                        End With
                        With .Fld(FieldId.TOKSK_CD)
                            SpdComm.SetCellValue_String(spd1_Main, intRow, .Retu, m_UriMei.Item(intRow).UriHd.TOKSK_CD)
                        End With
                        With .Fld(FieldId.TOKSK_RM)
                            SpdComm.SetCellValue_String(spd1_Main, intRow, .Retu, m_UriMei.Item(intRow).UriHd.TOKSK_RM)
                        End With
                        With .Fld(FieldId.GENBA_CD)
                            SpdComm.SetCellValue_String(spd1_Main, intRow, .Retu, m_UriMei.Item(intRow).UriHd.GENBA_CD)
                        End With
                        With .Fld(FieldId.GENBA_NM1)
                            SpdComm.SetCellValue_String(spd1_Main, intRow, .Retu, m_UriMei.Item(intRow).UriHd.GENBA_NM1)
                        End With
                        With .Fld(FieldId.GENBA_NM2)
                            SpdComm.SetCellValue_String(spd1_Main, intRow, .Retu, m_UriMei.Item(intRow).UriHd.GENBA_NM2)
                        End With
                        With .Fld(FieldId.HIN_CD)
                            SpdComm.SetCellValue_String(spd1_Main, intRow, .Retu, m_UriMei.Item(intRow).UriBd.HIN_CD)
                        End With
                        With .Fld(FieldId.HIN_NM)
                            SpdComm.SetCellValue_String(spd1_Main, intRow, .Retu, m_UriMei.Item(intRow).UriBd.HIN_NM1)
                        End With
                        With .Fld(FieldId.KIKAKU)
                            SpdComm.SetCellValue_String(spd1_Main, intRow, .Retu, m_UriMei.Item(intRow).UriBd.KIKAKU)
                        End With
                        With .Fld(FieldId.HIN_SYU_RM)
                            SpdComm.SetCellValue_String(spd1_Main, intRow, .Retu, m_UriMei.Item(intRow).UriBd.HIN_SYU_RM)
                        End With

                        With .Fld(FieldId.DEN_YMD)
                            SpdComm.SetCellValue_Date(spd1_Main, intRow, .Retu, m_UriMei.Item(intRow).UriHd.DEN_YMD)
                        End With
                        With .Fld(FieldId.SIME_YMD)
                            ' The stored closing date passes through DateConvert.Com06_99toDD
                            ' before it is shown; SpdInput_On_SimeYmd applies Com06_DDto99 when it
                            ' writes a closing date back to the list.
                            SpdComm.SetCellValue_Date(spd1_Main, intRow, .Retu, DateConvert.Com06_99toDD(m_UriMei.Item(intRow).UriHd.SIME_YMD))
                        End With
                        With .Fld(FieldId.SUR)
                            SpdComm.SetCellValue_Decimal(spd1_Main, intRow, .Retu, m_UriMei.Item(intRow).UriBd.SUR)
                        End With
                        With .Fld(FieldId.KIKAN_FROM)
                            SpdComm.SetCellValue_Date(spd1_Main, intRow, .Retu, m_UriMei.Item(intRow).UriBd.KIKAN_FROM)
                        End With
                        With .Fld(FieldId.KIKAN_KARA)
                            ' The separator between the two period dates is written on every row,
                            ' whatever the dates hold; the guarantee-period separator further down
                            ' is conditional.
                            SpdComm.SetCellValue_String(spd1_Main, intRow, .Retu, "～")
                        End With
                        With .Fld(FieldId.KIKAN_TO)
                            SpdComm.SetCellValue_Date(spd1_Main, intRow, .Retu, m_UriMei.Item(intRow).UriBd.KIKAN_TO)
                        End With
                        With .Fld(FieldId.OFF_YMD_Btn)
                            ' Off-day text is always shown for Rent_Uri, and for the three other
                            ' rental kinds only when RENTAL_FL is 1 and the line is not of type
                            ' AkaMeis; any other kind leaves the ValueAsNewRow default from the
                            ' column setup.
                            Select Case m_UriMei.Item(intRow).UriBd.HIN_SYU_BNR
                                Case genmHinSyuBnr.Rent_Uri
                                    SpdComm.SetCellValue_String(spd1_Main, intRow, .Retu, OffNssu_forDisplay(intRow))
                                Case genmHinSyuBnr.Rent_Higime, genmHinSyuBnr.Rent_TukigimeHiwariNew, genmHinSyuBnr.Rent_TukigimeKirikae
                                    If m_UriMei.Item(intRow).UriBd.RENTAL_FL = 1 AndAlso m_UriMei.Item(intRow).UriBd.RENT_MEIS_TYPE <> genmRentMeisType.AkaMeis Then
                                        SpdComm.SetCellValue_String(spd1_Main, intRow, .Retu, OffNssu_forDisplay(intRow))
                                    End If
                                Case Else
                                    'Nopにて必要
                            End Select
                        End With
                        With .Fld(FieldId.TUKISU)
                            SpdComm.SetCellValue_Integer(spd1_Main, intRow, .Retu, m_UriMei.Item(intRow).UriBd.TUKISU)
                        End With
                        With .Fld(FieldId.NISSU)
                            SpdComm.SetCellValue_Integer(spd1_Main, intRow, .Retu, m_UriMei.Item(intRow).UriBd.NISSU)
                        End With
                        With .Fld(FieldId.TANKA)
                            SpdComm.SetCellValue_Decimal(spd1_Main, intRow, .Retu, m_UriMei.Item(intRow).UriBd.TANKA)
                        End With
                        With .Fld(FieldId.KIN)
                            SpdComm.SetCellValue_Decimal(spd1_Main, intRow, .Retu, m_UriMei.Item(intRow).UriBd.KIN)
                        End With

                        With .Fld(FieldId.KIHON_TANKA)
                            ' KihonLine and HosyoLine are sub-records of the body line; their unit
                            ' prices and amounts fill columns separate from the line's own TANKA
                            ' and KIN.
                            SpdComm.SetCellValue_Decimal(spd1_Main, intRow, .Retu, m_UriMei.Item(intRow).UriBd.KihonLine.TANKA)
                        End With
                        With .Fld(FieldId.KIHON_KIN)
                            SpdComm.SetCellValue_Decimal(spd1_Main, intRow, .Retu, m_UriMei.Item(intRow).UriBd.KihonLine.KIN)
                        End With
                        With .Fld(FieldId.HOSYO_TANKA)
                            SpdComm.SetCellValue_Decimal(spd1_Main, intRow, .Retu, m_UriMei.Item(intRow).UriBd.HosyoLine.TANKA)
                        End With
                        With .Fld(FieldId.HOSYO_KIN)
                            SpdComm.SetCellValue_Decimal(spd1_Main, intRow, .Retu, m_UriMei.Item(intRow).UriBd.HosyoLine.KIN)
                        End With
                        With .Fld(FieldId.BIKOU)
                            SpdComm.SetCellValue_String(spd1_Main, intRow, .Retu, m_UriMei.Item(intRow).UriBd.BIKOU)
                        End With
                        With .Fld(FieldId.HOSYO_KIKAN_FROM)
                            SpdComm.SetCellValue_Date(spd1_Main, intRow, .Retu, m_UriMei.Item(intRow).UriBd.HosyoLine.KIKAN_FROM)
                        End With
                        ' The guarantee separator appears only when at least one of the two
                        ' guarantee dates is non-blank after trimming, so a row with no guarantee
                        ' period keeps its column default in that cell.
                        If m_UriMei.Item(intRow).UriBd.HosyoLine.KIKAN_FROM.Trim <> "" OrElse m_UriMei.Item(intRow).UriBd.HosyoLine.KIKAN_TO.Trim <> "" Then
                            With .Fld(FieldId.HOSYO_KIKAN_KARA)
                                SpdComm.SetCellValue_String(spd1_Main, intRow, .Retu, "～")
                            End With
                        End If
                        With .Fld(FieldId.HOSYO_KIKAN_TO)
                            SpdComm.SetCellValue_Date(spd1_Main, intRow, .Retu, m_UriMei.Item(intRow).UriBd.HosyoLine.KIKAN_TO)
                        End With
                        With .Fld(FieldId.HOSYO_NISSU)
                            SpdComm.SetCellValue_Decimal(spd1_Main, intRow, .Retu, m_UriMei.Item(intRow).UriBd.HosyoLine.NISSU)
                        End With

                        ' Per-row cell states are applied after the row's values are written and
                        ' before the slip-boundary styling below.
                        SpdSetCellState_OneLine(intRow)

                        '先頭行に罫線を入れる
                        If m_UriMei.Item(intRow).UriBd.LINE_NO = 1 Then
                            ' A row with LINE_NO 1 starts a new slip: a one-row range across all
                            ' columns gets an outline border where only one side is given a style
                            ' and color, drawing a rule between slips.
                            Dim CR As FarPoint.Win.Spread.Model.CellRange = New FarPoint.Win.Spread.Model.CellRange(intRow, 0, 1, spd1_Main.ColumnCount)
                            spd1_Main.SetOutlineBorder(CR, New FarPoint.Win.ComplexBorder(Nothing, _
                                                                                             New FarPoint.Win.ComplexBorderSide(CType(6, FarPoint.Win.ComplexBorderSideStyle), System.Drawing.Color.FromArgb(170, 189, 170)), _
                                                                                             Nothing, Nothing))
                        Else
                            '2行目から:前のデータ行と同じ項目の前景色を背景色に合わせる
                            Dim BackColor As System.Drawing.Color = spd1_Main.Cells(intRow, SpdInfo_Retu(FieldId.DEN_NO)).BackColor
                            ' On later lines of the same slip, the repeated header columns get a
                            ' fore color equal to the back color, which hides the duplicate values
                            ' while keeping them in the cells; the color is read from the DEN_NO
                            ' cell and used for all nine columns.
                            spd1_Main.Cells(intRow, SpdInfo_Retu(FieldId.DEN_NO)).ForeColor = BackColor
                            spd1_Main.Cells(intRow, SpdInfo_Retu(FieldId.JYU_NO)).ForeColor = BackColor
                            spd1_Main.Cells(intRow, SpdInfo_Retu(FieldId.TOKSK_CD)).ForeColor = BackColor
                            spd1_Main.Cells(intRow, SpdInfo_Retu(FieldId.TOKSK_RM)).ForeColor = BackColor
                            spd1_Main.Cells(intRow, SpdInfo_Retu(FieldId.GENBA_CD)).ForeColor = BackColor
                            spd1_Main.Cells(intRow, SpdInfo_Retu(FieldId.GENBA_NM1)).ForeColor = BackColor
                            spd1_Main.Cells(intRow, SpdInfo_Retu(FieldId.GENBA_NM2)).ForeColor = BackColor
                            spd1_Main.Cells(intRow, SpdInfo_Retu(FieldId.DEN_YMD)).ForeColor = BackColor
                            spd1_Main.Cells(intRow, SpdInfo_Retu(FieldId.SIME_YMD)).ForeColor = BackColor

                        End If
                    Next

                    ' Every cell in the sheet is locked once filling is done, after the per-row
                    ' states from SpdSetCellState_OneLine have been set.
                    spd1_Main.Cells(0, 0, spd1_Main.RowCount - 1, spd1_Main.ColumnCount - 1).Locked = True
                    '----------------------------------------------------------------------------
                    'データ部に初期フォーカスセット
                    '----------------------------------------------------------------------------
                    If spd1_Main.RowCount > 0 Then
                        ' Focus first goes to the first cell past any frozen rows and columns:
                        ' with 1 frozen row and 2 frozen columns, for example, it is row 1, column
                        ' 2.
                        With Spread
                            Dim intFocusRow As Integer = 0
                            Dim intFocusCol As Integer = 0

                            With .ActiveSheet
                                If .FrozenRowCount > 0 Then
                                    intFocusRow = .FrozenRowCount
                                End If
                                If .FrozenColumnCount > 0 Then
                                    intFocusCol = .FrozenColumnCount
                                End If
                                .SetActiveCell(intFocusRow, intFocusCol)
                            End With

                            .ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, _
                                            FarPoint.Win.Spread.HorizontalPosition.Nearest)

                            With Spread
                                ' Focus is then moved to the DEN_NO field, at row 0 plus that
                                ' field's Dan offset and in its Retu column.
                                With m_SpdInfo.Fld(FieldId.DEN_NO) 'NO列
                                    m_curRow = 0 + .Dan
                                    m_curCol = .Retu
                                End With


                                'NOを指定
                                If FocusRow > -1 Then
                                    m_curRow = FocusRow
                                End If

                                .ActiveSheet.SetActiveCell(m_curRow, m_curCol)
                                .ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, _
                                                FarPoint.Win.Spread.HorizontalPosition.Nearest)

                                ' After the cell is shown, m_curRow is reset to -1 and the
                                ' enter-cell handler is called directly, with no sender and an
                                ' event for row 0, column m_curCol.
                                m_curRow = -1

                                spd1_EnterCell(Nothing, New FarPoint.Win.Spread.EnterCellEventArgs(Nothing, 0, m_curCol))
                            End With
                        End With
                    End If

                End With

            End With

            intRtn = C_NOMAL_END

        Catch ex As Exception
            ' A StackTrace built inside the handler has this method at frame 0, so the message
            ' holds the exception text, the declaring type and the method name.
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

        Return intRtn


    End Function

    ''' <summary>
    ''' 伝票日付が入力された場合の一括入力
    ''' </summary>
    ''' <param name="PI_FirstRow">入力された一覧の行</param>
    ''' <remarks></remarks>
    Private Sub SpdInput_On_DenYmd(ByVal PI_FirstRow As Integer)
        ' Any text left in strErr is shown by the Finally block, including after the Exit Sub
        ' paths below.
        Dim strErr As String = ""
        Dim bsetData As Boolean = False     'セルへデータセットしたか
        ' Closing-day settings for FK01_CalcSimeYmd: slot 1 gets the customer's SIME_YMD1 padded
        ' to two digits (5 becomes "05"), and slots 2 and 3 stay "00".
        Dim ArrSime() As String = New String() {"", "00", "00", "00"}
        Dim ArrKetMd() As String = New String() {"", ""}

        Try
            Dim strNewDataYMD As String = m_UriMei.Item(PI_FirstRow).UriHd.DEN_YMD.Trim
            ArrSime(1) = CStr(m_UriMei.Item(PI_FirstRow).TokskRec.SIME_YMD1).PadLeft(2, "0"c)
            ' ArrKetMd carries the customer's CHUKET_MD and HONKET_MD, in that order.
            ArrKetMd(0) = m_UriMei.Item(PI_FirstRow).TokskRec.CHUKET_MD
            ArrKetMd(1) = m_UriMei.Item(PI_FirstRow).TokskRec.HONKET_MD

            ' A blank entered date changes nothing in the grid or in the list.
            If strNewDataYMD <> "" Then

                '締日計算
                Dim retSimeYmd As String = ""
                Dim retKessanYmd As String = ""
                Dim retMonSimYmd As String = ""

                Dim intRetcd As Integer
                intRetcd = AppCommon.FK01_CalcSimeYmd(strNewDataYMD, m_UriMei.Item(PI_FirstRow).UriHd.SIME_TYPE, ArrSime, ArrKetMd, retSimeYmd)
                ' The closing-date result is kept so that the loop over the following lines writes
                ' it only when it was computed.
                Dim blnSimeOk As Boolean = (intRetcd = C_NOMAL_END)

                If intRetcd = C_NOMAL_END Then

                    ' The first row is written only when the result differs from its stored
                    ' closing date; the following lines are written whenever the date is found.
                    If m_UriMei.Item(PI_FirstRow).UriHd.SIME_YMD.Trim <> retSimeYmd.Trim Then
                        '締日セット
                        SpdComm.SetCellValue_Date(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.SIME_YMD), SpdInfo_Retu(FieldId.SIME_YMD), retSimeYmd, bsetData)

                        'リストシーツ
                        SetUrimeiListValue(PI_FirstRow, "SIME_YMD", retSimeYmd)
                    End If

                End If

                '各ヘッダ項目算出
                intRetcd = AppCommon.FK01_CalcKessanYmd(strNewDataYMD, retKessanYmd)
                ' -100 means the date is older than the oldest registered fiscal period and sets
                ' the message; any other failure exits without one. Both exits happen after the
                ' first row's closing date may already have been written, and before any following
                ' line is touched.
                Select Case intRetcd
                    Case C_NOMAL_END
                        '決算日
                        SetUrimeiListValue(PI_FirstRow, "SETL_YMD", retKessanYmd)
                    Case -100
                        'エラーメッセージセット
                        strErr = "登録されている販売年度情報の最古の決算期より古い日付を" & vbCrLf & _
                                 "売上日に入力することはできません。"
                        Exit Sub
                    Case Else
                        Exit Sub
                End Select
                ' The month-closing date, like the settlement date, goes only to the list through
                ' SetUrimeiListValue, never to a grid cell.
                AppCommon.FK01_CalcMonSimYmd(strNewDataYMD, retMonSimYmd)

                '月締日
                SetUrimeiListValue(PI_FirstRow, "MON_SIMYMD", retMonSimYmd)

                'リストシーツ(2行目から他の行)
                For intRow = PI_FirstRow + 1 To m_UriMei.Count - 1

                    ' The loop covers only the lines after PI_FirstRow, up to but not including
                    ' the next row with LINE_NO 1, so it relies on a slip's lines being next to
                    ' each other in m_UriMei; reaching the end of the list also ends it.
                    If m_UriMei.Item(intRow).UriBd.LINE_NO = 1 Then
                        Exit For
                    Else
                        '締日セット
                        If blnSimeOk Then
                            ' Grid writes add the SIME_YMD field's Dan offset to the list row
                            ' index, while the list itself is indexed by intRow directly.
                            SpdComm.SetCellValue_Date(spd1_Main, intRow + SpdInfo_Dan(FieldId.SIME_YMD), SpdInfo_Retu(FieldId.SIME_YMD), retSimeYmd, bsetData)
                            SetUrimeiListValue(intRow, "SIME_YMD", retSimeYmd)
                        End If
                        SetUrimeiListValue(intRow, "SETL_YMD", retKessanYmd)
                        SetUrimeiListValue(intRow, "MON_SIMYMD", retMonSimYmd)
                    End If

                Next

            End If

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            strErr = ex.Message + vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            'エラーメッセージ表示
            If strErr <> "" Then
                ' A single message box appears, whether the text came from the -100 case or from
                ' an exception.
                MessageBox.Show(strErr, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' 締日付が入力された場合の一括入力
    ''' </summary>
    ''' <param name="PI_FirstRow">入力された一覧で含まれる明細の先頭の行</param>
    ''' <remarks></remarks>
    Private Sub SpdInput_On_SimeYmd(ByVal PI_FirstRow As Integer)
        Dim strErr As String = ""
        Dim bsetData As Boolean = False     'セルへデータセットしたか

        Try
            ' The value comes from the first row's header and is copied to the later lines; the
            ' first row itself is not rewritten here.
            Dim strNewDataYMD As String = m_UriMei.Item(PI_FirstRow).UriHd.SIME_YMD.Trim

            'リストシーツ(2行目から他の行)
            For intRow = PI_FirstRow + 1 To m_UriMei.Count - 1

                ' Same slip boundary as in the date handler: stop at the next row with LINE_NO 1
                ' or at the end of the list.
                If m_UriMei.Item(intRow).UriBd.LINE_NO = 1 Then
                    Exit For
                Else
                    '締日セット
                    SpdComm.SetCellValue_Date(spd1_Main, intRow + SpdInfo_Dan(FieldId.SIME_YMD), SpdInfo_Retu(FieldId.SIME_YMD), strNewDataYMD, bsetData)
                    ' The list gets the value after DateConvert.Com06_DDto99, the counterpart of
                    ' the Com06_99toDD used when the grid is filled, while the grid cell gets it
                    ' without conversion.
                    SetUrimeiListValue(intRow, "SIME_YMD", DateConvert.Com06_DDto99(strNewDataYMD))
                End If

            Next

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            ' Exceptions become a message naming this method, which the Finally block then shows.
            strErr = ex.Message + vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            'エラーメッセージ表示
            If strErr <> "" Then
                MessageBox.Show(strErr, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

End Class
