' Builds closing-date adjustment sales slips for outstanding rental shipments, and can also remove
' them. FncKessanSyori fills the shared closing dates, opens a transaction on gcnnMain and deletes
' earlier adjustment slips for the same closing date. It then reads outstanding shipments into the
' shared DataSet m_ds and calls MakeKessan_Uriden, which builds a slip per shipment with
' SetUriden_Mae and a negated copy dated the next day with SetUriden_Ato. Both slips are either
' inserted or, when m_ListOnly is set, written as tab-separated rows by KessanList_Add after
' KessanList_Make has written the header. FncKessanDeleteSyori runs only the delete step. All
' state lives in module fields and m_frmSyori, which each run closes and clears at the end, so
' runs must not overlap and each run needs a fresh progress form.
Option Explicit On

Imports System.Diagnostics
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports Microsoft.VisualBasic.FileIO
Imports MiteRio.FKDef

Public Module MDL_F71_001
    '抽出結果dataset
    Private m_ds As DataSet

    'オブジェクト
    Private m_clsToksk As CLS_M32_Toksk
    ''' <summary>
    ''' The data-access objects are created on first use with gcnnMain and are then reused by every
    ''' later run in the process.
    ''' </summary>
    Private m_clsJyu As CLS_D06_Jyu
    Private m_clsUri As CLS_D11_Uri
    ''' <summary>
    ''' Tax category table loaded by FK14_SetKazeiInfo at the start of each run. FK14_GetZeirit
    ''' reads it to pick the rate for a tax category on the slip date.
    ''' </summary>
    Private m_KazeiAll() As MDL_FK14.gtypFK14Kazei
    ''' <summary>
    ''' Closing date exactly as the caller passed it. It goes into SQL text and string comparisons
    ''' unchanged, and code that needs a real date passes it through Com06_99toDD first.
    ''' </summary>
    Private m_KessanYmd As String
    ''' <summary>
    ''' Day after the closing date in yyyyMMdd form; it becomes the date of each negated after slip.
    ''' </summary>
    Private m_KessanNextYmd As String
    ''' <summary>
    ''' The same day one month before the closing date, moved to its month end when the day is above
    ''' 27. Paired with m_KessanZengetuNextYmd, it lets SetUriden_MaeMei spot a period that covers
    ''' exactly one month.
    ''' </summary>
    Private m_KessanZengetu As String
    ''' <summary>
    ''' Day after m_KessanZengetu. A monthly-billed detail whose period starts on this day is
    ''' charged as exactly one month.
    ''' </summary>
    Private m_KessanZengetuNextYmd As String

    ''' <summary>
    ''' Customer record for the shipment that is being processed. MakeKessan_Uriden reloads it for
    ''' each row, and the slip, detail and tax builders all read closing days and tax rounding from
    ''' it.
    ''' </summary>
    Private m_TargetToksk As CLS_M32_Toksk.gtypToksk

    ''' <summary>
    ''' When True, the run keeps existing slips, inserts nothing and skips the commit, so the
    ''' transaction is rolled back in the Finally block; the results go only to the list file.
    ''' </summary>
    Public m_ListOnly As Boolean

    ''' <summary>
    ''' Target file for KessanList_Make and KessanList_Add.
    ''' </summary>
    Public m_ListPath As String

    ''' <summary>
    ''' When True, the basic-fee sub-line is copied from the order, negated on the after slip and
    ''' given its own list column; when False, all three are skipped.
    ''' </summary>
    Public m_chkKihonKeijo As Boolean = True

    ''' <summary>
    ''' 決算データ更新処理
    ''' </summary>
    ''' <param name="PI_KessanYmd">更新処理対象とする決算月</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常終了、<0:異常終了</returns>
    ''' <remarks></remarks>
    Public Function FncKessanSyori(ByVal PI_KessanYmd As String, ByRef PO_ErrMsg As String, ByRef PO_SaiWrnMsg As String) As Integer

        ' Stays -255 on every GoTo PROC_EXIT path; only the final success line changes it.
        Dim RtnInt As Integer = -255
        Dim intRet As Integer
        Dim strMaxYouDataNo As String = ""
        Dim LockTime As String
        Dim ds As DataSet = Nothing
        Dim bTransStart As Boolean = False

        Try
            'パラメータREF設定
            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""

            ' Created lazily so that this method and FncKessanDeleteSyori can each be called
            ' first.
            If m_clsToksk Is Nothing Then
                m_clsToksk = New CLS_M32_Toksk(gcnnMain)
            End If
            If m_clsJyu Is Nothing Then
                m_clsJyu = New CLS_D06_Jyu(gcnnMain)
            End If
            If m_clsUri Is Nothing Then
                m_clsUri = New CLS_D11_Uri(gcnnMain)
            End If

            ' The tax table must be loaded before any slip line asks FK14_GetZeirit for a rate. A
            ' return of 15 is reported with the empty-tax-master message; other failures keep the
            ' message the helper set.
            intRet = MDL_FK14.FK14_SetKazeiInfo(m_KazeiAll, PO_ErrMsg)
            If intRet <> RTN_OK Then
                If intRet = 15 Then
                    PO_ErrMsg = "システムエラーです。" & vbNewLine & "（課税区分マスタのデータが空です。）"
                End If
                GoTo PROC_EXIT
            End If

            ' Stored before the date derivations below and before any SQL, because every later
            ' method reads the module field rather than the parameter.
            m_KessanYmd = PI_KessanYmd

            ' Turns the closing date into a real date, adds one day and formats it with invariant
            ' culture so the string is always yyyyMMdd. For example, a closing on the 15th gives
            ' the 16th of the same month, and a closing on a month's last day gives the 1st of the
            ' next month.
            m_KessanNextYmd = DateAdd(DateInterval.Day, 1, Com06_ToDate(Com06_99toDD(PI_KessanYmd), DATESTR_TYPE.YMD)).ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)

            ' DateAdd by months clamps the day to the end of the shorter month, so a closing on
            ' the 31st gives the last day of the month before.
            m_KessanZengetu = DateAdd(DateInterval.Month, -1, Com06_ToDate(Com06_99toDD(PI_KessanYmd), DATESTR_TYPE.YMD)).ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            ' A day above 27 is treated as a month end: "99" replaces the day and Com06_99toDD
            ' resolves it. So a closing on the 30th of a 30-day month yields the 31st of a 31-day
            ' month before, not the 30th.
            If CInt(m_KessanZengetu.Substring(6, 2)) > 27 Then
                m_KessanZengetu = m_KessanZengetu.Substring(0, 6) & "99"
                m_KessanZengetu = Com06_99toDD(m_KessanZengetu)
            End If

            ' The day after that previous closing. SetUriden_MaeMei compares it with KIKAN_FROM.
            m_KessanZengetuNextYmd = DateAdd(DateInterval.Day, 1, Com06_ToDate(Com06_99toDD(m_KessanZengetu), DATESTR_TYPE.YMD)).ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)

            ' Server time taken once so that every delete and insert in this run receives the same
            ' maintenance stamp.
            LockTime = gcnnMain.GetSvrTime(False)

            ''トランザクション開始
            If gcnnMain.BeginTrans() <> RTN_OK Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                GoTo PROC_EXIT
            End If
            ' Set only after BeginTrans succeeds. The Finally block rolls back whenever this flag
            ' is still True.
            bTransStart = True

            'データセットdispose
            If Not m_ds Is Nothing Then
                m_ds.Dispose()
            End If
            m_ds = New DataSet

            'メッセージ・バー表示
            m_frmSyori.SetBarValue(4, 0, 0)

            ' List-only mode leaves existing adjustment slips in place; real mode removes them
            ' first so that a rerun for the same closing date replaces rather than duplicates.
            If Not m_ListOnly Then
                '決算期間の売上伝票を削除
                intRet = DeleteKessan_Uriden(LockTime, PO_ErrMsg, False)
                If intRet < RTN_OK Then
                    GoTo PROC_EXIT
                End If

                ' DoEvents lets the progress form process a cancel click. A cancel exits with
                ' -255, so the transaction is rolled back.
                m_frmSyori.CountUp(0)
                System.Windows.Forms.Application.DoEvents()
                '中止ボタンの処理を追加
                If m_frmSyori.CancelClicked Then
                    PO_ErrMsg = "処理を中止しました。"
                    GoTo PROC_EXIT
                End If
            End If


            ' Reads the outstanding shipments into m_ds ("Syukka" is the table MakeKessan_Uriden
            ' walks) and their order headers into "Jyu".
            intRet = LockJyuSyukkaData(PO_ErrMsg)

            If intRet < RTN_OK Then
                GoTo PROC_EXIT
            End If

            m_frmSyori.CountUp(0)
            System.Windows.Forms.Application.DoEvents()
            '中止ボタンの処理を追加
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                GoTo PROC_EXIT
            End If

            ''決算前の売上伝票作成（売上伝票）
            intRet = MakeKessan_Uriden(LockTime, PO_SaiWrnMsg, PO_ErrMsg)
            If intRet < RTN_OK Then
                GoTo PROC_EXIT
            End If


            m_frmSyori.SetBarValue(2, 0, 0)

            ' In list-only mode the flag stays True, so the Finally block rolls back the
            ' transaction.
            If Not m_ListOnly Then
                'トランザクション終了
                If gcnnMain.Commit() <> RTN_OK Then
                    PO_ErrMsg = "コミットに失敗しました。"
                    GoTo PROC_EXIT
                End If
                bTransStart = False
            End If

            '正常終了
            RtnInt = RTN_OK

        Catch Exp As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)  '(1)は呼び出し元のメソッド
            PO_ErrMsg = Exp.Message & vbCrLf & vbCrLf _
            & sf.GetMethod.ReflectedType.ToString & vbCrLf _
            & sf.GetMethod.Name
        Finally
            Try
                If Not ds Is Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception

            End Try
            'トランザクション終了チェック
            If bTransStart = True Then
                '異常終了時はロールバック
                gcnnMain.RollBack()
                bTransStart = False
            End If
            ' The progress form is closed and set to Nothing on every exit, so the caller must
            ' supply a new one before the next run.
            Try
                If Not m_frmSyori Is Nothing Then
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch Exp As Exception

            End Try
        End Try
' Reached both by GoTo from inside the Try (after the Finally block has run) and by normal
' fall-through.
PROC_EXIT:
        Return RtnInt

    End Function
    ''' <summary>
    ''' Finds every sales slip header of the current company whose KESSAN_SETL_YMD equals
    ''' m_KessanYmd and deletes each one through DeleteOneDenpyo_Kessan, stamped with PI_MntYmd. It
    ''' needs m_ds, m_KessanYmd and m_clsUri to be set first. PI_bDeleteFrm set to True makes it
    ''' drive the progress bar and check for cancel once per slip; FncKessanSyori passes False and
    ''' handles progress itself.
    ''' </summary>
    Public Function DeleteKessan_Uriden(ByRef PI_MntYmd As String,
                                        ByRef PO_ErrMsg As String,
                                        Optional ByVal PI_bDeleteFrm As Boolean = False) As Integer
        Dim RtnInt As Integer = -255
        Dim strSql As New Text.StringBuilder
        Try
            PO_ErrMsg = ""
            '決算期間の売上伝票を抽出
            strSql.Length = 0
            strSql.AppendLine("SELECT DATA_NO FROM ")
            strSql.AppendLine(" D11_URI_HD AS H ")
            strSql.AppendLine(" WHERE ")
            ' SetUriden_Mae writes m_KessanYmd into KESSAN_SETL_YMD, so this filter catches
            ' exactly the slips an earlier run made for the same closing date, both before and
            ' after slips.
            strSql.AppendLine("  H.KESSAN_SETL_YMD = '" & m_KessanYmd & "' AND ")
            strSql.AppendLine("  H.KAISYA_CD = '" & gstrKaiCd & "'")
            If gcnnMain.ExecuteAdapter(strSql.ToString, m_ds, "UriDel") < RTN_OK Then
                PO_ErrMsg = "既存決算売上伝票のロックに失敗しました"
                GoTo PROC_EXIT
            End If

            ' The bar maximum becomes the number of slips found, so each CountUp below moves one
            ' step.
            If PI_bDeleteFrm = True Then
                m_frmSyori.SetBarValue(m_ds.Tables("UriDel").Rows.Count, 0, 0)
            End If

            ' With no matching slips the loop is skipped and the method returns RTN_OK.
            With m_ds.Tables("UriDel")
                For r As Integer = 0 To .Rows.Count - 1
                    '売上伝票削除
                    If m_clsUri.DeleteOneDenpyo_Kessan(gstrKaiCd, CInt(.Rows(r)("DATA_NO")), PI_MntYmd, PO_ErrMsg) < RTN_OK Then
                        GoTo PROC_EXIT
                    End If

                    If PI_bDeleteFrm = True Then
                        m_frmSyori.CountUp(0)
                        System.Windows.Forms.Application.DoEvents()
                        '中止ボタンの処理を追加
                        If m_frmSyori.CancelClicked Then
                            PO_ErrMsg = "処理を中止しました。"
                            GoTo PROC_EXIT
                        End If
                    End If

                Next
            End With

            RtnInt = RTN_OK

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)  '(1)は呼び出し元のメソッド
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
            & sf.GetMethod.ReflectedType.ToString & vbCrLf _
            & sf.GetMethod.Name
        End Try
