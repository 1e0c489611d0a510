Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

#Region "定数・変数"
    ''' <summary>メモボタンの背景色（メモ有／無）</summary>
    Private ReadOnly btnColorMemoOn As Color = Color.Yellow
    ''' <summary>
    ''' Sumi is the system control colour, so a button with no memo looks like an ordinary button.
    ''' SetHdControls picks one of the two colours by whether the trimmed memo is empty.
    ''' </summary>
    Private ReadOnly btnColorMemoOff As Color = SystemColors.Control
#End Region

#Region "モード変更（明細入力）"
    ''' <summary>
    ''' 新規：得意先指定後に伝票の入力へ移る
    ''' </summary>
    Private Sub SubModeAdd_2()
        ' strErrMsg and objFocus are filled by the checks and handed to FocusAfterModeChange in
        ' Finally, so every exit path still sets focus and shows any message.
        Dim strErrMsg As String = ""
        Dim objFocus As Control = Nothing

        Try
            ' A non-zero result leaves the form in its current mode. Any focus target or message
            ' set by the check is used in Finally.
            If ErrCheck_Add_1(objFocus, strErrMsg) <> 0 Then Exit Try

            HensuuClear_On_DataInput()
            ' m_UriOld is reset because a new slip has no stored version.
            m_UriOld.Initialize()

            '次の伝票No（入力採番以外）
            If m_Saiban.SAIBANHOU <> FKDef.genmSaibanHou.Nyuryoku Then
                With m_Saiban
                    ' This block runs for every numbering method except input numbering, where the
                    ' user types the number. On success the box shows DEN_NO + 1, so a DEN_NO of
                    ' 1200 shows 1201. A non-zero result exits with strErrMsg.
                    If FK01_GetSaiban(False, "5", m_KjnDate.DefaultDenYmd, .SAIBANHOU, .DATA_NO, .DEN_NO, strErrMsg, .MIN_NO, .MAX_NO) <> 0 Then Exit Try
                    txtDenNo.Text = CStr(.DEN_NO + 1)
                    ' Modified is cleared so the number set here does not count as a user edit.
                    txtDenNo.Modified = False
                End With
            End If

            'ヘッダの初期値
            With m_UriNew
                .DEN_YMD = m_KjnDate.DefaultDenYmd
                .HAIT_YMD = m_KjnDate.DefaultDenYmd
                ' The staff code is the customer's sales staff code when gunyINP_TAN_KBN is 1 and
                ' that code is not blank. Otherwise it is gstrInpMan.
                .TAN_CD = If(gunyINP_TAN_KBN = 1 AndAlso m_Toksk.EIG_TNT_CD.Trim <> "", m_Toksk.EIG_TNT_CD.Trim, gstrInpMan)
                .GOTANTOU = m_Toksk.GOTANTOU
                ' Sumi makes SetHdControls show chkKeijoFl checked.
                .KEIJO_FL = FKDef.genmKeijoFl.Sumi
                ' The site code and names are carried over from the text boxes filled during the
                ' key step.
                .GENBA_CD = txtGenbaCd.Text
                .GENBA_NM1 = txtGenbaNm1.Text
                .GENBA_NM2 = txtGenbaNm2.Text
            End With
            ' SetHdControls writes txtSimeYmd from the header and clears Modified.
            ' CalcSimeYmdToControl must come after it so the date computed from the slip date
            ' overwrites that value.
            SetHdControls(m_UriNew)
            CalcSimeYmdToControl()

            '明細（空行1行）
            SpdAddNewRow(0)
            ' The blank input row from SpdAddNewRow(0) is numbered, then the totals are refreshed
            ' with -1.
            SpdReNumber()
            RefreshTotal(-1)
            Hyoji_ZeiSum(True)

            ' The mode switch comes after the data is in place, because SubChangeMode reads the
            ' slip and permission state to set the panels and keys.
            SubChangeMode(MyMode.Add_2)
            objFocus = txtDenYmd

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names the class and
            ' procedure that caught the exception.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            ' Finally runs after Exit Try too, so a failed check still shows its message. A
            ' Nothing objFocus moves no focus.
            FocusAfterModeChange(objFocus, strErrMsg)
        End Try
    End Sub

    ''' <summary>
    ''' 修正・削除：m_Target の伝票を読んで表示する
    ''' </summary>
    ''' <param name="PI_Mode">Edit_2 / Delete_2</param>
    ''' <param name="PI_GenkaOnly">原価のみ変更</param>
    ''' <param name="PI_IsQuickEdit">データNoで直接開く（起動引数・複写元）</param>
    Private Sub SubModeEdit_2(ByVal PI_Mode As MyMode, Optional ByVal PI_GenkaOnly As Boolean = False, Optional ByVal PI_IsQuickEdit As Boolean = False)
        Dim strErrMsg As String = ""
        Dim objFocus As Control = Nothing
        ' The earlier mode is kept so each failure path can put it back.
        Dim typOldMode As MyMode = m_Mode

        Try
            HensuuClear_On_DataInput()
            ' The flag is set before the mode change because SubChangeMode and
            ' SpdSetCellState_OneLine_All_UnEnabled read it.
            m_bGenkaOnlyEdit = PI_GenkaOnly

            'ErrCheck_Edit_1 は m_Mode で修正／削除を見分ける
            m_Mode = PI_Mode
            ' m_Mode was changed only so the check could tell edit from delete. A non-zero result
            ' puts the earlier mode back.
            If ErrCheck_Edit_1(objFocus, strErrMsg, PI_IsQuickEdit) <> 0 Then
                m_Mode = typOldMode
                Exit Try
            End If

            '原価のみ変更は請求確定後でも登録できる（明細の原価だけ入力可）
            If PI_GenkaOnly Then m_GamenKyoka.DbKousin = m_Kengen.Edit
            '削除は表示のみ
            If PI_Mode = MyMode.Delete_2 Then
                ' Delete mode turns off value editing and every row operation. ChangeMenuEnabled
                ' then disables the row menus, and SpdSetCellState_OneLine_All_UnEnabled locks
                ' every field of a row.
                With m_GamenKyoka
                    .EditValue = False
                    .RowAdd = False
                    .RowDel = False
                    .RowMov = False
                End With
            End If

            ' m_UriNew is displayed here, so it must already hold the target slip when
            ' ErrCheck_Edit_1 returns 0.
            SetHdControls(m_UriNew)
            ' A failure to fill the spread restores the earlier mode, the same way a failed check
            ' does.
            If SetSpdFromList(m_UriNew.Bd, strErrMsg) <> 0 Then
                m_Mode = typOldMode
                Exit Try
            End If
            Hyoji_ZeiSum(False)
            RefreshTotal(-1)

            ' SubChangeMode runs after the data is shown because it reads m_UriOld (DEN_NO,
            ' HENK_YMD and the flags) for the labels, the panel locks and F10.
            SubChangeMode(PI_Mode)
            ' Clearing Modified after loading means only later user input counts as a change.
            InitChildCtrlModified(New Control() {pnlHd, pnlBd_Total})
            ' SubChangeMode has just hidden this button, so this line must come after it. The
            ' button is shown only in Edit_2 when value editing is off, this is not already a
            ' cost-only edit, and the user has edit permission.
            btnGenkaOnly.Visible = (PI_Mode = MyMode.Edit_2 AndAlso Not m_GamenKyoka.EditValue AndAlso Not PI_GenkaOnly AndAlso m_Kengen.Edit)
            btnGenkaOnly.Enabled = btnGenkaOnly.Visible
            ' Delete mode puts focus on btnF5, because the fields are view-only. Other modes start
            ' at the slip date.
            objFocus = If(PI_Mode = MyMode.Delete_2, CType(btnF5, Control), txtDenYmd)

        Catch ex As Exception
            ' An exception also restores the earlier mode.
            m_Mode = typOldMode
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            FocusAfterModeChange(objFocus, strErrMsg)
        End Try
    End Sub

    ''' <summary>
    ''' データNoを指定して修正・削除を開く（起動引数、複写元の削除）
    ''' </summary>
    Private Sub SubModeQuickEdit_2(ByVal PI_DataNo As Integer, ByVal PI_Mode As MyMode)
        m_Target.Initialize()
        ' Only the data number is set. True passes PI_IsQuickEdit to ErrCheck_Edit_1, and
        ' cost-only edit stays off.
        m_Target.DATA_NO = PI_DataNo
        SubModeEdit_2(PI_Mode, False, True)
    End Sub

    ''' <summary>
    ''' 伝票複写：m_UriOld を g_CopySetting.New_TOKSK_CD の新規伝票にする（レンタル系・消費税行は除く）
    ''' </summary>
    Private Sub SubModeCopyAdd_2()
        Dim strErrMsg As String = ""
        Dim objFocus As Control = Nothing
        ' The source slip is cloned before m_UriOld is reset below, because typSrc is then the
        ' only copy left to build the new slip from.
        Dim typSrc As CLS_D11_Uri.gtypUriHd = m_UriOld.Clone

        Try
            '複写先得意先
            txtTokskCd.Text = g_CopySetting.New_TOKSK_CD
            txtTokskCd.Modified = False
            txtDenNo.Text = ""
            m_Target.Initialize()
            If ErrCheck_Add_1(objFocus, strErrMsg) <> 0 Then Exit Try

            HensuuClear_On_DataInput()
            m_UriOld.Initialize()
            m_bCopyAddExMode = True

            With m_Saiban
                ' Unlike SubModeAdd_2, numbering is read for every method. Under input numbering
                ' the number box stays blank for the user.
                If FK01_GetSaiban(False, "5", m_KjnDate.DefaultDenYmd, .SAIBANHOU, .DATA_NO, .DEN_NO, strErrMsg, .MIN_NO, .MAX_NO) <> 0 Then Exit Try
                txtDenNo.Text = If(.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku, "", CStr(.DEN_NO + 1))
                txtDenNo.Modified = False
            End With

            ' The new slip starts as the clone, then the data numbers, order number and counter
            ' are cleared. The customer and billing fields are set from the copy target.
            m_UriNew = typSrc
            With m_UriNew
                .DATA_NO = 0
                .JDATA_NO = 0
                .JYU_NO = ""
                .CNTER = -1
                .TOKSK_CD = m_Toksk.CD
                .TOKSK_NM1 = g_CopySetting.New_TOKSK_NM1
                .TOKSK_NM2 = g_CopySetting.New_TOKSK_NM2
                .SEQSK_CD = m_Seqsk.CD
                ' These two flags come from m_Target after ErrCheck_Add_1, not from the source
                ' slip.
                .TAX_PROC_FL = m_Target.TAX_PROC_FL
                .GENKAKE_FL = m_Target.GENKAKE_FL
                .HENK_YMD = ""
                .KEIZOKU_FL = FKDef.genmKeizokuFl.Tandoku
                .Bd = New List(Of CLS_D11_Uri.gtypUriBd)
                For Each typBd As CLS_D11_Uri.gtypUriBd In typSrc.Bd
                    If gunyTAX_LAST_LINE_NO > 0 AndAlso typBd.LINE_NO >= gunyTAX_LAST_LINE_NO Then Continue For
                    ' Lines with denku 510 or 520 and HIN_SYU_BNR 101 or more are left out. For
                    ' example, 510 with 100 is kept and 520 with 101 is dropped.
                    If (typBd.DENKU_CD = "510" OrElse typBd.DENKU_CD = "520") AndAlso typBd.HIN_SYU_BNR >= 101 Then Continue For
                    ' Links to the source's own line, order and shipment are zeroed, and each line
                    ' is marked Add so saving treats it as new.
                    typBd.MEI_SEQ = 0
                    typBd.JDATA_NO = 0
                    typBd.JYU_NO = ""
                    typBd.JMEI_SEQ = 0
                    typBd.SYUKKA_DATA_NO = 0
                    typBd.KousinSiji = CLS_D11_Uri.enmKouSiji.Add
                    .Bd.Add(typBd)
                Next
            End With
            ' The names shown come from g_CopySetting, through m_UriNew.
            txtTokskNm1.Text = m_UriNew.TOKSK_NM1
            txtTokskNm2.Text = m_UriNew.TOKSK_NM2

            SetHdControls(m_UriNew)
            CalcSimeYmdToControl()
            ' Header first, then the closing date from the slip date, then the spread. If the
            ' spread fails, the form is not switched to Add_2.
            If SetSpdFromList(m_UriNew.Bd, strErrMsg) <> 0 Then Exit Try
            Hyoji_ZeiSum(True)
            RefreshTotal(-1)

            ' A copy always ends in Add_2, so it is saved as a new slip.
            SubChangeMode(MyMode.Add_2)
            objFocus = txtDenYmd

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            FocusAfterModeChange(objFocus, strErrMsg)
        End Try
    End Sub

    ''' <summary>
    ''' ヘッダの入力項目に伝票の内容を表示する
    ''' </summary>
    Private Sub SetHdControls(ByRef PI_Hd As CLS_D11_Uri.gtypUriHd)
        With PI_Hd
            txtDenYmd.Text = .DEN_YMD
            txtSimeYmd.Text = Com06.Com06_99toDD(.SIME_YMD)
            txtHaitYmd.Text = .HAIT_YMD
            txtHaitTime.Text = .HAIT_TIME
            txtGenbaCd.Text = .GENBA_CD
            txtGenbaNm1.Text = .GENBA_NM1
            txtGenbaNm2.Text = .GENBA_NM2
            txtGotantou.Text = .GOTANTOU
            txtTelNo.Text = .TELNO
            txtTokskTno.Text = .TOKSK_TNO
            txtKenmei.Text = .KENMEI
            txtTekiCd.Text = .TEKI_CD
            txtTekiNm.Text = .TEKI_NM
            chkKeijoFl.Checked = (.KEIJO_FL = FKDef.genmKeijoFl.Sumi)
            ' The memo is kept in m_Target.MEMO rather than in a control. The button and label
            ' below read it from there.
            m_Target.MEMO = .MEMO
            '担当者（名称・事業所も表示）
            txtTanCd.Text = .TAN_CD
            ' Modified is forced True and the Validating handler is called directly, so the code
            ' set here goes through the same handling as a typed code.
            txtTanCd.Modified = True
            txtTanCd_Validating(txtTanCd, Nothing)
        End With
        ' A blank or all-space memo counts as none. The label shows it on one line with each CR
        ' and LF turned into a space, so a CRLF becomes two spaces.
        btnMemo.Text = If(m_Target.MEMO.Trim = "", "メモ 無", "メモ 有")
        btnMemo.BackColor = If(m_Target.MEMO.Trim = "", btnColorMemoOff, btnColorMemoOn)
        lblMemo.Text = m_Target.MEMO.Trim.Replace(vbCr, " ").Replace(vbLf, " ")
        ' Modified is cleared last, after the Validating call, so loading a slip does not mark the
        ' header as changed.
        InitChildCtrlModified(New Control() {pnlHd})
    End Sub

    ''' <summary>売上日と締切形式から請求締日を求めて表示する</summary>
    Private Sub CalcSimeYmdToControl()
        Dim strSime As String = ""
        ' The date is computed only when a slip date is present and FK01_CalcSimeYmd returns 0.
        ' Otherwise txtSimeYmd keeps its text. The closing type is the Tag of the selected
        ' cboSimeType item.
        If txtDenYmd.Text.Trim <> "" AndAlso FK01_CalcSimeYmd(txtDenYmd.Text, CType(cboSimeType.SelectedItem.Tag, FKDef.genmSimeType),
                                                              m_SimeYmdChkArgs.SIME_YMD, m_SimeYmdChkArgs.KET_MD, strSime) = 0 Then
            txtSimeYmd.Text = strSime
            txtSimeYmd.Modified = False
        End If
    End Sub

    ''' <summary>モード変更後のフォーカス移動とメッセージ表示</summary>
    Private Sub FocusAfterModeChange(ByVal PI_Focus As Control, ByVal PI_ErrMsg As String)
        Try
            ' Focus goes only to an enabled control. An exception from Focus is swallowed so the
            ' message below still shows.
            If PI_Focus IsNot Nothing AndAlso PI_Focus.Enabled Then PI_Focus.Focus()
        Catch ex As Exception
        End Try
        If PI_ErrMsg <> "" Then
            MessageBox.Show(PI_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub
#End Region

#Region "画面の初期設定"
    ''' <summary>
    ''' ヘッダの縮小：表示設定で項目がすべて隠れた行を詰める
    ''' </summary>
    Private Function ShrinkHeaderPanel(ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        Try
            ' The full height is stored on the first call only. Later calls shrink from that
            ' stored value, so repeated calls never shrink twice, and SubChangeMode restores it in
            ' the key step.
            If m_grpHdHeight = 0 Then m_grpHdHeight = grpHd.Height
            With g_Settei
                ' A line stays visible when either of its two display items is on.
                pnlHdLine_4.Visible = .Hyoji_ItemValue(2) OrElse .Hyoji_ItemValue(3)     '件名・得意先TNo
                pnlHdLine_5.Visible = .Hyoji_ItemValue(4) OrElse .Hyoji_ItemValue(5)     '摘要・メモ
            End With
            grpHd.Height = m_grpHdHeight - If(pnlHdLine_4.Visible, 0, pnlHdLine_4.Height) - If(pnlHdLine_5.Visible, 0, pnlHdLine_5.Height)
            Return 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
            Return -255
        End Try
    End Function

    ''' <summary>
    ''' 明細スプレッドの初期化：伝区の一覧と新規行の伝区（売上 510）、列数を項目情報に合わせ、隠し項目の列を隠す
    ''' </summary>
    Private Function SpdInitialize(ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        Try
            If FK07.FK07_SetDenkuLst("5", m_Denku, cboEditor_Denku, PO_ErrMsg, FKDef.genmSiyoKbn.SiyoOn, "", False) <> 0 Then Return -255
            ' The index of denku 510 is kept so new rows start with it.
            m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(m_Denku, "510", 0)
            With spd1_Main
                ' Rows are cleared, then the column count is set. Columns from ColCnt_Dsp onward
                ' are hidden, so with 20 and 25, columns 20 to 24 are hidden.
                .RowCount = 0
                .ColumnCount = m_SpdInfo.ColCnt_All
                For intCol As Integer = m_SpdInfo.ColCnt_Dsp To .ColumnCount - 1
                    .Columns(intCol).Visible = False
                Next
            End With
            ' The list is emptied along with the rows, because each row's hidden cell holds an
            ' index into it, as SpdResetGenTnk_AllLine reads.
            m_SpdHideFldLst.Clear()
            Return 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
            Return -255
        End Try
    End Function

    ''' <summary>
    ''' 伝票機能による表示：倉庫を使わない運用では倉庫の見出しを隠す
    ''' </summary>
    Private Function DispSetting_By_DenpyoKinou(ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        With m_SpdInfo.Fld(fldId.SOUKO_RM)
            ' A Transparent fore colour hides the warehouse header text while the column stays in
            ' place.
            spd1_Main.ColumnHeader.Cells(.Dan, .Retu).ForeColor = If(gunyUSE_SOUKO = genmKyokaKbn.Ari, Color.Black, Color.Transparent)
        End With
        Return 0
    End Function

    ''' <summary>
    ''' 項目のスキップ設定：運用設定（D11・9999）の「Skip_項目名」が "1" の明細項目はカーソル移動で止めない
    ''' </summary>
    Private Function SkipSetting_By_C11_KOUMOKU(ByRef PO_ErrMsg As String) As Integer
        Dim lstUnyo As New List(Of gtypUnyoInfo)
        ' Only a negative result is an error.
        If FK01_GetUnyoInfo("D11", "9999", "", lstUnyo, PO_ErrMsg) < 0 Then Return -255
        For Each typUnyo As gtypUnyoInfo In lstUnyo
            For intFld As Integer = 0 To fldId.Count_Dsp - 1
                ' Each key is compared with Skip_ plus every displayed field name. "1" sets IsSkip
                ' True and any other value sets it False. Fields with no key keep their IsSkip.
                If typUnyo.UNYO_KEY = "Skip_" & m_SpdInfo.Fld(intFld).Nm Then
                    m_SpdInfo.Fld(intFld).IsSkip = (typUnyo.UNYO_VAL = "1")
                End If
            Next
        Next
        Return 0
    End Function
#End Region

#Region "在庫・税・原価"
    ''' <summary>
    ''' 現在庫：倉庫品の基準日までの数量からこの伝票の明細数量を引いたもの、と商品の最低・最大在庫
    ''' </summary>
    ''' <returns>0:正常 15:商品なし -255:エラー</returns>
    Private Function CalcGenZaiko(ByVal PI_SoukoCd As String, ByVal PI_HinCd As String, ByVal PI_Ymd As String,
                                  ByRef PO_GenZaiko As typGenZaiko, ByRef PO_ErrMsg As String) As Integer
        Dim ds As DataSet = Nothing
        PO_ErrMsg = ""
        ' It is initialized first so every early return hands back the initialized value.
        PO_GenZaiko.Initialize()
        Try
            ' One query returns the item's minimum and maximum stock, with NULL as 0. A subquery
            ' sums the warehouse quantities up to PI_Ymd, leaving out this slip's rows (class '5'
            ' and this data number) so they are not counted again with the in-memory lines below.
            Select Case gcnnMain.ExecuteAdapter(
                "SELECT ISNULL(SAITEI_ZAI, 0) AS SAITEI_ZAI, ISNULL(SAIDAI_ZAI, 0) AS SAIDAI_ZAI, " &
                "(SELECT ISNULL(SUM(SUR), 0) FROM R31_SOUKO_HIN WHERE KAISYA_CD = @KAISYA_CD AND SOUKO_CD = @SOUKO_CD " &
                "AND HIN_CD = @HIN_CD AND INOUT_YMD <= @YMD AND NOT (DEN_BNR_CD = '5' AND DATA_NO = @DATA_NO)) AS JITU_SUR " &
                "FROM M52_HIN WHERE KAISYA_CD = @KAISYA_CD AND HIN_CD = @HIN_CD", ds, "",
                New SqlClient.SqlParameter("@KAISYA_CD", gstrKaiCd), New SqlClient.SqlParameter("@SOUKO_CD", PI_SoukoCd),
                New SqlClient.SqlParameter("@HIN_CD", PI_HinCd), New SqlClient.SqlParameter("@YMD", PI_Ymd),
                New SqlClient.SqlParameter("@DATA_NO", m_UriNew.DATA_NO))
                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.Inv
                    Return 15
                Case Else
                    PO_ErrMsg = "在庫数量の読み込みに失敗しました。"
                    Return -255
            End Select
            ' Only row 0 is read. The Ok case is where the item row was found.
            With ds.Tables(0).Rows(0)
                PO_GenZaiko.SaiteiZai = CDec(.Item("SAITEI_ZAI"))
                PO_GenZaiko.SaidaiZai = CDec(.Item("SAIDAI_ZAI"))
                PO_GenZaiko.JituSur = CDec(.Item("JITU_SUR"))
            End With
            '売上で出庫する数量（同じ倉庫・商品の明細）
            For Each typBd As CLS_D11_Uri.gtypUriBd In m_UriNew.Bd
                If Not typBd.DelChk AndAlso typBd.SOUKO_CD = PI_SoukoCd AndAlso typBd.HIN_CD = PI_HinCd Then
                    PO_GenZaiko.JituSur -= typBd.SUR
                End If
            Next
            Return 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
            Return -255
        End Try
    End Function

    ''' <summary>
    ''' 読み込んだ明細から消費税行を外し、税率別合計の一括税に移す
    ''' </summary>
    Private Function PullOutTaxInfoFromBdList(ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        ' The saved tax lines are cleared even when the feature is off.
        m_TaxLineOldData.Clear()
        If gunyTAX_LAST_LINE_NO <= 0 Then Return 0
        For intIdx As Integer = m_UriNew.Bd.Count - 1 To 0 Step -1
            If m_UriNew.Bd(intIdx).LINE_NO >= gunyTAX_LAST_LINE_NO Then
                m_TaxLineOldData.Insert(0, m_UriNew.Bd(intIdx))
                m_UriNew.Bd.RemoveAt(intIdx)
            End If
        Next
        Return 0
    End Function

    ''' <summary>
    ''' 原価基準日の変更：倉庫移動平均の商品の原単価を取り直す
    ''' </summary>
    Private Function SpdResetGenTnk_AllLine(ByVal PI_GenkaKjnYmd As String) As Integer
        Dim strErrMsg As String = ""
        Dim decTnk As Decimal
        ' Without warehouse use, no prices are touched.
        If gunyUSE_SOUKO <> genmKyokaKbn.Ari Then Return 0
        ' Each detail line spans DanSuu spread rows, so intRow steps to each line's first row and
        ' fields are found at intRow + Dan. With DanSuu 2, the rows are 0, 2, 4 and so on.
        For intRow As Integer = 0 To spd1_Main.RowCount - 1 Step m_SpdInfo.DanSuu
            ' The hidden cell holds this line's index into m_SpdHideFldLst.
            Dim intIdx As Integer = SpdComm.GetCellValue_Integer(spd1_Main, intRow + m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Dan, m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Retu)
            Dim typHide As typSpdHideFld = m_SpdHideFldLst(intIdx)
            Dim strHinCd As String = SpdComm.GetCellValue_String(spd1_Main, intRow + m_SpdInfo.Fld(fldId.HIN_CD).Dan, m_SpdInfo.Fld(fldId.HIN_CD).Retu)
            If typHide.Hin_GENKA_HOU <> FKDef.genmGenkaHou.SoukoMovingAvg OrElse strHinCd = "" Then Continue For
            ' Only -255 counts as a failure. It shows the message and stops the loop, leaving the
            ' earlier lines already updated.
            If FK11.FK11_CalcSoukoAvgTnk(m_UriOld.DATA_NO, typHide.SOUKO_CD, strHinCd, m_Target.TAX_PROC_FL, PI_GenkaKjnYmd, decTnk, strErrMsg) = -255 Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return -255
            End If
            ' Only a changed price writes back to the list, sets the cost cell and reruns
            ' SpdInput_On_GenTanka for that line.
            If decTnk <> typHide.GenTnk_SoukoAvg Then
                typHide.GenTnk_SoukoAvg = decTnk
                m_SpdHideFldLst(intIdx) = typHide
                SpdComm.SetCellValue_Decimal(spd1_Main, intRow + m_SpdInfo.Fld(fldId.GENTANKA).Dan, m_SpdInfo.Fld(fldId.GENTANKA).Retu, decTnk)
                SpdInput_On_GenTanka(intRow, False)
            End If
        Next
        Return 0
    End Function
#End Region

#Region "明細のセル状態"
    ''' <summary>
    ''' 削除表示・編集不可の伝票は行の全項目をロックする
    ''' </summary>
    ''' <returns>0:ロックしない 1:全項目ロック -255:エラー</returns>
    Private Function SpdSetCellState_OneLine_All_UnEnabled(ByVal PI_FirstRow As Integer, ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        ' Outside Delete_2, nothing is locked when value editing or cost-only edit is allowed.
        ' Edit_2 with both off locks every field.
        If m_Mode <> MyMode.Delete_2 AndAlso (m_GamenKyoka.EditValue OrElse m_bGenkaOnlyEdit) Then Return 0
        Try
            For intFld As Integer = 0 To fldId.Count_Dsp - 1
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(intFld).Dan, m_SpdInfo.Fld(intFld).Retu, False)
            Next
            ' A return of 1 tells the caller the line is fully locked.
            Return 1
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
            Return -255
        End Try
    End Function

    ''' <summary>
    ''' 会社決算で作られた行：備考とチェックマークのみ入力可
    ''' </summary>
    Private Function SpdSetCellState_OneLine_KaisyaKessan(ByVal PI_FirstRow As Integer, ByVal PI_tSpdHideFld As typSpdHideFld, ByRef PO_sErrMsg As String) As Integer
        PO_sErrMsg = ""
        ' Every displayed field is set, so only BIKOU and CHECK_MK end up editable.
        For intFld As Integer = 0 To fldId.Count_Dsp - 1
            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(intFld).Dan, m_SpdInfo.Fld(intFld).Retu,
                                          intFld = fldId.BIKOU OrElse intFld = fldId.CHECK_MK)
        Next
        Return 0
    End Function

    ''' <summary>
    ''' 行メニュー（挿入・上へ・下へ）の使用可否：最終行（入力用の空行）は移動しない
    ''' </summary>
    Private Function ChangeMenuEnabled(ByVal PI_Row As Integer, ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        ' Integer division turns rows into lines. With DanSuu 2 and 10 rows, the lines are 0 to 4
        ' and intLast is 4, the blank input line.
        Dim intLine As Integer = PI_Row \ m_SpdInfo.DanSuu
        Dim intLast As Integer = spd1_Main.RowCount \ m_SpdInfo.DanSuu - 1
        ' A negative row, meaning no current cell, disables all three menus.
        Dim blnInput As Boolean = (m_Mode = MyMode.Add_2 OrElse m_Mode = MyMode.Edit_2) AndAlso PI_Row >= 0
        mnuRowIns.Enabled = blnInput AndAlso m_GamenKyoka.RowAdd
        mnuRowUp.Enabled = blnInput AndAlso m_GamenKyoka.RowMov AndAlso intLine > 0 AndAlso intLine < intLast
        mnuRowDown.Enabled = blnInput AndAlso m_GamenKyoka.RowMov AndAlso intLine < intLast - 1
        Return 0
    End Function
#End Region

End Class
