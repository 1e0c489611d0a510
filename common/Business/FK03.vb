'------------------------------------------------------------------------------------------------------------
' FK03 : 伝票参照（受注・受注明細・出荷・売上の一覧から選ぶ）
'------------------------------------------------------------------------------------------------------------

#Region "参照画面"
''' <summary>一覧から１件を選ぶ参照画面（絞込み文字で一覧を絞る）</summary>
Friend Class FRM_FK03_Sansyo
    Inherits Form

    ''' <summary>
    ''' The grid shows this table through its DefaultView, and ApplyFilter sets RowFilter on that
    ''' same view, so the filter is held by the caller's table and not by the form.
    ''' </summary>
    Private ReadOnly m_dt As DataTable
    Private ReadOnly txtFilter As New TextBox With {.Dock = DockStyle.Top}
    ''' <summary>
    ''' Read-only with single full-row selection, so Choose has at most one current row to return
    ''' and the user cannot add rows.
    ''' </summary>
    Private ReadOnly grdList As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
                                                       .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False}
    Private ReadOnly btnOk As New Button With {.Text = "選択(&S)", .Dock = DockStyle.Right, .Width = 100}
    Private ReadOnly btnCancel As New Button With {.Text = "取消(&C)", .Dock = DockStyle.Right, .Width = 100}

    ''' <summary>選んだ行（取消の時は Nothing）</summary>
    Public SelectedRow As DataRow

    ''' <summary>
    ''' Builds the dialog in code. PI_Dt is shown as given, so its row order comes from whoever
    ''' filled it; PI_Filter is the starting filter text.
    ''' </summary>
    Public Sub New(ByVal PI_Title As String, ByVal PI_Dt As DataTable, ByVal PI_Filter As String)
        m_dt = PI_Dt
        Me.Text = PI_Title
        Me.Size = New Size(800, 500)
        Me.StartPosition = FormStartPosition.CenterParent
        Dim pnl As New Panel With {.Dock = DockStyle.Bottom, .Height = 32}
        pnl.Controls.Add(btnCancel)
        pnl.Controls.Add(btnOk)
        ' The Fill grid is added before the Top text box and the Bottom panel. WinForms docks
        ' later-added controls first, so the grid takes only the space those two leave.
        Me.Controls.Add(grdList)
        Me.Controls.Add(txtFilter)
        Me.Controls.Add(pnl)
        ' Enter runs Choose through btnOk. Esc runs the cancel button, whose handler sets
        ' DialogResult.Cancel and so closes the modal dialog.
        Me.AcceptButton = btnOk
        Me.CancelButton = btnCancel
        grdList.DataSource = m_dt.DefaultView
        ' The starting text is set before TextChanged is hooked, so it does not fire ApplyFilter
        ' here. The explicit ApplyFilter call at the end applies it once.
        txtFilter.Text = PI_Filter
        AddHandler txtFilter.TextChanged, Sub() ApplyFilter()
        AddHandler btnOk.Click, Sub() Choose()
        ' Double-clicking any cell selects that row the same way the OK button does.
        AddHandler grdList.CellDoubleClick, Sub() Choose()
        AddHandler btnCancel.Click, Sub() Me.DialogResult = DialogResult.Cancel
        ApplyFilter()
    End Sub

    ''' <summary>どれかの文字列項目が絞込み文字を含む行だけを表示する</summary>
    Private Sub ApplyFilter()
        ' Escapes the text for a DataView LIKE pattern. A quote is doubled for the string literal,
        ' and "[", "%" and "*" are wrapped in brackets so they match literally. "[" is handled
        ' first so the brackets added for "%" and "*" are not escaped a second time. For example,
        ' "50%" becomes "50[%]", giving the pattern '%50[%]%'.
        Dim strVal As String = txtFilter.Text.Trim.Replace("'", "''").Replace("[", "[[]").Replace("%", "[%]").Replace("*", "[*]")
        Dim lst As New List(Of String)
        ' Empty or blank text leaves the list empty. Joining an empty list gives an empty
        ' RowFilter, which shows every row.
        If strVal <> "" Then
            For Each col As DataColumn In m_dt.Columns
                ' Only String columns are searched, so numeric columns such as JDATA_NO never
                ' match. Column names are bracketed so that names with unusual characters still
                ' parse.
                If col.DataType Is GetType(String) Then lst.Add("[" & col.ColumnName & "] LIKE '%" & strVal & "%'")
            Next
        End If
        ' A row stays visible if any one column contains the text. For example, "AB" on columns
        ' JYU_NO and TOKSK_NM1 gives "[JYU_NO] LIKE '%AB%' OR [TOKSK_NM1] LIKE '%AB%'".
        m_dt.DefaultView.RowFilter = String.Join(" OR ", lst)
    End Sub

    Private Sub Choose()
        ' When the filter hides every row there is no current row. OK and double-click then do
        ' nothing and the dialog stays open.
        If grdList.CurrentRow Is Nothing Then Exit Sub
        ' The grid is bound to DefaultView, so each bound item is a DataRowView. Its Row is the
        ' underlying row of the caller's table.
        SelectedRow = DirectCast(grdList.CurrentRow.DataBoundItem, DataRowView).Row
        ' Setting DialogResult on a modal form closes it and makes ShowDialog return OK.
        Me.DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' 一覧を読んで参照画面を出す
    ''' </summary>
    ''' <returns>0:選択 1:取消 15:データなし -255:エラー</returns>
    Friend Shared Function Show(ByVal PI_Owner As IWin32Window, ByVal PI_Title As String, ByVal PI_Sql As String, ByVal PI_Filter As String _
                              , ByRef PO_Row As DataRow, ByVal ParamArray PI_Prm() As Object) As Integer
        Dim ds As DataSet = Nothing
        ' Cleared first so that every non-zero return leaves PO_Row as Nothing.
        PO_Row = Nothing
        ' PI_Prm is passed on as the query's positional parameters @p0, @p1 and so on. Only Ok
        ' goes on to the dialog. Inv is reported as no matching data, and any other code is
        ' reported with the connection's ErrMsg.
        Select Case BizSql_Select(FK01.gcnnMain, PI_Sql, ds, PI_Prm)
            Case Com01Def.Com01Err.Ok
            Case Com01Def.Com01Err.Inv
                MessageBox.Show("該当するデータがありません。", PI_Title, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return 15
            Case Else
                MessageBox.Show("データの読み込みに失敗しました。" & vbCrLf & FK01.gcnnMain.ErrMsg, PI_Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return -255
        End Select
        ' The first result table is shown, and ShowTable's 0 or 1 becomes this function's result.
        Return ShowTable(PI_Owner, PI_Title, ds.Tables(0), PI_Filter, PO_Row)
    End Function

    ''' <summary>作成済の一覧から選ぶ</summary>
    ''' <returns>0:選択 1:取消</returns>
    Friend Shared Function ShowTable(ByVal PI_Owner As IWin32Window, ByVal PI_Title As String, ByVal PI_Dt As DataTable, ByVal PI_Filter As String _
                                   , ByRef PO_Row As DataRow) As Integer
        ' Using disposes the form on exit, so SelectedRow is copied out first. The DataRow belongs
        ' to PI_Dt and stays usable after the form is gone.
        Using frm As New FRM_FK03_Sansyo(PI_Title, PI_Dt, PI_Filter)
            ' Any result other than OK, including closing the window from its title bar, counts as
            ' cancel. PO_Row is then left as the caller passed it.
            If frm.ShowDialog(PI_Owner) <> DialogResult.OK Then Return 1
            PO_Row = frm.SelectedRow
        End Using
        Return 0
    End Function
End Class
#End Region

#Region "受注参照"
Public Module FK03Jyu
    Public Enum genmFK03InitialCond_SyukkaFl As Integer
        Any = 0             '全て
        Mi = 1              '未出荷（全数出荷済でない）のみ
    End Enum

    Public Enum genmFK03JyuInitialCond_LogData As Integer
        OutOfUse = 0        '履歴は使わない
    End Enum

    Public Structure gtypFK03Jyu
        Dim JDATA_NO As Integer
        Dim JYU_NO As String
        Dim DEN_YMD As String
        Dim TOKSK_CD As String
        Dim TOKSK_NM1 As String
    End Structure

    ''' <summary>受注を１件選ぶ（PO_Lst に選んだ受注）</summary>
    ''' <returns>0:選択 1:取消 15:データなし -255:エラー</returns>
    Public Function ShowSansyo(ByVal PI_Owner As IWin32Window, ByRef PO_Lst As List(Of gtypFK03Jyu), ByVal PI_SyukkaFl As genmFK03InitialCond_SyukkaFl _
                             , ByVal PI_MultiSelect As Boolean, ByVal PI_CanShowDenpyo As Boolean, ByVal PI_LogData As genmFK03JyuInitialCond_LogData) As Integer
        Dim dr As DataRow = Nothing
        ' Lists the newest voucher first, ordered by DEN_YMD and then JDATA_NO, both descending.
        ' Under Mi a NULL SYUKKA_ALL_FL counts as 0, so such headers are listed as not fully
        ' shipped. Only the company code is passed, as @p0.
        Dim intRtn As Integer = FRM_FK03_Sansyo.Show(PI_Owner, "受注参照",
            "SELECT JDATA_NO, JYU_NO, DEN_YMD, TOKSK_CD, TOKSK_NM1, GENBA_NM1 FROM D06_JYU_HD WHERE KAISYA_CD = @p0" &
            If(PI_SyukkaFl = genmFK03InitialCond_SyukkaFl.Mi, " AND ISNULL(SYUKKA_ALL_FL, 0) = 0", "") & " ORDER BY DEN_YMD DESC, JDATA_NO DESC",
            "", dr, FK01.gstrKaiCd)
        ' The list is created if needed and cleared before the result is checked. After cancel, no
        ' data or an error, the caller therefore gets an empty list and never stale entries.
        If PO_Lst Is Nothing Then PO_Lst = New List(Of gtypFK03Jyu)
        PO_Lst.Clear()
        If intRtn <> 0 Then Return intRtn
        ' At most one entry is added. JDATA_NO goes straight through CInt, while text columns go
        ' through FK03_Str so that NULL becomes "".
        PO_Lst.Add(New gtypFK03Jyu With {.JDATA_NO = CInt(dr("JDATA_NO")), .JYU_NO = FK03_Str(dr, "JYU_NO"), .DEN_YMD = FK03_Str(dr, "DEN_YMD"),
                                         .TOKSK_CD = FK03_Str(dr, "TOKSK_CD"), .TOKSK_NM1 = FK03_Str(dr, "TOKSK_NM1")})
        Return 0
    End Function

    ''' <summary>参照画面はその都度閉じるので、開いたままのものは無い</summary>
    Public Sub EndSansyo()
    End Sub

    Friend Function FK03_Str(ByVal PI_Dr As DataRow, ByVal PI_Col As String) As String
        ' NULL becomes "". Any other value is converted to String and trimmed at both ends.
        Return If(IsDBNull(PI_Dr(PI_Col)), "", CStr(PI_Dr(PI_Col)).Trim)
    End Function
