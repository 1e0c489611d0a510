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

    Public Sub New(ByRef PI_Com01 As Com01)
        If PI_Com01 Is Nothing Then
            Throw New Exception(C_CLASS_NAME & "初期化エラー  PI_Com01がNothingです")
        End If
        m_Com01 = PI_Com01
    End Sub

    ''' <summary>事業所マスタを読む</summary>
    ''' <returns>0:正常 15:データなし -255:エラー</returns>
    Public Function GetJigyou(ByRef PO_DataList As List(Of OfficeRecord), ByRef PO_ErrMsg As String) As Integer
        Dim ds As DataSet = Nothing
        PO_ErrMsg = ""
        Try
            If PO_DataList Is Nothing Then PO_DataList = New List(Of OfficeRecord)
            PO_DataList.Clear()
            Select Case BizSql_Select(m_Com01, "SELECT * FROM M20_JIGYOUSYO WHERE KAISYA_CD = @p0 ORDER BY JIGYOU_CD", ds, FK01.gstrKaiCd)
                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.Inv
                    Return 15
                Case Else
                    PO_ErrMsg = "事業所マスタの読み込みに失敗しました。"
                    Return -255
            End Select
            For Each dr As DataRow In ds.Tables(0).Rows
                Dim S = Function(c As String) If(IsDBNull(dr(c)), "", CStr(dr(c)).Trim)
                Dim N = Function(c As String) If(IsDBNull(dr(c)), 0, CInt(dr(c)))
                Dim typ As OfficeRecord = Nothing
                With typ
                    .CD = S("JIGYOU_CD") : .RM = S("JIGYOU_RM") : .SOUKO_CD = S("SOUKO_CD")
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
