''' <summary>
''' Imports a tab- or comma-separated text file of per-site product unit prices into the site price
''' master, and fills a ListView with the price columns a user can choose for import.
''' Import_GenbaTnk checks update rights and reads the whole file. It then loads the customer, site
''' and product lists through GetMasterList_NeedAlways. Inside one transaction it passes each data
''' line to CheckDataLine, which validates the fields and locks and fetches any existing row, and
''' then to Kousin, which inserts or updates that row. The field order of each line follows the
''' column IDs in m_arrID, which are ImportColumn values. CheckDataLine hands its result to Kousin
''' through the shared m_existMyRec flag, so the two must run in that order for each line.
''' </summary>
Module MDL_F01_GenbaTnk

    '---------------------------------------------------------------------------------------
    ' インポート用ID (項目の順番)
    '---------------------------------------------------------------------------------------
    Private Enum ImportColumn

        ''' <summary>
        ''' These values are the IDs held in m_arrID, TOKSK_CD = 0 through URI_TNK_NUKI_HOSYO = 8.
        ''' Reordering the members changes what each ID means.
        ''' </summary>
        TOKSK_CD                            '得意先コード

        GENBA_CD                            '現場コード

        HIN_CD                              '商品コード

        ''' <summary>
        ''' URI_TNK_NUKI (value 3) opens the block of price IDs that CheckDataLine and
        ''' SetListGenbaTnkItem test with "URI_TNK_NUKI To URI_TNK_NUKI_HOSYO". A new price member
        ''' must stay inside that block, and a non-price member must go outside it.
        ''' </summary>
        URI_TNK_NUKI                        '販売単価(税抜)

        URI_TNK_NUKI_RENT                   '一括単価(税抜)

        URI_TNK_NUKI_HI                     '日単価(税抜)

        URI_TNK_NUKI_TUKI                   '月単価(税抜)

        URI_TNK_NUKI_KIHON                  '基本料単価(税抜)

        URI_TNK_NUKI_HOSYO                  '補償料単価(税抜)

        ''' <summary>
        ''' ListEnd equals the number of real columns (9) and is the loop bound in
        ''' SetListGenbaTnkItem, so new columns must be declared before it.
        ''' </summary>
        ListEnd

    End Enum

    '---------------------------------------------------------------------------------------
    ' 変数宣言
    '---------------------------------------------------------------------------------------
    Private Const C_PG_ID As String = "M65"                         'プログラムID

    Private m_zeiritA2 As Integer                                   '消費税率

    ''' <summary>
    ''' Created afresh by GetMasterList_NeedAlways on each import, and then used per line to lock
    ''' and fetch the existing row and to insert or update it.
    ''' </summary>
    Private m_clsGenbaTnk As CLS_M65_GenbaTnk = Nothing             '現場別商品単価クラス
    ''' <summary>
    ''' Set in CheckDataLine from the lock result of the current line and read by Kousin to choose
    ''' between insert and update; it also decides whether TRK_YMD is stamped.
    ''' </summary>
    Private m_existMyRec As Boolean                                 '自身のレコード取得

    Private m_clsToksk As CLS_M32_Toksk = Nothing                   '得意先クラス
    Private m_clsGenba As CLS_M33_Genba = Nothing                   '現場クラス
    Private m_clsHin As CLS_M52_Hin = Nothing                      '商品クラス

    ''' <summary>
    ''' These three lists are filled once per import before any line is checked, and each code in
    ''' the file is matched against them by a linear search.
    ''' </summary>
    Private m_lstToksk As New List(Of CLS_M32_Toksk.gtypToksk)      '得意先ﾘｽﾄ
    Private m_lstGenba As New List(Of CLS_M33_Genba.gtypGenba)      '現場ﾘｽﾄ
    Private m_lstHin As New List(Of CLS_M52_Hin.gtypHin)     '商品ﾘｽﾄ

    ''' <summary>
    ''' Recomputed at the start of each import from the column IDs in m_arrID.
    ''' </summary>
    Private m_existIdNuki As Boolean


    ''' <summary>
    ''' 現場別商品単価データインポート
    ''' </summary>
    ''' <param name="PI_FilePath">インポートファイルパス</param>
    ''' <param name="PI_IdLineNo">IDの行番号</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0=正常 , 0以外=異常</returns>
    ''' <remarks></remarks>
    Public Function Import_GenbaTnk(PI_FilePath As String _
                                , PI_IdLineNo As Integer _
                                , ByRef PO_ErrMsg As String) As Integer

        Dim iRtn As Integer
        ' Starts at -255 so that every Exit Try or exception path returns failure; it becomes 0
        ' only after a successful commit.
        Dim iFuncRtn As Integer = -255
        ' True only between a successful BeginTrans and a successful Commit, so that Finally rolls
        ' back only a transaction that is really open.
        Dim blnTranOpen As Boolean = False

        Try

            PO_ErrMsg = ""

            '---------------------------------------------------------------------------
            ' 登録,更新,削除 件数クリア
            '---------------------------------------------------------------------------
            m_insCnt = 0                                                'insert件数
            m_updCnt = 0                                                'update件数

            '---------------------------------------------------------------------------
            ' 更新権限のチェック
            '---------------------------------------------------------------------------
            If FK01_GetKengen(C_PG_ID, gstrInpMan, iRtn, PO_ErrMsg) < 0 Then Exit Try   '例外発生

            ' A non-negative return from FK01_GetKengen only means the lookup ran; the permission
            ' level it left in iRtn is still checked here.
            If Not FK01_Kengen_CanExecute(iRtn) Then
                PO_ErrMsg = "現場別商品単価登録の更新権限がありません"
                Exit Try
            End If

            '---------------------------------------------------------------------------
            ' 入力チェック
            '---------------------------------------------------------------------------
            If PI_FilePath = "" Then
                PO_ErrMsg = "現場別商品単価マスタインポートのファイルパスが指定されていません"
                Exit Try
            End If

            '---------------------------------------------------------------------------
            ' 処理件数設定 
            '---------------------------------------------------------------------------
            m_frmSyori.SetBarValue(1, 0, 0)                             'ファイル読込

            '---------------------------------------------------------------------------
            ' 指定されたファイルより全データ読込
            '---------------------------------------------------------------------------
            Dim arrAll() As String

            ' The whole file is read into memory in one pass, as Shift_JIS (code page 932) when
            ' that setting is chosen and as UTF-8 (code page 65001) otherwise. Each array element
            ' is one physical line.
            If m_txtCharactorCode = enmTextCharactorCode.Sjis Then

                arrAll = System.IO.File.ReadAllLines(PI_FilePath, System.Text.Encoding.GetEncoding(932))

            Else

                arrAll = System.IO.File.ReadAllLines(PI_FilePath, System.Text.Encoding.GetEncoding(65001))

            End If


            ' CountUp followed by DoEvents lets the progress form repaint and process a click on
            ' its cancel button before CancelClicked is read. The same pattern follows every step
            ' of the import.
            m_frmSyori.CountUp(0)
            Application.DoEvents()

            '中止指示の有無をチェック
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            '---------------------------------------------------------------------------
            ' 必ず必要なマスタ情報取得
            '---------------------------------------------------------------------------
            If GetMasterList_NeedAlways(PO_ErrMsg) <> 0 Then
                ' The masters must be in memory before any line is checked, because CheckDataLine
                ' searches these lists and uses m_clsGenbaTnk for locking and fetching.
                Exit Try
            End If

            ' Reset for each import so that the column choice of an earlier run does not carry
            ' over.
            m_existIdNuki = False
            For ii As Integer = 0 To m_arrID.Count - 1
                ' The flag records whether the tax-exclusive sales price column was selected.
                If m_arrID(ii) = ImportColumn.URI_TNK_NUKI Then
                    m_existIdNuki = True
                End If
            Next

            '---------------------------------------------------------------------------
            ' データチェック
            '---------------------------------------------------------------------------
            m_frmSyori.SetBarValue(arrAll.Length, 0, 0)                 '商品マスタデータ登録

            ' The transaction begins only after the file is read and the masters are loaded, so a
            ' cancel or failure before this point needs no rollback. Because every row shares this
            ' transaction, one bad row undoes all rows written before it.
            If gcnnMain.BeginTrans() <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If

            blnTranOpen = True

            ' PI_IdLineNo is used as a zero-based starting index, so that many leading lines are
            ' skipped. For example, with PI_IdLineNo = 1 processing starts at arrAll(1), the
            ' second physical line, and an error there is reported as "2行目". A blank line in this
            ' range fails the field-count check whenever more than one column is selected.
            For ii As Integer = PI_IdLineNo To arrAll.Length - 1

                ' A fresh structure is made for each line so that no values from the previous row
                ' can leak into this one.
                Dim udtGenbaTnk As New CLS_M65_GenbaTnk.gtypGenbaTnk

                'チェック処理
                If CheckDataLine(arrAll(ii), udtGenbaTnk, PO_ErrMsg) <> 0 Then
                    ' The message gets the 1-based physical line number so the user can find the
                    ' row in the file; the detail comes from CheckDataLine.
                    PO_ErrMsg = CStr(ii + 1) & "行目" & vbNewLine & PO_ErrMsg
                    Exit Try
                End If

                '更新処理
                If Kousin(udtGenbaTnk, PO_ErrMsg) <> 0 Then
                    PO_ErrMsg = CStr(ii + 1) & "行目" & vbNewLine & PO_ErrMsg
                    Exit Try
                End If

                m_frmSyori.CountUp(3) '更新件数を含めてカウントアップ
                Application.DoEvents()

                '中止指示の有無をチェック
                If m_frmSyori.CancelClicked = True Then
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Try
                End If

            Next

            ' If the commit fails, blnTranOpen stays True and iFuncRtn stays -255, so Finally
            ' rolls the transaction back.
            If gcnnMain.Commit() <> 0 Then
                PO_ErrMsg = "コミットに失敗しました。"
                Exit Try
            End If
            blnTranOpen = False

            iFuncRtn = 0

        Catch ex As Exception

            ' The StackTrace is built inside the Catch block, so frame 0 is this method. The
            ' message therefore names this module and method, not the frame where the exception
            ' was thrown.
            Dim objStackTrace As New StackTrace()
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & objStackFrame.GetMethod().ReflectedType.ToString & vbNewLine _
                        & objStackFrame.GetMethod().Name

        Finally

            ' Every failure path with an open transaction is rolled back here, including a cancel,
            ' a validation error, a write error and an exception.
            If iFuncRtn <> 0 And blnTranOpen = True Then
                gcnnMain.RollBack()
                blnTranOpen = False
            End If

        End Try

        Return iFuncRtn

    End Function


    ''' <summary>
    ''' 必ず必要なマスタ情報取得
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0=正常 , 0以外=異常</returns>
    ''' <remarks></remarks>
    Private Function GetMasterList_NeedAlways(ByRef PO_ErrMsg As String) As Integer

        Dim iFuncRtn As Integer = -255

        Try

            PO_ErrMsg = ""

            '---------------------------------------------------------------------------
            ' 処理件数設定 
            '---------------------------------------------------------------------------
            m_frmSyori.SetBarValue(4, 0, 0)                             '必ず必要なマスタ情報取得

            '---------------------------------------------------------------------------
            ' 現場商品単価クラス
            '---------------------------------------------------------------------------
            m_clsGenbaTnk = New CLS_M65_GenbaTnk(gcnnMain)

            ' The progress bar was sized to 4 steps, and one CountUp(1) follows each of the four
            ' objects or lists set up here.
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            '中止指示の有無をチェック
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            '---------------------------------------------------------------------------
            ' 得意先クラス
            '---------------------------------------------------------------------------
            m_clsToksk = New CLS_M32_Toksk(gcnnMain)

            '得意先マスタ取得
            If m_clsToksk.GetToksk(m_lstToksk, PO_ErrMsg) < 0 Then
                ' A negative return from GetToksk ends the method with -255, and the error text
                ' that GetToksk left in PO_ErrMsg is passed back to the caller. The site and
                ' product loads below follow the same rule.
                Exit Try
            End If

            m_frmSyori.CountUp(1)
            Application.DoEvents()
            '中止指示の有無をチェック
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            '---------------------------------------------------------------------------
            ' 現場クラス
            '---------------------------------------------------------------------------
            m_clsGenba = New CLS_M33_Genba(gcnnMain)

            '現場マスタ取得
            If m_clsGenba.GetGenba(m_lstGenba, PO_ErrMsg) < 0 Then
                Exit Try
            End If

            m_frmSyori.CountUp(1)
            Application.DoEvents()
            '中止指示の有無をチェック
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            '---------------------------------------------------------------------------
            ' 商品クラス
            '---------------------------------------------------------------------------
            m_clsHin = New CLS_M52_Hin(gcnnMain)

            '商品マスタ取得
            If m_clsHin.GetHin(m_lstHin, PO_ErrMsg) < 0 Then
                Exit Try
            End If

            m_frmSyori.CountUp(1)
            Application.DoEvents()
            '中止指示の有無をチェック
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            ' Reached only when all four loads finished without a cancel.
            iFuncRtn = 0

        Catch ex As Exception

            Dim objStackTrace As New StackTrace()
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & objStackFrame.GetMethod().ReflectedType.ToString & vbNewLine _
                        & objStackFrame.GetMethod().Name

        End Try

        Return iFuncRtn

    End Function


    ''' <summary>
    ''' 入力チェック処理
    ''' </summary>
    ''' <param name="PI_Line">行データ</param>
    ''' <param name="PO_Struct">出力構造体</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0=正常 , 0以外=異常</returns>
    ''' <remarks></remarks>
    Private Function CheckDataLine(PI_Line As String _
                                   , ByRef PO_Struct As CLS_M65_GenbaTnk.gtypGenbaTnk _
                                   , ByRef PO_ErrMsg As String) As Integer

        Dim iFuncRtn As Integer = -255
        Dim iRtn As Integer
        Dim sjisEnc As System.Text.Encoding
        sjisEnc = System.Text.Encoding.GetEncoding("Shift_JIS")

        Try

            PO_ErrMsg = ""

            ' Fields for columns that are not in m_arrID keep the values Initialize gives them,
            ' unless an existing record is fetched further down.
            PO_Struct.Initialize()

            '---------------------------------------------------------------------------
            ' データ分割
            '---------------------------------------------------------------------------
            Dim arrData() As String = Nothing

            ' The split is a plain character split with no quote handling, so each delimiter in
            ' the line starts a new field.
            If m_txtSeparator = enmTextSeparator.Tab Then
                arrData = PI_Line.Split(vbTab)                          'タブ区切り
            Else
                arrData = PI_Line.Split(",")                            'カンマ区切り
            End If

            ' Field i of the line is read by position against m_arrID(i). Fewer fields than
            ' selected IDs is an error; extra trailing fields are ignored. For example, with 4
            ' selected IDs the line "A,B,C" is rejected.
            If arrData.Length < m_arrID.Count Then
                PO_ErrMsg = "ファイルの項目数が足りません"
                Exit Try
            End If

            '---------------------------------------------------------------------------
            ' データのフラグ初期化
            '---------------------------------------------------------------------------
            Dim strName As String
            Dim blnExist As Boolean

            For ii As Integer = 0 To m_arrID.Count - 1

                ' Quotes are stripped only after trimming, so the field  "X"  with spaces around
                ' it becomes X. Only one quote is removed from each side, and doubled quotes
                ' inside the value are left as they are.
                arrData(ii) = arrData(ii).Trim()

                '項目名のトリム
                Dim strTrimData As String
                strTrimData = arrData(ii).Trim

                '両側に「"」が付与されていたらそれを取り除く
                If strTrimData <> "" Then

                    If strTrimData.Substring(0, 1) = """" Then

                        strTrimData = strTrimData.Substring(1)

                    End If

                    If strTrimData.Substring(strTrimData.Length - 1, 1) = """" Then

                        strTrimData = strTrimData.Substring(0, strTrimData.Length - 1)

                    End If

                End If

                '------------------------------------------------------------------------
                'データ内容チェック
                '------------------------------------------------------------------------
                Select Case m_arrID.Item(ii)

                    Case ImportColumn.TOKSK_CD                          '得意先コード

                        strName = "得意先コード " & " (" & CStr(ii + 1) & "列目)  "

                        If strTrimData = "" Then
                            PO_ErrMsg = strName & "が指定されていません"
                            Exit Try
                        End If

                        '得意先リストの中に同じ得意先コードが存在するチェック
                        blnExist = False
                        ' Codes must match exactly (case-sensitive) after both sides are trimmed;
                        ' the first match ends the search.
                        For intIndex As Integer = 0 To m_lstToksk.Count - 1
                            If m_lstToksk.Item(intIndex).CD.Trim = strTrimData Then
                                blnExist = True
                                Exit For
                            End If
                        Next

                        If blnExist = False Then
                            PO_ErrMsg = strName & "に未登録のコードが指定されています     値 = " & strTrimData
                            Exit Try
                        End If

                        PO_Struct.TOKSK_CD = strTrimData

                    Case ImportColumn.GENBA_CD                          '現場コード

                        strName = "現場コード " & " (" & CStr(ii + 1) & "列目)  "

                        If strTrimData = "" Then
                            PO_ErrMsg = strName & "が指定されていません"
                            Exit Try
                        End If

                        '現場リストの中に同じ現場コードが存在するチェック
                        blnExist = False
                        ' A site matches only when both its customer code and its site code agree.
                        ' This reads PO_Struct.TOKSK_CD, so the customer column must come before
                        ' the site column in m_arrID; otherwise the comparison uses the value left
                        ' by Initialize.
                        For intIndex As Integer = 0 To m_lstGenba.Count - 1
                            If m_lstGenba.Item(intIndex).TOKSK_CD.Trim = PO_Struct.TOKSK_CD.Trim _
                            AndAlso m_lstGenba.Item(intIndex).CD.Trim = strTrimData Then
                                blnExist = True
                                Exit For
                            End If
                        Next

                        If blnExist = False Then
                            PO_ErrMsg = strName & "に未登録のコードが指定されています    値 = " & strTrimData & "、得意先ｺｰﾄﾞ＝" & PO_Struct.TOKSK_CD & ""
                            Exit Try
                        End If

                        PO_Struct.GENBA_CD = strTrimData

                    Case ImportColumn.HIN_CD                            '商品コード

                        strName = "商品コード " & " (" & CStr(ii + 1) & "列目)  "

                        If strTrimData = "" Then
                            PO_ErrMsg = strName & "が指定されていません"
                            Exit Try
                        End If

                        '商品リストの中に同じ商品コードが存在するチェック
                        blnExist = False
                        For intIndex As Integer = 0 To m_lstHin.Count - 1
                            If m_lstHin.Item(intIndex).CD.Trim = strTrimData Then
                                blnExist = True
                                Exit For
                            End If
                        Next

                        If blnExist = False Then
                            PO_ErrMsg = strName & "に未登録のコードが指定されています     値 = " & strTrimData
                            Exit Try
                        End If

                        PO_Struct.HIN_CD = strTrimData

                        ' The flag is reset only when a product column is processed, so a column
                        ' layout without HIN_CD leaves the flag from the previous line for Kousin
                        ' to use.
                        m_existMyRec = False

                        '---------------------------------------------------------------------------
                        ' 自身の情報のロックとレコード取得
                        '---------------------------------------------------------------------------
                        iRtn = m_clsGenbaTnk.FncLockMyRec(PO_Struct, PO_ErrMsg, -1)

                        ' FncLockMyRec looks up the row by the key fields already in PO_Struct, so
                        ' the customer and site columns must precede the product column. A return
                        ' of 0 means the row exists and is now locked; -150 is treated as no row;
                        ' any other value ends the check with the error text from the lock call.
                        If iRtn = 0 Then

                            m_existMyRec = True

                            '該当データが存在する ⇒ 構造体に内容を設定
                            iRtn = m_clsGenbaTnk.GetOneGenbaTnk(PO_Struct.TOKSK_CD _
                                                            , PO_Struct.GENBA_CD _
                                                            , PO_Struct.HIN_CD _
                                                            , PO_Struct _
                                                            , PO_ErrMsg)

                            ' GetOneGenbaTnk overwrites PO_Struct with the stored values. Price
                            ' columns placed after HIN_CD in m_arrID therefore replace the stored
                            ' prices, while price columns placed before it are lost.
                            If iRtn < 0 Then Exit Try

                        ElseIf iRtn = -150 Then
                            ' 排他エラーはデータ未存在と同等の処理とする
                            m_existMyRec = False

                        Else
                            ' 上記以外の異常
                            Exit Try

                        End If

                    ' This range covers IDs 3 to 8 through the numeric order of ImportColumn, so
                    ' all six price columns share the same validation.
                    Case ImportColumn.URI_TNK_NUKI To ImportColumn.URI_TNK_NUKI_HOSYO  '販売単価 (範囲: 3-8)

                        Select Case m_arrID.Item(ii)
                            Case ImportColumn.URI_TNK_NUKI_RENT
                                strName = "一括単価単価(税抜) (" & CStr(ii + 1) & "列目) "

                            Case ImportColumn.URI_TNK_NUKI_HI
                                strName = "日単価(税抜) (" & CStr(ii + 1) & "列目) "

                            Case ImportColumn.URI_TNK_NUKI_TUKI
                                strName = "月単価(税抜) (" & CStr(ii + 1) & "列目) "

                            Case ImportColumn.URI_TNK_NUKI_KIHON
                                strName = "基本料単価(税抜) (" & CStr(ii + 1) & "列目) "

                            Case ImportColumn.URI_TNK_NUKI_HOSYO
                                strName = "補償料単価(税抜) (" & CStr(ii + 1) & "列目) "


                            ' The only ID left in the range is URI_TNK_NUKI, which gets the
                            ' general sales price label.
                            Case Else
                                strName = "販売単価(税抜) (" & CStr(ii + 1) & "列目) "

                        End Select

                        ' IsNumeric runs first so that CDec is not reached with text. An empty
                        ' field fails here, so every selected price column needs a value.
                        If IsNumeric(strTrimData) = False Then
                            PO_ErrMsg = strName & "が数値ではありません     値 = " & strTrimData
                            Exit Try
                        End If

                        ' The range is inclusive: "0" and "999999999" pass, while "-1" and
                        ' "1000000000" fail. A decimal such as "12.5" passes and is stored
                        ' unchanged.
                        If CDec(strTrimData) < 0 _
                        Or CDec(strTrimData) > 999999999D Then
                            PO_ErrMsg = strName & "が範囲外です(指定可能範囲　0～" & 999999999D & ")     値 = " & strTrimData
                            Exit Try
                        End If

                        'M65_GenbaTnk用 
                        Select Case m_arrID.Item(ii)
                            Case ImportColumn.URI_TNK_NUKI_RENT
                                PO_Struct.URI_TNK_NUKI_RENT = CDec(strTrimData)

                            Case ImportColumn.URI_TNK_NUKI_HI
                                PO_Struct.URI_TNK_NUKI_HI = CDec(strTrimData)

                            Case ImportColumn.URI_TNK_NUKI_TUKI
                                PO_Struct.URI_TNK_NUKI_TUKI = CDec(strTrimData)

                            Case ImportColumn.URI_TNK_NUKI_KIHON
                                PO_Struct.URI_TNK_NUKI_KIHON = CDec(strTrimData)

                            Case ImportColumn.URI_TNK_NUKI_HOSYO
                                PO_Struct.URI_TNK_NUKI_HOSYO = CDec(strTrimData)

                            Case Else
                                PO_Struct.URI_TNK_NUKI = CDec(strTrimData)
                        End Select

                    ' Any ID outside 0 to 8 in m_arrID stops the line here.
                    Case Else                                           '存在しない項目
                        PO_ErrMsg = "指定された項目IDが見つかりません"
                        Exit Try

                End Select

            Next

            '更新日、更新日時設定
            If m_existMyRec = True Then
                ' An existing row keeps the TRK_YMD that GetOneGenbaTnk fetched and gets only a
                ' new MNT_YMD and INPMAN. A new row also gets TRK_YMD, from a separate GetSvrTime
                ' call.
                PO_Struct.MNT_YMD = gcnnMain.GetSvrTime(False)
                PO_Struct.INPMAN = gstrInpMan
            Else
                PO_Struct.MNT_YMD = gcnnMain.GetSvrTime(False)
                PO_Struct.TRK_YMD = gcnnMain.GetSvrTime(False)
                PO_Struct.INPMAN = gstrInpMan
            End If

            iFuncRtn = 0

        Catch ex As Exception

            Dim objStackTrace As New StackTrace()
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & objStackFrame.GetMethod().ReflectedType.ToString & vbNewLine _
                        & objStackFrame.GetMethod().Name

        End Try

        Return iFuncRtn

    End Function


    ''' <summary>
    ''' 更新処理
    ''' </summary>
    ''' <param name="PI_Struct">データ構造体</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0=正常 , 0以外=異常</returns>
    ''' <remarks></remarks>
    Private Function Kousin(ByRef PI_Struct As CLS_M65_GenbaTnk.gtypGenbaTnk _
                            , ByRef PO_ErrMsg As String) As Integer

        Dim iFuncRtn As Integer = -255

        Try

            ' PI_Struct must come from CheckDataLine for the same line, because the choice below
            ' rests only on m_existMyRec. After a lock result of -150 that flag is False, so the
            ' row goes to the insert branch.
            PO_ErrMsg = ""

            '---------------------------------------------------------------------------
            ' 自身の情報のロックとレコード取得はCheckDataLineで実施済み
            '---------------------------------------------------------------------------

            '---------------------------------------------------------------------------
            ' マスタにレコードが無 => 新規登録
            '                 有 => 更新
            '---------------------------------------------------------------------------
            If m_existMyRec = False Then

                '新規登録
                If m_clsGenbaTnk.FncInsert(PI_Struct, False, PO_ErrMsg) < 0 Then
                    Exit Try
                End If

                ' The counters grow only after a non-negative result from the insert or update
                ' call; any other result returns -255 with the class's message in PO_ErrMsg.
                m_insCnt += 1

            Else

                '更新
                If m_clsGenbaTnk.FncUpdate(PI_Struct, False, PO_ErrMsg) < 0 Then
                    Exit Try
                End If

                m_updCnt += 1

            End If

            iFuncRtn = 0

        Catch ex As Exception

            Dim objStackTrace As New StackTrace()
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & objStackFrame.GetMethod().ReflectedType.ToString & vbNewLine _
                        & objStackFrame.GetMethod().Name

        End Try

        Return iFuncRtn

    End Function


    ''' <summary>
    ''' インポート項目のリスト設定
    ''' </summary>
    ''' <param name="PO_ListView">対象ListView</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0=正常 , 0以外=異常</returns>
    ''' <remarks></remarks>
    Public Function SetListGenbaTnkItem(ByRef PO_ListView As ListView _
                                        , ByRef PO_ErrMsg As String) As Integer

        Dim iFuncRtn As Integer = -255

        Try

            PO_ErrMsg = ""

            '---------------------------------------------------------------------------
            If PO_ListView Is Nothing Then
                PO_ErrMsg = "システムエラーです。インポート項目の設定先がNothingです"
                Exit Try
            End If

            '---------------------------------------------------------------------------
            PO_ListView.Items.Clear()

            '---------------------------------------------------------------------------
            ' IDを順番に見てListに設定していく
            '---------------------------------------------------------------------------
            For ii As Integer = 0 To ImportColumn.ListEnd - 1

                ' A new item is created on every pass, but for the code columns it is dropped by
                ' the Continue For below.
                Dim objLvi As New ListViewItem

                ' The three code columns are skipped before the Tag is set and the item is added,
                ' so the list shows only the six price columns, in enum order.
                Select Case ii
                    Case ImportColumn.TOKSK_CD
                        Continue For
                    Case ImportColumn.GENBA_CD
                        Continue For
                    Case ImportColumn.HIN_CD
                        Continue For

                    Case ImportColumn.URI_TNK_NUKI To ImportColumn.URI_TNK_NUKI_HOSYO
                        Select Case ii
                            Case ImportColumn.URI_TNK_NUKI_RENT
                                objLvi.Text = "一括単価(税抜)"

                            Case ImportColumn.URI_TNK_NUKI_HI
                                objLvi.Text = "日単価(税抜)"

                            Case ImportColumn.URI_TNK_NUKI_TUKI
                                objLvi.Text = "月単価(税抜)"

                            Case ImportColumn.URI_TNK_NUKI_KIHON
                                objLvi.Text = "基本料単価(税抜)"

                            Case ImportColumn.URI_TNK_NUKI_HOSYO
                                objLvi.Text = "補償料単価(税抜)"

                            Case Else
                                objLvi.Text = "販売単価(税抜)"

                        End Select

                        ' ToolTipText is appended to, so the tooltip starts with a line break,
                        ' followed by the numeric rule and the range "0～999999999".
                        objLvi.ToolTipText &= vbNewLine & "数値を指定"

                        objLvi.ToolTipText &= vbNewLine & "0～" & 999999999D

                End Select

                '---------------------------------------------------------------------------
                objLvi.Tag = ii

                ' Tag holds the item's ImportColumn value, so a selected item carries the column
                ' ID that CheckDataLine expects.
                PO_ListView.Items.Add(objLvi)

            Next

            iFuncRtn = 0

        Catch ex As Exception

            Dim objStackTrace As New StackTrace()
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & objStackFrame.GetMethod().ReflectedType.ToString & vbNewLine _
                        & objStackFrame.GetMethod().Name

        End Try

        Return iFuncRtn

    End Function

End Module