PROC_EXIT:

        Return RtnInt

    End Function
    ''' <summary>
    ''' Fills m_ds with the shipments that still have quantity outstanding at the closing date
    ''' ("Syukka") and the order headers of those shipments ("Jyu"). It runs SELECT statements only,
    ''' and the company code is always part of every join and filter.
    ''' </summary>
    Public Function LockJyuSyukkaData(ByRef PO_ErrMsg As String) As Integer

        Dim RtnInt As Integer = -255
        Dim strSql As New Text.StringBuilder
        Try
            PO_ErrMsg = ""

            '対象出荷データ抽出
            'd08抽出
            strSql.Length = 0
            ' HENK_ZAN is the shipped quantity less the returns summed per shipment, where a
            ' shipment with no return rows counts as 0. For example, URI_SUR 10 with returns of 3
            ' and 1 gives HENK_ZAN 6, which SetUriden_MaeMei bills as the quantity.
            strSql.AppendLine("SELECT SYUKKA.*, HNS.HIN_SYU_BNR, (SYUKKA.URI_SUR - IsNull(HEN.HENK_SUR, 0)) AS HENK_ZAN ")
            strSql.AppendLine("FROM ")
            strSql.AppendLine(" D08_JYU_SYUKKA AS SYUKKA ")
            strSql.AppendLine(" INNER JOIN M62_HIN_SYU AS HNS ON ")
            strSql.AppendLine(" HNS.HIN_SYU_CD = SYUKKA.HIN_SYU_CD AND HNS.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine(" LEFT JOIN ")
            strSql.AppendLine(" (SELECT SYUKKA_DATA_NO, SUM(HENK_SUR) AS HENK_SUR FROM D13_URI_HENKYAK WHERE ")
            ' Only return rows whose END_YMD is on or before the closing date reduce the
            ' outstanding quantity.
            strSql.AppendLine("  END_YMD <= '" & m_KessanYmd & "' AND ")
            strSql.AppendLine("  KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine("  GROUP BY SYUKKA_DATA_NO) AS HEN ON ")
            strSql.AppendLine(" HEN.SYUKKA_DATA_NO = SYUKKA.SYUKKA_DATA_NO ")
            strSql.AppendLine(" LEFT JOIN D06_JYU_HD AS JH ON ")
            strSql.AppendLine("  JH.JDATA_NO = SYUKKA.JDATA_NO AND ")
            strSql.AppendLine("  JH. KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine("WHERE ")
            ' Keeps shipments started on or before the closing date, in product-class values above
            ' 102, with a positive quantity that is not fully returned. A shipment of 10 with 10
            ' returned is dropped.
            strSql.AppendLine(" SYUKKA.START_YMD <= '" & m_KessanYmd & "' AND ")
            strSql.AppendLine(" HNS.HIN_SYU_BNR > " & 102 & " AND ")
            strSql.AppendLine(" SYUKKA.URI_SUR > 0 AND ")
            strSql.AppendLine(" SYUKKA.URI_SUR > IsNull(HEN.HENK_SUR, 0) AND ")
            strSql.AppendLine(" SYUKKA.KAISYA_CD = '" & gstrKaiCd & "'")
            ' Sorting by order and order line keeps all shipments of one order together in the
            ' order MakeKessan_Uriden processes them.
            strSql.AppendLine("ORDER BY JDATA_NO, JMEI_SEQ ")
            If gcnnMain.ExecuteAdapter(strSql.ToString, m_ds, "Syukka") < RTN_OK Then
                PO_ErrMsg = "対象出荷データのロックに失敗しました"
                GoTo PROC_EXIT
            End If

            'd06抽出
            strSql.Length = 0
            ' Picks the order headers joined to the same kind of outstanding-shipment filter; here
            ' the return subquery filters on HENK_YMD. The inner join yields one row for each
            ' matching shipment, so one order can appear several times.
            strSql.AppendLine("SELECT JH.JDATA_NO ")
            strSql.AppendLine("FROM ")
            strSql.AppendLine(" D06_JYU_HD AS JH ")
            strSql.AppendLine(" INNER JOIN (")

            strSql.AppendLine(" /* Table A ここから　*/ ")
            'd08抽出
            strSql.AppendLine("SELECT JDATA_NO FROM ")
            strSql.AppendLine(" D08_JYU_SYUKKA AS SYUKKA ")
            strSql.AppendLine(" INNER JOIN M62_HIN_SYU AS HNS ON ")
            strSql.AppendLine(" HNS.HIN_SYU_CD = SYUKKA.HIN_SYU_CD AND HNS.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine(" LEFT JOIN ")
            strSql.AppendLine(" (SELECT SYUKKA_DATA_NO, SUM(HENK_SUR) AS HENK_SUR FROM D13_URI_HENKYAK WHERE ")
            strSql.AppendLine("  HENK_YMD <= '" & m_KessanYmd & "' AND ")
            strSql.AppendLine("  KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine("  GROUP BY SYUKKA_DATA_NO) AS HEN ON ")
            strSql.AppendLine(" HEN.SYUKKA_DATA_NO = SYUKKA.SYUKKA_DATA_NO ")
            strSql.AppendLine("WHERE ")
            strSql.AppendLine(" SYUKKA.START_YMD <= '" & m_KessanYmd & "' AND ")
            strSql.AppendLine(" HNS.HIN_SYU_BNR > " & 102 & " AND ")
            strSql.AppendLine(" SYUKKA.URI_SUR > 0 AND ")
            strSql.AppendLine(" SYUKKA.URI_SUR > IsNull(HEN.HENK_SUR, 0) AND ")
            strSql.AppendLine(" SYUKKA.KAISYA_CD = '" & gstrKaiCd & "'")

            strSql.AppendLine(" /* Table A ここまで　*/ ")
            strSql.AppendLine(" ) AS A ON ")
            strSql.AppendLine(" A.JDATA_NO = JH.JDATA_NO ")
            strSql.AppendLine("WHERE ")
            strSql.AppendLine(" JH.KAISYA_CD = '" & gstrKaiCd & "'")

            If gcnnMain.ExecuteAdapter(strSql.ToString, m_ds, "Jyu") < RTN_OK Then
                PO_ErrMsg = "対象受注データのロックに失敗しました"
                GoTo PROC_EXIT
            End If

            RtnInt = RTN_OK

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)  '(1)は呼び出し元のメソッド
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
            & sf.GetMethod.ReflectedType.ToString & vbCrLf _
            & sf.GetMethod.Name
        End Try
PROC_EXIT:

        Return RtnInt

    End Function
    ''' <summary>
    ''' 売上伝票を作成する
    ''' </summary>
    ''' <param name="PI_MntYmd"></param>
    ''' <param name="PO_SaiWrnMsg"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MakeKessan_Uriden(ByRef PI_MntYmd As String,
                                      ByRef PO_SaiWrnMsg As String,
                                      ByRef PO_ErrMsg As String) As Integer

        Dim RtnInt As Integer = -255
        Dim intRet As Integer
        ' These variables are reused for every shipment row; GetOneDenpyo and SetUriden_Mae fill
        ' them again on each pass.
        Dim JyuDen As New CLS_D06_Jyu.gtypJyuHd
        Dim UriDen As New CLS_D11_Uri.gtypUriHd
        Dim UriDenMotoTemp As CLS_D11_Uri.gtypUriHd = Nothing
        Dim listDel As New List(Of CLS_D11_Uri.gtypUriHd)

        Dim dtSyukka As DataTable
        Dim iNo As Integer
        Dim iJyuNo As Integer
        Try
            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""

            dtSyukka = m_ds.Tables("Syukka")

            m_frmSyori.SetBarValue(dtSyukka.Rows.Count, 0, 0)

            'データごとにループ
            For r As Integer = 0 To dtSyukka.Rows.Count - 1
                ' These values come from the row read by LockJyuSyukkaData; the order number
                ' selects the header that GetOneDenpyo loads.
                iNo = dtSyukka.Rows(r)("SYUKKA_DATA_NO")
                iJyuNo = dtSyukka.Rows(r)("JDATA_NO")

                intRet = m_clsJyu.GetOneDenpyo(iJyuNo,
                                               JyuDen,
                                               PO_ErrMsg,
                                               False)

                If intRet < RTN_OK Then
                    GoTo PROC_EXIT
                End If

                '得意先マスター読み込み
                m_TargetToksk.Initialize(False)
                intRet = m_clsToksk.GetOneToksk(JyuDen.TOKSK_CD,
                                                PO_ErrMsg,
                                                MstDef.defFindSiyoKbn.All)

                ' A 15 from GetOneToksk is reported as a deleted customer together with its code;
                ' any other failure keeps the lookup's own message.
                If intRet = RTN_OK Then
                    m_TargetToksk = m_clsToksk.myData
                ElseIf intRet = 15 Then
                    PO_ErrMsg = "システムエラー：受注伝票で指定されている得意先が削除されています。" &
                                "得意先ｺｰﾄﾞ＝" & JyuDen.TOKSK_CD
                    GoTo PROC_EXIT
                Else
                    GoTo PROC_EXIT
                End If

                ' A row is skipped only when SIME_TYPE is 0 and the closing date equals at least
                ' one of three dates: this month's day SIME_YMD1, this year's CHUKET_MD or this
                ' year's HONKET_MD, each after Com06_99toDD. For example, with SIME_YMD1 of 20,
                ' SIME_TYPE 0 and a closing on the 20th, no slip is built. Any non-zero SIME_TYPE
                ' always goes on to build a slip.
                If Not (
                                     (JyuDen.SIME_TYPE <> 0) OrElse
                                     (
                                      (Com06_99toDD(m_KessanYmd.Substring(0, 6) & m_TargetToksk.SIME_YMD1) <> m_KessanYmd) AndAlso
                                      (Com06_99toDD(m_KessanYmd.Substring(0, 4) & m_TargetToksk.CHUKET_MD) <> m_KessanYmd) AndAlso
                                      (Com06_99toDD(m_KessanYmd.Substring(0, 4) & m_TargetToksk.HONKET_MD) <> m_KessanYmd)
                                     )
                                     ) Then
                    ' Skipped rows still advance the progress bar and honour cancel.
                    GoTo PROC_CONT
                End If

                '決算前売上伝票作成
                intRet = SetUriden_Mae(JyuDen, dtSyukka.Rows(r), UriDenMotoTemp, PO_ErrMsg)
                If intRet < RTN_OK Then
                    GoTo PROC_EXIT
                End If

                ' Only the first detail line is checked. When its main, basic-fee and insurance
                ' amounts are all zero, neither slip is created for this shipment.
                If UriDenMotoTemp.Bd(0).KIN <> 0 OrElse UriDenMotoTemp.Bd(0).KihonLine.KIN <> 0 OrElse UriDenMotoTemp.Bd(0).HosyoLine.KIN <> 0 Then
                    '決算後売上伝票作成
                    UriDen = UriDenMotoTemp.Clone
                    intRet = SetUriden_Ato(UriDenMotoTemp, UriDen, PO_ErrMsg)
                    If intRet < RTN_OK Then
                        GoTo PROC_EXIT
                    End If

                    If Not m_ListOnly Then
                        '売上伝票作成（決算前）
                        'INSERT　決算伝票
                        intRet = m_clsUri.InsertOneDenpyo_Kessan(UriDenMotoTemp, PI_MntYmd, PO_ErrMsg, PO_SaiWrnMsg)
                        If intRet < RTN_OK Then
                            GoTo PROC_EXIT
                        End If

                        '売上伝票作成（決算後）
                        intRet = m_clsUri.InsertOneDenpyo_Kessan(UriDen, PI_MntYmd, PO_ErrMsg, PO_SaiWrnMsg)
                        If intRet < RTN_OK Then
                            GoTo PROC_EXIT
                        End If
                    Else

                        ' List-only mode writes one row for the before slip and one for the after
                        ' slip, so each adjusted shipment gives two lines.
                        intRet = KessanList_Add(JyuDen, UriDenMotoTemp, PO_ErrMsg)
                        If intRet < RTN_OK Then
                            GoTo PROC_EXIT
                        End If
                        intRet = KessanList_Add(JyuDen, UriDen, PO_ErrMsg)
                        If intRet < RTN_OK Then
                            GoTo PROC_EXIT
                        End If
                    End If
                End If

