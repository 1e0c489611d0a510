' Prints per-tax-rate total rows on the delivery slip report, restores and saves screen options in
' an ini file, keeps the selection and range fields of the search screen consistent, and uploads
' printed slips as PDF files to the Web report database and its storage. Print_ZeiritGokei writes
' through the shared XlsxReport1 report and advances the caller's row and page counters by
' reference. ReadIni and WriteIni use the same keys and the same "0"/"1" values, so each restores
' what the other saved. Upload_WR_Denpyo must first open gcnnWReport and load the contract and
' storage settings. It then prints each slip in m_dtPrintOn with PrintDenpyo, saves the slip as a
' PDF and registers it inside one database transaction per slip. It uses the m_WRUpload* fields
' for the file name and the upload record.
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports AdvanceSoftware.VBReport


Partial Public Class DeliveryPrintForm
    Inherits CommonBaseForm

#Region "　＜宣言＞"


    ''' <summary>
    ''' 処理モード
    ''' </summary>
    ''' <remarks></remarks>
    Private Enum MyMode As Integer
        InitErr
        Init
        Hyoji
    End Enum

    ''' <summary>
    ''' スプレッドの列定義
    ''' </summary>
    ''' <remarks></remarks>
    Private Enum enmCol As Integer
        HaitYmdTime     '発行済
        DenYmd          '伝票日付
        DenNo           '伝票番号
        TokskNm         '得意先名
        GenbaNm         '現場名
        HinNm1_Line1    '品名１-1
        HinNm1_Line2    '品名１-2
        TanNm           '単位
        InpmanRm        '入力者
        ''' <summary>
        ''' ListEnd comes after the last real column, so its value (9) is the column count.
        ''' btnAllChoose_Click uses it as the width of the selection.
        ''' </summary>
        ListEnd         '列数
    End Enum


#End Region

#Region "変数"


    '****20200709**** テンプレートファイル名

    '****20210118**** 電帳法対応 アップロード金額
    '****20210118**** 電帳法対応 アップロード ファイル名の改名用文字列
    '****20210118**** 電帳法対応 WRアップロード時 作成中のファイルの得意先コード
    '****20210118**** 電帳法対応 WRアップロード時 作成中のファイルの得意先名１
    '****20210118**** 電帳法対応 WRアップロード時 作成中のファイルの得意先名２


#End Region

