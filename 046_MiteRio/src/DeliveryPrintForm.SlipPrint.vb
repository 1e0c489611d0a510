' Lays out one delivery slip per DATA_NO in the XlsxReport1 workbook from the detail rows in
' MDL_DL11_Main.m_dtMeisai and the guarantee sub-rows loaded by SlipDataAccess. PrintDenpyo drives
' the work. It opens the first page through MakeNewPage, totals every detail and guarantee row by
' tax rate, then writes two Excel rows per printed line. It hands each line's sub-rows to
' PrintDenpyo_SubLine and closes the last page. MakeNewPage sets m_meisaiCnt from m_nowDocNm, and
' the pagination checks in both print routines read that value, so a page must be opened before
' any line is placed. The form fields m_WRUploadKin, m_WRUploadKaiNm and
' m_WRUploadTorihikiskCd/Nm1/Nm2 are filled here for the upload step.
Partial Public Class DeliveryPrintForm
    Inherits CommonBaseForm

#Region "定数宣言"

#End Region

#Region "変数宣言"

#End Region

#Region "伝票印刷"
    ''' <summary>
    ''' 伝票印刷処理
    ''' </summary>
    ''' <param name="PI_DataNo">DATA_NO(伝票番号）</param>
    ''' <returns>0 = 正常終了、0以外 = エラー</returns>
    Private Function PrintDenpyo(ByVal PI_DataNo As Integer) As Integer

        Dim msg As String = ""
        ' Stays -255 whenever the code leaves through Exit Try after a failed data lookup or
        ' through an exception, so only the empty-slip path and a full run return 0.
        Dim stRetCode As Integer = -255
        ' Starts at the Integer default of 0, which is the first detail row of the first page. It
        ' counts Excel rows, and each slip line takes two of them.
        Dim cy As Integer         'ｾﾙ位置
        Dim iRenban As Integer    '連番
        Dim iPageNo As Integer    '明細ページ数
        Dim dtHosyo As DataTable = Nothing

        Try

            ' Receives one entry per tax grouping from FK22_AddToTotalByZeirit. It feeds the
            ' header total and Print_ZeiritGokei.
            Dim Zret As New List(Of AppDefinitions.gtypTotalByZeirit)

            'レポート処理
            With XlsxReport1

                Dim arrDr() As DataRow

                ' Filters by slip number and sorts by LINE_NO, so lines print in line order, and
                ' arrDr(0) supplies the header fields and the tax processing flag for the whole
                ' slip.
                arrDr = MDL_DL11_Main.m_dtMeisai.Select("DATA_NO =" & PI_DataNo, "LINE_NO ASC")
                ' A slip with no rows returns 0 without starting any page.
                If (arrDr Is Nothing OrElse arrDr.Length = 0) Then
                    stRetCode = 0
                    Exit Try
                End If

                ' The MEI_SEQ values of every detail row limit the guarantee lookup to this slip's
                ' lines.
                Dim iMei_SeqIn As New List(Of Integer)
                For i = 0 To arrDr.Length - 1
                    iMei_SeqIn.Add(CInt(arrDr(i)("MEI_SEQ")))
                Next

                ' A negative result leaves stRetCode at -255. dtHosyo is used further down without
                ' a check, so the code must not continue past a failed load.
                If SlipDataAccess.GetData_Meisai_KihonHosyo(PI_DataNo, iMei_SeqIn, dtHosyo, msg) < 0 Then
                    Exit Try
                End If

                iPageNo = 1
                ' Must run before the loop below because it sets m_meisaiCnt, which the page-break
                ' test divides lines by.
                MakeNewPage(iPageNo, arrDr(0))
                iRenban = 1
                ' Cleared before the totals are computed so that no amount from a previous slip
                ' survives an early exit.
                m_WRUploadKin = Nothing
                m_WRUploadKaiNm = ""

                '税率別合計情報取得（明細）
                For i = 0 To arrDr.Length - 1
                    ' Every detail row is totalled here, including rows the print loop later skips
                    ' or does not print.
                    TaxTotals.FK22_AddToTotalByZeirit(Zret, CStr(arrDr(i)("KAZEI_CD")), CStr(arrDr(i)("KAZEI_RM")),
                                            CInt(arrDr(i)("ZEIRIT")), CDec(arrDr(i)("KIN")), CDec(arrDr(i)("ZEIOFF")), CDec(arrDr(i)("IKKATUZEI")))
                Next

                '税率別合計情報取得（保証）
                For i = 0 To dtHosyo.Rows.Count - 1
                    TaxTotals.FK22_AddToTotalByZeirit(Zret, CStr(dtHosyo.Rows(i)("KAZEI_CD")), CStr(dtHosyo.Rows(i)("KAZEI_RM")),
                                            CInt(dtHosyo.Rows(i)("ZEIRIT")), CDec(dtHosyo.Rows(i)("KIN")), CDec(dtHosyo.Rows(i)("ZEIOFF")), CDec(dtHosyo.Rows(i)("IKKATUZEI")))
                Next

                'ヘッダーに印字する金額算出（全ページ共通）
                '　1：税込 or 4:非課税 or 8：一括
                Dim gokei As Decimal = 0
                ' With TAX_PROC_FL = 1 the header shows tax-included amounts; otherwise it shows
                ' amounts before tax. Example: groups (ZEIOFF 1000, ZEI 100) and (500, 0) give
                ' 1600 with flag 1 and 1500 otherwise.
                If CInt(arrDr(0)("TAX_PROC_FL")) = 1 Then
                    For i = 0 To Zret.Count - 1
                        gokei += (Zret(i).ZEIOFF + Zret(i).ZEI)
                    Next
                Else
                    For i = 0 To Zret.Count - 1
                        gokei += (Zret(i).ZEIOFF)
                    Next
                End If

                m_WRUploadKin = gokei
                ' Taken from the first row only, on the assumption that one slip has one company
                ' name.
                m_WRUploadKaiNm = CStr(arrDr(0)("KAISYA_NM")).Trim()

                For i = 0 To arrDr.Length - 1 Step 1

                    Dim drMei As DataRow = arrDr(i)

                    '納品書印字フラグが0かつ金額が0の場合は排除する
                    If CInt(drMei("NOUHIN_PRIN_FL")) = 0 AndAlso CDec(drMei("KIN")) = 0 Then
                        ' A skipped row advances neither iRenban nor cy, so it takes no space on
                        ' the page.
                        Continue For
                    End If

                    ' Rows at or beyond gunyTAX_LAST_LINE_NO are not printed as lines, although
                    ' they are still in the tax totals above.
                    If CInt(drMei("LINE_NO")) < ParameterDefaults.gunyTAX_LAST_LINE_NO Then

                        '次項をセットするかの判断  【FK18_TO_RPT】を流用・・・
                        If i <> 0 Then
                            ' A new page starts when the running line number passes a full page.
                            ' Example: with m_meisaiCnt = 8, the ninth line has iRenban = 8 × 1 +
                            ' 1 = 9, so it opens page 2 and resets cy to 0. The test is an exact
                            ' equality, so iRenban and iPageNo must advance in step, including
                            ' inside PrintDenpyo_SubLine.
                            If iRenban = (m_meisaiCnt * iPageNo) + 1 Then
                                iPageNo += 1
                                MakeNewPage(iPageNo, drMei)
                                cy = 0
                            End If
                        End If

                        '明細書印字単位の為に1行づつ進める
                        If CStr(drMei("OUTHIN_CD")).Trim = "" Then
                            ' A blank output code falls back to the internal item code. The name
                            ' cells below follow the same rule.
                            .Cell("**商品コード", 0, cy).Value = CStr(drMei("HIN_CD"))
                        Else
                            .Cell("**商品コード", 0, cy).Value = CStr(drMei("OUTHIN_CD"))
                        End If

                        If CStr(drMei("OUTHIN_NM1")).Trim = "" Then
                            .Cell("**品名１", 0, cy).Value = CStr(drMei("HIN_NM1"))
                        Else
                            .Cell("**品名１", 0, cy).Value = CStr(drMei("OUTHIN_NM1"))
                        End If

                        .Cell("**品名２", 0, cy).Value = CStr(drMei("KIKAKU"))

                        'Delコースターレンタルでない場合で、表示する
                        If CStr(drMei("DENKU_CD")) <> "590" Then
                            ' For DENKU_CD "590" the unit, quantity, price and amount cells stay
                            ' empty, while the tax and remark cells are still written.
                            .Cell("**単位", 0, cy).Value = CStr(drMei("TANI_NM"))

                            If CDec(drMei("SUR")) <> 0 Then
                                Select Case MDL_DL11_Main.m_Joken.SurInjiDecZero
                                    Case SlipDataAccess.enmInjiDecimalZero.Zero
                                        ' Zero mode uses ToEffectiveDigit_Zero and Space mode uses
                                        ' ToEffectiveDigit, both with gKetaSUR_SYOSU_DISP digits.
                                        ' A zero quantity leaves the cell empty in every mode.
                                        .Cell("**数量", 0, cy).Value = CommonFormatter.ToCurrency(CommonFormatter.ToEffectiveDigit_Zero(drMei("SUR").ToString, ParameterDefaults.gKetaSUR_SYOSU_DISP))
                                    Case SlipDataAccess.enmInjiDecimalZero.Space
                                        .Cell("**数量", 0, cy).Value = CommonFormatter.ToCurrency(CommonFormatter.ToEffectiveDigit(drMei("SUR").ToString, ParameterDefaults.gKetaSUR_SYOSU_DISP))
                                    Case Else
                                        ' When no decimals are shown the result is not trimmed.
                                        ' Trimming "100" with TrimEnd("0") would leave "1".
                                        If ParameterDefaults.gKetaSUR_SYOSU_DISP = 0 Then
                                            .Cell("**数量", 0, cy).Value = CommonFormatter.ToCurrency(CommonFormatter.ToEffectiveDigit_Zero(drMei("SUR").ToString, ParameterDefaults.gKetaSUR_SYOSU_DISP))
                                        Else
                                            ' Trailing zeros and then the dot are stripped, so
                                            ' "12.50" becomes "12.5" and "12.00" becomes "12".
                                            .Cell("**数量", 0, cy).Value = CommonFormatter.ToCurrency(CommonFormatter.ToEffectiveDigit_Zero(drMei("SUR").ToString, ParameterDefaults.gKetaSUR_SYOSU_DISP)).TrimEnd("0"c).TrimEnd("."c)
                                        End If
                                End Select

                            End If
                            If CDec(drMei("TANKA")) <> 0 Then
                                ' Unit price follows the same three display modes as quantity,
                                ' with gKetaTANKA_SYOSU_DISP digits.
                                Select Case MDL_DL11_Main.m_Joken.TankaInjiDecZero
                                    Case SlipDataAccess.enmInjiDecimalZero.Zero
                                        .Cell("**単価", 0, cy).Value = CommonFormatter.ToCurrency(CommonFormatter.ToEffectiveDigit_Zero(drMei("TANKA").ToString, ParameterDefaults.gKetaTANKA_SYOSU_DISP))
                                    Case SlipDataAccess.enmInjiDecimalZero.Space
                                        .Cell("**単価", 0, cy).Value = CommonFormatter.ToCurrency(CommonFormatter.ToEffectiveDigit(drMei("TANKA").ToString, ParameterDefaults.gKetaTANKA_SYOSU_DISP))
                                    Case Else
                                        If ParameterDefaults.gKetaTANKA_SYOSU_DISP = 0 Then
                                            .Cell("**単価", 0, cy).Value = CommonFormatter.ToCurrency(CommonFormatter.ToEffectiveDigit_Zero(drMei("TANKA").ToString, ParameterDefaults.gKetaTANKA_SYOSU_DISP))
                                        Else
                                            .Cell("**単価", 0, cy).Value = CommonFormatter.ToCurrency(CommonFormatter.ToEffectiveDigit_Zero(drMei("TANKA").ToString, ParameterDefaults.gKetaTANKA_SYOSU_DISP)).TrimEnd("0"c).TrimEnd("."c)
                                        End If
                                End Select

                            End If
                            If CDec(drMei("KIN")) <> 0 Then
                                ' The raw value is stored with a cell number format, not as a
                                ' preformatted string like quantity and price.
                                .Cell("**金額", 0, cy).Attr.Format = "#,##0"
                                .Cell("**金額", 0, cy).Value = drMei("KIN")
                            End If
                        End If

                        '20130124 課税内訳表示　Start
                        If MDL_DL11_Main.m_Joken.injiKubunKisai = True Then
                            If CInt(drMei("ZEIRIT")) = 0 Then
                                ' A zero rate prints only the category name in brackets. Otherwise
                                ' the rate is appended, for example "(KAZEI_RM 10%)" for ZEIRIT
                                ' 10.
                                .Cell("**明細_課税+税率", 0, cy).Value = "(" & CStr(drMei("KAZEI_RM")) & ")"
                            Else
                                .Cell("**明細_課税+税率", 0, cy).Value = "(" & CStr(drMei("KAZEI_RM")) & " " & CInt(drMei("ZEIRIT")) & "%" & ")"
                            End If
                        End If

                        '---２０1２/03/27 　納品書備考欄変更対応---<
                        If CInt(drMei("HIN_SYU_BNR")) = 91 AndAlso CInt(drMei("NISSU")) <> 0 Then
                            ' For HIN_SYU_BNR 91 with a nonzero NISSU, the day count follows the
                            ' remark. Example: BIKOU "A" with NISSU 3 gives "A[3日]".
                            .Cell("**備考", 0, cy).Value = CStr(drMei("BIKOU")) & "[" & CInt(drMei("NISSU")) & "日]"
                        Else
                            .Cell("**備考", 0, cy).Value = CStr(drMei("BIKOU"))
                        End If
                        '---２０1２/03/27 　納品書備考欄変更対応--->

                        'Excel横の２行を使う、Excelの行はデータベース明細行の「2行分」
                        cy += 2
                        ' Counted after the line is written, so iRenban is always the number of
                        ' the next line to place.
                        iRenban += 1
                        ' Guarantee sub-rows for this line are matched by MEI_SEQ and printed in
                        ' GYO_SYU_FL order directly under it. The sub-routine moves cy, iRenban
                        ' and iPageNo through ByRef.
                        Dim subDr() As DataRow = dtHosyo.Select("MEI_SEQ = " & CStr(drMei("MEI_SEQ")), "GYO_SYU_FL ASC")
                        If subDr.Length <> 0 Then PrintDenpyo_SubLine(drMei, subDr, iRenban, iPageNo, cy)
                    End If
                Next

                '20130129 課税内訳表示　Start
                '「印字区分課税内訳を表示する」オプションがTrue時
                If MDL_DL11_Main.m_Joken.injiKubunKisai = True Then
                    ' Runs after all lines, starting at the current cy and iPageNo, so the tax
                    ' breakdown follows the last printed line.
                    Print_ZeiritGokei(arrDr, Zret, cy, iPageNo)
                End If

                'ヘッダー部分に値をセット
                If CInt(arrDr(0)("TAX_PROC_FL")) = 1 Then
                    ' The title must match the way gokei was built above.
                    .Cell("**合計金額タイトル", 0, 0).Value = "合計金額"
                Else
                    .Cell("**合計金額タイトル", 0, 0).Value = "税抜金額"
                End If
                ' Written after the loop, so it goes into the page opened most recently.
                .Cell("**合計金額", 0, 0).Value = gokei.ToString("#,##0")

                ' Closes the final page. MakeNewPage closes each earlier page only when it opens
                ' the next one.
                .Page.End()

            End With     'XlsReport1

            stRetCode = 0

        Catch ex As Exception
            '例外が発生した時の処理
            msg = ex.Message & vbCrLf & vbCrLf _
                & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf _
                & New StackTrace().GetFrame(0).GetMethod().Name

        Finally

            ' Shows any non-empty msg, whether it was set during the data lookup or built from an
            ' exception, under the delivery sheet name as caption.
            If msg <> "" Then
                MessageBox.Show(msg, C_XLS_SHEET_NM_NOHIN, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return stRetCode

    End Function
    ''' <summary>
    ''' サブラインがある場合の明細行
    ''' </summary>
    ''' <param name="PI_drMei">明細行のDatarow</param>
    ''' <param name="PI_subLine">サブラインのDatarow配列</param>
    ''' <param name="PO_Renban">連番</param>
    ''' <param name="PO_PageNo">ページNo.</param>
    ''' <param name="PO_cy">行位置</param>
    Private Sub PrintDenpyo_SubLine(ByRef PI_drMei As DataRow, ByRef PI_subLine() As DataRow,
                                    ByRef PO_Renban As Integer, ByRef PO_PageNo As Integer, ByRef PO_cy As Integer)

        ' Writes the sub-rows of one detail line into the caller's layout. Its page, line and row
        ' counters are ByRef, so the caller continues from where the last sub-row ended.
        With XlsxReport1

            For i As Integer = 0 To PI_subLine.Length - 1

                Dim drSub As DataRow = PI_subLine(i)

                ' Breaks on rows used rather than on the line number. Example: with m_meisaiCnt =
                ' 8, cy reaches 16 after eight lines, 16 / 2 = 8, so the next sub-row opens a new
                ' page using the parent detail row for the header.
                If (PO_cy / 2) >= m_meisaiCnt Then
                    PO_PageNo += 1
                    MakeNewPage(PO_PageNo, PI_drMei)
                    PO_cy = 0
                End If

                ' The leading full-width space indents the sub-row name under its parent. Code,
                ' unit and spec cells are not written for sub-rows.
                .Cell("**品名１", 0, PO_cy).Value = "　" & CStr(drSub("HIN_NM1"))

                If CDec(drSub("SUR")) <> 0 Then

                    ' Uses the same quantity display modes and trimming rules as detail lines.
                    Select Case MDL_DL11_Main.m_Joken.SurInjiDecZero
                        Case SlipDataAccess.enmInjiDecimalZero.Zero
                            .Cell("**数量", 0, PO_cy).Value = CommonFormatter.ToCurrency(CommonFormatter.ToEffectiveDigit_Zero(drSub("SUR").ToString, ParameterDefaults.gKetaSUR_SYOSU_DISP))
                        Case SlipDataAccess.enmInjiDecimalZero.Space
                            .Cell("**数量", 0, PO_cy).Value = CommonFormatter.ToCurrency(CommonFormatter.ToEffectiveDigit(drSub("SUR").ToString, ParameterDefaults.gKetaSUR_SYOSU_DISP))
                        Case Else
                            If ParameterDefaults.gKetaSUR_SYOSU_DISP = 0 Then
                                .Cell("**数量", 0, PO_cy).Value = CommonFormatter.ToCurrency(CommonFormatter.ToEffectiveDigit_Zero(drSub("SUR").ToString, ParameterDefaults.gKetaSUR_SYOSU_DISP))
                            Else
                                .Cell("**数量", 0, PO_cy).Value = CommonFormatter.ToCurrency(CommonFormatter.ToEffectiveDigit_Zero(drSub("SUR").ToString, ParameterDefaults.gKetaSUR_SYOSU_DISP)).TrimEnd("0"c).TrimEnd("."c)

                            End If
                    End Select
                End If

                If CDec(drSub("TANKA")) <> 0 Then

                    ' Uses the same unit price display modes and trimming rules as detail lines.
                    Select Case MDL_DL11_Main.m_Joken.TankaInjiDecZero
                        Case SlipDataAccess.enmInjiDecimalZero.Zero
                            .Cell("**単価", 0, PO_cy).Value = CommonFormatter.ToCurrency(CommonFormatter.ToEffectiveDigit_Zero(drSub("TANKA").ToString, ParameterDefaults.gKetaTANKA_SYOSU_DISP))
                        Case SlipDataAccess.enmInjiDecimalZero.Space
                            .Cell("**単価", 0, PO_cy).Value = CommonFormatter.ToCurrency(CommonFormatter.ToEffectiveDigit(drSub("TANKA").ToString, ParameterDefaults.gKetaTANKA_SYOSU_DISP))
                        Case Else
                            If ParameterDefaults.gKetaTANKA_SYOSU_DISP = 0 Then
                                .Cell("**単価", 0, PO_cy).Value = CommonFormatter.ToCurrency(CommonFormatter.ToEffectiveDigit_Zero(drSub("TANKA").ToString, ParameterDefaults.gKetaTANKA_SYOSU_DISP))
                            Else
                                .Cell("**単価", 0, PO_cy).Value = CommonFormatter.ToCurrency(CommonFormatter.ToEffectiveDigit_Zero(drSub("TANKA").ToString, ParameterDefaults.gKetaTANKA_SYOSU_DISP)).TrimEnd("0"c).TrimEnd("."c)
                            End If
                    End Select
                End If

                If CDec(drSub("KIN")) <> 0 Then
                    .Cell("**金額", 0, PO_cy).Attr.Format = "#,##0"
                    .Cell("**金額", 0, PO_cy).Value = drSub("KIN")
                End If

                '注釈行の場合は、備考にレンタル日数を入れる・・・
                If CInt(drSub("GYO_SYU_FL")) = 2 AndAlso CInt(drSub("NISSU")) <> 0 Then
                    ' Only GYO_SYU_FL 2 rows with a nonzero NISSU get a remark, and it holds only
                    ' the day count, for example "[5日]".
                    .Cell("**備考", 0, PO_cy).Value = "[" & CInt(drSub("NISSU")) & "日]"
                End If

                '20130130 課税内訳表示　Start
                If MDL_DL11_Main.m_Joken.injiKubunKisai = True Then
                    If CInt(drSub("ZEIRIT")) = 0 Then
                        .Cell("**明細_課税+税率", 0, PO_cy).Value = "(" & CStr(drSub("KAZEI_RM")) & ")"
                    Else
                        .Cell("**明細_課税+税率", 0, PO_cy).Value = "(" & CStr(drSub("KAZEI_RM")) & " " & CInt(drSub("ZEIRIT")) & "%" & ")"
                    End If
                End If

                '纒明細セルをインクリメント
                PO_cy += 2
                ' Incremented here as well, so the caller's equality test in PrintDenpyo sees the
                ' sub-rows in the line count.
                PO_Renban += 1
            Next
        End With

    End Sub

#End Region
    ''' <summary>
    ''' 新ページの処理
    ''' </summary>
    Private Function MakeNewPage(ByVal PI_PageNo As Integer, ByVal PI_dr As DataRow) As Boolean

        ' Never set to True, so callers cannot use the result to tell success from failure.
        MakeNewPage = False

        With XlsxReport1

            '次ページのページを作成する
            If PI_PageNo <> 1 Then
                ' Page 1 has no page before it. Every later call closes the open page before
                ' starting the next one.
                .Page.End()
            End If

            Dim sNohinSheetNm As String = ""       '納品書トップシート名称
            Dim sMeisaiCnt As Integer = 0          '定型明細数
            Dim msg As String = Me.m_nowDocNm

            ' The document name picks the template sheet, the row count handed to Page.Repeat and
            ' m_meisaiCnt. The two-part sheet allows 8 lines per page; every other case uses
            ' C_DSN_MEISAI_CNT.
            Select Case msg
                Case "納品書(控)"
                    sNohinSheetNm = C_XLS_SHEET_NM_NOHIN_HIKAE
                    sMeisaiCnt = C_DSN_PAGEROW
                    Me.m_meisaiCnt = C_DSN_MEISAI_CNT
                Case C_XLS_SHEET_NM_SEIKYU
                    sNohinSheetNm = C_XLS_SHEET_NM_SEIKYU
                    sMeisaiCnt = C_DSN_PAGEROW
                    Me.m_meisaiCnt = C_DSN_MEISAI_CNT
                Case C_XLS_SHEET_NM_2REN
                    sNohinSheetNm = C_XLS_SHEET_NM_2REN
                    sMeisaiCnt = C_DSN_PAGEROW_2REN
                    Me.m_meisaiCnt = 8
                Case Else
                    sNohinSheetNm = C_XLS_SHEET_NM_NOHIN
                    sMeisaiCnt = C_DSN_PAGEROW
                    Me.m_meisaiCnt = C_DSN_MEISAI_CNT
            End Select

            ' The header cells below are filled on every page from the row passed in. On a page
            ' break that row is the line that caused the break.
            .Page.Start(sNohinSheetNm, "1")
            .Page.Repeat(1, sMeisaiCnt)
            .Cell("**Page", 0, 0).Value = PI_PageNo
            ' The slip number is zero-padded to nine digits, so 123 prints as "000000123".
            .Cell("**売上No", 0, 0).Value = CInt(PI_dr("DEN_NO")).ToString("000000000")
            .Cell("**売上日", 0, 0).Value = CommonFormatter.ToYMDFormat(CStr(PI_dr("DEN_YMD")), CommonFormatter.FORMAT_DATE_TYPE.JP_YMD)
            .Cell("**自社名", 0, 0).Value = CStr(PI_dr("KAISYA_NM")).Trim
            .Cell("**事業所名", 0, 0).Value = CStr(PI_dr("JIGYOU_NM")).Trim
            .Cell("**印字文字１", 0, 0).Value = CStr(PI_dr("PRINT_MOJI1"))
            .Cell("**印字文字２", 0, 0).Value = CStr(PI_dr("PRINT_MOJI2"))
            .Cell("**印字文字３", 0, 0).Value = CStr(PI_dr("PRINT_MOJI3"))
            .Cell("**件名", 0, 0).Value = CStr(PI_dr("KENMEI")).Trim

            'インボイス登録番号出力
            If MDL_DL11_Main.m_Joken.injiTaxInvoiceNo = True Then
                ' The invoice registration number appears only when the print option is enabled.
                .Cell("**自社_登録番号").Value = "登録番号：" & CStr(PI_dr("TAXINVOICE_NO"))
            End If

            .Cell("**得意先_コード", 0, 0).Value = "(" & CStr(PI_dr("TOKSK_CD")).Trim & ")"
            .Cell("**得意先_名称１＋２＋敬称", 0, 0).Value = CStr(PI_dr("TOKSK_NM1")).Trim & " " & CStr(PI_dr("TOKSK_NM2")).Trim & " " & CStr(PI_dr("TOKSK_KEISYO_NM")).Trim

            '引取書アップロード処理用の取引先コード・名称のカレントをセット
            If m_WRUploadTorihikiskCd = "" Then
                ' Filled only while the code field is empty, so the first row to reach this point
                ' sets it. PrintDenpyo does not clear these fields, so a value set earlier stays.
                m_WRUploadTorihikiskCd = CStr(PI_dr("TOKSK_CD"))
                m_WRUploadTorihikiskNm1 = CStr(PI_dr("TOKSK_NM1"))
                m_WRUploadTorihikiskNm2 = CStr(PI_dr("TOKSK_NM2"))
            End If

            '住所を印字する処理
            Dim sAdd1 As String = CStr(PI_dr("ADR2")).Trim
            If sAdd1 = "" Then
                ' With only one address line it goes into the second cell and the first stays
                ' blank. The site name uses the same rule below.
                .Cell("**現場_住所２", 0, 0).Value = CStr(PI_dr("ADR1")).Trim
            Else
                .Cell("**現場_住所１", 0, 0).Value = CStr(PI_dr("ADR1")).Trim
                .Cell("**現場_住所２", 0, 0).Value = CStr(PI_dr("ADR2")).Trim
            End If

            '現場名を印字する処理
            Dim sGenbaNm2 As String = CStr(PI_dr("GENBA_NM2")).Trim
            If sGenbaNm2 = "" Then
                .Cell("**現場_名称２", 0, 0).Value = CStr(PI_dr("GENBA_NM1")).Trim
            Else
                .Cell("**現場_名称１", 0, 0).Value = CStr(PI_dr("GENBA_NM1")).Trim
                .Cell("**現場_名称２", 0, 0).Value = CStr(PI_dr("GENBA_NM2")).Trim
            End If
            If CStr(PI_dr("GENBA_CD")).Trim <> "" Then
                .Cell("**現場_コード", 0, 0).Value = "(" & CStr(PI_dr("GENBA_CD")).Trim & ")"
            End If

            .Cell("**件名", 0, 0).Value = CStr(PI_dr("KENMEI")).Trim

            ' The delivery date is formatted by Com06_DayFmt, and the time string is appended
            ' after a space without formatting.
            .Cell("**配達日時", 0, 0).Value = CommonFormatter.Com06_DayFmt(CStr(PI_dr("HAIT_YMD"))) & " " & CStr(PI_dr("HAIT_TIME"))
            .Cell("**開始日", 0, 0).Value = CommonFormatter.Com06_DayFmt(CStr(PI_dr("START_YMD")))

            '２０１２/08/30　納品書(2連)出力対応 --->
            .Cell("**担当者名", 0, 0).Value = CStr(PI_dr("TAN_NM")).Trim
            If CStr(PI_dr("GOTANTOU")).Trim <> "" Then
                .Cell("**先方担当者", 0, 0).Value = CStr(PI_dr("GOTANTOU")).Trim & " 様"
            End If
            '２０１２/08/30　納品書(2連)出力対応 <---

            .Cell("**摘要名", 0, 0).Value = CStr(PI_dr("TEKI_NM")).Trim

            If CStr(PI_dr("TOKSK_TNO")).Trim <> "" Then
                .Cell("**ご注文No", 0, 0).Value = "ご注文No: " & CStr(PI_dr("TOKSK_TNO")).Trim
            End If

            If CStr(PI_dr("JYU_NO")).Trim <> "" Then
                .Cell("**受注伝票No", 0, 0).Value = "受注No: " & CStr(PI_dr("JYU_NO")).Trim
            End If
            '１～４のループ処理で口座情報を印字する
            For i As Integer = 1 To 4

                ' Account slots 1 to 4 are read by building column names such as KOZA_NM_1. A slot
                ' with a blank name is skipped and its cell stays empty.
                If CStr(PI_dr("KOZA_NM_" & CStr(i))).Trim <> "" Then

                    Dim msgKozaInfo As String = "振込先："
                    msgKozaInfo += CStr(PI_dr("KOZA_NM_" & CStr(i))).Trim
                    ' KOZA_SYU 2 prints as 当座. Any other value prints as 普通.
                    msgKozaInfo += " " & If(CInt(PI_dr("KOZA_SYU_" & CStr(i))) = 2, "当座", "普通")
                    msgKozaInfo += "  口座番号 " & CStr(PI_dr("KOZA_NO_" & CStr(i))).Trim

                    .Cell("**印字口座" & CStr(i), 0, 0).Value = msgKozaInfo

                End If
            Next   '口座数分のループ
        End With

    End Function

End Class
