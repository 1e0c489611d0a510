' Searches shipment rows for a customer and a period, shows them in a grid with one column per
' day, lets the user mark or clear per-day off-days by clicking, and saves the result. The search
' conditions are copied from the controls into m_Joken. MDL_F36_001.FncReadSyukka then fills
' m_dtSyukka and m_kikanList on a BackgroundWorker, and all grid building happens afterwards in
' RunWorkerCompleted on the UI thread. A cell's off-day state is held only in its named style: the
' SELECTED styles carry a background image, and the update path reads that image back. It merges
' the grid days with m_dtOffYmd, which keeps off-days outside the period, to rebuild each row's
' OFF_YMD text. SubChangeMode drives which function buttons work, so the modes must follow the
' order Init, Kakutei, KakuteiChangeed.
Option Explicit On
Option Strict On

''' <summary>
''' Form whose F5, F6 and F8 to F11 behaviour comes from overriding the base form's Syori methods.
''' It shares m_dtSyukka and m_kikanList with MDL_F36_001, and sheet row i always shows m_dtSyukka
''' row i.
''' </summary>
Public Class FRM_F36_001

#Region "宣言"
    '操作モード
    Private Enum MyMode
        InitErr = 0
        Init = 1            '初期状態
        Kakutei = 2         '確定状態
        KakuteiChangeed = 3 '確定状態(明細変更あり)
    End Enum

    ''' <summary>
    ''' Column indices of the fixed part of spd1. Period columns are appended from ListEnd (8)
    ''' onward. COLIDX in SetSpdSyukka_OffYmd depends on this order.
    ''' </summary>
    Private Enum enmCol
        ''' <summary>
        ''' The first three columns are hidden in SetSpdDefine but still carry keys: the
        ''' double-click reads JDataNo, and KousinJyuSyukka copies HenkoFl (0 on load, 1 once a day
        ''' in that row is toggled) back into m_dtSyukka.
        ''' </summary>
        SyukkaDataNo    'H
        JDataNo         'H
        HenkoFl         'H
        HinCd           '商品コード
        HinNm1          '商品名１
        HinNm2          '商品名２
        JyuNo           '受注Ｎｏ
        HinSyuRm        '商品種別略名
        ''' <summary>
        ''' ListEnd is both the count of fixed columns and the index of the first day column;
        ''' Make_KikanSpdCol removes and inserts day columns from this index.
        ''' </summary>
        ListEnd         '↓は可変項目に付き配列名なし
                        '日単位--月・日・曜日
    End Enum

    'SPREADシートのスタイル定義名
    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_TEXT_GRAY As String = "styTextGray"
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"
    Private Const C_STYLENAME_TEXT_CENTER As String = "styTextCenter"
    Private Const C_STYLENAME_SUR As String = "stySur"
    Private Const C_STYLENAME_NUM As String = "styNum"
    Private Const C_STYLENAME_SELECTED As String = "stySelected"        '休止日セル選択中
    Private Const C_STYLENAME_SELECTED_GRAY As String = "stySelectedGray"   '休止日セル選択中

    '休止日セル表示用画像ファイル名
    Private Const C_OFF_YMD_CELLBACKIMAGE_FILENM As String = "休止日セル背景_白.jpg"      '休止設定期間セル　表示期間内
    Private Const C_OFF_YMD_OUTOFRANGE_CELLBACKIMAGE_FILENM As String = "休止日セル背景_灰.jpg"      '休止設定期間セル　表示期間外

    ''伝票入力PG関連
    Private Const C_JYU_PGID As String = "D06"
    Private Const C_JYU_EXENAME As String = "FkHb_D06.exe"

    'エクセル関連
    Private Const C_XLS_FMT_FILENM As String = "\FkHb_ListFmtF36_現場別休止設定.xlsx"
    ''' <summary>
    ''' Besides naming the sheet, this text is the caption of every message box on this form.
    ''' </summary>
    Private Const C_XLS_SHEET_NM As String = "現場別休止設定"         'フォームタイトル等

    Private Const C_DSN_START_ROW As Integer = 9
    Private Const C_DSN_KIKAN_START_COL As Integer = 5  '期間開始位置（エクセル・スプレッド共通）
    Private Const C_DSN_KIKAN_YM_ROW As Integer = 6     '期間年月の設定行

    ''' <summary>
    ''' Written at the end of SubChangeMode after the buttons for the new mode are set.
    ''' </summary>
    Private m_mode As MyMode    '移行後のモード
    ''' <summary>
    ''' Holds one row per parsed off-day of each shipment, including days outside the shown period.
    ''' KousinJyuSyukka needs it to keep those outside days, because they have no grid column.
    ''' </summary>
    Private m_dtOffYmd As New DataTable '休止日　メモリテーブル

    '休止日ｾﾙ背景画像用
    Private m_pathBatu_White As String = C_OFF_YMD_CELLBACKIMAGE_FILENM
    Private m_pathBatu_Gray As String = C_OFF_YMD_CELLBACKIMAGE_FILENM

    ''' <summary>
    ''' Sheet column indices of Sunday and Saturday day columns. They are rebuilt by every
    ''' Make_KikanSpdCol and read by Set_YoubiKeisen.
    ''' </summary>
    Private m_sunCol As New List(Of Integer)
    Private m_satCol As New List(Of Integer)

    ''' <summary>
    ''' Filled by FK01_GetKengen for C_JYU_PGID. spd1_CellDoubleClick checks it before opening the
    ''' order program.
    ''' </summary>
    Private m_nKyokaKbn_Jyu As Integer      '編集可能チェック　実行時設定

    Private m_xlsOutRowCount As Integer    'テンプレート出力行数
#End Region


#Region "フォーム関連処理"
    ''' <summary>
    ''' The order matters: window geometry, conditions, image paths, sheet styles (which need the
    ''' paths), the off-day table, then the default conditions and the Init mode. Any failure
    ''' message set in strErr is shown by Finally, and the dialog result is set to Abort.
    ''' </summary>
    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        Dim strErr As String = ""
        Dim strOut As String = ""

        Try
            Me.Text = lblFrmTitle.Text
            ' Kept hidden until SubChangeMode(MyMode.Init) at the end makes it visible again.
            pnl1.Visible = False    'ローカル変数初期化後に表示する
            pnl1.Dock = DockStyle.Fill

            'ドロップダウンボタン関連コントロールのAllowDrop = trueとする
            Call InitChildCtrlAllowDrop(Panel1)

            MDL_F36_Main.m_kengenHyj = FK01.FK01_Kengen_CanSyokai(-1)
            MDL_F36_Main.m_kengenUpd = FK01.FK01_Kengen_CanExecute(-1)
            ' If the permission read fails, construction stops here; Finally shows strErr only if
            ' the call left text in it.
            If FK01.FK01_GetKengen(C_JYU_PGID, FK01.gstrInpMan, m_nKyokaKbn_Jyu, strErr) <> 0 Then Exit Sub

            'フォームの位置、サイズを復元
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, "" & Me.Name, "WindowState", strOut) = 0 And strOut <> "" Then
                If strOut = CStr(FormWindowState.Maximized) Then
                    WindowState = FormWindowState.Maximized
                ElseIf strOut = CStr(FormWindowState.Minimized) Then
                Else
                    'iniファイルに保存しておいたフォームの位置、サイズに戻す　（旧 見積受注伝票入力 準拠）
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, "" & Me.Name, "GamenWidth", strOut) = 0 And strOut <> "" Then Me.Width = CInt(strOut)
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, "" & Me.Name, "GamenHeight", strOut) = 0 And strOut <> "" Then Me.Height = CInt(strOut)
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, "" & Me.Name, "GamenTop", strOut) = 0 And strOut <> "" Then Me.Top = CInt(strOut)
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, "" & Me.Name, "GamenLeft", strOut) = 0 And strOut <> "" Then Me.Left = CInt(strOut)
                End If
            End If

            '条件ｸﾘｱ＆初期化
            m_Joken.Initialize()

            '初期処理
            Call ReadIni()

            'Labelは透過がTrueだと画面の再描画が遅れることがある為Panelより最背面へ
            pnl1.SendToBack()
            pnlFoot.SendToBack()
            pnlTitle.SendToBack()

            '休止日アイコン用画像のビルド
            If Com05.Com05_PathBuild(FK01.gstrImgDirNm, C_OFF_YMD_CELLBACKIMAGE_FILENM, m_pathBatu_White) <> 0 Then
                strErr = "休止日のセル背景に設定する画像ファイルのフルパスの作成に失敗しました。"
                Exit Sub
            End If
            If Com05.Com05_PathBuild(FK01.gstrImgDirNm, C_OFF_YMD_OUTOFRANGE_CELLBACKIMAGE_FILENM, m_pathBatu_Gray) <> 0 Then
                strErr = "休止日のセル背景に設定する画像ファイルのフルパスの作成に失敗しました。"
                Exit Sub
            End If

            If SetSpdDefine() <> 0 Then
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
                Exit Sub
            End If

            '休止日　メモリテーブル定義
            With m_dtOffYmd.Columns
                .Add("SYUKKA_DATA_NO", System.Type.GetType("System.Int32"))
                .Add("OFF_YMD", System.Type.GetType("System.String"))
            End With

            Dim nowDt As DateTime

            ' Default period is the whole current month, for example from the 1st to the 31st of
            ' May. Adding a month, taking the 1st of that month and stepping back a day always
            ' reaches this month's last day, even when AddMonths clamps a 31st.
            txtKikanFr.Text = Now.ToString("yyyyMM01", System.Globalization.DateTimeFormatInfo.InvariantInfo)

            '期間デフォルトは当月末まで
            nowDt = Now
            nowDt = nowDt.AddMonths(1)
            nowDt = Com06.Com06_ToDate(nowDt.ToString("yyyyMM01", System.Globalization.DateTimeFormatInfo.InvariantInfo), Com06.DATESTR_TYPE.YMD)
            nowDt = nowDt.AddDays(-1)
            txtKikanTo.Text = nowDt.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)

            txtTokskCd.Text = ""
            lblTokskRm.Text = ""
            txtGenbaCd.Text = ""
            lblGenbaRm.Text = ""
            txtGenbaNm.Text = ""
            ' The like-search name is set from the control that was just blanked, so it starts
            ' empty.
            m_Joken.GenbaNm_Like = txtGenbaNm.Text.Trim

            'フォームロード：項目クリア
            '事業所
            FK04.FK04_SetCombo_Jigyou(True, strErr, cboDenJigyou)
            ' The combo is filled first, then its index is chosen from m_Joken.denJigyouCd as set
            ' by Initialize; the parentheses pass the control by value.
            FK04.FK04_GetComboSelectIndex((cboDenJigyou), m_Joken.denJigyouCd, True, -1, 0)

            '受注伝票№
            txtJyuNo.Text = ""

            '返却残ありのみ
            chkZanAri.Checked = False

            '表示対象：日極
            chkHyoji_Hi.Checked = False
            '表示対象：月極日割
            chkHyoji_Hiwari.Checked = True
            '表示対象：月極切替
            chkHyoji_Kirikae.Checked = True

            '色変え
            '読み取り専用の背景色に変更
            lblFt_HaitYmdTime.BackColor = CtlDef.lockedBackColor
            lblFt_StartYmd.BackColor = CtlDef.lockedBackColor
            lblFt_EndYmd.BackColor = CtlDef.lockedBackColor
            lblFt_HinSyuRm.BackColor = CtlDef.lockedBackColor
            lblFt_UriSur.BackColor = CtlDef.lockedBackColor
            lblFt_HenkZan.BackColor = CtlDef.lockedBackColor
            lblFt_JyuNo.BackColor = CtlDef.lockedBackColor

            SubChangeMode(MyMode.Init)

            Exit Sub
        Catch ex As Exception
            ' Every handler in the form builds its error text the same way: the exception message,
            ' then the declaring type and the method name taken from the current stack frame.
            Dim st As New StackFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Registers this window handle as the active program. A negative result stops loading without
    ''' a message unless the callee filled strErr.
    ''' </summary>
    Private Sub FRM_F36_001_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim strErr As String = ""
        Try
            If FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, strErr) < 0 Then Exit Sub

            'ショートカットマネージャの初期化
            Call CtlDef.SetShortcuts(Me, GcShortcut1, Nothing, True)


            'デバッグ用　起動時：引数確認実行ログ出力
            Dim index As Integer
            ' Writes each start-up argument to the run log with its position, for checking how the
            ' program was started.
            For index = 0 To FK01.gstrAddParam.Length - 1
                FK01.FK01_WriteJikkoLog("引数" & CStr(index) & " [" & FK01.gstrAddParam(index) & "] ")
            Next

            SubChangeMode(MyMode.Init)

            Exit Sub
        Catch ex As Exception
            Dim st As New StackFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' A failure during load hides pnl1 and disables F5 to F11 so no search can run on
                ' a half-set-up form.
                SubChangeMode(MyMode.InitErr)
            End If
        End Try
    End Sub

    Private Sub FRM_F36_001_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        FK01.FK01_WriteOpeLog("終了", "")
        '各種情報をiniに書く
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, "" & Me.Name, "WindowState", "" & CInt(Me.WindowState))
        '※複数のフォームサイズ記録が必要なら名前にMe.Nameを入れて、フォーム名に即したiniを書く
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, "" & Me.Name, "GamenWidth", "" & Me.Width)
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, "" & Me.Name, "GamenHeight", "" & Me.Height)
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, "" & Me.Name, "GamenTop", "" & Me.Top)
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, "" & Me.Name, "GamenLeft", "" & Me.Left)
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, "" & Me.Name, "DenpyoHeight", "" & pnlDenpyo.Height)

        Call WriteIni()

    End Sub

    ''' <summary>
    ''' F1 runs the search just like the show button. It is ignored while a dropdown is open or
    ''' while the form is disabled during background work.
    ''' </summary>
    Private Sub FRM_F36_001_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) OrElse Not Me.Enabled Then
            ''現在操作可能なコントロールがプルダウンリスト展開中なら無処理
            Exit Sub
        End If

        Select Case e.KeyCode
            Case Keys.F1 '表示ボタンF5振り直し
                e.Handled = True
                btnHyoji_Click(Nothing, Nothing)
            Case Else
        End Select

    End Sub

    ''' <summary>
    ''' Walks the given containers and recurses into every Panel or GroupBox. It turns on AllowDrop
    ''' for the dropdown of each Ctl_GcColorText whose first side button has a visibility value
    ''' other than zero. ParamArray lets the recursive call pass a single control.
    ''' </summary>
    Private Sub InitChildCtrlAllowDrop(ByVal ParamArray PI_Container() As Control)
        'TEXT・Label以外の子コントロールAllowDrop初期設定
        'panelとｸﾞﾙｰﾌﾟﾎﾞｯｸｽの中にテキストが含まれてる場合、そこのAllowDropをTrueにする
        '(IN)PI_Container ｺﾝﾃｲﾅｰとなるｺﾝﾄﾛｰﾙ

        Dim wkControl As Control
        Dim index As Integer
        For index = 0 To PI_Container.Length - 1
            For Each wkControl In PI_Container(index).Controls
                Select Case True
                    Case TypeOf wkControl Is Ctl_GcColorText
                        '子機能コントロールの初期化関数をコールする
                        If CType(wkControl, Ctl_GcColorText).SideButtons.Count > 0 Then
                            If CType(wkControl, Ctl_GcColorText).SideButtons(0).Visible <> CType(0, GrapeCity.Win.Editors.ButtonVisibility) Then
                                CType(wkControl, Ctl_GcColorText).DropDown.AllowDrop = True
                            End If
                        End If
                    Case TypeOf wkControl Is Panel, TypeOf wkControl Is GroupBox
                        If wkControl.HasChildren Then
                            Call InitChildCtrlAllowDrop(wkControl)
                        End If
                    Case Else
                        '無処理
                End Select
            Next
        Next

    End Sub
#End Region


#Region "スプレッドシート設定"
    ''' <summary>
    ''' Returns 0 only when every named style was added. The first failing AddNamedStyle call leaves
    ''' -255, and its message is shown in Finally, after which the constructor aborts the dialog.
    ''' </summary>
    Private Function SetSpdDefine() As Integer
        '宣言
        Dim strErr As String = ""
        Dim intRtn As Integer = -255

        Try

            '-------------------------------------------------------------------------------
            '　comment   :   FarPoint Spreadシート設定を行う
            '-------------------------------------------------------------------------------

            '----------------
            '基本設定
            '----------------
            spd1.SetCursor(CType(3, FarPoint.Win.Spread.CursorType), Cursors.Default)

            'シート 表示設定
            spd1.TabStripPlacement = CType(1, FarPoint.Win.Spread.TabStripPlacement)

            'フォーカスインディケータ
            Call SpdComm.SetFocusIndicator(spd1)

            'キーマップ設定を変更する。
            Call SpdComm.ChangeInputmap(spd1)

            '-------------------------------------------------------------------------------
            '　comment   :   Sheet 表示設定
            '-------------------------------------------------------------------------------
            spd1.ActiveSheet.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
            spd1.ActiveSheet.Models.Selection.SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell
            spd1.ActiveSheet.OperationMode = FarPoint.Win.Spread.OperationMode.Normal
            spd1.ActiveSheet.RowHeader.Visible = False

            '----------------------------------------------------------------
            '　comment   :   スタイル設定
            '----------------------------------------------------------------
            If SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT, strErr, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Left, FarPoint.Win.Spread.CellVerticalAlignment.Center, "") <> 0 Then Exit Try
            If SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT_GRAY, strErr, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Left, FarPoint.Win.Spread.CellVerticalAlignment.Center, "") <> 0 Then Exit Try
            If SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT_RIGHT, strErr, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, "") <> 0 Then Exit Try
            If SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT_CENTER, strErr, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Center, FarPoint.Win.Spread.CellVerticalAlignment.Center, "") <> 0 Then Exit Try
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_SUR, FK01.gKetaSUR_SYOSU_DISP, -9999999.0, 9999999.0, True, strErr, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, CType(2, FarPoint.Win.Spread.CellType.LeadingZero)) <> 0 Then Exit Try
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_NUM, 0, -9999999.0, 9999999.0, True, strErr, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, CType(2, FarPoint.Win.Spread.CellType.LeadingZero)) <> 0 Then Exit Try
            ' Only these two styles get an image path. KousinJyuSyukka and CellClick tell a marked
            ' day by a non-null BackgroundImage, so a marked cell must use one of them.
            If SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_SELECTED, strErr, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Center, FarPoint.Win.Spread.CellVerticalAlignment.Center, m_pathBatu_White) <> 0 Then Exit Try
            If SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_SELECTED_GRAY, strErr, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Center, FarPoint.Win.Spread.CellVerticalAlignment.Center, m_pathBatu_Gray) <> 0 Then Exit Try

            ' LightGray is the value CellClick compares against to refuse a change. SELECTED_GRAY
            ' is gray too, so a locked day that is already off stays off.
            spd1.NamedStyles.Find(C_STYLENAME_TEXT_GRAY).BackColor = Color.LightGray
            spd1.NamedStyles.Find(C_STYLENAME_SELECTED_GRAY).BackColor = Color.LightGray

            With spd1.ActiveSheet
                ' The header of the HinNm2 column uses the same title text that ShowSetumei shows
                ' for that column.
                .ColumnHeader.Cells(0, CInt(enmCol.HinNm2)).Text = FK01.gstrKIKAKU_TITLE

                .RowHeader.Visible = False
                .Columns(CInt(enmCol.SyukkaDataNo)).Visible = False
                .Columns(CInt(enmCol.JDataNo)).Visible = False
                .Columns(CInt(enmCol.HenkoFl)).Visible = False

            End With

            intRtn = 0
            Exit Try
        Catch ex As Exception
            Dim st As New StackFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return intRtn

    End Function

