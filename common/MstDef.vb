'------------------------------------------------------------------------------------------------------------
' MstDef : マスタ保守共通の区分・構造体・選択リスト操作
'------------------------------------------------------------------------------------------------------------
Public Module MstDef

#Region "区分"
    ''' <summary>更新指示</summary>
    Public Enum defKousin As Integer
        Skip = 0        '更新なし
        Add = 1         '追加
        Upd = 2         '変更
        Del = 3         '削除
    End Enum

    ''' <summary>マスタ履歴のログ区分 (LOG_FL)　2:変更後</summary>
    Public Enum defLogFl As Integer
        Add = 0         '新規
        UpdBefore = 1   '変更（変更前）
        Del = 3         '削除
    End Enum

    ''' <summary>使用区分による検索条件</summary>
    Public Enum defFindSiyoKbn As Integer
        SiyoOff = 0     '未使用のみ
        SiyoOn = 1      '使用のみ
        All = 2         '全て
    End Enum

    ''' <summary>マスタ一覧出力形式</summary>
    Public Enum defMstOutListType As Integer
        Excel = 0
        Text = 1
    End Enum

    ''' <summary>マスタ一覧Excel列の書式</summary>
    Public Enum defMstListExcelFormat As Integer
        xlGeneral = 1   '標準
        xlText = 2      '文字列
    End Enum
#End Region

#Region "構造体"
    ''' <summary>選択リストの1項目（値と表示名）</summary>
    Public Structure gtypValList
        Dim value As String
        Dim nm As String
    End Structure

    ''' <summary>マスタ一覧出力の項目設定</summary>
    Public Structure gtypMstListKoumoku
        Dim JpnColNm As String          '項目名（日本語）
        Dim SqlColNm As String          'SQL列名
        Dim XlsDataType As defMstListExcelFormat
        Dim SyosuKeta As Integer        '小数桁
        Dim FormatStr As String         '書式
        Dim checked As Boolean          '出力対象

        Public Sub Initialize()
            JpnColNm = ""
            SqlColNm = ""
            XlsDataType = defMstListExcelFormat.xlText
            SyosuKeta = 0
            FormatStr = ""
            checked = False
        End Sub
    End Structure
#End Region

#Region "選択リスト操作"
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     選択リストから値に対応する表示名を取得します。</summary>
    ''' <param name="PI_List">(INP)選択リスト</param>
    ''' <param name="PI_Value">(INP)値</param>
    ''' <returns>表示名（該当なしは空文字）</returns>
    ''' -----------------------------------------------------------------------------
    Public Function GetValListNm(ByRef PI_List As List(Of gtypValList), ByVal PI_Value As String) As String
        Dim intIdx As Integer = GetValListIdx(PI_List, PI_Value)
        If intIdx < 0 Then Return ""
        Return PI_List(intIdx).nm
    End Function

    Public Function GetValListNm(ByRef PI_List As List(Of gtypValList), ByVal PI_Value As Integer) As String
        Return GetValListNm(PI_List, CStr(PI_Value))
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     選択リストから値の位置を取得します。</summary>
    ''' <param name="PI_List">(INP)選択リスト</param>
    ''' <param name="PI_Value">(INP)値</param>
    ''' <returns>位置（該当なしは -1）</returns>
    ''' -----------------------------------------------------------------------------
    Public Function GetValListIdx(ByRef PI_List As List(Of gtypValList), ByVal PI_Value As String) As Integer
        If PI_List Is Nothing Then Return -1
        Dim strVal As String = If(PI_Value, "").Trim
        For intIdx As Integer = 0 To PI_List.Count - 1
            If If(PI_List(intIdx).value, "").Trim = strVal Then Return intIdx
        Next
        Return -1
    End Function

    Public Function GetValListIdx(ByRef PI_List As List(Of gtypValList), ByVal PI_Value As Integer) As Integer
        Return GetValListIdx(PI_List, CStr(PI_Value))
    End Function
#End Region

End Module
