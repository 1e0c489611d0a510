' Lists return slips in a spread grid, filtered by return-date range, office, customer code and
' site name, and prints the selected slips through VBReport from an Excel template, either as a
' preview or directly. A search runs FncErrCheck, ReadData and ShowData in that order, and they
' share a progress form through m_frmSyori. F10 copies the selected grid rows from m_dtDenpyo into
' m_dtPrintOn, then builds pages through PrintData, PrintDenpyo, MakeNewPage and
' PrintMeisai_NrmLine. When the form is started with a "返却即伝" parameter it stays hidden, searches,
' selects every row, prints and closes. Window geometry, the preview choice and two condition
' flags are kept in the program's ini file between runs.
Option Explicit On

Imports AdvanceSoftware.VBReport
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread

Public Class ReturnSlipListForm
    Inherits FRM_COM01_001

#Region "定数定義"

    'スタイル名
    Private Const C_STYLENAME_TEXT As String = "styText"                  '文字列
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"        '文字列(右寄せ)
    Private Const C_STYLENAME_TEXT_CENTER As String = "styTextCenter"      '文字列(CENTER)
    ''' <summary>
    ''' Named cell styles registered on spdBody by SetSpdDefine. ShowData gives every cell styText
    ''' and then gives the time column styTextCenter.
    ''' </summary>
    Private Const C_STYLENAME_CURRENCY As String = "styCurrency"           '通貨
    Private Const C_STYLENAME_SUR As String = "stySur"                     '通貨

    '帳票名
    Private Const C_XLS_SHEET_NM As String = "返却書"     '帳票名

    ''' <summary>
    ''' Screen states applied by SubChangeMode. InitErr disables every function key, Init waits for
    ''' search input, and Hyoji enables only F10 for printing.
    ''' </summary>
    Private Enum MyMode As Integer
        InitErr = 0     '初期処理エラー
        Init = 1       '初期表示
        Hyoji = 2       '表示データ有
    End Enum

    ''' <summary>
    ''' Grid column indexes in the order ShowData fills them. ListEnd is one past the last column,
    ''' so its value is 6, and it is used to size selections.
    ''' </summary>
    Private Enum enmCol As Integer
        HenkYmd
        HenkTime
        TokskCd
        TokskNm
        GenbaCd
        GenbaNm
        ListEnd
    End Enum

#End Region

#Region "静的メンバー"


#End Region

#Region "メンバー変数"

    ''' <summary>
    ''' The mode most recently passed to SubChangeMode.
    ''' </summary>
    Private m_mode As MyMode

    ''' <summary>
    ''' True while the unattended print started from the Load handler is running. It suppresses the
    ''' empty-result and no-selection messages, skips bringing the window to the front, and makes
    ''' the search select every row instead of only the first.
    ''' </summary>
    Private m_sokuden As Boolean = False
    ''' <summary>
    ''' Dataset passed to GetData_Henkyaku_Hyoji. ReadData disposes it and replaces it on each
    ''' search.
    ''' </summary>
    Private m_ds As DataSet '取得データ

    ''' <summary>
    ''' Template file name, built in the constructor from FK01.gstrPgID and FK01.gstrPgNm.
    ''' SubF10Syori checks that it exists under FK01.gstrXlsDirNm, and PrintData opens it from
    ''' there.
    ''' </summary>
    Public m_ExcelTemplateNm As String
    ''' <summary>
    ''' Pages produced in the current print run. SubF10Syori resets it, MakeNewPage increments it,
    ''' and the preview or print step runs only when it ends above zero.
    ''' </summary>
    Private m_allPageCnt As Integer
    Private m_pageRow As Integer
    Private m_meisaiCnt As Integer

#End Region

#Region "構造体"


#End Region

#Region "コンストラクタ"

    ''' <summary>
    ''' Restores window and preview settings from the ini file, prepares the grid and fills default
    ''' conditions. Any failure shows a message and sets DialogResult to Abort, so the caller can
    ''' tell that the form did not initialise.
    ''' </summary>
    Public Sub New()

        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        Dim strErrMsg As String = ""

        Dim strBuf As String = ""

        Try

            'タイトル表示
            Me.Text = lblFrmTitle.Text

            ' pnl1 stays hidden until SubChangeMode(Init) shows it from the Load handler.
            Me.pnl1.Visible = False
            pnl1.Dock = System.Windows.Forms.DockStyle.Fill

            'IniファイルよりWindow状態取得
            If Com05_IniGet(FK01.gstrMyPgIniFullPath, _
                            Me.Name, _
                            "WindowState", _
                            strBuf) = 0 And strBuf <> "" Then
                ' The stored value is the integer written by the FormClosing handler, so "2"
                ' matches Maximized through implicit conversion. A saved Minimized state restores
                ' nothing and leaves the designer size and position. Any other value restores the
                ' saved width, height, top and left.
                Select Case strBuf
                    Case FormWindowState.Maximized
                        Me.WindowState = Windows.Forms.FormWindowState.Maximized
                    Case FormWindowState.Minimized
                    Case Else
                        'IniファイルよりWindowの幅取得
                        If Com05_IniGet(FK01.gstrMyPgIniFullPath, _
                                        Me.Name, _
                                        "GamenWidth", _
                                        strBuf) = 0 And strBuf <> "" Then
                            ' CInt throws on a non-numeric entry. The exception lands in the
                            ' Catch, and the form is aborted.
                            Me.Width = CInt(strBuf)
                        End If
                        'IniファイルよりWindowの高さ取得
                        If Com05_IniGet(FK01.gstrMyPgIniFullPath, _
                                        Me.Name, _
                                        "GamenHeight", _
                                        strBuf) = 0 And strBuf <> "" Then
                            Me.Height = CInt(strBuf)
                        End If

                        'IniファイルよりWindowの上取得
                        If Com05_IniGet(FK01.gstrMyPgIniFullPath, _
                                        Me.Name, _
                                        "GamenTop", _
                                        strBuf) = 0 And strBuf <> "" Then
                            Me.Top = CInt(strBuf)
                        End If

                        'IniファイルよりWindowの左取得
                        If Com05_IniGet(FK01.gstrMyPgIniFullPath, _
                                        Me.Name, _
                                        "GamenLeft", _
                                        strBuf) = 0 And strBuf <> "" Then
                            Me.Left = CInt(strBuf)
                        End If
                End Select
            End If

            ' Preview defaults to on. Only a stored "0" turns it off, so a missing key keeps
            ' preview.
            chkPreview.Checked = True
            Com05_IniGet(FK01.gstrMyPgIniFullPath, _
                         Me.Name, _
                         "Preview", _
                         strBuf)
            If strBuf = "0" Then
                chkPreview.Checked = False
            End If

            'テンプレートファイル
            m_ExcelTemplateNm = "FkHb_ListFmt" + FK01.gstrPgID + "_" + FK01.gstrPgNm + ".xlsx"

            ' m_Joken holds the search and print conditions. It is initialised before ReadIni
            ' loads its two stored flags into it.
            m_Joken.Initialize()

            Me.ReadIni()

            'パネル最前面
            pnl1.SendToBack()
            ' Docked controls are laid out from the back of the z-order forward. Sending pnl1,
            ' then pnlFoot, then pnlTitle to the back lets the title and foot panels take their
            ' space before pnl1 fills what is left.
            pnlFoot.SendToBack()
            pnlTitle.SendToBack()

            '詳細表示
            spdBody.Visible = False
            ' The grid fills its area but stays hidden until a search returns rows.
            spdBody.Dock = DockStyle.Fill

             'スプレッドの定義
            If Me.SetSpdDefine() <> 0 Then
                ' SetSpdDefine has already shown its own message, so only the Abort result is set
                ' here.
                Me.DialogResult = Windows.Forms.DialogResult.Abort
                Exit Sub
            End If

            ' Both dates default to today as fixed-width yyyyMMdd text. FncErrCheck and
            ' txtDenYmdFr_Validated compare this text as plain strings.
            txtHenkYmdFr.Text = Now.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            txtHenkYmdTo.Text = Now.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            txtTokskCd.Text = ""
            lblTokskRm.Text = ""

            txtGenbaNm.Text = ""

            ' Loads the office list into cboJigyou. ReadData later reads the office code from the
            ' selected item's Tag.
            FK04.FK04_SetCombo_Jigyou(True, strErrMsg, cboJigyou)
            '事業所の初期値
            If FK01.gstrInpJigyou.Trim <> "" Then
                ' Preselects the office held in FK01.gstrInpJigyou when one is set, otherwise the
                ' first entry.
                FK04.FK04_GetComboSelectIndex(cboJigyou, FK01.gstrInpJigyou, True)
            Else
                cboJigyou.SelectedIndex = 0
            End If


        Catch ex As Exception
            ' A StackTrace built inside the Catch has the current method as frame 0. The message
            ' therefore names the class and method that failed, after the exception text.
            Dim st As StackTrace = New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message + vbCrLf + vbCrLf + _
                        sf.GetMethod().ReflectedType.ToString + vbCrLf + _
                        sf.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg _
                            , C_XLS_SHEET_NM _
                            , MessageBoxButtons.OK _
                            , MessageBoxIcon.Exclamation)
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try

    End Sub
