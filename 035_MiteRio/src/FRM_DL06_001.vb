' Searches order records by issue status, delivery date range, customer, site name, item, order
' number range and business unit, shows one grid row per JDATA_NO, and prints the selected ones
' through an Excel template report. The constructor restores window geometry and the preview flag
' from the ini file, defines the grid styles and clears the filters. Load either shows the search
' panel or, when started with the 受注即伝 parameter, runs search and F10 printing with no user input
' and closes. btnSearch_Click validates with FncErrCheck, loads with ReadData and fills the grid
' with ShowData. SubF10Syori copies the detail rows of the selected grid rows into
' m_dtPrintOn_Kasi, and PrintData_Kasi writes them page by page through MakeNewPage_Kasi before
' preview or direct printing, with m_allPageCnt and m_sokuden shared along the way.
Imports FarPoint.Win.Spread
Public Class FRM_DL06_001
    Inherits FRM_COM01_001

#Region "定数"
    ''' <summary>
    ''' Named cell styles that SetSpdDefine registers on spdBody. ShowData applies the text and
    ''' right-aligned text styles; a style name has to be registered before any cell can use it.
    ''' </summary>
    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"
    Private Const C_STYLENAME_TEXT_CENTER As String = "styTextCenter"
    Private Const C_STYLENAME_CURRENCY As String = "styCurrency"
    Private Const C_STYLENAME_SUR As String = "stySur"
#End Region

#Region "列挙"
    ''' <summary>
    ''' Screen states applied by SubChangeMode. InitErr hides the body panel, Init shows the search
    ''' panel with an empty result area, and Hyoji shows the results and is the only state that
    ''' enables F10.
    ''' </summary>
    Private Enum MyMode
        InitErr = 0
        Init = 1
        Hyoji = 2
    End Enum

    ''' <summary>
    ''' Grid column order, used directly as column indexes (HaitYmdTime = 0 ... JyuDataNo = 9).
    ''' JyuDataNo is a hidden column that holds the key SubF10Syori reads back to find the detail
    ''' rows to print.
    ''' </summary>
    Private Enum enmCol
        HaitYmdTime
        StartYmd
        JyuNo
        TokskNm
        GenbaNm
        HinNm1_Line1
        HinNm1_Line2
        TanNm
        InpmanRm
        JyuDataNo
        ListEnd
    End Enum
#End Region

#Region "メンバ変数"
    ''' <summary>
    ''' Last value passed to SubChangeMode. It is set even when the value was rejected as invalid.
    ''' </summary>
    Private m_mode As MyMode
    ''' <summary>
    ''' True only for the unattended 受注即伝 run. It silences the empty-result and empty-selection
    ''' messages and skips bringing the form back to the top.
    ''' </summary>
    Private m_sokuden As Boolean = False
    ''' <summary>
    ''' Recreated on every ReadData. The previous instance is disposed first, so the form never
    ''' holds more than one.
    ''' </summary>
    Private m_ds As DataSet

    ''' <summary>
    ''' Pages created in the current print run. SubF10Syori resets it to 0 and MakeNewPage_Kasi
    ''' increments it. It still being 0 after PrintData_Kasi means nothing is previewed or printed.
    ''' </summary>
    Private m_allPageCnt As Integer
    ''' <summary>
    ''' Template workbook file name. SubF10Syori and PrintData_Kasi look for it under gstrXlsDirNm.
    ''' </summary>
    Public m_ExcelTemplateNm As String
