' Sets up and tears down the single-item registration form. The constructor reads permissions,
' arranges panels around the spread grid, builds the grid definition and creates the data holders.
' Load logs the active program, restores window geometry from the program INI file, and either
' confirms the item code passed as the third parameter or enters initial mode. Closing asks for
' confirmation while F5 is enabled, then logs and saves the geometry that Load reads back. KeyDown
' maps F1 to the confirm button.
Imports FarPoint.Win.Spread
Imports System.ComponentModel


Partial Public Class FRM_M57_001
    Inherits MiteRio.FRM_COM01_001

    '---------------------------------------------------------------------------------------------
    '単品登録
    '---------------------------------------------------------------------------------------------

#Region "定数定義"


#End Region

#Region "変数定義"

    '編集セルの行列情報

    Private m_SpdMouseDownFlg As Boolean = False

#End Region

#Region "プロパティ"

    'デフォルト値
#End Region

    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Dim strErrMsg As String = ""
        ' Exceptions only build strErrMsg; Finally shows it and leaves the form with DialogResult
        ' Abort.
        Try
            'フォームタイトル設定
            Me.Text = Me.lblFrmTitle.Text
            Me.lblSetumei.Text = ""
            m_curEditor = Nothing
            '権限の取得(起動PGがメニュー最上位の場合は-1パラメータ)
            m_kengenHyj = FK01_Kengen_CanSyokai(-1)
            m_kengenAdd = FK01_Kengen_CanAdd(-1)
            m_kengenEdt = FK01_Kengen_CanEdit(-1)
            m_kengenDel = FK01_Kengen_CanDelete(-1)
            ' Docking follows reverse z-order, so the panel sent to back last (pnlTitle) is laid
            ' out first, and spdMaster with Fill takes the space the four panels leave.
            Me.pnl1.SendToBack()
            Me.pnlSetumei.SendToBack()
            Me.pnlFoot.SendToBack()
            Me.pnlTitle.SendToBack()
            Me.spdMaster.Dock = DockStyle.Fill
            ' A nonzero result stops construction quietly, because strErrMsg is still empty, and
            ' skips creating m_clsTanpin and m_TpData.
            If SetSpdDefine() <> 0 Then Return
            m_clsTanpin = New CLS_M57_Tanpin(gcnnMain)
            Me.m_TpData = New List(Of CLS_M57_Tanpin.gtypTanpin)
            MakeSentakuList()
            ' The default warehouse code and name come from gusrFK02_Jigyou, which this search of
            ' the current business unit is expected to fill.
            Call FK02_Search_Jigyou(gstrInpJigyou, False)
            m_initSoukoCd = gusrFK02_Jigyou.SOUKO_CD
            m_initSoukoRm = gusrFK02_Jigyou.SOUKO_RM

            '条件選択の時から非表示
            Me.cboItiranCombo.Visible = False
            Me.txtItiranCd.Visible = False
            Me.txtItiranStr.Visible = False
            Me.txtItiranMstCd.Visible = False
            Me.txtItiranNum.Visible = False
            Me.txtItiranDate.Visible = False
            Me.txtDummy.Visible = False

            Me.txtHinCd.Text = ""
            Me.lblHinNm.Text = ""

        Catch ex As Exception
            Dim objStackTrace As New StackTrace()
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & objStackFrame.GetMethod.ReflectedType.ToString _
                        & vbCrLf & objStackFrame.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "単品登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub
    Private Sub FRM_M57_001_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim strErrMsg As String = ""
        Dim strWork As String = ""
        Try
            '操作ログの書込み
            If FK01_UpdateActivePG(gstrPgID, Me.Handle, strErrMsg) < 0 Then
                ' The call can leave text in strErrMsg, which Finally then displays.
                Exit Sub
            End If
            Call SetShortcuts(Me, Me.GcShortcut1, New String() {"txtHinCd", "cboItiranCombo", "txtItiranCd", "txtItiranStr", "txtItiranMstCd", "txtItiranNum", "txtItiranDate"}, True)

            'レイアウトの復元
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", strWork) = 0 And strWork <> "" Then
                ' The state is compared as the numeric string that FormClosing writes with CInt.
                ' For example, a stored "2" (Maximized) maximizes the form and skips size and
                ' position. A stored minimized value leaves the designer geometry.
                If strWork = CStr(FormWindowState.Maximized) Then
                    Me.WindowState = FormWindowState.Maximized
                ElseIf strWork <> CStr(FormWindowState.Minimized) Then
                    ' CInt throws on non-numeric INI text, which is caught and shown as a warning.
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", strWork) = 0 And strWork <> "" Then Me.Width = CInt(strWork)
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", strWork) = 0 And strWork <> "" Then Me.Height = CInt(strWork)
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", strWork) = 0 And strWork <> "" Then Me.Top = CInt(strWork)
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", strWork) = 0 And strWork <> "" Then Me.Left = CInt(strWork)
                End If
            End If

            '引数データの編集
            '* バインドキーを見る
            If gstrAddParam.Length > 2 Then
                '------　更新の為、ここで初期セット
                Me.txtHinCd.Text = gstrAddParam(2)
                ' Text is read again after CdCheck. Only a non-empty code goes to SubModeKakutei,
                ' and anything else falls back to initial mode.
                Call txtHinCd.CdCheck()
                If Me.txtHinCd.Text <> "" Then
                    Call SubModeKakutei()
                Else
                    Call SubChangeMode(MyMode.Init)
                End If
            Else
                Call SubChangeMode(MyMode.Init)

            End If


        Catch ex As Exception
            Dim objStackTrace As New StackTrace()
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & objStackFrame.GetMethod.ReflectedType.ToString _
                        & vbCrLf & objStackFrame.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "単品登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    Private Sub FRM_M57_001_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' Confirmation is asked only while btnF5 is enabled. Otherwise the form closes without a
        ' prompt.
        If Me.btnF5.Enabled Then

            If MessageBox.Show("終了してよろしいですか？", "単品登録", MessageBoxButtons.YesNo _
                            , MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                e.Cancel = True
                ' When closing is cancelled, the editor reopens on the remembered cell, or on row
                ' 0, column 2 when m_curRow is negative.
                If m_curRow < 0 Then Call ShowEditor(0, 2) Else ShowEditor(m_curRow, m_curCol)
                Exit Sub
            End If
        End If
        ' Logging and the layout save run only when closing goes ahead.
        Call FK01_WriteOpeLog("終了", "")
        'レイアウト保存
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "WindowState", CInt(Me.WindowState))
        ' Size and position are saved even when maximized, but Load applies them only when the
        ' stored state is neither maximized nor minimized.
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", Me.Width)
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", Me.Height)
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", Me.Top)
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", Me.Left)
    End Sub

    Private Sub FRM_M57_001_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        '--------------------------------------------------------------------
        'ファンクションキーの制御
        '--------------------------------------------------------------------
        If GetCustomControlIsDroppedDown(Me.ActiveControl) Then Exit Sub
        ' Keys are ignored while a custom dropdown is open or the form is disabled, so F1 cannot
        ' confirm mid-selection.
        If Not Me.Enabled Then Exit Sub

        Select Case e.KeyCode
            Case Keys.F1
                e.Handled = True
                ' Handled is set before the call, and btnKakutei_Click receives Nothing for both
                ' sender and arguments.
                Call btnKakutei_Click(Nothing, Nothing)

            ' Return matches but does nothing, so it produces no form-level action.
            Case Keys.Return
        End Select
    End Sub
#Region "項目１"
#End Region


End Class
