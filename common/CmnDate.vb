'------------------------------------------------------------------------------------------------------------
' CmnDate : 画面共通の定数・数値の符号分離
'------------------------------------------------------------------------------------------------------------
Public Module CmnDate

#Region "定数"
    ''' <summary>チェック結果：エラーなし</summary>
    Public Const MSG_NO_ERR As Integer = 0
#End Region

#Region "数値"
    ''' <summary>
    ''' 数値を符号と絶対値に分ける (符号付き入力欄の ValueSign と Value に設定するため)
    ''' </summary>
    ''' <param name="PI_Value">数値</param>
    ''' <param name="PI_Kbn">0:ゼロも正の符号にする、1:ゼロは符号なし</param>
    ''' <param name="PO_Value">絶対値</param>
    ''' <param name="PO_Sign">符号</param>
    Public Function FncMoneyKigouSep(ByVal PI_Value As Decimal, ByVal PI_Kbn As Integer, ByRef PO_Value As Decimal,
                                     ByRef PO_Sign As GrapeCity.Win.Editors.ValueSignControl) As Integer
        ' Examples: -1500 gives 1500 and Negative; 0 with PI_Kbn 0 gives Positive; 0 with PI_Kbn
        ' 1, or with any PI_Kbn other than 0, gives Default.
        PO_Value = Math.Abs(PI_Value)
        If PI_Value < 0 Then
            PO_Sign = GrapeCity.Win.Editors.ValueSignControl.Negative
        ElseIf PI_Value > 0 OrElse PI_Kbn = 0 Then
            PO_Sign = GrapeCity.Win.Editors.ValueSignControl.Positive
        Else
            PO_Sign = GrapeCity.Win.Editors.ValueSignControl.Default
        End If
        ' Always 0, the same value as MSG_NO_ERR, so callers have no failure to check.
        Return 0
    End Function
#End Region

End Module
