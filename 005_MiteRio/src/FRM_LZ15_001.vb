'------------------------------------------------------------------------------------------------------------
' FRM_LZ15_001 : 商品履歴
'
'   商品 (と管理番号)・期間・保証を含む を入れて検索 (F1) し、その商品のレンタル・販売・修理の履歴を一覧に出す。
'   レンタルの行を選ぶと、その受注明細の売上明細を下の一覧に出す。画面の位置・大きさは INI に残す。
'------------------------------------------------------------------------------------------------------------
Public Class FRM_LZ15_001
    Inherits FRM_COM01_001

#Region "変数"
    ''' <summary>
    ''' Code box tied to the product master. The constructor passes lblHinRm to it as orgLabelRm,
    ''' and GetJoken later reads only its trimmed Text.
    ''' </summary>
    Private txtHinCd As Ctl_GcCdBox
    Private lblHinRm As Label
    Private txtKanriNo As Ctl_GcColorText
    Private txtKikanFr As Ctl_GcColorDate
    Private txtKikanTo As Ctl_GcColorDate
    Private chkHosyo As Ctl_ColorCheck
    Private WithEvents btnSearch As Button
    Private WithEvents spdMain As FpSpread
    Private spdUri As FpSpread
    ''' <summary>
    ''' Rows of the last search with data, sorted by START_YMD then DATA_TYPE. Spread row n is
    ''' copied from m_dvMain(n), so ShowUri can index this view by the row number it gets from
    ''' spdMain. It stays Nothing until the first search that returns rows, and a later search that
    ''' fails leaves it unchanged.
    ''' </summary>
    Private m_dvMain As DataView                    '一覧の行 (開始日順)

    '一覧の列：列名、見出し、幅、小数桁 (-1:文字 -2:日付)
    Private ReadOnly m_objColMain()() As Object = {
        New Object() {"DATA_TYPE", "区分", 60, -1}, New Object() {"HIN_SYU_RM", "品種", 80, -1},
        New Object() {"START_YMD", "開始日", 90, -2}, New Object() {"HENK_YMD", "返却日", 90, -2},
        New Object() {"SAKI_NM", "得意先・修理先", 140, -1}, New Object() {"GENBA_NM1", "現場・修理内容", 140, -1},
        New Object() {"JYU_NO", "受付№", 70, -1}, New Object() {"KANRI_NO", "管理番号", 80, -1},
        New Object() {"SUR", "数量", 50, 0}, New Object() {"TANKA", "単価", 70, 0}, New Object() {"KIN", "金額", 80, 0},
        New Object() {"SYR_KIN", "修理金額", 80, 0}, New Object() {"SYUTOKU_YMD", "取得日", 90, -2},
        New Object() {"SYUTOKU_KIN", "取得金額", 80, 0}, New Object() {"TAIYO_NENSU", "耐用年数", 60, 1}}
    ''' <summary>
    ''' Sales-detail columns, in the same four-field layout as the main table. Every column name
    ''' here must exist in m_dtUri, because ShowRows indexes the DataRow by name.
    ''' </summary>
    Private ReadOnly m_objColUri()() As Object = {
        New Object() {"DEN_YMD", "売上日", 90, -2}, New Object() {"LINE_NO", "行", 40, 0},
        New Object() {"SUR", "数量", 60, 0}, New Object() {"ZEIOFF", "税抜金額", 90, 0}}
#End Region

