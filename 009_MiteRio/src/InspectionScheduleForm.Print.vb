' Prints and exports the inspection schedule and inspection record results shown in spdBody.
' SubChangeMode controls the function keys, and F10 and F11 are enabled only once results are
' displayed. For F10, CheckZenkaiPritner resolves a printer, and PrintCommon checks the template,
' opens the progress form and picks the sheet for the report kind. PrintCommon then calls
' PrintData, which fills the template through XlsxReport1, calling MakeNewPage for each page and
' PrintKeisen for each row, and the finished document goes to preview or straight to print. F11
' skips the template and hands spdBody with a condition summary to Com08. The progress form
' m_frmSyori and the m_Design_* layout fields are shared, and PrintCommon must set them before
' PrintData runs.
Imports MiteRio.AppCommon
Imports MiteRio.Com01
Imports MiteRio.Com02
Imports MiteRio.Com03
Imports MiteRio.Com04
Imports MiteRio.IniFileHelper
Imports MiteRio.Com06
Imports MiteRio.Com07
Imports MiteRio.Com08
Imports MiteRio.MDL_LG10_Main
Imports MiteRio.MDL_LG10_001


Partial Public Class InspectionScheduleForm
    Inherits BaseForm

    '---印刷処理に関した定義部分---
    '-------------------------------------------
    '   印刷処理(帳票・エクセル)
    '-------------------------------------------
    ' ***********************************************
    ' * 機能      : モードを変更する
    ' * 
    ' * 関数名    : SubChangeMode()
    ' * 
    ' * 機能説明  : モードを変更するのに必要な項目のセットを行なう
    ' * 
    ' * 備考      : 
    ' * 
    ' * 引数      : PI_Mode 設定モード
    ' * 
    ' * 戻り値    : 
    ' * 
    ' * 処理説明  : 1. 
    ' ***********************************************
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        ' An invalid mode and a caught exception both end up in this one string, and it is shown
        ' once in the Finally block, so a failing call produces a single message box.
        Dim strErr As String = ""

        Try

            Select Case PI_Mode
                ' Used when initialisation failed: the condition panel is hidden and every
                ' function key from F5 to F11 is disabled, so nothing can be printed or exported.
                Case MyMode.InitErr

                    'パネルMasterの表示設定
                    pnl1.Visible = False

                    '//////////////////////////////////////////////////////////////////////////////////////////////////
                    '業務用に再追加
                    '//////////////////////////////////////////////////////////////////////////////////////////////////
                    'メニュー＆ファンクションボタンの設定（C-mode:初期表示）
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)

                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                ' The panel is shown, but every function key stays out of use until a search has
                ' produced results. Focus goes to the report type combo.
                Case MyMode.Init
                    'パネルMasterの表示設定
                    pnl1.Visible = True

                    '//////////////////////////////////////////////////////////////////////////////////////////////////
                    '業務用に再追加
                    '//////////////////////////////////////////////////////////////////////////////////////////////////
                    'メニュー＆ファンクションボタンの設定（C-mode:初期表示）
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                    'フォーカス制御
                    Me.ActiveControl = Me.FormTypeCombo

                ' Hyoji is the only mode that enables F10 (print) and F11 (Excel). F5 to F9 stay
                ' out of use, and the result grid is shown and focused.
                Case MyMode.Hyoji

                    '//////////////////////////////////////////////////////////////////////////////////////////////////
                    '業務用に再追加
                    '//////////////////////////////////////////////////////////////////////////////////////////////////
                    'メニュー＆ファンクションボタンの設定（C-mode:初期表示）
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)
                    'スプレッドの表示/非表示設定
                    spdBody.Visible = True

                    'フォーカス制御
                    Me.ActiveControl = Me.spdBody


                ' An unknown mode changes no controls and only produces the message. Execution
                ' still reaches the assignment below.
                Case Else
                    strErr = "入力パラメータが不正です。" & vbCrLf & "PI_Mode = " & PI_Mode & "  SubChangeModeプロシージャ"
            End Select

            ' m_mode records the requested value even when it fell into Case Else. It is left
            ' unchanged only if an exception was thrown earlier.
            m_mode = PI_Mode

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf &
            st.GetMethod().ReflectedType.ToString & vbCrLf &
            st.GetMethod().Name
        Finally
            'エラー表示
            If Not strErr = "" Then
                MessageBox.Show(strErr, "検査予定・実施表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    'Check処理
    '//////////////////////////////////////////////////////////////////////////////////////////////////
    '削除区分　概要:C-区分  機能:
    'F１は使用不可
    '//////////////////////////////////////////////////////////////////////////////////////////////////
    Protected Overrides Sub SubF5Syori()

        '//////////////////////////////////////////////////////////////////////////////////////////////////
        '未定義
        '//////////////////////////////////////////////////////////////////////////////////////////////////
    End Sub

    '//////////////////////////////////////////////////////////////////////////////////////////////////
    '行削除　概要:C-区分  機能:未定義
    '//////////////////////////////////////////////////////////////////////////////////////////////////
    Protected Overrides Sub SubF6Syori()

        '//////////////////////////////////////////////////////////////////////////////////////////////////
        '未定義
        '//////////////////////////////////////////////////////////////////////////////////////////////////
    End Sub

    '//////////////////////////////////////////////////////////////////////////////////////////////////
    '行挿入　概要:C-区分  機能:未定義
    '//////////////////////////////////////////////////////////////////////////////////////////////////
    Protected Overrides Sub SubF7Syori()

        '//////////////////////////////////////////////////////////////////////////////////////////////////
        '未定義
        '//////////////////////////////////////////////////////////////////////////////////////////////////
    End Sub

    '//////////////////////////////////////////////////////////////////////////////////////////////////
    '行訂正　概要:C-区分　機能:エリア挿入
    '//////////////////////////////////////////////////////////////////////////////////////////////////
    Protected Overrides Sub SubF8Syori()
    End Sub

    '//////////////////////////////////////////////////////////////////////////////////////////////////
    '見積　概要:C-区分  機能:未定義
    '//////////////////////////////////////////////////////////////////////////////////////////////////
    Protected Overrides Sub SubF9Syori()

        '//////////////////////////////////////////////////////////////////////////////////////////////////
        '未定義
        '//////////////////////////////////////////////////////////////////////////////////////////////////

    End Sub

    '//////////////////////////////////////////////////////////////////////////////////////////////////
    '印刷　概要:C-区分  機能:未定義
    '//////////////////////////////////////////////////////////////////////////////////////////////////
    Protected Overrides Sub SubF10Syori()
        ' Any failure is reported through strErr in the Finally block. Steps that show their own
        ' message leave it empty, so nothing is shown twice.
        Dim strErr As String = ""
        Dim strPrinterNm As String = ""

        Try
            ' The operation log records the report type, the planned inspection period and the
            ' customer code.
            FK01_WriteOpeLog("印刷", "帳票種別: " & Me.FormTypeCombo.Text & "," &
            "検査予定月: " & Me.txtKensaYmYoteiFr.Text.Trim & "～" & Me.txtKensaYmYoteiTo.Text.Trim & ", " &
            "得意先コード: " & Me.txtTokskCd.Text.Trim)

            ' The guard checks the grid, not _dataSet. Exiting here still runs the Finally block,
            ' which resets the default printer and re-enables the form.
            If Me.spdBody.ActiveSheet.RowCount = 0 Then
                strErr = "出力するデータがありません"
                Exit Try
            End If

            ' The form is disabled for the whole print job. The Finally block re-enables it on
            ' every path, including early exits and exceptions.
            Me.Enabled = False
            Cursor = Cursors.WaitCursor


            'プリンタチェック
            If (CheckZenkaiPritner(strPrinterNm, strErr)) < 0 Then
                ' A negative result means no usable printer was found, or an exception occurred.
                ' In the first case CheckZenkaiPritner has already shown its own message and left
                ' strErr empty.
                Exit Try
            End If
            ' The resolved printer becomes the default only for this job. The Finally block always
            ' restores gstrDefaultPrinterNm, even if this line was never reached.
            FK01_SetDefaultPrinter(strPrinterNm)

            'エクセル出力処理共通
            If (PrintCommon(False, strErr)) < 0 Then
                ' PrintData shows its own message and leaves PO_ErrMsg empty. A failure there
                ' therefore exits without a second message, and the progress form it left open is
                ' closed in the Finally block.
                Exit Try
            End If
            '印刷   

            'プレビュー画面へ
            Dim frmPreview As New FRM_COM01_Preview("検査予定・実施表",
                gstrMyTmpDirNm & "\" & "検査予定・実施表",
                strPrinterNm)

            ' The inner Try/Finally disposes the preview form even when SetDocument or printing
            ' throws. The outer Catch then turns the exception into the message.
            Try
                ' The document is fetched by the same title that PrintData passed to Report.Start,
                ' so the two strings must stay identical.
                frmPreview.SetDocument(Me.XlsxReport1.GetDocument("検査予定・実施表"))

                'プレビューモードで表示
                If Me.chkPreview.Checked Then
                    ' The preview checkbox decides between an interactive preview dialog and
                    ' sending the document straight to the printer chosen above.
                    frmPreview.ShowDialog(Me)
                Else
                    frmPreview.PrintDirect()
                End If
            Finally
                frmPreview.Dispose()
            End Try
            frmPreview = Nothing

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf &
            st.GetMethod().ReflectedType.ToString & vbCrLf &
            st.GetMethod().Name
        Finally
            ' The saved default printer is restored on every exit path, including the empty-grid
            ' exit that happens before the printer was changed.
            FK01_SetDefaultPrinter(gstrDefaultPrinterNm)
            '印刷中メッセージを閉じる
            Try
                ' PrintCommon closes the progress form only on success. After a failure it may
                ' still be open here, so it is brought forward and closed, and any error from this
                ' is swallowed so the form still gets re-enabled.
                If Not m_frmSyori Is Nothing Then
                    FK01_FncToTopGamen(Me.Handle, "")

                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception

            End Try

            ' This restores the form and cursor that were changed at the start, including after an
            ' exception.
            Me.Enabled = True
            Cursor = Cursors.Default

            'エラー表示
            If Not strErr = "" Then
                MessageBox.Show(strErr, "検査予定・実施表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    '―――――――――――――――――――――――――――――――――――――――
    '機能      : Excel出力を行う
    '
    '関数名    : SubF11Syori
    '
    '機能説明  : Excelフォームを作成し、データを作成する
    '
    '引数      : 
    '
    '備考      : 
    '
    '処理説明  : 1. 
    '―――――――――――――――――――――――――――――――――――――――
    Protected Overrides Sub SubF11Syori()
        ' Excel output builds a plain-text summary of the conditions and passes it with the grid
        ' to Com08. It does not use the template, PrintCommon or XlsxReport1.
        Dim strErr As String = ""

        Try
            ' Unlike the print log, this log records both the planned and the previous inspection
            ' periods.
            FK01_WriteOpeLog("エクセル", "帳票種別: " & Me.FormTypeCombo.Text & ", " & _
              "検査予定月: " & Me.txtKensaYmYoteiFr.Text.Trim & "～" & Me.txtKensaYmYoteiTo.Text.Trim & ", " & _
              "検査実施月: " & Me.txtKensaYmZenkaiFr.Text.Trim & "～" & Me.txtKensaYmZenkaiTo.Text.Trim)

            ' The same empty-grid guard as printing; the Finally block still re-enables the form.
            If Me.spdBody.ActiveSheet.RowCount = 0 Then
                strErr = "出力するデータがありません"
                Exit Try
            End If

            Me.Enabled = False
            Cursor = Cursors.WaitCursor

            '印刷条件
            m_prtJoken.Length = 0
            ' The buffer is cleared first so a repeated export does not append to the previous
            ' summary. The first line is the selected report type, so the combo must have a
            ' selected item.
            m_prtJoken.AppendLine(Me.FormTypeCombo.SelectedItem.Text & " ")
            ' Combo indexes 0 to 3 are treated as planned-inspection reports and the rest as
            ' previous-inspection reports, so the combo order must match this split. For example,
            ' index 2 adds the planned date line and index 5 the previous date line. The dates
            ' come from m_Joken, not from the text boxes that were logged.
            If Me.FormTypeCombo.SelectedIndex < 4 Then
                '検査予定
                m_prtJoken.AppendLine("検査予定日: " & Com06_DayFmt(m_Joken.KensaYmYoteiFr) & "～" & Com06_DayFmt(m_Joken.KensaYmYoteiTo) & " ")
            Else
                '前回検査実績
                m_prtJoken.AppendLine("前回検査日: " & Com06_DayFmt(m_Joken.KensaYmZenkaiFr) & "～" & Com06_DayFmt(m_Joken.KensaYmZenkaiTo) & " ")
            End If
            ' Each condition line puts a code and its display name from the form's labels. Empty
            ' codes still produce the line with blank values.
            m_prtJoken.AppendLine("得意先: " & Me.txtTokskCd.Text & " " & Me.lblTokskRm.Text)
            m_prtJoken.AppendLine("商品: " & Me.txtHinCd.Text & " " & Me.ProductNameLabel.Text)
            m_prtJoken.AppendLine("単品の在籍倉庫: " & Me.txtSoukoCd_Seki.Text & " " & Me.lblSoukoRm_Seki.Text)
            ' This is the last summary line. The finished text, the grid and the title used as the
            ' sheet name go to Com08.SetExceDirectOut, which reports failure through strErr.
            m_prtJoken.AppendLine("受注の事業所: " & Me.BusinessCombo.Text)

            'エクセルシート名=帳票タイトル
            Com08.SetExceDirectOut(Me, "検査予定・実施表", Me.spdBody, m_prtJoken, strErr)

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf &
            st.GetMethod().ReflectedType.ToString & vbCrLf &
            st.GetMethod().Name
        Finally
            '印刷中メッセージを閉じる
            Try
                ' No progress form is opened on this path, but one left open by an earlier failed
                ' print is closed here.
                If Not m_frmSyori Is Nothing Then
                    FK01_FncToTopGamen(Me.Handle, "")

                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception

            End Try

            Me.Enabled = True
            Cursor = Cursors.Default

            'エラー表示
            If Not strErr = "" Then
                MessageBox.Show(strErr, "検査予定・実施表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    '//////////////////////////////////////////////////////////////////////////////
    '機能      : 標準帳票の前回出力のプリンタ名を探す
    '
    '関数名    : CheckZenkaiPritner
    '
    '戻り値    : 0 = 正常終了, 0以外 = エラー
    '
    '機能説明  : 
    '        初期のプリンタとしてセットする 
    '
    '備考      : 
    '
    '		処理説明	: 1. プリンタ名をIniファイルより取得する
    '
    '            　　 2. プリンタ名のチェックを行う
    '　　　　　　　　 　2-1. 存在しないときはエラーメッセージ表示して中止する
    ' ***********************************************
    Private Function CheckZenkaiPritner(ByRef PO_PrinterNm As String,
                            ByRef PO_ErrMsg As String) As Integer

        ' The result stays -255 unless the end of the Try block is reached, so every early exit or
        ' exception reports failure.
        Dim RtnInt As Integer = -255

        Try
            ' The output is cleared first so that any failure returns an empty printer name.
            PO_PrinterNm = ""

            Dim strPrinterNm = ""
            Dim strIniPrinterNm = ""
            Dim WanPrinter As Boolean = False

            'Iniファイルから前回のプリンタ名を取得
            Com05_IniGet(gstrMyPgIniFullPath, Me.Name, m_iniKeyPrinterNm, strIniPrinterNm)

            Dim strUsePrinterNm As String = ""
            ' The printer name saved in the ini file under this form's name and m_iniKeyPrinterNm
            ' is checked by Com02_CheckWanPrinter. Its return value is preferred, and strPrinterNm
            ' is used as the fallback below.
            strUsePrinterNm = Com02_CheckWanPrinter(strIniPrinterNm, strPrinterNm, WanPrinter)

            ' From here strUsePrinterNm holds the resolved printer name, and it is
            ' returned through PO_PrinterNm.
            If strUsePrinterNm = "" Then
                ' When preview is checked, an empty name is accepted and the function still
                ' returns 0, so the preview form receives an empty printer name. Direct printing
                ' without any printer is refused.
                strUsePrinterNm = strPrinterNm
                If chkPreview.Checked = False And strUsePrinterNm = "" Then
                    MessageBox.Show("使えるプリンタがありませんでした。印刷を中止します" & vbCrLf &
                    "プリンタを設定してください", "検査予定・実施表", MessageBoxButtons.OK)
                    ' The message has already been shown here, so PO_ErrMsg is left unchanged and
                    ' the caller only sees -255.
                    Exit Try
                End If
            End If


            PO_PrinterNm = strUsePrinterNm

            RtnInt = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
             st.GetMethod().ReflectedType.ToString & vbCrLf &
             st.GetMethod().Name

        Finally

        End Try

        Return RtnInt

    End Function

    ' ***********************************************
    ' * 機能      : Excel作成用データテーブルの物理名等を設定する
    ' * 
    ' * 関数名    : PrintCommon
    ' * 
    ' * 機能説明  : Excel作成の際に必要となるテーブル設定を行う
    ' *             XlsReport部品にセル設定を行ってるわけではない
    ' * 
    ' * 備考      : 
    ' * 
    ' * 引数      : PO_ErrMsg エラーメッセージ
    ' * 
    ' * 戻り値    : 0 = 正常終了, 0以外 = エラー
    ' * 
    ' * 処理説明  : 1. テンプレートファイルの存在確認を行う
    ' *             2. 対象帳票の設定 
    ' *             3. データの設定
    ' ***********************************************
    Protected Function PrintCommon(ByVal PI_ForExcel As Boolean,
                                                 ByRef PO_ErrMsg As String) As Integer

        ' This returns 0 only after the template was found and PrintData finished. Any other path
        ' keeps -255.
        Dim RtnInt As Integer = -255

        Try
            ' The message is cleared so the caller can tell a reported error from one PrintData
            ' has already shown.
            PO_ErrMsg = ""

            'Excelテンプレートドキュメントの設定を行う
            '　該当のフォルダに該当のファイル名が存在しているかのチェックを行う()
            If Com05_CheckFileExist(gstrXlsDirNm & "\" & m_ExcelTemplateNm, False) <> 0 Then
                ' The template file is gstrXlsDirNm\m_ExcelTemplateNm. When it is missing, the
                ' function returns before the progress form or any layout field is set.
                PO_ErrMsg = "デザインファイルがありません" & vbCrLf & _
                         "(" & gstrXlsDirNm & "\" & m_ExcelTemplateNm & ")"
                Exit Try
            End If
            '印刷中メッセージを表示
            m_frmSyori = New FRM_COM09_001(Me, True, {"データ出力中"})

            'エクセルのデザインヘッダー行数
            m_Design_StartRow = 7

            '2019/11/14 _001
            Select Case m_Joken.Tyohyo
                ' Each of the eight report kinds maps to its own sheet name constant, and
                ' MakeNewPage reuses the same constants as page titles. A kind not listed leaves
                ' m_Design_ShtNm as it was from the previous run.
                Case TyohyoSyu.TokskHinYotei
                    m_Design_ShtNm = C_XLS_SHEET_TOKSK_HIN_YOTEI
                Case TyohyoSyu.TokskYotei
                    m_Design_ShtNm = C_XLS_SHEET_TOKSK_YOTEI
                Case TyohyoSyu.HinYotei
                    m_Design_ShtNm = C_XLS_SHEET_HIN_YOTEIM
                Case TyohyoSyu.KensaYmdYotei
                    m_Design_ShtNm = C_XLS_SHEET_YOTEI
                Case TyohyoSyu.TokskHinZenkai
                    m_Design_ShtNm = C_XLS_SHEET_TOKSK_HIN_ZENKAI
                Case TyohyoSyu.TokskZenkai
                    m_Design_ShtNm = C_XLS_SHEET_TOKSK_ZENKAI
                Case TyohyoSyu.HinZenkai
                    m_Design_ShtNm = C_XLS_SHEET_HIN_ZENKAI
                Case TyohyoSyu.KensaYmdZenkai
                    m_Design_ShtNm = C_XLS_SHEET_ZENKAI
            End Select
            '2019/11/14 _001

            'エクセルのデザイン列数
            m_Design_Cols = C_DSN_COLS

            'デザインの１ページ行数
            m_Design_PageRow = C_DSN_PAGEROW

            'デザインのデーターの１ページあたりの行数指定
            m_Design_MeiCnt = C_DSN_MEI_CNT

            'データ出力        
            If PrintData(PI_ForExcel) < 0 Then
                ' PrintData has already shown its error, so PO_ErrMsg stays empty and the progress
                ' form stays open for the caller's Finally block to close.
                Exit Try
            End If

            ' The form is brought forward before the progress form closes so focus returns to this
            ' screen.
            FK01_FncToTopGamen(Me.Handle, PO_ErrMsg)

            '印刷中メッセージを閉じる
            m_frmSyori.Close()
            m_frmSyori = Nothing

            ' Success is reported only after the progress form is closed and cleared.
            RtnInt = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
             st.GetMethod().ReflectedType.ToString & vbCrLf &
             st.GetMethod().Name

        Finally

        End Try

        Return RtnInt

    End Function

    ' ***********************************************
    ' * 機能      : 出力対象データをすべてExcel出力する。　
    ' * 
    ' * 関数名    : PrintData
    ' * 
    ' * 機能説明  : テーブル毎、シート毎
    ' * 
    ' * 備考      : violet.netとの印刷仕方向き不向きがあるために分岐
    ' *             Excel出力は単なるコピーなので印刷機能に頼る
    ' *             但し、名前 等が変わっているので分岐している
    ' * 
    ' * 引数      : PI_ForExcel(true=EXCELの場合、false=Preview.Print() )
    ' * 
    ' * 戻り値    : 0 : 正常終了, 0以外 : エラー
    ' * 
    ' * 処理説明  : 1. 総ページ数を算出
    'テーブルのレコード数を総計して一括で行う
    ' *             2. Design名を元にシートを作成。 シートは２号帳票などで作成される際
    ' *                文字列型でN + Indexとする
    ' *             3. Design名ではなくDBのテーブルインデックスで行う
    ' *             4. Book作成は行わず、Page機能だけを使用する
    ' *             5. テンプレートの量が増加した場合ヘッダー部と明細部に分けて処理を行う？
    ' *             6. 条件が日付の場合はFromとToと分ける必要がある
    ' ***********************************************

    Private Function PrintData(ByVal PI_ForExcel As Boolean) As Integer

        ' strErrMsg covers exceptions and cancellation. It is shown inside this function, which is
        ' why callers receive only the return code.
        Dim strErrMsg As String = ""
        Dim dt As DataTable
        Dim RtnInt As Integer
        '1Pageあたりの印字行数
        Dim Design_PrintCnt As Integer

        ' The result starts as failure, and each Exit Try, including a cancellation, leaves it at
        ' -255.
        RtnInt = -255

        Try

            Dim PageCtr As Integer = 0
            Dim Design_Row As Integer
            With Me.XlsxReport1

                'Excel作成中ダイアログ初期化
                Dim ttlRecCnt As Integer = 0
                ' The progress maximum is the row count of every table in _dataSet, but the loop
                ' below walks only the "kokan" table. The bar advances once per kokan row.
                For i As Integer = 0 To _dataSet.Tables.Count - 1
                    ttlRecCnt += _dataSet.Tables(i).Rows.Count
                Next i
                ' m_frmSyori must already exist here, which PrintCommon guarantees by creating it
                ' before calling this function.
                m_frmSyori.SetBarValue(ttlRecCnt, 0, 0)

                ' This is the same template path that PrintCommon checked for existence.
                .FileName = gstrXlsDirNm & "\" & m_ExcelTemplateNm

                ' The report runs in single-report mode under the title that SubF10Syori later
                ' uses to fetch the document.
                .Report.Start(AdvanceSoftware.VBReport.ReportMode.One, "検査予定・実施表")

                'ページ開始処理呼び出し
                .Report.File()

                'データ出力開始
                PageCtr = 1

                '新しいページを印刷()
                MakeNewPage(PageCtr, _dataSet.Tables(0).Rows(0), _dataSet.Tables(0).TableName, PI_ForExcel)

                'テーブル件数分ループ
                m_xlsOutRowCount = 0
                ' Page 1 was built from row 0 of table 0, so that table must contain at least one
                ' row. The detail rows come from the table named "kokan"; if that name is absent,
                ' dt is Nothing and the Catch reports the error.
                dt = _dataSet.Tables("kokan")

                ' Design_PrintCnt is the row slot on the current page, and as an uninitialised
                ' Integer it starts at 0.
                For i As Integer = 0 To dt.Rows.Count - 1
                    Design_Row = m_Design_StartRow + m_xlsOutRowCount - 1
                    '出力行のカウント
                    If i <> 0 Then
                        ' A new page starts once the current page holds m_Design_MeiCnt rows. With
                        ' a per-page count of 3, rows 0 to 2 fill slots 0 to 2, and row 3 finds
                        ' the count at 3, opens page 2 and goes into slot 0. Row 0 is skipped
                        ' because page 1 already exists.
                        If Design_PrintCnt >= m_Design_MeiCnt Then
                            PageCtr += 1
                            '新しいページを印刷()
                            MakeNewPage(PageCtr, dt.Rows(i), dt.TableName, PI_ForExcel)
                            Design_PrintCnt = 0

                            '罫線用開始行クリア
                            m_xlsOutRowCount = 0
                        End If
                    End If

                    Dim v As DataRow = dt.Rows(i)
                    ' Each value goes into the template cell tagged with the marker name, shifted
                    ' down by Design_PrintCnt rows. The marker names must exist on the chosen
                    ' design sheet.
                    .Cell("**得意先コード", 0, Design_PrintCnt).Value = v.Item("TOKSK_CD").ToString()
                    .Cell("**得意先略名", 0, Design_PrintCnt).Value = v.Item("TOKSK_RM").ToString()
                    .Cell("**商品コード", 0, Design_PrintCnt).Value = v.Item("HIN_CD").ToString()
                    .Cell("**商品名", 0, Design_PrintCnt).Value = v.Item("HIN_NM").ToString()
                    .Cell("**単品管理No", 0, Design_PrintCnt).Value = v.Item("KANRI_NO").ToString()
                    ' Date columns are passed raw to Com06_DayFmt for display formatting, while
                    ' the code columns are written as plain strings.
                    .Cell("**検査予定日", 0, Design_PrintCnt).Value = Com06_DayFmt(v.Item("KENSA_YMD_YOTEI"))
                    .Cell("**前回検査日", 0, Design_PrintCnt).Value = Com06_DayFmt(v.Item("KENSA_YMD_ZENKAI"))

                    .Cell("**受注No", 0, Design_PrintCnt).Value = v.Item("JYU_NO").ToString()
                    .Cell("**現場名1", 0, Design_PrintCnt).Value = v.Item("GENBA_NM1").ToString()
                    .Cell("**配達日", 0, Design_PrintCnt).Value = Com06_DayFmt(v.Item("HAIT_YMD"))
                    ' A return date of "99991231" is printed as blank, and any other value is
                    ' formatted as a date. A DBNull value makes CStr throw, which ends output
                    ' through the Catch.
                    If CStr(v.Item("HENK_YMD")) = "99991231" Then
                        .Cell("**返却予定日", 0, Design_PrintCnt).Value = ""
                    Else
                        .Cell("**返却予定日", 0, Design_PrintCnt).Value = Com06_DayFmt(v.Item("HENK_YMD"))
                    End If

                    '罫線印刷
                    If PrintKeisen() < 0 Then

                        'エラー
                        Exit Try
                    End If

                    '出力行のカウント
                    Design_PrintCnt += 1
                    ' Both counters move only after PrintKeisen, so the borders are drawn on the
                    ' row that was just filled.
                    m_xlsOutRowCount += 1

                    ' DoEvents lets the progress form process a click on its cancel button. A
                    ' cancellation stops output, shows its message in the Finally block and
                    ' returns -255.
                    m_frmSyori.CountUp(0)
                    System.Windows.Forms.Application.DoEvents()
                    If m_frmSyori.CancelClicked Then
                        strErrMsg = "処理を中止しました。"
                        Exit Try
                    End If
                Next

                ' On success the page and report are ended here. The Finally block ends them again
                ' inside Try blocks that swallow errors, so both the success and the failure paths
                ' close them.
                .Page.End()
                .Report.End()
            End With
            RtnInt = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod().ReflectedType.ToString & vbCrLf &
                        st.GetMethod().Name

        Finally
            Try
                XlsxReport1.Page.End()
            Catch ex As Exception

            End Try
            Try
                XlsxReport1.Report.End()
            Catch ex As Exception

            End Try
            'エラー表示
            If Not strErrMsg = "" Then
                ' The error is shown here rather than returned, and PrintCommon relies on this
                ' when it leaves PO_ErrMsg empty.
                MessageBox.Show(strErrMsg, "検査予定・実施表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return RtnInt

    End Function

    ' ***********************************************
    ' * 機能      : ページヘッダーのデータ作成を行う
    ' * 
    ' * 関数名    : PageHeadDataSet
    ' * 
    ' * 機能説明  : Excel出力で必要となるセルの設定を行う
    ' *           : 2ページ目移行をどうするか
    ' * 
    ' * 備考      : 
    ' * 
    ' * 引数      : PI_PageNo ページNo
    ' *           : PI_dr(実レコード 
    ' *           : PI_GroupRm データテーブル名
    ' *           : PI_ReplaceKaiSheetNm (true:社略名をシート名に ,false:雛形シート名をシート名に)
    ' * 戻り値    : True:ページブレイク発生、False:発生なし
    ' * 
    ' * 処理説明  : 1. ヘッダーの設定を行う
    ' *             1-1. 1ページ目は雛形のシートを開始して設定を行う
    ' *             1-2. 2ページ目以降は雛形タブ＋ページ名での設定を行う
    ' * 
    ' *           : 2. 帳票に必要なセル設定を行う
    ' *           : 3. 各帳票で必要な理由名称について合わせて取得する
    ' ***********************************************
    Private Function MakeNewPage(ByVal PI_PageNo As Integer,
                                 ByVal PI_dr As DataRow,
                                 ByVal PI_GroupRm As String,
                                 ByVal PI_ReplaceKaiSheetNm As Boolean) As Boolean

        Dim PageBreak As Boolean = False 'ページブレイク発生フラグ

        'ページ印刷
        With Me.XlsxReport1

            'ページ開始,2ページ目以降は改ページコード出力
            If PI_PageNo = 1 Then

                'ページ開始
                .Page.Start(m_Design_ShtNm, "1")
            Else
                '改ページ
                .Page.Next(True)
            End If

            'ヘッダー行の設定
            .Page.Repeat(1, m_Design_PageRow)

            '帳票タイトル
            Select Case m_Joken.Tyohyo
                ' The title uses the same constant as the sheet name chosen in PrintCommon. It is
                ' written on every page because each page is started afresh.
                Case TyohyoSyu.TokskHinYotei
                    .Cell("**帳票タイトル").Value = C_XLS_SHEET_TOKSK_HIN_YOTEI
                Case TyohyoSyu.TokskYotei
                    .Cell("**帳票タイトル").Value = C_XLS_SHEET_TOKSK_YOTEI
                Case TyohyoSyu.HinYotei
                    .Cell("**帳票タイトル").Value = C_XLS_SHEET_HIN_YOTEIM
                Case TyohyoSyu.KensaYmdYotei
                    .Cell("**帳票タイトル").Value = C_XLS_SHEET_YOTEI
                Case TyohyoSyu.TokskHinZenkai
                    .Cell("**帳票タイトル").Value = C_XLS_SHEET_TOKSK_HIN_ZENKAI
                Case TyohyoSyu.TokskZenkai
                    .Cell("**帳票タイトル").Value = C_XLS_SHEET_TOKSK_ZENKAI
                Case TyohyoSyu.HinZenkai
                    .Cell("**帳票タイトル").Value = C_XLS_SHEET_HIN_ZENKAI
                Case TyohyoSyu.KensaYmdZenkai
                    .Cell("**帳票タイトル").Value = C_XLS_SHEET_ZENKAI
            End Select
            ' The company code and short name come from globals, not from the data row.
            .Cell("**会社コード").Value = gstrKaiCd
            .Cell("**会社略名").Value = gstrKaiRyk
            Select Case m_Joken.Tyohyo
                ' The four planned-inspection kinds print the planned date range, and every other
                ' kind, including any unlisted one, prints the previous-inspection range. The
                ' business combo must have a selected item, or the Text access throws.
                Case TyohyoSyu.TokskHinYotei,
                     TyohyoSyu.TokskYotei,
                     TyohyoSyu.HinYotei,
                     TyohyoSyu.KensaYmdYotei
                    .Cell("**条件").Value = ("検査予定日:" & Com06_DayFmt(m_Joken.KensaYmYoteiFr) & "～" & Com06_DayFmt(m_Joken.KensaYmYoteiTo) &
                                                   "、得意先ｺｰﾄﾞ:" & m_Joken.TokskCd &
                                                   "、商品ｺｰﾄﾞ:" & m_Joken.HinCd &
                                                   "、単品の在籍倉庫：" & Me.lblSoukoRm_Seki.Text &
                                                   "、受注の事業所：" & Me.BusinessCombo.SelectedItem.Text)
                Case Else
                    .Cell("**条件").Value = ("前回検査日:" & Com06_DayFmt(m_Joken.KensaYmZenkaiFr) & "～" & Com06_DayFmt(m_Joken.KensaYmZenkaiTo) &
                                                   "、得意先ｺｰﾄﾞ:" & m_Joken.TokskCd &
                                                   "、商品ｺｰﾄﾞ:" & m_Joken.HinCd &
                                                   "、単品の在籍倉庫：" & Me.lblSoukoRm_Seki.Text &
                                                   "、受注の事業所：" & Me.BusinessCombo.SelectedItem.Text)
            End Select
            ' The invariant culture keeps the yyyy/MM/dd separators fixed whatever the machine's
            ' regional settings are.
            .Cell("**作成日").Value = Now.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "作成"
            .Cell("**単品管理番号_タイトル").Value = gstrKIKAKU_TITLE

        End With

        Return PageBreak
    End Function

    ' ***********************************************
    ' * 機能      : 罫線を印刷
    ' * 
    ' * 関数名    : PrintKeisen()
    ' * 
    ' * 機能説明  : 
    ' * 
    ' * 備考      : テーブル毎、行毎
    ' *             拡張用に別関数にて実行しているが、不要であれば
    ' *             他と組み合わせることも可能
    ' * 
    ' * 引数      : 
    ' * 
    ' * 戻り値    : 0 : 正常終了, 0以外 : エラー
    ' * 
    ' * 処理説明  : 1. 罫線印刷処内で定義されている
    ' ***********************************************

    Private Function PrintKeisen() As Integer

        Dim strErrMsg As String = ""

        ' The function name acts as the result, so -255 is returned unless the final assignment is
        ' reached.
        PrintKeisen = -255
        Try
            With Me.XlsxReport1
                ' The target row is m_Design_StartRow + m_xlsOutRowCount - 1, so with start row 7
                ' the first detail gets row 6 and the fifth gets row 10. The first three calls
                ' draw right, top and bottom lines across columns 1 to m_Design_Cols.
                .Pos(1,
                    m_Design_StartRow + m_xlsOutRowCount - 1,
                    1 + m_Design_Cols - 1,
                    m_Design_StartRow + m_xlsOutRowCount - 1).Attr.LineRight(AdvanceSoftware.VBReport.BorderStyle.Thin, AdvanceSoftware.VBReport.xlColor.Black)
                .Pos(1,
                     m_Design_StartRow + m_xlsOutRowCount - 1,
                     1 + m_Design_Cols - 1,
                     m_Design_StartRow + m_xlsOutRowCount - 1).Attr.LineTop(AdvanceSoftware.VBReport.BorderStyle.Thin, AdvanceSoftware.VBReport.xlColor.Black)
                .Pos(1,
                     m_Design_StartRow + m_xlsOutRowCount - 1,
                     1 + m_Design_Cols - 1,
                     m_Design_StartRow + m_xlsOutRowCount - 1).Attr.LineBottom(AdvanceSoftware.VBReport.BorderStyle.Thin, AdvanceSoftware.VBReport.xlColor.Black)
                ' The left border is drawn only on the first column, so the row gets a closed
                ' outline with no vertical lines inside it except the right borders from the first
                ' call.
                .Pos(1,
                     m_Design_StartRow + m_xlsOutRowCount - 1,
                     1,
                     m_Design_StartRow + m_xlsOutRowCount - 1).Attr.LineLeft(AdvanceSoftware.VBReport.BorderStyle.Thin, AdvanceSoftware.VBReport.xlColor.Black)
                ' The right border of the last column is drawn again as a single cell, matching
                ' the left edge.
                .Pos(1 + m_Design_Cols - 1,
                     m_Design_StartRow + m_xlsOutRowCount - 1,
                     1 + m_Design_Cols - 1,
                     m_Design_StartRow + m_xlsOutRowCount - 1).Attr.LineRight(AdvanceSoftware.VBReport.BorderStyle.Thin, AdvanceSoftware.VBReport.xlColor.Black)

            End With

            ' Reached only if every border call succeeded. Errors are shown here, and PrintData
            ' stops on a negative result.
            PrintKeisen = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod().ReflectedType.ToString & vbCrLf &
                        st.GetMethod().Name

        Finally
            'エラー表示
            If Not strErrMsg = "" Then
                MessageBox.Show(strErrMsg, "検査予定・実施表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Errors raised by the report component are passed to the shared VB-Report error routine
    ''' rather than handled here.
    ''' </summary>
    Private Sub XlsxReport1_Error(ByVal sender As Object, ByVal e As AdvanceSoftware.VBReport.ReportErrorEventArgs) Handles XlsxReport1.Error
        '各帳票共通　ＶＢＲＥＰＯＲＴのエラー時のルーチン

        Com02_JudgeVBReportError(XlsxReport1, e)
    End Sub

    ' ***********************************************
    ' * 機能      : Iniファイルから項目を取得する
    ' * 
    ' * 関数名    : ReadIni()
    ' * 
    ' * 機能説明  : 特定のキーでレベル2のデータを取得する
    ' *             
    ' * 
    ' * 備考      : 
    ' * 
    ' * 引数      : 
    ' * 
    ' * 戻り値    : 0=正常終了, 0以外=エラー
    ' * 
    ' * 処理説明  :  
    ' ***********************************************
    Private Function ReadIni() As Integer

        Dim strErrMsg As String = ""

        'ノーマルリターンをセット()
        ReadIni = -255

        Try

            ReadIni = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod().ReflectedType.ToString & vbCrLf &
                        st.GetMethod().Name

        Finally
            'エラー表示
            If Not strErrMsg = "" Then
                MessageBox.Show(strErrMsg, "検査予定・実施表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Function

    ' ***********************************************
    ' * 機能      : Iniファイルに項目を保存する
    ' * 
    ' * 関数名    : WriteIni()
    ' * 
    ' * 機能説明  : 特定のキーでレベル2にデータを保存する
    ' *             
    ' * 
    ' * 備考      : 
    ' * 
    ' * 引数      : 
    ' * 
    ' * 戻り値    : 0=正常終了, 0以外=エラー
    ' * 
    ' * 処理説明  :  
    ' ***********************************************
    Private Function WriteIni() As Integer

        Dim strErrMsg As String = ""

        'ノーマルリターンをセット()
        WriteIni = -255

        Try

            WriteIni = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod().ReflectedType.ToString & vbCrLf &
                        st.GetMethod().Name

        Finally
            'エラー表示
            If Not strErrMsg = "" Then
                MessageBox.Show(strErrMsg, "検査予定・実施表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

    Private Sub txtJyuNo_DropDownOpen(sender As Object, e As GrapeCity.Win.Editors.DropDownOpeningEventArgs)
        ' The drop-down is cancelled and a synthetic F4 key event is sent to txtJyuNo_KeyDown, so
        ' opening the drop-down behaves the same as pressing F4.
        e.Cancel = True

        '検索画面表示する
        txtJyuNo_KeyDown(sender, New KeyEventArgs(Keys.F4))
    End Sub
End Class
