' Builds the main menu window and launches the separate program executables it lists. On load it
' reads the operating options, loads the program table into m_dsPg through SetSyoriBtn, and then
' walks every tab page and report menu item to set visibility and enablement from each control's
' program ID. A click on any launcher reads that ID from Tag, looks up its row, and either brings
' an already shown screen or process to the front or starts FkHb_<ID>.exe after registering the ID
' against double launch. The constructor captures the panel widths before Load collapses the
' panels, and the panel toggle and notice loader later widen the form by those saved amounts.
Imports System.IO

Partial Public Class frmSysMenu
    Inherits System.Windows.Forms.Form

    'パネルの幅

    Private m_sirPgID As New List(Of String) From {"D21", "D31", "D81", "DL21", "LS01", "LS03", "LS04", "LS10", "LS21", "LS30", "LS31", "M34", "M55", "DR21", "DR31", "DR81"}

    ''' <summary>
    ''' Program IDs hidden by SetSyoriBtn_Saiki when the unpaid option (gunyMIHARAI_OPTION) is
    ''' Nashi.
    ''' </summary>
    Private m_mihaPgID As New List(Of String) From {"LS33", "LS34", "F51"}

    ''' <summary>
    ''' Program IDs hidden when the FB automatic withdrawal option is Nashi.
    ''' </summary>
    Private m_fbHikiNyuOpPgID As New List(Of String) From {"D73", "F52"}

    ''' <summary>
    ''' Program IDs hidden when the B2B option is Nashi.
    ''' </summary>
    Private m_btobOpPgID As New List(Of String) From {"F90", "F91"}

    Private m_fbWebReportOpPgID As New List(Of String) From {"F92", "F93"}

    ''' <summary>
    ''' Saves the designer widths of the document and info panels. Load then collapses both panels
    ''' to width 0, and btnUriDoc_Click and TsutiKousin restore them to these saved widths.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' Must run after InitializeComponent so that the designer width is read. After Load these
        ' panels are 0 wide, so reading them there would save 0.
        C_npnlDocWidth = pnlDoc.Width
        C_npnlInfoWidth = pnlInfo.Width
    End Sub

    ''' <summary>
    ''' フォームロード処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub frmSysMenu_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' One message variable is shared by every step. Any step that fails and exits leaves its
        ' text here, and Finally shows it in a single dialog.
        Dim strErrMsg As String = ""
        Try

            '---------------------------------------------------------------------------------------
            'ユーザー情報取得(初期画面の所採用)
            If FK01_GetUnyoInfoComm(strErrMsg) < 0 Then Exit Sub
            '会計ソフト採用区分を見てボタン表示/非表示
            If gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.NONE Then
                ' The accounting menu button is hidden only when no accounting software is
                ' selected.
                btnMenuKai.Visible = False
            End If

            '支払・振込採用区分を見てボタン表示/非表示
            If gunyOPTION_SIR_KANRI = FKDef.genmKyokaKbn.Nashi Then
                ' The supplier/payment menu button is hidden when that option is Nashi.
                btnMenuSir.Visible = False
            End If

            '----------------------------------------------------------------------------------------

            '----------------------------------------------------------------------------------------
            '処理ボタン用権限取得(M23)----------------------------------------------------------------
            If SetSyoriBtn(strErrMsg) < 0 Then  '処理ボタン用権限取得(M23)
                ' SetSyoriBtn fills m_dsPg through ReadC12_PROGRAM, which btnSyori_Click looks up
                ' later. It also resets strErrMsg, so after success the message is empty again.
                Exit Sub
            End If

            '--帳票用権限取得(M23)----------------------------------------------------------------
            If SetSyoriToolStrip(帳票ToolStripMenuItem) < 0 Then  '帳票用権限取得(M23)
                ' This step receives no error string, so a negative return ends the load with
                ' whatever strErrMsg already holds.
                Exit Sub
            End If

            'その他ToolStripの処理
            If SetSyoriToolStrip_other(その他SToolStripMenuItem) < 0 Then  'その他用権限取得(M23)
                ' Same rule as the report menu: a negative result stops the rest of the load.
                Exit Sub
            End If

            '----ログイン初期処理
            If Login_InitButton(strErrMsg) < 0 Then Exit Sub

            '-----入力ボタン用権限取得完了後、採用区分に合わせた処理------------------------------------
            '-----プログラムによって、画面に表示されないものがある

            'タブコントロールの全体表示
            Me.Height = Me.Height - (tabMenu.Size.Height - tabMenu.TabPages(0).Size.Height)

            'メニューパネル以外の非表示、及びサイズ調整（必要なサイズにしておく）
            pnlDoc.Width = 0
            ' Both side panels start hidden at width 0. The form width is then taken from Panel1
            ' alone, and TsutiKousin adds the info panel width only when a notice is shown.
            pnlDoc.Visible = False
            pnlInfo.Width = 0
            pnlInfo.Visible = False

            'メニューのサイズをメニューパネルに合わせて大きさを調整
            Me.Width = Panel1.Width + 15
            ' メニュー画面用のアイコンをセット
            Dim setIconPath As String = ""
            ' Builds the icon path under gstrImgDirNm. The icon is replaced only when
            ' Com05_CheckFileExist returns 0; otherwise the form keeps its current icon.
            Call Com05_PathBuild(gstrImgDirNm, "local_MenuLogo.ico", setIconPath)
            If Com05_CheckFileExist(setIconPath, False) = 0 Then
                Me.Icon = New Icon(setIconPath)
                Me.Refresh()
            End If

            ' The window title puts the global caption after the fixed menu name.
            Me.Text = "ふくろう建機 メインメニュー    " & gstrFormCaption

            ' Empties the notice panel before TsutiKousin adds labels starting at offset (4, 8).
            pnlInfoMain.Controls.Clear()

            btnMenuRen.BackColor = Color.FromArgb(40, 74, 102)
            SetTitleColor_FromIni(Label2)

            '----最後に入力関連をビジブルにしておく----------------------------------------------------
            If gcnnMain.m_DBServerFl = Com01Def.genmDBServerFl.Cloud Then
                ' The status bar text is built in three parts: machine name with connection type
                ' (Cloud, Self, or LAN for any other value), then login code and name, then the
                ' version check file name.
                stlblTanmatu.Text = "ﾛｰｶﾙﾏｼｰﾝ名 : " & gstrTanmatuName & "  /Connection : SQL Azure"
            ElseIf gcnnMain.m_DBServerFl = Com01Def.genmDBServerFl.Self Then
                stlblTanmatu.Text = "ﾛｰｶﾙﾏｼｰﾝ名 : " & gstrTanmatuName & "  /Connection : SQL Azure(Self)"
            Else
                stlblTanmatu.Text = "ﾛｰｶﾙﾏｼｰﾝ名 : " & gstrTanmatuName & "  /Connection : LAN"
            End If
            stlblTanmatu.Text = stlblTanmatu.Text & "  /ﾛｸﾞｲﾝ ： " & gstrInpMan & " " & m_InpManNm
            ' Only ".txt" is removed from the name, so "abc.txt" is shown as "abc".
            stlblTanmatu.Text = stlblTanmatu.Text & "  / " & m_VerChkFileNm.Replace(".txt", "")
            'Azureデモの場合
            'SELFSQLと分ける
            If gcnnMain.m_DBServerFl = Com01Def.genmDBServerFl.Cloud And (gcnnMain.DatabaseNm.IndexOf("Demo") = 0 Or gcnnMain.DatabaseNm.IndexOf("demo") = 0) Then
                ' IndexOf = 0 means the database name starts with "Demo" or "demo". The test is
                ' case-sensitive, so "DEMO" does not match, and it applies to Cloud connections
                ' only, not Self.
                lblCloudMsg.Visible = True
            Else
                lblCloudMsg.Visible = False
            End If
            'SELFSQLの場合、ユーザIDを表示
            If gcnnMain.m_DBServerFl = Com01Def.genmDBServerFl.Self Then
                ' The user ID label is shown only for Self connections and is hidden for every
                ' other kind.
                lblSelfUserID.Text = "ユーザID: " & m_selfUserId
                lblSelfUserID.Visible = True
            Else
                lblSelfUserID.Visible = False

            End If
            ' Stores the full path of FkHb_C01.exe under gstrExeDirNm in m_exePath__InsKaisya.
            Call Com05_PathBuild(gstrExeDirNm, "FkHb_C01.exe", m_exePath__InsKaisya)
            ' Runs last, after the form width has been set from Panel1, so any widening it does is
            ' added to that base width.
            TsutiKousin()

        Catch ex As Exception
            Dim st As New StackTrace(0)
            ' Frame 0 of a StackTrace created here names the method that is running now (this
            ' handler), not necessarily the place the exception was thrown. The same pattern is
            ' used in every method of this form.
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                ' Shown both for caught exceptions and for messages left by steps that failed and
                ' exited.
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' ログイン初期処理メソッド
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    Private Function Login_InitButton(ByRef PO_ErrMsg As String) As Integer
        ' Stays at -255 unless every step completes. An early exit or an exception therefore
        ' returns -255 with PO_ErrMsg set.
        Login_InitButton = -255
        Try
            PO_ErrMsg = ""

            'Web報告連携オプション採用判定
            ToolStripMenuItem_OP_WebReport.Visible = gunyWEB_REPORT_OPTION = FKDef.genmWebReportOption.Ari

            'オプションメニュー表示
            If gunyWEB_REPORT_OPTION = FKDef.genmWebReportOption.Ari Then
                オプションToolStripMenuItem.Visible = True
            Else
                オプションToolStripMenuItem.Visible = False
            End If

            '処理ボタン用権限取得(M23)
            If SetSyoriToolStrip(オプションToolStripMenuItem) < 0 Then  '帳票用権限取得(M23)
                ' Visibility of the option menu is decided first, then its items go through the
                ' same permission pass as the report menu. A negative result leaves the return
                ' value at -255.
                Exit Function
            End If


            ' Zero tells Load that the login setup succeeded.
            Login_InitButton = 0

        Catch ex As Exception
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        End Try
    End Function

    ' 処理ボタン用の権限取得
    Private Function SetSyoriBtn(ByRef PO_ErrMsg As String) As Integer
        Dim processTab As TabPage = Nothing
        ' Stays at -255 unless the program table loads and every pass completes without an
        ' exception.
        SetSyoriBtn = -255
        Try
            PO_ErrMsg = ""

            'M12読込
            If ReadC12_PROGRAM(PO_ErrMsg) < 0 Then
                ' A failed read exits with ReadC12_PROGRAM's message. Every later Rows.Find
                ' depends on m_dsPg loaded here, and DataRowCollection.Find needs the table to
                ' have a primary key.
                Exit Function
            End If

            '------------------------------------------
            '各タブ内の処理ボタンをチェック
            '------------------------------------------
            For ii As Integer = 0 To tabMenu.TabPages.Count - 1                 'TabPage数繰り返し
                ' Each tab page is walked recursively. The return value is not checked, so one
                ' page that fails does not stop the loop.
                processTab = tabMenu.TabPages(ii)                           '各TabPageから検索処理
                Call SetSyoriBtn_Saiki(processTab, PO_ErrMsg)               'TabPage内のコントロールでボタンを探す
            Next
            '------------------------------------------
            '帳票タブ内の処理ボタンをチェック
            '------------------------------------------
            For ii As Integer = 0 To TabTyouhyou.TabPages.Count - 1                 'TabPage数繰り返し
                ' The report tab control is walked in the same way as the main tab control.
                processTab = TabTyouhyou.TabPages(ii)                           '各TabPageから検索処理
                Call SetSyoriBtn_Saiki(processTab, PO_ErrMsg)               'TabPage内のコントロールでボタンを探す
            Next

            'メニューのドロップダウンの処理ボタンを処理する
            For ii As Integer = 0 To 帳票ToolStripMenuItem.DropDownItems.Count - 1
                ' Each first-level report menu item is converted to ToolStripMenuItem. A separator
                ' or other item type at this level would throw and end in the Catch with -255.
                Dim item As ToolStripMenuItem = 帳票ToolStripMenuItem.DropDownItems(ii)
                ' Menu items are not Controls, so they cannot be walked directly. Each
                ' second-level item's Tag and Text are copied onto a throwaway Control that sits
                ' alone in this panel, and that panel is walked.
                Dim panel As New Panel
                For jj As Integer = 0 To item.DropDownItems.Count - 1
                    ' Clearing before each item keeps exactly one proxy in the panel, so the walk
                    ' judges only the current item.
                    panel.Controls.Clear()
                    Dim ctrl As New Control
                    ctrl.Tag = item.DropDownItems(jj).Tag
                    ctrl.Text = item.DropDownItems(jj).Text

                    panel.Controls.Add(ctrl)
                    Call SetSyoriBtn_Saiki(panel, PO_ErrMsg)               'TabPage内のコントロールでボタンを探す

                    ' Only Tag (possibly rewritten to the accounting software's ID) and Enabled
                    ' are copied back. The proxy's Visible result is not copied, so only the
                    ' Enabled outcome reaches the menu item.
                    item.DropDownItems(jj).Tag = ctrl.Tag
                    item.DropDownItems(jj).Enabled = ctrl.Enabled
                Next
            Next

            '------------------------------------------
            'ボタン以外の処理
            '------------------------------------------
            Dim drPg = m_dsPg.Tables(0).Rows.Find("C16")    '操作履歴表示
            ' Row C16 controls the operation log menu. With no row the menu is hidden. With a row,
            ' the same permission rule as for buttons applies, except that here the login-level
            ' value sets Enabled, whereas SetSyoriBtn_Saiki uses it to set Visible.
            If drPg IsNot Nothing Then
                menuItemOpelog.Visible = True
                ' Login "9999" gets the menu enabled whatever the permission values say.
                If gstrInpMan = "9999" Then
                    menuItemOpelog.Enabled = True
                Else
                    ' A KYOKA_KBN_Login value of -1 means the general KYOKA_KBN decides instead.
                    If CInt(drPg("KYOKA_KBN_Login")) = -1 Then
                        menuItemOpelog.Enabled = FK01_Kengen_CanUse(drPg("KYOKA_KBN"))
                    Else
                        menuItemOpelog.Enabled = FK01_Kengen_CanUse(drPg("KYOKA_KBN_Login"))
                    End If
                End If
            Else
                menuItemOpelog.Visible = False
            End If

            ' Zero is returned only after both tab walks, the menu pass and the log menu setting
            ' have finished.
            SetSyoriBtn = 0

        Catch ex As Exception
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        End Try
    End Function

    ''' <summary>
    ''' Walks a container's children recursively. Panel and GroupBox recurse; every other control
    ''' counts as a launcher whose Tag is a program ID. The ID is remapped or replaced by the option
    ''' rules, then looked up in m_dsPg: a missing row hides the control, and a found row sets
    ''' Visible or Enabled from the permission columns.
    ''' </summary>
    Private Function SetSyoriBtn_Saiki(ByRef PI_conteiner As Control, ByRef PO_ErrMsg As String) As Integer
        Dim CT As Control
        Dim strID As String
        Dim drPg As DataRow
        ' Returns -255 only when an exception stops this level; nested calls' results are not
        ' checked.
        SetSyoriBtn_Saiki = -255
        Try

            ' Reset on every call, including nested ones, so a message set by an earlier nested
            ' call is cleared when the next nested call starts.
            PO_ErrMsg = ""
            'ボタン等があればM12から権限をチェック
            For ii As Integer = 0 To PI_conteiner.Controls.Count - 1   'タブ内のコントロールでループ
                ' Types derived from Panel, such as FlowLayoutPanel and TableLayoutPanel, also
                ' recurse. Any other container is treated as a single launcher and is not searched
                ' inside.
                If TypeOf (PI_conteiner.Controls(ii)) Is Panel OrElse TypeOf (PI_conteiner.Controls(ii)) Is GroupBox Then  'パネルは再帰処理
                    Call SetSyoriBtn_Saiki(PI_conteiner.Controls(ii), PO_ErrMsg)
                Else

                    CT = PI_conteiner.Controls(ii)                              'ボタンのプログラムIDを取得
                    ' Any non-container control, labels included, goes through the rules below. A
                    ' control whose Tag has no row in the table is hidden.
                    strID = CT.Tag                                              '
                    '2021/11/12　会社情報処理の場合会計ソフトを選択しないと権限がなくなる仕様のため、設定
                    If (strID = C_PGID_YAYOI_SETTEI Or strID = C_PGID_DAIJIN_SETTEI Or strID = C_PGID_BUGYO_I_SETTEI) Then
                        If gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Yayoi Then
                            strID = C_PGID_YAYOI_SETTEI
                            CT.Tag = strID
                        ElseIf gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Bugyo_i Then
                            strID = C_PGID_BUGYO_I_SETTEI
                            CT.Tag = strID
                        ElseIf gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Daijin Then
                            strID = C_PGID_DAIJIN_SETTEI
                            CT.Tag = strID
                        Else
                            ' With no matching software only the local ID is replaced, and Tag
                            ' keeps its value. The replacement ID is looked up like any other, so
                            ' without a table row the control is hidden.
                            strID = "99999999"
                        End If
                    End If

                    '2022/05/11　B0振込処理の場合会計ソフトを選択しないと権限がなくなる仕様のため、設定
                    If (strID = C_PGID_YAYOI_SAKUSEI Or strID = C_PGID_DAIJIN_SAKUSEI Or strID = C_PGID_BUGYO_I_SAKUSEI) Then
                        If gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Yayoi Then
                            strID = C_PGID_YAYOI_SAKUSEI
                            CT.Tag = strID
                        ElseIf gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Bugyo_i Then
                            strID = C_PGID_BUGYO_I_SAKUSEI
                            CT.Tag = strID
                        ElseIf gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Daijin Then
                            strID = C_PGID_DAIJIN_SAKUSEI
                            CT.Tag = strID
                        Else
                            strID = "99999999"
                        End If
                    End If

                    '未払オプション判定
                    If gunyMIHARAI_OPTION = FKDef.genmMiharaiOption.Nashi AndAlso m_mihaPgID.Contains(strID) Then
                        strID = "99999999"
                    End If

                    'B2Bオプション判定
                    If gunyBTOB_OPTION = FKDef.genmBtoBOption.Nashi AndAlso m_btobOpPgID.Contains(strID) Then
                        strID = "99999999"
                    End If

                    'DBBackup用の判定
                    If strID = C_PGID_DB_BACKUP Then
                        If gcnnMain.m_DBServerFl = Com01Def.genmDBServerFl.Cloud OrElse gcnnMain.m_DBServerFl = Com01Def.genmDBServerFl.Self Then
                            strID = "99999999"
                        End If
                    End If

                    '支払・入金採用区分を見てボタン表示/非表示
                    If gunyOPTION_SIR_KANRI <> FKDef.genmKyokaKbn.Ari AndAlso m_sirPgID.Contains(strID) Then
                        strID = "99999999"
                    End If

                    'FB自動引き落としの判定
                    If gunyFB_HIKI_NYUKIN_OPTION = FKDef.genmHikiNyuOption.Nashi AndAlso m_fbHikiNyuOpPgID.Contains(strID) Then
                        strID = "99999999"
                    End If

                    ' The lookup uses the final ID, after all remapping and option rules.
                    drPg = m_dsPg.Tables(0).Rows.Find(strID)                    'ボタンのプログラムIDを検索

                    If drPg IsNot Nothing Then
                        ' A found row first makes the control visible. The permission check below
                        ' may then disable it or hide it again.
                        CT.Visible = True
                        If gstrInpMan = "9999" Then
                            CT.Enabled = True
                        Else
                            ' When KYOKA_KBN_Login is -1, KYOKA_KBN decides Enabled and the
                            ' control stays visible. Otherwise the login value decides Visible,
                            ' and Enabled keeps its previous value.
                            If CInt(drPg("KYOKA_KBN_Login")) = -1 Then
                                CT.Enabled = FK01_Kengen_CanUse((drPg("KYOKA_KBN")))
                            Else
                                CT.Visible = FK01_Kengen_CanUse((drPg("KYOKA_KBN_Login")))
                            End If
                        End If
                    Else
                        ' No row, including an ID replaced by an option rule, hides the control.
                        CT.Visible = False
                    End If
                End If

            Next

            ' The four panel toggle buttons are made visible at the end of every call, nested and
            ' proxy calls included, so this undoes any hiding the loop applied to them.
            btnRenDoc.Visible = True
            btnSeqDoc.Visible = True
            btnSirDoc.Visible = True
            btnZaiDoc.Visible = True
            SetSyoriBtn_Saiki = 0

        Catch ex As Exception
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        End Try

    End Function


    ''' <summary>
    ''' 処理ボタン押下処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub btnSyori_Click(sender As Object, e As EventArgs) Handles btnD06.Click, Button62.Click, Button76.Click, Button77.Click, Button78.Click,
                                                                         Button79.Click, Button80.Click, Button84.Click, Button85.Click, Button86.Click,
                                                                         Button87.Click, Button95.Click, Button96.Click, Button97.Click, Button98.Click,
                                                                         Button107.Click, Button108.Click, Button1.Click, Button23.Click, Button19.Click,
                                                                         Button18.Click, Button17.Click, Button16.Click, Button35.Click, Button25.Click,
                                                                         Button49.Click, Button48.Click, Button45.Click, Button38.Click, Button75.Click,
                                                                         Button89.Click, Button83.Click, Button82.Click, Button81.Click, Button112.Click,
                                                                         Button111.Click, Button135.Click, Button157.Click, Button161.Click, Button166.Click,
                                                                         Button165.Click, LinkLabel30.Click, LinkLabel21.Click, LinkLabel24.Click, LinkLabel40.Click,
                                                                         LinkLabel41.Click, LinkLabel46.Click, LinkLabel47.Click, LinkLabel48.Click, LinkLabel50.Click,
                                                                         LinkLabel52.Click, LinkLabel6.Click, LinkLabel15.Click, LinkLabel14.Click, LinkLabel17.Click,
                                                                         LinkLabel54.Click, LinkLabel5.Click, LinkLabel9.Click, LinkLabel35.Click, LinkLabel37.Click,
                                                                         LinkLabel38.Click, LinkLabel53.Click, LinkLabel22.Click, LinkLabel23.Click, LinkLabel25.Click,
                                                                         LinkLabel26.Click, LinkLabel27.Click, LinkLabel28.Click, LinkLabel32.Click, LinkLabel31.Click,
                                                                         LinkLabel43.Click, LinkLabel42.Click, LinkLabel39.Click, LinkLabel4.Click, LinkLabel33.Click,
                                                                         LinkLabel8.Click, LinkLabel29.Click, LinkLabel44.Click, LinkLabel36.Click, Button8.Click,
                                                                         Button7.Click, Button9.Click, Button6.Click, Button2.Click, Button5.Click,
                                                                         Button3.Click, Button20.Click, Button15.Click, Button4.Click, Button14.Click,
                                                                         LinkLabel18.Click, LinkLabel51.Click, LinkLabel19.Click, LinkLabel49.Click, LinkLabel20.Click,
                                                                         Button26.Click, Button29.Click, Button28.Click, Button27.Click, Button22.Click,
                                                                         Button34.Click, Button36.Click, Button31.Click, Button32.Click, Button10.Click,
                                                                         Button24.Click, Button33.Click, Button39.Click, Button40.Click, Button41.Click,
                                                                         Button42.Click, Button43.Click, Button44.Click, Button47.Click, Button50.Click,
                                                                         Button51.Click, Button52.Click, Button53.Click, Button54.Click, ToolStrip_LG05.Click,
                                                                         ToolStrip_LG03.Click, ToolStrip_LG02.Click, ToolStrip_LG01.Click, ToolStrip_LG04.Click, ToolStrip_LG07.Click,
                                                                         ToolStrip_LU05.Click, ToolStrip_LG08.Click, ToolStrip_LZ15.Click, ToolStrip_LZ16.Click, ToolStrip_LG10.Click,
                                                                         ToolStrip_LG06.Click, ToolStrip_LU11.Click, ToolStrip_LU14.Click, ToolStrip_LU02.Click, ToolStrip_LU20.Click,
                                                                         ToolStrip_LU21.Click, Button13.Click, ToolStrip_LU03.Click, ToolStrip_LU06.Click, ToolStrip_LU01.Click,
                                                                         ToolStrip_LU19.Click, ToolStrip_LU30.Click, ToolStrip_LU31.Click, ToolStrip_LU53.Click, ToolStrip_LU52.Click,
                                                                         ToolStrip_LU22.Click, ToolStrip_LU41.Click, ToolStrip_LU42.Click, ToolStrip_LU61.Click, ToolStrip_LZ01.Click,
                                                                         ToolStrip_LZ11.Click, ToolStrip_LZ13.Click, ToolStrip_LZ12.Click, ToolStrip_LZ31.Click, ToolStrip_LS01.Click,
                                                                         ToolStrip_LS03.Click, ToolStrip_LS04.Click, ToolStrip_LS21.Click, ToolStrip_LS30.Click, ToolStrip_LS31.Click,
                                                                         ToolStrip_LS33.Click, ToolStrip_LS34.Click, ToolStrip_F51.Click, LinkLabel2.Click, ToolStrip_LZ03.Click,
                                                                         Button12.Click, Button21.Click, Button30.Click, Button37.Click, LinkLabel3.Click,
                                                                         LinkLabel10.Click, LinkLabel7.Click, Button46.Click, Button55.Click, ToolStrip_F92.Click,
                                                                         ToolStrip_F93.Click, Button11.Click
        Dim strErrMsg As String = ""
        Dim blnProcessFl As Boolean
        Dim strPgNm As String
        Dim strKisoFNm As String
        Dim strPgId As String
        Dim strKyogoPgId As String
        Dim strKyogoPgNm As String
        Dim rtInfo As IntPtr
        Dim Pgname As String
        Dim blnHyojiFl As Boolean
        Try
            'initial
            strErrMsg = ""                                             'エラーメッセージクリア
            ' blnProcessFl becomes True only once a process has started. Finally uses it to decide
            ' whether to re-enable the form and release the registered ID.
            blnProcessFl = False
            strKyogoPgId = ""
            strKyogoPgNm = ""
            ' Cleared so that Finally releases only an ID registered during this click.
            mstrPgid = ""

            'タッチパネル旧方式
            Me.Enabled = False
            ' The form is disabled with a wait cursor and animation while the launch runs. When a
            ' process starts they are left as they are and bgWorker is started; every other path
            ' resets them, either in the branches below or in Finally.
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()


            'PG実行用の引数の作成
            If sender.GetType().Name = "ToolStripMenuItem" Then
                ' Menu items are not Controls, so the sender's type name chooses the cast. Tag
                ' holds the program ID, possibly rewritten by SetSyoriBtn_Saiki.
                strPgId = CType(sender, ToolStripMenuItem).Tag
            Else
                strPgId = CType(sender, Control).Tag
            End If

            Dim drPg = m_dsPg.Tables(0).Rows.Find(strPgId)
            ' Exit Try goes to Finally, which shows this message and re-enables the form.
            If drPg Is Nothing Then
                strErrMsg = "クリックしたボタンのプログラム情報が見つかりません"
                Exit Try
            End If

            Pgname = Trim(drPg("PG_NM"))

            ' The executable name comes from the PG_ID column, so PG_ID "D21" gives
            ' "FkHb_D21.exe".
            strKisoFNm = "FkHb_" & CStr(drPg("PG_ID")) & ".exe"

            '抜ける前に自身が更新した倉庫に対し倉庫在庫を再計算する
            If FK01_Update_M57_TANPIN_SoukoNow_All(strErrMsg) < 0 Then
                ' A failed stock recalculation is only logged, and the launch goes on.
                FK01_WriteJikkoLog("単品マスタの現在倉庫更新に失敗しました（メインメニュー）")
            End If

            '表示中か？
            ' A failed check ends here and Finally shows its message.
            Dim intHyoji As Integer = FK01_FncCheckHyojiPG(strPgId, rtInfo, strErrMsg)
            If intHyoji < 0 Then Exit Try
            ' When the check reports the screen as shown, that window is brought to the front
            ' instead of launching again, the wait state is undone, and the handler ends.
            If intHyoji = FKDef.enmCheckPGstatus.ShoriYuko Then
                ' If bringing the window to the front fails, Finally shows the message and resets
                ' the form.
                If FK01_FncToTopGamen(rtInfo, strErrMsg) < 0 Then
                    Exit Try
                End If
                Me.Enabled = True
                Me.Cursor = Cursors.Default
                Ani_ProgressRev1.EndDsp()
                Exit Try
            End If
            '実行パス作成
            strPgNm = ""
            ' The full executable path is built under gstrExeDirNm. The process search below
            ' matches processes against it.
            Call Com05_PathBuild(gstrExeDirNm, strKisoFNm, strPgNm)

            '既に起動中のプロセスがあればアクティブにする
            Try
                ' Processes are found by name without ".exe". The full path is then compared so
                ' that a program of the same name started from another folder does not match.
                For Each p As Process In Process.GetProcessesByName(strKisoFNm.Replace(".exe", ""))
                    Dim processPath As String
                    Try
                        ' A module that cannot be read raises Win32Exception; the path is then
                        ' treated as empty and that process is skipped.
                        processPath = p.MainModule.FileName
                    Catch win32Ex As System.ComponentModel.Win32Exception
                        processPath = ""
                    End Try
                    ' The comparison is exact and case-sensitive.
                    If processPath = strPgNm Then
                        FK01_WriteJikkoLog("プロセスからアクティブにしました " & strPgNm)
                        ' Activates the running program by process ID. Exit Sub still passes
                        ' through Finally, which with blnProcessFl False repeats the same reset.
                        AppActivate(p.Id) ' アクティブ
                        Me.Enabled = True                       ' 有効
                        Me.Cursor = Cursors.Default
                        Ani_ProgressRev1.EndDsp()
                        Exit Sub
                    End If
                Next
            Catch ex As Exception
            End Try

            ' The arguments are separated by spaces: company code, login, terminal code and
            ' terminal name. A terminal name that contains spaces is split into more arguments by
            ' the usual Windows command-line parsing.
            Dim args As String = gstrKaiCd & " " & gstrInpMan & " " & gstrTanmatu & " " & gstrTanmatuName

            'AS01の場合インプッドマンを排除
            If gstrTanmatu <> "AS01" Then
                ' On terminals other than AS01 the ID is registered before launch. The check also
                ' reports a conflicting program, and whether that program is shown here or running
                ' elsewhere.
                Dim checkResult As Integer = FK01_FncEntry_PGID(strPgId, strKyogoPgId, strKyogoPgNm, strErrMsg, blnHyojiFl)
                If checkResult = FKDef.enmCheckPGstatus.Nashi Then
                    m_PGID_Set:
                    ' The ID is kept only after registration succeeds, so Finally can release it
                    ' if the launch fails.
                    mstrPgid = strPgId
                Else
                    ' A positive result builds a message naming the conflicting program.
                    ' blnHyojiFl chooses between "shown on this terminal" and "started on another
                    ' terminal".
                    If checkResult > 0 Then
                        If blnHyojiFl Then
                            strErrMsg = "『" & strKyogoPgNm & "』 が表示中のため、" & vbCrLf & "『" & Pgname & "』 を起動することはできません。"
                        Else
                            strErrMsg = "他の端末で 『" & strKyogoPgNm & "』 が起動されているため、" & vbCrLf & "この端末で 『" & Pgname & "』 を起動することはできません。"
                        End If
                    End If
                    ' Any result other than Nashi ends the launch. Non-positive results keep the
                    ' message the check left.
                    Exit Try    'エラーあり
                End If
            End If

            '起動
            Dim prcPg As Process = Process.Start(strPgNm, args)
            ' Process.Start can return Nothing without throwing. Start failures that throw go to
            ' the Catch.
            If (prcPg Is Nothing) Then
                strErrMsg = "プログラムの起動に失敗しました。" & vbCrLf & strErrMsg
                Exit Try
            Else
                ' Only this process object is disposed; the started program keeps running.
                prcPg.Dispose()
                blnProcessFl = True
                ' The form stays disabled while bgWorker runs, because Finally skips the reset
                ' when blnProcessFl is True.
                bgWorker.RunWorkerAsync()
            End If


            '終了処理
        Catch ex As Exception
            Dim st As New StackTrace(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' Releases the double-launch registration when an ID was registered but no process
            ' started.
            If blnProcessFl = False And Trim(mstrPgid) <> "" Then
                Call FK01_FncClear_PGID(mstrPgid, strErrMsg)                 '２重起動防止処理解除
            End If
            ' Skipped after a successful start, leaving the disabled state for bgWorker.
            If Not blnProcessFl Then
                Me.Enabled = True
                Me.Cursor = Cursors.Default
                Ani_ProgressRev1.EndDsp()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' 終了ボタン押下処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub btnEnd_Click(sender As Object, e As EventArgs) Handles btnEnd.Click
        ' Me.Close raises FormClosing, where the close can still be cancelled.
        Dim strErrMsg As String = ""
        Try
            '------------------------------------------------------------------
            Me.Close()
            '------------------------------------------------------------------
        Catch ex As Exception
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            'エラーメッセージ（詳細）作成
            Dim st As New StackTrace(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' フォームクロージング処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub frmSysMenu_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim strErrMsg As String = ""
        Dim ret As Integer
        Dim rtInfo As IntPtr
        Try
            ' The form is disabled during the check and re-enabled only if the close is cancelled
            ' or an exception occurs.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            '表示中か？
            ret = FK01_FncCheckHyojiPG("", rtInfo, strErrMsg)
            ' After a negative result the error is shown and the code goes on to the checks below.
            If ret < 0 Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

            ' While any screen is reported as shown, the user is told to close it, that screen is
            ' brought to the front, and the close is cancelled.
            If ret = FKDef.enmCheckPGstatus.ShoriYuko Then
                MessageBox.Show("表示中の画面があります。" & vbCrLf & "メインメニュー終了の前に終了してください。", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Returning here leaves e.Cancel unset, so the form goes on closing, and Finally
                ' shows the error.
                If FK01_FncToTopGamen(rtInfo, strErrMsg) < 0 Then
                    Exit Sub
                End If
                ' The result is replaced by Ima_syori_PG_NG, so the check below cancels the close.
                ret = FKDef.enmCheckPGstatus.Ima_syori_PG_NG '先頭に
            End If

            'ログ書き込み
            If ret = FKDef.enmCheckPGstatus.Ima_syori_PG_NG Then
                ' Cancelling re-enables the form so the menu stays usable.
                Me.Enabled = True
                Me.Cursor = Cursors.Default
                e.Cancel = True
                Exit Sub
            Else
                ' A normal close writes the end operation log and then runs OpeLog_Delete.
                FK01_WriteOpeLog("終了", "")
                OpeLog_Delete()
            End If

        Catch ex As Exception
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            'エラーメッセージ（詳細）作成
            Dim st As New StackTrace(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 下記の画像に表示されてる、「管理帳票　》」の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub btnUriDoc_Click(sender As Object, e As EventArgs) Handles btnRenDoc.Click, btnSeqDoc.Click, btnSirDoc.Click, btnZaiDoc.Click
        ' Double buffering reduces flicker while the form and the panel are resized. The styles
        ' are set again on every click.
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)

        ' All four buttons share one panel, so their texts are kept in step. A hidden panel (or
        ' width 0) means collapsed: a window system that cannot make a window 0 wide keeps its width.
        If Not pnlDoc.Visible OrElse pnlDoc.Width = 0 Then
            btnRenDoc.Text = "管理帳票　《"
            btnSeqDoc.Text = "管理帳票　《"
            btnSirDoc.Text = "管理帳票　《"
            btnZaiDoc.Text = "管理帳票　《"
            ' The saved width is restored and the form grows by the same amount; with a saved
            ' width of 200 and a form width of 500, the form becomes 700.
            pnlDoc.Width = C_npnlDocWidth
            Me.Width = Me.Width + C_npnlDocWidth
            pnlDoc.Visible = True

        Else
            btnRenDoc.Text = "管理帳票　》"
            btnSeqDoc.Text = "管理帳票　》"
            btnSirDoc.Text = "管理帳票　》"
            btnZaiDoc.Text = "管理帳票　》"
            ' Collapsing reverses this: the panel goes back to 0 and the form loses the same saved
            ' width.
            pnlDoc.Width = 0
            Me.Width = Me.Width - C_npnlDocWidth
            pnlDoc.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' リンクラベル　マウスponter乗っかり処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub LinkLabelMouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LinkLabel30.MouseHover, LinkLabel21.MouseHover, LinkLabel24.MouseHover,
                                                                                                LinkLabel40.MouseHover, LinkLabel41.MouseHover, LinkLabel46.MouseHover,
                                                                                                LinkLabel47.MouseHover, LinkLabel48.MouseHover, LinkLabel50.MouseHover,
                                                                                                LinkLabel52.MouseHover, LinkLabel6.MouseHover, LinkLabel15.MouseHover,
                                                                                                LinkLabel14.MouseHover, LinkLabel17.MouseHover, LinkLabel54.MouseHover,
                                                                                                LinkLabel5.MouseHover, LinkLabel9.MouseHover, LinkLabel35.MouseHover,
                                                                                                LinkLabel37.MouseHover, LinkLabel38.MouseHover, LinkLabel53.MouseHover,
                                                                                                LinkLabel22.MouseHover, LinkLabel23.MouseHover, LinkLabel25.MouseHover,
                                                                                                LinkLabel26.MouseHover, LinkLabel27.MouseHover, LinkLabel28.MouseHover,
                                                                                                LinkLabel32.MouseHover, LinkLabel31.MouseHover, LinkLabel43.MouseHover,
                                                                                                LinkLabel42.MouseHover, LinkLabel39.MouseHover, LinkLabel4.MouseHover,
                                                                                                LinkLabel33.MouseHover, LinkLabel8.MouseHover, LinkLabel29.MouseHover,
                                                                                                LinkLabel44.MouseHover, LinkLabel36.MouseHover, LinkLabel18.MouseHover,
                                                                                                LinkLabel51.MouseHover, LinkLabel19.MouseHover, LinkLabel49.MouseHover,
                                                                                                LinkLabel20.MouseHover, LinkLabel2.MouseHover, LinkLabel3.MouseHover,
                                                                                                LinkLabel10.MouseHover, LinkLabel7.MouseHover
        ' Hovering changes only the link colour; LabelMouseLeave restores MidnightBlue.
        CType(sender, LinkLabel).LinkColor = Color.FromArgb(209, 22, 112)
    End Sub

    ''' <summary>
    ''' リンクラベル　マウスponterが離れた処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub LabelMouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LinkLabel30.MouseLeave, LinkLabel21.MouseLeave, LinkLabel24.MouseLeave,
                                                                                                LinkLabel40.MouseLeave, LinkLabel41.MouseLeave, LinkLabel46.MouseLeave,
                                                                                                LinkLabel47.MouseLeave, LinkLabel48.MouseLeave, LinkLabel50.MouseLeave,
                                                                                                LinkLabel52.MouseLeave, LinkLabel6.MouseLeave, LinkLabel15.MouseLeave,
                                                                                                LinkLabel14.MouseLeave, LinkLabel17.MouseLeave, LinkLabel54.MouseLeave,
                                                                                                LinkLabel5.MouseLeave, LinkLabel9.MouseLeave, LinkLabel35.MouseLeave,
                                                                                                LinkLabel37.MouseLeave, LinkLabel38.MouseLeave, LinkLabel53.MouseLeave,
                                                                                                LinkLabel22.MouseLeave, LinkLabel23.MouseLeave, LinkLabel25.MouseLeave,
                                                                                                LinkLabel26.MouseLeave, LinkLabel27.MouseLeave, LinkLabel28.MouseLeave,
                                                                                                LinkLabel32.MouseLeave, LinkLabel31.MouseLeave, LinkLabel43.MouseLeave,
                                                                                                LinkLabel42.MouseLeave, LinkLabel39.MouseLeave, LinkLabel4.MouseLeave,
                                                                                                LinkLabel33.MouseLeave, LinkLabel8.MouseLeave, LinkLabel29.MouseLeave,
                                                                                                LinkLabel44.MouseLeave, LinkLabel36.MouseLeave, LinkLabel18.MouseLeave,
                                                                                                LinkLabel51.MouseLeave, LinkLabel19.MouseLeave, LinkLabel49.MouseLeave,
                                                                                                LinkLabel20.MouseLeave, LinkLabel2.MouseLeave, LinkLabel3.MouseLeave,
                                                                                                LinkLabel10.MouseLeave, LinkLabel7.MouseLeave
        ' Restores the colour that LinkLabelMouseHover changed.
        CType(sender, LinkLabel).LinkColor = Color.MidnightBlue
    End Sub

    ''' <summary>
    ''' テキストのバイト数を計算
    ''' </summary>
    ''' <param name="s">計算する文字列</param>
    Private Function SearchByte(ByVal s As String) As Integer
        'バイト数
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(s)
    End Function


    ''' <summary>
    ''' インフォ更新
    ''' </summary>
    Public Function TsutiKousin() As String
        Dim strErrMsg As String = ""
        Dim retSql As Integer = -255
        Dim strinfhTxtList As String()
        Dim strinfh As String()
        ' p2 is the top-left of the next notice label. It starts at (4, 8) and moves down by each
        ' label's height plus 10.
        Dim p2 As Point = New Point(4, 8)

        Dim setFlg As Boolean = False
        Try
            '通知テキストファイルを呼び出し
            Try
                ' Info.txt in gstrDirNm is read as code page 932 (Shift_JIS).
                strinfhTxtList = File.ReadAllLines(gstrDirNm & "\Info.txt", System.Text.Encoding.GetEncoding(932))
            Catch ex As Exception
                ' Any read failure, such as a missing file, returns without a dialog or a notice
                ' panel, because strErrMsg is still empty.
                Return retSql
            End Try

            strinfh = Nothing
            For i As Integer = 0 To strinfhTxtList.Length - 1
                ' Each line is split on tabs. Field 1 is the title, 2 the end date, 3 and 4 the
                ' body lines, and the optional field 5 the link target. A line with fewer than
                ' five fields throws, so the loop stops, the dialog is shown, and labels already
                ' added stay but the panel is not widened.
                strinfh = strinfhTxtList(i).Split(ControlChars.Tab)

                '掲示期間中なら表示する
                If Com06_ToDate(strinfh(2), DATESTR_TYPE.SLASH_YMD) > Now Then
                    'インフォがある場合、ラベルを生成する
                    InfoLinkLabel = New LinkLabel()
                    ' Reached only while the date in field 2 is later than Now. The name uses the
                    ' line index, so each line gives a distinct name.
                    InfoLinkLabel.Name = "LinkLabel" & i
                    InfoLinkLabel.Text = "■" & strinfh(1) & vbCrLf & strinfh(3) & vbCrLf & strinfh(4)
                    InfoLinkLabel.AutoSize = False
                    'リンクがある場合
                    If strinfh.Length >= 6 AndAlso strinfh(5).Trim <> "" Then
                        ' Tag keeps the link target for the click handler attached below.
                        InfoLinkLabel.Tag = strinfh(5)
                        InfoLinkLabel.LinkBehavior = LinkBehavior.HoverUnderline
                    Else
                        ' An empty LinkArea makes no text clickable, and the black colour makes
                        ' the label read as plain text.
                        InfoLinkLabel.LinkArea = New LinkArea(0, 0)                             'リンクの禁止用
                        InfoLinkLabel.ForeColor = Color.Black
                        InfoLinkLabel.LinkBehavior = LinkBehavior.NeverUnderline
                    End If

                    ' The height counts the Shift_JIS bytes of field 4 in steps of 30, adds 2 for
                    ' the lines above, and multiplies by 12 pixels. For 45 bytes: Ceiling(1.5) =
                    ' 2, (2 + 2) * 12 = 48; an empty field 4 gives 24. Field 3 is not counted.
                    Dim LinkLabelLenght As Integer = (Math.Ceiling(SearchByte(strinfh(4)) / 30) + 2) * 12  '該当メッセージサイズを計算してる
                    InfoLinkLabel.Size = New Drawing.Size(185, LinkLabelLenght)     '該当メッセージサイズを適用してる
                    InfoLinkLabel.Location = p2
                    pnlInfoMain.Controls.Add(InfoLinkLabel)
                    setFlg = True
                    Dim lblSize As Size = InfoLinkLabel.Size
                    ' The next label starts 10 pixels below this one: a label at Y 8 with height
                    ' 48 puts the next at Y 66.
                    p2 = InfoLinkLabel.Location
                    Dim newtop As Integer = p2.Y + lblSize.Height + 10
                    p2 = New Point(4, newtop)
                    ' Every notice label gets the same Click handler, including labels without a
                    ' link.
                    AddHandler InfoLinkLabel.Click, AddressOf InfoLinkLabel_Click
                End If
            Next

            '更新する情報がある場合はパネルを表示する
            If setFlg Then
                ' The form is widened once, however many notices were added. Each call that shows
                ' any notice adds the info width again.
                pnlInfo.Width = C_npnlInfoWidth
                Me.Width = Me.Width + C_npnlInfoWidth
                pnlInfo.Visible = True
            End If

        Catch ex As Exception
            Dim st As New StackTrace(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        ' retSql is not changed after its start value, so -255 is returned on every path; Load
        ' ignores the result.
        Return retSql
    End Function

End Class
