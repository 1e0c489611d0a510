' Validates a sales slip on this form just before it is saved. Header fields are checked first,
' then the detail rows held in m_UriNew.Bd. ErrCheck_2 returns 0 only when every check passes or
' the user accepts each warning; otherwise it jumps to ErrCheck_Exit and returns -255. Problems
' come back through its ByRef outputs: a control to focus for header errors, or a spreadsheet row
' and column for detail errors, plus a message. Some warnings are yes/no prompts shown mid-check,
' and one path inserts a new site master record, so the check has side effects. It reads form
' state kept elsewhere in the class, such as m_Mode, m_UriOld, m_UriNew, m_SpdInfo and m_Denku.
Option Strict Off
Option Explicit On

Imports System.Globalization

Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

#Region "画面レイアウト処理"

    '---------------------------------------------------------------------------
    '　機能：エラーチェック２（主にＤＢ登録前）
    '　引数：(I/ ) PO_FocusCtl.....エラー時にフォーカスを移動するコントロール名
    '　　　：(I/O) PO_ErrRow.......エラー発生行
    '　　　：(I/O) PO_ErrCol.......エラー発生列
    '　　　：(  /O) PO_ErrMsg......エラー時、エラーメッセージがセットされる
    '　戻値：-255...............エラーあり
    '　　　：0..................エラーなし
    '---------------------------------------------------------------------------
    Private Function ErrCheck_2(ByRef PO_FocusCtl As Windows.Forms.Control, ByRef PO_ErrRow As Integer, ByRef PO_ErrCol As Integer, ByRef PO_ErrMsg As String) As Integer

        ' Reused for the return codes of several calls (slip search, product search, master
        ' insert, stock check, message boxes), so its meaning changes from block to block.
        Dim wResult As Integer
        ' Receives the slips found by the duplicate slip number search; only the return code of
        ' that search is examined afterwards.
        Dim wListUri As New List(Of CLS_D11_Uri.gtypUriHd)

        ' Starts as the error value, so every GoTo ErrCheck_Exit, and the Catch block, returns
        ' -255 without setting it again; only the last statement of a clean run sets 0.
        ErrCheck_2 = -255

        ' Any exception inside the block, such as CInt on non-numeric text, lands in the Catch and
        ' returns -255 with the exception text in PO_ErrMsg.
        Try
            ' Outputs are reset first so a caller never sees leftovers from an earlier run; -1 for
            ' row and column means no grid cell is to be highlighted.
            PO_FocusCtl = Nothing
            PO_ErrRow = -1
            PO_ErrCol = -1
            PO_ErrMsg = ""

            '売上の条件となる共通情報取得
            FK01.FK01_GetUnyoInfoComm(PO_ErrMsg)

            '在庫引き当てチェック関連情報クリア
            ReDim m_ZaikoChecked(0)

            ' The slip number is checked only when adding and the numbering method is manual
            ' input; in other modes or methods the number on the screen is not validated here.
            If m_Mode = MyMode.Add_2 AndAlso m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                '採番方法が「入力」、かつ"新規追加モード"の場合

                'チェック
                '---------------------------------------------------------------------------
                '伝票№
                '---------------------------------------------------------------------------
                If txtDenNo.Text = "" Then
                    ' An empty number stops the check at once with focus on the number box; the
                    ' later range and duplicate checks assume non-empty text.
                    PO_FocusCtl = txtDenNo
                    PO_ErrMsg = "伝票Noを入力して下さい。"
                    GoTo ErrCheck_Exit
                End If
                ' CInt throws on text that is not a number, and the Catch then returns -255 with
                ' the conversion error as the message. The rejected value is the one the message
                ' says the system keeps for consumption tax slips.
                If CInt(txtDenNo.Text) = 999999999 Then
                    ' The user must choose another number; unlike the duplicate case below, there
                    ' is no prompt to continue.
                    PO_FocusCtl = txtDenNo
                    PO_ErrMsg = "入力された伝票Noは、消費税伝票の伝票Noとしてシステムで使用されています。" & vbCrLf & _
                                "他の番号を入力して下さい。"
                    ' Returns -255 with the focus and message set just above.
                    GoTo ErrCheck_Exit
                End If
                '重複チェック
                With m_clsUri.m_Joken
                    ' Clears any conditions left from earlier searches before setting a From/To
                    ' range equal to the single entered number, so the search looks up exactly
                    ' that slip number.
                    .Initialize()
                    ' Both ends of the range take the raw text of the number box.
                    .DenNo_Fr = txtDenNo.Text
                    ' Same value as DenNo_Fr, so the range covers one slip number only.
                    .DenNo_To = txtDenNo.Text
                End With
                ' The slip search may write its own text into PO_ErrMsg; that text is what reaches
                ' the caller when the result is neither 15 nor 0.
                wResult = m_clsUri.GetDenpyoLst(wListUri, PO_ErrMsg, True)
                ' A result of 15 skips the block and the check goes on. A result of 0 leads to the
                ' already-exists prompt. Any other value ends the check.
                If wResult <> 15 Then
                    If wResult = 0 Then
                        ' The default button is No, so pressing Enter cancels. Only an explicit
                        ' Yes lets a second slip with the same number proceed.
                        If MessageBox.Show("入力された伝票Noは既に存在していますが、" & vbCrLf & _
                                       "この伝票Noで新規伝票の登録を続行しますか？", C_GAMEN_NAME, _
                                       Windows.Forms.MessageBoxButtons.YesNo, _
                                       MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) _
                                       <> System.Windows.Forms.DialogResult.Yes Then
                            ' On No, focus returns to the number box with an empty message, so the
                            ' caller has nothing to display and only moves focus.
                            PO_FocusCtl = txtDenNo
                            GoTo ErrCheck_Exit
                        End If
                    Else
                        ' Leaves without setting a control; the message is whatever GetDenpyoLst
                        ' put into PO_ErrMsg.
                        GoTo ErrCheck_Exit
                    End If
                End If
            End If

            ' In edit and delete modes the date of the stored slip (m_UriOld) is checked against
            ' the allowed input range before the screen date is checked. A slip already outside
            ' the range therefore cannot be changed or removed, even if the user types a valid new
            ' date.
            If m_Mode = MyMode.Edit_2 OrElse m_Mode = MyMode.Delete_2 Then
                '修正または取消モードの場合

                '入力可能年月日自・至より更に制限する設定の場合
                '修正前データの伝票日付(売上日ではない！売上日は後でチェックする)

                '超えていたらＯＮＥＲＲへ
                If Trim(gunyINP_MIN_YMD) <> "" Then
                    ' The comparison is between strings, so it orders dates correctly only when
                    ' both values use the same fixed-width year-month-day text form.
                    If gunyINP_MIN_YMD > m_UriOld.DEN_YMD Then
                        ' The focus goes to the date box even though the stored date, not the
                        ' typed one, failed.
                        PO_FocusCtl = txtDenYmd
                        PO_ErrMsg = "変更前データの売上日が入力可能年月日自(" & _
                                    Com06.ToYMDFormat(gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & _
                                    ")より前のため、変更・削除できません"
                        ' Returns -255 with the message built above.
                        GoTo ErrCheck_Exit
                    End If
                End If
                '超えていたらＯＮＥＲＲへ
                If Trim(gunyINP_MAX_YMD) <> "" Then
                    ' Upper bound check on the stored slip date; as above, this is a text
                    ' comparison.
                    If m_UriOld.DEN_YMD > gunyINP_MAX_YMD Then
                        ' Focus goes to the date box, as for the lower bound.
                        PO_FocusCtl = txtDenYmd
                        PO_ErrMsg = "変更前データの売上日が入力可能年月日至(" & _
                                    Com06.ToYMDFormat(gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & _
                                        ")を超えているため、変更・削除できません"
                        ' Returns -255 with the message built above.
                        GoTo ErrCheck_Exit
                    End If
                End If

            End If

            '---------------------------------------------------------------------------
            '売上日
            '---------------------------------------------------------------------------
            Dim wDenDate As Nullable(Of Date)
            ' The date box exposes a nullable Value, and Nothing here means no valid date has been
            ' entered.
            wDenDate = txtDenYmd.Value
            ' Only Value decides whether a date exists; the range checks below compare the box's
            ' Text instead.
            If wDenDate Is Nothing Then
                ' A missing sales date stops the check with focus on the date box.
                PO_FocusCtl = txtDenYmd
                PO_ErrMsg = "売上日を入力して下さい。"
                ' Returns -255 with the message set above.
                GoTo ErrCheck_Exit
            End If
            '入力可能年月日自・至より更に制限する設定の場合
            '追加操作を行う場合、入力された売上日が入力可能年月日自～入力可能年月日至の範囲内であること
            If Trim(gunyINP_MIN_YMD) <> "" Then
                ' Applies in every mode. The typed sales date must not be earlier than the
                ' configured minimum; equal is allowed because the test is strictly greater.
                If gunyINP_MIN_YMD > txtDenYmd.Text Then
                    ' Focus goes to the date box for correction.
                    PO_FocusCtl = txtDenYmd
                    PO_ErrMsg = "売上日には、入力可能年月日自(" & _
                                Com06.ToYMDFormat(gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & _
                                ")以降の日付のみ入力可能です。"
                    ' Returns -255 with the message built above.
                    GoTo ErrCheck_Exit
                End If
            End If
            ' Upper limit check; a blank setting, once trimmed, turns the limit off.
            If Trim(gunyINP_MAX_YMD) <> "" Then
                ' A date equal to the maximum passes, because only a strictly greater text value
                ' is rejected.
                If txtDenYmd.Text > gunyINP_MAX_YMD Then
                    ' Focus goes to the date box for correction.
                    PO_FocusCtl = txtDenYmd
                    PO_ErrMsg = "売上日には、入力可能年月日至(" & _
                                Com06.ToYMDFormat(gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & _
                                ")以下の日付のみ入力可能です。"
                    ' Returns -255 with the message built above.
                    GoTo ErrCheck_Exit
                End If
            End If
            '設定されている範囲を超えている場合は警告を表示
            '（ただしスルー可）
            Dim wStrMsg As String = ""
            ' Today shifted back three years is formatted as eight digits with the invariant
            ' culture, then compared as text with the box's Text. This relies on the box holding
            ' the same eight-digit form. A sales date one day before that shifted date triggers
            ' the "three years or more ago" text; the shifted date itself does not.
            If Now.AddYears(-3).ToString("yyyyMMdd", DateTimeFormatInfo.InvariantInfo) > txtDenYmd.Text Then
                wStrMsg = "売上日が本日より３年以上前です"
            ElseIf Now.AddYears(3).ToString("yyyyMMdd", DateTimeFormatInfo.InvariantInfo) < txtDenYmd.Text Then
                ' The mirror check is three years ahead of today. The ElseIf means at most one of
                ' the two texts is chosen.
                wStrMsg = "売上日が本日より３年以上先です"
            End If
            ' This is only a warning. Yes continues with the remaining checks. No, the default,
            ' returns -255 with an empty message and focus on the date box.
            If wStrMsg <> "" Then
                If MessageBox.Show(wStrMsg & vbCrLf & _
                                   "登録を続行しますか？", C_GAMEN_NAME, _
                                   Windows.Forms.MessageBoxButtons.YesNo, _
                                   MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> System.Windows.Forms.DialogResult.Yes Then
                    ' On No, focus returns to the date box with no message, as with the other
                    ' declined prompts.
                    PO_FocusCtl = txtDenYmd
                    ' Returns -255; the caller only moves focus.
                    GoTo ErrCheck_Exit
                End If
            End If

            '---------------------------------------------------------------------------
            '請求締日
            '---------------------------------------------------------------------------
            wDenDate = txtSimeYmd.Value
            ' wDenDate is reused for the billing closing date, which is required in every case.
            If wDenDate Is Nothing Then
                ' Focus goes to the closing date box.
                PO_FocusCtl = txtSimeYmd
                PO_ErrMsg = "請求締日を入力して下さい。"
                ' Returns -255 with the message set above.
                GoTo ErrCheck_Exit
            End If
            ' A text comparison of the two eight-digit dates. A closing date equal to the sales
            ' date is accepted; only an earlier one is rejected.
            If txtSimeYmd.Text < txtDenYmd.Text Then
                ' Focus goes to the closing date box.
                PO_FocusCtl = txtSimeYmd
                PO_ErrMsg = "請求締日には売上日以降の日付を入力して下さい。"
                ' Returns -255 with the message set above.
                GoTo ErrCheck_Exit
            End If

            ' For the monthly closing type, FK01_CheckSimeYmd validates the closing date using
            ' m_SimeYmdChkArgs and m_sKaisyuCd. The other closing types skip this call.
            If CInt(cboSimeType.SelectedItem.Tag) = FKDef.genmSimeType.Getuji Then
                ' The called routine writes its own explanation into PO_ErrMsg, so no message is
                ' set here.
                wResult = FK01_CheckSimeYmd(txtSimeYmd.Text, FKDef.genmSimeType.Getuji, m_SimeYmdChkArgs, m_sKaisyuCd, "", PO_ErrMsg)
                ' Any nonzero result is treated as an error.
                If wResult <> 0 Then
                    ' Focus goes to the closing date box; the message comes from
                    ' FK01_CheckSimeYmd.
                    PO_FocusCtl = txtSimeYmd
                    ' Returns -255.
                    GoTo ErrCheck_Exit
                End If
            End If

            '---------------------------------------------------------------------------
            '配達日
            '---------------------------------------------------------------------------
            If m_UriNew.KEIZOKU_FL <> 1 Then
                '単発の場合
                If m_UriNew.KESSAN_SETL_YMD.Trim = "" Then
                    '決算仮売上でない場合
                    wDenDate = txtHaitYmd.Value
                    ' The delivery date is required only when KEIZOKU_FL is not 1 and
                    ' KESSAN_SETL_YMD is blank; otherwise an empty delivery date is accepted.
                    If wDenDate Is Nothing Then
                        ' Focus goes to the delivery date box.
                        PO_FocusCtl = txtHaitYmd
                        PO_ErrMsg = "配達日を入力して下さい。"
                        ' Returns -255 with the message set above.
                        GoTo ErrCheck_Exit
                    End If
                End If
            End If
            '---------------------------------------------------------------------------
            '担当者
            '---------------------------------------------------------------------------
            If Trim(txtTanCd.Text) = "" Then
                ' Only the staff code text is tested here; whether m_Tanto matches it is assumed
                ' from earlier lookups.
                PO_FocusCtl = txtTanCd
                PO_ErrMsg = "担当者を入力して下さい。"
                ' Returns -255 with the message set above.
                GoTo ErrCheck_Exit
            End If
            '他事業所モードでない場合
            If gstrInpYaku <> FKDef.genmYaku.OtherJigyoOK Then
                '入力した伝票の事業所がログインした事業所と異なる場合
                If gstrInpJigyou.Trim <> "" Then
                    ' The office mismatch error needs three things: the user's role is not
                    ' OtherJigyoOK, and both the login office and the staff member's office are
                    ' non-blank. If either code is blank, the comparison is skipped.
                    If m_Tanto.JIGYOU_CD.Trim <> "" Then
                        If gstrInpJigyou.Trim <> m_Tanto.JIGYOU_CD.Trim Then
                            ' The focus goes to the staff code, since changing the staff member is
                            ' how the user clears this error.
                            PO_FocusCtl = txtTanCd
                            PO_ErrMsg = "指定された担当者の事業所は、ログイン担当者の事業所と異なるため、" & vbCrLf & _
                                        "この伝票を登録／修正できません。"
                            ' Returns -255 with the message set above.
                            GoTo ErrCheck_Exit
                        End If
                    End If
                End If
            End If
            '---------------------------------------------------------------------------
            '締切形式
            '---------------------------------------------------------------------------
            If m_Seqsk.SIME_TYPE = FKDef.genmSimeType.Tudo AndAlso _
               CInt(cboSimeType.SelectedItem.Tag) = FKDef.genmSimeType.Getuji Then
                ' A customer whose closing type is per-transaction cannot have a slip marked for
                ' monthly closing. The reverse combination is not rejected here.
                PO_FocusCtl = cboSimeType
                PO_ErrMsg = "得意先の締切形式が「都度」の場合、売上伝票で締切形式「月締」は指定できません"
                ' Returns -255 with the message set above.
                GoTo ErrCheck_Exit
            End If
            '---------------------------------------------------------------------------
            '税処理区分
            '---------------------------------------------------------------------------
            If CInt(cboSimeType.SelectedItem.Tag) = FKDef.genmSimeType.Getuji Then
                '月締の場合
                If CInt(cboTaxProcFl.SelectedItem.Tag) = FKDef.genmTaxProcFl.DenMai_Soto Then
                    ' With monthly closing, the per-slip external tax method is refused. Every
                    ' other closing type goes to the Else branch below.
                    PO_FocusCtl = cboTaxProcFl
                    PO_ErrMsg = "締切形式が「月締」の場合、税処理区分に「伝票毎外税」は指定できません"
                    ' Returns -255 with the message set above.
                    GoTo ErrCheck_Exit
                End If
            Else
                '都度の場合
                If CInt(cboTaxProcFl.SelectedItem.Tag) = FKDef.genmTaxProcFl.GyoSoto Then
                    ' Every closing type other than monthly refuses the per-line external tax
                    ' value GyoSoto.
                    PO_FocusCtl = cboTaxProcFl
                    PO_ErrMsg = "締切形式が「都度」の場合、税処理区分に「請求時外税」は指定できません"
                    ' Returns -255 with the message set above.
                    GoTo ErrCheck_Exit
                End If
            End If
            '---------------------------------------------------------------------------
            '現金の場合、月締は選べない
            '---------------------------------------------------------------------------
            If m_Target.GENKAKE_FL = FKDef.genmGenKakeFl.Cash AndAlso
               CInt(cboSimeType.SelectedItem.Tag) = FKDef.genmSimeType.Getuji Then
                ' A cash customer (m_Target.GENKAKE_FL) must not use monthly closing; the user is
                ' told to switch the combo to per-transaction.
                PO_FocusCtl = cboSimeType
                PO_ErrMsg = "得意先の現掛区分が「現金」のため、締切形式「月締」は指定できません。「都度」に変更してください"
                ' Returns -255 with the message set above.
                GoTo ErrCheck_Exit
            End If
            '----------------------------------------------------------------
            'マスタに未作成の現場の場合、新規作成要否
            '----------------------------------------------------------------
            If txtGenbaCd.Text.Trim = "" AndAlso
                txtGenbaNm1.Text.Trim <> "" Then
                ' This prompt sets no default button, so the first button, Yes, is the default.
                ' Answering No leaves the site unregistered and the check continues.
                If MessageBox.Show("現場をマスタに新規登録しますか？" & vbCrLf &
                           "（現場コードは自動付番されます）", C_GAMEN_NAME,
                           Windows.Forms.MessageBoxButtons.YesNo,
                           MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then

                    ' The new site is written through the main connection gcnnMain while
                    ' validation is still running, so it stays in the master even if a later check
                    ' fails.
                    Dim wMg As New CLS_M33_Genba(gcnnMain)
                    Dim wStGenba As New CLS_M33_Genba.gtypGenba
                    ' Initialize resets the record first; fields not set below, such as GOTANTOU
                    ' in some cases, keep their initialized values.
                    wStGenba.Initialize()
                    '新規
                    wStGenba.TOKSK_CD = txtTokskCd.Text
                    ' The new site code is requested per customer code. A blank result means no
                    ' code could be assigned, and the user is told to register the site manually.
                    wStGenba.CD = wMg.GetNewGenbaNo(wStGenba.TOKSK_CD)
                    ' A blank code stops the check before any insert is attempted.
                    If wStGenba.CD.Trim = "" Then
                        ' No focus control is set on this path, so the caller shows only the
                        ' message.
                        PO_ErrMsg = "現場コードを自動採番できません。"
                        ' The second part is appended, so the caller receives both sentences as
                        ' one message.
                        PO_ErrMsg += "現場現場登録から現場コードを指定して登録し、その登録した現場コードを指定してください"
                        ' Returns -255 with the combined message.
                        GoTo ErrCheck_Exit
                    End If
                    ' Both name lines are stored trimmed, as typed on the slip.
                    wStGenba.NM1 = txtGenbaNm1.Text.Trim
                    wStGenba.NM2 = txtGenbaNm2.Text.Trim
                    wStGenba.RM = Com06.Com06_StrCut(txtGenbaNm1.Text.Trim, 20, "L", False)   '略称は現場名１の先頭20桁
                    ' The phone number on the slip becomes the site's first phone number.
                    wStGenba.TEL1 = txtTelNo.Text.Trim
                    ' The contact name is copied to the site only when it differs from the
                    ' customer master's contact, so a site normally inherits the customer's
                    ' contact unless one was typed.
                    If m_Toksk.GOTANTOU.Trim <> txtGotantou.Text.Trim Then
                        '得意先マスタの御担当と異なる場合
                        wStGenba.GOTANTOU = txtGotantou.Text.Trim
                    End If
                    ' A negative result means failure; the insert's own message is kept after a
                    ' leading line saying the registration failed.
                    wResult = wMg.FncInsert(wStGenba, True, PO_ErrMsg)
                    ' Zero and positive results both count as success.
                    If wResult < 0 Then
                        ' The insert's own text is kept on the second line.
                        PO_ErrMsg = "現場の登録に失敗しました" & vbCrLf &
                                        PO_ErrMsg
                        ' Returns -255 with the combined message.
                        GoTo ErrCheck_Exit
                    Else
                        ' Writing the new code back means a second run of this check finds a code
                        ' and does not offer to register the same site again.
                        txtGenbaCd.Text = wStGenba.CD
                    End If

                End If

            End If
            '============================================================================
            '明細行のチェック
            '============================================================================

            Dim wSpdRow As Integer
            ' First spreadsheet row of the current detail; each detail occupies m_SpdInfo.DanSuu
            ' consecutive rows.
            Dim wSpdBrow As Integer
            ' Index into m_Denku for the row's slip category code; a negative value turns off the
            ' sign checks for that row.
            Dim wDenkuIdx As Integer

            ' The five editability flags gate the sign and zero checks, so a locked cell is never
            ' flagged for its value.
            Dim wIsSuryoInput As Boolean
            Dim wIsTankaInput As Boolean
            Dim wIsGentankaInput As Boolean
            Dim wIsKingakuInput As Boolean
            Dim wIsGenkaInput As Boolean

            ' The four sign texts ("+", "-", "0") are filled by the sign check only to build its
            ' warning message.
            Dim wSuuryouFugou As String
            Dim wTankaFugou As String
            Dim wGenkaFugou As String
            Dim wkinngakuFugou As String

            ' Collects sign violations from all fields of one row so that a single prompt covers
            ' them.
            Dim wIsFugouErr As Boolean

            ' Detail errors are reported through PO_ErrRow and PO_ErrCol rather than PO_FocusCtl;
            ' only the rental period check inside the loop points at a header control instead.
            If m_UriNew.KESSAN_SETL_YMD.Trim = "" Then
                '決算仮売上の場合、明細行のチェックをスキップする

                For wSpdRow = 0 To m_UriNew.Bd.Count - 1
                    ' Worked example: with DanSuu = 2, the detail at index 3 starts at spreadsheet
                    ' row 6. A field with Dan = 1 on that detail is then row 7, in column
                    ' Fld(...).Retu.
                    wSpdBrow = wSpdRow * m_SpdInfo.DanSuu
                    '伝区インデックス取得
                    wDenkuIdx = FK07_GetDenkuIdx(m_Denku, m_UriNew.Bd(wSpdRow).DENKU_CD)
                    ' Rows marked deleted are skipped. For an imported slip (IMPORT_FL = 1), rows
                    ' whose HIN_SYU_BNR is 101 or more are skipped as well. Every check up to the
                    ' end of the row's block applies only to the remaining rows.
                    If Not m_UriNew.Bd(wSpdRow).DelChk AndAlso
                    Not (m_UriNew.IMPORT_FL = 1 And m_UriNew.Bd(wSpdRow).HIN_SYU_BNR >= 101) Then
                        ' The flags are read from the grid's current cell state, so the sign and
                        ' zero checks follow whatever the grid allowed the user to edit.
                        wIsSuryoInput = GetCellState_Editable(spd1_Main, wSpdBrow + m_SpdInfo.Fld(fldId.SUR).Dan, m_SpdInfo.Fld(fldId.SUR).Retu)
                        ' Unit cost cell, checked against the unit price sign rule.
                        wIsGentankaInput = GetCellState_Editable(spd1_Main, wSpdBrow + m_SpdInfo.Fld(fldId.GENTANKA).Dan, m_SpdInfo.Fld(fldId.GENTANKA).Retu)
                        ' Unit price cell.
                        wIsTankaInput = GetCellState_Editable(spd1_Main, wSpdBrow + m_SpdInfo.Fld(fldId.TANKA).Dan, m_SpdInfo.Fld(fldId.TANKA).Retu)
                        ' Cost amount cell, checked against the amount sign rule.
                        wIsGenkaInput = GetCellState_Editable(spd1_Main, wSpdBrow + m_SpdInfo.Fld(fldId.GENKA).Dan, m_SpdInfo.Fld(fldId.GENKA).Retu)
                        ' Sales amount cell.
                        wIsKingakuInput = GetCellState_Editable(spd1_Main, wSpdBrow + m_SpdInfo.Fld(fldId.KIN).Dan, m_SpdInfo.Fld(fldId.KIN).Retu)

                        ' The product code is mandatory only for the eight codes listed; other
                        ' categories may carry no product.
                        Select Case Trim(m_UriNew.Bd(wSpdRow).DENKU_CD)

                            Case "510", "520", "511", "521", "512", "522", "513", "523"

                                '商品コード
                                If Trim(m_UriNew.Bd(wSpdRow).HIN_CD) = "" Then
                                    ' The error cell is the product code field of this detail:
                                    ' base row plus that field's row offset, and its column.
                                    PO_ErrRow = wSpdBrow + m_SpdInfo.Fld(fldId.HIN_CD).Dan
                                    ' Column of the product code field.
                                    PO_ErrCol = m_SpdInfo.Fld(fldId.HIN_CD).Retu
                                    PO_ErrMsg = "商品コードを入力して下さい。"
                                    ' Returns -255 with the message set above.
                                    GoTo ErrCheck_Exit
                                End If

                        End Select
                        ' Any row with a product code, whatever its category, is looked up in the
                        ' product master.
                        If m_UriNew.Bd(wSpdRow).HIN_CD.Trim <> "" Then
                            '商品コードがある場合

                            '商品コードマスタ取得
                            Dim wHin As FK02.gtypFK02_SearchCondHin
                            ' A fresh search structure is created for each row inside the loop.
                            wHin = New FK02.gtypFK02_SearchCondHin
                            ' FK02_Search_Hin looks up the code with the SiyoAll usage filter. Any
                            ' nonzero result is treated as an error.
                            wResult = FK02.FK02_Search_Hin(m_UriNew.Bd(wSpdRow).HIN_CD, False, wHin, FK02.FK02Siyokbn.SiyoAll)
                            ' A nonzero result stops the check on this row.
                            If wResult <> 0 Then
                                ' The error points at the product code cell of this detail.
                                PO_ErrRow = wSpdBrow + m_SpdInfo.Fld(fldId.HIN_CD).Dan
                                ' Column of the product code field.
                                PO_ErrCol = m_SpdInfo.Fld(fldId.HIN_CD).Retu
                                ' Only 15 gets its own text here. For other nonzero results,
                                ' PO_ErrMsg keeps whatever it already held.
                                If wResult = 15 Then
                                    PO_ErrMsg = "この商品コードは他の端末により割り込み削除されました。"
                                End If
                                ' Returns -255 with the cell position set above.
                                GoTo ErrCheck_Exit
                            End If

                            '仕入経費用商品は入力不可
                            If FK02.gusrFK02_Hin.SYOKEIHI_FL = 1 Then
                                ' The error points at the product code cell.
                                PO_ErrRow = wSpdBrow + m_SpdInfo.Fld(fldId.HIN_CD).Dan
                                ' Column of the product code field.
                                PO_ErrCol = m_SpdInfo.Fld(fldId.HIN_CD).Retu
                                PO_ErrMsg = "この商品コードは仕入経費用商品のため、受注・売上伝票では入力できません。"
                                ' Returns -255 with the message set above.
                                GoTo ErrCheck_Exit
                            End If
                        End If

                        '(7-2.取引先単位登録でデータ制御)
                        Select Case Trim(m_UriNew.Bd(wSpdRow).DENKU_CD)
                            ' The rental checks below apply only to these two category codes, and
                            ' only to rows whose HIN_SYU_BNR is 101 or more.
                            Case "510", "520"
                                ' Rows below that value skip all three rental checks.
                                If m_UriNew.Bd(wSpdRow).HIN_SYU_BNR >= 101 Then

                                    ' Only the four rental kinds listed are checked for a period
                                    ' whose start is after its end.
                                    Select Case m_UriNew.Bd(wSpdRow).HIN_SYU_BNR
                                        '単日を除くレンタル販売の場合は、開始・終了日が開始終了日の場合のみ上記の処理を実施する
                                        Case FKDef.genmHinSyuBnr.Rent_Higime, FKDef.genmHinSyuBnr.Rent_TukigimeOnly, FKDef.genmHinSyuBnr.Rent_TukigimeHiwariNew, FKDef.genmHinSyuBnr.Rent_TukigimeKirikae
                                            ' Period start and end are compared as values. The
                                            ' error is reported on the closing date box rather
                                            ' than the grid, since the message ties the period to
                                            ' the closing date.
                                            If m_UriNew.Bd(wSpdRow).KIKAN_FROM > m_UriNew.Bd(wSpdRow).KIKAN_TO Then
                                                ' A header control is focused here, unlike the other
                                                ' detail errors, which give a grid cell.
                                                PO_FocusCtl = txtSimeYmd
                                                PO_ErrMsg = "継続レンタルの明細を含む伝票のため、請求締日を請求期間の先頭よりも前の日付にすることはできません。"
                                                ' Returns -255 with the message set above.
                                                GoTo ErrCheck_Exit
                                            End If
                                    End Select

                                    '休止日数計算設定された場合で、休止日数が受注時の日数を超えている場合はエラー(一括)
                                    If m_UriNew.KEIZOKU_FL = 0 AndAlso
                                            m_UriNew.Bd(wSpdRow).HIN_SYU_BNR = FKDef.genmHinSyuBnr.Rent_HigimeIkkatu AndAlso
                                      m_UriNew.Bd(wSpdRow).OFF_YMD_Lst.Count > m_UriNew.Bd(wSpdRow).JyuNissu Then

                                        ' Applies to non-continuing slips (KEIZOKU_FL = 0) with
                                        ' the Rent_HigimeIkkatu kind. For example, five entries in
                                        ' OFF_YMD_Lst against JyuNissu = 4 is an error, while four
                                        ' entries pass.
                                        PO_ErrRow = wSpdBrow + m_SpdInfo.Fld(fldId.OFF_YMD_Btn).Dan
                                        ' Column of the rest days button field.
                                        PO_ErrCol = m_SpdInfo.Fld(fldId.OFF_YMD_Btn).Retu
                                        PO_ErrMsg = "休止日数が受注時の日数(" & m_UriNew.Bd(wSpdRow).JyuNissu & "日)を超えています。"
                                        ' Returns -255 with the message set above.
                                        GoTo ErrCheck_Exit
                                    End If

                                    ' The compensation period check runs only for fixed-amount
                                    ' compensation products and the seven rental kinds listed.
                                    If m_UriNew.Bd(wSpdRow).Hin_HOSYO_TYPE_FL = FKDef.genmHosyoTypeFl.TeiGaku Then
                                        '補償期間入力必要品種の時(レンタル販売・レンタル)
                                        Select Case m_UriNew.Bd(wSpdRow).HIN_SYU_BNR
                                            ' The seven rental kinds for which the compensation
                                            ' period is checked.
                                            Case FKDef.genmHinSyuBnr.Rent_Uri, FKDef.genmHinSyuBnr.Rent_Ikkatu,
                                                FKDef.genmHinSyuBnr.Rent_HigimeIkkatu, FKDef.genmHinSyuBnr.Rent_Higime,
                                                FKDef.genmHinSyuBnr.Rent_TukigimeOnly, FKDef.genmHinSyuBnr.Rent_TukigimeHiwariNew, FKDef.genmHinSyuBnr.Rent_TukigimeKirikae

                                                ' Both ends must be non-blank before they are
                                                ' compared, so a half-filled period passes. The
                                                ' comparison is textual, and a To equal to From is
                                                ' accepted.
                                                If m_UriNew.Bd(wSpdRow).HosyoLine.KIKAN_TO.Trim <> "" AndAlso
                                                            m_UriNew.Bd(wSpdRow).HosyoLine.KIKAN_FROM.Trim <> "" AndAlso m_UriNew.Bd(wSpdRow).HosyoLine.KIKAN_TO < m_UriNew.Bd(wSpdRow).HosyoLine.KIKAN_FROM Then
                                                    ' The error points at the compensation period To
                                                    ' cell.
                                                    PO_ErrRow = wSpdBrow + m_SpdInfo.Fld(fldId.HOSYO_KIKAN_TO).Dan
                                                    ' Column of the compensation period To field.
                                                    PO_ErrCol = m_SpdInfo.Fld(fldId.HOSYO_KIKAN_TO).Retu
                                                    PO_ErrMsg = "補償料請求期間Toには補償料請求期間From以降の日付を入力して下さい。"
                                                    ' Returns -255 with the message set above.
                                                    GoTo ErrCheck_Exit
                                                End If
                                        End Select
                                    End If

                                End If

                        End Select
                        '商品マスタの単品フラグがONで商品コードが入力されている場合、規格は必須
                        If m_UriNew.Bd(wSpdRow).Hin_TANPIN_FL AndAlso
                                m_UriNew.Bd(wSpdRow).KIKAKU.Trim = "" Then
                            ' Products flagged as single items need a specification text, but only
                            ' for these four category codes; the message uses the configurable
                            ' title gstrKIKAKU_TITLE.
                            Select Case Trim(m_UriNew.Bd(wSpdRow).DENKU_CD)
                                Case "510", "520", "511", "521"
                                    ' The error points at the specification cell.
                                    PO_ErrRow = wSpdBrow + m_SpdInfo.Fld(fldId.KIKAKU).Dan
                                    ' Column of the specification field.
                                    PO_ErrCol = m_SpdInfo.Fld(fldId.KIKAKU).Retu
                                    PO_ErrMsg = gstrKIKAKU_TITLE & "を指定してください"
                                    ' Returns -255 with the message set above.
                                    GoTo ErrCheck_Exit
                            End Select
                        End If
                        '商品の在庫管理要否＝要で、倉庫が未登録の場合エラー
                        If Not m_UriNew.Bd(wSpdRow).HIN_SYU_BNR = FKDef.genmHinSyuBnr.Rent_Uri AndAlso
                            m_UriNew.Bd(wSpdRow).Hin_ZAIKO_YOUHI = FKDef.genmZaikoYouhi.Need AndAlso
                            m_UriNew.Bd(wSpdRow).SOUKO_CD.Trim = "" AndAlso
                            m_UriNew.Bd(wSpdRow).RENTAL_FL = 0 Then

                            ' A warehouse is required for stock-managed products that are not
                            ' Rent_Uri and not rental rows (RENTAL_FL = 0), and only under these
                            ' six category codes.
                            Select Case Trim(m_UriNew.Bd(wSpdRow).DENKU_CD)
                                Case "510", "520", "511", "521", "512", "522"
                                    ' The error points at the warehouse cell.
                                    PO_ErrRow = wSpdBrow + m_SpdInfo.Fld(fldId.SOUKO_RM).Dan
                                    ' Column of the warehouse field.
                                    PO_ErrCol = m_SpdInfo.Fld(fldId.SOUKO_RM).Retu
                                    PO_ErrMsg = "この明細の商品は在庫管理要否＝要のため、倉庫を入力して下さい。"
                                    ' Returns -255 with the message set above.
                                    GoTo ErrCheck_Exit

                            End Select
                        End If
                        ' Stock sufficiency is checked only when warehouse use is enabled, the row
                        ' names a warehouse and it is not a rental row.
                        If gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari AndAlso
                            Trim(m_UriNew.Bd(wSpdRow).SOUKO_CD) <> "" AndAlso
                            m_UriNew.Bd(wSpdRow).RENTAL_FL = 0 Then
                            ' A gunyCHECK_ZAIKO of 0 turns the stock check off entirely. Any other
                            ' value runs it: Warning allows continuing, anything else blocks.
                            If Not gunyCHECK_ZAIKO = 0 Then
                                ' The check covers only these four category codes.
                                Select Case Trim(m_UriNew.Bd(wSpdRow).DENKU_CD)
                                    Case "510", "520", "511", "521"

                                        ' 2013-04-29 在庫不足チェック
                                        wResult = ZaikoCheck(m_UriNew.Bd(wSpdRow), PO_ErrMsg)
                                        ' ZaikoCheck writes its explanation into PO_ErrMsg. 0
                                        ' passes; 100, 200 and 300 follow the warning or block
                                        ' setting; any other result blocks.
                                        Select Case wResult
                                            Case 0
                                            ' These three results are the only ones the warning
                                            ' setting can let through.
                                            Case 100, 200, 300
                                                If gunyCHECK_ZAIKO = FKDef.genmCheck3Type.Warning Then
                                                    ' The warning points at the product code cell.
                                                    PO_ErrRow = wSpdBrow + m_SpdInfo.Fld(fldId.HIN_CD).Dan
                                                    PO_ErrCol = m_SpdInfo.Fld(fldId.HIN_CD).Retu
                                                    ' The form is re-enabled and the grid editor moved
                                                    ' to the offending cell so the user can see the row
                                                    ' before answering. It is disabled again afterwards,
                                                    ' restoring the state in which this check runs.
                                                    Me.Enabled = True
                                                    ' The open editor is hidden before the grid takes
                                                    ' focus.
                                                    HideEditor(False)
                                                    spd1.Focus()
                                                    ' The editor is reopened on the offending cell.
                                                    ShowEditor(PO_ErrRow, PO_ErrCol, True, False)
                                                    ' The stock message from ZaikoCheck is shown with a
                                                    ' continue question; the default button is No.
                                                    wResult = MessageBox.Show( _
                                                            PO_ErrMsg & vbCrLf & vbCrLf & "このまま続行してもよろしいですか？", _
                                                            C_GAMEN_NAME, Windows.Forms.MessageBoxButtons.YesNo, _
                                                            MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

                                                    ' The form is disabled again as soon as the prompt
                                                    ' closes.
                                                    Me.Enabled = False
                                                    ' The message is cleared on both answers. Yes also
                                                    ' clears the position and the loop goes on; No
                                                    ' returns -255 with the cell set but no text.
                                                    PO_ErrMsg = ""
                                                    If wResult = Windows.Forms.DialogResult.Yes Then
                                                        ' On Yes, the position is cleared and the loop goes
                                                        ' on.
                                                        PO_ErrRow = -1
                                                        PO_ErrCol = -1
                                                    Else
                                                        ' On No, returns -255 with the cell set and no text.
                                                        GoTo ErrCheck_Exit
                                                    End If
                                                Else
                                                    ' In block mode, the ZaikoCheck message is kept and
                                                    ' the product code cell is reported.
                                                    PO_ErrRow = wSpdBrow + m_SpdInfo.Fld(fldId.HIN_CD).Dan
                                                    ' Column of the product code field.
                                                    PO_ErrCol = m_SpdInfo.Fld(fldId.HIN_CD).Retu
                                                    ' Returns -255 with the ZaikoCheck message.
                                                    GoTo ErrCheck_Exit
                                                End If

                                            ' Any other result from ZaikoCheck.
                                            Case Else
                                                ' The product code cell is reported for any result
                                                ' ZaikoCheck does not map to a known case.
                                                PO_ErrRow = wSpdBrow + m_SpdInfo.Fld(fldId.HIN_CD).Dan
                                                ' Column of the product code field.
                                                PO_ErrCol = m_SpdInfo.Fld(fldId.HIN_CD).Retu
                                                ' Returns -255 with whatever ZaikoCheck left in
                                                ' PO_ErrMsg.
                                                GoTo ErrCheck_Exit
                                        End Select
                                End Select
                            End If
                        End If
                        '---------------------------------------------------------------------------
                        '課税区分
                        '---------------------------------------------------------------------------
                        If m_UriNew.Bd(wSpdRow).KAZEI_CD <> "" Then

                            '・課税区分が"使用しない"に設定されている課税区分か判定する
                            '・施工日より伝票日付が前の場合エラー
                            '　課税区分の施工日は最低施行日を採用する
                            Dim wIsSiyo As Boolean
                            ' Holds the lowest effective date of the matching tax class; used
                            ' below as the earliest allowed sales date.
                            Dim wMinSekou As String
                            ' Loop index over m_KazeiUri.
                            Dim wkazei As Integer

                            ' Both are reset for every row before the lookup below.
                            wIsSiyo = False
                            ' Cleared so a value from an earlier row is not reused.
                            wMinSekou = ""

                            ' The search stops at the first entry whose KAZEI equals the row's
                            ' code, whether or not it is in use. If no entry matches, wIsSiyo
                            ' stays False and the "not in use" prompt below is shown.
                            For wkazei = 0 To m_KazeiUri.Length - 1
                                ' The match is an exact comparison with the row's tax class code.
                                If m_UriNew.Bd(wSpdRow).KAZEI_CD = m_KazeiUri(wkazei).KAZEI Then
                                    ' The effective date is taken from the matching entry before
                                    ' its usage flag is looked at.
                                    wMinSekou = m_KazeiUri(wkazei).MinSEKOU
                                    ' Only the SiyoOn usage value counts as in use.
                                    If m_KazeiUri(wkazei).SIYO_KBN = FKDef.genmSiyoKbn.SiyoOn Then
                                        ' Marks the tax class as in use; this skips the prompt
                                        ' below.
                                        wIsSiyo = True
                                        ' Stops the search at the first match.
                                        Exit For
                                    End If
                                    ' Stops the search at the first match, even when it is not in
                                    ' use.
                                    Exit For
                                End If
                            Next

                            ' This is a warning only. Yes continues to the date and rate checks on
                            ' the same row; No returns -255 with the product code cell set and no
                            ' message.
                            If wIsSiyo = False Then
                                '"使用しない"設定の場合

                                'エラーメッセージをだす
                                PO_ErrRow = wSpdBrow + m_SpdInfo.Fld(fldId.HIN_CD).Dan
                                ' Column of the product code field.
                                PO_ErrCol = m_SpdInfo.Fld(fldId.HIN_CD).Retu
                                ' Same re-enable, highlight and prompt sequence as the stock
                                ' warning.
                                Me.Enabled = True
                                ' The open editor is hidden before the grid takes focus.
                                HideEditor(False)
                                spd1.Focus()
                                ' The editor is reopened on the product code cell.
                                ShowEditor(PO_ErrRow, PO_ErrCol, True, False)
                                ' The default button is No, so pressing Enter cancels.
                                wResult = MessageBox.Show("課税区分が「使用しない」に設定されています。" & _
                                                          vbCrLf & vbCrLf & "このまま続行してもよろしいですか？", _
                                                          C_GAMEN_NAME, Windows.Forms.MessageBoxButtons.YesNo, _
                                                          MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                                ' The form is disabled again as soon as the prompt closes.
                                Me.Enabled = False

                                ' The message is cleared on both answers.
                                PO_ErrMsg = ""
                                If wResult = Windows.Forms.DialogResult.Yes Then
                                    ' On Yes, the cell position is cleared so no cell is
                                    ' highlighted.
                                    PO_ErrRow = -1
                                    PO_ErrCol = -1
                                Else
                                    ' On No, returns -255 with the cell set and no text.
                                    GoTo ErrCheck_Exit
                                End If
                            End If

                            ' The sales date text must not be earlier than the tax class's lowest
                            ' effective date; the comparison is between strings.
                            If txtDenYmd.Text < wMinSekou Then
                                ' The error points at the tax class cell.
                                PO_ErrRow = wSpdBrow + m_SpdInfo.Fld(fldId.KAZEI_RM).Dan
                                ' Column of the tax class field.
                                PO_ErrCol = m_SpdInfo.Fld(fldId.KAZEI_RM).Retu
                                PO_ErrMsg = "指定した税区分の施工日(" & Com06_DayFmt(wMinSekou) & _
                                            ")より売上日が古い日付になっているため、登録できません。"
                                ' Returns -255 with the message set above.
                                GoTo ErrCheck_Exit
                            End If
                            ' When the customer's tax processing is "none", any row whose tax rate
                            ' is not 0 is refused.
                            If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.Nasi AndAlso
                                    m_UriNew.Bd(wSpdRow).ZEIRIT <> 0 Then
                                '税計算なしであれば課税区分は税率が0％であること
                                PO_ErrRow = wSpdBrow + m_SpdInfo.Fld(fldId.KAZEI_RM).Dan
                                ' Column of the tax class field.
                                PO_ErrCol = m_SpdInfo.Fld(fldId.KAZEI_RM).Retu
                                PO_ErrMsg = "税処理区分が「税計算なし」の場合は課税対象の税区分を登録できません。"
                                ' Returns -255 with the message set above.
                                GoTo ErrCheck_Exit
                            End If
                        End If


                        '---------------------------------------------------------------------------
                        '伝区に応じた符号チェック
                        '---------------------------------------------------------------------------
                        If wDenkuIdx >= 0 Then

                            ' Reset per row so one row's violation does not carry into the next.
                            wIsFugouErr = False

                            '数量
                            Select Case m_Denku(wDenkuIdx).SUR_FUGO
                                ' -1 means the quantity must not be positive; 0 passes. The rule
                                ' applies only if the cell is editable.
                                Case -1
                                    ' Sign text used in the warning message.
                                    wSuuryouFugou = "-"
                                    If wIsSuryoInput Then
                                        ' A positive quantity breaks the minus rule.
                                        If m_UriNew.Bd(wSpdRow).SUR > 0 Then
                                            wIsFugouErr = True
                                        End If
                                    End If
                                ' 1 means the quantity must not be negative; 0 passes.
                                Case 1
                                    ' Sign text used in the warning message.
                                    wSuuryouFugou = "+"
                                    If wIsSuryoInput Then
                                        ' A negative quantity breaks the plus rule.
                                        If m_UriNew.Bd(wSpdRow).SUR < 0 Then
                                            wIsFugouErr = True
                                        End If
                                    End If
                                ' Any value other than -1 or 1 requires the quantity to be exactly
                                ' 0.
                                Case Else
                                    ' Sign text used in the warning message.
                                    wSuuryouFugou = "0"
                                    If wIsSuryoInput Then
                                        ' Any non-zero quantity breaks the zero rule.
                                        If m_UriNew.Bd(wSpdRow).SUR <> 0 Then
                                            wIsFugouErr = True
                                        End If
                                    End If
                            End Select
                            '単価
                            Select Case m_Denku(wDenkuIdx).TANKA_FUGO
                                ' The unit price rule applies to both the unit price and the unit
                                ' cost, each only if its cell is editable.
                                Case -1
                                    ' Sign text used in the warning message.
                                    wTankaFugou = "-"
                                    If wIsGentankaInput Then
                                        ' A positive unit cost breaks the minus rule.
                                        If m_UriNew.Bd(wSpdRow).GENTANKA > 0 Then
                                            wIsFugouErr = True
                                        End If
                                    End If
                                    If wIsTankaInput Then
                                        ' A positive unit price breaks the minus rule.
                                        If m_UriNew.Bd(wSpdRow).TANKA > 0 Then
                                            wIsFugouErr = True
                                        End If
                                    End If
                                ' Plus rule for both prices.
                                Case 1
                                    ' Sign text used in the warning message.
                                    wTankaFugou = "+"
                                    If wIsGentankaInput Then
                                        ' A negative unit cost breaks the plus rule.
                                        If m_UriNew.Bd(wSpdRow).GENTANKA < 0 Then
                                            wIsFugouErr = True
                                        End If
                                    End If
                                    If wIsTankaInput Then
                                        ' A negative unit price breaks the plus rule.
                                        If m_UriNew.Bd(wSpdRow).TANKA < 0 Then
                                            wIsFugouErr = True
                                        End If
                                    End If
                                ' Any other value requires both prices to be 0.
                                Case Else
                                    ' Sign text used in the warning message.
                                    wTankaFugou = "0"
                                    If wIsGentankaInput Then
                                        ' A non-zero unit cost breaks the zero rule.
                                        If m_UriNew.Bd(wSpdRow).GENTANKA <> 0 Then
                                            wIsFugouErr = True
                                        End If
                                    End If
                                    If wIsTankaInput Then
                                        ' A non-zero unit price breaks the zero rule.
                                        If m_UriNew.Bd(wSpdRow).TANKA <> 0 Then
                                            wIsFugouErr = True
                                        End If
                                    End If
                            End Select

                            ' When the quantity or price sign is 0, the amount and cost follow
                            ' KNG_FUGO directly. Otherwise the Else branch derives the expected
                            ' sign from quantity times price.
                            If (m_Denku(wDenkuIdx).SUR_FUGO = 0) OrElse m_Denku(wDenkuIdx).TANKA_FUGO = 0 Then
                                '金額・原価
                                Select Case m_Denku(wDenkuIdx).KNG_FUGO
                                    ' Minus rule for both the amount and the cost.
                                    Case -1
                                        ' Sign text used in the warning message.
                                        wkinngakuFugou = "-"
                                        If wIsGenkaInput Then
                                            ' A positive cost breaks the minus rule.
                                            If m_UriNew.Bd(wSpdRow).GENKA > 0 Then
                                                wIsFugouErr = True
                                            End If
                                        End If
                                        If wIsKingakuInput Then
                                            ' A positive amount breaks the minus rule.
                                            If m_UriNew.Bd(wSpdRow).KIN > 0 Then
                                                wIsFugouErr = True
                                            End If
                                        End If
                                    ' Plus rule for both the amount and the cost.
                                    Case 1

                                        ' Sign text used in the warning message.
                                        wkinngakuFugou = "+"
                                        If wIsGenkaInput Then
                                            ' A negative cost breaks the plus rule.
                                            If m_UriNew.Bd(wSpdRow).GENKA < 0 Then
                                                wIsFugouErr = True
                                            End If
                                        End If
                                        If wIsKingakuInput Then
                                            ' A negative amount breaks the plus rule.
                                            If m_UriNew.Bd(wSpdRow).KIN < 0 Then
                                                wIsFugouErr = True
                                            End If
                                        End If
                                    ' Any other value requires both the amount and the cost to be
                                    ' 0.
                                    Case Else
                                        ' Sign text used in the warning message.
                                        wkinngakuFugou = "0"
                                        If wIsGenkaInput Then
                                            ' A non-zero cost breaks the zero rule.
                                            If m_UriNew.Bd(wSpdRow).GENKA <> 0 Then
                                                wIsFugouErr = True
                                            End If
                                        End If
                                        If wIsKingakuInput Then
                                            ' A non-zero amount breaks the zero rule.
                                            If m_UriNew.Bd(wSpdRow).KIN <> 0 Then
                                                wIsFugouErr = True
                                            End If
                                        End If
                                End Select
                            Else

                                '真面目に計算

                                Select Case m_Denku(wDenkuIdx).KNG_FUGO
                                    ' Here KNG_FUGO only decides whether the amount may be
                                    ' non-zero; its own sign is ignored in favour of the product
                                    ' of the other two.
                                    Case -1, 1

                                        ' Worked example: SUR_FUGO = -1 and TANKA_FUGO = -1 give
                                        ' 1, so the amount and cost must not be negative. -1 and 1
                                        ' give -1, so they must not be positive.
                                        If m_Denku(wDenkuIdx).SUR_FUGO * m_Denku(wDenkuIdx).TANKA_FUGO = 1 Then

                                            ' Sign text used in the warning message.
                                            wkinngakuFugou = "+"
                                            If wIsGenkaInput Then
                                                ' A negative cost breaks the plus rule.
                                                If m_UriNew.Bd(wSpdRow).GENKA < 0 Then
                                                    wIsFugouErr = True
                                                End If
                                            End If
                                            If wIsKingakuInput Then
                                                ' A negative amount breaks the plus rule.
                                                If m_UriNew.Bd(wSpdRow).KIN < 0 Then
                                                    wIsFugouErr = True
                                                End If
                                            End If
                                        Else
                                            ' Minus rule when the product of the two signs is -1.
                                            wkinngakuFugou = "-"
                                            If wIsGenkaInput Then
                                                ' A positive cost breaks the minus rule.
                                                If m_UriNew.Bd(wSpdRow).GENKA > 0 Then
                                                    wIsFugouErr = True
                                                End If
                                            End If
                                            If wIsKingakuInput Then
                                                ' A positive amount breaks the minus rule.
                                                If m_UriNew.Bd(wSpdRow).KIN > 0 Then
                                                    wIsFugouErr = True
                                                End If
                                            End If
                                        End If
                                    ' Any other value requires both the amount and the cost to be
                                    ' 0.
                                    Case Else
                                        ' Sign text used in the warning message.
                                        wkinngakuFugou = "0"
                                        If wIsGenkaInput Then
                                            ' A non-zero cost breaks the zero rule.
                                            If m_UriNew.Bd(wSpdRow).GENKA <> 0 Then
                                                wIsFugouErr = True
                                            End If
                                        End If
                                        If wIsKingakuInput Then
                                            ' A non-zero amount breaks the zero rule.
                                            If m_UriNew.Bd(wSpdRow).KIN <> 0 Then
                                                wIsFugouErr = True
                                            End If
                                        End If

                                End Select


                            End If


                            ' One prompt covers every sign violation in the row, and it always
                            ' points at the quantity cell even when only a price or amount is at
                            ' fault.
                            If wIsFugouErr Then

                                ' The prompt points at the quantity cell.
                                PO_ErrRow = wSpdBrow + m_SpdInfo.Fld(fldId.SUR).Dan
                                ' Column of the quantity field.
                                PO_ErrCol = m_SpdInfo.Fld(fldId.SUR).Retu
                                ' The form is re-enabled so the user can see the highlighted row.
                                Me.Enabled = True
                                ' The open editor is hidden before the grid takes focus.
                                HideEditor(False)
                                spd1.Focus()
                                ' The editor is reopened on the quantity cell.
                                ShowEditor(PO_ErrRow, PO_ErrCol, True, False)
                                ' The message lists the expected sign for each of the three
                                ' groups, built from the texts set above, and the detail's
                                ' LINE_NO.
                                wResult = MessageBox.Show("伝区が " & m_Denku(wDenkuIdx).DENKU_RM & " の場合、通常は" & vbCrLf & vbCrLf & _
                                    "   数量＝ " & wSuuryouFugou & " 、単価･原単価＝ " & wTankaFugou & " 、金額･原価＝ " & wkinngakuFugou & vbCrLf & vbCrLf & _
                                    "で入力しておく必要があります。（行No＝" & m_UriNew.Bd(wSpdRow).LINE_NO & "）" & vbCrLf & _
                                    "このまま続行してもよろしいですか？", C_GAMEN_NAME, Windows.Forms.MessageBoxButtons.YesNo, _
                                    MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                                ' The form is disabled again as soon as the prompt closes.
                                Me.Enabled = False
                                ' Yes clears the position and message and continues. No returns
                                ' -255 with no message, leaving only the cell to highlight.
                                If wResult = Windows.Forms.DialogResult.Yes Then
                                    ' On Yes, the cell position is cleared.
                                    PO_ErrRow = -1
                                    PO_ErrCol = -1
                                    ' The message is cleared so nothing is shown.
                                    PO_ErrMsg = ""
                                Else
                                    ' On No, the message is cleared too; the caller only
                                    ' highlights the cell.
                                    PO_ErrMsg = ""
                                    ' Returns -255.
                                    GoTo ErrCheck_Exit
                                End If

                            End If

                        End If

                        '---------------------------------------------------------------------------
                        '数量または金額が0の場合エラー(返品伝票、返品を除く)
                        '---------------------------------------------------------------------------
                        Select Case Trim(m_UriNew.Bd(wSpdRow).DENKU_CD)
                            '返品伝票、返品を除く
                            Case "510", "520", "511", "521", "513", "523"

                                ' This counts only editable cells. The quantity cell is reported
                                ' when the quantity is 0; otherwise the amount cell is reported.
                                If (wIsSuryoInput AndAlso m_UriNew.Bd(wSpdRow).SUR = 0) OrElse _
                                    (wIsKingakuInput AndAlso m_UriNew.Bd(wSpdRow).KIN = 0) Then
                                    ' The quantity is tested first, so it wins when both values
                                    ' are 0.
                                    If m_UriNew.Bd(wSpdRow).SUR = 0 Then
                                        ' The error points at the quantity cell.
                                        PO_ErrRow = wSpdBrow + m_SpdInfo.Fld(fldId.SUR).Dan
                                        ' Column of the quantity field.
                                        PO_ErrCol = m_SpdInfo.Fld(fldId.SUR).Retu
                                    Else
                                        ' Otherwise the amount cell is reported.
                                        PO_ErrRow = wSpdBrow + m_SpdInfo.Fld(fldId.KIN).Dan
                                        ' Column of the amount field.
                                        PO_ErrCol = m_SpdInfo.Fld(fldId.KIN).Retu
                                    End If
                                    ' Same re-enable, highlight and prompt sequence as the other
                                    ' row warnings.
                                    Me.Enabled = True
                                    ' The open editor is hidden before the grid takes focus.
                                    HideEditor(False)
                                    spd1.Focus()
                                    ' The editor is reopened on the reported cell.
                                    ShowEditor(PO_ErrRow, PO_ErrCol, True, False)
                                    ' The message names the detail by LINE_NO; the default button
                                    ' is No.
                                    wResult = MessageBox.Show(m_UriNew.Bd(wSpdRow).LINE_NO & "行目の数量または金額が0です。" & vbCrLf & vbCrLf &
                                        "このまま続行してもよろしいですか？", C_GAMEN_NAME, Windows.Forms.MessageBoxButtons.YesNo,
                                        MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                                    ' The form is disabled again as soon as the prompt closes.
                                    Me.Enabled = False
                                    ' Yes continues with the row; No returns -255 without text.
                                    If wResult = Windows.Forms.DialogResult.Yes Then
                                        ' On Yes, the cell position is cleared.
                                        PO_ErrRow = -1
                                        PO_ErrCol = -1
                                        ' The message is cleared so nothing is shown.
                                        PO_ErrMsg = ""
                                    Else
                                        ' On No, the message is cleared too.
                                        PO_ErrMsg = ""
                                        ' Returns -255 with the cell set.
                                        GoTo ErrCheck_Exit
                                    End If
                                End If
                        End Select
                        '---------------------------------------------------------------------------
                        '原価が金額を超えている場合、警告メッセージ表示
                        '---------------------------------------------------------------------------
                        Select Case Trim(m_UriNew.Bd(wSpdRow).DENKU_CD)

                            '部品・リース売上
                            Case "510", "520"

                                '原価チェック(1-0.得意先単位登録でデータ制御)
                                If gunyCHECK_GENKAWARE <> 0 Then
                                    ' A cost above the sales amount is tested only when
                                    ' gunyCHECK_GENKAWARE is non-zero. Warning prompts the user;
                                    ' any other non-zero setting blocks with a message. A cost
                                    ' equal to the amount passes.
                                    If (m_UriNew.Bd(wSpdRow).GENKA > m_UriNew.Bd(wSpdRow).KIN) Then
                                        ' The warning setting shows a prompt; any other non-zero
                                        ' setting blocks.
                                        If gunyCHECK_GENKAWARE = FKDef.genmCheck3Type.Warning Then
                                            ' The prompt points at the cost cell.
                                            PO_ErrRow = wSpdBrow + m_SpdInfo.Fld(fldId.GENKA).Dan
                                            ' Column of the cost field.
                                            PO_ErrCol = m_SpdInfo.Fld(fldId.GENKA).Retu
                                            ' The form is re-enabled so the user can see the
                                            ' highlighted row.
                                            Me.Enabled = True
                                            ' The open editor is hidden before the grid takes
                                            ' focus.
                                            HideEditor(False)
                                            spd1.Focus()
                                            ' The editor is reopened on the cost cell.
                                            ShowEditor(PO_ErrRow, PO_ErrCol, True, False)
                                            ' The message names the detail by LINE_NO; the default
                                            ' button is No.
                                            wResult = MessageBox.Show("売上原価が売上金額を超えています。（行No＝" & m_UriNew.Bd(wSpdRow).LINE_NO & "）" & vbCrLf & _
                                                                 "このまま続行してもよろしいですか？", C_GAMEN_NAME, Windows.Forms.MessageBoxButtons.YesNo, _
                                                                  MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                                            ' The form is disabled again as soon as the prompt
                                            ' closes.
                                            Me.Enabled = False
                                            ' The message is cleared on both answers.
                                            PO_ErrMsg = ""
                                            If wResult = Windows.Forms.DialogResult.Yes Then
                                                ' On Yes, the cell position is cleared.
                                                PO_ErrRow = -1
                                                PO_ErrCol = -1
                                            Else
                                                ' On No, returns -255 with the cost cell set and no
                                                ' text.
                                                GoTo ErrCheck_Exit
                                            End If
                                        Else
                                            ' In block mode the cost cell is reported.
                                            PO_ErrRow = wSpdBrow + m_SpdInfo.Fld(fldId.GENKA).Dan
                                            ' Column of the cost field.
                                            PO_ErrCol = m_SpdInfo.Fld(fldId.GENKA).Retu
                                            ' The message names the detail by LINE_NO.
                                            PO_ErrMsg = "売上原価が売上金額を超えています。（行No＝" & m_UriNew.Bd(wSpdRow).LINE_NO & "）"
                                            ' Returns -255 with the message set above.
                                            GoTo ErrCheck_Exit
                                        End If
                                    End If
                                End If

                        End Select

                        ' With per-line external tax, the main line, the base fee line and the
                        ' compensation line are each checked on their own. A zero amount with a
                        ' non-zero tax is refused, and the tax cell of that line is reported.
                        If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.GyoSoto Then
                            '税処理区分が「行毎外税」の時
                            If m_UriNew.Bd(wSpdRow).KIN = 0 Then
                                '金額が0の時、消費税に値が入っていたらエラーとする
                                If m_UriNew.Bd(wSpdRow).ZEI <> 0 Then
                                    ' The error points at the line tax cell.
                                    PO_ErrRow = wSpdBrow + m_SpdInfo.Fld(fldId.GYO_ZEI).Dan
                                    ' Column of the line tax field.
                                    PO_ErrCol = m_SpdInfo.Fld(fldId.GYO_ZEI).Retu
                                    PO_ErrMsg = "金額が０円のため消費税は指定できません（行No＝" & m_UriNew.Bd(wSpdRow).LINE_NO & "）"
                                    ' Returns -255 with the message set above.
                                    GoTo ErrCheck_Exit
                                End If
                            End If
                            ' The base fee line is checked even when the main line passed.
                            If m_UriNew.Bd(wSpdRow).KihonLine.KIN = 0 Then
                                '基本料が0の時、消費税に値が入っていたらエラーとする
                                If m_UriNew.Bd(wSpdRow).KihonLine.ZEI <> 0 Then
                                    ' The error points at the base fee tax cell.
                                    PO_ErrRow = wSpdBrow + m_SpdInfo.Fld(fldId.KIHON_GYO_ZEI).Dan
                                    ' Column of the base fee tax field.
                                    PO_ErrCol = m_SpdInfo.Fld(fldId.KIHON_GYO_ZEI).Retu
                                    PO_ErrMsg = "基本料が０円のため基本料消費税は指定できません（行No＝" & m_UriNew.Bd(wSpdRow).LINE_NO & "）"
                                    ' Returns -255 with the message set above.
                                    GoTo ErrCheck_Exit
                                End If
                            End If
                            ' The compensation line is checked last.
                            If m_UriNew.Bd(wSpdRow).HosyoLine.KIN = 0 Then
                                '補償料が0の時、消費税に値が入っていたらエラーとする
                                If m_UriNew.Bd(wSpdRow).HosyoLine.ZEI <> 0 Then
                                    ' The error points at the compensation tax cell.
                                    PO_ErrRow = wSpdBrow + m_SpdInfo.Fld(fldId.HOSYO_GYO_ZEI).Dan
                                    ' Column of the compensation tax field.
                                    PO_ErrCol = m_SpdInfo.Fld(fldId.HOSYO_GYO_ZEI).Retu
                                    PO_ErrMsg = "補償料が０円のため補償料消費税は指定できません（行No＝" & m_UriNew.Bd(wSpdRow).LINE_NO & "）"
                                    ' Returns -255 with the message set above.
                                    GoTo ErrCheck_Exit
                                End If
                            End If
                        End If
                    End If
                Next
            End If

            '　計上チェックなしの場合、警告表示
            If chkKeijoFl.Checked = False Then
                ' This runs after the detail loop. Declining returns -255 with focus on the
                ' checkbox and no message; the default button is No.
                If MessageBox.Show("計上チェックOFFです。そのまま登録しますか？", C_GAMEN_NAME, Windows.Forms.MessageBoxButtons.YesNo, _
                            MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> System.Windows.Forms.DialogResult.Yes Then
                    ' Focus goes to the posting checkbox.
                    PO_FocusCtl = chkKeijoFl
                    ' Returns -255 with no message.
                    GoTo ErrCheck_Exit
                End If
            End If


            '---------------------------------------------------------------------------
            '明細0行
            If m_BdTotal.LineCnt = 0 Then
                ' The line count comes from m_BdTotal.LineCnt, not from Bd.Count. The error points
                ' at the product code cell of the first detail (base row 0).
                PO_ErrRow = 0 + m_SpdInfo.Fld(fldId.HIN_CD).Dan
                ' Column of the product code field.
                PO_ErrCol = m_SpdInfo.Fld(fldId.HIN_CD).Retu
                PO_ErrMsg = "明細を1行以上入力して下さい。"
                ' In modes other than add, the message also tells the user to delete the slip
                ' through delete mode rather than saving it with no lines.
                If m_Mode <> MyMode.Add_2 Then
                    ' Extra text for modes other than add.
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & vbCrLf & "伝票を削除したい場合は「取消」ボタンクリック→「削除」ボタンクリックして削除モードで伝票を表示後、「更新」ボタンをクリックしてください"
                End If
                ' Returns -255 with the message set above.
                GoTo ErrCheck_Exit
            End If
            '---------------------------------------------------------------------------
            '1伝票255行以下
            If m_BdTotal.LineCnt > 255 Then
                ' The error points at the quantity cell of the last detail. For example, with 256
                ' details and DanSuu = 3 the base row is 255 × 3 = 765, plus the quantity field's
                ' Dan.
                PO_ErrRow = (m_UriNew.Bd.Count - 1) * m_SpdInfo.DanSuu + m_SpdInfo.Fld(fldId.SUR).Dan
                ' Column of the quantity field.
                PO_ErrCol = m_SpdInfo.Fld(fldId.SUR).Retu
                ' The message states the 255-line limit.
                PO_ErrMsg = "明細が" & 255 & "行を超えています。"
                ' Returns -255 with the message set above.
                GoTo ErrCheck_Exit
            End If

            ' Reached only when no check jumped to the exit.
            ErrCheck_2 = 0

        Catch ex As Exception
            ' Frame 0 of a new stack trace is this method, so the message ends with its declaring
            ' type and name under the exception text.
            Dim wFrame As StackFrame = New StackTrace().GetFrame(0)
            ' Builds the message from the exception text, the declaring type and the method name.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        wFrame.GetMethod().ReflectedType.ToString & vbCrLf & _
                        wFrame.GetMethod().Name
        End Try

' Every failure path lands here with the return value still -255; a clean run reaches here with 0.
ErrCheck_Exit:

    End Function

#End Region

End Class
