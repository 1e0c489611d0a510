'------------------------------------------------------------------------------------------------------------
' FRM_F01_001 : マスタインポート画面
'   マスタ・ファイル・区切り文字・文字コード・データ開始行と、ファイルの列順（取込項目）を指定して取り込む
'------------------------------------------------------------------------------------------------------------
Public Class FRM_F01_001
    Inherits System.Windows.Forms.Form

#Region "変数"
    ''' <summary>マスタの並び（コンボの位置）</summary>
    Private Enum enmMaster As Integer
        ''' <summary>
        ''' The enum values must match the item order added to cboMaster and the row order of
        ''' m_arrKeyID, because SelectedIndex is cast to this enum and is also used as the index
        ''' into m_arrKeyID.
        ''' </summary>
        Hin = 0         '商品
        Tanpin = 1      '単品
        TokskTnk = 2    '得意先別単価
        GenbaTnk = 3    '現場別単価
    End Enum
    'マスタごとの、一覧に出ないキー項目のID（ファイルの先頭列から順に）
    Private ReadOnly m_arrKeyID()() As Integer = {New Integer() {0}, New Integer() {0, 1}, New Integer() {0, 1}, New Integer() {0, 1, 2}}

    ''' <summary>
    ''' DropDownList lets the user pick only from the four fixed masters, so SelectedIndex is always
    ''' a valid enmMaster once set.
    ''' </summary>
    Private WithEvents cboMaster As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(110, 12), .Width = 200}
    Private txtFile As New TextBox With {.Location = New Point(110, 42), .Width = 420}
    Private WithEvents btnRef As New Button With {.Text = "参照", .Location = New Point(540, 40), .Width = 60}
    Private rdoTab As New RadioButton With {.Text = "タブ", .Location = New Point(110, 72), .Width = 70, .Checked = True}
    Private rdoComma As New RadioButton With {.Text = "カンマ", .Location = New Point(185, 72), .Width = 70}
    Private pnlCode As New Panel With {.Location = New Point(330, 68), .Size = New Size(270, 26)}
    Private rdoSjis As New RadioButton With {.Text = "Shift-JIS", .Location = New Point(0, 4), .Width = 90, .Checked = True}
    Private rdoUtf8 As New RadioButton With {.Text = "UTF-8", .Location = New Point(95, 4), .Width = 80}
    ''' <summary>
    ''' The chosen value is passed to the import functions as the data start line, and values above
    ''' 99 cannot be entered.
    ''' </summary>
    Private nudLine As New NumericUpDown With {.Location = New Point(110, 100), .Width = 60, .Maximum = 99, .Value = 1}
    Private WithEvents lvwItem As New ListView With {.Location = New Point(12, 150), .Size = New Size(260, 300), .View = View.List, .ShowItemToolTips = True}
    Private WithEvents lvwSel As New ListView With {.Location = New Point(340, 150), .Size = New Size(260, 300), .View = View.List, .ShowItemToolTips = True}
    Private WithEvents btnAdd As New Button With {.Text = "→", .Location = New Point(280, 250), .Width = 52}
    Private WithEvents btnDel As New Button With {.Text = "←", .Location = New Point(280, 285), .Width = 52}
    Private WithEvents btnExec As New Button With {.Text = "実行", .Location = New Point(420, 462), .Width = 85}
    Private WithEvents btnEnd As New Button With {.Text = "終了", .Location = New Point(515, 462), .Width = 85}
#End Region

