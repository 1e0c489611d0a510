' Event handlers for the header and editor fields of FRM_D11_001. Most code fields follow one
' pattern: KeyDown (Space/F4) opens a search, Validating re-checks a typed code, and then the
' code's Modified flag is cleared so the same value is not looked up twice. Lookups go through
' FK02 and copy the shared FK02 result record into form state such as m_GenbaRec or m_Tanto and
' into the display labels. Changes to the slip date or closing type recompute txtSimeYmd through
' FK01_CalcSimeYmd with m_SimeYmdChkArgs. Tax handling reads and totals the shared g_TotalByZeirit
' list. Exceptions become a message naming the catching type and method, which the Finally block
' shows.
Imports System.Data.SqlClient
Imports FarPoint.Win

Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

#Region "GotFocus/LostFocus/Validating/Validated.."

#Region "現場コード"

    '----------------------------------------------------------------------
    ' 機能      : 現場コード Validatingイベント
    '           : 
    ' 返り値    : なし
    ' 機能説明  : 
    ' 備考      : 
    '----------------------------------------------------------------------
    Private Sub txtGenbaCd_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) _
    Handles txtGenbaCd.Validating

        ' iRtn keeps the search result code. sMsg stays empty unless the Catch fills it, and
        ' Finally only shows a non-empty message.
        Dim iRtn As Integer
        Dim sMsg As String = ""

        Try
            ' A locked code box skips both the lookup and the clear prompt, so its text is never
            ' changed here.
            If Me.txtGenbaCd.ReadOnly = True Then Exit Sub

            '現場コードゼロサプレス(20120329)
            If txtGenbaCd.Text <> "" Then
                Try
                    ' Parse is only a numeric check. If the text is not an integer, the exception
                    ' skips the padding and the text stays as typed. For example, "123" becomes
                    ' "000123", "A12" is unchanged, and text of six or more characters is also
                    ' unchanged.
                    Dim iWk As Integer = Integer.Parse(Me.txtGenbaCd.Text.Trim)
                    txtGenbaCd.Text = Me.txtGenbaCd.Text.PadLeft(6, CChar("0"))
                Catch ue As Exception
                    '何もしない
                End Try
            End If

            ' Modified reflects user typing, and the branch always ends by clearing it. One edit
            ' therefore causes at most one lookup or clear prompt.
            If Me.txtGenbaCd.Modified Then
                ' The record is cleared before searching. After a failed search, m_GenbaRec is
                ' left initialized while the name, phone and GOTANTOU boxes keep their earlier
                ' text.
                Me.m_GenbaRec.Initialize()
                ' A blank code skips the search and asks whether to clear the name, phone and
                ' GOTANTOU boxes too. Answering No leaves them as they are.
                If Me.txtGenbaCd.Text <> "" Then
                    ' The search is scoped by the current txtTokskCd text. A return of 0 or 15
                    ' counts as found; any other code leaves every display field untouched.
                    iRtn = FK02_Search_Genba(Me.txtTokskCd.Text, Me.txtGenbaCd.Text, False, FK02.FK02Siyokbn.SiyoOn)
                    If iRtn = 0 Or iRtn = 15 Then
                        '正常
                        Me.m_GenbaRec = FK02.gusrFK02_Genba
                        With Me.m_GenbaRec
                            ' The code from the record is written back, and Modified is then reset
                            ' so this assignment is not taken for a new user edit.
                            Me.txtGenbaCd.Text = .GENBA_CD
                            Me.txtGenbaCd.Modified = False
                            Me.txtGenbaNm1.Text = .GENBA_NM1
                            Me.txtGenbaNm2.Text = .GENBA_NM2
                            Me.txtTelNo.Text = .TELNO
                            ' An empty GOTANTOU in the record keeps whatever txtGotantou already
                            ' holds instead of blanking it.
                            If .GOTANTOU <> "" Then
                                Me.txtGotantou.Text = .GOTANTOU
                            End If
                        End With
                    End If

                Else
                    '現場情報も同時に削除もする場合の処理
                    If MessageBox.Show("コード以外の現場情報も表示クリアしますか？", Me.C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                        '現場情報も一緒にクリアもする
                        Me.txtGenbaNm1.Text = ""
                        Me.txtGenbaNm2.Text = ""
                        Me.txtTelNo.Text = ""
                        Me.txtGotantou.Text = ""
                    End If
                End If
                ' This runs after a found, a failed or a blank-code path alike, so any edited site
                ' code enables the update state.
                Me.ChangeKosinBtnStateToCanUse()
                Me.txtGenbaCd.Modified = False
            End If

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this handler, so the message shows the class and the
            ' method where the error was caught.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            sMsg = ex.Message & vbCrLf & vbCrLf & _
                      sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If sMsg <> "" Then
                MessageBox.Show(sMsg, Me.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

#Region "管理グリッド"

#Region "office消費税処理"
    '----------------------------------------------------------------------
    ' 機能      :  cboTaxProcFl_KeyDownイベント
    '           : 
    ' 返り値    : なし
    ' 機能説明  : 
    ' 備考      : 
    '----------------------------------------------------------------------
    Private Sub cboTaxProcFl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboTaxProcFl.KeyDown

        ' While the drop-down list is open, keys are left to the combo so Enter can confirm the
        ' selection instead of moving focus.
        If GetCustomControlIsDroppedDown(sender) Then
            Exit Sub
        End If

        Select Case e.KeyCode
            Case Keys.Enter
                ' In Add_1 mode Enter on the tax combo moves the form to the next add stage
                ' through SubModeAdd_2. In any other mode focus moves on, forward or backward with
                ' Shift.
                If Me.m_Mode = MyMode.Add_1 Then
                    e.Handled = True
                    Me.SubModeAdd_2()
                Else
                    e.Handled = True
                    Com09.SetFocusToNextControl(Me, sender, Not e.Shift, CType(sender, Control).TabStop, True)
                End If
        End Select
    End Sub

    '----------------------------------------------------------------------
    ' 機能      : 税処理区分 変更
    '           : 
    ' 返り値    : なし
    ' 機能説明  : 
    ' 備考      : 
    '----------------------------------------------------------------------
    Private Sub cboTaxProcFl_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTaxProcFl.SelectedIndexChanged

        ' The selected item's Tag holds the tax-processing value. It must be stored in m_Target
        ' first, because Hyoji_ZeiSum branches on m_Target.TAX_PROC_FL. True makes Hyoji_ZeiSum
        ' recalculate slip tax before RefreshTotal runs.
        Me.m_Target.TAX_PROC_FL = CInt(Me.cboTaxProcFl.SelectedItem.Tag)
        Me.Hyoji_ZeiSum(True)
        RefreshTotal(-1)
    End Sub

    Private Sub cboSimeType_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboSimeType.KeyDown

        ' Same drop-down guard as the tax combo. Enter here only moves focus and never changes
        ' mode.
        If GetCustomControlIsDroppedDown(sender) Then
            Exit Sub
        End If

        Select Case e.KeyCode
            Case Keys.Return
                e.Handled = True
                Com09.SetFocusToNextControl(Me, sender, Not e.Shift, CType(sender, Control).TabStop, True)
        End Select
    End Sub

    Private Sub cboSimeType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSimeType.SelectedIndexChanged
        Dim sMsg As String = ""
        Dim sSimeBi As String = ""

        Try
            ' The closing-day label is refreshed for every selection, even when no slip date is
            ' entered.
            Call Hyoji_LabelSimeBi()

            ' The closing date is recalculated only when a slip date exists. If FK01_CalcSimeYmd
            ' returns nonzero, txtSimeYmd keeps its current text.
            If Trim(txtDenYmd.Text) <> "" Then
                '伝票日付がセットされている場合

                '締日算出（伝票日付、締処理区分により自動計算）
                If FK01.FK01_CalcSimeYmd(Me.txtDenYmd.Text, _
                                         CType(Me.cboSimeType.SelectedItem.Tag, FKDef.genmSimeType), _
                                         m_SimeYmdChkArgs.SIME_YMD, _
                                         m_SimeYmdChkArgs.KET_MD, _
                                         sSimeBi) = 0 Then

                    ' The box is written only when the computed date differs. Modified is cleared
                    ' so the computed value does not count as a user edit.
                    If txtSimeYmd.Text <> sSimeBi Then
                        txtSimeYmd.Text = sSimeBi
                        txtSimeYmd.Modified = False
                    End If
                End If
            End If

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            sMsg = ex.Message & vbCrLf & vbCrLf & _
                      sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If sMsg <> "" Then
                MessageBox.Show(sMsg, Me.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Resets the tax total to 0 and shows it only for DenSoto, DenMeisaiSoto and DenMeisaiUti.
    ''' When PI_calcDenpyoZei is True, those modes first run FK22_CalcDenpyoZei over g_TotalByZeirit
    ''' with the customer's TAX_HSU_FL. Every other mode hides both the title and the box.
    ''' </summary>
    Private Sub Hyoji_ZeiSum(ByVal PI_calcDenpyoZei As Boolean)

        Me.txtZeiSum.Value = 0D
        Me.txtZeiSum.Modified = False

        Select Case Me.m_Target.TAX_PROC_FL
            Case FKDef.genmTaxProcFl.DenSoto, FKDef.genmTaxProcFl.DenMeisaiSoto, FKDef.genmTaxProcFl.DenMeisaiUti
                If PI_calcDenpyoZei Then
                    FK22_CalcDenpyoZei(Me.m_Target.TAX_PROC_FL, Me.m_Toksk.TAX_HSU_FL, g_TotalByZeirit, False)
                End If
                Me.lblZeiSum_Title.Text = "外税計"

                Me.lblZeiSum_Title.Visible = True
                Me.txtZeiSum.ReadOnly = True
                ' The box is read-only, but side button 0 stays enabled. txtZeiSum_KeyDown checks
                ' that button before opening the tax dialog.
                Me.txtZeiSum.SideButtons.Item(0).Enabled = True
                Me.txtZeiSum.Visible = True
            Case Else
                Me.lblZeiSum_Title.Text = ""
                Me.lblZeiSum_Title.Visible = False
                Me.txtZeiSum.ReadOnly = True
                Me.txtZeiSum.Visible = False
        End Select
    End Sub

    ''' <summary>
    ''' Builds the customer closing-day label. It is blank for the Tudo closing type or when no
    ''' customer code is set, shows the month-end text for SIME_YMD1 = 99, and otherwise shows the
    ''' day, for example 20 gives "20日締め".
    ''' </summary>
    Private Sub Hyoji_LabelSimeBi()
        Dim s As String

        If CInt(Me.cboSimeType.SelectedItem.Tag) = FKDef.genmSimeType.Tudo Then
            Me.lblTokskSime.Text = ""
        Else
            '得意先未設定or締日"0"、得意先情報の締日が"99"（月末）の時
            If Me.m_Toksk.CD.Trim = "" Then
                Me.lblTokskSime.Text = ""
            Else
                If Me.m_Toksk.SIME_YMD1 = 99 Then
                    Me.lblTokskSime.Text = "月末締め"
                Else
                    ' SIME_YMD1 is converted implicitly to text before the suffix is appended.
                    s = Me.m_Toksk.SIME_YMD1
                    Me.lblTokskSime.Text = s & "日締め"
                End If
            End If
        End If
    End Sub
#End Region

    Private Sub btnGenkaOnly_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGenkaOnly.Click

        ' Uses the same mode switch as other edit paths, passing Edit_2 with True.
        Me.SubModeEdit_2(MyMode.Edit_2, True)
    End Sub

#End Region

#Region "Details"

    '----------------------------------------------------------------------
    ' 機能      : チェックボックスクリック　ボタン状態制御
    '           : 
    ' 返り値    : なし
    ' 機能説明  : 
    ' 備考      : 
    '----------------------------------------------------------------------
    Private Sub chkKeijoFl_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkKeijoFl.CheckedChanged
        ' Any toggle of chkKeijoFl marks the form as changed. GetSaikenInfo also reads this box
        ' when adding the current slip's amounts.
        ChangeKosinBtnStateToCanUse()
    End Sub
    Private Sub chkKeijoFl_EnabledChanged(sender As Object, e As EventArgs) Handles chkKeijoFl.EnabledChanged
        ' A disabled checkbox gets lockedBackColor, and an enabled one returns to Transparent.
        With Me.chkKeijoFl
            If .Enabled Then
                .BackColor = Color.Transparent
            Else
                .BackColor = lockedBackColor
            End If
        End With
    End Sub

#Region "FK01フォーカス離脱処理関連"

    ''' <summary>
    ''' Validated runs only after validation has passed, so the date text here is the accepted
    ''' value.
    ''' </summary>
    Private Sub txtDenYmd_Validated(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles txtDenYmd.Validated
        Dim sSime As String = ""
        Dim iRet As Integer

        ' Only a user-changed slip date triggers the recalculation. Modified is cleared at the end
        ' so repeated focus changes do nothing.
        If Me.txtDenYmd.Modified Then
            '締日算出
            If Trim(txtDenYmd.Text) <> "" Then
                '伝票日付
                '締日算出（伝票日付、締処理区分により自動計算）
                iRet = FK01.FK01_CalcSimeYmd(Me.txtDenYmd.Text, _
                                             CType(Me.cboSimeType.SelectedItem.Tag, FKDef.genmSimeType), _
                                             m_SimeYmdChkArgs.SIME_YMD, _
                                             m_SimeYmdChkArgs.KET_MD, _
                                             sSime)

                ' A nonzero return leaves txtSimeYmd unchanged. The later date resets still run.
                If iRet = 0 Then
                    If txtSimeYmd.Text <> sSime Then
                        Me.txtSimeYmd.Text = sSime
                        Me.txtSimeYmd.Modified = False
                    End If
                End If
            End If

            ' The delivery date follows the slip date only in Add_2 mode while JDATA_NO is 0.
            ' Otherwise txtHaitYmd keeps its own value.
            If (m_Mode = MyMode.Add_2) AndAlso (m_Target.JDATA_NO = 0) Then
                If Me.txtDenYmd.Text.Trim <> "" Then
                    Me.txtHaitYmd.Text = Me.txtDenYmd.Text
                    Me.txtHaitYmd.Modified = False
                End If
            End If

            '計上日、操作月、判定月を変更しディテールグリッドの対象データを再表示
            Me.ResetKjnDate(Me.txtDenYmd.Text, Me.txtDenYmd.Text, Me.txtHaitYmd.Text, True, True, True)
            ' ResetKjnDate has just been given the slip date twice plus the delivery date.
            ' EditorUpdateFromCell is then called.
            Call Me.EditorUpdateFromCell()
            Me.txtDenYmd.Modified = False
        End If
    End Sub

    ''' <summary>
    ''' On hover, checks txtSimeYmd against the closing type, m_SimeYmdChkArgs and m_sKaisyuCd, and
    ''' puts either the collection-method text or the check's error message into lblSetumei.
    ''' </summary>
    Private Sub txtSimeYmd_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles txtSimeYmd.MouseEnter
        Dim j As Integer
        Dim sErrMsg As String = ""
        Dim kainm As String = ""

        j = FK01_CheckSimeYmd(Me.txtSimeYmd.Text, _
                              CType(Me.cboSimeType.SelectedItem.Tag, FKDef.genmSimeType), _
                              Me.m_SimeYmdChkArgs, _
                              Me.m_sKaisyuCd, _
                              kainm, _
                              sErrMsg)
        ' On success, an empty collection-method name shows a not-set notice. Otherwise the name
        ' is shown after a heading line.
        If j = 0 Then
            If kainm.Trim = "" Then
                kainm = "この締日の回収方法は設定されていません"
            Else
                kainm = "<この締日の回収方法>" & vbCrLf & kainm
            End If
        Else
            kainm = sErrMsg
        End If

        Me.lblSetumei.Text = kainm
    End Sub

    Private Sub txtSimeYmd_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles txtSimeYmd.MouseLeave
        ' On leaving, the description for the active control and the current grid row and column
        ' replaces the hover text.
        Me.ShowSetumei(Me.ActiveControl.Name, Me.m_curRow, Me.m_curCol)
    End Sub

    ''' <summary>
    ''' Same date reset as txtDenYmd_Validated but without closing-date recalculation, since only
    ''' the delivery date changed.
    ''' </summary>
    Private Sub txtHaitYmd_Validated(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles txtHaitYmd.Validated

        If Me.txtHaitYmd.Modified Then

            '計上日、操作月、判定月を変更
            Me.ResetKjnDate(Me.txtDenYmd.Text, Me.txtDenYmd.Text, Me.txtHaitYmd.Text, True, True, True)

            Call Me.EditorUpdateFromCell()

            Me.txtHaitYmd.Modified = False
        End If
    End Sub

    ''' <summary>
    ''' Returns 0 on success and -255 on any failure; PO_usrSaiken is assigned only on success. The
    ''' query uses the customer's billing, offset and limit settings and excludes this slip by
    ''' DATA_NO. The result is then recomputed as of txtDenYmd.
    ''' </summary>
    Private Function GetSaikenInfo(ByVal PI_ShowUtiwake As Boolean, _
                                   Optional ByRef PO_usrSaiken As FK20.typFK20Saiken = Nothing) As Integer

        Dim iRtn As Integer = -255 'Initialize
        Dim s As String = ""
        Dim objFRM_FK20_URI As FRM_FK20_URI = Nothing

        Dim usrSaiken As New FK20.typFK20Saiken
        Try

            usrSaiken.Initialize_Joken()
            usrSaiken.SeqskCd = Me.m_Toksk.SEQSK_CD
            usrSaiken.SeqskRm = Me.m_Toksk.SEQSK_RM
            usrSaiken.SousaiSirskCd = Me.m_Toksk.SOUSAI_SIRSK_CD
            usrSaiken.JogaiUriDataNo = Me.m_Target.DATA_NO
            ' A JogaiNykDataNo of 0 is passed as the second exclusion value.
            usrSaiken.JogaiNykDataNo = 0
            usrSaiken.YSN_T_DAY = Me.m_Toksk.YSN_T_DAY
            usrSaiken.YSN_T_GAK = Me.m_Toksk.YSN_T_GAK
            usrSaiken.YSN_R_DAY = Me.m_Toksk.YSN_R_DAY
            usrSaiken.YSN_R_GAK = Me.m_Toksk.YSN_R_GAK
            usrSaiken.TAX_HSU_FL = Me.m_Toksk.TAX_HSU_FL

            ' On failure s holds the message and Exit Try jumps to Finally, so iRtn stays -255 and
            ' nothing is returned through PO_usrSaiken.
            If FK20.CalcTokskSaiken(Me.txtDenYmd.Text, usrSaiken, s) <> 0 Then
                s = "得意先債権情報の失敗しました。" & vbCrLf & vbCrLf & s
                Exit Try
            End If

            ' UrikkZan is rebuilt from UrikkZan_Other, and the current slip is added below only in
            ' Kake mode with chkKeijoFl checked.
            usrSaiken.UrikkZan = usrSaiken.UrikkZan_Other
            '対象伝票を加算 UR 売掛
            If Me.m_Target.GENKAKE_FL = FKDef.genmGenKakeFl.Kake _
            AndAlso Me.chkKeijoFl.Checked = True Then           '*** 2011.08.30 add チェックされた場合のみ
                For i As Integer = 0 To g_TotalByZeirit.Count - 1
                    ' TAX_PROC_FL 0 adds ZEI per rate row; other modes add IKKATUZEI. ZEIOFF is
                    ' added either way.
                    If Me.m_Target.TAX_PROC_FL = 0 Then
                        usrSaiken.UrikkZan += g_TotalByZeirit(i).ZEI + g_TotalByZeirit(i).ZEIOFF 'Add 20160511
                    Else
                        usrSaiken.UrikkZan += g_TotalByZeirit(i).IKKATUZEI + g_TotalByZeirit(i).ZEIOFF 'Add 20160511
                    End If
                Next
            End If

            ' Worked example: UrikkZan_Other 1000 with one row of ZEI 80 and ZEIOFF 1000 (mode 0)
            ' gives UrikkZan 2080. MiotiUkete 500 makes UrikkSaiken 2580, and KaikkSaimu 300 makes
            ' JunUrikkSaiken 2280.
            usrSaiken.UrikkSaiken = usrSaiken.UrikkZan + usrSaiken.MiotiUkete
            usrSaiken.JunUrikkSaiken = usrSaiken.UrikkSaiken - usrSaiken.KaikkSaimu

            If PI_ShowUtiwake = True Then
                ' The breakdown dialog is optional. It is disposed and set to Nothing here, so
                ' Finally disposes it again only if an exception came first.
                objFRM_FK20_URI = New FRM_FK20_URI(usrSaiken)
                Call objFRM_FK20_URI.ShowDialog(Me)
                Call objFRM_FK20_URI.Dispose()
                objFRM_FK20_URI = Nothing
            End If

            ' The caller receives usrSaiken.Clone rather than the local instance.
            PO_usrSaiken = usrSaiken.Clone

            iRtn = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            s = ex.Message & vbCrLf & vbCrLf & _
                      sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If objFRM_FK20_URI IsNot Nothing Then
                Try
                    objFRM_FK20_URI.Dispose()
                    objFRM_FK20_URI = Nothing
                Catch ex2 As Exception
                End Try
            End If

            If s <> "" Then
                MessageBox.Show(s, Me.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return iRtn
    End Function

#End Region

#Region "単位セルのEditor"

#Region "担当者"

    Private Sub txtTanCd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
    Handles txtTanCd.KeyDown

        ' Enter moves focus. Space or F4 opens the search, scoped by m_sKnskInitJigyouCd, unless
        ' the box is read-only.
        Select Case e.KeyCode
            Case Keys.Return
                e.Handled = True
                Com09.SetFocusToNextControl(Me, sender, Not e.Shift, CType(sender, Control).TabStop, True)
                Exit Sub

            Case Keys.Space, Keys.F4
                If Me.txtTanCd.ReadOnly Then Exit Sub
                e.Handled = True
                If FK02.FK02_Search_Tanto(Me.txtTanCd.Text, True, FK02.FK02Siyokbn.SiyoOn, "", m_sKnskInitJigyouCd) = 0 Then
                    ' The update state is enabled only when the chosen code differs from the typed
                    ' text.
                    If Me.txtTanCd.Text <> FK02.gusrFK02_Tanto.TAN_CD Then
                        ChangeKosinBtnStateToCanUse()
                    End If
                    Me.m_Tanto = FK02.gusrFK02_Tanto

                    With Me.m_Tanto
                        Me.txtTanCd.Text = .TAN_CD
                        Me.txtTanCd.Modified = False
                        Me.lblTanRm.Text = .TAN_RM
                        Me.lblJigyouRm.Text = .JIGYOU_RM
                    End With
                    ' Modified was just cleared, so this direct Validating call returns without a
                    ' second lookup. Passing Nothing for e is harmless because the handler never
                    ' reads it.
                    Call Me.txtTanCd_Validating(Me.txtTanCd, Nothing)
                End If
                Exit Sub

        End Select

    End Sub

    ''' <summary>
    ''' An unknown or empty code clears m_Tanto, the code and both labels. e.Cancel is never set, so
    ''' a wrong code is erased rather than blocking focus.
    ''' </summary>
    Private Sub txtTanCd_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtTanCd.Validating

        If Me.txtTanCd.Modified Then
            If txtTanCd.Text <> "" Then
                ' This lookup runs unscoped, with empty strings and False, unlike the Space/F4
                ' search.
                If FK02.FK02_Search_Tanto(Me.txtTanCd.Text, False, FK02.FK02Siyokbn.SiyoOn, "", "") = 0 Then
                    Me.m_Tanto = FK02.gusrFK02_Tanto

                    With Me.m_Tanto
                        Me.txtTanCd.Text = .TAN_CD
                        Me.lblTanRm.Text = .TAN_RM
                        Me.lblJigyouRm.Text = .JIGYOU_RM
                    End With
                Else
                    Me.m_Tanto.Initialize()
                    Me.txtTanCd.Text = ""
                    Me.lblTanRm.Text = ""
                    Me.lblJigyouRm.Text = ""
                End If
            Else
                'コード未入力
                Me.m_Tanto.Initialize()
                Me.txtTanCd.Text = ""
                Me.lblTanRm.Text = ""
                Me.lblJigyouRm.Text = ""
            End If

            Me.txtTanCd.Modified = False
        End If
    End Sub

#End Region

#Region "摘要"

    ''' <summary>
    ''' Same key pattern as txtTanCd, but the result is read straight from FK02.gusrFK02_Tekiyou and
    ''' no form-level record is kept.
    ''' </summary>
    Private Sub txtTekiCd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
    Handles txtTekiCd.KeyDown

        Select Case e.KeyCode
            Case Keys.Return
                e.Handled = True
                Com09.SetFocusToNextControl(Me, sender, Not e.Shift, CType(sender, Control).TabStop, True)
                Exit Sub

            Case Keys.Space, Keys.F4
                If Me.txtTekiCd.ReadOnly Then Exit Sub
                e.Handled = True
                If FK02.FK02_Search_Tekiyou(Me.txtTekiCd.Text, True) = 0 Then
                    If Me.txtTekiCd.Text <> FK02.gusrFK02_Tekiyou.TEKI_CD Then
                        ChangeKosinBtnStateToCanUse()
                    End If
                    With FK02.gusrFK02_Tekiyou
                        Me.txtTekiCd.Text = .TEKI_CD
                        Me.txtTekiCd.Modified = False
                        Me.txtTekiNm.Text = .TEKI_NM
                    End With
                End If
                Exit Sub

        End Select
    End Sub

    Private Sub txtTekiCd_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtTekiCd.Validating

        If Me.txtTekiCd.Modified Then
            ' Unlike txtTanCd, an empty code leaves txtTekiNm as it is. Only an unknown code
            ' clears both boxes.
            If txtTekiCd.Text <> "" Then
                If FK02.FK02_Search_Tekiyou(txtTekiCd.Text, False) = 0 Then
                    With FK02.gusrFK02_Tekiyou
                        Me.txtTekiCd.Text = .TEKI_CD
                        Me.txtTekiNm.Text = .TEKI_NM
                    End With
                Else
                    Me.txtTekiCd.Text = ""
                    Me.txtTekiNm.Text = ""
                End If
            End If
            Me.txtTekiCd.Modified = False
        End If
    End Sub

#End Region

#Region "Memo"

    '----------------------------------------------------------------------
    ' 機能      : メモボタンクリックイベント
    '           : 
    ' 返り値    : なし
    ' 機能説明  : 
    ' 備考      : 
    '----------------------------------------------------------------------
    Private Sub btnMemo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMemo.Click

        ' The memo is passed to and from FRM_D11_002 through the shared g_sMemo. It is set before
        ' ShowDialog and read back afterwards.
        Dim sMsg As String = ""
        Dim frm As FRM_D11_002 = Nothing

        Try
            g_sMemo = Me.m_Target.MEMO
            frm = New FRM_D11_002()
            Call frm.ShowDialog(Me)
            If frm.DialogResult = System.Windows.Forms.DialogResult.OK Then
                ' Only OK with changed text updates m_Target.MEMO, the button caption and colour,
                ' the preview and the update state.
                If g_sMemo <> Me.m_Target.MEMO Then
                    '変更あり
                    Me.m_Target.MEMO = g_sMemo
                    If Me.m_Target.MEMO.Trim = "" Then
                        Me.btnMemo.Text = "メモ 無"
                        Me.btnMemo.BackColor = btnColorMemoOff
                    Else
                        Me.btnMemo.Text = "メモ 有"
                        Me.btnMemo.BackColor = btnColorMemoOn
                    End If
                    ' CR and LF are each replaced by a space for the one-line preview, so "a" CRLF
                    ' "b" shows as "a  b".
                    Me.lblMemo.Text = Me.m_Target.MEMO.Trim.Replace(vbCr, " ").Replace(vbLf, " ")

                    Call ChangeKosinBtnStateToCanUse()

                End If
            End If
            ' The dialog is disposed and set to Nothing on the normal path; Finally disposes it
            ' only after an exception. Focus then moves past btnMemo.
            Call frm.Dispose()
            frm = Nothing

            Com09.SetFocusToNextControl(Me, Me.btnMemo, True, Me.btnMemo.TabStop, True)

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            sMsg = ex.Message & vbCrLf & vbCrLf & _
                      sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If frm IsNot Nothing Then
                Try
                    Call frm.Dispose()
                    frm = Nothing
                Catch ex2 As Exception

                End Try
            End If

            If sMsg <> "" Then
                MessageBox.Show(sMsg, Me.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try


    End Sub

    Private Sub txtZeiSum_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
    Handles txtZeiSum.KeyDown
        Dim i As Integer
        Dim sMsg As String = ""
        Dim usrFK07 As FRM_D11_007 = Nothing

        Try

            Select Case e.KeyCode
                Case Keys.Return
                    e.Handled = True
                    Com09.SetFocusToNextControl(Me, sender, Not e.Shift, CType(sender, Control).TabStop, True)
                    Exit Sub

                Case Keys.Space, Keys.F4
                    ' The dialog opens only while side button 0 is visible, which Hyoji_ZeiSum
                    ' controls through txtZeiSum's own visibility. FRM_D11_007 receives the
                    ' current tax mode.
                    If Me.txtZeiSum.SideButtons(0).Visible Then
                        e.Handled = True
                        usrFK07 = New FRM_D11_007(Me.m_Target.TAX_PROC_FL)
                        If usrFK07.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                            'g_TotalByZeiritの計を再計算する
                            Me.txtZeiSum.Value = 0
                            ' After OK the total is rebuilt from IKKATUZEI of every
                            ' g_TotalByZeirit row; for example, rows of 80 and 100 give 180.
                            For i = 0 To g_TotalByZeirit.Count - 1
                                Me.txtZeiSum.Value += g_TotalByZeirit(i).IKKATUZEI
                            Next

                            ' Modified is set to True so the direct Validating call recomputes
                            ' lblGokeiKin instead of skipping. Exit Sub still runs Finally, which
                            ' disposes the dialog.
                            Me.txtZeiSum.Modified = True
                            Call Me.txtZeiSum_Validating(Nothing, Nothing)
                            Call Me.ChangeKosinBtnStateToCanUse()

                        End If
                        Exit Sub
                    End If

            End Select

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            sMsg = ex.Message & vbCrLf & vbCrLf & _
                      sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If usrFK07 IsNot Nothing Then
                usrFK07.Dispose()
                usrFK07 = Nothing
            End If
            If sMsg <> "" Then
                MessageBox.Show(sMsg, Me.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub txtZeiSum_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) _
    Handles txtZeiSum.Validating
        Dim sMsg As String = ""

        Try
            ' Only DenSoto and DenMeisaiSoto add the tax to the grand total. For example,
            ' m_BdTotal.KIN 10000 plus 800 shows 10800. Other modes leave lblGokeiKin unchanged.
            If Me.txtZeiSum.Modified Then
                Select Case Me.m_Target.TAX_PROC_FL
                    Case FKDef.genmTaxProcFl.DenSoto, FKDef.genmTaxProcFl.DenMeisaiSoto
                        '外税は登録
                        Me.SetNumericLabelText(Me.lblGokeiKin, Me.m_BdTotal.KIN + Me.txtZeiSum.Value.Value)
                End Select
                Me.txtZeiSum.Modified = False
            End If

        Catch ex As System.OverflowException
            ' An overflow resets the tax to 0 and shows KIN alone. Focus is held only when e
            ' exists; a call from txtZeiSum_KeyDown passes Nothing and so cannot cancel.
            sMsg = "入力した外税計が大きすぎます。"
            Me.txtZeiSum.Value = New Decimal?(0D)
            Me.SetNumericLabelText(Me.lblGokeiKin, Me.m_BdTotal.KIN + Me.txtZeiSum.Value.Value)
            If e IsNot Nothing Then e.Cancel = True
        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            sMsg = ex.Message & vbCrLf & vbCrLf & _
                      sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If sMsg <> "" Then
                MessageBox.Show(sMsg, Me.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

#End Region

#Region "単位セル"

    Private Sub txtEditor_DropDownOpen(ByVal sender As Object, ByVal e As GrapeCity.Win.Editors.DropDownOpeningEventArgs) _
    Handles txtEditorStr_Cd.DropDownOpening, txtEditorNum.DropDownOpening, txtEditorStr_Nm.DropDownOpening
        ' The control's own drop-down is always cancelled and replaced by a synthetic F4 sent to
        ' the matching KeyDown handler, which is matched by control Name. The button therefore
        ' acts like pressing F4.
        e.Cancel = True

        Dim ke As New System.Windows.Forms.KeyEventArgs(Keys.F4)
        Select Case CType(sender, Control).Name
            Case CType(Me.txtEditorStr_Cd, Control).Name
                Call txtEditorStr_Cd_KeyDown(sender, ke)
            Case CType(Me.txtEditorStr_Nm, Control).Name
                Call txtEditorStr_Nm_KeyDown(sender, ke)
            Case CType(Me.txtEditorNum, Control).Name
                Call txtEditorNum_KeyDown(sender, ke)
        End Select
    End Sub

    Private Sub txtEditor_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
    txtEditorYmd.GotFocus, cboEditor_Denku.GotFocus, cboEditor_Tani.GotFocus, txtEditorStr_Nm.GotFocus, txtEditorStr_Cd.GotFocus, txtEditorNum.GotFocus, cboEditor_Hinsyu.GotFocus, btnEditor.GotFocus, cboEditor_HaitKbn.GotFocus, cboEditor_Kazei.GotFocus, cboEditor_HenkKbn.GotFocus, _
    cboEditor_Syukka.GotFocus, cboEditor_KanriNo.GotFocus

        ' An empty control name is passed with the current grid row and column for every editor
        ' that gains focus.
        Call ShowSetumei("", Me.m_curRow, Me.m_curCol)

        ' For a date editor holding a value, the two characters from index 4 are pre-selected so
        ' typing replaces them.
        If TypeOf sender Is Ctl_GcColorDate Then
            Dim ctl As Ctl_GcColorDate = DirectCast(sender, Ctl_GcColorDate)
            If Not IsNothing(ctl.Value) Then
                ctl.SelectionStart = 4
                ctl.SelectionLength = 2
            End If
        End If

    End Sub
#End Region

#End Region

#End Region

#End Region

End Class
