' Drives the search side of the form: resetting the condition inputs, validating them, loading
' shipment data through MDL_D13_001.Read_SyukkaData, and filling the grid before switching to
' result mode. SubModeResult runs a search from the conditions the user entered, while
' SubModeQuickEdit_2 resets the conditions and loads one shipment by number. Both searches clear
' the grid and the in-cell editor state (m_curRow, m_curCol, m_curEditor) first. They then call
' SetSpdFromList and RefreshSyousai, and finish with SubChangeMode(MyMode.Kekka). Errors travel as
' a message string plus a control to focus, and each Finally block shows the message and sets the
' focus.
Option Strict On
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win
Imports GrapeCity.Win
Imports GrapeCity.Win.Editors

Partial Public Class FRM_D13_001
    Inherits FRM_COM01_001

    '固定値、定数定義

    '編集中スプレッドセル位置管理用の変数

    '外部フォームに渡される処理モード

    '検索条件入力モードの初期化
    Private Function SubModeJokenInp(ByRef PO_ErrMsg As String) As Integer

        ' The function returns -255 unless the whole reset finishes, so an exception caught below
        ' is reported through PO_ErrMsg with a nonzero result.
        SubModeJokenInp = -255

        Try
            PO_ErrMsg = ""

            Me.txtTokskCd.Text = ""
            Me.lblTokskRm.Text = ""
            Me.txtGenbaCd.Text = ""
            Me.lblGenbaRm.Text = ""
            Me.txtHinCd.Text = ""
            Me.lblHinRm.Text = ""

            '入力事業所を初期選択
            If FK01.gstrInpJigyou.Trim() <> "" Then
                ' When an input office is set, the matching combo entry is selected through FK04;
                ' otherwise the first entry is used, which ErrCheck_Joken treats as no office
                ' specified.
                FK04.FK04_GetComboSelectIndex(Me.cboJigyou, FK01.gstrInpJigyou, True, -1, 0)
            Else
                Me.cboJigyou.SelectedIndex = 0
            End If

            With Me.txtJyuNo
                .Text = ""
                ' Modified is cleared along with Text so a later modified check does not see the
                ' reset as user input.
                .Modified = False
            End With

            Me.txtHenkTanCd.Text = ""
            Me.lblHenkTanRm.Text = ""

            With Me.txtStartYmd_Fr
                .Text = ""
                .Modified = False
            End With
            ' The end date is copied from the just-cleared start date, so both dates start empty.
            Me.txtStartYmd_To.Text = Me.txtStartYmd_Fr.Text

            ' The default search shows only rows with an outstanding return; the quick-edit
            ' variant below turns this off.
            Me.chkHenkZanOnly.Checked = True

            SubChangeMode(MyMode.Joken)

            SubModeJokenInp = 0

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim cf As StackFrame = st.GetFrame(0) '// 現在のメソッド
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
                        cf.GetMethod().ReflectedType.ToString & ControlChars.CrLf & _
                        cf.GetMethod.Name
        End Try

    End Function

    '検索条件入力モードの初期化（クイック編集用）
    Private Function SubModeJokenInp_QuickEdit(ByVal PI_DenNo As Integer, ByRef PO_ErrMsg As String) As Integer

        ' This is the same reset as SubModeJokenInp, except the outstanding-only box is left
        ' unchecked. SubModeQuickEdit_2 passes that unchecked state to Read_SyukkaData.
        SubModeJokenInp_QuickEdit = -255

        Try
            PO_ErrMsg = ""

            Me.txtTokskCd.Text = ""
            Me.lblTokskRm.Text = ""
            Me.txtGenbaCd.Text = ""
            Me.lblGenbaRm.Text = ""
            Me.txtHinCd.Text = ""
            Me.lblHinRm.Text = ""

            '入力事業所を初期選択
            If FK01.gstrInpJigyou.Trim() <> "" Then
                FK04.FK04_GetComboSelectIndex(Me.cboJigyou, FK01.gstrInpJigyou, True, -1, 0)
            Else
                Me.cboJigyou.SelectedIndex = 0
            End If

            With Me.txtJyuNo
                .Text = ""
                .Modified = False
            End With

            Me.txtHenkTanCd.Text = ""
            Me.lblHenkTanRm.Text = ""

            With Me.txtStartYmd_Fr
                .Text = ""
                .Modified = False
            End With
            Me.txtStartYmd_To.Text = Me.txtStartYmd_Fr.Text

            ' This box is unchecked so the search by shipment number is not limited to rows with
            ' an outstanding return.
            Me.chkHenkZanOnly.Checked = False

            SubChangeMode(MyMode.Joken)

            SubModeJokenInp_QuickEdit = 0

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim cf As StackFrame = st.GetFrame(0) '// 現在のメソッド
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
                        cf.GetMethod().ReflectedType.ToString & ControlChars.CrLf & _
                        cf.GetMethod.Name
        End Try

    End Function

    '<SubMode_01>
    Private Sub SubModeResult()

        Dim FuncRtn As Integer
        Dim ErrMsg As String = ""
        Dim pErrCtl As Control = Nothing
        Dim PI_Joken As MDL_D13_001.gtypReadJoken
        PI_Joken = New MDL_D13_001.gtypReadJoken

        Try
            ' The form is disabled while the search runs, and the Finally block re-enables it on
            ' every exit path, including early Exit Sub.
            Enabled = False

            ' The search conditions are written to the operation log before validation, so
            ' rejected searches are logged too.
            FK01.FK01_WriteOpeLog("表示", _
                "得意先コード: " & Me.txtTokskCd.Text.Trim & _
                ", 現場コード: " & Me.txtGenbaCd.Text.Trim & _
                ", 商品コード: " & Me.txtHinCd.Text.Trim & _
                ", 請求確定済み返却: " & If(chkKakuteiHen.Checked, "On", "Off"))

            'スプレッドクリア
            Me.spd1_Main.RowCount = 0

            'セルフォーカス管理変数を初期化
            Me.m_curRow = -1
            ' The grid and the cell-tracking state are cleared before validation. A search that
            ' fails the checks therefore leaves an empty grid rather than the previous result.
            Me.m_curCol = -1

            'セル内にエディタが表示されている場合非表示
            If Me.m_curEditor IsNot Nothing Then
                Me.m_curEditor.Hide()
                Me.m_curEditor = Nothing
            End If

            '返却時刻の初期処理
            Me.txtHenEndYmd.Text = FK01.gcnnMain.GetSvrTime(True)
            Me.txtHenEndYmd.Modified = False
            Me.txtHenTime.Text = ""
            Me.txtHenTime.Modified = False

            '条件チェック
            FuncRtn = ErrCheck_Joken(pErrCtl, ErrMsg)
            ' ErrCheck_Joken sets ErrMsg and pErrCtl itself, so this just exits and lets Finally
            ' show the message and move focus.
            If FuncRtn <> 0 Then
                Exit Sub
            End If

            PI_Joken.Initialize()
            PI_Joken.TokskCd = Me.txtTokskCd.Text
            PI_Joken.GenbaCd = Me.txtGenbaCd.Text
            PI_Joken.HinCd = Me.txtHinCd.Text
            ' The office code comes from the selected combo item's Tag. If no item is selected,
            ' the exception is caught below and shown as the error message.
            PI_Joken.JigyouCd = CStr(Me.cboJigyou.SelectedItem.Tag).Trim
            PI_Joken.JyuNo = Me.txtJyuNo.Text.Trim
            PI_Joken.HenkTanCd = Me.txtHenkTanCd.Text
            PI_Joken.StartYmd_Fr = Me.txtStartYmd_Fr.Text
            PI_Joken.StartYmd_To = Me.txtStartYmd_To.Text
            PI_Joken.HenkZanOnly = Me.chkHenkZanOnly.Checked
            PI_Joken.KakuteiHen = Me.chkKakuteiHen.Checked

            FuncRtn = MDL_D13_001.Read_SyukkaData(PI_Joken, ErrMsg)

            If FuncRtn <> 0 Then
                ' Result 15 is turned into a no-data message with focus on the customer code. Any
                ' other nonzero result keeps whatever message Read_SyukkaData returned.
                If FuncRtn = 15 Then
                    ErrMsg = "この条件に該当する出荷データはありません。"
                    pErrCtl = Me.txtTokskCd
                End If
                Exit Sub
            End If

            'データリストの内容をスプレッドにセット
            FuncRtn = SetSpdFromList(ErrMsg, 0)
            If FuncRtn <> 0 Then
                Exit Sub
            End If

            '取得したデータをセットし終わったら詳細表示の更新をする
            Call RefreshSyousai(Me.spd1_Main.ActiveRowIndex)

            SubChangeMode(MyMode.Kekka)
            ' On success, focus goes to the return date so entry can begin there.
            pErrCtl = Me.txtHenEndYmd

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim cf As StackFrame = st.GetFrame(0) '// 現在のメソッド
            ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
                        cf.GetMethod().ReflectedType.ToString & ControlChars.CrLf & _
                        cf.GetMethod.Name
        Finally
            Enabled = True

            Try
                ' If there is no focus target, or the target is disabled, focus goes to the next
                ' tab stop after the grid panel. Focus errors are swallowed so the message below
                ' still appears.
                If pErrCtl IsNot Nothing AndAlso pErrCtl.Enabled = True Then
                    pErrCtl.Focus()
                Else
                    SelectNextControl(Me.pnlDenpyo_Spd, True, True, True, True)
                    ActiveControl.Focus()
                End If
                pErrCtl = Nothing
            Catch ex As Exception
            End Try

            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    '検索条件エラーチェック
    Private Function ErrCheck_Joken(ByRef PO_FocusCtl As Control, ByRef PO_ErrMsg As String) As Integer

        Dim intRtn As Integer

        ' Every Exit Function below leaves -255 as the result, so any nonzero value means the
        ' search must not run.
        ErrCheck_Joken = -255

        Try

            PO_FocusCtl = Nothing
            PO_ErrMsg = ""

            '運送処理終了は検索時の働きがないので飛ばす
            'ただし入力不能日を見るので「運送基本情報取得処理」は実行する
            FK01_GetUnyoInfoComm(PO_ErrMsg)

            '開始開始日範囲チェック
            If txtStartYmd_Fr.Value.HasValue Then
                If txtStartYmd_To.Value.HasValue Then
                    ' The two date texts are compared as strings, which follows calendar order
                    ' only when both dates use the same fixed-width format.
                    If txtStartYmd_Fr.Text > txtStartYmd_To.Text Then
                        PO_FocusCtl = Me.txtStartYmd_To
                        PO_ErrMsg = "開始日の範囲指定が不正です。"
                        Exit Function
                    End If
                End If
            End If

            '検索条件必須チェック
            If chkHenkZanOnly.Checked = False Then
                Dim blnNyuuryokuzumi As Boolean = False


                If txtTokskCd.Text.Trim() <> "" Then
                    blnNyuuryokuzumi = True
                End If
                If txtGenbaCd.Text.Trim() <> "" Then
                    blnNyuuryokuzumi = True
                End If
                If txtHinCd.Text.Trim() <> "" Then
                    blnNyuuryokuzumi = True
                End If
                If cboJigyou.SelectedIndex > 0 Then
                    blnNyuuryokuzumi = True
                End If
                If txtJyuNo.Text.Trim() <> "" Then
                    blnNyuuryokuzumi = True
                End If
                If txtHenkTanCd.Text.Trim() <> "" Then
                    blnNyuuryokuzumi = True
                End If
                If txtStartYmd_Fr.Value IsNot Nothing Then
                    blnNyuuryokuzumi = True
                End If
                If txtStartYmd_To.Value IsNot Nothing Then
                    blnNyuuryokuzumi = True
                End If

                If Not blnNyuuryokuzumi Then
                    PO_FocusCtl = chkHenkZanOnly
                    PO_ErrMsg = "返却残ありのみチェックをOFFで検索する場合は、" & vbNewLine & _
                        "得意先、現場、商品、伝票の事業所、受注No、引取担当者、開始日" & vbNewLine & _
                        "のいずれかを指定してください。"
                    Exit Function
                End If
            End If

            '請求確定済み返却エラーチェック
            If chkKakuteiHen.Checked Then
                If txtTokskCd.Text.Trim() = "" Then
                    PO_FocusCtl = Me.txtTokskCd
                    PO_ErrMsg = "請求確定済み返却チェックがONの場合は得意先を指定してください。"
                    Exit Function
                End If

                If chkHenkZanOnly.Checked = False Then
                    PO_FocusCtl = chkKakuteiHen
                    PO_ErrMsg = "請求確定済み返却チェックがONの場合は[返却残ありのみ]チェックをONにする必要があります。"
                    Exit Function
                End If

                'masterから得意先情報を読込
                intRtn = FK02_Search_Toksk(txtTokskCd.Text.Trim(), False, FK02.FK02Siyokbn.SiyoOn, "")

                If intRtn <> 0 Then
                    If intRtn < 0 Then
                        PO_ErrMsg = "得意先情報の取得に失敗しました。"
                    Else
                        PO_ErrMsg = "得意先情報が取得できませんでした。得意先が削除されていないか、使用区分が「使用する」になっているか確認してください、"
                    End If
                    PO_FocusCtl = txtTokskCd
                    Exit Function
                End If

                If gusrFK02_Toksk.SEIQ_KAKUTEI_YMD.Trim() = "" Then
                    PO_ErrMsg = "指定された得意先は請求確定処理が行われていません。請求確定済み返却のチェックをOFFにして通常の返却処理を行ってください。"
                    PO_FocusCtl = Me.txtTokskCd
                    Exit Function
                End If

                ' Either range bound is skipped when blank. For example, with only a minimum set,
                ' a finalized date earlier than that minimum is rejected.
                If (Trim(gunyINP_MIN_YMD) <> "" AndAlso gusrFK02_Toksk.SEIQ_KAKUTEI_YMD < gunyINP_MIN_YMD) OrElse _
                   (Trim(gunyINP_MAX_YMD) <> "" AndAlso gunyINP_MAX_YMD < gusrFK02_Toksk.SEIQ_KAKUTEI_YMD) Then
                    PO_ErrMsg = "得意先 : " & lblTokskRm.Text & "の請求確定日が入力可能年月日範囲外のため返却処理できません。" & _
                                    "（請求確定日=" & Com06_DayFmt(gusrFK02_Toksk.SEIQ_KAKUTEI_YMD) & "）"
                    PO_FocusCtl = Me.txtTokskCd
                    Exit Function
                Else
                    ' If the customer has already been closed past the finalized date, the user
                    ' must confirm. Declining exits with an empty message, so the caller shows
                    ' nothing and just focuses the customer code.
                    If gusrFK02_Toksk.SEIQ_KAKUTEI_YMD.Trim() < gusrFK02_Toksk.SEIQ_SIM_YMD.Trim() Then
                        Dim strKakuteiYmd As String = Com06_DayFmt(Com06_99toDD(gusrFK02_Toksk.SEIQ_KAKUTEI_YMD))
                        Dim strSimYmd As String = Com06_DayFmt(Com06_99toDD(gusrFK02_Toksk.SEIQ_SIM_YMD))

                        If MessageBox.Show(gusrFK02_Toksk.TOKSK_RM & "の請求確定日は " & strKakuteiYmd & " です。" & ControlChars.NewLine &
                                "既に " & strSimYmd & " の締切処理が行われていますが処理を続行しますか？" & ControlChars.NewLine & ControlChars.NewLine &
                                "処理を続行すると " & strKakuteiYmd & " で返却されるため、請求確定日より後の締日の請求締切処理を再度実行してください",
                                C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) <> Windows.Forms.DialogResult.Yes Then
                            PO_FocusCtl = Me.txtTokskCd
                            Exit Function
                        End If
                    End If
                End If
            End If

            Return 0

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim cf As StackFrame = st.GetFrame(0) '// 現在のメソッド
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
                        cf.GetMethod().ReflectedType.ToString & ControlChars.CrLf & _
                        cf.GetMethod.Name
        End Try

    End Function

    '初期画面表示
    Private Sub SubModeInit()

        Dim PI_ErrMsg As String = ""
        Dim pErrCtl As Control = Nothing

        Try
            ' The reset only acts in result mode, and asks for confirmation first only while btnF5
            ' is enabled. In any other mode, only the Finally focus handling runs.
            Select Case m_Mode
                Case MyMode.Kekka
                    If Me.btnF5.Enabled = True Then
                        If MessageBox.Show("入力内容を破棄し、検索条件指定へ戻ります。よろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then
                            Exit Sub
                        End If
                    End If

                    SubChangeMode(MyMode.Joken)
                    pErrCtl = txtTokskCd

            End Select

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim cf As StackFrame = st.GetFrame(0) '// 現在のメソッド
            PI_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
                        cf.GetMethod().ReflectedType.ToString & ControlChars.CrLf & _
                        cf.GetMethod.Name

        Finally
            Try
                If pErrCtl IsNot Nothing AndAlso pErrCtl.Enabled Then
                    pErrCtl.Focus()
                Else
                    Me.SelectNextControl(Me.pnlTitle, True, True, True, True)
                    ActiveControl.Focus()
                End If
                ' If there is no target to focus, focus moves to the next tab stop after the title
                ' panel.
                pErrCtl = Nothing
            Catch ex As Exception
            End Try
            If PI_ErrMsg <> "" Then
                '失敗時にスタックしてればメッセージ表示
                MessageBox.Show(PI_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    '出荷データNo指定で結果表示（クイック編集）
    Private Sub SubModeQuickEdit_2(ByVal PI_SyukkaDataNo As Integer)

        Dim FuncRtn As Integer
        Dim ErrMsg As String = ""
        Dim UriHd As CLS_D11_Uri.gtypUriHd
        UriHd = New CLS_D11_Uri.gtypUriHd
        Dim pErrCtl As Control = Nothing
        Dim PI_Joken As MDL_D13_001.gtypReadJoken
        PI_Joken = New MDL_D13_001.gtypReadJoken

        Try
            Enabled = False

            '検索条件の初期化
            FuncRtn = SubModeJokenInp_QuickEdit(UriHd.DEN_NO, ErrMsg)
            If FuncRtn <> 0 Then
                Exit Sub
            End If

            'スプレッドクリア
            Me.spd1_Main.RowCount = 0

            'セルフォーカス管理変数を初期化
            Me.m_curRow = -1
            Me.m_curCol = -1

            'セル内にエディタが表示されている場合非表示
            If Me.m_curEditor IsNot Nothing Then
                Me.m_curEditor.Hide()
                Me.m_curEditor = Nothing
            End If

            PI_Joken.Initialize()
            ' Only the shipment number, office and outstanding-only flag are set on the conditions
            ' here. The other fields keep whatever Initialize gave them.
            PI_Joken.SyukkaDataNo = PI_SyukkaDataNo
            PI_Joken.JigyouCd = CStr(Me.cboJigyou.SelectedItem.Tag).Trim
            PI_Joken.HenkZanOnly = Me.chkHenkZanOnly.Checked

            FuncRtn = MDL_D13_001.Read_SyukkaData(PI_Joken, ErrMsg)

            If FuncRtn <> 0 Then
                If FuncRtn = 15 Then
                    ErrMsg = "この条件に該当する出荷データはありません。"
                    ' With a number-based lookup, the no-data case focuses the order number field
                    ' rather than the customer code.
                    pErrCtl = Me.txtJyuNo
                End If
                Exit Sub
            End If

            'データリストの内容をスプレッドにセット
            FuncRtn = SetSpdFromList(ErrMsg, PI_SyukkaDataNo)
            If FuncRtn <> 0 Then
                Exit Sub
            End If

            '取得したデータをセットし終わったら詳細表示の更新をする
            Call RefreshSyousai(Me.spd1_Main.ActiveRowIndex)

            SubChangeMode(MyMode.Kekka)

            Enabled = True
            MyBase.Show()

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim cf As StackFrame = st.GetFrame(0) '// 現在のメソッド
            ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
                        cf.GetMethod().ReflectedType.ToString & ControlChars.CrLf & _
                        cf.GetMethod.Name
        Finally
            ' If the load failed before the mode became Joken or Kekka, the form is put into
            ' MyMode.InitErr. Either way it is re-enabled and shown, so the error message has a
            ' visible owner.
            If m_Mode <> MyMode.Joken AndAlso m_Mode <> MyMode.Kekka Then
                SubChangeMode(MyMode.InitErr)
            End If

            Enabled = True
            MyBase.Show()

            Try
                If pErrCtl IsNot Nothing AndAlso pErrCtl.Enabled = True Then
                    pErrCtl.Focus()
                Else
                    SelectNextControl(Me.pnlDenpyo_Spd, True, True, True, True)
                    ActiveControl.Focus()
                End If
                pErrCtl = Nothing
            Catch ex As Exception
            End Try

            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    '数値用ラベルの表示設定
    Private Sub SetNumericLabelText(ByVal PI_Label As Label, ByVal PI_Value As Object)
        ' Negative numeric values are shown in red and everything else in black. Non-numeric input
        ' leaves the text blank.
        If PI_Label IsNot Nothing Then
            With PI_Label
                If IsNumeric(PI_Value) AndAlso
                    CDec(PI_Value) < 0 Then
                    .ForeColor = Color.Red
                Else
                    .ForeColor = Color.Black
                End If
                .Text = ""
                If IsNumeric(PI_Value) Then
                    Dim strLabelName As String
                    strLabelName = PI_Label.Name
                    ' The value is formatted with thousands separators and no decimals. For
                    ' example, -1234 becomes "-1,234" in red, and "abc" leaves the label empty.
                    .Text = Format(CDec(PI_Value), "#,##0")
                End If
            End With
        End If
    End Sub

End Class
