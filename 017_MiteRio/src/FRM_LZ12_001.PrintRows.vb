' Writes the product ledger report into XlsxReport1 one row block at a time, and handles the
' search screen that produces it. Detail, subtotal and carry-forward rows write cells at the
' page-relative offset m_xlsOutRowCount, draw borders through PrintKeisen, and then advance that
' offset by m_Design_Rows. KaiPage decides when a new page is needed, rewrites the header cells
' and resets the offset to zero, so it must run before IX is read. The running totals in m_hinKei
' and m_tanpinKei feed both the balances and the headers. The search button validates the period,
' clears the grid, shows a progress form, then fetches and displays the data.
Imports FarPoint.Win.Spread
Imports System.Text

Partial Public Class FRM_LZ12_001
    Inherits FRM_COM01_001

    '条件テキスト

    ' エクセル出力行

    '-------------------------------------------------------------------------------
    '　処　理　概　要：明細行を出力
    '　戻　　り　　値：エラーコード＝[-255 ～ 0] (0 = 正常)
    '                 ：正常時にのみ呼び出し元に返される
    '　引　　　　　数：[I ]PI_row=出力データ行
    '                 ：[ O]PO_ErrMsg=エラー時のエラーメッセージ
    '-------------------------------------------------------------------------------
    Private Function PrintRowMeisai(ByRef PI_row As DataRow _
                                    , PI_IsPrintZan As Boolean _
                                    , PI_IsPrintYmd As Boolean _
                                    , PI_IsPrintDenNo As Boolean _
                                    , ByRef PO_ErrMsg As String) As Integer
        ' Starts at -255 so that every early Exit Function and every caught exception returns the
        ' error code; only a complete pass sets it to 0.
        PrintRowMeisai = -255
        Try
            PO_ErrMsg = ""

            With XlsxReport1
                '改ページチェック＆印刷
                KaiPage(False, False)

                ' IX is read after KaiPage because a page break resets m_xlsOutRowCount to 0, and
                ' the row must land at the top of the new page.
                Dim IX As Integer = m_xlsOutRowCount


                '項目セット
                If PI_IsPrintYmd = True Then
                    .Cell("**日付", 0, IX).Value = Com06.Com06_DayFmt(PI_row("YMD"))
                End If

                ' A blank sub-name prints the main name untrimmed; otherwise both names are
                ' trimmed and joined, so "A " and "B" become "A(B)".
                If CStr(PI_row("SAKI_NM2")).Trim = "" Then
                    .Cell("**入出庫先", 0, IX).Value = CStr(PI_row("SAKI_NM"))
                Else
                    .Cell("**入出庫先", 0, IX).Value = CStr(PI_row("SAKI_NM")).Trim & "(" & CStr(PI_row("SAKI_NM2")).Trim & ")"
                End If
                If PI_IsPrintDenNo = True Then
                    ' The voucher type chooses whether numbers appear: the listed types leave the
                    ' voucher No and line No cells empty, and every other type prints DEN_NO and
                    ' LINE_NO.
                    Select Case CType(PI_row("DENPYO_TYPE"), MDL_LZ12_001.denTypeNo)
                        Case MDL_LZ12_001.denTypeNo.KaisiZaiko _
                            , MDL_LZ12_001.denTypeNo.Henk _
                            , MDL_LZ12_001.denTypeNo.HenkChoboSyu _
                            , MDL_LZ12_001.denTypeNo.HenkChoboNyu _
                            , MDL_LZ12_001.denTypeNo.KokanNyuko _
                            , MDL_LZ12_001.denTypeNo.KokanChoboNyu _
                            , MDL_LZ12_001.denTypeNo.Kasi _
                            , MDL_LZ12_001.denTypeNo.KokanSyukko _
                            , MDL_LZ12_001.denTypeNo.Jokyaku
                            ' 期首データ,返却伝票、返却調整出庫データ、返却調整入庫データ、交換入庫データ、交換調整入庫データ、交換出庫データ、調整条気データ
                        Case Else
                            .Cell("**伝票No", 0, IX).Value = PI_row("DEN_NO")
                            .Cell("**行No", 0, IX).Value = PI_row("LINE_NO")
                    End Select
                End If
                .Cell("**伝区", 0, IX).Value = CStr(PI_row("DENKU_RM"))
                .Cell("**種別", 0, IX).Value = CStr(PI_row("HIN_SYU_RM"))
                .Cell("**単品管理番号", 0, IX).Value = CStr(PI_row("KANRI_NO"))
                ' The number format is assigned before the value, and the same pattern is used for
                ' every numeric cell below.
                .Cell("**単価", 0, IX).Attr.Format = FK01.gstrFmtTankaSyosuDisp
                .Cell("**単価", 0, IX).Value = PI_row("TANKA")

                '伝票タイプに応じた数量のセット
                Select Case CType(PI_row("DENPYO_TYPE"), MDL_LZ12_001.denTypeNo)
                    ' Only one quantity column is filled per row, and the voucher type picks it.
                    ' Lend and exchange-out go to the lent column, and return and exchange-in go
                    ' to the returned column. A type not listed in any case leaves every quantity
                    ' cell blank.
                    Case MDL_LZ12_001.denTypeNo.Kasi _
                        , MDL_LZ12_001.denTypeNo.KokanSyukko
                        .Cell("**貸出数量", 0, IX).Attr.Format = FK01.gstrFmtSurSyosuDisp
                        .Cell("**貸出数量", 0, IX).Value = PI_row("KASI_SUR")
                    Case MDL_LZ12_001.denTypeNo.Henk _
                        , MDL_LZ12_001.denTypeNo.KokanNyuko
                        .Cell("**返却数量", 0, IX).Attr.Format = FK01.gstrFmtSurSyosuDisp
                        .Cell("**返却数量", 0, IX).Value = PI_row("HENK_SUR")
                    Case MDL_LZ12_001.denTypeNo.Uri
                        .Cell("**売上数量", 0, IX).Attr.Format = FK01.gstrFmtSurSyosuDisp
                        .Cell("**売上数量", 0, IX).Value = PI_row("URI_SUR")
                    Case MDL_LZ12_001.denTypeNo.Sir
                        .Cell("**仕入数量", 0, IX).Attr.Format = FK01.gstrFmtSurSyosuDisp
                        .Cell("**仕入数量", 0, IX).Value = PI_row("SIR_SUR")
                    Case MDL_LZ12_001.denTypeNo.KaisiZaiko _
                        , MDL_LZ12_001.denTypeNo.Nyuko _
                        , MDL_LZ12_001.denTypeNo.HenkChoboNyu _
                        , MDL_LZ12_001.denTypeNo.KokanChoboNyu _
                        , MDL_LZ12_001.denTypeNo.RepareIn
                        .Cell("**入庫数量", 0, IX).Attr.Format = FK01.gstrFmtSurSyosuDisp
                        .Cell("**入庫数量", 0, IX).Value = PI_row("NYU_SUR")
                    Case MDL_LZ12_001.denTypeNo.HenkChoboSyu _
                        , MDL_LZ12_001.denTypeNo.KokanChoboSyu _
                        , MDL_LZ12_001.denTypeNo.Syukko _
                        , MDL_LZ12_001.denTypeNo.RepareOut _
                        , MDL_LZ12_001.denTypeNo.Jokyaku
                        .Cell("**出庫数量", 0, IX).Attr.Format = FK01.gstrFmtSurSyosuDisp
                        .Cell("**出庫数量", 0, IX).Value = PI_row("SYU_SUR")
                End Select

                If PI_IsPrintZan = True Then
                    Dim l_Kei As KeiStruct
                    ' IIf evaluates both totals and returns Object, which is assigned back to
                    ' KeiStruct. The single-item totals are used when the report type is CdTanpin,
                    ' and the item totals otherwise.
                    l_Kei = IIf(MDL_LZ12_Main.m_Joken.Tyohyo = MDL_LZ12_001.TyohyoSyu.CdTanpin, m_tanpinKei, m_hinKei)
                    .Cell("**残高数量", 0, IX).Attr.Format = FK01.gstrFmtSurSyosuDisp
                    ' The running balance is opening stock minus lent, plus returned, minus sold,
                    ' plus purchased, plus received, minus shipped. For example, StartZan 10,
                    ' KasiSur 3 and HenkSur 1 with the rest 0 gives 8. It shows whatever the
                    ' totals hold when this row is written.
                    .Cell("**残高数量", 0, IX).Value = l_Kei.StartZan - l_Kei.KasiSur + l_Kei.HenkSur - l_Kei.UriSur + l_Kei.SirSur + l_Kei.NyuSur - l_Kei.SyuSur
                End If
                .Cell("**受注No", 0, IX).Value = CStr(PI_row("JYU_NO_LINE_NO"))
                ' A blank START_YMD leaves the period cell empty. Mid from position 3 for 8
                ' characters drops the first two characters of the formatted date, so a yyyy/MM/dd
                ' result becomes yy/MM/dd.
                If Trim(PI_row("START_YMD")) <> "" Then
                    .Cell("**期間", 0, IX).Value = Mid(Com06.Com06_DayFmt(PI_row("START_YMD")), 3, 8)
                End If
                .Cell("**備考", 0, IX).Value = CStr(PI_row("BIKOU"))

            End With

            '罫線
            If PrintKeisen() < 0 Then Exit Function
            ' The offset advances only after the borders succeed. If PrintKeisen fails, the
            ' function exits with -255 and the next row overwrites the same block.
            m_xlsOutRowCount += m_Design_Rows

            PrintRowMeisai = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names the form type and
            ' the method. PO_ErrMsg is filled only here, so a -255 caused by a PrintKeisen failure
            ' comes back with an empty message.
            Dim st1 As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                    & st1.GetMethod.ReflectedType.ToString & vbCrLf _
                    & st1.GetMethod.Name
        End Try

        Return PrintRowMeisai
    End Function

    ''' <summary>
    ''' Writes a subtotal row for the item or single-item totals. Every quantity column is filled
    ''' and the whole row block is bolded.
    ''' </summary>
    Private Function PrintRowKei(PI_IsTanpin As Boolean, ByRef PO_ErrMsg As String) As Integer
        PrintRowKei = -255
        Try
            PO_ErrMsg = ""

            With XlsxReport1
                '改ページチェック＆印刷
                KaiPage(False, False)

                Dim IX As Integer = m_xlsOutRowCount


                Dim l_Kei As KeiStruct
                ' The totals are picked by PI_IsTanpin, but the label below is picked by the
                ' report type. The two can differ if a caller passes False on a single-item
                ' report.
                l_Kei = IIf(PI_IsTanpin, m_tanpinKei, m_hinKei)

                '項目セット
                If MDL_LZ12_Main.m_Joken.Tyohyo = MDL_LZ12_001.TyohyoSyu.CdTanpin Then
                    ' A single-item report labels the subtotal with the management number, and
                    ' other reports label it with the item short name.
                    .Cell("**入出庫先", 0, IX).Value = "＊　" & l_Kei.KanriNo & "計　＊"

                Else
                    .Cell("**入出庫先", 0, IX).Value = "＊　" & l_Kei.HinRm & "計　＊"
                End If
                .Cell("**貸出数量", 0, IX).Attr.Format = FK01.gstrFmtSurSyosuDisp
                .Cell("**貸出数量", 0, IX).Value = l_Kei.KasiSur

                .Cell("**返却数量", 0, IX).Attr.Format = FK01.gstrFmtSurSyosuDisp
                .Cell("**返却数量", 0, IX).Value = l_Kei.HenkSur


                .Cell("**売上数量", 0, IX).Attr.Format = FK01.gstrFmtSurSyosuDisp
                .Cell("**売上数量", 0, IX).Value = l_Kei.UriSur


                .Cell("**仕入数量", 0, IX).Attr.Format = FK01.gstrFmtSurSyosuDisp
                .Cell("**仕入数量", 0, IX).Value = l_Kei.SirSur


                .Cell("**入庫数量", 0, IX).Attr.Format = FK01.gstrFmtSurSyosuDisp
                .Cell("**入庫数量", 0, IX).Value = l_Kei.NyuSur


                .Cell("**出庫数量", 0, IX).Attr.Format = FK01.gstrFmtSurSyosuDisp
                .Cell("**出庫数量", 0, IX).Value = l_Kei.SyuSur

                .Cell("**残高数量", 0, IX).Attr.Format = FK01.gstrFmtSurSyosuDisp
                ' This uses the same balance formula as the detail row, so the subtotal balance
                ' equals the last detail balance when the totals have not changed in between.
                .Cell("**残高数量", 0, IX).Value = l_Kei.StartZan - l_Kei.KasiSur + l_Kei.HenkSur - l_Kei.UriSur + l_Kei.SirSur + l_Kei.NyuSur - l_Kei.SyuSur
                ' Converts the page offset to an absolute sheet row with the same arithmetic
                ' PrintKeisen uses. With m_Design_StartRow 5 and an offset of 0, the block starts
                ' at row 4 and bold covers columns 1 to m_Design_Cols over m_Design_Rows rows.
                Dim l_defStartRow As Integer = m_Design_StartRow + m_xlsOutRowCount - 1
                .Pos(1, l_defStartRow, m_Design_Cols, l_defStartRow + (m_Design_Rows - 1)).Attr.FontStyle = AdvanceSoftware.VBReport.FontStyle.Bold
            End With

            '罫線
            If PrintKeisen() < 0 Then Exit Function
            m_xlsOutRowCount += m_Design_Rows

            PrintRowKei = 0

        Catch ex As Exception
            Dim st1 As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                    & st1.GetMethod.ReflectedType.ToString & vbCrLf _
                    & st1.GetMethod.Name
        End Try

        Return PrintRowKei
    End Function


    '-------------------------------------------------------------------------------
    '　処　理　概　要：繰越行を出力
    '　戻　　り　　値：エラーコード＝[-255 ～ 0] (0 = 正常)
    '                 ：正常時にのみ呼び出し元に返される
    '　引　　　　　数：[I ]PI_IsTanpin=[True]=単品単位で繰越を出力する
    '                 ：[ O]PO_ErrMsg=エラー時のエラーメッセージ
    '-------------------------------------------------------------------------------
    Private Function PrintRowKurikosi(PI_IsTanpin As Boolean, ByRef PO_ErrMsg As String) As Integer
        ' Writes a carry-forward row that holds only a label and the opening balance. Unlike the
        ' other row writers, it does not call KaiPage before writing.
        PrintRowKurikosi = -255
        Try
            PO_ErrMsg = ""

            With XlsxReport1

                '単品単位で繰越を出力する場合
                If PI_IsTanpin = True Then

                    '罫線
                    If PrintKeisen() < 0 Then Exit Function
                    ' In single-item mode, borders are drawn on the current, still empty, block
                    ' and the offset advances. This leaves a blank bordered block before each
                    ' single-item carry-forward line.
                    m_xlsOutRowCount += m_Design_Rows
                End If


                Dim IX As Integer = m_xlsOutRowCount

                '項目セット
                If PI_IsTanpin = True Then
                    ' The single-item form names the management number and shows
                    ' m_tanpinKei.StartZan; the item form shows m_hinKei.StartZan.
                    .Cell("**入出庫先", 0, IX).Value = "【繰越 " & m_tanpinKei.KanriNo & "】"
                    .Cell("**残高数量", 0, IX).Attr.Format = FK01.gstrFmtSurSyosuDisp
                    .Cell("**残高数量", 0, IX).Value = m_tanpinKei.StartZan
                Else
                    .Cell("**入出庫先", 0, IX).Value = "【繰越】"
                    .Cell("**残高数量", 0, IX).Attr.Format = FK01.gstrFmtSurSyosuDisp
                    .Cell("**残高数量", 0, IX).Value = m_hinKei.StartZan
                End If

            End With

            '罫線
            If PrintKeisen() < 0 Then Exit Function
            m_xlsOutRowCount += m_Design_Rows

            PrintRowKurikosi = 0

        Catch ex As Exception
            Dim st1 As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                    & st1.GetMethod.ReflectedType.ToString & vbCrLf _
                    & st1.GetMethod.Name
        End Try

        Return PrintRowKurikosi
    End Function

    '-------------------------------------------------------------------------------
    '　処　理　概　要：改ページチェック＆印刷
    '　戻　　り　　値：True  改ページしたとき
    '　　　　　　　　：False 改ページしていない
    '　引　　　　　数：[I ]PI_MustKaiPage=[True]=必ず改ページする
    '                 ：[I ]PI_ReplaceKaiSheetNm=[True]=エクセル出力時の改シート名をセットする
    '
    '-------------------------------------------------------------------------------
    Private Function KaiPage(ByVal PI_MustKaiPage As Boolean, ByVal PI_ReplaceKaiSheetNm As Boolean) As Boolean
        ' Returns True only when the header was rewritten and the offset reset, whether or not a
        ' physical new page was added.
        KaiPage = False

        Dim l_DefStartRow_tmp As Integer
        ' This is the absolute sheet row where the next block would start.
        l_DefStartRow_tmp = m_xlsOutRowCount + m_Design_StartRow

        With XlsxReport1
            ' A break happens when forced, when the block would start at or past the page's last
            ' row, or when its last row would pass it. For example, with start row 5, 2 rows per
            ' block and page row 36, an offset of 30 gives rows 35 to 36, which fit. An offset of
            ' 31 starts at 36 and breaks.
            If PI_MustKaiPage = True Or _
           l_DefStartRow_tmp >= m_Design_PageRow Or _
           l_DefStartRow_tmp + (m_Design_Rows - 1) > m_Design_PageRow Then

                'ページ最終行をオーバーしている時は改ページ
                If m_xlsOutRowCount <> 0 Then
                    .Page.Next(True)
                    .Page.Repeat(1, m_Design_PageRow)
                End If

                ' Header cells use row offset 0 and read m_hinKei. The header therefore shows the
                ' warehouse and item held in the totals at the moment of the break.
                .Cell("**会社コード", 0, 0).Value = FK01.gstrKaiCd
                .Cell("**会社略名", 0, 0).Value = FK01.gstrKaiRyk
                .Cell("**倉庫コード", 0, 0).Value = m_hinKei.SoukoCd
                .Cell("**倉庫略名", 0, 0).Value = m_hinKei.SoukoRm
                .Cell("**条件", 0, 0).Value = m_prtJoken
                ' The invariant culture keeps the slash separators regardless of the user's
                ' regional settings.
                .Cell("**作成日", 0, 0).Value = Now.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "作成"

                .Cell("**商品コード", 0, 0).Value = m_hinKei.HinCd
                .Cell("**商品名", 0, 0).Value = m_hinKei.HinNm
                .Cell("**商品カナ", 0, 0).Value = m_hinKei.HinKm
                .Cell("**単品管理番号タイトル", 0, 0).Value = FK01.gstrKIKAKU_TITLE

                If PI_ReplaceKaiSheetNm = True Then
                    ' The sheet name joins the warehouse short name and the item short name with
                    ' an underscore, and is set only when the caller asks for it.
                    .Cell("**エクセル出力時改シート名", 0, 0).Value = m_hinKei.SoukoRm & "_" & m_hinKei.HinRm
                End If

                '出力行数カウンタ初期化
                m_xlsOutRowCount = 0

                KaiPage = True
            End If
        End With

    End Function

    '-------------------------------------------------------------------------------
    '　処　理　概　要：出力行単位に罫線
    '　戻　　り　　値：エラーコード＝[-255 ～ 0] (0 = 正常)
    '                 ：正常時にのみ呼び出し元に返される
    '　引　　　　　数：-
    '-------------------------------------------------------------------------------
    Private Function PrintKeisen() As Integer
        ' Draws the borders for the row block at the current offset. It does not advance the
        ' offset itself; callers do that after it returns 0.
        PrintKeisen = -255

        Dim l_msg As String = ""
        Try

            With XlsxReport1

                Dim l_style As AdvanceSoftware.VBReport.BorderStyle = AdvanceSoftware.VBReport.BorderStyle.THIN

                'セル範囲(横)
                '開始列(ColStart)
                Dim l_colStart As Integer = 1
                '開始行(RowStart)
                Dim l_rowStart As Integer = m_Design_StartRow + m_xlsOutRowCount - 1
                '終了列(ColEnd)
                Dim l_colEnd As Integer = l_colStart + m_Design_Cols - 1
                '終了行(RowEnd)
                Dim l_rowEnd As Integer = l_rowStart + (m_Design_Rows - 1)

                ' A right line on every cell of the range gives vertical separators between all
                ' columns. The following calls then add the top edge on the first row, the bottom
                ' edge on the last row, and the left and right outer edges. No horizontal lines
                ' are drawn between rows inside the block.
                .Pos(l_colStart, l_rowStart, l_colEnd, l_rowEnd).Attr.LineRight(l_style, AdvanceSoftware.VBReport.xlColor.BLACK)

                .Pos(l_colStart, l_rowStart, l_colEnd, l_rowStart).Attr.LineTop(l_style, AdvanceSoftware.VBReport.xlColor.BLACK)

                .Pos(l_colStart, l_rowEnd, l_colEnd, l_rowEnd).Attr.LineBottom(l_style, AdvanceSoftware.VBReport.xlColor.BLACK)

                .Pos(l_colStart, l_rowStart, l_colStart, l_rowEnd).Attr.LineLeft(l_style, AdvanceSoftware.VBReport.xlColor.BLACK)

                .Pos(l_colEnd, l_rowStart, l_colEnd, l_rowEnd).Attr.LineRight(l_style, AdvanceSoftware.VBReport.xlColor.BLACK)
            End With

            PrintKeisen = 0
            ' Finally still runs after this exit, but l_msg is empty, so no message is shown.
            Exit Function

        Catch ex As Exception
            Dim st1 As StackFrame = (New StackTrace).GetFrame(0)
            l_msg = ex.Message & vbCrLf & vbCrLf _
                    & st1.GetMethod.ReflectedType.ToString & vbCrLf _
                    & st1.GetMethod.Name
        Finally
            ' Errors are shown here rather than returned, which is why callers only receive -255.
            If l_msg <> "" Then MessageBox.Show(l_msg, "商品台帳", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Function

    Private Sub XlsxReport1_Error(ByVal sender As Object, ByVal e As AdvanceSoftware.VBReport.ReportErrorEventArgs) Handles XlsxReport1.Error
        ' Report engine errors raised during output are passed on to the shared handler together
        ' with the report object.
        Com02.Com02_JudgeVBReportError(XlsxReport1, e)
    End Sub

    '-------------------------------------------------------------------------------
    '　処　理　概　要：入力チェック
    '　戻　　り　　値：エラーコード＝[-255 ～ 0] (0 = 正常)
    '　引　　　　　数：-
    '-------------------------------------------------------------------------------
    Private Function FncErrCheck() As Integer
        Dim l_msg As String = ""
        FncErrCheck = -255
        Try
            ' Empty start, empty end and start after end are checked in that order, and focus
            ' moves to the offending box.
            If Trim(txtKikanFr.Text) = "" Then
                Me.ActiveControl = txtKikanFr
                l_msg = "期間を指定してください"
            ElseIf Trim(txtKikanTo.Text) = "" Then
                Me.ActiveControl = txtKikanTo
                l_msg = "期間を指定してください"
            ElseIf Trim(txtKikanFr.Text) <> "" And Trim(txtKikanTo.Text) <> "" AndAlso txtKikanFr.Text > txtKikanTo.Text Then
                Me.ActiveControl = txtKikanTo
                l_msg = "期間の範囲指定が不正です"
            Else
                FncErrCheck = 0
                Exit Function
            End If

            ' The search button disabled the form and set a wait cursor before calling this, so
            ' both are restored before the message box appears.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            MessageBox.Show(l_msg, "商品台帳", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' Clearing l_msg stops Finally from showing the same message a second time.
            l_msg = ""
            Exit Function

        Catch ex As Exception
            Dim st1 As StackFrame = (New StackTrace).GetFrame(0)
            l_msg = ex.Message & vbCrLf & vbCrLf _
                    & st1.GetMethod.ReflectedType.ToString & vbCrLf _
                    & st1.GetMethod.Name
        Finally
            If l_msg <> "" Then MessageBox.Show(l_msg, "商品台帳", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Function

    Private Sub FRM_LZ12_001_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        ' F1 runs a search only when no custom dropdown is open and the form is enabled. The form
        ' is disabled while a search is running.
        If Not CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) AndAlso Me.Enabled Then
            Select Case e.KeyCode
                Case Keys.F1
                    e.Handled = True
                    btnSearch_Click(Nothing, Nothing)
            End Select
        End If
    End Sub

    Private Sub btnSyosai_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSyosai.Click
        Dim l_msg As String = ""
        Dim l_frm As FRM_LZ12_002 = Nothing
        Try
            l_frm = New FRM_LZ12_002
            ' Cancelling the detail dialog leaves the current results untouched, while OK reruns
            ' the search. The dialog is disposed in Finally either way.
            If l_frm.ShowDialog(Me) <> DialogResult.OK Then
                Exit Sub
            End If

            btnSearch_Click(Nothing, Nothing)

        Catch ex As Exception
            Dim st1 As StackFrame = (New StackTrace).GetFrame(0)
            l_msg = ex.Message & vbCrLf & vbCrLf _
                    & st1.GetMethod.ReflectedType.ToString & vbCrLf _
                    & st1.GetMethod.Name
            ' The form state is restored here because an exception may come from inside the search
            ' it started.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
        Finally
            If l_msg <> "" Then MessageBox.Show(l_msg, "商品台帳", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If l_frm IsNot Nothing Then
                l_frm.Dispose()
                l_frm = Nothing
            End If
        End Try
    End Sub

    Private Sub btnSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSearch.Click
        Dim l_msg As String = ""
        Try
            ' Disabling the form blocks F1 and clicks until Finally enables it again.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            '入力チェック
            If FncErrCheck() < 0 Then Exit Sub

            FK01.FK01_WriteOpeLog("集計", "期間: " & txtKikanFr.Text & " ～ " & txtKikanTo.Text & ", 商品コード: " & txtHinCd.Text)

            lblCase.Visible = False
            spdMain.Visible = False
            ' Clears the rows of the first sheet and removes every later sheet. Index 1 is removed
            ' Count-1 times, so 4 sheets take 3 removals and leave one.
            spdMain.Sheets(0).RowCount = 0
            For l_idx As Integer = 1 To spdMain.Sheets.Count - 1
                spdMain.Sheets.RemoveAt(1)
            Next

            ' The progress form is kept in a module field so Finally can close it after an early
            ' Exit Sub or an exception.
            MDL_LZ12_Main.m_frmSyori = New FRM_COM09_001(Me, True, New String() {"データ取得中", "データ表示中"})
            MDL_LZ12_Main.m_frmSyori.SetBarValue(1, 0, 0)

            'データ取得
            If GetDaityoData() < 0 Then Exit Sub

            'データ表示
            If ShowData() < 0 Then Exit Sub

            ' When a result sheet after the first is active and has rows, the grid is scrolled to
            ' its top-left and cell (0,0) is selected. Otherwise sheet 0 is shown and made active.
            If spdMain.ActiveSheetIndex > 0 AndAlso spdMain.ActiveSheet.RowCount > 0 Then
                spdMain.ActiveSheet.SetActiveCell(0, 1)
                spdMain.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
                spdMain.ActiveSheet.SetActiveCell(0, 0)
                spdMain.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)
            Else
                spdMain.Sheets(0).Visible = True
                spdMain.ActiveSheetIndex = 0
            End If

            FK01.FK01_FncToTopGamen(Me.Handle, l_msg)
            MDL_LZ12_Main.m_frmSyori.Close()
            MDL_LZ12_Main.m_frmSyori = Nothing

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            ' The screen switches to display mode only after a complete search; any early exit
            ' skips this.
            SubChangeMode(MyMode.Hyoji)

        Catch ex As Exception
            Dim st1 As StackFrame = (New StackTrace).GetFrame(0)
            l_msg = ex.Message & vbCrLf & vbCrLf _
                    & st1.GetMethod.ReflectedType.ToString & vbCrLf _
                    & st1.GetMethod.Name
        Finally
            Try
                ' The progress form is closed here when an earlier step left it open, and any
                ' failure while closing it is ignored.
                If MDL_LZ12_Main.m_frmSyori IsNot Nothing Then
                    FK01.FK01_FncToTopGamen(Me.Handle, "")
                    MDL_LZ12_Main.m_frmSyori.Close()
                    MDL_LZ12_Main.m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If l_msg <> "" Then MessageBox.Show(l_msg, "商品台帳", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub txtHinCd_SansyoSelected(ByRef sender As Object, ByVal Cd As String) Handles txtHinCd.SansyoSelected
        Dim l_msg As String = ""
        Try
            ' The management-number combo is refilled from the item code both when a code is
            ' picked from the lookup and when the text box is validated.
            FK04.FK04_SetCombo_KanriNo(txtHinCd.Text, "", cboKanriNo, Nothing, "")

        Catch ex As Exception
            Dim st1 As StackFrame = (New StackTrace).GetFrame(0)
            l_msg = ex.Message & vbCrLf & vbCrLf _
                    & st1.GetMethod.ReflectedType.ToString & vbCrLf _
                    & st1.GetMethod.Name
        Finally
            If l_msg <> "" Then MessageBox.Show(l_msg, "商品台帳", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub txtHinCd_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles txtHinCd.Validated
        Dim l_msg As String = ""
        Try
            FK04.FK04_SetCombo_KanriNo(txtHinCd.Text, "", cboKanriNo, Nothing, "")

        Catch ex As Exception
            Dim st1 As StackFrame = (New StackTrace).GetFrame(0)
            l_msg = ex.Message & vbCrLf & vbCrLf _
                    & st1.GetMethod.ReflectedType.ToString & vbCrLf _
                    & st1.GetMethod.Name
        Finally
            If l_msg <> "" Then MessageBox.Show(l_msg, "商品台帳", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' F5, F6, F8 and F9 are overridden with empty bodies, so those keys do nothing on this screen.
    ''' </summary>
    Protected Overrides Sub SubF5Syori()
    End Sub

    Protected Overrides Sub SubF6Syori()
    End Sub

    Protected Overrides Sub SubF8Syori()
    End Sub

    Protected Overrides Sub SubF9Syori()
    End Sub
End Class
