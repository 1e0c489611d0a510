'------------------------------------------------------------------------------------------------------------
' CLS_M51_HinBnr : 商品分類マスタ（M51_HIN_BNR）の読込
'------------------------------------------------------------------------------------------------------------
''' <summary>商品分類１件</summary>
Public Structure gtypBnr
    Dim CD As String            '分類コード
    Dim NM As String            '分類名
End Structure

Public Class CLS_M51_HinBnr
    Private Const C_CLASS_NAME As String = "CLS_M51_HinBnr"
    Private m_Com01 As Com01

    Public Sub New(ByRef PI_Com01 As Com01)
        If PI_Com01 Is Nothing Then
            Throw New Exception(C_CLASS_NAME & "初期化エラー  PI_Com01がNothingです")
        End If
        m_Com01 = PI_Com01
    End Sub

    ''' <summary>商品分類マスタを読む</summary>
    ''' <returns>0:正常 15:データなし -255:エラー</returns>
    Public Function GetHinBnr(ByVal PI_Kbn As String, ByRef PO_DataList As List(Of gtypBnr), ByVal PI_BnrCd1 As String, ByVal PI_BnrCd2 As String, ByRef PO_ErrMsg As String) As Integer
        ' All four conditions are always in the WHERE clause. PI_Kbn is passed as given, while the
        ' two parent codes are trimmed, with Nothing read as "". Each call therefore lists one set
        ' of classifications under the same parents, ordered by code.
        Return BizSql_SelectList(m_Com01, "SELECT * FROM M51_HIN_BNR WHERE KAISYA_CD = @p0 AND HIN_BNR_KBN = @p1 AND HIN_BNR_CD1 = @p2 AND HIN_BNR_CD2 = @p3 ORDER BY HIN_BNR_CD", "商品分類マスタの読み込みに失敗しました。",
                                 Function(dr As DataRow)
                                     ' Only the code and the name are copied from each row. Both
                                     ' are trimmed, with NULL read as "".
                                     Dim S = Function(c As String) If(IsDBNull(dr(c)), "", CStr(dr(c)).Trim)
                                     Dim N = Function(c As String) If(IsDBNull(dr(c)), 0, CInt(dr(c)))
                                     Dim typ As gtypBnr = Nothing
                                     With typ
                                         .CD = S("HIN_BNR_CD") : .NM = S("HIN_BNR_NM")
                                     End With
                                     Return typ
                                 End Function, PO_DataList, PO_ErrMsg, FK01.gstrKaiCd, PI_Kbn, If(PI_BnrCd1, "").Trim, If(PI_BnrCd2, "").Trim)
    End Function

End Class
