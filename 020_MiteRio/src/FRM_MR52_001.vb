' Shows the change history of one product code, one log record at a time, in a grid whose rows are
' the record's fields. On Load, the window layout and column widths saved at closing are read
' back, and the form starts in Init mode. Entering a code, pressing the display button or picking
' from the lookup all lead to ShowData. ShowData fills m_ds through MDL_MR52_001.GetData, keeps
' its Main and Sub tables, and jumps to the last record. MoveRecord then draws the record at
' m_rowIdx, pairs a change record with its after-state from Sub, highlights fields that differ,
' and sets the counter and the Prev/Next buttons. SetSpdDefine runs in the constructor and hides
' the accounting-software rows that the option settings exclude.
Option Explicit On
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports GrapeCity.Win.Editors
''' <summary>
'''   商品履歴照会 - 商品履歴照会
''' </summary>
Public Class FRM_MR52_001

    '''===========================================================================
    ''' <summary>メニュー呼出し時のモード</summary>
    ''' <remarks></remarks>
    ''' <history>
    ''' <para>2021.06.00</para></history>
    '''===========================================================================
    Private Enum MyMode
        '初期表示時エラー ---------------------------------------------------------
        InitErr = 0

        '初期状態 -----------------------------------------------------------------
        Init

        '表示中 -------------------------------------------------------------------
        Show
    End Enum

    '''===========================================================================
    ''' <summary>スプレッド列定義</summary>
    ''' <remarks></remarks>
    ''' <history>
    ''' <para>2021.06.00</para></history>
    '''===========================================================================
    Private Enum enmCol
        ''' <summary>
        ''' Column 0 holds the data column name each grid row reads. MoveRecord uses this text as
        ''' the key into the Main and Sub rows, so every value here must match a column of those
        ''' tables.
        ''' </summary>
        FieldNm = 0     '0:フィールド名
        ''' <summary>
        ''' Column 1 holds the row caption. SetSpdDefine copies it into the row header and then
        ''' hides both column 0 and column 1.
        ''' </summary>
        FieldKm = 1     '1:項目名
        ''' <summary>
        ''' This column's header is relabelled by MoveRecord to match the operation of the shown
        ''' record: new registration, before change, or deleted content.
        ''' </summary>
        MainVal         '2:Mainから取得した内容
        ''' <summary>
        ''' This column is visible only for a change record. It is filled from the Sub row whose
        ''' CNTER equals the record's NEW_CNTER.
        ''' </summary>
        AftVal          '3:Subから取得した内容
        ''' <summary>
        ''' MoveRecord never writes this column, so its text is whatever the sheet already holds.
        ''' SetSpdDefine gives it the locked background colour.
        ''' </summary>
        Setumei         '4:説明
    End Enum

    '''===========================================================================
    ''' <summary>レコード移動定義</summary>
    ''' <remarks></remarks>
    ''' <history>
    ''' <para>2021.06.00</para></history>
    '''===========================================================================
    Private Enum enmRec
        ''' <summary>
        ''' MoveRecord's Select handles PrevRec, NextRec and TopRec explicitly. Every other value,
        ''' including EndRec, falls into Case Else and moves to the last row.
        ''' </summary>
        TopRec      'レコード先頭への移動
        EndRec      'レコード最後への移動
        PrevRec     '前レコードへ移動
        NextRec     '次レコードへ移動
    End Enum

    '''=========================================================================
    ''' <summary>スプレッド定数 - Cell Style Name - Text Box</summary>
    '''=========================================================================
    Private Const C_STYLENAME_TEXT As String = "styText"

    '''=========================================================================
    ''' <summary>スプレッド定数 - Cell Style Name - 数値</summary>
    '''=========================================================================
    Private Const C_STYLENAME_INTEGER As String = "styNum"

    ''' <summary>
    ''' GetData refills this on every lookup. ShowData reads its first table for the empty check and
    ''' the tables named Main and Sub for display.
    ''' </summary>
    Private m_ds As New DataSet
    ''' <summary>
    ''' Zero-based position of the shown row in m_dtMain. The counter shows it plus one. Prev is
    ''' enabled only when it is above 0, and Next only when it is below Count - 1.
    ''' </summary>
    Private m_rowIdx As Integer
    ''' <summary>
    ''' One row per log entry. Its LOG_FL value decides the label, which columns are visible, and
    ''' whether a Sub row is looked up.
    ''' </summary>
    Private m_dtMain As DataTable      '取得データ保持用
    ''' <summary>
    ''' Searched by CNTER to find the after-change state of an UpdBefore row, both for the shown
    ''' record and for the previous one.
    ''' </summary>
    Private m_dtSub As DataTable      '取得データ保持用
    ''' <summary>
    ''' Holds the last mode passed to SubChangeMode. It is assigned even when that mode is not one
    ''' of the three handled cases.
    ''' </summary>
    Private m_mode As MyMode              'フォームの状態

    '''=============================================================================
    ''' <summary>コンストラクタ</summary>
    ''' <remarks></remarks>
    ''' <version>   2021/06/xx</version>
    '''=============================================================================
    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Const C_MYFORM_NAME As String = "商品履歴照会"          'このフォームのフォーム名
        ' Only the Catch fills this. Finally treats a non-empty value as the failure signal for
        ' the constructor.
        Dim strMsg As String = ""

        Try
            '画面の初期設定 -------------------------------------------------------
            Me.Text = Me.lblFrmTitle.Text                   'フォームタイトル

            'フッター部分の作成 ---------------------------------------------------
            pnlFoot.SendToBack()                            'フッター ファンクションボタン

            'ヘッダー部分の作成 ---------------------------------------------------
            pnlTitle.SendToBack()                           'ヘッダー

            'コントロール表示 -----------------------------------------------------
            pnl1.Dock = DockStyle.Fill
            ' The header and footer panels were sent to the back, so they dock first. The panel
            ' and grid docked with Fill then take only the space left between them and resize with
            ' the window.
            spd1.Dock = DockStyle.Fill

            'スプレッド定義 -------------------------------------------------------
            If Me.SetSpdDefine <> 0 Then Exit Sub

            ' Header fields start empty and the navigation buttons disabled. They stay that way
            ' until MoveRecord finds a record.
            txtCd.Text = ""
            lblLogFl.Text = ""
            lblInpman.Text = ""
            txtUpdTime.Text = ""
            ' Matches the format MoveRecord writes: two right-aligned three-character fields. For
            ' example, row 3 of 12 shows as "  3/ 12".
            lblCounter.Text = "  0/  0"
            btnAfter.Enabled = False
            btnPrev.Enabled = False

            ' Column 2 is the value column. SetSpdDefine hides columns 0 and 1, so the cursor
            ' starts on the first visible data cell.
            spd1_Sheet1.SetActiveCell(0, 2)
            Me.spd1.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the method that creates it. The message therefore
            ' names this class and the current method, and the later Catch blocks use the same
            ' pattern.
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            'ログ出力
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' strMsg is set only when an exception is caught here. A nonzero return from
            ' SetSpdDefine exits without setting Abort, because SetSpdDefine shows its own
            ' message.
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MYFORM_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                'コンストラクタからは戻りコード返せないので、Form に Abort を返して終了させる
                Me.DialogResult = DialogResult.Abort
            End If
        End Try
    End Sub

    '''=============================================================================
    ''' <summary>Form Load処理</summary>
    ''' <remarks></remarks>
    ''' <history>
    ''' <para>2021.06.xx</para></history>
    '''=============================================================================
    Private Sub FRM_MR52_001_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Const C_MYFORM_NAME As String = "商品履歴照会"         'フォームタイトル
        Dim strMsg As String = ""
        ' Reused for every ini read. Each Com05_IniGet call overwrites it, so each check tests
        ' only the value just read.
        Dim strVal As String = ""

        Try
            'アクティブ ページ更新 ------------------------------------------------
            If FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, strMsg) < 0 Then Exit Sub

            ' ショートカットキー設定 ----------------------------------------------
            CtlDef.SetShortcuts(Me, Me.GcShortcut1, {"txtCd"}, True)

            ' ウインドウの位置・サイズを復元 ---------------------------------------
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", strVal) = 0 And strVal <> "" Then
                ' Closing writes WindowState as its integer value, and VB converts for this
                ' string-to-enum comparison. For example, "2" matches Maximized, and the form is
                ' maximized without applying the stored bounds.
                If strVal = Windows.Forms.FormWindowState.Maximized Then
                    'このまま最大表示
                    Me.WindowState = FormWindowState.Maximized
                ElseIf strVal = Windows.Forms.FormWindowState.Minimized Then
                    'ピコ時は考慮せず通常サイズで
                Else
                    ' Width, height and position are applied only for the normal state. A saved
                    ' minimized state leaves the form at its design size and position. A missing
                    ' or empty key leaves that property unchanged.
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", strVal) = 0 And strVal <> "" Then Me.Width = CInt(strVal)
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", strVal) = 0 And strVal <> "" Then Me.Height = CInt(strVal)
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", strVal) = 0 And strVal <> "" Then Me.Top = CInt(strVal)
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", strVal) = 0 And strVal <> "" Then Me.Left = CInt(strVal)
                End If
                '領域幅は常に復元する
                If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "ColWidthMain", strVal) = 0 And strVal <> "" Then spd1_Sheet1.Columns(enmCol.MainVal).Width = CInt(strVal)
                ' The column widths sit inside the outer If. They are restored whatever the window
                ' state was, but only when the WindowState key itself was read successfully.
                If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "ColWidthSub", strVal) = 0 And strVal <> "" Then spd1_Sheet1.Columns(enmCol.AftVal).Width = CInt(strVal)
                If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "ColWidthSetumei", strVal) = 0 And strVal <> "" Then spd1_Sheet1.Columns(enmCol.Setumei).Width = CInt(strVal)
            End If

            ' Init shows the panel, hides the grid, disables F5 to F11 and puts focus in the code
            ' box.
            Call SubChangeMode(MyMode.Init)

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            'ログ出力
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MYFORM_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '''=============================================================================
    ''' <summary>フォームClosing時処理</summary>
    ''' <remarks></remarks>
    ''' <history>2021.06.xx</history>
    '''=============================================================================
    Private Sub FRM_MR52_001_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        '終了ログ出力
        FK01.FK01_WriteOpeLog("終了", "")

        'ウインドウの位置・サイズを記憶
        Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", CInt(Me.WindowState).ToString)
        ' Each value is written under the same key that Load reads back. If the window is closed
        ' while maximized, these hold the maximized bounds, but Load does not apply them in that
        ' case.
        Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", Me.Width.ToString)
        Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", Me.Height.ToString)
        Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", Me.Top.ToString)
        Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", Me.Left.ToString)

        '領域幅は常に記憶する
        Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "ColWidthMain", spd1_Sheet1.Columns(enmCol.MainVal).Width.ToString)
        ' Column widths are written whatever the window state, which matches Load always restoring
        ' them.
        Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "ColWidthSub", spd1_Sheet1.Columns(enmCol.AftVal).Width.ToString)
        Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "ColWidthSetumei", spd1_Sheet1.Columns(enmCol.Setumei).Width.ToString)
    End Sub

    '''=============================================================================
    ''' <summary>キー押下処理</summary>
    ''' <remarks></remarks>
    ''' <history>
    ''' <para>2021.06.76       新規作成</para>
    ''' </history>
    '''=============================================================================
    Private Sub FRM_MR52_001_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        Dim conArea As Control              'イベント発生エリア

        'ドロップダウン表示中のキー操作は無効にする
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) Then Exit Sub

        ' The control that had focus when the key was pressed. It is compared by name in the Enter
        ' case below.
        conArea = Me.ActiveControl          'イベント発生コントロール設定

        ' FncShowItiran sets Me.Enabled to False. Keys are ignored until something re-enables the
        ' form.
        If Me.Enabled = False Then Exit Sub

        Select Case e.KeyCode
            Case Keys.Enter
                Select Case conArea.Name
                End Select
        End Select
    End Sub

    '''=============================================================================
    ''' <summary>スプレッド定義時処理</summary>
    ''' <returns>0=OK, 0以外=NG</returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' <para>2021.06.xx　新規作成</para>
    ''' </history>
    '''=============================================================================
    Private Function SetSpdDefine() As Integer
        Dim strMsg As String = ""
        ' The result stays -255 unless every step through the row hiding completes. An Exit Try
        ' after a failed style registration skips straight to Finally with this value.
        Dim intRtn As Integer = -255

        Try
            'スプレッドの設定 -----------------------------------------------------
            With spd1

                .TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Always            'タブストリップの表示設定
                SpdComm.SetFocusIndicator(spd1)                                        'フォーカスインディケータ表示
                Call SpdComm.ChangeInputmap(spd1)                                      'キーボードのカーソルキー動作をLotus準拠に
                .SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None 'ブロック選択の設定
                .ActiveSheet.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1                 'R1C1形式参照
                .TextTipPolicy = FarPoint.Win.Spread.TextTipPolicy.Floating            'ツールチップ表示ポリシー設定
                With .ActiveSheet.Models.Selection
                    .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single  'セル選択ブロック ポリシー：単一
                    .SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell        'セル選択ブロック 単位：セル
                End With
                .ActiveSheet.OperationMode = FarPoint.Win.Spread.OperationMode.Normal  'スプレッドのモード

                '名前付スタイルを登録 ---------------------------------------------
                If SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT, strMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Left, FarPoint.Win.Spread.CellVerticalAlignment.Center, "") <> 0 Then Exit Try
                ' A nonzero return from either registration exits Try. The constructor then stops
                ' before clearing the header fields.
                If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_INTEGER, 0, 0, 999999999, True, strMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then Exit Try

                '行ヘッダ設定 -----------------------------------------------------
                'セル項目名の複写を設定、列項目名を非表示に
                With spd1_Sheet1
                    ' Loops over the rows already in the sheet. Each row's caption is copied into
                    ' the first row-header column, so captions stay visible once columns 0 and 1
                    ' are hidden.
                    For i As Integer = 0 To .RowCount - 1
                        .RowHeader.Cells(i, enmCol.FieldNm).Text = .Cells(i, enmCol.FieldKm).Text
                    Next
                End With

            End With
            ' The column is hidden, not removed. MoveRecord still reads its text as the field key
            ' for every row.
            spd1_Sheet1.Columns(enmCol.FieldNm).Visible = False    'フィールド名列を隠す
            spd1_Sheet1.Columns(enmCol.FieldKm).Visible = False    '項目名列を隠す

            ' Marks the description column with the locked colour used for non-editable cells.
            spd1_Sheet1.Columns(enmCol.Setumei).BackColor = CtlDef.lockedBackColor      '説明列の背景色設定

            'オプションに設定がない場合は　奉行・弥生・大臣　のすべての補助・科目の項目を非表示
            If FK01.gunyMIHARAI_OPTION <> FKDef.genmMiharaiOption.Ari Then
                ' Each row is checked by exact match of its field name against the listed names.
                ' Matching rows are hidden, but MoveRecord still fills them because it loops over
                ' all rows.
                For i As Integer = 0 To spd1_Sheet1.Rows.Count - 1
                    If spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "SYOKEIHI_FL" OrElse
                        spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "BUGYO_KARI_KMK" OrElse
                        spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "BUGYO_KARI_HJO_FL" OrElse
                        spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "BUGYO_KARI_HJO" OrElse
                        spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "YAYOI_KARI_KMK" OrElse
                        spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "YAYOI_KARI_HJO_FL" OrElse
                        spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "YAYOI_KARI_HJO" OrElse
                        spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "DAIJIN_KARI_KMK" OrElse
                        spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "DAIJIN_KARI_HJO_FL" OrElse
                        spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "DAIJIN_KARI_HJO" Then

                        spd1_Sheet1.Rows(i).Visible = False
                    End If
                Next
            Else
                'オプションに設定がある場合はソフト毎に表示・非表示を切り替えて表示する
                Select Case FK01.gunyKAIKEI_SOFT
                    ' With the option on, only the rows of the two other software families are
                    ' hidden. The current one's three rows stay visible, and SYOKEIHI_FL is never
                    ' hidden on this path. A KAIKEI_SOFT value outside the three cases hides
                    ' nothing.
                    Case FKDef.genmKaikeiSoft.Bugyo_i   '奉行i会計を使用している場合は弥生・大臣を非表示
                        For i As Integer = 0 To spd1_Sheet1.Rows.Count - 1
                            If spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "YAYOI_KARI_KMK" OrElse
                                spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "YAYOI_KARI_HJO_FL" OrElse
                                spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "YAYOI_KARI_HJO" OrElse
                                spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "DAIJIN_KARI_KMK" OrElse
                                spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "DAIJIN_KARI_HJO_FL" OrElse
                                spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "DAIJIN_KARI_HJO" Then

                                spd1_Sheet1.Rows(i).Visible = False
                            End If
                        Next
                    Case FKDef.genmKaikeiSoft.Yayoi      '弥生会計を使用している場合は奉行・大臣を非表示

                        For i As Integer = 0 To spd1_Sheet1.Rows.Count - 1
                            If spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "BUGYO_KARI_KMK" OrElse
                                spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "BUGYO_KARI_HJO_FL" OrElse
                                spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "BUGYO_KARI_HJO" OrElse
                                spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "DAIJIN_KARI_KMK" OrElse
                                spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "DAIJIN_KARI_HJO_FL" OrElse
                                spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "DAIJIN_KARI_HJO" Then

                                spd1_Sheet1.Rows(i).Visible = False
                            End If
                        Next
                    Case FKDef.genmKaikeiSoft.Daijin      '大臣会計を使用している場合は奉行・弥生を非表示
                        For i As Integer = 0 To spd1_Sheet1.Rows.Count - 1
                            If spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "BUGYO_KARI_KMK" OrElse
                                spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "BUGYO_KARI_HJO_FL" OrElse
                                spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "BUGYO_KARI_HJO" OrElse
                                spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "YAYOI_KARI_KMK" OrElse
                                spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "YAYOI_KARI_HJO_FL" OrElse
                                spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "YAYOI_KARI_HJO" Then

                                spd1_Sheet1.Rows(i).Visible = False
                            End If
                        Next
                End Select

            End If

            ' Reached only when style registration and row hiding both finish without an exit or
            ' an exception.
            intRtn = 0
        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            'ログ出力
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "商品履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' Callers test for 0. The constructor exits on any other value.
        SetSpdDefine = intRtn
    End Function

    '''=============================================================================
    ''' <summary>画面モード変更処理</summary>
    ''' <param name="PI_Mode">(input) 設定するモード</param>
    ''' <remarks></remarks>
    ''' <history>
    ''' <para>2021.06.xx</para>
    ''' </history>
    '''=============================================================================
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        Dim strMsg As String = ""

        Try
            '画面モードごとに画面の状態を変更
            Select Case PI_Mode

                ' The whole panel is hidden, so neither the code entry nor the grid can be used.
                ' Only a new form instance leaves this state.
                Case MyMode.InitErr                'モード - 初期表示時エラー
                    pnl1.Visible = False                    'スプレッド領域、詳細情報領域

                    'ファンクションボタン -------------------------------------------
                    Call Me.SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)      '全て未使用に
                    Call Me.SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)      '全て未使用に
                    Call Me.SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)      '全て未使用に
                    Call Me.SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)      '全て未使用に
                    Call Me.SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)      '全て未使用に
                    Call Me.SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)     '全て未使用に
                    Call Me.SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)     '全て未使用に

                ' The header area is shown and the grid stays hidden until a record is drawn. F5
                ' to F11 are put out of use, since this screen only views data.
                Case MyMode.Init                'モード - 初期状態
                    pnl1.Visible = True                     'スプレッド領域、詳細情報領域
                    pnlHd.Visible = True
                    spd1.Visible = False

                    'ファンクションボタン -------------------------------------------
                    Call Me.SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)      '全て未使用に
                    Call Me.SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)      '全て未使用に
                    Call Me.SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)      '全て未使用に
                    Call Me.SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)      '全て未使用に
                    Call Me.SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)      '全て未使用に
                    Call Me.SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)     '全て未使用に
                    Call Me.SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)     '全て未使用に

                    ' Focus goes to the code box so the user can type or open the lookup straight
                    ' away.
                    Me.ActiveControl = Me.txtCd                                         'アクティブコントロール設定

                Case MyMode.Show                   '表示中
                    ' Only the grid is made visible. The function buttons keep the out-of-use
                    ' state that Init set.
                    spd1.Visible = True

                Case Else

                    ' A value outside the enum produces a message in Finally. m_mode is still
                    ' assigned afterwards, because that assignment follows the Select.
                    strMsg = "入力パラメータが不正です。" & "PI_Mode = " & PI_Mode
            End Select

            m_mode = PI_Mode

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            'ログ出力
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            '終了処理 -------------------------------------------------------------
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "商品履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    '=============================================================================
    ''' <summary>商品画面用一覧表示</summary>
    ''' <returns>0=OK, 0以外=NG</returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' <para>2021.06.xx　新規作成</para>
    ''' </history>
    '=============================================================================
    Private Function FncShowItiran() As Integer
        Dim strMsg As String = ""
        Dim intRtn As Integer = -255

        Try
            ' The form is disabled and the progress animation is started before the background job
            ' begins. On success this method does not undo either.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()

            spd1_Sheet1.RowCount = 0

            ' RunWorkerAsync throws if the worker is still busy. That case goes to the Catch,
            ' which restores the form and switches to InitErr.
            bgWorkerHyoji.RunWorkerAsync()                      '非同期で一覧作成処理

            intRtn = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            'ログ出力
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

            ' The form is re-enabled and the cursor and animation restored only on failure. The
            ' success path leaves them for whatever completes the background work.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "商品履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Any failure hides the working panel by switching to InitErr.
                Call SubChangeMode(MyMode.InitErr)
            End If
        End Try

        FncShowItiran = intRtn
    End Function


    '''=============================================================================
    ''' <summary>Save処理 F5 Overrides</summary>
    ''' <remarks></remarks>
    ''' <history>
    ''' <para>2021.06.xx</para></history>
    '''=============================================================================
    Protected Overrides Sub SubF5Syori()

    End Sub

    '''=============================================================================
    ''' <summary>削除処理 F6 Overrides</summary>
    ''' <remarks></remarks>
    ''' <history>
    ''' <para>2021.06.xx</para></history>
    '''=============================================================================
    Protected Overrides Sub SubF6Syori()
        ' The Try is empty, so Finally always runs. It re-enables the form, resets the cursor and
        ' stops the animation.
        Dim strMsg As String = ""
        Try
        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            'ログ出力
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            '終了処理 -------------------------------------------------------------
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "商品履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

    '''=============================================================================
    ''' <summary>Clear処理 F7 Overrides</summary>
    ''' <remarks></remarks>
    ''' <history>
    ''' <para>2021.06.xx</para></history>
    '''=============================================================================
    Protected Overrides Sub SubF7Syori()

    End Sub

    '''=============================================================================
    ''' <summary>前画面処理 F8 Overrides</summary>
    ''' <remarks></remarks>
    ''' <history>
    ''' <para>2021.06.xx</para></history>
    '''=============================================================================
    Protected Overrides Sub SubF8Syori()
    End Sub

    '''=============================================================================
    ''' <summary>終了処理 F9 Overrides</summary>
    ''' <remarks></remarks>
    ''' <history>
    ''' <para>2021.06.xx</para></history>
    '''=============================================================================
    Protected Overrides Sub SubF9Syori()

    End Sub

    '''=============================================================================
    ''' <summary>項目クリア処理 F10 Overrides</summary>
    ''' <remarks></remarks>
    ''' <history>
    ''' <para>2021.06.xx</para></history>
    '''=============================================================================
    Protected Overrides Sub SubF10Syori()
    End Sub

    '''=============================================================================
    ''' <summary>未使用処理 F11 Overrides</summary>
    ''' <remarks></remarks>
    ''' <history>
    ''' <para>2021.06.xx</para></history>
    '''=============================================================================
    Protected Overrides Sub SubF11Syori()
    End Sub

    '''=============================================================================
    ''' <summary>表示ボタン押下処理</summary>
    ''' <param name="sender">イベント生成元オブジェクト</param>
    ''' <param name="e">イベントパラメータ (制御を表すEventArgsオブジェクト)</param>
    ''' <remarks></remarks>
    ''' <history>
    ''' <para>2021.06.xx</para></history>
    '''=============================================================================
    Private Sub btnHyoji_Click(sender As Object, e As EventArgs) Handles btnHyoji.Click
        Dim strMsg As String = ""

        Try
            ' With a code entered, the history is shown directly. With the box empty, the lookup
            ' opens through a synthetic Space key, and a selection made there reaches ShowData
            ' through SansyoSelected.
            If txtCd.Text <> "" Then
                Call ShowData()
            Else
                'Cdが空の場合は参照を呼び出す
                txtCd.ShowSansyo(New System.Windows.Forms.KeyEventArgs(Keys.Space))
            End If

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            'ログ出力
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            '終了処理 -------------------------------------------------------------
            Me.Enabled = True
            ' The cursor and animation are reset even though this handler did not change them, so
            ' every path leaves the form usable.
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "商品履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    '''=============================================================================
    ''' <summary>画面データ取得処理</summary>
    ''' <remarks></remarks>
    ''' <history>
    ''' <para>2021.06.xx　新規作成</para>
    ''' </history>
    '''=============================================================================
    Private Sub ShowData()
        Dim strMsg As String = ""

        Try
            ' The operation is logged with the entered code before the data is fetched, so even a
            ' failed or empty lookup is logged.
            FK01.FK01_WriteOpeLog("表示", "商品コード: " & Me.txtCd.Text)

            ' On a negative result the method exits, but Finally still runs. It re-enables the
            ' form and shows any text GetData left in strMsg.
            If MDL_MR52_001.GetData(txtCd.Text, m_ds, strMsg) < 0 Then Exit Sub

            'データが存在しない場合はラベルをクリア
            If m_ds.Tables(0).Rows.Count = 0 Then
                ' An empty result resets the header labels and counter and hides the grid.
                ' m_dtMain, m_dtSub and m_rowIdx keep their previous values, and both navigation
                ' buttons are disabled so MoveRecord cannot be reached from them.
                lblLogFl.Text = ""
                lblInpman.Text = ""
                txtUpdTime.Text = ""
                lblCounter.Text = "  0 /   0"
                btnAfter.Enabled = False
                btnPrev.Enabled = False
                spd1.Visible = False
                MessageBox.Show("変更履歴はありませんでした", "商品履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' Focus returns to the code box with its text selected, so typing replaces it.
                Me.ActiveControl = Me.txtCd
                Me.txtCd.SelectAll()
                Exit Sub
            End If

            'グローバルにデータを保持
            m_dtMain = m_ds.Tables("Main")
            ' Emptiness was checked on the first table, but the rows shown come from the table
            ' named Main. Sub is searched only for the after-state rows.
            m_dtSub = m_ds.Tables("Sub")

            'データがhitした場合は最終レコードを表示
            Call MoveRecord(enmRec.EndRec)

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            'ログ出力
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            '終了処理 -------------------------------------------------------------
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "商品履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    '''=============================================================================
    ''' <summary>レコード移動処理</summary>
    ''' <param name="PI_iti">（Input) 移動先</param>
    ''' <remarks></remarks>
    ''' <history>
    ''' <para>2021.06.76　新規作成</para>
    ''' </history>
    '''=============================================================================
    Private Sub MoveRecord(PI_iti As enmRec)
        Dim strMsg As String = ""

        Try
            '移動先によってレコード移動 -------------------------------------------
            Select Case PI_iti
                ' At the first row, Prev only disables its button and returns without redrawing.
                ' The grid keeps the record already shown.
                Case enmRec.PrevRec       '前レコードへ移動
                    If Me.m_rowIdx <> 0 Then
                        Me.m_rowIdx -= 1
                    Else
                        btnPrev.Enabled = False
                        Exit Sub
                    End If
                Case enmRec.NextRec       '次レコードへ移動
                    ' Next stops at Count - 1 the same way. For example, with 5 rows and m_rowIdx
                    ' 4, it disables Next and returns.
                    If Me.m_rowIdx <> Me.m_dtMain.Rows.Count - 1 Then
                        Me.m_rowIdx += 1
                    Else
                        btnAfter.Enabled = False
                        Exit Sub
                    End If
                ' With an empty table, both TopRec and the Case Else branch leave m_rowIdx and the
                ' grid unchanged.
                Case enmRec.TopRec
                    If Me.m_dtMain.Rows.Count <> 0 Then
                        Me.m_rowIdx = 0
                    Else
                        Exit Sub
                    End If
                Case Else
                    If Me.m_dtMain.Rows.Count <> 0 Then
                        Me.m_rowIdx = Me.m_dtMain.Rows.Count - 1
                    Else
                        Exit Sub
                    End If
            End Select

            '対象レコード取得
            Dim dr As DataRow = Me.m_dtMain.Rows(Me.m_rowIdx)
            ' LOG_FL is cast to the log-type enum. Only Add, UpdBefore and Del change the label
            ' and column setup below.
            Dim ope As MstDef.defLogFl = CType(dr.Item("LOG_FL"), MstDef.defLogFl)

            'ラベル設定
            Select Case ope
                ' An add record has no earlier state to compare with, so only the value column is
                ' shown and it is labelled as a new registration.
                Case MstDef.defLogFl.Add
                    Me.lblLogFl.Text = "新規"
                    Me.lblLogFl.ForeColor = Color.Blue
                    Me.spd1_Sheet1.Columns(enmCol.AftVal).Visible = False
                    Me.spd1_Sheet1.Columns(enmCol.MainVal).Label = "新規登録"
                ' An UpdBefore row holds the state before the change, so the after-state column is
                ' shown next to it.
                Case MstDef.defLogFl.UpdBefore
                    Me.lblLogFl.Text = "変更"
                    Me.lblLogFl.ForeColor = Color.Green
                    Me.spd1_Sheet1.Columns(enmCol.AftVal).Visible = True
                    Me.spd1_Sheet1.Columns(enmCol.MainVal).Label = "変更前"
                Case MstDef.defLogFl.Del
                    Me.lblLogFl.Text = "削除"
                    Me.lblLogFl.ForeColor = Color.Red
                    Me.spd1_Sheet1.Columns(enmCol.AftVal).Visible = False
                    Me.spd1_Sheet1.Columns(enmCol.MainVal).Label = "削除内容"
            End Select

            Dim dr2 As DataRow = Nothing
            If Me.lblLogFl.Text = "変更" Then
                ' The filter is built from NEW_CNTER. For example, NEW_CNTER 57 gives the filter
                ' "CNTER = 57". The first match is used, and no match leaves dr2 as Nothing.
                Dim dr2ary() As DataRow = Me.m_dtSub.Select("CNTER = " & CInt(dr.Item("NEW_CNTER")))
                If dr2ary.Length > 0 Then dr2 = dr2ary(0)
            End If

            ' drb is the baseline for highlighting the value column. It is set only for change or
            ' delete records that are not the first row. Add records and row 0 get plain white
            ' cells.
            Dim drb As DataRow = Nothing
            If Me.m_rowIdx <> 0 Then
                Dim wklogfl As MstDef.defLogFl
                If Me.lblLogFl.Text = "変更" Or
                    Me.lblLogFl.Text = "削除" Then
                    ' If the previous log row was itself a change, its after-state from Sub
                    ' replaces it. The current row is then compared with the state right after
                    ' that change.
                    drb = Me.m_dtMain.Rows(Me.m_rowIdx - 1)
                    wklogfl = CType(drb.Item("LOG_FL"), MstDef.defLogFl)
                    Select Case wklogfl
                        Case MstDef.defLogFl.UpdBefore
                            Dim drba() As DataRow = Me.m_dtSub.Select("CNTER = " & CInt(drb.Item("NEW_CNTER")))
                            If drba.Length > 0 Then drb = drba(0)
                    End Select
                End If
            End If

            'データをグリッドに設定
            For i As Integer = 0 To spd1_Sheet1.RowCount - 1
                ' Every row is filled, hidden ones included. A field name missing from dr, dr2 or
                ' drb makes DataRow.Item throw, and the Catch reports it.
                Dim keyWord As String = spd1_Sheet1.Cells(i, enmCol.FieldNm).Text
                '取得したデータをスプレッドへ反映
                spd1_Sheet1.Cells(i, enmCol.MainVal).Text = dr.Item(keyWord).ToString

                'コード項目は名称を補足表示する
                Select Case keyWord
                    '商品種別
                    Case "HIN_SYU_CD"
                        ' The four code fields get their name appended, trimmed and in
                        ' parentheses. For example, code 01 with name "ABC  " shows as "01 (ABC)".
                        spd1_Sheet1.Cells(i, enmCol.MainVal).Text = dr.Item(keyWord).ToString & " (" & dr.Item("HIN_SYU_RM").ToString.Trim & ")"
                    '倉庫コード
                    Case "SOUKO_CD"
                        spd1_Sheet1.Cells(i, enmCol.MainVal).Text = dr.Item(keyWord).ToString & " (" & dr.Item("SOUKO_RM").ToString.Trim & ")"
                    '得意先コード
                    Case "TOKSK_CD"
                        spd1_Sheet1.Cells(i, enmCol.MainVal).Text = dr.Item(keyWord).ToString & " (" & dr.Item("TOKSK_RM").ToString.Trim & ")"
                    '仕入先コード
                    Case "SIRSK_CD"
                        spd1_Sheet1.Cells(i, enmCol.MainVal).Text = dr.Item(keyWord).ToString & " (" & dr.Item("SIRSK_RM").ToString.Trim & ")"
                    Case Else
                        spd1_Sheet1.Cells(i, enmCol.MainVal).Text = dr.Item(keyWord).ToString
                End Select

                '変更された項目は色を付ける
                If Not dr2 Is Nothing Then
                    '同上の処理
                    Select Case keyWord
                        '商品種別
                        Case "HIN_SYU_CD"
                            ' The after-state cell uses the same formatting as the before-state
                            ' cell, so the two columns read alike.
                            spd1_Sheet1.Cells(i, enmCol.AftVal).Text = dr2.Item(keyWord).ToString & " (" & dr2.Item("HIN_SYU_RM").ToString.Trim & ")"
                        '倉庫コード
                        Case "SOUKO_CD"
                            spd1_Sheet1.Cells(i, enmCol.AftVal).Text = dr2.Item(keyWord).ToString & " (" & dr2.Item("SOUKO_RM").ToString.Trim & ")"
                        '得意先コード
                        Case "TOKSK_CD"
                            spd1_Sheet1.Cells(i, enmCol.AftVal).Text = dr2.Item(keyWord).ToString & " (" & dr2.Item("TOKSK_RM").ToString.Trim & ")"
                        '仕入先コード
                        Case "SIRSK_CD"
                            spd1_Sheet1.Cells(i, enmCol.AftVal).Text = dr2.Item(keyWord).ToString & " (" & dr2.Item("SIRSK_RM").ToString.Trim & ")"
                        Case Else
                            spd1_Sheet1.Cells(i, enmCol.AftVal).Text = dr2.Item(keyWord).ToString
                    End Select


                    ' The raw field values are compared, not the displayed text. On the four code
                    ' rows, a name that differs while the code is equal does not colour the cell.
                    If dr.Item(keyWord).ToString <> dr2.Item(keyWord).ToString Then
                        ' Cells keep their colours from the previously shown record. Both branches
                        ' therefore set background and foreground explicitly.
                        spd1_Sheet1.Cells(i, enmCol.AftVal).BackColor = Color.MistyRose
                        spd1_Sheet1.Cells(i, enmCol.AftVal).ForeColor = Color.Red
                    Else
                        spd1_Sheet1.Cells(i, enmCol.AftVal).BackColor = Color.White
                        spd1_Sheet1.Cells(i, enmCol.AftVal).ForeColor = Color.Black
                    End If
                End If

                '変更された項目は色を付ける
                If Not drb Is Nothing Then
                    ' In the value column, a field that differs from the baseline row is
                    ' highlighted in light cyan with blue text.
                    If dr.Item(keyWord).ToString <> drb.Item(keyWord).ToString Then
                        spd1_Sheet1.Cells(i, enmCol.MainVal).BackColor = Color.LightCyan
                        spd1_Sheet1.Cells(i, enmCol.MainVal).ForeColor = Color.Blue
                    Else
                        spd1_Sheet1.Cells(i, enmCol.MainVal).BackColor = Color.White
                        spd1_Sheet1.Cells(i, enmCol.MainVal).ForeColor = Color.Black
                    End If
                Else
                    ' With no baseline, every value cell is reset to plain colours. This clears
                    ' highlights left by an earlier record.
                    spd1_Sheet1.Cells(i, enmCol.MainVal).BackColor = Color.White
                    spd1_Sheet1.Cells(i, enmCol.MainVal).ForeColor = Color.Black
                End If
            Next

            '件数カウンタ設定
            lblCounter.Text = String.Format("{0,3}", Me.m_rowIdx + 1) & "/" & String.Format("{0,3}", Me.m_dtMain.Rows.Count)
            ' For a change record, the editor name and time come from the after-state Sub row,
            ' since dr2 describes who made that change. Other records use their own row. MNT_YMD
            ' is formatted with the invariant culture as year/month/day and 24-hour time.
            If CInt(dr.Item("LOG_FL")) = MstDef.defLogFl.UpdBefore Then
                lblInpman.Text = dr2.Item("INP_NM").ToString
                txtUpdTime.Text = CDate(dr2.Item("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            Else
                lblInpman.Text = dr.Item("INP_NM").ToString
                txtUpdTime.Text = CDate(dr.Item("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            End If

            '両端チェック
            If Me.m_rowIdx = 0 Then
                ' With a single record, m_rowIdx is both 0 and Count - 1, so both buttons end up
                ' disabled.
                btnPrev.Enabled = False
            Else
                btnPrev.Enabled = True
            End If
            If Me.m_rowIdx = Me.m_dtMain.Rows.Count - 1 Then
                btnAfter.Enabled = False
            Else
                btnAfter.Enabled = True
            End If

            'モード変更
            Call SubChangeMode(MyMode.Show)
        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            'ログ出力
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            '終了処理 -------------------------------------------------------------
            If strMsg <> "" Then
                ' Errors are shown before focus is moved, so the message box does not hide the
                ' focus change.
                MessageBox.Show(strMsg, "商品履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' Focus goes to the grid when a record is displayed. Otherwise it returns to the code
            ' box with its text selected, for example when a failure occurs before the grid was
            ' first shown.
            If spd1.Visible = True Then
                Me.ActiveControl = Me.spd1
            Else
                Me.ActiveControl = Me.txtCd
                Me.txtCd.SelectAll()
            End If
        End Try
    End Sub

    Private Sub txtCd_KeyDown(sender As Object, e As KeyEventArgs) Handles txtCd.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Marking Enter as handled keeps the control from processing the key further. An empty
            ' box does nothing, unlike the display button, which opens the lookup.
            e.Handled = True
            If txtCd.Text <> "" Then
                Call ShowData()
            End If
        End If
    End Sub

    ''' <summary>
    ''' A selection from the lookup shows the history at once. It uses the box's text rather than
    ''' the Cd argument.
    ''' </summary>
    Private Sub txtCd_SansyoSelected(ByRef sender As Object, Cd As String) Handles txtCd.SansyoSelected
        If txtCd.Text <> "" Then
            Call ShowData()
        End If
    End Sub

    Private Sub btnAfter_Click(sender As Object, e As EventArgs) Handles btnAfter.Click
        ' MoveRecord redraws the next row or, at the last row, only disables this button.
        Call MoveRecord(enmRec.NextRec)
    End Sub

    Private Sub btnPrev_Click(sender As Object, e As EventArgs) Handles btnPrev.Click
        ' MoveRecord redraws the previous row or, at row 0, only disables this button.
        Call MoveRecord(enmRec.PrevRec)
    End Sub
End Class
