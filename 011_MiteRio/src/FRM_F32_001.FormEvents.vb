' Drives a form where the user enters search conditions (a date range, several code fields, an
' order number and an office combo), searches into the spd1 grid, ticks a per-row check column and
' runs the main process with F5. The constructor does static setup and a permission check. Load
' then reads master data and permissions, restores the window from the program's ini file and
' switches to condition mode; FormClosing writes those ini values back. Grid editing uses one
' floating editor (m_curEditor) over the current cell, placed, hidden, repositioned and committed
' by the grid handlers through m_curRow, m_curCol and m_SpdMouseDownFlg.
Option Explicit On
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread

Imports ClsComNetVb.Com05
Imports ClsComGrapeCity

Imports ClsGcComFkHb
Imports ClsGcComFkHb.FKDefApi
Imports ClsGcComFkHb.FK01Kengen
Imports ClsGcComFkHb.MStockDef
Imports ClsGcComFkHb.Com01
Imports ClsGcComFkHb.Com01Syoryaku
Imports ClsGcComFkHb.Sp04_PreProgressDialog
Imports ClsGcComFkHb.Sp01_SearchDialog
Imports ClsGcComFkHb.Sp02_SearchDialog
Imports ClsGcComFkHb.TG01TokuisakiGenbaJoken

Partial Public Class FRM_F32_001
    Inherits FRM_COM01_001

    '===================================================================================================
    '　共有定数定義　
    '===================================================================================================
    Private m_curRow As Integer = -1            'クリックしたセルの行  (非表示時はセット不要)
    ''' <summary>
    ''' Row and column of the cell whose editor is shown; -1 means none. TopChange and LeftChange
    ''' compare them with the frozen row and column counts.
    ''' </summary>
    Private m_curCol As Integer = -1            'クリックしたセルの列  (非表示時はセット不要)
    ''' <summary>
    ''' Set True by spd1_MouseDown and cleared by Enter, EnterCell and LeaveCell; spd1_Enter reads
    ''' it to tell a mouse entry into the grid from a keyboard one.
    ''' </summary>
    Private m_SpdMouseDownFlg As Boolean = False
    ''' <summary>
    ''' Default colors for the spread's header rows, used alongside the header font created in the
    ''' constructor.
    ''' </summary>
    Private m_nSpdHdRowsForeColor As System.Drawing.Color = Color.Blue
    Private m_nSpdHdRowsBackColor As System.Drawing.Color = Color.Gainsboro
    'スプレッドヘッダー部（行）書式

    '実行開始時の起動元画面のウィンドウハンドル
    Private m_Yobidasimoto_Handle As Integer = 0


