' Builds the delivery schedule form by restoring window placement and two checkbox states from the
' program's ini file, then preparing the Excel template name, search conditions, grid, panels and
' combos. Default search values come from m_Joken after its initialisation, and the three sort
' combos are filled before their saved keys are selected. Any exception, or a message left in
' objError by the permission check, is shown in the Finally block, and DialogResult is set to
' Abort so the caller can tell setup failed.
Partial Public Class FRM_LG02_001
    Inherits FRM_COM01_001

#Region "メンバ定数"

#End Region

#Region "メンバー変数"
    Private m_SpdMouseDownFlg As Boolean = False
    Private m_SumiBackColor As Color = Color.LightGray

#End Region

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    Public Sub New()

        'デザイナーで必要です。
        InitializeComponent()
        ' Doubles as the failure flag: the Finally block treats any non-empty text as an error.
        Dim objError As String = ""
        ' One buffer reused for every ini value read below.
        Dim strDate As String = ""
        Try
            '自身の設定ファイルの値をメンバーに格納
            '画面サイズ
            Me.Text = lblFrmTitle.Text
            pnl1.Visible = False
            pnl1.Dock = DockStyle.Fill

            'Window状態取得
            If (Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", strDate) = 0) And strDate <> "" Then
                ' "2" maximises, "1" is left to the base form, and any other saved state restores
                ' width, height, top and left one by one, skipping each key that fails to read or
                ' is empty. A non-numeric size makes CInt throw, which reaches the Catch.
                If strDate = CStr(2) Then
                    '最大化Window
                    Me.WindowState = FormWindowState.Maximized
                ElseIf strDate = CStr(1) Then
                    '最小化Window
                    '基底にて実施となっている
                Else
                    If (Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", strDate) = 0) And strDate <> "" Then
                        Me.Width = CInt(strDate)
                    End If
                    If (Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", strDate) = 0) And strDate <> "" Then
                        Me.Height = CInt(strDate)
                    End If
                    If (Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", strDate) = 0) And strDate <> "" Then
                        Me.Top = CInt(strDate)
                    End If
                    If (Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", strDate) = 0) And strDate <> "" Then
                        Me.Left = CInt(strDate)
                    End If
                End If
            End If


            'プレビュー表示有り無し
            If (Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "Preview", strDate) = 0) And strDate = "0" Then
                Me.chkPreview.Checked = False
            Else
                chkPreview.Checked = True
            End If

            If (Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "PrintHaisoOnly", strDate) = 0) And strDate = "0" Then
                Me.chkPrintHaisoOnly.Checked = False
            Else
                Me.chkPrintHaisoOnly.Checked = True
            End If


            'Excel準備
            m_ExcelTemplateNm = "FkHb_ListFmt" & gstrPgID & "_" & gstrPgNm & ".xlsx"

            '検索情報インスタンス作成
            Call m_Joken.Initialize()

            ' m_Joken is initialised before this call and before its fields are copied into the
            ' controls further down.
            Call ReadIni()

            'pnl1を非表示
            Me.pnl1.SendToBack()
            'ヘッダー以外の部分を表示
            Me.pnlFoot.SendToBack()
            Me.pnlTitle.SendToBack()

            '一覧の設定
            spd1.Dock = DockStyle.Fill
            ' A non-zero result ends the constructor early. Finally still runs, but objError is
            ' empty here, so no message is shown.
            If (SetSpdDefine() <> 0) Then
                Exit Sub
            End If

            Panel2.Visible = False
            ' On a non-zero result, objError may carry the reason, and the Finally block will
            ' display it.
            If (FK01_GetKengen(C_URI_PGID, gstrInpMan, m_nKyokaKbn_Jyu, objError) <> 0) Then
                Exit Sub
            End If

            txtItiranTime.Visible = False
            cboItiranUnsoTanto.Visible = False
            txtItiranMemo.Visible = False

            Call SetCombo_Tanto(True, objError, cboItiranUnsoTanto)

            ' The default range runs from today to seven days ahead, and both ends have today as
            ' their minimum. Invariant formatting keeps the yyyyMMdd digits independent of the
            ' user's locale.
            txtKikanFr.Text = Now.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            txtKikanFr.orgMinValue = Now.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            txtKikanTo.Text = Now.AddDays(7).ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            txtKikanTo.orgMinValue = Now.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)

            txtUnsoTanCd.Text = m_Joken.unsoTanCd
            txtUnsoTanCd.CdCheck()

            '現場名
            txtGenbaNm.Text = m_Joken.GenbaNm_Like


            '2023.09.11 入出荷状況追加
            'チェック項目=>入出荷状況
            chkGetOut.Checked = m_Joken.chkGetOut
            chkGetIn.Checked = m_Joken.chkGetIn

            '2023.12.08追加
            chkGetUnsoOnly.Checked = m_Joken.chkGetHaisoOnly

            '倉庫
            txtSoukoCd.Text = ""
            txtSoukoCd.CdCheck()


            'ソート設定
            MDL_LG02_001.SetSortCombo(cboKey1, cboKey2, cboKey3)

            ' Restores each sort key saved in m_Joken into the combos filled on the line above.
            FK04_GetComboSelectIndex(CObj(cboKey1), m_Joken.Key(1), True, 0, 1)
            FK04_GetComboSelectIndex(CObj(cboKey2), m_Joken.Key(2), True, 0, 1)
            FK04_GetComboSelectIndex(CObj(cboKey3), m_Joken.Key(3), True, 0, 1)


        Catch ex As Exception
            ' Frame 0 is this constructor, so the message ends with the form's type and the
            ' constructor's name.
            Dim objStack As StackFrame = New StackTrace().GetFrame(0) ' 0=現在のメソッド
            objError = ex.Message & vbCrLf & vbCrLf & objStack.GetMethod().ReflectedType.ToString() & vbCrLf & objStack.GetMethod().Name
        Finally
            If objError <> "" Then
                MessageBox.Show(objError, "入出荷予定表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = DialogResult.Abort
            End If
        End Try
    End Sub


End Class