PROC_CONT:
                m_frmSyori.CountUp(1)
                System.Windows.Forms.Application.DoEvents()
                '中止ボタンの処理を追加
                If m_frmSyori.CancelClicked Then
                    PO_ErrMsg = "処理を中止しました。"
                    GoTo PROC_EXIT
                End If

            Next

            ' One more tick after the loop, so the bar also moves when "Syukka" is empty.
            m_frmSyori.CountUp(1)
            System.Windows.Forms.Application.DoEvents()
            '中止ボタンの処理を追加
            If m_frmSyori.CancelClicked Then
                PO_ErrMsg = "処理を中止しました。"
                GoTo PROC_EXIT
            End If

            RtnInt = RTN_OK

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)  '(1)は呼び出し元のメソッド
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
            & sf.GetMethod.ReflectedType.ToString & vbCrLf _
            & sf.GetMethod.Name
        End Try
PROC_EXIT:

        Return RtnInt

    End Function
    ''' <summary>
    ''' 決算前売上伝票を作成
    ''' </summary>
    ''' <param name="PI_JyuDen"></param>
    ''' <param name="PI_SyukkaDr"></param>
    ''' <param name="PO_UriDen"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SetUriden_Mae(ByRef PI_JyuDen As CLS_D06_Jyu.gtypJyuHd,
                                   ByRef PI_SyukkaDr As DataRow,
                                   ByRef PO_UriDen As CLS_D11_Uri.gtypUriHd,
                                   ByRef PO_ErrMsg As String) As Integer

        Dim RtnInt As Integer = -255
        Dim intRet As Integer

        Try
            PO_ErrMsg = ""

            Dim KingakuHasuuCD As Integer = PI_JyuDen.M32_KNG_HSU_FL

            '売上伝票初期化
            PO_UriDen.Initialize()
            ' The slip date is the closing date converted by Com06_99toDD; SETL_YMD and MON_SIMYMD
            ' below are derived from this value.
            PO_UriDen.DEN_YMD = Com06_99toDD(m_KessanYmd)
            '売上年月日算出
            If FK01_CalcKessanYmd(PO_UriDen.DEN_YMD, PO_UriDen.SETL_YMD) < RTN_OK Then
                PO_ErrMsg = "決算年月日の算出に失敗しました"
                GoTo PROC_EXIT
            End If
            '//////////////////////////////////////////
            '月次締切日算出
            If FK01_CalcMonSimYmd(PO_UriDen.DEN_YMD, PO_UriDen.MON_SIMYMD) < RTN_OK Then
                PO_ErrMsg = "月次締切日の算出に失敗しました"
                GoTo PROC_EXIT
            End If
            '//////////////////////////////////////////
            PO_UriDen.SIME_TYPE = PI_JyuDen.SIME_TYPE

            ' For the Tudo closing type the billing-closing date is the slip date itself.
            ' Otherwise FK01_CalcSimeYmd works it out from the customer's closing day, padded to
            ' two digits so that a day of 5 is passed as "05", and from the mid and final closing
            ' month-days.
            If PO_UriDen.SIME_TYPE = genmSimeType.Tudo Then
                '随時の場合、締日は伝票日付と一緒
                PO_UriDen.SIME_YMD = PO_UriDen.DEN_YMD
            Else
                '請求締日指定がある場合、月を決算月とする
                '  e.g. 決算月 0909 締日15日
                '       → 伝票日付=0915 締日=0915
                FK01_CalcSimeYmd(PO_UriDen.DEN_YMD,
                                 PO_UriDen.SIME_TYPE,
                                 {"",
                                  m_TargetToksk.SIME_YMD1.ToString.PadLeft(2, "0"c),
                                  "00",
                                  "00"},
                                 {m_TargetToksk.CHUKET_MD,
                                  m_TargetToksk.HONKET_MD},
                                 PO_UriDen.SIME_YMD)
            End If

            ' The text contains "決算前", which SetUriden_Ato replaces with "決算後" to label the after
            ' slip.
            PO_UriDen.TEKI_NM = "決算前調整伝票 対象受注No:" & PI_JyuDen.JYU_NO

            ' This value is the key DeleteKessan_Uriden uses to find this run's slips again.
            PO_UriDen.KESSAN_SETL_YMD = m_KessanYmd  '決算時に追加
            PO_UriDen.HAIT_YMD = PO_UriDen.DEN_YMD
            '/////////////////////

            PO_UriDen.KAISYA_CD = gstrKaiCd
            PO_UriDen.SEQSK_CD = m_TargetToksk.SEQSK_CD
            PO_UriDen.TOKSK_CD = PI_JyuDen.TOKSK_CD
            PO_UriDen.TOKSK_NM1 = PI_JyuDen.TOKSK_NM1
            PO_UriDen.TOKSK_NM2 = PI_JyuDen.TOKSK_NM2
            PO_UriDen.GENBA_CD = PI_JyuDen.GENBA_CD
            PO_UriDen.GENBA_NM1 = PI_JyuDen.GENBA_NM1
            PO_UriDen.GENBA_NM2 = PI_JyuDen.GENBA_NM2
            PO_UriDen.TELNO = PI_JyuDen.TELNO
            PO_UriDen.GOTANTOU = PI_JyuDen.GOTANTOU
            PO_UriDen.GENKAKE_FL = PI_JyuDen.GENKAKE_FL
            PO_UriDen.TAX_PROC_FL = PI_JyuDen.TAX_PROC_FL
            PO_UriDen.TOKSK_TNO = PI_JyuDen.TOKSK_TNO
            PO_UriDen.TAN_CD = PI_JyuDen.TAN_CD
            PO_UriDen.BUKA_CD = PI_JyuDen.BUKA_CD
            PO_UriDen.JIGYOU_CD = PI_JyuDen.JIGYOU_CD
            PO_UriDen.KENMEI = PI_JyuDen.KENMEI
            PO_UriDen.KEIJO_FL = genmKeijoFl.Sumi
            PO_UriDen.TEKI_CD = PI_JyuDen.TEKI_CD
            PO_UriDen.MEMO = PI_JyuDen.MEMO
            PO_UriDen.INPMAN = gstrInpMan

            PO_UriDen.KousinSiji = CLS_D11_Uri.enmKouSiji.Add

            ' Adds the detail only for the first order line whose JMEI_SEQ equals the shipment's;
            ' later lines are not checked.
            For r As Integer = 0 To PI_JyuDen.Bd.Count - 1
                If PI_JyuDen.Bd(r).JMEI_SEQ = CInt(PI_SyukkaDr("JMEI_SEQ")) Then
                    '売上明細作成
                    intRet = SetUriden_MaeMei(PI_JyuDen, PI_JyuDen.Bd(r), PI_SyukkaDr, PO_UriDen, PO_ErrMsg)
                    If intRet < RTN_OK Then
                        GoTo PROC_EXIT
                    End If
                    Exit For
                End If
            Next

            '売上伝票税作成
            If m_clsUri.SetBdList_DenpyoZei(PO_UriDen.TAX_PROC_FL, PO_UriDen.M32_TAX_HSU_FL, PO_UriDen.GENKAKE_FL, False, Nothing, PO_UriDen, Nothing, PO_ErrMsg) <> RTN_OK Then
                GoTo PROC_EXIT
            End If

            RtnInt = RTN_OK

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)  '(1)は呼び出し元のメソッド
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
            & sf.GetMethod.ReflectedType.ToString & vbCrLf _
            & sf.GetMethod.Name
        End Try
