' Sets up the product exchange entry form and saves its layout when it closes. The constructor
' restores the window and two checkbox states from the program's ini file, builds the spread
' definition, creates the order data object and resets the order fields. Load registers the active
' program, applies the operation settings and shortcuts, and, when four extra parameters were
' passed, finds the order through a shipping record and shows it. FormClosing writes the window
' geometry and footer settings back to the same ini section. Errors are collected in strMsg and
' reported once in each Finally block.
Imports LornefenCmD04
Imports LornefenCmZ02
Imports LornefenCmZJ13
Imports FarPoint.Win.Spread
Imports FarPoint.Win
Imports GrapeCity.Win.Editors
Imports GrapeCity.Spreadsheet
Imports LornefenCmZKR009.ClsExcelList

Partial Public Class ProductExchangeForm
    Inherits CommonBaseForm

#Region "コントロール定義"
#End Region

#Region "変数定義"
    ''' <summary>
    ''' The header record is filled by GetOneDenpyo in Load; both records are reset in the
    ''' constructor before any use.
    ''' </summary>
    Dim _orderHeader As CLS_D06_Jyu.gtypJyuHd = New CLS_D06_Jyu.gtypJyuHd
    Dim _orderDetail As CLS_D06_Jyu.gtypJyuBd = New CLS_D06_Jyu.gtypJyuBd
    Dim m_SpdMouseDownFlg As Boolean = False
    Dim m_SumiBackColor As Color = Color.LightGray
#End Region

#Region "コンストラクタ"
    '-------------------------------------------------------------------------------
    '   Initialize処理
    '-------------------------------------------------------------------------------
    Public Sub New()
        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' A non-empty strMsg is the only signal that Finally should show an error; strWk is reused
        ' as the buffer for every ini read.
        Dim strMsg As String = ""
        Dim strWk As String = ""

        Try
            'TitleのTEXT取得
            Me.Text = lblFrmTitle.Text

            '明細欄のコントロール非表示
            pnl1.Visible = False
            pnl1.Dock = DockStyle.Fill

            '前回のWindowサイズを復元
            If Com05.Com05_IniGet(MainGlobals.gstrMyPgIniFullPath, Me.Name, "WindowState", strWk) = 0 And strWk <> "" Then
                ' WindowState was saved as the enum's integer text (Maximized is "2"), so it is
                ' compared with CStr of the enum value.
                If strWk = CStr(FormWindowState.Maximized) Then
                    Me.WindowState = FormWindowState.Maximized
                ElseIf strWk <> CStr(FormWindowState.Minimized) Then
                    ' Size and position are restored only for a saved Normal state; a saved
                    ' Minimized state keeps the designer size. Each value is used only when the
                    ' read returns 0 and the text is non-empty.
                    If Com05.Com05_IniGet(MainGlobals.gstrMyPgIniFullPath, Me.Name, "GamenWidth", strWk) = 0 And strWk <> "" Then Me.Width = strWk
                    If Com05.Com05_IniGet(MainGlobals.gstrMyPgIniFullPath, Me.Name, "GamenHeight", strWk) = 0 And strWk <> "" Then Me.Height = strWk
                    If Com05.Com05_IniGet(MainGlobals.gstrMyPgIniFullPath, Me.Name, "GamenTop", strWk) = 0 And strWk <> "" Then Me.Top = strWk
                    If Com05.Com05_IniGet(MainGlobals.gstrMyPgIniFullPath, Me.Name, "GamenLeft", strWk) = 0 And strWk <> "" Then Me.Left = strWk
                End If
            End If

            ' プレビュー表示前回値
            If Com05.Com05_IniGet(MainGlobals.gstrMyPgIniFullPath, Me.Name, "Preview", strWk) = 0 And strWk = "0" Then
                ' Only an explicit "0" unchecks preview; a missing key or a failed read leaves it
                ' checked.
                Me.chkPreview.Checked = False
            Else
                Me.chkPreview.Checked = True
            End If

            ' 配送のみ前回値
            If Com05.Com05_IniGet(MainGlobals.gstrMyPgIniFullPath, Me.Name, "PrintHaisoOnly", strWk) = 0 And strWk = "0" Then
                ' This follows the same rule: it defaults to checked unless the stored value is
                ' exactly "0".
                Me.chkPrintHaisoOnly.Checked = False
            Else
                Me.chkPrintHaisoOnly.Checked = True
            End If

            ' 出力エクセルテンプレート
            m_ExcelTemplateNm = "FkHb_ListFmt" & MainGlobals.gstrPgID & "_" & MainGlobals.gstrPgNm & ".xlsx"

            'フッターiniファイル読込
            ReadIni()

            'フッターコントロールを最背面に設定（デザイナー上で編集しやすくするため）
            pnl1.SendToBack()
            ' Each SendToBack moves a panel to the back of the z-order, and WinForms docks the
            ' backmost control first. pnlTitle and pnlFoot therefore take their edges before pnl1
            ' fills the remaining space.
            pnlFoot.SendToBack()
            pnlTitle.SendToBack()

            'ItemSpreadをパネルのサイズに設定
            ItemSpread.Dock = DockStyle.Fill

            ' OrderRecord uses the main connection and is needed in Load to read the order.
            OrderRecord = New OrderData(MainGlobals.gcnnMain)

            'spdヘッダー
            If SetSpdDefine() <> 0 Then
                ' A non-zero result aborts the dialog without a message, because strMsg is still
                ' empty.
                Me.DialogResult = DialogResult.Abort
                Exit Try
            End If

            'その他（コントロールのプロパティ設定等）
            Panel2.Visible = False


            txtItiranCd.Visible = False
            txtItiranYmd.Visible = False
            cboItiranKanriNo.Visible = False
            txtItiranMemo.Visible = False

            OrderNoBox.Text = ""
            lblJyuLineNo.Text = ""
            ClearJyuData()

            ' Clearing both records here means later edits start from initialized values.
            _orderHeader.Initialize() '変更時のために全でオキ
            _orderDetail.Initialize() '変更時のために全てオキ


            '体系のすべてのコントロールにドロンドロップイベントをセット
            InitChildCtrlAllowDrop(New Control() {Panel1})
            InitChildCtrlAllowDrop(New Control() {grpJyuData})
            InitChildCtrlAllowDrop(New Control() {grpKokan})

            'タイトルメニューの編集権限による表示・非表示
            titleMenu.Visible = True
            SetMyTitleMenu()

        Catch ex As Exception
            ' Frame 0 is this constructor, so the message names this class and its constructor
            ' method.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "商品交換入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = DialogResult.Abort
            End If
        End Try

    End Sub
