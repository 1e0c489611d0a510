' Shows a dialog where the user chooses a printer for the lending list report. The constructor
' fills the printer combo and selects, in order, the printer saved last time (after checking it
' with Com02_CheckWanPrinter), then the system default, then the first item. OK saves the chosen
' printer name to the program's ini file and closes with DialogResult.OK. The ini section is the
' form name with "002" replaced by "001", so the saved choice is shared with the matching 001
' form. F5 and Escape act as the OK and Cancel buttons.
Imports System.Windows.Forms
Imports GrapeCity.Win.Editors

Public Class FRM_LG05_002
    Public Sub New()
        InitializeComponent()
        Dim msg As String = ""
        Dim iniMsg As String = ""

        ' The printer name returned by the check; when it is empty, the system default is used
        ' instead.
        Dim RtnPrinterName As String
        Dim strDefPrinterName As String = ""
        Dim strSavePrinterName As String = ""
        Dim strWanDefPrinterName As String = ""
        Dim blnWanPrinter As Boolean = False
        Dim strPrinterNames() As String

        Try
            'ショートカットキーを設定----------
            CtlDef.SetShortcuts(Me, Me.GcShortcut1, Nothing, True)

            '以前保存したプリンタ名
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), "ZenkaiPrinterName", iniMsg) = 0 _
            And iniMsg <> "" Then
                strSavePrinterName = Trim(iniMsg)
            End If

            ' プリンタリストのセット
            RtnPrinterName = Com02.Com02_CheckWanPrinter(strSavePrinterName, strWanDefPrinterName, blnWanPrinter)
            ' strDefPrinterName is passed in and receives the system default printer.
            strPrinterNames = FK04.FK04_GetPrinter(strDefPrinterName)
            For i As Integer = 0 To strPrinterNames.Length - 1
                cboPrinter.AddList(strPrinterNames(i), strPrinterNames(i))
            Next

            ' コンボにデフォルトプリンタをセット
            If RtnPrinterName <> "" Then
                ' The saved printer, once passed through Com02_CheckWanPrinter, takes priority
                ' over strDefPrinterName.
                FK04.FK04_GetComboSelectIndex(cboPrinter, RtnPrinterName, True, 0, 1)
            Else
                FK04.FK04_GetComboSelectIndex(cboPrinter, strDefPrinterName, True, 0, 1)
                ' If the default printer is not in the list, the first printer is selected so that
                ' the combo is never left without a selection.
                If cboPrinter.SelectedIndex = -1 And cboPrinter.Items.Count > 0 Then
                    cboPrinter.SelectedIndex = 0
                End If
            End If

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            msg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If msg <> "" Then
                MessageBox.Show(msg, "貸出一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Abort tells the caller that the dialog could not start.
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Keys are ignored while a custom drop-down is open, so Escape closes the list and not the
    ''' dialog. They are also ignored while the form is disabled.
    ''' </summary>
    Private Sub FRM_LG05_002_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        'DropDown中は判定無効
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) Then Exit Sub
        If Me.Enabled = False Then Exit Sub

        Select Case e.KeyCode

            Case Keys.F5
                e.Handled = True
                Call btnOk_Click(Nothing, Nothing)

            Case Keys.Escape
                e.Handled = True
                Call btnCancel_Click(Nothing, Nothing)

        End Select
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Dim msg As String = ""

        Try
            '操作log
            FK01.FK01_WriteOpeLog("設定", "詳細設定の保存")

            ' 画面の設定を変数へ設定
            If SetJoken(msg) < 0 Then Exit Try

            ' プリンタ名を設定画面のプリンタへ
            If Trim(cboPrinter.Text) = "" Then
                Me.ActiveControl = cboPrinter
                MessageBox.Show("プリンタを選択してください", "貸出一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Try
            End If
            ' This writes to the same section and key that the constructor reads, so the next time
            ' the dialog opens it selects this printer.
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), "ZenkaiPrinterName", cboPrinter.SelectedItem.Text)

            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            msg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If msg <> "" Then
                MessageBox.Show(msg, "貸出一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns 0 on success, or -255 with the exception text and method name placed in PO_ErrMsg.
    ''' </summary>
    Private Function InitControl(ByRef PO_ErrMsg As String) As Integer
        InitControl = -255

        Try
            With MDL_LG05_Main.m_Joken
            End With

            InitControl = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf _
                                 & vbCrLf _
                                 & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                                 & sf.GetMethod.Name
        Finally

        End Try
    End Function
    ''' <summary>
    ''' Same contract as InitControl. btnOk_Click stops before saving if this returns a negative
    ''' value.
    ''' </summary>
    Private Function SetJoken(ByRef PO_ErrMsg As String) As Integer
        SetJoken = -255

        Try
            With MDL_LG05_Main.m_Joken
            End With

            SetJoken = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf _
                                 & vbCrLf _
                                 & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                                 & sf.GetMethod.Name
        Finally

        End Try
    End Function
End Class