PROC_EXIT:

        Return RtnInt

    End Function
    ''' <summary>
    ''' Builds the single detail line of the before slip from the order line and the shipment row.
    ''' The quantity is the outstanding HENK_ZAN. The billing period runs to the closing date, and
    ''' the amount comes from the closing type and product class. Basic-fee and insurance sub-lines
    ''' are then filled, each with its own tax split, and the line is appended to PO_UriDen.Bd.
    ''' </summary>
    Private Function SetUriden_MaeMei(ByRef PI_JyuDen As CLS_D06_Jyu.gtypJyuHd,
                                      ByRef PI_JyuMei As CLS_D06_Jyu.gtypJyuBd,
                                      ByRef PI_SyukkaDr As DataRow,
                                      ByRef PO_UriDen As CLS_D11_Uri.gtypUriHd,
                                      ByRef PO_ErrMsg As String) As Integer

        Dim NobeNissu As Decimal
        Dim RtnInt As Integer = -255
        Try
            PO_ErrMsg = ""

            ' Rounding kind for amounts, taken from the customer rounding flag copied onto the
            ' order header.
            Dim KingakuHasuuCD As Com07.Com07_RoundKbn = CType(PI_JyuDen.M32_KNG_HSU_FL, Com07.Com07_RoundKbn)
            '品目マスター検索
            FK02_Search_Hin(PI_JyuMei.HIN_CD, False, Nothing, FK02.FK02Siyokbn.SiyoAll)

            Dim UriBdVB As New CLS_D11_Uri.gtypUriBd
            With UriBdVB
                .Initialize()

                ' This method adds only one detail, so its sequence and line number are both 1.
                .MEI_SEQ = 1            '明細SEQ
                .LINE_NO = 1            '行番号
                If PO_UriDen.GENKAKE_FL = genmGenKakeFl.Cash Then    '伝区GEN_KAKEFLが1:現金
                    .DENKU_CD = "520"
                Else    '2:掛
                    .DENKU_CD = "510"
                End If
                .SOUKO_CD = ""        '倉庫CD
                .HIN_CD = PI_JyuMei.HIN_CD          '品物CD
                .HIN_NM1 = PI_JyuMei.HIN_NM1            '品物名1
                .KIKAKU = PI_JyuMei.KIKAKU          '規格
                .HIN_SYU_CD = CStr(PI_SyukkaDr("HIN_SYU_CD"))        '品種コード   D01から
                .KAZEI_CD = PI_JyuMei.KAZEI_CD           '課税区分
                '明細の課税区分から税率取得
                .ZEIRIT = MDL_FK14.FK14_GetZeirit(m_KazeiAll, .KAZEI_CD, PO_UriDen.DEN_YMD)
                ' The billed quantity is what is still outstanding after returns, not the original
                ' shipped quantity.
                .SUR = CDec(PI_SyukkaDr("HENK_ZAN"))     '数量
                .TANI_NM = PI_JyuMei.TANI_NM            '単位名

                '*************月次締切日計算***************
                Dim strMonPreTangetu As String = ""

                ' Finds the customer's previous closing date before this slip's billing-closing
                ' date. It sets the period start for non-Tudo slips and the insurance day count
                ' below.
                If Calc_PreSimeYmd(PO_UriDen.SIME_YMD,
                                   m_TargetToksk.SIME_YMD1.ToString.PadLeft(2, "0"c),
                                   m_TargetToksk.CHUKET_MD,
                                   m_TargetToksk.HONKET_MD,
                                   strMonPreTangetu,
                                   PO_ErrMsg) < RTN_OK Then
                    GoTo PROC_EXIT
                End If
                '*******************************************

                If PO_UriDen.SIME_TYPE = genmSimeType.Tudo Then
                    '開始日付入力
                    .KIKAN_FROM = CStr(PI_SyukkaDr("START_YMD"))
                Else
                    '前回が月次
                    If CStr(PI_SyukkaDr("START_YMD")) <= strMonPreTangetu Then
                        '開始日付入力
                        Dim wkDateTime As Date
                        wkDateTime = DateAdd(DateInterval.Day, 1, Com06_ToDate(strMonPreTangetu, DATESTR_TYPE.YMD))
                        .KIKAN_FROM = wkDateTime.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                    Else
                        '開始日付入力
                        .KIKAN_FROM = CStr(PI_SyukkaDr("START_YMD"))
                    End If
                End If
                ' The period always ends on the closing date as stored, so the after slip can
                ' reverse this exact span.
                .KIKAN_TO = m_KessanYmd

                '計算====================================================================
                If PO_UriDen.SIME_TYPE = genmSimeType.Tudo Then
                    ' For these three monthly product classes, whole months are charged at TANKA
                    ' and leftover days at one thirtieth of TANKA each, then rounded to a whole
                    ' amount. For example, SUR 2, one month and 15 days at 3000 gives 2×1×3000 +
                    ' 2×15×3000/30 = 9000.
                    If CInt(PI_SyukkaDr("HIN_SYU_BNR")) = genmHinSyuBnr.Rent_TukigimeOnly OrElse CInt(PI_SyukkaDr("HIN_SYU_BNR")) = genmHinSyuBnr.Rent_TukigimeKirikae OrElse CInt(PI_SyukkaDr("HIN_SYU_BNR")) = genmHinSyuBnr.Rent_TukigimeHiwariNew Then        'レンタル品とリース品は月単位
                        .TUKITANKA_KOTEI_FL = 1                  '月単価固定区分
                        FK21.CalcNissuTukisu(.KIKAN_FROM, .KIKAN_TO, .TUKISU, .NISSU, 0D)
                        .TANKA = PI_SyukkaDr("TANKA")
                        .KIN = Com07_RoundDecimal(.SUR * .TUKISU * .TANKA + (.SUR * .NISSU * .TANKA) / 30, 0, KingakuHasuuCD, False)
                        .GENTANKA = PI_SyukkaDr("GENTANKA")
                        .GENKA = Com07_RoundDecimal(.SUR * .TUKISU * .GENTANKA + (.SUR * .NISSU * .GENTANKA) / 30, 0, KingakuHasuuCD, False)
                    Else '日数指定しない
                        ' Daily-billed classes: off days outside the period are dropped, and the
                        ' rest are subtracted from the day count from CalcNobeNissu. For example,
                        ' 10 days with 2 off days inside the period, SUR 3 and TANKA 500 give
                        ' 3×8×500 = 12000.
                        .TUKISU = 0                               '平均月数
                        'off日指定割り対応
                        .OFF_YMD = CStr(PI_SyukkaDr("OFF_YMD"))         '除外日
                        .OFF_YMD_Lst = Com06.Com06_StrToList(.OFF_YMD, " ")
                        Trim_OffYmdLst_OutRange(.OFF_YMD_Lst, .KIKAN_FROM, .KIKAN_TO)
                        .OFF_YMD = Com06.Com06_ListToStr(.OFF_YMD_Lst, " ")
                        CalcNobeNissu(.KIKAN_FROM, .KIKAN_TO, NobeNissu, 0, 0)                   '延べ日数
                        .NISSU = NobeNissu - .OFF_YMD_Lst.Count
                        .TANKA = PI_SyukkaDr("TANKA")
                        .KIN = Com07_RoundDecimal(.SUR * .NISSU * .TANKA, 0, KingakuHasuuCD, False)
                        .GENTANKA = PI_SyukkaDr("GENTANKA")
                        .GENKA = Com07_RoundDecimal(.SUR * .NISSU * .GENTANKA, 0, KingakuHasuuCD, False)
                    End If
                Else '前回が月次の場合、前回開始から今回までの月数計をセット
                    If CInt(PI_SyukkaDr("HIN_SYU_BNR")) = genmHinSyuBnr.Rent_TukigimeOnly OrElse CInt(PI_SyukkaDr("HIN_SYU_BNR")) = genmHinSyuBnr.Rent_TukigimeKirikae OrElse CInt(PI_SyukkaDr("HIN_SYU_BNR")) = genmHinSyuBnr.Rent_TukigimeHiwariNew Then        'レンタル品とリース品は月単位
                        ' A period that starts the day after last month's closing is one full
                        ' month and is charged SUR×TANKA. Otherwise the inclusive day count is
                        ' prorated at thirtieths. For example, the 10th to the 25th is 16 days, so
                        ' SUR 2 at 3000 gives 2×16×3000/30 = 3200.
                        If m_KessanZengetuNextYmd = .KIKAN_FROM Then
                            .TUKITANKA_KOTEI_FL = 1                  '月単価固定区分
                            .TUKISU = 1                               '平均月数
                            .NISSU = 0
                            .TANKA = PI_SyukkaDr("TANKA")
                            .KIN = Com07_RoundDecimal(.SUR * .TANKA, 0, KingakuHasuuCD, False)
                            .GENTANKA = PI_SyukkaDr("GENTANKA")
                            .GENKA = Com07_RoundDecimal(.SUR * .GENTANKA, 0, KingakuHasuuCD, False)
                        Else
                            .TUKITANKA_KOTEI_FL = 1                  '月単価固定区分
                            .TUKISU = 0                               '平均月数
                            .NISSU = DateDiff(DateInterval.Day, CDate(Com06_DayFmt(.KIKAN_FROM)), CDate(Com06_DayFmt(.KIKAN_TO))) + 1
                            .TANKA = PI_SyukkaDr("TANKA")
                            .KIN = Com07_RoundDecimal(.SUR * .NISSU * .TANKA / 30, 0, KingakuHasuuCD, False)
                            .GENTANKA = PI_SyukkaDr("GENTANKA")
                            .GENKA = Com07_RoundDecimal(.SUR * .NISSU * .GENTANKA / 30, 0, KingakuHasuuCD, False)
                        End If
                    Else '日数指定しない
                        .TUKISU = 0                               '平均月数
                        'off日指定割り対応
                        .OFF_YMD = CStr(PI_SyukkaDr("OFF_YMD"))         '除外日
                        .OFF_YMD_Lst = Com06.Com06_StrToList(.OFF_YMD, " ")
                        Trim_OffYmdLst_OutRange(.OFF_YMD_Lst, .KIKAN_FROM, .KIKAN_TO)
                        .OFF_YMD = Com06.Com06_ListToStr(.OFF_YMD_Lst, " ")
                        CalcNobeNissu(.KIKAN_FROM, .KIKAN_TO, NobeNissu, 0, 0)                   '延べ日数
                        .NISSU = NobeNissu - .OFF_YMD_Lst.Count
                        .TANKA = PI_SyukkaDr("TANKA")
                        .KIN = Com07_RoundDecimal(.SUR * .NISSU * .TANKA, 0, KingakuHasuuCD, False)
                        .GENTANKA = PI_SyukkaDr("GENTANKA")
                        .GENKA = Com07_RoundDecimal(.SUR * .NISSU * .GENTANKA, 0, KingakuHasuuCD, False)
                    End If
                End If

                '消費税処理
                Select Case PO_UriDen.TAX_PROC_FL   'UriDen.TAX_PROC_FL =>ヘッダ税区分0:伝票内消費税、1:積上請求請求外税、3:伝票単位外税、
                    Case genmTaxProcFl.DenUti        '2:明細単位外税
                        '内税
                        '売上金額外税額、内消費税、外税額計算
                        Com07_CalcZeiOff(.KIN, .ZEIRIT, Com07.Com07_Zeikbn.Uti, CType(m_TargetToksk.TAX_HSU_FL, Com07.Com07_RoundKbn), .ZEIOFF, .ZEI)
                        '原価金額
                        Com07_CalcZeiOff(.GENKA, .ZEIRIT, Com07.Com07_Zeikbn.Uti, CType(m_TargetToksk.TAX_HSU_FL, Com07.Com07_RoundKbn), .GEN_ZEIOFF, .GEN_ZEI)
                    Case genmTaxProcFl.SeiqSoto, genmTaxProcFl.DenSoto, genmTaxProcFl.DenMeisaiSoto
                        '外税
                        '売上金額外税額、内消費税、外税額計算
                        Com07_CalcZeiOff(.KIN, .ZEIRIT, Com07.Com07_Zeikbn.Soto, CType(m_TargetToksk.TAX_HSU_FL, Com07.Com07_RoundKbn), .ZEIOFF, .ZEI)
                        '原価金額
                        Com07_CalcZeiOff(.GENKA, .ZEIRIT, Com07.Com07_Zeikbn.Soto, CType(m_TargetToksk.TAX_HSU_FL, Com07.Com07_RoundKbn), .GEN_ZEIOFF, .GEN_ZEI)
                    Case genmTaxProcFl.GyoSoto
                        '行外税
                        '売上金額外税額、内消費税、外税額計算
                        Com07_CalcZeiOff(.KIN, .ZEIRIT, Com07.Com07_Zeikbn.Soto, CType(m_TargetToksk.TAX_HSU_FL, Com07.Com07_RoundKbn), .ZEIOFF, .ZEI)
                        .IKKATUZEI = .ZEI
                        '原価金額
                        Com07_CalcZeiOff(.GENKA, .ZEIRIT, Com07.Com07_Zeikbn.Soto, CType(m_TargetToksk.TAX_HSU_FL, Com07.Com07_RoundKbn), .GEN_ZEIOFF, .GEN_ZEI)
                    Case Else
                        .ZEIOFF = .KIN '売上金額外税額、内消費税、外税額計算
                        .ZEI = 0
                        .GEN_ZEIOFF = .GENKA '原価金額
                        .GEN_ZEI = 0
                End Select

                '摘要＋計算期間　日数セット
                If .TUKISU <> 0 Then
                    .BIKOU = "決算調整 " & .KIKAN_FROM.Substring(4, 2) & "/" & .KIKAN_FROM.Substring(6, 2) & "-" & .KIKAN_TO.Substring(4, 2) & "/" & .KIKAN_TO.Substring(6, 2) & " " & (DateDiff(DateInterval.Day, CDate(Com06_DayFmt(.KIKAN_FROM)), CDate(Com06_DayFmt(.KIKAN_TO))) + 1) & "日分"
                Else
                    .BIKOU = "決算調整 " & .KIKAN_FROM.Substring(4, 2) & "/" & .KIKAN_FROM.Substring(6, 2) & "-" & .KIKAN_TO.Substring(4, 2) & "/" & .KIKAN_TO.Substring(6, 2) & " " & .NISSU & "日分"
                End If
                .INPMAN = gstrInpMan
                .KousinSiji = CLS_D11_Uri.enmKouSiji.Add

                ' The basic fee is copied only when the option is on and the order line has no
                ' RENT_ZUMI_KIKAN_FROM. Its unit price and amounts are taken from the order as
                ' they are, without proration, and only the tax rate is looked up again for the
                ' slip date.
                If m_chkKihonKeijo Then
                    If PI_JyuMei.RENT_ZUMI_KIKAN_FROM.Trim = "" Then  'レンタル含み在りは非表示

                        With .KihonLine
                            .KAZEI_CD = PI_JyuMei.KihonLine.KAZEI_CD
                            .ZEIRIT = MDL_FK14.FK14_GetZeirit(m_KazeiAll, .KAZEI_CD, PO_UriDen.DEN_YMD)
                            .TANKA = PI_JyuMei.KihonLine.TANKA
                            .KIN = PI_JyuMei.KihonLine.KIN
                            .GENTANKA = PI_JyuMei.KihonLine.GENTANKA
                            .GENKA = PI_JyuMei.KihonLine.GENKA

                            '消費税処理
                            Select Case PO_UriDen.TAX_PROC_FL   'UriDen.TAX_PROC_FL =>ヘッダ税区分0:伝票内消費税、1:積上請求請求外税、3:伝票単位外税、
                                Case genmTaxProcFl.DenUti        '2:明細単位外税
                                    '内税
                                    '売上金額外税額、内消費税、外税額計算
                                    Com07_CalcZeiOff(.KIN, .ZEIRIT, Com07.Com07_Zeikbn.Uti, CType(m_TargetToksk.TAX_HSU_FL, Com07.Com07_RoundKbn), .ZEIOFF, .ZEI)
                                    '原価金額
                                    Com07_CalcZeiOff(.GENKA, .ZEIRIT, Com07.Com07_Zeikbn.Uti, CType(m_TargetToksk.TAX_HSU_FL, Com07.Com07_RoundKbn), .GEN_ZEIOFF, .GEN_ZEI)
                                Case genmTaxProcFl.SeiqSoto, genmTaxProcFl.DenSoto, genmTaxProcFl.DenMeisaiSoto
                                    '外税
                                    '売上金額外税額、内消費税、外税額計算
                                    Com07_CalcZeiOff(.KIN, .ZEIRIT, Com07.Com07_Zeikbn.Soto, CType(m_TargetToksk.TAX_HSU_FL, Com07.Com07_RoundKbn), .ZEIOFF, .ZEI)
                                    '原価金額
                                    Com07_CalcZeiOff(.GENKA, .ZEIRIT, Com07.Com07_Zeikbn.Soto, CType(m_TargetToksk.TAX_HSU_FL, Com07.Com07_RoundKbn), .GEN_ZEIOFF, .GEN_ZEI)
                                Case genmTaxProcFl.GyoSoto
                                    '行外税
                                    '売上金額外税額、内消費税、外税額計算
                                    Com07_CalcZeiOff(.KIN, .ZEIRIT, Com07.Com07_Zeikbn.Soto, CType(m_TargetToksk.TAX_HSU_FL, Com07.Com07_RoundKbn), .ZEIOFF, .ZEI)
                                    .IKKATUZEI = .ZEI
                                    '原価金額
                                    Com07_CalcZeiOff(.GENKA, .ZEIRIT, Com07.Com07_Zeikbn.Soto, CType(m_TargetToksk.TAX_HSU_FL, Com07.Com07_RoundKbn), .GEN_ZEIOFF, .GEN_ZEI)
                                Case Else
                                    .ZEIOFF = .KIN '売上金額外税額、内消費税、外税額計算
                                    .ZEI = 0
                                    .GEN_ZEIOFF = .GENKA '原価金額
                                    .GEN_ZEI = 0
                            End Select
                            .KousinSiji = CLS_D11_Uri.enmKouSiji.Add
                        End With
                    End If
                End If

                ' lngHosyoNissu is the number of days charged for insurance. HOSYO_FROM_FL decides
                ' whether it counts from START_YMD or HAIT_YMD.
                Dim lngHosyoNissu As Long = 0
                '補償料設定
                '日数計算
                If PI_JyuDen.HOSYO_FROM_FL = genmHosyoFromFl.Kaishi_Bi Then '_73 = 補償料基本料請求開始日付区分  1:開始日付 0:入荷日付

                    '随時決算のケース
                    If PO_UriDen.SIME_TYPE = genmSimeType.Tudo Then
                        ' Tudo slips count inclusively from the shipment start to the period end.
                        lngHosyoNissu = DateDiff(DateInterval.Day, CDate(Com06_DayFmt(CStr(PI_SyukkaDr("START_YMD")))), CDate(Com06_DayFmt(.KIKAN_TO))) + 1
                    Else    '月次決算のケース
                        ' When the shipment started after the previous closing, days are counted
                        ' inclusively from the start. Otherwise they are counted from the previous
                        ' closing without the +1, which covers the days after it. For example,
                        ' with the previous closing on the 20th and an end on the 31st, 11 days
                        ' are counted.
                        If strMonPreTangetu < CStr(PI_SyukkaDr("START_YMD")) Then
                            'd06_jyalitの作成日付があっても始まりはd06.開始日付からにする
                            lngHosyoNissu = DateDiff(DateInterval.Day, CDate(Com06_DayFmt(CStr(PI_SyukkaDr("START_YMD")))), CDate(Com06_DayFmt(.KIKAN_TO))) + 1
                        Else
                            lngHosyoNissu = DateDiff(DateInterval.Day, CDate(Com06_DayFmt(strMonPreTangetu)), CDate(Com06_DayFmt(.KIKAN_TO)))
                        End If
                    End If
                Else
                    '入荷日付で期間計算
                    '随時決算のケース
                    If PO_UriDen.SIME_TYPE = genmSimeType.Tudo Then
                        ' Same counting as above, but measured from HAIT_YMD instead of START_YMD.
                        lngHosyoNissu = DateDiff(DateInterval.Day, CDate(Com06_DayFmt(CStr(PI_SyukkaDr("HAIT_YMD")))), CDate(Com06_DayFmt(.KIKAN_TO))) + 1
                    Else '月次決算のケース
                        If strMonPreTangetu < CStr(PI_SyukkaDr("HAIT_YMD")) Then
                            lngHosyoNissu = DateDiff(DateInterval.Day, CDate(Com06_DayFmt(CStr(PI_SyukkaDr("HAIT_YMD")))), CDate(Com06_DayFmt(.KIKAN_TO))) + 1
                        Else
                            lngHosyoNissu = DateDiff(DateInterval.Day, CDate(Com06_DayFmt(strMonPreTangetu)), CDate(Com06_DayFmt(.KIKAN_TO)))
                        End If
                    End If
                End If
                With .HosyoLine
                    .KAZEI_CD = PI_JyuMei.HosyoLine.KAZEI_CD            '_40 = 補償料課税区分  1:課税 0:非課税
                    .ZEIRIT = MDL_FK14.FK14_GetZeirit(m_KazeiAll, .KAZEI_CD, PO_UriDen.DEN_YMD)

                    ' A fixed-type item charges SUR × insurance days × TANKA. Otherwise the
                    ' insurance is HOSYO_RITU percent of the main line's amount and cost, with a
                    ' unit price of 0. For example, a main KIN of 12000 at a rate of 5 gives 600.
                    If FK02.gusrFK02_Hin.HOSYO_TYPE_FL = genmHosyoTypeFl.TeiGaku Then '52 HOSYO_GAKU_KIJUN_FL 1:定額 0:構成比
                        .TANKA = PI_JyuMei.HosyoLine.TANKA     '34 = 補償料目安金額
                        .KIN = Com07_RoundDecimal(UriBdVB.SUR * CDec(lngHosyoNissu) * .TANKA, 0, KingakuHasuuCD, False)
                        .GENTANKA = PI_JyuMei.HosyoLine.GENTANKA '80 = 補償料原価目安金額
                        .GENKA = Com07_RoundDecimal(UriBdVB.SUR * CDec(lngHosyoNissu) * .GENTANKA, 0, KingakuHasuuCD, False)
                    Else
                        .TANKA = 0
                        .KIN = Com07_RoundDecimal(UriBdVB.KIN / 100 * FK02.gusrFK02_Hin.HOSYO_RITU, 0, KingakuHasuuCD, False)
                        .GENTANKA = 0
                        .GENKA = Com07_RoundDecimal(UriBdVB.GENKA / 100 * FK02.gusrFK02_Hin.HOSYO_RITU, 0, KingakuHasuuCD, False)
                    End If

                    '売上伝票消費税処理
                    Select Case PO_UriDen.TAX_PROC_FL   'UriDen.TAX_PROC_FL =>ヘッダ税区分0:伝票内消費税、1:積上請求請求外税、3:伝票単位外税、
                        Case genmTaxProcFl.DenUti        '2:明細単位外税
                            '内税
                            '売上金額外税額、内消費税、外税額計算
                            Com07_CalcZeiOff(.KIN, .ZEIRIT, Com07.Com07_Zeikbn.Uti, CType(m_TargetToksk.TAX_HSU_FL, Com07.Com07_RoundKbn), .ZEIOFF, .ZEI)
                            '原価金額
                            Com07_CalcZeiOff(.GENKA, .ZEIRIT, Com07.Com07_Zeikbn.Uti, CType(m_TargetToksk.TAX_HSU_FL, Com07.Com07_RoundKbn), .GEN_ZEIOFF, .GEN_ZEI)
                        Case genmTaxProcFl.SeiqSoto, genmTaxProcFl.DenSoto, genmTaxProcFl.DenMeisaiSoto
                            '外税
                            '売上金額外税額、内消費税、外税額計算
                            Com07_CalcZeiOff(.KIN, .ZEIRIT, Com07.Com07_Zeikbn.Soto, CType(m_TargetToksk.TAX_HSU_FL, Com07.Com07_RoundKbn), .ZEIOFF, .ZEI)
                            '原価金額
                            Com07_CalcZeiOff(.GENKA, .ZEIRIT, Com07.Com07_Zeikbn.Soto, CType(m_TargetToksk.TAX_HSU_FL, Com07.Com07_RoundKbn), .GEN_ZEIOFF, .GEN_ZEI)
                        Case genmTaxProcFl.GyoSoto
                            '行外税
                            '売上金額外税額、内消費税、外税額計算
                            Com07_CalcZeiOff(.KIN, .ZEIRIT, Com07.Com07_Zeikbn.Soto, CType(m_TargetToksk.TAX_HSU_FL, Com07.Com07_RoundKbn), .ZEIOFF, .ZEI)
                            .IKKATUZEI = .ZEI
                            '原価金額
                            Com07_CalcZeiOff(.GENKA, .ZEIRIT, Com07.Com07_Zeikbn.Soto, CType(m_TargetToksk.TAX_HSU_FL, Com07.Com07_RoundKbn), .GEN_ZEIOFF, .GEN_ZEI)
                        Case Else
                            .ZEIOFF = .KIN '売上金額外税額、内消費税、外税額計算
                            .ZEI = 0
                            .GEN_ZEIOFF = .GENKA '原価金額
                            .GEN_ZEI = 0
                    End Select
                    .KousinSiji = CLS_D11_Uri.enmKouSiji.Add
                End With

                ' Appended only after the main line and both sub-lines are complete, so the slip
                ' always receives a finished line.
                PO_UriDen.Bd.Add(UriBdVB) '明細を伝票に追加

            End With

            RtnInt = RTN_OK

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)  '(1)は呼び出し元のメソッド
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
            & sf.GetMethod.ReflectedType.ToString & vbCrLf _
            & sf.GetMethod.Name
        End Try