#Region "Printing"
    ''' <summary>
    ''' 伝票ごとの 税率合計行を印刷する
    ''' </summary>
    ''' <param name="PI_dr">印刷対象の明細行リスト</param>
    ''' <param name="PI_TotalByZeirit">伝票に含まれる税率ごとのデータ</param>
    ''' <param name="PO_cy">現在の印字スペース</param>
    ''' <param name="PO_pageNo">印字ページ</param>
    ''' <returns>0:正常, 0以外:異常</returns>
    Private Function Print_ZeiritGokei(ByRef PI_dr() As DataRow,
                               ByRef PI_TotalByZeirit As List(Of AppDefinitions.gtypTotalByZeirit),
                               ByRef PO_cy As Integer, ByRef PO_pageNo As Integer) As Integer
        Const THIS_METHOD_NAME As String = C_XLS_SHEET_NM_NOHIN & "Sub Print_ZeiritGokei"
        Dim strErrMsg As String = ""

        ' Stays -255 if an exception escapes, and only reaching the end sets 0. The error text
        ' goes to a message box here, not back to the caller.
        Print_ZeiritGokei = -255

        Try
            strErrMsg = ""

            With XlsxReport1
                ' With no tax-rate totals, nothing is printed and PO_cy and PO_pageNo come back
                ' unchanged.
                If PI_TotalByZeirit.Count > 0 Then
                    '2行分以上の空きがない場合、ページを送る
                    If PO_cy / 2 >= m_meisaiCnt Then
                        PO_pageNo = PO_pageNo + 1
                        ' PI_dr(0) supplies the page header data and the tax mode, so PI_dr must
                        ' hold at least one row whenever totals exist.
                        MakeNewPage(PO_pageNo, PI_dr(0))
                        PO_cy = 0
                    Else
                        PO_cy += 2  '空行を設ける
                    End If

                    'ページ跨ぎの場合、セルに設定できないことがある。1行ずつセルの設定をできるかどうか判断して印字する
                    For iCnt As Integer = 0 To PI_TotalByZeirit.Count - 1
                        ' The check runs again before each tax-rate row, so a list that crosses
                        ' the page end continues on a new page. Continuing the example, a row is
                        ' printed at 18 and PO_cy becomes 20. For the next row 20 / 2 = 10 ≥ 10,
                        ' so that row goes to row 0 of the next page.
                        If PO_cy / 2 >= m_meisaiCnt Then
                            PO_pageNo = PO_pageNo + 1
                            MakeNewPage(PO_pageNo, PI_dr(0))
                            PO_cy = 0
                        End If

                        Dim strZeirtPrintVal As String = ""
                        ' A non-zero rate is appended to the taxable-class label, e.g. label X
                        ' with rate 10 gives "X 10%". A rate of 0 leaves only the label.
                        If Not PI_TotalByZeirit(iCnt).ZEIRIT = 0 Then
                            strZeirtPrintVal = PI_TotalByZeirit(iCnt).KAZEI_RM & " " & CStr(PI_TotalByZeirit(iCnt).ZEIRIT) & "%"
                        Else
                            strZeirtPrintVal = PI_TotalByZeirit(iCnt).KAZEI_RM
                        End If

                        .Cell("**品名１", 0, PO_cy).Value = "＊　合計金額　(" & strZeirtPrintVal & ") ＊"
                        ' The tax mode comes from the first detail row and is used for every rate
                        ' in the list.
                        Select Case CType(PI_dr(0)("TAX_PROC_FL"), AppDefinitions.genmTaxProcFl)
                            Case AppDefinitions.genmTaxProcFl.DenSoto
                                .Cell("**単価の上", 0, PO_cy).Value = "消費税"
                                .Cell("**明細_課税+税率", 0, PO_cy).Value = CommonFormatter.ToCurrency(PI_TotalByZeirit(iCnt).ZEI)
                                .Cell("**単価", 0, PO_cy).Value = "税抜金額"
                                .Cell("**金額", 0, PO_cy).Value = CommonFormatter.ToCurrency(PI_TotalByZeirit(iCnt).ZEIOFF)
                            Case AppDefinitions.genmTaxProcFl.DenUti
                                .Cell("**単価の上", 0, PO_cy).Value = "内消費税"
                                ' In the tax-inclusive mode the tax is shown in parentheses
                                ' because it is already part of the amount beside it.
                                .Cell("**明細_課税+税率", 0, PO_cy).Value = "(" & CommonFormatter.ToCurrency(PI_TotalByZeirit(iCnt).ZEI) & ")"
                                .Cell("**単価", 0, PO_cy).Value = "税込金額"
                                ' The inclusive amount is built as ZEIOFF + IKKATUZEI, e.g. 1000 +
                                ' 100 gives 1100 before currency formatting.
                                .Cell("**金額", 0, PO_cy).Value = CommonFormatter.ToCurrency(PI_TotalByZeirit(iCnt).ZEIOFF + PI_TotalByZeirit(iCnt).IKKATUZEI)
                            ' Any other tax mode prints only the pre-tax amount, with no tax
                            ' figure.
                            Case Else
                                .Cell("**単価", 0, PO_cy).Value = "税抜金額"
                                .Cell("**金額", 0, PO_cy).Value = CommonFormatter.ToCurrency(PI_TotalByZeirit(iCnt).ZEIOFF)
                        End Select
                        PO_cy = PO_cy + 2  '空行を設ける
                    Next iCnt
                End If
            End With

            Print_ZeiritGokei = 0

        Catch ex As Exception
            ' The message combines the exception text with the type and name of the running
            ' method, taken from the top stack frame.
            Dim objFrame As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & objFrame.GetMethod().ReflectedType.ToString & vbCrLf & objFrame.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM_NOHIN, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Function
#End Region

#Region "Vreport関連イベント"

    '******************************************************************************
    'Summary : Vreport関連エラー時に呼ばれるイベント
    '        : 
    'Argument: sender  : コントロール
    '          e       : イベントパラメータ
    'Return  : -
    '******************************************************************************
    Private Sub XlsxReport1_Error(sender As Object, e As ReportErrorEventArgs) Handles XlsxReport1.Error
        ' All report errors are passed, together with the report object, to the shared error
        ' routine.
        Call Com02_JudgeVBReportError(XlsxReport1, e)
    End Sub