#End Region

#Region "スプレッドシートクリック設定"
    ''' <summary>
    ''' Chooses help text by column alone. Every column not listed, which includes all day columns
    ''' from ListEnd onward, gets the period hint.
    ''' </summary>
    Private Sub ShowSetumei(PI_Row As Integer, PI_Col As Integer)
        Dim spdSheet As FarPoint.Win.Spread.SheetView = Me.spd1_Sheet1

        Select Case PI_Col
            Case CInt(enmCol.HinCd)
                lblSetumei.Text = "【商品ｺｰﾄﾞ】商品ｺｰﾄﾞです"
            Case CInt(enmCol.HinNm1)
                lblSetumei.Text = "【商品名】商品の商品名です"
            Case CInt(enmCol.HinNm2)
                lblSetumei.Text = "【" & FK01.gstrKIKAKU_TITLE & "】商品の" & FK01.gstrKIKAKU_TITLE & "です"
            Case CInt(enmCol.JyuNo)
                lblSetumei.Text = "【受注No】貸出時の受注Noです"
            Case CInt(enmCol.HinSyuRm)
                lblSetumei.Text = "【商品種別略名】貸出時の商品種別です"
            Case Else
                lblSetumei.Text = "【指定期間】クリックすると休止の設定を変えることができます"
        End Select

    End Sub
