'------------------------------------------------------------------------------------------------------------
' FRM_LG08_001 : 現場別入出庫履歴
'
'   得意先・現場 (省略時は全現場)・期間を入れ、F5 で現場ごとに商品の繰越・日ごとの入出庫数 (上段) と
'   その日の残数 (下段)・残数を一覧に出す。日付は現場の見出し行に出す。
'------------------------------------------------------------------------------------------------------------
Public Class FRM_LG08_001
    Inherits FRM_COM01_001

#Region "変数"
    Private txtTokskCd As Ctl_GcCdBox
    Private txtGenbaCd As Ctl_GcCdBox
    Private txtKikanFr As Ctl_GcColorDate
    Private txtKikanTo As Ctl_GcColorDate
    Private spdList As FpSpread

    ''' <summary>
    ''' Fixed column headings. Their count (5) is where the day columns begin, so C_COL_KURI must
    ''' stay the index of the last heading, 繰越, because ShowList writes day n at C_COL_KURI + 1 + n.
    ''' </summary>
    Private ReadOnly m_strColHead() As String = {"現場", "品コード", "品名", "規格", "繰越"}
    Private Const C_COL_KURI As Integer = 4
    ''' <summary>
    ''' Background colour of each site's heading row in the list.
    ''' </summary>
    Private ReadOnly m_colorGenba As Color = Color.LightYellow
#End Region

#Region "コンストラクタ"
    Public Sub New()
        MyBase.New()

        Dim strErrMsg As String = ""

        ' InitCtrl has to run before the period is set, because txtKikanFr and txtKikanTo do not
        ' exist until InitCtrl creates them. The default period runs from the 1st of the current
        ' month to today.
        Try
            InitCtrl()
            m_Joken.Initialize()
            txtKikanFr.Value = New Date(Today.Year, Today.Month, 1)
            txtKikanTo.Value = Today

        Catch ex As Exception
            Dim st As New StackTrace(0)
            ' StackTrace(0) frame 0 is this constructor, so the message names this class and New
            ' rather than the method that threw.
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Main checks for Abort and then skips Application.Run, so a failed constructor
                ' never opens the screen.
                Me.DialogResult = DialogResult.Abort
            End If
        End Try
    End Sub

    ''' <summary>起動中画面として自分のウィンドウを登録する</summary>
    Private Sub FRM_LG08_001_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim strErrMsg As String = ""
        ' If registration fails, only the message is shown and the screen stays open.
        If FK01_UpdateActivePG(gstrPgID, Me.Handle, strErrMsg) < 0 Then MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub

    ''' <summary>画面の部品を作る</summary>
    Private Sub InitCtrl()
        Me.Name = "FRM_LG08_001"
        Me.Text = C_MSGBOX_TITLE
        Me.lblFrmTitle.Text = C_MSGBOX_TITLE
        Me.btnF6.Text = ""
        Me.ClientSize = New Size(1000, 640)

        Dim lblTokskRm As Label = NewLabel("", 190, 15)
        Dim lblGenbaRm As Label = NewLabel("", 190, 45)
        ' The site box is given the customer box through orgTokskCdText, so txtTokskCd must be
        ' created before txtGenbaCd.
        txtTokskCd = New Ctl_GcCdBox With {.Name = "txtTokskCd", .orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Toksk, .orgLabelRm = lblTokskRm,
                                           .Location = New Point(110, 12), .Size = New Size(70, 20), .TabIndex = 0}
        txtGenbaCd = New Ctl_GcCdBox With {.Name = "txtGenbaCd", .orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Genba, .orgLabelRm = lblGenbaRm,
                                           .orgTokskCdText = txtTokskCd, .Location = New Point(110, 42), .Size = New Size(70, 20), .TabIndex = 1}
        txtKikanFr = New Ctl_GcColorDate With {.Name = "txtKikanFr", .Location = New Point(110, 72), .Size = New Size(100, 20), .TabIndex = 2, .PromptChar = " "c}
        txtKikanTo = New Ctl_GcColorDate With {.Name = "txtKikanTo", .Location = New Point(240, 72), .Size = New Size(100, 20), .TabIndex = 3, .PromptChar = " "c}

        spdList = New FpSpread With {.Name = "spdList", .Location = New Point(10, 105), .Size = New Size(980, 450), .TabIndex = 4,
                                     .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right}
        ' A sheet has to be added before ActiveSheet is used on the next lines.
        spdList.Sheets.Add(New SheetView)
        spdList.ActiveSheet.OperationMode = OperationMode.ReadOnly
        ' With no day columns this gives the five fixed columns plus 残数, six in all.
        SetColumns(0)

        pnl1.Controls.AddRange(New Control() {NewLabel("得意先", 20, 15), txtTokskCd, lblTokskRm,
                                              NewLabel("現場", 20, 45), txtGenbaCd, lblGenbaRm,
                                              NewLabel("期間", 20, 75), txtKikanFr, NewLabel("～", 218, 75), txtKikanTo, spdList})

        btnF5.Text = "表示"
        For Each idx As SyoriBtnIdxCom In New SyoriBtnIdxCom() {SyoriBtnIdxCom.F6, SyoriBtnIdxCom.F7, SyoriBtnIdxCom.F8, SyoriBtnIdxCom.F9, SyoriBtnIdxCom.F10, SyoriBtnIdxCom.F11}
            ' F6 to F11 are unused on this screen. F5 is the only action.
            SyoriBtnChg(idx, SyoriBtnState.OutOfUse)
        Next
    End Sub

    Private Function NewLabel(ByVal PI_Text As String, ByVal PI_X As Integer, ByVal PI_Y As Integer) As Label
        Return New Label With {.Text = PI_Text, .AutoSize = True, .Location = New Point(PI_X, PI_Y)}
    End Function
#End Region

#Region "条件"
    ''' <summary>画面の条件を m_Joken に入れる (不正な時はメッセージを出して -1)</summary>
    Private Function GetJoken() As Integer
        Dim strMsg As String = ""

        ' Conditions are reset before every read, so a code that fails CdCheck leaves its field as
        ' Initialize set it, not the previous value. An invalid customer code therefore gets the
        ' same message as an empty one.
        m_Joken.Initialize()
        If txtTokskCd.CdCheck() = 0 Then
            m_Joken.TokskCd = txtTokskCd.Text.Trim
            m_Joken.TokskRm = txtTokskCd.m_Rm
        End If
        If txtGenbaCd.CdCheck() = 0 Then m_Joken.GenbaCd = txtGenbaCd.Text.Trim
        ' Dates are kept as text. The check below requires exactly 8 characters, and with
        ' equal-length digit strings the string comparison orders them as dates.
        m_Joken.KikanFr = txtKikanFr.Text.Trim
        m_Joken.KikanTo = txtKikanTo.Text.Trim

        If m_Joken.TokskCd = "" Then
            Me.ActiveControl = txtTokskCd
            strMsg = "得意先を入力してください"
        ElseIf m_Joken.KikanFr.Length <> 8 OrElse m_Joken.KikanTo.Length <> 8 Then
            ' Focus goes to the first date that is not 8 characters long.
            Me.ActiveControl = If(m_Joken.KikanFr.Length <> 8, txtKikanFr, txtKikanTo)
            strMsg = "期間を入力してください"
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
#End Region

