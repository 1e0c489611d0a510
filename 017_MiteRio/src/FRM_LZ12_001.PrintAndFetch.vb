' Partial form class for the 商品台帳 screen that handles print (F10) and Excel (F11) output, button
' states per screen mode, filter options stored in an INI file, data loading and per-item row
' filtering. GetDaityoData copies the screen conditions into m_Joken and rebuilds m_ds and
' m_dsZan. PrintCommon and the Excel handler later read m_Joken to build the condition header in
' m_prtJoken. Both output handlers disable the form while they work. In Finally they close
' m_frmSyori if it is still open, re-enable the form and show any error they collected. ReadIni
' and WriteIni keep the same five option keys in the form's own INI section as "1"/"0" strings.
Partial Public Class FRM_LZ12_001
    Inherits FRM_COM01_001

#Region " 定数 "
    '出力モード

#End Region


#Region " メンバー変数 "

#End Region


#Region " コントロール "

#End Region


#Region " F10 Syori "
    '-------------------------------------------------------------------------------
    '　機能：印刷処理
    '-------------------------------------------------------------------------------
    Protected Overrides Sub SubF10Syori()

        ' Errors from any step are collected in strErrMsg and shown once in Finally. Exit Try
        ' jumps straight there, so an early exit still restores the printer and re-enables the
        ' form.
        Dim strErrMsg As String = ""
        Try

            ' Output is refused only when the grid has exactly one sheet and it has no rows.
            If Me.spdMain.Sheets.Count = 1 And Me.spdMain.Sheets(0).RowCount = 0 Then
                strErrMsg = "出力するデータはありません"
                Exit Try
            End If

            Me.Enabled = False
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            'オペレーションログ書き込み
            FK01_WriteOpeLog("印刷", "期間: " & Me.txtKikanFr.Text & " ～ " & Me.txtKikanTo.Text & _
                             ", 商品コード: " & Me.txtHinCd.Text)

            'プリンタ切り替え
            Dim strMyPrinterNm As String = ""
            Dim blnChanged As Boolean = False
            Dim strDefPrinter As String = ""
            ' The printer used last time is read from this form's INI section under
            ' ZenkaiPrinterName.
            Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "ZenkaiPrinterName", strMyPrinterNm)

            '使えるプリンタを探す
            Dim strUsePrinterNm As String = ""
            ' Com02_CheckWanPrinter returns the name of a printer it accepts, or an empty string.
            ' strDefPrinter and blnChanged are passed to it by reference.
            strUsePrinterNm = Com02_CheckWanPrinter(strMyPrinterNm, strDefPrinter, blnChanged)
            If strUsePrinterNm = "" Then
                strUsePrinterNm = strDefPrinter

                ' Only direct printing is stopped when no printer name was found. With preview
                ' checked, the run goes on with an empty name.
                If Me.chkPreview.Checked = False And strUsePrinterNm = "" Then
                    MessageBox.Show("使えるプリンタがありませんでした。印刷を中止します" & vbCrLf & _
                        "プリンタを設定してください", "商品台帳", MessageBoxButtons.OK)
                    ' The message is shown here and strErrMsg stays empty, so Finally shows
                    ' nothing more.
                    Exit Try
                End If
            End If
            ' The chosen printer becomes the default for this run. Finally always sets it back to
            ' gstrDefaultPrinterNm, even after the early exits above that never switched it.
            FK01_SetDefaultPrinter(strUsePrinterNm)

            '共通印刷処理
            If PrintCommon(False, strErrMsg) < 0 Then
                ' A negative result means PrintCommon has already put its reason in strErrMsg. It
                ' may also leave m_frmSyori open, and the outer Finally closes it.
                Exit Try
            End If

            ' The preview form gets the title, a path under the temp directory and the printer
            ' name chosen above.
            Dim frmVR As FRM_COM01_Preview = New FRM_COM01_Preview("商品台帳", _
                            gstrMyTmpDirNm & "\商品台帳", strUsePrinterNm)
            ' The inner Finally disposes the preview form in every case: after a modal preview,
            ' after direct printing, or when SetDocument throws.
            Try
                frmVR.SetDocument(Me.XlsxReport1.GetDocument("商品台帳"))

                If Me.chkPreview.Checked = True Then
                    frmVR.ShowDialog(Me)
                Else
                    'プレビューを表示せず直接印刷を行う
                    frmVR.PrintDirect()
                End If
            Finally
                frmVR.Dispose()
                frmVR = Nothing
            End Try

        Catch ex As Exception
            ' GetFrame(0) is this method's own frame, so the message names this class and method,
            ' not the place where the exception was thrown.
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                  & st.GetMethod.ReflectedType.ToString & vbCrLf _
                  & st.GetMethod.Name
        Finally
            'プリンタを戻す
            FK01_SetDefaultPrinter(gstrDefaultPrinterNm)

            ' Exceptions while closing the progress form are swallowed, so the form is still
            ' re-enabled and the message still shown.
            Try
                ' PrintCommon closes and clears m_frmSyori on success, so this branch only runs
                ' after a failure or an exception left it open.
                If m_frmSyori IsNot Nothing Then
                    Call FK01_FncToTopGamen(Me.Handle, "")
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
                'エラー情報はクリア
            End Try

            ' This runs on every path, so a failure never leaves the form disabled or the wait
            ' cursor showing.
            Me.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "商品台帳", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
