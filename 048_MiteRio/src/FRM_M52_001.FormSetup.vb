' Builds and runs a master maintenance form with two views: a spread-based list panel
' (pnlItiran/spdMaster) and an individual entry panel (pnlKobetu). The constructor reads
' permissions, defines the spread, creates the data classes on gcnnMain, fills the combos and adds
' an extra title menu. Load then restores the window geometry from the program's ini file and
' picks the starting view. FormClosing writes the current view and geometry back under the same
' keys, so the next Load reads them. Each method catches its own exceptions into strErr and shows
' them in a message box captioned 商品登録.
Imports GrapeCity.Win
Imports GrapeCity.Win.Editors
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model

Partial Public Class FRM_M52_001
    Inherits MiteRio.FRM_COM01_001

    ''' <summary>スプレッドのマウスダウンフラグ</summary>
    Dim m_SpdMouseDownFlg As Boolean = False
    ''' <summary>
    ''' Ten slots (indices 0 to 9), filled in the constructor from txtHinCd_Accessory_1 through
    ''' txtHinCd_Accessory_10, so slot n holds control n+1.
    ''' </summary>
    Private m_lstHinCdAccessory(9) As Ctl_GcCdBox

    ''' <summary>
    ''' Every step runs inside one Try, so any exception stops the rest of the setup and is reported
    ''' in Finally.
    ''' </summary>
    Sub New()

        ' この呼び出しは、Windows フォーム デザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Dim strErr As String = ""

        Try
            Me.Text = lblFrmTitle.Text
            lblSetumei.Text = ""
            m_curEditor = Nothing

            ' Both views start hidden; Load shows exactly one of them through ShowKobetuPanel or
            ' ShowItiranPanel.
            pnl1.Visible = False
            pnlKobetu.Visible = False

            '権限取得
            m_kengenHyj = FK01_Kengen_CanSyokai(-1)
            m_kengenAdd = FK01_Kengen_CanAdd(-1)
            m_kengenEdt = FK01_Kengen_CanEdit(-1)
            m_kengenDel = FK01_Kengen_CanDelete(-1)

            ' WinForms lays out docked controls starting from the back of the z-order, so
            ' pnlTitle, sent back last, is placed first. The Fill-docked pnlItiran then gets
            ' whatever space the sent-back panels leave.
            pnlKobetu.SendToBack()
            pnl1.SendToBack()
            pnlSetumei.SendToBack()
            pnlFoot.SendToBack()
            pnlTitle.SendToBack()
            pnlItiran.Dock = DockStyle.Fill
            spdMaster.Dock = DockStyle.Fill
            ' A nonzero result skips all remaining setup. strErr is still empty then, so Finally
            ' shows no message and DialogResult is left unchanged.
            Dim lngRet As Integer = SetSpdDefine()
            If lngRet <> 0 Then
                Exit Try
            End If

            ' All three data classes share the same gcnnMain connection.
            m_clsHin = New CLS_M52_Hin(gcnnMain)
            m_clsKazei = New CLS_M01_Kazei(gcnnMain)
            m_clsHinBnr = New CLS_M51_HinBnr(gcnnMain)

            m_hinData = New List(Of CLS_M52_Hin.gtypHin)
            MakeSentakuList()

            lblHinBnr1Title.Text = gstrHIN_BNR1
            lblHinBnr2Title.Text = gstrHIN_BNR2
            lblHinBnr3Title.Text = gstrHIN_BNR3

            ' The in-list editor controls stay hidden at start; the list is shown through the
            ' spread alone until an editor is placed over a cell.
            cboItiranCombo.Visible = False
            cboItiranTaniNm.Visible = False
            txtItiranMstCd.Visible = False
            txtItiranNum.Visible = False
            txtItiranCd.Visible = False
            txtItiranStr.Visible = False
            txtItiranDate.Visible = False
            txtItiranKm.Visible = False
            txtItiranHinBnr1.Visible = False
            txtItiranHinBnr2.Visible = False
            txtItiranHinBnr3.Visible = False
            txtItiranBugyoKmk.Visible = False
            txtItiranBugyoHjo.Visible = False
            txtItiranDaijinKmk.Visible = False
            txtItiranDaijinHjo.Visible = False
            txtItiranYayoiHjo.Visible = False

            txtNm1.MaxLength = 40
            txtRm.MaxLength = 20
            txtKm.MaxLength = 40
            txtTaniNm.MaxLength = 4
            txtYayoiKariKmk.MaxLength = 24
            txtYayoiKariHjo.MaxLength = 24
            txtBugyoKariKmk.MaxLength = 4
            txtBugyoKariHjo.MaxLength = 4
            txtDaijinKariKmk.MaxLength = 4
            txtDaijinKariHjo.MaxLength = 4
            txtGazoPath.MaxLength = 500
            txtBikou.MaxLength = 40
            txtBikou2.MaxLength = 40
            txtBikou3.MaxLength = 40

            txtYayoiKariKmk.Format = "Ｍ"
            txtYayoiKariHjo.Format = "Ｍ"

            '事業区分選択用コンボボックスの設定
            FK04_SetCombo_Jigyou(True, strErr, cboItiranJigyou, cboJigyou)

            '単位選択用コンボボックスの設定
            FK04_SetCombo_Tani(True, strErr, cboItiranTaniNm, cboTaniNm)

            ' m_listKazeiUri fills both cboKazeiUricd and cboKazeiUricdHosyo, so those two combos
            ' offer the same items.
            SetComboItem(m_listKngHsuFl, cboKngHsuFl)
            SetComboItem(m_listKakerituYouhi, cboKakerituYouhi)
            SetComboItem(m_listZaikoYouhi, cboZaikoYouhi)
            SetComboItem(m_listGenkaHou, cboGenkaHou)
            SetComboItem(m_listTanaHou, cboTanaHou)
            SetComboItem(m_listHosyoTypeFl, cboHosyoTypeFl)
            SetComboItem(m_listKazeiUri, cboKazeiUricd)
            SetComboItem(m_listKazeiSir, cboKazeiSircd)
            SetComboItem(m_listKazeiUri, cboKazeiUricdHosyo)
            SetComboItem(m_listHinSyu, cboHinSyuCd)
            SetComboItem(m_listTanpinFl, cboTanpinFl)
            SetComboItem(m_listKizaiFl, cboKizaiFl)
            SetComboItem(m_listNouhinPrinFl, cboNouhinPrinFl)
            SetComboItem(m_listSyukkaPrinFl, cboSyukkaPrinFl)

            ' Array order matches the numeric suffix of the controls, so index-based loops visit
            ' the accessory code boxes in on-screen numbering.
            m_lstHinCdAccessory(0) = txtHinCd_Accessory_1
            m_lstHinCdAccessory(1) = txtHinCd_Accessory_2
            m_lstHinCdAccessory(2) = txtHinCd_Accessory_3
            m_lstHinCdAccessory(3) = txtHinCd_Accessory_4
            m_lstHinCdAccessory(4) = txtHinCd_Accessory_5
            m_lstHinCdAccessory(5) = txtHinCd_Accessory_6
            m_lstHinCdAccessory(6) = txtHinCd_Accessory_7
            m_lstHinCdAccessory(7) = txtHinCd_Accessory_8
            m_lstHinCdAccessory(8) = txtHinCd_Accessory_9
            m_lstHinCdAccessory(9) = txtHinCd_Accessory_10

            pnlKobetuBody.Dock = DockStyle.Fill

            ' The list-cell code editor copies MaxLength, ImeMode and Format from txtCd, so a code
            ' typed in the list obeys the same limits as one typed on the individual panel.
            With txtItiranCd
                .MaxLength = txtCd.MaxLength
                .ImeMode = txtCd.ImeMode
                .Format = txtCd.Format
            End With
            ' The height is captured before btnJokenSyosai_Click runs. The stored value is
            ' therefore the designer height, whatever that handler changes.
            m_grpSyosaiHeight = grpJokenSyosai.Height

            lblItiranHinBnr1.Text = gstrHIN_BNR1
            lblItiranHinBnr2.Text = gstrHIN_BNR2
            lblItiranHinBnr3.Text = gstrHIN_BNR3


            ' The handler is called with Nothing for sender and e, so it must not rely on either
            ' argument.
            btnJokenSyosai_Click(Nothing, Nothing)

            txtFindHinBnrCd1.Text = ""
            txtFindHinBnrCd2.Text = ""
            txtFindHinBnrCd3.Text = ""

            ' Ticking both halves of each on/off pair makes the initial search match both states.
            chkFindTanpinFl_On.Checked = True
            chkFindTanpinFl_Off.Checked = True
            chkFindKizaiFl_Sonota.Checked = True
            chkFindKizaiFl_Car.Checked = True

            '商品種別コード選択用コンボボックスの設定
            FK04_SetCombo_HinSyu(True, strErr, cboFindHinSyuCd)
            txtFindSirskCd.Text = ""

            chkFindZaikoYou.Checked = True
            chkFindZaikoHi.Checked = True
            chkFindSiyoOn.Checked = True
            chkFindSiyoOff.Checked = True

            txtComment.ContentAlignment = ContentAlignment.TopLeft

            ' Any label whose global name is blank after trimming gets the fixed placeholder below
            ' instead.
            lblHinKbn1.Text = gstrHIN_KBN1
            lblHinKbn2.Text = gstrHIN_KBN2
            lblHinKbn3.Text = gstrHIN_KBN3
            lblHinKbn4.Text = gstrHIN_KBN4
            lblHinKbn5.Text = gstrHIN_KBN5

            'マスタ設定に商品区分名が入っていない時、一時的に設定するもの
            If Trim(lblHinKbn1.Text) = "" Then
                lblHinKbn1.Text = "名称未設定"
            End If
            If Trim(lblHinKbn2.Text) = "" Then
                lblHinKbn2.Text = "名称未設定"
            End If
            If Trim(lblHinKbn3.Text) = "" Then
                lblHinKbn3.Text = "名称未設定"
            End If
            If Trim(lblHinKbn4.Text) = "" Then
                lblHinKbn4.Text = "名称未設定"
            End If
            If Trim(lblHinKbn5.Text) = "" Then
                lblHinKbn5.Text = "名称未設定"
            End If

            Call SetMaxMinValueKeta()

            ' When GetHinBnr("1", ...) returns 0, the first entry's CD becomes the default and
            ' lstBnr must hold at least one entry. A positive result leaves the default as "". A
            ' negative result ends setup silently.
            Dim lstBnr As New List(Of gtypBnr)
            m_DefaultHinBnrCd1 = ""

            lngRet = m_clsHinBnr.GetHinBnr("1", lstBnr, "", "", strErr)
            If lngRet = 0 Then
                m_DefaultHinBnrCd1 = lstBnr(0).CD
            ElseIf lngRet < 0 Then
                Exit Try
            End If

            lblSetumei.Dock = DockStyle.Fill
            Me.titleMenu.Visible = True
            Call SetMyTitleMenu()

        Catch ex As Exception
            ' GetFrame(0) of a trace built here is this method itself. For the constructor the
            ' method name reported is therefore .ctor.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErr = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString _
                    + vbCrLf + st.GetMethod().Name
        Finally

            ' Only a non-empty strErr aborts; it is set here by caught exceptions, and possibly by
            ' the FK04 and GetHinBnr calls that receive it.
            If strErr <> "" Then
                MessageBox.Show(strErr, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = DialogResult.Abort
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Lets FK01_SetTitleMenu build the shared items, then appends one "その他(&amp;O)" menu holding
    ''' two local entries. Click handlers are wired afterwards for every top-level ToolStripMenuItem
    ''' and each of its direct dropdown items, one level deep. The new parent menu is wired too, but
    ''' its click matches no case in TitleMenuItem_Click and does nothing.
    ''' </summary>
    Private Sub SetMyTitleMenu()
        Dim strErr As String = ""

        Try
            FK01_SetTitleMenu(titleMenu)
            Dim Menu As New ToolStripMenuItem
            Menu.Text = "その他(&O)"
            titleMenu.Items.Add(Menu)

            Dim miShokiti As New ToolStripMenuItem
            miShokiti.Text = "初期値設定(&D)"
            Menu.DropDownItems.Add(miShokiti)

            Dim miIchiran As New ToolStripMenuItem
            miIchiran.Text = "一覧表示項目設定(&I)"
            Menu.DropDownItems.Add(miIchiran)

            For i As Integer = 0 To titleMenu.Items.Count - 1
                If TypeOf (titleMenu.Items(i)) Is ToolStripMenuItem Then
                    AddHandler DirectCast(titleMenu.Items(i), ToolStripMenuItem).Click, AddressOf TitleMenuItem_Click
                    Dim tsMenu As ToolStripMenuItem = DirectCast(titleMenu.Items(i), ToolStripMenuItem)
                    For j As Integer = 0 To tsMenu.DropDownItems.Count - 1
                        AddHandler tsMenu.DropDownItems(j).Click, AddressOf TitleMenuItem_Click
                    Next
                End If
            Next
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErr = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString _
                    + vbCrLf + st.GetMethod().Name
        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' タイトルメニューのクリックイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TitleMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Items with a Tag open another program through FK01_OpenPg. Untagged items are dispatched
        ' by their exact Text, including the "(&D)" or "(&I)" mnemonic, so a caption changed in
        ' SetMyTitleMenu must also be changed here or that item stops working.
        Dim strErr As String = ""

        Try
            Dim item As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
            If item.Tag IsNot Nothing Then
                Me.Cursor = Cursors.WaitCursor
                FK01_OpenPg(CStr(item.Tag))
                ' This blocks the UI thread for one second, keeping the wait cursor visible while
                ' the other program starts.
                Threading.Thread.Sleep(1000)
                Me.Cursor = Cursors.Default
            Else
                Select Case item.Text
                    Case "初期値設定(&D)"
                        Using frm As FRM_M52_005 = New FRM_M52_005
                            ' A result other than OK leaves the Try early; OK also does nothing
                            ' more here. In both cases Using disposes the dialog.
                            If frm.ShowDialog(Me) <> DialogResult.OK Then
                                Exit Try
                            End If
                        End Using

                    Case "一覧表示項目設定(&I)"
                        Using frm As FRM_M52_ItiranCol = New FRM_M52_ItiranCol
                            ' The column settings are loaded before the dialog opens, but only
                            ' when they have not been loaded yet.
                            If m_itiranColSelect Is Nothing Then
                                ReadSetteiFile()
                            End If
                            ' Only OK persists the choice and reapplies the list columns; Cancel
                            ' leaves the current columns as they are.
                            If frm.ShowDialog(Me) = DialogResult.OK Then
                                WriteSetteiFile()
                                SetColumnHyoji_Itiran()
                            End If
                        End Using

                End Select
            End If

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErr = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString _
                    + vbCrLf + st.GetMethod().Name
        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub


    Private Sub FRM_M52_001_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        '画面初期処理
        Dim strErr As String = ""
        Dim wkIniFile As String = ""
        Try
            ' If this registration fails, the form keeps its designer size and shows no view. A
            ' message appears only if strErr was filled.
            If FK01_UpdateActivePG(gstrPgID, Me.Handle, strErr) < 0 Then
                Exit Try
            End If

            ' Controls are listed by name as strings, so renaming one of them in the designer
            ' needs the same change here.
            Call CtlDef.SetShortcuts(Me, GcShortcut1,
                                     {"txtItiranCd", "txtItiranDate", "txtItiranKm", "txtItiranMstCd", "txtItiranNum", "txtItiranStr",
                                      "cboItiranCombo", "cboItiranTaniNm", "txtItiranMultiLine", "txtCd", "txtZaikoTnkNuki", "txtItiranHinBnr1",
                                      "txtItiranHinBnr2", "txtItiranHinBnr3", "txtUriTnk4_KomiHosyo", "txtHsirTnkKomiTuki", "txtSirskCd", "txtSur_Accessory_10",
                                      "txtItiranBugyoKmk", "txtItiranBugyoHjo", "txtItiranDaijinKmk", "txtItiranDaijinHjo", "txtItiranYayoiHjo",
                                      "txtGazoPath"},
                                      True)

            'ウィンドウの位置サイズ復元
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", wkIniFile) = 0 And wkIniFile <> "" Then
                ' WindowState is stored as the enum's numeric string, as written by FormClosing.
                ' Maximized is restored as is. A saved Minimized restores nothing, so the form
                ' opens at its designer size. Otherwise each of width, height, top and left is
                ' applied only if present. A non-numeric value makes CInt throw, and the exception
                ' is reported.
                If wkIniFile = CStr(FormWindowState.Maximized) Then
                    Me.WindowState = FormWindowState.Maximized
                ElseIf wkIniFile <> CStr(FormWindowState.Minimized) Then
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", wkIniFile) = 0 And wkIniFile <> "" Then
                        Me.Width = CInt(wkIniFile)
                    End If
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", wkIniFile) = 0 And wkIniFile <> "" Then
                        Me.Height = CInt(wkIniFile)
                    End If
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", wkIniFile) = 0 And wkIniFile <> "" Then
                        Me.Top = CInt(wkIniFile)
                    End If
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", wkIniFile) = 0 And wkIniFile <> "" Then
                        Me.Left = CInt(wkIniFile)
                    End If
                End If
            End If

            ' A third start parameter wins and opens the individual view for that code. Otherwise
            ' only a saved SyokiGamen of "0" opens the list view. A missing or other value opens
            ' the individual view with an empty code, and that call's result is ignored.
            If gstrAddParam.Length > 2 Then
                If ShowKobetuPanel(gstrAddParam(2)) < 0 Then
                    Exit Try
                End If

            ElseIf Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "SyokiGamen", wkIniFile) = 0 And wkIniFile <> "" AndAlso wkIniFile = CStr(0) Then
                If ShowItiranPanel() < 0 Then
                    Exit Try
                End If
            Else
                Call ShowKobetuPanel("")
            End If

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErr = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString _
                    + vbCrLf + st.GetMethod().Name
        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' btnF5 being enabled is the signal that an edit is in progress. The confirmation defaults to
    ''' No, so pressing Enter keeps the form open.
    ''' </summary>
    Private Sub FRM_M52_001_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        '戻るボタンが使える時（＝更新系処理が行われている）は、
        '終了前に処理中断、変更終了の確認メッセージを表示
        If btnF5.Enabled Then
            If MessageBox.Show("終了してよろしいですか？", "商品登録",
                               MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                               MessageBoxDefaultButton.Button2) = DialogResult.No Then
                '処理中断、フォーカスを元に戻す
                e.Cancel = True
                ' After a cancelled close, focus is put back. In the list view with no current row
                ' (m_curRow < 0) this means cell (0, 3); otherwise the last edited cell. The
                ' individual view returns to txtHinBnrCd1.
                Select Case m_curTaisyo
                    Case enmTaisyo.Itiran
                        If m_curRow < 0 Then
                            ShowEditor(0, 3)
                        Else
                            ShowEditor(m_curRow, m_curCol)
                        End If
                    Case enmTaisyo.Kobetu
                        Me.ActiveControl = txtHinBnrCd1
                End Select
                Exit Sub
            End If
        End If


        FK01_WriteOpeLog("終了", "")
        ' m_curTaisyo is saved as its numeric string; Load compares it with "0" to decide the
        ' starting view. When closing minimized, Minimized is stored and Load then ignores the
        ' size values saved alongside it.
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "SyokiGamen", CStr(m_curTaisyo))
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(Me.WindowState))
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))

        Call WriteSetteiFile()

    End Sub

    ''' <summary>
    ''' Keys are ignored while a custom control's dropdown is open, so Enter or F1 goes to that
    ''' dropdown instead of moving focus.
    ''' </summary>
    Private Sub FRM_M52_001_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If CtlDef.GetCustomControlIsDroppedDown(ActiveControl) Then Exit Sub
        If Me.Enabled = False Then
            Exit Sub
        End If
        Select Case e.KeyCode
            Case Keys.Enter
                Select Case Me.ActiveControl.Name
                    Case "radSearchCd", "radSearchNm", "radSearchKm", "radSiyoOn", "radSiyoOff"
                        'ラジオボタン、ラベル、Enterを押すと次のコントロールにフォーカス移動
                        Call Me.SelectNextControl(ActiveControl, True, True, True, True)
                        e.Handled = True

                    ' These cases chain focus across TabControl1's pages. txtSirskCd goes to
                    ' chkSyokeihiFl when pnlKobetu_Shokeihi is visible, otherwise to page 1.
                    ' txtZaikoTnkNuki goes to page 2, and txtSur_Accessory_10 wraps back to page
                    ' 0. All four names routed here also appear in the SetShortcuts list at Load.
                    Case "txtSirskCd"
                        e.Handled = True
                        If pnlKobetu_Shokeihi.Visible Then
                            Me.ActiveControl = chkSyokeihiFl
                        Else
                            TabControl1.SelectedIndex = 1
                            Me.ActiveControl = txtHgenTnkNuki
                        End If

                    Case "txtZaikoTnkNuki"
                        e.Handled = True
                        TabControl1.SelectedIndex = 2
                        Me.ActiveControl = txtHinCd_Accessory_1

                    Case "txtSur_Accessory_10"
                        e.Handled = True
                        TabControl1.SelectedIndex = 0
                        Me.ActiveControl = txtHinBnrCd1

                    ' Unlike the cases above, e.Handled stays False here.
                    Case "txtGazoPath"
                        Me.ActiveControl = cboKizaiFl

                    Case Else
                        Exit Sub
                End Select

            ' F1 acts as the search button only in the list view; e.Handled is set only in that
            ' case.
            Case Keys.F1
                If m_curTaisyo = enmTaisyo.Itiran Then
                    '検索指定
                    e.Handled = True
                    Call btnHyoji_Click(Nothing, Nothing)
                End If
                Exit Sub


        End Select

    End Sub

End Class
