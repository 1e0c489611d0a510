' Imports a delimited text file into the single-item master table. Import_Tanpin checks
' permissions, reads every line, and loads the lookup masters through GetMasterList_NeedAlways and
' GetOtherMaster. For each data line it then calls CheckDataLine to parse and validate the line
' into a CLS_M57_Tanpin.gtypTanpin, and Kousin to insert or update it, all inside one transaction
' on gcnnMain. The column layout comes from m_arrID, whose ImportColumn entries are matched by
' position to the split tokens. Module fields carry state between these calls, including
' m_existMyRec, which CheckDataLine sets per line and Kousin reads; SetListTanpinItem separately
' fills a ListView with the selectable columns.
Imports System.Text
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports GrapeCity.Win
Imports GrapeCity.Win.Editors

Module MDL_F01_Tanpin

    ''' <summary>
    ''' Program ID passed to FK01_GetKengen to look up the input user's permission level for this
    ''' import.
    ''' </summary>
    Private Const C_PG_ID As String = "M57"

    ''單品マスタのインポート
    ''機能：単品マスタのインポート
    ''引数：PI_FilePath   ＞＞インポートするファイルのパス 
    ''　　：PI_IdLineNo   ＞＞読込開始データの行番号
    ''　　：PO_ErrMsg　　　　＜＜エラーの場合のエラーメッセージ 
    ''戻値：0  ：正常終了
    ''　　：<0 ：エラー
    Public Function Import_Tanpin(ByVal PI_FilePath As String, _
                                  ByVal PI_IdLineNo As Integer, _
                                  ByRef PO_ErrMsg As String) As Integer

        ' Stays -255 until the final commit succeeds. The Finally block reads it to decide whether
        ' to roll back, so every early GoTo exit_ counts as a failure.
        Dim intRtn As Integer = -255

        ' True only between a successful BeginTrans and a successful Commit; together with intRtn
        ' it tells Finally whether a rollback is owed.
        Dim isTran As Boolean = False

        Dim intKengen As Integer

        Try

            PO_ErrMsg = ""

            ' Counters are reset on each run and incremented by Kousin, so after the call they
            ' hold how many rows of this file were inserted and how many were updated.
            m_insCnt = 0
            m_updCnt = 0

            ' The permission level is looked up from the program ID and the input user; if the
            ' lookup fails, the import stops with the message that call returned.
            If FK01_GetKengen(C_PG_ID, AppContext.gstrInpMan, intKengen, PO_ErrMsg) < 0 Then GoTo exit_
           'ここから追加処理
            If FK01_Kengen_CanAdd(intKengen) = False Or FK01_Kengen_CanEdit(intKengen) = False Then
                ' Both add and edit rights are required up front because any row may become an
                ' insert or an update, and that is only known once the row has been checked.
                PO_ErrMsg = "単品登録の追加、変更権限がありません"
                GoTo exit_

            End If
           'ここまで追加処理

            ''ファイルパスが指定されていない場合
            If PI_FilePath = "" Then
                PO_ErrMsg = "単品マスタインポートのファイルパスが指定されていません"
                GoTo exit_
            End If

            ' Prepares the progress form for the file-read phase; CountUp and CancelClicked are
            ' polled throughout, so the user can stop between steps.
            m_frmSyori.SetBarValue(1, 0, 0)

            Dim strLines() As String

            ' Code page 932 is Shift_JIS and 65001 is UTF-8. The whole file is read into memory at
            ' once, one array element per line.
            If m_txtCharactorCode = enmTextCharactorCode.Sjis Then
                strLines = System.IO.File.ReadAllLines(PI_FilePath, Encoding.GetEncoding(932))
            Else
                strLines = System.IO.File.ReadAllLines(PI_FilePath, Encoding.GetEncoding(65001))
            End If

            m_frmSyori.CountUp(0)
            ' DoEvents lets the form process pending messages, such as a cancel click, before the
            ' flag is read.
            Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                GoTo exit_
            End If

            ''マスタデータ取得（必ず取得）
            If GetMasterList_NeedAlways(PO_ErrMsg) <> 0 Then GoTo exit_

            ''マスタデータ取得（項目によって必要なマスタデータを取得）
            If GetOtherMaster(PO_ErrMsg) <> 0 Then GoTo exit_

            ' Both master loads above must run before the row loop: they create m_clsTanpin, fill
            ' the lookup lists and set m_initSoukoCd, all of which CheckDataLine reads. The bar is
            ' then sized from the total line count.
            m_frmSyori.SetBarValue(strLines.Length, 0, 0)

            ''トランザクション開始
            If AppContext.gcnnMain.BeginTrans <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                GoTo exit_
            End If
            ' Set only after BeginTrans reports success, so a failed begin is never rolled back.
            isTran = True

            Dim i As Integer

            ' PI_IdLineNo is a zero-based array index, so earlier lines such as a header are
            ' skipped; with PI_IdLineNo = 1 the loop starts at the file's second line. If it lies
            ' past the end, no row runs and an empty commit follows.
            For i = PI_IdLineNo To strLines.Length - 1

                ' A fresh structure is created for each line; CheckDataLine initializes and fills
                ' it before Kousin writes it.
                Dim tmpTanpin As CLS_M57_Tanpin.gtypTanpin = Nothing

                ''１行分のデータチェック
                If CheckDataLine(strLines(i), tmpTanpin, PO_ErrMsg) <> 0 Then
                    PO_ErrMsg = (i + 1).ToString + "行目" & vbNewLine + PO_ErrMsg
                    GoTo exit_
                End If

                'INSERT/UPDATE処理
                If Kousin(tmpTanpin, PO_ErrMsg) <> 0 Then
                    PO_ErrMsg = (i + 1).ToString + "行目" & vbNewLine + PO_ErrMsg
                    GoTo exit_
                End If

                ' Progress advances once per written row. Cancelling here leaves intRtn at -255,
                ' so Finally rolls back every row written so far.
                m_frmSyori.CountUp(3)
                Application.DoEvents()

                If m_frmSyori.CancelClicked Then
                    PO_ErrMsg = "処理を中止しました。"
                    GoTo exit_
                End If

            Next

            ' intRtn is set only after Commit succeeds. If Commit fails, Finally still sees a
            ' failure with isTran True and rolls back.
            If gcnnMain.Commit() <> 0 Then
                PO_ErrMsg = "コミットに失敗しました。"
                GoTo exit_
            End If
            isTran = False
            intRtn = 0
            ' A GoTo out of the Try still runs Finally first, which now sees intRtn = 0 and skips
            ' the rollback.
            GoTo exit_

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method itself, so the message adds the declaring
            ' type and method name after the exception text. intRtn stays -255, so Finally rolls
            ' back if a transaction is open.
            Dim objStackTrace As New StackTrace
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)

            PO_ErrMsg = ex.Message + vbNewLine + vbNewLine + _
                                 objStackFrame.GetMethod.ReflectedType.ToString + vbNewLine + _
                                 objStackFrame.GetMethod.Name

        Finally
            ' Covers every failure after BeginTrans, including GoTo exits from inside the Try,
            ' since Finally runs before control reaches exit_.
            If intRtn <> 0 And isTran = True Then
                gcnnMain.RollBack()
                isTran = False

            End If

        End Try
