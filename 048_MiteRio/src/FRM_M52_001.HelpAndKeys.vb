' Shows help text for whichever control gets focus and drives keyboard movement for a product
' master form. The form has a detail panel and a spreadsheet list (spdMaster) that is edited
' through overlay editor controls. When a detail field or a function button gets focus, its help
' text goes into lblSetumei, either through ShowSetumei or by direct assignment. SetItiranCboList
' stores the active list cell in m_curRow/m_curCol and fills the shared combo editor.
' FncItiranKeyDown and the lookup handler read those two fields to decide which cell to move to or
' write. ProcessDialogKey sends Tab from any list editor past the grid.
Imports System.Data.SqlClient
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors

Partial Public Class FRM_M52_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Runs when one of the detail-panel controls gets focus and puts that control's help text into
    ''' the help label. Most controls pass a fixed pair of numbers to ShowSetumei. A few write
    ''' lblSetumei directly, and any control without a matching case leaves the label empty.
    ''' </summary>
    Private Sub DetailField_Enter(sender As Object, e As EventArgs) Handles txtLeadTime.Enter, txtHiriSur.Enter, cboKazeiUricd.Enter _
                                                                   , cboHinSyuCd.Enter, cboKazeiSircd.Enter, cboKngHsuFl.Enter _
                                                                   , cboKakerituYouhi.Enter, cboZaikoYouhi.Enter, cboTanaHou.Enter _
                                                                   , cboGenkaHou.Enter, txtHgenTnkNuki.Enter, txtHsirTnkNuki.Enter _
                                                                   , txtUriTnk4_Nuki.Enter, txtUriTnk3_Nuki.Enter, txtUriTnk2_Nuki.Enter _
                                                                   , txtUriTnk1_Nuki.Enter, txtHuriTnkNuki.Enter _
                                                                   , txtSirskCd.Enter, txtTokskCd.Enter, txtTaniJur.Enter _
                                                                   , cboJigyou.Enter, cboTaniNm.Enter _
                                                                   , radSiyoOn.Enter, radSiyoOff.Enter _
                                                                   , txtHatuLotto.Enter, txtHinBnrCd3.Enter, txtHinBnrCd2.Enter _
                                                                   , txtComment.Enter, picHinGazo.Enter _
                                                                   , txtHuriTnkNukiKihon.Enter, txtZaikoTnkNuki.Enter, txtMessonTnkNuki.Enter _
                                                                   , btnGazoSansyo.Enter, cboTanpinFl.Enter, cboNouhinPrinFl.Enter _
                                                                   , cboKazeiUricdHosyo.Enter _
                                                                   , txtUriTnk4_NukiHosyo.Enter, txtUriTnk3_NukiHosyo.Enter _
                                                                   , txtUriTnk2_NukiHosyo.Enter, txtUriTnk1_NukiHosyo.Enter _
                                                                   , txtHuriTnkNukiHosyo.Enter _
                                                                   , txtHgenTnkNukiRent.Enter, txtHuriTnkNukiRent.Enter _
                                                                   , txtUriTnk1_NukiRent.Enter, txtUriTnk2_NukiRent.Enter _
                                                                   , txtUriTnk4_NukiTuki.Enter, txtUriTnk3_NukiRent.Enter _
                                                                   , txtUriTnk4_NukiHi.Enter, txtUriTnk4_NukiRent.Enter _
                                                                   , txtUriTnk3_NukiTuki.Enter, txtUriTnk3_NukiHi.Enter _
                                                                   , txtUriTnk2_NukiTuki.Enter, txtUriTnk2_NukiHi.Enter _
                                                                   , txtUriTnk1_NukiTuki.Enter, txtUriTnk1_NukiHi.Enter _
                                                                   , txtHuriTnkNukiTuki.Enter, txtHuriTnkNukiHi.Enter _
                                                                   , txtHgenTnkNukiTuki.Enter, txtHgenTnkNukiHi.Enter _
                                                                   , cboHosyoTypeFl.Enter, txtHosyoRitu.Enter, cboKizaiFl.Enter _
                                                                   , chkSyokeihiFl.Enter _
                                                                   , txtBugyoKariHjo.Enter, txtYayoiKariHjo.Enter _
                                                                   , txtBugyoKariKmk.Enter, txtYayoiKariKmk.Enter _
                                                                   , chkKariHjoFl.Enter, txtHosyoNissu.Enter _
                                                                   , txtDaijinKariHjo.Enter, txtDaijinKariKmk.Enter _
                                                                   , cboSyukkaPrinFl.Enter _
                                                                   , txtUriTnk4_NukiKihon.Enter, txtUriTnk3_NukiKihon.Enter _
                                                                   , txtUriTnk2_NukiKihon.Enter, txtUriTnk1_NukiKihon.Enter _
                                                                   , txtSur_Accessory_10.Enter, txtSur_Accessory_9.Enter _
                                                                   , txtSur_Accessory_8.Enter, txtSur_Accessory_7.Enter _
                                                                   , txtSur_Accessory_6.Enter, txtSur_Accessory_5.Enter _
                                                                   , txtSur_Accessory_4.Enter, txtHinCd_Accessory_10.Enter _
                                                                   , txtSur_Accessory_3.Enter, txtHinCd_Accessory_9.Enter _
                                                                   , txtSur_Accessory_2.Enter, txtHinCd_Accessory_8.Enter _
                                                                   , txtSur_Accessory_1.Enter, txtHinCd_Accessory_7.Enter _
                                                                   , txtHinCd_Accessory_6.Enter, txtHinCd_Accessory_5.Enter _
                                                                   , txtHinCd_Accessory_4.Enter, txtHinCd_Accessory_3.Enter _
                                                                   , txtHinCd_Accessory_2.Enter, txtHinCd_Accessory_1.Enter _
                                                                   , txtBikou.Enter, txtBikou3.Enter, txtBikou2.Enter _
                                                                   , txtGazoPath.Enter, txtHgenTnkNukiHosyo.Enter, txtHgenTnkNukiKihon.Enter


        ' Select Case True tests the cases from top to bottom and runs only the first one that is
        ' True. A control listed twice is therefore handled by its earlier case. For example,
        ' txtGazoPath always stops at its own case and never reaches the combined image case
        ' further down.
        Select Case True
            Case sender Is txtCd
                ShowSetumei(0, 3)
            Case sender Is txtNm1
                ShowSetumei(0, 6)
                ' Registers txtKm to receive the IME reading of text typed into txtNm1, in Append
                ' mode, so the reading is added to txtKm while the name is entered.
                ImeComp.SetReadingStringOutput(txtNm1, New ReadingStringOutput(txtKm, ReadingStringOutputMode.Append))
            Case sender Is txtKm
                ShowSetumei(0, 7)
            Case sender Is txtRm
                ShowSetumei(0, 8)
            Case sender Is cboHinSyuCd
                ShowSetumei(0, 10)
            ' Both option buttons of the same choice share one help entry, so focus on either one
            ' shows the same text.
            Case sender Is radSiyoOn, sender Is radSiyoOff
                ShowSetumei(0, 111)
            Case sender Is txtHinBnrCd1
                ShowSetumei(0, 4)
            Case sender Is txtHinBnrCd2
                ShowSetumei(0, 18)
            Case sender Is txtHinBnrCd3
                ShowSetumei(0, 20)
            Case sender Is txtGazoPath
                ShowSetumei(0, 23)
            Case sender Is txtComment
                ShowSetumei(0, 24)
            Case sender Is cboTanpinFl
                ShowSetumei(0, 17)
            Case sender Is cboKizaiFl
                ShowSetumei(0, 13)
            Case sender Is cboNouhinPrinFl
                ShowSetumei(0, 26)
            Case sender Is cboSyukkaPrinFl
                ShowSetumei(0, 28)
            Case sender Is cboTaniNm
                ShowSetumei(0, 11)
            Case sender Is txtTaniJur
                ShowSetumei(0, 22)
            ' All five txtHinKbn boxes share help entry 31. The help does not change between them.
            Case sender Is txtHinKbn1, sender Is txtHinKbn2, sender Is txtHinKbn3, sender Is txtHinKbn4, sender Is txtHinKbn5
                ShowSetumei(0, 31)
            Case sender Is cboJigyou
                ShowSetumei(0, 30)
            Case sender Is cboZaikoYouhi
                ShowSetumei(0, 15)
            Case sender Is cboKngHsuFl
                ShowSetumei(0, 37)
            Case sender Is cboKakerituYouhi
                ShowSetumei(0, 39)
            Case sender Is cboGenkaHou
                ShowSetumei(0, 41)
            Case sender Is cboTanaHou
                ShowSetumei(0, 43)
            Case sender Is cboKazeiUricd
                ShowSetumei(0, 45)
            Case sender Is cboKazeiSircd
                ShowSetumei(0, 47)
            Case sender Is cboKazeiUricdHosyo
                ShowSetumei(0, 49)
            Case sender Is cboHosyoTypeFl
                ShowSetumei(0, 51)
            Case sender Is txtHosyoRitu
                ShowSetumei(0, 52)
            Case sender Is txtHosyoNissu
                ShowSetumei(0, 53)
                ' This direct assignment comes after the ShowSetumei call, so the label ends up
                ' showing this fixed text. It explains the allowed range for guarantee days: 0 to
                ' 99, and for monthly prorated 0 to 27 or 30.
                lblSetumei.Text = "【保証日数】保証日数を設定します。0～99で設定してください（月極日割の場合は0～27または30が有効となります）。伝票入力時、保証日数は日極、月極日割のみ有効です。"
            Case sender Is txtHiriSur
                ShowSetumei(0, 108)
            Case sender Is txtLeadTime
                ShowSetumei(0, 109)
            Case sender Is txtBikou
                ShowSetumei(0, 54)
            Case sender Is txtBikou2
                ShowSetumei(0, 55)
            Case sender Is txtBikou3
                ShowSetumei(0, 56)
            Case sender Is txtTokskCd
                ShowSetumei(0, 57)
            Case sender Is txtSirskCd
                ShowSetumei(0, 59)
            Case sender Is chkSyokeihiFl
                ShowSetumei(0, 61)
            Case sender Is txtBugyoKariKmk
                ShowSetumei(0, 62)
            Case sender Is txtDaijinKariKmk
                ShowSetumei(0, 63)
            Case sender Is txtYayoiKariKmk
                ShowSetumei(0, 64)
            Case sender Is chkKariHjoFl
                ShowSetumei(0, 65)
            Case sender Is txtBugyoKariHjo
                ShowSetumei(0, 66)
            Case sender Is txtDaijinKariHjo
                ShowSetumei(0, 67)
            Case sender Is txtYayoiKariHjo
                ShowSetumei(0, 68)
            ' The price boxes use help numbers in consecutive blocks, one block per price group
            ' named in the trailing comments: 69 to 75, 76 to 81, 82 to 87, 88 to 93, 94 to 99 and
            ' 100 to 105. Within each block the order is Hgen, Huri, then UriTnk1 to UriTnk4.
            Case sender Is txtHgenTnkNuki   '現在単価/原価／時価(現在_未来)
                ShowSetumei(0, 69)
            Case sender Is txtHuriTnkNuki
                ShowSetumei(0, 70)
            Case sender Is txtUriTnk1_Nuki
                ShowSetumei(0, 71)
            Case sender Is txtUriTnk2_Nuki
                ShowSetumei(0, 72)
            Case sender Is txtUriTnk3_Nuki
                ShowSetumei(0, 73)
            Case sender Is txtUriTnk4_Nuki
                ShowSetumei(0, 74)
            Case sender Is txtHsirTnkNuki
                ShowSetumei(0, 75)
            Case sender Is txtHgenTnkNukiKihon    '現在単価/原価／時価(基本)
                ShowSetumei(0, 76)
            Case sender Is txtHuriTnkNukiKihon
                ShowSetumei(0, 77)
            Case sender Is txtUriTnk1_NukiKihon
                ShowSetumei(0, 78)
            Case sender Is txtUriTnk2_NukiKihon
                ShowSetumei(0, 79)
            Case sender Is txtUriTnk3_NukiKihon
                ShowSetumei(0, 80)
            Case sender Is txtUriTnk4_NukiKihon
                ShowSetumei(0, 81)
            Case sender Is txtHgenTnkNukiHosyo    '現在単価/原価／時価(保証)
                ShowSetumei(0, 82)
            Case sender Is txtHuriTnkNukiHosyo
                ShowSetumei(0, 83)
            Case sender Is txtUriTnk1_NukiHosyo
                ShowSetumei(0, 84)
            Case sender Is txtUriTnk2_NukiHosyo
                ShowSetumei(0, 85)
            Case sender Is txtUriTnk3_NukiHosyo
                ShowSetumei(0, 86)
            Case sender Is txtUriTnk4_NukiHosyo
                ShowSetumei(0, 87)
            Case sender Is txtHgenTnkNukiRent    '現在単価/原価／時価(日極)
                ShowSetumei(0, 88)
            Case sender Is txtHuriTnkNukiRent
                ShowSetumei(0, 89)
            Case sender Is txtUriTnk1_NukiRent
                ShowSetumei(0, 90)
            Case sender Is txtUriTnk2_NukiRent
                ShowSetumei(0, 91)
            Case sender Is txtUriTnk3_NukiRent
                ShowSetumei(0, 92)
            Case sender Is txtUriTnk4_NukiRent
                ShowSetumei(0, 93)
            Case sender Is txtHgenTnkNukiHi    '現在単価/原価／時価(日割)
                ShowSetumei(0, 94)
            Case sender Is txtHuriTnkNukiHi
                ShowSetumei(0, 95)
            Case sender Is txtUriTnk1_NukiHi
                ShowSetumei(0, 96)
            Case sender Is txtUriTnk2_NukiHi
                ShowSetumei(0, 97)
            Case sender Is txtUriTnk3_NukiHi
                ShowSetumei(0, 98)
            Case sender Is txtUriTnk4_NukiHi
                ShowSetumei(0, 99)
            Case sender Is txtHgenTnkNukiTuki   '現在単価/原価/時価(月極)
                ShowSetumei(0, 100)
            Case sender Is txtHuriTnkNukiTuki
                ShowSetumei(0, 101)
            Case sender Is txtUriTnk1_NukiTuki
                ShowSetumei(0, 102)
            Case sender Is txtUriTnk2_NukiTuki
                ShowSetumei(0, 103)
            Case sender Is txtUriTnk3_NukiTuki
                ShowSetumei(0, 104)
            Case sender Is txtUriTnk4_NukiTuki
                ShowSetumei(0, 105)
            ' The two single price boxes take the next numbers after the monthly block (106 and
            ' 107). The row-count and lead-time boxes above use 108 and 109.
            Case sender Is txtMessonTnkNuki
                ShowSetumei(0, 106)
            Case sender Is txtZaikoTnkNuki
                ShowSetumei(0, 107)


                'accessories
            Case sender Is txtHinCd_Accessory_1, sender Is txtHinCd_Accessory_2, sender Is txtHinCd_Accessory_3, sender Is txtHinCd_Accessory_4, sender Is txtHinCd_Accessory_5,
                    sender Is txtHinCd_Accessory_6, sender Is txtHinCd_Accessory_7, sender Is txtHinCd_Accessory_8, sender Is txtHinCd_Accessory_9, sender Is txtHinCd_Accessory_10
                ' All ten accessory code boxes share help entry 112. The ten accessory quantity
                ' boxes in the next case share entry 122.
                ShowSetumei(0, 112)

            Case sender Is txtSur_Accessory_1, sender Is txtSur_Accessory_2, sender Is txtSur_Accessory_3, sender Is txtSur_Accessory_4, sender Is txtSur_Accessory_5,
                   sender Is txtSur_Accessory_6, sender Is txtSur_Accessory_7, sender Is txtSur_Accessory_8, sender Is txtSur_Accessory_9, sender Is txtSur_Accessory_10

                ShowSetumei(0, 122)


            ' Because txtGazoPath was already matched earlier, only btnGazoSansyo and picHinGazo
            ' actually arrive here. Both show the same image help entry, 23.
            Case sender Is txtGazoPath, sender Is btnGazoSansyo, sender Is picHinGazo
                ShowSetumei(0, 23)
            Case Else
                ' Clearing the label keeps the help text of the previously focused control from
                ' staying on screen for a control that has none.
                lblSetumei.Text = ""
        End Select
    End Sub

    ''' <summary>
    ''' Shows help for the function-key buttons and the list search controls when they get focus. It
    ''' matches the sender by its control Name string, not by reference.
    ''' </summary>
    Private Sub btnF5_Enter(sender As Object, e As EventArgs) Handles cboItiranJigyou.Enter _
                                                                     , radSearchKm.Enter, radSearchNm.Enter, radSearchCd.Enter _
                                                                     , cboFindHinSyuCd.Enter _
                                                                     , btnF5.Enter, btnF6.Enter, btnF7.Enter, btnF8.Enter, btnF9.Enter _
                                                                     , btnF10.Enter, btnF11.Enter, btnF12.Enter
        ' Because the match is on Name, renaming a control in the designer makes its case
        ' unreachable without any error. The control then falls to Case Else and shows an empty
        ' label.
        Select Case CType(sender, Control).Name
            Case "btnF5"
                lblSetumei.Text = "【登録】入力内容を保存します"
            Case "btnF6"
                lblSetumei.Text = "【取消】入力内容を破棄して初期表示に戻ります"
            Case "btnF7"
                ' btnF7 clears the label on purpose, so no help text from an earlier control stays
                ' visible.
                lblSetumei.Text = ""
            Case "btnF8"
                ' The text is built from btnF8's caption at the moment of focus. The help
                ' therefore always names the view mode the caption currently offers.
                lblSetumei.Text = "【" & btnF8.Text & "】表示方法を" + btnF8.Text + "に変更します"
            Case "btnF9"
                lblSetumei.Text = "【削除】表示中の商品を削除します"
            Case "btnF10"
                lblSetumei.Text = "【印刷、出力】商品の印刷、エクセル出力、テキスト出力します"
            Case "btnF11"
                lblSetumei.Text = "【複写】現在選択中の商品を新規商品に複写します"
            Case "btnF12"
                lblSetumei.Text = "【終了】入力/変更内容を破棄してこの画面を終了します"
            Case "cboItiranJigyou" '002
                lblSetumei.Text = "【事業所】指定した事業所で絞り込みます"
            Case "radSearchCd"
                lblSetumei.Text = "【コード】コードを指定して絞り込みます。あいまい検索します"
            Case "radSearchNm"
                lblSetumei.Text = "【名称】名称を指定して絞り込みます。名称１と２をあいまい検索します"
            Case "radSearchKm"
                lblSetumei.Text = "【カナ】カナを指定して絞り込みます。あいまい検索します"
            Case "txtJoken"
                lblSetumei.Text = "【絞込条件】絞り込む文字を入力してください"
            Case "btnHyoji"
                lblSetumei.Text = "【表示】クリックすると指定した条件で一覧表示します"

            ' Handled controls with no case of their own, such as cboFindHinSyuCd, end up here and
            ' clear the label.
            Case Else
                lblSetumei.Text = ""
        End Select
    End Sub

    ''' <summary>
    ''' マウスクリック時、選択中のCELLがComboBoxならば内容を取得してEditorに設定する
    ''' </summary>
    Private Sub SetItiranCboList(ByVal PI_Row As Integer, ByVal PI_Col As Integer)
        Dim sErrmsg As String
        Dim I As Integer
        Dim wItems As List(Of MstDef.gtypValList) = Nothing


        ' An empty sErrmsg means success. The Finally block shows a message only when the Catch
        ' block has filled it in.
        sErrmsg = ""
        Try
            ' These two fields are the shared cursor for the list editors. FncItiranKeyDown moves
            ' from them and txtItiranMstCd_SansyoSelected writes next to them, so they must be set
            ' before the editor is used.
            m_curCol = PI_Col   'レコードへのデータ格納に必要
            m_curRow = PI_Row   'レコードへのデータ格納に必要

            ' The combo is shared by every combo column. It is cleared first so items from the
            ' previously edited cell do not pile up with the new column's items.
            cboItiranCombo.Items.Clear()
            cboItiranCombo.ReadOnly = False

            ' Picks the item source by column index. Each number here equals the ShowSetumei
            ' number used for the matching detail combo. For example, column 15 uses
            ' m_listZaikoYouhi, and cboZaikoYouhi shows help 15.
            Select Case m_curCol
                Case 30       '事業所コード区分
                    ' Column 30 copies its items straight from the detail combo cboJigyou, keeping
                    ' each item's Text and Tag, instead of using a value list.
                    For I = 0 To cboJigyou.Items.Count - 1
                        cboItiranCombo.AddList(cboJigyou.Items.Item(I).Text, cboJigyou.Items.Item(I).Tag)
                    Next

                Case 15   '在庫設定要否
                    wItems = m_listZaikoYouhi

                Case 45  '売上消費税課税区分
                    wItems = m_listKazeiUri

                Case 47  '仕入消費税課税区分
                    wItems = m_listKazeiSir

                Case 49  '保証消費税課税区分
                    ' Columns 45 and 49 both use m_listKazeiUri, so the sales and guarantee tax
                    ' combos offer the same choices.
                    wItems = m_listKazeiUri

                Case 37  '管理外区分
                    wItems = m_listKngHsuFl

                Case 39  '掛率要否
                    wItems = m_listKakerituYouhi

                Case 41  '原価償却方法
                    wItems = m_listGenkaHou

                Case 43  '棚卸方法
                    wItems = m_listTanaHou

                Case 51  '保証タイプ
                    wItems = m_listHosyoTypeFl

                Case 17        '単品（＝１）フラグ
                    wItems = m_listTanpinFl

                Case 13        'レンタル使用フラグ
                    wItems = m_listKizaiFl

                Case 26        '納品書要否フラグ
                    wItems = m_listNouhinPrinFl

                Case 28        '出荷指図書要否フラグ
                    wItems = m_listSyukkaPrinFl

                Case 111
                    wItems = m_listSiyoKbn

            End Select

            ' A column not listed above leaves wItems as Nothing. The combo then stays empty,
            ' apart from whatever the column-30 branch added.
            If Not wItems Is Nothing Then
                For I = 0 To wItems.Count - 1
                    cboItiranCombo.AddList(wItems(I).nm, wItems(I).value)
                Next
            End If

            ' The current choice is found from the text of the cell one column to the left of the
            ' edited column. For example, with PI_Col = 15 the text of cell (row, 14) is passed to
            ' FK04_GetComboSelectIndex.
            FK04_GetComboSelectIndex(cboItiranCombo, spdMaster.ActiveSheet.Cells(PI_Row, PI_Col - 1).Text, True, 0, 0)

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method itself. The message therefore ends with
            ' this class's name and "SetItiranCboList".
            Dim st As New StackTrace()
            Dim Sf As StackFrame
            Sf = st.GetFrame(0)
            sErrmsg = ex.Message & vbCrLf & vbCrLf & Sf.GetMethod.ReflectedType.ToString & vbCrLf & Sf.GetMethod.Name
        Finally
            If Not sErrmsg = "" Then
                ' The error is only shown to the user and not rethrown, so the caller carries on
                ' with whatever the combo holds at that point.
                MessageBox.Show(sErrmsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try


    End Sub

    ''' <summary>
    ''' 一覧グループ保護部に文字が入力される直前にシフトTabが行われたタイミング
    ''' の処理
    ''' </summary>
    Private Sub ItiranEditor_KeyDown(sender As Object, e As KeyEventArgs) Handles txtItiranNum.KeyDown, txtItiranDate.KeyDown _
                                                                               , cboItiranCombo.KeyDown _
                                                                               , txtItiranHinBnr1.KeyDown _
                                                                               , txtItiranMultiLine.KeyDown _
                                                                               , txtItiranBugyoKmk.KeyDown, txtItiranBugyoHjo.KeyDown _
                                                                               , txtItiranYayoiHjo.KeyDown, txtItiranDaijinKmk.KeyDown _
                                                                               , txtItiranDaijinHjo.KeyDown, cboItiranTaniNm.KeyDown _
                                                                               , txtItiranHinBnr2.KeyDown, txtItiranHinBnr3.KeyDown
        ' All list editors send their key presses to one shared routine. Movement between cells
        ' then behaves the same whichever editor is showing.
        FncItiranKeyDown(sender, e)
    End Sub

    ''' <summary>
    ''' txtItiranNum also raises KeyDownArrow, which is passed to the same routine so the arrow keys
    ''' move between cells from this editor too.
    ''' </summary>
    Private Sub txtItiranNum_KeyDownArrow(sender As Object, e As KeyEventArgs) Handles txtItiranNum.KeyDownArrow
        FncItiranKeyDown(sender, e)
    End Sub

    '''<summary>
    ''' 一覧グループ保護部に文字が入力される直前にシフトTabが行われたタイミング
    ''' の処理
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(keyData As System.Windows.Forms.Keys) As Boolean
        ' The 9-character prefix test treats every control named txtItiran… or cboItiran… as a
        ' list-grid editor; the filter combo cboItiranJigyou shares the prefix and is left out. Only a bare Tab
        ' is taken here: Shift+Tab arrives as Keys.Tab Or Keys.Shift, which is not equal to
        ' Keys.Tab, so it goes to the base handling.
        If (Mid(Me.ActiveControl.Name, 1, 9) = "txtItiran" Or Mid(Me.ActiveControl.Name, 1, 9) = "cboItiran") AndAlso Me.ActiveControl.Name <> "cboItiranJigyou" Then
            If keyData = Keys.Tab Then
                ' SelectNextControl starts from spdMaster and goes forward. It counts only tab
                ' stops, looks into nested controls and wraps around, so focus lands on the
                ' control after the grid in tab order, not on the next cell.
                Me.SelectNextControl(spdMaster, True, True, True, True)
                ' Returning True marks the Tab as handled, which stops the base form from also
                ' moving focus.
                Return True
            Else
                Return MyBase.ProcessDialogKey(keyData)
            End If
        Else
            Return MyBase.ProcessDialogKey(keyData)
        End If
    End Function

    ''' <summary>
    ''' 一覧部キー操作時のカーソル移動制御
    ''' </summary>
    Private Function FncItiranKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) As Boolean
        Dim wRow As Integer
        Dim wCol As Integer

        Dim sErrmsg As String
        Dim I As Integer

        sErrmsg = ""
        Try
            'カスタムコントロールがドロップダウン中なら無条件に終了
            If GetCustomControlIsDroppedDown(sender) = True Then
                ' While a drop-down list is open, e.Handled stays False, so the arrow and Enter
                ' keys keep working inside the list instead of moving the editor.
                Exit Try
            End If

            ' Every branch acts only on the bare key. With Ctrl, Alt or Shift held down nothing
            ' happens here, and the editor keeps its normal behaviour.
            Select Case e.KeyCode
                Case Keys.Enter
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        e.Handled = True
                        HideEditor(True)
                        ' SubSearchNextCell works out the target cell from the current cursor and
                        ' returns it in wRow and wCol. ShowEditor then opens the editor there.
                        Call SubSearchNextCell(spdMaster.ActiveSheet, m_curRow, m_curCol, wRow, wCol)
                        ShowEditor(wRow, wCol)
                    End If

                Case Keys.Up  '矢印キー（↑）
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        ' On the first row, Up does nothing and e.Handled stays False, so the key
                        ' goes back to the editor. Down on the last row works the same way.
                        If m_curRow = 0 Then
                            Exit Try
                        Else
                            e.Handled = True
                            HideEditor(True)

                            wRow = m_curRow - 1
                            wCol = m_curCol
                            ShowEditor(wRow, wCol)
                        End If
                    End If

                Case Keys.Down  '矢印キー（↓）
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        If m_curRow = spdMaster.ActiveSheet.RowCount - 1 Then
                            Exit Try
                        Else
                            e.Handled = True
                            HideEditor(True)

                            wRow = m_curRow + 1
                            wCol = m_curCol
                            ShowEditor(wRow, wCol)
                        End If
                    End If

                Case Keys.Left
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        If m_curCol = 0 Then
                            Exit Try
                        ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcTextBox Then
                            Dim txtSender As GrapeCity.Win.Editors.GcTextBox = sender
                            If txtSender.SelectionStart = 0 And txtSender.SelectionLength = 0 Then
                            Else
                                Exit Try
                            End If
                        ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcNumber Then
                            Dim numSender As GrapeCity.Win.Editors.GcNumber = sender
                            If numSender.SelectionStart = 0 And numSender.SelectionLength = 0 Then
                            Else
                                Exit Try
                            End If
                        End If

                        e.Handled = True
                        HideEditor(True)

                        wRow = m_curRow
                        wCol = m_curCol
                        ' Moves to the nearest visible column on the left. For example, from
                        ' column 10 with column 9 hidden and column 8 visible, wCol becomes 8. If
                        ' no visible column exists, wCol keeps m_curCol and the editor reopens in
                        ' the same cell.
                        For I = m_curCol - 1 To 0 Step -1
                            If spdMaster.ActiveSheet.Columns(I).Visible = True Then
                                wCol = I
                                Exit For
                            End If
                        Next
                        ShowEditor(wRow, wCol)
                    End If


                Case Keys.Right
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then

                        If m_curCol = spdMaster.ActiveSheet.ColumnCount - 1 Then
                            Exit Try
                        ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcTextBox Then
                            Dim txtSender As GrapeCity.Win.Editors.GcTextBox = sender
                            ' Right works like Left in the other direction. It needs the caret at
                            ' the end of the text, meaning SelectionStart equals the text length,
                            ' with no selection.
                            If txtSender.SelectionStart = txtSender.Text.Length And txtSender.SelectionLength = 0 Then
                            Else
                                Exit Try
                            End If
                        ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcNumber Then
                            Dim numSender As GrapeCity.Win.Editors.GcNumber = sender
                            If numSender.SelectionStart = numSender.Text.Length And numSender.SelectionLength = 0 Then
                            Else
                                Exit Try
                            End If
                        End If

                        e.Handled = True
                        HideEditor(True)

                        wRow = m_curRow
                        wCol = m_curCol
                        ' Scans to the right for the first visible column. If none is found, the
                        ' editor reopens in the current cell.
                        For I = m_curCol + 1 To spdMaster.ActiveSheet.Columns.Count - 1
                            If spdMaster.ActiveSheet.Columns(I).Visible = True Then
                                wCol = I
                                Exit For
                            End If
                        Next
                        ShowEditor(wRow, wCol)
                    End If

                Case Keys.Home
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then

                        If m_curCol = 0 Then
                            Exit Try
                        ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcTextBox Then
                            Dim txtSender As GrapeCity.Win.Editors.GcTextBox = sender
                            ' Home uses the same caret-at-start check as Left, but it does not
                            ' scan. It jumps to the fixed column 2, whether or not that column is
                            ' visible.
                            If txtSender.SelectionStart = 0 And txtSender.SelectionLength = 0 Then
                            Else
                                Exit Try
                            End If
                        ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcNumber Then
                            Dim numSender As GrapeCity.Win.Editors.GcNumber = sender
                            If numSender.SelectionStart = 0 And numSender.SelectionLength = 0 Then
                            Else
                                Exit Try
                            End If
                        End If

                        e.Handled = True
                        HideEditor(True)

                        wRow = m_curRow
                        wCol = 2
                        ShowEditor(wRow, wCol)
                    End If

                Case Keys.End
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then

                        If m_curCol = spdMaster.ActiveSheet.ColumnCount - 1 Then
                            Exit Try
                        ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcTextBox Then
                            Dim txtSender As GrapeCity.Win.Editors.GcTextBox = sender
                            ' End needs the caret at the end of the text, like Right. It then
                            ' jumps to the fixed column 135 without checking visibility.
                            If txtSender.SelectionStart = txtSender.Text.Length And txtSender.SelectionLength = 0 Then
                            Else
                                Exit Try
                            End If
                        ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcNumber Then
                            Dim numSender As GrapeCity.Win.Editors.GcNumber = sender
                            If numSender.SelectionStart = numSender.Text.Length And numSender.SelectionLength = 0 Then
                            Else
                                Exit Try
                            End If
                        End If

                        e.Handled = True
                        ' In every branch the editor is hidden before the target cell is chosen
                        ' and opened. The old cell's editor is closed before the new one is shown.
                        HideEditor(True)

                        wRow = m_curRow
                        wCol = 135
                        ShowEditor(wRow, wCol)
                    End If
            End Select

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim Sf As StackFrame
            Sf = st.GetFrame(0)
            sErrmsg = ex.Message & vbCrLf & vbCrLf & Sf.GetMethod.ReflectedType.ToString & vbCrLf & Sf.GetMethod.Name
        Finally
            If Not sErrmsg = "" Then
                MessageBox.Show(sErrmsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' Returns whether the key was used for moving. If an exception happened after e.Handled
        ' was set to True, the result is still True.
        Return e.Handled

    End Function

    Private Sub txtItiranMstCd_SansyoSelected(ByRef sender As Object, Cd As String) Handles txtItiranMstCd.SansyoSelected

        ' Runs after a lookup value is chosen in txtItiranMstCd. It copies the lookup's m_Rm value
        ' into the cell directly to the right of the code column being edited.
        Dim Shtmst As SheetView = spdMaster.ActiveSheet


        ' Only code columns 4, 18, 20, 57 and 59 have a partner column. For example, a choice made
        ' while m_curCol is 18 writes into column 19 of m_curRow. Any other column leaves the
        ' sheet unchanged.
        Select Case m_curCol
            Case 4
                Shtmst.Cells(m_curRow, 5).Text = txtItiranMstCd.m_Rm
            Case 18
                Shtmst.Cells(m_curRow, 19).Text = txtItiranMstCd.m_Rm
            Case 20
                Shtmst.Cells(m_curRow, 21).Text = txtItiranMstCd.m_Rm
            Case 57
                Shtmst.Cells(m_curRow, 58).Text = txtItiranMstCd.m_Rm
            Case 59
                Shtmst.Cells(m_curRow, 60).Text = txtItiranMstCd.m_Rm
        End Select

        ' This only drops the local reference. The sheet itself stays with spdMaster.
        Shtmst = Nothing

    End Sub

End Class