#End Region

#Region "画面項目制御"
    ''' <summary>
    ''' 前回の画面入力(印刷)内容を復元する
    ''' </summary>
    ''' <returns>0:取得成功, 0以外:取得失敗</returns>
    Private Function ReadIni() As Integer
        Const THIS_METHOD_NAME As String = C_XLS_SHEET_NM_NOHIN & "Private Function ReadIni"
        Dim strErrMsg As String = ""
        Dim strVal As String = ""

        ReadIni = -255

        Try
            '（１）画面入力内容を復元する
            strVal = ""
            ' SortTokskCd becomes True only for the exact value "1". Any other value, including a
            ' missing key, gives False.
            Call Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "SortTokskCd", strVal)
            If strVal = "1" Then
                m_Joken.SortTokskCd = True
            Else
                m_Joken.SortTokskCd = False
            End If

            strVal = ""
            Call Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "SokudenPreviewOn", strVal)
            ' SokudenPreviewOn has the opposite default from SortTokskCd: only "0" turns it off,
            ' so a missing key leaves it on.
            If strVal = "0" Then
                '【更新】
                m_Joken.SokudenPreviewOn = False
            Else
                m_Joken.SokudenPreviewOn = True
            End If

            '（２）繰返部分
            '****20200323**** イニファイル保存日付情報変更
            For iCnt As Integer = 0 To 3
                ' The four print checkboxes pair by index with m_iniKeyInsatuOn. A trimmed "0" or
                ' "1" sets them. Any other value turns the first box on and the other three off.
                Call Com05_IniGet(gstrMyPgIniFullPath, Me.Name, m_iniKeyInsatuOn(iCnt), strVal)
                If strVal.Trim = "0" Then
                    m_chkInsatuOn(iCnt).Checked = False
                ElseIf strVal.Trim = "1" Then
                    m_chkInsatuOn(iCnt).Checked = True
                Else
                    If iCnt = 0 Then    '納品書の初期値はON
                        m_chkInsatuOn(iCnt).Checked = True
                    Else
                        m_chkInsatuOn(iCnt).Checked = False
                    End If
                End If
            Next

            ReadIni = 0

        Catch ex As Exception
            Dim objFrame As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & objFrame.GetMethod().ReflectedType.ToString & vbCrLf & objFrame.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM_NOHIN, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try
    End Function
    ''' <summary>
    ''' 画面入力(印刷)内容を保存する
    ''' </summary>
    ''' <returns>0:取得成功, 0以外:取得失敗</returns>
    Private Function WriteIni() As Integer
        Const THIS_METHOD_NAME As String = C_XLS_SHEET_NM_NOHIN & "Private Function WriteIni"
        Dim strErrMsg As String = ""

        WriteIni = -255

        Try
            ' Booleans are stored as "1"/"0", the exact strings ReadIni tests for.
            If m_Joken.SortTokskCd = True Then
                Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "SortTokskCd", "1")
            Else
                Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "SortTokskCd", "0")
            End If
            If m_Joken.SokudenPreviewOn Then
                Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "SokudenPreviewOn", "1")
            Else
                Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "SokudenPreviewOn", "0")
            End If

            '****20200323**** イニファイル変更
            For iCnt As Integer = 0 To 3
                ' Writes the same four keys, in the same index order, that ReadIni reads back into
                ' m_chkInsatuOn.
                If m_chkInsatuOn(iCnt).Checked = True Then
                    Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, m_iniKeyInsatuOn(iCnt), "1")
                Else
                    Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, m_iniKeyInsatuOn(iCnt), "0")
                End If
            Next


            WriteIni = 0

        Catch ex As Exception
            Dim objFrame As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & objFrame.GetMethod().ReflectedType.ToString & vbCrLf & objFrame.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM_NOHIN, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try
    End Function
    Private Sub btnAllChoose_Click(sender As Object, e As EventArgs) Handles btnAllChoose.Click
        ' Selects from row 0, column 0 across every row and ListEnd (9) columns, which covers all
        ' defined columns.
        spdBody.ActiveSheet.AddSelection(0, 0, spdBody_Sheet1.Rows.Count, enmCol.ListEnd)
    End Sub
    Private Sub btnAllCancel_Click(sender As Object, e As EventArgs) Handles btnAllCancel.Click

        ' Clears every selection range on the active sheet's selection model.
        spdBody.ActiveSheet.Models.Selection.ClearSelection()
    End Sub