#Region "表示"
    ''' <summary>表示 (F5)：現場別の入出庫履歴を読んで一覧に出す</summary>
    Protected Overrides Sub SubF5Syori()
        Dim strErrMsg As String = ""

        Try
            ' The list is cleared first, so a rejected condition, an error or an empty result all
            ' leave an empty list.
            spdList.ActiveSheet.RowCount = 0
            If GetJoken() < 0 Then Exit Try

            ' The form is disabled while the processing window is shown. Finally closes that
            ' window and re-enables the form on every path, including Exit Try and exceptions.
            Me.Enabled = False
            m_frmSyori = New FRM_COM09_001(Me, True, "データ取得中")
            ' A non-zero result carries its message in strErrMsg, which Finally shows.
            If GetData(strErrMsg) <> 0 Then Exit Try
            ' ShowList returns the number of products written. Zero means no data, and the
            ' operation log is written only when something was shown.
            If ShowList() = 0 Then
                strErrMsg = "該当するデータがありません"
                Exit Try
            End If
            Call FK01_WriteOpeLog("表示", m_Joken.TokskCd)

        Catch ex As Exception
            Dim st As New StackTrace(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        Finally
            If m_frmSyori IsNot Nothing Then
                m_frmSyori.Close()
                m_frmSyori.Dispose()
                m_frmSyori = Nothing
            End If
            Me.Enabled = True
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' m_ds・m_ds_Kikan を同じ番号で読み、現場ごとに見出し行 (現場名と日付) と商品ごとの２行 (上段：入出庫数、下段：残数) を出す
    ''' </summary>
    ''' <returns>出した商品の件数</returns>
    Private Function ShowList() As Integer
        ' The list uses one set of day columns for all sites, so its width is the longest period
        ' table. For example, if site A has 3 days and site B has 5, there are 5 date columns and
        ' A's last two stay blank.
        Dim intDays As Integer = 0
        Dim intCnt As Integer = 0

        For i As Integer = 0 To m_ds_Kikan.Tables.Count - 1
            intDays = Math.Max(intDays, m_ds_Kikan.Tables(i).Rows.Count)
        Next
        ' SetColumns also sets RowCount to 0, so rows are appended from an empty sheet.
        SetColumns(intDays)
        With spdList.ActiveSheet
            For i As Integer = 0 To m_ds.Tables.Count - 1
                Dim rows() As DataRow = m_ds.Tables(i).Select()     '削除した行は除く
                ' A site left with no rows gets no heading row at all.
                If rows.Length = 0 Then Continue For
                ' Period tables are paired with data tables by index, so m_ds_Kikan needs at least
                ' as many tables as m_ds.
                Dim dtKikan As DataTable = m_ds_Kikan.Tables(i)

                '現場の見出し行
                Dim intRow As Integer = .RowCount
                .RowCount += 1
                .Rows(intRow).BackColor = m_colorGenba
                .Cells(intRow, 0).Value = (CStr(rows(0)("GenbaCd")) & " " & CStr(rows(0)("GenbaNm"))).Trim
                For intYmd As Integer = 0 To dtKikan.Rows.Count - 1
                    ' Day n's date sits in column C_COL_KURI + 1 + n, so day 0 is column 5.
                    .Cells(intRow, C_COL_KURI + 1 + intYmd).Value = Com06_DayFmt(CStr(dtKikan.Rows(intYmd)("Ymd")))
                Next

                '商品ごとに上段・下段
                For Each dr As DataRow In rows
                    intRow = .RowCount
                    ' Each product takes two rows. The upper row holds code, name, 規格, carry-over,
                    ' the ymd_Upper_n values and ZanSur. The lower row holds only the ymd_Lower_n
                    ' values. The column names are built from the day index, so the data table
                    ' needs both columns for every n below its site's day count.
                    .RowCount += 2
                    .Cells(intRow, 1).Value = dr("HinCd")
                    .Cells(intRow, 2).Value = dr("HinNm")
                    .Cells(intRow, 3).Value = dr("KanriNo")
                    .Cells(intRow, C_COL_KURI).Value = SurText(dr("Kurikoshi"))
                    For intYmd As Integer = 0 To dtKikan.Rows.Count - 1
                        .Cells(intRow, C_COL_KURI + 1 + intYmd).Value = SurText(dr("ymd_Upper_" & intYmd))
                        .Cells(intRow + 1, C_COL_KURI + 1 + intYmd).Value = SurText(dr("ymd_Lower_" & intYmd))
                    Next
                    ' The last column is always 残数, whatever the number of days.
                    .Cells(intRow, .ColumnCount - 1).Value = SurText(dr("ZanSur"))
                    intCnt += 1
                Next
            Next
        End With
        Return intCnt
    End Function

    ''' <summary>一覧の列 (固定の列、日付の列、残数)</summary>
    Private Sub SetColumns(ByVal PI_Days As Integer)
        With spdList.ActiveSheet
            .RowCount = 0
            ' For example, PI_Days = 3 gives 5 + 3 + 1 = 9 columns: 0 to 4 fixed, 5 to 7 日付, and 8
            ' 残数.
            .ColumnCount = m_strColHead.Length + PI_Days + 1
            For intCol As Integer = 0 To .ColumnCount - 1
                ' Day columns carry only the generic heading 日付, because the actual dates differ
                ' by site and are written in each site's heading row.
                .ColumnHeader.Cells(0, intCol).Value = If(intCol < m_strColHead.Length, m_strColHead(intCol), If(intCol = .ColumnCount - 1, "残数", "日付"))
                ' The width table is indexed only for the five fixed columns. Every other column
                ' is 90 wide.
                .Columns(intCol).Width = If(intCol < m_strColHead.Length, {120, 80, 160, 100, 60}(intCol), 90)
                ' From 繰越 onward every column holds a quantity and is right-aligned.
                If intCol >= C_COL_KURI Then .Columns(intCol).HorizontalAlignment = CellHorizontalAlignment.Right
            Next
        End With
    End Sub

    ''' <summary>数量の表示 (空欄はそのまま)</summary>
    Private Function SurText(ByVal PI_Val As Object) As String
        ' Only DBNull and the empty string are shown blank, so a 0 quantity is still formatted and
        ' shown. Text that CDec cannot convert throws, and SubF5Syori's Catch handles it.
        If IsDBNull(PI_Val) OrElse CStr(PI_Val) = "" Then Return ""
        Return Format(CDec(PI_Val), gstrFmtSurSyosuDisp)
    End Function
#End Region

End Class
