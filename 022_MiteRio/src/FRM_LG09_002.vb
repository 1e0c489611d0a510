''' <summary>
''' Runs the printer-selection dialog for the exchange list. The constructor sets shortcuts and runs
''' InitControl and InitPrinter; InitPrinter fills cboPrinter and preselects the printer saved under
''' the "ZenkaiPrinterName" key of the ini, or else a fallback. OK (the button or F5) calls
''' SetJoken, writes the chosen name back to that same key, sets DialogResult to OK and closes,
''' while Escape or Cancel just closes. Each helper returns 0 on success or -255 on failure and
''' passes its error text back through the ByRef argument, and the caller shows that text.
''' </summary>
Public Class FRM_LG09_002

    'コンストラクタ
    Public Sub New()
        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Dim strErrMsg As String = ""

        Try
            'ショートカットを設定します
            CtlDef.SetShortcuts(Me, GcShortcut1, Nothing, True)

            ' Exit Sub still runs the Finally block, so a failing step shows its message and sets
            ' Abort, and InitPrinter is never reached when InitControl fails.
            If InitControl(strErrMsg) < 0 Then Exit Sub
            If InitPrinter(strErrMsg) < 0 Then Exit Sub

            ' Focus starts on the printer list because it is the only input the dialog reads.
            Me.ActiveControl = cboPrinter

        Catch ex As Exception
            ' A StackTrace built here has this constructor as frame 0, so the message ends with
            ' the form's type name and ".ctor".
            Dim stFrame As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace()).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "商品交換リスト", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Abort is set while the form is still being constructed, so the caller gets a
                ' form whose DialogResult already says initialisation failed.
                Me.DialogResult = DialogResult.Abort
            End If
        End Try

    End Sub

    'キーダウンイベント
    Private Sub FRM_LG09_002_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        'BYキーで実行を許可する
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) Then Exit Sub
        ' Keys are ignored while a custom dropdown is open or the form is disabled, so F5 and
        ' Escape cannot act behind an open list.
        If Me.Enabled = False Then Exit Sub

        Select Case e.KeyCode
            ' The handlers are called with Nothing because neither one reads sender or e, and
            ' Handled keeps the key from being processed further.
            Case Keys.F5 : e.Handled = True : btnOk_Click(Nothing, Nothing)
            Case Keys.Escape : e.Handled = True : btnCancel_Click(Nothing, Nothing)
        End Select

    End Sub

    'OKボタン押下
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Dim strErrMsg As String = ""

        Try
            '条件セット
            If SetJoken(strErrMsg) < 0 Then Exit Sub

            'ini書き込み
            If cboPrinter.SelectedItem IsNot Nothing Then
                ' The section name is the form name with "002" replaced by "001" (FRM_LG09_002
                ' gives FRM_LG09_001), which is the same section InitPrinter reads. The write is
                ' skipped when nothing is selected.
                Call Com05.Com05_IniSet(gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), "ZenkaiPrinterName", cboPrinter.SelectedItem.Text)
            End If

            ' OK is set only after the chosen printer name, if any, is written. An exception
            ' leaves the dialog open and shows a message instead.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()

        Catch ex As Exception
            Dim stFrame As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace()).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "商品交換リスト", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Escape also routes here, so both ways of closing skip SetJoken and the ini write.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    '入力チェック
    Private Function ErrCheck(ByRef PO_ErrMsg As String) As Integer
        ' -255 stays as the result only if an exception is caught, because the Try block always
        ' sets 0 before returning.
        ErrCheck = -255

        Try

            ' No checks are made, so this always succeeds with an empty message.
            PO_ErrMsg = ""
            ErrCheck = 0
            Exit Function

        Catch ex As Exception
            Dim stFrame As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name
        End Try

    End Function

    'プリンタ初期設定
    Private Function InitPrinter(ByRef PO_ErrMsg As String) As Integer
        InitPrinter = -255
        Dim strGetIniValue As String = ""

        Try

            Dim strDefprinter As String = ""    'デフォルトプリンタ
            Dim strIniPrinter As String = ""    '読み込んだiniのプリンタ

            ' And, unlike AndAlso, evaluates both sides, but the value is used only when
            ' Com05_IniGet returns 0 and the text is not empty; it is trimmed before use.
            If Com05.Com05_IniGet(gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), "ZenkaiPrinterName", strGetIniValue) = 0 And strGetIniValue <> "" Then
                strIniPrinter = Trim(strGetIniValue)
            End If

            'プリンタ設定
            Dim strDummy As String = ""
            Dim blnDummy As Boolean = False
            ' The saved name passes through Com02_CheckWanPrinter, and an empty result selects the
            ' fallback branch below. The other two outputs are discarded.
            Dim strPrinterName As String = Com02.Com02_CheckWanPrinter(strIniPrinter, strDummy, blnDummy)
            ' strDefprinter is handed to FK04_GetPrinter here, then used below as the fallback
            ' name to select.
            Dim strPrinters() As String = FK04_GetPrinter(strDefprinter)
            For i As Integer = 0 To strPrinters.Length - 1
                ' Each printer name is added as both the shown text and the value.
                cboPrinter.AddList(strPrinters(i), strPrinters(i))
            Next

            If strPrinterName <> "" Then
                FK04_GetComboSelectIndex(cboPrinter, strPrinterName, True, 0, 1)
            Else
                FK04_GetComboSelectIndex(cboPrinter, strDefprinter, True, 0, 1)
                ' If the fallback name is not in the list either, the first entry is selected. An
                ' empty list leaves nothing selected, so OK then saves no printer.
                If cboPrinter.SelectedIndex = -1 And cboPrinter.Items.Count > 0 Then cboPrinter.SelectedIndex = 0
            End If

            InitPrinter = 0

        Catch ex As Exception
            Dim stFrame As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name
        End Try

    End Function

    '画面初期処理
    Private Function InitControl(ByRef PO_ErrMsg As String) As Integer
        InitControl = -255

        Try
            ' m_Joken is only copied to a local, so this returns 0 unless that read throws.
            Dim stJoken = m_Joken

            InitControl = 0
            Exit Function

        Catch ex As Exception
            Dim stFrame As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name
        End Try

    End Function

    '条件値をセット
    Private Function SetJoken(ByRef PO_ErrMsg As String) As Integer
        SetJoken = -255

        Try
            ' As in InitControl, no condition is changed here and the result is 0.
            Dim stJoken = m_Joken

            SetJoken = 0
            Exit Function

        Catch ex As Exception
            Dim stFrame As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name
        End Try

    End Function

End Class
