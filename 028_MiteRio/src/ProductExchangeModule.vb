''' <summary>
''' Records single-item product exchanges for one shipment line of an order, and undoes them,
''' keeping the order body, the shipment, the exchange history and the warehouse stock ledger in
''' step. The read functions find a shipment either by order data number and detail sequence or by
''' shipment number, and load the existing exchange lines of a shipment into the shared
''' KokanDataSet. TanpinKokanProc takes the last entry of the exchange list it is given and opens a
''' transaction on gcnnMain. It locks and bumps the order header counter, then rewrites the order
''' body and shipment. Next it either inserts the exchange line and its ledger rows or deletes them,
''' and moves the newest flag. It refreshes the current warehouse and commits only when every step
''' returned 0. The private helpers run inside that transaction, and each reports failure through
''' PO_ErrMsg and a non-zero result.
''' </summary>
Module ProductExchangeModule

    ''' <summary>受注データクラス</summary>
    Public OrderRecord As OrderData
    ''' <summary>
    ''' Filled only by Read_D09_TANPIN_KOKAN, which replaces it with a new instance on every call
    ''' and puts the rows in table "kokan", sorted by LINE_NO.
    ''' </summary>
    Public KokanDataSet As DataSet

    ''' <summary>
    ''' SQL文字列リテラル用に単一引用符をエスケープ
    ''' </summary>
    ''' <param name="value">埋め込む文字列</param>
    ''' <returns>エスケープ後の文字列</returns>
    Private Function SqlText(ByVal value As String) As String
        ' Nothing becomes empty text, so unset structure fields can be embedded without a check
        ' and give an empty literal.
        If value Is Nothing Then Return ""
        ' Doubling each quote keeps the value inside its literal; for example it's becomes it''s.
        ' Integer values are concatenated as digits and do not pass through here.
        Return value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' D08_JYU_SYUKKAを1レコード読み込み
    ''' </summary>
    ''' <param name="PI_JdataNo">データNo</param>
    ''' <param name="PI_JmeiSeq">出荷明細SEQ</param>
    ''' <param name="PO_SyukkaDataNo">出荷データNo</param>
    ''' <param name="PO_HinCd">品名コード</param>
    ''' <param name="PO_Kikaku">規格</param>
    ''' <param name="PO_Cnter">更新カウンタ</param>
    ''' <param name="PO_ErrMsg">(エラー時)エラーメッセージ</param>
    ''' <returns>0:正常終了、0以外:エラー、警告</returns>
    Public Function Read_D08_JYU_SYUKKA(ByVal PI_JdataNo As Integer, _
                                        ByVal PI_JmeiSeq As Integer, _
                                        ByRef PO_SyukkaDataNo As Integer, _
                                        ByRef PO_HinCd As String, _
                                        ByRef PO_Kikaku As String, _
                                        ByRef PO_Cnter As Integer, _
                                        ByRef PO_ErrMsg As String) As Integer
        ' Stays -255 on every failure path; the success path returns 0 directly instead of
        ' assigning it.
        Dim RtnVal As Integer = -255    '戻り値
        Dim strSQL As New System.Text.StringBuilder("")
        Dim dsLoc As DataSet

        Try
            PO_ErrMsg = ""
            ' Only the shipment number is reset, so a caller can test it for 0 to see whether a
            ' row was found.
            PO_SyukkaDataNo = 0

            '出荷データを取る
            strSQL.AppendLine("SELECT ")
            strSQL.AppendLine(" SYUKKA_DATA_NO, ")
            strSQL.AppendLine(" HIN_CD, ")
            strSQL.AppendLine(" KIKAKU, ")
            strSQL.AppendLine(" CNTER ")
            strSQL.AppendLine("FROM ")
            strSQL.AppendLine(" D08_JYU_SYUKKA ")
            strSQL.AppendLine("WHERE ")
            ' Both keys are integers and are written as digits, so only the text company code
            ' below needs SqlText.
            strSQL.AppendLine("  JDATA_NO = " & PI_JdataNo & " AND ")
            strSQL.AppendLine("  JMEI_SEQ = " & PI_JmeiSeq & " AND ")
            ' Every query in this module is scoped by the company code in gstrKaiCd, on both the
            ' main table and each joined table.
            strSQL.AppendLine("  KAISYA_CD = '" & SqlText(gstrKaiCd) & "' ")

            dsLoc = New DataSet
            ' ExecuteAdapter fills dsLoc with the result as its first table; a negative result is
            ' a failure and leaves through Exit Try with -255.
            If gcnnMain.ExecuteAdapter(strSQL.ToString, dsLoc, "") < 0 Then
                PO_ErrMsg = "出荷データの読み込みに失敗しました"
                Exit Try
            End If

            ' When no row matches, the result is still 0. PO_SyukkaDataNo stays 0, and the other
            ' outputs keep the caller's values.
            If dsLoc.Tables(0).Rows.Count > 0 Then
                ' Only the first row is read. CType on a DBNull column throws, which lands in the
                ' Catch and returns -255 with the exception text.
                PO_SyukkaDataNo = CType(dsLoc.Tables(0).Rows(0)("SYUKKA_DATA_NO"), Integer)
                PO_HinCd = CType(dsLoc.Tables(0).Rows(0)("HIN_CD"), String)
                PO_Kikaku = CType(dsLoc.Tables(0).Rows(0)("KIKAKU"), String)
                PO_Cnter = CType(dsLoc.Tables(0).Rows(0)("CNTER"), Integer)
            End If

            Return 0


        Catch ex As Exception
            ' GetFrame(0) is this method, so the message names the class and method that failed.
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            ' The message is the exception text, a blank line, the declaring type and then the
            ' method name.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & _
                        vbCrLf & st.GetMethod.Name
            Return RtnVal
        End Try

        ' Reached only after Exit Try, and returns -255.
        Return RtnVal
    End Function

    ''' <summary>
    ''' D08_JYU_SYUKKAを1レコード読み込み
    ''' </summary>
    ''' <param name="PI_SyukkaDataNo">出荷データNo</param>
    ''' <param name="PO_JDataNo">受注データNo</param>
    ''' <param name="PO_JLineNo">受注行No</param>
    ''' <param name="PO_ErrMsg">(エラー時)エラーメッセージ</param>
    ''' <returns>0:正常終了、0以外:エラー、警告</returns>
    Public Function Read_D08_JYU_SYUKKA_BySyukkaDataNo(ByVal PI_SyukkaDataNo As Integer, _
                                                       ByRef PO_JDataNo As Integer, _
                                                       ByRef PO_JLineNo As Integer, _
                                                       ByRef PO_ErrMsg As String) As Integer
        Dim RtnVal As Integer = -255    '戻り値
        Dim strSQL As New System.Text.StringBuilder("")
        Dim dsLoc As DataSet

        Try
            PO_ErrMsg = ""
            PO_JDataNo = 0
            ' Both outputs start at 0, so a missing shipment and a missing order body line can be
            ' told apart: JDATA_NO set but LINE_NO still 0.
            PO_JLineNo = 0

            '出荷データを取る
            strSQL.AppendLine("SELECT ")
            strSQL.AppendLine(" SYUKKA.JDATA_NO, ")
            ' LINE_NO is 0 when no order body row with GYO_SYU_FL 0 matches the shipment.
            strSQL.AppendLine(" IsNull(JB.LINE_NO, 0) LINE_NO ")
            strSQL.AppendLine("FROM ")
            strSQL.AppendLine(" D08_JYU_SYUKKA AS SYUKKA ")
            ' LEFT JOIN keeps the shipment row when no order body row matches, so JDATA_NO is
            ' still returned.
            strSQL.AppendLine(" LEFT JOIN D07_JYU_BD AS JB ON ")
            strSQL.AppendLine("  JB.GYO_SYU_FL = 0 AND ")
            strSQL.AppendLine("  JB.JDATA_NO = SYUKKA.JDATA_NO AND ")
            strSQL.AppendLine("  JB.JMEI_SEQ = SYUKKA.JMEI_SEQ AND ")
            ' The company condition sits in the join, not in WHERE, so an unmatched body does not
            ' drop the shipment row.
            strSQL.AppendLine("  JB.KAISYA_CD = '" & SqlText(gstrKaiCd) & "' ")

            strSQL.AppendLine("WHERE ")
            ' Selects by shipment number alone; the order number and detail sequence come back
            ' from the row.
            strSQL.AppendLine("  SYUKKA.SYUKKA_DATA_NO = " & PI_SyukkaDataNo & " AND ")
            strSQL.AppendLine("  SYUKKA.KAISYA_CD = '" & SqlText(gstrKaiCd) & "' ")

            dsLoc = New DataSet
            If gcnnMain.ExecuteAdapter(strSQL.ToString, dsLoc, "") < 0 Then
                PO_ErrMsg = "出荷データ、受注ボディの読み込みに失敗しました"
                Exit Try
            End If

            ' When no shipment matches, both outputs stay 0 and the result is still 0.
            If dsLoc.Tables(0).Rows.Count > 0 Then
                ' Only the first row is read, even if more than one body row joined to the
                ' shipment.
                PO_JDataNo = CType(dsLoc.Tables(0).Rows(0)("JDATA_NO"), Integer)
                PO_JLineNo = CType(dsLoc.Tables(0).Rows(0)("LINE_NO"), Integer)
            End If

            Return 0

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & _
                        vbCrLf & st.GetMethod.Name
            Return RtnVal
        End Try

        Return RtnVal
    End Function

    ''' <summary>
    ''' 出荷データを元に既存の交換データを読み込み、リストを生成
    ''' </summary>
    ''' <param name="PI_SyukkaDataNo">出荷データNo</param>
    ''' <param name="PO_ErrMsg">(エラー時)エラーメッセージ</param>
    ''' <returns>0:正常終了、0以外:エラー、警告</returns>
    Public Function Read_D09_TANPIN_KOKAN(ByVal PI_SyukkaDataNo As Integer, _
                                          ByRef PO_ErrMsg As String) As Integer
        Dim RtnVal As Integer = -255    '戻り値
        Dim strSQL As New System.Text.StringBuilder("")

        Try
            ' KokanDataSet is not touched before the SQL is built, so an exception here leaves the
            ' previous dataset in place.
            PO_ErrMsg = ""
            strSQL.AppendLine("SELECT ")
            strSQL.AppendLine(" D09.SYUKKA_DATA_NO, ")
            strSQL.AppendLine(" D09.LINE_NO, ")
            strSQL.AppendLine(" D09.HIN_CD, ")
            strSQL.AppendLine(" D09.KOKAN_YMD_MAE, ")
            strSQL.AppendLine(" D09.HIN_CD_MAE, ")
            ' Empty text columns, so the table carries the name fields without reading a product
            ' master.
            strSQL.AppendLine(" '' AS HIN_RM_MAE, ")                '文字用のためにキャストはしない
            strSQL.AppendLine(" D09.KIKAKU_MAE, ")
            strSQL.AppendLine(" D09.SOUKO_CD_MAE_SYUKKO, ")
            ' IsNull gives empty text when the warehouse code is not in M50.
            strSQL.AppendLine(" IsNull(SO_MAE_SYU.SOUKO_RM, '') AS SOUKO_RM_MAE_SYUKKO, ")      '文字用のためにキャストはしない
            strSQL.AppendLine(" D09.SOUKO_CD_MAE_NYUKO, ")
            strSQL.AppendLine(" IsNull(SO_MAE_NYU.SOUKO_RM, '') AS SOUKO_RM_MAE_NYUKO, ")       '文字用のためにキャストはしない
            strSQL.AppendLine(" D09.KOKAN_YMD_ATO, ")
            strSQL.AppendLine(" D09.HIN_CD_ATO, ")
            strSQL.AppendLine(" '' AS HIN_RM_ATO, ")                '文字用のためにキャストはしない
            strSQL.AppendLine(" D09.KIKAKU_ATO, ")
            strSQL.AppendLine(" D09.SOUKO_CD_ATO_SYUKKO, ")
            strSQL.AppendLine(" IsNull(SO.SOUKO_RM, '') AS SOUKO_RM_ATO_SYUKKO, ")              '文字用のためにキャストはしない
            strSQL.AppendLine(" D09.MEMO ")
            strSQL.AppendLine("FROM ")
            strSQL.AppendLine(" D09_TANPIN_KOKAN  AS D09 ")
            ' Each of the three warehouse codes gets its own M50 alias, so the after-shipping,
            ' before-shipping and before-receiving names come from separate lookups.
            strSQL.AppendLine(" LEFT JOIN M50_SOUKO AS SO ON ")
            strSQL.AppendLine(" SO.SOUKO_CD = D09.SOUKO_CD_ATO_SYUKKO AND ")
            ' The company condition is in the join, so an unknown warehouse still keeps the
            ' exchange row and yields empty text through IsNull.
            strSQL.AppendLine(" SO.KAISYA_CD = '" & SqlText(gstrKaiCd) & "'")
            strSQL.AppendLine(" LEFT JOIN M50_SOUKO AS SO_MAE_SYU ON ")
            strSQL.AppendLine(" SO_MAE_SYU.SOUKO_CD = D09.SOUKO_CD_MAE_SYUKKO AND ")
            strSQL.AppendLine(" SO_MAE_SYU.KAISYA_CD = '" & SqlText(gstrKaiCd) & "' ")
            strSQL.AppendLine(" LEFT JOIN M50_SOUKO AS SO_MAE_NYU ON ")
            strSQL.AppendLine(" SO_MAE_NYU.SOUKO_CD = D09.SOUKO_CD_MAE_NYUKO AND ")
            strSQL.AppendLine(" SO_MAE_NYU.KAISYA_CD = '" & SqlText(gstrKaiCd) & "' ")

            strSQL.AppendLine("WHERE ")
            strSQL.AppendLine("  D09.SYUKKA_DATA_NO = " & PI_SyukkaDataNo & " AND ")
            strSQL.AppendLine("  D09.KAISYA_CD = '" & SqlText(gstrKaiCd) & "' ")

            ' Sorted by LINE_NO, so the last row is the newest exchange line.
            strSQL.AppendLine(" ORDER BY D09.LINE_NO ASC ")

            ' Replaces the module-level dataset on every call. Rows go into table "kokan".
            KokanDataSet = New DataSet
            ' On failure KokanDataSet has already been replaced, so rows from an earlier call are
            ' no longer reachable through it.
            If gcnnMain.ExecuteAdapter(strSQL.ToString, KokanDataSet, "kokan") < 0 Then
                PO_ErrMsg = "交換データの読み込みに失敗しました"
                Exit Try
            End If

            ' Success does not depend on how many exchange lines were found.
            Return 0

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & _
                        vbCrLf & st.GetMethod.Name
            Return RtnVal
        End Try

        Return RtnVal
    End Function

    ''' <summary>
    ''' One exchange line. DeleteFl true means the line is to be undone rather than added.
    ''' </summary>
    Structure typHinKokan
        Public DeleteFl As Boolean
        ''' <summary>
        ''' Key used for the shipment update, the exchange line rows and every stock ledger row
        ''' written or deleted here.
        ''' </summary>
        Public SYUKKA_DATA_NO As Integer
        ''' <summary>
        ''' Written to D09.HIN_CD, separately from the before and after product codes.
        ''' </summary>
        Public ProductCode As String
        ''' <summary>
        ''' Set by the caller and stored as given. On undo it names the line to delete, and LINE_NO
        ''' - 1 becomes the newest line.
        ''' </summary>
        Public LINE_NO As Integer
        ''' <summary>
        ''' Stored only in the exchange line; the ledger rows use KOKAN_YMD_ATO instead.
        ''' </summary>
        Public KOKAN_YMD_MAE As String
        Public ProductCodeBefore As String
        Public ProductRemarkBefore As String
        Public SpecBefore As String
        ''' <summary>
        ''' Shipping warehouse before the exchange. An undo writes it back to the body and shipment,
        ''' and it is the source of the B14 transfer row.
        ''' </summary>
        Public SOUKO_CD_MAE_SYUKKO As String
        ''' <summary>
        ''' Warehouse that books the item before exchange back in (B11), and the target of the B13
        ''' transfer row.
        ''' </summary>
        Public SOUKO_CD_MAE_NYUKO As String
        ''' <summary>
        ''' Becomes DEN_YMD and INOUT_YMD of every ledger row, and Delete_R31_SOUKO_HIN matches
        ''' INOUT_YMD against it, so an undo must carry the same value.
        ''' </summary>
        Public KOKAN_YMD_ATO As String
        Public ProductCodeAfter As String
        Public ProductRemarkAfter As String
        Public SpecAfter As String
        ''' <summary>
        ''' New shipping warehouse written to the body and shipment, and the warehouse of the B10
        ''' row for the item after exchange.
        ''' </summary>
        Public SOUKO_CD_ATO_SYUKKO As String
        Public MEMO As String
        Public SAISIN_FL As Integer
        ''' <summary>
        ''' JDATA_NO and JMEI_SEQ select the order body row that Update_D07_JYU_BD_Kokan rewrites.
        ''' </summary>
        Public JDATA_NO As Integer
        Public JMEI_SEQ As Integer
        ''' <summary>
        ''' NotNeed suppresses the B11 row when adding; on undo, the deletion of the before-product
        ''' rows is skipped only if no transfer rows were written either.
        ''' </summary>
        Public StockRequirementBefore As SalesDefinitions.genmZaikoYouhi      '在庫要否(交換前商品)
        Public StockRequirementAfter As SalesDefinitions.genmZaikoYouhi       '在庫要否(交換後商品)
        ''' <summary>
        ''' When True, TanpinKokanProc refreshes the current warehouse for the before product,
        ''' inside the transaction.
        ''' </summary>
        Public TANPIN_FL_MAE As Boolean     '単品管理するかどうか区分(交換前商品)
        Public TANPIN_FL_ATO As Boolean     '単品管理するかどうか区分(交換後商品)

        ''' <summary>
        ''' Stock requirement defaults to Need and the tracking flags to True. Fields left unset
        ''' therefore still lead to ledger rows and a current-warehouse refresh.
        ''' </summary>
        Public Sub Initialize()
            ' A Structure created without this call leaves its strings as Nothing; these
            ' assignments give empty text instead.
            DeleteFl = False
            SYUKKA_DATA_NO = 0
            ProductCode = ""
            LINE_NO = 0
            KOKAN_YMD_MAE = ""
            ProductCodeAfter = ""
            ProductRemarkAfter = ""
            SpecBefore = ""
            ' Both warehouse codes get empty text so the Trim comparisons in TanpinKokanProc and
            ' Delete_R31_SOUKO_HIN do not meet Nothing.
            SOUKO_CD_MAE_SYUKKO = ""
            SOUKO_CD_MAE_NYUKO = ""
            KOKAN_YMD_ATO = ""
            ProductCodeAfter = ""
            ProductRemarkAfter = ""
            SpecAfter = ""
            SOUKO_CD_ATO_SYUKKO = ""
            MEMO = ""
            SAISIN_FL = 0
            JDATA_NO = 0
            JMEI_SEQ = 0
            ' Need means Add_R31_SOUKO_HIN writes both ledger rows unless the caller sets NotNeed.
            StockRequirementBefore = SalesDefinitions.genmZaikoYouhi.Need
            StockRequirementAfter = SalesDefinitions.genmZaikoYouhi.Need
            TANPIN_FL_MAE = True
            TANPIN_FL_ATO = True
        End Sub
    End Structure

    ''' <summary>
    ''' 単品交換をDBに格納するメインルーチン
    ''' </summary>
    ''' <param name="PI_JyuHd">受注ヘッダ</param>
    ''' <param name="PI_JyuBd">受注ボディ</param>
    ''' <param name="PI_KokanList">交換データ</param>
    ''' <param name="PO_ErrMsg">(エラー時)エラーメッセージ</param>
    ''' <returns>0:正常終了、0以外:エラー、警告</returns>
    Public Function TanpinKokanProc(ByRef PI_JyuHd As CLS_D06_Jyu.gtypJyuHd, _
                                    ByRef PI_JyuBd As CLS_D06_Jyu.gtypJyuBd, _
                                    ByRef PI_KokanList As List(Of ProductExchangeModule.typHinKokan), _
                                    ByRef PO_ErrMsg As String) As Integer
        ' Returns 0, -100 (counter changed), -150 (order deleted) or -255. All writes happen in
        ' one transaction.
        Dim RtnVal As Integer = -255    '戻り値
        Dim strSQL As New System.Text.StringBuilder
        Dim Rc As Integer
        ' True only between a successful BeginTrans and Commit; the Finally block reads it to
        ' decide on rollback.
        Dim BeginFlg As Boolean
        Dim SvrTime As String
        ' Copy of the last list entry; this is the only entry written, and earlier entries serve
        ' only as history for the caller.
        Dim HinDataLatest As typHinKokan
        ' Line to flag as newest after the write: the line itself when adding, the one before it
        ' when undoing.
        Dim LatestLine As Integer

        Try
            PO_ErrMsg = ""
            HinDataLatest.Initialize()

            If gcnnMain.BeginTrans <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            ' Set right after BeginTrans, so any later failure, including an empty list that
            ' throws at the index lookup, is rolled back.
            BeginFlg = True
            ' One server time is taken for the whole call, so every row updated or inserted here
            ' carries the same maintenance date.
            SvrTime = gcnnMain.GetSvrTime(False)

            '最新行を格納する
            HinDataLatest = PI_KokanList(PI_KokanList.Count - 1)

            '1.受注データヘッダのロック
            Rc = Lock_D06_JYU_HD(PI_JyuHd.JDATA_NO, PO_ErrMsg, PI_JyuHd.CNTER)
            ' -150 (order deleted) and -100 (counter changed) are passed back unchanged so the
            ' caller can tell them apart. Every other failure returns -255.
            If Rc = -150 Or Rc = -100 Then
                ' The lock result is kept so the caller can tell a changed counter from a deleted
                ' order; any other failure keeps -255.
                RtnVal = Rc
                Exit Try
            ElseIf Rc <> 0 Then
                Exit Try
            End If

            '2.受注データヘッダの更新カウンタ更新
            Rc = Update_D06_JYU_HD_Cnter(PI_JyuHd.JDATA_NO, PO_ErrMsg)
            ' The header counter is raised inside the transaction, so a second exchange that
            ' loaded the old counter gets -100 from its own lock.
            If Rc <> 0 Then
                Exit Try
            End If

            '3.受注データボディを最新の交換データで更新
            Rc = Update_D07_JYU_BD_Kokan(HinDataLatest, SvrTime, PO_ErrMsg)
            ' The body update goes before the shipment update; a failure in either stops the call
            ' before any history or ledger row is touched.
            If Rc <> 0 Then
                Exit Try
            End If

            '出荷データを更新
            Rc = Update_D08_JYU_SYUKKA(HinDataLatest, SvrTime, PO_ErrMsg)
            ' Update_D08_JYU_SYUKKA itself returns 0 or -255.
            If Rc = -150 Or Rc = -100 Then
                RtnVal = Rc
                Exit Try
            ElseIf Rc <> 0 Then
                Exit Try
            End If

            If HinDataLatest.DeleteFl Then
                '4.交換データより、追加済みのデータを削除する
                Rc = Delete_D09_TANPIN_KOKAN(HinDataLatest, PO_ErrMsg)
                ' Only a negative result counts as failure here, unlike the header steps, which
                ' stop on any non-zero value.
                If Rc < 0 Then Exit Try

                '5.倉庫商品累計より、追加済みのデータを削除
                Rc = Delete_R31_SOUKO_HIN(HinDataLatest, PO_ErrMsg)
                ' Ledger rows are deleted after the exchange line and by the same keys it carried,
                ' so both disappear together or not at all.
                If Rc < 0 Then Exit Try

                LatestLine = HinDataLatest.LINE_NO - 1
            Else
                '4.交換データに追加
                Rc = Add_D09_TANPIN_KOKAN(HinDataLatest, SvrTime, PO_ErrMsg)
                ' The exchange line is inserted before the ledger rows, and both are rolled back
                ' if either fails.
                If Rc < 0 Then Exit Try

                '5.倉庫商品累計に追加
                Rc = Add_R31_SOUKO_HIN(HinDataLatest, SvrTime, PO_ErrMsg)
                ' Writes the return row of the old item and the shipping row of the new one, each
                ' only when its product needs stock.
                If Rc < 0 Then Exit Try

                ' A new line becomes the newest, whatever its number.
                LatestLine = HinDataLatest.LINE_NO
                ' Trim makes codes that differ only by surrounding spaces count as the same
                ' warehouse, and then no transfer rows are written.
                If HinDataLatest.SOUKO_CD_MAE_NYUKO.Trim <> HinDataLatest.SOUKO_CD_MAE_SYUKKO.Trim Then
                    '交換品は入庫してから出庫する、退避品は出庫してから入庫する
                    '5-2.倉庫商品累計に追加
                    Rc = Add_R31_SOUKO_HIN_KokanChobo(HinDataLatest, SvrTime, PO_ErrMsg)
                    ' Transfer rows are written whatever the stock requirement, which
                    ' Delete_R31_SOUKO_HIN takes into account when undoing.
                    If Rc < 0 Then Exit Try
                End If
            End If


            '6.取り消しフラグも含めて最新のデータのみ、最新フラグを立てる
            'まずは古い最新を0
            strSQL.Length = 0
            ' This also clears the flag of 1 that Add_D09_TANPIN_KOKAN has just written, so the
            ' UPDATE below is what leaves one flagged row per shipment.
            strSQL.AppendLine("UPDATE D09_TANPIN_KOKAN SET SAISIN_FL = 0 WHERE " & _
                              "SYUKKA_DATA_NO = " & HinDataLatest.SYUKKA_DATA_NO & " AND " & _
                              "KAISYA_CD = '" & SqlText(gstrKaiCd) & "'")
            ' Clears the flag on every line of the shipment, including the row just inserted with
            ' 1.
            If gcnnMain.RunSql(strSQL.ToString) < 0 Then
                PO_ErrMsg = "単品交換データの更新に失敗しました(最新フラグクリア)"
                Exit Try
            End If

            '次に新しいデータに１
            If LatestLine > 0 Then
                ' The builder is emptied only in this branch.
                strSQL.Length = 0
                strSQL.AppendLine("UPDATE D09_TANPIN_KOKAN SET SAISIN_FL = 1 WHERE ")
                strSQL.AppendLine(" SYUKKA_DATA_NO = " & HinDataLatest.SYUKKA_DATA_NO & " AND ")
                ' Flags exactly the line in LatestLine; lines of other shipments are untouched
                ' because of the shipment number condition.
                strSQL.AppendLine(" LINE_NO = " & LatestLine & " AND ")
                strSQL.AppendLine(" KAISYA_CD = '" & SqlText(gstrKaiCd) & "'")
            End If

            ' Runs whatever strSQL holds: the flag-setting UPDATE, or, when LatestLine is 0, the
            ' clearing UPDATE again, so no line is flagged.
            If gcnnMain.RunSql(strSQL.ToString) < 0 Then
                PO_ErrMsg = "単品交換データの更新に失敗しました(最新フラグ＝１)"
                Exit Try
            End If

            '単品管理商品なら現在倉庫を更新する
            If HinDataLatest.TANPIN_FL_MAE Then
                ' Runs before Commit, so a failure here rolls back every exchange write made so
                ' far.
                Rc = FK01_Update_M57_TANPIN_SoukoNow(HinDataLatest.ProductCodeBefore, HinDataLatest.SpecBefore, PO_ErrMsg, "", 0)
                If Rc <> 0 Then Exit Try
            End If

            If HinDataLatest.TANPIN_FL_ATO Then
                ' The after product is refreshed with its own code and spec, independently of the
                ' before product.
                Rc = FK01_Update_M57_TANPIN_SoukoNow(HinDataLatest.ProductCodeAfter, HinDataLatest.SpecAfter, PO_ErrMsg, "", 0)
                If Rc <> 0 Then Exit Try
            End If

            ' Commit is the last step; a failed commit leaves BeginFlg set, so Finally still rolls
            ' back.
            If gcnnMain.Commit() <> 0 Then
                PO_ErrMsg = "コミットに失敗しました。"
                Exit Try
            End If
            ' Cleared before RtnVal becomes 0, so Finally never rolls back a committed
            ' transaction.
            BeginFlg = False
            RtnVal = 0

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & _
                        vbCrLf & st.GetMethod.Name
            ' Leaving the Catch with RtnVal still -255 makes Finally roll back the open
            ' transaction.
            Exit Try
        Finally
            ' Rolls back on every non-zero result while the transaction is open, both after Exit
            ' Try and after an exception. BeginFlg is cleared on commit, so a committed
            ' transaction is never rolled back.
            If RtnVal <> 0 And BeginFlg Then
                ' The rollback result is not checked; the error message already set by the failing
                ' step is kept.
                gcnnMain.RollBack()
                BeginFlg = False
            End If
        End Try

        ' Returns 0 only after a commit; any other value means nothing from this call was kept.
        TanpinKokanProc = RtnVal

    End Function

    ''' <summary>
    ''' D06_JYU_HDをロックする（UPDLOCK)
    ''' </summary>
    ''' <param name="PI_JDataNo">受注データヘッダNo.</param>
    ''' <param name="PO_ErrMsg">(エラー時)エラーメッセージ</param>
    ''' <returns>0:正常終了、0以外:エラー、警告</returns>
    Private Function Lock_D06_JYU_HD(ByVal PI_JDataNo As Integer,
                                     ByRef PO_ErrMsg As String,
                                     Optional ByVal PI_OldCnter As Integer = -1) As Integer
        Dim RtnVal As Integer = -255    '戻り値
        ' Holds the ExecuteAdapter result as a Com01Err, so the cases below compare against that
        ' enum rather than against sign.
        Dim rc As DatabaseConnectionDefs.Com01Err
        Dim sSQL As String
        Dim dsLock As DataSet = Nothing

        Try
            PO_ErrMsg = ""
            sSQL = ""
            ' WITH (UPDLOCK) inside the open transaction keeps the header row locked until commit
            ' or rollback, so two exchanges on one order run one after the other.
            sSQL = sSQL & "SELECT CNTER FROM D06_JYU_HD WITH (UPDLOCK) "
            sSQL = sSQL & "WHERE "
            sSQL = sSQL & " JDATA_NO = " & PI_JDataNo & " AND "
            sSQL = sSQL & " KAISYA_CD = '" & SqlText(gstrKaiCd) & "' "

            dsLock = New DataSet
            ' The SELECT returns only CNTER; its value matters only when a counter to compare was
            ' passed.
            rc = gcnnMain.ExecuteAdapter(sSQL, dsLock, "")
            Select Case rc
                ' Ok with a matching counter, or no counter given, falls through to RtnVal = 0.
                Case DatabaseConnectionDefs.Com01Err.Ok
                    '更新カウンタ比較
                    If PI_OldCnter <> -1 Then
                        ' Expects the Ok result to hold at least one row.
                        If CType(dsLock.Tables(0).Rows(0)("CNTER"), Integer) <> PI_OldCnter Then
                            ' Example: the caller loaded counter 5 and another process raised it
                            ' to 6, so the lock returns -100 and nothing is written.
                            RtnVal = -100
                            PO_ErrMsg = "対象の受注データに対して他処理により更新処理が行われています"
                            Exit Try
                        End If
                    End If
                ' The row is held by another process; this returns -255, not a code of its own.
                Case DatabaseConnectionDefs.Com01Err.LockErr
                    PO_ErrMsg = "他の処理で処理中のため更新できません"
                    Exit Try
                ' Inv is reported to the caller as the order no longer existing (-150).
                Case DatabaseConnectionDefs.Com01Err.Inv
                    ' Inv is reported as -150 so TanpinKokanProc can pass it on unchanged.
                    RtnVal = -150
                    PO_ErrMsg = "対象の受注データは既に削除されています"
                    Exit Try

                Case Else
                    ' The order number is added to the message so the failing header can be
                    ' identified.
                    PO_ErrMsg = "対象の受注データのロックに失敗しました。" & _
                                vbCrLf & "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                    Exit Try
            End Select
            ' Reached only from the Ok case; Exit Try then skips nothing but the Catch.
            RtnVal = 0
            Exit Try

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & _
                        vbCrLf & st.GetMethod.Name
            Exit Try
        Finally
            ' Disposal errors are swallowed so cleanup can never replace the lock result.
            Try
                If dsLock Is Nothing = False Then
                    dsLock.Dispose()
                    dsLock = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try

        Lock_D06_JYU_HD = RtnVal

    End Function

    ''' <summary>
    ''' D06_JYU_HDの更新カウンタ更新
    ''' </summary>
    ''' <param name="PI_JDataNo">データNo</param>
    ''' <param name="PO_ErrMsg">(エラー時)エラーメッセージ</param>
    ''' <returns>0:正常終了、0以外:エラー、警告</returns>
    Private Function Update_D06_JYU_HD_Cnter(ByVal PI_JDataNo As Integer, _
                                             ByRef PO_ErrMsg As String) As Integer
        Dim RtnVal As Integer = -255    '戻り値
        Dim rc As DatabaseConnectionDefs.Com01Err
        Dim iUpCnt As Integer
        Dim sSQL As String

        Try
            PO_ErrMsg = ""
            sSQL = ""
            sSQL = sSQL & "UPDATE D06_JYU_HD SET "
            ' The increment runs on the server, so it is based on the value held under the lock,
            ' not on a counter the client read.
            sSQL = sSQL & " CNTER = (CNTER + 1) "
            sSQL = sSQL & "WHERE "
            sSQL = sSQL & " JDATA_NO = " & PI_JDataNo & " AND "
            sSQL = sSQL & " KAISYA_CD = '" & SqlText(gstrKaiCd) & "' "

            ' RunSql reports the number of rows changed through iUpCnt, which the Ok case checks.
            rc = gcnnMain.RunSql(sSQL, iUpCnt)
            Select Case rc
                Case DatabaseConnectionDefs.Com01Err.Ok
                    ' Ok with zero rows means no header matched. This is treated as an error, so
                    ' the transaction does not go on.
                    If iUpCnt = 0 Then
                        PO_ErrMsg = "更新データがありませんでした。" & _
                                    vbCrLf & "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                        Exit Try
                    End If
                ' A lock conflict returns -255 like every other failure here.
                Case DatabaseConnectionDefs.Com01Err.LockErr
                    PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" & _
                                vbCrLf & "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                    Exit Try
                Case Else
                    PO_ErrMsg = "受注データヘッダの更新に失敗しました。" & _
                                vbCrLf & "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                    Exit Try
            End Select

            ' Reached only from Ok with at least one row changed.
            RtnVal = 0

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & _
                        vbCrLf & st.GetMethod.Name
            Exit Try
        End Try

        Update_D06_JYU_HD_Cnter = RtnVal

    End Function

    ''' <summary>
    ''' D07_JYU_BDの更新
    ''' </summary>
    ''' <param name="PI_NewData">更新対象の交換データ（主に単品交換の最新データ）</param>
    ''' <param name="PI_MntYmd">更新日</param>
    ''' <param name="PO_ErrMsg">(エラー時)エラーメッセージ</param>
    ''' <returns>0:正常終了、0以外:エラー、警告</returns>
    Private Function Update_D07_JYU_BD_Kokan(ByVal PI_NewData As typHinKokan, _
                                             ByVal PI_MntYmd As String, _
                                             ByRef PO_ErrMsg As String) As Integer
        Dim RtnVal As Integer = -255    '戻り値
        Dim Rc As DatabaseConnectionDefs.Com01Err
        Dim strSQL As New System.Text.StringBuilder("")
        Dim iUpCnt As Integer

        Try
            PO_ErrMsg = ""

            strSQL.Length = 0
            ' The SET list is built in two parts: product, spec and warehouse depend on DeleteFl;
            ' the maintenance columns are the same for both.
            strSQL.AppendLine("UPDATE D07_JYU_BD SET ")
            ' An undo restores the product, spec and shipping warehouse from before the exchange.
            ' A new exchange writes the values from after it.
            If PI_NewData.DeleteFl Then
                '削除の場合、旧商品＋旧倉庫	で更新
                strSQL.AppendLine(" HIN_CD = '" & SqlText(PI_NewData.ProductCodeBefore) & "', ")
                ' The N prefix makes the literal Unicode, so non-ASCII spec text is kept.
                strSQL.AppendLine(" KIKAKU = N'" & SqlText(PI_NewData.SpecBefore) & "', ")
                ' The before-exchange shipping warehouse, so an undo puts the line back where it
                ' shipped from.
                strSQL.AppendLine(" SOUKO_CD = '" & SqlText(PI_NewData.SOUKO_CD_MAE_SYUKKO) & "', ")
            Else
                '通常の場合
                '新商品＋新倉庫で更新
                strSQL.AppendLine(" HIN_CD = '" & SqlText(PI_NewData.ProductCodeAfter) & "', ")
                strSQL.AppendLine(" KIKAKU = N'" & SqlText(PI_NewData.SpecAfter) & "', ")
                ' A new exchange ships from the after-exchange warehouse.
                strSQL.AppendLine(" SOUKO_CD = '" & SqlText(PI_NewData.SOUKO_CD_ATO_SYUKKO) & "', ")
            End If
            ' The fixed program id 'D09' is written to the maintenance columns of every row this
            ' module updates or inserts.
            strSQL.AppendLine(" MNT_PG_ID = 'D09', ")
            strSQL.AppendLine(" MNT_PC_NM = '" & SqlText(gstrTanmatuName) & "', ")
            strSQL.AppendLine(" MNT_YMD = '" & SqlText(PI_MntYmd) & "', ")
            ' MNT_YMD and CHG_YMD both get the single server time taken by TanpinKokanProc.
            strSQL.AppendLine(" CHG_YMD = '" & SqlText(PI_MntYmd) & "', ")
            strSQL.AppendLine(" INPMAN = '" & SqlText(gstrInpMan) & "', ")
            ' The body counter moves up by one on each exchange or undo.
            strSQL.AppendLine(" CNTER = (CNTER + 1) ")
            strSQL.AppendLine("WHERE ")
            ' Selects one body row by order number and detail sequence from the exchange entry.
            strSQL.AppendLine(" JDATA_NO = " & PI_NewData.JDATA_NO & " AND ")
            strSQL.AppendLine(" JMEI_SEQ = " & PI_NewData.JMEI_SEQ & " AND ")
            strSQL.AppendLine(" KAISYA_CD = '" & SqlText(gstrKaiCd) & "' ")

            ' iUpCnt is filled, but the Ok case does not check it.
            Rc = gcnnMain.RunSql(strSQL.ToString, iUpCnt)
            Select Case Rc
                ' Ok needs no action; zero matched rows is still success here, unlike
                ' Update_D06_JYU_HD_Cnter.
                Case DatabaseConnectionDefs.Com01Err.Ok

                Case DatabaseConnectionDefs.Com01Err.LockErr
                    PO_ErrMsg = "他で処理中のため、更新処理ができませんでした"
                    Exit Try

                ' Any result other than Ok or LockErr is a failure, and the message names the
                ' order number and detail sequence.
                Case Else
                    PO_ErrMsg = "受注データボディの更新に失敗しました。" & _
                                vbCrLf & "(受注データボディ　データNo[" & PI_NewData.JDATA_NO & "]、" & _
                                "受注明細SEQ[" & PI_NewData.JMEI_SEQ & "])"
                    Exit Try
            End Select

            RtnVal = 0

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & _
                        vbCrLf & st.GetMethod.Name
            Exit Try
        End Try

        Update_D07_JYU_BD_Kokan = RtnVal

    End Function

    ''' <summary>
    ''' D08_JYU_SYUKKAの更新
    ''' </summary>
    ''' <param name="PI_NewData">更新対象の交換データ（主に単品交換の最新データ）</param>
    ''' <param name="PI_MntYmd">更新日</param>
    ''' <param name="PO_ErrMsg">(エラー時)エラーメッセージ</param>
    ''' <returns>0:正常終了、0以外:エラー、警告</returns>
    Private Function Update_D08_JYU_SYUKKA(ByRef PI_NewData As typHinKokan, _
                                           ByVal PI_MntYmd As String, _
                                           ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As New System.Text.StringBuilder("")
        Dim RtnVal As Integer = -255    '戻り値

        Try
            PO_ErrMsg = ""

            strSQL.Length = 0
            strSQL.AppendLine("UPDATE D08_JYU_SYUKKA SET ")
            ' Same choice of values as Update_D07_JYU_BD_Kokan, so order line and shipment always
            ' show the same product.
            If PI_NewData.DeleteFl Then
                '削除の場合、旧商品＋旧倉庫	で更新
                strSQL.AppendLine(" HIN_CD = '" & SqlText(PI_NewData.ProductCodeBefore) & "', ")
                strSQL.AppendLine(" KIKAKU = N'" & SqlText(PI_NewData.SpecBefore) & "', ")
                strSQL.AppendLine(" SOUKO_CD = '" & SqlText(PI_NewData.SOUKO_CD_MAE_SYUKKO) & "', ")
            Else
                '通常の場合
                '新商品＋新倉庫で更新
                strSQL.AppendLine(" HIN_CD = '" & SqlText(PI_NewData.ProductCodeAfter) & "', ")
                strSQL.AppendLine(" KIKAKU = N'" & SqlText(PI_NewData.SpecAfter) & "', ")
                strSQL.AppendLine(" SOUKO_CD = '" & SqlText(PI_NewData.SOUKO_CD_ATO_SYUKKO) & "', ")
            End If
            strSQL.AppendLine(" MNT_PG_ID = 'D09', ")
            strSQL.AppendLine(" MNT_PC_NM = '" & SqlText(gstrTanmatuName) & "', ")
            strSQL.AppendLine(" MNT_YMD = '" & SqlText(PI_MntYmd) & "', ")
            ' Unlike the body update, CHG_YMD is not set here.
            strSQL.AppendLine(" INPMAN = '" & SqlText(gstrInpMan) & "', ")
            ' The shipment counter moves up by one on each exchange or undo.
            strSQL.AppendLine(" CNTER = (CNTER + 1) ")
            strSQL.AppendLine("WHERE ")
            ' The row is chosen by shipment number alone, without a counter check.
            strSQL.AppendLine(" SYUKKA_DATA_NO = " & PI_NewData.SYUKKA_DATA_NO & " AND ")
            strSQL.AppendLine(" KAISYA_CD = '" & SqlText(gstrKaiCd) & "' ")

            ' Only a negative result is a failure; zero rows changed still returns 0.
            If gcnnMain.RunSql(strSQL.ToString) < 0 Then
                PO_ErrMsg = "出荷データの更新に失敗しました。出荷データNo[" & PI_NewData.SYUKKA_DATA_NO & "]"
                Exit Try
            End If

            RtnVal = 0

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & _
                        vbCrLf & st.GetMethod.Name
            Exit Try
        End Try

        Update_D08_JYU_SYUKKA = RtnVal

    End Function

    ''' <summary>
    ''' D09_TANPIN_KOKANへの追加
    ''' </summary>
    ''' <param name="PI_KokanData">単品交換のデータ</param>
    ''' <param name="PI_MntYmd">追加日</param>
    ''' <param name="PO_ErrMsg">(エラー時)エラーメッセージ</param>
    ''' <returns>0:正常終了、0以外:エラー、警告</returns>
    Private Function Add_D09_TANPIN_KOKAN(ByRef PI_KokanData As typHinKokan, _
                                          ByVal PI_MntYmd As String, _
                                          ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As New System.Text.StringBuilder("")
        Dim RtnVal As Integer = -255    '戻り値

        Try
            PO_ErrMsg = ""

            strSQL.Length = 0
            ' The column list and the VALUES list below are in the same order and must change
            ' together.
            strSQL.AppendLine("INSERT INTO D09_TANPIN_KOKAN (")
            strSQL.AppendLine(" KAISYA_CD, ")
            strSQL.AppendLine(" SYUKKA_DATA_NO, ")
            strSQL.AppendLine(" HIN_CD, ")
            strSQL.AppendLine(" LINE_NO, ")
            strSQL.AppendLine(" KOKAN_YMD_MAE, ")
            strSQL.AppendLine(" HIN_CD_MAE, ")
            strSQL.AppendLine(" KIKAKU_MAE, ")
            strSQL.AppendLine(" SOUKO_CD_MAE_SYUKKO, ")
            strSQL.AppendLine(" SOUKO_CD_MAE_NYUKO, ")
            strSQL.AppendLine(" KOKAN_YMD_ATO, ")
            strSQL.AppendLine(" HIN_CD_ATO, ")
            strSQL.AppendLine(" KIKAKU_ATO, ")
            strSQL.AppendLine(" SOUKO_CD_ATO_SYUKKO, ")
            strSQL.AppendLine(" MEMO, ")
            strSQL.AppendLine(" SAISIN_FL, ")
            strSQL.AppendLine(" MNT_YMD, ")
            strSQL.AppendLine(" CHG_YMD, ")
            strSQL.AppendLine(" INPMAN ")
            strSQL.AppendLine(") VALUES (")
            strSQL.AppendLine(" '" & SqlText(gstrKaiCd) & "', ")
            strSQL.AppendLine(" " & PI_KokanData.SYUKKA_DATA_NO & ", ")
            ' ProductCode fills HIN_CD, separate from HIN_CD_MAE and HIN_CD_ATO.
            strSQL.AppendLine(" '" & SqlText(PI_KokanData.ProductCode) & "', ")
            ' LINE_NO is stored as given; this function does not choose or check the number.
            strSQL.AppendLine(" " & PI_KokanData.LINE_NO & ", ")
            strSQL.AppendLine(" '" & SqlText(PI_KokanData.KOKAN_YMD_MAE) & "', ")
            strSQL.AppendLine(" '" & SqlText(PI_KokanData.ProductCodeBefore) & "', ")
            ' Spec and memo use N literals so non-ASCII text is kept.
            strSQL.AppendLine(" N'" & SqlText(PI_KokanData.SpecBefore) & "', ")
            strSQL.AppendLine(" '" & SqlText(PI_KokanData.SOUKO_CD_MAE_SYUKKO) & "', ")
            strSQL.AppendLine(" '" & SqlText(PI_KokanData.SOUKO_CD_MAE_NYUKO) & "', ")
            strSQL.AppendLine(" '" & SqlText(PI_KokanData.KOKAN_YMD_ATO) & "', ")
            strSQL.AppendLine(" '" & SqlText(PI_KokanData.ProductCodeAfter) & "', ")
            strSQL.AppendLine(" N'" & SqlText(PI_KokanData.SpecAfter) & "', ")
            strSQL.AppendLine(" '" & SqlText(PI_KokanData.SOUKO_CD_ATO_SYUKKO) & "', ")
            strSQL.AppendLine(" N'" & SqlText(PI_KokanData.MEMO) & "', ")
            ' The new line is inserted as the newest. TanpinKokanProc then resets the flags for
            ' the whole shipment.
            strSQL.AppendLine(" 1, ")
            strSQL.AppendLine(" '" & SqlText(PI_MntYmd) & "', ")
            ' MNT_YMD and CHG_YMD take the same server time.
            strSQL.AppendLine(" '" & SqlText(PI_MntYmd) & "', ")
            strSQL.AppendLine(" '" & SqlText(gstrInpMan) & "' ")
            strSQL.AppendLine(") ")

            ' Only a negative result is a failure; TanpinKokanProc then rolls back.
            If gcnnMain.RunSql(strSQL.ToString) < 0 Then
                PO_ErrMsg = "単品交換データの更新に失敗しました"
                Exit Try
            End If

            RtnVal = 0

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & _
                        vbCrLf & st.GetMethod.Name
            Exit Try
        End Try

        Add_D09_TANPIN_KOKAN = RtnVal

    End Function

    ''' <summary>
    ''' D09_TANPIN_KOKANからの削除
    ''' </summary>
    ''' <param name="PI_KokanData">単品交換のデータ</param>
    ''' <param name="PO_ErrMsg">(エラー時)エラーメッセージ</param>
    ''' <returns>0:正常終了、0以外:エラー、警告</returns>
    Private Function Delete_D09_TANPIN_KOKAN(ByRef PI_KokanData As typHinKokan, _
                                             ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As New System.Text.StringBuilder("")
        Dim RtnVal As Integer = -255    '戻り値

        Try
            PO_ErrMsg = ""

            strSQL.Length = 0
            ' Removes the exchange line itself; the ledger rows are removed separately by
            ' Delete_R31_SOUKO_HIN.
            strSQL.AppendLine("DELETE FROM D09_TANPIN_KOKAN ")
            strSQL.AppendLine(" WHERE ")
            ' Removes only the one line given by shipment number and LINE_NO.
            strSQL.AppendLine(" SYUKKA_DATA_NO = " & PI_KokanData.SYUKKA_DATA_NO & " AND ")
            strSQL.AppendLine(" LINE_NO = " & PI_KokanData.LINE_NO & " AND ")
            strSQL.AppendLine(" KAISYA_CD = '" & SqlText(gstrKaiCd) & "' ")

            ' Deleting zero rows is still success, because only a negative result fails.
            If gcnnMain.RunSql(strSQL.ToString) < 0 Then
                PO_ErrMsg = "単品交換データの削除に失敗しました"
                Exit Try
            End If

            RtnVal = 0

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & _
                        vbCrLf & st.GetMethod.Name
            Exit Try
        End Try

        Delete_D09_TANPIN_KOKAN = RtnVal

    End Function

    ''' <summary>
    ''' R31_SOUKO_HINへの追加
    ''' </summary>
    ''' <param name="PI_KokanData">単品交換のデータ</param>
    ''' <param name="PI_MntYmd">追加日</param>
    ''' <param name="PO_ErrMsg">(エラー時)エラーメッセージ</param>
    ''' <returns>0:正常終了、0以外:エラー、警告</returns>
    Private Function Add_R31_SOUKO_HIN(ByRef PI_KokanData As typHinKokan, _
                                       ByVal PI_MntYmd As String, _
                                       ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As New System.Text.StringBuilder("")
        Dim RtnVal As Integer = -255    '戻り値
        ' Holds the RunSql result so duplicate keys and lock conflicts get their own messages.
        Dim Rc As DatabaseConnectionDefs.Com01Err

        Try
            PO_ErrMsg = ""
            ' Loop 0 books the item before exchange back in (+1, B11) at SOUKO_CD_MAE_NYUKO. Loop
            ' 1 books the item after exchange out (-1, B10) at SOUKO_CD_ATO_SYUKKO.
            For intLp As Integer = 0 To 1 '交換した入庫と後で交換で出庫するものの２種類について行う
                If intLp = 0 AndAlso PI_KokanData.StockRequirementBefore = SalesDefinitions.genmZaikoYouhi.NotNeed Then
                    Continue For    '交換前商品が在庫不要の場合、帳簿を作らない
                ElseIf intLp = 1 AndAlso PI_KokanData.StockRequirementAfter = SalesDefinitions.genmZaikoYouhi.NotNeed Then
                    Continue For    '交換後商品が在庫不要の場合、帳簿を作らない
                End If

                ' The builder is reused, so it is emptied at the start of each loop pass.
                strSQL.Length = 0
                strSQL.AppendLine("INSERT INTO R31_SOUKO_HIN (")
                strSQL.AppendLine(" KAISYA_CD, ")
                strSQL.AppendLine(" SOUKO_CD, ")
                strSQL.AppendLine(" HIN_CD, ")
                strSQL.AppendLine(" KANRI_NO, ")
                strSQL.AppendLine(" SUR, ")
                strSQL.AppendLine(" DEN_BNR_CD, ")
                strSQL.AppendLine(" DENKU_CD, ")
                strSQL.AppendLine(" DEN_YMD, ")
                strSQL.AppendLine(" INOUT_YMD, ")
                strSQL.AppendLine(" DATA_NO, ")
                strSQL.AppendLine(" MEI_SEQ, ")
                strSQL.AppendLine(" HIN_SYU_BNR, ")
                strSQL.AppendLine(" ZEIOFF, ")
                strSQL.AppendLine(" SYUKKA_DATA_NO, ")
                strSQL.AppendLine(" MNT_PG_ID, ")
                strSQL.AppendLine(" MNT_PC_NM, ")
                strSQL.AppendLine(" TRK_YMD, ")
                strSQL.AppendLine(" MNT_YMD, ")
                strSQL.AppendLine(" INPMAN ")
                strSQL.AppendLine(") ")
                ' INSERT ... SELECT takes JMEI_SEQ and the product type from the shipment row. If
                ' no shipment row matches, no ledger row is inserted.
                strSQL.AppendLine("SELECT ")
                strSQL.AppendLine(" '" & SqlText(gstrKaiCd) & "', ")
                If intLp = 0 Then
                    strSQL.AppendLine(" '" & SqlText(PI_KokanData.SOUKO_CD_MAE_NYUKO) & "', ")
                    strSQL.AppendLine(" '" & SqlText(PI_KokanData.ProductCodeBefore) & "', ")
                    strSQL.AppendLine(" N'" & SqlText(PI_KokanData.SpecBefore) & "', ")
                    ' Quantity +1 with slip class B11 for the return of the item before exchange.
                    strSQL.AppendLine(" 1, ")
                    strSQL.AppendLine(" 'B', ")
                    strSQL.AppendLine(" 'B11', ")
                Else
                    strSQL.AppendLine(" '" & SqlText(PI_KokanData.SOUKO_CD_ATO_SYUKKO) & "', ")
                    strSQL.AppendLine(" '" & SqlText(PI_KokanData.ProductCodeAfter) & "', ")
                    strSQL.AppendLine(" N'" & SqlText(PI_KokanData.SpecAfter) & "', ")
                    ' Quantity -1 with slip class B10 for the shipping of the item after exchange.
                    strSQL.AppendLine(" -1, ")
                    strSQL.AppendLine(" 'B', ")
                    strSQL.AppendLine(" 'B10', ")
                End If
                ' DEN_YMD and INOUT_YMD take the exchange date, not the server time.
                ' Delete_R31_SOUKO_HIN uses INOUT_YMD to find these rows again.
                strSQL.AppendLine(" '" & SqlText(PI_KokanData.KOKAN_YMD_ATO) & "', ")
                strSQL.AppendLine(" '" & SqlText(PI_KokanData.KOKAN_YMD_ATO) & "', ")
                ' DATA_NO holds the shipment number here, the same value as SYUKKA_DATA_NO.
                strSQL.AppendLine(" " & PI_KokanData.SYUKKA_DATA_NO & ", ")
                ' The detail sequence comes from the shipment row rather than from the exchange
                ' entry.
                strSQL.AppendLine(" D08.JMEI_SEQ, ")
                strSQL.AppendLine(" M62.HIN_SYU_BNR, ")
                ' ZEIOFF is fixed to 0 for every exchange ledger row.
                strSQL.AppendLine(" 0 AS ZEIOFF, ")
                strSQL.AppendLine(" " & PI_KokanData.SYUKKA_DATA_NO & ", ")
                strSQL.AppendLine(" 'D09', ")
                strSQL.AppendLine(" '" & SqlText(gstrTanmatuName) & "', ")
                ' TRK_YMD and MNT_YMD take the server time, while the slip dates above take the
                ' exchange date.
                strSQL.AppendLine(" '" & SqlText(PI_MntYmd) & "' AS TRK_YMD, ")
                strSQL.AppendLine(" '" & SqlText(PI_MntYmd) & "' AS MNT_YMD, ")
                strSQL.AppendLine(" '" & SqlText(gstrInpMan) & "' AS INPMAN ")
                strSQL.AppendLine("FROM ")
                strSQL.AppendLine(" D08_JYU_SYUKKA AS D08 ")
                ' LEFT JOIN keeps the row when the product type is not in M62, leaving HIN_SYU_BNR
                ' NULL.
                strSQL.AppendLine(" LEFT JOIN M62_HIN_SYU AS M62 ON  ")
                strSQL.AppendLine(" M62.HIN_SYU_CD = D08.HIN_SYU_CD AND ")
                strSQL.AppendLine(" M62.KAISYA_CD = '" & SqlText(gstrKaiCd) & "' ")

                strSQL.AppendLine("WHERE ")
                ' One ledger row is inserted for each shipment row that matches, in each loop
                ' pass.
                strSQL.AppendLine(" D08.SYUKKA_DATA_NO = " & PI_KokanData.SYUKKA_DATA_NO & " AND ")
                strSQL.AppendLine(" D08.KAISYA_CD = '" & SqlText(gstrKaiCd) & "' ")

                Rc = gcnnMain.RunSql(strSQL.ToString)
                Select Case Rc
                    Case DatabaseConnectionDefs.Com01Err.Ok

                    ' A duplicate primary key stops the loop; when pass 1 fails after pass 0
                    ' inserted its row, the caller's rollback removes that row too.
                    Case DatabaseConnectionDefs.Com01Err.PrKeyErr
                        PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" & _
                                    vbCrLf & "(倉庫商品累計(" & If(intLp = 0, "交換返却分", "交換出庫分") & ")"
                        Exit Try
                    Case DatabaseConnectionDefs.Com01Err.LockErr
                        PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" & _
                                    vbCrLf & "(倉庫商品累計(" & If(intLp = 0, "交換返却分", "交換出庫分") & ")"
                        Exit Try
                    Case Else
                        PO_ErrMsg = "倉庫商品累計の追加に失敗しました。" & _
                                    vbCrLf & "(倉庫商品累計(" & If(intLp = 0, "交換返却分", "交換出庫分") & ")"
                        Exit Try
                End Select
            Next intLp
            ' Reached when both passes succeeded or were skipped; two NotNeed products still
            ' return 0 with no rows written.
            RtnVal = 0

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & _
                        vbCrLf & st.GetMethod.Name
            Exit Try
        End Try


        Add_R31_SOUKO_HIN = RtnVal

    End Function

    ''' <summary>
    ''' R31_SOUKO_HINへの追加(交換帳簿)
    ''' </summary>
    ''' <param name="PI_KokanData">単品交換のデータ</param>
    ''' <param name="PI_MntYmd">追加日</param>
    ''' <param name="PO_ErrMsg">(エラー時)エラーメッセージ</param>
    ''' <returns>0:正常終了、0以外:エラー、警告</returns>
    Private Function Add_R31_SOUKO_HIN_KokanChobo(ByRef PI_KokanData As typHinKokan, _
                                                  ByVal PI_MntYmd As String, _
                                                  ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As New System.Text.StringBuilder("")
        Dim RtnVal As Integer = -255    '戻り値
        Dim Rc As DatabaseConnectionDefs.Com01Err

        Try
            PO_ErrMsg = ""
            ' Both rows are for the item before exchange. Loop 0 takes one out of
            ' SOUKO_CD_MAE_SYUKKO (-1, B14) and loop 1 puts one into SOUKO_CD_MAE_NYUKO (+1, B13),
            ' so the pair sums to 0 across the two warehouses. Unlike Add_R31_SOUKO_HIN, the stock
            ' requirement is not checked here.
            For intLp As Integer = 0 To 1 '交換した入庫と後で交換で出庫するものの２種類について行う
                strSQL.Length = 0
                ' Column list is in a different order from Add_R31_SOUKO_HIN; the SELECT list
                ' below follows this order, so both must change together.
                strSQL.AppendLine("INSERT INTO R31_SOUKO_HIN (")
                strSQL.AppendLine(" KAISYA_CD, ")
                strSQL.AppendLine(" HIN_CD, ")
                strSQL.AppendLine(" KANRI_NO, ")
                strSQL.AppendLine(" DEN_BNR_CD, ")
                strSQL.AppendLine(" SOUKO_CD, ")
                strSQL.AppendLine(" DENKU_CD, ")
                strSQL.AppendLine(" SUR, ")
                strSQL.AppendLine(" DEN_YMD, ")
                strSQL.AppendLine(" INOUT_YMD, ")
                strSQL.AppendLine(" DATA_NO, ")
                strSQL.AppendLine(" MEI_SEQ, ")
                strSQL.AppendLine(" HIN_SYU_BNR, ")
                strSQL.AppendLine(" ZEIOFF, ")
                strSQL.AppendLine(" SYUKKA_DATA_NO, ")
                strSQL.AppendLine(" MNT_PG_ID, ")
                strSQL.AppendLine(" MNT_PC_NM, ")
                strSQL.AppendLine(" TRK_YMD, ")
                strSQL.AppendLine(" MNT_YMD, ")
                strSQL.AppendLine(" INPMAN ")
                strSQL.AppendLine(") ")
                strSQL.AppendLine("SELECT ")
                strSQL.AppendLine(" '" & SqlText(gstrKaiCd) & "', ")
                ' Both passes use the product code and spec before exchange, in KANRI_NO.
                strSQL.AppendLine(" '" & SqlText(PI_KokanData.ProductCodeBefore) & "', ")
                strSQL.AppendLine(" N'" & SqlText(PI_KokanData.SpecBefore) & "', ")
                strSQL.AppendLine(" 'B', ")
                ' Pass 0 writes the outgoing row and pass 1 the incoming row, each with its own
                ' warehouse.
                If intLp = 0 Then
                    strSQL.AppendLine(" '" & SqlText(PI_KokanData.SOUKO_CD_MAE_SYUKKO) & "' AS SOUKO_CD, ")
                    strSQL.AppendLine(" 'B14' AS DENKU_CD, ")
                    ' One row of a pair whose quantities cancel; the other row is in the Else
                    ' branch.
                    strSQL.AppendLine(" -1 AS SUR, ")     '帳簿としては倉庫が違うため２回表示するため

                Else
                    strSQL.AppendLine(" '" & SqlText(PI_KokanData.SOUKO_CD_MAE_NYUKO) & "' AS SOUKO_CD, ")
                    strSQL.AppendLine(" 'B13' AS DENKU_CD, ")
                    ' Quantity +1 for the receiving warehouse, cancelling the -1 of pass 0.
                    strSQL.AppendLine(" 1 AS SUR, ")     '帳簿としては倉庫が違うため２回表示するため
                End If
                ' DEN_YMD and INOUT_YMD take the exchange date, so Delete_R31_SOUKO_HIN can find
                ' these rows by it.
                strSQL.AppendLine(" '" & SqlText(PI_KokanData.KOKAN_YMD_ATO) & "', ")
                strSQL.AppendLine(" '" & SqlText(PI_KokanData.KOKAN_YMD_ATO) & "', ")
                strSQL.AppendLine(" " & PI_KokanData.SYUKKA_DATA_NO & ", ")
                ' The detail sequence is read from the shipment row, as in Add_R31_SOUKO_HIN.
                strSQL.AppendLine(" D08.JMEI_SEQ, ")
                ' The product type class is fixed to 0 here instead of being read from M62.
                strSQL.AppendLine("0 AS HIN_SYU_BNR, ")
                strSQL.AppendLine(" 0 AS ZEIOFF, ")
                strSQL.AppendLine(" " & PI_KokanData.SYUKKA_DATA_NO & ", ")
                strSQL.AppendLine(" 'D09', ")
                strSQL.AppendLine(" '" & SqlText(gstrTanmatuName) & "', ")
                strSQL.AppendLine(" '" & SqlText(PI_MntYmd) & "' AS TRK_YMD, ")
                strSQL.AppendLine(" '" & SqlText(PI_MntYmd) & "' AS MNT_YMD, ")
                strSQL.AppendLine(" '" & SqlText(gstrInpMan) & "' AS INPMAN ")
                strSQL.AppendLine("FROM ")
                ' No product type join is made here; the shipment row only supplies JMEI_SEQ and
                ' sets the row count.
                strSQL.AppendLine(" D08_JYU_SYUKKA AS D08 ")

                strSQL.AppendLine("WHERE ")
                strSQL.AppendLine(" D08.SYUKKA_DATA_NO = " & PI_KokanData.SYUKKA_DATA_NO & " AND ")
                strSQL.AppendLine(" D08.KAISYA_CD = '" & SqlText(gstrKaiCd) & "' ")

                Rc = gcnnMain.RunSql(strSQL.ToString)
                Select Case Rc
                    Case DatabaseConnectionDefs.Com01Err.Ok

                    ' A duplicate key in either pass stops the loop, and the message tells whether
                    ' it was the outgoing or incoming row.
                    Case DatabaseConnectionDefs.Com01Err.PrKeyErr
                        PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" & _
                                    vbCrLf & "(倉庫商品累計(" & If(intLp = 0, "交換帳簿出庫", "交換帳簿入庫") & ")"
                        Exit Try
                    Case DatabaseConnectionDefs.Com01Err.LockErr
                        PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" & _
                                    vbCrLf & "(倉庫商品累計(" & If(intLp = 0, "交換帳簿出庫", "交換帳簿入庫") & ")"
                        Exit Try
                    Case Else
                        PO_ErrMsg = "倉庫商品累計の追加に失敗しました。" & _
                                    vbCrLf & "(倉庫商品累計(" & If(intLp = 0, "交換帳簿出庫", "交換帳簿入庫") & ")"
                        Exit Try
                End Select
            Next intLp
            ' Both transfer rows are written or the call fails; there is no skip in this loop.
            RtnVal = 0

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & _
                        vbCrLf & st.GetMethod.Name
            Exit Try
        End Try

        Add_R31_SOUKO_HIN_KokanChobo = RtnVal

    End Function

    ''' <summary>
    ''' R31_SOUKO_HINからの削除
    ''' </summary>
    ''' <param name="PI_KokanData">単品交換のデータ</param>
    ''' <param name="PO_ErrMsg">(エラー時)エラーメッセージ</param>
    ''' <returns>0:正常終了、0以外:エラー、警告</returns>
    Private Function Delete_R31_SOUKO_HIN(ByRef PI_KokanData As typHinKokan, _
                                          ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As New System.Text.StringBuilder("")
        Dim RtnVal As Integer = -255    '戻り値

        Try
            PO_ErrMsg = ""

            ' Loop 0 removes the rows of the item before exchange, and loop 1 removes the B10 row
            ' of the item after it. The B13/B14 transfer rows are written whatever the stock
            ' requirement, so loop 0 is skipped only when there are none.
            For iloop As Integer = 0 To 1
                ' Example: NotNeed with codes "A01" and "A01 " skips pass 0; with "A01" and "B02"
                ' it still deletes, because the B13 and B14 rows exist.
                If iloop = 0 AndAlso PI_KokanData.StockRequirementBefore = SalesDefinitions.genmZaikoYouhi.NotNeed AndAlso
                   PI_KokanData.SOUKO_CD_MAE_NYUKO.Trim = PI_KokanData.SOUKO_CD_MAE_SYUKKO.Trim Then
                    Continue For    '交換前商品が在庫不要で倉庫が同じ場合、帳簿は作られていない
                ElseIf iloop = 1 AndAlso PI_KokanData.StockRequirementAfter = SalesDefinitions.genmZaikoYouhi.NotNeed Then
                    ' Mirrors the skip in Add_R31_SOUKO_HIN for the after-exchange product.
                    Continue For    '交換後商品が在庫不要の場合、帳簿は作られていない
                End If

                strSQL.Length = 0
                strSQL.AppendLine("DELETE FROM R31_SOUKO_HIN ")
                strSQL.AppendLine(" WHERE ")
                strSQL.AppendLine(" SYUKKA_DATA_NO = " & PI_KokanData.SYUKKA_DATA_NO & " AND ")
                If iloop = 0 Then
                    strSQL.AppendLine(" HIN_CD = '" & SqlText(PI_KokanData.ProductCodeBefore) & "' AND ")
                    strSQL.AppendLine(" KANRI_NO = N'" & SqlText(PI_KokanData.SpecBefore) & "' AND ")
                    ' The slip category and slip class are part of the key, so ledger rows from
                    ' other slips of the same product and shipment stay.
                    strSQL.AppendLine(" DEN_BNR_CD = 'B' AND ")
                    ' B13 and B14 are the transfer rows from Add_R31_SOUKO_HIN_KokanChobo. They
                    ' are removed together with the B11 return row of the item before exchange.
                    strSQL.AppendLine(" DENKU_CD IN ('B11','B13','B14') AND ")
                Else
                    strSQL.AppendLine(" HIN_CD = '" & SqlText(PI_KokanData.ProductCodeAfter) & "' AND ")
                    strSQL.AppendLine(" KANRI_NO = N'" & SqlText(PI_KokanData.SpecAfter) & "' AND ")
                    strSQL.AppendLine(" DEN_BNR_CD = 'B' AND ")
                    ' Only the B10 shipping row of the after-exchange product is removed in this
                    ' pass.
                    strSQL.AppendLine(" DENKU_CD = 'B10' AND ")
                End If
                ' Rows are found by exchange date, so KOKAN_YMD_ATO must hold the same value used
                ' when the rows were added. Every row matching these keys is deleted, not only
                ' one.
                strSQL.AppendLine(" INOUT_YMD = '" & SqlText(PI_KokanData.KOKAN_YMD_ATO) & "' AND ")
                strSQL.AppendLine(" KAISYA_CD = '" & SqlText(gstrKaiCd) & "' ")

                ' Only a negative result is a failure; a pass that deletes no rows still succeeds.
                If gcnnMain.RunSql(strSQL.ToString) < 0 Then
                    PO_ErrMsg = "単品交換データの削除に失敗しました"
                    Exit Try
                End If
            Next iloop

            ' Reached when both passes ran or were skipped.
            RtnVal = 0

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & _
                        vbCrLf & st.GetMethod.Name
            Exit Try
        End Try

        Delete_R31_SOUKO_HIN = RtnVal

    End Function


End Module