#End Region

#Region "共通操作"
    ''' <summary>
    ''' Picks the help text by comparing the sender's identity with each control. Senders that match
    ''' no case clear the label.
    ''' </summary>
    Private Sub txtCd_Enter(sender As Object, e As EventArgs) Handles cboDenJigyou.Enter, chkHyoji_Hi.Enter, chkHyoji_Hiwari.Enter, chkHyoji_Kirikae.Enter, chkZanAri.Enter, txtGenbaCd.Enter, txtGenbaNm.Enter, txtJyuNo.Enter, txtTokskCd.Enter
        Select Case True
            Case CType(sender, Control) Is txtKikanFr
                lblSetumei.Text = "【表示期間】表示する期間の範囲を指定してください"
            Case CType(sender, Control) Is txtKikanTo
                lblSetumei.Text = "【表示期間】表示する期間の範囲を指定してください"
            Case CType(sender, Control) Is txtJyuNo
                lblSetumei.Text = "【受注No】検索する受注Noを指定してください"
            Case CType(sender, Control) Is txtTokskCd
                lblSetumei.Text = "【得意先】検索する得意先を指定してください"
            Case CType(sender, Control) Is txtGenbaCd
                lblSetumei.Text = "【現場】検索する現場を指定してください"
            Case CType(sender, Control) Is txtGenbaNm
                lblSetumei.Text = "【現場名】検索する現場名を指定してください。現場名の一部でも検索できます"
            Case CType(sender, Control) Is cboDenJigyou
                lblSetumei.Text = "【伝票の事業所】指定した場合、受注伝票の事業所で絞り込みます"
            Case CType(sender, Control) Is chkZanAri
                lblSetumei.Text = "【返却残ありのみ】チェックONの場合、返却残があるデータのみ検索されます"
            Case Else
                lblSetumei.Text = ""
        End Select
    End Sub

    ''' <summary>
    ''' Chooses the help text from the sender's control name. F7 to F11 have no function on this
    ''' form and show nothing.
    ''' </summary>
    Private Sub btnF5_Enter(sender As Object, e As EventArgs) Handles btnF5.Enter, btnF6.Enter, btnF7.Enter, btnF8.Enter, btnF9.Enter, btnF10.Enter, btnF11.Enter, btnF12.Enter, btnHyoji.Enter
        Select Case CType(sender, Control).Name
            Case "btnF5"
                lblSetumei.Text = "【登録】入力内容を保存します"
            Case "btnF6"
                lblSetumei.Text = "【取消】入力内容を破棄して初期表示に戻ります"
            Case "btnF7"
                lblSetumei.Text = ""
            Case "btnF8"
                lblSetumei.Text = ""
            Case "btnF9"
                lblSetumei.Text = ""
            Case "btnF10"
                lblSetumei.Text = ""
            Case "btnF11"
                lblSetumei.Text = ""
            Case "btnF12"
                lblSetumei.Text = "【終了】入力/変更内容を破棄してこの画面を終了します"
            Case Else
                lblSetumei.Text = ""
        End Select

    End Sub

#End Region