#End Region

#Region "プロパティ"
    Private Property PO_ErrMsg As String

#End Region

#Region "イベント処理"

    ''' <summary>
    ''' フォームロード
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ReturnSlipListForm_Load(ByVal sender As System.Object, _
                                  ByVal e As System.EventArgs) _
                                  Handles Me.Load
        ' Registers this program as active, sets shortcuts, and then either runs the unattended
        ' print flow or enters Init mode. Any message is shown in Finally, and the screen then
        ' drops to InitErr.
        Dim strErrMsg As String = ""
        Try
            'アクティブPG更新
            If FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, strErrMsg) < 0 Then
                ' A negative return ends the load quietly. The form stays in its constructed state
                ' with pnl1 hidden.
                Exit Sub
            End If

            'ショートキー設定
            CtlDef.SetShortcuts(Me, GcShortcut1)

            ' gstrAddParam needs more than three entries so that entry 3 exists. Entry 2 selects
            ' this mode, and entry 3 is stored as m_Joken.SokudenSiji.
            If FK01.gstrAddParam.Length > 3 AndAlso FK01.gstrAddParam(2) = "返却即伝" Then
                '即伝発行

                If FK01.gstrAddParam(3).Trim = "" Then
                    ' Exit Sub still runs Finally, which shows this message and switches to
                    ' InitErr.
                    strErrMsg = "即伝発行する返却データ情報が指定されていません"
                    Exit Sub
                End If

                Call SubChangeMode(MyMode.InitErr)
                m_sokuden = True
                ' The form is hidden so the search and the print run without showing the list.
                Me.Visible = False

                m_Joken.SokudenSiji = FK01.gstrAddParam(3)

                ' The user's own preview choice is saved here and restored after printing, because
                ' the FormClosing handler writes chkPreview to the ini file. This run uses
                ' SokudenPreviewOn instead.
                Dim bkChkPre As Boolean = chkPreview.Checked
                If m_Joken.SokudenPreviewOn = True Then
                    chkPreview.Checked = True
                Else
                    chkPreview.Checked = False
                End If

                ' The search must run before F10. With m_sokuden set, the search selects every
                ' row, and SubF10Syori prints whatever is selected.
                btnSearch_Click(Nothing, Nothing)

                SubF10Syori()

                chkPreview.Checked = bkChkPre

                ' Close raises FormClosing, which saves the settings, including the restored
                ' preview choice.
                Me.Close()
                Exit Sub
            End If

            ' Normal start: the condition panel is shown and every function key stays disabled
            ' until a search finds rows.
            Call SubChangeMode(MyMode.Init)
        Catch ex As Exception
            Dim st As StackTrace = New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message + vbCrLf + vbCrLf + _
                        sf.GetMethod().ReflectedType.ToString + vbCrLf + _
                        sf.GetMethod().Name

        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg _
                            , C_XLS_SHEET_NM _
                            , MessageBoxButtons.OK _
                            , MessageBoxIcon.Exclamation)
                Call SubChangeMode(MyMode.InitErr)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' FormClosing
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ReturnSlipListForm_FormClosing(ByVal sender As Object, _
                                         ByVal e As System.Windows.Forms.FormClosingEventArgs) _
                                         Handles Me.FormClosing

        ' Logs the close and saves window geometry and the preview choice. WindowState is stored
        ' as its integer value so the constructor can match it on the next start.
        FK01_WriteOpeLog("終了", "")

        '画面状態をIniファイルに書き込む
        Com05_IniSet(FK01.gstrMyPgIniFullPath, _
                       Me.Name, _
                       "WindowState", _
                       CStr(CInt(Me.WindowState)))

        '幅をIniファイルに書き込む
        Com05_IniSet(FK01.gstrMyPgIniFullPath, _
                       Me.Name, _
                       "GamenWidth", _
                       CStr(Me.Width))

        '高さをIniファイルに書き込む
        Com05_IniSet(FK01.gstrMyPgIniFullPath, _
                       Me.Name, _
                       "GamenHeight", _
                       CStr(Me.Height))

        '上をIniファイルに書き込む
        Com05_IniSet(FK01.gstrMyPgIniFullPath, _
                      Me.Name, _
                      "GamenTop", _
                      CStr(Me.Top))

        '左をIniファイルに書き込む
        Com05_IniSet(FK01.gstrMyPgIniFullPath, _
                      Me.Name, _
                      "GamenLeft", _
                      CStr(Me.Left))

        If chkPreview.Checked = True Then
            Com05_IniSet(FK01.gstrMyPgIniFullPath, _
                             Me.Name, _
                             "Preview", _
                             "1")
        Else
            Com05_IniSet(FK01.gstrMyPgIniFullPath, _
                             Me.Name, _
                             "Preview", _
                             "0")
        End If

        ' WriteIni stores the two m_Joken flags in the same ini section.
        Me.WriteIni()
    End Sub

    ''' <summary>
    ''' キーイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ReturnSlipListForm_KeyDown(ByVal sender As Object, _
                                     ByVal e As System.Windows.Forms.KeyEventArgs) _
                                     Handles Me.KeyDown
        ' F1 is ignored while a drop-down list is open, so the key reaches the list. It is also
        ' ignored while the form is disabled, which btnSearch_Click and SubF10Syori do during
        ' their work, so a second search cannot start.
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) Then Exit Sub
        If Not Me.Enabled Then Exit Sub

        Select Case e.KeyCode
            Case Keys.F1
                e.Handled = True
                btnSearch_Click(Nothing, Nothing)
        End Select
    End Sub


#End Region

