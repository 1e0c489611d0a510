''' <summary>
''' Modal printer-selection dialog: construction fills the printer combo, OK saves the chosen
''' printer and closes with DialogResult.OK, and Cancel or Esc only closes. The printer name is kept
''' in the program's ini file under a section made from the form name with "002" replaced by "001".
''' Each helper function returns 0 on success or -255 after catching an exception. On failure it
''' puts the exception message and the method name into its ByRef argument. Callers stop at the
''' first negative result and show that message in their Finally block.
''' </summary>
Public Class FRM_LG10_002

#Region "マクロ"

#End Region

#Region "構造体"

#End Region

#Region "メンバー定数"

#End Region

#Region "メンバー変数"

#End Region

#Region "コントロール イベント"
    Public Sub New()
        InitializeComponent()

        ' Holds the first failure message from any setup step; the Finally block treats a
        ' non-empty value as the sign that construction failed.
        Dim strErrmsg As String = ""

        Try

            ControlDefaults.SetShortcuts(Me, GcShortcut1, Nothing, True)   'キーデバイス設定

            ' Exit Try skips the remaining steps and the focus assignment but still runs Finally,
            ' which shows the message the helper put into strErrmsg.
            If InitControl(strErrmsg) < 0 Then   '画面構成情報の設定
                Exit Try
            End If

            If InitPrinter(strErrmsg) < 0 Then   'プリンタ設定
                Exit Try
            End If

            Me.ActiveControl = cboPrinter
        Catch ex As Exception
            Dim st As New StackTrace()                          'スタック トレースの取得
            ' Frame 0 of a trace taken inside this method is the method itself, so the message
            ' names this constructor and its declaring type; the same holds in every catch block
            ' below.
            Dim sf As StackFrame = st.GetFrame(0)               '最初のスタック フレームを取得
            Dim methodName As String = sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name 'スタック フレームからメソッド情報を取得
            strErrmsg = ex.Message & vbCrLf & vbCrLf & methodName

        Finally
            If strErrmsg <> "" Then
                MessageBox.Show(strErrmsg, "検査予定・実施表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' The dialog result becomes Abort, which differs from the OK set by the OK button.
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try

    End Sub

    ''' <summary>
    ''' [Esc]キーでキャンセル
    ''' [F5]キーでOK　
    ''' </summary>
    Private Sub FRM_LG10_002_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Shortcuts act only while the active control has no open drop-down, so Esc can close a
        ' list without closing the dialog, and they are ignored while the form is disabled.
        If ControlDefaults.GetCustomControlIsDroppedDown(Me.ActiveControl) = False AndAlso Me.Enabled Then       'コンボボックスのドロップダウンが下がって無いとき
            Select Case e.KeyCode
                Case Keys.Escape
                    e.Handled = True
                    ' The click handlers never read their arguments, so passing Nothing is enough.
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

            ' If SetJoken fails, the dialog stays open and shows its message in Finally, and no
            ' printer is saved.
            If SetJoken(strErrInfo) < 0 Then
                Exit Try
            End If

            If cboPrinter.SelectedItem IsNot Nothing Then
                ' Example: for a form named FRM_LG10_002, the key ZenkaiPrinterName is written to
                ' section FRM_LG10_001, the same entry InitPrinter reads on the next open; nothing
                ' is written when no printer is selected.
                IniFileHelper.Com05_IniSet(AppCommon.gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), "ZenkaiPrinterName", cboPrinter.SelectedItem.Text)
            End If

            'モーダルダイアログでOKで閉じる
            Me.DialogResult = DialogResult.OK
            Me.Close()

        Catch ex As Exception
            Dim st As New StackTrace()                          'スタック トレースの取得
            Dim sf As StackFrame = st.GetFrame(0)               '最初のスタック フレームを取得
            Dim methodName As String = sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name 'スタック フレームからメソッド情報を取得
            strErrInfo = ex.Message & vbCrLf & vbCrLf & methodName

        Finally
            If strErrInfo <> "" Then
                MessageBox.Show(strErrInfo, "検査予定・実施表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Closes without setting DialogResult, so a modal caller sees Cancel.
        Me.Close()

    End Sub

#End Region

#Region "イベントメソッド "

#End Region

#Region "一般メソッド"

    ''' <summary>
    ''' チェック処理。引数の文字列型変数にエラーメッセージ設定
    ''' </summary>
    Private Function ErrCheck(ByRef PO_ErrMsg As String) As Integer
        ' Starts at the failure code -255 so that any exception leaves it negative; only the last
        ' statement in the Try sets 0.
        ErrCheck = -255

        Try
            PO_ErrMsg = ""

            ErrCheck = 0
        Catch ex As Exception
            Dim st As New StackTrace()                          'スタック トレースの取得
            Dim sf As StackFrame = st.GetFrame(0)               '最初のスタック フレームを取得
            Dim methodName As String = sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name 'スタック フレームからメソッド情報を取得

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & methodName
        End Try
    End Function

    ''' <summary>
    ''' プリンタの設定
    ''' </summary>
    Private Function InitPrinter(ByRef PO_ErrMsg As String) As Integer
        ' Same -255/0 convention; the combo is filled here, so this must run before the OK button
        ' reads the selection.
        InitPrinter = -255

        Dim strErrInfo As String = ""

        Try
            Dim wIniPrinter As String = "" '前回印刷時のプリンタ
            Dim wDefPrinter As String = "" '既定のプリンタ

            'iniファイルから前回のプリンタを取得
            If IniFileHelper.Com05_IniGet(AppCommon.gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), "ZenkaiPrinterName", strErrInfo) = 0 And strErrInfo <> "" Then
                ' strErrInfo serves as the output buffer of the ini read; its value is used only
                ' when the read returns 0 and the text is non-empty, and it is then trimmed.
                wIniPrinter = Trim(strErrInfo)
            End If

            '前回のプリンタがプリンタ一覧に含まれるか確認
            Dim wStrBuf As String = Com02.Com02_CheckWanPrinter(wIniPrinter, "", False)

            'プリンタ一覧と既定のプリンタ名の取得
            Dim wPrinterLst As String() = ComboHelper.FK04_GetPrinter(wDefPrinter)

            'プリンタ設定
            Dim intIdx As Integer
            ' Every name returned by FK04_GetPrinter is added, with the same string passed as both
            ' AddList arguments.
            For intIdx = 0 To wPrinterLst.Length - 1

                cboPrinter.AddList(wPrinterLst(intIdx), wPrinterLst(intIdx))

            Next

            '前回のプリンタ設定があったらそれ
            If wStrBuf <> "" Then
                'IniFileのプリンタを選択する
                ComboHelper.FK04_GetComboSelectIndex(cboPrinter, wStrBuf, True, 0, 1)

            Else
                'Windowsで指定されているプリンタを設定する
                ComboHelper.FK04_GetComboSelectIndex(cboPrinter, wDefPrinter, True, 0, 1)

                'それでもプリンタが設定されてない時は１番目のプリンタを設定
                If cboPrinter.SelectedIndex = -1 And cboPrinter.Items.Count > 0 Then
                    ' This first-item fallback exists only on the default-printer path; when
                    ' wStrBuf is non-empty but matches no item, the selection stays as
                    ' FK04_GetComboSelectIndex left it.
                    cboPrinter.SelectedIndex = 0
                End If

            End If

            InitPrinter = 0

        Catch ex As Exception
            Dim st As New StackTrace()                          'スタック トレースの取得
            Dim sf As StackFrame = st.GetFrame(0)               '最初のスタック フレームを取得
            Dim methodName As String = sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name 'スタック フレームからメソッド情報を取得

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & methodName

        End Try

    End Function

    ''' <summary>
    '''画面構成情報の設定 
    ''' </summary>
    Private Function InitControl(ByRef PO_ErrMsg As String) As Integer
        ' The With block on MDL_LG10_Main.m_Joken holds no statements, so this returns 0 unless an
        ' exception is raised.
        InitControl = -255

        Try
            With MDL_LG10_Main.m_Joken

            End With


            InitControl = 0
        Catch ex As Exception

            Dim st As New StackTrace()                          'スタック トレースの取得
            Dim sf As StackFrame = st.GetFrame(0)               '最初のスタック フレームを取得
            Dim methodName As String = sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name 'スタック フレームからメソッド情報を取得

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & methodName

        End Try

    End Function

    ''' <summary>
    '''画面構成情報に値を設定  
    ''' </summary>
    Private Function SetJoken(ByRef PO_ErrMsg As String) As Integer
        ' The With block holds no statements, so btnOk_Click always continues to save the printer
        ' unless an exception is raised here.
        SetJoken = -255

        Try
            With MDL_LG10_Main.m_Joken

            End With


            SetJoken = 0
        Catch ex As Exception

            Dim st As New StackTrace()                          'スタック トレースの取得
            Dim sf As StackFrame = st.GetFrame(0)               '最初のスタック フレームを取得
            Dim methodName As String = sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name 'スタック フレームからメソッド情報を取得

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & methodName

        End Try

    End Function

#End Region


#Region "DB関連メソッド"

#End Region


End Class
