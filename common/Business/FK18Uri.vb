'------------------------------------------------------------------------------------------------------------
' FK18Uri : 過去の売上単価の参照（得意先・品目の売上明細から選ぶ）
'------------------------------------------------------------------------------------------------------------
Public Module FK18Uri

    ''' <summary>
    ''' Lookup key: customer, item, optional item kind and line type; the customer name only appears
    ''' in the dialog title.
    ''' </summary>
    Public Structure gtypFK18UriInfo
        Dim TOKSK_CD As String
        Dim TOKSK_NM As String
        Dim HIN_CD As String
        Dim HIN_SYU_CD As String
        Dim GYO_SYU_FL As FKDef.genmGyoSyuFl

        Sub Initialize()
            TOKSK_CD = "" : TOKSK_NM = "" : HIN_CD = "" : HIN_SYU_CD = "" : GYO_SYU_FL = FKDef.genmGyoSyuFl.NrmLine
        End Sub
    End Structure

    ''' <summary>
    ''' 得意先・品目（品種があれば品種も）の過去の売上明細を新しい順に出し、選んだ行の単価・原単価を返す
    ''' </summary>
    ''' <returns>0:選択 1:取消 15:データなし -255:エラー</returns>
    Public Function ShowSansyo(ByRef PI_Info As gtypFK18UriInfo, ByVal PI_Owner As IWin32Window, ByRef PO_Tanka As Decimal, ByRef PO_GenTanka As Decimal) As Integer
        Dim dr As DataRow = Nothing
        ' The trailing arguments bind to @p0 through @p4 in order. The item-kind value is always
        ' passed, but the @p4 condition is added only when it is non-blank. Rows come newest slip
        ' date first, then highest DATA_NO, and the chosen row comes back in dr.
        Dim intRtn As Integer = FRM_FK03_Sansyo.Show(PI_Owner, "売上単価参照　" & PI_Info.TOKSK_NM,
            "SELECT D11.DEN_YMD, D11.DEN_NO, D12.HIN_CD, D12.HIN_NM1, D12.SUR, D12.TANKA, D12.GENTANKA FROM D12_URI_BD AS D12 " &
            "INNER JOIN D11_URI_HD AS D11 ON D11.KAISYA_CD = D12.KAISYA_CD AND D11.DATA_NO = D12.DATA_NO " &
            "WHERE D12.KAISYA_CD = @p0 AND D11.TOKSK_CD = @p1 AND D12.HIN_CD = @p2 AND D12.GYO_SYU_FL = @p3" &
            If(If(PI_Info.HIN_SYU_CD, "").Trim <> "", " AND D12.HIN_SYU_CD = @p4", "") & " ORDER BY D11.DEN_YMD DESC, D11.DATA_NO DESC",
            "", dr, FK01.gstrKaiCd, If(PI_Info.TOKSK_CD, "").Trim, If(PI_Info.HIN_CD, "").Trim, PI_Info.GYO_SYU_FL, If(PI_Info.HIN_SYU_CD, "").Trim)
        ' Cancel, no-data and error codes pass straight back, and both output prices are left
        ' untouched.
        If intRtn <> 0 Then Return intRtn
        ' A NULL price in the chosen row becomes 0.
        PO_Tanka = If(IsDBNull(dr("TANKA")), 0D, CDec(dr("TANKA")))
        PO_GenTanka = If(IsDBNull(dr("GENTANKA")), 0D, CDec(dr("GENTANKA")))
        Return 0
    End Function

End Module