#End Region


#Region " F11 Syori "
    '-------------------------------------------------------------------------------
    '  機能:     Excel処理
    '-------------------------------------------------------------------------------
    Protected Overrides Sub SubF11Syori()

        ' Same error and cleanup pattern as the print handler, but without printer switching or
        ' PrintCommon. The grid goes straight to Com08.SetExceDirectOut.
        Dim strErrMsg As String = ""
        Try
            If Me.spdMain.Sheets.Count = 1 And Me.spdMain.Sheets(0).RowCount = 0 Then
                strErrMsg = "出力するデータはありません"
                Exit Try
            End If

            Me.Enabled = False
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            'オペレーションログ書き込み
            FK01_WriteOpeLog("エクセル", "期間: " & Me.txtKikanFr.Text & " ～ " & Me.txtKikanTo.Text & _
                             ", 商品コード: " & Me.txtHinCd.Text)

            'Excel出力
            m_prtJoken.Length = 0
            ' Unlike PrintCommon, each condition goes on its own line. The dates come from
            ' m_Joken, the last fetch. Warehouse, product and the 管理番号 combo text come from the
            ' controls as they are now.
            m_prtJoken.AppendLine("期間: " & Com06_DayFmt(m_Joken.KikanFr) & "～" & Com06_DayFmt(m_Joken.KikanTo) & " ")
            ' Any value other than EigyoZaiko is labelled 帳簿在庫.
            If m_Joken.ZaikoHyoji = ZaikoHyouji.EigyoZaiko Then
                m_prtJoken.AppendLine("在庫表示: 営業在庫 ")
            Else
                m_prtJoken.AppendLine("在庫表示: 帳簿在庫 ")
            End If

            m_prtJoken.AppendLine("倉庫: " & Me.txtSoukoCd.Text & " " & Me.lblSoukoNm.Text & " ")
            m_prtJoken.AppendLine("商品: " & Me.txtHinCd.Text & " " & Me.lblHinRm.Text & " ")
            m_prtJoken.AppendLine(gstrKIKAKU_TITLE & ": " & Me.cboKanriNo.Text)
            ' strErrMsg is passed for the export to fill. A non-empty result is shown in Finally.
            Call Com08.SetExceDirectOut(Me, "商品台帳", Me.spdMain, m_prtJoken, strErrMsg)
        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                  & st.GetMethod.ReflectedType.ToString & vbCrLf _
                  & st.GetMethod.Name
        Finally
            Try
                If m_frmSyori IsNot Nothing Then
                    Call FK01_FncToTopGamen(Me.Handle, "")
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
                'エラー情報はクリア
            End Try

            Me.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "商品台帳", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
    '-------------------------------------------------------------------------------
    '　機能：印刷処理　共通
    '-------------------------------------------------------------------------------
    Protected Function PrintCommon(ByVal PI_ForExcel As Boolean, ByRef PO_ErrMsg As String) As Integer

        ' Returns 0 on success and stays at -255 on any failure, with the reason in PO_ErrMsg.
        ' Callers only test for a negative value.
        Dim intRtn As Integer = -255
        Try
            PO_ErrMsg = ""

            'デザインファイル存在チェック
            If Com05_CheckFileExist(gstrXlsDirNm & "\" & Me.m_ExcelTemplateNm, False) <> 0 Then
                ' A nonzero result from the existence check means the template is missing. The
                ' message gives the full path that was expected.
                PO_ErrMsg = "デザインファイルがありません" & vbCrLf & _
                        "(" & gstrXlsDirNm & "\" & Me.m_ExcelTemplateNm & ")"

                Exit Try
            End If

            '処理中画面表示
            m_frmSyori = New FRM_COM09_001(Me, True, _
                                New String() {"データ出力中"})
            ' The progress form is created before any work, and GetDaityoData calls SetBarValue,
            ' CountUp and CancelClicked on it. It is closed below on success and left for the
            ' caller's Finally on failure.
            m_frmSyori.SetBarValue(1, 0, 0)

            '印字条件
            m_prtJoken.Length = 0
            ' The print header is built as one line. Each part ends with a space so the Append
            ' calls stay apart.
            m_prtJoken.Append("期間: " & Com06_DayFmt(m_Joken.KikanFr) & "～" & Com06_DayFmt(m_Joken.KikanTo) & " ")
            If m_Joken.ZaikoHyoji = ZaikoHyouji.EigyoZaiko Then
                m_prtJoken.Append("在庫表示: 営業在庫 ")
            Else
                m_prtJoken.Append("在庫表示: 帳簿在庫 ")
            End If
            m_prtJoken.Append("倉庫: " & Me.txtSoukoCd.Text & " " & Me.lblSoukoNm.Text & " ")
            m_prtJoken.Append("商品: " & Me.txtHinCd.Text & " " & Me.lblHinRm.Text & " ")
            m_prtJoken.Append(gstrKIKAKU_TITLE & ": " & Me.cboKanriNo.Text)

            ' The layout fields are set before PrintData runs: start row 9, one row per record,
            ' page rows from C_DSN_PAGEROW. The column count and sheet name depend on the stock
            ' display mode in m_Joken.
            m_Design_StartRow = 9
            m_Design_Rows = 1
            m_Design_PageRow = C_DSN_PAGEROW
            If m_Joken.ZaikoHyoji = ZaikoHyouji.EigyoZaiko Then
                m_Design_Cols = C_DSN_COLS_EIGYO
                m_Design_ShtNm = C_XLS_SHEET_NM_EIGYO
            Else
                m_Design_Cols = 16
                m_Design_ShtNm = C_XLS_SHEET_NM_TYOBO
            End If

            ' PI_ForExcel is passed through unchanged. A negative result leaves intRtn at -255 and
            ' the progress form open.
            If PrintData(PI_ForExcel) < 0 Then
                Exit Try
            End If

            Call FK01_FncToTopGamen(Me.Handle, PO_ErrMsg)
            m_frmSyori.Close()
            m_frmSyori = Nothing
            intRtn = 0
        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                  & st.GetMethod.ReflectedType.ToString & vbCrLf _
                  & st.GetMethod.Name
        Finally
        End Try

        Return intRtn

    End Function
