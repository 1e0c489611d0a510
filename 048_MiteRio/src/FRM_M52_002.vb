' Prints or previews a product master list from an Excel design template, and exports the same
' products to a delimited text file or to a new Excel workbook. Each output path first calls
' SetJoken to copy the code range and the use filter into m_clsHin.m_Joken, then fetches rows
' through m_clsHin.GetHin. While it runs, a progress form held in m_frmSyori tracks the steps and
' is polled for cancel. The report layout (sheet name, start row, row step, page length) is read
' from the program INI in Load and rewritten by the save button. The text and Excel exports take a
' column list built by CreateKoumokuList, which a selection dialog narrows down, and each column
' is converted by its Japanese caption. Every handler gathers failures into one message string
' that its Finally block shows.
Imports AdvanceSoftware.VBReport
Imports OfficeOpenXml
Public Class FRM_M52_002
    Inherits System.Windows.Forms.Form

    ' 商品基本マスタ_一覧デフォルト帳票

    ' 帳票設定定数（デフォルトの値）
    Private Const C_XLS_ROW_START As Integer = 6     ' データ出力開始行
    ''' <summary>
    ''' These defaults serve both as the Load fallback and as the values btnSyukkaVal_Click
    ''' restores. Each record takes this many sheet rows, so with 6, 3 and 68 one page holds 21
    ''' records, on rows 6 to 66.
    ''' </summary>
    Private Const C_XLS_ROW_ITEM As Integer = 3      ' データ行間隔
    ''' <summary>
    ''' ReportPrint starts a new page once a record's row would reach this value.
    ''' </summary>
    Private Const C_XLS_ROW_PAGE As Integer = 68     ' 1ページ行数
    Private Const C_XLS_SHEET_NM As String = "商品リスト"    ' シート名

    ''' <summary>
    ''' The leading backslash lets the name be appended directly to gstrXlsDirNm. btnExcel_Click
    ''' checks that this file exists before it offers the column dialog.
    ''' </summary>
    Private Const C_LST_FMT_FILENM As String = "\FkHb_ListFmtMst.xlsm"    ' マスタリストフォーマットファイル
    Private Const C_WK_TXTFILE_NM As String = "\wk_商品.txt"              ' SAVE用テキストファイル名
    Private Const C_WK_EXP_TXTFILE_NM As String = "\wk_商品Exp.txt"       ' EXPORT用テキストファイル名
    Private Const C_LST_EXP_MACRO_NM As String = "gSubMst_MakeExoprt"     ' マスタリストマクロ名

    ''' <summary>
    ''' Set in Load from the Excel.Application ProgID. Nothing means the ProgID is not registered,
    ''' and Load then removes the Excel tab and disables the Excel button.
    ''' </summary>
    Private m_ExcelType As Type = Nothing

    ' 帳票設定
    Private m_DesignSheetNm As String       ' シート名
    ''' <summary>
    ''' These layout values are used by ReportPrint. Load fills them from the INI, or from the
    ''' constants when an entry is missing or invalid, and btnDesignTekiyou_Click replaces them at
    ''' once.
    ''' </summary>
    Private m_DesignStartRow As Integer     ' データ出力開始行
    Private m_DesignItemRow As Integer      ' データ行間隔
    Private m_DesignPageRow As Integer      ' 1ページ行数

    ''' <summary>
    ''' The running output routine owns this progress form. ReportPrint, MakeTxt and
    ''' MakeExcel_Direct each create it at the start, and their Finally closes it and sets it back
    ''' to Nothing.
    ''' </summary>
    Private m_frmSyori As FRM_COM09_001 = Nothing

    ''' <summary>
    ''' Load builds this name from gstrPgID and gstrPgNm. ReportPrint and btnDesignXls_Click resolve
    ''' it under gstrXlsDirNm.
    ''' </summary>
    Public m_ExcelTemplateNm As String

    ''' <summary>
    ''' フォームロード処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FRM_M52_002_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' An exception in any step below is turned into strMsg and shown by Finally. The form
        ' still opens with whatever was set before the failure.
        Dim strMsg As String = ""
        Dim strTmp As String = ""

        Try
            ' ショートカットキーを設定
            SetShortcuts(Me, GcShortcut1, Nothing, True)
            ' The template name is set early, before the Excel check and the INI reads, so it is
            ' already in place if one of those later steps fails.
            m_ExcelTemplateNm = "FkHb_ListFmt" & gstrPgID & "_" & gstrPgNm & ".xlsx"

            ' EXCELがインストールされていない場合はEXCELタブを使用不可にする
            Try : m_ExcelType = Type.GetTypeFromProgID("Excel.Application") : Catch : m_ExcelType = Nothing : End Try
            ' GetTypeFromProgID returns Nothing for an unregistered ProgID. The inline Try on the
            ' line above also maps any exception to Nothing, so Load carries on either way.
            If m_ExcelType Is Nothing Then
                ' This removes the second tab page by index, so the Excel tab must stay at index 1
                ' in the tab control. btnText is left enabled, so text export still works without
                ' Excel.
                TabControl1.TabPages.RemoveAt(1)
                btnExcel.Enabled = False                ' EXCEL出力ボタンを不可にする
            End If

            ' 絞込みボックスを初期表示
            txtCd1.Text = ""    ' 商品コード From
            ' Both ends of the range start empty. SetJoken later passes the box texts to the
            ' search as they stand.
            txtCd1.CdCheck()
            txtCd2.Text = ""    ' 商品コード To
            txtCd2.CdCheck()

            ' The filter starts limited to products in use. SetJoken sets SiyoKbn only while this
            ' box is checked.
            chkSiyoKbn.Checked = True

            ' 帳票設定
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "SheetName", strTmp) = 0 AndAlso strTmp <> "" Then
                ' A zero return with a non-empty value is used, and anything else falls back to
                ' the constant. The INI section is Me.Name, so each form keeps its own settings.
                m_DesignSheetNm = strTmp
            Else
                m_DesignSheetNm = C_XLS_SHEET_NM
            End If
            txtDesignSheetNm.Text = m_DesignSheetNm
            ' Numeric entries need a zero return and a numeric string. CInt rounds half to even,
            ' so "6.5" gives 6, while "abc" or an empty entry falls back to the constant.
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "StartRow", strTmp) = 0 And IsNumeric(strTmp) Then
                m_DesignStartRow = CInt(strTmp)
            Else
                m_DesignStartRow = C_XLS_ROW_START
            End If
            ' The design text boxes mirror the active values, so the design tab shows exactly what
            ' ReportPrint will use.
            txtDesignStartRow.Value = m_DesignStartRow
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "ItemRow", strTmp) = 0 And IsNumeric(strTmp) Then
                m_DesignItemRow = CInt(strTmp)
            Else
                m_DesignItemRow = C_XLS_ROW_ITEM
            End If
            txtDesignItemRow.Value = m_DesignItemRow
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "PageRow", strTmp) = 0 And IsNumeric(strTmp) Then
                m_DesignPageRow = CInt(strTmp)
            Else
                m_DesignPageRow = C_XLS_ROW_PAGE
            End If
            txtDesignPageRow.Value = m_DesignPageRow

            ' Focus starts on the lower end of the code range.
            Me.ActiveControl = txtCd1
        Catch ex As Exception
            Dim objStkTrc As StackTrace = New StackTrace()
            ' A new StackTrace created here has the catching method as frame 0. The message
            ' therefore names this handler, not the method that threw, and every Catch in this
            ' class builds its message the same way.
            strMsg = ex.Message & vbCrLf & vbCrLf &
                     objStkTrc.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
                     objStkTrc.GetFrame(0).GetMethod.Name
        Finally
            ' The message is shown in Finally, so it appears once whichever path filled strMsg. An
            ' empty strMsg means Load finished.
            If strMsg <> "" Then MessageBox.Show(strMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' フォームキーダウン処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' </remarks>
    Private Sub FRM_M52_002_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        ' Escape takes the same path as the close button. Handled stops further processing of the
        ' key.
        Select Case e.KeyCode
            Case Keys.Escape
                e.Handled = True
                btnOK_Click(Nothing, Nothing)
        End Select
    End Sub

    ''' <summary>
    ''' 画面を閉じる
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' </remarks>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click, btnOK.Click
        ' Closing saves nothing. Only btnDesignTekiyou_Click writes the layout to the INI.
        Close()
    End Sub

    ''' <summary>
    ''' プレビュー帳票
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' </remarks>
    Private Sub btnPreview_Click(sender As Object, e As EventArgs) Handles btnPreview.Click
        ' 操作ログファイル書込
        FK01_WriteOpeLog("プレビュー", "商品コード: " & txtCd1.Text & " ～ " & txtCd2.Text)

        ' 帳票印刷処理
        ReportPrint(True)
    End Sub

    ''' <summary>
    ''' 印刷帳票
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' </remarks>
    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        ' 操作ログファイル書込
        FK01_WriteOpeLog("印刷", "商品コード: " & txtCd1.Text & " ～ " & txtCd2.Text)

        ' 帳票印刷処理
        ReportPrint(False)
    End Sub

    ''' <summary>
    ''' 帳票印刷処理
    ''' </summary>
    ''' <param name="PI_IsPreview"></param>
    ''' <remarks>
    ''' </remarks>
    Protected Sub ReportPrint(PI_IsPreview As Boolean)

        ' strMsg collects the reason for every early exit and any exception. Exit Sub inside the
        ' Try still runs Finally, so cleanup and the message happen on each path.
        Dim strMsg As String = ""

        Try

            ' エクセルテンプレートファイルチェック
            If Com05_CheckFileExist(gstrXlsDirNm & "\" & m_ExcelTemplateNm, False) <> 0 Then
                ' The template is checked before the progress form is created, so this exit only
                ' reports the missing path.
                strMsg = "デザインファイルがありません" & vbCrLf &
                         "(" & gstrXlsDirNm & "\" & m_ExcelTemplateNm & ")"
                Exit Sub
            End If

            ' 進捗フォームのインスタンス生成
            m_frmSyori = New FRM_COM09_001(Me, True, {"データ取得中", "データ出力中"})
            ' 進捗フォーム表示
            m_frmSyori.SetBarValue(1, 0, 0)

            ' 検索条件設定
            SetJoken()

            ' データ取得
            Dim listHin As New List(Of CLS_M52_Hin.gtypHin)
            Dim iRet As Integer
            ' GetHin fills listHin using the condition SetJoken just stored. On a negative result
            ' the sub exits with the message GetHin left in strMsg, and Com01Err.Inv is reported
            ' as having no data.
            iRet = m_clsHin.GetHin(listHin, strMsg)
            If iRet < 0 Then Exit Sub
            If iRet = Com01Err.Inv Then    ' MOD 2020/05/19 ゼロ件メッセージが表示されない
                strMsg = "出力するデータがありません"
                Exit Sub
            End If
            ' Step 0 of the progress form marks the fetch as done. DoEvents lets the form handle a
            ' pending cancel click before CancelClicked is read.
            m_frmSyori.CountUp(0)
            Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                strMsg = "処理を中止しました。"
                Exit Sub
            End If

            If iRet = Com01Err.Inv Then    ' MOD 2020/05/19 ゼロ件メッセージが表示されない
                strMsg = "出力するデータがありません"
                Exit Sub
            End If

            ' 帳票データを生成
            With XlsxReport1
                ' The bar is resized to the record count, so each CountUp(1) in the loop advances
                ' it by one record.
                m_frmSyori.SetBarValue(listHin.Count, 0, 0)
                .FileName = gstrXlsDirNm & "\" & m_ExcelTemplateNm
                ' FileName must be set before Report.Start. The name passed to Start is the one
                ' GetDocument uses later to fetch the finished document, so the two strings must
                ' match.
                .Report.Start(ReportMode.Speed, "商品登録")
                .Report.File()
                ' m_DesignSheetNm picks the sheet used as the page design, so the SheetName in the
                ' INI has to name a sheet in the template.
                .Page.Start(m_DesignSheetNm, "1")
                .Page.Repeat(1)

                ' iRow tracks the sheet row only to decide page breaks. Cells are addressed by
                ' name plus iOfs, the offset from the template's named cells, and iOfs restarts at
                ' 0 on each page.
                Dim iRow As Integer = m_DesignStartRow      ' 出力行
                Dim iOfs As Integer = 0                     ' 行オフセット
                Dim frmPreview As FRM_COM01_Preview          ' プレビューフォーム

                ' With the defaults, record 0 lands on row 6 at offset 0, record 1 on row 9 at
                ' offset 3, and so on up to record 20 on row 66 at offset 60. Record 21 would
                ' reach row 69, which is at least 68, so it starts page 2 at row 6 with offset 0.
                For i As Integer = 0 To listHin.Count - 1
                    If i <> 0 Then
                        iRow = iRow + m_DesignItemRow
                        iOfs = iOfs + m_DesignItemRow
                    End If
                    ' 改ページ
                    If i <> 0 And iRow >= m_DesignPageRow Then
                        ' The first record never triggers a break, even when the start row already
                        ' lies past the page length.
                        iRow = m_DesignStartRow
                        ' iRow and iOfs are reset after Page.Next, so the record that caused the
                        ' break is written at the start row of the new page.
                        .Page.Next(True)
                        .Page.Repeat(1, m_DesignPageRow)
                        iRow = m_DesignStartRow
                        iOfs = 0
                    End If

                    ' 書式設定
                    .Cell("**[販売]標準原価単価税抜", 0, iOfs).Attr.Format = gstrFmtTankaSyosuDisp
                    .Cell("**[販売]標準仕入単価税抜", 0, iOfs).Attr.Format = gstrFmtTankaSyosuDisp
                    .Cell("**[販売]標準売上単価税抜", 0, iOfs).Attr.Format = gstrFmtTankaSyosuDisp
                    .Cell("**[販売]売上単価１税抜", 0, iOfs).Attr.Format = gstrFmtTankaSyosuDisp
                    .Cell("**[販売]売上単価２税抜", 0, iOfs).Attr.Format = gstrFmtTankaSyosuDisp
                    .Cell("**[販売]売上単価３税抜", 0, iOfs).Attr.Format = gstrFmtTankaSyosuDisp
                    .Cell("**[販売]売上単価４税抜", 0, iOfs).Attr.Format = gstrFmtTankaSyosuDisp
                    .Cell("**[ﾚﾝﾀﾙ]標準原価単価税抜", 0, iOfs).Attr.Format = gstrFmtTankaSyosuDisp
                    .Cell("**[ﾚﾝﾀﾙ]標準売上単価税抜", 0, iOfs).Attr.Format = gstrFmtTankaSyosuDisp
                    .Cell("**[ﾚﾝﾀﾙ]売上単価１税抜", 0, iOfs).Attr.Format = gstrFmtTankaSyosuDisp
                    .Cell("**[ﾚﾝﾀﾙ]売上単価２税抜", 0, iOfs).Attr.Format = gstrFmtTankaSyosuDisp
                    .Cell("**[ﾚﾝﾀﾙ]売上単価３税抜", 0, iOfs).Attr.Format = gstrFmtTankaSyosuDisp
                    .Cell("**[ﾚﾝﾀﾙ]売上単価４税抜", 0, iOfs).Attr.Format = gstrFmtTankaSyosuDisp
                    .Cell("**滅失単価税抜", 0, iOfs).Attr.Format = gstrFmtTankaSyosuDisp
                    .Cell("**在庫単価税抜", 0, iOfs).Attr.Format = gstrFmtTankaSyosuDisp
                    .Cell("**単位重量", 0, iOfs).Attr.Format = gstrFmtJurSyosuDisp
                    .Cell("**取得価格", 0, iOfs).Attr.Format = "#,##0"

                    ' データ出力
                    .Cell("**商品コード", 0, iOfs).Value = listHin(i).CD
                    .Cell("**商品カナ", 0, iOfs).Value = listHin(i).KM
                    .Cell("**品名", 0, iOfs).Value = listHin(i).NM1
                    .Cell("**商品略名", 0, iOfs).Value = listHin(i).RM
                    .Cell("**事業所コード", 0, iOfs).Value = listHin(i).JIGYOU_CD
                    .Cell("**事業所略名", 0, iOfs).Value = listHin(i).JIGYOU_RM
                    .Cell("**商品分類１コード", 0, iOfs).Value = listHin(i).HIN_BNR_CD1
                    .Cell("**商品分類１名", 0, iOfs).Value = listHin(i).HIN_BNR_NM1
                    .Cell("**商品分類２コード", 0, iOfs).Value = listHin(i).HIN_BNR_CD2
                    .Cell("**商品分類２名", 0, iOfs).Value = listHin(i).HIN_BNR_NM2
                    .Cell("**商品分類３コード", 0, iOfs).Value = listHin(i).HIN_BNR_CD3
                    .Cell("**商品分類３名", 0, iOfs).Value = listHin(i).HIN_BNR_NM3
                    ' The code is converted to a string before it is passed to GetValListNm along
                    ' with its list.
                    .Cell("**在庫管理要否", 0, iOfs).Value = GetValListNm(m_listZaikoYouhi, CStr(listHin(i).ZAIKO_YOUHI))
                    .Cell("**掛率使用要否", 0, iOfs).Value = GetValListNm(m_listKakerituYouhi, CStr(listHin(i).KAKERITU_YOUHI))
                    .Cell("**商品種別", 0, iOfs).Value = listHin(i).HIN_SYU_RM
                    .Cell("**商品区分１", 0, iOfs).Value = listHin(i).HIN_KBN1
                    .Cell("**商品区分２", 0, iOfs).Value = listHin(i).HIN_KBN2
                    .Cell("**商品区分３", 0, iOfs).Value = listHin(i).HIN_KBN3
                    .Cell("**商品区分４", 0, iOfs).Value = listHin(i).HIN_KBN4
                    .Cell("**商品区分５", 0, iOfs).Value = listHin(i).HIN_KBN5
                    .Cell("**課税区分売上", 0, iOfs).Value = listHin(i).KAZEI_URIRM
                    .Cell("**課税区分仕入", 0, iOfs).Value = listHin(i).KAZEI_SIRRM
                    .Cell("**課税区分売上補償料", 0, iOfs).Value = listHin(i).KAZEI_URIRM_HOSYO
                    .Cell("**棚卸評価法", 0, iOfs).Value = GetValListNm(m_listTanaHou, CStr(listHin(i).TANA_HOU))
                    .Cell("**販売原価計算法", 0, iOfs).Value = GetValListNm(m_listGenkaHou, CStr(listHin(i).GENKA_HOU))
                    .Cell("**補償料タイプ", 0, iOfs).Value = GetValListNm(m_listHosyoTypeFl, CStr(listHin(i).HOSYO_TYPE_FL))
                    .Cell("**補償料率", 0, iOfs).Value = listHin(i).HOSYO_RITU
                    ' The day count is written as Int32 rather than in the field's own type.
                    .Cell("**保証日数", 0, iOfs).Value = Convert.ToInt32(listHin(i).HOSYO_NISSU)
                    .Cell("**[販売]標準原価単価税抜", 0, iOfs).Value = listHin(i).HGEN_TNK_NUKI
                    .Cell("**[販売]標準仕入単価税抜", 0, iOfs).Value = listHin(i).HSIR_TNK_NUKI
                    .Cell("**[販売]標準売上単価税抜", 0, iOfs).Value = listHin(i).HURI_TNK_NUKI
                    .Cell("**[販売]売上単価１税抜", 0, iOfs).Value = listHin(i).URI_TNK1_NUKI
                    .Cell("**[販売]売上単価２税抜", 0, iOfs).Value = listHin(i).URI_TNK2_NUKI
                    .Cell("**[販売]売上単価３税抜", 0, iOfs).Value = listHin(i).URI_TNK3_NUKI
                    .Cell("**[販売]売上単価４税抜", 0, iOfs).Value = listHin(i).URI_TNK4_NUKI
                    .Cell("**[基本]標準売上単価税抜", 0, iOfs).Value = listHin(i).HURI_TNK_NUKI_KIHON
                    .Cell("**[基本]売上単価１税抜", 0, iOfs).Value = listHin(i).URI_TNK1_NUKI_KIHON
                    .Cell("**[基本]売上単価２税抜", 0, iOfs).Value = listHin(i).URI_TNK2_NUKI_KIHON
                    .Cell("**[基本]売上単価３税抜", 0, iOfs).Value = listHin(i).URI_TNK3_NUKI_KIHON
                    .Cell("**[基本]売上単価４税抜", 0, iOfs).Value = listHin(i).URI_TNK4_NUKI_KIHON
                    .Cell("**[補償]標準売上単価税抜", 0, iOfs).Value = listHin(i).HURI_TNK_NUKI_HOSYO
                    .Cell("**[補償]売上単価１税抜", 0, iOfs).Value = listHin(i).URI_TNK1_NUKI_HOSYO
                    .Cell("**[補償]売上単価２税抜", 0, iOfs).Value = listHin(i).URI_TNK2_NUKI_HOSYO
                    .Cell("**[補償]売上単価３税抜", 0, iOfs).Value = listHin(i).URI_TNK3_NUKI_HOSYO
                    .Cell("**[補償]売上単価４税抜", 0, iOfs).Value = listHin(i).URI_TNK4_NUKI_HOSYO
                    .Cell("**[ﾚﾝﾀﾙ_一括]標準原価単価税抜", 0, iOfs).Value = listHin(i).HGEN_TNK_NUKI_RENT
                    .Cell("**[ﾚﾝﾀﾙ_一括]標準売上単価税抜", 0, iOfs).Value = listHin(i).HURI_TNK_NUKI_RENT
                    .Cell("**[ﾚﾝﾀﾙ_一括]売上単価１税抜", 0, iOfs).Value = listHin(i).URI_TNK1_NUKI_RENT
                    .Cell("**[ﾚﾝﾀﾙ_一括]売上単価２税抜", 0, iOfs).Value = listHin(i).URI_TNK2_NUKI_RENT
                    .Cell("**[ﾚﾝﾀﾙ_一括]売上単価３税抜", 0, iOfs).Value = listHin(i).URI_TNK3_NUKI_RENT
                    .Cell("**[ﾚﾝﾀﾙ_一括]売上単価４税抜", 0, iOfs).Value = listHin(i).URI_TNK4_NUKI_RENT
                    .Cell("**[ﾚﾝﾀﾙ_日]標準原価単価税抜", 0, iOfs).Value = listHin(i).HGEN_TNK_NUKI_HI
                    .Cell("**[ﾚﾝﾀﾙ_日]標準売上単価税抜", 0, iOfs).Value = listHin(i).HURI_TNK_NUKI_HI
                    .Cell("**[ﾚﾝﾀﾙ_日]売上単価１税抜", 0, iOfs).Value = listHin(i).URI_TNK1_NUKI_HI
                    .Cell("**[ﾚﾝﾀﾙ_日]売上単価２税抜", 0, iOfs).Value = listHin(i).URI_TNK2_NUKI_HI
                    .Cell("**[ﾚﾝﾀﾙ_日]売上単価３税抜", 0, iOfs).Value = listHin(i).URI_TNK3_NUKI_HI
                    .Cell("**[ﾚﾝﾀﾙ_日]売上単価４税抜", 0, iOfs).Value = listHin(i).URI_TNK4_NUKI_HI
                    .Cell("**[ﾚﾝﾀﾙ_月]標準原価単価(税抜)", 0, iOfs).Value = listHin(i).HGEN_TNK_NUKI_TUKI
                    .Cell("**[ﾚﾝﾀﾙ_月]標準売上単価(税抜)", 0, iOfs).Value = listHin(i).HURI_TNK_NUKI_TUKI
                    .Cell("**[ﾚﾝﾀﾙ_月]売上単価１(税抜)", 0, iOfs).Value = listHin(i).URI_TNK1_NUKI_TUKI
                    .Cell("**[ﾚﾝﾀﾙ_月]売上単価２(税抜)", 0, iOfs).Value = listHin(i).URI_TNK2_NUKI_TUKI
                    .Cell("**[ﾚﾝﾀﾙ_月]売上単価３(税抜)", 0, iOfs).Value = listHin(i).URI_TNK3_NUKI_TUKI
                    .Cell("**[ﾚﾝﾀﾙ_月]売上単価４(税抜)", 0, iOfs).Value = listHin(i).URI_TNK4_NUKI_TUKI
                    .Cell("**滅失単価税抜", 0, iOfs).Value = listHin(i).MESSON_TNK_NUKI
                    .Cell("**在庫単価税抜", 0, iOfs).Value = listHin(i).ZAIKO_TNK_NUKI
                    .Cell("**単位", 0, iOfs).Value = listHin(i).TANI_NM
                    .Cell("**備考", 0, iOfs).Value = listHin(i).BIKOU
                    .Cell("**備考2", 0, iOfs).Value = listHin(i).BIKOU2
                    .Cell("**備考3", 0, iOfs).Value = listHin(i).BIKOU3
                    .Cell("**得意先コード", 0, iOfs).Value = listHin(i).TOKSK_CD
                    .Cell("**得意先略名", 0, iOfs).Value = listHin(i).TOKSK_RM
                    .Cell("**仕入先コード", 0, iOfs).Value = listHin(i).SIRSK_CD
                    .Cell("**仕入先略名", 0, iOfs).Value = listHin(i).SIRSK_RM

                    ' 未払計上がありの場合
                    If gunyMIHARAI_OPTION = genmMiharaiOption.Ari Then
                        ' Accounting columns are filled only when the unpaid-posting option is on.
                        ' The debit cells take one of two field sets depending on gunyKAIKEI_SOFT,
                        ' and any other software leaves them unset.
                        .Cell("**諸経費区分", 0, iOfs).Value = listHin(i).SYOKEIHI_FL

                        ' 会計ソフト
                        Select Case gunyKAIKEI_SOFT
                            Case genmKaikeiSoft.Yayoi
                                .Cell("**借方科目", 0, iOfs).Value = listHin(i).YAYOI_KARI_KMK
                                .Cell("**借方補助使用", 0, iOfs).Value = listHin(i).YAYOI_KARI_HJO_FL
                                .Cell("**借方補助", 0, iOfs).Value = listHin(i).YAYOI_KARI_HJO
                            Case genmKaikeiSoft.Bugyo_i
                                .Cell("**借方科目", 0, iOfs).Value = listHin(i).BUGYO_KARI_KMK
                                .Cell("**借方補助使用", 0, iOfs).Value = listHin(i).BUGYO_KARI_HJO_FL
                                .Cell("**借方補助", 0, iOfs).Value = listHin(i).BUGYO_KARI_HJO
                        End Select
                    End If

                    .Cell("**単位重量", 0, iOfs).Value = listHin(i).TANI_JUR
                    .Cell("**金額端数区分", 0, iOfs).Value = GetValListNm(m_listKngHsuFl, CStr(listHin(i).KNG_HSU_FL))
                    .Cell("**画像パス", 0, iOfs).Value = listHin(i).GAZO_PATH
                    .Cell("**コメント", 0, iOfs).Value = listHin(i).COMMENT
                    .Cell("**単品管理", 0, iOfs).Value = GetValListNm(m_listTanpinFl, CStr(listHin(i).TANPIN_FL))
                    .Cell("**機材タイプ", 0, iOfs).Value = GetValListNm(m_listKizaiFl, CStr(listHin(i).KIZAI_FL))
                    .Cell("**貸渡書印刷", 0, iOfs).Value = GetValListNm(m_listNouhinPrinFl, CStr(listHin(i).NOUHIN_PRIN_FL))
                    .Cell("**出荷指示書印刷", 0, iOfs).Value = GetValListNm(m_listSyukkaPrinFl, CStr(listHin(i).SYUKKA_PRIN_FL))
                    ' SIYO_KBN equal to SiyoOn shows 使用する, and any other value shows 使用しない.
                    If listHin(i).SIYO_KBN = FKDef.genmSiyoKbn.SiyoOn Then
                        .Cell("**使用区分", 0, iOfs).Value = "使用する"
                    Else
                        .Cell("**使用区分", 0, iOfs).Value = "使用しない"
                    End If
                    .Cell("**[付属品]商品コード１", 0, iOfs).Value = listHin(i).HIN_CD_ACCESSORY_1
                    .Cell("**[付属品]商品コード２", 0, iOfs).Value = listHin(i).HIN_CD_ACCESSORY_2
                    .Cell("**[付属品]商品コード３", 0, iOfs).Value = listHin(i).HIN_CD_ACCESSORY_3
                    .Cell("**[付属品]商品コード４", 0, iOfs).Value = listHin(i).HIN_CD_ACCESSORY_4
                    .Cell("**[付属品]商品コード５", 0, iOfs).Value = listHin(i).HIN_CD_ACCESSORY_5
                    .Cell("**[付属品]商品コード６", 0, iOfs).Value = listHin(i).HIN_CD_ACCESSORY_6
                    .Cell("**[付属品]商品コード７", 0, iOfs).Value = listHin(i).HIN_CD_ACCESSORY_7
                    .Cell("**[付属品]商品コード８", 0, iOfs).Value = listHin(i).HIN_CD_ACCESSORY_8
                    .Cell("**[付属品]商品コード９", 0, iOfs).Value = listHin(i).HIN_CD_ACCESSORY_9
                    .Cell("**[付属品]商品コード10", 0, iOfs).Value = listHin(i).HIN_CD_ACCESSORY_10
                    .Cell("**[付属品]付属数１", 0, iOfs).Value = listHin(i).SUR_ACCESSORY_1
                    .Cell("**[付属品]付属数２", 0, iOfs).Value = listHin(i).SUR_ACCESSORY_2
                    .Cell("**[付属品]付属数３", 0, iOfs).Value = listHin(i).SUR_ACCESSORY_3
                    .Cell("**[付属品]付属数４", 0, iOfs).Value = listHin(i).SUR_ACCESSORY_4
                    .Cell("**[付属品]付属数５", 0, iOfs).Value = listHin(i).SUR_ACCESSORY_5
                    .Cell("**[付属品]付属数６", 0, iOfs).Value = listHin(i).SUR_ACCESSORY_6
                    .Cell("**[付属品]付属数７", 0, iOfs).Value = listHin(i).SUR_ACCESSORY_7
                    .Cell("**[付属品]付属数８", 0, iOfs).Value = listHin(i).SUR_ACCESSORY_8
                    .Cell("**[付属品]付属数９", 0, iOfs).Value = listHin(i).SUR_ACCESSORY_9
                    .Cell("**[付属品]付属数10", 0, iOfs).Value = listHin(i).SUR_ACCESSORY_10
                    .Cell("**登録日時", 0, iOfs).Value = listHin(i).TRK_YMD
                    .Cell("**更新日時", 0, iOfs).Value = listHin(i).MNT_YMD
                    .Cell("**入力担当者コード", 0, iOfs).Value = listHin(i).INPMAN
                    .Cell("**入力担当者略名", 0, iOfs).Value = listHin(i).INPMAN_RM
                    .Cell("**更新回数", 0, iOfs).Value = listHin(i).CNTER

                    ' 進捗フォーム表示用カウントアップ
                    m_frmSyori.CountUp(1)
                    ' The cancel check runs once per record. Leaving here skips the preview, and
                    ' Finally ends the page and the report and closes the progress form.
                    Application.DoEvents()
                    If m_frmSyori.CancelClicked Then
                        strMsg = "処理を中止しました。"
                        Exit Sub
                    End If
                Next

                ' Page and report are ended before GetDocument, so the finished document can be
                ' fetched by its name.
                .Page.End()
                .Report.End()

                ' プレビュー・印刷
                frmPreview = New FRM_COM01_Preview("商品登録", gstrMyTmpDirNm & "\商品登録", "")
                ' PI_IsPreview chooses between a modal preview owned by this form and direct
                ' printing. The inner Finally disposes the preview form whether showing or
                ' printing fails.
                Try
                    frmPreview.SetDocument(XlsxReport1.GetDocument("商品登録"))
                    If PI_IsPreview Then
                        frmPreview.ShowDialog(Me)
                    Else
                        frmPreview.PrintDirect()
                    End If
                Finally
                    frmPreview.Dispose()
                End Try
                frmPreview = Nothing
            End With

        Catch ex As Exception
            Dim objStkTrc As StackTrace = New StackTrace()
            strMsg = ex.Message & vbCrLf & vbCrLf &
                     objStkTrc.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
                     objStkTrc.GetFrame(0).GetMethod.Name
        Finally
            ' 画面の利用不可を解除
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            ' エクセルレポートの解放
            Try
                ' Ending the page and the report again covers exits from inside the loop. After a
                ' normal run these calls repeat the End above, and any exception they raise is
                ' swallowed so the rest of the cleanup still runs.
                XlsxReport1.Page.End()
                XlsxReport1.Report.End()
            Catch ex As Exception

            End Try
            Try
                ' 進捗フォームを閉じる
                If m_frmSyori IsNot Nothing Then
                    ' Closing the progress form has its own guard, so a failure here cannot stop
                    ' strMsg from being shown.
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception

            End Try
            ' Every early exit, cancel and exception reaches this single message box.
            If strMsg <> "" Then MessageBox.Show(strMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' 検索条件設定
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Private Sub SetJoken()

        ' The condition lives on m_clsHin, which GetHin reads in all three output routines, so
        ' print, text and Excel always use the same filter. Initialize runs first, and SiyoKbn is
        ' assigned only when the box is checked; otherwise it keeps whatever Initialize leaves.
        With m_clsHin
            .m_Joken.Initialize()
            ' The box texts are passed as they stand, so an empty box passes an empty string.
            .m_Joken.Cd1 = txtCd1.Text
            .m_Joken.Cd2 = txtCd2.Text
            If chkSiyoKbn.Checked Then
                .m_Joken.SiyoKbn = defFindSiyoKbn.SiyoOn
            End If
        End With

    End Sub

    ''' <summary>
    ''' レポートエラーイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' </remarks>
    Private Sub XlsxReport1_Error(sender As Object, e As AdvanceSoftware.VBReport.ReportErrorEventArgs)
        ' Any error number other than エラーなし is turned into an exception that carries the number
        ' and the report's message text.
        If XlsxReport1.ErrorNo <> ErrorNo.エラーなし Then
            ' 設計上の問題が発生している場合
            Throw (New Exception("ﾚﾎﾟｰﾄ出力ｴﾗｰ(" & XlsxReport1.ErrorNo.ToString & ")" & vbCrLf & XlsxReport1.ErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' デザインファイルを表示ボタンクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' </remarks>
    Private Sub btnDesignXls_Click(sender As Object, e As EventArgs) Handles btnDesignXls.Click
        ' The template is opened through the shell's file association. Process.Start can return
        ' Nothing when no new process is started, hence the null-conditional Dispose.
        System.Diagnostics.Process.Start(gstrXlsDirNm & "\" & m_ExcelTemplateNm)?.Dispose()
    End Sub

    ''' <summary>
    ''' 出荷時設定に戻しますボタンクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' </remarks>
    Private Sub btnSyukkaVal_Click(sender As Object, e As EventArgs) Handles btnSyukkaVal.Click
        ' Only the text boxes change here. The active values and the INI keep their old values
        ' until the save button is pressed.
        txtDesignSheetNm.Text = C_XLS_SHEET_NM
        txtDesignStartRow.Value = C_XLS_ROW_START
        txtDesignItemRow.Value = C_XLS_ROW_ITEM
        txtDesignPageRow.Value = C_XLS_ROW_PAGE
    End Sub

    ''' <summary>
    ''' デザインを変更したときに設定する（保存ボタンクリック）
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' </remarks>
    Private Sub btnDesignTekiyou_Click(sender As Object, e As EventArgs) Handles btnDesignHozon.Click
        ' The sheet name is trimmed, and an empty name is stored as it is. On the next start Load
        ' ignores an empty SheetName and uses 商品リスト.
        m_DesignSheetNm = Trim(txtDesignSheetNm.Text)
        ' The new values take effect for the next print or preview at once, with no restart.
        m_DesignStartRow = CInt(txtDesignStartRow.Value)
        m_DesignItemRow = CInt(txtDesignItemRow.Value)
        m_DesignPageRow = CInt(txtDesignPageRow.Value)

        ' 設定を書き込む
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "SheetName", m_DesignSheetNm)
        ' The keys match those Load reads, under section Me.Name. Numbers are written with CStr,
        ' so Load's IsNumeric check accepts them.
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "StartRow", CStr(m_DesignStartRow))
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "ItemRow", CStr(m_DesignItemRow))
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "PageRow", CStr(m_DesignPageRow))
    End Sub

    ''' <summary>
    ''' EXCEL出力ボタンクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' </remarks>
    Private Sub btnExcel_Click(sender As Object, e As EventArgs) Handles btnExcel.Click, btnText.Click
        ' This handler serves both export buttons, and the sender's Name decides between Excel and
        ' text. strMsg gathers every failure for Finally.
        Dim strMsg As String = ""                                     ' メッセージ
        Dim frmMstOut As FRM_FK09_001 = Nothing                       ' マスタ項目選択画面

        Try
            ' テンプレートファイル存在チェック
            If Com05_CheckFileExist(gstrXlsDirNm & C_LST_FMT_FILENM, False) <> 0 Then
                ' When the file is missing, the user sees its path and neither export runs.
                strMsg = "テンプレートファイルがありません" & vbCrLf &
                         "(" & gstrXlsDirNm & "\FkHb_ListFmtMst.xlsm)"
                Exit Sub
            End If

            ' sender is cast to Control, so the handler must be raised by one of the two buttons.
            If CType(sender, Control).Name = "btnExcel" Then
                frmMstOut = New FRM_FK09_001(defMstOutListType.Excel, "商品")   ' EXCEL出力の場合
            Else
                frmMstOut = New FRM_FK09_001(defMstOutListType.Text, "商品")    ' テキスト出力の場合
            End If
            ' The dialog's m_List is filled with every selectable column before it is shown. The
            ' choices come back in m_SelCol and m_FileName, and, for text, also in m_ColTitle,
            ' m_Kugiri and m_Kakomi.
            CreateKoumokuList(frmMstOut.m_List)                           ' 選択項目リストを作成する

            ' Any result other than OK ends without output. Disposing here and setting the
            ' variable to Nothing keeps Finally from disposing the dialog a second time.
            If frmMstOut.ShowDialog() <> Windows.Forms.DialogResult.OK Then
                frmMstOut.Dispose()
                frmMstOut = Nothing
                Exit Sub
            End If

            ' 既存ファイルを削除
            Try
                ' File.Delete does nothing when the file is absent, so only a file that cannot be
                ' removed, such as one still open, ends the export here.
                System.IO.File.Delete(frmMstOut.m_FileName)
            Catch ex As Exception
                strMsg = "既存ファイルの削除に失敗しました" & vbCrLf & ex.Message
                Exit Sub
            End Try

            ' 操作ログファイル書込
            If CType(sender, Control).Name = "btnExcel" Then
                ' エクセル出力の場合
                FK01_WriteOpeLog("エクセル", "商品コード: " & txtCd1.Text & " ～ " & txtCd2.Text)
                ' A negative result means strMsg holds the reason, which Finally shows. No
                ' completion message follows, because the new workbook is opened in Excel.
                If MakeExcel_Direct(frmMstOut.m_SelCol, frmMstOut.m_FileName, strMsg) < 0 Then Exit Sub
            Else
                ' テキスト出力の場合
                FK01_WriteOpeLog("テキスト", "商品コード: " & txtCd1.Text & " ～ " & txtCd2.Text)
                ' A negative result leaves the reason in strMsg for Finally. On success the text
                ' export shows its own completion message.
                If MakeTxt(frmMstOut.m_SelCol, frmMstOut.m_FileName, frmMstOut.m_ColTitle, frmMstOut.m_Kugiri, frmMstOut.m_Kakomi, strMsg) < 0 Then Exit Sub
                MessageBox.Show("出力しました", "商品登録", MessageBoxButtons.OK)
            End If

        Catch ex As Exception
            Dim objStkTrc As StackTrace = New StackTrace()
            strMsg = ex.Message & vbCrLf & vbCrLf &
                     objStkTrc.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
                     objStkTrc.GetFrame(0).GetMethod.Name
        Finally
            ' The dialog is disposed on every path that created it and did not already dispose it.
            If frmMstOut IsNot Nothing Then
                frmMstOut.Dispose()
                frmMstOut = Nothing
            End If
            If strMsg <> "" Then MessageBox.Show(strMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' 出力項目の一覧を作成する
    ''' </summary>
    ''' <param name="PO_KoumokuList"></param>
    ''' <remarks>
    ''' </remarks>
    Private Sub CreateKoumokuList(ByRef PO_KoumokuList As List(Of gtypMstListKoumoku))
        ' The list is cleared and rebuilt on each call, and the order of the Add calls is the
        ' order of the entries in the list. JpnColNm is more than a caption, because MakeTxt and
        ' MakeExcel_Direct choose special conversions by matching it, for example 金額端数区分 or 使用区分.
        ' Renaming one of those captions sends its column through the generic path instead.
        Dim typSetting As New gtypMstListKoumoku

        With PO_KoumokuList
            .Clear()

            ' Every entry reuses typSetting after Initialize. Only numeric entries set SyosuKeta
            ' and FormatStr, and the exports read FormatStr for xlGeneral columns.
            typSetting.Initialize()
            typSetting.JpnColNm = "商品コード"
            typSetting.SqlColNm = "HIN_CD"
            typSetting.XlsDataType = defMstListExcelFormat.xlText
            typSetting.checked = False
            .Add(typSetting)

            typSetting.Initialize()
            typSetting.JpnColNm = "カナ"
            typSetting.SqlColNm = "HIN_KM"
            typSetting.XlsDataType = defMstListExcelFormat.xlText
            typSetting.checked = False
            .Add(typSetting)

            typSetting.Initialize()
            typSetting.JpnColNm = "品名"
            typSetting.SqlColNm = "HIN_NM"
            typSetting.XlsDataType = defMstListExcelFormat.xlText
            typSetting.checked = False
            .Add(typSetting)

            typSetting.Initialize()
            typSetting.JpnColNm = "商品略名"
            typSetting.SqlColNm = "HIN_RM"
            typSetting.XlsDataType = defMstListExcelFormat.xlText
            typSetting.checked = False
            .Add(typSetting)

            typSetting.Initialize()
            typSetting.JpnColNm = "機材タイプ"
            typSetting.SqlColNm = "KIZAI_FL"
            typSetting.XlsDataType = defMstListExcelFormat.xlText
            typSetting.checked = False
            .Add(typSetting)

            typSetting.Initialize()
            typSetting.JpnColNm = "在庫管理要否"
            typSetting.SqlColNm = "ZAIKO_YOUHI"
            typSetting.XlsDataType = defMstListExcelFormat.xlText
            typSetting.checked = False
            .Add(typSetting)

            typSetting.Initialize()
            typSetting.JpnColNm = "単品管理"
            typSetting.SqlColNm = "TANPIN_FL"
            typSetting.XlsDataType = defMstListExcelFormat.xlText
            typSetting.checked = False
            .Add(typSetting)

            typSetting.Initialize()
            typSetting.JpnColNm = "貸渡書印刷"
            typSetting.SqlColNm = "NOUHIN_PRIN_FL"
            typSetting.XlsDataType = defMstListExcelFormat.xlText
            typSetting.checked = False
            .Add(typSetting)

            typSetting.Initialize()
            typSetting.JpnColNm = "出荷指示書印刷"
            typSetting.SqlColNm = "SYUKKA_PRIN_FL"
            typSetting.XlsDataType = defMstListExcelFormat.xlText
            typSetting.checked = False
            .Add(typSetting)

            typSetting.Initialize()
            typSetting.JpnColNm = "商品種別名"
            typSetting.SqlColNm = "HIN_SYU_RM"
            typSetting.XlsDataType = defMstListExcelFormat.xlText
            typSetting.checked = False
            .Add(typSetting)

            typSetting.Initialize()
            ' The category captions come from gstrHIN_BNR1 to gstrHIN_BNR3, so they never match
            ' the exports' special cases and are written as plain text.
            typSetting.JpnColNm = gstrHIN_BNR1 & "コード"
            typSetting.SqlColNm = "HIN_BNR_CD1"
            typSetting.XlsDataType = defMstListExcelFormat.xlText
            typSetting.checked = False
            .Add(typSetting)

            typSetting.Initialize()
            typSetting.JpnColNm = gstrHIN_BNR1 & "名"
            typSetting.SqlColNm = "HIN_BNR_NM1"
            typSetting.XlsDataType = defMstListExcelFormat.xlText
            typSetting.checked = False
            .Add(typSetting)

            typSetting.Initialize()
            typSetting.JpnColNm = gstrHIN_BNR2 & "コード"
            typSetting.SqlColNm = "HIN_BNR_CD2"
            typSetting.XlsDataType = defMstListExcelFormat.xlText
            typSetting.checked = False
            .Add(typSetting)

            typSetting.Initialize()
            typSetting.JpnColNm = gstrHIN_BNR2 & "名"
            typSetting.SqlColNm = "HIN_BNR_NM2"
            typSetting.XlsDataType = defMstListExcelFormat.xlText
            typSetting.checked = False
            .Add(typSetting)


            typSetting.Initialize()
            typSetting.JpnColNm = gstrHIN_BNR3 & "コード"
            typSetting.SqlColNm = "HIN_BNR_CD3"
            typSetting.XlsDataType = defMstListExcelFormat.xlText
            typSetting.checked = False
            .Add(typSetting)

            typSetting.Initialize()
            typSetting.JpnColNm = gstrHIN_BNR3 & "名"
            typSetting.SqlColNm = "HIN_BNR_NM3"
            typSetting.XlsDataType = defMstListExcelFormat.xlText
            typSetting.checked = False
            .Add(typSetting)

            typSetting.Initialize()
            typSetting.JpnColNm = "単位"
            typSetting.SqlColNm = "TANI_NM"
            typSetting.XlsDataType = defMstListExcelFormat.xlText
            typSetting.checked = False
            .Add(typSetting)

            typSetting.Initialize()
            typSetting.JpnColNm = "単位重量"
            typSetting.SqlColNm = "TANI_JUR"
            typSetting.XlsDataType = defMstListExcelFormat.xlGeneral
            ' Weight is numeric, and both exports format it with gstrFmtJurSyosuDisp.
            typSetting.SyosuKeta = gKetaJUR_SYOSU_DISP
            typSetting.FormatStr = gstrFmtJurSyosuDisp
            typSetting.checked = False
            .Add(typSetting)

            typSetting.Initialize()
            typSetting.JpnColNm = "画像パス"
            typSetting.SqlColNm = "GAZO_PATH"
            typSetting.XlsDataType = defMstListExcelFormat.xlText
            typSetting.checked = False
            .Add(typSetting)

            typSetting.Initialize()
            typSetting.JpnColNm = "コメント"
            typSetting.SqlColNm = "COMMENT"
            typSetting.XlsDataType = defMstListExcelFormat.xlText
            typSetting.checked = False
            .Add(typSetting)

            typSetting.Initialize()
            ' The classification captions are taken from gstrHIN_KBN1 to gstrHIN_KBN5.
            typSetting.JpnColNm = gstrHIN_KBN1
            typSetting.SqlColNm = "HIN_KBN1"
            typSetting.XlsDataType = defMstListExcelFormat.xlText
            typSetting.checked = False
            .Add(typSetting)

            typSetting.Initialize()
            typSetting.JpnColNm = gstrHIN_KBN2
            typSetting.SqlColNm = "HIN_KBN2"
            typSetting.XlsDataType = defMstListExcelFormat.xlText
            typSetting.checked = False
            .Add(typSetting)

            typSetting.Initialize()
            typSetting.JpnColNm = gstrHIN_KBN3
            typSetting.SqlColNm = "HIN_KBN3"
            typSetting.XlsDataType = defMstListExcelFormat.xlText
            typSetting.checked = False
            .Add(typSetting)

            typSetting.Initialize()
            typSetting.JpnColNm = gstrHIN_KBN4
            typSetting.SqlColNm = "HIN_KBN4"
            typSetting.XlsDataType = defMstListExcelFormat.xlText
            typSetting.checked = False
            .Add(typSetting)

            typSetting.Initialize()
            typSetting.JpnColNm = gstrHIN_KBN5
            typSetting.SqlColNm = "HIN_KBN5"
            typSetting.XlsDataType = defMstListExcelFormat.xlText
            typSetting.checked = False
            .Add(typSetting)

            typSetting.Initialize()
            typSetting.JpnColNm = "事業所コード"
            typSetting.SqlColNm = "JIGYOU_CD"
            typSetting.XlsDataType = defMstListExcelFormat.xlText
            typSetting.checked = False
            .Add(typSetting)

            typSetting.Initialize()
            typSetting.JpnColNm = "事業所略名"
            typSetting.SqlColNm = "JIGYOU_RM"
            typSetting.XlsDataType = defMstListExcelFormat.xlText
            typSetting.checked = False
            .Add(typSetting)

            typSetting.Initialize()
            typSetting.JpnColNm = "金額端数区分"
            typSetting.SqlColNm = "KNG_HSU_FL"
            typSetting.XlsDataType = defMstListExcelFormat.xlText
            typSetting.checked = False
            .Add(typSetting)

            typSetting.Initialize()
            typSetting.JpnColNm = "掛率使用要否"
            typSetting.SqlColNm = "KAKERITU_YOUHI"
            typSetting.XlsDataType = defMstListExcelFormat.xlText
            typSetting.checked = False
            .Add(typSetting)

            typSetting.Initialize()
            typSetting.JpnColNm = "販売原価計算法"
            typSetting.SqlColNm = "GENKA_HOU"
            typSetting.XlsDataType = defMstListExcelFormat.xlText
            typSetting.checked = False
            .Add(typSetting)

            typSetting.Initialize()
            typSetting.JpnColNm = "棚卸評価法"
            typSetting.SqlColNm = "TANA_HOU"
            typSetting.XlsDataType = defMstListExcelFormat.xlText
            typSetting.checked = False
            .Add(typSetting)

            typSetting.Initialize()
            typSetting.JpnColNm = "課税区分売上"
            typSetting.SqlColNm = "KAZEI_URIRM"
            typSetting.XlsDataType = defMstListExcelFormat.xlText
            typSetting.checked = False
            .Add(typSetting)

            typSetting.Initialize()
            typSetting.JpnColNm = "課税区分仕入"
            typSetting.SqlColNm = "KAZEI_SIRRM"
            typSetting.XlsDataType = defMstListExcelFormat.xlText
            typSetting.checked = False
            .Add(typSetting)

            typSetting.Initialize()
            typSetting.JpnColNm = "課税区分売上 補償料"
            typSetting.SqlColNm = "KAZEI_URIRM_HOSYO"
            typSetting.XlsDataType = defMstListExcelFormat.xlText
            typSetting.checked = False
            .Add(typSetting)

            typSetting.Initialize()
            typSetting.JpnColNm = "補償料タイプ"
            typSetting.SqlColNm = "HOSYO_TYPE_FL"
            typSetting.XlsDataType = defMstListExcelFormat.xlText
            typSetting.checked = False
            .Add(typSetting)

            typSetting.Initialize()
            typSetting.JpnColNm = "補償料率"
            typSetting.SqlColNm = "HOSYO_RITU"
            typSetting.XlsDataType = defMstListExcelFormat.xlGeneral
            typSetting.SyosuKeta = 0
            ' Rate and day count use #,##0 with no decimals. In the text export 12345 becomes
            ' 12,345 and a null becomes 0.
            typSetting.FormatStr = "#,##0"
            typSetting.checked = False
            .Add(typSetting)

            typSetting.Initialize()
            typSetting.JpnColNm = "保証日数"
            typSetting.SqlColNm = "HOSYO_NISSU"
            typSetting.XlsDataType = defMstListExcelFormat.xlGeneral
            typSetting.SyosuKeta = 0
            typSetting.FormatStr = "#,##0"
            typSetting.checked = False
            .Add(typSetting)

            typSetting.Initialize()
            typSetting.JpnColNm = "備考"
            typSetting.SqlColNm = "BIKOU"
            typSetting.XlsDataType = defMstListExcelFormat.xlText
            typSetting.checked = False
            .Add(typSetting)

            typSetting.Initialize()
            typSetting.JpnColNm = "備考2"
            typSetting.SqlColNm = "BIKOU2"
            typSetting.XlsDataType = defMstListExcelFormat.xlText
            typSetting.checked = False
            .Add(typSetting)

            typSetting.Initialize()
            typSetting.JpnColNm = "備考3"
            typSetting.SqlColNm = "BIKOU3"
            typSetting.XlsDataType = defMstListExcelFormat.xlText
            typSetting.checked = False
            .Add(typSetting)

            typSetting.Initialize()
            typSetting.JpnColNm = "得意先コード"
            typSetting.SqlColNm = "TOKSK_CD"
            typSetting.XlsDataType = defMstListExcelFormat.xlText
            typSetting.checked = False
            .Add(typSetting)

            typSetting.Initialize()
            typSetting.JpnColNm = "得意先略名"
            typSetting.SqlColNm = "TOKSK_RM"
            typSetting.XlsDataType = defMstListExcelFormat.xlText
            typSetting.checked = False
            .Add(typSetting)

            typSetting.Initialize()
            typSetting.JpnColNm = "仕入先コード"
            typSetting.SqlColNm = "SIRSK_CD"
            typSetting.XlsDataType = defMstListExcelFormat.xlText
            typSetting.checked = False
            .Add(typSetting)

            typSetting.Initialize()
            typSetting.JpnColNm = "仕入先略名"
            typSetting.SqlColNm = "SIRSK_RM"
            typSetting.XlsDataType = defMstListExcelFormat.xlText
            typSetting.checked = False
            .Add(typSetting)

            ' 未払計上がありの場合
            If gunyMIHARAI_OPTION = genmMiharaiOption.Ari Then
                ' 会計オプション
                typSetting.Initialize()
                ' This entry is xlGeneral with no FormatStr set here. The text export applies
                ' Format with that empty FormatStr, while the Excel export needs a non-empty
                ' FormatStr for its numeric path and so writes the value as text.
                typSetting.JpnColNm = "諸経費区分"
                typSetting.SqlColNm = "SYOKEIHI_FL"
                typSetting.XlsDataType = defMstListExcelFormat.xlGeneral
                typSetting.checked = False
                .Add(typSetting)

                ' 会計ソフト
                Select Case gunyKAIKEI_SOFT
                    ' Both field sets use the captions 借方科目, 借方補助使用 and 借方補助. gunyKAIKEI_SOFT
                    ' decides which set is offered, and other values add none.
                    Case genmKaikeiSoft.Yayoi
                        typSetting.Initialize()
                        typSetting.JpnColNm = "借方科目"
                        typSetting.SqlColNm = "YAYOI_KARI_KMK"
                        typSetting.XlsDataType = defMstListExcelFormat.xlText
                        typSetting.checked = False
                        .Add(typSetting)

                        typSetting.Initialize()
                        typSetting.JpnColNm = "借方補助使用"
                        typSetting.SqlColNm = "YAYOI_KARI_HJO_FL"
                        typSetting.XlsDataType = defMstListExcelFormat.xlGeneral
                        typSetting.checked = False
                        .Add(typSetting)

                        typSetting.Initialize()
                        typSetting.JpnColNm = "借方補助"
                        typSetting.SqlColNm = "YAYOI_KARI_HJO"
                        typSetting.XlsDataType = defMstListExcelFormat.xlText
                        typSetting.checked = False
                        .Add(typSetting)

                    Case genmKaikeiSoft.Bugyo_i
                        typSetting.Initialize()
                        typSetting.JpnColNm = "借方科目"
                        typSetting.SqlColNm = "BUGYO_KARI_KMK"
                        typSetting.XlsDataType = defMstListExcelFormat.xlText
                        typSetting.checked = False
                        .Add(typSetting)

                        typSetting.Initialize()
                        typSetting.JpnColNm = "借方補助使用"
                        typSetting.SqlColNm = "BUGYO_KARI_HJO_FL"
                        typSetting.XlsDataType = defMstListExcelFormat.xlGeneral
                        typSetting.checked = False
                        .Add(typSetting)

                        typSetting.Initialize()
                        typSetting.JpnColNm = "借方補助"
                        typSetting.SqlColNm = "BUGYO_KARI_HJO"
                        typSetting.XlsDataType = defMstListExcelFormat.xlText
                        typSetting.checked = False
                        .Add(typSetting)

                End Select

            End If

            ' Price entries come from SetTankaListItem, so they all share one decimal-digit
            ' setting and one display format.
            .Add(SetTankaListItem("[販売] 標準原価単価", "HGEN_TNK_NUKI"))
            .Add(SetTankaListItem("[販売] 標準売上単価", "HURI_TNK_NUKI"))
            .Add(SetTankaListItem("[販売] 売上単価１", "URI_TNK1_NUKI"))
            .Add(SetTankaListItem("[販売] 売上単価２", "URI_TNK2_NUKI"))
            .Add(SetTankaListItem("[販売] 売上単価３", "URI_TNK3_NUKI"))
            .Add(SetTankaListItem("[販売] 売上単価４", "URI_TNK4_NUKI"))
            .Add(SetTankaListItem("[販売] 標準仕入単価", "HSIR_TNK_NUKI"))
            .Add(SetTankaListItem("[基本] 標準原価単価", "HGEN_TNK_NUKI_KIHON"))
            .Add(SetTankaListItem("[基本] 標準売上単価", "HURI_TNK_NUKI_KIHON"))
            .Add(SetTankaListItem("[基本] 売上単価１", "URI_TNK1_NUKI_KIHON"))
            .Add(SetTankaListItem("[基本] 売上単価２", "URI_TNK2_NUKI_KIHON"))
            .Add(SetTankaListItem("[基本] 売上単価３", "URI_TNK3_NUKI_KIHON"))
            .Add(SetTankaListItem("[基本] 売上単価４", "URI_TNK4_NUKI_KIHON"))
            .Add(SetTankaListItem("[補償] 標準原価単価", "HGEN_TNK_NUKI_HOSYO"))
            .Add(SetTankaListItem("[補償] 標準売上単価", "HURI_TNK_NUKI_HOSYO"))
            .Add(SetTankaListItem("[補償] 売上単価１", "URI_TNK1_NUKI_HOSYO"))
            .Add(SetTankaListItem("[補償] 売上単価２", "URI_TNK2_NUKI_HOSYO"))
            .Add(SetTankaListItem("[補償] 売上単価３", "URI_TNK3_NUKI_HOSYO"))
            .Add(SetTankaListItem("[補償] 売上単価４", "URI_TNK4_NUKI_HOSYO"))
            .Add(SetTankaListItem("[一括] 標準原価単価", "HGEN_TNK_NUKI_RENT"))
            .Add(SetTankaListItem("[一括] 標準売上単価", "HURI_TNK_NUKI_RENT"))
            .Add(SetTankaListItem("[一括] 売上単価１", "URI_TNK1_NUKI_RENT"))
            .Add(SetTankaListItem("[一括] 売上単価２", "URI_TNK2_NUKI_RENT"))
            .Add(SetTankaListItem("[一括] 売上単価３", "URI_TNK3_NUKI_RENT"))
            .Add(SetTankaListItem("[一括] 売上単価４", "URI_TNK4_NUKI_RENT"))
            .Add(SetTankaListItem("[日] 標準原価単価", "HGEN_TNK_NUKI_HI"))
            .Add(SetTankaListItem("[日] 標準売上単価", "HURI_TNK_NUKI_HI"))
            .Add(SetTankaListItem("[日] 売上単価１", "URI_TNK1_NUKI_HI"))
            .Add(SetTankaListItem("[日] 売上単価２", "URI_TNK2_NUKI_HI"))
            .Add(SetTankaListItem("[日] 売上単価３", "URI_TNK3_NUKI_HI"))
            .Add(SetTankaListItem("[日] 売上単価４", "URI_TNK4_NUKI_HI"))
            .Add(SetTankaListItem("[月] 標準原価単価", "HGEN_TNK_NUKI_TUKI"))
            .Add(SetTankaListItem("[月] 標準売上単価", "HURI_TNK_NUKI_TUKI"))
            .Add(SetTankaListItem("[月] 売上単価１", "URI_TNK1_NUKI_TUKI"))
            .Add(SetTankaListItem("[月] 売上単価２", "URI_TNK2_NUKI_TUKI"))
            .Add(SetTankaListItem("[月] 売上単価３", "URI_TNK3_NUKI_TUKI"))
            .Add(SetTankaListItem("[月] 売上単価４", "URI_TNK4_NUKI_TUKI"))
            .Add(SetTankaListItem("滅失単価", "MESSON_TNK_NUKI"))
            .Add(SetTankaListItem("在庫単価", "ZAIKO_TNK_NUKI"))

            ' Accessory codes are text entries, and accessory quantities are numeric entries with
            ' the shared quantity format.
            .Add(Set_HinCdAccessory_ListItem("[付属品] 商品コード１", "HIN_CD_ACCESSORY_1"))
            .Add(Set_HinCdAccessory_ListItem("[付属品] 商品コード２", "HIN_CD_ACCESSORY_2"))
            .Add(Set_HinCdAccessory_ListItem("[付属品] 商品コード３", "HIN_CD_ACCESSORY_3"))
            .Add(Set_HinCdAccessory_ListItem("[付属品] 商品コード４", "HIN_CD_ACCESSORY_4"))
            .Add(Set_HinCdAccessory_ListItem("[付属品] 商品コード５", "HIN_CD_ACCESSORY_5"))
            .Add(Set_HinCdAccessory_ListItem("[付属品] 商品コード６", "HIN_CD_ACCESSORY_6"))
            .Add(Set_HinCdAccessory_ListItem("[付属品] 商品コード７", "HIN_CD_ACCESSORY_7"))
            .Add(Set_HinCdAccessory_ListItem("[付属品] 商品コード８", "HIN_CD_ACCESSORY_8"))
            .Add(Set_HinCdAccessory_ListItem("[付属品] 商品コード９", "HIN_CD_ACCESSORY_9"))
            .Add(Set_HinCdAccessory_ListItem("[付属品] 商品コード10", "HIN_CD_ACCESSORY_10"))
            .Add(Set_SurAccessory_ListItem("[付属品] 付属数１", "SUR_ACCESSORY_1"))
            .Add(Set_SurAccessory_ListItem("[付属品] 付属数２", "SUR_ACCESSORY_2"))
            .Add(Set_SurAccessory_ListItem("[付属品] 付属数３", "SUR_ACCESSORY_3"))
            .Add(Set_SurAccessory_ListItem("[付属品] 付属数４", "SUR_ACCESSORY_4"))
            .Add(Set_SurAccessory_ListItem("[付属品] 付属数５", "SUR_ACCESSORY_5"))
            .Add(Set_SurAccessory_ListItem("[付属品] 付属数６", "SUR_ACCESSORY_6"))
            .Add(Set_SurAccessory_ListItem("[付属品] 付属数７", "SUR_ACCESSORY_7"))
            .Add(Set_SurAccessory_ListItem("[付属品] 付属数８", "SUR_ACCESSORY_8"))
            .Add(Set_SurAccessory_ListItem("[付属品] 付属数９", "SUR_ACCESSORY_9"))
            .Add(Set_SurAccessory_ListItem("[付属品] 付属数10", "SUR_ACCESSORY_10"))

            typSetting.Initialize()
            ' 使用区分 is marked xlGeneral, but both exports handle it by caption before they look at
            ' the type.
            typSetting.JpnColNm = "使用区分"
            typSetting.SqlColNm = "SIYO_KBN"
            typSetting.XlsDataType = defMstListExcelFormat.xlGeneral
            typSetting.checked = False
            .Add(typSetting)

            typSetting.Initialize()
            ' The dates and the counter are xlGeneral without FormatStr, and each export writes
            ' them the way described for 諸経費区分.
            typSetting.JpnColNm = "登録日時"
            typSetting.SqlColNm = "TRK_YMD"
            typSetting.XlsDataType = defMstListExcelFormat.xlGeneral
            typSetting.checked = False
            .Add(typSetting)

            typSetting.Initialize()
            typSetting.JpnColNm = "更新日時"
            typSetting.SqlColNm = "MNT_YMD"
            typSetting.XlsDataType = defMstListExcelFormat.xlGeneral
            typSetting.checked = False
            .Add(typSetting)

            typSetting.Initialize()
            typSetting.JpnColNm = "入力担当者コード"
            typSetting.SqlColNm = "INPMAN"
            typSetting.XlsDataType = defMstListExcelFormat.xlText
            typSetting.checked = False
            .Add(typSetting)

            typSetting.Initialize()
            typSetting.JpnColNm = "入力担当者略名"
            typSetting.SqlColNm = "INPMAN_RM"
            typSetting.XlsDataType = defMstListExcelFormat.xlGeneral
            typSetting.checked = False
            .Add(typSetting)

            typSetting.Initialize()
            typSetting.JpnColNm = "更新回数"
            typSetting.SqlColNm = "CNTER"
            typSetting.XlsDataType = defMstListExcelFormat.xlGeneral
            typSetting.checked = False
            .Add(typSetting)

        End With

    End Sub

    ''' <summary>
    ''' 単価項目リストに追加する項目をセットする
    ''' </summary>
    ''' <param name="PI_JpnColNm"></param>
    ''' <param name="PI_SqlColNm"></param>
    ''' <remarks>
    ''' </remarks>
    Private Function SetTankaListItem(PI_JpnColNm As String,
                                      PI_SqlColNm As String) As gtypMstListKoumoku
        ' The entry takes its decimal digits and format from the shared price display settings, so
        ' every price column is formatted the same way in both exports.
        Dim typSetting As New gtypMstListKoumoku

        typSetting.Initialize()
        typSetting.JpnColNm = PI_JpnColNm
        typSetting.SqlColNm = PI_SqlColNm
        typSetting.XlsDataType = defMstListExcelFormat.xlGeneral
        typSetting.SyosuKeta = gKetaTANKA_SYOSU_DISP
        typSetting.FormatStr = gstrFmtTankaSyosuDisp
        typSetting.checked = False
        Return typSetting

    End Function
    
    ''' <summary>
    ''' 付属品商品コードリストに追加する項目をセットする
    ''' </summary>
    ''' <param name="PI_JpnColNm"></param>
    ''' <param name="PI_SqlColNm"></param>
    ''' <remarks>
    ''' </remarks>
    Private Function Set_HinCdAccessory_ListItem(PI_JpnColNm As String,
                                                 PI_SqlColNm As String) As gtypMstListKoumoku
        ' Accessory codes get no format, so both exports write them as strings.
        Dim typSetting As New gtypMstListKoumoku

        typSetting.Initialize()
        typSetting.JpnColNm = PI_JpnColNm
        typSetting.SqlColNm = PI_SqlColNm
        typSetting.XlsDataType = defMstListExcelFormat.xlText
        typSetting.checked = False
        Return typSetting

    End Function

    ''' <summary>
    ''' 付属数リストに追加する項目をセットする
    ''' </summary>
    ''' <param name="PI_JpnColNm"></param>
    ''' <param name="PI_SqlColNm"></param>
    ''' <remarks>
    ''' </remarks>
    Private Function Set_SurAccessory_ListItem(PI_JpnColNm As String,
                                               PI_SqlColNm As String) As gtypMstListKoumoku
        ' Quantities are numeric, with the shared quantity digits and format.
        Dim typSetting As New gtypMstListKoumoku

        typSetting.Initialize()
        typSetting.JpnColNm = PI_JpnColNm
        typSetting.SqlColNm = PI_SqlColNm
        typSetting.XlsDataType = defMstListExcelFormat.xlGeneral
        typSetting.SyosuKeta = gKetaSUR_SYOSU_DISP
        typSetting.FormatStr = gstrFmtSurSyosuDisp
        typSetting.checked = False
        Return typSetting

    End Function

    ''' <summary>
    ''' ＣＳＶファイル作成処理
    ''' </summary>
    ''' <param name="PI_OutList"></param>
    ''' <param name="PI_FileNm"></param>
    ''' <param name="PI_ColTitle"></param>
    ''' <param name="PI_Kugiri"></param>
    ''' <param name="PI_Kakomi"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function MakeTxt(ByRef PI_OutList As List(Of gtypMstListKoumoku),
                             ByRef PI_FileNm As String,
                             ByRef PI_ColTitle As Boolean,
                             ByRef PI_Kugiri As String,
                             ByRef PI_Kakomi As String,
                             ByRef PO_ErrMsg As String) As Integer
        ' Writes one Shift_JIS line per fetched row: an optional header, fields separated by
        ' PI_Kugiri, text fields wrapped in PI_Kakomi and coded fields converted by caption. iRc
        ' stays -255 unless every row is written, so no data, cancel and exceptions all return a
        ' negative value with the reason in PO_ErrMsg.
        Dim strBuf As String = ""                       ' ワーク
        Dim dsSub As DataSet = Nothing                  ' データセット
        Dim iRet As Integer                             ' 関数戻り値
        Dim iRec As Integer                             ' レコードカウンタ
        Dim iCol As Integer                             ' 列カウンタ
        Dim strSql As String                            ' SQLカラム名
        Dim strJpn As String                            ' 日本語カラム名

        Dim iRc As Integer = -255      ' 戻り値

        Try
            PO_ErrMsg = ""

            ' 進捗フォームのインスタンス生成
            m_frmSyori = New FRM_COM09_001(Me, True, {"データ取得中", "データ出力中"})
            ' 進捗フォーム表示
            m_frmSyori.SetBarValue(1, 0, 0)

            ' 検索条件設定
            SetJoken()

            ' データ取得
            dsSub = New DataSet
            ' Columns are read by their SqlColNm names, so every selected column must exist in
            ' Tables(0) of the filled DataSet.
            iRet = m_clsHin.GetHin(dsSub, "", PO_ErrMsg)
            If iRet < 0 Then Exit Try
            If iRet = Com01Err.Inv Then    ' MOD 2020/05/19 ゼロ件メッセージが表示されない
                PO_ErrMsg = "出力するデータがありません"
                Exit Try
            End If
            m_frmSyori.CountUp(0)
            Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            ' テキスト作成
            Using objFile As New System.IO.StreamWriter(PI_FileNm, False, System.Text.Encoding.GetEncoding("shift_jis"))
                ' 見出し作成
                If PI_ColTitle Then
                    ' Titles in the header line are separated by PI_Kugiri and never wrapped in
                    ' PI_Kakomi.
                    strBuf = ""
                    For iCol = 0 To PI_OutList.Count - 1
                        If iCol <> 0 Then strBuf = strBuf & PI_Kugiri
                        strBuf = strBuf & PI_OutList.Item(iCol).JpnColNm
                    Next
                    objFile.WriteLine(strBuf)
                End If

                ' データ書き込み
                Dim dt As DataTable = dsSub.Tables(0)
                ' The bar is sized to the data rows, and the header line is not counted.
                m_frmSyori.SetBarValue(dt.Rows.Count, 0, 0)
                For iRec = 0 To dt.Rows.Count - 1

                    strBuf = ""
                    For iCol = 0 To PI_OutList.Count - 1

                        ' The separator goes before every field except the first, so three fields
                        ' give a,b,c with no trailing separator.
                        If iCol <> 0 Then strBuf = strBuf & PI_Kugiri

                        strSql = PI_OutList(iCol).SqlColNm
                        strJpn = PI_OutList(iCol).JpnColNm
                        ' Fields are selected by Japanese caption, not by SqlColNm. The listed
                        ' captions are passed to GetValListNm with their lists, and their output
                        ' is never wrapped in PI_Kakomi.
                        Select Case strJpn

                            Case "金額端数区分"
                                strBuf = strBuf & GetValListNm(m_listKngHsuFl, dt.Rows(iRec)(strSql))
                            Case "掛率使用要否"
                                strBuf = strBuf & GetValListNm(m_listKakerituYouhi, dt.Rows(iRec)(strSql))
                            Case "在庫管理要否"
                                strBuf = strBuf & GetValListNm(m_listZaikoYouhi, dt.Rows(iRec)(strSql))
                            Case "棚卸評価法"
                                strBuf = strBuf & GetValListNm(m_listTanaHou, dt.Rows(iRec)(strSql))
                            Case "販売原価計算法"
                                strBuf = strBuf & GetValListNm(m_listGenkaHou, dt.Rows(iRec)(strSql))
                            Case "補償料タイプ"
                                strBuf = strBuf & GetValListNm(m_listHosyoTypeFl, dt.Rows(iRec)(strSql))

                            Case "単品管理"
                                strBuf = strBuf & GetValListNm(m_listTanpinFl, dt.Rows(iRec)(strSql))
                            Case "機材タイプ"
                                strBuf = strBuf & GetValListNm(m_listKizaiFl, dt.Rows(iRec)(strSql))
                            Case "貸渡書印刷"
                                strBuf = strBuf & GetValListNm(m_listNouhinPrinFl, dt.Rows(iRec)(strSql))
                            Case "出荷指示書印刷"
                                strBuf = strBuf & GetValListNm(m_listSyukkaPrinFl, dt.Rows(iRec)(strSql))

                            Case "使用区分"
                                ' Only the integer 1 prints 使用する, and any other number prints
                                ' 使用しない.
                                If CType(dt.Rows(iRec)(strSql), Integer) = 1 Then
                                    strBuf = strBuf & "使用する"
                                Else
                                    strBuf = strBuf & "使用しない"
                                End If

                            Case Else
                                ' Numeric columns use VB Format with the column's FormatStr, and a
                                ' null is formatted as 0, which gives 0 under #,##0. Text columns
                                ' are trimmed, each CR+LF pair becomes a space, and the result is
                                ' wrapped in PI_Kakomi. With a quote as PI_Kakomi, "  a" + CR+LF +
                                ' "b " becomes "a b" in quotes, and a null gives just the two
                                ' quotes.
                                If PI_OutList(iCol).XlsDataType = defMstListExcelFormat.xlGeneral Then
                                    If Not dt.Rows(iRec).IsNull(strSql) Then
                                        strBuf = strBuf & Format(dt.Rows(iRec)(strSql), PI_OutList(iCol).FormatStr)
                                    Else
                                        strBuf = strBuf & Format(0, PI_OutList(iCol).FormatStr)
                                    End If
                                Else
                                    If Not dt.Rows(iRec).IsNull(strSql) Then
                                        strBuf = strBuf & PI_Kakomi & _
                                                          Replace(Trim(dt.Rows(iRec)(strSql)), vbCrLf, " ") & PI_Kakomi
                                    Else
                                        strBuf = strBuf & PI_Kakomi & PI_Kakomi
                                    End If
                                End If

                        End Select

                    Next
                    objFile.WriteLine(strBuf)

                    ' 進捗フォーム表示用カウントアップ
                    m_frmSyori.CountUp(1)
                    Application.DoEvents()
                    ' A cancel in the middle leaves the rows written so far in the file. The Using
                    ' block still closes the file, and iRc stays -255.
                    If m_frmSyori.CancelClicked = True Then
                        PO_ErrMsg = "処理を中止しました。"
                        Exit Try
                    End If

                Next
                dt = Nothing
            End Using
            ' The DataSet is disposed here on success, and Finally's Nothing check covers every
            ' other exit.
            dsSub.Dispose()
            dsSub = Nothing

            iRc = 0    ' 正常

        Catch ex As Exception
            Dim objStkTrc As StackTrace = New StackTrace()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        objStkTrc.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
                        objStkTrc.GetFrame(0).GetMethod.Name
        Finally
            ' データセット解放
            If dsSub IsNot Nothing Then
                dsSub.Dispose()
                dsSub = Nothing
            End If
            Try
                ' 進捗ダイアログを消す
                If m_frmSyori IsNot Nothing Then
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try

        ' The caller treats any negative value as a failure whose reason is in PO_ErrMsg.
        Return iRc

    End Function

    ''' <summary>
    ''' Excel作成処理、OpenXMLでダイレクト出力
    ''' </summary>
    ''' <param name="PI_OutList"></param>
    ''' <param name="PI_FileNm"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks>
    '''      OpenXMLでExcelファイルを直接作成し、Excelで開く。
    '''      エラーの場合はPO_ErrMsgにエラーメッセージを設定する。
    '''      戻り値が0以外または、PO_ErrMsgが空文字ではない場合エラーとする。
    ''' </remarks>
    Private Function MakeExcel_Direct(ByRef PI_OutList As List(Of gtypMstListKoumoku),
                                      ByRef PI_FileNm As String,
                                      ByRef PO_ErrMsg As String) As Integer

        ' Builds a new workbook with EPPlus: one sheet, header captions in row 1 and one row per
        ' record from row 2, then saves it and opens it with the associated program. 0 is returned
        ' only after the save and the launch succeed, and every other exit keeps -255 with
        ' PO_ErrMsg set.
        Dim dsSub As DataSet = Nothing                  ' データセット
        Dim RowCnt As Integer = 0                       ' 行ポインタ、見出し行用

        Dim iRc As Integer = -255      ' 戻り値

        Try
            PO_ErrMsg = ""

            ' 進捗フォームのインスタンス生成
            m_frmSyori = New FRM_COM09_001(Me, True, {"データ取得中", "データ出力中"})
            ' 進捗フォーム表示
            m_frmSyori.SetBarValue(1, 0, 0)

            ' 検索条件設定
            SetJoken()

            ' データ取得
            dsSub = New DataSet
            Dim iRet As Integer = m_clsHin.GetHin(dsSub, "", PO_ErrMsg)
            If iRet < 0 Then Exit Try
            If iRet = Com01Err.Inv Then    ' MOD 2020/05/19 ゼロ件メッセージが表示されない
                PO_ErrMsg = "出力するデータがありません"
                Exit Try
            End If
            m_frmSyori.CountUp(0)
            Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            ' Excelファイル作成
            Dim XlsFile As System.IO.FileInfo
            XlsFile = New System.IO.FileInfo(PI_FileNm)
            ' An existing file is deleted first, because ExcelPackage loads a file that already
            ' exists. A fresh FileInfo is then created, since FileInfo caches Exists from its
            ' first check.
            If XlsFile.Exists Then
                XlsFile.Delete()
                XlsFile = New System.IO.FileInfo(PI_FileNm)
            End If
            Using xlPackage As ExcelPackage = New ExcelPackage(XlsFile)

                Dim xlWorkBook As ExcelWorkbook
                Dim xlWorkSheet As ExcelWorksheet

                xlWorkBook = xlPackage.Workbook
                ' 新規にシートを作成
                xlWorkSheet = xlWorkBook.Worksheets.Add("Sheet1")

                ' 行ポインター設定
                RowCnt = 1

                ' 見出し出力
                For iColPtr As Integer = 0 To PI_OutList.Count - 1
                    ' Column indexes are 1-based (iColPtr + 1). Each column gets Meiryo UI and
                    ' either its FormatStr or text format @, matching the branch the data loop
                    ' takes for that column.
                    xlWorkSheet.Cells(RowCnt, iColPtr + 1).Value = PI_OutList(iColPtr).JpnColNm  ' 見出し
                    xlWorkSheet.Column(iColPtr + 1).Style.Font.Name = "Meiryo UI"                ' フォント、Meiryo UI
                    If PI_OutList(iColPtr).XlsDataType = defMstListExcelFormat.xlGeneral _
                        AndAlso PI_OutList(iColPtr).FormatStr <> "" Then
                        xlWorkSheet.Column(iColPtr + 1).Style.Numberformat.Format = PI_OutList(iColPtr).FormatStr
                    Else
                        xlWorkSheet.Column(iColPtr + 1).Style.Numberformat.Format = "@" ' 文字列書式
                    End If

                Next
                ' Data starts on row 2, so three records fill rows 2 to 4.
                RowCnt = RowCnt + 1

                ' データ出力
                For iRec As Integer = 0 To dsSub.Tables(0).Rows.Count - 1
                    Dim drW As DataRow = dsSub.Tables(0).Rows(iRec)

                    For iCol As Integer = 0 To PI_OutList.Count - 1
                        Dim strSql As String = PI_OutList(iCol).SqlColNm
                        Dim strJpn As String = PI_OutList(iCol).JpnColNm
                        ' Fields are selected by caption as in MakeTxt. Here 使用区分 goes through
                        ' GetValListNm with m_listSiyoKbn instead of the 1-or-other test the text
                        ' export uses.
                        Select Case strJpn

                            Case "金額端数区分"
                                xlWorkSheet.Cells(RowCnt, iCol + 1).Value = GetValListNm(m_listKngHsuFl, drW(strSql))
                            Case "掛率使用要否"
                                xlWorkSheet.Cells(RowCnt, iCol + 1).Value = GetValListNm(m_listKakerituYouhi, drW(strSql))
                            Case "在庫管理要否"
                                xlWorkSheet.Cells(RowCnt, iCol + 1).Value = GetValListNm(m_listZaikoYouhi, drW(strSql))
                            Case "棚卸評価法"
                                xlWorkSheet.Cells(RowCnt, iCol + 1).Value = GetValListNm(m_listTanaHou, drW(strSql))
                            Case "販売原価計算法"
                                xlWorkSheet.Cells(RowCnt, iCol + 1).Value = GetValListNm(m_listGenkaHou, drW(strSql))
                            Case "補償料タイプ"
                                xlWorkSheet.Cells(RowCnt, iCol + 1).Value = GetValListNm(m_listHosyoTypeFl, drW(strSql))

                            Case "単品管理"
                                xlWorkSheet.Cells(RowCnt, iCol + 1).Value = GetValListNm(m_listTanpinFl, drW(strSql))
                            Case "機材タイプ"
                                xlWorkSheet.Cells(RowCnt, iCol + 1).Value = GetValListNm(m_listKizaiFl, drW(strSql))
                            Case "貸渡書印刷"
                                xlWorkSheet.Cells(RowCnt, iCol + 1).Value = GetValListNm(m_listNouhinPrinFl, drW(strSql))
                            Case "出荷指示書印刷"
                                xlWorkSheet.Cells(RowCnt, iCol + 1).Value = GetValListNm(m_listSyukkaPrinFl, drW(strSql))

                            Case "使用区分"
                                xlWorkSheet.Cells(RowCnt, iCol + 1).Value = GetValListNm(m_listSiyoKbn, drW(strSql))
                            Case Else
                                ' The numeric path needs xlGeneral and a non-empty FormatStr.
                                ' Values are stored as Decimal so the column format applies, and a
                                ' null becomes 0. Other columns get the trimmed string with CR+LF
                                ' pairs replaced by spaces, or an empty string for a null.
                                If PI_OutList(iCol).XlsDataType = defMstListExcelFormat.xlGeneral _
                                    And PI_OutList(iCol).FormatStr <> "" Then
                                    If Not drW.IsNull(strSql) Then
                                        xlWorkSheet.Cells(RowCnt, iCol + 1).Value = CDec(drW(strSql))
                                    Else
                                        xlWorkSheet.Cells(RowCnt, iCol + 1).Value = 0
                                    End If
                                Else
                                    If Not drW.IsNull(strSql) Then
                                        xlWorkSheet.Cells(RowCnt, iCol + 1).Value = Replace(CType(drW(strSql), String).Trim, vbCrLf, " ")
                                    Else
                                        xlWorkSheet.Cells(RowCnt, iCol + 1).Value = ""
                                    End If
                                End If

                        End Select

                    Next
                    RowCnt = RowCnt + 1

                    ' プログレス画面のカウントアップ
                    m_frmSyori.CountUp(1)
                    Application.DoEvents()
                    ' A cancel exits before Save, so the Using block disposes the package without
                    ' writing. Because the old file was already deleted, no workbook remains.
                    If m_frmSyori.CancelClicked Then
                        PO_ErrMsg = "処理を中止しました。"
                        Exit Try
                    End If
                Next

                ' 列幅を自動調整
                xlWorkSheet.Cells.AutoFitColumns()

                ' Excelブックを保存
                xlPackage.Save()
            End Using

            ' Excel起動
            System.Diagnostics.Process.Start(PI_FileNm)?.Dispose()

            ' This point is reached only after the save and the launch. A failure to open the file
            ' goes to Catch, and the export counts as failed even though the workbook was saved.
            dsSub.Dispose()
            dsSub = Nothing

            iRc = 0     ' 正常

        Catch ex As Exception
            Dim objStkTrc As StackTrace = New StackTrace()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        objStkTrc.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
                        objStkTrc.GetFrame(0).GetMethod.Name

        Finally
            ' データセットの解放
            If dsSub IsNot Nothing Then
                dsSub.Dispose()
                dsSub = Nothing
            End If

            ' 進捗ダイアログを消す
            Try
                If m_frmSyori IsNot Nothing Then
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try

        ' -255 marks any path that did not reach the end of the Try body.
        Return iRc

    End Function

End Class
