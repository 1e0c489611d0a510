'------------------------------------------------------------------------------------------------------------
' 共通モジュールのルール (日付・数値の書式、SQL用文字列、端数処理・消費税、INIの読み書き、権限)
'------------------------------------------------------------------------------------------------------------
Public Class FrameworkRuleTests

#Region "日付"
    <Xunit.Fact>
    Public Sub DateFormats_ConvertAndRollMonthEnd()
        ' Every Com06 date helper here takes an eight-digit yyyyMMdd string.
        Xunit.Assert.Equal("2024/02/29", Com06.Com06_DayFmt("20240229"))
        Xunit.Assert.Equal("2024年02月29日", Com06.ToYMDFormat("20240229", Com06.FORMAT_DATE_TYPE.JP_YMD))
        Xunit.Assert.Equal("02/29", Com06.ToYMDFormat("20240229", Com06.FORMAT_DATE_TYPE.SLASH_MD))
        Xunit.Assert.Equal("24/02/29", Com06.ToYMDFormat("20240229", Com06.FORMAT_DATE_TYPE.SLASH_2YMD))
        '締日 99 は月末
        Xunit.Assert.Equal("20240229", Com06.Com06_99toDD("20240299"))
        ' Day 99 becomes the real month end: the 29th in a leap-year February and the 28th
        ' otherwise. Com06_DDto99 converts back only when the day is the actual last day; a 28th
        ' in a leap year stays as it is.
        Xunit.Assert.Equal("20230228", Com06.Com06_99toDD("20230299"))
        Xunit.Assert.Equal("20240299", Com06.Com06_DDto99("20240229"))
        Xunit.Assert.Equal("20240228", Com06.Com06_DDto99("20240228"))
        '1か月の期間の最終日 (応当日の前日、応当日が無ければ月末)
        Xunit.Assert.Equal("20240214", Com06.Com06_CorrespondingDay("20240115", 1))
        Xunit.Assert.Equal("20240229", Com06.Com06_CorrespondingDay("20240131", 1))
        Xunit.Assert.Equal(New Date(2024, 3, 1), Com06.Com06_ToDate("20240301", Com06.DATESTR_TYPE.YMD))
        Xunit.Assert.Equal(New Date(2024, 3, 1), Com06.Com06_ToDate("2024/03/01", True))
        ' An impossible day such as February 30 returns -1 rather than throwing.
        Xunit.Assert.Equal(-1, Com06.Com06_CheckYmd("20240230"))
    End Sub

    <Xunit.Fact>
    Public Sub ClosingDates_NextClosingOrSettlement()
        ' strYmd receives each result and is reused, so each assertion checks only the call just
        ' before it.
        Dim strYmd As String = ""
        '20日締：20日までは当月20日、過ぎれば翌月20日。間に決算日があれば決算日
        FK01.FK01_CalcSimeYmd("20240120", FKDef.genmSimeType.Sime, {"", "20", "00", "00"}, {"", ""}, strYmd)
        ' With closing day 20 in the second element, the 20th closes the same month and the 21st
        ' rolls to the next month's 20th. Putting "0131" in the settlement array inserts a
        ' month-end settlement ahead of that 20th, and it wins. Closing day "99" gives the
        ' leap-year month end. Type Tudo returns the input date itself.
        Xunit.Assert.Equal("20240120", strYmd)
        FK01.FK01_CalcSimeYmd("20240121", FKDef.genmSimeType.Sime, {"", "20", "00", "00"}, {"", ""}, strYmd)
        Xunit.Assert.Equal("20240220", strYmd)
        FK01.FK01_CalcSimeYmd("20240121", FKDef.genmSimeType.Sime, {"", "20", "00", "00"}, {"0131", ""}, strYmd)
        Xunit.Assert.Equal("20240131", strYmd)
        FK01.FK01_CalcSimeYmd("20240210", FKDef.genmSimeType.Sime, {"", "99", "00", "00"}, {"", ""}, strYmd)
        Xunit.Assert.Equal("20240229", strYmd)
        FK01.FK01_CalcSimeYmd("20240210", FKDef.genmSimeType.Tudo, {"", "20", "00", "00"}, {"", ""}, strYmd)
        Xunit.Assert.Equal("20240210", strYmd)
        '決算日 (既定 3/31)・月次締日 (既定 月末)
        FK01.FK01_CalcKessanYmd("20240401", strYmd)
        ' The settlement defaults to March 31, so starting from April 1 yields March 31 of the
        ' following year.
        Xunit.Assert.Equal("20250331", strYmd)
        FK01.FK01_CalcMonSimYmd("20240201", strYmd)
        Xunit.Assert.Equal("20240229", strYmd)
    End Sub
#End Region

