''' <summary>
''' A settings dialog that loads the shared condition object MDL_DL06_Main.m_Joken into its
''' controls, then writes the edited values back when OK is pressed. The constructor runs
''' InitControl and InitPrinter in order. Each returns 0 on success or -255 with a message, and any
''' failure sends the message to one Finally block that shows it and sets DialogResult to Abort. The
''' printer choice is read from and written to the same ini key, so it carries over between runs.
''' The shared-condition group (grpJoken1) can be folded to 20 pixels; DispJoken1 then shifts the
''' groups below it and resizes the form.
''' </summary>
Public Class ShippingDetailSettingsForm

    ''' <summary>
    ''' Full design height of grpJoken1, captured once before the first fold; DispJoken1 derives its
    ''' shift amount from it.
    ''' </summary>
    Private m_Height_Joken1 As Integer '共有条件コントロールのHeight変更前の高さ
    ''' <summary>
    ''' Starts False, so the constructor's DispJoken1 call folds the group on open.
    ''' </summary>
    Private m_IsDispJoken1 As Boolean = False '共有条件コントロール表示制御 False折りたたみ/True表示

#Region " コンストラクタ "

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Dim strErr As String = ""

        Try

            'ファンクションキーコントロールの初期化、ショートカットキーの設定
            CtlDef.SetShortcuts(Me, GcShortcut1, Nothing, True)

            ' Exit Try skips the remaining setup and jumps to Finally, where the message that
            ' InitControl or InitPrinter filled in is shown.
            If InitControl(strErr) < 0 Then Exit Try 'コントロールの初期化
            If InitPrinter(strErr) < 0 Then Exit Try 'プリンタの設定の初期化

            '高さを保存しておく
            m_Height_Joken1 = grpJoken1.Height

            '画面サイズを初期化
            DispJoken1(m_IsDispJoken1)

            '最初にフォーカスを当てるコントロール
            Me.ActiveControl = txtBukaCd

        Catch ex As Exception
            Dim st As New StackTrace()
            ' Frame 0 of a new StackTrace is the current method, so the message names this form's
            ' type and the constructor that failed.
            strErr = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name

        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, "出荷指示書", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Abort lets the caller see that setup failed, even though the form itself was
                ' still created.
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If

        End Try

    End Sub

#End Region


