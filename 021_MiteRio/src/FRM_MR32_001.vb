''' <summary>
''' Shows the change history of one customer code as a vertical grid of fields, one history record
''' at a time. A code in txtCd (entered with Enter, the display button or a lookup pick) goes to
''' ShowData, which fills m_ds through MDL_MR32_001.GetData, keeps the Main and Sub tables, and
''' jumps to the last record through MoveRecord. MoveRecord holds the read position in m_rowIdx and
''' fills the grid from three rows: the current history row, its after-change row from Sub, and the
''' record before it. It also highlights differences, updates the counter and prev/next buttons, and
''' switches to Show mode. SubChangeMode moves the screen between InitErr, Init and Show. Window
''' state, size, position and three column widths are read from the program ini file on Load and
''' written back on FormClosing.
''' </summary>
Public Class FRM_MR32_001
    Inherits FRM_COM01_001

    '定数
    Private Const C_STYLENAME_TEXT As String = "styText"          'Spreadのスタイル名
    ''' <summary>
    ''' Both style names are registered on spd1 in SetSpdDefine, and a failure to add either one
    ''' makes the constructor abort the form.
    ''' </summary>
    Private Const C_STYLENAME_INTEGER As String = "styNum"          'Spreadのスタイル名

    'メンバ変数
    Private m_ds As DataSet = New DataSet 'データセット
    ''' <summary>
    ''' Zero-based index into m_dtMain.Rows, changed only by MoveRecord. The counter shows it plus
    ''' one, so index 2 of 5 rows reads "  3/  5".
    ''' </summary>
    Private m_rowIdx As Integer             '現在の読取位置
    ''' <summary>
    ''' One history record per row, read through LOG_FL, NEW_CNTER and the column names held in the
    ''' grid's FieldNm cells. ShowData sets it only when table 0 has rows; until then the prev/next
    ''' buttons stay disabled, so MoveRecord cannot reach it through them.
    ''' </summary>
    Private m_dtMain As DataTable           'データテーブル(履歴表)
    ''' <summary>
    ''' Rows are found by CNTER equal to a history row's NEW_CNTER and give the state after that
    ''' change.
    ''' </summary>
    Private m_dtSub As DataTable            'データテーブル(マスタ)
    ''' <summary>
    ''' Last value passed to SubChangeMode, stored even when the value falls into its Case Else.
    ''' </summary>
    Private m_mode As MyMode            '画面スタイル

    ''' <summary>
    ''' InitErr hides the main panel, Init shows the header but hides the grid, and Show only makes
    ''' the grid visible.
    ''' </summary>
    Private Enum MyMode
        InitErr = 0
        Init
        Show
    End Enum
    '列定数
    Private Enum enmCol
        ''' <summary>
        ''' Column indexes of spd1_Sheet1. FieldNm holds the data column each row reads and FieldKm
        ''' the item name copied into the row header; SetSpdDefine hides both.
        ''' </summary>
        FieldNm = 0
        FieldKm
        MainVal
        AftVal
        Setumei
    End Enum
    '読取位置
    Private Enum enmRec
        ''' <summary>
        ''' MoveRecord treats every value other than PrevRec, NextRec and TopRec as EndRec through
        ''' its Case Else.
        ''' </summary>
        TopRec = 0
        EndRec
        PrevRec
        NextRec
    End Enum

    '-----------------------------------------------------------------------------------
    '   機能      :コンストラクタ
    '   返り値    :なし
    '   機能説明  :
    '   備考      :
    '-----------------------------------------------------------------------------------
    Public Sub New()
        ' Exception text gathered here makes Finally show a message and set Abort, so the caller
        ' can tell construction failed.
        Dim strErrInfo As String = ""
        ' この呼び出しはデザイナで必要です。
        InitializeComponent()
        ' Runs after InitializeComponent, so every designer control and the sheet's designer rows
        ' already exist.
        Try

            'タイトル表示
            Me.Text = lblFrmTitle.Text

            ' Docking is laid out from the back of the z-order, so sending the foot and title
            ' panels back lets them claim their edges first, and pnl1 then fills what remains.
            pnlFoot.SendToBack()     '下部パネル最背面へ
            pnlTitle.SendToBack()    'フォーム制御パネル最背面へ
            pnl1.Dock = DockStyle.Fill 'メインパネル

            'spd初期設定
            spd1.Dock = DockStyle.Fill
            ' SetSpdDefine has already shown any message it collected. Leaving here skips the
            ' header clearing and initial focus below, and Abort keeps the form from running.
            If SetSpdDefine() <> 0 Then
                Me.DialogResult = DialogResult.Abort
                Exit Sub
            End If

            '画面クリア
            txtCd.Text = ""
            ' Clears the header of the record display, so it starts empty before any search.
            lblLogFl.Text = ""
            lblInpman.Text = ""
            txtUpdTime.Text = ""
            ' Uses the same width-3 padding that MoveRecord uses for the counter.
            lblCounter.Text = "  0/  0"
            ' Both navigation buttons start disabled and only MoveRecord enables them, after a
            ' code has been loaded.
            btnAfter.Enabled = False
            btnPrev.Enabled = False

            'フォーカス調整
            spd1_Sheet1.SetActiveCell(0, enmCol.MainVal)
            ' Scrolls the grid so the first value cell is in view once it is shown.
            spd1.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)

        Catch ex As Exception
            ' A frame built with StackFrame(True) describes the current method, so the message
            ' names this type and method rather than the code that threw.
            Dim st As New StackTrace(New StackFrame(True))
            strErrInfo = ex.Message + vbCrLf + vbCrLf +
                         st.GetFrame(0).GetMethod.ReflectedType.ToString + vbCrLf +
                         st.GetFrame(0).GetMethod.Name
        Finally
            If strErrInfo <> "" Then
                MessageBox.Show(strErrInfo, "得意先履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = DialogResult.Abort
            End If
        End Try
    End Sub

    '-----------------------------------------------------------------------------------
    '   機能      :画面初期処理
    '   返り値    :なし
    '   機能説明  :
    '   備考      :
    '-----------------------------------------------------------------------------------
    Private Sub FRM_MR32_001_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Stays empty unless the Catch fills it, or unless the active-program call itself leaves
        ' text in it.
        Dim strErrInfo As String = ""
        ' Reused for each ini read. A key that is missing or returns empty leaves that setting at
        ' its designer value.
        Dim strWk As String = ""
        Try
            ' A negative result leaves Load before the layout restore and before Init mode, so the
            ' code box never receives the Init focus.
            If FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, strErrInfo) < 0 Then
                Exit Sub
            End If

            'ショートカットキー設定（共通部分はFRM_COM01_001.Designerで設定)
            CtlDef.SetShortcuts(Me, GcShortcut1, New String() {"txtCd"}, True)

            '★ウィンドウサイズ読込
            If Com05_IniGet(FK01.gstrMyPgIniFullPath,
                            Me.Name,
                            "WindowState",
                            strWk) = 0 _
        And strWk <> "" Then
                'ウィンドウ状態
                If strWk = CStr(FormWindowState.Maximized) Then
                    ' The state is stored as its integer text, so a saved "2" matches Maximized
                    ' here and "1" matches Minimized. In those two states the saved size and
                    ' position are not applied.
                    Me.WindowState = FormWindowState.Maximized
                ElseIf strWk = CStr(FormWindowState.Minimized) Then
                    'なにもしない
                Else
                    '通常時のみ、サイズ・位置を適用する
                    If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", strWk) = 0 And strWk <> "" Then
                        ' CInt throws on text that is not numeric. The Catch then shows a message,
                        ' and the remaining reads and the switch to Init mode are skipped.
                        Me.Width = CInt(strWk)
                    End If
                    If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", strWk) = 0 And strWk <> "" Then
                        Me.Height = CInt(strWk)
                    End If
                    If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", strWk) = 0 And strWk <> "" Then
                        Me.Top = CInt(strWk)
                    End If
                    If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", strWk) = 0 And strWk <> "" Then
                        Me.Left = CInt(strWk)
                    End If
                End If

                're-3 列幅を適用
                If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "ColWidthMain", strWk) = 0 And strWk <> "" Then
                    ' Column widths are applied for every saved state, including Minimized, but
                    ' only when the WindowState key itself was found.
                    spd1_Sheet1.Columns(enmCol.MainVal).Width = CInt(strWk)
                End If
                If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "ColWidthSub", strWk) = 0 And strWk <> "" Then
                    spd1_Sheet1.Columns(enmCol.AftVal).Width = CInt(strWk)
                End If
                If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "ColWidthSetumei", strWk) = 0 And strWk <> "" Then
                    spd1_Sheet1.Columns(enmCol.Setumei).Width = CInt(strWk)
                End If
            End If

            ' Runs last so the focus set by Init mode lands on txtCd after all layout changes are
            ' done.
            SubChangeMode(MyMode.Init)
        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(True))
            strErrInfo = ex.Message + vbCrLf + vbCrLf +
                         st.GetFrame(0).GetMethod.ReflectedType.ToString + vbCrLf +
                         st.GetFrame(0).GetMethod.Name
        Finally
            If strErrInfo <> "" Then
                MessageBox.Show(strErrInfo, "得意先履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub
    '-----------------------------------------------------------------------------------
    '   機能      :画面終了時イベント処理
    '   返り値    :なし
    '   機能説明  :
    '   備考      :
    '-----------------------------------------------------------------------------------
    Private Sub FRM_MR32_001_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        '-----------------------------
        'ログ出力
        '-----------------------------
        FK01.FK01_WriteOpeLog("終了", "")
        ' Every setting is written on each close, whatever state the form is in, so the next Load
        ' sees the most recent layout.
        With Me
            '★ウィンドウ位置保存
            Com05_IniSet(FK01.gstrMyPgIniFullPath, .Name, "WindowState", CStr(CInt(.WindowState)))
            Com05_IniSet(FK01.gstrMyPgIniFullPath, .Name, "GamenWidth", CStr(Me.Width))
            Com05_IniSet(FK01.gstrMyPgIniFullPath, .Name, "GamenHeight", CStr(Me.Height))
            Com05_IniSet(FK01.gstrMyPgIniFullPath, .Name, "GamenTop", CStr(Me.Top))
            Com05_IniSet(FK01.gstrMyPgIniFullPath, .Name, "GamenLeft", CStr(Me.Left))

            're-3 列幅を保存
            Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "ColWidthMain", CStr(spd1_Sheet1.Columns(enmCol.MainVal).Width))
            ' The three keys match the ones Load reads, so changing a name here requires the same
            ' change in Load.
            Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "ColWidthSub", CStr(spd1_Sheet1.Columns(enmCol.AftVal).Width))
            Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "ColWidthSetumei", CStr(spd1_Sheet1.Columns(enmCol.Setumei).Width))
        End With
    End Sub

    '-----------------------------------------------------------------------------------
    '   機能      :画面キーダウン処理
    '   返り値    :なし
    '   機能説明  :
    '   備考      :
    '-----------------------------------------------------------------------------------
    Private Sub FRM_MR32_001_KeyDown(ByVal sender As Object,
                                     ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        'ドロップダウン中は抜ける
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) Then
            ' While a custom dropdown is open, keys belong to that control, so the form ignores
            ' them.
            Exit Sub
        End If

        ' The form is disabled during loading, so keys that arrive then are dropped.
        If Me.Enabled = False Then
            Exit Sub
        End If

        Select Case e.KeyCode
            Case Keys.Enter
                ' The Enter branch has no cases, so Enter passes through unchanged; txtCd handles
                ' its own Enter in txtCd_KeyDown.
                Select Case Me.ActiveControl.Name

                    Case Else

                End Select
        End Select

    End Sub

    '-----------------------------------------------------------------------------------
    '   機能      :スプレッドの定義を行う。
    '   返り値    :　0  ：正常終了
    '   機能説明  : 
    '   備考      :
    '-----------------------------------------------------------------------------------
    Private Function SetSpdDefine() As Integer
        Dim strErrInfo As String = "" ''エラー情報 
        ' Keeps -255 unless every step succeeds. Both a style failure and an exception return it,
        ' and the constructor then aborts.
        Dim intRtn As Integer = -255 ''戻り値 
        Dim intRow As Integer                   'スプレッドの処理対象行


        Try
            'スプレッド初期化
            spd1.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Never  'シートタブ表示しない
            ' Focus display and input map are set through the shared SpdComm helpers before the
            ' styles are added.
            SpdComm.SetFocusIndicator(spd1)
            SpdComm.ChangeInputmap(spd1)
            spd1.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None
            spd1.ActiveSheet.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
            spd1.TextTipPolicy = FarPoint.Win.Spread.TextTipPolicy.Floating             'テキストチップを表示
            With spd1
                With spd1.ActiveSheet.Models.Selection
                    ' One cell at a time can be selected, and SelectionBlockOptions None stops
                    ' block selection.
                    .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
                    .SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell
                End With

                .ActiveSheet.OperationMode = FarPoint.Win.Spread.OperationMode.Normal

                'スタイル定義

                If SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT, strErrInfo, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Left, FarPoint.Win.Spread.CellVerticalAlignment.Center, "") <> 0 Then
                    ' GoTo out of the Try still runs Finally, so any text the style helper left in
                    ' strErrInfo is shown before returning -255.
                    GoTo ExitProc
                End If
                If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_INTEGER, 0, 0, 999999999, True, strErrInfo, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                    GoTo ExitProc
                End If


                '行ヘッダーに項目名を表示
                With spd1_Sheet1
                    ' Loops over the rows defined on the sheet, so this label setup covers
                    ' whatever fields the designer lists. The same rows are the ones MoveRecord
                    ' fills.
                    For intRow = 0 To .RowCount - 1
                        .RowHeader.Cells(intRow, 0).Text = .Cells(intRow, enmCol.FieldKm).Text
                    Next
                End With

                'フィールド名、項目名は表示しない
                spd1_Sheet1.Columns(enmCol.FieldNm).Visible = False
                ' Hidden columns keep their text, and MoveRecord still reads FieldNm from them for
                ' every row.
                spd1_Sheet1.Columns(enmCol.FieldKm).Visible = False

                '説明欄は入力不可
                spd1_Sheet1.Columns(enmCol.Setumei).BackColor = CtlDef.lockedBackColor

            End With

            ' Reached only when both styles were added and no exception occurred.
            intRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(True)) '例外が発生したメソッド 
            strErrInfo = ex.Message + vbCrLf + vbCrLf + st.GetFrame(0).GetMethod.ReflectedType.ToString + vbCrLf + st.GetFrame(0).GetMethod.Name

        Finally
            If strErrInfo <> "" Then
                MessageBox.Show(strErrInfo, "得意先履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
ExitProc:
        Return intRtn
    End Function
    '-----------------------------------------------------------------------------------
    '   機能      :画面表示モードを変更する
    '   返り値    :なし
    '   機能説明  :
    '   備考      :
    '-----------------------------------------------------------------------------------
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)

        Dim strErrInfo As String = ""

        Try
            ' Each mode sets only the controls it lists, so anything it leaves alone keeps the
            ' state from the previous mode.
            Select Case PI_Mode
                Case MyMode.InitErr
                    pnl1.Visible = False

                    ' F5 to F11 are set out of use in both InitErr and Init. Show does not touch
                    ' them, so they stay out of use while a record is displayed.
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case MyMode.Init
                    pnl1.Visible = True
                    pnlHd.Visible = True
                    spd1.Visible = False

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                    ' Puts the cursor in the customer code box ready for input.
                    Me.ActiveControl = txtCd

                Case MyMode.Show

                    ' Only the grid is shown here; MoveRecord has already filled the labels,
                    ' counter and buttons before calling it.
                    spd1.Visible = True
                Case Else
                    ' Can be reached only by a value cast from outside the enum. The message is
                    ' shown in Finally, but m_mode is still set to that value.
                    strErrInfo = "入力パラメータが不正です。PI_Mode = " & PI_Mode
            End Select

            m_mode = PI_Mode

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(True))
            strErrInfo = ex.Message + vbCrLf + vbCrLf +
                         st.GetFrame(0).GetMethod.ReflectedType.ToString + vbCrLf +
                         st.GetFrame(0).GetMethod.Name
        Finally
            If strErrInfo <> "" Then
                MessageBox.Show(strErrInfo, "得意先履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
    '-----------------------------------------------------------------------------------
    '   機能      :一覧表示処理
    '   返り値    :0:成功, 1:失敗, 9:エラー
    '   機能説明  :
    '   備考      :非同期開始
    '-----------------------------------------------------------------------------------
    Private Function FncShowItiran() As Integer

        ' Returns 0 once the background worker has started, with the form still disabled and the
        ' progress display running.
        Dim strErrInfo As String = ""
        Dim intRtn As Integer = -255
        Try
            '画面をロック
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()

            'スプレッド初期化
            spd1_Sheet1.RowCount = 0
            '再表示を要求
            bgWorkerHyoji.RunWorkerAsync()

            intRtn = 0
        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(True))
            strErrInfo = ex.Message + vbCrLf + vbCrLf +
                         st.GetFrame(0).GetMethod.ReflectedType.ToString + vbCrLf +
                         st.GetFrame(0).GetMethod.Name
            ' These undo the lock only on failure. After that, Finally switches to InitErr, which
            ' hides pnl1.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
        Finally
            If strErrInfo <> "" Then
                MessageBox.Show(strErrInfo, "得意先履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Call SubChangeMode(MyMode.InitErr)
            End If
        End Try
        Return intRtn
    End Function

    '-----------------------------------------------------------------------------------
    '   機能      :F5ボタン押下時処理
    '   返り値    :なし
    '   機能説明  :
    '   備考      :
    '-----------------------------------------------------------------------------------
    Protected Overrides Sub SubF5Syori()
    End Sub

    '-----------------------------------------------------------------------------------
    '   機能      :F6ボタン押下時処理
    '   返り値    :なし
    '   機能説明  :
    '   備考      :
    '-----------------------------------------------------------------------------------
    Protected Overrides Sub SubF6Syori()
        ' Finally always re-enables the form, resets the cursor and stops the progress display,
        ' whether or not an exception occurred.
        Dim strErrInfo As String = ""

        Try

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(True))
            strErrInfo = ex.Message + vbCrLf + vbCrLf +
                         st.GetFrame(0).GetMethod.ReflectedType.ToString + vbCrLf +
                         st.GetFrame(0).GetMethod.Name

        Finally

            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()

            If strErrInfo <> "" Then
                MessageBox.Show(strErrInfo, "得意先履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '-----------------------------------------------------------------------------------
    '   機能      :F7ボタン押下時処理
    '   返り値    :なし
    '   機能説明  :
    '   備考      :
    '-----------------------------------------------------------------------------------
    Protected Overrides Sub SubF7Syori()
    End Sub

    '-----------------------------------------------------------------------------------
    '   機能      :F8ボタン押下時処理
    '   返り値    :なし
    '   機能説明  :
    '   備考      :
    '-----------------------------------------------------------------------------------
    Protected Overrides Sub SubF8Syori()
    End Sub

    '-----------------------------------------------------------------------------------
    '   機能      :F9ボタン押下時処理
    '   返り値    :なし
    '   機能説明  :
    '   備考      :
    '-----------------------------------------------------------------------------------
    Protected Overrides Sub SubF9Syori()
    End Sub

    '-----------------------------------------------------------------------------------
    '   機能      :F10ボタン押下時処理
    '   返り値    :なし
    '   機能説明  :
    '   備考      :
    '-----------------------------------------------------------------------------------
    Protected Overrides Sub SubF10Syori()
    End Sub

    '-----------------------------------------------------------------------------------
    '   機能      :F11ボタン押下時処理
    '   返り値    :なし
    '   機能説明  :
    '   備考      :
    '-----------------------------------------------------------------------------------
    Protected Overrides Sub SubF11Syori()
    End Sub
    '-----------------------------------------------------------------------------------
    '   機能      :表示クリック時処理
    '   返り値    :なし
    '   機能説明  :
    '   備考      :
    '-----------------------------------------------------------------------------------
    Private Sub btnHyoji_Click(sender As Object, e As EventArgs) Handles btnHyoji.Click
        Dim strErrInfo As String = ""
        Try
            ' With a code present, ShowData loads it. With a blank code, the lookup opens through
            ' a simulated Space key, and a chosen code then reaches ShowData through
            ' txtCd_SansyoSelected.
            If txtCd.Text <> "" Then
                ShowData()
            Else
                '未入力の場合は参照を表示する
                txtCd.ShowSansyo(New KeyEventArgs(Keys.Space))
            End If

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(True))
            strErrInfo = ex.Message + vbCrLf + vbCrLf +
                         st.GetFrame(0).GetMethod.ReflectedType.ToString + vbCrLf +
                         st.GetFrame(0).GetMethod.Name
        Finally

            ' Repeats the unlock that ShowData already does, so the form is usable again even when
            ' ShowData was not called.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
            If strErrInfo <> "" Then
                MessageBox.Show(strErrInfo, "得意先履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
    '-----------------------------------------------------------------------------------
    '   機能      :データ表示
    '   返り値    :なし
    '   機能説明  :
    '   備考      :
    '-----------------------------------------------------------------------------------
    Private Sub ShowData()
        Dim strErrInfo As String = ""
        Try
            ' The log entry is written before the fetch, so a code with no history, or a failed
            ' fetch, is still logged.
            FK01.FK01_WriteOpeLog("表示", "得意先コード: " & txtCd.Text)

            ' A negative result leaves without touching the screen. Finally still unlocks the form
            ' and shows strErrInfo if it holds text.
            If MDL_MR32_001.GetData(txtCd.Text, m_ds, strErrInfo) < 0 Then
                Exit Sub
            End If
            '取得件数チェック
            If m_ds.Tables(0).Rows.Count = 0 Then
                '履歴がない場合メッセージを表示
                lblLogFl.Text = ""
                ' With no history rows, the header is cleared, the grid hidden and both buttons
                ' disabled. m_dtMain and m_dtSub keep any earlier tables, but the disabled buttons
                ' stop navigation into them.
                lblInpman.Text = ""
                txtUpdTime.Text = ""
                lblCounter.Text = "  0 /   0"
                btnAfter.Enabled = False
                btnPrev.Enabled = False
                spd1.Visible = False
                MessageBox.Show("変更履歴はありませんでした", "得意先履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.ActiveControl = txtCd
                txtCd.SelectAll()
                Exit Sub
            End If

            'データテーブル設定
            m_dtMain = m_ds.Tables("Main")
            ' The row check above reads Tables(0), while the display reads the tables named Main
            ' and Sub. After this, MoveRecord with EndRec shows the newest row, for example index
            ' 11 of 12 rows.
            m_dtSub = m_ds.Tables("Sub")

            '最終レコードへ
            MoveRecord(enmRec.EndRec)

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(True))
            strErrInfo = ex.Message + vbCrLf + vbCrLf +
                         st.GetFrame(0).GetMethod.ReflectedType.ToString + vbCrLf +
                         st.GetFrame(0).GetMethod.Name
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
            If strErrInfo <> "" Then
                MessageBox.Show(strErrInfo, "得意先履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
    '-----------------------------------------------------------------------------------
    '   機能      :レコード移動
    '   返り値    :なし
    '   機能説明  :
    '   備考      :
    '-----------------------------------------------------------------------------------
    Private Sub MoveRecord(PI_iti As enmRec)
        ' Works out the new position first, then fills the grid from the current, after-change and
        ' previous rows, then updates the counter, input person, update time and buttons. An
        ' exception at any step leaves the screen partly updated and shows a message.
        Dim strErrInfo As String = ""
        Try
            Dim intRow As Integer           'int    spread行数カウント
            Dim dr As DataRow               'DataRow 履歴dr
            Dim drSub As DataRow            'DataRowマスタdr
            Dim drBefore As DataRow         '変更前
            Dim strFieldNm As String

            '読取位置
            Select Case PI_iti
                ' At the first record, PrevRec only disables the button and returns, and the
                ' display is not redrawn.
                Case enmRec.PrevRec
                    If m_rowIdx <> 0 Then
                        m_rowIdx -= 1
                    Else
                        btnPrev.Enabled = False
                        Exit Sub
                    End If
                Case enmRec.NextRec
                    ' At the last record, NextRec only disables its button and returns, without
                    ' redrawing.
                    If m_rowIdx <> m_dtMain.Rows.Count - 1 Then
                        m_rowIdx += 1
                    Else
                        btnAfter.Enabled = False
                        Exit Sub
                    End If
                Case enmRec.TopRec
                    If m_dtMain.Rows.Count <> 0 Then
                        m_rowIdx = 0
                    Else
                        Exit Sub
                    End If
                Case Else
                    ' With 5 rows this sets index 4, and the counter later reads "  5/  5".
                    If m_dtMain.Rows.Count <> 0 Then
                        m_rowIdx = m_dtMain.Rows.Count - 1
                    Else
                        Exit Sub
                    End If
            End Select

            '対象レコード
            dr = m_dtMain.Rows(m_rowIdx)
            'データ表示
            '    区分
            Dim LogFl As MstDef.defLogFl
            ' A LOG_FL value outside the three cases below leaves the label text, colour and
            ' column settings from the previously shown record.
            LogFl = CType(dr("LOG_FL"), MstDef.defLogFl)
            Select Case LogFl
                Case MstDef.defLogFl.Add
                    lblLogFl.Text = "新規"
                    lblLogFl.ForeColor = Color.Blue
                    spd1_Sheet1.Columns(enmCol.AftVal).Visible = False
                    ' The after-change column is shown only for change records. New and delete
                    ' records have no second state to show.
                    spd1_Sheet1.Columns(enmCol.MainVal).Label = "新規登録"
                Case MstDef.defLogFl.UpdBefore
                    lblLogFl.Text = "変更"
                    lblLogFl.ForeColor = Color.Green
                    spd1_Sheet1.Columns(enmCol.AftVal).Visible = True
                    spd1_Sheet1.Columns(enmCol.MainVal).Label = "変更前"
                Case MstDef.defLogFl.Del
                    lblLogFl.Text = "削除"
                    lblLogFl.ForeColor = Color.Red
                    spd1_Sheet1.Columns(enmCol.AftVal).Visible = False
                    spd1_Sheet1.Columns(enmCol.MainVal).Label = "削除内容"
            End Select

            '更新後データを取得
            drSub = Nothing
            ' The choice depends on the label text set just above. For a change with NEW_CNTER 12
            ' this selects CNTER = 12 and takes the first match. With no match drSub stays
            ' Nothing, and the AftVal cells keep their earlier text and colours.
            If lblLogFl.Text = "変更" Then
                Dim drs() As DataRow
                drs = m_dtSub.Select("CNTER = " & CInt(dr("NEW_CNTER")))
                If drs.Length > 0 Then
                    drSub = drs(0)
                End If
            End If

            '最終レコード以外,更新後データが存在すれば、変更前データを取得
            drBefore = Nothing
            ' The previous row is used only for change and delete records that are not at index 0.
            ' When that row is itself a change, its Sub row replaces it, so the comparison is
            ' against the state that was in force just before this record. Example: rows [new,
            ' change with NEW_CNTER 7, delete] at index 2 compare against Sub CNTER 7.
            If (m_rowIdx <> 0) AndAlso (lblLogFl.Text = "変更" Or lblLogFl.Text = "削除") Then
                Dim drs() As DataRow
                drBefore = m_dtMain.Rows(m_rowIdx - 1)

                Dim LogFlB As MstDef.defLogFl
                LogFlB = CType(drBefore("LOG_FL"), MstDef.defLogFl)
                Select Case LogFlB
                    Case MstDef.defLogFl.UpdBefore
                        '    永続データの存在する履歴
                        '        現在状態
                        drs = m_dtSub.Select("CNTER = " & CInt(drBefore("NEW_CNTER")))
                        If drs.Length > 0 Then
                            drBefore = drs(0)
                        End If
                End Select
            End If


            ' Each grid row names its data column in FieldNm. A name that is missing from the rows
            ' throws, and the Catch reports it.
            For intRow = 0 To spd1_Sheet1.RowCount - 1
                strFieldNm = spd1_Sheet1.Cells(intRow, enmCol.FieldNm).Text
                spd1_Sheet1.Cells(intRow, enmCol.MainVal).Text = dr(strFieldNm).ToString

                '変更前データを表示
                If strFieldNm = "EIG_TNT_CD" Then
                    ' Two code fields also show a name in parentheses, for example "0123 (name)".
                    ' The comparisons below use only the raw code values.
                    spd1_Sheet1.Cells(intRow, enmCol.MainVal).Text = dr(strFieldNm).ToString + " (" + dr("EIG_TNT_NM").ToString + ")"
                ElseIf strFieldNm = "SOUSAI_SIRSK_CD" Then
                    spd1_Sheet1.Cells(intRow, enmCol.MainVal).Text = dr(strFieldNm).ToString + " (" + dr("SIRSK_RM").ToString + ")"
                Else
                    spd1_Sheet1.Cells(intRow, enmCol.MainVal).Text = dr(strFieldNm).ToString
                End If

                '変更後データを表示
                If Not (drSub Is Nothing) Then
                    '参照先がある場合
                    If strFieldNm = "EIG_TNT_CD" Then
                        spd1_Sheet1.Cells(intRow, enmCol.AftVal).Text = drSub(strFieldNm).ToString + " (" + drSub("EIG_TNT_NM").ToString + ")"
                    ElseIf strFieldNm = "SOUSAI_SIRSK_CD" Then
                        spd1_Sheet1.Cells(intRow, enmCol.AftVal).Text = drSub(strFieldNm).ToString + " (" + drSub("SIRSK_RM").ToString + ")"
                    Else
                        spd1_Sheet1.Cells(intRow, enmCol.AftVal).Text = drSub(strFieldNm).ToString
                    End If

                    ' Values are compared as text, so DBNull and an empty string count as equal
                    ' and leave the cell unhighlighted.
                    If dr(strFieldNm).ToString <> drSub(strFieldNm).ToString Then
                        '変更前後データが異なる場合、ハイライト
                        spd1_Sheet1.Cells(intRow, enmCol.AftVal).BackColor = Color.MistyRose
                        spd1_Sheet1.Cells(intRow, enmCol.AftVal).ForeColor = Color.Red
                    Else
                        '変更前後データが同値の場合、ハイライト解除
                        spd1_Sheet1.Cells(intRow, enmCol.AftVal).BackColor = Color.White
                        spd1_Sheet1.Cells(intRow, enmCol.AftVal).ForeColor = Color.Black
                    End If

                End If

                ' New records, records at index 0, and records whose previous row was not used all
                ' get the plain white/black colours in MainVal.
                If Not (drBefore Is Nothing) Then
                    '前レコードと異なる場合、ハイライト
                    If dr(strFieldNm).ToString <> drBefore(strFieldNm).ToString Then
                        spd1_Sheet1.Cells(intRow, enmCol.MainVal).BackColor = Color.LightCyan
                        spd1_Sheet1.Cells(intRow, enmCol.MainVal).ForeColor = Color.Blue
                    Else
                        spd1_Sheet1.Cells(intRow, enmCol.MainVal).BackColor = Color.White
                        spd1_Sheet1.Cells(intRow, enmCol.MainVal).ForeColor = Color.Black
                    End If
                Else
                    spd1_Sheet1.Cells(intRow, enmCol.MainVal).BackColor = Color.White
                    spd1_Sheet1.Cells(intRow, enmCol.MainVal).ForeColor = Color.Black
                End If
            Next

            'Counter
            lblCounter.Text = String.Format("{0,3}", m_rowIdx + 1) & "/" + String.Format("{0,3}", m_dtMain.Rows.Count)

            ' For a change record, the input person and time come from its after-change Sub row.
            ' Every other record uses its own row. The Date cast throws on a null MNT_YMD, and the
            ' Catch reports it.
            If CInt(dr("LOG_FL")) = MstDef.defLogFl.UpdBefore Then
                '変更レコード
                If Not (drSub Is Nothing) Then
                    lblInpman.Text = drSub("INP_NM").ToString
                    txtUpdTime.Text = CType(drSub("MNT_YMD"), Date).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                Else
                    lblInpman.Text = ""
                    txtUpdTime.Text = ""
                End If
            Else
                '登録レコード
                lblInpman.Text = dr("INP_NM").ToString
                txtUpdTime.Text = CType(dr("MNT_YMD"), Date).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            End If

            ' Both buttons are worked out again after each successful move, so they match the new
            ' position at either end.
            If m_rowIdx = 0 Then
                btnPrev.Enabled = False
            Else
                btnPrev.Enabled = True
            End If
            If m_rowIdx = m_dtMain.Rows.Count - 1 Then
                btnAfter.Enabled = False
            Else
                btnAfter.Enabled = True
            End If

            ' Switching to Show makes the grid visible, and the focus logic in Finally then sends
            ' the cursor to it.
            SubChangeMode(MyMode.Show)

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(True))
            strErrInfo = ex.Message + vbCrLf + vbCrLf +
                         st.GetFrame(0).GetMethod.ReflectedType.ToString + vbCrLf +
                         st.GetFrame(0).GetMethod.Name
        Finally
            If strErrInfo <> "" Then
                MessageBox.Show(strErrInfo, "得意先履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' Runs even after an error. The grid takes focus when it is visible; otherwise the
            ' code box takes focus with its text selected for re-entry.
            If spd1.Visible Then
                Me.ActiveControl = spd1
            Else
                Me.ActiveControl = txtCd
                txtCd.SelectAll()
            End If

        End Try
    End Sub

    '-----------------------------------------------------------------------------------
    '   機能      :参照キーダウンイベント
    '   返り値    :なし
    '   機能説明  : 
    '   備考      :
    '-----------------------------------------------------------------------------------
    Private Sub txtCd_KeyDown(sender As Object, e As KeyEventArgs) Handles txtCd.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Marks Enter as handled in every case, so a blank code does nothing on Enter instead
            ' of passing the key on.
            e.Handled = True
            If txtCd.Text <> "" Then
                Me.ShowData()
            End If
        End If
    End Sub

    '-----------------------------------------------------------------------------------
    '   機能      :参照選択後イベント
    '   返り値    :なし
    '   機能説明  : 
    '   備考      :
    '-----------------------------------------------------------------------------------
    Private Sub txtCd_SansyoSelected(ByRef sender As Object, Cd As String) Handles txtCd.SansyoSelected
        ' Loads the chosen code as if it had been typed. A selection that leaves the text blank
        ' loads nothing.
        If txtCd.Text <> "" Then
            Me.ShowData()
        End If
    End Sub

    Private Sub btnAfter_Click(sender As Object, e As EventArgs) Handles btnAfter.Click
        ' At the last record, MoveRecord only disables this button and returns.
        MoveRecord(enmRec.NextRec)
    End Sub

    Private Sub btnPrev_Click(sender As Object, e As EventArgs) Handles btnPrev.Click
        ' At the first record, MoveRecord only disables this button and returns.
        MoveRecord(enmRec.PrevRec)
    End Sub
End Class
