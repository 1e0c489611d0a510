'------------------------------------------------------------------------------------------------------------
' D11 売上入力 のテスト : SQL Server の代わり (scripts/start-db.sh で起動) に接続して行う。
'   テスト用の会社コード D1 の行だけを使う。画面はテスト用の STA スレッドで動かし、
'   出たメッセージボックスは文言を記録して閉じる (Yes/No は m_ansYesNo で答える)。
'------------------------------------------------------------------------------------------------------------
Imports System.IO

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Partial Public Class D11Tests
    Implements IDisposable

    ''' <summary>
    ''' Every Clean delete is limited to this code, so tests touch only their own rows. Seed and
    ''' many test statements write the literal 'D1' instead of this constant, so the two must change
    ''' together.
    ''' </summary>
    Private Const C_KAI As String = "D1"
    ''' <summary>
    ''' Used for every reflection lookup, so private and shared members of the form and modules can
    ''' be reached. Fld and Invoke add DeclaredOnly so they can walk base types one level at a time.
    ''' </summary>
    Private Const C_FLAGS As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static
    Private Shared ReadOnly m_strYmd As String = Today.ToString("yyyyMMdd")

    ''' <summary>
    ''' Holds the text of each message box that CloseDialogs closed, in the order shown. RunUi
    ''' appends the whole list to a failure, and tests clear it before checking one step so older
    ''' boxes can't satisfy the assertion.
    ''' </summary>
    Private ReadOnly m_lstMsg As New List(Of String)
    ''' <summary>
    ''' Compared with button captions through the enum name, so "Yes" or "No" only matches a button
    ''' whose text is exactly that. When no button matches, CloseDialogs falls back to OK.
    ''' </summary>
    Private m_ansYesNo As DialogResult = DialogResult.Yes
    ''' <summary>
    ''' Called once for each modal form that is not a message box. Tests set it just before the
    ''' action that opens the dialog and reset it to Nothing afterwards, so later dialogs are left
    ''' alone.
    ''' </summary>
    Private m_onDialog As Action(Of Form) = Nothing
    ''' <summary>
    ''' A GUID-named folder per test instance, so the ini file the screen writes never collides
    ''' between tests. Dispose removes it.
    ''' </summary>
    Private ReadOnly m_strWork As String = Path.Combine(Path.GetTempPath(), "D11Tests_" & Guid.NewGuid.ToString("N"))

#Region "準備・後始末"
    ''' <summary>
    ''' Runs before every test, because xUnit creates a new instance for each one. It sets the
    ''' program globals, opens the shared connection once, replaces this company's rows and then
    ''' loads the operation info. The info is loaded last so it reflects the freshly seeded rows.
    ''' </summary>
    Public Sub New()
        Dim strErr As String = ""
        gstrPgID = "D11"
        ' Zero means success. strErr carries the reason into the assertion message, the same
        ' pattern used for every call that returns a code.
        Assert.True(FK01_Initialize(False, strErr) = 0, strErr)
        gstrKaiCd = C_KAI
        gstrInpMan = "9999"
        gstrTanmatu = "D11TEST"
        gstrTanmatuName = "端末テスト"
        ' StartArguments_QuickEdit_OpensSlipInEdit replaces this with a longer array, and the next
        ' constructor puts the one-element form back.
        gstrAddParam = New String() {gstrTanmatuName}
        gstrInpYaku = "0"
        Directory.CreateDirectory(m_strWork)
        gstrMyPgIniFullPath = Path.Combine(m_strWork, "FkHb_D11.ini")
        ' The connection is a global reused by every test in the process, so it is opened only
        ' when still Nothing. The server comes from MITERIO_SQL_SERVER, or the loopback address
        ' when that variable is unset.
        If gcnnMain Is Nothing Then
            gcnnMain = New Com01
            Assert.True(gcnnMain.Open(If(Environment.GetEnvironmentVariable("MITERIO_SQL_SERVER"), "127.0.0.1"), "MiteRio", "sa", "MiteRio", strErr) = 0, strErr)
        End If
        ' The field is private and shared, so it is set through reflection. Its value persists for
        ' all later tests in the process.
        GetType(FK01).GetField("m_intMyKengen", C_FLAGS).SetValue(Nothing, 1)
        ' Clean runs before Seed so that rows left by a run that stopped before Dispose can't make
        ' the inserts fail.
        Clean()
        Seed()
        Assert.True(FK01_GetUnyoInfoComm(strErr) = 0, strErr)
    End Sub

    ''' <summary>
    ''' Removes this test's rows and its temp folder. An exception from the folder delete is
    ''' swallowed, so a test that already passed still passes.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        Try
            Directory.Delete(m_strWork, True)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Deletes by company code from seeded tables and from tables that only the screen fills.
    ''' RunSql's return code is not asserted here, unlike Exec, so a failed delete does not stop the
    ''' loop.
    ''' </summary>
    Private Shared Sub Clean()
        For Each strTbl As String In {"D11_URI_HD", "D12_URI_BD", "R31_SOUKO_HIN", "C06_DENKU", "C10_SAIBAN", "C14_ACTIVE_PG", "C15_UNYO", "C16_OPELOG",
                                      "M29_TANTO", "M32_TOKSK", "M33_GENBA", "M37_HAIHEN", "M38_TANI", "M42_SIRSK", "M50_SOUKO", "M52_HIN", "M62_HIN_SYU"}
            gcnnMain.RunSql("DELETE FROM " & strTbl & " WHERE KAISYA_CD = '" & C_KAI & "'")
        Next
    End Sub

    ''' <summary>得意先 K1（伝票毎外税）・K2（請求時外税）（請求先は自身）、商品 H1（売価 1,000・原価 600）・H2（在庫管理・最低在庫 5）、倉庫 01 に H2 の在庫 8</summary>
    Private Shared Sub Seed()
        ' Each insert goes through Exec, so a failed insert stops the test with the server message
        ' and the SQL.
        Exec("INSERT INTO M29_TANTO (KAISYA_CD, TAN_CD, TAN_NM, TAN_RM, SIYO_KBN) VALUES ('D1', '9999', N'管理者', N'管理者', 1)")
        ' The number row for class '5', which matches DEN_BNR_CD of the slip codes below. Tests
        ' expect the first saved slip to show number 1 and the next to show 2.
        Exec("INSERT INTO C10_SAIBAN (KAISYA_CD, DEN_BUNRUI, SAIBANHOU, DATA_NO, DEN_NO, MIN_NO, MAX_NO) VALUES ('D1', '5', 1, 0, 0, 1, 999999999)")
        Exec("INSERT INTO C06_DENKU (KAISYA_CD, DENKU_CD, DENKU_RM, DEN_BNR_CD, SUR_FUGO, TANKA_FUGO, KNG_FUGO, SIYO_KBN) VALUES " &
             "('D1', '510', N'掛売上', '5', 1, 1, 1, 1), ('D1', '590', N'摘要', '5', 0, 0, 0, 1)")
        ' Settings rows have an empty PG_ID and TAN_CD. The ZEI_CD value 'ZEI' is the HIN_CD that
        ' NewSlip_ItemFillsLine_F5Saves_AndOffersNextNumber looks up to find the tax line.
        Exec("INSERT INTO C15_UNYO (KAISYA_CD, PG_ID, TAN_CD, UNYO_KEY, UNYO_VAL) VALUES ('D1', '', '', 'TAX_LAST_LINE_NO', '900'), ('D1', '', '', 'ZEI_CD', 'ZEI')")
        Exec("INSERT INTO M37_HAIHEN (KAISYA_CD, HAIHEN_FL, HAIHEN_CD, HAIHEN_NM) VALUES ('D1', 0, '1000', N'配達')")
        Exec("INSERT INTO M62_HIN_SYU (KAISYA_CD, HIN_SYU_CD, HIN_SYU_BNR, HIN_SYU_RM, SIYO_KBN) VALUES ('D1', '001', 1, N'販売', 1)")
        Exec("INSERT INTO M38_TANI (KAISYA_CD, TANI_CD, TANI_NM) VALUES ('D1', '01', N'個')")
        Exec("INSERT INTO M50_SOUKO (KAISYA_CD, SOUKO_CD, SOUKO_RM) VALUES ('D1', '01', N'本社')")
        ' Each customer is its own SEQSK_CD. K1 and K2 differ in TAX_PROC_FL (3 and 1), which
        ' gives the two tax handlings named in the summary.
        Exec("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, TOKSK_NM2, TOKSK_RM, SEQSK_CD, SIME_TYPE, SIME_YMD1, TAX_PROC_FL, TAX_HSU_FL, KNG_HSU_FL, SIYO_KBN, CNTER) VALUES " &
             "('D1', 'K1', N'A商事', N'', N'A商事', 'K1', 0, '99', 3, 0, 0, 1, 1), ('D1', 'K2', N'B建設', N'', N'B建設', 'K2', 0, '99', 1, 0, 0, 1, 1)")
        ' H1 prices drive the worked numbers in the tests: 3 × 1000 = 3000 sales and 3 × 600 =
        ' 1800 cost. H2 has ZAIKO_YOUHI 1 and SAITEI_ZAI 5, which
        ' ZaikoCheck_WarnsBelowMinimumStock_FromCalcGenZaiko relies on.
        Exec("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, HIN_NM1, HIN_RM, HIN_SYU_CD, KAZEI_URICD, TANI_NM, HURI_TNK_NUKI, URI_TNK1_NUKI, HGEN_TNK_NUKI, GENKA_HOU, SIYO_KBN, ZAIKO_YOUHI, SAITEI_ZAI, SAIDAI_ZAI) VALUES " &
             "('D1', 'H1', N'テスト商品', N'テスト商品', N'テスト', '001', '11', N'個', 1000, 1000, 600, 0, 1, 0, 0, 0), " &
             "('D1', 'H2', N'在庫商品', N'在庫商品', N'在庫', '001', '11', N'個', 500, 500, 300, 0, 1, 1, 5, 0)")
        ' The only stock movement for H2: 8 in warehouse 01, dated long before any slip date. The
        ' stock test subtracts its sale quantity from this 8.
        Exec("INSERT INTO R31_SOUKO_HIN (KAISYA_CD, DEN_BNR_CD, DATA_NO, MEI_SEQ, INOUT_YMD, SOUKO_CD, HIN_CD, SUR) VALUES ('D1', '3', 1, 1, '20000101', '01', 'H2', 8)")
    End Sub

    Private Shared Sub Exec(ByVal strSql As String)
        Assert.True(gcnnMain.RunSql(strSql) = 0, gcnnMain.ErrMsg & vbCrLf & strSql)
    End Sub

    ''' <summary>
    ''' Returns the first column of the first row as a string. It throws when the query returns no
    ''' rows. A NULL value becomes "" because DBNull.ToString is empty, which the '+'-concatenation
    ''' checks rely on.
    ''' </summary>
    Private Shared Function Scalar(ByVal strSql As String) As String
        Dim ds As New DataSet
        Assert.True(gcnnMain.ExecuteAdapter(strSql, ds, "W") = 0, gcnnMain.ErrMsg & vbCrLf & strSql)
        Return ds.Tables("W").Rows(0)(0).ToString
    End Function
