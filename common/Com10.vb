'------------------------------------------------------------------------------------------------------------
' Com10 : 和暦
'------------------------------------------------------------------------------------------------------------
Public Module Com10

#Region "和暦"
    ''' <summary>
    ''' 西暦の日付を和暦の年にする
    ''' 例) "20240401" → "令和6"、"20190501" → "令和元"
    ''' </summary>
    ''' <param name="PI_NengoLst">年号 (CLS_C21_Nengo.GetNengoLst、開始日の順)</param>
    ''' <param name="PI_Ymd">日付 (yyyyMMdd・yyyy/MM/dd)</param>
    ''' <param name="PI_blnGannen">True:1年を「元」にする</param>
    ''' <returns>年号＋年 (該当する年号が無い時は西暦の年)</returns>
    Public Function Com10_SeirekiToNengo(ByVal PI_NengoLst As List(Of CLS_C21_Nengo.gtypNengo), ByVal PI_Ymd As String,
                                         ByVal PI_blnGannen As Boolean) As String
        ' Slashes are removed so "yyyy/MM/dd" and "yyyyMMdd" compare the same way. A Nothing
        ' argument becomes an empty string and is then handed back unchanged by the next check.
        Dim strYmd As String = If(Replace(If(PI_Ymd, ""), "/", ""), "").Trim
        Dim intYear As Integer

        ' Any value that is not eight characters long, or whose first four characters are not a
        ' number, is returned exactly as given.
        If strYmd.Length <> 8 OrElse Not Integer.TryParse(strYmd.Substring(0, 4), intYear) Then Return PI_Ymd
        ' The list is scanned from the last entry backwards, and the first era whose start date is
        ' on or before the date wins. This relies on the list being in start-date order and on
        ' KAISI_YMD being yyyyMMdd, so that string comparison orders the dates.
        For i As Integer = PI_NengoLst.Count - 1 To 0 Step -1
            With PI_NengoLst(i)
                If .KAISI_YMD <= strYmd Then
                    ' The era year is the difference in calendar years plus one. For example, a
                    ' date in 2021 in an era starting in 2019 gives 2021 - 2019 + 1 = 3.
                    Dim intNen As Integer = intYear - CInt(.KAISI_YMD.Substring(0, 4)) + 1
                    Return .NENGO_NM & If(PI_blnGannen AndAlso intNen = 1, "元", CStr(intNen))
                End If
            End With
        Next
        ' A date earlier than every era start falls through to the plain Western year.
        Return CStr(intYear)
    End Function
#End Region

End Module
