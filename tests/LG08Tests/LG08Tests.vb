'------------------------------------------------------------------------------------------------------------
' LG08 現場別入出庫履歴 のテスト : SQL Server の代わり (scripts/start-db.sh で起動) に接続して行う。
'   テスト用の会社コード L8 の行だけを使う。画面・処理中画面はテスト用の STA スレッドで動かす (TestUi)。
'------------------------------------------------------------------------------------------------------------
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Shipments, returns and exchanges are seeded for company L8. The tests then read the site tables
''' GetData builds in the module's shared DataSets. Rows are compared as text: item/spec,
''' carry-over, an upper/lower pair per date, then the remaining count.
''' </summary>
Public Class LG08Tests
    Implements IDisposable

    Private Const C_KAI As String = "L8"
    ''' <summary>
    ''' Module types and fields are reached by reflection through the form's assembly.
    ''' </summary>
    Private Shared ReadOnly m_asm As Assembly = GetType(FRM_LG08_001).Assembly
    Private Shared ReadOnly m_strTables() As String = {"M32_TOKSK", "M33_GENBA", "M62_HIN_SYU", "D08_JYU_SYUKKA", "D09_TANPIN_KOKAN", "D13_URI_HENKYAK", "C14_ACTIVE_PG", "C16_OPELOG"}

#Region "準備・後始末"
    Public Sub New()
        InitProgram("LG08", C_KAI)
        CleanKaisya(C_KAI, m_strTables)
        Seed()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CleanKaisya(C_KAI, m_strTables)
    End Sub

    ''' <summary>
    ''' 得意先 K1、現場 G1 A現場・G2 B現場・G3 (出荷なし)。期間は 2025/06。品種 R1 はレンタル (101)、S1 は販売 (1)。
    ''' G1 : 1 H1 6/10 4台 (6/20 1台返却)、2 H1 5/20 3台 (6/15 1台返却)、3 H2 6/3 2台、4 販売品、5 H3 5/1 2台 (5/10 全数返却)
    ''' G2 : 6 H4 6/5 40A を 6/12 に 50A へ交換、7 H5 5/10 OLD を 6/8 に NEW へ交換 (期間の始めをまたぐ)
    ''' 現場なし : 8 H6 6/25 10個
    ''' </summary>
    Private Shared Sub Seed()
        Exec("INSERT INTO M62_HIN_SYU (KAISYA_CD, HIN_SYU_CD, HIN_SYU_BNR) VALUES ('L8', 'R1', 101), ('L8', 'S1', 1)")
        Exec("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_RM) VALUES ('L8', 'K1', N'A商事')")
        Exec("INSERT INTO M33_GENBA (KAISYA_CD, TOKSK_CD, GENBA_CD, GENBA_RM) VALUES ('L8', 'K1', 'G1', N'A現場'), ('L8', 'K1', 'G2', N'B現場'), ('L8', 'K1', 'G3', N'C現場')")
        ' Shipment 4 is of kind S1 (HIN_SYU_BNR 1), not rental. Shipment 8 has no site and gets
        ' its own section.
        Exec("INSERT INTO D08_JYU_SYUKKA (KAISYA_CD, SYUKKA_DATA_NO, TOKSK_CD, GENBA_CD, HIN_CD, HIN_NM1, KIKAKU, HIN_SYU_CD, HAIT_YMD, URI_SUR) VALUES " &
             "('L8', 1, 'K1', 'G1', 'H1', N'発電機', '5kVA', 'R1', '20250610', 4), ('L8', 2, 'K1', 'G1', 'H1', N'発電機', '5kVA', 'R1', '20250520', 3), " &
             "('L8', 3, 'K1', 'G1', 'H2', N'投光器', 'LED', 'R1', '20250603', 2), ('L8', 4, 'K1', 'G1', 'H9', N'販売品', '', 'S1', '20250610', 5), " &
             "('L8', 5, 'K1', 'G1', 'H3', N'足場', '2m', 'R1', '20250501', 2), ('L8', 6, 'K1', 'G2', 'H4', N'ポンプ', '50A', 'R1', '20250605', 1), " &
             "('L8', 7, 'K1', 'G2', 'H5', N'ミキサ', 'NEW', 'R1', '20250510', 2), ('L8', 8, 'K1', '', 'H6', N'コーン', 'S', 'R1', '20250625', 10)")
        Exec("INSERT INTO D13_URI_HENKYAK (KAISYA_CD, SYUKKA_DATA_NO, HENK_YMD, HENK_SUR) VALUES ('L8', 1, '20250620', 1), ('L8', 2, '20250615', 1), ('L8', 5, '20250510', 2)")
        ' SAISIN_FL 1 marks these as the current exchanges. The shipment rows already carry the
        ' new spec.
        Exec("INSERT INTO D09_TANPIN_KOKAN (KAISYA_CD, SYUKKA_DATA_NO, SAISIN_FL, KIKAKU_MAE, KIKAKU_ATO, KOKAN_YMD_MAE, KOKAN_YMD_ATO) VALUES " &
             "('L8', 6, 1, '40A', '50A', '20250605', '20250612'), ('L8', 7, 1, 'OLD', 'NEW', '20250510', '20250608')")
    End Sub
