' Initializes, restores and saves a data-entry form built around spread grids. The constructor
' sets fixed combos, spread styles, permission flags and data-access objects. Load then restores
' saved column widths and window geometry from the program's ini file, loads master-based lists
' and combo editors, gets numbering and related-screen permissions, clears the header fields and
' picks the start mode. In both methods a helper's failure comes back as a return code plus
' strErrMsg, and the Finally block shows the message. FormClosing writes the geometry and widths
' back under the same ini keys Load reads, so key names must match in both places.
Imports FarPoint.Win.Spread
Imports System.Linq

Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

#Region " 変数の定義 "
    ''' <summary>
    ''' When False, FormClosing does not write the column widths back, so the widths saved earlier
    ''' stay in the ini.
    ''' </summary>
    Private m_saveSpdWidth As Boolean = True

#End Region

#Region " 定数の定義 "

#End Region

#Region " 列挙型の定義 "

#End Region

#Region " コントロールイベントの定義 "

    ''' <summary>
    ''' RaiseEvent can only be used inside the class that declares the event, so this public wrapper
    ''' lets other code fire AfterBgwKousin, passing this form as the argument.
    ''' </summary>
    Public Sub RaiseEvent_AfterBgwKousin()
        RaiseEvent AfterBgwKousin(Me)
    End Sub

    ''' <summary>
    ''' Same wrapper pattern as above for AfterBgwKick.
    ''' </summary>
    Public Sub RaiseEvent_AfterBgwKick()
        RaiseEvent AfterBgwKick(Me)
    End Sub
#End Region

#Region " スプレッドの列インデックス(明細部) "
    ''' <summary>
    ''' Starts at -1 so that no row or column counts as current until one is assigned.
    ''' </summary>
    Private m_curRow As Integer = -1
    Private m_curCol As Integer = -1
    ''' <summary>スプレッド等に係る操作が行われているかを抑止するフラグ(Ture==操作中)</summary>
    Private m_SpdMouseDownFlg As Boolean = False
    Private m_bGenkaOnlyEdit As Boolean = False     ' 原価のみ一括編集フラグ

    Private m_bCopyAddExMode As Boolean = False     ' コピー登録拡張モード切替中(T:切替中)
    Private m_bAutoDenpyoBox As Boolean = False '自動伝票枠作成(T:自動作成中)

    ''' <summary> 予定一覧(外部)から呼び出された並行起動中のウィンドウハンドル</summary>
    Private m_Yobidasimoto_Handle As Integer = 0

    ''' <summary>
    ''' Stays 0 until set elsewhere; pnlHd_Enter sets grpHd to this height, so while it is 0 a
    ''' collapsed grpHd stays collapsed.
    ''' </summary>
    Private m_grpHdHeight As Integer = 0            ' 納品情報(ファンクションボタン下) 詳細モード時の高さ

    ''' <summary> チェック状況で項目を隠す制御前準備データを控えるためのリスト</summary>
    ''' <remarks></remarks>
    Private m_SpdHideFldLst As List(Of typSpdHideFld) = New List(Of typSpdHideFld)
    ''' <summary>行挿入押下時に参照するためのもの</summary>
    Private m_TaxLineOldData As List(Of CLS_D11_Uri.gtypUriBd) = New List(Of CLS_D11_Uri.gtypUriBd)
    ''' <summary>
    ''' Set in Load from the product found for FK01.gunyZEI_CD; if that search returns a positive
    ''' code it stays "", and Load continues.
    ''' </summary>
    Private m_sHinSyuCd_Zei As String = ""          ' 消費税品種コード

    ''' <summary>初期表示開始時の受注Noリンク工事コード項目の局所保持変数</summary>
    Private m_sKnskInitJigyouCd As String = ""
    ''' <summary>初期表示処理で得られた現在の回収条件を保持します(FlagにMode.Add_1を含む場合にのみ有効)</summary>
    Private m_sKaisyuCd As String = ""
    ''' <summary>一括伝票入力から呼ばれているかを判定するフラグ</summary>
    Private m_blnIkkatuDenpyo As Boolean = False

