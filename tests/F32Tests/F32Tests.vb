'------------------------------------------------------------------------------------------------------------
' F32 一括出荷処理 のテスト : テスト用の会社 F3 の行だけを使う
'   受注 9001 : 販売品 H1 3個 @1,000（売上伝票になる）、受注 9002 : 日極レンタル R1 2台 @500・基本料 300・補償料 50（出荷データになる）
'   受注 9003 : 翌日・得意先 K2・担当 T2・事業所 02、受注 9004 : 出荷済
'------------------------------------------------------------------------------------------------------------
Imports System.IO
Imports System.Text.RegularExpressions

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class F32Tests
    Implements IDisposable

    ''' <summary>
    ''' Company code for all seeded rows. The literal 'F3' is also hard-coded in every SQL string.
    ''' </summary>
    Private Const C_KAI As String = "F3"
    Private Const C_YMD As String = "20261201"
    ''' <summary>
    ''' The second delivery date, used only by order 9003 and as HENK_YMD on every line.
    ''' </summary>
    Private Const C_YMD2 As String = "20261202"
    Private Shared ReadOnly m_asm As Assembly = GetType(FRM_F32_001).Assembly
    ''' <summary>
    ''' Cleaned both before and after each test. It includes the tables the shipment writes, plus
    ''' numbering (C10_SAIBAN) and settings (C15_UNYO), so every test starts from the same numbers
    ''' and settings.
    ''' </summary>
    Private Shared ReadOnly m_strTables() As String = {"D06_JYU_HD", "D07_JYU_BD", "D08_JYU_SYUKKA", "D11_URI_HD", "D12_URI_BD", "R31_SOUKO_HIN",
                                                       "M32_TOKSK", "M33_GENBA", "M42_SIRSK", "M50_SOUKO", "M52_HIN", "M62_HIN_SYU",
                                                       "C06_DENKU", "C10_SAIBAN", "C14_ACTIVE_PG", "C15_UNYO", "C16_OPELOG", "M53_SOUKO_HIN"}
    ''' <summary>
    ''' This folder becomes gstrExeDirNm, so the slip programs made by MakeFakeExe are found there.
    ''' Dispose deletes it together with the argument files.
    ''' </summary>
    Private ReadOnly m_strDir As String = Path.Combine(Path.GetTempPath(), "F32Tests_" & Guid.NewGuid.ToString("N"))

#Region "準備・後始末"
    ''' <summary>
    ''' Seeds sale and tax slip types, the tax line start, two customers billed to themselves,
    ''' sites, a supplier, warehouse 01, sale and daily-rental types, products H1 and R1, and orders
    ''' 9001 to 9004.
    ''' </summary>
    Public Sub New()
        InitProgram("F32", C_KAI)
        ' Sets the private permission field directly, so no C13 rows are needed for F32.
        GetType(FK01).GetField("m_intMyKengen", C_FLAGS).SetValue(Nothing, 1)
        Directory.CreateDirectory(m_strDir)
        gstrExeDirNm = m_strDir
        CleanKaisya(C_KAI, m_strTables)
        Exec("INSERT INTO C06_DENKU (KAISYA_CD, DENKU_CD, DENKU_RM, DEN_BNR_CD, SUR_FUGO, TANKA_FUGO, KNG_FUGO, ZAIK_FUGO, ZEIDEN_FL, SIYO_KBN) VALUES " &
             "('F3', '510', N'掛売上', '5', 1, 1, 1, -1, 0, 1), ('F3', '520', N'現金売上', '5', 1, 1, 1, -1, 0, 1), ('F3', '961', N'消費税', '5', 0, 0, 1, 0, 1, 1)")
        ' TAX_LAST_LINE_NO 900 is why the consumption tax line is checked at LINE_NO >= 900.
        Exec("INSERT INTO C15_UNYO (KAISYA_CD, PG_ID, TAN_CD, UNYO_KEY, UNYO_VAL) VALUES ('F3', '', '', 'TAX_LAST_LINE_NO', '900')")
        Exec("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, TOKSK_NM2, TOKSK_RM, SEQSK_CD, SIME_TYPE, SIME_YMD1, CHUKET_MD, HONKET_MD, SEIQ_SIM_YMD, " &
             "SEIQ_KAKUTEI_YMD, SEIQ_FL, SEK_PRN_FL, KAISYU_CD_TUDO, TAX_PROC_FL, TAX_HSU_FL, KNG_HSU_FL, SIYO_KBN, CNTER) VALUES " &
             "('F3', 'K1', N'A商事', N'', N'A商事', 'K1', 0, '99', '', '', '', '', 0, 0, '', 3, 0, 0, 1, 1), " &
             "('F3', 'K2', N'B建設', N'', N'B建設', 'K2', 0, '99', '', '', '', '', 0, 0, '', 3, 0, 0, 1, 1)")
        Exec("INSERT INTO M33_GENBA (KAISYA_CD, TOKSK_CD, GENBA_CD, GENBA_NM1, GENBA_NM2, SIYO_KBN) VALUES " &
             "('F3', 'K1', 'G1', N'A現場', N'東工区', 1), ('F3', 'K2', 'G2', N'B現場', N'', 1)")
        Exec("INSERT INTO M42_SIRSK (KAISYA_CD, SIRSK_CD, SIRSK_RM) VALUES ('F3', 'S01', N'B機材')")
        Exec("INSERT INTO M50_SOUKO (KAISYA_CD, SOUKO_CD, SOUKO_RM) VALUES ('F3', '01', N'本社倉庫')")
        Exec("INSERT INTO M62_HIN_SYU (KAISYA_CD, HIN_SYU_CD, HIN_SYU_BNR, HIN_SYU_RM, SIYO_KBN) VALUES ('F3', 'S1', 1, N'販売', 1), ('F3', 'R1', 111, N'日極', 1)")
        Exec("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM1, HIN_SYU_CD, KAZEI_URICD, TANPIN_FL, SIYO_KBN) VALUES " &
             "('F3', 'H1', N'ヘルメット', 'S1', '11', 0, 1), ('F3', 'R1', N'発電機', 'R1', '11', 0, 1)")
        AddJyu(9001, "K1", "G1", "T1", "01", C_YMD)
        AddLine(9001, 0, "H1", "S1", 3, 1000, 600)
        AddJyu(9002, "K1", "G1", "T1", "01", C_YMD)
        AddLine(9002, 0, "R1", "R1", 2, 500, 0)
        AddLine(9002, 1, "R1", "R1", 2, 300, 0)
        AddLine(9002, 2, "R1", "R1", 2, 50, 0)
        AddJyu(9003, "K2", "G2", "T2", "02", C_YMD2)
        AddLine(9003, 0, "H1", "S1", 1, 1000, 600)
        AddJyu(9004, "K1", "G1", "T1", "01", C_YMD)
        ' Seeding this line with SYUKKA_FL 1 makes 9004 already shipped, so neither search nor
        ' shipment should ever touch it.
        AddLine(9004, 0, "H1", "S1", 1, 1000, 600, 1)
        Dim strErr As String = ""
        ' Loads the operation settings after the C15 insert, so TAX_LAST_LINE_NO is in memory
        ' before any test runs.
        Assert.True(FK01_GetUnyoInfoComm(strErr) = 0, strErr)
    End Sub

    ''' <summary>
    ''' The recursive delete also removes the scripts and their .args files.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        CleanKaisya(C_KAI, m_strTables)
        Directory.Delete(m_strDir, True)
    End Sub

    Private Shared Sub AddJyu(ByVal intNo As Integer, ByVal strToksk As String, ByVal strGenba As String, ByVal strTan As String,
                              ByVal strJigyou As String, ByVal strYmd As String)
        ' JYU_NO is the number left-padded with spaces to 9 characters, while JDATA_NO stays
        ' plain. CNTER starts at 1, which is what AssertNothingWritten's sum of 3 and the run
        ' test's sum of 4 are based on.
        Exec("INSERT INTO D06_JYU_HD (KAISYA_CD, JDATA_NO, JYU_NO, DEN_YMD, START_YMD, HAIT_YMD, HAIT_TIME, TOKSK_CD, TOKSK_NM1, TOKSK_NM2, GENBA_CD, " &
             "GENBA_NM1, GENBA_NM2, TELNO, GOTANTOU, TOKSK_TNO, GENKAKE_FL, SIME_TYPE, TAX_PROC_FL, TAN_CD, BUKA_CD, JIGYOU_CD, KENMEI, TEKI_CD, TEKI_NM, " &
             "HOSYO_FROM_FL, CNTER, SYUKKA_ALL_FL) VALUES ('F3', " & intNo & ", '" & CStr(intNo).PadLeft(9) & "', '" & strYmd & "', '" & strYmd & "', '" &
             strYmd & "', '09:00', '" & strToksk & "', N'得意先', N'', '" & strGenba & "', N'" & If(strGenba = "G1", "A現場", "B現場") & "', N'" &
             If(strGenba = "G1", "東工区", "") & "', '', N'', N'', 2, 0, 3, '" & strTan & "', '', '" & strJigyou & "', N'', '', N'', 0, 1, 0)")
    End Sub

    Private Shared Sub AddLine(ByVal intNo As Integer, ByVal intGyo As Integer, ByVal strHin As String, ByVal strSyu As String, ByVal decSur As Decimal,
                               ByVal decTanka As Decimal, ByVal decGenTanka As Decimal, Optional ByVal intSyukkaFl As Integer = 0)
        ' JMEI_SEQ and LINE_NO are always 1, and only GYO_SYU_FL separates a rental's main,
        ' basic-fee and compensation lines. KIN is quantity times price, so 3 × 1000 = 3000 for
        ' 9001. Warehouse 01, supplier S01 and BIKOU '至急' show up in the grid text checked later.
        Exec("INSERT INTO D07_JYU_BD (KAISYA_CD, JDATA_NO, JMEI_SEQ, GYO_SYU_FL, LINE_NO, DENKU_CD, SYUKKA_FL, SOUKO_CD, HIN_CD, HIN_NM1, KIKAKU, HIN_SYU_CD, " &
             "KAZEI_CD, ZEIRIT, SUR, TANI_NM, TANKA, KIN, ZEIOFF, ZEI, IKKATUZEI, GENTANKA, GENKA, GEN_ZEIOFF, GEN_ZEI, HAIT_KBN, HENK_YMD, TUKISU, NISSU, " &
             "BIKOU, ODOMETER_START, SIRSK_CD, CHECK_MK, CNTER) VALUES ('F3', " & intNo & ", 1, " & intGyo & ", 1, '410', " & intSyukkaFl & ", '01', '" &
             strHin & "', N'" & If(strHin = "H1", "ヘルメット", "発電機") & "', '', '" & strSyu & "', '11', 10, " & decSur & ", N'個', " & decTanka & ", " &
             decSur * decTanka & ", 0, 0, 0, " & decGenTanka & ", 0, 0, 0, '1000', '" & C_YMD2 & "', 0, 0, N'至急', 0, 'S01', 0, 1)")
    End Sub