#Region "初期処理"
    Public Sub New()
        Me.Text = "マスタインポート"
        Me.ClientSize = New Size(612, 500)
        Me.FormBorderStyle = FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.StartPosition = FormStartPosition.CenterScreen
        ' Placing the code radios in their own panel makes them a separate group, so picking a
        ' character code does not clear the separator choice.
        pnlCode.Controls.AddRange(New Control() {rdoSjis, rdoUtf8})
        Me.Controls.AddRange(New Control() {Lbl("マスタ", 15), cboMaster, Lbl("ファイル", 45), txtFile, btnRef, Lbl("区切り文字", 75), rdoTab, rdoComma, pnlCode,
                             Lbl("データ開始行", 103), nudLine, Lbl("取込項目（ダブルクリックで移動）", 128, 260), lvwItem, btnAdd, btnDel,
                             New Label With {.Text = "ファイルの列順（キー項目の後）", .Location = New Point(340, 128), .Width = 260}, lvwSel, btnExec, btnEnd})
        cboMaster.Items.AddRange(New Object() {"商品", "単品", "得意先別単価", "現場別単価"})
        ' Field initializers have already wired the WithEvents handler, so this change from -1 to
        ' 0 raises SelectedIndexChanged and fills lvwItem for the product master before the form
        ' is shown.
        cboMaster.SelectedIndex = enmMaster.Hin
    End Sub

    ''' <summary>起動中画面として自分のウィンドウを登録する</summary>
    Private Sub FRM_F01_001_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim strErrMsg As String = ""
        ' A failed registration only shows a message and the form stays open.
        If FK01_UpdateActivePG(gstrPgID, Me.Handle, strErrMsg) < 0 Then MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub

    Private Shared Function Lbl(ByVal PI_Text As String, ByVal PI_Top As Integer, Optional ByVal PI_Width As Integer = 95) As Label
        Return New Label With {.Text = PI_Text, .Location = New Point(12, PI_Top), .Width = PI_Width}
    End Function

    ''' <summary>マスタを選んだ時、そのマスタの取込項目を一覧にする</summary>
    Private Sub cboMaster_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboMaster.SelectedIndexChanged
        Dim strErr As String = ""
        Dim intRet As Integer
        ' The chosen column order belongs to the previous master, so it is dropped whenever the
        ' master changes.
        lvwSel.Items.Clear()
        Select Case CType(cboMaster.SelectedIndex, enmMaster)
            Case enmMaster.Hin : intRet = SetListHinItem(lvwItem, strErr)
            Case enmMaster.Tanpin : intRet = SetListTanpinItem(lvwItem, strErr)
            Case enmMaster.TokskTnk : intRet = SetListTokskTnkItem(lvwItem, strErr)
            Case Else : intRet = SetListGenbaTnkItem(lvwItem, strErr)
        End Select
        ' Any nonzero return counts as a failure, and strErr is expected to hold the reason.
        If intRet <> 0 Then MessageBox.Show(strErr, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub
#End Region

#Region "画面操作"
    Private Sub btnRef_Click(sender As Object, e As EventArgs) Handles btnRef.Click
        Using dlg As New OpenFileDialog With {.Filter = "テキストファイル (*.txt;*.csv;*.tsv)|*.txt;*.csv;*.tsv|すべてのファイル (*.*)|*.*"}
            If dlg.ShowDialog(Me) = DialogResult.OK Then txtFile.Text = dlg.FileName
        End Using
    End Sub

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click, lvwItem.DoubleClick
        MoveItems(lvwItem, lvwSel)
    End Sub

    Private Sub btnDel_Click(sender As Object, e As EventArgs) Handles btnDel.Click, lvwSel.DoubleClick
        MoveItems(lvwSel, lvwItem)
    End Sub

    ''' <summary>選択した項目を移す（取込項目の一覧へ戻す時は項目IDの順に並べる）</summary>
    Private Sub MoveItems(ByVal PI_From As ListView, ByVal PI_To As ListView)
        ' Taking a copy with ToList first is needed because removing items from PI_From changes
        ' SelectedItems while the loop runs.
        For Each lvi As ListViewItem In PI_From.SelectedItems.Cast(Of ListViewItem).ToList
            PI_From.Items.Remove(lvi)
            ' Items moved to lvwSel are appended, so the file column order follows the order in
            ' which the user adds them.
            Dim intIdx As Integer = PI_To.Items.Count
            If PI_To Is lvwItem Then
                intIdx = 0
                ' Items returned to lvwItem go before the first item with a larger Tag. For
                ' example, with Tags 1, 3 and 5 and a returning 4, the loop stops at index 2 and 4
                ' lands between 3 and 5. Every Tag must convert to an integer.
                While intIdx < lvwItem.Items.Count AndAlso CInt(lvwItem.Items(intIdx).Tag) < CInt(lvi.Tag)
                    intIdx += 1
                End While
            End If
            PI_To.Items.Insert(intIdx, lvi)
        Next
    End Sub

    Private Sub btnEnd_Click(sender As Object, e As EventArgs) Handles btnEnd.Click
        Me.Close()
    End Sub
#End Region

#Region "取込"
    Private Sub btnExec_Click(sender As Object, e As EventArgs) Handles btnExec.Click
        Dim strErr As String = ""
        ' Starting at -255 means an early exit or an exception is never treated as success in
        ' Finally.
        Dim intRet As Integer = -255

        Try
            ' An empty or missing path fails this check. Exit Try jumps to Finally, which shows
            ' strErr because intRet is still nonzero.
            If Not IO.File.Exists(txtFile.Text) Then
                strErr = "取り込むファイルを指定してください。"
                Exit Try
            End If
            ' The ID list is rebuilt on every run, with the master's fixed key columns first and
            ' the chosen columns after them. For example, for 単品 with chosen Tags 7 then 4, the
            ' list becomes {0, 1, 7, 4}.
            m_arrID.Clear()
            m_arrID.AddRange(m_arrKeyID(cboMaster.SelectedIndex))
            For Each lvi As ListViewItem In lvwSel.Items
                m_arrID.Add(CInt(lvi.Tag))
            Next
            m_txtSeparator = If(rdoTab.Checked, enmTextSeparator.Tab, enmTextSeparator.Comma)
            m_txtCharactorCode = If(rdoSjis.Checked, enmTextCharactorCode.Sjis, enmTextCharactorCode.Utf8)

            Me.Cursor = Cursors.WaitCursor
            ' The progress form is kept in m_frmSyori so that Finally can close it even when the
            ' import throws.
            m_frmSyori = New FRM_COM09_001(Me, True, "ファイル読込中", "マスタ読込中", "チェック中", "登録中")
            Select Case CType(cboMaster.SelectedIndex, enmMaster)
                Case enmMaster.Hin : intRet = Import_Hin(txtFile.Text, CInt(nudLine.Value), strErr)
                Case enmMaster.Tanpin : intRet = Import_Tanpin(txtFile.Text, CInt(nudLine.Value), strErr)
                Case enmMaster.TokskTnk : intRet = Import_TokskTnk(txtFile.Text, CInt(nudLine.Value), strErr)
                Case Else : intRet = Import_GenbaTnk(txtFile.Text, CInt(nudLine.Value), strErr)
            End Select
            If intRet = 0 Then
                ' The operation log is written only on success, using the insert and update counts
                ' left in m_insCnt and m_updCnt.
                Call FK01_WriteOpeLog("取込", cboMaster.Text & " 追加" & m_insCnt & "件 更新" & m_updCnt & "件")
            End If

        Catch ex As Exception
            ' A StackTrace built inside the catch has this handler as frame 0, so the message
            ' names btnExec_Click.
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ToString
        Finally
            If m_frmSyori IsNot Nothing Then
                m_frmSyori.Close()
                m_frmSyori = Nothing
            End If
            Me.Cursor = Cursors.Default
            ' When the import fails but leaves strErr empty, no message is shown at all.
            If intRet = 0 Then
                MessageBox.Show("取込が終了しました。" & vbCrLf & "追加 " & m_insCnt & " 件、更新 " & m_updCnt & " 件", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Information)
            ElseIf strErr <> "" Then
                MessageBox.Show(strErr, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

End Class
