'------------------------------------------------------------------------------------------------------------
' Com06 : 日付・文字列・数値の編集、SQL用文字列
'
'   日付文字列は yyyyMMdd (8桁)。締日の "99" は月末を表す (例 20240299 = 2024/02/29)。
'------------------------------------------------------------------------------------------------------------
Public Module Com06

#Region "列挙"
    ''' <summary>Com06_ToDate に渡す日付文字列の形式</summary>
    Public Enum DATESTR_TYPE As Integer
        YMD = 0             'yyyyMMdd
        SLASH_YMD = 1       'yyyy/MM/dd
    End Enum

    ''' <summary>ToYMDFormat の出力形式</summary>
    Public Enum FORMAT_DATE_TYPE As Integer
        SLASH_YMD = 0       'yyyy/MM/dd
        SLASH_2YMD = 1      'yy/MM/dd
        SLASH_MD = 2        'MM/dd
        JP_YMD = 3          'yyyy年MM月dd日
    End Enum
#End Region

#Region "日付"
    ''' <summary>
    ''' yyyyMMdd を yyyy/MM/dd に編集する (8桁でない時はそのまま返す)
    ''' </summary>
    Public Function Com06_DayFmt(ByVal PI_Ymd As String) As String
        ' Nothing gives "", but any other unusable input is returned trimmed and unchanged.
        If PI_Ymd Is Nothing Then Return ""
        PI_Ymd = PI_Ymd.Trim
        ' Only the length is checked, not the digits, so any trimmed 8-character string is sliced
        ' as yyyyMMdd.
        If PI_Ymd.Length <> 8 Then Return PI_Ymd
        Return PI_Ymd.Substring(0, 4) & "/" & PI_Ymd.Substring(4, 2) & "/" & PI_Ymd.Substring(6, 2)
    End Function

    ''' <summary>
    ''' yyyyMMdd を指定の形式に編集する (8桁でない時はそのまま返す)
    ''' </summary>
    Public Function ToYMDFormat(ByVal PI_Ymd As String, ByVal PI_Type As FORMAT_DATE_TYPE) As String
        If PI_Ymd Is Nothing Then Return ""
        PI_Ymd = PI_Ymd.Trim
        If PI_Ymd.Length <> 8 Then Return PI_Ymd
        Dim strY As String = PI_Ymd.Substring(0, 4)
        Dim strM As String = PI_Ymd.Substring(4, 2)
        Dim strD As String = PI_Ymd.Substring(6, 2)
        Select Case PI_Type
            Case FORMAT_DATE_TYPE.SLASH_2YMD
                ' The last two digits of the year give yy, so 20240315 becomes "24/03/15".
                Return strY.Substring(2) & "/" & strM & "/" & strD
            Case FORMAT_DATE_TYPE.SLASH_MD
                Return strM & "/" & strD
            Case FORMAT_DATE_TYPE.JP_YMD
                Return strY & "年" & strM & "月" & strD & "日"
            ' Case Else covers SLASH_YMD and any undefined value, so both give yyyy/MM/dd.
            Case Else
                Return strY & "/" & strM & "/" & strD
        End Select
    End Function

    ''' <summary>
    ''' 日付文字列を Date にする (日付でない時は Date.MinValue)
    ''' </summary>
    Public Function Com06_ToDate(ByVal PI_Ymd As String, ByVal PI_Type As DATESTR_TYPE) As Date
        Dim dtm As Date
        ' Any value other than SLASH_YMD uses the 8-digit format.
        Dim strFmt As String = If(PI_Type = DATESTR_TYPE.SLASH_YMD, "yyyy/MM/dd", "yyyyMMdd")

        If PI_Ymd IsNot Nothing AndAlso
           Date.TryParseExact(PI_Ymd.Trim, strFmt, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dtm) Then
            Return dtm
        End If
        ' Date.MinValue is the failure sentinel that Com06_CheckYmd, Com06_DDto99,
        ' Com06_CorrespondingDay and Com06_KirikaeDay test for.
        Return Date.MinValue
    End Function

    ''' <summary>
    ''' 日付文字列を Date にする (False:yyyyMMdd、True:yyyy/MM/dd)
    ''' </summary>
    Public Function Com06_ToDate(ByVal PI_Ymd As String, ByVal PI_blnSlash As Boolean) As Date
        Return Com06_ToDate(PI_Ymd, If(PI_blnSlash, DATESTR_TYPE.SLASH_YMD, DATESTR_TYPE.YMD))
    End Function

    ''' <summary>
    ''' yyyyMMdd の日付チェック
    ''' </summary>
    ''' <returns>0:正しい日付、-1:誤り</returns>
    Public Function Com06_CheckYmd(ByVal PI_Ymd As String) As Integer
        If Com06_ToDate(PI_Ymd, DATESTR_TYPE.YMD) = Date.MinValue Then Return -1
        Return 0
    End Function

    ''' <summary>
    ''' 日が "99" (または月の日数を超える日) の yyyyMMdd を月末日にする
    ''' </summary>
    Public Function Com06_99toDD(ByVal PI_Ymd As String) As String
        Dim intY, intM, intD As Integer
        ' Slashes are removed, so "2024/02/99" is accepted, and the result is always without
        ' slashes.
        Dim strYmd As String = If(PI_Ymd, "").Trim.Replace("/", "")

        ' If the year, month or day is not numeric, or the month is outside 1–12, the original
        ' input is returned untouched, slashes included.
        If strYmd.Length <> 8 OrElse Not Integer.TryParse(strYmd.Substring(0, 4), intY) OrElse
           Not Integer.TryParse(strYmd.Substring(4, 2), intM) OrElse Not Integer.TryParse(strYmd.Substring(6, 2), intD) OrElse
           intY < 1 OrElse intM < 1 OrElse intM > 12 Then
            Return PI_Ymd
        End If
        ' A day past the month's end is clamped. For example, 20240299 gives 29, so 20240229, and
        ' 20230231 gives 20230228.
        If intD > Date.DaysInMonth(intY, intM) Then intD = Date.DaysInMonth(intY, intM)
        ' "00" keeps the day at two digits, so the result stays 8 characters.
        Return strYmd.Substring(0, 6) & intD.ToString("00")
    End Function

    ''' <summary>
    ''' 月末日の yyyyMMdd を yyyyMM99 にする (月末でなければそのまま)
    ''' </summary>
    Public Function Com06_DDto99(ByVal PI_Ymd As String) As String
        Dim strYmd As String = If(PI_Ymd, "").Trim.Replace("/", "")
        ' Com06_ToDate validates the date; an invalid date makes the method return the original
        ' input below.
        Dim dtm As Date = Com06_ToDate(strYmd, DATESTR_TYPE.YMD)

        If dtm = Date.MinValue Then Return PI_Ymd
        ' Only the real last day is converted: 20240229 becomes 20240299, while 20240228 comes
        ' back as 20240228.
        If dtm.Day = Date.DaysInMonth(dtm.Year, dtm.Month) Then Return strYmd.Substring(0, 6) & "99"
        Return strYmd
    End Function

    ''' <summary>
    ''' 開始日から月数分の期間の最終日 (応当日の前日。応当日が無い月は月末)
    ''' 例) 20240115,1 → 20240214  20240131,1 → 20240229
    ''' </summary>
    Public Function Com06_CorrespondingDay(ByVal PI_StartYmd As String, ByVal PI_Months As Integer) As String
        Dim dtmStart As Date = Com06_ToDate(PI_StartYmd, DATESTR_TYPE.YMD)
        Dim dtmEnd As Date

        If dtmStart = Date.MinValue Then Return ""
        ' AddMonths clamps to the last day of the target month when the day does not exist there.
        dtmEnd = dtmStart.AddMonths(PI_Months)
        '応当日が無い (月末に丸められた) 時は月末がそのまま最終日
        If dtmEnd.Day = dtmStart.Day Then dtmEnd = dtmEnd.AddDays(-1)
        Return dtmEnd.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' 開始日に切替日数を足した切替日
    ''' </summary>
    Public Function Com06_KirikaeDay(ByVal PI_StartYmd As String, ByVal PI_Nissu As Integer) As String
        Dim dtmStart As Date = Com06_ToDate(PI_StartYmd, DATESTR_TYPE.YMD)
        If dtmStart = Date.MinValue Then Return ""
        ' Negative day counts go backward. For example, 20240228 plus 2 gives 20240301 because it
        ' crosses the leap day.
        Return dtmStart.AddDays(PI_Nissu).ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture)
    End Function
#End Region

#Region "文字列"
    ''' <summary>
    ''' SQL の文字列リテラル用に引用符を重ねる
    ''' </summary>
    ''' <param name="PI_Value">値</param>
    ''' <param name="PI_blnLike">True:LIKE のワイルドカード文字 (% _ [) もエスケープする</param>
    Public Function Com06_ForSql(ByVal PI_Value As String, ByVal PI_blnLike As Boolean) As String
        ' Nothing becomes "", and each single quote is doubled, so O'Neil becomes O''Neil.
        Dim strRet As String = If(PI_Value, "").Replace("'", "''")
        If PI_blnLike Then
            ' "[" must be replaced first; otherwise the brackets added around % and _ would be
            ' escaped again. For example, "50%_a" becomes "50[%][_]a".
            strRet = strRet.Replace("[", "[[]").Replace("%", "[%]").Replace("_", "[_]")
        End If
        Return strRet
    End Function

    ''' <summary>
    ''' Shift-JIS のバイト数で文字列を切る (全角2バイト、半角・半角カナ1バイト)
    ''' </summary>
    ''' <param name="PI_Value">文字列</param>
    ''' <param name="PI_Byte">バイト数</param>
    ''' <param name="PI_LR">"L":左から、"R":右から</param>
    ''' <param name="PI_blnPad">True:足りない分を空白で埋める</param>
    Public Function Com06_StrCut(ByVal PI_Value As String, ByVal PI_Byte As Integer, ByVal PI_LR As String, Optional ByVal PI_blnPad As Boolean = False) As String
        Dim sb As New System.Text.StringBuilder
        Dim strVal As String = If(PI_Value, "")
        Dim intLen As Integer = 0
        ' Only an exact "R" cuts from the right; any other value, including "r", cuts from the
        ' left.
        Dim blnRight As Boolean = (PI_LR = "R")

        For i As Integer = 0 To strVal.Length - 1
            Dim ch As Char = If(blnRight, strVal(strVal.Length - 1 - i), strVal(i))
            ' ASCII below &H80 and halfwidth katakana &HFF61–&HFF9F count as 1 byte; every other
            ' UTF-16 unit counts as 2.
            Dim intW As Integer = If(AscW(ch) < &H80 OrElse (AscW(ch) >= &HFF61 AndAlso AscW(ch) <= &HFF9F), 1, 2)
            ' Cutting stops at the first character that would overflow, so a 2-byte character is
            ' dropped whole, never split. For example, "AあB" with 2 bytes from the left gives "A".
            If intLen + intW > PI_Byte Then Exit For
            ' When cutting from the right, characters are prepended so the original order is kept.
            If blnRight Then sb.Insert(0, ch) Else sb.Append(ch)
            intLen += intW
        Next
        If PI_blnPad AndAlso intLen < PI_Byte Then
            ' Padding goes on the opposite side of the kept text: after it for "L", before it for
            ' "R". For example, "A" padded to 2 bytes gives "A ".
            If blnRight Then sb.Insert(0, Space(PI_Byte - intLen)) Else sb.Append(Space(PI_Byte - intLen))
        End If
        Return sb.ToString
    End Function

    ''' <summary>
    ''' 区切り文字で分けたリスト (空の要素は除く)
    ''' </summary>
    Public Function Com06_StrToList(ByVal PI_Value As String, ByVal PI_Sep As String) As List(Of String)
        ' Empty pieces are dropped, so "a,,b," with "," gives two items, a and b.
        Return New List(Of String)(If(PI_Value, "").Split(New String() {PI_Sep}, StringSplitOptions.RemoveEmptyEntries))
    End Function

    ''' <summary>
    ''' リストを区切り文字でつなぐ
    ''' </summary>
    Public Function Com06_ListToStr(ByVal PI_List As List(Of String), ByVal PI_Sep As String) As String
        If PI_List Is Nothing Then Return ""
        ' An empty list gives "".
        Return String.Join(PI_Sep, PI_List)
    End Function

    ''' <summary>
    ''' コードに使える文字 (英数字と半角記号 + - $ % \ , .) だけか
    ''' </summary>
    Public Function Com06_IsCdVal(ByVal PI_Value As String) As Boolean
        ' Nothing or "" counts as valid because the loop never runs. Only ASCII letters and digits
        ' pass, so full-width digits are rejected.
        For Each ch As Char In If(PI_Value, "")
            If Not ((ch >= "a"c AndAlso ch <= "z"c) OrElse (ch >= "A"c AndAlso ch <= "Z"c) OrElse
                    (ch >= "0"c AndAlso ch <= "9"c) OrElse "+-$%\,.".IndexOf(ch) >= 0) Then
                Return False
            End If
        Next
        Return True
    End Function
#End Region

#Region "数値"
    ''' <summary>
    ''' 小数を指定桁に丸めて、桁数分の0を付けた文字列にする (数値でない時はそのまま)
    ''' 例) "12.3",2 → "12.30"
    ''' </summary>
    Public Function ToEffectiveDigit_Zero(ByVal PI_Value As String, ByVal PI_Keta As Integer) As String
        Dim decVal As Decimal
        ' NumberStyles.Number with the invariant culture accepts signs, "." and "," grouping, such
        ' as "1,234.5". Unparseable text is returned as it is.
        If Not Decimal.TryParse(PI_Value, Globalization.NumberStyles.Number, Globalization.CultureInfo.InvariantCulture, decVal) Then Return PI_Value
        ' Midpoint values round away from zero, so "2.345" with 2 gives "2.35", and "F" pads
        ' zeros, so "12.3" gives "12.30".
        Return Math.Round(decVal, PI_Keta, MidpointRounding.AwayFromZero).ToString("F" & PI_Keta, Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' 小数を指定桁に丸めて、末尾の0を除いた文字列にする
    ''' 例) "12.30",2 → "12.3"  "5.00",2 → "5"
    ''' </summary>
    Public Function ToEffectiveDigit(ByVal PI_Value As String, ByVal PI_Keta As Integer) As String
        Dim decVal As Decimal
        If Not Decimal.TryParse(PI_Value, Globalization.NumberStyles.Number, Globalization.CultureInfo.InvariantCulture, decVal) Then Return PI_Value
        ' The format keeps up to 10 decimals and drops trailing zeros and a bare point, so "5.00"
        ' gives "5".
        Return Math.Round(decVal, PI_Keta, MidpointRounding.AwayFromZero).ToString("0.##########", Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' 数値文字列の整数部に3桁区切りのカンマを付ける (小数部はそのまま)
    ''' 例) "-1234567.50" → "-1,234,567.50"
    ''' </summary>
    Public Function ToCurrency(ByVal PI_Value As String) As String
        Dim decInt As Decimal
        Dim strVal As String = If(PI_Value, "").Trim
        ' The split is at the first "."; everything from the point on is appended verbatim,
        ' without checking it.
        Dim intPos As Integer = strVal.IndexOf("."c)
        Dim strInt As String = If(intPos < 0, strVal, strVal.Substring(0, intPos))
        Dim strDec As String = If(intPos < 0, "", strVal.Substring(intPos))

        ' Only a leading sign is allowed, so input that already has separators, such as "1,234",
        ' is returned unchanged.
        If Not Decimal.TryParse(strInt, Globalization.NumberStyles.AllowLeadingSign, Globalization.CultureInfo.InvariantCulture, decInt) Then Return PI_Value
        ' A negative whole part of zero would lose its sign, so "-" is prefixed. For example,
        ' "-0.5" gives "-0" + ".5" = "-0.5".
        Return If(strInt.StartsWith("-") AndAlso decInt = 0, "-", "") & decInt.ToString("#,##0", Globalization.CultureInfo.InvariantCulture) & strDec
    End Function

    ''' <summary>
    ''' 金額を3桁区切りの整数にする (小数桁を表示する値は ToEffectiveDigit で文字列にしてから渡す)
    ''' 例) 13801.0000 → "13,801"
    ''' </summary>
    Public Function ToCurrency(ByVal PI_Value As Decimal) As String
        ' The format shows no decimals, so any fraction is rounded by the format rather than cut
        ' off.
        Return PI_Value.ToString("#,##0", Globalization.CultureInfo.InvariantCulture)
    End Function
#End Region

End Module
