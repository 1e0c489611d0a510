' Sets up the return-list screen and saves its window layout when it closes. The constructor
' restores the window state, size, position and preview flag from this form's section of the
' program ini file. It then prepares the spread, reads the permission and executable path for two
' other programs, fills the report combo and sets the default filters. FormClosing writes the same
' ini keys back. Load registers the window and its shortcuts, then switches the screen mode to
' Init, or to InitErr on failure. F1 runs the search, and InitChildCtrlAllowDrop marks drop
' targets by walking nested containers.
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors
Imports MiteRio.ReturnListQueries

Partial Public Class ReturnListForm
    Inherits CommonBaseForm

    Private m_prtJoken As New Text.StringBuilder    '印刷条件

#Region "初期処理"


    Public Sub New()
        'この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' strMsg also works as the error flag. If it holds any text when Finally runs, the message
        ' is shown and DialogResult becomes Abort, so a message filled in by FK01_GetKengen still
        ' reaches the user after Exit Try.
        Dim strMsg As String = ""
        ' strVal is reused as the output buffer for every ini read below.
        Dim strVal As String = ""

        Try
            '画面の個別設定
            Me.Text = Me.lblFrmTitle.Text
            Me.pnl1.Visible = False '処理中
            Me.pnl1.Dock = DockStyle.Fill

            ' Panel1 is the root of the walk, so drop acceptance reaches every Panel or GroupBox
            ' nested inside it.
            Call Me.InitChildCtrlAllowDrop(Me.Panel1)

            'Windowsサイズ保持
            If IniFileUtil.Com05_IniGet(SessionContext.gstrMyPgIniFullPath, Me.Name, "WindowState", strVal) = 0 And strVal <> "" Then

                ' With And, the Com05_IniGet call runs before strVal is compared, so the test sees
                ' the value just read. WindowState is compared as the text CStr makes, which is
                ' the same form FormClosing writes.
                If strVal = CStr(FormWindowState.Maximized) Then
                    Me.WindowState = FormWindowState.Maximized
                ElseIf strVal <> CStr(FormWindowState.Minimized) Then
                    ' Size and position are restored only for a non-minimized state. Each key is
                    ' read on its own, so a missing key keeps the designer value. Text that is not
                    ' a number makes CInt throw, which lands in the Catch.
                    If IniFileUtil.Com05_IniGet(SessionContext.gstrMyPgIniFullPath, Me.Name, "GamenWidth", strVal) = 0 And strVal <> "" Then
                        Me.Width = CInt(strVal)
                    End If

                    If IniFileUtil.Com05_IniGet(SessionContext.gstrMyPgIniFullPath, Me.Name, "GamenHeight", strVal) = 0 And strVal <> "" Then
                        Me.Height = CInt(strVal)
                    End If

                    If IniFileUtil.Com05_IniGet(SessionContext.gstrMyPgIniFullPath, Me.Name, "GamenTop", strVal) = 0 And strVal <> "" Then
                        Me.Top = CInt(strVal)
                    End If

                    If IniFileUtil.Com05_IniGet(SessionContext.gstrMyPgIniFullPath, Me.Name, "GamenLeft", strVal) = 0 And strVal <> "" Then
                        Me.Left = CInt(strVal)
                    End If
                End If

            End If

            'プレビュー前回値復元
            If IniFileUtil.Com05_IniGet(SessionContext.gstrMyPgIniFullPath, Me.Name, "Preview", strVal) = 0 And strVal = "0" Then
                ' Preview is turned off only by an explicit "0". A missing key or any other value
                ' leaves it on.
                chkPreview.Checked = False
            Else
                chkPreview.Checked = True
            End If

            '変数初期化
            MDL_LU05_Main.m_Joken.Initialize()

            'エクセル出力
            m_ExcelTemplateNm = "FkHb_ListFmt" & SessionContext.gstrPgID & "_" & SessionContext.gstrPgNm & ".xlsx"

            ' These SendToBack calls change the z-order that WinForms uses to lay out docked
            ' controls, so they affect how the Fill-docked spread shares space with the panels.
            Call pnl1.SendToBack()
            Call pnlFoot.SendToBack()
            Call pnlTitle.SendToBack()
            spdMain.Visible = False
            spdMain.Dock = DockStyle.Fill

            'スプレッドの初期化
            If Me.SetSpdDefine() <> 0 Then
                ' Setup stops here and the later steps are skipped. SetSpdDefine has shown its own
                ' message; Abort tells the caller that setup failed.
                Me.DialogResult = Windows.Forms.DialogResult.Abort
                Exit Try
            End If

            '登録遷移先(D11)の権限・パス取得
            If (SessionContext.FK01_GetKengen(C_URI_PGID, SessionContext.gstrInpMan, m_nKyokaKbn_Uri, strMsg)) <> 0 Then
                ' A nonzero result skips all remaining setup. Finally then shows whatever strMsg
                ' holds.
                Exit Try
            End If
            ' Combines the exe directory with the target program's exe name and stores the result
            ' in m_exePath_Uri.
            Call IniFileUtil.Com05_PathBuild(SessionContext.gstrExeDirNm, C_URI_EXENAME, m_exePath_Uri)

            '登録遷移先(D06)の権限・パス取得
            If (SessionContext.FK01_GetKengen(C_JYU_PGID, SessionContext.gstrInpMan, m_nKyokaKbn_Jyu, strMsg)) <> 0 Then
                Exit Try
            End If
            Call IniFileUtil.Com05_PathBuild(SessionContext.gstrExeDirNm, C_JYU_EXENAME, m_exePath_Jyu)

            '帳票コンボ設定
            With Me.cboTyohyo
                ' Each entry pairs its display text with a ReportKind value. The first three are
                ' Sumi kinds, ordered by return date, and the last three are Zan kinds, ordered by
                ' delivery date.
                .Items.Clear()
                .AddList("得意先-現場・返却日順", ReturnListQueries.ReportKind.Sumi_GenbaNm_HenkYmd)
                .AddList("返却日・得意先-現場順", ReturnListQueries.ReportKind.Sumi_HenkYmd_GenbaNm)
                .AddList("商品・返却日・得意先-現場順", ReturnListQueries.ReportKind.Sumi_HinCd_HenkYmd_GenbaNm)
                .AddList("得意先-現場・配達日順", ReturnListQueries.ReportKind.Zan_GenbaNm_HaitYmd)
                .AddList("配達日・得意先-現場順", ReturnListQueries.ReportKind.Zan_HaitYmd_GenbaNm)
                .AddList("商品・配達日・得意先-現場順", ReturnListQueries.ReportKind.Zan_HinCd_HaitYmd_GenbaNm)
            End With

            Me.radHenkSumi.Checked = True   '返却済

            ' Builds the first day of the current month as yyyyMM followed by "01". InvariantInfo
            ' keeps the digits independent of the user's calendar settings.
            Me.txtHenkYmdFr.Text = Now.ToString("yyyyMM", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "01"
            ' The first six characters (yyyyMM) plus "99" are passed to Com06_99toDD, and its
            ' result becomes the end of the return-date range.
            Me.txtHenkYmdTo.Text = DateFormatter.Com06_99toDD(Me.txtHenkYmdFr.Text.Substring(0, 6) & "99")

            Me.txtJyuNo.Text = ""
            Me.txtGenbaNm.Text = ""
            Me.txtTokskCd.Text = ""
            ' CdCheck is run on each code box right after its Text is cleared.
            Me.txtTokskCd.CdCheck()
            Me.txtHinCd.Text = ""
            Me.txtHinCd.CdCheck()
            Me.txtSoukoCd_Syukka.Text = ""
            Me.txtSoukoCd_Syukka.CdCheck()
            Me.txtSoukoCd_Henk.Text = ""
            Me.txtSoukoCd_Henk.CdCheck()

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message names this class
            ' and method, not the place the exception was thrown.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "返却一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

    Private Sub FRM_LU05_001_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strMsg As String = ""
        Dim RtnVal As Integer

        Try
            'Activeウィンドウの更新
            RtnVal = SessionContext.FK01_UpdateActivePG(SessionContext.gstrPgID, Me.Handle, strMsg)
            ' Only a negative result stops here. Finally reacts only when strMsg is non-empty.
            If RtnVal < 0 Then
                Exit Try
            End If

            'ファンクションキー帳票関連処理
            Call CtlDef.SetShortcuts(Me, Me.GcShortcut1, Nothing, True)

            '初期処理が終わったので報告
            Call SubChangeMode(MyMode.Init)

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "返却一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' On failure, the mode becomes InitErr instead of the Init set above.
                SubChangeMode(MyMode.InitErr)
            End If
        End Try
    End Sub

    Private Sub FRM_LU05_001_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        ' The closing is logged before the layout is saved.
        SessionContext.FK01_WriteOpeLog("終了", "")

        'ウィンドウ状態保存
        Call IniFileUtil.Com05_IniSet(SessionContext.gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(Me.WindowState))

        'ウィンドウサイズ、位置保存
        Call IniFileUtil.Com05_IniSet(SessionContext.gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
        Call IniFileUtil.Com05_IniSet(SessionContext.gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))
        Call IniFileUtil.Com05_IniSet(SessionContext.gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
        Call IniFileUtil.Com05_IniSet(SessionContext.gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))

        'プレビュー前回値保存
        If chkPreview.Checked Then
            ' Writes "1" or "0", matching the constructor's test for "0".
            Call IniFileUtil.Com05_IniSet(SessionContext.gstrMyPgIniFullPath, Me.Name, "Preview", "1")
        Else
            Call IniFileUtil.Com05_IniSet(SessionContext.gstrMyPgIniFullPath, Me.Name, "Preview", "0")
        End If

    End Sub

    ''' <summary>
    ''' F1キーイベント
    ''' </summary>
    Private Sub FRM_LU05_001_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' F1 is ignored while a custom control's dropdown is open or the form is disabled.
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) = False AndAlso Me.Enabled = True Then
            Select Case e.KeyCode
                Case Keys.F1
                    e.Handled = True
                    ' The search handler is called directly with Nothing for both sender and event
                    ' arguments.
                    btnSearch_Click(Nothing, Nothing)
            End Select
        End If
    End Sub

    'ドロップ受付設定

    ''' <summary>
    ''' タブ、子コントロール、子のコントロールにドロップ受付設定を行う
    ''' </summary>
    Private Sub InitChildCtrlAllowDrop(ByVal ParamArray PI_Container() As Control)
        Dim nI As Integer

        ' ParamArray lets the recursive call below pass a single container.
        For nI = 0 To PI_Container.Length - 1
            For Each ctl As Control In PI_Container(nI).Controls
                Select Case True


                    Case TypeOf ctl Is Ctl_GcColorText
                        With DirectCast(ctl, Ctl_GcColorText)
                            ' A Ctl_GcColorText gets a drop target only when it has at least one
                            ' side button and its first button is shown.
                            If .SideButtons.Count > 0 AndAlso .SideButtons.Item(0).Visible <> ButtonVisibility.NotShown Then
                                .DropDown.AllowDrop = True
                            End If
                        End With

                    ' Panels and GroupBoxes are searched recursively at any depth. Any other
                    ' control type is skipped, along with its children.
                    Case TypeOf ctl Is Panel, TypeOf ctl Is GroupBox
                        If ctl.HasChildren Then
                            Me.InitChildCtrlAllowDrop(ctl)
                        End If
                End Select
            Next
        Next
    End Sub

#End Region


End Class
