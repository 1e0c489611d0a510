'------------------------------------------------------------------------------------------------------------
' MDL_BizSql : 業務クラス用 SQL 実行（値はパラメータ @p0,@p1,... で渡す）
'------------------------------------------------------------------------------------------------------------
Friend Module MDL_BizSql

    ''' <summary>
    ''' 選択系SQLを実行する（@p0 以降に PI_Prm を順に当てる）
    ''' </summary>
    Friend Function BizSql_Select(ByVal PI_Com01 As Com01, ByVal PI_Sql As String, ByRef PO_Ds As DataSet _
                                , ByVal ParamArray PI_Prm() As Object) As Integer
        PO_Ds = New DataSet
        Return PI_Com01.ExecuteAdapter(PI_Sql, PO_Ds, "", BizSql_Params(PI_Prm))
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
        If PI_Prm Is Nothing Then Return New SqlClient.SqlParameter() {}
        Dim prm(PI_Prm.Length - 1) As SqlClient.SqlParameter
        For i As Integer = 0 To PI_Prm.Length - 1
            Dim objVal As Object = PI_Prm(i)
            If objVal Is Nothing Then
                objVal = DBNull.Value
            ElseIf TypeOf objVal Is [Enum] Then
                objVal = CInt(objVal)
            End If
            prm(i) = New SqlClient.SqlParameter("@p" & i.ToString, objVal)
        Next
        Return prm
    End Function

End Module
