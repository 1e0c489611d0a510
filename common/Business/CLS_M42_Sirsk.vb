'------------------------------------------------------------------------------------------------------------
' CLS_M42_Sirsk : 仕入先マスタ（M42_SIRSK）の読込
'------------------------------------------------------------------------------------------------------------
Public Class CLS_M42_Sirsk
    Private Const C_CLASS_NAME As String = "CLS_M42_Sirsk"
    Private m_Com01 As Com01

#Region "構造体"
    ''' <summary>仕入先マスタ１件</summary>
    Public Structure gtypSirsk
        Dim CD As String            '仕入先コード
        Dim RM As String            '仕入先略名
        Dim SIYO_KBN As Integer     '使用区分
    End Structure
#End Region

    Public Sub New(ByRef PI_Com01 As Com01)
        If PI_Com01 Is Nothing Then
            Throw New Exception(C_CLASS_NAME & "初期化エラー  PI_Com01がNothingです")
        End If
        m_Com01 = PI_Com01
    End Sub

    ''' <summary>仕入先マスタを読む</summary>
    ''' <returns>0:正常 15:データなし -255:エラー</returns>
    Public Function GetSirsk(ByRef PO_DataList As List(Of gtypSirsk), ByRef PO_ErrMsg As String) As Integer
        Dim ds As DataSet = Nothing
        PO_ErrMsg = ""
        Try
            If PO_DataList Is Nothing Then PO_DataList = New List(Of gtypSirsk)
            PO_DataList.Clear()
            Select Case BizSql_Select(m_Com01, "SELECT * FROM M42_SIRSK WHERE KAISYA_CD = @p0 ORDER BY SIRSK_CD", ds, FK01.gstrKaiCd)
                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.Inv
                    Return 15
                Case Else
                    PO_ErrMsg = "仕入先マスタの読み込みに失敗しました。"
                    Return -255
            End Select
            For Each dr As DataRow In ds.Tables(0).Rows
                Dim S = Function(c As String) If(IsDBNull(dr(c)), "", CStr(dr(c)).Trim)
                Dim N = Function(c As String) If(IsDBNull(dr(c)), 0, CInt(dr(c)))
                Dim typ As gtypSirsk = Nothing
                With typ
                    .CD = S("SIRSK_CD") : .RM = S("SIRSK_RM") : .SIYO_KBN = N("SIYO_KBN")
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
