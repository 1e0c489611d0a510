' Shows, for one product and optionally one warehouse, a day-by-day schedule of stock movements
' over a chosen period, and can export the same schedule into an Excel template. A search stores
' the screen conditions in MDL_LG01_Main.m_Joken and calls StockScheduleData.GetData. ShowData and
' SpdAddRow then draw StockScheduleData's period list, detail lines and six footer lines into the
' spread, and ExcelOut and ExcelAddRow write the same lines into the template. Both outputs depend
' on the period columns starting at column 9 and on the footer lines coming last in a fixed order.
' Double-clicking a detail row starts the sales or estimate/order entry program for that slip,
' after a permission check and a check that the program is not already running. Window size,
' position and the preview choice are kept in the program ini file between runs.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports GrapeCity.Win.Editors

''' <summary>
''' 商品予定表
''' </summary>
''' <remarks></remarks>
Public Class FRM_LG01_001

    Inherits FRM_COM01_001

#Region "定数"
    ''' <summary>
    ''' Named spread styles that SetSpdDefine registers and SpdAddRow applies to each row:
    ''' left-aligned text, right-aligned text, and the numeric quantity style.
    ''' </summary>
    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"
    Private Const C_STYLENAME_SUR As String = "stySur"

    Private Const C_COLWIDTH_YMD As Integer = 80
    Private Const C_COLWIDTH_TOKSKCD As Integer = 115
    Private Const C_COLWIDTH_KIN As Integer = 105

    ''' <summary>
    ''' The two entry programs a double-click can open. The constructor also uses these IDs to fetch
    ''' the operator's rights, and the double-click uses them to look for running instances.
    ''' </summary>
    Private Const C_JYU_PGID As String = "D06"         '見積・受注入力のPGID
    Private Const C_JYU_EXENAME As String = "FkHb_D06.exe"   '見積・受注入力の実行モジュール名
    Private Const C_URI_PGID As String = "D11"         '売上入力のPGID
    Private Const C_URI_EXENAME As String = "FkHb_D11.exe"   '売上入力の実行モジュール名

    ''' <summary>
    ''' Number of footer lines added after the details. The grid freezes this many trailing rows,
    ''' and the colouring in ShowData and ExcelOut counts back from the last row by this amount.
    ''' </summary>
    Private Const C_LINES_GOKEI As Integer = 6          '合計行数

    ''' <summary>
    ''' Used as the report and sheet name, as the default export file name and as the caption of
    ''' every message box.
    ''' </summary>
    Private Const C_XLS_SHEET_NM As String = "商品予定表"     '表示シート名、ウィンドウタイトル
    ''' <summary>
    ''' One-based template row where output starts. ExcelAddRow adds its row offset to this value to
    ''' build A1 ranges, so offset 0 becomes sheet row 10.
    ''' </summary>
    Private Const C_DSN_START_ROW As Integer = 10
    ''' <summary>
    ''' Equals enmCol.ListEnd (9), so header index ix + 9 lines up with data column ListEnd + ix.
    ''' </summary>
    Private Const C_DSN_KIKAN_START_COL As Integer = 9
    ''' <summary>
    ''' Zero-based row, as used with Pos, that holds the month labels. ExcelOut merges cells along
    ''' this row when one month label covers several days.
    ''' </summary>
    Private Const C_DSN_KIKAN_YM_ROW As Integer = 6

#End Region

#Region "列挙体"
    ''' <summary>
    ''' Screen state. InitErr follows a failed load and disables every function key, Init shows the
    ''' condition panel, and Hyoji shows results with only F10 enabled.
    ''' </summary>
    Private Enum MyMode As Integer
        InitErr = 0
        Init
        Hyoji
    End Enum

    ''' <summary>
    ''' Fixed spread columns in display order. DataNo is hidden and holds the slip number that a
    ''' double-click opens. ListEnd (9) is the first per-day quantity column, and one such column is
    ''' added per period entry.
    ''' </summary>
    Private Enum enmCol As Integer
        DataNo = 0
        DataSyu
        DenNo
        TokskCd
        TokskRm
        HaitYmd
        HaitTime
        HenkYmd
        SoukoRm
        ListEnd
    End Enum
#End Region

#Region "変数"
    ''' <summary>
    ''' The current screen state, written by SubChangeMode.
    ''' </summary>
    Private m_mode As MyMode               '画面モード
    ''' <summary>
    ''' Permission levels read in the constructor. FK01_Kengen_CanUse tests them before the
    ''' estimate/order or sales entry program is launched.
    ''' </summary>
    Private m_nKyokaKbn_Jyu As Integer     '実行者の見積･受注入力を許可するか区分
    Private m_nKyokaKbn_Uri As Integer     '実行者の売上入力を許可するか区分
    ''' <summary>
    ''' Rows written so far by ExcelAddRow. ExcelOut resets it to 0. It is the offset of the next
    ''' output row, and after all rows are written it is the total used to place the footer colours
    ''' and borders.
    ''' </summary>
    Private m_xlsOutRowCount As Integer    'エクセル用の出力済行数のカウンタ
    ''' <summary>
    ''' Active sheet of spdMain, set by SetSpdDefine. Every grid method uses it, so SetSpdDefine
    ''' must run first.
    ''' </summary>
    Private m_sht As SheetView
    ''' <summary>
    ''' Optional day to highlight, taken from the fifth launch argument. The period whose Ymd
    ''' matches it gets a white-on-navy day header in both the grid and the Excel output.
    ''' </summary>
    Private m_startYmd As String = ""
    ''' <summary>
    ''' Template file name, built in the constructor from the program ID and name, and looked up in
    ''' gstrXlsDirNm at export time.
    ''' </summary>
    Public m_ExcelTemplateNm As String
#End Region