#End Region

#Region "画面の操作"
    ''' <summary>画面を開いて配達日の範囲で検索する</summary>
    Private Shared Function Search(ByVal strFr As String, ByVal strTo As String) As FRM_F32_001
        ' DoEvents lets the form finish loading before the date boxes are filled. The form is
        ' returned open, and the caller must dispose it.
        Dim frm As New FRM_F32_001
        frm.Show()
        Application.DoEvents()
        DirectCast(Fld(frm, "txtHaitYmd_Fr"), Control).Text = strFr
        DirectCast(Fld(frm, "txtHaitYmd_To"), Control).Text = strTo
        Invoke(frm, "btnSearch_Click", Nothing, EventArgs.Empty)
        Return frm
    End Function

    Private Shared Function Sheet(ByVal frm As FRM_F32_001) As FarPoint.Win.Spread.SheetView
        Return DirectCast(Fld(frm, "spd1_Main"), FarPoint.Win.Spread.SheetView)
    End Function

    Private Shared Function RowText(ByVal sht As FarPoint.Win.Spread.SheetView, ByVal intRow As Integer, ParamArray intCols() As Integer) As String
        ' CStr of an empty cell gives Nothing, and VB Trim turns that into "", so empty columns
        ' show as consecutive '|'.
        Return String.Join("|", intCols.Select(Function(c) Trim(CStr(sht.Cells(intRow, c).Value))))
    End Function

    ''' <summary>検索して実行 (F5) する</summary>
    Private Shared Sub SearchAndRun()
        ' Searches only C_YMD, which selects 9001 and 9002, and then runs F5.
        RunUi(Sub()
                  Using frm As FRM_F32_001 = Search(C_YMD, C_YMD)
                      Invoke(frm, "SubF5Syori")
                  End Using
              End Sub)
    End Sub

    ''' <summary>書き込みが無いこと</summary>
    Private Shared Sub AssertNothingWritten()
        ' D11_URI_HD is not checked here, because the rollback test inserts a header of its own
        ' beforehand.
        Assert.Equal("0", Scalar("SELECT COUNT(*) FROM D08_JYU_SYUKKA WHERE KAISYA_CD = 'F3'"))
        Assert.Equal("0", Scalar("SELECT COUNT(*) FROM R31_SOUKO_HIN WHERE KAISYA_CD = 'F3'"))
        Assert.Equal("0", Scalar("SELECT COUNT(*) FROM D12_URI_BD WHERE KAISYA_CD = 'F3'"))
        ' 9004 is excluded because its line was seeded as shipped.
        Assert.Equal("0", Scalar("SELECT COUNT(*) FROM D07_JYU_BD WHERE KAISYA_CD = 'F3' AND JDATA_NO < 9004 AND SYUKKA_FL <> 0"))
        ' 3 is the three headers 9001 to 9003 still at their seeded CNTER of 1.
        Assert.Equal("3", Scalar("SELECT SUM(CNTER) FROM D06_JYU_HD WHERE KAISYA_CD = 'F3' AND JDATA_NO < 9004"))
    End Sub

    ''' <summary>即伝のプログラムの代わり (引数をファイルに書く)</summary>
    Private Sub MakeFakeExe(ByVal strPgId As String)
        Dim strPath As String = Path.Combine(m_strDir, "FkHb_" & strPgId & ".exe")
        ' The shell script writes its arguments to "<path>.args". chmod makes it executable so the
        ' program can start it.
        File.WriteAllText(strPath, "#!/bin/sh" & vbLf & "echo ""$@"" > ""$0.args""" & vbLf)
        Process.Start("chmod", "+x " & strPath).WaitForExit()
    End Sub
