' Shows a twelve-month off-day calendar on a FarPoint Spread sheet and saves the days the user
' marks. SetSpdDefine lays the sheet out once as four row bands of three month blocks, and
' m_CellDefArr holds the role, date, mark and border sides of each cell. A search (button or F1)
' sets m_firstDay and m_lastDay from txtYm, reads the saved off days into m_offList and draws the
' dates through SetSpread_Calender. Clicking a date toggles its mark and enables F5 for users who
' may update. F5 passes the marked dates to a background worker that writes the whole range, and
' SubChangeMode keeps the panels and function buttons in step with each stage.
Imports FarPoint.Win.Spread

Public Class HolidayCalendarForm

    ''' <summary>
    ''' Named styles registered in SetSpdDefine: plain centered text, and two marked-day variants
    ''' whose background is the white or the gray image file declared below.
    ''' </summary>
    Private Const C_STYLENAME_TEXT_CENTER = "styTextCenter" '中央表示
    Private Const C_STYLENAME_TEXT_CENTER_SELECTED = "styTextSelected" '中央表示
    Private Const C_STYLENAME_TEXT_CENTER_SELECTED_OUTOFRANGE = "styTextSelectedOutOfRange" '中央表示
    Private Const C_STYLENAME_YOUBI = "styYoubi" '曜日

    ''' <summary>
    ''' Default style of every calendar cell, centered with a 12-point font; unmarking a day puts it
    ''' back to this style.
    ''' </summary>
    Private Const C_STYLENAME_TEXT_DAY = "styDay"

    '休止日セル背景画像ファイル名
    Private Const C_OFF_YMD_CELLBACKIMAGE_FILENM As String = "休止日セル背景_白.jpg"
    '範囲外-休止日セル背景画像ファイル名
    Private Const C_OFF_YMD_OUTOFRANGE_CELLBACKIMAGE_FILENM As String = "休止日セル背景_灰.jpg"

    ''' <summary>
    ''' Each month block is 8 rows: a title row, a weekday header row and six week rows, enough for
    ''' a month that touches six Sunday-to-Saturday weeks.
    ''' </summary>
    Private Const C_ROWS_MONTH As Integer = 8
    ''' <summary>
    ''' Seven day columns plus one spacer column per month; the sheet drops the last spacer, so it
    ''' has 8 * 3 - 1 = 23 columns.
    ''' </summary>
    Private Const C_COLS_MONTH As Integer = C_ROWS_MONTH

    ''' <summary>
    ''' Border side kinds; MakeSpdKeisen turns Jissen into a double line, Tensen into a thin gray
    ''' line and Nasi into no side.
    ''' </summary>
    Public Enum enmKeisan
        Nasi
        Jissen
        Tensen
    End Enum
    ''' <summary>
    ''' First column of each month band: 0, 8 and 16.
    ''' </summary>
    Public Enum enmColYoubiStart
        FirstWeekStartColumn = 0
        SecondWeekStartColumn = C_COLS_MONTH
        ThirdWeekStartColumn = C_COLS_MONTH * 2
    End Enum
    ''' <summary>
    ''' Weekday header row of each of the four row bands: 1, 9, 17 and 25. The title rows sit one
    ''' above, at 0, 8, 16 and 24.
    ''' </summary>
    Public Enum enmRowYoubi
        FirstWeekRow = 1
        SecondWeekRow = C_ROWS_MONTH + 1
        ThirdWeekRow = C_ROWS_MONTH * 2 + 1
        FourthWeekRow = C_ROWS_MONTH * 3 + 1
    End Enum
    ''' <summary>
    ''' Role of a cell as set by SetCellDefArr; only Day and Youbi cells get borders drawn, and only
    ''' Day cells react to clicks.
    ''' </summary>
    Public Enum enmCellType
        Other
        Title
        Youbi
        Day
    End Enum
    ''' <summary>
    ''' Per-cell state kept parallel to the sheet: its role, the date it shows, whether it is marked
    ''' as an off day, and the border kind of each side. The setters and readers below just store
    ''' and return the four border fields.
    ''' </summary>
    Public Structure CellDef
        Public myCellType As enmCellType
        ''' <summary>
        ''' Date shown in the cell as yyyyMMdd; empty for padding cells before the first or after
        ''' the last day of a month.
        ''' </summary>
        Public Ymd As String
        ''' <summary>
        ''' True while the day is marked as an off day; bgWorkerKousin_DoWork sends the date of
        ''' every cell with this flag set.
        ''' </summary>
        Public Sellected As Boolean

        Public KeisenLeft As enmKeisan
        Public KeisenTop As enmKeisan
        Public KeisenRight As enmKeisan
        Public KeisenBottom As enmKeisan

        ''' <summary>
        ''' Clears only the date and the mark; role and border sides stay as SetCellDefArr set them,
        ''' so the layout survives every new search.
        ''' </summary>
        Public Sub Initialize()
            Ymd = ""
            Sellected = False
        End Sub

        Public Sub SetLineLeft(ByVal PI_Keisen As enmKeisan)
            KeisenLeft = PI_Keisen
        End Sub
        Public Sub SetLineTop(ByVal PI_Keisen As enmKeisan)
            KeisenTop = PI_Keisen
        End Sub
        Public Sub SetLineRight(ByVal PI_Keisen As enmKeisan)
            KeisenRight = PI_Keisen
        End Sub
        Public Sub SetLineBottom(ByVal PI_Keisen As enmKeisan)
            KeisenBottom = PI_Keisen
        End Sub
        Public Function ReadLineLeft() As enmKeisan
            Return KeisenLeft
        End Function
        Public Function ReadLineTop() As enmKeisan
            Return KeisenTop
        End Function
        Public Function ReadLineRight() As enmKeisan
            Return KeisenRight
        End Function
        Public Function ReadLineBottom() As enmKeisan
            Return KeisenBottom
        End Function
    End Structure

    ''' <summary>
    ''' Last mode passed to SubChangeMode.
    ''' </summary>
    Private m_mode As MyMode
    Private Enum MyMode
        Init
        InitErr
        Hyoji
        Changed
    End Enum

    ''' <summary>
    ''' Cell state indexed by sheet row and column, sized in SetSpdDefine. ReDim bounds are
    ''' inclusive, so the array has one more row and one more column than the sheet.
    ''' </summary>
    Private m_CellDefArr(,) As CellDef

    ''' <summary>
    ''' First day of the month entered in txtYm and the day before the same date twelve months
    ''' later; set by ShowData and used both for drawing and as the write range.
    ''' </summary>
    Private m_firstDay As Date
    Private m_lastDay As Date

    ''' <summary>
    ''' Off days read for the displayed range. FindIndex_OffYmd compares its entries with yyyyMMdd
    ''' strings, so an entry only matches in that form.
    ''' </summary>
    Private m_offList As New List(Of String)

#Region "メソッド"

    ''' <summary>
    ''' 初期処理
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Dim wErr_Message As String = ""
        Try
            Me.Text = Me.lblFrmTitle.Text

            '-------------------------------------------------------------------
            'フォームの初期スタイルの設定
            '-------------------------------------------------------------------
            pnl1.Visible = False

            '-------------------------------------------------------------------
            'クラス変数の退避
            '-------------------------------------------------------------------
            MDL_M25_Main.m_kengenHyj = AppGlobals.FK01_Kengen_CanSyokai(-1)
            ' View and update permissions are kept in module fields; SubChangeMode reads the
            ' update flag to decide whether F5 may be enabled after a click.
            MDL_M25_Main.m_kengenUpd = AppGlobals.FK01_Kengen_CanExecute(-1)

            Me.pnl1.SendToBack()
            Me.pnlFoot.SendToBack()
            Me.pnlTitle.SendToBack()

            '-------------------------------------------------------------------
            'スプレッドの定義
            '-------------------------------------------------------------------
            Call SetSpdDefine()

        Catch ex As Exception
            ' Error text is the exception message plus the class and name of the current method,
            ' taken from a StackFrame; every handler below builds its message the same way and
            ' shows it in Finally.
            wErr_Message = ex.Message + vbCrLf + vbCrLf _
                       + New StackFrame(True).GetMethod().ReflectedType.ToString + vbCrLf _
                       + New StackFrame(True).GetMethod().Name
        Finally
            '例外発生時
            If wErr_Message <> "" Then
                MessageBox.Show(wErr_Message, "休止日カレンダー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                '起動したfromを閉じる
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If

        End Try

    End Sub

    ''' <summary>
    ''' フォームロード
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FRM_M25_001_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim wErr_Message As String = ""
        Dim mySize As String = ""

        Try
            'アクティブ画面の更新処理
            If AppGlobals.FK01_UpdateActivePG(AppGlobals.gstrPgID, Me.Handle, wErr_Message) < 0 Then
                ' Exit Sub inside Try still runs Finally, so any message the call left in
                ' wErr_Message is shown.
                Exit Sub
            End If

            'ファンクションキーとアクションキーの定義
            Call CtlDef.SetShortcuts(Me, GcShortcut1, Nothing, True)

            'フォームサイズ
            If Com05.Com05_IniGet(AppGlobals.gstrMyPgIniFullPath, Me.Name, "WindowState", mySize) = 0 And mySize <> "" Then
                ' WindowState was saved as the enum's integer value on closing. Maximized restores
                ' maximized, Minimized leaves the default state and size, and any other value
                ' restores the saved width and height. A non-numeric entry makes CInt throw and
                ' ends up in the error message.
                If CInt(mySize) = FormWindowState.Maximized Then
                    '最大化状態
                    Me.WindowState = FormWindowState.Maximized
                ElseIf mySize = CStr(FormWindowState.Minimized) Then
                Else   'mySize = FormWindowState.Normalの時
                    'サイズ（通常サイズの時はフォームの方で保存する)

                    If Com05.Com05_IniGet(AppGlobals.gstrMyPgIniFullPath, Me.Name, "GamenWidth", mySize) = 0 And mySize <> "" Then
                        Me.Width = CInt(mySize)
                    End If
                    If Com05.Com05_IniGet(AppGlobals.gstrMyPgIniFullPath, Me.Name, "GamenHeight", mySize) = 0 And mySize <> "" Then
                        Me.Height = CInt(mySize)
                    End If

                End If
            End If

            '-------------------------------------------------------------------
            '画面表示処理
            Call SubChangeMode(MyMode.Init)

        Catch ex As Exception
            wErr_Message = ex.Message + vbCrLf + vbCrLf _
                       + New StackFrame(True).GetMethod().ReflectedType.ToString + vbCrLf _
                       + New StackFrame(True).GetMethod().Name

        Finally
            If wErr_Message <> "" Then
                MessageBox.Show(wErr_Message, "休止日カレンダー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' フォームクロージング
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FRM_M25_001_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        '利用可能ボタンがあれば確認メッセージ
        If btnF5.Enabled = True Then
            ' F5 is enabled only after a click has changed the calendar, so the prompt appears
            ' only with unsaved marks; No is the default button, and choosing it cancels the
            ' close.
            If MessageBox.Show("終了してよろしいですか？", "休止日カレンダー", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                e.Cancel = True
                Exit Sub
            End If

        End If

        '終了ログ
        '-------------------------------------------------------------------
        '操作ログ書込
        AppGlobals.FK01_WriteOpeLog("終了", "")

        '常に保存する設定

        '初期値の設定
        Call Com05.Com05_IniSet(AppGlobals.gstrMyPgIniFullPath, Me.Name, "WindowState", Me.WindowState)
        ' Width and height are written even when maximized; the load path reads them back only for
        ' a state that is neither maximized nor minimized.
        Call Com05.Com05_IniSet(AppGlobals.gstrMyPgIniFullPath, Me.Name, "GamenWidth", Me.Width)
        Call Com05.Com05_IniSet(AppGlobals.gstrMyPgIniFullPath, Me.Name, "GamenHeight", Me.Height)

    End Sub

    ''' <summary>
    ''' フォームキーダウン
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FRM_M25_001_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        'ドロップダウン表示中、または画面操作不可の場合は終了
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) = True OrElse Me.Enabled = False Then Exit Sub

        ' F1 runs the same search as the search button, passing no sender or event args; nothing
        ' is done while a drop-down is open or the form is locked.
        Select Case e.KeyCode
            Case Keys.F1
                e.Handled = True
                Call btnSearch_Click(Nothing, Nothing)
            Case Else

        End Select

    End Sub

    ''' <summary>
    ''' スプレッドの定義
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SetSpdDefine() As Integer
        Dim wErr_Message As String = ""
        ' Stays -255 unless every step below succeeds.
        Dim wRtn As Integer = -255
        Dim wAllColorYasumi As String = ""
        Dim wAllColorYasumiOutOfRange As String = ""
        Try

            ' Full paths of the two background images for marked cells are built first; if either
            ' fails, no style is registered at all.
            If Com05.Com05_PathBuild(AppGlobals.gstrImgDirNm, C_OFF_YMD_CELLBACKIMAGE_FILENM, wAllColorYasumi) <> 0 Then
                wErr_Message = "休止日のセル背景に設定する画像ファイルのフルパスの作成に失敗しました。"
                Exit Try
            End If
            If Com05.Com05_PathBuild(AppGlobals.gstrImgDirNm, C_OFF_YMD_OUTOFRANGE_CELLBACKIMAGE_FILENM, wAllColorYasumiOutOfRange) <> 0 Then
                wErr_Message = "休止日のセル背景に設定する画像ファイルのフルパスの作成に失敗しました。"
                Exit Try
            End If

            ' On a non-zero result the method stops and Finally shows whatever wErr_Message holds.
            If SpdComm.AddNamedStyle_Text(Me.spd1, C_STYLENAME_TEXT_CENTER, wErr_Message, 255, True, CellHorizontalAlignment.Center, CellVerticalAlignment.Center, "") <> 0 Then Exit Try
            If SpdComm.AddNamedStyle_Text(Me.spd1, C_STYLENAME_TEXT_CENTER_SELECTED, wErr_Message, 255, True, CellHorizontalAlignment.Center, CellVerticalAlignment.Center, wAllColorYasumi) <> 0 Then Exit Try
            If SpdComm.AddNamedStyle_Text(Me.spd1, C_STYLENAME_TEXT_CENTER_SELECTED_OUTOFRANGE, wErr_Message, 255, True, CellHorizontalAlignment.Center, CellVerticalAlignment.Center, wAllColorYasumiOutOfRange) <> 0 Then Exit Try

            'スプレッドの行列数を設定
            spd1_Sheet1.RowCount = C_ROWS_MONTH * 4
            ' With 8 rows and 8 columns per month, the sheet is 32 rows by 23 columns: four bands
            ' of three months.
            spd1_Sheet1.ColumnCount = (C_COLS_MONTH * 3) - 1  '最後の月の右側の空白列は不要なため-1

            ' Sized from the sheet counts, so it must come after them and before SetCellDefArr and
            ' any SpdWriteKeisen call, both of which read it.
            ReDim m_CellDefArr(spd1_Sheet1.RowCount, spd1_Sheet1.ColumnCount)

            Call SetCellDefArr()

            '日付のスタイルを設定
            If SpdComm.AddNamedStyle_Text(Me.spd1, C_STYLENAME_TEXT_DAY, wErr_Message, 255, True, CellHorizontalAlignment.Center, CellVerticalAlignment.Center, "") <> 0 Then Exit Try
            ' Day cells use a 12-point font of the form's own font family.
            spd1.NamedStyles.Find(C_STYLENAME_TEXT_DAY).Font = New Font(Me.Font.FontFamily.Name, 12)

            '日付のスタイルを設定
            spd1_Sheet1.Cells(0, 0, spd1_Sheet1.RowCount - 1, spd1_Sheet1.ColumnCount - 1).StyleName = C_STYLENAME_TEXT_DAY
            spd1_Sheet1.Cells(0, 0, spd1_Sheet1.RowCount - 1, spd1_Sheet1.ColumnCount - 1).Text = ""

            If SpdComm.AddNamedStyle_Text(Me.spd1, C_STYLENAME_YOUBI, wErr_Message, 255, True, CellHorizontalAlignment.Center, CellVerticalAlignment.Center, "") <> 0 Then Exit Try
            spd1.NamedStyles.Find(C_STYLENAME_YOUBI).BackColor = AppGlobals.gcolorLabelBack

            ' Labels run Sunday to Saturday, the same Sunday-first column order SetSpread_Calender
            ' uses for dates.
            Dim wYoubiArr() As String = {"日", "月", "火", "水", "木", "金", "土"}

            '曜日の設定
            For wRow As Integer = 1 To spd1_Sheet1.RowCount - 1 Step C_ROWS_MONTH  '-1は、行数、列数なため。
                ' Walks rows 1, 9, 17 and 25. In each row the index covers columns 0-6; at column
                ' 7 it equals 7, so the spacer stays blank and the index resets; columns 8-14 and
                ' 16-22 repeat Sunday to Saturday, and column 15 is skipped the same way.
                Dim wYoubiindex As Integer = 0
                For wCol As Integer = 0 To spd1_Sheet1.ColumnCount - 1
                    If wYoubiindex = 7 Then
                        '月の間の列は空けて、日曜日に戻す
                        wYoubiindex = 0
                    Else
                        With spd1_Sheet1.Cells(wRow, wCol)
                            .StyleName = C_STYLENAME_YOUBI
                            .Text = wYoubiArr(wYoubiindex)
                        End With
                        wYoubiindex += 1
                    End If
                Next
            Next

            ' Draws the sides recorded by SetCellDefArr for every cell; SpdWriteKeisen ignores
            ' cells that are neither Day nor Youbi.
            For wRow As Integer = 0 To spd1_Sheet1.RowCount - 1  '-1は、行数、列数なため。
                For wCol As Integer = 0 To spd1_Sheet1.ColumnCount - 1
                    Call SpdWriteKeisen(wRow, wCol, 1, 1)
                Next
            Next

            ' Columns 7 and 15 are the spacers between month blocks.
            spd1_Sheet1.Columns(7).Width = 15     '1カ月と2カ月の間の幅を調節する。
            spd1_Sheet1.Columns(15).Width = 15    '2カ月と3カ月の間の幅を調節する。

            '土曜日をブルーにする
            spd1_Sheet1.Columns(C_COLS_MONTH - 2).ForeColor = Color.Blue
            ' C_COLS_MONTH - 2 and its multiples give the Saturday columns 6, 14 and 22.
            spd1_Sheet1.Columns(C_COLS_MONTH * 2 - 2).ForeColor = Color.Blue
            spd1_Sheet1.Columns(C_COLS_MONTH * 3 - 2).ForeColor = Color.Blue

            '日曜日を赤にする
            spd1_Sheet1.Columns(0).ForeColor = Color.Red
            ' Sunday columns are 0, 8 and 16, where each month title also starts;
            ' SetSpread_Calender sets the title color explicitly for that reason.
            spd1_Sheet1.Columns(C_COLS_MONTH).ForeColor = Color.Red
            spd1_Sheet1.Columns(C_COLS_MONTH * 2).ForeColor = Color.Red

            spd1.TabStripPolicy = TabStripPolicy.Never     'シートタブを表示しない
            SpdComm.SetFocusIndicator(Me.spd1)

            '関数キーの使用制限
            SpdComm.ChangeInputmap(Me.spd1, Keys.PageUp, Keys.PageDown)

            '画面の行項目属性定義（スプレッドの定義は必須）
            With spd1_Sheet1
                ' Index -1 addresses all columns or all rows at once.
                .Columns(-1).Resizable = False                  '列の幅の移動不可
                .RowHeader.Columns.Count = 0                    '行ヘッダー列数
                .Rows.Default.Height = 21                       '行の高さ(初期値)
                .Rows(-1).Resizable = False                     '行の高さの移動不可
                .ColumnHeader.Rows(-1).Resizable = False        '列ヘッダーの高さの移動不可

                ' No selection block is drawn, so the marked style is the only visual sign of a
                ' chosen day.
                spd1.SelectionBlockOptions = SelectionBlockOptions.None  '選択範囲を表示しない
                .OperationMode = OperationMode.Normal           '通常の操作モード
                ' All cells are locked, so the sheet takes no typed input; days change only
                ' through clicks.
                .Columns(-1).Locked = True                      'セルのロック
                .AutoGenerateColumns = False                    'セルの自動生成（列）
                .DataAutoCellTypes = False                      'セル型の自動作成
                .DataAutoSizeColumns = False                    'セル幅の自動調整
            End With

            wRtn = 0

        Catch ex As Exception
            wErr_Message = ex.Message + vbCrLf + vbCrLf _
                       + New StackFrame(True).GetMethod().ReflectedType.ToString + vbCrLf _
                       + New StackFrame(True).GetMethod().Name

        Finally
            If wErr_Message <> "" Then
                MessageBox.Show(wErr_Message, "休止日カレンダー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        ' 0 on success, -255 otherwise.
        Return wRtn

    End Function

    ''' <summary>
    ''' 画面の表示状態変更
    ''' </summary>
    ''' <param name="PI_Mode">[IN]画面の表示状態</param>
    ''' <remarks></remarks>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        Dim wErrMessage As String = ""

        Try

            ' Each case sets the visible panels and the F5-F11 buttons for one stage of the
            ' screen.
            Select Case PI_Mode

                ' Hides the input panel and disables every function button.
                Case MyMode.InitErr   'データーが存在しない

                    pnl1.Visible = False

                    'ボタン状態
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                ' Hides the calendar until the next search, shows the input panel, disables every
                ' function button and moves focus to txtYm.
                Case MyMode.Init   '初期表示

                    '前回の結果を消す
                    spd1.Visible = False

                    pnl1.Visible = True

                    'ボタン状態
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                    ActiveControl = txtYm

                ' Shows the calendar; F6, F8 and F10 become usable, and F5 stays off until a day
                ' is clicked.
                Case MyMode.Hyoji  '表示完了

                    '画面表示の設定
                    spd1.Visible = True

                    'ボタン状態
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case MyMode.Changed  '内容変更時

                    ' Only F5 changes here; the other buttons keep their Hyoji state. Without
                    ' update permission F5 stays off, so FormClosing and SubF6Syori skip their
                    ' confirmation prompts.
                    If MDL_M25_Main.m_kengenUpd = True Then
                        'ボタン状態
                        SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
                    End If
                Case Else
                    wErrMessage = "入力パラメータが不正です。" + vbCrLf + "PI_Mode = " + CStr(PI_Mode) + "  " + "SubChangeModeプロシージャ"

            End Select

            ' Recorded even for an unrecognized mode, after its message has been set.
            m_mode = PI_Mode

        Catch ex As System.Exception
            wErrMessage = ex.Message + vbCrLf + vbCrLf _
                + New StackFrame(True).GetMethod().ReflectedType.ToString + vbCrLf _
                + New StackFrame(True).GetMethod().Name
        Finally
            If wErrMessage <> "" Then
                MessageBox.Show(wErrMessage, "休止日カレンダー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 期間選択時のテキストボックス遷移制御
    ''' </summary>
    ''' <param name="keyData">[IN]キー情報</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean

        '日付テキストボックス内でのフォーカス遷移を制御する
        If Mid(Me.ActiveControl.Name, 1, 9) = "txtItiran" _
            Or Mid(Me.ActiveControl.Name, 1, 9) = "cboItiran" Then
            ' Tab from a control whose name starts with txtItiran or cboItiran moves focus to the
            ' control after spd1 in tab order instead of the usual next one; every other key goes
            ' to the base handling.
            If keyData = Keys.Tab Then
                Me.SelectNextControl(spd1, True, True, True, True)
                Return True
            Else

            End If
        End If
        Return MyBase.ProcessDialogKey(keyData)
    End Function

#End Region

#Region "ファンクションキー処理"

    ''' <summary>
    ''' 登録
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SubF5Syori()
        Dim wErr_Message As String = ""
        Dim wHaveControl As Boolean = False

        Try

            ' Input is locked and the progress animation started; Finally releases them only if
            ' the worker was not started, otherwise bgWorkerKousin_RunWorkerCompleted does.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()

            '-------------------------------------------------------------------
            'エラー時の処理
            '-------------------------------------------------------------------
            If FncErrCheck() < 0 Then
                ' Finally still runs, and since wHaveControl is still False it unlocks the form.
                Exit Sub

            End If

            '操作ログ書込
            AppGlobals.FK01_WriteOpeLog("登録", "表示期間：" + txtYm.Text + " " + "から　12カ月")

            '-------------------------------------------------------------------
            'バックグラウンドワーカー開始
            '-------------------------------------------------------------------
            wHaveControl = True
            ' wHaveControl is set before the start so that Finally leaves the form locked while
            ' the worker runs.
            bgWorkerKousin.RunWorkerAsync()

        Catch ex As Exception
            wErr_Message = ex.Message + vbCrLf + vbCrLf _
                       + New StackFrame(True).GetMethod().ReflectedType.ToString + vbCrLf _
                       + New StackFrame(True).GetMethod().Name

        Finally
            If wErr_Message <> "" Then
                MessageBox.Show(wErr_Message, "休止日カレンダー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If
            If wHaveControl = False Then
                Me.Enabled = True
                Me.Cursor = System.Windows.Forms.Cursors.Default
                Ani_ProgressRev1.EndDsp()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' 初期化
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SubF6Syori()
        Dim wErr_Message As String = ""

        Try

            '確認メッセージの表示
            If btnF5.Enabled = True Then
                ' Asked only when unsaved marks exist (F5 enabled); Yes is the default button
                ' here, unlike the close prompt.
                If MessageBox.Show("入力内容を破棄し、初期状態に戻ります。よろしいですか？", "休止日カレンダー", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
            End If

            ' The calendar is hidden and has to be searched again.
            SubChangeMode(MyMode.Init)

        Catch ex As Exception
            wErr_Message = ex.Message + vbCrLf + vbCrLf _
                       + New StackFrame(True).GetMethod().ReflectedType.ToString + vbCrLf _
                       + New StackFrame(True).GetMethod().Name

        Finally
            If wErr_Message <> "" Then
                MessageBox.Show(wErr_Message, "休止日カレンダー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' F7 to F11 have no action on this screen.
    ''' </summary>
    Protected Overrides Sub SubF7Syori()
    End Sub

    Protected Overrides Sub SubF8Syori()
    End Sub

    Protected Overrides Sub SubF9Syori()
    End Sub

    Protected Overrides Sub SubF10Syori()
    End Sub

    Protected Overrides Sub SubF11Syori()
    End Sub

#End Region

#Region "諸処理"

    ''' <summary>
    ''' エラーチェック
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function FncErrCheck() As Integer
        Dim wErr_Message As String = ""
        Dim wRowIdx As Integer = -1
        Dim wColIdx As Integer = -1
        Dim wRtn As Integer = -255
        Try

            wRtn = 0

        Catch ex As Exception
            wErr_Message = ex.Message + vbCrLf + vbCrLf _
                       + New StackFrame(True).GetMethod().ReflectedType.ToString + vbCrLf _
                       + New StackFrame(True).GetMethod().Name

        Finally

            ' When a cell position has been recorded, the form is unlocked and focus moved to the
            ' spread before the message, which is then cleared so the general display below does
            ' not show it a second time.
            If wRowIdx <> -1 And wColIdx <> -1 Then
                '-------------------------------------------------------------------
                '画面操作許可　エラーのため
                '-------------------------------------------------------------------
                Me.Enabled = True

                '-------------------------------------------------------------------
                'フォーカス設定　エラーのため
                '-------------------------------------------------------------------
                Me.ActiveControl = spd1

                If wErr_Message <> "" Then
                    MessageBox.Show(wErr_Message, "休止日カレンダー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                    '2回目にエラーメッセージを表示させないため
                    wErr_Message = ""
                End If
            End If

            If wErr_Message <> "" Then
                MessageBox.Show(wErr_Message, "休止日カレンダー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If

        End Try

        ' 0 lets SubF5Syori go on; a negative value makes it stop and unlock the form.
        Return wRtn

    End Function


#End Region

#Region "更新処理（登録）"

    ''' <summary>
    ''' バックグラウンドワーカー開始
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub bgWorkerKousin_DoWork(sender As System.Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgWorkerKousin.DoWork
        Dim wErr_Message As String = ""
        Dim wRtn As Integer = -255
        Dim wListSelectedYmd As New List(Of String)
        Try
            ' Preset to -255 so that an exception before the write reaches RunWorkerCompleted as
            ' that value.
            e.Result = -255
            wRtn = -255

            ' Collects the date of every marked cell. The scan runs row by row across all three
            ' month blocks of a band, so the list is in sheet order, not date order. The form
            ' stays locked from SubF5Syori until RunWorkerCompleted, which keeps clicks from
            ' toggling cells during this read.
            For wRow As Integer = 0 To m_CellDefArr.GetLength(0) - 1
                For wCol As Integer = 0 To m_CellDefArr.GetLength(1) - 1
                    If m_CellDefArr(wRow, wCol).Sellected = True Then
                        wListSelectedYmd.Add(m_CellDefArr(wRow, wCol).Ymd)
                    End If
                Next
            Next

            ' Sends the displayed range and the marked dates, all formatted yyyyMMdd with the
            ' invariant culture so the text does not depend on the user's calendar settings.
            wRtn = HolidayRepository.FncWrite_M25_HOLIDAY(m_firstDay.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo), m_lastDay.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo), wListSelectedYmd, wErr_Message)
            e.Result = wRtn

        Catch ex As Exception
            wErr_Message = ex.Message + vbCrLf + vbCrLf _
                       + New StackFrame(True).GetMethod().ReflectedType.ToString + vbCrLf _
                       + New StackFrame(True).GetMethod().Name
        Finally
            If wErr_Message <> "" Then
                MessageBox.Show(wErr_Message, "休止日カレンダー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' バックグラウンドワーカー 変更通知
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub bgWorkerKousin_ProgressChanged(sender As System.Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bgWorkerKousin.ProgressChanged

    End Sub

    ''' <summary>
    ''' バックグラウンドワーカー終了
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub bgWorkerKousin_RunWorkerCompleted(sender As System.Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorkerKousin.RunWorkerCompleted
        Dim wErr_Message As String = ""
        Dim wRtn As Integer = -255
        Try
            ' -255 comes either from the preset in DoWork, after an exception, or from the write
            ' itself.
            wRtn = CInt(e.Result)
            ' -255 leads to the top screen; any other result, including other negative values,
            ' returns to the initial mode.
            If wRtn = -255 Then
                'トップ画面へ遷移
                AppGlobals.FK01_FncToTopGamenEx(Me.Handle, wErr_Message)
            Else
                SubChangeMode(MyMode.Init)
            End If

        Catch ex As Exception
            wErr_Message = ex.Message + vbCrLf + vbCrLf _
                       + New StackFrame(True).GetMethod().ReflectedType.ToString + vbCrLf _
                       + New StackFrame(True).GetMethod().Name

        Finally
            ' Undoes the lock SubF5Syori left in place, whatever the outcome.
            Me.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Ani_ProgressRev1.EndDsp()
            If wErr_Message <> "" Then
                MessageBox.Show(wErr_Message, "休止日カレンダー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

#End Region

#Region "更新処理（検索）"

    ''' <summary>
    ''' 検索ボタンクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnSearch_Click(sender As System.Object, e As System.EventArgs) Handles btnSearch.Click
        Dim wErr_Message As String = ""
        Try
            '操作ログ書込
            AppGlobals.FK01_WriteOpeLog("表示", "表示期間：" + txtYm.Text + " " + "から　12カ月")

            ' ShowData reports its own errors; on failure the mode stays as it was.
            If ShowData() < 0 Then
                Exit Sub
            End If

            '画面操作
            SubChangeMode(MyMode.Hyoji)

        Catch ex As Exception
            wErr_Message = ex.Message + vbCrLf + vbCrLf _
                       + New StackFrame(True).GetMethod().ReflectedType.ToString + vbCrLf _
                       + New StackFrame(True).GetMethod().Name

        Finally
            If wErr_Message <> "" Then
                MessageBox.Show(wErr_Message, "休止日カレンダー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

#Region "共通処理まとめ"

    ''' <summary>
    ''' データ表示
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ShowData() As Integer
        Dim wErr_Message As String = ""
        Dim wRtn As Integer = -255
        Try
            'データ表示
            m_firstDay = Com06.Com06_ToDate(txtYm.Text.Substring(0, 4) + "/" + txtYm.Text.Substring(5, 2) + "/01", Com06.DATESTR_TYPE.SLASH_YMD)
            ' The start date above takes characters 0-3 of txtYm as year and 5-6 as month,
            ' whatever character sits at 4; text shorter than 7 characters makes Substring throw.
            ' The end is one day before the same date twelve months on, so a range starting on the
            ' first of month M ends on the last day of month M+11, 365 or 366 days.
            m_lastDay = m_firstDay.AddMonths(12).AddDays(-1)

            ' Reads the saved off days for the range into m_offList; a negative result stops
            ' before anything is drawn.
            If HolidayRepository.FncRead_M25_HOLIDAY(m_firstDay.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo), m_lastDay.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo), m_offList, wErr_Message) < 0 Then
                Exit Try
            End If

            If SetSpread_Calender() < 0 Then
                Exit Try
            End If

            ' 0 only when both the read and the drawing succeed.
            wRtn = 0

        Catch ex As Exception
            wErr_Message = ex.Message + vbCrLf + vbCrLf _
                       + New StackFrame(True).GetMethod().ReflectedType.ToString + vbCrLf _
                       + New StackFrame(True).GetMethod().Name

        Finally
            If wErr_Message <> "" Then
                MessageBox.Show(wErr_Message, "休止日カレンダー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return wRtn
    End Function

    ''' <summary>
    ''' カレンダー表示
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SetSpread_Calender() As Integer
        Dim wErr_Message As String = ""
        Dim wRtn As Integer = -255
        Dim wListYmd As List(Of Date)
        Try
            ' Clears every week row: weekday rows and title rows (0, 8, 16, 24) are skipped, the
            ' style of each block's columns is reset to the plain day style, and all text in the
            ' row is emptied.
            For wRow As Integer = 0 To spd1_Sheet1.RowCount - 1
                Select Case wRow
                    Case enmRowYoubi.FirstWeekRow, enmRowYoubi.SecondWeekRow, enmRowYoubi.ThirdWeekRow, enmRowYoubi.FourthWeekRow
                        '曜日
                        Continue For
                End Select

                Select Case wRow
                    Case 0, C_ROWS_MONTH, C_ROWS_MONTH * 2, C_ROWS_MONTH * 3
                        '空白を表示する行
                        Continue For
                End Select

                spd1_Sheet1.Cells(wRow, 0, wRow, (C_COLS_MONTH - 1)).StyleName = C_STYLENAME_TEXT_DAY
                spd1_Sheet1.Cells(wRow, C_COLS_MONTH, wRow, (C_COLS_MONTH * 2 - 1)).StyleName = C_STYLENAME_TEXT_DAY
                spd1_Sheet1.Cells(wRow, (C_COLS_MONTH * 2), wRow, (C_COLS_MONTH * 3 - 2)).StyleName = C_STYLENAME_TEXT_DAY
                spd1_Sheet1.Cells(wRow, 0, wRow, spd1_Sheet1.ColumnCount - 1).Text = ""
            Next

            ' Styles were just reset, so the borders of every cell are drawn again.
            For wRow As Integer = 0 To spd1_Sheet1.RowCount - 1  '-1は、行数、列数なため。
                For wCol As Integer = 0 To spd1_Sheet1.ColumnCount - 1
                    Call SpdWriteKeisen(wRow, wCol, 1, 1)
                Next
            Next

            ' Drops the dates and marks of the previous search from the Day cells before new ones
            ' are written.
            For wRow As Integer = 0 To m_CellDefArr.GetLength(0) - 1
                For wCol As Integer = 0 To m_CellDefArr.GetLength(1) - 1
                    If m_CellDefArr(wRow, wCol).myCellType = enmCellType.Day Then
                        m_CellDefArr(wRow, wCol).Initialize()
                    End If
                Next
            Next

            ' Day count from first to last, 364 or 365; the inclusive loop below therefore lists
            ' 365 or 366 dates.
            Dim wRanges As Integer = DateDiff(DateInterval.Day, m_firstDay, m_lastDay)

            wListYmd = New List(Of Date)

            '表示対象日付を取得する
            For wIndex As Integer = 0 To wRanges
                With m_firstDay.AddDays(wIndex)
                    ' Rebuilding the date from year, month and day keeps only the date part.
                    wListYmd.Add(New Date(.Year, .Month, .Day))
                End With

            Next

            ' wColYoubiIndex is the week row within the month (0-5), wRowIndex_StartMasu the sheet
            ' row of the month's first week, and wWriteColStart the first column of its block.
            Dim wColYoubiIndex As Integer = 0
            ' Row 2 is the first week row of the top band: title at 0, weekday header at 1.
            Dim wRowIndex_StartMasu As Integer = 2

            'スプレッドにセットする
            Dim wColIndex As Integer = 0
            Dim wWriteColStart As Integer = 0
            Dim wWriteRow As Integer
            Dim wWriteCol As Integer
            For wIndex As Integer = 0 To wListYmd.Count - 1

                ' On the first day of each month after the first, move one block right and restart
                ' at week 0. At month offsets 3, 6 and 9 the band is full, so move down 8 rows and
                ' back to column 0. Example: offset 4 starts at row 10, column 8; offset 9 at row
                ' 26, column 0.
                If wListYmd(wIndex).Day = 1 Then
                    If wIndex <> 0 Then
                        wWriteColStart += C_COLS_MONTH
                        wColYoubiIndex = 0

                        ' A month DateDiff counts month boundaries, so for the first of a month it
                        ' equals that month's offset from m_firstDay.
                        Select Case DateDiff(DateInterval.Month, m_firstDay, wListYmd(wIndex))
                            Case 3, 6, 9
                                wRowIndex_StartMasu += C_ROWS_MONTH 'ROWS（上の青色の行＋曜日＋空白＋日数7）
                                wWriteColStart = 0
                        End Select
                    End If
                    '年月の表示

                    '文字内容の設定
                    spd1_Sheet1.Cells(wRowIndex_StartMasu - 2, wWriteColStart).ColumnSpan = C_COLS_MONTH - 1
                    ' The title sits two rows above the first week row, spans the seven day
                    ' columns and shows the year and month with 年 and 月.
                    spd1_Sheet1.Cells(wRowIndex_StartMasu - 2, wWriteColStart).Text = wListYmd(wIndex).Year.ToString + "年" + wListYmd(wIndex).Month.ToString + "月"

                    '背景色と文字色を設定
                    spd1_Sheet1.Cells(wRowIndex_StartMasu - 2, wWriteColStart).BackColor = AppGlobals.gcolorGokeiBack
                    ' Black overrides the red set on the Sunday columns, where each title starts.
                    spd1_Sheet1.Cells(wRowIndex_StartMasu - 2, wWriteColStart).ForeColor = Color.Black
                End If
                ' Sunday to Saturday map onto columns 0-6 of the block, matching the weekday
                ' headers.
                Select Case wListYmd(wIndex).DayOfWeek
                    Case DayOfWeek.Sunday
                        wColIndex = 0
                    Case DayOfWeek.Monday
                        wColIndex = 1
                    Case DayOfWeek.Tuesday
                        wColIndex = 2
                    Case DayOfWeek.Wednesday
                        wColIndex = 3
                    Case DayOfWeek.Thursday
                        wColIndex = 4
                    Case DayOfWeek.Friday
                        wColIndex = 5
                    Case DayOfWeek.Saturday
                        wColIndex = 6
                End Select

                Dim wWorkYmd As String = wListYmd(wIndex).ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)

                ' Example: in a month whose 1st is a Wednesday, the 1st goes to week 0 at block
                ' column 3, and the following Sunday, the 5th, to week 1 at block column 0.
                wWriteRow = wRowIndex_StartMasu + wColYoubiIndex
                wWriteCol = wWriteColStart + wColIndex

                spd1_Sheet1.Cells(wWriteRow, wWriteCol).Text = wListYmd(wIndex).Day.ToString
                m_CellDefArr(wWriteRow, wWriteCol).Ymd = wWorkYmd

                ' Days found in m_offList get the marked style and flag; the border is drawn again
                ' after the style change.
                If FindIndex_OffYmd(wWorkYmd) >= 0 Then
                    spd1_Sheet1.Cells(wWriteRow, wWriteCol).StyleName = C_STYLENAME_TEXT_CENTER_SELECTED
                    m_CellDefArr(wWriteRow, wWriteCol).Sellected = True
                    Call SpdWriteKeisen(wWriteRow, wWriteCol, 1, 1)
                End If

                ' Saturday closes a week, so the next date goes one row down.
                If wListYmd(wIndex).DayOfWeek = DayOfWeek.Saturday Then
                    wColYoubiIndex += 1
                End If
            Next

            wRtn = 0

        Catch ex As Exception
            wErr_Message = ex.Message + vbCrLf + vbCrLf _
                       + New StackFrame(True).GetMethod().ReflectedType.ToString + vbCrLf _
                       + New StackFrame(True).GetMethod().Name

        Finally
            If wErr_Message <> "" Then
                MessageBox.Show(wErr_Message, "休止日カレンダー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return wRtn
    End Function

    ''' <summary>
    ''' 取得したデータより休止日のインデックスを探す
    ''' </summary>
    ''' <param name="PI_Ymd">対象日付</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function FindIndex_OffYmd(ByVal PI_Ymd As String) As Integer
        Dim wErr_Message As String = ""
        Dim wRtn As Integer = -1
        Try
            ' Linear search for an exact string match; returns the first matching index, or -1
            ' when there is none or the list is empty. It runs once per displayed day.
            For wIndex As Integer = 0 To m_offList.Count - 1
                If PI_Ymd = m_offList(wIndex) Then
                    wRtn = wIndex
                    Exit For
                End If
            Next
        Catch ex As Exception
            wErr_Message = ex.Message + vbCrLf + vbCrLf _
                       + New StackFrame(True).GetMethod().ReflectedType.ToString + vbCrLf _
                       + New StackFrame(True).GetMethod().Name

        Finally
            If wErr_Message <> "" Then
                MessageBox.Show(wErr_Message, "休止日カレンダー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return wRtn
    End Function

#End Region

#Region "セル選択"

    Private Sub spd1_CellClick(sender As System.Object, e As FarPoint.Win.Spread.CellClickEventArgs) Handles spd1.CellClick
        Dim wErr_Message As String = ""
        Try
            ' Only Day cells that show a date react; padding cells inside a month, titles, weekday
            ' headers and spacers are ignored.
            If m_CellDefArr(e.Row, e.Column).myCellType = enmCellType.Day And spd1_Sheet1.Cells(e.Row, e.Column).Text.Trim() <> "" Then
                ' Toggles between the marked style with its image background and the plain day
                ' style, keeping the flag in step with the style.
                If m_CellDefArr(e.Row, e.Column).Sellected = True Then
                    spd1_Sheet1.Cells(e.Row, e.Column).StyleName = C_STYLENAME_TEXT_DAY
                    m_CellDefArr(e.Row, e.Column).Sellected = False
                Else
                    spd1_Sheet1.Cells(e.Row, e.Column).StyleName = C_STYLENAME_TEXT_CENTER_SELECTED
                    m_CellDefArr(e.Row, e.Column).Sellected = True
                End If
                ' The border is drawn again after the style change, and F5 is then offered if the
                ' user may update.
                Call SpdWriteKeisen(e.Row, e.Column, 1, 1)
                SubChangeMode(MyMode.Changed)
            End If

        Catch ex As Exception
            wErr_Message = ex.Message + vbCrLf + vbCrLf _
                       + New StackFrame(True).GetMethod().ReflectedType.ToString + vbCrLf _
                       + New StackFrame(True).GetMethod().Name

        Finally
            If wErr_Message <> "" Then
                MessageBox.Show(wErr_Message, "休止日カレンダー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

#Region "罫線"

    ''' <summary>
    ''' 罫線の設置
    ''' </summary>
    ''' <param name="PI_Row">行</param>
    ''' <param name="PI_Col">列</param>
    ''' <param name="PI_RowCount">縦</param>
    ''' <param name="PI_ColCount">横</param>
    ''' <remarks></remarks>
    Private Sub SpdWriteKeisen(ByVal PI_Row As Integer, ByVal PI_Col As Integer, Optional ByVal PI_RowCount As Integer = 1, Optional ByVal PI_ColCount As Integer = 1)
        Dim wErr_Message As String = ""
        Dim wKeisenLeft As FarPoint.Win.ComplexBorderSide = Nothing
        Dim wKeisenTop As FarPoint.Win.ComplexBorderSide = Nothing
        Dim wKeisenRight As FarPoint.Win.ComplexBorderSide = Nothing
        Dim wKeisenBottom As FarPoint.Win.ComplexBorderSide = Nothing

        Try
            ' Builds the four sides from the stored kinds and applies them as the outline of the
            ' cell at PI_Row, PI_Col; cells of other roles are left as they are.
            If m_CellDefArr(PI_Row, PI_Col).myCellType = enmCellType.Day Or m_CellDefArr(PI_Row, PI_Col).myCellType = enmCellType.Youbi Then
                Dim rng As New FarPoint.Win.Spread.Model.CellRange(PI_Row, PI_Col, 1, 1)
                wKeisenLeft = MakeSpdKeisen(m_CellDefArr(PI_Row, PI_Col).ReadLineLeft())
                wKeisenTop = MakeSpdKeisen(m_CellDefArr(PI_Row, PI_Col).ReadLineTop())
                wKeisenRight = MakeSpdKeisen(m_CellDefArr(PI_Row, PI_Col).ReadLineRight())
                wKeisenBottom = MakeSpdKeisen(m_CellDefArr(PI_Row, PI_Col).ReadLineBottom())

                spd1_Sheet1.SetOutlineBorder(rng, New FarPoint.Win.ComplexBorder(wKeisenLeft, wKeisenTop, wKeisenRight, wKeisenBottom))
            End If
        Catch ex As Exception
            wErr_Message = ex.Message + vbCrLf + vbCrLf _
                       + New StackFrame(True).GetMethod().ReflectedType.ToString + vbCrLf _
                       + New StackFrame(True).GetMethod().Name

        Finally
            If wErr_Message <> "" Then
                MessageBox.Show(wErr_Message, "休止日カレンダー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Jissen gives a double line in the default color, Tensen a thin gray line, and Nasi or any
    ''' other value no side (Nothing).
    ''' </summary>
    Private Function MakeSpdKeisen(ByVal PI_Keisen As enmKeisan) As FarPoint.Win.ComplexBorderSide
        Select Case PI_Keisen
            Case enmKeisan.Jissen
                Return New FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.DoubleLine)
            Case enmKeisan.Tensen
                Return New FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.ThinLine, Color.Gray)
            Case Else
                Return Nothing
        End Select
    End Function

    Private Sub SetCellDefArr()
        Dim wErr_Message As String = ""
        Try
            For wRow As Integer = 0 To m_CellDefArr.GetLength(0) - 1
                For wCol As Integer = 0 To m_CellDefArr.GetLength(1) - 1

                    ' Spacer columns 7 and 15 become Other and keep default border fields (Nasi),
                    ' so nothing is ever drawn there.
                    Select Case wCol
                        Case C_COLS_MONTH - 1, (C_COLS_MONTH * 2) - 1 '月の間の列
                            'カレンダーで扱わない
                            m_CellDefArr(wRow, wCol).myCellType = enmCellType.Other
                        Case Else
                            '曜日
                            Select Case wRow
                                ' Row roles: weekday rows 1, 9, 17, 25 are Youbi; rows 0, 8, 16,
                                ' 24 are Title; every other row, including the six week rows of
                                ' each block, is Day. Title cells also get sides below, but
                                ' SpdWriteKeisen does not draw them.
                                Case enmRowYoubi.FirstWeekRow, enmRowYoubi.SecondWeekRow, enmRowYoubi.ThirdWeekRow, enmRowYoubi.FourthWeekRow '曜日の行
                                    m_CellDefArr(wRow, wCol).myCellType = enmCellType.Youbi
                                Case Else
                                    Select Case wRow
                                        Case 0, C_ROWS_MONTH, C_ROWS_MONTH * 2, C_ROWS_MONTH * 3
                                            '空白を表示する行
                                            m_CellDefArr(wRow, wCol).myCellType = enmCellType.Title
                                        Case Else
                                            m_CellDefArr(wRow, wCol).myCellType = enmCellType.Day
                                    End Select
                            End Select


                            '罫線(上下)
                            Select Case wRow
                                ' Weekday rows get a double top line, the last row of each block
                                ' (7, 15, 23, 31) a double bottom line, and all other rows a thin
                                ' gray top line, so each block is boxed around a fine inner grid.
                                Case enmRowYoubi.FirstWeekRow, enmRowYoubi.SecondWeekRow, enmRowYoubi.ThirdWeekRow, enmRowYoubi.FourthWeekRow '曜日の行
                                    m_CellDefArr(wRow, wCol).SetLineTop(enmKeisan.Jissen)
                                    m_CellDefArr(wRow, wCol).SetLineBottom(enmKeisan.Nasi)
                                Case (C_ROWS_MONTH - 1), (C_ROWS_MONTH * 2) - 1, (C_ROWS_MONTH * 3) - 1, (C_ROWS_MONTH * 4) - 1 '月の最終行
                                    m_CellDefArr(wRow, wCol).SetLineTop(enmKeisan.Tensen)
                                    m_CellDefArr(wRow, wCol).SetLineBottom(enmKeisan.Jissen)
                                Case Else
                                    m_CellDefArr(wRow, wCol).SetLineTop(enmKeisan.Tensen)
                                    m_CellDefArr(wRow, wCol).SetLineBottom(enmKeisan.Nasi)
                            End Select

                            '罫線(左右)
                            Select Case wCol
                                ' Sunday columns 0, 8, 16 get a double left line and Saturday
                                ' columns 6, 14, 22 a double right line; every other column uses a
                                ' thin gray left line.
                                Case 0, C_COLS_MONTH, (C_COLS_MONTH * 2)
                                    m_CellDefArr(wRow, wCol).SetLineLeft(enmKeisan.Jissen)
                                    m_CellDefArr(wRow, wCol).SetLineRight(enmKeisan.Nasi)
                                Case (C_COLS_MONTH - 2), (C_COLS_MONTH * 2) - 2, (C_COLS_MONTH * 3) - 2 '土曜日
                                    m_CellDefArr(wRow, wCol).SetLineLeft(enmKeisan.Tensen)
                                    m_CellDefArr(wRow, wCol).SetLineRight(enmKeisan.Jissen)
                                Case Else
                                    m_CellDefArr(wRow, wCol).SetLineLeft(enmKeisan.Tensen)
                                    m_CellDefArr(wRow, wCol).SetLineRight(enmKeisan.Nasi)
                            End Select
                    End Select

                Next
            Next
        Catch ex As Exception
            wErr_Message = ex.Message + vbCrLf + vbCrLf _
                       + New StackFrame(True).GetMethod().ReflectedType.ToString + vbCrLf _
                       + New StackFrame(True).GetMethod().Name

        Finally
            If wErr_Message <> "" Then
                MessageBox.Show(wErr_Message, "休止日カレンダー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region


End Class
