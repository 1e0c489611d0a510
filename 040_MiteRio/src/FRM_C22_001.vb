'------------------------------------------------------------------------------------------------------------
' FRM_C22_001 : 伝票ｲﾝﾎﾟｰﾄ (受注)
'   取込ファイル・区切り文字・文字コード・見出し行の有無と、ファイルの項目順 (右の一覧の上から順) を指定し、
'   F5 (取込) で受注伝票を登録する。F6 (削除) は取り込んだ受注を取込日・受注Noで一括削除する。
'   エラーログ・未処理分ファイルは取込ファイルと同じフォルダに作る。
'------------------------------------------------------------------------------------------------------------
Namespace MiteRio
''' <summary>
''' Imports order (受注) slips from a delimited text file whose column order is set by the user. F6
''' also bulk-deletes imported orders by import date range and/or order number.
''' </summary>
Public Class FRM_C22_001
    Inherits FRM_COM01_001

#Region "変数"
    ''' <summary>
    ''' The path typed here is checked for existence on F5, and the error log and unprocessed-rows
    ''' file names are built from it.
    ''' </summary>
    Private WithEvents txtFile As New TextBox With {.Name = "txtFile", .Location = New Point(110, 14), .Size = New Size(480, 22)}
    Private WithEvents btnFile As New Button With {.Name = "btnFile", .Text = "参照...", .Location = New Point(596, 13), .Size = New Size(70, 24)}
    ''' <summary>
    ''' Each pair of radio buttons sits in its own Panel, because radio buttons in one container are
    ''' mutually exclusive; three panels give three independent choices.
    ''' </summary>
    Private rdoTab As New RadioButton With {.Name = "rdoTab", .Text = "タブ", .Location = New Point(8, 0), .Size = New Size(70, 22), .Checked = True}
    Private rdoComma As New RadioButton With {.Name = "rdoComma", .Text = "カンマ", .Location = New Point(80, 0), .Size = New Size(80, 22)}
    Private rdoSjis As New RadioButton With {.Name = "rdoSjis", .Text = "Shift_JIS", .Location = New Point(8, 0), .Size = New Size(90, 22), .Checked = True}
    Private rdoUtf8 As New RadioButton With {.Name = "rdoUtf8", .Text = "UTF-8", .Location = New Point(100, 0), .Size = New Size(80, 22)}
    Private rdoErrSkip As New RadioButton With {.Name = "rdoErrSkip", .Text = "エラーの伝票以外を取り込む", .Location = New Point(8, 0), .Size = New Size(200, 22), .Checked = True}
    Private rdoAllErr As New RadioButton With {.Name = "rdoAllErr", .Text = "全件取り込まない", .Location = New Point(210, 0), .Size = New Size(150, 22)}
    ''' <summary>
    ''' When this box is ticked, the first line of the file is passed to the import as a heading
    ''' row.
    ''' </summary>
    Private chkHeader As New CheckBox With {.Name = "chkHeader", .Text = "先頭行は見出し", .Location = New Point(540, 46), .Size = New Size(130, 22), .Checked = True}
    ''' <summary>
    ''' Lists the optional items that are not in the file; it is filled with type 1 and 2 labels on
    ''' load.
    ''' </summary>
    Private lstKoumoku As New ListBox With {.Name = "lstKoumoku", .Location = New Point(24, 150), .Size = New Size(220, 230)}
    ''' <summary>
    ''' The order of items from top to bottom is the column order of the file, and F5 copies it into
    ''' Koumoku_Jyu.
    ''' </summary>
    Private lstFileKoumoku As New ListBox With {.Name = "lstFileKoumoku", .Location = New Point(340, 150), .Size = New Size(220, 230)}
    Private WithEvents btnAdd As New Button With {.Name = "btnAdd", .Text = "追加 →", .Location = New Point(254, 180), .Size = New Size(76, 26)}
    Private WithEvents btnRemove As New Button With {.Name = "btnRemove", .Text = "← 削除", .Location = New Point(254, 212), .Size = New Size(76, 26)}
    Private WithEvents btnUp As New Button With {.Name = "btnUp", .Text = "上へ", .Location = New Point(566, 180), .Size = New Size(60, 26)}
    Private WithEvents btnDown As New Button With {.Name = "btnDown", .Text = "下へ", .Location = New Point(566, 212), .Size = New Size(60, 26)}
    ''' <summary>
    ''' The date pair and the order number below are used only as F6 bulk-delete conditions.
    ''' </summary>
    Private dtpTrkYmdFr As New Ctl_GcColorDate With {.Name = "dtpTrkYmdFr", .Location = New Point(110, 400), .Size = New Size(110, 22)}
    Private dtpTrkYmdTo As New Ctl_GcColorDate With {.Name = "dtpTrkYmdTo", .Location = New Point(250, 400), .Size = New Size(110, 22)}
    ''' <summary>
    ''' One order number is used as both the lower and the upper bound, so F6 matches a single
    ''' number or, when blank, none is set.
    ''' </summary>
    Private txtJyuNo As New TextBox With {.Name = "txtJyuNo", .Location = New Point(460, 400), .Size = New Size(100, 22)}
    Private lblCnt As New Label With {.Name = "lblCnt", .Location = New Point(24, 436), .Size = New Size(640, 22)}
#End Region

#Region "コンストラクタ"
    Public Sub New()
        MyBase.New()
        ' The panel locations are form coordinates, while the radio buttons inside them are placed
        ' relative to their panel.
        Dim grpSep As New Panel With {.Location = New Point(110, 46), .Size = New Size(170, 22)}
        Dim grpCode As New Panel With {.Location = New Point(360, 46), .Size = New Size(180, 22)}
        Dim grpErr As New Panel With {.Location = New Point(110, 76), .Size = New Size(400, 22)}
        grpSep.Controls.AddRange({rdoTab, rdoComma})
        grpCode.Controls.AddRange({rdoSjis, rdoUtf8})
        grpErr.Controls.AddRange({rdoErrSkip, rdoAllErr})
        pnl1.Controls.AddRange(New Control() {
            New Label With {.Text = "取込ファイル", .Location = New Point(24, 17), .AutoSize = True}, txtFile, btnFile,
            New Label With {.Text = "区切り文字", .Location = New Point(24, 49), .AutoSize = True}, grpSep,
            New Label With {.Text = "文字コード", .Location = New Point(290, 49), .AutoSize = True}, grpCode, chkHeader,
            New Label With {.Text = "エラー時", .Location = New Point(24, 79), .AutoSize = True}, grpErr,
            New Label With {.Text = "取込項目（右の一覧がファイルの項目順）", .Location = New Point(24, 126), .AutoSize = True},
            lstKoumoku, lstFileKoumoku, btnAdd, btnRemove, btnUp, btnDown,
            New Label With {.Text = "一括削除：取込日", .Location = New Point(24, 403), .AutoSize = True}, dtpTrkYmdFr,
            New Label With {.Text = "～", .Location = New Point(228, 403), .AutoSize = True}, dtpTrkYmdTo,
            New Label With {.Text = "受注No", .Location = New Point(400, 403), .AutoSize = True}, txtJyuNo, lblCnt})
        For Each lst As ListBox In {lstKoumoku, lstFileKoumoku}
            lst.FormattingEnabled = True
            ' Each list shows a KoumokuLabel's labelText instead of its ToString, and the cast
            ' assumes every item added is a KoumokuLabel.
            AddHandler lst.Format, Sub(sender As Object, e As ListControlConvertEventArgs) e.Value = CType(e.ListItem, ImportCommon.KoumokuLabel).labelText
        Next

        lblFrmTitle.Text = C_MSGBOX_TITLE
        Me.Text = C_MSGBOX_TITLE
        btnF5.Text = "取込"
        btnF6.Text = "削除"
        ' Only F5 (取込), F6 (削除) and F12 (終了) stay visible.
        For Each btn As Button In {btnF7, btnF8, btnF9, btnF10, btnF11}
            btn.Visible = False
        Next
        btnF12.Text = "終了"
    End Sub
#End Region

#Region "イベント"
    Private Sub FRM_C22_001_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim strErrMsg As String = ""
        Dim intDataNo, intDenNo, intMin, intMax As Integer

        Try
            ' Every failure in Load uses Exit Try, so it falls through to the message box and
            ' Close after the Try.
            If FK01_UpdateActivePG(gstrPgID, Me.Handle, strErrMsg) < 0 Then Exit Try
            '採番方法・課税区分・伝票クラス
            If FK01_GetSaiban(False, "4", "", g_Saiban.SaibanHou_Jyu, intDataNo, intDenNo, strErrMsg, intMin, intMax) <> 0 Then Exit Try
            If FK14_SetKazeiInfo(ImportCommon.g_KazeiAll, strErrMsg) <> 0 Then Exit Try
            ' The order and sales objects are shared through ImportCommon and use the main
            ' connection; F6 sets its conditions on g_clsJyu.m_Joken.
            ImportCommon.g_clsJyu = New CLS_D06_Jyu(gcnnMain)
            ImportCommon.g_clsUri = New CLS_D11_Uri(gcnnMain)

            '取込項目 (必須項目はファイルの項目に最初から入れる)
            If MakeKoumokuList_Jyu(strErrMsg) <> 0 Then Exit Try
            For Each lbl As ImportCommon.KoumokuLabel In ImportCommon.g_labelList_Jyu
                ' Type 0 labels are required and start in the file list, types 1 and 2 are
                ' optional, and any other type is shown in neither list.
                Select Case lbl.isKoumokuType
                    Case 0 : lstFileKoumoku.Items.Add(lbl)
                    Case 1, 2 : lstKoumoku.Items.Add(lbl)
                End Select
            Next
            ' On success the method returns here, so the error message and Close below run only
            ' after a failure.
            Exit Sub

        Catch ex As Exception
            strErrMsg = ex.Message
        End Try
        MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        ' The screen closes whenever initialization fails, because the import cannot run without
        ' the lists and numbering settings.
        Me.Close()
    End Sub

    Private Sub btnFile_Click(sender As Object, e As EventArgs) Handles btnFile.Click
        Using dlg As New OpenFileDialog With {.Filter = "テキストファイル (*.txt;*.csv;*.tsv)|*.txt;*.csv;*.tsv|すべてのファイル (*.*)|*.*"}
            If dlg.ShowDialog(Me) = DialogResult.OK Then txtFile.Text = dlg.FileName
        End Using
    End Sub

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        MoveItem(lstKoumoku, lstFileKoumoku)
    End Sub

    Private Sub btnRemove_Click(sender As Object, e As EventArgs) Handles btnRemove.Click
        If lstFileKoumoku.SelectedItem Is Nothing Then Exit Sub
        ' Required items can never leave the file list, since the left list only ever receives
        ' type 1 or 2 labels.
        If CType(lstFileKoumoku.SelectedItem, ImportCommon.KoumokuLabel).isKoumokuType = 0 Then
            MessageBox.Show("必須項目は外せません。", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        MoveItem(lstFileKoumoku, lstKoumoku)
    End Sub

    Private Sub btnUpDown_Click(sender As Object, e As EventArgs) Handles btnUp.Click, btnDown.Click
        Dim idx As Integer = lstFileKoumoku.SelectedIndex
        Dim idxNew As Integer = idx + If(sender Is btnUp, -1, 1)
        ' Example: with 3 items, Down on index 2 gives 3, which is not below Count, and Up on
        ' index 0 gives -1, so neither moves.
        If idx < 0 OrElse idxNew < 0 OrElse idxNew >= lstFileKoumoku.Items.Count Then Exit Sub
        Dim obj As Object = lstFileKoumoku.Items(idx)
        lstFileKoumoku.Items.RemoveAt(idx)
        lstFileKoumoku.Items.Insert(idxNew, obj)
        ' Reselecting the moved item lets repeated clicks keep moving the same item.
        lstFileKoumoku.SelectedIndex = idxNew
    End Sub

    Private Sub MoveItem(ByVal lstFrom As ListBox, ByVal lstTo As ListBox)
        If lstFrom.SelectedItem Is Nothing Then Exit Sub
        ' The item is added to the target before it is removed, because removing it first would
        ' clear SelectedItem; it lands at the end of the target list.
        lstTo.Items.Add(lstFrom.SelectedItem)
        lstFrom.Items.Remove(lstFrom.SelectedItem)
    End Sub
#End Region

#Region "処理"
    ''' <summary>F5 : 取込</summary>
    Protected Overrides Sub SubF5Syori()
        Dim strErrMsg As String = ""
        Dim strSaiWrnMsg As String = ""
        Dim typCnt As gtypSyoriCnt = Nothing
        Dim intRet As Integer

        ' A missing or nonexistent file stops F5 before the confirmation dialog is shown.
        If txtFile.Text.Trim = "" OrElse Not IO.File.Exists(txtFile.Text.Trim) Then
            MessageBox.Show("取込ファイルを指定して下さい。", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtFile.Focus()
            Exit Sub
        End If
        If MessageBox.Show("受注データを取り込みます。よろしいですか？", C_MSGBOX_TITLE, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub

        'ファイルの項目順・取込条件・参照したマスタのクリア
        ImportCommon.m_Koumoku.Koumoku_Jyu.Clear()
        ' The column definitions are rebuilt from the list on every run, so each ID's position is
        ' its column in the file.
        For Each lbl As ImportCommon.KoumokuLabel In lstFileKoumoku.Items
            ImportCommon.m_Koumoku.Koumoku_Jyu.Add(New ImportCommon.KoumokuDef With {.ID = lbl.labelTag, .isHdCol = lbl.isHdCol})
        Next
        m_joken.TorikomiErrType = If(rdoAllErr.Checked, ImportCommon.enmTorikomiErrType.AllErr, ImportCommon.enmTorikomiErrType.ErrDenSkip)
        ' The master lists referenced by an earlier run are emptied, so this run starts with none.
        ImportCommon.g_HinLst.Clear()
        ImportCommon.g_HinSyuLst.Clear()
        For Each lst As IList In New IList() {g_TokskLst, g_GenbaLst, g_TanLst, g_SoukoLst, g_SirskLst, g_TanpinLst, g_TekiyouLst, g_KazeiLst, g_HosyoKazeiLst}
            lst.Clear()
        Next

        Dim strFile As String = txtFile.Text.Trim
        ' Example: "D:\in\jyu.csv" gives "D:\in\jyu", so the log is "jyu_エラーログ.txt" and the
        ' unprocessed rows go to "jyu_未処理分.csv" in the same folder; GetFullPath resolves a
        ' relative path against the current directory.
        Dim strBase As String = IO.Path.Combine(IO.Path.GetDirectoryName(IO.Path.GetFullPath(strFile)), IO.Path.GetFileNameWithoutExtension(strFile))
        Me.Cursor = Cursors.WaitCursor
        intRet = DataImportJyu(Me, strFile, chkHeader.Checked, strBase & "_エラーログ.txt", strBase & "_未処理分" & IO.Path.GetExtension(strFile), "",
                               If(rdoUtf8.Checked, enmCharactorCode.utf8, enmCharactorCode.sjis), If(rdoComma.Checked, ","c, ControlChars.Tab),
                               typCnt, strErrMsg, strSaiWrnMsg)
        Me.Cursor = Cursors.Default
        ' The read and written slip counts come back from DataImportJyu through typCnt and stay on
        ' screen after the message box closes.
        lblCnt.Text = "読込伝票数：" & typCnt.ReadCnt & " 件　　登録伝票数：" & typCnt.WriteCnt & " 件"
        Call FK01_WriteOpeLog("取込", strFile & " 結果:" & intRet & " 登録:" & typCnt.WriteCnt)

        'メッセージ (結果・エラーログ・未処理分ファイル・採番の警告)
        Dim lstMsg As New List(Of String)
        ' A return of 0 reports the counts; a return of 10 reports the counts plus strErrMsg; any
        ' other value shows only strErrMsg, if any.
        Select Case intRet
            Case 0 : lstMsg.Add("取込が終了しました。" & vbCrLf & lblCnt.Text)
            Case 10 : lstMsg.Add("取込が終了しました。" & vbCrLf & lblCnt.Text & vbCrLf & strErrMsg)
            Case Else : If strErrMsg <> "" Then lstMsg.Add(strErrMsg)
        End Select
        ' Messages collected in g_Errmsg and the numbering warning are appended, each block
        ' separated by a blank line.
        lstMsg.AddRange(g_Errmsg.Select(Function(m) m.strErrMsg))
        If strSaiWrnMsg <> "" Then lstMsg.Add(strSaiWrnMsg)
        MessageBox.Show(String.Join(vbCrLf & vbCrLf, lstMsg), C_MSGBOX_TITLE, MessageBoxButtons.OK,
                        If(intRet = 0, MessageBoxIcon.Information, MessageBoxIcon.Exclamation))
    End Sub

    ''' <summary>F6 : 取り込んだ受注の一括削除</summary>
    Protected Overrides Sub SubF6Syori()
        Dim strErrMsg As String = ""
        Dim intRet As Integer

        ' At least one of the from date, to date or order number is required; any combination of
        ' them is accepted.
        If Not dtpTrkYmdFr.Value.HasValue AndAlso Not dtpTrkYmdTo.Value.HasValue AndAlso txtJyuNo.Text.Trim = "" Then
            MessageBox.Show("削除する受注の取込日または受注Noを指定して下さい。", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        If MessageBox.Show("取り込んだ受注データを削除します。よろしいですか？", C_MSGBOX_TITLE, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Exit Sub

        With ImportCommon.g_clsJyu.m_Joken
            ' The conditions are reset first, so none set by an earlier run remain.
            .Initialize()
            .ImportFl = FKDef.genmImportFl.ImportNo
            .JyuNo_Fr = txtJyuNo.Text.Trim
            .JyuNo_To = .JyuNo_Fr
            ' The bounds cover whole days, 00:00:00 on the first day to 23:59:59 on the last, and
            ' a missing bound is passed as an empty string.
            .Trk_Ymd_Fr = If(dtpTrkYmdFr.Value.HasValue, dtpTrkYmdFr.Value.Value.ToString("yyyy/MM/dd") & " 00:00:00", "")
            .Trk_Ymd_To = If(dtpTrkYmdTo.Value.HasValue, dtpTrkYmdTo.Value.Value.ToString("yyyy/MM/dd") & " 23:59:59", "")
        End With
        ' The message list is cleared so that only this deletion's messages are shown.
        g_Errmsg.Clear()
        Me.Cursor = Cursors.WaitCursor
        ' Unlike the import, the deletion error log is written to the temporary folder under a
        ' fixed name.
        intRet = DataDeleteJyu(Me, IO.Path.Combine(gstrMyTmpDirNm, "C22_一括削除エラーログ.txt"), strErrMsg)
        Me.Cursor = Cursors.Default
        Call FK01_WriteOpeLog("削除", "結果:" & intRet)

        Dim lstMsg As New List(Of String)
        ' The completion line appears only on a return of 0, but strErrMsg and g_Errmsg entries
        ' are shown either way.
        If intRet = 0 Then lstMsg.Add("削除が終了しました。")
        If strErrMsg <> "" Then lstMsg.Add(strErrMsg)
        lstMsg.AddRange(g_Errmsg.Select(Function(m) m.strErrMsg))
        MessageBox.Show(String.Join(vbCrLf & vbCrLf, lstMsg), C_MSGBOX_TITLE, MessageBoxButtons.OK,
                        If(intRet = 0, MessageBoxIcon.Information, MessageBoxIcon.Exclamation))
    End Sub
#End Region

End Class
End Namespace