#End Region

#Region "FRM処理"
    '-------------------------------------------------------------------------------
    '   Load（初期処理）
    '-------------------------------------------------------------------------------
    Private Sub FRM_D09_001_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim strMsg As String = ""

        Try
            ' A negative result ends Load early; Finally reports whatever message the call put
            ' into strMsg.
            If MainGlobals.FK01_UpdateActivePG(MainGlobals.gstrPgID, Me.Handle, strMsg) < 0 Then Exit Try

            ' Setting RowCount to 0 empties the list spread before any data is loaded.
            spd1_Sheet1.RowCount = 0


            '-------------------------------------------------------------
            '運用設定関連
            '-------------------------------------------------------------
            MDL_D09_Main.g_Settei.Initialize()
            ' The settings must be read before the display and font-size changes that depend on
            ' them.
            ReadUnyo_Settei()
            ChangeFromSettei_Hyoji()
            ChangeFromSettei_FontSize(g_Settei.FromFontSize)

            'ショートカットキー設定
            CtlDef.SetShortcuts(Me, GcShortcut1, New String() {"txtJyuNo", "cboItiranKanriNo", "txtItiranYmd", "txtItiranMemo", "txtItiranCd"}, True)

            'gstrAddParamから有効なパラメータを取得
            If MainGlobals.gstrAddParam.Length = 4 Then

                '4つなら(6) 入出荷データから「受注データ」を取得
                Dim intJyuDataNo As Integer
                Dim intJyuLineNo As Integer
                ' Element 3 of the four parameters is the shipping data number. The lookup returns
                ' the order data number and order line number that are used below.
                If Read_D08_JYU_SYUKKA_BySyukkaDataNo(MainGlobals.gstrAddParam(3), intJyuDataNo, intJyuLineNo, strMsg) < 0 Then Exit Try

                ' The screen is put in Init mode before loading, so ShowData works on a reset
                ' screen.
                SubChangeMode(MyMode.Init)

                'See D09_商品交換入力
                If OrderRecord.GetOneDenpyo(intJyuDataNo, _orderHeader, strMsg, False) = 0 Then
                    OrderNoBox.Text = _orderHeader.JYU_NO
                    lblJyuLineNo.Text = intJyuLineNo
                    ' GetOneDenpyo returning 0 means the header was read; the line number shown
                    ' comes from the shipping lookup, not from the header.
                    ShowData()
                Else
                    Exit Try
                End If

            Else
                SubChangeMode(MyMode.Init)
            End If

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "商品交換入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Load reports failure by switching to InitErr mode rather than aborting the
                ' dialog, as the constructor does.
                SubChangeMode(MyMode.InitErr)
            End If
        End Try
    End Sub

    Private Sub FRM_D09_001_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        MainGlobals.FK01_WriteOpeLog("終了", "")

        'iniを使った情報の保管
        Com05.Com05_IniSet(MainGlobals.gstrMyPgIniFullPath, Me.Name, "WindowState", Me.WindowState)
        Com05.Com05_IniSet(MainGlobals.gstrMyPgIniFullPath, Me.Name, "GamenWidth", Me.Width)
        Com05.Com05_IniSet(MainGlobals.gstrMyPgIniFullPath, Me.Name, "GamenHeight", Me.Height)
        Com05.Com05_IniSet(MainGlobals.gstrMyPgIniFullPath, Me.Name, "GamenTop", Me.Top)
        Com05.Com05_IniSet(MainGlobals.gstrMyPgIniFullPath, Me.Name, "GamenLeft", Me.Left)

        'フッター情報の保管
        WriteIni()
    End Sub

#End Region

End Class
