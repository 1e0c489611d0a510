' Imports staged order rows from m_ds_ImpJyu as order slips, then updates the matching cart
' records. DataImportJyu drives the run: it loads the numbering settings and the tax and slip-type
' masters, then lets MakeJyuLst turn each importable order number into one header with its lines
' in m_JyuHdLst. While building, every validation message is collected per ROW_NO in m_ImpErrLst
' through AddToImpErrLst. If any message was collected, MakeErrLogFile writes them out and the run
' stops before a transaction is opened. Otherwise InsertJyuDataFromList and DeleteCartList run
' inside one transaction, committed only when both return 0; every other path reaches the Finally
' block, which rolls it back.
Option Strict On
Option Explicit On

Imports System.IO
Imports System.Text

''' <summary>
''' As a Module, every member here is shared, so the lists below outlive a single call;
''' DataImportJyu clears the header, error and warning lists at the start of each run rather than
''' relying on fresh instances.
''' </summary>
Module ImportJyuData


    '=========================================================================================
    '[ 機能 ]　データ取込ﾓｼﾞｭｰﾙ（データ取込に必要なモジュール：受注関連）
    '
    '=========================================================================================

    '発注データ取込用
#Region "＜＜ 発注データ取込用共通定数・構造体・変数 ＞＞"

    Public Const C_URI_DENPYOUZEI_HINMEI As String = "消費税"

    ''' <summary>
    ''' Holds the one summary message built when validation fails; it is initialized, filled and
    ''' then added to g_Errmsg, which is where the caller finds that message instead of PO_ErrMsg.
    ''' </summary>
    Private m_OneErrMsg As gtypErrMsg
    ''' <summary>
    ''' Tax category master, loaded once per run by FK14_SetKazeiInfo and then read by
    ''' FK14_GetZeirit for each main line and guarantee line to find the rate for a tax code on the
    ''' order start date.
    ''' </summary>
    Private m_KazeiAll() As gtypFK14Kazei                   '課税区分マスタ構造体
    ''' <summary>
    ''' Order slip-type master loaded by FK07_SetDenkuLst at the start of each run; a load failure
    ''' stops the run before any import row is read.
    ''' </summary>
    Private m_DenkuAll() As gtypFK07Denku                   '伝区情報
    Private m_ImpDataErrLst As List(Of typImpErr) = New List(Of typImpErr)
    Private m_ImpDataErrLst_Den As List(Of typImpErr_Den) = New List(Of typImpErr_Den)
    ''' <summary>
    ''' One header per imported order number, each carrying its lines in Bd; MakeJyuLst fills it and
    ''' InsertJyuDataFromList writes it in list order, so its count also drives the insert progress
    ''' bar.
    ''' </summary>
    Private m_JyuHdLst As List(Of OrderService.gtypJyuHd) = New List(Of OrderService.gtypJyuHd)
    ''' <summary>
    ''' Validation messages grouped by source ROW_NO. Any entry here after MakeJyuLst makes
    ''' DataImportJyu write the log and stop with -50 before a transaction is opened.
    ''' </summary>
    Private m_ImpErrLst As List(Of typImpErr) = New List(Of typImpErr)
    ''' <summary>
    ''' Checked only after a successful commit; a non-empty list turns the result into 10 and is
    ''' written to the same log path that errors use.
    ''' </summary>
    Private m_ImpWrnLst As List(Of typImpErr) = New List(Of typImpErr)
    ''' <summary>
    ''' Numbering settings read by FK01_GetSaiban at the start of each run; SetJyuStructForAdd
    ''' checks SAIBANHOU to decide whether the slip number comes from the import data or is left
    ''' empty.
    ''' </summary>
    Private m_Saiban As typSaiban
    Private m_sHinSyuCd_Zei As String = ""
    Private g_sHinSyuCd_Zei As String = ""

#End Region

