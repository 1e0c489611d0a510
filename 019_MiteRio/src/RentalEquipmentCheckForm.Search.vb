' Runs the search side of a rental equipment check screen: it saves window layout and checkbox
' states on close, maps F1 to search, configures the item sheet and the slip sheet, and fills the
' item sheet from the search results. A search goes through btnSearch_Click, then FncErrCheck for
' input validation, then GetHinYoteiData, which copies the inputs into m_Joken and calls GetData,
' then ShowData, which builds one column per entry of m_kikanList and adds rows from HinTable with
' their m_dtUri and m_dtUriKin rows. m_frmSyori is shared progress state: btnSearch_Click creates
' it before the other steps call SetBarValue, CountUp and CancelClicked on it, and it closes it
' afterwards. The functions return -255 until they finish and 0 on success, and each shows its own
' message box, so callers only test for a negative result.
Partial Public Class RentalEquipmentCheckForm
    Inherits BaseCheckForm

#Region " メンバ変数 "

#End Region

#Region "フォームイベント"

    ''' <summary>
    ''' Logs the end of the operation, then writes each setting under a section named after the
    ''' form; every value is stored as text, so WindowState is written as its numeric enum value and
    ''' the checkboxes as "1" or "0".
    ''' </summary>
    Private Sub FRM_LG03_001_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'ログ書込(終了)
        AppGlobals.FK01_WriteOpeLog("終了", "")

        'iniに今回起動時の情報を記録
        Com05_IniSet(AppGlobals.gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(Me.WindowState))                       'フォームの状態（最大化,通常時）
        ' Width, height and position are read from the live form, so they are whatever size the
        ' form has at closing time; the window state is kept as a separate key.
        Com05_IniSet(AppGlobals.gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))                               '通常時の画面幅
        Com05_IniSet(AppGlobals.gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))                             '画面高さ
        Com05_IniSet(AppGlobals.gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))                                   '画面上端座標
        Com05_IniSet(AppGlobals.gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))                                 '画面左端座標
        ' Saving the hidden-columns checkbox, which ShowData reads through m_Joken.IsDisplayed to
        ' show or hide columns.
        If HiddenDisplayCheck.Checked = True Then                                                                           '非表示項目
            Com05_IniSet(AppGlobals.gstrMyPgIniFullPath, Me.Name, "Hihyoji", "1")
        Else
            Com05_IniSet(AppGlobals.gstrMyPgIniFullPath, Me.Name, "Hihyoji", "0")
        End If
        If chkKihonKin.Checked = True Then                                                                          '基本情報
            Com05_IniSet(AppGlobals.gstrMyPgIniFullPath, Me.Name, "KihonKin", "1")
        Else
            Com05_IniSet(AppGlobals.gstrMyPgIniFullPath, Me.Name, "KihonKin", "0")
        End If
        If chkHosyoKin.Checked = True Then                                                                         '補償金額
            Com05_IniSet(AppGlobals.gstrMyPgIniFullPath, Me.Name, "HosyoKin", "1")
        Else
            Com05_IniSet(AppGlobals.gstrMyPgIniFullPath, Me.Name, "HosyoKin", "0")
        End If
        ' The slip panel height is saved with the other layout values under the same section.
        Com05_IniSet(AppGlobals.gstrMyPgIniFullPath, Me.Name, "DenpyoHeight", CStr(pnlDenpyo.Height))

        'セッティング情報書込み
        WriteIni()

    End Sub

    Private Sub FRM_LG03_001_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Ignores keys while the active custom control has its dropdown open, so F1 there does not
        ' start a search, and while the form is disabled, which btnSearch_Click does during a
        ' search so a second F1 cannot start another one.
        If GetCustomControlIsDroppedDown(Me.ActiveControl) = True Then Exit Sub
        If Me.Enabled = False Then Exit Sub

        Select Case e.KeyCode


            Case Keys.F1

                ' Marks the key as handled and calls the search handler directly with Nothing
                ' arguments; btnSearch_Click never reads sender or e.
                e.Handled = True
                btnSearch_Click(Nothing, Nothing)


        End Select

    End Sub
#End Region

#Region "スプレッドの初期設定 "

    ''' <summary>
    ''' Spread初期設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Function SetSpdDefine_Hin() As Integer
        Dim strErrInfo As String = ""
        ' Stays -255 unless every step below succeeds; a style helper returning non-zero exits
        ' early with the failure value.
        SetSpdDefine_Hin = -255

        Try
            'スプレッド情報設定
            _itemSheet = Me.spdMain.ActiveSheet

            ' Locked cells show the normal arrow cursor instead of the sheet's locked-cell cursor.
            Me.spdMain.SetCursor(FarPoint.Win.Spread.CursorType.LockedCell, Cursors.Default)

            ' The item sheet uses a default row height of 10, while the slip sheet uses 16.
            _itemSheet.Rows.Default.Height = 10
            Me.spdMain.TabStripPlacement = FarPoint.Win.Spread.TabStripPlacement.Bottom

            SpdComm.SetFocusIndicator(Me.spdMain)
            SpdComm.ChangeInputmap(Me.spdMain, New System.Windows.Forms.Keys() {})

            '参照演算子を「Excel(A1)」に設定
            _itemSheet.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1

            '行単位選択
            _itemSheet.Models.Selection.SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Row

            'シート保護の解除 
            _itemSheet.OperationMode = FarPoint.Win.Spread.OperationMode.Normal

            'ロック設定、行・列ヘッダー非表示
            _itemSheet.RowHeader.Visible = False

            'スタイルの定義追加
            If SpdComm.AddNamedStyle_Text(Me.spdMain, C_STYLENAME_TEXT, strErrInfo, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Left, FarPoint.Win.Spread.CellVerticalAlignment.Center, "") <> 0 Then Exit Function
            ' The three text styles differ only in horizontal alignment; strErrInfo is passed to
            ' each helper and is shown in Finally if it is not empty.
            If SpdComm.AddNamedStyle_Text(Me.spdMain, C_STYLENAME_TEXT_RIGHT, strErrInfo, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, "") <> 0 Then Exit Function
            If SpdComm.AddNamedStyle_Text(Me.spdMain, C_STYLENAME_TEXT_CENTER, strErrInfo, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Center, FarPoint.Win.Spread.CellVerticalAlignment.Center, "") <> 0 Then Exit Function

            ' Quantity style: decimal places come from gKetaSUR_SYOSU_DISP, with -9999999 and
            ' 9999999 as bounds; the amount style below has 0 decimals and bounds of eleven nines.
            If SpdComm.AddNamedStyle_Currency(Me.spdMain, C_STYLENAME_SUR, AppGlobals.gKetaSUR_SYOSU_DISP, -9999999, 9999999, True, strErrInfo, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then Exit Function

            If SpdComm.AddNamedStyle_Currency(Me.spdMain, C_STYLENAME_KIN, 0, -99999999999, 99999999999, True, strErrInfo, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then Exit Function

            ' Row 0 of the KanriNo column header gets its caption from gstrKIKAKU_TITLE.
            spdMain.ActiveSheet.ColumnHeader.Cells(0, enmColHin.KanriNo).Text = gstrKIKAKU_TITLE

            SetSpdDefine_Hin = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the method running this Catch, so the message names
            ' this method and not the place inside the library where the exception was thrown.
            Dim T As New System.Diagnostics.StackTrace()
            Dim f As System.Diagnostics.StackFrame = T.GetFrame(0)

            strErrInfo = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
                         f.GetMethod.ReflectedType.ToString & ControlChars.CrLf & _
                         f.GetMethod.Name
        Finally
            ' One exit point for messages: it covers both a filled strErrInfo from a style helper
            ' and the text built from an exception.
            If strErrInfo <> "" Then MessageBox.Show(strErrInfo, "貸出機材確認表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Function
    ''' <summary>
    ''' Spread初期設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Function SetSpdDefine_Den() As Integer
        Dim strErrInfo As String = ""
        ' Same pattern as SetSpdDefine_Hin: -255 until all setup steps finish.
        SetSpdDefine_Den = -255

        Try
            'スプレッド情報設定
            _slipSheet = Me.spdDenpyo.ActiveSheet

            Me.spdDenpyo.SetCursor(FarPoint.Win.Spread.CursorType.LockedCell, Cursors.Default)
            _slipSheet.Rows.Default.Height = 16
            Me.spdDenpyo.TabStripPlacement = FarPoint.Win.Spread.TabStripPlacement.Bottom

            SpdComm.SetFocusIndicator(Me.spdDenpyo)
            SpdComm.ChangeInputmap(Me.spdDenpyo, New System.Windows.Forms.Keys() {})

            '参照演算子を「Excel(A1)」に設定
            _slipSheet.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1

            '行単位選択
            With _slipSheet.Models.Selection
                ' Unlike the item sheet, the slip sheet also limits selection to a single row at a
                ' time.
                .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
                .SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Row
            End With

            'シート保護の解除 
            _slipSheet.OperationMode = FarPoint.Win.Spread.OperationMode.Normal

            'ロック設定、行・列ヘッダー非表示
            _slipSheet.RowHeader.Visible = False

            'スタイルの定義追加
            If SpdComm.AddNamedStyle_Text(Me.spdDenpyo, C_STYLENAME_TEXT, strErrInfo, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Left, FarPoint.Win.Spread.CellVerticalAlignment.Center, "") <> 0 Then Exit Function
            If SpdComm.AddNamedStyle_Text(Me.spdDenpyo, C_STYLENAME_TEXT_RIGHT, strErrInfo, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, "") <> 0 Then Exit Function
            If SpdComm.AddNamedStyle_Text(Me.spdDenpyo, C_STYLENAME_TEXT_CENTER, strErrInfo, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Center, FarPoint.Win.Spread.CellVerticalAlignment.Center, "") <> 0 Then Exit Function

            ' Only the quantity style is registered on the slip sheet; it gets no amount style.
            If SpdComm.AddNamedStyle_Currency(Me.spdDenpyo, C_STYLENAME_SUR, AppGlobals.gKetaSUR_SYOSU_DISP, -9999999, 9999999, True, strErrInfo, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then Exit Function


            With _slipSheet
                ' Hidden columns keep their cell values in the sheet model; they are only left out
                ' of the display.
                .Columns(enmColDen.DataNo).Visible = False 'Key
                .Columns(enmColDen.EndYmd).Visible = False 'DtlKey
            End With

            SetSpdDefine_Den = 0

        Catch ex As Exception
            Dim T As New System.Diagnostics.StackTrace()
            Dim f As System.Diagnostics.StackFrame = T.GetFrame(0)

            strErrInfo = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
                         f.GetMethod.ReflectedType.ToString & ControlChars.CrLf & _
                         f.GetMethod.Name
        Finally
            If strErrInfo <> "" Then MessageBox.Show(strErrInfo, "貸出機材確認表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Function

#End Region

#Region "画面ボタン"


    Private Sub btnSyosai_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSyosai.Click
        Dim strErrInfo As String = ""

        Dim frmJyoken As FRM_LG03_002 = Nothing
        Try
            'NV表示
            frmJyoken = New FRM_LG03_002
            ' The search runs again only when the condition dialog closes with OK; any other
            ' result leaves the current grid as it is.
            If frmJyoken.ShowDialog(Me) <> System.Windows.Forms.DialogResult.OK Then Exit Try
            btnSearch_Click(Nothing, Nothing)

        Catch ex As Exception
            Dim T As New System.Diagnostics.StackTrace()
            Dim f As System.Diagnostics.StackFrame = T.GetFrame(0)

            strErrInfo = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
                         f.GetMethod.ReflectedType.ToString & ControlChars.CrLf & _
                         f.GetMethod.Name
            ' Re-enables the form in case the search called above left it disabled when the
            ' exception was raised.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
        Finally
            If strErrInfo <> "" Then MessageBox.Show(strErrInfo, "貸出機材確認表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' The dialog is disposed whether it closed normally or an exception occurred.
            If frmJyoken IsNot Nothing Then
                frmJyoken.Dispose()
                frmJyoken = Nothing
            End If
        End Try
    End Sub
    Private Sub btnSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Dim strErrInfo As String = ""
        Dim frmPara As Form
        Dim lngHWND As IntPtr

        Try
            '***ログ書込(検索)
            AppGlobals.FK01_WriteOpeLog("検索", _
                                   "期間: " & txtKikanFr.Text.Trim & "～" & _
                                   txtKikanTo.Text.Trim & ", " & _
                                   "在籍倉庫コード: " & _
                                   txtSoukoCd.Text.Trim & ", " & _
                                   "商品コード: " & _
                                   txtHinCd.Text.Trim)

            ' Disabling the form blocks input during the search; the Finally block turns it back
            ' on along every path.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            ' FncErrCheck shows its own message and clears it, so strErrInfo stays empty here and
            ' nothing is shown twice.
            If FncErrCheck() < 0 Then Exit Try


            PanelDetail.Visible = False

            frmPara = Me
            ' The progress form gets two stage labels, one for fetching and one for display;
            ' GetHinYoteiData uses stage 0 and ShowData uses stage 1.
            m_frmSyori = New FRM_COM09_001(frmPara, True, New String() {"データ取得中", "データ表示中"})

            m_frmSyori.SetBarValue(1, 0, 0)
            ' A failure here has already been shown by GetHinYoteiData, so the method simply
            ' exits.
            If GetHinYoteiData() < 0 Then Exit Try


            ' With no product rows, ShowData is not called, so the item sheet keeps the rows from
            ' the previous search while the zero-result message is shown.
            If HinTable.Rows.Count < 1 Then
                strErrInfo = "集計結果は０件でした。"
                Exit Try
            End If

            ' The bar is set up with the product row count, which matches ShowData's one
            ' CountUp(1) per product row.
            m_frmSyori.SetBarValue(HinTable.Rows.Count, 0, 0)


            If ShowData() < 0 Then Exit Try

            PanelDetail.Visible = False

            m_frmSyori.CountUp(1)        '画面を更新
            ' DoEvents lets the progress form process a pending cancel click before CancelClicked
            ' is checked.
            System.Windows.Forms.Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                strErrInfo = "処理を中止しました。"
                Exit Try
            End If

            ' Making column 1 and then column 0 active, and scrolling to each, moves the view to
            ' the top-left and leaves cell (0,0) active.
            spdMain.ActiveSheet.SetActiveCell(0, 1)
            spdMain.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Top, FarPoint.Win.Spread.HorizontalPosition.Left)
            spdMain.ActiveSheet.SetActiveCell(0, 0)
            spdMain.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)

            ShowDenpyoData(0, 0, 0)

            '最前面にする
            lngHWND = Me.Handle
            ' If this call puts text into strErrInfo, the search still finishes and the text is
            ' shown by Finally.
            AppGlobals.FK01_FncToTopGamen(lngHWND, strErrInfo)


            ' Clearing m_frmSyori on the success path means the cleanup in Finally skips the
            ' progress form.
            m_frmSyori.Close()
            m_frmSyori = Nothing

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            '画面の表示モードを変更
            SubChangeMode(MyMode.Hyoji)

        Catch ex As Exception
            Dim T As New System.Diagnostics.StackTrace()
            Dim f As System.Diagnostics.StackFrame = T.GetFrame(0)

            strErrInfo = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
                         f.GetMethod.ReflectedType.ToString & ControlChars.CrLf & _
                         f.GetMethod.Name
        Finally
            Try
                ' On early exits the progress form is still open, so it is closed here after the
                ' main form is brought back to the front; a throwaway error string and the empty
                ' Catch keep cleanup problems from replacing or adding to the main message.
                If m_frmSyori IsNot Nothing Then
                    '最前面にする
                    lngHWND = Me.Handle
                    Dim srWk As String = ""
                    AppGlobals.FK01_FncToTopGamen(lngHWND, srWk)

                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try


            Me.Enabled = True
            Me.Cursor = Cursors.Default
            ' The message is shown after the form is enabled again, so the user can deal with the
            ' screen once the box closes.
            If strErrInfo <> "" Then MessageBox.Show(strErrInfo, "貸出機材確認表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

#End Region

#Region "内部関数"

    ''' <summary>
    ''' 入力チェック
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function FncErrCheck() As Integer
        Dim strErrInfo As String = ""
        ' Returns -255 for both invalid input and exceptions; 0 only when every check passes.
        FncErrCheck = -255

        Try
            ' The period check only runs when both ends are filled in. The values are compared as
            ' text, so the order is only right when both use the same fixed-width format.
            If Trim(txtKikanFr.Text) <> "" And Trim(txtKikanTo.Text) <> "" Then
                If txtKikanFr.Text > txtKikanTo.Text Then
                    Me.ActiveControl = txtKikanTo
                    strErrInfo = "期間の範囲指定が不正です"
                    GoTo ErrMsg
                End If
            End If

            '商品コード
            If txtHinCd.Text <> "" Then
                ' The product code is checked only when one is entered; after CdCheck, a product
                ' whose usrHin.TANPIN_FL is False is rejected.
                txtHinCd.CdCheck()
                If (txtHinCd.usrHin.TANPIN_FL = False) Then
                    Me.ActiveControl = txtHinCd
                    strErrInfo = "単品管理する商品を指定してください"
                    GoTo ErrMsg
                End If
            End If

            FncErrCheck = 0
            Exit Try

' Shared error path: it re-enables the form itself because the caller exits at once, shows the
' message, then clears strErrInfo so Finally does not show it again; the return value stays -255.
ErrMsg:
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            MessageBox.Show(strErrInfo, "貸出機材確認表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            strErrInfo = ""

        Catch ex As Exception
            Dim T As New System.Diagnostics.StackTrace()
            Dim f As System.Diagnostics.StackFrame = T.GetFrame(0)

            strErrInfo = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
                         f.GetMethod.ReflectedType.ToString & ControlChars.CrLf & _
                         f.GetMethod.Name
        Finally
            If strErrInfo <> "" Then MessageBox.Show(strErrInfo, "貸出機材確認表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Function


    ''' <summary>
    ''' サーバーからデータ抽出
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetHinYoteiData() As Integer
        Dim strErrInfo As String = ""

        GetHinYoteiData = -255

        Try

            '取得情報の設定
            m_Joken.SetKikanFr(txtKikanFr.Text.Trim)
            m_Joken.SetKikanTo(txtKikanTo.Text.Trim)
            m_Joken.ProductCode = Trim(txtHinCd.Text)
            m_Joken.ProductBannerCode1 = Trim(txtHinBnrCd1.Text)
            m_Joken.ProductBannerCode2 = Trim(txtHinBnrCd2.Text)
            m_Joken.SoukoCd_Zaiseki = Trim(txtSoukoCd.Text)
            m_Joken.OrderNoFrom = OrderNoFromBox.Text
            m_Joken.OrderNoTo = OrderNoToBox.Text
            m_Joken.IsDisplayed = HiddenDisplayCheck.Checked
            m_Joken.blnKihonKin = chkKihonKin.Checked
            m_Joken.blnHosyoKin = chkHosyoKin.Checked

            'NV抽出
            m_frmSyori.SetBarValue(1, 0, 0)
            ' GetData reports its failure through strErrInfo, which Finally then shows.
            If GetData(strErrInfo) < 0 Then Exit Try

            ' Progress stage 0 covers fetching; a cancel detected here returns -255 with the
            ' cancel message.
            m_frmSyori.CountUp(0)        '画面を更新
            System.Windows.Forms.Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                strErrInfo = "処理を中止しました。"
                Exit Try
            End If

            GetHinYoteiData = 0

        Catch ex As Exception
            Dim T As New System.Diagnostics.StackTrace()
            Dim f As System.Diagnostics.StackFrame = T.GetFrame(0)

            strErrInfo = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
                         f.GetMethod.ReflectedType.ToString & ControlChars.CrLf & _
                         f.GetMethod.Name
        Finally
            If strErrInfo <> "" Then MessageBox.Show(strErrInfo, "貸出機材確認表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Function


    ''' <summary>
    ''' 抽出データを画面に表示
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ShowData() As Integer
        Dim strErrInfo As String = ""

        ShowData = -255

        Dim lstYou_H As New System.Collections.Generic.List(Of Integer)                     '日
        Dim lstYou_D As New System.Collections.Generic.List(Of Integer)                     '土
        Dim intShisanCnt As Integer

        Try
            ' Counted as 7 fixed columns plus one column per period entry.
            intShisanCnt = 7 + m_kikanList.Count

            With _itemSheet
                ' Clears all rows, removes every column after index 7, then inserts one column per
                ' period entry at index 8, so column i+8 belongs to m_kikanList(i); for example,
                ' 30 entries give columns 8 to 37.
                .RowCount = 0

                If .Columns.Count > 8 Then .Columns.Remove(8, .Columns.Count - 8)
                .Columns.Add(8, m_kikanList.Count)

                .Columns(8, intShisanCnt).Width = 30

                ' The columns addressed by Columns(4, 7) are shown only when the hidden-columns
                ' option was checked at search time.
                If m_Joken.IsDisplayed Then
                    .Columns(4, 7).Visible = True

                Else
                    .Columns(4, 7).Visible = False

                End If

                For i As Integer = 0 To m_kikanList.Count - 1
                    '1行目
                    If m_kikanList(i).ColSpan <> -1 Then
                        .ColumnHeader.Cells(0, i + 8).ColumnSpan = CInt(m_kikanList(i).ColSpan)
                        If m_kikanList(i).ColSpan > 1 Then
                            .ColumnHeader.Cells(0, i + 8).Text = m_kikanList(i).dateYmd.ToString("yyyy年MM月", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                        Else
                            .ColumnHeader.Cells(0, i + 8).Text = m_kikanList(i).dateYmd.ToString("MM月", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                        End If
                    End If

                    '2行目
                    .ColumnHeader.Cells(1, i + 8).Text = m_kikanList(i).dateYmd.ToString("dd")
                    '3行目
                    .ColumnHeader.Cells(2, i + 8).Text = m_kikanList(i).WeekdayName
                    ' Sunday headers are red and Saturday headers blue; their column indexes are
                    ' also saved for the column borders drawn below.
                    Select Case m_kikanList(i).WeekdayName
                        Case Is = "日"
                            .ColumnHeader.Cells(2, i + 8).ForeColor = Color.Red

                        Case Is = "土"
                            .ColumnHeader.Cells(2, i + 8).ForeColor = Color.Blue

                    End Select

                    If m_kikanList(i).WeekdayName = "日" Then
                        lstYou_H.Add(i + 8)
                    ElseIf m_kikanList(i).WeekdayName = "土" Then
                        lstYou_D.Add(i + 8)
                    End If
                Next

                .RowHeader.Visible = False

                For i As Integer = 0 To HinTable.Rows.Count - 1
                    ' KIKAKU takes its value from the KANRI_NO field and is matched against the
                    ' KIKAKU column of m_dtUri.
                    Dim HIN_CD = HinTable.Rows(i)("HIN_CD").ToString
                    Dim KIKAKU = HinTable.Rows(i)("KANRI_NO").ToString

                    Dim dr As DataRow()
                    Dim drUriKin As DataRow()
                    ' Single quotes are doubled because the values go into a DataTable.Select
                    ' filter; for example, a code O'B becomes 'O''B'. The matching rows are sorted
                    ' by HAIT_YMD and then HAIT_TIME.
                    dr = m_dtUri.Select("HIN_CD = '" & HIN_CD.Replace("'", "''") & "' AND KIKAKU = '" & KIKAKU.Replace("'", "''") & "'", "HAIT_YMD ASC, HAIT_TIME ASC ")

                    ' m_dtUriKin is searched only when the hidden columns are shown; otherwise
                    ' SpdAddRow receives Nothing for those rows.
                    If m_Joken.IsDisplayed Then
                        drUriKin = m_dtUriKin.Select("HIN_CD = '" & HIN_CD.Replace("'", "''") & "' AND KIKAKU = '" & KIKAKU.Replace("'", "''") & "'", "HIN_CD ASC ")

                    Else
                        drUriKin = Nothing

                    End If


                    ' No message is added here when SpdAddRow fails; the function exits with -255.
                    If SpdAddRow(HinTable.Rows(i), dr, drUriKin) < 0 Then Exit Try

                    m_frmSyori.CountUp(1)        '画面を更新
                    System.Windows.Forms.Application.DoEvents()
                    If m_frmSyori.CancelClicked = True Then
                        strErrInfo = "処理を中止しました。"
                        Exit Try
                    End If
                Next


                ' Adds a thin gray line inside the range made of column 0 across all rows.
                Dim cRange As FarPoint.Win.Spread.Model.CellRange
                cRange = New FarPoint.Win.Spread.Model.CellRange(0, 0, .Rows.Count, 1)
                .SetInsideBorder(cRange, New FarPoint.Win.ComplexBorder(New FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.ThinLine, Color.Gray), Nothing, Nothing, Nothing))

                ' Each Sunday column gets a red line on its first border side over all rows, and
                ' each Saturday column gets a blue one, using the indexes gathered in the header
                ' loop.
                For i As Integer = 0 To lstYou_H.Count - 1
                    cRange = New FarPoint.Win.Spread.Model.CellRange(0, lstYou_H.Item(i), .RowCount, 1)
                    Dim sideWk As FarPoint.Win.ComplexBorderSide
                    sideWk = New FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.ThinLine, Color.Red)
                    .SetOutlineBorder(cRange, New FarPoint.Win.ComplexBorder(sideWk, Nothing, Nothing, Nothing))
                Next

                For i As Integer = 0 To lstYou_D.Count - 1
                    cRange = New FarPoint.Win.Spread.Model.CellRange(0, lstYou_D.Item(i), .RowCount, 1)
                    Dim sideWk As FarPoint.Win.ComplexBorderSide
                    sideWk = New FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.ThinLine, Color.Blue)
                    .SetOutlineBorder(cRange, New FarPoint.Win.ComplexBorder(sideWk, Nothing, Nothing, Nothing))
                Next

                ' Rows 0, 2, 4 and so on each get a black line on the second border side across
                ' every column, which marks off each pair of rows.
                For i As Integer = 0 To .Rows.Count - 1 Step 2
                    cRange = New FarPoint.Win.Spread.Model.CellRange(i, 0, 1, .ColumnCount)
                    Dim sideWk As FarPoint.Win.ComplexBorderSide
                    sideWk = New FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.ThinLine, Color.Black)
                    .SetOutlineBorder(cRange, New FarPoint.Win.ComplexBorder(Nothing, sideWk, Nothing, Nothing))
                Next

            End With

            ShowData = 0

        Catch ex As Exception
            Dim T As New System.Diagnostics.StackTrace()
            Dim f As System.Diagnostics.StackFrame = T.GetFrame(0)

            strErrInfo = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
                         f.GetMethod.ReflectedType.ToString & ControlChars.CrLf & _
                         f.GetMethod.Name
        Finally
            If strErrInfo <> "" Then MessageBox.Show(strErrInfo, "貸出機材確認表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Function


#End Region

End Class
