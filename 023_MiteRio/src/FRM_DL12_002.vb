''' <summary>
''' A settings dialog for print conditions. The constructor copies values from m_Joken into the
''' controls, fills the printer combo, then collapses the first condition group. OK writes the
''' control values back into m_Joken, saves the chosen printer to the ini section of the matching
''' 001 form, and calls MDL_DL12_001.WriteUnyo_Kyoyu. DispJoken1 and m_IsDispJoken1 together track
''' whether grpJoken1 is expanded, and the form is resized to match. The helper functions return 0
''' on success and -255 on an exception, passing the message back by reference so the caller can
''' show it in a message box.
''' </summary>
Public Class FRM_DL12_002
#Region "フォーム定数・変数定義"
    ''' <summary>
    ''' Design-time expanded height of grpJoken1, captured once in the constructor before the first
    ''' collapse; DispJoken1 derives every resize from it.
    ''' </summary>
    Private m_Height_Joken1 As Integer
    ''' <summary>
    ''' Starts False, so the constructor's DispJoken1 call collapses the group at startup.
    ''' </summary>
    Private m_IsDispJoken1 As Boolean = False
#End Region

#Region "フォーム初期処理、キー動作処理"
    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Dim ErrMsg As String = ""

        ' An Exit Sub inside this Try still runs Finally, so a failed init step shows its message
        ' and sets Abort. The later steps are skipped, including the height capture and the
        ' collapse.
        Try

            '*************************************************
            '閉じるボタン動作設定
            '*************************************************
            'Escキーにて閉じる
            CtlDef.SetShortcuts(Me, GcShortcut1, Nothing, True)

            '*************************************************
            'コントロール初期設定
            '*************************************************

            '画面コントロール初期設定
            If InitControl(ErrMsg) < 0 Then Exit Sub

            If InitPrinter(ErrMsg) < 0 Then Exit Sub

            '●共有条件用　初期サイズ設定
            m_Height_Joken1 = Me.grpJoken1.Height
            ' Must run after the height capture. With a design height of 120, the form shrinks by
            ' 100 and the lower groups move up by 100.
            Call DispJoken1(m_IsDispJoken1)

            'フォーカスセット
            Me.ActiveControl = Me.chkSokudenPreviewOn


        Catch ex As Exception
            ' GetFrame(0) of a trace built here is the current method, so the message names this
            ' class and the constructor.
            Dim stTrace As StackTrace = New StackTrace()
            Dim stFrame As StackFrame = stTrace.GetFrame(0)
            ErrMsg = ex.Message() & vbCrLf & vbCrLf & stFrame.GetMethod().ReflectedType.ToString() & vbCrLf & stFrame.GetMethod().Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "返却書", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Abort is set only when some step produced a message, so a caller can tell that
                ' initialisation failed.
                DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

    ''' <summary>
    ''' キー動作
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FRM_DL12_002_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        ' While the active control reports an open dropdown, Esc and F5 are left to that control.
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) = True Then Exit Sub
        If Me.Enabled = False Then Exit Sub

        ' Esc closes without saving; F5 runs the same path as the OK button. Handled stops further
        ' processing of the key.
        Select Case e.KeyCode
            Case Keys.Escape
                e.Handled = True
                btnCancel_Click(Nothing, Nothing)
            Case Keys.F5
                e.Handled = True
                btnOk_Click(Nothing, Nothing)
            Case Else
        End Select
    End Sub
#End Region

#Region "ボタンイベント"
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Dim ErrMsg As String = ""
        Try
            ' The log entry is written before any saving, so it is recorded even when a later step
            ' fails.
            FK01.FK01_WriteOpeLog("設定", "詳細設定の保存")

            '条件設定値格納
            If SetJoken(ErrMsg) < 0 Then Exit Sub

            'プリンタをiniに保存
            If Me.cboPrinter.SelectedItem IsNot Nothing Then
                ' The section name replaces "002" with "001" in the form name, so "FRM_DL12_002"
                ' becomes "FRM_DL12_001". InitPrinter reads from the same section and key index 0.
                Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), MDL_DL12_Main.m_iniKeyPrinterNm(0), Me.cboPrinter.SelectedItem.Text)
            End If

            '全体設定の保存
            Call MDL_DL12_001.WriteUnyo_Kyoyu()

            ' OK is set only after every save step has returned without an exception.
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()

        Catch ex As Exception
            Dim stTrace As StackTrace = New StackTrace()
            Dim stFrame As StackFrame = stTrace.GetFrame(0)
            ErrMsg = ex.Message() & vbCrLf & vbCrLf & stFrame.GetMethod().ReflectedType.ToString() & vbCrLf & stFrame.GetMethod().Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "返却書", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' SetJoken is not called, so m_Joken keeps its earlier values.
        Me.Close()
    End Sub

    Private Sub btnKyouyu_Click(sender As Object, e As EventArgs) Handles btnKyouyu.Click
        ' Each click flips the state; DispJoken1 records the new state in m_IsDispJoken1.
        Call DispJoken1(Not m_IsDispJoken1)
    End Sub

