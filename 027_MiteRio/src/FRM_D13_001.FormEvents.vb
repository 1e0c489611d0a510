' Runs the screen's lifecycle and the handlers for its search-condition and grid-editor controls.
' Load reads master data, permissions and INI settings, then picks quick-edit or condition-entry
' mode from the launch parameters. FormClosing writes the same INI keys back (LetSokuden,
' WindowState, GamenLeft/Top/Width/Height, spdWidth), so the two must agree on key names and value
' formats. The editor handlers work on the grid row block that m_curRow points into, and send keys
' and drop-down requests on to the shared handlers (F4 lookups, FncItiranKeyDown).
Option Explicit On
Option Infer On

Imports System.ComponentModel
Imports LornefenCommonClass.ValueCollection
Imports FKCtl
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FKCom

Partial Public Class FRM_D13_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Each step returns a status code, and any failure leaves through Exit Sub inside the Try.
    ''' Finally still runs on those exits, so bOK stays False and the screen is switched to the
    ''' InitErr mode.
    ''' </summary>
    Private Sub FRM_D13_001_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim ret As Integer
        Dim errMsg As String = ""
        Dim spd_Value As String = ""
        Dim bOK As Boolean = False

        Try

            ' A negative result aborts loading; any errMsg the call fills in is shown by the
            ' Finally block.
            ret = FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, errMsg)
            If ret < 0 Then
                Exit Sub
            End If

            ret = SetShortcutsAll(errMsg)
            If ret <> 0 Then
                Exit Sub
            End If

            'スプレッドの列幅設定
            ret = Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "spdWidth", spd_Value)
            ' Restores widths from a comma list such as "80,120,abc,": column 0 gets 80 and column
            ' 1 gets 120. Column 2 keeps its designer width because "abc" is not numeric. The
            ' trailing empty item that FormClosing's trailing comma leaves is skipped the same
            ' way, and columns past the end of the list are untouched.
            If ret = 0 Then
                Dim Ws() As String = spd_Value.Split(","c)
                For i As Integer = 0 To spd1.ActiveSheet.ColumnCount - 1
                    If i <= Ws.Count - 1 Then
                        If IsNumeric(Ws(i)) Then
                            spd1.ActiveSheet.Columns(i).Width = CInt(Ws(i))
                        End If
                    End If
                Next

            End If

            ret = FK23Uri.Initialize(g_clsUri, Nothing, errMsg)   '随時情報を読み込む(即時修正の分も)
            If ret <> 0 Then
                Exit Sub
            End If
            ret = FK14_SetKazeiInfo(g_Kazei, errMsg)
            If ret <> 0 Then
                ' Code 15 from this call gets a fixed message in place of whatever the callee
                ' wrote.
                If ret = 15 Then
                    errMsg = "システムエラーです。" & vbCrLf & "（課税区分マスタのデータが空です。）"
                End If
                Exit Sub
            End If
            ret = FK07.FK07_SetDenkuLst("8", m_DenkuUriHen, Nothing, errMsg, 1, "C06.DENKU_CD = '810'", False)        '伝区セット
            If ret <> 0 Then
                If ret = 15 Then
                    errMsg = "システムエラーです。" & vbCrLf & "（伝区マスタのデータが不足しています。）"
                End If
                Exit Sub
            End If

            FK02.gusrFK02_SearchCondHin.Initialize()
            ' Only a result of 0 stores the item kind code. A positive result continues with
            ' g_sHinSyuCd_Zei unchanged, and only a negative one aborts.
            ret = FK02.FK02_Search_Hin(FK01.gunyZEI_CD, False, CType(Nothing, FK02.gtypFK02_SearchCondHin), FK02.FK02Siyokbn.SiyoAll)
            If ret = 0 Then
                g_sHinSyuCd_Zei = FK02.gusrFK02_Hin.HIN_SYU_CD
            ElseIf ret < 0 Then
                Exit Sub
            End If

            ret = FK04.FK04_SetCombo_Jigyou(True, errMsg, cboJigyou)
            If ret < 0 Then
                Exit Sub
            End If

            '■事業化が進んだら、画面クラスに移す
            For i As Integer = 1 To 3
                Dim sHinCd As String = ""
                ' Fills slots 1 to 3 of g_sAddLineHinCdDef from the NENRYO_HIN_1..3 settings,
                ' trimmed. Slot 0 is not set here.
                ret = FK01.FK01_GetUnyoInfoOne("D13", "", "NENRYO_HIN_" & i, sHinCd, errMsg, "", "", "")
                If ret < 0 Then
                    Exit Sub
                End If
                g_sAddLineHinCdDef(i) = sHinCd.Trim
            Next


            '共通
            Com05.Com05_PathBuild(FK01.gstrMyTmpDirNm, C_WRNLOG_FILENAME, m_sWrnLogFileFullPath)
            ' Clears the grid and reloads the display settings before the spread is set up.
            ' SpdInitialize and SpdInitialize2 then run in that order, and the first failure stops
            ' loading.
            spd1_Main.RowCount = 0
            g_Settei.Initialize()
            ReadUnyo_Settei()
            ChangeFromSettei_Hyoji()
            ChangeFromSettei_FontSize(g_Settei.FromFontSize)
            grpJoken.Visible = False
            grpDenpyo.Visible = False

            ret = SpdInitialize(errMsg)
            If ret <> 0 Then
                Exit Sub
            End If

            ret = SpdInitialize2(errMsg)
            If ret <> 0 Then
                Exit Sub
            End If

            'ウィンドウの位置設定
            ret = Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", spd_Value)
            If ret = 0 AndAlso IsNumeric(spd_Value) Then
                ' The stored number is the FormWindowState saved at close. 2 (Maximized)
                ' maximizes, and 1 (Minimized) is left to the default. 0 (Normal), like any other
                ' number, falls to Case Else and restores the saved position and size, each key
                ' only when it reads as numeric.
                Select Case CInt(spd_Value)
                    Case 1  '標準はデフォルト任せ
                    Case 2
                        Me.WindowState = FormWindowState.Maximized
                    Case Else
                        'エラー値の場合デフォルト任せ
                        ret = Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", spd_Value)
                        If ret = 0 AndAlso IsNumeric(spd_Value) Then Me.Left = CInt(spd_Value)
                        ret = Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", spd_Value)
                        If ret = 0 AndAlso IsNumeric(spd_Value) Then Me.Top = CInt(spd_Value)
                        ret = Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", spd_Value)
                        If ret = 0 AndAlso IsNumeric(spd_Value) Then Me.Width = CInt(spd_Value)
                        ret = Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", spd_Value)
                        If ret = 0 AndAlso IsNumeric(spd_Value) Then Me.Height = CInt(spd_Value)
                End Select
            Else
                ' With no usable WindowState entry the form is centered instead.
                Com09.COM09_LocateForm(Me, Com09.Com09_PosH.Center, Com09.Com09_PosV.Center)
            End If

            'ユーザー権限取得
            ret = FK01.FK01_GetKengen(C_JYUINP_PGID, FK01.gstrInpMan, m_nKyokaKbn_JyuInp, errMsg)
            If ret <> 0 Then
                Exit Sub
            End If
            ret = FK01.FK01_GetKengen(C_JYUDSP_PGID, FK01.gstrInpMan, m_nKyokaKbn_JyuDsp, errMsg)
            If ret <> 0 Then
                Exit Sub
            End If

            ret = FK01.FK01_GetKengen(C_SIRHENK_PGID, FK01.gstrInpMan, m_nKyokaKbn_SirHen, errMsg)
            If ret <> 0 Then
                Exit Sub
            End If

            chkSokudenHenk.Checked = False
            ret = Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "LetSokuden", spd_Value)
            If ret = 0 Then
                ' The check box starts off and is turned on only when the saved value converts to
                ' True.
                If CBool(spd_Value) Then
                    chkSokudenHenk.Checked = True   '前回値は生かす
                End If
            End If

            ' Quick-edit launch needs at least four parameters: param 1 numeric (the caller's
            ' window handle), param 2 the exact literal and param 3 numeric. Param 3 is passed to
            ' SubModeQuickEdit_2. Any other launch still keeps a numeric param 1 as the caller
            ' handle and opens condition entry.
            If FK01.gstrAddParam.Length >= 4 AndAlso IsNumeric(FK01.gstrAddParam(1)) AndAlso FK01.gstrAddParam(2) = "即時修正" AndAlso
                 IsNumeric(FK01.gstrAddParam(3)) Then
                m_Yobidasimoto_Handle = CInt(FK01.gstrAddParam(1))
                SubModeQuickEdit_2(CInt(FK01.gstrAddParam(3)))

            Else
                If UBound(FK01.gstrAddParam) >= 1 AndAlso IsNumeric(FK01.gstrAddParam(1)) Then
                    m_Yobidasimoto_Handle = CInt(FK01.gstrAddParam(1))
                End If
                ret = SubModeJokenInp(errMsg)
                If ret <> 0 Then
                    Exit Sub
                End If
            End If


            bOK = True

        Catch ex As Exception
            Dim msg As String = ex.Message
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ' Frame 0 of a new StackTrace is the current method, so the message carries the
            ' exception text, then this class name and method name.
            errMsg = msg & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            If bOK = False Then
                'エラーの場合は空画面にする。
                SubChangeMode(MyMode.InitErr)
            End If
            If errMsg <> "" Then
                ' The form is shown before the message box so the box has the form visible behind
                ' it.
                Me.Show()   'バックの画面も見えてれば、エラーメッセージがTOPに来るのはOKなんだけど、ほとんどない
                MessageBox.Show(errMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

    Private Sub FRM_D13_001_EnabledChanged(sender As Object, e As EventArgs) Handles Me.EnabledChanged

        ' Code that disables the form during long work gets the wait cursor and progress animation
        ' automatically, and both end when the form is enabled again.
        If Me.Enabled Then
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
        Else
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()
        End If

    End Sub

    Private Sub FRM_D13_001_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Shortcuts act only while the matching button is enabled. Focus moves to that button
        ' first, then the same routine as its click runs: F1 runs the search, Alt+A sets every row
        ' and Alt+C clears every row.
        Select Case e.KeyCode
            Case Keys.F1
                If btnSearch.Enabled Then
                    e.Handled = True
                    btnSearch.Focus()
                    SubModeResult()
                End If
            Case Keys.A
                If e.Alt And btnAllHenkyak.Enabled Then
                    e.Handled = True
                    btnAllHenkyak.Focus()
                    SetKonHenk_AllRow()
                End If
            Case Keys.C
                If e.Alt And btnAllClear.Enabled Then
                    e.Handled = True
                    btnAllClear.Focus()
                    ClearKonHenk_AllRow()
                End If
        End Select
    End Sub

    Private Sub FRM_D13_001_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Select Case m_Mode
            Case MyMode.Kekka
                ' Confirmation is asked only in result mode while btnF5 is enabled. Answering
                ' anything but Yes cancels the close and skips all saving below.
                If btnF5.Enabled Then
                    If MessageBox.Show("入力内容を破棄して、終了してもよろしいですか？",
                                       C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then
                        e.Cancel = True
                        Exit Sub
                    End If
                End If
        End Select
        ' Saving failures are swallowed so they can never block closing.
        Try
            FK01.FK01_WriteOpeLog("終了", "")

            FK03Uri.EndSansyo()

            '速販変更ON/OFF（前回設定を残す）
            Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "LetSokuden", CStr(chkSokudenHenk.Checked))

            'ウィンドウの位置
            Dim spd_Value As String
            ' WindowState is stored as its enum number, which Load's Select Case reads back.
            Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(CInt(Me.WindowState)))
            Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))
            Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
            Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
            Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))

            'スプレッドの列幅
            If m_saveSpdWidth Then
                ' Written as "w0,w1,...," with a trailing comma, in the order Load reads back.
                ' Widths are saved only when m_saveSpdWidth is set.
                spd_Value = ""
                Dim spd_Key As Integer
                For spd_Key = 0 To spd1.ActiveSheet.ColumnCount - 1
                    spd_Value = spd_Value & CStr(spd1.ActiveSheet.Columns(spd_Key).Width) & ","
                Next
                Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "spdWidth", spd_Value)
            End If

            '即時修正から呼ばれていたら、呼び出し元の画面を前面に出す。
            If m_Yobidasimoto_Handle <> 0 Then
                ' A nonzero m_Yobidasimoto_Handle comes from launch parameter 1 in Load; its
                ' window is brought to the front on close.
                Dim ptr As New IntPtr(m_Yobidasimoto_Handle)    '呼び出し元のハンドルを指定
                Dim dmy As String = ""
                FK01.FK01_FncToTopGamenEx(ptr, dmy)
            End If
        Catch ex As Exception
            'エラーは無視する。
        End Try

    End Sub


    Private Sub NrmCheckBox_EnabledChanged(sender As Object, e As EventArgs) Handles chkKakuteiHen.EnabledChanged, chkHenkZanOnly.EnabledChanged, chkSokudenHenk.EnabledChanged
        Dim chk = CType(sender, CheckBox)
        ' Disabled check boxes take the shared locked background color, and enabled ones go back
        ' to transparent.
        If chk.Enabled Then
            chk.BackColor = Color.Transparent
        Else
            chk.BackColor = CtlDef.lockedBackColor
        End If
        chk = Nothing
    End Sub

    'ドロップダウンは開かずに、F4キーと同じ処理を行う
    Private Sub NrmCtrl_DropDownOpening(sender As Object, e As GrapeCity.Win.Editors.DropDownOpeningEventArgs) Handles txtJyuNo.DropDownOpening
        ' The drop-down is cancelled and a synthetic F4 is sent to the control's KeyDown handler,
        ' so the drop-down button opens the same lookup as the key.
        e.Cancel = True
        Dim e2 As New KeyEventArgs(Keys.F4)
        If DirectCast(sender, Control).Name = txtJyuNo.Name Then
            txtJyuNo_KeyDown(sender, e2)

        End If
    End Sub

    Private Sub NrmCtl_GotFocus(sender As Object, e As EventArgs) Handles btnSearch.GotFocus _
        , chkSokudenHenk.GotFocus, chkKakuteiHen.GotFocus, chkHenkZanOnly.GotFocus _
        , btnAllHenkyak.GotFocus, btnAllClear.GotFocus, btnF5.GotFocus, btnF6.GotFocus, btnF7.GotFocus, btnF8.GotFocus, btnF9.GotFocus, btnF10.GotFocus, btnF11.GotFocus, btnF12.GotFocus _
        , txtStartYmd_To.GotFocus, txtStartYmd_Fr.GotFocus, txtHenTime.GotFocus, txtHenEndYmd.GotFocus _
        , txtHenkTanCd.GotFocus, txtTokskCd.GotFocus, txtGenbaCd.GotFocus _
        , txtHinCd.GotFocus, txtJyuNo.GotFocus _
        , cboJigyou.GotFocus _
        , spd2.GotFocus

        ' Passes the control name with -1, -1 for row and column; the grid editors pass the
        ' current cell instead.
        ShowSetumei(DirectCast(sender, Control).Name, -1, -1)
        If TypeOf (sender) Is Ctl_GcColorDate Then
            With DirectCast(sender, Ctl_GcColorDate)
                If IsNothing(.Value) = False Then
                    ' For date controls that hold a value, selects the two characters starting at
                    ' offset 4 so typing overwrites that part.
                    .SelectionStart = 4
                    .SelectionLength = 2
                End If
            End With
        End If
    End Sub

    Private Sub txtStartYmd_Fr_LostFocus(sender As Object, e As EventArgs) Handles txtStartYmd_Fr.LostFocus
        If txtStartYmd_Fr.Modified = True Then
            ' When an edited From date is non-empty and its text sorts after the To text, To is
            ' set equal to From so the range never ends up inverted.
            If txtStartYmd_Fr.Value IsNot Nothing AndAlso txtStartYmd_Fr.Text > txtStartYmd_To.Text Then
                txtStartYmd_To.Text = txtStartYmd_Fr.Text

            End If
        End If
        ' Modified is reset every time, so only a fresh edit triggers the check on the next
        ' LostFocus.
        txtStartYmd_Fr.Modified = False
    End Sub

#Region "入力条件"

    Private Sub txtJyuNo_KeyDown(sender As Object, e As KeyEventArgs) Handles txtJyuNo.KeyDown
        Dim outData As New List(Of FK03Jyu.gtypFK03Jyu)
        Select Case e.KeyCode
            Case Keys.Space, Keys.F4
                If txtJyuNo.ReadOnly = False Then
                    e.Handled = True
                    ' The lookup allows browsing only when the display permission passes both the
                    ' CanUse and CanSyokai checks.
                    Dim ret As Integer = FK03Jyu.ShowSansyo(Me, outData, FK03Jyu.genmFK03InitialCond_SyukkaFl.Any, False,
                                                            (FK01.FK01_Kengen_CanUse(m_nKyokaKbn_JyuDsp) And FK01.FK01_Kengen_CanSyokai(m_nKyokaKbn_JyuDsp)),
                                                            FK03Jyu.genmFK03JyuInitialCond_LogData.OutOfUse)
                    ' Brings this form back to the front after the lookup window, whatever the
                    ' result.
                    FK01.FK01_FncToTopGamen(Me.Handle, "")
                    If ret = 0 Then
                        ' Takes the first selected row. Clearing Modified stops Validating from
                        ' querying the same number again.
                        txtJyuNo.Text = outData(0).JYU_NO
                        txtJyuNo.Modified = False   '検証イベントを動かさない為
                    End If
                End If
        End Select


    End Sub
    Private Sub txtJyuNo_Validating(sender As Object, e As CancelEventArgs) Handles txtJyuNo.Validating

        Dim errMsg As String = ""

        ' An edited non-empty number is searched as an exact range (From = To) ordered newest date
        ' first, so row 0 is the latest match and its trimmed number replaces the text.
        If txtJyuNo.Modified Then
            Dim wL As New List(Of CLS_D06_Jyu.gtypJyuHd)
            If txtJyuNo.Text <> "" Then
                With g_clsJyu.m_Joken
                    .Initialize()
                    .JyuNo_Fr = txtJyuNo.Text
                    .JyuNo_To = txtJyuNo.Text
                    .OrderBy = "D06.DEN_YMD DESC, D06.JDATA_NO DESC"
                    Dim ret As Integer = g_clsJyu.GetDenpyoLst(wL, errMsg, True)
                    If ret = 0 Then
                        txtJyuNo.Text = wL(0).JYU_NO.Trim
                    Else
                        txtJyuNo.Text = ""
                        ' A failed search clears the field. The message is shown for any code
                        ' except 15, which clears silently, and e.Cancel is never set, so focus
                        ' always moves on.
                        If ret <> 15 Then
                            MessageBox.Show(errMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If
                    End If
                End With
            Else
                txtJyuNo.Text = ""
            End If
            txtJyuNo.Modified = False
        End If

    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        SubModeResult()
    End Sub

#End Region

    '詳細設定
    Private Sub btnSyosai_Click(sender As Object, e As EventArgs) Handles btnSyosai.Click
        Dim errMsg As String = ""
        Dim wForm As FRM_D13_003 = Nothing

        Try
            wForm = New FRM_D13_003
            ' Only an OK result writes the operation log; Finally disposes the dialog on every
            ' path, including this early exit.
            If wForm.ShowDialog(Me) <> DialogResult.OK Then
                Exit Sub
            End If
            FK01.FK01_WriteOpeLog("設定", "詳細設定の保存")

        Catch ex As Exception
            Dim msg As String = ex.Message
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            errMsg = msg & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            If errMsg <> "" Then
                MessageBox.Show(errMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If wForm IsNot Nothing Then
                wForm.Dispose()
                wForm = Nothing
            End If
        End Try
    End Sub

#Region "処理区分"

    Private Sub btnAllHenkyak_Click(sender As Object, e As EventArgs) Handles btnAllHenkyak.Click
        SetKonHenk_AllRow()
    End Sub
    Private Sub btnAllClear_Click(sender As Object, e As EventArgs) Handles btnAllClear.Click
        ClearKonHenk_AllRow()
    End Sub

#End Region

    Private Function SetStaticCombo(ByRef PO_ErrMsg As String) As Integer

        ' Returns -255 unless both items are added, then 0. Each display text is paired with its
        ' genmHosyoToFl value.
        SetStaticCombo = -255

        Try
            PO_ErrMsg = ""

            Dim w As Ctl_GcColorCombo
            w = cboEditor
            w.Items.Clear()
            w.AddList("返却日", FKDef.genmHosyoToFl.Henkyaku_Bi)
            w.AddList("終了日", FKDef.genmHosyoToFl.ShuRyo_Bi)

            SetStaticCombo = 0

        Catch ex As Exception
            Dim msg As String = ex.Message
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = msg & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        End Try
    End Function
    Private Sub cboEditor_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboEditor.KeyPress
        ' Only the full-width space is caught. It toggles the list open or closed and is swallowed
        ' so it is not typed.
        If CStr(e.KeyChar) = "　" Then
            e.Handled = True
            With DirectCast(sender, Ctl_GcColorCombo)
                .DroppedDown = Not .DroppedDown

            End With
        End If
    End Sub

    Private Sub btnEditorOffYmd_Click(sender As Object, e As EventArgs) Handles btnEditorOffYmd.Click
        Dim errMsg As String = ""

        Try
            Dim wOffNissu As Decimal
            Dim wSyukkaKikanFrom, wSijiBi As String
            Dim wCdAry As New List(Of String)

            '選択中の行のインデックス（出荷情報のインデックス）を求める
            Dim idx As Integer
            ' Rounds the current spread row down to the first row of its record block. With DanSuu
            ' = 2 and m_curRow = 5, the result is 5 - 5 Mod 2 = 4, and each field's Dan offset is
            ' added to that row.
            Dim dan_Top2 As Integer = m_curRow - m_curRow Mod m_SpdInfo.DanSuu
            ' A cell in the block holds the index into g_SyukkaData, which links the grid row to
            ' its shipment record.
            idx = SpdComm.GetCellValue_Integer(spd1_Main, dan_Top2 + m_SpdInfo.Fld(fldId.SyukkaLstIdx).Dan, m_SpdInfo.Fld(fldId.SyukkaLstIdx).Retu)

            Dim stSyukkaData As MDL_D13_001.gtypSyukkaData = g_SyukkaData(idx)

            wSyukkaKikanFrom = stSyukkaData.KIKAN_FROM
            wSijiBi = SpdComm.GetCellValue_Date(spd1_Main, dan_Top2 + m_SpdInfo.Fld(fldId.KON_END_YMD).Dan, m_SpdInfo.Fld(fldId.KON_END_YMD).Retu)
            Dim wSyukkaCodeSyu As String = SpdComm.GetCellValue_String(spd1_Main, dan_Top2 + m_SpdInfo.Fld(fldId.OFF_YMD_KONKAI).Dan, m_SpdInfo.Fld(fldId.OFF_YMD_KONKAI).Retu)
            ' The space-separated code list in the cell is split and sorted before being handed to
            ' the lookup, which edits the list in place.
            wCdAry = Com06.Com06_StrToList(wSyukkaCodeSyu, " ")
            wCdAry.Sort()

            Dim wOutNissu As Decimal
            If FK21.ShowSansyo(Me, stSyukkaData.HIN_SYU_BNR, wSyukkaKikanFrom, wSijiBi, wCdAry, wOutNissu) = 0 Then
                Dim sCodeSyu As String = Com06.Com06_ListToStr(wCdAry, " ")
                ' The cell is rewritten only when the rejoined list differs from its current text.
                If wSyukkaCodeSyu <> sCodeSyu Then
                    SpdComm.SetCellValue_String(spd1_Main, dan_Top2 + m_SpdInfo.Fld(fldId.OFF_YMD_KONKAI).Dan, m_SpdInfo.Fld(fldId.OFF_YMD_KONKAI).Retu, sCodeSyu, True)

                    ' An empty list shows "0日" on both the editor button and the row's button
                    ' cell. Otherwise FK21.Get_OffNissu counts days from the record's KIKAN_FROM
                    ' to the row's KON_END_YMD date, and that count is shown in both places.
                    If sCodeSyu.Trim = "" Then
                        btnEditorOffYmd.Text = "0日"
                        SpdComm.SetCellValue_String(spd1_Main, dan_Top2 + m_SpdInfo.Fld(fldId.OFF_YMD_Btn).Dan, m_SpdInfo.Fld(fldId.OFF_YMD_Btn).Retu, "0日", False)
                    Else
                        wOffNissu = FK21.Get_OffNissu(sCodeSyu, stSyukkaData.KIKAN_FROM, wSijiBi)
                        btnEditorOffYmd.Text = CStr(wOffNissu) & "日"
                        SpdComm.SetCellValue_String(spd1_Main, dan_Top2 + m_SpdInfo.Fld(fldId.OFF_YMD_Btn).Dan, m_SpdInfo.Fld(fldId.OFF_YMD_Btn).Retu, CStr(wOffNissu) & "日", False)
                    End If
                End If
            End If

        Catch ex As Exception
            Dim msg As String = ex.Message
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            errMsg = msg & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name

        Finally
            If errMsg <> "" Then
                MessageBox.Show(errMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

#Region "エディタの項目"

    Private Sub txtEditor_DropDownOpen(sender As Object, e As GrapeCity.Win.Editors.DropDownOpeningEventArgs) Handles txtEditorNum.DropDownOpening, txtEditorStr_Nm.DropDownOpening, txtEditorStr_Cd.DropDownOpening
        ' Cancels the drop-down and sends a synthetic F4 to the editor's own KeyDown handler, so
        ' the button behaves like the key.
        e.Cancel = True
        Dim e2 As New KeyEventArgs(Keys.F4)
        Select Case DirectCast(sender, Control).Name
            Case txtEditorStr_Cd.Name
                txtEditorStr_Cd_KeyDown(sender, e2)
            Case txtEditorNum.Name
                txtEditorNum_KeyDown(sender, e2)
            Case txtEditorStr_Nm.Name
                txtEditorStr_Nm_KeyDown(sender, e2)
        End Select
    End Sub
    Private Sub txtEditor_GotFocus(sender As Object, e As EventArgs) Handles txtEditorYmd.GotFocus, txtEditorTime.GotFocus, cboEditor_KanriNo.GotFocus, txtEditorNum.GotFocus, txtEditorStr_Cd.GotFocus, txtEditorStr_Nm.GotFocus, cboEditor.GotFocus, btnEditorOffYmd.GotFocus

        ' Passes an empty name with the current grid cell, so the help text follows the cell being
        ' edited rather than the control.
        ShowSetumei("", m_curRow, m_curCol)
        If TypeOf (sender) Is Ctl_GcColorDate Then
            With DirectCast(sender, Ctl_GcColorDate)
                If IsNothing(.Value) = False Then
                    .SelectionStart = 4
                    .SelectionLength = 2
                End If
            End With
        End If
    End Sub
    Private Sub txtEditor_KeyDown(sender As Object, e As KeyEventArgs) Handles txtEditorYmd.KeyDown, txtEditorTime.KeyDown, cboEditor_KanriNo.KeyDown, txtEditorStr_Nm.KeyDown, cboEditor.KeyDown, btnEditorOffYmd.KeyDown

        ' Keys go to the grid's key routine only while the control's drop-down is closed and no
        ' earlier handler has taken the key, so navigation keys stay with an open list.
        If CtlDef.GetCustomControlIsDroppedDown(sender) = False AndAlso e.Handled = False Then
            FncItiranKeyDown(sender, e)
        End If
    End Sub

#End Region

End Class