#Region "表示ボタン押下"

    Private Sub btnHyoji_Click(sender As Object, e As EventArgs) Handles btnHyoji.Click
        Call FncShowItiran()
    End Sub

    ''' <summary>
    ''' Checks the period first, then the customer, and focuses the first bad field. The period is
    ''' compared as text, which orders correctly because both values are fixed-width yyyyMMdd. For
    ''' example, a From in February is greater than a To in January of the same year.
    ''' </summary>
    Private Function FncErrCheck() As Integer
        '宣言
        Dim strErr As String = ""
        Dim intRtn As Integer = -255

        Try
            If Trim(txtKikanFr.Text) = "" OrElse Trim(txtKikanTo.Text) = "" Then
                Me.ActiveControl = txtKikanFr
                strErr = "期間を指定してください"
            ElseIf Trim(txtKikanFr.Text) <> "" And Trim(txtKikanTo.Text) <> "" AndAlso txtKikanFr.Text > txtKikanTo.Text Then
                Me.ActiveControl = txtKikanTo
                strErr = "期間の範囲指定が不正です"
            ElseIf Trim(txtTokskCd.Text) = "" Then
                Me.ActiveControl = txtTokskCd
                strErr = "得意先を指定してください"
            Else
                intRtn = 0
                Exit Try
            End If
            ' The caller disabled the form before calling, so a failed check turns it back on
            ' itself. strErr is cleared after the message so Finally does not show it a second
            ' time. The result stays -255.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            MessageBox.Show(strErr, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            strErr = ""

            Exit Try
        Catch ex As Exception
            Dim st As New StackFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return intRtn

    End Function

    ''' <summary>
    ''' Styles one sheet row's day columns from data row PI_spdIdx, which is the same index. A day
    ''' before START_YMD, after a non-blank END_YMD, or on or before SEIQ_KAKUTEI_YMD turns gray.
    ''' Any day found in PI_offYmdArr then gets the white image if the cell is still centered, and
    ''' the gray image otherwise. For example, with START on the 5th, no END and SEIQ on the 10th:
    ''' the 1st to the 10th are gray, an off-day on the 3rd becomes SELECTED_GRAY, and one on the
    ''' 12th becomes SELECTED.
    ''' </summary>
    Private Function SetSpdSyukka_OffYmd(ByVal PI_spdIdx As Integer, ByRef PI_offYmdArr As List(Of String)) As Integer
        Dim strErr As String = ""
        Dim intRtn As Integer = -255
        Try

            Const COLIDX As Integer = 8    'スプレッドシート期間List開始列位置


            Dim rowData As DataRow = MDL_F36_001.m_dtSyukka.Rows(PI_spdIdx)

            For index As Integer = 0 To MDL_F36_001.m_kikanList.Count - 1
                ' All comparisons are on yyyyMMdd strings. A blank END_YMD means no end limit, and
                ' a blank SEIQ_KAKUTEI_YMD locks nothing because any non-blank day sorts above it.
                If MDL_F36_001.m_kikanList(index).Ymd < CType(rowData("START_YMD"), String).Trim OrElse _
                    (CType(rowData("END_YMD"), String).Trim <> "" AndAlso _
                                            MDL_F36_001.m_kikanList(index).Ymd > CType(rowData("END_YMD"), String).Trim) Then
                    spd1_Sheet1.Cells(PI_spdIdx, COLIDX + index).StyleName = C_STYLENAME_TEXT_GRAY

                ElseIf MDL_F36_001.m_kikanList(index).Ymd <= CType(rowData("SEIQ_KAKUTEI_YMD"), String) Then
                    spd1_Sheet1.Cells(PI_spdIdx, COLIDX + index).StyleName = C_STYLENAME_TEXT_GRAY
                End If

                ' Off-days outside the shown period match no column and leave the grid unchanged.
                ' They are kept separately in m_dtOffYmd by the caller.
                For index2 As Integer = 0 To PI_offYmdArr.Count - 1
                    If PI_offYmdArr(index2) = MDL_F36_001.m_kikanList(index).Ymd Then

                        Dim targetCell As FarPoint.Win.Spread.Cell = spd1_Sheet1.Cells(PI_spdIdx, COLIDX + index)

                        If targetCell.StyleName = C_STYLENAME_TEXT_CENTER Then
                            targetCell.StyleName = C_STYLENAME_SELECTED
                        Else
                            targetCell.StyleName = C_STYLENAME_SELECTED_GRAY
                        End If
                        targetCell = Nothing
                        Exit For
                    End If
                Next

            Next

            intRtn = 0
            Exit Try
        Catch ex As Exception
            Dim st As New StackFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return intRtn

    End Function


#End Region

#Region "フォームモード制御　初期表示"
    ''' <summary>
    ''' InitErr and Init both disable F5 to F11; Init also shows pnl1, hides pnl2 and focuses the
    ''' customer code. Kakutei enables only F6 and shows pnl2 with the grid focused. KakuteiChangeed
    ''' changes nothing except F5, so it relies on Kakutei having set the other buttons.
    ''' </summary>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        Dim strErr As String = ""
        Try

            Select Case PI_Mode
                Case MyMode.InitErr
                    pnl1.Visible = False
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                Case MyMode.Init
                    pnl1.Visible = True
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                    Me.ActiveControl = txtTokskCd
                    pnl2.Visible = False
                Case MyMode.Kakutei
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                    pnl2.Visible = True

                    Me.ActiveControl = spd1

                Case MyMode.KakuteiChangeed
                    '権限により使用可否を分離
                    If m_kengenUpd Then SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)

                Case Else
                    ' An unknown mode is reported, but m_mode is still assigned the value below.
                    strErr = "入力パラメータが不正です。" & vbCrLf & _
                            "PI_Mode = " & CStr(PI_Mode) & "  SubChangeModeプロシージャ"
            End Select
            m_mode = PI_Mode

            Exit Sub
        Catch ex As Exception
            Dim st As New StackFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub


#End Region

