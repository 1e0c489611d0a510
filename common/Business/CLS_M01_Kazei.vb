'------------------------------------------------------------------------------------------------------------
' CLS_M01_Kazei : 課税区分マスタ（M01_KAZEI_HD）の読込
'------------------------------------------------------------------------------------------------------------
Public Class CLS_M01_Kazei
    Private Const C_CLASS_NAME As String = "CLS_M01_Kazei"
    Private m_Com01 As Com01

#Region "構造体"
    ''' <summary>課税区分１件（税分類 1:売上 2:仕入）</summary>
    Public Structure gtypKazeiHd
        Dim KAZEI As String         '課税区分コード
        Dim KAZEI_RM As String      '課税区分略名
        Dim ZEIBUN As Integer       '税分類
        Dim SIYO_KBN As Integer     '使用区分
    End Structure
#End Region

    Public Sub New(ByRef PI_Com01 As Com01)
        If PI_Com01 Is Nothing Then
            Throw New Exception(C_CLASS_NAME & "初期化エラー  PI_Com01がNothingです")
        End If
        m_Com01 = PI_Com01
    End Sub

    ''' <summary>課税区分マスタを読む</summary>
    ''' <returns>0:正常 15:データなし -255:エラー</returns>
    Public Function GetMstLst(ByRef PO_DataList As List(Of gtypKazeiHd), ByVal PI_SiyoOnly As Boolean, ByRef PO_ErrMsg As String, ByVal PI_ZeibunJun As Boolean) As Integer
        Dim ds As DataSet = Nothing
        PO_ErrMsg = ""
        Try
            If PO_DataList Is Nothing Then PO_DataList = New List(Of gtypKazeiHd)
            PO_DataList.Clear()
            Select Case BizSql_Select(m_Com01, "SELECT * FROM M01_KAZEI_HD WHERE (@p0 = 0 OR SIYO_KBN = 1) ORDER BY " & If(PI_ZeibunJun, "ZEIBUN, ", "") & "KAZEI", ds, If(PI_SiyoOnly, 1, 0))
                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.Inv
                    Return 15
                Case Else
                    PO_ErrMsg = "課税区分マスタの読み込みに失敗しました。"
                    Return -255
            End Select
            For Each dr As DataRow In ds.Tables(0).Rows
                Dim S = Function(c As String) If(IsDBNull(dr(c)), "", CStr(dr(c)).Trim)
                Dim N = Function(c As String) If(IsDBNull(dr(c)), 0, CInt(dr(c)))
                Dim typ As gtypKazeiHd = Nothing
                With typ
                    .KAZEI = S("KAZEI") : .KAZEI_RM = S("KAZEI_RM") : .ZEIBUN = N("ZEIBUN") : .SIYO_KBN = N("SIYO_KBN")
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
