' Post-processes the sales detail DataTable before CSV output. It formats the key columns, adds
' gross margin amount and percentage columns, and inserts subtotal rows for one or two key levels
' plus a grand total row, depending on m_Joken. SetOtherValue and SetOtherValue_Zei share the same
' walk and differ only in which totals they write into the appended rows, and both use
' CalcArariRituStr for every margin percentage. The other functions fill display-name columns from
' numeric flag codes: for detail rows, for whichever key slot holds 内訳区分, and for vehicle type and
' size. Each function returns 0 on success and -255 on exception or cancel, and shows PO_ErrMsg in
' a message box from its Finally block.
Partial Module MDL_LU01_001

    '------------------------------------------------------------------------------------------------------------
    '機能：その他項目の編集
    '
    '引数：PO_dt       :(I/O)CSV出力用データ
    '      PO_ErrMsg   :(  O)エラーメッセージ
    '------------------------------------------------------------------------------------------------------------
    Private Function SetOtherValue(ByRef PO_dt As DataTable, _
                               ByRef PO_ErrMsg As String) As Integer
        Dim PI_dr As DataRow = Nothing

        ' The result stays -255 unless the walk and all trailing rows finish, so an exception or a
        ' cancel both leave -255 and callers must test for 0.
        SetOtherValue = -255

        Try
            ' Gokei_Key1 sums the KEY1_CD+KEY2_CD level (used when a third key is chosen),
            ' Gokei_Key2 sums the KEY1_CD level (used when a second key is chosen), and
            ' Gokei_Zentai sums every original row. Starting them with blank keys makes the first
            ' row a break unless its own keys are blank; either way nothing is inserted at index
            ' 0.
            Dim Gokei_Key1 As GoukeiStruct = New GoukeiStruct
            Dim Gokei_Key2 As GoukeiStruct = New GoukeiStruct
            Dim Gokei_Zentai As GoukeiStruct = New GoukeiStruct
            Gokei_Zentai.Initialize("", "", "", "", "", "")
            Gokei_Key1.Initialize("", "", "", "", "", "")
            Gokei_Key2.Initialize("", "", "", "", "", "")

            ' Calling this twice on the same table fails here because the columns already exist;
            ' the exception is caught and -255 returned.
            PO_dt.Columns.Add("ARARI", Type.GetType("System.Decimal"))
            PO_dt.Columns.Add("ARARI_RITU", Type.GetType("System.String"))

            Dim I As Integer = 0
            Dim K As Integer = 0


            Do While I < PO_dt.Rows.Count

                'アクティブデータ行の設定
                PI_dr = PO_dt.Rows.Item(I)

                ' CStr fails on DBNull, so these three key columns must hold strings, and a null
                ' ends the run in Catch. A blank code becomes a single space, which Trim turns
                ' back into "" in the break tests, so blank keys still group together and match
                ' the blank starting keys.
                If CStr(PI_dr("KEY1_CD")) = "" Then
                    PI_dr("KEY1_CD") = " "
                End If
                If CStr(PI_dr("KEY2_CD")) = "" Then
                    PI_dr("KEY2_CD") = " "
                End If
                If CStr(PI_dr("KEY3_CD")) = "" Then
                    PI_dr("KEY3_CD") = " "
                End If

                ' Each key slot whose chosen item is a date item is rewritten in place through
                ' Com06_99toDD then Com06_DayFmt. The column keeps its name, so the break tests
                ' below compare the formatted text.
                For K = 1 To 3
                    Select Case m_Joken.Key(K)
                        Case "売上日", "請求締日", "配達日", "開始日", "返却日", "期間FROM", "期間TO"
                            If PI_dr("KEY" & K & "_CD").ToString.Trim = "" Then
                                PI_dr("KEY" & K & "_CD") = " "
                            Else
                                PI_dr("KEY" & K & "_CD") = Com06_DayFmt(Com06_99toDD(PI_dr("KEY" & K & "_CD").ToString))
                            End If
                        ' A year-month key must be at least six characters, YYYYMM, and becomes
                        ' YYYY年MM月; a shorter nonblank value makes Substring throw and the run
                        ' fails.
                        Case "売上年月"
                            If PI_dr("KEY" & K & "_CD").ToString.Trim = "" Then
                                PI_dr("KEY" & K & "_CD") = " "
                            Else
                                PI_dr("KEY" & K & "_CD") = CStr(PI_dr("KEY" & K & "_CD")).Substring(0, 4) & "年" & _
                                                           CStr(PI_dr("KEY" & K & "_CD")).Substring(4, 2) & "月"
                            End If
                    End Select
                Next K

                '粗利額
                PI_dr("ARARI") = CDec(PI_dr("ZEIOFF")) - CDec(PI_dr("GEN_ZEIOFF"))

                '粗利率
                PI_dr("ARARI_RITU") = CalcArariRituStr(CDec(PI_dr("ZEIOFF")), CDec(PI_dr("GEN_ZEIOFF")))

                '小計１・２編集
                If m_Joken.Key(3) <> "" AndAlso m_Joken.GokeiOn(2) Then
                    ' Level-two break: a change in either KEY1_CD or KEY2_CD, compared after
                    ' trimming, closes the group being summed.
                    If CStr(PI_dr("KEY1_CD")).Trim <> Gokei_Key1.Key1Cd Or _
                       CStr(PI_dr("KEY2_CD")).Trim <> Gokei_Key1.Key2Cd Then

                        If I <> 0 Then
                            Dim WK_dr As DataRow = PO_dt.NewRow
                            Gokei_Key1.SetDataRow(2, WK_dr)
                            PO_dt.Rows.InsertAt(WK_dr, I)
                            I = I + 1
                        End If

                        'キーブレイク時の初期化（２）
                        Gokei_Key1.Initialize(CStr(PI_dr("KEY1_CD")).Trim, _
                                               PI_dr("KEY1_NM"), _
                                               PI_dr("KEY2_CD"), _
                                               PI_dr("KEY2_NM"), "", "")
                    End If
                    'キーブレイク時の各合計項目に値をセット
                    Gokei_Key1.SetValueFromDataRow(PI_dr)
                End If

                ' This runs after the level-two check, so when KEY1_CD changes, the
                ' KEY1_CD+KEY2_CD subtotal is inserted first and the KEY1_CD subtotal lands after
                ' it, both before the current row.
                If m_Joken.Key(2) <> "" AndAlso m_Joken.GokeiOn(1) Then
                    ' Only KEY1_CD matters at this level, so a change in KEY2_CD alone does not
                    ' close this group.
                    If CStr(PI_dr("KEY1_CD")).Trim <> Gokei_Key2.Key1Cd Then

                        If I <> 0 Then
                            Dim WK_dr As DataRow = PO_dt.NewRow
                            Gokei_Key2.SetDataRow(1, WK_dr)
                            PO_dt.Rows.InsertAt(WK_dr, I)
                            I = I + 1
                        End If

                        'キーブレイク時の初期化（１）
                        Gokei_Key2.Initialize(CStr(PI_dr("KEY1_CD")).Trim, _
                                               PI_dr("KEY1_NM"), _
                                               "", "", "", "")
                    End If
                    'キーブレイク時の各合計項目に値をセット
                    Gokei_Key2.SetValueFromDataRow(PI_dr)
                End If


                '全体計の集計
                Gokei_Zentai.SetValueFromDataRow(PI_dr)
                I += 1

                ' Rows.Count grows as subtotals are inserted, so the bar's upper value can rise
                ' during the run.
                m_frmSyori.SetBarValue(PO_dt.Rows.Count, 0, I)
                ' DoEvents lets the progress form handle pending clicks, which is how
                ' CancelClicked can become true while this loop holds the UI thread.
                Application.DoEvents()

                ' A cancel leaves PO_dt partly edited, with some subtotals inserted and the ARARI
                ' columns already added.
                If m_frmSyori.CancelClicked Then
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Function
                End If

            Loop

            ' ZEIOFF is removed only after every row's margin has been computed from it. The
            ' Rows.Add calls below pass values by position, so they must match the column order
            ' left after this removal.
            PO_dt.Columns.Remove("ZEIOFF")

            '小計１・２の書き込み
            If m_Joken.Key(3) <> "" AndAlso m_Joken.GokeiOn(2) Then
                ' The last group of each level never sees a break inside the loop, so its subtotal
                ' is appended here after the final detail row. The margin and rate come from the
                ' summed Zeioff and GenZeioff, not from averaging row rates. An empty table still
                ' gets these rows, with zero totals and a blank rate.
                PO_dt.Rows.Add(1, _
                               Gokei_Key1.Key1Cd, Gokei_Key1.Key1Nm, _
                               Gokei_Key1.Key2Cd, "計", "", "", _
                               Gokei_Key1.Sur, _
                               Gokei_Key1.NormalKin, _
                               Gokei_Key1.KihonKin, _
                               Gokei_Key1.HosyoKin, _
                               Gokei_Key1.Kin, _
                               Gokei_Key1.GenZeioff, _
                               Gokei_Key1.Zeioff - Gokei_Key1.GenZeioff, _
                               CalcArariRituStr(Gokei_Key1.Zeioff, Gokei_Key1.GenZeioff))
            End If

            ' Appended after the level-two row, the same order used for breaks inside the loop.
            If m_Joken.Key(2) <> "" AndAlso m_Joken.GokeiOn(1) Then
                PO_dt.Rows.Add(1, _
                               Gokei_Key2.Key1Cd, "計", "", "", "", "", _
                               Gokei_Key2.Sur, _
                               Gokei_Key2.NormalKin, _
                               Gokei_Key2.KihonKin, _
                               Gokei_Key2.HosyoKin, _
                               Gokei_Key2.Kin, _
                               Gokei_Key2.GenZeioff, _
                               Gokei_Key2.Zeioff - Gokei_Key2.GenZeioff, _
                               CalcArariRituStr(Gokei_Key2.Zeioff, Gokei_Key2.GenZeioff))
            End If

            '全体計の書き込み
            PO_dt.Rows.Add(0, _
                           "＊" & gstrKaiRyk & "計＊", "", "", "", "", "", _
                            Gokei_Zentai.Sur, _
                            Gokei_Zentai.NormalKin, _
                            Gokei_Zentai.KihonKin, _
                            Gokei_Zentai.HosyoKin, _
                            Gokei_Zentai.Kin, _
                            Gokei_Zentai.GenZeioff, _
                            Gokei_Zentai.Zeioff - Gokei_Zentai.GenZeioff, _
                            CalcArariRituStr(Gokei_Zentai.Zeioff, Gokei_Zentai.GenZeioff))


            SetOtherValue = 0
        Catch oExcept As Exception

            ' A StackTrace built here has this function as frame 0, so the message ends with the
            ' module's type name and this function's name after a blank line.
            Dim objStack As New StackTrace()
            Dim objFrame As StackFrame = objStack.GetFrame(0)

            PO_ErrMsg = oExcept.Message & Chr(13) & Chr(10) & Chr(13) _
                        & Chr(10) & objFrame.GetMethod.ReflectedType.ToString() & Chr(13) & Chr(10) _
                        & objFrame.GetMethod.Name
        Finally
            ' Shown for both an exception and a cancel. Any text already in PO_ErrMsg at entry is
            ' also shown, so callers pass it empty.
            If PO_ErrMsg <> "" Then
                MessageBox.Show(PO_ErrMsg, "売上明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

    ''' <summary>
    ''' 粗利率を%付きの文字列にして返す
    ''' </summary>
    ''' <returns>粗利率(%付き文字列)</returns>
    Private Function CalcArariRituStr(ByVal PI_Zeioff As Decimal, ByRef PI_GenZeioff As Decimal) As String

        Dim WK_ArariRitu As Decimal

        ' A zero sales amount gives a blank rate instead of a division by zero.
        If PI_Zeioff = 0 Then
            CalcArariRituStr = ""
        Else
            ' The rate is margin over sales times 100: sales 1000 with cost 655 gives 34.5, and
            ' cost 1200 gives -20. The value goes to COM07_RoundDecimal with 0 digits and the Down
            ' kind before % is appended. PI_GenZeioff is ByRef but only read.
            WK_ArariRitu = ((PI_Zeioff - PI_GenZeioff) / PI_Zeioff) * 100
            CalcArariRituStr = COM07_RoundDecimal(CDbl(WK_ArariRitu), 0, Com07_RoundKbn.Down, False) & "%"
        End If

    End Function
    '------------------------------------------------------------------------------------------------------------
    '機能：その他項目の編集
    '
    '引数：PO_dt       :(I/O)CSV出力用データ
    '      PO_ErrMsg   :(  O)エラーメッセージ
    '------------------------------------------------------------------------------------------------------------
    Private Function SetOtherValue_Zei(ByRef PO_dt As DataTable, _
                               ByRef PO_ErrMsg As String) As Integer
        Dim PI_dr As DataRow = Nothing

        ' Same normalization, break logic, return codes and error display as SetOtherValue; only
        ' the totals written into the appended rows differ.
        SetOtherValue_Zei = -255

        Try
            Dim Gokei_Key1 As GoukeiStruct = New GoukeiStruct
            Dim Gokei_Key2 As GoukeiStruct = New GoukeiStruct
            Dim Gokei_Zentai As GoukeiStruct = New GoukeiStruct
            Gokei_Zentai.Initialize("", "", "", "", "", "")
            Gokei_Key1.Initialize("", "", "", "", "", "")
            Gokei_Key2.Initialize("", "", "", "", "", "")

            PO_dt.Columns.Add("ARARI", Type.GetType("System.Decimal"))
            PO_dt.Columns.Add("ARARI_RITU", Type.GetType("System.String"))

            Dim I As Integer = 0
            Dim K As Integer = 0


            Do While I < PO_dt.Rows.Count

                'アクティブデータ行の設定
                PI_dr = PO_dt.Rows.Item(I)

                If CStr(PI_dr("KEY1_CD")) = "" Then
                    PI_dr("KEY1_CD") = " "
                End If
                If CStr(PI_dr("KEY2_CD")) = "" Then
                    PI_dr("KEY2_CD") = " "
                End If
                If CStr(PI_dr("KEY3_CD")) = "" Then
                    PI_dr("KEY3_CD") = " "
                End If

                For K = 1 To 3
                    Select Case m_Joken.Key(K)
                        Case "売上日", "請求締日", "配達日", "開始日", "返却日", "期間FROM", "期間TO"
                            If PI_dr("KEY" & K & "_CD").ToString.Trim = "" Then
                                PI_dr("KEY" & K & "_CD") = " "
                            Else
                                PI_dr("KEY" & K & "_CD") = Com06_DayFmt(Com06_99toDD(PI_dr("KEY" & K & "_CD").ToString))
                            End If
                        Case "売上年月"
                            If PI_dr("KEY" & K & "_CD").ToString.Trim = "" Then
                                PI_dr("KEY" & K & "_CD") = " "
                            Else
                                PI_dr("KEY" & K & "_CD") = CStr(PI_dr("KEY" & K & "_CD")).Substring(0, 4) & "年" & _
                                                           CStr(PI_dr("KEY" & K & "_CD")).Substring(4, 2) & "月"
                            End If
                    End Select
                Next K


                '粗利額
                PI_dr("ARARI") = CDec(PI_dr("ZEIOFF")) - CDec(PI_dr("GEN_ZEIOFF"))

                '粗利率
                PI_dr("ARARI_RITU") = CalcArariRituStr(CDec(PI_dr("ZEIOFF")), CDec(PI_dr("GEN_ZEIOFF")))

                '小計１・２編集
                If m_Joken.Key(3) <> "" AndAlso m_Joken.GokeiOn(2) Then

                    If CStr(PI_dr("KEY1_CD")).Trim <> Gokei_Key1.Key1Cd Or _
                       CStr(PI_dr("KEY2_CD")).Trim <> Gokei_Key1.Key2Cd Then

                        If I <> 0 Then
                            Dim WK_dr As DataRow = PO_dt.NewRow
                            Gokei_Key1.SetDataRow(2, WK_dr)
                            PO_dt.Rows.InsertAt(WK_dr, I)
                            I = I + 1
                        End If

                        'キーブレイク時の初期化（２）
                        Gokei_Key1.Initialize(CStr(PI_dr("KEY1_CD")).Trim, _
                                               PI_dr("KEY1_NM"), _
                                               PI_dr("KEY2_CD"), _
                                               PI_dr("KEY2_NM"), "", "")
                    End If
                    'キーブレイク時の各合計項目に値をセット
                    Gokei_Key1.SetValueFromDataRow(PI_dr)
                End If

                If m_Joken.Key(2) <> "" AndAlso m_Joken.GokeiOn(1) Then

                    If CStr(PI_dr("KEY1_CD")).Trim <> Gokei_Key2.Key1Cd Then

                        If I <> 0 Then
                            Dim WK_dr As DataRow = PO_dt.NewRow
                            Gokei_Key2.SetDataRow(1, WK_dr)
                            PO_dt.Rows.InsertAt(WK_dr, I)
                            I = I + 1
                        End If

                        'キーブレイク時の初期化（１）
                        Gokei_Key2.Initialize(CStr(PI_dr("KEY1_CD")).Trim, _
                                               PI_dr("KEY1_NM"), _
                                               "", "", "", "")
                    End If
                    'キーブレイク時の各合計項目に値をセット
                    Gokei_Key2.SetValueFromDataRow(PI_dr)
                End If


                '全体計の集計
                Gokei_Zentai.SetValueFromDataRow(PI_dr)
                I += 1

                m_frmSyori.SetBarValue(PO_dt.Rows.Count, 0, I)
                Application.DoEvents()

                If m_frmSyori.CancelClicked Then
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Function
                End If

            Loop

            ' Removed after the loop for the same reason as in SetOtherValue. The positional rows
            ' below assume the column order that remains.
            PO_dt.Columns.Remove("ZEIOFF")

            '小計１・２の書き込み
            If m_Joken.Key(3) <> "" And m_Joken.GokeiOn(2) Then
                ' These rows carry quantity, Kin, Zei, cost, margin and rate, a different layout
                ' from SetOtherValue's, so PO_dt must have matching columns after ZEIOFF is
                ' removed.
                PO_dt.Rows.Add(1, _
                               Gokei_Key1.Key1Cd, Gokei_Key1.Key1Nm, _
                               Gokei_Key1.Key2Cd, "計", "", "", _
                               Gokei_Key1.Sur, _
                               Gokei_Key1.Kin, _
                               Gokei_Key1.Zei, _
                               Gokei_Key1.GenZeioff, _
                               Gokei_Key1.Zeioff - Gokei_Key1.GenZeioff, _
                               CalcArariRituStr(Gokei_Key1.Zeioff, Gokei_Key1.GenZeioff))
            End If

            ' And evaluates both sides where the loop uses AndAlso; for two Boolean values the
            ' truth value is the same.
            If m_Joken.Key(2) <> "" And m_Joken.GokeiOn(1) Then
                PO_dt.Rows.Add(1, _
                               Gokei_Key2.Key1Cd, "計", "", "", "", "", _
                               Gokei_Key2.Sur, _
                               Gokei_Key2.Kin, _
                               Gokei_Key2.Zei, _
                               Gokei_Key2.GenZeioff, _
                               Gokei_Key2.Zeioff - Gokei_Key2.GenZeioff, _
                               CalcArariRituStr(Gokei_Key2.Zeioff, Gokei_Key2.GenZeioff))
            End If

            '全体計の書き込み
            PO_dt.Rows.Add(0, _
                           "＊" & gstrKaiRyk & "計＊", "", "", "", "", "", _
                            Gokei_Zentai.Sur, _
                            Gokei_Zentai.Kin, _
                            Gokei_Zentai.Zei, _
                            Gokei_Zentai.GenZeioff, _
                            Gokei_Zentai.Zeioff - Gokei_Zentai.GenZeioff, _
                            CalcArariRituStr(Gokei_Zentai.Zeioff, Gokei_Zentai.GenZeioff))

            ' Only reached when every row and all appended rows were written.
            SetOtherValue_Zei = 0
        Catch oExcept As Exception

            Dim objStack As New StackTrace()
            Dim objFrame As StackFrame = objStack.GetFrame(0)

            PO_ErrMsg = oExcept.Message & Chr(13) & Chr(10) & Chr(13) _
                        & Chr(10) & objFrame.GetMethod.ReflectedType.ToString() & Chr(13) & Chr(10) _
                        & objFrame.GetMethod.Name
        Finally
            If PO_ErrMsg <> "" Then
                MessageBox.Show(PO_ErrMsg, "売上明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function
    '--------------------------------------------------------------------------------------------


    Private Function SetMeisai_UtiwakeNm(ByRef PO_dt As DataTable, _
                               ByRef PO_ErrMsg As String) As Integer
        Dim PI_dr As DataRow = Nothing

        ' Codes outside the eight listed genmHinSyuUtiwakeFl values get a blank name rather than
        ' an error.
        SetMeisai_UtiwakeNm = -255

        Try
            ' Len is the last index; an empty table gives -1, the loop body never runs, and the
            ' function returns 0.
            Dim Len As Integer = PO_dt.Rows.Count - 1

            For I As Integer = 0 To Len

                PI_dr = PO_dt.Rows(I)
                ' CInt fails on DBNull or non-numeric text. That ends the run in Catch with -255
                ' and leaves the earlier rows already named.
                Select Case CInt(PI_dr("HIN_SYU_UTIWAKE_FL"))
                    Case genmHinSyuUtiwakeFl.Rental
                        PI_dr("HIN_SYU_UTIWAKE_FL_NM") = "レンタル"
                    Case genmHinSyuUtiwakeFl.Kihon
                        PI_dr("HIN_SYU_UTIWAKE_FL_NM") = "基本料"
                    Case genmHinSyuUtiwakeFl.Hosyo
                        PI_dr("HIN_SYU_UTIWAKE_FL_NM") = "補償料"
                    Case genmHinSyuUtiwakeFl.Untin
                        PI_dr("HIN_SYU_UTIWAKE_FL_NM") = "運賃"
                    Case genmHinSyuUtiwakeFl.Syuri
                        PI_dr("HIN_SYU_UTIWAKE_FL_NM") = "修理"
                    Case genmHinSyuUtiwakeFl.Nenryo
                        PI_dr("HIN_SYU_UTIWAKE_FL_NM") = "燃料"
                    Case genmHinSyuUtiwakeFl.Hanbai
                        PI_dr("HIN_SYU_UTIWAKE_FL_NM") = "販売"
                    Case genmHinSyuUtiwakeFl.Sonota
                        PI_dr("HIN_SYU_UTIWAKE_FL_NM") = "その他"
                    Case Else
                        PI_dr("HIN_SYU_UTIWAKE_FL_NM") = ""
                End Select

            Next I

            SetMeisai_UtiwakeNm = 0

        Catch oExcept As Exception

            Dim objStack As New StackTrace()
            Dim objFrame As StackFrame = objStack.GetFrame(0)

            PO_ErrMsg = oExcept.Message & Chr(13) & Chr(10) & Chr(13) _
                        & Chr(10) & objFrame.GetMethod.ReflectedType.ToString() & Chr(13) & Chr(10) _
                        & objFrame.GetMethod.Name
        Finally
            If PO_ErrMsg <> "" Then
                MessageBox.Show(PO_ErrMsg, "売上明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

    Private Function SetGokei_UtiwakeNm(ByRef PO_dt As DataTable, _
                               ByRef PO_ErrMsg As String) As Integer
        Dim PI_dr As DataRow = Nothing

        ' Names only the key slot holding 内訳区分, so that grouped rows show the category name next
        ' to its code.
        SetGokei_UtiwakeNm = -255

        Try
            Dim Len As Integer = PO_dt.Rows.Count - 1

            Dim WK_K As String = ""
            Dim WK_N As String = ""

            ' Only the first slot, in order 1 to 3, that holds 内訳区分 is used. If none does, no row
            ' is touched and the function still returns 0.
            If m_Joken.Key(1) = "内訳区分" Then
                WK_K = "KEY1_CD"
                WK_N = "KEY1_NM"
            ElseIf m_Joken.Key(2) = "内訳区分" Then
                WK_K = "KEY2_CD"
                WK_N = "KEY2_NM"
            ElseIf m_Joken.Key(3) = "内訳区分" Then
                WK_K = "KEY3_CD"
                WK_N = "KEY3_NM"
            End If
            If WK_K <> "" Then
                For I As Integer = 0 To Len

                    PI_dr = PO_dt.Rows(I)

                    ' A null code is replaced with an empty string, so later CStr reads of the
                    ' column do not fail, and its name is cleared.
                    If PI_dr.IsNull(WK_K) Then
                        PI_dr(WK_K) = ""
                        PI_dr(WK_N) = ""
                    Else
                        ' A blank or space-only code, such as the single space SetOtherValue
                        ' writes for empty keys, gets a blank name without being converted.
                        If CStr(PI_dr(WK_K)).Trim = "" Then
                            PI_dr(WK_N) = ""
                        Else

                            ' Any other code must convert with CInt; non-numeric text throws and
                            ' the run ends in Catch with -255.
                            Select Case CInt(PI_dr(WK_K))

                                Case genmHinSyuUtiwakeFl.Rental
                                    PI_dr(WK_N) = "レンタル"
                                Case genmHinSyuUtiwakeFl.Kihon
                                    PI_dr(WK_N) = "基本料"
                                Case genmHinSyuUtiwakeFl.Hosyo
                                    PI_dr(WK_N) = "補償料"
                                Case genmHinSyuUtiwakeFl.Untin
                                    PI_dr(WK_N) = "運賃"
                                Case genmHinSyuUtiwakeFl.Syuri
                                    PI_dr(WK_N) = "修理"
                                Case genmHinSyuUtiwakeFl.Nenryo
                                    PI_dr(WK_N) = "燃料"
                                Case genmHinSyuUtiwakeFl.Hanbai
                                    PI_dr(WK_N) = "販売"
                                Case genmHinSyuUtiwakeFl.Sonota
                                    PI_dr(WK_N) = "その他"
                                Case Else
                                    PI_dr(WK_N) = ""
                            End Select

                        End If

                    End If
                Next I
            End If

            SetGokei_UtiwakeNm = 0

        Catch oExcept As Exception

            Dim objStack As New StackTrace()
            Dim objFrame As StackFrame = objStack.GetFrame(0)

            PO_ErrMsg = oExcept.Message & Chr(13) & Chr(10) & Chr(13) _
                        & Chr(10) & objFrame.GetMethod.ReflectedType.ToString() & Chr(13) & Chr(10) _
                        & objFrame.GetMethod.Name
        Finally
            If PO_ErrMsg <> "" Then
                MessageBox.Show(PO_ErrMsg, "売上明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

    Private Function SetMeisai_CarSyuNm(ByRef PO_dt As DataTable, _
                               ByRef PO_ErrMsg As String) As Integer
        Dim PI_dr As DataRow = Nothing

        ' For every row, fills the vehicle type name from CAR_SYU_FL and a one-character size name
        ' from CAR_KEI_FL; an unknown code in either gets a blank.
        SetMeisai_CarSyuNm = -255

        Try
            Dim Len As Integer = PO_dt.Rows.Count - 1

            For I As Integer = 0 To Len

                PI_dr = PO_dt.Rows(I)
                ' CInt on a null or non-numeric flag throws, so both flag columns must hold
                ' numbers for every row.
                Select Case CInt(PI_dr("CAR_SYU_FL"))
                    Case genmCarSyuFl.Normal
                        PI_dr("CAR_SYU_FL_NM") = "乗用車"
                    Case genmCarSyuFl.Bus
                        PI_dr("CAR_SYU_FL_NM") = "マイクロバス"
                    Case genmCarSyuFl.Truck
                        PI_dr("CAR_SYU_FL_NM") = "トラック"
                    Case genmCarSyuFl.SpecialCar
                        PI_dr("CAR_SYU_FL_NM") = "特殊用途車"
                    Case genmCarSyuFl.Bike
                        PI_dr("CAR_SYU_FL_NM") = "二輪車"
                    Case Else
                        PI_dr("CAR_SYU_FL_NM") = ""
                End Select

                ' Mapped independently of the type flag, so a row can end with a type name and a
                ' blank size, or the reverse.
                Select Case CInt(PI_dr("CAR_KEI_FL"))
                    Case genmCarKeiFl.Normal
                        PI_dr("CAR_KEI_FL_NM") = "普"
                    Case genmCarKeiFl.Kei
                        PI_dr("CAR_KEI_FL_NM") = "軽"
                    Case Else
                        PI_dr("CAR_KEI_FL_NM") = ""
                End Select

            Next I

            ' Returned even when the table is empty, since the loop then does nothing.
            SetMeisai_CarSyuNm = 0

        Catch oExcept As Exception

            Dim objStack As New StackTrace()
            Dim objFrame As StackFrame = objStack.GetFrame(0)

            PO_ErrMsg = oExcept.Message & Chr(13) & Chr(10) & Chr(13) _
                        & Chr(10) & objFrame.GetMethod.ReflectedType.ToString() & Chr(13) & Chr(10) _
                        & objFrame.GetMethod.Name
        Finally
            If PO_ErrMsg <> "" Then
                MessageBox.Show(PO_ErrMsg, "売上明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

End Module
