' Fills the main Spread sheet from the shared shipment list g_SyukkaData, one row per entry, using
' the per-field layout in m_SpdInfo to find each field's column, cell style, default value and
' edit state. SetSpdFromList first clears the sheet, then sets column styles, locks and
' visibility. It then sets cell states and writes each entry's values, and finally moves the
' active cell and calls ShowEditor. When chkKakuteiHen is checked, some columns are hidden or made
' non-editable, and the date columns are filled from the customer's confirmed billing date.
Imports System.Reflection
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors
Imports [Shared].Com03


Partial Public Class FRM_D13_001
        Inherits MiteRio.FRM_COM01_001

#Region "<宣言>"

    '定数 ------------------------------------

    'コントロール ----------------------------

#End Region

#Region "<変数>"

    '構造体の宣言 ----------------------------

#End Region

#Region "<プロパティー>"
#End Region

#Region "<共有関数>"
#End Region

#Region "<共通関数：画面表示>"


#End Region

#Region "<共通関数：Spread関連>"

    'スプレッドへの出力
    ''' <summary>スプレッドへの出力</summary>
    Private Function SetSpdFromList(ByRef PO_ErrMsg As String _
            , Optional ByVal PI_SyukkaDataNo As Integer = 0) As Integer

        ' The result stays -255 unless the sheet is filled without error (set to 0 near the end)
        ' or the list is empty (early return of 0), so an exception returns -255 with the text in
        ' PO_ErrMsg.
        SetSpdFromList = -255

        '選択されているレコードの行位置
        Dim lngSelRow As Integer = -1

        Try

            '表のデータをクリア
            PO_ErrMsg = ""
            ' Dropping every row first means an empty list leaves an empty sheet, and the method
            ' returns 0 with no further work.
            spd1_Main.RowCount = 0

            If g_SyukkaData.Count = 0 Then
                Return 0
            End If

            ' One row per list entry, so a sheet row index equals the list index used as rowCnt
            ' below.
            spd1_Main.RowCount = g_SyukkaData.Count

            ' For every field, the column gets its style, every row gets the field's new-row
            ' default value, and the column is locked unless its style is C_STYLENAME_CHK.
            For intFld = 0 To m_SpdInfo.FldCnt_All - 1
                With m_SpdInfo.Fld(intFld)
                    spd1_Main.Columns(.Retu).StyleName = .CellStyleNm

                    '20200224↓
                    spd1_Main.Cells(0, .Retu, spd1_Main.RowCount - 1, .Retu).Value = .ValueAsNewRow
                    '20200224↑

                    '20200225↓(色がグレーのとき当日精算への貼り付けをできなく)
                    spd1_Main.Columns(.Retu).Locked = (.CellStyleNm <> C_STYLENAME_CHK)
                    '20200225↑
                End With
            Next

            ' In past-data mode this hides the return-time column, the OFF date button column and
            ' the whole column range from HOSYO_TO_FL_NM to AddLine3_BIKOU, and shows
            ' ODOMETER_END.
            If chkKakuteiHen.Checked Then
                '20200326↓
                '過去データの場合、見積番号、請求金額、サシカエ、金額を非表示
                spd1_Main.Columns(m_SpdInfo.Fld(fldId.KON_HENK_TIME).Retu).Visible = False
                spd1_Main.Columns(m_SpdInfo.Fld(fldId.OFF_YMD_Btn).Retu).Visible = False
                '20200423
                spd1_Main.Columns(m_SpdInfo.Fld(fldId.HOSYO_TO_FL_NM).Retu, m_SpdInfo.Fld(fldId.AddLine3_BIKOU).Retu).Visible = False

                '20200723↓
                spd1_Main.Columns(m_SpdInfo.Fld(fldId.ODOMETER_END).Retu).Visible = True
                '20200723↑

                '20200326↑
            End If

            With m_SpdInfo
                Dim iCol As Integer '20200421
                ' CInt(True) is -1 in Visual Basic and CInt(False) is 0, so each term is either 0
                ' or the negated state flag before the two are combined with Or.
                For colMei = 0 To .FldCnt_All - 1 '列
                    '新規行
                    Call SpdComm.SetCellState(spd1_Main, _
                         0, _
                         .Fld(colMei).Retu, _
                         spd1_Main.RowCount - 1, _
                         .Fld(colMei).Retu, _
                         CInt(.Fld(colMei).CanEditAsNewRow) * SpdComm.genmCellState.Editable _
                         Or CInt(Not .Fld(colMei).IsSkip) * SpdComm.genmCellState.UnEditable _
                         )

                    '20200421↓
                    If chkKakuteiHen.Checked AndAlso fldId.KON_HENK_YMD <= colMei AndAlso colMei <= fldId.KON_END_YMD Then
                        ' The range test compares the field index colMei with fldId values, so it
                        ' covers the fields whose indices lie between KON_HENK_YMD and
                        ' KON_END_YMD. This second call runs after the general one and replaces
                        ' its state for those columns.
                        iCol = m_SpdInfo.Fld(colMei).Retu
                        Call SpdComm.SetCellState(spd1_Main, _
                             0, _
                             iCol, _
                             spd1_Main.RowCount - 1, _
                             iCol, _
                             SpdComm.genmCellState.UnEditable_Skip
                             )
                    End If
                    '20200421↑
                Next
            End With

            With m_SpdInfo
                Dim rowCnt As Integer
                For rowCnt = 0 To g_SyukkaData.Count - 1

                    SpdComm.SetCellValue_String(spd1_Main, rowCnt, .Fld(fldId.HIN_CD).Retu, g_SyukkaData.Item(rowCnt).HIN_CD) '品名コード
                    SpdComm.SetCellValue_String(spd1_Main, rowCnt, .Fld(fldId.HIN_NM1).Retu, g_SyukkaData.Item(rowCnt).HIN_NM1) '品名1
                    SpdComm.SetCellValue_String(spd1_Main, rowCnt, .Fld(fldId.KIKAKU).Retu, g_SyukkaData.Item(rowCnt).KIKAKU) '規格
                    SpdComm.SetCellValue_String(spd1_Main, rowCnt, .Fld(fldId.JYU_NO).Retu, g_SyukkaData.Item(rowCnt).JYU_NO) '受注番号
                    SpdComm.SetCellValue_String(spd1_Main, rowCnt, .Fld(fldId.TOKSK_RM).Retu, g_SyukkaData.Item(rowCnt).Toksk.TOKSK_RM) '得意先名
                    ' Site name is the two name parts joined by one space.
                    SpdComm.SetCellValue_String(spd1_Main, rowCnt, .Fld(fldId.GENBA_NM).Retu, g_SyukkaData.Item(rowCnt).JyuHd.GENBA_NM1 + " " + g_SyukkaData.Item(rowCnt).JyuHd.GENBA_NM2) '現場名
                    SpdComm.SetCellValue_String(spd1_Main, rowCnt, .Fld(fldId.START_YMD).Retu, Com06_DayFmt(g_SyukkaData.Item(rowCnt).JyuHd.START_YMD)) '開始日
                    SpdComm.SetCellValue_String(spd1_Main, rowCnt, .Fld(fldId.HIN_SYU_RM).Retu, g_SyukkaData.Item(rowCnt).HIN_SYU_RM) '品種
                    SpdComm.SetCellValue_Decimal(spd1_Main, rowCnt, .Fld(fldId.SUR).Retu, g_SyukkaData.Item(rowCnt).URI_SUR) '数量
                    SpdComm.SetCellValue_Decimal(spd1_Main, rowCnt, .Fld(fldId.HENK_ZAN_SUR).Retu, g_SyukkaData.Item(rowCnt).HENK_ZAN_SUR) '残数

                    SpdComm.SetCellValue_Date(spd1_Main, rowCnt, .Fld(fldId.KON_HENK_YMD).Retu, g_SyukkaData.Item(rowCnt).KON_HENK_YMD) '返却日

                    SpdComm.SetCellValue_Date(spd1_Main, rowCnt, .Fld(fldId.KON_END_YMD).Retu, g_SyukkaData.Item(rowCnt).KON_END_YMD) '終了日
                    SpdComm.SetCellValue_String(spd1_Main, rowCnt, .Fld(fldId.KON_HENK_TIME).Retu, g_SyukkaData.Item(rowCnt).KON_HENK_TIME) '返却時刻
                    SpdComm.SetCellValue_Decimal(spd1_Main, rowCnt, .Fld(fldId.KON_HENK_SUR).Retu, g_SyukkaData.Item(rowCnt).KON_HENK_SUR) '返却数量
                    ' Warehouse columns are written only when warehouse use is Ari; otherwise they
                    ' keep the default from the column setup.
                    If gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                        SpdComm.SetCellValue_String(spd1_Main, rowCnt, .Fld(fldId.SOUKO_CD).Retu, g_SyukkaData.Item(rowCnt).SOUKO_CD) '倉庫CD
                        SpdComm.SetCellValue_String(spd1_Main, rowCnt, .Fld(fldId.SOUKO_RM).Retu, g_SyukkaData.Item(rowCnt).M50_SOUKO_RM) '倉庫名
                    End If
                    SpdComm.SetCellValue_String(spd1_Main, rowCnt, .Fld(fldId.BIKOU).Retu, g_SyukkaData.Item(rowCnt).JyuBd.BIKOU) '備考

                    SpdComm.SetCellValue_Integer(spd1_Main, rowCnt, .Fld(fldId.ODOMETER_END).Retu, g_SyukkaData.Item(rowCnt).ODOMETER_END) 'km読

                    ' Example: a TeiGaku guarantee type on a Rent_Ikkatu item fails the second
                    ' test and gets a blank label. The same type on any other classification gets
                    ' the fixed return-date label.
                    If g_SyukkaData.Item(rowCnt).M52_HOSYO_TYPE_FL = FKDef.genmHosyoTypeFl.TeiGaku AndAlso _
                            (Not g_SyukkaData.Item(rowCnt).HIN_SYU_BNR = FKDef.genmHinSyuBnr.Rent_HigimeIkkatu And _
                            Not g_SyukkaData.Item(rowCnt).HIN_SYU_BNR = FKDef.genmHinSyuBnr.Rent_Ikkatu) Then

                        SpdComm.SetCellValue_String(spd1_Main, rowCnt, .Fld(fldId.HOSYO_TO_FL_NM).Retu, "返却日")

                    Else
                        SpdComm.SetCellValue_String(spd1_Main, rowCnt, .Fld(fldId.HOSYO_TO_FL_NM).Retu, "")

                    End If

                    ' Stores the list index of the entry, which here equals the row index.
                    SpdComm.SetCellValue_Integer(spd1_Main, rowCnt, .Fld(fldId.SyukkaLstIdx).Retu, rowCnt) '明細NO
                    SpdComm.SetCellValue_Integer(spd1_Main, rowCnt, .Fld(fldId.SYUKKA_DATA_NO).Retu, g_SyukkaData.Item(rowCnt).SYUKKA_DATA_NO) '出荷データNO
                    SpdComm.SetCellValue_String(spd1_Main, rowCnt, .Fld(fldId.TOKSK_CD).Retu, g_SyukkaData.Item(rowCnt).TOKSK_CD) '得意先CD
                    SpdComm.SetCellValue_String(spd1_Main, rowCnt, .Fld(fldId.GENBA_CD).Retu, g_SyukkaData.Item(rowCnt).GENBA_CD) '現場CD
                    ' The same OFF date is written to both the current OFF column and the
                    ' OFF_YMD_TEMP column.
                    SpdComm.SetCellValue_String(spd1_Main, rowCnt, .Fld(fldId.OFF_YMD_KONKAI).Retu, g_SyukkaData.Item(rowCnt).OFF_YMD) 'OFF
                    SpdComm.SetCellValue_String(spd1_Main, rowCnt, m_SpdInfo.Fld(fldId.OFF_YMD_TEMP).Retu, g_SyukkaData.Item(rowCnt).OFF_YMD)

                    SpdComm.SetCellValue_Integer(spd1_Main, rowCnt, .Fld(fldId.ODOMETER_START).Retu, g_SyukkaData.Item(rowCnt).ODOMETER_START) 'km検針

                    ' In past-data mode, the return and end dates written earlier in this loop are
                    ' overwritten with the customer's confirmed billing date converted by
                    ' Com06_99toDD, so both columns show the same value.
                    If chkKakuteiHen.Checked Then '過去締データを表示したとき
                        SpdComm.SetCellValue_Date(spd1_Main, rowCnt, .Fld(fldId.KON_HENK_YMD).Retu, Com06_99toDD(g_SyukkaData.Item(rowCnt).Toksk.SEIQ_KAKUTEI_YMD))
                        SpdComm.SetCellValue_Date(spd1_Main, rowCnt, .Fld(fldId.KON_END_YMD).Retu, Com06_99toDD(g_SyukkaData.Item(rowCnt).Toksk.SEIQ_KAKUTEI_YMD))
                    End If

                    '20200707↓
                    '選択されているレコードの行位置を保持
                    If PI_SyukkaDataNo > 0 AndAlso _
                       g_SyukkaData.Item(rowCnt).SYUKKA_DATA_NO = PI_SyukkaDataNo Then
                        ' Only runs when PI_SyukkaDataNo is above 0, so the default 0 selects
                        ' nothing. If several entries share the number, the last matching row
                        ' wins.
                        lngSelRow = rowCnt
                    End If
                    '20200707↑

                Next
            End With

            If spd1_Main.RowCount > 0 Then
                '20200316↓
                With spd1
                    ' The first unfrozen cell is activated and scrolled to the top-left. Example:
                    ' 2 frozen rows and 1 frozen column give active cell (2, 1); with none frozen
                    ' it is (0, 0).
                    Dim intActRow As Integer = 0
                    Dim intActCol As Integer = 0
                    With .ActiveSheet
                        If .FrozenRowCount > 0 Then
                            intActRow = .FrozenRowCount
                        End If
                        If .FrozenColumnCount > 0 Then
                            intActCol = .FrozenColumnCount
                        End If
                        .SetActiveCell(intActRow, intActCol)
                    End With
                    .ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Top, FarPoint.Win.Spread.HorizontalPosition.Left)
                End With
                '20200316↑

                With spd1
                    With m_SpdInfo.Fld(fldId.HIN_CD)
                        ' The cursor then moves to the HIN_CD column at row 0 plus that field's
                        ' Dan offset, unless a row matching PI_SyukkaDataNo was found. m_curRow
                        ' and m_curCol are form-level fields passed on to ShowEditor.
                        m_curRow = 0 + .Dan
                        m_curCol = .Retu
                    End With
                    '20200707↓
                    If lngSelRow > -1 Then
                        m_curRow = lngSelRow
                    End If
                    '20200707↑
                    .ActiveSheet.SetActiveCell(m_curRow, m_curCol)
                    .ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Top, FarPoint.Win.Spread.HorizontalPosition.Left)
                    ShowEditor(m_curRow, m_curCol, False)
                End With
            End If

            SetSpdFromList = 0

        Catch ex As Exception
            ' Frame 0 of a new stack trace is this method, so the message is the exception text
            ' followed by the declaring type name and the method name.
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + _
                                     sf.GetMethod.ReflectedType.ToString + vbCrLf + _
                                     sf.GetMethod.Name
        End Try

        ' Returns whatever the function name holds at this point: 0 on success, or -255 after a
        ' caught exception.
        Exit Function

    End Function

#End Region

End Class
