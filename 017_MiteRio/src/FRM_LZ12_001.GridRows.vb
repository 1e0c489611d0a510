' Fills the on-screen ledger grid and builds the Excel ledger report, one record per warehouse and
' product, with optional breakdown by management number. AddRowMeisai, AddRowKei and
' AddRowKurikosi each append one block of m_spdRows grid rows and fill it from a DataRow or from
' the running totals in m_hinKei or m_tanpinKei. PrintData walks the balance rows in m_dsZan and
' emits, for each product with movements, a carry-forward line, detail lines and a total line. It
' updates the shared totals through AddKei_HasseiSur before each detail line is printed. Grid
' helpers return 0 or -255 with the message in PO_ErrMsg, while SpdWriteKeisen and PrintData show
' their own message box.
Imports FarPoint.Win.Spread

Partial Public Class FRM_LZ12_001

    Inherits MiteRio.FRM_COM01_001

    ''***************************************************************************
    ''機能　: 列定数定義
    ''***************************************************************************
    ''*** データセットのフィールドを 0 オリジン対応(受注データセットに合わせた) ***

#Region "変数定義"
#Region "集計用変数"

#End Region

#End Region

#Region "グリッド出力処理"

    ''========================================================================================
    ''機能：グリッドに明細行を追加
    '''引数：(I)行情報
    ''戻値：0=正常、0未満=異常
    ''========================================================================================
    Private Function AddRowMeisai(ByRef PI_row As DataRow _
                                 , ByVal PI_IsPrintZan As Boolean _
                                 , ByVal PI_IsPrintYmd As Boolean _
                                 , ByVal PI_IsPrintDenNo As Boolean _
                                 , ByRef PO_ErrMsg As String _
                                 ) As Integer
        ' Starts as the failure code and only becomes 0 after every cell is written, so any early
        ' Exit Function or caught exception returns -255 to the caller.
        AddRowMeisai = -255
        Try
            PO_ErrMsg = ""

            With Me.spdMain.ActiveSheet
                Dim rno As Integer

                ''行追加
                If AddSpdRow(PO_ErrMsg) < 0 Then
                    ' PO_ErrMsg has already been filled by AddSpdRow, so the failure is passed up
                    ' unchanged.
                    Exit Function
                End If
                ' rno is the first row of the block just added, taken as the last m_spdRows rows
                ' of the sheet; for example, with m_spdRows = 2 and RowCount = 10 after the add,
                ' the record uses rows 8 and 9.
                rno = .RowCount - m_spdRows

                ''データセット
                If PI_IsPrintYmd = True Then
                    ' The date is written only when the caller's flag allows it, so a repeated
                    ' date on consecutive lines can be left blank.
                    .Cells(rno, enmCol.Ymd).Text = Com06_DayFmt(CStr(PI_row!YMD))           '年月日
                End If

                ' When the secondary partner name is blank only the main name is shown; otherwise
                ' it is appended in brackets, for example "A" and "B" give "A(B)".
                If CStr(PI_row!SAKI_NM2).Trim() = "" Then
                    .Cells(rno, enmCol.SakiRm).Text = CStr(PI_row!SAKI_NM).Trim()         '取引先
                Else
                    .Cells(rno, enmCol.SakiRm).Text = CStr(PI_row!SAKI_NM).Trim() + "(" + CStr(PI_row!SAKI_NM2).Trim() + ")"         '取引先
                End If

                If PI_IsPrintDenNo = True Then
                    ' The listed slip types fall into an empty case, so their slip number and line
                    ' number cells stay blank even when PI_IsPrintDenNo is True; every other type
                    ' gets both.
                    Select Case CType(PI_row!DENPYO_TYPE, MDL_LZ12_001.denTypeNo)
                        Case MDL_LZ12_001.denTypeNo.KaisiZaiko, MDL_LZ12_001.denTypeNo.Henk, MDL_LZ12_001.denTypeNo.HenkChoboSyu, MDL_LZ12_001.denTypeNo.HenkChoboNyu, MDL_LZ12_001.denTypeNo.KokanNyuko, MDL_LZ12_001.denTypeNo.KokanChoboNyu, MDL_LZ12_001.denTypeNo.Kasi, MDL_LZ12_001.denTypeNo.KokanSyukko, MDL_LZ12_001.denTypeNo.Jokyaku
                        Case Else
                            .Cells(rno, enmCol.DenNo).Text = CStr(PI_row!DEN_NO)               '伝票No
                            .Cells(rno, enmCol.LineNo).Value = PI_row!LINE_NO                  '行No
                    End Select
                End If

                .Cells(rno, enmCol.DenkuRm).Text = CStr(PI_row!DENKU_RM)                '摘要
                .Cells(rno, enmCol.Syubetu).Text = CStr(PI_row!HIN_SYU_RM)               '品種
                ' KANRI_NO is converted to a string before being stored as a Value, so the
                ' management number keeps its text form instead of being treated as a number.
                .Cells(rno, enmCol.KanriNo).Value = CStr(PI_row!KANRI_NO)                 ''管理№
                .Cells(rno, enmCol.Tanka).Value = PI_row!TANKA                     '単価

                ' Each slip type puts its quantity into exactly one movement column (lent,
                ' returned, sold, bought, received or issued); a type not listed here leaves all
                ' quantity columns empty for that line.
                Select Case CType(PI_row!DENPYO_TYPE, MDL_LZ12_001.denTypeNo)
                    Case MDL_LZ12_001.denTypeNo.Kasi, MDL_LZ12_001.denTypeNo.KokanSyukko         '貸出、貸出交換で数量表示
                        .Cells(rno, enmCol.KasiSur).Value = PI_row!KASI_SUR                '貸出数
                    Case MDL_LZ12_001.denTypeNo.Henk, MDL_LZ12_001.denTypeNo.KokanNyuko          '返却、返却交換で数量表示
                        .Cells(rno, enmCol.HenkSur).Value = PI_row!HENK_SUR               '返却数
                    Case MDL_LZ12_001.denTypeNo.Uri                                              '売上のみで数量表示
                        .Cells(rno, enmCol.UriSur).Value = PI_row!URI_SUR                '売上数
                    Case MDL_LZ12_001.denTypeNo.Sir                                              '仕入のみで数量表示
                        .Cells(rno, enmCol.SirSur).Value = PI_row!SIR_SUR                '仕入数
                    Case MDL_LZ12_001.denTypeNo.KaisiZaiko, MDL_LZ12_001.denTypeNo.Nyuko, MDL_LZ12_001.denTypeNo.HenkChoboNyu, MDL_LZ12_001.denTypeNo.KokanChoboNyu, MDL_LZ12_001.denTypeNo.RepareIn  '入庫で数量表示
                        .Cells(rno, enmCol.NyuSur).Value = PI_row!NYU_SUR                '入庫数
                    Case MDL_LZ12_001.denTypeNo.HenkChoboSyu, MDL_LZ12_001.denTypeNo.KokanChoboSyu, MDL_LZ12_001.denTypeNo.Syukko, MDL_LZ12_001.denTypeNo.RepareOut, MDL_LZ12_001.denTypeNo.Jokyaku '出庫、補修出庫で数量表示
                        .Cells(rno, enmCol.SyuSur).Value = PI_row!SYU_SUR                '出庫数
                End Select

                '残数
                If PI_IsPrintZan = True Then
                    ' The balance is taken from the per-management-number totals in the
                    ' management-number report and from the product totals otherwise; PrintData
                    ' adds the current row into those totals before printing, so the figure is the
                    ' balance after this line.
                    Dim kei As KeiStruct = IIf(m_Joken.Tyohyo = TyohyoSyu.CdTanpin, m_tanpinKei, m_hinKei)
                    ' Balance = start − lent + returned − sold + bought + received − issued; for
                    ' example start 10, lent 3, returned 1, sold 2, bought 0, received 5, issued 4
                    ' gives 7.
                    .Cells(rno, enmCol.ZanSur).Value = kei.StartZan - kei.KasiSur + kei.HenkSur - kei.UriSur + kei.SirSur + kei.NyuSur - kei.SyuSur
                End If

                .Cells(rno, enmCol.JyuNo).Text = CStr(PI_row!JYU_NO_LINE_NO)            '受注No

                '開始日
                If Trim(PI_row!START_YMD) <> "" Then
                    .Cells(rno, enmCol.StartYmd).Text = Com06_DayFmt(CStr(PI_row!START_YMD))          '使用開始日
                End If

                .Cells(rno, enmCol.Bikou).Text = CStr(PI_row!BIKOU)                ''備考

                '営業／経理キーセット
                Dim i As Integer
                ' The data type, serial number and detail number are written to every row of the
                ' block, not just the first, so whichever row of the record is selected carries
                ' the keys of its source row.
                For i = 0 To m_spdRows - 1
                    .Cells(rno + i, C_DSN_COLS_EIGYO).Value = PI_row!DATA_TYPE
                    .Cells(rno + i, enmCol.DataNo).Value = PI_row!DATA_NO                                       '連番
                    .Cells(rno + i, enmCol.MeiSeq).Value = PI_row!MEI_SEQ                                       '明細No
                Next

            End With

            ' Reached only when every write above succeeded.
            AddRowMeisai = 0

        Catch ex As Exception
            ' Frame 0 of a fresh stack trace is this method, so the message ends with the
            ' declaring type and method name for the caller to show.
            Dim currentMethod As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & currentMethod.GetMethod().ReflectedType.ToString & vbCrLf & currentMethod.GetMethod().Name

            Exit Function
        End Try

    End Function
    ''========================================================================================
    ''機能：グリッドに合計行を追加
    '''引数：(I)行情報
    ''戻値：0=正常、0未満=異常
    ''========================================================================================
    Private Function AddRowKei(ByVal PI_IsTanpin As Boolean _
                               , ByRef PO_ErrMsg As String _
                               ) As Integer
        ' Same contract as AddRowMeisai: -255 until the row is fully built, 0 on success, with the
        ' text in PO_ErrMsg.
        AddRowKei = -255
        Try
            PO_ErrMsg = ""

            With Me.spdMain.ActiveSheet
                Dim rno As Integer

                ''行追加
                If AddSpdRow(PO_ErrMsg) < 0 Then
                    Exit Function
                End If
                ' rno points to the first row of the newly appended block; the colour ranges below
                ' run from here to RowCount - 1, so every row of the block is coloured.
                rno = .RowCount - m_spdRows

                ''色設定
                If PI_IsTanpin = True Then
                    ' The whole block across every column gets the management-number total
                    ' colours; product totals use the grand-total colours in the Else branch.
                    .Cells(rno, 0, .RowCount - 1, .ColumnCount - 1).BackColor = FK01.gcolorLightBlue
                    .Cells(rno, 0, .RowCount - 1, .ColumnCount - 1).ForeColor = Color.Black

                Else
                    .Cells(rno, 0, .RowCount - 1, .ColumnCount - 1).BackColor = FK01.gcolorGokeiBack
                    .Cells(rno, 0, .RowCount - 1, .ColumnCount - 1).ForeColor = FK01.gcolorGokeiFore

                End If

                ' PI_IsTanpin picks which totals to print; the label below is chosen by report
                ' type instead, so in the management-number report the label always shows a
                ' management number.
                Dim kei As KeiStruct = IIf(PI_IsTanpin = True, m_tanpinKei, m_hinKei)

                ''摘要フィールドに計を表示
                If m_Joken.Tyohyo = TyohyoSyu.CdTanpin Then
                    .Cells(rno, enmCol.SakiRm).Value = "＊　" + kei.KanriNo + "計　＊"
                Else
                    .Cells(rno, enmCol.SakiRm).Value = "＊　" + kei.HinRm + "計　＊"
                End If

                .Cells(rno, enmCol.KasiSur).Value = kei.KasiSur
                .Cells(rno, enmCol.HenkSur).Value = kei.HenkSur
                .Cells(rno, enmCol.SirSur).Value = kei.SirSur
                .Cells(rno, enmCol.UriSur).Value = kei.UriSur
                .Cells(rno, enmCol.NyuSur).Value = kei.NyuSur
                .Cells(rno, enmCol.SyuSur).Value = kei.SyuSur
                ' Same balance formula as detail rows, applied to the accumulated totals, so the
                ' total line's balance equals the last detail line's balance.
                .Cells(rno, enmCol.ZanSur).Value = kei.StartZan - kei.KasiSur + kei.HenkSur - kei.UriSur + kei.SirSur + kei.NyuSur - kei.SyuSur

                ''ダブルクリックを実行すると落ちるんで……
                .Cells(rno, C_DSN_COLS_EIGYO).Value = ""
                ' Zero serial and detail numbers are written only to the first row of the block,
                ' unlike detail rows where every row is keyed.
                .Cells(rno, enmCol.DataNo).Value = 0
                .Cells(rno, enmCol.MeiSeq).Value = 0

            End With

            ' Success code; any exception above leaves -255.
            AddRowKei = 0

        Catch ex As Exception

            Dim currentMethod As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & currentMethod.GetMethod().ReflectedType.ToString & vbCrLf & currentMethod.GetMethod().Name

            Exit Function
        End Try

    End Function
    ''========================================================================================
    ''機能：グリッドに繰越行を追加
    '''引数：(I)行情報
    ''戻値：0=正常、0未満=異常
    ''========================================================================================
    Private Function AddRowKurikosi(ByVal PI_IsTanpin As Boolean _
                               , ByRef PO_ErrMsg As String _
                               ) As Integer
        ' Returns 0 on success and -255 on failure, with the reason in PO_ErrMsg.
        AddRowKurikosi = -255
        Try
            PO_ErrMsg = ""

            With Me.spdMain.ActiveSheet
                Dim rno As Integer

                ''単品管理別で出力するときは区切り行を追加
                If PI_IsTanpin Then
                    ' In management-number mode one extra block is appended and left empty as a
                    ' separator before the carry-forward line.
                    If AddSpdRow(PO_ErrMsg) < 0 Then
                        Exit Function
                    End If
                    ' This value is overwritten straight after the next AddSpdRow, so only the
                    ' second block is filled.
                    rno = .RowCount - m_spdRows
                End If

                ''行追加
                If AddSpdRow(PO_ErrMsg) < 0 Then
                    Exit Function
                End If
                ' rno now points at the block that will hold the carry-forward text.
                rno = .RowCount - m_spdRows

                ''色設定
                If PI_IsTanpin = True Then
                    ' Only the first row of the block is coloured blue, and only for
                    ' management-number carry-forwards.
                    .Rows(rno).ForeColor = System.Drawing.Color.Blue
                End If

                ''摘要フィールドに繰越を表示
                If PI_IsTanpin Then
                    .Cells(rno, enmCol.SakiRm).Value = "【繰越 " + m_tanpinKei.KanriNo + "】"
                    ' The carry-forward balance is just the starting balance; no movement columns
                    ' are filled on this line.
                    .Cells(rno, enmCol.ZanSur).Value = m_tanpinKei.StartZan
                Else
                    .Cells(rno, enmCol.SakiRm).Value = "【繰越】"
                    .Cells(rno, enmCol.ZanSur).Value = m_hinKei.StartZan
                End If

                ''ダブルクリックを実行すると落ちるんで……
                .Cells(rno, C_DSN_COLS_EIGYO).Value = ""
                ' As on total rows, the keys are placeholders on the first row only.
                .Cells(rno, enmCol.DataNo).Value = 0
                .Cells(rno, enmCol.MeiSeq).Value = 0

            End With

            AddRowKurikosi = 0

        Catch ex As Exception
            Dim currentMethod As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & currentMethod.GetMethod().ReflectedType.ToString & vbCrLf & currentMethod.GetMethod().Name

            Exit Function
        End Try

    End Function

#Region "罫線描画"
    ''========================================================================================
    ''機能：罫線を描画する
    '''引数：(I)始点行番号
    '''引数：(I)始点列番号
    '''引数：(I)行数
    '''引数：(I)列数
    '''引数：(I)罫線種類
    ''戻値：0=正常、0未満=異常
    ''========================================================================================
    Private Function SpdWriteKeisen(ByVal PI_Kei As Boolean _
                                   , ByVal PI_TopRow As Integer _
                                   , ByVal PI_LeftCol As Integer _
                                   , ByVal PI_RowCount As Integer _
                                   , ByVal PI_ColCoount As Integer _
                                   , ByVal PI_LineTop As Boolean _
                                   , ByVal PI_LineLeft As Boolean _
                                   , ByVal PI_LineRight As Boolean _
                                   , ByVal PI_LineBottom As Boolean _
                                   ) As Integer

        ' Errors are kept here and shown in the Finally block, so unlike the AddRow functions this
        ' method reports its own failures.
        Dim msg As String = ""
        ' -255 is returned unless the borders are applied without an exception.
        SpdWriteKeisen = -255
        Try
            ' Sides that are not requested stay Nothing, and that side of the outline is then left
            ' unset.
            Dim top As FarPoint.Win.ComplexBorderSide = Nothing
            Dim left As FarPoint.Win.ComplexBorderSide = Nothing
            Dim right As FarPoint.Win.ComplexBorderSide = Nothing
            Dim bottom As FarPoint.Win.ComplexBorderSide = Nothing

            With Me.spdMain.ActiveSheet
                ''罫線描画範囲探索用
                Dim rngFind As New FarPoint.Win.Spread.Model.CellRange(PI_TopRow, PI_LeftCol, PI_RowCount, PI_ColCoount)

                ''罫線種類はあとで修正かもしれんので、ベタ書き
                If PI_LineTop = True Then
                    ' Total blocks get one border style on the top edge and other blocks another;
                    ' the styles are given as raw numbers cast to ComplexBorderSideStyle.
                    If PI_Kei = True Then
                        top = New FarPoint.Win.ComplexBorderSide(CType(13, FarPoint.Win.ComplexBorderSideStyle))
                    Else
                        top = New FarPoint.Win.ComplexBorderSide(CType(1, FarPoint.Win.ComplexBorderSideStyle))
                    End If
                End If

                If PI_LineLeft = True Then
                    ' Left and right edges use the same style whether or not the block is a total.
                    left = New FarPoint.Win.ComplexBorderSide(CType(6, FarPoint.Win.ComplexBorderSideStyle))
                End If

                If PI_LineRight = True Then
                    right = New FarPoint.Win.ComplexBorderSide(CType(6, FarPoint.Win.ComplexBorderSideStyle))
                End If

                If PI_LineBottom = True Then
                    ' The bottom edge follows the same total/non-total choice as the top, but uses
                    ' a different style for non-total blocks than the top does.
                    If PI_Kei = True Then
                        bottom = New FarPoint.Win.ComplexBorderSide(CType(13, FarPoint.Win.ComplexBorderSideStyle))
                    Else
                        bottom = New FarPoint.Win.ComplexBorderSide(CType(6, FarPoint.Win.ComplexBorderSideStyle))
                    End If
                End If

                ''枠線描画
                .SetOutlineBorder(rngFind, New FarPoint.Win.ComplexBorder(left, top, right, bottom))

                ''内側罫線
                Dim borderOuter As New FarPoint.Win.ComplexBorderSide(CType(1, FarPoint.Win.ComplexBorderSideStyle))
                ' Only the first (left) argument is set, so the inner cells get a left edge only,
                ' drawing vertical lines between columns and no horizontal lines inside the range.
                .SetInsideBorder(rngFind, New FarPoint.Win.ComplexBorder(borderOuter, Nothing, Nothing, Nothing))

            End With

            ' Success code returned only after both border calls complete.
            SpdWriteKeisen = 0

        Catch ex As Exception

            Dim currentMethod As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            msg = ex.Message & vbCrLf & vbCrLf & currentMethod.GetMethod().ReflectedType.ToString & vbCrLf & currentMethod.GetMethod().Name

            Exit Function

        Finally
            ' The Finally block runs on success and failure alike, but msg is non-empty only after
            ' an exception.
            If msg <> "" Then
                MessageBox.Show(msg, "商品台帳", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function
#End Region

#End Region

#Region "帳票出力"
    ''========================================================================================
    ''機能：帳票出力
    '''引数：(I)エクセル出力フラグ
    ''戻値：0=正常、0未満=異常
    '''備考：
    ''========================================================================================
    Private Function PrintData(ByVal PI_ForExcel As Boolean) As Integer
        ' Collects errors from helpers, exceptions or cancellation; the Finally block shows
        ' whatever ends up here.
        Dim msg As String = ""
        ' HasseiSum fills this array with the movement rows of the current warehouse and product;
        ' it is read only in the product (non management-number) path.
        Dim ds() As DataRow = Nothing
        ' Stays -255 on any early exit, including cancel, so callers see only a full run as 0.
        PrintData = -255

        Try
            Dim souko_cd As String = ""
            Dim hin_cd As String = ""
            Dim rtn As Integer

            ' Everything in this block writes into the Excel report component, not the grid.
            With XlsxReport1

                ''プログレスバー表示中
                m_frmSyori.SetBarValue(m_dsZan.Tables(0).Rows.Count, 0, 0)

                ' The template workbook is read from the shared Excel directory.
                .FileName = gstrXlsDirNm + "\" + m_ExcelTemplateNm

                .Report.Start(AdvanceSoftware.VBReport.ReportMode.Report, "商品台帳")
                .Report.File()

                ' Output pages are built from the design sheet, with its first m_Design_PageRow
                ' rows repeated per page.
                .Page.Start(m_Design_ShtNm, "1")
                .Page.Repeat(1, m_Design_PageRow)

                ' The output row counter is reset before the loop; the print helpers and KaiPage
                ' are expected to work from it.
                m_xlsOutRowCount = 0

                ' Each row of the first table is one warehouse-and-product balance.
                For ri As Integer = 0 To m_dsZan.Tables(0).Rows.Count - 1
                    Dim row As DataRow = m_dsZan.Tables(0).Rows(ri)

                    souko_cd = row!SOUKO_CD
                    hin_cd = row!HIN_CD

                    ''既に発生明細があるものの始まり残をセット
                    rtn = HasseiSum(souko_cd, hin_cd, row!START_ZAN_SUR, ds, msg)
                    ' This empty branch is the skip case; the progress bar is still advanced
                    ' below.
                    If rtn = 100 Then

                        '発生がなく残=0（要素数が倉庫-品-管理番号で1=商品台帳と同じになる)の場合
                    Else
                        ' A negative code aborts the report; msg as set by HasseiSum is shown in
                        ' the Finally block.
                        If rtn < 0 Then Exit Function

                        ''合計構造体の初期化
                        m_hinKei.Initialize()
                        m_hinKei.SoukoCd = Trim(CStr(row!SOUKO_CD))                     ''倉庫コード
                        m_hinKei.SoukoRm = Trim(CStr(row!SOUKO_RM))                     ''倉庫名称
                        m_hinKei.HinCd = Trim(CStr(row!HIN_CD))                         ''商品コード
                        m_hinKei.HinNm = Trim(CStr(row!HIN_NM))                         ''商品名称
                        m_hinKei.HinKm = Trim(CStr(row!HIN_KM))                         ''商品カナ名称
                        m_hinKei.HinRm = Trim(CStr(row!HIN_RM))                         ''商品略名
                        m_hinKei.KanriNo = Trim(CStr(row!KANRI_NO))                     ''管理№
                        m_hinKei.StartZan = CDec(row!START_ZAN_SUR)
                        ' CurrentZan starts equal to the starting balance.
                        m_hinKei.CurrentZan = m_hinKei.StartZan

                        ''1行目の場合改ページ処理をせず、呼び出し側で見出しデータを出力する
                        If ri <> 0 Then
                            ''改ページ処理実行
                            KaiPage(True, PI_ForExcel)
                        Else
                            .Cell("**会社コード", 0, 0).Value = gstrKaiCd                   ''会社コード
                            .Cell("**会社略名", 0, 0).Value = gstrKaiRyk                    ''会社略名
                            .Cell("**倉庫コード", 0, 0).Value = m_hinKei.SoukoCd            ''倉庫コード
                            .Cell("**倉庫略名", 0, 0).Value = m_hinKei.SoukoRm              ''倉庫名称
                            .Cell("**条件", 0, 0).Value = m_prtJoken                        ''出力条件
                            ' The creation date uses the invariant culture so the slash separators
                            ' do not change with the machine's regional settings.
                            .Cell("**作成日", 0, 0).Value = Now.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "作成"         ''作成日
                            .Cell("**商品コード", 0, 0).Value = m_hinKei.HinCd              ''商品コード
                            .Cell("**商品名", 0, 0).Value = m_hinKei.HinNm                  ''商品名称
                            .Cell("**商品カナ", 0, 0).Value = m_hinKei.HinKm                ''商品カナ名称
                            .Cell("**単品管理番号タイトル", 0, 0).Value = gstrKIKAKU_TITLE  ''単品管理番号タイトル

                            ''改シートがオンのときはシート名処理
                            If PI_ForExcel = True Then
                                ''predesignシート名称に置き換え
                                .Cell("**エクセル出力時改シート名", 0, 0).Value = m_hinKei.SoukoRm + "_" + m_hinKei.HinRm
                            End If

                        End If

                        ''始まり残を出力
                        rtn = PrintRowKurikosi(False, msg)    ''Falseは商品台帳用（単品管理差は無視）
                        If rtn < 0 Then Exit Function

                        ''単品管理別表示の場合
                        If m_Joken.Tyohyo = TyohyoSyu.CdTanpin Then
                            ' Management numbers of the current warehouse and product are selected
                            ' in KANRI_NO order; single quotes in the codes are doubled so they
                            ' cannot break the filter expression.
                            Dim ds_tanpin_zan() As DataRow = m_dsZan.Tables("Tanpin").Select("SOUKO_CD ='" & m_hinKei.SoukoCd.Replace("'", "''") & "' AND HIN_CD = '" + m_hinKei.HinCd.Replace("'", "''") + "'", "KANRI_NO ASC")
                            For t_no As Integer = 0 To ds_tanpin_zan.Length - 1
                                ''単品管理別合計構造体の初期化
                                m_tanpinKei.Initialize()
                                m_tanpinKei.SoukoCd = m_hinKei.SoukoCd                          ''倉庫コード
                                m_tanpinKei.HinCd = m_hinKei.HinCd                              ''商品コード
                                m_tanpinKei.KanriNo = Trim(CStr(ds_tanpin_zan(t_no).Item("KANRI_NO")))  ''管理№
                                m_tanpinKei.StartZan = CDec(ds_tanpin_zan(t_no).Item("START_ZAN_SUR"))
                                m_tanpinKei.CurrentZan = m_tanpinKei.StartZan
                                ''単品管理品の前残をセット
                                Dim ds_tanpin() As DataRow = Nothing
                                ' HasseiSum_Tanpin fills ds_tanpin with the movements of this
                                ' management number; 100 again means nothing to print, so the
                                ' group is skipped.
                                rtn = HasseiSum_Tanpin(m_tanpinKei, m_tanpinKei.StartZan, ds_tanpin, msg)
                                If rtn = 100 Then
                                    ''発生がなく残=商品（要素数が1=商品台帳と同じになる)の場合

                                Else
                                    If rtn < 0 Then Exit Function

                                    ''繰越行出力
                                    rtn = PrintRowKurikosi(True, msg)    ''Trueは単品管理台帳表示
                                    If rtn < 0 Then Exit Function

                                    ' Each movement is added to the totals before its line is
                                    ' printed, so the balance shown on the line includes that
                                    ' movement.
                                    For j As Integer = 0 To ds_tanpin.Length - 1
                                        ''明細行出力
                                        AddKei_HasseiSur(ds_tanpin(j))                                          ''合計データ構造体加算

                                        Dim bIsPrintZan As Boolean = True                                       ''残行表示
                                        Dim bIsPrintYmd As Boolean = True                                       ''年月日表示
                                        Dim bIsPrintDenNo As Boolean = True                                     ''伝票№表示

                                        ' HyojiHantei can clear the three flags by looking at
                                        ' neighbouring rows in the same array, so it needs the
                                        ' whole array and the index, not just the current row.
                                        HyojiHantei(ds_tanpin, j, bIsPrintZan, bIsPrintYmd, bIsPrintDenNo)      ''出力の必要があるフィールドかを判定し、フラグをたてる
                                        rtn = PrintRowMeisai(ds_tanpin(j), bIsPrintZan, bIsPrintYmd, bIsPrintDenNo, msg)                   ''明細行出力
                                        If rtn < 0 Then Exit Function
                                    Next

                                    ' In this mode only per-management-number totals are printed;
                                    ' the product-level total in the Else branch is not.
                                    rtn = PrintRowKei(True, msg)                                             ''計行出力
                                    If rtn < 0 Then Exit Function
                                End If
                            Next
                        Else
                            ' With no movement rows the loop is skipped, but the product total is
                            ' still printed below.
                            If ds.Length <> 0 Then
                                For j As Integer = 0 To ds.Length - 1
                                    ''明細行出力
                                    AddKei_HasseiSur(ds(j))                                          ''合計データ構造体加算

                                    Dim bIsPrintZan As Boolean = True                                ''残行表示
                                    Dim bIsPrintYmd As Boolean = True                                ''年月日表示
                                    Dim bIsPrintDenNo As Boolean = True                              ''伝票№表示

                                    HyojiHantei(ds, j, bIsPrintZan, bIsPrintYmd, bIsPrintDenNo)      ''出力の必要があるフィールドかを判定し、フラグをたてる
                                    rtn = PrintRowMeisai(ds(j), bIsPrintZan, bIsPrintYmd, bIsPrintDenNo, msg)                   ''明細行出力
                                    If rtn < 0 Then Exit Function
                                Next
                            End If

                            ' The product total closes the product block in the
                            ' non-management-number report.
                            rtn = PrintRowKei(False, msg)                                             ''計行出力
                            If rtn < 0 Then Exit Function

                        End If
                    End If

                    ''プログレスバー更新
                    m_frmSyori.CountUp(1)                  ''プログレスバー値加算
                    ' DoEvents lets the progress form process the cancel click before the check
                    ' below.
                    Application.DoEvents()

                    ''中止ボタン押下時
                    If m_frmSyori.CancelClicked = True Then
                        ' Cancelling leaves PrintData at -255 and the message is shown by the
                        ' Finally block.
                        msg = "処理を中止しました。"
                        Exit Function
                    End If

                Next

                ' The page and report are closed only after every balance row has been processed.
                .Page.End()
                .Report.End()
            End With

            ' Success is returned only when the loop runs to the end without cancel or error.
            PrintData = 0

        Catch ex As Exception
            ' The current method name is appended to the exception message before it is shown.
            Dim currentMethod As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            msg = ex.Message & vbCrLf & vbCrLf & currentMethod.GetMethod().ReflectedType.ToString & vbCrLf & currentMethod.GetMethod().Name

            Exit Function
        Finally
            ' Any error raised while closing the page and report here is caught and discarded, so
            ' closing after a failure cannot replace the original message.
            Try
                XlsxReport1.Page.End()
                XlsxReport1.Report.End()
            Catch ex As Exception
            End Try

            ' A single message box covers helper errors, exceptions and cancellation.
            If msg <> "" Then
                MessageBox.Show(msg, "商品台帳", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function
#End Region

End Class
