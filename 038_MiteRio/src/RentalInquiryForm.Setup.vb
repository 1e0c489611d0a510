' Sets up a rental inquiry screen and saves its settings when it closes. The constructor restores
' the window geometry and option choices from the program's ini file, checks permissions, builds
' the paths of the programs to launch, sets the default period and loads display colours into
' shared fields on MDL_LG07_Main. Load then takes positional startup arguments and may run the
' search at once. FormClosing writes the same ini keys and colours back, so the next run picks
' them up. KeyDown maps F1 to search, and SetSpdDefine prepares the spreadsheet.
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread

Partial Public Class RentalInquiryForm
    Inherits BaseForm

    '****************************************
    ' 定数宣言
    '****************************************
    ' セルスタイル名称

    ' 呼出プログラム
    Private Const C_JYU_EXENAME As String = "FkHb_D06.exe"

    ' エクセルシート名
    Private Const C_XLS_SHEET_NM As String = "貸出照会"

    '******************************************************************************
    ' 変数定義
    '******************************************************************************

    Private m_startYmd As String = ""

    'Secbox使用する場合に初期表示をログインしている人の会社にする場合
    Private m_sKnskInitJigyouCd As String = ""

    ' コンストラクタ
    Public Sub New()
        InitializeComponent()

        ' Every helper here signals success with a return of 0. strMsg also serves as the error
        ' flag: if it is not empty when Finally runs, a warning is shown and DialogResult becomes
        ' Abort.
        Dim nRet As Integer
        Dim strMsg As String = ""
        Dim strVal As String = ""

        ' If a helper returns nonzero but leaves strMsg empty, Exit Try skips the rest of the
        ' setup and shows no message.
        Try
            ' The panel starts hidden and fill-docked. It only becomes visible through code
            ' outside the constructor.
            Me.Text = lblFrmTitle.Text
            pnl1.Visible = False
            pnl1.Dock = DockStyle.Fill

            Call SetNrmCtlProperty()

            '画面情報復元
            nRet = Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", strVal)
            ' The stored value is the numeric WindowState; CStr of a VB enum gives its number.
            ' Maximized restores only that state. A saved Minimized value restores nothing, so the
            ' form opens at its designer size. Any other value applies each of width, height, top
            ' and left on its own, and only when that key has a value.
            If nRet = 0 And strVal <> "" Then
                If strVal = CStr(FormWindowState.Maximized) Then
                    WindowState = FormWindowState.Maximized
                ElseIf strVal <> CStr(FormWindowState.Minimized) Then
                    nRet = Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", strVal)
                    If nRet = 0 And strVal <> "" Then
                        ' CInt throws on non-numeric text, which jumps to Catch and aborts the
                        ' form.
                        Me.Width = CInt(strVal)
                    End If
                    nRet = Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", strVal)
                    If nRet = 0 And strVal <> "" Then
                        Me.Height = CInt(strVal)
                    End If
                    nRet = Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", strVal)
                    If nRet = 0 And strVal <> "" Then
                        Me.Top = CInt(strVal)
                    End If
                    nRet = Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", strVal)
                    If nRet = 0 And strVal <> "" Then
                        Me.Left = CInt(strVal)
                    End If
                End If
            End If

            '集約
            nRet = Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "Syuyaku", strVal)
            ' Only the exact stored value picks the non-default radio. A missing key, a failed
            ' read or any other text falls back to the default. The label caption always follows
            ' the radio that was chosen.
            If nRet = 0 And strVal = "1" Then
                rdoTokskBetsu.Checked = True
                lblTanpin.Text = "現場別"
            Else
                rdoHinBetsu.Checked = True
                lblTanpin.Text = "単品別"
            End If

            '照会
            nRet = Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "Syokai", strVal)
            ' This is a three-way choice: "2" and "1" each pick one radio, and anything else
            ' checks rdoKasiAll.
            If nRet = 0 And strVal = "2" Then
                rdoKasiJisk.Checked = True
            ElseIf nRet = 0 And strVal = "1" Then
                rdoKasiYotei.Checked = True
            Else
                rdoKasiAll.Checked = True
            End If

            '明細
            nRet = Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "Meisai", strVal)
            If nRet = 0 And strVal = "1" Then
                rdoMeiNasi.Checked = True
            Else
                DetailYesRadio.Checked = True
            End If

            '単品
            nRet = Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "Tanpin", strVal)
            If nRet = 0 And strVal = "1" Then
                rdoTanpinNasi.Checked = True
            Else
                rdoTanpinAri.Checked = True
            End If

            '集計対象
            nRet = Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "SyuMit", strVal)
            ' These five checkboxes use the opposite default: only an explicit "0" unchecks one. A
            ' fresh ini therefore leaves all five checked.
            If nRet = 0 And strVal = "0" Then
                UnsettledCheck.Checked = False
            Else
                UnsettledCheck.Checked = True
            End If

            nRet = Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "SyuYoyaku", strVal)
            If nRet = 0 And strVal = "0" Then
                chkSyuYoyaku.Checked = False
            Else
                chkSyuYoyaku.Checked = True
            End If

            nRet = Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "SyuZan", strVal)
            If nRet = 0 And strVal = "0" Then
                BalanceCheck.Checked = False
            Else
                BalanceCheck.Checked = True
            End If

            nRet = Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "SyuKasi", strVal)
            If nRet = 0 And strVal = "0" Then
                chkSyuKasi.Checked = False
            Else
                chkSyuKasi.Checked = True
            End If

            nRet = Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "SyuSumi", strVal)
            If nRet = 0 And strVal = "0" Then
                chkSyuSumi.Checked = False
            Else
                chkSyuSumi.Checked = True
            End If

            'エクセルテンプレート名
            m_ExcelTemplateNm = "FkHb_ListFmt" & gstrPgID & "_貸出照会.xlsx"

            '検索条件初期化
            MDL_LG07_Main.m_Joken.Initialize()

            ' WinForms lays out docked controls from the back of the z-order forward. After these
            ' three calls pnlTitle is rearmost and pnl1 is frontmost of the three, so the
            ' fill-docked pnl1 is laid out after the other two.
            pnl1.SendToBack()
            pnlFoot.SendToBack()
            pnlTitle.SendToBack()

            'スプレッド定義
            nRet = SetSpdDefine()
            ' SetSpdDefine shows its own message when it fails, and strMsg here stays empty, so
            ' setup stops without a second warning.
            If nRet <> 0 Then
                Exit Try
            End If

            '権限取得
            nRet = ScreenUtil.FK01_GetKengen(C_JYU_PGID, gstrInpMan, OrderPermissionKind, strMsg)
            ' The program path is built only after the permission for that program has been read.
            ' A failure leaves m_exePath_Jyu, and everything after it, unset.
            If nRet <> 0 Then
                Exit Try
            End If
            Com05.Com05_PathBuild(gstrExeDirNm, C_JYU_EXENAME, m_exePath_Jyu)

            ' This is the same sequence for the second program. Its permission level goes into
            ' m_nKyokaKbn_Uri and its path into m_exePath_Uri.
            nRet = ScreenUtil.FK01_GetKengen(C_URI_PGID, gstrInpMan, m_nKyokaKbn_Uri, strMsg)
            If nRet <> 0 Then
                Exit Try
            End If
            Com05.Com05_PathBuild(gstrExeDirNm, C_URI_EXENAME, m_exePath_Uri)

            '期間
            txtKikanFr.Text = Now.ToString("yyyyMMdd")
            ' The period defaults to today through the same day next month. AddMonths clamps to
            ' the last day when the next month is shorter. orgMinValue is given in slash format,
            ' unlike the Text values.
            txtKikanTo.Text = Now.AddMonths(1).ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            txtKikanTo.orgMinValue = Now.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            radKikan1Week.Checked = True

            '画面項目クリア
            txtHinCd.Text = ""
            ' These are cleared so that no designer text remains. The item-class caption is taken
            ' from the global gstrHIN_BNR1 rather than fixed text.
            ItemRemarkLabel.Text = ""
            cboKanriNo.Text = ""
            txtSoukoCd.Text = ""
            lblSoukoRm.Text = ""
            txtTokskCd.Text = ""
            lblTokskRm.Text = ""
            lblHinBnr_Title.Text = gstrHIN_BNR1
            txtHinBnrCd.Text = ""
            lblHinBnrNm.Text = ""
            txtHaitYmd.Text = ""
            txtEndYmd.Text = ""

            '表示色取得
            ScreenUtil.FK01_GetUnyoInfoOne("LG07", "", "ColorMitumori", strVal, strMsg, "", "", "")
            ' Colours are stored as ARGB integer strings, the format FormClosing writes with
            ' ToArgb.ToString. An empty value keeps the current shared colour.
            If strVal <> "" Then
                Try
                    ' A value that is not numeric is ignored, and the shared colour keeps its
                    ' previous value instead of aborting the form.
                    MDL_LG07_Main.m_colorMitumori = Color.FromArgb(CInt(strVal))
                Catch ex As Exception
                End Try
            End If

            ScreenUtil.FK01_GetUnyoInfoOne("LG07", "", "ColorYoyaku", strVal, strMsg, "", "", "")
            If strVal <> "" Then
                Try
                    MDL_LG07_Main.m_colorYoyaku = Color.FromArgb(CInt(strVal))
                Catch ex As Exception
                End Try
            End If

            ScreenUtil.FK01_GetUnyoInfoOne("LG07", "", "ColorJyuZan", strVal, strMsg, "", "", "")
            If strVal <> "" Then
                Try
                    MDL_LG07_Main.m_colorJyuZan = Color.FromArgb(CInt(strVal))
                Catch ex As Exception
                End Try
            End If

            ScreenUtil.FK01_GetUnyoInfoOne("LG07", "", "ColorKasi", strVal, strMsg, "", "", "")
            If strVal <> "" Then
                Try
                    MDL_LG07_Main.m_colorKasi = Color.FromArgb(CInt(strVal))
                Catch ex As Exception
                End Try
            End If

            ScreenUtil.FK01_GetUnyoInfoOne("LG07", "", "ColorSumi", strVal, strMsg, "", "", "")
            If strVal <> "" Then
                Try
                    MDL_LG07_Main.m_colorSumi = Color.FromArgb(CInt(strVal))
                Catch ex As Exception
                End Try
            End If

            ' The legend labels show the shared colours. Note that lblColorJyuSumi takes
            ' m_colorKasi, and lblColorHenSumi takes m_colorSumi.
            lblColorMitumori.BackColor = MDL_LG07_Main.m_colorMitumori
            lblColorJyuYoyaku.BackColor = MDL_LG07_Main.m_colorYoyaku
            lblColorJyuZan.BackColor = MDL_LG07_Main.m_colorJyuZan
            lblColorJyuSumi.BackColor = MDL_LG07_Main.m_colorKasi
            lblColorHenSumi.BackColor = MDL_LG07_Main.m_colorSumi

            lblKikaku_Title.Text = gstrKIKAKU_TITLE

            ' Init mode is entered last, after all fields are filled. Load enters it again when no
            ' arguments are passed.
            Call SubChangeMode(MyMode.Init)

        Catch ex As Exception
            ' In a StackTrace created inside the catch, frame 0 is this method. The message
            ' therefore names this form's type and its constructor.
            Dim stackTrace As StackTrace = New StackTrace()
            Dim stackFrame As StackFrame = stackTrace.GetFrame(0)

            strMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf &
                     stackFrame.GetMethod.ReflectedType.ToString & ControlChars.CrLf &
                     stackFrame.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.DialogResult = DialogResult.Abort
            End If
        End Try
    End Sub

