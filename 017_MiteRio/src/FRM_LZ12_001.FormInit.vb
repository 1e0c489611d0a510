' Builds and initializes the form, then persists its window layout on close. The constructor
' restores window size and position and the preview flag from the program's INI section. It loads
' condition state through m_Joken and ReadIni, defines the grid, and fetches a permission flag and
' a launch path for each of eight external executables. It then fills default search fields. On
' Load, a startup argument array of exactly ten entries overrides those defaults and triggers a
' search at once. FormClosing writes the same INI keys back for the next constructor run to read.
Partial Public Class FRM_LZ12_001
    Inherits MiteRio.FRM_COM01_001

    ''' <summary>
    ''' File names of the eight programs this form can start; the constructor joins each one with
    ''' the executable directory into a launch path.
    ''' </summary>
    Private Const C_JYUINP_EXENAME As String = "FkHb_D06.exe"
    Private Const C_URIINP_EXENAME As String = "FkHb_D11.exe"
    Private Const C_SIRINP_EXENAME As String = "FkHb_D31.exe"
    Private Const C_NSKINP_EXENAME As String = "FkHb_D41.exe"
    Private Const C_SYUINP_EXENAME As String = "FkHb_D61.exe"
    Private Const C_HENINP_EXENAME As String = "FkHb_D13.exe"
    Private Const C_SHEINP_EXENAME As String = "FkHb_D33.exe"
    Private Const C_KOKINP_EXENAME As String = "FkHb_D09.exe"

    '許可区分

    '起動パス

    '印刷用パラメタ
    Private m_prtJoken As New Text.StringBuilder   '表示条件

    '帳票ファイル