exit_:

        Return intRtn

    End Function
    ''マスタデータ取得（必ず取得）
    ''機能：単品登録に関する取得データ処理　（単品マスタ・品目マスタ・倉庫マスタ・事業所マスタ）
    ''引数：PO_ErrMsg　　　　　　　　　　　　　　　＜＜エラーの場合のエラーメッセージ 
    ''戻値：0  ：正常終了
    ''　　：<0 ：エラー
    Private Function GetMasterList_NeedAlways(ByRef PO_ErrMsg As String) As Integer

        ' Loads the four master sources in a fixed order, with a progress step and a cancel check
        ' after each. The first failure or cancel returns -255 with PO_ErrMsg set.
        Dim intRtn As Integer = -255

        Try

            PO_ErrMsg = ""

            ' The bar is re-ranged to 6 for this phase, and this method advances it four times.
            m_frmSyori.SetBarValue(6, 0, 0)

            ' Constructed here without a read. It is the object CheckDataLine later uses to look
            ' up existing rows and Kousin uses to write, on the same gcnnMain connection that
            ' Import_Tanpin commits or rolls back.
            m_clsTanpin = New CLS_M57_Tanpin(gcnnMain)

            m_frmSyori.CountUp(1)
            Application.DoEvents()

            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                GoTo exit_
            End If

            ' Fills m_lstHin, which the ProductCode column is checked against and which supplies
            ' the equipment kind flag for each row.
            m_clsHin = New CLS_M52_Hin(gcnnMain)
            If m_clsHin.GetHin(m_lstHin, PO_ErrMsg) < 0 Then GoTo exit_

            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                GoTo exit_
            End If

            ' Warehouse and office lists fill m_lstSouko and m_lstJigyou for the SOUKO_CD and
            ' OwnerOfficeCode checks.
            m_clsSouko = New CLS_M50_Souko(gcnnMain)
            If m_clsSouko.GetSouko(m_lstSouko, PO_ErrMsg) < 0 Then GoTo exit_

            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                GoTo exit_
            End If

            m_clsJigyou = New OfficeStore(gcnnMain)
            If m_clsJigyou.GetJigyou(m_lstJigyou, PO_ErrMsg) < 0 Then GoTo exit_

            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                GoTo exit_
            End If

            intRtn = 0

        Catch ex As Exception
            Dim objStackTrace As New StackTrace
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)

            PO_ErrMsg = ex.Message + vbNewLine + vbNewLine + _
                                 objStackFrame.GetMethod.ReflectedType.ToString + vbNewLine + _
                                 objStackFrame.GetMethod.Name

        End Try

exit_:

        Return intRtn
    End Function
    ''マスタデータ取得（項目によって必要なマスタデータを取得）
    ''機能：単品登録に関する取得データ処理　（事業所マスタ・倉庫マスタ）
    ''引数：PO_ErrMsg　　　　　　　　　　　　　　　＜＜エラーの場合のエラーメッセージ 
    ''戻値：0  ：正常終了
    ''　　：<0 ：エラー
    Private Function GetOtherMaster(ByRef PO_ErrMsg As String) As Integer

        ' Reloads masters according to the columns chosen in m_arrID and fixes the default
        ' warehouse for new records. It runs after GetMasterList_NeedAlways in Import_Tanpin.
        Dim intRtn As Integer = -255

        Try

            PO_ErrMsg = ""

            ' The product list is reloaded unconditionally, replacing the helper object and list
            ' contents set by GetMasterList_NeedAlways.
            m_clsHin = New CLS_M52_Hin(gcnnMain)
            If m_clsHin.GetHin(m_lstHin, PO_ErrMsg) < 0 Then GoTo exit_

            ' The warehouse and office lists are fetched again only when their column is among the
            ' selected IDs; other IDs fall through the Select without action.
            For i As Integer = 0 To m_arrID.Count - 1
                Select Case m_arrID(i)

                    Case ImportColumn.SOUKO_CD

                        m_clsSouko = New CLS_M50_Souko(gcnnMain)
                        If m_clsSouko.GetSouko(m_lstSouko, PO_ErrMsg) < 0 Then GoTo exit_

                    Case ImportColumn.OwnerOfficeCode
                        m_clsJigyou = New OfficeStore(gcnnMain)
                        If m_clsJigyou.GetJigyou(m_lstJigyou, PO_ErrMsg) < 0 Then GoTo exit_

                End Select

            Next

            ' Looks up the input user's office; its warehouse code becomes m_initSoukoCd, which
            ' CheckDataLine assigns to new records whose SOUKO_CD is blank or not imported. If
            ' this code is empty, such rows fail.
            FK02_Search_Jigyou(AppContext.gstrInpJigyou, False)
            m_initSoukoCd = OfficeSearch.gusrFK02_Jigyou.SOUKO_CD

            intRtn = 0

        Catch ex As Exception
            Dim objStackTrace As New StackTrace
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)

            PO_ErrMsg = ex.Message + vbNewLine + vbNewLine + _
                                 objStackFrame.GetMethod.ReflectedType.ToString + vbNewLine + _
                                 objStackFrame.GetMethod.Name

        End Try