#End Region

#Region "呼び出し"
    ''' <summary>m_Joken (K1、2025/06、現場) を入れ、処理中画面 (中止済みにもできる) の下で GetData を呼ぶ。args(0) はメッセージ</summary>
    Private Shared Function GetData(ByVal strGenba As String, ByVal args() As Object, Optional ByVal blnCancel As Boolean = False) As Integer
        Dim tMain As Type = m_asm.GetType("MiteRio.MDL_LG08_Main")
        Dim fiJoken As FieldInfo = tMain.GetField("m_Joken", C_FLAGS)
        Dim objJoken As ValueType = DirectCast(fiJoken.GetValue(Nothing), ValueType)
        For Each kv As String() In {({"TokskCd", "K1"}), ({"GenbaCd", strGenba}), ({"KikanFr", "20250601"}), ({"KikanTo", "20250630"})}
            objJoken.GetType.GetField(kv(0)).SetValue(objJoken, kv(1))
        Next
        fiJoken.SetValue(Nothing, objJoken)
        Dim intRet As Integer
        RunUi(Sub()
                  ' GetData runs under a processing form kept in m_frmSyori. Cancelling before the
                  ' call lets it see the cancel straight away.
                  Using frm As New FRM_COM09_001(Nothing, True)
                      If blnCancel Then Invoke(frm, "btnCancel_Click", frm, EventArgs.Empty)
                      tMain.GetField("m_frmSyori", C_FLAGS).SetValue(Nothing, frm)
                      ' args is passed as an array, so the message GetData returns comes back in
                      ' args(0).
                      intRet = CInt(InvokeModule(m_asm, "MDL_LG08_001", "GetData", args))
                  End Using
              End Sub)
        Return intRet
    End Function

    Private Shared Function Ds(ByVal strNm As String) As DataSet
        Return DirectCast(m_asm.GetType("MiteRio.MDL_LG08_001").GetField(strNm, C_FLAGS).GetValue(Nothing), DataSet)
    End Function

    ''' <summary>残った行ごとに "品/規格 繰越 上段/下段… 残数"</summary>
    Private Shared Function Lines(ByVal dt As DataTable) As String()
        ' Blank cells stay blank. Numbers lose trailing zeros, so 3.00 becomes "3".
        Dim N As Func(Of Object, String) = Function(o) If(CStr(o) = "", "", CDec(o).ToString("0.##"))
        ' All columns beyond 7 are date pairs, two per date. Upper is the movement and lower the
        ' running balance. For example, "3 /3 4/7" is carry-over 3, no movement on 6/3, then +4 on
        ' 6/10 for a balance of 7.
        Return dt.Select().Select(Function(dr) String.Join(" ", {dr("HinCd") & "/" & dr("KanriNo"), N(dr("Kurikoshi"))}.
                                   Concat(Enumerable.Range(0, (dt.Columns.Count - 7) \ 2).Select(Function(i) N(dr("ymd_Upper_" & i)) & "/" & N(dr("ymd_Lower_" & i)))).
                                   Concat({N(dr("ZanSur"))}))).ToArray
    End Function

    Private Shared Function Dates(ByVal dt As DataTable) As String
        Return String.Join(",", dt.Rows.Cast(Of DataRow).Select(Function(dr) CStr(dr("Ymd"))))
    End Function
#End Region