#End Region


#Region " Change Mode "
    '-------------------------------------------------------------------------------
    '  機能:     Modeを切り替える。
    '-------------------------------------------------------------------------------
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)

        Dim strErrMsg As String = ""
        Try

            '画面モードによって制御を切りかえる。
            Select Case PI_Mode
                ' Error state after the first data load fails: the condition panel is hidden and
                ' F5 to F11 are all disabled.
                Case MyMode.InitErr
                    '' ''画面初期データ検索エラー時
                    Me.pnl1.Visible = False
                    'フォームの処理ボタン状態変更
                    Call SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                ' Start-up state: the panel is visible, but F5 to F11 stay disabled until data is
                ' shown.
                Case MyMode.Init
                    '' ''画面初期状態 起動時
                    Me.pnl1.Visible = True
                    'フォームの処理ボタン状態変更
                    Call SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                ' Data is shown: only F10 and F11 become usable, and focus moves to spdMain, the
                ' grid both output handlers read.
                Case MyMode.Hyoji
                    '' ''表示モード（データ表示データあり）
                    'フォームの処理ボタン状態変更
                    Call SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)
                    Me.spdMain.Visible = True
                    Me.ActiveControl = Me.spdMain

                ' An unknown mode only produces a message with its integer value. The buttons stay
                ' as they were, and m_mode is still set to this value after the Select.
                Case Else
                    strErrMsg = "入力パラメータが不正です。" & vbCrLf & _
                        "PI_Mode = " & CType(PI_Mode, Integer) & _
                        "  SubChangeModeプロシージャ"
            End Select

            'モード設定
            m_mode = PI_Mode

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                  & st.GetMethod.ReflectedType.ToString & vbCrLf _
                  & st.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "商品台帳", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
