'------------------------------------------------------------------------------------------------------------
' Com07 : 端数処理・消費税計算
'
'   端数処理区分の値は得意先マスタの KNG_HSU_FL / TAX_HSU_FL と同じ (0:切捨 1:切上 2:四捨五入)。
'   税率はパーセント (10 = 10%)。
'------------------------------------------------------------------------------------------------------------
Public Module Com07

#Region "列挙"
    ''' <summary>端数処理区分</summary>
    Public Enum Com07_RoundKbn As Integer
        Down = 0            '切り捨て
        Up = 1              '切り上げ
        UpDown = 2          '四捨五入
    End Enum

    ''' <summary>税区分</summary>
    Public Enum Com07_Zeikbn As Integer
        Soto = 1            '外税
        Uti = 2             '内税
    End Enum
#End Region

#Region "端数処理"
    ''' <summary>
    ''' 小数点以下を指定の桁で端数処理する
    ''' </summary>
    ''' <param name="PI_Value">値</param>
    ''' <param name="PI_Keta">残す小数桁数</param>
    ''' <param name="PI_RoundKbn">端数処理区分</param>
    ''' <param name="PI_blnAbs">True:絶対値で処理して符号を戻す (負数も正数と対称)、False:数直線上で処理 (切捨は小さい方へ)</param>
    ''' <returns>処理後の値</returns>
    Public Function COM07_RoundDecimal(ByVal PI_Value As Decimal, ByVal PI_Keta As Integer,
                                       ByVal PI_RoundKbn As Com07_RoundKbn, ByVal PI_blnAbs As Boolean) As Decimal
        ' The scale is 10 to the power of the digits kept, computed as Double and converted. For
        ' example, 2 digits gives 100, and 0 digits gives 1.
        Dim decPow As Decimal = CDec(10 ^ PI_Keta)
        Dim decVal As Decimal = PI_Value * decPow
        Dim intSign As Integer = 1

        ' With PI_blnAbs, negatives are processed on their magnitude. For example, -2.5 with Down
        ' gives -2 here, but Floor gives -3 without it, and -2.5 with UpDown gives -3 here versus
        ' -2 without it.
        If PI_blnAbs AndAlso decVal < 0 Then
            intSign = -1
            decVal = -decVal
        End If
        Select Case PI_RoundKbn
            Case Com07_RoundKbn.Up
                decVal = Decimal.Ceiling(decVal)
            Case Com07_RoundKbn.UpDown
                ' Adding 0.5 and flooring rounds halves up, so 2.5 gives 3.
                decVal = Decimal.Floor(decVal + 0.5D)
            Case Else
                decVal = Decimal.Floor(decVal)
        End Select
        ' The sign is put back and the scale is undone. For example, 1.234 with 2 digits and Up
        ' gives 124, then 1.24.
        Return intSign * decVal / decPow
    End Function
#End Region

#Region "消費税"
    ''' <summary>
    ''' 金額から税抜額と消費税額を求める
    ''' </summary>
    ''' <param name="PI_Kin">金額 (外税は税抜、内税は税込)</param>
    ''' <param name="PI_Zeirit">税率(%)</param>
    ''' <param name="PI_Zeikbn">外税・内税</param>
    ''' <param name="PI_RoundKbn">消費税の端数処理</param>
    ''' <param name="PO_ZeiOff">税抜額</param>
    ''' <param name="PO_Zei">消費税額</param>
    ''' <returns>0:正常</returns>
    Public Function Com07_CalcZeiOff(ByVal PI_Kin As Decimal, ByVal PI_Zeirit As Decimal, ByVal PI_Zeikbn As Com07_Zeikbn,
                                     ByVal PI_RoundKbn As Com07_RoundKbn, ByRef PO_ZeiOff As Decimal, ByRef PO_Zei As Decimal) As Integer
        If PI_Zeikbn = Com07_Zeikbn.Uti Then
            '内税：税込金額 × 税率 /(100 + 税率)
            PO_Zei = COM07_RoundDecimal(PI_Kin * PI_Zeirit / (100D + PI_Zeirit), 0, PI_RoundKbn, True)
            PO_ZeiOff = PI_Kin - PO_Zei
        Else
            '外税：税抜金額 × 税率 / 100
            PO_ZeiOff = PI_Kin
            ' 1001 at 10 gives 100.1, which is 100 with Down and 101 with Up.
            PO_Zei = COM07_RoundDecimal(PI_Kin * PI_Zeirit / 100D, 0, PI_RoundKbn, True)
        End If
        Return 0
    End Function
#End Region

End Module