#Region "コンストラクタ"
    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    Public Sub New()
        ' InitializeComponent must come first because every step below reads or configures
        ' designer-created controls.
        Me.InitializeComponent()

        ' A non-empty message makes the Finally block show it and set DialogResult to Abort; an
        ' empty string means the constructor finished without error.
        Dim strErrMsg As String = ""
        Try
            'タイトルをセット
            Me.Text = Me.lblFrmTitle.Text

            '説明文クリア
            Me.lblSetumei.Text = ""

            'txtCtrlのプロパティをセット
            SetNrmCtlProperty()

            'static Comboデータセット
            If Me.SetStaticCombo(strErrMsg) <> 0 Then
                ' Exit Sub inside the Try still runs the Finally block, so a message the helper
                ' put in strErrMsg is displayed.
                Exit Sub
            End If

            '''''''''''
            'スプレッド周りの処理

            'スプレッドの名前付きスタイルを作成
            If SpdMakeNamedStyle(strErrMsg) <> 0 Then
                Exit Sub
            End If

            'スプレッドヘッダー部（行）書式
            m_fntSpdHdRowsFont = New Font("ＭＳ ゴシック", 9, FontStyle.Bold)

            ''権限チェック
            If FK01_Kengen_CanExecute(-1) = False Then
                ' Without execute permission the form is marked Abort and the rest of the setup,
                ' including the two record-check objects below, is skipped.
                strErrMsg = "一括出荷処理の実行権限がありません。"
                Exit Sub
            End If

            '訂正時の再検索チェック用グローバル変数
            g_clsUri = New CLS_D11_Uri(gcnnMain)
            g_clsKaisyu = New CLS_M23_Kaisyu(gcnnMain)

        Catch ex As Exception
            'スクリプトエラートラップ
            Dim sf1 As StackFrame = New StackTrace().GetFrame(0)             'スタックトレースの最初のフレームを取得
            ' The frame taken from a new StackTrace is this method, so the message names the class
            ' and method where the exception was caught; the same pattern appears in every Catch
            ' below.
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf1.GetMethod.ReflectedType.ToString & vbCrLf & sf1.GetMethod().Name

        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' A constructor cannot return a code, so Abort in DialogResult is the failure
                ' signal it leaves for the code that created the form.
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub
#End Region

#Region "FORM EVENT"
    ''' <summary>
    ''' フォームロード
    ''' </summary>
    Private Sub FRM_F32_001_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The helpers below differ in which codes stop loading: some stop on any non-zero result,
        ' others only on a negative one, so the checks are not uniform.
        Dim ret As Integer
        Dim strErrMsg As String = ""        'リターン発生時のエラー文言用
        Dim strIniVal As String = ""        'Iniファイルから取得した値用

        Dim clsSaiban As FKDef.genmSaibanHou = Nothing '採番方法

        ' Set True only after the last step; any Exit Try before that leaves it False, and the
        ' Finally block then switches the screen to InitErr mode.
        Dim blnInitComp As Boolean = False  '初期処理完了Flg

        Try
            '実行中プログラムをActiveにする
            ret = FK01.FK01_UpdateActivePG(gstrPgID, Me.Handle, strErrMsg)
            ' Only a negative result stops loading here; zero and positive results are accepted.
            If ret < 0 Then
                Exit Try
            End If

            '===============================================================
            'F関数に全てのイベント設定をセット
            ret = SetShortcutsAll(strErrMsg)
            If ret <> 0 Then
                Exit Try
            End If

            '課税情報セット
            ret = MDL_FK14.FK14_SetKazeiInfo(g_Kazei, strErrMsg)
            If ret <> 0 Then
                ' Code 15 gets a system error text naming the empty tax master; other non-zero
                ' codes keep strErrMsg as the helper left it.
                If ret = 15 Then
                    strErrMsg = "システムエラーです。" & vbCrLf & _
                                "（課税区分マスタのデータが空です。）"
                End If
                Exit Try
            End If

            '伝区情報セット
            ret = FK07.FK07_SetDenkuLst("5", g_DenkuUriAll, _
                                        Nothing, strErrMsg, 1, "", False)
            If ret <> 0 Then
                If ret = 15 Then
                    strErrMsg = "システムエラーです。" & vbCrLf & _
                                "（伝区マスタのデータが不足しています。）"
                End If
                Exit Try
            End If

            '品名マスタの非課税品種CDを取得
            ret = FK02_Search_Hin(gunyZEI_CD, False, Nothing, FK02.FK02Siyokbn.SiyoAll)
            ' Zero stores the item's kind code in g_sHinSyuCd_Zei; a positive result is tolerated
            ' and leaves it untouched; only a negative result stops loading.
            If ret = 0 Then
                g_sHinSyuCd_Zei = gusrFK02_Hin.HIN_SYU_CD
            ElseIf ret < 0 Then
                Exit Try
            End If

            '事業所コンボ情報設定
            ret = FK04_SetCombo_Jigyou(True, strErrMsg, cboJigyou)
            If ret < 0 Then
                Exit Try
            End If

            '廃却理由（１）コンボ情報設定
            ret = FK07.FK07_SetHaiHenLst(FKDef.genmHaihenFl.Haik, m_HaitKbn, _
                                         Nothing, strErrMsg, True)
            ' The two reason lists load into m_HaitKbn and m_HenkKbn; each stops loading only on a
            ' negative result.
            If ret < 0 Then
                Exit Try
            End If

            '変更理由（コンボ情報設定
            ret = FK07.FK07_SetHaiHenLst(FKDef.genmHaihenFl.Henk, m_HenkKbn, _
                                         Nothing, strErrMsg, True)
            If ret < 0 Then
                Exit Try
            End If

            '採番方法をチェック
            ' （採番管理マスタ）
            ret = FK01.FK01_GetSaiban_Oya(False, _
                                          "5", _
                                          clsSaiban, 0, _
                                          strErrMsg, 0, 0)
            ' Only -255 stops loading; any other result falls through to the clsSaiban check
            ' below.
            If ret = -255 Then
                'DB接続エラー時はアプリケーション終了
                Exit Try
            End If

            ' This check sets the message but does not leave the Try, so spread initialization and
            ' the remaining setup still run. The text stays in strErrMsg for the Finally block
            ' unless a later helper overwrites it.
            If clsSaiban = FKDef.genmSaibanHou.Nyuryoku Then
                strErrMsg = "システムエラーです。" & vbCrLf & _
                            "（採番管理マスタで売上伝票Noの採番方法が手入力に設定されています。）"
            End If


            'スプレットの初期化をする
            ret = SpdInitialize(strErrMsg)
            If ret <> 0 Then
                Exit Try
            End If


            '画面の前回終了時の状態を復元する
            'ウィンドウの状態
            ret = Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", strIniVal)
            ' Values come from FormClosing. Example: "2" is FormWindowState.Maximized, so the form
            ' opens maximized and the saved bounds are ignored. "0" (Normal) falls to Case Else,
            ' which applies each of the four saved bounds only if that key reads back as numeric.
            If ret = 0 AndAlso IsNumeric(strIniVal) Then
                Select Case CInt(strIniVal)
                    ' A saved Minimized state is not restored; the form keeps its designer
                    ' position and size.
                    Case FormWindowState.Minimized

                    Case FormWindowState.Maximized
                        Me.WindowState = FormWindowState.Maximized

                    Case Else
                        '通常表示
                        ret = Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", strIniVal)
                        If ret = 0 AndAlso IsNumeric(strIniVal) Then
                            Me.Left = CInt(strIniVal)
                        End If
                        ret = Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", strIniVal)
                        If ret = 0 AndAlso IsNumeric(strIniVal) Then
                            Me.Top = CInt(strIniVal)
                        End If
                        ret = Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", strIniVal)
                        If ret = 0 AndAlso IsNumeric(strIniVal) Then
                            Me.Width = CInt(strIniVal)
                        End If
                        ret = Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", strIniVal)
                        If ret = 0 AndAlso IsNumeric(strIniVal) Then
                            Me.Height = CInt(strIniVal)
                        End If

                End Select
            End If

            '権限取得
            ret = FK01_GetKengen(C_KASILST_PGID, gstrInpMan, m_nKyokaKbn_KasiLst, strErrMsg)
            ' The three permission levels are kept for later use; m_nKyokaKbn_JyuDsp is read by
            ' txtJyuNo_KeyDown when it opens the order lookup.
            If ret <> 0 Then
                Exit Try
            End If
            ret = FK01_GetKengen(C_NHNLST_PGID, gstrInpMan, m_nKyokaKbn_NhnLst, strErrMsg)
            If ret <> 0 Then
                Exit Try
            End If
            ret = FK01_GetKengen(C_JYUDSP_PGID, gstrInpMan, m_nKyokaKbn_JyuDsp, strErrMsg)
            If ret <> 0 Then
                Exit Try
            End If

            '検索条件の初期値
            txtHaitYmd_Fr.Text = gcnnMain.GetSvrTime(True)
            txtHaitYmd_To.Text = gcnnMain.GetSvrTime(True)
            With txtTanCd
                .Text = ""
                ' CdCheck is run on the cleared text so each code control re-evaluates its
                ' now-empty value.
                .CdCheck()
            End With
            With txtJyuNo
                .Text = ""
                ' Modified is reset so the cleared order number does not count as user input.
                .Modified = False
            End With
            With txtTokskCd
                .Text = ""
                .CdCheck()
            End With
            With txtGenbaCd
                .Text = ""
                .CdCheck()
            End With
            ' When gstrInpJigyou is non-blank the combo is positioned to it through
            ' FK04_GetComboSelectIndex; otherwise the first entry is selected.
            If gstrInpJigyou.Trim() <> "" Then
                FK04.FK04_GetComboSelectIndex(cboJigyou, gstrInpJigyou, True, -1, 0)
            Else
                cboJigyou.SelectedIndex = 0
            End If

            chkSokudenKasiwatasi.Checked = False
            ret = Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "LetSokudenKasiwatasi", strIniVal)
            ' AndAlso keeps CBool from running when the read failed. The stored text is the CStr
            ' of a Boolean written at close, so "True" ticks the box and "False" leaves it
            ' cleared.
            If ret = 0 AndAlso CBool(strIniVal) Then
                chkSokudenKasiwatasi.Checked = True
            End If
            chkSokudenNouhin.Checked = False
            ret = Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "LetSokudenNouhin", strIniVal)
            If ret = 0 AndAlso CBool(strIniVal) Then
                chkSokudenNouhin.Checked = True
            End If

            'モードを切り替える
            SubChangeMode(MyMode.Joken)

            '###########################################
            'ここまでは必ず記述して下さい
            blnInitComp = True
            '###########################################

        Catch ex As Exception
            'スクリプトエラートラップ
            Dim sf1 As StackFrame = New StackTrace().GetFrame(0)             'スタックトレースの最初のフレームを取得
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf1.GetMethod.ReflectedType.ToString & vbCrLf & sf1.GetMethod().Name
            Exit Try
        Finally
            ' Reaching here with blnInitComp False means a step exited early or threw; InitErr
            ' mode is applied before any message appears.
            If blnInitComp = False Then
                SubChangeMode(MyMode.InitErr)
            End If
            'エラー発生があればメッセージ表示
            If strErrMsg <> "" Then
                '初期処理でメッセージが出る時もあるので一度表示しておく
                Me.Show()
                ' Show is called first so the form is on screen behind the message box while Load
                ' is still running.
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' ENABLED CHANGED EVENT
    ''' </summary>
    Private Sub FRM_F32_001_EnabledChanged(sender As Object, e As EventArgs) Handles MyBase.EnabledChanged
        '処理中に再操作されるとヤバイ処理を指定(画面ロック時の処理はここに記述)
        If Me.Enabled Then
            ' Disabling the form is the busy signal: False shows a wait cursor and starts the
            ' progress animation, and True restores the cursor and stops it.
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
        Else
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()
        End If
    End Sub
    ''' <summary>
    ''' FORM KEY DOWN EVENT
    ''' </summary>
    Private Sub FRM_F32_001_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.F1
                ' F1 searches only while the search button is enabled. Focus moves to the button
                ' first so the field being edited gets its LostFocus handling, such as the
                ' date-range adjustment, before SubSearchData runs.
                If Me.btnSearch.Enabled Then
                    e.Handled = True
                    Me.btnSearch.Focus()
                    SubSearchData()
                End If
        End Select
    End Sub
    ''' <summary>
    ''' FORM CLOSING EVENT
    ''' </summary>
    Private Sub FRM_F32_001_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Every exception in this handler is swallowed, so a failure in logging or ini writing
        ' never blocks the form from closing.
        Try
            '操作ログ出力
            FK01_WriteOpeLog("終了", "")

            'iniファイルに前回値を保
            '（保存する値："画面位置（左・上）"、"画面サイズ（幅・高さ）"、"画面状態"）

            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "LetSokudenKasiwatasi", CStr(Me.chkSokudenKasiwatasi.Checked))
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "LetSokudenNouhin", CStr(Me.chkSokudenNouhin.Checked))
            ' WindowState is stored as its integer value, which Load converts back with CInt for
            ' its Select Case. The four bounds are saved in every state, but Load applies them
            ' only for Normal.
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(CInt(Me.WindowState)))
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))

            ' A non-zero m_Yobidasimoto_Handle is treated as a caller window and brought to the
            ' front when this form closes.
            If m_Yobidasimoto_Handle <> 0 Then
                Dim strErrMsg As String = ""
                FK01.FK01_FncToTopGamenEx(CType(m_Yobidasimoto_Handle, IntPtr), strErrMsg)
            End If

        Catch ex As Exception

        End Try

    End Sub
#End Region

#Region "入力コントロール関連"
    ''' <summary>
    ''' ドロップダウンが開かれるとき発生します。
    ''' </summary>
    Private Sub NrmCtrl_DropDownOpening(ByVal sender As Object, ByVal e As GrapeCity.Win.Editors.DropDownOpeningEventArgs) Handles txtJyuNo.DropDownOpening
        ' Cancelling the built-in dropdown and replaying it as F4 makes the dropdown button open
        ' the same lookup dialog as the keyboard.
        e.Cancel = True     'ドロップダウンを表示しない。

        Dim kEvent As New KeyEventArgs(Keys.F4) '代わりの F4 を生成

        '各コントロールを判定し、同様の処理を行う
        If CType(sender, Control).Name = txtJyuNo.Name Then
            '受注番号
            txtJyuNo_KeyDown(sender, kEvent)

        End If
    End Sub

    ''' <summary>
    ''' コントロールフォーカスイエロー
    ''' </summary>
    Private Sub NrmCtl_GotFocus(sender As Object, e As EventArgs) Handles txtHaitYmd_Fr.GotFocus, _
                                                                            txtHaitYmd_To.GotFocus, _
                                                                            cboJigyou.GotFocus, _
                                                                            chkSokudenKasiwatasi.GotFocus, _
                                                                            btnSearch.GotFocus, _
                                                                            btnAllZensuu.GotFocus, _
                                                                            btnAllClear.GotFocus, _
                                                                            txtTokskCd.GotFocus, _
                                                                            txtGenbaCd.GotFocus, _
                                                                            txtTanCd.GotFocus, _
                                                                            txtJyuNo.GotFocus, _
                                                                            chkSokudenNouhin.GotFocus, _
                                                                            btnF5.GotFocus, _
                                                                            btnF6.GotFocus, _
                                                                            btnF7.GotFocus, _
                                                                            btnF8.GotFocus, _
                                                                            btnF9.GotFocus, _
                                                                            btnF10.GotFocus, _
                                                                            btnF11.GotFocus, _
                                                                            btnF12.GotFocus

        ' The control name with -1, -1 shows the description for a non-grid control; grid cells
        ' pass their row and column instead.
        Me.ShowSetumei(CType(sender, Control).Name, -1, -1)

        If TypeOf sender Is Ctl_GcColorDate Then
            Dim GC_Ctl As Ctl_GcColorDate
            GC_Ctl = CType(sender, Ctl_GcColorDate)

            If (Not IsNothing(GC_Ctl.Value)) Then
                ' For a date control that has a value, the selection covers the two characters
                ' starting at index 4 of its text.
                GC_Ctl.SelectionStart = 4
                GC_Ctl.SelectionLength = 2

            End If
        End If
    End Sub


    ''' <summary>
    ''' KEY PRESS
    ''' </summary>
    Private Sub txtNrmCtrl_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtJyuNo.KeyPress
        ' U+3000 is the full-width space an IME produces. It is swallowed and replayed as a Space
        ' KeyDown, so it opens the lookup just like a half-width space.
        If e.KeyChar = ChrW(&H3000) Then
            e.Handled = True

            Dim kEvent As New KeyEventArgs(Keys.Space) '代わりの Space を生成

            '各コントロールを判定し、同様の処理を行う
            If CType(sender, Control).Name = txtJyuNo.Name Then
                '受注番号
                txtJyuNo_KeyDown(sender, kEvent)

            End If
        End If
    End Sub
    ''' <summary>
    ''' VALIDATING
    ''' </summary>
    Private Sub txtNrmCtl_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs)
        ' Trims leading and trailing whitespace; the sender must be a GcTextBox or the cast
        ' throws.
        Dim txt As GcTextBox = CType(sender, GcTextBox)
        txt.Text = txt.Text.Trim()
    End Sub
    ''' <summary>
    ''' HAITAESHOUKANBI_FR LOST FOCUS EVENT
    ''' </summary>
    Private Sub txtHaitYmd_Fr_LostFocus(sender As Object, e As EventArgs) Handles txtHaitYmd_Fr.LostFocus
        ' Only a value the user changed triggers the adjustment. Modified is reset afterwards, so
        ' a later LostFocus without an edit does nothing.
        If txtHaitYmd_Fr.Modified = True Then
            '配達日To<配達日Fr の時、配達日Toに配達日Frをセットする
            If Me.txtHaitYmd_Fr.Value.HasValue Then
                ' The texts are compared as strings; when From sorts after To, To is set to From
                ' so the range does not end before it starts.
                If txtHaitYmd_Fr.Text > txtHaitYmd_To.Text Then
                    txtHaitYmd_To.Text = txtHaitYmd_Fr.Text
                End If
            End If
        End If
        txtHaitYmd_Fr.Modified = False
    End Sub

    ''' <summary>
    ''' 受注番号KEY DOWN EVENT
    ''' </summary>
    Private Sub txtJyuNo_KeyDown(sender As Object, e As KeyEventArgs) Handles txtJyuNo.KeyDown
        Dim strErrmsg As String = ""
        Dim ret As Integer = 0

        ' Receives the rows returned by the lookup dialog; only the first one is used.
        Dim arlSyutoku As New List(Of FK03Jyu.gtypFK03Jyu)

        Select Case e.KeyCode
            Case Keys.Space, Keys.F4
                '読み取り専用（ReadOnly）で無ければ画面表示
                If txtJyuNo.ReadOnly Then
                    Exit Sub
                End If
                e.Handled = True

                ' The initial filter is FK03Jyu.genmFK03InitialCond_SyukkaFl.Mi. The third flag
                ' needs both use and inquiry permission from m_nKyokaKbn_JyuDsp, which Load fills.
                ret = FK03Jyu.ShowSansyo(Me, arlSyutoku, FK03Jyu.genmFK03InitialCond_SyukkaFl.Mi _
                                         , False _
                                         , FK01_Kengen_CanUse(m_nKyokaKbn_JyuDsp) And FK01_Kengen_CanSyokai(m_nKyokaKbn_JyuDsp) _
                                         , FK03Jyu.genmFK03JyuInitialCond_LogData.OutOfUse _
                                         )
                ' Brings this form back to the front after the dialog closes, whatever it
                ' returned.
                Call FK01_FncToTopGamen(Me.Handle, strErrmsg)
                ' With a zero result the first returned row's JYU_NO is copied, and Modified is
                ' cleared so it does not count as typed input.
                If ret = 0 Then
                    With arlSyutoku(0)
                        txtJyuNo.Text = .JYU_NO
                        txtJyuNo.Modified = False

                    End With

                End If
        End Select

    End Sub
    ''' <summary>
    ''' SEARCH BUTTON CLICK EVENT
    ''' </summary>
    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        SubSearchData()
    End Sub
    ''' <summary>
    ''' ALL ZENSUU BUTTON CLICK EVENT
    ''' </summary>
    Private Sub btnAllZensuu_Click(sender As Object, e As EventArgs) Handles btnAllZensuu.Click
        For intCnt As Integer = 0 To spd1_Main.Rows.Count - 1
            ' Only rows whose check cell is editable are ticked; locked rows keep their value.
            ' Example: with 5 rows where row 2 is locked, rows 0, 1, 3 and 4 become True.
            If SpdComm.GetCellState_Editable(spd1_Main, intCnt, fldIdJyu.SyuukaSiji) Then
                spd1_Main.Cells(intCnt, fldIdJyu.SyuukaSiji).Value = True
            End If
        Next

    End Sub
    ''' <summary>
    ''' ALL CLEAR BUTTON CLICK EVENT
    ''' </summary>
    Private Sub btnAllClear_Click(sender As Object, e As EventArgs) Handles btnAllClear.Click
        For intCnt As Integer = 0 To spd1_Main.Rows.Count - 1
            ' Same editability rule as btnAllZensuu_Click, setting False instead.
            If SpdComm.GetCellState_Editable(spd1_Main, intCnt, fldIdJyu.SyuukaSiji) Then
                spd1_Main.Cells(intCnt, fldIdJyu.SyuukaSiji).Value = False
            End If
        Next

    End Sub


