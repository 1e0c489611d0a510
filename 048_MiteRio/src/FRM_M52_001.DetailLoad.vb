' Part of the product-master form that loads one product into the detail panel and tracks edits to
' it. Leaving the code box either puts the panel into add mode for an unknown code or fills every
' detail control from the record that m_clsHin.GetHin returns in m_hinData(0). lblMode.Text
' reading "修正" is the shared flag: the modification handlers act only while it is set, and the
' load sets it before filling the fields. The search radio buttons reformat the condition box. A
' background worker runs KousinHin, and its completion handler either goes to the top screen or
' returns to the list or detail panel.
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors
Imports System.IO
Imports System.Net

Partial Public Class FRM_M52_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Runs after the code box validates, and only once per entry. A read-only code box means a
    ''' record is already in add or edit mode, so focus just moves on. Otherwise the code goes
    ''' through a case-insensitive duplicate check and a lookup. A Com01Err.Inv result opens add
    ''' mode. Any other non-negative result fills the controls from m_hinData(0).
    ''' </summary>
    Private Sub txtCd_Validated(sender As Object, e As EventArgs) Handles txtCd.Validated
        Dim strErrMsg As String = ""
        Try
            ' An empty code returns at once with no message. Finally still runs and re-enables the
            ' form.
            If txtCd.Text = "" Then Return

            'モードが登録の場合のみここを通る
            If txtCd.ReadOnly = True Then
                Me.ActiveControl = txtNm1
                Return
            End If

            ' The form stays disabled with a wait cursor during the database calls. The early
            ' Returns below depend on Finally to undo this.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            Dim intRtn As Integer
            ' Only -100 gets its own message, which clears the code and returns focus to it. Other
            ' negative results return quietly, unless CheckCd_Lower filled strErrMsg, which
            ' Finally then shows.
            intRtn = m_clsHin.CheckCd_Lower(txtCd.Text, strErrMsg)

            If intRtn < 0 Then
                If intRtn = -100 Then
                    MessageBox.Show("大文字・小文字違いの同じコードが登録済みのため、このコードは登録できません", "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    txtCd.Text = ""
                    Me.ActiveControl = txtCd
                End If
                Return
            End If

            'データがあるかを調べる場合は、M52_Main.mdlが出来ていないので
            'データを取得してみることにする
            m_clsHin.m_Joken.Initialize()
            ' Both ends of the code range are set to the same code, so the lookup spans exactly
            ' that one code: "A100" gives Cd1 = Cd2 = "A100".
            m_clsHin.m_Joken.Cd1 = txtCd.Text
            m_clsHin.m_Joken.Cd2 = txtCd.Text

            ' A negative result leaves at once, and any message in strErrMsg is shown by Finally.
            ' The found branch reads m_hinData(0), so that branch needs GetHin to have filled at
            ' least one element.
            intRtn = m_clsHin.GetHin(m_hinData, strErrMsg)
            If intRtn < 0 Then Return

            If intRtn = Com01Err.Inv Then
                'データがない場合は追加か修正かを決定
                If m_kengenAdd = False Then
                    MessageBox.Show("追加権限がないので新しい商品は登録できません", "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    txtCd.Text = ""
                    Me.ActiveControl = txtCd
                    Return
                End If

                lblMode.Visible = True

                'コード入力は継続できるようにする
                txtCd.ReadOnly = True

                '個別用のパネルと背景、見出しを表示する
                pnlKobetuBody.Enabled = True
                ' The form is re-enabled here, ahead of the panel and focus changes. Finally does
                ' the same again on exit.
                Me.Enabled = True
                Me.Cursor = Cursors.Default

                pnlKobetuBody.Visible = True

                'フォーカスの設定
                Me.ActiveControl = txtHinBnrCd1

                'コントロールの背景色を変更
                Call SubChangeMode(MyMode.KobetuAdd)        '個別追加モード

            Else
                '明細を表示
                Call FK01_WriteOpeLog("個別表示", "商品コード: " & txtCd.Text)

                '権限があるかチェック
                If m_kengenHyj = False Then
                    MessageBox.Show("権限が無いので表示できません", "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    txtCd.Text = ""
                    Me.ActiveControl = txtCd
                    Return
                End If

                ' Without edit permission the record is still shown; only a notice appears. With
                ' edit permission, the office combo is locked when three things hold: the record's
                ' office code is non-blank, it differs from the user's input office, and the role
                ' is not OtherJigyoOK. For example, record "02" against user "01" locks the combo.
                ' VB's And evaluates all three operands.
                If m_kengenEdt = False Then
                    MessageBox.Show("修正権限がないので修正後の登録はできません", "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else

                    '他事業所データの場合の処理
                    '他事業所データの場合は事業所変更不可
                    If m_hinData(0).JIGYOU_CD.Trim <> "" And gstrInpJigyou.Trim <> m_hinData(0).JIGYOU_CD.Trim And gstrInpYaku <> genmYaku.OtherJigyoOK Then
                        cboJigyou.ReadOnly = True
                        MessageBox.Show("他事業所データの変更権限がないので修正後の登録、削除はできません", "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End If

                pnlKobetuBody.Visible = True
                ' The mode label is set before the fields are filled, so handlers that check for
                ' "修正" are already active while the values below are written.
                lblMode.Text = "修正"
                lblMode.BackColor = gcolorModeEdt
                lblMode.Visible = True


                '各値をセット
                With m_hinData(0)
                    'キー値保護
                    txtCd.ReadOnly = True

                    '商品名
                    txtNm1.Text = Trim(.NM1)

                    '略称
                    txtKm.Text = Trim(.KM)

                    '略称
                    txtRm.Text = Trim(.RM)

                    ' SetItemHyoji_HinSyu is given the record's kind code before the combo
                    ' selection is looked up by that same code.
                    Call SetItemHyoji_HinSyu(m_hinData(0).HIN_SYU_CD, cboHinSyuCd)
                    FK04_GetComboSelectIndex(cboHinSyuCd, .HIN_SYU_CD, True, 0, 0)

                    '使用区分
                    If .SIYO_KBN = genmSiyoKbn.SiyoOn Then
                        radSiyoOn.Checked = True
                    Else
                        radSiyoOff.Checked = True
                    End If

                    '区分1
                    txtHinBnrCd1.Text = .HIN_BNR_CD1

                    '区分1略称
                    lblHinBnrNm1.Text = .HIN_BNR_NM1

                    '区分2
                    txtHinBnrCd2.Text = .HIN_BNR_CD2

                    '区分2略称
                    lblHinBnrNm2.Text = .HIN_BNR_NM2

                    '区分3
                    txtHinBnrCd3.Text = .HIN_BNR_CD3

                    '区分3略称
                    lblHinBnrNm3.Text = .HIN_BNR_NM3

                    '単位
                    cboTaniNm.Text = Trim(.TANI_NM)

                    '入数
                    txtTaniJur.Value = .TANI_JUR

                    '画像パス
                    txtGazoPath.Text = Trim(.GAZO_PATH)

                    ' Image loading has its own Try, so a bad path only shows the error image and
                    ' the rest of the fill continues. Exception types other than the three caught
                    ' here go to the outer Catch and end the fill early.
                    Try
                        If Trim(.GAZO_PATH) = "" Then
                            picHinGazo.ImageLocation = ""
                        Else
                            picHinGazo.SizeMode = PictureBoxSizeMode.Zoom
                            ' Text that starts with "http" is loaded asynchronously by the
                            ' PictureBox. Anything else is read synchronously as a local file
                            ' path.
                            If txtGazoPath.Text.IndexOf("http") = 0 Then
                                picHinGazo.LoadAsync(Trim(txtGazoPath.Text))
                            Else
                                ' Image.FromStream needs its stream open for as long as the image
                                ' is used, so a copy is kept and the stream is closed.
                                Using fStr As New FileStream(Trim(txtGazoPath.Text), FileMode.Open, FileAccess.Read)
                                    Using imgSrc As Image = Image.FromStream(fStr)
                                        picHinGazo.Image = New Bitmap(imgSrc)
                                    End Using
                                End Using
                            End If
                        End If
                    Catch errWeb As WebException
                        ' On a web failure focus moves to the path box for correction, and the
                        ' control's error image is shown centred rather than zoomed.
                        ActiveControl = txtGazoPath
                        picHinGazo.SizeMode = PictureBoxSizeMode.CenterImage
                        picHinGazo.Image = picHinGazo.ErrorImage
                    Catch errIo As DirectoryNotFoundException
                        picHinGazo.Image = Nothing
                        ActiveControl = txtGazoPath
                        picHinGazo.SizeMode = PictureBoxSizeMode.CenterImage
                        picHinGazo.Image = picHinGazo.ErrorImage
                    Catch errNot As FileNotFoundException
                        picHinGazo.Image = Nothing
                        ActiveControl = txtGazoPath
                        picHinGazo.SizeMode = PictureBoxSizeMode.CenterImage
                        picHinGazo.Image = picHinGazo.ErrorImage
                    End Try

                    'コメント
                    txtComment.Text = .COMMENT

                    ' The Boolean TANPIN_FL becomes the combo code "1" or "0" for the lookup.
                    FK04_GetComboSelectIndex(cboTanpinFl, If(.TANPIN_FL = True, "1", "0"), True, 0, 0)
                    FK04_GetComboSelectIndex(cboKizaiFl, .KIZAI_FL, True, 0, 0)

                    FK04_GetComboSelectIndex(cboNouhinPrinFl, .NOUHIN_PRIN_FL, True, 0, 0)
                    FK04_GetComboSelectIndex(cboSyukkaPrinFl, .SYUKKA_PRIN_FL, True, 0, 0)

                    txtHinKbn1.Text = .HIN_KBN1
                    txtHinKbn2.Text = .HIN_KBN2
                    txtHinKbn3.Text = .HIN_KBN3
                    txtHinKbn4.Text = .HIN_KBN4
                    txtHinKbn5.Text = .HIN_KBN5

                    '事業所
                    FK04_GetComboSelectIndex(cboJigyou, .JIGYOU_CD, True, 0, 0) '事業所コード

                    FK04_GetComboSelectIndex(cboZaikoYouhi, .ZAIKO_YOUHI, True, 0, 0)           '在庫用品
                    FK04_GetComboSelectIndex(cboKngHsuFl, .KNG_HSU_FL, True, 0, 0)              '金額端数
                    FK04_GetComboSelectIndex(cboKakerituYouhi, .KAKERITU_YOUHI, True, 0, 0)     '掛率用品
                    FK04_GetComboSelectIndex(cboGenkaHou, .GENKA_HOU, True, 0, 0)               '原価方法
                    FK04_GetComboSelectIndex(cboTanaHou, .TANA_HOU, True, 0, 0)                 '棚方法

                    '税コード(売上)
                    FK04_GetComboSelectIndex(cboKazeiUricd, .KAZEI_URICD, True, 0, 0)
                    FK04_GetComboSelectIndex(cboKazeiSircd, .KAZEI_SIRCD, True, 0, 0)           '税コード(仕入)
                    FK04_GetComboSelectIndex(cboKazeiUricdHosyo, .KAZEI_URICD_HOSYO, True, 0, 0)     '保証売上税コード

                    '保証区分
                    FK04_GetComboSelectIndex(cboHosyoTypeFl, .HOSYO_TYPE_FL, True, 0, 0)
                    txtHosyoRitu.Value = .HOSYO_RITU
                    ' The type handler is called directly with Nothing arguments, after both the
                    ' guarantee type and the rate have been loaded, so it works from the record's
                    ' values.
                    cboHosyoTypeFl_SelectedIndexChanged(Nothing, Nothing)

                    txtHosyoNissu.Value = .HOSYO_NISSU
                    txtHiriSur.Value = .HIRI_SUR                   '端数
                    txtHatuLotto.Value = .HATU_LOTTO               '発注ロット
                    txtLeadTime.Value = .LEAD_TIME

                    '備考
                    txtBikou.Text = .BIKOU
                    '備考2
                    txtBikou2.Text = .BIKOU2
                    '備考3
                    txtBikou3.Text = .BIKOU3

                    txtTokskCd.Text = .TOKSK_CD
                    lblTokskRm.Text = .TOKSK_RM

                    txtSirskCd.Text = .SIRSK_CD

                    lblSirskRm.Text = .SIRSK_RM

                    ' The accounting fields are touched only when the unpaid option is Ari.
                    ' Otherwise they keep whatever they held before.
                    If gunyMIHARAI_OPTION = genmMiharaiOption.Ari Then
                        ' Only a SYOKEIHI_FL of 1 checks the box, and any other value clears it.
                        ' The change handler is then called directly so dependent controls follow
                        ' the loaded value.
                        If .SYOKEIHI_FL = 1 Then
                            chkSyokeihiFl.Checked = True
                        Else
                            chkSyokeihiFl.Checked = False
                        End If

                        chkSyokeihiFl_CheckedChanged(Nothing, Nothing)

                        txtBugyoKariKmk.Text = .BUGYO_KARI_KMK
                        txtDaijinKariKmk.Text = .DAIJIN_KARI_KMK
                        txtYayoiKariKmk.Text = .YAYOI_KARI_KMK

                        '仮受補助科目
                        If .BUGYO_KARI_HJO_FL = 1 Then
                            ' The same 1-or-other rule applies to BUGYO_KARI_HJO_FL, followed by a
                            ' direct call to its handler.
                            chkKariHjoFl.Checked = True
                        Else
                            chkKariHjoFl.Checked = False
                        End If

                        chkKariHjoFl_CheckedChanged(Nothing, Nothing)

                        txtBugyoKariHjo.Text = .BUGYO_KARI_HJO
                        txtDaijinKariHjo.Text = .DAIJIN_KARI_HJO
                        txtYayoiKariHjo.Text = .YAYOI_KARI_HJO

                        ' A positive denCount disables the checkbox and paints it with the locked
                        ' colour. This runs after the handler call, so the handler cannot undo it.
                        If .denCount > 0 Then
                            chkSyokeihiFl.Enabled = False
                            chkSyokeihiFl.BackColor = CtlDef.lockedBackColor        '背景色を変更（ﾛｯｸされているとわかるように）
                        End If

                    End If


                    '単価
                    txtHgenTnkNuki.Value = .HGEN_TNK_NUKI
                    txtHuriTnkNuki.Value = .HURI_TNK_NUKI
                    txtUriTnk1_Nuki.Value = .URI_TNK1_NUKI
                    txtUriTnk2_Nuki.Value = .URI_TNK2_NUKI
                    txtUriTnk3_Nuki.Value = .URI_TNK3_NUKI
                    txtUriTnk4_Nuki.Value = .URI_TNK4_NUKI
                    txtHsirTnkNuki.Value = .HSIR_TNK_NUKI

                    '単価(契約)
                    txtHgenTnkNukiKihon.Value = .HGEN_TNK_NUKI_KIHON
                    txtHuriTnkNukiKihon.Value = .HURI_TNK_NUKI_KIHON
                    txtUriTnk1_NukiKihon.Value = .URI_TNK1_NUKI_KIHON
                    txtUriTnk2_NukiKihon.Value = .URI_TNK2_NUKI_KIHON
                    txtUriTnk3_NukiKihon.Value = .URI_TNK3_NUKI_KIHON
                    txtUriTnk4_NukiKihon.Value = .URI_TNK4_NUKI_KIHON

                    '単価（保証）
                    txtHgenTnkNukiHosyo.ReadOnly = False
                    txtHuriTnkNukiHosyo.ReadOnly = False
                    txtUriTnk1_NukiHosyo.ReadOnly = False
                    txtUriTnk2_NukiHosyo.ReadOnly = False
                    txtUriTnk3_NukiHosyo.ReadOnly = False
                    txtUriTnk4_NukiHosyo.ReadOnly = False
                    ' The guarantee price values are written only after the boxes have been
                    ' unlocked.
                    txtHgenTnkNukiHosyo.Value = .HGEN_TNK_NUKI_HOSYO
                    txtHuriTnkNukiHosyo.Value = .HURI_TNK_NUKI_HOSYO
                    txtUriTnk1_NukiHosyo.Value = .URI_TNK1_NUKI_HOSYO
                    txtUriTnk2_NukiHosyo.Value = .URI_TNK2_NUKI_HOSYO
                    txtUriTnk3_NukiHosyo.Value = .URI_TNK3_NUKI_HOSYO
                    txtUriTnk4_NukiHosyo.Value = .URI_TNK4_NUKI_HOSYO

                    '単価(リース)
                    txtHgenTnkNukiRent.Value = .HGEN_TNK_NUKI_RENT
                    txtHuriTnkNukiRent.Value = .HURI_TNK_NUKI_RENT
                    txtUriTnk1_NukiRent.Value = .URI_TNK1_NUKI_RENT
                    txtUriTnk2_NukiRent.Value = .URI_TNK2_NUKI_RENT
                    txtUriTnk3_NukiRent.Value = .URI_TNK3_NUKI_RENT
                    txtUriTnk4_NukiRent.Value = .URI_TNK4_NUKI_RENT

                    '単価(レンタル・日)
                    txtHgenTnkNukiHi.Value = .HGEN_TNK_NUKI_HI
                    txtHuriTnkNukiHi.Value = .HURI_TNK_NUKI_HI
                    txtUriTnk1_NukiHi.Value = .URI_TNK1_NUKI_HI
                    txtUriTnk2_NukiHi.Value = .URI_TNK2_NUKI_HI
                    txtUriTnk3_NukiHi.Value = .URI_TNK3_NUKI_HI
                    txtUriTnk4_NukiHi.Value = .URI_TNK4_NUKI_HI

                    '単価(レンタル・月)
                    txtHgenTnkNukiTuki.Value = .HGEN_TNK_NUKI_TUKI
                    txtHuriTnkNukiTuki.Value = .HURI_TNK_NUKI_TUKI
                    txtUriTnk1_NukiTuki.Value = .URI_TNK1_NUKI_TUKI
                    txtUriTnk2_NukiTuki.Value = .URI_TNK2_NUKI_TUKI
                    txtUriTnk3_NukiTuki.Value = .URI_TNK3_NUKI_TUKI
                    txtUriTnk4_NukiTuki.Value = .URI_TNK4_NUKI_TUKI

                    txtMessonTnkNuki.Value = .MESSON_TNK_NUKI

                    '在庫単価
                    txtZaikoTnkNuki.Value = .ZAIKO_TNK_NUKI

                    '備品コード1
                    txtHinCd_Accessory_1.Text = .HIN_CD_ACCESSORY_1
                    ' CdCheck runs on each accessory code box right after its text is written. The
                    ' matching quantities are assigned afterwards, in the same 1 to 10 order.
                    txtHinCd_Accessory_1.CdCheck()

                    '備品コード2
                    txtHinCd_Accessory_2.Text = .HIN_CD_ACCESSORY_2
                    txtHinCd_Accessory_2.CdCheck()

                    '備品コード3
                    txtHinCd_Accessory_3.Text = .HIN_CD_ACCESSORY_3
                    txtHinCd_Accessory_3.CdCheck()

                    '備品コード4
                    txtHinCd_Accessory_4.Text = .HIN_CD_ACCESSORY_4
                    txtHinCd_Accessory_4.CdCheck()

                    '備品コード5
                    txtHinCd_Accessory_5.Text = .HIN_CD_ACCESSORY_5
                    txtHinCd_Accessory_5.CdCheck()

                    '備品コード6
                    txtHinCd_Accessory_6.Text = .HIN_CD_ACCESSORY_6
                    txtHinCd_Accessory_6.CdCheck()

                    '備品コード7
                    txtHinCd_Accessory_7.Text = .HIN_CD_ACCESSORY_7
                    txtHinCd_Accessory_7.CdCheck()

                    '備品コード8
                    txtHinCd_Accessory_8.Text = .HIN_CD_ACCESSORY_8
                    txtHinCd_Accessory_8.CdCheck()

                    '備品コード9
                    txtHinCd_Accessory_9.Text = .HIN_CD_ACCESSORY_9
                    txtHinCd_Accessory_9.CdCheck()

                    '備品コード10
                    txtHinCd_Accessory_10.Text = .HIN_CD_ACCESSORY_10
                    txtHinCd_Accessory_10.CdCheck()

                    '数量1
                    txtSur_Accessory_1.Value = .SUR_ACCESSORY_1

                    '数量2
                    txtSur_Accessory_2.Value = .SUR_ACCESSORY_2

                    '数量3
                    txtSur_Accessory_3.Value = .SUR_ACCESSORY_3

                    '数量4
                    txtSur_Accessory_4.Value = .SUR_ACCESSORY_4

                    '数量5
                    txtSur_Accessory_5.Value = .SUR_ACCESSORY_5

                    '数量6
                    txtSur_Accessory_6.Value = .SUR_ACCESSORY_6

                    '数量7
                    txtSur_Accessory_7.Value = .SUR_ACCESSORY_7

                    '数量8
                    txtSur_Accessory_8.Value = .SUR_ACCESSORY_8

                    '数量9
                    txtSur_Accessory_9.Value = .SUR_ACCESSORY_9

                    '数量10
                    txtSur_Accessory_10.Value = .SUR_ACCESSORY_10

                    '最終更新日
                    lblMntYmd.Text = .MNT_YMD

                    '最終更新者
                    lblInpman.Text = .INPMAN

                    '更新回数
                    lblCnter.Text = .CNTER & "回"

                End With

                'コントロールの背景色を変更
                Call InitKobetuModified()

                ' Re-enabled before focus is set and the mode is switched. Finally repeats this.
                Me.Enabled = True
                Me.Cursor = Cursors.Default

                'フォーカスの設定
                Me.ActiveControl = txtHinBnrCd1

                ' Edit mode is entered last, after every value is loaded and InitKobetuModified
                ' has run.
                Call SubChangeMode(MyMode.KobetuEdit)        '個別編集モード
            End If

        Catch ex As Exception
            ' The message combines the exception text with the type and method name of frame 0 of
            ' a new StackTrace, which is this handler. Finally displays it.
            Dim objStack As New StackTrace()
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                & objStack.GetFrame(0).GetMethod.ReflectedType.ToString() & vbCrLf _
                & objStack.GetFrame(0).GetMethod.Name
        Finally
            ' Finally runs on every path, including each early Return, so any collected message is
            ' shown and the form is always re-enabled.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            Me.Enabled = True
            Me.Cursor = Cursors.Default

        End Try

    End Sub

    ''' <summary>
    ''' The abbreviation is filled from the name only when it is blank or whitespace, so an existing
    ''' abbreviation is never overwritten.
    ''' </summary>
    Private Sub txtNm1_Validated(sender As Object, e As EventArgs) Handles txtNm1.Validated
        If Trim(txtRm.Text) = "" Then
            txtRm.Text = txtNm1.Text
        End If

    End Sub


    Private Sub txtCd_SansyoSelected(ByRef sender As Object, ByVal Cd As String) Handles txtCd.SansyoSelected
        ' After a code is chosen from the lookup, focus moves forward like Tab: tab stops only,
        ' into nested controls, wrapping at the end.
        SelectNextControl(CType(sender, Control), True, True, True, True)

    End Sub

    '
    ' ラジオボタンチェック時
    '
    Private Sub radSearchCd_CheckedChanged(sender As Object, e As EventArgs) Handles radSearchCd.CheckedChanged
        ' CheckedChanged fires both on the button losing its check and on the one gaining it, so
        ' only the newly checked button acts. It clears the condition and copies ImeMode and
        ' Format from the field being searched, here the code box.
        If radSearchCd.Checked = True Then
            txtJoken.Text = ""
            txtJoken.ImeMode = txtCd.ImeMode
            txtJoken.Format = txtCd.Format
        End If

    End Sub

    Private Sub radSearchNm_CheckedChanged(sender As Object, e As EventArgs) Handles radSearchNm.CheckedChanged
        ' The same as the code search, but the condition box takes the product name's input
        ' settings.
        If radSearchNm.Checked = True Then
            txtJoken.Text = ""
            txtJoken.ImeMode = txtNm1.ImeMode
            txtJoken.Format = txtNm1.Format
        End If

    End Sub

    Private Sub radSearchKm_CheckedChanged(sender As Object, e As EventArgs) Handles radSearchKm.CheckedChanged
        ' The same again, with the short name's input settings.
        If radSearchKm.Checked = True Then
            txtJoken.Text = ""
            txtJoken.ImeMode = txtKm.ImeMode
            txtJoken.Format = txtKm.Format
        End If

    End Sub

    Private Sub DetailField_ModifiedChanged(sender As Object, e As EventArgs) Handles _
                    txtLeadTime.ModifiedChanged, txtHiriSur.ModifiedChanged, cboKazeiUricd.ModifiedChanged, cboHinSyuCd.ModifiedChanged,
                    cboKazeiSircd.ModifiedChanged, cboKngHsuFl.ModifiedChanged, cboKakerituYouhi.ModifiedChanged, cboZaikoYouhi.ModifiedChanged,
                    cboTanaHou.ModifiedChanged, cboGenkaHou.ModifiedChanged, txtHgenTnkNuki.ModifiedChanged, txtHsirTnkNuki.ModifiedChanged,
                    txtUriTnk4_Nuki.ModifiedChanged, txtUriTnk3_Nuki.ModifiedChanged, txtUriTnk2_Nuki.ModifiedChanged, txtUriTnk1_Nuki.ModifiedChanged,
                    txtHuriTnkNuki.ModifiedChanged, txtSirskCd.ModifiedChanged, txtTokskCd.ModifiedChanged, txtTaniJur.ModifiedChanged,
                    cboJigyou.ModifiedChanged, cboTaniNm.ModifiedChanged, txtHatuLotto.ModifiedChanged, txtHinBnrCd3.ModifiedChanged,
                    txtHinBnrCd2.ModifiedChanged, txtComment.ModifiedChanged, txtHuriTnkNukiKihon.ModifiedChanged, txtZaikoTnkNuki.ModifiedChanged,
                    txtMessonTnkNuki.ModifiedChanged, cboTanpinFl.ModifiedChanged, cboNouhinPrinFl.ModifiedChanged, cboKazeiUricdHosyo.ModifiedChanged,
                    txtUriTnk4_NukiHosyo.ModifiedChanged, txtUriTnk3_NukiHosyo.ModifiedChanged, txtUriTnk2_NukiHosyo.ModifiedChanged, txtUriTnk1_NukiHosyo.ModifiedChanged,
                    txtHuriTnkNukiHosyo.ModifiedChanged, txtHgenTnkNukiRent.ModifiedChanged, txtHuriTnkNukiRent.ModifiedChanged, txtUriTnk1_NukiRent.ModifiedChanged,
                    txtUriTnk2_NukiRent.ModifiedChanged, txtUriTnk4_NukiTuki.ModifiedChanged, txtUriTnk3_NukiRent.ModifiedChanged, txtUriTnk4_NukiHi.ModifiedChanged,
                    txtUriTnk4_NukiRent.ModifiedChanged, txtUriTnk3_NukiTuki.ModifiedChanged, txtUriTnk3_NukiHi.ModifiedChanged, txtUriTnk2_NukiTuki.ModifiedChanged,
                    txtUriTnk2_NukiHi.ModifiedChanged, txtUriTnk1_NukiTuki.ModifiedChanged, txtUriTnk1_NukiHi.ModifiedChanged, txtHuriTnkNukiTuki.ModifiedChanged,
                    txtHuriTnkNukiHi.ModifiedChanged, txtHgenTnkNukiTuki.ModifiedChanged, txtHgenTnkNukiHi.ModifiedChanged, cboHosyoTypeFl.ModifiedChanged,
                    txtHosyoRitu.ModifiedChanged, cboKizaiFl.ModifiedChanged, txtBugyoKariHjo.ModifiedChanged, txtYayoiKariHjo.ModifiedChanged,
                    txtBugyoKariKmk.ModifiedChanged, txtYayoiKariKmk.ModifiedChanged, txtHosyoNissu.ModifiedChanged, txtDaijinKariHjo.ModifiedChanged,
                    txtDaijinKariKmk.ModifiedChanged, cboSyukkaPrinFl.ModifiedChanged, txtUriTnk4_NukiKihon.ModifiedChanged, txtUriTnk3_NukiKihon.ModifiedChanged,
                    txtUriTnk2_NukiKihon.ModifiedChanged, txtUriTnk1_NukiKihon.ModifiedChanged, txtSur_Accessory_10.ModifiedChanged, txtSur_Accessory_9.ModifiedChanged,
                    txtSur_Accessory_8.ModifiedChanged, txtSur_Accessory_7.ModifiedChanged, txtSur_Accessory_6.ModifiedChanged, txtSur_Accessory_5.ModifiedChanged,
                    txtSur_Accessory_4.ModifiedChanged, txtHinCd_Accessory_10.ModifiedChanged, txtSur_Accessory_3.ModifiedChanged, txtHinCd_Accessory_9.ModifiedChanged,
                    txtSur_Accessory_2.ModifiedChanged, txtHinCd_Accessory_8.ModifiedChanged, txtSur_Accessory_1.ModifiedChanged, txtHinCd_Accessory_7.ModifiedChanged,
                    txtHinCd_Accessory_6.ModifiedChanged, txtHinCd_Accessory_5.ModifiedChanged, txtHinCd_Accessory_4.ModifiedChanged, txtHinCd_Accessory_3.ModifiedChanged,
                    txtHinCd_Accessory_2.ModifiedChanged, txtHinCd_Accessory_1.ModifiedChanged, txtBikou.ModifiedChanged, txtBikou3.ModifiedChanged,
                    txtBikou2.ModifiedChanged, txtGazoPath.ModifiedChanged, txtHgenTnkNukiHosyo.ModifiedChanged, txtHgenTnkNukiKihon.ModifiedChanged

        ' This handler is shared by the detail controls and does nothing unless the panel is in
        ' edit mode. A control going back to unmodified does not trigger a mode change, because
        ' each branch needs Modified to be True.
        If lblMode.Text = "修正" Then

            ' The four branches differ only in the cast type. A sender of any other control type
            ' is ignored.
            If TypeOf sender Is GcTextBox Then
                If CType(sender, GcTextBox).Modified = True Then
                    Call SubChangeMode(MyMode.KobetuEditChanged)        '個別編集モードにするかを判断しモードにする
                End If

            ElseIf TypeOf sender Is GcNumber Then
                If CType(sender, GcNumber).Modified = True Then
                    Call SubChangeMode(MyMode.KobetuEditChanged)        '個別編集モードにするかを判断しモードにする
                End If

            ElseIf TypeOf sender Is GcDateTime Then
                If CType(sender, GcDateTime).Modified = True Then
                    Call SubChangeMode(MyMode.KobetuEditChanged)        '個別編集モードにするかを判断しモードにする
                End If

            ElseIf TypeOf sender Is GcComboBox Then
                If CType(sender, GcComboBox).Modified = True Then
                    Call SubChangeMode(MyMode.KobetuEditChanged)        '個別編集モードにするかを判断しモードにする
                End If

            End If


        End If
    End Sub

    Private Sub radSiyoOn_CheckedChanged(sender As Object, e As EventArgs) Handles _
                    radSiyoOn.CheckedChanged
        ' Only the on button is handled. Checking the off button unchecks it, so this event fires
        ' for a change in either direction. There is no Modified test here, so any change to the
        ' pair while in edit mode calls SubChangeMode.
        If lblMode.Text = "修正" Then
            Call SubChangeMode(MyMode.KobetuEditChanged)        '個別編集モードにするかを判断しモードにする
        End If

    End Sub

    '************************************************************
    '機能      : 商品マスタ更新処理（処理中はアニメーション表示）
    '返り値    : 無し
    '機能説明  : 
    '備考      : 
    '************************************************************
    Private Sub bgWorkerKousin_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgWorkerKousin.DoWork
        ' This runs on the worker thread, so KousinHin executes off the UI thread.
        Try

            ' The result is preset to -255 so that an exception in KousinHin, which the Catch
            ' below handles, still reports failure. The completion handler treats -255 as
            ' failure.
            e.Result = -255

            Dim iRtn As Integer = -255

            ' KousinHin's return value becomes the result that the completion handler checks.
            iRtn = KousinHin()

            e.Result = iRtn

        Catch ex As Exception
            ' Leaving here keeps e.Result at -255 and e.Error at Nothing, so the completion
            ' handler sees the failure only through the result value.
            MessageBox.Show(ex.Message, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub

        End Try

    End Sub

    '************************************************************
    '機能      : 商品マスタ更新処理（処理中はアニメーション表示）
    '返り値    : 無し
    '機能説明  : 
    '備考      : 
    '************************************************************
    Private Sub bgWorkerKousin_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bgWorkerKousin.ProgressChanged
    End Sub

    '************************************************************
    '機能      : 商品マスタ更新処理（処理中はアニメーション終了）
    '返り値    : 無し
    '機能説明  : 
    '備考      : 
    '************************************************************
    Private Sub bgWorker_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorkerKousin.RunWorkerCompleted
        Dim strErrMsg As String = ""
        Try
            ' Only exactly -255 counts as failure and goes to the top screen, using this form's
            ' handle. Any other value, negative ones included, takes the panel-switch path.
            If CInt(e.Result) = -255 Then
                Call FK01.FK01_FncToTopGamenEx(Me.Handle, strErrMsg)

            Else
                ' m_curTaisyo decides where the user returns: to the list panel for Itiran,
                ' otherwise to the detail panel.
                If m_curTaisyo = enmTaisyo.Itiran Then
                    '一覧に戻す
                    Call ShowItiranPanel()
                Else
                    ' The detail panel is reopened with an empty code.
                    Call ShowKobetuPanel("")
                End If
            End If

        Catch ex As Exception
            Dim objStack As New StackTrace()
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                & objStack.GetFrame(0).GetMethod.ReflectedType.ToString() & vbCrLf _
                & objStack.GetFrame(0).GetMethod.Name
        Finally
            ' Finally re-enables the form whether the update succeeded, failed or threw here.
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            ' The progress animation is ended in Finally, so it stops even when the panel switch
            ' throws.
            Ani_ProgressRev1.EndDsp()                   'プログレスバーを終了

            ' A message appears only if this handler's own Catch set one. Update failures are
            ' reported inside DoWork.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

End Class