#End Region

    ''' <summary>検索→実行：出荷データ・倉庫品・受注の出荷フラグ・売上伝票を書き、即伝の帳票プログラムを起動する</summary>
    <Theory>
    <InlineData("chkSokudenKasiwatasi", "DL10", "bgwKick_NoWait")>
    <InlineData("chkSokudenNouhin", "DL11", "bgwKick_NoWait2")>
    Public Sub Search_and_run_ship_orders_and_start_slip_program(ByVal strChk As String, ByVal strPgId As String, ByVal strBgw As String)
        Dim lstRow As New List(Of String)
        Dim intHwnd As Integer
        MakeFakeExe(strPgId)
        RunUi(Sub()
                  Using frm As FRM_F32_001 = Search(C_YMD, C_YMD)
                      Dim sht As FarPoint.Win.Spread.SheetView = Sheet(frm)
                      ' The grid text is read before F5, which returns the screen to condition
                      ' input.
                      For r As Integer = 0 To sht.RowCount - 1
                          lstRow.Add(RowText(sht, r, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15))
                      Next
                      DirectCast(Fld(frm, strChk), CheckBox).Checked = True
                      ' This handle is expected to come back in the slip program's arguments.
                      intHwnd = CType(frm.Handle, Integer)
                      '監視のバックグラウンド処理の完了はスレッドプールで受ける (Mono の画面用の同期コンテキストは最初のテストのスレッドに付くため)
                      WindowsFormsSynchronizationContext.AutoInstall = False
                      Threading.SynchronizationContext.SetSynchronizationContext(New Threading.SynchronizationContext)
                      Invoke(frm, "SubF5Syori")
                      ' On failure the collected messages are shown, so a refusal can be seen in
                      ' the test output.
                      Assert.True(CInt(Fld(frm, "m_Mode")) = 1, String.Join(";", Messages))     '検索条件の入力に戻る
                      Dim bgw As ComponentModel.BackgroundWorker = DirectCast(Fld(frm, strBgw), ComponentModel.BackgroundWorker)
                      ' Waits up to 30 seconds for the monitoring worker, pumping messages so its
                      ' completion can run.
                      Dim dtmEnd As Date = Now.AddSeconds(30)
                      Do While bgw.IsBusy AndAlso Now < dtmEnd
                          Application.DoEvents()
                          Threading.Thread.Sleep(20)
                      Loop
                      ' Turned back on so forms created in later tests get the Windows Forms
                      ' context again.
                      WindowsFormsSynchronizationContext.AutoInstall = True
                      Assert.False(bgw.IsBusy, "起動した画面の監視が終わりません")
                  End Using
              End Sub)
        ' Each order gives a header row and a detail row. 9002's basic fee 300 and compensation 50
        ' show in the same detail row as its 500. 9003 is outside the date and 9004 is shipped.
        Assert.Equal("True|9001|A商事|A現場東工区||2026/12/01|||||||" & vbLf & "||H1|ヘルメット||本社倉庫|販売|3.000|1000.0000|||至急|B機材" & vbLf &
                     "True|9002|A商事|A現場東工区||2026/12/01|||||||" & vbLf & "||R1|発電機||本社倉庫|日極|2.000|500.0000|300.0000|50.0000|至急|B機材", String.Join(vbLf, lstRow))
        Assert.Contains("出荷しました", Messages)
        'レンタルは出荷データと倉庫品の出庫
        Assert.Equal("9002|1|B10|01|R1|2.000|1000.00", Scalar("SELECT CAST(JDATA_NO AS VARCHAR) + '|' + CAST(JMEI_SEQ AS VARCHAR) + '|' + DENKU_CD + '|' + SOUKO_CD + '|' + HIN_CD + '|' + " &
                                                           "CAST(URI_SUR AS VARCHAR) + '|' + CAST(URI_KIN AS VARCHAR) FROM D08_JYU_SYUKKA WHERE KAISYA_CD = 'F3'"))
        ' The shipment is joined by SYUKKA_DATA_NO, and its R31 row takes the 2 units out of
        ' stock.
        Assert.Equal("-2.000", Scalar("SELECT CAST(R.SUR AS VARCHAR) FROM R31_SOUKO_HIN AS R INNER JOIN D08_JYU_SYUKKA AS S ON S.KAISYA_CD = R.KAISYA_CD AND S.SYUKKA_DATA_NO = R.SYUKKA_DATA_NO WHERE R.KAISYA_CD = 'F3' AND R.DEN_BNR_CD = 'B'"))
        '受注の出荷フラグと更新カウンタ
        Assert.Equal("2", Scalar("SELECT COUNT(*) FROM D07_JYU_BD WHERE KAISYA_CD = 'F3' AND GYO_SYU_FL = 0 AND SYUKKA_FL = 1 AND JDATA_NO IN (9001, 9002)"))
        ' Both headers go from 1 to 2, giving a sum of 4.
        Assert.Equal("4", Scalar("SELECT SUM(CNTER) FROM D06_JYU_HD WHERE KAISYA_CD = 'F3' AND JDATA_NO IN (9001, 9002)"))
        '販売品は売上伝票 (伝票毎外税：明細 3,000 税 300 と消費税行)
        Assert.Equal("9001|20261201|K1", Scalar("SELECT CAST(JDATA_NO AS VARCHAR) + '|' + DEN_YMD + '|' + SEQSK_CD FROM D11_URI_HD WHERE KAISYA_CD = 'F3'"))
        ' KIN 3000 = 3 × 1000, tax 300 at rate 10, and GENKA 1800 = 3 × 600 from the seeded cost
        ' price.
        Assert.Equal("510|H1|3000.0000|3000.0000|300.0000|10|1800.0000", Scalar("SELECT DENKU_CD + '|' + HIN_CD + '|' + CAST(KIN AS VARCHAR) + '|' + CAST(ZEIOFF AS VARCHAR) + '|' + " &
                                                                      "CAST(ZEI AS VARCHAR) + '|' + CAST(ZEIRIT AS VARCHAR) + '|' + CAST(GENKA AS VARCHAR) FROM D12_URI_BD WHERE KAISYA_CD = 'F3' AND LINE_NO = 1"))
        ' Exactly one tax line, numbered from the TAX_LAST_LINE_NO setting of 900 upward.
        Assert.Equal("1", Scalar("SELECT COUNT(*) FROM D12_URI_BD WHERE KAISYA_CD = 'F3' AND LINE_NO >= 900"))
        '帳票プログラムの引数 (即伝マークは出荷データ・売上伝票と同じ)
        Dim strMark As String = Scalar("SELECT SOKUDEN_MARK FROM D08_JYU_SYUKKA WHERE KAISYA_CD = 'F3'")
        Assert.Equal(strMark, Scalar("SELECT CAST(SOKUDEN_MARK AS VARCHAR) FROM D11_URI_HD WHERE KAISYA_CD = 'F3'"))
        Dim strArgs As String = Path.Combine(m_strDir, "FkHb_" & strPgId & ".exe.args")
        ' The program is started without waiting, so the test polls up to 10 seconds for its
        ' argument file.
        Dim dtmWait As Date = Now.AddSeconds(10)
        Do Until File.Exists(strArgs) OrElse Now > dtmWait
            Threading.Thread.Sleep(100)
        Loop
        ' The expected arguments are company, user, program, terminal, window handle, title and
        ' the mark shared by the shipment and the sales slip.
        Assert.Equal("F3 9999 TEST_F32 テスト端末 " & intHwnd & " 一括出荷即伝 " & strMark, File.ReadAllText(strArgs).Trim)
    End Sub

    ''' <summary>検索条件 (配達日・担当者・受注No・得意先・現場・事業所) と出荷済の除外</summary>
    <Fact>
    Public Sub MakeSqlRead_applies_the_conditions()
        ' 9004 never appears because it is shipped. Moving To to C_YMD2 adds 9003, and each single
        ' condition set to 9003's values narrows the result to 9003 alone.
        Assert.Equal("9001,9002", Found())
        Assert.Equal("9001,9002,9003", Found("HAIT_YMD_To", C_YMD2))
        For Each strKey As String In {"TAN_CD=T2", "JYU_NO=9003", "TOKSK_CD=K2", "GENBA_CD=G2", "JIGYOU_CD=02"}
            Assert.Equal("9003", Found("HAIT_YMD_To", C_YMD2, strKey.Split("="c)(0), strKey.Split("="c)(1)))
        Next
    End Sub

    ''' <summary>MakeSqlRead で読んだ受注データNo (配達日は C_YMD から、指定の条件を足す)</summary>
    Private Shared Function Found(ParamArray strKv() As String) As String
        Dim objJoken As ValueType = DirectCast(Activator.CreateInstance(m_asm.GetType("MiteRio.MDL_F32_001+gtypSijiJoken")), ValueType)   'Object だと VB が値をコピーする
        ' Initialize runs before the dates and keys are set, so fields a test does not name keep
        ' their initialized values.
        objJoken.GetType.GetMethod("Initialize").Invoke(objJoken, Nothing)
        objJoken.GetType.GetField("HAIT_YMD_Fr").SetValue(objJoken, C_YMD)
        objJoken.GetType.GetField("HAIT_YMD_To").SetValue(objJoken, C_YMD)
        ' strKv holds field-name and value pairs; an odd count throws at i + 1.
        For i As Integer = 0 To strKv.Length - 1 Step 2
            objJoken.GetType.GetField(strKv(i)).SetValue(objJoken, strKv(i + 1))
        Next
        Dim ds As New DataSet
        ' MakeSqlRead only builds the SQL, which is run here. A negative result fails with the
        ' connection's error message.
        Assert.True(gcnnMain.ExecuteAdapter(CStr(InvokeModule(m_asm, "MDL_F32_001", "MakeSqlRead", {objJoken})), ds, "W") >= 0, gcnnMain.ErrMsg)
        ' Distinct is needed because rows come back per detail line, and 9002 has three.
        Return String.Join(",", ds.Tables("W").Rows.Cast(Of DataRow).Select(Function(dr) CStr(dr("JDATA_NO"))).Distinct)
    End Function

    ''' <summary>使用区分・請求締め・管理番号・在庫のエラーでは何も書かない</summary>
    <Theory>
    <InlineData("UPDATE M32_TOKSK SET SIYO_KBN = 2 WHERE KAISYA_CD = 'F3' AND TOKSK_CD = 'K1'", "請求先：A商事\(K1\) $")>
    <InlineData("UPDATE M32_TOKSK SET SEQSK_CD = 'K2', SIYO_KBN = 0 WHERE KAISYA_CD = 'F3' AND TOKSK_CD = 'K1'", "得意先：A商事\(K1\) $")>
    <InlineData("UPDATE M33_GENBA SET SIYO_KBN = 0 WHERE KAISYA_CD = 'F3'", "現場：A現場 東工区\(G1\) $")>
    <InlineData("UPDATE M32_TOKSK SET SEIQ_KAKUTEI_YMD = '20261231' WHERE KAISYA_CD = 'F3'", "2026/12/31の請求確定済みのため、一括出荷処理できません。")>
    <InlineData("UPDATE M52_HIN SET TANPIN_FL = 1 WHERE KAISYA_CD = 'F3' AND HIN_CD = 'R1'", "発電機 \[商品ｺｰﾄﾞ：R1 \] は規格が指定されていないため出荷できません")>
    <InlineData("INSERT INTO C15_UNYO (KAISYA_CD, PG_ID, TAN_CD, UNYO_KEY, UNYO_VAL) VALUES ('F3', '', '', 'CHECK_ZAIKO', '2')", "最低在庫を割り込んでいます。")>
    Public Sub ErrCheck_2_refuses_and_writes_nothing(ByVal strSql As String, ByVal strMsg As String)
        ' Each case breaks one master or setting before searching and running. The messages are
        ' matched as regular expressions, with parentheses escaped and a trailing space before $.
        Exec(strSql)
        SearchAndRun()
        Assert.Contains(Messages, Function(m) Regex.IsMatch(m, strMsg))
        Assert.DoesNotContain("出荷しました", Messages)
        AssertNothingWritten()
    End Sub

    ''' <summary>在庫チェック：しない・警告 (続行を尋ねる)・エラー、在庫が足りる時</summary>
    <Theory>
    <InlineData(0, 0, DialogResult.No, 0)>
    <InlineData(1, 0, DialogResult.No, -1)>
    <InlineData(1, 0, DialogResult.Yes, 0)>
    <InlineData(2, 0, DialogResult.Yes, -1)>
    <InlineData(2, 5, DialogResult.Yes, 0)>
    Public Sub ZaikoCheck_by_setting(ByVal intCheck As Integer, ByVal intStock As Integer, ByVal ansYesNo As DialogResult, ByVal intExpected As Integer)
        ' Expected cases: setting 0 never asks. Setting 1 with no stock asks, and No gives -1
        ' while Yes gives 0. Setting 2 with no stock gives -1 whatever the answer. With stock 5
        ' the 2 units fit, so the result is 0 with no question.
        Dim intRtn As Integer
        Dim strErr As String = ""
        Exec("INSERT INTO C15_UNYO (KAISYA_CD, PG_ID, TAN_CD, UNYO_KEY, UNYO_VAL) VALUES ('F3', '', '', 'CHECK_ZAIKO', '" & intCheck & "')")
        ' One old R31 row gives R1 in warehouse 01 a stock of intStock.
        Exec("INSERT INTO R31_SOUKO_HIN (KAISYA_CD, DEN_BNR_CD, DATA_NO, MEI_SEQ, DEN_YMD, INOUT_YMD, SOUKO_CD, HIN_CD, KANRI_NO, SUR) VALUES ('F3', '3', 1, 1, '20000101', '20000101', '01', 'R1', '', " & intStock & ")")
        ' The reply given to the confirmation dialog.
        AnswerYesNo = ansYesNo
        RunUi(Sub()
                  Using frm As FRM_F32_001 = Search(C_YMD, C_YMD)
                      ' m_ds is the shared search result. Only 9002's main line is kept, which is
                      ' one R1 line of 2 units.
                      Dim dt As DataTable = DirectCast(m_asm.GetType("MiteRio.MDL_F32_001").GetField("m_ds").GetValue(Nothing), DataSet).Tables(0)
                      Dim dtRental As DataTable = dt.Clone
                      For Each dr As DataRow In dt.Select("JDATA_NO = 9002 AND GYO_SYU_FL = 0")
                          dtRental.ImportRow(dr)
                      Next
                      Dim fi As FieldInfo = GetType(FRM_F32_001).GetField("m_SyukkaHinList", C_FLAGS)
                      ' A new instance of the field's own type replaces whatever the search left
                      ' there.
                      fi.SetValue(frm, Activator.CreateInstance(fi.FieldType))
                      Dim args() As Object = {dtRental, ""}
                      ' Passing an array lets the ByRef error text be read back from args(1).
                      intRtn = CInt(Invoke(frm, "ErrCheck_2", args))
                      strErr = CStr(args(1))
                  End Using
              End Sub)
        Assert.Equal(intExpected, intRtn)
        Assert.Equal(intCheck = 1 AndAlso intStock = 0, Messages.Any(Function(m) m.EndsWith("このまま続行してもよろしいですか？")))
        Assert.Equal(intCheck = 2 AndAlso intStock = 0, strErr.StartsWith("最新実在庫数量が最低在庫を割り込んでいます。"))
    End Sub

    ''' <summary>在庫チェック (警告)：最大在庫を超える同じ商品の明細は、2行目以降も毎回尋ねる</summary>
    <Fact>
    Public Sub ZaikoCheck_warns_on_every_line_above_the_maximum_stock()
        Dim intRtn As Integer
        Exec("INSERT INTO C15_UNYO (KAISYA_CD, PG_ID, TAN_CD, UNYO_KEY, UNYO_VAL) VALUES ('F3', '', '', 'CHECK_ZAIKO', '1')")
        ' A stock of 10 is above the maximum of 5 set below, while the minimum of 0 is not
        ' crossed.
        Exec("INSERT INTO R31_SOUKO_HIN (KAISYA_CD, DEN_BNR_CD, DATA_NO, MEI_SEQ, DEN_YMD, INOUT_YMD, SOUKO_CD, HIN_CD, KANRI_NO, SUR) VALUES ('F3', '3', 1, 1, '20000101', '20000101', '01', 'R1', '', 10)")
        Exec("INSERT INTO M53_SOUKO_HIN (KAISYA_CD, SOUKO_CD, HIN_CD, SAITEI_ZAI, SAIDAI_ZAI) VALUES ('F3', '01', 'R1', 0, 5)")
        AnswerYesNo = DialogResult.Yes
        RunUi(Sub()
                  Using frm As FRM_F32_001 = Search(C_YMD, C_YMD)
                      Dim dt As DataTable = DirectCast(m_asm.GetType("MiteRio.MDL_F32_001").GetField("m_ds").GetValue(Nothing), DataSet).Tables(0)
                      Dim dtRental As DataTable = dt.Clone
                      For Each dr As DataRow In dt.Select("JDATA_NO = 9002")     'R1 の3行 (各2台)
                          dtRental.ImportRow(dr)
                      Next
                      Dim fi As FieldInfo = GetType(FRM_F32_001).GetField("m_SyukkaHinList", C_FLAGS)
                      fi.SetValue(frm, Activator.CreateInstance(fi.FieldType))
                      intRtn = CInt(Invoke(frm, "ErrCheck_2", {dtRental, ""}))
                  End Using
              End Sub)
        Assert.Equal(0, intRtn)
        ' All three R1 lines of 2 units each are warned about separately, even though they share
        ' one product and each answer is Yes.
        Assert.Equal(3, Messages.Where(Function(m) m.Contains("商品の最新実在庫数量が、最大在庫を超過しています。")).Count)
    End Sub

    ''' <summary>途中で書き込みに失敗したら全て取り消す (売上伝票のデータNoが既にある)</summary>
    <Fact>
    Public Sub Failed_write_rolls_back_everything()
        ' This header collides with the sales slip number the run assigns, so the header insert
        ' fails partway through the writes.
        Exec("INSERT INTO D11_URI_HD (KAISYA_CD, DATA_NO, JDATA_NO) VALUES ('F3', 1, 1)")
        SearchAndRun()
        Assert.Contains(Messages, Function(m) m.Contains("(売上データヘッダの追加"))
        ' The seeded header stays the only one, and AssertNothingWritten shows that the shipment,
        ' stock, flags and counters were all rolled back.
        Assert.Equal("1", Scalar("SELECT COUNT(*) FROM D11_URI_HD WHERE KAISYA_CD = 'F3'"))
        AssertNothingWritten()
    End Sub

    ''' <summary>該当なし・配達日の範囲・出荷対象なしのメッセージ、全数出荷と全数解除</summary>
    <Fact>
    Public Sub Check_messages_and_tick_all()
        Dim lstChk As New List(Of String)
        RunUi(Sub()
                  ' The first search finds nothing, and the second gives From after To; each adds
                  ' one message before being disposed.
                  Search("20200101", "20200101").Dispose()
                  Search(C_YMD2, C_YMD).Dispose()
                  Using frm As FRM_F32_001 = Search(C_YMD, C_YMD)
                      Dim sht As FarPoint.Win.Spread.SheetView = Sheet(frm)
                      ' Rows 0 and 2 are the header rows of 9001 and 9002, since every order takes
                      ' two rows. Column 3 is their check column.
                      For Each strBtn As String In {"btnAllClear_Click", "btnAllZensuu_Click", "btnAllClear_Click"}
                          Invoke(frm, strBtn, Nothing, EventArgs.Empty)
                          lstChk.Add(RowText(sht, 0, 3) & RowText(sht, 2, 3))
                      Next
                      ' With nothing checked, F5 still asks for confirmation first and then
                      ' reports that there are no lines to ship.
                      Invoke(frm, "SubF5Syori")
                  End Using
              End Sub)
        Assert.Equal({"FalseFalse", "TrueTrue", "FalseFalse"}, lstChk)
        Assert.Equal({"この条件では、出荷対象となる受注データはありませんでした。", "配達日の範囲指定が不正です。",
                      "選択したデータの出荷処理を実行してもよろしいですか？" & vbNewLine & "販売（レンタル以外）品または一括レンタル（日極一括含む）は出荷と同時に売上計上されます",
                      "出荷対象の明細が1行もありません。"}, Messages)
        AssertNothingWritten()
    End Sub

    ''' <summary>即伝の指定と画面の大きさは次の起動で戻る</summary>
    <Fact>
    Public Sub Settings_come_back_at_next_start()
        Dim strSize As String = ""
        RunUi(Sub()
                  Using frm As New FRM_F32_001
                      frm.Show()
                      DirectCast(Fld(frm, "chkSokudenKasiwatasi"), CheckBox).Checked = True
                      DirectCast(Fld(frm, "chkSokudenNouhin"), CheckBox).Checked = True
                      frm.Size = New Size(1100, 700)
                      ' Closing the form saves both check boxes and the size, and the next form's
                      ' Show restores them.
                      frm.Close()
                  End Using
                  Using frm As New FRM_F32_001
                      frm.Show()
                      strSize = frm.Width & "x" & frm.Height & " " & DirectCast(Fld(frm, "chkSokudenKasiwatasi"), CheckBox).Checked &
                                DirectCast(Fld(frm, "chkSokudenNouhin"), CheckBox).Checked
                  End Using
              End Sub)
        Assert.Equal("1100x700 TrueTrue", strSize)
    End Sub

End Class
