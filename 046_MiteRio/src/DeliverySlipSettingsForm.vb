' Edits the delivery-slip print options and search conditions held in MDL_DL11_Main.m_Joken, plus
' one printer choice for each of four slip kinds. The constructor loads the controls from m_Joken
' (InitControl), fills the four printer combos from the ini file and the installed printer list
' (InitPrinter), and then collapses the shared-items group. OK or F5 pads the order-number range,
' checks it (ErrCheck), writes the controls back into m_Joken (SetJoken), saves the printer names
' to the ini file, calls WriteUnyo_Kyoyu and closes with OK. The helper functions return 0 on
' success and -255 on failure, and pass any exception text back through their ByRef message
' argument.
Option Explicit On

Imports FarPoint.Win.Spread.Model
Imports System.Runtime
Imports FarPoint.Win
Imports GrapeCity.Win.Editors

Public Class DeliverySlipSettingsForm

    ''' <summary>
    ''' Full designer height of grpJoken1. The constructor captures it before the first DispJoken1
    ''' call, and DispJoken1 derives every shift from it, so it must be set before any toggle.
    ''' </summary>
    Private m_Height_Joken1 As Integer
    ''' <summary>
    ''' True while grpJoken1 is expanded. DispJoken1 keeps it in step with the layout, and
    ''' btnKyouyu_Click flips it.
    ''' </summary>
    Private m_IsDispJoken1 As Boolean = False   '共有項目の初期表示　false：非表示

    ''' <summary>
    ''' Indexes 0 to 3 pair each combo with m_iniKeyPrinterNm(i). InitPrinter and btnOk_Click both
    ''' loop 0 To 3 over this array, so the order here fixes which ini key each combo reads and
    ''' writes.
    ''' </summary>
    Private m_cboPrinter(3) As Ctl_GcColorCombo

    ''' <summary>
    ''' フォームロード
    ''' </summary>
    Public Sub New()

        InitializeComponent()

        Dim ErrMsg As String = "" '処理結果エラー内容格納用

        Try

            'ショートカット設定
            ControlDefs.SetShortcuts(Me, GcShortcut1, Nothing, True)

            'プリンター名称コンボ(印刷名)
            m_cboPrinter(0) = cboPrinter_Nouhin
            m_cboPrinter(1) = cboPrinter_NouhinHikae
            m_cboPrinter(2) = cboPrinter_Seikyu
            m_cboPrinter(3) = cboPrinter_2ren

            ' コントロールの初期化
            If Me.InitControl(ErrMsg) < 0 Then
                ' Exit Sub inside Try still runs Finally, which shows any ErrMsg and marks the
                ' dialog result Abort.
                Exit Sub
            End If

            ' InitPrinter reads m_cboPrinter, so the array has to be filled above before this
            ' call.
            If Me.InitPrinter(ErrMsg) < 0 Then
                Exit Sub
            End If

            '共有項目の高さを保存
            m_Height_Joken1 = grpJoken1.Height

            '共有項目は最初は非表示表示
            Call DispJoken1(m_IsDispJoken1)

            ' Puts the initial focus on the order-number From box.
            Me.ActiveControl = txtJyuNoFr

        Catch ex As Exception

            ' Frame 0 is the method running this code, so the message reads as the exception text,
            ' a blank line, the class name and then the method name.
            Dim st As New System.Diagnostics.StackTrace(0) '呼び出し元のメソッド名を取得
            ErrMsg = ex.Message + vbCrLf & vbCrLf _
                    & st.GetFrame(0).GetMethod().ReflectedType.ToString + vbCrLf _
                    & st.GetFrame(0).GetMethod().Name

        Finally

            ' エラーメッセージ処理
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "納品書", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Set only when ErrMsg is non-empty, so a caller can tell that initialisation
                ' failed.
                Me.DialogResult = Windows.Forms.DialogResult.Abort '中処理でエラーの場合
            End If

        End Try

    End Sub

    ''' <summary>
    ''' キー入力制御
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DeliverySlipSettingsForm_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' While a custom dropdown is open, or while the form is disabled, keys pass through
        ' untouched, so Escape does not close the form from inside an open list.
        If ControlDefs.GetCustomControlIsDroppedDown(Me.ActiveControl) OrElse _
            Not Me.Enabled Then Exit Sub

        Select Case e.KeyCode

            Case Windows.Forms.Keys.F5
                ' Marking the key handled keeps F5 and Escape from also reaching the active
                ' control.
                e.Handled = True

                ' F5 runs the same path as the OK button. Neither click handler reads sender or e,
                ' so Nothing is enough.
                btnOk_Click(Nothing, Nothing)

            Case Windows.Forms.Keys.Escape
                e.Handled = True

                btnCancel_Click(Nothing, Nothing)

        End Select

    End Sub

    ''' <summary>
    ''' 「OK」ボタンクリック処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        Dim ErrMsg As String = "" '処理結果エラー内容格納用

        Try

            ' 操作ログの記録
            ParameterDefaults.FK01_WriteOpeLog("設定", "詳細設定の保存")

            ' Called directly because the Validated events may not have fired yet when the user
            ' presses F5. Running them makes both order numbers padded before ErrCheck compares
            ' them.
            Me.txtJyuNoFr_Validated(Nothing, Nothing)
            Me.txtJyuNoTo_Validated(Nothing, Nothing)

            '入力チェック
            If ErrCheck(ErrMsg) < 0 Then
                ' When the range check fails, ErrCheck has already shown its own message and left
                ' ErrMsg empty. Finally then shows nothing and the form stays open.
                Exit Sub
            End If

            '画面の条件をクラスに格納
            If SetJoken(ErrMsg) < 0 Then
                Exit Sub
            End If

            ' プリンタ設定を設定ファイルに保存
            For i = 0 To 3
                ' The section is the form name with "002" replaced by "001", which is the same
                ' section InitPrinter reads. The combo's displayed text is saved under each slip
                ' kind's key.
                IniFileWriter.Com05_IniSet(ParameterDefaults.gstrMyPgIniFullPath,
                    Replace(Me.Name, "002", "001"), MDL_DL11_Main.m_iniKeyPrinterNm(i),
                    m_cboPrinter(i).SelectedItem.Text)
            Next

            'ユーザー共有の情報を保存
            SlipDataAccess.WriteUnyo_Kyoyu()

            ' Reached only when the checks, SetJoken and every save succeeded.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()

        Catch ex As Exception

            Dim st As New System.Diagnostics.StackTrace(0) '呼び出し元のメソッド名を取得
            ErrMsg = ex.Message + vbCrLf & vbCrLf _
                    & st.GetFrame(0).GetMethod().ReflectedType.ToString + vbCrLf _
                    & st.GetFrame(0).GetMethod().Name

        Finally

            ' エラーメッセージ処理
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "納品書", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If

        End Try

    End Sub

    ''' <summary>
    ''' 「キャンセル」ボタンクリック処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' 条件指定処理チェック関数
    ''' </summary>
    ''' <param name="PO_ErrMsg">処理結果エラー内容格納用</param>
    ''' <returns>引数の処理結果</returns>
    ''' <remarks></remarks>
    Private Function ErrCheck(ByRef PO_ErrMsg As String) As Integer

        ' Stays -255 (failure) unless execution reaches RtnInt = 0 at the end of the Try.
        Dim RtnInt As Integer = -255

        Try

            PO_ErrMsg = ""

            '==縦に長いコントロールは前後のスペースを除く
            txtTokskTno.Text = Trim(txtTokskTno.Text)
            txtTekiyo.Text = Trim(txtTekiyo.Text)
            txtHinNm.Text = Trim(txtHinNm.Text)
            txtKenmei.Text = Trim(txtKenmei.Text)
            txtBikou.Text = Trim(txtBikou.Text)

            '受注No（自）>（至）の場合、エラーとする
            If Trim(txtJyuNoFr.Text) <> "" And Trim(txtJyuNoTo.Text) <> "" Then
                ' This is a string comparison, and it is correct only because the Validated
                ' handlers right-align both values to width 9. For example, "        5" < "
                ' 10" because a space sorts before "1", whereas unpadded "5" > "10".
                If txtJyuNoFr.Text > txtJyuNoTo.Text Then
                    Me.ActiveControl = txtJyuNoTo

                    MessageBox.Show("受注Noの範囲指定が不正です", "納品書",
                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    ' Leaves RtnInt at -255 with PO_ErrMsg empty, so the caller stops without
                    ' showing a second message.
                    Exit Try
                End If
            End If

            RtnInt = 0

        Catch ex As Exception

            Dim st As New System.Diagnostics.StackTrace(0) '呼び出し元のメソッド名を取得
            PO_ErrMsg = ex.Message + vbCrLf & vbCrLf _
                    & st.GetFrame(0).GetMethod().ReflectedType.ToString + vbCrLf _
                    & st.GetFrame(0).GetMethod().Name

        End Try

        Return RtnInt

    End Function

    ''' <summary>
    ''' プリンタの設定を初期化
    ''' </summary>
    ''' <param name="PO_ErrMsg">処理結果エラー内容格納用</param>
    ''' <returns>引数の処理結果</returns>
    ''' <remarks></remarks>
    Private Function InitPrinter(ByRef PO_ErrMsg As String) As Integer

        Dim RtnInt As Integer = -255
        Dim DefoPrinter As String = ""

        Try

            For i = 0 To 3

                Dim cboPrinter As Ctl_GcColorCombo = m_cboPrinter(i)

                Dim DefoNm As String = ""
                Dim WinDefo As String = ""  'Windows既定のプリンター

                ' A saved printer name is used only when the ini read returns 0 and yields a
                ' non-empty value. Otherwise DefoNm stays empty.
                If IniFileWriter.Com05_IniGet(ParameterDefaults.gstrMyPgIniFullPath,
                    Replace(Me.Name, "002", "001"), MDL_DL11_Main.m_iniKeyPrinterNm(i), DefoPrinter) = 0 _
                    And DefoPrinter <> "" Then
                    DefoNm = Trim(DefoPrinter)
                End If

                ' A non-empty result is selected as the configured printer. An empty result sends
                ' the code to the Windows-default branch below.
                Dim DefoNo As String = Com02.Com02_CheckWanPrinter(DefoNm, "", False)

                'プリンター一覧を取得（WinDefoにWindows既定のプリンター）
                Dim aPrints As String() = FK04.FK04_GetPrinter(WinDefo)

                ' Each combo receives the full printer list, with the printer name as both text
                ' and value.
                For j As Integer = 0 To aPrints.Length - 1
                    cboPrinter.AddList(aPrints(j), aPrints(j))
                Next

                If DefoNo <> "" Then
                    FK04.FK04_GetComboSelectIndex(cboPrinter, DefoNo, True, 0, 1)   '設定プリンターを選択
                Else
                    FK04.FK04_GetComboSelectIndex(cboPrinter, WinDefo, True, 0, 1)  '標準を選択
                    ' If the Windows default is not in the list, the first printer is chosen
                    ' instead. With an empty list the selection stays at -1.
                    If cboPrinter.SelectedIndex = -1 And cboPrinter.Items.Count > 0 Then
                        cboPrinter.SelectedIndex = 0
                    End If
                End If

            Next

            RtnInt = 0

        Catch ex As Exception

            Dim st As New System.Diagnostics.StackTrace(0) '呼び出し元のメソッド名を取得
            PO_ErrMsg = ex.Message + vbCrLf & vbCrLf _
                    & st.GetFrame(0).GetMethod().ReflectedType.ToString + vbCrLf _
                    & st.GetFrame(0).GetMethod().Name

        End Try

        Return RtnInt

    End Function

    ''' <summary>
    ''' コントロール初期化関数
    ''' </summary>
    ''' <param name="PO_ErrMsg">処理結果エラー内容格納用</param>
    ''' <returns>引数の処理結果</returns>
    ''' <remarks>コントロールに値を設定</remarks>
    Private Function InitControl(ByRef PO_ErrMsg As String) As Integer

        Dim RtnInt As Integer = -255

        Try


            ' SetJoken writes these same m_Joken fields back, so a new setting needs a line in
            ' both places.
            With MDL_DL11_Main.m_Joken

                Select Case .SurInjiDecZero
                    Case SlipDataAccess.enmInjiDecimalZero.Zero : radSurDecInjiZero.Checked = True
                    Case SlipDataAccess.enmInjiDecimalZero.Space : radSurDecInjiSpace.Checked = True
                    ' Any value other than Zero or Space shows as Nasi, which matches the Else
                    ' branch in SetJoken that stores Nasi.
                    Case Else : radSurDecInjiNasi.Checked = True
                End Select

                Select Case .TankaInjiDecZero
                    Case SlipDataAccess.enmInjiDecimalZero.Zero : radTankaDecInjiZero.Checked = True
                    Case SlipDataAccess.enmInjiDecimalZero.Space : radTankaDecInjiSpace.Checked = True
                    Case Else : radTankaDecInjiNasi.Checked = True
                End Select

                chkInjiKubunKisai.Checked = .injiKubunKisai
                chkInjiTaxInvoiceNo.Checked = .injiTaxInvoiceNo

                chkWrOn_Nouhin.Checked = .WrOn_Nouhin
                chkWrOn_NouhinHikae.Checked = .WrOn_NouhinHikae
                chkWrOn_Seikyu.Checked = .WrOn_Seikyu
                chkWrOn_2ren.Checked = .WrOn_2ren

                chkWrOn_Nouhin_Sd.Checked = .WrOn_Nouhin_Sd
                chkWrOn_NouhinHikae_Sd.Checked = .WrOn_NouhinHikae_Sd
                chkWrOn_Seikyu_Sd.Checked = .WrOn_Seikyu_Sd
                chkWrOn_2ren_Sd.Checked = .WrOn_2ren_Sd

                txtJyuNoFr.Text = .JyuNoFr
                txtJyuNoTo.Text = .JyuNoTo

                txtBukaCd.Text = .BukaCd
                txtBukaCd.CdCheck()

                txtTantoCd.Text = .TanCd
                txtTantoCd.CdCheck()

                txtTekiyo.Text = .Tekiyou_Like
                txtTokskTno.Text = .TokskTno
                txtHinCd.Text = .HinCd
                txtHinCd.CdCheck()
                txtHinNm.Text = .HinNm_Like
                txtKenmei.Text = .Kenmei_Like
                txtBikou.Text = .Bikou_Like

                txtInpman.Text = .Inpman
                txtInpman.CdCheck()

                chkSortTokskCd.Checked = .SortTokskCd
                chkSokudenPreviewOn.Checked = .SokudenPreviewOn

                'Web帳票対応オプション判定
                If ParameterDefaults.gunyWEB_REPORT_OPTION = AppDefinitions.genmWebReportOption.Ari Then
                    lblWebReport.Visible = True
                    chkWrOn_Nouhin.Visible = True
                    chkWrOn_NouhinHikae.Visible = True
                    chkWrOn_Seikyu.Visible = True
                    chkWrOn_2ren.Visible = True
                    lblWebReport_Sd.Visible = True
                    chkWrOn_Nouhin_Sd.Visible = True
                    chkWrOn_NouhinHikae_Sd.Visible = True
                    chkWrOn_Seikyu_Sd.Visible = True
                    chkWrOn_2ren_Sd.Visible = True
                Else
                    lblWebReport.Visible = False
                    chkWrOn_Nouhin.Visible = False
                    chkWrOn_NouhinHikae.Visible = False
                    chkWrOn_Seikyu.Visible = False
                    chkWrOn_2ren.Visible = False
                    lblWebReport_Sd.Visible = False
                    chkWrOn_Nouhin_Sd.Visible = False
                    chkWrOn_NouhinHikae_Sd.Visible = False
                    chkWrOn_Seikyu_Sd.Visible = False
                    chkWrOn_2ren_Sd.Visible = False
                End If
            End With

            RtnInt = 0

        Catch ex As Exception

            Dim st As New System.Diagnostics.StackTrace(0) '呼び出し元のメソッド名を取得
            PO_ErrMsg = ex.Message + vbCrLf & vbCrLf _
                    & st.GetFrame(0).GetMethod().ReflectedType.ToString + vbCrLf _
                    & st.GetFrame(0).GetMethod().Name

        End Try

        Return RtnInt

    End Function

    ''' <summary>
    '''条件設定
    ''' </summary>
    ''' <param name="PO_ErrMsg">処理結果エラー内容格納用</param>
    ''' <returns>引数の処理結果</returns>
    ''' <remarks></remarks>
    Private Function SetJoken(ByRef PO_ErrMsg As String) As Integer

        Dim RtnInt As Integer = -255

        Try

            '印刷設定
            With MDL_DL11_Main.m_Joken

                ' Select Case True takes the first checked radio. If none is checked, Nasi is
                ' stored.
                Select Case True

                    Case radSurDecInjiZero.Checked
                        .SurInjiDecZero = SlipDataAccess.enmInjiDecimalZero.Zero

                    Case radSurDecInjiSpace.Checked
                        .SurInjiDecZero = SlipDataAccess.enmInjiDecimalZero.Space

                    Case Else
                        .SurInjiDecZero = SlipDataAccess.enmInjiDecimalZero.Nasi

                End Select

                ' The unit-price radios resolve in the same order as the quantity radios above.
                Select Case True

                    Case radTankaDecInjiZero.Checked
                        .TankaInjiDecZero = SlipDataAccess.enmInjiDecimalZero.Zero

                    Case radTankaDecInjiSpace.Checked
                        .TankaInjiDecZero = SlipDataAccess.enmInjiDecimalZero.Space

                    Case Else
                        .TankaInjiDecZero = SlipDataAccess.enmInjiDecimalZero.Nasi

                End Select

                .injiKubunKisai = chkInjiKubunKisai.Checked
                .injiTaxInvoiceNo = chkInjiTaxInvoiceNo.Checked

                .WrOn_Nouhin = chkWrOn_Nouhin.Checked
                .WrOn_NouhinHikae = chkWrOn_NouhinHikae.Checked
                .WrOn_Seikyu = chkWrOn_Seikyu.Checked
                .WrOn_2ren = chkWrOn_2ren.Checked

                .WrOn_Nouhin_Sd = chkWrOn_Nouhin_Sd.Checked
                .WrOn_NouhinHikae_Sd = chkWrOn_NouhinHikae_Sd.Checked
                .WrOn_Seikyu_Sd = chkWrOn_Seikyu_Sd.Checked
                .WrOn_2ren_Sd = chkWrOn_2ren_Sd.Checked

                ' The order numbers are stored without Trim, so the width-9 padding from the
                ' Validated handlers is kept, unlike the trimmed text fields below.
                .JyuNoFr = txtJyuNoFr.Text
                .JyuNoTo = txtJyuNoTo.Text
                .BukaCd = txtBukaCd.Text.Trim
                .TanCd = txtTantoCd.Text.Trim
                .Tekiyou_Like = txtTekiyo.Text.Trim
                .TokskTno = txtTokskTno.Text.Trim
                .HinCd = txtHinCd.Text.Trim
                .HinNm_Like = txtHinNm.Text.Trim
                .Kenmei_Like = txtKenmei.Text.Trim
                .Bikou_Like = txtBikou.Text.Trim
                .Inpman = txtInpman.Text.Trim

                ' Sort and preview flags copy straight from their checkboxes.
                .SortTokskCd = chkSortTokskCd.Checked
                .SokudenPreviewOn = chkSokudenPreviewOn.Checked

            End With

            RtnInt = 0

        Catch ex As Exception

            Dim st As New System.Diagnostics.StackTrace(0) '呼び出し元のメソッド名を取得
            PO_ErrMsg = ex.Message + vbCrLf & vbCrLf _
                    & st.GetFrame(0).GetMethod().ReflectedType.ToString + vbCrLf _
                    & st.GetFrame(0).GetMethod().Name

        End Try

        Return RtnInt

    End Function

    ''' <summary>
    ''' Trims the text, then right-aligns it to width 9 with leading spaces, so that string
    ''' comparison orders digit strings by value. For example, "12" becomes "       12". Empty input
    ''' becomes nine spaces, and text longer than 9 characters is left as it is. If To then sorts
    ''' below From, To is set equal to From; for example, an empty To takes the padded From.
    ''' </summary>
    Private Sub txtJyuNoFr_Validated(sender As Object, e As EventArgs) Handles txtJyuNoFr.Validated
        txtJyuNoFr.Text = Trim(txtJyuNoFr.Text)
        txtJyuNoFr.Text = String.Format("{0, " & 9 & "}", txtJyuNoFr.Text)
        If txtJyuNoTo.Text < txtJyuNoFr.Text Then
            txtJyuNoTo.Text = txtJyuNoFr.Text
        End If
    End Sub

    ''' <summary>
    ''' Pads To the same way but does not compare it with From. ErrCheck reports an inverted range
    ''' when OK is pressed.
    ''' </summary>
    Private Sub txtJyuNoTo_Validated(sender As Object, e As EventArgs) Handles txtJyuNoTo.Validated
        txtJyuNoTo.Text = Trim(txtJyuNoTo.Text)
        txtJyuNoTo.Text = String.Format("{0, " & 9 & "}", txtJyuNoTo.Text)
    End Sub

    ''' <summary>
    ''' Each click flips between the expanded and collapsed layouts.
    ''' </summary>
    Private Sub btnKyouyu_Click(sender As Object, e As EventArgs) Handles btnKyouyu.Click
        DispJoken1(Not m_IsDispJoken1)
    End Sub

    ''' <summary>
    ''' 共有項目の表示　非表示
    ''' </summary>
    ''' <param name="PI_IsDisp">True:表示
    '''                         False:非表示</param>
    ''' <remarks></remarks>
    Private Sub DispJoken1(ByVal PI_IsDisp As Boolean)

        ' The shift equals the full height minus the collapsed height of 20. For example, a
        ' 120-pixel group moves the form height and the controls below it by 100. Each call moves
        ' things by this amount unconditionally, so calls must alternate. The constructor assumes
        ' the designer shows the group expanded when it collapses it first.
        Dim DispSa As Integer = m_Height_Joken1 - 20

        If PI_IsDisp Then

            grpJoken1.Height = m_Height_Joken1

            btnKyouyu.Text = "非表示"

            ' Grows the form by the shift so that the groups pushed down below stay visible.
            Me.Height = Me.Height + DispSa

            ' Groups 2 to 4 and Panel1 sit below grpJoken1 and move by the same shift, which keeps
            ' their spacing.
            grpJoken2.Location = New Point(grpJoken2.Location.X, grpJoken2.Location.Y + DispSa)
            grpJoken3.Location = New Point(grpJoken3.Location.X, grpJoken3.Location.Y + DispSa)
            grpJoken4.Location = New Point(grpJoken4.Location.X, grpJoken4.Location.Y + DispSa)
            Panel1.Location = New Point(Panel1.Location.X, Panel1.Location.Y + DispSa)

            m_IsDispJoken1 = True

        Else

            ' Collapsed height 20, the same constant subtracted in DispSa above.
            grpJoken1.Height = 20
            btnKyouyu.Text = "表示"

            ' Shrinks the form by the amount the expanded branch added, so a hide after a show
            ' restores the original size.
            Me.Height = Me.Height - DispSa

            ' Moves the lower groups and Panel1 back up by the same shift.
            grpJoken2.Location = New Point(grpJoken2.Location.X, grpJoken2.Location.Y - DispSa)
            grpJoken3.Location = New Point(grpJoken3.Location.X, grpJoken3.Location.Y - DispSa)
            grpJoken4.Location = New Point(grpJoken4.Location.X, grpJoken4.Location.Y - DispSa)
            Panel1.Location = New Point(Panel1.Location.X, Panel1.Location.Y - DispSa)

            m_IsDispJoken1 = False


        End If

    End Sub

End Class
