'------------------------------------------------------------------------------------------------------------
' D01 見積入力 のテスト : SQL Server の代わり (scripts/start-db.sh で起動) に接続して行う。
'   テスト用の会社コード M1 の行だけを使う。画面はテスト用の STA スレッドで動かす。
'------------------------------------------------------------------------------------------------------------
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Tests of the quotation screen for company M1. Each test seeds masters and numbering, drives the
''' screen through reflection on its private members, then reads the saved rows back with SQL. Every
''' table in m_strTables is cleaned for M1 before and after each test.
''' </summary>
Public Class D01Tests
    Implements IDisposable

    Private Const C_KAI As String = "M1"
    ''' <summary>
    ''' Tables cleared for M1 in both the constructor and Dispose. The tax tables M01_KAZEI_HD/BD
    ''' are not listed because they have no company column and are filled only when missing.
    ''' </summary>
    Private Shared ReadOnly m_strTables() As String = {"D01_MIT_HD", "D02_MIT_BD", "C06_DENKU", "C10_SAIBAN", "C15_UNYO", "C16_OPELOG", "M29_TANTO", "M32_TOKSK", "M37_HAIHEN", "M38_TANI", "M52_HIN", "M53_SOUKO_HIN", "M62_HIN_SYU", "R31_SOUKO_HIN"}

#Region "準備・後始末"
    Public Sub New()
        Dim strErr As String = ""
        ' Prepares the program context for program D01 and company M1 before any seeding or screen
        ' use.
        InitProgram("D01", C_KAI)
        ' Sets the shared private field m_intMyKengen on FK01 to 1 through reflection, since it
        ' cannot be reached otherwise.
        GetType(FK01).GetField("m_intMyKengen", C_FLAGS).SetValue(Nothing, 1)
        CleanKaisya(C_KAI, m_strTables)
        Exec("INSERT INTO M29_TANTO (KAISYA_CD, TAN_CD, TAN_NM, TAN_RM, SIYO_KBN) VALUES ('M1', '9999', N'管理者', N'管理者', 1)")
        ' Numbering row for document class 'C' with range 1 to 999999999; saving a quotation draws
        ' its number from here.
        Exec("INSERT INTO C10_SAIBAN (KAISYA_CD, DEN_BUNRUI, SAIBANHOU, DATA_NO, DEN_NO, MIN_NO, MAX_NO) VALUES ('M1', 'C', 1, 0, 0, 1, 999999999)")
        Exec("INSERT INTO C06_DENKU (KAISYA_CD, DENKU_CD, DENKU_RM, DEN_BNR_CD, SUR_FUGO, TANKA_FUGO, KNG_FUGO, SIYO_KBN) VALUES ('M1', 'C10', N'見積', 'C', 1, 1, 1, 1)")
        ' TAX_LAST_LINE_NO 900 is read by FK01_GetUnyoInfoComm below, so this row must exist
        ' before that call.
        Exec("INSERT INTO C15_UNYO (KAISYA_CD, PG_ID, TAN_CD, UNYO_KEY, UNYO_VAL) VALUES ('M1', '', '', 'TAX_LAST_LINE_NO', '900')")
        Exec("INSERT INTO M62_HIN_SYU (KAISYA_CD, HIN_SYU_CD, HIN_SYU_BNR, HIN_SYU_RM, SIYO_KBN) VALUES ('M1', '001', 1, N'販売', 1)")
        Exec("INSERT INTO M38_TANI (KAISYA_CD, TANI_CD, TANI_NM) VALUES ('M1', '01', N'個')")
        ' One row per HAIHEN_FL value (0 and 1) with the same code 1000, so the code resolves for
        ' both flags.
        Exec("INSERT INTO M37_HAIHEN (KAISYA_CD, HAIHEN_FL, HAIHEN_CD, HAIHEN_NM) VALUES ('M1', 0, '1000', N'配達'), ('M1', 1, '1000', N'返却')")
        ' Customer K1 is its own billing customer (SEQSK_CD K1) with TELNO and contact '9999'. The
        ' header-refill test checks the name and phone against these values.
        Exec("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, TOKSK_NM2, TOKSK_RM, SEQSK_CD, SIME_TYPE, SIME_YMD1, TAX_PROC_FL, TAX_HSU_FL, KNG_HSU_FL, SIYO_KBN, CNTER, TELNO, EIG_TNT_CD) VALUES " &
             "('M1', 'K1', N'A商事', N'本店', N'A商事', 'K1', 0, '99', 3, 0, 0, 1, 1, '03-1111-2222', '9999')")
        ' Item H1 has sale price 1000 and cost 600, kind '001' and tax code '11'. ZAIKO_YOUHI 0
        ' means warehouse input stays off unless a test changes it.
        Exec("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, HIN_NM1, HIN_RM, HIN_SYU_CD, KAZEI_URICD, TANI_NM, HURI_TNK_NUKI, URI_TNK1_NUKI, HGEN_TNK_NUKI, GENKA_HOU, SIYO_KBN, ZAIKO_YOUHI, SAITEI_ZAI, SAIDAI_ZAI) VALUES " &
             "('M1', 'H1', N'テスト商品', N'テスト商品', N'テスト', '001', '11', N'個', 1000, 1000, 600, 0, 1, 0, 0, 0)")
        ' Inserted only if the row is absent, because this table is shared across companies and
        ' Dispose does not clean it.
        Exec("INSERT INTO M01_KAZEI_HD (KAZEI, KAZEI_RM, SIYO_KBN, ZEIBUN, ZEIRIT_KBN) SELECT '11', N'課税', 1, 1, 0 WHERE NOT EXISTS (SELECT 1 FROM M01_KAZEI_HD WHERE KAZEI = '11')")
        ' Tax code 11 gets rate 10, which gives the 300 tax on 3000 in the save test.
        Exec("INSERT INTO M01_KAZEI_BD (KAZEI, TEKIYO_YMD, ZEIRIT) SELECT '11', '20191001', 10 WHERE NOT EXISTS (SELECT 1 FROM M01_KAZEI_BD WHERE KAZEI = '11')")
        ' Loads the operating settings after all C15_UNYO rows exist, so the 900 line limit is
        ' picked up.
        Assert.True(FK01_GetUnyoInfoComm(strErr) = 0, strErr)
        MDL_Main.g_Settei.Initialize()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CleanKaisya(C_KAI, m_strTables)
    End Sub
#End Region

#Region "画面の操作"
    ''' <summary>画面を開き、得意先 K1 と品目 H1 を数量 PI_Sur で1行入れる</summary>
    Private Shared Function OpenAndInput(ByVal strTokskCd As String, ByVal strHinCd As String, ByVal decSur As Decimal) As FRM_D01_001
        ' The form must be shown and its messages pumped so its Load handler has run before fields
        ' and cells are set.
        Dim frm As New FRM_D01_001
        frm.Show()
        Application.DoEvents()
        CType(Fld(frm, "txtTokskCd"), Control).Text = strTokskCd
        ' Setting Text alone is not relied on; the change handler is invoked directly so the
        ' customer lookup and header fill run now.
        Invoke(frm, "OnTokskCdChanged")
        SetCell(frm, "HIN_CD", strHinCd)
        Dim cond As FK02.gtypFK02_SearchCondHin = Nothing
        ' The item is looked up without the dialog. Only when it is found (0) is the record
        ' applied to row 0, so an unknown code such as XX leaves just the typed code.
        If FK02.FK02_Search_Hin(strHinCd, False, cond) = 0 Then Invoke(frm, "SpdInput_On_HinCd_Input", 0, FK02.gusrFK02_Hin, True, True)
        SetCell(frm, "SURYOU", decSur)
        ' Recomputes the row from quantity and unit price; for H1 with quantity 3 that gives 3 ×
        ' 1000 = 3000.
        Invoke(frm, "SpdInput_On_Tanka", 0, True)
        Return frm
    End Function

    Private Shared Function Cell(ByVal frm As FRM_D01_001, ByVal strFld As String) As Object
        Dim info As SpdComm2.gtypSpdInfo = CType(Fld(frm, "m_SpdInfo"), SpdComm2.gtypSpdInfo)
        ' Turns the field name into its index in the form's private enum eSpdFld. That index
        ' selects the position in m_SpdInfo.
        Dim intIdx As Integer = CInt([Enum].Parse(frm.GetType.GetNestedType("eSpdFld", C_FLAGS), strFld))
        ' Dan and Retu are the row and column in spd1_Main where that field is shown.
        Return CType(Fld(frm, "spd1_Main"), FarPoint.Win.Spread.SheetView).Cells(info.Fld(intIdx).Dan, info.Fld(intIdx).Retu).Value
    End Function

    Private Shared Sub SetCell(ByVal frm As FRM_D01_001, ByVal strFld As String, ByVal objVal As Object)
        Dim info As SpdComm2.gtypSpdInfo = CType(Fld(frm, "m_SpdInfo"), SpdComm2.gtypSpdInfo)
        Dim intIdx As Integer = CInt([Enum].Parse(frm.GetType.GetNestedType("eSpdFld", C_FLAGS), strFld))
        ' Writes the cell value only; no input handler runs, so callers invoke the matching
        ' SpdInput_On_* method afterwards.
        CType(Fld(frm, "spd1_Main"), FarPoint.Win.Spread.SheetView).Cells(info.Fld(intIdx).Dan, info.Fld(intIdx).Retu).Value = objVal
    End Sub
