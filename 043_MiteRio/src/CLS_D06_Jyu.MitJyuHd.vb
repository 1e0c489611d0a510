Option Strict Off
Option Explicit On

Imports System.Text

Partial Public Class CLS_D06_Jyu

    ''' <summary>
    ''' 見積データヘッダテーブルの排他チェックを行います。
    ''' </summary>
    ''' <param name="PI_KaisyaCd">非排他とする会社コード</param>
    ''' <param name="PI_MDataNo">非排他とする見積データNo</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ格納領域</param>
    ''' <param name="PI_OldCnter">非排他とするカウンタ</param>
    ''' <returns>0：正常
    '''          -100：カウンタ不一致
    '''          -150：対象データなし
    '''          -255以外：リカバリー不能なエラー
    '''          -255:その他エラー
    '''</returns>
    ''' <remarks></remarks>
    Private Function Lock_D01_MIT_HD(
                    ByVal PI_KaisyaCd As String,
                    ByVal PI_MDataNo As Integer,
                    ByRef PO_ErrMsg As String,
                    Optional ByVal PI_OldCnter As Integer = -1) _
                    As Integer

        ' rtn starts at -255 and stays there on every exit except the explicit -100, -150 or 0
        ' assignments, so LockErr, other driver errors and caught exceptions all reach the caller
        ' as -255 with only PO_ErrMsg telling them apart.
        Dim rtn As Integer = -255
        Dim Com01Err As Com01Def.Com01Err
        Dim strSQL As String

        Dim ds As DataSet = Nothing

        Try
            PO_ErrMsg = ""

            strSQL = ""
            ' UPDLOCK makes SQL Server hold an update lock on the matched header row until the
            ' surrounding transaction ends. The caller must therefore already be inside a
            ' transaction for the lock to protect anything after this statement. The row is
            ' selected by the full key of data number and company code.
            strSQL = strSQL & "SELECT CNTER FROM D01_MIT_HD WITH (UPDLOCK) "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " MDATA_NO = " & PI_MDataNo & " AND "
            strSQL = strSQL & " KAISYA_CD = '" & PI_KaisyaCd & "' "

            ' The DataSet is created inside the Try but declared outside it so the Finally block
            ' can dispose it on every path, including exceptions.
            ds = New DataSet

            Com01Err = m_Com01.ExecuteAdapter(strSQL, ds, "")
            Select Case Com01Err
                Case Com01Def.Com01Err.Ok
                    ' The default -1 for PI_OldCnter means only take the lock. Any other value
                    ' also requires the stored CNTER to equal it; the Update methods below raise
                    ' CNTER by one on every write. Example: a screen read CNTER 5 and another
                    ' terminal has since saved, so the row now holds 6; the check finds 6 <> 5 and
                    ' returns -100.
                    If PI_OldCnter <> -1 Then
                        ' Only row 0 is read, which relies on the Ok result meaning at least one
                        ' row came back. The key columns in the WHERE clause identify at most one
                        ' header row.
                        If CInt(ds.Tables(0).Rows(0)("CNTER")) <> PI_OldCnter Then
                            rtn = -100

                            PO_ErrMsg = "対象の見積データに対して他端末もしくは自端末から更新処理が行われています。" & vbCrLf &
                                        "(見積データヘッダ　データNo[" & PI_MDataNo & "])"
                            ' Exit Try skips the rtn = 0 below, so the -100 set just above is what
                            ' the caller receives.
                            Exit Try
                        End If
                    End If
                    '正常

                Case Com01Def.Com01Err.Inv
                    '対象なし
                    rtn = -150

                    PO_ErrMsg = "対象の見積データは他端末もしくは自端末により削除されています。" & vbCrLf &
                                "(見積データヘッダ　データNo[" & PI_MDataNo & "])"
                    ' -150 is kept separate from the generic -255 so a caller can tell a deleted
                    ' record from a lock failure. SyukkaTorikesiProc passes both -150 and -100
                    ' straight through.
                    Exit Try
                ' A lock held by another session surfaces here. rtn is left at -255, so callers
                ' must read PO_ErrMsg to distinguish this case from any other failure.
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため更新できません。" & vbCrLf &
                                "(見積データヘッダ　データNo[" & PI_MDataNo & "])"
                    Exit Try
                Case Else
                    PO_ErrMsg = "対象の見積データのロックに失敗しました。" & vbCrLf &
                                "(見積データヘッダ　データNo[" & PI_MDataNo & "])"
                    Exit Try
            End Select

            ' Reached only when the Ok branch did not exit early, meaning the row exists and
            ' either no counter was given or it matched.
            rtn = 0
            '------------------------------------------------------------------------------------------
            '　終了処理(OK)
            '------------------------------------------------------------------------------------------

        Catch ex As Exception
            ' Frame 0 of a fresh StackTrace is this method itself. The message therefore carries
            ' the exception text plus this class and method name, while rtn remains -255.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
            Exit Try
        Finally
            ' Disposal errors are swallowed here so they cannot replace the return value or
            ' message already decided above.
            Try
                If (ds IsNot Nothing) Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
                Exit Try
            End Try
        End Try
        '終了処理

        Return rtn

    End Function

    ''' <summary>
    ''' 見積データヘッダテーブルの排他を解除し、登録情報を更新します。
    ''' </summary>
    ''' <param name="PI_KaisyaCd">更新する会社コード</param>
    ''' <param name="PI_MDataNo">更新する見積データNo</param>
    ''' <param name="PI_JyuRelayFl">対象とする見積データの受注連携済みフラグ</param>
    ''' <param name="PI_MntYmd">更新処理年月日</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ格納領域</param>
    ''' <returns>0：正常
    '''          -255以外：リカバリー不能なエラー
    '''          -255:その他エラー
    ''' </returns>
    ''' <remarks></remarks>
    Public Function Update_D01_MIT_HD(
                    ByVal PI_KaisyaCd As String,
                    ByVal PI_MDataNo As Integer,
                    ByVal PI_JyuRelayFl As FKDef.genmJyuRelayFl,
                    ByVal PI_MntYmd As String,
                    ByRef PO_ErrMsg As String) _
                    As Integer

        ' Like the lock methods, this defaults to -255 and only a confirmed update reaches rtn =
        ' 0.
        Dim rtn As Integer = -255

        Try
            PO_ErrMsg = ""

            Dim Com01Err As Com01Def.Com01Err
            Dim strSQL As String

            Dim intCnt As Integer

            strSQL = ""
            strSQL = strSQL & "UPDATE D01_MIT_HD SET "
            ' The enum is concatenated into the SQL as its numeric value, so JYU_RELAY_FL stores
            ' the underlying number of FKDef.genmJyuRelayFl.
            strSQL = strSQL & " JYU_RELAY_FL = " & PI_JyuRelayFl & ", "
            ' MNT_YMD and CHG_YMD both receive the same PI_MntYmd string, and INPMAN takes the
            ' shared gstrInpMan value rather than a parameter.
            strSQL = strSQL & " MNT_YMD = '" & PI_MntYmd & "', "
            strSQL = strSQL & " CHG_YMD = '" & PI_MntYmd & "', "
            strSQL = strSQL & " INPMAN = '" & gstrInpMan & "', "
            ' Incrementing CNTER in the same statement as the data change is what lets
            ' Lock_D01_MIT_HD detect a stale counter afterward. A caller that read 3 before this
            ' update will see 4 and get -100.
            strSQL = strSQL & " CNTER = (CNTER + 1) "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " MDATA_NO = " & PI_MDataNo & " AND "
            strSQL = strSQL & " KAISYA_CD = '" & PI_KaisyaCd & "' "
            '↑where句の内容は更新対象主キー項目と一致させること。

            Com01Err = m_Com01.RunSql(strSQL, intCnt)

            ' RunSql reports the affected row count through intCnt, which the Ok branch checks
            ' below.
            Select Case Com01Err
                Case Com01Def.Com01Err.Ok
                    '正常

                    '更新データなし
                    If intCnt = 0 Then

                        ' A zero row count is treated as a failure: the message is set and rtn
                        ' stays -255. A missing key is therefore not reported with the -150 that
                        ' the lock method uses for the same condition.
                        PO_ErrMsg = "更新データがありませんでした。" & vbCrLf &
                                    "(見積データヘッダ　データNo[" & PI_MDataNo & "])"
                        Exit Try
                    End If
                ' LockErr and every other non-Ok result also leave rtn at -255 and differ only in
                ' message text.
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf &
                                "(見積データヘッダ　データNo[" & PI_MDataNo & "])"
                    Exit Try
                Case Else
                    PO_ErrMsg = "見積データヘッダの更新に失敗しました。" & vbCrLf &
                                "(見積データヘッダ　データNo[" & PI_MDataNo & "])"
                    Exit Try
            End Select

            ' Success requires both an Ok result and at least one updated row.
            rtn = 0
            '------------------------------------------------------------------------------------------
            '　終了処理(OK)
            '------------------------------------------------------------------------------------------

        Catch ex As Exception
            ' On an exception nothing is rolled back here; transaction handling belongs to the
            ' caller.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
            Exit Try
        End Try
        '終了処理

        Return rtn

    End Function

    ''' <summary>
    ''' 見積データボディテーブルの排他を解除し、登録情報を更新します。
    ''' </summary>
    ''' <param name="PI_KaisyaCd">更新する会社コード</param>
    ''' <param name="PI_MDataNo">更新する見積データNo</param>
    ''' <param name="PI_MMeiSeq">更新する見積データ明細SEQ</param>
    ''' <param name="PI_JyuSumiFl">対象とする見積データの受注済みフラグ</param>
    ''' <param name="PI_MntYmd">更新処理年月日</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ格納領域</param>
    ''' <returns>0：正常
    '''          -255以外：リカバリー不能なエラー
    '''          -255:その他エラー
    ''' </returns>
    ''' <remarks></remarks>
    Public Function Update_D02_MIT_BD(
                    ByVal PI_KaisyaCd As String,
                    ByVal PI_MDataNo As Integer,
                    ByVal PI_MMeiSeq As Integer,
                    ByVal PI_JyuSumiFl As FKDef.genmJyuSumiFl,
                    ByVal PI_MntYmd As String,
                    ByRef PO_ErrMsg As String) _
                    As Integer

        ' Same contract as Update_D01_MIT_HD, but applied to one body line instead of the header.
        Dim rtn As Integer = -255

        Try
            PO_ErrMsg = ""

            Dim Com01Err As Com01Def.Com01Err
            Dim strSQL As String

            Dim intCnt As Integer

            strSQL = ""
            strSQL = strSQL & "UPDATE D02_MIT_BD SET "
            ' The enum is written as its numeric value, as with the relay flag on the header.
            strSQL = strSQL & " JYU_SUMI_FL = " & PI_JyuSumiFl & ", "
            strSQL = strSQL & " MNT_YMD = '" & PI_MntYmd & "', "
            strSQL = strSQL & " CHG_YMD = '" & PI_MntYmd & "', "
            strSQL = strSQL & " INPMAN = '" & gstrInpMan & "', "
            ' The body row keeps its own CNTER, which is raised independently of the header's
            ' counter.
            strSQL = strSQL & " CNTER = (CNTER + 1) "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " MDATA_NO = " & PI_MDataNo & " AND "
            ' MMEI_SEQ narrows the update to a single detail line, so the key here has three
            ' parts, against two for the header.
            strSQL = strSQL & " MMEI_SEQ = " & PI_MMeiSeq & " AND "
            strSQL = strSQL & " KAISYA_CD = '" & PI_KaisyaCd & "' "
            '↑where句の内容は更新対象主キー項目と一致させること。

            Com01Err = m_Com01.RunSql(strSQL, intCnt)

            ' The outcome handling matches the header update: Ok with zero rows, LockErr and other
            ' errors all return -255.
            Select Case Com01Err
                Case Com01Def.Com01Err.Ok
                    '正常

                    '更新データなし
                    If intCnt = 0 Then
                        ' Both the data number and the line sequence go into the message so the
                        ' failing line can be identified.
                        PO_ErrMsg = "更新データがありませんでした。" & vbCrLf &
                                    "(見積データボディ　データNo[" & PI_MDataNo & "]" & "　明細SEQ[" & PI_MMeiSeq & "])"
                        Exit Try
                    End If
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf &
                                "(見積データボディ　データNo[" & PI_MDataNo & "]" & "　明細SEQ[" & PI_MMeiSeq & "])"
                    Exit Try
                Case Else
                    PO_ErrMsg = "見積データボディの更新に失敗しました。" & vbCrLf &
                                "(見積データボディ　データNo[" & PI_MDataNo & "]" & "　明細SEQ[" & PI_MMeiSeq & "])"
                    Exit Try
            End Select

            ' Reached only when at least one body row was updated.
            rtn = 0
            '------------------------------------------------------------------------------------------
            '　終了処理(OK)
            '------------------------------------------------------------------------------------------

        Catch ex As Exception
            ' As elsewhere in this file, the exception text is combined with the method identity
            ' and rtn stays -255.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
            Exit Try

        End Try
        '終了処理

        Return rtn

    End Function

    ''' <summary>
    ''' 受注データヘッダテーブルの排他チェックを行います。
    ''' </summary>
    ''' <param name="PI_KaisyaCd">非排他とする会社コード</param>
    ''' <param name="PI_JDataNo">非排他とする受注データNo</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ格納領域</param>
    ''' <param name="PI_OldCnter">非排他とするカウンタ</param>
    ''' <returns>0：正常
    '''          -100：カウンタ不一致
    '''          -150：対象データなし
    '''          -255以外：リカバリー不能なエラー
    '''          -255:その他エラー
    '''</returns>
    ''' <remarks></remarks>
    Public Function Lock_D06_JYU_HD(
                    ByVal PI_KaisyaCd As String,
                    ByVal PI_JDataNo As Integer,
                    ByRef PO_ErrMsg As String,
                    Optional ByVal PI_OldCnter As Integer = -1) _
                    As Integer

        ' Mirrors Lock_D01_MIT_HD against the order header table. It shares the same return codes,
        ' with -1 for PI_OldCnter meaning no counter comparison.
        Dim rtn As Integer = -255
        Dim Com01Err As Com01Def.Com01Err
        Dim strSQL As String

        Dim ds As DataSet = Nothing

        Try
            PO_ErrMsg = ""

            strSQL = ""
            ' The update lock lasts for the enclosing transaction. SyukkaTorikesiProc calls this
            ' after beginning its own transaction, or relies on the caller's transaction when it
            ' is not allowed to commit.
            strSQL = strSQL & "SELECT CNTER FROM D06_JYU_HD WITH (UPDLOCK) "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " JDATA_NO = " & PI_JDataNo & " AND "
            strSQL = strSQL & " KAISYA_CD = '" & PI_KaisyaCd & "' "

            ' Created after the Try opens, but disposed in Finally whether or not the query
            ' succeeds.
            ds = New DataSet

            Com01Err = m_Com01.ExecuteAdapter(strSQL, ds, "")
            Select Case Com01Err
                Case Com01Def.Com01Err.Ok
                    ' A counter check is done only when the caller supplies a value other than -1.
                    If PI_OldCnter <> -1 Then
                        ' Row 0 is assumed to exist on Ok. A mismatch means the order was changed
                        ' since the caller read it, which yields -100.
                        If CInt(ds.Tables(0).Rows(0)("CNTER")) <> PI_OldCnter Then
                            rtn = -100

                            PO_ErrMsg = "対象の受注データに対して他端末もしくは自端末により更新処理が行われています。" & vbCrLf &
                                        "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                            Exit Try
                        End If
                    End If
                    '正常

                Case Com01Def.Com01Err.Inv
                    '対象なし
                    rtn = -150

                    ' -150 tells the caller that the order header row is gone.
                    PO_ErrMsg = "対象の受注データは既に削除されています。" & vbCrLf &
                                "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                    Exit Try
                Case Com01Def.Com01Err.LockErr
                    ' Another session holding the row ends here with -255 and this message.
                    PO_ErrMsg = "他の処理で処理中のため更新できません。" & vbCrLf &
                                "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                    Exit Try
                Case Else
                    PO_ErrMsg = "対象の受注データのロックに失敗しました。" & vbCrLf &
                                "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                    Exit Try
            End Select

            ' 0 means the row is now update-locked for the rest of the transaction.
            rtn = 0
            '------------------------------------------------------------------------------------------
            '　終了処理(OK)
            '------------------------------------------------------------------------------------------

        Catch ex As Exception
            ' The exception message carries the method identity and rtn remains -255.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
            Exit Try
        Finally
            ' The dataset is always disposed, and any error during disposal is ignored.
            Try
                If (ds IsNot Nothing) Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
                Exit Try
            End Try
        End Try
        '終了処理

        Return rtn

    End Function

    ''' <summary>
    ''' 受注データヘッダテーブルのカウンタを１件更新します。
    ''' </summary>
    ''' <param name="PI_KaisyaCd">更新する会社コード</param>
    ''' <param name="PI_JDataNo">更新する受注データNo</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ格納領域</param>
    ''' <returns>0：正常
    '''          -255以外：リカバリー不能なエラー
    '''          -255:その他エラー
    ''' </returns>
    ''' <remarks></remarks>
    Public Function Update_D06_JYU_HD_Cnter(
                    ByVal PI_KaisyaCd As String,
                    ByVal PI_JDataNo As Integer,
                    ByRef PO_ErrMsg As String) _
                    As Integer

        ' Only the counter is changed here; no data columns or maintenance dates are touched.
        Dim rtn As Integer = -255

        Try
            PO_ErrMsg = ""

            Dim Com01Err As Com01Def.Com01Err
            Dim strSQL As String

            Dim intCnt As Integer

            strSQL = ""
            strSQL = strSQL & "UPDATE D06_JYU_HD SET "
            ' Raising CNTER by one marks the order as changed, so any other holder of the old
            ' value gets -100 from Lock_D06_JYU_HD. SyukkaTorikesiProc calls this right after
            ' locking, which invalidates screens that read the previous counter.
            strSQL = strSQL & " CNTER = (CNTER + 1) "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " JDATA_NO = " & PI_JDataNo & " AND "
            ' The WHERE clause must stay equal to the table's primary key so that exactly one row
            ' is bumped.
            strSQL = strSQL & " KAISYA_CD = '" & PI_KaisyaCd & "' "
            '↑where句の内容は更新対象主キー項目と一致させること。

            Com01Err = m_Com01.RunSql(strSQL, intCnt)

            ' RunSql fills intCnt with the number of affected rows, checked on the Ok path.
            Select Case Com01Err
                Case Com01Def.Com01Err.Ok
                    '正常

                    '更新データなし
                    If intCnt = 0 Then

                        ' Zero rows updated leaves rtn at -255 with this message.
                        PO_ErrMsg = "更新データがありませんでした。" & vbCrLf &
                                    "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                        Exit Try
                    End If
                Case Com01Def.Com01Err.LockErr
                    ' LockErr and every other error also return -255.
                    PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" & vbCrLf &
                                "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                    Exit Try
                Case Else
                    PO_ErrMsg = "受注データヘッダの更新に失敗しました。" & vbCrLf &
                                "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                    Exit Try
            End Select

            ' Success means exactly the Ok path with a nonzero row count.
            rtn = 0
            '------------------------------------------------------------------------------------------
            '　終了処理(OK)
            '------------------------------------------------------------------------------------------

        Catch ex As Exception
            ' The exception is converted into a message that includes the method identity.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
            Exit Try
        End Try
        '終了処理

        Return rtn

    End Function

    ''' <summary>
    ''' 受注データヘッダテーブルを追加します。
    ''' </summary>
    ''' <param name="PI_HdStruct">追加する項目値構造体</param>
    ''' <param name="PI_MntYmd">作成年月日</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ格納領域</param>
    ''' <returns>0：正常
    '''          -100：同一キーの存在(主キー重複エラー)
    '''          -255以外：リカバリー不能なエラー
    '''          -255:その他エラー
    ''' </returns>
    ''' <remarks></remarks>
    Public Function Insert_D06_JYU_HD(ByRef PI_HdStruct As gtypJyuHd,
                                      ByVal PI_MntYmd As String,
                                      ByRef PO_ErrMsg As String) _
                                      As Integer

        ' Return codes: 0 on success, -100 for a duplicate primary key, and -255 for everything
        ' else.
        Dim rtn As Integer = -255
        Dim Com01Err As Com01Def.Com01Err
        ' A StringBuilder is used because the statement lists more than forty columns, and each
        ' value is appended in the same order as the column list below.
        Dim strSQL As New StringBuilder
        Dim intCnt As Integer

        Try
            PO_ErrMsg = ""

            ' Setting Length to 0 empties the builder before the column list is written.
            strSQL.Length = 0
            ' The column list and the VALUES list must stay aligned one to one. Adding or moving a
            ' column means editing both halves in the same position.
            strSQL.AppendLine("INSERT INTO D06_JYU_HD (")
            strSQL.AppendLine(" KAISYA_CD, ")
            strSQL.AppendLine(" JDATA_NO, ")
            strSQL.AppendLine(" JYU_NO, ")
            strSQL.AppendLine(" MDATA_NO, ")
            strSQL.AppendLine(" MIT_NO, ")
            strSQL.AppendLine(" SETL_YMD, ")
            strSQL.AppendLine(" DEN_YMD, ")
            strSQL.AppendLine(" START_YMD, ")
            strSQL.AppendLine(" HAIT_YMD, ")
            strSQL.AppendLine(" HAIT_TIME, ")
            strSQL.AppendLine(" TOKSK_CD, ")
            strSQL.AppendLine(" TOKSK_NM1, ")
            strSQL.AppendLine(" TOKSK_NM2, ")
            strSQL.AppendLine(" GENBA_CD, ")
            strSQL.AppendLine(" GENBA_NM1, ")
            strSQL.AppendLine(" GENBA_NM2, ")
            strSQL.AppendLine(" TELNO, ")
            strSQL.AppendLine(" GOTANTOU, ")
            strSQL.AppendLine(" TOKSK_TNO, ")
            strSQL.AppendLine(" GENKAKE_FL, ")
            strSQL.AppendLine(" SIME_TYPE, ")
            strSQL.AppendLine(" TAX_PROC_FL, ")
            strSQL.AppendLine(" TAN_CD, ")
            strSQL.AppendLine(" BUKA_CD, ")
            strSQL.AppendLine(" JIGYOU_CD, ")

            strSQL.AppendLine(" KENMEI, ")
            strSQL.AppendLine(" TEKI_CD, ")
            strSQL.AppendLine(" TEKI_NM, ")
            strSQL.AppendLine(" MEMO, ")
            strSQL.AppendLine(" FILE_PATH, ")
            strSQL.AppendLine(" CHECK_FL, ")
            strSQL.AppendLine(" DENHA_FL, ")
            strSQL.AppendLine(" HOSYO_FROM_FL, ")
            strSQL.AppendLine(" IMPORT_FL, ")
            strSQL.AppendLine(" SYUKKA_ALL_FL, ")
            strSQL.AppendLine(" TOTAL_KIN, ")
            strSQL.AppendLine(" LINE_CNT, ")
            strSQL.AppendLine(" MNT_PG_ID, ")
            strSQL.AppendLine(" MNT_PC_NM, ")
            strSQL.AppendLine(" TRK_YMD, ")
            strSQL.AppendLine(" MNT_YMD, ")
            strSQL.AppendLine(" CHG_YMD, ")
            strSQL.AppendLine(" INPMAN, ")
            strSQL.AppendLine(" CNTER ")
            strSQL.AppendLine(") VALUES (")

            ' The first values are the company code and data number, which are the key columns
            ' whose duplication is reported as PrKeyErr.
            strSQL.AppendLine(" '" & PI_HdStruct.KAISYA_CD & "', ")
            strSQL.AppendLine(" " & PI_HdStruct.JDATA_NO & ", ")
            ' JYU_NO is trimmed and then right-aligned in nine characters. For example, " 123 "
            ' becomes six spaces followed by 123. A value longer than nine characters is left
            ' unchanged.
            strSQL.AppendLine(" '" & PI_HdStruct.JYU_NO.Trim.PadLeft(9) & "', ")
            strSQL.AppendLine(" " & PI_HdStruct.MDATA_NO & ", ")
            ' MIT_NO gets the same trim and nine-character padding, then passes through
            ' Com06_ForSql before being quoted.
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.MIT_NO.Trim.PadLeft(9), False) & "', ")
            strSQL.AppendLine(" '" & PI_HdStruct.SETL_YMD & "', ")
            strSQL.AppendLine(" '" & PI_HdStruct.DEN_YMD & "', ")
            strSQL.AppendLine(" '" & PI_HdStruct.START_YMD & "', ")
            strSQL.AppendLine(" '" & PI_HdStruct.HAIT_YMD & "', ")
            strSQL.AppendLine(" '" & PI_HdStruct.HAIT_TIME & "', ")
            strSQL.AppendLine(" '" & PI_HdStruct.TOKSK_CD & "', ")
            ' Free-text name fields go through Com06_ForSql and use the N'' prefix so SQL Server
            ' treats them as Unicode literals. The code fields around them are inserted as plain
            ' quoted strings.
            strSQL.AppendLine(" N'" & Com06_ForSql(PI_HdStruct.TOKSK_NM1, False) & "', ")
            strSQL.AppendLine(" N'" & Com06_ForSql(PI_HdStruct.TOKSK_NM2, False) & "', ")
            strSQL.AppendLine(" '" & PI_HdStruct.GENBA_CD & "', ")
            strSQL.AppendLine(" N'" & Com06_ForSql(PI_HdStruct.GENBA_NM1, False) & "', ")
            strSQL.AppendLine(" N'" & Com06_ForSql(PI_HdStruct.GENBA_NM2, False) & "', ")
            strSQL.AppendLine(" N'" & Com06_ForSql(PI_HdStruct.TELNO, False) & "', ")
            strSQL.AppendLine(" N'" & Com06_ForSql(PI_HdStruct.GOTANTOU, False) & "', ")
            strSQL.AppendLine(" N'" & Com06_ForSql(PI_HdStruct.TOKSK_TNO, False) & "', ")
            ' The flag and type fields are inserted unquoted, as numeric literals.
            strSQL.AppendLine(" " & PI_HdStruct.GENKAKE_FL & ", ")
            strSQL.AppendLine(" " & PI_HdStruct.SIME_TYPE & ", ")
            strSQL.AppendLine(" " & PI_HdStruct.TAX_PROC_FL & ", ")
            strSQL.AppendLine(" '" & PI_HdStruct.TAN_CD & "', ")
            strSQL.AppendLine(" '" & PI_HdStruct.BUKA_CD & "', ")
            strSQL.AppendLine(" '" & PI_HdStruct.JIGYOU_CD & "', ")

            strSQL.AppendLine(" N'" & Com06_ForSql(PI_HdStruct.KENMEI, False) & "', ")
            strSQL.AppendLine(" '" & PI_HdStruct.TEKI_CD & "', ")
            strSQL.AppendLine(" N'" & Com06_ForSql(PI_HdStruct.TEKI_NM, False) & "', ")
            strSQL.AppendLine(" N'" & Com06_ForSql(PI_HdStruct.MEMO, False) & "', ")
            ' FILE_PATH goes through Com06_ForSql but is quoted without the N prefix, so it is not
            ' a Unicode literal like the text fields above.
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.FILE_PATH, False) & "', ")
            ' These four flags come straight from the structure. SYUKKA_ALL_FL, TOTAL_KIN and
            ' LINE_CNT are instead computed from the body lines below.
            strSQL.AppendLine(" " & PI_HdStruct.CHECK_FL & ", ")
            strSQL.AppendLine(" " & PI_HdStruct.DENHA_FL & ", ")
            strSQL.AppendLine(" " & PI_HdStruct.HOSYO_FROM_FL & ", ")
            strSQL.AppendLine(" " & PI_HdStruct.IMPORT_FL & ", ")

            ' AllSyu starts True, so an order with no qualifying body lines, or an empty Bd, is
            ' stored as fully shipped, with a total of 0 and a line count of 0.
            Dim AllSyu As Boolean = True
            Dim SumTotalKin As Decimal = 0
            Dim intCntMeisai As Integer = 0
            ' intCnt is reused here as the loop index. The insert below passes a literal 0 to
            ' RunSql rather than this variable.
            For intCnt = 0 To PI_HdStruct.Bd.Count - 1
                ' Lines marked with the delete instruction are ignored entirely and affect none of
                ' the three derived values.
                If PI_HdStruct.Bd(intCnt).KousinSiji <> enmKouSiji.Del Then
                    ' Any remaining line whose shipping flag is not All clears AllSyu. This
                    ' includes lines with DelChk set, since this test comes before the DelChk
                    ' checks.
                    If PI_HdStruct.Bd(intCnt).SYUKKA_FL <> FKDef.genmSyukkaFl.All Then
                        AllSyu = False
                    End If
                    If Not PI_HdStruct.Bd(intCnt).DelChk Then
                        ' The total adds the tax-excluded amount and lump-sum tax of the line
                        ' itself, its KihonLine and its HosyoLine. For example, values of 1000,
                        ' 100, 200, 20, 0 and 0 add 1320 to the order total.
                        SumTotalKin +=
                            PI_HdStruct.Bd(intCnt).ZEIOFF +
                            PI_HdStruct.Bd(intCnt).IKKATUZEI +
                            PI_HdStruct.Bd(intCnt).KihonLine.ZEIOFF +
                            PI_HdStruct.Bd(intCnt).KihonLine.IKKATUZEI +
                            PI_HdStruct.Bd(intCnt).HosyoLine.ZEIOFF +
                            PI_HdStruct.Bd(intCnt).HosyoLine.IKKATUZEI
                    End If
                    If Not PI_HdStruct.Bd(intCnt).DelChk Then
                        ' Lines whose DENKU_CD is "991" are always counted.
                        If PI_HdStruct.Bd(intCnt).DENKU_CD = "991" Then
                            intCntMeisai = intCntMeisai + 1
                        Else
                            ' Other lines are counted only when their LINE_NO is below
                            ' gunyTAX_LAST_LINE_NO. For example, if that limit is 50, a non-991
                            ' line numbered 50 is skipped, while a 991 line numbered 50 is still
                            ' counted.
                            If PI_HdStruct.Bd(intCnt).LINE_NO < gunyTAX_LAST_LINE_NO Then
                                intCntMeisai = intCntMeisai + 1
                            End If
                        End If
                    End If
                End If
            Next

            ' True becomes 1 and False becomes 0 for the SYUKKA_ALL_FL column.
            strSQL.AppendLine(" " & If(AllSyu = True, 1, 0) & ", ")          'SYUKKA_ALL_FL, 

            ' The Decimal total is concatenated unquoted as a numeric literal for TOTAL_KIN.
            strSQL.AppendLine(" " & SumTotalKin & ", ")                      'TOTAL_KIN, 
            strSQL.AppendLine(" " & intCntMeisai & ", ")                     'LINE_CNT, 
            ' MNT_PG_ID is fixed to the literal 'D11' regardless of the caller. MNT_PC_NM comes
            ' from the shared gstrTanmatuName.
            strSQL.AppendLine(" 'D11', ")                                    'MNT_PG_ID, 
            strSQL.AppendLine(" '" & gstrTanmatuName & "', ")
            ' TRK_YMD, MNT_YMD and CHG_YMD are all set to PI_MntYmd for a new row.
            strSQL.AppendLine(" '" & PI_MntYmd & "', ")
            strSQL.AppendLine(" '" & PI_MntYmd & "', ")
            strSQL.AppendLine(" '" & PI_MntYmd & "', ")
            strSQL.AppendLine(" '" & PI_HdStruct.INPMAN & "', ")
            ' New header rows start with CNTER 0, the baseline that later counter checks compare
            ' against.
            strSQL.AppendLine(" " & 0 & " ")
            strSQL.AppendLine(") ")

            ' A literal 0 is passed as the count argument, so the affected row count is not
            ' examined. Success depends only on the returned code.
            Com01Err = m_Com01.RunSql(strSQL.ToString, 0)

            Select Case Com01Err
                Case Com01Def.Com01Err.Ok
                    '正常
                Case Com01Def.Com01Err.PrKeyErr
                    ' A duplicate key is the only case given its own return code here, so the
                    ' caller can react to it separately.
                    rtn = -100
                    PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" & vbCrLf &
                                "(受注データヘッダ　データNo[" & PI_HdStruct.JDATA_NO & "])"
                    Exit Try
                ' A lock conflict and all other failures return -255 with different messages.
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" & vbCrLf &
                                "(受注データヘッダ　データNo[" & PI_HdStruct.JDATA_NO & "])"
                    Exit Try
                Case Else
                    PO_ErrMsg = "受注データヘッダの追加に失敗しました。" & vbCrLf &
                                "(受注データヘッダ　データNo[" & PI_HdStruct.JDATA_NO & "])"
                    Exit Try
            End Select

            ' The header row has been inserted; body rows are not written by this method.
            rtn = 0
            '------------------------------------------------------------------------------------------
            '　終了処理(OK)
            '------------------------------------------------------------------------------------------

        Catch ex As Exception
            ' The exception details are folded into PO_ErrMsg and rtn stays -255.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
            Exit Try

        End Try
        '終了処理

        Return rtn

    End Function


    ''' <summary>
    ''' Cancels shipment of an order. It checks the delivery date against the allowed entry range,
    ''' optionally opens its own transaction, locks the header and bumps its counter, deletes the
    ''' dependent stock, return, individual-item and sales-slip data, and resets the order's
    ''' shipping state. When PI_CanCommit is False, the caller owns the transaction and must roll
    ''' back itself on a nonzero return.
    ''' </summary>
    Public Function SyukkaTorikesiProc(ByRef PI_clsUri As CLS_D11_Uri,
                                    ByRef PI_HdStruct As gtypJyuHd,
                                    ByVal PI_JyuHdCnter As Integer,
                                    ByRef PI_DeleteUriDenLst As List(Of CLS_D11_Uri.gtypUriHd),
                                    ByVal PI_MntYmd As String,
                                    ByVal PI_CanCommit As Boolean,
                                 ByRef PO_ErrMsg As String) As Integer

        Dim rtn As Integer = -255
        Dim intRtn As Integer
        ' blnDoTransaction is True only between a successful BeginTrans and a successful Commit.
        ' Finally uses it to decide whether to roll back.
        Dim blnDoTransaction As Boolean = False 'トランザクション処理フラグ

        Dim wrkUriHd As New CLS_D11_Uri.gtypUriHd

        Try
            Dim intCnt As Integer
            PO_ErrMsg = ""
            '出荷済ボディが存在するかチェック
            Dim blnSyuka As Boolean = False
            ' The date range check applies only when at least one body line has a shipping flag
            ' other than NONE. Orders with nothing shipped skip it.
            For intCnt = 0 To PI_HdStruct.Bd.Count - 1
                If PI_HdStruct.Bd(intCnt).SYUKKA_FL <> FKDef.genmSyukkaFl.NONE Then
                    blnSyuka = True
                    Exit For
                End If
            Next

            '該当のデータの出庫日が入力可能範囲外の場合、出荷取消できない
            If blnSyuka = True Then
                '受注データヘッダの配達日(出庫日)
                If Trim(gunyINP_MIN_YMD) <> "" Then
                    ' The check compares strings, so HAIT_YMD and the limits must share one
                    ' fixed-width date format for the ordering to follow the calendar. A date
                    ' equal to the minimum is allowed.
                    If gunyINP_MIN_YMD > PI_HdStruct.HAIT_YMD Then
                        PO_ErrMsg = "指定されたデータは、配達日（出庫日）が入力可能年月日自(" & ToYMDFormat(gunyINP_MIN_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & ")未満のため、出荷取消できません。"
                        Exit Try
                    End If
                End If

                '入力可能範囲(至)より後ろのデータは処理不可
                If Trim(gunyINP_MAX_YMD) <> "" Then
                    ' A blank limit disables its side of the range. A date equal to the maximum is
                    ' allowed.
                    If PI_HdStruct.HAIT_YMD > gunyINP_MAX_YMD Then
                        PO_ErrMsg = "指定されたデータは、配達日（出庫日）が入力可能年月日至(" & ToYMDFormat(gunyINP_MAX_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & ")超のため、出荷取消できません。"
                        Exit Try
                    End If
                End If
            End If

            ' When PI_CanCommit is False, no transaction is started here, and the later locks
            ' depend on the caller's transaction to be held.
            If PI_CanCommit = True Then
                '----------------------------------------------------------------------------
                'トランザクション開始
                '----------------------------------------------------------------------------
                If m_Com01.BeginTrans() <> Com01Def.Com01Err.Ok Then
                    ' rtn stays -255, and because blnDoTransaction is still False, Finally does
                    ' not roll back.
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                Else
                    ' From here on, any Exit Try before the commit leads to a rollback in Finally.
                    blnDoTransaction = True
                End If
            End If

            '受注ヘッダー処理
            If PI_JyuHdCnter <> -1 Then
                '更新行ロック（受注データヘッダテーブル）
                intRtn = Lock_D06_JYU_HD(gstrKaiCd, PI_HdStruct.JDATA_NO, PO_ErrMsg, PI_JyuHdCnter)
                ' -150 and -100 are passed through so the caller can tell a deleted order or a
                ' changed order apart. Any other lock failure returns -255 with the lock method's
                ' message.
                Select Case intRtn
                    Case 0
                        '正常終了
                    Case -150, -100
                        rtn = intRtn
                        Exit Try
                    Case Else
                        Exit Try
                End Select

                '受注データヘッダーカウンタUP
                intRtn = Update_D06_JYU_HD_Cnter(gstrKaiCd, PI_HdStruct.JDATA_NO, PO_ErrMsg)
                If intRtn <> 0 Then
                    ' PO_ErrMsg has already been set by the callee. Each step in this method
                    ' relies on that and simply exits.
                    Exit Try
                End If
            End If

            '倉庫品テーブルの削除
            intRtn = Delete_R31_SOUKO_HIN_by_JDataNo(gstrKaiCd, PI_HdStruct.JDATA_NO, PO_ErrMsg)
            If intRtn <> 0 Then
                Exit Try
            End If

            '返品テーブルの削除
            intRtn = Delete_D13_URI_HENKYAK_by_JDataNo(gstrKaiCd, PI_HdStruct.JDATA_NO, PO_ErrMsg)
            If intRtn <> 0 Then
                Exit Try
            End If

            '単品個別テーブルの削除
            intRtn = Delete_D09_TANPIN_KOKAN_by_JDataNo(gstrKaiCd, PI_HdStruct.JDATA_NO, PO_ErrMsg)
            If intRtn <> 0 Then
                Exit Try
            End If

            '売上削除
            For intCnt = 0 To PI_DeleteUriDenLst.Count - 1
                ' Each listed slip has CNTER, CNTER_Jyu and M32_CNTER set to -1 and its
                ' instruction set to Del before DeleteOneDenpyo is called. -1 is the same value
                ' this file's lock methods treat as no counter comparison.
                wrkUriHd = PI_DeleteUriDenLst(intCnt)
                wrkUriHd.CNTER = -1
                wrkUriHd.CNTER_Jyu = -1
                wrkUriHd.M32_CNTER = -1
                wrkUriHd.KousinSiji = CLS_D11_Uri.enmKouSiji.Del

                ' The slips are deleted one at a time, and the first failure aborts the loop and
                ' the rest of the cancellation.
                intRtn = PI_clsUri.DeleteOneDenpyo(wrkUriHd,
                                                 PI_MntYmd,
                                                 False,
                                                 PO_ErrMsg,
                                                 False,
                                                 False)
                ' A failed slip deletion leaves rtn at -255, with PO_ErrMsg as filled in by
                ' DeleteOneDenpyo.
                If intRtn <> 0 Then
                    Exit Try
                End If
            Next

            'リレーションシップテーブルの削除（受注_出荷関連）
            If PI_JyuHdCnter <> -1 Then

                ' The relationship, body and header resets are tied to the same PI_JyuHdCnter
                ' check as the lock. When -1 is passed, the order's own tables are left unchanged
                ' and only the dependent data is removed.
                intRtn = Delete_D08_JYU_SYUKKA_All(gstrKaiCd, PI_HdStruct.JDATA_NO, PO_ErrMsg)
                If intRtn <> 0 Then
                    Exit Try
                End If

                '受注データボディー全更新
                '(未出荷へ戻す)
                intRtn = Update_D07_JYU_BD_AllMinou(gstrKaiCd, PI_HdStruct.JDATA_NO, PI_MntYmd, PO_ErrMsg)
                If intRtn <> 0 Then
                    Exit Try
                End If


                '受注データヘッダー全更新
                intRtn = Update_D06_JYU_HD_SyukkaAllFl(gstrKaiCd, PI_HdStruct.JDATA_NO, PI_MntYmd, PO_ErrMsg)
                If intRtn <> 0 Then
                    Exit Try
                End If

            End If

            '出荷した商品があればM57_TANPINに最後に扱った倉庫を更新
            intRtn = FK01_Update_M57_TANPIN_SoukoNow("", "", PO_ErrMsg, "受注", PI_HdStruct.JDATA_NO)
            If intRtn <> 0 Then
                Exit Try
            End If

            ' The commit happens only when this method opened the transaction. Otherwise, all
            ' changes above remain pending in the caller's transaction.
            If PI_CanCommit = True Then
                If m_Com01.Commit() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "コミットに失敗しました。"
                    ' If the commit fails, blnDoTransaction is still True, so Finally attempts a
                    ' rollback.
                    Exit Try
                End If
                ' Clearing the flag after a successful commit prevents Finally from rolling back
                ' work that has already been committed.
                blnDoTransaction = False
            End If

            rtn = 0
            '------------------------------------------------------------------------------------------
            '　終了処理(OK)
            '------------------------------------------------------------------------------------------
        Catch ex As Exception
            ' The exception message is built as in the other methods, and Finally then rolls back
            ' if this method started the transaction.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
            Exit Try
        Finally
            ' The rollback happens only when this method began the transaction and has not
            ' committed it. It covers validation exits, failed steps, commit failure and
            ' exceptions alike.
            If PI_CanCommit = True Then
                If blnDoTransaction = True Then
                    m_Com01.RollBack()               '処理中止
                    blnDoTransaction = False
                End If
            End If
        End Try
        '終了処理

        Return rtn

    End Function





End Class