#Region "数値・文字列"
    <Xunit.Fact>
    Public Sub NumberAndByteFormats()
        ' The string overload keeps the two written decimals. The Decimal overload drops the
        ' trailing zeros of 13801.0000 completely.
        Xunit.Assert.Equal("-1,234,567.50", Com06.ToCurrency("-1234567.50"))
        Xunit.Assert.Equal("13,801", Com06.ToCurrency(13801.0000D))
        Xunit.Assert.Equal("12.30", Com06.ToEffectiveDigit_Zero("12.3", 2))
        ' ToEffectiveDigit_Zero pads to the digit count and rounds the third decimal of 12.345 up.
        ' ToEffectiveDigit instead trims trailing zeros, down to an integer for 5.00.
        Xunit.Assert.Equal("12.35", Com06.ToEffectiveDigit_Zero("12.345", 2))
        Xunit.Assert.Equal("5", Com06.ToEffectiveDigit("5.00", 2))
        Xunit.Assert.Equal("12.3", Com06.ToEffectiveDigit("12.30", 2))
        'Shift-JIS のバイト数 (全角2、半角・半角カナ1)
        Xunit.Assert.Equal("現場", Com06.Com06_StrCut("現場名", 5, "L", False))
        Xunit.Assert.Equal("ｱｲA  ", Com06.Com06_StrCut("ｱｲA", 5, "L", True))
        Xunit.Assert.Equal("場名", Com06.Com06_StrCut("現場名", 4, "R", False))
        Xunit.Assert.True(Com06.Com06_IsCdVal("AB-12.$%"))
        Xunit.Assert.False(Com06.Com06_IsCdVal("AB 12"))
    End Sub

    <Xunit.Fact>
    Public Sub ForSql_DoublesQuotesAndEscapesLike()
        ' In LIKE mode the wildcards % and _ and the bracket [ are each wrapped in brackets, and
        ' the quote is doubled as in plain mode. Nothing becomes an empty string.
        Xunit.Assert.Equal("O''Neil", Com06.Com06_ForSql("O'Neil", False))
        Xunit.Assert.Equal("10[%]''[_]a[[]", Com06.Com06_ForSql("10%'_a[", True))
        Xunit.Assert.Equal("", Com06.Com06_ForSql(Nothing, False))
    End Sub
#End Region

#Region "端数処理・消費税"
    <Xunit.Fact>
    Public Sub RoundingAndTax()
        ' At one decimal, Down truncates 12.34, Up raises 12.31 to 12.4, and UpDown rounds the
        ' half of 12.5 up to 13.
        Xunit.Assert.Equal(12.3D, Com07.COM07_RoundDecimal(12.34D, 1, Com07.Com07_RoundKbn.Down, False))
        Xunit.Assert.Equal(12.4D, Com07.COM07_RoundDecimal(12.31D, 1, Com07.Com07_RoundKbn.Up, False))
        Xunit.Assert.Equal(13D, Com07.COM07_RoundDecimal(12.5D, 0, Com07.Com07_RoundKbn.UpDown, False))
        '負数：絶対値で処理すると正数と対称、しないと数直線上
        Xunit.Assert.Equal(-12D, Com07.COM07_RoundDecimal(-12.5D, 0, Com07.Com07_RoundKbn.Down, True))
        Xunit.Assert.Equal(-13D, Com07.COM07_RoundDecimal(-12.5D, 0, Com07.Com07_RoundKbn.Down, False))
        Xunit.Assert.Equal(-13D, Com07.COM07_RoundDecimal(-12.5D, 0, Com07.Com07_RoundKbn.UpDown, True))

        Dim decZeiOff, decZei As Decimal
        '外税 10%：1,235 → 税 123.5
        Com07.Com07_CalcZeiOff(1235D, 10D, Com07.Com07_Zeikbn.Soto, Com07.Com07_RoundKbn.Down, decZeiOff, decZei)
        Xunit.Assert.Equal(1235D, decZeiOff)
        Xunit.Assert.Equal(123D, decZei)
        Com07.Com07_CalcZeiOff(1235D, 10D, Com07.Com07_Zeikbn.Soto, Com07.Com07_RoundKbn.UpDown, decZeiOff, decZei)
        Xunit.Assert.Equal(124D, decZei)
        '内税 10%：1,100 → 税 100、税抜 1,000
        Com07.Com07_CalcZeiOff(1100D, 10D, Com07.Com07_Zeikbn.Uti, Com07.Com07_RoundKbn.Down, decZeiOff, decZei)
        Xunit.Assert.Equal(100D, decZei)
        Xunit.Assert.Equal(1000D, decZeiOff)
        '赤伝は黒伝と対称
        Com07.Com07_CalcZeiOff(-1235D, 10D, Com07.Com07_Zeikbn.Soto, Com07.Com07_RoundKbn.Down, decZeiOff, decZei)
        ' -123.5 truncates to -123, not -124, matching the black slip's 123.
        Xunit.Assert.Equal(-123D, decZei)
    End Sub
