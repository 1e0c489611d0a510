'------------------------------------------------------------------------------------------------------------
' FK12 : 帳票の出力条件 (並べ替え・出力項目) と、ユーザが保存した条件
'
'   保存した条件は運用設定 (C15_UNYO) の自プログラム・担当者なし (TAN_CD='') に
'   "Joken<番号>_<項目>" のキーで置く。条件名は "Joken<番号>_JokenNm"。
'------------------------------------------------------------------------------------------------------------
Public Module FK12

#Region "出力条件"
    ''' <summary>出力項目</summary>
    Public Structure gtypFK12ColSelect
        ''' <summary>SELECT句に書く列</summary>
        Dim SqlColNm As String
    End Structure

    ''' <summary>並べ替えの列 (ORDER BY に書く列。空は並べ替えなし)</summary>
    Public gintFK12_SortCol() As String = New String() {"", "", ""}
    ''' <summary>並べ替えの順 ("ASC"・"DESC")</summary>
    Public gstrFK12_SortType() As String = New String() {"", "", ""}
    ''' <summary>出力項目</summary>
    Public gusrFK12_ColSelect() As gtypFK12ColSelect = New gtypFK12ColSelect() {}
#End Region

End Module

''' <summary>
''' Saved conditions are rows keyed "Joken&lt;n&gt;_&lt;item&gt;". ReadJoken loads all of them for
''' this program, and ReadNames keeps only the "_JokenNm" rows as a number-to-name map. The public
''' functions look up, number, read or delete conditions through that map.
''' </summary>
Public Module FK12_Joken

#Region "定数・列挙"
    ''' <summary>条件の検索結果</summary>
    Public Enum RtnStatus As Integer
        ''' <summary>
        ''' Found equals the plain 0 that GetJokenNo returns on a match. EntryNew is the 15 that the
        ''' lookups return when nothing matches.
        ''' </summary>
        Found = 0           'あり
        EntryNew = 15       'なし (新規登録)
    End Enum
    ''' <summary>
    ''' The suffix after the first underscore that marks the row holding a condition's name.
    ''' </summary>
    Private Const C_KEY_NM As String = "JokenNm"
#End Region

