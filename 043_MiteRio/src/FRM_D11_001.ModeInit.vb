' Implements mode rollback, per-entry state reset and add-mode first-stage validation for a slip
' entry form built on FRM_COM01_001. SubModeInit moves the form from Add_2, Edit_2 or Delete_2
' back to its first-stage mode, asking for confirmation when btnF5 is enabled, then puts focus on
' a chosen control or falls back to the next one in pnlHd. HensuuClear_On_DataInput re-enables the
' header, clears the grid and the cell editor, and resets the working structures, lists and flags
' before a new entry. ErrCheck_Add_1 checks the slip number when numbering is manual input, then
' the customer code, use flag and office, and finally fills the cost/credit flag and the help
' arguments from the customer record. Each routine catches exceptions into a message: the subs
' show it in a dialog, and the function returns it through PO_ErrMsg.
Imports System.Reflection
Imports System.Collections.Generic
Imports System.Windows.Forms

Imports LornefenCtlLib
Imports GrapeCity.Win.Editors

Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

#Region "画面固有共有変数"

#End Region

#Region "画面固有変数"

    '----- ADD START 2007 87-5 -----
    '----- ADD END 2007 87-5 -----

    '----- ADD START 2007 87-5 -----
    '----- ADD END 2007 87-5 -----

#End Region

