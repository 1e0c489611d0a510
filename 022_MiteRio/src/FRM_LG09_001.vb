''' <summary>
''' Lists product exchanges for a date range and set of filters, grouped by shipment, in a
''' spreadsheet grid with two row layouts. It can also print or export the same list through a
''' VBReport Excel template. A search (button or F1) copies the screen filters into the shared
''' MDL_LG09_Main.m_Joken, MDL_LG09_001.GetData fills m_ds, and ShowData writes one coloured group
''' line per shipment followed by one line per exchange. F10 and F11 reuse m_ds and m_Joken:
''' PrintCommon sets the page geometry, PrintData lays out the pages, and the result is previewed,
''' printed, or saved and then reshaped by an Excel macro. Double-clicking a row starts the separate
''' exchange-input program for that row's shipment and waits for it to register its window. Long
''' operations share one progress-form slot, MDL_LG09_Main.m_frmSyori, which each caller's Finally
''' closes.
''' </summary>
Public Class FRM_LG09_001

    ''' <summary>
    ''' Named cell styles that SetSpdDefine registers on spdBody. ShowData applies the plain and
    ''' right-aligned ones by name, so a renamed constant must still match the registered style.
    ''' </summary>
    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"
    Private Const C_STYLENAME_TEXT_CENTER As String = "styTextCenter"
    Private Const C_STYLENAME_CURRENCY As String = "styCurrencyTextCnter"

    ''' <summary>
    ''' Used as the caption of every message box here and as the report name passed to Report.Start
    ''' and GetDocument. Through m_Design_ShtNm it is also the design sheet that Page.Start copies,
    ''' so the template must contain a sheet with exactly this name.
    ''' </summary>
    Private Const C_XLS_SHEET_NM As String = "商品交換リスト"
    Private Const C_XLS_SHEET_NM_HIN As String = "商品交換リスト_商品順"

    ''' <summary>
    ''' Page geometry for the Excel report, copied into the m_Design_* fields by PrintCommon before
    ''' PrintData runs. Detail output starts at row 9, borders span 12 columns, each page repeats a
    ''' 47-row block, and a page is full once it holds 38 lines. Group lines and detail lines both
    ''' count toward the 38.
    ''' </summary>
    Private Const C_DSN_START_ROW As Integer = 9
    Private Const C_DSN_COLS As Integer = 12
    Private Const C_DSN_PAGEROW As Integer = 47
    Private Const C_DSN_MEI_CNT As Integer = 38
    ''' <summary>
    ''' Workbook and macro run by SubF11Syori after the Excel file is written. The macro receives
    ''' the output path, the rows per page and the start row, in that order.
    ''' </summary>
    Public Const C_XLS_CONVERT_FILENM As String = "\FkHb_HenkanMacro.xlsm"                  'excelマクロ(拡張子 xlsm)
    Public Const C_XLS_CONVERT_MACRONM As String = "gSubConvert_FromVBReport"               'マクロ名

    Private Const C_COL_TOKSK_RM As Integer = 4
    Private Const C_COL_GENVA_NM1 As Integer = 6
    Private Const C_COL_HIN_NM As Integer = 10

    ''' <summary>
    ''' Screen states applied by SubChangeMode. InitErr hides the condition panel, Init shows it
    ''' with the cursor in the From date, and Hyoji enables print and Excel output after a search
    ''' has filled the grid.
    ''' </summary>
    Private Enum MyMode As Integer
        InitErr = 0
        Init = 1
        Hyoji = 2
    End Enum

    ''' <summary>
    ''' Column positions in spdBody for a shipment group line. With the spans set in ShowData, the
    ''' customer short name covers columns 3–4, the site name 5–8 and the product name 9–11, and the
    ''' delivery date sits in column 12. Column 0 holds the shipment number in both layouts and is
    ''' hidden.
    ''' </summary>
    Private Enum enmCol1 As Integer
        syukkaDataNo = 0
        jyuNo
        tokskCd
        tokskRm
        genbaNm = 5
        hinNm = 9
        haitYmd = 12
        ListEnd
    End Enum
    ''' <summary>
    ''' Column positions in the same grid for an exchange detail line, laid over the group layout.
    ''' Columns 1 and 2 stay empty, 3–6 describe the item before the exchange, 7–11 the item after,
    ''' and 12 holds the memo. SetSpdDefine sets the header row 1 captions of the two kikaku columns
    ''' from these values.
    ''' </summary>
    Private Enum enmCol2 As Integer
        syukkaDataNo = 0
        kokanYmd_Mae = 3
        soukoRm_MaeSyukko     '(移動前)倉庫
        hinCd_Mae            '商品ｺｰﾄﾞ
        kikaku_Mae           '規格
        kokanYmd_Ato
        soukoRm_MaeNyuko
        hinCd_Ato
        kikaku_Ato
        soukoRm_AtoSyukko
        kokanMemo
        ListEnd
    End Enum

    ''' <summary>
    ''' Program ID and executable of the exchange-input program opened by a double-click. The same
    ''' ID is used for its permission lookup, the already-open check, the exclusive entry and the
    ''' window-handle polling in ReadPgHandle.
    ''' </summary>
    Private Const C_KOKINP_PGID As String = "D09"
    Private Const C_KOKINP_EXENAME As String = "FkHb_D09.exe"

    '*********************************************************************************
    '機能：起動時処理
    '
    '引数：なし
    '
    '機能：
    '
    '備考：
    '*********************************************************************************
    Private m_mode As MyMode
    ''' <summary>
    ''' Result of the last search, rebuilt by ReadData. ShowData and PrintData read the tables named
    ''' kokan and syukkaDataCount, and the search and print paths also use Tables(0); GetData
    ''' decides what these tables hold.
    ''' </summary>
    Private m_ds As New DataSet

    ''' <summary>
    ''' Reset to 0 at each new page, so it counts lines on the current page. PrintKeisen and the
    ''' merge positions compute the sheet row as m_Design_StartRow + m_xlsOutRowCount - 1, which
    ''' gives 8 for the first line of a page and 9 for the second.
    ''' </summary>
    Private m_xlsOutRowCount As Integer         'Excel出力データの行数(明細部)

    Private m_ExcelTemplateNm As String         'Excelテンプレート名
    Private m_Design_StartRow As Integer        '出力開始行位置
    Private m_Design_Cols As Integer            'デザインシートからコピーする列数
    Private m_Design_PageRow As Integer         'Excel出力時の１ページの行数
    Private m_Design_MeiCnt As Integer          'Excel出力時の１ページの明細行数
    Private m_Design_ShtNm As String            'デザインシートの名前

    ''' <summary>
    ''' Permission level for the exchange-input program, read once in the constructor.
    ''' spdBody_CellDoubleClick opens that program only when this level allows editing or viewing.
    ''' </summary>
    Private m_nKyokaKbn_KokInp As Integer
    Private m_exePath_KokInp As String

    ''' <summary>
    ''' Runs before Load. A nonzero result from SetSpdDefine or FK01_GetKengen ends the constructor
    ''' early. Only a message left in strMsgText, including one built from an exception, triggers
    ''' the warning and sets DialogResult to Abort.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        '起動時処理の開始
        Dim strMsgText As String = ""

        Dim strBuf As String = ""

        Try

            Me.Text = lblFrmTitle.Text
            ' pnl1 fills the form but stays hidden until SubChangeMode(Init) shows it during Load.
            pnl1.Visible = False
            pnl1.Dock = DockStyle.Fill

            '子コントロールをMouseDownとMouseMoveイベントからはじく
            InitChildCtrlAllowDrop(Me.Panel1)

            ' A saved Maximized state maximizes the form and ignores the stored size, and a saved
            ' Minimized state restores nothing. Size and position are applied only for any other
            ' state. Each value is used only when the INI read returns 0 with a non-empty string,
            ' and a non-numeric value makes CInt throw into the Catch.
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", strBuf) = 0 And strBuf <> "" Then
                If strBuf = CStr(Windows.Forms.FormWindowState.Maximized) Then
                    Me.WindowState = FormWindowState.Maximized
                ElseIf strBuf <> CStr(Windows.Forms.FormWindowState.Minimized) Then
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", strBuf) = 0 And strBuf <> "" Then
                        Me.Width = CInt(strBuf)
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", strBuf) = 0 And strBuf <> "" Then
                        Me.Height = CInt(strBuf)
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", strBuf) = 0 And strBuf <> "" Then
                        Me.Top = CInt(strBuf)
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", strBuf) = 0 And strBuf <> "" Then
                        Me.Left = CInt(strBuf)
                    End If
                End If
            End If

            ' Preview defaults to on. Only a stored value of exactly "0" turns it off, so a
            ' missing key or any other value keeps preview.
            chkPreview.Checked = True
            Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", strBuf)
            If strBuf = "0" Then chkPreview.Checked = False

            ' m_Joken is cleared here and refilled by ReadData on each search. MakeNewPage prints
            ' its values as the condition line, so a print shows the filters of the last search,
            ' not whatever is typed at the time.
            MDL_LG09_Main.m_Joken.Initialize()
            Call ReadIni()

            ' The template name joins the program ID and name: ID X and name Y give
            ' FkHb_ListFmtX_Y.xlsx. PrintCommon looks for this file in FK01.gstrXlsDirNm and stops
            ' if it is missing.
            m_ExcelTemplateNm = "FkHb_ListFmt" & FK01.gstrPgID & "_" & FK01.gstrPgNm & ".xlsx"

            pnl1.SendToBack()
            pnlFoot.SendToBack()
            pnlTitle.SendToBack()

            ' The grid stays hidden until a search succeeds; SubChangeMode(Hyoji) and
            ' btnSearch_Click make it visible.
            spdBody.Visible = False
            spdBody.Dock = DockStyle.Fill
            If SetSpdDefine() <> 0 Then Exit Sub

            If FK01.FK01_GetKengen(C_KOKINP_PGID, FK01.gstrInpMan, m_nKyokaKbn_KokInp, strMsgText) <> 0 Then Exit Sub
            ' The exchange-input executable is expected in the program's own directory; the built
            ' path is kept for the double-click launch.
            Com05.Com05_PathBuild(FK01.gstrExeDirNm, C_KOKINP_EXENAME, m_exePath_KokInp)

            ' The default range is the current month. From is yyyyMM01, and To is the same yyyyMM
            ' with day 99 passed through Com06_99toDD. The invariant culture keeps the digits in
            ' this fixed form whatever the regional settings are.
            txtKokanYmdFr.Text = Now.ToString("yyyyMM", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "01"
            txtKokanYmdTo.Text = Com06.Com06_99toDD(txtKokanYmdFr.Text.Substring(0, 6) & "99")

            '事業所
            Call FK04.FK04_SetCombo_Jigyou(True, strMsgText, cboJigyou)
            ' With the login-office setting, the combo selects the user's own office; otherwise it
            ' selects the first item.
            If FK01.gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                FK04.FK04_GetComboSelectIndex(cboJigyou, FK01.gstrInpJigyou, True, 0, 0)
            Else
                cboJigyou.SelectedIndex = 0
            End If


            ' CdCheck runs on the emptied code boxes here, and ReadData runs it again before their
            ' text is copied into m_Joken.
            txtTokskCd.Text = ""
            txtTokskCd.CdCheck()

            txtHinCd.Text = ""
            txtHinCd.CdCheck()

            txtJyuNo.Text = ""
            txtGenbaNm.Text = ""

        Catch ex As Exception
            ' Every handler builds its error text the same way: the exception message, then the
            ' type and method name taken from frame 0 of a new stack trace.
            strMsgText = ex.Message & vbCrLf & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name

        Finally

            If strMsgText <> "" Then
                MessageBox.Show(strMsgText, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try


    End Sub
    '*********************************************************************************
    '機能：フォームLoadイベント
    '
    '引数：sender        ： コントロールのインスタンス
    '      e             ： イベント発生時の状態
    '
    '戻値：なし
    '
    '機能：
    '
    '備考：子から呼ばれた場合、外側のPanelは、最初に該当するPanelを使用する。
    '*********************************************************************************
    Private Sub FRM_LG09_001_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Registers this program's window through FK01_UpdateActivePG before anything else. A
        ' negative result skips the shortcut setup. If it also returned a message, the Finally
        ' shows it and switches to InitErr, so the condition panel stays hidden and all function
        ' buttons stay off.
        Dim strMsgText As String = ""

        Try

            If FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, strMsgText) < 0 Then Exit Sub
            CtlDef.SetShortcuts(Me, GcShortcut1, Nothing, True)
            Call SubChangeMode(MyMode.Init)

        Catch ex As Exception
            strMsgText = ex.Message & vbCrLf & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name

        Finally
            If strMsgText <> "" Then
                MessageBox.Show(strMsgText, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Call SubChangeMode(MyMode.InitErr)
            End If
        End Try



    End Sub

    ''' <summary>
    ''' Saves the window state, the current bounds and the preview choice under this form's name;
    ''' the constructor reads the same keys back. Bounds are written even while the form is
    ''' maximized, but the constructor applies them only for a normal state.
    ''' </summary>
    Private Sub FRM_LG09_001_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) _
            Handles Me.FormClosing
        FK01.FK01_WriteOpeLog("終了", "")

        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(CInt(Me.WindowState)))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))
        If chkPreview.Checked Then
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", "1")
        Else
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", "0")
        End If
        Call WriteIni()

    End Sub

    Private Sub FRM_LG09_001_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
    Handles Me.KeyDown
        ' F1 is ignored while a custom control's drop-down is open or while a running operation
        ' has disabled the form, so a search cannot start on top of another.
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) Then Exit Sub
        If Me.Enabled = False Then Exit Sub
        Select Case e.KeyCode
            Case Keys.F1
                '集計
                e.Handled = True
                ' The search handler is called directly with Nothing arguments; btnSearch_Click
                ' does not read them.
                Call btnSearch_Click(Nothing, Nothing)
        End Select
    End Sub

    ''' <summary>
    ''' Walks the given containers and descends into every Panel or GroupBox that has children. It
    ''' sets AllowDrop on the drop-down of each Ctl_GcColorText whose first side button has a
    ''' visibility other than the enum's zero value. Controls inside other container types are not
    ''' visited.
    ''' </summary>
    Private Sub InitChildCtrlAllowDrop(ByVal ParamArray PI_Container() As Control)
        Dim I As Integer
        For I = 0 To PI_Container.Length - 1
            For Each ctl As Control In PI_Container(I).Controls
                Select Case True
                    Case TypeOf ctl Is Ctl_GcColorText
                        If CType(ctl, Ctl_GcColorText).SideButtons.Count > 0 Then
                            If CType(ctl, Ctl_GcColorText).SideButtons(0).Visible <> CType(0, GrapeCity.Win.Editors.ButtonVisibility) Then
                                CType(ctl, Ctl_GcColorText).DropDown.AllowDrop = True
                            End If
                        End If
                    Case TypeOf ctl Is Panel OrElse TypeOf ctl Is GroupBox
                        If ctl.HasChildren Then
                            Call InitChildCtrlAllowDrop(ctl)
                        End If
                End Select
            Next
        Next
    End Sub
    '*********************************************************************************
    '機能：スプレッドのコンポーネント化
    '
    '引数：なし
    '
    '戻値：0=正常、0以外=異常
    '
    '機能：
    '
    '備考：
    '*********************************************************************************
    Private Function SetSpdDefine() As Integer

        ' Returns 0 only when every step succeeds. A failed style registration leaves the Try with
        ' -255 and its message in strMsgText, which the Finally shows. The constructor stops
        ' initialising on any nonzero result.
        Dim strMsgText As String = ""
        Dim returnVal As Integer = -255

        Try

            spdBody.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Always
            spdBody.TabStripPlacement = CType(1, FarPoint.Win.Spread.TabStripPlacement)

            SpdComm.SetFocusIndicator(spdBody)                  'フォーカスインジケータを制御
            '                                                   スプレッドコマンドキーのキー設定
            SpdComm.ChangeInputmap(spdBody)

            spdBody_Sheet1.OperationMode = FarPoint.Win.Spread.OperationMode.Normal
            spdBody_Sheet1.RowHeader.Visible = False

            '===========================================================================================
            '                                     NamedStyle追加
            If SpdComm.AddNamedStyle_Text(spdBody,
                                       C_STYLENAME_TEXT,
                                       strMsgText,
                                       255,
                                       True,
                                       FarPoint.Win.Spread.CellHorizontalAlignment.Left,
                                       FarPoint.Win.Spread.CellVerticalAlignment.Center,
                                       "") <> 0 Then
                Exit Try
            End If
            If SpdComm.AddNamedStyle_Text(spdBody,
                                       C_STYLENAME_TEXT_RIGHT,
                                       strMsgText,
                                       255,
                                       True,
                                       FarPoint.Win.Spread.CellHorizontalAlignment.Right,
                                       FarPoint.Win.Spread.CellVerticalAlignment.Center,
                                       "") <> 0 Then
                Exit Try
            End If
            If SpdComm.AddNamedStyle_Text(spdBody,
                                       C_STYLENAME_TEXT_CENTER,
                                       strMsgText,
                                       255,
                                       True,
                                       FarPoint.Win.Spread.CellHorizontalAlignment.Center,
                                       FarPoint.Win.Spread.CellVerticalAlignment.Center,
                                       "") <> 0 Then
                Exit Try
            End If
            '==========<<登録処理で使用>>==============
            If SpdComm.AddNamedStyle_Currency(spdBody,
                                       C_STYLENAME_CURRENCY,
                                       0,
                                       -99999999999999.0R,
                                       99999999999999.0R,
                                       True,
                                       strMsgText,
                                       True,
                                       True,
                                       True,
                                       FarPoint.Win.Spread.CellHorizontalAlignment.Right,
                                       FarPoint.Win.Spread.CellVerticalAlignment.Center,
                                       FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                Exit Try
            End If

            With spdBody_Sheet1
                ' Header row 1 holds the detail-layout captions. The two kikaku titles take the
                ' configured label from FK01.gstrKIKAKU_TITLE with a before or after prefix.
                ' Column 0 is hidden because it only carries the shipment number used by the
                ' double-click.
                .ColumnHeader.Cells(1, enmCol2.kikaku_Mae).Text = "交換前" & " " & FK01.gstrKIKAKU_TITLE
                .ColumnHeader.Cells(1, enmCol2.kikaku_Ato).Text = "交換後" & " " & FK01.gstrKIKAKU_TITLE
                .Columns(enmCol1.syukkaDataNo).Visible = False

            End With
            returnVal = 0

        Catch ex As Exception
            strMsgText = ex.Message & vbCrLf & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name

        Finally
            If strMsgText <> "" Then
                MessageBox.Show(strMsgText, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return returnVal

    End Function

    ''' <summary>
    ''' Opens the exchange-input program on the clicked row's shipment. Group and detail lines both
    ''' store SYUKKA_DATA_NO in column 0, so either kind of line opens the same shipment. Every exit
    ''' passes through the Finally, so the form is re-enabled and any message shown even on the
    ''' early Exit Sub paths.
    ''' </summary>
    Private Sub spdBody_CellDoubleClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles spdBody.CellDoubleClick

        Dim nHwnd As IntPtr
        Dim strMsgText As String = ""
        Try

            If e.ColumnHeader Then Exit Sub
            ' A user without edit or view rights on the exchange-input program gets no reaction
            ' and no message.
            If (FK01.FK01_Kengen_CanEdit(m_nKyokaKbn_KokInp) Or FK01.FK01_Kengen_CanSyokai(m_nKyokaKbn_KokInp)) = False Then Exit Sub

            Dim ret As Integer
            Dim strParam As String

            Const C_PGID As String = C_KOKINP_PGID
            Const pgNm As String = "商品交換入力"
            Dim pgExePath As String = m_exePath_KokInp

            '誤動作を避けるため処理中はformをdisableにする。
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            Dim strKyogoPgId As String
            Dim strKyogoPgNm As String

            ' An empty or "0" shipment number ends the handler without a message.
            Dim sSyukkaDataNo As String = spdBody.ActiveSheet.Cells(e.Row, enmCol1.syukkaDataNo).Text
            If sSyukkaDataNo = "" Or sSyukkaDataNo = "0" Then Exit Sub

            ' The launched program receives seven space-separated arguments in this order: company
            ' code, operator, terminal ID, terminal name, "0", the mode text 即時修正, and the
            ' shipment number.
            strParam = FK01.gstrKaiCd & " " &
                    FK01.gstrInpMan & " " &
                    FK01.gstrTanmatu & " " &
                    FK01.gstrTanmatuName & " " &
                    "0" & " " & "即時修正" & " " &
                    sSyukkaDataNo

            '処理開始
            ret = FK01.FK01_FncCheckHyojiPG(C_PGID, nHwnd, strMsgText)
            If ret < 0 Then Exit Sub

            ' If the program is already running on this terminal, a second launch is refused and
            ' the user must close the first one.
            If ret = FKDef.enmCheckPGstatus.ShoriYuko Then
                MessageBox.Show(pgNm & "は表示中です。先に閉じてください", C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' Cleared so that the lock-holder name in the message below can only come from this
            ' call.
            strKyogoPgId = ""
            strKyogoPgNm = ""


            '起動するプログラムの排他チェックと登録をする
            ret = FK01.FK01_FncEntry_PGID(C_PGID, strKyogoPgId, strKyogoPgNm, strMsgText, False)
            ' A positive result means another terminal holds the lock named in strKyogoPgNm. A
            ' negative one keeps the message set by the call.
            If ret <> 0 Then
                If ret > 0 Then
                    '排他エラーの発生
                    strMsgText = "他の端末で" & " 『" & strKyogoPgNm & "』 " & "が起動されているため、" & vbCrLf &
                            "この端末で" & " 『" & pgNm & "』 " & "を起動することはできません。"
                End If
                Exit Sub
            End If

            ' Disposing the Process object only releases this program's handle to it; the launched
            ' program keeps running.
            Dim prcD09 As System.Diagnostics.Process = System.Diagnostics.Process.Start(pgExePath, strParam)
            If prcD09 Is Nothing Then
                strMsgText = "プログラムの起動に失敗しました。" & vbCrLf & strMsgText
                Exit Sub
            End If
            prcD09.Dispose()

            ' Polls every 100 ms until the new program has written a nonzero window handle for
            ' this program ID, terminal and company. A no-data result counts as not ready. After
            ' the 51st such result the loop gives up without a message, after about 5.1 seconds of
            ' sleeping in total.
            Dim ii As Integer = 0
            While (True)
                System.Threading.Thread.Sleep(100)
                ret = ReadPgHandle(C_PGID, strMsgText)
                If ret = 0 Then
                    Exit While
                ElseIf ret = Com01Def.Com01Err.Inv Then
                    '表示中
                    ii = ii + 1
                    If ii <= 50 Then
                        Continue While
                    Else
                        Exit While
                    End If
                Else
                    ' ReadPgHandle has already shown its own message.
                    strMsgText = ""
                    Exit Sub
                End If
            End While

            '処理終了

        Catch ex As Exception
            strMsgText = ex.Message & vbCrLf & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name

        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If strMsgText <> "" Then
                MessageBox.Show(strMsgText, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub
    '*********************************************************************************
    '処理概要:起動元PGの画面ハンドルの取得
    '
    '       相手が見つかる場合
    '         ・排他を取得する
    '       相手が見つからない場合
    '         ・排他を取得しない
    '
    '引数：  PI_PgId  : [IN] 起動元PGのプログラムID
    '        PO_ErrMsg : [MID] エラーメッセージ
    '
    '戻り値：(Integer) =0   : 正常終了
    '       　　　　  =15  : データなし
    '                 =負数 : 異常終了
    '*********************************************************************************
    Private Function ReadPgHandle(ByVal PI_PgId As String, ByRef PO_ErrMsg As String) As Integer

        ' Looks up the window handle that a program registered in C14_ACTIVE_PG for this terminal
        ' and company. Returns 0 when the query finds data, Com01Err.Inv when it finds none, and
        ' -255 for a blank ID or a failed read. In the error cases the message is also shown here,
        ' so callers should not show it again.
        Const C_TABNM As String = "C14_ACTIVE_PG"
        Dim rtn As Com01Def.Com01Err
        Dim SQLstr As String
        Dim ds As DataSet = Nothing
        Dim result As Integer = -255
        Try

            PO_ErrMsg = ""

            ' The ID is trimmed before the blank check, so an ID made only of spaces counts as
            ' blank.
            PI_PgId = Trim(PI_PgId)
            PO_ErrMsg = ""
            If PI_PgId = "" Then
                PO_ErrMsg = "プログラムIDが指定されていません。"
                Exit Try
            End If

            'SQL文の組み立て
            SQLstr = ""
            SQLstr &= "SELECT HWND FROM " & C_TABNM & " "
            SQLstr &= " WHERE"
            SQLstr &= "   HWND <> 0 AND "
            ' Each value is embedded with its single quotes doubled, so a quote inside the ID,
            ' terminal or company code stays inside the string literal.
            SQLstr &= "   PG_ID = '" & Replace(PI_PgId, "'", "''") & "' AND "
            SQLstr &= "   TANID = '" & Replace(FK01.gstrTanmatu, "'", "''") & "' AND "
            SQLstr &= "   KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "


            ds = New DataSet

            'SQL文の実行
            rtn = FK01.gcnnMain.ExecuteAdapter(SQLstr, ds, "")
            ' A negative result is a read error. Among non-negative results only Inv is passed
            ' back; every other value becomes 0.
            If rtn < 0 Then
                PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。"
                Exit Try
            Else
                If rtn = Com01Def.Com01Err.Inv Then
                    result = Com01Def.Com01Err.Inv
                    Exit Try
                Else
                    result = 0
                    Exit Try
                End If
            End If

        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name
        Finally
            If PO_ErrMsg <> "" Then
                MessageBox.Show(PO_ErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

        Return result
    End Function


    ''' <summary>
    ''' Opens FRM_LG09_002 modally and, only if it closes with OK, reruns the search with the
    ''' screen's current conditions. The Finally disposes the dialog whatever the outcome.
    ''' </summary>
    Private Sub btnSyosai_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSyosai.Click

        Dim strMsgText As String = ""
        Dim frm As FRM_LG09_002 = Nothing
        Try

            frm = New FRM_LG09_002()

            If frm.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub
            Call btnSearch_Click(Nothing, Nothing)


        Catch ex As Exception
            strMsgText = ex.Message & vbCrLf & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name
            Me.Enabled = True
            Me.Cursor = Cursors.Default
        Finally
            If strMsgText <> "" Then
                MessageBox.Show(strMsgText, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            If Not frm Is Nothing Then
                frm.Dispose()
                frm = Nothing
            End If
        End Try

    End Sub


    ''' <summary>
    ''' Runs the search in order: validate, read into m_ds, fill the grid, then switch to Hyoji.
    ''' Print and Excel are disabled first, so a failure or a zero-row result leaves them off until
    ''' a later search succeeds. On zero rows the grid also stays hidden.
    ''' </summary>
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click

        Dim strMsgText As String = ""

        Try

            ' The log records the date range, office and order number as typed, before any
            ' validation.
            FK01.FK01_WriteOpeLog("集計", "交換日: " & txtKokanYmdFr.Text.Trim & "～" & txtKokanYmdTo.Text.Trim & ", " &
                                                     "事業所: " & cboJigyou.Text & ", " &
                                                     "受注No: " & txtJyuNo.Text.Trim)

            ' The form stays disabled for the whole search, and every exit path re-enables it in
            ' the Finally.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            'ボタン制御
            Call SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)       '印刷
            Call SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)       'EXCEL

            'エラーチェック
            If FncErrCheck() < 0 Then Exit Sub

            spdBody.Visible = False

            '処理中マーク表示
            MDL_LG09_Main.m_frmSyori = New FRM_COM09_001(Me, True, "データ取得中", "データ表示中")

            ' ReadData and ShowData show their own messages, so a negative result ends the search
            ' without a second one. The zero-row check looks at Tables(0) only.
            If ReadData() < 0 Then Exit Sub

            'データが０件の場合
            If m_ds.Tables(0).Rows.Count = 0 Then
                strMsgText = "集計結果は０件でした。"
                Exit Sub
            End If

            If ShowData() < 0 Then Exit Sub

            spdBody.Visible = True
            ' Activating (0,1) positioned top-left and then (0,0) positioned nearest leaves the
            ' view at the first row and first visible column, since column 0 is hidden.
            spdBody.ActiveSheet.SetActiveCell(0, 1)
            spdBody.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Top, FarPoint.Win.Spread.HorizontalPosition.Left)
            spdBody.ActiveSheet.SetActiveCell(0, 0)
            spdBody.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)

            '処理中マーク解除
            FK01.FK01_FncToTopGamen(Me.Handle, strMsgText)
            MDL_LG09_Main.m_frmSyori.Close()
            MDL_LG09_Main.m_frmSyori = Nothing

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            Call SubChangeMode(MyMode.Hyoji)

        Catch ex As Exception
            strMsgText = ex.Message & vbCrLf & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name

        Finally
            ' On the success path the progress form may already be closed and set to Nothing, so
            ' the second close sits in an empty Catch. The form is re-enabled on every path.
            Try
                '処理中マーク解除
                FK01.FK01_FncToTopGamen(Me.Handle, "")
                MDL_LG09_Main.m_frmSyori.Close()
                MDL_LG09_Main.m_frmSyori = Nothing
            Catch ex As Exception
            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If strMsgText <> "" Then
                MessageBox.Show(strMsgText, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try


    End Sub

    '*********************************************************************************
    '機能：エラーチェック
    '
    '引数：なし
    '
    '戻値：0=正常、0以外=異常
    '
    '機能：
    '
    '備考：
    '*********************************************************************************
    Private Function FncErrCheck() As Integer
        ' Rejects a From date later than the To date by comparing the texts as strings. This
        ' orders correctly for equal-length yyyyMMdd digits: yyyyMM15 against yyyyMM01 compares
        ' greater and is refused. A blank bound skips the check. The refusal is shown here and
        ' strMsgText cleared so the Finally does not repeat it, and the form is re-enabled first
        ' because the caller disabled it.
        Dim strMsgText As String = ""
        Dim ret As Integer = -255

        Try

            '交換日のチェック
            If Trim(txtKokanYmdFr.Text) <> "" And
                    Trim(txtKokanYmdTo.Text) <> "" Then
                If txtKokanYmdFr.Text > txtKokanYmdTo.Text Then
                    Me.ActiveControl = txtKokanYmdTo
                    strMsgText = "交換日の範囲指定が不正です"
                    Me.Enabled = True
                    Me.Cursor = Cursors.Default
                    MessageBox.Show(strMsgText, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    strMsgText = ""
                    Exit Try
                End If
            End If

            ret = 0

        Catch ex As Exception
            strMsgText = ex.Message & vbCrLf & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name
        Finally
            If strMsgText <> "" Then
                MessageBox.Show(strMsgText, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

        Return ret
    End Function

    '*********************************************************************************
    '機能：データの読込み
    '
    '引数：なし
    '
    '戻り値：0=正常、0以外=異常
    '
    '機能：データの読込み
    '
    '備考：
    '*********************************************************************************
    Private Function ReadData() As Integer

        ' Copies the screen conditions into MDL_LG09_Main.m_Joken, replaces m_ds with a new
        ' DataSet and lets MDL_LG09_001.GetData fill it. Returns 0 on success, and -255 on failure
        ' or when the user cancels. Any message is shown here.
        Dim strBuf As String = ""
        Dim Ret As Integer = -255

        Try

            m_ds.Tables.Clear()

            txtTokskCd.CdCheck()
            txtHinCd.CdCheck()

            MDL_LG09_Main.m_Joken.kokanYmdFr = Trim(txtKokanYmdFr.Text)
            MDL_LG09_Main.m_Joken.kokanYmdTo = Trim(txtKokanYmdTo.Text)
            ' The order number is copied untrimmed, in the right-aligned 9-character form that
            ' txtJyuNo_Validated leaves; the other text conditions are trimmed.
            MDL_LG09_Main.m_Joken.JyuNo = txtJyuNo.Text
            ' Throws if no office is selected; the Catch reports it.
            MDL_LG09_Main.m_Joken.JigyouCd = CStr(cboJigyou.SelectedItem.Tag)
            MDL_LG09_Main.m_Joken.TokskCd = Trim(txtTokskCd.Text)
            MDL_LG09_Main.m_Joken.HinCd = Trim(txtHinCd.Text)
            MDL_LG09_Main.m_Joken.GenbaNm_Like = Trim(txtGenbaNm.Text)

            '進捗表示
            MDL_LG09_Main.m_frmSyori.SetBarValue(3, 0, 0)
            MDL_LG09_Main.m_frmSyori.SetBarValue(1, 0, 0)

            ' The previous DataSet is disposed and replaced rather than reused, so GetData always
            ' fills an empty one.
            If Not m_ds Is Nothing Then
                m_ds.Dispose()
                m_ds = Nothing
            End If

            m_ds = New DataSet

            'データの読込み
            If MDL_LG09_001.GetData(m_ds, strBuf) < 0 Then Exit Try

            '進捗表示
            MDL_LG09_Main.m_frmSyori.CountUp(0)
            Application.DoEvents()
            ' DoEvents lets the progress form process its cancel button. A click turns the read
            ' into a failure with a cancellation message.
            If MDL_LG09_Main.m_frmSyori.CancelClicked = True Then
                '中止ボタンがクリックされた場合
                strBuf = "処理を中止しました。"
                Exit Try
            End If

            Ret = 0

        Catch ex As Exception
            strBuf = ex.Message & vbCrLf & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name
        Finally
            If strBuf <> "" Then
                MessageBox.Show(strBuf, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

        Return Ret

    End Function

    '*********************************************************************************
    '機能：商品交換一覧の表示
    '
    '引数：なし
    '
    '戻り値：0=正常、0以外=異常
    '
    '機能：データをシートにセットする
    '
    '備考：
    '*********************************************************************************
    Private Function ShowData() As Integer

        ' Writes m_ds into spdBody. For each row of kokan, a group line comes first when its
        ' SYUKKA_DATA_NO differs from the previous row's, then the detail line follows. Grouping
        ' only compares neighbouring rows, so kokan must be ordered by SYUKKA_DATA_NO for each
        ' shipment to get a single group line.
        Dim strBuf As String = ""
        Dim ret As Integer = -255

        Try
            MDL_LG09_Main.m_frmSyori.SetBarValue(m_ds.Tables(0).Rows.Count, 0, 0)

            Dim intRow As Integer
            With spdBody.ActiveSheet
                .RowCount = 0
                ' Rows needed = groups × 2 + (exchanges − groups) = groups + exchanges. For 3
                ' exchange rows across 2 shipments this gives 2 × 2 + (3 − 2) = 5: 2 group lines
                ' and 3 detail lines. This holds only if syukkaDataCount has one row per distinct
                ' shipment number in kokan.
                .RowCount = m_ds.Tables("syukkaDataCount").Rows.Count * 2 _
                    + (m_ds.Tables("kokan").Rows.Count - m_ds.Tables("syukkaDataCount").Rows.Count)

                .ColumnHeader.Cells(0, enmCol1.tokskCd).Text = "得意先ｺｰﾄﾞ"
                .ColumnHeader.Cells(0, enmCol1.tokskRm).Text = "得意先略名"
                .ColumnHeader.Cells(0, enmCol1.hinNm).Text = "品名"
                ' Every cell first gets the left-aligned text style; the order-number column is
                ' then switched to right alignment.
                .Cells(0, 0, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
                .Cells(0, enmCol1.jyuNo, .RowCount - 1, enmCol1.jyuNo).StyleName = C_STYLENAME_TEXT_RIGHT

                intRow = 0
                Dim dtKokan As DataTable = m_ds.Tables("kokan")
                For idx As Integer = 0 To dtKokan.Rows.Count - 1
                    Dim ddr As DataRow = dtKokan.Rows(idx)
                    ' CInt needs SYUKKA_DATA_NO to be numeric in every row; a non-numeric value
                    ' throws into the Catch.
                    If idx = 0 OrElse CInt(dtKokan.Rows(idx - 1)("SYUKKA_DATA_NO")) <> CInt(dtKokan.Rows(idx)("SYUKKA_DATA_NO")) Then
                        .Cells(intRow, enmCol1.syukkaDataNo).Text = ddr("SYUKKA_DATA_NO").ToString
                        .Cells(intRow, enmCol1.jyuNo).Text = ddr("JYU_NO").ToString
                        .Cells(intRow, enmCol1.tokskCd).Text = ddr("TOKSK_CD").ToString
                        .Cells(intRow, enmCol1.tokskRm).Text = ddr("TOKSK_RM").ToString
                        ' The spans follow the enmCol1 layout: the customer name covers 2 columns,
                        ' the site name 4 and the product name 3.
                        .Cells(intRow, enmCol1.tokskRm).ColumnSpan = 2
                        .Cells(intRow, enmCol1.genbaNm).Text = ddr("GENBA_NM1").ToString
                        .Cells(intRow, enmCol1.genbaNm).ColumnSpan = 4
                        .Cells(intRow, enmCol1.hinNm).Text = ddr("HIN_NM1").ToString
                        .Cells(intRow, enmCol1.hinNm).ColumnSpan = 3
                        .Cells(intRow, enmCol1.haitYmd).Text = Com06.Com06_DayFmt(CStr(ddr("HAIT_YMD")))
                        ' The whole group line is coloured so it stands apart from the detail
                        ' lines under it.
                        .Cells(intRow, 0, intRow, .ColumnCount - 1).BackColor = Color.Lavender
                        .Cells(intRow, 0, intRow, .ColumnCount - 1).ForeColor = Color.Blue
                        intRow += 1
                    End If
                    .Cells(intRow, enmCol2.syukkaDataNo).Text = ddr("SYUKKA_DATA_NO").ToString
                    .Cells(intRow, enmCol2.kokanYmd_Mae).Text = Com06.Com06_DayFmt(CStr(ddr("KOKAN_YMD_MAE")))
                    .Cells(intRow, enmCol2.soukoRm_MaeSyukko).Text = ddr("SOUKO_RM_MAE_SYUKKO").ToString
                    .Cells(intRow, enmCol2.hinCd_Mae).Text = ddr("HIN_CD_MAE").ToString
                    .Cells(intRow, enmCol2.kikaku_Mae).Text = ddr("KIKAKU_MAE").ToString
                    .Cells(intRow, enmCol2.kokanYmd_Ato).Text = Com06.Com06_DayFmt(CStr(ddr("KOKAN_YMD_ATO")))
                    .Cells(intRow, enmCol2.soukoRm_MaeNyuko).Text = ddr("SOUKO_RM_MAE_NYUKO").ToString
                    .Cells(intRow, enmCol2.hinCd_Ato).Text = ddr("HIN_CD_ATO").ToString
                    .Cells(intRow, enmCol2.kikaku_Ato).Text = ddr("KIKAKU_ATO").ToString
                    .Cells(intRow, enmCol2.soukoRm_AtoSyukko).Text = ddr("SOUKO_RM_ATO_SYUKKO").ToString
                    .Cells(intRow, enmCol2.kokanMemo).Text = ddr("MEMO").ToString
                    intRow += 1

                    '進捗表示
                    MDL_LG09_Main.m_frmSyori.CountUp(1)
                    Application.DoEvents()
                    If MDL_LG09_Main.m_frmSyori.CancelClicked = True Then
                        '中止ボタンがクリックされた場合
                        strBuf = "処理を中止しました。"
                        Exit Try
                    End If
                Next
            End With

            ' ShowData switches to Hyoji itself, and btnSearch_Click switches again after closing
            ' the progress form.
            Call SubChangeMode(MyMode.Hyoji)

            ret = 0

        Catch ex As Exception
            strBuf = ex.Message & vbCrLf & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name
        Finally
            If strBuf <> "" Then
                MessageBox.Show(strBuf, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

        Return ret

    End Function

    '*********************************************************************************
    '機能：モード別コントロール表示設定
    '
    '
    '引数：PI_Mode   ：設定するモード
    '
    '
    '戻り値：なし
    '
    '機能：モード別にコントロールの表示等を制御する。
    '
    '備考：
    '*********************************************************************************
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)

        ' F5 to F9 are off in every mode; F10 (print) and F11 (Excel) are on only in Hyoji. An
        ' unknown mode produces a message, but m_mode is still set to the value passed.
        Dim strMsgText As String = ""

        Try

            '定められていたMyModeによって処理を分岐
            Select Case PI_Mode
                Case MyMode.InitErr
                    pnl1.Visible = False
                    ''ボタン設定
                    Call SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)       '入力
                    Call SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)       '修正
                    Call SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)       '削除
                    Call SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)       'CSV
                    Call SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)       '再計算
                    Call SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)       '印刷
                    Call SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)       'EXCEL

                Case MyMode.Init
                    pnl1.Visible = True
                    ''ボタン設定
                    Call SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)       '入力
                    Call SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)       '修正
                    Call SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)       '削除
                    Call SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)       'CSV
                    Call SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)       '再計算
                    Call SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)       '印刷
                    Call SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)       'EXCEL

                    Me.ActiveControl = txtKokanYmdFr

                Case MyMode.Hyoji
                    ''ボタン設定
                    Call SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)       '入力
                    Call SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)       '修正
                    Call SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)       '削除
                    Call SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)       'CSV
                    Call SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)       '再計算
                    Call SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)       '印刷
                    Call SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)       'EXCEL

                    spdBody.Visible = True

                    Me.ActiveControl = spdBody

                Case Else
                    strMsgText = "入力パラメータが不正です。" & vbCrLf & "PI_Mode = " & CStr(PI_Mode) & "  SubChangeModeプロシージャ"

            End Select

            m_mode = PI_Mode

        Catch ex As Exception
            strMsgText = ex.Message & vbCrLf & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name
        Finally
            If strMsgText <> "" Then
                MessageBox.Show(strMsgText, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub


#Region "印刷・プレビュー処理"

    '*********************************************************************************
    '機能：F5処理
    '
    '引数：なし
    '
    '戻値：なし
    '
    '機能：F5ボタンが押された時の処理
    '
    '備考：
    '*********************************************************************************
    Protected Overrides Sub SubF5Syori()

    End Sub
    '****************************************************************************
    '機能：F6処理
    '
    '引数：なし
    '
    '戻値：なし
    '
    '機能：F6ボタンが押された時の処理
    '
    '備考：
    '****************************************************************************
    Protected Overrides Sub SubF6Syori()

    End Sub
    '****************************************************************************
    '機能：F7処理
    '
    '引数：なし
    '
    '戻値：なし
    '
    '機能：F7ボタンが押された時の処理
    '
    '備考：
    '****************************************************************************
    Protected Overrides Sub SubF7Syori()

    End Sub
    '****************************************************************************
    '機能：F8処理
    '
    '引数：なし
    '
    '戻値：なし
    '
    '機能：F8ボタンが押された時の処理
    '
    '備考：
    '****************************************************************************
    Protected Overrides Sub SubF8Syori()

    End Sub

    '****************************************************************************
    '機能：F9処理
    '
    '引数：なし
    '
    '戻値：なし
    '
    '機能：F9ボタンが押された時の処理
    '
    '備考：
    '****************************************************************************
    Protected Overrides Sub SubF9Syori()

    End Sub

    '****************************************************************************
    '機能：F10処理
    '
    '引数：なし
    '
    '戻値：なし
    '
    '機能：F10ボタンが押された時の処理
    '
    '備考：
    '****************************************************************************
    Protected Overrides Sub SubF10Syori()

        ' Prints the current results. It picks a printer, makes it the default, builds the report
        ' with PrintCommon(False), then previews or prints it depending on chkPreview. The Finally
        ' always restores FK01.gstrDefaultPrinterNm as the default printer, also on the early Exit
        ' Sub paths, and closes any progress form left open.
        Dim strMsgText As String = ""
        Dim strPrintNm As String = ""
        Try

            ' The log holds the on-screen conditions at print time, while the report is built from
            ' m_ds and the m_Joken values of the last search.
            FK01.FK01_WriteOpeLog("印刷", "交換日: " & txtKokanYmdFr.Text.Trim & "～" & txtKokanYmdTo.Text.Trim & ", " &
                                                     "事業所: " & cboJigyou.Text & ", " &
                                                     "受注No: " & txtJyuNo.Text.Trim)

            '出力件数チェック
            If spdBody.ActiveSheet.RowCount = 0 Then
                strMsgText = "出力するデータがありません"
                Exit Sub
            End If

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            'プリンタのチェック
            If CheckZenkaiPritner(strPrintNm, strMsgText) < 0 Then Exit Sub
            ' With preview on, the chosen name may be empty; it is passed here unchanged.
            FK01.FK01_SetDefaultPrinter(strPrintNm)

            '------------------------↓↓印刷処理

            If PrintCommon(False, strMsgText) < 0 Then Exit Sub

            ' The preview form gets the sheet name as its title, a base file path in the program's
            ' temp folder, and the printer name. Its document comes from XlsxReport1 under the
            ' same report name that PrintData started.
            Dim frmPrev As FRM_COM01_Preview = New FRM_COM01_Preview(C_XLS_SHEET_NM, FK01.gstrMyTmpDirNm & "\商品交換リスト", strPrintNm)
            Try
                frmPrev.SetDocument(XlsxReport1.GetDocument(C_XLS_SHEET_NM))
                If chkPreview.Checked Then
                    frmPrev.ShowDialog(Me)
                Else
                    frmPrev.PrintDirect()
                End If
            Finally
                frmPrev.Dispose()
            End Try
            frmPrev = Nothing

            '------------------------↑↑印刷処理

        Catch ex As Exception
            strMsgText = ex.Message & vbCrLf & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name
        Finally

            'プリンタを元に戻す
            FK01.FK01_SetDefaultPrinter(FK01.gstrDefaultPrinterNm)
            Try

                '処理中マーク解除
                FK01.FK01_FncToTopGamen(Me.Handle, "")
                MDL_LG09_Main.m_frmSyori.Close()
                MDL_LG09_Main.m_frmSyori = Nothing

            Catch ex As Exception
            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If strMsgText <> "" Then
                MessageBox.Show(strMsgText, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try

    End Sub

    '****************************************************************************
    '機能：F11処理
    '
    '引数：なし
    '
    '戻値：なし
    '
    '機能：F11ボタンが押された時の処理
    '
    '備考：
    '****************************************************************************
    Protected Overrides Sub SubF11Syori()

        ' Exports the results. It asks for the target .xlsx, builds the report with
        ' PrintCommon(True), writes it straight to that path, runs the conversion macro on the
        ' written file, and opens the file with its associated program. The macro's page and
        ' start-row arguments come from m_Design_PageRow and m_Design_StartRow, which PrintCommon
        ' sets, so the macro step must follow PrintCommon.
        Dim strMsgText As String = ""
        Dim strOutPath As String
        Try
            FK01.FK01_WriteOpeLog("エクセル", "交換日: " & txtKokanYmdFr.Text.Trim & "～" & txtKokanYmdTo.Text.Trim & ", " &
                                                     "事業所: " & cboJigyou.Text & ", " &
                                                     "受注No: " & txtJyuNo.Text.Trim)

            '出力件数チェック
            If spdBody.ActiveSheet.RowCount = 0 Then
                strMsgText = "出力するデータがありません"
                Exit Sub
            End If
            '出力先ファイルの指定
            strOutPath = ""
            ' Cancelling or failing in the file dialog returns a negative result and ends the
            ' export before anything is written.
            If Com08.COM08_ShowOpenFileDialog("保存先のファイルを指定してください", "商品交換リスト.xlsx", FK01.gstrMyTmpDirNm,
                                                strOutPath, strMsgText) < 0 Then
                Exit Sub
            End If


            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            '------------------------↓↓印刷処理
            If PrintCommon(True, strMsgText) < 0 Then Exit Sub

            Dim frmPrev As FRM_COM01_Preview = New FRM_COM01_Preview(C_XLS_SHEET_NM, strOutPath, "")
            Try
                frmPrev.SetDocument(XlsxReport1.GetDocument(C_XLS_SHEET_NM))
                frmPrev.ExcelOutDirect()
            Finally
                frmPrev.Dispose()
            End Try
            '------------------------↑↑印刷処理

            '処理中マーク解除
            FK01.FK01_FncToTopGamen(Me.Handle, "")

            '処理中マーク表示
            MDL_LG09_Main.m_frmSyori = New FRM_COM09_001(Me, True, "エクセル編集中")

            ' A new single-step progress form covers the macro run.
            MDL_LG09_Main.m_frmSyori.SetBarValue(1, 0, 0)

            'Excelファイル名、Excel出力時の１ページの行数、出力開始行位置
            If Com08.COM08_RunMacro2(FK01.gstrXlsDirNm, C_XLS_CONVERT_FILENM, C_XLS_CONVERT_MACRONM, strOutPath, strMsgText,
                                     New String() {strOutPath, CStr(m_Design_PageRow), CStr(m_Design_StartRow)}) <> 0 Then
                Exit Try
            End If

            '進捗表示
            MDL_LG09_Main.m_frmSyori.CountUp(0)

            '処理中マーク解除
            FK01.FK01_FncToTopGamen(Me.Handle, strMsgText)
            ' Once the macro succeeds, the progress form is closed. The exported file is then
            ' opened through the shell, and the returned Process, when there is one, is disposed
            ' at once.
            MDL_LG09_Main.m_frmSyori.Close()
            MDL_LG09_Main.m_frmSyori = Nothing

            '＜＜取り敢えずエクセルを起動するように変更＞＞
            System.Diagnostics.Process.Start(strOutPath)?.Dispose()

        Catch ex As Exception
            strMsgText = ex.Message & vbCrLf & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name

        Finally
            Try

                '処理中マーク解除
                FK01.FK01_FncToTopGamen(Me.Handle, "")
                MDL_LG09_Main.m_frmSyori.Close()
                MDL_LG09_Main.m_frmSyori = Nothing

            Catch ex As Exception
            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If strMsgText <> "" Then
                MessageBox.Show(strMsgText, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub
    '*********************************************************************************
    '機能：印刷処理で使用するプリンタの決定
    '
    '引数：      PO_PrinterNm  ：[OUT]印刷に使うプリンタ名
    '            PO_ErrMsg     ：[MID]エラーメッセージ
    '
    '戻値：0=正常、0以外=異常
    '
    '備考：
    '*********************************************************************************
    Private Function CheckZenkaiPritner(ByRef PO_PrinterNm As String, ByRef PO_ErrMsg As String) As Integer
        ' Chooses the printer: first the name Com02_CheckWanPrinter returns for the printer stored
        ' under m_iniKeyPrinterNm, then the fallback name it returns through
        ' strYuridoUsePrinterNm. If both are empty and preview is off, there is nowhere to print,
        ' so a message is shown and -255 returned with PO_ErrMsg left empty. With preview on, an
        ' empty name is accepted.
        Dim result As Integer = -255
        Try
            PO_PrinterNm = ""

            '前回使用したプリンタ
            Dim strBefPrinterNm As String = ""              '前回プリンタ名
            '優良使用中
            Dim strYuridoUsePrinterNm As String = ""        '優良使用中プリンタ名
            '前回が印刷プレビューに名なったの？
            Dim bPreiewChanged As Boolean = False

            '前回使用したプリンタ名を取得
            Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, MDL_LG09_Main.m_iniKeyPrinterNm, strBefPrinterNm)

            '前回使用優良使用中
            Dim strTargetPrinterNm As String = ""           '前回使用中優良使用中プリンタ名

            strTargetPrinterNm = Com02.Com02_CheckWanPrinter(strBefPrinterNm,
                                                      strYuridoUsePrinterNm,
                                                      bPreiewChanged)

            If strTargetPrinterNm = "" Then
                strTargetPrinterNm = strYuridoUsePrinterNm

                '印刷プレビューOFFで優良使用中=""----->印刷すべきプリンタがなしと判定
                If Not chkPreview.Checked And strTargetPrinterNm = "" Then
                    MessageBox.Show("使えるプリンタがありませんでした。印刷を中止します" & vbCrLf & "プリンタを設定してください", C_XLS_SHEET_NM, MessageBoxButtons.OK)
                    Exit Try
                End If
            End If

            PO_PrinterNm = strTargetPrinterNm
            result = 0
        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name
        End Try
        Return result

    End Function

    '*********************************************************************************
    '機能：印刷(共通)
    '
    '引数：PI_ForExcel   ：[IN]エクセル用フラグ TRUE:エクセル用 FALSE:印刷用
    '      PO_ErrMsg()   ：[MID]エラーメッセージ
    '
    '
    '戻り値：0=正常、0以外=異常
    '
    '機能：帳票データの作成
    '
    '備考：
    '*********************************************************************************
    Protected Function PrintCommon(ByVal PI_ForExcel As Boolean, ByRef PO_ErrMsg As String) As Integer
        ' Checks that the template exists, opens the progress form, copies the page-geometry
        ' constants into the m_Design_* fields and calls PrintData. On failure the progress form
        ' stays in MDL_LG09_Main.m_frmSyori for the caller's Finally to close.
        Dim result As Integer = -255

        Try
            PO_ErrMsg = ""

            ' Com05_CheckFileExist must return 0; otherwise the message names the full template
            ' path.
            If Com05.Com05_CheckFileExist(FK01.gstrXlsDirNm & "\" & m_ExcelTemplateNm, False) <> 0 Then
                PO_ErrMsg = "デザインファイルがありません" & vbCrLf & _
                            "(" & FK01.gstrXlsDirNm & "\" & m_ExcelTemplateNm & ")"
                Exit Try
            End If

            '処理中マーク表示
            MDL_LG09_Main.m_frmSyori = New FRM_COM09_001(Me, True, "データ出力中")

            ' PrintData, PrintKeisen and MakeNewPage read these copies, and SubF11Syori later
            ' passes two of them to the macro.
            m_Design_StartRow = C_DSN_START_ROW
            m_Design_ShtNm = C_XLS_SHEET_NM
            m_Design_Cols = C_DSN_COLS
            m_Design_PageRow = C_DSN_PAGEROW
            m_Design_MeiCnt = C_DSN_MEI_CNT

            If PrintData(PI_ForExcel) < 0 Then Exit Try

            FK01.FK01_FncToTopGamen(Me.Handle, PO_ErrMsg)
            MDL_LG09_Main.m_frmSyori.Close()
            MDL_LG09_Main.m_frmSyori = Nothing

            result = 0
        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name
        End Try
        Return result

    End Function


    '****************************************************************************************
    '
    '      ***　印刷処理関連　***
    '
    '****************************************************************************************
    '*********************************************************************************
    '機能：帳票データの作成
    '
    '引数：      PI_ForExcel  ：[IN]エクセル用フラグ TRUE:エクセル用 FALSE:印刷用
    '
    '戻値：0=正常、0以外=異常
    '
    '機能：帳票データの作成
    '
    '備考：
    '*********************************************************************************
    Private Function PrintData(ByVal PI_ForExcel As Boolean) As Integer

        ' Fills the template through XlsxReport1 one line at a time, using the same
        ' group-then-detail rule as ShowData. intPageLine counts lines on the current page and
        ' indexes the template cells, while m_xlsOutRowCount tracks the same count to locate
        ' absolute sheet rows for merges and borders. Returns 0 only when the loop finishes and
        ' the report is ended.
        Dim intPageLine As Integer
        Dim strMsgText As String = ""
        Dim dtKokan As DataTable
        Dim result As Integer = -255

        Try
            Dim PageNo As Integer
            With XlsxReport1
                '件数カウント
                Dim cnt As Integer = 0
                ' The progress maximum is the total row count over every table in m_ds, while the
                ' loop adds one step per kokan row.
                For Idx As Integer = 0 To m_ds.Tables.Count - 1
                    cnt += m_ds.Tables(Idx).Rows.Count
                Next
                MDL_LG09_Main.m_frmSyori.SetBarValue(cnt, 0, 0)

                ' The template path is the file that PrintCommon has just checked.
                .FileName = FK01.gstrXlsDirNm & "\" & m_ExcelTemplateNm

                'レポート開始
                .Report.Start(CType(0, AdvanceSoftware.VBReport.ReportMode), C_XLS_SHEET_NM)
                .Report.File()
                PageNo = 1

                ' The first page's header is filled before the loop. This needs a row in
                ' Tables(0); the search enables F10 and F11 only after Tables(0) had rows.
                Call MakeNewPage(PageNo, m_ds.Tables(0).Rows(0), m_ds.Tables(0).TableName, PI_ForExcel)

                m_xlsOutRowCount = 0


                dtKokan = m_ds.Tables("kokan")
                For idx As Integer = 0 To dtKokan.Rows.Count - 1
                    'Excel出力の開始行
                    Dim XlsStartRow As Integer = Me.m_Design_StartRow + Me.m_xlsOutRowCount - 1

                    ' Before writing a source row, starts a new page once the current one holds 38
                    ' lines, except on the first and last source rows. intPageLine counts lines on
                    ' the current page and starts at 0.
                    If idx <> 0 And Not idx = dtKokan.Rows.Count - 1 AndAlso intPageLine >= Me.m_Design_MeiCnt Then
                        PageNo += 1
                        Call MakeNewPage(PageNo, dtKokan.Rows(idx), dtKokan.TableName, PI_ForExcel)
                        intPageLine = 0
                        m_xlsOutRowCount = 0
                        XlsStartRow = Me.m_Design_StartRow + Me.m_xlsOutRowCount - 1
                    End If

                    Dim ddr As DataRow = dtKokan.Rows(idx)

                    ' The group line reuses the template's row cells. The site name goes into the
                    ' **交換前商品ｺｰﾄﾞ cell, the product name into **交換後商品ｺｰﾄﾞ and the delivery date
                    ' into **交換メモ. Merges over columns 3–4, 5–8 and 9–11 mirror the grid's spans,
                    ' and the whole 12-column line gets a grey background.
                    If idx = 0 OrElse CInt(dtKokan.Rows(idx - 1)("SYUKKA_DATA_NO")) <> CInt(dtKokan.Rows(idx)("SYUKKA_DATA_NO")) Then
                        .Cell("**受注No", 0, intPageLine).Value = ddr("JYU_NO").ToString
                        .Cell("**得意先コード", 0, intPageLine).Value = ddr("TOKSK_CD").ToString
                        .Cell("**得意先略名", 0, intPageLine).Value = ddr("TOKSK_RM").ToString
                        .Pos(3, XlsStartRow, 4, XlsStartRow).Attr.MergeCells = True
                        .Cell("**交換前商品ｺｰﾄﾞ", 0, intPageLine).Value = ddr("GENBA_NM1").ToString
                        .Pos(5, XlsStartRow, 8, XlsStartRow).Attr.MergeCells = True
                        .Cell("**交換後商品ｺｰﾄﾞ", 0, intPageLine).Value = ddr("HIN_NM1").ToString
                        .Pos(9, XlsStartRow, 11, XlsStartRow).Attr.MergeCells = True
                        .Cell("**交換メモ", 0, intPageLine).Value = Com06.Com06_DayFmt(CStr(ddr("HAIT_YMD")))
                        .Pos(1, XlsStartRow, C_DSN_COLS, XlsStartRow).Attr.BackColor = Color.Gainsboro
                        ' Borders must be drawn before m_xlsOutRowCount is incremented, because
                        ' PrintKeisen finds the row from that counter.
                        If PrintKeisen() < 0 Then Exit Try
                        intPageLine += 1
                        m_xlsOutRowCount += 1
                    End If

                    ' This second page check sits between a group line and its first detail line,
                    ' so a group line that fills the 38th slot sends its details to the next page.
                    ' For example, with 37 lines on the page, the group line makes 38 and the
                    ' detail starts a new page.
                    If intPageLine >= Me.m_Design_MeiCnt Then
                        PageNo += 1
                        Call MakeNewPage(PageNo, dtKokan.Rows(idx), dtKokan.TableName, PI_ForExcel)
                        intPageLine = 0
                        m_xlsOutRowCount = 0
                    End If

                    ' Detail values go into the same named cells at offset intPageLine. The
                    ' before-exchange date, for instance, lands in the **得意先略名 cell.
                    .Cell("**得意先略名", 0, intPageLine).Value = Com06.Com06_DayFmt(CStr(ddr("KOKAN_YMD_MAE")))
                    .Cell("**交換前商品ｺｰﾄﾞ", 0, intPageLine).Value = ddr("HIN_CD_MAE").ToString
                    .Cell("**交換前単品No", 0, intPageLine).Value = ddr("KIKAKU_MAE").ToString
                    .Cell("**交換前_出庫倉庫", 0, intPageLine).Value = ddr("SOUKO_RM_MAE_SYUKKO").ToString
                    .Cell("**交換日", 0, intPageLine).Value = Com06.Com06_DayFmt(CStr(ddr("KOKAN_YMD_ATO")))
                    .Cell("**入庫倉庫", 0, intPageLine).Value = ddr("SOUKO_RM_MAE_NYUKO").ToString
                    .Cell("**交換後商品ｺｰﾄﾞ", 0, intPageLine).Value = ddr("HIN_CD_ATO").ToString
                    .Cell("**交換後単品No", 0, intPageLine).Value = ddr("KIKAKU_ATO").ToString
                    .Cell("**出庫倉庫", 0, intPageLine).Value = ddr("SOUKO_RM_ATO_SYUKKO").ToString
                    .Cell("**交換メモ", 0, intPageLine).Value = ddr("MEMO").ToString
                    If PrintKeisen() < 0 Then Exit Try
                    intPageLine += 1
                    m_xlsOutRowCount += 1

                    '進捗表示
                    MDL_LG09_Main.m_frmSyori.CountUp(0)
                    Application.DoEvents()
                    ' A cancel click leaves the Try with -255. The Finally still ends the page and
                    ' the report.
                    If MDL_LG09_Main.m_frmSyori.CancelClicked = True Then
                        '中止ボタンがクリックされた場合
                        strMsgText = "処理を中止しました。"
                        Exit Try
                    End If

                Next
                .Report.End()
            End With

            result = 0

        Catch ex As Exception
            strMsgText = ex.Message & vbCrLf & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name
        Finally
            Try
                ' Page.End and Report.End run again here with their errors swallowed. This closes
                ' the report after a cancel or an exception in the loop, and the repeated End
                ' after a normal finish cannot fail the method.
                XlsxReport1.Page.End()
            Catch ex As Exception
            End Try
            Try
                XlsxReport1.Report.End()
            Catch ex As Exception
            End Try

            If strMsgText <> "" Then
                MessageBox.Show(strMsgText, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

        Return result

    End Function

    ''****************************************************************************
    ''機能：改ページ処理
    ''
    ''引数：
    ''
    ''戻値：
    ''
    ''備考：
    ''****************************************************************************
    Private Function MakeNewPage(ByVal PI_PageNo As Integer, ByVal PI_dr As DataRow, ByVal PI_GroupRm As String,
                         ByVal PI_ReplaceKaiSheetNm As Boolean) As Boolean

        ' Starts page 1 from the design sheet or moves to the next page, then sets the repeat
        ' block of m_Design_PageRow rows. It writes the page header: company code and short name,
        ' the last search conditions from m_Joken, and today's date. It always returns False, and
        ' callers ignore the result.
        Dim ret As Boolean = False

        With XlsxReport1

            If PI_PageNo = 1 Then
                .Page.Start(m_Design_ShtNm, "1")
            Else
                .Page.Next(True)
            End If
            .Page.Repeat(1, m_Design_PageRow)


            '会社名等
            .Cell("**会社コード", 0, 0).Value = FK01.gstrKaiCd
            .Cell("**会社略名", 0, 0).Value = FK01.gstrKaiRyk
            ' Dates are formatted with Com06_DayFmt; an empty condition prints as nothing after
            ' its label.
            .Cell("**条件", 0, 0).Value = "交換日:" & Com06.Com06_DayFmt(MDL_LG09_Main.m_Joken.kokanYmdFr) & "～" & Com06.Com06_DayFmt(MDL_LG09_Main.m_Joken.kokanYmdTo) & "、" &
                                        "事業所ｺｰﾄﾞ:" & MDL_LG09_Main.m_Joken.JigyouCd & "、得意先ｺｰﾄﾞ:" & MDL_LG09_Main.m_Joken.TokskCd & "、現場名:「" & MDL_LG09_Main.m_Joken.GenbaNm_Like & "」を含む 、" &
                                        "受注No:" & MDL_LG09_Main.m_Joken.JyuNo & "、商品ｺｰﾄﾞ:" & MDL_LG09_Main.m_Joken.HinCd
            ' The invariant culture keeps the slashes in yyyy/MM/dd regardless of the regional
            ' date separator.
            .Cell("**作成日", 0, 0).Value = Now.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "作成"


        End With

        Return ret

    End Function

    '*********************************************************************************
    '機能：罫線の印字
    '
    '引数：なし
    '
    '
    '戻値：0=正常、0以外=異常
    '
    '機能：指定行の罫線を印字する
    '
    '備考：
    '*********************************************************************************
    Private Function PrintKeisen() As Integer

        ' Draws borders around the current output line, columns 1 to 12, at sheet row
        ' m_Design_StartRow + m_xlsOutRowCount - 1. The line style and colour are fixed values
        ' cast to the library's enums. Returns 0, or -255 after showing a message.
        Dim strMsgText As String = ""
        Dim result As Integer = -255

        Try
            With XlsxReport1
                Dim ls As AdvanceSoftware.VBReport.BorderStyle = CType(16777216, AdvanceSoftware.VBReport.BorderStyle)    '罫線の太さを指定

                Dim lc As Integer = 1
                '行
                Dim lr As Integer = Me.m_Design_StartRow + Me.m_xlsOutRowCount - 1
                Dim rc As Integer = lc + Me.m_Design_Cols - 1
                '行
                Dim rr As Integer = lr
                .Pos(lc, lr, rc, rr).Attr.LineRight(ls, CType(1879048200, AdvanceSoftware.VBReport.xlColor))
                .Pos(lc, lr, rc, lr).Attr.LineTop(ls, CType(1879048200, AdvanceSoftware.VBReport.xlColor))
                .Pos(lc, rr, rc, rr).Attr.LineBottom(ls, CType(1879048200, AdvanceSoftware.VBReport.xlColor))
                .Pos(lc, lr, lc, rr).Attr.LineLeft(ls, CType(1879048200, AdvanceSoftware.VBReport.xlColor))
                .Pos(rc, lr, rc, rr).Attr.LineRight(ls, CType(1879048200, AdvanceSoftware.VBReport.xlColor))
            End With

            result = 0

        Catch ex As Exception
            strMsgText = ex.Message & vbCrLf & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name
        Finally
            If strMsgText <> "" Then
                MessageBox.Show(strMsgText, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

        Return result

    End Function
    '****************************************************************************
    '機能：エラーハンドラ
    '
    '引数：無し
    '
    '戻値：無し
    '
    '機能：ドットマトリックスプリンタ・プレビュー・XLS・XLSX出力時の
    '　　：エラーメッセージを表示する
    '
    '備考：
    '****************************************************************************
    Private Sub XlsxReport1_Error(ByVal sender As Object, ByVal e As AdvanceSoftware.VBReport.ReportErrorEventArgs) Handles XlsxReport1.Error
        ' Report errors from XlsxReport1 are passed, together with the report, to
        ' Com02_JudgeVBReportError.
        Com02.Com02_JudgeVBReportError(XlsxReport1, e)
    End Sub

#End Region

#Region "INIファイル制御"

    ''' <summary>
    ''' Returns 0 without reading anything; the constructor reads the window geometry and the
    ''' preview flag itself.
    ''' </summary>
    Private Function ReadIni() As Integer

        Dim strMsgText As String = ""
        Dim returnVal As Integer = -255

        Try

            returnVal = 0

        Catch ex As Exception
            strMsgText = ex.Message & vbCrLf & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name

        Finally
            If strMsgText <> "" Then
                MessageBox.Show(strMsgText, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

        Return returnVal

    End Function
    ''' <summary>
    ''' Returns 0 without writing anything; FormClosing writes the window geometry and the preview
    ''' flag itself.
    ''' </summary>
    Private Function WriteIni() As Integer

        Dim strMsgText As String = ""
        Dim returnVal As Integer = -255

        Try

            returnVal = 0

        Catch ex As Exception
            strMsgText = ex.Message & vbCrLf & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name

        Finally
            If strMsgText <> "" Then
                MessageBox.Show(strMsgText, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

        Return returnVal

    End Function

#End Region

    ''' <summary>
    ''' Cancels the control's own drop-down and treats the attempt as an F4 press, so the side
    ''' button and the keyboard open the same order-number reference screen.
    ''' </summary>
    Private Sub txtJyuNo_DropDownOpen(sender As Object, e As GrapeCity.Win.Editors.DropDownOpeningEventArgs) Handles txtJyuNo.DropDownOpening
        e.Cancel = True

        Call txtJyuNo_KeyDown(sender, New System.Windows.Forms.KeyEventArgs(Keys.F4))

    End Sub

    ''' <summary>
    ''' Space or F4 opens the order reference screen, and when it returns 0 the first selected order
    ''' number goes into the box. A read-only box ignores the keys, and Handled keeps the Space from
    ''' also being typed.
    ''' </summary>
    Private Sub txtJyuNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtJyuNo.KeyDown

        Dim strMsgText As String = ""
        Try

            ' The sender must be a Ctl_GcColorText; any other type makes the cast throw into the
            ' Catch.
            Dim cboTxt As Ctl_GcColorText = CType(sender, Ctl_GcColorText)

            If cboTxt.ReadOnly Then Exit Sub

            Dim lstJyu As New List(Of FK03Jyu.gtypFK03Jyu)

            Select Case e.KeyCode
                Case Keys.Space, Keys.F4
                    e.Handled = True

                    '参照画面の表示、選択結果の表示
                    '結果作成
                    If FK03Jyu.ShowSansyo(Me, lstJyu, FK03Jyu.genmFK03InitialCond_SyukkaFl.Any, False, False, FK03Jyu.genmFK03JyuInitialCond_LogData.OutOfUse) = 0 Then
                        '該当データが選択されている場合

                        cboTxt.Text = lstJyu(0).JYU_NO
                    End If
            End Select


        Catch ex As Exception
            strMsgText = ex.Message & vbCrLf & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name
        Finally
            If strMsgText <> "" Then
                MessageBox.Show(strMsgText, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Trims and then right-aligns the order number in a 9-character field, so "1234" becomes five
    ''' spaces followed by "1234". A longer value is kept as is. A blank box becomes nine spaces,
    ''' which ReadData copies into m_Joken.JyuNo unchanged.
    ''' </summary>
    Private Sub txtJyuNo_Validated(sender As Object, e As EventArgs) Handles txtJyuNo.Validated
        txtJyuNo.Text = Trim(txtJyuNo.Text)
        txtJyuNo.Text = String.Format("{0, " & CStr(9) & "}", txtJyuNo.Text)
    End Sub
End Class