#End Region

#Region "ファンクション"
    ''' <summary>
    ''' 設定チェック
    ''' </summary>
    ''' <returns>0:正常 0以外:異常</returns>
    ''' <remarks></remarks>
    Private Function ErrCheck(ByRef PO_ErrMsg As String) As Integer
        ' The result stays -255 only if an exception occurs; otherwise the message is cleared and
        ' 0 is returned without any checks.
        ErrCheck = -255
        Try
            PO_ErrMsg = ""

            ErrCheck = 0
        Catch ex As Exception
            Dim stTrace As StackTrace = New StackTrace()
            Dim stFrame As StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message() & vbCrLf & vbCrLf & stFrame.GetMethod().ReflectedType.ToString() & vbCrLf & stFrame.GetMethod().Name
        End Try
    End Function
    Private Function InitPrinter(ByRef PO_ErrMsg As String) As Integer
        InitPrinter = -255
        Dim sRet As String = ""

        Try
            Dim strMyPrinter As String = ""
            Dim strTemp As String = ""
            ' A one-element array walked by index, so wkIdx selects both the combo and its ini key
            ' m_iniKeyPrinterNm(wkIdx).
            Dim ctlList() As Ctl_GcColorCombo = {cboPrinter}
            Dim ctlWk As Ctl_GcColorCombo

            For wkIdx As Integer = 0 To 0
                ctlWk = ctlList(wkIdx)
                '構成定義設定値(プリンタ名)取得
                If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), MDL_DL12_Main.m_iniKeyPrinterNm(wkIdx), sRet) = 0 And sRet <> "" Then
                    strMyPrinter = Trim(sRet)
                End If

                Dim strWanPrinter As String
                'プリンタリスト取得
                Dim strPrinter() As String
                Dim strAddPrintDef As String = ""
                Dim isWanPrinter As Boolean = False

                ' The stored name is passed through Com02_CheckWanPrinter, and its result decides
                ' which entry to select below.
                strWanPrinter = Com02.Com02_CheckWanPrinter(strMyPrinter, strAddPrintDef, isWanPrinter)
                strPrinter = FK04.FK04_GetPrinter(strTemp)
                For i As Integer = 0 To strPrinter.Length - 1
                    ' Each printer name serves as both the display text and the value.
                    ctlWk.AddList(strPrinter(i), strPrinter(i))
                Next

                ' A non-empty result is selected directly; this branch has no fallback to the
                ' first item.
                If strWanPrinter <> "" Then
                    'iniに設定されている場合
                    FK04.FK04_GetComboSelectIndex(ctlWk, strWanPrinter, True, 0, 1)
                Else
                    'ActivePrinter
                    FK04.FK04_GetComboSelectIndex(ctlWk, strTemp, True, 0, 1)
                    ' If the fallback name matched nothing, the first printer is chosen. With an
                    ' empty list nothing is selected, and btnOk_Click then skips the ini save.
                    If ctlWk.SelectedIndex = -1 And ctlWk.Items.Count > 0 Then
                        ctlWk.SelectedIndex = 0
                    End If
                End If
            Next

            InitPrinter = 0
        Catch ex As Exception
            Dim stTrace As StackTrace = New StackTrace()
            Dim stFrame As StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message() & vbCrLf & vbCrLf & stFrame.GetMethod().ReflectedType.ToString() & vbCrLf & stFrame.GetMethod().Name
        End Try
    End Function

    ''' <summary>
    ''' コントロールの初期設定
    ''' </summary>
    ''' <returns>0:正常 0以外:異常</returns>
    ''' <remarks></remarks>
    Private Function InitControl(ByRef PO_ErrMsg As String) As Integer
        ' Copies each m_Joken field into its control; SetJoken performs the reverse mapping.
        InitControl = -255

        Try
            With m_Joken

                '案内文
                Me.txtAnnai.Text = .Annai

                '小数点以下が全て0の場合、0を印字するかどうか[数量]
                Select Case .SurInjiDecZero
                    Case enmInjiDecimalZero.Zero
                        Me.radSurDecInjiZero.Checked = True
                    Case enmInjiDecimalZero.Space
                        Me.radSurDecInjiSpace.Checked = True
                    ' Any value other than Zero or Space, including Nasi, selects the Nasi radio.
                    Case Else
                        Me.radSurDecInjiNasi.Checked = True
                End Select
                '小数点以下が全て0の場合、0を印字するかどうか[単価]
                Select Case .TankaInjiDecZero
                    Case enmInjiDecimalZero.Zero
                        Me.radTankaDecInjiZero.Checked = True
                    Case enmInjiDecimalZero.Space
                        Me.radTankaDecInjiSpace.Checked = True
                    Case Else
                        Me.radTankaDecInjiNasi.Checked = True
                End Select

                '販売品（レンタル品を除く）単価を印字する
                Me.chkInjiHanbaiTanka.Checked = .injiHanbaiTanka

                'プレビュー表示するか
                Me.chkSokudenPreviewOn.Checked = .SokudenPreviewOn

            End With

            InitControl = 0
        Catch ex As Exception
            Dim stTrace As StackTrace = New StackTrace()
            Dim stFrame As StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message() & vbCrLf & vbCrLf & stFrame.GetMethod().ReflectedType.ToString() & vbCrLf & stFrame.GetMethod().Name
        End Try
    End Function

    ''' <summary>
    ''' 条件設定値の格納
    ''' </summary>
    ''' <returns>0:正常 0以外:異常</returns>
    ''' <remarks></remarks>
    Private Function SetJoken(ByRef PO_ErrMsg As String) As Integer
        SetJoken = -255
        Try
            With m_Joken

                '案内文
                .Annai = Me.txtAnnai.Text.Trim

                '小数点以下が全て0の場合、0を印字するかどうか[数量]
                Select Case True
                    Case Me.radSurDecInjiZero.Checked
                        .SurInjiDecZero = enmInjiDecimalZero.Zero
                    Case Me.radSurDecInjiSpace.Checked
                        .SurInjiDecZero = enmInjiDecimalZero.Space
                    Case Else
                        .SurInjiDecZero = enmInjiDecimalZero.Nasi
                End Select

                '小数点以下が全て0の場合、0を印字するかどうか[単価]
                Select Case True
                    Case Me.radTankaDecInjiZero.Checked
                        .TankaInjiDecZero = enmInjiDecimalZero.Zero
                    Case Me.radTankaDecInjiSpace.Checked
                        .TankaInjiDecZero = enmInjiDecimalZero.Space
                    Case Else
                        .TankaInjiDecZero = enmInjiDecimalZero.Nasi
                End Select

                '販売品（レンタル品を除く）単価を印字する
                .injiHanbaiTanka = Me.chkInjiHanbaiTanka.Checked

                'プレビュー表示するか
                .SokudenPreviewOn = Me.chkSokudenPreviewOn.Checked

            End With

            SetJoken = 0
        Catch ex As Exception
            Dim stTrace As StackTrace = New StackTrace()
            Dim stFrame As StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message() & vbCrLf & vbCrLf & stFrame.GetMethod().ReflectedType.ToString() & vbCrLf & stFrame.GetMethod().Name
        End Try
    End Function

    ''' <summary>
    ''' フォーム　共有条件の開閉
    ''' </summary>
    ''' <param name="PI_IsDisp"></param>
    ''' <remarks></remarks>
    Private Sub DispJoken1(ByVal PI_IsDisp As Boolean)

        Dim iAddHeight As Integer

        ' Collapsed height is fixed at 20, so the shift is the expanded height minus 20; for
        ' example, 150 gives 130.
        iAddHeight = m_Height_Joken1 - 20

        ' Positions shift relative to where they are now, so calls must alternate between expanded
        ' and collapsed. The toggle button and the saved flag keep that order.
        If PI_IsDisp = True Then
            Me.grpJoken1.Height = m_Height_Joken1
            Me.btnKyouyu.Text = "非表示"

            ' The form height and the groups and panel below all move by the same amount, keeping
            ' the gaps between them.
            Me.Height = Me.Height + iAddHeight
            Me.grpJoken2.Location = New Point(Me.grpJoken2.Location.X, Me.grpJoken2.Location.Y + iAddHeight)
            Me.grpJoken3.Location = New Point(Me.grpJoken3.Location.X, Me.grpJoken3.Location.Y + iAddHeight)
            Me.grpJoken4.Location = New Point(Me.grpJoken4.Location.X, Me.grpJoken4.Location.Y + iAddHeight)
            Me.Panel1.Location = New Point(Me.Panel1.Location.X, Me.Panel1.Location.Y + iAddHeight)

            m_IsDispJoken1 = True
        Else
            ' Only the height changes; the group's contents beyond 20 pixels are cut off rather
            ' than hidden.
            Me.grpJoken1.Height = 20
            Me.btnKyouyu.Text = "表示"

            Me.Height = Me.Height - iAddHeight
            Me.grpJoken2.Location = New Point(Me.grpJoken2.Location.X, Me.grpJoken2.Location.Y - iAddHeight)
            Me.grpJoken3.Location = New Point(Me.grpJoken3.Location.X, Me.grpJoken3.Location.Y - iAddHeight)
            Me.grpJoken4.Location = New Point(Me.grpJoken4.Location.X, Me.grpJoken4.Location.Y - iAddHeight)
            Me.Panel1.Location = New Point(Me.Panel1.Location.X, Me.Panel1.Location.Y - iAddHeight)

            ' Saved so the next toggle passes True and restores the layout.
            m_IsDispJoken1 = False
        End If

    End Sub

#End Region
End Class