#Region "保存した条件"
    ''' <summary>
    ''' 保存した条件名を番号順に読む
    ''' </summary>
    ''' <returns>件数、-1:エラー</returns>
    Public Function ReadJokenNm(ByRef PO_List As List(Of String), ByRef PO_ErrMsg As String) As Integer
        Dim dic As SortedDictionary(Of Integer, String) = Nothing

        PO_List = New List(Of String)
        If ReadNames(dic, PO_ErrMsg) < 0 Then Return -1
        ' SortedDictionary enumerates by key, so names come out in ascending condition number. The
        ' return value is the count, which is 0 when nothing is saved.
        PO_List.AddRange(dic.Values)
        Return PO_List.Count
    End Function

    ''' <summary>
    ''' 条件名の番号
    ''' </summary>
    ''' <returns>0:あり、15:なし、-1:エラー</returns>
    Public Function GetJokenNo(ByVal PI_JokenNm As String, ByRef PO_JokenNo As Integer, ByRef PO_ErrMsg As String) As Integer
        Dim dic As SortedDictionary(Of Integer, String) = Nothing

        PO_JokenNo = 0
        If ReadNames(dic, PO_ErrMsg) < 0 Then Return -1
        ' The walk goes in ascending number order, so if two numbers carry the same name, the
        ' smaller number is returned.
        For Each kv As KeyValuePair(Of Integer, String) In dic
            If kv.Value = PI_JokenNm Then
                PO_JokenNo = kv.Key
                Return 0
            End If
        Next
        Return RtnStatus.EntryNew
    End Function

    ''' <summary>
    ''' 使われていない一番小さい条件番号
    ''' </summary>
    ''' <returns>0:正常、-1:エラー</returns>
    Public Function GetNewJokenNo(ByRef PO_JokenNo As Integer, ByRef PO_ErrMsg As String) As Integer
        Dim dic As SortedDictionary(Of Integer, String) = Nothing

        PO_JokenNo = 1
        If ReadNames(dic, PO_ErrMsg) < 0 Then Return -1
        ' Finds the smallest free positive number: with names saved under 1, 2 and 4, the loop
        ' stops at 3. Only numbers that have a JokenNm row count as used.
        Do While dic.ContainsKey(PO_JokenNo)
            PO_JokenNo += 1
        Loop
        Return 0
    End Function

    ''' <summary>
    ''' 保存した条件の全項目 (UNYO_KEY・KEY_NM・UNYO_VAL) を読む
    ''' </summary>
    ''' <param name="PI_Prefix">"Joken<番号>_"</param>
    ''' <returns>0:あり、15:なし、-1:エラー</returns>
    Public Function ReadUserJoken(ByVal PI_Prefix As String, ByRef PO_Ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        PO_Ds = New DataSet
        If ReadJoken(PO_Ds, PO_ErrMsg) < 0 Then Return -1
        ' Select() returns a separate array, so rows can be deleted while looping. AcceptChanges
        ' then removes the deleted rows, so Rows.Count counts only matches. Pass the prefix with
        ' its underscore, because "Joken1" alone would also match keys starting "Joken10_".
        For Each dr As DataRow In PO_Ds.Tables(0).Select()
            If Not dr("UNYO_KEY").ToString.StartsWith(PI_Prefix) Then dr.Delete()
        Next
        PO_Ds.Tables(0).AcceptChanges()
        Return If(PO_Ds.Tables(0).Rows.Count = 0, RtnStatus.EntryNew, RtnStatus.Found)
    End Function

    ''' <summary>既定の条件名か</summary>
    Public Function CheckIsDefaultJoken(ByVal PI_JokenNm As String, ByVal PI_Default As List(Of String)) As Boolean
        ' A Nothing list means there are no default names, so the result is False.
        Return PI_Default IsNot Nothing AndAlso PI_Default.Contains(PI_JokenNm)
    End Function

    ''' <summary>
    ''' 保存した条件を消す
    ''' </summary>
    ''' <returns>0:正常 (無い時も)、-1:エラー</returns>
    Public Function DeleteJokenFromDB(ByVal PI_JokenNm As String, ByRef PO_ErrMsg As String) As Integer
        Dim ds As DataSet = Nothing
        Dim intNo As Integer

        ' An unknown name is not an error: nothing is deleted and 0 is returned.
        Select Case GetJokenNo(PI_JokenNm, intNo, PO_ErrMsg)
            Case Is < 0 : Return -1
            Case RtnStatus.EntryNew : Return 0
        End Select
        If ReadUserJoken("Joken" & intNo & "_", ds, PO_ErrMsg) < 0 Then Return -1
        ' Each key is deleted by its own statement. If one fails, -1 is returned and the keys
        ' already deleted stay deleted unless the caller runs this inside a transaction.
        For Each dr As DataRow In ds.Tables(0).Rows
            If gcnnMain.RunSql("DELETE FROM C15_UNYO WHERE KAISYA_CD = @KAISYA_CD AND PG_ID = @PG_ID AND TAN_CD = '' AND UNYO_KEY = @UNYO_KEY", 0,
                               New SqlClient.SqlParameter("@KAISYA_CD", gstrKaiCd), New SqlClient.SqlParameter("@PG_ID", gstrPgID),
                               New SqlClient.SqlParameter("@UNYO_KEY", dr("UNYO_KEY").ToString)) < 0 Then
                PO_ErrMsg = "条件の削除に失敗しました。"
                Return -1
            End If
        Next
        Return 0
    End Function

    ''' <summary>条件番号と条件名</summary>
    Private Function ReadNames(ByRef PO_Dic As SortedDictionary(Of Integer, String), ByRef PO_ErrMsg As String) As Integer
        Dim ds As New DataSet
        Dim intNo As Integer

        PO_Dic = New SortedDictionary(Of Integer, String)
        If ReadJoken(ds, PO_ErrMsg) < 0 Then Return -1
        For Each dr As DataRow In ds.Tables(0).Rows
            Dim strKey As String = dr("UNYO_KEY").ToString
            Dim intPos As Integer = strKey.IndexOf("_"c)
            ' For "Joken12_JokenNm", the first "_" is at index 7, the suffix is "JokenNm", and the
            ' characters from index 5 give 12. intPos > 5 requires at least one character between
            ' "Joken" and "_". Keys whose number does not parse are skipped, and a repeated number
            ' keeps the last row read.
            If intPos > 5 AndAlso strKey.Substring(intPos + 1) = C_KEY_NM AndAlso Integer.TryParse(strKey.Substring(5, intPos - 5), intNo) Then
                ' A null UNYO_VAL is stored as an empty name.
                PO_Dic(intNo) = If(IsDBNull(dr("UNYO_VAL")), "", dr("UNYO_VAL").ToString)
            End If
        Next
        Return 0
    End Function

    ''' <summary>自プログラムの保存した条件の行</summary>
    Private Function ReadJoken(ByRef PO_Ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        If gcnnMain.ExecuteAdapter("SELECT UNYO_KEY, KEY_NM, UNYO_VAL FROM C15_UNYO WHERE KAISYA_CD = @KAISYA_CD AND PG_ID = @PG_ID " &
                                   "AND TAN_CD = '' AND UNYO_KEY LIKE 'Joken%' ORDER BY UNYO_KEY", PO_Ds, "",
                                   New SqlClient.SqlParameter("@KAISYA_CD", gstrKaiCd), New SqlClient.SqlParameter("@PG_ID", gstrPgID)) < 0 Then
            PO_ErrMsg = "保存した条件の読込に失敗しました。"
            Return -1
        End If
        ' Guarantees table 0 with the three columns even when the adapter added none, so callers
        ' can use Tables(0) and the column names without checks.
        If PO_Ds.Tables.Count = 0 Then PO_Ds.Tables.Add(New DataTable)
        If Not PO_Ds.Tables(0).Columns.Contains("UNYO_KEY") Then
            PO_Ds.Tables(0).Columns.Add("UNYO_KEY") : PO_Ds.Tables(0).Columns.Add("KEY_NM") : PO_Ds.Tables(0).Columns.Add("UNYO_VAL")
        End If
        Return 0
    End Function
#End Region

End Module
