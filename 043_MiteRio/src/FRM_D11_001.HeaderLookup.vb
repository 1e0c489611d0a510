' Handles keyboard, focus and validation events for the header fields of FRM_D11_001, namely the
' slip number, customer, site and related text and combo fields. Enter moves focus, Shift+Enter
' moves it back. Space, F4, a full-width space or the drop-down button all go to a field's KeyDown
' handler, which opens a lookup. F3 or a double-click starts a master-maintenance program.
' Validating handlers turn a typed code into names, combo choices and m_Target flags. After
' filling a field from code, they reset Modified so the control's own Validating does not look the
' record up again. The handlers share m_Mode, m_Target, m_Toksk, m_GenbaRec and m_bAutoDenpyoBox,
' and slip-number handling moves the screen from Edit_1 or Delete_1 to Edit_2 or Delete_2.
Imports System.ComponentModel

Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001



#Region "フォーカスコントロールイベント"
    ''' <summary>
    ''' Makes the drop-down button of the code fields act like the lookup key, so a click gives the
    ''' same result as pressing F4 in the field.
    ''' </summary>
    Private Sub NrmCtrl_DropDownOpening(sender As Object, e As GrapeCity.Win.Editors.DropDownOpeningEventArgs) Handles _
                txtDenNo.DropDownOpening,
                txtTokskCd.DropDownOpening,
                txtTanCd.DropDownOpening,
                txtTekiCd.DropDownOpening,
                txtZeiSum.DropDownOpening,
                txtGenbaCd.DropDownOpening
        ' Cancelling stops the editor's own drop-down from opening, so the lookup started below is
        ' the only thing that opens.
        e.Cancel = True
        ' A synthetic F4 event is built so the KeyDown handlers run their Space/F4 branch
        ' unchanged; its Shift is False.
        Dim KeyE As New KeyEventArgs(Keys.F4)
        ' Dispatch goes by control name because one handler serves six controls; a sender matching
        ' none of the cases does nothing.
        Select Case CType(sender, Control).Name
            Case txtDenNo.Name : txtDenNo_KeyDown(sender, KeyE)
            Case txtTokskCd.Name : txtTokskCd_KeyDown(sender, KeyE)
            Case txtGenbaCd.Name : txtGenbaCd_KeyDown(sender, KeyE)
            Case txtTanCd.Name : txtTanCd_KeyDown(sender, KeyE)
            Case txtTekiCd.Name : txtTekiCd_KeyDown(sender, KeyE)
            Case txtZeiSum.Name : txtZeiSum_KeyDown(sender, KeyE)
        End Select
    End Sub

    Private Sub NrmCtl_GotFocus(sender As Object, e As EventArgs) Handles _
                txtDenNo.GotFocus,
                txtDenYmd.GotFocus,
                txtSimeYmd.GotFocus,
                txtTokskCd.GotFocus,
                txtTanCd.GotFocus,
                txtGotantou.GotFocus,
                txtTelNo.GotFocus,
                txtTokskTno.GotFocus,
                txtTekiCd.GotFocus,
                txtTekiNm.GotFocus,
                btnMemo.GotFocus,
                txtZeiSum.GotFocus,
                txtKenmei.GotFocus,
                chkKeijoFl.GotFocus,
                txtJyuNo.GotFocus,
                cboTaxProcFl.GotFocus,
                txtHaitYmd.GotFocus,
                txtHaitTime.GotFocus,
                txtGenbaNm2.GotFocus,
                txtGenbaNm1.GotFocus,
                txtGenbaCd.GotFocus,
                btnGenkaOnly.GotFocus,
                chkSokudenNhn.GotFocus,
                txtTokskNm2.GotFocus,
                txtTokskNm1.GotFocus,
                cboSimeType.GotFocus,
                btnF5.GotFocus, btnF6.GotFocus, btnF7.GotFocus,
                btnF8.GotFocus, btnF9.GotFocus, btnF10.GotFocus,
                btnF11.GotFocus, btnF12.GotFocus
        ' Runs for every listed control, buttons included, passing the control's name to
        ' ShowSetumei.
        ShowSetumei(CType(sender, Control).Name)
        ' Only the Ctl_GcColorDate date editor gets the caret placement; other date-like types
        ' such as Ctl_GcColorDate_NoFormat are not matched by this type-name test.
        If TypeName(sender) = "Ctl_GcColorDate" Then
            With CType(sender, Ctl_GcColorDate)
                ' An empty date has no digits to select, so the selection is only set when a value
                ' exists.
                If Not IsNothing(.Value) Then
                    '西暦日付の初期状態は年の１の位にキャレット（カーソル）を配置させる
                    .SelectionStart = 4
                    .SelectionLength = 2
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Lets any edited header field enable the update button, by reading the Modified flag each
    ''' custom control type exposes.
    ''' </summary>
    Private Sub NrmCtl_ModifiedChanged(sender As Object, e As EventArgs) Handles _
                txtDenNo.ModifiedChanged, txtDenYmd.ModifiedChanged, txtSimeYmd.ModifiedChanged, txtTokskCd.ModifiedChanged, txtTanCd.ModifiedChanged, _
                txtGotantou.ModifiedChanged, txtTelNo.ModifiedChanged, txtTokskTno.ModifiedChanged, txtTekiCd.ModifiedChanged, txtTekiNm.ModifiedChanged, _
                txtZeiSum.ModifiedChanged, txtKenmei.ModifiedChanged, txtJyuNo.ModifiedChanged, cboTaxProcFl.ModifiedChanged, txtHaitYmd.ModifiedChanged, _
                txtHaitTime.ModifiedChanged, txtGenbaNm2.ModifiedChanged, txtGenbaNm1.ModifiedChanged, txtGenbaCd.ModifiedChanged, _
                txtTokskNm2.ModifiedChanged, txtTokskNm1.ModifiedChanged, cboSimeType.ModifiedChanged
        ' Starts False, so a sender of a type not listed below never enables the button.
        Dim bMod As Boolean = False

        ' Select Case True tests each TypeOf in order and takes the first match, so each sender is
        ' read once.
        Select Case True
            Case TypeOf sender Is Ctl_GcColorText : bMod = CType(sender, Ctl_GcColorText).Modified
            Case TypeOf sender Is Ctl_GcColorNum : bMod = CType(sender, Ctl_GcColorNum).Modified
            Case TypeOf sender Is Ctl_GcColorDate : bMod = CType(sender, Ctl_GcColorDate).Modified
            Case TypeOf sender Is Ctl_GcColorDate_NoFormat : bMod = CType(sender, Ctl_GcColorDate_NoFormat).Modified
            Case TypeOf sender Is Ctl_GcColorCombo : bMod = CType(sender, Ctl_GcColorCombo).Modified
            Case TypeOf sender Is Ctl_GcCdBox : bMod = CType(sender, Ctl_GcCdBox).Modified
        End Select

        ' Code that resets Modified to False also raises this event, but with bMod False nothing
        ' happens, so only real edits enable the button.
        If bMod Then
            ChangeKosinBtnStateToCanUse()
        End If
    End Sub

    ''' <summary>
    ''' Gives plain input fields and buttons Enter-to-next-field behaviour. The code and slip-number
    ''' fields are left out because their own KeyDown handlers deal with Enter.
    ''' </summary>
    Private Sub NrmCtl_KeyDown(sender As Object, e As KeyEventArgs) Handles _
                txtDenYmd.KeyDown, txtSimeYmd.KeyDown, txtGotantou.KeyDown,
                txtTelNo.KeyDown, txtTokskTno.KeyDown, txtTekiNm.KeyDown, btnMemo.KeyDown,
                txtZeiSum.KeyDown, txtKenmei.KeyDown, chkKeijoFl.KeyDown, txtJyuNo.KeyDown,
                txtHaitYmd.KeyDown, txtHaitTime.KeyDown, txtGenbaNm2.KeyDown,
                txtGenbaNm1.KeyDown, txtTokskNm2.KeyDown, txtTokskNm1.KeyDown

        'コンボボックスのドロップダウンリストが開いている場合、処理終了
        If GetCustomControlIsDroppedDown(sender) Then Return

        ' Keys other than Enter pass through untouched.
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                ' Not e.Shift is the forward flag, so Enter moves forward and Shift+Enter moves
                ' backward; Handled stops the control from also acting on Enter.
                SetFocusToNextControl(Me, CType(sender, Control), Not e.Shift, CType(sender, Control).TabStop, True)
        End Select
    End Sub

    ''' <summary>
    ''' Turns a full-width space typed in a code field into the same lookup as the half-width Space
    ''' key, which an IME may produce instead.
    ''' </summary>
    Private Sub txtNrmCtrl_KeyPress(sender As Object, e As KeyPressEventArgs) Handles _
                    txtTokskCd.KeyPress, txtTanCd.KeyPress, _
                    txtTekiCd.KeyPress, txtZeiSum.KeyPress, txtGenbaCd.KeyPress
        ' The literal is the full-width space character; other characters keep their normal typing
        ' behaviour.
        If e.KeyChar = "　"c Then
            e.Handled = True
            ' Passes Keys.Space rather than F4, so the target handler takes its Space/F4 branch as
            ' if the space key had been pressed; txtDenNo is not wired here.
            Dim KeyE As New KeyEventArgs(Keys.Space)
            Select Case CType(sender, Control).Name
                Case txtTokskCd.Name : txtTokskCd_KeyDown(sender, KeyE)
                Case txtGenbaCd.Name : txtGenbaCd_KeyDown(sender, KeyE)
                Case txtTanCd.Name : txtTanCd_KeyDown(sender, KeyE)
                Case txtTekiCd.Name : txtTekiCd_KeyDown(sender, KeyE)
                Case txtZeiSum.Name : txtZeiSum_KeyDown(sender, KeyE)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Trims leading and trailing spaces from free-text header fields when focus leaves them, so
    ''' stored names and numbers carry no padding.
    ''' </summary>
    Private Sub txtNrmCtl_Validating(sender As Object, e As CancelEventArgs) Handles _
                    txtGotantou.Validating, txtTelNo.Validating, _
                    txtTokskTno.Validating, txtTekiNm.Validating, _
                    txtKenmei.Validating, txtGenbaNm2.Validating, _
                    txtGenbaNm1.Validating, txtTokskNm2.Validating, txtTokskNm1.Validating
        ' The cast assumes every listed control is a GcTextBox; a control of another type added to
        ' the Handles list would throw here.
        With CType(sender, GrapeCity.Win.Editors.GcTextBox)
            .Text = .Text.Trim
        End With
    End Sub

    ''' <summary>
    ''' Lets Back or Delete clear a non-editable combo by returning it to its first entry, index 0.
    ''' </summary>
    Private Sub cboUnEditableFirstBlank_KeyDown(sender As Object, e As KeyEventArgs) Handles _
                cboEditor_HenkKbn.KeyDown, cboEditor_HaitKbn.KeyDown

        'コンボボックスのドロップダウンリストが開いている場合、処理終了
        If GetCustomControlIsDroppedDown(sender) Then Return

        ' Handled is set for Back and Delete even when the combo is disabled or read-only, so
        ' those keys never reach the control.
        Select Case e.KeyCode
            Case Keys.Back, Keys.Delete
                e.Handled = True
                With CType(sender, Ctl_GcColorCombo)
                    ' Skips when already at index 0, so pressing Delete on a cleared combo does
                    ' not mark it modified.
                    If .Enabled AndAlso Not .ReadOnly AndAlso .SelectedIndex <> 0 Then
                        .SelectedIndex = 0
                        ' The change is made in code, so Modified is set by hand to show the value
                        ' as a user edit.
                        .Modified = True
                    End If
                End With
        End Select
    End Sub

#End Region

#Region "枠確定"
    ''' <summary>
    ''' Picks the slip to edit or delete. Space/F4 opens the slip lookup, and Enter checks a typed
    ''' number or opens the lookup when the field is blank. Either way, a found slip fills the
    ''' header and m_Target and then moves the mode from Edit_1/Delete_1 to Edit_2/Delete_2.
    ''' </summary>
    Private Sub txtDenNo_KeyDown(sender As Object, e As KeyEventArgs) Handles txtDenNo.KeyDown
        ' Both lookup calls in this handler pass these two fixed conditions, so the Space/F4 and
        ' Enter paths search the same range.
        Const KENSAKU_HANI As FK03Uri.genmFK03UriInitialCond_LogData = FK03Uri.genmFK03UriInitialCond_LogData.OutOfUse
        Const CD_KEIJO As FK03Uri.genmFK03InitialCond_KeijoFl = FK03Uri.genmFK03InitialCond_KeijoFl.Any

        ' The list starts empty and the search dialog fills it. On 0, element 0 is read,
        ' so the dialog must add at least one entry when it succeeds.
        Dim typUri As List(Of FK03Uri.gtypFK03Uri) = New List(Of FK03Uri.gtypFK03Uri)
        ' Other keys are not handled here and reach the control normally.
        Select Case e.KeyCode
            Case Keys.Space, Keys.F4
                ' A read-only slip number ignores Space/F4 entirely; Handled stays False.
                If Not txtDenNo.ReadOnly Then
                    e.Handled = True
                    '参照を明示的にコールし、その後個々のアプリに制御を戻してブロッキングする
                    Dim nRtn As Integer = FK03Uri.ShowSansyo(Me, typUri, CD_KEIJO, , , KENSAKU_HANI)
                    ' Runs after the lookup returns, whether or not a slip was chosen.
                    Call FK01.FK01_FncToTopGamen(Me.Handle, "")
                    ' Only a 0 return fills the fields; any other value sets m_bAutoDenpyoBox to
                    ' False and leaves the fields as they were.
                    If nRtn = 0 Then
                        txtDenNo.Text = typUri(0).DEN_NO
                        txtDenNo.Modified = False
                        ' In Add_2 only the slip number is taken from the lookup, and the
                        ' customer, tax, closing type and m_Target stay as already set.
                        If m_Mode <> MyMode.Add_2 Then
                            Dim TmpUri As FK03Uri.gtypFK03Uri = typUri(0)
                            txtJyuNo.Text = TmpUri.JYU_NO
                            txtJyuNo.Modified = False
                            txtTokskCd.Text = TmpUri.TOKSK_CD
                            txtTokskCd.Modified = False
                            txtTokskNm1.Text = TmpUri.TOKSK_NM1
                            txtTokskNm2.Text = TmpUri.TOKSK_NM2
                            SetSelectedIndex_CboTaxProcFl(TmpUri.TAX_PROC_FL)
                            FK04_GetComboSelectIndex(cboSimeType, TmpUri.SIME_TYPE)

                            ' Clearing the local copy does not affect typUri(0), which the lines
                            ' below still read.
                            TmpUri = Nothing

                            ' m_Target keeps the key numbers and the cost and tax flags of the
                            ' chosen slip for the later Edit_2/Delete_2 processing.
                            With m_Target
                                .DATA_NO = typUri(0).DATA_NO
                                .JDATA_NO = typUri(0).JDATA_NO
                                .GENKAKE_FL = typUri(0).GENKAKE_FL
                                .TAX_PROC_FL = typUri(0).TAX_PROC_FL
                            End With
                        End If

                        ' Marks that the slip came from a lookup; it is set True here and in the
                        ' Enter lookup path, and False when a lookup fails.
                        m_bAutoDenpyoBox = True

                        ' In modes other than Edit_1 and Delete_1, such as Add_2, choosing a slip
                        ' fills fields but does not change the mode.
                        If m_Mode = MyMode.Edit_1 Then
                            Call SubModeEdit_2(MyMode.Edit_2)
                        ElseIf m_Mode = MyMode.Delete_1 Then
                            Call SubModeEdit_2(MyMode.Delete_2)
                        End If
                    Else
                        m_bAutoDenpyoBox = False
                    End If
                End If

            ' Enter only does a lookup in Edit_1 and Delete_1; in every other mode it just moves
            ' focus.
            Case Keys.Enter
                Select Case m_Mode
                    Case MyMode.Edit_1, MyMode.Delete_1
                        e.Handled = True
                        ' The typed number is resolved first, so a valid number fills the header
                        ' and the lookup below is skipped; Nothing is passed because the
                        ' validating code never reads e.
                        Call txtDenNo_Validating(sender, Nothing)            '共通Validateは定義されないので追加                 

                        ' Validation clears the field when the number is not found, so a bad
                        ' number falls through to the lookup just like a blank field.
                        If Trim(txtDenNo.Text) = "" Then
                            '参照を明示的にコールし、その後個々のアプリに制御を戻してブロッキングする
                            Dim nRtn As Integer = FK03Uri.ShowSansyo(Me, typUri, CD_KEIJO, , , KENSAKU_HANI)
                            Call FK01.FK01_FncToTopGamen(Me.Handle, "")
                            If nRtn = 0 Then
                                With typUri(0)
                                    txtDenNo.Text = .DEN_NO
                                    txtDenNo.Modified = False
                                    txtJyuNo.Text = .JYU_NO
                                    txtJyuNo.Modified = False
                                    txtTokskCd.Text = .TOKSK_CD
                                    txtTokskCd.Modified = False
                                    txtTokskNm1.Text = .TOKSK_NM1
                                    txtTokskNm2.Text = .TOKSK_NM2
                                    SetSelectedIndex_CboTaxProcFl(.TAX_PROC_FL)
                                    FK04_GetComboSelectIndex(cboSimeType, .SIME_TYPE)

                                    With m_Target
                                        .DATA_NO = typUri(0).DATA_NO
                                        .JDATA_NO = typUri(0).JDATA_NO
                                        .GENKAKE_FL = typUri(0).GENKAKE_FL
                                        .TAX_PROC_FL = typUri(0).TAX_PROC_FL
                                    End With
                                End With

                                m_bAutoDenpyoBox = True

                            Else
                                m_bAutoDenpyoBox = False

                            End If
                        End If

                        ' The mode advances whether the number came from typing or from the
                        ' lookup; if the field is still blank, the mode stays Edit_1/Delete_1 and
                        ' focus does not move.
                        If Trim(txtDenNo.Text) <> "" Then
                            If m_Mode = MyMode.Edit_1 Then
                                Call SubModeEdit_2(MyMode.Edit_2)
                            Else
                                Call SubModeEdit_2(MyMode.Delete_2)
                            End If
                        End If

                    ' Focus only moves in other modes; in Edit_1/Delete_1 the call to
                    ' SubModeEdit_2 takes over the next step.
                    Case Else
                        e.Handled = True
                        Call SetFocusToNextControl(Me, CType(sender, Control), Not e.Shift, CType(sender, Control).TabStop, True)
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' Resolves a typed slip number when it has changed. In Edit_1/Delete_1 it loads the matching
    ''' slip header or clears the header; in other modes it only trims the text.
    ''' </summary>
    Private Sub txtDenNo_Validating(sender As Object, e As CancelEventArgs) Handles txtDenNo.Validating
        Dim sErrMsg As String = ""
        Dim nRtn As Integer = 0
        Dim typUri As List(Of CLS_D11_Uri.gtypUriHd) = New List(Of CLS_D11_Uri.gtypUriHd)

        ' Unchanged text is skipped, so fields already filled by a lookup are not fetched again.
        If txtDenNo.Modified Then
            Select Case m_Mode
                Case MyMode.Edit_1, MyMode.Delete_1
                    ' An empty number skips the query and clears the whole header and m_Target in
                    ' the final Else branch.
                    If txtDenNo.Text <> "" Then
                        ' From and To get the same number, so the query returns only rows with
                        ' exactly that slip number, possibly more than one.
                        With m_clsUri.m_Joken
                            .Initialize()
                            .DenNo_Fr = txtDenNo.Text
                            .DenNo_To = txtDenNo.Text

                            '降順になるよう設定する
                            .OrderBy = "D11.DEN_YMD DESC, D11.DATA_NO DESC"
                        End With
                        ' With the descending order, typUri(0) is the newest row when the same
                        ' number has several rows.
                        nRtn = m_clsUri.GetDenpyoLst(typUri, sErrMsg)
                        ' Here success is 0, not 0. When it is 0, typUri(i) is read, so
                        ' at least one row must come back.
                        If nRtn = 0 Then
                            ' Defaults to the first, newest row; i is passed to ShowSansyoForDenNo
                            ' only when there is more than one row, and the row it then indexes
                            ' fills the header.
                            Dim i As Integer = 0
                            If typUri.Count > 1 Then
                                Call ShowSansyoForDenNo(typUri, i)
                            End If
                            ' Typed text is replaced by the stored DEN_NO, so the field shows the
                            ' number as held in the data.
                            With typUri(i)
                                txtDenNo.Text = .DEN_NO
                                txtJyuNo.Text = .JYU_NO
                                txtJyuNo.Modified = False
                                txtTokskCd.Text = .TOKSK_CD
                                txtTokskCd.Modified = False
                                txtTokskNm1.Text = .TOKSK_NM1
                                txtTokskNm2.Text = .TOKSK_NM2
                                SetSelectedIndex_CboTaxProcFl(.TAX_PROC_FL)
                                FK04_GetComboSelectIndex(cboSimeType, .SIME_TYPE)
                                With m_Target
                                    .DATA_NO = typUri(i).DATA_NO
                                    .JDATA_NO = typUri(i).JDATA_NO
                                    .GENKAKE_FL = typUri(i).GENKAKE_FL
                                    .TAX_PROC_FL = typUri(i).TAX_PROC_FL
                                End With
                            End With
                        Else
                            '振れない。
                            txtDenNo.Text = ""
                            txtJyuNo.Text = ""
                            txtJyuNo.Modified = False
                            txtTokskCd.Text = ""
                            txtTokskCd.Modified = False
                            txtTokskNm1.Text = ""
                            txtTokskNm2.Text = ""
                            ' A failed search resets the tax combo to SeiqSoto and the closing
                            ' type to index 0, the same defaults used when the number is blank.
                            SetSelectedIndex_CboTaxProcFl(genmTaxProcFl.SeiqSoto)
                            FK04_GetComboSelectIndex(cboSimeType, 0)
                            m_Target.Initialize()
                            ' The error message is skipped only when the return code is 15; any
                            ' other failure code shows sErrMsg.
                            If nRtn <> 15 Then
                                MessageBox.Show(sErrMsg, C_GAMEN_NAME,
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            End If
                        End If
                    Else
                        ' Blank input clears the same fields and m_Target as a failed search, but
                        ' shows no message.
                        txtDenNo.Text = ""
                        txtJyuNo.Text = ""
                        txtJyuNo.Modified = False
                        txtTokskCd.Text = ""
                        txtTokskCd.Modified = False
                        txtTokskNm1.Text = ""
                        txtTokskNm2.Text = ""
                        SetSelectedIndex_CboTaxProcFl(genmTaxProcFl.SeiqSoto)
                        FK04_GetComboSelectIndex(cboSimeType, 0)
                        m_Target.Initialize()
                    End If

                ' Outside Edit_1/Delete_1 the number is not looked up here, only trimmed.
                Case Else
                    txtDenNo.Text = txtDenNo.Text.Trim
            End Select
            ' Reset in every branch so the next Validating or Enter does not repeat the query
            ' unless the user types again.
            txtDenNo.Modified = False
        End If
    End Sub

    ''' <summary>
    ''' Double-click starts the customer master program with the trimmed current code, but only when
    ''' FK01_Kengen_CanUse allows it for m_nKyokaKbn_TokMst.
    ''' </summary>
    Private Sub txtTokskCd_DoubleClick(sender As Object, e As EventArgs) Handles txtTokskCd.DoubleClick
        If FK01_Kengen_CanUse(m_nKyokaKbn_TokMst) Then
            '得意先マスター起動
            Call KickMstExe_NoWait("得意先登録", C_TOKMST_PGID, C_TOKMST_EXENAME, txtTokskCd.Text.Trim)
        End If
    End Sub

    ''' <summary>
    ''' Handles the customer code field. F3 opens the master, Space/F4 opens the customer lookup,
    ''' and Enter in Add_1 checks the code or looks one up. Any of these can then call SubModeAdd_2.
    ''' </summary>
    Private Sub txtTokskCd_KeyDown(sender As Object, e As KeyEventArgs) Handles txtTokskCd.KeyDown
        ' Taken before any change so the lookup gets the original code and the result can be
        ' compared with it.
        Dim sTokskCd As String = txtTokskCd.Text
        Dim nRtn As Integer

        Select Case e.KeyCode
            ' F3 does not check ReadOnly, so the master can be opened from a locked field; without
            ' permission the key is not handled.
            Case Keys.F3
                If FK01_Kengen_CanUse(m_nKyokaKbn_TokMst) Then
                    e.Handled = True
                    '得意先マスター起動
                    Call KickMstExe_NoWait("得意先登録", C_TOKMST_PGID, C_TOKMST_EXENAME, txtTokskCd.Text.Trim)
                End If

            ' Unlike Enter, this branch does not check m_Mode, so a successful lookup calls
            ' SubModeAdd_2 in any mode where the field is editable.
            Case Keys.Space, Keys.F4
                If Not txtTokskCd.ReadOnly Then
                    e.Handled = True

                    ' The lookup receives the original code through this shared field as well as
                    ' through its first argument.
                    FK02.gusrFK02_TokskCdTop = sTokskCd

                    '参照後
                    nRtn = FK02.FK02_Search_Toksk(txtTokskCd.Text, True, FK02.FK02Siyokbn.SiyoOn, m_sKnskInitJigyouCd)
                    '戻り値がRtnSuccessの場合のみ、コードをAssignする
                    '※Modifiedをここでリセットしているのは参照起動後の値セットによるＶ処理をキャンセルの為。起動するコントロールの種類によっては不要な場合もありうる。
                    If nRtn = 0 Then
                        ' Re-choosing the same customer keeps the site fields and current values,
                        ' and the compare is trimmed so "001 " and "001" count as the same.
                        If sTokskCd.Trim <> FK02.gusrFK02_Toksk.TOKSK_CD.Trim Then
                            '得意先以下全クリア
                            txtGenbaCd.Text = "" : txtGenbaCd.Modified = False : txtGenbaNm1.Text = "" : txtGenbaNm2.Text = "" : m_GenbaRec.Initialize()

                            ' The chosen code is read again through GetTokskStruct, which fills
                            ' m_Toksk; the fields below come from m_Toksk, not from the lookup
                            ' result.
                            nRtn = GetTokskStruct(FK02.gusrFK02_Toksk.TOKSK_CD, "", MstDef.defFindSiyoKbn.SiyoOn)
                            ' A failed reload leaves the site fields already cleared and exits
                            ' without SubModeAdd_2.
                            If nRtn <> 0 Then
                                '正常終了でない場合は処理を終了する
                                Exit Sub
                            End If

                            With m_Toksk
                                txtTokskCd.Text = .CD : txtTokskCd.Modified = False
                                txtTokskNm1.Text = .NM1 : txtTokskNm2.Text = .NM2

                                SetSelectedIndex_CboTaxProcFl(.TAX_PROC_FL)
                                FK04_GetComboSelectIndex(cboSimeType, .SIME_TYPE)

                                With m_Target
                                    .GENKAKE_FL = m_Toksk.GENKAKE_FL
                                    .TAX_PROC_FL = m_Toksk.TAX_PROC_FL
                                End With
                            End With
                        End If
                    Else
                        ' A cancelled or failed lookup skips SubModeAdd_2.
                        Exit Sub
                    End If

                    ' Reached after a successful lookup, whether the customer changed or not.
                    Call SubModeAdd_2()
                End If

            ' Enter works out a customer only in Add_1; in other modes it only moves focus.
            Case Keys.Enter
                If m_Mode = MyMode.Add_1 Then
                    ' Validation runs first and may fill or clear the field; the lookup below only
                    ' opens when the field ends up blank.
                    Call txtTokskCd_Validating(sender, Nothing)            '共通Validateは定義されないので追加                 
                    ' A blank field after validation means no valid customer was typed; Handled is
                    ' set here, so focus stays put after the lookup.
                    If Trim(txtTokskCd.Text) = "" Then
                        e.Handled = True

                        FK02.gusrFK02_TokskCdTop = sTokskCd

                        '参照後
                        nRtn = FK02.FK02_Search_Toksk(txtTokskCd.Text, True, FK02.FK02Siyokbn.SiyoOn, m_sKnskInitJigyouCd)
                        '戻り値がRtnSuccessの場合のみ、コードをAssignする
                        '※Modifiedをここでリセットしているのは参照起動後の値セットによるＶ処理をキャンセルの為。
                        If nRtn = 0 Then

                            nRtn = GetTokskStruct(FK02.gusrFK02_Toksk.TOKSK_CD, "", MstDef.defFindSiyoKbn.SiyoOn)
                            If nRtn = 0 Then
                                With m_Toksk
                                    txtTokskCd.Text = .CD : txtTokskCd.Modified = False
                                    txtTokskNm1.Text = .NM1 : txtTokskNm2.Text = .NM2

                                    SetSelectedIndex_CboTaxProcFl(.TAX_PROC_FL)
                                    FK04_GetComboSelectIndex(cboSimeType, .SIME_TYPE)

                                    With m_Target
                                        .GENKAKE_FL = m_Toksk.GENKAKE_FL
                                        .TAX_PROC_FL = m_Toksk.TAX_PROC_FL
                                    End With
                                End With
                            End If
                        End If
                    End If

                    ' SubModeAdd_2 runs for a typed valid code or a looked-up one; a blank field
                    ' leaves the mode unchanged.
                    If Trim(txtTokskCd.Text) <> "" Then
                        Call SubModeAdd_2()
                    End If
                End If

                ' For example, typing a valid code and pressing Enter in Add_1 leaves Handled
                ' False, so focus moves on; the blank-field lookup path sets Handled and keeps
                ' focus.
                If Not e.Handled Then
                    e.Handled = True
                    SetFocusToNextControl(Me, CType(sender, Control), Not e.Shift, CType(sender, Control).TabStop, True)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Resolves a changed customer code into names, tax and closing-type combos and m_Target flags,
    ''' or clears them when the code is blank or not found.
    ''' </summary>
    Private Sub txtTokskCd_Validating(sender As Object, e As CancelEventArgs) Handles txtTokskCd.Validating
        If txtTokskCd.Modified() Then
            ' Any change to the customer clears the site code, names and m_GenbaRec, because a
            ' site is only shown with the customer it was chosen for.
            txtGenbaCd.Text = "" : txtGenbaCd.Modified = False : txtGenbaNm1.Text = "" : txtGenbaNm2.Text = "" : m_GenbaRec.Initialize()

            ' Blank input skips the lookup and goes straight to the defaults in the final Else.
            If txtTokskCd.Text <> "" Then
                If GetTokskStruct(txtTokskCd.Text, "", MstDef.defFindSiyoKbn.SiyoOn) = 0 Then
                    With m_Toksk
                        txtTokskCd.Text = .CD
                        txtTokskNm1.Text = .NM1
                        txtTokskNm2.Text = .NM2

                        SetSelectedIndex_CboTaxProcFl(.TAX_PROC_FL)
                        FK04_GetComboSelectIndex(cboSimeType, .SIME_TYPE)

                        m_Target.GENKAKE_FL = m_Toksk.GENKAKE_FL
                        m_Target.TAX_PROC_FL = m_Toksk.TAX_PROC_FL
                    End With
                Else
                    ' An unknown code is wiped rather than kept, and the combos go back to
                    ' SeiqSoto and index 0.
                    txtTokskCd.Text = ""
                    txtTokskNm1.Text = ""
                    txtTokskNm2.Text = ""

                    SetSelectedIndex_CboTaxProcFl(genmTaxProcFl.SeiqSoto)
                    FK04_GetComboSelectIndex(cboSimeType, 0)
                End If
            Else
                txtTokskCd.Text = ""
                txtTokskNm1.Text = ""
                txtTokskNm2.Text = ""

                SetSelectedIndex_CboTaxProcFl(genmTaxProcFl.SeiqSoto)
                FK04_GetComboSelectIndex(cboSimeType, 0)
            End If
            ' Reset so the next Validating does not repeat the lookup.
            txtTokskCd.Modified = False
        End If
    End Sub

    ''' <summary>
    ''' Double-click opens the site master, passing the customer and site codes when both are
    ''' filled.
    ''' </summary>
    Private Sub txtGenbaCd_DoubleClick(sender As Object, e As EventArgs) Handles txtGenbaCd.DoubleClick
        If FK01_Kengen_CanUse(m_nKyokaKbn_GenbaMst) Then
            Dim sARG1 As String = ""
            '現場マスター起動
            If txtTokskCd.Text.Trim <> "" AndAlso txtGenbaCd.Text.Trim <> "" Then
                ' Both codes are joined with one space, for example customer 00012 and site 000034
                ' give "00012 000034"; otherwise only the trimmed customer code is passed,
                ' possibly empty.
                sARG1 = txtTokskCd.Text.Trim & " " & txtGenbaCd.Text.Trim
            Else
                sARG1 = txtTokskCd.Text.Trim
            End If
            Call KickMstExe_NoWait("現場登録", C_GENBAMST_PGID, C_GENBAMST_EXENAME, sARG1)
        End If
    End Sub

    ''' <summary>
    ''' Handles the site code field. F3 opens the master, Space/F4 opens a site lookup scoped by the
    ''' current customer code, and Enter zero-pads a numeric code, validates it and moves focus.
    ''' </summary>
    Private Sub txtGenbaCd_KeyDown(sender As Object, e As KeyEventArgs) Handles txtGenbaCd.KeyDown
        Dim sGenbaCd As String = txtGenbaCd.Text
        Dim nRtn As Integer

        Select Case e.KeyCode
            Case Keys.F3
                If FK01_Kengen_CanUse(m_nKyokaKbn_GenbaMst) Then
                    e.Handled = True
                    Dim sARG1 As String = ""
                    '現場マスター起動
                    If txtTokskCd.Text.Trim <> "" AndAlso txtGenbaCd.Text.Trim <> "" Then
                        sARG1 = txtTokskCd.Text.Trim & " " & txtGenbaCd.Text.Trim
                    Else
                        sARG1 = txtTokskCd.Text.Trim
                    End If
                    Call KickMstExe_NoWait("現場登録", C_GENBAMST_PGID, C_GENBAMST_EXENAME, sARG1)
                End If

            ' The lookup gets the customer code, so the site list depends on the customer chosen
            ' first.
            Case Keys.Space, Keys.F4
                If Not txtGenbaCd.ReadOnly Then
                    e.Handled = True

                    '参照後
                    nRtn = FK02.FK02_Search_Genba(txtTokskCd.Text, txtGenbaCd.Text, True, FK02.FK02Siyokbn.SiyoOn)
                    '戻り値がRtnSuccessのときのみ、各項目設定と検索項目に対する属性の設定を行う
                    '※Modifiedをここでリセットしているのは参照起動後の値セットによるＶ処理をキャンセルの為。起動するコントロールの種類によっては不要な場合もありうる。
                    If nRtn = 0 Then
                        ' m_GenbaRec takes the lookup result even when the same site is chosen
                        ' again.
                        m_GenbaRec = FK02.gusrFK02_Genba
                        ' The fields are only rewritten when a different site is chosen;
                        ' re-choosing the current code changes nothing on screen.
                        If txtGenbaCd.Text <> m_GenbaRec.GENBA_CD Then

                            '表示
                            With m_GenbaRec
                                txtGenbaCd.Text = .GENBA_CD : txtGenbaCd.Modified = False
                                txtGenbaNm1.Text = .GENBA_NM1 : txtGenbaNm2.Text = .GENBA_NM2 : txtTelNo.Text = .TELNO
                                ' An empty GOTANTOU in the site record keeps whatever contact name
                                ' is already entered instead of blanking it.
                                If .GOTANTOU <> "" Then
                                    txtGotantou.Text = .GOTANTOU
                                End If
                            End With

                            ' txtGenbaCd.Modified was just set False, so ModifiedChanged would not
                            ' enable the update button for this change; it is enabled directly.
                            ChangeKosinBtnStateToCanUse()

                        End If
                    End If
                End If

            ' Enter on a read-only site field is not handled here, so focus does not move.
            Case Keys.Enter
                If Not txtGenbaCd.ReadOnly Then
                    e.Handled = True

                    ' Blank input skips the padding and goes straight to validation.
                    If txtGenbaCd.Text <> "" Then
                        Try
                            ' Used only as a numeric check; the parsed value is thrown away, and a
                            ' parse failure lands in the empty Catch.
                            Integer.Parse(txtGenbaCd.Text.Trim)
                            ' A numeric code is left-padded with zeros to six characters, for
                            ' example "34" becomes "000034"; a longer code is not cut, and
                            ' non-numeric text such as "A12" stays as typed.
                            txtGenbaCd.Text = txtGenbaCd.Text.PadLeft(6, "0"c)
                        Catch ex As Exception
                            '数値でない場合は、そのまま処理を続行させる
                        End Try
                    End If

                    'コントロール自身のValidatingを起こす
                    Call txtGenbaCd_Validating(sender, Nothing)
                    ' Focus moves after validation, whatever its result.
                    SetFocusToNextControl(Me, CType(sender, Control), Not e.Shift, CType(sender, Control).TabStop, True)
                End If
        End Select
    End Sub
#End Region

End Class
