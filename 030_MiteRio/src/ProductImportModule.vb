' Imports a delimited product master file into the product table inside one database transaction,
' validating each mapped column before writing. Import_Hin checks add and edit rights, reads the
' whole file, loads lookup lists through GetMasterList_NeedAlways and then GetOtherMaster, and for
' each data line calls CheckDataLine to build a product structure and Kousin to insert or update
' it. Module fields carry the lookups, the default codes and m_existMyRec from CheckDataLine to
' Kousin, so these two must run in that order for each line. Any failure stops the run, names the
' line and rolls back. SetListHinItem separately fills a ListView with the column headings a user
' can map.
Imports System.IO

Module ProductImportModule

    '商品マスタインポート　用モジュール

    Private Const C_PG_ID As String = "M52"

    ''' <summary>
    ''' Column identifiers numbered from 0 in declaration order, with ListEnd equal to the number of
    ''' real columns. m_arrID holds one of these values per file column, position by position.
    ''' CheckDataLine and SetListHinItem test ranges such as ProductCategory1 To ProductCategory5,
    ''' HGEN_TNK_NUKI To StockPriceExTax and the two accessory blocks, and compute ordinals like
    ''' ProductCategory3 - ProductCategory1 + 1 = 3. Inserting or reordering members therefore
    ''' shifts those ranges and the numbers shown in messages and headings.
    ''' </summary>
    Private Enum ImportColumn     '項目ID
        ProductCode         '商品コード
        ProductKana         '商品カナ名
        ProductName         '品名
        ProductShortName    '商品略名
        BusinessUnitCode    '事業所コード
        ProductClass1Code   '商品分類１
        ProductClass2Code   '商品分類２
        ProductClass3Code   '商品分類３
        ProductTypeCode     '商品種別
        KIZAI_FL            '機材タイプ
        StockControlFlag    '在庫管理要否
        TANPIN_FL           '単品管理フラグ
        MiscExpenseFlag     '諸経費区分
        BUGYO_KARI_KMK      '奉行_借方科目
        BUGYO_KARI_HJO_FL   '奉行_借方補助使用フラグ
        BUGYO_KARI_HJO      '奉行_借方補助
        DAIJIN_KARI_KMK     '大臣_借方科目
        DAIJIN_KARI_HJO_FL  '大臣_借方補助使用フラグ
        DAIJIN_KARI_HJO     '大臣_借方補助
        YAYOI_KARI_KMK      '弥生_借方科目
        YAYOI_KARI_HJO_FL   '弥生_借方補助使用フラグ
        YAYOI_KARI_HJO      '弥生_借方補助
        ProductCategory1    '商品区分1
        ProductCategory2    '商品区分2
        ProductCategory3    '商品区分3
        ProductCategory4    '商品区分4
        ProductCategory5    '商品区分5
        KAZEI_URICD         '課税区分売上コード
        KAZEI_SIRCD         '課税区分仕入コード
        KAZEI_URICD_HOSYO   '課税区分売上コード(補償料)
        TANA_HOU            '棚卸評価法
        GENKA_HOU           '販売原価計算法
        HOSYO_TYPE_FL       '補償料タイプ
        HOSYO_RITU          '補償料率
        HOSYO_NISSU         '保証日数
        HGEN_TNK_NUKI       '標準原価単価[販売]
        HSIR_TNK_NUKI       '標準仕入単価[販売]
        HURI_TNK_NUKI       '標準売上単価[販売]
        URI_TNK1_NUKI       '売上単価１[販売]
        URI_TNK2_NUKI       '売上単価２[販売]
        URI_TNK3_NUKI       '売上単価３[販売]
        URI_TNK4_NUKI       '売上単価４[販売]
        HGEN_TNK_NUKI_KIHON '標準原価単価[基本]
        HURI_TNK_NUKI_KIHON '標準売上単価[基本]
        URI_TNK1_NUKI_KIHON '売上単価１[基本]
        URI_TNK2_NUKI_KIHON '売上単価２[基本]
        URI_TNK3_NUKI_KIHON '売上単価３[基本]
        URI_TNK4_NUKI_KIHON '売上単価４[基本]
        HGEN_TNK_NUKI_HOSYO '標準原価単価[補償]
        HURI_TNK_NUKI_HOSYO '標準売上単価[補償]
        URI_TNK1_NUKI_HOSYO '売上単価１[補償]
        URI_TNK2_NUKI_HOSYO '売上単価２[補償]
        URI_TNK3_NUKI_HOSYO '売上単価３[補償]
        URI_TNK4_NUKI_HOSYO '売上単価４[補償]
        HGEN_TNK_NUKI_RENT  '標準原価単価[ﾚﾝﾀﾙ_一括]
        HURI_TNK_NUKI_RENT  '標準売上単価[ﾚﾝﾀﾙ_一括]
        URI_TNK1_NUKI_RENT  '売上単価１[ﾚﾝﾀﾙ_一括]
        URI_TNK2_NUKI_RENT  '売上単価２[ﾚﾝﾀﾙ_一括]
        URI_TNK3_NUKI_RENT  '売上単価３[ﾚﾝﾀﾙ_一括]
        URI_TNK4_NUKI_RENT  '売上単価４[ﾚﾝﾀﾙ_一括]
        HGEN_TNK_NUKI_HI    '標準原価単価[ﾚﾝﾀﾙ_日]
        HURI_TNK_NUKI_HI    '標準売上単価[ﾚﾝﾀﾙ_日]
        URI_TNK1_NUKI_HI    '売上単価１[ﾚﾝﾀﾙ_日]
        URI_TNK2_NUKI_HI    '売上単価２[ﾚﾝﾀﾙ_日]
        URI_TNK3_NUKI_HI    '売上単価３[ﾚﾝﾀﾙ_日]
        URI_TNK4_NUKI_HI    '売上単価４[ﾚﾝﾀﾙ_日]
        HGEN_TNK_NUKI_TUKI  '標準原価単価[ﾚﾝﾀﾙ_月]
        HURI_TNK_NUKI_TUKI  '標準売上単価[ﾚﾝﾀﾙ_月]
        URI_TNK1_NUKI_TUKI  '売上単価１[ﾚﾝﾀﾙ_月]
        URI_TNK2_NUKI_TUKI  '売上単価２[ﾚﾝﾀﾙ_月]
        URI_TNK3_NUKI_TUKI  '売上単価３[ﾚﾝﾀﾙ_月]
        URI_TNK4_NUKI_TUKI  '売上単価４[ﾚﾝﾀﾙ_月]
        MESSON_TNK_NUKI     '滅失単価
        StockPriceExTax     '在庫単価
        TANI_NM             '単位名称
        TOKSK_CD            '得意先コード
        SIRSK_CD            '仕入先コード
        TANI_JUR            '単位重量
        AmountRoundingMode  '金額端数区分
        KAKERITU_YOUHI      '掛率使用要否
        GAZO_PATH           '画像パス
        COMMENT             'コメント
        NOUHIN_PRIN_FL      '貸渡書印刷区分
        SYUKKA_PRIN_FL      '出荷指示書印刷区分
        HIN_CD_ACCESSORY_1  '付属品　商品コード 1
        HIN_CD_ACCESSORY_2  '付属品　商品コード 2
        HIN_CD_ACCESSORY_3  '付属品　商品コード 3
        HIN_CD_ACCESSORY_4  '付属品　商品コード 4
        HIN_CD_ACCESSORY_5  '付属品　商品コード 5
        HIN_CD_ACCESSORY_6  '付属品　商品コード 6
        HIN_CD_ACCESSORY_7  '付属品　商品コード 7
        HIN_CD_ACCESSORY_8  '付属品　商品コード 8
        HIN_CD_ACCESSORY_9  '付属品　商品コード 9
        HIN_CD_ACCESSORY_10 '付属品　商品コード10
        SUR_ACCESSORY_1     '付属品　数量 1
        SUR_ACCESSORY_2     '付属品　数量 2
        SUR_ACCESSORY_3     '付属品　数量 3
        SUR_ACCESSORY_4     '付属品　数量 4
        SUR_ACCESSORY_5     '付属品　数量 5
        SUR_ACCESSORY_6     '付属品　数量 6
        SUR_ACCESSORY_7     '付属品　数量 7
        SUR_ACCESSORY_8     '付属品　数量 8
        SUR_ACCESSORY_9     '付属品　数量 9
        SUR_ACCESSORY_10    '付属品　数量10
        Remark1             '備考
        Remark2             '備考2
        Remark3             '備考3
        UsageFlag           '使用区分
        ListEnd             'IDの数
    End Enum

    ''' <summary>
    ''' Master access objects. m_clsHin is created in GetMasterList_NeedAlways and then used by
    ''' GetOtherMaster, CheckDataLine and Kousin, which is why the required loader must run before
    ''' the optional one. The other optional objects are created only when a column that needs them
    ''' is mapped.
    ''' </summary>
    Private m_clsHin As CLS_M52_Hin = Nothing                  '商品マスタ クラス
    Private m_clsJigyou As OfficeStore = Nothing                '事業所マスタ クラス
    Private m_clsSouko As CLS_M50_Souko = Nothing               '倉庫マスタ クラス
    Private m_clsHinBnr As ProductClassStore = Nothing          '商品分類マスタ クラス
    Private m_clsHinSyu As ProductTypeStore = Nothing           '商品種別マスタ クラス
    Private m_clsKazei As TaxClassStore = Nothing               '課税区分マスタ クラス　インボイス対応課税区分変更に伴い追加
    Private m_clsToksk As CLS_M32_Toksk = Nothing               '得意先マスタ クラス
    Private m_clsSirsk As CLS_M42_Sirsk = Nothing               '仕入先マスタ クラス

    ''' <summary>
    ''' Lookup lists filled before the transaction begins. CheckDataLine searches them one entry at
    ''' a time, trimming the stored code and comparing it with the already trimmed field. Nothing in
    ''' this module adds to them while lines are written, so they reflect the masters as they stood
    ''' when the import started.
    ''' </summary>
    Private m_lstJigyou As New List(Of OfficeStore.OfficeRecord)          '事業所マスタ構造体リスト
    Private m_lstSouko As New List(Of CLS_M50_Souko.gtypSouko)            '倉庫マスタ構造体リスト
    Private m_lstHinBnr1 As New List(Of gtypBnr) '商品分類マスタ構造体リスト
    ''' <summary>
    ''' Trimmed code of the first level-1 class in the order GetHinBnr returned them; CheckDataLine
    ''' uses it as HIN_BNR_CD1 before any column is read, so it stays in place for a new product
    ''' whose file has no class-1 column.
    ''' </summary>
    Private m_defaultHinBnrCd1 As String                                  'デフォルトの商品分類コード
    Private m_lstHinSyu As New List(Of ProductTypeStore.ProductTypeRecord) '商品種別マスタ構造体リスト
    Private m_lstKazei As New List(Of CLS_M01_Kazei.gtypKazeiHd)       '課税区分マスタ構造体リスト　インボイス対応課税区分変更に伴い追加
    Private m_lstToksk As New List(Of CLS_M32_Toksk.gtypToksk)            '得意先マスタ構造体リスト
    Private m_lstSirsk As New List(Of CLS_M42_Sirsk.gtypSirsk)            '仕入先マスタ構造体リスト
    Private m_lstHin As New List(Of CLS_M52_Hin.gtypHin)           '商品マスタ構造体リスト
    ''' <summary>
    ''' Tax-class defaults copied into every line structure by CheckDataLine before the columns are
    ''' read. GetMasterList_NeedAlways resets the sales and purchase defaults to A2 and Q2 on every
    ''' run and fails unless the tax list holds A2 with ZEIBUN 1 and Q2 with ZEIBUN 2; the
    ''' compensation default keeps its initial value and is not part of that check.
    ''' </summary>
    Private m_defaultKazeiUriCd As String = "A2"                  'デフォルト課税区分売上コード 'インボイス対応課税区分変更に伴い追加
    Private m_defaultKazeiSirCd As String = "Q2"                  'デフォルト課税区分仕入コード 'インボイス対応課税区分変更に伴い追加
    Private m_defaultKazeiUriHosyo As String = "A2"               'デフォルト課税区分売上コード(補償料) 'インボイス対応課税区分変更に伴い追加

    ''' <summary>
    ''' Set while the product code column is processed: True when FncLockMyRec reports the code as
    ''' existing. Read later in the same CheckDataLine call to choose which timestamps to stamp, and
    ''' then by Kousin to choose update over insert.
    ''' </summary>
    Private m_existMyRec As Boolean       '既存データが存在するか
    ''' <summary>
    ''' True when the mapped columns include ProductShortName. Computed once per import by
    ''' GetOtherMaster and read by the ProductName case to decide whether the short name is derived
    ''' from the name.
    ''' </summary>
    Private m_existIdRm As Boolean        '項目IDに商品略名が存在するか

    ''' <summary>
    ''' 商品インポート
    ''' </summary>
    ''' <param name="PI_FilePath">[IN]ファイル名</param>
    ''' <param name="PI_IdLineNo">[IN]項目の列</param>
    ''' <param name="PO_ErrMsg">[OUT]エラーメッセージ</param>
    ''' <returns>0=正常終了／0以外=エラー</returns>
    ''' <remarks></remarks>
    Public Function Import_Hin(ByVal PI_FilePath As String, ByVal PI_IdLineNo As Integer, ByRef PO_ErrMsg As String) As Integer
        ' Starts as failure; only the step after a successful Commit sets 0, so every Exit Try
        ' returns -255 with PO_ErrMsg explaining why, and Finally treats the run as failed.
        Dim intResult As Integer = -255
        ' Records that BeginTrans succeeded, so Finally rolls back only a transaction that was
        ' actually opened.
        Dim blnBeginTran As Boolean = False

        Try

            PO_ErrMsg = ""

            '件数セット
            m_insCnt = 0 '登録件数初期化
            ' Both counters restart from zero on each import and Kousin adds one per inserted or
            ' updated line. A failed run leaves them at the number of lines written before the
            ' failure, even though those writes are rolled back.
            m_updCnt = 0 '更新件数初期化

            '１．権限ﾁｪｯｸ
            Dim intKengen As Integer
            ' A negative result means the rights lookup itself failed and has set its own message.
            ' Both add and edit rights are demanded because any line may turn out to be either a
            ' new product or an existing one, and that is only known once its code is looked up.
            If FK01_GetKengen(C_PG_ID, gstrInpMan, intKengen, PO_ErrMsg) < 0 Then
                Exit Try
            End If
            If (FK01_Kengen_CanAdd(intKengen) = False) Or (FK01_Kengen_CanEdit(intKengen) = False) Then
                PO_ErrMsg = "商品登録の追加、変更権限がありません"
                Exit Try
            End If

            '２．インポートするファイルを開く
            If (PI_FilePath = "") Then
                ' An empty path is refused before any file access; a missing or unreadable file
                ' instead makes ReadAllLines throw, and the Catch turns that into the message.
                PO_ErrMsg = "商品マスタインポートのファイルパスが指定されていません"
                Exit Try
            End If

            'プログレスバー初期化（対象データ読込分）
            m_frmSyori.SetBarValue(1, 0, 0)

            ' ReadAllLines loads the whole file into memory as one string per line, heading lines
            ' included. It decodes with code page 932 (Shift_JIS) when that setting is chosen and
            ' with 65001 (UTF-8) for any other setting.
            Dim strReadLine() As String
            If m_txtCharactorCode = enmTextCharactorCode.Sjis Then
                strReadLine = File.ReadAllLines(PI_FilePath, System.Text.Encoding.GetEncoding(932))
            Else
                strReadLine = File.ReadAllLines(PI_FilePath, System.Text.Encoding.GetEncoding(65001))
            End If

            '処理報告（対象データ読込分）
            m_frmSyori.CountUp(0)
            ' DoEvents lets the progress form repaint and process a pending cancel click, so the
            ' CancelClicked check that follows can see it.
            Application.DoEvents()

            'プログレスバー中止判定
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            ' Required lookups come first because GetOtherMaster uses m_clsHin, which only
            ' GetMasterList_NeedAlways creates. Both run before BeginTrans, so a lookup failure or
            ' a cancel here leaves nothing to roll back.
            If GetMasterList_NeedAlways(PO_ErrMsg) <> 0 Then                                'マスタのリストを取得
                Exit Try
            End If
            If GetOtherMaster(PO_ErrMsg) <> 0 Then                                          'マスタのリストを取得
                Exit Try
            End If

            '３．インポートするファイルを1行ずつ処理
            m_frmSyori.SetBarValue(strReadLine.Length, 0, 0)   'プログレスバー
            ' One transaction spans every line: a failure on the 500th data line also undoes the
            ' 499 written before it, because Finally rolls back whenever intResult is still
            ' nonzero.
            If gcnnMain.BeginTrans() <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            blnBeginTran = True

            ' Index PI_IdLineNo is the first line processed and everything before it is skipped.
            ' With PI_IdLineNo = 1, index 0 is skipped and a failure at index 1 is reported as
            ' 2行目, since ii + 1 turns the zero-based index into a 1-based line number. The
            ' progress bar above was sized to all lines, skipped ones included.
            For ii As Integer = PI_IdLineNo To strReadLine.Length - 1
                ' A fresh structure for each line keeps values read from the previous line out of
                ' this one.
                Dim udtHin As New CLS_M52_Hin.gtypHin
                If CheckDataLine(strReadLine(ii), udtHin, PO_ErrMsg) <> 0 Then
                    ' The 1-based line number is placed before the field message from
                    ' CheckDataLine, which already names the column, so the user sees both the row
                    ' and the column of the fault.
                    PO_ErrMsg = (ii + 1) & "行目" & vbCrLf & PO_ErrMsg
                    Exit Try
                End If
                ' Kousin must follow CheckDataLine for the same line, since it reads the
                ' m_existMyRec value that CheckDataLine set for this line's code.
                If Kousin(udtHin, PO_ErrMsg) <> 0 Then                                      '一行データを処理する
                    PO_ErrMsg = (ii + 1) & "行目" & vbCrLf & PO_ErrMsg
                    Exit Try
                End If
                m_frmSyori.CountUp(3)
                Application.DoEvents()       '処理報告

                'プログレスバー中止判定
                If m_frmSyori.CancelClicked = True Then
                    ' Cancelling between lines leaves intResult nonzero, so Finally rolls back
                    ' every line written so far.
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Try
                End If
            Next

            If gcnnMain.Commit() <> 0 Then
                PO_ErrMsg = "コミットに失敗しました。"
                Exit Try
            End If
            ' Cleared only after Commit succeeds. If Commit fails, the flag is still True and
            ' intResult is still -255, so Finally rolls back.
            blnBeginTran = False

            intResult = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the method running this Catch, so the message names
            ' this module and Import_Hin rather than the method where the exception arose. The
            ' same pattern ends every function in this module.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                      & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                      & sf.GetMethod.Name
        Finally
            'エラーの場合、ロールバックする
            If (intResult <> 0) And blnBeginTran = True Then
                ' Runs after Exit Try, an exception or a failed Commit alike; the flag keeps a
                ' transaction that was never begun from being rolled back.
                gcnnMain.RollBack()
                blnBeginTran = False
            End If
        End Try

        Return intResult
    End Function

    ''' <summary>
    ''' 　必須マスタを読み込む
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    Private Function GetMasterList_NeedAlways(ByRef PO_ErrMsg As String) As Integer
        ' Loads the lookups every import needs, the product access object, warehouses, level-1
        ' classes and tax classes, and validates the tax defaults. Returns 0 only when every step
        ' succeeds; otherwise -255 with PO_ErrMsg set. A cancel is checked after each load.
        Dim intRtn As Integer = -255

        Try
            Dim intResult As Integer

            PO_ErrMsg = ""

            'プログレスバー初期化
            m_frmSyori.SetBarValue(6, 0, 0)

            ' Created here rather than in GetOtherMaster because CheckDataLine needs it for every
            ' product code, and the accessory lookup in GetOtherMaster reuses it.
            m_clsHin = New CLS_M52_Hin(gcnnMain)
            m_frmSyori.CountUp(1)
            Application.DoEvents()       '処理報告
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            m_clsSouko = New CLS_M50_Souko(gcnnMain)
            ' A negative return is the failure signal for every loader in this module; the called
            ' method has already filled PO_ErrMsg.
            intResult = m_clsSouko.GetSouko(m_lstSouko, PO_ErrMsg)
            If intResult < 0 Then
                Exit Try
            End If
            m_frmSyori.CountUp(1)
            Application.DoEvents()       '処理報告
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            m_clsHinBnr = New ProductClassStore(gcnnMain)
            ' Level-1 classes only; levels 2 and 3 are checked per line through the FK02 searches.
            ' A result of 15 is handled as no class being registered, which stops the import,
            ' because class 1 is required and its default is taken from this list.
            intResult = m_clsHinBnr.GetHinBnr("1", m_lstHinBnr1, "", "", PO_ErrMsg)
            If intResult < 0 Then
                Exit Try
            End If
            If intResult = 15 Then
                PO_ErrMsg = gstrHIN_BNR1 & "が１つも登録されていないので商品登録はできません"
                Exit Try
            End If
            m_frmSyori.CountUp(1)
            Application.DoEvents()       '処理報告
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            'インボイス対応課税区分変更に伴い追加 Start
            m_clsKazei = New TaxClassStore(gcnnMain)
            ' As with the classes, a result of 15 is handled as no tax class being registered and
            ' stops the import.
            intResult = m_clsKazei.GetMstLst(m_lstKazei, True, PO_ErrMsg, True)
            If intResult < 0 Then
                Exit Try
            End If
            If intResult = 15 Then
                PO_ErrMsg = "課税区分が１つも登録されていないので商品登録はできません"
                Exit Try
            End If
            m_frmSyori.CountUp(1)
            Application.DoEvents()       '処理報告
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If
            'インボイス対応課税区分変更に伴い追加 End

            m_defaultHinBnrCd1 = m_lstHinBnr1(0).CD.Trim     '登録されている商品分類コード１のデフォルト(先頭)を取得
            'インボイス対応課税区分変更に伴い追加 Start
            Dim blnExistUriCd As Boolean = False
            ' The default sales code must exist as ZEIBUN 1 and the default purchase code as
            ' ZEIBUN 2, because CheckDataLine writes them into lines whose file lacks those
            ' columns. The loop leaves as soon as both are seen: with A2 at position 0 and Q2 at
            ' position 3, it stops after position 3.
            Dim blnExistSirCd As Boolean = False
            ' Reset on every run so the codes being checked and later used as defaults are A2 and
            ' Q2 whatever an earlier import left in these fields.
            m_defaultKazeiUriCd = "A2"                       'デフォルトコード
            m_defaultKazeiSirCd = "Q2"                       'デフォルトコード
            For ii As Integer = 0 To m_lstKazei.Count - 1
                If m_lstKazei(ii).ZEIBUN = 1 And m_lstKazei(ii).KAZEI.Trim = m_defaultKazeiUriCd Then
                    blnExistUriCd = True
                End If
                If m_lstKazei(ii).ZEIBUN = 2 And m_lstKazei(ii).KAZEI.Trim = m_defaultKazeiSirCd Then
                    blnExistSirCd = True
                End If
                If blnExistUriCd = True And blnExistSirCd = True Then
                    Exit For
                End If
            Next
            ' Sales is checked before purchase, so when both are missing only the A2 message is
            ' reported.
            If blnExistUriCd = False Then
                PO_ErrMsg = "課税マスタにA2が登録されていません"
                Exit Try
            End If
            If blnExistSirCd = False Then
                PO_ErrMsg = "課税マスタにQ2が登録されていません"
                Exit Try
            End If
            'インボイス対応課税区分変更に伴い追加 End

            intRtn = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                      & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                      & sf.GetMethod.Name
        End Try

        Return intRtn
    End Function

    ''' <summary>
    ''' 　オプショナルマスタを読み込む
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    Private Function GetOtherMaster(ByRef PO_ErrMsg As String) As Integer
        ' Loads only the lookups whose columns are mapped in m_arrID, so a file without a customer
        ' column never reads customers. It also records whether a short-name column is mapped.
        ' Depends on m_clsHin from GetMasterList_NeedAlways.
        Dim intRtn As Integer = -255

        Try
            Dim intResult As Integer

            PO_ErrMsg = ""

            ' Reset first so a short-name column mapped in an earlier import does not carry into
            ' this one.
            m_existIdRm = False
            For ii As Integer = 0 To m_arrID.Count - 1
                ' The short-name test sits outside the Select because that column needs no lookup
                ' list of its own.
                If m_arrID(ii) = ImportColumn.ProductShortName Then m_existIdRm = True      '略名の存在確認  m_existIdRm

                Select Case m_arrID(ii)
                    Case ImportColumn.BusinessUnitCode
                        m_clsJigyou = New OfficeStore(gcnnMain)
                        intResult = m_clsJigyou.GetJigyou(m_lstJigyou, PO_ErrMsg)
                        If intResult < 0 Then
                            Exit Try
                        End If
                    Case ImportColumn.ProductTypeCode
                        ' The product type list is read again on every import in the same session.
                        m_clsHinSyu = New ProductTypeStore(gcnnMain)
                        intResult = m_clsHinSyu.GetHinSyu(m_lstHinSyu, PO_ErrMsg, False)
                        If intResult < 0 Then
                            Exit Try
                        End If
                    Case ImportColumn.TOKSK_CD
                        m_clsToksk = New CLS_M32_Toksk(gcnnMain)
                        intResult = m_clsToksk.GetToksk(m_lstToksk, PO_ErrMsg)
                        If intResult < 0 Then
                            Exit Try
                        End If
                    Case ImportColumn.SIRSK_CD
                        m_clsSirsk = New CLS_M42_Sirsk(gcnnMain)
                        intResult = m_clsSirsk.GetSirsk(m_lstSirsk, PO_ErrMsg)
                        If intResult < 0 Then
                            Exit Try
                        End If
                    ' The product list is read once for each mapped accessory-code column, so
                    ' mapping three of them calls GetHin three times with the same list.
                    Case ImportColumn.HIN_CD_ACCESSORY_1 To ImportColumn.HIN_CD_ACCESSORY_10
                        intResult = m_clsHin.GetHin(m_lstHin, PO_ErrMsg)
                        If intResult < 0 Then
                            Exit Try
                        End If
                End Select

            Next

            intRtn = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                      & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                      & sf.GetMethod.Name
        End Try

        Return intRtn
    End Function

    ''' <summary>
    ''' データ行をチェックする
    ''' </summary>
    ''' <param name="PI_Line">[IN]インポートデータ行</param>
    ''' <param name="PO_Struct">[OUT]商品マスタ構造体</param>
    ''' <param name="PO_ErrMsg">[OUT]エラーメッセージ</param>
    ''' <returns></returns>
    Private Function CheckDataLine(ByVal PI_Line As String, ByRef PO_Struct As CLS_M52_Hin.gtypHin, ByRef PO_ErrMsg As String) As Integer
        ' Splits one data line, validates each field against the column mapped at its position and
        ' fills PO_Struct, then applies cross-field rules and stamps the audit fields. Returns 0
        ' on success, otherwise -255 with a message naming the field and its 1-based column. While
        ' processing the product code it sets m_existMyRec, calls FncLockMyRec and, for an
        ' existing code, reads that product into PO_Struct.
        Dim intRtn As Integer = -255
        Dim strTitle As String
        Dim blnExist As Boolean
        Dim eSjis As System.Text.Encoding
        ' Shift_JIS byte counts detect full-width text: a half-width character takes one byte and
        ' a full-width one two, so GetByteCount equals Length only for half-width text. For AB1
        ' both are 3; for A followed by one kanji the count is 3 against a length of 2, which is
        ' rejected.
        eSjis = System.Text.Encoding.GetEncoding("Shift_JIS")
        Dim arrLine() As String = Nothing

        Try
            Dim intResult As Integer

            PO_ErrMsg = ""

            'インポートされる商品マスタの初期値を空白にする
            PO_Struct.Initialize(True)

            'インポート項目になかった項目の場合の初期値を設定する
            PO_Struct.NM1 = "(名称なし)"                      '商品によって名前が異なることが想定されるため(名称なし)
            ' Defaults set before any column is read, so a new product keeps them when its file
            ' lacks those columns. The placeholder short name is what the ProductName case later
            ' recognises when it derives a short name.
            PO_Struct.RM = "(名称なし)"
            PO_Struct.HIN_BNR_CD1 = m_defaultHinBnrCd1        '商品分類１は登録済みの先頭コードを初期値にする
            PO_Struct.KAZEI_URICD = m_defaultKazeiUriCd       '課税区分売上コードはA2に既定インボイス対応課税区分変更に伴い追加
            PO_Struct.KAZEI_SIRCD = m_defaultKazeiSirCd       '課税区分仕入コードはQ2に既定インボイス対応課税区分変更に伴い追加
            ' The compensation tax default comes from m_defaultKazeiUriHosyo, which
            ' GetMasterList_NeedAlways neither resets nor checks.
            PO_Struct.KAZEI_URICD_HOSYO = m_defaultKazeiUriHosyo      '課税区分売上コード(補償料)はA2に既定インボイス対応課税区分変更に伴い追加
            PO_Struct.HOSYO_TYPE_FL = Definitions.genmHosyoTypeFl.TeiGaku   '補償料タイプは"定額"に既定
            PO_Struct.HOSYO_RITU = 0                          '補償料率は0に既定

            ' String.Split does not honour quotes: a quoted field that contains the separator,
            ' such as a name with a comma in a comma-separated file, becomes two fields and shifts
            ' every later column by one.
            If m_txtSeparator = enmTextSeparator.Tab Then
                arrLine = PI_Line.Split(CChar(vbTab))
            Else
                arrLine = PI_Line.Split(CChar(","))
            End If

            ' Fields beyond the mapped count are ignored; fewer fields than mapped columns is an
            ' error. A blank line splits into one empty field, so it fails here unless only one
            ' column is mapped.
            If arrLine.Length < m_arrID.Count Then
                PO_ErrMsg = "ファイルの項目数が足りません"
                Exit Try
            End If

            ' Field ii is interpreted by m_arrID(ii), so the file's column order must match the
            ' mapped order exactly. Fields are processed left to right, which matters where a case
            ' reads a value that an earlier column set.
            For ii As Integer = 0 To m_arrID.Count - 1                                      '商品マスタ項目をループする
                ' The trimmed value is written back into arrLine and copied into strWork, which is
                ' the value every case below uses.
                arrLine(ii) = arrLine(ii).Trim

                Dim strWork As String
                strWork = arrLine(ii).Trim
                If strWork = "" Then
                    'そのまま
                Else
                    ' Removes at most one quote at each end, so "ABC" becomes ABC; doubled quotes
                    ' inside a value are left as they are.
                    If strWork.Substring(0, 1) = """" Then '文頭が「"」ならカット
                        strWork = strWork.Substring(1)
                    End If
                    If strWork.Substring(strWork.Length - 1, 1) = """" Then '文尾が「"」ならカット
                        strWork = strWork.Substring(0, strWork.Length - 1)
                    End If
                End If

                Select Case m_arrID(ii)
                    ' The key column. Checks run in order: present, half-width only, no
                    ' apostrophe, none of the listed symbols, Com06_IsCdVal, then at most 14
                    ' characters. Because full-width text is rejected first, the character count
                    ' equals the byte count the message mentions.
                    Case ImportColumn.ProductCode       '商品コード(必須)
                        strTitle = "商品コード" & "  (" & ii + 1 & "列目)" & "  "
                        If strWork = "" Then
                            PO_ErrMsg = strTitle & "が指定されていません"
                            Exit Try
                        End If
                        If eSjis.GetByteCount(strWork) <> strWork.Length Then
                            PO_ErrMsg = strTitle & "に全角文字が入っています"
                            Exit Try
                        End If
                        If strWork.IndexOf("'") >= 0 Then
                            PO_ErrMsg = strTitle & "に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています" & "     値 = " & strWork
                            Exit Try
                        End If
                        ' Each forbidden symbol is tested with its own IndexOf; the full-width
                        ' brackets in the list are already rejected by the half-width test above.
                        If strWork.IndexOf("*") >= 0 Or strWork.IndexOf("/") >= 0 Or
                           strWork.IndexOf("!") >= 0 Or strWork.IndexOf("#") >= 0 Or
                           strWork.IndexOf("&") >= 0 Or strWork.IndexOf("?") >= 0 Or
                           strWork.IndexOf("@") >= 0 Or strWork.IndexOf("(") >= 0 Or
                           strWork.IndexOf(")") >= 0 Or strWork.IndexOf("<") >= 0 Or
                           strWork.IndexOf(">") >= 0 Or strWork.IndexOf("[") >= 0 Or
                           strWork.IndexOf("]") >= 0 Or strWork.IndexOf("「") >= 0 Or
                           strWork.IndexOf("」") >= 0 Or strWork.IndexOf("{") >= 0 Or
                           strWork.IndexOf("}") >= 0 Or strWork.IndexOf("【") >= 0 Or
                           strWork.IndexOf("】") >= 0 Or strWork.IndexOf("|") >= 0 Or
                           strWork.IndexOf("~") >= 0 Or strWork.IndexOf("`") >= 0 Or
                           strWork.IndexOf("^") >= 0 Or strWork.IndexOf("_") >= 0 Or
                           strWork.IndexOf("=") >= 0 Or strWork.IndexOf(":") >= 0 Or
                           strWork.IndexOf(";") >= 0 Then
                            PO_ErrMsg = strTitle & "に下記いずれかの使用禁止記号が入っています" & vbCrLf &
                                        "* / ! # & ? @ " & " () <> [] 「」{} 【】| ~ ` ^ _ = : ; " & vbCrLf &
                                        "値 = " & strWork
                            Exit Try
                        End If
                        If Com06_IsCdVal(strWork) = False Then
                            PO_ErrMsg = strTitle & "に a～z、A～Z、0～9および、半角記号（+ - $ % \ , .）以外の文字が入っています" & "     値 = " & strWork
                            Exit Try
                        End If
                        If strWork.Length > 14 Then
                            PO_ErrMsg = strTitle & "が" & 14 & "ﾊﾞｲﾄを超えています     値 = " & strWork
                            Exit Try
                        End If
                        PO_Struct.CD = strWork

                        ' Cleared first so the flag describes only this line's code and no value
                        ' from the previous line survives.
                        m_existMyRec = False
                        ' Called with the code just accepted. A result of 0 marks the product as
                        ' existing and reads it into this same PO_Struct with the All usage
                        ' filter; -150 marks it as new; any other result fails the line with the
                        ' message FncLockMyRec left.
                        intResult = m_clsHin.FncLockMyRec(PO_Struct.CD, PO_ErrMsg, -1)
                        If intResult = 0 Then
                            m_existMyRec = True
                            intResult = m_clsHin.GetOneHin(PO_Struct.CD, PO_Struct, PO_ErrMsg, MasterDefinitions.defFindSiyoKbn.All)   '物理削除だから画面の返戻コードは使わなくなった
                            If intResult < 0 Then
                                Exit Try
                            End If
                        ElseIf intResult = -150 Then
                            m_existMyRec = False
                        Else
                            Exit Try
                        End If

                    Case ImportColumn.ProductKana       '商品カナ名
                        ' Apostrophes become the full-width ’ before storing, as in every
                        ' free-text case here. The value then goes through Com06_StrCut with a
                        ' limit of 40, the byte count the heading tooltip gives, and no length
                        ' error is raised by this method.
                        strWork = strWork.Replace("'", "’")	'「’」に変換
                        strWork = Com06_StrCut(strWork, 40, "L", False)
                        PO_Struct.KM = strWork
                    Case ImportColumn.ProductName       '品名(必須)
                        strTitle = "品名  (" & ii + 1 & "列目)" & " "
                        If strWork = "" Then
                            PO_ErrMsg = "インポート項目に指定する場合、" & strTitle & "は必ず値を指定してください"
                            Exit Try
                        End If
                        strWork = strWork.Replace("'", "’")	'「’」に変換
                        strWork = Com06_StrCut(strWork, 40, "L", False)
                        PO_Struct.NM1 = strWork

                        ' When no short-name column is mapped, the short name follows the name,
                        ' cut with a limit of 20. A new product still holds the placeholder in RM,
                        ' so it is replaced; a structure whose RM already holds another non-blank
                        ' value keeps it.
                        If m_existIdRm = False Then                                         '略名の項目がファイルにない場合は20桁カットをかけて設定
                            If (PO_Struct.RM.Trim = "(名称なし)") Or (PO_Struct.RM.Trim = "") Then
                                PO_Struct.RM = Com06_StrCut(strWork, 20, "L", False)					'略名
                            End If
                        End If

                    Case ImportColumn.ProductShortName       '商品略名(必須)
                        strTitle = "商品略名  (" & ii + 1 & "列目)" & " "
                        If strWork = "" Then
                            PO_ErrMsg = "インポート項目に指定する場合、" & strTitle & "は必ず値を指定してください"
                            Exit Try
                        End If
                        strWork = strWork.Replace("'", "’")	'「’」に変換
                        strWork = Com06_StrCut(strWork, 20, "L", False)
                        PO_Struct.RM = strWork

                    Case ImportColumn.BusinessUnitCode    '事業所コード
                        ' Blank is accepted and stored as blank, which also blanks the office code
                        ' of an existing product; a non-blank code must match a code in the loaded
                        ' office list.
                        If strWork <> "" Then
                            blnExist = False
                            For jj As Integer = 0 To m_lstJigyou.Count - 1
                                If m_lstJigyou(jj).CD.Trim = strWork Then
                                    blnExist = True
                                    Exit For
                                End If
                            Next
                            If blnExist = False Then
                                PO_ErrMsg = "事業所コード  (" & ii + 1 & "列目)  " &
                                            "に未登録のコードが指定されています     値 = " & strWork
                                Exit Try
                            End If
                        End If
                        PO_Struct.JIGYOU_CD = strWork


                    ' Class 1 is required when mapped and must be a loaded level-1 code. Classes 2
                    ' and 3 are stored unchecked here and validated as a hierarchy after the loop,
                    ' since that needs class 1 from whichever column, or default, supplies it.
                    Case ImportColumn.ProductClass1Code  '商品分類１(必須)
                        strTitle = "商品分類コード１ (" & ii + 1 & "列目)" & "  "
                        If strWork = "" Then
                            PO_ErrMsg = "インポート項目に指定する場合、" & strTitle & "は必ず値を指定してください"
                            Exit Try
                        End If
                        blnExist = False
                        For jj As Integer = 0 To m_lstHinBnr1.Count - 1
                            If m_lstHinBnr1(jj).CD.Trim = strWork Then
                                blnExist = True
                                Exit For
                            End If
                        Next
                        If blnExist = False Then
                            PO_ErrMsg = strTitle & "に未登録のコードが指定されています     値 = " & strWork
                            Exit Try
                        End If

                        PO_Struct.HIN_BNR_CD1 = strWork

                    Case ImportColumn.ProductClass2Code  '商品分類２
                        PO_Struct.HIN_BNR_CD2 = strWork

                    Case ImportColumn.ProductClass3Code  '商品分類３
                        PO_Struct.HIN_BNR_CD3 = strWork

                    Case ImportColumn.ProductTypeCode   '商品種別
                        ' Unlike the office, customer and supplier codes, a mapped product type
                        ' column may not be blank.
                        If strWork = "" Then
                            PO_ErrMsg = "商品種別 (" & ii + 1 & "列目)  が指定されていません"
                            Exit Try
                        End If
                        blnExist = False
                        For jj As Integer = 0 To m_lstHinSyu.Count - 1
                            If m_lstHinSyu(jj).CD.Trim = strWork Then
                                blnExist = True
                                Exit For
                            End If
                        Next
                        If blnExist = False Then
                            PO_ErrMsg = "商品種別 (" & ii + 1 & "列目)  " &
                                        "に未登録のコードが指定されています     値 = " & strWork
                            Exit Try
                        End If

                        PO_Struct.HIN_SYU_CD = strWork

                    Case ImportColumn.KIZAI_FL     '機材タイプ
                        ' Comparison is on the trimmed text, so 1 passes but 01 or 1.0 is
                        ' rejected, and CInt runs only after the text is known to be 0 or 1. The
                        ' other flag columns below follow the same pattern with their own value
                        ' sets.
                        If strWork <> CStr(0) And strWork <> CStr(1) Then
                            PO_ErrMsg = "機材タイプ  (" & ii + 1 & "列目)  に " & 0 & ", " & 1 & " 以外の値が指定されています" &
                                        "     値 = " & strWork
                            Exit Try
                        End If
                        PO_Struct.KIZAI_FL = CInt(strWork)

                    Case ImportColumn.StockControlFlag  '在庫管理要否
                        ' Only the exact texts 不要 and 必要 are accepted; anything else, blank
                        ' included, fails.
                        If strWork <> "不要" And strWork <> "必要" Then
                            PO_ErrMsg = "在庫管理要否  (" & ii + 1 & "列目)  " &
                                        "に「不要」「必要」以外の値が指定されています     値 = " & strWork
                            Exit Try
                        End If

                        If strWork = "必要" Then
                            PO_Struct.ZAIKO_YOUHI = Definitions.genmZaikoYouhi.Need
                        Else
                            PO_Struct.ZAIKO_YOUHI = Definitions.genmZaikoYouhi.NotNeed
                        End If

                    Case ImportColumn.TANPIN_FL    '単品管理
                        If strWork <> "1" And strWork <> "0" Then
                            PO_ErrMsg = "単品管理  (" & ii + 1 & "列目)  に 1, 0 以外の値が指定されています     値 = " & strWork
                            Exit Try
                        End If
                        PO_Struct.TANPIN_FL = If(strWork = "1", True, False)

                    Case ImportColumn.MiscExpenseFlag	'諸経費区分
                        ' Any value for this column is refused while denCount on the structure is
                        ' not zero, even one equal to the current setting. The test reads
                        ' PO_Struct as it stands when this column is reached, so it reflects an
                        ' existing product only if the product code column came earlier.
                        If PO_Struct.denCount <> 0 Then
                            PO_ErrMsg = "伝票で１件以上使用している場合は、諸経費区分  (" & ii + 1 & "列目)  を変更できません "
                            Exit Try
                        End If
                        If strWork <> "1" And strWork <> "0" Then
                            PO_ErrMsg = "諸経費区分  (" & ii + 1 & "列目)  に「1」「0」以外の値が指定されています     値 = " & strWork
                            Exit Try
                        End If
                        PO_Struct.SYOKEIHI_FL = CInt(strWork)

                    Case ImportColumn.BUGYO_KARI_KMK	'奉行_借方科目
                        strTitle = "奉行_借方科目 (" & ii + 1 & "列目)" & "  "
                        ' Bugyo and Daijin account codes must be half-width and at most 4
                        ' characters. These and the Yayoi codes may still be blanked by the
                        ' accounting rules after the loop.
                        If eSjis.GetByteCount(strWork) <> strWork.Length Then
                            PO_ErrMsg = strTitle & "に全角文字が入っています"
                            Exit Try
                        End If
                        If strWork.Length > 4 Then
                            PO_ErrMsg = strTitle & "が" & 4 & "ﾊﾞｲﾄを超えています     値 = " & strWork
                            Exit Try
                        End If
                        PO_Struct.BUGYO_KARI_KMK = strWork

                    Case ImportColumn.BUGYO_KARI_HJO_FL	'奉行_借方補助使用フラグ
                        If strWork <> "1" And strWork <> "0" Then
                            PO_ErrMsg = "奉行_借方補助使用ﾌﾗｸﾞ  (" & ii + 1 & "列目)  に「1」「0」以外の値が指定されています" &
                                        "     値 = " & strWork
                            Exit Try
                        End If
                        PO_Struct.BUGYO_KARI_HJO_FL = CInt(strWork)

                    Case ImportColumn.BUGYO_KARI_HJO	'奉行_補助科目
                        strTitle = "奉行_補助科目 (" & ii + 1 & "列目)" & "  "
                        If eSjis.GetByteCount(strWork) <> strWork.Length Then
                            PO_ErrMsg = strTitle & "に全角文字が入っています"
                            Exit Try
                        End If
                        If strWork.Length > 4 Then
                            PO_ErrMsg = strTitle & "が" & 4 & "ﾊﾞｲﾄを超えています     値 = " & strWork
                            Exit Try
                        End If
                        PO_Struct.BUGYO_KARI_HJO = strWork

                    Case ImportColumn.DAIJIN_KARI_KMK          '大臣_借方科目
                        strTitle = "大臣_借方科目 (" & ii + 1 & "列目)" & "  "
                        If eSjis.GetByteCount(strWork) <> strWork.Length Then
                            PO_ErrMsg = strTitle & "に全角文字が入っています"
                            Exit Try
                        End If
                        If strWork.Length > 4 Then
                            PO_ErrMsg = strTitle & "が" & 4 & "ﾊﾞｲﾄを超えています     値 = " & strWork
                            Exit Try
                        End If
                        PO_Struct.DAIJIN_KARI_KMK = strWork

                    Case ImportColumn.DAIJIN_KARI_HJO_FL       '大臣_借方補助使用フラグ
                        If strWork <> "1" And strWork <> "0" Then
                            PO_ErrMsg = "大臣_借方補助使用ﾌﾗｸﾞ  (" & ii + 1 & "列目)  に「1」「0」以外の値が指定されています" &
                                        "     値 = " & strWork
                            Exit Try
                        End If
                        PO_Struct.DAIJIN_KARI_HJO_FL = CInt(strWork)

                    Case ImportColumn.DAIJIN_KARI_HJO          '大臣_補助科目
                        strTitle = "大臣_補助科目 (" & ii + 1 & "列目)" & "  "
                        If eSjis.GetByteCount(strWork) <> strWork.Length Then
                            PO_ErrMsg = strTitle & "に全角文字が入っています"
                            Exit Try
                        End If
                        If strWork.Length > 4 Then
                            PO_ErrMsg = strTitle & "が" & 4 & "ﾊﾞｲﾄを超えています     値 = " & strWork
                            Exit Try
                        End If
                        PO_Struct.DAIJIN_KARI_HJO = strWork

                    Case ImportColumn.YAYOI_KARI_KMK           '弥生_借方科目
                        strTitle = "弥生_借方科目 (" & ii + 1 & "列目)" & "  "
                        ' Yayoi codes are checked only by length, at most 24 characters; no
                        ' half-width test applies to them.
                        If strWork.Length > 24 Then
                            PO_ErrMsg = strTitle & "が" & 24 & "ﾊﾞｲﾄを超えています     値 = " & strWork
                            Exit Try
                        End If
                        PO_Struct.YAYOI_KARI_KMK = strWork

                    Case ImportColumn.YAYOI_KARI_HJO_FL        '弥生_借方補助使用フラグ
                        If strWork <> "1" And strWork <> "0" Then
                            PO_ErrMsg = "弥生_借方補助使用ﾌﾗｸﾞ  (" & ii + 1 & "列目)  に「1」「0」以外の値が指定されています" &
                                        "     値 = " & strWork
                            Exit Try
                        End If
                        PO_Struct.YAYOI_KARI_HJO_FL = CInt(strWork)

                    Case ImportColumn.YAYOI_KARI_HJO           '弥生_補助科目
                        strTitle = "弥生_補助科目 (" & ii + 1 & "列目)" & "  "
                        If strWork.Length > 24 Then
                            PO_ErrMsg = strTitle & "が" & 24 & "ﾊﾞｲﾄを超えています     値 = " & strWork
                            Exit Try
                        End If
                        PO_Struct.YAYOI_KARI_HJO = strWork

                    Case ImportColumn.ProductCategory1 To ImportColumn.ProductCategory5      '商品区分1～5
                        ' The number in the title is the offset within the range, e.g.
                        ' ProductCategory4 - ProductCategory1 + 1 = 4.
                        strTitle = "商品区分" & m_arrID(ii) - ImportColumn.ProductCategory1 + 1 & "  (" & ii + 1 & "列目)" & "  "
                        If eSjis.GetByteCount(strWork) <> strWork.Length Then
                            PO_ErrMsg = strTitle & "に全角文字が入っています"
                            Exit Try
                        End If
                        If strWork.IndexOf("'") >= 0 Then
                            PO_ErrMsg = strTitle & "に半角の「'(ｼﾝｸﾞﾙｸｫｰﾃｰｼｮﾝ）」が入っています" & "     値 = " & strWork
                            Exit Try
                        End If
                        ' After the half-width and apostrophe checks the value goes through
                        ' Com06_StrCut with a limit of 1, matching the one-character rule the
                        ' heading tooltip states.
                        strWork = Com06_StrCut(strWork, 1, "L", False)
                        Select Case m_arrID(ii)
                            Case ImportColumn.ProductCategory1
                                PO_Struct.HIN_KBN1 = strWork
                            Case ImportColumn.ProductCategory2
                                PO_Struct.HIN_KBN2 = strWork
                            Case ImportColumn.ProductCategory3
                                PO_Struct.HIN_KBN3 = strWork
                            Case ImportColumn.ProductCategory4
                                PO_Struct.HIN_KBN4 = strWork
                            Case ImportColumn.ProductCategory5
                                PO_Struct.HIN_KBN5 = strWork
                        End Select

                    Case ImportColumn.KAZEI_URICD                                   '課税区分売上コード
                        strTitle = "課税区分売上ｺｰﾄﾞ  (" & ii + 1 & "列目)" & "  "
                        ' A mapped tax column may not be blank. Sales codes must exist with ZEIBUN
                        ' 1 and purchase codes with ZEIBUN 2, so a purchase code such as Q2 given
                        ' in this sales column is reported as unregistered.
                        If strWork = "" Then
                            PO_ErrMsg = "インポート項目に指定する場合、" & strTitle & "は必ず値を指定してください"
                            Exit Try
                        End If
                        'インボイス対応課税区分変更に伴い追加 Start
                        blnExist = False
                        For jj As Integer = 0 To m_lstKazei.Count - 1
                            If m_lstKazei(jj).ZEIBUN = 1 And m_lstKazei(jj).KAZEI = strWork Then
                                blnExist = True
                                Exit For
                            End If
                        Next
                        If blnExist = False Then
                            PO_ErrMsg = strTitle & "に未登録のコードが指定されています     値 = " & strWork
                            Exit Try
                        End If
                        PO_Struct.KAZEI_URICD = strWork
                        'インボイス対応課税区分変更に伴い追加 End

                    Case ImportColumn.KAZEI_SIRCD                                   '課税区分仕入コード
                        strTitle = "課税区分仕入ｺｰﾄﾞ  (" & ii + 1 & "列目)" & "  "
                        If strWork = "" Then
                            PO_ErrMsg = "インポート項目に指定する場合、" & strTitle & "は必ず値を指定してください"
                            Exit Try
                        End If
                        'インボイス対応課税区分変更に伴い追加 Start
                        blnExist = False
                        For jj As Integer = 0 To m_lstKazei.Count - 1
                            If m_lstKazei(jj).ZEIBUN = 2 And m_lstKazei(jj).KAZEI = strWork Then
                                blnExist = True
                                Exit For
                            End If
                        Next
                        If blnExist = False Then
                            PO_ErrMsg = strTitle & "に未登録のコードが指定されています     値 = " & strWork
                            Exit Try
                        End If
                        PO_Struct.KAZEI_SIRCD = strWork
                        'インボイス対応課税区分変更に伴い追加 End

                    Case ImportColumn.KAZEI_URICD_HOSYO                             'インボイス対応課税区分変更に伴い追加 課税区分売上コード(補償料)
                        strTitle = "課税区分売上ｺｰﾄﾞ補償料  (" & ii + 1 & "列目)" & "  "
                        If strWork = "" Then
                            PO_ErrMsg = "インポート項目に指定する場合、" & strTitle & "は必ず値を指定してください"
                            Exit Try
                        End If
                        ' The compensation sales code is checked against the same ZEIBUN 1 entries
                        ' as the ordinary sales code.
                        blnExist = False
                        For jj As Integer = 0 To m_lstKazei.Count - 1
                            If m_lstKazei(jj).ZEIBUN = 1 And m_lstKazei(jj).KAZEI = strWork Then
                                blnExist = True
                                Exit For
                            End If
                        Next
                        If blnExist = False Then
                            PO_ErrMsg = strTitle & "に未登録のコードが指定されています     値 = " & strWork
                            Exit Try
                        End If
                        PO_Struct.KAZEI_URICD_HOSYO = strWork

                    Case ImportColumn.TANA_HOU                                      '棚卸評価法
                        ' Only 1 and 3 are valid; the single-item rule after the loop narrows this
                        ' further when TANPIN_FL is set.
                        If strWork <> CStr(1) And strWork <> CStr(3) Then
                            PO_ErrMsg = "棚卸評価法  (" & ii + 1 & "列目)  に " & 1 & ", " & 3 & " 以外の値が指定されています" &
                                        "     値 = " & strWork
                            Exit Try
                        End If
                        PO_Struct.TANA_HOU = CInt(strWork)

                    Case ImportColumn.GENKA_HOU                                    '販売原価計算法
                        If strWork <> CStr(0) And strWork <> CStr(1) Then
                            PO_ErrMsg = "販売原価計算法  (" & ii + 1 & "列目)  に " & 0 & ", " & 1 & " 以外の値が指定されています" &
                                        "     値 = " & strWork
                            Exit Try
                        End If
                        PO_Struct.GENKA_HOU = CInt(strWork)

                    Case ImportColumn.HOSYO_TYPE_FL                                 '補償料タイプ
                        If strWork <> CStr(1) And strWork <> CStr(0) Then
                            PO_ErrMsg = "補償料タイプ  (" & ii + 1 & "列目)  に " & 1 & ", " & 0 & " 以外の値が指定されています" &
                                        "     値 = " & strWork
                            Exit Try
                        End If
                        PO_Struct.HOSYO_TYPE_FL = CInt(strWork)

                    Case ImportColumn.HOSYO_RITU                                    '補償料率
                        strTitle = "補償料率 (" & ii + 1 & "列目)" & "  "
                        ' IsNumeric is False for blank text, so a mapped numeric column may not be
                        ' left empty.
                        If IsNumeric(strWork) = False Then
                            PO_ErrMsg = strTitle & "が数値ではありません     値 = " & strWork
                            Exit Try
                        End If
                        If CDec(strWork) < 0 Or
                           CDec(strWork) > 255 Then
                            PO_ErrMsg = strTitle & "が範囲外(0～255)です     値 = " & strWork
                            Exit Try
                        End If
                        ' The range is tested on the decimal value and CInt then rounds halves to
                        ' even: 2.5 is stored as 2, 3.5 as 4 and 254.5 as 254.
                        PO_Struct.HOSYO_RITU = CInt(strWork)

                    Case ImportColumn.HOSYO_NISSU                                   '保証日数
                        strTitle = "保証日数 (" & ii + 1 & "列目)" & "  "
                        If IsNumeric(strWork) = False Then
                            PO_ErrMsg = strTitle & "が数値ではありません     値 = " & strWork
                            Exit Try
                        End If
                        ' Same numeric pattern with the range 0 to 99; 98.5 passes and CInt stores
                        ' 98, while 99.5 already fails the range test.
                        If CDec(strWork) < 0 Or
                           CDec(strWork) > 99 Then
                            PO_ErrMsg = strTitle & "が範囲外(0～99)です     値 = " & strWork
                            Exit Try
                        End If
                        PO_Struct.HOSYO_NISSU = CInt(strWork)

                    ' All price fields share one rule. The first inner Select only picks the title
                    ' for messages, then the numeric and 0 to 999999999 checks run, then the
                    ' second inner Select stores CDec of the text. Every member of the range has a
                    ' branch in both, so Case Else is reached only if a member is added to the
                    ' range without a branch in both selects.
                    Case ImportColumn.HGEN_TNK_NUKI To ImportColumn.StockPriceExTax          '金額系項目

                        Select Case m_arrID(ii)
                            Case ImportColumn.HGEN_TNK_NUKI                 '標準原価単価(税抜)
                                strTitle = "[販売]標準原価単価(税抜)  (" & ii + 1 & "列目)" & "  "
                            Case ImportColumn.HSIR_TNK_NUKI                 '標準仕入単価(税抜)
                                strTitle = "[販売]標準仕入単価(税抜)  (" & ii + 1 & "列目)" & "  "
                            Case ImportColumn.HURI_TNK_NUKI                 '標準売上単価(税抜)
                                strTitle = "[販売]標準売上単価(税抜)  (" & ii + 1 & "列目)" & "  "
                            Case ImportColumn.URI_TNK1_NUKI                 '売上単価１(税抜)
                                strTitle = "[販売]売上単価１(税抜)  (" & ii + 1 & "列目)" & "  "
                            Case ImportColumn.URI_TNK2_NUKI                 '売上単価２(税抜)
                                strTitle = "[販売]売上単価２(税抜)  (" & ii + 1 & "列目)" & "  "
                            Case ImportColumn.URI_TNK3_NUKI                 '売上単価３(税抜)
                                strTitle = "[販売]売上単価３(税抜)  (" & ii + 1 & "列目)" & "  "
                            Case ImportColumn.URI_TNK4_NUKI                 '売上単価４(税抜)
                                strTitle = "[販売]売上単価４(税抜)  (" & ii + 1 & "列目)" & "  "

                            Case ImportColumn.HGEN_TNK_NUKI_KIHON           '標準原価単価(税抜)
                                strTitle = "[基本]標準原価単価(税抜)  (" & ii + 1 & "列目)" & "  "
                            Case ImportColumn.HURI_TNK_NUKI_KIHON           '標準売上単価(税抜)
                                strTitle = "[基本]標準売上単価(税抜)  (" & ii + 1 & "列目)" & "  "
                            Case ImportColumn.URI_TNK1_NUKI_KIHON           '売上単価１(税抜)
                                strTitle = "[基本]売上単価１(税抜)  (" & ii + 1 & "列目)" & "  "
                            Case ImportColumn.URI_TNK2_NUKI_KIHON           '売上単価２(税抜)
                                strTitle = "[基本]売上単価２(税抜)  (" & ii + 1 & "列目)" & "  "
                            Case ImportColumn.URI_TNK3_NUKI_KIHON           '売上単価３(税抜)
                                strTitle = "[基本]売上単価３(税抜)  (" & ii + 1 & "列目)" & "  "
                            Case ImportColumn.URI_TNK4_NUKI_KIHON           '売上単価４(税抜)
                                strTitle = "[基本]売上単価４(税抜)  (" & ii + 1 & "列目)" & "  "

                            Case ImportColumn.HGEN_TNK_NUKI_HOSYO           '標準原価単価(税抜)
                                strTitle = "[補償]標準原価単価(税抜)  (" & ii + 1 & "列目)" & "  "
                            Case ImportColumn.HURI_TNK_NUKI_HOSYO           '標準売上単価(税抜)
                                strTitle = "[補償]標準売上単価(税抜)  (" & ii + 1 & "列目)" & "  "
                            Case ImportColumn.URI_TNK1_NUKI_HOSYO           '売上単価１(税抜)
                                strTitle = "[補償]売上単価１(税抜)  (" & ii + 1 & "列目)" & "  "
                            Case ImportColumn.URI_TNK2_NUKI_HOSYO           '売上単価２(税抜)
                                strTitle = "[補償]売上単価２(税抜)  (" & ii + 1 & "列目)" & "  "
                            Case ImportColumn.URI_TNK3_NUKI_HOSYO           '売上単価３(税抜)
                                strTitle = "[補償]売上単価３(税抜)  (" & ii + 1 & "列目)" & "  "
                            Case ImportColumn.URI_TNK4_NUKI_HOSYO           '売上単価４(税抜)
                                strTitle = "[補償]売上単価４(税抜)  (" & ii + 1 & "列目)" & "  "

                            Case ImportColumn.HGEN_TNK_NUKI_RENT            '標準原価単価(税抜)
                                strTitle = "[ﾚﾝﾀﾙ_一括]標準原価単価(税抜)  (" & ii + 1 & "列目)" & "  "
                            Case ImportColumn.HURI_TNK_NUKI_RENT            '標準売上単価(税抜)
                                strTitle = "[ﾚﾝﾀﾙ_一括]標準売上単価(税抜)  (" & ii + 1 & "列目)" & "  "
                            Case ImportColumn.URI_TNK1_NUKI_RENT            '売上単価１(税抜)
                                strTitle = "[ﾚﾝﾀﾙ_一括]売上単価１(税抜)  (" & ii + 1 & "列目)" & "  "
                            Case ImportColumn.URI_TNK2_NUKI_RENT            '売上単価２(税抜)
                                strTitle = "[ﾚﾝﾀﾙ_一括]売上単価２(税抜)  (" & ii + 1 & "列目)" & "  "
                            Case ImportColumn.URI_TNK3_NUKI_RENT            '売上単価３(税抜)
                                strTitle = "[ﾚﾝﾀﾙ_一括]売上単価３(税抜)  (" & ii + 1 & "列目)" & "  "
                            Case ImportColumn.URI_TNK4_NUKI_RENT            '売上単価４(税抜)
                                strTitle = "[ﾚﾝﾀﾙ_一括]売上単価４(税抜)  (" & ii + 1 & "列目)" & "  "

                            Case ImportColumn.HGEN_TNK_NUKI_HI              '標準原価単価(税抜)
                                strTitle = "[ﾚﾝﾀﾙ_日]標準原価単価(税抜)  (" & ii + 1 & "列目)" & "  "
                            Case ImportColumn.HURI_TNK_NUKI_HI              '標準売上単価(税抜)
                                strTitle = "[ﾚﾝﾀﾙ_日]標準売上単価(税抜)  (" & ii + 1 & "列目)" & "  "
                            Case ImportColumn.URI_TNK1_NUKI_HI              '売上単価１(税抜)
                                strTitle = "[ﾚﾝﾀﾙ_日]売上単価１(税抜)  (" & ii + 1 & "列目)" & "  "
                            Case ImportColumn.URI_TNK2_NUKI_HI              '売上単価２(税抜)
                                strTitle = "[ﾚﾝﾀﾙ_日]売上単価２(税抜)  (" & ii + 1 & "列目)" & "  "
                            Case ImportColumn.URI_TNK3_NUKI_HI              '売上単価３(税抜)
                                strTitle = "[ﾚﾝﾀﾙ_日]売上単価３(税抜)  (" & ii + 1 & "列目)" & "  "
                            Case ImportColumn.URI_TNK4_NUKI_HI              '売上単価４(税抜)
                                strTitle = "[ﾚﾝﾀﾙ_日]売上単価４(税抜)  (" & ii + 1 & "列目)" & "  "

                            Case ImportColumn.HGEN_TNK_NUKI_TUKI            '標準原価単価(税抜)
                                strTitle = "[ﾚﾝﾀﾙ_月]標準原価単価(税抜)  (" & ii + 1 & "列目)" & "  "
                            Case ImportColumn.HURI_TNK_NUKI_TUKI            '標準売上単価(税抜)
                                strTitle = "[ﾚﾝﾀﾙ_月]標準売上単価(税抜)  (" & ii + 1 & "列目)" & "  "
                            Case ImportColumn.URI_TNK1_NUKI_TUKI            '売上単価１(税抜)
                                strTitle = "[ﾚﾝﾀﾙ_月]売上単価１(税抜)  (" & ii + 1 & "列目)" & "  "
                            Case ImportColumn.URI_TNK2_NUKI_TUKI            '売上単価２(税抜)
                                strTitle = "[ﾚﾝﾀﾙ_月]売上単価２(税抜)  (" & ii + 1 & "列目)" & "  "
                            Case ImportColumn.URI_TNK3_NUKI_TUKI            '売上単価３(税抜)
                                strTitle = "[ﾚﾝﾀﾙ_月]売上単価３(税抜)  (" & ii + 1 & "列目)" & "  "
                            Case ImportColumn.URI_TNK4_NUKI_TUKI            '売上単価４(税抜)
                                strTitle = "[ﾚﾝﾀﾙ_月]売上単価４(税抜)  (" & ii + 1 & "列目)" & "  "

                            Case ImportColumn.MESSON_TNK_NUKI               '滅失単価
                                strTitle = "滅失単価(税抜)  (" & ii + 1 & "列目)" & "  "
                            Case ImportColumn.StockPriceExTax               '在庫単価
                                strTitle = "在庫単価(税抜)  (" & ii + 1 & "列目)" & "  "
                            Case Else
                                PO_ErrMsg = "システムエラー（項目割り振り）"
                                Exit Try
                        End Select
                        ' Blank fails here, so a mapped price column must hold a number, 0
                        ' included; a decimal value passes and is stored as Decimal without
                        ' rounding.
                        If IsNumeric(strWork) = False Then
                            PO_ErrMsg = strTitle & "が数値ではありません     値 = " & strWork
                            Exit Try
                        End If
                        If CDec(strWork) < 0 Or
                           CDec(strWork) > 999999999 Then
                            PO_ErrMsg = strTitle & "が範囲外(0～" & 999999999 & ")です     値 = " & strWork
                            Exit Try
                        End If

                        '金額系項目は代入
                        Select Case m_arrID(ii)
                            Case ImportColumn.HGEN_TNK_NUKI             '標準原価単価(税抜)
                                PO_Struct.HGEN_TNK_NUKI = CDec(strWork)
                            Case ImportColumn.HSIR_TNK_NUKI             '標準仕入単価(税抜)
                                PO_Struct.HSIR_TNK_NUKI = CDec(strWork)
                            Case ImportColumn.HURI_TNK_NUKI             '標準売上単価(税抜)
                                PO_Struct.HURI_TNK_NUKI = CDec(strWork)
                            Case ImportColumn.URI_TNK1_NUKI             '売上単価１(税抜)
                                PO_Struct.URI_TNK1_NUKI = CDec(strWork)
                            Case ImportColumn.URI_TNK2_NUKI             '売上単価２(税抜)
                                PO_Struct.URI_TNK2_NUKI = CDec(strWork)
                            Case ImportColumn.URI_TNK3_NUKI             '売上単価３(税抜)
                                PO_Struct.URI_TNK3_NUKI = CDec(strWork)
                            Case ImportColumn.URI_TNK4_NUKI             '売上単価４(税抜)
                                PO_Struct.URI_TNK4_NUKI = CDec(strWork)

                            Case ImportColumn.HGEN_TNK_NUKI_KIHON       '標準原価単価(税抜)
                                PO_Struct.HGEN_TNK_NUKI_KIHON = CDec(strWork)
                            Case ImportColumn.HURI_TNK_NUKI_KIHON       '標準売上単価(税抜)
                                PO_Struct.HURI_TNK_NUKI_KIHON = CDec(strWork)
                            Case ImportColumn.URI_TNK1_NUKI_KIHON       '売上単価１(税抜)
                                PO_Struct.URI_TNK1_NUKI_KIHON = CDec(strWork)
                            Case ImportColumn.URI_TNK2_NUKI_KIHON       '売上単価２(税抜)
                                PO_Struct.URI_TNK2_NUKI_KIHON = CDec(strWork)
                            Case ImportColumn.URI_TNK3_NUKI_KIHON       '売上単価３(税抜)
                                PO_Struct.URI_TNK3_NUKI_KIHON = CDec(strWork)
                            Case ImportColumn.URI_TNK4_NUKI_KIHON       '売上単価４(税抜)
                                PO_Struct.URI_TNK4_NUKI_KIHON = CDec(strWork)

                            Case ImportColumn.HGEN_TNK_NUKI_HOSYO       '標準原価単価(税抜)
                                PO_Struct.HGEN_TNK_NUKI_HOSYO = CDec(strWork)
                            Case ImportColumn.HURI_TNK_NUKI_HOSYO       '標準売上単価(税抜)
                                PO_Struct.HURI_TNK_NUKI_HOSYO = CDec(strWork)
                            Case ImportColumn.URI_TNK1_NUKI_HOSYO       '売上単価１(税抜)
                                PO_Struct.URI_TNK1_NUKI_HOSYO = CDec(strWork)
                            Case ImportColumn.URI_TNK2_NUKI_HOSYO       '売上単価２(税抜)
                                PO_Struct.URI_TNK2_NUKI_HOSYO = CDec(strWork)
                            Case ImportColumn.URI_TNK3_NUKI_HOSYO       '売上単価３(税抜)
                                PO_Struct.URI_TNK3_NUKI_HOSYO = CDec(strWork)
                            Case ImportColumn.URI_TNK4_NUKI_HOSYO       '売上単価４(税抜)
                                PO_Struct.URI_TNK4_NUKI_HOSYO = CDec(strWork)

                            Case ImportColumn.HGEN_TNK_NUKI_RENT        '標準原価単価(税抜)
                                PO_Struct.HGEN_TNK_NUKI_RENT = CDec(strWork)
                            Case ImportColumn.HURI_TNK_NUKI_RENT        '標準売上単価(税抜)
                                PO_Struct.HURI_TNK_NUKI_RENT = CDec(strWork)
                            Case ImportColumn.URI_TNK1_NUKI_RENT        '売上単価１(税抜)
                                PO_Struct.URI_TNK1_NUKI_RENT = CDec(strWork)
                            Case ImportColumn.URI_TNK2_NUKI_RENT        '売上単価２(税抜)
                                PO_Struct.URI_TNK2_NUKI_RENT = CDec(strWork)
                            Case ImportColumn.URI_TNK3_NUKI_RENT        '売上単価３(税抜)
                                PO_Struct.URI_TNK3_NUKI_RENT = CDec(strWork)
                            Case ImportColumn.URI_TNK4_NUKI_RENT        '売上単価４(税抜)
                                PO_Struct.URI_TNK4_NUKI_RENT = CDec(strWork)

                            Case ImportColumn.HGEN_TNK_NUKI_HI          '標準原価単価(税抜)
                                PO_Struct.HGEN_TNK_NUKI_HI = CDec(strWork)
                            Case ImportColumn.HURI_TNK_NUKI_HI          '標準売上単価(税抜)
                                PO_Struct.HURI_TNK_NUKI_HI = CDec(strWork)
                            Case ImportColumn.URI_TNK1_NUKI_HI          '売上単価１(税抜)
                                PO_Struct.URI_TNK1_NUKI_HI = CDec(strWork)
                            Case ImportColumn.URI_TNK2_NUKI_HI          '売上単価２(税抜)
                                PO_Struct.URI_TNK2_NUKI_HI = CDec(strWork)
                            Case ImportColumn.URI_TNK3_NUKI_HI          '売上単価３(税抜)
                                PO_Struct.URI_TNK3_NUKI_HI = CDec(strWork)
                            Case ImportColumn.URI_TNK4_NUKI_HI          '売上単価４(税抜)
                                PO_Struct.URI_TNK4_NUKI_HI = CDec(strWork)

                            Case ImportColumn.HGEN_TNK_NUKI_TUKI        '標準原価単価(税抜)
                                PO_Struct.HGEN_TNK_NUKI_TUKI = CDec(strWork)
                            Case ImportColumn.HURI_TNK_NUKI_TUKI        '標準売上単価(税抜)
                                PO_Struct.HURI_TNK_NUKI_TUKI = CDec(strWork)
                            Case ImportColumn.URI_TNK1_NUKI_TUKI        '売上単価１(税抜)
                                PO_Struct.URI_TNK1_NUKI_TUKI = CDec(strWork)
                            Case ImportColumn.URI_TNK2_NUKI_TUKI        '売上単価２(税抜)
                                PO_Struct.URI_TNK2_NUKI_TUKI = CDec(strWork)
                            Case ImportColumn.URI_TNK3_NUKI_TUKI        '売上単価３(税抜)
                                PO_Struct.URI_TNK3_NUKI_TUKI = CDec(strWork)
                            Case ImportColumn.URI_TNK4_NUKI_TUKI        '売上単価４(税抜)
                                PO_Struct.URI_TNK4_NUKI_TUKI = CDec(strWork)

                            Case ImportColumn.MESSON_TNK_NUKI           '滅失単価
                                PO_Struct.MESSON_TNK_NUKI = CDec(strWork)
                            Case ImportColumn.StockPriceExTax           '在庫単価
                                PO_Struct.ZAIKO_TNK_NUKI = CDec(strWork)
                            Case Else
                                PO_ErrMsg = "システムエラー（項目割り振り）"
                                Exit Try
                        End Select

                    ' The unit name is cut with a limit of 4 after apostrophe replacement, with no
                    ' error for longer text.
                    Case ImportColumn.TANI_NM                                       '単位名称
                        strWork = strWork.Replace("'", "’")	'「’」に変換
                        strWork = Com06_StrCut(strWork, 4, "L", False)
                        PO_Struct.TANI_NM = strWork

                    Case ImportColumn.TOKSK_CD                                      '得意先コード
                        ' Blank is allowed and stored as blank; a non-blank code must be in the
                        ' customer list that GetOtherMaster loaded because this column is mapped.
                        ' The supplier column below follows the same rule with its own list.
                        If strWork <> "" Then
                            blnExist = False
                            For jj As Integer = 0 To m_lstToksk.Count - 1
                                If m_lstToksk(jj).CD.Trim = strWork Then
                                    blnExist = True
                                    Exit For
                                End If
                            Next
                            If blnExist = False Then
                                PO_ErrMsg = "得意先ｺｰﾄﾞ  (" & ii + 1 & "列目)  " &
                                            "に未登録のコードが指定されています     値 = " & strWork
                                Exit Try
                            End If
                        End If
                        PO_Struct.TOKSK_CD = strWork

                    Case ImportColumn.SIRSK_CD                                      '仕入先コード
                        If strWork <> "" Then
                            blnExist = False
                            For jj As Integer = 0 To m_lstSirsk.Count - 1
                                If m_lstSirsk(jj).CD.Trim = strWork Then
                                    blnExist = True
                                    Exit For
                                End If
                            Next
                            If blnExist = False Then
                                PO_ErrMsg = "仕入先ｺｰﾄﾞ  (" & ii + 1 & "列目)  " &
                                            "に未登録のコードが指定されています     値 = " & strWork
                                Exit Try
                            End If
                        End If
                        PO_Struct.SIRSK_CD = strWork

                    Case ImportColumn.TANI_JUR                                      '単位重量
                        strTitle = "単位重量  (" & ii + 1 & "列目)" & "  "
                        If IsNumeric(strWork) = False Then
                            PO_ErrMsg = strTitle & "が数値ではありません     値 = " & strWork
                            Exit Try
                        End If
                        ' Weight must be numeric and from 0 to 9999999. The range is tested on
                        ' the same full decimal from CDec that is stored.
                        If CDec(strWork) < 0 Or
                           CDec(strWork) > 9999999 Then
                            PO_ErrMsg = strTitle & "が範囲外です(指定可能範囲　0～" & 9999999 & ")     値 = " & strWork
                            Exit Try
                        End If
                        PO_Struct.TANI_JUR = CDec(strWork)
                    Case ImportColumn.KAKERITU_YOUHI                                '掛率使用要否
                        If strWork <> "不要" And strWork <> "必要" Then
                            PO_ErrMsg = "掛率使用要否  (" & ii + 1 & "列目)  に「不要」「必要」以外の値が指定されています" &
                                        "     値 = " & strWork
                            Exit Try
                        Else
                            If strWork = "必要" Then
                                PO_Struct.KAKERITU_YOUHI = Definitions.genmKakerituYouhi.Need
                            Else
                                PO_Struct.KAKERITU_YOUHI = Definitions.genmKakerituYouhi.NotNeed
                            End If
                        End If

                    Case ImportColumn.AmountRoundingMode                            '金額端数区分
                        ' Three values are valid, 0, 1 and 2, compared as text before CInt.
                        If strWork <> CStr(0) And strWork <> CStr(1) And strWork <> CStr(2) Then
                            PO_ErrMsg = "金額端数区分  (" & ii + 1 & "列目)  に " & 0 & ", " & 1 & ", " & 2 & " 以外の値が指定されています" &
                                        "     値 = " & strWork
                            Exit Try
                        End If
                        PO_Struct.KNG_HSU_FL = CInt(strWork)

                    Case ImportColumn.GAZO_PATH                                     '画像パス
                        strWork = strWork.Replace("'", "’")	'「’」に変換
                        ' Image path and comment both use a limit of 500, which the heading
                        ' tooltip presents as 500 bytes or 250 full-width characters.
                        strWork = Com06_StrCut(strWork, 500, "L", False)
                        PO_Struct.GAZO_PATH = strWork

                    Case ImportColumn.COMMENT                                       'コメント
                        strWork = strWork.Replace("'", "’")	'「’」に変換
                        strWork = Com06_StrCut(strWork, 500, "L", False)
                        PO_Struct.COMMENT = strWork

                    Case ImportColumn.NOUHIN_PRIN_FL                                '貸渡書印刷区分
                        If strWork <> CStr(1) And strWork <> CStr(0) Then
                            PO_ErrMsg = "貸渡書印刷区分  (" & ii + 1 & "列目)  に " & 1 & ", " & 0 & " 以外の値が指定されています" &
                                        "     値 = " & strWork
                            Exit Try
                        End If
                        PO_Struct.NOUHIN_PRIN_FL = CInt(strWork)

                    Case ImportColumn.SYUKKA_PRIN_FL                                '出荷指示書印刷区分
                        If strWork <> CStr(1) And strWork <> CStr(0) Then
                            PO_ErrMsg = "出荷指示書印刷区分  (" & ii + 1 & "列目)  に " & 1 & ", " & 0 & " 以外の値が指定されています" &
                                        "     値 = " & strWork
                            Exit Try
                        End If
                        PO_Struct.SYUKKA_PRIN_FL = CInt(strWork)

                    Case ImportColumn.HIN_CD_ACCESSORY_1 To ImportColumn.HIN_CD_ACCESSORY_10
                        strTitle = "付属品　商品ｺｰﾄﾞ " & m_arrID(ii) - ImportColumn.HIN_CD_ACCESSORY_1 + 1 & "(" & ii + 1 & "列目)" & "  "
                        ' Blank stores blank, which empties that accessory slot on an existing
                        ' product; a non-blank code may not equal the product's own code and must
                        ' be in the product list.
                        If strWork <> "" Then
                            ' PO_Struct.CD holds this line's code only if the product code column
                            ' appears earlier in the file; otherwise the self-reference test
                            ' compares against whatever CD held at this point.
                            If PO_Struct.CD.Trim = strWork Then
                                PO_ErrMsg = strTitle & "  (" & ii + 1 & "列目)  " &
                                            "と付属品設定先の商品コードが同じです     値 = " & strWork
                                Exit Try
                            End If
                            blnExist = False
                            ' m_lstHin was read before the transaction began and Kousin does not
                            ' extend it, so a product added earlier in this same file is not found
                            ' here.
                            For jj As Integer = 0 To m_lstHin.Count - 1
                                If m_lstHin(jj).CD.Trim = strWork Then
                                    blnExist = True
                                    Exit For
                                End If
                            Next
                            If blnExist = False Then
                                PO_ErrMsg = strTitle & "  (" & ii + 1 & "列目)  " &
                                            "に未登録の商品コードが指定されています     値 = " & strWork
                                Exit Try
                            End If
                        End If
                        Select Case m_arrID(ii)
                            Case ImportColumn.HIN_CD_ACCESSORY_1
                                PO_Struct.HIN_CD_ACCESSORY_1 = strWork
                            Case ImportColumn.HIN_CD_ACCESSORY_2
                                PO_Struct.HIN_CD_ACCESSORY_2 = strWork
                            Case ImportColumn.HIN_CD_ACCESSORY_3
                                PO_Struct.HIN_CD_ACCESSORY_3 = strWork
                            Case ImportColumn.HIN_CD_ACCESSORY_4
                                PO_Struct.HIN_CD_ACCESSORY_4 = strWork
                            Case ImportColumn.HIN_CD_ACCESSORY_5
                                PO_Struct.HIN_CD_ACCESSORY_5 = strWork
                            Case ImportColumn.HIN_CD_ACCESSORY_6
                                PO_Struct.HIN_CD_ACCESSORY_6 = strWork
                            Case ImportColumn.HIN_CD_ACCESSORY_7
                                PO_Struct.HIN_CD_ACCESSORY_7 = strWork
                            Case ImportColumn.HIN_CD_ACCESSORY_8
                                PO_Struct.HIN_CD_ACCESSORY_8 = strWork
                            Case ImportColumn.HIN_CD_ACCESSORY_9
                                PO_Struct.HIN_CD_ACCESSORY_9 = strWork
                            ' Case Else can only be slot 10, because the outer range admits only
                            ' the ten accessory members and the first nine are listed.
                            Case Else
                                PO_Struct.HIN_CD_ACCESSORY_10 = strWork
                        End Select

                    Case ImportColumn.SUR_ACCESSORY_1 To ImportColumn.SUR_ACCESSORY_10
                        strTitle = "付属品　数量 " & m_arrID(ii) - ImportColumn.SUR_ACCESSORY_1 + 1 & "(" & ii + 1 & "列目)" & "  "
                        ' Quantities follow the numeric pattern with the range 0 to 9999999 and
                        ' are stored as Decimal; a blank quantity fails even when the matching
                        ' accessory code is blank.
                        If IsNumeric(strWork) = False Then
                            PO_ErrMsg = strTitle & "が数値ではありません     値 = " & strWork
                            Exit Try
                        End If
                        If CDec(strWork) < 0 Or
                           CDec(strWork) > 9999999 Then
                            PO_ErrMsg = strTitle & "が範囲外(0～" & 9999999 & ")です     値 = " & strWork
                            Exit Try
                        End If
                        Select Case m_arrID(ii)
                            Case ImportColumn.SUR_ACCESSORY_1
                                PO_Struct.SUR_ACCESSORY_1 = CDec(strWork)
                            Case ImportColumn.SUR_ACCESSORY_2
                                PO_Struct.SUR_ACCESSORY_2 = CDec(strWork)
                            Case ImportColumn.SUR_ACCESSORY_3
                                PO_Struct.SUR_ACCESSORY_3 = CDec(strWork)
                            Case ImportColumn.SUR_ACCESSORY_4
                                PO_Struct.SUR_ACCESSORY_4 = CDec(strWork)
                            Case ImportColumn.SUR_ACCESSORY_5
                                PO_Struct.SUR_ACCESSORY_5 = CDec(strWork)
                            Case ImportColumn.SUR_ACCESSORY_6
                                PO_Struct.SUR_ACCESSORY_6 = CDec(strWork)
                            Case ImportColumn.SUR_ACCESSORY_7
                                PO_Struct.SUR_ACCESSORY_7 = CDec(strWork)
                            Case ImportColumn.SUR_ACCESSORY_8
                                PO_Struct.SUR_ACCESSORY_8 = CDec(strWork)
                            Case ImportColumn.SUR_ACCESSORY_9
                                PO_Struct.SUR_ACCESSORY_9 = CDec(strWork)
                            Case Else
                                PO_Struct.SUR_ACCESSORY_10 = CDec(strWork)
                        End Select

                    Case ImportColumn.Remark1                                       '備考
                        ' Each remark is cut with a limit of 40 after apostrophe replacement.
                        strWork = strWork.Replace("'", "’")	'「’」に変換
                        strWork = Com06_StrCut(strWork, 40, "L", False)
                        PO_Struct.BIKOU = strWork

                    Case ImportColumn.Remark2                                       '備考2
                        strWork = strWork.Replace("'", "’")	'「’」に変換
                        strWork = Com06_StrCut(strWork, 40, "L", False)
                        PO_Struct.BIKOU2 = strWork

                    Case ImportColumn.Remark3                                       '備考3
                        strWork = strWork.Replace("'", "’")	'「’」に変換
                        strWork = Com06_StrCut(strWork, 40, "L", False)
                        PO_Struct.BIKOU3 = strWork

                    Case ImportColumn.UsageFlag                                     '使用区分
                        ' Only 0 and 1 are accepted, stored through CInt after the text check.
                        If strWork <> CStr(0) And strWork <> CStr(1) Then
                            PO_ErrMsg = "使用区分  (" & ii + 1 & "列目)  に " & 0 & ", " & 1 & " 以外の値が指定されています" &
                                        "     値 = " & strWork
                            Exit Try
                        End If

                        PO_Struct.SIYO_KBN = CInt(strWork)

                    ' Reached for any mapped ID outside the handled members, such as ListEnd
                    ' itself, and fails the line.
                    Case Else
                        PO_ErrMsg = "指定された項目IDが定義されていません"
                        Exit Try
                End Select
            Next

            '分類１～３は階層で指定されていないといけないので、１～３の全ての組み合わせがない場合はエラー
            If PO_Struct.HIN_BNR_CD2.Trim <> "" Then
                ' Class 2 must belong to class 1; a nonzero result from FK02_Search_HinBnr2 means
                ' the pair was not found. The check waits until after the loop because class 1 may
                ' come from any column or from the default.
                intResult = FK02_Search_HinBnr2(PO_Struct.HIN_BNR_CD1, PO_Struct.HIN_BNR_CD2, False)
                If intResult <> 0 Then
                    ' The class-1 search is repeated only to fetch its name for the message: each
                    ' FK02 search fills the shared gusrFK02_HinBnr, so BNR_NM is read right after
                    ' the call, before another search overwrites it.
                    FK02_Search_HinBnr1(PO_Struct.HIN_BNR_CD1, False)
                    Dim strBnrNm1 As String = gusrFK02_HinBnr.BNR_NM
                    PO_ErrMsg = gstrHIN_BNR2 & " [" & PO_Struct.HIN_BNR_CD2 & "] は " & gstrHIN_BNR1 & " [" & PO_Struct.HIN_BNR_CD1 & " " & strBnrNm1 & "] に属していません"
                    Exit Try
                End If
            End If
            If PO_Struct.HIN_BNR_CD3.Trim <> "" Then
                ' Class 3 is checked against the class 1 and class 2 pair as they stand; a blank
                ' class 2 is passed as blank.
                intResult = FK02_Search_HinBnr3(PO_Struct.HIN_BNR_CD1, PO_Struct.HIN_BNR_CD2, PO_Struct.HIN_BNR_CD3, False)
                If intResult <> 0 Then
                    ' Names are fetched class 1 first, then class 2, each read from
                    ' gusrFK02_HinBnr straight after its own search.
                    FK02_Search_HinBnr1(PO_Struct.HIN_BNR_CD1, False)
                    Dim strBnrNm1 As String = gusrFK02_HinBnr.BNR_NM
                    FK02_Search_HinBnr2(PO_Struct.HIN_BNR_CD1, PO_Struct.HIN_BNR_CD2, False)
                    Dim strBnrNm2 As String = gusrFK02_HinBnr.BNR_NM
                    PO_ErrMsg = gstrHIN_BNR3 & " [" & PO_Struct.HIN_BNR_CD3 & "] は " & vbCrLf &
                                gstrHIN_BNR1 & " [" & PO_Struct.HIN_BNR_CD1 & " " & strBnrNm1 & "] " &
                                gstrHIN_BNR2 & " [" & PO_Struct.HIN_BNR_CD2 & " " & strBnrNm2 & "] に属していません"
                    Exit Try
                End If
            End If
            ' A single-item product must use the ZaikoTnk valuation method. Because this runs
            ' after the loop, it applies whether TANA_HOU came from this file or was already in
            ' the structure.
            If PO_Struct.TANPIN_FL = True Then
                If PO_Struct.TANA_HOU <> Definitions.genmTanaHou.ZaikoTnk Then
                    PO_ErrMsg = "単品管理する商品は棚卸評価法＝在庫単価のみ指定可能です"
                    Exit Try
                End If
            End If

            ' Accounting codes are kept only when gunyMIHARAI_OPTION is Ari and SYOKEIHI_FL is not
            ' 0; otherwise all nine fields are blanked or zeroed, whatever the file held. For
            ' example, a line with SYOKEIHI_FL 0 and a Bugyo account of 1234 is stored with that
            ' account blank.
            If gunyMIHARAI_OPTION <> Definitions.genmMiharaiOption.Ari OrElse PO_Struct.SYOKEIHI_FL = 0 Then
                PO_Struct.BUGYO_KARI_KMK = ""       '奉行_借方科目
                PO_Struct.BUGYO_KARI_HJO_FL = 0     '奉行_借方補助フラグ
                PO_Struct.BUGYO_KARI_HJO = ""       '奉行_借方補助
                PO_Struct.DAIJIN_KARI_KMK = ""      '大臣_借方科目
                PO_Struct.DAIJIN_KARI_HJO_FL = 0    '大臣_借方補助フラグ
                PO_Struct.DAIJIN_KARI_HJO = ""      '大臣_借方補助
                PO_Struct.YAYOI_KARI_KMK = ""       '弥生_借方科目
                PO_Struct.YAYOI_KARI_HJO_FL = 0     '弥生_借方補助フラグ
                PO_Struct.YAYOI_KARI_HJO = ""       '弥生_借方補助
            Else
                If gunyMIHARAI_OPTION = Definitions.genmMiharaiOption.Ari Then
                    ' Reaching here means the option is Ari and SYOKEIHI_FL is not 0. A value of 1
                    ' requires the debit account of the selected gunyKAIKEI_SOFT; any other value
                    ' blanks the three debit accounts.
                    If PO_Struct.SYOKEIHI_FL = 1 Then
                        If (gunyKAIKEI_SOFT = Definitions.genmKaikeiSoft.Bugyo_i AndAlso PO_Struct.BUGYO_KARI_KMK.Trim = "") OrElse
                           (gunyKAIKEI_SOFT = Definitions.genmKaikeiSoft.Daijin AndAlso PO_Struct.DAIJIN_KARI_KMK.Trim = "") OrElse
                           (gunyKAIKEI_SOFT = Definitions.genmKaikeiSoft.Yayoi AndAlso PO_Struct.YAYOI_KARI_KMK.Trim = "") Then
                            PO_ErrMsg = "諸経費商品（諸経費区分＝１）の場合、借方科目を必ず指定してください"
                            Exit Try
                        End If
                    Else
                        PO_Struct.BUGYO_KARI_KMK = ""
                        PO_Struct.DAIJIN_KARI_KMK = ""
                        PO_Struct.YAYOI_KARI_KMK = ""
                    End If

                    '選択された会計ソフト以外の情報を消す
                    Select Case gunyKAIKEI_SOFT
                        ' Before the auxiliary checks the selected software's flag is copied:
                        ' Bugyo_i and Daijin copy theirs into YAYOI_KARI_HJO_FL, and Yayoi copies
                        ' its flag into BUGYO_KARI_HJO_FL. The checks below read only the selected
                        ' software's own flag.
                        Case Definitions.genmKaikeiSoft.Bugyo_i
                            PO_Struct.YAYOI_KARI_HJO_FL = PO_Struct.BUGYO_KARI_HJO_FL
                        Case Definitions.genmKaikeiSoft.Daijin
                            PO_Struct.YAYOI_KARI_HJO_FL = PO_Struct.DAIJIN_KARI_HJO_FL
                        Case Definitions.genmKaikeiSoft.Yayoi
                            PO_Struct.BUGYO_KARI_HJO_FL = PO_Struct.YAYOI_KARI_HJO_FL
                    End Select

                    '補助科目
                    If (gunyKAIKEI_SOFT = Definitions.genmKaikeiSoft.Bugyo_i AndAlso PO_Struct.BUGYO_KARI_HJO_FL = 1 AndAlso PO_Struct.BUGYO_KARI_HJO.Trim = "") OrElse
                       (gunyKAIKEI_SOFT = Definitions.genmKaikeiSoft.Daijin AndAlso PO_Struct.DAIJIN_KARI_HJO_FL = 1 AndAlso PO_Struct.DAIJIN_KARI_HJO.Trim = "") OrElse
                       (gunyKAIKEI_SOFT = Definitions.genmKaikeiSoft.Yayoi AndAlso PO_Struct.YAYOI_KARI_HJO_FL = 1 AndAlso PO_Struct.YAYOI_KARI_HJO.Trim = "") Then
                        PO_ErrMsg = "補助使用ﾌﾗｸﾞ=1の場合、補助科目を必ず指定してください"
                        Exit Try
                    End If
                    ' After the required-code check above, a flag of 0 for the selected software
                    ' blanks all three auxiliary codes, those of the other software included; with
                    ' flag 1 they are kept as read.
                    If (gunyKAIKEI_SOFT = Definitions.genmKaikeiSoft.Bugyo_i AndAlso PO_Struct.BUGYO_KARI_HJO_FL = 0) OrElse
                       (gunyKAIKEI_SOFT = Definitions.genmKaikeiSoft.Daijin AndAlso PO_Struct.DAIJIN_KARI_HJO_FL = 0) OrElse
                       (gunyKAIKEI_SOFT = Definitions.genmKaikeiSoft.Yayoi AndAlso PO_Struct.YAYOI_KARI_HJO_FL = 0) Then
                        PO_Struct.BUGYO_KARI_HJO = ""
                        PO_Struct.DAIJIN_KARI_HJO = ""
                        PO_Struct.YAYOI_KARI_HJO = ""
                    End If
                End If
            End If

            ' Cleared because calls that did not fail, such as FncLockMyRec on its -150 path,
            ' receive PO_ErrMsg by reference; a successful line returns an empty message.
            PO_ErrMsg = ""

            ' An existing product gets only a new MNT_YMD and keeps its TRK_YMD; a new one gets
            ' both. Each GetSvrTime call is separate, so the two stamps on a new product can
            ' differ slightly. INPMAN is the current user in both branches.
            If m_existMyRec = True Then
                PO_Struct.MNT_YMD = gcnnMain.GetSvrTime(False)                                  '更新日時
                PO_Struct.INPMAN = gstrInpMan
            Else
                PO_Struct.MNT_YMD = gcnnMain.GetSvrTime(False)                                  '更新日時
                PO_Struct.TRK_YMD = gcnnMain.GetSvrTime(False)                                  '登録日時
                PO_Struct.INPMAN = gstrInpMan
            End If

            intRtn = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                      & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                      & sf.GetMethod.Name
        End Try

        Return intRtn
    End Function

    ''' <summary>
    ''' 商品データを更新する
    ''' </summary>
    ''' <param name="PI_Struct">[I/O]商品データ構造体</param>
    ''' <param name="PO_ErrMsg">[OUT]エラーメッセージ</param>
    ''' <returns>0=正常終了／0以外=エラー</returns>
    ''' <remarks></remarks>
    Private Function Kousin(ByRef PI_Struct As CLS_M52_Hin.gtypHin,
                            ByRef PO_ErrMsg As String) As Integer
        ' Writes one validated structure: insert when m_existMyRec is False, update otherwise,
        ' then counts it. The work runs through m_clsHin, built over gcnnMain, whose transaction
        ' Import_Hin opens and closes. A negative result from FncInsert or FncUpdate fails the
        ' line with their message.
        Dim intRtn As Integer = -255

        Try
            PO_ErrMsg = ""

            If m_existMyRec = False Then
                '新規追加する
                If m_clsHin.FncInsert(PI_Struct, False, PO_ErrMsg) < 0 Then
                    ' Only a negative result is a failure here; the counter is incremented for any
                    ' other return.
                    Exit Try
                End If
                m_insCnt += 1
            Else
                '更新する
                If m_clsHin.FncUpdate(PI_Struct, False, PO_ErrMsg) < 0 Then
                    Exit Try
                End If
                m_updCnt += 1
            End If

            intRtn = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                      & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                      & sf.GetMethod.Name
        End Try

        Return intRtn
    End Function

    ''' <summary>
    ''' インポート見出し項目をセットする
    ''' </summary>
    ''' <param name="PO_ListView">見出し項目を表示するコントロール</param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns>0=正常終了／0以外=エラー</returns>
    ''' <remarks></remarks>
    Public Function SetListHinItem(ByRef PO_ListView As ListView, ByRef PO_ErrMsg As String) As Integer
        ' Rebuilds the heading list from ImportColumn with one item per column a user can map.
        ' Items are skipped with Continue For, before Tag and Add run, for the product code and
        ' for columns hidden by the gunyMIHARAI_OPTION and gunyKAIKEI_SOFT settings. Returns 0 on
        ' success and -255 when the ListView is Nothing or an exception occurs.
        Dim intRtn As Integer = -255

        Try
            PO_ErrMsg = ""

            If PO_ListView Is Nothing = True Then
                PO_ErrMsg = "システムエラーです。インポート項目の設定先がNothingです"
                Exit Try
            End If

            ' Cleared first so calling this again does not duplicate the headings.
            PO_ListView.Items.Clear()

            ' The loop covers every column number below ListEnd, so a member added to the enum
            ' before ListEnd is listed with blank text unless a case is added for it.
            For ii As Integer = 0 To ImportColumn.ListEnd - 1
                Dim objLine As New ListViewItem

                Select Case ii
                    Case ImportColumn.ProductCode   '必須
                        'キーだから項目には記載せず
                        Continue For
                    Case ImportColumn.ProductKana
                        objLine.Text = "商品カナ名"
                        ' ToolTipText starts empty, so each appended detail begins with a line
                        ' break and the first tooltip line is blank.
                        objLine.ToolTipText &= vbCrLf & 40 & " ﾊﾞｲﾄまで"
                    Case ImportColumn.ProductName  '必須
                        objLine.Text = "品名"
                        objLine.ToolTipText &= vbCrLf & 40 & " ﾊﾞｲﾄまで"
                    Case ImportColumn.ProductShortName
                        objLine.Text = "商品略名"
                        objLine.ToolTipText &= vbCrLf & 20 & " ﾊﾞｲﾄまで"
                    Case ImportColumn.BusinessUnitCode
                        objLine.Text = "事業所コード"
                        objLine.ToolTipText &= vbCrLf & "事業所マスタに登録済みのコードを指定"
                    Case ImportColumn.ProductClass1Code To ImportColumn.ProductClass3Code  '必須は１だけ
                        ' The number shown is the offset within the range, e.g. ProductClass2Code
                        ' - ProductClass1Code + 1 = 2. Only class 1 is rejected when blank by
                        ' CheckDataLine.
                        objLine.Text = "商品分類コード" & ii - ImportColumn.ProductClass1Code + 1
                        objLine.ToolTipText &= vbCrLf & "商品分類マスタ" & ii - ImportColumn.ProductClass1Code + 1 & "に登録済みのコードを指定"
                    Case ImportColumn.ProductTypeCode
                        objLine.Text = "商品種別"
                        objLine.ToolTipText &= vbCrLf & "商品種別マスタに登録済みのコードを指定"
                    Case ImportColumn.KIZAI_FL
                        objLine.Text = "機材タイプ"
                        objLine.ToolTipText &= vbCrLf & "数字を指定。　0:建機・その他 1:車両"
                    Case ImportColumn.StockControlFlag
                        objLine.Text = "在庫管理要否"
                        objLine.ToolTipText &= vbCrLf & "「不要」か「必要」のいずれかを指定"
                    Case ImportColumn.TANPIN_FL
                        objLine.Text = "単品管理"
                        objLine.ToolTipText &= vbCrLf & "数字を指定。　0:しない 1:する"
                    Case ImportColumn.MiscExpenseFlag
                        ' The miscellaneous-expense column is offered only when gunyMIHARAI_OPTION
                        ' is Ari, in line with CheckDataLine, which blanks the accounting codes
                        ' whenever the option is anything else.
                        If gunyMIHARAI_OPTION = Definitions.genmMiharaiOption.Ari Then
                            objLine.Text = "諸経費区分"
                            objLine.ToolTipText &= vbCrLf & "数字を指定"
                            objLine.ToolTipText &= vbCrLf & "　0:通常商品　1:諸経費商品"
                        Else
                            Continue For
                        End If
                    Case ImportColumn.BUGYO_KARI_KMK, ImportColumn.BUGYO_KARI_HJO_FL, ImportColumn.BUGYO_KARI_HJO
                        ' Each accounting software's three columns appear only when the option is
                        ' Ari and that software is the selected one, so at most one of the three
                        ' groups is listed.
                        If gunyMIHARAI_OPTION = Definitions.genmMiharaiOption.Ari AndAlso gunyKAIKEI_SOFT = Definitions.genmKaikeiSoft.Bugyo_i Then
                            Select Case ii
                                Case ImportColumn.BUGYO_KARI_KMK
                                    objLine.Text = "奉行_借方科目"
                                    objLine.ToolTipText &= vbCrLf & "半角文字のみ。" & 4 & "ﾊﾞｲﾄまで"
                                    objLine.ToolTipText &= vbCrLf & "諸経費商品（諸経費区分＝１）のみ指定有効"
                                    objLine.ToolTipText &= vbCrLf & "諸経費商品（諸経費区分＝１）の場合指定必須"
                                Case ImportColumn.BUGYO_KARI_HJO_FL
                                    objLine.Text = "奉行_借方補助使用ﾌﾗｸﾞ"
                                    objLine.ToolTipText &= vbCrLf & "数字を指定"
                                    objLine.ToolTipText &= vbCrLf & "　0:使用しない　1:使用する"
                                Case ImportColumn.BUGYO_KARI_HJO
                                    objLine.Text = "奉行_借方補助"
                                    objLine.ToolTipText &= vbCrLf & "半角文字のみ。" & 4 & "ﾊﾞｲﾄまで"
                                    objLine.ToolTipText &= vbCrLf & "奉行_借方補助使用ﾌﾗｸﾞを使用する（＝１）場合のみ有効"
                                    objLine.ToolTipText &= vbCrLf & "奉行_借方補助使用ﾌﾗｸﾞを使用する（＝１）場合は指定必須"
                            End Select
                        Else
                            Continue For
                        End If
                    Case ImportColumn.DAIJIN_KARI_KMK, ImportColumn.DAIJIN_KARI_HJO_FL, ImportColumn.DAIJIN_KARI_HJO
                        If gunyMIHARAI_OPTION = Definitions.genmMiharaiOption.Ari AndAlso gunyKAIKEI_SOFT = Definitions.genmKaikeiSoft.Daijin Then
                            Select Case ii
                                Case ImportColumn.DAIJIN_KARI_KMK
                                    objLine.Text = "大臣_借方科目"
                                    objLine.ToolTipText &= vbCrLf & "半角文字のみ。" & 4 & "ﾊﾞｲﾄまで"
                                    objLine.ToolTipText &= vbCrLf & "諸経費商品（諸経費区分＝１）のみ指定有効"
                                    objLine.ToolTipText &= vbCrLf & "諸経費商品（諸経費区分＝１）の場合指定必須"
                                Case ImportColumn.DAIJIN_KARI_HJO_FL
                                    objLine.Text = "大臣_借方補助使用ﾌﾗｸﾞ"
                                    objLine.ToolTipText &= vbCrLf & "数字を指定"
                                    objLine.ToolTipText &= vbCrLf & "　0:使用しない　1:使用する"
                                Case ImportColumn.DAIJIN_KARI_HJO
                                    objLine.Text = "大臣_借方補助"
                                    objLine.ToolTipText &= vbCrLf & "半角文字のみ。" & 4 & "ﾊﾞｲﾄまで"
                                    objLine.ToolTipText &= vbCrLf & "大臣_借方補助使用ﾌﾗｸﾞを使用する（＝１）場合のみ有効"
                                    objLine.ToolTipText &= vbCrLf & "大臣_借方補助使用ﾌﾗｸﾞを使用する（＝１）場合は指定必須"
                            End Select
                        Else
                            Continue For
                        End If
                    Case ImportColumn.YAYOI_KARI_KMK, ImportColumn.YAYOI_KARI_HJO_FL, ImportColumn.YAYOI_KARI_HJO
                        If gunyMIHARAI_OPTION = Definitions.genmMiharaiOption.Ari AndAlso gunyKAIKEI_SOFT = Definitions.genmKaikeiSoft.Yayoi Then
                            Select Case ii
                                Case ImportColumn.YAYOI_KARI_KMK
                                    objLine.Text = "弥生_借方科目"
                                    objLine.ToolTipText &= vbCrLf & 24 & "ﾊﾞｲﾄまで"
                                    objLine.ToolTipText &= vbCrLf & "諸経費商品（諸経費区分＝１）のみ指定有効"
                                    objLine.ToolTipText &= vbCrLf & "諸経費商品（諸経費区分＝１）の場合指定必須"
                                Case ImportColumn.YAYOI_KARI_HJO_FL
                                    objLine.Text = "弥生_借方補助使用ﾌﾗｸﾞ"
                                    objLine.ToolTipText &= vbCrLf & "数字を指定"
                                    objLine.ToolTipText &= vbCrLf & "　0:使用しない　1:使用する"
                                Case ImportColumn.YAYOI_KARI_HJO
                                    objLine.Text = "弥生_借方補助"
                                    objLine.ToolTipText &= vbCrLf & 24 & "ﾊﾞｲﾄまで"
                                    objLine.ToolTipText &= vbCrLf & "弥生_借方補助使用ﾌﾗｸﾞを使用する（＝１）場合のみ有効"
                                    objLine.ToolTipText &= vbCrLf & "弥生_借方補助使用ﾌﾗｸﾞを使用する（＝１）場合は指定必須"
                            End Select
                        Else
                            Continue For
                        End If
                    Case ImportColumn.ProductCategory1 To ImportColumn.ProductCategory5
                        objLine.Text = "商品区分" & ii - ImportColumn.ProductCategory1 + 1
                        objLine.ToolTipText &= vbCrLf & "半角1文字のみ"
                    Case ImportColumn.KAZEI_URICD                           'インボイス対応課税区分変更に伴い追加 課税区分売上コード
                        objLine.Text = "課税区分売上コード"
                        objLine.ToolTipText &= vbCrLf & "登録済みの課税区分コードを指定"
                        objLine.ToolTipText &= vbCrLf & "A2:課税売上　A9:非課税売上"
                    Case ImportColumn.KAZEI_SIRCD                           'インボイス対応課税区分変更に伴い追加 課税区分仕入コード
                        objLine.Text = "課税区分仕入コード"
                        objLine.ToolTipText &= vbCrLf & "登録済みの課税区分コードを指定"
                        objLine.ToolTipText &= vbCrLf & "Q2:課税仕入　Q9:非課税仕入"
                    Case ImportColumn.KAZEI_URICD_HOSYO                     'インボイス対応課税区分変更に伴い追加 課税区分売上コード(補償料)
                        objLine.Text = "課税区分売上コード(補償料)"
                        objLine.ToolTipText &= vbCrLf & "登録済みの課税区分コードを指定"
                        objLine.ToolTipText &= vbCrLf & "A2:課税売上　A9:非課税売上"
                    Case ImportColumn.TANA_HOU
                        objLine.Text = "棚卸評価法"
                        objLine.ToolTipText &= vbCrLf & "数字を指定"
                        objLine.ToolTipText &= vbCrLf & "1:最終仕入　3:在庫単価"
                    Case ImportColumn.GENKA_HOU
                        objLine.Text = "販売原価計算法"
                        objLine.ToolTipText &= vbCrLf & "数字を指定"
                        objLine.ToolTipText &= vbCrLf & "0:標準原価　1:最終仕入"
                    Case ImportColumn.HOSYO_TYPE_FL
                        objLine.Text = "補償料タイプ"
                        objLine.ToolTipText &= vbCrLf & "数字を指定"
                        objLine.ToolTipText &= vbCrLf & "0:定率　1:定額（＝補償料単価を使用）"
                    Case ImportColumn.HOSYO_RITU
                        objLine.Text = "補償料率"
                        objLine.ToolTipText &= vbCrLf & "補償料タイプで「定率」を選択した場合に"
                        objLine.ToolTipText &= vbCrLf & "使用する補償料率（0～255）"
                    Case ImportColumn.HOSYO_NISSU
                        objLine.Text = "保証日数"
                        objLine.ToolTipText &= vbCrLf & "数字を指定"
                        objLine.ToolTipText &= vbCrLf & "（0～99）"
                    Case ImportColumn.HGEN_TNK_NUKI To ImportColumn.StockPriceExTax
                        Select Case ii
                            Case ImportColumn.HGEN_TNK_NUKI
                                objLine.Text = "[販売]標準原価単価(税抜)"
                            Case ImportColumn.HSIR_TNK_NUKI
                                objLine.Text = "[販売]標準仕入単価(税抜)"
                            Case ImportColumn.HURI_TNK_NUKI
                                objLine.Text = "[販売]標準売上単価(税抜)"
                            Case ImportColumn.URI_TNK1_NUKI
                                objLine.Text = "[販売]売上単価１(税抜)"
                            Case ImportColumn.URI_TNK2_NUKI
                                objLine.Text = "[販売]売上単価２(税抜)"
                            Case ImportColumn.URI_TNK3_NUKI
                                objLine.Text = "[販売]売上単価３(税抜)"
                            Case ImportColumn.URI_TNK4_NUKI
                                objLine.Text = "[販売]売上単価４(税抜)"

                            Case ImportColumn.HGEN_TNK_NUKI_KIHON
                                objLine.Text = "[基本]標準原価単価(税抜)"
                            Case ImportColumn.HURI_TNK_NUKI_KIHON
                                objLine.Text = "[基本]標準売上単価(税抜)"
                            Case ImportColumn.URI_TNK1_NUKI_KIHON
                                objLine.Text = "[基本]売上単価１(税抜)"
                            Case ImportColumn.URI_TNK2_NUKI_KIHON
                                objLine.Text = "[基本]売上単価２(税抜)"
                            Case ImportColumn.URI_TNK3_NUKI_KIHON
                                objLine.Text = "[基本]売上単価３(税抜)"
                            Case ImportColumn.URI_TNK4_NUKI_KIHON
                                objLine.Text = "[基本]売上単価４(税抜)"

                            Case ImportColumn.HGEN_TNK_NUKI_HOSYO
                                objLine.Text = "[補償]標準原価単価(税抜)"
                            Case ImportColumn.HURI_TNK_NUKI_HOSYO
                                objLine.Text = "[補償]標準売上単価(税抜)"
                            Case ImportColumn.URI_TNK1_NUKI_HOSYO
                                objLine.Text = "[補償]売上単価１(税抜)"
                            Case ImportColumn.URI_TNK2_NUKI_HOSYO
                                objLine.Text = "[補償]売上単価２(税抜)"
                            Case ImportColumn.URI_TNK3_NUKI_HOSYO
                                objLine.Text = "[補償]売上単価３(税抜)"
                            Case ImportColumn.URI_TNK4_NUKI_HOSYO
                                objLine.Text = "[補償]売上単価４(税抜)"

                            Case ImportColumn.HGEN_TNK_NUKI_RENT
                                objLine.Text = "[ﾚﾝﾀﾙ_一括]標準原価単価(税抜)"
                            Case ImportColumn.HURI_TNK_NUKI_RENT
                                objLine.Text = "[ﾚﾝﾀﾙ_一括]標準売上単価(税抜)"
                            Case ImportColumn.URI_TNK1_NUKI_RENT
                                objLine.Text = "[ﾚﾝﾀﾙ_一括]売上単価１(税抜)"
                            Case ImportColumn.URI_TNK2_NUKI_RENT
                                objLine.Text = "[ﾚﾝﾀﾙ_一括]売上単価２(税抜)"
                            Case ImportColumn.URI_TNK3_NUKI_RENT
                                objLine.Text = "[ﾚﾝﾀﾙ_一括]売上単価３(税抜)"
                            Case ImportColumn.URI_TNK4_NUKI_RENT
                                objLine.Text = "[ﾚﾝﾀﾙ_一括]売上単価４(税抜)"

                            Case ImportColumn.HGEN_TNK_NUKI_HI
                                objLine.Text = "[ﾚﾝﾀﾙ_日]標準原価単価(税抜)"
                            Case ImportColumn.HURI_TNK_NUKI_HI
                                objLine.Text = "[ﾚﾝﾀﾙ_日]標準売上単価(税抜)"
                            Case ImportColumn.URI_TNK1_NUKI_HI
                                objLine.Text = "[ﾚﾝﾀﾙ_日]売上単価１(税抜)"
                            Case ImportColumn.URI_TNK2_NUKI_HI
                                objLine.Text = "[ﾚﾝﾀﾙ_日]売上単価２(税抜)"
                            Case ImportColumn.URI_TNK3_NUKI_HI
                                objLine.Text = "[ﾚﾝﾀﾙ_日]売上単価３(税抜)"
                            Case ImportColumn.URI_TNK4_NUKI_HI
                                objLine.Text = "[ﾚﾝﾀﾙ_日]売上単価４(税抜)"

                            Case ImportColumn.HGEN_TNK_NUKI_TUKI
                                objLine.Text = "[ﾚﾝﾀﾙ_月]標準原価単価(税抜)"
                            Case ImportColumn.HURI_TNK_NUKI_TUKI
                                objLine.Text = "[ﾚﾝﾀﾙ_月]標準売上単価(税抜)"
                            Case ImportColumn.URI_TNK1_NUKI_TUKI
                                objLine.Text = "[ﾚﾝﾀﾙ_月]売上単価１(税抜)"
                            Case ImportColumn.URI_TNK2_NUKI_TUKI
                                objLine.Text = "[ﾚﾝﾀﾙ_月]売上単価２(税抜)"
                            Case ImportColumn.URI_TNK3_NUKI_TUKI
                                objLine.Text = "[ﾚﾝﾀﾙ_月]売上単価３(税抜)"
                            Case ImportColumn.URI_TNK4_NUKI_TUKI
                                objLine.Text = "[ﾚﾝﾀﾙ_月]売上単価４(税抜)"

                            Case ImportColumn.MESSON_TNK_NUKI
                                objLine.Text = "滅失単価(税抜)"
                            Case ImportColumn.StockPriceExTax
                                objLine.Text = "在庫単価(税抜)"
                        End Select
                        ' All price headings share this tooltip, giving the same 0 to 999999999
                        ' range that CheckDataLine enforces.
                        objLine.ToolTipText &= vbCrLf & "数値を指定"
                        objLine.ToolTipText &= vbCrLf & "0～" & 999999999
                    Case ImportColumn.TANI_NM
                        objLine.Text = "単位"
                        objLine.ToolTipText &= vbCrLf & 4 & " ﾊﾞｲﾄまで"
                    Case ImportColumn.TOKSK_CD
                        objLine.Text = "得意先コード"
                        objLine.ToolTipText &= vbCrLf & "得意先マスタに登録済みのコードを指定"
                    Case ImportColumn.SIRSK_CD
                        objLine.Text = "仕入先コード"
                        objLine.ToolTipText &= vbCrLf & "仕入先マスタに登録済みのコードを指定"
                    Case ImportColumn.TANI_JUR
                        objLine.Text = "単位重量"
                        objLine.ToolTipText &= vbCrLf & "数値を指定"
                        objLine.ToolTipText &= vbCrLf & "0～" & 9999999
                    Case ImportColumn.KAKERITU_YOUHI
                        objLine.Text = "掛率使用要否"
                        objLine.ToolTipText &= vbCrLf & "「不要」か「必要」のいずれかを指定"
                    Case ImportColumn.AmountRoundingMode
                        objLine.Text = "金額端数区分"
                        objLine.ToolTipText &= vbCrLf & "数字を指定"
                        objLine.ToolTipText &= vbCrLf & "0:切捨 1:切上 2:四捨五入"
                    Case ImportColumn.GAZO_PATH
                        objLine.Text = "画像パス"
                        ' 500 / 2 is Double division and concatenates as 250.
                        objLine.ToolTipText &= vbCrLf & 500 & "ﾊﾞｲﾄ（全角" & 500 / 2 & "文字）まで"
                    Case ImportColumn.COMMENT
                        objLine.Text = "コメント"
                        objLine.ToolTipText &= vbCrLf & 500 & "ﾊﾞｲﾄ（全角" & 500 / 2 & "文字）まで"
                    Case ImportColumn.NOUHIN_PRIN_FL
                        objLine.Text = "貸渡書印刷区分"
                        objLine.ToolTipText &= vbCrLf & "0=印刷しない 1=する"
                    Case ImportColumn.SYUKKA_PRIN_FL
                        objLine.Text = "出荷指示書印刷区分"
                        objLine.ToolTipText &= vbCrLf & "0=印刷しない 1=する"
                    Case ImportColumn.HIN_CD_ACCESSORY_1 To ImportColumn.HIN_CD_ACCESSORY_10
                        objLine.Text = "付属品　商品ｺｰﾄﾞ" & ii - ImportColumn.HIN_CD_ACCESSORY_1 + 1
                        objLine.ToolTipText &= vbCrLf & "商品マスタに登録済みのコードを指定"
                    Case ImportColumn.SUR_ACCESSORY_1 To ImportColumn.SUR_ACCESSORY_10
                        objLine.Text = "付属品　数量" & ii - ImportColumn.SUR_ACCESSORY_1 + 1
                        objLine.ToolTipText &= vbCrLf & "数値を指定"
                        objLine.ToolTipText &= vbCrLf & "0～" & 9999999
                    Case ImportColumn.Remark1
                        objLine.Text = "備考"
                        objLine.ToolTipText &= vbCrLf & 40 & " ﾊﾞｲﾄまで"
                    Case ImportColumn.Remark2
                        objLine.Text = "備考2"
                        objLine.ToolTipText &= vbCrLf & 40 & " ﾊﾞｲﾄまで"
                    Case ImportColumn.Remark3
                        objLine.Text = "備考3"
                        objLine.ToolTipText &= vbCrLf & 40 & " ﾊﾞｲﾄまで"
                    Case ImportColumn.UsageFlag
                        objLine.Text = "使用区分"
                        objLine.ToolTipText &= vbCrLf & "数字を指定"
                        objLine.ToolTipText &= vbCrLf & "0:使用しない　1:使用する"
                End Select

                ' Tag holds the row's ImportColumn number, which differs from the item's position
                ' because skipped columns leave gaps: with the product code skipped, the first
                ' item has Tag 1.
                objLine.Tag = ii
                PO_ListView.Items.Add(objLine)
            Next

            intRtn = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                      & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                      & sf.GetMethod.Name
        End Try

        Return intRtn
    End Function

End Module