#End Region

#Region "画面の操作"
    ''' <summary>
    '''     画面をテスト用の STA スレッドで動かす (メッセージボックスは記録して閉じる)。
    '''     更新のバックグラウンド処理は完了を最初に画面を作ったスレッドへ送るので、全テストで同じスレッドを使う。</summary>
    Private Shared ReadOnly m_queUi As New System.Collections.Concurrent.BlockingCollection(Of Action)
    ''' <summary>
    ''' Created on the first RunUi and never stopped. IsBackground keeps it from holding the test
    ''' process open after the run.
    ''' </summary>
    Private Shared m_thUi As Threading.Thread

    ''' <summary>
    ''' Queues body to the UI thread, blocks up to 180 s for it, and rethrows any exception on the
    ''' test thread. Inside the queued action, a 100 ms WinForms timer calls CloseDialogs; its ticks
    ''' still arrive while a modal box runs its own message loop on that thread.
    ''' </summary>
    Private Sub RunUi(ByVal body As Action)
        Dim exErr As Exception = Nothing
        Dim evtDone As New Threading.ManualResetEvent(False)
        ' The unlocked check is enough because DisableTestParallelization makes tests call RunUi
        ' one at a time.
        If m_thUi Is Nothing Then
            m_thUi = New Threading.Thread(Sub()
                                              ' Blocks until the next action arrives and runs
                                              ' actions strictly one after another, in the order
                                              ' added.
                                              For Each act As Action In m_queUi.GetConsumingEnumerable
                                                  act()
                                              Next
                                          End Sub) With {.IsBackground = True}
            ' The apartment state must be set before Start. Windows Forms dialogs need an STA
            ' thread.
            m_thUi.SetApartmentState(Threading.ApartmentState.STA)
            m_thUi.Start()
        End If
        m_queUi.Add(Sub()
                        ' The Tick event makes this a Windows Forms timer. It must be created
                        ' inside the queued action so it belongs to the UI thread's message loop.
                        Dim tmr As New Timer With {.Interval = 100}
                        AddHandler tmr.Tick, AddressOf CloseDialogs
                        tmr.Start()
                        Try
                            body()
                        Catch ex As Exception
                            exErr = ex
                        Finally
                            ' The timer is disposed before the event is signalled, so no tick from
                            ' this test can land in the next one.
                            tmr.Dispose()
                            evtDone.Set()
                        End Try
                    End Sub)
        ' 180000 ms is three minutes. After a timeout the body may still be running on the UI
        ' thread and would hold up every later queued test.
        Assert.True(evtDone.WaitOne(180000), "画面の処理が終わりません")
        ' Wraps the error instead of rethrowing it, so the UI-thread stack trace (ToString) and
        ' every message box text seen so far reach the test output.
        If exErr IsNot Nothing Then Throw New Exception(exErr.ToString & vbCrLf & String.Join(vbCrLf, m_lstMsg))
    End Sub

    ''' <summary>
    ''' OpenForms is copied to a list first, because clicking a button closes a form and would
    ''' change the collection during the loop. Tag marks forms already handled, so a box that is
    ''' still closing on the next tick is not recorded or clicked twice.
    ''' </summary>
    Private Sub CloseDialogs(sender As Object, e As EventArgs)
        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList
            ' Message boxes are recognised by type name alone, and their text is read from the
            ' private field msgbox_text.
            If frm.GetType.Name = "MessageBoxForm" Then
                If frm.Tag IsNot Nothing Then Continue For
                frm.Tag = True
                m_lstMsg.Add(CStr(frm.GetType.GetField("msgbox_text", C_FLAGS).GetValue(frm)))
                '（はい/いいえ の時は m_ansYesNo のボタンを押す）
                Dim lstBtn As List(Of Button) = frm.Controls.OfType(Of Button).ToList
                ' For example, with m_ansYesNo = No the code presses the "No" button. If there is
                ' none it presses "OK". If neither exists, setting DialogResult closes the modal
                ' form directly.
                Dim btnAns As Button = lstBtn.FirstOrDefault(Function(b) b.Text = m_ansYesNo.ToString)
                If btnAns Is Nothing Then btnAns = lstBtn.FirstOrDefault(Function(b) b.Text = DialogResult.OK.ToString)
                If btnAns Is Nothing Then frm.DialogResult = DialogResult.OK Else btnAns.PerformClick()
            ElseIf frm.Modal AndAlso frm.Tag Is Nothing AndAlso m_onDialog IsNot Nothing Then
                frm.Tag = True
                Dim frmDlg As Form = frm
                frm.BeginInvoke(Sub() m_onDialog(frmDlg))
            End If
        Next
    End Sub

    ''' <summary>画面を作って表示する</summary>
    Private Shared Function NewForm() As FRM_D11_001
        ' Asserts that construction did not leave DialogResult at Abort before the form is used.
        ' Show followed by DoEvents lets Load and Shown work finish before any test input.
        Dim frm As New FRM_D11_001
        Assert.NotEqual(DialogResult.Abort, frm.DialogResult)
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>
    ''' Searches declared fields from the runtime type up through its base types. At each level it
    ''' also tries the name prefixed with "_", the name VB gives the field behind a WithEvents
    ''' control or auto-property. A name missing at every level raises MissingFieldException with
    ''' that name.
    ''' </summary>
    Private Shared Function Fld(ByVal obj As Object, ByVal strNm As String) As Object
        Dim t As Type = obj.GetType
        Do Until t Is Nothing
            Dim fi As FieldInfo = If(t.GetField(strNm, C_FLAGS Or BindingFlags.DeclaredOnly), t.GetField("_" & strNm, C_FLAGS Or BindingFlags.DeclaredOnly))
            If fi IsNot Nothing Then Return fi.GetValue(obj)
            t = t.BaseType
        Loop
        Throw New MissingFieldException(strNm)
    End Function

    ''' <summary>
    ''' At each type level, takes the method declared there with that name. GetMethod throws
    ''' AmbiguousMatchException when that level has overloads of it.
    ''' </summary>
    Private Shared Function Invoke(ByVal obj As Object, ByVal strNm As String, ParamArray args() As Object) As Object
        ' Passing a lone Nothing to a ParamArray gives a null array. It becomes one Nothing
        ' argument, so Invoke(frm, "CellUpdateFromEditor", Nothing) passes Nothing as the first
        ' parameter.
        If args Is Nothing Then args = New Object() {Nothing}
        Dim t As Type = obj.GetType
        Do Until t Is Nothing
            Dim mi As MethodInfo = t.GetMethod(strNm, C_FLAGS Or BindingFlags.DeclaredOnly)
            If mi IsNot Nothing Then
                Dim prm() As ParameterInfo = mi.GetParameters
                Dim objArgs(prm.Length - 1) As Object
                For i As Integer = 0 To prm.Length - 1
                    ' Trailing arguments not supplied take the parameter's DefaultValue. For
                    ' example, Fkey calls "SubF5Syori" with no args, so any optional parameters
                    ' get their defaults. A non-optional parameter gets DBNull.Value and the call
                    ' fails.
                    objArgs(i) = If(i < args.Length, args(i), prm(i).DefaultValue)
                Next
                ' The call gets objArgs, a copy, so values written to ByRef parameters never reach
                ' the caller's args. The stock test calls mi.Invoke itself when it needs that
                ' output.
                Return mi.Invoke(obj, objArgs)
            End If
            t = t.BaseType
        Loop
        Throw New MissingMethodException(strNm)
    End Function

    Private Shared Function Ctl(ByVal frm As FRM_D11_001, ByVal strNm As String) As Control
        Return DirectCast(Fld(frm, strNm), Control)
    End Function

    ''' <summary>
    ''' Returns the name of the current mode value, such as "Add_1", "Edit_2" or "Delete_2", which
    ''' tests compare as strings.
    ''' </summary>
    Private Shared Function Mode(ByVal frm As FRM_D11_001) As String
        Return Fld(frm, "m_Mode").ToString
    End Function

    Private Shared Function Sheet(ByVal frm As FRM_D11_001) As FarPoint.Win.Spread.SheetView
        Return DirectCast(Fld(frm, "spd1_Main"), FarPoint.Win.Spread.SheetView)
    End Function

    Private Shared Function SpdInfo(ByVal frm As FRM_D11_001) As SpdComm2.gtypSpdInfo
        Return DirectCast(Fld(frm, "m_SpdInfo"), SpdComm2.gtypSpdInfo)
    End Function

    ''' <summary>項目番号(fldId)の列挙値</summary>
    Private Shared Function FldNo(ByVal strNm As String) As Integer
        ' Parses a member name of the nested fldId enum into its number, used as the index into
        ' SpdInfo.Fld. For example, "SUR" gives the SUR field's position. An unknown name throws
        ' ArgumentException.
        Return CInt([Enum].Parse(GetType(FRM_D11_001).GetNestedType("fldId", C_FLAGS), strNm))
    End Function

    ''' <summary>キー操作 (ハンドラを直接呼ぶ)</summary>
    Private Shared Sub Key(ByVal frm As FRM_D11_001, ByVal strCtl As String, ByVal keyCode As Keys)
        ' Calls the <name>_KeyDown handler directly with the control as sender. Key(frm,
        ' "txtTokskCd", Keys.Enter) runs txtTokskCd_KeyDown, and DoEvents then lets any posted
        ' work run.
        Invoke(frm, strCtl & "_KeyDown", Ctl(frm, strCtl), New KeyEventArgs(keyCode))
        Application.DoEvents()
    End Sub

    ''' <summary>テキスト strCtl に入力して Enter</summary>
    Private Shared Sub InputText(ByVal frm As FRM_D11_001, ByVal strCtl As String, ByVal strText As String)
        Dim txt As Control = Ctl(frm, strCtl)
        txt.Text = strText
        ' Control has no Modified property, so it is looked up on the runtime type. Setting it
        ' makes the text look user-edited before Enter is sent.
        txt.GetType.GetProperty("Modified").SetValue(txt, True)
        Key(frm, strCtl, Keys.Enter)
    End Sub

    ''' <summary>得意先を入力して Enter (新規)</summary>
    Private Shared Sub InputToksk(ByVal frm As FRM_D11_001, ByVal strCd As String)
        InputText(frm, "txtTokskCd", strCd)
    End Sub

    ''' <summary>伝票Noを入力して Enter (修正・削除)</summary>
    Private Shared Sub InputDenNo(ByVal frm As FRM_D11_001, ByVal intDenNo As Integer)
        InputText(frm, "txtDenNo", CStr(intDenNo))
    End Sub

    ''' <summary>明細 intLine の項目にセルの入力コントロールから値を入れる</summary>
    Private Shared Sub InputCell(ByVal frm As FRM_D11_001, ByVal intLine As Integer, ByVal strFld As String, ByVal objValue As Object)
        Dim typFld As SpdComm2.gtypSpdFldInfo = SpdInfo(frm).Fld(FldNo(strFld))
        Dim intRow As Integer = intLine * 2 + typFld.Dan
        Sheet(frm).SetActiveCell(intRow, typFld.Retu)
        ' Opens the cell's editor the way the form does. The editor then appears in m_curEditor,
        ' and CellUpdateFromEditor commits its value back to the cell.
        Invoke(frm, "ShowEditor", intRow, typFld.Retu, True, False)
        Dim ctlEditor As Control = DirectCast(Fld(frm, "m_curEditor"), Control)
        ' A missing editor means ShowEditor opened none for this cell, for example a cell that
        ' can't be edited.
        Assert.True(ctlEditor IsNot Nothing, strFld & " に入力できません")
        If TypeOf ctlEditor Is Ctl_GcColorNum Then
            ' The numeric editor takes its value as Decimal through Value. Every other editor
            ' takes text.
            DirectCast(ctlEditor, Ctl_GcColorNum).Value = CDec(objValue)
        Else
            ctlEditor.Text = CStr(objValue)
        End If
        ctlEditor.GetType.GetProperty("Modified").SetValue(ctlEditor, True)
        Invoke(frm, "CellUpdateFromEditor", Nothing)
        Application.DoEvents()
    End Sub

    Private Shared Function Cell(ByVal frm As FRM_D11_001, ByVal intLine As Integer, ByVal strFld As String) As String
        Dim typFld As SpdComm2.gtypSpdFldInfo = SpdInfo(frm).Fld(FldNo(strFld))
        ' Uses the same line × 2 + Dan row as InputCell and returns the shown text, which tests
        ' convert with CDec where a number is expected.
        Return SpdComm.GetCellValue_String(Sheet(frm), intLine * 2 + typFld.Dan, typFld.Retu)
    End Function

    ''' <summary>ファンクションキーの処理を呼び、更新 (バックグラウンド) の終わりを待つ</summary>
    Private Shared Sub Fkey(ByVal frm As FRM_D11_001, ByVal intNo As Integer)
        ' Runs SubF<n>Syori, so Fkey(frm, 5) calls SubF5Syori. It then pumps messages every 20 ms
        ' until bgwKousin is idle and the form is enabled again, or until 60 s pass. The timeout
        ' does not fail here, so a hang surfaces as a later failed assertion.
        Invoke(frm, "SubF" & intNo & "Syori")
        Dim bgw As System.ComponentModel.BackgroundWorker = DirectCast(Fld(frm, "bgwKousin"), System.ComponentModel.BackgroundWorker)
        Dim dtmEnd As DateTime = Now.AddSeconds(60)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop Until (Not bgw.IsBusy AndAlso frm.Enabled) OrElse Now > dtmEnd
        Application.DoEvents()
    End Sub

    ''' <summary>新規伝票を1件登録し、その伝票Noを返す (H1 × 数量)</summary>
    Private Function AddSlip(ByVal frm As FRM_D11_001, ByVal strToksk As String, ByVal decSur As Decimal) As Integer
        InputToksk(frm, strToksk)
        Assert.Equal("Add_2", Mode(frm))
        ' The number is read before F5, because after saving the box already shows the next
        ' number.
        Dim intDenNo As Integer = CInt(Ctl(frm, "txtDenNo").Text)
        InputCell(frm, 0, "HIN_CD", "H1")
        InputCell(frm, 0, "SUR", decSur)
        Fkey(frm, 5)
        Assert.Equal("Add_1", Mode(frm))
        Return intDenNo
    End Function

    Private Shared Function ReadSlip(ByVal intDenNo As Integer) As CLS_D11_Uri.gtypUriHd
        Dim typHd As New CLS_D11_Uri.gtypUriHd
        Dim strErr As String = ""
        Dim cls As New CLS_D11_Uri(gcnnMain)
        ' Maps DEN_NO to DATA_NO with SQL and loads the slip through GetOneDenpyo, so assertions
        ' see header and body as that class reads them. Scalar throws when the number does not
        ' exist.
        Dim intDataNo As Integer = CInt(Scalar("SELECT DATA_NO FROM D11_URI_HD WHERE KAISYA_CD = 'D1' AND DEN_NO = " & intDenNo))
        Assert.True(cls.GetOneDenpyo(intDataNo, typHd, strErr) = 0, strErr)
        Return typHd
    End Function
#End Region

#Region "新規"
    <Fact>
    Public Sub NewSlip_ItemFillsLine_F5Saves_AndOffersNextNumber()
        RunUi(
            Sub()
                Using frm As FRM_D11_001 = NewForm()
                    Assert.Equal("Add_1", Mode(frm))
                    Assert.True(Ctl(frm, "chkSokudenNhn").Visible)     '納品書同時発行
                    InputToksk(frm, "K1")
                    Assert.Equal("Add_2", Mode(frm))
                    Assert.Equal("1", Ctl(frm, "txtDenNo").Text)
                    InputCell(frm, 0, "HIN_CD", "H1")
                    Assert.Equal("テスト商品", Cell(frm, 0, "HIN_NM1"))
                    Assert.Equal("個", Cell(frm, 0, "TANI_NM"))
                    InputCell(frm, 0, "SUR", 3D)
                    Assert.Equal(3000D, CDec(Cell(frm, 0, "KIN")))
                    Assert.Equal(1800D, CDec(Cell(frm, 0, "GENKA")))
                    Fkey(frm, 5)
                    Assert.Equal("Add_1", Mode(frm))
                    Assert.Equal("2", Ctl(frm, "txtDenNo").Text)
                End Using
            End Sub)
        Dim typHd As CLS_D11_Uri.gtypUriHd = ReadSlip(1)
        Assert.Equal("K1", typHd.TOKSK_CD)
        Dim typBd As CLS_D11_Uri.gtypUriBd = typHd.Bd.First(Function(b) b.HIN_CD = "H1")
        Assert.Equal(3D, typBd.SUR)
        Assert.Equal(3000D, typBd.KIN)
        '伝票毎外税の消費税行
        Assert.Equal(300D, typHd.Bd.First(Function(b) b.HIN_CD = "ZEI").IKKATUZEI)
    End Sub

    <Fact>
    Public Sub FunctionKeys_F7AndF9_ShowNewAndDelete()
        RunUi(
            Sub()
                Using frm As FRM_D11_001 = NewForm()
                    Assert.Equal("新規", Ctl(frm, "btnF7").Text)
                    Assert.Equal("削除", Ctl(frm, "btnF9").Text)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub NewSlip_HeaderCarriesCustomerAddress_OrTheSitesWhenASiteIsGiven()
        Exec("UPDATE M32_TOKSK SET POST_NO = '105-0001', ADR1 = N'東京都港区1-1', ADR2 = N'Aビル' WHERE KAISYA_CD = 'D1' AND TOKSK_CD = 'K1'")
        Exec("INSERT INTO M33_GENBA (KAISYA_CD, TOKSK_CD, GENBA_CD, GENBA_NM1, ADR1, ADR2, SIYO_KBN) VALUES ('D1', 'K1', '000001', N'A現場', N'横浜市1-2', N'', 1)")
        RunUi(
            Sub()
                Using frm As FRM_D11_001 = NewForm()
                    AddSlip(frm, "K1", 1D)
                    InputToksk(frm, "K1")
                    InputText(frm, "txtGenbaCd", "000001")
                    InputCell(frm, 0, "HIN_CD", "H1")
                    Fkey(frm, 5)
                End Using
            End Sub)
        Assert.Equal("105-0001|東京都港区1-1|Aビル", Scalar("SELECT POST_NO + '|' + ADR1 + '|' + ADR2 FROM D11_URI_HD WHERE KAISYA_CD = 'D1' AND DEN_NO = 1"))
        Assert.Equal("A現場|横浜市1-2", Scalar("SELECT GENBA_NM1 + '|' + ADR1 FROM D11_URI_HD WHERE KAISYA_CD = 'D1' AND DEN_NO = 2"))
    End Sub

    <Fact>
    Public Sub SiteCode_FillsSitePhone_AndSlipKeepsIt_AnUnknownCodeLaterLeavesSiteEmpty()
        Exec("INSERT INTO M33_GENBA (KAISYA_CD, TOKSK_CD, GENBA_CD, GENBA_NM1, TEL1, SIYO_KBN) VALUES ('D1', 'K1', '000002', N'B現場', '03-1111-2222', 1)")
        RunUi(
            Sub()
                Using frm As FRM_D11_001 = NewForm()
                    InputToksk(frm, "K1")
                    InputText(frm, "txtGenbaCd", "000002")
                    Assert.Equal("03-1111-2222", Ctl(frm, "txtTelNo").Text)
                    InputCell(frm, 0, "HIN_CD", "H1")
                    Fkey(frm, 5)
                End Using
                '該当のない現場コードは先に見つけた現場を持ち込まない
                Using frm As FRM_D11_001 = NewForm()
                    InputToksk(frm, "K2")
                    InputText(frm, "txtGenbaCd", "999999")
                    ' All three texts are joined and compared with "", so one assertion proves
                    ' that the site code, name and phone are all empty for an unknown code on a
                    ' fresh form.
                    Assert.Equal("", Ctl(frm, "txtGenbaCd").Text & Ctl(frm, "txtGenbaNm1").Text & Ctl(frm, "txtTelNo").Text)
                    InputCell(frm, 0, "HIN_CD", "H1")
                    Fkey(frm, 5)
                End Using
            End Sub)
        Assert.Equal("K1|000002|03-1111-2222", Scalar("SELECT TOKSK_CD + '|' + GENBA_CD + '|' + TELNO FROM D11_URI_HD WHERE KAISYA_CD = 'D1' AND DEN_NO = 1"))
        ' ISNULL lets the check pass whether the site code is stored as NULL or as empty.
        Assert.Equal("K2|", Scalar("SELECT TOKSK_CD + '|' + ISNULL(GENBA_CD, '') FROM D11_URI_HD WHERE KAISYA_CD = 'D1' AND DEN_NO = 2"))
    End Sub

    <Fact>
    Public Sub NewSlip_ForSampleCustomer_Saves()
        ' M32A is not in Seed. TestUi.CopySample supplies it under C_KAI before the form opens,
        ' and Clean removes it with the other M32_TOKSK rows.
        TestUi.CopySample("M32_TOKSK", "TOKSK_CD = 'M32A'", C_KAI)
        RunUi(
            Sub()
                Using frm As FRM_D11_001 = NewForm()
                    AddSlip(frm, "M32A", 1D)
                End Using
            End Sub)
        Assert.Equal("M32A", ReadSlip(1).TOKSK_CD)
    End Sub

    <Fact>
    Public Sub CostUnitPrice_Edit_RefreshesGrossProfit()
        RunUi(
            Sub()
                Using frm As FRM_D11_001 = NewForm()
                    InputToksk(frm, "K1")
                    InputCell(frm, 0, "HIN_CD", "H1")
                    InputCell(frm, 0, "SUR", 3D)
                    Assert.Equal("1,200", Ctl(frm, "lblArariGak").Text)     '3,000 - 1,800
                    ' With cost price 500, GENKA becomes 3 × 500 = 1500, and gross profit becomes
                    ' 3000 − 1500 = 1500.
                    InputCell(frm, 0, "GENTANKA", 500D)
                    Assert.Equal(1500D, CDec(Cell(frm, 0, "GENKA")))
                    Assert.Equal("1,500", Ctl(frm, "lblArariGak").Text)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub CtrlF_InSupplierCell_CopiesPreviousLinesSupplier()
        Exec("INSERT INTO M42_SIRSK (KAISYA_CD, SIRSK_CD, SIRSK_RM, SIYO_KBN) VALUES ('D1', 'S1', N'甲商会', 1), ('D1', 'S2', N'乙商会', 1)")
        RunUi(
            Sub()
                Using frm As FRM_D11_001 = NewForm()
                    InputToksk(frm, "K1")
                    InputCell(frm, 0, "HIN_CD", "H1")
                    InputCell(frm, 0, "SIRSK_RM", "S1")
                    InputCell(frm, 1, "HIN_CD", "H1")
                    InputCell(frm, 1, "SIRSK_RM", "S2")
                    Assert.Equal("乙商会", Cell(frm, 1, "SIRSK_RM"))
                    '2行目の仕入先で Ctrl+F
                    Dim typFld As SpdComm2.gtypSpdFldInfo = SpdInfo(frm).Fld(FldNo("SIRSK_RM"))
                    Sheet(frm).SetActiveCell(2 + typFld.Dan, typFld.Retu)
                    Invoke(frm, "ShowEditor", 2 + typFld.Dan, typFld.Retu, True, False)
                    Invoke(frm, "txtEditorStr_Cd_KeyDown", Ctl(frm, "txtEditorStr_Cd"), New KeyEventArgs(Keys.F Or Keys.Control))
                    Assert.Equal("甲商会", Cell(frm, 1, "SIRSK_RM"))
                    Fkey(frm, 5)
                End Using
            End Sub)
        ' Ordering by LINE_NO checks that both saved lines carry S1, so the copied supplier code
        ' is stored and not just shown.
        Assert.Equal("S1,S1", String.Join(",", ReadSlip(1).Bd.Where(Function(b) b.HIN_CD = "H1").OrderBy(Function(b) b.LINE_NO).Select(Function(b) b.SIRSK_CD)))
    End Sub
#End Region

#Region "修正・削除"
    <Fact>
    Public Sub Edit_ChangedQuantityAndAddedLine_AreSaved_AndPrevNextMove()
        RunUi(
            Sub()
                Using frm As FRM_D11_001 = NewForm()
                    AddSlip(frm, "K1", 3D)
                    AddSlip(frm, "K2", 1D)
                    ' F8 moves to Edit_1, where a slip number is expected, and entering the number
                    ' loads it into Edit_2.
                    Fkey(frm, 8)
                    Assert.Equal("Edit_1", Mode(frm))
                    InputDenNo(frm, 1)
                    Assert.Equal("Edit_2", Mode(frm))
                    Assert.Equal("K1", Ctl(frm, "txtTokskCd").Text)
                    Assert.Equal(3D, CDec(Cell(frm, 0, "SUR")))
                    Assert.Equal(300D, DirectCast(Ctl(frm, "txtZeiSum"), Ctl_GcColorNum).Value)     '外税計
                    InputCell(frm, 0, "SUR", 5D)
                    InputCell(frm, 1, "HIN_CD", "H1")
                    InputCell(frm, 1, "SUR", 2D)
                    Fkey(frm, 5)
                    Assert.Equal("Edit_1", Mode(frm))
                    '後伝票・前伝票
                    Invoke(frm, "MoveDenpyo", 1)
                    Assert.Equal("2", Ctl(frm, "txtDenNo").Text)
                    Assert.Equal("K2", Ctl(frm, "txtTokskCd").Text)
                    Invoke(frm, "MoveDenpyo", 0)
                    Assert.Equal("1", Ctl(frm, "txtDenNo").Text)
                    Assert.Equal(5D, CDec(Cell(frm, 0, "SUR")))
                End Using
            End Sub)
        Dim lstBd As List(Of CLS_D11_Uri.gtypUriBd) = ReadSlip(1).Bd.Where(Function(b) b.HIN_CD = "H1").OrderBy(Function(b) b.LINE_NO).ToList
        Assert.Equal(2, lstBd.Count)
        Assert.Equal(5D, lstBd(0).SUR)
        ' The changed quantity is priced again: 5 × 1000 = 5000.
        Assert.Equal(5000D, lstBd(0).KIN)
        Assert.Equal(2D, lstBd(1).SUR)
    End Sub

    <Fact>
    Public Sub Delete_ShowsLockedSlip_RefusesChangedByOther_ThenDeletes()
        RunUi(
            Sub()
                Using frm As FRM_D11_001 = NewForm()
                    AddSlip(frm, "K1", 3D)
                    Fkey(frm, 9)
                    InputDenNo(frm, 1)
                    Assert.Equal("Delete_2", Mode(frm))
                    Dim typFld As SpdComm2.gtypSpdFldInfo = SpdInfo(frm).Fld(FldNo("SUR"))
                    Assert.False(SpdComm.GetCellState_Editable(Sheet(frm), typFld.Dan, typFld.Retu))
                    '他の端末で更新された
                    Exec("UPDATE D11_URI_HD SET CNTER = CNTER + 1 WHERE KAISYA_CD = 'D1' AND DEN_NO = 1")
                    m_lstMsg.Clear()
                    Fkey(frm, 5)
                    Assert.NotEmpty(m_lstMsg)
                    Assert.Equal("1", Scalar("SELECT COUNT(*) FROM D11_URI_HD WHERE KAISYA_CD = 'D1' AND DEN_NO = 1"))
                    '読み直して削除
                    Fkey(frm, 9)
                    InputDenNo(frm, 1)
                    Fkey(frm, 5)
                    Assert.Equal("Delete_1", Mode(frm))
                    Assert.Equal("0", Scalar("SELECT COUNT(*) FROM D11_URI_HD WHERE KAISYA_CD = 'D1' AND DEN_NO = 1"))
                End Using
            End Sub)
        Assert.Equal("0", Scalar("SELECT COUNT(*) FROM D11_URI_HD WHERE KAISYA_CD = 'D1' AND DEN_NO = 1"))
        Assert.Equal("0", Scalar("SELECT COUNT(*) FROM D12_URI_BD WHERE KAISYA_CD = 'D1'"))
    End Sub

    <Fact>
    Public Sub StartArguments_QuickEdit_OpensSlipInEdit()
        Dim intDataNo As Integer
        RunUi(
            Sub()
                Using frm As FRM_D11_001 = NewForm()
                    AddSlip(frm, "K1", 3D)
                End Using
                intDataNo = CInt(Scalar("SELECT DATA_NO FROM D11_URI_HD WHERE KAISYA_CD = 'D1' AND DEN_NO = 1"))
                ' Fills the start arguments in the form the screen reads at construction, so the
                ' next form opens straight into Edit_2 on that DATA_NO. The next test's
                ' constructor restores the one-element array.
                gstrAddParam = New String() {gstrTanmatuName, "0", "即時修正", CStr(intDataNo)}
                Using frm As FRM_D11_001 = NewForm()
                    Assert.Equal("Edit_2", Mode(frm))
                    Assert.Equal("1", Ctl(frm, "txtDenNo").Text)
                    Assert.Equal(3D, CDec(Cell(frm, 0, "SUR")))
                End Using
            End Sub)
    End Sub
#End Region

#Region "複写・メモ"
    <Fact>
    Public Sub Copy_ToAnotherCustomer_MakesNewSlip_ThenShowsSourceForDelete()
        RunUi(
            Sub()
                Using frm As FRM_D11_001 = NewForm()
                    AddSlip(frm, "K1", 3D)
                    Fkey(frm, 8)
                    InputDenNo(frm, 1)
                    ' Set before F10, so the copy dialog that opens receives K2 and OK. It is
                    ' cleared right after, so later modal forms are not driven.
                    m_onDialog = Sub(dlg)
                                     DirectCast(Fld(dlg, "txtTokskCd"), Control).Text = "K2"
                                     DirectCast(Fld(dlg, "btnOk"), Button).PerformClick()
                                 End Sub
                    Fkey(frm, 10)
                    m_onDialog = Nothing
                    Assert.Equal("Add_2", Mode(frm))
                    Assert.Equal("K2", Ctl(frm, "txtTokskCd").Text)
                    Assert.Equal("H1", Cell(frm, 0, "HIN_CD"))
                    ' The question after F5 is answered Yes, after which the screen shows source
                    ' slip 1 in Delete_2. The copy itself is saved as slip 2.
                    m_ansYesNo = DialogResult.Yes
                    Fkey(frm, 5)
                    Assert.Contains(m_lstMsg, Function(s) s.StartsWith("複写元の伝票を削除しますか？"))
                    Assert.Equal("Delete_2", Mode(frm))
                    Assert.Equal("1", Ctl(frm, "txtDenNo").Text)
                End Using
            End Sub)
        Dim typHd As CLS_D11_Uri.gtypUriHd = ReadSlip(2)
        Assert.Equal("K2", typHd.TOKSK_CD)
        Assert.Equal(3D, typHd.Bd.First(Function(b) b.HIN_CD = "H1").SUR)
    End Sub

    <Fact>
    Public Sub Memo_OkKeepsAndSaves_CancelLeaves()
        RunUi(
            Sub()
                Using frm As FRM_D11_001 = NewForm()
                    InputToksk(frm, "K1")
                    InputCell(frm, 0, "HIN_CD", "H1")
                    m_onDialog = Sub(dlg)
                                     DirectCast(Fld(dlg, "txtMemo"), Control).Text = "午前中に配達"
                                     DirectCast(Fld(dlg, "btnOk"), Button).PerformClick()
                                 End Sub
                    ' The first dialog is confirmed with OK. The second enters different text and
                    ' cancels, which must leave the first memo in place and saved.
                    Invoke(frm, "btnMemo_Click", Nothing, EventArgs.Empty)
                    m_onDialog = Sub(dlg)
                                     DirectCast(Fld(dlg, "txtMemo"), Control).Text = "取り消す"
                                     DirectCast(Fld(dlg, "btnCancel"), Button).PerformClick()
                                 End Sub
                    Invoke(frm, "btnMemo_Click", Nothing, EventArgs.Empty)
                    m_onDialog = Nothing
                    Assert.Equal("メモ 有", Ctl(frm, "btnMemo").Text)
                    Fkey(frm, 5)
                End Using
            End Sub)
        Assert.Equal("午前中に配達", ReadSlip(1).MEMO)
    End Sub
#End Region

#Region "明細の列"
    <Fact>
    Public Sub SetSpdInfo_PlacesFieldsUnderDesignerHeaders()
        RunUi(
            Sub()
                Using frm As FRM_D11_001 = NewForm()
                    Dim typInfo As SpdComm2.gtypSpdInfo = SpdInfo(frm)
                    Dim dicHead As New Dictionary(Of String, String) From {
                        {"DelChk", "削除"}, {"DENKU_RM", "伝区"}, {"SYUKKA_RM", "出荷"}, {"HIN_CD", "商品コード"}, {"HIN_NM1", "品名"},
                        {"KIKAKU", "型番・規格"}, {"SOUKO_RM", "倉庫"}, {"SUR", "数量"}, {"TANI_NM", "単位"}, {"HIN_SYU_RM", "種別"},
                        {"KIKAN_FROM", "請求期間"}, {"HAIT_KBN_NM", "配区"}, {"OFF_YMD_Btn", "休止"}, {"TUKISU", "月数"}, {"NISSU", "日数"},
                        {"GENTANKA", "原単価"}, {"GENKA", "売上原価"}, {"TANKA", "単価"}, {"KIN", "売上金額"}, {"KIHON_GENTANKA", "基本料原単"},
                        {"KIHON_GENKA", "基本料原価"}, {"KIHON_TANKA", "基本料単価"}, {"KIHON_KIN", "基本料金額"}, {"HOSYO_GENTANKA", "補償料原単"},
                        {"HOSYO_GENKA", "補償料原価"}, {"HOSYO_TANKA", "補償料単価"}, {"HOSYO_KIN", "補償料金額"}, {"SIRSK_RM", "仕入先"},
                        {"BIKOU", "備考"}, {"CHECK_MK", "ﾏｰｸ"}, {"HenkSumi", "返却"}, {"KAZEI_RM", "税区分"}, {"HOSYO_KAZEI_RM", "補税区分"},
                        {"HOSYO_KIKAN_FROM", "補償料請求期間"}, {"HOSYO_NISSU", "補償料日数"}, {"KirikaeYmd_addOffYmd", "月極切替日"},
                        {"OutouYmd_addOffYmd", "開始日応当日"}, {"ODOMETER_START", "出庫時距離(km)"}, {"ODOMETER_END", "入庫時距離(km)"},
                        {"GYO_ZEI", "消費税"}, {"KIHON_GYO_ZEI", "基本料消費税"}, {"HOSYO_GYO_ZEI", "補償料消費税"}}
                    For Each kv In dicHead
                        With typInfo.Fld(FldNo(kv.Key))
                            Assert.Equal(kv.Key, .Nm)
                            Assert.Equal(kv.Value, CStr(Sheet(frm).ColumnHeader.Cells(.Dan, .Retu).Value))
                        End With
                    Next
                    '表示項目は重ならず、隠し項目(46)は表示列の外
                    Dim lstCell As New HashSet(Of String)
                    ' HashSet.Add returns False on a repeated "Dan,Retu" pair, so the assertion
                    ' fails with the name of the field whose displayed cell is already taken.
                    For i As Integer = 0 To typInfo.FldCnt_Dsp - 1
                        Assert.True(lstCell.Add(typInfo.Fld(i).Dan & "," & typInfo.Fld(i).Retu), typInfo.Fld(i).Nm)
                    Next
                    ' 47 fields in total. Index 46 is the one hidden field, and its column must
                    ' also be invisible.
                    Assert.Equal(47, typInfo.FldCnt_All)
                    Assert.False(typInfo.Fld(46).IsDisp)
                    Assert.False(Sheet(frm).Columns(typInfo.Fld(46).Retu).Visible)
                End Using
            End Sub)
    End Sub
#End Region

#Region "入力チェック・在庫"
    <Fact>
    Public Sub ErrCheck_NoLine_SimeBeforeDenYmd_SeiqKakutei_AreRefused()
        RunUi(
            Sub()
                Using frm As FRM_D11_001 = NewForm()
                    '断られると得意先の指定に戻る
                    InputToksk(frm, "K1")
                    Fkey(frm, 5)
                    Assert.Contains("明細を1行以上入力して下さい。", m_lstMsg)
                    InputToksk(frm, "K1")
                    InputCell(frm, 0, "HIN_CD", "H1")
                    ' The cutoff date is set to yesterday, before the slip date (today), so F5
                    ' must refuse it and no header row may be stored.
                    Ctl(frm, "txtSimeYmd").Text = Today.AddDays(-1).ToString("yyyyMMdd")
                    Fkey(frm, 5)
                    Assert.Contains("請求締日には売上日以降の日付を入力して下さい。", m_lstMsg)
                    Assert.Equal("0", Scalar("SELECT COUNT(*) FROM D11_URI_HD WHERE KAISYA_CD = 'D1'"))
                    '請求確定済み
                    AddSlip(frm, "K1", 1D)
                    ' The confirmed-billing date is set one month ahead of today. Opening slip 1
                    ' for edit must then warn, lock the cells and disable F5, so its quantity
                    ' stays 1.
                    Exec("UPDATE M32_TOKSK SET SEIQ_KAKUTEI_YMD = '" & Today.AddMonths(1).ToString("yyyyMMdd") & "' WHERE KAISYA_CD = 'D1' AND TOKSK_CD = 'K1'")
                    Fkey(frm, 8)
                    InputDenNo(frm, 1)
                    Assert.Contains(m_lstMsg, Function(s) s.EndsWith("の請求確定済みのため、変更できません。"))
                    Dim typFld As SpdComm2.gtypSpdFldInfo = SpdInfo(frm).Fld(FldNo("SUR"))
                    Assert.False(SpdComm.GetCellState_Editable(Sheet(frm), typFld.Dan, typFld.Retu))
                    Assert.False(Ctl(frm, "btnF5").Enabled)
                End Using
            End Sub)
        Assert.Equal(1D, ReadSlip(1).Bd.First(Function(b) b.HIN_CD = "H1").SUR)
    End Sub

    <Fact>
    Public Sub ZaikoCheck_WarnsBelowMinimumStock_FromCalcGenZaiko()
        RunUi(
            Sub()
                Using frm As FRM_D11_001 = NewForm()
                    InputToksk(frm, "K1")
                    Dim typBd As New CLS_D11_Uri.gtypUriBd
                    typBd.Initialize()
                    typBd.SOUKO_CD = "01" : typBd.SOUKO_RM = "本社" : typBd.HIN_CD = "H2" : typBd.SUR = 2
                    Dim objUri As Object = Fld(frm, "m_UriNew")
                    Dim typUri As CLS_D11_Uri.gtypUriHd = DirectCast(objUri, CLS_D11_Uri.gtypUriHd)
                    typUri.Bd = New List(Of CLS_D11_Uri.gtypUriBd) From {typBd}
                    Dim fiUri As FieldInfo = GetType(FRM_D11_001).GetField("m_UriNew", C_FLAGS)
                    ' The body line is written back with SetValue, so the form sees the new Bd
                    ' list whether or not reading the field gave a copy.
                    fiUri.SetValue(frm, typUri)
                    '在庫 8 - 2 = 6 は最低在庫 5 以上
                    Dim fiChk As FieldInfo = GetType(FRM_D11_001).GetField("m_ZaikoChecked", C_FLAGS)
                    ' Replaced by a fresh one-element array of its element type before each call,
                    ' so both calls start from the same state.
                    fiChk.SetValue(frm, Array.CreateInstance(fiChk.FieldType.GetElementType, 1))
                    Dim args() As Object = {typBd, ""}
                    ' With stock 8 and quantity 2, the result is 0, because 6 is not below the
                    ' minimum of 5.
                    Assert.Equal(0, CInt(Invoke(frm, "ZaikoCheck", args)))
                    '在庫 8 - 4 = 4 は最低在庫 5 を割り込む
                    typBd.SUR = 4
                    typUri.Bd(0) = typBd
                    fiUri.SetValue(frm, typUri)
                    fiChk.SetValue(frm, Array.CreateInstance(fiChk.FieldType.GetElementType, 1))
                    args = {typBd, ""}
                    Dim mi As MethodInfo = GetType(FRM_D11_001).GetMethod("ZaikoCheck", C_FLAGS)
                    ' mi.Invoke is called directly so the message written back through the ByRef
                    ' second argument shows up in args(1). With 8 − 4 = 4 below 5, the result is
                    ' 100 and the message names the shortfall.
                    Assert.Equal(100, CInt(mi.Invoke(frm, args)))
                    Assert.Contains("最低在庫を割り込んでいます", CStr(args(1)))
                    Assert.Contains("4", CStr(args(1)))
                End Using
            End Sub)
    End Sub
#End Region

#Region "設定"
    <Fact>
    Public Sub Settings_SavedUnderD11_AndComeBackAtNextStart()
        RunUi(
            Sub()
                Using frm As FRM_D11_001 = NewForm()
                    m_onDialog = Sub(dlg)
                                     ' Item 6 of display and item 1 of function are unchecked. The
                                     ' test pairs them with the Hyoji_Genka and Kinou_TorokuMsg
                                     ' rows checked after the form closes.
                                     DirectCast(Fld(dlg, "chkHyoji"), List(Of CheckBox))(6).Checked = False
                                     DirectCast(Fld(dlg, "chkKinou"), List(Of CheckBox))(1).Checked = False
                                     DirectCast(Fld(dlg, "btnOk"), Button).PerformClick()
                                 End Sub
                    Invoke(frm, "TitleMenuItem_Click", New ToolStripMenuItem("伝票設定(&D)"), EventArgs.Empty)
                    m_onDialog = Nothing
                    Invoke(frm, "TitleMenuItem_Click", New ToolStripMenuItem("フォントサイズ大(&B)"), EventArgs.Empty)
                    frm.Width = 900
                    ' Closing the form, after the large-font choice and a width of 900, is what
                    ' the next form is expected to restore: a font of 10.75 and a width of 900.
                    frm.Close()
                End Using
                ' The saved settings are looked up under PG_ID 'D11' and the input user '9999'
                ' that the constructor set.
                Assert.Equal("0", Scalar("SELECT UNYO_VAL FROM C15_UNYO WHERE KAISYA_CD = 'D1' AND PG_ID = 'D11' AND TAN_CD = '9999' AND UNYO_KEY = 'Hyoji_Genka'"))
                Assert.Equal("0", Scalar("SELECT UNYO_VAL FROM C15_UNYO WHERE KAISYA_CD = 'D1' AND PG_ID = 'D11' AND TAN_CD = '9999' AND UNYO_KEY = 'Kinou_TorokuMsg'"))
                Using frm As FRM_D11_001 = NewForm()
                    ' Settings are read from the shared g_Settei in MDL_Main, which the second
                    ' form fills at start.
                    Dim objSettei As Object = GetType(FRM_D11_001).Assembly.GetType("MiteRio.MDL_Main").GetField("g_Settei", C_FLAGS).GetValue(Nothing)
                    Assert.False(DirectCast(Fld(objSettei, "Hyoji_ItemValue"), List(Of Boolean))(6))
                    Assert.False(DirectCast(Fld(objSettei, "Kinou_ItemValue"), List(Of Boolean))(1))
                    Assert.Equal(10.75F, frm.Font.Size)
                    Assert.Equal(900, frm.Width)
                    With SpdInfo(frm).Fld(FldNo("GENKA"))
                        ' With the display item unchecked, the GENKA header text is expected to be
                        ' Transparent.
                        Assert.Equal(Color.Transparent, Sheet(frm).ColumnHeader.Cells(.Dan, .Retu).ForeColor)
                    End With
                End Using
            End Sub)
    End Sub
#End Region

End Class
