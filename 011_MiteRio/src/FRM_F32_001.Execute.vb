' Runs the shipping step for the slips ticked in the spread, fills that spread from a dataset, and
' validates rows before shipping. SubMainProc asks for confirmation and logs the search
' conditions. It copies the detail rows of each ticked slip into a clone of m_ds.Tables(0) and
' passes that table to ErrCheck_2. It then hands the table to MakeTourokuList and WriteDataToDb
' while the m_frmSyori progress form is open. The outcome and message go into m_JikkouResult,
' which SubAfterJikkouBtn handles in the Finally block. SetSpdFromDs and ErrCheck_2 both expect
' rows grouped by JDATA_NO, and both dereference shared fields (m_frmSyori, m_SeiqSimChk) that
' must be set first.
Imports MiteRio.MDL_F32_001
Imports FarPoint.Win.Spread

Partial Public Class FRM_F32_001
    Inherits MiteRio.FRM_COM01_001

#Region "イベント"

    ''' <summary>
    ''' 実行ボタン押下時処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SubMainProc()

        Dim intRtn      As Integer
        ' Collects an extra message from MakeTourokuList and WriteDataToDb, shown as an
        ' exclamation box only after a successful write.
        Dim strMsg1     As String = ""
        Dim blnCancel   As Boolean = False      '取消ボタン押下フラグ
        Dim IntRcount As Integer

        Try

            '実行結果の入れ物 初期化
            m_JikkouResult.Initialize()

            '出荷確認メッセージ
            If MessageBox.Show("選択したデータの出荷処理を実行してもよろしいですか？" & vbNewLine &
                               "販売（レンタル以外）品または一括レンタル（日極一括含む）は出荷と同時に売上計上されます",
                               C_GAMEN_NAME,
                               MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                               MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
            Else
                'キャンセル→後処理無しで復帰
                m_JikkouResult.Result = enmJikkouResult.Cancel
                ' Exit Sub inside Try still runs the Finally block, so SubAfterJikkouBtn also runs
                ' after a declined confirmation, with Result set to Cancel.
                Exit Sub
            End If

            ' The operation log records the delivery-date range, office and customer code as
            ' typed, before any row is read. m_SyukkaHinList is then reset for this run.
            FK01_WriteOpeLog("実行", "配達日: " & Me.txtHaitYmd_Fr.Text.Trim & "～" & Me.txtHaitYmd_To.Text.Trim & ", 事業所: " & Me.cboJigyou.Text & " , 得意先コード: " & Me.txtTokskCd.Text.Trim)

            ' 現在庫のシートに紐付く出荷品(商品)を格納する配列
            m_SyukkaHinList = New List(Of typGenZaiko)

            '起動元への更新データの反映処理
            CellUpdateFromEditor(btnF5)

            ' Input on the form is disabled before rows are gathered, checked and written; this
            ' method does not turn it back on.
            Me.Enabled = False

            'DataTable作成
            Dim tblSyukkaData As DataTable = m_ds.Tables(0).Clone

            ' Only spread rows whose check cell is both editable and ticked are taken. For each
            ' one, every detail line of its slip is copied into the cloned table, which starts
            ' with the schema and no rows.
            For i As Integer = 0 To spd1_Main.Rows.Count - 1

                If GetCellState_Editable(spd1_Main, i, colChk.ColIndex) AndAlso CBool(spd1_Main.Cells(i, colChk.ColIndex).Value) = True Then
                    '出荷にチェックがある場合は対象のデータをDataTableにコピー(同一伝票データ)→(明細データ)
                    Dim intJdataNo As Integer
                    Dim drJyuMeisai() As DataRow

                    intJdataNo = CInt(spd1_Main.Cells(i, colJdataNo.ColIndex).Value)
                    ' Only GYO_SYU_FL = 0 rows are copied, so the companion rows that SetSpdFromDs
                    ' reads for per-rate prices are left out. Example: JDATA_NO 12 with three
                    ' detail lines and their rate rows imports three rows.
                    drJyuMeisai = m_ds.Tables(0).Select("JDATA_NO = " & CStr(intJdataNo) & " AND GYO_SYU_FL = " & CStr(0))
                    If drJyuMeisai.Length = 0 Then
                        ' A ticked slip with no detail rows stops the run. Result keeps the value
                        ' set by Initialize and only ErrMsg is filled.
                        m_JikkouResult.ErrMsg = "システムエラーです。出荷対象のデータが見つかりません"
                        Exit Sub
                    Else
                        For IntRcount = 0 To drJyuMeisai.Length - 1
                            tblSyukkaData.ImportRow(drJyuMeisai(IntRcount))
                        Next

                    End If
                End If
            Next

            ' This covers the case where nothing was ticked or nothing was copied; no dialog or DB
            ' work is started.
            If tblSyukkaData.Rows.Count = 0 Then
                m_JikkouResult.ErrMsg = "出荷対象の明細が1行もありません。"
                Exit Sub
            End If

            'エラーチェック
            intRtn = ErrCheck_2(tblSyukkaData, m_JikkouResult.ErrMsg)
            ' ErrCheck_2 also writes CALC_SIME_YMD into tblSyukkaData, so MakeTourokuList receives
            ' the computed closing dates. Any non-RTN_OK result, including RTN_CANCEL from a
            ' declined warning, ends the run here.
            If intRtn <> RTN_OK Then
                Exit Sub
            End If

            ' The progress form is created only after validation passes. Its five step captions
            ' are handed in for the steps that follow, and it must exist before the module
            ' functions that receive Me run.
            m_frmSyori = New FRM_COM09_001(Me, True, New String() {"データ登録内容の編集",
                                                                   "受注の更新カウンタの加算",
                                                                   "出荷データの登録",
                                                                   "売上データの登録",
                                                                   "受注の出荷区分の更新"})

            ' 出荷データの登録リストを生成
            intRtn = MakeTourokuList(Me, tblSyukkaData, m_JikkouResult.ErrMsg, strMsg1)

            If intRtn <> RTN_OK Then
                Exit Sub
            End If

            ' DB登録
            intRtn = WriteDataToDb(Me, m_JikkouResult.SokudenMark, m_JikkouResult.ErrMsg, strMsg1)

            ' The DB result code decides m_JikkouResult.Result. Only RTN_OK falls through to the
            ' success messages and the optional NoWait calls.
            Select Case intRtn
                Case RTN_OK
                    m_JikkouResult.Result = enmJikkouResult.Ok
                ' Codes -150 and -100 become Warikomi. The user is told to press the cancel button
                ' and search again instead of retrying on the same screen.
                Case -150, -100
                    '1件でもエラー発生の時は'取消ボタン押下でキャンセル
                    m_JikkouResult.Result = enmJikkouResult.Warikomi

                    m_JikkouResult.ErrMsg &= ControlChars.CrLf & ControlChars.CrLf & _
                                "一旦、取消ボタン押してから、再度検索し直して下さい。"
                    Exit Sub
                Case RTN_CANCEL
                    '１件もエラー無いがの自身でキャンセルボタン押下
                    m_JikkouResult.Result = enmJikkouResult.Cancel
                    Exit Sub
                ' Any other code is marked Err and keeps whatever message WriteDataToDb placed in
                ' ErrMsg.
                Case Else
                    'エラー
                    m_JikkouResult.Result = enmJikkouResult.Err
                    Exit Sub
            End Select

            ' m_frmSyoriが存在しない時はエラーで落ちるため回避策実装
            'CLOSE処理
            Try
                ' The progress form is closed before the result dialogs so it is not left on top
                ' of them. Setting it to Nothing makes the identical close in Finally skip.
                If Not m_frmSyori Is Nothing Then
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try

            'メッセージ出力
            If strMsg1 <> "" Then
                MessageBox.Show(strMsg1, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            MessageBox.Show("出荷しました", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)

            ' The NoWait routines run only after a fully successful write and after the user has
            ' dismissed the "shipped" message, each one gated by its own checkbox.
            If Me.chkSokudenKasiwatasi.Checked Then
                Sokuden_Kasi_NoWait()
            End If
            If Me.chkSokudenNouhin.Checked Then
                Sokuden_Nhn_NoWait2()
            End If


        Catch ex As Exception
            ' GetFrame(0) of a new stack trace is this method's own frame, so the error text ends
            ' with this class's type name and the method name.
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            m_JikkouResult.ErrMsg = ex.Message & ControlChars.NewLine & ControlChars.NewLine & _
                        st.GetMethod.ReflectedType.ToString & ControlChars.NewLine & _
                        st.GetMethod.Name
        Finally

            'CLOSE処理
            Try
                ' The close is repeated here because earlier Exit Sub and exception paths skip the
                ' close in the Try block. A failure while closing is swallowed so it cannot
                ' replace the real result.
                If Not m_frmSyori Is Nothing Then
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try

            ' Apart from a failure inside SubAfterJikkouBtn itself, this runs after every exit
            ' from the Try: cancel, validation failure, DB error, exception or success.
            If Not blnCancel Then
                SubAfterJikkouBtn()
            End If

        End Try

    End Sub

#End Region

#Region "初期表示関連＆スプレッドへの書き込み＆スプレッドから"


    ''' <summary>
    ''' DataSet→スプレッドへの書き込み
    ''' </summary>
    ''' <param name="PI_TblJyuZan">　データソース（ByRef:DataTable）</param>
    ''' <param name="PO_ErrMsg">　エラーメッセージ（ByRef:String）</param>
    ''' <returns>0:正常</returns>
    ''' <remarks></remarks>
    Private Function SetSpdFromDs(ByRef PI_TblJyuZan As DataTable, ByRef PO_ErrMsg As String) As Integer

        ' Setting the return value first means an exception path falls out of the Catch returning
        ' RTN_NG, with the message in PO_ErrMsg.
        SetSpdFromDs = RTN_NG

        Try

            PO_ErrMsg = ""

            ' m_frmSyori must already exist. The progress range runs from 0 to the last table row
            ' index, and each table row advances it by one whether or not it produces a spread
            ' row.
            m_frmSyori.ShowProgress(1, 0, PI_TblJyuZan.Rows.Count - 1)

            'スプレッド表示
            spd1_Main.RowCount = 0

            ' ix is the current spread row and grows independently of i. Example: table rows
            ' (JDATA_NO 5, flag 0), (5, flag 1), (5, flag 0), (7, flag 0) give header 0, body 1,
            ' nothing, body 2, header 3, body 4.
            Dim ix As Integer = -1

            For i As Integer = 0 To PI_TblJyuZan.Rows.Count - 1

                Dim dataRow As DataRow = PI_TblJyuZan.Rows(i)

                '----------------------------------------------
                'ヘッダー部表示
                '----------------------------------------------
                If i = 0 OrElse
                            CInt(dataRow("JDATA_NO")) <> CInt(PI_TblJyuZan.Rows(i - 1)("JDATA_NO")) Then

                    ix += 1

                    SpdAddRow_Hd(ix)

                    SetCellValue_Integer(spd1_Main, ix, colJdataNo.ColIndex, CInt(dataRow("JDATA_NO")), False)
                    ' Each slip header starts ticked, and that tick is what SubMainProc later
                    ' reads to choose the slips to ship.
                    SetCellValue_Boolean(spd1_Main, ix, colChk.ColIndex, True, False)
                    SetCellValue_String(spd1_Main, ix, colJyuNo.ColIndex, CStr(dataRow("JYU_NO")), False)
                    SetCellValue_String(spd1_Main, ix, colTokskRm.ColIndex, CStr(dataRow("M32_TOKSK_RM")), False)

                    SetCellValue_String(spd1_Main, ix, colGenbaNm.ColIndex, CStr(dataRow("GENBA_NM1")) & CStr(dataRow("GENBA_NM2")), False)
                    SetCellValue_String(spd1_Main, ix, colHaiYmd.ColIndex, Com06_DayFmt(CStr(dataRow("START_YMD"))), False)

                End If

                '----------------------------------------------
                'ボディー部表示
                '----------------------------------------------
                If CInt(dataRow("GYO_SYU_FL")) = 0 Then

                    ix += 1

                    SpdAddRow_Bd(ix)

                    SetCellValue_Integer(spd1_Main, ix, colJdataNo.ColIndex, CInt(dataRow("JDATA_NO")), False)
                    SetCellValue_Integer(spd1_Main, ix, colJmeiSeq.ColIndex, CInt(dataRow("JMEI_SEQ")), False)
                    SetCellValue_String(spd1_Main, ix, colHinCd.ColIndex, CStr(dataRow("HIN_CD")), False)
                    SetCellValue_String(spd1_Main, ix, colHinNm1.ColIndex, CStr(dataRow("HIN_NM1")), False)
                    SetCellValue_String(spd1_Main, ix, colKikaku.ColIndex, CStr(dataRow("KIKAKU")), False)
                    SetCellValue_String(spd1_Main, ix, colSoukoRm.ColIndex, CStr(dataRow("M50_SOUKO_RM")), False)
                    SetCellValue_String(spd1_Main, ix, colHinSyuRm.ColIndex, CStr(dataRow("M62_HIN_SYU_RM")), False)
                    ' The quantity shown is what is still to be shipped. Example: SUR 10 with
                    ' SyukkaSur 4 shows 6.
                    SetCellValue_Decimal(spd1_Main, ix, colSur.ColIndex, CDec(dataRow("SUR")) - CDec(dataRow("SyukkaSur")), False)

                    '税込みの場合は、税率別の単価も画面にセット
                    SetCellValue_Decimal(spd1_Main, ix, colTanka.ColIndex, CDec(dataRow("TANKA")), False)

                    ' When the category value is 101 or more, the companion rows for the same
                    ' JDATA_NO and JMEI_SEQ with flags 1 and 2 supply the prices for the Komi8 and
                    ' Komi10 columns. If a companion row is missing, its cell is left unset.
                    If CInt(dataRow("M62_HIN_SYU_BNR")) >= 101 Then
                        Dim rowKomi8 As DataRow() = PI_TblJyuZan.Select("JDATA_NO = " & CStr(CInt(dataRow("JDATA_NO"))) & "AND JMEI_SEQ = " & CStr(CInt(dataRow("JMEI_SEQ"))) & " AND GYO_SYU_FL = " & CStr(1))
                        If rowKomi8.Length > 0 Then
                            SetCellValue_Decimal(spd1_Main, ix, colTankaKomi8.ColIndex, CDec(rowKomi8(0)("TANKA")), False)
                        End If

                        Dim rowKomi10 As DataRow() = PI_TblJyuZan.Select("JDATA_NO = " & CStr(CInt(dataRow("JDATA_NO"))) & "AND JMEI_SEQ = " & CStr(CInt(dataRow("JMEI_SEQ"))) & " AND GYO_SYU_FL = " & CStr(2))
                        If rowKomi10.Length > 0 Then
                            SetCellValue_Decimal(spd1_Main, ix, colTankaKomi10.ColIndex, CDec(rowKomi10(0)("TANKA")), False)
                        End If
                    End If

                    SetCellValue_String(spd1_Main, ix, colBiko.ColIndex, CStr(dataRow("BIKOU")), False)

                    SetCellValue_String(spd1_Main, ix, colSirsk.ColIndex, CStr(dataRow("M42_SIRSK_RM")), False)
                End If

                m_frmSyori.CountUp(1)
                ' DoEvents lets the progress form handle a click on its cancel button during the
                ' loop. On cancel the function returns -100, and spread rows already written stay
                ' in place.
                Application.DoEvents()
                If m_frmSyori.CancelClicked Then
                    '処理が中止された場合
                    Return -100

                End If

            Next

            Return RTN_OK

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.NewLine & ControlChars.NewLine & _
                        st.GetMethod.ReflectedType.ToString & ControlChars.NewLine & _
                        st.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 出荷指定前のエラーチェック
    ''' </summary>
    ''' <param name="PI_SyukkaDt">  DataTable（ByRef:DataTable）</param>
    ''' <param name="PO_ErrMsg">      エラーメッセージ（ByRef:String）</param>
    ''' <returns>0:正常</returns>
    ''' <remarks></remarks>
    Private Function ErrCheck_2(ByRef PI_SyukkaDt As DataTable,
                              ByRef PO_ErrMsg As String) As Integer

        'm_SeiqSimChkの締日チェック処理を組み込み

        ErrCheck_2 = RTN_NG

        Try
            Dim item As String
            Dim intRtn As Integer


            PO_ErrMsg = ""

            ' The closing-date collector is cleared per call; the per-slip AddToSeiqSimChkLst
            ' calls fill it and its counts are read after the loop. FK01_GetUnyoInfoComm loads the
            ' operating settings used below, such as the input date bounds.
            m_SeiqSimChk.Initialize()
            FK01_GetUnyoInfoComm(PO_ErrMsg)

            ' Each row is checked in order, and the first failing check returns RTN_NG with
            ' PO_ErrMsg naming the order number.
            For i As Integer = 0 To PI_SyukkaDt.Rows.Count - 1

                Dim dataRow As DataRow = PI_SyukkaDt.Rows(i)

                '-----------------------------------
                '請求先/得意先/納品先 LockChk
                '-----------------------------------

                '請求先 使用区分が利用停止の場合はエラー
                If CInt(dataRow.Item("M32S_SIYO_KBN")) <> genmSiyouKbn.tenmInUse Then
                    PO_ErrMsg = "受注No：" & CStr(dataRow.Item("JYU_NO")) & vbNewLine & _
                     "請求先の使用区分が「使用しない」または「売上停止」のため、出荷できません" & vbNewLine & vbNewLine & _
                     "  請求先：" & CStr(dataRow.Item("M32S_TOKSK_RM")).Trim & "(" & CStr(dataRow.Item("M32_SEQSK_CD")).Trim & ") "
                    Exit Function
                End If
                '得意先 使用区分が利用停止の場合はエラー
                If CInt(dataRow.Item("M32_SIYO_KBN")) <> genmSiyouKbn.tenmInUse Then
                    PO_ErrMsg = "受注No：" & CStr(dataRow.Item("JYU_NO")) & vbNewLine & _
                     "使用区分が「使用しない」または「売上停止」のため、出荷できません" & vbNewLine & vbNewLine & _
                     "  得意先：" & CStr(dataRow.Item("M32_TOKSK_RM")).Trim & "(" & CStr(dataRow.Item("TOKSK_CD")).Trim & ") "
                    Exit Function
                End If
                '納品先 使用区分が利用停止の場合はエラー
                If CInt(dataRow.Item("M33_SIYO_KBN")) <> genmSiyouKbn.tenmInUse Then
                    PO_ErrMsg = "受注No：" & CStr(dataRow.Item("JYU_NO")) & vbNewLine & _
                     "使用区分が「使用しない」または「売上停止」のため、出荷できません" & vbNewLine & vbNewLine & _
                     "  得意先：" & CStr(dataRow.Item("M32_TOKSK_RM")).Trim & "(" & CStr(dataRow.Item("TOKSK_CD")).Trim & ") " & vbNewLine & _
                     "  現場：" & CStr(dataRow.Item("GENBA_NM1")).Trim & " " & CStr(dataRow.Item("GENBA_NM2")).Trim & "(" & CStr(dataRow.Item("GENBA_CD")).Trim & ") "
                    Exit Function
                End If

                '-----------------------------------
                '出荷指定における締日算出処理/整合性チェック処理
                '-----------------------------------
                '締日算出
                Dim strCalcSimeYmd As String = ""               '計算後の締日(年月日)
                Dim enm_SimeType As FKDef.genmSimeType = dataRow.Item("SIME_TYPE")       '締日の算出方法(FKDef.genmSimeType属性)
                ' Index 1 carries the billing closing day left-padded to two characters, for
                ' example "5" becomes "05"; the other slots are empty. The second array carries
                ' the mid-month and month-end settings.
                Dim arySime_Jyu As String() = {"", CStr(dataRow.Item("M32S_SIME_YMD1")).PadLeft(2, "0"c), "", ""}      '受注の締日[0]/[1]
                Dim arySime_Dms As String() = {"", dataRow.Item("M32S_CHUKET_MD"), dataRow.Item("M32S_HONKET_MD")}      '伝区の中旬区分[0]/[1]/月末区分[2]

                intRtn = FK01_CalcSimeYmd(CStr(dataRow.Item("START_YMD")), enm_SimeType, arySime_Jyu, arySime_Dms, strCalcSimeYmd)
                If intRtn < 0 Then
                    PO_ErrMsg = "締日の算出に失敗しました"
                    Exit Function
                End If
                ' The computed closing date is written back into the caller's table on every row,
                ' including rows whose slip checks are skipped below.
                dataRow("CALC_SIME_YMD") = strCalcSimeYmd           'DataTable格納

                '同一伝票データが連続する場合、2行目以降はチェックをスキップする
                If i = 0 OrElse
                            CInt(dataRow("JDATA_NO")) <> CInt(PI_SyukkaDt.Rows(i - 1)("JDATA_NO")) Then

                    '配達日が入力可能期間外の時はエラーメッセージ設定して終了
                    If Trim(FK01.gunyINP_MIN_YMD) <> "" Then
                        ' These are plain string comparisons, so they order dates correctly only
                        ' when both values use the same fixed-width year-month-day digits. A blank
                        ' bound skips its check.
                        If FK01.gunyINP_MIN_YMD > CStr(dataRow.Item("START_YMD")) Then
                            PO_ErrMsg = "受注No=" & CStr(dataRow.Item("JYU_NO")) & _
                                    "は配達日が、入力可能年月日自(" & Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以前の日付のため、出荷することはできません。"
                            Exit Function
                        End If
                    End If
                    If Trim(FK01.gunyINP_MAX_YMD) <> "" Then
                        If CStr(dataRow.Item("START_YMD")) > FK01.gunyINP_MAX_YMD Then
                            PO_ErrMsg = "受注No=" & CStr(dataRow.Item("JYU_NO")) & _
                                    "は配達日が、入力可能年月日至(" & Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のため、出荷することはできません。"
                            Exit Function
                        End If
                    End If

                    'm_SeiqSimChk構造体に追加
                    intRtn = AddToSeiqSimChkLst(dataRow, PO_ErrMsg)
                    If intRtn <> RTN_OK Then
                        Exit Function
                    End If

                End If

                '----------------------------------
                '規格チェック　レンタル時の単品管理商品は規格必須
                '----------------------------------
                item = Trim(CStr(dataRow.Item("DENKU_CD")))
                ' For the codes the comments mark as rental, a single-item-managed product with a
                ' blank specification is refused.
                Select Case item
                    'レンタル場合
                    Case "410", "420"
                        '単品管理の場合は、規格入力必須
                        If CInt(dataRow("M52_TANPIN_FL")) = genmTanpinKanri.tehai AndAlso CType(dataRow("KIKAKU"), String).Trim = "" Then
                            PO_ErrMsg = "受注No = " & CType(dataRow("JYU_NO"), String).Trim & " の " & CType(dataRow("HIN_NM1"), String).Trim & " [商品ｺｰﾄﾞ：" & CType(dataRow("HIN_CD"), String).Trim & " ] は" & gstrKIKAKU_TITLE & "が指定されていないため出荷できません"
                            Exit Function
                        End If

                    Case Else

                End Select

                '----------------------------------
                '在庫チェック　※単品管理外の時はチェックしない
                '----------------------------------
                If gunyCHECK_ZAIKO = FKDef.genmCheck3Type.Off OrElse Trim(CStr(dataRow.Item("SOUKO_CD"))) = "" Then
                    GoTo NEXT_ROW
                End If

                item = Trim(CStr(dataRow.Item("DENKU_CD")))

                Select Case item
                    'レンタル場合
                    Case "410", "420"

                        ' ZaikoCheck receives the full ordered quantity SUR and the delivery date,
                        ' and puts any explanation into PO_ErrMsg.
                        intRtn = ZaikoCheck(CType(dataRow.Item("SOUKO_CD"), String).Trim, CType(dataRow.Item("HIN_CD"), String).Trim, CType(dataRow.Item("KIKAKU"), String).Trim, CDec(dataRow.Item("SUR")), CType(dataRow.Item("HAIT_YMD"), String).Trim, PO_ErrMsg)
                        Select Case intRtn
                            Case 0
                                GoTo NEXT_ROW
                            ' Codes 100, 200 and 300 in Warning mode ask the user. Yes moves on to
                            ' the next row; No, Error mode, or any other nonzero code reaches Exit
                            ' Function below and returns RTN_NG.
                            Case 100, 200, 300 '在庫が取れない・足りない
                                If gunyCHECK_ZAIKO = FKDef.genmCheck3Type.Warning Then
                                    '警告メッセージ(登録は可）
                                    intRtn = MessageBox.Show("倉庫：" & CStr(dataRow.Item("M50_SOUKO_RM")) & vbNewLine & _
                                                             "商品：" & CStr(dataRow.Item("HIN_CD")) & " " & CStr(dataRow.Item("HIN_NM1")) & " " & CStr(dataRow.Item("KIKAKU")) & vbNewLine & _
                                                             PO_ErrMsg & vbNewLine & vbNewLine & _
                                                             "このまま続行してもよろしいですか？", C_GAMEN_NAME,
                                                             MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                                                             MessageBoxDefaultButton.Button2)
                                    Me.Enabled = False
                                    ' The message is cleared once the user has seen it, so a
                                    ' declined warning returns RTN_NG with an empty message.
                                    PO_ErrMsg = ""
                                    If intRtn = DialogResult.Yes Then
                                        GoTo NEXT_ROW
                                    End If
                                End If
                        End Select

                        ' Every path that gets here returns the preset RTN_NG.
                        Exit Function

                    '販売の場合
                    Case Else

                End Select
NEXT_ROW:
            Next

            '-----------------------------------
            '締日チェックメッセージ表示
            '-----------------------------------
            If m_SeiqSimChk.ErrCnt > 0 Then
                '請求先エラー発生時は即エラーメッセージ表示
                With m_SeiqSimChk
                    ' Errors take priority over warnings. One warning box is shown for each
                    ' billing address with errors, listing the non-blank messages of each of its
                    ' closing dates.
                    For ii As Integer = 0 To .SeqskLst.Count - 1
                        With .SeqskLst(ii)
                            If .ErrCnt > 0 Then
                                '請求先エラーが存在する時の請求先単位のエラーメッセージを取得

                                PO_ErrMsg = "【請求先 : " & .SEQSK_CD & " " & .SEQSK_RM & "】" & vbNewLine
                                '締日単位に発生したエラーメッセージをまとめてPO_ErrMsgに渡す
                                For jj As Integer = 0 To .SimeYmdLst.Count - 1
                                    With .SimeYmdLst(jj)
                                        If .ErrMsg.Trim <> "" Then
                                            PO_ErrMsg &= .ErrMsg & vbNewLine
                                        End If
                                    End With
                                Next
                                '次の請求先へループする前に一旦エラーメッセージを表示
                                MessageBox.Show(PO_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            End If
                        End With
                    Next
                    ' The shown messages are cleared before returning RTN_NG, so the caller
                    ' receives an empty message for this case.
                    PO_ErrMsg = ""
                End With
                Exit Function
            ElseIf m_SeiqSimChk.WrnCnt > 0 Then
                'エラーは発生していないが警告発生時は警告メッセージ表示
                Dim sWarningMsg As String = ""                      '警告用メッセージ

                With m_SeiqSimChk
                    ' With no errors but some warnings, each billing address with warnings gets a
                    ' Yes/No box. The first answer other than Yes returns RTN_CANCEL and skips the
                    ' remaining addresses.
                    For ii As Integer = 0 To .SeqskLst.Count - 1
                        With .SeqskLst(ii)
                            If .WrnCnt > 0 Then
                                '請求先警告が存在する時の請求先単位の警告メッセージを取得

                                sWarningMsg = "【請求先 : " & .SEQSK_CD & " " & .SEQSK_RM & "】" & vbNewLine
                                '締日単位に発生した警告メッセージをまとめてsWarningMsgに渡す
                                For jj As Integer = 0 To .SimeYmdLst.Count - 1
                                    With .SimeYmdLst(jj)
                                        If .WrnMsg.Trim <> "" Then
                                            sWarningMsg &= .WrnMsg & vbNewLine
                                        End If
                                    End With
                                Next
                                '次の請求先へループする前に一旦警告メッセージを表示
                                If MessageBox.Show(sWarningMsg & vbNewLine & _
                                                "処理を続行しますか？", C_GAMEN_NAME,
                                                MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                                                MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
                                    '一回の警告で指定中止
                                    Return RTN_CANCEL
                                End If
                            End If
                        End With
                    Next
                End With
            End If

            ' RTN_OK is reached only when every row passed and every warning shown was accepted.
            Return RTN_OK

        Catch ex As Exception
            ' Frame 0 names ErrCheck_2 itself. The exception text and location go back through
            ' PO_ErrMsg, with the preset RTN_NG as the return value.
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.NewLine & ControlChars.NewLine & _
                        st.GetMethod.ReflectedType.ToString & ControlChars.NewLine & _
                        st.GetMethod.Name
        End Try

    End Function

#End Region

End Class
