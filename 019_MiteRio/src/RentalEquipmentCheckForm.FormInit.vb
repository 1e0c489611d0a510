Partial Public Class RentalEquipmentCheckForm
    Inherits BaseCheckForm

#Region "定数定義"

#End Region

#Region "メンバー変数"

    ''' <summary>
    ''' Filled in Load only when at least three startup arguments exist (index 2); otherwise it
    ''' stays empty.
    ''' </summary>
    Dim m_hiki_HinCd As String = ""
    ''' <summary>
    ''' Taken from the fourth startup argument (index 3), and only when an item code was also
    ''' passed.
    ''' </summary>
    Dim m_hiki_StartYmd As String = ""

#End Region


#Region "画面イベント処理"

    ''' <summary>
    ''' Restores layout and checkbox state from the program's INI file, then builds the grids, reads
    ''' permissions and sets default conditions; any message left in strMsg is shown in Finally and
    ''' the result becomes Abort, including after an early Exit Sub.
    ''' </summary>
    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Dim strMsg As String = ""
        Dim strWk As String = ""

        Try
            Me.Text = lblFrmTitle.Text
            pnl1.Visible = False
            pnl1.Dock = DockStyle.Fill


            '// 画面の配置を復元する
            If Com05_IniGet(AppGlobals.gstrMyPgIniFullPath, Me.Name, "WindowState", strWk) = 0 And strWk <> "" Then
                ' The state is stored as the enum's number as text, so Maximized is written as
                ' "2". Size and position are restored only for a window that was neither maximized
                ' nor minimized.
                If strWk = CStr(FormWindowState.Maximized) Then
                    Me.WindowState = FormWindowState.Maximized
                ElseIf strWk <> CStr(FormWindowState.Minimized) Then
                    If Com05_IniGet(AppGlobals.gstrMyPgIniFullPath, Me.Name, "GamenWidth", strWk) = 0 And strWk <> "" Then
                        ' CInt throws on non-numeric INI text, which lands in Catch and aborts the
                        ' form.
                        Me.Width = CInt(strWk)
                    End If
                    If Com05_IniGet(AppGlobals.gstrMyPgIniFullPath, Me.Name, "GamenHeight", strWk) = 0 And strWk <> "" Then
                        Me.Height = CInt(strWk)
                    End If
                    If Com05_IniGet(AppGlobals.gstrMyPgIniFullPath, Me.Name, "GamenTop", strWk) = 0 And strWk <> "" Then
                        Me.Top = CInt(strWk)
                    End If
                    If Com05_IniGet(AppGlobals.gstrMyPgIniFullPath, Me.Name, "GamenLeft", strWk) = 0 And strWk <> "" Then
                        Me.Left = CInt(strWk)
                    End If
                End If
            End If

            'チェックボックスの状態
            If Com05_IniGet(AppGlobals.gstrMyPgIniFullPath, Me.Name, "Hihyoji", strWk) = 0 And strWk = "1" Then
                ' A box starts checked only when the read succeeds and the value is exactly "1"; a
                ' missing key or any other text leaves it unchecked.
                Me.HiddenDisplayCheck.Checked = True
            Else
                Me.HiddenDisplayCheck.Checked = False
            End If

            If Com05_IniGet(AppGlobals.gstrMyPgIniFullPath, Me.Name, "KihonKin", strWk) = 0 And strWk = "1" Then
                Me.chkKihonKin.Checked = True
            Else
                Me.chkKihonKin.Checked = False
            End If
            If Com05_IniGet(AppGlobals.gstrMyPgIniFullPath, Me.Name, "HosyoKin", strWk) = 0 And strWk = "1" Then
                Me.chkHosyoKin.Checked = True
            Else
                Me.chkHosyoKin.Checked = False
            End If


            If Com05_IniGet(AppGlobals.gstrMyPgIniFullPath, Me.Name, "DenpyoHeight", strWk) = 0 And strWk <> "" Then
                pnlDenpyo.Height = CInt(strWk)
            End If


            '#テンプレートファイル名
            m_ExcelTemplateNm = "FkHb_ListFmt" & AppGlobals.gstrPgID & "_" & AppGlobals.gstrPgNm & ".xlsx"

            'グローバル条件変数の初期化
            m_Joken.Initialize()

            '条件設定を読み込む
            ReadIni()

            ' Docked controls lay out from the back of the z-order, so pnlTitle and pnlFoot take
            ' their edges first and pnl1, docked Fill, gets the space left over.
            pnl1.SendToBack()
            pnlFoot.SendToBack()
            pnlTitle.SendToBack()


            '商品
            If SetSpdDefine_Hin() <> 0 Then
                Exit Sub
            End If

            '伝票
            If SetSpdDefine_Den() <> 0 Then
                Exit Sub
            End If

            '権限取得
            '受注
            If AppGlobals.FK01_GetKengen(C_JYU_PGID, AppGlobals.gstrInpMan, _orderPermission, strMsg) <> 0 Then
                Exit Sub
            End If

            '出庫
            If AppGlobals.FK01_GetKengen(C_SYU_PGID, AppGlobals.gstrInpMan, _permissionKindSyu, strMsg) <> 0 Then
                Exit Sub
            End If

            '売上
            If AppGlobals.FK01_GetKengen(C_URI_PGID, AppGlobals.gstrInpMan, m_nKyokaKbn_Uri, strMsg) <> 0 Then
                Exit Sub
            End If

            ' The default period runs from today to one month later. The invariant format keeps
            ' the yyyyMMdd digits independent of the user's calendar, and AddMonths clamps to the
            ' last day of a shorter month.
            txtKikanFr.Text = Now.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            txtKikanTo.Text = Now.AddMonths(1).ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)

            Me.txtHinCd.Text = ""
            Me.ItemNameLabel.Text = ""

            Me.lblHinBnr1Title.Text = AppGlobals.gstrHIN_BNR1

            Me.txtHinBnrCd1.Text = ""
            Me.ItemBanner1NameLabel.Text = ""

            Me.lblHinBnr2Title.Text = AppGlobals.gstrHIN_BNR2

            Me.txtHinBnrCd2.Text = ""
            Me.ItemBanner2NameLabel.Text = ""

            Me.txtSoukoCd.Text = ""
            Me.lblSoukoNm.Text = ""

            Me.OrderNoFromBox.Text = ""
            Me.OrderNoToBox.Text = ""

            ' Puts the screen into its initial mode after every condition field has been cleared.
            SubChangeMode(MyMode.Init)

        Catch ex As Exception
            ' Frame 0 is this constructor itself, so the message names this class and method
            ' rather than where the exception was raised.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf &
                     sf.GetMethod().ReflectedType.ToString() & vbCrLf &
                     sf.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "貸出機材確認表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Registers the window handle, logs the startup arguments and, when an item code was passed,
    ''' runs the search at once. A failure shows its message and switches to the init-error mode
    ''' instead of aborting.
    ''' </summary>
    Private Sub FRM_LG03_001_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim strMsg As String = ""
        Dim i As Integer

        Try
            '自分のフォームハンドルを登録
            If AppGlobals.FK01_UpdateActivePG(AppGlobals.gstrPgID, Me.Handle, strMsg) < 0 Then
                Exit Sub
            End If

            'ショートカットキーの操作定義
            Call SetShortcuts(Me, Me.GcShortcut1, Nothing, True)
            Call InitChildCtrlAllowDrop(New Control() {Panel1})

            ' Writes every startup argument with its index to the run log, including ones this
            ' form does not use.
            For i = 0 To AppGlobals.gstrAddParam.Length - 1
                AppGlobals.FK01_WriteJikkoLog("引数" & i & " [" & AppGlobals.gstrAddParam(i) & "] ")
            Next

            ' With three or more arguments, index 2 is used as the item code. It is validated
            ' through CdCheck before the search so the name label is filled.
            If AppGlobals.gstrAddParam.Length >= 3 Then
                m_hiki_HinCd = AppGlobals.gstrAddParam(2)
                txtHinCd.Text = m_hiki_HinCd
                txtHinCd.CdCheck()

                If AppGlobals.gstrAddParam.Length >= 4 Then
                    m_hiki_StartYmd = AppGlobals.gstrAddParam(3)
                End If

                ' The click handler is called directly with Nothing for both parameters, so it
                ' must not rely on sender or e.
                btnSearch_Click(Nothing, Nothing)
            Else
                Call SubChangeMode(MyMode.Init)
            End If

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf &
                     sf.GetMethod().ReflectedType.ToString() & vbCrLf &
                     sf.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "貸出機材確認表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Unlike the constructor, a load failure leaves the form open in the error mode
                ' rather than setting DialogResult.
                Call SubChangeMode(MyMode.InitErr)
            End If
        End Try
    End Sub

#End Region


End Class
