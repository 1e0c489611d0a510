'------------------------------------------------------------------------------------------------------------
' FRM_LZ16_001 : 稼働率回収率表
'
'   期間・商品の範囲・分類1・商品区分・帳票種類・並び順・除外条件を入れて F5 で検索し、
'   商品 (単品別は管理番号) ごとの取得金額・稼働日数・帳簿日数・稼働率・売上・前年比・回収率を一覧にする。
'------------------------------------------------------------------------------------------------------------
Public Class FRM_LZ16_001
    Inherits FRM_COM01_001

#Region "列挙"
    ''' <summary>一覧の列</summary>
    Private Enum enmCol As Integer
        ''' <summary>
        ''' Members are column indexes from 0, and InitCtrl indexes strHead and sngWidth by them, so
        ''' adding or reordering a member needs matching entries in both arrays.
        ''' </summary>
        GroupNm
        HinCd
        HinNm
        KanriNo
        ''' <summary>
        ''' Every column from this one on is right-aligned through the intCol &gt;= SyutokuKin test
        ''' in InitCtrl, so only numeric columns should follow it.
        ''' </summary>
        SyutokuKin
        KadoNissu
        TyoboNissu
        KadoRitu
        KaisyuKin
        KaisyuKinZen
        ZennenHi
        KaisyuKinAll
        KaisyuRitu
        ''' <summary>
        ''' ColMax equals the number of real columns, 13, and serves as the sheet's ColumnCount and
        ''' as the bound of the header loop.
        ''' </summary>
        ColMax
    End Enum
#End Region

#Region "変数"
    Private txtKikanFr As Ctl_GcColorDate
    Private txtKikanTo As Ctl_GcColorDate
    Private txtHinCdFr As TextBox
    Private txtHinCdTo As TextBox
    Private txtBnrCd As TextBox
    ''' <summary>
    ''' The bound 4 gives five boxes, indexes 0 to 4, which SubF5Syori copies into HinKbn1 through
    ''' HinKbn5.
    ''' </summary>
    Private txtHinKbn(4) As TextBox
    Private radHin As RadioButton
    Private radBnr1Hin As RadioButton
    Private chkTanpin As CheckBox
    Private chkKihon As CheckBox
    Private cboSort As ComboBox
    Private chkJogaiZaiko0 As CheckBox
    Private chkJogaiSyutoku0 As CheckBox
    Private chkJogaiKaisyu0 As CheckBox
    Private chkJogaiKaisyuAll0 As CheckBox
    ''' <summary>
    ''' The grid and its sheet are built in code by InitCtrl, not by the designer, so they exist
    ''' only after InitCtrl has run.
    ''' </summary>
    Private spdMain As FarPoint.Win.Spread.FpSpread
    Private spdMain_Sheet1 As FarPoint.Win.Spread.SheetView
#End Region

#Region "コンストラクタ"
    Public Sub New()
        MyBase.New()

        Dim strErrMsg As String = ""
        Dim strVal As String = ""

        Try
            ' InitCtrl sets ClientSize to 1000x640, so it must run before the saved size is
            ' restored or it would overwrite that size.
            InitCtrl()

            '画面の大きさ・位置
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", strVal) = 0 AndAlso strVal = CStr(CInt(FormWindowState.Maximized)) Then
                Me.WindowState = FormWindowState.Maximized
            Else
                ' A saved value that is not numeric makes CInt throw, which ends in Catch and
                ' marks the form Abort.
                If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", strVal) = 0 AndAlso strVal <> "" Then Me.Width = CInt(strVal)
                If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", strVal) = 0 AndAlso strVal <> "" Then Me.Height = CInt(strVal)
                If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", strVal) = 0 AndAlso strVal <> "" Then
                    ' Manual start position keeps Windows Forms from replacing the restored Top
                    ' with its default placement when the form is shown.
                    Me.StartPosition = FormStartPosition.Manual
                    Me.Top = CInt(strVal)
                End If
                If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", strVal) = 0 AndAlso strVal <> "" Then Me.Left = CInt(strVal)
            End If

        Catch ex As Exception
            ' The trace is taken inside the constructor, so frame 0 names this class and New
            ' rather than the method that threw.
            Dim st As New StackTrace(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Abort tells the creating code not to show the form; the Main in MDL_F32_Main
                ' checks DialogResult for this value before Application.Run.
                Me.DialogResult = DialogResult.Abort
            End If
        End Try
    End Sub

    ''' <summary>起動中画面として自分のウィンドウを登録する</summary>
    Private Sub FRM_LZ16_001_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim strErrMsg As String = ""
        ' A negative result only shows the message; loading goes on and the form still opens.
        If FK01_UpdateActivePG(gstrPgID, Me.Handle, strErrMsg) < 0 Then MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub

    ''' <summary>画面の部品を作る</summary>
    Private Sub InitCtrl()
        ' Thirteen headers and thirteen widths, one per enmCol member before ColMax, in the same
        ' order.
        Dim strHead() As String = {"分類", "商品コード", "商品名", "管理番号", "取得金額", "稼働日数", "帳簿日数", "稼働率",
                                   "売上金額", "前年売上", "前年比", "累計売上", "回収率"}
        Dim sngWidth() As Single = {80, 80, 110, 60, 80, 60, 60, 55, 80, 80, 55, 80, 55}

        Me.Name = "FRM_LZ16_001"
        Me.Text = C_MSGBOX_TITLE
        Me.lblFrmTitle.Text = C_MSGBOX_TITLE
        Me.btnF6.Text = ""
        Me.ClientSize = New Size(1000, 640)

        txtKikanFr = New Ctl_GcColorDate With {.Name = "txtKikanFr", .Location = New Point(90, 10), .Size = New Size(100, 20), .TabIndex = 0, .PromptChar = " "c}
        txtKikanTo = New Ctl_GcColorDate With {.Name = "txtKikanTo", .Location = New Point(215, 10), .Size = New Size(100, 20), .TabIndex = 1, .PromptChar = " "c}
        radHin = New RadioButton With {.Name = "radHin", .Text = "商品別", .Size = New Size(80, 20), .Location = New Point(360, 10), .Checked = True, .TabIndex = 2}
        radBnr1Hin = New RadioButton With {.Name = "radBnr1Hin", .Text = "分類1別", .Size = New Size(85, 20), .Location = New Point(445, 10), .TabIndex = 3}
        chkTanpin = New CheckBox With {.Name = "chkTanpin", .Text = "単品別", .Size = New Size(80, 20), .Location = New Point(545, 10), .TabIndex = 4}
        chkKihon = New CheckBox With {.Name = "chkKihon", .Text = "基本料を含む", .Size = New Size(120, 20), .Location = New Point(635, 10), .Checked = True, .TabIndex = 5}
        txtHinCdFr = New TextBox With {.Name = "txtHinCdFr", .Location = New Point(90, 38), .Size = New Size(100, 20), .TabIndex = 6}
        txtHinCdTo = New TextBox With {.Name = "txtHinCdTo", .Location = New Point(215, 38), .Size = New Size(100, 20), .TabIndex = 7}
        txtBnrCd = New TextBox With {.Name = "txtBnrCd", .Location = New Point(410, 38), .Size = New Size(80, 20), .TabIndex = 8}
        cboSort = New ComboBox With {.Name = "cboSort", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(580, 38), .Size = New Size(130, 20), .TabIndex = 9}
        ' The item order must match enmSort, because SubF5Syori converts SelectedIndex back to
        ' enmSort with CType.
        cboSort.Items.AddRange(New Object() {"商品コード順", "稼働率順", "前年比順", "回収率順"})      'enmSort の順
        cboSort.SelectedIndex = enmSort.KadoRitu_Desc
        pnl1.Controls.AddRange(New Control() {NewLabel("期間", 20, 13), txtKikanFr, NewLabel("～", 195, 13), txtKikanTo, radHin, radBnr1Hin, chkTanpin, chkKihon,
                                              NewLabel("商品コード", 20, 41), txtHinCdFr, NewLabel("～", 195, 41), txtHinCdTo,
                                              NewLabel("分類1", 360, 41), txtBnrCd, NewLabel("並び順", 520, 41), cboSort,
                                              NewLabel("商品区分", 20, 69)})
        For i As Integer = 0 To txtHinKbn.Length - 1
            ' For i = 2 this gives txtHinKbn3 at x = 90 + 2 * 75 = 240 with TabIndex 12, so the
            ' five boxes take tab stops 10 to 14.
            txtHinKbn(i) = New TextBox With {.Name = "txtHinKbn" & (i + 1), .Location = New Point(90 + i * 75, 66), .Size = New Size(65, 20), .TabIndex = 10 + i}
            pnl1.Controls.Add(txtHinKbn(i))
        Next
        ' Tab indexes continue at 15, right after the last product-class box.
        chkJogaiZaiko0 = New CheckBox With {.Name = "chkJogaiZaiko0", .Text = "帳簿日数0を除く", .AutoSize = True, .Location = New Point(20, 94), .TabIndex = 15}
        chkJogaiSyutoku0 = New CheckBox With {.Name = "chkJogaiSyutoku0", .Text = "取得金額0を除く", .AutoSize = True, .Location = New Point(170, 94), .TabIndex = 16}
        chkJogaiKaisyu0 = New CheckBox With {.Name = "chkJogaiKaisyu0", .Text = "売上金額0を除く", .AutoSize = True, .Location = New Point(320, 94), .TabIndex = 17}
        chkJogaiKaisyuAll0 = New CheckBox With {.Name = "chkJogaiKaisyuAll0", .Text = "累計売上0を除く", .AutoSize = True, .Location = New Point(470, 94), .TabIndex = 18}
        pnl1.Controls.AddRange(New Control() {chkJogaiZaiko0, chkJogaiSyutoku0, chkJogaiKaisyu0, chkJogaiKaisyuAll0})

        '一覧
        spdMain_Sheet1 = New FarPoint.Win.Spread.SheetView With {.SheetName = "Sheet1", .ColumnCount = enmCol.ColMax, .RowCount = 0,
                                                                 .OperationMode = FarPoint.Win.Spread.OperationMode.ReadOnly}
        ' Sizing from pnl1 puts the grid below the condition area at y = 124 and ends it 6 pixels
        ' above the panel's bottom, and the anchors let it grow with the panel.
        spdMain = New FarPoint.Win.Spread.FpSpread With {.Name = "spdMain", .Location = New Point(10, 124), .Size = New Size(pnl1.Width - 20, pnl1.Height - 130),
                                                         .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right, .TabIndex = 19}
        spdMain.Sheets.Add(spdMain_Sheet1)
        For intCol As Integer = 0 To enmCol.ColMax - 1
            spdMain_Sheet1.ColumnHeader.Cells(0, intCol).Value = strHead(intCol)
            spdMain_Sheet1.Columns(intCol).Width = sngWidth(intCol)
            If intCol >= enmCol.SyutokuKin Then spdMain_Sheet1.Columns(intCol).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Next
        pnl1.Controls.Add(spdMain)

        btnF5.Text = "検索"
        ' Only F5 is given a job on this form; F6 to F11 are switched to out-of-use.
        For Each idx As SyoriBtnIdxCom In New SyoriBtnIdxCom() {SyoriBtnIdxCom.F6, SyoriBtnIdxCom.F7, SyoriBtnIdxCom.F8, SyoriBtnIdxCom.F9,
                                                                SyoriBtnIdxCom.F10, SyoriBtnIdxCom.F11}
            SyoriBtnChg(idx, SyoriBtnState.OutOfUse)
        Next
    End Sub

    Private Function NewLabel(ByVal PI_Text As String, ByVal PI_X As Integer, ByVal PI_Y As Integer) As Label
        Return New Label With {.Text = PI_Text, .AutoSize = True, .Location = New Point(PI_X, PI_Y)}
    End Function
#End Region

#Region "終了"
    ''' <summary>
    ''' Runs on every close, writing the end log and then the window state to the per-program ini
    ''' file that the constructor reads back.
    ''' </summary>
    Private Sub FRM_LZ16_001_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        FK01_WriteOpeLog("終了", "")

        ' 画面の大きさ、位置を記録する
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(CInt(Me.WindowState)))
        ' Bounds are saved only in Normal state, so closing while maximized or minimized keeps the
        ' last normal size and position for the next start.
        If Me.WindowState = FormWindowState.Normal Then
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))
        End If
    End Sub
#End Region

#Region "検索"
    ''' <summary>検索 (F5)</summary>
    Protected Overrides Sub SubF5Syori()
        Dim strErrMsg As String = ""

        Try
            ' FncErrCheck shows its own message, so strErrMsg stays empty and Finally shows
            ' nothing more.
            If FncErrCheck() < 0 Then Exit Try

            '画面の条件
            m_Joken.Initialize()
            ' m_Joken is refilled from every control on each search, and GetData and ShowData both
            ' read it afterwards, so it must be complete before GetData runs.
            m_Joken.KikanFr = txtKikanFr.Text.Trim
            m_Joken.KikanTo = txtKikanTo.Text.Trim
            m_Joken.HinCdFr = txtHinCdFr.Text.Trim
            m_Joken.HinCdTo = txtHinCdTo.Text.Trim
            m_Joken.BnrCd = txtBnrCd.Text.Trim
            m_Joken.HinKbn1 = txtHinKbn(0).Text.Trim
            m_Joken.HinKbn2 = txtHinKbn(1).Text.Trim
            m_Joken.HinKbn3 = txtHinKbn(2).Text.Trim
            m_Joken.HinKbn4 = txtHinKbn(3).Text.Trim
            m_Joken.HinKbn5 = txtHinKbn(4).Text.Trim
            ' Only radBnr1Hin is read: any other state, including radHin checked, gives
            ' TyohyoSyu.Hin.
            m_Joken.Tyohyo = If(radBnr1Hin.Checked, TyohyoSyu.Bnr1Hin, TyohyoSyu.Hin)
            m_Joken.TanpinOn = chkTanpin.Checked
            m_Joken.Fukumu_Kihon = chkKihon.Checked
            m_Joken.SortType = CType(cboSort.SelectedIndex, enmSort)
            m_Joken.Jogai_Zaiko0 = chkJogaiZaiko0.Checked
            m_Joken.Jogai_Syutoku0 = chkJogaiSyutoku0.Checked
            m_Joken.Jogai_Kaisyu0 = chkJogaiKaisyu0.Checked
            m_Joken.Jogai_Kaisyu0_All = chkJogaiKaisyuAll0.Checked

            Me.Cursor = Cursors.WaitCursor
            ' Rows are cleared before aggregating, so a failed or empty search leaves an empty
            ' grid rather than old results.
            spdMain_Sheet1.RowCount = 0
            '集計 (集計中のエラーは GetData の中で表示済みのことがある)
            If GetData(strErrMsg) < 0 Then Exit Try
            ' The search is logged only after GetData succeeds.
            Call FK01_WriteOpeLog("検索", "期間: " & m_Joken.KikanFr & "～" & m_Joken.KikanTo)

            ' Only a DataSet with no tables counts as no data; tables that hold zero rows pass
            ' this test and leave the grid empty.
            If m_ds.Tables.Count = 0 Then
                strErrMsg = "該当するデータがありません"
                Exit Try
            End If
            ShowData()

        Catch ex As Exception
            Dim st As New StackTrace(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        Finally
            ' The cursor is reset in Finally, so it returns to normal on success, on an early
            ' exit, and on an exception.
            Me.Cursor = Cursors.Default
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>入力チェック (0:OK、-1:NG)</summary>
    Private Function FncErrCheck() As Integer
        Dim strErr As String = ""

        If txtKikanFr.Text.Trim = "" Then
            Me.ActiveControl = txtKikanFr
            strErr = "期間の開始日を入力してください"
        ElseIf txtKikanTo.Text.Trim = "" Then
            Me.ActiveControl = txtKikanTo
            strErr = "期間の終了日を入力してください"
        ElseIf txtKikanFr.Text.Trim > txtKikanTo.Text.Trim Then
            Me.ActiveControl = txtKikanTo
            strErr = "期間の範囲指定が不正です"
        End If
        If strErr <> "" Then
            MessageBox.Show(strErr, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return -1
        End If
        Return 0
    End Function

    ''' <summary>m_ds の表を順に一覧へ並べる (合計行は色を変える)</summary>
    Private Sub ShowData()
        ' intRow runs across all tables, so each table's rows follow those of the table before it
        ' in one continuous list.
        Dim intRow As Integer = 0

        For Each dt As DataTable In m_ds.Tables
            ' RowCount is raised by the table's row count before its rows are written, so every
            ' cell addressed below already exists.
            spdMain_Sheet1.RowCount += dt.Rows.Count
            For Each dr As DataRow In dt.Rows
                With spdMain_Sheet1
                    .Cells(intRow, enmCol.GroupNm).Value = dr("GROUP_NM").ToString.Trim
                    .Cells(intRow, enmCol.HinCd).Value = dr("HIN_CD").ToString.Trim
                    .Cells(intRow, enmCol.HinNm).Value = dr("HIN_NM").ToString.Trim
                    ' The management number is shown only for single-item output; otherwise the
                    ' cell is left blank.
                    .Cells(intRow, enmCol.KanriNo).Value = If(m_Joken.TanpinOn, dr("KANRI_NO").ToString.Trim, "")     '商品別は単品をまとめた行
                    ' Values are written as formatted text, e.g. 1234567 becomes "1,234,567" under
                    ' "#,##0" and 12.3 becomes "12.30" under "0.00".
                    .Cells(intRow, enmCol.SyutokuKin).Value = Format(dr("SYUTOKU_KIN"), "#,##0")
                    .Cells(intRow, enmCol.KadoNissu).Value = Format(dr("KADO_NISSU"), "#,##0")
                    .Cells(intRow, enmCol.TyoboNissu).Value = Format(dr("TYOBO_NISSU"), "#,##0")
                    .Cells(intRow, enmCol.KadoRitu).Value = Format(dr("KADO_RITU"), "0.00")
                    .Cells(intRow, enmCol.KaisyuKin).Value = Format(dr("KAISYU_KIN"), "#,##0")
                    .Cells(intRow, enmCol.KaisyuKinZen).Value = Format(dr("KAISYU_KIN_ZEN"), "#,##0")
                    .Cells(intRow, enmCol.ZennenHi).Value = Format(dr("ZENNEN_HI"), "0.00")
                    .Cells(intRow, enmCol.KaisyuKinAll).Value = Format(dr("KAISYU_KIN_ALL"), "#,##0")
                    .Cells(intRow, enmCol.KaisyuRitu).Value = Format(dr("KAISYU_RITU"), "0.00")
                    ' A row whose HIN_CD is blank is taken as a total row and painted light
                    ' yellow.
                    If dr("HIN_CD").ToString.Trim = "" Then .Rows(intRow).BackColor = Color.LightYellow
                End With
                intRow += 1
            Next
        Next
    End Sub
#End Region

End Class