#Region "＜＜ 発注データ取込用構造体 ＞＞"

    Private Structure typTaxLine
        Dim MeiSeq As Integer
        Dim LineZei As Decimal
        Dim IkkatuZei As Decimal
        Public Sub Initialize()
            Me.MeiSeq = 0
            Me.LineZei = 0
            Me.IkkatuZei = 0
        End Sub
    End Structure

    Private Structure typBdTotal
        Dim LineCnt As Integer
        Dim KIN As Decimal
        Dim ZEIOFF As Decimal
        Dim ZEI As Decimal
        Dim IKKATUZEI As Decimal
        Public Sub Initialize()
            Me.LineCnt = 0
            Me.KIN = 0
            Me.ZEIOFF = 0
            Me.ZEI = 0
            Me.IKKATUZEI = 0
        End Sub
    End Structure

    Private Structure typTotalByZeirit
        Dim ZEIRIT As Decimal
        Dim KAZEI_CD As String
        Dim KAZEI_RM As String
        Dim IKKATUZEI As Decimal
        Dim HasuuZei As Decimal
        Dim KIN As Decimal
        Dim ZEIOFF As Decimal
        Dim ZEI As Decimal
        Public Sub Initialize()
            Me.ZEIRIT = 0
            Me.KAZEI_CD = ""
            Me.KAZEI_RM = ""
            Me.IKKATUZEI = 0
            Me.HasuuZei = 0
            Me.KIN = 0
            Me.ZEIOFF = 0
            Me.ZEI = 0
        End Sub
    End Structure

    ''' <summary>
    ''' One log entry: a source row number and all messages raised for it. Errors is Nothing until
    ''' Initialize runs, so AddToImpErrLst calls Initialize before adding the first message of a new
    ''' entry.
    ''' </summary>
    Private Structure typImpErr
        Dim LineNo As Integer
        Dim DenNo As String
        Dim Errors As List(Of String)
        Public Sub Initialize()
            Me.LineNo = 0
            Me.DenNo = ""
            Me.Errors = New List(Of String)
            Me.Errors.Clear()
        End Sub
    End Structure

    Structure typImpErr_Den
        Dim Imp_Key As String
        Public Sub Initialize()
            Me.Imp_Key = ""
        End Sub
    End Structure

    ''' <summary>
    ''' Wraps a single message string so it can be queued in g_Errmsg; Initialize resets it to an
    ''' empty string before each reuse.
    ''' </summary>
    Structure gtypErrMsg
        Dim strErrMsg As String
        Public Sub Initialize()
            Me.strErrMsg = ""
        End Sub
    End Structure

    ''' <summary>
    ''' Filled in one call to FK01_GetSaiban; the number range and counters are kept for the run,
    ''' while only SAIBANHOU is consulted in this module.
    ''' </summary>
    Private Structure typSaiban
        Dim DATA_NO As Integer
        Dim SAIBANHOU As DomainDefs.genmSaibanHou
        Dim DEN_NO As Integer
        Dim MIN_NO As Integer
        Dim MAX_NO As Integer
    End Structure

#End Region

    '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
    '[機能]  発注データ取込処理
    '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
    Public Function DataImportJyu(ByVal PI_OwnerForm As Form, ByVal PI_ErrLogFullPath As String, _
                                  ByRef PO_ErrMsg As String, ByRef PO_SaiWrnMsg As String) As Integer

        ' Result codes: 0 imported without warnings, 10 imported and committed with warnings, -50
        ' validation errors with nothing written, 100 cancelled while building or inserting, -100
        ' and -150 passed through from the insert, and -255 for everything else, including a
        ' cancel during the cart update, which leaves the cancel text in PO_ErrMsg.
        DataImportJyu = -255

        Dim intRtn As Integer
        Dim blnTraStart As Boolean = False
        Dim sw_ErrLog As StreamWriter = Nothing

        ' Every early exit jumps to EndRoutine at the end of this Try, so the Finally block runs
        ' on every path and is the single place where an open transaction is rolled back and the
        ' progress dialog closed.
        Try

            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""

            '●件数カウントクリア
            m_SyoriCnt.Initialize()

            'ヘッダー構造体リストをクリア
            m_JyuHdLst.Clear()
            ' Cleared here so that messages from a previous run in the same session cannot trip
            ' the error check or show up in the new log.
            m_ImpErrLst.Clear()
            m_ImpWrnLst.Clear()

            'Excel取込データエラーリストをクリア
            m_ImpDataErrLst_Den.Clear()

            'エラーメッセージ構造体をクリア
            g_Errmsg.Clear()

            '採番情報取得
            With m_Saiban
                ' Reads the numbering settings into m_Saiban using the server time; any nonzero
                ' result ends the run with PO_ErrMsg left as the callee set it, before any import
                ' data has been read.
                intRtn = FK01_GetSaiban(False, "4", _
                                        gcnnMain.GetSvrTime(True), _
                                        .SAIBANHOU, .DATA_NO, .DEN_NO, _
                                        PO_ErrMsg, _
                                        .MIN_NO, .MAX_NO)
                If intRtn <> 0 Then
                    GoTo EndRoutine
                End If
            End With

            '課税区分マスタを読み込む
            intRtn = FK14_SetKazeiInfo(m_KazeiAll, PO_ErrMsg)
            If intRtn <> 0 Then
                ' Only code 15 is mapped to a fixed message about the tax master; other nonzero
                ' codes keep whatever message the loader put in PO_ErrMsg.
                If intRtn = 15 Then
                    PO_ErrMsg = "システムエラーです。" & vbCrLf & _
                                "（課税区分マスタのデータが空です。）"
                End If
                GoTo EndRoutine
            End If
            g_sHinSyuCd_Zei = ""


            '伝区マスタを読み込む
            intRtn = FK07_SetDenkuLst("4", m_DenkuAll, Nothing, PO_ErrMsg, 1, "", False)
            ' As with the tax master, only code 15 is replaced by a fixed message; any failure
            ' here stops the run before the import data is touched.
            If intRtn <> 0 Then
                If intRtn = 15 Then
                    PO_ErrMsg = "システムエラーです。" & vbCrLf & _
                                "（受注伝区マスタのデータが不足しています。）"
                End If
                GoTo EndRoutine
            End If

            'WORKテーブルから受注構造体リストを作成
            '取込データチェックをしながら構造体に展開していきます
            'ここではデータチェックのエラーがある場合エラーメッセージを貯めておくだけ
            intRtn = MakeJyuLst(m_frmSyori, PO_ErrMsg)
            ' MakeJyuLst returns 0 even when rows failed validation; those failures show only as
            ' entries in m_ImpErrLst, which is why the count is checked inside Case 0.
            Select Case intRtn
                Case 0
                    ' Nothing has been written to the database yet, so stopping here needs no
                    ' rollback; the result is -50 and the summary goes to g_Errmsg rather than
                    ' PO_ErrMsg.
                    If m_ImpErrLst.Count > 0 Then
                        'データのチェックエラーがあった場合はエラーリスト帳票を出力します
                        'そして処理を中断します
                        DataImportJyu = -50

                        Call m_OneErrMsg.Initialize()
                        ' If the log cannot be written, the summary still goes out, only with
                        ' wording that says the log is missing; the run stops either way.
                        If MakeErrLogFile(m_ImpErrLst, PI_ErrLogFullPath) <> 0 Then
                            m_OneErrMsg.strErrMsg = "取込データにエラーがありましたが、" & vbCrLf & _
                                                    "エラーログを作成できませんでした。"
                        Else
                            m_OneErrMsg.strErrMsg = "取込データにエラーがありました。" & vbCrLf & _
                                                    "詳細は " & PI_ErrLogFullPath & " を参照して下さい。"
                        End If
                        m_OneErrMsg.strErrMsg = m_OneErrMsg.strErrMsg & vbCrLf & "取込処理を中断します。"

                        g_Errmsg.Add(m_OneErrMsg)

                        GoTo EndRoutine
                    End If

                Case 100
                    '中止ボタンが押されました
                    DataImportJyu = 100
                    GoTo EndRoutine

                ' Any other code, such as -255 after an exception or a failed master query, leaves
                ' the result at -255 with the callee's text in PO_ErrMsg.
                Case Else
                    GoTo EndRoutine

            End Select

            'データのチェックエラーがない場合、データの登録処理を行います
            If gcnnMain.BeginTrans() <> Com01Err.Success Then       '／／／トランザクション開始／／／
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                GoTo EndRoutine
            End If
            ' From here on, every jump to EndRoutine leaves this flag set, so the Finally block
            ' rolls back everything written so far unless Commit has succeeded.
            blnTraStart = True

            '構造体リストから発注データ登録
            intRtn = InsertJyuDataFromList(m_frmSyori, PO_ErrMsg, PO_SaiWrnMsg)
            ' -150 and -100 come from InsertOneDenpyo and 100 from the cancel button; all three
            ' are returned as they are, skip the commit and are rolled back in Finally. Any other
            ' nonzero code matches no case, so the result stays -255.
            Select Case intRtn
                Case -150, -100, 100
                    '（発注）パラメータが取得できませんでした、（発注）伝票データテーブルが更新中のため
                    '処理を中断しました、中止ボタンが押されました
                    DataImportJyu = intRtn

                ' Cart records are updated inside the same transaction as the inserted slips, so a
                ' failure in either rolls both back together.
                Case 0
                    '取込処理が完了していれば（0が返ってきていれば）取込OK
                    '取込処理終了後、処理が完了した明細を カートリストから削除する
                    intRtn = DeleteCartList(m_frmSyori, PO_ErrMsg)
                    ' A failed or cancelled cart update keeps the result at -255; the transaction
                    ' is still open, and the Finally block undoes the inserted slips as well.
                    If intRtn <> 0 Then
                        GoTo EndRoutine
                    End If

                    'データの登録が完了したので、コミットする
                    If gcnnMain.Commit() <> Com01Err.Success Then       '／／／コミット／／／
                        PO_ErrMsg = "コミットに失敗しました。"
                        GoTo EndRoutine
                    End If
                    ' Cleared right after a successful commit so the Finally block does not try to
                    ' roll back data that is already committed.
                    blnTraStart = False

                    ' Warnings do not undo the import: the data is already committed, and only the
                    ' result code and message tell the caller to look at the log.
                    If m_ImpWrnLst.Count > 0 Then
                        DataImportJyu = 10

                        'データの取込が完了していて警告が存在する場合、エラーリスト帳票を出力する
                        'そして処理を中断する
                        If MakeErrLogFile(m_ImpWrnLst, PI_ErrLogFullPath) <> 0 Then
                            PO_ErrMsg = "取込データに警告がありましたが、" & vbCrLf & _
                                        "エラーログを作成できませんでした。"

                        Else
                            PO_ErrMsg = "取込データに警告がありました。" & vbCrLf & _
                                        "詳細は " & PI_ErrLogFullPath & " を参照して下さい。"
                        End If
                    Else
                        '成功メッセージはフォームのTimerで表示する
                        DataImportJyu = 0
                    End If

            End Select

' Reached by GoTo from every failure and by falling through after success; the Catch below runs
' only on an exception.
EndRoutine:
        Catch ex As Exception
            ' GetFrame(0) is the frame of this method, so the message gives the exception text
            ' followed by this module's type and method name; the same pattern appears in each
            ' method below.
            Dim stTrace As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace
            Dim stFrame As System.Diagnostics.StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        stFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        stFrame.GetMethod.Name

        Finally
            ' True here means Commit was never reached or failed, so every path other than full
            ' success undoes the slips and cart updates written in this run.
            If blnTraStart = True Then
                gcnnMain.RollBack()       '／／／トランザクション終了／／／
                blnTraStart = False
            End If
            Try
                ' Closing the progress dialog has its own Try so a failure while closing cannot
                ' replace the result already set above.
                If m_frmSyori Is Nothing = False Then
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try
            Try
                If sw_ErrLog Is Nothing = False Then
                    sw_ErrLog.Close()
                    sw_ErrLog = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function

    '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
    '[機能]  作業用テーブル（App_BB01_UNYO・App_BB71_UNYO_BUN）のデータから
    '　　　　登録用発注構造体リストを作成する
    '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
    Private Function MakeJyuLst(ByRef PI_frmSyori As ProgressDialog, ByRef PO_ErrMsg As String) As Integer

        Dim intRtn As Integer

        '発注伝票データ構造体
        Dim typJyuHd As OrderService.gtypJyuHd = New OrderService.gtypJyuHd
        Dim typJyuBd As OrderService.gtypJyuBd = New OrderService.gtypJyuBd

        Dim intJyuBangou As Integer = 1
        Dim tabCart As New DataTable
        Dim htuNo = ""
        Dim soryoFl As Integer = 0

        ' Sorts the staged rows, then, for each order number with rows marked for import, builds
        ' one header and its lines and appends them to m_JyuHdLst. Validation failures (-50) from
        ' the header or line setters do not stop the build, since their messages are already in
        ' m_ImpErrLst. Any other nonzero result, an exception or the cancel button ends it, with
        ' 100 for cancel and -255 otherwise.
        MakeJyuLst = -255

        Try
            '構造体リストを初期化
            m_JyuHdLst.Clear()
            PO_ErrMsg = ""

            'データセットを発注番号順に並び替える
            '親を作成
            Dim sortedDataRows() As DataRow
            ' Sorting by customer, order date, order number and record number keeps the rows of
            ' one order together and puts its lines in RECORD_NO order, which the grouping and
            ' line numbering below rely on.
            sortedDataRows = m_ds_ImpJyu.Tables(0).Select(Nothing, "TOKSK_CD ASC,HTU_YMD ASC,HTU_NO ASC,RECORD_NO ASC ")

            Dim strHtuNo As String = ""
            ' Clone copies only the columns, so tabCart starts empty and receives the sorted rows
            ' one by one through ImportRow.
            tabCart = m_ds_ImpJyu.Tables(0).Clone()

            'ソートをかけたデータセットからデータテーブスに1行づつインポート
            For Each datRow As DataRow In sortedDataRows
                tabCart.ImportRow(datRow)
                ' ReadCnt counts changes of order number in sorted order over all rows, whatever
                ' their SYORI_FL; for order numbers A, A, B it ends at 2.
                If strHtuNo <> datRow("HTU_NO").ToString Then
                    m_SyoriCnt.ReadCnt += 1
                    strHtuNo = datRow("HTU_NO").ToString
                End If

            Next

            ' Phase 1 of the progress dialog runs over every staged row, including the ones
            ' skipped below, so the bar reaches the total.
            PI_frmSyori.ShowProgress(1, 0, tabCart.Rows.Count)

            For Cnt As Integer = 0 To tabCart.Rows.Count - 1

                ' Rows whose SYORI_FL is not the import value never produce a header or line; they
                ' still advance the progress bar.
                If CInt(tabCart.Rows(Cnt).Item("SYORI_FL")) <> enmSyoriFl.Torikomi Then
                    Continue For
                End If

                '構造体リストに追加
                If tabCart.Rows(Cnt).Item("HTU_NO").ToString <> htuNo Then
                    '更新確定されたものについて
                    intRtn = SetJyuStructForAdd(tabCart.Rows(Cnt), typJyuHd, PO_ErrMsg)
                    ' -50 means the header's errors are already in m_ImpErrLst, and the lines are
                    ' still built so they are checked too. Any other nonzero result stops the build.
                    If intRtn <> -50 AndAlso intRtn <> 0 Then
                        GoTo EndRoutine
                    End If

                    ' Remembering the order number after its header is built makes the remaining
                    ' rows of the same order fail the test above, so each order is built once and
                    ' those rows only advance the progress bar.
                    htuNo = tabCart.Rows(Cnt).Item("HTU_NO").ToString
                    ' Line numbers restart at 1 for each order; after the loop the value is one
                    ' past the last line, for example 5 for three product lines plus a shipping
                    ' line.
                    intJyuBangou = 1
                    ' The filter uses the order number and SYORI_FL = 2, so only the rows of this
                    ' order that are to be imported become lines.
                    Dim rowstmp() As Data.DataRow = tabCart.Select("HTU_NO = '" & SqlText(htuNo) & "' AND SYORI_FL = " & enmSyoriFl.Torikomi, "")

                    '行数分入る
                    For Cnt3 As Integer = 0 To rowstmp.Length - 1

                        '商品の場合
                        intRtn = SetJyuBdStructForAdd(rowstmp(Cnt3), typJyuHd, typJyuBd, intJyuBangou, 0, "", "", "", 0, PO_ErrMsg)
                        ' Same rule as for the header: -50 means the messages are logged and the
                        ' line is still added, so the rest of the order is checked too.
                        If intRtn <> -50 AndAlso intRtn <> 0 Then
                            GoTo EndRoutine
                        End If

                        ' Lines are added in the filter's row order, and each Add is followed by
                        ' incrementing the sequence, so JMEI_SEQ and LINE_NO stay consecutive.
                        typJyuHd.Bd.Add(typJyuBd)
                        intJyuBangou += 1

                        '送料判定処理　　外行の情報を保持
                        If Cnt3 = rowstmp.Length - 1 Then
                            ' The shipping amount is read from the first importable row of the
                            ' order, not from the current line, so it must be set on that row; a
                            ' value above 0 adds one extra line after the last product line.
                            If CDec(tabCart.Rows(Cnt).Item("SORYO_KIN")) > 0 Then
                                soryoFl = 1
                            End If
                            '送料がある場合は行を追加する
                            If soryoFl = 1 Then
                                ' The shipping line uses the last product row only for its order
                                ' number, dates and user fields, and takes its tax code, rate and
                                ' amount from the first row of the order.
                                intRtn = SetJyuBdStructForAdd(rowstmp(Cnt3), typJyuHd, typJyuBd, intJyuBangou, 1, _
                                                              tabCart.Rows(Cnt).Item("SORYO_KAZEI_URICD").ToString, _
                                                              tabCart.Rows(Cnt).Item("SORYO_ZEIRIT").ToString, _
                                                              typJyuHd.TAX_PROC_FL.ToString, _
                                                              CDec(tabCart.Rows(Cnt).Item("SORYO_KIN")), PO_ErrMsg)
                                If intRtn <> -50 AndAlso intRtn <> 0 Then
                                    GoTo EndRoutine
                                End If

                                typJyuHd.Bd.Add(typJyuBd)
                                intJyuBangou += 1
                            End If

                            ' Reset so the next order gets a shipping line only if its own first
                            ' row has an amount.
                            soryoFl = 0
                        End If

                    Next

                    '受注構造体ヘッダー・行数データを更新
                    intRtn = UpdateJyuStruct(typJyuHd, intJyuBangou, PO_ErrMsg)
                    ' Works out slip-level tax over the finished lines; unlike the setters, any
                    ' nonzero result here stops the whole build.
                    If intRtn <> 0 Then
                        GoTo EndRoutine
                    End If

                    '列、行共に更新したら構造体をセットする
                    m_JyuHdLst.Add(typJyuHd)


                End If

                '行追加
                PI_frmSyori.ShowProgress(1, Cnt + 1, tabCart.Rows.Count)
                ' DoEvents lets the dialog repaint and register a click on the cancel button,
                ' which is polled right after.
                Application.DoEvents()
                '中止ボタンがクリックされた
                If PI_frmSyori.CancelClicked = True Then
                    '処理を中止しますか？
                    MakeJyuLst = 100
                    ' Cancelling leaves m_JyuHdLst partly filled, but DataImportJyu stops on 100
                    ' before any insert, so the partial list is never written.
                    PO_ErrMsg = "処理を中止しました。"
                    GoTo EndRoutine
                End If

            Next

            ' Reached only after every row is processed; validation messages do not change this
            ' result, so the caller checks m_ImpErrLst separately.
            MakeJyuLst = 0

        Catch ex As Exception
            Dim stTrace As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace
            Dim stFrame As System.Diagnostics.StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        stFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        stFrame.GetMethod.Name
        End Try

' Early exits jump here with the result still -255, or 100 if the cancel branch set it.
EndRoutine:

    End Function

    '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
    '[機能]  インポート用エクセルから取り出したデータを発注構造体のヘッダーに登録する
    '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
    Private Function SetJyuStructForAdd(ByVal PI_ImpData As DataRow, _
                                        ByRef PO_HdStruct As OrderService.gtypJyuHd, _
                                        ByRef PO_ErrMsg As String) As Integer

        Dim intRtn As Integer
        Dim bln_LineErr As Boolean = False

        ' Builds the header from the first importable row of an order. If the settlement date
        ' cannot be derived, only that error is recorded and the remaining header fields keep what
        ' Initialize gave them. Date errors and the settlement failure return -50 with messages
        ' under the row's ROW_NO; an exception returns -255.
        SetJyuStructForAdd = -255

        Try
            PO_ErrMsg = ""

            '構造体をクリア
            Call PO_HdStruct.Initialize()

            '会社コード
            PO_HdStruct.KAISYA_CD = gstrKaiCd

            '伝票Noのセット（採番方法＝手動入力の場合はセットする）
            If m_Saiban.SAIBANHOU = DomainDefs.genmSaibanHou.Nyuryoku Then
                ' Takes 9 characters from index 13 of the order number; the customer slip number
                ' below takes 12 characters from index 10, so both slices end at index 21 and
                ' HTU_NO needs at least 22 characters, or Substring throws and this method returns
                ' -255.
                PO_HdStruct.JYU_NO = PI_ImpData.Item("HTU_NO").ToString.Substring(13, 9)       'ここで伝票番号指定

            Else
                ' Any numbering method other than manual entry leaves the slip number empty here.
                PO_HdStruct.JYU_NO = ""
            End If

            '伝票日付（サーバー時間をセット）
            PO_HdStruct.DEN_YMD = gcnnMain.GetSvrTime(True)

            '対象決算年月の取得（伝票日付＋販売年度マスタから決算年月取得）
            intRtn = FK01_CalcKessanYmd(PO_HdStruct.DEN_YMD, PO_HdStruct.SETL_YMD)
            ' Any failure here skips the whole Else branch, so customer, tax and date fields stay
            ' at their initialized values, while the lines built next still read them.
            If intRtn <> 0 Then
                If intRtn = -100 Then
                    PO_ErrMsg = "登録されている販売年度情報の最古の決算期より古い日付を" & vbCrLf & _
                                "受注日に指定することはできません。"
                End If

                ' Filed under ROW_NO like the date checks below. Messages are grouped in the log by
                ' that number.
                AddToImpErrLst(m_ImpErrLst, CInt(PI_ImpData.Item("ROW_NO")), PO_ErrMsg)
                bln_LineErr = True
            Else

                '（受注）開始日、（受注）納期日
                PO_HdStruct.START_YMD = PI_ImpData.Item("START_YMD").ToString
                PO_HdStruct.HAIT_YMD = PI_ImpData.Item("HAIT_YMD").ToString

                '納期日（配達日）のチェック
                If PI_ImpData.Item("HAIT_YMD").ToString.Trim = "" Then
                    PO_ErrMsg = "回答納期（配達日）が設定されていません"
                    AddToImpErrLst(m_ImpErrLst, CInt(PI_ImpData.Item("ROW_NO")), PO_ErrMsg)
                    bln_LineErr = True
                End If
                ' This is a string comparison, so it orders dates correctly only when both sides
                ' use the same fixed-width format. An empty date also compares below any nonempty
                ' date string, so an empty value records both messages for that row.
                If PI_ImpData.Item("HAIT_YMD").ToString < PO_HdStruct.DEN_YMD Then
                    PO_ErrMsg = "回答納期（配達日）は本日以降の日付を入力してください"
                    AddToImpErrLst(m_ImpErrLst, CInt(PI_ImpData.Item("ROW_NO")), PO_ErrMsg)
                    bln_LineErr = True
                End If

                'ﾌｸﾛｳ販売は受注登録時に納期時刻は設定しない
                PO_HdStruct.HAIT_TIME = ""
                '【取引先】
                PO_HdStruct.TOKSK_CD = PI_ImpData.Item("TOKSK_CD").ToString
                PO_HdStruct.TOKSK_NM1 = PI_ImpData.Item("Tok_TOKSK_NM1").ToString
                PO_HdStruct.TOKSK_NM2 = PI_ImpData.Item("Tok_TOKSK_NM2").ToString
                '【現場】
                PO_HdStruct.GENBA_CD = PI_ImpData.Item("GENBA_CD").ToString
                PO_HdStruct.GENBA_NM1 = PI_ImpData.Item("GENBA_NM1").ToString().Trim
                PO_HdStruct.GENBA_NM2 = PI_ImpData.Item("GENBA_NM2").ToString().Trim
                PO_HdStruct.TELNO = PI_ImpData.Item("TEL1").ToString().Trim
                PO_HdStruct.GOTANTOU = PI_ImpData.Item("GOTANTOU").ToString

                '伝票Noの切り出し
                PO_HdStruct.TOKSK_TNO = PI_ImpData.Item("HTU_NO").ToString.Substring(10, 12)
                'ヘッダー項ロード
                PO_HdStruct.GENKAKE_FL = CType(PI_ImpData.Item("Tok_GENKAKE_FL"), DomainDefs.genmGenKakeFl)              '原掛区分
                ' CType from the row value to these enums needs numeric values in the columns;
                ' anything else throws and this method returns -255.
                PO_HdStruct.SIME_TYPE = CType(PI_ImpData.Item("Tok_SIME_TYPE"), DomainDefs.genmSimeType)                 '仮締区分
                PO_HdStruct.TAX_PROC_FL = CType(PI_ImpData.Item("TAX_PROC_FL"), DomainDefs.genmTaxProcFl)                '消費税処理区分

                '担当の入力区分（運用カスタマイズで発注イ(110).INP_TAN_KBNの設定を適用する）
                If AppContext.gunyINP_TAN_KBN = DomainDefs.genmINP_TAN_KBN.Record Then
                    ' With the per-record setting, staff, department and office come from the
                    ' customer master columns; otherwise they come from the logged-in input user.
                    PO_HdStruct.TAN_CD = PI_ImpData.Item("Tok_EIG_TNT_CD").ToString
                    PO_HdStruct.BUKA_CD = PI_ImpData.Item("Tok_BUKA_CD").ToString
                    PO_HdStruct.JIGYOU_CD = PI_ImpData.Item("Tok_JIGYOU_CD").ToString
                Else
                    PO_HdStruct.TAN_CD = gstrInpMan
                    PO_HdStruct.BUKA_CD = gstrInpBuka
                    PO_HdStruct.JIGYOU_CD = gstrInpJigyou
                End If
                '案件、適入力項目はクリア
                PO_HdStruct.KENMEI = ""
                PO_HdStruct.TEKI_CD = ""
                PO_HdStruct.TEKI_NM = ""
                'メモ情報
                PO_HdStruct.MEMO = ""
                PO_HdStruct.CHECK_FL = DomainDefs.genmChkFl.Off                                             'チェックフラグ
                PO_HdStruct.DENHA_FL = DomainDefs.genmDenhaFl.Mi                                            '電発フラグ
                PO_HdStruct.HOSYO_FROM_FL = DomainDefs.genmHosyoFromFl.Kaishi_Bi    '保証期間開始日取得方法
                PO_HdStruct.IMPORT_FL = DomainDefs.genmImportDenFl.importData       'インポートデータフラグ

                PO_HdStruct.INPMAN = gstrInpMan

                ' The tax rounding code that follows maps "2" to UpDown and "1" to Up, and
                ' anything else, including an empty value, to Down.
                PO_HdStruct.M32_KNG_HSU_FL = CType(PI_ImpData.Item("Tok_KNG_HSU_FL"), DomainDefs.genmKngHsuFl)               '金額端数区分
                '消費税端数処理区分を設定する
                If PI_ImpData.Item("TAX_HSU_FL").ToString = "2" Then
                    PO_HdStruct.M32_TAX_HSU_FL = DomainDefs.genmTaxHsuFl.UpDown
                ElseIf PI_ImpData.Item("TAX_HSU_FL").ToString = "1" Then
                    PO_HdStruct.M32_TAX_HSU_FL = DomainDefs.genmTaxHsuFl.Up
                Else
                    PO_HdStruct.M32_TAX_HSU_FL = DomainDefs.genmTaxHsuFl.Down
                End If
                PO_HdStruct.M32_CNTER = -1
                ' The header is flagged Add so the insert treats it as a new slip.
                PO_HdStruct.KousinSiji = OrderService.enmKouSiji.Add

            End If

            ' -50 tells MakeJyuLst the messages are already logged and building should go on; 0
            ' means the header passed every check.
            If bln_LineErr = True Then
                SetJyuStructForAdd = -50
            Else
                SetJyuStructForAdd = 0
            End If

        Catch ex As Exception
            Dim stTrace As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace
            Dim stFrame As System.Diagnostics.StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        stFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        stFrame.GetMethod.Name
        End Try

    End Function

    '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
    '[機能]  インポート用エクセルから取り出したデータを発注構造体の明細に登録する
    '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
    Private Function SetJyuBdStructForAdd(ByRef PO_ImpData As DataRow, ByRef PO_HdStruct As OrderService.gtypJyuHd, _
                                            ByRef PO_BdStruct As OrderService.gtypJyuBd, _
                                            ByVal PI_BodySeq As Integer, ByVal PI_SoryoFl As Integer, _
                                            ByVal PI_SoryoKazeiUrlCd As String, ByVal PI_SoryoZeiritu As String, _
                                            ByVal PI_TaxProcFl As String, ByVal PI_SoryoKin As Decimal, _
                                            ByRef PO_ErrMsg As String) As Integer

        Dim decTukisu As Decimal
        Dim decNissu As Decimal
        Dim strSyosyaFrom As String = ""
        Dim bln_LineErr As Boolean = False
        Dim decHosyonisu As Decimal = 0
        Dim rtn As Com01Err
        Dim ds As DataSet = Nothing
        Dim sql As String
        Dim sWork As DataSet = Nothing
        Dim ret As Com01Err

        ' Builds one line from an import row. With PI_SoryoFl 0 it is a product line taken from
        ' the row itself; with 1 it is a shipping line whose product comes from the settings table
        ' and whose tax code, rate and amount come from the parameters. Validation and calculation
        ' failures are logged under the row's ROW_NO and return -50; failed master queries and
        ' exceptions return -255.
        SetJyuBdStructForAdd = -255

        Try
            PO_ErrMsg = ""

            '便区分が1の時は送料品目
            If PI_SoryoFl = 1 Then

                ' Follows customer, then sales staff, department and office to reach the office's
                ' warehouse code; the LEFT JOINs and ISNULL give an empty code when a link is
                ' missing, but the customer itself must exist.
                sql = ""
                sql &= "SELECT  "
                sql &= "ISNULL(M20.SOUKO_CD,'') AS SOUKO_CD  "
                sql &= "FROM M32_TOKSK AS M32 "
                sql &= "LEFT JOIN M29_TANTO AS M29 ON "
                sql &= "M29.TAN_CD = M32.EIG_TNT_CD AND   "
                sql &= "M29.KAISYA_CD = '" & SqlText(gstrKaiCd) & "' "
                sql &= "LEFT JOIN M28_BUKA AS M28 ON  "
                sql &= "M28.BUKA_CD = M29.BUKA_CD AND "
                sql &= "M28.KAISYA_CD = '" & SqlText(gstrKaiCd) & "' "
                sql &= "LEFT JOIN M20_JIGYOUSYO AS M20 ON  "
                sql &= "M20.JIGYOU_CD = M28.JIGYOU_CD AND "
                sql &= "M20.KAISYA_CD = '" & SqlText(gstrKaiCd) & "' "

                sql &= " WHERE "
                sql &= "M32.TOKSK_CD = '" & SqlText(PO_HdStruct.TOKSK_CD) & "' AND  "
                sql &= "M32.KAISYA_CD = '" & SqlText(gstrKaiCd) & "' "

                sWork = New DataSet

                ' Both failure branches set the same message and exit with -255, which makes
                ' MakeJyuLst stop the build.
                ret = gcnnMain.ExecuteAdapter(sql, sWork, "")
                If ret <> Com01Err.Success Then
                    If ret = Com01Err.Inv Then
                        ' On Com01Err.Inv no row was found, so the result stays at -255.
                        PO_ErrMsg = "事業所マスタの倉庫コード取得に失敗しました。"
                        Exit Function
                    Else
                        PO_ErrMsg = "事業所マスタの倉庫コード取得に失敗しました。"
                        Exit Function
                    End If
                End If

                ' Reads the shipping product code from the settings table and joins its product
                ' master row; the settings table is not filtered, and only the first row returned
                ' is used below.
                sql = ""
                sql &= "SELECT "
                sql &= " BB01.SORYO_HIN_CD AS SORYO_HIN_CD , M52.*,"
                sql &= " ISNULL(M62.HIN_SYU_BNR, 0) AS HIN_SYU_BNR, "
                ' The warehouse code found above is put into the query only for stocked products,
                ' so a non-stocked shipping product gets an empty code.
                sql &= " CASE WHEN ISNULL(M52.ZAIKO_YOUHI, 0) = 1 THEN '" & SqlText(CType(sWork.Tables(0).Rows(0)("SOUKO_CD"), String).Trim) & "' ELSE '' END AS SOUKO_CD "
                sql &= "FROM "
                sql &= " App_BB01_UNYO AS BB01 "
                sql &= " INNER JOIN M52_HIN AS M52 ON "
                sql &= " BB01.SORYO_HIN_CD = M52.HIN_CD AND "
                sql &= " M52.KAISYA_CD = '" & SqlText(gstrKaiCd) & "' "
                sql &= " LEFT JOIN M62_HIN_SYU AS M62 ON  "
                sql &= " M62.HIN_SYU_CD = M52.HIN_SYU_CD AND "
                sql &= " M62.KAISYA_CD = '" & SqlText(gstrKaiCd) & "' "

                ds = New DataSet

                ' Same handling as the warehouse lookup: any non-success result leaves -255 and
                ' stops the build.
                rtn = gcnnMain.ExecuteAdapter(sql, ds, "")
                If rtn <> Com01Err.Success Then
                    If rtn = Com01Err.Inv Then
                        PO_ErrMsg = "BtoB運用設定マスタの送料商品コード取得に失敗しました。"
                        Exit Function
                    Else
                        PO_ErrMsg = "BtoB運用設定マスタの送料商品コード取得に失敗しました。"
                        Exit Function
                    End If
                End If

            End If


            '構造体をクリア
            Call PO_BdStruct.Initialize()

            '未使用
            PO_BdStruct.DelChk = False

            '発注明細項目ロード
            PO_BdStruct.JMEI_SEQ = PI_BodySeq                                   '明細連番
            ' The sequence and the displayed line number are the same value, so lines read 1, 2, 3
            ' in build order.
            PO_BdStruct.LINE_NO = PI_BodySeq                                    '行番号

            '原掛区分により伝区を設定する
            If PO_HdStruct.GENKAKE_FL = DomainDefs.genmGenKakeFl.Kake Then
                ' The slip type follows the header's credit flag: one code for credit, the other
                ' for everything else. If the settlement date failed, the flag is still its
                ' initial value.
                PO_BdStruct.DENKU_CD = "410"
            Else
                PO_BdStruct.DENKU_CD = "420"
            End If

            PO_BdStruct.SYUKKA_FL = DomainDefs.genmSyukkaFl.Mi                       '出荷済フラグ
            '===========================================================================================
            'BtoB運用設定-送料品目取込
            '送料品目以外
            If PI_SoryoFl = 0 Then
                '品目コード
                '品目名１
                '品目名２
                '配送区分
                'バラ区分
                '入数
                '入数単位
                '単価（計算項目）
                '単価端数区分
                '包装商品区分
                'データは発注伝票データの品目コード（HIN_CD)をセットする
                '存在チェックは行わない（運用データの中で存在チェックを行う)
                PO_BdStruct.HIN_CD = PO_ImpData.Item("HIN_CD").ToString.Trim
                ' An empty product code is logged and building continues, so later field errors on
                ' the same row are also collected.
                If PO_BdStruct.HIN_CD.Trim = "" Then           '品目が空の場合
                    PO_ErrMsg = "ふくろう販売に登録されていない商品ｺｰﾄﾞです"
                    AddToImpErrLst(m_ImpErrLst, CInt(PO_ImpData.Item("ROW_NO")), PO_ErrMsg)
                    bln_LineErr = True
                End If
                PO_BdStruct.HIN_NM1 = PO_ImpData.Item("HIN_NM").ToString

                PO_BdStruct.KIKAKU = ""
                '在庫要否が1なら倉庫コードをロード
                If CInt(PO_ImpData.Item("Hin_ZAIKO_YOUHI").ToString) = 1 Then
                    ' A warehouse code is copied only for stocked products; otherwise SOUKO_CD
                    ' keeps what Initialize set.
                    PO_BdStruct.SOUKO_CD = PO_ImpData.Item("Hin_SOUKO_CD").ToString
                End If
                '数量
                PO_BdStruct.SUR = CDec(PO_ImpData.Item("SUR"))                                 '数量
                '単位名
                PO_BdStruct.TANI_NM = PO_ImpData.Item("TANI_NM").ToString.Trim                 '単位名
                '品種コード
                PO_BdStruct.HIN_SYU_CD = PO_ImpData.Item("HIN_SYU_CD").ToString                'システム取込
                '品種区分
                PO_BdStruct.HIN_SYU_BNR = CType(PO_ImpData.Item("HIN_SYU_BNR"), DomainDefs.genmHinSyuBnr) 'システム取込
                '変更日まで
                PO_BdStruct.HENK_YMD = PO_ImpData.Item("HENK_YMD").ToString
                '月数、日数
                If PO_BdStruct.HENK_YMD.Trim <> "" Then
                    ' Months, days and guarantee days are computed only when a change date is
                    ' given, from the order's start date and the customer's closing day.
                    Call FK21.CalcYoteiNissu(PO_BdStruct.HIN_SYU_BNR, PO_HdStruct.START_YMD, PO_BdStruct.HENK_YMD.Trim, decTukisu, decNissu, decHosyonisu, CInt(PO_ImpData.Item("Tok_SIME_YMD1")))
                End If
                ' These locals start at 0 on every call, so a line without a change date stores 0
                ' months and 0 days.
                PO_BdStruct.TUKISU = decTukisu          '月数
                PO_BdStruct.NISSU = decNissu            '日数
                '配送区分
                PO_BdStruct.HAIT_KBN = PO_ImpData.Item("HAIT_KBN").ToString
                '変更可能区分
                'レンタルリース以上の時にセット
                If PO_BdStruct.HIN_SYU_BNR >= DomainDefs.genmHinSyuBnr.Rent_Ikkatu Then
                    ' HENK_KBN and the amount calculation below apply only to categories ordered
                    ' at or after Rent_Ikkatu in genmHinSyuBnr; other lines take KIN directly from
                    ' the import row.
                    PO_BdStruct.HENK_KBN = PO_ImpData.Item("HENK_KBN").ToString
                End If
                '保証日数（計算項目）
                PO_BdStruct.HOSYO_NISSU = CInt(PO_ImpData.Item("HOSYO_NISSU"))
                '日割単価
                'リースの切替のみ管理
                If PO_BdStruct.HIN_SYU_BNR = DomainDefs.genmHinSyuBnr.Rent_TukigimeKirikae Then
                    ' Only the monthly switch category keeps a daily unit price; for others
                    ' TANKA_HIWARI keeps its initialized value and is still passed to the amount
                    ' calculation.
                    PO_BdStruct.TANKA_HIWARI = CDec(PO_ImpData.Item("TANKA_HIWARI"))
                End If
                '単価値
                PO_BdStruct.TANKA = CDec(PO_ImpData.Item("TANKA"))
                '金額（計算項目）
                If PO_BdStruct.HIN_SYU_BNR >= DomainDefs.genmHinSyuBnr.Rent_Ikkatu Then
                    '金額計算
                    If FK22_AutoCalc_Kin_Jyu(PO_BdStruct.DENKU_CD, PO_BdStruct.HIN_SYU_BNR, _
                                             PO_BdStruct.SUR, PO_BdStruct.TANKA, PO_BdStruct.TANKA_HIWARI, _
                                             PO_BdStruct.TUKISU, PO_BdStruct.NISSU, decHosyonisu, PO_BdStruct.HOSYO_NISSU, _
                                             PO_HdStruct.M32_KNG_HSU_FL, PO_BdStruct.KIN, PO_ErrMsg) <> 0 Then
                        ' PO_ErrMsg now holds the calculator's message, which is logged under the
                        ' source row; the same pattern follows each calculation below.
                        AddToImpErrLst(m_ImpErrLst, CInt(PO_ImpData.Item("ROW_NO")), PO_ErrMsg)
                        bln_LineErr = True
                    End If

                Else
                    '通常
                    PO_BdStruct.KIN = CDec(PO_ImpData.Item("KIN"))
                End If
                '仕入先コード
                PO_BdStruct.SIRSK_CD = ""
                '備考
                PO_BdStruct.BIKOU = ""
                'チェック有無
                PO_BdStruct.CHECK_MK = DomainDefs.genmCheckMK.Off                          'チェックマーク
                'ロード銘柄課税区分
                PO_BdStruct.KAZEI_CD = PO_ImpData.Item("KAZEI_URICD").ToString
                strSyosyaFrom = PO_HdStruct.START_YMD
                ' The rate is looked up for the line's tax code as of the order start date and
                ' reused for both the sales tax and cost tax calculations below.
                PO_BdStruct.ZEIRIT = FK14_GetZeirit(m_KazeiAll, PO_BdStruct.KAZEI_CD, strSyosyaFrom)     '消費税率
                '行消費税計算処理
                If FK22_AutoCalc_LineZei(PO_BdStruct.KIN, PO_HdStruct.TAX_PROC_FL, PO_HdStruct.M32_TAX_HSU_FL, _
                                         PO_BdStruct.ZEIRIT, _
                                         PO_BdStruct.ZEIOFF, PO_BdStruct.ZEI, PO_ErrMsg) <> 0 Then
                    AddToImpErrLst(m_ImpErrLst, CInt(PO_ImpData.Item("ROW_NO")), PO_ErrMsg)
                    bln_LineErr = True
                End If
                ' Lump tax on the main line is fixed at 0; only the base and guarantee lines of
                ' rental items carry IKKATUZEI.
                PO_BdStruct.IKKATUZEI = 0
                '原単価（計算項目）
                Select Case PO_BdStruct.HIN_SYU_BNR
                    ' The cost unit price column depends on category: the lump one for
                    ' Rent_Ikkatu, the daily one for the two day-closing categories, and the
                    ' monthly one for all others, including non-rental lines.
                    Case DomainDefs.genmHinSyuBnr.Rent_Ikkatu
                        '一括計上の場合は一括原単価抜き
                        PO_BdStruct.GENTANKA = CDec(PO_ImpData.Item("Hin_HGEN_TNK_NUKI"))
                    Case DomainDefs.genmHinSyuBnr.Rent_HigimeIkkatu, DomainDefs.genmHinSyuBnr.Rent_Higime
                        '日締リース一括はその他
                        PO_BdStruct.GENTANKA = CDec(PO_ImpData.Item("Hin_HGEN_TNK_NUKI_HI"))
                    Case Else
                        '月締リース一括その他はその他
                        PO_BdStruct.GENTANKA = CDec(PO_ImpData.Item("Hin_HGEN_TNK_NUKI_TUKI"))
                End Select

                ' Cost uses the same months, days and guarantee days as the sales amount, so both
                ' cover the same period.
                If FK22_AutoCalc_Genka(PO_BdStruct.DENKU_CD, PO_BdStruct.HIN_SYU_BNR, PO_BdStruct.SUR, _
                                        PO_BdStruct.GENTANKA, PO_BdStruct.TUKISU, PO_BdStruct.NISSU, decHosyonisu, _
                                        PO_BdStruct.HOSYO_NISSU, PO_BdStruct.GENKA, PO_ErrMsg) <> 0 Then
                    AddToImpErrLst(m_ImpErrLst, CInt(PO_ImpData.Item("ROW_NO")), PO_ErrMsg)
                    bln_LineErr = True
                End If
                '原消費税（行）（計算項目）
                '消費税計算処理
                If FK22_AutoCalc_LineZei(PO_BdStruct.GENKA, PO_HdStruct.TAX_PROC_FL, PO_HdStruct.M32_TAX_HSU_FL, _
                                        PO_BdStruct.ZEIRIT, _
                                        PO_BdStruct.GEN_ZEIOFF, PO_BdStruct.GEN_ZEI, PO_ErrMsg) <> 0 Then
                    AddToImpErrLst(m_ImpErrLst, CInt(PO_ImpData.Item("ROW_NO")), PO_ErrMsg)
                    bln_LineErr = True
                End If
                '未使用
                PO_BdStruct.B_MIT_NO = ""                               '見積番号
                ' Source order number, record number and user fields are carried onto the line so
                ' the slip can be traced back to its cart record.
                PO_BdStruct.B_HTU_NO = PO_ImpData.Item("HTU_NO").ToString                            '発注番号
                PO_BdStruct.B_RECORD_NO = PO_ImpData.Item("RECORD_NO").ToString                       'レコードNo
                ' Slashes are removed and the first 8 characters kept, so a yyyy/MM/dd value
                ' becomes yyyyMMdd; a value shorter than 8 characters after removal throws.
                PO_BdStruct.B_KIBOU_NOUKI_YMD = PO_ImpData.Item("START_YMD").ToString.Replace("/", "").Substring(0, 8)                 '希望納期日
                PO_BdStruct.B_MIT_YMD = ""                              '見積日付
                PO_BdStruct.B_HTU_YMD = PO_ImpData.Item("HTU_YMD").ToString.Replace("/", "")    '発注日
                PO_BdStruct.B_USER_NAME = PO_ImpData.Item("USER_NAME").ToString   '利用者
                PO_BdStruct.B_USER_MAIL = PO_ImpData.Item("USER_MAIL").ToString   '利用者メール
                PO_BdStruct.INPMAN = gstrInpMan                         '入力者
                PO_BdStruct.KousinSiji = OrderService.enmKouSiji.Add

                ' ===========================================================================================
                '================= 明細商品区分により、以下の明細行が分かれる================================
                ' ===========================================================================================
                If PO_BdStruct.HIN_SYU_BNR >= DomainDefs.genmHinSyuBnr.Rent_Ikkatu Then

                    '基本行
                    With PO_BdStruct.KihonLine
                        ' The base line shares the main line's tax code and rate but has its own
                        ' unit price and amount from TANKA_NUKI_KIHON.
                        .KAZEI_CD = PO_BdStruct.KAZEI_CD                     '課税区分
                        .ZEIRIT = PO_BdStruct.ZEIRIT                         '消費税率

                        '基本単価、基本金額を登録
                        .TANKA = CDec(PO_ImpData.Item("TANKA_NUKI_KIHON"))          '基本単価
                        If FK22_AutoCalc_KihonKin(PO_BdStruct.DENKU_CD, PO_BdStruct.HIN_SYU_BNR, _
                                                  PO_BdStruct.SUR, .TANKA, PO_HdStruct.M32_KNG_HSU_FL, _
                                                  .KIN, PO_ErrMsg) <> 0 Then    '計算項目
                            AddToImpErrLst(m_ImpErrLst, CInt(PO_ImpData.Item("ROW_NO")), PO_ErrMsg)
                            bln_LineErr = True
                        End If

                        '行消費税計算処理
                        If FK22_AutoCalc_LineZei(.KIN, PO_HdStruct.TAX_PROC_FL, PO_HdStruct.M32_TAX_HSU_FL, _
                                                 .ZEIRIT, _
                                                 .ZEIOFF, .ZEI, PO_ErrMsg) <> 0 Then              '計算項目
                            AddToImpErrLst(m_ImpErrLst, CInt(PO_ImpData.Item("ROW_NO")), PO_ErrMsg)
                            bln_LineErr = True
                        End If

                        '一括消費税の計算
                        If PO_HdStruct.TAX_PROC_FL = DomainDefs.genmTaxProcFl.GyoSoto Then
                            ' With per-line external tax the base line's tax is also recorded as
                            ' lump tax; with any other tax mode it is 0.
                            .IKKATUZEI = .ZEI
                        Else
                            .IKKATUZEI = 0
                        End If

                        '原単価抜
                        .GENTANKA = 0
                        '原単価金額 
                        .GENKA = 0
                        '行原消費税計算処理  原単価が０なので、原単価を計算をしても、金額０が返ってくるのみ
                        If FK22_AutoCalc_LineZei(.GENKA, PO_HdStruct.TAX_PROC_FL, PO_HdStruct.M32_TAX_HSU_FL, _
                                                 .ZEIRIT, _
                                                 .GEN_ZEIOFF, .GEN_ZEI, PO_ErrMsg) <> 0 Then                     '計算項目
                            AddToImpErrLst(m_ImpErrLst, CInt(PO_ImpData.Item("ROW_NO")), PO_ErrMsg)
                            bln_LineErr = True
                        End If
                        ' The base line is flagged Add, so it is written together with the new
                        ' slip.
                        .CNTER = -1
                        '削除フラグ初期化
                        .KousinSiji = OrderService.enmKouSiji.Add
                    End With
                    '保証行
                    With PO_BdStruct.HosyoLine
                        '個別にデータセット
                        '課税区分コード 
                        .KAZEI_CD = PO_ImpData.Item("KAZEI_URICD_HOSYO").ToString                '課税区分
                        strSyosyaFrom = PO_HdStruct.START_YMD
                        ' The guarantee line has its own tax code, looked up on the same start
                        ' date as the main line.
                        .ZEIRIT = FK14_GetZeirit(m_KazeiAll, .KAZEI_CD, strSyosyaFrom)
                        '保証対象はリースのみ
                        '保証区分=Aの場合は0、％の時は1

                        If CInt(PO_ImpData.Item("Hin_HOSYO_TYPE_FL")) = DomainDefs.genmHosyoType.Rate Then
                            '保証金額
                            If FK22_AutoCalc_HosyoKin(PO_BdStruct.DENKU_CD, PO_BdStruct.HIN_SYU_BNR, PO_BdStruct.KIN, _
                                                      CInt(PO_ImpData.Item("Hin_HOSYO_RITU")), PO_HdStruct.M32_KNG_HSU_FL, .KIN, PO_ErrMsg) <> 0 Then
                                ' Rate-type guarantees take the main line's amount and the
                                ' product's guarantee rate; the cost version below rounds with
                                ' UpDown instead of the customer's rounding setting.
                                AddToImpErrLst(m_ImpErrLst, CInt(PO_ImpData.Item("ROW_NO")), PO_ErrMsg)
                                bln_LineErr = True
                            End If
                            '保証原価（原単価）
                            If FK22_AutoCalc_HosyoKin(PO_BdStruct.DENKU_CD, PO_BdStruct.HIN_SYU_BNR, PO_BdStruct.GENKA, _
                                                      CInt(PO_ImpData.Item("Hin_HOSYO_RITU")), DomainDefs.genmKngHsuFl.UpDown, .GENKA, PO_ErrMsg) <> 0 Then
                                AddToImpErrLst(m_ImpErrLst, CInt(PO_ImpData.Item("ROW_NO")), PO_ErrMsg)
                                bln_LineErr = True
                            End If
                        Else

                            '下取り、保証外注は単価設定できる（設定単価＋計算項目金額)
                            .TANKA = CDec(PO_ImpData.Item("TANKA_NUKI_HOSYO"))        '保証単価
                            ' Other guarantee types use their own unit price with quantity, months
                            ' and days, and carry no cost.
                            If FK22_AutoCalc_HosyoKin(PO_BdStruct.DENKU_CD, PO_BdStruct.HIN_SYU_BNR, PO_BdStruct.SUR, _
                                                      .TANKA, PO_BdStruct.TUKISU, PO_BdStruct.NISSU, PO_HdStruct.M32_KNG_HSU_FL, .KIN, PO_ErrMsg) <> 0 Then
                                AddToImpErrLst(m_ImpErrLst, CInt(PO_ImpData.Item("ROW_NO")), PO_ErrMsg)
                                bln_LineErr = True
                            End If

                            '下取り、保証外注の場合原単価はない
                            .GENTANKA = 0
                            .GENKA = 0

                        End If


                        '行消費税計算処理
                        If FK22_AutoCalc_LineZei(.KIN, PO_HdStruct.TAX_PROC_FL, PO_HdStruct.M32_TAX_HSU_FL, _
                                                 .ZEIRIT, _
                                                 .ZEIOFF, .ZEI, PO_ErrMsg) <> 0 Then                '計算項目
                            AddToImpErrLst(m_ImpErrLst, CInt(PO_ImpData.Item("ROW_NO")), PO_ErrMsg)
                            bln_LineErr = True
                        End If
                        '一括消費税の計算
                        If PO_HdStruct.TAX_PROC_FL = DomainDefs.genmTaxProcFl.GyoSoto Then
                            ' As for the base line, lump tax is kept only with per-line external
                            ' tax.
                            .IKKATUZEI = .ZEI
                        Else
                            .IKKATUZEI = 0
                        End If
                        '行原消費税計算処理
                        If FK22_AutoCalc_LineZei(.GENKA, PO_HdStruct.TAX_PROC_FL, PO_HdStruct.M32_TAX_HSU_FL, _
                                                 .ZEIRIT, _
                                                 .GEN_ZEIOFF, .GEN_ZEI, PO_ErrMsg) <> 0 Then                    '計算項目
                            AddToImpErrLst(m_ImpErrLst, CInt(PO_ImpData.Item("ROW_NO")), PO_ErrMsg)
                            bln_LineErr = True
                        End If

                        '削除フラグ初期化
                        .CNTER = -1
                        .KousinSiji = OrderService.enmKouSiji.Add

                    End With


                Else
                    ' Non-rental lines have no base or guarantee line: an existing one is marked
                    ' for deletion and a missing one is skipped, so the insert writes only the
                    ' main line.
                    With PO_BdStruct.KihonLine

                        If .ExistLine = True Then
                            .KousinSiji = OrderService.enmKouSiji.Del
                        Else
                            .KousinSiji = OrderService.enmKouSiji.Skip
                        End If

                    End With
                    With PO_BdStruct.HosyoLine

                        If .ExistLine = True Then
                            .KousinSiji = OrderService.enmKouSiji.Del
                        Else
                            .KousinSiji = OrderService.enmKouSiji.Skip
                        End If

                    End With

                End If
            Else
                ' ===========================================================================================
                '======================== 送料品目をセットする =============================================
                ' ===========================================================================================

                '品目コード
                '品目名１
                '品目名２
                '配送区分
                '原単価（計算項目）
                '単価端数区分
                '包装商品区分
                'データはBtoB運用設定の「送料品目コード」をセットする
                '単位名（BtoB運用設定の「単位」をセットする）
                '品種コード（BtoB運用設定の「品種コード」をセットする）
                '存在チェックは行わない（運用データの中で存在チェックを行う)
                PO_BdStruct.HIN_CD = CType(ds.Tables(0).Rows(0)("SORYO_HIN_CD"), String).Trim
                ' Filed under ROW_NO, like the calculation errors below.
                If CType(ds.Tables(0).Rows(0)("SORYO_HIN_CD"), String).Trim = "" Then
                    ' A blank shipping code in the settings is logged as an error for the row; the
                    ' line is still built from the other columns.
                    PO_ErrMsg = "ふくろう販売に登録されていない送料商品ｺｰﾄﾞです"
                    AddToImpErrLst(m_ImpErrLst, CInt(PO_ImpData.Item("ROW_NO")), PO_ErrMsg)
                    bln_LineErr = True
                End If
                '品目名１〜２
                PO_BdStruct.HIN_NM1 = CType(ds.Tables(0).Rows(0)("HIN_NM"), String).Trim
                PO_BdStruct.KIKAKU = ""             '規格
                '在庫要否が1なら倉庫コードをロード
                If CType(ds.Tables(0).Rows(0)("ZAIKO_YOUHI"), Integer) = 1 Then
                    ' For the shipping line the warehouse code came from the office lookup, and
                    ' non-stocked products get an explicit empty code.
                    PO_BdStruct.SOUKO_CD = CType(ds.Tables(0).Rows(0)("SOUKO_CD"), String).Trim
                Else
                    PO_BdStruct.SOUKO_CD = ""
                End If

                '数量
                PO_BdStruct.SUR = 1                                 '数量
                '単位名
                PO_BdStruct.TANI_NM = CType(ds.Tables(0).Rows(0)("TANI_NM"), String).Trim
                '品種コード
                PO_BdStruct.HIN_SYU_CD = CType(ds.Tables(0).Rows(0)("HIN_SYU_CD"), String).Trim
                '品種区分
                PO_BdStruct.HIN_SYU_BNR = CType(CType(ds.Tables(0).Rows(0)("HIN_SYU_BNR"), String), DomainDefs.genmHinSyuBnr)
                '変更日まで
                PO_BdStruct.HENK_YMD = ""
                '月数、日数

                PO_BdStruct.TUKISU = 0               '月数
                ' Shipping is quantity 1 with no period, so unit price and amount both equal the
                ' passed shipping amount, for example 500 and 500.
                PO_BdStruct.NISSU = 0                 '日数
                '配送区分
                PO_BdStruct.HAIT_KBN = ""
                '変更可能区分
                PO_BdStruct.HENK_KBN = ""
                '保証日数（計算項目）
                PO_BdStruct.HOSYO_NISSU = 0
                '日割単価
                PO_BdStruct.TANKA_HIWARI = 0
                '単価値
                PO_BdStruct.TANKA = PI_SoryoKin
                '金額（計算項目）
                PO_BdStruct.KIN = PI_SoryoKin
                '仕入先コード
                PO_BdStruct.SIRSK_CD = ""
                '備考
                PO_BdStruct.BIKOU = ""
                'チェック有無
                PO_BdStruct.CHECK_MK = DomainDefs.genmCheckMK.Off                          'チェックマーク
                'ロード銘柄課税区分
                PO_BdStruct.KAZEI_CD = PI_SoryoKazeiUrlCd.Trim
                '消費税率
                PO_BdStruct.ZEIRIT = CInt(PI_SoryoZeiritu)
                '行消費税計算処理
                If FK22_AutoCalc_LineZei(PO_BdStruct.KIN, PO_HdStruct.TAX_PROC_FL, PO_HdStruct.M32_TAX_HSU_FL, _
                                         PO_BdStruct.ZEIRIT, PO_BdStruct.ZEIOFF, _
                                         PO_BdStruct.ZEI, PO_ErrMsg) <> 0 Then                                                   '計算項目
                    ' The rate used here is the passed string converted with CInt, so it is a
                    ' whole number, and it feeds both the sales tax and the cost tax calls.
                    AddToImpErrLst(m_ImpErrLst, CInt(PO_ImpData.Item("ROW_NO")), PO_ErrMsg)
                    bln_LineErr = True
                End If
                PO_BdStruct.IKKATUZEI = 0
                '原単価（計算項目）
                PO_BdStruct.GENTANKA = CDec(ds.Tables(0).Rows(0)("HGEN_TNK_NUKI"))
                ' Cost comes from the product's plain cost unit price with quantity 1 and zero
                ' period values.
                If FK22_AutoCalc_Genka(PO_BdStruct.DENKU_CD, PO_BdStruct.HIN_SYU_BNR, PO_BdStruct.SUR, _
                                       PO_BdStruct.GENTANKA, PO_BdStruct.TUKISU, PO_BdStruct.NISSU, decHosyonisu, PO_BdStruct.HOSYO_NISSU, _
                                       PO_BdStruct.GENKA, PO_ErrMsg) <> 0 Then
                    AddToImpErrLst(m_ImpErrLst, CInt(PO_ImpData.Item("ROW_NO")), PO_ErrMsg)
                    bln_LineErr = True
                End If
                '行原消費税計算処理
                If FK22_AutoCalc_LineZei(PO_BdStruct.GENKA, PO_HdStruct.TAX_PROC_FL, PO_HdStruct.M32_TAX_HSU_FL, _
                                         PO_BdStruct.ZEIRIT, PO_BdStruct.GEN_ZEIOFF, _
                                         PO_BdStruct.GEN_ZEI, PO_ErrMsg) <> 0 Then                                                 '計算項目
                    AddToImpErrLst(m_ImpErrLst, CInt(PO_ImpData.Item("ROW_NO")), PO_ErrMsg)
                    bln_LineErr = True
                End If
                '未使用
                PO_BdStruct.B_MIT_NO = ""                                                                 '見積番号
                PO_BdStruct.B_HTU_NO = PO_ImpData.Item("HTU_NO").ToString                                        '発注番号
                ' The shipping line has no record number of its own; the order number and user
                ' fields still come from the product row passed in.
                PO_BdStruct.B_RECORD_NO = ""                                                              'レコードNo
                PO_BdStruct.B_KIBOU_NOUKI_YMD = PO_ImpData.Item("START_YMD").ToString.Replace("/", "").Substring(0, 8)                                           '希望納期日(受注納期日)
                PO_BdStruct.B_MIT_YMD = ""                                                                '見積日付
                PO_BdStruct.B_HTU_YMD = PO_ImpData.Item("HTU_YMD").ToString.Replace("/", "")                 '発注日
                PO_BdStruct.B_USER_NAME = PO_ImpData.Item("USER_NAME").ToString       '利用者
                PO_BdStruct.B_USER_MAIL = PO_ImpData.Item("USER_MAIL").ToString       '利用者メール
                PO_BdStruct.INPMAN = gstrInpMan                                                           '入力者
                PO_BdStruct.KousinSiji = OrderService.enmKouSiji.Add


                ' Shipping lines, like other non-rental lines, never keep a base or guarantee
                ' line.
                With PO_BdStruct.KihonLine

                    '送料品目の明細行を削除とする
                    If .ExistLine = True Then
                        .KousinSiji = OrderService.enmKouSiji.Del
                    Else
                        .KousinSiji = OrderService.enmKouSiji.Skip
                    End If

                End With
                With PO_BdStruct.HosyoLine

                    '送料品目の明細行を削除とする
                    If .ExistLine = True Then
                        .KousinSiji = OrderService.enmKouSiji.Del
                    Else
                        .KousinSiji = OrderService.enmKouSiji.Skip
                    End If

                End With

            End If

            ' Any logged message makes the result -50, but the line has been filled as far as
            ' possible and MakeJyuLst still adds it.
            If bln_LineErr = True Then
                SetJyuBdStructForAdd = -50
            Else
                SetJyuBdStructForAdd = 0
            End If

        Catch ex As Exception
            Dim stTrace As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace
            Dim stFrame As System.Diagnostics.StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        stFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        stFrame.GetMethod.Name
        End Try


    End Function

    '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
    '[機能]  発注データ構造体ヘッダーの行数データを更新する
    '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
    Private Function UpdateJyuStruct(ByRef PO_HdStruct As OrderService.gtypJyuHd, _
                                     ByVal PI_MaxBodySeq As Integer, _
                                     ByRef PO_ErrMsg As String) As Integer

        Dim intRtn As Integer
        Dim enmTaxProcFl As DomainDefs.genmTaxProcFl
        Dim enmTaxHsuFl As DomainDefs.genmTaxHsuFl
        Dim enmGenKakeFl As DomainDefs.genmGenKakeFl
        Dim blnZeiCyoseiAri As Boolean
        Dim lstTotalByZeirit As List(Of DomainDefs.gtypTotalByZeirit)
        Dim typTotalHd As New OrderService.gtypJyuHd

        ' Hands the finished header to g_clsJyu.SetBdList_DenpyoZei, which works out slip-level
        ' tax from the header's tax mode, rounding and credit flag. Returns 0 on success; a
        ' nonzero result from that call leaves -255 with its message in PO_ErrMsg.
        UpdateJyuStruct = -255

        Try
            PO_ErrMsg = ""

            With g_clsJyu

                enmTaxProcFl = PO_HdStruct.TAX_PROC_FL
                enmTaxHsuFl = PO_HdStruct.M32_TAX_HSU_FL
                enmGenKakeFl = PO_HdStruct.GENKAKE_FL
                blnZeiCyoseiAri = False
                lstTotalByZeirit = Nothing

                ' lstTotalByZeirit, blnZeiCyoseiAri and typTotalHd receive outputs of this call
                ' that the method does not read further.
                intRtn = .SetBdList_DenpyoZei(enmTaxProcFl, enmTaxHsuFl, enmGenKakeFl, _
                                              blnZeiCyoseiAri, lstTotalByZeirit, _
                                              PO_HdStruct, typTotalHd, PO_ErrMsg)
                If intRtn <> 0 Then
                    GoTo ExitSub
                End If

            End With

            'データセットのデータを追加
            UpdateJyuStruct = 0

        Catch ex As Exception
            Dim stTrace As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace
            Dim stFrame As System.Diagnostics.StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        stFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        stFrame.GetMethod.Name
        End Try

ExitSub:

    End Function

    '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
    '[機能]    発注データ取込構造体リストからの発注登録を行う
    '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
    Private Function InsertJyuDataFromList(ByRef PI_frmSyori As ProgressDialog, _
                                           ByRef PO_ErrMsg As String, _
                                           ByRef PO_SaiWrnMsg As String) As Integer

        Dim intRtn As Integer
        Dim strSysTim As String

        ' Writes each header in m_JyuHdLst with InsertOneDenpyo inside the caller's transaction.
        ' Lock results -150 and -100 are returned as they are, 100 means cancelled, and any other
        ' failure returns -255; nothing here commits or rolls back.
        InsertJyuDataFromList = -255

        Try
            'Initialize
            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""

            ' One server timestamp is taken before the loop and passed to every slip, so all slips
            ' of one run share it.
            strSysTim = gcnnMain.GetSvrTime(False)

            '発注データ登録
            PI_frmSyori.ShowProgress(2, 0, m_JyuHdLst.Count)
            For Cnt As Integer = 0 To m_JyuHdLst.Count - 1

                '●新発注データ書き込み
                intRtn = g_clsJyu.InsertOneDenpyo(m_JyuHdLst(Cnt), strSysTim, False, PO_ErrMsg, PO_SaiWrnMsg)
                Select Case intRtn

                    Case -150, -100
                        '（発注）パラメータ参照否（ロック）
                        '（発注）データ参照否（ロック）
                        InsertJyuDataFromList = intRtn
                        GoTo EndRoutine

                    Case 0

                    ' Other nonzero codes stop the loop with -255 and the message from
                    ' InsertOneDenpyo.
                    Case Else
                        GoTo EndRoutine

                End Select

                '行追加
                PI_frmSyori.ShowProgress(2, Cnt + 1, m_JyuHdLst.Count)
                ' The cancel check follows the insert, so the current slip is already written when
                ' cancel is noticed; the caller then rolls it back.
                Application.DoEvents()
                '中止ボタンがクリックされた
                If PI_frmSyori.CancelClicked = True Then
                    '処理を中止しますか？
                    InsertJyuDataFromList = 100
                    PO_ErrMsg = "処理を中止しました。"
                    GoTo EndRoutine
                End If

                ' Counted only after the insert and the cancel check pass, so a cancelled slip is
                ' not counted.
                m_SyoriCnt.WriteCnt += 1

            Next

            InsertJyuDataFromList = 0

        Catch ex As Exception
            Dim stTrace As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace
            Dim stFrame As System.Diagnostics.StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        stFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        stFrame.GetMethod.Name
        End Try

EndRoutine:

    End Function

    '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
    '[機能]  エラーログファイルの書き込みを行う
    '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
    Private Function MakeErrLogFile(ByVal PI_ErrLst As List(Of typImpErr), _
                                    ByVal PI_ErrLogFullPath As String) As Integer

        ' Writes one block per entry: a blank line, the row number, and one bulleted line per
        ' message in the order added. Returns 0, or -255 if opening or writing fails; the writer
        ' is closed in Finally either way.
        MakeErrLogFile = -255

        Dim sw_ErrLog As StreamWriter = Nothing

        Try

            ' False overwrites any earlier log at the same path, and Encoding.Default writes in
            ' the system's ANSI code page.
            sw_ErrLog = My.Computer.FileSystem.OpenTextFileWriter(PI_ErrLogFullPath, False, Encoding.Default)

            '全行ループ
            For intCntErr As Integer = 0 To PI_ErrLst.Count - 1

                sw_ErrLog.WriteLine("")
                sw_ErrLog.WriteLine("<" & PI_ErrLst(intCntErr).LineNo & "行目>")

                With PI_ErrLst(intCntErr)

                    '該当の行に関するエラーをすべて書き込み
                    For intCntErr_R As Integer = 0 To .Errors.Count - 1

                        sw_ErrLog.WriteLine("・" & .Errors(intCntErr_R))

                    Next

                End With

            Next

            MakeErrLogFile = 0

        Catch ex As Exception
            'エラーログ作成時にエラーが発生した
        Finally
            Try
                If sw_ErrLog Is Nothing = False Then
                    sw_ErrLog.Close()
                    sw_ErrLog = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function

    '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
    '[機能]  取込データエラーリストにエラーメッセージを追加する
    '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
    Private Sub AddToImpErrLst(ByRef PO_ImpErrLst As List(Of typImpErr), _
                               ByVal PI_LineNo As Integer, _
                               ByVal PI_ErrMsg As String)

        ' Files a message under a row number: the first message for a row creates an entry and
        ' later ones join that entry's list. Entries stay in first-seen order, so the log lists
        ' rows in the order their errors arose, not sorted by number.
        Dim typWork As New typImpErr
        Dim intLstIdx As Integer = -1

        '取込データエラーリストから該当行を検索
        For Cnt As Integer = 0 To PO_ImpErrLst.Count - 1

            ' The search stops at the first entry with the same row number, so each row has at
            ' most one entry.
            If PO_ImpErrLst.Item(Cnt).LineNo = PI_LineNo Then
                intLstIdx = Cnt
                Exit For
            End If

        Next

        '該当するデータがない場合、新たにデータをセットする
        '該当データがあった場合、その行にエラーメッセージを追加する
        If intLstIdx = -1 Then
            '新たにデータをセット

            typWork.Initialize()
            typWork.LineNo = PI_LineNo
            typWork.Errors.Add(PI_ErrMsg)
            PO_ImpErrLst.Add(typWork)

        Else
            ' typImpErr is a structure, so Item returns a copy; adding works because Errors is a
            ' List shared by the copy and the stored entry. Changing LineNo this way would not
            ' reach the stored entry.
            PO_ImpErrLst.Item(intLstIdx).Errors.Add(PI_ErrMsg)

        End If

    End Sub

    '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
    '[機能]  受注データの取込が終了しているならば該当の明細をカートリストから削除する
    '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
    Private Function DeleteCartList(ByRef PI_frmSyori As ProgressDialog, ByRef PO_ErrMsg As String) As Integer

        '発注データの伝票データテーブル, App_BB11_CartListから該当レコードが消えていればTrue、消えていなければFalse
        Dim lstDenpyoExist As New List(Of String)
        Dim lstCartListExist As New List(Of String)

        Dim bufSql As New System.Text.StringBuilder

        ' Updates the cart table for every staged row after the slips are inserted. Each record is
        ' first read back by RECORD_NO; a lock, a missing record or a query failure stops the
        ' loop. Imported rows then get STATE 3, deleted rows are removed, cancelled rows get STATE
        ' 9, and other SYORI_FL values are left alone. Returns 0, 100 on cancel, or -255.
        DeleteCartList = -255

        Try

            PO_ErrMsg = ""

            '取込データの明細ごとにカートリストを更新する
            PI_frmSyori.ShowProgress(2, 0, m_JyuHdLst.Count)

            Dim rtn As Com01Err
            Dim ds As DataSet

            Dim sworkdata As DataTable
            ' Unlike MakeJyuLst, this walks the staged table in its stored order and over every
            ' SYORI_FL value, because deleted and cancelled rows also need their cart record
            ' changed.
            sworkdata = m_ds_ImpJyu.Tables(0)

            For i As Integer = 0 To sworkdata.Rows.Count - 1

                bufSql.Length = 0
                'SQLをセット
                bufSql.AppendLine("SELECT RECORD_NO FROM App_BB11_CartList WHERE RECORD_NO = '" & SqlText(CStr(sworkdata.Rows(i).Item("RECORD_NO"))) & "' ")

                ds = New DataSet

                ' Inv means the record was not found, and the message then says it was removed by
                ' another process; any non-success result stops the loop.
                rtn = gcnnMain.ExecuteAdapter(bufSql.ToString, ds, "")
                If rtn = Com01Err.LockErr Then
                    PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません（レコードNo= " & CType(sworkdata.Rows(i).Item("RECORD_NO"), String) & "）"
                    GoTo ExitSub
                ElseIf rtn = Com01Err.Success Then
                    '成功
                    ds.Dispose()
                    ds = Nothing
                ElseIf rtn = Com01Err.Inv Then
                    PO_ErrMsg = "他の端末または他の処理により削除されています（レコードNo= " & CType(sworkdata.Rows(i).Item("RECORD_NO"), String) & "）"
                    GoTo ExitSub
                Else
                    PO_ErrMsg = "カートリストのロックに失敗しました（レコードNo= " & CType(sworkdata.Rows(i).Item("RECORD_NO"), String) & "）"
                    GoTo ExitSub
                End If

                ' CType converts the stored value to enmSyoriFl, so the column must hold a numeric
                ' value.
                Select Case CType(sworkdata.Rows(i).Item("SYORI_FL"), enmSyoriFl)
                    Case enmSyoriFl.Torikomi
                        'App_BB11_CartListの状態を更新する
                        bufSql.Length = 0
                        bufSql.AppendLine("UPDATE App_BB11_CartList SET STATE = 3 WHERE RECORD_NO = '" & SqlText(CStr(sworkdata.Rows(i).Item("RECORD_NO"))) & "'")
                        rtn = gcnnMain.RunSql(bufSql.ToString, 0)
                        If rtn <> Com01Err.Success Then
                            PO_ErrMsg = "カートリストの状況の更新に失敗しました"
                            GoTo ExitSub
                        End If

                    Case enmSyoriFl.Del
                        'App_BB11_CartListから該当の明細をDELETE
                        bufSql.Length = 0
                        bufSql.AppendLine("DELETE FROM App_BB11_CartList WHERE RECORD_NO = '" & SqlText(CStr(sworkdata.Rows(i).Item("RECORD_NO"))) & "'")
                        rtn = gcnnMain.RunSql(bufSql.ToString, 0)
                        If rtn <> Com01Err.Success Then
                            PO_ErrMsg = "カートリストの削除に失敗しました"
                            GoTo ExitSub
                        Else
                            If CType(sworkdata.Rows(i).Item("SYORI_FL"), Integer) = enmSyoriFl.Del Then
                                m_SyoriCnt.CartLstDel += 1
                            End If


                        End If
                    Case enmSyoriFl.Cancel
                        'App_BB11_CartListの状態を更新する
                        bufSql.Length = 0
                        bufSql.AppendLine("UPDATE App_BB11_CartList SET STATE = 9 WHERE RECORD_NO = '" & SqlText(CStr(sworkdata.Rows(i).Item("RECORD_NO"))) & "'")
                        rtn = gcnnMain.RunSql(bufSql.ToString, 0)
                        If rtn <> Com01Err.Success Then
                            PO_ErrMsg = "カートリストの状況の更新に失敗しました"
                            GoTo ExitSub
                        End If
                        ' Only deletions and cancellations are counted here.
                        m_SyoriCnt.CartLstCancel += 1
                End Select

                ' Phase 3 of the progress dialog counts staged rows, not slips.
                PI_frmSyori.ShowProgress(3, i + 1, sworkdata.Rows.Count)
                Application.DoEvents()
                '中止ボタンがクリックされた
                If PI_frmSyori.CancelClicked = True Then
                    '処理を中止しますか？
                    DeleteCartList = 100
                    PO_ErrMsg = "処理を中止しました。"
                    GoTo ExitSub
                End If

            Next

            sworkdata = Nothing
            DeleteCartList = 0

        Catch ex As Exception
            Dim stTrace As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace
            Dim stFrame As System.Diagnostics.StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        stFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        stFrame.GetMethod.Name

        End Try

ExitSub:

    End Function

    '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
    '[機能]  文字列リテラルに埋め込む値の単一引用符をエスケープする
    '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
    Private Function SqlText(ByVal PI_Value As String) As String

        ' Doubles each single quote so a value can sit inside a quoted SQL literal, for example
        ' a'b becomes a''b; Nothing becomes an empty string.
        If PI_Value Is Nothing Then
            Return ""
        End If
        Return PI_Value.Replace("'", "''")

    End Function

End Module