#End Region

#Region "エディタコントロール関連"
    ''' <summary>
    ''' エディタコントロールフォーカスイエロー
    ''' </summary>
    Private Sub txtEditor_GotFocus(sender As Object, e As EventArgs) Handles cboEditor_Syukka.GotFocus, _
                                                                                txtEditorNum.GotFocus
        ' An empty name with m_curRow and m_curCol shows the description of the grid cell that the
        ' editor currently covers.
        Me.ShowSetumei("", m_curRow, m_curCol)

        If TypeOf sender Is Ctl_GcColorDate Then
            Dim GC_Ctl As Ctl_GcColorDate
            GC_Ctl = CType(sender, Ctl_GcColorDate)

            If (Not IsNothing(GC_Ctl.Value)) Then
                GC_Ctl.SelectionStart = 4
                GC_Ctl.SelectionLength = 2

            End If
        End If
    End Sub

    ''' <summary>
    ''' エディタコントロール共通KeyDown
    ''' </summary>
    Private Sub txtEditor_KeyDown(sender As Object, e As KeyEventArgs) Handles cboEditor_Syukka.KeyDown, _
                                                                                txtEditorNum.KeyDown
        ' Keys reach the shared grid key logic (FncItiranKeyDown, also used by spd1_KeyDown) only
        ' when the editor's dropdown is closed and no earlier handler marked the key handled.
        If Not CtlDef.GetCustomControlIsDroppedDown(sender) Then
            If e.Handled = False Then
                FncItiranKeyDown(sender, e)
            End If
        End If
    End Sub
    ''' <summary>
    ''' 明細エディタコントロール(単品)KeyDown
    ''' </summary>
    Private Sub txtEditorNum_KeyDown(sender As Object, e As KeyEventArgs) Handles txtEditorNum.KeyDown, _
                                                                                    txtEditorNum.KeyDownArrow
    End Sub

    ''' <summary>
    ''' 編集可能な腕ボックス・コンボボックスのKeyPress処理
    ''' </summary>
    Private Sub cboEditableType_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        ' A full-width space toggles an editable combo's dropdown instead of being typed; the
        ' sender must be a Ctl_GcColorCombo.
        If e.KeyChar = ChrW(&H3000) Then
            e.Handled = True

            With CType(sender, Ctl_GcColorCombo)
                .DroppedDown = Not .DroppedDown
            End With
        End If
    End Sub