End Module
#End Region

#Region "受注明細参照"
Public Module FK03JyuMei2
    Public Structure gtypFK03JyuMei2
        Dim JDATA_NO As Integer
        Dim JYU_NO As String
        Dim LINE_NO As Integer
        Dim HIN_CD As String
        Dim HIN_NM1 As String
    End Structure

    ''' <summary>受注明細（通常行）を１行選ぶ。PI_UseJyuNo=True の時は受注番号 PI_JyuNo で、PI_TokskCd があれば得意先で絞る</summary>
    ''' <returns>0:選択 1:取消 15:データなし -255:エラー</returns>
    Public Function ShowSansyo(ByVal PI_Owner As IWin32Window, ByVal PI_Mode As Integer, ByRef PO_Data As gtypFK03JyuMei2, ByVal PI_TokskCd As String _
                             , ByVal PI_JyuNo As String, ByVal PI_MultiSelect As Boolean, ByVal PI_CanShowDenpyo As Boolean, ByVal PI_UseJyuNo As Boolean) As Integer
        Dim dr As DataRow = Nothing
        ' Lists only detail lines with GYO_SYU_FL = 0, joined to their header on company and
        ' JDATA_NO. All three parameter values are always passed, so @p1 and @p2 keep their
        ' positions whether or not the optional clauses are added. PI_JyuNo is trimmed and
        ' left-padded with spaces to nine characters: "123" becomes six spaces followed by "123",
        ' and a longer value is not cut.
        Dim intRtn As Integer = FRM_FK03_Sansyo.Show(PI_Owner, "受注明細参照",
            "SELECT D07.JDATA_NO, D06.JYU_NO, D07.LINE_NO, D07.HIN_CD, D07.HIN_NM1, D07.SUR, D06.DEN_YMD, D06.TOKSK_NM1 " &
            "FROM D07_JYU_BD AS D07 INNER JOIN D06_JYU_HD AS D06 ON D06.KAISYA_CD = D07.KAISYA_CD AND D06.JDATA_NO = D07.JDATA_NO " &
            "WHERE D07.KAISYA_CD = @p0 AND D07.GYO_SYU_FL = 0" & If(PI_UseJyuNo, " AND D06.JYU_NO = @p1", "") &
            If(If(PI_TokskCd, "").Trim <> "", " AND D06.TOKSK_CD = @p2", "") & " ORDER BY D06.DEN_YMD DESC, D07.JDATA_NO DESC, D07.LINE_NO",
            "", dr, FK01.gstrKaiCd, If(PI_JyuNo, "").Trim.PadLeft(9), If(PI_TokskCd, "").Trim)
        ' PO_Data is replaced only on success; on any other return the caller's structure stays
        ' unchanged.
        If intRtn <> 0 Then Return intRtn
        PO_Data = New gtypFK03JyuMei2 With {.JDATA_NO = CInt(dr("JDATA_NO")), .JYU_NO = FK03_Str(dr, "JYU_NO"), .LINE_NO = CInt(dr("LINE_NO")),
                                            .HIN_CD = FK03_Str(dr, "HIN_CD"), .HIN_NM1 = FK03_Str(dr, "HIN_NM1")}
        Return 0
    End Function
