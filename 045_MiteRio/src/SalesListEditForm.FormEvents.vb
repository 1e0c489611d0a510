' Runs the form's lifetime events. The constructor builds the spreadsheet styles, the data-access
' objects and the title menu. Load then restores the column widths and window placement from the
' ini file, fills the lookup lists and combos, and enters condition-input mode. FormClosing
' reverses this: it may ask for confirmation, then writes the window placement and column widths
' back and brings the calling window to the front. Each setup step reports failure through a
' return code and a message string, and a Finally block shows that message.
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Public Class SalesListEditForm
    Inherits BaseEditForm

#Region "コントロール定義"
#End Region

#Region "Event定義"
#End Region

#Region "Raise用"
    ''' <summary>
    ''' Lets code outside the class raise AfterBgwKousin, with this form as the sender.
    ''' </summary>
    Public Sub RaiseEvent_AfterBgwKousin()
        RaiseEvent AfterBgwKousin(Me)
    End Sub
#End Region

#Region "Privateメンバー定義"
    ''' <summary>
    ''' FormClosing writes the column widths to the ini file only while this is True.
    ''' </summary>
    Private m_saveSpdWidth As Boolean = True

    ''' <summary>
    ''' Starts at -1, which is outside the valid row indexes, so no row counts as current yet.
    ''' </summary>
    Private m_curRow As Integer = -1            'カレント行(スプレッド)
    Private m_curCol As Integer = -1            '再入を避ける為に(カレント動作)

    Private m_SpdMouseDownFlg As Boolean = False    'スプレッドのマウスセル移動是非フラグ（MouseDownイベント時はTrue）

    ''' <summary>
    ''' Zero means no caller handle was given. Load fills it from the second launch parameter, and
    ''' FormClosing activates that window only when it is nonzero.
    ''' </summary>
    Private m_Yobidasimoto_Handle As Integer = 0    '呼び出し元のウィンドウハンドラ

    '売上明細

    '売上伝票ヘッダー

    '取引先マスタアクセス関数
    '売上関数
    '回収関数
#End Region

#Region "New"
    Public Sub New()
        m_UriMei = New List(Of gtypUriMei)
        m_uriDenList = New List(Of CLS_D11_Uri.gtypUriHd)

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        '初期処理
        Dim strMsg As String = ""

        ' Every early Exit Sub still passes through Finally. A message set by a helper is
        ' therefore shown, and the dialog result becomes Abort.
        Try
            '旧フォームヘッダーへ移行によるテキストのセット
            Me.Text = lblFrmTitle.Text

            lblSetumei.Text = ""

            'NormalCtlグループの設定
            Call SetNrmCtlProperty()

            'NamedStyle作成
            If SpdMakeNamedStyle(strMsg) <> 0 Then
                ' Leaving here skips creating the data-access objects and the title menu, so those
                ' members stay unset.
                Exit Sub
            End If

            'スプレッド初期設定
            If SetSpdInfo(strMsg) <> 0 Then
                Exit Sub
            End If

            '売上関数クラス
            m_clsUri = New CLS_D11_Uri(AppCommon.gcnnMain)
            '回収関数クラス
            _collectionService = New CollectionService(AppCommon.gcnnMain)
            '取引先マスタアクセス関数クラス
            m_clsToksk = New CLS_M32_Toksk(AppCommon.gcnnMain)

            '初期処理
            Me.titleMenu.Visible = True
            Call SetMyTitleMenu()

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names the class and
            ' method whose catch block ran.
            Dim objstk As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbNewLine & vbNewLine & objstk.GetMethod.ReflectedType.ToString & vbNewLine & objstk.GetMethod.Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                DialogResult = DialogResult.Abort
            End If

        End Try

    End Sub
#End Region

#Region "画面イベント"

    ''' <summary>
    ''' The steps run in order, and any failure exits at once. If the load did not complete, Finally
    ''' switches to the InitErr mode, shows the form and then reports the message.
    ''' </summary>
    Private Sub FRM_D18_001_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim iRet As Integer
        Dim strMsg As String = ""
        Dim strInifileValue As String = ""
        Dim blnLoadCmpFlg As Boolean = False        'ロード完了フラグ

        Try
            '起動中プログラム情報の更新
            iRet = AppCommon.FK01_UpdateActivePG(AppCommon.gstrPgID, Me.Handle, strMsg)
            ' Only a negative return counts as failure here, unlike the later checks that reject
            ' any nonzero value.
            If iRet < 0 Then Exit Sub

            '共通機能・ショートカット設定
            iRet = SetShortcutsAll(strMsg)
            If iRet <> 0 Then
                Exit Sub
            End If

            'スプレッド（Sheet1）の列幅をiniファイルから取得し設定
            iRet = Com05_IniGet(AppCommon.gstrMyPgIniFullPath, Me.Name, "spdWidth", strInifileValue)
            If iRet = 0 Then
                ' For example, "80,120,,60" sets columns 0, 1 and 3. Column 2 keeps its width
                ' because the empty entry is not numeric. Extra entries beyond ColumnCount, such
                ' as the empty one after the trailing comma FormClosing writes, are ignored.
                Dim strWidth() As String = strInifileValue.Split(","c)
                For i As Integer = 0 To Spread.ActiveSheet.ColumnCount - 1
                    If i <= strWidth.Count - 1 AndAlso IsNumeric(strWidth(i)) Then
                        Spread.ActiveSheet.Columns(i).Width = CInt(strWidth(i))
                    End If
                Next
            End If

            '売上関数クラス初期化
            iRet = FK23Uri.Initialize(m_clsUri, Nothing, strMsg)
            If iRet <> 0 Then Exit Sub

            'グローバル伝区関数読み込み
            iRet = FK07.FK07_SetDenkuLst("5", m_DenkuUri, Nothing, strMsg, 1, "", False)
            If iRet <> 0 Then
                'レコードなし
                If iRet = 15 Then
                    strMsg = "システムエラーです。" & vbCrLf & "（伝区マスタのデータが不足しています。）"
                End If
                Exit Sub
            End If

            '事業所名称のデータソース設定
            iRet = FK04_SetCombo_Jigyou(True, strMsg, BranchCombo)
            If iRet < 0 Then Exit Sub

            'グローバル品種関数読込
            iRet = FK07.FK07_SetHinsyuLst(True, m_Hinsyu, cboEditor_Hinsyu, strMsg, False, False)
            If iRet < 0 Then Exit Sub

            '明細スプレッド行数の初期化
            spd1_Main.RowCount = 0

            '設定の初期化
            g_Settei.Initialize()
            '運用設定読込
            Call ReadUnyo_Settei()
            '設定を画面に反映
            ChangeFromSettei_Hyoji(False)
            ChangeFromSettei_Skip(False)
            'フォントサイズ制御
            ChangeFromSettei_FontSize(g_Settei.FromFontSize)

            '条件、登録パネル非表示
            grpJoken.Visible = False
            grpDenpyo.Visible = False

            'スプレッド初期設定
            iRet = SpdInitialize(strMsg)
            If iRet <> 0 Then Exit Sub

            '画面位置・サイズ 設定
            iRet = Com05_IniGet(AppCommon.gstrMyPgIniFullPath, Me.Name, "WindowState", strInifileValue)
            If iRet = 0 AndAlso IsNumeric(strInifileValue) Then
                ' The stored value is compared with FormWindowState. A minimized value restores
                ' nothing and does not center either. Maximized only sets the state. A normal
                ' value restores each bound separately, so a missing key leaves that property as
                ' it was.
                Select Case CInt(strInifileValue)
                    Case FormWindowState.Minimized
                        '次の処理へ
                    Case FormWindowState.Maximized
                        Me.WindowState = FormWindowState.Maximized
                    Case Else
                        iRet = Com05_IniGet(AppCommon.gstrMyPgIniFullPath, Me.Name, "GamenLeft", strInifileValue)
                        If iRet = 0 AndAlso IsNumeric(strInifileValue) Then
                            Me.Left = CInt(strInifileValue)
                        End If

                        iRet = Com05_IniGet(AppCommon.gstrMyPgIniFullPath, Me.Name, "GamenTop", strInifileValue)
                        If iRet = 0 AndAlso IsNumeric(strInifileValue) Then
                            Me.Top = CInt(strInifileValue)
                        End If

                        iRet = Com05_IniGet(AppCommon.gstrMyPgIniFullPath, Me.Name, "GamenWidth", strInifileValue)
                        If iRet = 0 AndAlso IsNumeric(strInifileValue) Then
                            Me.Width = CInt(strInifileValue)
                        End If

                        iRet = Com05_IniGet(AppCommon.gstrMyPgIniFullPath, Me.Name, "GamenHeight", strInifileValue)
                        If iRet = 0 AndAlso IsNumeric(strInifileValue) Then
                            Me.Height = CInt(strInifileValue)
                        End If
                End Select
            Else
                'センタリング
                Com09_LocateForm(Me, Com09_PosH.Center, Com09_PosV.Center)
            End If

            '引数を解析
            If UBound(AppCommon.gstrAddParam) >= 1 AndAlso IsNumeric(AppCommon.gstrAddParam(1)) Then
                m_Yobidasimoto_Handle = CInt(AppCommon.gstrAddParam(1))
            End If

            '条件入力処理へ
            iRet = SubModeJokenInp(strMsg)
            If iRet <> 0 Then Exit Sub

            ' Set only after every step succeeded, so Finally can tell a complete load from an
            ' early exit.
            blnLoadCmpFlg = True

        Catch ex As Exception
            Dim objstk As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbNewLine & vbNewLine & objstk.GetMethod.ReflectedType.ToString & vbNewLine & objstk.GetMethod.Name

        Finally
            If blnLoadCmpFlg = False Then
                SubChangeMode(MyMode.InitErr)       '初期化失敗
            End If

            If strMsg <> "" Then
                Me.Show()
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    Private Sub FRM_D18_001_EnabledChanged(sender As Object, e As EventArgs) Handles MyBase.EnabledChanged

        ' Disabling the form shows the wait cursor and starts the progress animation. Re-enabling
        ' it stops both.
        If Me.Enabled Then
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
        Else
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()
        End If

    End Sub

    Private Sub FRM_D18_001_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.F1
                ' F1 works like the search button only while that button is enabled. Focus moves
                ' to the button before the search runs.
                If btnSearch.Enabled Then
                    e.Handled = True
                    btnSearch.Focus()
                    SubModeResult()
                End If
        End Select

    End Sub

    Private Sub FRM_D18_001_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing

        ' Only the Kekka mode with btnF5 enabled asks for confirmation. Answering anything but Yes
        ' cancels the close before anything is saved.
        Select Case m_Mode
            Case MyMode.Kekka
                'データを変更した場合は強制終了確認を表示
                If btnF5.Enabled Then

                    If MessageBox.Show("入力内容を破棄して、終了してもよろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then
                        e.Cancel = True     '画面は閉じない。動作の停止
                        Exit Sub
                    End If
                End If
            Case Else
                'フォームを閉じてよい状態
        End Select

        ' Exceptions here are swallowed, so a failure while saving settings never blocks the form
        ' from closing.
        Try
            Call AppCommon.FK01_WriteOpeLog("終了", "")

            '参照モード終了処理
            Call FK03Uri.EndSansyo()

            'ウィンドウサイズをiniファイルへ書込
            Com05_IniSet(AppCommon.gstrMyPgIniFullPath, Me.Name, "WindowState", Me.WindowState)
            Com05_IniSet(AppCommon.gstrMyPgIniFullPath, Me.Name, "GamenLeft", Me.Left)
            Com05_IniSet(AppCommon.gstrMyPgIniFullPath, Me.Name, "GamenTop", Me.Top)
            Com05_IniSet(AppCommon.gstrMyPgIniFullPath, Me.Name, "GamenWidth", Me.Width)
            Com05_IniSet(AppCommon.gstrMyPgIniFullPath, Me.Name, "GamenHeight", Me.Height)

            'スプレッド（Sheet1）の列幅をiniファイルへ書込
            If m_saveSpdWidth Then
                Dim strWidth As String = ""
                For i As Integer = 0 To Spread.ActiveSheet.ColumnCount - 1
                    ' Each width gets a trailing comma, so three columns produce "80,120,60,",
                    ' which Load reads back.
                    strWidth &= Spread.ActiveSheet.Columns(i).Width & ","
                Next
                Com05_IniSet(AppCommon.gstrMyPgIniFullPath, Me.Name, "spdWidth", strWidth)
            End If

            If m_Yobidasimoto_Handle <> 0 Then
                ' The integer handle saved at load is converted back to a window handle so that
                ' window can be brought to the top.
                Dim hWnd As IntPtr = CType(m_Yobidasimoto_Handle, IntPtr)
                Dim strMsg As String = ""
                Call AppCommon.FK01_FncToTopGamenEx(hWnd, strMsg)
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Paints an enabled checkbox with a transparent background and a disabled one with the locked
    ''' color.
    ''' </summary>
    Private Sub NrmCheckBox_EnabledChanged(sender As Object, e As EventArgs)

        Dim objCtlChk As System.Windows.Forms.CheckBox = CType(sender, System.Windows.Forms.CheckBox)

        If objCtlChk.Enabled Then
            objCtlChk.BackColor = System.Drawing.Color.Transparent
        Else
            objCtlChk.BackColor = CtlDef.lockedBackColor
        End If

        objCtlChk = Nothing

    End Sub

    Private Sub NrmCtrl_DropDownOpening(sender As Object, e As DropDownOpeningEventArgs) Handles txtDenNo.DropDownOpening, OrderNo.DropDownOpening

        ' Cancelling stops the drop-down list from opening. The button press is treated as F4
        ' instead, so both inputs go through the same KeyDown handler.
        e.Cancel = True

        'F4キーイベント相当

        Dim objKeyE As New KeyEventArgs(Keys.F4)

        ' Controls are matched by Name, and any other sender does nothing.
        Select Case CType(sender, Control).Name
            Case OrderNo.Name
                txtJyuNo_KeyDown(sender, objKeyE)
            Case txtDenNo.Name
                txtDenNo_KeyDown(sender, objKeyE)
            Case Else
                '処理なし
        End Select

    End Sub

#End Region

End Class