#End Region

#Region "テスト"
    <Fact>
    Public Sub 新規で入力した見積が登録され明細と合計が読み戻せる()
        RunUi(Sub()
                  Using frm As FRM_D01_001 = OpenAndInput("K1", "H1", 3)
                      Assert.Equal("A商事", CType(Fld(frm, "txtTokskNm1"), Control).Text)
                      Assert.Equal("テスト商品", CStr(Cell(frm, "HIN_NM")))
                      Assert.Equal(1000D, CDec(Cell(frm, "TANKA")))
                      Assert.Equal(3000D, CDec(Cell(frm, "KINGAKU")))
                      ' F5 saves. An empty Messages list means no error or warning was shown
                      ' during the save.
                      Invoke(frm, "SubF5Syori")
                      Assert.Empty(Messages)
                  End Using
              End Sub)
        Assert.Equal("1", Scalar("SELECT COUNT(*) FROM D01_MIT_HD WHERE KAISYA_CD = 'M1' AND TOKSK_CD = 'K1'"))
        ' MDATA_NO, not MIT_NO, is the key Read_Mit takes below.
        Dim strNo As String = Scalar("SELECT MDATA_NO FROM D01_MIT_HD WHERE KAISYA_CD = 'M1'")
        Dim hd As New CLS_D01_Mit.gtypMitHd
        Assert.Equal(0, New CLS_D01_Mit(gcnnMain).Read_Mit("M1", CInt(strNo), hd, ""))
        Assert.Single(hd.Bd)
        Assert.Equal("H1", hd.Bd(0).HIN_CD)
        Assert.Equal(3D, hd.Bd(0).SUR)
        Assert.Equal(3000D, hd.KIN_TOTAL)
        ' Tax 300 is 10% of the 3000 line total, using rate 10 seeded for tax code 11.
        Assert.Equal(300D, hd.ZEI_TOTAL)
    End Sub

    <Fact>
    Public Sub 明細の入力部品で品目コードを打ちEnterで行が埋まる()
        RunUi(Sub()
                  Using frm As New FRM_D01_001
                      frm.Show()
                      Application.DoEvents()
                      CType(Fld(frm, "txtTokskCd"), Control).Text = "K1"
                      Invoke(frm, "OnTokskCdChanged")
                      Dim info As SpdComm2.gtypSpdInfo = CType(Fld(frm, "m_SpdInfo"), SpdComm2.gtypSpdInfo)
                      Dim intIdx As Integer = CInt([Enum].Parse(frm.GetType.GetNestedType("eSpdFld", C_FLAGS), "HIN_CD"))
                      ' Opens the in-grid editor on the item-code cell; the code editor is then
                      ' read from txtEditorStr_Cd.
                      Invoke(frm, "ShowEditor", info.Fld(intIdx).Dan, info.Fld(intIdx).Retu, True, False)
                      Dim ed As TextBox = CType(Fld(frm, "txtEditorStr_Cd"), TextBox)
                      Assert.True(ed.Visible)
                      ed.Text = "H1"
                      ' Setting Text in code clears a TextBox's Modified flag, so it is set again
                      ' to make the Enter handler treat the text as user input.
                      ed.Modified = True
                      ' Enter is sent through the editor's protected OnKeyDown, which commits the
                      ' code and fills the row from the item master.
                      Invoke(ed, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                      Assert.Equal("テスト商品", CStr(Cell(frm, "HIN_NM")))
                      Assert.Equal(1000D, CDec(Cell(frm, "TANKA")))
                      ' Cost amount equals the item's cost price of 600.
                      Assert.Equal(600D, CDec(Cell(frm, "GEN_KINGAKU")))
                  End Using
              End Sub)
    End Sub

    <Fact>
    Public Sub 得意先なしや品目不明の見積は登録されない()
        RunUi(Sub()
                  ' Empty customer and unknown item XX; the item row is never filled because the
                  ' lookup fails.
                  Using frm As FRM_D01_001 = OpenAndInput("", "XX", 1)
                      Invoke(frm, "SubF5Syori")
                  End Using
              End Sub)
        ' Checked after the screen is closed; the customer check produces this message and the
        ' save is refused.
        Assert.Contains("得意先を入力してください", Messages)
        Assert.Equal("0", Scalar("SELECT COUNT(*) FROM D01_MIT_HD WHERE KAISYA_CD = 'M1'"))
    End Sub

    ''' <summary>見積を1件登録し、その見積No を返す</summary>
    Private Shared Function SaveOne() As String
        RunUi(Sub()
                  Using frm As FRM_D01_001 = OpenAndInput("K1", "H1", 3)
                      Invoke(frm, "SubF5Syori")
                  End Using
              End Sub)
        ' In a freshly cleaned company exactly one quotation exists, so the largest number is the
        ' one just saved.
        Return Scalar("SELECT MAX(MIT_NO) FROM D01_MIT_HD WHERE KAISYA_CD = 'M1'")
    End Function

    <Fact>
    Public Sub 明細の品種が登録され修正で開くと出る()
        Dim strNo As String = SaveOne()
        Assert.Equal("001", Scalar("SELECT HIN_SYU_CD FROM D02_MIT_BD WHERE KAISYA_CD = 'M1'"))
        RunUi(Sub()
                  Using frm As New FRM_D01_001
                      frm.Show()
                      ' The mode must be set before LoadMit, which loads the saved quotation for
                      ' editing in that mode.
                      Invoke(frm, "SubModeEdit_1", FRM_D01_001.MyMode.Edit_1)
                      Assert.Equal(0, Invoke(frm, "LoadMit", strNo))
                      Assert.Equal("001", CStr(Cell(frm, "HIN_SYU_CD")))
                  End Using
              End Sub)
    End Sub

    <Fact>
    Public Sub 登録の後に同じ得意先を入れるとヘッダーが埋まり登録される()
        RunUi(Sub()
                  Using frm As FRM_D01_001 = OpenAndInput("K1", "H1", 3)
                      Invoke(frm, "SubF5Syori")
                      ' After a save the same customer code is entered again. The header must be
                      ' filled again for the second quotation to carry the name and phone.
                      CType(Fld(frm, "txtTokskCd"), Control).Text = "K1"
                      Invoke(frm, "OnTokskCdChanged")
                      Assert.Equal("A商事", CType(Fld(frm, "txtTokskNm1"), Control).Text)
                      SetCell(frm, "HIN_CD", "H1")
                      Dim cond As FK02.gtypFK02_SearchCondHin = Nothing
                      FK02.FK02_Search_Hin("H1", False, cond)
                      Invoke(frm, "SpdInput_On_HinCd_Input", 0, FK02.gusrFK02_Hin, True, True)
                      Invoke(frm, "SubF5Syori")
                  End Using
              End Sub)
        ' Both saved headers must hold K1's name and phone, so the second save also took its
        ' header from the customer master.
        Assert.Equal("2", Scalar("SELECT COUNT(*) FROM D01_MIT_HD WHERE KAISYA_CD = 'M1' AND TOKSK_NM1 = N'A商事' AND TELNO = '03-1111-2222'"))
    End Sub

    <Fact>
    Public Sub 修正で変えた数量が読み戻せ削除で見積が消える()
        Dim strNo As String = SaveOne()
        RunUi(Sub()
                  Using frm As New FRM_D01_001
                      frm.Show()
                      Invoke(frm, "SubModeEdit_1", FRM_D01_001.MyMode.Edit_1)
                      Assert.Equal(0, Invoke(frm, "LoadMit", strNo))
                      ' Raising quantity from 3 to 5 and recomputing gives 5 × 1000 = 5000.
                      SetCell(frm, "SURYOU", 5D)
                      Invoke(frm, "SpdInput_On_Tanka", 0, True)
                      Assert.Equal(5000D, CDec(Cell(frm, "KINGAKU")))
                      Invoke(frm, "SubF5Syori")
                  End Using
              End Sub)
        ' Values are formatted with "0" so trailing decimal zeros from the database do not affect
        ' the comparison.
        Assert.Equal("5", CDec(Scalar("SELECT SUR FROM D02_MIT_BD WHERE KAISYA_CD = 'M1'")).ToString("0"))
        Assert.Equal("5000", CDec(Scalar("SELECT KIN_TOTAL FROM D01_MIT_HD WHERE KAISYA_CD = 'M1'")).ToString("0"))
        RunUi(Sub()
                  Using frm As New FRM_D01_001
                      frm.Show()
                      ' Delete_1 mode with F5 removes the loaded quotation; header and lines are
                      ' both checked below.
                      Invoke(frm, "SubModeEdit_1", FRM_D01_001.MyMode.Delete_1)
                      Assert.Equal(0, Invoke(frm, "LoadMit", strNo))
                      Invoke(frm, "SubF5Syori")
                  End Using
              End Sub)
        Assert.Equal("0", Scalar("SELECT COUNT(*) FROM D01_MIT_HD WHERE KAISYA_CD = 'M1'"))
        Assert.Equal("0", Scalar("SELECT COUNT(*) FROM D02_MIT_BD WHERE KAISYA_CD = 'M1'"))
    End Sub

    <Fact>
    Public Sub 複写で新しい番号の見積が同じ明細で登録される()
        Dim strNo As String = SaveOne()
        RunUi(Sub()
                  Using frm As New FRM_D01_001
                      frm.Show()
                      Invoke(frm, "SubModeEdit_1", FRM_D01_001.MyMode.Edit_1)
                      Assert.Equal(0, Invoke(frm, "LoadMit", strNo))
                      ' F9 copies the loaded quotation, so the following F5 saves it under a new
                      ' number.
                      Invoke(frm, "SubF9Syori")
                      Invoke(frm, "SubF5Syori")
                  End Using
              End Sub)
        Assert.Equal("2", Scalar("SELECT COUNT(DISTINCT MIT_NO) FROM D01_MIT_HD WHERE KAISYA_CD = 'M1'"))
        ' Two H1 lines: the original and the copy's.
        Assert.Equal("2", Scalar("SELECT COUNT(*) FROM D02_MIT_BD WHERE KAISYA_CD = 'M1' AND HIN_CD = 'H1'"))
    End Sub

    <Fact>
    Public Sub 販売品目の行はレンタル用のセルが入力できない()
        RunUi(Sub()
                  Using frm As FRM_D01_001 = OpenAndInput("K1", "H1", 1)
                      Dim info As SpdComm2.gtypSpdInfo = CType(Fld(frm, "m_SpdInfo"), SpdComm2.gtypSpdInfo)
                      Dim sheet As FarPoint.Win.Spread.SheetView = CType(Fld(frm, "spd1_Main"), FarPoint.Win.Spread.SheetView)
                      ' Applies the per-row cell lock rules to row 0 before reading the lock
                      ' state.
                      Invoke(frm, "SpdSetCellState_OneLine", 0)
                      ' For a sales-kind item (kind class 1), the field at index 12 must be locked
                      ' and the one at index 2 open.
                      Assert.False(SpdComm.GetCellState_Editable(sheet, info.Fld(12).Dan, info.Fld(12).Retu))
                      Assert.True(SpdComm.GetCellState_Editable(sheet, info.Fld(2).Dan, info.Fld(2).Retu))
                  End Using
              End Sub)
    End Sub
    <Fact>
    Public Sub 即時印刷で見積書が見積の値で書き出される()
        Dim strNo As String = SaveOne()
        ' A unique temporary folder so output from another run cannot be found by mistake.
        Dim strWork As String = IO.Path.Combine(IO.Path.GetTempPath(), "D01Tests_" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(strWork)
        ' Output of the print is written under gstrMyTmpDirNm, so the file is looked for in this
        ' folder.
        gstrMyTmpDirNm = strWork
        ' Arguments for PrintJikko_DL01 in order: Nothing, the quotation's MDATA_NO, False and an
        ' empty string.
        Dim args() As Object = {Nothing, CInt(Scalar("SELECT MDATA_NO FROM D01_MIT_HD WHERE KAISYA_CD = 'M1'")), False, ""}
        ' The print module is found by name in the screen's assembly and run on the UI thread; 0
        ' means success.
        RunUi(Sub() Assert.Equal(0, InvokeModule(GetType(FRM_D01_001).Assembly, "MDL_DL01_001", "PrintJikko_DL01", args)))
        ' The completion message must name the file 見積書_ plus the quotation number.
        Assert.Contains(Messages, Function(m) m.Contains("見積書_" & strNo))
        Using wb As New ClosedXML.Excel.XLWorkbook(IO.Path.Combine(strWork, "見積書_" & strNo & ".xlsx"))
            Dim ws = wb.Worksheet("見積書")
            Assert.Equal(strNo, ws.Cell("B3").GetString)
            ' Both customer name parts are joined with a space.
            Assert.Equal("A商事 本店", ws.Cell("B4").GetString)
            Assert.Equal("H1", ws.Cell("A8").GetString)
            Assert.Equal(3000D, ws.Cell("F8").GetValue(Of Decimal))
            ' 3300 is the 3000 line total plus 300 tax.
            Assert.Equal(3300D, ws.Cell("F31").GetValue(Of Decimal))
        End Using
        IO.Directory.Delete(strWork, True)
    End Sub
    <Fact>
    Public Sub 同じ番号の見積が複数あれば一覧から選んだ見積が読み込まれる()
        Dim strNo As String = SaveOne()
        ' A second header with the same MIT_NO but MDATA_NO 99, so loading by number finds two
        ' quotations.
        Exec("INSERT INTO D01_MIT_HD (KAISYA_CD, MDATA_NO, MIT_NO, DEN_YMD, MIT_STATE, TOKSK_CD, TOKSK_NM1, KENMEI, TAX_PROC_FL, CNTER) VALUES ('M1', 99, '" & strNo & "', '20250101', 1, 'K1', N'A商事', N'別の見積', 3, 0)")
        Dim intRows As Integer = 0
        ' The handler is set before the screen runs, so the list dialog shown during LoadMit is
        ' answered by choosing the second row and closing with OK.
        OnDialog = Sub(dlg As Form)
                       Dim grd As DataGridView = dlg.Controls.OfType(Of DataGridView).Single
                       intRows = grd.Rows.Count
                       grd.CurrentCell = grd.Rows(1).Cells(0)
                       dlg.DialogResult = DialogResult.OK
                   End Sub
        RunUi(Sub()
                  Using frm As New FRM_D01_001
                      frm.Show()
                      Invoke(frm, "SubModeEdit_1", FRM_D01_001.MyMode.Edit_1)
                      Assert.Equal(0, Invoke(frm, "LoadMit", strNo))
                      ' The name 別の見積 shows that the row chosen from the list was loaded.
                      Assert.Equal("別の見積", CType(Fld(frm, "txtKenmei"), Control).Text)
                  End Using
              End Sub)
        ' Both quotations with the number were listed.
        Assert.Equal(2, intRows)
    End Sub

    <Fact>
    Public Sub 見積日を変えると倉庫を使わない移動平均の品目の原単価は標準原価のまま()
        ' GENKA_HOU 2 switches H1 to the method this test covers; warehouse use is left off.
        Exec("UPDATE M52_HIN SET GENKA_HOU = 2 WHERE KAISYA_CD = 'M1' AND HIN_CD = 'H1'")
        RunUi(Sub()
                  Using frm As FRM_D01_001 = OpenAndInput("K1", "H1", 1)
                      Assert.Equal(600D, CDec(Cell(frm, "GEN_TANKA")))
                      CType(Fld(frm, "txtDenYmd"), GrapeCity.Win.Editors.GcDateTime).Value = Today.AddDays(-1)
                      ' A new quotation date must leave the cost at the 600 master price.
                      Invoke(frm, "OnKjnDateChanged")
                      Assert.Equal(600D, CDec(Cell(frm, "GEN_TANKA")))
                  End Using
              End Sub)
    End Sub

    <Fact>
    Public Sub 日極の行は開始日を変えると日数と金額が計算し直され保証単価で保証金額が出る()
        ' Kind class 111 gives a day-rate item.
        Exec("INSERT INTO M62_HIN_SYU (KAISYA_CD, HIN_SYU_CD, HIN_SYU_BNR, HIN_SYU_RM, SIYO_KBN) VALUES ('M1', '111', 111, N'日極', 1)")
        ' R1 has a day price of 50 and HOSYO_TYPE_FL 1. Its guarantee tax code is 11, which is
        ' checked later.
        Exec("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, HIN_NM1, HIN_RM, HIN_SYU_CD, KAZEI_URICD, KAZEI_URICD_HOSYO, TANI_NM, HURI_TNK_NUKI_HI, URI_TNK1_NUKI_HI, HOSYO_TYPE_FL, GENKA_HOU, SIYO_KBN, ZAIKO_YOUHI) VALUES " &
             "('M1', 'R1', N'日極品', N'日極品', N'日極', '111', '11', '11', N'台', 50, 50, 1, 0, 1, 0)")
        RunUi(Sub()
                  Using frm As FRM_D01_001 = OpenAndInput("K1", "R1", 2)
                      ' Adds rows so the grid has space after the entered line.
                      Invoke(frm, "SpdAddNewRow", 2)
                      CType(Fld(frm, "txtStartYmd"), GrapeCity.Win.Editors.GcDateTime).Value = #12/1/2026#
                      Invoke(frm, "OnKjnDateChanged")
                      SetCell(frm, "HENK_YMD", "2026/12/20")
                      Invoke(frm, "SpdInput_On_HenkYmd", 0, True)
                      ' Start on day 1 and return on day 20 give 20 days, so both ends are
                      ' counted. The amount is 2 units × 50 × 20 = 2000.
                      Assert.Equal(20D, CDec(Cell(frm, "NISSU")))
                      Assert.Equal(2000D, CDec(Cell(frm, "KINGAKU")))
                      CType(Fld(frm, "txtStartYmd"), GrapeCity.Win.Editors.GcDateTime).Value = #12/11/2026#
                      ' The start moves to day 11 with the same return. The row is recomputed to
                      ' 10 days and 2 × 50 × 10 = 1000.
                      Invoke(frm, "OnKjnDateChanged")
                      Assert.Equal(10D, CDec(Cell(frm, "NISSU")))
                      Assert.Equal(1000D, CDec(Cell(frm, "KINGAKU")))
                      Assert.Equal("11", CStr(Cell(frm, "KAZEI_URICD_HOSYO")))
                      SetCell(frm, "HOSYO_TANKA", 200D)
                      Invoke(frm, "SpdInput_On_HosyoTanka", 0, True)
                      ' The expected 4000 equals guarantee price 200 × 2 units × 10 days.
                      Assert.Equal(4000D, CDec(Cell(frm, "HOSYO_KINGAKU")))
                      ' Each help text is read from lblSetumei after ShowSetumei for that cell.
                      Assert.Equal("【日数】貸出期間の日数が自動表示されます", ShowHelp(frm, "NISSU"))
                      Assert.Equal("【返却予定日】貸出期間の返却予定日です", ShowHelp(frm, "HENK_YMD"))
                  End Using
              End Sub)
    End Sub

    <Fact>
    Public Sub 在庫要否ありの品目は倉庫が入力でき倉庫の現在庫が出る()
        ' With ZAIKO_YOUHI set, the warehouse column can be used for H1 when warehouse use is on
        ' globally.
        Exec("UPDATE M52_HIN SET ZAIKO_YOUHI = 1 WHERE KAISYA_CD = 'M1' AND HIN_CD = 'H1'")
        Exec("INSERT INTO M53_SOUKO_HIN (KAISYA_CD, SOUKO_CD, HIN_CD, SAITEI_ZAI, SAIDAI_ZAI) VALUES ('M1', '01', 'H1', 5, 100)")
        ' One stock record of 25 for H1 in warehouse 01, shown as the current stock below.
        Exec("INSERT INTO R31_SOUKO_HIN (KAISYA_CD, SOUKO_CD, HIN_CD, DEN_YMD, INOUT_YMD, SUR) VALUES ('M1', '01', 'H1', '20250101', '20250101', 25)")
        ' A global switch. The Finally block sets it back to Nashi so later tests do not see
        ' warehouse use switched on.
        gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari
        Try
            RunUi(Sub()
                      Using frm As FRM_D01_001 = OpenAndInput("K1", "H1", 1)
                          Dim info As SpdComm2.gtypSpdInfo = CType(Fld(frm, "m_SpdInfo"), SpdComm2.gtypSpdInfo)
                          Invoke(frm, "SpdSetCellState_OneLine", 0)
                          ' The field at index 6 must be editable once both the item and the
                          ' global switch allow warehouses.
                          Assert.True(SpdComm.GetCellState_Editable(CType(Fld(frm, "spd1_Main"), FarPoint.Win.Spread.SheetView), info.Fld(6).Dan, info.Fld(6).Retu))
                          SetCell(frm, "SOUKO_CD", "01")
                          Invoke(frm, "ShowGenZaiko", 0)
                          Assert.Equal("現在庫 01 H1：25", CType(Fld(frm, "lblGenZaiko"), Control).Text)
                      End Using
                  End Sub)
        Finally
            gunyUSE_SOUKO = FKDef.genmKyokaKbn.Nashi
        End Try
    End Sub

    <Fact>
    Public Sub 保存した文字の大きさで開きタイトルメニューが出る()
        ' Saved font size for program D01 and user 9999, read when the form opens.
        Exec("INSERT INTO C15_UNYO (KAISYA_CD, PG_ID, TAN_CD, UNYO_KEY, UNYO_VAL) VALUES ('M1', 'D01', '9999', 'FormFontSize', '12')")
        RunUi(Sub()
                  Using frm As New FRM_D01_001
                      frm.Show()
                      Application.DoEvents()
                      Assert.Equal(12.0F, frm.Font.Size)
                      Assert.True(CType(Fld(frm, "titleMenu"), MenuStrip).Visible)
                  End Using
              End Sub)
    End Sub

    ''' <summary>明細の項目の説明を出して返す</summary>
    Private Shared Function ShowHelp(ByVal frm As FRM_D01_001, ByVal strFld As String) As String
        ' Looks up the field's grid position the same way Cell does.
        Dim info As SpdComm2.gtypSpdInfo = CType(Fld(frm, "m_SpdInfo"), SpdComm2.gtypSpdInfo)
        Dim intIdx As Integer = CInt([Enum].Parse(frm.GetType.GetNestedType("eSpdFld", C_FLAGS), strFld))
        ' ShowSetumei takes the grid name and the cell's row and column and writes the help text
        ' into lblSetumei.
        Invoke(frm, "ShowSetumei", "spd1", info.Fld(intIdx).Dan, info.Fld(intIdx).Retu)
        Return CType(Fld(frm, "lblSetumei"), Control).Text
    End Function
#End Region

End Class