End Module
#End Region

#Region "出荷参照"
Public Module FK03Syu
    Public Enum genmFK03SyuInitialCond_LogData As Integer
        OutOfUse = 0
    End Enum

    Public Structure gtypFK03Syu
        Dim DATA_NO As Integer          '出荷データNo
        Dim JYU_NO As String
        Dim HIN_CD As String
        Dim KIKAKU As String
    End Structure

    ''' <summary>出荷を１件選ぶ</summary>
    ''' <returns>0:選択 1:取消 15:データなし -255:エラー</returns>
    Public Function ShowSansyo(ByVal PI_Owner As IWin32Window, ByRef PO_Lst As List(Of gtypFK03Syu), ByVal PI_MultiSelect As Boolean _
                             , ByVal PI_CanShowDenpyo As Boolean, ByVal PI_LogData As genmFK03SyuInitialCond_LogData) As Integer
        Dim dr As DataRow = Nothing
        ' SYUKKA_DATA_NO is aliased to DATA_NO, so the chosen row is read as dr("DATA_NO"). Rows
        ' come newest HAIT_YMD first, with ties ordered by shipment number descending.
        Dim intRtn As Integer = FRM_FK03_Sansyo.Show(PI_Owner, "出荷参照",
            "SELECT SYUKKA_DATA_NO AS DATA_NO, JYU_NO, HAIT_YMD, TOKSK_CD, HIN_CD, HIN_NM1, KIKAKU, URI_SUR FROM D08_JYU_SYUKKA " &
            "WHERE KAISYA_CD = @p0 ORDER BY HAIT_YMD DESC, SYUKKA_DATA_NO DESC", "", dr, FK01.gstrKaiCd)
        ' Same contract as the order lookup: the list is ensured and cleared first, and one entry
        ' is added only when a row was chosen.
        If PO_Lst Is Nothing Then PO_Lst = New List(Of gtypFK03Syu)
        PO_Lst.Clear()
        If intRtn <> 0 Then Return intRtn
        PO_Lst.Add(New gtypFK03Syu With {.DATA_NO = CInt(dr("DATA_NO")), .JYU_NO = FK03_Str(dr, "JYU_NO"),
                                         .HIN_CD = FK03_Str(dr, "HIN_CD"), .KIKAKU = FK03_Str(dr, "KIKAKU")})
        Return 0
    End Function
