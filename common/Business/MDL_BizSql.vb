'------------------------------------------------------------------------------------------------------------
' MDL_BizSql : 業務クラス用 SQL 実行（値はパラメータ @p0,@p1,... で渡す）
'------------------------------------------------------------------------------------------------------------
Friend Module MDL_BizSql

    ''' <summary>
    ''' 選択系SQLを実行する（@p0 以降に PI_Prm を順に当てる）
    ''' </summary>
    Friend Function BizSql_Select(ByVal PI_Com01 As Com01, ByVal PI_Sql As String, ByRef PO_Ds As DataSet _
                                , ByVal ParamArray PI_Prm() As Object) As Integer
        ' A fresh DataSet is made on each call, so the filled result is always Tables(0); PI_Prm
        ' is handed over as the array itself, so value k becomes @pk, and the Com01Err result (Inv
        ' when no row came back) is returned as an Integer.
        PO_Ds = New DataSet
        Return PI_Com01.ExecuteAdapter(PI_Sql, PO_Ds, "", BizSql_Params(PI_Prm))
    End Function

    ''' <summary>
    ''' 選択系SQLの結果を１行ずつ PI_ToRec で構造体にして PO_DataList に入れる（読めない時は PI_ErrMsg）
    ''' </summary>
    ''' <returns>0:正常 15:データなし -255:エラー</returns>
    Friend Function BizSql_SelectList(Of T)(ByVal PI_Com01 As Com01, ByVal PI_Sql As String, ByVal PI_ErrMsg As String _
                                         , ByVal PI_ToRec As Func(Of DataRow, T), ByRef PO_DataList As List(Of T), ByRef PO_ErrMsg As String _
                                         , ByVal ParamArray PI_Prm() As Object) As Integer
        Dim ds As DataSet = Nothing
        PO_ErrMsg = ""
        Try
            ' A caller's list is reused but cleared, so it holds no rows from an earlier call and
            ' stays empty whenever 15 or -255 is returned.
            If PO_DataList Is Nothing Then PO_DataList = New List(Of T)
            PO_DataList.Clear()
            ' Com01.ExecuteAdapter answers Inv for zero rows, which becomes 15 with PO_ErrMsg left
            ' empty; any other non-Ok result becomes -255 with the caller's PI_ErrMsg.
            Select Case BizSql_Select(PI_Com01, PI_Sql, ds, PI_Prm)
                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.Inv
                    Return 15
                Case Else
                    PO_ErrMsg = PI_ErrMsg
                    Return -255
            End Select
            For Each dr As DataRow In ds.Tables(0).Rows
                PO_DataList.Add(PI_ToRec(dr))
            Next
            Return 0
        Catch ex As Exception
            '呼出し元（読込メソッド）の名前を出す
            Dim st As StackFrame = New StackTrace().GetFrame(1)
            ' Frame 1 is the method that called BizSql_SelectList, such as GetJigyou, so an error
            ' in the query or in PI_ToRec names the reader that asked for it.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
            Return -255
        Finally
            If ds IsNot Nothing Then ds.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' 更新系SQLを実行する（PO_Cnt に処理件数）
    ''' </summary>
    Friend Function BizSql_Run(ByVal PI_Com01 As Com01, ByVal PI_Sql As String, ByRef PO_Cnt As Integer _
                             , ByVal ParamArray PI_Prm() As Object) As Integer
        PO_Cnt = 0
        Return PI_Com01.RunSql(PI_Sql, PO_Cnt, BizSql_Params(PI_Prm))
    End Function

    ''' <summary>値の並びを @p0,@p1,... の SqlParameter にする（列挙は整数、Nothing は NULL）</summary>
    Friend Function BizSql_Params(ByVal PI_Prm() As Object) As SqlClient.SqlParameter()
        ' A ParamArray called with an explicit Nothing yields no parameters instead of failing on
        ' Length.
        If PI_Prm Is Nothing Then Return New SqlClient.SqlParameter() {}
        Dim prm(PI_Prm.Length - 1) As SqlClient.SqlParameter
        For i As Integer = 0 To PI_Prm.Length - 1
            Dim objVal As Object = PI_Prm(i)
            If objVal Is Nothing Then
                ' SqlClient sends DBNull.Value as SQL NULL; an enum is passed as its integer
                ' value, so a member worth 2 binds its @p parameter as 2.
                objVal = DBNull.Value
            ElseIf TypeOf objVal Is [Enum] Then
                objVal = CInt(objVal)
            End If
            prm(i) = New SqlClient.SqlParameter("@p" & i.ToString, objVal)
        Next
        Return prm
    End Function

End Module