#Region "イベント"

    ''' <summary>
    ''' フォームキーダウンイベント
    ''' </summary>
    Private Sub ShippingDetailSettingsForm_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        'コンボボックスがDropDown中は、ファンクションキー押下を無効にする
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) = True Then Exit Sub

        'アクティブコントロール発生しない場合は、ファンクションキー押下を無効にする
        If Me.Enabled = False Then Exit Sub

        ' F5 and Escape stand in for the two buttons. Setting Handled before the call keeps the
        ' key from being handled again elsewhere. The buttons' handlers ignore their arguments, so
        ' Nothing is passed.
        Select Case e.KeyCode

            Case Keys.F5     'OK

                e.Handled = True
                btnOk_Click(Nothing, Nothing)

            Case Keys.Escape 'キャンセル

                e.Handled = True
                btnCancel_Click(Nothing, Nothing)

            Case Else

        End Select

    End Sub

    ''' <summary>
    ''' OKボタン押下時の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnOk_Click(sender As System.Object, e As System.EventArgs) Handles btnOk.Click

        Dim strErr As String = ""

        Try

            ' The operation log is written before any values are saved, so it is recorded even if
            ' SetJoken fails afterwards.
            FK01.FK01_WriteOpeLog("設定", "詳細設定の保存")

            ' On failure the form stays open and the message is shown in Finally; nothing is
            ' written to the ini file or sent to WriteUnyo_Kyoyu.
            If SetJoken(strErr) < 0 Then Exit Try '現在の値をメンバー変数にセット

            'iniファイルに書き込む
            If cboPrinter_Kasi.SelectedItem IsNot Nothing Then
                ' The section name is the form name with "002" replaced by "001", matching the
                ' section InitPrinter reads. Both places must stay the same, or the remembered
                ' printer will not be found on the next open.
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), "ZenkaiPrinterName_Kasi", cboPrinter_Kasi.SelectedItem.Text)
            End If

            '一覧表制御情報を書き込む
            MDL_DL06_001.WriteUnyo_Kyoyu()

            'メイン画面の更新
            Me.DialogResult = Windows.Forms.DialogResult.OK
            ' DialogResult is set to OK before Close, so the caller can tell a save apart from
            ' Cancel or Escape, which only close.
            Me.Close()

        Catch ex As Exception
            Dim st As New StackTrace()
            strErr = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name

        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, "出荷指示書", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' キャンセルボタン押下時の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

#End Region

#Region "メソッド"

    ''' <summary>
    ''' 入力叉はJOKENの値のエラーチェック処理
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>正常終了=0 , 異常終了=0以外</returns>
    ''' <remarks>入力されたパラメータのエラーをする</remarks>
    Private Function ErrCheck(ByRef PO_ErrMsg As String) As Integer

        ' -255 remains the result if an exception leaves before the final assignment; callers only
        ' test for a negative value.
        ErrCheck = -255
        Try

            ' The trimmed text is written back into the boxes themselves, so the user sees the
            ' cleaned values. No input is rejected here.
            PO_ErrMsg = ""

            'スペースのトリム
            txtTokskTno.Text = Trim(txtTokskTno.Text)
            txtHinNm.Text = Trim(txtHinNm.Text)
            txtTekiyo.Text = Trim(txtTekiyo.Text)
            txtKenmei.Text = Trim(txtKenmei.Text)
            txtBikou.Text = Trim(txtBikou.Text)


            'チェックを全て通過
            ErrCheck = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' プリンタの初期化
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>正常終了=0 , 異常終了=0以外</returns>
    ''' <remarks></remarks>
    Private Function InitPrinter(ByRef PO_ErrMsg As String) As Integer

        ' Same 0 / -255 contract as the other setup functions, with the exception message going to
        ' PO_ErrMsg.
        InitPrinter = -255

        Dim lngErr As Long
        Dim strIniValue As String = ""
        Try

            '前回使用したプリンタ名があればそれを取得
            Dim wPrinterName_Zenkai As String = ""
            lngErr = Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), "ZenkaiPrinterName_Kasi", strIniValue)
            ' A read error or an empty value leaves the previous printer name empty, and selection
            ' then falls back to the default printer.
            If lngErr = 0 And strIniValue <> "" Then
                wPrinterName_Zenkai = Trim(strIniValue)
            End If

            '前回のプリンタ名
            Dim strPrinterFormal As String = wPrinterName_Zenkai

            'WANプリンタの確認
            Dim strMatchPrinter As String = Com02.Com02_CheckWanPrinter(strPrinterFormal, "", False)

            'プリンタ一覧を取得する
            Dim arrPrinterList As String()
            Dim strDefPrinterName As String = ""
            ' FK04_GetPrinter returns the printer list and fills strDefPrinterName by reference;
            ' both are used for the selection below.
            arrPrinterList = FK04.FK04_GetPrinter(strDefPrinterName)

            '取得したプリンタ一覧
            For LP As Integer = 0 To arrPrinterList.Length - 1
                ' Each printer name is used as both the item's text and its value. The saved
                ' choice is later read back through SelectedItem.Text.
                cboPrinter_Kasi.AddList(arrPrinterList(LP), arrPrinterList(LP))
            Next

            '初期選択するプリンタ
            If strMatchPrinter <> "" Then
                ' Priority order: the matched previous printer first, otherwise the default
                ' printer, otherwise the first list entry.
                FK04.FK04_GetComboSelectIndex(cboPrinter_Kasi, strMatchPrinter, True, 0, 1)
            Else
                FK04.FK04_GetComboSelectIndex(cboPrinter_Kasi, strDefPrinterName, True, 0, 1)
                ' If the default printer is not in the list, the first entry is chosen so that an
                ' item is selected whenever the list is not empty.
                If cboPrinter_Kasi.SelectedIndex = -1 And cboPrinter_Kasi.Items.Count > 0 Then
                    cboPrinter_Kasi.SelectedIndex = 0
                End If
            End If

            'チェックを全て通過
            InitPrinter = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
            Exit Function
        End Try

    End Function


    ''' <summary>
    ''' 各コントロールに起動時の値をセットする
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>正常終了=0 , 異常終了=0以外</returns>
    ''' <remarks></remarks>
    Private Function InitControl(ByRef PO_ErrMsg As String) As Integer

        InitControl = -255

        Try

            '-------------------------
            '共有
            '--------------------------

            With MDL_DL06_Main.m_Joken

                ' Any value other than Zero or Space is shown as the third option, so an
                ' unexpected stored value still leaves exactly one radio button checked.
                Select Case .SurInjiDecZero
                    Case MDL_DL06_001.enmInjiDecimalZero.Zero
                        radSurDecInjiZero.Checked = True
                    Case MDL_DL06_001.enmInjiDecimalZero.Space
                        radSurDecInjiSpace.Checked = True
                    Case Else
                        radSurDecInjiNasi.Checked = True
                End Select

            End With

            '-------------------------
            '都度指定
            '--------------------------

            With MDL_DL06_Main.m_Joken
                txtBukaCd.Text = .BukaCd
                ' CdCheck runs right after each code is loaded, so the code box reflects the
                ' stored value when the form opens.
                txtBukaCd.CdCheck()

                txtTantoCd.Text = .TanCd
                txtTantoCd.CdCheck()

                ' The _Like fields map one-to-one onto text boxes. SetJoken writes them back in
                ' the same pairs, so a field added here needs a matching line there.
                txtTekiyo.Text = .Tekiyou_Like

                txtTokskTno.Text = .TokskTno

                txtHinNm.Text = .HinNm_Like

                txtKenmei.Text = .Kenmei_Like

                txtBikou.Text = .Bikou_Like

                txtInpman.Text = .Inpman
                txtInpman.CdCheck()
            End With

            '-------------------------
            '固定条件
            '-------------------------

            With MDL_DL06_Main.m_Joken
                chkSokudenPreviewOn.Checked = .SokudenPreviewOn
            End With


            '-------------------------
            '印刷設定
            '-------------------------

            'なし

            InitControl = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' m_Jokenのメンバーに画面の値をセットする
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SetJoken(ByRef PO_ErrMsg As String) As Integer

        SetJoken = -255

        Try

            '-------------------------
            '共有
            '--------------------------

            With MDL_DL06_Main.m_Joken

                ' Select Case True takes the first checked radio button in this order; Nasi is
                ' stored when neither Zero nor Space is checked.
                Select Case True
                    Case radSurDecInjiZero.Checked
                        .SurInjiDecZero = MDL_DL06_001.enmInjiDecimalZero.Zero
                    Case radSurDecInjiSpace.Checked
                        .SurInjiDecZero = MDL_DL06_001.enmInjiDecimalZero.Space
                    Case Else
                        .SurInjiDecZero = MDL_DL06_001.enmInjiDecimalZero.Nasi
                End Select

            End With

            '-------------------------
            '都度指定
            '--------------------------

            With MDL_DL06_Main.m_Joken
                ' Values are trimmed as they are stored, so a box holding only spaces is saved as
                ' an empty string.
                .BukaCd = txtBukaCd.Text.Trim
                .TanCd = txtTantoCd.Text.Trim
                .Tekiyou_Like = txtTekiyo.Text.Trim
                .TokskTno = txtTokskTno.Text.Trim
                .HinNm_Like = txtHinNm.Text.Trim
                .Kenmei_Like = txtKenmei.Text.Trim
                .Bikou_Like = txtBikou.Text.Trim
                .Inpman = txtInpman.Text.Trim
            End With

            '-------------------------
            '固定条件
            '-------------------------

            With MDL_DL06_Main.m_Joken
                .SokudenPreviewOn = chkSokudenPreviewOn.Checked
            End With


            '-------------------------
            '印刷設定
            '-------------------------

            'なし


            'チェックを全て通過
            SetJoken = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
            Exit Function
        End Try

    End Function

