'------------------------------------------------------------------------------------------------------------
' CLS_M50_Souko : 倉庫マスタ（M50_SOUKO）の読込
'------------------------------------------------------------------------------------------------------------
Public Class CLS_M50_Souko
    Private Const C_CLASS_NAME As String = "CLS_M50_Souko"
    Private m_Com01 As Com01

#Region "構造体"
    ''' <summary>倉庫マスタ１件</summary>
    Public Structure gtypSouko
        Dim CD As String            '倉庫コード
        Dim RM As String            '倉庫略名
        Dim SIYO_KBN As Integer     '使用区分
    End Structure
#End Region

    Public Sub New(ByRef PI_Com01 As Com01)
        If PI_Com01 Is Nothing Then
            Throw New Exception(C_CLASS_NAME & "初期化エラー  PI_Com01がNothingです")
        End If
        m_Com01 = PI_Com01
    End Sub

    ''' <summary>倉庫マスタを読む</summary>
    ''' <returns>0:正常 15:データなし -255:エラー</returns>
    Public Function GetSouko(ByRef PO_DataList As List(Of gtypSouko), ByRef PO_ErrMsg As String) As Integer
        ' Same pattern as the supplier read. The row-mapping lambda, the failure message, the
        ' output list and the company code (@p0) go to BizSql_SelectList, and warehouses are
        ' ordered by code.
        Return BizSql_SelectList(m_Com01, "SELECT * FROM M50_SOUKO WHERE KAISYA_CD = @p0 ORDER BY SOUKO_CD", "倉庫マスタの読み込みに失敗しました。",
                                 Function(dr As DataRow)
                                     ' NULL text becomes "" after trimming, and a NULL usage flag
                                     ' becomes 0.
                                     Dim S = Function(c As String) If(IsDBNull(dr(c)), "", CStr(dr(c)).Trim)
                                     Dim N = Function(c As String) If(IsDBNull(dr(c)), 0, CInt(dr(c)))
                                     Dim typ As gtypSouko = Nothing
                                     With typ
                                         .CD = S("SOUKO_CD") : .RM = S("SOUKO_RM") : .SIYO_KBN = N("SIYO_KBN")
                                     End With
                                     Return typ
                                 End Function, PO_DataList, PO_ErrMsg, FK01.gstrKaiCd)
    End Function

End Class
