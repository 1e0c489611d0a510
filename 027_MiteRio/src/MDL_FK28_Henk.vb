' Registers and cancels returns of shipped rental items. HenkyakData_Add first loads every listed
' shipment row into a module DataSet in one query. Then, for each row with a nonzero return
' quantity, it checks the remaining quantity, locks the order header once per JDATA_NO, numbers
' and inserts the return record, moves warehouse stock back, builds and inserts a closing sales
' slip, and deletes billing slips already made for that shipment. HenkyakData_Delete reads one
' slip per return number before changing anything, then removes the return record, its stock entry
' and the slip. Module fields hold the passed CLS_D11_Uri instance, the current customer record, a
' cache of add-on product records and the list of locked headers, so the builder functions rely on
' the public entry points setting them first. Both entry points finish by updating the collected
' shipment rows in one call and report failure as a nonzero code with PO_ErrMsg filled.
Option Strict On
Option Explicit On

Imports MiteRio.Com01Def
Imports MiteRio.Com06
Imports MiteRio.FKDef
Imports MiteRio.FK01

Module MDL_FK28_Henk


    '*************************************************************************************************
    '機能：販売返却クラス　共通関数
    '*************************************************************************************************

    '定数
    Private Const C_BIKOU_SUMI_TOKSK_KESSAN = "前回ご請求済み"

    '変数
    Public m_jdataNoList_Lock As New List(Of Integer)                       '更新ロック中のD06_JYU_HD.JDATA_NO

    '変数
    Private m_clsUri As CLS_D11_Uri                             '売上クラスのコピー
    ''' <summary>
    ''' Holds the table "D08" that Read_D08_SYUKKA fills. It contains shipment rows joined with
    ''' order header, basic order line, product kind and product columns. The main loop searches it
    ''' by SYUKKA_DATA_NO. It is replaced with a new DataSet on each HenkyakData_Add call.
    ''' </summary>
    Private m_dsFK28 As DataSet                                 '得意先マスタ
    ''' <summary>
    ''' Customer record used by every slip and line builder for closing days, settlement month-days,
    ''' rounding units, price settings and guarantee billing flag. HenkyakData_Add reloads it only
    ''' when the customer code of the current shipment row differs from the cached one.
    ''' </summary>
    Private m_tokskInfo As FK02.gtypToksk_Rec                   '当該得意先の情報
    ''' <summary>
    ''' Cache of product records for extra lines such as fuel charges. It is cleared at the start of
    ''' each HenkyakData_Add, so a product code is looked up in the master at most once per call and
    ''' then reused by SetUriBdStruct_AddLine.
    ''' </summary>
    Private m_AddHin As New List(Of FK02.gtypHin_Rec)           '燃料代など行の商品情報

    ''' <summary>売上データの登録（返却）</summary>
    ''' <param name="PI_HenkList">返却データのリスト</param>
    ''' <param name="PI_clsUri">クラスのインスタンス</param>
    ''' <param name="PI_MntYmd">入力会計期間</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常終了、0以外:異常</returns>
    Public Function HenkyakData_Add(ByRef PI_HenkList As List(Of CLS_D11_Uri.gtypUriHenkyak),
                             ByRef PI_clsUri As CLS_D11_Uri,
                             ByVal PI_MntYmd As String,
                             ByRef PO_ErrMsg As String) As Integer

        Const FUNCTION_NAME As String = "HenkyakData_Add"

        ' -255 is the generic failure value that every error branch returns. Only the header lock
        ' step hands back its own result codes.
        Dim RtnCode As Integer = -255
        Dim wkRtn As Integer
        Dim strSyukkaDataNo As String = ""
        Dim wkhenk As CLS_D11_Uri.gtypUriHenkyak
        Try
            '初期値設定
            PO_ErrMsg = ""
            ' Discards the customer record cached by an earlier call before the first row is
            ' processed.
            m_tokskInfo = Nothing
            m_tokskInfo.Initialize()

            '読み込むデータなければ終了
            If PI_HenkList.Count = 0 Then
                ' An empty list returns success before the DataSet is rebuilt or the class is
                ' checked, so nothing is read, locked or written.
                Return 0
            End If

            '集合データクラスの再定義
            m_dsFK28 = New DataSet()
            ' Together with the new DataSet above, this stops shipment rows and cached products
            ' from an earlier call leaking into this one.
            m_AddHin.Clear()

            '渡された売上クラスのコピーを取得
            If PI_clsUri Is Nothing Then
                PO_ErrMsg = "システムエラー：売上クラスがNothingです(" & FUNCTION_NAME & ")"
                Return RtnCode
            End If
            ' The instance is kept in m_clsUri because MakeUriStruct (tax) and
            ' DeleteUri_SameSyukkaNo (slip search and delete) act through the module field rather
            ' than through the parameter.
            m_clsUri = PI_clsUri

            '出荷情報読込
            wkRtn = Read_D08_SYUKKA(PI_HenkList, PO_ErrMsg)
            If wkRtn <> 0 Then Return RtnCode

            '行ループ
            For i As Integer = 0 To PI_HenkList.Count - 1
                ' The matching shipment row is taken next with Select(...)(0). This happens before
                ' the zero-quantity check, so every listed shipment number must have been returned
                ' by the query, or indexing the empty result throws and the Catch ends the call.
                wkhenk = PI_HenkList(i)
                '1行分の出荷情報を取得しておく
                Dim wkdrD08 As DataRow = m_dsFK28.Tables("D08").Select("SYUKKA_DATA_NO  = " & wkhenk.SYUKKA_DATA_NO, "")(0)

                ' Rows with nothing to return are skipped entirely. They are not checked, not
                ' locked, not logged and not added to the shipment list updated after the loop.
                If wkhenk.HENK_SUR = 0 Then
                    '返却処理無しの行
                    Continue For
                End If

                'エラーチェック
                wkRtn = ErrCheck_HenkStruct(wkhenk, wkdrD08, PO_ErrMsg)
                ' ErrCheck_HenkStruct leaves only the reason in PO_ErrMsg. The order number and
                ' product name of the failing row are appended here so the caller can tell which
                ' row failed. Processing stops at the first failing row.
                If wkRtn <> 0 Then
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & "（受注No = " & CStr(wkdrD08("JYU_NO")) & "、品名 = " & CStr(wkdrD08("HIN_NM1")) & "）"
                    Return RtnCode
                End If

                '更新対象の出荷を集合する
                If strSyukkaDataNo <> "" Then strSyukkaDataNo = strSyukkaDataNo & ","
                ' Builds a comma-separated list of processed shipment numbers for the single
                ' update after the loop. For example, rows 101 and 205 give "101,205".
                strSyukkaDataNo = strSyukkaDataNo & CStr(wkhenk.SYUKKA_DATA_NO)

                '得意先マスタ読み込み
                If m_tokskInfo.TOKSK_CD.Trim <> CStr(wkdrD08("TOKSK_CD")).Trim Then
                    ' The customer is looked up only when the trimmed code changes, so consecutive
                    ' rows for the same customer reuse the cached record. A negative result is a
                    ' lookup failure. A positive result means the customer is deleted or not
                    ' marked for use.
                    wkRtn = FK02_Search_Toksk(CStr(wkdrD08("TOKSK_CD")), False, FK02.FK02Siyokbn.SiyoOn, "")
                    If wkRtn < 0 Then Return RtnCode
                    If wkRtn > 0 Then
                        PO_ErrMsg = "得意先が削除されているか、使用区分が「使用する」ではありません。得意先コード:" & CStr(wkdrD08("TOKSK_CD")).Trim
                        Return RtnCode
                    End If
                    ' The lookup leaves its result in the global gusrFK02_Toksk. It is copied here
                    ' so later lookups cannot change the record used by the builders.
                    m_tokskInfo = gusrFK02_Toksk
                End If

                'ヘッダーの更新用ロック
                If m_jdataNoList_Lock.IndexOf(CInt(wkdrD08("JDATA_NO"))) < 0 Then
                    '排他制御（ロック）
                    wkRtn = PI_clsUri.Lock_D06_JYU_HD(gstrKaiCd, CInt(wkdrD08("JDATA_NO")), PO_ErrMsg, CInt(wkdrD08("D06_CNTER")))
                    ' Each JDATA_NO is locked only once, and the list is module-level and not
                    ' cleared in this module, so headers locked earlier are not locked again. The
                    ' expected update counter comes from the D08 row's D06_CNTER. Results -150 and
                    ' -100 are passed back unchanged. Any other nonzero result becomes -255.
                    If wkRtn = -150 Or wkRtn = -100 Then
                        Return wkRtn
                    ElseIf wkRtn <> 0 Then
                        Return RtnCode
                    End If
                    '自クラスの更新カウンタに設定
                    wkRtn = PI_clsUri.Update_D06_JYU_HD(gstrKaiCd, CInt(wkdrD08("JDATA_NO")), PO_ErrMsg)
                    ' After a successful lock, the header is updated through the class before the
                    ' JDATA_NO is recorded. If either step fails, the number is not added to the
                    ' lock list.
                    If wkRtn <> 0 Then
                        Return RtnCode
                    End If
                    m_jdataNoList_Lock.Add(CInt(wkdrD08("JDATA_NO")))
                End If

                'D13_URI_HENKYAKデータ作成
                wkRtn = MakeHenkStruct(wkhenk, wkdrD08, PO_ErrMsg)
                ' MakeHenkStruct must run before the operation log and the inserts, because it
                ' assigns HENK_DATA_NO and copies the order keys, shipping warehouse and product
                ' kind into wkhenk. All later steps read these fields.
                If wkRtn <> 0 Then Return RtnCode

                '操作ログ書込み
                FK01_WriteOpeLog("返却",
                                          "返却日: " & wkhenk.HENK_YMD _
                                          & ", 受注No: " & CStr(wkdrD08("JYU_NO")).Trim _
                                          & ", 商品コード: " & CStr(wkdrD08("HIN_CD")).Trim _
                                          & ", 品名: " & CStr(wkdrD08("HIN_NM1")).Trim _
                                          & ", 受注データNo: " & CInt(wkdrD08("JDATA_NO")) _
                                          & ", 燃料代など" & If(wkhenk.addLine(0).SUR <> 0, "あり", "なし") _
                                          & ", 返却データNo: " & wkhenk.HENK_DATA_NO)

                '販売返却データ登録
                wkRtn = PI_clsUri.Insert_D13_URI_HENKYAK(wkhenk, PI_MntYmd, PO_ErrMsg)
                ' The return record is inserted first. Then stock is moved back to the return
                ' warehouse, and only after that is the sales slip built.
                If wkRtn <> 0 Then Return RtnCode

                '倉庫在庫更新（戻し）
                wkRtn = PI_clsUri.Insert_R31_SOUKO_HIN_Henkyak(wkhenk, PI_MntYmd, PO_ErrMsg)
                If wkRtn <> 0 Then Return RtnCode

                '倉庫在庫更新（調整）
                '返却倉庫 <> 出荷倉庫 の場合
                If wkhenk.SOUKO_CD.Trim <> wkhenk.SOUKO_CD_Syukka.Trim Then
                    ' SOUKO_CD_Syukka was filled from the shipment row by MakeHenkStruct. When the
                    ' trimmed return warehouse differs from it, an extra stock adjustment entry is
                    ' written after the normal return entry.
                    wkRtn = PI_clsUri.Insert_R31_SOUKO_HIN_Chobo(wkhenk, PI_MntYmd, PO_ErrMsg)
                    If wkRtn <> 0 Then Return RtnCode
                End If

                '販売データ登録
                Dim wkUriHd As New CLS_D11_Uri.gtypUriHd
                'D11_URI
                wkRtn = MakeUriStruct(wkhenk, wkdrD08, wkUriHd, PO_ErrMsg)
                ' The slip header and lines are built from the return data and shipment row, using
                ' the cached customer record. Only a negative result from the inner builders fails
                ' here.
                If wkRtn <> 0 Then Return RtnCode
                wkRtn = PI_clsUri.InsertOneDenpyo(wkUriHd, PI_MntYmd, False, PO_ErrMsg, "", False, False, 0D, True)
                ' The built slip is inserted with a set of fixed option arguments. Its SIME_YMD is
                ' then used by the next step as the lower bound for deleting other slips of the
                ' same shipment.
                If wkRtn <> 0 Then Return RtnCode

                '同じ出荷No.の売上削除
                wkRtn = DeleteUri_SameSyukkaNo(wkhenk, wkUriHd, PI_MntYmd, PO_ErrMsg)
                ' Removes billing slips of this shipment that carry no return date and fall in or
                ' after this slip's closing period. This runs per row, right after the new slip
                ' exists.
                If wkRtn <> 0 Then Return RtnCode

            Next

            ' Skipped when every row had a zero return quantity, because then no shipment number
            ' was collected.
            If strSyukkaDataNo.Trim <> "" Then
                wkRtn = PI_clsUri.Update_D08_JYU_SYUKKA_Henkyaku(strSyukkaDataNo, PI_MntYmd, PO_ErrMsg)
                If wkRtn <> 0 Then Return RtnCode
            End If

            Return 0

        Catch ex As Exception
            ' GetFrame(0) of a new StackTrace is the current method, so the message shows the
            ' exception text followed by this module's type and this function's name. Control then
            ' falls through to return -255.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                st.GetMethod().ReflectedType.ToString _
                & vbCrLf & st.GetMethod().Name
        End Try
        Return RtnCode
    End Function
    ''' <summary>売上データの削除（返却取消）</summary>
    ''' <param name="PI_HenkDataNo">返却データNoのリスト</param>
    ''' <param name="PI_clsUri">クラスのインスタンス</param>
    ''' <param name="PI_MntYmd">入力会計期間</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常終了、0以外:異常</returns>
    Public Function HenkyakData_Delete(ByRef PI_HenkDataNo As List(Of Integer),
                                ByRef PI_clsUri As CLS_D11_Uri,
                                ByVal PI_MntYmd As String,
                                ByRef PO_ErrMsg As String) As Integer

        Const FUNCTION_NAME As String = "HenkyakData_Delete"

        Dim RtnCode As Integer = -255
        Dim wkRtn As Integer
        ' Holds one slip header per return number, in the same order as PI_HenkDataNo. The second
        ' loop relies on this, using lst_D11(i) for PI_HenkDataNo(i).
        Dim lst_D11 As New List(Of CLS_D11_Uri.gtypUriHd)
        Dim strSyukkaDataNo As String = ""
        Try
            '初期値設定
            PO_ErrMsg = ""

            '読み込むデータなければ終了
            If PI_HenkDataNo.Count = 0 Then
                ' An empty list returns success without checking the class instance.
                Return 0
            End If

            '渡された売上クラスのコピーを取得
            If PI_clsUri Is Nothing Then
                PO_ErrMsg = "システムエラー：売上クラスがNothingです(" & FUNCTION_NAME & ")"
                Return RtnCode
            End If
            m_clsUri = PI_clsUri

            '返却データ→売上伝票(D11_URI_HD)でループ
            lst_D11.Clear()
            ' The first pass only reads. A missing slip or duplicate slips for any return number
            ' aborts before anything is locked or deleted.
            For i As Integer = 0 To PI_HenkDataNo.Count - 1
                Dim lst_D11_Read As New List(Of CLS_D11_Uri.gtypUriHd)
                ' Clears the shared search conditions left by earlier searches, so only the return
                ' number filters this read.
                m_clsUri.m_Joken.Initialize()
                m_clsUri.m_Joken.HenkDataNo = PI_HenkDataNo(i)
                ' A negative result fails. Zero slips and more than one slip are reported
                ' separately below, so exactly one slip must exist per return number.
                wkRtn = m_clsUri.GetDenpyoLst(lst_D11_Read, PO_ErrMsg, True)
                If wkRtn < 0 Then Return RtnCode
                '１件も読み込めない場合終了
                If lst_D11_Read.Count = 0 Then
                    PO_ErrMsg = "指定された返却データNoの売上伝票は存在しません（返却データNo：" & CStr(PI_HenkDataNo(i)) & "）"
                    Return RtnCode
                End If
                If lst_D11_Read.Count <> 1 Then
                    PO_ErrMsg = "システムエラーです。指定された返却データNoの売上伝票が複数存在します（返却データNo：" & CStr(PI_HenkDataNo(i)) & "）"
                    Return RtnCode
                End If

                Dim D11_struct As New CLS_D11_Uri.gtypUriHd
                D11_struct.Initialize()
                ' The cloned header is what DeleteOneDenpyo later receives for this return number.
                ' Its SYUKKA_DATA_NO feeds the shipment list built next.
                D11_struct = lst_D11_Read(0).Clone

                lst_D11.Add(D11_struct)
                If strSyukkaDataNo <> "" Then strSyukkaDataNo = strSyukkaDataNo & ","
                strSyukkaDataNo = strSyukkaDataNo & CStr(D11_struct.SYUKKA_DATA_NO)
            Next

            ' The second pass writes. For each return number it logs the operation, locks the
            ' header, then deletes in this order: return record, stock entry, slip.
            For i As Integer = 0 To PI_HenkDataNo.Count - 1

                '操作ログ書込み
                FK01_WriteOpeLog("返却取消",
                                          "返却データNo: " & CStr(PI_HenkDataNo(i)))

                'ヘッダーの更新用ロック
                Dim intJdataNo As Integer = lst_D11(i).JDATA_NO
                If m_jdataNoList_Lock.IndexOf(intJdataNo) < 0 Then
                    '排他制御（ロック）
                    wkRtn = PI_clsUri.Lock_D06_JYU_HD(gstrKaiCd, intJdataNo, PO_ErrMsg, -1)
                    If wkRtn = -150 Or wkRtn = -100 Then
                        Return wkRtn
                    ElseIf wkRtn <> 0 Then
                        Return RtnCode
                    End If
                    '自クラスの更新カウンタに設定
                    wkRtn = PI_clsUri.Update_D06_JYU_HD(gstrKaiCd, intJdataNo, PO_ErrMsg)
                    If wkRtn <> 0 Then
                        Return RtnCode
                    End If
                    m_jdataNoList_Lock.Add(intJdataNo)
                End If

                'D13_URI_HENKYAKデータ削除
                wkRtn = m_clsUri.Delete_D13_URI_HENKYAK(gstrKaiCd, PI_HenkDataNo(i), PO_ErrMsg)
                ' The return record is removed before its stock entry and before the slip, the
                ' reverse of the order the add path inserts them in.
                If wkRtn <> 0 Then Return RtnCode

                '倉庫在庫更新（戻し）
                wkRtn = m_clsUri.Delete_R31_SOUKO_HIN_Henkyak(gstrKaiCd, PI_HenkDataNo(i), PO_ErrMsg)
                If wkRtn <> 0 Then Return RtnCode

                '販売データ削除
                'D11_URI_HD
                wkRtn = m_clsUri.DeleteOneDenpyo(lst_D11(i), PI_MntYmd, False, PO_ErrMsg, False, False)
                ' Deletes the whole slip read in the first pass, using the same option pattern as
                ' DeleteUri_SameSyukkaNo.
                If wkRtn <> 0 Then Return RtnCode

            Next

            If strSyukkaDataNo.Trim <> "" Then
                ' Updates all shipments collected in the first pass in one call, as
                ' HenkyakData_Add does after its loop.
                wkRtn = PI_clsUri.Update_D08_JYU_SYUKKA_Henkyaku(strSyukkaDataNo, PI_MntYmd, PO_ErrMsg)
                If wkRtn <> 0 Then Return RtnCode
            End If


            Return 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                st.GetMethod().ReflectedType.ToString _
                & vbCrLf & st.GetMethod().Name
        End Try
        Return RtnCode
    End Function


#Region "返却データリストチェック＆編集用関数"
    ''' <summary>
    ''' チェック処理。エラーがある場合はPO_ErrMsgに代入して終了する
    ''' </summary>
    ''' <param name="PI_Henk"></param>
    ''' <param name="PI_dr08"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns>0:正常終了、0以外:異常</returns>
    Private Function ErrCheck_HenkStruct(ByRef PI_Henk As CLS_D11_Uri.gtypUriHenkyak,
                             ByRef PI_dr08 As DataRow,
                             ByRef PO_ErrMsg As String) As Integer

        Const FUNCTION_NAME As String = "ErrCheck_HenkStruct"

        ' Validates one return entry against the current database state. It requires positive
        ' shipment and header-counter keys, then checks that the requested quantity fits within
        ' what is still unreturned. The first failure puts its reason in PO_ErrMsg and returns
        ' -255.
        Dim RtnCode As Integer = -255

        Try
            '初期値設定
            PO_ErrMsg = ""

            '本関数に渡されたキー情報の不足チェック。存在すれば、不足キーをPO_ErrMsgに代入して終了する
            If PI_Henk.SYUKKA_DATA_NO <= 0 Then
                PO_ErrMsg = "出荷データNoが指定されていません"
                Return RtnCode
            End If
            If PI_Henk.D06_Cnter <= 0 Then
                PO_ErrMsg = "受注ヘッダ更新カウンタが指定されていません"
                Return RtnCode
            End If

            '返却数チェック
            Dim totalhenkSur As Decimal : totalhenkSur = 0
            ' Read_HenkSur sums HENK_SUR over the existing return records of this shipment. When
            ' there are none, the total stays 0, so the full sales quantity is available.
            If Read_HenkSur(PI_Henk.SYUKKA_DATA_NO, totalhenkSur, PO_ErrMsg) < 0 Then Return RtnCode
            '返却数をチェック
            If CDec(PI_dr08("URI_SUR")) - totalhenkSur < PI_Henk.HENK_SUR Then     '売上数  - 返却済  < 返却数 ならエラー
                PO_ErrMsg = "返却数が返却残数を超えています"
                Return RtnCode
            End If


            Return 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                st.GetMethod().ReflectedType.ToString _
                & vbCrLf & st.GetMethod().Name
        End Try
        Return RtnCode
    End Function
    ''' <summary>
    ''' 返却データ編集用　返却伝票ストラクチャー作成
    ''' </summary>
    ''' <param name="PI_Henk">返却データリスト情報</param>
    ''' <param name="PI_drD08">出荷情報</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常終了、0以外:異常</returns>
    Private Function MakeHenkStruct(ByRef PI_Henk As CLS_D11_Uri.gtypUriHenkyak, ByRef PI_drD08 As DataRow, ByRef PO_ErrMsg As String) As Integer

        Const FUNCTION_NAME As String = "MakeHenkStruct"

        Dim RtnCode As Integer = -255
        Dim work_saiban_No As Integer
        Try
            '初期値設定
            PO_ErrMsg = ""
            ' Takes a new number from the numbering routine, keyed by the return date. It becomes
            ' HENK_DATA_NO, which the log line, the inserts and the slip header then carry. Any
            ' nonzero result fails.
            If FK01_GetSaiban(True, "8", PI_Henk.HENK_YMD, genmSaibanHou.Nomal, work_saiban_No, 0, PO_ErrMsg, 0, 0) <> 0 Then Return RtnCode

            ' Copies company and order keys, the shipping warehouse and the product kind from the
            ' shipment row into the caller's return entry. The later warehouse comparison and
            ' DeleteUri_SameSyukkaNo read these fields.
            PI_Henk.KAISYA_CD = gstrKaiCd
            PI_Henk.HENK_DATA_NO = work_saiban_No
            PI_Henk.JDATA_NO = CInt(PI_drD08("JDATA_NO"))
            PI_Henk.JYU_NO = CStr(PI_drD08("JYU_NO"))
            PI_Henk.JMEI_SEQ = CInt(PI_drD08("JMEI_SEQ"))
            PI_Henk.SOUKO_CD_Syukka = CStr(PI_drD08("SOUKO_CD"))
            PI_Henk.HIN_SYU_BNR = CType(PI_drD08("HIN_SYU_BNR"), genmHinSyuBnr)
            Return 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                st.GetMethod().ReflectedType.ToString _
                & vbCrLf & st.GetMethod().Name
        End Try
        Return RtnCode
    End Function
    ''' <summary>
    ''' 販売ヘッダーストラクチャ、　販売明細ストラクチャ
    ''' </summary>
    ''' <param name="PI_Henk">返却データリスト情報</param>
    ''' <param name="PI_drD08">出荷情報</param>
    ''' <param name="PO_UriHd">売上伝票</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常終了、0以外:異常</returns>
    Private Function MakeUriStruct(ByRef PI_Henk As CLS_D11_Uri.gtypUriHenkyak,
                                   ByRef PI_drD08 As DataRow,
                                   ByRef PO_UriHd As CLS_D11_Uri.gtypUriHd,
                                   ByRef PO_ErrMsg As String) As Integer

        Const FUNCTION_NAME As String = "MakeUriStruct"

        Dim RtnCode As Integer = -255
        Try
            '初期値設定
            PO_ErrMsg = ""
            ' Builds the whole closing slip: computes this and the previous closing date, fills
            ' the header, adds the returned item's line and any extra lines, then runs slip-level
            ' tax.
            PO_UriHd.Initialize()

            '今回請求の締日付を計算(99付き)
            Dim konSimeYmd99 As String = ""
            ' This closing date is computed from the return entry's END_YMD, the order header's
            ' closing type and the customer's closing day and interim/final settlement month-days.
            Dim fromYmd As String = PI_Henk.END_YMD
            Dim simetype As genmSimeType = CType(PI_drD08("D06_SIME_TYPE"), genmSimeType)
            ' FK01_CalcSimeYmd takes the customer's closing day in slot 1 of this four-slot array,
            ' with the other slots left empty.
            Dim pYmd As String() = {"", m_tokskInfo.SIME_YMD1_DD, "", ""}
            Dim strSimeMd(1) As String : strSimeMd(0) = m_tokskInfo.CHUKET_MD : strSimeMd(1) = m_tokskInfo.HONKET_MD
            If FK01_CalcSimeYmd(fromYmd, simetype, pYmd, strSimeMd, konSimeYmd99) <> 0 Then
                PO_ErrMsg = "今回請求締日の算出に失敗しました"
                Return RtnCode
            End If

            'ｙｙｙｙｍｍｄｄ形式に（D11_UTI_HDに設定のため）
            konSimeYmd99 = Com06_DDto99(konSimeYmd99)

            '前回請求の締日付を計算(99付き)
            Dim preSimeYmd99 As String = ""
            ' The previous closing date is derived from this closing date with the same customer
            ' values. The line builders use it to choose where the billing period starts and
            ' whether the slip continues an earlier billing.
            If FK23Uri.Calc_PreSimeYmd(konSimeYmd99, m_tokskInfo.SIME_YMD1_DD, m_tokskInfo.CHUKET_MD, m_tokskInfo.HONKET_MD, True, preSimeYmd99, PO_ErrMsg) <> 0 Then
                PO_ErrMsg = "前回請求締日の算出に失敗しました"
                Return RtnCode
            End If
            'ｙｙｙｙｍｍｄｄ形式に（D11_UTI_HDに設定のため）
            preSimeYmd99 = Com06_DDto99(preSimeYmd99)

            'HDストラクチャ部作成
            If SetUriHdStruct_HenkZumi(PI_Henk, PI_drD08, konSimeYmd99, preSimeYmd99, PO_UriHd, PO_ErrMsg) <> 0 Then Return RtnCode

            'BDストラクチャ部作成
            '見出し行
            Dim wk_Bd As New CLS_D11_Uri.gtypUriBd
            ' The header must be filled first because the line builder reads its GENKAKE_FL,
            ' SIME_TYPE, KEIZOKU_FL, DEN_YMD and order keys. The returned item's line is added
            ' first, so its MEI_SEQ (Bd.Count + 1) is 1.
            If SetUriBdStruct_HenkZumi(PI_Henk, PI_drD08, preSimeYmd99, PO_UriHd, wk_Bd, PO_ErrMsg) <> 0 Then Return RtnCode
            PO_UriHd.Bd.Add(wk_Bd)

            '行追加
            For intI As Integer = 0 To PI_Henk.addLine.Length - 1

                Dim bd_add As New CLS_D11_Uri.gtypUriBd

                '商品コードもしくは、数量未設定行は無視
                If PI_Henk.addLine(intI).HIN_CD.Trim = "" Then Continue For
                If PI_Henk.addLine(intI).SUR = 0 Then Continue For

                '行追加設定
                If SetUriBdStruct_AddLine(PI_Henk.addLine(intI), PO_UriHd, bd_add, PO_ErrMsg) <> 0 Then Return RtnCode

                PO_UriHd.Bd.Add(bd_add)

            Next

            '消費税計算（複数税率）
            Dim calc_RtnCode As Integer
            ' Slip-level tax over several rates is computed only after every line has been added.
            ' Only a negative result stops the build.
            calc_RtnCode = m_clsUri.SetBdList_DenpyoZei(PO_UriHd.TAX_PROC_FL, PO_UriHd.M32_TAX_HSU_FL, PO_UriHd.GENKAKE_FL, False, Nothing, PO_UriHd, New CLS_D11_Uri.gtypUriHd, PO_ErrMsg)
            If calc_RtnCode < 0 Then Return RtnCode

            '追加売上伝票の場合（見出し単位の場合）
            If PO_UriHd.SIME_TYPE = genmSimeType.Tudo Then
                ' Only slips with closing type Tudo get collection amounts, using the customer's
                ' KAISYU_CD_TUDO.
                If m_clsUri.SetHd_KaisyuKin(m_tokskInfo.KAISYU_CD_TUDO, PO_UriHd, PO_ErrMsg) < 0 Then Return RtnCode
            End If

            Return 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                st.GetMethod().ReflectedType.ToString _
                & vbCrLf & st.GetMethod().Name
        End Try
        Return RtnCode
    End Function

    ''' <summary>
    ''' 返却済みストラクチャー設定処理（見出し行）
    ''' </summary>
    ''' <param name="PI_Henk"></param>
    ''' <param name="PI_drD08"></param>
    ''' <param name="PO_UriHd">売上伝票見出し部</param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns>0:正常終了、0以外:異常</returns>
    Private Function SetUriHdStruct_HenkZumi(ByRef PI_Henk As CLS_D11_Uri.gtypUriHenkyak,
                                                ByRef PI_drD08 As DataRow,
                                                ByVal PI_konSimeYmd99 As String,
                                                ByVal PI_preSimeYmd99 As String,
                                                ByRef PO_UriHd As CLS_D11_Uri.gtypUriHd,
                                                ByRef PO_ErrMsg As String) As Integer

        Const FUNCTION_NAME As String = "SetUriHdStruct_HenkZumi"

        Dim RtnCode As Integer = -255
        Try
            '初期値設定
            PO_ErrMsg = ""
            ' Starts from an initialized header, so fields not set below keep their initialized
            ' values.
            PO_UriHd.Initialize()

            ' The amount and tax rounding units are copied from the customer record. The tax
            ' routines downstream read them from the header.
            PO_UriHd.M32_KNG_HSU_FL = m_tokskInfo.KNG_HSU_FL        '得意先マスタの金額端数処理単位
            PO_UriHd.M32_TAX_HSU_FL = m_tokskInfo.TAX_HSU_FL        '得意先マスタの消費税端数処理単位

            PO_UriHd.KAISYA_CD = gstrKaiCd

            '伝票日付・決算年月日・売上年月日(D11_UTI_HD.DEN_YMD)
            PO_UriHd.DEN_YMD = PI_Henk.END_YMD
            '決算期があるか？
            If FK01_CalcKessanYmd(PO_UriHd.DEN_YMD, PO_UriHd.SETL_YMD) <> 0 Then
                ' FK01_CalcKessanYmd fails when no fiscal period contains DEN_YMD. The message
                ' shows the date with slashes and asks for that period's data to be registered.
                PO_ErrMsg = "売上伝票の決算年月日を設定できませんでした。" & vbCrLf &
                            ToYMDFormat(PO_UriHd.DEN_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & "を含む決算期の販売年度情報を登録して下さい。"
                Return RtnCode
            End If

            'FK01_CalcMonSimYmd関数を使って、月次仮締日をセットする
            FK01_CalcMonSimYmd(PO_UriHd.DEN_YMD, PO_UriHd.MON_SIMYMD)

            '請求先コード
            PO_UriHd.SEQSK_CD = m_tokskInfo.SEQSK_CD
            '得意先コード
            PO_UriHd.TOKSK_CD = CStr(PI_drD08("TOKSK_CD"))
            '得意先名１・２
            PO_UriHd.TOKSK_NM1 = CStr(PI_drD08("D06_TOKSK_NM1"))
            PO_UriHd.TOKSK_NM2 = CStr(PI_drD08("D06_TOKSK_NM2"))
            '現場コード
            PO_UriHd.GENBA_CD = CStr(PI_drD08("GENBA_CD"))
            PO_UriHd.GENBA_NM1 = CStr(PI_drD08("D06_GENBA_NM1"))
            PO_UriHd.GENBA_NM2 = CStr(PI_drD08("D06_GENBA_NM2"))
            '御担当
            PO_UriHd.GOTANTOU = CStr(PI_drD08("D06_GOTANTOU"))
            '締め区分
            PO_UriHd.SIME_TYPE = CType(PI_drD08("D06_SIME_TYPE"), genmSimeType)
            '課税区分
            PO_UriHd.TAX_PROC_FL = CType(PI_drD08("D06_TAX_PROC_FL"), genmTaxProcFl)
            '現金掛区分
            PO_UriHd.GENKAKE_FL = CType(PI_drD08("D06_GENKAKE_FL"), genmGenKakeFl)

            '内税現金の組み合わせは、外税掛に変換する
            If PO_UriHd.TAX_PROC_FL = genmTaxProcFl.GyoUchi _
                    AndAlso PO_UriHd.GENKAKE_FL = genmGenKakeFl.Cash Then
                ' A line-inclusive tax header paid in cash is stored as credit. As a result, the
                ' line builders pick the non-cash slip category code for such slips.
                PO_UriHd.GENKAKE_FL = genmGenKakeFl.Kake
            End If

            '今回請求の締日付
            PO_UriHd.DEN_YMD = PI_Henk.END_YMD

            '今回請求締日付
            PO_UriHd.SIME_YMD = PI_konSimeYmd99
            '受注データNO
            PO_UriHd.JDATA_NO = CInt(PI_drD08("JDATA_NO"))
            '受注№
            PO_UriHd.JYU_NO = CStr(PI_drD08("JYU_NO"))
            '受注明細SEQ
            PO_UriHd.JMEI_SEQ = CInt(PI_drD08("JMEI_SEQ"))
            '出荷データNO
            PO_UriHd.SYUKKA_DATA_NO = CInt(PI_drD08("SYUKKA_DATA_NO"))
            '開始日
            PO_UriHd.START_YMD = CStr(PI_drD08("START_YMD"))
            '返却年月日
            PO_UriHd.HENK_YMD = PI_Henk.HENK_YMD
            '返却データNo
            PO_UriHd.HENK_DATA_NO = PI_Henk.HENK_DATA_NO

            '継続フラグ
            Select Case CInt(PI_drD08("HIN_SYU_BNR"))
                ' Lump-sum rental kinds are always treated as continued. Tudo slips are never
                ' continued. For other kinds, the previous closing date is compared with START_YMD
                ' as strings. A rental that started after the previous closing gives 0 (first
                ' billing), otherwise 1.
                Case genmHinSyuBnr.Rent_Ikkatu, genmHinSyuBnr.Rent_HigimeIkkatu
                    PO_UriHd.KEIZOKU_FL = 1
                Case Else
                    If PO_UriHd.SIME_TYPE = genmSimeType.Tudo Then
                        '都度
                        PO_UriHd.KEIZOKU_FL = 0
                    Else
                        If PI_preSimeYmd99 < PO_UriHd.START_YMD Then
                            PO_UriHd.KEIZOKU_FL = 0
                        Else
                            PO_UriHd.KEIZOKU_FL = 1
                        End If
                    End If
            End Select


            '配達年月日
            '配達時間
            If PO_UriHd.KEIZOKU_FL = 0 Then
                ' Delivery date and time are carried only on first-billing slips. Continued slips
                ' leave them blank.
                PO_UriHd.HAIT_YMD = CStr(PI_drD08("D06_HAIT_YMD"))
                PO_UriHd.HAIT_TIME = CStr(PI_drD08("D06_HAIT_TIME"))
            Else
                PO_UriHd.HAIT_YMD = ""
                PO_UriHd.HAIT_TIME = ""
            End If


            '購買区分（常に1（貸出）としておく）
            PO_UriHd.RENTAL_FL = 1
            '先方担当者
            PO_UriHd.TOKSK_TNO = CStr(PI_drD08("D06_TOKSK_TNO"))
            '担当者コード
            PO_UriHd.TAN_CD = CStr(PI_drD08("D06_TAN_CD"))
            '部門コード
            PO_UriHd.BUKA_CD = CStr(PI_drD08("D06_BUKA_CD"))
            '事業所コード
            PO_UriHd.JIGYOU_CD = CStr(PI_drD08("D06_JIGYOU_CD"))
            '件名
            PO_UriHd.KENMEI = CStr(PI_drD08("D06_KENMEI"))
            '先方TEL
            PO_UriHd.TELNO = CStr(PI_drD08("D06_TELNO"))
            '計上フラグ(0:入力中、1:計上済)
            PO_UriHd.KEIJO_FL = genmKeijoFl.Sumi
            '摘要コード
            PO_UriHd.TEKI_CD = CStr(PI_drD08("D06_TEKI_CD"))
            '摘要名称
            PO_UriHd.TEKI_NM = CStr(PI_drD08("D06_TEKI_NM"))
            PO_UriHd.MEMO = CStr(PI_drD08("D06_MEMO"))
            'チェックフラグ
            PO_UriHd.CHECK_FL = 0
            '伝票フラグ(繰越の場合１、先日付請求分は３）
            If PO_UriHd.KEIZOKU_FL = 0 Then
                ' DEN_FL follows KEIZOKU_FL: 0 for a first-billing slip and 1 for a continued one.
                PO_UriHd.DEN_FL = 0
            Else
                PO_UriHd.DEN_FL = 1
            End If
            '配送完了フラグ
            PO_UriHd.TENSO_FL = genmTensoFl.Mi
            '請求済フラグ
            PO_UriHd.SEIQ_FL = 0
            '入力担当者
            PO_UriHd.INPMAN = gstrInpMan

            'その他
            PO_UriHd.M32_CNTER = -1             '得意先マスタのCnter(-1はDBに存在しない)
            ' The header is marked for insertion, and M32_CNTER is set to -1 so the insert does
            ' not expect an existing customer row counter.
            PO_UriHd.KousinSiji = CLS_D11_Uri.enmKouSiji.Add

            Return 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                st.GetMethod().ReflectedType.ToString _
                & vbCrLf & st.GetMethod().Name
        End Try
        Return RtnCode

    End Function

    ''' <summary>
    ''' 返却済みストラクチャー設定処理（見出し行以外）
    ''' </summary>
    ''' <param name="PI_Henk"></param>
    ''' <param name="PI_drD08"></param>
    ''' <param name="PI_preSimeYmd99"></param>
    ''' <param name="PI_UriHd"></param>
    ''' <param name="PO_UriBd"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns>0:正常終了、0以外:異常</returns>
    Private Function SetUriBdStruct_HenkZumi(ByRef PI_Henk As CLS_D11_Uri.gtypUriHenkyak,
                                                    ByRef PI_drD08 As DataRow,
                                                    ByVal PI_preSimeYmd99 As String,
                                                    ByRef PI_UriHd As CLS_D11_Uri.gtypUriHd,
                                                    ByRef PO_UriBd As CLS_D11_Uri.gtypUriBd,
                                                    ByRef PO_ErrMsg As String) As Integer

        Const FUNCTION_NAME As String = "SetUriBdStruct_HenkZumi"

        Dim RtnCode As Integer = -255
        Dim wkSyoriBd2 As New CLS_D11_Uri.gtypUriBd2
        ' Set by the monthly builder when the previous closing was a customer settlement that
        ' already billed this shipment. It then forces the settlement remark and zeroes guarantee
        ' prices and amounts below.
        Dim wkSumiTokskKessan As Boolean = False
        Try
            '初期値設定
            PO_ErrMsg = ""
            PO_UriBd.Initialize()

            ' Order quantity, prices, switch-over days and guarantee days from the shipment row
            ' are kept on the line for the day-count and price routines called later.
            PO_UriBd.JyuSur = CDec(PI_drD08("URI_SUR"))                         '受注数
            PO_UriBd.JyuTanka = CDec(PI_drD08("D07_TANKA"))                     '受注単価
            PO_UriBd.JyuTankaHiwari = CDec(PI_drD08("D07_TANKA_HIWARI"))        '受注単価日割
            PO_UriBd.JyuKirikaeNissu = CInt(PI_drD08("D07_KIRIKAE_NISSU"))      '受注切替日数
            PO_UriBd.JyuGentanka = CDec(PI_drD08("D07_GENTANKA"))               '受注原単価
            PO_UriBd.JyuHosyoNissu = CInt(PI_drD08("D07_HOSYO_NISSU"))          '受注保証日数

            ' Line numbers follow the lines already in the header, so this line gets the next free
            ' position.
            PO_UriBd.MEI_SEQ = PI_UriHd.Bd.Count + 1
            PO_UriBd.LINE_NO = PO_UriBd.MEI_SEQ

            '伝票区分
            Select Case PI_UriHd.GENKAKE_FL
                ' Cash slips get one slip category code and every other payment type gets the
                ' other. The same split is used for extra lines.
                Case genmGenKakeFl.Cash
                    PO_UriBd.DENKU_CD = "520"
                Case Else
                    PO_UriBd.DENKU_CD = "510"
            End Select

            '受注データNO（出荷データから設定）
            PO_UriBd.JDATA_NO = PI_UriHd.JDATA_NO

            '受注№（出荷データから設定）
            PO_UriBd.JYU_NO = PI_UriHd.JYU_NO
            '受注明細SEQ（出荷データから設定）
            PO_UriBd.JMEI_SEQ = PI_UriHd.JMEI_SEQ
            '出荷データNO（出荷データから設定）
            PO_UriBd.SYUKKA_DATA_NO = PI_UriHd.SYUKKA_DATA_NO
            '返却年月日（返却データから設定）
            PO_UriBd.HENK_YMD = PI_UriHd.HENK_YMD
            '返却データNo（返却データから設定）
            PO_UriBd.HENK_DATA_NO = PI_UriHd.HENK_DATA_NO

            '継続フラグ
            PO_UriBd.KEIZOKU_FL = PI_UriHd.KEIZOKU_FL

            '購買区分
            PO_UriBd.RENTAL_FL = 1

            '賃貸明細区分
            PO_UriBd.RENT_MEIS_TYPE = genmRentMeisType.Henzumi

            '月単価固定フラグ
            PO_UriBd.TUKITANKA_KOTEI_FL = 0

            '倉庫コード
            PO_UriBd.SOUKO_CD = PI_Henk.SOUKO_CD

            '商品コード
            PO_UriBd.HIN_CD = CStr(PI_drD08("HIN_CD"))
            '品名
            PO_UriBd.HIN_NM1 = CStr(PI_drD08("HIN_NM1"))
            '規格
            PO_UriBd.KIKAKU = CStr(PI_drD08("KIKAKU"))
            'メーター（返却テーブルから）
            PO_UriBd.ODOMETER_END = PI_Henk.ODOMETER_END
            '品種コード
            PO_UriBd.HIN_SYU_CD = CStr(PI_drD08("HIN_SYU_CD"))
            '品種分類引継
            PO_UriBd.HIN_SYU_BNR = CType(PI_drD08("HIN_SYU_BNR"), genmHinSyuBnr)
            '課税コード
            PO_UriBd.KAZEI_CD = CStr(PI_drD08("D07_KAZEI_CD"))
            '税率
            PO_UriBd.ZEIRIT = FK14_GetZeirit(g_Kazei, PO_UriBd.KAZEI_CD, PI_UriHd.DEN_YMD)
            '個数
            PO_UriBd.SUR = PI_Henk.HENK_SUR
            '単位名
            PO_UriBd.TANI_NM = CStr(PI_drD08("D07_TANI_NM"))
            ' Tudo slips use the per-transaction builder, which never sets wkSumiTokskKessan, so
            ' it stays False for them. All other closing types use the monthly builder.
            Select Case PI_UriHd.SIME_TYPE
                Case genmSimeType.Tudo
                    If SetUriBdStruct_HenkZumi_Tudo(PI_Henk, PI_drD08, PI_UriHd, PO_UriBd, PO_ErrMsg) < 0 Then
                        Return RtnCode
                    End If

                Case Else
                    If SetUriBdStruct_HenkZumi_Tuki(PI_Henk, PI_drD08, PI_preSimeYmd99, PI_UriHd, PO_UriBd, wkSumiTokskKessan, PO_ErrMsg) < 0 Then
                        Return RtnCode
                    End If
            End Select

            '廻収区分
            PO_UriBd.HAIT_KBN = CStr(PI_drD08("D07_HAIT_KBN"))
            '備考（返却データの備考で上書き）
            PO_UriBd.BIKOU = PI_Henk.HENK_BIKOU

            '明細がすべて賃貸引上分の場合、備考は「前回ご請求済み」にする（セットメニュー明細以外）
            If wkSumiTokskKessan Then
                ' The settlement remark replaces the return remark copied just above.
                PO_UriBd.BIKOU = C_BIKOU_SUMI_TOKSK_KESSAN
            End If

            '仕入先
            PO_UriBd.SIRSK_CD = CStr(PI_drD08("D07_SIRSK_CD"))
            '仕入№
            PO_UriBd.SIR_DATA_NO = 0
            'チェックマーク
            PO_UriBd.CHECK_MK = CInt(PI_drD08("D07_CHECK_MK"))
            'セットおやこ区分
            PO_UriBd.SET_OYAKO_FL = CType(PI_drD08("D07_SET_OYAKO_FL"), genmSetOyakoFl)

            '入力担当者
            PO_UriBd.INPMAN = gstrInpMan
            'その他
            PO_UriBd.KousinSiji = CLS_D11_Uri.enmKouSiji.Add

            ' Basic-charge and guarantee sub-lines are built only for kinds other than the two
            ' lump-sum kinds. Lump-sum lines were already zeroed by
            ' SetUriBdStruct_HenkZumi_Ikkatu.
            If PO_UriBd.HIN_SYU_BNR <> genmHinSyuBnr.Rent_Ikkatu AndAlso
               PO_UriBd.HIN_SYU_BNR <> genmHinSyuBnr.Rent_HigimeIkkatu Then
                wkSyoriBd2.Initialize()

                '基本料金
                If PO_UriBd.KEIZOKU_FL = 0 Then
                    ' The basic-charge sub-line is added only on first-billing slips. Its price
                    ' comes from the order's basic sub-line. Its amount is quantity times price
                    ' with the customer's rounding unit, while cost always uses UpDown rounding.
                    If Read_D07_JYU_BD_SubLine(PO_UriBd.JDATA_NO, PO_UriBd.JMEI_SEQ, genmGyoSyuFl.KihonLine, wkSyoriBd2, PO_ErrMsg) < 0 Then Return RtnCode

                    PO_UriBd.KihonLine.KAZEI_CD = PO_UriBd.KAZEI_CD
                    PO_UriBd.KihonLine.ZEIRIT = PO_UriBd.ZEIRIT
                    PO_UriBd.KihonLine.TANKA = wkSyoriBd2.TANKA
                    Call AutoCalc_KihonKin(PO_UriBd.DENKU_CD, PO_UriBd.HIN_SYU_BNR, PO_UriBd.SUR, PO_UriBd.KihonLine.TANKA, m_tokskInfo.KNG_HSU_FL, PO_UriBd.KihonLine.KIN)
                    PO_UriBd.KihonLine.GENTANKA = wkSyoriBd2.GENTANKA
                    Call AutoCalc_KihonKin(PO_UriBd.DENKU_CD, PO_UriBd.HIN_SYU_BNR, PO_UriBd.SUR, PO_UriBd.KihonLine.GENTANKA, genmKngHsuFl.UpDown, PO_UriBd.KihonLine.GENKA)
                    Call AutoCalc_LineZei(PO_UriBd.KihonLine.KIN, PI_UriHd.TAX_PROC_FL, m_tokskInfo.TAX_HSU_FL, PO_UriBd.KihonLine.ZEIRIT, PO_UriBd.KihonLine.ZEIOFF, PO_UriBd.KihonLine.ZEI)
                    '一括税額
                    If PI_UriHd.TAX_PROC_FL = genmTaxProcFl.GyoSoto Then
                        ' The bulk tax field mirrors the line tax only under GyoSoto and is 0
                        ' otherwise. The main line and extra lines follow the same rule.
                        PO_UriBd.KihonLine.IKKATUZEI = PO_UriBd.KihonLine.ZEI
                    Else
                        PO_UriBd.KihonLine.IKKATUZEI = 0
                    End If
                    Call AutoCalc_LineZei(PO_UriBd.KihonLine.GENKA, PI_UriHd.TAX_PROC_FL, m_tokskInfo.TAX_HSU_FL, PO_UriBd.KihonLine.ZEIRIT, PO_UriBd.KihonLine.GEN_ZEIOFF, PO_UriBd.KihonLine.GEN_ZEI)
                    PO_UriBd.KihonLine.CNTER = -1
                    PO_UriBd.KihonLine.KousinSiji = CLS_D11_Uri.enmKouSiji.Add
                End If

                wkSyoriBd2.Initialize()

                ' The guarantee sub-line is read for every non-lump-sum line, first-billing or
                ' continued. ExistLine tells whether the order had one.
                If Read_D07_JYU_BD_SubLine(PO_UriBd.JDATA_NO, PO_UriBd.JMEI_SEQ, genmGyoSyuFl.HosyoLine, wkSyoriBd2, PO_ErrMsg) < 0 Then Return RtnCode

                ' With an order guarantee line, its tax code and prices are used. Without one, the
                ' product master's guarantee tax code is used, and the price comes from the
                ' customer price lookup below.
                If wkSyoriBd2.ExistLine Then
                    '保証行あり
                    PO_UriBd.HosyoLine.KAZEI_CD = wkSyoriBd2.KAZEI_CD
                    PO_UriBd.HosyoLine.ZEIRIT = FK14_GetZeirit(g_Kazei, PO_UriBd.HosyoLine.KAZEI_CD, PI_UriHd.DEN_YMD)
                    ' Per-price (Tanka) guarantees charge quantity times price times days over the
                    ' guarantee period. The other type (定額) applies M52_HOSYO_RITU to the main
                    ' line's KIN and GENKA, which the builder above has already computed.
                    If CInt(PI_drD08("M52_HOSYO_TYPE_FL")) = CInt(genmHosyo_Rental_typeFl.Tanka) Then
                        '単価の場合

                        '保証開始日
                        If PI_UriHd.KEIZOKU_FL = 0 Then
                            'セットなしの場合
                            If CInt(PI_drD08("D06_HOSYO_FROM_FL")) = genmHosyoFromFl.Haitatu_Bi Then
                                ' On a first-billing slip, the guarantee starts on the delivery
                                ' date when the header says so, otherwise on the shipment start
                                ' date.
                                PO_UriBd.HosyoLine.KIKAN_FROM = CStr(PI_drD08("D06_HAIT_YMD"))
                            Else
                                PO_UriBd.HosyoLine.KIKAN_FROM = PI_UriHd.START_YMD
                            End If
                        Else
                            '継続の場合（本明細のKIKAN_FROMをそのまま使う）
                            PO_UriBd.HosyoLine.KIKAN_FROM = PO_UriBd.KIKAN_FROM
                        End If

                        '保証終了日
                        If PI_Henk.HOSYO_TO_FL = genmHosyoToFl.Henkyaku_Bi Then
                            ' The guarantee ends on the return date when the entry's HOSYO_TO_FL
                            ' selects it, otherwise on END_YMD.
                            PO_UriBd.HosyoLine.KIKAN_TO = PI_Henk.HENK_YMD
                        Else
                            PO_UriBd.HosyoLine.KIKAN_TO = PI_Henk.END_YMD
                        End If

                        Dim hosyoNissu As Decimal : hosyoNissu = 0
                        ' The counted days go both into NISSU and into the amount calculation, so
                        ' the stored days and the charged amount stay consistent.
                        CalcNobeNissu(PO_UriBd.HosyoLine.KIKAN_FROM, PO_UriBd.HosyoLine.KIKAN_TO, hosyoNissu, 0, 0)
                        PO_UriBd.HosyoLine.NISSU = hosyoNissu
                        PO_UriBd.HosyoLine.TANKA = wkSyoriBd2.TANKA
                        If wkSumiTokskKessan Then
                            '※前回請求済みの場合
                            PO_UriBd.HosyoLine.TANKA = 0
                        End If

                        Call AutoCalc_HosyoKin(PO_UriBd.DENKU_CD, PO_UriBd.HIN_SYU_BNR, PO_UriBd.SUR, PO_UriBd.HosyoLine.TANKA, hosyoNissu, m_tokskInfo.KNG_HSU_FL, PO_UriBd.HosyoLine.KIN)
                        PO_UriBd.HosyoLine.GENTANKA = wkSyoriBd2.GENTANKA
                        If wkSumiTokskKessan Then
                            '※前回請求済みの場合
                            PO_UriBd.HosyoLine.GENTANKA = 0
                        End If

                        Call AutoCalc_HosyoKin(PO_UriBd.DENKU_CD, PO_UriBd.HIN_SYU_BNR, PO_UriBd.SUR, PO_UriBd.HosyoLine.GENTANKA, hosyoNissu, genmKngHsuFl.UpDown, PO_UriBd.HosyoLine.GENKA)

                    Else
                        '定額の場合
                        PO_UriBd.HosyoLine.KIKAN_FROM = PO_UriBd.KIKAN_FROM
                        PO_UriBd.HosyoLine.KIKAN_TO = PO_UriBd.KIKAN_TO
                        PO_UriBd.HosyoLine.TANKA = 0
                        ' This uses PO_UriBd.KIN, so it depends on the Tuki or Tudo builder having
                        ' set the main amount before this point.
                        Call AutoCalc_HosyoKin(PO_UriBd.DENKU_CD, PO_UriBd.HIN_SYU_BNR, PO_UriBd.KIN, CInt(PI_drD08("M52_HOSYO_RITU")), m_tokskInfo.KNG_HSU_FL, PO_UriBd.HosyoLine.KIN)

                        PO_UriBd.HosyoLine.GENTANKA = 0
                        Call AutoCalc_HosyoKin(PO_UriBd.DENKU_CD, PO_UriBd.HIN_SYU_BNR, PO_UriBd.GENKA, CInt(PI_drD08("M52_HOSYO_RITU")), genmKngHsuFl.UpDown, PO_UriBd.HosyoLine.GENKA)

                        If wkSumiTokskKessan Then
                            '※前回請求済みの場合
                            PO_UriBd.HosyoLine.KIN = 0
                            PO_UriBd.HosyoLine.GENKA = 0
                        End If
                    End If
                Else
                    '保証行なし
                    PO_UriBd.HosyoLine.KAZEI_CD = CStr(PI_drD08("M52_KAZEI_URICD_HOSYO"))
                    PO_UriBd.HosyoLine.ZEIRIT = FK14_GetZeirit(g_Kazei, PO_UriBd.HosyoLine.KAZEI_CD, PI_UriHd.DEN_YMD)
                    If CInt(PI_drD08("M52_HOSYO_TYPE_FL")) = CInt(genmHosyo_Rental_typeFl.Tanka) Then
                        '単価の場合

                        '保証開始日
                        If PI_UriHd.KEIZOKU_FL = 0 Then
                            'セットなしの場合
                            If CInt(PI_drD08("D06_HOSYO_FROM_FL")) = genmHosyoFromFl.Haitatu_Bi Then
                                PO_UriBd.HosyoLine.KIKAN_FROM = CStr(PI_drD08("D06_HAIT_YMD"))
                            Else
                                PO_UriBd.HosyoLine.KIKAN_FROM = PI_UriHd.START_YMD
                            End If
                        Else
                            '継続の場合（本明細のKIKAN_FROMをそのまま使う）
                            PO_UriBd.HosyoLine.KIKAN_FROM = PO_UriBd.KIKAN_FROM
                        End If

                        '保証終了日
                        If PI_Henk.HOSYO_TO_FL = genmHosyoToFl.Henkyaku_Bi Then
                            PO_UriBd.HosyoLine.KIKAN_TO = PI_Henk.HENK_YMD
                        Else
                            PO_UriBd.HosyoLine.KIKAN_TO = PI_Henk.END_YMD
                        End If

                        Dim hosyoNissu As Decimal : hosyoNissu = 0
                        CalcNobeNissu(PO_UriBd.HosyoLine.KIKAN_FROM, PO_UriBd.HosyoLine.KIKAN_TO, hosyoNissu, 0, 0)
                        PO_UriBd.HosyoLine.NISSU = hosyoNissu

                        '保証単価イチ取得
                        Dim wkRead08 As New FK08.gtypFK08UriTnkArg With {
                            .TOKSK_CD = m_tokskInfo.TOKSK_CD,
                            .TKA_SYURUI = m_tokskInfo.TKA_SYURUI,
                            .TKA_KAKE_RATE = m_tokskInfo.TKA_KAKE_RATE,
                            .TKA_SYURUI_RENT = m_tokskInfo.TKA_SYURUI_RENT,
                            .TKA_KAKE_RATE_RENT = m_tokskInfo.TKA_KAKE_RATE_RENT,
                            .TAX_HSU_FL = m_tokskInfo.TAX_HSU_FL,
                            .KNG_HSU_FL = m_tokskInfo.KNG_HSU_FL,
                            .TOKHIN_TANKA_KBN = gunyTOKHIN_TANKA_KBN
                        }

                        ' Without an order guarantee line, the unit price comes from the rental
                        ' price lookup for the Rb_Hosyo kind, using the customer's price type and
                        ' rate settings.
                        Call FK08.GetUriTnk_Rental(wkRead08, PO_UriBd.HIN_CD, genmHinSyuBnr.Rb_Hosyo, PO_UriBd.HosyoLine.TANKA, FK08.FK08GetUriTnk_SorceTable.None, False)
                        If wkSumiTokskKessan Then
                            '※前回請求済みの場合
                            PO_UriBd.HosyoLine.TANKA = 0
                        End If

                        Call AutoCalc_HosyoKin(PO_UriBd.DENKU_CD, PO_UriBd.HIN_SYU_BNR, PO_UriBd.SUR, PO_UriBd.HosyoLine.TANKA, hosyoNissu, m_tokskInfo.KNG_HSU_FL, PO_UriBd.HosyoLine.KIN)
                        PO_UriBd.HosyoLine.GENTANKA = 0
                        '伝票単位の場合は、見出し行に設定のため
                        PO_UriBd.HosyoLine.GENKA = 0
                    Else
                        '定額の場合
                        PO_UriBd.HosyoLine.KIKAN_FROM = PO_UriBd.KIKAN_FROM
                        PO_UriBd.HosyoLine.KIKAN_TO = PO_UriBd.KIKAN_TO
                        PO_UriBd.HosyoLine.TANKA = 0
                        Call AutoCalc_HosyoKin(PO_UriBd.DENKU_CD, PO_UriBd.HIN_SYU_BNR, PO_UriBd.KIN, CInt(PI_drD08("M52_HOSYO_RITU")), m_tokskInfo.KNG_HSU_FL, PO_UriBd.HosyoLine.KIN)

                        PO_UriBd.HosyoLine.GENTANKA = 0
                        Call AutoCalc_HosyoKin(PO_UriBd.DENKU_CD, PO_UriBd.HIN_SYU_BNR, PO_UriBd.GENKA, CInt(PI_drD08("M52_HOSYO_RITU")), genmKngHsuFl.UpDown, PO_UriBd.HosyoLine.GENKA)

                        If wkSumiTokskKessan Then
                            '※前回請求済みの場合
                            PO_UriBd.HosyoLine.KIN = 0
                            PO_UriBd.HosyoLine.GENKA = 0

                        End If

                    End If
                End If
                ' Tax for the guarantee sub-line is computed from whichever amount the branches
                ' above produced, including 0 after a settlement zeroing.
                Call AutoCalc_LineZei(PO_UriBd.HosyoLine.KIN, PI_UriHd.TAX_PROC_FL, m_tokskInfo.TAX_HSU_FL, PO_UriBd.HosyoLine.ZEIRIT, PO_UriBd.HosyoLine.ZEIOFF, PO_UriBd.HosyoLine.ZEI)
                If PI_UriHd.TAX_PROC_FL = genmTaxProcFl.GyoSoto Then
                    PO_UriBd.HosyoLine.IKKATUZEI = PO_UriBd.HosyoLine.ZEI
                Else
                    PO_UriBd.HosyoLine.IKKATUZEI = 0
                End If
                Call AutoCalc_LineZei(PO_UriBd.HosyoLine.GENKA, PI_UriHd.TAX_PROC_FL, m_tokskInfo.TAX_HSU_FL, PO_UriBd.HosyoLine.ZEIRIT, PO_UriBd.HosyoLine.GEN_ZEIOFF, PO_UriBd.HosyoLine.GEN_ZEI)
                ' Counter -1 and the Add mark make the sub-line an insert.
                PO_UriBd.HosyoLine.CNTER = -1
                PO_UriBd.HosyoLine.KousinSiji = CLS_D11_Uri.enmKouSiji.Add


            End If

            Return 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                st.GetMethod().ReflectedType.ToString _
                & vbCrLf & st.GetMethod().Name
        End Try
        Return RtnCode

    End Function
    ''' <summary>
    ''' Builds the returned item's line for monthly-closing slips. The period runs from the day
    ''' after the previous closing (or from START_YMD on a first billing) to END_YMD. The month and
    ''' day counts depend on the product kind, then amount, cost and tax are computed.
    ''' PO_SumiTokskKessan reports whether the previous settlement already billed this shipment.
    ''' </summary>
    Private Function SetUriBdStruct_HenkZumi_Tuki(ByRef PI_Henk As CLS_D11_Uri.gtypUriHenkyak,
                                                    ByRef PI_drD08 As DataRow,
                                                    ByVal PI_preSimeYmd99 As String,
                                                    ByRef PI_UriHd As CLS_D11_Uri.gtypUriHd,
                                                    ByRef PO_UriBd As CLS_D11_Uri.gtypUriBd,
                                                    ByRef PO_SumiTokskKessan As Boolean,
                                                    ByRef PO_ErrMsg As String) As Integer

        Const FUNCTION_NAME As String = "SetUriBdStruct_HenkZumi_Tuki"

        Dim RtnCode As Integer = -255
        Dim wkRtn As Integer
        Dim IkkatuHosyoKin As Decimal : IkkatuHosyoKin = 0
        Try
            ' Reset first so every path, including the lump-sum early return, leaves a defined
            ' value.
            PO_SumiTokskKessan = False

            '初期値設定
            PO_ErrMsg = ""

            '期間From
            If PI_UriHd.KEIZOKU_FL = 0 Then
                ' A first-billing slip starts at START_YMD. A continued lump-sum slip also starts
                ' there if START_YMD is after the previous closing. Every other continued slip
                ' starts the day after the previous closing.
                PO_UriBd.KIKAN_FROM = PI_UriHd.START_YMD
            ElseIf PO_UriBd.HIN_SYU_BNR = genmHinSyuBnr.Rent_Ikkatu OrElse PO_UriBd.HIN_SYU_BNR = genmHinSyuBnr.Rent_HigimeIkkatu Then
                If PI_preSimeYmd99 < PI_UriHd.START_YMD Then
                    PO_UriBd.KIKAN_FROM = PI_UriHd.START_YMD
                Else
                    PO_UriBd.KIKAN_FROM = Com06_99toDD(PI_preSimeYmd99)
                    PO_UriBd.KIKAN_FROM = ToYMDFormat(PO_UriBd.KIKAN_FROM, FORMAT_DATE_TYPE.SLASH_YMD)
                    ' The previous closing date is converted, formatted with slashes, parsed,
                    ' advanced one day and written back as yyyyMMdd. For example, a closing of
                    ' 2024/01/20 gives 20240121.
                    PO_UriBd.KIKAN_FROM = DateAdd(DateInterval.DayOfYear, 1, Com06_ToDate(PO_UriBd.KIKAN_FROM, DATESTR_TYPE.YMD)).ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                End If
            Else
                PO_UriBd.KIKAN_FROM = Com06_99toDD(PI_preSimeYmd99)
                PO_UriBd.KIKAN_FROM = ToYMDFormat(PO_UriBd.KIKAN_FROM, FORMAT_DATE_TYPE.SLASH_YMD)
                PO_UriBd.KIKAN_FROM = DateAdd(DateInterval.DayOfYear, 1, Com06_ToDate(PO_UriBd.KIKAN_FROM, DATESTR_TYPE.YMD)).ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            End If

            '期間To
            PO_UriBd.KIKAN_TO = PI_Henk.END_YMD

            '一括の場合
            If PO_UriBd.HIN_SYU_BNR = genmHinSyuBnr.Rent_Ikkatu OrElse PO_UriBd.HIN_SYU_BNR = genmHinSyuBnr.Rent_HigimeIkkatu Then
                ' Lump-sum kinds get all counts, prices, amounts and taxes zeroed. The function
                ' returns before the OFF-date and tax steps.
                Call SetUriBdStruct_HenkZumi_Ikkatu(PO_UriBd)
                Return 0
            End If

            'OFF日付
            PO_UriBd.OFF_YMD = PI_Henk.OFF_YMD
            ' OFF dates arrive space-separated. They are split, sorted, passed to
            ' Trim_OffYmdLst_OutRange with the period bounds, and joined back, so OFF_YMD and
            ' OFF_YMD_Lst stay in step. As strings, "20240125 20240105" sorts to 20240105 before
            ' 20240125.
            PO_UriBd.OFF_YMD_Lst = Com06_StrToList(PO_UriBd.OFF_YMD, " ")
            PO_UriBd.OFF_YMD_Lst.Sort()
            Call Trim_OffYmdLst_OutRange(PO_UriBd.OFF_YMD_Lst, PO_UriBd.KIKAN_FROM, PO_UriBd.KIKAN_TO)
            PO_UriBd.OFF_YMD = Com06_ListToStr(PO_UriBd.OFF_YMD_Lst, " ")

            '単価関連
            PO_UriBd.TANKA = CDec(PI_drD08("D07_TANKA"))
            ' Prices start from the order's basic line. Later branches can zero them on a
            ' settlement match, and the Kirikae routines receive TANKA by reference.
            PO_UriBd.GENTANKA = CDec(PI_drD08("D07_GENTANKA"))

            Select Case PO_UriBd.HIN_SYU_BNR
                ' Monthly-price-only kind: OFF days are dropped and the month count is the
                ' calendar-month difference plus one. From 20240121 to 20240220, DateDiff gives 1,
                ' so 2. The next line turns any positive count into 1.
                Case genmHinSyuBnr.Rent_TukigimeOnly

                    'フラグ
                    PO_UriBd.TUKITANKA_KOTEI_FL = 1

                    'OFF日を消去
                    PO_UriBd.OFF_YMD = ""
                    PO_UriBd.OFF_YMD_Lst.Clear()

                    '月数（完全月）
                    PO_UriBd.TUKISU = CInt(DateDiff(DateInterval.Month, Com06_ToDate(PO_UriBd.KIKAN_FROM, DATESTR_TYPE.YMD), Com06_ToDate(PO_UriBd.KIKAN_TO, DATESTR_TYPE.YMD))) + 1
                    If PO_UriBd.TUKISU > 0 Then PO_UriBd.TUKISU = 1

                    '日数
                    PO_UriBd.NISSU = 0

                    '前回請求済み（得意先決算月）の考慮
                    If PO_UriBd.KEIZOKU_FL <> 0 AndAlso PI_preSimeYmd99.Substring(6, 2) <> m_tokskInfo.SIME_YMD1_DD Then
                        If PI_preSimeYmd99.Substring(4, 4) = m_tokskInfo.CHUKET_MD OrElse PI_preSimeYmd99.Substring(4, 4) = m_tokskInfo.HONKET_MD Then
                            'end_preとキーが一致。　前回、当該得意先の決算が行われたとみなす
                            '前回に賃貸単価が請求済みなら、今回は請求させないために単価/原単価に0を設定する
                            Dim Readhead As Integer = 0
                            Readhead = FK23Uri.Read_D11_URI_HD_TokskKessan(PI_UriHd.SYUKKA_DATA_NO, PI_preSimeYmd99, PO_ErrMsg)
                            ' A negative result fails the build. A result of 0 means a slip billed
                            ' at that settlement exists, so prices are zeroed and the flag is
                            ' raised. Any other result leaves the prices as they are.
                            If Readhead < 0 Then
                                Return RtnCode
                            ElseIf Readhead = 0 Then
                                '見つかった
                                PO_SumiTokskKessan = True       '前回請求済み（決算処理済）のため、単価・原単価→0
                                PO_UriBd.TANKA = 0
                                PO_UriBd.GENTANKA = 0
                            End If
                        End If
                    End If

                ' Day-rate kind: month and day counts come from SetNissu_Higime over the period,
                ' excluding OFF dates. NISSU_HOSYO_NASI keeps the count before any guarantee-day
                ' adjustment.
                Case genmHinSyuBnr.Rent_Higime

                    '月数（完全月）、日数の算出
                    wkRtn = SetNissu_Higime(PO_UriBd.KIKAN_FROM, PO_UriBd.KIKAN_TO, PO_UriBd.OFF_YMD_Lst,
                        PO_UriBd.TUKISU, PO_UriBd.NISSU, PO_ErrMsg)
                    If wkRtn < 0 Then Return RtnCode

                    '保証日数無し時の日数（保証日数の考慮の必要がある）
                    PO_UriBd.NISSU_HOSYO_NASI = PO_UriBd.NISSU

                    '保証日数の考慮
                    If PO_UriBd.JyuHosyoNissu <> 0 AndAlso m_tokskInfo.HOSYO_SEIQ_FL <> genmHosyoSeiqFl.inValid Then
                        ' The guarantee-day adjustment runs only when the order has guarantee days
                        ' and the customer's guarantee billing flag is not inValid.
                        wkRtn = SetNissu_With_HosyoNissu(PI_UriHd, PO_UriBd, PO_ErrMsg)
                        If wkRtn < 0 Then Return RtnCode
                    End If

                ' Monthly price with daily proration: SetNissu_Hiwari_Tuki splits the period into
                ' whole months plus remaining days, then the same guarantee-day adjustment may
                ' follow.
                Case genmHinSyuBnr.Rent_TukigimeHiwariNew

                    'フラグ
                    PO_UriBd.TUKITANKA_KOTEI_FL = 1


                    '月数と日数の計算（今回期間を使用） A～B = 何か月+何日　におンざるロジック
                    wkRtn = SetNissu_Hiwari_Tuki(PO_UriBd.KIKAN_FROM, PO_UriBd.KIKAN_TO, PO_UriBd.OFF_YMD_Lst,
                        PO_UriBd.TUKISU, PO_UriBd.NISSU, PO_ErrMsg)
                    If wkRtn < 0 Then Return RtnCode

                    '保証日数無し時の日数（保証日数の考慮の必要がある）
                    PO_UriBd.NISSU_HOSYO_NASI = PO_UriBd.NISSU

                    '保証日数の考慮 
                    If PO_UriBd.JyuHosyoNissu <> 0 AndAlso m_tokskInfo.HOSYO_SEIQ_FL <> genmHosyoSeiqFl.inValid Then
                        wkRtn = SetNissu_With_HosyoNissu(PI_UriHd, PO_UriBd, PO_ErrMsg)
                        If wkRtn < 0 Then Return RtnCode
                    End If

                    ' Exactly 30 guarantee days gets special handling. A Dezi customer's first
                    ' billing becomes one month and zero days. For Nyu customers, the same happens
                    ' whenever KIKAN_TO is on or before the date Com06_CorrespondingDay gives for
                    ' START_YMD and 1. On a continued slip, that case also records an amount to
                    ' subtract.
                    If PO_UriBd.JyuHosyoNissu = 30 Then

                        If m_tokskInfo.HOSYO_SEIQ_FL = genmHosyoSeiqFl.Dezi AndAlso (PI_UriHd.KEIZOKU_FL = 0) Then
                            '１か月請求する得意先

                            PO_UriBd.TUKISU = 1
                            PO_UriBd.NISSU = 0

                        ElseIf m_tokskInfo.HOSYO_SEIQ_FL = genmHosyoSeiqFl.Nyu AndAlso (PI_UriHd.KEIZOKU_FL = 0) Then
                            '入請求の時

                            Dim wkOneMonthYmd As String = Com06_CorrespondingDay(PI_UriHd.START_YMD, 1)

                            If PO_UriBd.KIKAN_TO <= wkOneMonthYmd Then

                                PO_UriBd.TUKISU = 1
                                PO_UriBd.NISSU = 0
                            End If

                        ElseIf m_tokskInfo.HOSYO_SEIQ_FL = genmHosyoSeiqFl.Nyu AndAlso (PI_UriHd.KEIZOKU_FL = 1) Then
                            '入請求の時

                            Dim wkOneMonthYmd As String = Com06_CorrespondingDay(PI_UriHd.START_YMD, 1)

                            If PO_UriBd.KIKAN_TO <= wkOneMonthYmd Then

                                PO_UriBd.TUKISU = 1
                                PO_UriBd.NISSU = 0

                                '金額を取得
                                IkkatuHosyoKin = FK23Uri.GetKin_ZengetuTyosei(PI_UriHd, PO_UriBd)

                                '備考の上書き
                                PO_UriBd.BIKOU = "前回請求済み差引"
                            End If

                        End If

                    End If

                ' Switch-over kind: AllOffYmd_Upd_KonOffYmd recomputes the OFF dates, which are
                ' rejoined with single spaces, for example 20240105 and 20240112 becoming
                ' "20240105 20240112". The counting routines then work from START_YMD on a first
                ' billing, or from the period start on a continued one.
                Case genmHinSyuBnr.Rent_TukigimeKirikae
                    'OFF日付情報だけ更新するロジックにしたものに対応　日数の計算は中でやる
                    Dim wkOff As List(Of String)
                    wkOff = AllOffYmd_Upd_KonOffYmd(PO_UriBd.OFF_YMD, PO_UriBd.KIKAN_FROM, PO_UriBd.KIKAN_TO, PO_UriBd.OFF_YMD_Lst)
                    Dim wkstr As String = ""
                    For ii As Integer = 0 To wkOff.Count - 1
                        wkstr = wkstr & If(ii = 0, "", " ") & wkOff(ii)
                    Next
                    '今回期間で再計算する
                    If PO_UriBd.KEIZOKU_FL = 0 Then
                        wkRtn = SetNissuTanka_Kirikae_Syukka(1, wkstr, PI_UriHd.START_YMD, PO_UriBd.KIKAN_TO, CType(m_tokskInfo.HOSYO_SEIQ_FL, genmHosyoSeiqFl),
                            PO_UriBd.JyuKirikaeNissu, PO_UriBd.JyuHosyoNissu, PO_UriBd.TANKA, CDec(PI_drD08("D07_TANKA_HIWARI")),
                            PO_UriBd, PO_ErrMsg)
                        If wkRtn < 0 Then Return RtnCode

                    Else
                        wkRtn = SetNissuTanka_Kirikae_Keizoku(1, wkstr, PI_UriHd.START_YMD, PO_UriBd.KIKAN_FROM, PO_UriBd.KIKAN_TO, PO_UriBd.OFF_YMD_Lst,
            CType(m_tokskInfo.HOSYO_SEIQ_FL, genmHosyoSeiqFl), PO_UriBd.JyuKirikaeNissu, PO_UriBd.JyuHosyoNissu, PO_UriBd.TANKA, CDec(PI_drD08("D07_TANKA_HIWARI")), PO_UriBd, PO_ErrMsg)
                        If wkRtn < 0 Then Return RtnCode

                        ' Only the continued path saves the pre-guarantee day count and applies
                        ' the guarantee-day adjustment here.
                        PO_UriBd.NISSU_HOSYO_NASI = PO_UriBd.NISSU
                        If PO_UriBd.JyuHosyoNissu <> 0 AndAlso m_tokskInfo.HOSYO_SEIQ_FL <> genmHosyoSeiqFl.inValid Then
                            wkRtn = SetNissu_With_HosyoNissu(PI_UriHd, PO_UriBd, PO_ErrMsg)
                            If wkRtn < 0 Then Return RtnCode
                        End If
                    End If

            End Select

            '金額算出（税抜き）
            Call AutoCalc_Kin(PI_UriHd, PO_UriBd, "エラー表示する")
            ' Amount and cost are computed from the counts and prices set above, so every
            ' kind-specific branch must finish before this point.
            Call AutoCalc_Genka(PI_UriHd, PO_UriBd, "エラー表示する")

            '前月調整分

            If IkkatuHosyoKin <> 0 Then

                ' On a continued Nyu slip with 30 guarantee days inside the first month, the
                ' amount from GetKin_ZengetuTyosei is subtracted after the normal amount
                ' calculation and before tax.
                PO_UriBd.KIN = PO_UriBd.KIN - IkkatuHosyoKin

            End If


            '税計算
            Call AutoCalc_LineZei(PO_UriBd.KIN, PI_UriHd.TAX_PROC_FL, m_tokskInfo.TAX_HSU_FL, PO_UriBd.ZEIRIT, PO_UriBd.ZEIOFF, PO_UriBd.ZEI)
            ' Tax is computed on the amount after any subtraction. The bulk tax field mirrors the
            ' line tax only under GyoSoto.
            If PI_UriHd.TAX_PROC_FL = genmTaxProcFl.GyoSoto Then
                PO_UriBd.IKKATUZEI = PO_UriBd.ZEI
            Else
                PO_UriBd.IKKATUZEI = 0
            End If
            Call AutoCalc_LineZei(PO_UriBd.GENKA, PI_UriHd.TAX_PROC_FL, m_tokskInfo.TAX_HSU_FL, PO_UriBd.ZEIRIT, PO_UriBd.GEN_ZEIOFF, PO_UriBd.GEN_ZEI)

            Return 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                st.GetMethod().ReflectedType.ToString _
                & vbCrLf & st.GetMethod().Name
        End Try
        Return RtnCode

    End Function
    ''' <summary>
    ''' Builds the returned item's line for per-transaction (Tudo) slips. The period always runs
    ''' from START_YMD to END_YMD, no settlement check is made, and the Kirikae kind is priced from
    ''' the order's price and daily price rather than from TANKA.
    ''' </summary>
    Private Function SetUriBdStruct_HenkZumi_Tudo(ByRef PI_Henk As CLS_D11_Uri.gtypUriHenkyak,
                                                    ByRef PI_drD08 As DataRow,
                                                    ByRef PI_UriHd As CLS_D11_Uri.gtypUriHd,
                                                    ByRef PO_UriBd As CLS_D11_Uri.gtypUriBd,
                                                    ByRef PO_ErrMsg As String) As Integer

        Const FUNCTION_NAME As String = "SetUriBdStruct_HenkZumi_Tudo"

        Dim RtnCode As Integer = -255
        Try
            '初期値設定
            PO_ErrMsg = ""

            '期間From
            PO_UriBd.KIKAN_FROM = PI_UriHd.START_YMD
            '期間To
            PO_UriBd.KIKAN_TO = PI_Henk.END_YMD

            '一括の場合
            If PO_UriBd.HIN_SYU_BNR = genmHinSyuBnr.Rent_Ikkatu OrElse PO_UriBd.HIN_SYU_BNR = genmHinSyuBnr.Rent_HigimeIkkatu Then
                Call SetUriBdStruct_HenkZumi_Ikkatu(PO_UriBd)
                Return 0
            End If

            'OFF日付
            PO_UriBd.OFF_YMD = PI_Henk.OFF_YMD
            PO_UriBd.OFF_YMD_Lst = Com06_StrToList(PO_UriBd.OFF_YMD, " ")
            PO_UriBd.OFF_YMD_Lst.Sort()
            Call Trim_OffYmdLst_OutRange(PO_UriBd.OFF_YMD_Lst, PO_UriBd.KIKAN_FROM, PO_UriBd.KIKAN_TO)
            PO_UriBd.OFF_YMD = Com06_ListToStr(PO_UriBd.OFF_YMD_Lst, " ")

            '単価関連
            PO_UriBd.TANKA = CDec(PI_drD08("D07_TANKA"))
            PO_UriBd.GENTANKA = CDec(PI_drD08("D07_GENTANKA"))

            Select Case PO_UriBd.HIN_SYU_BNR
                Case genmHinSyuBnr.Rent_TukigimeOnly

                    'フラグ
                    PO_UriBd.TUKITANKA_KOTEI_FL = 1

                    'OFF日を消去
                    PO_UriBd.OFF_YMD = ""
                    ' The month count is the calendar-month difference plus one, without the cap
                    ' the monthly builder applies. From 20240110 to 20240305, DateDiff gives 2, so
                    ' 3.
                    PO_UriBd.OFF_YMD_Lst.Clear()

                    '月数（完全月）
                    PO_UriBd.TUKISU = CInt(DateDiff(DateInterval.Month, Com06_ToDate(PO_UriBd.KIKAN_FROM, DATESTR_TYPE.YMD), Com06_ToDate(PO_UriBd.KIKAN_TO, DATESTR_TYPE.YMD))) + 1
                    '日数
                    PO_UriBd.NISSU = 0

                ' Same day-rate counting and guarantee-day adjustment as the monthly builder, over
                ' the full period from START_YMD.
                Case genmHinSyuBnr.Rent_Higime
                    '月数（完全月）、日数の算出
                    If SetNissu_Higime(PO_UriBd.KIKAN_FROM, PO_UriBd.KIKAN_TO, PO_UriBd.OFF_YMD_Lst,
                        PO_UriBd.TUKISU, PO_UriBd.NISSU, PO_ErrMsg) < 0 Then Return RtnCode

                    '保証日数無し時の日数（保証日数の考慮の必要がある）
                    PO_UriBd.NISSU_HOSYO_NASI = PO_UriBd.NISSU

                    '保証日数の考慮
                    If PO_UriBd.JyuHosyoNissu <> 0 AndAlso m_tokskInfo.HOSYO_SEIQ_FL <> genmHosyoSeiqFl.inValid Then
                        If SetNissu_With_HosyoNissu(PI_UriHd, PO_UriBd, PO_ErrMsg) < 0 Then Return RtnCode
                    End If

                ' Uses SetNissu_Hiwari_Tudo for the month and day split, then the same
                ' guarantee-day adjustment.
                Case genmHinSyuBnr.Rent_TukigimeHiwariNew

                    'フラグ
                    PO_UriBd.TUKITANKA_KOTEI_FL = 1

                    '月数（端数月なし）と日数の計算
                    If SetNissu_Hiwari_Tudo(PO_UriBd.KIKAN_FROM, PO_UriBd.KIKAN_TO, PO_UriBd.OFF_YMD_Lst,
                        PO_UriBd.TUKISU, PO_UriBd.NISSU, PO_ErrMsg) < 0 Then Return RtnCode

                    '保証日数無し時の日数（保証日数の考慮の必要がある）
                    PO_UriBd.NISSU_HOSYO_NASI = PO_UriBd.NISSU

                    '保証日数の考慮
                    If PO_UriBd.JyuHosyoNissu <> 0 AndAlso m_tokskInfo.HOSYO_SEIQ_FL <> genmHosyoSeiqFl.inValid Then
                        If SetNissu_With_HosyoNissu(PI_UriHd, PO_UriBd, PO_ErrMsg) < 0 Then Return RtnCode
                    End If

                ' SetNissuTanka_Kirikae_Tudo counts from START_YMD using the raw OFF_YMD string
                ' and fills the day counts and price on the line.
                Case genmHinSyuBnr.Rent_TukigimeKirikae

                    '月数、日数、単価の算出
                    If SetNissuTanka_Kirikae_Tudo(PI_UriHd.START_YMD, PO_UriBd.KIKAN_TO, PO_UriBd.OFF_YMD, CType(m_tokskInfo.HOSYO_SEIQ_FL, genmHosyoSeiqFl),
                        PO_UriBd.JyuKirikaeNissu, PO_UriBd.JyuHosyoNissu, PO_UriBd.JyuTanka, PO_UriBd.JyuTankaHiwari,
                        PO_UriBd, PO_ErrMsg) < 0 Then Return RtnCode

            End Select

            '金額算出（税抜き）
            Call AutoCalc_Kin(PI_UriHd, PO_UriBd, "エラー表示する")
            ' Amount, cost and tax follow the same order as in the monthly builder, without any
            ' previous-month subtraction.
            Call AutoCalc_Genka(PI_UriHd, PO_UriBd, "エラー表示する")

            '税計算
            Call AutoCalc_LineZei(PO_UriBd.KIN, PI_UriHd.TAX_PROC_FL, m_tokskInfo.TAX_HSU_FL, PO_UriBd.ZEIRIT, PO_UriBd.ZEIOFF, PO_UriBd.ZEI)
            If PI_UriHd.TAX_PROC_FL = genmTaxProcFl.GyoSoto Then
                PO_UriBd.IKKATUZEI = PO_UriBd.ZEI
            Else
                PO_UriBd.IKKATUZEI = 0
            End If
            Call AutoCalc_LineZei(PO_UriBd.GENKA, PI_UriHd.TAX_PROC_FL, m_tokskInfo.TAX_HSU_FL, PO_UriBd.ZEIRIT, PO_UriBd.GEN_ZEIOFF, PO_UriBd.GEN_ZEI)


            Return 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                st.GetMethod().ReflectedType.ToString _
                & vbCrLf & st.GetMethod().Name
        End Try
        Return RtnCode

    End Function
    ''' <summary>
    ''' Lump-sum lines carry no counts, prices, amounts or taxes on a return slip. Every such field
    ''' is set to 0 and the OFF-date string and list are cleared.
    ''' </summary>
    Private Sub SetUriBdStruct_HenkZumi_Ikkatu(ByRef PO_UriBd As CLS_D11_Uri.gtypUriBd)

        Const FUNCTION_NAME As String = "SetUriBdStruct_HenkZumi_Ikkatu"

        PO_UriBd.OFF_YMD = ""
        PO_UriBd.OFF_YMD_Lst.Clear()
        PO_UriBd.TUKISU = 0
        PO_UriBd.NISSU = 0
        PO_UriBd.TANKA = 0
        PO_UriBd.GENTANKA = 0
        PO_UriBd.KIN = 0
        PO_UriBd.GENKA = 0
        PO_UriBd.ZEIOFF = 0
        PO_UriBd.ZEI = 0
        PO_UriBd.IKKATUZEI = 0
        PO_UriBd.GEN_ZEIOFF = 0
        PO_UriBd.GEN_ZEI = 0

    End Sub
    ''' <summary>保証日数の考慮（請求日数の調整）</summary>
    ''' <param name="PI_UriHd">売上伝票ヘッダ情報</param>
    ''' <param name="PO_UriBd">売上伝票ボディ情報</param>
    ''' <param name="PO_ErrMsg">エラー時メッセージ</param>
    ''' <returns>0:正常終了、0以外:異常</returns>
    Private Function SetNissu_With_HosyoNissu(ByRef PI_UriHd As CLS_D11_Uri.gtypUriHd,
                                              ByRef PO_UriBd As CLS_D11_Uri.gtypUriBd,
                                              ByRef PO_ErrMsg As String) As Integer

        ' Adjusts NISSU for a guaranteed minimum number of days and returns 0, or -255 from the
        ' Catch.
        Const FUNCTION_NAME = "SetNissu_With_HosyoNissu"

        Dim RtnCode As Integer = -255
        Try
            PO_ErrMsg = ""

            ' When the line period starts at START_YMD, this is the first billing, so the day
            ' count is raised to at least the guarantee days. For example, 5 days with 10
            ' guarantee days becomes 10. Monthly-prorated lines that already have whole months are
            ' left as counted.
            If PI_UriHd.START_YMD = PO_UriBd.KIKAN_FROM Then
                '保証日数の考慮
                If PO_UriBd.HIN_SYU_BNR = genmHinSyuBnr.Rent_TukigimeHiwariNew AndAlso PO_UriBd.TUKISU > 0 Then
                    '月単価が「あり」で
                    '既に月数が存在する場合については
                    '保証日数は考慮に入れず、日数分算出
                Else
                    If PO_UriBd.NISSU < PO_UriBd.JyuHosyoNissu Then
                        PO_UriBd.NISSU = PO_UriBd.JyuHosyoNissu
                    End If
                End If
            Else
                '保証日数の考慮（保証日数が設定されている場合）
                '通常機械の場合　開始日からN日 =請求日
                '月単価ありの場合 01/01 保証日数30日では1月分請求しなければいけない
                '               開始が01/01で保証日数45日なら　2/14ｊまで請求する
                Dim startSgyuYmd As Date
                ' For later periods, the last guaranteed date is computed. For monthly-prorated
                ' lines whose guarantee days are a multiple of 30, it is the corresponding day
                ' N/30 months after START_YMD. Otherwise it is START_YMD plus the guarantee days
                ' minus one. For example, 10 days from 20240101 gives 20240110.
                If PO_UriBd.HIN_SYU_BNR = genmHinSyuBnr.Rent_TukigimeHiwariNew Then
                    If (PO_UriBd.JyuHosyoNissu Mod 30) <> 0 Then
                        '調整する意味なし
                        startSgyuYmd = Com06_ToDate(PI_UriHd.START_YMD, DATESTR_TYPE.YMD).AddDays(PO_UriBd.JyuHosyoNissu - 1)
                    Else
                        startSgyuYmd = Com06_ToDate(Com06_CorrespondingDay(PI_UriHd.START_YMD, CInt(PO_UriBd.JyuHosyoNissu / 30)), DATESTR_TYPE.YMD)
                    End If
                Else
                    startSgyuYmd = Com06_ToDate(PI_UriHd.START_YMD, DATESTR_TYPE.YMD).AddDays(PO_UriBd.JyuHosyoNissu - 1)
                End If
                Dim syuKanTo As Date
                Dim syukanFrom As Date
                ' Dezi customers: if the period starts on or before the last guaranteed date, the
                ' day count becomes the days from that date to KIKAN_TO, never below zero, and
                ' monthly-prorated lines lose their months. For example, from 20240110 to 20240131
                ' gives 21.
                If m_tokskInfo.HOSYO_SEIQ_FL = genmHosyoSeiqFl.Dezi Then
                    syuKanTo = Com06_ToDate(PO_UriBd.KIKAN_TO, DATESTR_TYPE.YMD)
                    If PO_UriBd.KIKAN_FROM <= startSgyuYmd.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo) Then
                        '終期間 ＝PI_UriBd.KIKAN_TOまで
                        Dim wkNissu As Long = DateDiff(DateInterval.Day, startSgyuYmd, syuKanTo)
                        PO_UriBd.NISSU = If(wkNissu > 0, wkNissu, 0L)
                        If PO_UriBd.HIN_SYU_BNR <> genmHinSyuBnr.Rent_Higime Then
                            If PO_UriBd.HIN_SYU_BNR = genmHinSyuBnr.Rent_TukigimeHiwariNew Then
                                PO_UriBd.TUKISU = 0
                            End If
                        End If
                    End If
                Else
                    ' Other customers: if the guarantee runs past KIKAN_TO, the count becomes the
                    ' days from KIKAN_FROM to the last guaranteed date, inclusive. For example,
                    ' from 20240121 to 20240214 gives 24 + 1 = 25.
                    syukanFrom = Com06_ToDate(PO_UriBd.KIKAN_FROM, DATESTR_TYPE.YMD)
                    If startSgyuYmd.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo) > PO_UriBd.KIKAN_TO Then
                        PO_UriBd.NISSU = DateDiff(DateInterval.Day, syukanFrom, startSgyuYmd) + 1
                    End If
                End If
            End If


            Return 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                st.GetMethod().ReflectedType.ToString _
                & vbCrLf & st.GetMethod().Name
        End Try
        Return RtnCode

    End Function
    ''' <summary>
    ''' Builds one extra sale line, such as a fuel charge, from a return entry's add-line and the
    ''' product master. The line is a non-rental (RENTAL_FL 0) line with zero cost price. Its amount
    ''' and tax are computed the same way as for the main line.
    ''' </summary>
    Private Function SetUriBdStruct_AddLine(ByRef PI_AddLine As CLS_D11_Uri.gtypHenkAddLine,
                                                ByRef PI_UriHd As CLS_D11_Uri.gtypUriHd,
                                                ByRef PO_UriBd As CLS_D11_Uri.gtypUriBd,
                                                ByRef PO_ErrMsg As String) As Integer

        Const FUNCTION_NAME As String = "SetUriBdStruct_AddLine"

        Dim RtnCode As Integer = -255
        Try
            '初期値設定
            PO_ErrMsg = ""

            '商品マスタ読込
            Dim wkRtn As Integer
            Dim i As Integer
            Dim hinIdx As Integer = -1
            ' A linear search of the cache by trimmed product code avoids repeating the master
            ' lookup when several entries use the same product.
            For i = 0 To m_AddHin.Count - 1
                If m_AddHin(i).HIN_CD.Trim = PI_AddLine.HIN_CD.Trim Then
                    hinIdx = i
                    Exit For
                End If
            Next
            Dim wkHin As FK02.gtypHin_Rec
            If hinIdx = -1 Then
                ' Only products marked for use are accepted. A result of 15 gets a specific
                ' message. Any other nonzero result also fails, with the message left as set so
                ' far.
                wkRtn = FK02_Search_Hin(PI_AddLine.HIN_CD, False, Nothing, FK02.FK02Siyokbn.SiyoOn)
                If wkRtn <> 0 Then
                    If wkRtn = 15 Then
                        '存在しない時は商品マスタから削除されていると考えられる
                        PO_ErrMsg = "燃料代など指定された商品が商品マスタから削除されているか、使用区分が「使用する」ではありません。商品コード = " & PI_AddLine.HIN_CD
                    End If
                    Return RtnCode
                Else
                    ' The record found in the global gusrFK02_Hin is cached, and its index is used
                    ' by the With block below.
                    wkHin = gusrFK02_Hin
                    m_AddHin.Add(wkHin)
                    hinIdx = m_AddHin.Count - 1
                End If
            End If
            With m_AddHin(hinIdx)

                PO_UriBd.Initialize()

                PO_UriBd.MEI_SEQ = PI_UriHd.Bd.Count + 1
                PO_UriBd.LINE_NO = PO_UriBd.MEI_SEQ

                '伝票区分
                Select Case PI_UriHd.GENKAKE_FL
                    Case genmGenKakeFl.Cash
                        PO_UriBd.DENKU_CD = "520"
                    Case Else
                        PO_UriBd.DENKU_CD = "510"
                End Select

                '継続フラグ
                PO_UriBd.KEIZOKU_FL = PI_UriHd.KEIZOKU_FL

                '購買区分
                PO_UriBd.RENTAL_FL = 0

                '賃貸明細区分
                PO_UriBd.RENT_MEIS_TYPE = genmRentMeisType.Mihen

                '月単価固定区分
                PO_UriBd.TUKITANKA_KOTEI_FL = 0

                '倉庫コード
                If .ZAIKO_YOUHI = 1 Then
                    ' The warehouse is carried only for products whose ZAIKO_YOUHI is 1. Other
                    ' products get a blank warehouse.
                    PO_UriBd.SOUKO_CD = PI_AddLine.SOUKO_CD
                Else
                    PO_UriBd.SOUKO_CD = ""
                End If

                '商品コード
                PO_UriBd.HIN_CD = PI_AddLine.HIN_CD
                '品名
                PO_UriBd.HIN_NM1 = PI_AddLine.HIN_NM1
                '規格
                PO_UriBd.KIKAKU = PI_AddLine.KIKAKU
                'メーター
                PO_UriBd.ODOMETER_END = 0
                '品種コード
                '品種分類引継
                If .HIN_SYU_BNR < genmHinSyuBnr.Rb_Hosyo Then
                    ' Product-kind values below Rb_Hosyo are taken from the master as they are.
                    ' Any other kind is stored as the sale kind with code "001".
                    PO_UriBd.HIN_SYU_CD = .HIN_SYU_CD
                    PO_UriBd.HIN_SYU_RM = .HIN_SYU_RM
                    PO_UriBd.HIN_SYU_BNR = CType(.HIN_SYU_BNR, genmHinSyuBnr)
                Else
                    PO_UriBd.HIN_SYU_CD = "001"
                    PO_UriBd.HIN_SYU_RM = "販売"
                    PO_UriBd.HIN_SYU_BNR = genmHinSyuBnr.Hanbai
                End If
                '課税コード
                PO_UriBd.KAZEI_CD = .KAZEI_URICD
                '税率
                PO_UriBd.ZEIRIT = FK14_GetZeirit(g_Kazei, PO_UriBd.KAZEI_CD, PI_UriHd.DEN_YMD)
                '個数
                PO_UriBd.SUR = PI_AddLine.SUR
                '単位名
                PO_UriBd.TANI_NM = .TANI_NM

                '単価
                PO_UriBd.TANKA = PI_AddLine.TANKA

                '原単価
                PO_UriBd.GENTANKA = 0

                ' The amount comes from the add-line's quantity and price. With GENTANKA set to 0
                ' above, the cost passed to its tax calculation comes from AutoCalc_Genka on a
                ' zero price.
                Call AutoCalc_Kin(PI_UriHd, PO_UriBd, "エラー表示する")
                Call AutoCalc_LineZei(PO_UriBd.KIN, PI_UriHd.TAX_PROC_FL, m_tokskInfo.TAX_HSU_FL, PO_UriBd.ZEIRIT, PO_UriBd.ZEIOFF, PO_UriBd.ZEI)
                '一括税額
                If PI_UriHd.TAX_PROC_FL = genmTaxProcFl.GyoSoto Then
                    PO_UriBd.IKKATUZEI = PO_UriBd.ZEI
                Else
                    PO_UriBd.IKKATUZEI = 0
                End If
                Call AutoCalc_Genka(PI_UriHd, PO_UriBd, "エラー表示する")
                Call AutoCalc_LineZei(PO_UriBd.GENKA, PI_UriHd.TAX_PROC_FL, m_tokskInfo.TAX_HSU_FL, PO_UriBd.ZEIRIT, PO_UriBd.GEN_ZEIOFF, PO_UriBd.GEN_ZEI)

                '廻収区分
                PO_UriBd.HAIT_KBN = ""

                '備考
                PO_UriBd.BIKOU = PI_AddLine.BIKOU

                '仕入先コード（基本行のものをセットする）
                Call FK02_Search_Hin(PI_AddLine.HIN_CD, False, Nothing, FK02.FK02Siyokbn.SiyoAll)

                PO_UriBd.SIRSK_CD = .SIRSK_CD

                '仕入№
                PO_UriBd.SIR_DATA_NO = 0

                'チェックマーク
                PO_UriBd.CHECK_MK = 0

                'セットおやこ区分
                PO_UriBd.SET_OYAKO_FL = genmSetOyakoFl.Nasi

                'その他
                '入力担当者
                PO_UriBd.INPMAN = gstrInpMan
                ' Marks the extra line as an insert.
                PO_UriBd.KousinSiji = CLS_D11_Uri.enmKouSiji.Add

            End With

            Return 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                st.GetMethod().ReflectedType.ToString _
                & vbCrLf & st.GetMethod().Name
        End Try
        Return RtnCode

    End Function
    ''' <summary>選択された出荷データ読込</summary>
    ''' <param name="PI_HenkList">対象データのリスト</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0(正常終了),0以外(異常終了)</returns>
    Private Function Read_D08_SYUKKA(ByRef PI_HenkList As List(Of CLS_D11_Uri.gtypUriHenkyak), ByRef PO_ErrMsg As String) As Integer
        ' Reads every listed shipment, joined with its order data, into table "D08" of the module
        ' DataSet that HenkyakData_Add then searches row by row.
        Const FUNCTION_NAME = "Read_D08_SYUKKA"
        Dim RtnCode As Integer = -255
        Dim query As New System.Text.StringBuilder

        Try

            '初期値設定
            PO_ErrMsg = ""

            '読込み
            Dim strSyukkaDataNo As String = ""
            ' Builds the IN list from all entries, including those with zero return quantity. For
            ' example, 101 and 205 give "101,205".
            For i As Integer = 0 To PI_HenkList.Count - 1
                If i <> 0 Then strSyukkaDataNo = strSyukkaDataNo & ","
                strSyukkaDataNo = strSyukkaDataNo & CStr(PI_HenkList(i).SYUKKA_DATA_NO)
            Next
            '会社コード（SQL文字列用）
            Dim strKaiCd As String = Replace(gstrKaiCd, "'", "''")
            'SQL文作成
            query.Length = 0
            query.AppendLine("SELECT ")
            query.AppendLine(" D08.SYUKKA_DATA_NO  ")
            query.AppendLine(" , D08.JDATA_NO ")
            query.AppendLine(" , D08.JYU_NO ")
            query.AppendLine(" , D08.JMEI_SEQ ")
            query.AppendLine(" , D08.TOKSK_CD ")
            query.AppendLine(" , D08.GENBA_CD ")
            query.AppendLine(" , D08.SOUKO_CD ")
            query.AppendLine(" , D08.START_YMD ")
            query.AppendLine(" , D08.HIN_SYU_CD ")
            query.AppendLine(" , D08.URI_SUR ")
            query.AppendLine(" , D08.TANKA ")
            query.AppendLine(" , D08.HIN_CD ")
            query.AppendLine(" , D08.HIN_NM1 ")
            query.AppendLine(" , D08.KIKAKU ")
            query.AppendLine(" , D06.TOKSK_NM1 AS D06_TOKSK_NM1 ")
            query.AppendLine(" , D06.TOKSK_NM2 AS D06_TOKSK_NM2 ")
            query.AppendLine(" , D06.GENBA_NM1 AS D06_GENBA_NM1 ")
            query.AppendLine(" , D06.GENBA_NM2 AS D06_GENBA_NM2 ")
            query.AppendLine(" , D06.GOTANTOU AS D06_GOTANTOU ")
            query.AppendLine(" , D06.SIME_TYPE AS D06_SIME_TYPE")
            query.AppendLine(" , D06.TAX_PROC_FL AS D06_TAX_PROC_FL ")
            query.AppendLine(" , D06.GENKAKE_FL AS D06_GENKAKE_FL ")
            query.AppendLine(" , D06.HAIT_YMD AS D06_HAIT_YMD ")
            query.AppendLine(" , D06.HAIT_TIME AS D06_HAIT_TIME ")
            query.AppendLine(" , D06.TOKSK_TNO AS D06_TOKSK_TNO ")
            query.AppendLine(" , D06.TAN_CD AS D06_TAN_CD ")
            query.AppendLine(" , D06.BUKA_CD AS D06_BUKA_CD ")
            query.AppendLine(" , D06.JIGYOU_CD AS D06_JIGYOU_CD ")
            query.AppendLine(" , D06.KENMEI AS D06_KENMEI ")
            query.AppendLine(" , D06.TELNO AS D06_TELNO ")
            query.AppendLine(" , D06.TEKI_CD AS D06_TEKI_CD ")
            query.AppendLine(" , D06.TEKI_NM AS D06_TEKI_NM ")
            query.AppendLine(" , D06.MEMO AS D06_MEMO ")
            query.AppendLine(" , D06.HOSYO_FROM_FL AS D06_HOSYO_FROM_FL ")
            query.AppendLine(" , D06.CNTER AS D06_CNTER ")
            query.AppendLine(" , D07.TANKA AS D07_TANKA ")
            query.AppendLine(" , D07.TANKA_HIWARI AS D07_TANKA_HIWARI ")
            query.AppendLine(" , D07.KIRIKAE_NISSU AS D07_KIRIKAE_NISSU ")
            query.AppendLine(" , D07.GENTANKA AS D07_GENTANKA ")
            query.AppendLine(" , D07.HOSYO_NISSU AS D07_HOSYO_NISSU ")
            query.AppendLine(" , D07.KAZEI_CD AS D07_KAZEI_CD ")
            query.AppendLine(" , D07.TANI_NM AS D07_TANI_NM ")
            query.AppendLine(" , D07.HAIT_KBN AS D07_HAIT_KBN ")
            query.AppendLine(" , D07.BIKOU AS D07_BIKOU ")
            query.AppendLine(" , D07.SIRSK_CD AS D07_SIRSK_CD ")
            query.AppendLine(" , D07.CHECK_MK AS D07_CHECK_MK ")
            query.AppendLine(" , D07.SET_OYAKO_FL AS D07_SET_OYAKO_FL ")
            query.AppendLine(" , M62.HIN_SYU_BNR ")
            query.AppendLine(" , M52.HOSYO_TYPE_FL AS M52_HOSYO_TYPE_FL ")
            query.AppendLine(" , M52.HOSYO_RITU AS M52_HOSYO_RITU ")
            query.AppendLine(" , M52.KAZEI_URICD_HOSYO AS M52_KAZEI_URICD_HOSYO ")
            query.AppendLine("FROM ")
            query.AppendLine(" D08_JYU_SYUKKA AS D08 ")
            ' LEFT JOINs keep a shipment row even when a joined row is absent. Every join also
            ' matches on the current company code.
            query.AppendLine(" LEFT JOIN D06_JYU_HD AS D06 ON ")
            query.AppendLine("  D06.JDATA_NO = D08.JDATA_NO ")
            query.AppendLine("  AND D06.KAISYA_CD = '" & strKaiCd & "'")
            query.AppendLine(" LEFT JOIN D07_JYU_BD AS D07 ON ")
            query.AppendLine("  D07.JDATA_NO = D08.JDATA_NO ")
            query.AppendLine("  AND D07.JMEI_SEQ = D08.JMEI_SEQ ")
            ' The order-line join is restricted to the basic line type, so each shipment gets the
            ' D07 columns of its basic line only.
            query.AppendLine("  AND D07.GYO_SYU_FL = " & CInt(genmGyoSyuFl.KihonLine) & " ")
            query.AppendLine("  AND D07.KAISYA_CD = '" & strKaiCd & "'")
            query.AppendLine(" LEFT JOIN M62_HIN_SYU AS M62 ON ")
            query.AppendLine("  M62.HIN_SYU_CD = D08.HIN_SYU_CD ")
            query.AppendLine("  AND M62.KAISYA_CD = '" & strKaiCd & "'")
            query.AppendLine(" LEFT JOIN M52_HIN AS M52 ON ")
            query.AppendLine("  M52.HIN_CD = D08.HIN_CD ")
            query.AppendLine("  AND M52.KAISYA_CD = '" & strKaiCd & "'")
            query.AppendLine("WHERE ")
            query.AppendLine(" D08.SYUKKA_DATA_NO IN (" & strSyukkaDataNo & ") ")
            query.AppendLine(" AND D08.KAISYA_CD = '" & strKaiCd & "' ")

            Dim ExeErr As Com01Err = gcnnMain.ExecuteAdapter _
                (query.ToString, m_dsFK28, "D08")
            Select Case ExeErr
                ' Com01Err.Inv is accepted together with Ok. Any other result sets the
                ' read-failure message and falls through to -255.
                Case Com01Err.Ok, Com01Err.Inv
                    Return 0
                Case Else
                    PO_ErrMsg = "出荷データの読み込みに失敗しました。"
            End Select

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                st.GetMethod().ReflectedType.ToString _
                & vbCrLf & st.GetMethod().Name
        End Try
        Return RtnCode

    End Function
    ''' <summary>対象出荷データの返却済み数を読込（最新への変更確認用）</summary>
    ''' <param name="PI_SyukkaDataNo">読込対象の出荷データNo</param>
    ''' <param name="PO_totalHenkSur">返却済み数</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0(正常終了),0以外(異常終了)</returns>
    Private Function Read_HenkSur(ByVal PI_SyukkaDataNo As Integer, ByRef PO_totalHenkSur As Decimal, ByRef PO_ErrMsg As String) As Integer
        ' Returns the total quantity already returned for one shipment in PO_totalHenkSur, or 0
        ' when no return record exists.
        Const FUNCTION_NAME = "Read_HenkSur"
        Dim RtnCode As Integer = -255
        Dim query As New System.Text.StringBuilder
        Dim ds As DataSet

        Try
            '初期値設定
            PO_ErrMsg = ""
            PO_totalHenkSur = 0
            '会社コード（SQL文字列用）
            Dim strKaiCd As String = Replace(gstrKaiCd, "'", "''")
            'SQL文作成
            query.Length = 0
            query.AppendLine("SELECT ")
            query.AppendLine(" D13.SYUKKA_DATA_NO  ")
            ' Sums HENK_SUR grouped by shipment, so the result has at most one row for the single
            ' shipment number in the WHERE clause.
            query.AppendLine(" , SUM(D13.HENK_SUR) AS HenkSur_total ")
            query.AppendLine("FROM ")
            query.AppendLine(" D13_URI_HENKYAK AS D13 ")
            query.AppendLine("WHERE ")
            query.AppendLine(" D13.SYUKKA_DATA_NO = " & PI_SyukkaDataNo & " ")
            query.AppendLine(" AND D13.KAISYA_CD = '" & strKaiCd & "' ")
            query.AppendLine(" GROUP BY D13.SYUKKA_DATA_NO ")

            ds = New DataSet

            Dim ExeErr As Com01Err = gcnnMain.ExecuteAdapter _
                (query.ToString, ds, "")
            Select Case ExeErr
                Case Com01Err.Ok, Com01Err.Inv
                    '該当データが存在しなくてもそのまま戻る
                    If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                        PO_totalHenkSur = CDec(ds.Tables(0).Rows(0)("HenkSur_total"))
                    End If
                    Return 0
                Case Else
                    PO_ErrMsg = "返却データの読み込みに失敗しました。（返却済み数）"
            End Select

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                st.GetMethod().ReflectedType.ToString _
                & vbCrLf & st.GetMethod().Name
        End Try
        Return RtnCode

    End Function
    ''' <summary>
    ''' Deletes billing slips of the same shipment that have no return date and whose closing date
    ''' is on or after the new return slip's closing date. For lump-sum kinds, only continued slips
    ''' are deleted.
    ''' </summary>
    Private Function DeleteUri_SameSyukkaNo(ByRef PI_HenkAdd As CLS_D11_Uri.gtypUriHenkyak,
                                                 ByRef PO_UriHd As CLS_D11_Uri.gtypUriHd,
                                                 ByVal PI_MntYmd As String,
                                                 ByRef PO_ErrMsg As String) As Integer

        Const FUNCTION_NAME As String = "DeleteUri_SameSyukkaNo"

        Dim RtnCode As Integer = -255
        Dim wkRtn As Integer
        Dim lst_D11 As New List(Of CLS_D11_Uri.gtypUriHd)
        Try
            '初期値設定
            PO_ErrMsg = ""

            '対象出荷No　かつ（返却データNoがnull　もしくは　対象が返却伝票でない）
            '　返却操作より前に作成された請求（返却伝票にはHENK_DATA_NO,HENK_YMD,が設定されない）
            '　かつ　当該返却伝票より後以降に作成された請求を対象とする。　請求伝票作成時の締日付をもつかで判定するが
            '  修正の場合は請求伝票の作成時の締日付などを返却時に得られないので　売上伝票の停止日が今回返却伝票作成締日付より
            '  後の日付をもつものを対象としている　によって区別する。同じ請求締日に作成されたものや日付が給与の番号を持つ伝票は操作しない
            m_clsUri.m_Joken.Initialize()
            m_clsUri.m_Joken.SyukkaDataNo = PI_HenkAdd.SYUKKA_DATA_NO
            m_clsUri.m_Joken.HenkYmdIsNasi = True      '返却年月日なし

            '請求伝票の作成時に使用された締日付が当該返却伝票の作成時の締日付より後のものを対象としている
            m_clsUri.m_Joken.SimeYmdInit_Fr = Com06_DDto99(PO_UriHd.SIME_YMD)
            m_clsUri.m_Joken.SimeYmdInit_To = ""
            If PI_HenkAdd.HIN_SYU_BNR = genmHinSyuBnr.Rent_Ikkatu OrElse
               PI_HenkAdd.HIN_SYU_BNR = genmHinSyuBnr.Rent_HigimeIkkatu Then
                ' For lump-sum kinds, only continued slips match. For other kinds, the
                ' continuation flag is not part of the search.
                m_clsUri.m_Joken.KeizokuFl = 1                          '一括の時のみ継続請求が対象になる
            End If
            wkRtn = m_clsUri.GetDenpyoLst(lst_D11, PO_ErrMsg, False)
            ' A result of 0 deletes every slip found. A result of 15 means none were found and
            ' counts as success. Any other result returns -255, since RtnCode is left at its
            ' initial value.
            Select Case wkRtn
                Case 0
                    '請求伝票を削除する
                    For i As Integer = 0 To lst_D11.Count - 1
                        Dim d11 As New CLS_D11_Uri.gtypUriHd
                        d11 = lst_D11(i)

                        ' Each found slip is marked for deletion with customer counter -1 before
                        ' DeleteOneDenpyo. The first failing delete stops the loop.
                        d11.M32_CNTER = -1
                        d11.KousinSiji = CLS_D11_Uri.enmKouSiji.Del
                        If m_clsUri.DeleteOneDenpyo(d11, PI_MntYmd, False, PO_ErrMsg, False, False) <> 0 Then Return RtnCode
                    Next
                    RtnCode = 0
                Case 15
                    RtnCode = 0
            End Select

            Return RtnCode

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                st.GetMethod().ReflectedType.ToString _
                & vbCrLf & st.GetMethod().Name
        End Try
        Return RtnCode
    End Function
#End Region

End Module
