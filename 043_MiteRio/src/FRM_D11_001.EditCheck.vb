' Loads a sales slip for correction or deletion, fills the header controls from it, and decides
' how far the screen may change it. It does this by clearing the m_GamenKyoka permission flags and
' warning the user. ErrCheck_Edit_1 copies the loaded slip into m_UriNew, looks up the customer
' and site records, and calls ResetKjnDate to set the tax, cost and stock reference dates. It then
' runs either the edit-mode or the delete-mode checks. ResetKjnDate compares each date with its
' last value in m_PreVal; when asked, it calls SpdResetZeirit_AllLine to re-derive tax rates on
' every detail record of spd1_Main, and refreshes totals when any record changed.
' SetNumericLabelText formats a number into a label and turns negatives red.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' 修正・削除対象の売上伝票を取得し、編集可否をチェックする
    ''' </summary>
    ''' <param name="PO_FocusCtl">エラー時のフォーカスコントロール</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <param name="PI_IsQuickEdit">クイック編集の場合True</param>
    Private Function ErrCheck_Edit_1(ByRef PO_FocusCtl As Windows.Forms.Control, ByRef PO_ErrMsg As String,
                                  Optional PI_IsQuickEdit As Boolean = False) As Integer
        ' Returns 0 once the slip is loaded, even when checks only locked the screen. Any early
        ' Exit Function leaves the preset -255, with the reason in PO_ErrMsg and the control to
        ' focus in PO_FocusCtl.
        Dim RtnCd As Integer                '関数戻り値
        ' Set to 1 in the edit branch and to 2 in the delete branch when DATA_NO falls outside the
        ' m_Saiban range; 0 means in range.
        Dim intMaxDataNo As Integer         '採番範囲外フラグ

        ' -255 stays the result on every early exit and on a caught exception, so callers can tell
        ' a hard failure from a loaded slip.
        ErrCheck_Edit_1 = -255

        Try
            'フォーカスコントロールクリア
            PO_FocusCtl = Nothing
            ' Cleared first so that text from an earlier call is not returned with -255.
            PO_ErrMsg = ""

            '運用情報取得（共通）
            FK01_GetUnyoInfoComm(PO_ErrMsg)

            ' Quick edit needs no typed slip number, because the slip is fetched by
            ' m_Target.DATA_NO and its number is written back into txtDenNo below.
            If (PI_IsQuickEdit = False) Then
                If ((txtDenNo.Text = "")) Then
                    PO_FocusCtl = txtDenNo
                    PO_ErrMsg = "伝票Noを入力して下さい。"
                    Exit Function
                End If
            End If

            '売上伝票情報取得
            RtnCd = m_clsUri.GetOneDenpyo(m_Target.DATA_NO, m_UriOld, PO_ErrMsg, False)
            ' Any non-zero code fails the load. Only 15 gets a message set here; other codes exit
            ' with whatever text PO_ErrMsg holds after GetOneDenpyo.
            If (RtnCd <> 0) Then
                PO_FocusCtl = txtDenNo
                If (RtnCd = 15) Then
                    If (PI_IsQuickEdit = True) Then
                        PO_ErrMsg = "指定された売上伝票は既に削除されています。" & vbCrLf & _
                                    "（売上データヘッダ　データNo[" & m_Target.DATA_NO & "]）"
                    Else
                        PO_ErrMsg = "入力された伝票Noは存在しません。"
                    End If
                End If
                Exit Function
            End If

            ' Quick edit fills txtDenNo from the loaded slip and marks it unmodified, so the field
            ' does not count as a user change.
            If (PI_IsQuickEdit = True) Then
                'コントロールに値を設定
                txtDenNo.Text = m_UriOld.DEN_NO

                '項目コントロールをクリーンに設定
                txtDenNo.Modified = False
            End If

            ' Slip number 999999999 is refused outright in cost-only editing (m_bGenkaOnlyEdit),
            ' before any field is copied.
            If (m_UriOld.DEN_NO = 999999999) AndAlso (m_bGenkaOnlyEdit = True) Then
                PO_ErrMsg = "請求時一括消費税伝票では原価の入力はできません。"
                Exit Function
            End If

            '対象データの設定
            m_UriNew = m_UriOld.Clone
            ' Later changes work on m_UriNew, the Clone of the loaded slip. m_Target takes
            ' JDATA_NO, GENKAKE_FL, TAX_PROC_FL and MEMO from it.
            m_Target.JDATA_NO = m_UriNew.JDATA_NO
            m_Target.GENKAKE_FL = m_UriNew.GENKAKE_FL
            m_Target.TAX_PROC_FL = m_UriNew.TAX_PROC_FL
            m_Target.MEMO = m_UriNew.MEMO

            '受注Noの設定
            txtJyuNo.Text = m_UriNew.JYU_NO
            '項目コントロールをクリーンに設定
            txtJyuNo.Modified = False

            '得意先の設定
            txtTokskCd.Text = m_UriNew.TOKSK_CD
            '項目コントロールをクリーンに設定
            txtTokskCd.Modified = False
            ' The customer names shown come from the slip itself, not from the customer master
            ' looked up below.
            txtTokskNm1.Text = m_UriNew.TOKSK_NM1
            txtTokskNm2.Text = m_UriNew.TOKSK_NM2

            '税処理区分の設定
            SetSelectedIndex_CboTaxProcFl(m_UriNew.TAX_PROC_FL)
            '締切形式コンボ
            FK04_GetComboSelectIndex(cboSimeType, CStr(m_UriOld.SIME_TYPE), True, 0, 0)

            '得意先情報
            RtnCd = GetTokskStruct(m_UriNew.TOKSK_CD, m_UriNew.SEQSK_CD, MstDef.defFindSiyoKbn.SiyoOn)
            ' A code of 15 is reported as the slip's customer code no longer being in the customer
            ' master. Other non-zero codes exit with the message left as is.
            If (RtnCd <> 0) Then
                PO_FocusCtl = txtDenNo
                If (RtnCd = 15) Then
                    PO_ErrMsg = "システムエラーです。" & vbCrLf & vbCrLf & _
                                "指定伝票の得意先コード（" & m_UriNew.TOKSK_CD & "）が得意先マスタから削除されているため、" & vbCrLf & _
                                "処理を続行できません"
                End If
                Exit Function
            End If

            '現場レコード
            m_GenbaRec.Initialize()
            ' With a blank site code, m_GenbaRec keeps its initialized value. Otherwise the site
            ' is searched with SiyoAll, and its usage class is tested later in both branches.
            If (m_UriNew.GENBA_CD.Trim <> "") Then
                RtnCd = FK02_Search_Genba(m_UriNew.TOKSK_CD, m_UriNew.GENBA_CD, False, FK02.FK02Siyokbn.SiyoAll)
                If (RtnCd <> 0) Then
                    PO_FocusCtl = txtDenNo
                    If (RtnCd = 15) Then
                        PO_ErrMsg = "システムエラーです。" & vbCrLf & vbCrLf & _
                                    "指定伝票の現場コード（" & m_UriNew.GENBA_CD & "）が現場マスタから削除されているため、" & vbCrLf & _
                                    "処理を続行できません"
                    End If
                    Exit Function
                End If

                ' The search result is read from the shared gusrFK02_Genba record, so it is copied
                ' into m_GenbaRec right after a successful search.
                m_GenbaRec = gusrFK02_Genba
            End If

            '請求締日Labelに値を設定
            Hyoji_LabelSimeBi()

            '売上単価適用区分構造体
            With m_FK08UriTnkArg
                ' The price-application argument is rebuilt from m_Toksk after the customer
                ' lookup.
                .Initialize()
                .TOKSK_CD = m_Toksk.CD
                .TOKSK_RM = m_Toksk.RM
                .TKA_SYURUI = m_Toksk.TKA_SYURUI
                .TKA_KAKE_RATE = m_Toksk.TKA_KAKE_RATE
                .TKA_SYURUI_RENT = m_Toksk.TKA_SYURUI_RENT
                .TKA_KAKE_RATE_RENT = m_Toksk.TKA_KAKE_RATE_RENT
                .TAX_HSU_FL = m_Toksk.TAX_HSU_FL
                .KNG_HSU_FL = m_Toksk.KNG_HSU_FL
                .TOKHIN_TANKA_KBN = gunyTOKHIN_TANKA_KBN
            End With

            '共通：基準年月日再設定
            ResetKjnDate(m_UriNew.DEN_YMD, m_UriNew.DEN_YMD, m_UriNew.HAIT_YMD, False, False, False)

            '請求時一括消費税伝票以外は、明細から税情報を取得する
            If (m_UriNew.DEN_NO <> 999999999) Then
                ' ResetKjnDate was called just above with all three reset flags False. It
                ' therefore only records the loaded dates in m_PreVal without touching the grid.
                ' Tax details are then pulled from the detail list for every slip except
                ' 999999999.
                RtnCd = PullOutTaxInfoFromBdList(PO_ErrMsg)
                If (RtnCd <> 0) Then
                    '異常終了時
                    PO_FocusCtl = txtDenNo
                    Exit Function
                End If
            End If

            'データ処理後の項目値をログ出力
            FK01_WriteOpeLog("表示", "売上No: " & txtDenNo.Text & _
                                ", 得意先コード: " & txtTokskCd.Text & ", 伝票日付: " & m_UriNew.DEN_YMD & _
                                ", 締切形式: " & cboSimeType.SelectedItem.Text & ", 税処理区分: " & CStr(m_Target.TAX_PROC_FL) & "(" & cboTaxProcFl.SelectedItem.Text & ")")

            Dim sSeiqKakuteiYmd As String    '請求確定年月日(yyyymmdd)
            Dim sSimeYmd As String
            Dim strSimeYmd As String

            '月次締めの場合、請求確定年月日以前の締日のデータは変更不可
            If (Trim(m_Seqsk.SEIQ_KAKUTEI_YMD) <> "") AndAlso (m_UriOld.SIME_TYPE = FKDef.genmSimeType.Getuji) Then
                ' Both dates go through Com06_99toDD into yyyymmdd strings, so >= is a text
                ' comparison of equal-length digits. For example, confirmed 20240131 with closing
                ' date 20240131 locks the slip, while a closing date of 20240229 does not.
                sSeiqKakuteiYmd = Com06_99toDD(m_Seqsk.SEIQ_KAKUTEI_YMD)
                sSimeYmd = Com06_99toDD(m_UriNew.SIME_YMD)
                strSimeYmd = ToYMDFormat(sSimeYmd, FORMAT_DATE_TYPE.SLASH_YMD)
                If (sSeiqKakuteiYmd >= sSimeYmd) Then
                    ' This lock clears all five permission flags yet returns 0. The slip therefore
                    ' still loads read-only, and the mode checks below are skipped.
                    m_GamenKyoka.EditValue = False  '編集許可フラグ
                    m_GamenKyoka.RowAdd = False
                    m_GamenKyoka.RowDel = False
                    m_GamenKyoka.RowMov = False

                    m_GamenKyoka.DbKousin = False

                    ' In quick-edit mode the form is shown before the warning; the edit checks
                    ' below repeat this pattern.
                    If (PI_IsQuickEdit = True) Then MyBase.Show()

                    MessageBox.Show(strSimeYmd & "の請求確定済みのため、変更できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    ErrCheck_Edit_1 = 0
                    Exit Function
                End If
            End If

            ' Edit_1 and Edit_2 run the edit checks, and any other mode is treated as deletion. A
            ' failed edit check clears flags and warns but does not stop, so several warnings can
            ' appear in turn and the result is still 0.
            Select Case m_Mode
                Case MyMode.Edit_1, MyMode.Edit_2
                    '**[編集可制御と削除不可処理]************************************************************************************************
                    If (m_Kengen.Edit = True) Then
                        ' All edit checks sit under m_Kengen.Edit; without that right none of them
                        ' run. The dates are compared as text, so with gunyINP_MIN_YMD 20240401 a
                        ' slip dated 20240331 is locked.
                        If (Trim(gunyINP_MIN_YMD) <> "") Then
                            If (gunyINP_MIN_YMD > m_UriNew.DEN_YMD) Then
                                m_GamenKyoka.EditValue = False      '編集許可フラグ
                                m_GamenKyoka.RowAdd = False
                                m_GamenKyoka.RowDel = False
                                m_GamenKyoka.RowMov = False
                                m_GamenKyoka.DbKousin = False
                                If (PI_IsQuickEdit = True) Then MyBase.Show()
                                MessageBox.Show("指定されたデータは、入力可能年月日自(" & ToYMDFormat(gunyINP_MIN_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & ")未満のため、修正できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            End If
                        End If

                        If (Trim(gunyINP_MAX_YMD) <> "") Then
                            If (m_UriNew.DEN_YMD > gunyINP_MAX_YMD) Then
                                m_GamenKyoka.EditValue = False  '編集許可フラグ
                                m_GamenKyoka.RowAdd = False
                                m_GamenKyoka.RowDel = False
                                m_GamenKyoka.RowMov = False
                                m_GamenKyoka.DbKousin = False
                                If (PI_IsQuickEdit = True) Then MyBase.Show()
                                MessageBox.Show("指定されたデータは、入力可能年月日至(" & ToYMDFormat(gunyINP_MAX_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & ")超のため、修正できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            End If
                        End If

                        '採番範囲チェック
                        intMaxDataNo = 0    '範囲内

                        ' MAX_NO of 0 means no upper bound. With MIN_NO 1000 and MAX_NO 1999,
                        ' DATA_NO 2500 is out of range, but with MAX_NO 0 it is in range; DATA_NO
                        ' 500 is out of range in both cases.
                        If (m_Saiban.MAX_NO <> 0) Then
                            If ((m_Saiban.MIN_NO > m_UriNew.DATA_NO) OrElse (m_UriNew.DATA_NO > m_Saiban.MAX_NO)) Then
                                intMaxDataNo = 1
                            End If
                        Else
                            If (m_Saiban.MIN_NO > m_UriNew.DATA_NO) Then
                                intMaxDataNo = 1
                            End If
                        End If

                        If (intMaxDataNo = 1) Then
                            m_GamenKyoka.EditValue = False  '編集許可フラグ
                            m_GamenKyoka.RowAdd = False
                            m_GamenKyoka.RowDel = False
                            m_GamenKyoka.RowMov = False
                            m_GamenKyoka.DbKousin = False
                            If (PI_IsQuickEdit = True) Then MyBase.Show()
                            MessageBox.Show("指定されたデータは、採番管理マスタの番号範囲外のため、修正できません。" & vbCrLf & vbCrLf &
                                            "（複数の拠点(事業所)で運用しているユーザーの場合、システム導入時に" & vbCrLf &
                                            "　拠点間で採番範囲が重複しないように設定されています。）", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        End If

                        '伝票番号 999999999(請求時一括消費税伝票)の行追加・削除・移動不可
                        If (m_UriNew.DEN_NO = 999999999) Then
                            ' Slip 999999999 always loses row add, delete and move in edit mode.
                            ' Value editing and saving are cleared as well only when
                            ' gunyUSE_ZEIDENPYU is Shiyousuru.
                            m_GamenKyoka.RowAdd = False
                            m_GamenKyoka.RowDel = False
                            m_GamenKyoka.RowMov = False
                            If (gunyUSE_ZEIDENPYU = FK01.genmUSE_ZEIDENPYU.Shiyousuru) Then
                                m_GamenKyoka.EditValue = False  '編集許可フラグ
                                m_GamenKyoka.DbKousin = False
                                If (PI_IsQuickEdit = True) Then MyBase.Show()
                                MessageBox.Show("指定されたデータは請求時一括消費税データです。" & vbCrLf & _
                                                "現在の運用設定では、この画面で修正することはできません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            End If
                        End If

                        '入力担当Add 20150210
                        If (gstrInpYaku <> genmYaku.OtherJigyoOK) _
                            AndAlso (gstrInpJigyou.Trim <> "") _
                            AndAlso (m_UriNew.JIGYOU_CD.Trim <> "") AndAlso (gstrInpJigyou.Trim <> m_UriNew.JIGYOU_CD.Trim) Then
                            ' The office check is skipped for the OtherJigyoOK role. Otherwise it
                            ' applies only when the operator's office and the slip's office are
                            ' both non-blank and differ after trimming.
                            m_GamenKyoka.EditValue = False  '編集許可フラグ
                            m_GamenKyoka.RowAdd = False
                            m_GamenKyoka.RowDel = False
                            m_GamenKyoka.RowMov = False
                            m_GamenKyoka.DbKousin = False
                            If (PI_IsQuickEdit = True) Then MyBase.Show()
                            MessageBox.Show("指定されたデータは、ログイン担当者とは別の事業所の伝票のため、修正できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        End If

                        'Upd20181011 使用区分
                        If (m_Toksk.SIYO_KBN <> FKDef.genmSiyoKbn.SiyoOn) Or (m_GenbaRec.SIYO_KBN <> FKDef.genmSiyoKbn.SiyoOn) Then
                            ' Any usage class other than SiyoOn locks the screen, and the message
                            ' names the customer, the site, or both.
                            m_GamenKyoka.EditValue = False  '編集許可フラグ
                            m_GamenKyoka.RowAdd = False
                            m_GamenKyoka.RowDel = False
                            m_GamenKyoka.RowMov = False
                            m_GamenKyoka.DbKousin = False
                            If (PI_IsQuickEdit = True) Then MyBase.Show()
                            If (m_Toksk.SIYO_KBN <> FKDef.genmSiyoKbn.SiyoOn) And (m_GenbaRec.SIYO_KBN <> FKDef.genmSiyoKbn.SiyoOn) Then
                                MessageBox.Show("指定されたデータは、得意先・現場ともに使用区分が「使用する」に設定されていないため、修正できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            ElseIf (m_Toksk.SIYO_KBN <> FKDef.genmSiyoKbn.SiyoOn) Then
                                MessageBox.Show("指定されたデータは、得意先の使用区分が「使用する」に設定されていないため、修正できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Else
                                MessageBox.Show("指定されたデータは、現場の使用区分が「使用する」に設定されていないため、修正できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            End If
                        End If

                        ' A nonzero JDATA_NO blocks only row deletion; editing stays as the checks
                        ' above left it.
                        If (m_UriNew.JDATA_NO <> 0) Then
                            m_GamenKyoka.RowDel = False
                        End If
                    End If
                Case Else
                    '一括レンタル登録で作成した伝票を含む削除
                    For i As Integer = 0 To m_UriOld.Bd.Count - 1
                        ' The slip counts as a bulk-rental slip when any detail line is a rental
                        ' line in either construction-material rental category with KEIZOKU_FL
                        ' SyukataNashi. The flag is only ever set to True here.
                        If (m_UriOld.Bd(i).RENTAL_FL = FKDef.genmRentalFlKubun.Rent) Then
                            Select Case (m_UriOld.Bd(i).HIN_SYU_BNR)
                                Case FKDef.genmHinSyuBnr.kenchikuSozaiRent_Nyu, FKDef.genmHinSyuBnr.kenchikuSozaiRent_Syutu
                                    If (m_UriOld.Bd(i).KEIZOKU_FL = FKDef.genmKeizokuFlKub.SyukataNashi) Then
                                        '建築資材レンタルの商品が1レコードでもあれば、
                                        'それは一括レンタル伝票と判定する
                                        m_blnIkkatuDenpyo = True
                                    End If
                            End Select
                        End If
                    Next

                    ' The delete branch never changes EditValue or the row flags, and it runs
                    ' regardless of m_Kengen.Edit. Each failed check only clears DbKousin and
                    ' warns, so deletion is blocked while the slip stays viewable.
                    If (m_blnIkkatuDenpyo = True) Then
                        m_GamenKyoka.DbKousin = False
                        MessageBox.Show("指定されたデータは出荷時に作成した、一括レンタル商品を含む伝票のため、削除できません。" & vbCrLf & vbCrLf & _
                                        "削除したい場合は、受注入力画面で出荷取消を実行して下さい。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If

                    ' The same date-range rule as in editing, but a slip outside the range is
                    ' refused deletion instead of being locked.
                    If (Trim(gunyINP_MIN_YMD) <> "") Then
                        If (gunyINP_MIN_YMD > m_UriNew.DEN_YMD) Then
                            m_GamenKyoka.DbKousin = False
                            MessageBox.Show("指定されたデータは、入力可能年月日自(" & ToYMDFormat(gunyINP_MIN_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & ")未満のため、削除できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        End If
                    End If

                    If (Trim(gunyINP_MAX_YMD) <> "") Then
                        If (m_UriNew.DEN_YMD > gunyINP_MAX_YMD) Then
                            m_GamenKyoka.DbKousin = False
                            MessageBox.Show("指定されたデータは、入力可能年月日至(" & ToYMDFormat(gunyINP_MAX_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & ")超のため、削除できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        End If
                    End If

                    '採番範囲チェック
                    intMaxDataNo = 0    '範囲内
                    ' Like the edit path, the delete path tests DATA_NO against the numbering range.
                    If (m_Saiban.MAX_NO <> 0) Then
                        If ((m_Saiban.MIN_NO > m_UriNew.DATA_NO) OrElse (m_UriNew.DATA_NO > m_Saiban.MAX_NO)) Then
                            intMaxDataNo = 2
                        End If
                    Else
                        If (m_Saiban.MIN_NO > m_UriNew.DATA_NO) Then
                            intMaxDataNo = 2
                        End If
                    End If

                    ' Value 2 marks out of range only in this branch; the range rule itself
                    ' matches the edit branch.
                    If (intMaxDataNo = 2) Then
                        m_GamenKyoka.DbKousin = False
                        MessageBox.Show("指定されたデータは、採番管理マスタの番号範囲外のため、削除できません。" & vbCrLf & vbCrLf &
                                        "（複数の拠点(事業所)で運用しているユーザーの場合、システム導入時に" & vbCrLf &
                                        "　拠点間で採番範囲が重複しないように設定されています。）", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If

                    '伝票番号 999999999(請求時一括消費税伝票)の削除不可
                    If (m_UriNew.DEN_NO = 999999999 AndAlso gunyUSE_ZEIDENPYU = FK01.genmUSE_ZEIDENPYU.Shiyousuru) Then
                        ' Unlike editing, slip 999999999 blocks deletion only under Shiyousuru;
                        ' under other settings no check here stops its deletion.
                        m_GamenKyoka.DbKousin = False
                        MessageBox.Show("指定されたデータは請求時一括消費税データです。" & vbCrLf & _
                                        "現在の運用設定では、この画面で削除することはできません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If

                    '返却入力により自動作成された伝票の削除不可
                    If (m_UriNew.HENK_YMD.Trim <> "") Then
                        ' A non-blank HENK_YMD marks a slip created by return entry, which this
                        ' screen refuses to delete.
                        m_GamenKyoka.DbKousin = False
                        MessageBox.Show("指定されたデータは返却入力により自動作成された伝票のため、この画面では削除できません。" & vbCrLf & vbCrLf & _
                                        "削除したい場合は、返却入力画面で[返却残ありのみ]チェックをOFFにして検索し、" & vbCrLf & _
                                        "返却履歴画面で削除チェックをONにして更新してください。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If

                    '入力担当Add 20150210
                    If (gstrInpYaku <> genmYaku.OtherJigyoOK) _
                        AndAlso (gstrInpJigyou.Trim <> "") _
                        AndAlso (m_UriNew.JIGYOU_CD.Trim <> "") AndAlso (gstrInpJigyou.Trim <> m_UriNew.JIGYOU_CD.Trim) Then
                        ' Same office rule as the edit branch: the operator's and the slip's
                        ' office must both be set and differ.
                        m_GamenKyoka.DbKousin = False
                        MessageBox.Show("指定されたデータは、ログイン担当者とは別の事業所の伝票のため、削除できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                    'Upd20181011 使用区分
                    If (m_Toksk.SIYO_KBN <> FKDef.genmSiyoKbn.SiyoOn) Or (m_GenbaRec.SIYO_KBN <> FKDef.genmSiyoKbn.SiyoOn) Then
                        ' Same usage-class rule as editing, but only saving is cleared.
                        m_GamenKyoka.DbKousin = False
                        If (PI_IsQuickEdit = True) Then MyBase.Show()
                        If (m_Toksk.SIYO_KBN <> FKDef.genmSiyoKbn.SiyoOn) And (m_GenbaRec.SIYO_KBN <> FKDef.genmSiyoKbn.SiyoOn) Then
                            MessageBox.Show("指定されたデータは、得意先・現場ともに使用区分が「使用する」に設定されていないため、削除できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        ElseIf (m_Toksk.SIYO_KBN <> FKDef.genmSiyoKbn.SiyoOn) Then
                            MessageBox.Show("指定されたデータは、得意先の使用区分が「使用する」に設定されていないため、削除できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Else
                            MessageBox.Show("指定されたデータは、現場の使用区分が「使用する」に設定されていないため、削除できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        End If
                    End If
            End Select

            ErrCheck_Edit_1 = 0
        Catch ex As Exception
            ' GetFrame(0) is this method's own frame, so the message carries the class and method
            ' name while the result stays -255.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                st.GetMethod().ReflectedType.ToString & vbCrLf &
                st.GetMethod().Name
        End Try
    End Function

    '数値をLabelに表示する（負数は赤字）
    Private Sub SetNumericLabelText(ByVal PI_Label As Label, ByVal PI_Value As Object)
        ' A null label is ignored. Numeric values below zero turn red; anything else is black, and
        ' non-numeric input leaves the text empty.
        If (PI_Label Is Nothing) Then Exit Sub
        With PI_Label
            If (IsNumeric(PI_Value)) AndAlso (CDec(PI_Value) < 0) Then
                .ForeColor = Color.Red
            Else
                .ForeColor = Color.Black
            End If
            .Text = ""

            If (IsNumeric(PI_Value)) Then
                ' The format depends on which label was passed, matched by Name. lblArariRitu
                ' shows a whole percentage through CInt, which rounds half to even, so 12.5 shows
                ' 12% and -3.4 shows -3% in red. lblJurSum uses gstrFmtJurSyosuDisp, and other
                ' labels get thousands separators with no decimals, for example 1234567.6 as
                ' 1,234,568.
                Select Case PI_Label.Name
                    Case lblArariRitu.Name
                        .Text = CStr(CInt(PI_Value)) & "%"
                    Case lblJurSum.Name
                        .Text = Format(CDec(PI_Value), gstrFmtJurSyosuDisp)
                    Case Else
                        .Text = Format(CDec(PI_Value), "#,##0")
                End Select
            End If
        End With
    End Sub


    ''' <summary>
    ''' 基準年月日（税率判定日付・原価単価基準日・在庫評価基準日）を再設定する
    ''' </summary>
    ''' <param name="PI_DenYmd">伝票日付</param>
    ''' <param name="PI_StartYmd">開始年月日</param>
    ''' <param name="PI_HaitYmd">配達日付</param>
    Private Sub ResetKjnDate(ByVal PI_DenYmd As String, ByVal PI_StartYmd As String, ByVal PI_HaitYmd As String,
                                Optional PI_ResetZeirit_AllLine As Boolean = True,
                                Optional PI_ResetGentnk_AllLine As Boolean = True,
                                Optional PI_RefreshGenZaiko As Boolean = True)

        ' Errors are reported only through the warning box shown in Finally; the Sub returns
        ' nothing to its caller.
        Dim strMsg As String
        Dim act As Integer
        Dim blnRefresh As Boolean

        strMsg = ""
        blnRefresh = False

        Try

            ' Each reference date falls back to m_KjnDate.StartUpSysYmd when its source is blank
            ' after trimming.
            PI_DenYmd = PI_DenYmd.Trim()
            PI_StartYmd = PI_StartYmd.Trim()
            PI_HaitYmd = PI_HaitYmd.Trim()

            With m_KjnDate
                '消費税基準日
                If (PI_StartYmd <> "") Then
                    .TaxKjnYmd = PI_StartYmd
                Else
                    .TaxKjnYmd = .StartUpSysYmd
                End If
                '原価単価基準日
                If (PI_DenYmd <> "") Then
                    .GenkaKjnYmd = PI_DenYmd
                Else
                    .GenkaKjnYmd = .StartUpSysYmd
                End If

                '在庫評価基準日
                If (gunyZAIKO_KJN = genmZaikoKjn.HaitYmd) AndAlso (PI_HaitYmd <> "") Then
                    ' The stock date prefers PI_HaitYmd only when gunyZAIKO_KJN is HaitYmd. For
                    ' example, a blank delivery date with slip date 20240510 gives 20240510, and
                    ' with both blank it gives StartUpSysYmd.
                    .ZaikoKjnYmd = PI_HaitYmd
                ElseIf (PI_DenYmd <> "") Then
                    .ZaikoKjnYmd = PI_DenYmd
                Else
                    .ZaikoKjnYmd = .StartUpSysYmd
                End If
            End With

            '税率判定日付
            If (m_PreVal.TaxKjnYmd <> m_KjnDate.TaxKjnYmd) Then
                ' m_PreVal is updated even when the reset flag is False, so a later call with the
                ' same date does not re-run the grid reset.
                m_PreVal.TaxKjnYmd = m_KjnDate.TaxKjnYmd
                If (PI_ResetZeirit_AllLine = True) Then
                    act = SpdResetZeirit_AllLine(m_KjnDate.TaxKjnYmd)
                    If (act > 0) Then blnRefresh = True
                End If
            End If

            '原価単価基準年月日
            If (m_PreVal.GenkaKjnYmd <> m_KjnDate.GenkaKjnYmd) Then
                m_PreVal.GenkaKjnYmd = m_KjnDate.GenkaKjnYmd
                If (PI_ResetGentnk_AllLine = True) Then
                    act = SpdResetGenTnk_AllLine(m_KjnDate.GenkaKjnYmd)
                    If (act > 0) Then blnRefresh = True
                End If
            End If

            '消費税・原価合計の見直し
            If (blnRefresh = True) Then
                ' Totals are recalculated only when a reset reported at least one changed record;
                ' -1 is passed to RefreshTotal as is.
                RefreshTotal(-1)
            End If

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod().ReflectedType.ToString & vbCrLf &
                        st.GetMethod().Name
        Finally
            If (strMsg <> "") Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' 明細Spread（Main）の全行の消費税率を税率判定日付で再設定する
    ''' </summary>
    ''' <param name="PI_TaxKjnYmd">税率判定日付</param>
    ''' <returns>再設定件数</returns>
    Private Function SpdResetZeirit_AllLine(ByVal PI_TaxKjnYmd As String) As Integer

        Dim strMsg As String
        Dim blnRowChg As Boolean
        Dim intRow As Integer

        Dim Row As Integer      '行位置
        Dim KEIZOKU_FL As Boolean

        Dim intLastRow As Integer  'SPREADの総行数

        Dim strBeforeZeirtKazeiCd As String
        Dim strBeforeHosyoZeirtKazeiCd As String
        Dim intAfterZeirt As Integer       '本体消費税率
        Dim intAfterHosyoZeirt As Integer  '保証消費税率
        Dim tSHIN_DATA As typSpdHideFld

        strMsg = ""
        blnRowChg = False
        SpdResetZeirit_AllLine = 0

        tSHIN_DATA = New typSpdHideFld

        Try
            ' Each record of spd1_Main spans DanSuu rows, and when RowAdd is on the last DanSuu
            ' rows are left out. For example, RowCount 10 with DanSuu 2 and RowAdd True gives
            ' intLastRow 7, so Row takes 0, 2, 4 and 6, each the first row of a record.
            intLastRow = spd1_Main.RowCount - 1
            If (m_GamenKyoka.RowAdd = True) Then
                intLastRow = intLastRow - m_SpdInfo.DanSuu
            End If


            With m_SpdInfo
                For Row = 0 To (intLastRow - .DanSuu + 1) Step .DanSuu

                    blnRowChg = False

                    '行No
                    intRow = SpdComm.GetCellValue_Integer(spd1_Main, Row + .Fld(fldId.SpdHideFldLstIdx).Dan, .Fld(fldId.SpdHideFldLstIdx).Retu)

                    '隠し項目の取得
                    tSHIN_DATA = m_SpdHideFldLst(intRow)

                    '継続フラグ
                    KEIZOKU_FL = SpdComm.GetCellValue_Boolean(spd1_Main, Row + .Fld(fldId.DelChk).Dan, .Fld(fldId.DelChk).Retu)

                    ' intRow comes from the record's hidden list-index cell, not from Row, and
                    ' addresses m_SpdHideFldLst. KEIZOKU_FL is read from the DelChk cell.
                    strBeforeZeirtKazeiCd = tSHIN_DATA.KAZEI_CD
                    strBeforeHosyoZeirtKazeiCd = tSHIN_DATA.HOSYO_KAZEI_CD

                    ' Main and guarantee rates are obtained independently from m_KazeiAll through
                    ' FK14_GetZeirit at PI_TaxKjnYmd, each from its own tax code.
                    intAfterZeirt = FK14_GetZeirit(m_KazeiAll, strBeforeZeirtKazeiCd, PI_TaxKjnYmd)          '本体消費税率
                    intAfterHosyoZeirt = FK14_GetZeirit(m_KazeiAll, strBeforeHosyoZeirtKazeiCd, PI_TaxKjnYmd) '保証消費税率

                    '消費税率が変わった場合、消費税率項目に再設定する。
                    If (intAfterZeirt <> tSHIN_DATA.ZEIRIT) Then
                        ' The new rate is written back into m_SpdHideFldLst at intRow, then the
                        ' row's cost and amount handlers are rerun with False. This happens for
                        ' every changed record, but only records with KEIZOKU_FL False are
                        ' counted.
                        tSHIN_DATA.ZEIRIT = intAfterZeirt

                        '隠し項目に反映
                        m_SpdHideFldLst(intRow) = tSHIN_DATA
                        If (KEIZOKU_FL = False) Then
                            '行変更フラグOn
                            blnRowChg = True
                        End If
                        ' A record with KEIZOKU_FL False whose main rate changes adds 1 here and 1
                        ' more at the blnRowChg step, so it counts 2. One whose only change is the
                        ' guarantee rate counts 1. ResetKjnDate only tests the total for being
                        ' above zero.
                        If (KEIZOKU_FL = False) Then
                            '消費税率切り替えの場合のみ、件数をカウントする
                            SpdResetZeirit_AllLine += 1
                        End If

                        SpdInput_On_Genka(Row, False)
                        SpdInput_On_Kin(Row, False)
                        SpdInput_On_KihonGenka(Row, False)
                        SpdInput_On_KihonKin(Row, False)

                    End If

                    '保証消費税率が変わった場合、保証消費税率項目に再設定する。
                    If (intAfterHosyoZeirt <> tSHIN_DATA.HOSYO_ZEIRIT) Then
                        ' A guarantee-rate change reruns only the guarantee cost and amount
                        ' handlers for the row.
                        tSHIN_DATA.HOSYO_ZEIRIT = intAfterHosyoZeirt
                        '隠し項目に反映
                        m_SpdHideFldLst(intRow) = tSHIN_DATA
                        If (KEIZOKU_FL = False) Then
                            '行変更フラグOn
                            blnRowChg = True
                        End If

                        SpdInput_On_HosyoGenka(Row, False)
                        SpdInput_On_HosyoKin(Row, False)
                    End If

                    If (blnRowChg = True) Then
                        '消費税率切り替えの場合のみ、件数をカウントする
                        SpdResetZeirit_AllLine += 1
                    End If

                Next

            End With

        Catch ex As Exception
            ' An exception shows a warning and returns the count reached so far.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod().ReflectedType.ToString & vbCrLf &
                        st.GetMethod().Name
        Finally
            If (strMsg <> "") Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Function


End Class