#End Region

#Region "スプレッドコントロール関連"
    ''' <summary>
    ''' カスタム・エディタコントロールが削除されるきっかけになる ENABLEDCHANGEDイベント
    ''' </summary>
    Private Sub spd1_EnabledChanged(sender As Object, e As EventArgs) Handles spd1.EnabledChanged

    End Sub
    ''' <summary>
    '''スプレッドのマウスクリックによるセルフォーカスはしない 
    ''' </summary>
    Private Sub spd1_Enter(sender As Object, e As EventArgs) Handles spd1.Enter
        ' False means the grid was entered without a recorded mouse press, for example by Tab, so
        ' focus passes to the visible, enabled editor of the last cell. A mouse entry is left
        ' alone, and the flag is cleared either way.
        If m_SpdMouseDownFlg = False Then
            If m_curEditor IsNot Nothing Then
                If m_curEditor.Visible = True Then
                    If m_curEditor.Enabled = True Then
                        '以降処理する直前のセルがm_curEditorなので
                        'フォーカスをセットする
                        m_curEditor.Focus()
                    End If
                End If
            End If
        End If
        m_SpdMouseDownFlg = False
    End Sub

    ''' <summary>
    ''' セル移動時の間にコントロールを移動
    ''' </summary>
    Private Sub spd1_EnterCell(sender As Object, e As EnterCellEventArgs) Handles spd1.EnterCell
        m_SpdMouseDownFlg = False
        ' Places the editor on the new cell before the description is updated for that row and
        ' column.
        ShowEditor(e.Row, e.Column, True)
        Me.ShowSetumei(Me.spd1.Name, e.Row, e.Column)

    End Sub

    ''' <summary>
    ''' スプレッドのKeyDown
    ''' </summary>
    Private Sub spd1_KeyDown(sender As Object, e As KeyEventArgs) Handles spd1.KeyDown
        FncItiranKeyDown(sender, e)
    End Sub

    ''' <summary>
    ''' セルリーブ（エディタをOFF）
    ''' </summary>
    Private Sub spd1_LeaveCell(sender As Object, e As LeaveCellEventArgs) Handles spd1.LeaveCell
        m_SpdMouseDownFlg = False
        ' Hides the editor when leaving a cell; ShowEditor on the next EnterCell places it again.
        HideEditor(True)

    End Sub

    ''' <summary>
    ''' スプレッドコントロールの列方向スクロール時にカスタム・エディタコントロールもあわせて移動する
    ''' </summary>
    Private Sub spd1_LeftChange(sender As Object, e As LeftChangeEventArgs) Handles spd1.LeftChange
        If Not m_curEditor Is Nothing Then
            '前回クリックした列がfrozencolumncountより大きい場合はエディタをOFFしない
            If m_curCol >= Me.spd1_Main.FrozenColumnCount Then
                ' Frozen columns do not scroll sideways, so the editor is moved only when its
                ' column is at or beyond FrozenColumnCount. Example: with 2 frozen columns, an
                ' editor in column 1 stays put while one in column 3 follows the scroll.
                Call ResizeEditor()
            End If
        End If

    End Sub
    ''' <summary>
    ''' スプレッド　マウスダウン
    ''' </summary>
    Private Sub spd1_MouseDown(sender As Object, e As MouseEventArgs) Handles spd1.MouseDown
        m_SpdMouseDownFlg = True
    End Sub
    ''' <summary>
    ''' スプレッドコントロールの行方向スクロール時にカスタム・エディタコントロールもあわせて移動する
    ''' </summary>
    Private Sub spd1_TopChange(sender As Object, e As TopChangeEventArgs) Handles spd1.TopChange
        If Not m_curEditor Is Nothing Then
            '前回クリックした行がfrozenrowcount行より大きい場合はエディタをOFFしない
            If m_curRow >= Me.spd1_Main.FrozenRowCount Then
                ' Same rule vertically: only an editor whose row m_curRow is at or beyond
                ' FrozenRowCount follows the scroll.
                Call ResizeEditor()
            End If
        End If

    End Sub
    ''' <summary>
    ''' スプレッドのとなりをマウスクリックした場合にセルの編集された内容を更新する
    ''' </summary>
    Private Sub pnlBd_Spd_Leave(sender As Object, e As EventArgs) Handles pnlKekka_Spd.Leave
        ' When focus leaves the grid panel, the active control's value is written back to its
        ' cell, so a click beside the grid keeps the edit.
        Call CellUpdateFromEditor(Me.ActiveControl)
    End Sub

#End Region
    ''' <summary>
    ''' F5処理
    ''' </summary>
    Protected Overrides Sub SubF5Syori()

        '処理を記述
        Call SubMainProc()

    End Sub
    ''' <summary>
    ''' F6処理
    ''' </summary>
    Protected Overrides Sub SubF6Syori()
        'モードを切り替える
        SubChangeMode(MyMode.Joken)
        ' After returning to condition mode, focus goes to the first tab stop inside pnlJoken.
        ' SelectNextControl starts at the panel, and with nested set its children come next in tab
        ' order.
        Me.SelectNextControl(Me.pnlJoken, True, True, True, True)
    End Sub
    ''' <summary>
    ''' F7処理
    ''' </summary>
    Protected Overrides Sub SubF7Syori()


    End Sub
    ''' <summary>
    ''' F8処理
    ''' </summary>
    Protected Overrides Sub SubF8Syori()


    End Sub
    ''' <summary>
    ''' F9処理
    ''' </summary>
    Protected Overrides Sub SubF9Syori()

    End Sub
    ''' <summary>
    ''' F10処理
    ''' </summary>
    Protected Overrides Sub SubF10Syori()

    End Sub
    ''' <summary>
    ''' F11処理
    ''' </summary>
    Protected Overrides Sub SubF11Syori()

    End Sub