exit_:

        Return intRtn

    End Function

    ''単品データの項目定義
    Private Enum ImportColumn As Integer
        ''' <summary>
        ''' Column IDs held in m_arrID. The order of m_arrID, not these values, decides which file
        ''' column is read as which field. The values run 0 to 22 without gaps, which
        ''' SetListTanpinItem relies on when it loops by number.
        ''' </summary>
        ProductCode             = 0           ' "品名コード"
        KANRI_NO                = 1           ' "管理No"
        StockStartDate          = 2           ' '在庫登録日
        SOUKO_CD                = 3           ' '初期倉庫コード
        KENSA_YMD_ZENKAI        = 4           ' '前回検査日
        KENSA_YMD_YOTEI         = 5           ' '検査予定日
        StockAmount             = 6           ' '在庫金額
        SYUTOKU_YMD             = 7           ' '取得日
        SYUTOKU_KIN             = 8           ' '取得価格
        TAIYO_NENSU             = 9           ' '耐用年数
        DisposalDate            = 10          ' '除却日
        URI_SUMI_FL             = 11          ' '売上済み
        MAKER_NM                = 12          ' 'メーカー
        MODEL_NM                = 13          ' '型式
        SERIAL_NO               = 14          ' 'シリアルNo
        SHOP_NM                 = 15          ' '販売店
        OwnerOfficeCode         = 16          ' '所属事業所コード
        VehicleTypeFlag         = 17          ' '車種
        LightVehicleFlag        = 18          ' '軽自動車フラグ
        CAR_LISENCE_NO          = 19          ' 'ﾅﾝﾊﾞｰﾌﾟﾚｰﾄ
        CAR_NAME                = 20          ' '車名
        CAR_COLOR               = 21          ' '車色
        COMMENT                 = 22          ' 'コメント
        ''' <summary>
        ''' Sentinel equal to the number of real IDs (23) and used as SetListTanpinItem's loop
        ''' bound. It has no case in CheckDataLine, so placing it in m_arrID would make every line
        ''' fail through Case Else.
        ''' </summary>
        ListEnd
    End Enum

    ''' <summary>
    ''' Set per line by the KANRI_NO case, then read by the rest of CheckDataLine and by Kousin to
    ''' choose insert or update. It only describes the row most recently checked.
    ''' </summary>
    Private m_existMyRec As Boolean        ''データベースに存在するかどうか
    Private m_initSoukoCd As String        ''インポート時、新規登録なら初期値設定する倉庫コード

    ''' <summary>
    ''' Helper objects for the master tables, created by the loading methods on gcnnMain.
    ''' </summary>
    Private m_clsTanpin As CLS_M57_Tanpin = Nothing
    Private m_clsHin As CLS_M52_Hin = Nothing
    Private m_clsJigyou As OfficeStore = Nothing
    Private m_clsSouko As CLS_M50_Souko = Nothing

    ''' <summary>
    ''' Lookup lists are filled once per import and scanned linearly for each row. The stored CD is
    ''' trimmed before it is compared with a value that was already trimmed from the file.
    ''' </summary>
    Private m_lstHin As New List(Of CLS_M52_Hin.gtypHin)
    Private m_lstJigyou As New List(Of OfficeStore.OfficeRecord)
    Private m_lstSouko As New List(Of CLS_M50_Souko.gtypSouko)

    ''1行分の読込データをデータチェック
    ''機能：インポートデータの1行取得をチェック
    ''引数：PI_Line,                            ＞＞データ1行
    ''　　：PO_Struct　　　　　　　　　　　　　＜＜当該行の単品レコード詰め
    ''　　：PO_ErrMsg                           ＜＜エラーの場合のエラーメッセージ 
    ''戻値：0  ：正常終了
    ''　　：<0 ：エラー
    Private Function CheckDataLine(ByVal PI_Line As String, _
                        ByRef PO_Struct As CLS_M57_Tanpin.gtypTanpin, _
                        ByRef PO_ErrMsg As String) As Integer

        ' Returns 0 only if every selected column parses and all cross-field rules pass. On the
        ' first problem it stops with a message naming the column and its 1-based position in the
        ' line.
        Dim intRtn As Integer = -255

        ' Byte lengths are counted in Shift_JIS whatever the file encoding: a full-width character
        ' counts as 2 bytes and a half-width one as 1.
        Dim sjisEnc As Encoding = Encoding.GetEncoding("Shift_JIS")

        Dim itemExistFlg As Boolean

        Dim itemErr As String

        Dim intRet As Integer

        Try

            PO_ErrMsg = ""

            ''品名マスタ初期化 
            PO_Struct.Initialize()

            '初期値設定
            PO_Struct.ST_KAZN_YMD = gunyZAIKO_KAISI_YMD

            ' ST_KAZN_YMD was preset above to the operating stock start date, so a row without a
            ' StockStartDate column still gets that value.
            Dim strTokens() As String = Nothing

            ' Splitting is plain: a delimiter inside a quoted value still splits it, because
            ' quotes are only stripped afterwards per token.
            If m_txtSeparator = enmTextSeparator.Tab Then
                strTokens = PI_Line.Split(vbTab)   ''タブ
            Else
                strTokens = PI_Line.Split(",")     ''カンマ
            End If

            ' Extra trailing tokens are ignored, but fewer tokens than selected IDs rejects the
            ' line. With 5 IDs, a 4-value line fails and a 7-value line uses only its first 5.
            If strTokens.Length < m_arrID.Count Then
                PO_ErrMsg = "ファイルの項目数が足りません"
                GoTo exit_
            End If

            For i As Integer = 0 To m_arrID.Count - 1

                ' Token i is read as field m_arrID(i), so the file's column order must match the
                ' order of m_arrID.
                strTokens(i) = strTokens(i).Trim

                Dim strValue As String
                strValue = strTokens(i).Trim
                ' At most one leading and one trailing double quote are removed: "ABC" becomes
                ' ABC, while quotes inside the value stay as they are.
                If strValue <> "" Then
                    If strValue.Substring(0, 1) = """" Then
                        strValue = strValue.Substring(1)
                    End If
                    If strValue.Substring(strValue.Length - 1, 1) = """" Then
                        strValue = strValue.Substring(0, strValue.Length - 1)
                    End If
                End If

                Select Case m_arrID(i)

                    Case ImportColumn.ProductCode

                        ''チェック・セット
                        itemErr = "商品コード(" + (i + 1).ToString + "列目)  "
                        ' The product code is required and must match a loaded product. The match
                        ' also sets KIZAI_FL, which the car-only columns test, so ProductCode has
                        ' to precede those IDs in m_arrID.
                        If strValue = "" Then
                            PO_ErrMsg = itemErr + "が指定されていません"
                            GoTo exit_
                        End If

                        itemExistFlg = False

                        For j As Integer = 0 To m_lstHin.Count - 1

                            If m_lstHin(j).CD.Trim = strValue Then
                                itemExistFlg = True
                                PO_Struct.KIZAI_FL = m_lstHin(j).KIZAI_FL

                                ' Cars start with the Normal type and light-vehicle flags and
                                ' other kinds start with None; later columns can change these
                                ' flags only for cars.
                                If PO_Struct.KIZAI_FL = Definitions.genmKizaiFl.Car Then
                                    PO_Struct.CAR_SYU_FL = Definitions.genmCarSyuFl.Normal
                                    PO_Struct.CAR_KEI_FL = Definitions.genmCarKeiFl.Normal
                                Else
                                    PO_Struct.CAR_SYU_FL = Definitions.genmCarSyuFl.None
                                    PO_Struct.CAR_KEI_FL = Definitions.genmCarKeiFl.None
                                End If

                                Exit For
                            End If

                        Next

                        If itemExistFlg = False Then
                            PO_ErrMsg = "商品コード  (" + (i + 1).ToString + "列目)  に未登録のコードが指定されています     値 = " + strValue
                            GoTo exit_
                        End If

                        PO_Struct.HIN_CD = strValue

                    Case ImportColumn.KANRI_NO

                        ''チェック・セット
                        itemErr = AppContext.gstrKIKAKU_TITLE + "(" + (i + 1).ToString + "列目)  "
                        ' The management number must be present, contain no half-width single
                        ' quote, and fit in 20 Shift_JIS bytes: ten full-width characters pass,
                        ' eleven fail.
                        If strValue = "" Then
                            PO_ErrMsg = itemErr + "が指定されていません"
                            GoTo exit_
                        End If

                        If strValue.IndexOf("'") >= 0 Then
                            PO_ErrMsg = itemErr + "に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています     値 = " + strValue
                            GoTo exit_
                        End If

                        If sjisEnc.GetByteCount(strValue) > 20 Then
                            PO_ErrMsg = itemErr + "が" + 20.ToString + "ﾊﾞｲﾄを超えています     値 = " + strValue
                            GoTo exit_
                        End If

                        PO_Struct.KANRI_NO = strValue


                        ''（存在すりゃ値を保持しておく）
                        m_existMyRec = False
                        ' The existing-row check uses HIN_CD and KANRI_NO, so ProductCode must be
                        ' processed earlier in the line. A result of 0 fetches the stored row into
                        ' PO_Struct, so later columns overwrite only their own fields. The code
                        ' treats -150 as no stored row, leading to an insert; any other result
                        ' aborts with that call's message.
                        intRet = m_clsTanpin.FncLockMyRec(PO_Struct, PO_ErrMsg, -1)
                        If intRet = 0 Then
                            m_existMyRec = True
                            intRet = m_clsTanpin.GetOneTanpin(PO_Struct.HIN_CD, PO_Struct.KANRI_NO, PO_Struct, PO_ErrMsg)
                            If intRet < 0 Then
                                GoTo exit_
                            End If

                        ElseIf intRet = -150 Then
                            m_existMyRec = False

                        Else
                            GoTo exit_

                        End If

                    Case ImportColumn.StockStartDate
                        ''チェック・セット
                        If strValue <> "" Then
                            If Com06_CheckYmd(strValue) <> 0 Then
                                PO_ErrMsg = "在庫登録日 (" + (i + 1).ToString + "列目)  が正しい日付ではありません     値 = " + strValue
                                GoTo exit_
                            End If
                        End If

                        ' The string comparison gives calendar order only for same-length yyyyMMdd
                        ' text, the format the list tooltip asks for. A blank or earlier date is
                        ' replaced by the operating stock start date.
                        If strValue = "" OrElse strValue < gunyZAIKO_KAISI_YMD Then
                            PO_Struct.ST_KAZN_YMD = gunyZAIKO_KAISI_YMD
                        Else
                            PO_Struct.ST_KAZN_YMD = strValue
                        End If

                    Case ImportColumn.SOUKO_CD
                        ''チェック・セット

                        If strValue <> "" Then

                            ' A blank warehouse is accepted here; for new records the later checks
                            ' fill it from m_initSoukoCd.
                            itemExistFlg = False

                            For j As Integer = 0 To m_lstSouko.Count - 1

                                If m_lstSouko(j).CD.Trim = strValue Then
                                    itemExistFlg = True
                                    Exit For
                                End If

                            Next

                            If itemExistFlg = False Then
                                PO_ErrMsg = "初期倉庫コード  (" + (i + 1).ToString + "列目)  に未登録のコードが指定されています     値 = " + strValue
                                GoTo exit_
                            End If

                        End If

                        PO_Struct.SOUKO_CD = strValue

                    Case ImportColumn.KENSA_YMD_ZENKAI
                        ''チェック・セット

                        If strValue <> "" Then
                            ' Blank dates are allowed and stored as blank; non-blank dates must
                            ' pass Com06_CheckYmd. The other date columns follow the same pattern.
                            If Com06_CheckYmd(strValue) <> 0 Then
                                PO_ErrMsg = "前回検査日 (" + (i + 1).ToString + "列目)  が正しい日付ではありません     値 = " + strValue
                                GoTo exit_
                            End If
                        End If

                        PO_Struct.KENSA_YMD_ZENKAI = strValue
                    Case ImportColumn.KENSA_YMD_YOTEI
                        ''チェック・セット

                        If strValue <> "" Then
                            If Com06_CheckYmd(strValue) <> 0 Then
                                PO_ErrMsg = "検査予定日 (" + (i + 1).ToString + "列目)  が正しい日付ではありません     値 = " + strValue
                                GoTo exit_
                            End If
                        End If

                        PO_Struct.KENSA_YMD_YOTEI = strValue
                    Case ImportColumn.StockAmount
                        ''チェック・セット

                        itemErr = "在庫金額 (" + (i + 1).ToString + "列目)  "

                        ' IsNumeric fails on blank, so this amount must be filled whenever its
                        ' column is selected. The accepted range is 0 to 99999999999 (eleven
                        ' nines), and the acquisition price column uses the same rule.
                        If Not (IsNumeric(strValue)) Then
                            PO_ErrMsg = itemErr + "が数値ではありません     値 = " + strValue
                            GoTo exit_
                        End If

                        If CDec(strValue) < 0 Or CDec(strValue) > 99999999999D Then
                            PO_ErrMsg = itemErr + "が範囲外(0～" + 99999999999D.ToString + ")です     値 = " + strValue
                            GoTo exit_
                        End If

                        PO_Struct.ZAIKO_KIN = CDec(strValue)
                    Case ImportColumn.SYUTOKU_YMD
                        ''チェック・セット
                        If strValue <> "" Then
                            If Com06_CheckYmd(strValue) <> 0 Then
                                PO_ErrMsg = "取得日 (" + (i + 1).ToString + "列目)  が正しい日付ではありません     値 = " + strValue
                                GoTo exit_
                            End If
                        End If

                        PO_Struct.SYUTOKU_YMD = strValue
                    Case ImportColumn.SYUTOKU_KIN
                        ''チェック・セット

                        itemErr = "取得価格 (" + (i + 1).ToString + "列目)  "

                        If Not (IsNumeric(strValue)) Then
                            PO_ErrMsg = itemErr + "が数値ではありません     値 = " + strValue
                            GoTo exit_
                        End If

                        If CDec(strValue) < 0 Or CDec(strValue) > 99999999999D Then
                            PO_ErrMsg = itemErr + "が範囲外(0～" + 99999999999D.ToString + ")です     値 = " + strValue
                            GoTo exit_
                        End If

                        PO_Struct.SYUTOKU_KIN = CDec(strValue)
                    Case ImportColumn.TAIYO_NENSU
                        ''チェック・セット

                        itemErr = "耐用年数 (" + (i + 1).ToString + "列目)  "

                        If Not (IsNumeric(strValue)) Then
                            PO_ErrMsg = itemErr + "が数値ではありません     値 = " + strValue
                            GoTo exit_
                        End If

                        ' Decimals pass the range check, and CInt then rounds half to even: 12.5
                        ' becomes 12 and 13.5 becomes 14.
                        If CDec(strValue) < 0 Or CDec(strValue) > 999 Then
                            PO_ErrMsg = itemErr + "が範囲外(0～999)です     値 = " + strValue
                            GoTo exit_
                        End If

                        PO_Struct.TAIYO_NENSU = CInt(strValue)
                    Case ImportColumn.DisposalDate
                        ''チェック・セット
                        If strValue <> "" Then
                            If Com06_CheckYmd(strValue) <> 0 Then
                                PO_ErrMsg = "除却日 (" + (i + 1).ToString + "列目)  が正しい日付ではありません     値 = " + strValue
                                GoTo exit_
                            End If
                        End If

                        PO_Struct.JOKYAKU_YMD = strValue
                    Case ImportColumn.URI_SUMI_FL
                        ''チェック・セット
                        itemErr = "売上済み (" + (i + 1).ToString + "列目)  "

                        If Not (IsNumeric(strValue)) Then
                            PO_ErrMsg = itemErr + "が数値ではありません     値 = " + strValue
                            GoTo exit_
                        End If

                        ' Only 0 or 1 is accepted as a number: "1.0" passes as 1 and becomes True,
                        ' while 2 is rejected.
                        If CDec(strValue) <> 0 AndAlso CDec(strValue) <> 1 Then
                            PO_ErrMsg = itemErr + "が0、1のどちらでもありません     値 = " + strValue
                            GoTo exit_
                        End If

                        PO_Struct.URI_SUMI_FL = (CInt(strValue) = 1)
                    Case ImportColumn.MAKER_NM
                        ''チェック・セット
                        strValue = strValue.Replace("'", "’")
                        strValue = Com06_StrCut(strValue, 20, "L", False)

                        PO_Struct.MAKER_NM = strValue

                    Case ImportColumn.MODEL_NM
                        ''チェック・セット
                        strValue = strValue.Replace("'", "’")
                        strValue = Com06_StrCut(strValue, 20, "L", False)

                        PO_Struct.MODEL_NM = strValue
                    Case ImportColumn.SERIAL_NO
                        ''チェック・セット
                        strValue = strValue.Replace("'", "’")
                        strValue = Com06_StrCut(strValue, 20, "L", False)

                        PO_Struct.SERIAL_NO = strValue
                    Case ImportColumn.SHOP_NM
                        ''チェック・セット
                        strValue = strValue.Replace("'", "’")
                        strValue = Com06_StrCut(strValue, 20, "L", False)

                        PO_Struct.SHOP_NM = strValue
                    Case ImportColumn.OwnerOfficeCode
                        ''チェック・セット
                        If PO_Struct.KIZAI_FL = Definitions.genmKizaiFl.Car Then

                            ' A blank office code is stored as blank; a non-blank one must exist
                            ' in m_lstJigyou.
                            If strValue <> "" Then

                                itemExistFlg = False

                                For j As Integer = 0 To m_lstJigyou.Count - 1

                                    If m_lstJigyou(j).CD.Trim = strValue Then
                                        itemExistFlg = True
                                        Exit For
                                    End If

                                Next

                                If itemExistFlg = False Then
                                    PO_ErrMsg = "所属事業所コード  (" + (i + 1).ToString + "列目)  に未登録のコードが指定されています     値 = " + strValue
                                    GoTo exit_
                                End If

                            End If

                            PO_Struct.SYOZOKU_JIGYOU_CD = strValue

                        End If
                    Case ImportColumn.VehicleTypeFlag
                        ''チェック・セット
                        If PO_Struct.KIZAI_FL = Definitions.genmKizaiFl.Car Then

                            ' The comparison is on text, so only the exact strings 1 to 5 pass:
                            ' "01" or "1.0" are rejected even though they are numeric.
                            If strValue <> CStr(1) AndAlso strValue <> CStr(2) AndAlso _
                                strValue <> CStr(3) AndAlso strValue <> CStr(4) AndAlso _
                                strValue <> CStr(5) Then
                                PO_ErrMsg = "車種  (" + (i + 1).ToString + "列目)  に " + 1.ToString + ", " + 2.ToString + ", " + 3.ToString + ", " + 4.ToString + ", " + 5.ToString + " 以外の値が指定されています     値 = " + strValue
                                GoTo exit_
                            End If

                            PO_Struct.CAR_SYU_FL = CInt(strValue)
                        End If

                    Case ImportColumn.LightVehicleFlag
                        ''チェック・セット
                        If PO_Struct.KIZAI_FL = Definitions.genmKizaiFl.Car Then

                            ' Only "1" or "2" pass, so "0" is refused here as well as by the later
                            ' car check.
                            If strValue <> CStr(1) AndAlso strValue <> CStr(2) Then
                                PO_ErrMsg = "軽自動車フラグ  (" + (i + 1).ToString + "列目)  に " + 1.ToString + ", " + 2.ToString + " 以外の値が指定されています     値 = " + strValue
                                GoTo exit_
                            End If

                            PO_Struct.CAR_KEI_FL = CInt(strValue)
                        End If
                    Case ImportColumn.CAR_LISENCE_NO
                        ''チェック・セット
                        If PO_Struct.KIZAI_FL = Definitions.genmKizaiFl.Car Then

                            strValue = strValue.Replace("'", "’")
                            strValue = Com06_StrCut(strValue, 20, "L", False)

                            PO_Struct.CAR_LISENCE_NO = strValue
                        End If
                    Case ImportColumn.CAR_NAME
                        ''チェック・セット

                        If PO_Struct.KIZAI_FL = Definitions.genmKizaiFl.Car Then

                            strValue = strValue.Replace("'", "’")
                            strValue = Com06_StrCut(strValue, 20, "L", False)

                            PO_Struct.CAR_NAME = strValue
                        End If
                    Case ImportColumn.CAR_COLOR
                        ''チェック・セット
                        If PO_Struct.KIZAI_FL = Definitions.genmKizaiFl.Car Then

                            strValue = strValue.Replace("'", "’")
                            strValue = Com06_StrCut(strValue, 10, "L", False)

                            PO_Struct.CAR_COLOR = strValue
                        End If
                    Case ImportColumn.COMMENT
                        ''チェック・セット

                        strValue = strValue.Replace("'", "’")
                        ' Com06_StrCut is given 500 for the comment, matching the limit the list
                        ' tooltip shows.
                        strValue = Com06_StrCut(strValue, 500, "L", False)

                        PO_Struct.COMMENT = strValue

                    ' Any ID outside the handled cases, such as ListEnd, rejects the line.
                    Case Else

                        PO_ErrMsg = "指定された項目IDが定義されていません"
                        GoTo exit_

                End Select

            Next

            ''あとチェック
            If m_existMyRec = False Then
                ' A new record needs a warehouse: the file value if given, otherwise the user's
                ' office warehouse that GetOtherMaster loaded.
                If PO_Struct.SOUKO_CD.Trim = "" Then
                    PO_Struct.SOUKO_CD = m_initSoukoCd
                End If

                If PO_Struct.SOUKO_CD.Trim = "" Then
                    PO_ErrMsg = "新規登録には初期倉庫コードの指定が必要です。インポートのデータで初期倉庫コードを指定するか、担当者登録で事業所の倉庫を設定してください"
                    GoTo exit_
                End If
            End If

            If PO_Struct.KIZAI_FL = Definitions.genmKizaiFl.Car Then
                ' Cars must end up with nonzero type and light-vehicle flags, whether the flags
                ' came from the file, the ProductCode defaults or a stored row.
                If PO_Struct.CAR_SYU_FL = 0 Then
                    PO_ErrMsg = "車両の場合、車種に「0:関係なし」は設定できません"
                    GoTo exit_
                End If

                If PO_Struct.CAR_KEI_FL = 0 Then
                    PO_ErrMsg = "車両の場合、軽自動車フラグに「0:関係なし」は設定できません"
                    GoTo exit_
                End If
            End If


            ' The inspection dates are compared as trimmed yyyyMMdd strings: equal dates pass, and
            ' a previous date later than the planned one fails.
            If PO_Struct.KENSA_YMD_ZENKAI.Trim <> "" AndAlso PO_Struct.KENSA_YMD_YOTEI.Trim <> "" Then
                If PO_Struct.KENSA_YMD_ZENKAI.Trim > PO_Struct.KENSA_YMD_YOTEI.Trim Then
                    PO_ErrMsg = "前回検査日が検査予定日を超えています"
                    GoTo exit_
                End If
            End If

            ' Acquisition date may not be later than the stock start date. ST_KAZN_YMD holds the
            ' operating default unless the StockStartDate column gives a later date.
            If PO_Struct.SYUTOKU_YMD.Trim <> "" AndAlso PO_Struct.ST_KAZN_YMD.Trim <> "" Then
                If PO_Struct.ST_KAZN_YMD.Trim < PO_Struct.SYUTOKU_YMD.Trim Then
                    PO_ErrMsg = "取得日は倉庫登録日以前の日付を指定してください"
                    GoTo exit_
                End If
            End If

            ' Checked only when both dates are present; disposal may fall on the acquisition date
            ' but not before it.
            If PO_Struct.SYUTOKU_YMD.Trim <> "" AndAlso PO_Struct.JOKYAKU_YMD.Trim <> "" Then
                If PO_Struct.JOKYAKU_YMD.Trim < PO_Struct.SYUTOKU_YMD.Trim Then
                    PO_ErrMsg = "除却日は取得日以降の日付を指定してください"
                    GoTo exit_
                End If
            End If

            ' A sold flag requires a disposal date, which may come from the file or from the
            ' stored row.
            If PO_Struct.URI_SUMI_FL = True Then
                If PO_Struct.JOKYAKU_YMD.Trim = "" Then
                    PO_ErrMsg = "除却日が設定されていない場合は売上済に１を指定できません"
                    GoTo exit_
                End If
            End If


            ' Clears any text a successful path left in PO_ErrMsg, such as output from the
            ' existing-row lookup, so a valid row returns an empty message.
            PO_ErrMsg = ""

            ' Both branches stamp server time and the input user. Only new rows get TRK_YMD, so an
            ' update keeps whatever registration time the structure already held.
            If m_existMyRec = True Then
                PO_Struct.MNT_YMD = gcnnMain.GetSvrTime(False)
                PO_Struct.INPMAN = AppContext.gstrInpMan
            Else
                PO_Struct.MNT_YMD = gcnnMain.GetSvrTime(False)
                PO_Struct.TRK_YMD = gcnnMain.GetSvrTime(False)
                PO_Struct.INPMAN = AppContext.gstrInpMan
            End If
            intRtn = 0

        Catch ex As Exception
            Dim objStackTrace As New StackTrace
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)

            PO_ErrMsg = ex.Message + vbNewLine + vbNewLine + _
                                 objStackFrame.GetMethod.ReflectedType.ToString + vbNewLine + _
                                 objStackFrame.GetMethod.Name
        End Try

exit_:

        Return intRtn
    End Function
    ''単品マスタのデータ変更　１行分のデータを挿入または変更する
    ''戻値：0  ：正常終了
    ''　　：<0 ：エラー
    Private Function Kousin( _
                            ByRef PI_Struct As CLS_M57_Tanpin.gtypTanpin, _
                            ByRef PO_ErrMsg As String) As Integer

        ' Writes the row checked just before: m_existMyRec from that CheckDataLine call chooses
        ' FncUpdate or FncInsert, so Kousin must follow CheckDataLine for the same row. Only
        ' successful writes increase m_insCnt or m_updCnt.
        Dim intRtn As Integer = -255

        Try

            PO_ErrMsg = ""

            If m_existMyRec = False Then

                If m_clsTanpin.FncInsert(PI_Struct, False, PO_ErrMsg) < 0 Then
                    GoTo exit_
                End If

                m_insCnt = m_insCnt + 1
            Else
                If m_clsTanpin.FncUpdate(PI_Struct, False, PO_ErrMsg) < 0 Then
                    GoTo exit_
                End If

                m_updCnt = m_updCnt + 1
            End If

            intRtn = 0

        Catch ex As Exception
            Dim objStackTrace As New StackTrace
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)

            PO_ErrMsg = ex.Message + vbNewLine + vbNewLine + _
                                 objStackFrame.GetMethod.ReflectedType.ToString + vbNewLine + _
                                 objStackFrame.GetMethod.Name
        End Try

exit_:

        Return intRtn
    End Function

    ''リストビューに単品インポートの項目を設定する
    ''戻値：0  ：正常終了
    ''　　：<0 ：エラー
    Public Function SetListTanpinItem( _
                        ByRef PO_ListView As ListView, _
                        ByRef PO_ErrMsg As String) As Integer

        ' Rebuilds the ListView with one item per optional import column; each item's Tag holds
        ' its ImportColumn value as an Integer.
        Dim intRtn As Integer = -255

        Try

            PO_ErrMsg = ""

            ' A missing ListView is reported as a system error instead of throwing.
            If PO_ListView Is Nothing = True Then
                PO_ErrMsg = "システムエラーです。インポート項目の設定先がNothingです"
                GoTo exit_
            End If

            PO_ListView.Items.Clear()

            ' Loops from 0 to ListEnd - 1 by number, which relies on the enum having no gaps.
            For i As Integer = 0 To ImportColumn.ListEnd - 1
                Dim newItem As New ListViewItem

                Select Case i

                    Case ImportColumn.ProductCode
                        ' Product code and management number skip the Add, so they never appear as
                        ' choices; the ListViewItem created for them is dropped.
                        Continue For

                    Case ImportColumn.KANRI_NO
                        Continue For

                    Case ImportColumn.StockStartDate
                        newItem.Text = "在庫登録日"
                        ' Each tooltip line is prefixed with a newline, so the text starts with an
                        ' empty line.
                        newItem.ToolTipText += vbNewLine + "yyyyMMddで指定"
                        ' The current operating stock start date is formatted into the hint, so
                        ' the list shows the actual date that replaces a blank or earlier value.
                        newItem.ToolTipText += vbNewLine + "指定なしまたは運用設定の在庫開始日（" + Com06_DayFmt(gunyZAIKO_KAISI_YMD) + "）より過去日付の場合、運用設定の在庫開始日が設定されます"

                    Case ImportColumn.SOUKO_CD
                        newItem.Text = "初期倉庫コード"
                        newItem.ToolTipText += vbNewLine + "倉庫マスタに登録済みのコードを指定"
                        newItem.ToolTipText += vbNewLine + "新規登録の場合は指定必須"

                    Case ImportColumn.KENSA_YMD_ZENKAI
                        newItem.Text = "前回検査日"
                        newItem.ToolTipText = vbNewLine + "yyyyMMddで指定"

                    Case ImportColumn.KENSA_YMD_YOTEI
                        newItem.Text = "検査予定日"
                        newItem.ToolTipText = vbNewLine + "yyyyMMddで指定"

                    Case ImportColumn.StockAmount
                        newItem.Text = "在庫金額"
                        newItem.ToolTipText += vbNewLine + "数値を指定"
                        newItem.ToolTipText += vbNewLine + "0～" + 99999999999D.ToString

                    Case ImportColumn.SYUTOKU_YMD
                        newItem.Text = "取得日"
                        newItem.ToolTipText = vbNewLine + "yyyyMMddで指定"

                    Case ImportColumn.SYUTOKU_KIN
                        newItem.Text = "取得価格"
                        newItem.ToolTipText += vbNewLine + "数値を指定"
                        newItem.ToolTipText += vbNewLine + "0～" + 99999999999D.ToString

                    Case ImportColumn.TAIYO_NENSU
                        newItem.Text = "耐用年数"
                        newItem.ToolTipText += vbNewLine + "数値を指定"
                        newItem.ToolTipText += vbNewLine + "0～100"

                    Case ImportColumn.DisposalDate
                        newItem.Text = "除却日"
                        newItem.ToolTipText += vbNewLine + "yyyyMMddで指定"

                    Case ImportColumn.URI_SUMI_FL
                        newItem.Text = "売上済み"
                        newItem.ToolTipText += vbNewLine + "数値を指定"
                        newItem.ToolTipText += vbNewLine + "0 または 1（1=売上済。除却日の設定ありの場合のみ、1を指定可能）"

                    Case ImportColumn.MAKER_NM
                        newItem.Text = "メーカー"
                        newItem.ToolTipText = vbNewLine + 20.ToString + " ﾊﾞｲﾄまで"

                    Case ImportColumn.MODEL_NM
                        newItem.Text = "型式"
                        newItem.ToolTipText = vbNewLine + 20.ToString + " ﾊﾞｲﾄまで"

                    Case ImportColumn.SERIAL_NO
                        newItem.Text = "シリアルNo"
                        newItem.ToolTipText = vbNewLine + 20.ToString + " ﾊﾞｲﾄまで"

                    Case ImportColumn.SHOP_NM
                        newItem.Text = "販売店"
                        newItem.ToolTipText = vbNewLine + 20.ToString + " ﾊﾞｲﾄまで"

                    Case ImportColumn.OwnerOfficeCode
                        newItem.Text = "所属事業所コード"
                        newItem.ToolTipText += vbNewLine + 2.ToString + " ﾊﾞｲﾄまで"
                        newItem.ToolTipText += vbNewLine + ""
                        newItem.ToolTipText += vbNewLine + "※　車両のみ必須。建機・その他指定無効"

                    Case ImportColumn.VehicleTypeFlag
                        newItem.Text = "車種"
                        newItem.ToolTipText += vbNewLine + "数字を指定"
                        newItem.ToolTipText += vbNewLine + "0:関係なし（建機等の場合に指定）　1:乗用車　2:マイクロバス　3:トラック　4:特殊用途車　5:二輪車"
                        newItem.ToolTipText += vbNewLine + ""
                        newItem.ToolTipText += vbNewLine + "※　車両のみ必須。建機・その他指定無効"

                    Case ImportColumn.LightVehicleFlag
                        newItem.Text = "軽自動車フラグ"
                        newItem.ToolTipText += vbNewLine + "数字を指定"
                        newItem.ToolTipText += vbNewLine + "0:その他　1:普通　2:軽自動車"
                        newItem.ToolTipText += vbNewLine + ""
                        newItem.ToolTipText += vbNewLine + "※　車両のみ必須。建機・その他指定無効"

                    Case ImportColumn.CAR_LISENCE_NO
                        newItem.Text = "ﾅﾝﾊﾞｰﾌﾟﾚｰﾄ"
                        newItem.ToolTipText += vbNewLine + 20.ToString + " ﾊﾞｲﾄまで"
                        newItem.ToolTipText += vbNewLine + ""
                        newItem.ToolTipText += vbNewLine + "※　車両のみ必須。建機・その他指定無効"

                    Case ImportColumn.CAR_NAME
                        newItem.Text = "車名"
                        newItem.ToolTipText += vbNewLine + 20.ToString + " ﾊﾞｲﾄまで"
                        newItem.ToolTipText += vbNewLine + ""
                        newItem.ToolTipText += vbNewLine + "※　車両のみ必須。建機・その他指定無効"

                    Case ImportColumn.CAR_COLOR
                        newItem.Text = "車色"
                        newItem.ToolTipText += vbNewLine + 10.ToString + " ﾊﾞｲﾄまで"
                        newItem.ToolTipText += vbNewLine + ""
                        newItem.ToolTipText += vbNewLine + "※　車両のみ必須。建機・その他指定無効"

                    Case ImportColumn.COMMENT
                        newItem.Text = "コメント"
                        newItem.ToolTipText = vbNewLine + 500.ToString + " ﾊﾞｲﾄまで"

                End Select

                ' The loop index is the ImportColumn value, since Select Case i compares it with
                ' enum members of the same numbers.
                newItem.Tag = i

                PO_ListView.Items.Add(newItem)
            Next

            intRtn = 0

        Catch ex As Exception
            Dim objStackTrace As New StackTrace
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)

            PO_ErrMsg = ex.Message + vbNewLine + vbNewLine + _
                                 objStackFrame.GetMethod.ReflectedType.ToString + vbNewLine + _
                                 objStackFrame.GetMethod.Name
        End Try

exit_:

        Return intRtn
    End Function

End Module