#End Region


#Region " INIファイル読込 "
    '-------------------------------------------------------------------------------
    '　機能：INIファイル　読込
    '　引数：なし
    '-------------------------------------------------------------------------------
    Private Function ReadIni() As Integer

        ' Returns 0 once all five keys are read and -255 if an exception occurs. Errors are shown
        ' here, not passed to the caller.
        Dim strErrMsg As String = ""
        Dim strIniValue As String = ""
        Dim intRtn As Integer = -255
        Try

            '■ 初期値設定 -----------------------------
            ' 未消化明細を出力しない
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "NskData", strIniValue) = 0 And strIniValue = "0" Then
                ' NskData is False only when the read succeeds and the value is exactly "0". A
                ' missing key or any other value gives True.
                m_Joken.NskData = False
            Else
                m_Joken.NskData = True
            End If
            ' 発生0は出力しない
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "Jogai_Hassei0", strIniValue) = 0 And strIniValue = "1" Then

                ' Each of the three exclusion flags is True only for a successful read of "1".
                ' Anything else, including a failed read, turns it off.
                m_Joken.Jogai_Hassei0 = True
            Else
                m_Joken.Jogai_Hassei0 = False
            End If
            ' 期末残0は出力しない
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "Jogai_EndZan0", strIniValue) = 0 And strIniValue = "1" Then
                m_Joken.Jogai_EndZan0 = True
            Else
                m_Joken.Jogai_EndZan0 = False
            End If
            ' 在庫関連0は出力しない
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "Jogai_All0", strIniValue) = 0 And strIniValue = "1" Then
                m_Joken.Jogai_All0 = True
            Else
                m_Joken.Jogai_All0 = False
            End If
            ' 在庫表示(1:営業在庫 0:帳簿在庫)
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "ZaikoHyoji", strIniValue) = 0 And strIniValue = "1" Then
                ' ZaikoHyoji "1" selects EigyoZaiko and anything else selects CyoboZaiko. WriteIni
                ' writes the same keys back as "1"/"0", so a save followed by a reload gives the
                ' same settings.
                m_Joken.ZaikoHyoji = ZaikoHyouji.EigyoZaiko
            Else
                m_Joken.ZaikoHyoji = ZaikoHyouji.CyoboZaiko
            End If

            intRtn = 0
        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                      & st.GetMethod.ReflectedType.ToString & vbCrLf _
                      & st.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "商品台帳", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return intRtn

    End Function
#End Region


#Region " INIファイル書込 "
    '-------------------------------------------------------------------------------
    '　機能：INIファイル　書込
    '　引数：なし
    '-------------------------------------------------------------------------------
    Private Function WriteIni() As Integer

        ' Writes each of the five m_Joken options as "1" or "0", the values ReadIni tests for.
        ' Returns 0 when no exception occurred and -255 otherwise.
        Dim strErrMsg As String = ""
        Dim intRtn As Integer = -255
        Try

            ' 未消化明細を出力しない
            If m_Joken.NskData Then
                Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "NskData", "1")
            Else
                Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "NskData", "0")
            End If

            ' 発生0は出力しない
            If m_Joken.Jogai_Hassei0 Then
                Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Jogai_Hassei0", "1")
            Else
                Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Jogai_Hassei0", "0")
            End If

            ' 期末残0は出力しない
            If m_Joken.Jogai_EndZan0 Then
                Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Jogai_EndZan0", "1")
            Else
                Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Jogai_EndZan0", "0")
            End If

            ' 在庫関連0は出力しない
            If m_Joken.Jogai_All0 Then
                Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Jogai_All0", "1")
            Else
                Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Jogai_All0", "0")
            End If

            ' 在庫表示(1:営業在庫 0:帳簿在庫)
            If m_Joken.ZaikoHyoji = ZaikoHyouji.EigyoZaiko Then
                Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "ZaikoHyoji", "1")
            Else
                Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "ZaikoHyoji", "0")
            End If

            intRtn = 0
        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                      & st.GetMethod.ReflectedType.ToString & vbCrLf _
                      & st.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "商品台帳", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return intRtn

    End Function
#End Region


