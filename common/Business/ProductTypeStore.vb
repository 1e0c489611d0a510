'------------------------------------------------------------------------------------------------------------
' ProductTypeStore : 商品種別マスタ（M62_HIN_SYU）の読込
'------------------------------------------------------------------------------------------------------------
Public Class ProductTypeStore
    Private Const C_CLASS_NAME As String = "ProductTypeStore"
    Private m_Com01 As Com01

#Region "構造体"
    ''' <summary>商品種別マスタ１件</summary>
    Public Structure ProductTypeRecord
        Dim CD As String            '商品種別コード
        Dim RM As String            '商品種別略名
        Dim SIYO_KBN As Integer     '使用区分
    End Structure
#End Region

    Public Sub New(ByRef PI_Com01 As Com01)
        If PI_Com01 Is Nothing Then
            Throw New Exception(C_CLASS_NAME & "初期化エラー  PI_Com01がNothingです")
        End If
        m_Com01 = PI_Com01
    End Sub

    ''' <summary>商品種別マスタを読む</summary>
    ''' <returns>0:正常 15:データなし -255:エラー</returns>
    Public Function GetHinSyu(ByRef PO_DataList As List(Of ProductTypeRecord), ByRef PO_ErrMsg As String, ByVal PI_SiyoOnly As Boolean) As Integer
        Dim ds As DataSet = Nothing
        PO_ErrMsg = ""
        Try
            If PO_DataList Is Nothing Then PO_DataList = New List(Of ProductTypeRecord)
            PO_DataList.Clear()
            Select Case BizSql_Select(m_Com01, "SELECT * FROM M62_HIN_SYU WHERE KAISYA_CD = @p0 AND (@p1 = 0 OR SIYO_KBN = 1) ORDER BY HIN_SYU_CD", ds, FK01.gstrKaiCd, If(PI_SiyoOnly, 1, 0))
                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.Inv
                    Return 15
                Case Else
                    PO_ErrMsg = "商品種別マスタの読み込みに失敗しました。"
                    Return -255
            End Select
            For Each dr As DataRow In ds.Tables(0).Rows
                Dim S = Function(c As String) If(IsDBNull(dr(c)), "", CStr(dr(c)).Trim)
                Dim N = Function(c As String) If(IsDBNull(dr(c)), 0, CInt(dr(c)))
                Dim typ As ProductTypeRecord = Nothing
                With typ
                    .CD = S("HIN_SYU_CD") : .RM = S("HIN_SYU_RM") : .SIYO_KBN = N("SIYO_KBN")
                End With
                PO_DataList.Add(typ)
            Next
            Return 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
            Return -255
        Finally
            If ds IsNot Nothing Then ds.Dispose()
        End Try
    End Function

End Class