#End Region

#Region "発行済み"

    Private Sub rdoHakkoAlready_CheckedChanged(sender As Object, e As EventArgs) Handles rdoHakkoAlready.CheckedChanged
        If (rdoHakkoAlready.Checked = True) Then

            ' The start date is filled only when it is blank, so a date the user typed is kept.
            If txtChgYmdFr.Text.Trim() = "" Then
                '発行済であれば、office日付の１か月前をセットする
                txtChgYmdFr.Text = Now.AddMonths(-1).ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)

            End If
        End If

    End Sub

    Private Sub txtDenYmdFr_Validated(sender As Object, e As EventArgs) Handles txtChgYmdFr.Validated, txtHaitYmdFr.Validated, txtDenYmdFr.Validated
        Const THIS_METHOD_NAME As String = C_XLS_SHEET_NM_NOHIN & "Private Sub txtDenYmdFr_Validated"

        '引数 sender に、どのｵﾌﾞｼﾞｪｸﾄから処理がまわってきたのかが格納される
        Dim txtYmdFr As Ctl_GcColorDate, txtYmdTo As Ctl_GcColorDate
        ' sender is compared by reference to pick one of the three From/To date pairs. The
        ' change-date pair is the fallback.
        Select Case True        '「Case UCase(sender.Name)」を元とする方法だと、AutoComplite内で落ちる
            Case sender Is txtHaitYmdFr
                txtYmdFr = txtHaitYmdFr
                txtYmdTo = txtHaitYmdTo
            Case sender Is txtDenYmdFr
                txtYmdFr = txtDenYmdFr
                txtYmdTo = txtDenYmdTo
            Case Else
                txtYmdFr = txtChgYmdFr
                txtYmdTo = txtChgYmdTo
        End Select

        ' A To date that is blank or earlier than From is replaced by From. Plain string
        ' comparison works because both values are in yyyyMMdd form.
        If txtYmdTo.Text.Trim() = "" OrElse
            (txtYmdTo.Text.Trim() <> "" AndAlso txtYmdTo.Text < Trim(txtYmdFr.Text)) Then
            txtYmdTo.Text = txtYmdFr.Text
        End If
    End Sub

    Private Sub txtDenNoFr_Validated(sender As Object, e As EventArgs)
        Const THIS_METHOD_NAME As String = C_XLS_SHEET_NM_NOHIN & "Private Sub txtDenNoFr_Validated"

        ' The numbers are compared as integers, not strings. With From "15" and To "9", 9 < 15, so
        ' To becomes "15", whereas a string comparison would keep "9".
        If Trim$(txtDenNoFr.Text) <> "" And Trim$(txtDenNoTo.Text) <> "" Then
            If CInt(txtDenNoTo.Text) < CInt(txtDenNoFr.Text) Then
                txtDenNoTo.Text = txtDenNoFr.Text
            End If
        ElseIf Trim$(txtDenNoFr.Text) <> "" And Trim$(txtDenNoTo.Text) = "" Then
            txtDenNoTo.Text = txtDenNoFr.Text
        End If
    End Sub

#End Region