#Region "初期化系"

    '******************************************************************************
    'フォームロード時処理
    '******************************************************************************
    Private Sub FRM_LG07_001_Load(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles MyBase.Load

        Dim strMsg As String = ""

        Try
            '歴管理 Activeな状態にする
            If ScreenUtil.FK01_UpdateActivePG(gstrPgID, Me.Handle, strMsg) < 0 Then
                Exit Try
            End If

            'Shortcutボタンキー設定()
            Call CtlDef.SetShortcuts(Me, GcShortcut1, Nothing, True)

            ' Every startup argument is logged with its index before any is used.
            For nParamCnt As Integer = 0 To gstrAddParam.Length - 1
                ScreenUtil.FK01_WriteJikkoLog("引数" & nParamCnt & " [" & gstrAddParam(nParamCnt) & "] ")
            Next

            '開始処理-----------------------------------
            ' 引数で設定
            If gstrAddParam.Length >= 3 Then
                txtHinCd.Text = gstrAddParam(2)
                If gstrAddParam.Length >= 4 Then
                    txtSoukoCd.Text = gstrAddParam(3)
                    ' CdCheck runs right after the code is set, so the code is validated before
                    ' the search.
                    txtSoukoCd.CdCheck()
                    If gstrAddParam.Length >= 5 Then
                        m_startYmd = gstrAddParam(4)

                        If gstrAddParam.Length >= 6 Then
                            txtTokskCd.Text = gstrAddParam(5)
                            txtTokskCd.CdCheck()
                        End If

                    End If
                End If

                '一覧
                Call btnSearch_Click(Nothing, Nothing)

            Else  ' メニュー画面から実行された場合
                ' This is the menu-launched path. It only resets the mode and leaves the search
                ' for the user.
                Call SubChangeMode(MyMode.Init)
            End If

            '会社Noの初期化（コードボックスの会社NOを初期化）
            If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                m_sKnskInitJigyouCd = gstrInpJigyou
            End If

        Catch ex As Exception
            Dim stackTrace As StackTrace = New StackTrace()
            Dim stackFrame As StackFrame = stackTrace.GetFrame(0)

            strMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf &
                     stackFrame.GetMethod.ReflectedType.ToString & ControlChars.CrLf &
                     stackFrame.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Warning)

                ' A Load failure switches to InitErr mode instead of aborting the dialog as the
                ' constructor does.
                Call SubChangeMode(MyMode.InitErr)
            End If
        End Try

    End Sub

    '******************************************************************************
    'フォームクロ時処理
    '******************************************************************************
    Private Sub FRM_LG07_001_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim strMsg As String = ""

        ' This handler has no Try, so an exception from any write stops the writes that follow it.
        ScreenUtil.FK01_WriteOpeLog("終了", "")

        '画面情報保存
        Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "WindowState", Me.WindowState)
        ' Size and position are saved in every window state. The constructor reads them back only
        ' when the saved state is neither Maximized nor Minimized.
        Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", Me.Width)
        Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", Me.Height)
        Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", Me.Top)
        Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", Me.Left)

        ' Each option is written as "1", "2" or "0". The constructor treats "0" the same as a
        ' missing key, so writing it restores the default radio.
        If Me.rdoTokskBetsu.Checked = True Then
            Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Syuyaku", "1")
        Else
            Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Syuyaku", "0")
        End If

        If Me.rdoKasiJisk.Checked = True Then
            Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Syokai", "2")
        ElseIf Me.rdoKasiYotei.Checked = True Then
            Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Syokai", "1")
        Else
            Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Syokai", "0")
        End If

        If Me.rdoMeiNasi.Checked = True Then
            Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Meisai", "1")
        Else
            Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Meisai", "0")
        End If

        If Me.rdoTanpinNasi.Checked = True Then
            Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Tanpin", "1")
        Else
            Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Tanpin", "0")
        End If

        ' The checkboxes are written as "1" or "0". Only "0" unchecks them on the next start.
        If Me.UnsettledCheck.Checked = True Then
            Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "SyuMit", "1")
        Else
            Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "SyuMit", "0")
        End If

        If Me.chkSyuYoyaku.Checked = True Then
            Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "SyuYoyaku", "1")
        Else
            Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "SyuYoyaku", "0")
        End If

        If Me.BalanceCheck.Checked = True Then
            Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "SyuZan", "1")
        Else
            Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "SyuZan", "0")
        End If

        If Me.chkSyuKasi.Checked = True Then
            Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "SyuKasi", "1")
        Else
            Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "SyuKasi", "0")
        End If

        If Me.chkSyuSumi.Checked = True Then
            Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "SyuSumi", "1")
        Else
            Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "SyuSumi", "0")
        End If

        ' The colours are written back as ARGB integers, which round-trips with
        ' Color.FromArgb(CInt) in the constructor. strMsg is filled by these calls but never
        ' shown.
        ScreenUtil.FK01_WriteUnyoInfo("LG07", "", "ColorMitumori", MDL_LG07_Main.m_colorMitumori.ToArgb.ToString, strMsg, True, True, "", "", "", "")
        ScreenUtil.FK01_WriteUnyoInfo("LG07", "", "ColorYoyaku", MDL_LG07_Main.m_colorYoyaku.ToArgb.ToString, strMsg, True, True, "", "", "", "")
        ScreenUtil.FK01_WriteUnyoInfo("LG07", "", "ColorJyuZan", MDL_LG07_Main.m_colorJyuZan.ToArgb.ToString, strMsg, True, True, "", "", "", "")
        ScreenUtil.FK01_WriteUnyoInfo("LG07", "", "ColorKasi", MDL_LG07_Main.m_colorKasi.ToArgb.ToString, strMsg, True, True, "", "", "", "")
        ScreenUtil.FK01_WriteUnyoInfo("LG07", "", "ColorSumi", MDL_LG07_Main.m_colorSumi.ToArgb.ToString, strMsg, True, True, "", "", "", "")

    End Sub

    '******************************************************************************
    '機能      :コントロールキー押下(KeyDown)処理
    '
    '返り値1    :なし
    '                               
    '機能説明  :
    '注意      :
    '******************************************************************************
    Private Sub FRM_LG07_001_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        ' F1 runs the search only when the active control's dropdown is closed and the form is
        ' enabled. While a dropdown is open the key is left to that control.
        If Not CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) Then
            If Me.Enabled = True Then
                Select Case e.KeyCode
                    Case Keys.F1
                        e.Handled = True
                        Call btnSearch_Click(Nothing, Nothing)
                End Select
            End If
        End If
    End Sub

    '******************************************************************************
    'スプレッドの表示項目定義を行う
    '******************************************************************************
    Private Function SetSpdDefine() As Integer

        Dim strMsg As String = ""
        ' The result starts at -255. Every Exit Try and every exception leaves it there, and only
        ' reaching Return 0 reports success.
        SetSpdDefine = -255

        Try
            Dim shtMain As SheetView

            'シートオブジェクトの取得
            shtMain = Me.spdMain.ActiveSheet
            ' The sheet is also stored in CurrentSheet, so other code works on the same sheet
            ' object.
            CurrentSheet = shtMain

            spdMain.SetCursor(CursorType.Default, Cursors.Default)

            ' Setting the default row height affects every row that has no height of its own.
            shtMain.Rows.Default.Height = 18

            Me.spdMain.TabStripPlacement = FarPoint.Win.Spread.TabStripPlacement.Bottom

            'フォーカス表示変更
            Call SetFocusIndicator(Me.spdMain)

            'IMEモード設定
            Call ChangeInputmap(Me.spdMain)

            'カレント網掛け位置
            shtMain.ReferenceStyle = ReferenceStyle.R1C1

            'デフォルト選択範囲
            Dim objSelDef As ISheetSelectionModel
            objSelDef = shtMain.Models.Selection
            ' Selection is limited to one cell at a time.
            objSelDef.SelectionPolicy = SelectionPolicy.Single      '単一選択
            objSelDef.SelectionUnit = SelectionUnit.Cell                'セル単位

            '操作設定
            shtMain.OperationMode = OperationMode.Normal

            '行ヘッダー非表示
            shtMain.RowHeader.Visible = False


            'スタイル定義設定
            'テキスト     
            If SpdComm.AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT, strMsg, 255, True, CellHorizontalAlignment.Left, CellVerticalAlignment.Center, "") <> 0 Then Exit Try
            ' A nonzero return from a style helper stops the definition with -255. Any message the
            ' helper left in strMsg is then shown by Finally.
            If SpdComm.AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT_RIGHT, strMsg, 255, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, "") <> 0 Then Exit Try

            ' Currency cells accept values from -9999999 to 9999999, with gKetaSUR_SYOSU_DISP
            ' decimal places and no leading zeros.
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_SUR, gKetaSUR_SYOSU_DISP, -9999999, 9999999, True, strMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CellType.LeadingZero.No) <> 0 Then Exit Try

            'IDを非表示にする
            shtMain.Columns(0).Visible = False

            ' Column 0 holds the ID. It is hidden from view but its value stays readable in the
            ' sheet.
            Return 0

        Catch ex As Exception

            Dim stackTrace As StackTrace = New StackTrace()
            Dim stackFrame As StackFrame = stackTrace.GetFrame(0)

            strMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf &
                     stackFrame.GetMethod.ReflectedType.ToString & ControlChars.CrLf &
                     stackFrame.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

        ' This is reached only after an Exit Try or an exception, so it returns -255.
        Return SetSpdDefine
    End Function
#End Region

End Class