#End Region

#Region " 削除リストの定義 "
    ''' <summary>一覧行削除処理した内容を蓄積します</summary>
    Private m_DeleteUriDenLst As List(Of CLS_D11_Uri.gtypUriHd) = New List(Of CLS_D11_Uri.gtypUriHd)

#End Region

#Region " フォームイベントの定義 "
    Public Sub New()
        InitializeComponent()

        ' A helper that fails with an empty strErrMsg returns silently, with no message and no
        ' Abort.
        Dim strErrMsg As String = ""
        ' A Return inside this Try still runs Finally, so any message collected so far is shown
        ' before the constructor exits.
        Try
            Me.Text = lblFrmTitle.Text
            lblSetumei.Text = ""
            SetNrmCtlProperty()

            If SetStaticCombo(strErrMsg) <> 0 Then
                Return
            End If
            If SpdMakeNamedStyle(strErrMsg) <> 0 Then
                Return
            End If
            If SetSpdInfo(strErrMsg) <> 0 Then
                Return
            End If

            ' Load later picks the start mode from these four flags, with Add taking priority over
            ' Edit/Syokai and Delete.
            With m_Kengen
                .Syokai = FK01.FK01_Kengen_CanSyokai(-1)
                .Add = FK01.FK01_Kengen_CanAdd(-1)
                .Edit = FK01.FK01_Kengen_CanEdit(-1)
                .Delete = FK01.FK01_Kengen_CanDelete(-1)
            End With

            ' All four data-access objects share the main connection FK01.gcnnMain.
            m_clsUri = New CLS_D11_Uri(FK01.gcnnMain)
            m_clsJyu = New CLS_D06_Jyu(FK01.gcnnMain)
            m_clsToksk = New CLS_M32_Toksk(FK01.gcnnMain)
            m_clsKaisyu = New CLS_M23_Kaisyu(FK01.gcnnMain)

            ' Takes m_clsUri, so it must run after the objects above are created.
            If FK23Uri.Initialize(m_clsUri, Nothing, strErrMsg) <> 0 Then
                Return
            End If

            titleMenu.Location = New System.Drawing.Point(680, 6)
            titleMenu.Visible = True
            SetMyTitleMenu()

        Catch ex As Exception
            ' Frame 0 of a trace built here is this method, so the message names this class and
            ' method after the exception text.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Abort tells the caller that construction failed, even though the form object
                ' exists.
                Me.DialogResult = DialogResult.Abort
            End If
        End Try
    End Sub

    Private Sub FRM_D11_001_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Every early Return leaves blnInitOK False, so the Finally block switches the form to
        ' MyMode.InitErr.
        Dim intRet As Integer
        Dim strErrMsg As String = ""
        Dim strBuf As String = ""
        Dim blnInitOK As Boolean = False

        Try
            ' Only a negative result stops loading; a positive one lets Load continue.
            intRet = FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, strErrMsg)
            If intRet < 0 Then
                Return
            End If

            intRet = SetShortcutsAll(strErrMsg)
            If intRet <> 0 Then
                Return
            End If

            ' スプレッドの列幅を復元
            intRet = Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "spdWidth", strBuf)
            If intRet = 0 Then
                ' Saved strings end with a comma, so the split has a trailing empty entry, which
                ' IsNumeric skips. For example, "80,120,,x," sets columns 0 and 1 only. Extra
                ' entries are ignored, and columns without an entry keep their designer width.
                Dim strWidths() As String = strBuf.Split(","c)
                For i As Integer = 0 To spd1.ActiveSheet.ColumnCount - 1
                    If i <= strWidths.Count - 1 AndAlso IsNumeric(strWidths(i)) Then
                        spd1.ActiveSheet.Columns(i).Width = CInt(strWidths(i))
                    End If
                Next
            End If

            intRet = MDL_FK14.FK14_SetKazeiInfo(m_KazeiAll, strErrMsg)
            If intRet <> 0 Then
                ' Code 15 gets a specific system-error text; any other nonzero code keeps the
                ' message the helper returned.
                If intRet = 15 Then
                    strErrMsg = "システムエラーです。" & vbCrLf & "（課税区分マスタのデータが空です。）"
                End If
                Return
            End If

            intRet = FK07.FK07_SetDenkuLst("5", m_DenkuUriAll, Nothing, strErrMsg, 1, "", False)
            If intRet <> 0 Then
                ' Same handling as above: code 15 is replaced with a fixed message about the
                ' missing master data.
                If intRet = 15 Then
                    strErrMsg = "システムエラーです。" & vbCrLf & "（伝区マスタのデータが不足しています。）"
                End If
                Return
            End If

            FK02.gusrFK02_SearchCondHin.Initialize()
            ' 0 means found, negative aborts, and a positive code continues without a tax product
            ' type.
            intRet = FK02.FK02_Search_Hin(FK01.gunyZEI_CD, False, Nothing, FK02.FK02Siyokbn.SiyoAll)
            If intRet = 0 Then
                m_sHinSyuCd_Zei = FK02.gusrFK02_Hin.HIN_SYU_CD
            ElseIf intRet < 0 Then
                Return
            End If

            intRet = FK07.FK07_SetHinsyuLst(True, m_Hinsyu, cboEditor_Hinsyu, strErrMsg, False, False)
            If intRet < 0 Then
                Return
            End If

            intRet = FK07.FK07_SetHaiHenLst(0, m_HaitKbn, cboEditor_HaitKbn, strErrMsg, True)
            If intRet < 0 Then
                Return
            End If

            intRet = FK07.FK07_SetTaniLst(m_Tani, cboEditor_Tani, strErrMsg, "", True)
            If intRet < 0 Then
                Return
            End If

            intRet = FK07.FK07_SetKazeiLst(1, m_KazeiUri, cboEditor_Kazei, strErrMsg, False)
            If intRet < 0 Then
                Return
            End If

            ' The startup date comes from the server clock, not the local PC, and it also becomes
            ' the default slip date.
            With m_KjnDate
                .Initialize()
                .StartUpSysYmd = FK01.gcnnMain.GetSvrTime(True)
                .DefaultDenYmd = .StartUpSysYmd
            End With

            m_PreVal.Initialize()
            m_GamenKyoka.Initialize()

            ' With any other setting, m_sKnskInitJigyouCd stays "".
            If FK01.gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                m_sKnskInitJigyouCd = FK01.gstrInpJigyou
            End If

            With m_Saiban
                ' Numbering is fetched for m_KjnDate.StartUpSysYmd, so this must come after
                ' m_KjnDate is set.
                intRet = FK01.FK01_GetSaiban(False, "5", m_KjnDate.StartUpSysYmd, .SAIBANHOU, .DATA_NO, .DEN_NO, strErrMsg, .MIN_NO, .MAX_NO)
            End With
            If intRet <> 0 Then
                Return
            End If

            intRet = DispSetting_By_DenpyoKinou(strErrMsg)
            If intRet <> 0 Then
                Return
            End If

            intRet = SkipSetting_By_C11_KOUMOKU(strErrMsg)
            If intRet <> 0 Then
                Return
            End If

            spd1_Main.RowCount = 0

            ' Settings are reset, read, then applied to display and font size, in that order,
            ' before the header is shrunk and the spread initialized.
            MDL_Main.g_Settei.Initialize()
            ReadUnyo_Settei()
            ChangeFromSettei_Hyoji()
            ChangeFromSettei_FontSize(MDL_Main.g_Settei.FromFontSize)

            intRet = ShrinkHeaderPanel(strErrMsg)
            If intRet <> 0 Then
                Return
            End If

            intRet = SpdInitialize(strErrMsg)
            If intRet <> 0 Then
                Return
            End If

            ' 画面の位置・サイズを復元
            intRet = Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", strBuf)
            If intRet = 0 AndAlso IsNumeric(strBuf) Then
                ' Values follow FormWindowState: 2 (Maximized) maximizes and ignores the saved
                ' bounds. 1 (Minimized) restores nothing, so the form keeps its designer position.
                ' 0 restores each bound on its own, skipping any missing or non-numeric key.
                Select Case CInt(strBuf)
                    Case 1
                    Case 2
                        Me.WindowState = FormWindowState.Maximized
                    Case Else
                        intRet = Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", strBuf)
                        If intRet = 0 AndAlso IsNumeric(strBuf) Then
                            Me.Left = CInt(strBuf)
                        End If
                        intRet = Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", strBuf)
                        If intRet = 0 AndAlso IsNumeric(strBuf) Then
                            Me.Top = CInt(strBuf)
                        End If
                        intRet = Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", strBuf)
                        If intRet = 0 AndAlso IsNumeric(strBuf) Then
                            Me.Width = CInt(strBuf)
                        End If
                        intRet = Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", strBuf)
                        If intRet = 0 AndAlso IsNumeric(strBuf) Then
                            Me.Height = CInt(strBuf)
                        End If
                End Select
            End If

            ' 関連画面の権限取得
            intRet = FK01.FK01_GetKengen(C_TOKMST_PGID, FK01.gstrInpMan, m_nKyokaKbn_TokMst, strErrMsg)
            ' Any nonzero result while fetching related-screen permissions ends Load in InitErr.
            If intRet <> 0 Then
                Return
            End If
            intRet = FK01.FK01_GetKengen(C_GENBAMST_PGID, FK01.gstrInpMan, m_nKyokaKbn_GenbaMst, strErrMsg)
            If intRet <> 0 Then
                Return
            End If
            intRet = FK01.FK01_GetKengen(C_HINMST_PGID, FK01.gstrInpMan, m_nKyokaKbn_HinMst, strErrMsg)
            If intRet <> 0 Then
                Return
            End If
            intRet = FK01.FK01_GetKengen(C_KIZAILST_PGID, FK01.gstrInpMan, m_nKyokaKbn_KizaiLst, strErrMsg)
            If intRet <> 0 Then
                Return
            End If
            intRet = FK01.FK01_GetKengen(C_YOTEILST_PGID, FK01.gstrInpMan, m_nKyokaKbn_YoteiLst, strErrMsg)
            If intRet <> 0 Then
                Return
            End If
            intRet = FK01.FK01_GetKengen(C_NHNLST_PGID, FK01.gstrInpMan, m_nKyokaKbn_NhnLst, strErrMsg)
            If intRet <> 0 Then
                Return
            End If
            intRet = FK01.FK01_GetKengen(C_JYUDSP_PGID, FK01.gstrInpMan, m_nKyokaKbn_JyuDsp, strErrMsg)
            If intRet <> 0 Then
                Return
            End If

            ' Header fields and cached records are cleared before a mode is entered, so the mode
            ' setup starts from an empty state.
            m_Target.Initialize()
            txtDenNo.Text = ""
            txtJyuNo.Text = ""
            txtTokskCd.Text = ""
            txtTokskNm1.Text = ""
            txtTokskNm2.Text = ""
            txtGenbaCd.Text = ""
            txtGenbaNm1.Text = ""
            txtGenbaNm2.Text = ""
            m_Toksk.Initialize(False)
            m_Seqsk.Initialize(False)
            m_GenbaRec.Initialize()
            m_SimeYmdChkArgs.Initialize()
            m_sKaisyuCd = ""
            SetSelectedIndex_CboTaxProcFl(FKDef.genmTaxProcFl.SeiqSoto)
            lblTokskSime.Text = ""
            FK04.FK04_GetComboSelectIndex(CObj(cboSimeType), CStr(0), True, 0, 0)

            ' Quick edit needs exactly four parameters: a numeric caller window handle at index 1,
            ' the literal "即時修正" at index 2, and a numeric value at index 3, which is passed to
            ' SubModeQuickEdit_2. It also needs Edit or Syokai permission.
            If FK01.gstrAddParam.Length = 4 AndAlso IsNumeric(FK01.gstrAddParam(1)) AndAlso FK01.gstrAddParam(2) = "即時修正" AndAlso IsNumeric(FK01.gstrAddParam(3)) AndAlso (m_Kengen.Edit Or m_Kengen.Syokai) Then
                ' Kept so FormClosing can bring the caller's window back to the front.
                m_Yobidasimoto_Handle = CInt(FK01.gstrAddParam(1))
                SubModeQuickEdit_2(CInt(FK01.gstrAddParam(3)), MyMode.Edit_2)
            ElseIf m_Kengen.Add Then
                SubModeAdd_1()
            ElseIf m_Kengen.Edit Or m_Kengen.Syokai Then
                SubModeEdit_1(MyMode.Edit_1)
            ElseIf m_Kengen.Delete Then
                SubModeEdit_1(MyMode.Delete_1)
            Else
                strErrMsg = "この画面の操作権限がありません。"
                Return
            End If

            blnInitOK = True

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            If Not blnInitOK Then
                ' Runs before the message, so the form is already in its error state when the user
                ' sees the message box.
                SubChangeMode(MyMode.InitErr)
            End If
            If strErrMsg <> "" Then
                ' Shows the form first so the message box appears over a visible window.
                MyBase.Show()
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub FRM_D11_001_EnabledChanged(sender As Object, e As EventArgs) Handles Me.EnabledChanged
        ' While the form is disabled, it shows a wait cursor and the progress animation;
        ' re-enabling stops both.
        If Me.Enabled Then
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
        Else
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()
        End If
    End Sub

    Private Sub FRM_D11_001_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Select Case m_Mode
            ' Only in Add_2 or Edit_2, and only while btnF5 is enabled, does closing ask for
            ' confirmation; any answer other than Yes cancels the close.
            Case MyMode.Add_2, MyMode.Edit_2
                If btnF5.Enabled AndAlso MessageBox.Show("入力内容を破棄して、終了してもよろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then
                    e.Cancel = True
                    Return
                End If
        End Select

        ' Exceptions are swallowed so a logging or ini failure cannot block the form from closing.
        Try
            FK01.FK01_WriteOpeLog("終了", "")
            FK03Uri.EndSansyo()
            FK03Jyu.EndSansyo()

            ' 画面の位置・サイズを保存
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(Me.WindowState))
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))

            ' スプレッドの列幅を保存
            If m_saveSpdWidth Then
                ' Each width is followed by a comma, giving the trailing empty entry that Load's
                ' split tolerates.
                Dim strWidths As String = ""
                For i As Integer = 0 To spd1.ActiveSheet.ColumnCount - 1
                    strWidths = strWidths & CStr(spd1.ActiveSheet.Columns(i).Width) & ","
                Next
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "spdWidth", strWidths)
            End If

            ' Nonzero only when Load entered quick edit from a caller window, which is then
            ' brought to the top.
            If m_Yobidasimoto_Handle <> 0 Then
                FK01.FK01_FncToTopGamenEx(CType(m_Yobidasimoto_Handle, IntPtr), "")
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub pnlHd_Enter(sender As Object, e As EventArgs) Handles pnlHd.Enter
        ' Restores the stored height when a visible grpHd has been collapsed to 0 and focus enters
        ' pnlHd.
        If grpHd.Visible AndAlso grpHd.Height = 0 Then
            grpHd.Height = m_grpHdHeight
        End If
    End Sub
#End Region

End Class