PROC_EXIT:

        Return RtnInt

    End Function

    ''' <summary>
    ''' 決算後売上伝票を整える
    ''' </summary>
    ''' <param name="PI_motoDen"></param>
    ''' <param name="PO_Uriden"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SetUriden_Ato(ByRef PI_motoDen As CLS_D11_Uri.gtypUriHd,
                                    ByRef PO_Uriden As CLS_D11_Uri.gtypUriHd,
                                  ByRef PO_ErrMsg As String) As Integer

        Dim RtnInt As Integer = -255

        Try
            PO_ErrMsg = ""

            ' Dated the day after the closing date, so this slip falls into the following period.
            PO_Uriden.DEN_YMD = Com06_99toDD(m_KessanNextYmd)

            '売上年月日算出
            If FK01_CalcKessanYmd(PO_Uriden.DEN_YMD, PO_Uriden.SETL_YMD) < RTN_OK Then
                PO_ErrMsg = "決算年月日の算出に失敗しました"
                GoTo PROC_EXIT
            End If
            '月次締切日算出
            If FK01_CalcMonSimYmd(PO_Uriden.DEN_YMD, PO_Uriden.MON_SIMYMD) < RTN_OK Then
                PO_ErrMsg = "月次締切日の算出に失敗しました"
                GoTo PROC_EXIT
            End If

            ' Only Tudo slips take a new billing-closing date, written in Com06_DDto99 form. Other
            ' types keep the before slip's value.
            If PO_Uriden.SIME_TYPE = genmSimeType.Tudo Then
                PO_Uriden.SIME_YMD = Com06_DDto99(PO_Uriden.DEN_YMD)
            End If

            PO_Uriden.TEKI_NM = PI_motoDen.TEKI_NM.Replace("決算前", "決算後")

            PO_Uriden.KousinSiji = CLS_D11_Uri.enmKouSiji.Add

            ' Walks the lines from the last to the first. Each edited row is written back with
            ' RemoveAt and Insert at the same index, which keeps the line order and the indexes
            ' still to be visited unchanged.
            For r As Integer = PO_Uriden.Bd.Count - 1 To 0 Step -1

                ' Lines below gunyTAX_LAST_LINE_NO are detail lines built by SetUriden_Mae; the
                ' others are handled by the Else branch.
                If PO_Uriden.Bd(r).LINE_NO < gunyTAX_LAST_LINE_NO Then
                    Dim motoUriBd As New CLS_D11_Uri.gtypUriBd
                    With motoUriBd

                        motoUriBd = PO_Uriden.Bd(r)


                        ' Negating before the tax split gives tax with the opposite sign. For
                        ' example, a KIN of 9000 becomes -9000, and its tax is worked out from
                        ' -9000.
                        .KIN *= -1
                        .GENKA *= -1
                        ''''' 2019/04/16 課税区分は変えない
                        Select Case PO_Uriden.TAX_PROC_FL   'UriDen.TAX_PROC_FL =>ヘッダ税区分0:伝票内消費税、1:積上請求請求外税、3:伝票単位外税、
                            Case genmTaxProcFl.DenUti        '2:明細単位外税
                                '内税
                                '売上金額外税額、内消費税、外税額計算
                                Com07_CalcZeiOff(.KIN, .ZEIRIT, Com07.Com07_Zeikbn.Uti, CType(m_TargetToksk.TAX_HSU_FL, Com07.Com07_RoundKbn), .ZEIOFF, .ZEI)
                                '原価金額
                                Com07_CalcZeiOff(.GENKA, .ZEIRIT, Com07.Com07_Zeikbn.Uti, CType(m_TargetToksk.TAX_HSU_FL, Com07.Com07_RoundKbn), .GEN_ZEIOFF, .GEN_ZEI)
                            Case genmTaxProcFl.SeiqSoto, genmTaxProcFl.DenSoto, genmTaxProcFl.DenMeisaiSoto
                                '外税
                                '売上金額外税額、内消費税、外税額計算
                                Com07_CalcZeiOff(.KIN, .ZEIRIT, Com07.Com07_Zeikbn.Soto, CType(m_TargetToksk.TAX_HSU_FL, Com07.Com07_RoundKbn), .ZEIOFF, .ZEI)
                                '原価金額
                                Com07_CalcZeiOff(.GENKA, .ZEIRIT, Com07.Com07_Zeikbn.Soto, CType(m_TargetToksk.TAX_HSU_FL, Com07.Com07_RoundKbn), .GEN_ZEIOFF, .GEN_ZEI)
                            Case genmTaxProcFl.GyoSoto
                                '行外税
                                '売上金額外税額、内消費税、外税額計算
                                Com07_CalcZeiOff(.KIN, .ZEIRIT, Com07.Com07_Zeikbn.Soto, CType(m_TargetToksk.TAX_HSU_FL, Com07.Com07_RoundKbn), .ZEIOFF, .ZEI)
                                .IKKATUZEI = .ZEI
                                '原価金額
                                Com07_CalcZeiOff(.GENKA, .ZEIRIT, Com07.Com07_Zeikbn.Soto, CType(m_TargetToksk.TAX_HSU_FL, Com07.Com07_RoundKbn), .GEN_ZEIOFF, .GEN_ZEI)
                            Case Else
                                .ZEIOFF = .KIN '売上金額外税額、内消費税、外税額計算
                                .ZEI = 0
                                .GEN_ZEIOFF = .GENKA '原価金額
                                .GEN_ZEI = 0
                        End Select
                        .KousinSiji = CLS_D11_Uri.enmKouSiji.Add

                        ' The basic-fee sub-line is negated only when the option is on, matching
                        ' when SetUriden_MaeMei filled it.
                        If m_chkKihonKeijo Then
                            With .KihonLine
                                .KIN *= -1
                                .GENKA *= -1

                                Select Case PO_Uriden.TAX_PROC_FL   'UriDen.TAX_PROC_FL =>ヘッダ税区分0:伝票内消費税、1:積上請求請求外税、3:伝票単位外税、
                                    Case genmTaxProcFl.DenUti        '2:明細単位外税
                                        '内税
                                        '売上金額外税額、内消費税、外税額計算
                                        Com07_CalcZeiOff(.KIN, .ZEIRIT, Com07.Com07_Zeikbn.Uti, CType(m_TargetToksk.TAX_HSU_FL, Com07.Com07_RoundKbn), .ZEIOFF, .ZEI)
                                        '原価金額
                                        Com07_CalcZeiOff(.GENKA, .ZEIRIT, Com07.Com07_Zeikbn.Uti, CType(m_TargetToksk.TAX_HSU_FL, Com07.Com07_RoundKbn), .GEN_ZEIOFF, .GEN_ZEI)
                                    Case genmTaxProcFl.SeiqSoto, genmTaxProcFl.DenSoto, genmTaxProcFl.DenMeisaiSoto
                                        '外税
                                        '売上金額外税額、内消費税、外税額計算
                                        Com07_CalcZeiOff(.KIN, .ZEIRIT, Com07.Com07_Zeikbn.Soto, CType(m_TargetToksk.TAX_HSU_FL, Com07.Com07_RoundKbn), .ZEIOFF, .ZEI)
                                        '原価金額
                                        Com07_CalcZeiOff(.GENKA, .ZEIRIT, Com07.Com07_Zeikbn.Soto, CType(m_TargetToksk.TAX_HSU_FL, Com07.Com07_RoundKbn), .GEN_ZEIOFF, .GEN_ZEI)
                                    Case genmTaxProcFl.GyoSoto
                                        '行外税
                                        '売上金額外税額、内消費税、外税額計算
                                        Com07_CalcZeiOff(.KIN, .ZEIRIT, Com07.Com07_Zeikbn.Soto, CType(m_TargetToksk.TAX_HSU_FL, Com07.Com07_RoundKbn), .ZEIOFF, .ZEI)
                                        .IKKATUZEI = .ZEI
                                        '原価金額
                                        Com07_CalcZeiOff(.GENKA, .ZEIRIT, Com07.Com07_Zeikbn.Soto, CType(m_TargetToksk.TAX_HSU_FL, Com07.Com07_RoundKbn), .GEN_ZEIOFF, .GEN_ZEI)
                                    Case Else
                                        .ZEIOFF = .KIN '売上金額外税額、内消費税、外税額計算
                                        .ZEI = 0
                                        .GEN_ZEIOFF = .GENKA '原価金額
                                        .GEN_ZEI = 0
                                End Select
                                .KousinSiji = CLS_D11_Uri.enmKouSiji.Add
                            End With
                        End If

                        ' The insurance sub-line is always negated, because SetUriden_MaeMei
                        ' always fills it.
                        With .HosyoLine
                            .KIN *= -1
                            .GENKA *= -1

                            'MESAI_MZEI_KTG_FL => taxprocflに変更 2014/01/27
                            Select Case PO_Uriden.TAX_PROC_FL   'UriDen.TAX_PROC_FL =>ヘッダ税区分0:伝票内消費税、1:積上請求請求外税、3:伝票単位外税、
                                Case genmTaxProcFl.DenUti        '2:明細単位外税
                                    '内税
                                    '売上金額外税額、内消費税、外税額計算
                                    Com07_CalcZeiOff(.KIN, .ZEIRIT, Com07.Com07_Zeikbn.Uti, CType(m_TargetToksk.TAX_HSU_FL, Com07.Com07_RoundKbn), .ZEIOFF, .ZEI)
                                    '原価金額
                                    Com07_CalcZeiOff(.GENKA, .ZEIRIT, Com07.Com07_Zeikbn.Uti, CType(m_TargetToksk.TAX_HSU_FL, Com07.Com07_RoundKbn), .GEN_ZEIOFF, .GEN_ZEI)
                                Case genmTaxProcFl.SeiqSoto, genmTaxProcFl.DenSoto, genmTaxProcFl.DenMeisaiSoto
                                    '外税
                                    '売上金額外税額、内消費税、外税額計算
                                    Com07_CalcZeiOff(.KIN, .ZEIRIT, Com07.Com07_Zeikbn.Soto, CType(m_TargetToksk.TAX_HSU_FL, Com07.Com07_RoundKbn), .ZEIOFF, .ZEI)
                                    '原価金額
                                    Com07_CalcZeiOff(.GENKA, .ZEIRIT, Com07.Com07_Zeikbn.Soto, CType(m_TargetToksk.TAX_HSU_FL, Com07.Com07_RoundKbn), .GEN_ZEIOFF, .GEN_ZEI)
                                Case genmTaxProcFl.GyoSoto
                                    '行外税
                                    '売上金額外税額、内消費税、外税額計算
                                    Com07_CalcZeiOff(.KIN, .ZEIRIT, Com07.Com07_Zeikbn.Soto, CType(m_TargetToksk.TAX_HSU_FL, Com07.Com07_RoundKbn), .ZEIOFF, .ZEI)
                                    .IKKATUZEI = .ZEI
                                    '原価金額
                                    Com07_CalcZeiOff(.GENKA, .ZEIRIT, Com07.Com07_Zeikbn.Soto, CType(m_TargetToksk.TAX_HSU_FL, Com07.Com07_RoundKbn), .GEN_ZEIOFF, .GEN_ZEI)
                                Case Else
                                    .ZEIOFF = .KIN '売上金額外税額、内消費税、外税額計算
                                    .ZEI = 0
                                    .GEN_ZEIOFF = .GENKA '原価金額
                                    .GEN_ZEI = 0
                            End Select
                            .KousinSiji = CLS_D11_Uri.enmKouSiji.Add
                        End With
                        PO_Uriden.Bd.RemoveAt(r)
                        PO_Uriden.Bd.Insert(r, motoUriBd)
                    End With
                Else
                    ' For these rows only the lump tax is negated and CNTER is set to 1; amounts
                    ' and rates are left as copied.
                    Dim SaisyuUriBd As New CLS_D11_Uri.gtypUriBd
                    With SaisyuUriBd
                        SaisyuUriBd = PO_Uriden.Bd(r)
                        '過不足が発生しない
                        'user確認済み
                        .IKKATUZEI = .IKKATUZEI * -1

                        '基本料重ねない処理のために追加
                        .CNTER = 1                  ' 決算時にCounter=1をセット
                        .KousinSiji = CLS_D11_Uri.enmKouSiji.Add

                        PO_Uriden.Bd.RemoveAt(r)
                        PO_Uriden.Bd.Insert(r, SaisyuUriBd)
                    End With
                End If
            Next r

            RtnInt = RTN_OK

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)  '(1)は呼び出し元のメソッド
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
            & sf.GetMethod.ReflectedType.ToString & vbCrLf _
            & sf.GetMethod.Name
        End Try
