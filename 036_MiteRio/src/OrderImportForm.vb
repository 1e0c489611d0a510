''' <summary>
''' Lets a user filter pending business-to-business order lines by customer code, order date, start
''' date and order number, show them in a FarPoint Spread grid, and import the chosen lines as order
''' slips. A search runs FncShowItiran, which checks the ranges, loads m_ds through GetItiranData,
''' then fills the grid and the shared hidden-field list through ShowData. Only the 処理 and
''' delivery-date cells take input, through floating editor controls that ShowEditor places over the
''' active cell and HideEditor commits back. F5 (SubF5Syori) rebuilds a DataSet from the grid plus
''' the hidden list, passes it to ImportJyuData.DataImportJyu, and reports through
''' SubAfterImportBtn.
''' </summary>
Public Class OrderImportForm

    '--------------------------------------------------
    'クラス定数
    '--------------------------------------------------
    'スタイル名
    Private Const C_STYLENAME_TEXT As String = "styText"
    ''' <summary>
    ''' These style names are registered on spdMain by SetSpdDefine and applied by name in ShowData.
    ''' A name here and in its AddNamedStyle call must stay identical, because ShowData refers to
    ''' each style only through this string.
    ''' </summary>
    Private Const C_STYLENAME_SUR As String = "stySur"
    Private Const C_STYLENAME_JUR As String = "styJur"
    Private Const C_STYLENAME_TANKA As String = "styTanka"
    Private Const C_STYLENAME_KIN As String = "styKin"

    'Columns定数
    Public Enum enmCol As Integer
        ''' <summary>
        ''' Each member's value is its grid column index, counted from 0 in declaration order:
        ''' row_No is 0, Syori 2, HaitYmd 11, TankaTani 22. The code relies on these neighbours. The
        ''' 処理 code is read at Syori - 1 (SyoriFL), and SetSpdCellLock locks whole ranges such as
        ''' TokskCd..StartYmd by number. Inserting or reordering a member therefore shifts every one
        ''' of those ranges.
        ''' </summary>
        row_No         '行index
        SyoriFL        '処理区分
        Syori    '処理
        TokskCd        '得意先コード
        TokskRm        '得意先略名
        HtuYmd         '発注日
        HtuNo          '発注No
        OrderNoFull         '発注Noフル
        UserName       'アカウント名
        UserMail       'メール
        StartYmd       '開始日
        HaitYmd        '配達日(入荷予定日、回答納期)
        DeliveryTypeName          '配達区分
        RecNo         'レコードNo
        HinCd          '商品コード
        ProductName          '商品名１
        Tanpin          '単品区分
        ProductKindName        '種別
        HenkYmd        '終了日
        Quantity                '数量
        Tani           '単位
        Tanka          '単価
        TankaTani          '単価単位（/Ｋ）
        SpdHideFldLstIdx   '画面配列インデックス    
    End Enum

    ''' <summary>
    ''' Holds what is needed to start another program that processes the imported data on its own.
    ''' In this class only ErrMsg is read, by SubAfterImportBtn, which shows it as the last message
    ''' after an import.
    ''' </summary>
    Private Structure typBgKickInfo
        '★処理対象を自動実行するアプリを起動するための情報
        Dim TagerPdId As String '処理対象を自動実行するアプリ
        Dim ExeFullPath As String '自動実行するアプリのフルパス
        Dim ExeCmdLine As String '自動実行するアプリに渡すパラメータ
        Dim IsEntryOk As Boolean '自動実行するアプリの自動実行キューへの登録成功有無
        Dim IsKickOk As Boolean '自動実行するアプリの実行成功有無
        Dim ErrMsg As String
        Public Sub Initialize()
            TagerPdId = ""
            ExeFullPath = ""
            ExeCmdLine = ""
            IsEntryOk = False
            IsKickOk = False
            ErrMsg = ""
        End Sub
    End Structure

    ''' <summary>
    ''' Outcome of one F5 import, set in SubF5Syori from the code that ImportJyuData.DataImportJyu
    ''' returns. SubAfterImportBtn opens the error log only for DataErr and OkWarning. SubF5Syori
    ''' shows the count summary and clears the grid only for Success and OkWarning.
    ''' </summary>
    Private Enum enmImportResult
        Success = 0          '処理全て問題なし
        OkWarning       '処理されましたが、一部物件が失注です。
        Cancel          '処理を中止しました。DBはロールバックされています。
        DataErr         'データ内容エラーにより全て取消します。DBはロールバックされています。
        Warikomi        '割込ありのため、DBはロールバックされています
        Err             '処理中にエラーが発生しました。DBはロールバックされています。
    End Enum

    ''' <summary>
    ''' Result of the last import, kept in m_TorikomiResult so that SubAfterImportBtn can act on it
    ''' after SubF5Syori's main work ends. ErrMsg is shown in a message box. FocusCtl, when it is
    ''' set and enabled, receives focus and is then cleared.
    ''' </summary>
    Private Structure typTorikomiResult
        Dim Result As enmImportResult
        Dim ErrMsg As String
        Dim FocusCtl As Control
        ''' <summary>
        ''' The result starts at Err rather than Success. An import that stops before the result is
        ''' assigned (an exception, a cancel, a failed log path) therefore never gets the success
        ''' summary.
        ''' </summary>
        Public Sub Initialize()
            Result = enmImportResult.Err
            ErrMsg = ""
            FocusCtl = Nothing
        End Sub
    End Structure

    '--------------------------------------------------
    'メンバー変数
    '--------------------------------------------------
    'Spread編集処理に使用
    Private m_curRow As Integer
    ''' <summary>
    ''' m_curRow and m_curCol name the cell that the floating editor belongs to. ShowEditor and
    ''' SetItiranCboList set them, and HideEditor, CellUpdateFromEditor and ResizeEditor act on that
    ''' cell, so they must be set before an editor is shown. As Integer fields they start at 0.
    ''' </summary>
    Private m_curCol As Integer
    ''' <summary>
    ''' The control floating over the active cell (cboItiranCombo or txtItiranDate), or Nothing when
    ''' the cell takes no input. Nothing also tells HideEditor and CellUpdateFromEditor that there
    ''' is nothing to commit.
    ''' </summary>
    Private m_curEditor As System.Windows.Forms.Control
    ''' <summary>
    ''' Set by a mouse press on the grid and cleared by the grid's Enter, EnterCell and LeaveCell
    ''' handlers. While it is True, entering the grid leaves focus where the click put it instead of
    ''' moving focus to the floating editor.
    ''' </summary>
    Private m_SpdMouseDownFlg As Boolean = False
    '処理モード
    Private m_mode As MyMode
    '一覧のジャーナルデータ
    Private m_ds As DataSet

    ''' <summary>
    ''' Receives a timestamped path in SubF5Syori and is passed to DataImportJyu as the log target.
    ''' SubAfterImportBtn opens it in Notepad for DataErr and OkWarning results when this text is
    ''' not empty.
    ''' </summary>
    Private m_sErrLogFullPath As String = "" 'エラーログファイルのフルパス
    Private m_TorikomiResult As typTorikomiResult   '★取込処理の結果格納用
    Private m_BgKick As typBgKickInfo       '★処理対象を自動実行するアプリケーションの情報

    ''' <summary>
    ''' Screen state that SubChangeMode stores in m_mode. Init and InitErr disable F5 to F11 alike,
    ''' but InitErr also hides pnl1. Display enables only F5 (import), and FormClosing treats an
    ''' enabled btnF5 as rows on screen that have not been imported.
    ''' </summary>
    Private Enum MyMode As Integer
        InitErr = 0         '初期処理失敗
        Init = 1        '初期処理完了後
        Display = 2       'データ表示状態
    End Enum

    '--------------------------------------------------
    'イベント
    '--------------------------------------------------

#Region "フォームロード"
    ''' <summary>
    ''' Runs the one-time screen setup. Any exception is shown in a message box and sets
    ''' DialogResult to Abort. A non-zero SetSpdDefine result also sets Abort and skips the rest of
    ''' the setup.
    ''' </summary>
    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナーで必要です。
        InitializeComponent()

        Dim strErrStack As String = ""

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Try
            Me.Text = Me.lblFrmTitle.Text

            m_curEditor = Nothing
            ' WinForms docks controls from the back of the z-order forward. After these calls
            ' pnlTitle, sent back last, docks first, then pnlFoot and pnlSetumei. pnl1 was sent
            ' back first, so it is frontmost of the four, and its Fill takes whatever space is
            ' left.
            Me.pnl1.SendToBack()
            Me.pnlSetumei.SendToBack()
            Me.pnlFoot.SendToBack()
            Me.pnlTitle.SendToBack()
            Me.pnl1.Dock = DockStyle.Fill
            Me.pnlItiran.Dock = DockStyle.Fill
            Me.spdMain.Dock = DockStyle.Fill
            '一覧Spread設定
            If SetSpdDefine() <> 0 Then
                ' SetSpdDefine has already shown its own error text, so here the failure only
                ' marks the form as aborted.
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
                Exit Try
            End If
            'SPREAD関連
            Me.MakeSentakuList()

            ' MakeSentakuList, just above, fills the shared 処理 choice list that SetItiranCboList
            ' copies into the combo each time a 処理 cell is edited. The in-grid editors stay hidden
            ' until ShowEditor places one over a cell. txtDummy serves only as a temporary focus
            ' target for CellUpdateFromEditor.
            Me.txtDummy.Visible = False
            Me.txtItiranNum.Visible = False
            Me.txtItiranDate.Visible = False

            Me.txtTokskCdFrom.Text = ""
            Me.txtTokskCdFrom.CdCheck()
            Me.txtTokskCdTo.Text = ""
            Me.txtTokskCdTo.CdCheck()

            Me.txtHtuYmdFrom.Text = ""
            Me.OrderDateToBox.Text = ""
            Me.txtStartYmdFrom.Text = ""
            Me.txtStartYmdTo.Text = ""
            Me.txtHtuNoAimai.Text = ""

            ' Creates the shared order service on the main connection and stores it on
            ' MDL_F90_Main, where code outside this form can reach it.
            MDL_F90_Main.g_clsJyu = New OrderService(AppContext.gcnnMain)

        Catch ex As Exception
            ' GetFrame(0) of a new StackTrace is the current method, so the message names the
            ' class and method that caught the error. Every handler in this form builds its error
            ' text the same way.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrStack = ex.Message & vbCrLf & vbCrLf _
                        & st.GetMethod.ReflectedType.ToString & vbCrLf _
                        & st.GetMethod.Name
        Finally
            If strErrStack <> "" Then
                MessageBox.Show(strErrStack, "BtoB受注インポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Registers the active program, sets up the F10 to F12 shortcuts, restores the window
    ''' placement saved by FormClosing, and switches to Init mode. An exception switches to InitErr
    ''' instead. A negative FK01_UpdateActivePG result skips all of this, leaves the mode unchanged,
    ''' and shows whatever text it put in strErrStack.
    ''' </summary>
    Private Sub FRM_F90_001_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strErrStack As String = "" 'エラー時に値が設定される
        Dim sTmp As String = ""

        Try
            'FK01_UpdateActivePG
            If AppContext.FK01_UpdateActivePG(AppContext.gstrPgID, Me.Handle, strErrStack) < 0 Then
                Exit Try
            End If

            'F10～F12をショートカットキーに登録
            Call ControlHelper.SetShortcuts(Me, GcShortcut1, New String() {"txtItiranNum", "txtItiranDate", "cboItiranCombo"}, True)

            'フォームの初期化（F1検索実行なし）
            If IniFileUtil.Com05_IniGet(AppContext.gstrMyPgIniFullPath, Me.Name, "WindowState", sTmp) = 0 And sTmp <> "" Then
                ' A saved setting is used only when the read returns 0 and the text is not empty.
                ' The saved WindowState text is compared with FormWindowState values. Maximized
                ' maximizes the form, and any value other than Minimized restores the saved size
                ' and position. A saved Minimized restores nothing, so the form opens at its
                ' default placement.
                If sTmp = System.Windows.Forms.FormWindowState.Maximized Then
                    Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
                ElseIf sTmp <> System.Windows.Forms.FormWindowState.Minimized Then
                    '画面サイズ
                    If IniFileUtil.Com05_IniGet(AppContext.gstrMyPgIniFullPath, Me.Name, "GamenWidth", sTmp) = 0 And sTmp <> "" Then
                        ' The ini text is converted to an Integer implicitly. Text that is not a
                        ' number throws and lands in the Catch, which sets InitErr.
                        Me.Width = sTmp
                    End If
                    If IniFileUtil.Com05_IniGet(AppContext.gstrMyPgIniFullPath, Me.Name, "GamenHeight", sTmp) = 0 And sTmp <> "" Then
                        Me.Height = sTmp
                    End If
                    '画面位置
                    If IniFileUtil.Com05_IniGet(AppContext.gstrMyPgIniFullPath, Me.Name, "GamenTop", sTmp) = 0 And sTmp <> "" Then
                        Me.Top = sTmp
                    End If
                    If IniFileUtil.Com05_IniGet(AppContext.gstrMyPgIniFullPath, Me.Name, "GamenLeft", sTmp) = 0 And sTmp <> "" Then
                        Me.Left = sTmp
                    End If
                End If
            End If

            Call SubChangeMode(MyMode.Init)
        Catch ex As Exception
            Call SubChangeMode(MyMode.InitErr)
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrStack = ex.Message & vbCrLf & vbCrLf _
                            & st.GetMethod.ReflectedType.ToString & vbCrLf _
                            & st.GetMethod.Name

        Finally
            If strErrStack <> "" Then
                MessageBox.Show(strErrStack, "BtoB受注インポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' While btnF5 is enabled (Display mode) closing asks for confirmation, with No as the default
    ''' button. No cancels the close and puts the editor back: on the saved cell, or on row 0's 処理
    ''' cell when m_curRow is negative. Every other path writes the operation log and saves the
    ''' window state, size and position that Load reads back.
    ''' </summary>
    Private Sub FRM_F90_001_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If Me.btnF5.Enabled Then
            If MessageBox.Show("終了してよろしいですか？", "BtoB受注インポート", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                e.Cancel = True
                If m_curRow < 0 Then
                    Call ShowEditor(0, enmCol.Syori)
                Else
                    Call ShowEditor(m_curRow, m_curCol)
                End If
                Exit Sub
            End If
        End If

        Call AppContext.FK01_WriteOpeLog("終了", "")

        'フォームの終了処理
        'フォームの状態
        Call IniFileUtil.Com05_IniSet(AppContext.gstrMyPgIniFullPath, Me.Name, "WindowState", Me.WindowState)
        '画面サイズ
        Call IniFileUtil.Com05_IniSet(AppContext.gstrMyPgIniFullPath, Me.Name, "GamenWidth", Me.Width)
        Call IniFileUtil.Com05_IniSet(AppContext.gstrMyPgIniFullPath, Me.Name, "GamenHeight", Me.Height)
        '画面位置
        Call IniFileUtil.Com05_IniSet(AppContext.gstrMyPgIniFullPath, Me.Name, "GamenTop", Me.Top)
        Call IniFileUtil.Com05_IniSet(AppContext.gstrMyPgIniFullPath, Me.Name, "GamenLeft", Me.Left)
    End Sub

    ''' <summary>
    ''' F1 runs the same search as the search button. It is ignored while a custom drop-down is
    ''' open, so the key stays with that list. It is also ignored while the form is disabled, as
    ''' during an import.
    ''' </summary>
    Private Sub FRM_F90_001_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If ControlHelper.GetCustomControlIsDroppedDown(Me.ActiveControl) Then Exit Sub
        If Me.Enabled = False Then Exit Sub

        Select Case e.KeyCode
            Case Keys.F1
                e.Handled = True
                Call btnHyoji_Click(Nothing, Nothing)
        End Select

    End Sub


    '--------------------------------------------------
    'メソッド
    '--------------------------------------------------
    Private Function SetSpdDefine() As Integer
        ' Configures spdMain once, from the constructor: single-cell selection, R1C1 references,
        ' the five named styles and the column layout. Returns 0 on success and -255 otherwise.
        ' Each AddNamedStyle call fills strErrStack on failure, and the Finally shows that text.
        Dim strErrStack As String = ""
        Dim iRtn As Integer = -255

        Try
            '一覧Spread
            With Me.spdMain

                .TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Always         'TabStripをSpread内に表示する

                Call SpdComm.SetFocusIndicator(Me.spdMain)
                Call SpdComm.ChangeInputmap(Me.spdMain)
                .SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None                 '行/列選択なし。
                .ActiveSheet.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1

                With .ActiveSheet.Models.Selection
                    .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single               '単一選択
                    .SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell                       'セルを1つだけ選択
                End With

                .ActiveSheet.OperationMode = FarPoint.Win.Spread.OperationMode.Normal

                'NamedStyle設定
                If SpdComm.AddNamedStyle_Text(Me.spdMain, C_STYLENAME_TEXT, strErrStack, 255, True, _
                                              FarPoint.Win.Spread.CellHorizontalAlignment.Left, _
                                              FarPoint.Win.Spread.CellVerticalAlignment.Center, "") <> 0 Then
                    Exit Try
                End If
                ' The numeric styles differ in decimals and range. SUR has 0 decimals within
                ' ±9999999. JUR takes its decimals from AppContext.gKetaJUR_SYOSU_DISP within the
                ' same range. TANKA takes gKetaTANKA_SYOSU_DISP within ±999999999. KIN has 0
                ' decimals within ±99999999999.
                If SpdComm.AddNamedStyle_Currency(Me.spdMain, C_STYLENAME_SUR, 0, _
                                                   -9999999, 9999999, True, _
                                                   strErrStack, True, True, True, _
                                                   FarPoint.Win.Spread.CellHorizontalAlignment.Right, _
                                                   FarPoint.Win.Spread.CellVerticalAlignment.Center, _
                                                   FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then
                    Exit Try
                End If
                If SpdComm.AddNamedStyle_Currency(Me.spdMain, C_STYLENAME_JUR, AppContext.gKetaJUR_SYOSU_DISP, _
                                                   -9999999, 9999999, True, _
                                                   strErrStack, True, True, True, _
                                                   FarPoint.Win.Spread.CellHorizontalAlignment.Right, _
                                                   FarPoint.Win.Spread.CellVerticalAlignment.Center, _
                                                   FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then
                    Exit Try

                End If
                If SpdComm.AddNamedStyle_Currency(Me.spdMain, C_STYLENAME_TANKA, AppContext.gKetaTANKA_SYOSU_DISP, _
                                                   -999999999, 999999999, True, _
                                                   strErrStack, True, True, True, _
                                                   FarPoint.Win.Spread.CellHorizontalAlignment.Right, _
                                                   FarPoint.Win.Spread.CellVerticalAlignment.Center, _
                                                   FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then
                    Exit Try
                End If
                If SpdComm.AddNamedStyle_Currency(Me.spdMain, C_STYLENAME_KIN, _
                                                   0, _
                                                   -99999999999, 99999999999, True, _
                                                   strErrStack, True, True, True, _
                                                   FarPoint.Win.Spread.CellHorizontalAlignment.Right, _
                                                   FarPoint.Win.Spread.CellVerticalAlignment.Center, _
                                                   FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then
                    Exit Try
                End If
                '★行追加
                With .ActiveSheet

                    ' 23 columns cover enmCol values 0 (row_No) through 22 (TankaTani). Rows start
                    ' at 0 and ShowData adds them. The four hidden columns hold values that later
                    ' steps read. row_No and SyoriFL are copied into the import rows, OrderNoFull
                    ' groups an order's lines and supplies HTU_NO, and UserMail is passed through.
                    .ColumnCount = 23
                    .RowCount = 0

                    .Columns(enmCol.row_No).Visible = False       '行idx
                    .Columns(enmCol.SyoriFL).Visible = False        '処理区分
                    .Columns(enmCol.OrderNoFull).Visible = False           '発注Noフル                    
                    .Columns(enmCol.UserMail).Visible = False       'メール

                End With
            End With

            iRtn = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrStack = ex.Message & vbCrLf & vbCrLf _
                            & st.GetMethod.ReflectedType.ToString & vbCrLf _
                            & st.GetMethod.Name

        Finally
            If strErrStack <> "" Then
                MessageBox.Show(strErrStack, "BtoB受注インポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return iRtn

    End Function

    'SPDCELLの状態（ロック　グレー色）を設定する
    Private Function SetSpdCellLock(ByVal PI_FirstRow As Integer, _
                                     ByVal PI_LastRow As Integer, _
                                     ByVal PO_ErrMsg As String) As Integer

        ' Sets the input state for rows PI_FirstRow to PI_LastRow. First, everything from SyoriFL
        ' to the last column becomes editable. Then TokskCd..StartYmd (3 to 10) and
        ' RecNo..TankaTani (13 to 22) are locked, leaving SyoriFL, Syori, HaitYmd and
        ' DeliveryTypeName editable. SetEditor opens an editor only for Syori and HaitYmd. Returns
        ' 0 on success and -255 after an exception.
        Dim iRtn As Integer = -255

        Dim iFirstCol As Integer
        Dim iLastCol As Integer

        Try
            PO_ErrMsg = ""

            'まず入力状態のクリア
            '入力制御していない全ての項目を入力可能項目へ変更
            Call SpdComm.SetCellState_NoColor(spdMain.ActiveSheet, PI_FirstRow, enmCol.SyoriFL, PI_LastRow, spdMain.ActiveSheet.ColumnCount - 1, _
                                      SpdComm.genmCellState.Editable_NoSkip)  '入力可

            '得意先コードから開始日まで
            iFirstCol = enmCol.TokskCd
            iLastCol = enmCol.StartYmd
            Call SpdComm.SetCellState_NoColor(spdMain.ActiveSheet, PI_FirstRow, iFirstCol, PI_LastRow, iLastCol, _
                                      SpdComm.genmCellState.UnEditable_Skip)  '入力不可

            'レコードNoから単価単位まで
            iFirstCol = enmCol.RecNo
            iLastCol = enmCol.TankaTani
            Call SpdComm.SetCellState_NoColor(spdMain.ActiveSheet, PI_FirstRow, iFirstCol, PI_LastRow, iLastCol, _
                                      SpdComm.genmCellState.UnEditable_Skip)  '入力不可

            iRtn = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                            & st.GetMethod.ReflectedType.ToString & vbCrLf _
                            & st.GetMethod.Name

        End Try

        Return iRtn
    End Function

    '画面モードから押下可能ボタンの設定を行う
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        ' Applies the button states of a mode and stores the mode in m_mode. The three modes
        ' differ only in F5, in whether pnl1 is visible, and in where focus goes. F6 to F11 stay
        ' out of use in all three.
        Dim strErrStack As String = ""

        Try
            Select Case PI_Mode
                Case MyMode.InitErr
                    Me.pnl1.Visible = False
                    Call Me.SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    Call Me.SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    Call Me.SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    Call Me.SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    Call Me.SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    Call Me.SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    Call Me.SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                Case MyMode.Init
                    Me.pnl1.Visible = True
                    Call Me.SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    Call Me.SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    Call Me.SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    Call Me.SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    Call Me.SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    Call Me.SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    Call Me.SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                    ' Init is the state after loading, after an empty or failed display, and after
                    ' a finished import, so focus returns to the first filter box ready for a new
                    ' search.
                    Me.ActiveControl = Me.txtTokskCdFrom

                Case MyMode.Display
                    Call Me.SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
                    Call Me.SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    Call Me.SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    Call Me.SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    Call Me.SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    Call Me.SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    Call Me.SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case Else
                    strErrStack = "入力パラメータが不正です。PI_Mode = " & PI_Mode
            End Select

            m_mode = PI_Mode

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrStack = ex.Message & vbCrLf & vbCrLf _
                            & st.GetMethod.ReflectedType.ToString & vbCrLf _
                            & st.GetMethod.Name

        Finally
            If strErrStack <> "" Then
                MessageBox.Show(strErrStack, "BtoB受注インポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

#Region "一覧Spreadイベント"

    ''' <summary>
    ''' Both the search button and the F1 key come here.
    ''' </summary>
    Private Sub btnHyoji_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        '一覧取得処理。
        Call Me.FncShowItiran()
    End Sub


    ''' <summary>
    ''' Resizing a column moves the current cell's rectangle, so the floating editor is recomputed
    ''' to keep it over the cell.
    ''' </summary>
    Private Sub spdMaster_ColumnWidthChanged(ByVal sender As System.Object, _
                                ByVal e As FarPoint.Win.Spread.ColumnWidthChangedEventArgs) _
                                Handles spdMain.ColumnWidthChanged
        Call ResizeEditor()
    End Sub

    ''' <summary>
    ''' Same as for column widths: a row height change moves the cell under the editor.
    ''' </summary>
    Private Sub spdMaster_RowHeightChanged(ByVal sender As System.Object, _
                                ByVal e As FarPoint.Win.Spread.RowHeightChangedEventArgs) _
                                Handles spdMain.RowHeightChanged
        Call ResizeEditor()
    End Sub

    ''' <summary>
    ''' Focus that reaches the grid by keyboard is forwarded to the visible, enabled floating
    ''' editor, so typing goes into the editor. After a mouse press the flag skips that forwarding
    ''' once, and the flag is reset either way. The help line is then refreshed for the current
    ''' cell.
    ''' </summary>
    Private Sub spdMaster_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles spdMain.Enter
        If Me.m_SpdMouseDownFlg = False Then
            If m_curEditor IsNot Nothing Then
                If m_curEditor.Visible AndAlso m_curEditor.Enabled Then
                    Me.ActiveControl = m_curEditor
                End If
            End If
        End If
        Me.m_SpdMouseDownFlg = False

        '項目説明
        Call ShowSetumei(m_curRow, m_curCol)

    End Sub

    ''' <summary>
    ''' Each cell move opens the editor for the new cell. LeaveCell has already committed and hidden
    ''' the editor of the previous cell.
    ''' </summary>
    Private Sub spdMaster_EnterCell(ByVal sender As System.Object, _
                                    ByVal e As FarPoint.Win.Spread.EnterCellEventArgs) _
                                    Handles spdMain.EnterCell

        Me.m_SpdMouseDownFlg = False
        Call ShowEditor(e.Row, e.Column)
    End Sub

    Private Sub spdMaster_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles spdMain.KeyDown

        Call Me.FncItiranKeyDown(sender, e)

    End Sub

    ''' <summary>
    ''' Writes the editor's value into the cell being left and hides the editor before EnterCell
    ''' shows the next one.
    ''' </summary>
    Private Sub spdMaster_LeaveCell(ByVal sender As System.Object, _
                                    ByVal e As FarPoint.Win.Spread.LeaveCellEventArgs) _
                                    Handles spdMain.LeaveCell

        Me.m_SpdMouseDownFlg = False
        Call HideEditor(True)

    End Sub

    ''' <summary>
    ''' Frozen columns do not scroll sideways, so only an editor over a scrolling column needs to
    ''' move. ResizeEditor also hides the editor when its cell's rectangle reaches the left or top
    ''' edge.
    ''' </summary>
    Private Sub spdMaster_LeftChange(ByVal sender As System.Object, _
                                    ByVal e As FarPoint.Win.Spread.LeftChangeEventArgs) _
                                    Handles spdMain.LeftChange

        '横スクロールした場合にもエディター位置を再計算
        If Me.m_curEditor Is Nothing Then

        Else
            'フリーズされていない列にカレントセルがある場合
            If Me.m_curCol >= Me.spdMain.ActiveSheet.FrozenColumnCount Then
                'データエリアのカレントセルのエディターはスクロールさせる
                Call Me.ResizeEditor()
            End If
        End If

    End Sub

    Private Sub spdMaster_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles spdMain.MouseDown

        '行ヘッダークリックで選択行が変わるが、SetActiveCell+ShowActiveCellでは行制御してほしくても制御してくれないので、手動で行う。
        Me.m_SpdMouseDownFlg = True

    End Sub

    ''' <summary>
    ''' Same rule as horizontal scrolling: an editor over a frozen row stays put, and any other
    ''' editor follows its cell or is hidden.
    ''' </summary>
    Private Sub spdMaster_TopChange(ByVal sender As System.Object, _
                                    ByVal e As FarPoint.Win.Spread.TopChangeEventArgs) _
                                    Handles spdMain.TopChange

        '縦スクロールした場合にもエディター位置を再計算
        If Me.m_curEditor Is Nothing Then

        Else
            'フリーズされていない行にカレントセルがある場合
            If Me.m_curRow >= Me.spdMain.ActiveSheet.FrozenRowCount Then
                'データエリアのカレントセルのエディターはスクロールさせる
                Call Me.ResizeEditor()
            End If
        End If

    End Sub

    '指定されたセルの位置にエディタを表示する
    Private Sub ShowEditor(ByVal PI_Row As Integer, ByVal PI_Col As Integer)
        ' Makes (PI_Row, PI_Col) the active cell, scrolls it into view, and lays the matching
        ' editor over it, loaded with the cell's value. Out-of-range indexes skip everything
        ' except the Finally's focus step. The help text is rewritten only when the cell really
        ' changes. m_curEditor is reset before SetEditor, so a cell that takes no input leaves it
        ' Nothing and focus returns to the grid.
        Dim strErrStack As String = ""

        Try

            If PI_Row < 0 Or Me.spdMain.ActiveSheet.RowCount <= PI_Row Then Exit Try
            If PI_Col < 0 Or Me.spdMain.ActiveSheet.ColumnCount <= PI_Col Then Exit Try

            'アクティブセル変更
            If Me.m_curCol = PI_Col And Me.m_curRow = PI_Row Then
            Else
                m_curCol = PI_Col
                m_curRow = PI_Row
                Call ShowSetumei(PI_Row, PI_Col)
            End If

            m_curEditor = Nothing
            Me.spdMain.ActiveSheet.SetActiveCell(PI_Row, PI_Col)
            Call Me.spdMain.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, _
                                          FarPoint.Win.Spread.HorizontalPosition.Nearest)

            Call SetEditor()

            If m_curEditor Is Nothing Then
                Exit Try
            End If

            ' The combo gets no value here, because SetItiranCboList, called from SetEditor, has
            ' already selected the entry for the cell's code. A number editor takes the cell value
            ' as Decimal. A date editor takes the cell text with its slashes removed, so
            ' yyyy/MM/dd becomes yyyyMMdd.
            If TypeOf m_curEditor Is GrapeCity.Win.Editors.GcComboBox Then
            ElseIf TypeOf m_curEditor Is GrapeCity.Win.Editors.GcNumber Then
                CType(m_curEditor, GrapeCity.Win.Editors.GcNumber).Value = CDec(Me.spdMain.ActiveSheet.Cells(PI_Row, PI_Col).Value)
            ElseIf TypeOf m_curEditor Is GrapeCity.Win.Editors.GcDateTime Then
                CType(m_curEditor, GrapeCity.Win.Editors.GcDateTime).Text = Replace(Me.spdMain.ActiveSheet.Cells(PI_Row, PI_Col).Text, "/", "")
            Else
                m_curEditor.Text = Me.spdMain.ActiveSheet.Cells(PI_Row, PI_Col).Text
            End If

            ' The editor is inset 2 pixels on every side of the cell rectangle. A 100 by 20 cell
            ' at (50, 30) gives a 96 by 16 editor at (52, 32). ResizeEditor uses the same
            ' arithmetic.
            Dim rect As Rectangle
            rect = SpdComm.GetCellRectangle(Me.spdMain, Me.spdMain.ActiveSheet, PI_Row, PI_Col)
            m_curEditor.Top = rect.Top + 2
            m_curEditor.Left = rect.Left + 2
            m_curEditor.Width = rect.Width - 4
            m_curEditor.Height = rect.Height - 4
            m_curEditor.BringToFront()
            m_curEditor.Show()
            Me.ActiveControl = m_curEditor

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrStack = ex.Message & vbCrLf & vbCrLf _
                            & st.GetMethod.ReflectedType.ToString & vbCrLf _
                            & st.GetMethod.Name

        Finally
            If strErrStack <> "" Then
                MessageBox.Show(strErrStack, "BtoB受注インポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' Whatever happened above, focus ends on the editor when one is active and on the grid
            ' otherwise, so keys always have a target.
            If Me.m_curEditor Is Nothing Then
                Me.ActiveControl = Me.spdMain
            Else
                Me.ActiveControl = m_curEditor
            End If

        End Try

    End Sub

    'エディタの大きさを再計算する
    Private Sub ResizeEditor()

        '現在のセルサイズ計算
        Dim rect As Rectangle
        ' Recomputes the editor for m_curRow/m_curCol after a scroll or resize. A rectangle whose
        ' Left or Top is 0 or less counts as the cell being out of view, so the editor is
        ' committed and hidden. With no editor, ShowEditor builds one for the current cell.
        ' Otherwise the editor is only moved and resized, keeping the 2-pixel inset.
        rect = SpdComm.GetCellRectangle(Me.spdMain, Me.spdMain.ActiveSheet, Me.m_curRow, Me.m_curCol)

        Select Case True
            Case rect.Left <= 0 Or _
                 rect.Top <= 0
                'エディタを非表示にする
                Call HideEditor(True)
            Case Me.m_curEditor Is Nothing
                Call Me.ShowEditor(Me.m_curRow, Me.m_curCol)
            Case Else
                Me.m_curEditor.Top = rect.Top + 2
                Me.m_curEditor.Left = rect.Left + 2
                Me.m_curEditor.Width = rect.Width - 4
                Me.m_curEditor.Height = rect.Height - 4
        End Select

    End Sub

    'セル×列番号でエディター設定
    Private Sub SetEditor()
        '入力不可の場合はエディターなし
        If SpdComm.GetCellState_Editable(Me.spdMain.ActiveSheet, Me.m_curRow, Me.m_curCol) = False Then
            ' Locked cells (see SetSpdCellLock) get no editor, so the user can only move across
            ' them.
            m_curEditor = Nothing
            Exit Sub
        End If

        'エディター設定
        Select Case Me.m_curCol

            Case enmCol.Syori    '処理

                ' A light-grey background marks a later line of the same order (see ShowData).
                ' Such a 処理 or delivery-date cell gets no editor, so these values can be changed
                ' only on an order's first line. For an editable 処理 cell the combo is refilled
                ' before it is used.
                If Me.spdMain.ActiveSheet.Cells(Me.m_curRow, Me.m_curCol).BackColor = Color.LightGray Then
                    Exit Select
                End If
                'エディターを表示する
                Call SetItiranCboList(m_curRow, m_curCol)
                Me.m_curEditor = Me.cboItiranCombo

            Case enmCol.HaitYmd  '配達日

                If Me.spdMain.ActiveSheet.Cells(Me.m_curRow, Me.m_curCol).BackColor = Color.LightGray Then
                    Exit Select
                End If
                'エディターを表示する
                Me.m_curEditor = Me.txtItiranDate

            Case Else
                m_curEditor = Nothing
        End Select
    End Sub

    '現在のエディタを終了する
    Private Sub HideEditor(Optional ByVal PI_SpdFocus As Boolean = True)
        ' Commits the editor's value to its cell, hides the editor and clears m_curEditor. With no
        ' editor it does nothing. Focus moves to the grid before Hide, because hiding the focused
        ' control would otherwise pass focus to the next control in tab order.
        Dim strErrStack As String = ""

        Try
            If m_curEditor Is Nothing Then
                Exit Try
            End If

            Call CellUpdateFromEditor()
            Me.ActiveControl = Me.spdMain

            m_curEditor.Hide()

            If PI_SpdFocus = True Then
                Me.ActiveControl = Me.spdMain
            End If

            m_curEditor = Nothing

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrStack = ex.Message & vbCrLf & vbCrLf _
                            & st.GetMethod.ReflectedType.ToString & vbCrLf _
                            & st.GetMethod.Name

        Finally
            If strErrStack <> "" Then
                MessageBox.Show(strErrStack, "BtoB受注インポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    'エディタの現在値をセルに反映させる
    Private Sub CellUpdateFromEditor()
        ' Writes the editor's value back to the cell at m_curRow/m_curCol, but only when it
        ' differs from what the cell shows. Each value is stored in the form the grid displays it.
        Dim strErrStack As String = ""
        Dim strWork As String = ""

        Try

            If m_curEditor Is Nothing Then
                Exit Try
            End If

            'フォーカスをたたき落す。
            Me.ActiveControl = txtDummy
            ' Together with the move to txtDummy just above, this makes the editor lose and regain
            ' focus, so it finishes any pending input before its Text is read.
            Me.ActiveControl = m_curEditor

            With Me.spdMain.ActiveSheet
                If TypeOf m_curEditor Is GrapeCity.Win.Editors.GcComboBox Then
                    Dim cbo As GrapeCity.Win.Editors.GcComboBox = CType(m_curEditor, GrapeCity.Win.Editors.GcComboBox)

                    ' The 処理 code sits one column to the left, in SyoriFL. When the chosen item's
                    ' Tag differs from it, the new name and code are written to this row and to
                    ' every later row with the same full order number, so all lines of an order
                    ' share one 処理. Only rows from m_curRow down are scanned. That is enough
                    ' because editing is possible only on an order's first line and its lines sit
                    ' next to each other.
                    If .Cells(m_curRow, m_curCol - 1).Text <> CStr(cbo.SelectedItem.Tag) Then
                        strWork = .Cells(m_curRow, enmCol.OrderNoFull).Text

                        For i As Integer = m_curRow To .RowCount - 1
                            If .Cells(i, enmCol.OrderNoFull).Text = strWork Then
                                .Cells(i, m_curCol).Text = Trim(m_curEditor.Text)
                                .Cells(i, m_curCol - 1).Text = CStr(cbo.SelectedItem.Tag)
                            End If
                        Next
                    End If


                ElseIf TypeOf m_curEditor Is GrapeCity.Win.Editors.GcNumber Then
                    ' The cell text may hold thousands separators, so commas are removed before
                    ' the comparison. A cell showing 1,200 and an editor holding 1200 count as
                    ' equal, and nothing is written.
                    If Replace(Trim(.Cells(m_curRow, m_curCol).Text), ",", "") <> Trim(m_curEditor.Text) Then
                        .Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)
                    End If

                ElseIf TypeOf m_curEditor Is GrapeCity.Win.Editors.GcDateTime Then
                    ' Date cells show yyyy/MM/dd while the editor holds digits only. The slashes
                    ' are stripped for the comparison, and a changed value goes through
                    ' DateFormatUtil.Com06_DayFmt before it is stored.
                    If Replace(Trim(.Cells(m_curRow, m_curCol).Text), "/", "") <> Trim(m_curEditor.Text) Then
                        .Cells(m_curRow, m_curCol).Text = DateFormatUtil.Com06_DayFmt(Trim(m_curEditor.Text))
                    End If

                Else
                    If Trim(.Cells(m_curRow, m_curCol).Text) <> Trim(m_curEditor.Text) Then
                        .Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)
                    End If
                End If
            End With
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrStack = ex.Message & vbCrLf & vbCrLf _
                            & st.GetMethod.ReflectedType.ToString & vbCrLf _
                            & st.GetMethod.Name

        Finally
            If strErrStack <> "" Then
                MessageBox.Show(strErrStack, "BtoB受注インポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    'ステイタスバーに項目説明を表示する
    Private Sub ShowSetumei(ByVal PI_Row As Integer, ByVal PI_Col As Integer)

        ' Only the 処理 and delivery-date columns, the two that have editors, get a help line. Every
        ' other column clears it.
        With Me.spdMain.ActiveSheet

            Select Case PI_Col
                Case enmCol.Syori   '取込
                    Me.lblSetumei.Text = "【処理】：選択してください"

                Case enmCol.HaitYmd   '回答納期
                    Me.lblSetumei.Text = "【回答納期（配達日）】：受注伝票の配達日に設定します"

                Case Else
                    Me.lblSetumei.Text = ""
            End Select
        End With

    End Sub

#End Region

#Region "フォームコントロールイベント"

    '得意先等（TAB移動の制御の為のEnter追加）
    Private Sub txtCd_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTokskCdFrom.Enter _
      , txtTokskCdTo.Enter _
      , txtHtuYmdFrom.Enter _
      , OrderDateToBox.Enter _
      , txtStartYmdFrom.Enter _
      , txtStartYmdTo.Enter _
      , txtHtuNoAimai.Enter

        ' Shows the help line for the filter box that received focus, chosen by the control's
        ' Name. Any name not listed clears the line.
        Dim strSender As String

        strSender = CType(sender, Control).Name
        Select Case strSender
            Case "txtTokskCdFrom", "txtTokskCdTo"
                Me.lblSetumei.Text = "【得意先】得意先で絞り込む場合は指定してください"
            Case "txtHtuYmdFrom", "txtHtuYmdTo"
                Me.lblSetumei.Text = "【発注日】発注日で絞り込む場合は指定してください"
            Case "txtStartYmdFrom", "txtStartYmdTo"
                Me.lblSetumei.Text = "【開始日】開始日で絞り込む場合は指定してください"
            Case "txtHtuNoAimai"
                Me.lblSetumei.Text = "【発注№】発注№で絞り込む場合は指定してください"

            Case Else
                Me.lblSetumei.Text = ""
        End Select


    End Sub

    ''' <summary>
    ''' Help text for the function-key and search buttons. Only F5 (import) and F12 (close) have
    ''' one, and focus on any other button clears the line.
    ''' </summary>
    Private Sub btnF5_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF5.Enter _
      , btnF6.Enter _
      , btnF7.Enter _
      , btnF8.Enter _
      , btnF9.Enter _
      , btnF10.Enter _
      , btnF11.Enter _
      , btnF12.Enter _
      , btnSearch.Enter

        Dim strSender As String

        strSender = CType(sender, Control).Name
        Select Case strSender
            Case "btnF5"
                Me.lblSetumei.Text = "【取込】表示中のデータを受注データとして取り込みます"
            Case "btnF12"
                Me.lblSetumei.Text = "【終了】入力/変更内容を破棄してこの画面を終了します"

            Case Else
                Me.lblSetumei.Text = ""
        End Select

    End Sub

    ''' <summary>
    ''' All in-grid editors share the grid's navigation handler, so arrows, Enter, Home and End move
    ''' between cells the same way whether focus is on the grid or in an editor.
    ''' </summary>
    Private Sub txtItiran_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtItiranNum.KeyDown, txtItiranDate.KeyDown, cboItiranCombo.KeyDown, txtItiranNum.KeyDownArrow

        Call Me.FncItiranKeyDown(sender, e)

    End Sub

    'tabがうまく動かないので修正
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean

        ' When focus is in an in-grid editor (its Name starts with the 9 characters txtItiran or
        ' cboItiran), Tab selects the next control after spdMain in tab order, so the user leaves
        ' the grid instead of tabbing back into it. Returning True marks the key as handled. Every
        ' other key and control goes to the base handling.
        If Mid(Me.ActiveControl.Name, 1, 9) = "txtItiran" Or Mid(Me.ActiveControl.Name, 1, 9) = "cboItiran" Then
            If keyData = Keys.Tab Then
                Me.SelectNextControl(Me.spdMain, True, True, True, True)
                Return True
            Else
                Return MyBase.ProcessDialogKey(keyData)
            End If
        Else
            Return MyBase.ProcessDialogKey(keyData)
        End If

    End Function

#End Region

#Region "一覧Spreadのエディタイベント"

    ''' <summary>
    ''' Moves the editor between cells for keys pressed on the grid or in an editor, and returns
    ''' e.Handled. A key combined with Ctrl, Alt or Shift, or pressed while a drop-down list is
    ''' open, is left alone. Each move first commits and hides the current editor, then ShowEditor
    ''' opens the target cell. Keys that are not handled keep the control's own behaviour.
    ''' </summary>
    Private Function FncItiranKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) As Boolean
        Dim strErrStack As String = ""

        Dim iRow As Integer
        Dim iCol As Integer

        Try

            If ControlHelper.GetCustomControlIsDroppedDown(sender) Then
                Exit Try
            End If

            Select Case e.KeyCode

                Case Keys.Enter
                    If e.Control = True Then Exit Select
                    If e.Alt = True Then Exit Select
                    If e.Shift = True Then Exit Select

                    e.Handled = True

                    Call Me.HideEditor(True)

                    ' In the two editable columns Enter moves straight down and stays put on the
                    ' last row. In other columns SpdComm.SubSearchNextCell picks the next cell.
                    If m_curCol = enmCol.HaitYmd Or m_curCol = enmCol.Syori Then
                        With Me.spdMain.ActiveSheet
                            If m_curRow = Me.spdMain.ActiveSheet.RowCount - 1 Then
                                iRow = m_curRow
                                iCol = m_curCol
                            Else
                                iRow = m_curRow + 1
                                iCol = m_curCol
                            End If
                        End With
                    Else
                        Call SpdComm.SubSearchNextCell(Me.spdMain.ActiveSheet, m_curRow, m_curCol, iRow, iCol)
                    End If

                    Call Me.ShowEditor(iRow, iCol)
                Case Keys.Up
                    If e.Control = True Then Exit Select
                    If e.Alt = True Then Exit Select
                    If e.Shift = True Then Exit Select

                    ' On the first row Up, and on the last row Down, exit without setting Handled,
                    ' so the grid or editor keeps its own reaction to the key.
                    If m_curRow = 0 Then Exit Try
                    e.Handled = True

                    Call Me.HideEditor(True)

                    iRow = m_curRow - 1
                    iCol = m_curCol

                    Call Me.ShowEditor(iRow, iCol)

                Case Keys.Down
                    If e.Control = True Then Exit Select
                    If e.Alt = True Then Exit Select
                    If e.Shift = True Then Exit Select

                    If Me.m_curRow = Me.spdMain.ActiveSheet.RowCount - 1 Then Exit Try
                    e.Handled = True

                    Call Me.HideEditor(True)

                    iRow = m_curRow + 1
                    iCol = m_curCol
                    Call Me.ShowEditor(iRow, iCol)

                Case Keys.Left
                    If e.Control = True Then Exit Select
                    If e.Alt = True Then Exit Select
                    If e.Shift = True Then Exit Select

                    ' Left leaves the editor only when the caret is at position 0 with no
                    ' selection, so inside the text the arrow still moves the caret. A combo box
                    ' is not checked and leaves at once.
                    If m_curCol = 0 Then Exit Try
                    If TypeOf sender Is GrapeCity.Win.Editors.GcTextBox Then
                        With CType(sender, GrapeCity.Win.Editors.GcTextBox)
                            If .SelectionStart <> 0 Then Exit Try
                            If .SelectionLength <> 0 Then Exit Try
                        End With
                    ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcNumber Then
                        With CType(sender, GrapeCity.Win.Editors.GcNumber)
                            If .SelectionStart <> 0 Then Exit Try
                            If .SelectionLength <> 0 Then Exit Try
                        End With
                    ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcDateTime Then
                        With CType(sender, GrapeCity.Win.Editors.GcDateTime)
                            If .SelectionStart <> 0 Then Exit Try
                            If .SelectionLength <> 0 Then Exit Try
                        End With
                    End If
                    e.Handled = True

                    Call Me.HideEditor(True)

                    iRow = m_curRow
                    iCol = m_curCol
                    ' Scans left for the nearest visible column, skipping hidden ones. From
                    ' TokskCd (3) it stops at Syori (2). From Syori, the only columns to the left,
                    ' SyoriFL (1) and row_No (0), are hidden, so iCol stays 2 and the editor
                    ' reopens on the same cell.
                    For i As Integer = m_curCol - 1 To 0 Step -1
                        If Me.spdMain.ActiveSheet.Columns(i).Visible = True Then
                            iCol = i
                            Exit For
                        End If
                    Next

                    Call Me.ShowEditor(iRow, iCol)

                Case Keys.Right
                    If e.Control = True Then Exit Select
                    If e.Alt = True Then Exit Select
                    If e.Shift = True Then Exit Select

                    If Me.m_curCol = Me.spdMain.ActiveSheet.ColumnCount - 1 Then Exit Try
                    ' Mirror of Left: the caret must sit at the end of the text with no selection
                    ' before the key leaves the editor.
                    If TypeOf sender Is GrapeCity.Win.Editors.GcTextBox Then
                        With CType(sender, GrapeCity.Win.Editors.GcTextBox)
                            If .SelectionStart <> .Text.Length Then Exit Try
                            If .SelectionLength <> 0 Then Exit Try
                        End With
                    ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcNumber Then
                        With CType(sender, GrapeCity.Win.Editors.GcNumber)
                            If .SelectionStart <> .Text.Length Then Exit Try
                            If .SelectionLength <> 0 Then Exit Try
                        End With
                    ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcDateTime Then
                        With CType(sender, GrapeCity.Win.Editors.GcDateTime)
                            If .SelectionStart <> .Text.Length Then Exit Try
                            If .SelectionLength <> 0 Then Exit Try
                        End With
                    End If
                    e.Handled = True

                    Call Me.HideEditor(True)

                    iRow = m_curRow
                    iCol = m_curCol
                    ' From HtuNo (6) the scan skips hidden OrderNoFull (7) and stops at UserName
                    ' (8). On the last visible column iCol keeps its value.
                    For i As Integer = m_curCol + 1 To Me.spdMain.ActiveSheet.Columns.Count - 1
                        If Me.spdMain.ActiveSheet.Columns(i).Visible = True Then
                            iCol = i
                            Exit For
                        End If
                    Next

                    Call Me.ShowEditor(iRow, iCol)

                Case Keys.Home
                    If e.Control = True Then Exit Select
                    If e.Alt = True Then Exit Select
                    If e.Shift = True Then Exit Select

                    If m_curCol = 0 Then Exit Try
                    If TypeOf sender Is GrapeCity.Win.Editors.GcTextBox Then
                        With CType(sender, GrapeCity.Win.Editors.GcTextBox)
                            If .SelectionStart <> 0 Then Exit Try
                            If .SelectionLength <> 0 Then Exit Try
                        End With
                    ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcNumber Then
                        With CType(sender, GrapeCity.Win.Editors.GcNumber)
                            If .SelectionStart <> 0 Then Exit Try
                            If .SelectionLength <> 0 Then Exit Try
                        End With
                    ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcDateTime Then
                        With CType(sender, GrapeCity.Win.Editors.GcDateTime)
                            If .SelectionStart <> 0 Then Exit Try
                            If .SelectionLength <> 0 Then Exit Try
                        End With
                    End If
                    e.Handled = True

                    Call Me.HideEditor(True)

                    iRow = m_curRow
                    ' Home jumps to the 処理 column of the same row, the first visible column.
                    iCol = enmCol.Syori
                    Call Me.ShowEditor(iRow, iCol)

                Case Keys.End
                    If e.Control = True Then Exit Select
                    If e.Alt = True Then Exit Select
                    If e.Shift = True Then Exit Select

                    If Me.m_curCol = Me.spdMain.ActiveSheet.ColumnCount - 1 Then Exit Try
                    If TypeOf sender Is GrapeCity.Win.Editors.GcTextBox Then
                        With CType(sender, GrapeCity.Win.Editors.GcTextBox)
                            If .SelectionStart <> .Text.Length Then Exit Try
                            If .SelectionLength <> 0 Then Exit Try
                        End With
                    ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcNumber Then
                        With CType(sender, GrapeCity.Win.Editors.GcNumber)
                            If .SelectionStart <> .Text.Length Then Exit Try
                            If .SelectionLength <> 0 Then Exit Try
                        End With
                    ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcDateTime Then
                        With CType(sender, GrapeCity.Win.Editors.GcDateTime)
                            If .SelectionStart <> .Text.Length Then Exit Try
                            If .SelectionLength <> 0 Then Exit Try
                        End With
                    End If

                    e.Handled = True

                    Call Me.HideEditor(True)

                    iRow = m_curRow
                    ' End jumps to TankaTani, the last visible column, on the same row.
                    iCol = enmCol.TankaTani
                    Call Me.ShowEditor(iRow, iCol)

            End Select

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrStack = ex.Message & vbCrLf & vbCrLf _
                            & st.GetMethod.ReflectedType.ToString & vbCrLf _
                            & st.GetMethod.Name

        Finally
            If strErrStack <> "" Then
                MessageBox.Show(strErrStack, "BtoB受注インポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return e.Handled

    End Function

#End Region

#Region "SPREAD以外のイベント"

    '得意先で絞込　F1スキャン
    Private Sub txtTokskCdTo_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTokskCdTo.Validated

        ' When CdCheck leaves lblTokskRmTo empty, the typed code is cleared as well, so the filter
        ' never holds a code without a name beside it.
        txtTokskCdTo.CdCheck()  'コードのチェック

        If lblTokskRmTo.Text = "" Then
            Me.txtTokskCdTo.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Same check for the From box. In addition, an empty To box receives the From code, so
    ''' entering one code sets a range of that single customer.
    ''' </summary>
    Private Sub txtSirskCdFrom_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTokskCdFrom.Validated
        txtTokskCdFrom.CdCheck()  'コードのチェック

        If lblTokskRmFrom.Text = "" Then
            Me.txtTokskCdFrom.Text = ""
        End If

        If Me.txtTokskCdTo.Text = "" Then
            Me.txtTokskCdTo.Text = Me.txtTokskCdFrom.Text
            txtTokskCdTo.CdCheck()
        End If

    End Sub

#End Region

    '--------------------------------------------------
    'メソッド(独自)
    '--------------------------------------------------

    Private Function FncShowItiran() As Integer
        '一覧取得処理。

        Dim strErrStack As String = ""
        ' Runs a search: checks the three From/To pairs, clears the grid, loads data through
        ' GetItiranData, fills the grid through ShowData, and picks the mode. Once the progress
        ' dialog on MDL_F90_Main.m_frmSyori is created, each exit path below closes it and sets it
        ' to Nothing. Returns 0 on success and -255 otherwise.
        Dim iRtn As Integer = -255

        Try
            Dim newMode As MyMode

            ' A pair is checked only when both ends are filled. The texts are compared as strings,
            ' character by character, so 20 > 100 is True.
            If Me.txtTokskCdFrom.Text <> "" And
               Me.txtTokskCdTo.Text <> "" Then

                If Me.txtTokskCdFrom.Text > Me.txtTokskCdTo.Text Then
                    MessageBox.Show("得意先の範囲指定が不正です", "BtoB受注インポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Me.ActiveControl = Me.txtTokskCdTo
                    Exit Try
                End If

            End If

            If Me.txtHtuYmdFrom.Text <> "" And
               Me.OrderDateToBox.Text <> "" Then

                If Me.txtHtuYmdFrom.Text > Me.OrderDateToBox.Text Then
                    MessageBox.Show("発注日の範囲指定が不正です", "BtoB受注インポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Me.ActiveControl = Me.OrderDateToBox
                    Exit Try
                End If

            End If

            If Me.txtStartYmdFrom.Text <> "" And
               Me.txtStartYmdTo.Text <> "" Then

                If Me.txtStartYmdFrom.Text > Me.txtStartYmdTo.Text Then
                    MessageBox.Show("開始日の範囲指定が不正です", "BtoB受注インポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Me.ActiveControl = Me.txtStartYmdTo
                    Exit Try
                End If

            End If

            'エディタを隠す
            Call HideEditor(True)

            '一覧の既存データをすべてクリアする。
            Me.spdMain.ActiveSheet.RowCount = 0

            Dim frm As Form = Me

            ' GetItiranData and ShowData update this dialog and check its CancelClicked between
            ' their steps.
            MDL_F90_Main.m_frmSyori = New ProgressDialog(frm, True, {"データ取得中", "データ表示中"})

            '★進捗バーを表示する。
            MDL_F90_Main.m_frmSyori.SetBarValue(1, 0, 0)

            Call AppContext.FK01_WriteOpeLog("検索", "得意先コード: " & Me.txtTokskCdFrom.Text & " ～ " & Me.txtTokskCdTo.Text & ", 発注日: " & Me.txtHtuYmdFrom.Text & " ～ " & Me.OrderDateToBox.Text & ", 開始日: " & Me.txtStartYmdFrom.Text & " ～ " & Me.txtStartYmdTo.Text)

            ' A failed or cancelled fetch closes the dialog and leaves the grid empty.
            ' GetItiranData has already shown its own message.
            If GetItiranData() < 0 Then
                'FK01_FncToTopGamen
                Call AppContext.FK01_FncToTopGamen(Me.Handle, strErrStack)
                MDL_F90_Main.m_frmSyori.Close()
                MDL_F90_Main.m_frmSyori = Nothing
                Exit Try
            End If

            ' An empty result still goes through ShowData and ends in Init mode, so the user can
            ' search again at once.
            If m_ds.Tables(0).Rows.Count = 0 Then
                MessageBox.Show("対象のデータはありません", "BtoB受注インポート", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            ' ShowData can stop part-way on an error or a cancel, so the partly filled grid is
            ' emptied and the screen returns to Init.
            If ShowData() < 0 Then
                Call AppContext.FK01_FncToTopGamen(Me.Handle, strErrStack)
                MDL_F90_Main.m_frmSyori.Close()
                MDL_F90_Main.m_frmSyori = Nothing
                Me.spdMain.ActiveSheet.RowCount = 0
                SubChangeMode(MyMode.Init)
                Exit Try
            End If

            'ACTIONカラムが隠し状態になっていると、なぜかそこだけスクロールバーが表示されない。
            'ACTIONカラムが非表示だてとカレントセルの位置がずれるので、対処。
            If Me.spdMain.ActiveSheet.RowCount > 0 Then
                Me.spdMain.ActiveSheet.SetActiveCell(0, Me.spdMain_Bnr.FrozenColumnCount)
                Call Me.spdMain.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Top, _
                                           FarPoint.Win.Spread.HorizontalPosition.Left)
                Me.spdMain.ActiveSheet.SetActiveCell(0, 0)
                Call Me.spdMain.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, _
                                               FarPoint.Win.Spread.HorizontalPosition.Nearest)
            Else
                Me.spdMain.Sheets(0).Visible = True
                Me.spdMain.ActiveSheetIndex = 0
            End If

            'FK01_FncToTopGamen
            Call AppContext.FK01_FncToTopGamen(Me.Handle, strErrStack)

            MDL_F90_Main.m_frmSyori.Close()
            MDL_F90_Main.m_frmSyori = Nothing

            Me.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default

            '一覧表示成否により、モードを変更する（0件の場合は抽出処理を再実行可能にする）
            If Me.spdMain.ActiveSheet.RowCount = 0 Then
                newMode = MyMode.Init
            Else
                newMode = MyMode.Display
            End If
            SubChangeMode(newMode)

            iRtn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrStack = ex.Message & vbCrLf & vbCrLf _
                            & st.GetMethod.ReflectedType.ToString & vbCrLf _
                            & st.GetMethod.Name
            ' On an exception the form, cursor and progress dialog are restored here. Any error
            ' text, including text left by FK01_FncToTopGamen, makes the Finally switch to
            ' InitErr, which hides pnl1 and disables F5 to F11.
            Me.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Me.Ani_ProgressRev1.EndDsp()
            If MDL_F90_Main.m_frmSyori IsNot Nothing Then
                MDL_F90_Main.m_frmSyori.Close()
                MDL_F90_Main.m_frmSyori = Nothing
            End If
        Finally
            If strErrStack <> "" Then
                MessageBox.Show(strErrStack, "BtoB受注インポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                SubChangeMode(MyMode.InitErr)
            End If

        End Try

        Return iRtn

    End Function

    ''' <summary>
    ''' Copies m_ds.Tables(0) into the grid, one grid row per data row. It fills
    ''' MDL_F90_Main.m_SpdHideFldLst in the same order, locks cells, and greys the later lines of
    ''' each order. Index i of that list belongs to grid row i, and SubF5Syori reads the list by
    ''' grid row, so rows must not be sorted or inserted between display and import. Returns 0 on
    ''' success and -255 on an exception or a cancel.
    ''' </summary>
    Private Function ShowData() As Integer
        Dim strErrStack As String = ""
        Dim iRtn As Integer = -255
        Dim strHtuYmd As String = ""
        ' The first data row is compared against this placeholder, so it always starts a new
        ' order.
        Dim strBefTokskCd As String = "--Dummy--"
        Dim strBefHtuYmd As String = "--Dummy--"
        Dim strBefHtuNo As String = "--Dummy--"
        Dim typHidefld As New MDL_F90_Main.typSpdHideFld

        Try

            '隠しデータ配列初期化
            Call MDL_F90_Main.m_SpdHideFldLst.Clear()

            Me.spdMain.ActiveSheet.RowCount = m_ds.Tables(0).Rows.Count
            With Me.spdMain.ActiveSheet
                If .RowCount <> 0 Then

                    ' Every cell from Syori rightwards gets the text style first, and Quantity and
                    ' Tanka then get their numeric styles on top of it.
                    .Cells(0, enmCol.Syori, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT

                    .Cells(0, enmCol.Quantity, .RowCount - 1, enmCol.Quantity).StyleName = C_STYLENAME_SUR
                    .Cells(0, enmCol.Tanka, .RowCount - 1, enmCol.Tanka).StyleName = C_STYLENAME_TANKA

                    For i As Integer = 0 To m_ds.Tables(0).Rows.Count - 1

                        .Cells(i, enmCol.row_No).Value = CInt(m_ds.Tables(0).Rows(i).Item("ROW_NO"))       '行index
                        .Cells(i, enmCol.SyoriFL).Value = CInt(m_ds.Tables(0).Rows(i).Item("SYORI_FL"))         '処理区分
                        .Cells(i, enmCol.Syori).Text = "取込"
                        .Cells(i, enmCol.TokskCd).Text = m_ds.Tables(0).Rows(i).Item("TOKSK_CD")        '得意先コード
                        .Cells(i, enmCol.TokskRm).Text = m_ds.Tables(0).Rows(i).Item("TOKSK_RM")        '得意先略名

                        '日付編集
                        If CStr(m_ds.Tables(0).Rows(i).Item("HTU_YMD")).Trim <> "" Then
                            ' HTU_YMD is expected as 8 digits in yyyyMMdd order and is shown as
                            ' yyyy/MM/dd. Text shorter than 8 characters throws in Substring and
                            ' ends the display with an error.
                            strHtuYmd = CStr(m_ds.Tables(0).Rows(i).Item("HTU_YMD")).Trim
                            .Cells(i, enmCol.HtuYmd).Text = strHtuYmd.Substring(0, 4) & "/" _
                                                            & strHtuYmd.Substring(4, 2) & "/" _
                                                            & strHtuYmd.Substring(6, 2)                         '発注日
                        End If
                        ' The visible order number drops the first 10 characters of HTU_NO, so a
                        ' 14-character number shows its last 4. The full value stays in hidden
                        ' OrderNoFull, which is what the grouping and the import use. An HTU_NO
                        ' shorter than 10 characters throws.
                        .Cells(i, enmCol.HtuNo).Text = CStr(m_ds.Tables(0).Rows(i).Item("HTU_NO")).Substring(10)                '発注No
                        .Cells(i, enmCol.OrderNoFull).Text = CStr(m_ds.Tables(0).Rows(i).Item("HTU_NO"))          '発注Noフル
                        .Cells(i, enmCol.UserName).Text = CStr(m_ds.Tables(0).Rows(i).Item("USER_NAME"))        'アカウント名
                        .Cells(i, enmCol.UserMail).Text = CStr(m_ds.Tables(0).Rows(i).Item("USER_MAIL"))        'メールアドレス

                        '日付編集
                        If CStr(m_ds.Tables(0).Rows(i).Item("START_YMD")).Trim <> "" Then
                            strHtuYmd = CStr(m_ds.Tables(0).Rows(i).Item("START_YMD")).Trim
                            .Cells(i, enmCol.StartYmd).Text = m_ds.Tables(0).Rows(i).Item("START_YMD")        '開始日
                        End If

                        ' ★要求された配達日
                        Dim dtHtuYmd As Date
                        ' The delivery date starts as the order date, parsed back from the text
                        ' just written. A blank HTU_YMD leaves that cell empty, and CDate of empty
                        ' text throws, so every row needs an order date.
                        dtHtuYmd = CDate(.Cells(i, enmCol.HtuYmd).Text)
                        .Cells(i, enmCol.HaitYmd).Text = dtHtuYmd                                                                 '回答納期(配達日)

                        .Cells(i, enmCol.DeliveryTypeName).Text = m_ds.Tables(0).Rows(i).Item("HAIT_KBN_NM")        '配達区分
                        .Cells(i, enmCol.RecNo).Text = m_ds.Tables(0).Rows(i).Item("RECORD_NO")        'レコードNo
                        .Cells(i, enmCol.HinCd).Text = m_ds.Tables(0).Rows(i).Item("HIN_CD")        '商品コード
                        .Cells(i, enmCol.ProductName).Text = m_ds.Tables(0).Rows(i).Item("HIN_NM")        '商品名
                        .Cells(i, enmCol.Tanpin).Text = m_ds.Tables(0).Rows(i).Item("Hin_TANPIN_NM")        '単品区分

                        .Cells(i, enmCol.ProductKindName).Text = m_ds.Tables(0).Rows(i).Item("HIN_SYU_BNR_NM")        '種別
                        .Cells(i, enmCol.HenkYmd).Text = m_ds.Tables(0).Rows(i).Item("HENK_YMD")        '終了日  
                        .Cells(i, enmCol.Quantity).Value = CDec(m_ds.Tables(0).Rows(i).Item("SUR"))        '数量
                        .Cells(i, enmCol.Tani).Text = m_ds.Tables(0).Rows(i).Item("TANI_NM")        '単位

                        .Cells(i, enmCol.Tanka).Value = CDec(m_ds.Tables(0).Rows(i).Item("TANKA"))        '単価
                        .Cells(i, enmCol.TankaTani).Text = m_ds.Tables(0).Rows(i).Item("TANKA_TANI")        '単価単位(/K)

                        '画面表示非表示
                        '隠しデータ行の初期化
                        Call typHidefld.Initialize()


                        ' Values the grid does not show but the import needs are carried per row
                        ' in this structure, which is appended to the shared list below.
                        typHidefld.SORYO_KIN = CDec(Me.m_ds.Tables(0).Rows(i).Item("SORYO_KIN"))               '送料（金額）
                        typHidefld.SORYO_KAZEI_URICD = CStr(Me.m_ds.Tables(0).Rows(i).Item("SORYO_KAZEI_URICD")).Trim '送料課税売上区分
                        typHidefld.SORYO_ZEIRIT = CInt(Me.m_ds.Tables(0).Rows(i).Item("SORYO_ZEIRIT"))         '送料税率

                        typHidefld.Tok_TOKSK_NM1 = CStr(Me.m_ds.Tables(0).Rows(i).Item("Tok_TOKSK_NM1"))       '得意先名１　
                        typHidefld.Tok_TOKSK_NM2 = CStr(Me.m_ds.Tables(0).Rows(i).Item("Tok_TOKSK_NM2"))       '得意先名２　
                        typHidefld.Tok_EIG_TNT_CD = CStr(Me.m_ds.Tables(0).Rows(i).Item("Tok_EIG_TNT_CD"))      '得意先営業担当者コード
                        typHidefld.Tok_GENKAKE_FL = CInt(Me.m_ds.Tables(0).Rows(i).Item("Tok_GENKAKE_FL"))      '得意先源泉掛け区分
                        typHidefld.Tok_SIME_YMD1 = CInt(Me.m_ds.Tables(0).Rows(i).Item("Tok_SIME_YMD1"))        '得意先締め日１
                        typHidefld.TAX_PROC_FL = CInt(Me.m_ds.Tables(0).Rows(i).Item("TAX_PROC_FL"))            '得意先税処理方法
                        typHidefld.Tok_KNG_HSU_FL = CInt(Me.m_ds.Tables(0).Rows(i).Item("Tok_KNG_HSU_FL"))      '得意先金額端数処理区分
                        typHidefld.TAX_HSU_FL = CInt(Me.m_ds.Tables(0).Rows(i).Item("TAX_HSU_FL"))              '得意先消費税端数処理区分
                        typHidefld.Tok_BUKA_CD = CStr(Me.m_ds.Tables(0).Rows(i).Item("Tok_BUKA_CD")).Trim    '得意先部課コード
                        typHidefld.Tok_JIGYOU_CD = CStr(Me.m_ds.Tables(0).Rows(i).Item("Tok_JIGYOU_CD")).Trim  '得意先事業所コード
                        typHidefld.Hin_ZAIKO_YOUHI = CInt(Me.m_ds.Tables(0).Rows(i).Item("Hin_ZAIKO_YOUHI"))   '品番在庫要否区分
                        typHidefld.Hin_SOUKO_CD = CStr(Me.m_ds.Tables(0).Rows(i).Item("Hin_SOUKO_CD")).Trim   '倉庫コード
                        typHidefld.HIN_SYU_BNR = CStr(Me.m_ds.Tables(0).Rows(i).Item("HIN_SYU_BNR")).Trim     '品種分類コード
                        typHidefld.HIN_SYU_CD = CStr(Me.m_ds.Tables(0).Rows(i).Item("HIN_SYU_CD")).Trim       '品種コード
                        typHidefld.KAZEI_URICD = CStr(Me.m_ds.Tables(0).Rows(i).Item("KAZEI_URICD")).Trim     '課税売上区分
                        typHidefld.KAZEI_URICD_HOSYO = CStr(Me.m_ds.Tables(0).Rows(i).Item("KAZEI_URICD_HOSYO")).Trim  '品番課税売上区分（補償）
                        typHidefld.ZEIRIT = CInt(Me.m_ds.Tables(0).Rows(i).Item("ZEIRIT"))                      '消費税率
                        typHidefld.ZEIRIT_HOSYO = CInt(Me.m_ds.Tables(0).Rows(i).Item("ZEIRIT_HOSYO"))          '品番消費税率（補償）
                        typHidefld.Hin_GENKA_HOU = CInt(Me.m_ds.Tables(0).Rows(i).Item("Hin_GENKA_HOU"))        '原価方法区分
                        typHidefld.Hin_HGEN_TNK_NUKI = CDec(Me.m_ds.Tables(0).Rows(i).Item("Hin_HGEN_TNK_NUKI")) '②品番登録画面・原単価（抜き）
                        typHidefld.Hin_HGEN_TNK_NUKI_HI = CDec(Me.m_ds.Tables(0).Rows(i).Item("Hin_HGEN_TNK_NUKI_HI")) '③品番登録画面・原単価（抜き：非）
                        typHidefld.Hin_HGEN_TNK_NUKI_TUKI = CDec(Me.m_ds.Tables(0).Rows(i).Item("Hin_HGEN_TNK_NUKI_TUKI")) '④品番登録画面・原単価（抜き：月額）
                        typHidefld.Hin_HOSYO_TYPE_FL = CInt(Me.m_ds.Tables(0).Rows(i).Item("Hin_HOSYO_TYPE_FL"))       '品番補償タイプフラグ
                        typHidefld.Hin_HOSYO_RITU = CInt(Me.m_ds.Tables(0).Rows(i).Item("Hin_HOSYO_RITU"))              '品番補償率
                        typHidefld.KIN = CDec(Me.m_ds.Tables(0).Rows(i).Item("KIN"))                            '金額
                        typHidefld.TANKA_NUKI_KIHON = CDec(Me.m_ds.Tables(0).Rows(i).Item("TANKA_NUKI_KIHON"))  '単価（抜き）：基本
                        typHidefld.TANKA_NUKI_HOSYO = CDec(Me.m_ds.Tables(0).Rows(i).Item("TANKA_NUKI_HOSYO"))  '単価（抜き）：補償
                        typHidefld.TANKA_HIWARI = CDec(Me.m_ds.Tables(0).Rows(i).Item("TANKA_HIWARI"))          '単価：日割
                        typHidefld.KIRIKAE_NISSU = CInt(Me.m_ds.Tables(0).Rows(i).Item("KIRIKAE_NISSU"))        '切替日数
                        typHidefld.HOSYO_NISSU = CInt(Me.m_ds.Tables(0).Rows(i).Item("HOSYO_NISSU"))            '補償日数
                        typHidefld.HAIT_KBN = CStr(Me.m_ds.Tables(0).Rows(i).Item("HAIT_KBN"))                 '配達区分
                        typHidefld.HENK_KBN = CStr(Me.m_ds.Tables(0).Rows(i).Item("HENK_KBN"))                  '返却区分
                        typHidefld.GENBA_CD = CStr(Me.m_ds.Tables(0).Rows(i).Item("GENBA_CD"))                  '現場コード
                        typHidefld.GENBA_NM1 = CStr(Me.m_ds.Tables(0).Rows(i).Item("GENBA_NM1"))                '現場名１
                        typHidefld.GENBA_NM2 = CStr(Me.m_ds.Tables(0).Rows(i).Item("GENBA_NM2"))                '現場名２
                        typHidefld.GOTANTOU = CStr(Me.m_ds.Tables(0).Rows(i).Item("GOTANTOU"))                  '御担当
                        typHidefld.TEL1 = CStr(Me.m_ds.Tables(0).Rows(i).Item("TEL1"))                          '電話番号１

                        '隠しデータ行を隠しデータ配列に追加
                        MDL_F90_Main.m_SpdHideFldLst.Add(typHidefld)

                        ' Each row is locked right after it is written. A negative result stops
                        ' the fill, and the method returns -255.
                        If Me.SetSpdCellLock(i, i, strErrStack) < 0 Then
                            Exit Try
                        End If

                        ' A row whose customer, order date and full order number equal the
                        ' previous row's is a further line of the same order. Its header cells are
                        ' greyed, with the text in the same grey. SetEditor opens no editor on greyed
                        ' cells, so 処理 and the delivery date can be changed only on the
                        ' order's first line. This relies on the query returning an order's lines
                        ' next to each other.
                        If CStr(m_ds.Tables(0).Rows(i).Item("TOKSK_CD")) = strBefTokskCd And
                           CStr(m_ds.Tables(0).Rows(i).Item("HTU_YMD")) = strBefHtuYmd And
                           CStr(m_ds.Tables(0).Rows(i).Item("HTU_NO")) = strBefHtuNo Then

                            .Cells(i, enmCol.Syori).BackColor = Color.LightGray
                            .Cells(i, enmCol.Syori).ForeColor = Color.LightGray
                            .Cells(i, enmCol.TokskCd).BackColor = Color.LightGray
                            .Cells(i, enmCol.TokskRm).BackColor = Color.LightGray
                            .Cells(i, enmCol.TokskCd).ForeColor = Color.LightGray
                            .Cells(i, enmCol.TokskRm).ForeColor = Color.LightGray
                            .Cells(i, enmCol.HtuYmd).BackColor = Color.LightGray
                            .Cells(i, enmCol.HtuYmd).ForeColor = Color.LightGray
                            .Cells(i, enmCol.HtuNo).BackColor = Color.LightGray
                            .Cells(i, enmCol.HtuNo).ForeColor = Color.LightGray
                            .Cells(i, enmCol.UserName).BackColor = Color.LightGray
                            .Cells(i, enmCol.UserName).ForeColor = Color.LightGray
                            .Cells(i, enmCol.StartYmd).BackColor = Color.LightGray
                            .Cells(i, enmCol.StartYmd).ForeColor = Color.LightGray
                            .Cells(i, enmCol.HaitYmd).BackColor = Color.LightGray
                            .Cells(i, enmCol.HaitYmd).ForeColor = Color.LightGray
                            .Cells(i, enmCol.DeliveryTypeName).BackColor = Color.LightGray
                            .Cells(i, enmCol.DeliveryTypeName).ForeColor = Color.LightGray
                        End If
                        ' The key is remembered for the next row whether or not this row matched.
                        ' A run of lines with the same key therefore stays grey after its first
                        ' line.
                        strBefTokskCd = CStr(m_ds.Tables(0).Rows(i).Item("TOKSK_CD"))
                        strBefHtuYmd = CStr(m_ds.Tables(0).Rows(i).Item("HTU_YMD"))
                        strBefHtuNo = CStr(m_ds.Tables(0).Rows(i).Item("HTU_NO"))

                        'プログレスバーとキャンセル
                        Call MDL_F90_Main.m_frmSyori.CountUp(1)
                        ' DoEvents lets the progress dialog repaint and register a Cancel click
                        ' between rows. A cancel sets the message and ends the fill with -255.
                        System.Windows.Forms.Application.DoEvents()

                        If MDL_F90_Main.m_frmSyori.CancelClicked Then
                            strErrStack = "処理を中止しました。"
                            Exit Try
                        End If

                    Next
                End If

            End With

            iRtn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrStack = ex.Message & vbCrLf & vbCrLf _
                            & st.GetMethod.ReflectedType.ToString & vbCrLf _
                            & st.GetMethod.Name

        Finally
            If strErrStack <> "" Then
                MessageBox.Show(strErrStack, "BtoB受注インポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return iRtn

    End Function

    ''' <summary>
    ''' Copies the trimmed filter boxes into CartListQuery.m_Joken, disposes any previous m_ds, and
    ''' fills a new one through CartListQuery.GetCartList. A negative GetCartList result or a cancel
    ''' returns -255, with the message shown in the Finally. A return of 0 means m_ds holds the
    ''' result table.
    ''' </summary>
    Private Function GetItiranData() As Integer
        Dim strErrStack As String = ""
        Dim iRtn As Integer = -255

        Try

            CartListQuery.m_Joken.TokskCdFrom = Trim(Me.txtTokskCdFrom.Text)
            CartListQuery.m_Joken.TokskCdTo = Trim(Me.txtTokskCdTo.Text)

            CartListQuery.m_Joken.HtuYmdFrom = Trim(Me.txtHtuYmdFrom.Text)
            CartListQuery.m_Joken.HtuYmdTo = Trim(Me.OrderDateToBox.Text)

            CartListQuery.m_Joken.StartYmdFrom = Trim(Me.txtStartYmdFrom.Text)
            CartListQuery.m_Joken.StartYmdTo = Trim(Me.txtStartYmdTo.Text)

            CartListQuery.m_Joken.HtuNoAimam = Trim(Me.txtHtuNoAimai.Text)

            'プログレスバーとキャンセル
            MDL_F90_Main.m_frmSyori.SetBarValue(2, 0, 0)

            ' m_ds is replaced on every search. SubF5Syori later clones it and reads it by row
            ' index, so it must match the rows that ShowData put on screen.
            If (m_ds Is Nothing) = False Then
                m_ds.Dispose()
                m_ds = Nothing
            End If
            m_ds = New DataSet

            ' strErrStack is passed in for GetCartList's error text, which the Finally shows.
            If CartListQuery.GetCartList(m_ds, strErrStack) < 0 Then
                Exit Try
            End If

            'プログレスバーとキャンセル
            Call MDL_F90_Main.m_frmSyori.CountUp(0)
            System.Windows.Forms.Application.DoEvents()

            If MDL_F90_Main.m_frmSyori.CancelClicked Then
                strErrStack = "処理を中止しました。"
                Exit Try
            End If

            iRtn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrStack = ex.Message & vbCrLf & vbCrLf _
                            & st.GetMethod.ReflectedType.ToString & vbCrLf _
                            & st.GetMethod.Name

        Finally
            If strErrStack <> "" Then
                MessageBox.Show(strErrStack, "BtoB受注インポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return iRtn

    End Function

    ''' <summary>
    ''' Imports the rows on screen when F5 is pressed. Each grid row plus its hidden fields is
    ''' rebuilt into MDL_F90_Main.m_ds_ImpJyu, rows coded 3 (保留) are left out, and the set is passed
    ''' to ImportJyuData.DataImportJyu. The return code becomes m_TorikomiResult, and on Success or
    ''' OkWarning the counts are shown and the grid is cleared. The Finally runs SubAfterImportBtn,
    ''' shows any exception text, closes the progress dialog, and re-enables the form, including
    ''' after an early Return.
    ''' </summary>
    Protected Overrides Sub SubF5Syori()
        Dim strErrStack As String = ""


        Dim iErrFlg As Integer = 0
        Dim bIsErrFl_Commit As Boolean = False
        Dim msgText As String = ""
        Dim rowImpJyu As DataRow
        Dim typHidefld As New MDL_F90_Main.typSpdHideFld

        Try

            ' Results and messages from the previous import are cleared first, so
            ' SubAfterImportBtn reports only this run.
            Call m_TorikomiResult.Initialize()      '前回の取込結果をクリア
            MDL_F90_Main.g_Errmsg.Clear()           '前回の取込メッセージをクリア
            'エディタを隠す
            Call HideEditor(True)

            ' HideEditor above has already written any pending edit into the grid before the rows
            ' are read. The form is then disabled so no key or click changes the grid during the
            ' import.
            Me.lblSetumei.Text = ""
            Me.Enabled = False

            '========================
            '★発注からの受注取込前処理
            '========================

            'エリアに表示されている明細をm_ds_ImpJyuに取り込む
            MDL_F90_Main.m_ds_ImpJyu = New DataSet
            ' Clone gives the columns of m_ds without rows, so every Item name used below must be
            ' a column of the search result.
            MDL_F90_Main.m_ds_ImpJyu = m_ds.Clone                        '構造のみをコピー

            Dim frm As Form = Me
            MDL_F90_Main.m_frmSyori = New ProgressDialog(frm, True, {"一覧データ読込中", "読込データ加工中", "受注データ登録中", "カートリスト更新中"})

            With spdMain.ActiveSheet
                For Icnt As Integer = 0 To .RowCount - 1

                    rowImpJyu = MDL_F90_Main.m_ds_ImpJyu.Tables(0).NewRow
                    ' Visible and hidden grid cells supply the order data. HAIT_YMD has its
                    ' slashes removed to go back to digits only, and HTU_NO comes from the
                    ' full-number column rather than the shortened one shown.
                    rowImpJyu.Item("ROW_NO") = .Cells(Icnt, enmCol.row_No).Value                   '行index
                    rowImpJyu.Item("SYORI_FL") = .Cells(Icnt, enmCol.SyoriFL).Value                        '処理区分    
                    rowImpJyu.Item("TOKSK_CD") = .Cells(Icnt, enmCol.TokskCd).Text                     '得意先コード
                    rowImpJyu.Item("TOKSK_RM") = .Cells(Icnt, enmCol.TokskRm).Text                     '得意先略名
                    rowImpJyu.Item("HTU_YMD") = .Cells(Icnt, enmCol.HtuYmd).Text                       '発注日
                    rowImpJyu.Item("HTU_NO") = .Cells(Icnt, enmCol.OrderNoFull).Text                   '発注No
                    rowImpJyu.Item("USER_NAME") = .Cells(Icnt, enmCol.UserName).Text                  'アカウント名
                    rowImpJyu.Item("USER_MAIL") = .Cells(Icnt, enmCol.UserMail).Text                  'メール
                    rowImpJyu.Item("START_YMD") = .Cells(Icnt, enmCol.StartYmd).Text                   '開始日
                    rowImpJyu.Item("HAIT_YMD") = Replace(.Cells(Icnt, enmCol.HaitYmd).Text, "/", "")                  '配達日
                    rowImpJyu.Item("HAIT_KBN_NM") = .Cells(Icnt, enmCol.DeliveryTypeName).Text                '配達区分
                    rowImpJyu.Item("RECORD_NO") = .Cells(Icnt, enmCol.RecNo).Text                  'レコードNo
                    rowImpJyu.Item("HIN_CD") = .Cells(Icnt, enmCol.HinCd).Text                     '商品コード
                    rowImpJyu.Item("HIN_NM") = .Cells(Icnt, enmCol.ProductName).Text                     '商品名
                    rowImpJyu.Item("Hin_TANPIN_NM") = .Cells(Icnt, enmCol.Tanpin).Text                '単品区分

                    rowImpJyu.Item("HIN_SYU_BNR_NM") = .Cells(Icnt, enmCol.ProductKindName).Text           '種別
                    rowImpJyu.Item("HENK_YMD") = .Cells(Icnt, enmCol.HenkYmd).Text                '終了日  
                    rowImpJyu.Item("SUR") = .Cells(Icnt, enmCol.Quantity).Value                            '数量
                    rowImpJyu.Item("TANI_NM") = .Cells(Icnt, enmCol.Tani).Text                        '単位  
                    rowImpJyu.Item("TANKA") = .Cells(Icnt, enmCol.Tanka).Value                      '単価
                    rowImpJyu.Item("TANKA_TANI") = .Cells(Icnt, enmCol.TankaTani).Value              '単価単位(/K)

                    '隠しフィールドの読みなおし(必要なものは特に移送を行う)
                    typHidefld.Initialize()
                    ' The hidden fields come from m_SpdHideFldLst at the same index as the grid
                    ' row, and Tok_SIME_TYPE comes straight from m_ds at that index. Both must
                    ' still line up with the grid as ShowData built it.
                    typHidefld = MDL_F90_Main.m_SpdHideFldLst(Icnt)

                    rowImpJyu.Item("Tok_EIG_TNT_CD") = typHidefld.Tok_EIG_TNT_CD      '得意先営業担当者コード
                    rowImpJyu.Item("Tok_TOKSK_NM1") = typHidefld.Tok_TOKSK_NM1                  '得意先名１　
                    rowImpJyu.Item("Tok_TOKSK_NM2") = typHidefld.Tok_TOKSK_NM2                  '得意先名２　

                    rowImpJyu.Item("Tok_GENKAKE_FL") = typHidefld.Tok_GENKAKE_FL      '得意先源泉掛け区分
                    rowImpJyu.Item("Tok_SIME_YMD1") = typHidefld.Tok_SIME_YMD1       '得意先締め日１
                    rowImpJyu.Item("Tok_SIME_TYPE") = m_ds.Tables(0).Rows(Icnt).Item("Tok_SIME_TYPE")       '得意先締区分

                    '得意先税処理方法
                    If typHidefld.TAX_PROC_FL.ToString = "DenSoto" Then
                        rowImpJyu.Item("TAX_PROC_FL") = 4               '伝票単位計算・総額表示
                    ElseIf typHidefld.TAX_PROC_FL.ToString = "SeiqSoto" Then
                        rowImpJyu.Item("TAX_PROC_FL") = 0              '請求単位計算・総額表示
                    Else
                        rowImpJyu.Item("TAX_PROC_FL") = 9              '請求単位計算・税抜表示/明示
                    End If

                    rowImpJyu.Item("Tok_KNG_HSU_FL") = typHidefld.Tok_KNG_HSU_FL      '得意先金額端数処理区分
                    rowImpJyu.Item("TAX_HSU_FL") = typHidefld.TAX_HSU_FL              '得意先消費税端数処理区分
                    rowImpJyu.Item("Tok_BUKA_CD") = typHidefld.Tok_BUKA_CD            '得意先部課コード
                    rowImpJyu.Item("Tok_JIGYOU_CD") = typHidefld.Tok_JIGYOU_CD          '得意先事業所コード
                    rowImpJyu.Item("Hin_ZAIKO_YOUHI") = typHidefld.Hin_ZAIKO_YOUHI      '品番在庫要否区分
                    rowImpJyu.Item("Hin_SOUKO_CD") = typHidefld.Hin_SOUKO_CD            '倉庫コード
                    rowImpJyu.Item("HIN_SYU_BNR") = typHidefld.HIN_SYU_BNR              '品種分類コード
                    rowImpJyu.Item("HIN_SYU_CD") = typHidefld.HIN_SYU_CD                '品種コード
                    rowImpJyu.Item("KAZEI_URICD") = typHidefld.KAZEI_URICD              '課税売上区分
                    rowImpJyu.Item("KAZEI_URICD_HOSYO") = typHidefld.KAZEI_URICD_HOSYO  '品番課税売上区分（補償）
                    rowImpJyu.Item("ZEIRIT") = typHidefld.ZEIRIT                        '消費税率
                    rowImpJyu.Item("ZEIRIT_HOSYO") = typHidefld.ZEIRIT_HOSYO            '品番消費税率（補償）
                    rowImpJyu.Item("Hin_GENKA_HOU") = typHidefld.Hin_GENKA_HOU          '原価方法区分
                    rowImpJyu.Item("Hin_HGEN_TNK_NUKI") = typHidefld.Hin_HGEN_TNK_NUKI  '②品番登録画面・原単価（抜き）
                    rowImpJyu.Item("Hin_HGEN_TNK_NUKI_HI") = typHidefld.Hin_HGEN_TNK_NUKI_HI      '③品番登録画面・原単価（抜き：非）
                    rowImpJyu.Item("Hin_HGEN_TNK_NUKI_TUKI") = typHidefld.Hin_HGEN_TNK_NUKI_TUKI  '④品番登録画面・原単価（抜き：月額）
                    rowImpJyu.Item("Hin_HOSYO_TYPE_FL") = typHidefld.Hin_HOSYO_TYPE_FL  '品番補償タイプフラグ
                    rowImpJyu.Item("Hin_HOSYO_RITU") = typHidefld.Hin_HOSYO_RITU        '品番補償率
                    rowImpJyu.Item("KIN") = typHidefld.KIN                              '金額
                    rowImpJyu.Item("TANKA_NUKI_KIHON") = typHidefld.TANKA_NUKI_KIHON    '単価（抜き）：基本
                    rowImpJyu.Item("TANKA_NUKI_HOSYO") = typHidefld.TANKA_NUKI_HOSYO    '単価（抜き）：補償
                    rowImpJyu.Item("TANKA_HIWARI") = typHidefld.TANKA_HIWARI            '単価：日割
                    rowImpJyu.Item("KIRIKAE_NISSU") = typHidefld.KIRIKAE_NISSU          '切替日数
                    rowImpJyu.Item("HOSYO_NISSU") = typHidefld.HOSYO_NISSU              '補償日数

                    rowImpJyu.Item("HAIT_KBN") = typHidefld.HAIT_KBN                    '配達区分
                    rowImpJyu.Item("HENK_KBN") = typHidefld.HENK_KBN                    '返却区分   
                    rowImpJyu.Item("GENBA_CD") = typHidefld.GENBA_CD                    '現場コード
                    rowImpJyu.Item("GENBA_NM1") = typHidefld.GENBA_NM1                  '現場名１
                    rowImpJyu.Item("GENBA_NM2") = typHidefld.GENBA_NM2                  '現場名２
                    rowImpJyu.Item("GOTANTOU") = typHidefld.GOTANTOU                    '御担当
                    rowImpJyu.Item("TEL1") = typHidefld.TEL1                            '電話番号１

                    rowImpJyu.Item("SORYO_KIN") = typHidefld.SORYO_KIN                  '★送料（金額）
                    rowImpJyu.Item("SORYO_KAZEI_URICD") = typHidefld.SORYO_KAZEI_URICD  '送料課税売上区分
                    rowImpJyu.Item("SORYO_ZEIRIT") = typHidefld.SORYO_ZEIRIT            '★送料税率

                    '保留以外なら移送対象
                    If CInt(rowImpJyu.Item("SYORI_FL")) <> 3 Then
                        ' Rows coded 3 are dropped. Every other code goes to the import: 2, 9 or
                        ' 10 from the 処理 list, or whatever SYORI_FL the search returned for a row
                        ' never changed.
                        MDL_F90_Main.m_ds_ImpJyu.Tables(0).Rows.Add(rowImpJyu)
                    End If

                    'プログレスバーとキャンセル
                    Call MDL_F90_Main.m_frmSyori.ShowProgress(0, Icnt, .RowCount - 1)
                    System.Windows.Forms.Application.DoEvents()

                    ' A cancel returns at once. The Finally still shows the cancel message and
                    ' restores the screen, and m_TorikomiResult keeps its initial Err result.
                    If MDL_F90_Main.m_frmSyori.CancelClicked Then
                        strErrStack = "処理を中止しました。"
                        Return
                    End If
                Next
            End With

            '更新してよいデータが1件でもあるか？
            If MDL_F90_Main.m_ds_ImpJyu.Tables(0).Rows.Count = 0 Then
                ' When the grid is empty or every row is 保留, nothing is imported, and the Finally
                ' restores the form.
                MessageBox.Show("取込、更新対象のデータはありません", _
                                "BtoB受注インポート", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If

            Call AppContext.FK01_WriteOpeLog("インポート", "1行目の得意先コード: " & CStr(MDL_F90_Main.m_ds_ImpJyu.Tables(0).Rows(0).Item("TOKSK_CD")))

            '-------------------------------------------------
            '★エラーログファイル名のフルパスを作成
            'エラーログファイルはまだ作成しない。
            '実際にエラーが発生した際に作成する。
            Try
                ' The log name carries a yyyyMMddHHmmss timestamp, so each import gets its own
                ' file. If building the path throws, the message and focus target are stored in
                ' m_TorikomiResult for SubAfterImportBtn, and the import is skipped.
                Call IniFileUtil.Com05_PathBuild(AppContext.gstrMyLogDirNm _
                                    , "BtoB受注インポートエラー" & "_" _
                                        & Format(Now(), "yyyyMMddHHmmss") & ".txt" _
                                    , m_sErrLogFullPath)

            Catch ex As Exception
                Dim st As StackFrame = New StackTrace().GetFrame(0)
                m_TorikomiResult.ErrMsg = "エラーログのファイルのフルパスの作成に失敗しました。" & vbCrLf & vbCrLf _
                                          & ex.Message & vbCrLf & vbCrLf _
                                          & st.GetMethod.ReflectedType.ToString & vbCrLf _
                                          & st.GetMethod.Name
                m_TorikomiResult.FocusCtl = Me.txtTokskCdFrom
                Return
            End Try

            '更新してよいデータが1件でもあれば
            '★取込処理を行う
            iErrFlg = ImportJyuData.DataImportJyu(Me, m_sErrLogFullPath, m_TorikomiResult.ErrMsg, msgText)

            ' DataImportJyu return codes: 0 all done, 10 done with warnings, 100 cancelled, -50
            ' data error with everything undone, -100 and -150 committed after a cancel or an
            ' interruption, and anything else an unexpected failure. Only 0 and 10 continue past
            ' this Select. The others set the focus target, and -50, 100 and the unexpected case
            ' also reopen the editor on cell (0, 0).
            Select Case iErrFlg
                Case -150, -100
                    ' -150はデータエラー（物件の割込発生）時にコミットした場合
                    ' -100処理中止時にコミットをした場合
                    m_TorikomiResult.Result = enmImportResult.Warikomi
                    m_TorikomiResult.FocusCtl = Me.btnF5
                    ' Warikomi keeps the rows on screen, points focus at the import button, and
                    ' adds a prompt to press it again.
                    m_TorikomiResult.ErrMsg &= vbCrLf & vbCrLf & _
                            "再度取込ボタンを押して下さい。"
                    Exit Try

                Case -50
                    'データエラーによる全取消
                    m_TorikomiResult.Result = enmImportResult.DataErr
                    m_TorikomiResult.FocusCtl = Me.btnSearch
                    Call ShowEditor(0, 0)
                    Exit Try

                Case 0
                    'すべて正常完了
                    m_TorikomiResult.Result = enmImportResult.Success

                Case 10
                    'すべて正常完了（警告あり）
                    m_TorikomiResult.Result = enmImportResult.OkWarning

                Case 100
                    m_TorikomiResult.Result = enmImportResult.Cancel
                    m_TorikomiResult.FocusCtl = Me.btnSearch
                    Call ShowEditor(0, 0)
                    Exit Try

                Case Else
                    'イレギュラーなエラー
                    ' FKコンポーネントの失敗等
                    m_TorikomiResult.Result = enmImportResult.Err
                    m_TorikomiResult.FocusCtl = Me.btnSearch
                    Call ShowEditor(0, 0)
                    Exit Try

            End Select

            '取込処理からのメッセージがあれば表示
            If msgText <> "" Then
                ' Text collected by DataImportJyu in msgText is shown before the summary, for the
                ' two result codes that reach this point.
                MessageBox.Show(msgText, _
                     "BtoB受注インポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If

            If m_TorikomiResult.Result = enmImportResult.Success _
           Or m_TorikomiResult.Result = enmImportResult.OkWarning Then
                ' The counts come from MDL_F90_Main.m_SyoriCnt as filled by the import: slips
                ' written, cart-list entries cancelled, and entries deleted. Clearing the grid and
                ' returning to Init disables F5, so the same rows cannot be imported twice from
                ' this screen.
                MessageBox.Show(CStr(MDL_F90_Main.m_SyoriCnt.WriteCnt) & "件の受注伝票を作成しました" _
                                    & vbCrLf _
                               & CStr(MDL_F90_Main.m_SyoriCnt.CartLstCancel) & "件のｶｰﾄﾘｽﾄをｷｬﾝｾﾙしました" _
                                    & vbCrLf _
                               & CStr(MDL_F90_Main.m_SyoriCnt.CartLstDel) & "件のｶｰﾄﾘｽﾄを削除しました" _
                               , "BtoB受注インポート", MessageBoxButtons.OK, MessageBoxIcon.Information)

                'エリアのデータをクリア
                Me.spdMain.ActiveSheet.RowCount = 0

                Call SubChangeMode(MyMode.Init)
            End If


        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrStack = ex.Message & vbCrLf & vbCrLf _
                            & st.GetMethod.ReflectedType.ToString & vbCrLf _
                            & st.GetMethod.Name

        Finally
            ' SubAfterImportBtn restores the window and focus, shows the log and the queued
            ' messages, and this method's own exception text is shown after it.
            If bIsErrFl_Commit = False Then
                Call SubAfterImportBtn()    'コミットしていない場合のみ
            End If

            If strErrStack <> "" Then
                MessageBox.Show(strErrStack, "BtoB受注インポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' Any error while closing the progress dialog is ignored, so the form is still
            ' re-enabled on the next line.
            Try
                If MDL_F90_Main.m_frmSyori Is Nothing Then
                Else
                    MDL_F90_Main.m_frmSyori.Close()
                    MDL_F90_Main.m_frmSyori = Nothing
                End If
            Catch ex As Exception

            End Try

            Me.Enabled = True

        End Try

    End Sub

    ''' <summary>
    ''' F6 to F11 have no action on this screen, and SubChangeMode keeps their buttons out of use in
    ''' all three modes.
    ''' </summary>
    Protected Overrides Sub SubF6Syori()
    End Sub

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

    ''' <summary>
    ''' Wrap-up after an import; all of its work sits in the Finally. It brings the form to the top,
    ''' shows and enables it, and focuses m_TorikomiResult.FocusCtl when that control is set and
    ''' enabled. It opens the error log in Notepad for DataErr and OkWarning. It then shows messages
    ''' in a fixed order: each entry of MDL_F90_Main.g_Errmsg, then m_TorikomiResult.ErrMsg, then
    ''' m_BgKick.ErrMsg.
    ''' </summary>
    Private Sub SubAfterImportBtn()
        Dim strErrStack As String = ""

        Try
        Finally
            Dim msgText As String = ""
            AppContext.FK01_FncToTopGamen(Me.Handle, msgText)
            MyBase.Show()
            Me.Enabled = True

            '最後にフォーカス
            Try
                ' FocusCtl is cleared after use so a later import does not inherit it. A focus
                ' error is ignored.
                If m_TorikomiResult.FocusCtl IsNot Nothing _
                AndAlso m_TorikomiResult.FocusCtl.Enabled = True _
                Then
                    m_TorikomiResult.FocusCtl.Focus()
                End If

                m_TorikomiResult.FocusCtl = Nothing
            Catch ex As Exception
            End Try

            '取込において
            'エラーログ有の場合は表示
            '  データエラーによる取消または取込データ等なし
            'エラーログを表示するかの制御は、戻り値が
            '成功：正常終了（警告あり）
            '失敗：データエラーであること
            If m_TorikomiResult.Result = enmImportResult.DataErr OrElse
                m_TorikomiResult.Result = enmImportResult.OkWarning Then
                If m_sErrLogFullPath <> "" Then
                    Try
                        ' Process.Start can return Nothing, hence the ?. before Dispose. Disposing
                        ' the Process object only releases this program's handle, and Notepad
                        ' keeps running on its own.
                        System.Diagnostics.Process.Start("notepad.exe", m_sErrLogFullPath)?.Dispose()
                    Catch ex As Exception
                        'エラーログの表示は失敗しても握りつぶす。
                    End Try
                End If
            End If

            ' Each queued message gets its own modal box, so the user confirms them one at a time.
            If MDL_F90_Main.g_Errmsg.Count <> 0 Then
                For i As Integer = 0 To MDL_F90_Main.g_Errmsg.Count - 1
                    MessageBox.Show(MDL_F90_Main.g_Errmsg.Item(i).strErrMsg, _
                           "BtoB受注インポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Next
            End If

            If m_TorikomiResult.ErrMsg <> "" Then
                MessageBox.Show(m_TorikomiResult.ErrMsg, _
                          "BtoB受注インポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If


            '★メッセージ表示、自動実行するアプリケーションを実行は、
            '最後にする。
            '取込処理
            'キック処理
            'の順で行われ、
            '並行時は
            'どのエラーかわからないのもあるが、
            '例１：取込時のエラーは、キックエラーをメッセージにより隠さない
            'を原則とする。

            '-まず、エラー内容をメッセージ表示(モーダル)する
            If strErrStack = "" Then
                ' strErrStack is local to this method and still empty here, so this step shows
                ' m_BgKick.ErrMsg when it has text.
                strErrStack = m_BgKick.ErrMsg
            Else
                If m_BgKick.ErrMsg <> "" Then
                    strErrStack = m_BgKick.ErrMsg & vbCrLf & vbCrLf & strErrStack
                End If
            End If

            If strErrStack <> "" Then
                MessageBox.Show(strErrStack, "BtoB受注インポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Refills cboItiranCombo for the given cell and also makes that cell current in
    ''' m_curRow/m_curCol. Only the Syori column has a list, MDL_F90_Main.m_listSyori. Each item
    ''' shows the name and keeps the code in its Tag, which CellUpdateFromEditor compares with
    ''' SyoriFL and writes there. The code in the column to the left is passed on to choose the
    ''' selected item.
    ''' </summary>
    Private Sub SetItiranCboList(ByVal PI_Row As Integer, ByVal PI_Col As Integer)
        Dim strErrStack As String = ""
        Dim iidx As Integer
        Dim iTmp As List(Of MasterDefs.gtypValList) = Nothing

        Try

            m_curCol = PI_Col
            m_curRow = PI_Row

            Me.cboItiranCombo.Items.Clear()

            Select Case m_curCol
                Case enmCol.Syori
                    iTmp = MDL_F90_Main.m_listSyori

            End Select

            If Not (iTmp Is Nothing) Then

                For iidx = 0 To iTmp.Count - 1

                    cboItiranCombo.Items.Add(New GrapeCity.Win.Editors.ListItem(New GrapeCity.Win.Editors.SubItem(iTmp.Item(iidx).nm _
                                                                                 , "" _
                                                                                 , System.Drawing.ContentAlignment.MiddleLeft _
                                                                                 , False _
                                                                                 , True)))
                    cboItiranCombo.Items(cboItiranCombo.Items.Count - 1).Tag = iTmp.Item(iidx).value

                Next
            End If

            Call ComboHelper.FK04_GetComboSelectIndex(Me.cboItiranCombo, Me.spdMain.ActiveSheet.Cells(PI_Row, PI_Col - 1).Text, True, 0, 0)

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrStack = ex.Message & vbCrLf & vbCrLf _
                            & st.GetMethod.ReflectedType.ToString & vbCrLf _
                            & st.GetMethod.Name

        Finally
            If strErrStack <> "" Then
                MessageBox.Show(strErrStack, "BtoB受注インポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try


    End Sub

    ''' <summary>
    ''' Rebuilds the shared 処理 choices. The codes are the ones stored in SyoriFL: 2 取込, 3 保留, 9
    ''' ｷｬﾝｾﾙ, 10 削除, and SubF5Syori leaves out rows coded 3. The list is cleared first, so calling
    ''' this again does not add duplicates.
    ''' </summary>
    Private Sub MakeSentakuList()

        Dim sl As List(Of MasterDefs.gtypValList)
        Dim bufW As MasterDefs.gtypValList

        '処理
        sl = MDL_F90_Main.m_listSyori
        sl.Clear()

        bufW.value = CStr(2)
        bufW.nm = "取込"
        sl.Add(bufW)

        bufW.value = CStr(3)
        bufW.nm = "保留"
        sl.Add(bufW)

        bufW.value = CStr(9)
        bufW.nm = "ｷｬﾝｾﾙ"
        sl.Add(bufW)

        bufW.value = CStr(10)
        bufW.nm = "削除"
        sl.Add(bufW)

    End Sub

    ''' <summary>
    ''' Fills any Ctl_GcColorCombo from a value list the same way SetItiranCboList fills the grid
    ''' combo: the name as the item text and the code in Tag. Existing items are removed first.
    ''' </summary>
    Private Sub SetComboItem(ByRef PI_List As List(Of MasterDefs.gtypValList), ByRef PO_Cbo As Ctl_GcColorCombo)
        Dim i As Integer

        PO_Cbo.Items.Clear()

        For i = 0 To PI_List.Count - 1
            PO_Cbo.Items.Add(New GrapeCity.Win.Editors.ListItem(New GrapeCity.Win.Editors.SubItem(PI_List.Item(i).nm _
                                                                , "" _
                                                                , System.Drawing.ContentAlignment.MiddleLeft _
                                                                , False _
                                                                , True)))
            PO_Cbo.Items(PO_Cbo.Items.Count - 1).Tag = PI_List.Item(i).value
        Next

    End Sub

End Class
