' Purges slips of one kind at a time (estimates, orders, sales, receipts, purchase orders,
' purchases, payments, stock moves and repairs) through the shared work table WC30_DEL_DENPYO.
' DelDenpyo routes a kind label to one Del*Data method. That method first runs one or more
' InsertDelWK_* builders, which insert rows of company code, a one-character type code, slip
' number and an empty DENKU_CD. It then deletes, from a fixed list of tables, every row that joins
' to a work row of its type code. The branches never remove work rows, so rows build up across
' calls until DelDenpyo_WK empties the table; some builders read rows left by earlier calls, or
' tables that another kind deletes, so the order of kinds matters. Each method returns FK01.C_OK
' on success and -255 otherwise, with the reason in PO_ErrMsg, and apart from DelDenpyo_WK every
' statement is limited to FK01.gstrKaiCd.
Namespace MiteRio
Module MDL_C30_003
    '''=========================================================================
    ''' <summary>
    ''' ワークテール上の削除をスタート
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    '''=========================================================================
    Public Function DelDenpyo_WK(ByRef PO_ErrMsg As String) As Integer

        ' Empties WC30_DEL_DENPYO so a new purge run starts with no marked slips; rows left by
        ' earlier DelDenpyo calls would otherwise still match later deletes that use the same type
        ' code.
        Dim strSQL As New System.Text.StringBuilder
        ' The function name serves as the result variable: it stays -255 unless the statement
        ' succeeds, so every early Exit Function and the Catch path report failure.
        DelDenpyo_WK = -255

        Try
            PO_ErrMsg = ""

            strSQL.Length = 0
            ' There is no WHERE clause, so rows of every company are removed, not only those for
            ' FK01.gstrKaiCd.
            strSQL.AppendLine("DELETE FROM WC30_DEL_DENPYO ")

            ' Every RunSql call in this module passes 0 as its second argument; any result other
            ' than Com01Err.Ok counts as failure and sets a fixed message.
            If FK01.gcnnMain.RunSql(strSQL.ToString(), 0) <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "ワークテールの削除に失敗しました"
                Exit Function
            End If

            DelDenpyo_WK = FK01.C_OK

        Catch oExcept As Exception
            ' Inside the Catch, frame 0 of a fresh StackTrace is the current method, so the
            ' message becomes the exception text, a blank line, the declaring type and the method
            ' name; the result stays -255 because the success assignment was skipped.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = oExcept.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name
        End Try

    End Function


    Private m_dsDenpyo As DataSet
    ''' <summary>
    ''' Each of these fields gets a new data-class instance bound to FK01.gcnnMain at the start of
    ''' the matching Del*Data branch, replacing whatever an earlier call stored there.
    ''' </summary>
    Private m_clsMit As CLS_D01_Mit
    Private m_clsJyu As CLS_D06_Jyu
    Private m_clsUri As CLS_D11_Uri
    Private m_clsHtu As CLS_D21_Htu
    Private m_clsSir As CLS_D31_Sir
    Private m_clsNsk As CLS_D41_Nsk
    Private m_clsNyk As CLS_D71_Nyk
    Private m_clsSha As CLS_D81_Sha

    '''=========================================================================
    ''' <summary>
    ''' 伝票種別毎の削除実行
    ''' </summary>
    ''' <returns>
    '''   0 = 正常終了
    ''' -255 = エラー終了
    ''' </returns>
    ''' <remarks></remarks>
    '''=========================================================================
    Public Function DelDenpyo(ByVal PI_DelDenpyo As String, ByRef PO_ErrMsg As String) As Integer

        ' Runs the purge for the one slip kind named by its Japanese label in PI_DelDenpyo and
        ' passes through the branch's message when it fails.
        Dim strSQL As New System.Text.StringBuilder
        DelDenpyo = -255

        Try
            '初期化
            PO_ErrMsg = ""

            ' The shared SQL timeout is raised before any branch runs and is not restored
            ' afterwards, so it stays in effect for later statements that read that setting.
            Com01Def.C_sqlTimeout = 1800

            ' A label that matches no Case falls through to the success assignment, so an unknown
            ' kind returns FK01.C_OK after deleting nothing.
            Select Case PI_DelDenpyo
                Case "見積"
                    If DelMitData(PO_ErrMsg) <> FK01.C_OK Then
                        Exit Function
                    End If

                ' This branch marks orders as type '4' and leaves those rows in the work table;
                ' the sales branch finds its targets only through them, so 受注 has to run before 売上
                ' in one run.
                Case "受注"
                    If DelJyuData(PO_ErrMsg) <> FK01.C_OK Then
                        Exit Function
                    End If

                ' Sales slips are marked only when their JDATA_NO matches a '4' order row already
                ' in the work table; if there are none, this branch deletes nothing and still
                ' reports success.
                Case "売上"
                    If DelUriData(PO_ErrMsg) <> FK01.C_OK Then
                        Exit Function
                    End If

                Case "入金"
                    If DelNykData(PO_ErrMsg) <> FK01.C_OK Then
                        Exit Function
                    End If

                ' The order builder compares closing dates taken from D31_SIR_HD, so it no longer
                ' marks orders whose purchase headers the 仕入 branch has already deleted.
                Case "発注"
                    If DelHtuData(PO_ErrMsg) <> FK01.C_OK Then
                        Exit Function
                    End If

                Case "仕入"
                    If DelSirData(PO_ErrMsg) <> FK01.C_OK Then
                        Exit Function
                    End If

                Case "支払"
                    If DelShaData(PO_ErrMsg) <> FK01.C_OK Then
                        Exit Function
                    End If

                Case "入出庫"
                    If DelNskData(PO_ErrMsg) <> FK01.C_OK Then
                        Exit Function
                    End If

                ' The repair branch removes stock ledger rows only; see DelSyuriData.
                Case "修理"
                    If DelSyuriData(PO_ErrMsg) <> FK01.C_OK Then
                        Exit Function
                    End If

            End Select

            DelDenpyo = FK01.C_OK

        Catch oExcept As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = oExcept.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name
        End Try

    End Function

    '''=========================================================================
    ''' <summary>
    ''' 売上削除処理
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    '''=========================================================================
    Private Function DelUriData(ByRef PO_ErrMsg As String) As Integer

        ' Each DELETE below matches against the work table rather than against D11_URI_HD, so
        ' deleting the header before its child tables does not lose the keys those tables need.
        Dim strSQL As New System.Text.StringBuilder
        DelUriData = -255

        ' A VB array bound is the top index, so (10) holds eleven names, 0 to 10, and the loop
        ' covers all of them.
        Dim Temp_WK_Mei(10) As String
        Temp_WK_Mei(0) = "D11_URI_HD"
        Temp_WK_Mei(1) = "D12_URI_BD"
        Temp_WK_Mei(2) = "DR11_URI_HD_LOG"
        Temp_WK_Mei(3) = "DR12_URI_BD_LOG"
        Temp_WK_Mei(4) = "R11_URINYUKN"
        Temp_WK_Mei(5) = "R12_SEIQ"
        Temp_WK_Mei(6) = "R31_SOUKO_HIN"
        Temp_WK_Mei(7) = "D16_URI_KESI"
        Temp_WK_Mei(8) = "R13_KAISYU_YOTEI"
        Temp_WK_Mei(9) = "D13_URI_HENKYAK"
        Temp_WK_Mei(10) = "D91_HAISO"

        Try
            ' Both builders below read only the '4' order rows, so neither depends on the other;
            ' sales headers are marked '5' by DATA_NO and returns '8' by HENK_DATA_NO.
            m_clsUri = New CLS_D11_Uri(FK01.gcnnMain)

            '削除対象データ抽出ワーク更新 -------------------------------------------------------
            If InsertDelWK_Uri(PO_ErrMsg) <> FK01.C_OK Then
                Exit Function
            End If

            '削除対象データ抽出ワーク更新（売上返却削除対象）
            If InsertDelWK_UriHenkyaku(PO_ErrMsg) <> FK01.C_OK Then
                Exit Function
            End If

            Dim i01 As Integer
            ' Each pass builds one DELETE for table Temp_WK_Mei(i01), aliased URI. For example,
            ' i01 = 6 gives DELETE URI FROM R31_SOUKO_HIN AS URI LEFT JOIN WC30_DEL_DENPYO AS WK
            ' ON WK.DEN_BNR_CD ='5' AND WK.DATA_NO = URI.DATA_NO AND URI.DEN_BNR_CD ='5' AND
            ' WK.KAISYA_CD = company WHERE WK.DATA_NO IS NOT NULL AND URI.KAISYA_CD = company.
            For i01 = 0 To Temp_WK_Mei.Length - 1

                ' Setting Length to 0 reuses one builder; without it each statement would still
                ' carry the text of the previous table.
                strSQL.Length = 0
                strSQL.AppendLine("DELETE URI ")
                strSQL.AppendLine("FROM " & Temp_WK_Mei(i01) & " AS URI ")
                ' The LEFT JOIN plus the WK.DATA_NO IS NOT NULL test below act as an inner join. A
                ' target row is deleted only when a work row with the chosen type, number and
                ' company exists; a row with no match leaves WK null and is kept.
                strSQL.AppendLine("LEFT JOIN WC30_DEL_DENPYO AS WK ON ")
                ' Return rows are matched to the '8' rows from InsertDelWK_UriHenkyaku; all other
                ' tables are matched to the '5' sales rows.
                If Temp_WK_Mei(i01) = "D13_URI_HENKYAK" Then
                    strSQL.AppendLine("WK.DEN_BNR_CD ='8' AND  ")
                Else
                    strSQL.AppendLine("WK.DEN_BNR_CD ='5' AND  ")
                End If
                ' Key columns differ by table: D13_URI_HENKYAK is matched on HENK_DATA_NO, the
                ' value its builder stored as DATA_NO, and the other names in Temp_WK_Mei on
                ' DATA_NO through the final Else.
                If Temp_WK_Mei(i01) = "D08_JYU_SYUKKA" Then
                    strSQL.AppendLine("WK.DATA_NO = URI.URI_DATA_NO AND  ")
                ElseIf Temp_WK_Mei(i01) = "R32_HIN_TUISEKI" Then
                    strSQL.AppendLine("WK.DATA_NO = URI.URI_DATA_NO AND  ")
                ElseIf Temp_WK_Mei(i01) = "D61_SYURI" Then
                    strSQL.AppendLine("WK.DATA_NO = URI.URI_DATA_NO AND  ")
                ElseIf Temp_WK_Mei(i01) = "D13_URI_HENKYAK" Then
                    strSQL.AppendLine("WK.DATA_NO = URI.HENK_DATA_NO AND  ")
                Else
                    strSQL.AppendLine("WK.DATA_NO = URI.DATA_NO AND  ")
                End If

                ' R11_URINYUKN and R12_SEIQ rows are removed when their own DEN_BNR_CD is '5' or
                ' '9', and R31_SOUKO_HIN rows only when it is '5'; the other tables have no test
                ' on their own type column.
                Select Case Temp_WK_Mei(i01)
                    Case "R11_URINYUKN", "R12_SEIQ"
                        strSQL.AppendLine("(URI.DEN_BNR_CD ='5' OR URI.DEN_BNR_CD ='9') AND  ")
                    Case "R31_SOUKO_HIN"
                        strSQL.AppendLine("URI.DEN_BNR_CD ='5' AND  ")

                End Select

                ' The company test sits inside the ON clause; the WHERE repeats it on the target,
                ' so only this company's rows are touched.
                strSQL.AppendLine("WK.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
                strSQL.AppendLine("WHERE  ")

                If Temp_WK_Mei(i01) = "D61_SYURI" Then
                    strSQL.AppendLine("URI.URI_DATA_NO<>0 AND    ")
                End If

                strSQL.AppendLine("WK.DATA_NO IS NOT NULL AND  ")
                strSQL.AppendLine("URI.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")

                ' The loop stops at the first table that fails and appends that table's name to
                ' the message; tables later in the list are not attempted.
                If FK01.gcnnMain.RunSql(strSQL.ToString(), 0) <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "売上ﾃﾞｰﾀの削除に失敗しました" & Temp_WK_Mei(i01)
                    Exit Function
                End If
            Next

            '売上返却削除 -------------------------------------------------------------------------------------------------
            strSQL.Length = 0
            ' This is a second pass over R31_SOUKO_HIN for rows with DENKU_CD '810', matched
            ' against the return numbers collected as type '8'. The loop above removed only R31 rows
            ' of type '5'. DISTINCT leaves one work row per number.
            strSQL.AppendLine("DELETE R31 FROM R31_SOUKO_HIN AS R31 ")
            strSQL.AppendLine("LEFT JOIN ")
            strSQL.AppendLine("( ")
            strSQL.AppendLine("SELECT DISTINCT ")
            strSQL.AppendLine("KAISYA_CD, ")
            strSQL.AppendLine("DATA_NO ")
            strSQL.AppendLine("FROM WC30_DEL_DENPYO ")
            strSQL.AppendLine("WHERE  ")
            strSQL.AppendLine("DEN_BNR_CD ='8' AND KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            strSQL.AppendLine(") AS WK ON ")
            strSQL.AppendLine("R31.DENKU_CD ='810' AND ")
            strSQL.AppendLine("WK.DATA_NO = R31.DATA_NO AND ")
            strSQL.AppendLine("WK.KAISYA_CD = R31.KAISYA_CD ")
            strSQL.AppendLine("WHERE  ")
            strSQL.AppendLine("WK.DATA_NO IS NOT NULL AND ")
            strSQL.AppendLine("R31.KAISYA_CD='" & FK01.gstrKaiCd & "' ")
            If FK01.gcnnMain.RunSql(strSQL.ToString(), 0) <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "売上返却ﾃﾞｰﾀの削除に失敗しました"
                Exit Function
            End If

            DelUriData = FK01.C_OK
        Catch oExcept As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = oExcept.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name
        End Try

    End Function

    '''=========================================================================
    ''' <summary>
    ''' 受注削除処理
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    '''=========================================================================
    Private Function DelJyuData(ByRef PO_ErrMsg As String) As Integer

        ' Deletes orders marked '4' along with their detail, log, shipment and delivery rows, then
        ' the stock ledger rows under their shipment numbers.
        Dim strSQL As New System.Text.StringBuilder
        DelJyuData = -255

        Dim Temp_WK_Mei(5) As String
        Temp_WK_Mei(0) = "D06_JYU_HD"
        Temp_WK_Mei(1) = "D07_JYU_BD"
        Temp_WK_Mei(2) = "DR06_JYU_HD_LOG"
        Temp_WK_Mei(3) = "DR07_JYU_BD_LOG"
        Temp_WK_Mei(4) = "D08_JYU_SYUKKA"
        Temp_WK_Mei(5) = "D91_HAISO"

        Try
            ' InsertDelWK_Syukka joins D08_JYU_SYUKKA to the '4' rows, so it must follow
            ' InsertDelWK_Jyu and run before the loop deletes D08_JYU_SYUKKA; in any other order
            ' it writes no 'B' rows and the ledger deletes below remove nothing.
            m_clsJyu = New CLS_D06_Jyu(FK01.gcnnMain)
            '削除対象データ抽出ワーク更新 -------------------------------------------------------
            If InsertDelWK_Jyu(PO_ErrMsg) <> FK01.C_OK Then
                Exit Function
            End If

            '出荷削除対象データ抽出ワーク更新
            If InsertDelWK_Syukka(PO_ErrMsg) <> FK01.C_OK Then
                Exit Function
            End If

            Dim i01 As Integer
            For i01 = 0 To Temp_WK_Mei.Length - 1

                strSQL.Length = 0
                strSQL.AppendLine("DELETE JYU ")
                strSQL.AppendLine("FROM " & Temp_WK_Mei(i01) & " AS JYU ")
                strSQL.AppendLine("LEFT JOIN WC30_DEL_DENPYO AS WK ON ")
                strSQL.AppendLine("WK.DEN_BNR_CD ='4' AND  ")
                ' D91_HAISO rows are keyed by DATA_NO; the order tables, including D08_JYU_SYUKKA,
                ' are keyed by JDATA_NO.
                If Temp_WK_Mei(i01) = "D91_HAISO" Then
                    strSQL.AppendLine("WK.DATA_NO = JYU.DATA_NO AND  ")
                Else
                    strSQL.AppendLine("WK.DATA_NO = JYU.JDATA_NO AND  ")
                End If
                strSQL.AppendLine("WK.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
                strSQL.AppendLine("WHERE  ")
                strSQL.AppendLine("WK.DATA_NO IS NOT NULL AND  ")
                strSQL.AppendLine("JYU.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")

                If FK01.gcnnMain.RunSql(strSQL.ToString(), 0) <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "受注ﾃﾞｰﾀの削除に失敗しました" & Temp_WK_Mei(i01)
                    Exit Function
                End If
            Next

            '倉庫商品累計削除 -------------------------------------------------------------------------------------------------
            strSQL.Length = 0
            ' Ledger rows are matched on SYUKKA_DATA_NO to the 'B' shipment rows; this first
            ' statement removes the ledger rows whose own type is 'B'.
            strSQL.AppendLine("DELETE R31 FROM R31_SOUKO_HIN AS R31 ")
            strSQL.AppendLine("LEFT JOIN WC30_DEL_DENPYO AS WK ON ")
            strSQL.AppendLine("WK.DEN_BNR_CD ='B' AND  ")
            strSQL.AppendLine("WK.DATA_NO = R31.SYUKKA_DATA_NO AND  ")
            strSQL.AppendLine("WK.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            strSQL.AppendLine("WHERE  ")
            strSQL.AppendLine("WK.DATA_NO IS NOT NULL AND  ")
            strSQL.AppendLine("R31.DEN_BNR_CD = 'B' AND  ")
            strSQL.AppendLine("R31.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")
            If FK01.gcnnMain.RunSql(strSQL.ToString(), 0) <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "倉庫商品累計　出荷ﾃﾞｰﾀの削除に失敗しました"
                Exit Function
            End If

            strSQL.Length = 0
            ' Same join as the statement above, but with ledger type '8' in place of 'B', so both
            ' kinds of ledger row under a purged shipment number are removed.
            strSQL.AppendLine("DELETE R31 FROM R31_SOUKO_HIN AS R31 ")
            strSQL.AppendLine("LEFT JOIN WC30_DEL_DENPYO AS WK ON ")
            strSQL.AppendLine("WK.DEN_BNR_CD ='B' AND  ")
            strSQL.AppendLine("WK.DATA_NO = R31.SYUKKA_DATA_NO AND  ")
            strSQL.AppendLine("WK.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            strSQL.AppendLine("WHERE  ")
            strSQL.AppendLine("WK.DATA_NO IS NOT NULL AND  ")
            strSQL.AppendLine("R31.DEN_BNR_CD = '8' AND  ")
            strSQL.AppendLine("R31.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")
            If FK01.gcnnMain.RunSql(strSQL.ToString(), 0) <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "倉庫商品累計　返却ﾃﾞｰﾀの削除に失敗しました"
                Exit Function
            End If

            DelJyuData = FK01.C_OK

        Catch oExcept As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = oExcept.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name
        End Try

    End Function

    '''=========================================================================
    ''' <summary>
    ''' 見積削除処理
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    '''=========================================================================
    Private Function DelMitData(ByRef PO_ErrMsg As String) As Integer

        ' Deletes estimates marked 'C' from the header, detail and both log tables, all matched on
        ' MDATA_NO.
        Dim strSQL As New System.Text.StringBuilder
        DelMitData = -255

        Dim Temp_WK_Mei(3) As String
        Temp_WK_Mei(0) = "D01_MIT_HD"
        Temp_WK_Mei(1) = "D02_MIT_BD"
        Temp_WK_Mei(2) = "DR01_MIT_HD_LOG"
        Temp_WK_Mei(3) = "DR02_MIT_BD_LOG"

        Try
            m_clsMit = New CLS_D01_Mit(FK01.gcnnMain)
            '削除対象データ抽出ワーク更新 -------------------------------------------------------
            If InsertDelWK_Mit(PO_ErrMsg) <> FK01.C_OK Then
                Exit Function
            End If

            Dim i01 As Integer
            For i01 = 0 To Temp_WK_Mei.Length - 1

                strSQL.Length = 0
                strSQL.AppendLine("DELETE MIT ")
                strSQL.AppendLine("FROM " & Temp_WK_Mei(i01) & " AS MIT ")
                strSQL.AppendLine("LEFT JOIN WC30_DEL_DENPYO AS WK ON ")
                strSQL.AppendLine("WK.DEN_BNR_CD ='C' AND  ")
                strSQL.AppendLine("WK.DATA_NO = MIT.MDATA_NO AND  ")
                strSQL.AppendLine("WK.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
                strSQL.AppendLine("WHERE  ")
                strSQL.AppendLine("WK.DATA_NO IS NOT NULL AND  ")
                strSQL.AppendLine("MIT.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")

                If FK01.gcnnMain.RunSql(strSQL.ToString(), 0) <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "見積ﾃﾞｰﾀの削除に失敗しました" & Temp_WK_Mei(i01)
                    Exit Function
                End If
            Next

            DelMitData = FK01.C_OK
        Catch oExcept As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = oExcept.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name
        End Try

    End Function

    '''=========================================================================
    ''' <summary>
    ''' 仕入削除処理
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    '''=========================================================================
    Private Function DelSirData(ByRef PO_ErrMsg As String) As Integer

        ' Deletes purchases marked '1' from the listed tables, then runs a second pass over the
        ' stock ledger for return rows.
        Dim strSQL As New System.Text.StringBuilder
        DelSirData = -255

        Dim Temp_WK_Mei(10) As String
        Temp_WK_Mei(0) = "D31_SIR_HD"
        Temp_WK_Mei(1) = "D32_SIR_BD"
        Temp_WK_Mei(2) = "DR31_SIR_HD_LOG"
        Temp_WK_Mei(3) = "DR32_SIR_BD_LOG"
        Temp_WK_Mei(4) = "R21_SIRSHA"
        Temp_WK_Mei(5) = "R22_SIHA"
        Temp_WK_Mei(6) = "R31_SOUKO_HIN"
        Temp_WK_Mei(7) = "D36_SIR_KESI"
        Temp_WK_Mei(8) = "R23_KESAI_YOTEI"
        Temp_WK_Mei(9) = "D33_SIR_HENKYAK"
        Temp_WK_Mei(10) = "D91_HAISO"

        Try
            m_clsSir = New CLS_D31_Sir(FK01.gcnnMain)
            '削除対象データ抽出ワーク更新 -------------------------------------------------------
            If InsertDelWK_Sir(PO_ErrMsg) <> FK01.C_OK Then
                Exit Function
            End If

            Dim i01 As Integer
            For i01 = 0 To Temp_WK_Mei.Length - 1

                strSQL.Length = 0
                strSQL.AppendLine("DELETE SIR ")
                strSQL.AppendLine("FROM " & Temp_WK_Mei(i01) & " AS SIR ")
                strSQL.AppendLine("LEFT JOIN WC30_DEL_DENPYO AS WK ON ")
                strSQL.AppendLine("WK.DEN_BNR_CD ='1' AND  ")
                If Temp_WK_Mei(i01) = "D23_HTU_NYUUKA" Then
                    strSQL.AppendLine("WK.DATA_NO = SIR.SIR_DATA_NO AND  ")             '発注入荷
                Else
                    strSQL.AppendLine("WK.DATA_NO = SIR.DATA_NO AND  ")
                End If
                ' R21_SIRSHA and R22_SIHA accept their own type '1' or '9', and the ledger accepts
                ' only '1'. Purchase returns also need HENK_YMD on or before m_DelSetlYmd, so a
                ' later return under a purged purchase number is kept.
                Select Case Temp_WK_Mei(i01)
                    Case "R21_SIRSHA", "R22_SIHA"
                        strSQL.AppendLine("(SIR.DEN_BNR_CD ='1' OR SIR.DEN_BNR_CD ='9') AND  ")
                    Case "R31_SOUKO_HIN"
                        strSQL.AppendLine("SIR.DEN_BNR_CD ='1' AND  ")
                    Case "D33_SIR_HENKYAK"
                        strSQL.AppendLine("SIR.HENK_YMD <= '" & m_DelSetlYmd & "' AND  ")
                End Select
                strSQL.AppendLine("WK.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
                strSQL.AppendLine("WHERE  ")
                strSQL.AppendLine("WK.DATA_NO IS NOT NULL AND  ")
                strSQL.AppendLine("SIR.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")

                If FK01.gcnnMain.RunSql(strSQL.ToString(), 0) <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "仕入ﾃﾞｰﾀの削除に失敗しました" & Temp_WK_Mei(i01)
                    Exit Function
                End If
            Next

            '仕入返品削除 -------------------------------------------------------------------------------------------------
            strSQL.Length = 0
            ' Second ledger pass: rows with DENKU_CD '830' whose DATA_NO matches a '1' work row.
            ' The loop above removed only ledger rows of type '1', so without this pass these rows
            ' would remain. The DISTINCT subquery gives one work row per number.
            strSQL.AppendLine("DELETE R31 FROM R31_SOUKO_HIN AS R31 ")
            strSQL.AppendLine("LEFT JOIN ")
            strSQL.AppendLine("( ")
            strSQL.AppendLine("SELECT DISTINCT ")
            strSQL.AppendLine("KAISYA_CD, ")
            strSQL.AppendLine("DATA_NO ")
            strSQL.AppendLine("FROM WC30_DEL_DENPYO ")
            strSQL.AppendLine("WHERE  ")
            strSQL.AppendLine("DEN_BNR_CD ='1' AND KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            strSQL.AppendLine(") AS WK ON ")
            strSQL.AppendLine("R31.DENKU_CD ='830' AND ")
            strSQL.AppendLine("WK.DATA_NO = R31.DATA_NO AND ")
            strSQL.AppendLine("WK.KAISYA_CD = R31.KAISYA_CD ")
            strSQL.AppendLine("WHERE  ")
            strSQL.AppendLine("WK.DATA_NO IS NOT NULL AND ")
            strSQL.AppendLine("R31.KAISYA_CD='" & FK01.gstrKaiCd & "' ")
            If FK01.gcnnMain.RunSql(strSQL.ToString(), 0) <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "売上返却ﾃﾞｰﾀの削除に失敗しました"
                Exit Function
            End If

            DelSirData = FK01.C_OK
        Catch oExcept As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = oExcept.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name
        End Try

    End Function

    '''=========================================================================
    ''' <summary>
    ''' 発注削除処理
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    '''=========================================================================
    Private Function DelHtuData(ByRef PO_ErrMsg As String) As Integer

        ' Deletes purchase orders marked '0': D91_HAISO is matched on DATA_NO and every other
        ' table on HDATA_NO.
        Dim strSQL As New System.Text.StringBuilder
        DelHtuData = -255

        Dim Temp_WK_Mei(5) As String
        Temp_WK_Mei(0) = "D21_HTU_HD"
        Temp_WK_Mei(1) = "D22_HTU_BD"
        Temp_WK_Mei(2) = "DR21_HTU_HD_LOG"
        Temp_WK_Mei(3) = "DR22_HTU_BD_LOG"
        Temp_WK_Mei(4) = "D23_HTU_NYUUKA"
        Temp_WK_Mei(5) = "D91_HAISO"

        Try
            m_clsHtu = New CLS_D21_Htu(FK01.gcnnMain)

            '削除対象データ抽出ワーク更新 -------------------------------------------------------
            If InsertDelWK_Htu(PO_ErrMsg) <> FK01.C_OK Then
                Exit Function
            End If

            Dim i01 As Integer
            For i01 = 0 To Temp_WK_Mei.Length - 1

                strSQL.Length = 0
                strSQL.AppendLine("DELETE HTU ")
                strSQL.AppendLine("FROM " & Temp_WK_Mei(i01) & " AS HTU ")
                strSQL.AppendLine("LEFT JOIN WC30_DEL_DENPYO AS WK ON ")
                strSQL.AppendLine("WK.DEN_BNR_CD ='0' AND  ")
                If Temp_WK_Mei(i01) = "D91_HAISO" Then
                    strSQL.AppendLine("WK.DATA_NO = HTU.DATA_NO AND  ")
                Else
                    strSQL.AppendLine("WK.DATA_NO = HTU.HDATA_NO AND  ")
                End If
                strSQL.AppendLine("WK.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
                strSQL.AppendLine("WHERE  ")
                strSQL.AppendLine("WK.DATA_NO IS NOT NULL AND  ")
                strSQL.AppendLine("HTU.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")

                If FK01.gcnnMain.RunSql(strSQL.ToString(), 0) <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "発注ﾃﾞｰﾀの削除に失敗しました" & Temp_WK_Mei(i01)
                    Exit Function
                End If
            Next

            DelHtuData = FK01.C_OK
        Catch oExcept As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = oExcept.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name
        End Try

    End Function

    '''=========================================================================
    ''' <summary>
    ''' 入出庫削除処理
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    '''=========================================================================
    Private Function DelNskData(ByRef PO_ErrMsg As String) As Integer

        ' Deletes stock moves marked '7' from the header, detail, log and ledger tables; all join
        ' on DATA_NO, and only the ledger also filters on its own type.
        Dim strSQL As New System.Text.StringBuilder
        DelNskData = -255

        Dim Temp_WK_Mei(4) As String
        Temp_WK_Mei(0) = "D41_NYUSYU_HD"
        Temp_WK_Mei(1) = "D42_NYUSYU_BD"
        Temp_WK_Mei(2) = "DR41_NYUSYU_HD_LOG"
        Temp_WK_Mei(3) = "DR42_NYUSYU_BD_LOG"
        Temp_WK_Mei(4) = "R31_SOUKO_HIN"

        Try
            m_clsNsk = New CLS_D41_Nsk(FK01.gcnnMain)

            '削除対象データ抽出ワーク更新 -------------------------------------------------------
            If InsertDelWK_Nsk(PO_ErrMsg) <> FK01.C_OK Then
                Exit Function
            End If

            Dim i01 As Integer
            For i01 = 0 To Temp_WK_Mei.Length - 1
                strSQL.Length = 0
                strSQL.AppendLine("DELETE NSK ")
                strSQL.AppendLine("FROM " & Temp_WK_Mei(i01) & " AS NSK ")
                strSQL.AppendLine("LEFT JOIN WC30_DEL_DENPYO AS WK ON ")
                strSQL.AppendLine("WK.DEN_BNR_CD ='7' AND  ")
                strSQL.AppendLine("WK.DATA_NO = NSK.DATA_NO AND  ")
                Select Case Temp_WK_Mei(i01)
                    Case "R31_SOUKO_HIN"
                        ' Without this filter, ledger rows from other slip kinds that share the
                        ' same DATA_NO would be deleted too.
                        strSQL.AppendLine("NSK.DEN_BNR_CD ='7' AND  ")  '倉庫商品累計で伝票区分を条件にする
                End Select
                strSQL.AppendLine("WK.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
                strSQL.AppendLine("WHERE  ")
                strSQL.AppendLine("WK.DATA_NO IS NOT NULL AND  ")
                strSQL.AppendLine("NSK.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")

                If FK01.gcnnMain.RunSql(strSQL.ToString(), 0) <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "入出庫ﾃﾞｰﾀの削除に失敗しました" & Temp_WK_Mei(i01)
                    Exit Function
                End If
            Next

            DelNskData = FK01.C_OK
        Catch oExcept As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = oExcept.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name
        End Try

    End Function

    '''=========================================================================
    ''' <summary>
    ''' 入金削除処理
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    '''=========================================================================
    Private Function DelNykData(ByRef PO_ErrMsg As String) As Integer

        ' Works in two phases: a set-based delete of receipt rows that match '6' work rows, then
        ' deletion one slip at a time through CLS_D71_Nyk for headers still dated on or before the
        ' cutoff.
        Dim ErrCode As Com01Def.Com01Err
        Dim dsDelete As DataSet = Nothing

        Dim strSQL As New System.Text.StringBuilder

        Dim Temp_WK_Mei(6) As String
        Temp_WK_Mei(0) = "D71_NYUKN_HD"
        Temp_WK_Mei(1) = "D72_NYUKN_BD"
        Temp_WK_Mei(2) = "DR71_NYUKN_HD_LOG"
        Temp_WK_Mei(3) = "DR72_NYUKN_BD_LOG"
        Temp_WK_Mei(4) = "R11_URINYUKN"
        Temp_WK_Mei(5) = "R12_SEIQ"
        Temp_WK_Mei(6) = "D16_URI_KESI"

        DelNykData = -255

        Try
            '初期化
            m_clsNyk = New CLS_D71_Nyk(FK01.gcnnMain)

            '削除対象データ抽出ワーク更新 -------------------------------------------------------
            If InsertDelWK_Nyk(PO_ErrMsg) <> FK01.C_OK Then
                Exit Function
            End If

            Dim i01 As Integer
            For i01 = 0 To Temp_WK_Mei.Length - 1

                strSQL.Length = 0
                strSQL.AppendLine("DELETE NYK ")
                strSQL.AppendLine("FROM " & Temp_WK_Mei(i01) & " AS NYK ")
                strSQL.AppendLine("LEFT JOIN WC30_DEL_DENPYO AS WK ON ")
                strSQL.AppendLine("WK.DEN_BNR_CD ='6' AND  ")
                ' Write-off rows in D16_URI_KESI carry the receipt number as NYUKN_DATA_NO; the
                ' other tables carry it as DATA_NO.
                If Temp_WK_Mei(i01) = "D16_URI_KESI" Then
                    strSQL.AppendLine("WK.DATA_NO = NYK.NYUKN_DATA_NO AND  ")
                Else
                    strSQL.AppendLine("WK.DATA_NO = NYK.DATA_NO AND  ")
                End If
                ' R11_URINYUKN and R12_SEIQ also hold rows of other slip kinds, so only rows whose
                ' own type is '6' are removed there.
                Select Case Temp_WK_Mei(i01)
                    Case "R11_URINYUKN", "R12_SEIQ"
                        strSQL.AppendLine("NYK.DEN_BNR_CD ='6' AND  ")
                End Select
                strSQL.AppendLine("WK.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
                strSQL.AppendLine("WHERE  ")
                strSQL.AppendLine("WK.DATA_NO IS NOT NULL AND  ")
                strSQL.AppendLine("NYK.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")

                ' The result is stored in ErrCode here so the same variable can take the
                ' ExecuteAdapter result further down.
                ErrCode = FK01.gcnnMain.RunSql(strSQL.ToString(), 0)

                If ErrCode <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "入金ﾃﾞｰﾀの削除に失敗しました" & Temp_WK_Mei(i01)
                    Exit Function
                End If
            Next

            ' The loop above has already deleted the matched headers, so this query finds only
            ' receipts the '6' builder left unmarked whose DEN_YMD is on or before m_DelSetlYmd;
            ' DISTINCT gives one row per number.
            strSQL.Length = 0
            strSQL.AppendLine("SELECT DISTINCT ")
            strSQL.AppendLine("DATA_NO ")
            strSQL.AppendLine("FROM D71_NYUKN_HD  ")
            strSQL.AppendLine("WHERE DEN_YMD <= '" & m_DelSetlYmd & "' AND  ")
            strSQL.AppendLine("KAISYA_CD ='" & FK01.gstrKaiCd & "'  ")

            'クエリー発行時にオブジェクトを生成
            dsDelete = New DataSet
            'SQL実行の成否確認 OK:成功 NG:失敗 th:例外エラー
            ErrCode = FK01.gcnnMain.ExecuteAdapter(strSQL.ToString(), dsDelete, "")

            Select Case ErrCode
                Case Com01Def.Com01Err.Ok, Com01Def.Com01Err.Inv

                    'レコード数分繰り返す
                    For i01 = 0 To dsDelete.Tables(0).Rows.Count - 1

                        '検索前に初期化
                        m_clsNyk.m_Joken.Initialize()

                        '抽出条件に指定する入金処理№ｘをセットする---------------------------------
                        m_clsNyk.m_Joken.FuriOyaDataNo = CInt(dsDelete.Tables(0).Rows(i01)("DATA_NO"))   'DATA_NO

                        '削除対象の入金データ抽出
                        Dim listNyk As New List(Of CLS_D71_Nyk.gtypNykHd)
                        ' For each number, the search condition is reset, FuriOyaDataNo is set to
                        ' that number through CInt, and GetDenpyoLst fills listNyk; a negative
                        ' result stops the whole purge with the message it set.
                        If m_clsNyk.GetDenpyoLst(listNyk, PO_ErrMsg, True) < 0 Then
                            Exit Function
                        End If

                        '１データずつ削除 ----------------------------------------------
                        For j01 As Integer = 0 To listNyk.Count - 1
                            ' Each fetched slip goes to DeleteOneDenpyo with an empty string and
                            ' False; the first result other than FK01.C_OK ends the method with
                            ' -255.
                            If m_clsNyk.DeleteOneDenpyo(listNyk(j01), "", False, PO_ErrMsg) <> FK01.C_OK Then
                                Exit Function
                            End If
                        Next

                    Next i01

                    ' Success is set only after every selected number has been fetched and every
                    ' slip under it deleted.
                    DelNykData = FK01.C_OK

                Case Else
                    PO_ErrMsg = "入金ﾃﾞｰﾀの取得に失敗しました"
                    Exit Function

            End Select

        Catch oExcept As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = oExcept.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name
            ' Exit Function inside Catch still runs the Finally block, so dsDelete is released on
            ' the error path as well.
            Exit Function
        Finally
            Try
                ' Any error during disposal is swallowed, so it cannot replace the result or
                ' message already set.
                If Not dsDelete Is Nothing Then
                    dsDelete.Dispose()
                    dsDelete = Nothing
                End If
            Catch oEx As Exception
                '無視する
            End Try
        End Try

    End Function

    '''=========================================================================
    ''' <summary>
    ''' 支払削除処理
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    '''=========================================================================
    Private Function DelShaData(ByRef PO_ErrMsg As String) As Integer

        ' Deletes payments marked '3'; every table is matched on DATA_NO, and unlike the sales and
        ' receipt branches, R21_SIRSHA and R22_SIHA get no filter on their own type here.
        Dim strSQL As New System.Text.StringBuilder
        DelShaData = -255

        Dim Temp_WK_Mei(6) As String
        Temp_WK_Mei(0) = "D81_SHA_HD"
        Temp_WK_Mei(1) = "D82_SHA_BD"
        Temp_WK_Mei(2) = "DR81_SHA_HD_LOG"
        Temp_WK_Mei(3) = "DR82_SHA_BD_LOG"
        Temp_WK_Mei(4) = "R21_SIRSHA"
        Temp_WK_Mei(5) = "R22_SIHA"
        Temp_WK_Mei(6) = "D36_SIR_KESI"

        Try
            m_clsSha = New CLS_D81_Sha(FK01.gcnnMain)
            '削除対象データ抽出ワーク更新 -------------------------------------------------------
            If InsertDelWK_Sha(PO_ErrMsg) <> FK01.C_OK Then
                Exit Function
            End If

            Dim i01 As Integer
            For i01 = 0 To Temp_WK_Mei.Length - 1

                strSQL.Length = 0
                strSQL.AppendLine("DELETE SHA ")
                strSQL.AppendLine("FROM " & Temp_WK_Mei(i01) & " AS SHA ")
                strSQL.AppendLine("LEFT JOIN WC30_DEL_DENPYO AS WK ON ")
                strSQL.AppendLine("WK.DEN_BNR_CD ='3' AND  ")
                strSQL.AppendLine("WK.DATA_NO = SHA.DATA_NO AND  ")
                strSQL.AppendLine("WK.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
                strSQL.AppendLine("WHERE  ")
                strSQL.AppendLine("WK.DATA_NO IS NOT NULL AND  ")
                strSQL.AppendLine("SHA.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")

                If FK01.gcnnMain.RunSql(strSQL.ToString(), 0) <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "支払ﾃﾞｰﾀの削除に失敗しました" & Temp_WK_Mei(i01)
                    Exit Function
                End If
            Next

            DelShaData = FK01.C_OK
        Catch oExcept As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = oExcept.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name
        End Try

    End Function

    '''=========================================================================
    ''' <summary>
    ''' 修理削除処理
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    '''=========================================================================
    Private Function DelSyuriData(ByRef PO_ErrMsg As String) As Integer

        ' No data-class instance is created here; the method runs only the builder and one ledger
        ' delete.
        Dim strSQL As New System.Text.StringBuilder
        DelSyuriData = -255

        Try
            '削除対象データ抽出ワーク更新 -------------------------------------------------------
            If InsertDelWK_Syuri(PO_ErrMsg) <> FK01.C_OK Then
                Exit Function
            End If

            strSQL.Length = 0
            ' R31 rows match on DATA_NO and company, limited to R31.DEN_BNR_CD 'A'.
            ' D61_SYURI itself is not deleted in this pass.
            strSQL.AppendLine("DELETE R31 FROM R31_SOUKO_HIN AS R31 ")
            strSQL.AppendLine("LEFT JOIN WC30_DEL_DENPYO AS WK ON")
            strSQL.AppendLine("WK.DEN_BNR_CD ='A' AND ")
            strSQL.AppendLine("R31.DEN_BNR_CD ='A' AND ")
            strSQL.AppendLine("WK.DATA_NO = R31.DATA_NO AND ")
            strSQL.AppendLine("WK.KAISYA_CD = R31.KAISYA_CD ")
            strSQL.AppendLine("WHERE  ")
            strSQL.AppendLine("WK.DATA_NO IS NOT NULL AND ")
            strSQL.AppendLine("R31.KAISYA_CD='" & FK01.gstrKaiCd & "' ")
            ' On failure, only the repair builder's rows and none of the deletes are known to have
            ' completed; the message does not name a table.
            If FK01.gcnnMain.RunSql(strSQL.ToString(), 0) <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "修理ﾃﾞｰﾀの削除に失敗しました"
                Exit Function
            End If

            DelSyuriData = FK01.C_OK

        Catch oExcept As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = oExcept.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name
        End Try

    End Function

    '''=========================================================================
    ''' <summary>
    ''' 売上削除対象データ抽出ワーク更新
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    '''=========================================================================
    Private Function InsertDelWK_Uri(ByRef PO_ErrMsg As String) As Integer

        ' Marks as '5' every sales header whose JDATA_NO matches a '4' order row of the same
        ' company. There is no date test, so sales are purged exactly when their order is.
        Dim strSQL As New System.Text.StringBuilder
        InsertDelWK_Uri = -255

        Try
            PO_ErrMsg = ""

            '売上削除対象データ抽出
            strSQL.Length = 0
            ' The INSERT names no columns, so the SELECT must give company, type code, number and
            ' DENKU_CD in the table's column order; every builder in this module follows that
            ' order.
            strSQL.AppendLine("INSERT INTO WC30_DEL_DENPYO ")
            strSQL.AppendLine("SELECT ")
            strSQL.AppendLine("D11.KAISYA_CD, ")
            strSQL.AppendLine("'5', ")
            strSQL.AppendLine("D11.DATA_NO, ")
            strSQL.AppendLine("'' AS DENKU_CD ")
            strSQL.AppendLine("FROM D11_URI_HD AS D11 ")
            strSQL.AppendLine("LEFT JOIN WC30_DEL_DENPYO AS WK ON ")
            strSQL.AppendLine("WK.DEN_BNR_CD = '4' AND ") '隨時検収時直納処理により、売上として直納を計上する処理が入ったため、売上伝票元である受注情報を表す伝票区分4で抽出条件を指定した
            strSQL.AppendLine("WK.DATA_NO = D11.JDATA_NO AND ")
            strSQL.AppendLine("WK.KAISYA_CD = D11.KAISYA_CD ")
            strSQL.AppendLine("WHERE  ")
            strSQL.AppendLine("D11.KAISYA_CD = '" & FK01.gstrKaiCd & "' AND ")
            strSQL.AppendLine("WK.DATA_NO IS NOT NULL ")

            If FK01.gcnnMain.RunSql(strSQL.ToString(), 0) <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "削除対象ワークの更新に失敗しました（売上）"
                Exit Function
            End If

            InsertDelWK_Uri = FK01.C_OK
        Catch oExcept As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = oExcept.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name
        End Try

    End Function

    '''=========================================================================
    ''' <summary>
    ''' 売上返却データ抽出ワーク更新
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    '''=========================================================================
    Private Function InsertDelWK_UriHenkyaku(ByRef PO_ErrMsg As String) As Integer

        ' Marks returns as '8' by HENK_DATA_NO when their JDATA_NO is a '4' order. Without
        ' DISTINCT, a return number found on several D13 rows is inserted once per row; the ledger
        ' pass in DelUriData uses DISTINCT for that reason.
        Dim strSQL As New System.Text.StringBuilder
        InsertDelWK_UriHenkyaku = -255

        Try
            PO_ErrMsg = ""
            '売上返却削除対象データ抽出
            strSQL.Length = 0
            strSQL.AppendLine("INSERT INTO WC30_DEL_DENPYO ")
            strSQL.AppendLine("SELECT ")
            strSQL.AppendLine("D13.KAISYA_CD, ")
            strSQL.AppendLine("'8', ")
            strSQL.AppendLine("D13.HENK_DATA_NO, ")
            strSQL.AppendLine("'' AS DENKU_CD ")
            strSQL.AppendLine("FROM D13_URI_HENKYAK AS D13 ")
            strSQL.AppendLine("LEFT JOIN WC30_DEL_DENPYO AS WK ON ")
            strSQL.AppendLine("WK.DEN_BNR_CD = '4' AND ") '隨時検収時直納処理により、売上として直納を計上する処理が入ったため、売上伝票元である受注情報を表す伝票区分4で抽出条件を指定した
            strSQL.AppendLine("WK.DATA_NO = D13.JDATA_NO AND ")
            strSQL.AppendLine("WK.KAISYA_CD = D13.KAISYA_CD ")
            strSQL.AppendLine("WHERE  ")
            strSQL.AppendLine("D13.KAISYA_CD = '" & FK01.gstrKaiCd & "' AND ")
            strSQL.AppendLine("WK.DATA_NO IS NOT NULL ")

            If FK01.gcnnMain.RunSql(strSQL.ToString(), 0) <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "削除対象ワークの更新に失敗しました（売上返却）"
                Exit Function
            End If

            InsertDelWK_UriHenkyaku = FK01.C_OK
        Catch oExcept As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = oExcept.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name
        End Try

    End Function

    '''=========================================================================
    ''' <summary>
    ''' 見積削除対象データ抽出ワーク更新
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    '''=========================================================================
    Private Function InsertDelWK_Mit(ByRef PO_ErrMsg As String) As Integer

        ' Marks estimates 'C' whose DEN_YMD is on or before m_DelSetlYmd.
        Dim strSQL As New System.Text.StringBuilder
        InsertDelWK_Mit = -255

        Try
            PO_ErrMsg = ""

            '見積削除対象データ抽出
            strSQL.Length = 0
            strSQL.AppendLine("INSERT INTO WC30_DEL_DENPYO   ")
            ' The LEFT JOIN to D02_MIT_BD repeats a header once per detail line, and DISTINCT
            ' folds those rows back to one per MDATA_NO; headers with no detail lines still
            ' qualify because the join is LEFT.
            strSQL.AppendLine("SELECT DISTINCT  ")
            strSQL.AppendLine("'" & FK01.gstrKaiCd & "',  ")
            strSQL.AppendLine("'C',  ")
            strSQL.AppendLine("HD.MDATA_NO,  ")
            strSQL.AppendLine("'' AS DENKU_CD  ")
            strSQL.AppendLine("FROM  ")
            strSQL.AppendLine("D01_MIT_HD AS HD ")
            strSQL.AppendLine("LEFT JOIN D02_MIT_BD AS BD ON ")
            strSQL.AppendLine("BD.MDATA_NO = HD.MDATA_NO AND ")
            strSQL.AppendLine("BD.KAISYA_CD = HD.KAISYA_CD ")
            strSQL.AppendLine("WHERE  ")
            strSQL.AppendLine("HD.DEN_YMD <= '" & m_DelSetlYmd & "' AND  ")
            strSQL.AppendLine("HD.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            If FK01.gcnnMain.RunSql(strSQL.ToString(), 0) <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "削除対象ワークの更新に失敗しました（見積）"
                Exit Function
            End If

            InsertDelWK_Mit = FK01.C_OK
        Catch oExcept As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = oExcept.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name
        End Try

    End Function

    '''=========================================================================
    ''' <summary>
    ''' 受注削除対象データ抽出ワーク更新
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    '''=========================================================================
    Private Function InsertDelWK_Jyu(ByRef PO_ErrMsg As String) As Integer

        ' Marks an order '4' when it has no unfinished detail line and its latest sales closing
        ' date is on or before the customer's M63_SEQSK_ZAN date; m_DelSetlYmd is not used here.
        Dim strSQL As New System.Text.StringBuilder
        InsertDelWK_Jyu = -255

        Try
            PO_ErrMsg = ""

            '受注削除対象データ抽出

            strSQL.Length = 0
            strSQL.AppendLine("INSERT INTO WC30_DEL_DENPYO   ")
            strSQL.AppendLine("SELECT  ")
            strSQL.AppendLine("'" & FK01.gstrKaiCd & "',  ")
            strSQL.AppendLine("'4',  ")
            strSQL.AppendLine("D06.JDATA_NO, ")
            strSQL.AppendLine("'' AS DENKU_CD ")
            strSQL.AppendLine("FROM ")
            strSQL.AppendLine("D06_JYU_HD AS D06 ")
            strSQL.AppendLine("LEFT JOIN ")
            strSQL.AppendLine("( ")
            strSQL.AppendLine("SELECT DISTINCT  ")
            strSQL.AppendLine("A.JDATA_NO ")
            strSQL.AppendLine("FROM ")
            strSQL.AppendLine("( ")
            strSQL.AppendLine("SELECT ")
            strSQL.AppendLine("D07.JDATA_NO, ")
            strSQL.AppendLine("D07.JMEI_SEQ, ")
            strSQL.AppendLine("D07.SYUKKA_FL, ")
            ' For each detail line, HEN_SUMI_FL is forced to 1 when the product kind's HIN_SYU_BNR
            ' is below 101; otherwise it is taken from the shipment row, with NULL turned into 0.
            ' A line whose kind has HIN_SYU_BNR 50 counts as done; one with 120 and
            ' D08.HEN_SUMI_FL 0 does not; a line with no shipment row gets NULL from the CASE and
            ' so 0.
            strSQL.AppendLine("ISNULL(CASE WHEN M62.HIN_SYU_BNR < " & 101 & " THEN 1 ELSE D08.HEN_SUMI_FL END,0) AS HEN_SUMI_FL, ")
            strSQL.AppendLine("M62.HIN_SYU_BNR ")
            strSQL.AppendLine("FROM D07_JYU_BD AS D07 ")
            strSQL.AppendLine("LEFT JOIN D08_JYU_SYUKKA AS D08 ON ")
            strSQL.AppendLine("D08.JDATA_NO = D07.JDATA_NO AND ")
            strSQL.AppendLine("D08.JMEI_SEQ = D07.JMEI_SEQ AND ")
            strSQL.AppendLine("D08.KAISYA_CD = D07.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M62_HIN_SYU AS M62 ON ")
            strSQL.AppendLine("M62.HIN_SYU_CD = D08.HIN_SYU_CD AND ")
            strSQL.AppendLine("M62.KAISYA_CD = D08.KAISYA_CD ")
            strSQL.AppendLine("WHERE  ")
            ' Detail lines with DENKU_CD '490' take no part in the check, so they can never hold
            ' an order back.
            strSQL.AppendLine("D07.DENKU_CD <>'490' AND ")
            strSQL.AppendLine("D07.KAISYA_CD = '" & FK01.gstrKaiCd & "'  ")
            strSQL.AppendLine(") AS A ")
            strSQL.AppendLine("WHERE  ")
            ' S collects every order with a line that is not shipped (SYUKKA_FL other than 1) or
            ' not done by the flag above. For example, order 500 with all lines shipped but one
            ' HEN_SUMI_FL of 0 lands in S and is excluded by S.JDATA_NO IS NULL; an order with no
            ' lines never enters S.
            strSQL.AppendLine("A.SYUKKA_FL <> " & 1 & " OR ")
            strSQL.AppendLine("A.HEN_SUMI_FL <> " & 1 & " ")
            strSQL.AppendLine(") AS S ON ")
            strSQL.AppendLine("S.JDATA_NO=D06.JDATA_NO  ")
            strSQL.AppendLine("LEFT JOIN ")
            strSQL.AppendLine("( ")
            strSQL.AppendLine("SELECT  ")
            strSQL.AppendLine("KAISYA_CD, ")
            strSQL.AppendLine("SEQSK_CD, ")
            strSQL.AppendLine("JDATA_NO, ")
            ' Sales headers are grouped by company, customer SEQSK_CD and order, keeping the
            ' latest SIME_YMD. An order billed to two customers gives two rows, each tested
            ' against its own customer, and without DISTINCT it can be inserted twice.
            strSQL.AppendLine("MAX(SIME_YMD) AS MAX_SIME_YMD ")
            strSQL.AppendLine("FROM D11_URI_HD  ")
            strSQL.AppendLine("WHERE JDATA_NO <> 0 AND KAISYA_CD='" & FK01.gstrKaiCd & "' ")

            strSQL.AppendLine("GROUP BY ")
            strSQL.AppendLine("KAISYA_CD,SEQSK_CD,JDATA_NO ")
            strSQL.AppendLine(") AS URI ON  ")
            strSQL.AppendLine("URI.JDATA_NO = D06.JDATA_NO AND ")
            strSQL.AppendLine("URI.KAISYA_CD= D06.KAISYA_CD ")
            strSQL.AppendLine(" ")
            strSQL.AppendLine("LEFT JOIN M63_SEQSK_ZAN AS M63 ON ")

            strSQL.AppendLine("M63.SEQSK_CD = URI.SEQSK_CD AND ")
            strSQL.AppendLine("M63.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            strSQL.AppendLine("WHERE  ")
            ' An order with no sales header has a NULL MAX_SIME_YMD, and one whose customer has no
            ' M63 row has a NULL ST_SEZN_YMD; in either case the comparison is not true, so the
            ' order is not marked.
            strSQL.AppendLine("S.JDATA_NO IS NULL AND ")
            strSQL.AppendLine("URI.MAX_SIME_YMD <= M63.ST_SEZN_YMD AND ")
            strSQL.AppendLine("D06.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")

            If FK01.gcnnMain.RunSql(strSQL.ToString(), 0) <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "削除対象ワークの更新に失敗しました（受注）"
                Exit Function
            End If

            InsertDelWK_Jyu = FK01.C_OK
        Catch oExcept As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = oExcept.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name
        End Try

    End Function

    '''=========================================================================
    ''' <summary>
    ''' （受注商品累計）出荷削除対象データ抽出ワーク更新
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    '''=========================================================================
    Private Function InsertDelWK_Syukka(ByRef PO_ErrMsg As String) As Integer

        ' Marks shipment numbers 'B' from ledger rows of type 'B' whose D08 shipment belongs to a
        ' '4' order; DISTINCT gives one row per shipment number.
        Dim strSQL As New System.Text.StringBuilder
        InsertDelWK_Syukka = -255

        Try
            PO_ErrMsg = ""
            strSQL.Length = 0
            strSQL.AppendLine("INSERT INTO WC30_DEL_DENPYO ")
            strSQL.AppendLine("SELECT DISTINCT ")
            strSQL.AppendLine("'" & FK01.gstrKaiCd & "', ")
            strSQL.AppendLine("'B', ")
            strSQL.AppendLine("R31.SYUKKA_DATA_NO, ")
            strSQL.AppendLine("'' ")
            strSQL.AppendLine("FROM R31_SOUKO_HIN AS R31 ")
            strSQL.AppendLine("LEFT JOIN D08_JYU_SYUKKA AS D08 ON ")
            strSQL.AppendLine("D08.SYUKKA_DATA_NO = R31.SYUKKA_DATA_NO AND ")
            strSQL.AppendLine("D08.KAISYA_CD = R31.KAISYA_CD  ")
            strSQL.AppendLine("LEFT JOIN WC30_DEL_DENPYO AS WK ON ")
            strSQL.AppendLine("WK.DEN_BNR_CD = '4' AND ") '隨時検収時直納処理により、売上として直納を計上する処理が入ったため、売上伝票元である受注情報を表す伝票区分4で抽出条件を指定した
            ' A ledger row whose shipment number has no D08 row gets a NULL D08.JDATA_NO, matches
            ' no work row and is skipped, so D08 must still exist when this runs.
            strSQL.AppendLine("D08.JDATA_NO = WK.DATA_NO AND ")
            strSQL.AppendLine("D08.KAISYA_CD= WK.KAISYA_CD ")
            strSQL.AppendLine("WHERE  ")
            strSQL.AppendLine("R31.DEN_BNR_CD='B' AND ")
            strSQL.AppendLine("R31.KAISYA_CD ='" & FK01.gstrKaiCd & "' AND ")
            strSQL.AppendLine("WK.DATA_NO IS NOT NULL ")

            If FK01.gcnnMain.RunSql(strSQL.ToString(), 0) <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "削除対象ワークの更新に失敗しました（受注）"
                Exit Function
            End If

            InsertDelWK_Syukka = FK01.C_OK
        Catch oExcept As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = oExcept.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name
        End Try

    End Function

    '''=========================================================================
    ''' <summary>
    ''' 仕入削除対象データ抽出ワーク更新
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    '''=========================================================================
    Private Function InsertDelWK_Sir(ByRef PO_ErrMsg As String) As Integer

        ' Marks purchase headers '1' when their SIME_YMD is on or before the supplier's
        ' ST_SHZN_YMD in M64_SIHSK_ZAN and a date column is on or before the cutoff passed through
        ' Com06.Com06_DDto99; a supplier with no M64 row gives NULL and the header is not marked.
        Dim strSQL As New System.Text.StringBuilder
        InsertDelWK_Sir = -255

        Try
            PO_ErrMsg = ""

            '仕入削除対象データ抽出
            strSQL.Length = 0
            strSQL.AppendLine("INSERT INTO WC30_DEL_DENPYO   ")
            strSQL.AppendLine("SELECT  ")
            strSQL.AppendLine("'" & FK01.gstrKaiCd & "',  ")
            strSQL.AppendLine("'1',  ")
            strSQL.AppendLine("HD.DATA_NO,  ")
            strSQL.AppendLine("'' AS DENKU_CD  ")
            strSQL.AppendLine("FROM D31_SIR_HD AS HD  ")
            strSQL.AppendLine("LEFT JOIN M64_SIHSK_ZAN AS ZAN ON ")

            strSQL.AppendLine("ZAN.SIHSK_CD = HD.SIHSK_CD AND  ")
            strSQL.AppendLine("ZAN.KAISYA_CD = HD.KAISYA_CD ")
            strSQL.AppendLine("WHERE  ")
            strSQL.AppendLine("HD.KAISYA_CD = '" & FK01.gstrKaiCd & "' AND  ")
            strSQL.AppendLine("HD.SIME_YMD <= ZAN.ST_SHZN_YMD AND  ")
            ' FK01.gunyZAIKO_KJN decides which header date is compared: HAIT_YMD when it equals
            ' FKDef.genmZaikoKjn.HaitYmd, and DEN_YMD for any other value.
            If FK01.gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
                strSQL.AppendLine("HD.HAIT_YMD <= '" & Com06.Com06_DDto99(m_DelSetlYmd) & "' ")
            Else
                strSQL.AppendLine("HD.DEN_YMD <= '" & Com06.Com06_DDto99(m_DelSetlYmd) & "' ")
            End If

            If FK01.gcnnMain.RunSql(strSQL.ToString(), 0) <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "削除対象ワークの更新に失敗しました（仕入）"
                Exit Function
            End If

            InsertDelWK_Sir = FK01.C_OK
        Catch oExcept As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = oExcept.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name
        End Try

    End Function

    '''=========================================================================
    ''' <summary>
    ''' 発注削除対象データ抽出ワーク更新
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    '''=========================================================================
    Private Function InsertDelWK_Htu(ByRef PO_ErrMsg As String) As Integer

        Dim strSQL As New System.Text.StringBuilder
        InsertDelWK_Htu = -255

        Try
            PO_ErrMsg = ""

            '発注削除対象データ抽出
            '削除対象発注データを抽出条件は以下の通り
            '①伝票日付が削除締日前
            '②発注№がD21,D22に存在。および発注がすべて入荷している発注で入荷伝票が作成されている発注状態データ
            '③最終行以外の発注伝票において、単数仕入等伝票として登録された入荷データが最終行の入荷データ登録前に作成されており、登録されたD31 の最大締め日がＭ６４の決定締め年月日を超えている状態。
            strSQL.Length = 0
            strSQL.AppendLine("INSERT INTO WC30_DEL_DENPYO   ")
            strSQL.AppendLine("SELECT ")
            strSQL.AppendLine("'" & FK01.gstrKaiCd & "',  ")
            strSQL.AppendLine("'0',  ")
            strSQL.AppendLine("HD.HDATA_NO, ")
            strSQL.AppendLine("'' AS DENKU_CD  ")
            strSQL.AppendLine("FROM D21_HTU_HD AS HD ")

            ' BD holds every order with a detail line whose NYUUKA_FL is not 1 and whose LINE_NO
            ' is below FK01.gunyTAX_LAST_LINE_NO; the final BD.HDATA_NO IS NULL keeps only orders
            ' with no such line, so lines at or above that number never hold an order back.
            strSQL.AppendLine("LEFT JOIN ")
            strSQL.AppendLine("( ")
            strSQL.AppendLine("SELECT DISTINCT HDATA_NO FROM D22_HTU_BD ")
            strSQL.AppendLine("WHERE  ")
            strSQL.AppendLine("NYUUKA_FL <>" & 1 & " AND ") '仕入削除である以上　未入荷データは発注データに残っているはず。
            strSQL.AppendLine("LINE_NO < " & FK01.gunyTAX_LAST_LINE_NO & " AND ") '発注データの入荷伝票が作成されている状態データを抽出。
            strSQL.AppendLine("KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            strSQL.AppendLine(") AS BD ON  ")
            strSQL.AppendLine("HD.HDATA_NO =BD.HDATA_NO and ")
            strSQL.AppendLine("HD.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            '合計計上するのがD31、つまり仕入れである以上、発注の入力データは常にD22に存在するはず。
            '削除対象の入荷№を抽出。
            strSQL.AppendLine("LEFT JOIN( ")
            ' Purchase headers are grouped per supplier and order, keeping the latest SIME_YMD. An
            ' order bought under two suppliers gives two rows, each compared to its own M64 date,
            ' and without DISTINCT it can be inserted once per passing row.
            strSQL.AppendLine("SELECT ")
            strSQL.AppendLine("SIHSK_CD, ")
            strSQL.AppendLine("HDATA_NO, ")
            strSQL.AppendLine("MAX(SIME_YMD) AS MAX_SIME_YMD  ")
            strSQL.AppendLine("FROM D31_SIR_HD ")
            strSQL.AppendLine("WHERE  ")
            strSQL.AppendLine("HDATA_NO <>0 AND ")
            strSQL.AppendLine("KAISYA_CD ='" & FK01.gstrKaiCd & "' ")
            strSQL.AppendLine("GROUP BY  ")
            strSQL.AppendLine("SIHSK_CD,HDATA_NO ")
            strSQL.AppendLine(") AS D31 ON ")
            strSQL.AppendLine("D31.HDATA_NO = HD.HDATA_NO AND  ")
            strSQL.AppendLine("HD.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")
            strSQL.AppendLine("LEFT JOIN M64_SIHSK_ZAN AS M64 ON  ")
            strSQL.AppendLine("M64.SIHSK_CD = D31.SIHSK_CD AND  ")
            strSQL.AppendLine("M64.KAISYA_CD = '" & FK01.gstrKaiCd & "'  ")
            strSQL.AppendLine("WHERE  ")
            strSQL.AppendLine("HD.DEN_YMD <= '" & m_DelSetlYmd & "' AND ")
            strSQL.AppendLine("HD.KAISYA_CD ='" & FK01.gstrKaiCd & "' AND ")
            ' An order with no purchase header has a NULL MAX_SIME_YMD and is not marked, which is
            ' why purchase headers must still be present when this runs.
            strSQL.AppendLine("D31.MAX_SIME_YMD<= M64.ST_SHZN_YMD AND ")
            strSQL.AppendLine("BD.HDATA_NO IS NULL ")


            If FK01.gcnnMain.RunSql(strSQL.ToString(), 0) <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "削除対象ワークの更新に失敗しました（発注）"
                Exit Function
            End If

            InsertDelWK_Htu = FK01.C_OK
        Catch oExcept As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = oExcept.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name
        End Try

    End Function

    '''=========================================================================
    ''' <summary>
    ''' 入出庫削除対象データ抽出ワーク更新
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    '''=========================================================================
    Private Function InsertDelWK_Nsk(ByRef PO_ErrMsg As String) As Integer

        ' Marks stock moves '7' whose DEN_YMD is on or before m_DelSetlYmd, with no closing-date
        ' check; DISTINCT folds the per-detail rows from the LEFT JOIN back to one per DATA_NO.
        Dim strSQL As New System.Text.StringBuilder
        InsertDelWK_Nsk = -255

        Try
            PO_ErrMsg = ""

            '入出庫削除対象データ抽出
            strSQL.Length = 0
            strSQL.AppendLine("INSERT INTO WC30_DEL_DENPYO   ")
            strSQL.AppendLine("SELECT DISTINCT  ")
            strSQL.AppendLine("'" & FK01.gstrKaiCd & "',  ")
            strSQL.AppendLine("'7',  ")
            strSQL.AppendLine("HD.DATA_NO,  ")
            strSQL.AppendLine("'' AS DENKU_CD  ")
            strSQL.AppendLine("FROM  ")
            strSQL.AppendLine("D41_NYUSYU_HD AS HD ")
            strSQL.AppendLine("LEFT JOIN D42_NYUSYU_BD AS BD ON ")
            strSQL.AppendLine("BD.DATA_NO = HD.DATA_NO AND ")
            strSQL.AppendLine("BD.KAISYA_CD = HD.KAISYA_CD ")
            strSQL.AppendLine("WHERE  ")
            strSQL.AppendLine("HD.DEN_YMD <= '" & m_DelSetlYmd & "' AND  ")
            strSQL.AppendLine("HD.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            If FK01.gcnnMain.RunSql(strSQL.ToString(), 0) <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "削除対象ワークの更新に失敗しました（入出庫）"
                Exit Function
            End If

            InsertDelWK_Nsk = FK01.C_OK
        Catch oExcept As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = oExcept.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name
        End Try

    End Function

    '''=========================================================================
    ''' <summary>
    ''' 入金削除対象データ抽出ワーク更新
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    '''=========================================================================
    Private Function InsertDelWK_Nyk(ByRef PO_ErrMsg As String) As Integer

        ' Marks receipt headers '6' when SIME_YMD is on or before both the customer's ST_SEZN_YMD
        ' and the converted cutoff. A receipt whose customer has no M63 row is not marked here,
        ' but the second phase of DelNykData can still reach it by DEN_YMD.
        Dim strSQL As New System.Text.StringBuilder
        InsertDelWK_Nyk = -255

        Try
            PO_ErrMsg = ""

            '入金削除対象データ抽出
            strSQL.Length = 0
            strSQL.AppendLine("INSERT INTO WC30_DEL_DENPYO   ")
            strSQL.AppendLine("SELECT  ")
            strSQL.AppendLine("'" & FK01.gstrKaiCd & "',  ")
            strSQL.AppendLine("'6',  ")
            strSQL.AppendLine("HD.DATA_NO,  ")
            strSQL.AppendLine("'' AS DENKU_CD  ")
            strSQL.AppendLine("FROM D71_NYUKN_HD AS HD  ")
            strSQL.AppendLine("LEFT JOIN M63_SEQSK_ZAN AS ZAN ON ")

            strSQL.AppendLine("ZAN.SEQSK_CD = HD.SEQSK_CD AND  ")
            strSQL.AppendLine("ZAN.KAISYA_CD = HD.KAISYA_CD ")
            strSQL.AppendLine("WHERE  ")
            strSQL.AppendLine("HD.KAISYA_CD = '" & FK01.gstrKaiCd & "' AND  ")
            strSQL.AppendLine("HD.SIME_YMD <= ZAN.ST_SEZN_YMD AND  ")
            strSQL.AppendLine("HD.SIME_YMD <= '" & Com06.Com06_DDto99(m_DelSetlYmd) & "' ")

            If FK01.gcnnMain.RunSql(strSQL.ToString(), 0) <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "削除対象ワークの更新に失敗しました（入金）"
                Exit Function
            End If

            InsertDelWK_Nyk = FK01.C_OK
        Catch oExcept As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = oExcept.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name
        End Try

    End Function

    '''=========================================================================
    ''' <summary>
    ''' 支払削除対象データ抽出ワーク更新
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    '''=========================================================================
    Private Function InsertDelWK_Sha(ByRef PO_ErrMsg As String) As Integer

        ' Marks payment headers '3' when SIME_YMD is on or before both the supplier's ST_SHZN_YMD
        ' in M64_SIHSK_ZAN and the converted cutoff; a missing M64 row gives NULL, and the header
        ' is not marked.
        Dim strSQL As New System.Text.StringBuilder
        InsertDelWK_Sha = -255

        Try
            PO_ErrMsg = ""

            '支払削除対象データ抽出
            strSQL.Length = 0
            strSQL.AppendLine("INSERT INTO WC30_DEL_DENPYO   ")
            strSQL.AppendLine("SELECT  ")
            strSQL.AppendLine("'" & FK01.gstrKaiCd & "',  ")
            strSQL.AppendLine("'3',  ")
            strSQL.AppendLine("HD.DATA_NO,  ")
            strSQL.AppendLine("'' AS DENKU_CD  ")
            strSQL.AppendLine("FROM D81_SHA_HD AS HD  ")
            strSQL.AppendLine("LEFT JOIN M64_SIHSK_ZAN AS ZAN ON ")

            strSQL.AppendLine("ZAN.SIHSK_CD = HD.SIHSK_CD AND  ")
            strSQL.AppendLine("ZAN.KAISYA_CD = HD.KAISYA_CD ")
            strSQL.AppendLine("WHERE  ")
            strSQL.AppendLine("HD.KAISYA_CD = '" & FK01.gstrKaiCd & "' AND  ")
            strSQL.AppendLine("HD.SIME_YMD <= ZAN.ST_SHZN_YMD AND  ")
            strSQL.AppendLine("HD.SIME_YMD <= '" & Com06.Com06_DDto99(m_DelSetlYmd) & "' ")

            If FK01.gcnnMain.RunSql(strSQL.ToString(), 0) <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "削除対象ワークの更新に失敗しました（支払）"
                Exit Function
            End If

            InsertDelWK_Sha = FK01.C_OK
        Catch oExcept As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = oExcept.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name
        End Try

    End Function

    '''=========================================================================
    ''' <summary>
    ''' 修理削除対象データ抽出ワーク更新
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    '''=========================================================================
    Private Function InsertDelWK_Syuri(ByRef PO_ErrMsg As String) As Integer

        ' Marks repairs 'A' from two sets: state 0 tested on DEN_YMD and state 10 tested on
        ' END_YMD, both against m_DelSetlYmd. Repairs in any other state are not marked, and UNION
        ' drops a DATA_NO that appears in both sets.
        Dim strSQL As New System.Text.StringBuilder
        InsertDelWK_Syuri = -255

        Try
            PO_ErrMsg = ""

            strSQL.Length = 0
            strSQL.AppendLine("INSERT INTO WC30_DEL_DENPYO   ")
            strSQL.AppendLine("SELECT DISTINCT ")
            strSQL.AppendLine("'" & FK01.gstrKaiCd & "' AS KAISYA_CD, ")
            strSQL.AppendLine("'A', ")
            strSQL.AppendLine("A.DATA_NO, ")
            strSQL.AppendLine("'' AS DENKU_CD ")
            strSQL.AppendLine("FROM  ")
            strSQL.AppendLine("(  ")
            strSQL.AppendLine("SELECT DATA_NO FROM D61_SYURI  ")
            strSQL.AppendLine("WHERE  ")
            strSQL.AppendLine("SYURI_STATE = " & 0 & " AND ") '入出庫の場合
            strSQL.AppendLine("DEN_YMD<='" & m_DelSetlYmd & "' AND ")
            strSQL.AppendLine("KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            strSQL.AppendLine("UNION  ")
            strSQL.AppendLine("SELECT DATA_NO FROM D61_SYURI  ")
            strSQL.AppendLine("WHERE  ")
            strSQL.AppendLine("SYURI_STATE = " & 10 & " AND ") '出荷確定の場合
            strSQL.AppendLine("END_YMD<='" & m_DelSetlYmd & "' AND ")
            strSQL.AppendLine("KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            strSQL.AppendLine(") AS A  ")


            ' A failure here stops DelSyuriData before its ledger delete, so no R31_SOUKO_HIN rows
            ' are removed.
            If FK01.gcnnMain.RunSql(strSQL.ToString(), 0) <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "削除対象ワークの更新に失敗しました（修理）"
                Exit Function
            End If

            InsertDelWK_Syuri = FK01.C_OK
        Catch oExcept As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = oExcept.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name
        End Try

    End Function


End Module
End Namespace