#End Region

#Region "INI"
    <Xunit.Fact>
    Public Sub Ini_RoundTripKeepsOtherLines()
        ' The GUID folder and its "sub" folder do not exist yet, so the returned 0 shows
        ' Com05_IniSet creates the path. The Finally block deletes the GUID folder, two levels
        ' above the file, even when an assertion fails.
        Dim strPath As String = IO.Path.Combine(IO.Path.GetTempPath(), "FkHbTest_" & Guid.NewGuid.ToString("N"), "sub", "test.ini")
        Dim strVal As String = ""
        Try
            Xunit.Assert.Equal(0, Com05.Com05_IniSet(strPath, "FRM_A", "GamenWidth", "800"))
            Xunit.Assert.Equal(0, Com05.Com05_IniSet(strPath, "FRM_B", "Preview", "1"))
            ' Section names match case-insensitively: "frm_a" adds its key under the existing
            ' [FRM_A], and the file ends with only two sections. Overwriting GamenWidth keeps its
            ' original position in the file.
            Xunit.Assert.Equal(0, Com05.Com05_IniSet(strPath, "frm_a", "GamenHeight", "600"))
            Xunit.Assert.Equal(0, Com05.Com05_IniSet(strPath, "FRM_A", "GamenWidth", "1024"))

            ' Key lookup ignores case, because "gamenwidth" finds GamenWidth.
            Xunit.Assert.Equal(0, Com05.Com05_IniGet(strPath, "FRM_A", "gamenwidth", strVal))
            Xunit.Assert.Equal("1024", strVal)
            Com05.Com05_IniGet(strPath, "FRM_A", "GamenHeight", strVal)
            Xunit.Assert.Equal("600", strVal)
            Com05.Com05_IniGet(strPath, "FRM_B", "Preview", strVal)
            Xunit.Assert.Equal("1", strVal)
            '無いキー・無いファイルは 0 以外で空（呼出側は 0 の時だけ値を使う）
            Xunit.Assert.Equal(1, Com05.Com05_IniGet(strPath, "FRM_B", "None", strVal))
            Xunit.Assert.Equal("", strVal)
            Xunit.Assert.Equal(1, Com05.Com05_IniGet(strPath & ".none", "FRM_A", "GamenWidth", strVal))
            Xunit.Assert.Equal("", strVal)
            Xunit.Assert.Equal(New String() {"[FRM_A]", "GamenWidth=1024", "GamenHeight=600", "[FRM_B]", "Preview=1"}, IO.File.ReadAllLines(strPath))
        Finally
            IO.Directory.Delete(IO.Path.GetDirectoryName(IO.Path.GetDirectoryName(strPath)), True)
        End Try
    End Sub
#End Region

#Region "権限"
    <Xunit.Fact>
    Public Sub Kengen_LevelsAndSuperUser()
        ' Starting at -9 proves FK01_GetKengen actually wrote the level.
        Dim intKengen As Integer = -9
        Dim strMsg As String = ""

        '0:使用不可 1:全て可 2:照会のみ
        Xunit.Assert.False(FK01.FK01_Kengen_CanUse(0))
        Xunit.Assert.True(FK01.FK01_Kengen_CanUse(1) AndAlso FK01.FK01_Kengen_CanEdit(1) AndAlso FK01.FK01_Kengen_CanAdd(1) AndAlso
                          FK01.FK01_Kengen_CanDelete(1) AndAlso FK01.FK01_Kengen_CanExecute(1))
        Xunit.Assert.True(FK01.FK01_Kengen_CanUse(2) AndAlso FK01.FK01_Kengen_CanSyokai(2))
        Xunit.Assert.False(FK01.FK01_Kengen_CanEdit(2) OrElse FK01.FK01_Kengen_CanAdd(2) OrElse FK01.FK01_Kengen_CanDelete(2) OrElse
                           FK01.FK01_Kengen_CanExecute(2))
        '担当者 9999 は全て可 (データベースを見ない)
        Xunit.Assert.Equal(0, FK01.FK01_GetKengen("LG02", "9999", intKengen, strMsg))
        Xunit.Assert.Equal(1, intKengen)
    End Sub
#End Region

#Region "プリンタ"
    <Xunit.Fact>
    Public Sub Printer_DefaultIsAlwaysInList()
        'プリンタが無い環境でも既定 (ファイル出力) を選べる
        Dim strDef As String = ""
        ' The default printer comes back through strDef and must also be in the list.
        ' Com02_CheckWanPrinter returns the default unchanged.
        Dim strLst() As String = FK04.FK04_GetPrinter(strDef)
        Xunit.Assert.Contains(strDef, strLst)
        Xunit.Assert.Equal(strDef, Com02.Com02_CheckWanPrinter(strDef, "", False))
    End Sub
#End Region

End Class
