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

    ''' <summary>
    ''' Rejecting Nothing here means m_Com01 is set for every later call.
    ''' </summary>
    Public Sub New(ByRef PI_Com01 As Com01)
        If PI_Com01 Is Nothing Then
            Throw New Exception(C_CLASS_NAME & "初期化エラー  PI_Com01がNothingです")
        End If
        m_Com01 = PI_Com01
    End Sub

    ''' <summary>商品種別マスタを読む</summary>
    ''' <returns>0:正常 15:データなし -255:エラー</returns>
    Public Function GetHinSyu(ByRef PO_DataList As List(Of ProductTypeRecord), ByRef PO_ErrMsg As String, ByVal PI_SiyoOnly As Boolean) As Integer
        ' @p1 switches the filter inside the SQL: PI_SiyoOnly False sends 0, so @p1 = 0 is true
        ' and every row of the company in @p0 (FK01.gstrKaiCd) is returned; True sends 1, so only
        ' rows with SIYO_KBN = 1 remain.
        Return BizSql_SelectList(m_Com01, "SELECT * FROM M62_HIN_SYU WHERE KAISYA_CD = @p0 AND (@p1 = 0 OR SIYO_KBN = 1) ORDER BY HIN_SYU_CD", "商品種別マスタの読み込みに失敗しました。",
                                 Function(dr As DataRow)
                                     Dim S = Function(c As String) If(IsDBNull(dr(c)), "", CStr(dr(c)).Trim)
                                     ' N reads NULL as 0 and S reads NULL as an empty string, so a
                                     ' row never fails on an empty SIYO_KBN; a value CInt cannot
                                     ' convert throws and ends in -255.
                                     Dim N = Function(c As String) If(IsDBNull(dr(c)), 0, CInt(dr(c)))
                                     Dim typ As ProductTypeRecord = Nothing
                                     With typ
                                         .CD = S("HIN_SYU_CD") : .RM = S("HIN_SYU_RM") : .SIYO_KBN = N("SIYO_KBN")
                                     End With
                                     Return typ
                                 End Function, PO_DataList, PO_ErrMsg, FK01.gstrKaiCd, If(PI_SiyoOnly, 1, 0))
    End Function

End Class