#End Region
    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Dim wkMSG As String = ""
        ' Shared buffer for every ini read below. Each read is gated on a 0 return and a non-empty
        ' value, so a missing key leaves the designer value in place.
        Dim wkIniValue As String = ""
        Try
            ' Errors anywhere in the constructor land in wkMSG. The Finally block shows them and
            ' sets DialogResult to Abort.
            Me.Text = lblFrmTitle.Text

            '初期は非表示 
            Me.pnl1.Visible = False
            ' pnl1 stays hidden until SubChangeMode(Init) runs in Load. Unattended runs never show
            ' it.
            Me.pnl1.Dock = DockStyle.Fill

            '画面サイズ調整 
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", wkIniValue) = 0 And wkIniValue <> "" Then
                ' FormClosing writes CStr(WindowState), the enum's numeric text, so this compares
                ' like with like. Minimized restores nothing. Any other saved state restores size
                ' and position, each key on its own.
                If (wkIniValue = CStr(FormWindowState.Maximized)) Then
                    Me.WindowState = FormWindowState.Maximized
                ElseIf (wkIniValue = CStr(FormWindowState.Minimized)) Then
                Else
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", wkIniValue) = 0 And wkIniValue <> "" Then
                        Me.Width = CInt(wkIniValue)
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", wkIniValue) = 0 And wkIniValue <> "" Then
                        Me.Height = CInt(wkIniValue)
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", wkIniValue) = 0 And wkIniValue <> "" Then
                        Me.Top = CInt(wkIniValue)
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", wkIniValue) = 0 And wkIniValue <> "" Then
                        Me.Left = CInt(wkIniValue)
                    End If
                End If

            End If

            ' Preview is on by default, and only an explicit "0" turns it off, so a missing key
            ' means preview.
            chkPreview.Checked = True
            Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", wkIniValue)
            If wkIniValue = "0" Then
                chkPreview.Checked = False
            End If

            ' Built from program ID and name: for example, ID "A1" and name "B" give
            ' "FkHb_ListFmtA1_B.xlsx".
            m_ExcelTemplateNm = "FkHb_ListFmt" & FK01.gstrPgID & "_" & FK01.gstrPgNm & ".xlsx"

            ' m_Joken is reset before ReadIni, so the ini flags are written into a fresh condition
            ' object.
            m_Joken.Initialize()

            ReadIni()

            '_____ｺﾝﾄﾛｰﾙ関連の事前設定 

            Me.pnl1.SendToBack()
            ' Docking is laid out from the back of the z-order forward. After these three calls,
            ' pnlTitle and pnlFoot take their edges first, and the Fill-docked pnl1 gets the
            ' remaining space.
            Me.pnlFoot.SendToBack()
            Me.pnlTitle.SendToBack()

            ' The grid stays hidden until a search fills it.
            Me.spdBody.Visible = False
            Me.spdBody.Dock = DockStyle.Fill

            'SPREAD部分定義 
            If SetSpdDefine() <> 0 Then
                ' SetSpdDefine has shown its message. Abort keeps the start module from running
                ' the form with the designer placeholder text left in the filter boxes.
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
                Exit Try
            End If

            ' Default search: not-yet-issued slips with every other filter blank.
            Me.rdoHakkoYet.Checked = True
            Me.txtHaitYmdFr.Text = ""
            Me.txtHaitYmdTo.Text = ""
            Me.txtTokskCd.Text = ""
            Me.lblTokskRm.Text = ""
            Me.txtGenbaNm.Text = ""
            Me.txtHinCd.Text = ""
            Me.lblHinRm.Text = ""
            Me.txtJyuNoFr.Text = ""
            Me.txtJyuNoTo.Text = ""

            ' Fills the business-unit combo and then selects the entry matching m_Joken.JigyouCd.
            ' ReadData later reads the code back from the selected item's Tag.
            FK04.FK04_SetCombo_Jigyou(True, wkMSG, cboJigyou)
            FK04.FK04_GetComboSelectIndex(Me.cboJigyou, m_Joken.JigyouCd, True, -1, 0)

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0))

            wkMSG = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod().Name

        Finally
            If wkMSG <> "" Then
                MessageBox.Show(wkMSG, "出荷指示書", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

    ''' <summary>
    ''' A negative return from FK01_UpdateActivePG ends Load quietly, with no mode applied.
    ''' </summary>
    Private Sub FRM_DL06_001_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim wkMSG As String = ""

        Try
            'アクティブページの設定 
            If FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, wkMSG) < 0 Then
                Exit Try
            End If

            'ショートカットキー・左右キー処理設定 
            CtlDef.SetShortcuts(Me, Me.GcShortcut1, Nothing, True)

            ' An unattended run needs at least four parameters, with index 2 equal to "受注即伝" and
            ' index 3 holding the JDATA_NO. A non-numeric index 3 becomes 0.
            If gstrAddParam.Length > 3 AndAlso gstrAddParam(2) = "受注即伝" Then
                Call SubChangeMode(MyMode.InitErr)
                m_sokuden = True
                ' InitErr keeps the body hidden and every function key unusable while the form
                ' runs invisibly.
                Me.Visible = False

                If IsNumeric(gstrAddParam(3)) Then
                    m_Joken.SokudenJDataNo = CInt(gstrAddParam(3))
                Else
                    m_Joken.SokudenJDataNo = 0
                End If

                ' Status "all", so the slip is found even if it was already issued.
                Me.rdoHakkoAll.Checked = True

                ' The preview checkbox is temporarily driven by SokudenPreviewOn and restored
                ' afterwards. This way FormClosing, triggered by Close below, saves the user's own
                ' setting and not the temporary one.
                Dim prvwkPreviewOn As Boolean = Me.chkPreview.Checked
                If m_Joken.SokudenPreviewOn Then
                    Me.chkPreview.Checked = True
                Else
                    Me.chkPreview.Checked = False
                End If
                ' The order matters. Because SokudenJDataNo is non-zero, btnSearch_Click selects
                ' every found row, so SubF10Syori prints them all.
                Call btnSearch_Click(Nothing, Nothing)
                Call SubF10Syori()
                Me.chkPreview.Checked = prvwkPreviewOn

                Me.Close()
            Else
                ' Normal start: show the search panel with focus on the status radio.
                Call SubChangeMode(MyMode.Init)

            End If
        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0))

            wkMSG = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod().Name

        Finally
            If wkMSG <> "" Then
                MessageBox.Show(wkMSG, "出荷指示書", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Call SubChangeMode(MyMode.InitErr)
            End If
        End Try
    End Sub


    Private Sub FRM_DL06_001_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' The geometry written here is read back by the constructor. A maximized form also saves
        ' its maximized size, but on restore the constructor ignores size and position in that
        ' case.
        FK01.FK01_WriteOpeLog("終了", "")

        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(Me.WindowState))

        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", Me.Width.ToString)
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", Me.Height.ToString)
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", Me.Top.ToString)
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", Me.Left.ToString)
        If chkPreview.Checked Then
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", "1")
        Else
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", "0")
        End If

        ' Persists the m_Joken flags so ReadIni restores them the next time the form opens.
        WriteIni()
    End Sub

    Private Sub FRM_DL06_001_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        ' F1 is ignored while a dropdown is open or while the form is disabled during a search or
        ' print. This prevents a second search from starting inside a running one.
        If GetCustomControlIsDroppedDown(ActiveControl) Then Exit Sub

        If Me.Enabled = False Then
            Exit Sub
        End If
        Select Case e.KeyCode
            Case Keys.F1
                e.Handled = True
                Call btnSearch_Click(Nothing, Nothing)
        End Select
    End Sub

#Region "画面制御"
    ''' <summary>
    ''' Returns 0 on success and -255 on any failure. Each failed AddNamedStyle call leaves its
    ''' message in wkMSG, and the Finally block shows it.
    ''' </summary>
    Private Function SetSpdDefine() As Integer
        Dim wkMSG As String = ""
        SetSpdDefine = -255

        Try
            '_____ 共通設定 

            'タブ表示設定 
            Me.spdBody.TabStripPlacement = CType(1, FarPoint.Win.Spread.TabStripPlacement)

            'フォーカス枠踊らせる 
            SetFocusIndicator(Me.spdBody)
            'スプレッドキーマップ設定(TABキー動作) 
            ChangeInputmap(Me.spdBody)
            Me.spdBody_Sheet1.Columns.Default.Resizable = True
            Me.spdBody_Sheet1.Rows.Default.Resizable = False
            ' ExtendedSelect allows several separate row ranges. SubF10Syori reads them back as a
            ' set of selections.
            Me.spdBody_Sheet1.OperationMode = OperationMode.ExtendedSelect
            ''固定列の設定 
            Me.spdBody_Sheet1.FrozenColumnCount = 2

            Me.spdBody_Sheet1.RowHeader.Visible = False

            'セルスタイル：テキスト 
            If AddNamedStyle_Text(Me.spdBody, C_STYLENAME_TEXT, wkMSG, 255, True, CellHorizontalAlignment.Left, CellVerticalAlignment.Center, "") <> 0 Then Exit Try
            If AddNamedStyle_Text(Me.spdBody, C_STYLENAME_TEXT_RIGHT, wkMSG, 255, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, "") <> 0 Then Exit Try
            If AddNamedStyle_Text(Me.spdBody, C_STYLENAME_TEXT_CENTER, wkMSG, 255, True, CellHorizontalAlignment.Center, CellVerticalAlignment.Center, "") <> 0 Then Exit Try

            'セルスタイル：通貨 
            If AddNamedStyle_Currency(Me.spdBody, C_STYLENAME_CURRENCY, 0, -99999999999999.0, 99999999999999.0, True, wkMSG, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CType(2, FarPoint.Win.Spread.CellType.LeadingZero)) <> 0 Then Exit Try
            'セルスタイル：数量 
            If AddNamedStyle_Currency(Me.spdBody, C_STYLENAME_SUR, gKetaSUR_SYOSU_DISP, -99999999999999.0, 99999999999999.0, True, wkMSG, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CType(2, FarPoint.Win.Spread.CellType.LeadingZero)) <> 0 Then Exit Try

            ' Hidden, but the cell values remain readable, so the print step can map grid rows
            ' back to detail rows.
            Me.spdBody_Sheet1.Columns(enmCol.JyuDataNo).Visible = False

            SetSpdDefine = 0
        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0))

            wkMSG = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod().Name

        Finally
            If wkMSG <> "" Then
                MessageBox.Show(wkMSG, "出荷指示書", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try
    End Function


    Private Sub btnSyosai_Click(sender As Object, e As EventArgs) Handles btnSyosai.Click
        Dim wkMSG As String = ""
        ' The dialog is disposed in Finally on every path. Only an OK result re-runs the search,
        ' so that the new settings take effect.
        Dim syosaiForm As ShippingDetailSettingsForm = Nothing

        Try
            syosaiForm = New ShippingDetailSettingsForm

            '詳細設定画面を表示
            If syosaiForm.ShowDialog(Me) <> DialogResult.OK Then
                '処理なし
                Exit Try
            End If

            Call btnSearch_Click(Nothing, Nothing)

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0))

            wkMSG = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod().Name
            Me.Enabled = True
            Me.Cursor = Cursors.Default
        Finally
            If wkMSG <> "" Then
                MessageBox.Show(wkMSG, "出荷指示書", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            If Not syosaiForm Is Nothing Then
                syosaiForm.Dispose()
                syosaiForm = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 検索ボタン押下処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        ' The form stays disabled while searching, and the Finally block always re-enables it and
        ' restores the cursor, even after an exception or an early exit.
        Dim wkMSG As String = ""
        Dim wkHakkoKbnMsg As String

        Try
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            Me.Panel2.Visible = False

            Select Case True
                Case Me.rdoHakkoAlready.Checked
                    wkHakkoKbnMsg = "発行済"
                Case Me.rdoHakkoAll.Checked
                    wkHakkoKbnMsg = "全て"
                Case Else
                    wkHakkoKbnMsg = "未発行"
            End Select
            ' The log entry is written before validation, so rejected searches are logged too.
            FK01.FK01_WriteOpeLog("検索", "発行区分: " & wkHakkoKbnMsg & ", 配達日: " & Me.txtHaitYmdFr.Text & " ～ " & Me.txtHaitYmdTo.Text & ", 得意先コード: " & Me.txtTokskCd.Text)

            If Me.FncErrCheck() < 0 Then
                Exit Try
            End If

            Me.spdBody.Visible = False

            ' The progress form is created only if none exists, with two stage labels: fetching
            ' and displaying.
            If m_frmSyori Is Nothing Then
                m_frmSyori = New FRM_COM09_001(Me, True, New String() {"データ取得中", "データ表示中"})
                m_frmSyori.SetBarValue(1, 0, 0)
            End If


            'データ読込み 
            If ReadData() < 0 Then
                Exit Try
            End If

            '伝票単位に集計
            Dim dv As DataView = New DataView(m_dtDenpyo)
            Dim dt As DataTable = dv.ToTable(True, "PAGE_KEY", "JYU_NO", "JDATA_NO")

            ' With nothing found, an unattended run exits silently. Otherwise a message is shown,
            ' focus returns to the checked status radio, and the grid stays hidden.
            If dt.Rows.Count < 1 Then
                If m_sokuden Then
                    Exit Try
                End If

                wkMSG = "集計結果は０件でした。"

                Select Case True
                    Case Me.rdoHakkoAlready.Checked
                        Me.ActiveControl = Me.rdoHakkoAlready
                    Case Me.rdoHakkoAll.Checked
                        Me.ActiveControl = Me.rdoHakkoAll
                    Case Else
                        Me.ActiveControl = Me.rdoHakkoYet
                End Select
                Exit Try
            Else
                '_____    該当データ表示処理 
                If dt.Rows.Count > 0 Then
                    Console.WriteLine("")
                    Me.lblDataCnt.Text = dt.Rows.Count.ToString("#,##0 件")

                    If m_frmSyori IsNot Nothing Then
                        m_frmSyori.SetBarValue(dt.Rows.Count, 0, 0)
                    End If

                    ' If ShowData fails or is cancelled, the exit happens before the grid is made
                    ' visible, so a partly filled grid is never shown.
                    If Me.ShowData() < 0 Then
                        Exit Try
                    End If

                    spdBody.Visible = True
                    'フォーカス設定 
                    spdBody.ActiveSheet.SetActiveCell(0, enmCol.StartYmd)
                    spdBody.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Top, FarPoint.Win.Spread.HorizontalPosition.Left)
                    spdBody.ActiveSheet.SetActiveCell(0, enmCol.HaitYmdTime)
                    spdBody.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)

                End If
            End If

            ' The progress form is closed here and set to Nothing, so the same cleanup in Finally
            ' finds nothing left to close.
            If m_frmSyori IsNot Nothing Then
                If Not m_sokuden Then
                    FK01.FK01_FncToTopGamen(Me.Handle, wkMSG)
                End If
                m_frmSyori.Close()
                m_frmSyori = Nothing
            End If

            ' Every row is preselected for not-yet-issued searches and for unattended runs.
            ' Otherwise only the first row is selected, across columns 0 to 8, because the column
            ' count passed is JyuDataNo = 9.
            If Me.rdoHakkoYet.Checked OrElse m_Joken.SokudenJDataNo <> 0 OrElse m_Joken.SokudenMark <> "" Then
                Call btnAllChoose_Click(Nothing, Nothing)
            Else
                spdBody.ActiveSheet.AddSelection(0, 0, 1, enmCol.JyuDataNo)
            End If


            Me.Enabled = True
            Me.Cursor = Cursors.Default
            '_____ｺﾝﾄﾛｰﾙの可不可設定 
            SubChangeMode(MyMode.Hyoji)

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0))

            wkMSG = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod().Name

        Finally
            Try
                If m_frmSyori IsNot Nothing Then
                    If Not m_sokuden Then
                        FK01.FK01_FncToTopGamen(Me.Handle, "")
                    End If

                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception

            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If wkMSG <> "" Then
                MessageBox.Show(wkMSG, "出荷指示書", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns 0 when both ranges are usable and -255 otherwise. A range is checked only when both
    ''' ends are non-blank. The comparison is on the text, so it works only while both ends have the
    ''' same fixed width.
    ''' </summary>
    Private Function FncErrCheck() As Integer
        Dim wkMSG As String = ""
        FncErrCheck = -255

        Try
            If Trim(Me.txtHaitYmdFr.Text) <> "" And _
               Trim(Me.txtHaitYmdTo.Text) <> "" Then
                If Me.txtHaitYmdFr.Text > Me.txtHaitYmdTo.Text Then
                    Me.ActiveControl = txtHaitYmdTo
                    MessageBox.Show("配達日の範囲指定が不正です", "出荷指示書", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Try
                End If
            End If
            If Trim(Me.txtJyuNoFr.Text) <> "" And _
               Trim(Me.txtJyuNoTo.Text) <> "" Then
                ' Order numbers are right-aligned to nine characters by the Validated handlers.
                ' This makes text order match numeric order. Unpadded, "12" < "9"; padded, seven
                ' spaces plus "12" is greater than eight spaces plus "9", because a digit sorts
                ' after a space.
                If Me.txtJyuNoFr.Text > Me.txtJyuNoTo.Text Then
                    Me.ActiveControl = txtJyuNoTo
                    MessageBox.Show("受注Noの範囲指定が不正です", "出荷指示書", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Try
                End If
            End If

            FncErrCheck = 0

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0))

            wkMSG = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod().Name

        Finally
            If wkMSG <> "" Then
                MessageBox.Show(wkMSG, "出荷指示書", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try
        Return FncErrCheck
    End Function

    ''' <summary>
    ''' データ読込み 
    ''' </summary>
    ''' <returns></returns>
    Private Function ReadData() As Integer
        ' Copies the on-screen filters into m_Joken and then fetches through GetData_Syukka.
        ' Returns 0, or -255 with the message already shown.
        Dim wkMSG As String = ""

        ReadData = -255

        Try
            Select Case True
                Case Me.rdoHakkoAll.Checked
                    m_Joken.HakkoKbn = enmHakkoKbn.All
                Case Me.rdoHakkoYet.Checked
                    m_Joken.HakkoKbn = enmHakkoKbn.Yet
                Case Me.rdoHakkoAlready.Checked
                    m_Joken.HakkoKbn = enmHakkoKbn.Already
            End Select

            m_Joken.HaitYmdFr = Me.txtHaitYmdFr.Text.Trim
            m_Joken.HaitYmdTo = Me.txtHaitYmdTo.Text.Trim
            ' CdCheck runs on the code boxes before their text is read.
            Me.txtTokskCd.CdCheck()
            m_Joken.TokskCd = Me.txtTokskCd.Text.Trim
            m_Joken.GenbaNm_Like = Me.txtGenbaNm.Text.Trim
            Me.txtHinCd.CdCheck()
            m_Joken.HinCd = Me.txtHinCd.Text.Trim
            ' The order numbers are copied untrimmed, so the nine-character padding added on
            ' validation reaches the query condition.
            m_Joken.JyuNoFr = Me.txtJyuNoFr.Text
            m_Joken.JyuNoTo = Me.txtJyuNoTo.Text
            ' If no business unit is selected, SelectedItem is Nothing and reading Tag throws. The
            ' catch below turns that into a message and a -255 return.
            m_Joken.JigyouCd = CStr(Me.cboJigyou.SelectedItem.Tag).Trim

            If m_frmSyori IsNot Nothing Then
                m_frmSyori.SetBarValue(1, 0, 0)
            End If

            If Not m_ds Is Nothing Then
                m_ds.Dispose()
                m_ds = Nothing
            End If

            m_ds = New DataSet

            If GetData_Syukka(m_ds, wkMSG) < 0 Then
                Exit Try
            End If

            ' The cancel button is checked once, after the fetch, and not during it.
            If m_frmSyori IsNot Nothing Then
                m_frmSyori.CountUp(0)
                Application.DoEvents()
                If m_frmSyori.CancelClicked Then
                    wkMSG = "処理を中止しました。"
                    Exit Try
                End If
            End If

            ReadData = 0

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0))

            wkMSG = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod().Name

        Finally
            If wkMSG <> "" Then
                MessageBox.Show(wkMSG, "出荷指示書", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try
    End Function

    ''' <summary>
    ''' データ表示 
    ''' </summary>
    ''' <returns></returns>
    Private Function ShowData() As Integer
        ' Builds one grid row per run of consecutive detail rows sharing a JDATA_NO, so the rows
        ' must arrive grouped by that key. The grid starts with one row per detail row and loses
        ' one row for each row that continues the previous group.
        Dim wkMSG As String = ""
        Dim koudaiIdx As Integer
        Dim newRowIdx As Integer
        ShowData = -255

        Try
            With Me.spdBody_Sheet1
                ''行数を設定
                .RowCount = m_dtDenpyo.Rows.Count

                .Cells(0, 0, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
                .Cells(0, enmCol.JyuNo, .RowCount - 1, enmCol.JyuNo).StyleName = C_STYLENAME_TEXT_RIGHT

                newRowIdx = 0

                For koudaiIdx = 0 To m_dtDenpyo.Rows.Count - 1
                    Dim dr As DataRow = m_dtDenpyo.Rows(koudaiIdx)
                    Dim mae_Dr As DataRow = Nothing
                    If koudaiIdx <> 0 Then
                        mae_Dr = m_dtDenpyo.Rows(koudaiIdx - 1)
                    End If

                    ' Example: JDATA_NO 7, 7, 7, 9 starts at 4 rows. The first 7 fills row 0. The
                    ' second 7 puts its item name into row 0's second line and drops the count to
                    ' 3. The third 7 only drops it to 2, because the second line is already
                    ' filled. Then 9 fills row 1.
                    If koudaiIdx = 0 OrElse CInt(dr("JDATA_NO")) <> CInt(mae_Dr("JDATA_NO")) Then
                        .Cells(newRowIdx, enmCol.HaitYmdTime).Text = Com06_DayFmt(dr("HAIT_YMD").ToString) & " " & dr("HAIT_TIME").ToString
                        .Cells(newRowIdx, enmCol.StartYmd).Text = Com06_DayFmt(dr("START_YMD").ToString)
                        .Cells(newRowIdx, enmCol.JyuNo).Text = dr("JYU_NO").ToString
                        .Cells(newRowIdx, enmCol.TokskNm).Text = dr("TOKSK_NM1").ToString.Trim & " " & dr("TOKSK_NM2").ToString
                        .Cells(newRowIdx, enmCol.GenbaNm).Text = dr("GENBA_NM1").ToString.Trim & " " & dr("GENBA_NM2").ToString
                        .Cells(newRowIdx, enmCol.HinNm1_Line1).Text = dr("HIN_NM1").ToString.Trim
                        .Cells(newRowIdx, enmCol.HinNm1_Line2).Text = ""
                        .Cells(newRowIdx, enmCol.TanNm).Text = dr("TAN_RM").ToString
                        .Cells(newRowIdx, enmCol.InpmanRm).Text = dr("INPMAN_RM").ToString
                        .Cells(newRowIdx, enmCol.JyuDataNo).Value = CInt(dr("JDATA_NO"))
                        newRowIdx += 1
                    Else
                        If .Cells(newRowIdx - 1, enmCol.HinNm1_Line2).Text = "" Then
                            .Cells(newRowIdx - 1, enmCol.HinNm1_Line2).Text = dr("HIN_NM1").ToString.Trim
                        End If
                        .RowCount = .RowCount - 1
                    End If
                    ' A cancel leaves the grid partly filled and returns -255, so btnSearch_Click
                    ' never makes it visible.
                    If Not m_frmSyori Is Nothing Then
                        m_frmSyori.CountUp(1)
                        Application.DoEvents()
                        If m_frmSyori.CancelClicked Then
                            wkMSG = "処理を中止しました。"
                            Exit Try
                        End If
                    End If
                Next
            End With

            Call SubChangeMode(MyMode.Hyoji)

            ShowData = 0

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0))

            wkMSG = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod().Name

        Finally
            If wkMSG <> "" Then
                MessageBox.Show(wkMSG, "出荷指示書", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try
    End Function

    ''' <summary>
    ''' モード制御 
    ''' </summary>
    ''' <param name="PI_Mode"></param>
    ''' <remarks></remarks>
    Private Sub SubChangeMode(PI_Mode As MyMode)
        ' The F5 to F9 and F11 buttons are unusable in every mode. Only Hyoji makes F10, printing,
        ' usable. An unknown mode shows a message.
        Dim wkMSG As String = ""

        Try
            Select Case PI_Mode
                Case MyMode.InitErr
                    'ボディ非表示 
                    Me.pnl1.Visible = False

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case MyMode.Init
                    Me.pnl1.Visible = True

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                    Me.Panel2.Visible = False
                    Me.spdBody.Visible = False

                    Me.ActiveControl = Me.rdoHakkoYet

                Case MyMode.Hyoji
                    Me.Panel2.Visible = True

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                    '　表示・入力項目制御 
                    Me.spdBody.Visible = True
                    Me.ActiveControl = Me.spdBody

                Case Else
                    wkMSG = "入力パラメータが不正です。" & vbCrLf & "PI_Mode = " & CInt(PI_Mode) & "  " & "SubChangeModeプロシージャ"
            End Select

            'モード設定 
            m_mode = PI_Mode

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0))

            wkMSG = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod().Name

        Finally
            If wkMSG <> "" Then
                MessageBox.Show(wkMSG, "出荷指示書", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' F5, F6, F8, F9 and F11 have empty bodies here, so pressing them does nothing on this form.
    ''' </summary>
    Protected Overrides Sub SubF5Syori()
        '共通部品ボタン制御用派生関数 
    End Sub
    Protected Overrides Sub SubF6Syori()
        '共通部品ボタン制御用派生関数 
    End Sub
    Protected Overrides Sub SubF8Syori()
        '共通部品ボタン制御用派生関数 
    End Sub
    Protected Overrides Sub SubF9Syori()
        '共通部品ボタン制御用派生関数 
    End Sub
    Protected Overrides Sub SubF10Syori()
        ' Print flow: check the selection, check that the template exists, choose the printer,
        ' copy the selected slips' detail rows, build the report, preview or print it, then call
        ' UpdateFl_DEN_FL. The default printer is switched only for the duration of this method.
        Dim wkMSG As String = ""
        Dim wkWanPrinterNm As String
        Dim crRangeArr() As FarPoint.Win.Spread.Model.CellRange
        Dim crIdx As Integer
        Dim rIdx As Integer
        Dim wkJyuDataNo As Integer
        Dim drArr() As DataRow
        Dim kIdx As Integer

        Try
            ' Selections are read range by range, largest first as the grid gives them, rather
            ' than in grid order.
            crRangeArr = Me.spdBody_Sheet1.GetSelections
            ' With nothing selected, an unattended run exits silently, while an interactive one
            ' asks the user to select rows.
            If crRangeArr.Length = 0 Then
                If m_sokuden Then
                    Exit Try
                End If
                wkMSG = "出力対象データが選択されていません　一覧から出力したいデータを選択してください"
                Exit Try
            End If

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            '_____ ﾃｰﾌﾟﾚｰﾄ設定確認 
            If Com05_CheckFileExist(gstrXlsDirNm & "\" & m_ExcelTemplateNm, False) <> 0 Then
                wkMSG = "デザインファイルがありません" & vbCrLf & "(" & gstrXlsDirNm & "\" & m_ExcelTemplateNm & ")"
                Exit Try
            End If

            '_____ ﾌﾟﾘﾝﾀ選択 
            wkWanPrinterNm = ""


            'プリンタ名を取得 
            If CheckZenkaiPritner(wkWanPrinterNm, wkMSG) < 0 Then
                Exit Try
            End If


            '出力対象データをコピー
            m_dtPrintOn_Kasi = m_dtDenpyo.Clone
            For crIdx = 0 To crRangeArr.Length - 1
                For rIdx = 0 To crRangeArr(crIdx).RowCount - 1
                    wkJyuDataNo = 0
                    If IsNumeric(spdBody_Sheet1.Cells(crRangeArr(crIdx).Row + rIdx, enmCol.JyuDataNo).Value) Then
                        wkJyuDataNo = CInt(spdBody_Sheet1.Cells(crRangeArr(crIdx).Row + rIdx, enmCol.JyuDataNo).Value)
                    End If

                    drArr = m_dtDenpyo.Select("JDATA_NO = " & wkJyuDataNo & "", "LINE_NO ASC ")
                    For kIdx = 0 To drArr.Length - 1
                        m_dtPrintOn_Kasi.ImportRow(drArr(kIdx))
                    Next
                Next
            Next

            FK01.FK01_WriteOpeLog("発行", "1行目の受注No: " & CStr(m_dtPrintOn_Kasi.Rows(0)("JYU_NO")).Trim() & ", 指定伝票件数: " & m_dtPrintOn_Kasi.Rows.Count)

            ' PrintData_Kasi uses m_frmSyori without a null check, so it must be created before
            ' that call.
            m_frmSyori = New FRM_COM09_001(Me, True, New String() {"出荷指示書　出力中"})

            ' The Finally block restores gstrDefaultPrinterNm on every path, including errors and
            ' cancels.
            FK01.FK01_SetDefaultPrinter(wkWanPrinterNm)

            ' Must be 0 before the run. MakeNewPage_Kasi skips ending a previous page only when
            ' the count reaches 1.
            m_allPageCnt = 0

            '空出力
            If PrintData_Kasi(wkMSG) < 0 Then
                Exit Try
            End If

            If m_allPageCnt > 0 Then
                '印刷プレビュー起動
                Try
                    ' The progress form is closed before the preview dialog opens, so it cannot
                    ' sit over the dialog.
                    If m_frmSyori IsNot Nothing Then
                        If Not m_sokuden Then
                            FK01.FK01_FncToTopGamen(Me.Handle, "")
                        End If

                        m_frmSyori.Close()
                        m_frmSyori = Nothing
                    End If
                Catch ex As Exception

                End Try

                Dim docForm As New FRM_COM01_Preview(m_DocmentNm, gstrMyTmpDirNm & "\" & m_DocmentNm, wkWanPrinterNm)
                Try
                    docForm.SetDocument(XlsxReport1.GetDocument(m_DocmentNm))

                    ' The checkbox chooses between showing the preview dialog and printing
                    ' straight to wkWanPrinterNm.
                    If chkPreview.Checked Then
                        docForm.ShowDialog(Me)
                    Else
                        docForm.PrintDirect()
                    End If
                Finally
                    docForm.Dispose()
                End Try
                docForm = Nothing
            End If

            ' Runs after the output step whether the output was previewed or printed directly. Its
            ' message, if any, is shown by the Finally block.
            Call UpdateFl_DEN_FL(wkMSG)

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0))

            wkMSG = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod().Name

        Finally
            FK01.FK01_SetDefaultPrinter(gstrDefaultPrinterNm)
            Try
                If m_frmSyori IsNot Nothing Then
                    If Not m_sokuden Then
                        FK01.FK01_FncToTopGamen(Me.Handle, "")
                    End If

                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception

            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If wkMSG <> "" Then
                MessageBox.Show(wkMSG, "出荷指示書", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try
    End Sub

    Protected Overrides Sub SubF11Syori()
        '共通部品ボタン制御用派生関数 
    End Sub
    ''' <summary>
    ''' Returns 0 with the chosen printer name, or -255. The saved printer name goes through
    ''' Com02_CheckWanPrinter, and wkLanPrinterNm is the fallback when that yields nothing. Having
    ''' no printer at all is an error only when preview is off. That message is shown here, and
    ''' PO_ErrMsg is left empty.
    ''' </summary>
    Private Function CheckZenkaiPritner(ByRef PO_PrinterNm As String, ByRef PO_ErrMsg As String) As Integer
        CheckZenkaiPritner = -255

        Try
            PO_PrinterNm = ""

            Dim wkLanPrinterNm As String = ""
            Dim wkWanPrinterNm As String = ""
            Dim wkPreviewOn As Boolean = False

            '全売上プリンタ名と終了区分を読み込み
            Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "ZenkaiPrinterName_Kasi", wkWanPrinterNm)

            Dim wkPrinterNm As String = ""
            wkPrinterNm = Com02_CheckWanPrinter(wkWanPrinterNm, wkLanPrinterNm, wkPreviewOn)
            If wkPrinterNm = "" Then
                wkPrinterNm = wkLanPrinterNm
                If chkPreview.Checked = False And wkPrinterNm = "" Then
                    MessageBox.Show("使えるプリンタがありませんでした。印刷を中止します" & vbCrLf & "プリンタを設定してください", "出荷指示書", MessageBoxButtons.OK)
                    Exit Try
                End If
            End If

            PO_PrinterNm = wkPrinterNm

            CheckZenkaiPritner = 0

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0))

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod().Name
        End Try
        Return CheckZenkaiPritner
    End Function
    ''' <summary>
    ''' Writes the rows of m_dtPrintOn_Kasi into the template, one detail line per row. Returns 0,
    ''' or -255 with PO_ErrMsg set. Page.End and Report.End are called again in Finally, each in its
    ''' own Try, so a report left open by an error is still closed and a second End on a closed
    ''' report is ignored.
    ''' </summary>
    Protected Function PrintData_Kasi(ByRef PO_ErrMsg As String) As Integer
        PrintData_Kasi = -255

        Try
            PO_ErrMsg = ""

            m_frmSyori.SetBarValue(m_dtPrintOn_Kasi.Rows.Count, 0, 0)

            Dim meisaiIdx As Integer
            Dim pageNo As Integer
            Dim lIdx As Integer = 1

            With Me.XlsxReport1
                .FileName = gstrXlsDirNm & "\" & m_ExcelTemplateNm
                .Report.Start(AdvanceSoftware.VBReport.ReportMode.Create, m_DocmentNm)
                .Report.File()

                For koudaiIdx As Integer = 0 To m_dtPrintOn_Kasi.Rows.Count - 1
                    Dim dr As DataRow = m_dtPrintOn_Kasi.Rows(koudaiIdx)
                    Dim mae_Dr As DataRow = Nothing

                    If koudaiIdx <> 0 Then
                        mae_Dr = m_dtPrintOn_Kasi.Rows(koudaiIdx - 1)
                    End If

                    '_____ ページ制御 
                    If koudaiIdx = 0 Then
                        pageNo = 1
                        Call MakeNewPage_Kasi(pageNo, dr)
                    ElseIf mae_Dr("PAGE_KEY").ToString <> dr("PAGE_KEY").ToString Then
                        pageNo = 1
                        Call MakeNewPage_Kasi(pageNo, dr)
                        meisaiIdx = 0
                    ElseIf meisaiIdx >= m_meisaiCntArr Then
                        pageNo += 1
                        Call MakeNewPage_Kasi(pageNo, dr)
                        meisaiIdx = 0

                    End If

                    '_____共通項目セット 
                    If CStr(dr("OUTHIN_CD")).Trim = "" Then
                        .Cell("**商品コード", 0, meisaiIdx).Value = CStr(dr("HIN_CD"))
                    Else
                        .Cell("**商品コード", 0, meisaiIdx).Value = CStr(dr("OUTHIN_CD"))
                    End If
                    If CStr(dr("OUTHIN_NM1")).Trim = "" Then
                        .Cell("**品名１", 0, meisaiIdx).Value = CStr(dr("HIN_NM1"))
                    Else
                        .Cell("**品名１", 0, meisaiIdx).Value = CStr(dr("OUTHIN_NM1"))
                    End If
                    .Cell("**品名２", 0, meisaiIdx).Value = CStr(dr("KIKAKU"))
                    .Cell("**単位", 0, meisaiIdx).Value = CStr(dr("TANI_NM"))
                    ' A zero quantity leaves the cell blank. Any other value is formatted by
                    ' FormatString_Sur.
                    If CDec(dr("SUR")) <> 0 Then
                        .Cell("**数量", 0, meisaiIdx).Value = FormatString_Sur(CDec(dr("SUR")))
                    End If
                    .Cell("**配達区分", 0, meisaiIdx).Value = CStr(dr("HAIT_KBN_NM"))
                    .Cell("**備考", 0, meisaiIdx).Value = CStr(dr("BIKOU"))

                    '_____ 処理回数カウントアップ 
                    meisaiIdx += 1
                    lIdx += 1

                    If m_frmSyori IsNot Nothing Then
                        m_frmSyori.CountUp(0)
                        Application.DoEvents()
                        If m_frmSyori.CancelClicked Then
                            PO_ErrMsg = "処理を中止しました。"
                            Exit Try
                        End If
                    End If
                Next


                .Page.End()
                .Report.End()

            End With

            PrintData_Kasi = 0

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0))

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod().Name
        Finally

            Try
                Me.XlsxReport1.Page.End()
            Catch ex As Exception
            End Try
            Try
                Me.XlsxReport1.Report.End()
            Catch ex As Exception
            End Try
        End Try
    End Function

    ''' <summary>
    ''' Ends the previous page unless this is the first page of the run, then fills the header cells
    ''' from PI_dr. The freight line appears only on page 1 of a slip and only when its amount is
    ''' non-zero.
    ''' </summary>
    Private Function MakeNewPage_Kasi(PI_PageNo As Integer, PI_dr As DataRow) As Boolean
        MakeNewPage_Kasi = False

        With XlsxReport1

            m_allPageCnt += 1

            If m_allPageCnt <> 1 Then
                .Page.End()
            End If
            .Page.Start(m_shtNmArr, "1")
            .Page.Repeat(1, m_pageRowArr)

            .Cell("**Page", 0, 0).Value = PI_PageNo
            .Cell("**自社名", 0, 0).Value = CStr(PI_dr("KAISYA_NM")).Trim
            .Cell("**事業所名", 0, 0).Value = CStr(PI_dr("JIGYOU_NM")).Trim

            .Cell("**印字文字１", 0, 0).Value = CStr(PI_dr("PRINT_MOJI1"))
            .Cell("**印字文字２", 0, 0).Value = CStr(PI_dr("PRINT_MOJI2"))
            .Cell("**印字文字３", 0, 0).Value = CStr(PI_dr("PRINT_MOJI3"))

            .Cell("**得意先_コード", 0, 0).Value = "(" & CStr(PI_dr("TOKSK_CD")).Trim & ")"
            .Cell("**得意先_名称１＋２＋敬称", 0, 0).Value = CStr(PI_dr("TOKSK_NM1")).Trim & " " & CStr(PI_dr("TOKSK_NM2")).Trim & " " & CStr(PI_dr("TOKSK_KEISYO_NM")).Trim

            ' A single address line goes into the second address cell, leaving the first one
            ' empty. With two lines, both are filled in order. Site names follow the same rule.
            If CStr(PI_dr("ADR2")).Trim = "" Then
                .Cell("**現場_住所２", 0, 0).Value = CStr(PI_dr("ADR1")).Trim
            Else
                .Cell("**現場_住所１", 0, 0).Value = CStr(PI_dr("ADR1")).Trim
                .Cell("**現場_住所２", 0, 0).Value = CStr(PI_dr("ADR2")).Trim
            End If

            If CStr(PI_dr("GENBA_NM2")).Trim = "" Then
                .Cell("**現場_名称２", 0, 0).Value = CStr(PI_dr("GENBA_NM1")).Trim
            Else
                .Cell("**現場_名称１", 0, 0).Value = CStr(PI_dr("GENBA_NM1")).Trim
                .Cell("**現場_名称２", 0, 0).Value = CStr(PI_dr("GENBA_NM2")).Trim
            End If
            If CStr(PI_dr("GENBA_CD")).Trim <> "" Then
                .Cell("**現場_コード", 0, 0).Value = "(" & CStr(PI_dr("GENBA_CD")).Trim & ")"
            End If

            .Cell("**配達日時", 0, 0).Value = Com06_DayFmt(CStr(PI_dr("HAIT_YMD"))) & " " & CStr(PI_dr("HAIT_TIME"))

            .Cell("**開始日", 0, 0).Value = Com06_DayFmt(CStr(PI_dr("START_YMD")))

            .Cell("**担当者名", 0, 0).Value = CStr(PI_dr("TAN_NM")).Trim
            If CStr(PI_dr("GOTANTOU")).Trim <> "" Then
                .Cell("**先方担当者名", 0, 0).Value = CStr(PI_dr("GOTANTOU")).Trim & " 様"
            End If


            If PI_PageNo = 1 AndAlso CDec(PI_dr("NOUNYU_KIN")) <> 0 Then
                If CStr(PI_dr("NOUNYU_HIN_NM1")).Trim = "" Then
                    .Cell("**納入運賃名", 0, 0).Value = "納入運賃"
                Else
                    .Cell("**納入運賃名", 0, 0).Value = CStr(PI_dr("NOUNYU_HIN_NM1")).Trim
                End If
                .Cell("**納入運賃", 0, 0).Attr.Format = "#,##0円"
                .Cell("**納入運賃", 0, 0).Value = PI_dr("NOUNYU_KIN")
            End If

            .Cell("**摘要名", 0, 0).Value = CStr(PI_dr("TEKI_NM")).Trim
            If CStr(PI_dr("TOKSK_TNO")).Trim <> "" Then
                .Cell("**ご注文No", 0, 0).Value = "ご注文No: " & CStr(PI_dr("TOKSK_TNO")).Trim
            End If
            If CStr(PI_dr("JYU_NO")).Trim <> "" Then
                .Cell("**受注伝票No", 0, 0).Value = "受注No: " & CStr(PI_dr("JYU_NO")).Trim
            End If

        End With
    End Function

#End Region

    Private Sub XlsxReport1_Error(sender As Object, e As AdvanceSoftware.VBReport.ReportErrorEventArgs) Handles XlsxReport1.Error
        ' Template report errors are passed on to the shared handler.
        Com02_JudgeVBReportError(Me.XlsxReport1, e)
    End Sub

    ''' <summary>
    ''' SortTokskCd is on only for an explicit "1". SokudenPreviewOn is off only for an explicit
    ''' "0", so a missing key turns preview on.
    ''' </summary>
    Private Function ReadIni() As Integer
        Dim wkMSG As String = ""
        Dim wkBuff As String = ""

        ReadIni = -255

        Try
            wkBuff = ""
            Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "SortTokskCd", wkBuff)
            If wkBuff = "1" Then
                m_Joken.SortTokskCd = True
            Else
                m_Joken.SortTokskCd = False
            End If

            wkBuff = ""
            Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "SokudenPreviewOn", wkBuff)
            If wkBuff = "0" Then
                m_Joken.SokudenPreviewOn = False
            Else
                m_Joken.SokudenPreviewOn = True
            End If

            ReadIni = 0

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0))

            wkMSG = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod().Name

        Finally
            If wkMSG <> "" Then
                MessageBox.Show(wkMSG, "出荷指示書", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try

    End Function
    ''' <summary>
    ''' Writes both flags as "1" or "0", which are exactly the values ReadIni tests for.
    ''' </summary>
    Private Function WriteIni() As Integer
        Dim wkMSG As String = ""

        WriteIni = -255

        Try
            If m_Joken.SortTokskCd Then
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "SortTokskCd", "1")
            Else
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "SortTokskCd", "0")
            End If

            If m_Joken.SokudenPreviewOn Then
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "SokudenPreviewOn", "1")
            Else
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "SokudenPreviewOn", "0")
            End If

            WriteIni = 0

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0))

            wkMSG = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod().Name

        Finally
            If wkMSG <> "" Then
                MessageBox.Show(wkMSG, "出荷指示書", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try

    End Function

    Private Sub btnAllChoose_Click(sender As Object, e As EventArgs) Handles btnAllChoose.Click
        ' Selects every row across columns 0 to 8. SubF10Syori uses only the row span of each
        ' selection.
        spdBody.ActiveSheet.AddSelection(0, 0, Me.spdBody_Sheet1.Rows.Count, enmCol.JyuDataNo)
    End Sub

    Private Sub btnAllCancel_Click(sender As Object, e As EventArgs) Handles btnAllCancel.Click
        spdBody.ActiveSheet.Models.Selection.ClearSelection()
    End Sub

    ''' <summary>
    ''' Validates the delivery date start. When the end date is blank or earlier than the start
    ''' date, the end date is set to the start date.
    ''' </summary>
    Private Sub txtDenYmdFr_Validated(sender As Object, e As EventArgs) Handles txtHaitYmdFr.Validated
        Dim pFr As Ctl_GcColorDate = Me.txtHaitYmdFr
        Dim pTo As Ctl_GcColorDate = Me.txtHaitYmdTo

        If pTo.Text.Trim = "" Then
            pTo.Text = pFr.Text
        Else
            If pTo.Text.Trim <> "" AndAlso pTo.Text < Trim(pFr.Text) Then
                pTo.Text = pFr.Text
            End If
        End If
    End Sub

    Private Sub txtJyuNoFr_Validated(sender As Object, e As EventArgs) Handles txtJyuNoFr.Validated
        Me.txtJyuNoFr.Text = Trim(Me.txtJyuNoFr.Text)

        ' Right-aligns the text to nine characters: "123" becomes six spaces plus "123". Longer
        ' text is not cut. A blank end value sorts below any padded start value, so it is replaced
        ' by the start value.
        Me.txtJyuNoFr.Text = String.Format("{0, " & 9 & "}", Me.txtJyuNoFr.Text)
        If Me.txtJyuNoTo.Text < Me.txtJyuNoFr.Text Then
            Me.txtJyuNoTo.Text = Me.txtJyuNoFr.Text
        End If
    End Sub

    Private Sub txtJyuNoTo_Validated(sender As Object, e As EventArgs) Handles txtJyuNoTo.Validated
        Me.txtJyuNoTo.Text = Trim(Me.txtJyuNoTo.Text)

        ' Pads the end value the same way, so that FncErrCheck compares texts of equal width.
        Me.txtJyuNoTo.Text = String.Format("{0, " & 9 & "}", Me.txtJyuNoTo.Text)
    End Sub

    Private Sub rdoHakkoAlready_CheckedChanged(sender As Object, e As EventArgs) Handles rdoHakkoAlready.CheckedChanged
        '発行済を選択されたら日付を自動入力
        If rdoHakkoAlready.Checked Then
            If Me.txtHaitYmdFr.Text.Trim = "" Then
                ' Fills the start date with the date one month before today in yyyyMMdd form, but
                ' only when it is blank.
                Me.txtHaitYmdFr.Text = Now.AddMonths(-1).ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Formats a quantity to gKetaSUR_SYOSU_DISP decimals. Under the default setting, trailing
    ''' zeros and then a bare decimal point are stripped: a result such as "1,234.50" becomes
    ''' "1,234.5", and "12.00" becomes "12". With zero decimals, no stripping is done, because
    ''' TrimEnd would turn "100" into "1".
    ''' </summary>
    Private Function FormatString_Sur(PI_val As Decimal) As String
        Select Case m_Joken.SurInjiDecZero
            Case enmInjiDecimalZero.Zero
                FormatString_Sur = (ToCurrency(ToEffectiveDigit_Zero(PI_val.ToString, gKetaSUR_SYOSU_DISP)))
            Case enmInjiDecimalZero.Space
                FormatString_Sur = (ToCurrency(ToEffectiveDigit(PI_val.ToString, gKetaSUR_SYOSU_DISP)))
            Case Else
                If gKetaSUR_SYOSU_DISP = 0 Then
                    FormatString_Sur = (ToCurrency(ToEffectiveDigit_Zero(PI_val.ToString, gKetaSUR_SYOSU_DISP)))
                Else
                    FormatString_Sur = (ToCurrency(ToEffectiveDigit_Zero(PI_val.ToString, gKetaSUR_SYOSU_DISP)).TrimEnd("0"c).TrimEnd("."c))
                End If
        End Select
    End Function
End Class
