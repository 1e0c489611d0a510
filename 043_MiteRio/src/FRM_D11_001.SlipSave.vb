' Save-side routines of a form partial class, grouped by flow. One routine zeroes the money and
' cost cells of a spread row block. Two routines start an external program after registering an
' exclusive entry for it, then hand waiting to bgwKick_WithWait; if they stop earlier, they undo
' the entry and re-enable the form. Two routines share one save order: flush the editor, disable
' the form, log, load spread and header data, rebuild body rows, check billing dates, confirm
' warnings, then fill m_BgKousin and start bgwKousin. An early exit falls into Finally, which
' marks m_BgKousin as failed and calls SubAfterKousinBtn.
Option Explicit On

Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread

Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

    '----------------------------------------------------------------------
    ' 【売上入力】
    '----------------------------------------------------------------------

#Region "定数定義"

    '表示PG機能定数

    '貸出機材確認表(エクセル)を起動するためのラッチPG情報

    '商品予定表(エクセル)を起動するためのラッチPG情報

#End Region

#Region "変数定義"

    '-------------------------------------------
    '画面内で共通して使用する変数
    '-------------------------------------------

    '-------------------------------------------
    '画面毎に変わる値セット/制御を行う変数
    '-------------------------------------------

#End Region

#Region "画面個別関数"

    'ゼロデータクリア
    Private Sub ZeroClearWhenOverFlow(ByVal PI_FirstRow As Integer)

        ' Each cell is addressed as PI_FirstRow plus the field's Dan offset, at column Retu. The
        ' cost cells are always zeroed. The quantity and sale cells are zeroed only when
        ' m_bGenkaOnlyEdit is False.
        With m_SpdInfo
            If m_bGenkaOnlyEdit = False Then
                ' Seven sale-side field ids. Each one resolves through m_SpdInfo.Fld to a row
                ' offset and a column, so any id added here must also exist in that table.
                For Each intFld As Integer In New Integer() {fldId.SUR, fldId.TANKA, fldId.KIN, fldId.KIHON_TANKA, fldId.KIHON_KIN, fldId.HOSYO_TANKA, fldId.HOSYO_KIN}
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(intFld).Dan, .Fld(intFld).Retu, 0, False)
                Next
            End If
            For Each intFld As Integer In New Integer() {fldId.GENTANKA, fldId.GENKA, fldId.KIHON_GENTANKA, fldId.KIHON_GENKA, fldId.HOSYO_GENTANKA, fldId.HOSYO_GENKA}
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(intFld).Dan, .Fld(intFld).Retu, 0, False)
            Next
        End With

    End Sub

    '貸出機材確認表(エクセル)起動専用
    Private Sub KickKizaiLst(ByVal PI_HinCd As String, _
                             ByVal PI_HaitYmd As String)

        ' sRtn is the single error buffer. Any non-empty text still in it when Finally runs is
        ' shown in a message box, whichever step wrote it.
        Dim sRtn As String = ""         'リターン値

        Dim iRtn As Integer             'リターンコード
        Dim sPath As String = ""        '起動するＥＸＥのフルパス
        ' sArg receives seven values joined by single spaces: the four FK01 globals, a literal 0,
        ' then the trimmed PI_HinCd and PI_HaitYmd. A value with an inner space would shift every
        ' later position.
        Dim sArg As String = ""         '起動するＥＸＥに渡す引数
        Dim sJob_Title As String = ""
        Dim sLoginInfo As String = ""   'エントリ中端末のログイン端末名/ユーザー名
        ' The three flags drive the Finally cleanup. bEntry is set once the exclusive entry is
        ' registered, bKick once the process has started, and bEndKick once the wait worker has
        ' been started.
        Dim bEntry As Boolean = False
        Dim bKick As Boolean = False
        Dim bEndKick As Boolean = False

        Try

            ' m_BgKick_WithWait is reset and tagged before any check, so it describes this launch
            ' even after an early exit. The ErrMsg set below for a locked program stays on it for
            ' other code; this routine's Finally only shows sRtn.
            With m_BgKick_WithWait
                .Initialize()
                .TaskType = bgKickType.KickKizaiLst
                .TargetPgId = C_KIZAILST_PGID
            End With
            '
            Me.Enabled = False
            '
            Call Com05.Com05_PathBuild(FK01.gstrExeDirNm, C_KIZAILST_EXENAME, sPath)

            '起動引数編集
            '会社コード　ＩＮ端末　ＩＮ端末名　バックグラウンドフラグ　　商品コード　廃止日
            sArg = FK01.gstrKaiCd & Space(1) _
                 & FK01.gstrInpMan & Space(1) _
                 & FK01.gstrTanmatu & Space(1) _
                 & FK01.gstrTanmatuName & Space(1) _
                 & CStr(0) & Space(1) _
                 & PI_HinCd.Trim & Space(1) _
                 & PI_HaitYmd.Trim

            '＜共通事前チェック開始＞
            If CheckHyojiPG(C_KIZAILST_PGID, "貸出機材確認表", "呼出し", sRtn) <> 0 Then
                ' No entry has been registered yet, so Finally only clears the top-screen info,
                ' re-enables the form and shows sRtn.
                Exit Sub
            End If

            'トップ画面のPG数チェック
            If FK01.FK01_FncToTopGamen(Me.Handle, sRtn) < 0 Then
                ' Only a negative result counts as failure here; zero and positive values
                ' continue.
                Exit Sub
            End If

            '排他制御情報設定
            iRtn = FK01.FK01_FncEntry_PGID(C_KIZAILST_PGID, sJob_Title, sLoginInfo, sRtn, False)
            ' Zero means the entry was registered. A positive value means another terminal holds
            ' it, and sLoginInfo names that terminal in the message. Any non-zero result exits
            ' before bEntry is set, so Finally never clears an entry this call does not own.
            If iRtn <> 0 Then
                If iRtn > 0 Then
                    'メッセージは呼出し元でユーザーコントロールして戻す
                    m_BgKick_WithWait.ErrMsg = _
                        "他の端末で 『" & sLoginInfo & "』 が起動されているため、" & vbNewLine _
                        & "この端末で 『貸出機材確認表』 を起動することはできません。"
                End If
                Exit Sub
            End If

            'エントリ済みフラグをたてる
            bEntry = True

            '貸出機材確認表PGの起動
            Dim objProc As Process = Process.Start(sPath, sArg)
            ' Process.Start returns Nothing when no new process resource is started. At this point
            ' bEntry is already True and bKick still False, so Finally releases the registered
            ' entry and shows this text.
            If objProc Is Nothing Then
                'ERROR時には、　エントリー情報のクリアを行う
                sRtn = "『貸出機材確認表』の起動に失敗しました。"
                Exit Sub
            End If
            ' Dispose only frees this form's handle to the process; the started program keeps
            ' running.
            objProc.Dispose()

            'キック済みフラグをたてる
            bKick = True

            '別画面の起動が正常終了した場合、同期待ち非同期サブに処理を移行する
            bgwKick_WithWait.RunWorkerAsync()

            ' With bEndKick True, Finally skips all cleanup, so the form stays disabled and the
            ' entry stays registered while bgwKick_WithWait runs.
            bEndKick = True
            Exit Sub

        Catch ex As Exception
            ' GetFrame(0) of a trace created here is this method's own frame. The message
            ' therefore holds the exception text, a blank line, the class name and this method's
            ' name.
            Dim sTRACE As New StackTrace
            Dim sMTHD As StackFrame = sTRACE.GetFrame(0)
            sRtn = ex.Message & vbNewLine & vbNewLine _
                 & sMTHD.GetMethod().ReflectedType.ToString & vbNewLine _
                 & sMTHD.GetMethod.Name

        Finally
            ' Cleanup order: clear the top-screen info, re-enable the form, show any error, then
            ' release the entry if it was registered but the program never started.
            If bEndKick = False Then
                'メイン(トップ)画面のPG情報クリア
                Call FK01.FK01_FncToTopGamen(Me.Handle, "")
                Me.Enabled = True

                'この時点でエラーの場合メッセージを表示します
                If sRtn <> "" Then
                    MessageBox.Show(sRtn, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
                'エントリー情報のクリア
                If bEntry = True AndAlso bKick = False Then
                    iRtn = FK01.FK01_FncClear_PGID(C_KIZAILST_PGID, sRtn)
                    ' Whatever FK01_FncClear_PGID leaves in sRtn on failure is shown in a second
                    ' message box, after any earlier one.
                    If iRtn <> 0 Then
                        MessageBox.Show(sRtn, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                End If
            End If
        End Try

    End Sub

    '商品予定表(エクセル)起動専用
    Private Sub KickHinYoteiLst(ByVal PI_HinCd As String, _
                                ByVal PI_SoukoCd As String, _
                                ByVal PI_HaitYmd As String)

        Dim sRtn As String = ""         'リターン値

        Dim iRtn As Integer             'リターンコード
        Dim sPath As String = ""        '起動するＥＸＥのフルパス
        ' Eight values here, in the same layout as KickKizaiLst, with the trimmed PI_SoukoCd
        ' placed between PI_HinCd and PI_HaitYmd.
        Dim sArg As String = ""         '起動するＥＸＥに渡す引数
        Dim sJob_Title As String = ""
        Dim sLoginInfo As String = ""   'エントリ中端末のログイン端末名/ユーザー名
        Dim bEntry As Boolean = False
        Dim bKick As Boolean = False
        Dim bEndKick As Boolean = False

        Try

            ' Same launch sequence as KickKizaiLst, keyed by C_YOTEILST_PGID and
            ' bgKickType.KickYoteiLst. The entry registered below is the one the Finally block
            ' releases.
            With m_BgKick_WithWait
                .Initialize()
                .TaskType = bgKickType.KickYoteiLst
                .TargetPgId = C_YOTEILST_PGID
            End With
            '
            Me.Enabled = False
            '
            Call Com05.Com05_PathBuild(FK01.gstrExeDirNm, C_YOTEILST_EXENAME, sPath)

            '起動引数編集
            '会社コード　ＩＮ端末　ＩＮ端末名　バックグラウンドフラグ　　商品コード　倉庫コード　廃止日
            sArg = FK01.gstrKaiCd & Space(1) _
                 & FK01.gstrInpMan & Space(1) _
                 & FK01.gstrTanmatu & Space(1) _
                 & FK01.gstrTanmatuName & Space(1) _
                 & CStr(0) & Space(1) _
                 & PI_HinCd.Trim & Space(1) _
                 & PI_SoukoCd.Trim & Space(1) _
                 & PI_HaitYmd.Trim

            '＜共通事前チェック開始＞
            If CheckHyojiPG(C_YOTEILST_PGID, "商品予定表", "呼出し", sRtn) <> 0 Then
                ' This fails before any entry exists, so Finally only restores the form and shows
                ' sRtn.
                Exit Sub
            End If

            'トップ画面のPG数チェック
            If FK01.FK01_FncToTopGamen(Me.Handle, sRtn) < 0 Then
                Exit Sub
            End If

            '排他制御情報設定
            iRtn = FK01.FK01_FncEntry_PGID(C_YOTEILST_PGID, sJob_Title, sLoginInfo, sRtn, False)
            ' Any non-zero result leaves bEntry False, so no clear is attempted for a program held
            ' by another terminal.
            If iRtn <> 0 Then
                If iRtn > 0 Then
                    'メッセージは呼出し元でユーザーコントロールして戻す
                    m_BgKick_WithWait.ErrMsg = _
                        "他の端末で 『" & sLoginInfo & "』 が起動されているため、" & vbNewLine _
                        & "この端末で 『商品予定表』 を起動することはできません。"
                End If
                Exit Sub
            End If

            'エントリ済みフラグをたてる
            bEntry = True

            '商品予定表PGの起動
            Dim objProc As Process = Process.Start(sPath, sArg)
            ' The entry is registered but no process started, so Finally releases C_YOTEILST_PGID.
            If objProc Is Nothing Then
                'ERROR時には、　エントリー情報のクリアを行う
                sRtn = "『商品予定表』の起動に失敗しました。"
                Exit Sub
            End If
            objProc.Dispose()

            'キック済みフラグをたてる
            bKick = True

            '別画面の起動が正常終了した場合、同期待ち非同期サブに処理を移行する
            bgwKick_WithWait.RunWorkerAsync()

            ' Reached only after RunWorkerAsync returns. If that call throws, bKick is already
            ' True, so Finally re-enables the form but keeps the entry registered.
            bEndKick = True
            Exit Sub

        Catch ex As Exception
            Dim sTRACE As New StackTrace
            Dim sMTHD As StackFrame = sTRACE.GetFrame(0)
            sRtn = ex.Message & vbNewLine & vbNewLine _
                 & sMTHD.GetMethod().ReflectedType.ToString & vbNewLine _
                 & sMTHD.GetMethod.Name

        Finally
            If bEndKick = False Then
                'メイン(トップ)画面のPG情報クリア
                Call FK01.FK01_FncToTopGamen(Me.Handle, "")
                Me.Enabled = True

                'この時点でエラーの場合メッセージを表示します
                If sRtn <> "" Then
                    MessageBox.Show(sRtn, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
                'エントリー情報のクリア
                If bEntry = True AndAlso bKick = False Then
                    iRtn = FK01.FK01_FncClear_PGID(C_YOTEILST_PGID, sRtn)
                    If iRtn <> 0 Then
                        MessageBox.Show(sRtn, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                End If
            End If
        End Try

    End Sub

    'データ追加処理
    Private Sub SubDataInsert()

        ' sRtn blocks the save and becomes m_BgKousin.ErrMsg on failure. sMsg only collects
        ' warnings the user may accept.
        Dim sRtn As String = ""
        Dim sMsg As String = ""         '保存時の注意文言用
        Dim oBfCtl As Control = Nothing            '更新直前フォーカス位置（コントロール）
        Dim iBfRow As Integer = -1                 '更新直前フォーカス位置（スプレッド行）
        Dim iBfCol As Integer = -1                 '更新直前フォーカス位置（スプレッド列）
        ' Set only after bgwKousin has started. While it is False, Finally treats the save as
        ' failed and restores the form.
        Dim bNormalEnd As Boolean = False

        Try

            '処理開始直後、速伝納品フラグ初期化
            m_bLetSokudenNouhin = False

            '未保存データのＳＰＲＥＡＤセルデータを更新する
            Call CellUpdateFromEditor(btnF5)  'SPREADの変更内容をTEOに反映（テンキー用）
            ' CellUpdateFromEditor runs first so the spread holds the last typed value before
            ' ReadSpdToList copies it. On success the form stays disabled when this routine
            ' returns, because the save continues in bgwKousin.
            Me.Enabled = False

            ' If either combo has no selected item, SelectedItem.Text throws and the Catch turns
            ' that into the error text.
            Call FK01.FK01_WriteOpeLog("追加", _
                                       "得意先コード: " & txtTokskCd.Text & ", 伝票日付: " & txtDenYmd.Text.Trim _
                                     & ", 締切形式: " & cboSimeType.SelectedItem.Text _
                                     & ", 税処理区分: " & m_Target.TAX_PROC_FL & "(" & cboTaxProcFl.SelectedItem.Text & ")")

            '＜単項目チェック処理開始＞*******************************************************

            'スプレッドデータを構造体にセット
            If ReadSpdToList(sRtn) <> 0 Then
                Exit Sub
            End If

            'スプレッドの単項目チェック　
            If ErrCheck_2(oBfCtl, iBfRow, iBfCol, sRtn) <> 0 Then
                ' The three location variables are what Finally passes on as FocusCtl, FocusRow
                ' and FocusCol. If ErrCheck_2 does not set them, they stay Nothing and -1.
                Exit Sub
            End If

            'ヘッダーコントロールデータ取得
            If ReadHdControlsToStruct(sRtn) <> 0 Then
                ' Header values are read only after the spread passes its checks. The row rebuild
                ' below reads m_UriNew, so this step must come before it.
                Exit Sub
            End If

            '明細行データセット
            With m_clsUri
                ' Rows are rebuilt from TAX_PROC_FL and GENKAKE_FL of m_UriNew, TAX_HSU_FL of
                ' m_Toksk, and g_TotalByZeirit, with both m_UriNew and m_UriOld passed. Any
                ' non-zero result aborts with sRtn.
                If .SetBdList_DenpyoZei(m_UriNew.TAX_PROC_FL, m_Toksk.TAX_HSU_FL, m_UriNew.GENKAKE_FL, True,
                             g_TotalByZeirit, m_UriNew, m_UriOld, sRtn) <> 0 Then
                    Exit Sub
                End If
            End With

            '一括の場合のみ'ヘッダー情報更新（戻りもらわないが念のため）
            If m_UriNew.SIME_TYPE = FKDef.genmSimeType.Tudo Then
                ' Only a negative result aborts here, unlike the non-zero tests above. Only the
                ' first KAISYU_CD entry is used.
                If m_clsUri.SetHd_KaisyuKin(m_SimeYmdChkArgs.KAISYU_CD(0), m_UriNew, sRtn) < 0 Then
                    Exit Sub
                End If
            End If

            '請求確定チェック
            If Trim(m_Seqsk.SEIQ_KAKUTEI_YMD) <> "" AndAlso m_UriNew.SIME_TYPE = 0 Then
                With txtSimeYmd
                    ' Both values are plain strings, so the comparison below is character by
                    ' character. It orders dates correctly only when both sides share the same
                    ' fixed-width digit layout.
                    Dim sKakuteiYmd As String = Com06.Com06_99toDD(m_Seqsk.SEIQ_KAKUTEI_YMD)
                    Dim sTxtSimeYmd As String = .Text
                    Dim sDisplayTxtSimeYmd As String = Com06.ToYMDFormat(txtSimeYmd.Text, Com06.FORMAT_DATE_TYPE.SLASH_YMD)

                    If sKakuteiYmd >= sTxtSimeYmd Then
                        ' A hit appends to sRtn and exits, so the insert is refused outright with
                        ' no prompt. The slash-formatted date is used only in the message text.
                        sRtn &= sDisplayTxtSimeYmd & "の請求確定済みのため、" & "登録できません。"
                        Exit Sub
                    End If
                End With
            End If
            'ヘッダー情報に転記している項目も同じことはやっているが
            '明細行を有するデータの仕組み上ヘッダーテーブルの値をあてにしていないため
            '再チェックしておいた方がよい
            If Trim(m_Seqsk.SEIQ_SIM_YMD) <> "" AndAlso m_UriNew.SIME_TYPE = 0 Then
                ' Unlike the confirmation check above, a closing date on or after the entered one
                ' only adds a warning to sMsg, and the user can still proceed.
                With txtSimeYmd
                    Dim sSimeYmd As String = Com06.Com06_99toDD(m_Seqsk.SEIQ_SIM_YMD)
                    Dim sTxtSimeYmd As String = .Text
                    Dim sDisplayTxtSimeYmd As String = .DisplayText

                    ' Example: with the same date, SEIQ_FL 1 and SEK_PRN_FL 0, the plain closed
                    ' text is added; with SEK_PRN_FL 1 instead, the closed-and-issued text is
                    ' added. A closing date earlier than the entered one matches no Case and adds
                    ' nothing.
                    Select Case sSimeYmd
                        Case Is >= sTxtSimeYmd
                            If sSimeYmd = sTxtSimeYmd Then
                                If m_Seqsk.SEIQ_FL = 1 Then
                                    ' CInt throws on a non-numeric SEK_PRN_FL, and the Catch
                                    ' reports that as an error rather than a warning.
                                    If CInt(m_Seqsk.SEK_PRN_FL) = 0 Then
                                        sMsg &= sDisplayTxtSimeYmd & "の請求締切済みです。" & vbNewLine _
                                              & "（[はい]を押下した場合は、再度" & sDisplayTxtSimeYmd & "の請求締切処理を行って下さい。）" _
                                              & vbNewLine & vbNewLine
                                    Else
                                        sMsg &= sDisplayTxtSimeYmd & "の請求締切済み、請求書発行済みです。" & vbNewLine _
                                              & "（[はい]を押下した場合は、再度" & sDisplayTxtSimeYmd & "の請求締切処理及び請求書発行を行って下さい。）" _
                                              & vbNewLine & vbNewLine
                                    End If
                                Else
                                    If CInt(m_Seqsk.SEK_PRN_FL) = 0 Then
                                        sMsg &= sDisplayTxtSimeYmd & "の請求締切済みです。" & vbNewLine _
                                              & "（[はい]を押下した場合は、再度" & sDisplayTxtSimeYmd & "の請求締切処理を行って下さい。）" _
                                              & vbNewLine & vbNewLine
                                    Else
                                        sMsg &= sDisplayTxtSimeYmd & "の請求締切済み、請求書未発行です。" & vbNewLine _
                                              & "（[はい]を押下した場合は、再度" & sDisplayTxtSimeYmd & "の請求締切処理を行って下さい。）" _
                                              & vbNewLine & vbNewLine
                                    End If
                                End If
                            Else
                                ' When the closing date is later than the entered date, SEIQ_FL is
                                ' not consulted; only SEK_PRN_FL decides whether the re-issue
                                ' instruction is included.
                                If CInt(m_Seqsk.SEK_PRN_FL) = 0 Then
                                    sMsg &= sDisplayTxtSimeYmd & "の請求締切済みです。" & vbNewLine _
                                          & "（[はい]を押下した場合は、再度" & sDisplayTxtSimeYmd & "の請求締切処理を行って下さい。）" _
                                          & vbNewLine & vbNewLine
                                Else
                                    sMsg &= sDisplayTxtSimeYmd & "の請求締切済みです。" & vbNewLine _
                                          & "（[はい]を押下した場合は、再度" & sDisplayTxtSimeYmd & "の請求締切処理及び請求書発行を行って下さい。）" _
                                          & vbNewLine & vbNewLine
                                End If
                            End If
                    End Select
                End With
            End If
            '追加の場合請求確定・請求締切のチェックまで
            If sMsg <> "" Then
                ' Button2 makes No the default, so Enter cancels. Any answer but Yes exits with
                ' sRtn empty, and Finally still runs the failure path, with an empty ErrMsg.
                If MessageBox.Show(sMsg & "この内容で登録しますか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then
                    Exit Sub
                End If
            End If

            '------更新スレッド起動処理-------
            m_bLetSokudenNouhin = chkSokudenNhn.Checked

            '更新バックグラウンドタスク固有項目セット
            With m_BgKousin
                ' MntYmd is taken from FK01.gcnnMain.GetSvrTime at this moment, after the user has
                ' confirmed any warnings.
                .Initialize()
                .TaskType = bgKousinType.DataInsert
                .MntYmd = FK01.gcnnMain.GetSvrTime(False)
            End With
            ' Resetting m_BgKick_WithWait here means no settings from an earlier KickKizaiLst or
            ' KickHinYoteiLst call remain on it when bgwKousin starts.
            m_BgKick_WithWait.Initialize()

            '更新非同期処理を開始
            bgwKousin.RunWorkerAsync()

            ' Only this line makes the save count as started. If RunWorkerAsync throws, for
            ' example because the worker is still busy, control reaches the Catch with bNormalEnd
            ' False.
            bNormalEnd = True
            Exit Sub

        Catch ex As Exception
            Dim sTRACE As New StackTrace
            Dim sMTHD As StackFrame = sTRACE.GetFrame(0)
            sRtn = ex.Message & vbNewLine & vbNewLine _
                 & sMTHD.GetMethod().ReflectedType.ToString & vbNewLine _
                 & sMTHD.GetMethod.Name

        Finally
            ' Initialize clears m_BgKousin before the failure fields are filled, so task values
            ' set on the success path do not survive into SubAfterKousinBtn.
            If bNormalEnd = False Then
                'エラーの場合更新処理は行われていないため直ちに画面を解除する
                '共通更新後処理呼出し（更新後処理内包）
                With m_BgKousin
                    .Initialize()
                    .TaskType = bgKousinType.DataInsert
                    'ここで必ずＯＫ以外の値にしておく
                    .Result = bgKousinResult.Err
                    .ErrMsg = sRtn
                    .FocusRow = iBfRow
                    .FocusCol = iBfCol
                    .FocusCtl = oBfCtl
                End With
                '各画面個別事後処理（コントロール状態を保存前に戻す）
                SubAfterKousinBtn()
            End If

        End Try
    End Sub


    'データ更新処理
    Private Sub SubDataUpdate()

        ' Same flow and error handling as SubDataInsert, with task type DataUpdate, txtDenNo added
        ' to the log, and more conditional date checks.
        Dim sRtn As String = ""
        Dim sMsg As String = ""         '保存時の注意文言用
        Dim oBfCtl As Control = Nothing            '更新直前フォーカス位置（コントロール）
        Dim iBfRow As Integer = -1                 '更新直前フォーカス位置（スプレッド行）
        Dim iBfCol As Integer = -1                 '更新直前フォーカス位置（スプレッド列）
        Dim bNormalEnd As Boolean = False

        Try

            '処理開始直後、速伝納品フラグ初期化
            m_bLetSokudenNouhin = False

            '未保存データのＳＰＲＥＡＤセルデータを更新する
            Call CellUpdateFromEditor(btnF5)  'SPREADの変更内容をTEOに反映（テンキー用）
            Me.Enabled = False

            Call FK01.FK01_WriteOpeLog("修正", _
                                       "売上No: " & txtDenNo.Text & ", 得意先コード: " & txtTokskCd.Text & ", 伝票日付: " & txtDenYmd.Text.Trim _
                                     & ", 締切形式: " & cboSimeType.SelectedItem.Text _
                                     & ", 税処理区分: " & m_Target.TAX_PROC_FL & "(" & cboTaxProcFl.SelectedItem.Text & ")")

            '＜単項目チェック処理開始＞*******************************************************

            'スプレッドデータを構造体にセット
            If ReadSpdToList(sRtn) <> 0 Then
                Exit Sub
            End If

            'スプレッドの単項目チェック　
            If ErrCheck_2(oBfCtl, iBfRow, iBfCol, sRtn) <> 0 Then
                Exit Sub
            End If

            'ヘッダーコントロールデータ取得
            If ReadHdControlsToStruct(sRtn) <> 0 Then
                Exit Sub
            End If

            '明細行データセット
            With m_clsUri
                If .SetBdList_DenpyoZei(m_UriNew.TAX_PROC_FL, m_Toksk.TAX_HSU_FL, m_UriNew.GENKAKE_FL, True,
                             g_TotalByZeirit, m_UriNew, m_UriOld, sRtn) <> 0 Then
                    Exit Sub
                End If
            End With

            '一括の場合のみ'ヘッダー情報更新（戻りもらわないが念のため）
            If m_UriNew.SIME_TYPE = FKDef.genmSimeType.Tudo Then
                If m_clsUri.SetHd_KaisyuKin(m_SimeYmdChkArgs.KAISYU_CD(0), m_UriNew, sRtn) < 0 Then
                    Exit Sub
                End If
            End If

            ' The confirmation check runs when either the new or the stored slip uses a closing
            ' type other than Tudo, so moving a slip into or out of Tudo is still checked. It is
            ' skipped entirely when m_bGenkaOnlyEdit is True.
            If (m_UriNew.SIME_TYPE <> FKDef.genmSimeType.Tudo OrElse m_UriOld.SIME_TYPE <> FKDef.genmSimeType.Tudo) Then
                '請求確定チェック
                If m_bGenkaOnlyEdit = False AndAlso Trim(m_Seqsk.SEIQ_KAKUTEI_YMD) <> "" Then
                    With txtSimeYmd
                        Dim sKakuteiYmd As String = Com06.Com06_99toDD(m_Seqsk.SEIQ_KAKUTEI_YMD)
                        Dim sTxtSimeYmd As String = .Text
                        Dim sDisplayTxtSimeYmd As String = Com06.ToYMDFormat(txtSimeYmd.Text, Com06.FORMAT_DATE_TYPE.SLASH_YMD)

                        If sKakuteiYmd >= sTxtSimeYmd Then
                            ' A hit refuses the update outright, as in SubDataInsert.
                            sRtn &= sDisplayTxtSimeYmd & "の請求確定済みのため、" & "修正できません。"
                            Exit Sub
                        End If
                    End With
                End If
            End If
            '請求締切チェック
            If (m_UriNew.SIME_TYPE <> FKDef.genmSimeType.Tudo OrElse m_UriOld.SIME_TYPE <> FKDef.genmSimeType.Tudo) Then
                If m_bGenkaOnlyEdit = False Then
                    ' Warnings are gathered only when KESSAN_SETL_YMD is blank and a closing date
                    ' exists. A cost-only edit skips this whole block.
                    If m_UriNew.KESSAN_SETL_YMD.Trim = "" _
                            AndAlso Trim(m_Seqsk.SEIQ_SIM_YMD) <> "" Then
                        With txtSimeYmd
                            Dim sSimeYmd As String = Com06.Com06_99toDD(m_Seqsk.SEIQ_SIM_YMD)
                            ' The stored closing date from m_UriOld.SIME_YMD is always checked
                            ' first; the entered date is checked only when it differs.
                            Dim sOldSimeYmd As String = Com06.Com06_99toDD(m_UriOld.SIME_YMD)
                            Dim sOldDisplayTxtSimeYmd As String = Com06.ToYMDFormat(sOldSimeYmd, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                            Dim sTxtSimeYmd As String = .Text
                            Dim sDisplayTxtSimeYmd As String = .DisplayText

                            '旧締日についてのチェック
                            Select Case sSimeYmd
                                ' Same branch table as in SubDataInsert, applied to the stored
                                ' date. Here each warning ends with one line break, and one blank
                                ' line is added after the whole block.
                                Case Is >= sOldSimeYmd
                                    If sSimeYmd = sOldSimeYmd Then
                                        If m_Seqsk.SEIQ_FL = 1 Then
                                            If CInt(m_Seqsk.SEK_PRN_FL) = 0 Then
                                                sMsg &= sOldDisplayTxtSimeYmd & "の請求締切済みです。" & vbNewLine _
                                                      & "（[はい]を押下した場合は、再度" & sOldDisplayTxtSimeYmd & "の請求締切処理を行って下さい。）" _
                                                      & vbNewLine
                                            Else
                                                sMsg &= sOldDisplayTxtSimeYmd & "の請求締切済み、請求書発行済みです。" & vbNewLine _
                                                      & "（[はい]を押下した場合は、再度" & sOldDisplayTxtSimeYmd & "の請求締切処理及び請求書発行を行って下さい。）" _
                                                      & vbNewLine
                                            End If
                                        Else
                                            If CInt(m_Seqsk.SEK_PRN_FL) = 0 Then
                                                sMsg &= sOldDisplayTxtSimeYmd & "の請求締切済みです。" & vbNewLine _
                                                      & "（[はい]を押下した場合は、再度" & sOldDisplayTxtSimeYmd & "の請求締切処理を行って下さい。）" _
                                                      & vbNewLine
                                            Else
                                                sMsg &= sOldDisplayTxtSimeYmd & "の請求締切済み、請求書未発行です。" & vbNewLine _
                                                      & "（[はい]を押下した場合は、再度" & sOldDisplayTxtSimeYmd & "の請求締切処理を行って下さい。）" _
                                                      & vbNewLine
                                            End If
                                        End If
                                    Else
                                        If CInt(m_Seqsk.SEK_PRN_FL) = 0 Then
                                            sMsg &= sOldDisplayTxtSimeYmd & "の請求締切済みです。" & vbNewLine _
                                                  & "（[はい]を押下した場合は、再度" & sOldDisplayTxtSimeYmd & "の請求締切処理を行って下さい。）" _
                                                  & vbNewLine
                                        Else
                                            sMsg &= sOldDisplayTxtSimeYmd & "の請求締切済みです。" & vbNewLine _
                                                  & "（[はい]を押下した場合は、再度" & sOldDisplayTxtSimeYmd & "の請求締切処理及び請求書発行を行って下さい。）" _
                                                  & vbNewLine
                                        End If
                                    End If
                            End Select

                            ' Example: when the stored and entered dates are equal, at most one
                            ' warning is added. When they differ, both checks can add text, and
                            ' the block gains a leading line naming the change from old to new.
                            If sOldSimeYmd <> sTxtSimeYmd Then
                                '締日が変更された場合のみ新締日についてのチェックを行う
                                Select Case sSimeYmd
                                    Case Is >= sTxtSimeYmd
                                        If sSimeYmd = sTxtSimeYmd Then
                                            If m_Seqsk.SEIQ_FL = 1 Then
                                                If CInt(m_Seqsk.SEK_PRN_FL) = 0 Then
                                                    sMsg &= sDisplayTxtSimeYmd & "の請求締切済みです。" & vbNewLine _
                                                          & "（[はい]を押下した場合は、再度" & sDisplayTxtSimeYmd & "の請求締切処理を行って下さい。）" _
                                                          & vbNewLine
                                                Else
                                                    sMsg &= sDisplayTxtSimeYmd & "の請求締切済み、請求書発行済みです。" & vbNewLine _
                                                          & "（[はい]を押下した場合は、再度" & sDisplayTxtSimeYmd & "の請求締切処理及び請求書発行を行って下さい。）" _
                                                          & vbNewLine
                                                End If
                                            Else
                                                If CInt(m_Seqsk.SEK_PRN_FL) = 0 Then
                                                    sMsg &= sDisplayTxtSimeYmd & "の請求締切済みです。" & vbNewLine _
                                                          & "（[はい]を押下した場合は、再度" & sDisplayTxtSimeYmd & "の請求締切処理を行って下さい。）" _
                                                          & vbNewLine
                                                Else
                                                    sMsg &= sDisplayTxtSimeYmd & "の請求締切済み、請求書未発行です。" & vbNewLine _
                                                          & "（[はい]を押下した場合は、再度" & sDisplayTxtSimeYmd & "の請求締切処理を行って下さい。）" _
                                                          & vbNewLine
                                                End If
                                            End If
                                        Else
                                            If CInt(m_Seqsk.SEK_PRN_FL) = 0 Then
                                                sMsg &= sDisplayTxtSimeYmd & "の請求締切済みです。" & vbNewLine _
                                                      & "（[はい]を押下した場合は、再度" & sDisplayTxtSimeYmd & "の請求締切処理を行って下さい。）" _
                                                      & vbNewLine
                                            Else
                                                sMsg &= sDisplayTxtSimeYmd & "の請求締切済みです。" & vbNewLine _
                                                      & "（[はい]を押下した場合は、再度" & sDisplayTxtSimeYmd & "の請求締切処理及び請求書発行を行って下さい。）" _
                                                      & vbNewLine
                                            End If
                                        End If
                                End Select

                                If sMsg <> "" Then
                                    ' The prefix wraps all text gathered so far, including any
                                    ' stored-date warning, and is added only if at least one check
                                    ' produced text.
                                    sMsg = "請求締日を" & sOldDisplayTxtSimeYmd & "から" _
                                         & sDisplayTxtSimeYmd & "へ変更しようとしています。" & vbNewLine _
                                         & sMsg
                                End If
                            End If
                        End With
                    End If
                    ' A single blank line separates this block from the transfer warning that may
                    ' follow.
                    If sMsg <> "" Then sMsg &= vbNewLine
                End If
            End If

            '転記済みの伝票を変更しようとしている場合
            If m_UriOld.TENSO_FL = FKDef.genmTensoFl.Sumi Then
                ' A slip whose stored TENSO_FL is Sumi always adds this warning, whatever
                ' m_bGenkaOnlyEdit is. The second line depends on the global
                ' FK01.gunyAKAKUROTENKI_KBN.
                sMsg &= "転記済みのデータを更新しようとしています。" & vbNewLine
                If FK01.gunyAKAKUROTENKI_KBN = FKDef.genmAkakuroTenkiKbn.Ari Then
                    sMsg &= "（[はい]を選択した場合は修正前赤伝と修正後黒伝を発行します。）" & vbNewLine
                Else
                    sMsg &= "（[はい]を選択した場合は会計データの修正もして下さい。）" & vbNewLine
                End If
                sMsg &= vbNewLine
            End If

            If sMsg <> "" Then
                ' As in SubDataInsert, No is the default, and anything but Yes ends in the failure
                ' path with no error text.
                If MessageBox.Show(sMsg & "この内容で更新してもよろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then
                    Exit Sub
                End If
            End If

            '------更新スレッド起動処理-------
            m_bLetSokudenNouhin = chkSokudenNhn.Checked

            '更新バックグラウンドタスク固有項目セット
            With m_BgKousin
                .Initialize()
                .TaskType = bgKousinType.DataUpdate
                .MntYmd = FK01.gcnnMain.GetSvrTime(False)
            End With
            m_BgKick_WithWait.Initialize()

            '更新非同期処理を開始
            bgwKousin.RunWorkerAsync()

            bNormalEnd = True
            Exit Sub

        Catch ex As Exception
            Dim sTRACE As New StackTrace
            Dim sMTHD As StackFrame = sTRACE.GetFrame(0)
            sRtn = ex.Message & vbNewLine & vbNewLine _
                 & sMTHD.GetMethod().ReflectedType.ToString & vbNewLine _
                 & sMTHD.GetMethod.Name

        Finally
            ' The failure record is tagged DataUpdate, matching the task type this routine would
            ' have started.
            If bNormalEnd = False Then
                'エラーの場合更新処理は行われていないため直ちに画面を解除する
                '共通更新後処理呼出し（更新後処理内包）
                With m_BgKousin
                    .Initialize()
                    .TaskType = bgKousinType.DataUpdate
                    'ここで必ずＯＫ以外の値にしておく
                    .Result = bgKousinResult.Err
                    .ErrMsg = sRtn
                    .FocusRow = iBfRow
                    .FocusCol = iBfCol
                    .FocusCtl = oBfCtl
                End With
                '各画面個別事後処理（コントロール状態を保存前に戻す）
                SubAfterKousinBtn()
            End If

        End Try
    End Sub

#End Region

End Class


Partial Public Class FRM_D11_001

#Region "コントロール定義"

#End Region

End Class
