' Builds a workbook-style stock ledger in spdMain, with one tab for each stock row in the first
' table of m_dsZan. ShowData clones the template sheet 0 for each warehouse and item, then writes
' a carry row, movement rows and a closing total through AddRowKurikosi, AddRowMeisai and
' AddRowKei, while a progress dialog counts rows and can cancel the build. SetSpdDefine sets up
' sheet 0 and registers the named styles that AddSpdRow later assigns by name. Double-clicking a
' movement row starts the matching entry program with a command line, then polls ReadPgHandle
' until that program is registered. m_spdRows, m_hinKei and m_tanpinKei are state shared across
' these steps.
Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread
Imports PrjComUty
Imports GrapeCity.Win.Editors

Partial Public Class FRM_LZ12_001
    Inherits FRM_COM01_001


    ''' <summary>
    ''' Returns 0 only after every source row has been processed; every early exit leaves the value
    ''' at -255. Any message that is set, whether by a callee, by the code here or by the Catch, is
    ''' shown once in the Finally block.
    ''' </summary>
    Private Function ShowData() As Integer
        Const THIS_METHOD_NAME As String = "ShowData"
        Dim strErrMsg As String = ""
        Dim lngRtn As Integer
        Dim drHasseiArr() As DataRow = Nothing
        ShowData = -255

        Try
            Dim strSoukoCd As String = ""
            Dim strHinCd As String = ""
            ' One sheet row per record; the same value later becomes every sheet's frozen trailing
            ' row count.
            m_spdRows = 1
            ' The progress maximum is the number of source rows; CountUp at Next_Row advances it
            ' once per row.
            m_frmSyori.SetBarValue(m_dsZan.Tables(0).Rows.Count, 0, 0)

            For ii = 0 To m_dsZan.Tables(0).Rows.Count - 1
                Dim row As DataRow = m_dsZan.Tables(0).Rows(ii)
                strSoukoCd = row("SOUKO_CD")
                strHinCd = row("HIN_CD")
                ' HasseiSum gets the opening balance and fills drHasseiArr. A return of 100 skips
                ' this item entirely, so no sheet is made, and a negative return abandons the
                ' whole build. With three source rows where only the second returns 100, two item
                ' sheets are added after the template and the progress still reaches 3.
                lngRtn = HasseiSum(strSoukoCd, strHinCd, row("START_ZAN_SUR"), drHasseiArr, strErrMsg)
                If lngRtn = 100 Then
                    GoTo Next_Row
                ElseIf lngRtn < 0 Then
                    Exit Try
                End If

                'HKEIに倉庫（倉庫コード、品名）、商品（商品コードなど可変スペック）の物理的情報を設定
                m_hinKei.Initialize()
                ' Each item is reset and then refilled from the current row, so nothing from the
                ' previous item's sheet is carried into this one.
                m_hinKei.SoukoCd = Trim(row("SOUKO_CD"))
                m_hinKei.SoukoRm = Trim(row("SOUKO_RM"))
                m_hinKei.HinCd = Trim(row("HIN_CD"))
                m_hinKei.HinNm = Trim(row("HIN_NM"))
                m_hinKei.HinKm = Trim(row("HIN_KM"))
                m_hinKei.HinRm = Trim(row("HIN_RM"))
                m_hinKei.KanriNo = Trim(row("KANRI_NO"))
                m_hinKei.StartZan = row("START_ZAN_SUR")
                ' The current balance begins equal to the opening balance from START_ZAN_SUR.
                m_hinKei.CurrentZan = m_hinKei.StartZan

                Dim sv1 As FarPoint.Win.Spread.SheetView
                sv1 = Nothing
                ' Serialising sheet 0 to XML and loading it back gives a separate SheetView with
                ' the template's columns, styles and hidden columns, so the template is not
                ' altered when the copy is edited.
                sv1 = DirectCast(FarPoint.Win.Serializer.LoadObjectXml(GetType(FarPoint.Win.Spread.SheetView), _
                   FarPoint.Win.Serializer.GetObjectXml(spdMain.Sheets(0), "CopySheet"), "CopySheet"), _
                   FarPoint.Win.Spread.SheetView)

                If sv1 Is Nothing Then
                    strErrMsg = "シートのコピーに失敗しました"
                    GoTo Err_Exit
                End If
                ' The tab name is the warehouse short name, an underscore and the item short name,
                ' checked by SpdComm.CheckSameSheetNm against the sheets already in spdMain.
                sv1.SheetName = SpdComm.CheckSameSheetNm(spdMain, m_hinKei.SoukoRm & "_" & m_hinKei.HinRm, False, 0)
                sv1.Visible = True

                spdMain.Sheets.Add(sv1)
                ' The new sheet is made active because the column setup below, and the row
                ' writers, work on spdMain.ActiveSheet.
                spdMain.ActiveSheet = spdMain.Sheets(spdMain.Sheets.Count - 1)

                '品名・規格市名が変わるときの見出しを設定
                spdMain.ActiveSheet.Columns(enmCol.KanriNo).Label = gstrKIKAKU_TITLE
                ' Rows copied from the template are dropped so each item sheet starts empty.
                spdMain.ActiveSheet.RowCount = 0

                '在庫数表示を付ける
                If m_Joken.ZaikoHyoji = 0 Then
                    ''表示
                    spdMain.ActiveSheet.Columns(enmCol.Tanka).Visible = False
                Else
                    ''非表示
                    spdMain.ActiveSheet.Columns(enmCol.KasiSur).Visible = False
                    ' When ZaikoHyoji is zero, only the Tanka column is hidden. Any other value
                    ' hides these three columns and leaves Tanka visible.
                    spdMain.ActiveSheet.Columns(enmCol.HenkSur).Visible = False
                    spdMain.ActiveSheet.Columns(enmCol.StartYmd).Visible = False
                End If

                ' False writes the item-level carry row. The per-number blocks below call it with
                ' True.
                lngRtn = AddRowKurikosi(False, strErrMsg)
                If lngRtn < 0 Then
                    GoTo Err_Exit
                End If

                ' In slip mode, each managed number of the item gets its own block of carry row,
                ' movements and subtotal. In any other mode, the item's movements from drHasseiArr
                ' are written directly.
                If m_Joken.Tyohyo = TyohyoSyu.CdTanpin Then
                    '伝票単位
                    '管理番号順にソート
                    Dim arrDr As DataRow() = m_dsZan.Tables("Tanpin").Select("SOUKO_CD ='" & Replace(m_hinKei.SoukoCd, "'", "''") & "' AND HIN_CD = '" & Replace(m_hinKei.HinCd, "'", "''") & "'", "KANRI_NO ASC")
                    ' The filter above doubles single quotes so a code with an apostrophe stays a
                    ' valid literal. Rows come back ordered by KANRI_NO, and an empty result adds
                    ' no blocks.
                    For ikan = 0 To arrDr.Length - 1
                        m_tanpinKei.Initialize()
                        m_tanpinKei.SoukoCd = m_hinKei.SoukoCd
                        m_tanpinKei.HinCd = m_hinKei.HinCd
                        m_tanpinKei.KanriNo = Trim(arrDr(ikan)("KANRI_NO"))
                        m_tanpinKei.StartZan = arrDr(ikan)("START_ZAN_SUR")
                        m_tanpinKei.CurrentZan = m_tanpinKei.StartZan

                        'データＳＥＬＥＣＴ＆在高計算
                        Dim drHasseiArrTanpin() As DataRow = Nothing
                        ' A return of 100 skips only this managed number, writing neither a carry
                        ' row nor a subtotal. A negative return stops the whole build.
                        lngRtn = HasseiSum_Tanpin(m_tanpinKei, m_tanpinKei.StartZan, drHasseiArrTanpin, strErrMsg)
                        If lngRtn = 100 Then
                            Continue For
                        ElseIf lngRtn < 0 Then
                            GoTo Err_Exit
                        End If

                        'CARRY出力
                        lngRtn = AddRowKurikosi(True, strErrMsg)
                        If lngRtn < 0 Then
                            GoTo Err_Exit
                        End If
                        ' For each movement, AddKei_HasseiSur is called before HyojiHantei and
                        ' AddRowMeisai write the row.
                        For ii3 = 0 To drHasseiArrTanpin.Length - 1
                            AddKei_HasseiSur(drHasseiArrTanpin(ii3))

                            ' Each flag starts True. HyojiHantei receives the whole row array and the
                            ' current index, so it can clear a flag based on the neighbouring
                            ' entries.
                            Dim blnHyoji_LayawaySur As Boolean = True
                            Dim blnHyoji_CancelSur As Boolean = True
                            Dim blnHyoji_Hikiate As Boolean = True
                            HyojiHantei(drHasseiArrTanpin, ii3, blnHyoji_LayawaySur, blnHyoji_CancelSur, blnHyoji_Hikiate)

                            'データ出力
                            lngRtn = AddRowMeisai(drHasseiArrTanpin(ii3), blnHyoji_LayawaySur, blnHyoji_CancelSur, blnHyoji_Hikiate, strErrMsg)
                            If lngRtn < 0 Then
                                GoTo Err_Exit
                            End If
                        Next

                        '小計出力
                        lngRtn = AddRowKei(True, strErrMsg)
                        ' AddRowKei(True) closes the managed-number block, and AddRowKei(False)
                        ' after the branch closes the item sheet.
                        If lngRtn < 0 Then
                            GoTo Err_Exit
                        End If
                    Next
                ElseIf drHasseiArr.Length <> 0 Then
                    ' An empty drHasseiArr still leaves the sheet with its carry row and its
                    ' closing total.
                    For ii2 = 0 To drHasseiArr.Length - 1
                        AddKei_HasseiSur(drHasseiArr(ii2))
                        Dim blnHyoji_LayawaySur As Boolean = True
                        Dim blnHyoji_CancelSur As Boolean = True
                        Dim blnHyoji_Hikiate As Boolean = True
                        HyojiHantei(drHasseiArr, ii2, blnHyoji_LayawaySur, blnHyoji_CancelSur, blnHyoji_Hikiate)

                        'データ出力
                        lngRtn = AddRowMeisai(drHasseiArr(ii2), blnHyoji_LayawaySur, blnHyoji_CancelSur, blnHyoji_Hikiate, strErrMsg)
                        If lngRtn < 0 Then
                            GoTo Err_Exit
                        End If
                    Next
                End If

                '小計出力
                lngRtn = AddRowKei(False, strErrMsg)
                ' The closing total is written in every mode, after any per-number blocks.
                If lngRtn < 0 Then
                    GoTo Err_Exit
                End If

' This label is reached after a finished item and also when HasseiSum returns 100, so progress and
' the cancel check run once per source row either way.
Next_Row:
                m_frmSyori.CountUp(1)
                ' DoEvents lets the progress dialog repaint and register a Cancel click during
                ' this long loop.
                Application.DoEvents()

                ' Cancelling returns -255 with a message, and sheets already added stay in
                ' spdMain.
                If m_frmSyori.CancelClicked = True Then
                    strErrMsg = "処理を中止しました。"
                    GoTo Err_Exit
                End If
            Next

            '拡張低20080119
            For ixx As Integer = 0 To spdMain.Sheets.Count - 1
                ' Every sheet, the template included, keeps its last m_spdRows row pinned at the
                ' bottom while scrolling.
                spdMain.Sheets(ixx).FrozenTrailingRowCount = m_spdRows
            Next
            ' The template is hidden and the first item sheet is shown only when at least one item
            ' sheet was added. With none, sheet 0 stays visible.
            If spdMain.Sheets.Count > 1 Then
                spdMain.Sheets(0).Visible = False
                spdMain.ActiveSheetIndex = 1
            End If

            ' Exit Try skips the Err_Exit label, and both paths end in Finally.
            ShowData = 0
            Exit Try

Err_Exit:

        Catch exp As Exception
            ' Frame 0 of a fresh StackTrace is this method, so the message names this class and
            ' method after the exception text.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = exp.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "商品台帳", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

        Return ShowData
    End Function

    ''' <summary>
    ''' Sets tab and key behaviour on sheet 0 and registers three text styles and three currency
    ''' styles. The first style call that returns non-zero stops setup, leaving -255 and the
    ''' callee's message for the Finally box.
    ''' </summary>
    Private Function SetSpdDefine() As Integer
        Const THIS_METHOD_NAME As String = "SetSpdDefine"
        Dim strErrMsg As String = ""
        SetSpdDefine = -255

        Try
            spdMain.TabStripPlacement = FarPoint.Win.Spread.TabStripPlacement.Bottom

            'フォーカスをセット
            SpdComm.SetFocusIndicator(spdMain)

            '=== 20050810 === INSERT S
            'Enter キーの移動方向を設定（右へ）
            SpdComm.ChangeInputmap(spdMain)
            '=== 20050810 === INSERT E

            spdMain.Sheets(0).ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
            spdMain.Sheets(0).OperationMode = OperationMode.Normal

            spdMain.Sheets(0).RowHeader.Visible = False

            If SpdComm.AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT, strErrMsg, 255, True, CellHorizontalAlignment.Left, CellVerticalAlignment.Center, "") <> 0 Then Exit Try
            If SpdComm.AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT_RIGHT, strErrMsg, 255, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, "") <> 0 Then Exit Try
            If SpdComm.AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT_CENTER, strErrMsg, 255, True, CellHorizontalAlignment.Center, CellVerticalAlignment.Center, "") <> 0 Then Exit Try
            ' The currency styles share the range ±99999999999999. This one has 0 decimals, and
            ' the unit-price and quantity styles take their decimals from gKetaTANKA_SYOSU_DISP
            ' and gKetaSUR_SYOSU_DISP.
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_CURRENCY, 0, -99999999999999.0, 99999999999999.0, True, strErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> 0 Then Exit Try
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_TANKA, gKetaTANKA_SYOSU_DISP, -99999999999999.0, 99999999999999.0, True, strErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> 0 Then Exit Try
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_SUR, gKetaSUR_SYOSU_DISP, -99999999999999.0, 99999999999999.0, True, strErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> 0 Then Exit Try

            ' Hides the three columns starting at C_DSN_COLS_EIGYO. The double-click handler still
            ' reads that column's text, and sheets cloned from sheet 0 after this runs carry the
            ' hidden columns too.
            spdMain.Sheets(0).Columns(C_DSN_COLS_EIGYO, C_DSN_COLS_EIGYO + 2).Visible = False

            SetSpdDefine = 0

        Catch exp As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = exp.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "商品台帳", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Chooses the entry program from the code in the row's C_DSN_COLS_EIGYO cell. Each case needs
    ''' edit or view permission. No permission, or a code not listed, ends quietly with no message.
    ''' </summary>
    Private Sub spdMain_CellDoubleClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles spdMain.CellDoubleClick
        Const THIS_METHOD_NAME As String = "spdMain_CellDoubleClick"
        Dim strErrMsg As String = ""

        Try
            Dim intRtn As Integer
            Dim hWndH As IntPtr

            Dim cmdLine As String       '< コマンドライン
            Dim strPgId As String       '< プログラムID
            Dim strPgNm As String       '< プログラム名
            Dim strPath As String       '< プログラムのパス

            ' Codes are compared as exact strings: "5" and "8" both open sales entry, and "711"
            ' and "712" both open stock in/out entry.
            Select Case (spdMain.ActiveSheet.Cells(e.Row, C_DSN_COLS_EIGYO).Text)
                Case "B" '受注
                    If (FK01_Kengen_CanEdit(m_nKyokaKbn_JyuInp) Or FK01_Kengen_CanSyokai(m_nKyokaKbn_JyuInp)) = False Then
                        Exit Sub
                    Else
                        strPgId = C_JYUINP_PGID
                        strPgNm = "受注入力"
                        strPath = m_exePath_JyuInp
                    End If

                Case "5", "8" '売上、外税売
                    If (FK01_Kengen_CanEdit(m_nKyokaKbn_UriInp) Or FK01_Kengen_CanSyokai(m_nKyokaKbn_UriInp)) = False Then
                        Exit Sub
                    Else
                        strPgId = C_URIINP_PGID
                        strPgNm = "売上入力"
                        strPath = m_exePath_UriInp
                    End If
                Case "1" '仕入
                    If (FK01_Kengen_CanEdit(m_nKyokaKbn_SirInp) Or FK01_Kengen_CanSyokai(m_nKyokaKbn_SirInp)) = False Then
                        Exit Sub
                    Else
                        strPgId = C_SIRINP_PGID
                        strPgNm = "仕入入力"
                        strPath = m_exePath_SirInp
                    End If
                Case "711", "712" '入庫,出庫
                    If (FK01_Kengen_CanEdit(m_nKyokaKbn_NskInp) Or FK01_Kengen_CanSyokai(m_nKyokaKbn_NskInp)) = False Then
                        Exit Sub
                    Else
                        strPgId = C_NSKINP_PGID
                        strPgNm = "入出庫入力"
                        strPath = m_exePath_NskInp
                    End If
                    '----------------------------------- ADD 2018/11/21
                Case "A11", "A12" '修理入出庫
                    If (FK01_Kengen_CanEdit(m_nKyokaKbn_SyuInp) Or FK01_Kengen_CanSyokai(m_nKyokaKbn_SyuInp)) = False Then
                        Exit Sub
                    Else
                        strPgId = C_SYUINP_PGID
                        strPgNm = "修理入力"
                        strPath = m_exePath_SyuInp
                    End If
                    '----------------END
                Case "8_SIR" '８、仕入返却
                    If (FK01_Kengen_CanEdit(m_nKyokaKbn_SheInp) Or FK01_Kengen_CanSyokai(m_nKyokaKbn_SheInp)) = False Then
                        Exit Sub
                    Else
                        strPgId = C_SHEINP_PGID
                        strPgNm = "仕入返却入力"
                        strPath = m_exePath_SheInp
                    End If
                Case "KOKAN" '商品交換
                    If (FK01_Kengen_CanEdit(m_nKyokaKbn_KokInp) Or FK01_Kengen_CanSyokai(m_nKyokaKbn_KokInp)) = False Then
                        Exit Sub
                    Else
                        strPgId = C_KOKINP_PGID
                        strPgNm = "商品交換入力"
                        strPath = m_exePath_KokInp
                    End If
                Case Else
                    Exit Sub
            End Select

            ' The form is disabled while launching, and Finally re-enables it and restores the
            ' cursor on every exit, Exit Sub included.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            Dim strDsn As String = spdMain.ActiveSheet.Cells(e.Row, enmCol.DataNo).Text
            ' A row with no data number, that is empty or "0", launches nothing.
            If strDsn = "" Or strDsn = "0" Then Exit Sub

            ' Space-separated arguments: company code, input user, terminal, terminal name, a
            ' literal 0, a fixed mode word, then the data number.
            cmdLine = gstrKaiCd & " " & gstrInpMan & " " & gstrTanmatu & " " & gstrTanmatuName & " 0" & " 即時修正 " & strDsn
            '拡張低追加：'処理区分     20070312
            If strPgId = C_HENINP_PGID Or strPgId = C_SHEINP_PGID Then
                ' For the "8_SIR" code, the row's MeiSeq text is appended as a further argument.
                cmdLine = cmdLine & " " & spdMain.ActiveSheet.Cells(e.Row, enmCol.MeiSeq).Text
            End If

            '--- 多重起動チェック  ---
            intRtn = FK01_FncCheckHyojiPG(strPgId, hWndH, strErrMsg)
            ' A negative result exits and shows any callee message in Finally. A result of 15
            ' means the target is already on screen, so the user is warned and nothing starts.
            If intRtn < 0 Then
                Exit Sub
            ElseIf intRtn = 15 Then
                MessageBox.Show(strPgNm & "は表示中です。先に閉じてください", "商品台帳", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            Dim strEntryTanmatu As String = ""
            Dim strEntryPgNm As String = ""
            intRtn = FK01_FncEntry_PGID(strPgId, strEntryTanmatu, strEntryPgNm, strErrMsg, False)
            ' A positive result means another terminal holds the program and builds that message.
            ' A negative result exits with the callee's message.
            If intRtn <> 0 Then
                If intRtn > 0 Then
                    strErrMsg = "他の端末で 『" & strEntryPgNm & "』 が起動されているため、" & vbCrLf & "この端末で 『" & strPgNm & "』 を起動することはできません。"
                End If
                Exit Sub
            End If
            '-------------------------

            Dim objProc As Process = Process.Start(strPath, cmdLine)
            ' Process.Start can return Nothing when no new process is started. The handle is
            ' disposed at once because nothing more is read from it.
            If objProc Is Nothing Then
                strErrMsg = "プログラムの起動に失敗しました。" & vbCrLf & strErrMsg
                Exit Sub
            End If
            objProc.Dispose()

            ' Polls every 100 ms. A result of 0 ends the wait, and each result of 15 adds one to
            ' the count; on the 51st it gives up silently after about 5.1 s, with the form still
            ' disabled until then.
            Dim iTimeOutCount As Integer = 0
            Do
                Threading.Thread.Sleep(100)

                intRtn = ReadPgHandle(strPgId, strErrMsg)
                Select Case intRtn
                    Case 0
                        Exit Do
                    Case 15
                        iTimeOutCount = iTimeOutCount + 1
                        If iTimeOutCount > 50 Then
                            Exit Do
                        End If
                    Case Else
                        ' ReadPgHandle has already shown its own message box, so clearing the text
                        ' avoids a second box here.
                        strErrMsg = ""
                        Exit Sub
                End Select
            Loop

        Catch exp As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = exp.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "商品台帳", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 対照となるプログラムが既に表示しているかどうか(起動PGテーブルHWND取得)
    ''' </summary>
    ''' <remarks>2016/06/08 将来機能対応（ユーザー制御）</remarks>
    Private Function ReadPgHandle(ByVal PI_PgId As String, ByRef PO_ErrMsg As String) As Integer
        ' Looks for a row in C14_ACTIVE_PG with a non-zero HWND for this program, terminal and
        ' company. Com01Err.Inv from ExecuteAdapter maps to 15, which the caller treats as keep
        ' waiting. A negative result or a blank id gives -255, and any other result gives 0.
        Const THIS_METHOD_NAME As String = "ReadPgHandle"
        Dim enmRtn As Com01Def.Com01Err
        Dim strSql As String
        Dim dtsSql As DataSet = Nothing
        Dim intRtn As Integer = -255

        Try
            PO_ErrMsg = ""

            'パラメータの確認
            PI_PgId = Trim(PI_PgId)
            PO_ErrMsg = ""
            If PI_PgId = "" Then
                PO_ErrMsg = "プログラムIDが指定されていません。"
                Exit Try
            End If

            '検索SQL
            strSql = ""
            strSql = strSql & "SELECT HWND FROM C14_ACTIVE_PG "
            strSql = strSql & " WHERE"
            strSql = strSql & "   HWND <> 0 AND "
            ' Every value is quoted with its single quotes doubled before it goes into the SQL
            ' text.
            strSql = strSql & "   PG_ID = '" & Replace(PI_PgId, "'", "''") & "' AND "
            strSql = strSql & "   TANID = '" & Replace(gstrTanmatu, "'", "''") & "' AND "
            strSql = strSql & "   KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

            'SELECT実行
            dtsSql = New DataSet
            enmRtn = gcnnMain.ExecuteAdapter(strSql, dtsSql, "")
            If enmRtn < 0 Then
                PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。"
                Exit Try
            ElseIf enmRtn = Com01Def.Com01Err.Inv Then
                intRtn = 15
                Exit Try
            End If

            intRtn = 0
        Catch exp As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = exp.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' Shows its own message, so callers need not show PO_ErrMsg again.
            If PO_ErrMsg <> "" Then
                MessageBox.Show(PO_ErrMsg, "商品台帳", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        Return intRtn
    End Function

    ''' <summary>
    ''' Appends m_spdRows rows to the active sheet, styles them and draws their lines. Returns 0 or
    ''' -255 and leaves any message to the caller without showing it.
    ''' </summary>
    Private Function AddSpdRow(ByRef PO_ErrMsg As String) As Integer
        Dim intRtn As Integer = -255

        Try
            Dim lngAddRowNo As Integer
            PO_ErrMsg = ""

            With spdMain.ActiveSheet
                ' With RowCount 4 and m_spdRows 1, the new row is 4, RowCount becomes 5 and iRow
                ' is 4, so iRow is the last row of the new block.
                lngAddRowNo = .RowCount
                .RowCount = .RowCount + Me.m_spdRows

                '罫線を引く前に、罫線用の定義を行う
                .Cells(lngAddRowNo, 0, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT

                ' The whole block first gets the left-aligned text style, then the number columns
                ' of iRow are switched to right-aligned text, unit-price or quantity styles.
                Dim iRow As Integer = .RowCount - Me.m_spdRows
                .Cells(iRow, enmCol.LineNo).StyleName = C_STYLENAME_TEXT_RIGHT
                .Cells(iRow, enmCol.DenNo).StyleName = C_STYLENAME_TEXT_RIGHT
                .Cells(iRow, enmCol.JyuNo).StyleName = C_STYLENAME_TEXT_RIGHT
                .Cells(iRow, enmCol.Tanka).StyleName = C_STYLENAME_TANKA
                .Cells(iRow, enmCol.KasiSur).StyleName = C_STYLENAME_SUR
                .Cells(iRow, enmCol.HenkSur).StyleName = C_STYLENAME_SUR
                .Cells(iRow, enmCol.UriSur).StyleName = C_STYLENAME_SUR
                .Cells(iRow, enmCol.SirSur).StyleName = C_STYLENAME_SUR
                .Cells(iRow, enmCol.NyuSur).StyleName = C_STYLENAME_SUR
                .Cells(iRow, enmCol.SyuSur).StyleName = C_STYLENAME_SUR
                .Cells(iRow, enmCol.ZanSur).StyleName = C_STYLENAME_SUR

                '新規行に罫線を引く。
                If SpdWriteKeisen _
                        (False, lngAddRowNo, 0, Me.m_spdRows, .ColumnCount, _
                         True, False, False, False) < 0 Then
                    ' If SpdWriteKeisen fails, the method returns -255 with an empty message.
                    Exit Try
                End If

            End With

            intRtn = 0
        Catch exp As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = exp.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try
        Return intRtn
    End Function
End Class