#Region "画面"
    <Fact>
    Public Sub Screen_F5_ListsEachSiteWithDatesInOrder()
        RunUi(Sub()
                  Using frm As New FRM_LG08_001
                      frm.Show()
                      DirectCast(Fld(frm, "txtTokskCd"), Control).Text = "K1"
                      DirectCast(Fld(frm, "txtKikanFr"), Control).Text = "20250601"
                      DirectCast(Fld(frm, "txtKikanTo"), Control).Text = "20250630"
                      Invoke(frm, "SubF5Syori")
                      With DirectCast(Fld(frm, "spdList"), FpSpread).ActiveSheet
                          Dim Row As Func(Of Integer, String) = Function(r) String.Join("|", Enumerable.Range(0, .ColumnCount).Select(Function(c) .Cells(r, c).Text))
                          ' Rows come in sections: no site first, then G1, then G2, each a date
                          ' header and item rows with balance rows below.
                          Assert.Equal(17, .RowCount)
                          Assert.Equal({"現場指定なし", "G1 A現場", "G2 B現場"}, {.Cells(0, 0).Text, .Cells(3, 0).Text, .Cells(8, 0).Text})
                          Assert.Equal("G1 A現場|||||2025/06/03|2025/06/10|2025/06/15|2025/06/20|", Row(3))
                          Assert.Equal("|H1|発電機|5kVA|3||4|-1|-1|5", Row(4))
                          Assert.Equal("|||||3|7|6|5|", Row(5))
                          Assert.Equal("|H6|コーン|S|0|10||||10", Row(1))
                      End With
                  End Using
              End Sub)
        Assert.Empty(Messages)
        Dim objJoken As Object = m_asm.GetType("MiteRio.MDL_LG08_Main").GetField("m_Joken", C_FLAGS).GetValue(Nothing)
        ' Running F5 also fills the customer's name into the shared condition.
        Assert.Equal("A商事", objJoken.GetType.GetField("TokskRm").GetValue(objJoken))
    End Sub
#End Region

#Region "GetData"
    <Fact>
    Public Sub GetData_CarryOver_EarlierShipmentsLessReturns_AndPreExchangeSideSpanningStart()
        Assert.Equal(0, GetData("", {""}))
        ' Shipment 2 (3 units, 5/20) carries 3 into June, and its return counts on 6/15. Shipment
        ' 5 was fully returned in May and adds nothing.
        Assert.Equal("H1/5kVA 3 /3 4/7 -1/6 -1/5 5", Lines(Ds("m_ds").Tables("G1"))(0))
        ' H5 was swapped on 6/8, within the period. The old spec carries 2 and drops to 0 that
        ' day, and the new spec gains 2.
        Assert.Equal({"H5/NEW 0 / 2/2 /2 2", "H5/OLD 2 /2 -2/ / 0"}, Lines(Ds("m_ds").Tables("G2")).Skip(2).ToArray)
    End Sub

    <Fact>
    Public Sub GetData_ExchangeInPeriod_OldSpecDownNewSpecUp_DatesInOrder()
        Assert.Equal(0, GetData("", {""}))
        ' The dates are the shipment on 6/5, H5's exchange on 6/8 and H4's exchange on 6/12,
        ' sorted.
        Assert.Equal("20250605,20250608,20250612", Dates(Ds("m_ds_Kikan").Tables("G2")))
        ' From 6/5 the shipment counts under its pre-exchange spec 40A. On 6/12 it moves to 50A.
        Assert.Equal({"H4/40A 0 1/1 /1 -1/ 0", "H4/50A 0 / / 1/1 1"}, Lines(Ds("m_ds").Tables("G2")).Take(2).ToArray)
    End Sub

    <Fact>
    Public Sub GetData_DropsEmptyRowsAndNonRentalKinds()
        Assert.Equal(0, GetData("", {""}))
        ' H9 is not a rental kind, and H3 has no balance or movement in June, so both rows are
        ' dropped.
        Assert.Equal({"H1/5kVA", "H2/LED"}, Lines(Ds("m_ds").Tables("G1")).Select(Function(s) s.Split(" "c)(0)).ToArray)
    End Sub

    <Fact>
    Public Sub GetData_SiteGiven_ListsThatSiteAndNoSiteLines()
        Assert.Equal(0, GetData("G2", {""}))
        ' Table 0 is the no-site section (cone H6, 10 units on 6/25). The rest hold only the given
        ' site.
        Assert.Equal({"H6/S 0 10/10 10"}, Lines(Ds("m_ds").Tables(0)))
        Assert.Equal({"G2"}, Ds("m_ds").Tables.Cast(Of DataTable).Skip(1).Select(Function(t) t.TableName).ToArray)
        Assert.Equal(2, Ds("m_ds_Kikan").Tables.Count)
    End Sub

    <Fact>
    Public Sub GetData_Cancel_StopsWithMessage()
        Dim args() As Object = {""}
        ' Cancelling stops GetData with -255, and only the first table is built.
        Assert.Equal(-255, GetData("", args, True))
        Assert.Equal("処理を中止しました。", args(0))
        Assert.Equal(1, Ds("m_ds").Tables.Count)
    End Sub
#End Region

End Class
