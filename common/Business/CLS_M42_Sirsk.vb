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
        ' The lambda maps one DataRow to a gtypSirsk. BizSql_SelectList receives it together with
        ' the output list, the message used on failure and the company code for @p0. Suppliers are
        ' ordered by code.
        Return BizSql_SelectList(m_Com01, "SELECT * FROM M42_SIRSK WHERE KAISYA_CD = @p0 ORDER BY SIRSK_CD", "仕入先マスタの読み込みに失敗しました。",
                                 Function(dr As DataRow)
                                     ' S trims text and turns NULL into "". N turns a NULL usage
                                     ' flag into 0 instead of raising an exception.
                                     Dim S = Function(c As String) If(IsDBNull(dr(c)), "", CStr(dr(c)).Trim)
                                     Dim N = Function(c As String) If(IsDBNull(dr(c)), 0, CInt(dr(c)))
                                     Dim typ As gtypSirsk = Nothing
                                     With typ
                                         .CD = S("SIRSK_CD") : .RM = S("SIRSK_RM") : .SIYO_KBN = N("SIYO_KBN")
                                     End With
                                     Return typ
                                 End Function, PO_DataList, PO_ErrMsg, FK01.gstrKaiCd)
    End Function

End Class
