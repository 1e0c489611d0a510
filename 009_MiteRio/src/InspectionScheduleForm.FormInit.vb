' Prepares and tears down the inspection schedule form. The constructor restores window bounds and
' two checkbox settings from the program's ini file, builds the spread, checks permission, fills
' the business combo and seeds the filter fields. Any error becomes one message that is shown in
' Finally, and the form is then marked Abort. Load registers the active program and switches to
' Init mode. FormClosing writes the same ini keys back for the next constructor to read, and F1
' runs the search.
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors

Partial Public Class InspectionScheduleForm
    Inherits BaseForm

    Dim _dataSet As New DataSet
    Dim m_prtJoken As New System.Text.StringBuilder

    '----------------------------------------------------------------------------
    ' 処  理：　初期処理
    '----------------------------------------------------------------------------
    Public Sub New()
        InitializeComponent()

        ' Acts as the error flag: whatever text it holds when Finally runs is shown to the user
        ' and aborts the form, including text placed in it by FK01_GetKengen.
        Dim strMsg As String = ""
        Dim tmpVal As String = ""

        Try
            ' タイトル設定
            Me.Text = lblFrmTitle.Text

            '２重起動制御
            pnl1.Visible = False
            Me.pnl1.Dock = System.Windows.Forms.DockStyle.Fill

            '-----------------------------
            ' ファイルドロップ機能制御
            '-----------------------------
            Me.InitChildCtrlAllowDrop(Panel1)

            '-----------------------------
            ' 前回サイズ・位置設定
            '-----------------------------
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", tmpVal) = 0 And tmpVal <> "" Then
                ' The WindowState value is stored as the enum's numeric string, so Maximized is
                ' saved and compared as "2". A stored Minimized state restores nothing, and a
                ' Normal state restores each of width, height, top and left only if that key is
                ' present.
                If tmpVal = CStr(FormWindowState.Maximized) Then
                    Me.WindowState = FormWindowState.Maximized
                ElseIf tmpVal <> CStr(FormWindowState.Minimized) Then
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", tmpVal) = 0 And tmpVal <> "" Then
                        ' CInt throws on non-numeric text, which lands in Catch and aborts the
                        ' form.
                        Me.Width = CInt(tmpVal)
                    End If
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", tmpVal) = 0 And tmpVal <> "" Then
                        Me.Height = CInt(tmpVal)
                    End If
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", tmpVal) = 0 And tmpVal <> "" Then
                        Me.Top = CInt(tmpVal)
                    End If
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", tmpVal) = 0 And tmpVal <> "" Then
                        Me.Left = CInt(tmpVal)
                    End If
                End If
            End If

            'プレビュー
            Me.chkPreview.Checked = True
            Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "Preview", tmpVal)
            ' Any stored value other than "0" leaves Preview checked; this matches the "1"/"0"
            ' written on close.
            If tmpVal = "0" Then Me.chkPreview.Checked = False

            '受入済分含む
            Me.HasItemCheck.Checked = True
            Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "Jyuari", tmpVal)
            If tmpVal = "0" Then Me.HasItemCheck.Checked = False

            '-----------------------------
            ' 設定値初期値設定
            '-----------------------------
            MDL_LG10_Main.m_Joken.Initialize()

            '-----------------------------
            ' iniファイル読込
            '-----------------------------
            ReadIni()

            ' エクセルテンプレートファイル名
            m_ExcelTemplateNm = "FkHb_ListFmt" & gstrPgID & "_" & gstrPgNm & ".xlsx"
            ' 見出し表示
            Me.pnl1.SendToBack()        ' 見出し、ケースのトレイ等
            ' Docked controls are laid out from the back of the z-order forward, so pnlTitle, sent
            ' back last, claims its edge first, then pnlFoot, and pnl1 fills what remains.
            Me.pnlFoot.SendToBack()     ' フッターのトレイ等
            Me.pnlTitle.SendToBack()    ' フォーム名のトレイ等

            'FpSpdの初期化
            Me.spdBody.Visible = False
            Me.spdBody.Dock = System.Windows.Forms.DockStyle.Fill
            ' Returning here skips the permission check, combo setup and default filters.
            ' SetSpdDefine has shown its own message, so only Abort is set here.
            If SetSpdDefine() <> 0 Then
                Me.DialogResult = DialogResult.Abort
                Exit Sub
            End If

            ' 権限チェック
            If FK01_GetKengen(C_KOKINP_PGID, gstrInpMan, _kokinpPermissionKind, strMsg) <> 0 Then
                ' Exit Sub inside Try still runs Finally, so a message returned here is shown and
                ' Abort is set. A nonzero return with no message skips the rest of the setup
                ' silently.
                Exit Sub
            End If
            ' 起動パスを編集（何もしない記入用プログラムの存在チェックを行い、起動しないようにする）
            Com05_PathBuild(gstrExeDirNm, C_KOKINP_EXENAME, m_exePath_KokInp)


            '定型選択コンボ初期選択
            Me.FormTypeCombo.SelectedIndex = 0

            ' ｺﾝﾎﾞｼｽﾞｴｯｸﾄでコンボの内容を設定
            FK04_SetCombo_Jigyou(True, strMsg, Me.BusinessCombo)

            '初期値設定
            txtSoukoCd_Seki.Text = ""
            lblSoukoRm_Seki.Text = ""
            BusinessCombo.Text = ""
            txtTokskCd.Text = ""
            txtTokskCd.CdCheck()
            txtHinCd.Text = ""
            txtHinCd.CdCheck()

            ' Both ends of the planned range default to next month as yyyyMM. AddMonths rolls the
            ' year, so a December run gives January of the following year. Invariant formatting
            ' keeps the digits Gregorian whatever the user's calendar is.
            txtKensaYmYoteiFr.Text = Now.AddMonths(+1).ToString("yyyyMM", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            txtKensaYmYoteiTo.Text = Now.AddMonths(+1).ToString("yyyyMM", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            txtKensaYmZenkaiFr.Text = ""
            txtKensaYmZenkaiTo.Text = ""

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names the constructor,
            ' not the code that threw.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf &
                    st.GetMethod().ReflectedType.ToString & vbCrLf &
                    st.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "検査予定・実施表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = DialogResult.Abort
            End If
        End Try
    End Sub

    'フォームロード処理
    Private Sub FRM_LG10_001_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim strMsg As String = ""

        Try
            'アクティブFORM情報更新
            If FK01_UpdateActivePG(gstrPgID, Me.Handle, strMsg) < 0 Then
                ' Only a negative result stops loading; Finally then shows any message and
                ' switches to InitErr mode.
                Exit Sub
            End If
            'ショートカットキー設定
            ControlDefaults.SetShortcuts(Me, GcShortcut1)

            '初期表示
            Me.SubChangeMode(MyMode.Init)

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf &
                    st.GetMethod().ReflectedType.ToString & vbCrLf &
                    st.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "検査予定・実施表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Call SubChangeMode(MyMode.InitErr)
            End If
        End Try
    End Sub

    'フォームクローズ処理
    Private Sub FRM_LG10_001_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        'システムログ出力
        FK01_WriteOpeLog("終了")

        'ウィンドウサイズ・位置保存
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "WindowState", WindowState)
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", Me.Width)
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", Me.Height)
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", Me.Top)
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", Me.Left)

        'プレビュー
        If chkPreview.Checked = True Then
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Preview", "1")
        Else
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Preview", "0")
        End If

        '受入済分含む
        If HasItemCheck.Checked = True Then
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Jyuari", "1")
        Else
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Jyuari", "0")
        End If

        ' iniファイル書込み
        WriteIni()

    End Sub

    'キーダウン処理
    Private Sub FRM_LG10_001_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        ' ｺﾝﾎﾞボックスがドロップダウン状態ならば、何もしない。
        If ControlDefaults.GetCustomControlIsDroppedDown(Me.ActiveControl) = True Then
            ' An open dropdown keeps its own key handling, so F1 is not taken from it.
            Exit Sub
        End If

        '使用不能状態ならば、何もしない
        If Me.Enabled = False Then
            Exit Sub
        End If

        ' ファンクションキー
        Select Case e.KeyCode
            Case Keys.F1
                e.Handled = True
                ' 検索ボタンのクリック
                btnSearch.Focus()
                ' Moving focus first fires the Leave events of the field being edited before the
                ' search runs. The handler is called with Nothing for sender and e, so it must not
                ' use them.
                btnSearch_Click(Nothing, Nothing)
        End Select

    End Sub
    '----------------------------------------------------------------------------
    ' 処  理：　子コントロールのAllowDropプロパティをTrueにする
    '----------------------------------------------------------------------------
    Private Sub InitChildCtrlAllowDrop(ParamArray PI_Container() As Control)

        ' Walks the direct children of each container and recurses only into Panels and
        ' GroupBoxes; other kinds of containers are not descended.
        For ii As Integer = 0 To PI_Container.Length - 1
            For Each ctl As Control In PI_Container(ii).Controls
                Select Case True
                    Case TypeOf ctl Is Ctl_GcColorText
                        With CType(ctl, Ctl_GcColorText)
                            If .SideButtons.Count > 0 Then
                                ' Drop is enabled only when the first side button is shown, so
                                ' text boxes without a visible button stay non-droppable.
                                If .SideButtons(0).Visible <> ButtonVisibility.NotShown Then
                                    .DropDown.AllowDrop = True
                                End If
                            End If
                        End With
                    Case TypeOf ctl Is Panel, TypeOf ctl Is GroupBox
                        If ctl.HasChildren = True Then
                            InitChildCtrlAllowDrop(ctl)
                        End If
                End Select
            Next

        Next ii
    End Sub
End Class
