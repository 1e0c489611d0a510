'------------------------------------------------------------------------------------------------------------
' OfficeStore : 事業所マスタ（M20_JIGYOUSYO）の読込
'------------------------------------------------------------------------------------------------------------
Public Class OfficeStore
    Private Const C_CLASS_NAME As String = "OfficeStore"
    Private m_Com01 As Com01

#Region "構造体"
    ''' <summary>事業所マスタ１件</summary>
    Public Structure OfficeRecord
        Dim CD As String            '事業所コード
        Dim RM As String            '事業所略名
        Dim SOUKO_CD As String      '事業所の倉庫
    End Structure
#End Region

    ''' <summary>
    ''' Rejecting Nothing here means m_Com01 is set for every later call, so GetJigyou never checks
    ''' it.
    ''' </summary>
    Public Sub New(ByRef PI_Com01 As Com01)
        If PI_Com01 Is Nothing Then
            Throw New Exception(C_CLASS_NAME & "初期化エラー  PI_Com01がNothingです")
        End If
        m_Com01 = PI_Com01
    End Sub

    ''' <summary>事業所マスタを読む</summary>
    ''' <returns>0:正常 15:データなし -255:エラー</returns>
    Public Function GetJigyou(ByRef PO_DataList As List(Of OfficeRecord), ByRef PO_ErrMsg As String) As Integer
        ' Only offices of the company in FK01.gstrKaiCd are read, bound as @p0 and ordered by
        ' JIGYOU_CD; the result codes are those of BizSql_SelectList.
        Return BizSql_SelectList(m_Com01, "SELECT * FROM M20_JIGYOUSYO WHERE KAISYA_CD = @p0 ORDER BY JIGYOU_CD", "事業所マスタの読み込みに失敗しました。",
                                 Function(dr As DataRow)
                                     ' S turns a NULL column into an empty string and trims the
                                     ' rest, so a row with no SOUKO_CD yields an empty SOUKO_CD; a
                                     ' column name absent from the result throws and ends in -255.
                                     Dim S = Function(c As String) If(IsDBNull(dr(c)), "", CStr(dr(c)).Trim)
                                     Dim typ As OfficeRecord = Nothing
                                     With typ
                                         .CD = S("JIGYOU_CD") : .RM = S("JIGYOU_RM") : .SOUKO_CD = S("SOUKO_CD")
                                     End With
                                     Return typ
                                 End Function, PO_DataList, PO_ErrMsg, FK01.gstrKaiCd)
    End Function

End Class
