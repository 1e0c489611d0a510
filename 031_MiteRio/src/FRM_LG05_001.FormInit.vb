' Sets up a search-and-list form in two stages: the constructor restores the saved window geometry
' and preview choice from the program's ini file, resets the print conditions, prepares the panels
' and the spread grid, reads the execution permission for the program identified by C_JYU_PGID,
' and clears the search fields. The Load handler then registers the form as the active program,
' attaches shortcuts and switches to Init mode. Each stage catches its own errors, shows them in a
' message box and marks failure: the constructor sets DialogResult to Abort and Load switches to
' InitErr mode.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports AdvanceSoftware.VBReport


Partial Public Class FRM_LG05_001

    Inherits FRM_COM01_001

    ''' <summary>印刷時条件</summary>
    Dim m_prtJoken As New System.Text.StringBuilder

    '-----------------------------------------------------------------------
    ' 　機能：初期処理
    ' 　引数：なし
    '　戻値：なし
    '-----------------------------------------------------------------------
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Dim strMsg As String = ""
        ' Reused as the output buffer for every ini read, so each call overwrites the previous
        ' value.
        Dim strBuf As String = ""

        ' Every Exit Try below jumps straight to Finally, which only reports and aborts when
        ' strMsg holds text.
        Try
            '--------------------------------
            ' 《後処理で利用するための入れ物設定》
            '--------------------------------
            Me.Text = lblFrmTitle.Text

            '--------------------------------
            ' 《コントロール初期設定》
            '--------------------------------
            '-- パネル処理 --------------------------------
            pnl1.Visible = False
            pnl1.Dock = DockStyle.Fill

            '--------------------------------
            ' ドラッグ & ドロップ操作を許可
            '--------------------------------
            Call InitChildCtrlAllowDrop(New Control() {Panel1})

            '--------------------------------
            'ウィンドウの状態復元
            '--------------------------------
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", strBuf) = 0 And strBuf <> "" Then
                ' "2" maximizes and "1" keeps the default state; any other value restores width,
                ' height, top and left one by one, each only if its read succeeded and was
                ' non-empty. For example, WindowState "0" with GamenWidth "800" sets Width to 800.
                If strBuf = CStr(2) Then   '最大化の場合
                    Me.WindowState = FormWindowState.Maximized
                ElseIf strBuf = CStr(1) Then   '最小化の場合

                Else
                    '----幅----
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", strBuf) = 0 And strBuf <> "" Then
                        ' CInt throws on non-numeric text, which lands in Catch and aborts the
                        ' form.
                        Me.Width = CInt(strBuf)
                    End If
                    '----高さ----
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", strBuf) = 0 And strBuf <> "" Then
                        Me.Height = CInt(strBuf)
                    End If
                    '----上端----
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", strBuf) = 0 And strBuf <> "" Then
                        Me.Top = CInt(strBuf)
                    End If
                    '----左端----
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", strBuf) = 0 And strBuf <> "" Then
                        Me.Left = CInt(strBuf)
                    End If
                End If
            End If
            ' Preview is unchecked only when the stored value is exactly "0"; a failed read,
            ' missing key or any other value leaves it checked.
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", strBuf) = 0 And strBuf = "0" Then
                chkPreview.Checked = False
            Else
                chkPreview.Checked = True
            End If
            '--------------------------------
            '印刷条件初期化
            '--------------------------------
            MDL_LG05_Main.m_Joken.Initialize()
            ' The template name joins the program ID and name, so ID "A" and name "B" give
            ' "FkHb_ListFmtA_B.xlsx".
            m_ExcelTemplateNm = "FkHb_ListFmt" & FK01.gstrPgID & "_" & FK01.gstrPgNm & ".xlsx"

            '-- ボタン制御処理 --------------------------------
            pnl1.SendToBack()                       'パネル表示時の背面に送り表示しないようにする
            pnlFoot.SendToBack()                    'パネル表示時の背面に送り表示しないようにする
            pnlTitle.SendToBack()                   'パネル表示時の背面に送り表示しないようにする
            spdMain.Visible = False
            spdMain.Dock = DockStyle.Fill
            '--------------------------------
            ' Spread初期設定
            '--------------------------------
            If SetSpdDefine() <> 0 Then
                ' strMsg is still empty at this point, so no message is shown; Abort is set here
                ' directly instead.
                Me.DialogResult = DialogResult.Abort
                Exit Try
            End If

            '--------------------------------
            '貸出入力プログラムの実行権限取得
            '--------------------------------
            If FK01.FK01_GetKengen(C_JYU_PGID, FK01.gstrInpMan, m_nKyokaKbn_Jyu, strMsg) <> 0 Then Exit Try
            Com05.Com05_PathBuild(FK01.gstrExeDirNm, C_JYU_EXENAME, m_exePath_Jyu)

            '--------------------------------
            '各項目エリア初期設定
            '--------------------------------
            txtKikanYmdFr.Text = ""
            txtKikanYmdTo.Text = ""

            txtJyuNo.Text = ""
            txtGenbaNm.Text = ""
            txtHenkYoteiYmdFr.Text = ""
            txtHenkYoteiYmdTo.Text = ""

            '-- 事業所コンボボックスの項目設定
            FK04.FK04_SetCombo_Jigyou(True, strMsg, cboJigyou)
            ' Relies on m_Joken having been reset by Initialize above, so the combo selects the
            ' default office code.
            FK04.FK04_GetComboSelectIndex(cboJigyou, m_Joken.JigyouCd)

            txtTokskCd.Text = ""
            txtTokskCd.CdCheck()

            txtHinCd.Text = ""
            txtHinCd.CdCheck()

            txtSoukoCd.Text = ""
            txtSoukoCd.CdCheck()

            ' Takes its default from the freshly reset conditions, like the office combo.
            chkMiHenk.Checked = m_Joken.chkMiHenk

            txtEndYmdFr.Text = ""
            txtEndYmdTo.Text = ""
            txtHenkYmdFr.Text = ""
            txtHenkYmdTo.Text = ""


        Catch ex As Exception
            ' The message adds the exception text plus the type and method name taken from the
            ' current stack frame.
            strMsg = ex.Message & vbCrLf & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = DialogResult.Abort
            End If

        End Try

    End Sub

    '-----------------------------------------------------------------------
    ' 　機能：画面ロード時処理
    ' 　引数：なし
    '　戻値：なし
    '-----------------------------------------------------------------------
    Private Sub FRM_LG05_001_Load(sender As Object, e As EventArgs) Handles Me.Load

        Dim strMsg As String = ""
        Try

            '-- 最前面表示処理 -----------------------------------------
            If FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, strMsg) < 0 Then Exit Try

            '-- ショートカットセット --------------------------------
            Call CtlDef.SetShortcuts(Me, GcShortcut1)


            SubChangeMode(MyMode.Init)

        Catch ex As Exception
            strMsg = ex.Message & vbCrLf & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Errors leave the form in InitErr mode instead of Init.
                SubChangeMode(MyMode.InitErr)
            End If
        End Try

    End Sub

End Class