#Region "コンストラクタ"
    Public Sub New()
        MyBase.New()

        Me.Name = "FRM_LZ15_001"
        Me.Text = C_MSGBOX_TITLE
        Me.lblFrmTitle.Text = C_MSGBOX_TITLE
        ' F5 and F6 get empty captions here and, together with F7 to F11, are set OutOfUse below.
        ' This screen acts only through Search and F1.
        Me.btnF5.Text = ""
        Me.btnF6.Text = ""
        Me.ClientSize = New Size(1000, 640)

        lblHinRm = New Label With {.AutoSize = True, .Location = New Point(200, 15)}
        txtHinCd = New Ctl_GcCdBox With {.Name = "txtHinCd", .orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Hin, .orgLabelRm = lblHinRm,
                                         .Location = New Point(100, 12), .Size = New Size(90, 20), .TabIndex = 0}
        txtKanriNo = New Ctl_GcColorText With {.Name = "txtKanriNo", .Location = New Point(100, 42), .Size = New Size(120, 20), .TabIndex = 1}
        txtKikanFr = NewDate("txtKikanFr", 100, 2)
        txtKikanTo = NewDate("txtKikanTo", 250, 3)
        chkHosyo = New Ctl_ColorCheck With {.Name = "chkHosyo", .Text = "保証を含む", .AutoSize = True, .Location = New Point(390, 74), .TabIndex = 4}
        btnSearch = New Button With {.Name = "btnSearch", .Text = "検索(F1)", .Location = New Point(520, 68), .Size = New Size(100, 28), .TabIndex = 5}
        ' spdMain spans y 105 to 415 and is anchored on all four sides, so it grows with the form.
        ' OperationMode must be set after NewSpread, which first sets ReadOnly; RowMode makes a
        ' click select the whole row.
        spdMain = NewSpread("spdMain", 105, 310, 6, m_objColMain)
        spdMain.ActiveSheet.OperationMode = OperationMode.RowMode
        spdUri = NewSpread("spdUri", 440, 115, 7, m_objColUri)
        spdUri.Width = 400
        ' This replaces the four-side anchor set by NewSpread, so spdUri keeps its 400 x 115 size
        ' and stays at the bottom edge (y 440 to 555 in the 640-high client area) while spdMain
        ' stretches above it.
        spdUri.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        Dim lblUri As Label = NewLabel("売上明細", 10, 422)
        lblUri.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left

        pnl1.Controls.AddRange(New Control() {NewLabel("商品", 20, 15), txtHinCd, lblHinRm, NewLabel("管理番号", 20, 45), txtKanriNo,
                                              NewLabel("期間", 20, 75), txtKikanFr, NewLabel("～", 225, 75), txtKikanTo, chkHosyo, btnSearch,
                                              spdMain, lblUri, spdUri})

        ' Disables every function button this screen does not use.
        For Each idx As SyoriBtnIdxCom In New SyoriBtnIdxCom() {SyoriBtnIdxCom.F5, SyoriBtnIdxCom.F6, SyoriBtnIdxCom.F7, SyoriBtnIdxCom.F8,
                                                                SyoriBtnIdxCom.F9, SyoriBtnIdxCom.F10, SyoriBtnIdxCom.F11}
            SyoriBtnChg(idx, SyoriBtnState.OutOfUse)
        Next
    End Sub

    Private Function NewLabel(ByVal PI_Text As String, ByVal PI_X As Integer, ByVal PI_Y As Integer) As Label
        Return New Label With {.Text = PI_Text, .AutoSize = True, .Location = New Point(PI_X, PI_Y)}
    End Function

    Private Function NewDate(ByVal PI_Nm As String, ByVal PI_X As Integer, ByVal PI_Tab As Integer) As Ctl_GcColorDate
        ' Y is fixed at 72 so both date boxes sit on the period row; only the X position and tab
        ' order differ.
        Return New Ctl_GcColorDate With {.Name = PI_Nm, .Location = New Point(PI_X, 72), .Size = New Size(120, 20), .TabIndex = PI_Tab, .PromptChar = " "c}
    End Function

    ''' <summary>読み取り専用の一覧を作る</summary>
    Private Function NewSpread(ByVal PI_Nm As String, ByVal PI_Y As Integer, ByVal PI_Height As Integer, ByVal PI_Tab As Integer,
                               ByVal PI_Col()() As Object) As FpSpread
        ' Starts 980 wide at x 10, filling the 1000-wide client area. The all-side anchor is kept
        ' for spdMain and overridden for spdUri.
        Dim spd As New FpSpread With {.Name = PI_Nm, .Location = New Point(10, PI_Y), .Size = New Size(980, PI_Height), .TabIndex = PI_Tab,
                                      .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right}
        spd.Sheets.Add(New SheetView)
        With spd.ActiveSheet
            .OperationMode = OperationMode.ReadOnly
            .RowCount = 0
            .ColumnCount = PI_Col.Length
            For intCol As Integer = 0 To PI_Col.Length - 1
                .ColumnHeader.Cells(0, intCol).Value = PI_Col(intCol)(1)
                .Columns(intCol).Width = CInt(PI_Col(intCol)(2))
                ' Field 3 is the format code. Values of 0 or more give a numeric cell with that
                ' many decimals and thousands separators, right-aligned; for example, TAIYO_NENSU
                ' with code 1 shows one decimal place. A code of -1 (text) or -2 (date) keeps the
                ' default cell type.
                If CInt(PI_Col(intCol)(3)) >= 0 Then
                    .Columns(intCol).CellType = New CellType.NumberCellType With {.DecimalPlaces = CInt(PI_Col(intCol)(3)), .ShowSeparator = True}
                    .Columns(intCol).HorizontalAlignment = CellHorizontalAlignment.Right
                End If
            Next
        End With
        Return spd
    End Function
#End Region

#Region "画面イベント"
    ''' <summary>起動中画面の登録、前回の画面の大きさ・位置</summary>
    Private Sub FRM_LZ15_001_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim strVal As String = ""
        Dim strErrMsg As String = ""

        ' Failure to register the active program only shows a message; loading continues.
        If FK01_UpdateActivePG(gstrPgID, Me.Handle, strErrMsg) < 0 Then MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        ' The state was saved as an integer, so Maximized is compared as "2". When it matches, the
        ' saved bounds are skipped; any other state, including minimized ("1"), falls through to
        ' the saved size and position.
        If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", strVal) = 0 AndAlso strVal = CStr(CInt(FormWindowState.Maximized)) Then
            Me.WindowState = FormWindowState.Maximized
            Exit Sub
        End If
        ' Each bound is applied only if it was read and is numeric; otherwise the size and
        ' position set in the constructor stay.
        If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", strVal) = 0 AndAlso IsNumeric(strVal) Then Me.Width = CInt(strVal)
        If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", strVal) = 0 AndAlso IsNumeric(strVal) Then Me.Height = CInt(strVal)
        If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", strVal) = 0 AndAlso IsNumeric(strVal) Then Me.Top = CInt(strVal)
        If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", strVal) = 0 AndAlso IsNumeric(strVal) Then Me.Left = CInt(strVal)
    End Sub

    ''' <summary>画面の大きさ・位置を残す (最大化の時は状態だけ)</summary>
    Private Sub FRM_LZ15_001_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Call FK01_WriteOpeLog("終了", "")
        ' The window state is always written. For a maximized or minimized window the method exits
        ' before writing bounds, so the size and position from the last normal session are kept.
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "WindowState", CInt(Me.WindowState))
        If Me.WindowState <> FormWindowState.Normal Then Exit Sub
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", Me.Width)
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", Me.Height)
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", Me.Top)
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", Me.Left)
    End Sub

    Private Sub FRM_LZ15_001_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' F1 runs the search only while the form is enabled, passing Nothing for both event
        ' arguments.
        If e.KeyCode = Keys.F1 AndAlso Me.Enabled Then
            e.Handled = True
            Call btnSearch_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>選んだ行の売上明細</summary>
    Private Sub spdMain_EnterCell(sender As Object, e As EnterCellEventArgs) Handles spdMain.EnterCell
        ' e.Row is passed through unchanged; ShowUri checks the range and the row type.
        Call ShowUri(e.Row)
    End Sub
#End Region

#Region "検索"
    ''' <summary>画面の条件を m_Joken に入れる (不正な時はメッセージを出して -1)</summary>
    Private Function GetJoken() As Integer
        Dim strMsg As String = ""

        ' Clears the conditions of the previous search before refilling them. m_Joken is
        ' module-level and is read later for the search and the log entry.
        m_Joken.Initialize()
        m_Joken.HinCd = txtHinCd.Text.Trim
        m_Joken.KanriNo = txtKanriNo.Text.Trim
        m_Joken.KikanFr = txtKikanFr.Text.Trim
        m_Joken.KikanTo = txtKikanTo.Text.Trim
        m_Joken.Fukumu_Hosyo = chkHosyo.Checked

        ' Only the period is required. An empty product code or control number goes into m_Joken
        ' as an empty string.
        If m_Joken.KikanFr = "" Then
            Me.ActiveControl = txtKikanFr
            strMsg = "期間の開始日を入力してください"
        ElseIf m_Joken.KikanTo = "" Then
            Me.ActiveControl = txtKikanTo
            strMsg = "期間の終了日を入力してください"
        ElseIf m_Joken.KikanFr > m_Joken.KikanTo Then
            Me.ActiveControl = txtKikanTo
            strMsg = "期間の範囲指定が不正です"
        End If
        If strMsg <> "" Then
            MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return -1
        End If
        Return 0
    End Function

    ''' <summary>検索 (F1)：履歴を読んで一覧に出す</summary>
    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        Dim strErrMsg As String = ""

        Try
            ' Both lists are cleared before validation, so a rejected or failed search leaves them
            ' empty.
            spdMain.ActiveSheet.RowCount = 0
            spdUri.ActiveSheet.RowCount = 0
            ' GetJoken has already shown its message, and strErrMsg is still empty, so Finally
            ' shows nothing more.
            If GetJoken() < 0 Then Exit Try

            Me.Cursor = Cursors.WaitCursor
            '取得した表はモジュールの m_dtMain・m_dtUri に入る
            If GetData(m_ds, strErrMsg) < 0 Then Exit Try
            ' An empty result is reported through strErrMsg as a message, not as an error.
            If m_dtMain.Rows.Count = 0 Then
                strErrMsg = "該当するデータがありません"
                Exit Try
            End If

            ' There is no row filter, only the sort; the rows are copied to the spread in this
            ' view's order.
            m_dvMain = New DataView(m_dtMain, "", "START_YMD, DATA_TYPE", DataViewRowState.CurrentRows)
            ShowRows(spdMain, m_objColMain, m_dvMain.Cast(Of DataRowView).Select(Function(drv) drv.Row).ToArray)
            spdMain.ActiveSheet.SetActiveCell(0, 0)
            ' ShowUri(0) is called directly so the lower list matches the first row right after
            ' the search.
            Call ShowUri(0)
            Call FK01_WriteOpeLog("検索", "商品: " & m_Joken.HinCd & ", 管理番号: " & m_Joken.KanriNo & ", 期間: " & m_Joken.KikanFr & "～" & m_Joken.KikanTo)

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this handler, so the message names btnSearch_Click
            ' rather than the method that threw.
            Dim st As New StackTrace(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        Finally
            ' The cursor is reset on every path, including the early Exit Try before the wait
            ' cursor was set.
            Me.Cursor = Cursors.Default
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>レンタルの行なら、同じ受注明細 (JDATA_NO・JMEI_SEQ) の売上明細を出す</summary>
    Private Sub ShowUri(ByVal PI_Row As Integer)
        ' Starts as an empty array, so a non-rental row or an out-of-range row clears spdUri to
        ' zero rows.
        Dim dr() As DataRow = {}

        ' AndAlso reads m_dvMain(PI_Row) only after the range check, so -1 or a stale row number
        ' is safe. "4" is the value ShowRows shows as rental.
        If m_dvMain IsNot Nothing AndAlso PI_Row >= 0 AndAlso PI_Row < m_dvMain.Count AndAlso CStr(m_dvMain(PI_Row)("DATA_TYPE")) = "4" Then
            ' For JDATA_NO 123 and JMEI_SEQ 2 the filter is "JDATA_NO = 123 AND JMEI_SEQ = 2",
            ' with results sorted by sale date, then line number.
            dr = m_dtUri.Select("JDATA_NO = " & CInt(m_dvMain(PI_Row)("JDATA_NO")) & " AND JMEI_SEQ = " & CInt(m_dvMain(PI_Row)("JMEI_SEQ")), "DEN_YMD, LINE_NO")
        End If
        ShowRows(spdUri, m_objColUri, dr)
    End Sub

    ''' <summary>行を一覧に出す (区分は名称、日付は yyyy/MM/dd)</summary>
    Private Sub ShowRows(ByVal PI_spd As FpSpread, ByVal PI_Col()() As Object, ByVal PI_dr() As DataRow)
        With PI_spd.ActiveSheet
            ' Setting RowCount from the array length also clears the sheet when the array is
            ' empty.
            .RowCount = PI_dr.Length
            For intRow As Integer = 0 To PI_dr.Length - 1
                For intCol As Integer = 0 To PI_Col.Length - 1
                    Dim objVal As Object = PI_dr(intRow)(CStr(PI_Col(intCol)(0)))
                    ' DBNull becomes an empty cell before any other check, so a null DATA_TYPE or
                    ' date shows blank.
                    If IsDBNull(objVal) Then
                        objVal = ""
                    ElseIf CStr(PI_Col(intCol)(0)) = "DATA_TYPE" Then
                        ' "4" shows as rental and "5" as sale; any other value shows as repair.
                        objVal = If(CStr(objVal) = "4", "レンタル", If(CStr(objVal) = "5", "販売", "修理"))
                    ElseIf CInt(PI_Col(intCol)(3)) = -2 Then
                        ' Only -2 columns go through Com06_DayFmt as strings; numeric columns keep
                        ' their raw value, which the column's cell type formats.
                        objVal = Com06_DayFmt(CStr(objVal))
                    End If
                    .Cells(intRow, intCol).Value = objVal
                Next
            Next
        End With
    End Sub
#End Region

End Class
