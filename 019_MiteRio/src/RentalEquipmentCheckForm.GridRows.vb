' Builds the rows of the rental-equipment check spreadsheet and opens the related slip programs.
' SpdAddRow adds a two-row block for one product, fills the product and cost columns, then hands
' the upper row to SetSpdHin_UriSide, which colors, tags and marks one column per entry of
' m_kikanList for each slip. SubChangeMode switches panels, focus and function keys for a screen
' mode and records it in m_mode. Double-clicking the slip sheet starts the matching entry program
' as a separate process, then polls ReadPgHandle until that program has registered itself. The
' working methods catch their own exceptions and report them in a message box titled 貸出機材確認表.
Imports System.Threading
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors.Base
Partial Public Class RentalEquipmentCheckForm
    Inherits BaseCheckForm

#Region "定数宣言"

    ''' <summary>
    ''' Executable names passed to Process.Start by spdDenpyo_CellDoubleClick: the first for all
    ''' other slip kinds (title 受注入力), the second for 返却済 slips (売上入力), the third for the repair and
    ''' maintenance kinds (修理入力).
    ''' </summary>
    Private Const C_JYU_EXENAME As String = "FkHb_D06.exe"
    Private Const C_URI_EXENAME As String = "FkHb_D11.exe"
    Private Const C_SYU_EXENAME As String = "FkHb_D61.exe"

#End Region

#Region "列挙体、構造体の宣言"

#End Region

#Region "クラスへの変数宣言"

#End Region

    ''' <summary>
    ''' スプレッドへの1行分の明細表示
    ''' </summary>
    ''' <param name="PI_rowHin">商品情報データ行</param>
    ''' <param name="PI_uriDen">売上伝票情報データ</param>
    ''' <returns>0:正常  1以上:警告終了  負数:エラー終了</returns>
    ''' <remarks></remarks>
    Private Function SpdAddRow(ByRef PI_rowHin As DataRow, ByRef PI_uriDen() As DataRow, ByRef PI_UriKin() As DataRow) As Integer

        ' A non-empty strMsg in Finally triggers the message box. nFncRtn stays -255 unless every
        ' step, including the slip pass, completes, so both an exception and a failed
        ' SetSpdHin_UriSide return -255.
        Dim strMsg As String = ""
        Dim nFncRtn As Integer = -255
        Try
            Dim START_COLIDX As Integer = 8
            ' The date columns start at 8 and span exactly m_kikanList.Count columns; for example,
            ' 31 periods give columns 8 to 38. SetSpdHin_UriSide uses the same origin, so period
            ' lngIdx maps to column 8 + lngIdx.
            Dim END_COLIDX As Integer = 7 + m_kikanList.Count
            'スプレッド表示            
            Dim nsIdx As Integer = _itemSheet.RowCount
            '行追加
            _itemSheet.AddRows(_itemSheet.RowCount, 2)
            'スタイル設定
            _itemSheet.Cells(nsIdx, 0, nsIdx, 4).StyleName = C_STYLENAME_TEXT
            ' nsIdx was read from RowCount before AddRows, so it is the upper row of the new pair.
            ' Every style, value, tag and mark in this file targets that row.
            _itemSheet.Cells(nsIdx, 5, nsIdx, 6).StyleName = C_STYLENAME_KIN
            _itemSheet.Cells(nsIdx, 7, nsIdx, 7).StyleName = C_STYLENAME_TEXT_RIGHT
            _itemSheet.Cells(nsIdx, START_COLIDX, nsIdx, END_COLIDX).StyleName = C_STYLENAME_TEXT_CENTER
            ' The eight product columns span both rows of the pair, so only the date columns keep
            ' separate upper and lower cells.
            _itemSheet.Cells(nsIdx, enmColHin.HinCd).RowSpan = 2
            _itemSheet.Cells(nsIdx, enmColHin.HinNm1).RowSpan = 2
            _itemSheet.Cells(nsIdx, enmColHin.KanriNo).RowSpan = 2
            _itemSheet.Cells(nsIdx, enmColHin.SoukoRm_Now).RowSpan = 2
            _itemSheet.Cells(nsIdx, enmColHin.SyutokuYmd).RowSpan = 2
            _itemSheet.Cells(nsIdx, enmColHin.SyutokuKin).RowSpan = 2
            _itemSheet.Cells(nsIdx, enmColHin.KaisyuKin).RowSpan = 2
            _itemSheet.Cells(nsIdx, enmColHin.KaisyuRitu).RowSpan = 2

            _itemSheet.Cells(nsIdx, enmColHin.HinCd).Text = PI_rowHin.Item("HIN_CD")
            _itemSheet.Cells(nsIdx, enmColHin.HinNm1).Text = PI_rowHin.Item("HIN_NM")
            _itemSheet.Cells(nsIdx, enmColHin.KanriNo).Text = PI_rowHin.Item("KANRI_NO")
            _itemSheet.Cells(nsIdx, enmColHin.SoukoRm_Now).Text = PI_rowHin.Item("SOUKO_RM_NOW")

            ' SOUKO_COLOR holds comma-separated red, green and blue values, e.g. "255,200,0" gives
            ' Color.FromArgb(255, 200, 0). A blank value keeps the default background. Fewer than
            ' three parts or a non-numeric part throws, and the catch below reports it and returns
            ' -255.
            Dim strColorCd As String = CType(PI_rowHin.Item("SOUKO_COLOR"), String).Trim
            If strColorCd <> "" Then
                Dim strColors As String() = strColorCd.Split(",")
                _itemSheet.Cells(nsIdx, enmColHin.SoukoRm_Now).BackColor = Color.FromArgb(CInt(strColors(0)), CInt(strColors(1)), CInt(strColors(2)))
            End If

            ' Columns 4–7 are filled only when m_Joken.IsDisplayed is set. Otherwise they stay empty.
            If m_Joken.IsDisplayed = True Then
                '商品情報の詳細
                If CType(PI_rowHin.Item("SYUTOKU_YMD"), String).Trim <> "" Then
                    ' A blank acquisition date leaves the cell empty. Otherwise the raw value is
                    ' formatted by CommonDateUtil.Com06_DayFmt.
                    _itemSheet.Cells(nsIdx, enmColHin.SyutokuYmd).Text = CommonDateUtil.Com06_DayFmt(PI_rowHin.Item("SYUTOKU_YMD"))
                Else
                    _itemSheet.Cells(nsIdx, enmColHin.SyutokuYmd).Text = ""
                End If
                _itemSheet.Cells(nsIdx, enmColHin.SyutokuKin).Value = CDec(PI_rowHin.Item("SYUTOKU_KIN"))
                ' Only the first row of PI_UriKin is used, and its ZEIOFF is the recovered amount.
                ' With no rows, the amount is 0 and the rate is "0%".
                If PI_UriKin.Length > 0 Then
                    _itemSheet.Cells(nsIdx, enmColHin.KaisyuKin).Value = CStr(PI_UriKin(0).Item("ZEIOFF"))
                    ' A zero in either amount short-circuits to "0%", so the division below never
                    ' divides by zero. Or evaluates both sides, so ZEIOFF is still converted when
                    ' SYUTOKU_KIN is zero.
                    If (CDec(PI_rowHin.Item("SYUTOKU_KIN")) = 0) Or (CDec(PI_UriKin(0).Item("ZEIOFF")) = 0) Then
                        _itemSheet.Cells(nsIdx, enmColHin.KaisyuRitu).Text = "0" + "%"
                    Else
                        ' Rate = ZEIOFF / SYUTOKU_KIN × 100, rounded to one decimal by
                        ' Com07_RoundDecimal. For example, 45000 / 120000 × 100 gives "37.5%".
                        _itemSheet.Cells(nsIdx, enmColHin.KaisyuRitu).Text = Com07_RoundDecimal((CDec(PI_UriKin(0).Item("ZEIOFF")) / CDec(PI_rowHin.Item("SYUTOKU_KIN"))) * 100, 1, Com07_RoundKbn.UpDown, False) & "%"
                    End If
                Else
                    _itemSheet.Cells(nsIdx, enmColHin.KaisyuKin).Value = 0
                    _itemSheet.Cells(nsIdx, enmColHin.KaisyuRitu).Text = "0" + "%"
                End If
            End If
            ' The slip pass runs whether or not the detail columns were filled. On failure it has
            ' already shown its own message, so strMsg stays empty here, no second box appears,
            ' and only the return value signals the error.
            If SetSpdHin_UriSide(nsIdx, PI_uriDen) < 0 Then
                Exit Try
            End If

            nFncRtn = 0

            '-------------- 共通終了処理 ↓---------------------------
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the running method, so the message ends with this
            ' class and method name after the exception text.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf _
                   & st.GetMethod().ReflectedType.ToString() & vbCrLf _
                   & st.GetMethod().Name
        Finally
            '------------- エラーならばメッセージを表示
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "貸出機材確認表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        '-------------- 共通終了処理 ↑---------------------------

        Return nFncRtn

    End Function

    ''' <summary>
    ''' For every slip row and every period column, this decides whether the day is covered, colors
    ''' and tags the cell, and writes a four-character bar. Slips are processed in array order, so
    ''' on a shared day the later slip's tag and text replace the earlier one's, while the
    ''' background turns red.
    ''' </summary>
    Private Function SetSpdHin_UriSide(ByRef PI_spdIdx As Integer, ByRef PI_uriDen() As DataRow) As Integer
        Dim strMsg As String = ""
        Dim nFncRtn As Integer = -255
        Try

            ' Must match START_COLIDX in SpdAddRow, because both address period lngIdx as column 8
            ' + lngIdx.
            Dim DEN_COLIDX As Integer = 8

            For Each rowUriDen As DataRow In PI_uriDen

                For lngIdx As Integer = 0 To m_kikanList.Count - 1

                    ' Per-day flags, taken from the assignments below: bln1 colors and tags the
                    ' cell, bln3 writes bar text, bln2 marks the left end, bln4 the return day,
                    ' bln5 the exchange-after day, and bln6 the exchange-before day.
                    Dim bln1 As Boolean = False
                    Dim bln2 As Boolean = False
                    Dim bln3 As Boolean = False
                    Dim bln4 As Boolean = False
                    Dim bln5 As Boolean = False
                    Dim bln6 As Boolean = False

                    ' All range tests compare Ymd and the slip dates as strings. They order
                    ' chronologically only when both use the same fixed-width, year-first format.
                    Select Case CStr(rowUriDen.Item("DATA_SYU"))
                        Case "交換済"
                            '交換済の交換前日の翌日~交換後当日は、交換前の商品の色を表示する
                            If m_kikanList(lngIdx).Ymd >= CStr(rowUriDen.Item("KOKAN_YMD_MAE")) And m_kikanList(lngIdx).Ymd <= CStr(rowUriDen.Item("KOKAN_YMD_ATO")) Then
                                bln1 = True

                                '表示内容が"<---"の条件を編集
                                If m_kikanList(lngIdx).Ymd = CStr(rowUriDen.Item("KOKAN_YMD_MAE")) Then
                                    '交換前日に入庫している場合
                                    If m_kikanList(lngIdx).Ymd = CStr(rowUriDen.Item("HAIT_YMD")) Then
                                        bln2 = True
                                    Else
                                        bln6 = True
                                    End If
                                End If

                                '交換後の行は交換後の色を表示させる
                                bln3 = True

                                If m_kikanList(lngIdx).Ymd = CStr(rowUriDen.Item("KOKAN_YMD_ATO")) Then
                                    bln5 = True
                                End If
                            End If

                        Case Else

                            '入庫済の場合、配達日の当日~返却日の当日までの日付に色を表示する
                            If (m_kikanList(lngIdx).Ymd >= CStr(rowUriDen.Item("HAIT_YMD")) And m_kikanList(lngIdx).Ymd <= CStr(rowUriDen.Item("HENK_YMD")) Or
                            CStr(rowUriDen.Item("HENK_YMD")).Trim = "" And m_kikanList(lngIdx).Ymd >= CStr(rowUriDen.Item("HAIT_YMD"))) AndAlso CStr(rowUriDen.Item("KOKAN_YMD_MAE")) <= m_kikanList(lngIdx).Ymd Then
                                bln1 = True

                                '表示内容が"<---"の条件を編集(入庫済かどうかで編集)
                                If m_kikanList(lngIdx).Ymd = CStr(rowUriDen.Item("START_YMD")) Then
                                    '交換で出荷し、その日に交換後の商品を入庫した場合
                                    bln2 = True
                                End If

                                '表示内容が"<---"の条件を編集
                                If m_kikanList(lngIdx).Ymd = CStr(rowUriDen.Item("KOKAN_YMD_MAE")) Then
                                    bln6 = True
                                End If

                                '表示内容が"--->"の条件を編集
                                If (CStr(rowUriDen.Item("HENK_YMD")).Trim = "" And m_kikanList(lngIdx).Ymd >= CStr(rowUriDen.Item("START_YMD"))) Or
                                (m_kikanList(lngIdx).Ymd <= CStr(rowUriDen.Item("HENK_YMD")) And m_kikanList(lngIdx).Ymd >= CStr(rowUriDen.Item("START_YMD"))) Then
                                    bln3 = True
                                End If

                                '返却日の条件を編集
                                If m_kikanList(lngIdx).Ymd = CStr(rowUriDen.Item("HENK_YMD")) Then
                                    bln4 = True
                                End If
                            End If
                    End Select

                    If bln1 = True Then
                        ' A background already set means an earlier slip covered this day, so the
                        ' overlap is shown red. A DATA_SYU matching none of the listed kinds
                        ' leaves the cell uncolored but still tagged.
                        If _itemSheet.Cells(PI_spdIdx, DEN_COLIDX + lngIdx).BackColor <> Color.Empty Then
                            _itemSheet.Cells(PI_spdIdx, DEN_COLIDX + lngIdx).BackColor = Color.Red
                        Else
                            Select Case CStr(rowUriDen.Item("DATA_SYU"))
                                Case "見積"
                                    _itemSheet.Cells(PI_spdIdx, DEN_COLIDX + lngIdx).BackColor = m_colorMitumori
                                Case "予約"
                                    _itemSheet.Cells(PI_spdIdx, DEN_COLIDX + lngIdx).BackColor = m_colorJyuYoyaku
                                Case "受注残"
                                    _itemSheet.Cells(PI_spdIdx, DEN_COLIDX + lngIdx).BackColor = m_colorJyuZan
                                Case "出荷済"
                                    _itemSheet.Cells(PI_spdIdx, DEN_COLIDX + lngIdx).BackColor = m_colorJyuSumi
                                Case "交換済"
                                    _itemSheet.Cells(PI_spdIdx, DEN_COLIDX + lngIdx).BackColor = m_colorKokan
                                Case "返却済"
                                    _itemSheet.Cells(PI_spdIdx, DEN_COLIDX + lngIdx).BackColor = m_colorHenSumi
                                Case "修理予", "修理中", "ﾒﾝﾃ中", "修理済"
                                    _itemSheet.Cells(PI_spdIdx, DEN_COLIDX + lngIdx).BackColor = m_colorSyuri
                            End Select
                        End If

                        '商品明細の行追加し、タグが存在していれば付随している売上伝票番号を取得できるようにする
                        _itemSheet.Cells(PI_spdIdx, DEN_COLIDX + lngIdx).Tag = CStr(rowUriDen.Item("DATA_SYU")) & "_" & CInt(rowUriDen.Item("DATA_NO"))
                    End If

                    '--------------------------------------------------------------------------------------------------------------------------
                    '商品明細の行追加するとき配達から返却までの期間の表示内容を編集する
                    If bln3 = True Then
                        Dim strText As String
                        ' Text priority is both ends "<-->", then exchange-after "<-x " / "-x  ",
                        ' then exchange-before " x->" / "  x-", then start "<---", then return
                        ' "--->", and otherwise the plain bar "----".
                        If bln2 = True And bln4 = True Then
                            strText = "<-->"
                        ElseIf bln5 = True Then
                            If bln2 = True Then
                                strText = "<-x "
                            Else
                                strText = "-x  "
                            End If
                        ElseIf bln6 = True Then
                            If bln4 = True Then
                                strText = " x->"
                            Else
                                strText = "  x-"
                            End If
                        ElseIf bln2 = True Then
                            strText = "<---"
                        ElseIf bln4 = True Then
                            strText = "--->"
                        Else
                            strText = "----"
                        End If
                        _itemSheet.Cells(PI_spdIdx, DEN_COLIDX + lngIdx).Text = strText
                    End If

                Next
            Next

            nFncRtn = 0

            '-------------- 共通終了処理 ↓---------------------------
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf _
                   & st.GetMethod().ReflectedType.ToString() & vbCrLf _
                   & st.GetMethod().Name
        Finally
            '------------- エラーならばメッセージを表示
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "貸出機材確認表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        '-------------- 共通終了処理 ↑---------------------------

        Return nFncRtn

    End Function

    ''' <summary>
    ''' 画面モードの変更
    ''' </summary>
    ''' <param name="PI_Mode"></param>
    ''' <remarks></remarks>
    Private Sub SubChangeMode(PI_Mode As MyMode)

        ' InitErr hides pnl1 and disables F5 to F11. Init shows pnl1, hides the detail panel,
        ' focuses txtHinCd and disables the same keys. Hyoji shows the detail panel, focuses
        ' spdMain and enables only F10.
        Dim strMsg As String = ""

        Try

            Select Case PI_Mode
                Case MyMode.InitErr '警告終了時
                    pnl1.Visible = False

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case MyMode.Init '初期表示時
                    pnl1.Visible = True

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                    Me.ActiveControl = txtHinCd
                    PanelDetail.Visible = False

                Case MyMode.Hyoji '表示時
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                    PanelDetail.Visible = True

                    Me.ActiveControl = spdMain

                Case Else
                    ' For an unknown mode, only this message is produced. The line below still
                    ' runs, so m_mode records the unknown value.
                    strMsg = "入力パラメータが不正です。" & vbCrLf & "PI_Mode = " & PI_Mode & "  SubChangeModeプロシージャ"
            End Select

            m_mode = PI_Mode

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf _
                   & st.GetMethod().ReflectedType.ToString() & vbCrLf _
                   & st.GetMethod().Name
        Finally
            '------------- エラーならばメッセージを表示
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "貸出機材確認表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        '-------------- 共通終了処理 ↑---------------------------


    End Sub

    Private Sub spdDenpyo_CellDoubleClick(sender As Object, e As CellClickEventArgs) Handles spdDenpyo.CellDoubleClick

        'HWND
        Dim lngHWND As IntPtr
        ' The slip sheet uses two rows per slip. Kind and number are read from the even upper row,
        ' so a click on row 7 reads row 6. Header clicks are ignored.
        Dim strMsg As String = ""
        Try
            If e.ColumnHeader Then Exit Sub
            Dim nRow As Integer
            If e.Row Mod 2 = 0 Then
                nRow = e.Row
            Else
                nRow = e.Row - 1
            End If

            Dim strPGID As String
            Dim strExeName As String
            Dim strPGTitle As String

            ' The slip kind picks the program, and each branch checks its own permission first.
            ' Without permission the handler leaves silently.
            Select Case _slipSheet.Cells(nRow, enmColDen.DenpyoSyurui).Text
                Case "修理予", "修理中", "ﾒﾝﾃ中", "修理済"
                    If FK01_Kengen_CanUse(_permissionKindSyu) = False Then Exit Sub
                    strPGID = C_SYU_PGID
                    strExeName = C_SYU_EXENAME
                    strPGTitle = "修理入力"

                Case "返却済"
                    If FK01_Kengen_CanUse(m_nKyokaKbn_Uri) = False Then Exit Sub
                    strPGID = C_URI_PGID
                    strExeName = C_URI_EXENAME
                    strPGTitle = "売上入力"

                Case Else
                    If FK01_Kengen_CanUse(_orderPermission) = False Then Exit Sub
                    strPGID = C_JYU_PGID
                    strExeName = C_JYU_EXENAME
                    strPGTitle = "受注入力"
            End Select

            Dim nDenNo As Integer = CInt(_slipSheet.Cells(nRow, enmColDen.DataNo).Value)
            ' A zero slip number leaves before the form is disabled.
            If nDenNo = 0 Then Exit Sub

            ' Finally re-enables the form and restores the cursor on every exit, including each
            ' Exit Sub below.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            ' The launched program receives seven space-separated arguments: company, input user,
            ' terminal, terminal name, "0", "即時修正", and the slip number last.
            Dim strParm = gstrKaiCd & " " & gstrInpMan & " " & gstrTanmatu & " " & gstrTanmatuName & " " & "0" & " " & "即時修正" & " " & nDenNo
            Dim nFncRtn As Integer

            ' A result of 15 means this program is already displayed, and the user is asked to
            ' close it first. A negative result leaves, and any strMsg it set is shown by Finally.
            nFncRtn = FK01_FncCheckHyojiPG(strPGID, lngHWND, strMsg)
            If nFncRtn < 0 Then
                Exit Sub
            ElseIf nFncRtn = 15 Then
                MessageBox.Show(strPGTitle & "は表示中です。先に閉じてください", "貸出機材確認表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            Dim strPGName As String = ""
            Dim strPGID_Block As String = ""
            ' A positive result means another terminal is running strPGName. The text built here
            ' is shown by Finally.
            nFncRtn = FK01_FncEntry_PGID((strPGID), strPGID_Block, strPGName, strMsg, False)
            If nFncRtn <> 0 Then
                If nFncRtn > 0 Then
                    strMsg = "他の端末で 『" & strPGName & "』 が起動されているため、" & vbCrLf _
                           & "この端末で 『" & strPGTitle & "』 を起動することはできません。"
                End If
                Exit Sub
            End If
            'アプリケーションの実行
            Dim prc As Process = System.Diagnostics.Process.Start(strExeName, strParm)
            If prc Is Nothing Then
                strMsg = "プログラムの起動に失敗しました。" & vbCrLf & strMsg
                Exit Sub
            End If
            prc.Dispose()
            ' Polls every 100 ms until the launched program's window row appears (result 0). After
            ' 51 polls returning 15, about five seconds, it gives up without a message. Any other
            ' result has already shown ReadPgHandle's own box, so strMsg is cleared to avoid a
            ' duplicate.
            Dim nCount As Integer = 0
            Do
                '0.1秒間待つ
                Thread.Sleep(100)
                nFncRtn = ReadPgHandle(strPGID, strMsg)
                Select Case nFncRtn
                    Case 0
                        Exit Do
                    Case 15
                        nCount += 1
                        If nCount <= 50 Then
                            Continue Do
                        Else
                            Exit Do
                        End If
                    Case Else
                        strMsg = ""
                        Exit Sub
                End Select
            Loop

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf _
                   & st.GetMethod().ReflectedType.ToString() & vbCrLf _
                   & st.GetMethod().Name
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            '------------- エラーならばメッセージを表示
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "貸出機材確認表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 起動中のPGのHWNDを取得する
    ''' </summary>
    ''' <param name="PI_PgId">プログラムID</param>
    ''' <param name="PO_ErrMsg">[OUT] エラーメッセージ</param>
    ''' <returns>0:対象レコードあり,15:対象レコードなし,負数:エラー</returns>
    ''' <remarks></remarks>
    Private Function ReadPgHandle(ByVal PI_PgId As String,
                                     ByRef PO_ErrMsg As String) As Integer

        ' Looks for a C14_ACTIVE_PG row with a non-zero HWND for this program ID, terminal and
        ' company. Only the row's presence matters; the HWND value is not read.
        Dim rs As DataSet = Nothing
        ReadPgHandle = -255
        Try

            PO_ErrMsg = ""
            PI_PgId = Trim(PI_PgId)

            PO_ErrMsg = ""

            'パラメータチェック
            If PI_PgId = "" Then
                PO_ErrMsg = "プログラムIDが指定されていません。"
                Exit Try
            End If
            'SQL生成
            Dim strSQL As String = ""
            strSQL = ""
            strSQL = strSQL & "SELECT HWND FROM C14_ACTIVE_PG "
            strSQL = strSQL & " WHERE"
            strSQL = strSQL & "   HWND <> 0 AND "
            ' Single quotes are doubled so each value stays inside its SQL string literal.
            strSQL = strSQL & "   PG_ID = '" & Replace(PI_PgId, "'", "''") & "' AND "
            strSQL = strSQL & "   TANID = '" & Replace(gstrTanmatu, "'", "''") & "' AND "
            strSQL = strSQL & "   KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

            rs = New DataSet

            'SQL発行
            Dim errcode As Com01Def.Com01Err = gcnnMain.ExecuteAdapter(strSQL, rs, "")
            ' A negative code returns -255 with a message. Com01Err.Inv returns 15, which the
            ' caller treats as "not yet registered" and polls again.
            If errcode < 0 Then
                PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。"
                Exit Try
            End If
            If errcode = Com01Def.Com01Err.Inv Then
                ReadPgHandle = 15
                Exit Try
            End If

            ReadPgHandle = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                   & st.GetMethod().ReflectedType.ToString() & vbCrLf _
                   & st.GetMethod().Name
        Finally

            '------------- エラーならばメッセージを表示
            If PO_ErrMsg <> "" Then
                ' Errors are shown here, inside this function, so callers clear PO_ErrMsg rather
                ' than showing it again.
                MessageBox.Show(PO_ErrMsg, "貸出機材確認表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Function

    ''' <summary>
    ''' Empty overrides of the base form's key handlers, so pressing F5, F6, F8 or F9 does nothing
    ''' on this form. SubChangeMode keeps these keys out of use in every mode.
    ''' </summary>
    Protected Overrides Sub SubF5Syori()

    End Sub

    ''' <summary>
    ''' Left empty, like the other overrides here: F6 has no action on this form.
    ''' </summary>
    Protected Overrides Sub SubF6Syori()

    End Sub

    ''' <summary>
    ''' Left empty: F8 has no action on this form.
    ''' </summary>
    Protected Overrides Sub SubF8Syori()

    End Sub

    ''' <summary>
    ''' Left empty: F9 has no action on this form.
    ''' </summary>
    Protected Overrides Sub SubF9Syori()

    End Sub

End Class