#Region "コンストラクタ"
    ''' <summary>
    ''' Restores the last window layout and preview choice, sets up the grid, loads permissions and
    ''' fills default period values before the form is shown. A failure leaves text in strMsg;
    ''' Finally shows it and sets the dialog result to Abort.
    ''' </summary>
    Public Sub New()
        '-----------------------------------------------------------------------
        '機能：コンストラクタ（初期処理）
        '引数：なし
        '戻値：なし
        '備考：
        '-----------------------------------------------------------------------

        '  この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        '  InitializeComponent() 呼び出しの後で初期化を追加してください。
        Dim strMsg As String = ""
        Dim strWinState As String = ""
        Try

            Me.Text = Me.lblFrmTitle.Text

            ' The condition panel starts hidden and filling the client area. SubChangeMode(Init)
            ' makes it visible once setup has succeeded.
            Me.pnl1.Visible = False                 '詳細設定エリア・出力設定エリア非表示
            Me.pnl1.Dock = DockStyle.Fill

            '前回のウィンドウ状態を調べる
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", strWinState) = 0 And _
                                                          strWinState <> "" Then
                ' WindowState is saved as the enum's integer text, so it is compared with CStr of
                ' the enum value. A saved Minimized state is not restored, and only a normal state
                ' restores size and position.
                If strWinState = CStr(FormWindowState.Maximized) Then
                    'ウィンドウ状態が最大化だった場合
                    Me.WindowState = FormWindowState.Maximized
                ElseIf strWinState <> CStr(FormWindowState.Minimized) Then
                    'ウィンドウ状態が最大化でも最小化でもない場合

                    '前回のウィンドウサイズを取得する。
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", strWinState) = 0 And _
                                                                    strWinState <> "" Then
                        ' CInt throws on a non-numeric saved value; the Catch below reports it and
                        ' the dialog is aborted.
                        Me.Width = CInt(strWinState)
                    End If
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", strWinState) = 0 And _
                                                                    strWinState <> "" Then
                        Me.Height = CInt(strWinState)
                    End If

                    '前回のウィンドウ位置を取得する。
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", strWinState) = 0 And _
                                                                    strWinState <> "" Then
                        Me.Top = CInt(strWinState)
                    End If
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", strWinState) = 0 And _
                                                                    strWinState <> "" Then
                        Me.Left = CInt(strWinState)
                    End If
                End If
            End If

            'プレビュー有無
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "Preview", strWinState) = 0 And strWinState = "0" Then
                chkPreview.Checked = False
            Else
                chkPreview.Checked = True
            End If

            m_ExcelTemplateNm = "FkHb_ListFmt" & gstrPgID & "_" & gstrPgNm & ".xlsx"
            ' Clears the shared search conditions before any search can run.
            MDL_LG01_Main.m_Joken.Initialize()
            ReadIni()

            '背面に配置するもの
            Me.pnl1.SendToBack()                               '詳細設定エリア・出力設定エリア
            Me.pnlFoot.SendToBack()
            Me.pnlTitle.SendToBack()                            'メニュー、タイトルバー(閉じるボタン含む)

            ' SetSpdDefine shows its own message on failure, so strMsg stays empty here and Abort
            ' is not set. The permission lookups below do return text in strMsg, which Finally
            ' shows before aborting.
            If SetSpdDefine() <> 0 Then Exit Sub

            '実行者のプログラムに対する鍵(見積･受注入力)。
            If FK01_GetKengen(C_JYU_PGID, gstrInpMan, m_nKyokaKbn_Jyu, strMsg) <> 0 Then Exit Sub
            '実行者のプログラムに対する鍵(売上入力)。
            If FK01_GetKengen(C_URI_PGID, gstrInpMan, m_nKyokaKbn_Uri, strMsg) <> 0 Then Exit Sub

            ' The period always starts today, in slash form. GetHinYoteiData strips the slashes
            ' for the condition and also parses this text with CDate to compute the fixed-length
            ' ends.
            Me.lblKikanFr.Text = Now.ToString("yyyy/MM/dd", Globalization.DateTimeFormatInfo.InvariantInfo)

            ' Default end date for the specified-period option: one month ahead minus one day, in
            ' yyyyMMdd. Started on the 15th, it shows the 14th of the next month.
            Me.txtKikanTo.Text = Now.AddMonths(1).AddDays(-1).ToString("yyyyMMdd", Globalization.DateTimeFormatInfo.InvariantInfo)
            Me.txtKikanTo.orgMinValue = Now.ToString("yyyy/MM/dd", Globalization.DateTimeFormatInfo.InvariantInfo)
            ' One month is preselected, and GetHinYoteiData handles it in its Case Else branch.
            Me.radKikan1Month.Checked = True

            Me.txtHinCd.Text = ""
            Me.lblHinRm.Text = ""
            Me.txtSoukoCd.Text = ""
            Me.lblSoukoRm.Text = ""

            'プログラム個別の終了処理
            Call SubChangeMode(MyMode.Init)

            Exit Sub

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message adds the class and
            ' method where the exception was caught. Every method below builds its messages this
            ' way.
            Dim objStFrm As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & objStFrm.GetMethod.ReflectedType.ToString & vbCrLf & objStFrm.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' The Abort result lets the caller that created the form see that setup failed.
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub
#End Region

#Region " フォームのイベント "

    ''' <summary>
    ''' Registers this program as active, logs the launch arguments and, when a product code was
    ''' passed, runs the search at once.
    ''' </summary>
    Private Sub FRM_LG01_001_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '-----------------------------------------------------------------------
        '機能：初期処理
        '引数：sender   :コントロールの情報
        '　　：e        :イベント発生時の詳細情報
        '戻値：なし
        '備考：
        '-----------------------------------------------------------------------
        Dim strMsg As String = ""
        Try
            '起動中PG情報作成
            If FK01_UpdateActivePG(gstrPgID, Me.Handle, strMsg) < 0 Then Exit Sub

            '全てのボタンに共通のイベントを設定する。
            CtlDef.SetShortcuts(Me, Me.GcShortcut1, Nothing, True)

            '受け取った引数をログ出力
            For ix As Integer = 0 To gstrAddParam.Length - 1
                FK01_WriteJikkoLog("引数" & ix & " [" & gstrAddParam(ix) & "] ")
            Next

            ' Launch arguments from index 2 onward are, in order, the product code, the warehouse
            ' code and a day to highlight. Each is read only when all earlier ones exist. Both
            ' codes go through CdCheck before the search runs.
            If gstrAddParam.Length >= 3 Then
                Me.txtHinCd.Text = gstrAddParam(2)
                Me.txtHinCd.CdCheck()
                If gstrAddParam.Length >= 4 Then
                    Me.txtSoukoCd.Text = gstrAddParam(3)
                    Me.txtSoukoCd.CdCheck()
                    If gstrAddParam.Length >= 5 Then
                        m_startYmd = gstrAddParam(4)
                    End If
                End If

                ' Passing Nothing works because btnSearch_Click never reads sender or e.
                Call btnSearch_Click(Nothing, Nothing)
            Else
                ' With no product code passed, the screen waits in Init mode for input.
                Call SubChangeMode(MyMode.Init)
            End If

            Exit Sub

        Catch ex As Exception
            Dim objStFrm As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & objStFrm.GetMethod.ReflectedType.ToString & vbCrLf & objStFrm.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' After a load failure every function key is disabled.
                Call SubChangeMode(MyMode.InitErr)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Saves the window layout and preview choice so the constructor can restore them at the next
    ''' start.
    ''' </summary>
    Private Sub FRM_LG01_001_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        '-----------------------------------------------------------------------
        '機能：終了処理
        '引数：sender   :コントロールの情報
        '　　：e        :イベント発生時の詳細情報
        '戻値：なし
        '備考：
        '-----------------------------------------------------------------------
        '操作ﾛｸﾞ出力
        FK01_WriteOpeLog("終了", "")

        'ウィンドウ位置・サイズの保存。
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "WindowState", CInt(Me.WindowState))
        ' Size and position are saved even when the window is maximized or minimized. The
        ' constructor applies them only when the saved state is normal.
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", Me.Width)
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", Me.Height)
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", Me.Top)
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", Me.Left)

        'プレビュー有無
        If chkPreview.Checked Then
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Preview", "1")
        Else
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Preview", "0")
        End If
        Call WriteIni()

        Exit Sub
    End Sub

    Private Sub FRM_LG01_001_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        '----------------------------------------------------------------------
        ' 機能 : Key Down イベント
        '
        ' 引数 : sender : イベントの発生元
        '      : e      : イベントの詳細
        '
        ' 備考 :
        '----------------------------------------------------------------------

        '現在フォーカスのあるコントロールがドロップダウン状態かどうかを調べる
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) = True Then Exit Sub

        ' The form is disabled while a search or export runs, so this check keeps F1 from starting
        ' a second search at the same time.
        If Me.Enabled = False Then Exit Sub

        Select Case e.KeyCode
            Case Keys.F1
                ' F1 runs the search. Handled stops the key from being processed further.
                e.Handled = True
                Call btnSearch_Click(Nothing, Nothing)
                Exit Sub

        End Select
    End Sub

#End Region

#Region "スプレッド"
    ''' <summary>
    ''' Sets up spdMain's active sheet once: single-cell selection, no row header, frozen footer
    ''' rows and the three named styles that SpdAddRow applies. Returns 0 on success and -255
    ''' otherwise, after showing any message.
    ''' </summary>
    Private Function SetSpdDefine() As Integer
        '-----------------------------------------------------------------------
        '機能：スプレッドプロパティ初期処理
        '引数：なし
        '戻値：0=正常、-1=異常
        '備考：
        '-----------------------------------------------------------------------
        Dim strMsg As String = ""
        Dim intRtn As Integer = -255
        Try
            ' Every later grid method reads m_sht, so this assignment must come before any of
            ' them.
            m_sht = Me.spdMain.ActiveSheet


            Me.spdMain.SetCursor(CursorType.LockedCell, Cursors.Default)  'カーソルタイプ、カーソルの形状設定


            m_sht.Rows.Default.Height = 18

            'シートタブの表示位置
            Me.spdMain.TabStripPlacement = TabStripPlacement.Bottom   'Top or Bottom
            '未入力エリア着色、見出し反転しない。
            Call SpdComm.SetFocusIndicator(Me.spdMain)
            'Tabキーの動きを左から右にする
            Call SpdComm.ChangeInputmap(Me.spdMain)

            m_sht.ReferenceStyle = ReferenceStyle.R1C1
            'スプレッド 選択情報
            With m_sht.Models.Selection
                ' Only one cell can be selected at a time, which keeps the double-click tied to a
                ' single row.
                .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
                .SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell
            End With

            'スプレッド データ入力モード
            m_sht.OperationMode = OperationMode.Normal

            '行外を非表示
            m_sht.RowHeader.Visible = False

            ' The six footer lines stay pinned at the bottom while the detail rows scroll.
            ' ShowData must add exactly this many footers last for the pinning to cover them.
            m_sht.FrozenTrailingRowCount = C_LINES_GOKEI

            '-----------------------------------------------------------------------------
            ' 以下、利用する表示スタイルの定義
            '-----------------------------------------------------------------------------
            If SpdComm.AddNamedStyle_Text(Me.spdMain, C_STYLENAME_TEXT, strMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Left, FarPoint.Win.Spread.CellVerticalAlignment.Center, "") <> 0 Then Exit Try
            If SpdComm.AddNamedStyle_Text(Me.spdMain, C_STYLENAME_TEXT_RIGHT, strMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, "") <> 0 Then Exit Try

            ' Quantity style with gKetaSUR_SYOSU_DISP decimals and a range of -9,999,999 to
            ' 9,999,999. SpdAddRow applies it to every period cell.
            If SpdComm.AddNamedStyle_Currency(Me.spdMain, C_STYLENAME_SUR, gKetaSUR_SYOSU_DISP, -9999999, 9999999, True, strMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then Exit Try

            ' DataNo stays hidden but keeps the slip number that spdMain_CellDoubleClick reads.
            m_sht.Columns(enmCol.DataNo).Visible = False
            intRtn = 0
            Exit Try

        Catch ex As Exception
            Dim objStFrm As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & objStFrm.GetMethod.ReflectedType.ToString & vbCrLf & objStFrm.GetMethod.Name
        Finally
            If strMsg <> "" Then MessageBox.Show(strMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        Return intRtn
    End Function
#End Region

#Region "ボタンイベント"

    Private Sub btnSyosai_Click(sender As Object, e As EventArgs) Handles btnSyosai.Click
        '-------------------------------------------------------------------------------
        '   機能：詳細設定ボタン
        '   引数：sender,e
        '   戻値：無し
        '   備考：
        '-------------------------------------------------------------------------------
    End Sub

    ''' <summary>
    ''' Checks the input, loads data with GetHinYoteiData, redraws the grid with ShowData and
    ''' switches to Hyoji, with a two-step progress form shown meanwhile. Every exit passes through
    ''' Finally, which closes the progress form if it is still open and enables the form again.
    ''' </summary>
    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        '-------------------------------------------------------------------------------
        '   機能：呼出ボタン
        '   引数：sender,e
        '   戻値：無し
        '   備考：
        '-------------------------------------------------------------------------------
        Dim strMsg As String = ""

        Dim frmTopMsg As Form
        Dim objHwnd As IntPtr
        Try
            FK01_WriteOpeLog("検索", "期間: " & Me.lblKikanFr.Text & "から, 商品コード: " & Me.txtHinCd.Text.Trim & ", 倉庫コード: " & Me.txtSoukoCd.Text.Trim)
            ' The form stays disabled until Finally. The KeyDown handler checks this too, so F1
            ' cannot start a second search meanwhile.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            '---------------------------------------------------------------------------
            'エラーチェック  エラー判定行で-1でリターンしてください
            '---------------------------------------------------------------------------
            If FncErrCheck() < 0 Then Exit Sub
            '---------------------------------------------------------------------------

            '集計対象データの取得
            Me.pnl2.Visible = False
            frmTopMsg = Me
            ' The progress form is kept in the module so GetHinYoteiData can advance it and check
            ' for cancel, which is why it must exist before that call. The two labels match the
            ' load step and the display step.
            MDL_LG01_Main.m_frmSyori = New FRM_COM09_001(frmTopMsg, True, {"データ取得中", "データ表示中"})
            MDL_LG01_Main.m_frmSyori.SetBarValue(1, 0, 0)
            ' Both steps show their own message and return a negative value on failure. strMsg
            ' stays empty here, so nothing is shown twice.
            If Me.GetHinYoteiData() < 0 Then Exit Sub
            MDL_LG01_Main.m_frmSyori.SetBarValue(1, 0, 0)
            If ShowData() < 0 Then Exit Sub

            Me.pnl2.Visible = False
            MDL_LG01_Main.m_frmSyori.CountUp(1)
            Application.DoEvents()
            ' A cancel noticed at this point leaves the newly drawn grid in place but skips the
            ' switch to Hyoji.
            If MDL_LG01_Main.m_frmSyori.CancelClicked = True Then
                strMsg = "処理を中止しました。"
                Exit Sub
            End If

            '左上端にする
            Me.spdMain.ActiveSheet.SetActiveCell(0, 1)
            Me.spdMain.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
            Me.spdMain.ActiveSheet.SetActiveCell(0, 0)
            Me.spdMain.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)


            '処理中ﾒｯｾｰｼﾞを手前に
            objHwnd = Me.Handle
            ' Brings this window back to the front, then closes the progress form. Setting the
            ' reference to Nothing keeps Finally from closing it a second time.
            Call FK01_FncToTopGamen(objHwnd, strMsg)
            MDL_LG01_Main.m_frmSyori.Close()
            MDL_LG01_Main.m_frmSyori = Nothing

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            '次の処理モードへ
            Call SubChangeMode(MyMode.Hyoji)

        Catch ex As Exception
            Dim objStFrm As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & objStFrm.GetMethod.ReflectedType.ToString & vbCrLf & objStFrm.GetMethod.Name
        Finally
            Try
                ' Reached only when an early exit or an exception skipped the normal close. The
                ' inner Try ignores any error while closing, so the form is still enabled again
                ' below.
                If Not MDL_LG01_Main.m_frmSyori Is Nothing Then
                    '処理中ﾒｯｾｰｼﾞを手前に
                    objHwnd = Me.Handle
                    Call FK01_FncToTopGamen(objHwnd, "")
                    MDL_LG01_Main.m_frmSyori.Close()
                    MDL_LG01_Main.m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If
        End Try
    End Sub

    ''' <summary>
    ''' Requires an end date when the specified-period option is chosen, and always requires a
    ''' product code; the warehouse code is optional. On an error it moves focus to the field, shows
    ''' the message itself, clears strMsg so Finally does not show it again, and returns -255.
    ''' </summary>
    Private Function FncErrCheck() As Integer
        '-------------------------------------------------------------------------------
        '   機能：入力チェック
        '   引数：なし
        '   戻値：-1:エラー時 0:エラー無し
        '   備考：
        '-------------------------------------------------------------------------------
        Dim strMsg As String = ""
        Dim intRtn As Integer = -255

        Try
            If Me.radKikanSitei.Checked AndAlso Trim(Me.txtKikanTo.Text) = "" Then
                Me.ActiveControl = Me.txtKikanTo
                strMsg = "期間の終了日を入力してください"
            ElseIf Trim(Me.txtHinCd.Text) = "" Then
                Me.ActiveControl = Me.txtHinCd
                strMsg = "商品を指定してください"
            Else
                intRtn = 0
                Exit Try
            End If

            Me.Enabled = True                               '無効の時(詳細表示中)ｴﾗｰだとEnabledがFalseのままになる
            Me.Cursor = Cursors.Default

            'エラーのためメッセージを表示しメニューに戻る
            MessageBox.Show(strMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            strMsg = ""
        Catch ex As Exception
            Dim objStFrm As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & objStFrm.GetMethod.ReflectedType.ToString & vbCrLf & objStFrm.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If
        End Try
        Return intRtn
    End Function

    ''' <summary>
    ''' Copies the screen conditions into MDL_LG01_Main.m_Joken and calls StockScheduleData.GetData.
    ''' ShowData and ExcelOut then read StockScheduleData's lists, so this call must succeed before
    ''' either of them runs.
    ''' </summary>
    Private Function GetHinYoteiData() As Integer
        '-------------------------------------------------------------------------------
        '   機能：集計対象取得処理
        '   引数：なし
        '   戻値：0   :正常
        '         -1  :エラー
        '         > 0 :警告
        '   備考：
        '-------------------------------------------------------------------------------
        Dim strMsg As String = ""
        Dim intRtn As Integer = -255

        Try
            ' The start date is passed as yyyyMMdd, with the slashes of the label text removed.
            MDL_LG01_Main.m_Joken.SetKikanFr(Trim(Me.lblKikanFr.Text.Replace("/", "")))

            ' Select Case True takes the first option that is checked. The fixed options add whole
            ' months or a year to the start date without taking a day off: started on the 15th
            ' with three months, the end is the 15th three months later. The specified option
            ' passes the typed yyyyMMdd as it is, and one month falls to Case Else.
            Select Case True
                Case Me.radKikan3Month.Checked
                    MDL_LG01_Main.m_Joken.SetKikanTo(CDate(Me.lblKikanFr.Text).AddMonths(3).ToString("yyyyMMdd", Globalization.DateTimeFormatInfo.InvariantInfo))
                Case Me.radKikanHalfYear.Checked
                    MDL_LG01_Main.m_Joken.SetKikanTo(CDate(Me.lblKikanFr.Text).AddMonths(6).ToString("yyyyMMdd", Globalization.DateTimeFormatInfo.InvariantInfo))
                Case Me.radKikan1Year.Checked
                    MDL_LG01_Main.m_Joken.SetKikanTo(CDate(Me.lblKikanFr.Text).AddYears(1).ToString("yyyyMMdd", Globalization.DateTimeFormatInfo.InvariantInfo))
                Case Me.radKikanSitei.Checked
                    MDL_LG01_Main.m_Joken.SetKikanTo(Trim(Me.txtKikanTo.Text))
                Case Else
                    MDL_LG01_Main.m_Joken.SetKikanTo(CDate(Me.lblKikanFr.Text).AddMonths(1).ToString("yyyyMMdd", Globalization.DateTimeFormatInfo.InvariantInfo))
            End Select

            ' Both codes are trimmed, so a warehouse code of only spaces is passed as empty.
            MDL_LG01_Main.m_Joken.HinCd = Trim(Me.txtHinCd.Text)
            MDL_LG01_Main.m_Joken.SoukoCd = Trim(Me.txtSoukoCd.Text)

            MDL_LG01_Main.m_frmSyori.SetBarValue(1, 0, 0)
            ' A negative result leaves GetData's text in strMsg, which Finally shows.
            If StockScheduleData.GetData(strMsg) < 0 Then Exit Try

            ' Ends progress step 0. DoEvents lets a pending click on the cancel button register
            ' before CancelClicked is read.
            MDL_LG01_Main.m_frmSyori.CountUp(0)
            Application.DoEvents()
            If MDL_LG01_Main.m_frmSyori.CancelClicked = True Then
                strMsg = "処理を中止しました。"
                Exit Try
            End If

            intRtn = 0
            Exit Try

        Catch ex As Exception
            Dim objStFrm As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & objStFrm.GetMethod.ReflectedType.ToString & vbCrLf & objStFrm.GetMethod.Name
        Finally
            If strMsg <> "" Then MessageBox.Show(strMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        Return intRtn
    End Function

    ''' <summary>
    ''' Rebuilds the grid from StockScheduleData. It clears the rows, recreates one 35-wide column
    ''' per period after the fixed columns and fills three header rows for each period. It then adds
    ''' the detail rows and the six footers in a fixed order, draws weekend borders and colours the
    ''' footers.
    ''' </summary>
    Private Function ShowData() As Integer
        '-----------------------------------------------------------------------
        '機能：集計結果をスプレッドに書き込む
        '引数：なし
        '戻値：0=正常、-1=異常
        '備考：
        '-----------------------------------------------------------------------
        Dim strMsg As String = ""
        Dim intRtn As Integer = -255
        Dim yobiNoColList As New List(Of Integer)
        Dim yobiYesColList As New List(Of Integer)

        Try
            ' Index of the last period column. With 30 periods it is 9 - 1 + 30 = 38.
            Dim intColCnt As Integer = enmCol.ListEnd - 1 + StockScheduleData.m_kikanList.Count

            'データクリア
            m_sht.RowCount = 0

            ' Period columns from the previous search are removed first, so the column count is
            ' always 9 plus the current number of periods.
            If m_sht.Columns.Count > enmCol.ListEnd Then
                'データエリアの列を還元する
                m_sht.Columns.Remove(enmCol.ListEnd,
                                     m_sht.Columns.Count - enmCol.ListEnd)
            End If
            m_sht.Columns.Add(enmCol.ListEnd, StockScheduleData.m_kikanList.Count)
            m_sht.Columns(enmCol.ListEnd, intColCnt).Width = 35


            Dim ix As Integer
            For ix = 0 To StockScheduleData.m_kikanList.Count - 1
                ' A ColSpan of -1 leaves the month header cell as it is. Otherwise the cell spans
                ' ColSpan columns and shows year and month when it covers more than one day, or
                ' only the month when it covers one.
                If StockScheduleData.m_kikanList(ix).ColSpan <> -1 Then
                    m_sht.ColumnHeader.Cells(0, ix + C_DSN_KIKAN_START_COL).ColumnSpan = CInt(StockScheduleData.m_kikanList(ix).ColSpan)
                    If StockScheduleData.m_kikanList(ix).ColSpan > 1 Then
                        m_sht.ColumnHeader.Cells(0, ix + C_DSN_KIKAN_START_COL).Text = StockScheduleData.m_kikanList(ix).dateYmd.ToString("yyyy年MM月", Globalization.DateTimeFormatInfo.InvariantInfo)
                    Else
                        m_sht.ColumnHeader.Cells(0, ix + C_DSN_KIKAN_START_COL).Text = StockScheduleData.m_kikanList(ix).dateYmd.ToString("MM月", Globalization.DateTimeFormatInfo.InvariantInfo)
                    End If
                End If
                ' Header row 1 holds the day of the month and row 2 the weekday text from the
                ' period entry.
                m_sht.ColumnHeader.Cells(1, ix + C_DSN_KIKAN_START_COL).Text = StockScheduleData.m_kikanList(ix).dateYmd.ToString("dd")
                m_sht.ColumnHeader.Cells(2, ix + C_DSN_KIKAN_START_COL).Text = StockScheduleData.m_kikanList(ix).Youbi
                ' Sunday headers are red and Saturday headers blue. Their column indexes are kept
                ' so borders in the same colours can be drawn after all rows exist.
                Select Case StockScheduleData.m_kikanList(ix).Youbi
                    Case "日"
                        m_sht.ColumnHeader.Cells(2, ix + C_DSN_KIKAN_START_COL).ForeColor = Color.Red
                        yobiNoColList.Add(ix + C_DSN_KIKAN_START_COL)
                    Case "土"
                        m_sht.ColumnHeader.Cells(2, ix + C_DSN_KIKAN_START_COL).ForeColor = Color.Blue
                        yobiYesColList.Add(ix + C_DSN_KIKAN_START_COL)
                End Select
                ' Marks the launch-argument day so it stands out in the header.
                If StockScheduleData.m_kikanList(ix).Ymd = m_startYmd Then
                    m_sht.ColumnHeader.Cells(1, ix + C_DSN_KIKAN_START_COL).ForeColor = Color.White
                    m_sht.ColumnHeader.Cells(1, ix + C_DSN_KIKAN_START_COL).BackColor = Color.Navy
                End If
            Next

            m_sht.RowHeader.Visible = False

            ' Detail rows colour nonzero quantities pink and leave zeros blank.
            For ix = 0 To StockScheduleData.m_meiRent.Count - 1
                If SpdAddRow(StockScheduleData.m_meiRent(ix), True, False) < 0 Then Exit Try
            Next

            ' The footers go in this fixed order, and only m_ftGokei and m_ftYotei show zeros. The
            ' colouring below and the frozen-row count both depend on this order and on there
            ' being exactly six.
            If SpdAddRow(StockScheduleData.m_ftRent, False, False) < 0 Then Exit Try
            If SpdAddRow(StockScheduleData.m_ftSale, False, False) < 0 Then Exit Try
            If SpdAddRow(StockScheduleData.m_ftGokei, False, True) < 0 Then Exit Try
            If SpdAddRow(StockScheduleData.m_ftSyuri, False, False) < 0 Then Exit Try
            If SpdAddRow(StockScheduleData.m_ftHoka, False, False) < 0 Then Exit Try
            If SpdAddRow(StockScheduleData.m_ftYotei, False, True) < 0 Then Exit Try

            ' The last row is m_ftYotei. Its period cells are set in bold 10-point type, and notes
            ' on its name and code cells explain how the projected stock and the start count are
            ' made up.
            m_sht.Cells(m_sht.RowCount - 1, enmCol.ListEnd, m_sht.RowCount - 1, m_sht.ColumnCount - 1).Font = New Font(Me.Font.Name, 10, FontStyle.Bold)
            m_sht.Cells(m_sht.RowCount - 1, enmCol.TokskRm).Note = "予定在庫 ＝ 開始数 － 合計 － 修理 ＋ 発注・仕入・入出庫"
            ' The code column of the last row shows the start count, right-aligned, instead of a
            ' code.
            m_sht.Cells(m_sht.RowCount - 1, enmCol.TokskCd).Text = "(開始数 " & StockScheduleData.m_kaisiSur.ToString(gstrFmtSurSyosuDisp) & ")"
            m_sht.Cells(m_sht.RowCount - 1, enmCol.TokskCd).HorizontalAlignment = CellHorizontalAlignment.Right
            m_sht.Cells(m_sht.RowCount - 1, enmCol.TokskCd).Note = "開始数 ＝ 前日営業在庫(" & StockScheduleData.m_zaikoSur.ToString(gstrFmtSurSyosuDisp) & ")" & vbCrLf & _
                "   ＋ 期間前からの売上レンタル (" & StockScheduleData.m_keizokuUri.ToString(gstrFmtSurSyosuDisp) & ")" & vbCrLf & _
                "   ＋ 期間前からの修理(除く予約） (" & StockScheduleData.m_keizokuSyuri.ToString(gstrFmtSurSyosuDisp) & ")" & vbCrLf & _
                "   － 期間前の受注残＆予約残（レンタルを除く） (" & StockScheduleData.m_zanJyu.ToString(gstrFmtSurSyosuDisp) & ")" & vbCrLf & _
                "   ＋ 期間前の発注残＆予約残(" & StockScheduleData.m_zanHtu.ToString(gstrFmtSurSyosuDisp) & ")" & vbCrLf

            ' Each Sunday column gets a red left border over every row. The range starts at row 0,
            ' covers RowCount rows and is one column wide. Saturday columns get the same in blue
            ' below.
            For ix = 0 To yobiNoColList.Count - 1
                Dim objRange As New FarPoint.Win.Spread.Model.CellRange(0, yobiNoColList(ix), m_sht.RowCount, 1)
                Dim objSideLnLeft As New FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.ThinLine, System.Drawing.Color.Red)
                m_sht.SetOutlineBorder(objRange, New FarPoint.Win.ComplexBorder(objSideLnLeft, Nothing, Nothing, Nothing))
            Next
            For ix = 0 To yobiYesColList.Count - 1
                Dim objRange As New FarPoint.Win.Spread.Model.CellRange(0, yobiYesColList(ix), m_sht.RowCount, 1)
                Dim objSideLnLeft As New FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.ThinLine, System.Drawing.Color.Blue)
                m_sht.SetOutlineBorder(objRange, New FarPoint.Win.ComplexBorder(objSideLnLeft, Nothing, Nothing, Nothing))
            Next

            ' RowCount - 4 to RowCount - 1 are the last four footers, m_ftGokei to m_ftYotei; with
            ' 16 rows these are rows 12 to 15. RowCount - 6 to RowCount - 5 are m_ftRent and
            ' m_ftSale, rows 10 and 11.
            m_sht.Cells(m_sht.RowCount - 4, 0, m_sht.RowCount - 1, m_sht.ColumnCount - 1).BackColor = gcolorGokeiBack
            m_sht.Cells(m_sht.RowCount - C_LINES_GOKEI, 0, m_sht.RowCount - 5, m_sht.ColumnCount - 1).BackColor = Color.Khaki

            intRtn = 0
            Exit Try

        Catch ex As Exception
            Dim objStFrm As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & objStFrm.GetMethod.ReflectedType.ToString & vbCrLf & objStFrm.GetMethod.Name
        Finally
            If strMsg <> "" Then MessageBox.Show(strMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        Return intRtn
    End Function

    ''' <summary>
    ''' Appends one OneLine as a new row: text columns from its fields, one quantity per period from
    ''' SUR, and optional memo notes. PI_setColor marks detail rows, whose nonzero quantities turn
    ''' pink; when it is false the name column is right-aligned as a footer label. PI_showZero
    ''' writes zero quantities; otherwise they stay blank.
    ''' </summary>
    Private Function SpdAddRow(ByRef PI_Data As OneLine, ByVal PI_setColor As Boolean, ByVal PI_showZero As Boolean) As Integer
        '-----------------------------------------------------------------------
        '機能：集計結果をスプレッドに書き込む
        '引数：PI_Data  : 書き込む値
        '戻値：0=正常、-1=異常
        '備考：
        '-----------------------------------------------------------------------
        Dim strMsg As String = ""
        Dim intRtn As Integer = -255

        Try
            Dim intStCol As Integer = enmCol.ListEnd
            ' SUR and memo are indexed by co - ListEnd, which is the period index. SUR needs at
            ' least m_kikanList.Count entries, or the loop throws into Catch and the row is left
            ' part-filled.
            Dim intEdCol As Integer = enmCol.ListEnd - 1 + StockScheduleData.m_kikanList.Count


            '行追加
            m_sht.AddRows(m_sht.RowCount, 1)
            ' The new row is always the last one, so iR is RowCount - 1.
            Dim iR As Integer = m_sht.RowCount - 1

            'セルスタイル設定
            m_sht.Cells(iR, enmCol.DataSyu, iR, enmCol.SoukoRm).StyleName = C_STYLENAME_TEXT
            m_sht.Cells(iR, enmCol.DenNo, iR, enmCol.DenNo).StyleName = C_STYLENAME_TEXT_RIGHT

            'コード類は名称の後ろに置くが、列が狭い場合などに読み取りやすいように全て
            '見た目上セル内の左端にしておく。ソートも見た目通りになる。
            'セル表示形

            m_sht.Cells(iR, intStCol, iR, intEdCol).StyleName = C_STYLENAME_SUR


            'マトリックス表示
            m_sht.Cells(iR, enmCol.DataNo).Value = PI_Data.DATA_NO
            m_sht.Cells(iR, enmCol.DataSyu).Text = PI_Data.DATA_SYU
            m_sht.Cells(iR, enmCol.DenNo).Text = PI_Data.DEN_NO
            m_sht.Cells(iR, enmCol.TokskCd).Text = PI_Data.TOKSK_CD
            m_sht.Cells(iR, enmCol.TokskRm).Text = PI_Data.TOKSK_RM
            ' Both dates are passed through Com06_DayFmt for display.
            m_sht.Cells(iR, enmCol.HaitYmd).Text = Com06_DayFmt(PI_Data.HAIT_YMD)
            m_sht.Cells(iR, enmCol.HaitTime).Text = PI_Data.HAIT_TIME
            m_sht.Cells(iR, enmCol.HenkYmd).Value = Com06_DayFmt(PI_Data.HENK_YMD)
            m_sht.Cells(iR, enmCol.SoukoRm).Value = PI_Data.SOUKO_RM

            ' The text columns are coloured by row kind. Any kind not listed keeps the default
            ' colour.
            Select Case PI_Data.DATA_SYU
                Case "残"
                    m_sht.Cells(iR, enmCol.DataSyu, iR, enmCol.SoukoRm).ForeColor = m_colorJyuZan
                Case "見"
                    m_sht.Cells(iR, enmCol.DataSyu, iR, enmCol.SoukoRm).ForeColor = m_colorMitumori
                Case "出"
                    m_sht.Cells(iR, enmCol.DataSyu, iR, enmCol.SoukoRm).ForeColor = m_colorUri
                Case "売"
                    m_sht.Cells(iR, enmCol.DataSyu, iR, enmCol.SoukoRm).ForeColor = m_colorUri
            End Select

            For co As Integer = intStCol To intEdCol
                ' A zero quantity is written only when PI_showZero is set, so detail rows show
                ' only the days that have movement.
                If PI_Data.SUR(co - enmCol.ListEnd) = 0 Then
                    If PI_showZero Then m_sht.Cells(iR, co).Value = PI_Data.SUR(co - enmCol.ListEnd)
                Else
                    m_sht.Cells(iR, co).Value = PI_Data.SUR(co - enmCol.ListEnd)
                    ' memo can be shorter than SUR. The Count check skips periods that have no
                    ' entry, and an empty memo adds no note.
                    If PI_Data.memo.Count > co - enmCol.ListEnd Then
                        If PI_Data.memo(co - enmCol.ListEnd) <> "" Then
                            m_sht.Cells(iR, co).Note = PI_Data.memo(co - enmCol.ListEnd)
                        End If
                    End If
                    If PI_setColor Then m_sht.Cells(iR, co).BackColor = Color.Pink
                End If
            Next

            ' Footer rows put their label in the name column, so it is right-aligned next to the
            ' numbers.
            If PI_setColor = False Then
                m_sht.Cells(iR, enmCol.TokskRm).HorizontalAlignment = CellHorizontalAlignment.Right
            End If

            intRtn = 0
            Exit Try

        Catch ex As Exception
            Dim objStFrm As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & objStFrm.GetMethod.ReflectedType.ToString & vbCrLf & objStFrm.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return intRtn
    End Function

    ''' <summary>
    ''' Only F10, the Excel output in SubF10Syori, is ever enabled, and only in Hyoji. Export
    ''' therefore becomes possible only once a search has reached that mode.
    ''' </summary>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        '-----------------------------------------------------------------------
        '機能：モード設定とコントロールの状態設定。
        '引数：
        '　　：PI_Mode   :移行するモード
        '戻値：なし
        '備考：
        '----------------------------------------------------------------------
        Dim strMsg As String = ""

        Try


            Select Case PI_Mode
                Case MyMode.InitErr
                    Me.pnl1.Visible = False
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case MyMode.Init
                    '検索情報はデフォルト設定のまま。連携処理項目は初期状態のまま。
                    Me.pnl1.Visible = True
                    Me.SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                    ' In Init mode focus goes to the product code, the one field FncErrCheck
                    ' always requires.
                    Me.ActiveControl = Me.txtHinCd

                    Me.pnl2.Visible = False

                Case MyMode.Hyoji
                    Me.SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    Me.SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                    ' The result panel is shown and the grid takes focus so the user can move
                    ' through rows and double-click at once.
                    Me.pnl2.Visible = True
                    Me.ActiveControl = Me.spdMain

                Case Else
                    strMsg = "入力パラメータが不正です。" & vbCrLf & "PI_Mode = " & PI_Mode & "  " & "SubChangeModeプロシージャ"
            End Select

            Me.m_mode = PI_Mode

        Catch ex As Exception
            Dim objStFrm As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & objStFrm.GetMethod.ReflectedType.ToString & vbCrLf & objStFrm.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

#Region "スプレッド"

    ''' <summary>
    ''' Opens the entry program for the slip on the double-clicked row, passing the slip number on
    ''' the command line. It then waits up to about five seconds for that program to record its
    ''' window handle.
    ''' </summary>
    Private Sub spdMain_CellDoubleClick(sender As Object, e As CellClickEventArgs) Handles spdMain.CellDoubleClick
        '----------------------------------------------------------------------
        ' 機能 : セルダブルクリックのイベント
        '
        ' 引数 : sender : イベントの発生元
        '      : e      : イベントの詳細
        '
        ' 備考 :
        '----------------------------------------------------------------------
        Dim strMsg As String = ""
        Dim intRtn As Integer = -255
        Dim objHwnd As IntPtr
        Dim strNextGamenID As String
        Dim strNextGamenNM As String
        Dim strExeFileNm As String
        Dim strParam As String
        Dim strPgNm As String
        Dim strExeNm As String
        Dim intDENPNO As Integer

        Try

            ' Clicks on column headers are ignored.
            If e.ColumnHeader Then Exit Sub
            ' Rows of kind "売" open sales entry, and every other row opens estimate/order entry.
            ' Each needs its own permission; without it the click does nothing and shows no
            ' message.
            If Me.m_sht.Cells(e.Row, enmCol.DataSyu).Text = "売" Then
                '売上入力。
                If FK01_Kengen_CanUse(m_nKyokaKbn_Uri) = False Then Exit Sub
                strNextGamenID = C_URI_PGID
                strExeFileNm = C_URI_EXENAME
                strNextGamenNM = "売上入力"
            Else
                '見積・受注入力。
                If FK01_Kengen_CanUse(m_nKyokaKbn_Jyu) = False Then Exit Sub
                strNextGamenID = C_JYU_PGID
                strExeFileNm = C_JYU_EXENAME
                strNextGamenNM = "見積受注入力"
            End If

            ' CInt(Nothing) is 0, so a row with no slip number stops here, before the form is
            ' disabled.
            intDENPNO = CInt(Me.m_sht.Cells(e.Row, enmCol.DataNo).Value)
            If intDENPNO = 0 Then Exit Sub

            ' The form stays disabled until Finally. The command line below holds company,
            ' operator, terminal ID and name, a 0, the fixed text 即時修正 and the slip number,
            ' separated by spaces.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            'コマンドライン文字列の作成
            strParam = gstrKaiCd & " " & gstrInpMan & " " & gstrTanmatu & " " & gstrTanmatuName & " " & "0" & " " & "即時修正" & " " & intDENPNO

            '表示中かどうか調べる
            intRtn = FK01_FncCheckHyojiPG(strNextGamenID, objHwnd, strMsg) '既に表示されている場合は数値を設定されます
            ' A result of 15 means the target program is already shown on this terminal, and the
            ' user has to close it first.
            If intRtn < 0 Then Exit Sub
            If intRtn = 15 Then
                MessageBox.Show(strNextGamenNM & "は表示中です。先に閉じてください", C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            '起動PGにエントリー(排他制御)
            strPgNm = ""
            strExeNm = ""
            ' Registers the target program as running. A positive result means another terminal
            ' has it, and a negative one keeps the helper's strMsg for Finally.
            intRtn = FK01_FncEntry_PGID(strNextGamenID, strPgNm, strExeNm, strMsg, False)
            If intRtn <> 0 Then
                If intRtn > 0 Then
                    'すでにエントリーされている場合
                    strMsg = "他の端末で" & " " & "『" & strExeNm & "』" & " " & "が起動されているため、" & _
                     vbCrLf & "この端末で" & " " & "『" & strNextGamenNM & "』" & " " & "を起動することはできません。"
                End If
                Exit Sub
            End If

            'プログラムを起動する
            Dim objProc As Process = System.Diagnostics.Process.Start(strExeFileNm, strParam)
            ' If Process.Start returns Nothing, whatever message is already in strMsg is appended
            ' to the failure text.
            If objProc Is Nothing Then
                strMsg = "プログラムの起動に失敗しました。" & vbCrLf & strMsg
                Exit Sub
            End If
            ' Dispose only frees this process object; the started program keeps running.
            objProc.Dispose()
            ' Checks every 100 ms for the started program's handle. 0 ends the wait, 15 keeps
            ' waiting and anything else stops. After 51 checks, about five seconds, it gives up
            ' without a message.
            Dim wCnt As Integer = 0
            While True
                System.Threading.Thread.Sleep(100)
                intRtn = ReadPgHandle(strNextGamenID, strMsg)
                If intRtn = 0 Then Exit While
                If intRtn <> 15 Then
                    ' ReadPgHandle has already shown its message.
                    strMsg = ""
                    Exit Sub
                End If
                wCnt = wCnt + 1
                If wCnt > 50 Then Exit While
            End While

            Exit Sub

        Catch ex As Exception
            Dim objStFrm As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & objStFrm.GetMethod.ReflectedType.ToString & vbCrLf & objStFrm.GetMethod.Name
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Looks for a row with a nonzero HWND for the program on this terminal and company. Quotes in
    ''' each value are doubled before they go into the SQL text. A negative result from
    ''' ExecuteAdapter is reported as a read failure, and after that check Com01Err.Inv, meaning no
    ''' row, returns 15. Messages are shown in Finally, so callers clear PO_ErrMsg afterwards.
    ''' </summary>
    Private Function ReadPgHandle(ByVal PI_PgId As String, ByRef PO_ErrMsg As String) As Integer
        '-------------------------------------------------------------------------------
        '   機能：起動PGよりハンドルを読み込む
        '   引数：PI_PgId   :起動PGのID
        '　　　PO_ErrMsg :ｴﾗｰ時のMSG
        '   戻値：0=正常(PGIDで指定のハンドルが存在した場合)、
        '       　-1=ｲﾝﾌﾗｴﾗｰ時、
        '         15=指定されたPGIDが存在しなかった場合  。
        '   備考：
        '-------------------------------------------------------------------------------
        Dim strSQL As String
        Dim rtn As Com01Def.Com01Err
        Dim intRtn As Integer = -255
        Dim ds As DataSet = Nothing

        Try
            PO_ErrMsg = ""
            PI_PgId = Trim(PI_PgId)
            PO_ErrMsg = ""

            ' An empty ID after trimming returns -255 with a message, without querying.
            If PI_PgId = "" Then
                PO_ErrMsg = "プログラムIDが指定されていません。"
                Exit Try
            End If

            'SQL文の作成
            strSQL = ""
            strSQL = strSQL & "SELECT HWND" & _
                              " FROM C14_ACTIVE_PG "
            strSQL = strSQL & " WHERE"
            strSQL = strSQL & "   HWND <> 0 AND "
            strSQL = strSQL & "   PG_ID = '" & Replace(PI_PgId, "'", "''") & "' AND "
            strSQL = strSQL & "   TANID = '" & Replace(gstrTanmatu, "'", "''") & "' AND "
            strSQL = strSQL & "   KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

            ds = New DataSet
            rtn = gcnnMain.ExecuteAdapter(strSQL, ds, "")                    'SQLの実行
            If rtn < 0 Then
                PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。"
                Exit Try
            End If
            If rtn = Com01Def.Com01Err.Inv Then
                'ハンドルが登録されていなかった
                intRtn = 15
                Exit Try
            End If

            intRtn = 0
            Exit Try

        Catch ex As Exception
            Dim objStFrm As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStFrm.GetMethod.ReflectedType.ToString & vbCrLf & objStFrm.GetMethod.Name
        Finally
            If PO_ErrMsg <> "" Then
                MessageBox.Show(PO_ErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return intRtn
    End Function

#End Region

    Protected Overrides Sub SubF5Syori()
    End Sub

    Protected Overrides Sub SubF6Syori()
    End Sub

    Protected Overrides Sub SubF8Syori()
    End Sub

    Protected Overrides Sub SubF9Syori()
    End Sub

    ''' <summary>
    ''' Picks a save path, checks that the template exists and runs ExcelOut under a progress form.
    ''' The chosen path is saved as XlsPath, but only its folder is reused, because the suggested
    ''' file name is always reset to the sheet name plus .xlsx.
    ''' </summary>
    Protected Overrides Sub SubF10Syori()
        '-----------------------------------------------------------------------
        '機能：Excel出力
        '引数：なし
        '戻値：なし
        '備考：
        '-----------------------------------------------------------------------
        Dim strMsg As String = ""
        Dim strIniPath As String = ""
        Dim strDirNm As String = ""
        Dim strFileNm As String = ""
        Try
            'Excel出力ファイルパスの指定。
            Dim strFilePath As String = ""

            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "XlsPath", strIniPath) = 0 And _
                                strIniPath <> "" Then
                strFilePath = strIniPath

                ' If the saved path cannot be split, the temporary folder is suggested instead.
                Dim wRtn As Integer = Com05_PathSeparate(strFilePath, strDirNm, strFileNm)
                strFileNm = C_XLS_SHEET_NM & ".xlsx"
                If wRtn < 0 Then
                    strDirNm = gstrMyTmpDirNm
                    strFileNm = C_XLS_SHEET_NM & ".xlsx"
                End If
            Else
                ' With no saved path, the dialog starts in the temporary folder.
                strFilePath = gstrMyTmpDirNm & "\" & C_XLS_SHEET_NM & ".xlsx"
                strDirNm = gstrMyTmpDirNm
                strFileNm = C_XLS_SHEET_NM & ".xlsx"
            End If

            ' A negative result exits, and any text the dialog helper put in strMsg is shown by
            ' Finally.
            If COM08_ShowOpenFileDialog("保存先のファイルを指定してください", strFileNm, strDirNm, strFilePath, strMsg) < 0 Then Exit Sub


            ' The path is saved before the export runs, so it is kept even if the export fails.
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "XlsPath", strFilePath)

            '操作ﾛｸﾞ出力
            FK01_WriteOpeLog("エクセル", "期間: " & Me.lblKikanFr.Text & "から, 商品コード: " & Me.txtHinCd.Text.Trim & ", 倉庫コード: " & Me.txtSoukoCd.Text.Trim)

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor


            'テンプレートファイルの存在チェック
            Dim strXlsNm As String
            strXlsNm = gstrXlsDirNm & "\" & Me.m_ExcelTemplateNm
            ' A missing template stops the export before any output starts.
            If Com05_CheckFileExist(strXlsNm, False) <> 0 Then
                strMsg = "デザインファイルがありません" & vbCrLf & "(" & gstrXlsDirNm & "\" & m_ExcelTemplateNm & ")"
                Exit Sub
            End If

            '処理中メッセージ表示
            MDL_LG01_Main.m_frmSyori = New FRM_COM09_001(Me, True, {"データ出力中"})
            MDL_LG01_Main.m_frmSyori.SetBarValue(1, 0, 0)


            'エクセルへ出力
            If ExcelOut(strFilePath) < 0 Then Exit Sub

        Catch ex As Exception
            Dim objStFrm As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & objStFrm.GetMethod.ReflectedType.ToString & vbCrLf & objStFrm.GetMethod.Name
        Finally
            Try
                ' Closes the progress form only when ExcelOut failed or an exception came before
                ' its own close. Errors while closing are ignored.
                If Not MDL_LG01_Main.m_frmSyori Is Nothing Then
                    '処理中ﾒｯｾｰｼﾞを手前に
                    Dim objHwnd As IntPtr = Me.Handle
                    Call FK01_FncToTopGamen(objHwnd, "")

                    MDL_LG01_Main.m_frmSyori.Close()
                    MDL_LG01_Main.m_frmSyori = Nothing
                End If

            Catch ex As Exception
            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

    Protected Overrides Sub SubF11Syori()
    End Sub

#Region "エクセル"

    ''' <summary>
    ''' Fills the template through XlsxReport1. It writes the header texts, copies the period column
    ''' once per period, writes month, day and weekday headers, then writes all lines through
    ''' ExcelAddRow in the same order as ShowData and adds colours and borders. After closing the
    ''' report it passes the document to the preview form and opens the output file if it exists.
    ''' </summary>
    Private Function ExcelOut(ByVal PI_FilePath As String) As Integer
        '-----------------------------------------------------------------------
        '機能：エクセル出力
        '引数：PI_FilePath  : 出力先ファイルパス
        '戻値：0=正常、-1=異常
        '備考：
        '-----------------------------------------------------------------------
        Dim strMsg As String = ""
        Dim intRtn As Integer = -255
        Dim objHwnd As IntPtr

        Try

            With Me.XlsxReport1
                ' Row offsets restart at 0 for each export.
                m_xlsOutRowCount = 0
                .FileName = gstrXlsDirNm & "\" & Me.m_ExcelTemplateNm

                '帳票開始 
                .Report.Start(AdvanceSoftware.VBReport.ReportMode.Speed, C_XLS_SHEET_NM)  'レポートの出力を開始
                'ファイルの作成開始 
                .Report.File()                                          'レポートファイルを作成
                .Page.Start(C_XLS_SHEET_NM, "1")                        'ページの出力を開始

                .Page.Repeat(1)  'ヘッダを繰り返し、クリアしない 
                .Cell("**会社コード", 0, 0).Value = gstrKaiCd
                .Cell("**会社略名", 0, 0).Value = gstrKaiRyk
                ' The condition text uses the period stored in m_Joken by the last search, but the
                ' product and warehouse codes and names currently on screen.
                .Cell("**条件", 0, 0).Value = "期間：" & Com06_DayFmt(MDL_LG01_Main.m_Joken.KikanFr) & _
                                       "～" & Com06_DayFmt(MDL_LG01_Main.m_Joken.KikanTo) & _
                                       " 商品：" & txtHinCd.Text & " " & lblHinRm.Text & _
                                       "倉庫：" & txtSoukoCd.Text & " " & lblSoukoRm.Text
                Dim ix As Integer

                ' Template column 9 is the single period column. It is copied to 9 + ix for each
                ' period, and the later Cell calls address each copy by period index ix.
                For ix = 0 To StockScheduleData.m_kikanList.Count - 1
                    '9列目の期間列をコピー
                    .ColumnCopy(9)
                    '値設定
                    .ColumnPaste(9 + ix)
                Next

                For ix = 0 To StockScheduleData.m_kikanList.Count - 1
                    ' Same label rules as ShowData. A ColSpan of 3 at ix 0 merges columns 9 to 11
                    ' on the month row before the year and month text is written.
                    If StockScheduleData.m_kikanList(ix).ColSpan <> -1 Then
                        If StockScheduleData.m_kikanList(ix).ColSpan > 1 Then
                            .Pos(9 + ix, C_DSN_KIKAN_YM_ROW, 9 + ix + CInt(StockScheduleData.m_kikanList(ix).ColSpan) - 1, C_DSN_KIKAN_YM_ROW).Attr.MergeCells = True
                            .Cell("**期間月", ix, 0).Value = StockScheduleData.m_kikanList(ix).dateYmd.ToString("yyyy年MM月", Globalization.DateTimeFormatInfo.InvariantInfo)
                        Else
                            .Cell("**期間月", ix, 0).Value = StockScheduleData.m_kikanList(ix).dateYmd.ToString("MM月", Globalization.DateTimeFormatInfo.InvariantInfo)
                        End If
                    End If
                    .Cell("**期間日", ix, 0).Value = StockScheduleData.m_kikanList(ix).dateYmd.ToString("dd")
                    .Cell("**期間曜日", ix, 0).Value = StockScheduleData.m_kikanList(ix).Youbi
                    ' Weekday text colours match the grid: Sunday red, Saturday blue.
                    Select Case StockScheduleData.m_kikanList(ix).Youbi
                        Case "日"
                            .Cell("**期間曜日", ix, 0).Attr.FontColor = Color.Red
                        Case "土"
                            .Cell("**期間曜日", ix, 0).Attr.FontColor = Color.Blue
                    End Select
                    If StockScheduleData.m_kikanList(ix).Ymd = m_startYmd Then
                        .Cell("**期間日", ix, 0).Attr.FontColor = Color.White
                        .Cell("**期間日", ix, 0).Attr.BackColor = Color.Navy
                    End If
                Next


                ' Same call order and flags as ShowData, so the footers land in the last six
                ' output rows that the colouring below relies on.
                For ix = 0 To StockScheduleData.m_meiRent.Count - 1
                    If ExcelAddRow(StockScheduleData.m_meiRent(ix), True, False) < 0 Then Exit Try
                Next

                If ExcelAddRow(StockScheduleData.m_ftRent, False, False) < 0 Then Exit Try
                If ExcelAddRow(StockScheduleData.m_ftSale, False, False) < 0 Then Exit Try
                If ExcelAddRow(StockScheduleData.m_ftGokei, False, True) < 0 Then Exit Try
                If ExcelAddRow(StockScheduleData.m_ftSyuri, False, False) < 0 Then Exit Try
                If ExcelAddRow(StockScheduleData.m_ftHoka, False, False) < 0 Then Exit Try
                If ExcelAddRow(StockScheduleData.m_ftYotei, False, True) < 0 Then Exit Try

                ' m_xlsOutRowCount - 1 is the m_ftYotei row, where the start count goes in the
                ' code column.
                .Cell("**得意先コード", 0, m_xlsOutRowCount - 1).Value = "(開始数 " & StockScheduleData.m_kaisiSur.ToString(gstrFmtSurSyosuDisp) & ")"
                .Cell("**得意先コード", 0, m_xlsOutRowCount - 1).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right

                '合計色を付ける
                Dim rowGkTo As Integer
                Dim colGkTo As Integer
                ' rowGkTo is the zero-based sheet row of the last row written. Output rows start
                ' at row index 9 (sheet row 10, C_DSN_START_ROW). With 10 detail rows plus the 6
                ' footer rows, m_xlsOutRowCount is 16 and rowGkTo is 24.
                rowGkTo = 9 + m_xlsOutRowCount - 1
                colGkTo = 9 + StockScheduleData.m_kikanList.Count - 1
                ' With rowGkTo at 24, this colours rows 21 to 24. These are the total, repair,
                ' other and projected stock rows, the same four rows ShowData colours at the
                ' bottom of the grid.
                .Pos(1, rowGkTo - C_LINES_GOKEI + 3, colGkTo, rowGkTo).Attr.BackColor = gcolorGokeiBack
                ' With rowGkTo at 24, this colours rows 19 and 20, the rental and sales footer
                ' rows.
                .Pos(1, rowGkTo - C_LINES_GOKEI + 1, colGkTo, rowGkTo - C_LINES_GOKEI + 2).Attr.BackColor = Color.Khaki
                ' Hair lines run along the bottom and right of every cell from column 1, row 9 to
                ' colGkTo, rowGkTo, with thin outer lines on the left and right edges. With 30
                ' periods, colGkTo is 38.
                .Pos(1, 9, colGkTo, rowGkTo).Attr.LineBottom(AdvanceSoftware.VBReport.BorderStyle.Hair, AdvanceSoftware.VBReport.xlColor.Black)
                .Pos(1, 9, colGkTo, rowGkTo).Attr.LineRight(AdvanceSoftware.VBReport.BorderStyle.Hair, AdvanceSoftware.VBReport.xlColor.Black)
                .Pos(1, 9, 1, rowGkTo).Attr.LineLeft(AdvanceSoftware.VBReport.BorderStyle.Thin, AdvanceSoftware.VBReport.xlColor.Black)
                .Pos(colGkTo, 9, colGkTo, rowGkTo).Attr.LineRight(AdvanceSoftware.VBReport.BorderStyle.Thin, AdvanceSoftware.VBReport.xlColor.Black)

                ' A double line goes under row rowGkTo - 6, the last detail row. In the 10-detail
                ' example that is row 18, just above the first footer at row 19.
                .Pos(1, rowGkTo - C_LINES_GOKEI, colGkTo, rowGkTo - C_LINES_GOKEI).Attr.LineBottom(AdvanceSoftware.VBReport.BorderStyle.Double, AdvanceSoftware.VBReport.xlColor.Black)

                .Page.End() 'ページを終了
                .Report.End() 'レポートの出力を終了
            End With

            ' The progress form is closed here and set to Nothing, so the Finally in SubF10Syori
            ' does not close it again.
            objHwnd = Me.Handle
            Call FK01_FncToTopGamen(objHwnd, strMsg)
            MDL_LG01_Main.m_frmSyori.Close()
            MDL_LG01_Main.m_frmSyori = Nothing
            ' The finished document goes to FRM_COM01_Preview together with the output path, and
            ' ExcelOutDirect is called. The preview form is disposed even if either call throws.
            Dim PrevForm As New FRM_COM01_Preview(C_XLS_SHEET_NM, PI_FilePath, "")
            Try
                PrevForm.SetDocument(Me.XlsxReport1.GetDocument(C_XLS_SHEET_NM))

                PrevForm.ExcelOutDirect()
            Finally
                PrevForm.Dispose()
            End Try

            'Excelファイルを起動する
            If Com05_CheckFileExist(PI_FilePath, False) = 0 Then
                Dim objProc As Process = System.Diagnostics.Process.Start(PI_FilePath)
                If objProc IsNot Nothing Then objProc.Dispose()
            End If

            intRtn = 0

            Exit Try

        Catch ex As Exception
            Dim objStFrm As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & objStFrm.GetMethod.ReflectedType.ToString & vbCrLf & objStFrm.GetMethod.Name
        Finally
            ' Ends the page and report again for the case where an exception interrupted the With
            ' block. Errors from ending twice are ignored.
            Try : Me.XlsxReport1.Page.End() : Catch : End Try 'ページを終了
            Try : Me.XlsxReport1.Report.End() : Catch : End Try 'レポートの出力を終了
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return intRtn
    End Function

    ''' <summary>
    ''' Writes one OneLine into output row m_xlsOutRowCount. The counter advances only after
    ''' success, so a failed row is not counted.
    ''' </summary>
    Private Function ExcelAddRow(ByRef PI_Data As OneLine, ByVal PI_setColor As Boolean, ByVal PI_showZero As Boolean) As Integer
        '-----------------------------------------------------------------------
        '機能：集計結果をエクセルに書き込む
        '引数：PI_Data  : 書き込む値
        '戻値：0=正常、-1=異常
        '備考：
        '-----------------------------------------------------------------------
        Dim strMsg As String = ""
        Dim intRtn As Integer = -255
        Dim pRow As Integer

        Try
            pRow = m_xlsOutRowCount

            With Me.XlsxReport1

                'マトリックス表示
                .Cell("**伝票No", 0, pRow).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                .Cell("**状況", 0, pRow).Value = PI_Data.DATA_SYU
                .Cell("**伝票No", 0, pRow).Value = PI_Data.DEN_NO
                .Cell("**得意先コード", 0, pRow).Value = PI_Data.TOKSK_CD
                .Cell("**得意先略名", 0, pRow).Value = PI_Data.TOKSK_RM
                .Cell("**配達日", 0, pRow).Value = Com06_DayFmt(PI_Data.HAIT_YMD)
                .Cell("**配達時刻", 0, pRow).Value = PI_Data.HAIT_TIME
                .Cell("**返却予定日", 0, pRow).Value = Com06_DayFmt(PI_Data.HENK_YMD)
                .Cell("**倉庫", 0, pRow).Value = PI_Data.SOUKO_RM

                ' Turns the offset into a one-based sheet row: offset 0 gives 10, so the kind
                ' colour goes on B10:J10.
                Dim strRow As String = CStr(C_DSN_START_ROW + pRow)
                Select Case PI_Data.DATA_SYU
                    Case "残"
                        .Cell("B" & strRow & ":J" & strRow).Attr.FontColor = m_colorJyuZan
                    Case "見"
                        .Cell("B" & strRow & ":J" & strRow).Attr.FontColor = m_colorMitumori
                    Case "出"
                        .Cell("B" & strRow & ":J" & strRow).Attr.FontColor = m_colorUri
                    Case "売"
                        .Cell("B" & strRow & ":J" & strRow).Attr.FontColor = m_colorUri
                End Select

                .Cell("I10", StockScheduleData.m_kikanList.Count, 1).Attr.Format = gstrFmtSurSyosuDisp
                .Cell("I10", StockScheduleData.m_kikanList.Count, 1).Attr.FontName = "ＭＳ ゴシック"
                .Cell("I10", StockScheduleData.m_kikanList.Count, 1).Attr.FontPoint = 10
                For ix As Integer = 0 To StockScheduleData.m_kikanList.Count - 1
                    ' Same zero rules as SpdAddRow: zeros are blank unless PI_showZero is set, and
                    ' nonzero detail cells are pink. Memo notes are not written to Excel.
                    If PI_Data.SUR(ix) = 0 Then
                        If PI_showZero Then .Cell("**数量", ix, pRow).Value = PI_Data.SUR(ix)
                    Else
                        .Cell("**数量", ix, pRow).Value = PI_Data.SUR(ix)
                        If PI_setColor Then .Cell("**数量", ix, pRow).Attr.BackColor = Color.Pink
                    End If
                Next

                ' Footer labels in the name column are right-aligned, as in the grid.
                If PI_setColor = False Then
                    .Cell("**得意先略名", 0, pRow).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                End If

            End With

            m_xlsOutRowCount = m_xlsOutRowCount + 1
            intRtn = 0

            Exit Try

        Catch ex As Exception
            Dim objStFrm As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & objStFrm.GetMethod.ReflectedType.ToString & vbCrLf & objStFrm.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return intRtn
    End Function

    ''' <summary>
    ''' Errors raised by the report component are passed to the shared handler
    ''' Com02_JudgeVBReportError.
    ''' </summary>
    Private Sub XlsxReport1_Error(sender As Object, e As AdvanceSoftware.VBReport.ReportErrorEventArgs) Handles XlsxReport1.Error
        '-----------------------------------------------------------------------
        '機能：ｴﾗｰ判定
        '引数：なし
        '戻値：なし
        '備考：
        '-----------------------------------------------------------------------
        Call Com02_JudgeVBReportError(Me.XlsxReport1, e)
    End Sub

#End Region

    Private Function ReadIni() As Integer
        '-----------------------------------------------------------------------
        '機能：条件を読込
        '引数：なし
        '戻値：0=正常、-1=異常
        '備考：
        '-----------------------------------------------------------------------
        Dim strMsg As String = ""
        Dim intRtn As Integer = -255

        Try


            intRtn = 0
            Exit Try

        Catch ex As Exception
            Dim objStFrm As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & objStFrm.GetMethod.ReflectedType.ToString & vbCrLf & objStFrm.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return intRtn
    End Function

    Private Function WriteIni() As Integer
        '-----------------------------------------------------------------------
        '機能：条件を保存
        '引数：なし
        '戻値：0=正常、-1=異常
        '備考：
        '-----------------------------------------------------------------------
        Dim strMsg As String = ""
        Dim intRtn As Integer = -255

        Try
            intRtn = 0
            Exit Try

        Catch ex As Exception
            Dim objStFrm As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & objStFrm.GetMethod.ReflectedType.ToString & vbCrLf & objStFrm.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return intRtn
    End Function


    ''' <summary>
    ''' The end date can be edited and reached by Tab only in the specified-period mode, which is
    ''' the only mode where FncErrCheck requires it and GetHinYoteiData reads it.
    ''' </summary>
    Private Sub radKikanSitei_CheckedChanged(sender As Object, e As EventArgs) Handles radKikanSitei.CheckedChanged
        If Me.radKikanSitei.Checked Then
            Me.txtKikanTo.ReadOnly = False
            Me.txtKikanTo.TabStop = True
        Else
            Me.txtKikanTo.ReadOnly = True
            Me.txtKikanTo.TabStop = False
        End If
    End Sub

    Private Sub spdMain_TextTipFetch(sender As Object, e As TextTipFetchEventArgs) Handles spdMain.TextTipFetch
        ' Text tips wrap within a width of 400, so long cell text is split over several lines.
        e.WrapText = True
        e.TipWidth = 400
    End Sub
End Class