#Region "Webレポートへのアップロード関連"
    ''' <summary>
    ''' 印刷を行った伝票をWebレポートへアップロードする。
    ''' </summary>
    ''' <param name="PI_WRTempDirectory">ファイルを一時保存するフォルダパス</param>
    ''' <param name="PO_UploadFl">アップロード処理の成否(処理実行時のみ値が変わる) 0:アップロードを実施しなかった、または失敗。1:正常にアップロード完了</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:アップロード処理の成否に関らず、メソッド内で完結できた 0以外:Webレポートアップロードページへの遷移が必要</returns>
    Public Function Upload_WR_Denpyo(ByVal PI_WRTempDirectory As String, ByRef PO_UploadFl As Integer, ByRef PO_ErrMsg As String) As Integer
        Const THIS_METHOD_NAME As String = C_XLS_SHEET_NM_NOHIN & "Upload_WR_Denpyo"
        Dim nRetc As Integer
        Dim strTorihikiskNm1 As String = ""
        Dim strNowYmdHms As String = ""
        Dim strFPath As String = ""

        ' True while a slip's database transaction is open. LNext rolls back only in that state.
        Dim blnStart As Boolean = False

        '****20210118**** 
        Dim nFgSkipProcess As Integer = 0
        ' Marks the current slip as failed. LNext then rolls back its transaction.
        Dim nFlError As Integer = 0
        Dim nGetTblCnt As Integer = 0
        '****20210118****
        Upload_WR_Denpyo = -255

        Try
            PO_ErrMsg = ""

            '****20210118****
            'DBに接続
            nRetc = ConnectToWebReportDB(PO_ErrMsg)
            ' The database connection, contract info and storage info are set up in this order,
            ' and each must succeed. A failure returns 0 with PO_UploadFl 0, so the caller does
            ' not need to go to the upload page.
            If nRetc <> 0 Then
                MessageBox.Show("WebReportデータベースに接続できません。" _
                                & vbCrLf & "アップロード処理を終了します。", C_XLS_SHEET_NM_NOHIN, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                PO_UploadFl = 0
                nFgSkipProcess = 1
                Return 0
            End If
            'WR契約者情報を取得
            nRetc = GetWRKeiyakuInfo(PO_ErrMsg)
            If nRetc <> 0 Then
                MessageBox.Show("WebReport契約者情報を取得できません。" _
                                & vbCrLf & "アップロード処理を終了します。", C_XLS_SHEET_NM_NOHIN, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                PO_UploadFl = 0
                nFgSkipProcess = 1
                Return 0
            End If
            'WRのアップロード先（ストレージ）情報を取得
            nRetc = GetWRAzureInfo(PO_ErrMsg)
            If nRetc <> 0 Then
                MessageBox.Show("WebReportストレージ情報を取得できません。" _
                                & vbCrLf & "アップロード処理を終了します。", C_XLS_SHEET_NM_NOHIN, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                PO_UploadFl = 0
                nFgSkipProcess = 1
                Return 0
            End If
            '****20210118****

            'DataTableを指定した条件式で抽出
            Dim arySelData() As DataRow = m_dtPrintOn.Select("", "TOKSK_CD ASC, DEN_YMD DESC, DATA_NO DESC ")


            '****20210118**** 電帳法対応　WRユーザー数チェック
            If Not m_sokuden Then
                ' Runs only when m_sokuden is False. At least one selected row must belong to an
                ' eligible Web report user, or no kind is processed.
                nGetTblCnt = 0
                For iCnt As Integer = 0 To arySelData.Length - 1
                    nRetc = GetWRUser(arySelData(iCnt)("WR_USER_NAME"), PO_ErrMsg)
                    ' A row is eligible when GetWRUser returns a non-negative value other than 15.
                    ' The first such row ends the scan.
                    If nRetc <> 15 And nRetc >= 0 Then
                        nGetTblCnt = 1
                        Exit For
                    End If
                Next
                If nGetTblCnt = 0 Then
                    MessageBox.Show("電子帳簿アップロードの対象となる得意先が選択されていません。" _
                                & vbCrLf & "アップロード処理を終了します。", C_XLS_SHEET_NM_NOHIN, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    PO_UploadFl = 0
                    nFgSkipProcess = 1
                    Return 0
                End If
            End If
            '****20210118****

            For PI_DenKbn As Integer = 0 To 3
                ' Document kinds 0–3 each have their own upload switch. m_sokuden picks the _Sd
                ' set of switches; otherwise the normal set is used.
                If m_sokuden Then
                    If (PI_DenKbn = AppDefinitions.gcEnmDenKbn.Nouhin AndAlso Not m_Joken.WrOn_Nouhin_Sd) OrElse
                        (PI_DenKbn = AppDefinitions.gcEnmDenKbn.NouhinHikae AndAlso Not m_Joken.WrOn_NouhinHikae_Sd) OrElse
                        (PI_DenKbn = AppDefinitions.gcEnmDenKbn.Seikyu AndAlso Not m_Joken.WrOn_Seikyu_Sd) OrElse
                        (PI_DenKbn = AppDefinitions.gcEnmDenKbn.Nouhin2 AndAlso Not m_Joken.WrOn_2ren_Sd) Then
                        Continue For
                    End If
                Else
                    If (PI_DenKbn = AppDefinitions.gcEnmDenKbn.Nouhin AndAlso Not m_Joken.WrOn_Nouhin) OrElse
                        (PI_DenKbn = AppDefinitions.gcEnmDenKbn.NouhinHikae AndAlso Not m_Joken.WrOn_NouhinHikae) OrElse
                        (PI_DenKbn = AppDefinitions.gcEnmDenKbn.Seikyu AndAlso Not m_Joken.WrOn_Seikyu) OrElse
                        (PI_DenKbn = AppDefinitions.gcEnmDenKbn.Nouhin2 AndAlso Not m_Joken.WrOn_2ren) Then
                        Continue For
                    End If
                End If


                ' The current document name also becomes PG_NM. PG_NM feeds the registration
                ' check, the PDF file name and the upload record.
                m_nowDocNm = m_docNm(PI_DenKbn)
                m_PgTableInfo.PG_NM = m_nowDocNm


                '-- 進捗バー関連の処理 開始 ----------------------------------------
                m_frmSyori = New ProgressForm(CType(Me, Form), True, {"アップロード中　　" & m_nowDocNm})
                ' The bar's maximum is the total row count, and it advances once per row,
                ' including rows that are skipped.
                m_frmSyori.SetBarValue(m_dtPrintOn.Rows.Count, 0, 0)
                '-- 進捗バー関連の処理 終了 ----------------------------------------

                With (XlsxReport1)

                    .FileName = gstrXlsDirNm & "\" & m_ExcelTemplateNm

                    ' Str puts a leading space before a non-negative number. The tick string is
                    ' appended to each report name in this document-kind pass.
                    strNowYmdHms = Str(System.DateTime.Now.Ticks)


                    '明朝とゴシックは日によって変わるとのこと
                    .Pdf.EmbedFonts = {"メイリオ", "ＭＳ Ｐ明朝", "ＭＳ 明朝", "ＭＳ Ｐゴシック", "ＭＳ ゴシック"}

                    '実際印刷幅（初期90％）を超えた場合の縮小。
                    '縮小しないと印刷内容が消えてしまう恐れあり
                    .OverFit = True

                    ' Reset for each document kind so no transaction state carries over from the
                    ' previous pass.
                    blnStart = False
                    For i As Integer = 0 To arySelData.Length - 1

                        ' The first row of each slip starts a new database transaction and resets
                        ' the error flag and the per-slip customer fields.
                        If i = 0 OrElse
                        (i <> 0 AndAlso
                         CStr(arySelData(i - 1)("DATA_NO")).Trim <> CStr(arySelData(i)("DATA_NO")).Trim) Then
                            '１ページ目　または、当ページと異なる伝票番号

                            '****20210118**** 電帳法対応　トランザクション開始
                            nFlError = 0
                            ' If the transaction cannot start, blnStart stays False. LNext then
                            ' does no rollback, and the later rows of this slip are skipped.
                            If gcnnWReport.BeginTrans() <> 0 Then
                                MessageBox.Show("トランザクションの開始に失敗しました。登録スキップして処理を継続します。", C_XLS_SHEET_NM_NOHIN, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                nFlError = 1
                                GoTo LNext
                            End If
                            blnStart = True

                            ' These fields are cleared before the lookups so that values from the
                            ' previous slip cannot reach this slip's file name or record.
                            m_WRUploadTorihikiskCd = ""
                            m_WRUploadTorihikiskNm1 = ""
                            m_WRUploadTorihikiskNm2 = ""
                            strTorihikiskNm1 = ""
                            ' The customer's Web report name is looked up from TOKSK_CD. The user
                            ' check below requires exactly 0, which is stricter than the
                            ' eligibility scan above.
                            nRetc = GetWRNmFromFKToksk(arySelData(i)("TOKSK_CD"), strTorihikiskNm1, PO_ErrMsg)
                            If nRetc <> 0 Then
                                If PO_ErrMsg <> "" Then
                                    MessageBox.Show(PO_ErrMsg, C_XLS_SHEET_NM_NOHIN, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                End If
                                nFlError = 1
                                GoTo LNext
                            End If

                            nRetc = GetWRUser(strTorihikiskNm1, PO_ErrMsg)
                            If nRetc <> 0 Then
                                If PO_ErrMsg <> "" Then
                                    MessageBox.Show(PO_ErrMsg, C_XLS_SHEET_NM_NOHIN, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                End If
                                nFlError = 1
                                GoTo LNext
                            End If

                            ' DB登録
                            nRetc = ChoboRecordCheck("tk",
                                                    strTorihikiskNm1,
                                                    m_PgTableInfo.PG_ID,
                                                    arySelData(i)("DATA_NO"),
                                                    m_PgTableInfo.PG_NM,
                                                    gstrInpMan,
                                                    PO_ErrMsg, 0)

                            ' Any non-zero result from the registration check abandons the whole
                            ' slip.
                            If nRetc <> 0 Then
                                nFlError = 1
                                GoTo LNext
                            End If
                        End If


                        ' A slip without an open transaction (not started or rolled back) is
                        ' skipped to its end.
                        If Not blnStart Then
                            GoTo LNext
                        End If

                        ' Each row starts a report named with the sheet name, DATA_NO and the tick
                        ' string, then writes to file mode before printing.
                        .Report.Start(ReportMode.Speed, C_XLS_SHEET_NM_NOHIN & arySelData(i)("DATA_NO") & strNowYmdHms)

                        .Report.File()

                        '****印刷処理（ワークシート：納品書[）****
                        nRetc = PrintDenpyo(arySelData(i)("DATA_NO"))

                        '戻り値が０未満ならOut.
                        If nRetc < 0 Then
                            ' Only a negative result fails the slip. Zero and positive results
                            ' continue to the end of the report.
                            nFlError = 1
                            GoTo LNext
                        End If


                        .Report.End()


                        '****20210118**** 電帳法対応
                        If i = arySelData.Length - 1 OrElse (i <> arySelData.Length - 1 AndAlso
                                                             CStr(arySelData(i)("DATA_NO")).Trim <> CStr(arySelData(i + 1)("DATA_NO")).Trim) Then

                            ' Only the last row of a slip (the end of the array, or the next row
                            ' having a different DATA_NO) saves the PDF and uploads it. The file
                            ' name reads the customer code, amount and rename text from the
                            ' m_WRUpload* fields as they stand after the calls above.
                            strFPath = ""
                            'ファイル保存　パス名:/一時保存フォルダ/得意先コード__帳票名__伝票日付__金額__改名用文字列.pdf
                            strFPath = PI_WRTempDirectory & "\" & m_WRUploadTorihikiskCd.Trim & _
                                    "__" & m_PgTableInfo.PG_NM & "__" & CStr(arySelData(i)("DEN_YMD")).Trim & _
                                    "__" & m_WRUploadKin & "__" & m_WRUploadKaiNm & ".pdf"

                            .Report.SavePdf(strFPath)

                            '****WR_UploadExec - 登録処理開始***
                            Dim typWRUploadData As gtypWRUploadData = Nothing
                            With typWRUploadData
                                ' The record is initialized before it is filled, so fields not set
                                ' here keep their initialized values.
                                .initialize()

                                ' "tk" is the same kind code passed to ChoboRecordCheck for this
                                ' slip.
                                .TKbn = "tk"
                                .DataNo = arySelData(i)("DATA_NO")
                                .DenNo = CStr(arySelData(i)("DEN_NO")).Trim
                                .DenYmd = arySelData(i)("DEN_YMD")
                                .TorihikiskCd = m_WRUploadTorihikiskCd.Trim
                                .TorihikiskNm1 = m_WRUploadTorihikiskNm1.Trim
                                .TorihikiskNm2 = m_WRUploadTorihikiskNm2.Trim
                                .FilePath = strFPath
                                .PgId = m_PgTableInfo.PG_ID
                                .PgNm = m_PgTableInfo.PG_NM
                                .GokeiKin = m_WRUploadKin 'ファイル名に金額を含む
                                .Inpman = gstrInpMan
                            End With

                            nRetc = WRUploadProcess(typWRUploadData, 0, strTorihikiskNm1, PO_ErrMsg, 0)
                            If nRetc <> 0 Then
                                nFlError = 1
                                GoTo LNext
                            Else
                                ' The commit runs only after a successful upload. A failed commit
                                ' takes the rollback path at LNext.
                                If gcnnWReport.Commit() <> 0 Then
                                    PO_ErrMsg = "コミットに失敗しました。"
                                    nFlError = 1
                                    GoTo LNext
                                End If
                                blnStart = False
                                ' PO_UploadFl becomes 1 once any slip commits, and nothing in the
                                ' loop sets it back to 0.
                                PO_UploadFl = 1

                                ' Cleared after the commit so the next slip starts with empty
                                ' customer fields.
                                m_WRUploadTorihikiskCd = ""
                                m_WRUploadTorihikiskNm1 = ""
                                m_WRUploadTorihikiskNm2 = ""

                                ' 電子帳簿用DB更新
                                nRetc = UpdateFl_DEN_FL_WRUpload(arySelData(i), PO_ErrMsg)

                            End If
                        End If
' Every row passes here. A failed slip with an open transaction is rolled back, and its flags and
' customer fields are reset.
LNext:
                        ' When only nFlError is set (BeginTrans failed), nothing is rolled back
                        ' here. The next slip's first row resets the flag.
                        If blnStart And nFlError = 1 Then
                            gcnnWReport.RollBack()
                            blnStart = False
                            nFlError = 0

                            m_WRUploadTorihikiskCd = ""
                            m_WRUploadTorihikiskNm1 = ""
                            m_WRUploadTorihikiskNm2 = ""
                        End If

                        m_frmSyori.CountUp(0)
                        Application.DoEvents()
                        ' Cancel is checked after DoEvents lets the progress window handle the
                        ' click, once per row.
                        If m_frmSyori.CancelClicked = True Then
                            PO_ErrMsg = "処理を中止しました。"
                            ' Jumping out skips the rest of the run and the temp-folder deletion.
                            ' The return value stays -255, but Finally still ends the report and
                            ' closes the progress window and the connection.
                            GoTo LError
                        End If

                    Next
                    '****20210118****

                    If (nFgSkipProcess = 0) Then
                        Try
                            ' Ends the page and the report for this document kind, ignoring any
                            ' error from ending something that is not open.
                            XlsxReport1.Page.End()
                        Catch ex As Exception
                        End Try
                        Try
                            XlsxReport1.Report.End()
                        Catch ex As Exception
                        End Try
                    End If
                    '****20210118****

                    If m_frmSyori Is Nothing = False Then
                        ' A new progress window is created for each document kind, so the current
                        ' one is closed here.
                        m_frmSyori.Close()
                        m_frmSyori = Nothing
                    End If

                End With

            Next

            '****20210118**** 一時フォルダが空でない場合（得意先のアップロードチェックが複数件存在しアップロードを行わなかった場合、ファイルが生成されない）、ファイル削除
            If IO.Directory.Exists(PI_WRTempDirectory) Then
                ' Deletes the temporary folder and everything in it, including the saved PDFs,
                ' once all document kinds are done.
                IO.Directory.Delete(PI_WRTempDirectory, True)
            End If
            '****20210118****
            Upload_WR_Denpyo = 0

        Catch ex As Exception
            Dim objFrame As StackFrame = New StackTrace().GetFrame(0)
            ' The error text goes back through PO_ErrMsg, and the return value stays -255.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objFrame.GetMethod().ReflectedType.ToString & vbCrLf & objFrame.GetMethod().Name
        Finally
            ' Early exits set nFgSkipProcess, so the report is ended only when the upload loop may
            ' have started one.
            If nFgSkipProcess = 0 Then
                Try
                    XlsxReport1.Page.End()
                Catch ex As Exception
                End Try
                Try
                    XlsxReport1.Report.End()
                Catch ex As Exception
                End Try
            End If
            If m_frmSyori Is Nothing = False Then
                m_frmSyori.Close()
                m_frmSyori = Nothing
            End If
            Try
                ' The connection is closed and disposed on every exit path, including the early
                ' returns and cancel. Errors from either step are ignored.
                gcnnWReport.Close()
            Catch ex As Exception

            End Try
            Try
                gcnnWReport.Dispose()
            Catch ex As Exception

            End Try
        End Try
' Cancel jumps here after Finally has run, skipping the temp-folder deletion and leaving the
' return value at -255.
LError:

    End Function


#End Region

End Class
