' Ships one order. SyukkaProc reads the order header and its lines in one joined query. From them
' it builds module-level lists: shipment records, line flag updates, a header counter update and
' one sales slip. It then writes all of these in a single transaction. The read phase
' (ReadJyuZanData with the MakeList_ and SetUri helpers) must finish before the write phase
' (WriteDataToDb and the FromList helpers) consumes those lists, and each call clears them first.
' The AutoCalc_ helpers recompute amounts and taxes, and on overflow they warn and return zero.
' MakeWrnErrMsg_for_SyukkaTorikesi separately builds the texts shown before a shipment is
' cancelled.
Option Strict Off
Option Explicit On

Imports GrapeCity.Win.Editors
Imports System.Text

Module MDL_D06_SYUKKA

    ''' <summary>
    ''' Every lock, insert and update in the write phase goes through this object, and
    ''' UpdateUriStruct uses it for slip tax and collection amounts. The caller must create it
    ''' before SyukkaProc runs.
    ''' </summary>
    Public g_clsUri As CLS_D11_Uri
    Public g_clsKaisyu As CLS_M23_Kaisyu
    Public g_Seqsk As CLS_M32_Toksk.gtypToksk
    ''' <summary>
    ''' Customer master record that the caller must load beforehand. Its SEQSK_CD goes into the slip
    ''' header and its TAX_HSU_FL drives slip tax. Its CD and CNTER lock the customer row, and its
    ''' confirmation and closing dates feed the cancel warnings.
    ''' </summary>
    Public g_Toksk As CLS_M32_Toksk.gtypToksk
    ''' <summary>
    ''' Tax classification table that FK14_GetZeirit searches with a line's KAZEI_CD and the slip
    ''' date to give that line's tax rate.
    ''' </summary>
    Public g_Kazei() As MDL_FK14.gtypFK14Kazei
    Public g_DenkuUriAll() As FK07.gtypFK07Denku
    ''' <summary>
    ''' Closing-date settings. FK01_CalcSimeYmd uses SIME_YMD and KET_MD, and the collection step in
    ''' UpdateUriStruct uses the first entry of KAISYU_CD.
    ''' </summary>
    Public g_SimeYmdChkArgs As FK01.gtypSimeYmdChkArgs
    Public g_FK08UriTnkArg As FK08.gtypFK08UriTnkArg
    ''' <summary>
    ''' Sales slips waiting to be inserted. MakeList_UriHd_Hanbai_Ikkkatu adds at most one, so
    ''' InsertUriDataFromList and the closing update in WriteDataToDb see either zero slips or one.
    ''' </summary>
    Private m_UriData_AddLst_Hanbai As New List(Of CLS_D11_Uri.gtypUriHd)
    ''' <summary>
    ''' Order headers whose row must be locked and updated. ReadJyuZanData adds a single entry taken
    ''' from the first result row.
    ''' </summary>
    Private m_JyuHd_UpdLst As New List(Of typJyuHdUpd)
    ''' <summary>
    ''' Shipment records built from eligible sale lines. InsertSyukkaDataFromList writes each
    ''' assigned SYUKKA_DATA_NO back into this list, and a non-empty list also triggers the customer
    ''' closing update in WriteDataToDb.
    ''' </summary>
    Private m_SyukkaData_AddLst As New List(Of CLS_D11_Uri.gtypJyuSyukka)
    ''' <summary>
    ''' Holds one entry for each main order line (sub-lines excluded), with its shipped flag set to
    ''' All. These updates are applied as the last write before the commit.
    ''' </summary>
    Private m_JyuBd_UpdLst As New List(Of typJyuBdUpd)
    Public g_GenbaRec As FK02.gtypGenba_Rec = Nothing
    Public g_sHinSyuCd_Zei As String = ""
    ''' <summary>
    ''' Result of the order query. It exists only while ReadJyuZanData runs:
    ''' Select_D07_JYU_BD_SubLine reads sub-lines from it during the list building, and the Finally
    ''' block of ReadJyuZanData disposes it and sets it back to Nothing.
    ''' </summary>
    Private m_ds As DataSet = Nothing

    '=========================================================================================
    '　処　理：出荷処理
    '　引　数：In
    '　　　　　PI_JDataNo　　：受注データNo
    '　　　　　Out
    '　　　　　PO_ErrMsg　　：エラーメッセージ
    '　　　　　PO_SaiWrnMsg　:　採番時発生警告メッセージ
    '　戻り値：0:正常　マイナス：エラー
    '
    '　備　考：
    '
    '=========================================================================================
    Public Function SyukkaProc(ByVal PI_JDataNo As Integer, ByRef PO_ErrMsg As String, ByRef PO_SaiWrnMsg As String) As Integer
        Const THIS_METHOD_NAME As String = "SyukkaProc"

        Try
            '戻り値初期化
            SyukkaProc = -255
            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""

            '変数初期化
            m_UriData_AddLst_Hanbai.Clear()
            m_JyuHd_UpdLst.Clear()
            m_SyukkaData_AddLst.Clear()
            m_JyuBd_UpdLst.Clear()

            '受注データを読込む
            Dim intRtn As Integer = ReadJyuZanData(PI_JDataNo, PO_ErrMsg)
            ' A read result of 15 means the adapter reported Inv. That counts as nothing to ship,
            ' so SyukkaProc returns success with nothing written. Any other non-zero result is
            ' reported as -255, with the message already set by the reader.
            If intRtn = 0 Then
            ElseIf intRtn = 15 Then
                SyukkaProc = 0
                Exit Function
            Else
                SyukkaProc = -255
                Exit Function
            End If

            '更新・追加すべきデータを更新・追加する
            intRtn = WriteDataToDb(PO_ErrMsg, PO_SaiWrnMsg)
            If intRtn = 0 Then

            ElseIf intRtn = -150 Or intRtn = -100 Then
                SyukkaProc = intRtn
                Exit Function
            Else
                'セットされたエラーメッセージを返す
                SyukkaProc = -255
                Exit Function
            End If

            SyukkaProc = 0

        Catch ex As Exception
            'エラーメッセージ設定
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ' On an exception the result keeps its initial -255. The message carries the exception
            ' text plus the type and method name read from the current stack frame; the other
            ' methods here report errors the same way.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        End Try

    End Function

    '===============================================================================
    '   機　能：DBから受注データを読込む
    '   引　数：Out
    '           PO_ErrMsg : エラーメッセージ
    '   戻り値：=0:OK  <0:NG
    '   備  考：
    '===============================================================================
    Private Function ReadJyuZanData(ByVal PI_JDataNo As Integer, ByRef PO_ErrMsg As String) As Integer
        Const THIS_METHOD_NAME As String = "ReadJyuZanData"

        Try
            '戻り値初期化
            ReadJyuZanData = -255
            PO_ErrMsg = ""

            ' The query returns one row per order body row, including base-fee and warranty
            ' sub-lines, joined with the header and the product, product class and customer
            ' masters.
            Dim strSQL As String = MakeSqlReadJyuZan(PI_JDataNo)

            m_ds = New DataSet
            Dim enmRtn As Com01Def.Com01Err = gcnnMain.ExecuteAdapter(strSQL, m_ds, "")
            If enmRtn <> Com01Def.Com01Err.Ok Then
                ' Inv from the adapter becomes the special result 15. Every other adapter failure
                ' leaves -255 with a fixed message.
                If enmRtn = Com01Def.Com01Err.Inv Then
                    ReadJyuZanData = 15
                    Exit Function
                End If
                PO_ErrMsg = "受注データの読み込みに失敗しました。"
                Exit Function
            End If

            ' The three list builders must run here, before the Finally block disposes m_ds,
            ' because the slip builder looks up base-fee and warranty sub-lines in m_ds.Tables(0).
            ' Each builder returns non-zero with PO_ErrMsg set on failure, and the jump then
            ' leaves the result at -255.
            If MakeList_Syukka(m_ds.Tables(0), PO_ErrMsg) <> 0 Then
                GoTo rtnError
            End If
            If MakeList_JyuBd(m_ds.Tables(0), PO_ErrMsg) <> 0 Then
                GoTo rtnError
            End If
            If MakeList_UriHd_Hanbai_Ikkkatu(m_ds.Tables(0), PO_ErrMsg) <> 0 Then
                GoTo rtnError
            End If

            Dim typHd As typJyuHdUpd
            typHd = New typJyuHdUpd
            ' Header columns repeat on every row of the join, so the first row supplies the order
            ' number and the counter later handed to the header lock. If there are no rows,
            ' Rows(0) throws and the catch reports the exception text.
            typHd.JDATA_NO = CInt(m_ds.Tables(0).Rows(0)("JDATA_NO"))
            typHd.CNTER = CInt(m_ds.Tables(0).Rows(0)("CNTER"))
            m_JyuHd_UpdLst.Add(typHd)

            ReadJyuZanData = 0

            Exit Function