PROC_EXIT:

        Return RtnInt

    End Function
    ''' <summary>
    ''' 前回決算年月を取得
    ''' </summary>
    ''' <param name="PI_KonSimeYmd"></param>
    ''' <param name="PI_SimeYmd1"></param>
    ''' <param name="PI_ChuketMD"></param>
    ''' <param name="PI_HonketMD"></param>
    ''' <param name="PO_PreSimeYmd"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Calc_PreSimeYmd(ByVal PI_KonSimeYmd As String, ByRef PI_SimeYmd1 As String, ByRef PI_ChuketMD As String, ByRef PI_HonketMD As String, ByRef PO_PreSimeYmd As String, ByRef PO_ErrMsg As String) As Integer

        Dim RtnInt As Integer = -255
        Try
            ' Eight spaces mark "not yet set" and match the width of a yyyyMMdd value.
            PO_PreSimeYmd = Space(8)
            '*************月次締切日計算***************
            Dim KonSimebi99 As String = Com06_DDto99(PI_KonSimeYmd)
            Dim KonSimebiFormat As String = ToYMDFormat(KonSimebi99, FORMAT_DATE_TYPE.SLASH_YMD)
            Dim KonTangetu As String = Left(KonSimebiFormat, 7)
            Dim KonSimeDate As String = Right(KonSimebiFormat, 2)
            ' Two-digit day strings compare as numbers. For example, with this closing on the 25th
            ' and SIME_YMD1 "20", the result is this month's 20th; with this closing on the 20th
            ' and SIME_YMD1 "20", it is last month's 20th.
            If PI_SimeYmd1 < KonSimeDate Then
                PO_PreSimeYmd = Left(PI_KonSimeYmd, 6) & PI_SimeYmd1
                PO_PreSimeYmd = Com06_99toDD(PO_PreSimeYmd)
            Else
                ' Starts from the 1st of this month, steps back one month and then puts SIME_YMD1
                ' in as the day.
                PO_PreSimeYmd = KonTangetu & "/01"
                PO_PreSimeYmd = DateAdd("m", -1, PO_PreSimeYmd).ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                PO_PreSimeYmd = Left(PO_PreSimeYmd, 6) & PI_SimeYmd1
                PO_PreSimeYmd = Com06_99toDD(PO_PreSimeYmd)
            End If

            '// 中途締め日の計算
            Dim ChuketsuShimebi As String
            If PI_ChuketMD.Trim <> "" Then
                ' A month-day earlier than this closing's month-day belongs to this year;
                ' otherwise it belongs to last year.
                If PI_ChuketMD < (Right(KonSimebi99, 4)) Then
                    ChuketsuShimebi = Left(KonSimebi99, 4) & PI_ChuketMD
                Else
                    ChuketsuShimebi = CInt(Left(KonSimebi99, 4)) - 1 & PI_ChuketMD
                End If
                ChuketsuShimebi = Com06_99toDD(ChuketsuShimebi)
            Else
                ChuketsuShimebi = Space(8)
            End If

            '// 本締め日の計算
            Dim HonketShimebi As String
            If PI_HonketMD.Trim <> "" Then
                If PI_HonketMD < (Right(KonSimebi99, 4)) Then
                    HonketShimebi = Left(KonSimebi99, 4) & PI_HonketMD
                Else
                    HonketShimebi = CInt(Left(KonSimebi99, 4)) - 1 & PI_HonketMD
                End If
                HonketShimebi = Com06_99toDD(HonketShimebi)
            Else
                HonketShimebi = Space(8)
            End If

            '// 本締め日が今回締日までであれば、本締め日にする
            If HonketShimebi.Trim <> "" AndAlso PO_PreSimeYmd < HonketShimebi AndAlso HonketShimebi < PI_KonSimeYmd Then
                PO_PreSimeYmd = HonketShimebi
                '// 中途締め日が今回締日までであれば、中途締め日にする
            ElseIf ChuketsuShimebi.Trim <> "" AndAlso PO_PreSimeYmd < ChuketsuShimebi AndAlso ChuketsuShimebi < PI_KonSimeYmd Then
                PO_PreSimeYmd = ChuketsuShimebi
            End If
            RtnInt = RTN_OK

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)  '(1)は呼び出し元のメソッド
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
            & sf.GetMethod.ReflectedType.ToString & vbCrLf _
            & sf.GetMethod.Name
        End Try
        Return RtnInt
    End Function

    ''' <summary>
    ''' Creates or overwrites the list file with a blank line and then a tab-separated header row.
    ''' The basic-fee column is present only when m_chkKihonKeijo is on, which matches the columns
    ''' KessanList_Add writes.
    ''' </summary>
    Public Function KessanList_Make(ByRef PO_ErrMsg As String) As Integer

        Dim RtnInt As Integer = -255
        Dim strSql As New Text.StringBuilder
        Try

            ' False opens the file in overwrite mode, so any list from an earlier run is replaced.
            ' StreamWriter's default UTF-8 encoding is used.
            Dim sw As New System.IO.StreamWriter(m_ListPath, False)
            sw.WriteLine("")
            strSql.Length = 0
            strSql.Append("受注No" & ControlChars.Tab)
            strSql.Append("得意先略名" & ControlChars.Tab)
            strSql.Append("現場名" & ControlChars.Tab)
            strSql.Append("商品コード" & ControlChars.Tab)
            strSql.Append("期間FROM" & ControlChars.Tab)
            strSql.Append("期間TO" & ControlChars.Tab)
            strSql.Append("数量" & ControlChars.Tab)
            strSql.Append("単価" & ControlChars.Tab)
            strSql.Append("金額" & ControlChars.Tab)
            If m_chkKihonKeijo Then
                strSql.Append("基本料" & ControlChars.Tab)
            End If
            strSql.Append("補償金" & ControlChars.Tab)
            strSql.Append("合計額" & ControlChars.Tab)
            strSql.Append("備考")
            sw.WriteLine(strSql.ToString)
            sw.Close()
            sw.Dispose()
            RtnInt = RTN_OK

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)  '(1)は呼び出し元のメソッド
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
            & sf.GetMethod.ReflectedType.ToString & vbCrLf _
            & sf.GetMethod.Name
        End Try

        Return RtnInt
    End Function
    ''' <summary>
    ''' Appends one tab-separated row describing PI_UriDen, taken from its first detail line. Text
    ''' fields are wrapped in double quotes, and numbers are formatted to the display digit
    ''' settings. The file is opened and closed on every call, so the header from KessanList_Make
    ''' stays first.
    ''' </summary>
    Private Function KessanList_Add(ByRef PI_JyuDen As CLS_D06_Jyu.gtypJyuHd,
                                    ByRef PI_UriDen As CLS_D11_Uri.gtypUriHd,
                                    ByRef PO_ErrMsg As String) As Integer

        Dim RtnInt As Integer = -255
        Dim strSql As New Text.StringBuilder
        Try


            Dim sw As New System.IO.StreamWriter(m_ListPath, True)
            strSql.Length = 0
            strSql.Append("""" & PI_JyuDen.JYU_NO & """" & ControlChars.Tab)
            strSql.Append("""" & PI_JyuDen.TOKSK_RM & """" & ControlChars.Tab)
            strSql.Append("""" & PI_JyuDen.GENBA_NM1.Trim & PI_JyuDen.GENBA_NM2.Trim & """" & ControlChars.Tab)
            strSql.Append("""" & PI_UriDen.Bd(0).HIN_CD & """" & ControlChars.Tab)
            strSql.Append("""" & Com06_DayFmt(PI_UriDen.Bd(0).KIKAN_FROM) & """" & ControlChars.Tab)
            strSql.Append("""" & Com06_DayFmt(PI_UriDen.Bd(0).KIKAN_TO) & """" & ControlChars.Tab)
            ' Quantity and unit price use the configured display decimals, while amounts use 0
            ' decimals.
            strSql.Append(Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(PI_UriDen.Bd(0).SUR.ToString, gKetaSUR_SYOSU_DISP)) & ControlChars.Tab)
            strSql.Append(Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(PI_UriDen.Bd(0).TANKA.ToString, gKetaTANKA_SYOSU_DISP)) & ControlChars.Tab)
            strSql.Append(Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(PI_UriDen.Bd(0).KIN.ToString, 0)) & ControlChars.Tab)

            If m_chkKihonKeijo Then
                strSql.Append(Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(PI_UriDen.Bd(0).KihonLine.KIN.ToString, 0)) & ControlChars.Tab)
            End If
            strSql.Append(Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(PI_UriDen.Bd(0).HosyoLine.KIN.ToString, 0)) & ControlChars.Tab)

            ' With exactly two lines, the second line's lump tax is added to the total. For
            ' example, a KIN of 9000, insurance of 450 and IKKATUZEI of 945 give 10395. With any
            ' other line count, the total is the amounts only, without tax.
            If PI_UriDen.Bd.Count = 2 Then
                If m_chkKihonKeijo Then
                    strSql.Append(Com06.ToCurrency(((PI_UriDen.Bd(0).KIN + PI_UriDen.Bd(0).KihonLine.KIN + PI_UriDen.Bd(0).HosyoLine.KIN) + PI_UriDen.Bd(1).IKKATUZEI).ToString()) & ControlChars.Tab)
                Else
                    strSql.Append(Com06.ToCurrency(((PI_UriDen.Bd(0).KIN + PI_UriDen.Bd(0).HosyoLine.KIN) + PI_UriDen.Bd(1).IKKATUZEI).ToString()) & ControlChars.Tab)
                End If
            Else
                If m_chkKihonKeijo Then
                    strSql.Append(Com06.ToCurrency(((PI_UriDen.Bd(0).KIN + PI_UriDen.Bd(0).KihonLine.KIN) + PI_UriDen.Bd(0).HosyoLine.KIN).ToString()) & ControlChars.Tab)
                Else
                    strSql.Append(Com06.ToCurrency(((PI_UriDen.Bd(0).KIN + PI_UriDen.Bd(0).HosyoLine.KIN)).ToString()) & ControlChars.Tab)
                End If
            End If
            strSql.Append("""" & PI_UriDen.Bd(0).BIKOU & """" & ControlChars.Tab)
            sw.WriteLine(strSql.ToString)
            sw.Close()
            sw.Dispose()
            RtnInt = RTN_OK

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)  '(1)は呼び出し元のメソッド
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
            & sf.GetMethod.ReflectedType.ToString & vbCrLf _
            & sf.GetMethod.Name
        End Try

        Return RtnInt
    End Function

    ''' <summary>
    ''' Delete-only run. It sets up the objects, the tax table and the closing date and opens a
    ''' transaction. DeleteKessan_Uriden then removes every adjustment slip for PI_KessanYmd, with
    ''' progress and cancel checked for each slip, and the work is committed. Any failure or cancel
    ''' leaves -255 and is rolled back in the Finally block, and the progress form is closed on
    ''' every exit.
    ''' </summary>
    Public Function FncKessanDeleteSyori(ByVal PI_KessanYmd As String, ByRef PO_ErrMsg As String) As Integer

        Dim RtnInt As Integer = -255
        Dim intRet As Integer
        Dim LockTime As String
        Dim bTransStart As Boolean = False

        Try
            'パラメータREF設定
            PO_ErrMsg = ""

            If m_clsToksk Is Nothing Then
                m_clsToksk = New CLS_M32_Toksk(gcnnMain)
            End If
            If m_clsJyu Is Nothing Then
                m_clsJyu = New CLS_D06_Jyu(gcnnMain)
            End If
            If m_clsUri Is Nothing Then
                m_clsUri = New CLS_D11_Uri(gcnnMain)
            End If

            intRet = MDL_FK14.FK14_SetKazeiInfo(m_KazeiAll, PO_ErrMsg)
            If intRet <> RTN_OK Then
                If intRet = 15 Then
                    PO_ErrMsg = "システムエラーです。" & vbNewLine & "（課税区分マスタのデータが空です。）"
                End If
                GoTo PROC_EXIT
            End If

            ' Must be set before DeleteKessan_Uriden, because its query reads the module field.
            m_KessanYmd = PI_KessanYmd


            LockTime = gcnnMain.GetSvrTime(False)

            ''トランザクション開始
            If gcnnMain.BeginTrans() <> RTN_OK Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                GoTo PROC_EXIT
            End If
            bTransStart = True


            'データセットdispose
            If Not m_ds Is Nothing Then
                m_ds.Dispose()
            End If
            m_ds = New DataSet

            'メッセージ・バー表示
            m_frmSyori.SetBarValue(1, 0, 0)

            'データ削除処理
            intRet = DeleteKessan_Uriden(LockTime, PO_ErrMsg, True)

            If intRet < RTN_OK Then
                GoTo PROC_EXIT
            End If

            'トランザクション終了
            If gcnnMain.Commit() <> RTN_OK Then
                PO_ErrMsg = "コミットに失敗しました。"
                GoTo PROC_EXIT
            End If
            bTransStart = False

            '正常終了
            RtnInt = RTN_OK

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)  '(1)は呼び出し元のメソッド
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
            & sf.GetMethod.ReflectedType.ToString & vbCrLf _
            & sf.GetMethod.Name
        Finally
            'トランザクション終了チェック
            If bTransStart = True Then
                '異常終了時はロールバック
                gcnnMain.RollBack()
                bTransStart = False
            End If
            Try
                If Not m_frmSyori Is Nothing Then
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try
PROC_EXIT:

        Return RtnInt

    End Function
End Module
