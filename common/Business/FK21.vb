'------------------------------------------------------------------------------------------------------------
' FK21 : レンタル期間の日数・月数と休日（利用不可日）
'   日付は yyyyMMdd または yyyy/MM/dd、休日は空白区切りの yyyyMMdd
'------------------------------------------------------------------------------------------------------------
Public Module FK21

    ''' <summary>日付文字列を日付にする（空や不正は Nothing）</summary>
    Public Function FK21_ToDate(ByVal PI_Ymd As String) As Date?
        ' Slashes are removed first, so slashed and plain forms parse alike; only exactly eight
        ' digits in yyyyMMdd pass, and a date without zero padding gives Nothing.
        Dim strYmd As String = If(Replace(If(PI_Ymd, ""), "/", ""), "").Trim
        Dim dtm As Date
        If Date.TryParseExact(strYmd, "yyyyMMdd", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dtm) Then Return dtm
        Return Nothing
    End Function

    ''' <summary>延べ日数（自～至の両端を含む日数）。期間が無い時は 月数×30＋日数</summary>
    Public Sub CalcNobeNissu(ByVal PI_FromYmd As String, ByVal PI_ToYmd As String, ByRef PO_NobeNissu As Decimal _
                           , ByVal PI_Tukisu As Decimal, ByVal PI_Nissu As Decimal)
        ' Both ends count: the 1st to the 10th of a month gives 10, and a To date one day before
        ' From gives 0.
        Dim dtmFr As Date? = FK21_ToDate(PI_FromYmd)
        Dim dtmTo As Date? = FK21_ToDate(PI_ToYmd)
        If dtmFr.HasValue AndAlso dtmTo.HasValue Then
            PO_NobeNissu = CDec((dtmTo.Value - dtmFr.Value).TotalDays + 1)
        Else
            ' Without a usable period each month counts as 30 days, so 2 months and 5 days give
            ' 65.
            PO_NobeNissu = PI_Tukisu * 30D + PI_Nissu
        End If
    End Sub

    ''' <summary>期間の月数と端数日数（自の応当日ごとに１か月、残りを日数）。PI_OffNissu は日数から引く休日数</summary>
    Public Sub CalcNissuTukisu(ByVal PI_FromYmd As String, ByVal PI_ToYmd As String, ByRef PO_Tukisu As Decimal, ByRef PO_Nissu As Decimal _
                             , ByVal PI_OffNissu As Decimal)
        PO_Tukisu = 0
        PO_Nissu = 0
        Dim dtmFr As Date? = FK21_ToDate(PI_FromYmd)
        Dim dtmTo As Date? = FK21_ToDate(PI_ToYmd)
        ' An invalid or reversed period leaves both outputs at 0.
        If Not dtmFr.HasValue OrElse Not dtmTo.HasValue OrElse dtmTo.Value < dtmFr.Value Then Exit Sub
        ' A month counts when the day before the next monthly anniversary of From still lies in
        ' the period; AddMonths clamps to the month end, so a start on the 31st uses the last day
        ' of shorter months.
        Do While dtmFr.Value.AddMonths(CInt(PO_Tukisu) + 1).AddDays(-1) <= dtmTo.Value
            PO_Tukisu += 1
        Loop
        ' Leftover days run from the last anniversary to To inclusive, less the holidays. Example:
        ' the 15th of one month to the 20th two months later gives 2 months, then 20 - 15 + 1 = 6
        ' days, or 4 with 2 holidays. Holidays passed in reduce this count wherever they fall in
        ' the period.
        PO_Nissu = CDec((dtmTo.Value - dtmFr.Value.AddMonths(CInt(PO_Tukisu))).TotalDays + 1) - PI_OffNissu
        ' More holidays than leftover days never push the count below 0.
        If PO_Nissu < 0 Then PO_Nissu = 0
    End Sub

    ''' <summary>
    ''' 予定の月数・日数・延べ日数（品種分類で決める：日極は日数、月極は月数（端数は切り上げ）、月極日割は月数＋日数）
    ''' </summary>
    Public Sub CalcYoteiNissu(ByVal PI_HinSyuBnr As FKDef.genmHinSyuBnr, ByVal PI_StartYmd As String, ByVal PI_EndYmd As String _
                            , ByRef PO_Tukisu As Decimal, ByRef PO_Nissu As Decimal, ByRef PO_NobeNissu As Decimal, ByVal PI_SimeYmd1 As Integer)
        Dim decTuki As Decimal, decNissu As Decimal
        ' Both counts come from the same dates with no holidays subtracted.
        CalcNobeNissu(PI_StartYmd, PI_EndYmd, PO_NobeNissu, 0, 0)
        CalcNissuTukisu(PI_StartYmd, PI_EndYmd, decTuki, decNissu, 0)
        Select Case PI_HinSyuBnr
            ' Daily classes take the inclusive day count and no months.
            Case FKDef.genmHinSyuBnr.Rent_Higime, FKDef.genmHinSyuBnr.Rent_HigimeIkkatu, FKDef.genmHinSyuBnr.Rent_Hiwari
                PO_Tukisu = 0 : PO_Nissu = PO_NobeNissu
            Case FKDef.genmHinSyuBnr.Rent_TukigimeOnly
                ' Any leftover day rounds up to a whole month, so 2 months and 6 days become 3
                ' months.
                PO_Tukisu = decTuki + If(decNissu > 0, 1D, 0D) : PO_Nissu = 0
            Case FKDef.genmHinSyuBnr.Rent_TukigimeHiwariNew, FKDef.genmHinSyuBnr.Rent_TukigimeKirikae
                ' Monthly classes with a daily remainder keep both parts.
                PO_Tukisu = decTuki : PO_Nissu = decNissu
            Case Else
                ' Every other class, sales included, gets no period.
                PO_Tukisu = 0 : PO_Nissu = 0
        End Select
    End Sub

    ''' <summary>空白区切りの休日を一覧にする</summary>
    Public Function Make_OffYmdList(ByVal PI_OffYmd As String) As List(Of String)
        ' Runs of spaces produce no empty entries, duplicates and order stay as written, and
        ' Nothing gives an empty list.
        Return New List(Of String)(If(PI_OffYmd, "").Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries))
    End Function

    ''' <summary>期間（自～至）の外の休日を一覧から除く</summary>
    Public Sub Trim_OffYmdLst_OutRange(ByRef PIO_OffYmdLst As List(Of String), ByVal PI_FromYmd As String, ByVal PI_ToYmd As String)
        If PIO_OffYmdLst Is Nothing Then Exit Sub
        Dim strFr As String = Replace(If(PI_FromYmd, ""), "/", "")
        Dim strTo As String = Replace(If(PI_ToYmd, ""), "/", "")
        ' The comparison is on yyyyMMdd text, which sorts like dates. A blank To keeps everything
        ' from From onward, and a blank From sets no lower bound because no string is less than
        ' "".
        PIO_OffYmdLst.RemoveAll(Function(s) s < strFr OrElse (strTo <> "" AndAlso s > strTo))
    End Sub

    ''' <summary>期間（自～至）の中の休日の数</summary>
    Public Function Get_OffNissu(ByVal PI_OffYmd As String, ByVal PI_FromYmd As String, ByVal PI_ToYmd As String) As Integer
        ' Entries outside the period are trimmed before counting, and a date listed twice counts
        ' twice.
        Dim lst As List(Of String) = Make_OffYmdList(PI_OffYmd)
        Trim_OffYmdLst_OutRange(lst, PI_FromYmd, PI_ToYmd)
        Return lst.Count
    End Function

    ''' <summary>
    ''' 期間（自～至）の日付一覧で休日（利用不可日）をチェックして選ぶ。PIO_OffYmdLst が選んだ休日になり、PO_OffNissu はその数
    ''' </summary>
    ''' <returns>0:確定 1:取消 -255:期間が正しくない</returns>
    Public Function ShowSansyo(ByVal PI_Owner As IWin32Window, ByVal PI_HinSyuBnr As FKDef.genmHinSyuBnr, ByVal PI_FromYmd As String _
                             , ByVal PI_ToYmd As String, ByRef PIO_OffYmdLst As List(Of String), Optional ByRef PO_OffNissu As Decimal = 0) As Integer
        Dim dtmFr As Date? = FK21_ToDate(PI_FromYmd)
        Dim dtmTo As Date? = FK21_ToDate(PI_ToYmd)
        ' An invalid or reversed period is rejected before any form is built.
        If Not dtmFr.HasValue OrElse Not dtmTo.HasValue OrElse dtmTo.Value < dtmFr.Value Then
            MessageBox.Show("期間が正しくありません。", "利用不可日", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return -255
        End If
        ' A Nothing list is replaced even if the user later cancels, so the caller always gets a
        ' list back.
        If PIO_OffYmdLst Is Nothing Then PIO_OffYmdLst = New List(Of String)

        Using frm As New Form With {.Text = "利用不可日", .Size = New Drawing.Size(300, 480), .StartPosition = FormStartPosition.CenterParent}
            Dim lst As New CheckedListBox With {.Dock = DockStyle.Fill, .CheckOnClick = True}
            Dim btnOk As New Button With {.Text = "確定(&O)", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}
            ' Adds one checkbox per day from From to To inclusive, pre-checked when that day is
            ' already in the list, so item i stands for From plus i days.
            Dim dtm As Date = dtmFr.Value
            Do While dtm <= dtmTo.Value
                lst.Items.Add(dtm.ToString("yyyy/MM/dd (ddd)"), PIO_OffYmdLst.Contains(dtm.ToString("yyyyMMdd")))
                dtm = dtm.AddDays(1)
            Loop
            ' The Fill list is added before the bottom button, so the button docks first.
            frm.Controls.Add(lst)
            frm.Controls.Add(btnOk)
            frm.AcceptButton = btnOk
            ' Cancel or closing the window returns 1 with the list contents and the count
            ' unchanged.
            If frm.ShowDialog(PI_Owner) <> DialogResult.OK Then Return 1

            '期間外の休日は残し、期間内はチェックした日にする
            Dim strFr As String = dtmFr.Value.ToString("yyyyMMdd")
            Dim strTo As String = dtmTo.Value.ToString("yyyyMMdd")
            ' Holidays outside the shown period carry over as they are, while days inside come
            ' only from the checks, so unchecking a day removes it.
            Dim lstNew As List(Of String) = PIO_OffYmdLst.Where(Function(s) s < strFr OrElse s > strTo).ToList
            PO_OffNissu = 0
            For i As Integer = 0 To lst.Items.Count - 1
                If Not lst.GetItemChecked(i) Then Continue For
                ' The date is rebuilt from the item index rather than parsed from the displayed
                ' text.
                lstNew.Add(dtmFr.Value.AddDays(i).ToString("yyyyMMdd"))
                PO_OffNissu += 1
            Next
            ' Sorting yyyyMMdd text puts the list in date order, and the caller's list object is
            ' refilled in place rather than replaced.
            lstNew.Sort()
            PIO_OffYmdLst.Clear()
            PIO_OffYmdLst.AddRange(lstNew)
        End Using
        Return 0
    End Function

End Module
