'------------------------------------------------------------------------------------------------------------
' テスト共通 : SQL Server の代わり (scripts/start-db.sh で起動) への接続、画面をテスト用の STA スレッドで
'   動かす処理 (メッセージボックスは文言を記録して閉じる)、非公開メンバーの呼び出し
'------------------------------------------------------------------------------------------------------------
Public Module TestUi

    ''' <summary>
    ''' Flags cover public and non-public, instance and shared members, so the reflection helpers
    ''' below can reach private fields and module functions alike.
    ''' </summary>
    Public Const C_FLAGS As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static

    ''' <summary>出たメッセージボックスの文言</summary>
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>Yes/No のメッセージボックスへの答え</summary>
    Public AnswerYesNo As DialogResult = DialogResult.Yes
    ''' <summary>Yes/No の問いに文言ごとに答える時の処理 (Nothing なら AnswerYesNo)</summary>
    Public AnswerFor As Func(Of String, DialogResult) = Nothing
    ''' <summary>メッセージボックス以外のモーダル画面が開いた時の処理</summary>
    Public OnDialog As Action(Of Form) = Nothing

    ''' <summary>共通の初期処理 (DB を開かずに) の後、会社・担当者・端末を決めて DB に接続する</summary>
    Public Sub InitProgram(ByVal strPgId As String, ByVal strKaiCd As String, Optional ByVal strInpMan As String = "9999")
        Dim strErr As String = ""
        gstrPgID = strPgId
        ' Initialisation runs with False so it does not open the database itself; a nonzero result
        ' fails the test and shows the returned error text.
        Assert.True(FK01_Initialize(False, strErr) = 0, strErr)
        gstrKaiCd = strKaiCd
        gstrInpMan = strInpMan
        ' Terminal and ini names come from the program ID; for example, ID "ABC" gives terminal
        ' "TEST_ABC" and "FkHb_Test_ABC.ini" in the temp folder.
        gstrTanmatu = "TEST_" & strPgId
        gstrTanmatuName = "テスト端末"
        gstrMyPgIniFullPath = IO.Path.Combine(IO.Path.GetTempPath(), "FkHb_Test_" & strPgId & ".ini")
        ' Deleting the ini file first means each test starts without settings saved by an earlier
        ' run.
        If IO.File.Exists(gstrMyPgIniFullPath) Then IO.File.Delete(gstrMyPgIniFullPath)
        ' The connection is opened only once and then shared by later tests; the server comes from
        ' MITERIO_SQL_SERVER, or the loopback address when that variable is unset.
        If gcnnMain Is Nothing Then
            gcnnMain = New Com01
            Assert.True(gcnnMain.Open(If(Environment.GetEnvironmentVariable("MITERIO_SQL_SERVER"), "127.0.0.1"), "MiteRio", "sa", "MiteRio", strErr) = 0, strErr)
        End If
        ' Resetting the recorded messages and answer handlers stops one test's dialog handling
        ' from carrying into the next.
        Messages.Clear()
        OnDialog = Nothing
        AnswerYesNo = DialogResult.Yes
        AnswerFor = Nothing
    End Sub

    Public Sub Exec(ByVal strSql As String)
        ' A nonzero result fails the test, and the message shows both the error text and the SQL.
        Assert.True(gcnnMain.RunSql(strSql) = 0, gcnnMain.ErrMsg & vbCrLf & strSql)
    End Sub

    ''' <summary>1行目1列目の値 (行が無ければ Nothing)</summary>
    Public Function Scalar(ByVal strSql As String) As String
        Dim ds As New DataSet
        Dim intRet As Integer = gcnnMain.ExecuteAdapter(strSql, ds, "W")
        ' A negative result fails the test; Com01Err.Inv is then read as "no row" and gives
        ' Nothing, and any other result returns the first column of the first row as text.
        Assert.True(intRet >= 0, gcnnMain.ErrMsg & vbCrLf & strSql)
        If intRet = Com01Err.Inv Then Return Nothing
        Return ds.Tables("W").Rows(0)(0).ToString
    End Function

    ''' <summary>会社の行を消す</summary>
    Public Sub CleanKaisya(ByVal strKaiCd As String, ParamArray strTables() As String)
        For Each strTbl As String In strTables
            ' The company code is concatenated into the SQL text, so it must not contain quotes.
            Exec("DELETE FROM " & strTbl & " WHERE KAISYA_CD = '" & strKaiCd & "'")
        Next
    End Sub

    ''' <summary>db/data のサンプル (会社 01) の行を、会社コードだけ変えて写す (行が無ければ失敗)</summary>
    Public Sub CopySample(ByVal strTable As String, ByVal strWhere As String, ByVal strKaiCd As String)
        Dim ds As New DataSet
        ' Any result other than 0, including no matching sample rows, fails with the table and
        ' condition in the message.
        Assert.True(gcnnMain.ExecuteAdapter("SELECT * FROM " & strTable & " WHERE KAISYA_CD = '01' AND " & strWhere, ds, "W") = 0, "サンプルの行がありません: " & strTable & " " & strWhere)
        For Each dr As DataRow In ds.Tables("W").Rows
            ' One parameter is built per column, named "@" plus the column name; KAISYA_CD in any
            ' letter case takes the new company code, and every other column keeps the sample
            ' row's value.
            Dim prms() As SqlClient.SqlParameter = ds.Tables("W").Columns.Cast(Of DataColumn).Select(
                Function(c) New SqlClient.SqlParameter("@" & c.ColumnName, If(c.ColumnName.ToUpper = "KAISYA_CD", strKaiCd, dr(c)))).ToArray
            ' The column list strips the "@"; for example, columns A and KAISYA_CD give "INSERT
            ' INTO T (A, KAISYA_CD) VALUES (@A, @KAISYA_CD)".
            Assert.True(gcnnMain.RunSql("INSERT INTO " & strTable & " (" & String.Join(", ", prms.Select(Function(p) p.ParameterName.Substring(1))) & ") VALUES (" &
                                        String.Join(", ", prms.Select(Function(p) p.ParameterName)) & ")", 0, prms) = 0, gcnnMain.ErrMsg)
        Next
    End Sub

    '裏処理 (BackgroundWorker) の完了は最初に画面を作ったスレッドへ送られるので、画面は全テストで同じ STA スレッドで動かす
    Private ReadOnly m_queUi As New Concurrent.BlockingCollection(Of Action)
    Private m_thUi As Threading.Thread

    ''' <summary>画面をテスト用の STA スレッドで動かす</summary>
    Public Sub RunUi(ByVal body As Action)
        Dim exErr As Exception = Nothing
        Dim evtDone As New Threading.ManualResetEvent(False)
        ' The lock ensures that callers racing here create just one UI thread, which is then kept
        ' for the rest of the process.
        SyncLock m_queUi
            If m_thUi Is Nothing Then
                m_thUi = New Threading.Thread(Sub()
                                                  ' A WinForms synchronisation context on this thread
                                                  ' lets posted completions run back on it.
                                                  Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext)
                                                  ' The loop blocks waiting for queued actions and
                                                  ' runs them one at a time in order; as a background
                                                  ' thread it does not keep the process alive.
                                                  For Each act As Action In m_queUi.GetConsumingEnumerable
                                                      act()
                                                  Next
                                              End Sub) With {.IsBackground = True}
                m_thUi.SetApartmentState(Threading.ApartmentState.STA)
                m_thUi.Start()
            End If
        End SyncLock
        m_queUi.Add(Sub()
                        ' The timer ticks on the UI thread every 100 ms while body runs, including
                        ' inside modal loops, so dialogs that body opens get answered.
                        Dim tmr As New Timer With {.Interval = 100}
                        AddHandler tmr.Tick, AddressOf CloseDialogs
                        tmr.Start()
                        Try
                            body()
                        Catch ex As Exception
                            ' The exception is kept so it can be raised on the calling test thread
                            ' instead of ending the UI loop.
                            exErr = ex
                        Finally
                            tmr.Dispose()
                            ' Signalling in Finally wakes the waiting caller whether body succeeds
                            ' or fails.
                            evtDone.Set()
                        End Try
                    End Sub)
        ' The caller waits up to 180000 ms, three minutes, before failing.
        Assert.True(evtDone.WaitOne(180000), "画面の処理が終わりません")
        If exErr IsNot Nothing Then Throw New Exception(exErr.ToString)
    End Sub

    Private Sub CloseDialogs(sender As Object, e As EventArgs)
        ' The list is copied first because closing forms changes OpenForms during the loop.
        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList
            If frm.GetType.Name = "MessageBoxForm" Then
                ' Tag marks a form as handled, so repeated ticks record each message and set its
                ' answer only once.
                If frm.Tag IsNot Nothing Then Continue For
                frm.Tag = True
                Dim strMsg As String = CStr(frm.GetType.GetField("msgbox_text", C_FLAGS).GetValue(frm))
                Messages.Add(strMsg)
                Select Case CType(frm.GetType.GetField("msgbox_buttons", C_FLAGS).GetValue(frm), MessageBoxButtons)
                    Case MessageBoxButtons.YesNo, MessageBoxButtons.YesNoCancel
                        ' Yes/No questions take AnswerFor's reply for that message text when it is
                        ' set, otherwise AnswerYesNo.
                        frm.DialogResult = If(AnswerFor Is Nothing, AnswerYesNo, AnswerFor(strMsg))
                    Case MessageBoxButtons.OKCancel
                        ' OK/Cancel boxes map a Yes answer to OK and anything else to Cancel.
                        frm.DialogResult = If(AnswerYesNo = DialogResult.Yes, DialogResult.OK, DialogResult.Cancel)
                    Case Else
                        frm.DialogResult = DialogResult.OK
                End Select
            ElseIf frm.Modal AndAlso frm.Tag Is Nothing AndAlso OnDialog IsNot Nothing Then
                frm.Tag = True
                Dim frmDlg As Form = frm
                ' BeginInvoke lets this tick handler return before OnDialog runs on the form.
                frm.BeginInvoke(Sub() OnDialog(frmDlg))
            End If
        Next
    End Sub

    ''' <summary>フィールドの値 (基底クラスも探す)</summary>
    Public Function Fld(ByVal obj As Object, ByVal strNm As String) As Object
        Dim t As Type = obj.GetType
        Do Until t Is Nothing
            ' Each type's own fields are searched for the name, then for the name with a leading
            ' underscore, moving up through base types; a miss at every level throws
            ' MissingFieldException.
            Dim fi As FieldInfo = If(t.GetField(strNm, C_FLAGS Or BindingFlags.DeclaredOnly), t.GetField("_" & strNm, C_FLAGS Or BindingFlags.DeclaredOnly))
            If fi IsNot Nothing Then Return fi.GetValue(obj)
            t = t.BaseType
        Loop
        Throw New MissingFieldException(strNm)
    End Function

    ''' <summary>メソッドを呼ぶ (非公開も)</summary>
    Public Function Invoke(ByVal obj As Object, ByVal strNm As String, ParamArray args() As Object) As Object
        Return obj.GetType.GetMethod(strNm, C_FLAGS).Invoke(obj, args)
    End Function

    ''' <summary>モジュールの関数を呼ぶ (ByRef の戻りは args に入る)</summary>
    Public Function InvokeModule(ByVal asm As Assembly, ByVal strModule As String, ByVal strNm As String, ByVal args() As Object) As Object
        ' The type is looked up as "MiteRio." plus the module name; because args is passed as the
        ' array itself, ByRef results are written back into it.
        Return asm.GetType("MiteRio." & strModule).GetMethod(strNm, C_FLAGS).Invoke(Nothing, args)
    End Function

    ''' <summary>名前でコントロールを探す</summary>
    Public Function FindCtl(ByVal parent As Control, ByVal strNm As String) As Control
        ' The search covers all nested children and returns the first match, or Nothing when no
        ' control has that name.
        Return parent.Controls.Find(strNm, True).FirstOrDefault
    End Function

End Module