#Region "ボタン押下処理"
    ''' <summary>
    ''' スプレッド項目定義
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SetSpdDefine() As Integer
        ' Returns 0 only when every style below registers. Any nonzero result from SpdComm skips
        ' the assignment and leaves -255, and the constructor then aborts the form.
        Dim strErrMsg As String = ""

        Dim ret As Integer = -255
        Try

            spdBody.TabStripPlacement = TabStripPlacement.Bottom

            'キーマップ変更
            SpdComm.SetFocusIndicator(spdBody)
            SpdComm.ChangeInputmap(spdBody)

            'カラム毎の設定
            spdBody_Sheet1.Columns.Default.Resizable = True

            '行固定
            spdBody_Sheet1.Rows.Default.Resizable = False

            'シートの外観
            spdBody_Sheet1.OperationMode = FarPoint.Win.Spread.OperationMode.ExtendedSelect

            '列固定
            spdBody_Sheet1.FrozenColumnCount = 1

            '行ヘッダー非表示
            spdBody_Sheet1.RowHeader.Visible = False

            'スタイル設定
            If SpdComm.AddNamedStyle_Text(spdBody, C_STYLENAME_TEXT, strErrMsg, _
                                          255, True, _
                                          CellHorizontalAlignment.Left) <> 0 Then
                Exit Try
            End If
            If SpdComm.AddNamedStyle_Text(spdBody, C_STYLENAME_TEXT_RIGHT, strErrMsg, _
                                          255, True, _
                                          CellHorizontalAlignment.Right) <> 0 Then
                Exit Try
            End If
            If SpdComm.AddNamedStyle_Text(spdBody, C_STYLENAME_TEXT_CENTER, strErrMsg, _
                                   255, True, _
                                   CellHorizontalAlignment.Center) <> 0 Then
                Exit Try
            End If
            ' Both currency styles accept values within plus or minus 99,999,999,999,999.
            ' styCurrency shows no decimals, while stySur shows FK01.gKetaSUR_SYOSU_DISP decimals.
            If SpdComm.AddNamedStyle_Currency(spdBody, C_STYLENAME_CURRENCY, 0, _
                                              -99999999999999, 99999999999999, True, strErrMsg, True, True) <> 0 Then
                Exit Try
            End If
            If SpdComm.AddNamedStyle_Currency(spdBody, C_STYLENAME_SUR, FK01.gKetaSUR_SYOSU_DISP, _
                                              -99999999999999, 99999999999999, True, strErrMsg, True, True) <> 0 Then
                Exit Try
            End If

            ret = 0
        Catch ex As Exception
            Dim st As StackTrace = New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message + vbCrLf + vbCrLf + _
                        sf.GetMethod().ReflectedType.ToString + vbCrLf + _
                        sf.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg _
                            , C_XLS_SHEET_NM _
                            , MessageBoxButtons.OK _
                            , MessageBoxIcon.Exclamation)
            End If
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' 詳細設定処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnSyosai_Click(sender As Object, _
                               e As EventArgs) _
                               Handles btnSyosai.Click

        ' Opens the FRM_DL12_002 dialog modally and repeats the current search only when it closes
        ' with OK. The dialog is disposed in Finally on every path.
        Dim strErrMsg As String = ""
        Dim frm As FRM_DL12_002 = Nothing

        Try

            frm = New FRM_DL12_002()

            If frm.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If

            btnSearch_Click(Nothing, Nothing)

        Catch ex As Exception
            Dim st As StackTrace = New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message + vbCrLf + vbCrLf + _
                        sf.GetMethod().ReflectedType.ToString + vbCrLf + _
                        sf.GetMethod().Name
            Me.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg _
                            , C_XLS_SHEET_NM _
                            , MessageBoxButtons.OK _
                            , MessageBoxIcon.Exclamation)
            End If
            If (Not frm Is Nothing) Then
                frm.Dispose()
                frm = Nothing
            End If

        End Try
    End Sub

    ''' <summary>
    ''' 検索押下処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnSearch_Click(sender As Object, e As EventArgs) _
                                Handles btnSearch.Click
        ' Runs FncErrCheck, ReadData and ShowData in order, with the form disabled and a two-step
        ' progress form open. Every early Exit Sub still passes through Finally, which closes the
        ' progress form, re-enables the form and shows any message.
        Dim strErrMsg As String = ""

        Try
            Me.Enabled = False
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            ' Panel2 stays hidden until SubChangeMode(Hyoji) shows it again after a successful
            ' display.
            Panel2.Visible = False

            FK01_WriteOpeLog("検索", _
                  "返却日: " & txtHenkYmdFr.Text & " " & "～" & " " & txtHenkYmdTo.Text _
                  & ", 得意先コード: " & txtTokskCd.Text.Trim)

            '入力チェック
            If FncErrCheck() < 0 Then
                ' FncErrCheck shows its own message, so nothing more is reported here.
                Exit Sub
            End If

            spdBody.Visible = False

            'フォーカスを移す(すぐ下でメッセージを表示せずに待機メッセージを表示する)
            If m_frmSyori Is Nothing Then
                m_frmSyori = New FRM_COM09_001(Me, True, {"データ取得中", _
                                                          "データ表示中"})
                m_frmSyori.SetBarValue(1, 0)
            End If

            '印刷するデータを収集する。
            If ReadData() < 0 Then
                Exit Sub
            End If

            ' In the unattended run an empty result ends silently, with no message.
            If m_dtDenpyo.Rows.Count < 1 Then
                If m_sokuden = True Then
                    Exit Sub
                End If

                strErrMsg = "集計結果は０件でした。"
                ' Focus returns to the from-date so the user can change the range.
                Me.ActiveControl = txtHenkYmdFr
                Exit Sub
            End If

            If m_dtDenpyo.Rows.Count <> 0 Then
                ' Formats the row count with digit grouping and a 件 suffix, for example 1234 rows
                ' give "1,234 件".
                lblDataCnt.Text = m_dtDenpyo.Rows.Count.ToString("#,##0 件")
                If Not m_frmSyori Is Nothing Then
                    ' ShowData advances the progress by one per row, so the row count is passed
                    ' here.
                    m_frmSyori.SetBarValue(m_dtDenpyo.Rows.Count, 0)
                End If

                If ShowData() < 0 Then
                    Exit Sub
                End If

                spdBody.Visible = True

                'アクティブセル移動
                spdBody.ActiveSheet.SetActiveCell(0, 1)
                spdBody.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)

                spdBody.ActiveSheet.SetActiveCell(0, 0)
                spdBody.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)

            End If

            If Not m_frmSyori Is Nothing Then
                If m_sokuden = False Then
                    ' Brings this window back to the front after the progress form closes, except
                    ' in the hidden unattended run.
                    FK01.FK01_FncToTopGamen(Me.Handle, strErrMsg)
                End If

                m_frmSyori.Close()
                m_frmSyori = Nothing
            End If

            ' The unattended run selects every row for SubF10Syori, while a normal search
            ' preselects only the first row. SubF10Syori reads only the row span of each
            ' selection.
            If m_sokuden = True Then
                btnAllChoose_Click(Nothing, Nothing)
            Else
                spdBody.ActiveSheet.AddSelection(0, 0, 1, enmCol.ListEnd - 1)
            End If

            Me.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default
            SubChangeMode(MyMode.Hyoji)
        Catch ex As Exception
            Dim st As StackTrace = New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message + vbCrLf + vbCrLf + _
                        sf.GetMethod().ReflectedType.ToString + vbCrLf + _
                        sf.GetMethod().Name
        Finally
            ' Repeats the progress-form cleanup for paths that exit before the normal close.
            ' Errors from it are discarded so that the form is still re-enabled and the message
            ' still appears.
            Try
                If Not m_frmSyori Is Nothing Then
                    If m_sokuden = False Then
                        FK01.FK01_FncToTopGamen(Me.Handle, "")
                    End If

                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception

            End Try
            Me.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg _
                               , C_XLS_SHEET_NM _
                               , MessageBoxButtons.OK _
                               , MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

    ''' <summary>
    ''' エラーチェック処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function FncErrCheck() As Integer
        ' Returns 0 when the date range is acceptable and -255 otherwise, showing the message
        ' itself. The to-date is first pulled up to the from-date. The dates are then compared as
        ' yyyyMMdd strings, where character order matches date order because every value has the
        ' same width.
        Dim strErrMsg As String = ""
        Dim iRet As Integer = -255
        Try

            Call Me.txtDenYmdFr_Validated(Nothing, Nothing)

            '返却日のチェック
            If Trim(Me.txtHenkYmdFr.Text) <> "" And _
                           Trim(Me.txtHenkYmdTo.Text) <> "" Then
                If Me.txtHenkYmdFr.Text > Me.txtHenkYmdTo.Text Then
                    Me.ActiveControl = Me.txtHenkYmdTo
                    MessageBox.Show("返却日の範囲指定が不正です", C_XLS_SHEET_NM, _
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Try
                End If
            End If

            iRet = 0
        Catch ex As Exception
            Dim st As StackTrace = New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message + vbCrLf + vbCrLf + _
                        sf.GetMethod().ReflectedType.ToString + vbCrLf + _
                        sf.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg _
                            , C_XLS_SHEET_NM _
                            , MessageBoxButtons.OK _
                            , MessageBoxIcon.Exclamation)
            End If
        End Try
        Return iRet
    End Function

    ''' <summary>
    ''' データの読込
    ''' </summary>
    Private Function ReadData() As Integer
        ' Copies the screen conditions into m_Joken and runs GetData_Henkyaku_Hyoji. Returns -255
        ' on a fetch failure, an exception or a cancel, after showing the message. btnSearch_Click
        ' reads the result rows from m_dtDenpyo after this returns.
        Dim strErrMsg As String = ""
        Dim iRet As Integer = -255
        Try

            '検索条件の取得
            With m_Joken
                .HenkYmdFr = Me.txtHenkYmdFr.Text.Trim
                .HenkYmdTo = Me.txtHenkYmdTo.Text.Trim

                ' SelectedItem.Tag carries the office code. With no selection this throws, and the
                ' exception message is shown instead of searching.
                .JigyouCd = CStr(cboJigyou.SelectedItem.Tag)

                ' CdCheck runs before the text is read, so the customer code is taken after the
                ' control's own check.
                txtTokskCd.CdCheck()

                .TokskCd = Me.txtTokskCd.Text.Trim

                .GenbaNm_Like = txtGenbaNm.Text.Trim
            End With

            If Not m_frmSyori Is Nothing Then
                m_frmSyori.SetBarValue(1)
            End If

            ' The previous search's dataset is disposed before a new one is passed to the query.
            If Not m_ds Is Nothing Then
                m_ds.Dispose()
                m_ds = Nothing
            End If

            m_ds = New DataSet

            '検索処理実行
            If GetData_Henkyaku_Hyoji(m_ds, strErrMsg) < 0 Then
                Exit Try
            End If

            ' CountUp advances the progress, and DoEvents lets a click on the cancel button be
            ' processed before CancelClicked is read.
            If Not m_frmSyori Is Nothing Then
                '中止ボタンが押されていればここで終了
                m_frmSyori.CountUp()
                Application.DoEvents()
                If m_frmSyori.CancelClicked Then
                    strErrMsg = "処理を中止しました。"
                    Exit Try
                End If
            End If

            iRet = 0
        Catch ex As Exception
            Dim st As StackTrace = New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message + vbCrLf + vbCrLf + _
                        sf.GetMethod().ReflectedType.ToString + vbCrLf + _
                        sf.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg _
                                , C_XLS_SHEET_NM _
                                , MessageBoxButtons.OK _
                                , MessageBoxIcon.Exclamation)
            End If
        End Try
        Return iRet
    End Function

    ''' <summary>
    ''' データの表示
    ''' </summary>
    Private Function ShowData() As Integer
        ' Fills spdBody_Sheet1 from m_dtDenpyo, writing grid row r from data row r. It expects at
        ' least one row, which btnSearch_Click guarantees before calling it.
        Dim strErrMsg As String = ""
        Dim iRet As Integer = -255

        Try

            With spdBody_Sheet1

                .RowCount = m_dtDenpyo.Rows.Count

                ' Every cell gets the text style first, then the time column is overridden to
                ' centred.
                .Cells(0, 0, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT

                .Cells(0, enmCol.HenkTime, .RowCount - 1, enmCol.HenkTime).StyleName = C_STYLENAME_TEXT_CENTER

                Dim r As Integer
                Dim dr As DataRow
                For r = 0 To m_dtDenpyo.Rows.Count - 1
                    dr = m_dtDenpyo.Rows(r)

                    ' Com06_DayFmt formats the stored date text for display, while HENK_TIME is
                    ' shown as stored.
                    .Cells(r, enmCol.HenkYmd).Text = Com06_DayFmt(dr("HENK_YMD").ToString)
                    .Cells(r, enmCol.HenkTime).Text = CStr(dr("HENK_TIME"))

                    .Cells(r, enmCol.TokskCd).Text = dr("TOKSK_CD").ToString.Trim
                    ' Both name parts are trimmed and joined with one space. A blank second part
                    ' leaves a trailing space, for example "ABC" and "" give "ABC ".
                    .Cells(r, enmCol.TokskNm).Text = dr("TOKSK_NM1").ToString.Trim + " " + dr("TOKSK_NM2").ToString.Trim
                    .Cells(r, enmCol.GenbaCd).Text = dr("GENBA_CD").ToString.Trim
                    .Cells(r, enmCol.GenbaNm).Text = dr("GENBA_NM1").ToString.Trim + " " + dr("GENBA_NM2").ToString.Trim

                    ' Each row advances the progress by one and checks for cancel. A cancel
                    ' returns -255, and btnSearch_Click exits before showing the grid.
                    If Not m_frmSyori Is Nothing Then
                        m_frmSyori.CountUp(1)
                        Application.DoEvents()
                        If m_frmSyori.CancelClicked Then
                            strErrMsg = "処理を中止しました。"
                            Exit Try
                        End If
                    End If
                Next
            End With

            SubChangeMode(MyMode.Hyoji)
            iRet = 0
        Catch ex As Exception
            Dim st As StackTrace = New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message + vbCrLf + vbCrLf + _
                        sf.GetMethod().ReflectedType.ToString + vbCrLf + _
                        sf.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg _
                            , C_XLS_SHEET_NM _
                            , MessageBoxButtons.OK _
                            , MessageBoxIcon.Exclamation)
            End If
        End Try
        Return iRet
    End Function

    ''' <summary>
    ''' 画面制御
    ''' </summary>
    ''' <param name="PI_Mode">画面モード</param>
    ''' <remarks></remarks>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        ' Sets panel visibility, focus and function-key state for the given mode and records the
        ' mode in m_mode. Only Hyoji enables a key, and that key is F10. An unknown value shows a
        ' message but is still stored in m_mode.
        Dim strErrMsg As String = ""
        Try

            Select Case PI_Mode

                ' InitErr keeps pnl1 hidden, so no conditions can be entered.
                Case MyMode.InitErr
                    Me.pnl1.Visible = False

                    '機能ボタン初期化
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F6, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F7, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F8, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F11, FRM_COM01_001.SyoriBtnState.OutOfUse)
                Case MyMode.Init

                    '初期処理にて使用可能なボタンのみを表示する。
                    Me.pnl1.Visible = True

                    'ボタンすべてを使用不可
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F6, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F7, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F8, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F11, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    Panel2.Visible = False
                    spdBody.Visible = False
                    Me.ActiveControl = txtHenkYmdFr

                Case MyMode.Hyoji

                    Panel2.Visible = True

                    'ボタンすべてを使用不可
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F6, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F7, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F8, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, FRM_COM01_001.SyoriBtnState.CanUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F11, FRM_COM01_001.SyoriBtnState.OutOfUse)

                    spdBody.Visible = True
                    Me.ActiveControl = spdBody

                Case Else
                    strErrMsg = "入力パラメータが不正です。" & vbCrLf & _
                                "PI_Mode = " & PI_Mode & "  SubChangeModeプロシージャ"
            End Select

            m_mode = PI_Mode

        Catch ex As Exception
            Dim st As StackTrace = New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message + vbCrLf + vbCrLf + _
                        sf.GetMethod().ReflectedType.ToString + vbCrLf + _
                        sf.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg _
                            , C_XLS_SHEET_NM _
                            , MessageBoxButtons.OK _
                            , MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Protected Overrides Sub SubF5Syori()
        '未使用
    End Sub

    Protected Overrides Sub SubF6Syori()
        '未使用
    End Sub

    Protected Overrides Sub SubF8Syori()
        '未使用
    End Sub

    Protected Overrides Sub SubF9Syori()
        '未使用
    End Sub

    Protected Overrides Sub SubF10Syori()
        ' Prints the selected slips. It checks for a selection, the template file and a printer,
        ' then copies the selected rows into m_dtPrintOn, builds the report with PrintData, and
        ' finally previews or prints it. The default printer is switched for the run and restored
        ' in Finally.
        Dim strErrMsg As String = ""

        Try

            Dim srs As FarPoint.Win.Spread.Model.CellRange() = spdBody_Sheet1.GetSelections

            ' With nothing selected, the unattended run ends silently, and an interactive run asks
            ' the user to choose rows.
            If srs.Length = 0 Then
                If m_sokuden = True Then
                    Exit Sub
                End If

                strErrMsg = "出力対象データが選択されていません　" +
                                "一覧から出力したいデータを選択してください"
                Exit Sub
            End If

            Me.Enabled = False
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            '---------------------------------
            'テンプレートファイルがあるかチェック
            '---------------------------------
            If Com05_CheckFileExist( _
               FK01.gstrXlsDirNm & "\" & m_ExcelTemplateNm, _
               False) <> 0 Then
                strErrMsg = "デザインファイルがありません" + vbCrLf + _
                            "(" + FK01.gstrXlsDirNm & "\" & m_ExcelTemplateNm + ")"
                Exit Sub
            End If

            '---------------------------------------------------
            'プリンタ名の取得
            '---------------------------------------------------
            Dim strPrinterNm As String = ""
            ' CheckZenkaiPritner reports a missing printer itself and leaves strErrMsg empty, so
            ' no second message appears.
            If CheckZenkaiPritner(strPrinterNm, strErrMsg) < 0 Then
                Exit Sub
            End If

            ' Clone copies only the columns of m_dtDenpyo, giving an empty table with the same
            ' schema for ImportRow.
            m_dtPrintOn = m_dtDenpyo.Clone

            Dim idx As Integer
            ' Each selected range is copied row by row in the order the grid gives them, largest
            ' first; a range lying inside another is not given again.
            For idx = 0 To srs.Length - 1
                Dim r As Integer
                For r = 0 To srs(idx).RowCount - 1
                    ' Grid row indexes equal m_dtDenpyo row indexes because ShowData wrote grid
                    ' row r from data row r.
                    Dim rowIdx As Integer = srs(idx).Row + r
                    m_dtPrintOn.ImportRow(m_dtDenpyo.Rows(rowIdx))
                Next
            Next

            ' The log records the first selected row's customer code in lower case and the number
            ' of slips. The selection check above means row 0 exists.
            FK01_WriteOpeLog("発行",
                             "1行目の得意先コード: " & CStr(m_dtPrintOn.Rows(0).Item("TOKSK_CD")).ToLowerInvariant &
                             ", 指定伝票件数: " & CStr(m_dtPrintOn.Rows.Count))

            ' The chosen printer becomes the default for this run. Finally restores
            ' FK01.gstrDefaultPrinterNm on every path.
            FK01.FK01_SetDefaultPrinter(strPrinterNm)
            m_allPageCnt = 0

            If PrintData(strErrMsg) < 0 Then
                Exit Sub
            End If

            ' Slips with no detail rows produce no pages. When nothing was produced at all, the
            ' preview step is skipped.
            If m_allPageCnt > 0 Then
                Dim frmPre As FRM_COM01_Preview
                frmPre = New FRM_COM01_Preview(m_DocmentNm, _
                                               FK01.gstrMyTmpDirNm & "\" & m_DocmentNm, _
                                               strPrinterNm)
                Try
                    ' The preview form receives the finished document by name from XlsxReport1. It
                    ' is shown modally or prints directly depending on chkPreview, and it is
                    ' disposed in either case.
                    frmPre.SetDocument(XlsxReport1.GetDocument(m_DocmentNm))
                    If chkPreview.Checked = True Then
                        frmPre.ShowDialog(Me)
                    Else
                        frmPre.PrintDirect()
                    End If
                Finally
                    frmPre.Dispose()
                End Try
                frmPre = Nothing
            End If
        Catch ex As Exception
            Dim st As StackTrace = New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message + vbCrLf + vbCrLf + _
                        sf.GetMethod().ReflectedType.ToString + vbCrLf + _
                        sf.GetMethod().Name
        Finally

            'デフォルトのプリンタへ設定
            FK01.FK01_SetDefaultPrinter(FK01.gstrDefaultPrinterNm)

            Try
                If Not m_frmSyori Is Nothing Then
                    If m_sokuden = False Then
                        FK01.FK01_FncToTopGamen(Me.Handle, "")
                    End If

                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception

            End Try
            Me.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg _
                               , C_XLS_SHEET_NM _
                               , MessageBoxButtons.OK _
                               , MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

    Protected Overrides Sub SubF11Syori()
        '未使用
    End Sub

    ''' <summary>
    ''' 前回プリンタ設定チェック
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckZenkaiPritner(ByRef PO_PrinterNm As String, ByRef PO_ErrMsg As String) As Integer
        ' Reads the printer name saved under the first key of m_iniKeyPrinterNm and passes it to
        ' Com02_CheckWanPrinter. A non-empty return is used as the printer name, and an empty
        ' return falls back to the name left in buf. With preview off and no printer left, it
        ' shows a message and returns -255. With preview on, an empty name is accepted.
        Dim iRet As Integer = -255

        Try

            PO_PrinterNm = ""
            Dim buf As String = ""
            Dim pBuf As String = ""
            Dim isNet As Boolean = False
            Dim iniIdx As Integer = 0

            'Iniファイルよりプリンタ取得
            Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, m_iniKeyPrinterNm(iniIdx), pBuf)

            Dim useCode As String = ""

            useCode = Com02.Com02_CheckWanPrinter(pBuf, buf, isNet)
            If useCode = "" Then
                '指定されたプリンタが有効の場合
                useCode = buf
                If chkPreview.Checked = False And useCode = "" Then
                    '指定がプレビューでない場合、プリンタの指定が必要
                    '使えるプリンタがありません
                    MessageBox.Show("使えるプリンタがありませんでした。印刷を中止します" & vbCrLf & _
                                    "プリンタを設定してください", _
                                    C_XLS_SHEET_NM, _
                                    MessageBoxButtons.OK _
                                    )
                    Exit Try
                End If
            End If

            PO_PrinterNm = useCode

            iRet = 0

        Catch ex As Exception
            ' Unlike the other methods, this one passes the exception text back instead of showing
            ' it, and SubF10Syori displays it.
            Dim st As StackTrace = New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + _
                        sf.GetMethod().ReflectedType.ToString + vbCrLf + _
                        sf.GetMethod().Name
        End Try

        Return iRet
    End Function

    ''' <summary>
    ''' 印刷処理
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <remarks></remarks>
    Protected Function PrintData(ByRef PO_ErrMsg As String) As Integer
        ' Opens the template, starts a report named m_DocmentNm, and writes each slip in
        ' m_dtPrintOn through PrintDenpyo under a one-step progress form that can cancel the run.
        ' Returns 0 only when every slip is written and the report is ended. A failing slip or a
        ' cancel leaves -255.
        Dim iRet As Integer = -255
        Try

            PO_ErrMsg = ""

            ' The search already closed its own progress form, so a new one-step form is created
            ' for printing.
            m_frmSyori =
            New FRM_COM09_001(Me, True, {"データ出力中"})

            ' Progress is sized to one tick per slip, and the loop counts up once after each slip.
            m_frmSyori.SetBarValue(m_dtPrintOn.Rows.Count)

            With XlsxReport1
                .FileName = FK01.gstrXlsDirNm & "\" & m_ExcelTemplateNm
                .Report.Start(ReportMode.Speed, m_DocmentNm)
                .Report.File()

                Dim r As Integer
                For r = 0 To m_dtPrintOn.Rows.Count - 1
                    If PrintDenpyo(m_dtPrintOn.Rows(r)) < 0 Then
                        Exit Try
                    End If

                    If Not m_frmSyori Is Nothing Then
                        '中止ボタンが押されていればここで終了
                        m_frmSyori.CountUp()
                        Application.DoEvents()
                        If m_frmSyori.CancelClicked Then
                            PO_ErrMsg = "処理を中止しました。"
                            Exit Try
                        End If
                    End If
                Next

                ' Page.End closes the last page opened by MakeNewPage before the report is ended.
                .Page.End()
                .Report.End()
            End With
            If Not m_frmSyori Is Nothing Then
                ' The window is brought back to the front only in interactive runs. The progress
                ' form is closed here on success and by SubF10Syori's Finally otherwise.
                If m_sokuden = False Then
                    FK01.FK01_FncToTopGamen(Me.Handle, PO_ErrMsg)
                End If

                m_frmSyori.Close()
                m_frmSyori = Nothing
            End If

            iRet = 0

        Catch ex As Exception
            Dim st As StackTrace = New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + _
                        sf.GetMethod().ReflectedType.ToString + vbCrLf + _
                        sf.GetMethod().Name
        Finally
            ' Page.End and Report.End are repeated here so that a report left open by an early
            ' exit is closed. Each call is wrapped separately with exceptions discarded, so the
            ' second still runs if the first throws.
            Try

                XlsxReport1.Page.End()

            Catch ex As Exception
            End Try
            Try

                XlsxReport1.Report.End()

            Catch ex As Exception

            End Try
        End Try

        Return iRet
    End Function

    ''' <summary>
    ''' 伝票単位出力
    ''' </summary>
    ''' <param name="PI_dr">指定伝票情報行</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function PrintDenpyo(ByRef PI_dr As DataRow) As Integer
        ' Writes one slip. It loads the slip's detail rows, opens a page for the first row, and
        ' starts a new page whenever the detail count passes a multiple of m_meisaiCntArr. A slip
        ' with no detail rows returns 0 without opening a page.
        Dim strErrMsg As String = ""
        Dim iRet As Integer = -255
        Try
            Dim drMei As DataTable = Nothing
            If GetData_Henkyaku_Meisai(PI_dr, drMei, strErrMsg) < 0 Then
                Exit Try
            End If

            ' An empty detail set counts as success, so the remaining slips still print, but it
            ' adds nothing to m_allPageCnt.
            If drMei.Rows.Count = 0 Then
                iRet = 0
                Exit Try
            End If

            With XlsxReport1

                ' m_shtNm names the template sheet that MakeNewPage starts each slip's first page
                ' from.
                m_shtNm = C_XLS_SHEET_NM
                Dim pageNo As Integer = 1
                Dim pageRow As Integer

                ' Each page's header comes from a detail row, so MakeNewPage reads header columns
                ' such as KAISYA_NM and TOKSK_CD from the detail data.
                Call MakeNewPage(pageNo, drMei.Rows(0))

                Dim meisaiCnt As Integer = 1

                Dim r As Integer
                For r = 0 To drMei.Rows.Count - 1
                    Dim dr As DataRow = drMei.Rows(r)

                    ' meisaiCnt is the 1-based number of the detail about to be written. With
                    ' m_meisaiCntArr at 10, for example, details 1 to 10 go on page 1 at rows 0 to
                    ' 9. Detail 11 matches 10 × 1 + 1 and opens page 2 at row 0, and detail 21
                    ' opens page 3.
                    If r <> 0 AndAlso meisaiCnt = m_meisaiCntArr * pageNo + 1 Then
                        pageNo = pageNo + 1
                        Call MakeNewPage(pageNo, dr)
                        ' pageRow restarts at 0 on each new page, and on page 1 it starts at the
                        ' Integer default of 0.
                        pageRow = 0
                    End If

                    If PrintMeisai_NrmLine(pageRow, dr) < 0 Then
                        Exit Try
                    End If

                    pageRow = pageRow + 1
                    meisaiCnt = meisaiCnt + 1

                Next

            End With

            iRet = 0
        Catch ex As Exception
            Dim st As StackTrace = New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message + vbCrLf + vbCrLf + _
                        sf.GetMethod().ReflectedType.ToString + vbCrLf + _
                        sf.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg _
                            , C_XLS_SHEET_NM _
                            , MessageBoxButtons.OK _
                            , MessageBoxIcon.Exclamation)
            End If
        End Try
        Return iRet
    End Function

    ''' <summary>
    ''' 印刷処理(明細)
    ''' </summary>
    ''' <param name="PI_cy">印刷開始位置</param>
    ''' <param name="PI_drMei">明細データ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function PrintMeisai_NrmLine(ByVal PI_cy As Integer, _
                                         ByRef PI_drMei As DataRow) As Integer
        ' Writes one detail row at row offset PI_cy of the current page, addressing template cells
        ' by their ** names with column offset 0. Rows whose HIN_SYU_BNR is below 101 use a
        ' name-with-type and unit-price layout. Other rows print the spec, the return category and
        ' the start and end dates.
        Dim strErrMsg As String = ""
        Dim iRet As Integer = -255

        Try
            With XlsxReport1

                '商品コードの出力
                If CStr(PI_drMei("OUTHIN_CD")).Trim = "" Then
                    .Cell("**商品コード", 0, PI_cy).Value = CStr(PI_drMei("HIN_CD"))
                Else
                    .Cell("**商品コード", 0, PI_cy).Value = CStr(PI_drMei("OUTHIN_CD"))
                End If

                '数量の出力
                If CDec(PI_drMei("URI_SUR")) <> 0 Then
                    Select Case m_Joken.SurInjiDecZero
                        Case enmInjiDecimalZero.Zero
                            .Cell("**数量", 0, PI_cy).Value = ToCurrency(ToEffectiveDigit_Zero(PI_drMei("URI_SUR").ToString, FK01.gKetaSUR_SYOSU_DISP))
                        Case enmInjiDecimalZero.Space
                            .Cell("**数量", 0, PI_cy).Value = ToCurrency(ToEffectiveDigit(PI_drMei("URI_SUR").ToString, FK01.gKetaSUR_SYOSU_DISP))
                        Case Else
                            ' Trimming is skipped when there are no decimal places, because
                            ' TrimEnd("0") would strip the zeros of a whole number such as "100",
                            ' leaving "1". With decimals, text formatted as "12.50" becomes
                            ' "12.5", and "12.00" becomes "12".
                            If FK01.gKetaSUR_SYOSU_DISP = 0 Then
                                .Cell("**数量", 0, PI_cy).Value = ToCurrency(ToEffectiveDigit_Zero(PI_drMei("URI_SUR").ToString, FK01.gKetaSUR_SYOSU_DISP))
                            Else
                                .Cell("**数量", 0, PI_cy).Value = ToCurrency(ToEffectiveDigit_Zero(PI_drMei("URI_SUR").ToString, FK01.gKetaSUR_SYOSU_DISP)).TrimEnd("0"c).TrimEnd("."c)
                            End If
                    End Select
                End If

                ' For HIN_SYU_BNR below 101 the name is prefixed with the type text in brackets,
                ' for example type "A" and name "B" give " (A) B".
                If CInt(PI_drMei("HIN_SYU_BNR")) < 101 Then
                    Dim saiFmt As String = ""
                    saiFmt = " (" & CStr(PI_drMei("HIN_SYU_RM")).Trim & ") "

                    If CStr(PI_drMei("OUTHIN_NM1")).Trim = "" Then
                        saiFmt = saiFmt & CStr(PI_drMei("HIN_NM1"))
                    Else
                        saiFmt = saiFmt & CStr(PI_drMei("OUTHIN_NM1"))
                    End If
                    .Cell("**品名１", 0, PI_cy).Value = saiFmt
                    Dim tankaStr As String = ""
                    If m_Joken.injiHanbaiTanka Then
                        If CDec(PI_drMei("TANKA")) <> Decimal.Zero Then
                            If FK01.gKetaTANKA_SYOSU_DISP = 0 Then
                                tankaStr = ToCurrency(ToEffectiveDigit_Zero(PI_drMei("TANKA").ToString, FK01.gKetaTANKA_SYOSU_DISP))
                            Else
                                tankaStr = ToCurrency(ToEffectiveDigit_Zero(PI_drMei("TANKA").ToString, FK01.gKetaTANKA_SYOSU_DISP)).TrimEnd("0"c).TrimEnd("."c)
                            End If

                            If tankaStr <> "" Then
                                tankaStr = "　(単価 " & tankaStr & "円)"
                            End If
                        End If
                    End If
                    ' Remarks receive the unit-price suffix only in this branch, while the other
                    ' branch writes BIKOU alone.
                    .Cell("**備考", 0, PI_cy).Value = CStr(PI_drMei("BIKOU")) & tankaStr
                Else

                    If CStr(PI_drMei("OUTHIN_NM1")).Trim = "" Then
                        .Cell("**品名１", 0, PI_cy).Value = CStr(PI_drMei("HIN_NM1"))
                    Else
                        .Cell("**品名１", 0, PI_cy).Value = CStr(PI_drMei("OUTHIN_NM1"))
                    End If
                    .Cell("**品名２", 0, PI_cy).Value = CStr(PI_drMei("KIKAKU"))

                    .Cell("**返却区分", 0, PI_cy).Value = CStr(PI_drMei("HENK_KBN_NM")).Trim

                    ' Start and end dates print as month/day through FORMAT_DATE_TYPE.SLASH_MD.
                    .Cell("**開始日", 0, PI_cy).Value = ToYMDFormat(CStr(PI_drMei("START_YMD")), FORMAT_DATE_TYPE.SLASH_MD)
                    .Cell("**終了日", 0, PI_cy).Value = ToYMDFormat(CStr(PI_drMei("END_YMD")), FORMAT_DATE_TYPE.SLASH_MD)
                    .Cell("**備考", 0, PI_cy).Value = CStr(PI_drMei("BIKOU"))

                End If

            End With

            iRet = 0

        Catch ex As Exception
            Dim st As StackTrace = New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message + vbCrLf + vbCrLf + _
                        sf.GetMethod().ReflectedType.ToString + vbCrLf + _
                        sf.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg _
                            , C_XLS_SHEET_NM _
                            , MessageBoxButtons.OK _
                            , MessageBoxIcon.Exclamation)
            End If
        End Try
        Return iRet
    End Function

    Private Function MakeNewPage(ByVal PI_PageNo As Integer, _
                                 ByVal PI_dr As DataRow) As Boolean
        ' Opens a report page for a slip, writes its header cells from PI_dr and counts the page
        ' in m_allPageCnt. Page 1 of a slip ends the previous slip's page, unless this is the
        ' report's first page, and starts a new page from sheet m_shtNm. Later pages of the same
        ' slip follow with Page.Next.
        Dim bRet As Boolean = False
        With XlsxReport1

            ': 総印刷ページ数の集計
            m_allPageCnt += 1

            If PI_PageNo = 1 Then
                If m_allPageCnt <> 1 Then
                    .Page.End()
                End If
                .Page.Start(m_shtNm, "1")
            Else
                .Page.Next()
            End If

            ' Page.Repeat is applied with m_pageRowArr on every page, including continuation
            ' pages.
            .Page.Repeat(1, m_pageRowArr)

            '1行目
            .Cell("**Page", 0, 0).Value = PI_PageNo             'ページ  

            .Cell("**自社名", 0, 0).Value = CStr(PI_dr("KAISYA_NM")).Trim     '自社名
            .Cell("**事業所名", 0, 0).Value = CStr(PI_dr("JIGYOU_NM")).Trim   '事業所名

            .Cell("**印字文字１", 0, 0).Value = CStr(PI_dr("PRINT_MOJI1"))
            .Cell("**印字文字２", 0, 0).Value = CStr(PI_dr("PRINT_MOJI2"))
            .Cell("**印字文字３", 0, 0).Value = CStr(PI_dr("PRINT_MOJI3"))

            .Cell("**得意先_コード", 0, 0).Value = "(" & CStr(PI_dr("TOKSK_CD")).Trim & ")"
            .Cell("**得意先_名称１＋２＋敬称", 0, 0).Value = CStr(PI_dr("TOKSK_NM1")).Trim & " " & CStr(PI_dr("TOKSK_NM2")).Trim & " " & CStr(PI_dr("TOKSK_KEISYO_NM")).Trim
            ' A single address line is written to the lower slot 住所２ and 住所１ is left empty, so one
            ' line prints where the second line would. The site-name slots follow the same rule.
            If CStr(PI_dr("ADR2")).Trim = "" Then
                .Cell("**現場_住所２", 0, 0).Value = CStr(PI_dr("ADR1")).Trim & ""
            Else
                .Cell("**現場_住所１", 0, 0).Value = CStr(PI_dr("ADR1")).Trim & ""
                .Cell("**現場_住所２", 0, 0).Value = CStr(PI_dr("ADR2")).Trim & ""
            End If
            If CStr(PI_dr("GENBA_NM2")).Trim = "" Then
                .Cell("**現場_名称２", 0, 0).Value = CStr(PI_dr("GENBA_NM1")).Trim & ""
            Else
                .Cell("**現場_名称１", 0, 0).Value = CStr(PI_dr("GENBA_NM1")).Trim
                .Cell("**現場_名称２", 0, 0).Value = CStr(PI_dr("GENBA_NM2")).Trim
            End If
            ' The site code prints in brackets only when it is present.
            If CStr(PI_dr("GENBA_CD")).Trim <> "" Then
                .Cell("**現場_コード", 0, 0).Value = "(" & CStr(PI_dr("GENBA_CD")).Trim & ")"
            End If

            ' The guidance text comes from m_Joken, not from the data row, so it is the same on
            ' every slip.
            .Cell("**案内文", 0, 0).Value = m_Joken.Annai
            .Cell("**返却日", 0, 0).Value = ToYMDFormat(CStr(PI_dr("HENK_YMD")).Trim, FORMAT_DATE_TYPE.SLASH_YMD)
            .Cell("**返却時刻", 0, 0).Value = CStr(PI_dr("HENK_TIME")).Trim
            .Cell("**担当者名", 0, 0).Value = CStr(PI_dr("TAN_NM")).Trim

        End With
        Return bRet

    End Function

    ''' <summary>
    ''' VBreportエラーイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub XlsxReport1_Error(ByVal sender As Object, _
                                  ByVal e As AdvanceSoftware.VBReport.ReportErrorEventArgs) _
                                  Handles XlsxReport1.Error
        ' Errors raised by the report library while the report is built are passed to
        ' Com02_JudgeVBReportError together with the report object.
        Com02_JudgeVBReportError(XlsxReport1, e)
    End Sub

    ''' <summary>
    ''' 終了情報取得
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ReadIni() As Integer
        ' Loads the two m_Joken flags saved by WriteIni. SortTokskCd is on only for a stored "1",
        ' while SokudenPreviewOn is on unless the stored value is "0". A missing key therefore
        ' turns sorting off and the unattended preview on.
        Dim strErrMsg As String = ""
        Dim strBuf As String = ""
        Dim iRet As Integer = -255
        Try
            'Iniファイルより得意先コード順フラグ取得
            strBuf = ""
            Com05_IniGet(FK01.gstrMyPgIniFullPath, _
                          Me.Name, _
                          "SortTokskCd", _
                          strBuf)
            If strBuf = "1" Then
                m_Joken.SortTokskCd = True
            Else
                m_Joken.SortTokskCd = False
            End If

            'Iniファイルより即伝プレビューフラグ取得
            strBuf = ""
            Com05_IniGet(FK01.gstrMyPgIniFullPath, _
                          Me.Name, _
                          "SokudenPreviewOn", _
                          strBuf)
            If strBuf = "0" Then
                m_Joken.SokudenPreviewOn = False
            Else
                m_Joken.SokudenPreviewOn = True
            End If

            iRet = 0
        Catch ex As Exception
            Dim st As StackTrace = New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message + vbCrLf + vbCrLf + _
                        sf.GetMethod().ReflectedType.ToString + vbCrLf + _
                        sf.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg _
                              , C_XLS_SHEET_NM _
                              , MessageBoxButtons.OK _
                              , MessageBoxIcon.Exclamation)
            End If
        End Try

        Return iRet

    End Function

    ''' <summary>
    ''' 終了情報書込
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function WriteIni() As Integer
        ' Writes the two flags as "1" or "0", the values ReadIni tests for, so they keep their
        ' values across a restart.
        Dim strErrMsg As String = ""
        Dim iRet As Integer = -255
        Try
            '得意先コード順フラグをIniファイルに書き込む
            If m_Joken.SortTokskCd Then
                Com05_IniSet(FK01.gstrMyPgIniFullPath, _
                              Me.Name, _
                              "SortTokskCd", "1")
            Else
                Com05_IniSet(FK01.gstrMyPgIniFullPath, _
                              Me.Name, _
                              "SortTokskCd", "0")
            End If
            If m_Joken.SokudenPreviewOn Then
                Com05_IniSet(FK01.gstrMyPgIniFullPath, _
                              Me.Name, _
                              "SokudenPreviewOn", "1")
            Else
                Com05_IniSet(FK01.gstrMyPgIniFullPath, _
                              Me.Name, _
                              "SokudenPreviewOn", "0")
            End If

            iRet = 0
        Catch ex As Exception
            Dim st As StackTrace = New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message + vbCrLf + vbCrLf + _
                        sf.GetMethod().ReflectedType.ToString + vbCrLf + _
                        sf.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg _
                              , C_XLS_SHEET_NM _
                              , MessageBoxButtons.OK _
                              , MessageBoxIcon.Exclamation)
            End If
        End Try

        Return iRet

    End Function

    ''' <summary>
    ''' Selects from row 0 across every grid row. The unattended run calls this so that every listed
    ''' slip prints, and SubF10Syori uses only the row span of each selection.
    ''' </summary>
    Private Sub btnAllChoose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllChoose.Click

        '全データを選択する
        spdBody.ActiveSheet.AddSelection(0, 0, spdBody_Sheet1.Rows.Count, enmCol.ListEnd - 1)

    End Sub

    ''' <summary>
    ''' Clears every selection, after which F10 in an interactive run reports that nothing is
    ''' selected.
    ''' </summary>
    Private Sub btnAllCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllCancel.Click

        '全選択を解除する
        spdBody.ActiveSheet.Models.Selection.ClearSelection()

    End Sub

    ''' <summary>
    ''' 返却日Fr
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtDenYmdFr_Validated(ByVal sender As Object, ByVal e As System.EventArgs)

        ' There is no Handles clause on this method; FncErrCheck calls it directly before checking
        ' the range. When the to-date is not blank and sorts before the trimmed from-date, it is
        ' set equal to the from-date, so a reversed range collapses to a single day. A blank
        ' to-date is left alone.
        Dim fromYmd As Ctl_GcColorDate = Me.txtHenkYmdFr
        Dim toYmd As Ctl_GcColorDate = Me.txtHenkYmdTo

        '終了日が開始日より小さければ開始日と同じ日付を設定
        If toYmd.Text.Trim <> "" AndAlso toYmd.Text < Trim(fromYmd.Text) Then
            toYmd.Text = fromYmd.Text
        End If

    End Sub
#End Region

End Class