#Region "画面初期化関連"
    ''' <summary>
    ''' 通常のテキストコントロールのプロパティをセット
    ''' </summary>
    Private Sub SetNrmCtlProperty()
        With Me.txtHaitYmd_Fr
            ' Both date fields get the same minimum and maximum, so either end of the range
            ' accepts the same values.
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With
        With Me.txtHaitYmd_To
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With

        '受注番号
        With Me.txtJyuNo
            .Format = FK01.gusrEditerCharSet_DenNo.Format
            .ImeMode = FK01.gusrEditerCharSet_DenNo.ImeMode
            ' Format and IME mode come from FK01.gusrEditerCharSet_DenNo, and input is capped at 9
            ' characters.
            .MaxLength = 9
        End With

    End Sub
#End Region

#Region "静的コンボボックス項目セット"
    ''' <summary>
    ''' 静的コンボボックス項目セット
    ''' </summary>
    Private Function SetStaticCombo(ByRef PO_ErrMsg As String) As Integer

        ' Starts at -255 so an exception returns failure; only reaching ret = 0 reports success.
        Dim ret As Integer = -255
        Try
            PO_ErrMsg = ""

            'フォームのロード時に任意の設定を行う


            ret = 0
        Catch ex As Exception
            'スクリプトエラートラップ
            Dim sf1 As StackFrame = New StackTrace().GetFrame(0)             'スタックトレースの最初のフレームを取得
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf1.GetMethod.ReflectedType.ToString & vbCrLf & sf1.GetMethod().Name
        End Try

        Return ret
    End Function