End Module
#End Region

#Region "売上参照"
Public Module FK03Uri
    Public Enum genmFK03InitialCond_KeijoFl As Integer
        Any = 0             '全て
        Mi = 1              '未計上のみ
        Sumi = 2            '計上済のみ
    End Enum

    Public Enum genmFK03UriInitialCond_LogData As Integer
        OutOfUse = 0
    End Enum

    Public Structure gtypFK03Uri
        Dim DATA_NO As Integer
        Dim DEN_NO As Integer
        Dim DEN_YMD As String
        Dim JDATA_NO As Integer
        Dim JYU_NO As String
        Dim TOKSK_CD As String
        Dim TOKSK_NM1 As String
        Dim TOKSK_NM2 As String
        Dim GENKAKE_FL As FKDef.genmGenKakeFl
        Dim SIME_TYPE As FKDef.genmSimeType
        Dim TAX_PROC_FL As FKDef.genmTaxProcFl
    End Structure

    ''' <summary>売上伝票を１件選ぶ</summary>
    ''' <returns>0:選択 1:取消 15:データなし -255:エラー</returns>
    Public Function ShowSansyo(ByVal PI_Owner As IWin32Window, ByRef PO_Lst As List(Of gtypFK03Uri) _
                             , Optional ByVal PI_KeijoFl As genmFK03InitialCond_KeijoFl = genmFK03InitialCond_KeijoFl.Any _
                             , Optional ByVal PI_MultiSelect As Boolean = False, Optional ByVal PI_CanShowDenpyo As Boolean = False _
                             , Optional ByVal PI_LogData As genmFK03UriInitialCond_LogData = genmFK03UriInitialCond_LogData.OutOfUse) As Integer
        Dim dr As DataRow = Nothing
        ' The KEIJO_FL filter works as follows. Mi keeps rows whose flag is 0 or NULL, Sumi keeps
        ' only flag 1, and Any adds no condition. So a row with a NULL KEIJO_FL appears under Mi
        ' and Any but not under Sumi.
        Dim intRtn As Integer = FRM_FK03_Sansyo.Show(PI_Owner, "売上参照",
            "SELECT DATA_NO, DEN_NO, DEN_YMD, JDATA_NO, JYU_NO, TOKSK_CD, TOKSK_NM1, TOKSK_NM2, GENBA_NM1, GENKAKE_FL, SIME_TYPE, TAX_PROC_FL " &
            "FROM D11_URI_HD WHERE KAISYA_CD = @p0" &
            If(PI_KeijoFl = genmFK03InitialCond_KeijoFl.Mi, " AND ISNULL(KEIJO_FL, 0) = 0", If(PI_KeijoFl = genmFK03InitialCond_KeijoFl.Sumi, " AND KEIJO_FL = 1", "")) &
            " ORDER BY DEN_YMD DESC, DATA_NO DESC", "", dr, FK01.gstrKaiCd)
        If PO_Lst Is Nothing Then PO_Lst = New List(Of gtypFK03Uri)
        PO_Lst.Clear()
        If intRtn <> 0 Then Return intRtn
        ' DATA_NO and DEN_NO are read without a NULL check. JDATA_NO and the three flag columns
        ' map NULL to 0 before the enum cast, so a missing flag becomes enum value 0.
        PO_Lst.Add(New gtypFK03Uri With {.DATA_NO = CInt(dr("DATA_NO")), .DEN_NO = CInt(dr("DEN_NO")), .DEN_YMD = FK03_Str(dr, "DEN_YMD"),
                                         .JDATA_NO = If(IsDBNull(dr("JDATA_NO")), 0, CInt(dr("JDATA_NO"))), .JYU_NO = FK03_Str(dr, "JYU_NO"),
                                         .TOKSK_CD = FK03_Str(dr, "TOKSK_CD"), .TOKSK_NM1 = FK03_Str(dr, "TOKSK_NM1"), .TOKSK_NM2 = FK03_Str(dr, "TOKSK_NM2"),
                                         .GENKAKE_FL = CType(If(IsDBNull(dr("GENKAKE_FL")), 0, CInt(dr("GENKAKE_FL"))), FKDef.genmGenKakeFl),
                                         .SIME_TYPE = CType(If(IsDBNull(dr("SIME_TYPE")), 0, CInt(dr("SIME_TYPE"))), FKDef.genmSimeType),
                                         .TAX_PROC_FL = CType(If(IsDBNull(dr("TAX_PROC_FL")), 0, CInt(dr("TAX_PROC_FL"))), FKDef.genmTaxProcFl)})
        Return 0
    End Function

    Public Sub EndSansyo()
    End Sub
End Module
#End Region
