''' <summary>
''' 入出荷予定表　詳細設定（出庫／入庫リストそれぞれの印刷プリンタ）
''' 前回プリンタは親画面（FRM_LG02_001）のセクションに ZenkaiPrinterName0/1 で保存する
''' </summary>
Public Class FRM_LG02_002

#Region "メンバー定数"
    Private Const C_INI_SECTION As String = "FRM_LG02_001"      '親画面のiniセクション
    ''' <summary>
    ''' Suffix "0" is the shipping list and "1" the receiving list; both keys live in the parent
    ''' screen's section so the parent reads the same values.
    ''' </summary>
    Private Const C_INI_KEY As String = "ZenkaiPrinterName"     '＋0:出庫（配送） 1:入庫（引取）
#End Region

#Region "コントロール イベント"
    Public Sub New()
        InitializeComponent()

        ' InitPrinter fills this by reference. A non-empty value at Finally means setup failed.
        Dim strErrmsg As String = ""

        Try
            CtlDef.SetShortcuts(Me, GcShortcut1, Nothing, True)   'キーデバイス設定

            'プリンタ設定
            If InitPrinter(cboPrinter0, C_INI_KEY & "0", strErrmsg) < 0 Then Exit Try
            ' If the first combo fails, Exit Try skips the second and Finally shows InitPrinter's
            ' message.
            If InitPrinter(cboPrinter1, C_INI_KEY & "1", strErrmsg) < 0 Then Exit Try

            Me.ActiveControl = cboPrinter0
        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strErrmsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            If strErrmsg <> "" Then
                MessageBox.Show(strErrmsg, "入出荷予定表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Abort tells the caller that the dialog did not set up properly.
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try

    End Sub

    ''' <summary>
    ''' [Esc]キーでキャンセル
    ''' [F5]キーでOK　
    ''' </summary>
    Private Sub FRM_LG02_002_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        'コンボボックスのドロップダウンが下がって無いとき
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) = False AndAlso Me.Enabled Then
            ' Keys act only when no dropdown is open, so Esc closes an open list rather than the
            ' dialog.
            Select Case e.KeyCode
                Case Keys.Escape
                    e.Handled = True
                    Call btnCancel_Click(Nothing, Nothing)

                Case Keys.F5
                    e.Handled = True
                    Call btnOk_Click(Nothing, Nothing)
            End Select
        End If
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Dim strErrInfo As String = ""

        Try
            '選択されたプリンタを保存（一覧が空なら保存しない）
            If cboPrinter0.SelectedItem IsNot Nothing Then
                ' The item's Tag is written, not its shown text. An empty list leaves the stored
                ' value unchanged.
                Com05.Com05_IniSet(gstrMyPgIniFullPath, C_INI_SECTION, C_INI_KEY & "0", CStr(cboPrinter0.SelectedItem.Tag))
            End If
            If cboPrinter1.SelectedItem IsNot Nothing Then
                Com05.Com05_IniSet(gstrMyPgIniFullPath, C_INI_SECTION, C_INI_KEY & "1", CStr(cboPrinter1.SelectedItem.Tag))
            End If

            'モーダルダイアログでOKで閉じる
            Me.DialogResult = DialogResult.OK
            ' DialogResult is set first, so Close returns OK to the caller of ShowDialog.
            Me.Close()

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strErrInfo = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            If strErrInfo <> "" Then
                MessageBox.Show(strErrInfo, "入出荷予定表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        '保存せずに閉じる
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
#End Region

#Region "一般メソッド"
    ''' <summary>
    ''' プリンタ一覧を設定し、前回のプリンタ（無ければ既定のプリンタ）を選択する
    ''' </summary>
    Private Function InitPrinter(ByVal PO_Combo As Ctl_GcColorCombo, ByVal PI_Key As String, ByRef PO_ErrMsg As String) As Integer
        ' Starts at -255 and becomes 0 only if every step finishes without an exception.
        InitPrinter = -255

        Try
            ' Cleared on entry so a message left by an earlier call is not mistaken for a new
            ' failure.
            PO_ErrMsg = ""
            Dim strIniPrinter As String = ""    '前回印刷時のプリンタ
            Dim strDefPrinter As String = ""    '既定のプリンタ

            'iniファイルから前回のプリンタを取得
            Com05.Com05_IniGet(gstrMyPgIniFullPath, C_INI_SECTION, PI_Key, strIniPrinter)

            '前回のプリンタがプリンタ一覧に含まれるか確認
            Dim strBuf As String = Com02.Com02_CheckWanPrinter(Trim(strIniPrinter), "", False)

            'プリンタ一覧と既定のプリンタ名の取得
            For Each strPrinter As String In FK04.FK04_GetPrinter(strDefPrinter)
                ' Items are appended without clearing, so a second call on the same combo would
                ' list each printer twice.
                PO_Combo.AddList(strPrinter, strPrinter)
            Next

            ' The selection falls back in order: the saved printer if the check returns a name,
            ' then the default printer, then item 0. For example, a saved printer that is no
            ' longer installed gives an empty strBuf, so the default printer is chosen.
            If strBuf = "" Then strBuf = strDefPrinter
            FK04_GetComboSelectIndex(PO_Combo, strBuf, True, 0, 1)
            'それでもプリンタが設定されてない時は１番目のプリンタを設定
            If PO_Combo.SelectedIndex = -1 And PO_Combo.Items.Count > 0 Then
                PO_Combo.SelectedIndex = 0
            End If

            ' Reached only after the combo is filled and an item is selected, or after the list
            ' came back empty.
            InitPrinter = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try
    End Function
#End Region

End Class