#Region "フォーム初期化"
    ''' <summary>
    ''' Any step that fills stSubNm, or throws, ends construction early; the Finally block then
    ''' warns and marks the form Abort.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' Doubles as the error flag: a non-empty value at Finally means setup failed.
        Dim stSubNm As String = ""                      '内部処理コード
        Dim stDataBuf As String = ""                    '一時データ

        Try
            ' The window caption is copied from the title label, so the two always match.
            Me.Text = Me.lblFrmTitle.Text
            Me.pnl1.Visible = False
            Me.pnl1.Dock = DockStyle.Fill


            'ウィンドウサイズ復元
            If (Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", stDataBuf) = 0) And stDataBuf <> "" Then
                ' Saved WindowState is compared as text against CStr of the enum values; a
                ' minimized save restores nothing, and only the normal case reapplies size and
                ' position.
                If stDataBuf = CStr(FormWindowState.Maximized) Then
                    Me.WindowState = FormWindowState.Maximized
                ElseIf stDataBuf = CStr(FormWindowState.Minimized) Then
                    '復元しない
                Else
                    ' Each geometry value is applied only if the read returns 0 and yields text; a
                    ' non-numeric value fails the implicit conversion and lands in Catch.
                    If (Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", stDataBuf) = 0) And stDataBuf <> "" Then Me.Width = stDataBuf
                    If (Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", stDataBuf) = 0) And stDataBuf <> "" Then Me.Height = stDataBuf
                    If (Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", stDataBuf) = 0) And stDataBuf <> "" Then Me.Top = stDataBuf
                    If (Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", stDataBuf) = 0) And stDataBuf <> "" Then Me.Left = stDataBuf
                End If
            End If

            'プレビュー情報
            If (Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", stDataBuf) = 0) And stDataBuf = "0" Then
                ' Preview is turned off only when the key reads successfully as "0"; a missing key
                ' or any other value leaves it on.
                Me.chkPreview.Checked = False
            Else
                Me.chkPreview.Checked = True
            End If

            'エクセル帳票ファイル名設定
            m_ExcelTemplateNm = "FkHb_ListFmt" & FK01.gstrPgID & "_" & FK01.gstrPgNm & ".xlsx"

            ' 状態オブジェクト前処理
            MDL_LZ12_Main.m_Joken.Initialize()
            '初期値(制御情報)読込
            Call ReadIni()
            ' パネル最背面
            Me.pnl1.SendToBack()
            ' Sending the footer and title to the back after pnl1 makes them dock first, so the
            ' Fill panel takes only the space left between them.
            Me.pnlFoot.SendToBack()
            Me.pnlTitle.SendToBack()

            ' The grid is docked to fill but hidden here; grid setup follows immediately.
            Me.spdMain.Visible = False
            Me.spdMain.Dock = System.Windows.Forms.DockStyle.Fill

            ' stSubNm is still empty here, so this exit skips all later setup without a warning.
            If SetSpdDefine() <> 0 Then Exit Sub

            '----------------------------------------------------------------------------------------------------------------------------
            '各連携処理時の起動パス情報を取得
            '**********************************************************
            '1.受注入力クリック処理起動パス文字列
            '**********************************************************
            '受注入力許可区分/権限取得
            If FK01_GetKengen(C_JYUINP_PGID, FK01.gstrInpMan, m_nKyokaKbn_JyuInp, stSubNm) <> 0 Then Exit Sub
            ' Each block reads the permission flag first; a non-zero result exits before this and
            ' every later launch path is built.
            Call Com05_PathBuild(FK01.gstrExeDirNm, C_JYUINP_EXENAME, m_exePath_JyuInp)

            '**********************************************************
            '2.売上入力クリック処理起動パス文字列
            '**********************************************************
            '売上入力許可区分/権限取得
            If FK01_GetKengen(C_URIINP_PGID, FK01.gstrInpMan, m_nKyokaKbn_UriInp, stSubNm) <> 0 Then Exit Sub
            Call Com05_PathBuild(FK01.gstrExeDirNm, C_URIINP_EXENAME, m_exePath_UriInp)

            '**********************************************************
            '4.仕入入力クリック処理起動パス文字列
            '**********************************************************
            '仕入入力許可区分/権限取得
            If FK01_GetKengen(C_SIRINP_PGID, FK01.gstrInpMan, m_nKyokaKbn_SirInp, stSubNm) <> 0 Then Exit Sub
            Call Com05_PathBuild(FK01.gstrExeDirNm, C_SIRINP_EXENAME, m_exePath_SirInp)

            '**********************************************************
            '5.日付変換クリック処理起動パス文字列
            '**********************************************************
            '日付変換許可区分/権限取得
            If FK01_GetKengen(C_NSKINP_PGID, FK01.gstrInpMan, m_nKyokaKbn_NskInp, stSubNm) <> 0 Then Exit Sub
            Call Com05_PathBuild(FK01.gstrExeDirNm, C_NSKINP_EXENAME, m_exePath_NskInp)

            '**********************************************************
            '7.出荷入力クリック処理起動パス文字列 
            '**********************************************************
            '出荷入力許可区分/権限取得 
            If FK01_GetKengen(C_SYUINP_PGID, FK01.gstrInpMan, m_nKyokaKbn_SyuInp, stSubNm) <> 0 Then Exit Sub
            Call Com05_PathBuild(FK01.gstrExeDirNm, C_SYUINP_EXENAME, m_exePath_SyuInp)

            '**********************************************************
            '8.返品入力クリック処理起動パス文字列 
            '**********************************************************
            '返品入力許可区分/権限取得
            If FK01_GetKengen(C_HENINP_PGID, FK01.gstrInpMan, m_nKyokaKbn_HenInp, stSubNm) <> 0 Then Exit Sub
            Call Com05_PathBuild(FK01.gstrExeDirNm, C_HENINP_EXENAME, m_exePath_HenInp)

            '**********************************************************
            '9.支払入力クリック処理起動パス文字列 
            '**********************************************************
            '支払入力許可区分/権限取得
            If FK01_GetKengen(C_SHEINP_PGID, FK01.gstrInpMan, m_nKyokaKbn_SheInp, stSubNm) <> 0 Then Exit Sub
            Call Com05_PathBuild(FK01.gstrExeDirNm, C_SHEINP_EXENAME, m_exePath_SheInp)

            '**********************************************************
            '10.校正入力クリック処理起動パス文字列
            '**********************************************************
            '校正入力許可区分/権限取得
            If FK01_GetKengen(C_KOKINP_PGID, FK01.gstrInpMan, m_nKyokaKbn_KokInp, stSubNm) <> 0 Then Exit Sub
            Call Com05_PathBuild(FK01.gstrExeDirNm, C_KOKINP_EXENAME, m_exePath_KokInp)
            '----------------------------------------------------------------------------------------------------------------------------


            '帳票種類
            cboTyohyoSyu.SelectedIndex = 2

            ' The invariant format keeps the year Gregorian whatever the user culture, giving the
            ' first day of the current month as yyyyMMdd.
            txtKikanFr.Text = Now.ToString("yyyyMM", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "01"
            ' Day 99 is attached to the same year and month and passed to Com06_99toDD, whose
            ' result becomes the period end.
            txtKikanTo.Text = Com06_99toDD(txtKikanFr.Text.Substring(0, 6) & "99")

            ' This depends on m_Joken having been initialized and ReadIni having run above.
            If m_Joken.ZaikoHyoji = ZaikoHyouji.CyoboZaiko Then
                radCyoboZaiko.Checked = True
            Else
                radEigyoZaiko.Checked = True
            End If


            '倉庫CD
            txtSoukoCd.Text = ""
            ' Runs the code check on the emptied box so any linked display is cleared as well.
            txtSoukoCd.CdCheck()

            '商品CD
            txtHinCd.Text = ""
            txtHinCd.CdCheck()
            '管理No コンボボックスをクリア
            cboKanriNo.Items.Clear()
            ' The lot combo starts empty; Load refills it from the product code when startup
            ' arguments are supplied.
            cboKanriNo.Text = ""


            ' The lot-number label text comes from a shared title value, not from the designer.
            lblKanriNoTitle.Text = gstrKIKAKU_TITLE

        Catch ex As Exception
            stSubNm = ex.Message & vbCrLf & vbCrLf &
                      New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf &
                      New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name

        Finally
            If stSubNm <> "" Then
                MessageBox.Show(stSubNm, "商品台帳", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

    '-------------------------------------------------------------------------------
    ' フォームロード処理
    '-------------------------------------------------------------------------------
    Private Sub FRM_LZ12_001_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' As in the constructor, a non-empty value at Finally means Load failed.
        Dim stSubNm As String = ""                      '内部処理コード

        Try
            '==============================================================================
            '最終アクティブ画面の更新
            '==============================================================================
            If FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, stSubNm) < 0 Then Exit Sub


            '==============================================================================
            'ショートカットキー設定
            '==============================================================================
            CtlDef.SetShortcuts(Me, Me.GcShortcut1, Nothing, True)

            ' Only an argument array of exactly ten entries is treated as a handoff from another
            ' screen; indexes 2 to 9 are read.
            If FK01.gstrAddParam.Length = 10 Then
                ' Report type: index 7 "1" selects entry 1; index 7 "0" with index 8 "1" selects
                ' entry 2; every other combination selects entry 0.
                If FK01.gstrAddParam(7) = "1" Then
                    cboTyohyoSyu.SelectedIndex = 1

                ElseIf FK01.gstrAddParam(7) = "0" Then
                    If FK01.gstrAddParam(8) = "1" Then
                        cboTyohyoSyu.SelectedIndex = 2
                    Else
                        cboTyohyoSyu.SelectedIndex = 0
                    End If
                Else
                    cboTyohyoSyu.SelectedIndex = 0
                End If

                ' Warehouse and product codes are set and checked before the lot combo is filled,
                ' because the fill uses the product code.
                txtSoukoCd.Text = FK01.gstrAddParam(2)
                txtSoukoCd.CdCheck()
                txtHinCd.Text = FK01.gstrAddParam(3)
                txtHinCd.CdCheck()

                '管理No
                cboKanriNo.Items.Clear()
                ' The combo is loaded with the lot numbers for the product just set, replacing the
                ' items cleared above.
                FK04.FK04_SetCombo_KanriNo(txtHinCd.Text, "", cboKanriNo, Nothing, "")
                ' An empty lot argument leaves the combo text unselected.
                If FK01.gstrAddParam(4) <> "" Then
                    cboKanriNo.Text = FK01.gstrAddParam(4)
                End If
                ' The passed period replaces the current-month defaults set in the constructor.
                txtKikanFr.Text = FK01.gstrAddParam(5)
                txtKikanTo.Text = FK01.gstrAddParam(6)

                ' Only the caller ID "LZ11" selects the ledger-stock option; any other value
                ' selects the sales-stock option.
                If FK01.gstrAddParam(9) = "LZ11" Then
                    radCyoboZaiko.Checked = True
                Else
                    radEigyoZaiko.Checked = True
                End If
                ' 画面項目制御（初期モード）
                Call SubChangeMode(MyMode.Init)
                ' 明細行を表示
                btnSearch_Click(Nothing, Nothing)

            Else
                '==============================================================================
                ' 画面項目制御（初期モード）
                '==============================================================================
                Call SubChangeMode(MyMode.Init)
            End If
        Catch ex As Exception
            stSubNm = ex.Message & vbCrLf & vbCrLf &
                      New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf &
                      New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name

        Finally
            ' On failure the screen is switched to the init-error mode rather than the normal
            ' initial mode.
            If stSubNm <> "" Then
                MessageBox.Show(stSubNm, "商品台帳", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Call SubChangeMode(MyMode.InitErr)
            End If
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Everything saved here is what the constructor reads back on the next open.
    ''' </summary>
    Private Sub FRM_LZ12_001_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        FK01_WriteOpeLog("終了", "")
        ' On a maximized close the saved size is the maximized size, but the constructor skips
        ' size keys in that state.
        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", Me.WindowState)
        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", Me.Width)
        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", Me.Height)
        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", Me.Top)
        Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", Me.Left)

        ' Writes "1" or "0"; the constructor treats only "0" as preview off.
        If chkPreview.Checked = True Then
            Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", "1")
        Else
            Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", "0")
        End If

        ' Saves the remaining settings after the window keys.
        Call WriteIni()

    End Sub

End Class