rtnError:
            Exit Function
        Catch ex As Exception
            'エラーメッセージ設定
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            'DataSetのオブジェクト解放 
            Try
                ' Errors during disposal are swallowed so that cleanup cannot replace the method's
                ' own result or message.
                If m_ds Is Nothing = False Then
                    m_ds.Dispose()
                    m_ds = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function

    ''' <summary>
    ''' Builds the order query for the logged-in company. The WHERE clause keeps orders whose
    ''' SYUKKA_ALL_FL is 0 and body rows whose SYUKKA_FL is not All. Rows are sorted by line number,
    ''' line SEQ and row kind, so a line's rows come out grouped together.
    ''' </summary>
    Private Function MakeSqlReadJyuZan(ByVal PI_JDataNo As Integer) As String
        ' Single quotes in the company code are doubled before the code is placed inside the SQL
        ' string literals below.
        Dim strKaiCd As String = Replace(gstrKaiCd, "'", "''")
        Dim sb As New StringBuilder With {.Length = 0}
        sb.AppendLine(" D06.SYUKKA_ALL_FL = 0 AND ")
        sb.AppendLine(" D07.SYUKKA_FL <> " & CInt(FKDef.genmSyukkaFl.All) & " AND ")
        sb.AppendLine(" D06.JDATA_NO = " & PI_JDataNo & " AND ")
        sb.AppendLine(" D06.KAISYA_CD = '" & strKaiCd & "' ")
        Dim strWHERE As String = sb.ToString

        sb.Length = 0
        sb.AppendLine("SELECT ")
        sb.AppendLine(" D06.KAISYA_CD, ")
        sb.AppendLine(" D06.JDATA_NO, ")
        sb.AppendLine(" D06.JYU_NO, ")
        sb.AppendLine(" D06.SETL_YMD, ")
        sb.AppendLine(" D06.DEN_YMD, ")
        sb.AppendLine(" D06.START_YMD, ")
        sb.AppendLine(" D06.HAIT_YMD, ")
        sb.AppendLine(" D06.HAIT_TIME, ")
        sb.AppendLine(" D06.TOKSK_TNO, ")
        sb.AppendLine(" D06.TOKSK_CD, ")
        sb.AppendLine(" D06.TOKSK_NM1, ")
        sb.AppendLine(" D06.TOKSK_NM2, ")
        sb.AppendLine(" D06.GENBA_CD, ")
        sb.AppendLine(" D06.GENBA_NM1, ")
        sb.AppendLine(" D06.GENBA_NM2, ")
        sb.AppendLine(" D06.GOTANTOU, ")
        sb.AppendLine(" D06.GENKAKE_FL, ")
        sb.AppendLine(" D06.SIME_TYPE, ")
        sb.AppendLine(" D06.TAX_PROC_FL, ")
        sb.AppendLine(" D06.TAN_CD, ")
        sb.AppendLine(" D06.BUKA_CD, ")
        sb.AppendLine(" D06.JIGYOU_CD, ")
        sb.AppendLine(" D06.KENMEI, ")
        sb.AppendLine(" D06.TELNO, ")
        sb.AppendLine(" D06.TEKI_CD, ")
        sb.AppendLine(" D06.TEKI_NM, ")
        sb.AppendLine(" D06.MEMO, ")
        sb.AppendLine(" D06.CHECK_FL, ")
        sb.AppendLine(" D06.DENHA_FL, ")
        sb.AppendLine(" D06.HOSYO_FROM_FL, ")
        sb.AppendLine(" D06.TRK_YMD, ")
        sb.AppendLine(" D06.MNT_YMD, ")
        sb.AppendLine(" D06.CHG_YMD, ")
        sb.AppendLine(" D06.INPMAN, ")
        sb.AppendLine(" D06.CNTER, ")
        sb.AppendLine(" D07.JMEI_SEQ, ")
        sb.AppendLine(" D07.LINE_NO, ")
        sb.AppendLine(" D07.GYO_SYU_FL, ")
        sb.AppendLine(" D07.DENKU_CD, ")
        sb.AppendLine(" D07.SYUKKA_FL, ")
        sb.AppendLine(" D07.SOUKO_CD, ")
        sb.AppendLine(" D07.HIN_CD, ")
        sb.AppendLine(" D07.HIN_NM1, ")
        sb.AppendLine(" D07.KIKAKU, ")
        sb.AppendLine(" D07.HIN_SYU_CD, ")
        sb.AppendLine(" D07.KAZEI_CD, ")
        sb.AppendLine(" D07.ZEIRIT, ")
        sb.AppendLine(" D07.SUR, ")
        sb.AppendLine(" D07.TANI_NM, ")
        sb.AppendLine(" D07.TANKA, ")
        sb.AppendLine(" D07.TANKA_HIWARI, ")
        sb.AppendLine(" D07.KIN, ")
        sb.AppendLine(" D07.ZEIOFF, ")
        sb.AppendLine(" D07.ZEI, ")
        sb.AppendLine(" D07.IKKATUZEI, ")
        sb.AppendLine(" D07.GENTANKA, ")
        sb.AppendLine(" D07.GENTANKA_HIWARI, ")
        sb.AppendLine(" D07.GENKA, ")
        sb.AppendLine(" D07.GEN_ZEIOFF, ")
        sb.AppendLine(" D07.GEN_ZEI, ")
        sb.AppendLine(" D07.HAIT_KBN, ")
        sb.AppendLine(" D07.HENK_KBN, ")
        sb.AppendLine(" D07.HENK_YMD, ")
        sb.AppendLine(" D07.TUKISU, ")
        sb.AppendLine(" D07.NISSU, ")
        sb.AppendLine(" D07.BIKOU, ")
        sb.AppendLine(" D07.SIRSK_CD, ")
        sb.AppendLine(" D07.CHECK_MK, ")
        sb.AppendLine(" D07.ODOMETER_START, ")
        ' ISNULL gives defaults to the master-derived columns when a product, product class or
        ' customer row is missing. This keeps the later CInt and CStr conversions of these columns
        ' from meeting DBNull.
        sb.AppendLine(" ISNULL(M62.HIN_SYU_BNR, " & CInt(FKDef.genmHinSyuBnr.Null) & ") AS M62_HIN_SYU_BNR, ")
        sb.AppendLine(" ISNULL(M52.KAZEI_URICD, '') AS M52_KAZEI_URICD, ")
        sb.AppendLine(" ISNULL(M52.KAZEI_SIRCD, '') AS M52_KAZEI_SIRCD, ")
        sb.AppendLine(" ISNULL(M52.KAZEI_URICD_HOSYO, '') AS M52_KAZEI_URICD_HOSYO, ")
        sb.AppendLine(" ISNULL(M52.HOSYO_TYPE_FL, " & CInt(FKDef.genmHosyoTypeFl.TeiRitu) & ") AS M52_HOSYO_TYPE_FL, ")
        sb.AppendLine(" ISNULL(M52.HOSYO_RITU, 0) AS M52_HOSYO_RITU, ")
        sb.AppendLine(" ISNULL(M52.HGEN_TNK_NUKI, 0) AS M52_HGEN_TNK_NUKI, ")
        sb.AppendLine(" ISNULL(M52.HGEN_TNK_NUKI_RENT, 0) AS M52_HGEN_TNK_NUKI_RENT, ")
        sb.AppendLine(" ISNULL(M52.HGEN_TNK_NUKI_HI, 0) AS M52_HGEN_TNK_NUKI_HI, ")
        sb.AppendLine(" ISNULL(M52.HGEN_TNK_NUKI_TUKI, 0) AS M52_HGEN_TNK_NUKI_TUKI, ")
        sb.AppendLine(" ISNULL(M52.HURI_TNK_NUKI_KIHON, 0) AS M52_HURI_TNK_NUKI_KIHON, ")
        sb.AppendLine(" ISNULL(M52.MESSON_TNK_NUKI, 0) AS M52_MESSON_TNK_NUKI, ")
        sb.AppendLine(" ISNULL(M52.TANI_JUR, 0) AS M52_TANI_JUR, ")
        sb.AppendLine(" ISNULL(M52.ZAIKO_YOUHI, " & CInt(FKDef.genmZaikoYouhi.Un_Yu) & ") AS M52_ZAIKO_YOUHI, ")
        sb.AppendLine(" ISNULL(M52.GENKA_HOU, " & CInt(FKDef.genmGenkaHou.Sirsk) & ") AS M52_GENKA_HOU, ")
        sb.AppendLine(" ISNULL(M32.KNG_HSU_FL, " & CInt(FKDef.genmKngHsuFl.Round_off) & ") AS M32_KNG_HSU_FL, ")
        sb.AppendLine(" ISNULL(M32.TAX_HSU_FL, " & CInt(FKDef.genmTaxHsuFl.Round_off) & ") AS M32_TAX_HSU_FL ")
        sb.AppendLine("FROM ")
        sb.AppendLine(" D06_JYU_HD AS D06 ")
        sb.AppendLine(" LEFT JOIN D07_JYU_BD AS D07 ON ")
        sb.AppendLine("   D07.JDATA_NO = D06.JDATA_NO AND ")
        sb.AppendLine("   D07.KAISYA_CD = '" & strKaiCd & "' ")
        sb.AppendLine(" LEFT JOIN M62_HIN_SYU AS M62 ON ")
        sb.AppendLine("   M62.HIN_SYU_CD = D07.HIN_SYU_CD AND ")
        sb.AppendLine("   M62.KAISYA_CD = '" & strKaiCd & "' ")
        sb.AppendLine(" LEFT JOIN M32_TOKSK AS M32 ON ")
        sb.AppendLine("   M32.TOKSK_CD = D06.TOKSK_CD AND ")
        sb.AppendLine("   M32.KAISYA_CD = '" & strKaiCd & "' ")
        sb.AppendLine(" LEFT JOIN M52_HIN AS M52 ON ")
        sb.AppendLine("   M52.HIN_CD = D07.HIN_CD AND ")
        sb.AppendLine("   M52.KAISYA_CD = '" & strKaiCd & "' ")
        sb.AppendLine("WHERE ")
        sb.AppendLine(strWHERE)
        sb.AppendLine("ORDER BY ")
        ' This sort order also decides the order of lines on the sales slip, because
        ' UpdateUriStruct numbers slip lines in the order rows were added.
        sb.AppendLine(" D07.LINE_NO, D07.JMEI_SEQ, D07.GYO_SYU_FL ")

        MakeSqlReadJyuZan = sb.ToString
    End Function

    ''' <summary>
    ''' Builds shipment records. A row qualifies only if it is a main line (GYO_SYU_FL 0), its order
    ''' denku is 410 or 420, its product class is at or above HanbaiMin, and the class is neither of
    ''' the two bulk rental classes. For example, a main line with denku 412 gets no shipment record
    ''' here, yet it still becomes a slip line in MakeList_UriHd_Hanbai_Ikkkatu.
    ''' </summary>
    Private Function MakeList_Syukka(ByRef PI_dtJyuZan As DataTable, ByRef PO_ErrMsg As String) As Integer
        Const THIS_METHOD_NAME As String = "MakeList_Syukka"
        Try
            '戻り値初期化
            MakeList_Syukka = -255
            PO_ErrMsg = ""

            m_SyukkaData_AddLst.Clear()
            For i As Integer = 0 To PI_dtJyuZan.Rows.Count - 1
                Dim dr As DataRow = PI_dtJyuZan.Rows(i)
                ' The denku is trimmed before the string comparisons below. The product class
                ' comes through ISNULL, so it has a value even when the class master row is
                ' missing.
                Dim strDenkuCd As String = CStr(dr("DENKU_CD")).Trim
                Dim enmHinSyuBnr As FKDef.genmHinSyuBnr = CInt(dr("M62_HIN_SYU_BNR"))

                If CInt(dr("GYO_SYU_FL")) = 0 AndAlso _
                        enmHinSyuBnr <> FKDef.genmHinSyuBnr.Rent_Ikkatu AndAlso enmHinSyuBnr <> FKDef.genmHinSyuBnr.Rent_HigimeIkkatu Then
                    If strDenkuCd = "410" OrElse strDenkuCd = "420" Then
                        If enmHinSyuBnr >= FKDef.genmHinSyuBnr.HanbaiMin Then
                            '戻り型の変数定義･初期化
                            Dim typData As New CLS_D11_Uri.gtypJyuSyukka
                            typData.Initialize()
                            '値セット
                            typData.Initialize()
                            '値セット
                            typData.KAISYA_CD = CStr(dr("KAISYA_CD")).Trim                     '会社コード
                            typData.JDATA_NO = CInt(dr("JDATA_NO"))                    '受注データNo
                            typData.JYU_NO = CStr(dr("JYU_NO"))                      '受注番号
                            typData.JMEI_SEQ = CInt(dr("JMEI_SEQ"))                    '受注明細SEQ
                            typData.URI_SUR = CDec(dr("SUR"))                      '売上数量
                            typData.START_YMD = CStr(dr("START_YMD"))                  '着工年月日
                            typData.HAIT_YMD = CStr(dr("HAIT_YMD"))                   '配達年月日
                            typData.TOKSK_CD = dr("TOKSK_CD")                    '得意先コード
                            typData.GENBA_CD = dr("GENBA_CD")                    '現場コード
                            ' Every shipment record gets the fixed denku B10, whatever the order
                            ' denku was, and DEN_FL starts at 0.
                            typData.DENKU_CD = "B10"     '伝区コード
                            typData.SOUKO_CD = dr("SOUKO_CD")                    '倉庫コード
                            typData.HIN_CD = dr("HIN_CD")                      '品コード
                            typData.HIN_NM1 = dr("HIN_NM1")                     'Modify 012 '品名1
                            typData.KIKAKU = dr("KIKAKU")                      '規格
                            typData.HIN_SYU_CD = dr("HIN_SYU_CD")                 '品種コード
                            typData.TANKA = CDec(dr("TANKA"))                     '単価
                            typData.GENTANKA = CDec(dr("GENTANKA"))                  '原単価
                            typData.ODOMETER_START = CInt(dr("ODOMETER_START"))             '出発時メーター
                            typData.DEN_FL = 0
                            m_SyukkaData_AddLst.Add(typData)
                        End If
                    End If
                End If
            Next

            MakeList_Syukka = 0

        Catch ex As Exception
            'エラーメッセージ設定
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' Queues a shipped-flag update for every main line in the result, whatever its denku or
    ''' product class. Lines that produced neither a shipment record nor a slip line are therefore
    ''' flagged as well, and sub-lines get no entry.
    ''' </summary>
    Private Function MakeList_JyuBd(ByRef PI_dtJyuZan As DataTable, ByRef PO_ErrMsg As String) As Integer
        Const THIS_METHOD_NAME As String = "MakeList_JyuBd"
        Try
            '戻り値初期化
            MakeList_JyuBd = -255
            PO_ErrMsg = ""

            m_JyuBd_UpdLst.Clear()

            For Each dr As DataRow In PI_dtJyuZan.Rows
                If CInt(dr("GYO_SYU_FL")) = 0 Then
                    Dim typUpd As New typJyuBdUpd
                    typUpd.JDATA_NO = CInt(dr("JDATA_NO"))
                    typUpd.JMEI_SEQ = CInt(dr("JMEI_SEQ"))
                    typUpd.SYUKKA_FL = FKDef.genmSyukkaFl.All

                    m_JyuBd_UpdLst.Add(typUpd)
                End If
            Next

            MakeList_JyuBd = 0

        Catch ex As Exception
            'エラーメッセージ設定
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function

    '-------------------------------------------------------------------------------
    '   機　能：売上データヘッダに共通項目をセットする
    '   引　数：In
    '           PI_dr　　　　：データレコード（DataRow）
    '           Out
    '           PO_UriHd　   ：売上データヘッダ
    '              　         （売上更新・追加で使う項目のみセット）
    '           PO_ErrMsg　　：エラーメッセージ
    '   戻り値：　=0：正常　<0：エラー
    '   備　考：
    '-------------------------------------------------------------------------------
    Private Function SetUriHdStruct_Common(ByRef PI_dr As DataRow, ByRef PO_UriHd As CLS_D11_Uri.gtypUriHd, ByRef PO_ErrMsg As String) As Integer
        Const THIS_METHOD_NAME As String = "SetUriHdStruct_Common"

        Try
            '戻り値初期化
            SetUriHdStruct_Common = -255
            PO_ErrMsg = ""

            '戻り型の変数定義･初期化
            PO_UriHd.Initialize()

            ' The rounding flags come from the customer master columns of the row, with ISNULL
            ' defaults. The body builders pass them on to the amount and tax calculators.
            PO_UriHd.M32_KNG_HSU_FL = PI_dr("M32_KNG_HSU_FL")
            PO_UriHd.M32_TAX_HSU_FL = PI_dr("M32_TAX_HSU_FL")

            PO_UriHd.KAISYA_CD = CStr(PI_dr("KAISYA_CD")).Trim
            ' The slip date is taken from the order's START_YMD, not its DEN_YMD. The closing,
            ' fiscal and monthly closing dates computed below are all derived from it.
            PO_UriHd.DEN_YMD = CStr(PI_dr("START_YMD")).Trim

            '締日、決算年月日、[①締日を含む月度]の対応月度を算出する共通関数を使用する
            Dim intRtn As Integer = FK01_CalcSimeYmd(PO_UriHd.DEN_YMD, CInt(PI_dr("SIME_TYPE")), _
                                                    g_SimeYmdChkArgs.SIME_YMD, g_SimeYmdChkArgs.KET_MD, _
                                                    PO_UriHd.SIME_YMD)
            ' The closing date is stored in the form returned by Com06_DDto99.
            ' MakeWrnErrMsg_for_SyukkaTorikesi converts slip closing dates back with Com06_99toDD
            ' before comparing them.
            PO_UriHd.SIME_YMD = Com06_DDto99(PO_UriHd.SIME_YMD)
            PO_UriHd.KEIJO_FL = FKDef.genmKeijoFl.Sumi

            ' A fiscal-date result of -100 gets a specific message naming the slip date, and any
            ' other non-zero result gets a generic one. In both cases the header is left partly
            ' filled and the method returns -255.
            intRtn = FK01_CalcKessanYmd(PO_UriHd.DEN_YMD, PO_UriHd.SETL_YMD)
            If intRtn <> 0 Then
                If intRtn = -100 Then
                    PO_ErrMsg = "登録されている販売年度情報の最古の決算期より古い日付を売上日に設定することはできません。" & vbCrLf & _
                                "「" & Com06.ToYMDFormat(PO_UriHd.DEN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & _
                                "」を含む決算期の販売年度情報の登録を行って下さい。"
                Else
                    PO_ErrMsg = "決算年月日の算出に失敗しました。"
                End If
                Exit Function
            End If
            FK01_CalcMonSimYmd(PO_UriHd.DEN_YMD, PO_UriHd.MON_SIMYMD)
            PO_UriHd.HAIT_YMD = CStr(PI_dr("HAIT_YMD")).Trim
            PO_UriHd.HAIT_TIME = CStr(PI_dr("HAIT_TIME")).Trim
            ' The billing customer comes from the preloaded g_Toksk rather than from the row, so
            ' the value depends on what the caller loaded there.
            PO_UriHd.SEQSK_CD = g_Toksk.SEQSK_CD            '2016/07/04 GUI修正

            PO_UriHd.TOKSK_CD = CStr(PI_dr("TOKSK_CD")).Trim
            PO_UriHd.TOKSK_NM1 = CStr(PI_dr("TOKSK_NM1")).Trim
            PO_UriHd.TOKSK_NM2 = CStr(PI_dr("TOKSK_NM2")).Trim
            PO_UriHd.GENBA_CD = CStr(PI_dr("GENBA_CD")).Trim
            PO_UriHd.GENBA_NM1 = CStr(PI_dr("GENBA_NM1")).Trim
            PO_UriHd.GENBA_NM2 = CStr(PI_dr("GENBA_NM2")).Trim
            PO_UriHd.TELNO = CStr(PI_dr("TELNO")).Trim
            PO_UriHd.GOTANTOU = CStr(PI_dr("GOTANTOU")).Trim
            PO_UriHd.SIME_TYPE = CInt(PI_dr("SIME_TYPE"))
            PO_UriHd.TAX_PROC_FL = CInt(PI_dr("TAX_PROC_FL"))
            PO_UriHd.GENKAKE_FL = CInt(PI_dr("GENKAKE_FL"))
            ' A cash slip whose tax processing flag is None_Proc is switched to Kake.
            ' SetUriBdStruct_Common reads GENKAKE_FL to choose the sales denku, so lines on such a
            ' slip get the 51x codes instead of the 52x codes.
            If PO_UriHd.TAX_PROC_FL = FKDef.genmTaxProcFl.None_Proc AndAlso _
                    PO_UriHd.GENKAKE_FL = FKDef.genmGenKakeFl.Cash Then
                PO_UriHd.GENKAKE_FL = FKDef.genmGenKakeFl.Kake
            End If
            PO_UriHd.JDATA_NO = CInt(PI_dr("JDATA_NO"))
            PO_UriHd.JYU_NO = CStr(PI_dr("JYU_NO")).Trim
            PO_UriHd.TOKSK_TNO = CStr(PI_dr("TOKSK_TNO")).Trim      '2016/07/19 追加
            PO_UriHd.TAN_CD = CStr(PI_dr("TAN_CD")).Trim
            PO_UriHd.BUKA_CD = CStr(PI_dr("BUKA_CD")).Trim
            PO_UriHd.JIGYOU_CD = CStr(PI_dr("JIGYOU_CD")).Trim
            PO_UriHd.KENMEI = CStr(PI_dr("KENMEI")).Trim
            PO_UriHd.TEKI_CD = CStr(PI_dr("TEKI_CD")).Trim
            PO_UriHd.TEKI_NM = CStr(PI_dr("TEKI_NM")).Trim
            PO_UriHd.CHECK_FL = 0
            PO_UriHd.DEN_FL = 0
            PO_UriHd.TENSO_FL = FKDef.genmTensoFl.Mi        'Add 20150527
            PO_UriHd.SEIQ_FL = 0                            'Add 20150602
            PO_UriHd.INPMAN = gstrInpMan
            PO_UriHd.KousinSiji = CLS_D11_Uri.enmKouSiji.Add

            SetUriHdStruct_Common = 0

        Catch ex As Exception
            'エラーメッセージ設定
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function

    '-------------------------------------------------------------------------------
    '   機　能：売上データボディに共通項目をセットする
    '   引　数：In
    '           PI_dr     　 ：データレコード（DataRow）
    '           PI_UriHd 　   ：売上データヘッダ
    '           Out
    '           PO_UriBd　   ：売上データボディ
    '              　          （売上更新・追加で使う項目のみセット）
    '           PO_ErrMsg　　：エラーメッセージ
    '   戻り値：　=0：正常　<0：エラー
    '   備　考：
    '-------------------------------------------------------------------------------
    Private Function SetUriBdStruct_Common(ByRef PI_dr As DataRow, ByRef PI_UriHd As CLS_D11_Uri.gtypUriHd, _
                                           ByRef PO_UriBd As CLS_D11_Uri.gtypUriBd, ByRef PO_ErrMsg As String) As Integer
        Const THIS_METHOD_NAME As String = "SetUriBdStruct_Common"

        Try
            '戻り値初期化
            SetUriBdStruct_Common = -255
            PO_ErrMsg = ""

            ' This method does not call Initialize; both callers do so first. They also recompute
            ' the amounts after filling NISSU and the rental fields, so the amounts calculated at
            ' the end of this method serve only as a first pass.
            PO_UriBd.KousinSiji = CLS_D11_Uri.enmKouSiji.Add
            PO_UriBd.MEI_SEQ = 0
            PO_UriBd.LINE_NO = 0

            ' Maps the order denku to the sales denku. 410/420 becomes 520 on a cash slip and 510
            ' otherwise, 412/422 becomes 522 or 512, 413/423 becomes 523 or 513, and 490 always
            ' becomes 590. Any other code is reported as a system error naming the line and aborts
            ' the whole slip.
            Select Case CStr(PI_dr("DENKU_CD")).Trim
                Case "410", "420"
                    Select Case PI_UriHd.GENKAKE_FL
                        Case FKDef.genmGenKakeFl.Cash
                            PO_UriBd.DENKU_CD = "520"
                        Case Else
                            PO_UriBd.DENKU_CD = "510"
                    End Select
                Case "412", "422"
                    Select Case PI_UriHd.GENKAKE_FL
                        Case FKDef.genmGenKakeFl.Cash
                            PO_UriBd.DENKU_CD = "522"
                        Case Else
                            PO_UriBd.DENKU_CD = "512"
                    End Select
                Case "413", "423"
                    Select Case PI_UriHd.GENKAKE_FL
                        Case FKDef.genmGenKakeFl.Cash
                            PO_UriBd.DENKU_CD = "523"
                        Case Else
                            PO_UriBd.DENKU_CD = "513"
                    End Select
                Case "490"
                    PO_UriBd.DENKU_CD = "590"
                Case Else
                    PO_ErrMsg = "システムエラーです。" & vbCrLf & _
                                "出荷対象の受注明細に予期しない伝区が入力されています。" & vbCrLf & _
                                "（受注No＝" & PI_UriHd.JYU_NO & vbCrLf & _
                                "  受注データNo＝" & CStr(PI_UriHd.JDATA_NO) & vbCrLf & _
                                "　受注明細SEQ＝" & CStr(CInt(PI_dr("JMEI_SEQ"))) & vbCrLf & _
                                "　受注行No＝" & CStr(CInt(PI_dr("LINE_NO"))) & vbCrLf & _
                                "　伝区コード＝" & CStr(PI_dr("DENKU_CD")).Trim & "）"
                    Exit Function
            End Select

            ' JLINE_NO keeps the order line number. MEI_SEQ and LINE_NO stay 0 here and are
            ' renumbered later by UpdateUriStruct.
            PO_UriBd.JDATA_NO = CInt(PI_dr("JDATA_NO"))
            PO_UriBd.JYU_NO = CStr(PI_dr("JYU_NO"))
            PO_UriBd.JMEI_SEQ = CInt(PI_dr("JMEI_SEQ"))
            PO_UriBd.JLINE_NO = CInt(PI_dr("LINE_NO"))
            PO_UriBd.RENTAL_FL = 0
            PO_UriBd.RENT_MEIS_TYPE = FKDef.genmRentMeisType.Mihen
            PO_UriBd.TUKITANKA_KOTEI_FL = 0 'Add 20150926
            PO_UriBd.SOUKO_CD = CStr(PI_dr("SOUKO_CD")).Trim
            PO_UriBd.HIN_CD = CStr(PI_dr("HIN_CD")).Trim
            PO_UriBd.HIN_NM1 = CStr(PI_dr("HIN_NM1")).Trim
            PO_UriBd.KIKAKU = CStr(PI_dr("KIKAKU")).Trim
            PO_UriBd.HIN_SYU_CD = CStr(PI_dr("HIN_SYU_CD")).Trim
            PO_UriBd.HIN_SYU_BNR = CInt(PI_dr("M62_HIN_SYU_BNR"))
            PO_UriBd.TANI_NM = CStr(PI_dr("TANI_NM")).Trim
            PO_UriBd.HAIT_KBN = CStr(PI_dr("HAIT_KBN")).Trim
            PO_UriBd.KIKAN_FROM = ""
            PO_UriBd.KIKAN_TO = ""
            PO_UriBd.OFF_YMD_Lst.Clear()
            PO_UriBd.OFF_YMD = Com06_ListToStr(PO_UriBd.OFF_YMD_Lst, " ")
            PO_UriBd.TUKISU = 0
            PO_UriBd.NISSU = 0
            PO_UriBd.BIKOU = CStr(PI_dr("BIKOU")).Trim
            PO_UriBd.ODOMETER_START = CInt(PI_dr("ODOMETER_START"))
            PO_UriBd.SIRSK_CD = CStr(PI_dr("SIRSK_CD")).Trim
            PO_UriBd.CHECK_MK = CInt(PI_dr("CHECK_MK"))
            '2017/01/04 Start
            PO_UriBd.KAZEI_CD = CStr(PI_dr("KAZEI_CD")).Trim
            '2017/01/04 End
            PO_UriBd.TANKA = CDec(PI_dr("TANKA"))
            PO_UriBd.SUR = CDec(PI_dr("SUR"))
            PO_UriBd.GENTANKA = CDec(PI_dr("GENTANKA"))
            PO_UriBd.INPMAN = gstrInpMan
            ' The tax rate is looked up for the slip date. NISSU is still 0 at this point, so for
            ' 512/522 the amount below is quantity times unit price.
            PO_UriBd.ZEIRIT = FK14_GetZeirit(g_Kazei, PO_UriBd.KAZEI_CD, PI_UriHd.DEN_YMD)
            PO_UriBd.KIN = AutoCalc_Kin(PO_UriBd.DENKU_CD, PO_UriBd.HIN_SYU_BNR, _
                         PO_UriBd.SUR, PO_UriBd.TANKA, PO_UriBd.NISSU, PI_UriHd.M32_KNG_HSU_FL)                       'Mod 20150901
            PO_UriBd.GENKA = AutoCalc_Genka(PO_UriBd.DENKU_CD, PO_UriBd.HIN_SYU_BNR, _
                         PO_UriBd.SUR, PO_UriBd.GENTANKA, PO_UriBd.NISSU)                    'Mod 20150901
            ' Sales and cost tax use the same rate and the customer's tax rounding. The cost call
            ' passes a literal for the bulk-tax output, so whatever it returns there is discarded.
            Call AutoCalc_LineZei(PO_UriBd.KIN, PI_UriHd.TAX_PROC_FL, PI_UriHd.M32_TAX_HSU_FL, PO_UriBd.ZEIRIT, PO_UriBd.ZEIOFF, PO_UriBd.ZEI, PO_UriBd.IKKATUZEI)      'Mod 20150901
            Call AutoCalc_LineZei(PO_UriBd.GENKA, PI_UriHd.TAX_PROC_FL, PI_UriHd.M32_TAX_HSU_FL, PO_UriBd.ZEIRIT, PO_UriBd.GEN_ZEIOFF, PO_UriBd.GEN_ZEI, 0)      'Mod 20150901

            SetUriBdStruct_Common = 0

        Catch ex As Exception
            'エラーメッセージ設定
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try
    End Function

    ''' <summary>
    ''' Builds a bulk rental slip line. It sets the common fields, then the rental period, the month
    ''' and day counts, and the recomputed amounts. It then adds the base-fee and warranty sub-lines
    ''' taken from the same order result. Any failure returns -255 with PO_ErrMsg set, which
    ''' abandons the whole slip in MakeList_UriHd_Hanbai_Ikkkatu.
    ''' </summary>
    Private Function SetUriBdStruct_Ikkatu(ByRef PI_dr As DataRow, ByRef PI_UriHd As CLS_D11_Uri.gtypUriHd,
                                           ByRef PO_UriBd As CLS_D11_Uri.gtypUriBd, ByRef PO_ErrMsg As String) As Integer
        Const THIS_METHOD_NAME As String = "SetUriBdStruct_Ikkatu"

        Try
            '戻り値初期化
            SetUriBdStruct_Ikkatu = -255
            PO_ErrMsg = ""

            '戻り型の変数定義･初期化
            PO_UriBd.Initialize()

            '売上データボディに共通項目をセットする
            If SetUriBdStruct_Common(PI_dr, PI_UriHd, PO_UriBd, PO_ErrMsg) < 0 Then
                Exit Function
            End If

            PO_UriBd.RENTAL_FL = 1
            ' The period starts at the header's START_YMD, which MakeList_UriHd_Hanbai_Ikkkatu
            ' assigns after SetUriHdStruct_Common, and ends at the line's return date HENK_YMD.
            PO_UriBd.KIKAN_FROM = PI_UriHd.START_YMD
            PO_UriBd.KIKAN_TO = CStr(PI_dr("HENK_YMD")).Trim
            PO_UriBd.TUKISU = CDec(PI_dr("TUKISU"))
            ' With NISSU now set, the amounts from SetUriBdStruct_Common are redone below. For the
            ' Rent_HigimeIkkatu class on 510/520, KIN becomes quantity × days × unit price: 2 × 10
            ' × 300 gives 6000. Other classes on 510/520 use quantity × unit price.
            PO_UriBd.NISSU = CDec(PI_dr("NISSU"))

            '2017/01/04 Start
            PO_UriBd.ZEIRIT = FK14_GetZeirit(g_Kazei, PO_UriBd.KAZEI_CD, PI_UriHd.DEN_YMD)
            '2017/01/04 End

            'Modify 20150901
            PO_UriBd.KIN = AutoCalc_Kin(PO_UriBd.DENKU_CD, PO_UriBd.HIN_SYU_BNR, _
                         PO_UriBd.SUR, PO_UriBd.TANKA, PO_UriBd.NISSU, PI_UriHd.M32_KNG_HSU_FL) 'Mod 20150901
            PO_UriBd.GENKA = AutoCalc_Genka(PO_UriBd.DENKU_CD, PO_UriBd.HIN_SYU_BNR, _
                         PO_UriBd.SUR, PO_UriBd.GENTANKA, PO_UriBd.NISSU)                       'Mod 20150901
            Call AutoCalc_LineZei(PO_UriBd.KIN, PI_UriHd.TAX_PROC_FL, PI_UriHd.M32_TAX_HSU_FL,
                         PO_UriBd.ZEIRIT, PO_UriBd.ZEIOFF, PO_UriBd.ZEI, PO_UriBd.IKKATUZEI)    'Mod 20150901
            Call AutoCalc_LineZei(PO_UriBd.GENKA, PI_UriHd.TAX_PROC_FL, PI_UriHd.M32_TAX_HSU_FL,
                         PO_UriBd.ZEIRIT, PO_UriBd.GEN_ZEIOFF, PO_UriBd.GEN_ZEI, Nothing)       'Mod 20150901
            'Modify	---	End

            '----------------------------------------------------------
            '一括の基本料データの取得
            '----------------------------------------------------------
            PO_UriBd.KihonLine.Initialize()
            ' A missing base-fee row returns 15 with a message, and any non-zero result abandons
            ' the line. This lookup reads m_ds, so it works only while ReadJyuZanData still holds
            ' the query result.
            If Select_D07_JYU_BD_SubLine(PO_UriBd.JDATA_NO, PO_UriBd.JMEI_SEQ, FKDef.genmGyoSyuFl.KihonLine,
                                         PO_UriBd.KihonLine, PO_ErrMsg) <> 0 Then
                Exit Function
            End If

            With PO_UriBd.KihonLine
                .KousinSiji = CLS_D11_Uri.enmKouSiji.Add
                ' The base fee is quantity × the sub-line's own unit price, but only for 510/520
                ' with a class at or above HanbaiMin; otherwise it is 0. For example, 3 × 500
                ' gives 1500. The cost uses the same formula with GENTANKA, and both are rounded
                ' with the customer's amount rounding flag.
                .ZEIRIT = FK14_GetZeirit(g_Kazei, .KAZEI_CD, PI_UriHd.DEN_YMD)
                'Modify 20150901	---	Start
                .KIN = AutoCalc_KihonKin(PO_UriBd.DENKU_CD, PO_UriBd.HIN_SYU_BNR,
                                         PO_UriBd.SUR, .TANKA, PI_UriHd.M32_KNG_HSU_FL)
                .GENKA = AutoCalc_KihonKin(PO_UriBd.DENKU_CD, PO_UriBd.HIN_SYU_BNR,
                                           PO_UriBd.SUR, .GENTANKA, PI_UriHd.M32_KNG_HSU_FL)
                Call AutoCalc_LineZei(.KIN, PI_UriHd.TAX_PROC_FL, PI_UriHd.M32_TAX_HSU_FL,
                                      .ZEIRIT, .ZEIOFF, .ZEI, .IKKATUZEI)
                Call AutoCalc_LineZei(.GENKA, PI_UriHd.TAX_PROC_FL, PI_UriHd.M32_TAX_HSU_FL,
                                      .ZEIRIT, .GEN_ZEIOFF, .GEN_ZEI, Nothing)
                'Modify	---	End
            End With


            '----------------------------------------------------------
            '一括の補償データの取得
            '----------------------------------------------------------
            PO_UriBd.HosyoLine.Initialize()
            ' The warranty row is required in the same way as the base-fee row. A missing row ends
            ' the line with 15 from the lookup and -255 from this method.
            If Select_D07_JYU_BD_SubLine(PO_UriBd.JDATA_NO, PO_UriBd.JMEI_SEQ, FKDef.genmGyoSyuFl.HosyoLine,
                                         PO_UriBd.HosyoLine, PO_ErrMsg) <> 0 Then
                Exit Function
            End If

            With PO_UriBd.HosyoLine
                .KousinSiji = CLS_D11_Uri.enmKouSiji.Add

                ' A fixed-rate warranty copies the main line's period and days and clears both
                ' unit prices. It then charges a percentage of the main line's amount and cost
                ' through the five-argument overload: KIN 12000 at rate 5 gives 12000 × 5 / 100 =
                ' 600.
                If CInt(PI_dr("M52_HOSYO_TYPE_FL")) = FKDef.genmHosyoTypeFl.TeiRitu Then
                    .KIKAN_FROM = PO_UriBd.KIKAN_FROM
                    .KIKAN_TO = PO_UriBd.KIKAN_TO
                    .NISSU = PO_UriBd.NISSU
                    .TANKA = 0
                    .GENTANKA = 0

                    '金額を計算
                    .KIN = AutoCalc_HosyoKin(PO_UriBd.DENKU_CD, PO_UriBd.HIN_SYU_BNR,
                                               PO_UriBd.KIN, CInt(PI_dr("M52_HOSYO_RITU")), PI_UriHd.M32_KNG_HSU_FL)
                    '原価を計算
                    .GENKA = AutoCalc_HosyoKin(PO_UriBd.DENKU_CD, PO_UriBd.HIN_SYU_BNR,
                                               PO_UriBd.GENKA, CInt(PI_dr("M52_HOSYO_RITU")), PI_UriHd.M32_KNG_HSU_FL)
                Else
                    ' Otherwise the warranty is charged by the day. The period starts at the
                    ' delivery date or the start date, depending on HOSYO_FROM_FL, and ends at the
                    ' return date. CalcNobeNissu counts the days, and the six-argument overload
                    ' charges quantity × days × the sub-line's unit price: 2 × 15 × 40 gives 1200.
                    If CInt(PI_dr("HOSYO_FROM_FL")) = FKDef.genmHosyoFromFl.Haitatu_Bi Then
                        .KIKAN_FROM = PI_dr("HAIT_YMD")
                    Else
                        .KIKAN_FROM = PI_dr("START_YMD")
                    End If
                    .KIKAN_TO = PI_dr("HENK_YMD")

                    Dim decNobeNissu As Decimal = 0
                    Call CalcNobeNissu(.KIKAN_FROM, .KIKAN_TO, decNobeNissu, 0, 0)
                    .NISSU = decNobeNissu

                    '金額を計算
                    .KIN = AutoCalc_HosyoKin(PO_UriBd.DENKU_CD, PO_UriBd.HIN_SYU_BNR,
                                               PO_UriBd.SUR, .TANKA, decNobeNissu, PI_UriHd.M32_KNG_HSU_FL)
                    .GENKA = AutoCalc_HosyoKin(PO_UriBd.DENKU_CD, PO_UriBd.HIN_SYU_BNR,
                                               PO_UriBd.SUR, .GENTANKA, decNobeNissu, PI_UriHd.M32_KNG_HSU_FL)
                End If
                ' Tax is worked out after either branch, so the warranty line's tax follows
                ' whichever amount that branch produced.
                Call AutoCalc_LineZei(.KIN, PI_UriHd.TAX_PROC_FL, PI_UriHd.M32_TAX_HSU_FL,
                                      .ZEIRIT, .ZEIOFF, .ZEI, .IKKATUZEI)
                Call AutoCalc_LineZei(.GENKA, PI_UriHd.TAX_PROC_FL, PI_UriHd.M32_TAX_HSU_FL,
                                      .ZEIRIT, .GEN_ZEIOFF, .GEN_ZEI, Nothing)
            End With

            SetUriBdStruct_Ikkatu = 0

        Catch ex As Exception
            'エラーメッセージ設定
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' Builds a slip line for everything except the two bulk rental classes. It sets the common
    ''' fields and no rental flag. For 512/522 it also copies the day count entered on the order,
    ''' which AutoCalc_Kin multiplies in when it is not zero.
    ''' </summary>
    Private Function SetUriBdStruct_Hanbai(ByRef PI_dr As DataRow, ByRef PI_UriHd As CLS_D11_Uri.gtypUriHd,
                                           ByRef PO_UriBd As CLS_D11_Uri.gtypUriBd, ByRef PO_ErrMsg As String) As Integer
        Const THIS_METHOD_NAME As String = "SetUriBdStruct_Hanbai"

        Try
            '戻り値初期化
            SetUriBdStruct_Hanbai = -255
            PO_ErrMsg = ""

            '戻り型の変数定義･初期化
            PO_UriBd.Initialize()

            '売上データボディに共通項目をセットする
            If SetUriBdStruct_Common(PI_dr, PI_UriHd, PO_UriBd, PO_ErrMsg) < 0 Then
                Exit Function
            End If

            PO_UriBd.RENTAL_FL = 0

            ' Only 512 and 522 take NISSU from the row. Every other sales denku keeps the 0 set in
            ' SetUriBdStruct_Common.
            Select Case PO_UriBd.DENKU_CD
                Case "512", "522"
                    'レンタルの日割データでは、[出荷]時の日数は入力されているので
                    '受注データから当該項目はセットしておく
                    PO_UriBd.NISSU = CDec(PI_dr("NISSU"))
            End Select

            '2017/01/04 Start
            PO_UriBd.ZEIRIT = FK14_GetZeirit(g_Kazei, PO_UriBd.KAZEI_CD, PI_UriHd.DEN_YMD)
            '2017/01/04 End

            'Modify 20150901	---	Start
            PO_UriBd.KIN = AutoCalc_Kin(PO_UriBd.DENKU_CD, PO_UriBd.HIN_SYU_BNR,
                                        PO_UriBd.SUR, PO_UriBd.TANKA,
                                        PO_UriBd.NISSU, PI_UriHd.M32_KNG_HSU_FL)

            ' Cost here goes through AutoCalc_Kin with GENTANKA, so it follows that method's denku
            ' cases and the customer's amount rounding. AutoCalc_Genka instead rounds with UpDown
            ' and covers only 510 and 520.
            PO_UriBd.GENKA = AutoCalc_Kin(PO_UriBd.DENKU_CD, PO_UriBd.HIN_SYU_BNR,
                                        PO_UriBd.SUR, PO_UriBd.GENTANKA,
                                        PO_UriBd.NISSU, PI_UriHd.M32_KNG_HSU_FL)
            Call AutoCalc_LineZei(PO_UriBd.KIN, PI_UriHd.TAX_PROC_FL, PI_UriHd.M32_TAX_HSU_FL,
                                  PO_UriBd.ZEIRIT, PO_UriBd.ZEIOFF, PO_UriBd.ZEI, PO_UriBd.IKKATUZEI)
            Call AutoCalc_LineZei(PO_UriBd.GENKA, PI_UriHd.TAX_PROC_FL, PI_UriHd.M32_TAX_HSU_FL,
                                  PO_UriBd.ZEIRIT, PO_UriBd.GEN_ZEIOFF, PO_UriBd.GEN_ZEI, Nothing)
            'Modify	---	End
            SetUriBdStruct_Hanbai = 0

        Catch ex As Exception
            'エラーメッセージ設定
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' Collects every qualifying main line of the order into one sales slip. Each row adds one body
    ''' line, built by the bulk builder or the sale builder according to its class. If at least one
    ''' line was added, the slip is renumbered, given slip tax and queued for insertion. A failing
    ''' row abandons the whole slip and returns -255.
    ''' </summary>
    Private Function MakeList_UriHd_Hanbai_Ikkkatu(ByRef PI_dtJyuZan As DataTable, ByRef PO_ErrMsg As String) As Integer
        Const THIS_METHOD_NAME As String = "MakeList_UriHd_Hanbai_Ikkkatu"

        Dim typUriHd As New CLS_D11_Uri.gtypUriHd
        Try
            '戻り値初期化
            MakeList_UriHd_Hanbai_Ikkkatu = -255
            PO_ErrMsg = ""

            m_UriData_AddLst_Hanbai.Clear()

            typUriHd.Initialize()

            For i As Integer = 0 To PI_dtJyuZan.Rows.Count - 1
                Dim dr As DataRow = PI_dtJyuZan.Rows(i)
                Dim strDenkuCd As String = CStr(dr("DENKU_CD")).Trim
                Dim enmHinSyuBnr As FKDef.genmHinSyuBnr = CInt(dr("M62_HIN_SYU_BNR"))
                ' System-use classes and every class from Rent_Higime upward are skipped,
                ' as are sub-lines (their base and warranty rows come with the main line).
                If CInt(dr("GYO_SYU_FL")) = 0 AndAlso enmHinSyuBnr < FKDef.genmHinSyuBnr.Rent_Higime AndAlso _
                        enmHinSyuBnr <> FKDef.genmHinSyuBnr.SystemUse AndAlso _
                        enmHinSyuBnr <> FKDef.genmHinSyuBnr.SystemUse_KaisiZai AndAlso _
                        enmHinSyuBnr <> FKDef.genmHinSyuBnr.SystemUse_Jokyaku Then
                    '1.売上データのヘッダ情報を作成する
                    If typUriHd.TOKSK_CD = "" Then
                        ' The header is filled from the first qualifying row only. Initialize runs
                        ' once before the loop, and the TOKSK_CD test acts as the already-filled
                        ' marker for all later rows.
                        If SetUriHdStruct_Common(dr, typUriHd, PO_ErrMsg) < 0 Then
                            Exit Function
                        End If

                        typUriHd.RENTAL_FL = 0
                        ' START_YMD is set here because SetUriHdStruct_Common does not set it, and
                        ' SetUriBdStruct_Ikkatu reads it as the start of the rental period.
                        typUriHd.START_YMD = dr("START_YMD")        'Add 20150904
                    End If
                    '2.売上データのボディ情報を作成する
                    Dim typUriBd As New CLS_D11_Uri.gtypUriBd
                    ' The two bulk rental classes get the bulk builder, with its base-fee and
                    ' warranty sub-lines. All other admitted classes get the sale builder.
                    If enmHinSyuBnr = FKDef.genmHinSyuBnr.Rent_Ikkatu Or _
                            enmHinSyuBnr = FKDef.genmHinSyuBnr.Rent_HigimeIkkatu Then
                        If SetUriBdStruct_Ikkatu(dr, typUriHd, typUriBd, PO_ErrMsg) < 0 Then
                            Exit Function
                        End If
                    Else
                        If SetUriBdStruct_Hanbai(dr, typUriHd, typUriBd, PO_ErrMsg) < 0 Then
                            Exit Function
                        End If
                    End If
                    typUriHd.Bd.Add(typUriBd)
                End If
            Next

            ' An order with no qualifying line produces no slip. The sales insert then has nothing
            ' to do, and the closing update falls back to its defaults.
            If typUriHd.Bd.Count > 0 Then
                If UpdateUriStruct(typUriHd, PO_ErrMsg) <> 0 Then
                    Exit Function
                End If

                m_UriData_AddLst_Hanbai.Add(typUriHd)
            End If

            MakeList_UriHd_Hanbai_Ikkkatu = 0

        Catch ex As Exception
            'エラーメッセージ設定
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try
    End Function

    '===============================================================================
    '   機　能：更新・追加すべきデータをDBに反映する
    '   引　数：０
    '   戻り値：
    '   備  考：
    '===============================================================================
    Private Function WriteDataToDb(ByRef PO_ErrMsg As String, ByRef PO_SaiWrnMsg As String) As Integer
        Const THIS_METHOD_NAME As String = "WriteDataToDb"
        ' Tracks whether a transaction is open. The Finally block rolls back whenever this is
        ' still True, so any early exit before the commit, including a failed lock or a caught
        ' exception, undoes every write made so far.
        Dim bolTrans As Boolean = False

        Try
            '戻り値初期化
            WriteDataToDb = -255
            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""

            'トランザクション開始
            If gcnnMain.BeginTrans <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Function
            End If
            bolTrans = True

            '入力エラーでない場合に以下の動作を行う
            Dim decSokudenMark As Decimal = Now.ToString("yyyyMMddHHmmssfff", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            ' Server time is fetched once and used as the maintenance timestamp for every insert
            ' and update in this transaction.
            Dim strMntYmd As String = gcnnMain.GetSvrTime(False)
            Dim intRtn As Integer

            '1.受注データヘッダのカウンタを更新
            intRtn = UpdateJyuHdCnterFromList(PO_ErrMsg)
            If intRtn = 0 Then
            ElseIf intRtn = -150 Or intRtn = -100 Then
                WriteDataToDb = intRtn
                Exit Function
            Else
                'セットされたエラーメッセージを返す
                WriteDataToDb = -255
                Exit Function
            End If

            '2.受注出荷データの追加
            intRtn = InsertSyukkaDataFromList(strMntYmd, decSokudenMark, PO_ErrMsg)
            ' A failed shipment insert returns -255, the initial value, rather than passing its
            ' own code through.
            If intRtn <> 0 Then
                Exit Function
            End If

            '3.売上データの追加
            intRtn = InsertUriDataFromList(strMntYmd, PO_ErrMsg, PO_SaiWrnMsg)
            If intRtn = 0 Then
            ElseIf intRtn = -150 Or intRtn = -100 Then
                WriteDataToDb = intRtn
                Exit Function
            Else
                'セットされたエラーメッセージを返す
                WriteDataToDb = -255
                Exit Function
            End If

            ' The customer closing update runs only when shipment records were created. The
            ' closing date and closing type come from the queued slip; with no slip, the date
            ' stays empty before conversion and the type stays Tuki.
            If m_SyukkaData_AddLst.Count > 0 Then
                '4.締日時更新 請求データを作成していれば当処理にて締日時更新を行う
                Dim strSimeYmd As String = ""
                Dim enmSimeType As FKDef.genmSimeType = FKDef.genmSimeType.Tuki
                If m_UriData_AddLst_Hanbai.Count > 0 Then
                    strSimeYmd = m_UriData_AddLst_Hanbai(0).SIME_YMD
                    enmSimeType = m_UriData_AddLst_Hanbai(0).SIME_TYPE
                End If
                strSimeYmd = Com06_DDto99(strSimeYmd)
                With g_Toksk
                    ' The customer row is locked with the counter held in g_Toksk. Only then is
                    ' the closing field updated, keyed by the billing customer SEQSK_CD.
                    intRtn = g_clsUri.Lock_M32_TOKSK(gstrKaiCd, .CD, True, enmSimeType, PO_ErrMsg, .CNTER, "")
                End With
                If intRtn = 0 Then
                ElseIf intRtn = -150 Or intRtn = -100 Then
                    WriteDataToDb = intRtn
                    Exit Function
                Else
                    'セットされたエラーメッセージを返す
                    WriteDataToDb = -255
                    Exit Function
                End If
                With g_Toksk
                    intRtn = g_clsUri.Update_M32_TOKSK_SimegoOnly(gstrKaiCd, .SEQSK_CD, strSimeYmd, strMntYmd, PO_ErrMsg)
                End With
                If intRtn <> 0 Then
                    Exit Function
                End If
            End If

            ' Line flags and the all-shipped header flag are written after every insert has
            ' succeeded. A failure anywhere earlier therefore leaves the order lines as they were
            ' once the rollback runs.
            intRtn = UpdateJyuBdSyukkaFlFromList(strMntYmd, PO_ErrMsg)
            '5.受注データボディの出荷フラグを更新（と受注ヘッダの全明細出荷済みフラグを更新）
            If intRtn <> 0 Then
                Exit Function
            End If

            ' bolTrans is cleared only after a successful commit. A failed commit leaves it True,
            ' so the Finally block still rolls back.
            If gcnnMain.Commit() <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "コミットに失敗しました。"
                Exit Function
            End If
            bolTrans = False

            WriteDataToDb = 0

        Catch ex As Exception
            'エラーメッセージ設定
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If bolTrans = True Then
                gcnnMain.RollBack()
                bolTrans = False
            End If
        End Try

    End Function

    ''' <summary>
    ''' Computes the cost of a slip line. For 510/520 it is quantity × cost unit price, also
    ''' multiplied by days for the Rent_HigimeIkkatu class, and rounded to whole units with the
    ''' fixed UpDown mode. For example, 4 × 250 gives 1000. Every other denku gives 0.
    ''' </summary>
    Private Function AutoCalc_Genka(ByVal PI_DenkuCd As String, ByVal PI_HinSyuBnr As FKDef.genmHinSyuBnr, _
                                    ByVal PI_Sur As Decimal, ByVal PI_Gentanka As Decimal, ByVal PI_Nissu As Decimal) As Decimal

        Dim strMsg As String = ""
        Dim bolOver As Boolean = False
        Dim decResult As Decimal = 0

        Try

            ' Any class at or above Rent_Higime returns 0 and shows a warning instead of failing.
            If PI_HinSyuBnr >= FKDef.genmHinSyuBnr.Rent_Higime Then
                decResult = 0
                strMsg = "一括ではないレンタルの商品種別分類が指定されています"
                Exit Try
            End If

            Select Case PI_DenkuCd
                Case "510", "520" '新規、新規代替の場合
                    Select Case PI_HinSyuBnr
                        Case FKDef.genmHinSyuBnr.Rent_HigimeIkkatu
                            decResult = CDec(COM07_RoundDecimal(PI_Sur * PI_Nissu * PI_Gentanka, 0, Com07.Com07_RoundKbn.UpDown, True))
                        Case Else
                            decResult = CDec(COM07_RoundDecimal(PI_Sur * PI_Gentanka, 0, Com07.Com07_RoundKbn.UpDown, True))
                    End Select
                Case Else
            End Select

            ' Results beyond eleven digits in either direction count as overflow, as does an
            ' OverflowException. The Finally block then zeroes the result and shows a warning, so
            ' callers receive a value instead of an exception.
            If decResult < -99999999999D OrElse decResult > 99999999999D Then
                bolOver = True
            End If

        Catch ex As OverflowException
            bolOver = True
        Catch ex As Exception
            'エラーメッセージ設定
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            If bolOver = True Then
                decResult = 0
                strMsg = "原価の自動計算でオーバーフローしました。"
            End If

            ' Any warning, whether an overflow, a rental class or a caught exception, is shown as
            ' a message box. The method still returns decResult, so the slip is built with that
            ' value.
            If strMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(strMsg, "受注入力", _
                            System.Windows.Forms.MessageBoxButtons.OK, _
                            System.Windows.Forms.MessageBoxIcon.Warning)
            End If
        End Try

        Return decResult

    End Function

    '-------------------------------------------------------------------------------
    '   機　能：金額を計算する
    '   引　数：
    '   戻り値：
    '   備　考：
    '-------------------------------------------------------------------------------
    Private Function AutoCalc_Kin(ByVal PI_DenkuCd As String, ByVal PI_HinSyuBnr As FKDef.genmHinSyuBnr, _
                                  ByVal PI_Sur As Decimal, ByVal PI_Tanka As Decimal, ByVal PI_Nissu As Decimal, _
                                  ByVal PI_KngHsuFl As FKDef.genmKngHsuFl) As Decimal
        'Mod 20150901
        Dim strMsg As String = ""
        Dim bolOver As Boolean = False
        Dim decResult As Decimal = 0

        Try
            'Modify 20150901
            If PI_HinSyuBnr >= FKDef.genmHinSyuBnr.Rent_Higime Then
                decResult = 0
                strMsg = "一括ではないレンタルの商品種別分類が指定されています"
                Exit Try
            End If

            ' Computes the sales amount by sales denku, rounded to whole units with the customer's
            ' amount rounding flag. 510/520 use quantity × price, times days for
            ' Rent_HigimeIkkatu. 513/523 use quantity × price. Any other code, such as 590, gives
            ' 0. Classes at or above Rent_Higime were already turned into 0 with a warning.
            Select Case PI_DenkuCd
                Case "510", "520"   '新規、新規代替の場合
                    Select Case PI_HinSyuBnr
                        Case FKDef.genmHinSyuBnr.Rent_HigimeIkkatu
                            decResult = COM07_RoundDecimal(PI_Sur * PI_Nissu * PI_Tanka, 0, PI_KngHsuFl, True)
                        Case Else
                            decResult = COM07_RoundDecimal(PI_Sur * PI_Tanka, 0, PI_KngHsuFl, True)
                    End Select

                ' 512/522 use quantity × days × price unless the days are 0. With quantity 2, days
                ' 5 and price 300 the result is 3000; with days 0 the same line gives 600.
                Case "512", "522"   '返却代替の場合
                    If PI_Nissu = 0 Then
                        decResult = COM07_RoundDecimal(PI_Sur * PI_Tanka, 0, PI_KngHsuFl, True)
                    Else
                        decResult = COM07_RoundDecimal(PI_Sur * PI_Nissu * PI_Tanka, 0, PI_KngHsuFl, True)
                    End If
                Case "513", "523"
                    decResult = COM07_RoundDecimal(PI_Sur * PI_Tanka, 0, PI_KngHsuFl, True)
                Case Else

            End Select

            If decResult < -99999999999D OrElse decResult > 99999999999D Then
                bolOver = True
            End If

        Catch ex As OverflowException
            bolOver = True
        Catch ex As Exception
            'Modify 20150901
            'エラーメッセージ設定
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            If bolOver = True Then
                decResult = 0
                strMsg = "金額の自動計算でオーバーフローしました。"
            End If

            If strMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(strMsg, "受注入力", _
                            System.Windows.Forms.MessageBoxButtons.OK, _
                            System.Windows.Forms.MessageBoxIcon.Warning)
            End If
        End Try

        Return decResult
    End Function

    ''' <summary>
    ''' Computes a base-fee amount. Only 510/520 with a class at or above HanbaiMin produce quantity
    ''' × base unit price, rounded with the given flag; everything else is 0. The same eleven-digit
    ''' overflow rule zeroes the result and shows a warning.
    ''' </summary>
    Private Function AutoCalc_KihonKin(ByVal PI_DenkuCd As String, ByVal PI_HinSyuBnr As FKDef.genmHinSyuBnr, _
                                       ByVal PI_Sur As Decimal, ByVal PI_KihonTanka As Decimal, ByVal PI_KngHsuFl As FKDef.genmKngHsuFl) As Decimal

        Dim strMsg As String = ""
        Dim bolOver As Boolean = False
        Dim decResult As Decimal = 0

        Try

            Select Case PI_DenkuCd
                Case "510", "520"   '新規、新規代替の場合
                    If PI_HinSyuBnr >= FKDef.genmHinSyuBnr.HanbaiMin Then
                        decResult = COM07_RoundDecimal(PI_Sur * PI_KihonTanka, 0, PI_KngHsuFl, True)
                    End If
                Case Else
            End Select

            If decResult < -99999999999D OrElse decResult > 99999999999D Then
                bolOver = True
            End If

        Catch ex As OverflowException
            bolOver = True
        Catch ex As Exception
            'エラーメッセージ設定
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            If bolOver = True Then
                decResult = 0
                strMsg = "基本料の自動計算でオーバーフローしました。"
            End If

            If strMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(strMsg, "受注入力", _
                            System.Windows.Forms.MessageBoxButtons.OK, _
                            System.Windows.Forms.MessageBoxIcon.Warning)
            End If
        End Try

        Return decResult

    End Function

    ''' <summary>
    ''' Day-based warranty overload, chosen by its six arguments. For 510/520 with a class at or
    ''' above HanbaiMin it returns quantity × total days × warranty unit price, rounded with the
    ''' given flag; otherwise it returns 0.
    ''' </summary>
    Private Function AutoCalc_HosyoKin(ByVal PI_DenkuCd As String, ByVal PI_HinSyuBnr As FKDef.genmHinSyuBnr, _
                                       ByVal PI_Sur As Decimal, ByVal PI_HosyoTanka As Decimal, _
                                       ByVal PI_NobeNissu As Decimal, ByVal PI_KngHsuFl As FKDef.genmKngHsuFl) As Decimal

        Dim strMsg As String = ""
        Dim bolOver As Boolean = False
        Dim decResult As Decimal = 0

        Try

            Select Case PI_DenkuCd
                Case "510", "520"  '新規、新規代替	送信時にはセットされない
                    If PI_HinSyuBnr >= FKDef.genmHinSyuBnr.HanbaiMin Then
                        decResult = COM07_RoundDecimal(PI_Sur * PI_NobeNissu * PI_HosyoTanka, 0, PI_KngHsuFl, True)
                    End If
                Case Else     	'上記以外(512,513,514,515,516)
            End Select

            If decResult < -99999999999D OrElse decResult > 99999999999D Then
                bolOver = True
            End If

        Catch ex As OverflowException
            bolOver = True
        Catch ex As Exception
            'エラーメッセージ設定
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            If bolOver = True Then
                decResult = 0
                strMsg = "補償料の自動計算でオーバーフローしました。"
            End If

            If strMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(strMsg, "受注入力", _
                            System.Windows.Forms.MessageBoxButtons.OK, _
                            System.Windows.Forms.MessageBoxIcon.Warning)
            End If
        End Try

        Return decResult

    End Function

    ''' <summary>
    ''' Fixed-rate overload, chosen by its five arguments. It returns a percentage of a base amount:
    ''' KIN 8000 at rate 3 gives 240. The division by 100 happens before rounding, so 8010 at 3
    ''' gives 240.3, which is then rounded with the customer flag. Only 510/520 with a class at or
    ''' above HanbaiMin get a value.
    ''' </summary>
    Private Function AutoCalc_HosyoKin(ByVal PI_DenkuCd As String, ByVal PI_HinSyuBnr As FKDef.genmHinSyuBnr, _
                                       ByVal PI_Kin As Decimal, ByVal PI_HosyoRitu As Integer, ByVal PI_KngHsuFl As FKDef.genmKngHsuFl) As Decimal

        Dim strMsg As String = ""
        Dim bolOver As Boolean = False
        Dim decResult As Decimal = 0

        Try

            Select Case PI_DenkuCd
                Case "510", "520"   '新規、新規代替
                    If PI_HinSyuBnr >= FKDef.genmHinSyuBnr.HanbaiMin Then
                        decResult = COM07_RoundDecimal(PI_Kin * PI_HosyoRitu / 100, 0, PI_KngHsuFl, True)
                    End If
                Case Else       '上記以外(512,513,514,515,516)なにもしない
            End Select

            If decResult < -99999999999D OrElse decResult > 99999999999D Then
                bolOver = True
            End If

        Catch ex As OverflowException
            bolOver = True
        Catch ex As Exception
            'エラーメッセージ設定
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            If bolOver = True Then
                decResult = 0
                strMsg = "補償料の自動計算でオーバーフローしました。"
            End If

            If strMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(strMsg, "受注入力",
                            System.Windows.Forms.MessageBoxButtons.OK,
                            System.Windows.Forms.MessageBoxIcon.Warning)
            End If
        End Try

        Return decResult

    End Function

    '-------------------------------------------------------------------------------
    '   機　能：行別の消費税を計算する
    '   引　数：In
    '           PI_Kin　　　　　　：金額
    '           PI_TaxProcFl　　　：消費税処理区分
    '           PI_TaxHsuFl　　　 ：消費税端数区分
    '           PI_Zeirit　　　　 ：税率
    '           Out
    '           PO_Zeioff　　　　 ：税抜額
    '           PO_Zei　　　　　　：消費税
    '           PO_LineIkkatuZei　：一括消費税額
    '   戻り値：なし
    '   備　考：
    '-------------------------------------------------------------------------------
    Private Sub AutoCalc_LineZei(ByVal PI_Kin As Decimal, ByVal PI_TaxProcFl As FKDef.genmTaxProcFl, _
                                 ByVal PI_TaxHsuFl As FKDef.genmTaxHsuFl, ByVal PI_Zeirit As Integer, _
                                 ByRef PO_Zeioff As Decimal, ByRef PO_Zei As Decimal, ByRef PO_LineIkkatuZei As Decimal)

        Dim strMsg As String = ""
        Dim bolOver As Boolean = False
        Dim decZei As Decimal = 0
        Dim decZeioff As Decimal = 0

        Try

            ' Tax processing flags 0, 1, 3 and 4 split the amount as tax-exclusive through
            ' COM07_CalcZeiOff, using the given rate and tax rounding. Any other flag treats the
            ' whole amount as net with zero tax.
            Select Case PI_TaxProcFl
                Case 0, 1, 3, 4
                    Call COM07_CalcZeiOff(PI_Kin, PI_Zeirit, Com07.Com07_Zeikbn.Soto, PI_TaxHsuFl, decZeioff, decZei)
                Case Else
                    decZeioff = PI_Kin
                    decZei = 0
            End Select

            ' Only GyoSoto copies the line tax into the bulk-tax output; every other flag sets
            ' that output to 0.
            If PI_TaxProcFl = FKDef.genmTaxProcFl.GyoSoto Then
                PO_LineIkkatuZei = decZei
            Else
                PO_LineIkkatuZei = 0
            End If

            If decZei < -99999999999D OrElse decZei > 99999999999D OrElse _
                    decZeioff < -99999999999D OrElse decZeioff > 99999999999D Then
                bolOver = True
            End If

        Catch ex As OverflowException
            bolOver = True
        Catch ex As Exception
            'エラーメッセージ設定
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            ' On overflow both the tax and the net amount are reset to 0 before being copied to
            ' the outputs below.
            If bolOver = True Then
                decZei = 0
                decZeioff = 0
                strMsg = "行別消費税の自動計算でオーバーフローしました。"
            End If

            If strMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(strMsg, "受注入力", _
                            System.Windows.Forms.MessageBoxButtons.OK, _
                            System.Windows.Forms.MessageBoxIcon.Warning)
            End If
        End Try

        PO_Zei = decZei
        PO_Zeioff = decZeioff

    End Sub

    '-------------------------------------------------------------------------------
    '   機　能：読込済みの受注データから基本料・補償料の行を取得する
    '   引　数：In
    '           PI_JDataNo　　：受注データNo
    '           PI_JMeiSeq　　：受注明細SEQ
    '           PI_GyoSyuFl　 ：行種別
    '           Out
    '           PO_SubLine　　：基本料・補償料の行
    '           PO_ErrMsg　　 ：エラーメッセージ
    '   戻り値：　=0：正常　15：該当なし　<0：エラー
    '   備　考：
    '-------------------------------------------------------------------------------
    Private Function Select_D07_JYU_BD_SubLine(ByVal PI_JDataNo As Integer, ByVal PI_JMeiSeq As Integer, _
                                               ByVal PI_GyoSyuFl As FKDef.genmGyoSyuFl, _
                                               ByRef PO_SubLine As CLS_D11_Uri.gtypUriBd2, ByRef PO_ErrMsg As String) As Integer
        Const THIS_METHOD_NAME As String = "Select_D07_JYU_BD_SubLine"

        Try
            '戻り値初期化
            Select_D07_JYU_BD_SubLine = -255
            PO_SubLine.Initialize()
            PO_ErrMsg = ""

            ' Searches the in-memory order result rather than the database, so it must run while
            ' m_ds is still alive. When several rows match, only the first is used.
            Dim drs() As DataRow = m_ds.Tables(0).Select("JDATA_NO = " & PI_JDataNo & _
                                                         " AND JMEI_SEQ = " & PI_JMeiSeq & _
                                                         " AND GYO_SYU_FL = " & CInt(PI_GyoSyuFl))
            ' A missing sub-line returns 15 with a message naming the kind. Both callers treat any
            ' non-zero result as a failure.
            If drs.Length = 0 Then
                If PI_GyoSyuFl = FKDef.genmGyoSyuFl.KihonLine Then
                    PO_ErrMsg = "受注データボディ（基本料）が存在しません。（受注データNo＝" & PI_JDataNo & _
                                "、受注明細SEQ＝" & PI_JMeiSeq & "）"
                Else
                    PO_ErrMsg = "受注データボディ（補償料）が存在しません。（受注データNo＝" & PI_JDataNo & _
                                "、受注明細SEQ＝" & PI_JMeiSeq & "）"
                End If
                Select_D07_JYU_BD_SubLine = 15
                Exit Function
            End If

            Dim dr As DataRow = drs(0)
            ' ExistLine marks the sub-line as found. The stored amounts copied here are later
            ' overwritten, because the bulk builder recomputes KIN, GENKA and their taxes.
            PO_SubLine.ExistLine = True
            PO_SubLine.KAZEI_CD = CStr(dr("KAZEI_CD")).Trim
            PO_SubLine.ZEIRIT = CInt(dr("ZEIRIT"))
            PO_SubLine.TANKA = CDec(dr("TANKA"))
            PO_SubLine.KIN = CDec(dr("KIN"))
            PO_SubLine.ZEIOFF = CDec(dr("ZEIOFF"))
            PO_SubLine.ZEI = CDec(dr("ZEI"))
            PO_SubLine.IKKATUZEI = CDec(dr("IKKATUZEI"))
            PO_SubLine.GENTANKA = CDec(dr("GENTANKA"))
            PO_SubLine.GENKA = CDec(dr("GENKA"))
            PO_SubLine.GEN_ZEIOFF = CDec(dr("GEN_ZEIOFF"))
            PO_SubLine.GEN_ZEI = CDec(dr("GEN_ZEI"))
            PO_SubLine.CNTER = CInt(dr("CNTER"))

            Select_D07_JYU_BD_SubLine = 0

        Catch ex As Exception
            'エラーメッセージ設定
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function

    '-------------------------------------------------------------------------------
    '   機　能：売上データの明細SEQ・行Noと伝票消費税をセットする
    '   引　数：In/Out
    '           P_UriData　　：売上データ
    '           Out
    '           PO_ErrMsg　　：エラーメッセージ
    '   戻り値：　=0：正常　<0：エラー
    '   備　考：
    '-------------------------------------------------------------------------------
    Private Function UpdateUriStruct(ByRef P_UriData As CLS_D11_Uri.gtypUriHd, ByRef PO_ErrMsg As String) As Integer
        ' Prepares a built slip for insertion in three steps. It renumbers the lines, sets
        ' slip-level tax through g_clsUri.SetBdList_DenpyoZei using g_Toksk.TAX_HSU_FL rather than
        ' the header's row-derived flag, and, for closing type Tudo only, sets the collection
        ' amount with the first KAISYU_CD of g_SimeYmdChkArgs.
        Const THIS_METHOD_NAME As String = "UpdateUriStruct"
        ' MEI_SEQ and LINE_NO are both renumbered from 1 in list order, so a three-line slip gets
        ' 1, 2 and 3 in each field whatever the order line numbers were.
        Dim intSeq As Integer = 0

        Try
            '戻り値初期化
            UpdateUriStruct = -255
            PO_ErrMsg = ""

            '明細SEQ・行Noを振り直す
            For i As Integer = 0 To P_UriData.Bd.Count - 1
                Dim typBd As CLS_D11_Uri.gtypUriBd = P_UriData.Bd(i)
                intSeq += 1
                typBd.MEI_SEQ = intSeq
                typBd.LINE_NO = intSeq
                ' The changed copy is stored back into the list so the new numbers are kept.
                P_UriData.Bd(i) = typBd
            Next

            '伝票消費税をセットする
            If g_clsUri.SetBdList_DenpyoZei(P_UriData.TAX_PROC_FL, g_Toksk.TAX_HSU_FL, P_UriData.GENKAKE_FL, _
                                            False, Nothing, P_UriData, Nothing, PO_ErrMsg) <> 0 Then
                Exit Function
            End If

            '都度締めの場合は回収金をセットする
            If P_UriData.SIME_TYPE = FKDef.genmSimeType.Tudo AndAlso _
                    g_clsUri.SetHd_KaisyuKin(g_SimeYmdChkArgs.KAISYU_CD(0), P_UriData, PO_ErrMsg) < 0 Then
                Exit Function
            End If

            UpdateUriStruct = 0

        Catch ex As Exception
            'エラーメッセージ設定
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function

    '-------------------------------------------------------------------------------
    '   機　能：受注データヘッダをロックしカウンタを更新する
    '   引　数：Out
    '           PO_ErrMsg　　：エラーメッセージ
    '   戻り値：　=0：正常　<0：エラー
    '   備　考：
    '-------------------------------------------------------------------------------
    Private Function UpdateJyuHdCnterFromList(ByRef PO_ErrMsg As String) As Integer
        Const THIS_METHOD_NAME As String = "UpdateJyuHdCnterFromList"

        Try
            '戻り値初期化
            UpdateJyuHdCnterFromList = -255
            PO_ErrMsg = ""

            Dim intRtn As Integer
            For i As Integer = 0 To m_JyuHd_UpdLst.Count - 1
                Dim typHd As typJyuHdUpd = m_JyuHd_UpdLst(i)
                ' The counter captured when the order was read is handed to the lock call. -150
                ' and -100 pass through unchanged, any other failure returns -255, and the header
                ' is updated only after its lock succeeds.
                intRtn = g_clsUri.Lock_D06_JYU_HD(gstrKaiCd, typHd.JDATA_NO, PO_ErrMsg, typHd.CNTER)
                If intRtn = 0 Then
                ElseIf intRtn = -150 Or intRtn = -100 Then
                    UpdateJyuHdCnterFromList = intRtn
                    Exit Function
                Else
                    Exit Function
                End If

                intRtn = g_clsUri.Update_D06_JYU_HD(gstrKaiCd, m_JyuHd_UpdLst(i).JDATA_NO, PO_ErrMsg)
                If intRtn <> 0 Then
                    Exit Function
                End If
            Next

            UpdateJyuHdCnterFromList = 0

        Catch ex As Exception
            'エラーメッセージ設定
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function

    '-------------------------------------------------------------------------------
    '   機　能：売上データを追加する
    '   引　数：In
    '           PI_MntYmd　　 ：メンテ日時
    '           Out
    '           PO_ErrMsg　　 ：エラーメッセージ
    '           PO_SaiWrnMsg　：採番時発生警告メッセージ
    '   戻り値：　=0：正常　<0：エラー
    '   備　考：
    '-------------------------------------------------------------------------------
    Private Function InsertUriDataFromList(ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String, ByRef PO_SaiWrnMsg As String) As Integer
        Const THIS_METHOD_NAME As String = "InsertUriDataFromList"

        Try
            '戻り値初期化
            InsertUriDataFromList = -255
            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""

            Dim intRtn As Integer
            ' Each queued slip is inserted through InsertOneDenpyo. PO_SaiWrnMsg carries any
            ' numbering warning back up to SyukkaProc's caller.
            For i As Integer = 0 To m_UriData_AddLst_Hanbai.Count - 1
                intRtn = g_clsUri.InsertOneDenpyo(m_UriData_AddLst_Hanbai(i), PI_MntYmd, False, PO_ErrMsg, PO_SaiWrnMsg, _
                                                  True, False, 0, True)
                If intRtn = 0 Then
                ElseIf intRtn = -150 Or intRtn = -100 Then
                    InsertUriDataFromList = intRtn
                    Exit Function
                Else
                    Exit Function
                End If
            Next

            InsertUriDataFromList = 0

        Catch ex As Exception
            'エラーメッセージ設定
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function

    '-------------------------------------------------------------------------------
    '   機　能：受注明細に対応する出荷データNoを返す
    '   引　数：In
    '           PI_JdataNo　　：受注データNo
    '           PI_JMeiSeq　　：受注明細SEQ
    '   戻り値：出荷データNo（見つからない場合は-255）
    '   備　考：
    '-------------------------------------------------------------------------------
    Private Function ReturnSyukkaDataNo(ByVal PI_JdataNo As Integer, ByVal PI_JMeiSeq As Integer) As Integer
        ' Searches the list linearly by order number and line SEQ. It returns a real number only
        ' after InsertSyukkaDataFromList has written the assigned number back, and -255 when no
        ' record matches.
        ReturnSyukkaDataNo = -255

        For i As Integer = 0 To m_SyukkaData_AddLst.Count - 1
            If m_SyukkaData_AddLst(i).JDATA_NO = PI_JdataNo AndAlso m_SyukkaData_AddLst(i).JMEI_SEQ = PI_JMeiSeq Then
                ReturnSyukkaDataNo = m_SyukkaData_AddLst(i).SYUKKA_DATA_NO
                Exit For
            End If
        Next

    End Function

    '-------------------------------------------------------------------------------
    '   機　能：受注出荷データを追加する
    '   引　数：In
    '           PI_MntYmd　　　　 ：メンテ日時
    '           PI_SokudenMark　　：即伝マーク
    '           Out
    '           PO_ErrMsg　　　　 ：エラーメッセージ
    '   戻り値：　=0：正常　<0：エラー
    '   備　考：
    '-------------------------------------------------------------------------------
    Private Function InsertSyukkaDataFromList(ByVal PI_MntYmd As String, ByVal PI_SokudenMark As Decimal, ByRef PO_ErrMsg As String) As Integer
        Const THIS_METHOD_NAME As String = "InsertSyukkaDataFromList"

        Try
            '戻り値初期化
            InsertSyukkaDataFromList = -255
            PO_ErrMsg = ""

            Dim intRtn As Integer
            ' The site and customer usage checks look only at the first record. All records come
            ' from the same order header, so they share its customer and site. A blank site code
            ' skips the site check.
            If m_SyukkaData_AddLst.Count > 0 Then
                '現場の使用区分チェック
                If m_SyukkaData_AddLst(0).GENBA_CD.Trim <> "" Then
                    intRtn = FK02.FK02_Search_Genba(m_SyukkaData_AddLst(0).TOKSK_CD, m_SyukkaData_AddLst(0).GENBA_CD, False, FK02.FK02Siyokbn.SiyoOn)
                    If intRtn <> 0 Then
                        PO_ErrMsg = "現場の使用区分が「使用する」ではないため、出荷できません"
                        Exit Function
                    End If
                End If
                '得意先の使用区分チェック
                intRtn = FK02.FK02_Search_Toksk(m_SyukkaData_AddLst(0).TOKSK_CD, False, FK02.FK02Siyokbn.SiyoOn, "")
                If intRtn <> 0 Then
                    PO_ErrMsg = "得意先の使用区分が「使用する」ではないため、出荷できません"
                    Exit Function
                End If
            End If

            ' Each record is numbered through FK01_GetSaiban_Oya with "B" and stamped with the
            ' shared mark. It is then inserted, followed by its warehouse rental entry, plus the
            ' M57 update when KIKAKU is not blank. The first failure stops the loop, and the
            ' rollback in WriteDataToDb undoes the earlier records.
            For i As Integer = 0 To m_SyukkaData_AddLst.Count - 1
                Dim typSyukka As CLS_D11_Uri.gtypJyuSyukka = m_SyukkaData_AddLst(i)

                '出荷データNoの採番
                intRtn = FK01_GetSaiban_Oya(True, "B", 0, typSyukka.SYUKKA_DATA_NO, PO_ErrMsg, 0, 0)
                If intRtn <> 0 Then
                    Exit Function
                End If

                typSyukka.SOKUDEN_MARK = PI_SokudenMark
                intRtn = g_clsUri.Insert_D08_JYU_SYUKKA(typSyukka, PI_MntYmd, PO_ErrMsg)
                If intRtn <> 0 Then
                    Exit Function
                End If

                intRtn = g_clsUri.Insert_R31_SOUKO_HIN_Rental(typSyukka.KAISYA_CD, typSyukka.SYUKKA_DATA_NO, PI_MntYmd, PO_ErrMsg)
                If intRtn <> 0 Then
                    Exit Function
                End If

                If typSyukka.KIKAKU <> "" Then
                    intRtn = FK01_Update_M57_TANPIN_SoukoNow(typSyukka.HIN_CD, typSyukka.KIKAKU, PO_ErrMsg, "", 0)
                    If intRtn <> 0 Then
                        Exit Function
                    End If
                End If

                ' Writing the copy back keeps the assigned SYUKKA_DATA_NO in the list for
                ' ReturnSyukkaDataNo.
                m_SyukkaData_AddLst(i) = typSyukka
            Next

            InsertSyukkaDataFromList = 0

        Catch ex As Exception
            'エラーメッセージ設定
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function

    '-------------------------------------------------------------------------------
    '   機　能：受注データボディの出荷フラグと受注ヘッダの全明細出荷済みフラグを更新する
    '   引　数：In
    '           PI_MntYmd　　：メンテ日時
    '           Out
    '           PO_ErrMsg　　：エラーメッセージ
    '   戻り値：　=0：正常　<0：エラー
    '   備　考：
    '-------------------------------------------------------------------------------
    Private Function UpdateJyuBdSyukkaFlFromList(ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer
        Const THIS_METHOD_NAME As String = "UpdateJyuBdSyukkaFlFromList"

        Try
            '戻り値初期化
            UpdateJyuBdSyukkaFlFromList = -255
            PO_ErrMsg = ""

            ' Each main line gets its shipped flag. Afterwards the header's all-shipped flag is
            ' updated once, using the first entry's order number, since every entry belongs to the
            ' same order. With no entries the header flag is left untouched.
            For i As Integer = 0 To m_JyuBd_UpdLst.Count - 1
                Dim typBd As typJyuBdUpd = m_JyuBd_UpdLst(i)
                If g_clsUri.Update_D07_JYU_BD(gstrKaiCd, typBd.JDATA_NO, typBd.JMEI_SEQ, typBd.SYUKKA_FL, PI_MntYmd, PO_ErrMsg) <> 0 Then
                    Exit Function
                End If
            Next

            If m_JyuBd_UpdLst.Count > 0 Then
                ' The header update comes after all line updates so that it runs against the
                ' lines' new flags.
                If g_clsUri.Update_D06_JYU_HD_SyukkaAllFl(gstrKaiCd, m_JyuBd_UpdLst(0).JDATA_NO, PI_MntYmd, PO_ErrMsg) <> 0 Then
                    Exit Function
                End If
            End If

            UpdateJyuBdSyukkaFlFromList = 0

        Catch ex As Exception
            'エラーメッセージ設定
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function

    '-------------------------------------------------------------------------------
    '   機　能：出荷取消時の警告メッセージ作成
    '   引　数：In
    '           PI_DeleteUriDenLst   : 削除対象売上伝票リスト
    '           Out
    '           PO_SyukkaTorikesiWrnMsg   :　売上伝票一覧上の警告メッセージ
    '           PO_SyukkaTorikesiErrMsg   : 出荷取消できない場合のエラーメッセージ
    '           PO_ErrMsg          : エラーメッセージ
    '   戻り値：　=0：正常　<0：エラー
    '   備　考：2015/08/20 消費税対応
    '-------------------------------------------------------------------------------
    Public Function MakeWrnErrMsg_for_SyukkaTorikesi(ByRef PI_DeleteUriDenLst As List(Of CLS_D11_Uri.gtypUriHd), _
                                                     ByRef PO_SyukkaTorikesiWrnMsg As String, _
                                                     ByRef PO_SyukkaTorikesiErrMsg As String, _
                                                     ByRef PO_KakuteiFl As Boolean, _
                                                     ByRef PO_ErrMsg As String) As Integer
        Const THIS_METHOD_NAME As String = "MakeWrnErrMsg_for_SyukkaTorikesi"

        Try
            '戻り値初期化
            MakeWrnErrMsg_for_SyukkaTorikesi = -255
            PO_ErrMsg = ""

            '請求確定済みの伝票がある場合
            If g_Toksk.SEIQ_KAKUTEI_YMD.Trim <> "" Then
                ' Warning text is appended to whatever the caller passed in, with a blank line
                ' between parts. PO_KakuteiFl is only ever set to True here, never reset, so a
                ' True on entry skips every later check.
                Dim strMinUriSimeYmd As String = ""
                Dim strSeqKakuteiYmd As String = Com06_99toDD(g_Toksk.SEIQ_KAKUTEI_YMD)
                Dim strKakuteiYmd As String = Com06.ToYMDFormat(strSeqKakuteiYmd, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                For i As Integer = 0 To PI_DeleteUriDenLst.Count - 1


                    ' Closing dates are compared as strings after Com06_99toDD, so both sides must
                    ' be in the same fixed-width form. Only Tuki slips are counted, and the search
                    ' keeps the earliest slip closing date at or before the confirmed date.
                    Dim strUriSimeYmd As String = Com06_99toDD(PI_DeleteUriDenLst(i).SIME_YMD)
                    If PI_DeleteUriDenLst(i).SIME_TYPE = FKDef.genmSimeType.Tuki Then
                        If strUriSimeYmd <= strSeqKakuteiYmd Then
                            If strMinUriSimeYmd = "" OrElse strMinUriSimeYmd > strUriSimeYmd Then
                                strMinUriSimeYmd = strUriSimeYmd
                            End If
                        End If
                    End If
                Next
                ' Any such slip makes cancelling impossible and sets PO_KakuteiFl, which skips the
                ' office and closing-date checks below.
                If strMinUriSimeYmd <> "" Then
                    If PO_SyukkaTorikesiWrnMsg <> "" Then PO_SyukkaTorikesiWrnMsg = PO_SyukkaTorikesiWrnMsg & vbCrLf & vbCrLf

                    PO_SyukkaTorikesiWrnMsg = PO_SyukkaTorikesiWrnMsg & strKakuteiYmd & "の請求確定済みのため、出荷取消はできません。"
                    PO_KakuteiFl = True
                End If
            End If

            '請求確定済でなければ
            If PO_KakuteiFl = False Then
                'PGで使用している統括事業所を除き、他事業所の伝票がある場合にはエラーとする

                '【入力役の場合】
                If gstrInpYaku <> FKDef.genmYaku.OtherJigyoOK Then
                    '3：その他の事業所で入力してはいけない役
                    '削除されずに自事業所のものとして残る売上データに対象とは
                    '異なる事業所の売上データが存在すれば、対象とは異なる事業所用の請求データが作成されてしまうので、
                    'それを許さないため、削除失敗のエラーとする。
                    For li As Integer = 0 To PI_DeleteUriDenLst.Count - 1
                        ' The office check fires only when the login office and the slip office
                        ' are both non-blank and differ. The first such slip sets the error text
                        ' and ends the scan.
                        If gstrInpJigyou.Trim <> "" AndAlso PI_DeleteUriDenLst(li).JIGYOU_CD.Trim <> "" _
                            AndAlso gstrInpJigyou.Trim <> PI_DeleteUriDenLst(li).JIGYOU_CD.Trim Then
                            PO_SyukkaTorikesiErrMsg = "この受注伝票に紐づく売上伝票の中に、" & _
                                                      "ログイン担当者とは別の事業所の伝票があるため、出荷取消できません。"
                            Exit For
                        End If
                    Next
                End If

                ' The same earliest-slip search against the customer's closing date produces a
                ' warning rather than an error.
                If g_Toksk.SEIQ_SIM_YMD.Trim <> "" Then
                    Dim strMinUriSimeYmd As String = ""
                    Dim strSeqSimeYmd As String = Com06_99toDD(g_Toksk.SEIQ_SIM_YMD)
                    Dim strSimeYmd As String = Com06.ToYMDFormat(strSeqSimeYmd, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                    For i As Integer = 0 To PI_DeleteUriDenLst.Count - 1
                        Dim strUriSimeYmd As String = Com06_99toDD(PI_DeleteUriDenLst(i).SIME_YMD)
                        If PI_DeleteUriDenLst(i).SIME_TYPE = FKDef.genmSimeType.Tuki Then
                            If strUriSimeYmd <= strSeqSimeYmd Then
                                If strMinUriSimeYmd = "" OrElse strMinUriSimeYmd > strUriSimeYmd Then
                                    strMinUriSimeYmd = strUriSimeYmd
                                End If
                            End If
                        End If
                    Next
                    If strMinUriSimeYmd <> "" Then
                        If PO_SyukkaTorikesiWrnMsg <> "" Then PO_SyukkaTorikesiWrnMsg = PO_SyukkaTorikesiWrnMsg & vbCrLf & vbCrLf

                        PO_SyukkaTorikesiWrnMsg = PO_SyukkaTorikesiWrnMsg & strSimeYmd & _
                                        "の請求締切済みです。" & vbCrLf & "（[はい]を押下した場合は、再度"
                        ' When the earliest slip closes exactly on the customer's closing date,
                        ' the message names that single date; otherwise it names a range from the
                        ' earliest slip's date to the customer's date.
                        If strMinUriSimeYmd = strSeqSimeYmd Then
                            PO_SyukkaTorikesiWrnMsg = PO_SyukkaTorikesiWrnMsg & strSimeYmd
                        Else
                            PO_SyukkaTorikesiWrnMsg = PO_SyukkaTorikesiWrnMsg & Com06.ToYMDFormat(strMinUriSimeYmd, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & _
                                "～" & strSimeYmd & "の各締日"
                        End If
                        PO_SyukkaTorikesiWrnMsg = PO_SyukkaTorikesiWrnMsg & "の請求締切処理"
                        ' The invoice-reissue wording is added unless the customer's print flag is
                        ' NoPrt.
                        If g_Toksk.SEK_PRN_FL <> FKDef.genmSekPrnFl.NoPrt Then
                            PO_SyukkaTorikesiWrnMsg = PO_SyukkaTorikesiWrnMsg & "および請求書発行"
                        End If
                        PO_SyukkaTorikesiWrnMsg = PO_SyukkaTorikesiWrnMsg & "を行って下さい。）"
                    End If
                End If

                '転記済みの場合、警告メッセージを表示する
                For i As Integer = 0 To PI_DeleteUriDenLst.Count - 1
                    ' Only the first transferred slip adds the transfer warning. Its second
                    ' sentence depends on whether gunyAKAKUROTENKI_KBN is Ari.
                    If PI_DeleteUriDenLst(i).TENSO_FL = FKDef.genmTensoFl.Sumi Then
                        If PO_SyukkaTorikesiWrnMsg <> "" Then PO_SyukkaTorikesiWrnMsg = PO_SyukkaTorikesiWrnMsg & vbCrLf & vbCrLf

                        PO_SyukkaTorikesiWrnMsg = PO_SyukkaTorikesiWrnMsg & "転記済みの売上データを削除しようとしています。" & vbCrLf
                        If gunyAKAKUROTENKI_KBN = FKDef.genmAkakuroTenkiKbn.Ari Then
                            PO_SyukkaTorikesiWrnMsg = PO_SyukkaTorikesiWrnMsg & "（[はい]を押下した場合は削除前赤伝を発行します。）"
                        Else
                            PO_SyukkaTorikesiWrnMsg = PO_SyukkaTorikesiWrnMsg & "（[はい]を押下した場合は会計データの削除もして下さい。）"
                        End If
                        Exit For
                    End If
                Next
            End If

            MakeWrnErrMsg_for_SyukkaTorikesi = 0

        Catch ex As Exception
            'エラーメッセージ設定
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' Pending shipped-flag update for one order line, queued by MakeList_JyuBd and applied by
    ''' UpdateJyuBdSyukkaFlFromList.
    ''' </summary>
    Private Structure typJyuBdUpd
        Public JDATA_NO As Integer
        Public JMEI_SEQ As Integer
        Public SYUKKA_FL As FKDef.genmSyukkaFl
    End Structure

    ''' <summary>
    ''' Order header to lock and update, holding the counter value read together with the order
    ''' lines.
    ''' </summary>
    Private Structure typJyuHdUpd
        Public JDATA_NO As Integer
        Public CNTER As Integer
    End Structure

End Module
