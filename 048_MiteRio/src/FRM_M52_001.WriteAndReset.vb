' Saves edits to product category records and resets the form's individual-entry area to new-entry
' defaults. HinWriteList applies a list of records, each tagged with an update kind, through
' m_clsHin inside one transaction on m_clsHin.m_Com01. It commits only if every row succeeds and
' otherwise rolls back. KobetuInitContorl clears the tab panels through the recursive
' ClearControlOnContainer, then fills in default codes, combo selections and the expense-account
' fields. txtCd_KeyDown makes Enter either advance focus or open the code lookup.
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread
Imports FarPoint.Win
Imports VBReport.Document
Imports GrapeCity.Win.Editors
Imports MiteRio.FK04
Imports FarPoint.CalcEngine
Imports GrapeCity.Spreadsheet

Partial Public Class FRM_M52_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' 商品分類登録処理
    ''' </summary>
    ''' <param name="PI_WriteData">PI:商品分類情報</param>
    ''' <param name="PO_ErrMsg">PO:エラーメッセージ</param>
    ''' <returns>0:正常, 0未満:エラー</returns>
    ''' <remarks></remarks>
    Private Function HinWriteList(ByRef PI_WriteData As List(Of CLS_M52_Hin.gtypHin), _
                                  ByRef PO_ErrMsg As String _
                                 ) As Integer

        Dim blnTrn As Boolean                     'PG:現在のトランザクション中かを表すフラグ
        Dim TmpHin As CLS_M52_Hin.gtypHin         'PG:商品分類情報ワーク
        Dim intCnt As Integer                     'PG:データ挿入・更新時のインデックス
        Dim lngRet As Integer                     'PG:各処理の戻り値
        ' This is never reassigned, because success leaves through Return 0. Every failure path
        ' (begin, row, commit, exception) therefore returns -255, and the Finally block always
        ' sees a nonzero value.
        Dim lngErr As Integer = -255              'PG:リターンコード

        Try
            PO_ErrMsg = ""
            ' A Nothing or empty list counts as success without opening a transaction.
            If PI_WriteData Is Nothing Then Return 0
            If PI_WriteData.Count = 0 Then Return 0

            'トランザクションを開始
            If m_clsHin.m_Com01.BeginTrans() <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            ' This is set only after BeginTrans returns 0, so Finally never rolls back a
            ' transaction that was not opened.
            blnTrn = True

            'データを書込む
            For intCnt = 0 To PI_WriteData.Count - 1
                ' Rows are applied in list order, and the first nonzero result stops the loop with
                ' PO_ErrMsg as filled by the callee. A row whose KousinSiji matches none of the
                ' three cases is skipped silently.
                TmpHin = PI_WriteData(intCnt)
                '更新区分に応じた処理の実行
                Select Case TmpHin.KousinSiji
                    'データ削除
                    Case MstDef.defKousin.Del
                        lngRet = m_clsHin.FncDelete(TmpHin.CD, False, PO_ErrMsg)
                        ' Exit Try goes to Finally, which undoes the rows already written in this
                        ' transaction before the method returns -255.
                        If lngRet <> 0 Then Exit Try
                        'データ挿入
                    Case MstDef.defKousin.Add
                        lngRet = m_clsHin.FncInsert(TmpHin, False, PO_ErrMsg)
                        If lngRet <> 0 Then Exit Try
                        'データ更新
                    Case MstDef.defKousin.Upd
                        lngRet = m_clsHin.FncUpdate(TmpHin, False, PO_ErrMsg)
                        If lngRet <> 0 Then Exit Try
                End Select
            Next intCnt

            'コミット
            If m_clsHin.m_Com01.Commit() <> 0 Then
                PO_ErrMsg = "コミットに失敗しました。"
                Exit Try
            End If
            'トランザクション中フラグを下げる
            blnTrn = False

            ' blnTrn was cleared just before this, so the Finally block that still runs here does
            ' not roll back the committed data.
            Return 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace
            ' Frame 0 of a freshly built StackTrace is this method, so the message ends with this
            ' class's full type name and the name HinWriteList.
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            'トランザクション開始中にエラーになればロールバック
            If lngErr <> 0 And blnTrn Then
                ' This is reached on any Exit Try or exception after BeginTrans succeeded.
                m_clsHin.m_Com01.RollBack()
                blnTrn = False
            End If

        End Try

        Return lngErr

    End Function

    ''' <summary>
    ''' 個別項目入力欄の初期化を行います。
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub KobetuInitContorl()
        ' This stays empty until Initialize(True) further down, which supplies the record-level
        ' defaults applied at the end.
        Dim tmpHin As New CLS_M52_Hin.gtypHin             '商品分類情報ワーク

        '画面状態の設定と初期化
        lblMode.Text = "新規"
        lblMode.BackColor = gcolorModeNew
        ' The mode is reset to new with its colour, but the label stays hidden until other code
        ' shows it.
        lblMode.Visible = False

        'タブページの値クリア
        pnlKobetuBody.Visible = False
        For i As Integer = 0 To TabControl1.TabCount - 1
            Dim pnl As Panel
            Dim ctl As Control

            ' Tab 0 maps to pnlTab1 and tab 1 to pnlTab2. Every higher index maps to pnlTab3, so
            ' with more than three tabs pnlTab3 would simply be cleared again.
            If i = 0 Then : pnl = Me.pnlTab1
            ElseIf i = 1 Then : pnl = Me.pnlTab2
            Else : pnl = Me.pnlTab3
            End If

            ctl = pnl
            ClearControlOnContainer(ctl)
        Next i

        'タブの先頭を選択
        TabControl1.SelectedIndex = 0

        'コードボックス
        txtCd.Text = "" : txtCd.ReadOnly = False

        '基本情報
        radSiyoOn.Checked = True
        lblHinBnrNm1.Text = "" : lblHinBnrNm2.Text = "" : lblHinBnrNm3.Text = ""
        ' CdCheck runs on the default code right after the three name labels are blanked.
        txtHinBnrCd1.Text = Me.m_DefaultHinBnrCd1 : txtHinBnrCd1.CdCheck()
        picHinGazo.ImageLocation = "" : picHinGazo.Image = Nothing : txtGazoPath.Text = ""

        ' cboTanpinFl, cboTanaHou, cboKngHsuFl and cboGenkaHou are selected again later from the
        ' initialized record, so those later calls decide the final selection.
        FK04_GetComboSelectIndex(cboTanpinFl, "1", True, 0, 0)                             '単品管理
        FK04_GetComboSelectIndex(cboKizaiFl, CStr(0), True, 0, 0)                          '貸出・リース品
        FK04_GetComboSelectIndex(cboKazeiUricd, gunyKAZEI_URI_CD, True, 0, 0)              '消費税区分(売上)
        FK04_GetComboSelectIndex(cboKazeiSircd, gunyKAZEI_SIR_CD, True, 0, 0)              '消費税区分(仕入)
        ' This looks up the default sales tax code's position in m_listKazeiUri and selects by
        ' index, not by the combo's own value matching.
        cboKazeiUricdHosyo.SelectedIndex = MstDef.GetValListIdx(MDL_M52_Main.m_listKazeiUri, gunyKAZEI_URI_CD)
        cboJigyou.ReadOnly = False
        cboZaikoYouhi.SelectedIndex = MstDef.GetValListIdx(MDL_M52_Main.m_listZaikoYouhi, CStr(1))        '在庫要否
        FK04_GetComboSelectIndex(cboGenkaHou, CStr(0), True, 0, 0)            '原価計上方法
        FK04_GetComboSelectIndex(cboTanaHou, CStr(3), True, 0, 0)             '棚卸評価方法
        FK04_GetComboSelectIndex(cboKngHsuFl, CStr(2), True, 0, 0)            '金額端数区分
        cboKakerituYouhi.SelectedIndex = MstDef.GetValListIdx(MDL_M52_Main.m_listKakerituYouhi, CStr(1))        '掛率要否
        cboHosyoTypeFl.SelectedIndex = MstDef.GetValListIdx(MDL_M52_Main.m_listHosyoTypeFl, CStr(1))            '保証代金算出タイプ区分
        txtHosyoRitu.Value = 0
        txtHosyoNissu.Value = 0
        lblTokskRm.Text = "" : lblSirskRm.Text = ""

        '諸経費入力欄の表示切替
        '(未払計上の有無が「有り」、かつ、会計ソフトが「弥生」「大臣」「奉行i」の時のみ表示)
        If gunyMIHARAI_OPTION = FKDef.genmMiharaiOption.Ari AndAlso (gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Yayoi OrElse _
                                                               gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Daijin OrElse _
                                                               gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Bugyo_i) Then

            lblSyokeihiTitle.Visible = True : chkSyokeihiFl.Visible = True : chkSyokeihiFl.Enabled = True
            chkSyokeihiFl.BackColor = Color.Transparent : chkSyokeihiFl.Checked = False
            ' Calling the handler directly with Nothing arguments applies the layout for the
            ' unchecked state without waiting for a change event.
            Call chkSyokeihiFl_CheckedChanged(Nothing, Nothing)

            pnlKobetu4_Kamoku.Visible = True
            Select Case gunyKAIKEI_SOFT
                Case FKDef.genmKaikeiSoft.Yayoi
                    Me.txtBugyoKariKmk.Visible = False : Me.txtBugyoKariHjo.Visible = False
                    Me.txtDaijinKariKmk.Visible = False : Me.txtDaijinKariHjo.Visible = False
                    Me.txtYayoiKariKmk.Visible = True : Me.txtYayoiKariHjo.Visible = True
                    ' The Yayoi boxes are moved to the Bugyo boxes' vertical positions, so
                    ' whichever pair is visible occupies the same place.
                    Me.txtYayoiKariKmk.Top = Me.txtBugyoKariKmk.Top : Me.txtYayoiKariHjo.Top = Me.txtBugyoKariHjo.Top
                Case FKDef.genmKaikeiSoft.Bugyo_i
                    Me.txtBugyoKariKmk.Visible = True : Me.txtBugyoKariHjo.Visible = True
                    Me.txtDaijinKariKmk.Visible = False : Me.txtDaijinKariHjo.Visible = False
                    Me.txtYayoiKariKmk.Visible = False : Me.txtYayoiKariHjo.Visible = False
                Case FKDef.genmKaikeiSoft.Daijin
                    Me.txtDaijinKariKmk.Visible = True : Me.txtDaijinKariHjo.Visible = True
                    Me.txtBugyoKariKmk.Visible = False : Me.txtBugyoKariHjo.Visible = False
                    Me.txtYayoiKariKmk.Visible = False : Me.txtYayoiKariHjo.Visible = False
                    ' The Daijin pair is aligned to the Bugyo positions for the same reason as the
                    ' Yayoi pair.
                    Me.txtDaijinKariKmk.Top = Me.txtBugyoKariKmk.Top : Me.txtDaijinKariHjo.Top = Me.txtBugyoKariHjo.Top
                Case Else
                    pnlKobetu4_Kamoku.Visible = False
            End Select

        Else
            ' Outside the three supported accounting packages, or without the unpaid-posting
            ' option, the whole expense panel is hidden.
            pnlKobetu_Shokeihi.Visible = False
        End If

        ' Each accessory code box re-runs its own CdCheck after the reset.
        For i As Integer = 0 To m_lstHinCdAccessory.Length - 1
            m_lstHinCdAccessory(i).CdCheck()
        Next i

        '更新年月日・更新者・バージョン番号
        lblMntYmd.Text = "" : lblInpman.Text = ""
        ' The update count shows zero, since a new record has no saved versions.
        lblCnter.Text = "0回"
        Call InitKobetuModified()

        'データバインド用クラスでの初期化
        tmpHin.Initialize(True)
        cboTaniNm.Text = Trim(tmpHin.TANI_NM)
        FK04_GetComboSelectIndex(cboKngHsuFl, tmpHin.KNG_HSU_FL, True, 0, 0)                  '金額端数区分
        FK04_GetComboSelectIndex(cboTanaHou, tmpHin.TANA_HOU, True, 0, 0)                     '棚卸評価方法

        FK04_GetComboSelectIndex(cboGenkaHou, tmpHin.GENKA_HOU, True, 0, 0)                   '原価計算方式
        '商品種別が前回選択した値のままだと、値が表示されないので
        '一度初期化を実行し、設定値を変動させる
        SetItemHyoji_HinSyu(tmpHin.HIN_SYU_CD.Trim, cboHinSyuCd)                    '商品種別
        ' SetItemHyoji_HinSyu must run before this selection so the product-type combo actually
        ' shows the default value.
        FK04_GetComboSelectIndex(cboHinSyuCd, tmpHin.HIN_SYU_CD, True, 0, 0)                  '商品種別
        FK04_GetComboSelectIndex(cboZaikoYouhi, tmpHin.ZAIKO_YOUHI, True, 0, 0)        '在庫要否
        ' TANPIN_FL is mapped to "1" or "0" because the combo is matched by string value.
        FK04_GetComboSelectIndex(cboTanpinFl, If(tmpHin.TANPIN_FL, "1", "0"), True, 0, 0)            '単品管理フラグ

    End Sub

    ''' <summary>
    ''' 指定コンテナ内のコントロールをクリアします。
    ''' </summary>
    ''' <param name="PI_Container">クリアを行うコンテナ</param>
    ''' <remarks></remarks>
    Private Sub ClearControlOnContainer(ByRef PI_Container As Control)
        Dim ctl As Control

        ' Containers other than Panel or GroupBox are left unchanged, and so are child controls of
        ' other types such as labels, check boxes and radio buttons.
        If TypeOf PI_Container Is Panel OrElse _
           TypeOf PI_Container Is GroupBox Then

            For Each ctl In PI_Container.Controls

                If TypeOf ctl Is GcTextBox Then
                    DirectCast(ctl, GcTextBox).Text = ""
                ElseIf TypeOf ctl Is GrapeCity.Win.Editors.GcNumber Then
                    DirectCast(ctl, GrapeCity.Win.Editors.GcNumber).Value = 0
                ElseIf TypeOf ctl Is GrapeCity.Win.Editors.GcComboBox Then
                    ' A combo with no items keeps its current state, since selecting index 0 would
                    ' be out of range.
                    If DirectCast(ctl, GrapeCity.Win.Editors.GcComboBox).Items.Count > 0 Then
                        DirectCast(ctl, GrapeCity.Win.Editors.GcComboBox).SelectedIndex = 0
                    End If
                ElseIf TypeOf ctl Is Panel OrElse _
                       TypeOf ctl Is GroupBox Then
                    ' Nested panels and group boxes are cleared recursively to any depth.
                    Call ClearControlOnContainer(ctl)
                End If

            Next ctl
        End If

    End Sub

    ''' <summary>
    ''' [キー入力]イベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtCd_KeyDown(sender As Object, e As KeyEventArgs) Handles txtCd.KeyDown
        If e.KeyCode = Keys.Enter Then
            If txtCd.Text <> "" Then
                ' Focus moves forward in tab order, including nested controls, and wraps from the
                ' last control to the first.
                Me.SelectNextControl(txtCd, True, True, True, True)                         'Tabキー押下と同じ動作
            Else
                ' An empty code box passes a synthetic F4 key to ShowSansyo, which opens the same
                ' search as pressing F4.
                txtCd.ShowSansyo(New KeyEventArgs(Keys.F4))                                 '検索画面を起動
            End If
        End If
    End Sub

End Class