#Region "サブルーチン"
    ''' <summary>
    '''     入力モードによりコントロール初期処理を変える
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SubModeInit()
        ' Collects exception text so the Finally block can show it after the focus has been set.
        Dim strMsg As String = ""
        ' Stays Nothing when no case matches or the user declines, so the Finally block falls back
        ' to SetFocusToNextControl.
        Dim FocusCtl As Control = Nothing

        Try
            Select Case m_Mode

                Case MyMode.Add_2
                    ' 新規2 -> 新規1
                    'btnF5がEnableかつ
                    If btnF5.Enabled = True Then
                        ' Answering No exits, but the Finally block still runs; since FocusCtl is
                        ' still Nothing, focus goes to the fallback control.
                        If MessageBox.Show("入力内容を破棄し、得意先指定へ戻ります。よろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> System.Windows.Forms.DialogResult.Yes Then
                            'NOの時はなにもしない
                            Exit Sub
                        End If
                    End If

                    'OKのときは得意先指定モードに戻る
                    SubChangeMode(MyMode.Add_1)

                    'FocusをセットするControlのSetFocus
                    '----- CHG START 2007 85-1 -----
                    If m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                        ' With manual-input numbering the slip number is the first add-mode field,
                        ' so it gets focus; otherwise the customer code does.
                        FocusCtl = txtDenNo
                    Else
                        FocusCtl = txtTokskCd
                    End If
                    '----- CHG END 2007 85-1 -----

                Case MyMode.Edit_2
                    ' 修正2 -> 修正1
                    'btnF5がEnableかつ
                    If btnF5.Enabled = True Then
                        If MessageBox.Show("入力内容を破棄し、伝票指定へ戻ります。よろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> System.Windows.Forms.DialogResult.Yes Then
                            'NOの時はなにもしない
                            Exit Sub
                        End If
                    End If

                    'OKのときは伝票指定モードに戻る
                    SubChangeMode(MyMode.Edit_1)

                    'FocusをセットするControlのSetFocus
                    FocusCtl = txtDenNo

                    'ADD_START_2011/04/20_--------
                    If m_bAutoDenpyoBox Then
                        ' Simulates an F4 key press on the slip number box, so the handler's F4
                        ' action runs on returning to Edit_1.
                        Me.txtDenNo_KeyDown(Me.txtDenNo, New System.Windows.Forms.KeyEventArgs(Keys.F4))
                    End If
                    'ADD_END_2011/04/20_--------
                Case MyMode.Delete_2
                    ' 削除2 -> 削除1
                    'モード：削除1に戻る
                    SubChangeMode(MyMode.Delete_1)

                    'FocusをセットするControlのSetFocus
                    FocusCtl = txtDenNo

                    'ADD_START_2011/04/20_--------
                    If m_bAutoDenpyoBox Then
                        ' Same simulated F4 as in the edit case, here after returning to Delete_1.
                        Me.txtDenNo_KeyDown(Me.txtDenNo, New System.Windows.Forms.KeyEventArgs(Keys.F4))
                    End If
                    'ADD_END_2011/04/20_--------
            End Select

        Catch ex As Exception
            ' Frame 0 of a fresh StackTrace is this method, so the message names this class and
            ' SubModeInit.
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & sf.GetMethod().ReflectedType.ToString() & ControlChars.CrLf & sf.GetMethod().Name

        Finally
            Try
                ' A control left disabled by SubChangeMode is not focused; the fallback is used
                ' instead.
                If FocusCtl IsNot Nothing AndAlso FocusCtl.Enabled = True Then
                    FocusCtl.Focus()
                Else
                    'フォーカスがセットされなかった場合は取りあえず先頭のコントロールか次を試す。
                    Call SetFocusToNextControl(Me, pnlHd, True, _
                                               True, True)
                End If
                ' Any exception raised while moving focus is swallowed, so the error dialog below
                ' is still shown.
                FocusCtl = Nothing
            Catch ex As Exception

            End Try

            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
    '---------------------------------------------
    '関数名  : HensuuClear_On_DataInput()     [D11]
    '機能    : 画面固有変数の初期化なので、得意先指定時、
    '          データ指定時等でHensuuClear().Add_1()を
    '          実行後に呼ばれます。
    '          通常のHensuuClearは消せられません。
    '          追加入力、明細が未使用時にfor Lineﾙｰﾌﾟをしない
    '          ように
    '引数    :
    '戻り値  :
    '備考    :
    '---------------------------------------------
    Private Sub HensuuClear_On_DataInput()
        Dim strMsg As String = ""

        Try
            m_bGenkaOnlyEdit = False    '本体処理では使用していないが、一応初期化

            'SubChangeMode()のchangeCtrl()により、追加・修正処理後に
            'pnlHdが不可となってしまう。
            Dim CtrlTmp As Control = pnlHd
            SetChildCtrlEnabled(CtrlTmp, True)

            txtZeiSum.Enabled = True

            '追加・修正処理後に再度処理する場合に備えて初期化
            'データ変更フラグ退避
            InitChildCtrlModified(New Control() {pnlKey, pnlHd, pnlBd_Total})

            ' Row and column -1 mark that no grid cell is current.
            m_curRow = -1
            m_curCol = -1
            ' The floating editor from the previous entry is hidden and released so it does not
            ' stay over the cleared grid.
            If m_curEditor IsNot Nothing Then
                m_curEditor.Hide()
                m_curEditor = Nothing
            End If

            'Spread初期化
            spd1_Main.RowCount = 0                      '行クリア
            ' Columns hidden temporarily during the last entry are forgotten along with the rows.
            m_SpdHideFldLst.Clear()                     '一時非表示項目初期化

            '処理構造体の初期処理
            m_GamenKyoka.Initialize()
            m_UriNew.Initialize()                       '2007-06-14
            ' The old per-line tax data is cleared together with the structures above, so totals
            ' are not carried into the next slip.
            m_TaxLineOldData.Clear()

            '指定金額として画面に表示された金額を保持する構造体を初期化
            m_BdTotal.Initialize()

            '税込・税抜の端数処理結果を保持する変数(List(Of typTotalByZeirit))を初期化
            g_TotalByZeirit.Clear()

            ' Copy-add mode is turned off, so a new entry starts as a normal add.
            m_bCopyAddExMode = False

            '削除する伝票を格納したListを消す
            m_DeleteUriDenLst.Clear()

            '一括かどうかフラグを消す
            m_blnIkkatuDenpyo = False
        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & sf.GetMethod().ReflectedType.ToString() & ControlChars.CrLf & sf.GetMethod().Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

#Region "ファンクション"

    ''' <summary>
    '''     追加1モードのエラーチェック処理
    ''' </summary>
    ''' <param name="PO_FocusCtl">[OUT]フォーカス移動するコントロールを返す</param>
    ''' <param name="PO_ErrMsg">[OUT]発生したエラーメッセージを返す</param>
    ''' <returns>0=正常、0以外=異常</returns>
    ''' <remarks>
    '''     追加1モードでは得意先コードの項目エラーチェックを行います。
    ''' </remarks>
    Private Function ErrCheck_Add_1(ByRef PO_FocusCtl As Control, ByRef PO_ErrMsg As String) As Integer
        ' Starts at -255, so every early Return reports failure; only the end of the Try block
        ' sets 0.
        Dim rtn As Integer = -255

        Dim intRtn As Integer

        ' Filled by GetDenpyoLst only to test whether the slip number exists; its contents are not
        ' read here.
        Dim ArySearchRtn As New List(Of CLS_D11_Uri.gtypUriHd)

        Try
            'Initialize
            PO_FocusCtl = Nothing
            ' FK01_GetUnyoInfoComm may write into PO_ErrMsg, and that text stays unless a later
            ' check replaces it.
            PO_ErrMsg = ""

            '運用情報構造体へのデータ取得
            FK01_GetUnyoInfoComm(PO_ErrMsg)

            '採番方法判定
            If (m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku) Then

                '伝票№が未入力でないかどうかのチェック
                If txtDenNo.Text = "" Then

                    '伝票№が空白の場合
                    'エラーを返す
                    PO_FocusCtl = txtDenNo
                    PO_ErrMsg = "伝票Noを入力して下さい。"
                    Return rtn
                End If

                ' 999999999 is rejected, and the message says the system already uses it for tax
                ' slips.
                If CInt(txtDenNo.Text) = 999999999 Then
                    PO_FocusCtl = txtDenNo
                    PO_ErrMsg = "入力された伝票Noは、消費税伝票の伝票Noとしてシステムで使用されています。" & ControlChars.CrLf & _
                                "他の番号を入力して下さい。"
                    Return rtn
                End If

                ' From and To are both set to the typed number, so the search looks for exactly
                ' one slip number.
                With m_clsUri.m_Joken
                    .Initialize()
                    .DenNo_Fr = txtDenNo.Text
                    .DenNo_To = txtDenNo.Text
                End With


                intRtn = m_clsUri.GetDenpyoLst(ArySearchRtn, PO_ErrMsg, True)

                Select Case intRtn
                    ' SUCCEED means a slip with this number already exists; the dialog defaults to
                    ' No (Button2), and only Yes lets the add continue.
                    Case CLS_D11_Uri.RtnCode.SUCCEED

                        If MessageBox.Show("入力された伝票Noは既に存在していますが、" & ControlChars.CrLf & _
                                           "この伝票Noで新規伝票の作成を続行しますか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then

                            '処理無し

                        Else
                            PO_FocusCtl = txtDenNo
                            Return rtn
                        End If


                    ' NO_DATA means the number is free, so checking moves on to the customer code.
                    Case CLS_D11_Uri.RtnCode.NO_DATA

                    ' Any other code returns failure, keeping the message GetDenpyoLst placed in
                    ' PO_ErrMsg.
                    Case Else

                        '上記以外の時
                        'PO_ErrMsg  既にErrMsgが返されている
                        Return rtn

                End Select
            End If

            '得意先コード
            ''未入力でないかのチェック
            If txtTokskCd.Text = "" Then
                PO_FocusCtl = txtTokskCd
                PO_ErrMsg = "得意先コードを入力して下さい。"
                Return rtn
            End If

            '得意先マスタを検索し取得する
            intRtn = GetTokskStruct(txtTokskCd.Text, "", MstDef.defFindSiyoKbn.SiyoOn)
            '値のチェック
            If intRtn <> 0 Then
                'NO_DATA
                'その他
                PO_FocusCtl = txtTokskCd
                ' Only NO_DATA gets a specific message; for any other non-zero code PO_ErrMsg is
                ' left as it was.
                If intRtn = CLS_M32_Toksk.RtnCode.NO_DATA Then
                    PO_ErrMsg = "入力された得意先コードは存在しません。"
                End If
                Return rtn
            Else
                '存在チェックOKなら値反映（戻りとしてもらっても良いが）
                txtTokskCd.Text = m_Toksk.CD.Trim
                ' Writing back the trimmed code would mark the box as changed, so Modified is
                ' reset to keep change tracking clean.
                DirectCast(txtTokskCd, GrapeCity.Win.Editors.EditBase).Modified = False
            End If

            '使用区分・事業所のチェック
            '使用区分
            If m_Toksk.SIYO_KBN <> FKDef.genmSiyoKbn.SiyoOn Then
                'エラー

                PO_ErrMsg = "指定されたデータは、得意先の使用区分が「使用する」に設定されていないため、新規伝票を作成できません。" & ControlChars.CrLf & _
                            "得意先登録で使用区分の設定を変更して下さい。"
                ' No focus control is set here, so the caller gets Nothing in PO_FocusCtl for this
                ' error.
                Return rtn
            End If
            '得意先マスタの締日情報を表示する(txtTokskCd_Enter)
            Hyoji_LabelSimeBi()

            '----- CHG START 2007 89-2 -----
            If FK01.gstrInpYaku <> FKDef.genmYaku.OtherJigyoOK Then
                '伝票入力権限(通常社員)
                If FK01.gstrInpJigyou.Trim <> "" AndAlso m_Toksk.JIGYOU_CD.Trim <> "" AndAlso FK01.gstrInpJigyou.Trim <> m_Toksk.JIGYOU_CD.Trim Then
                    ' Staff without the other-office role are blocked only when both office codes
                    ' are non-blank and differ; a blank code on either side passes.
                    PO_FocusCtl = txtTokskCd
                    PO_ErrMsg = "指定された得意先は、ログイン担当者とは別の事業所のため、指定できません。"
                    Return rtn
                End If
            End If
            '----- CHG END 2007 89-2 -----

            '*原価掛区分を代入する。
            '税込処理の場合は現金を固定で掛１にセット
            '合計仕入金額=0の時、金額処理は表示されず、原価は非表示となる為
            'とりあえず掛にする
            With m_Target
                ' For example, a tax-inclusive slip for a Cash customer gets Kake; any other
                ' customer flag, or a slip that is not tax-inclusive, copies the customer's flag.
                If .TAX_PROC_FL = FKDef.genmTaxProcFl.ZeiHikomi Then
                    If m_Toksk.GENKAKE_FL = FKDef.genmGenKakeFl.Cash Then
                        .GENKAKE_FL = FKDef.genmGenKakeFl.Kake
                    Else
                        .GENKAKE_FL = m_Toksk.GENKAKE_FL
                    End If
                Else
                    .GENKAKE_FL = m_Toksk.GENKAKE_FL
                End If
            End With

            '証憑日　税区分　担当者
            ResetKjnDate( _
                m_KjnDate.DefaultDenYmd, _
                m_KjnDate.DefaultDenYmd, _
                m_KjnDate.DefaultDenYmd, _
                False, False, False)

            'ヘルプ用
            With m_FK08UriTnkArg
                ' Initialize runs first, so fields not copied below do not keep values from the
                ' previous customer.
                .Initialize()
                .TOKSK_CD = m_Toksk.CD
                .TOKSK_RM = m_Toksk.RM
                .TKA_SYURUI = m_Toksk.TKA_SYURUI
                .TKA_KAKE_RATE = m_Toksk.TKA_KAKE_RATE
                .TKA_SYURUI_RENT = m_Toksk.TKA_SYURUI_RENT
                .TKA_KAKE_RATE_RENT = m_Toksk.TKA_KAKE_RATE_RENT
                .TAX_HSU_FL = m_Toksk.TAX_HSU_FL
                .KNG_HSU_FL = m_Toksk.KNG_HSU_FL
                ' The special-item price category comes from the shared FK01 setting, not from the
                ' customer record.
                .TOKHIN_TANKA_KBN = FK01.gunyTOKHIN_TANKA_KBN
            End With

            'エラーなし
            rtn = 0

        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & sf.GetMethod().ReflectedType.ToString() & ControlChars.CrLf & sf.GetMethod().Name

        End Try

        ' After an exception rtn is still -255, and PO_ErrMsg holds the exception text with the
        ' class and method name.
        Return rtn
    End Function

#End Region

End Class