#Region "集計出荷データ 伝票PG起動"
    ''' <summary>
    ''' セルのダブルクリック時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub spd1_CellDoubleClick(sender As Object, e As FarPoint.Win.Spread.CellClickEventArgs) Handles spd1.CellDoubleClick
        Dim hnd As IntPtr
        Dim strErr As String = ""

        Try
            If e.ColumnHeader Then Exit Sub
            If FK01.FK01_Kengen_CanUse(m_nKyokaKbn_Jyu) = False Then
                Exit Sub
            End If

            Dim strPG_ID As String = C_JYU_PGID       'PG_ID
            Dim strEXE_NAME As String = C_JYU_EXENAME 'EXE名
            Dim strPG_NAME As String = "見積受注入力"

            Dim strParam As String          'PGパラメータ
            Dim shoriKbn As Integer         '処理区分  '1:新規, 2:即時修正, 3:見積書 

            Dim j_no As Integer

            'シートOUTOFBOUNDS対応
            j_no = CInt(Me.spd1_Sheet1.Cells(e.Row, CInt(enmCol.JDataNo)).Value)  'JDataNo
            ' A header cell or an empty key cell converts to 0, so the launch is skipped.
            If j_no = 0 Then Exit Sub

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            ' The arguments are separated by spaces: company, input user, terminal, terminal name,
            ' a literal 0, the mode text and the order data number.
            strParam = FK01.gstrKaiCd & " " & FK01.gstrInpMan & " " & FK01.gstrTanmatu & " " & FK01.gstrTanmatuName & " " & "0" & " " & "即時修正" & " " & CStr(j_no)       '2:即時修正
            shoriKbn = FK01.FK01_FncCheckHyojiPG(strPG_ID, hnd, strErr)
            If shoriKbn < 0 Then
                Exit Sub
            ElseIf shoriKbn = 15 Then
                MessageBox.Show(strPG_NAME & "は表示中です。先に閉じてください", C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            Dim gamenId As String = ""
            Dim gamenNm As String = ""
            Dim later_flg As Boolean = False

            ' A non-zero result blocks the launch. A positive result means another terminal has
            ' the screen open, and a more specific message is built for that case.
            shoriKbn = FK01.FK01_FncEntry_PGID(strPG_ID, gamenId, gamenNm, strErr, later_flg)
            If shoriKbn <> 0 Then
                If shoriKbn > 0 Then
                    strErr = "他の端末で 『" & gamenNm & "』 が起動されているため、" & vbCrLf & "この端末で 『" & strPG_NAME & "』 を起動することはできません。"
                End If
                'ロングメッセージの場合もあるのでここではメッセージ表示しない
                Exit Sub
            End If
            ' Process.Start returns Nothing when no new process is started, and that case is
            ' reported together with any earlier text.
            Dim objProc As System.Diagnostics.Process = System.Diagnostics.Process.Start(strEXE_NAME, strParam)
            If objProc Is Nothing Then
                strErr = "プログラムの起動に失敗しました。" & vbCrLf & strErr
                Exit Sub
            End If
            objProc.Dispose()

            ' Polls every 100 ms. It leaves on 0 (window registered), gives up silently after 51
            ' tries of 15 (about 5 seconds), and stops on any other result. ReadPgHandle has
            ' already shown its own error, so strErr is cleared. The form stays disabled with a
            ' wait cursor the whole time, and Finally restores it.
            Dim cnt As Integer = 0
            Do
                System.Threading.Thread.Sleep(100)

                shoriKbn = ReadPgHandle(strPG_ID, strErr)
                If shoriKbn = 0 Then
                    '画面あり
                    Exit Do
                ElseIf shoriKbn = 15 Then
                    '画面なし
                    cnt += 1
                    If cnt > 50 Then '5sのタイムアウト
                        Exit Do
                    End If
                Else
                    'データ取得エラーの場合は終了
                    strErr = ""
                    Exit Sub
                End If
            Loop
            Exit Sub

        Catch ex As Exception
            Dim st As New StackFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If strErr <> "" Then MessageBox.Show(strErr, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' Returns 0 when C14_ACTIVE_PG has a non-zero HWND for this program, terminal and company. It
    ''' returns 15 when ExecuteAdapter reports Com01Err.Inv, and -255 for a blank id, a read failure
    ''' or an exception. Errors are shown here in Finally, because GoTo subEnd from inside Try still
    ''' runs Finally first.
    ''' </summary>
    Private Function ReadPgHandle(ByVal PI_PgId As String, ByRef PO_ErrMsg As String) As Integer
        'プログラムＩＤ指定
        Dim dsTemp As DataSet = Nothing
        Dim sqlWhere As String
        Dim sqlst As String
        Dim Com01Err As Com01Def.Com01Err
        Dim returnCode As Integer = -255

        Try
            PO_ErrMsg = ""

            PI_PgId = Trim(PI_PgId)
            PO_ErrMsg = ""
            If PI_PgId = "" Then
                PO_ErrMsg = "プログラムIDが指定されていません。"
                GoTo subEnd
            End If

            'テーブル参照 
            sqlst = ""
            sqlst = sqlst & "SELECT HWND FROM C14_ACTIVE_PG "
            sqlst = sqlst & " WHERE"
            sqlst = sqlst & "   HWND <> 0 AND "
            ' Single quotes are doubled so each value stays inside its SQL string literal.
            sqlst = sqlst & "   PG_ID = '" & Replace(PI_PgId, "'", "''") & "' AND "

            sqlst = sqlst & "   TANID = '" & Replace(FK01.gstrTanmatu, "'", "''") & "' AND "
            sqlst = sqlst & "   KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "

            dsTemp = New DataSet
            Com01Err = FK01.gcnnMain.ExecuteAdapter(sqlst, dsTemp, "")

            If Com01Err < 0 Then
                PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。"
                GoTo subEnd
            End If

            If Com01Err = Com01Def.Com01Err.Inv Then
                returnCode = 15
                GoTo subEnd
            End If

            returnCode = 0
            GoTo subEnd

        Catch ex As Exception
            Dim st As New StackFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            If PO_ErrMsg <> "" Then MessageBox.Show(PO_ErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

subEnd:
        Return returnCode
    End Function

#End Region


#Region "F1：検索"
    ''' <summary>
    ''' Validates and copies the conditions, then starts bgWorkerHyoji and returns 0. The rows only
    ''' appear later in bgWorkerHyoji_RunWorkerCompleted, which also re-enables the form. Cancelling
    ''' the discard prompt or failing validation returns -255 with the grid unchanged.
    ''' </summary>
    Private Function FncShowItiran() As Integer
        Dim strErr As String = ""
        Dim intRtn As Integer = -255
        Try

            '表示対象のチェックボックスが全てOFFの場合、全てONにする

            If chkHyoji_Hi.Checked = False AndAlso _
               chkHyoji_Hiwari.Checked = False AndAlso _
               chkHyoji_Kirikae.Checked = False Then

                chkHyoji_Hi.Checked = True
                chkHyoji_Hiwari.Checked = True
                chkHyoji_Kirikae.Checked = True
            End If

            ' F5 is enabled only after a grid change by a user with update rights, so this asks
            ' about discarding only when there is unsaved work. No is the default button.
            If btnF5.Enabled AndAlso _
               MessageBox.Show("入力内容は登録されていません。破棄してもよろしいですか？", C_XLS_SHEET_NM, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                Exit Try

            End If

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor


            If FncErrCheck() < 0 Then
                Exit Try
            End If

            pnl2.Visible = False

            '開始ログ
            FK01.FK01_WriteOpeLog("検索", _
                                  "得意先コード: " & Me.txtTokskCd.Text.Trim & _
                                  ", 現場コード: " & Me.txtGenbaCd.Text.Trim & _
                                  ", 表示期間: " & Me.txtKikanFr.Text.Trim & "～" & Me.txtKikanTo.Text.Trim)


            ' Every condition is copied from the controls into m_Joken before the worker starts,
            ' so the background read does not need the controls.
            m_Joken.SetKikanFr(Me.txtKikanFr.Text.Trim)
            m_Joken.SetKikanTo(Me.txtKikanTo.Text.Trim)

            ' CdCheck resolves a short code entered in the box before its text is copied.
            Call txtTokskCd.CdCheck()       '得意先コードを入れた場合ショートコードの得意先名を取得
            m_Joken.TokskCd = txtTokskCd.Text

            Call txtGenbaCd.CdCheck()       '現場コードを入れた場合ショートコードの現場名を取得
            m_Joken.GenbaCd = txtGenbaCd.Text

            m_Joken.GenbaNm_Like = txtGenbaNm.Text.Trim

            ' If no office item is selected this throws; Catch then re-enables the form and
            ' Finally switches to InitErr.
            m_Joken.denJigyouCd = CStr(cboDenJigyou.SelectedItem.Tag)

            m_Joken.JyuNo = txtJyuNo.Text

            'チェックボックス操作
            m_Joken.chkZanAri = chkZanAri.Checked
            m_Joken.chkHyoji_Hi = chkHyoji_Hi.Checked
            m_Joken.chkHyoji_Hiwari = chkHyoji_Hiwari.Checked
            m_Joken.chkHyoji_Kirikae = chkHyoji_Kirikae.Checked

            lblSetumei.Text = ""

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()

            ' The old rows are removed before the read starts, so stale data is not shown while
            ' loading or after a failure.
            spd1.ActiveSheet.RowCount = 0

            'データ取得貸出中情報取得
            bgWorkerHyoji.RunWorkerAsync()

            intRtn = 0
            Exit Try
        Catch ex As Exception
            Dim st As New StackFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                SubChangeMode(MyMode.InitErr)
            End If
        End Try

        Return intRtn

    End Function

#Region "集計出荷データ取得 WORK"

    ''' <summary>
    ''' データ取得貸出中情報取得制御　ProgBarはバックグラウンドで ”流しだけ” 行われる
    '''　```進捗状況にそった更新処理はuiスレッドとの競合を避ける為、```必ず【RunWorkerCompleted】内で処理すること
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub bgWorkerHyoji_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgWorkerHyoji.DoWork
        Dim strErr As String = ""

        Try
            e.Result = -255

            If MDL_F36_001.FncReadSyukka(strErr) < 0 Then Exit Sub

            e.Result = 0
            Exit Try
        Catch ex As Exception
            Dim st As New StackFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            If strErr <> "" Then MessageBox.Show(strErr, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub bgWorkerHyoji_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bgWorkerHyoji.ProgressChanged
        '無処理
    End Sub

    ''' <summary>
    ''' 貸出中情報取得完了処理 【バックグランドスレッド中にフォームデータに触れる事】
    ''' の様な行為は厳禁
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>フォームデータ変更の場合は必ず【RunWorkerCompleted】内で処理すること</remarks>
    Private Sub bgWorkerHyoji_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorkerHyoji.RunWorkerCompleted
        Dim strErr As String = ""

        Try

            If CInt(e.Result) < 0 Then
                ' A failed read hides pnl1, disables the buttons and brings the form back to the
                ' top.
                SubChangeMode(MyMode.InitErr)
                FK01.FK01_FncToTopGamenEx(Me.Handle, strErr)

            Else
                If MDL_F36_001.m_dtSyukka.Rows.Count < 1 Then
                    strErr = "集計結果は０件でした。"
                    Exit Try
                End If

                Dim spd As FarPoint.Win.Spread.SheetView = spd1.ActiveSheet

                '期間関連列作成
                If Make_KikanSpdCol() < 0 Then Exit Sub

                spd.RowCount = 0
                spd.RowCount = MDL_F36_001.m_dtSyukka.Rows.Count
                ' Refilled from scratch below, so it always matches the rows now in the grid.
                m_dtOffYmd.Rows.Clear()

                '各セルの表示方法をセット
                spd.Cells(0, 0, spd.RowCount - 1, spd.ColumnCount - 1).StyleName = C_STYLENAME_TEXT                            'データは[通常セル]
                ' Period cells start in the centered style. SetSpdSyukka_OffYmd relies on this to
                ' tell an in-range marked day (white image) from a grayed one, so this must run
                ' before the per-row loop.
                spd.Cells(0, CInt(enmCol.ListEnd), spd.RowCount - 1, CInt(enmCol.ListEnd) + MDL_F36_001.m_kikanList.Count - 1).StyleName = C_STYLENAME_TEXT_CENTER    '期間開始列～は折り返し[中央寄せセル]


                For index As Integer = 0 To MDL_F36_001.m_dtSyukka.Rows.Count - 1


                    Dim rowData As DataRow = MDL_F36_001.m_dtSyukka.Rows(index)
                    spd.Cells(index, CInt(enmCol.SyukkaDataNo)).Value = CType(rowData("SYUKKA_DATA_NO"), Integer)
                    spd.Cells(index, CInt(enmCol.JDataNo)).Value = CType(rowData("JDATA_NO"), Integer)
                    spd.Cells(index, CInt(enmCol.HenkoFl)).Value = 0
                    spd.Cells(index, CInt(enmCol.HinCd)).Text = CType(rowData("HIN_CD"), String)
                    spd.Cells(index, CInt(enmCol.HinNm1)).Text = CType(rowData("HIN_NM1"), String)
                    spd.Cells(index, CInt(enmCol.HinNm2)).Text = CType(rowData("KIKAKU"), String)
                    spd.Cells(index, CInt(enmCol.JyuNo)).Text = CType(rowData("JYU_NO"), String)
                    spd.Cells(index, CInt(enmCol.HinSyuRm)).Text = CType(rowData("HIN_SYU_RM"), String)

                    ' Parses the row's stored OFF_YMD text, the same text KousinJyuSyukka later
                    ' rebuilds as space-separated day strings.
                    Dim offYmdList As List(Of String) = FK21.Make_OffYmdList(CType(rowData("OFF_YMD"), String))
                    If SetSpdSyukka_OffYmd(index, offYmdList) < 0 Then
                        Exit Sub
                    End If

                    Dim syukkaDataNo As Integer = CType(rowData("SYUKKA_DATA_NO"), Integer)
                    For indexYmd As Integer = 0 To offYmdList.Count - 1
                        ' Every parsed day is kept, including days outside the period.
                        ' KousinJyuSyukka copies those back unchanged when saving.
                        m_dtOffYmd.Rows.Add(syukkaDataNo, offYmdList(indexYmd))
                    Next

                Next

                Call Set_YoubiKeisen()

                spd = Nothing
                'フォーカスを規格セルに移動
                spd1.ActiveSheet.SetActiveCell(0, CInt(enmCol.HinNm2))
                spd1.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Top, FarPoint.Win.Spread.HorizontalPosition.Left)


                spd1.ActiveSheet.SetActiveCell(0, CInt(enmCol.HinCd))
                spd1.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)

                ' EnterCell is not raised by SetActiveCell here, so the help text and footer for
                ' row 0 are filled directly.
                Call ShowSetumei(0, CInt(enmCol.HinCd))
                Call ShowSyosaiInfo(0, CInt(enmCol.HinCd))

                SubChangeMode(MyMode.Kakutei)

            End If
        Catch ex As Exception
            Dim st As New StackFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally

            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()

            If strErr <> "" Then MessageBox.Show(strErr, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            ' After a non-empty search, warns when the chosen office differs from the user's
            ' office and the user's role is not OtherJigyoOK.
            If spd1.ActiveSheet.RowCount > 0 AndAlso
                m_Joken.denJigyouCd.Trim <> FK01.gstrInpJigyou AndAlso
                FK01.gstrInpYaku <> FKDef.genmYaku.OtherJigyoOK Then

                MessageBox.Show("他事業所データの変更権限がないため、更新ボタンをおしても他事業所のデータは更新されません", C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Rebuilds the day columns for m_kikanList. It removes every column past the fixed ones,
    ''' inserts one 30-wide column per day at ListEnd, and writes three header rows: month, day of
    ''' month and weekday. Sunday and Saturday column indices are collected for the border pass.
    ''' </summary>
    Private Function Make_KikanSpdCol() As Integer
        Dim strErr As String = ""
        Dim intRtn As Integer = -255
        Try
            m_sunCol = New List(Of Integer)
            m_satCol = New List(Of Integer)

            Dim spd As FarPoint.Win.Spread.SheetView = spd1.ActiveSheet
            Dim baseLastColIndex As Integer = CInt(enmCol.ListEnd) - 1

            Dim endColIndex As Integer = CInt(enmCol.ListEnd) + MDL_F36_001.m_kikanList.Count - 1
            Dim insColIndex As Integer = CInt(enmCol.ListEnd)

            If spd.Columns.Count > (baseLastColIndex + 1) Then
                spd.Columns.Remove(insColIndex, spd.Columns.Count - (baseLastColIndex + 1))
            End If

            '期間列設定
            With spd
                '列追加
                .Columns.Add(insColIndex, MDL_F36_001.m_kikanList.Count)

                '列幅一括設定
                .Columns(insColIndex, endColIndex).Width = 30

                Dim targetCell As FarPoint.Win.Spread.Cell
                For index As Integer = 0 To MDL_F36_001.m_kikanList.Count - 1
                    '期間関連ヘッダー（月度・曜日）設定
                    If MDL_F36_001.m_kikanList(index).ColSpan <> -1 Then

                        .ColumnHeader.Cells(0, index + insColIndex).ColumnSpan = CInt(MDL_F36_001.m_kikanList(index).ColSpan)

                        If MDL_F36_001.m_kikanList(index).ColSpan > 1 Then
                            targetCell = .ColumnHeader.Cells(0, index + insColIndex)
                            targetCell.Text = MDL_F36_001.m_kikanList(index).dateYmd.ToString("yyyy年MM月", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                        Else
                            targetCell = .ColumnHeader.Cells(0, index + insColIndex)
                            targetCell.Text = MDL_F36_001.m_kikanList(index).dateYmd.ToString("MM月", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                        End If

                    End If
                    targetCell = .ColumnHeader.Cells(1, index + insColIndex)
                    targetCell.Text = MDL_F36_001.m_kikanList(index).dateYmd.ToString("dd")
                    .ColumnHeader.Cells(2, index + insColIndex).Text = MDL_F36_001.m_kikanList(index).Youbi

                    ' The weekday text is compared with the Japanese characters for Sunday and
                    ' Saturday. Those columns get red or blue weekday text and are recorded for
                    ' Set_YoubiKeisen.
                    Select Case MDL_F36_001.m_kikanList(index).Youbi
                        Case "日"
                            .ColumnHeader.Cells(2, index + insColIndex).ForeColor = Color.Red
                        Case "土"
                            .ColumnHeader.Cells(2, index + insColIndex).ForeColor = Color.Blue
                    End Select

                    If MDL_F36_001.m_kikanList(index).Youbi = "日" Then
                        m_sunCol.Add(index + insColIndex)
                    ElseIf MDL_F36_001.m_kikanList(index).Youbi = "土" Then
                        m_satCol.Add(index + insColIndex)
                    End If

                Next
            End With
            spd = Nothing

            intRtn = 0
            Exit Try
        Catch ex As Exception
            Dim st As New StackFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            If strErr <> "" Then MessageBox.Show(strErr, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

        Return intRtn

    End Function

    ''' <summary>
    ''' Draws a red left border down every Sunday column and a blue one down every Saturday column,
    ''' across all data rows. With the default -1 every weekend column is drawn. With a column index
    ''' only that column is drawn, and only if it is a weekend.
    ''' </summary>
    Private Function Set_YoubiKeisen(Optional PI_ColIdx As Integer = -1) As Integer
        Dim strErr As String = ""
        Dim intRtn As Integer = -255

        Try

            With spd1.ActiveSheet
                For index As Integer = 0 To m_sunCol.Count - 1
                    If PI_ColIdx = -1 OrElse PI_ColIdx = m_sunCol(index) Then
                        '日曜列設定
                        Dim cellRange As New FarPoint.Win.Spread.Model.CellRange(0, m_sunCol(index), .RowCount, 1)
                        Dim leftBorderFrame As New FarPoint.Win.ComplexBorderSide(CType(1, FarPoint.Win.ComplexBorderSideStyle), Color.Red)
                        .SetOutlineBorder(cellRange, New FarPoint.Win.ComplexBorder(leftBorderFrame, Nothing, Nothing, Nothing))
                    End If
                Next
                '土曜列設定
                For index As Integer = 0 To m_satCol.Count - 1
                    If PI_ColIdx = -1 OrElse PI_ColIdx = m_satCol(index) Then
                        Dim cellRange2 As New FarPoint.Win.Spread.Model.CellRange(0, m_satCol(index), .RowCount, 1)
                        Dim leftBorderFrame2 As New FarPoint.Win.ComplexBorderSide(CType(1, FarPoint.Win.ComplexBorderSideStyle), Color.Blue)
                        .SetOutlineBorder(cellRange2, New FarPoint.Win.ComplexBorder(leftBorderFrame2, Nothing, Nothing, Nothing))
                    End If
                Next

            End With


            intRtn = 0
            Exit Try
        Catch ex As Exception
            Dim st As New StackFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            If strErr <> "" Then MessageBox.Show(strErr, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

        Return intRtn

    End Function
#End Region


#Region "F5更新"
    ''' <summary>
    ''' Refreshes common settings, checks, logs, then starts bgWorkerKousin with the form disabled.
    ''' </summary>
    Protected Overrides Sub SubF5Syori()
        Dim strErr As String = ""
        Dim bCancel As Boolean = False

        Try
            FK01.FK01_GetUnyoInfoComm(strErr)

            If Me.FncErrCheck_Kousin() < 0 Then Exit Sub

            FK01.FK01_WriteOpeLog("更新", _
                                  "得意先コード: " & Me.txtTokskCd.Text.Trim & _
                                  ", 現場コード: " & Me.txtGenbaCd.Text.Trim & _
                                  ", 表示期間: " & Me.txtKikanFr.Text.Trim & "～" & Me.txtKikanTo.Text.Trim)
            lblSetumei.Text = ""

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()
            ' bCancel is set just before the worker starts so Finally leaves the form disabled;
            ' bgWorkerKousin_RunWorkerCompleted re-enables it.
            bCancel = True

            bgWorkerKousin.RunWorkerAsync()

        Catch ex As Exception
            Dim st As New StackFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            If strErr <> "" Then MessageBox.Show(strErr, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If Not bCancel Then
                Me.Enabled = True
                Me.Cursor = Cursors.Default
                Ani_ProgressRev1.EndDsp()
            End If
        End Try

    End Sub
#End Region

#Region "F6取消"
    ''' <summary>
    ''' Asks for confirmation only when F5 is enabled, with Yes as the default. It empties the grid
    ''' and returns to Init without saving.
    ''' </summary>
    Protected Overrides Sub SubF6Syori()
        Dim strErr As String = ""

        Try

            If btnF5.Enabled Then
                If MessageBox.Show("表示内容を破棄してよろしいですか？", C_XLS_SHEET_NM, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
            End If

            '貸出中データクリア
            spd1.ActiveSheet.RowCount = 0


            lblSetumei.Text = ""

            SubChangeMode(MyMode.Init)


        Catch ex As Exception
            Dim st As New StackFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
            If strErr <> "" Then MessageBox.Show(strErr, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub
#End Region

#Region "F8（未使用）"
    ''' <summary>
    ''' The body is empty, so F8 does nothing on this form; F9 to F11 below are the same.
    ''' </summary>
    Protected Overrides Sub SubF8Syori()
        '無処理
    End Sub
#End Region

#Region "F9（未使用）"
    Protected Overrides Sub SubF9Syori()
        '無処理
    End Sub
#End Region

#Region "F10（未使用）"
    Protected Overrides Sub SubF10Syori()
        '無処理
    End Sub
#End Region

#Region "F11（未使用）"
    Protected Overrides Sub SubF11Syori()
        '無処理
    End Sub
#End Region

#Region "F5更新1"
    ''' <summary>
    ''' Returns 0 unless an exception occurs. SubF5Syori stops on a negative result.
    ''' </summary>
    Private Function FncErrCheck_Kousin() As Integer
        Dim strErr As String = ""
        Dim intRtn As Integer = -255
        Try


            intRtn = 0
            Exit Try
        Catch ex As Exception
            Dim st As New StackFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
        Return intRtn

    End Function

    ''' <summary>
    ''' For each sheet row, which matches the m_dtSyukka row at the same index, it copies the change
    ''' flag into HENK0_FL and rebuilds OFF_YMD. The order is: stored off-days before KikanFr, then
    ''' every day column whose cell has an image, then stored off-days after KikanTo. Each day is
    ''' followed by a space. For example, stored days D1 (before), D2 (inside) and D3 (after), with
    ''' D2 cleared and D4 marked in the grid, give "D1 D4 D3 ". It then passes the table to
    ''' FncKousinSyukka.
    ''' </summary>
    Private Function KousinJyuSyukka() As Integer

        Dim strErr As String = ""
        Dim intRtn As Integer = -255

        Try

            With spd1.ActiveSheet

                For indexRow As Integer = 0 To .RowCount - 1
                    MDL_F36_001.m_dtSyukka.Rows(indexRow)("HENK0_FL") = .Cells(indexRow, CInt(enmCol.HenkoFl)).Value

                    Dim offYmdTxt As String = ""
                    '休止期間より前の休止日
                    Dim offYmdRows1 As DataRow() = m_dtOffYmd.Select("SYUKKA_DATA_NO = " & CStr(MDL_F36_001.m_dtSyukka.Rows(indexRow)("SYUKKA_DATA_NO")) & " AND " & _
                                                                     "OFF_YMD < '" & m_Joken.KikanFr & "'", "OFF_YMD ASC ")
                    For index As Integer = 0 To offYmdRows1.Length - 1
                        Dim offYmd As String = CType(offYmdRows1(index)("OFF_YMD"), String).Trim
                        If offYmd <> "" Then
                            offYmdTxt &= offYmd & " "
                        End If
                    Next

                    '休止期間内の休止日
                    For indexKikan As Integer = 0 To m_kikanList.Count - 1
                        Dim colIndex As Integer = CInt(enmCol.ListEnd) + indexKikan

                        ' The period cells are text cells, and only the two SELECTED styles supply
                        ' an image, so a non-null BackgroundImage means the day is off.
                        If CType(CType(.Cells(indexRow, colIndex).CellType, FarPoint.Win.Spread.CellType.TextCellType), FarPoint.Win.Spread.CellType.EditBaseCellType).BackgroundImage IsNot Nothing Then
                            offYmdTxt &= m_kikanList(indexKikan).Ymd & " "
                        End If
                    Next

                    '休止期間より後の休止日
                    Dim offYmdRows2 As DataRow() = m_dtOffYmd.Select("SYUKKA_DATA_NO = " & CStr(MDL_F36_001.m_dtSyukka.Rows(indexRow)("SYUKKA_DATA_NO")) & " AND " & _
                                                                     "OFF_YMD > '" & m_Joken.KikanTo & "'", "OFF_YMD ASC ")
                    For index As Integer = 0 To offYmdRows2.Length - 1
                        Dim offYmd As String = CType(offYmdRows2(index)("OFF_YMD"), String).Trim
                        If offYmd <> "" Then
                            offYmdTxt &= offYmd & " "
                        End If
                    Next

                    MDL_F36_001.m_dtSyukka.Rows(indexRow)("OFF_YMD") = offYmdTxt
                Next

            End With

            If FncKousinSyukka(strErr) < 0 Then Exit Try

            intRtn = 0
            Exit Try
        Catch ex As Exception
            Dim st As New StackFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return intRtn

    End Function


#Region "処理①-2 集計出荷データ取得 WORK"

    ''' <summary>
    ''' データ取得貸出中情報取得制御　ProgBarはバックグラウンドで ”流しだけ” 行われる
    '''　```進捗状況にそった更新処理はuiスレッドとの競合を避ける為、```必ず【RunWorkerCompleted】内で処理すること
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub bgWorkerKousin_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgWorkerKousin.DoWork
        Dim strErr As String = ""

        Try
            e.Result = -255

            Dim result As Integer = -255

            result = KousinJyuSyukka()

            e.Result = result
            Exit Try
        Catch ex As Exception
            Dim st As New StackFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            If strErr <> "" Then MessageBox.Show(strErr, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub bgWorkerKousin_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bgWorkerKousin.ProgressChanged
        '無処理
    End Sub

    ''' <summary>
    ''' 貸出中情報取得完了処理 【バックグランドスレッド中にフォームデータに触れる事】
    ''' の様な行為は厳禁
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>フォームデータ変更の場合は必ず【RunWorkerCompleted】内で処理すること</remarks>
    Private Sub bgWorkerKousin_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorkerKousin.RunWorkerCompleted
        Dim strErr As String = ""

        Try
            If CInt(e.Result) = -255 Then
                FK01.FK01_FncToTopGamenEx(Me.Handle, strErr)

            Else
                spd1.ActiveSheet.RowCount = 0
                lblSetumei.Text = ""
                SubChangeMode(MyMode.Init)

            End If
        Catch ex As Exception
            Dim st As New StackFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()

            If strErr <> "" Then MessageBox.Show(strErr, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub
#End Region

#End Region

#Region "iniファイル関連処理"
    ''' <summary>
    ''' Returns 0 unless an exception occurs. It is called once from the constructor, after the
    ''' conditions are initialized.
    ''' </summary>
    Private Function ReadIni() As Integer
        Dim strErr As String = ""
        Dim intRtn As Integer = -255

        Try


            intRtn = 0
            Exit Try
        Catch ex As Exception
            Dim st As New StackFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            If strErr <> "" Then MessageBox.Show(strErr, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

        Return intRtn

    End Function

    ''' <summary>
    ''' Returns 0 unless an exception occurs. It is called from FormClosing after the window
    ''' geometry is written.
    ''' </summary>
    Private Function WriteIni() As Integer
        Dim strErr As String = ""
        Dim intRtn As Integer = -255

        Try

            intRtn = 0
            Exit Try
        Catch ex As Exception
            Dim st As New StackFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            If strErr <> "" Then MessageBox.Show(strErr, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

        Return intRtn

    End Function

#End Region


#Region "個別テキスト・コンボボックス操作関連処理"

    ''' <summary>
    ''' Moving to any cell refreshes the footer details for that row and the help text for that
    ''' column.
    ''' </summary>
    Private Sub spdMain_EnterCell(sender As Object, e As FarPoint.Win.Spread.EnterCellEventArgs) Handles spd1.EnterCell
        Call ShowSyosaiInfo(e.Row, e.Column)
        Call ShowSetumei(e.Row, e.Column)
    End Sub

    Private Sub ShowSyosaiInfo(PI_row As Integer, PI_col As Integer)
        Dim strErr As String = ""

        Try
            If PI_row >= MDL_F36_001.m_dtSyukka.Rows.Count Then Exit Sub

            With MDL_F36_001.m_dtSyukka.Rows(PI_row)
                lblFt_HaitYmdTime.Text = Com06.Com06_DayFmt(CType(.Item("HAIT_YMD"), String).Trim) & " " & CType(.Item("HAIT_TIME"), String).Trim
                lblFt_StartYmd.Text = Com06.Com06_DayFmt(CType(.Item("START_YMD"), String).Trim)
                lblFt_EndYmd.Text = Com06.Com06_DayFmt(CType(.Item("END_YMD"), String).Trim)
                lblFt_HinSyuRm.Text = CType(.Item("HIN_SYU_RM"), String)
                lblFt_UriSur.Text = Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(CType(.Item("URI_SUR"), String), FK01.gKetaTANKA_SYOSU_DISP))
                lblFt_HenkZan.Text = Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(CType(.Item("HENK_ZAN"), String), FK01.gKetaTANKA_SYOSU_DISP))
                lblFt_JyuNo.Text = CType(.Item("JYU_NO"), String) & "-" & String.Format("{0:000}", CType(.Item("JYU_LINE_NO"), Integer))

                lblFt_JyuNo.Text = CType(.Item("JYU_NO"), String) & "-" & String.Format("{0:000}", CType(.Item("JYU_LINE_NO"), Integer))
                lblFt_TokskNm12.Text = CType(.Item("TOKSK_NM1"), String) & " " & CType(.Item("TOKSK_NM2"), String)
                lblFt_GenbaNm12.Text = CType(.Item("GENBA_NM1"), String) & " " & CType(.Item("GENBA_NM2"), String)

            End With

        Catch ex As Exception
            Dim st As New StackFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            If strErr <> "" Then MessageBox.Show(strErr, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Tooltips wrap at a width of 400 pixels.
    ''' </summary>
    Private Sub spdMain_TextTipFetch(sender As Object, e As FarPoint.Win.Spread.TextTipFetchEventArgs) Handles spd1.TextTipFetch

        '現場スプレッドTipタイトルテキストの折り返しを有効にする。
        e.WrapText = True

        '現場スプレッドTipタイトル幅を設定する。
        e.TipWidth = 400

    End Sub

    ''' <summary>
    ''' Compares as yyyyMMdd text: when To is earlier than From, or blank (a blank sorts lowest), To
    ''' is set equal to From.
    ''' </summary>
    Private Sub txtKikanFr_Validated(sender As Object, e As EventArgs) Handles txtKikanFr.Validated
        If Trim(txtKikanTo.Text) < Trim(txtKikanFr.Text) Then
            txtKikanTo.Text = txtKikanFr.Text
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' The normal dropdown is cancelled and replaced by the F4 key path, so the order lookup dialog
    ''' opens instead.
    ''' </summary>
    Private Sub txtJyuNo_DropDownOpening(sender As Object, e As GrapeCity.Win.Editors.DropDownOpeningEventArgs) Handles txtJyuNo.DropDownOpening
        e.Cancel = True
        Call txtJyuNo_KeyDown(sender, New KeyEventArgs(Keys.F4))
    End Sub

    ''' <summary>
    ''' Space or F4 closes any earlier lookup, opens the order lookup, and on a 0 result puts the
    ''' first chosen order number into the sender. Read-only boxes do nothing.
    ''' </summary>
    Private Sub txtJyuNo_KeyDown(sender As Object, e As KeyEventArgs) Handles txtJyuNo.KeyDown
        Dim strErr As String = ""
        Try
            If DirectCast(sender, Ctl_GcColorText).ReadOnly Then Exit Try

            Dim rtnSansyo As New List(Of FK03Jyu.gtypFK03Jyu)
            Dim intRtn As Integer

            Select Case e.KeyCode
                Case Keys.Space, Keys.F4
                    e.Handled = True

                    Call FK03Jyu.EndSansyo()

                    intRtn = FK03Jyu.ShowSansyo(Me, rtnSansyo, FK03Jyu.genmFK03InitialCond_SyukkaFl.Any, False, False, FK03Jyu.genmFK03JyuInitialCond_LogData.OutOfUse)
                    If intRtn = 0 Then
                        DirectCast(sender, Ctl_GcColorText).Text = rtnSansyo(0).JYU_NO
                    End If
            End Select

            Exit Try
        Catch ex As Exception
            Dim st As New StackFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Trims the number, then right-aligns it to width 9, so 12345 becomes four spaces followed by
    ''' 12345. A blank box becomes nine spaces, and text longer than 9 characters stays as it is.
    ''' </summary>
    Private Sub txtJyuNoFr_Validated(sender As Object, e As EventArgs) Handles txtJyuNo.Validated
        'gcmlblかバグ対応 空テキスト設定時
        txtJyuNo.Text = Trim(txtJyuNo.Text)
        txtJyuNo.Text = String.Format("{0, " & CStr(9) & "}", txtJyuNo.Text)

    End Sub

#End Region


#Region "セルクリック"
    ''' <summary>
    ''' Only day columns react. A click on a data cell toggles that day between marked (image) and
    ''' centered, unless the cell is LightGray. Each changed row gets HenkoFl 1, the column's
    ''' weekend border is redrawn, and the mode becomes KakuteiChangeed. The mode changes even when
    ''' a gray cell blocked the change.
    ''' </summary>
    Private Sub spd1_CellClick(sender As Object, e As FarPoint.Win.Spread.CellClickEventArgs) Handles spd1.CellClick
        Dim strErr As String = ""

        Try
            If e.Column < CInt(enmCol.ListEnd) Then Exit Sub

            If e.ColumnHeader = True Then
                ' Header row 0 is the merged month row and is ignored. A click on the day or
                ' weekday row acts on the whole column, and the direction comes from data row 0:
                ' if it is unmarked, every editable row is marked, otherwise every editable row is
                ' cleared.
                If e.Row <> 0 Then

                    If CType(CType(spd1.ActiveSheet.Cells(0, e.Column).CellType, FarPoint.Win.Spread.CellType.TextCellType), FarPoint.Win.Spread.CellType.EditBaseCellType).BackgroundImage Is Nothing Then
                        For rowIndex As Integer = 0 To spd1_Sheet1.RowCount - 1
                            Dim targetCell As FarPoint.Win.Spread.Cell = spd1.ActiveSheet.Cells(rowIndex, e.Column)
                            If targetCell.BackColor <> System.Drawing.Color.LightGray Then
                                targetCell.StyleName = C_STYLENAME_SELECTED
                                ' HenkoFl is set to 1 whether the day was marked or cleared, and
                                ' nothing sets it back to 0 until the next search.
                                spd1.ActiveSheet.Cells(rowIndex, CInt(enmCol.HenkoFl)).Value = 1

                            End If
                            targetCell = Nothing
                        Next
                    Else
                        For rowIndex As Integer = 0 To spd1_Sheet1.RowCount - 1
                            Dim targetCell As FarPoint.Win.Spread.Cell = spd1.ActiveSheet.Cells(rowIndex, e.Column)
                            If targetCell.BackColor <> System.Drawing.Color.LightGray Then
                                targetCell.StyleName = C_STYLENAME_TEXT_CENTER
                                spd1.ActiveSheet.Cells(rowIndex, CInt(enmCol.HenkoFl)).Value = 1
                            End If
                            targetCell = Nothing
                        Next
                    End If
                End If


            Else
                Dim targetCell As FarPoint.Win.Spread.Cell = spd1.ActiveSheet.Cells(e.Row, e.Column)
                If CType(CType(targetCell.CellType, FarPoint.Win.Spread.CellType.TextCellType), FarPoint.Win.Spread.CellType.EditBaseCellType).BackgroundImage Is Nothing Then
                    If targetCell.BackColor <> System.Drawing.Color.LightGray Then
                        targetCell.StyleName = C_STYLENAME_SELECTED
                        spd1.ActiveSheet.Cells(e.Row, CInt(enmCol.HenkoFl)).Value = 1
                    End If
                Else
                    If targetCell.BackColor <> System.Drawing.Color.LightGray Then
                        targetCell.StyleName = C_STYLENAME_TEXT_CENTER
                        spd1.ActiveSheet.Cells(e.Row, CInt(enmCol.HenkoFl)).Value = 1
                    End If
                End If
                targetCell = Nothing
            End If

            Call Set_YoubiKeisen(e.Column)


            SubChangeMode(MyMode.KakuteiChangeed)

            Exit Try
        Catch ex As Exception
            Dim st As New StackFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Space acts like a left click on the active cell. The header flag is false, so it always
    ''' toggles a single data cell.
    ''' </summary>
    Private Sub spd1_KeyDown(sender As Object, e As KeyEventArgs) Handles spd1.KeyDown
        If e.KeyCode = Keys.Space Then
            e.Handled = True
            Call spd1_CellClick(spd1, New FarPoint.Win.Spread.CellClickEventArgs(Nothing, spd1_Sheet1.ActiveRowIndex, spd1_Sheet1.ActiveColumnIndex, 0, 0, MouseButtons.Left, False, False))

        End If

    End Sub

#End Region

End Class