#End Region

    Private Sub btnKyouyu_Click(sender As System.Object, e As System.EventArgs) Handles btnKyouyu.Click
        ' Passing the opposite of the current state makes each click alternate between folding and
        ' unfolding.
        DispJoken1(Not m_IsDispJoken1)
    End Sub

    Private Sub DispJoken1(PI_IsDisp As Boolean)

        Dim height_Joken1_Diff As Integer '各コントロールの変化量
        ' 20 is the folded height of grpJoken1. For example, a saved height of 120 gives a shift
        ' of 100: folding sets the group to 20, makes the form 100 shorter and moves grpJoken2-4
        ' and Panel1 up by 100. Unfolding undoes this.
        height_Joken1_Diff = m_Height_Joken1 - 20

        ' Positions move by a relative amount, so calls must alternate between states. Calling
        ' twice with the same value would shift the layout twice.
        If PI_IsDisp = True Then '表示に設定

            ''設定の違いで高さが異なるのでここでセットする
            grpJoken1.Height = m_Height_Joken1

            btnKyouyu.Text = "非表示"
            Me.Height = Me.Height + height_Joken1_Diff '画面の高さ+共有項目コントロールの変化量
            grpJoken2.Location = New System.Drawing.Point(grpJoken2.Location.X, grpJoken2.Location.Y + height_Joken1_Diff)
            grpJoken3.Location = New System.Drawing.Point(grpJoken3.Location.X, grpJoken3.Location.Y + height_Joken1_Diff)
            grpJoken4.Location = New System.Drawing.Point(grpJoken4.Location.X, grpJoken4.Location.Y + height_Joken1_Diff)
            Panel1.Location = New System.Drawing.Point(Panel1.Location.X, Panel1.Location.Y + height_Joken1_Diff)

            m_IsDispJoken1 = True

        Else

            grpJoken1.Height = 20

            btnKyouyu.Text = "表示"
            Me.Height = Me.Height - height_Joken1_Diff '画面の高さ-共有項目コントロールの変化量
            grpJoken2.Location = New System.Drawing.Point(grpJoken2.Location.X, grpJoken2.Location.Y - height_Joken1_Diff)
            grpJoken3.Location = New System.Drawing.Point(grpJoken3.Location.X, grpJoken3.Location.Y - height_Joken1_Diff)
            grpJoken4.Location = New System.Drawing.Point(grpJoken4.Location.X, grpJoken4.Location.Y - height_Joken1_Diff)
            Panel1.Location = New System.Drawing.Point(Panel1.Location.X, Panel1.Location.Y - height_Joken1_Diff)

            m_IsDispJoken1 = False

        End If

    End Sub
End Class
