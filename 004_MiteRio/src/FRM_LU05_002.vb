''' <summary>
''' 詳細設定 (印刷するプリンタ)。前回のプリンタは返却一覧表の画面のセクションに保存する。
''' </summary>
Public Class FRM_LU05_002

#Region "コントロール イベント"
    ''' <summary>
    ''' Any failure while building the dialog shows the message and sets DialogResult to Abort.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        Dim strErrmsg As String = ""

        Try
            CtlDef.SetShortcuts(Me, GcShortcut1, Nothing, True)   'キーデバイス設定

            ' A negative result returns with the reason already placed in strErrmsg by
            ' InitPrinter.
            If InitPrinter(strErrmsg) < 0 Then   'プリンタ設定
                Exit Try
            End If

            Me.ActiveControl = cboPrinter
        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strErrmsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strErrmsg <> "" Then
                MessageBox.Show(strErrmsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = DialogResult.Abort
            End If
        End Try
    End Sub

    ''' <summary>
    ''' [Esc]キーでキャンセル、[F5]キーでOK
    ''' </summary>
    Private Sub FRM_LU05_002_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Esc and F5 are acted on only when the active control has no dropped-down list and the
        ' form is enabled.
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) = False AndAlso Me.Enabled Then
            Select Case e.KeyCode
                Case Keys.Escape
                    e.Handled = True
                    ' Both handlers ignore sender and e, so passing Nothing is enough.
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
            ' With nothing selected, no printer is saved, but the dialog still closes with OK.
            If cboPrinter.SelectedItem IsNot Nothing Then
                ' 一覧画面 (FRM_LU05_001) のセクションに保存し、次の印刷 (F10) で使う
                IniFileUtil.Com05_IniSet(SessionContext.gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), "ZenkaiPrinterName", cboPrinter.SelectedItem.Text)
            End If

            Me.DialogResult = DialogResult.OK
            Me.Close()

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strErrInfo = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strErrInfo <> "" Then
                MessageBox.Show(strErrInfo, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        '保存せずに閉じる (DialogResult は Cancel)
        Me.Close()
    End Sub
#End Region

#Region "一般メソッド"
    ''' <summary>
    ''' プリンタ一覧を設定し、前回のプリンタ (無ければ既定のプリンタ、それも無ければ先頭) を選ぶ
    ''' </summary>
    Private Function InitPrinter(ByRef PO_ErrMsg As String) As Integer
        ' Stays -255 unless every step finishes; the caller treats any negative value as failure.
        InitPrinter = -255

        Try
            Dim strIniPrinter As String = ""  '前回印刷時のプリンタ
            Dim strDefPrinter As String = ""  '既定のプリンタ

            ' The section name is derived from this form's name; for example, "FRM_LU05_002"
            ' becomes "FRM_LU05_001".
            IniFileUtil.Com05_IniGet(SessionContext.gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), "ZenkaiPrinterName", strIniPrinter)
            Dim strZenkai As String = PrinterUtil.Com02_CheckWanPrinter(Trim(strIniPrinter), "", False)

            For Each strPrinter As String In FK04_GetPrinter(strDefPrinter)
                ' Each printer name is used as both the item's text and its value, so btnOk_Click
                ' can save the text directly.
                cboPrinter.AddList(strPrinter, strPrinter)
            Next

            FK04_GetComboSelectIndex(cboPrinter, If(strZenkai <> "", strZenkai, strDefPrinter), True, 0, 1)

            InitPrinter = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            ' Only the exception path sets PO_ErrMsg; the return value stays -255.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try
    End Function
#End Region

End Class
