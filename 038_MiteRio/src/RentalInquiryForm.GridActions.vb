' Part of a Windows Forms rental inquiry screen that shows results in a FarPoint Spread grid and
' acts on them. SpdAddRow appends one formatted row per data line, with DATA_NO 0 rows as
' full-width heading rows and others colour-coded by data kind, and one "■" cell per flagged day
' in the period columns. SubChangeMode switches panels, focus and function-key buttons between the
' init-error, init and display states and records the state in m_mode. Double-clicking a data row
' registers and starts a separate estimate and order entry executable for that row's data number,
' then polls ReadPgHandle until the active-program table shows its window handle. F10 logs the
' search conditions, asks for a save path (defaulting from an ini file), checks the Excel
' template, opens a shared progress dialog and calls ExcelOut. Each method collects failures in a
' message string and shows it in a message box from its Finally block, captioned with
' C_XLS_SHEET_NM.
Partial Public Class RentalInquiryForm
    Inherits BaseForm



#Region "Spread操作"

    ''' <summary>
    ''' Appends one grid row built from PI_Data and returns 0, or -255 if an exception was caught.
    ''' When m_Joken.Meisai is 1, only heading rows (DATA_NO 0) are added and data lines are
    ''' skipped, yet the function still returns 0. PI_setColor is not read here. PI_showZero only
    ''' decides whether unflagged daily cells are written with an empty string.
    ''' </summary>
    Private Function SpdAddRow(ByRef PI_Data As RentalDataModule.OneLine, _
                                ByVal PI_setColor As Boolean, _
                                ByVal PI_showZero As Boolean) As Integer

        Dim strMsg As String = ""
        Dim lngFncRtn As Integer = -255

        Try

            If MDL_LG07_Main.m_Joken.Meisai <> 1 OrElse PI_Data.DATA_NO = 0 Then

                '行追加
                Dim CellKikanDailyStartCol As Integer = C_DSN_KIKAN_START_COL
                ' The daily period columns run from C_DSN_KIKAN_START_COL up to 13 plus the number
                ' of periods, inclusive. For example, 30 entries in m_kikanList give end column
                ' 43. KASI_FL is read at index column minus start column, so it needs an entry for
                ' every column in that range.
                Dim CellKikanDailyEndCol As Integer = 13 + RentalDataModule.m_kikanList.Count
                ' Adds the row after the current last row, so after AddRows the new row's index is
                ' RowCount - 1.
                CurrentSheet.AddRows(CurrentSheet.RowCount, 1)
                With CurrentSheet
                    Dim cellRow As Integer = CurrentSheet.RowCount - 1

                    'txtがフォーカスしても色反転しない
                    CurrentSheet.Cells(cellRow, 1, cellRow, enmCol.ItemTypeRemark).StyleName = C_STYLENAME_TEXT

                    ' Period cells get the same plain text style as the fixed columns, so focus
                    ' does not invert their colours either.
                    CurrentSheet.Cells(cellRow, CellKikanDailyStartCol, cellRow, CellKikanDailyEndCol).StyleName = C_STYLENAME_TEXT

                    CurrentSheet.Cells(cellRow, 1, cellRow, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                    CurrentSheet.Cells(cellRow, 6, cellRow, 9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                    CurrentSheet.Cells(cellRow, CellKikanDailyStartCol, cellRow, CellKikanDailyEndCol).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center

                    ' The order of the style assignments matters: this overrides the text style
                    ' set above for columns 2 to 13. Columns 11 to 13 (quantity, done quantity,
                    ' remaining quantity) are then overridden again with the quantity style.
                    CurrentSheet.Cells(cellRow, 2, cellRow, 13).StyleName = C_STYLENAME_TEXT_RIGHT
                    CurrentSheet.Cells(cellRow, 11, cellRow, 13).StyleName = C_STYLENAME_SUR

                    ' DATA_NO 0 marks a heading row. It gets the plain style on every column and
                    ' the UnEditable_Skip tag, and its JYU_NO text is spread across the merged
                    ' cells.
                    If PI_Data.DATA_NO = 0 Then
                        CurrentSheet.Cells(cellRow, 0, cellRow, CurrentSheet.ColumnCount - 1).StyleName = C_STYLENAME_TEXT
                        CurrentSheet.Cells(cellRow, 0, cellRow, CurrentSheet.ColumnCount - 1).Tag = SpdComm.genmCellState.UnEditable_Skip
                        If MDL_LG07_Main.m_Joken.Meisai = 0 Then
                            ' The yellow-green background is applied only when m_Joken.Meisai is
                            ' 0. Under Meisai 1, heading rows keep the default background.
                            CurrentSheet.Cells(cellRow, 0, cellRow, CurrentSheet.ColumnCount - 1).BackColor = Color.YellowGreen
                        End If
                        CurrentSheet.Cells(cellRow, 0, cellRow, CurrentSheet.ColumnCount - 1).ForeColor = Color.Black
                        ' A span of 11 starting at column 2 merges columns 2 through 12, so the
                        ' heading text fills the area that data rows use for their detail fields.
                        CurrentSheet.Cells(cellRow, 2).ColumnSpan = 11
                        CurrentSheet.Cells(cellRow, CellKikanDailyStartCol, cellRow, CellKikanDailyEndCol).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                        ' Column 0 holds DATA_NO on every row. spdMain_CellDoubleClick reads it
                        ' back and ignores rows where it is 0.
                        CurrentSheet.Cells(cellRow, 0).Value = PI_Data.DATA_NO
                        CurrentSheet.Cells(cellRow, 2).Text = PI_Data.JYU_NO.Trim
                        For i As Integer = CellKikanDailyStartCol To CellKikanDailyEndCol
                            ' A zero flag means the day is not rented. Any other value marks the
                            ' cell with "■". When PI_showZero is False, a zero-flag cell is not
                            ' written at all.
                            If PI_Data.KASI_FL(i - CellKikanDailyStartCol) = 0 Then
                                If PI_showZero = True Then
                                    CurrentSheet.Cells(cellRow, i).Value = ""
                                End If
                            Else
                                CurrentSheet.Cells(cellRow, i).Value = "■"
                            End If
                        Next
                    Else
                        CurrentSheet.Cells(cellRow, 0).Value = PI_Data.DATA_NO
                        CurrentSheet.Cells(cellRow, 1).Text = PI_Data.DATA_SYU
                        ' A JYU_NO of "0" is shown as a blank cell rather than the literal zero.
                        If PI_Data.JYU_NO = "0" Then
                            CurrentSheet.Cells(cellRow, 2).Text = ""
                        Else
                            CurrentSheet.Cells(cellRow, 2).Text = PI_Data.JYU_NO.Trim
                        End If
                        ' Syuyaku 0 fills columns 3 to 5 with customer code, customer name and
                        ' site name. Any other value fills them with product code, product name
                        ' and management number.
                        If MDL_LG07_Main.m_Joken.Syuyaku = 0 Then
                            CurrentSheet.Cells(cellRow, 3).Text = PI_Data.TOKSK_CD
                            CurrentSheet.Cells(cellRow, 4).Text = PI_Data.TOKSK_NM
                            CurrentSheet.Cells(cellRow, 5).Text = PI_Data.GENBA_NM
                        Else
                            CurrentSheet.Cells(cellRow, 3).Text = PI_Data.HIN_CD
                            CurrentSheet.Cells(cellRow, 4).Text = PI_Data.HIN_NM
                            CurrentSheet.Cells(cellRow, 5).Text = PI_Data.KANRI_NO
                        End If
                        CurrentSheet.Cells(cellRow, 6).Text = DateUtil.Com06_DayFmt(PI_Data.HAIT_YMD)
                        CurrentSheet.Cells(cellRow, 7).Value = DateUtil.Com06_DayFmt(PI_Data.HENK_YMD)
                        CurrentSheet.Cells(cellRow, 8).Value = DateUtil.Com06_DayFmt(PI_Data.ALL_HENK_YMD)
                        CurrentSheet.Cells(cellRow, 9).Value = PI_Data.SOUKO_RM
                        CurrentSheet.Cells(cellRow, enmCol.ItemTypeRemark).Value = PI_Data.HIN_SYU_RM
                        ' Quantities are stored as strings formatted with the shared display
                        ' format, so the cells hold text rather than numbers.
                        CurrentSheet.Cells(cellRow, 11).Value = PI_Data.SUR.ToString(ScreenUtil.gstrFmtSurSyosuDisp)
                        CurrentSheet.Cells(cellRow, 12).Value = PI_Data.SUMI_SUR.ToString(ScreenUtil.gstrFmtSurSyosuDisp)
                        CurrentSheet.Cells(cellRow, 13).Value = PI_Data.ZAN_SUR.ToString(ScreenUtil.gstrFmtSurSyosuDisp)

                        ' Alignment is re-applied per column here because the style assignments
                        ' above set right alignment for columns 2 to 13. Column 8 is not
                        ' re-aligned, so it keeps the centre alignment set for columns 6 to 9
                        ' earlier.
                        CurrentSheet.Cells(cellRow, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                        CurrentSheet.Cells(cellRow, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                        CurrentSheet.Cells(cellRow, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                        CurrentSheet.Cells(cellRow, 4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                        CurrentSheet.Cells(cellRow, 5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                        CurrentSheet.Cells(cellRow, 6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                        CurrentSheet.Cells(cellRow, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                        CurrentSheet.Cells(cellRow, 9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                        CurrentSheet.Cells(cellRow, enmCol.ItemTypeRemark).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left

                        '照会種類ごとの色設定
                        Select Case PI_Data.DATA_SYU
                            Case "受残"
                                CurrentSheet.Cells(cellRow, 1, cellRow, 13).ForeColor = MDL_LG07_Main.m_colorJyuZan
                            Case "見積"
                                CurrentSheet.Cells(cellRow, 1, cellRow, 13).ForeColor = MDL_LG07_Main.m_colorMitumori
                            Case "貸中"
                                CurrentSheet.Cells(cellRow, 1, cellRow, 13).ForeColor = MDL_LG07_Main.m_colorKasi
                            Case "返済"
                                CurrentSheet.Cells(cellRow, 1, cellRow, 13).ForeColor = MDL_LG07_Main.m_colorSumi
                        End Select
                        For i As Integer = CellKikanDailyStartCol To CellKikanDailyEndCol
                            If PI_Data.KASI_FL(i - CellKikanDailyStartCol) = 0 Then
                                If PI_showZero = True Then
                                    CurrentSheet.Cells(cellRow, i).Value = ""
                                End If
                            Else
                                CurrentSheet.Cells(cellRow, i).Value = "■"
                                ' Each "■" gets the same colour as its row text, so flagged days
                                ' can be told apart by kind. Unflagged cells are left uncoloured.
                                Select Case PI_Data.DATA_SYU
                                    Case "受残"
                                        CurrentSheet.Cells(cellRow, i).ForeColor = MDL_LG07_Main.m_colorJyuZan
                                    Case "見積"
                                        CurrentSheet.Cells(cellRow, i).ForeColor = MDL_LG07_Main.m_colorMitumori
                                    Case "貸中"
                                        CurrentSheet.Cells(cellRow, i).ForeColor = MDL_LG07_Main.m_colorKasi
                                    Case "返済"
                                        CurrentSheet.Cells(cellRow, i).ForeColor = MDL_LG07_Main.m_colorSumi
                                End Select
                            End If
                        Next

                    End If
                End With

            End If


            ' Reached both when a row was added and when the Meisai filter skipped it.
            lngFncRtn = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message names this class
            ' and method after the exception text. The Finally block shows it.
            Dim objStkFrm As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & _
                        objStkFrm.GetMethod.ReflectedType.ToString() & vbCrLf & _
                        objStkFrm.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return lngFncRtn

    End Function

#End Region

    '==========================================================================
    '処理モード 初期化
    '==========================================================================
    Private Sub SubChangeMode _
    ( _
        ByVal PI_Mode As MyMode _
    )

        'ローカル変数================================
        Dim stbErrMsg As String
        '============================================

        'エラーメッセージ初期化
        stbErrMsg = ""

        Try
            ' InitErr hides the input panel pnl1. Init shows pnl1, hides the results and puts
            ' focus on the product code box. Display shows the results and focuses the grid. F5 to
            ' F11 stay out of use in every mode, except F10 (Excel output), which is enabled only
            ' in Display.
            Select Case PI_Mode
                Case MyMode.InitErr

                    Me.pnl1.Visible = False

                    Call SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case MyMode.Init
                    Me.pnl1.Visible = True
                    Call SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                    Me.ActiveControl = Me.txtHinCd

                    Me.ResultPanel.Visible = False

                Case MyMode.Display
                    Call SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                    Me.ResultPanel.Visible = True
                    Me.ActiveControl = Me.spdMain

                ' An unknown mode changes no controls and only builds an error message, which the
                ' Finally block shows.
                Case Else
                    stbErrMsg = "入力パラメータが不正です。" & vbCrLf & _
                                "PI_Mode = " & PI_Mode & "  " & _
                                "SubChangeModeプロシージャ"

            End Select

            ' Runs after every branch, Case Else included, so m_mode takes PI_Mode unless an
            ' exception is thrown first.
            m_mode = PI_Mode

        Catch ex As Exception
            Dim objStkFrm As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            stbErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objStkFrm.GetMethod.ReflectedType.ToString() & vbCrLf & _
                        objStkFrm.GetMethod.Name

        Finally
            'エラーメッセージ表示
            If Not stbErrMsg = "" Then
                MessageBox.Show(stbErrMsg, Me.C_XLS_SHEET_NM, _
                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub


    ''' <summary>
    ''' Launch sequence for a data row: check the permission, read DATA_NO from column 0, check
    ''' whether the target program is already showing, register it in the active-program table,
    ''' start the executable with space-separated arguments, then poll for its window handle. The
    ''' form is disabled with a wait cursor from the registration step onward. The Finally block
    ''' re-enables it and restores the cursor on every exit path, the early Exit Subs included.
    ''' </summary>
    Private Sub spdMain_CellDoubleClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles spdMain.CellDoubleClick

        '戻り値
        Dim lngFncRtn As Integer

        'ローカル変数================================
        Dim stbErrMsg As String
        Dim lngIdxHWnd As IntPtr
        '============================================

        'エラーメッセージ初期化
        stbErrMsg = ""

        Try

            ' Clicks on the column header carry no data row, so they are ignored.
            If e.ColumnHeader Then Exit Sub
            '個別起動不可の時はメッセージを出して、終わり
            If FK01_Kengen_CanUse(OrderPermissionKind) = False Then
                Exit Sub
            End If

            Dim strPgID As String = Me.C_JYU_PGID 'PocessID
            Dim strExeName As String = C_JYU_EXENAME
            Dim strPgName As String = "見積受注入力"

            ' Heading rows store 0 in column 0. A 0 here means there is no order to open, so
            ' nothing is launched.
            Dim nDataNo As Integer = CInt(CurrentSheet.Cells(e.Row, 0).Value)
            If nDataNo = 0 Then
                Exit Sub
            End If

            '処理中、開かれているフォームを操作不能にする。
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            'パラメータ設定

            Dim strParam As String = ScreenUtil.gstrKaiCd & " " & ScreenUtil.gstrInpMan & " " & ScreenUtil.gstrTanmatu & " " _
                                    & ScreenUtil.gstrTanmatuName & " " & "0" & " " _
                                    & "即時修正" & " " _
                                    & nDataNo

            '処理中PGがないかチェック。
            lngFncRtn = FK01_FncCheckHyojiPG(strPgID, _
                                               lngIdxHWnd, _
                                               stbErrMsg)

            If lngFncRtn < 0 Then
                Exit Sub
            ElseIf lngFncRtn = FKDef.enmCheckPGstatus.ShoriYuko Then
                MessageBox.Show(strPgName & "は表示中です。先に閉じてください", Me.C_XLS_SHEET_NM, _
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            '当該ＰＧを起動PGテーブルに登録
            '起動PGテーブルを見て、すでに処置中の場合にエラーとする。
            Dim strTerminalName As String = ""
            Dim strTmpPGName As String = ""

            lngFncRtn = FK01_FncEntry_PGID(strPgID, _
                                            strTerminalName, _
                                            strTmpPGName, _
                                            stbErrMsg, _
                                            False)
            ' A positive result means another terminal already runs the program, and a message
            ' naming it is built. A negative result keeps the message returned by the registration
            ' call. Either way nothing is started.
            If lngFncRtn <> 0 Then
                If lngFncRtn > 0 Then
                    stbErrMsg = "他の端末で 『" & strTmpPGName & "』 が起動されているため、" & _
                             vbCrLf & "この端末で 『" & strPgName & "』 を起動することはできません。"
                End If
                Exit Sub
            End If

            'ＰＧを起動
            Dim strPgm As String = m_exePath_Jyu
            Dim objPG As System.Diagnostics.Process = Nothing

            ' Process.Start returns Nothing when no new process was started. The Process object is
            ' disposed right away, which releases only this object's handle and leaves the
            ' launched program running.
            objPG = System.Diagnostics.Process.Start(strPgm, strParam)

            If objPG Is Nothing Then
                stbErrMsg = "プログラムの起動に失敗しました。" & vbCrLf & stbErrMsg
                Exit Sub
            End If
            objPG.Dispose()

            '処理中、別フォームのウインドハンドルが取得されるまで、5秒くらい待つ


            Dim intCheckCount As Integer = 0

            ' Polls every 100 ms. Result 0 means the handle row exists. Result 15 means it does
            ' not exist yet, and the loop gives up silently after the 51st such result, about 5.1
            ' seconds. Any other result ends the sub.
            Do 'セパレート起動される場合 

                '０．１秒スリープ
                System.Threading.Thread.Sleep(100)

                'ハンドルが返されているか？
                lngFncRtn = ReadPgHandle(strPgID, stbErrMsg)

                Select Case lngFncRtn
                    Case 0
                        '正常
                        Exit Do
                    Case 15
                        'まだ起動中 5秒待つ
                        intCheckCount += 1
                        If intCheckCount > 50 Then
                            Exit Do
                        Else
                            Continue Do
                        End If
                    Case Else
                        '失敗
                        stbErrMsg = ""
                        Exit Sub
                End Select
            Loop

        Catch ex As Exception
            Dim objStkFrm As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            stbErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objStkFrm.GetMethod.ReflectedType.ToString() & vbCrLf & _
                        objStkFrm.GetMethod.Name

        Finally

            '処理中、開かれているフォームを操作不能にしたのを解除
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            'エラーメッセージ表示
            If Not stbErrMsg = "" Then
                MessageBox.Show(stbErrMsg, Me.C_XLS_SHEET_NM, _
                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Looks in C14_ACTIVE_PG for a row with a non-zero HWND for this program ID, terminal and
    ''' company. It returns 0 when the query succeeds with any result other than Inv, and 15 when
    ''' ExecuteAdapter returns Inv. It returns -255 for an empty ID, a failed read or an exception,
    ''' and then shows its own message box.
    ''' </summary>
    Private Function ReadPgHandle _
    ( _
        ByVal PI_PgId As String, _
        ByRef PO_ErrMsg As String _
    ) As Integer

        Dim udtFncRtn As Com01Def.Com01Err
        Dim strSql As String
        Dim dstCom08 As DataSet = Nothing

        Dim lngFncRtn As Integer = -255

        Try

            '引数チェック
            PO_ErrMsg = ""
            ' PI_PgId is passed ByVal, so trimming it here does not change the caller's value.
            PI_PgId = Trim(PI_PgId)
            PO_ErrMsg = ""

            '起動PGテーブルからHWND取得
            '********************************************************************
            '***** 起動プログラムテーブルの読込 *************************************
            '********************************************************************
            'PG_IDはプログラムごとに一意なので前回追加分でコントロール可能
            If PI_PgId = "" Then
                PO_ErrMsg = "プログラムIDが指定されていません。"
                ' Exit Try skips to the Finally block with the return value still -255.
                Exit Try
            End If

            '現在起動中だったら、中断解除をできなくする。
            strSql = ""
            strSql = strSql & "SELECT HWND FROM C14_ACTIVE_PG "
            strSql = strSql & " WHERE"
            strSql = strSql & "   HWND <> 0 AND "
            ' Each single quote is doubled so the values stay valid inside the SQL string
            ' literals.
            strSql = strSql & "   PG_ID = '" & Replace(PI_PgId, "'", "''") & "' AND "
            strSql = strSql & "   TANID = '" & Replace(ScreenUtil.gstrTanmatu, "'", "''") & "' AND "
            strSql = strSql & "   KAISYA_CD = '" & Replace(ScreenUtil.gstrKaiCd, "'", "''") & "' "

            dstCom08 = New DataSet

            udtFncRtn = ScreenUtil.gcnnMain.ExecuteAdapter(strSql, dstCom08, "")
            If udtFncRtn < 0 Then
                PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。"
                Exit Try
            End If

            ' Inv is tested only after the negative-result check, so a negative return can never
            ' produce 15.
            If udtFncRtn = Com01Def.Com01Err.Inv Then
                lngFncRtn = 15
                Exit Try
            End If

            lngFncRtn = 0

        Catch ex As Exception
            Dim objStkFrm As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objStkFrm.GetMethod.ReflectedType.ToString() & vbCrLf & _
                        objStkFrm.GetMethod.Name

        Finally
            'エラーメッセージ表示
            If Not PO_ErrMsg = "" Then
                MessageBox.Show(PO_ErrMsg, Me.C_XLS_SHEET_NM, _
                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return lngFncRtn

    End Function

#Region "ボタンイベント処理"
    ''' <summary>
    ''' Left empty, so F5 does nothing on this form. SubChangeMode also keeps this button out of use
    ''' in every mode, as it does for F6, F8, F9 and F11.
    ''' </summary>
    Protected Overrides Sub SubF5Syori()


    End Sub

    Protected Overrides Sub SubF6Syori()

    End Sub

    Protected Overrides Sub SubF8Syori()

    End Sub

    Protected Overrides Sub SubF9Syori()

    End Sub

    ''' <summary>
    ''' Excel output flow: log the conditions, work out a default save path, let the user confirm it
    ''' in a file dialog, check the template, show the progress dialog and call ExcelOut. The form
    ''' is disabled only after the dialog returns.
    ''' </summary>
    Protected Overrides Sub SubF10Syori()

        '戻り値
        Dim lngFncRtn As Integer
        'ローカル変数================================
        Dim stbErrMsg As String
        Dim stbIniVal As String = ""
        Dim stbIniPath As String = ""
        Dim stbIniName As String = ""
        Dim strSaveFileName As String
        '============================================

        'エラーメッセージ初期化
        stbErrMsg = ""

        Try

            'ログ出力
            Dim strKasiKbn As String
            ' Select Case True takes the first checked radio button. When neither All nor Planned
            ' is checked, the third option's text is logged.
            Select Case True
                Case rdoKasiAll.Checked
                    strKasiKbn = rdoKasiAll.Text
                Case rdoKasiYotei.Checked
                    strKasiKbn = rdoKasiYotei.Text
                Case Else
                    strKasiKbn = rdoKasiJisk.Text
            End Select
            FK01_WriteOpeLog("エクセル", _
                            "期間: " & Me.txtKikanFr.Text.Trim & "から" & _
                            ", 集約: " & If(rdoHinBetsu.Checked = True, rdoHinBetsu.Text, rdoTokskBetsu.Text) & _
                            ", 照会内容: " & strKasiKbn & _
                            ", 商品コード: " & txtHinCd.Text.Trim)


            'Iniファイルのキー
            ''***************************************************************************
            '* EXCEL出力ファイル名のデフォルトパス取得
            ''***************************************************************************
            strSaveFileName = ""
            ' Reads the last Excel path from the key XlsPath in the section named after this form.
            lngFncRtn = Com05.Com05_IniGet(ScreenUtil.gstrMyPgIniFullPath, Me.Name, "XlsPath", stbIniVal)

            ' When the ini value exists, it is split into folder and file name as the dialog's
            ' defaults. If the split fails, the temp folder and the default file name are used
            ' while strSaveFileName keeps the ini value. With no ini value, only the full default
            ' path is set and the folder and name stay empty.
            If lngFncRtn = 0 And stbIniVal <> "" Then
                strSaveFileName = stbIniVal

                'ディレクトリとファイル名に分割
                If Com05.Com05_PathSeparate(strSaveFileName, stbIniPath, stbIniName) < 0 Then

                    stbIniPath = ScreenUtil.gstrMyTmpDirNm
                    stbIniName = "貸出照会.xlsx"
                End If
            Else
                'My.Tmpフォルダがデフォルト
                strSaveFileName = ScreenUtil.gstrMyTmpDirNm & "\" & "貸出照会.xlsx"

            End If

            'ファイル操作のため、Cpm08を使用
            '--------------------------------------
            '初期値設定（親フォルダー＞ファイル名＞前回指定フルパス）
            '   必要であれば、戻りのOUT パラメータ PO_strSaveFileNameに値を設定
            '--------------------------------------
            lngFncRtn = Com08.COM08_ShowOpenFileDialog("保存先のファイルを指定してください", _
                                                    stbIniName, stbIniPath, strSaveFileName, stbErrMsg)
            ' A negative result from the dialog ends the sub, and any message it returned is shown
            ' by the Finally block.
            If lngFncRtn < 0 Then
                Exit Sub
            End If

            '処理中、開かれているフォームを操作不能にする。
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            '-----------------------------------------------------------------------------------
            '★　テンプレートファイルの存在チェック

            If Com05.Com05_CheckFileExist(ScreenUtil.gstrXlsDirNm & "\" & m_ExcelTemplateNm, False) <> 0 Then
                stbErrMsg = "デザインファイルがありません" & vbCrLf & "(" & ScreenUtil.gstrXlsDirNm & "\" & m_ExcelTemplateNm & ")"
                Exit Sub
            End If

            '進捗バー表示
            MDL_LG07_Main.m_frmSyori = New ProgressDialog(Me, True, {"データ出力中"})
            MDL_LG07_Main.m_frmSyori.SetBarValue(1, 0, 0)

            Call ExcelOut(strSaveFileName)

        Catch ex As Exception
            Dim objStkFrm As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            stbErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objStkFrm.GetMethod.ReflectedType.ToString() & vbCrLf & _
                        objStkFrm.GetMethod.Name

        Finally
            ' The inner Try ignores failures while bringing the form to the front and closing the
            ' progress dialog, so re-enabling the form and showing the message still happen.
            Try

                If Not MDL_LG07_Main.m_frmSyori Is Nothing Then
                    Dim hWnd As IntPtr = Me.Handle
                    Dim strErrMsg As String = ""

                    ' The form is brought to the front before the progress dialog closes.
                    Call FK01_FncToTopGamen(hWnd, strErrMsg) '画面を一番上にする。 

                    MDL_LG07_Main.m_frmSyori.Close()
                    MDL_LG07_Main.m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try
            '処理中、開かれているフォームを操作不能にしたのを解除
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            'エラーメッセージ表示
            If Not stbErrMsg = "" Then
                MessageBox.Show(stbErrMsg, Me.C_XLS_SHEET_NM, _
                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try


    End Sub

    ''' <summary>
    ''' Left empty, so F11 does nothing on this form.
    ''' </summary>
    Protected Overrides Sub SubF11Syori()

    End Sub

#End Region

End Class