#Region " データ取得 "
    '-------------------------------------------------------------------------------
    '　機能：データ取得
    '-------------------------------------------------------------------------------
    Private Function GetDaityoData() As Integer
        ' Copies the screen conditions into m_Joken, then rebuilds m_ds and m_dsZan. Returns 0
        ' only if every step finished and the user did not cancel. It calls m_frmSyori throughout,
        ' so the progress form must exist before this runs.
        Dim strErrMsg As String = ""
        Dim intRtn As Integer = -255
        Try

            '抽出条件を保持 ＞＞予定（予定台帳データ取得）
            m_Joken.Tyohyo = CType(Me.cboTyohyoSyu.SelectedIndex, TyohyoSyu) 'TyohyoSyu
            m_Joken.KikanFr = Trim$(Me.txtKikanFr.Text)     '期間
            m_Joken.KikanTo = Trim$(Me.txtKikanTo.Text)

            m_Joken.SoukoCd = Trim$(Me.txtSoukoCd.Text)      '倉庫
            m_Joken.HinCd = Trim$(Me.txtHinCd.Text)       '商品コード

            m_Joken.KanriNo = Trim$(Me.cboKanriNo.Text)

            ' Only the 帳簿在庫 radio button is tested. Any other state, including neither checked,
            ' selects EigyoZaiko.
            If Me.radCyoboZaiko.Checked = True Then     '在庫表示
                m_Joken.ZaikoHyoji = ZaikoHyouji.CyoboZaiko
            Else
                m_Joken.ZaikoHyoji = ZaikoHyouji.EigyoZaiko
            End If

            ' データ取得
            Call m_frmSyori.SetBarValue(2, 0, 0)        '進捗表示
            '==============================================

            If m_ds IsNot Nothing Then
                ' The previous DataSet is disposed before a new one replaces it, so repeated
                ' fetches do not keep old tables alive.
                m_ds.Dispose()
                m_ds = Nothing
            End If

            m_ds = New DataSet()

            ' GetData signals failure with a negative result and its own message in strErrMsg,
            ' which Finally shows.
            If GetData(strErrMsg) < 0 Then      ' データセット作成
                Exit Try
            End If

            ' DoEvents lets the progress form handle a pending click, so CancelClicked can be True
            ' here. A cancel sets a message and returns -255 before any balances are loaded.
            Call m_frmSyori.CountUp(0)      '●画面ロック
            Application.DoEvents()          '●画面ロック
            If m_frmSyori.CancelClicked Then
                strErrMsg = "処理を中止しました。"
                Exit Try
            End If

            ' 月次残データ取得
            '=========================================
            If m_dsZan IsNot Nothing Then
                m_dsZan.Dispose()
                m_dsZan = Nothing
            End If

            m_dsZan = New DataSet()

            ' GetZandaka fills the new m_dsZan. For the single-item report (CdTanpin), the Eigyo
            ' or Chobo routine that matches ZaikoHyoji then also processes the balances.
            If GetZandaka(m_dsZan, strErrMsg) < 0 Then
                Exit Try
            End If

            '探索単品のみ　月次データへ転記　和製在庫に
            If m_Joken.Tyohyo = TyohyoSyu.CdTanpin Then

                If m_Joken.ZaikoHyoji = ZaikoHyouji.EigyoZaiko Then

                    '営業在庫
                    If GetZandaka_Tanpin_Eigyo(m_dsZan, strErrMsg) < 0 Then
                        Exit Try
                    End If
                Else
                    '帳簿在庫
                    If GetZandaka_Tanpin_Chobo(m_dsZan, strErrMsg) < 0 Then
                        Exit Try
                    End If
                End If

            End If

            ' Second cancel check, after the balances. Everything is already loaded, but a cancel
            ' still gives -255.
            Call m_frmSyori.CountUp(0)      '●画面ロック
            Application.DoEvents()          '●画面ロック
            If m_frmSyori.CancelClicked Then
                strErrMsg = "処理を中止しました。"
                Exit Try
            End If

            intRtn = 0
        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                  & st.GetMethod.ReflectedType.ToString & vbCrLf _
                  & st.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "商品台帳", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return intRtn

    End Function
#End Region


