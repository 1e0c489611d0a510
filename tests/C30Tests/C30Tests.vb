'------------------------------------------------------------------------------------------------------------
' C30 ﾃﾞｰﾀ削除 のテスト : SQL Server の代わり (scripts/start-db.sh で起動) に接続して行う。
'   テスト用の会社コード T3 の行だけを使う。削除は画面 (FRM_C30_001) の F5 (実行) から行う。
'   請求先 S1 は 2025/03/31、支払先 P1 は 2025/03/31 まで残高が確定している。
'------------------------------------------------------------------------------------------------------------
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class C30Tests
    Implements IDisposable

    ''' <summary>
    ''' Company code for every row this class seeds. Keys and all the INSERT literals write 'T3'
    ''' directly, so changing this constant alone would leave the seeded rows and queries on the old
    ''' code while CleanKaisya targets the new one.
    ''' </summary>
    Private Const C_KAI As String = "T3"
    ''' <summary>
    ''' Tables whose T3 rows are wiped before and after each test. Any table a new test inserts into
    ''' must be listed here, or its rows survive into the next test and change the expected key
    ''' lists. The work table WC30_DEL_DENPYO and the operation log C16_OPELOG are included, so rows
    ''' the purge itself writes are cleared too.
    ''' </summary>
    Private Shared ReadOnly m_strTables() As String = {
        "WC30_DEL_DENPYO", "M62_HIN_SYU", "M63_SEQSK_ZAN", "M64_SIHSK_ZAN", "D01_MIT_HD", "D02_MIT_BD", "DR01_MIT_HD_LOG", "D06_JYU_HD", "D07_JYU_BD",
        "D08_JYU_SYUKKA", "DR06_JYU_HD_LOG", "D11_URI_HD", "D12_URI_BD", "DR11_URI_HD_LOG", "D13_URI_HENKYAK", "D16_URI_KESI", "R11_URINYUKN",
        "R12_SEIQ", "R13_KAISYU_YOTEI", "R31_SOUKO_HIN", "D91_HAISO", "D71_NYUKN_HD", "D72_NYUKN_BD", "D21_HTU_HD", "D22_HTU_BD", "D23_HTU_NYUUKA",
        "D31_SIR_HD", "D32_SIR_BD", "R21_SIRSHA", "D81_SHA_HD", "D82_SHA_BD", "D41_NYUSYU_HD", "D42_NYUSYU_BD", "D61_SYURI", "C16_OPELOG"}

#Region "準備・後始末"
    ''' <summary>
    ''' xUnit builds a new instance for every test, so this reseeding runs once per test. Cleaning
    ''' before inserting means rows left by an aborted earlier run cannot cause key clashes.
    ''' </summary>
    Public Sub New()
        InitProgram("C30", C_KAI)
        CleanKaisya(C_KAI, m_strTables)
        For Each strSql As String In {
            "INSERT INTO M62_HIN_SYU (KAISYA_CD, HIN_SYU_CD, HIN_SYU_BNR, SIYO_KBN) VALUES ('T3','001',1,1)",
            "INSERT INTO M63_SEQSK_ZAN (KAISYA_CD, SEQSK_CD, ST_SEZN_YMD) VALUES ('T3','S1','20250331')",
            "INSERT INTO M64_SIHSK_ZAN (KAISYA_CD, SIHSK_CD, ST_SHZN_YMD) VALUES ('T3','P1','20250331')",
            "INSERT INTO D01_MIT_HD (KAISYA_CD, MDATA_NO, DEN_YMD) VALUES ('T3',1,'20250301'), ('T3',2,'20250415')",
            "INSERT INTO D02_MIT_BD (KAISYA_CD, MDATA_NO, MMEI_SEQ) VALUES ('T3',1,1), ('T3',2,1)",
            "INSERT INTO DR01_MIT_HD_LOG (KAISYA_CD, MDATA_NO) VALUES ('T3',1), ('T3',2)"}
            ' Quote 1 is dated before the cutoff and quote 2 after it, which gives the quote purge
            ' one row to remove and one to keep.
            Exec(strSql)
        Next
        '受注 1:出荷・返却済で売上が確定済 (削除)  2:売上が未確定 (残す)  3:未出荷の明細あり (残す)
        For Each o In {New With {.J = 1, .U = 10, .Sime = "20250331", .Fl = 1}, New With {.J = 2, .U = 11, .Sime = "20250430", .Fl = 1},
                       New With {.J = 3, .U = 12, .Sime = "20250331", .Fl = 0}}
            ' Keys are derived per order J: shipment and stock row 100+J, return 200+J, and sale
            ' U. Order 1 gives shipment 101, sale 10 and return 201. Only sale 11 closes after the
            ' cutoff, and only order 3 has a line with SYUKKA_FL 0 (not shipped).
            Exec("INSERT INTO D06_JYU_HD (KAISYA_CD, JDATA_NO, DEN_YMD) VALUES ('T3'," & o.J & ",'20250301')")
            Exec("INSERT INTO D07_JYU_BD (KAISYA_CD, JDATA_NO, JMEI_SEQ, GYO_SYU_FL, DENKU_CD, SYUKKA_FL) VALUES ('T3'," & o.J & ",1,0,'410'," & o.Fl & ")")
            Exec("INSERT INTO DR06_JYU_HD_LOG (KAISYA_CD, JDATA_NO) VALUES ('T3'," & o.J & ")")
            ' Every shipment is marked returned (HEN_SUMI_FL 1) and shares its data number with a
            ' 'B' stock row. This lets the sales purge remove a shipment's stock row together with
            ' its order.
            Exec("INSERT INTO D08_JYU_SYUKKA (KAISYA_CD, SYUKKA_DATA_NO, JDATA_NO, JMEI_SEQ, HIN_SYU_CD, HEN_SUMI_FL) VALUES ('T3'," & (100 + o.J) & "," & o.J & ",1,'001',1)")
            Exec("INSERT INTO R31_SOUKO_HIN (KAISYA_CD, DATA_NO, DEN_BNR_CD, SYUKKA_DATA_NO) VALUES ('T3'," & (100 + o.J) & ",'B'," & (100 + o.J) & ")")
            Exec("INSERT INTO D11_URI_HD (KAISYA_CD, DATA_NO, JDATA_NO, SEQSK_CD, SIME_YMD, DEN_YMD) VALUES ('T3'," & o.U & "," & o.J & ",'S1','" & o.Sime & "','20250320')")
            Exec("INSERT INTO D12_URI_BD (KAISYA_CD, DATA_NO, MEI_SEQ, GYO_SYU_FL) VALUES ('T3'," & o.U & ",1,0)")
            Exec("INSERT INTO DR11_URI_HD_LOG (KAISYA_CD, DATA_NO) VALUES ('T3'," & o.U & ")")
            Exec("INSERT INTO R11_URINYUKN (KAISYA_CD, DATA_NO, DEN_BNR_CD) VALUES ('T3'," & o.U & ",'5')")
            Exec("INSERT INTO R12_SEIQ (KAISYA_CD, DATA_NO, DEN_BNR_CD) VALUES ('T3'," & o.U & ",'5')")
            Exec("INSERT INTO R13_KAISYU_YOTEI (KAISYA_CD, DATA_NO) VALUES ('T3'," & o.U & ")")
            Exec("INSERT INTO D13_URI_HENKYAK (KAISYA_CD, HENK_DATA_NO, JDATA_NO) VALUES ('T3'," & (200 + o.J) & "," & o.J & ")")
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CleanKaisya(C_KAI, m_strTables)
    End Sub
#End Region

#Region "共通"
    ''' <summary>削除締日と伝票の種類を指定して F5 (実行)</summary>
    Private Sub PurgeByScreen(ByVal strYmd As String, ParamArray strDenpyo() As String)
        ' The form is shown before its fields are set. The date is set only when strYmd is
        ' non-empty, and boxes are checked only where the Tag matches a requested slip kind.
        ' SubF5Syori is then invoked directly, standing in for pressing F5. Passing no kinds or an
        ' empty date drives the validation paths.
        RunUi(Sub()
                  Using frm As New FRM_C30_001
                      frm.Show()
                      ' ParseExact with the yyyyMMdd pattern throws FormatException on a malformed
                      ' argument, so callers must pass eight digits or an empty string.
                      If strYmd <> "" Then CType(Fld(frm, "dtpDelSetlYmd"), Ctl_GcColorDate).Value = Date.ParseExact(strYmd, "yyyyMMdd", Nothing)
                      For Each chk As CheckBox In CType(Fld(frm, "m_chkDenpyo"), List(Of CheckBox))
                          If strDenpyo.Contains(CStr(chk.Tag)) Then chk.Checked = True
                      Next
                      Invoke(frm, "SubF5Syori")
                  End Using
              End Sub)
    End Sub

    ''' <summary>表の会社 T3 の行のキー (昇順、カンマ区切り)</summary>
    Private Function Keys(ByVal strTbl As String, ByVal strCol As String) As String
        Dim ds As New DataSet
        ' The SQL is built by concatenation from the arguments, so only table and column names
        ' taken from this class belong here. With no rows, String.Join returns an empty string,
        ' which is what the assertions on the work table compare against.
        gcnnMain.ExecuteAdapter("SELECT " & strCol & " FROM " & strTbl & " WHERE KAISYA_CD = 'T3' ORDER BY " & strCol, ds, "W")
        Return String.Join(",", ds.Tables("W").Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString))
    End Function
#End Region

    <Fact>
    Public Sub 売上の削除は確定済の売上を明細ログ累計ごと消し未確定や受注の残るものは残す()
        ' With the cutoff, only sale 10 qualifies. It is closed at the cutoff and its order 1 is
        ' fully shipped. Sale 11 closes later, and sale 12 belongs to order 3, which still has an
        ' unshipped line.
        PurgeByScreen("20250331", "売上")

        Assert.Contains("削除処理が終了しました。", Messages)
        Assert.Equal("11,12", Keys("D11_URI_HD", "DATA_NO"))
        Assert.Equal("11,12", Keys("D12_URI_BD", "DATA_NO"))
        Assert.Equal("11,12", Keys("DR11_URI_HD_LOG", "DATA_NO"))
        Assert.Equal("11,12", Keys("R11_URINYUKN", "DATA_NO"))
        Assert.Equal("11,12", Keys("R12_SEIQ", "DATA_NO"))
        Assert.Equal("11,12", Keys("R13_KAISYU_YOTEI", "DATA_NO"))
        ' Return 201 belongs to order 1, so it goes with that order; 202 and 203 remain.
        Assert.Equal("202,203", Keys("D13_URI_HENKYAK", "HENK_DATA_NO"))
        '売上は受注と一緒に削除する
        Assert.Equal("2,3", Keys("D06_JYU_HD", "JDATA_NO"))
        Assert.Equal("2,3", Keys("D07_JYU_BD", "JDATA_NO"))
        Assert.Equal("2,3", Keys("D08_JYU_SYUKKA", "JDATA_NO"))
        ' Stock row 101 is order 1's shipment and is deleted along with the order.
        Assert.Equal("102,103", Keys("R31_SOUKO_HIN", "DATA_NO"))
        Assert.Equal("", Keys("WC30_DEL_DENPYO", "DATA_NO"))
    End Sub

    <Fact>
    Public Sub 売上の削除は消した返却の倉庫品を消し他の返却の倉庫品は残す()
        '返却 201 (受注 1 の返却、削除される) と 202 (受注 2、残る)、売上 10 と同じ番号の返却の倉庫品
        Exec("INSERT INTO R31_SOUKO_HIN (KAISYA_CD, DATA_NO, DEN_BNR_CD, DENKU_CD) VALUES ('T3',201,'8','810'), ('T3',202,'8','810'), ('T3',10,'8','810')")
        ' Expected result: stock row 201 (return type '8', return deleted) goes, 202 stays, and
        ' row 10 with type '8' stays even though sale 10 is deleted. Stock rows are therefore
        ' matched by slip type as well as number. Row 101 also goes with order 1.
        PurgeByScreen("20250331", "売上")

        Assert.Equal("202,203", Keys("D13_URI_HENKYAK", "HENK_DATA_NO"))
        Assert.Equal("10,102,103,202", Keys("R31_SOUKO_HIN", "DATA_NO"))
    End Sub

    <Fact>
    Public Sub 修理の削除は同じ番号の他の伝票の倉庫品を残す()
        ' Repair 300 is dated before the cutoff and has SYURI_STATE 0 and URI_DATA_NO 0.
        Exec("INSERT INTO D61_SYURI (KAISYA_CD, DATA_NO, SYURI_STATE, DEN_YMD, URI_DATA_NO) VALUES ('T3',300,0,'20250301',0)")
        ' Two stock rows share number 300 but differ in slip type. The sorted result keeps the '7'
        ' row and the three 'B' shipment rows, so only the 'A' row is treated as the repair's.
        Exec("INSERT INTO R31_SOUKO_HIN (KAISYA_CD, DATA_NO, DEN_BNR_CD) VALUES ('T3',300,'A'), ('T3',300,'7')")
        PurgeByScreen("20250331", "修理")

        Assert.Equal("7,B,B,B", Keys("R31_SOUKO_HIN", "DEN_BNR_CD"))
    End Sub

    <Fact>
    Public Sub 見積の削除は締日以前の見積を明細ごと消す()
        PurgeByScreen("20250331", "見積")

        Assert.Equal("2", Keys("D01_MIT_HD", "MDATA_NO"))
        Assert.Equal("2", Keys("D02_MIT_BD", "MDATA_NO"))
        Assert.Equal("2", Keys("DR01_MIT_HD_LOG", "MDATA_NO"))
        ' Purging quotes does not touch orders, even though quotes and orders are both dated
        ' before the cutoff.
        Assert.Equal("1,2,3", Keys("D06_JYU_HD", "JDATA_NO"))
    End Sub

    <Fact>
    Public Sub 入金の削除は締日以前の入金伝票を１件ずつ削除する()
        '1:確定済  2:締日より後  3:締日以前だが未確定 (１件ずつの削除で消える)
        Exec("INSERT INTO D71_NYUKN_HD (KAISYA_CD, DATA_NO, DEN_YMD, SEQSK_CD, SIME_YMD) VALUES ('T3',1,'20250325','S1','20250331'), ('T3',2,'20250410','S1','20250430'), ('T3',3,'20250301','S1','20250430')")
        ' Receipt 3 is dated before the cutoff but closes after it; it is still deleted. D16 rows
        ' point at receipts 2 and 3 through NYUKN_DATA_NO, so only the row for receipt 2 survives.
        Exec("INSERT INTO D72_NYUKN_BD (KAISYA_CD, DATA_NO, LINE_NO) VALUES ('T3',1,1), ('T3',2,1), ('T3',3,1)")
        Exec("INSERT INTO D16_URI_KESI (KAISYA_CD, DATA_NO, NYUKN_DATA_NO) VALUES ('T3',11,2), ('T3',12,3)")
        PurgeByScreen("20250331", "入金")

        Assert.Equal("2", Keys("D71_NYUKN_HD", "DATA_NO"))
        Assert.Equal("2", Keys("D72_NYUKN_BD", "DATA_NO"))
        Assert.Equal("2", Keys("D16_URI_KESI", "NYUKN_DATA_NO"))
    End Sub

    <Fact>
    Public Sub 発注仕入支払入出庫修理もそれぞれ削除する()
        Exec("INSERT INTO D21_HTU_HD (KAISYA_CD, HDATA_NO, DEN_YMD) VALUES ('T3',1,'20250301'), ('T3',2,'20250301')")
        ' Purchase order 1 is fully received and is deleted. Order 2 has an unreceived line
        ' (NYUUKA_FL 0) and is kept.
        Exec("INSERT INTO D22_HTU_BD (KAISYA_CD, HDATA_NO, LINE_NO, NYUUKA_FL) VALUES ('T3',1,1,1), ('T3',2,1,0)")
        Exec("INSERT INTO D31_SIR_HD (KAISYA_CD, DATA_NO, DEN_YMD, SIHSK_CD, SIME_YMD, HDATA_NO) VALUES ('T3',1,'20250301','P1','20250331',1), ('T3',2,'20250410','P1','20250430',0)")
        Exec("INSERT INTO D32_SIR_BD (KAISYA_CD, DATA_NO) VALUES ('T3',1), ('T3',2)")
        Exec("INSERT INTO R21_SIRSHA (KAISYA_CD, DATA_NO, DEN_BNR_CD) VALUES ('T3',1,'1'), ('T3',2,'1')")
        Exec("INSERT INTO D81_SHA_HD (KAISYA_CD, DATA_NO, SIHSK_CD, SIME_YMD) VALUES ('T3',1,'P1','20250331'), ('T3',2,'P1','20250430')")
        Exec("INSERT INTO D41_NYUSYU_HD (KAISYA_CD, DATA_NO, DEN_YMD) VALUES ('T3',1,'20250301'), ('T3',2,'20250410')")
        Exec("INSERT INTO D61_SYURI (KAISYA_CD, DATA_NO, SYURI_STATE, DEN_YMD, URI_DATA_NO) VALUES ('T3',300,0,'20250301',0)")
        Exec("INSERT INTO R31_SOUKO_HIN (KAISYA_CD, DATA_NO, DEN_BNR_CD) VALUES ('T3',300,'A')")
        PurgeByScreen("20250331", "発注", "仕入", "支払", "入出庫", "修理")

        Assert.Equal("2", Keys("D21_HTU_HD", "HDATA_NO"))
        Assert.Equal("2", Keys("D31_SIR_HD", "DATA_NO"))
        Assert.Equal("2", Keys("D32_SIR_BD", "DATA_NO"))
        Assert.Equal("2", Keys("R21_SIRSHA", "DATA_NO"))
        Assert.Equal("2", Keys("D81_SHA_HD", "DATA_NO"))
        Assert.Equal("2", Keys("D41_NYUSYU_HD", "DATA_NO"))
        ' Only the repair's 'A' row goes from the stock table. The shipment rows 101 to 103 stay
        ' because sales is not among the selected kinds.
        Assert.Equal("101,102,103", Keys("R31_SOUKO_HIN", "DATA_NO"))
        Assert.Equal("", Keys("WC30_DEL_DENPYO", "DATA_NO"))
    End Sub

    <Fact>
    Public Sub 締日か伝票の種類が無いと何も削除しない()
        ' Each call stops at its own validation message, so the asserted messages arrive in call
        ' order and the quotes are untouched.
        PurgeByScreen("", "見積")
        PurgeByScreen("20250331")

        Assert.Equal({"削除締日を入力して下さい。", "削除する伝票を選択して下さい。"}, Messages)
        Assert.Equal("1,2", Keys("D01_MIT_HD", "MDATA_NO"))
    End Sub

End Class
