' Loads a saved report condition held in m_Joken into the repair-list form's controls, checks the
' user's input, reads the controls back into m_Joken, and saves, overwrites or deletes named
' conditions in the database. GetSyosaiJoken pushes m_Joken into the sort combos, total
' checkboxes, output-item sheet and filter fields, and SetSyosaiJoken rebuilds m_Joken from the
' same controls, so the two must stay in step field by field. The save buttons call SetSyosaiJoken
' and then UpdateJokenDB, which wraps SaveUserJoken in a transaction on AppGlobals.gcnnMain. The
' last region opens lookup dialogs that fill the number-range boxes.
Option Explicit On

Imports System.ComponentModel
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors
Partial Public Class RepairDetailForm
    Inherits Form

#Region " ローカル関数 "

    ''' <summary>
    ''' 詳細条件初期表示
    ''' </summary>
    ''' <remarks></remarks>
    Private Function GetSyosaiJoken(ByRef PO_ErrMsg As String) As Integer
        ' Starts as the failure code so that any exception leaves -255 as the result; only a run
        ' that reaches the end sets 0.
        GetSyosaiJoken = -255
        Try
            With m_Joken
                ' ★ 並べ替え条件
                PrinterHelper.FK04_GetComboSelectIndex(cboKey1, .Key(1))
                PrinterHelper.FK04_GetComboSelectIndex(cboKey2, .Key(2))
                PrinterHelper.FK04_GetComboSelectIndex(cboKey3, .Key(3))
                ' ★ 項目合計
                chkGokeiOn1.Checked = .GokeiOn(1)
                chkGokeiOn2.Checked = .GokeiOn(2)
                chkGokeiOn3.Checked = .GokeiOn(3)

                If .SyukeiGokei = True Then
                    lblSyukeiType.Text = "合計表"
                Else
                    lblSyukeiType.Text = "明細表"
                End If
                chkSouGokeiOn.Checked = .GokeiOn(0)


                ' ★ 出力項目設定
                Dim sv As SheetView
                ' The sheet index encodes the row layout: LineCount 1 selects sheet 0 and
                ' LineCount 2 selects sheet 1, which SetSyosaiJoken later turns back into
                ' LineCount with ActiveSheetIndex + 1.
                spdOutputItem.ActiveSheetIndex = .LineCount - 1

                sv = spdOutputItem.ActiveSheet
                ' Columns are cleared and rebuilt so the sheet holds exactly one column per entry
                ' of DisplayLine1, for example 5 entries give columns 0 to 4.
                sv.Columns.Clear()
                If .DisplayLine1.Count > 0 Then
                    sv.Columns.Add(0, .DisplayLine1.Count)
                End If
                For j As Integer = 0 To .DisplayLine1.Count - 1
                    sv.Cells(0, j).Tag = .DisplayLine1(j).ID
                    sv.Cells(0, j).Text = .DisplayLine1(j).JpnNm
                    If .LineCount = 2 Then
                        ' DisplayLine2 is read with the same index j as DisplayLine1, so with two
                        ' lines it needs at least as many entries as DisplayLine1 or this lookup
                        ' fails and the Catch below reports it.
                        sv.Cells(1, j).Tag = .DisplayLine2(j).ID
                        sv.Cells(1, j).Text = .DisplayLine2(j).JpnNm
                    End If
                Next
                For j As Integer = 0 To sv.ColumnCount - 1
                    ' Widths are set after every cell has its text, so each column fits the
                    ' longest item name loaded into it.
                    sv.Columns(j).Width = sv.Columns(j).GetPreferredWidth
                Next
                ' ★ タブ「伝票状況」
                txtDataNoFr.Text = .DataNoFr
                txtDataNoTo.Text = .DataNoTo
                txtHinCd.Text = .HinCd
                ' CdCheck runs right after each code is loaded so the code box handles the
                ' restored value the same way it would handle a typed one; the same pairing
                ' follows for the other code boxes below.
                txtHinCd.CdCheck()
                txtKikaku.Text = .HinNm2_Like
                txtDenYmdFr.Text = .DenYmdFr
                txtDenYmdTo.Text = .DenYmdTo
                chkSyuriState_Yoyaku.Checked = .SyuriState_Yoyaku
                chkSyuriState_Syuri.Checked = .SyuriState_Syuri
                chkSyuriState_Maintenance.Checked = .SyuriState_Maintenance
                chkSyuriState_Sumi.Checked = .SyuriState_Sumi

                ' ★ タブ「受付修理」
                PrinterHelper.FK04_GetComboSelectIndex(cboJigyou, .JigyouCd)
                txtBukaCd.Text = .BukaCd
                txtBukaCd.CdCheck()

                txtTanCd.Text = .TanCd
                txtTanCd.CdCheck()
                txtNounyuNm.Text = .NounyuNm_Like
                txtNounyuiTel.Text = .TelNo_Like
                txtSyrskNm.Text = .SyrskNm_Like
                txtSyrskTelNo.Text = .SyrskTelNo_Like
                txtKinFr.Text = .KinFr
                txtKinTo.Text = .KinTo
                txtNaiyou.Text = .Naiyou_Like
                txtKekka.Text = .Kekka_Like
                txtInpman.Text = .InpmanCd
                txtInpman.CdCheck()
                txtChgYmdFr.Text = .ChgYmdFr
                txtChgYmdTo.Text = .ChgYmdTo
                txtHinKbn1.Text = .HinKbn1
                txtHinKbn2.Text = .HinKbn2
                txtHinKbn3.Text = .HinKbn3
                txtHinKbn4.Text = .HinKbn4
                txtHinKbn5.Text = .HinKbn5
                txtHinBnrCd1.Text = .HinBnrCd1
                txtHinBnrCd1.CdCheck()
                txtHinBnrCd2.Text = .HinBnrCd2
                txtHinBnrCd2.CdCheck()
                txtHinBnrCd3.Text = .HinBnrCd3
                txtHinBnrCd3.CdCheck()

                ' ★ その他
                chkKaiPage.Checked = .KaiPage
                txtDesignSheetNm.Text = .DesignSheetNm

                ' The summary layout overrides the page-break box: even if .KaiPage restored it as
                ' checked a few lines above, it is forced off and locked here, so this block must
                ' stay after the chkKaiPage assignment.
                If (.SyukeiGokei = True) Then
                    pnlKoumokuGoukei.Dock = DockStyle.Fill
                    lblKoumokuGoukei.Dock = DockStyle.Fill
                    pnlKoumokuGoukei.Visible = True

                    ' Greying and disabling the box keeps the user from turning page breaks back
                    ' on while the summary type is shown.
                    chkKaiPage.BackColor = ControlDefs.lockedBackColor
                    chkKaiPage.Enabled = False
                    chkKaiPage.Checked = False
                Else
                    pnlKoumokuGoukei.Visible = False
                    chkKaiPage.BackColor = Color.Transparent
                    chkKaiPage.Enabled = True
                End If

            End With
            GetSyosaiJoken = 0        ' 関数終了コード（0:正常終了）
            Exit Function

        Catch ex As Exception
            Dim st As New StackTrace(0)
            ' StackTrace(0) frame 0 is this method itself, so the message carries the exception
            ' text followed by the class and method name on separate lines.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        End Try
    End Function

    ''' <summary>
    ''' エラーチェック---登録・削除ボタンｸﾘｯｸ処理
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ErrCheck(ByRef PO_ErrMsg As String) As Integer
        ' Validation failures also leave -255 but with PO_ErrMsg empty, because each failing check
        ' shows its own message box; the caller then has nothing more to display.
        ErrCheck = -255

        Try
            PO_ErrMsg = ""

            ' The free-text boxes are trimmed in place first, so later checks and SetSyosaiJoken
            ' see the same text the user now sees.
            txtNounyuNm.Text = Trim(txtNounyuNm.Text)
            txtNounyuiTel.Text = Trim(txtNounyuiTel.Text)
            txtSyrskNm.Text = Trim(txtSyrskNm.Text)
            txtSyrskTelNo.Text = Trim(txtSyrskTelNo.Text)
            txtNaiyou.Text = Trim(txtNaiyou.Text)
            txtKekka.Text = Trim(txtKekka.Text)

            ' ★ チェック->指定範囲に誤りがある場合はエラーとし、帳票出力は行わない

            '並べ替え条件１，２，３の重複チェック
            If cboKey1.SelectedIndex = cboKey2.SelectedIndex - 1 Then
                tab1.SelectTab(enmTab.General)
                Me.ActiveControl = cboKey2
                MessageBox.Show("並べ替えの選択が重複しています。", "修理明細表", _
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Function
            End If
            ' And binds tighter than Or, so this reads as key1 equals key3 shifted by one, or key2
            ' and key3 both chosen and equal; when both are 0 (nothing chosen) they are equal but
            ' allowed.
            If cboKey1.SelectedIndex = cboKey3.SelectedIndex - 1 Or _
                cboKey2.SelectedIndex <> 0 And _
                cboKey2.SelectedIndex = cboKey3.SelectedIndex Then
                tab1.SelectTab(enmTab.General)
                Me.ActiveControl = cboKey3
                MessageBox.Show("並べ替えの選択が重複しています。", "修理明細表", _
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Function
            End If

            ' Keys must be filled in order: key2 at index 0 with key3 set, for example index 0 and
            ' 2, is refused so no gap is left between sort levels.
            If cboKey2.SelectedIndex = 0 And cboKey3.SelectedIndex <> 0 Then
                tab1.SelectTab(enmTab.General)
                Me.ActiveControl = cboKey2
                MessageBox.Show("並べ替え３を指定する場合は並べ替え２を指定してください", "修理明細表", _
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Function
            End If

            '伝票Noの大小をチェックする
            If Trim(txtDataNoFr.Text) <> "" And _
                Trim(txtDataNoTo.Text) <> "" Then
                ' Both bounds are compared as text, so values of equal width order the same way as
                ' the numbers or dates they hold; an empty bound skips the check and leaves that
                ' side open.
                If txtDataNoFr.Text > txtDataNoTo.Text Then
                    tab1.SelectTab(enmTab.Kihon)
                    Me.ActiveControl = txtDataNoTo
                    MessageBox.Show("伝票Noの範囲指定が不正です", "修理明細表", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
                End If
            End If

            '売上伝票Noの大小をチェックする
            If Trim(txtUriDenNoFr.Text) <> "" And _
                Trim(txtUriDenNoTo.Text) <> "" Then
                If txtUriDenNoFr.Text > txtUriDenNoTo.Text Then
                    tab1.SelectTab(enmTab.Kihon)
                    Me.ActiveControl = txtUriDenNoTo
                    MessageBox.Show("売上伝票Noの範囲指定が不正です", "修理明細表", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
                End If
            End If

            '伝票日付の大小をチェックする
            If Trim(txtDenYmdFr.Text) <> "" And _
                Trim(txtDenYmdTo.Text) <> "" Then
                If txtDenYmdFr.Text > txtDenYmdTo.Text Then
                    tab1.SelectTab(enmTab.Kihon)
                    Me.ActiveControl = txtDenYmdTo
                    MessageBox.Show("伝票日付の範囲指定が不正です", "修理明細表", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
                End If
            End If

            '状況のチェック
            If chkSyuriState_Yoyaku.Checked = False And chkSyuriState_Syuri.Checked = False And chkSyuriState_Maintenance.Checked = False And chkSyuriState_Sumi.Checked = False Then
                tab1.SelectTab(enmTab.Kihon)
                Me.ActiveControl = chkSyuriState_Yoyaku
                MessageBox.Show("状況はどれか１つ以上チェックを付けてください", "修理明細表", _
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Function
            End If

            ' $修理費用
            If txtKinFr.Text <> "" And txtKinTo.Text <> "" Then
                ' Amounts are compared through their numeric Value rather than their text, so 900
                ' to 1000 passes even though the text 900 sorts after 1000.
                If txtKinFr.Value.Value > txtKinTo.Value.Value Then
                    tab1.SelectTab(enmTab.Kihon)
                    Me.ActiveControl = txtKinTo
                    MessageBox.Show("修理費用の範囲指定が不正です", "修理明細表", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
                End If
            End If

            '更新日のチェック
            If Trim(txtChgYmdFr.Text) <> "" And _
                Trim(txtChgYmdTo.Text) <> "" Then
                If txtChgYmdFr.Text > txtChgYmdTo.Text Then
                    tab1.SelectTab(enmTab.Kihon)
                    Me.ActiveControl = txtChgYmdTo
                    MessageBox.Show("更新日の範囲指定が不正です", "修理明細表", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
                End If
            End If

            ' This check does not switch tabs, since the printer combo is focused directly.
            If Trim(cboPrinter.Text) = "" Then
                Me.ActiveControl = cboPrinter
                MessageBox.Show("プリンタを選択してください", "修理明細表", _
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Function
            End If

            ' Reached only after every check passes; any of the Exit Function lines above keeps
            ' the -255 result.
            ErrCheck = 0  ' 関数終了コード(正常：０）
            Exit Function

        Catch ex As Exception
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        End Try
    End Function

    ''' <summary>
    ''' 画面情報をitemに保持
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SetSyosaiJoken(ByRef PO_ErrMsg As String) As Integer
        ' Reads the controls back into m_Joken, the reverse of GetSyosaiJoken; it is also used on
        ' the overwrite path where ErrCheck is not run.
        SetSyosaiJoken = -255

        Try
            txtInpman.CdCheck()             ' 入力者欄が入力された状態でＳＥＴすればＳＥＴされる

            ' Initialize empties m_Joken first so AddHyoji below starts from empty display lists
            ' instead of adding to the previous condition's items.
            m_Joken.Initialize()
            With m_Joken
                ' The condition name comes from the current combo selection, so callers must set
                ' the selection before calling; btnHozonNamae rebuilds the combo with the new name
                ' just for this.
                .JokenNm = cboJoken.SelectedItem.Text

                .Key(1) = cboKey1.SelectedItem.Text
                .Key(2) = cboKey2.SelectedItem.Text
                .Key(3) = cboKey3.SelectedItem.Text

                .GokeiOn(1) = chkGokeiOn1.Checked
                .GokeiOn(2) = chkGokeiOn2.Checked
                .GokeiOn(3) = chkGokeiOn3.Checked

                If lblSyukeiType.Text = "合計表" Then
                    .SyukeiGokei = True
                Else
                    .SyukeiGokei = False
                End If
                .GokeiOn(0) = chkSouGokeiOn.Checked
                .LineCount = Me.spdOutputItem.ActiveSheetIndex + 1

                ' ★ 出力項目設定
                Dim sv = Me.spdOutputItem.ActiveSheet

                For j As Integer = 0 To sv.ColumnCount - 1
                    ' ＩＤと日本語名の登録
                    .AddHyoji(1, MakeCellDef(sv.Cells(0, j).Tag.ToString))
                    If .LineCount = 2 Then
                        .AddHyoji(2, MakeCellDef(sv.Cells(1, j).Tag.ToString))
                    End If
                Next

                ' ★ タブ「伝票状況」
                .DataNoFr = txtDataNoFr.Text               ' ($)伝票番号
                .DataNoTo = txtDataNoTo.Text               ' ($)伝票番号
                .HinCd = txtHinCd.Text                   ' ($)品名コード
                .HinNm2_Like = txtKikaku.Text                  ' ($)仕様・規格
                ' Trimming is repeated here because the overwrite button skips ErrCheck, which
                ' would otherwise have trimmed these boxes.
                .DenYmdFr = txtDenYmdFr.Text.Trim             ' ($)伝票日付
                .DenYmdTo = txtDenYmdTo.Text.Trim             ' ($)伝票日付
                .SyuriState_Yoyaku = chkSyuriState_Yoyaku.Checked
                .SyuriState_Syuri = chkSyuriState_Syuri.Checked
                .SyuriState_Maintenance = chkSyuriState_Maintenance.Checked
                .SyuriState_Sumi = chkSyuriState_Sumi.Checked

                ' ★ タブ「受付修理」
                .JigyouCd = CStr(cboJigyou.SelectedItem.Tag)             ' 事業コード
                .BukaCd = txtBukaCd.Text                    ' 部課コード
                .TanCd = txtTanCd.Text                     ' 担当者コード
                .NounyuNm_Like = Trim(txtNounyuNm.Text)                ' ($)納入先名，事業所名
                .TelNo_Like = Trim(txtNounyuiTel.Text)                    ' ($)TEL，FAX
                .SyrskNm_Like = Trim(txtSyrskNm.Text)
                .SyrskTelNo_Like = Trim(txtSyrskTelNo.Text)
                .KinFr = txtKinFr.Text                     ' 修理費用
                .KinTo = txtKinTo.Text                     ' 修理費用
                .Naiyou_Like = Trim(txtNaiyou.Text)                      ' 修理内容
                .Kekka_Like = Trim(txtKekka.Text)                       ' 修理内容・結果
                .InpmanCd = txtInpman.Text                    ' 入力者
                .ChgYmdFr = Trim(txtChgYmdFr.Text)                    ' 更新日
                .ChgYmdTo = Trim(txtChgYmdTo.Text)                    ' 更新日
                .HinKbn1 = txtHinKbn1.Text
                .HinKbn2 = txtHinKbn2.Text
                .HinKbn3 = txtHinKbn3.Text
                .HinKbn4 = txtHinKbn4.Text
                .HinKbn5 = txtHinKbn5.Text
                .HinBnrCd1 = txtHinBnrCd1.Text
                .HinBnrCd2 = txtHinBnrCd2.Text
                .HinBnrCd3 = txtHinBnrCd3.Text

                ' ★ その他
                .KaiPage = chkKaiPage.Checked                   ' 改頁
                .DesignSheetNm = txtDesignSheetNm.Text.Trim
            End With

            SetSyosaiJoken = 0        ' 関数終了コード（0:正常終了）
            Exit Function

        Catch ex As Exception
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        End Try
    End Function

#End Region

#Region " 共通ボタン "

    ''' <summary>
    ''' 上書クリックイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnHozonUwagaki_Click(sender As Object, e As EventArgs) Handles btnHozonUwagaki.Click
        ' wMsg collects any error text and is shown once in Finally, whether the save failed in
        ' SetSyosaiJoken or raised an exception.
        Dim wMsg As String = ""
        Try
            ' The form is disabled during the save so the user cannot start a second save or
            ' change controls while m_Joken is being rebuilt.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            ' ★ エラーチェック
            '    ErrCheck(wMsg) は使用しない
            ' ★ 条件ハッシュテーブルの作成
            If SetSyosaiJoken(wMsg) < 0 Then Exit Try
            ' ★ ログ出力
            AppGlobals.FK01_WriteOpeLog("条件上書", cboJoken.SelectedItem.Text)

            ' 条件をデータベースに登録
            UpdateJokenDB(cboJoken.SelectedItem.Text, m_Joken, wMsg)
            Exit Try

        Catch ex As Exception
            Dim st As New StackTrace(0)
            wMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If wMsg <> "" Then
                MessageBox.Show(wMsg, "修理明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 登録クリックイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnHozonNamae_Click(sender As Object, e As EventArgs) Handles btnHozonNamae.Click
        ' Messages returned by the helpers land in wMsg and are shown in Finally; checks that
        ' already showed their own box leave it empty.
        Dim wMsg As String = ""

        Try
            Dim wJokenCount As Integer
            ' ★ 既存条件数のチェック...20件を超える場合はエラー
            Dim wJokenNms As New List(Of String)
            ' A negative count means the read failed, with the reason in wMsg for Finally to show.
            wJokenCount = FK12_Joken.ReadJokenNm(wJokenNms, wMsg)
            If wJokenCount < 0 Then Exit Try
            ' Registration is refused once the stored list holds 20 names.
            If wJokenNms.Count = 20 Then
                MessageBox.Show("ユーザが登録できる条件は" & 20 & "個までです", "修理明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Try
            End If

            ' 条件名を入力して下さい
            Dim wKey As String
            Dim wNum As Integer
            ' The current condition name is offered as the default text; Cancel or blank input
            ' gives an empty string after trimming, which ends the handler without saving.
            wKey = InputBox("条件名を入力してください（２０文字まで）", "条件保存", cboJoken.SelectedItem.Text)
            ' Names longer than 20 characters are cut to their first 20, for example a
            ' 25-character name keeps characters 1 to 20.
            wKey = Strings.Left(Trim(wKey), 20)
            If wKey = "" Then Exit Try

            ' 既に同じ条件名が登録されている場合はエラー
            wJokenCount = FK12_Joken.GetJokenNo(wKey, wNum, wMsg)
            If wJokenCount < 0 Then Exit Try
            ' Only the result 15 from GetJokenNo lets the save go on; any other non-negative
            ' result is reported as a name already in use.
            If wJokenCount <> 15 Then
                MessageBox.Show("同じ条件名が既に登録されています", "修理明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Try
            End If

            ' デフォルトの条件名は設定できない
            For i As Integer = 0 To m_defaultJoken.Count - 1
                If wKey = m_defaultJoken(i) Then
                    MessageBox.Show("同じ条件名で登録はできません", "修理明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Try
                End If
            Next

            ' ★ エラーチェック
            wJokenCount = ErrCheck(wMsg)
            If wJokenCount < 0 Then Exit Try

            ' Disabling comes after the dialogs above so those message boxes and the input box run
            ' with the form still enabled.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            With cboJoken
                ' ★ 条件コンボに登録した条件を追加・選択
                ' 既存データを全件クリア
                .Items.Clear()
                ' 再構築
                .AddList(wKey, "")

                ' 作成したデータを選択
                .SelectedIndex = 0
            End With

            ' ★ 上書保存及び削除を有効にする
            btnHozonUwagaki.Enabled = True
            btnHozonSakujo.Enabled = True

            ' ★ 条件ハッシュテーブルの作成
            wJokenCount = SetSyosaiJoken(wMsg)
            If wJokenCount < 0 Then Exit Try
            ' ★ ログ出力
            AppGlobals.FK01_WriteOpeLog("条件保存", wKey)

            ' 条件をデータベースに登録
            wJokenCount = UpdateJokenDB(wKey, m_Joken, wMsg)
            Exit Try

        Catch ex As Exception
            Dim st As New StackTrace(0)
            wMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If wMsg <> "" Then
                MessageBox.Show(wMsg, "修理明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 削除クリックイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnHozonSakujo_Click(sender As Object, e As EventArgs) Handles btnHozonSakujo.Click
        ' Answering anything but Yes leaves the handler with wMsg empty, so nothing more is shown.
        Dim wMsg As String = ""
        Try
            If MessageBox.Show("選択中の帳票種類を削除してもよろしいですか", "修理明細表", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then
                Exit Try
            End If
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            ' ★ ログ出力
            AppGlobals.FK01_WriteOpeLog("条件削除", cboJoken.SelectedItem.Text)

            ' ★ 削除処理
            If FK12_Joken.DeleteJokenFromDB(cboJoken.SelectedItem.Text, wMsg) < 0 Then
                Exit Try
            End If

            ' ★ デフォルトの条件を選択
            JokenSelectChanged(m_defaultJoken(0))

            Exit Try

        Catch ex As Exception
            Dim st As New StackTrace(0)
            wMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If wMsg <> "" Then
                MessageBox.Show(wMsg, "修理明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 条件を登録するためのもの
    ''' </summary>
    ''' <param name="PI_JokenNm"></param>
    ''' <param name="PI_Joken"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function UpdateJokenDB(PI_JokenNm As String, ByRef PI_Joken As Joken, ByRef PO_ErrMsg As String) As Integer
        ' A Boolean initialised to Nothing starts as False, so the rollback in Finally stays off
        ' until BeginTrans has succeeded.
        Dim wTran As Boolean = Nothing
        Dim wMsg As String = ""
        UpdateJokenDB = -255
        Try
            ' BeginTrans, Commit and RollBack on gcnnMain return 0 on success; a non-zero start
            ' aborts before anything is written.
            If AppGlobals.gcnnMain.BeginTrans <> 0 Then
                wMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            wTran = True

            ' ★ 条件の登録
            If SaveUserJoken(m_Joken.JokenNm, PI_Joken, wMsg) < 0 Then Exit Try

            If AppGlobals.gcnnMain.Commit() <> 0 Then
                wMsg = "コミットに失敗しました。"
                Exit Try
            End If
            ' Clearing the flag after a good commit, together with the 0 result, keeps Finally
            ' from rolling back.
            wTran = False
            UpdateJokenDB = 0        ' 関数終了コード（0:正常終了）
            Exit Try

        Catch ex As Exception
            Dim st As New StackTrace(0)
            wMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        Finally
            ' Rolls back only when the transaction was started and the commit did not succeed. The
            ' return value is still -255 then.
            If UpdateJokenDB <> 0 And wTran = True Then
                AppGlobals.gcnnMain.RollBack()
                wTran = False
            End If
            ' The form is re-enabled here as well as in the calling handlers, so the wait cursor
            ' ends even if this is the last step.
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            ' Errors are shown here from the local wMsg rather than passed back through PO_ErrMsg,
            ' so callers see only the return code.
            If wMsg <> "" Then
                MessageBox.Show(wMsg, "修理明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function
#End Region

#Region " 画面間移動 "
    'txtDataNoFr, txtDataNoTo
    Private Sub txtHtuNo_DropDownOpening(sender As Object, e As DropDownOpeningEventArgs) Handles txtDataNoFr.DropDownOpening, txtDataNoTo.DropDownOpening
        '基本的にはDropDownはすぐ閉じますが先に閉じないと show後のフォーカス設定が失敗します。
        CType(e, CancelEventArgs).Cancel = True
        txtDataNo_KeyDown(sender, New KeyEventArgs(Keys.F4))
    End Sub

    Private Sub txtDataNo_KeyDown(sender As Object, e As KeyEventArgs) Handles txtDataNoFr.KeyDown, txtDataNoTo.KeyDown
        Dim wMsg As String = ""

        Try
            Dim ctlText As Ctl_GcColorText = CType(sender, Ctl_GcColorText)
            ' Read-only boxes open no lookup; Exit Sub still runs Finally, where wMsg is empty.
            If ctlText.ReadOnly Then Exit Sub

            Dim dsSansyo As New List(Of FK03Syu.gtypFK03Syu)
            Select Case e.KeyCode
                Case Keys.F4, Keys.Space '=スペースキー,F4キー押下
                    ' Marking the key handled stops Space from also being typed into the box.
                    e.Handled = True
                    ' A 0 result means a row was chosen; the first entry of dsSansyo supplies the
                    ' number written into whichever box raised the event.
                    If FK03Syu.ShowSansyo(Me, dsSansyo, False, False, FK03Syu.genmFK03SyuInitialCond_LogData.OutOfUse) = 0 Then
                        ctlText.Text = dsSansyo(0).DATA_NO

                    End If
            End Select

        Catch ex As Exception
            Dim st As New StackTrace(0)
            wMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        Finally
            If wMsg <> "" Then
                MessageBox.Show(wMsg, "修理明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub


    Private Sub txtDataNoFr_Validated(sender As Object, e As EventArgs) Handles txtDataNoFr.Validated
        ' Compared as text, an empty upper bound is less than any filled lower bound, so for
        ' example From 00123 with an empty To sets To to 00123; a To already at or above From is
        ' kept.
        If txtDataNoTo.Text < txtDataNoFr.Text Then
            txtDataNoTo.Text = txtDataNoFr.Text
        End If
    End Sub
    Private Sub txtJyuNo_DropDownOpening(sender As Object, e As DropDownOpeningEventArgs) Handles txtUriDenNoFr.DropDownOpening, txtUriDenNoTo.DropDownOpening
        '基本的にはDropDownはすぐ閉じますが先に閉じないと show後のフォーカス設定が失敗します。
        CType(e, CancelEventArgs).Cancel = True
        txtJyuNo_KeyDown(sender, New KeyEventArgs(Keys.F4))
    End Sub

    Private Sub txtJyuNo_KeyDown(sender As Object, e As KeyEventArgs) Handles txtUriDenNoFr.KeyDown, txtUriDenNoTo.KeyDown
        Dim wMsg As String = ""

        Try
            Dim ctlText As Ctl_GcColorText = CType(sender, Ctl_GcColorText)
            If ctlText.ReadOnly Then Exit Sub

            Dim dsSansyo As New List(Of FK03Uri.gtypFK03Uri)
            Select Case e.KeyCode
                Case Keys.F4, Keys.Space '=スペースキー,F4キー押下
                    e.Handled = True
                    ' On a 0 result the first chosen row's DEN_NO is copied into the box that
                    ' raised the event, From or To alike.
                    If FK03Uri.ShowSansyo(Me, dsSansyo, FK03Uri.genmFK03InitialCond_KeijoFl.Any, False, False, FK03Uri.genmFK03UriInitialCond_LogData.OutOfUse) = 0 Then
                        ctlText.Text = dsSansyo(0).DEN_NO

                    End If
            End Select

        Catch ex As Exception
            Dim st As New StackTrace(0)
            wMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        Finally
            If wMsg <> "" Then
                MessageBox.Show(wMsg, "修理明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region
End Class