#Region " 発生明細が存在しない（0件？）をチェック "
    ''' <summary>
    ''' Decides whether one warehouse/item pair is output. Returns 0 to keep it, 100 to skip it
    ''' under an enabled exclusion option, and -255 with PO_ErrMsg on an exception. PO_drHasseiArr
    ''' hands the matching Hassei rows back to the caller in sort order.
    ''' </summary>
    Private Function HasseiSum(ByVal PI_SoukoCd As String, _
                               ByVal PI_HinCd As String, _
                               ByVal PI_ZanSur As Decimal, _
                               ByRef PO_drHasseiArr() As DataRow, _
                               ByRef PO_ErrMsg As String) As Integer

        ' The function starts at -255. The Catch has no Return, so an exception ends with this
        ' value.
        HasseiSum = -255
        Dim decKasiSur As Decimal = Decimal.Zero
        Dim decHenkSur As Decimal = Decimal.Zero
        Dim decUriSur As Decimal = Decimal.Zero
        Dim decsirSur As Decimal = Decimal.Zero
        Dim decNyuSur As Decimal = Decimal.Zero
        Dim decSyuSur As Decimal = Decimal.Zero

        Try
            PO_ErrMsg = ""

            ' 単品台帳
            Select Case m_Joken.Tyohyo

                Case TyohyoSyu.CdTanpin
                    ' The single-item report sorts by KANRI_NO first, then date, slip type, slip
                    ' number and line. Other reports start with the date.
                    PO_drHasseiArr = m_ds.Tables("Hassei").Select("SOUKO_CD = '" & PI_SoukoCd & "' AND HIN_CD = '" & PI_HinCd & "'", "KANRI_NO, YMD, DENPYO_TYPE, DEN_NO, LINE_NO")

                Case Else
                    PO_drHasseiArr = m_ds.Tables("Hassei").Select("SOUKO_CD = '" & PI_SoukoCd & "' AND HIN_CD = '" & PI_HinCd & "'", "YMD, DENPYO_TYPE, DEN_NO, LINE_NO")
            End Select

            ' The six quantity columns are totalled over all matching rows. With no rows every
            ' total stays zero. CDec on a DBNull value throws, which ends in the Catch with -255.
            For i As Integer = 0 To PO_drHasseiArr.Length - 1

                decKasiSur = decKasiSur + CDec(PO_drHasseiArr(i).Item("KASI_SUR"))
                decHenkSur = decHenkSur + CDec(PO_drHasseiArr(i).Item("HENK_SUR"))

                decUriSur = decUriSur + CDec(PO_drHasseiArr(i).Item("URI_SUR"))

                decsirSur = decsirSur + CDec(PO_drHasseiArr(i).Item("SIR_SUR"))
                decNyuSur = decNyuSur + CDec(PO_drHasseiArr(i).Item("NYU_SUR"))

                decSyuSur = decSyuSur + CDec(PO_drHasseiArr(i).Item("SYU_SUR"))

            Next

            ' 発生0は出力しない
            If m_Joken.Jogai_Hassei0 Then
                ' 発生数が0件
                If PO_drHasseiArr.Length = 0 Then
                    ' Zero matching rows counts as no activity, whatever the opening balance.
                    Return 100
                End If
            End If

            ' 期間末残0は出力しない
            If m_Joken.Jogai_EndZan0 Then
                ' 期間末残が0
                If (PI_ZanSur - decKasiSur + decHenkSur - decUriSur + decsirSur + decNyuSur - decSyuSur) = 0 Then
                    ' Period-end balance = opening balance minus KASI, URI and SYU, plus HENK, SIR
                    ' and NYU. Example: 10 - 3 + 1 - 2 + 0 + 4 - 10 = 0, so the pair is skipped.
                    Return 100
                End If
            End If

            ' 在庫に関わる項目がすべて0の場合は出力しない
            If m_Joken.Jogai_All0 Then

                ' Skips only when the opening balance and all six totals are zero. A pair whose
                ' movements cancel out, such as KASI 5 with HENK 5, is kept by this rule.
                If PI_ZanSur = 0 _
                    AndAlso decKasiSur = 0 _
                    AndAlso decHenkSur = 0 _
                    AndAlso decUriSur = 0 _
                    AndAlso decsirSur = 0 _
                    AndAlso decNyuSur = 0 _
                    AndAlso decSyuSur = 0 Then
                    Return 100
                End If

            End If

            ' The three checks run in order, and the first match returns 100. With no option
            ' enabled, every pair returns 0.
            Return 0

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                 & st.GetMethod.ReflectedType.ToString & vbCrLf _
                  & st.GetMethod.Name
        End Try

    End Function
#End Region


End Class