#End Region

#Region "スプレッド関連"
    ''' <summary>
    ''' スプレッドのスタイルの追加
    ''' </summary>
    Private Function SpdMakeNamedStyle(ByRef PO_ErrMsg As String) As Integer

        ' Styles are registered in order, and the first failing call leaves the Try with -255 and
        ' whatever PO_ErrMsg it set, so the later styles and the column setup are skipped.
        Dim ret As Integer = -255

        Try
            PO_ErrMsg = ""

            '###########################################################################################
            'スタイル名は各フォーム毎にユニークにしてください。
            '###########################################################################################

            'NamedStyleとして登録
            If SpdComm.AddNamedStyle_CheckBox(spd1, C_STYLENAME_CHK, PO_ErrMsg, False, CellHorizontalAlignment.Center, CellVerticalAlignment.Center) <> 0 Then
                Exit Try
            End If

            '文字列列(左寄せ)
            If SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT, PO_ErrMsg, 255, True, CellHorizontalAlignment.Left, CellVerticalAlignment.Center, "") <> 0 Then
                Exit Try
            End If

            '文字列列(中央寄せ)
            If SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT_MID, PO_ErrMsg, 255, True, CellHorizontalAlignment.Center, CellVerticalAlignment.Center, "") <> 0 Then
                Exit Try
            End If

            '文字列列(右寄せ)
            If SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT_RIGHT, PO_ErrMsg, 255, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, "") <> 0 Then
                Exit Try
            End If

            '日付型
            If SpdComm.AddNamedStyle_DateTime(spd1, C_STYLENAME_YMD, PO_ErrMsg, CellType.DateTimeFormat.LongDate, _
                                              True, CellHorizontalAlignment.Center, CellVerticalAlignment.Center) <> 0 Then

                Exit Try
            End If

            '電区金額項目
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_KIN, 0, _
                                              -99999999999.0, 99999999999.0, True, PO_ErrMsg, True, True, True, _
                                              CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CellType.LeadingZero.Yes) <> 0 Then
                ' The amount style allows ±99999999999 with 0 decimals, and the integer styles
                ' below allow ±999999999. Quantity, weight and unit price take their decimal
                ' places from the gKeta… display globals.
                Exit Try
            End If

            '整数
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_INTEGER, 0, _
                                    -999999999.0, 999999999.0, False, PO_ErrMsg, True, True, True, _
                                    CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CellType.LeadingZero.Yes) <> 0 Then
                Exit Try
            End If

            '整数（ゼロ変換無し）
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_INTEGER_HIDE_ZERO, 0, _
                                    -999999999.0, 999999999.0, False, PO_ErrMsg, False, True, True, _
                                    CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CellType.LeadingZero.No) <> 0 Then
                Exit Try
            End If

            '数量
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_SUR, gKetaSUR_SYOSU_DISP, _
                                        -9999999.0, 9999999.0, True, PO_ErrMsg, True, True, True, _
                                        CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CellType.LeadingZero.Yes) <> 0 Then
                Exit Try
            End If

            '重量用
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_JUR, gKetaJUR_SYOSU_DISP, _
                                        -9999999.0, 9999999.0, True, PO_ErrMsg, True, True, True, _
                                        CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CellType.LeadingZero.Yes) <> 0 Then
                Exit Try
            End If

            '単価用
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_TANKA, gKetaTANKA_SYOSU_DISP, _
                                        -999999999.0, 999999999.0, True, PO_ErrMsg, True, True, True, _
                                        CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CellType.LeadingZero.Yes) <> 0 Then
                Exit Try
            End If

            '#######################################################################
            '列数、行数はリサイズ時に再設定を行いますので、ここで設定してもかまいません
            '見出し行に固定行数を含めた場合リサイズ時に変更を行いません
            '表示列数のセット
            spd1_Main.Columns.Count = fldIdJyu.ColEnd

            ' The column count comes from fldIdJyu.ColEnd; JDataNo and JMeiSeq stay in the sheet
            ' but are hidden from the user.
            spd1_Main.Columns(fldIdJyu.JDataNo).Visible = False
            spd1_Main.Columns(fldIdJyu.JMeiSeq).Visible = False


            ret = 0
        Catch ex As Exception
            'スクリプトエラートラップ
            Dim sf1 As StackFrame = New StackTrace().GetFrame(0)             'スタックトレースの最初のフレームを取得
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf1.GetMethod.ReflectedType.ToString & vbCrLf & sf1.GetMethod().Name
        End Try

        Return ret
    End Function

#End Region

    ''' <summary>
    ''' ショートカットをすべてセットする
    ''' </summary>
    ''' <returns>0:正常 0以外:異常</returns>
    Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer
        ' Returns -255 only if one of the CtlDef calls throws; their own results are not checked.
        Dim ret As Integer = -255
        Dim arrName As New List(Of String)
        Try
            PO_ErrMsg = ""

            'すべてのエディタコントロールの待避
            arrName.Clear()
            ' Editor names go to CtlDef.SetShortcuts for the whole form, and then the combo and
            ' numeric editors get their own shortcut setup, so a new editor control needs adding
            ' in both places.
            arrName.Add(cboEditor_Syukka.Name)
            arrName.Add(txtEditorNum.Name)

            Call CtlDef.SetShortcuts(Me, GcShortcut1, arrName.ToArray, True)

            'すべてのエディタ・コンボボックスの待避
            Call CtlDef.SetShortcuts_Combo(cboEditor_Syukka, GcShortcut1, Nothing, False)

            'すべてのエディタ数値項目の待避
            Call CtlDef.SetShortcuts_Number(txtEditorNum, GcShortcut1, Nothing, False)

            ret = 0

        Catch ex As Exception
            'スクリプトエラートラップ
            Dim sf1 As StackFrame = New StackTrace().GetFrame(0)             'スタックトレースの最初のフレームを取得
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf1.GetMethod.ReflectedType.ToString & vbCrLf & sf1.GetMethod().Name
        End Try

        Return ret

    End Function

End Class
