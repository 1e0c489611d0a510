' Drives the function keys and actions of the inbound/outbound schedule screen, whose grid is
' spd1. SubChangeMode switches which F-keys work. Double-clicking a row starts an external
' order-entry program for that order, then polls the C14_ACTIVE_PG table through ReadPgHandle
' until the program registers its window. F5 writes the flagged grid rows back and reloads the
' grid. F10 (print) and F11 (Excel) loop over an outbound and an inbound list, setting the shared
' field m_DocNm on each pass before PrintCommon builds the report into XlsxReport1; PrintCommon
' can leave its progress form in m_frmSyori, so both callers close it in Finally.
Imports System.Threading
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors.Layout
Imports VBUtil
Imports MiteRio.Com01Def
Imports VBReport = AdvanceSoftware.VBReport
Imports MiteRio.Com01Def.Com01Err

Partial Public Class FRM_LG02_001
    Inherits FRM_COM01_001

#Region "画面モード変更"

    ''' <summary>
    ''' Sets panel visibility and the F5–F11 key states for a screen mode, then records the mode in
    ''' m_mode; no mode in this method enables F5.
    ''' </summary>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)

        ' Stays empty unless an unknown mode or an exception fills it; the Finally block shows it
        ' only when it is non-empty.
        Dim strBuf As String = ""

        Try

            Select Case PI_Mode
                ' Initialisation failed: the whole pnl1 area is hidden and every F-key from F5 to
                ' F11 is unusable.
                Case MyMode.InitErr
                    pnl1.Visible = False
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                ' Ready for search: pnl1 is shown, btnSearch is enabled, and all F-keys stay off
                ' until data is displayed.
                Case MyMode.Init
                    pnl1.Visible = True
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                    btnSearch.Enabled = True

                ' Data displayed: only F10 (print) and F11 (Excel) become usable, and Panel2 is
                ' shown; pnl1 and btnSearch keep their current state.
                Case MyMode.Hyoji
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)
                    Panel2.Visible = True

                Case Else
                    ' m_mode below is still assigned after this message is built, so an unknown
                    ' value is recorded before the message appears.
                    strBuf = "入力パラメータが不正です。" & vbNewLine &
                    "PI_Mode = " & PI_Mode & "  SubChangeModeプロシージャ"
            End Select

            'モードを設定
            m_mode = PI_Mode

        Catch ex As Exception
            ' Frame 0 is this method itself, so the message names this class and method rather
            ' than the place where the exception was thrown.
            Dim st As New StackTrace()
            strBuf = ex.Message + vbNewLine + vbNewLine +
            st.GetFrame(0).GetMethod.ReflectedType.ToString + vbNewLine +
            st.GetFrame(0).GetMethod.Name
        Finally
            If Not strBuf = "" Then
                MessageBox.Show(strBuf, "入出荷予定表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub


#End Region


#Region "照会"
    ''' <summary>
    ''' Opens the order-entry program for the order number in the double-clicked row. The steps run
    ''' in a fixed order: read the number, check permission, build the command line, refuse if the
    ''' program is already shown, register the program ID, start the process, then wait for the new
    ''' program to register its window. Any failing step exits, and messages the FK01 helpers left
    ''' in strBuf are shown by Finally.
    ''' </summary>
    Private Sub spdSub_CellDoubleClick(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles spd1.CellDoubleClick

        Dim strBuf As String = ""

        Try

            ' The form stays disabled for the whole launch and is re-enabled in Finally, so a
            ' second double-click cannot start another launch meanwhile.
            Enabled = False
            Cursor = Cursors.WaitCursor

            Dim intRtn As Integer
            Dim strPgId As String = C_JYU_PGID
            Dim strMidasiCap As String = "受注" '比較、表示用 
            Dim strExeFileNm As String = "FkHb_D06.exe"
            Dim strEntryInfo As String
            Dim strArg As String
            Dim strPgTitle As String
            Dim strPgPrm As String
            Dim intKengen As Integer
            Dim hWnd As IntPtr

            ' A row with a blank order number does nothing and shows no message.
            strPgPrm = Trim$(spd1_Sheet1.Cells(e.Row, enmCol.JDataNo).Text)
            If strPgPrm = "" Then
                Exit Sub
            End If

            '権限取得
            intRtn = FK01.FK01_GetKengen(strPgId, FK01.gstrInpMan, intKengen, strBuf)
            If Not intRtn = 0 Then
                Exit Sub
            End If

            '呼び出すPGのパスを作成
            Dim strRefPgNmExeFullPath As String = ""
            ' Joins FK01.gstrExeDirNm with FkHb_D06.exe; the result is the path later passed to
            ' Process.Start.
            Com05.Com05_PathBuild(FK01.gstrExeDirNm, strExeFileNm, strRefPgNmExeFullPath)

            'メニュー側で権限が○又は△で受注PG表示用の引数を編集
            '起動時引数：会社コード 入力者 端末 端末名 0 即時修正 受注データ番号
            If Not (FK01.FK01_Kengen_CanEdit(intKengen) Or FK01.FK01_Kengen_CanSyokai(intKengen)) Then
                Exit Sub
            End If

            ' Values are joined with single spaces, so the order number from the row becomes the
            ' seventh argument.
            strArg = FK01.gstrKaiCd & " " & FK01.gstrInpMan & " " & FK01.gstrTanmatu & " " & FK01.gstrTanmatuName & " " & "0" & " " & "即時修正"
            'インデックス指定
            strArg = strArg & " " & strPgPrm

            'PGの起動済み確認
            'ウィンドウハンドルを返す
            intRtn = FK01.FK01_FncCheckHyojiPG(strPgId, hWnd, strBuf)
            If intRtn < 0 Then
                Exit Sub
            End If

            ' Only one instance may run on this terminal, so the user must close the open entry
            ' screen first.
            If intRtn = FKDef.enmCheckPGstatus.ShoriYuko Then       '受注が既に起動中の場合
                '別入力PG表示中？
                MessageBox.Show(strMidasiCap & "入力画面は表示中です。先に" & strMidasiCap & "入力画面を閉じてください", "入出荷予定表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            strEntryInfo = ""
            strPgTitle = ""

            ' A positive result means the program ID is in use on another terminal, and strBuf is
            ' replaced with a message naming the title returned in strPgTitle. A negative result
            ' keeps whatever message the helper wrote.
            intRtn = FK01.FK01_FncEntry_PGID(strPgId, strEntryInfo, strPgTitle, strBuf, False)
            If Not intRtn = 0 Then
                If intRtn > 0 Then
                    strBuf = "他の端末で 『" & strPgTitle & "』 が起動されているため、" & vbNewLine &
                        "この端末で 『" & strMidasiCap & "入力』 を起動することはできません。"
                End If
                Exit Sub
            End If

            'プロセス起動
            Dim objProc As Process = Process.Start(strRefPgNmExeFullPath, strArg)
            If objProc Is Nothing Then
                strBuf = "プログラムの起動に失敗しました。" & vbNewLine & strBuf
                Exit Sub
            End If
            objProc.Dispose()

            Dim cnt As Integer = 0

            ' Polls every 100 ms. A result of 0 means the window is registered. A result of 15
            ' means not yet, and after the 51st such result (about 5.1 seconds) the wait stops
            ' without a message. Any other result clears strBuf, because ReadPgHandle has already
            ' shown its own message.
            Do
                System.Threading.Thread.Sleep(100)
                intRtn = ReadPgHandle(strPgId, strBuf)
                Select Case intRtn
                    Case 0
                        Exit Do
                    Case 15
                        cnt = cnt + 1
                        If cnt > 50 Then
                            Exit Do
                        End If
                    Case Else
                        strBuf = ""
                        Exit Sub
                End Select
            Loop

        Catch ex As Exception
            Dim st As New StackTrace()
            strBuf = ex.Message + vbNewLine + vbNewLine +
            st.GetFrame(0).GetMethod.ReflectedType.ToString + vbNewLine +
            st.GetFrame(0).GetMethod.Name
        Finally
            ' Also runs on the early Exit Sub paths, since leaving a Try block still executes
            ' Finally.
            Enabled = True
            Cursor = Cursors.Default
            If Not strBuf = "" Then
                MessageBox.Show(strBuf, "入出荷予定表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
    ''' <summary>
    ''' 起動PGテーブルを読み、起動したPGの表示状態を返却する
    ''' </summary>
    ''' <param name="PI_PgId">起動PGID</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:表示中,15:未表示,-255:エラー</returns>
    Private Function ReadPgHandle(ByVal PI_PgId As String, ByRef PO_ErrMsg As String) As Integer

        Dim strSql As String
        Dim dstRead As DataSet
        Dim ctlRtn As Com01Err

        ' Starts as -255, so every early exit and the exception path return the error value; only
        ' the two assignments below change it.
        ReadPgHandle = -255

        Try

            PO_ErrMsg = ""
            PI_PgId = Trim$(PI_PgId)

            PO_ErrMsg = ""

            ' An ID that is blank after trimming is rejected before any query runs.
            If PI_PgId = "" Then
                PO_ErrMsg = "プログラムIDが指定されていません。"
                Exit Function
            End If

            strSql = ""

            ' Only rows with a non-zero window handle count, filtered by program ID, this terminal
            ' and this company. Each value has its single quotes doubled before it goes into the
            ' SQL text; for example, AB'C becomes 'AB''C'.
            strSql = strSql & "SELECT HWND FROM C14_ACTIVE_PG "
            strSql = strSql & " WHERE"
            strSql = strSql & "   HWND <> 0 AND "
            strSql = strSql & "   PG_ID = '" & Replace(PI_PgId, "'", "''") & "' AND "
            strSql = strSql & "   TANID = '" & Replace(FK01.gstrTanmatu, "'", "''") & "' AND "
            strSql = strSql & "   KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "

            '起動PGテーブルを読込
            dstRead = New DataSet
            ' The return is used only as a status, and the HWND value itself is never read.
            ' Negative means a read failure, Com01Err.Inv means the program is not shown yet, and
            ' any other value counts as shown.
            ctlRtn = FK01.gcnnMain.ExecuteAdapter(strSql, dstRead, "")

            If ctlRtn < 0 Then
                PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。"
                GoTo PROC_EXIT
            ElseIf ctlRtn = Com01Err.Inv Then
                '起動したPGがまだ表示されていない時
                ReadPgHandle = 15
                GoTo PROC_EXIT
            End If

            ReadPgHandle = 0

PROC_EXIT:

        Catch ex As Exception
            Dim st As New StackTrace()
            PO_ErrMsg = ex.Message + vbNewLine + vbNewLine + _
            st.GetFrame(0).GetMethod.ReflectedType.ToString + vbNewLine + _
            st.GetFrame(0).GetMethod.Name
        Finally
            ' The message is shown here, inside the function, so callers must not show PO_ErrMsg a
            ' second time.
            If Not PO_ErrMsg = "" Then
                MessageBox.Show(PO_ErrMsg, "入出荷予定表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

#End Region



#Region "F5登録"

    '登録処理
    Protected Overrides Sub SubF5Syori()

        ' Collects an error from the update helper or an exception; it is shown once in Finally.
        Dim strBuf As String = ""
        Dim lstData As New List(Of JyuUnso)
        Dim reccData As New JyuUnso

        Try

            '現在入力中の項目を確定する
            HideEditor(True)

            Enabled = False
            Cursor = Cursors.WaitCursor

            FK01_WriteOpeLog("更新", "期間: " & txtKikanFr.Text.Trim & "～" & txtKikanTo.Text.Trim & ", 倉庫コード: " & txtSoukoCd.Text.Trim)

            ' Only rows whose HenkoFlg cell equals 1 are sent. Number columns go through CInt,
            ' while time, person code and memo are taken as the displayed text.
            For intRow = 0 To spd1_Sheet1.RowCount - 1
                '初期化
                reccData.Initialize()

                '選択されたデータのみセット
                If CInt(spd1_Sheet1.Cells(intRow, enmCol.HenkoFlg).Value) = 1 Then
                    reccData.JDATA_NO = CInt(spd1_Sheet1.Cells(intRow, enmCol.JDataNo).Value)
                    reccData.JMEI_SEQ = CInt(spd1_Sheet1.Cells(intRow, enmCol.JMeiSeq).Value)
                    reccData.OUT_IN = CInt(spd1_Sheet1.Cells(intRow, enmCol.OutIn).Value)
                    reccData.UNSO_NYUUKA_TIME = spd1_Sheet1.Cells(intRow, enmCol.UnsoTime).Text
                    reccData.UNSO_TAN_CD = spd1_Sheet1.Cells(intRow, enmCol.UnsoTanCd).Text
                    reccData.UNSO_MEMO = spd1_Sheet1.Cells(intRow, enmCol.Memo).Text
                    If reccData.OUT_IN = 1 Then
                        reccData.UNSO_NYUUKA_TIME = spd1_Sheet1.Cells(intRow, enmCol.UnsoTime).Text
                    End If
                    lstData.Add(reccData)
                End If
            Next intRow

            ' A negative result exits before F5 is disabled, so the screen still counts as
            ' unsaved.
            If MDL_LG02_001.Update_D07_JYU_BD_Unso(lstData, strBuf) < 0 Then
                Exit Sub
            End If
            SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)

            ' Form state is restored before the reload, and the Finally block sets the same values
            ' again.
            Enabled = True
            Cursor = Cursors.Default

            ' Reloads the grid from the database after the save, passing Nothing for both event
            ' arguments.
            btnSearch_Click(Nothing, Nothing)

        Catch ex As Exception
            Dim st As New StackTrace()
            strBuf = ex.Message + vbNewLine + vbNewLine +
            st.GetFrame(0).GetMethod.ReflectedType.ToString + vbNewLine +
            st.GetFrame(0).GetMethod.Name
        Finally
            Enabled = True
            Cursor = Cursors.Default
            If Not strBuf = "" Then
                MessageBox.Show(strBuf, "入出荷予定表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

#Region "F6"


    ''' <summary>
    ''' F6 has no action on this screen; SubChangeMode leaves F6 to F9 unusable in every mode.
    ''' </summary>
    Protected Overrides Sub SubF6Syori()

    End Sub

#End Region

#Region "F7"
    '復元処理
    Protected Overrides Sub SubF7Syori()

    End Sub

#End Region

#Region "F8"
    '複写処理
    Protected Overrides Sub SubF8Syori()

    End Sub

#End Region

#Region "F9"
    '削除処理
    Protected Overrides Sub SubF9Syori()

    End Sub
#End Region

#Region "F10"
    '印刷処理
    Protected Overrides Sub SubF10Syori()

        Dim strBuf As String = ""
        Dim intRtn As Integer
        ' Index 0 holds m_Joken.chkHaiso and index 1 holds m_Joken.chkHikitori; loop pass 0 reads
        ' index 0 and pass 1 reads index 1.
        Dim blnArr = {m_Joken.chkHaiso, m_Joken.chkHikitori}

        Try
            '現在入力中の項目を確定する
            HideEditor(True)

            ' btnF5.Enabled is the only "unsaved changes" flag. SubF5Syori disables it after a
            ' successful save, and printing stops if it is still enabled after the save.
            If btnF5.Enabled = True Then
                ' Button2 (No) is the default, so pressing Enter does not start a save.
                If MessageBox.Show("データが保存されていません。保存後に印刷されますがよろしいですか？", "入出荷予定表", MessageBoxButtons.YesNo,
                                   MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                    Exit Sub
                End If

                '変更があるならば更新処理
                SubF5Syori()
                If btnF5.Enabled = True Then
                    Exit Sub
                End If
            End If

            FK01_WriteOpeLog("印刷", "期間: " & txtKikanFr.Text.Trim & "～" & txtKikanTo.Text.Trim & ", 倉庫コード: " & txtSoukoCd.Text.Trim)

            Enabled = False
            Cursor = Cursors.WaitCursor

            'デザインファイルの存在チェック
            If Com05.Com05_CheckFileExist(FK01.gstrXlsDirNm & "\" & m_ExcelTemplateNm, False) <> 0 Then
                strBuf = "デザインファイルがありません" & vbCrLf &
                    "(" & FK01.gstrXlsDirNm & "\" & m_ExcelTemplateNm & ")"
                Exit Sub
            End If

            ' Pass 0 is the outbound list and pass 1 is the inbound list. A pass runs only when
            ' both its chkGetOut or chkGetIn condition and its blnArr flag are set. For example,
            ' with chkGetOut true but chkHaiso false, pass 0 is skipped and only pass 1 can print.
            For intLoop = 0 To 1
                If intLoop = 0 AndAlso Not m_Joken.chkGetOut Then
                    Continue For
                End If
                If intLoop = 1 AndAlso Not m_Joken.chkGetIn Then
                    Continue For
                End If


                ' The title goes into m_DocNm, which PrintCommon and XlsxReport1.GetDocument both
                ' read, so it must be set before the call; chkPrintHaisoOnly picks the title on
                ' each pass.
                If intLoop = 0 Then
                    If chkPrintHaisoOnly.Checked Then
                        m_DocNm = "配送リスト"
                    Else
                        m_DocNm = "出庫リスト"
                    End If

                Else
                    If chkPrintHaisoOnly.Checked Then
                        m_DocNm = "引取リスト"
                    Else
                        m_DocNm = "入庫リスト"
                    End If
                End If

                ' This check comes after m_DocNm is set, so a skipped pass still changes m_DocNm.
                If blnArr(intLoop) = False Then Continue For

                'プリンタ設定をセット
                Dim strZenkaiPrinterName = ""
                Dim blnIsZenkaiPrinter = False
                Dim strPrinter = ""
                ' Each list has its own last-used printer key, ZenkaiPrinterName0 or
                ' ZenkaiPrinterName1, in the INI section named after this form.
                Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "ZenkaiPrinterName" & intLoop, strZenkaiPrinterName)

                'プリンタがあるか確認
                Dim strSetPrinterNm As String = ""
                ' If no name comes back, strPrinter from the same call is used instead. With
                ' neither, printing stops unless preview is on; in that case the preview opens
                ' with an empty printer name.
                strSetPrinterNm = Com02.Com02_CheckWanPrinter(strZenkaiPrinterName, strPrinter, blnIsZenkaiPrinter)
                If strSetPrinterNm = "" Then
                    strSetPrinterNm = strPrinter
                    If chkPreview.Checked = False And strSetPrinterNm = "" Then
                        Call MessageBox.Show(m_DocNm & "で使えるプリンタがありませんでした。印刷を中止します" & vbCrLf &
                                             "プリンタを設定してください", "入出荷予定表", MessageBoxButtons.OK)
                        Exit Sub
                    End If
                End If

                'デフォルトプリンターを設定
                Call FK01_SetDefaultPrinter(strSetPrinterNm)


                ' A positive result means there is nothing to output for this list, so the next
                ' pass still runs. A negative result stops all printing, and strBuf holds the
                ' message.
                intRtn = PrintCommon(intLoop, False, strBuf)
                If intRtn < 0 Then
                    Exit Sub
                ElseIf intRtn > 0 Then
                    Continue For
                End If

                ' Receives the title, a file path in the temp directory and the chosen printer; it
                ' is disposed even if showing or printing throws.
                Dim frmPreview As New FRM_COM01_Preview(m_DocNm, FK01.gstrMyTmpDirNm & "\" & m_DocNm, strSetPrinterNm)
                Try
                    frmPreview.SetDocument(XlsxReport1.GetDocument(m_DocNm))
                    If chkPreview.Checked Then
                        frmPreview.ShowDialog(Me)
                    Else
                        frmPreview.PrintDirect()
                    End If
                Finally
                    frmPreview.Dispose()
                End Try
                frmPreview = Nothing

            Next

        Catch ex As Exception
            Dim st As New StackTrace()
            strBuf = ex.Message + vbNewLine + vbNewLine +
            st.GetFrame(0).GetMethod.ReflectedType.ToString + vbNewLine +
            st.GetFrame(0).GetMethod.Name
        Finally
            ' The default printer, changed for each list, is set back to FK01.gstrDefaultPrinterNm
            ' on every exit path.
            FK01_SetDefaultPrinter(FK01.gstrDefaultPrinterNm)

            Try
                ' Closes a progress form that PrintCommon left open after an error or exception.
                ' The inner Try swallows errors, so the form is still re-enabled below.
                If m_frmSyori IsNot Nothing Then
                    FK01_FncToTopGamen(Me.Handle, "")
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception

            End Try

            Enabled = True
            Cursor = Cursors.Default
            If Not strBuf = "" Then
                MessageBox.Show(strBuf, "入出荷予定表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try




    End Sub
#End Region

#Region "F11"
    '明細書IN EXCEL処理
    Protected Overrides Sub SubF11Syori()

        Dim strBuf As String = ""
        Dim intRtn As Integer
        Dim strXlsPath As String = ""
        Dim strXlsDir As String = ""
        Dim strXlsFile As String = ""
        Dim blnArr = {m_Joken.chkHaiso, m_Joken.chkHikitori}

        Try
            Enabled = False
            Cursor = Cursors.WaitCursor

            FK01_WriteOpeLog("エクセル", "期間: " & txtKikanFr.Text.Trim & "～" & txtKikanTo.Text.Trim & ", 倉庫コード: " & txtSoukoCd.Text.Trim)

            For intLoop = 0 To 1
                If intLoop = 0 AndAlso Not m_Joken.chkGetOut Then
                    Continue For
                End If
                If intLoop = 1 AndAlso Not m_Joken.chkGetIn Then
                    Continue For
                End If

                ' These titles are fixed and do not follow chkPrintHaisoOnly, unlike the titles
                ' used for printing.
                If intLoop = 0 Then
                    m_DocNm = "配送リスト"
                Else
                    m_DocNm = "引取リスト"
                End If
                If blnArr(intLoop) = False Then Continue For

                '保存先ファイルを選択
                Dim strXlsFullPath As String = ""


                ' Only the directory of the last saved path is reused; the file name is always
                ' replaced with the current title. For example, a saved folder X with old.xlsx
                ' gives folder X and 引取リスト.xlsx on pass 1.
                intRtn = Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "XlsPath", strXlsPath)

                If intRtn = 0 And Not strXlsPath = "" Then
                    strXlsFullPath = strXlsPath
                    intRtn = Com05.Com05_PathSeparate(strXlsFullPath, strXlsDir, strXlsFile)
                    strXlsFile = m_DocNm & ".xlsx"
                    ' If the saved path cannot be split, the temp directory is used instead.
                    If intRtn < 0 Then
                        strXlsDir = FK01.gstrMyTmpDirNm
                        strXlsFile = m_DocNm & ".xlsx"
                    End If
                Else
                    strXlsFullPath = FK01.gstrMyTmpDirNm & "\" & m_DocNm & ".xlsx"
                    strXlsDir = FK01.gstrMyTmpDirNm
                    strXlsFile = m_DocNm & ".xlsx"
                End If

                ' A negative result ends the whole export, including any pass that has not run
                ' yet.
                intRtn = Com08.COM08_ShowOpenFileDialog("保存先のファイルを指定してください", strXlsFile, strXlsDir, strXlsFullPath, strBuf)
                If intRtn < 0 Then
                    Exit Sub
                End If

                ' The chosen path is stored before exporting, so the next run starts from it even
                ' if this export then fails.
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "XlsPath", strXlsFullPath)


                ' Follows the same rules as printing: a positive result skips this list and a
                ' negative result stops the export.
                intRtn = PrintCommon(intLoop, True, strBuf)
                If intRtn < 0 Then
                    Exit Sub
                ElseIf intRtn > 0 Then
                    Continue For
                End If

                Dim frmPreview As FRM_COM01_Preview = New FRM_COM01_Preview(m_DocNm, strXlsFullPath, "")
                Try
                    frmPreview.SetDocument(XlsxReport1.GetDocument(m_DocNm))
                    frmPreview.ExcelOutDirect()
                Finally
                    frmPreview.Dispose()
                End Try

                ' Opens the written file with its associated program; the ?. call disposes the
                ' Process only when Start returns one.
                System.Diagnostics.Process.Start(strXlsFullPath)?.Dispose()
            Next


        Catch ex As Exception
            Dim st As New StackTrace()
            strBuf = ex.Message + vbNewLine + vbNewLine +
            st.GetFrame(0).GetMethod.ReflectedType.ToString + vbNewLine +
            st.GetFrame(0).GetMethod.Name
        Finally
            ' Performs the same progress-form cleanup as after printing, but restores no printer
            ' because this method never changes one.
            Try
                If m_frmSyori IsNot Nothing Then
                    FK01_FncToTopGamen(Me.Handle, "")
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception

            End Try
            Enabled = True
            Cursor = Cursors.Default
            If Not strBuf = "" Then
                MessageBox.Show(strBuf, "入出荷予定表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try


    End Sub
#Region "印刷共通処理"

    '印刷処理
    ''' <summary>
    ''' 印刷共通処理
    ''' </summary>
    ''' <param name="PI_PrintType">印刷タイプ = 0:出庫,1:入庫</param>
    ''' <param name="PI_ForExcel">エクセル化？</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常終了,0未満:エラー,0超:出力せず</returns>
    Protected Function PrintCommon(ByVal PI_PrintType As Integer, ByVal PI_ForExcel As Boolean, ByRef PO_ErrMsg As String) As Integer

        Dim intRtn As Integer

        ' Stays -255 on every early exit and on an exception; only the PrintData branches set
        ' another value.
        PrintCommon = -255

        Try
            PO_ErrMsg = ""

            'デザインファイルの存在チェック
            If Com05.Com05_CheckFileExist(FK01.gstrXlsDirNm & "\" & m_ExcelTemplateNm, False) <> 0 Then
                PO_ErrMsg = "デザインファイルがありません" & vbCrLf &
                    "(" & FK01.gstrXlsDirNm & "\" & m_ExcelTemplateNm & ")"
                Exit Function
            End If

            '処理中表示
            m_frmSyori = New FRM_COM09_001(Me, True, {m_DocNm & " データ出力中"})
            m_frmSyori.SetBarValue(1, 0, 0)

            'データ取得 & ファイル出力
            intRtn = PrintData(PI_PrintType, PI_ForExcel)
            If intRtn < 0 Then
                Exit Function
            ElseIf intRtn > 0 Then
                PrintCommon = intRtn
                'トップに戻す
                FK01_FncToTopGamen(Me.Handle, PO_ErrMsg)
                m_frmSyori.Close()
                m_frmSyori = Nothing
                Exit Function
            End If

            'トップに戻す
            FK01_FncToTopGamen(Me.Handle, PO_ErrMsg)
            m_frmSyori.Close()
            m_frmSyori = Nothing

            PrintCommon = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            PO_ErrMsg = ex.Message + vbNewLine + vbNewLine +
            st.GetFrame(0).GetMethod.ReflectedType.ToString + vbNewLine +
            st.GetFrame(0).GetMethod.Name
        End Try

    End Function



#End Region

#End Region

End Class
