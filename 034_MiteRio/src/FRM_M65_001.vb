' Maintains per-site product unit prices for one customer code and site code pair, edited in a
' spreadsheet grid. The user enters both codes and confirms, and a background worker loads the
' stored price rows into the grid, followed by one blank row for new entries. Cells are edited
' through floating editor controls laid over the active cell. A committed edit flags its row as
' changed. F5 validates new rows, then a second worker writes the flagged rows as adds, updates
' and deletes in one transaction. F9 points that same save path at another site of the same
' customer to copy the shown prices there.
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread

Imports AdvanceSoftware.VBFunction
Imports GrapeCity.Win.Editors
Imports MasterCommonM65

''' <summary>
''' The form keeps one "current cell" (m_curRow, m_curCol) and at most one visible editor
''' (m_curEditor). Grid events, key handlers and the save path all rely on these fields. Any edit is
''' written back to the grid only when HideEditor runs. So each path that reads or saves grid data
''' calls HideEditor first.
''' </summary>
Public Class FRM_M65_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' These three named styles are registered once in SetSpdDefine. They are applied by name to
    ''' loaded rows in bgWorkerHyoji_RunWorkerCompleted and to each appended row in SpdAddRow. The
    ''' names must match between registration and use.
    ''' </summary>
    Private Const C_STYLENAME_DELCHK As String = "styDelChk"
    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_TANKA As String = "styTnk"

    ''' <summary>
    ''' bgWorkerHyoji_DoWork fills this list on the worker thread through GetGenbaTnk.
    ''' bgWorkerHyoji_RunWorkerCompleted reads it on the UI thread to build the grid rows, one row
    ''' per element in list order.
    ''' </summary>
    Private m_GenbaTnk As New List(Of CLS_M65_GenbaTnk.gtypGenbaTnk)

    ''' <summary>
    ''' These hold the cell the editor belongs to. ShowEditor updates them only when the target cell
    ''' differs. CellUpdateFromEditor writes the editor text into this cell, so the values must not
    ''' move before HideEditor has run.
    ''' </summary>
    Private m_curRow As Integer
    Private m_curCol As Integer
    ''' <summary>
    ''' This is Nothing when the current cell gets no editor: out of range, not editable, or a
    ''' column SetEditor does not map. ResizeEditor, HideEditor and the scroll handlers all check
    ''' for Nothing before touching it.
    ''' </summary>
    Private m_curEditor As Control

    ''' <summary>
    ''' MouseDown sets this flag just before the grid receives focus from a click. spdMeisai_Enter
    ''' then does not pull focus to the old editor, and EnterCell handles the clicked cell instead.
    ''' Enter, EnterCell and LeaveCell each clear the flag.
    ''' </summary>
    Private m_SpdMouseDownFlg As Boolean = False

    ''' <summary>
    ''' SubChangeMode writes this field. CellUpdateFromEditor and SetLineBackColor also set it
    ''' directly to Changed when a row is edited.
    ''' </summary>
    Private m_mode As MyMode

    ''' <summary>
    ''' Changed is only assigned directly. SubChangeMode has no branch for it, and passing it there
    ''' reaches the Case Else parameter message.
    ''' </summary>
    Private Enum MyMode
        InitErr = 0
        Init = 1
        Kakutei = 2
        Changed = 3
    End Enum

    ''' <summary>
    ''' These are the grid column indices, 0 to 10, matching the ColumnCount of 11 set in
    ''' SetSpdDefine. HenkoFlg (row-changed flag) and Cnter are hidden columns. A Cnter of -1 marks
    ''' a row not yet stored. Otherwise Cnter holds the CNTER value read from the stored record. The
    ''' six price columns from Hanb_InpTnk to Hosyo_InpTnk must stay contiguous, because SetEditor
    ''' and SpdAddRow address them as one range.
    ''' </summary>
    Public Enum enmCol As Integer
        HenkoFlg
        DelBtn
        HinCd
        HinNm
        Hanb_InpTnk
        Rent_InpTnk
        Hi_InpTnk
        Tuki_InpTnk
        Kihon_InpTnk
        Hosyo_InpTnk
        Cnter
    End Enum

#Region " Excel関連 "

    Private WithEvents m_XlsxReport1 As New AdvanceSoftware.VBReport.CellReport

    Private m_ExcelTemplateNm As String
    Private m_nowDocNm As String

#End Region

    ''' <summary>
    ''' SubModeKakutei copies these two codes from the key text boxes when the user confirms.
    ''' Loading and saving use these copies, not the text boxes.
    ''' </summary>
    Private m_tokskCd As String
    Private m_genbaCd As String
    ''' <summary>
    ''' This stays empty except while F9 is copying. During a copy it holds the displayed site code,
    ''' and m_genbaCd temporarily holds the target code. bgWorkerKousin_RunWorkerCompleted, or the
    ''' failure branch inside SubF9Syori, puts the displayed code back and clears this field.
    ''' </summary>
    Private m_genbaCd_bakup As String = ""
    '****************************************************************************************************
    '*  プロシージャ名　：　（コンストラクタ）
    '*  機能　：　画面の初期設定を行う
    '*  戻り値　：　無し
    '*  備考　：　
    '****************************************************************************************************
    Public Sub New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' The constructor sets up the grid and creates the data classes. It leaves the form
        ' showing only the empty key fields. Any failure sets DialogResult to Abort, either after
        ' SetSpdDefine's own message or after the exception message in Finally.
        Dim strErrdMsg As String = ""

        Try

            Me.Text = lblFrmTitle.Text

            '-----編集用コントロール変数の初期化
            m_curEditor = Nothing

            '-----パネルの前後関係設定
            Me.pnl1.SendToBack()
            ' Docking lays controls out starting from the back of the z-order. Sending pnl1, then
            ' pnlFoot, then pnlTitle to the back gives pnlTitle its edge first, then pnlFoot, and
            ' leaves pnl1 the remaining area.
            Me.pnlFoot.SendToBack()
            Me.pnlTitle.SendToBack()

            spdMeisai.Dock = DockStyle.Fill

            '----- スプレッドの初期設定
            If SetSpdDefine() <> 0 Then
                ' SetSpdDefine has shown its message. Abort keeps the start module from running
                ' the form without its data classes.
                Me.DialogResult = DialogResult.Abort
                Return
            End If

            '-----Clsの生成
            m_clsGenbaTnk = New CLS_M65_GenbaTnk(FK01.gcnnMain)
            m_clsToksk = New CLS_M32_Toksk(FK01.gcnnMain)
            m_clsGenba = New CLS_M33_Genba(FK01.gcnnMain)

            ' The in-grid editors stay hidden until ShowEditor positions one over an editable
            ' cell.
            txtItiranMstCd.Visible = False
            txtItiranNum.Visible = False
            txtItiranStr.Visible = False


            '-----一覧の数値エディタ設定
            With txtItiranNum
                ' The numeric editor uses the same 0 to 999999999 range and the same decimal
                ' setting (FK01.gKetaTANKA_SYOSU_DISP) as the price cell style built in
                ' SetSpdDefine. A value the editor accepts therefore also fits the cell.
                .orgMaxValue = 999999999
                .orgMinValue = 0
                .SetInputFields(9, FK01.gKetaTANKA_SYOSU_DISP, "")
            End With

            '初期表示
            txtTokskCd.Text = ""
            ' Both key fields start empty and editable. CdCheck is run on the empty value so each
            ' control's lookup state matches its cleared text.
            txtTokskCd.CdCheck()
            txtTokskCd.ReadOnly = False
            txtGenbaCd.Text = ""
            txtGenbaCd.CdCheck()
            txtGenbaCd.ReadOnly = False

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the method that caught the exception. The message
            ' therefore names the class and method where the error surfaced. This pattern repeats
            ' in every handler.
            Dim errSt As StackFrame = New StackTrace().GetFrame(0)
            strErrdMsg = ex.Message & vbNewLine & vbNewLine &
                         errSt.GetMethod.ReflectedType.ToString & vbNewLine &
                         errSt.GetMethod.Name
        Finally
            ' The message is shown from Finally, so an exception anywhere in the setup also ends
            ' with the Abort result.
            If strErrdMsg <> "" Then
                MessageBox.Show(strErrdMsg, "現場別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = DialogResult.Abort
            End If
        End Try

    End Sub

    Private Sub FRM_M65_001_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim strErrMsg As String = ""
        Dim strIniChk As String = ""
        Try
            '-----起動中プログラムの変更
            If FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, strErrMsg) < 0 Then Return

            ' Shortcut handling is registered for the three grid editors and the two key text
            ' boxes.
            CtlDef.SetShortcuts(Me, GcShortcut1,
                     New String() {
                                   "txtItiranMstCd",
                                   "txtItiranNum",
                                   "txtItiranStr",
                                   "txtTokskCd",
                                   "txtGenbaCd"},
                     True)

            '-----フォーム開始サイズを設定
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", strIniChk) = 0 And strIniChk <> "" Then
                ' FormClosing saved the state as CStr(CInt(WindowState)). CStr of an enum value
                ' gives its number, so a maximized close saves "2" and compares equal here. A
                ' saved minimized state restores nothing. Any other state restores each of width,
                ' height, top and left that has a saved value.
                If strIniChk = CStr(FormWindowState.Maximized) Then
                    Me.WindowState = FormWindowState.Maximized
                ElseIf strIniChk <> CStr(FormWindowState.Minimized) Then
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", strIniChk) = 0 And strIniChk <> "" Then
                        Me.Width = CInt(strIniChk)
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", strIniChk) = 0 And strIniChk <> "" Then
                        Me.Height = CInt(strIniChk)
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", strIniChk) = 0 And strIniChk <> "" Then
                        Me.Top = CInt(strIniChk)
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", strIniChk) = 0 And strIniChk <> "" Then
                        Me.Left = CInt(strIniChk)
                    End If
                End If
            End If


            ' The form opens in Init mode: key fields active, grid group hidden, only F10 usable.
            SubChangeMode(MyMode.Init)
        Catch ex As Exception
            Dim errSt As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbNewLine & vbNewLine &
                         errSt.GetMethod.ReflectedType.ToString & vbNewLine &
                         errSt.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "現場別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' While btnF5 is enabled, closing asks for confirmation. Answering No cancels the close and
    ''' puts the editor back: at the last cell, or at row 0's product code if no cell was recorded.
    ''' ShowEditor ignores a row outside the grid, so an empty grid simply refocuses.
    ''' </summary>
    Private Sub FRM_M65_001_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Me.btnF5.Enabled = True Then
            If MessageBox.Show("終了してよろしいですか？", "現場別商品単価登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                e.Cancel = True
                If m_curRow < 0 Then
                    ShowEditor(0, enmCol.HinCd)
                Else
                    ShowEditor(m_curRow, m_curCol)
                End If
                Exit Sub
            End If
        End If

        ' The close is logged and the window state and geometry are saved to the program's ini
        ' file. Load reads these same keys back on the next start.
        FK01.FK01_WriteOpeLog("終了", "")
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(CInt(Me.WindowState)))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))
    End Sub


    '****************************************************************************************************
    '*  プロシージャ名　：　SetSpdDefine
    '*  機能　：　スプレッドの初期設定
    '*            列数設定とフォーカス設定
    '*            ボタン、コンボ、チェックボックスの設定
    '*  戻り値　：　 0 = 処理成功
    '*  備考　：　
    '****************************************************************************************************
    Private Function SetSpdDefine() As Integer

        Dim strErrdMsg As String = ""

        Try
            ' The result stays -255 unless every step completes. Each failed style registration
            ' uses Exit Try to leave with -255, which makes the constructor abort.
            SetSpdDefine = -255

            spdMeisai.TabStripPolicy = CType(1, TabStripPolicy)

            'スプレッドのフォーカスインジケータ調整
            SpdComm.SetFocusIndicator(spdMeisai)

            'スプレッドの方向キーをタブの動きに変更
            SpdComm.ChangeInputmap(spdMeisai)

            '範囲選択を不可にする
            spdMeisai.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None

            ' R1C1 reference style and a single-cell selection policy keep the grid's active cell
            ' and the current cell tracked by ShowEditor as the same single cell.
            spdMeisai.ActiveSheet.ReferenceStyle = ReferenceStyle.R1C1

            With spdMeisai.ActiveSheet.Models.Selection
                '単一選択
                .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
                '選択単位はセル
                .SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell
            End With

            spdMeisai.ActiveSheet.OperationMode = OperationMode.Normal

            'セルタイプ作成
            If SpdComm.AddNamedStyle_CheckBox(spdMeisai, C_STYLENAME_DELCHK, strErrdMsg, False,
                                              CellHorizontalAlignment.Center, CellVerticalAlignment.Center) <> 0 Then
                ' The SpdComm helper fills strErrdMsg on failure. Finally shows that message, and
                ' the function still returns -255.
                Exit Try
            End If
            If SpdComm.AddNamedStyle_Text(spdMeisai, C_STYLENAME_TEXT, strErrdMsg, 255, True,
                                          CellHorizontalAlignment.Left, CellVerticalAlignment.Center, "") <> 0 Then
                Exit Try
            End If
            ' The price style uses the decimal setting FK01.gKetaTANKA_SYOSU_DISP and the range 0
            ' to 999999999, the same as txtItiranNum configured in the constructor.
            If SpdComm.AddNamedStyle_Currency(
               spdMeisai, C_STYLENAME_TANKA, FK01.gKetaTANKA_SYOSU_DISP, 0, 999999999, True, strErrdMsg,
               True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center,
               CType(2, FarPoint.Win.Spread.CellType.LeadingZero)) <> 0 Then
                Exit Try
            End If

            'ヘッダ
            With spdMeisai.ActiveSheet
                ' Eleven columns, one per enmCol member. Rows start at zero and are created by
                ' bgWorkerHyoji_RunWorkerCompleted and SpdAddRow.
                .ColumnCount = 11
                .RowCount = 0

                'Col 0(hidden) 行変更フラグ
                .Columns(enmCol.HenkoFlg).Visible = False

                'Col 10(hidden) 単価Counter
                .Columns(enmCol.Cnter).Visible = False

            End With

            'OK
            SetSpdDefine = 0

        Catch ex As Exception
            Dim errSt As StackFrame = New StackTrace().GetFrame(0)
            strErrdMsg = ex.Message & vbNewLine & vbNewLine &
                         errSt.GetMethod.ReflectedType.ToString & vbNewLine &
                         errSt.GetMethod.Name
        Finally
            If strErrdMsg <> "" Then
                MessageBox.Show(strErrdMsg, "現場別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function
    '****************************************************************************************************
    '*  プロシージャ名　：　SetSpdCellLock
    '*  機能　：　スプレッドの行 をロックする。
    '*            
    '*  戻り値　：　 0 = 処理成功          
    '*  備考　：　 
    '****************************************************************************************************
    Private Function SetSpdCellLock(ByVal PI_FirstRow As Integer, ByVal PI_LastRow As Integer, ByRef PO_ErrMsg As String) As Integer

        Dim intFromCol As Integer
        Dim intToCol As Integer

        Try
            ' The function applies the row's editability states to rows PI_FirstRow to PI_LastRow.
            ' It returns 0 on success, or -255 with PO_ErrMsg filled if an exception occurs.
            ' Callers use the return value to stop their own processing.
            SetSpdCellLock = -255

            PO_ErrMsg = ""

            With spdMeisai
                'Col 1
                SpdComm.SetCellState(.ActiveSheet, PI_FirstRow, enmCol.DelBtn, PI_LastRow, enmCol.DelBtn, SpdComm.genmCellState.Editable_Skip)
                ' The delete checkbox gets a skip state but its cell is unlocked. The box can be
                ' toggled directly in the grid, and SetEditor places no floating editor over it.
                .ActiveSheet.Cells(PI_FirstRow, enmCol.DelBtn, PI_LastRow, enmCol.DelBtn).Locked = False

                'Col 2 - COL:最終
                SpdComm.SetCellState(.ActiveSheet, PI_FirstRow, enmCol.HinCd, PI_LastRow, .ActiveSheet.ColumnCount - 1, SpdComm.genmCellState.Editable_NoSkip)

                '商品コード（Col 2）は Hidden（Col 10）=-1 の場合のみ編集可
                If .ActiveSheet.Cells(PI_FirstRow, enmCol.Cnter).Text <> "-1" Then
                    SpdComm.SetCellState(.ActiveSheet, PI_FirstRow, enmCol.HinCd, PI_LastRow, enmCol.HinCd, SpdComm.genmCellState.UnEditable_Skip)
                End If

                'Col 3
                intFromCol = enmCol.HinNm
                intToCol = enmCol.HinNm
                ' The product name is never edited by hand. It is filled from the product lookup
                ' in CellUpdateFromEditor or txtItiranMstCd_SansyoSelected.
                SpdComm.SetCellState(.ActiveSheet, PI_FirstRow, intFromCol, PI_LastRow, intToCol, SpdComm.genmCellState.UnEditable_Skip)

            End With

            'OK
            SetSpdCellLock = 0

        Catch ex As Exception
            Dim errSt As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine &
                         errSt.GetMethod.ReflectedType.ToString & vbNewLine &
                         errSt.GetMethod.Name
        End Try

    End Function
    '****************************************************************************************************
    '*  プロシージャ名　：　SubChangeMode
    '*  機能　：　画面の操作モード変更時の設定事項一式
    '*  戻り値　：　
    '*  備考　：　　
    '****************************************************************************************************
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        ' This sets panel visibility, key-field editability and the function-key states for one
        ' screen mode. Init reopens the key entry and hides the grid group. Kakutei locks the keys
        ' and enables F5, F6, F9 and F10. InitErr hides pnl1 and disables every function key. The
        ' grid rows are not cleared here; the next load replaces them.
        Dim strErrdMsg As String = ""

        Try

            Select Case PI_Mode
                Case MyMode.InitErr
                    pnl1.Visible = False
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case MyMode.Init
                    grpKey.Visible = True
                    grpMeisai.Visible = False

                    txtTokskCd.ReadOnly = False
                    txtGenbaCd.ReadOnly = False
                    btnKakutei.Enabled = True
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                    Me.ActiveControl = txtTokskCd

                Case MyMode.Kakutei

                    txtTokskCd.ReadOnly = True
                    txtGenbaCd.ReadOnly = True
                    btnKakutei.Enabled = False
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, SyoriBtnState.CanUse)
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case Else
                    ' Any mode without a branch produces this message. m_mode below is still set
                    ' to the passed value.
                    strErrdMsg = "入力パラメータが不正です。" & vbNewLine & _
                                 "PI_Mode = " & CStr(CInt(PI_Mode)) & "  SubChangeModeプロシージャ"

            End Select
            m_mode = PI_Mode

        Catch ex As Exception
            Dim errSt As StackFrame = New StackTrace().GetFrame(0)
            strErrdMsg = ex.Message & vbNewLine & vbNewLine &
                         errSt.GetMethod.ReflectedType.ToString & vbNewLine &
                         errSt.GetMethod.Name
        Finally
            If strErrdMsg <> "" Then
                MessageBox.Show(strErrdMsg, "現場別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub


    '****************************************************************************************************************************************************
    '*  説明文 spdMeisai (スプレッド)
    '****************************************************************************************************************************************************
    Private Sub spdMeisai_ButtonClicked(sender As Object, e As EditorNotifyEventArgs) Handles spdMeisai.ButtonClicked
        ' The only button-style cell the grid defines is the delete checkbox. A click therefore
        ' marks the row changed and re-applies its lock state through SetLineBackColor.
        SetLineBackColor(e.Row)
    End Sub

    ''' <summary>
    ''' A column resize or row resize changes the current cell's rectangle, so the editor is moved
    ''' to match.
    ''' </summary>
    Private Sub spdMeisai_ColumnWidthChanged(sender As Object, e As ColumnWidthChangedEventArgs) Handles spdMeisai.ColumnWidthChanged
        ResizeEditor()
    End Sub

    Private Sub spdMeisai_RowHeightChanged(sender As Object, e As RowHeightChangedEventArgs) Handles spdMeisai.RowHeightChanged
        ResizeEditor()
    End Sub

    Private Sub spdMeisai_Enter(sender As Object, e As System.EventArgs) Handles spdMeisai.Enter

        ' Focus that arrives by keyboard, such as Tab, is forwarded to the visible editor. Focus
        ' that arrives by a mouse click is left to EnterCell, which shows the editor at the
        ' clicked cell.
        If Not m_SpdMouseDownFlg Then
            If m_curEditor IsNot Nothing Then
                If m_curEditor.Visible AndAlso m_curEditor.Enabled Then
                    Me.ActiveControl = m_curEditor
                End If
            End If
        End If
        m_SpdMouseDownFlg = False

        ' The description label is refreshed for the current cell each time the grid gains focus,
        ' whether or not the editor takes focus.
        ShowSetumei(m_curRow, m_curCol)
    End Sub
    Private Sub spdMeisai_EnterCell(sender As Object, e As FarPoint.Win.Spread.EnterCellEventArgs) Handles spdMeisai.EnterCell
        m_SpdMouseDownFlg = False

        ' The grid raises LeaveCell for the old cell before EnterCell for the new one. HideEditor
        ' therefore commits the value while m_curRow and m_curCol still point at the old cell.
        ' ShowEditor then moves them.
        ShowEditor(e.Row, e.Column)
    End Sub

    Private Sub spdMeisai_KeyDown(sender As Object, e As KeyEventArgs) Handles spdMeisai.KeyDown
        FncItiranKeyDown(sender, e)
    End Sub

    Private Sub spdMeisai_LeaveCell(sender As Object, e As FarPoint.Win.Spread.LeaveCellEventArgs) Handles spdMeisai.LeaveCell
        m_SpdMouseDownFlg = False
        HideEditor()
    End Sub

    ''' <summary>
    ''' Horizontal scrolling moves only columns past the frozen ones. A current cell inside the
    ''' frozen area keeps its place, so its editor needs no move.
    ''' </summary>
    Private Sub spdMeisai_LeftChange(sender As Object, e As LeftChangeEventArgs) Handles spdMeisai.LeftChange
        If m_curEditor IsNot Nothing Then
            If m_curCol >= spdMeisai.ActiveSheet.FrozenColumnCount Then
                'ウィンドウが水平にスクロールした時にエディタのサイズ・位置を合わせる
                ResizeEditor()
            End If
        End If
    End Sub
    Private Sub spdMeisai_MouseDown(sender As Object, e As MouseEventArgs) Handles spdMeisai.MouseDown
        m_SpdMouseDownFlg = True
    End Sub

    Private Sub spdMeisai_TopChange(sender As Object, e As TopChangeEventArgs) Handles spdMeisai.TopChange
        If m_curEditor IsNot Nothing Then
            ' Vertical scrolling moves only rows past the frozen rows, so realignment is needed
            ' only when the current row is one of those.
            If m_curRow >= spdMeisai.ActiveSheet.FrozenRowCount Then
                'ウィンドウが垂直にスクロールした時にエディタのサイズ・位置を合わせる
                ResizeEditor()
            End If
        End If
    End Sub

    '****************************************************************************************************************************************************
    '*  関数名　：　ShowEditor
    '*  機能　：　セルの位置を調整し、エディタを表示する
    '*  戻り値　：　なし
    '*  備考　：　
    '****************************************************************************************************************************************************
    Private Sub ShowEditor(ByVal PI_Row As Integer, ByVal PI_Col As Integer)

        ' ShowEditor makes (PI_Row, PI_Col) the current cell, scrolls it into view and picks its
        ' editor through SetEditor. It loads the cell value into the editor and lays the editor
        ' over the cell. Finally always gives focus to either the editor or the grid, including on
        ' the early out-of-range exit.
        Dim strErrMsg As String = ""

        Try

            If PI_Row < 0 Or PI_Row >= spdMeisai.ActiveSheet.RowCount Or
               PI_Col < 0 Or PI_Col >= spdMeisai.ActiveSheet.ColumnCount Then
                ' An out-of-range target, such as row 0 of an empty grid, leaves the current cell
                ' and editor as they were. Finally still reassigns focus.
                Exit Sub
            End If

            '行(m_curRow)または列(m_curCol)の値が異なるとき、現在のセルの説明文を表示する
            If Not (m_curCol = PI_Col And m_curRow = PI_Row) Then
                m_curCol = PI_Col
                m_curRow = PI_Row

                ShowSetumei(PI_Row, PI_Col)
            End If

            ' The editor is cleared before SetEditor decides again, so a cell with no editor does
            ' not keep the previous cell's control.
            m_curEditor = Nothing

            'エディタの位置調整
            spdMeisai.ActiveSheet.SetActiveCell(PI_Row, PI_Col)
            ' The cell is scrolled into view before its rectangle is measured below, so the editor
            ' lands on the visible cell.
            spdMeisai.ShowActiveCell(VerticalPosition.Bottom, HorizontalPosition.Right)

            SetEditor()

            If m_curEditor Is Nothing Then
                Exit Sub
            End If

            'エディタに現在のセルの値を表示
            If TypeOf m_curEditor Is GcComboBox Then
                '何もしない
            ElseIf TypeOf m_curEditor Is GcNumber Then
                ' CDec turns an empty cell Value into 0. New rows already hold 0 in each price
                ' column, set by SpdAddRow.
                CType(m_curEditor, GcNumber).Value = CDec(spdMeisai.ActiveSheet.Cells(PI_Row, PI_Col).Value)
            Else
                m_curEditor.Text = spdMeisai.ActiveSheet.Cells(PI_Row, PI_Col).Text
            End If

            'エディタのサイズ、位置の調整
            Dim cellRect As Rectangle
            ' The editor sits 4 px inside the cell's top-left corner, and its size shrinks by 4.
            ' Its right and bottom edges therefore line up with the cell's. Example: a cell at
            ' (100, 50) sized 80x20 gives an editor at (104, 54) sized 76x16, whose right edge 180
            ' equals 100 + 80.
            cellRect = SpdComm.GetCellRectangle(spdMeisai, spdMeisai.ActiveSheet, PI_Row, PI_Col)

            m_curEditor.Top = cellRect.Top + 4
            m_curEditor.Left = cellRect.Left + 4
            m_curEditor.Width = cellRect.Width - 4
            m_curEditor.Height = cellRect.Height - 4
            m_curEditor.BringToFront()
            m_curEditor.Show()
            Me.ActiveControl = m_curEditor


        Catch ex As Exception
            Dim errSt As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbNewLine & vbNewLine &
                         errSt.GetMethod.ReflectedType.ToString & vbNewLine &
                         errSt.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "現場別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If m_curEditor IsNot Nothing Then
                Me.ActiveControl = m_curEditor
            Else
                Me.ActiveControl = spdMeisai
            End If

        End Try

    End Sub

    '****************************************************************************************************************************************************
    '*  関数名　：　ResizeEditor
    '*  機能　：　エディタのサイズ、位置の調整
    '*  戻り値　：　なし
    '*  備考　：　
    '****************************************************************************************************************************************************
    Private Sub ResizeEditor()
        Dim cellRect As Rectangle
        cellRect = SpdComm.GetCellRectangle(spdMeisai, spdMeisai.ActiveSheet, m_curRow, m_curCol)
        With cellRect
            ' A rectangle at or above zero on Left or Top means the cell has scrolled out of the
            ' visible area. The editor is hidden, which also commits its value.
            If .Left <= 0 Or .Top <= 0 Then
                HideEditor()
            Else
                ' When the cell is visible again but no editor is open, ShowEditor rebuilds one.
                ' This is how an editor hidden by scrolling comes back. Scrolling to a
                ' non-editable cell still shows none.
                If m_curEditor Is Nothing Then
                    ShowEditor(m_curRow, m_curCol)
                    Exit Sub
                End If

                m_curEditor.Top = .Top + 4
                m_curEditor.Left = .Left + 4
                m_curEditor.Width = .Width - 4
                m_curEditor.Height = .Height - 4
            End If
        End With
    End Sub

    '****************************************************************************************************************************************************
    '*  関数名　：　SetEditor
    '*  機能　：　エディタの種類を決める
    '*  戻り値　：　なし
    '*  備考　：　
    '****************************************************************************************************************************************************
    Private Sub SetEditor()

        'セルのロック状態は"編集可能(スキップなし)"で、現在表示されているセルがロックされていなければ、エディタを表示する
        If SpdComm.GetCellState_Editable(spdMeisai.ActiveSheet, m_curRow, m_curCol) = False Then
            m_curEditor = Nothing
            Exit Sub
        End If

        ' The product code column uses the code lookup box. The six contiguous price columns share
        ' the numeric box. Every other column, including the hidden ones, gets no editor.
        Select Case m_curCol

            Case enmCol.HinCd
                m_curEditor = txtItiranMstCd

            Case enmCol.Hanb_InpTnk To enmCol.Hosyo_InpTnk
                m_curEditor = txtItiranNum

            Case Else
                m_curEditor = Nothing

        End Select


    End Sub

    '****************************************************************************************************************************************************
    '*  関数名　：　HideEditor
    '*  機能　：　エディタを隠す
    '*  戻り値　：　なし
    '*  備考　：　
    '****************************************************************************************************************************************************
    Private Sub HideEditor(Optional ByVal PI_SpdFocus As Boolean = True)

        Dim strErrdMsg As String = ""

        Try
            ' With no editor open there is nothing to commit, so the method does nothing.
            If m_curEditor Is Nothing Then Exit Sub

            ' The value is written to the grid before the editor is hidden, while m_curRow and
            ' m_curCol still name its cell.
            CellUpdateFromEditor()

            ' Focus moves to the grid before Hide. Hiding a focused control would otherwise let
            ' WinForms pass focus to whatever control comes next.
            Me.ActiveControl = spdMeisai
            m_curEditor.Hide()
            If PI_SpdFocus Then
                Me.ActiveControl = spdMeisai
            End If
            ' Clearing the reference marks that no editor is open. ResizeEditor and
            ' spdMeisai_Enter rely on this.
            m_curEditor = Nothing

        Catch ex As Exception
            Dim errSt As StackFrame = New StackTrace().GetFrame(0)
            strErrdMsg = ex.Message & vbNewLine & vbNewLine &
                         errSt.GetMethod.ReflectedType.ToString & vbNewLine &
                         errSt.GetMethod.Name
        Finally
            If strErrdMsg <> "" Then
                MessageBox.Show(strErrdMsg, "現場別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
    '****************************************************************************************************
    '*  プロシージャ名　：　CellUpdateFromEditor
    '*  機能　：　エディタのテキストをグリッドに反映
    '*  戻り値　：　なし
    '*  備考　：　
    '****************************************************************************************************
    Private Sub CellUpdateFromEditor()

        Dim strErrdMsg As String = ""

        Dim blnEditorDirty As Boolean = False

        Try
            If m_curEditor Is Nothing Then Exit Sub

            'Set Flg (編集状態フラグ）
            Me.ActiveControl = txtDummy
            Me.ActiveControl = m_curEditor

            With spdMeisai.ActiveSheet

                ' CdCheck re-reads the product for the typed code. txtItiranMstCd.usrHin.HIN_NM,
                ' used below for the name column, then belongs to the current code.
                If m_curEditor.Name = "txtItiranMstCd" Then
                    '商品コードは最新の品名を再セットする
                    txtItiranMstCd.CdCheck()
                End If

                '編集状態チェック (値の変換がある場合,あらかじめエディタの表示用文字列を変換しなければならない）
                If TypeOf m_curEditor Is GcNumber Then
                    ' Commas are stripped from the cell text only. A cell showing "1,200" and an
                    ' editor holding "1200" compare equal, and the row is not flagged. Whitespace
                    ' is trimmed on both sides.
                    If Replace(Trim(.Cells(m_curRow, m_curCol).Text), ",", "") <> Trim(m_curEditor.Text) Then
                        blnEditorDirty = True
                        .Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)
                    End If
                ElseIf Trim(.Cells(m_curRow, m_curCol).Text) <> Trim(m_curEditor.Text) Then
                    blnEditorDirty = True
                    .Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)
                End If

                'Set Row BackColor
                If blnEditorDirty Then
                    'Set Row Update Condition
                    .Cells(m_curRow, enmCol.HenkoFlg).Value = 1
                    ' HenkoFlg = 1 is what KousinGenbaHinTnk checks to include the row in the
                    ' save. The row header colour shows the user which rows will be written.
                    .RowHeader.Rows(m_curRow).BackColor = FK01.gcolorChangeRow

                    Select Case m_curCol
                        Case enmCol.HinCd
                            ' Clearing the product code also clears the name. Otherwise the name
                            ' comes from the lookup refreshed by CdCheck above.
                            If .Cells(m_curRow, enmCol.HinCd).Text = "" Then
                                .Cells(m_curRow, enmCol.HinNm).Text = ""    '入力無し (LeaveCell時)
                            Else
                                .Cells(m_curRow, enmCol.HinNm).Text = txtItiranMstCd.usrHin.HIN_NM
                            End If
                            ' Entering a code in the trailing blank row appends a new blank row.
                            ' Example: three loaded rows plus blank row 3 gives RowCount 4. A code
                            ' typed in row 3 makes SpdAddRow add row 4, so the grid again ends
                            ' with one blank row.
                            If m_curRow = .RowCount - 1 Then
                                SpdAddRow()   '最終行だったら行追加
                            End If

                    End Select

                    ' Only an actual change sets Changed. Leaving a cell untouched keeps the
                    ' current mode.
                    Me.m_mode = MyMode.Changed

                End If

            End With

        Catch ex As Exception
            Dim errSt As StackFrame = New StackTrace().GetFrame(0)
            strErrdMsg = ex.Message & vbNewLine & vbNewLine &
                         errSt.GetMethod.ReflectedType.ToString & vbNewLine &
                         errSt.GetMethod.Name
        Finally
            If strErrdMsg <> "" Then
                MessageBox.Show(strErrdMsg, "現場別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    '****************************************************************************************************************************************************
    '*  関数名　：　SetLineBackColor
    '*  機能　：　行の背景色の設定 & 行ロック
    '*  戻り値　：　なし
    '*  備考　：　
    '****************************************************************************************************************************************************
    Private Sub SetLineBackColor(ByVal PI_Row As Integer)

        ' SetLineBackColor is reached from the delete checkbox click. It flags the row and then
        ' either locks everything from the product code onward or re-applies the normal row rules.
        ' Clicking the checkbox on the trailing blank row also flags it, but KousinGenbaHinTnk
        ' stops before the last row, so that row is never saved.
        Dim strErrdMsg As String = ""

        Try

            With spdMeisai.ActiveSheet
                .RowHeader.Rows(PI_Row).BackColor = FK01.gcolorChangeRow
                ' The flag is stored as the string "1" here and as the integer 1 in
                ' CellUpdateFromEditor. The save loop reads it through CInt, so both forms count
                ' as changed.
                .Cells(PI_Row, enmCol.HenkoFlg).Value = "1"
                Me.m_mode = MyMode.Changed

                '削除チェックボックスがONの場合
                If CBool(.Cells(PI_Row, enmCol.DelBtn).Value) Then
                    SpdComm.SetCellState(spdMeisai.ActiveSheet, PI_Row, enmCol.HinCd, PI_Row, .ColumnCount - 1, SpdComm.genmCellState.UnEditable_Skip)
                    .Cells(PI_Row, enmCol.HinCd, PI_Row, .ColumnCount - 1).BackColor = SpdComm.spdDeathRowBackColor
                ElseIf SetSpdCellLock(PI_Row, PI_Row, strErrdMsg) < 0 Then
                    Exit Sub
                End If

            End With

        Catch ex As Exception
            Dim errSt As StackFrame = New StackTrace().GetFrame(0)
            strErrdMsg = ex.Message & vbNewLine & vbNewLine &
                         errSt.GetMethod.ReflectedType.ToString & vbNewLine &
                         errSt.GetMethod.Name
        Finally
            If strErrdMsg <> "" Then
                MessageBox.Show(strErrdMsg, "現場別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
    '****************************************************************************************************
    '*  プロシージャ名　：　SpdAddRow
    '*  機能　：　グリッドに追加行を設定する
    '*  戻り値　：　 0 = 処理成功
    '*  備考　：　
    '****************************************************************************************************
    Private Function SpdAddRow() As Integer

        ' SpdAddRow appends one row at the bottom and styles it. It sets its prices to 0 and its
        ' Cnter to -1 so the save treats it as new. It returns 0 on success and -255 otherwise.
        Dim strErrdMsg As String = ""

        Try
            SpdAddRow = -255

            With spdMeisai.ActiveSheet

                ' The row is added at index RowCount, so every .RowCount - 1 below refers to the
                ' new row.
                .AddRows(.RowCount, 1)

                'Set Col 1
                .Cells(.RowCount - 1, enmCol.DelBtn).StyleName = C_STYLENAME_DELCHK

                'Set 入力項目 Col 2〜
                .Cells(.RowCount - 1, enmCol.HinCd, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT

                'Set 単価項目 Col 4〜
                .Cells(.RowCount - 1, enmCol.Hanb_InpTnk, .RowCount - 1, enmCol.Hosyo_InpTnk).StyleName = C_STYLENAME_TANKA
                ' The text style is applied to the whole input range first, and the price style
                ' then overrides it on the six price columns. Reversing these two lines would
                ' leave the prices as plain text.
                .Cells(.RowCount - 1, enmCol.Hanb_InpTnk, .RowCount - 1, enmCol.Hosyo_InpTnk).Value = 0

                'Set 単価Counter
                .Cells(.RowCount - 1, enmCol.Cnter).Value = -1

                ' Cnter must already be -1 at this point, because SetSpdCellLock reads it to keep
                ' the new row's product code editable.
                If SetSpdCellLock(.RowCount - 1, .RowCount - 1, strErrdMsg) < 0 Then
                    Exit Try
                End If

            End With

            'OK
            SpdAddRow = 0

        Catch ex As Exception
            Dim errSt As StackFrame = New StackTrace().GetFrame(0)
            strErrdMsg = ex.Message & vbNewLine & vbNewLine &
                         errSt.GetMethod.ReflectedType.ToString & vbNewLine &
                         errSt.GetMethod.Name
        Finally
            If strErrdMsg <> "" Then
                MessageBox.Show(strErrdMsg, "現場別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

    '****************************************************************************************************
    '*  コントロール（キーボード入力）に操作設定を行う
    '****************************************************************************************************

    Private Sub ShowSetumei(PI_Row As Integer, PI_Col As Integer)

        ' The description depends only on the column. PI_Row does not affect the text shown.
        Select Case PI_Col
            Case enmCol.DelBtn
                lblSetumei.Text = "【削除】この行を削除する場合はチェックをつけてください"
            Case enmCol.HinCd
                lblSetumei.Text = "【商品ｺｰﾄﾞ】現場別商品単価を設定する商品コードを指定してください"
            Case enmCol.HinNm
                lblSetumei.Text = "【品名】商品名称です"
            Case enmCol.Hanb_InpTnk
                lblSetumei.Text = "【販売単価】この現場の販売単価を指定してください"
            Case enmCol.Rent_InpTnk
                lblSetumei.Text = "【一括】この現場の一括単価を指定してください"
            Case enmCol.Hi_InpTnk
                lblSetumei.Text = "【日単価】この現場の日単価を指定してください"
            Case enmCol.Tuki_InpTnk
                lblSetumei.Text = "【月単価】この現場の月単価を指定してください"
            Case enmCol.Kihon_InpTnk
                lblSetumei.Text = "【基本料】この現場の基本料単価を指定してください"
            Case enmCol.Hosyo_InpTnk
                lblSetumei.Text = "【補償料】この現場の補償料単価を指定してください"
            Case Else
                lblSetumei.Text = ""
        End Select

    End Sub

    '****************************************************************************************************
    '*  説明文 (キーボード入力)
    '****************************************************************************************************
    Private Sub txtCd_Enter(sender As Object, e As EventArgs) _
                                            Handles txtTokskCd.Enter, txtGenbaCd.Enter,
                                            btnKakutei.Enter

        ' Select Case True picks the branch whose sender identity matches. Key fields and the
        ' confirm button each get their own help line.
        Select Case True
            Case sender Is txtTokskCd
                lblSetumei.Text = "【得意先】現場別商品単価を設定する得意先を指定してください"
            Case sender Is txtGenbaCd
                lblSetumei.Text = "【現場】現場別商品単価を設定する現場を指定してください"
            Case sender Is btnKakutei
                lblSetumei.Text = "【単価入力へ進む】クリックすると商品を表示します"
            Case Else
                lblSetumei.Text = ""
        End Select
    End Sub

    Private Sub btnF5_Enter(sender As Object, e As EventArgs) Handles btnF5.Enter,
                                                                          btnF6.Enter,
                                                                          btnF7.Enter,
                                                                          btnF8.Enter,
                                                                          btnF9.Enter,
                                                                          btnF10.Enter,
                                                                          btnF11.Enter,
                                                                          btnF12.Enter
        ' Each function-key button shows its own help text when focused. F7, F8 and F11 have no
        ' text.
        Select Case True
            Case sender Is btnF5
                lblSetumei.Text = "【登録】入力内容を保存します"
            Case sender Is btnF6
                lblSetumei.Text = "【取消】入力内容を破棄して得意先指定に戻ります"
            Case sender Is btnF7
                lblSetumei.Text = ""
            Case sender Is btnF8
                lblSetumei.Text = ""
            Case sender Is btnF9
                lblSetumei.Text = "【コピー】同じ得意先の別現場へ登録内容をコピーします"
            Case sender Is btnF10
                lblSetumei.Text = "【出力】エクセル出力、テキスト出力をします"
            Case sender Is btnF11
                lblSetumei.Text = ""
            Case sender Is btnF12
                lblSetumei.Text = "【終了】入力/変更内容を破棄してこの画面を終了します"
            Case Else
                lblSetumei.Text = ""
        End Select
    End Sub

    '****************************************************************************************************
    '*  コントロール(ｷｰ操作)  
    '****************************************************************************************************
    Private Sub txtJigyouCd_KeyDown(sender As Object, e As KeyEventArgs) _
                                            Handles txtItiranMstCd.KeyDown,
                                                    txtItiranNum.KeyDown,
                                                    txtItiranNum.KeyDownArrow,
                                                    txtItiranStr.KeyDown

        ' This handles key presses from the three grid editors. Enter in the product code editor
        ' re-checks the code, and an empty result opens the lookup list instead of moving on.
        ' Every other key goes to FncItiranKeyDown for cell movement.
        Dim strErrdMsg As String = ""

        Try

            ' The active control's name is tested rather than sender, so the Enter check applies
            ' whenever the code editor has focus.
            If Me.ActiveControl.Name = "txtItiranMstCd" And e.KeyCode = Keys.Enter Then
                txtItiranMstCd.CdCheck()
                ' When the code is empty after the check, the lookup list opens as if F4 were
                ' pressed. e.Handled stops the Enter key from also moving the cell.
                If txtItiranMstCd.Text = "" Then
                    e.Handled = True
                    txtItiranMstCd.ShowSansyo(New KeyEventArgs(Keys.F4))
                    Exit Try
                End If
            End If

            'カーソル移動
            FncItiranKeyDown(sender, e)
        Catch ex As Exception
            Dim errSt As StackFrame = New StackTrace().GetFrame(0)
            strErrdMsg = ex.Message & vbNewLine & vbNewLine &
                         errSt.GetMethod.ReflectedType.ToString & vbNewLine &
                         errSt.GetMethod.Name
        Finally
            If strErrdMsg <> "" Then
                MessageBox.Show(strErrdMsg, "現場別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean

        ' Mid(name, 1, 9) takes the first nine characters, so "txtItiranNum" becomes "txtItiran".
        ' Tab from any grid editor moves to the control after spdMeisai in tab order, leaving the
        ' grid. Tab from other controls, and every other key, keeps the base handling.
        If Mid(Me.ActiveControl.Name, 1, 9) = "txtItiran" Or
           Mid(Me.ActiveControl.Name, 1, 9) = "cboItiran" Then
            If keyData = Keys.Tab Then
                Me.SelectNextControl(spdMeisai, True, True, True, True)
                Return True
            Else
                Return MyBase.ProcessDialogKey(keyData)
            End If
        Else
            Return MyBase.ProcessDialogKey(keyData)
        End If
    End Function

    Private Function FncItiranKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) As Boolean

        ' FncItiranKeyDown is shared by the grid's own KeyDown and the editors' KeyDown. Each
        ' unmodified navigation key commits the editor through HideEditor, then opens ShowEditor
        ' at the new cell. The function returns e.Handled, which stays False when the key is left
        ' for the control's default handling.
        Dim strErrdMsg As String = ""
        Dim intRet As Integer
        Dim intNewRow As Integer
        Dim intNewCol As Integer

        Try

            ' While a custom control's dropdown is open, the arrow and Enter keys belong to the
            ' list, so no cell movement happens.
            If CtlDef.GetCustomControlIsDroppedDown(sender) Then
                '選択中はイベント動作を中止する
                Exit Try
            End If

            Select Case e.KeyCode

                Case Keys.Enter
                    If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                        e.Handled = True 'ビープ音を発生させない
                        HideEditor()

                        '次のセルを取得
                        SpdComm.SubSearchNextCell(spdMeisai.ActiveSheet, m_curRow, m_curCol, intNewRow, intNewCol)
                        ShowEditor(intNewRow, intNewCol)
                    End If

                Case Keys.Up
                    If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                        ' Up on row 0 and Down on the last row return without handling the key, so
                        ' the cell and editor stay as they are.
                        If m_curRow = 0 Then Return e.Handled

                        e.Handled = True
                        HideEditor()

                        intNewRow = m_curRow - 1
                        intNewCol = m_curCol
                        ShowEditor(intNewRow, intNewCol)
                    End If

                Case Keys.Down
                    If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                        If m_curRow = spdMeisai.ActiveSheet.RowCount - 1 Then Return e.Handled

                        e.Handled = True
                        HideEditor()

                        intNewRow = m_curRow + 1
                        intNewCol = m_curCol
                        ShowEditor(intNewRow, intNewCol)
                    End If


                Case Keys.Left
                    If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                        If m_curCol = 0 Then Return e.Handled

                        ' Left only leaves the cell when the caret sits at position 0 with nothing
                        ' selected. Otherwise the key stays inside the text. Example: "1200" with
                        ' the caret at 2 just moves the caret to 1.
                        If TypeOf sender Is GcTextBox Then
                            'カーソルの位置が入力可能な先頭(0)と選択始点が一致する場合左移動を行う
                            Dim cttl As GcTextBox = CType(sender, GcTextBox)
                            If cttl.SelectionStart = 0 And cttl.SelectionLength = 0 Then
                                'Pass          '---条件を省略---
                            Else
                                Return e.Handled
                            End If

                        ElseIf TypeOf sender Is GcNumber Then
                            'カーソルの位置が入力可能な先頭(0)と選択始点が一致する場合左移動を行う
                            Dim cttl As GcNumber = CType(sender, GcNumber)
                            If cttl.SelectionStart = 0 And cttl.SelectionLength = 0 Then
                                'Pass          '---条件を省略---
                            Else
                                Return e.Handled
                            End If
                        End If

                        e.Handled = True
                        HideEditor()

                        intNewRow = m_curRow
                        intNewCol = m_curCol
                        ' The loop walks left to the nearest visible column. From product code (2)
                        ' it lands on delete (1). From delete (1) only hidden column 0 remains, so
                        ' intNewCol stays 1 and the editor reopens on the same cell.
                        For intRet = m_curCol - 1 To 0 Step -1
                            If spdMeisai.ActiveSheet.Columns(intRet).Visible Then
                                intNewCol = intRet
                                Exit For
                            End If
                        Next intRet
                        ShowEditor(intNewRow, intNewCol)
                    End If

                Case Keys.Right
                    If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                        If m_curCol = spdMeisai.ActiveSheet.ColumnCount - 1 Then Return e.Handled

                        If TypeOf sender Is GcTextBox Then
                            'カーソルの位置が末尾と選択始点が一致する場合右移動を行う
                            Dim cttl As GcTextBox = CType(sender, GcTextBox)
                            ' Right leaves the cell only when the caret is after the last
                            ' character with nothing selected, mirroring the Left rule.
                            If cttl.SelectionStart = cttl.Text.Length And cttl.SelectionLength = 0 Then
                                'Pass          '---条件を省略---
                            Else
                                Return e.Handled
                            End If

                        ElseIf TypeOf sender Is GcNumber Then
                            'カーソルの位置が末尾と選択始点が一致する場合右移動を行う
                            Dim cttl As GcNumber = CType(sender, GcNumber)
                            If cttl.SelectionStart = cttl.Text.Length And cttl.SelectionLength = 0 Then
                                'Pass          '---条件を省略---
                            Else
                                Return e.Handled
                            End If
                        End If

                        e.Handled = True
                        HideEditor()

                        intNewRow = m_curRow
                        intNewCol = m_curCol
                        ' The loop finds the next visible column to the right. From the last price
                        ' column (9) the only remaining column is hidden column 10, so intNewCol
                        ' stays 9.
                        For intRet = m_curCol + 1 To spdMeisai.ActiveSheet.Columns.Count - 1
                            If spdMeisai.ActiveSheet.Columns(intRet).Visible Then
                                intNewCol = intRet
                                Exit For
                            End If
                        Next intRet
                        ShowEditor(intNewRow, intNewCol)

                    End If


                Case Keys.Home
                    If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                        If m_curCol = 0 Then Return e.Handled

                        If TypeOf sender Is GcTextBox Then
                            'カーソルの位置が入力可能な先頭(0)と選択始点が一致する場合左移動を行う
                            Dim cttl As GcTextBox = CType(sender, GcTextBox)
                            If cttl.SelectionStart = 0 And cttl.SelectionLength = 0 Then
                                'Pass          '---条件を省略---
                            Else
                                Return e.Handled
                            End If

                        ElseIf TypeOf sender Is GcNumber Then
                            'カーソルの位置が入力可能な先頭(0)と選択始点が一致する場合左移動を行う
                            Dim cttl As GcNumber = CType(sender, GcNumber)
                            If cttl.SelectionStart = 0 And cttl.SelectionLength = 0 Then
                                'Pass          '---条件を省略---
                            Else
                                Return e.Handled
                            End If
                        End If

                        e.Handled = True
                        HideEditor()
                        intNewRow = m_curRow
                        ' Home jumps to column 1, the delete checkbox column. It uses the same
                        ' caret-at-start rule as Left.
                        intNewCol = 1    '行の先頭
                        ShowEditor(intNewRow, intNewCol)
                    End If

                Case Keys.End
                    If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                        If m_curCol = spdMeisai.ActiveSheet.ColumnCount - 1 Then Return e.Handled

                        If TypeOf sender Is GcTextBox Then
                            'カーソルの位置が末尾と選択始点が一致する場合右移動を行う
                            Dim cttl As GcTextBox = CType(sender, GcTextBox)
                            If cttl.SelectionStart = cttl.Text.Length And cttl.SelectionLength = 0 Then
                                'Pass          '---条件を省略---
                            Else
                                Return e.Handled
                            End If

                        ElseIf TypeOf sender Is GcNumber Then
                            'カーソルの位置が末尾と選択始点が一致する場合右移動を行う
                            Dim cttl As GcNumber = CType(sender, GcNumber)
                            If cttl.SelectionStart = cttl.Text.Length And cttl.SelectionLength = 0 Then
                                'Pass          '---条件を省略---
                            Else
                                Return e.Handled
                            End If
                        End If

                        e.Handled = True
                        HideEditor()
                        intNewRow = m_curRow
                        ' End sets intNewCol to ColumnCount - 1, which is 10 with the eleven
                        ' columns defined in SetSpdDefine. It uses the same caret-at-end rule as
                        ' Right.
                        intNewCol = spdMeisai.ActiveSheet.ColumnCount - 1   '行の最後
                        ShowEditor(intNewRow, intNewCol)
                    End If


            End Select


        Catch ex As Exception
            Dim errSt As StackFrame = New StackTrace().GetFrame(0)
            strErrdMsg = ex.Message & vbNewLine & vbNewLine &
                         errSt.GetMethod.ReflectedType.ToString & vbNewLine &
                         errSt.GetMethod.Name
        Finally
            If strErrdMsg <> "" Then
                MessageBox.Show(strErrdMsg, "現場別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return e.Handled
    End Function

    '****************************************************************************************************
    '*  共通 
    '****************************************************************************************************
    Private Sub txtItiranMstCd_SansyoSelected(ByRef sender As Object, ByVal Cd As String) _
                                                                   Handles txtItiranMstCd.SansyoSelected

        Dim tmpSheet As SheetView

        tmpSheet = spdMeisai.ActiveSheet

        Select Case m_curCol
            Case enmCol.HinCd
                tmpSheet.Cells(m_curRow, enmCol.HinNm).Text = txtItiranMstCd.m_Nm1
        End Select


        tmpSheet = Nothing

    End Sub


    '****************************************************************************************************
    '*  処理モードに関連する操作設定を行う 
    '****************************************************************************************************
    Private Sub InitControl(ByRef PO_ErrMsg As String)

        ' InitControl only clears PO_ErrMsg. bgWorkerKousin_RunWorkerCompleted calls it after a
        ' successful save.
        Try
            PO_ErrMsg = ""

        Catch ex As Exception
            Dim errSt As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine &
                         errSt.GetMethod.ReflectedType.ToString & vbNewLine &
                         errSt.GetMethod.Name
        End Try

    End Sub

    '****************************************************************************************************
    '*  各処理(functionキー &　メニューボタン) 
    '****************************************************************************************************
    '更新
    Protected Overrides Sub SubF5Syori()

        Dim strErrdMsg As String = ""
        Dim bgwStart As Boolean = False

        Try

            ' The editor is committed first, so a value still being typed is part of the check and
            ' the save.
            Call HideEditor()

            lblSetumei.Text = ""

            'マウスカーソルを待機カーソルへ
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()

            If Me.FncErrCheck_Kousin() < 0 Then
                Exit Sub
            End If

            bgwStart = True
            bgWorkerKousin.RunWorkerAsync()

        Catch ex As Exception
            Dim errSt As StackFrame = New StackTrace().GetFrame(0)
            strErrdMsg = ex.Message & vbNewLine & vbNewLine &
                         errSt.GetMethod.ReflectedType.ToString & vbNewLine &
                         errSt.GetMethod.Name
        Finally
            If strErrdMsg <> "" Then
                MessageBox.Show(strErrdMsg, "現場別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            'マウスカーソルを待機状態から元に戻す
            If bgwStart = False Then
                Me.Enabled = True
                Me.Cursor = Cursors.Default
                Ani_ProgressRev1.EndDsp()
            End If
        End Try
    End Sub


    '破棄 (処理モード変更 → 検索前
    Protected Overrides Sub SubF6Syori()

        Dim strErrdMsg As String = ""

        Try

            ' The editor is committed before the prompt. Answering No reopens it where the user
            ' was, or at row 0's product code if no cell was recorded.
            Call HideEditor()

            If MessageBox.Show("表示内容を破棄してよろしいですか？", "現場別商品単価登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.No Then
                If m_curRow < 0 Then
                    ShowEditor(0, enmCol.HinCd)
                Else
                    ShowEditor(m_curRow, m_curCol)
                End If
                Exit Try
            End If

            ' Init mode hides the grid group and reopens the key fields. The rows stay in the grid
            ' until the next load replaces them.
            SubChangeMode(MyMode.Init)

        Catch ex As Exception
            Dim errSt As StackFrame = New StackTrace().GetFrame(0)
            strErrdMsg = ex.Message & vbNewLine & vbNewLine &
                         errSt.GetMethod.ReflectedType.ToString & vbNewLine &
                         errSt.GetMethod.Name
        Finally
            If strErrdMsg <> "" Then
                MessageBox.Show(strErrdMsg, "現場別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
    '前
    Protected Overrides Sub SubF7Syori()
    End Sub
    '次
    Protected Overrides Sub SubF8Syori()
    End Sub
    '複写
    Protected Overrides Sub SubF9Syori()
        ' SubF9Syori copies the displayed prices to another site of the same customer. It
        ' validates the target code, then points m_genbaCd at the target. Each row is re-flagged
        ' and its Cnter re-mapped against the target's stored records, and the normal F5 save then
        ' writes them there.
        Dim strErrdMsg As String = ""
        Dim intRet As Integer
        Dim strInputGenbaCd As String
        Dim typTargetGenbaTnk As New CLS_M65_GenbaTnk.gtypGenbaTnk

        Try

            m_genbaCd_bakup = ""

            ' InputBox returns an empty string on Cancel, which ends the copy below without a
            ' message.
            strInputGenbaCd = InputBox("現在の内容をコピーしたい、コピー先の現場コードを指定してください", "コピー先現場コード指定")
            strInputGenbaCd = strInputGenbaCd.Trim

            If strInputGenbaCd = "" Then
                Return
            End If

            Try
                ' Numeric input is zero-padded to six digits: "123" becomes "000123". Text that
                ' Integer.Parse rejects, including numbers beyond the Integer range, is left as
                ' typed.
                Integer.Parse(strInputGenbaCd.Trim)
                strInputGenbaCd = strInputGenbaCd.PadLeft(6, "0"c)
            Catch ex As Exception
                ' Pass           '---省略---
            End Try

            ' Copying onto the site currently shown is refused with a message.
            If strInputGenbaCd = m_genbaCd Then
                strErrdMsg = "現在表示中ではない、別の現場コードを指定してください"
                Exit Try
            End If

            ' The search is limited to m_tokskCd, so only a site of the displayed customer passes.
            ' A result of 15 is shown as "site code not found". Any other non-zero result is shown
            ' as a retrieval failure.
            intRet = FK02.FK02_Search_Genba(m_tokskCd, strInputGenbaCd, False, FK02.FK02Siyokbn.SiyoAll)

            If intRet <> 0 Then
                If intRet = 15 Then
                    strErrdMsg = "指定された現場コードはありません"
                Else
                    strErrdMsg = "現場情報の取得に失敗しました"
                End If

                Exit Try
            End If

            FK01.FK01_WriteOpeLog("複写", "得意先コード: " & txtTokskCd.Text & _
                                        ", 複写元現場コード: " & m_genbaCd & _
                                        ", 複写先現場コード: " & strInputGenbaCd)

            ' The displayed site is kept before the confirmation. If the user declines, m_genbaCd
            ' is not yet changed, so the two codes stay equal.
            m_genbaCd_bakup = m_genbaCd

            If MessageBox.Show("現場名：" & FK02.gusrFK02_Genba.GENBA_NM1 & " " & FK02.gusrFK02_Genba.GENBA_NM2 &
                               vbNewLine & "現場コード：" & strInputGenbaCd &
                               vbNewLine & "に表示中の単価をコピーしてもよろしいですか？" & vbNewLine & vbNewLine &
                               "指定した現場に既に同じ商品の単価が登録されている場合は上書きされます",
                               "現場別商品単価登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then
                Exit Try
            End If

            ' From here KousinGenbaHinTnk reads m_genbaCd as the GENBA_CD of every record it
            ' builds. The save therefore goes to the target site.
            m_genbaCd = strInputGenbaCd

            With spdMeisai.ActiveSheet

                ' Each row's flag and counter as they were, put back if a lookup below fails.
                Dim objOld(.RowCount - 1, 1) As Object

                ' Every non-deleted row, whether loaded or typed, is marked changed so it is
                ' written to the target site. A row ticked for deletion is marked unchanged, so
                ' nothing is deleted at the target. The trailing blank row is skipped.
                For i As Integer = 0 To .RowCount - 2
                    objOld(i, 0) = .Cells(i, enmCol.HenkoFlg).Value
                    objOld(i, 1) = .Cells(i, enmCol.Cnter).Value
                    If CBool(.Cells(i, enmCol.DelBtn).Value) Then
                        .Cells(i, enmCol.HenkoFlg).Value = 0
                        Continue For
                    End If

                    .Cells(i, enmCol.HenkoFlg).Value = 1

                    ' Each product is looked up at the target site. When it is not found (15),
                    ' Cnter becomes -1 and the row is inserted there. When it is found, Cnter
                    ' takes the target record's CNTER and the row becomes an update, overwriting
                    ' that site's prices as the confirmation warns.
                    intRet = m_clsGenbaTnk.GetOneGenbaTnk(m_tokskCd, m_genbaCd, .Cells(i, enmCol.HinCd).Text, typTargetGenbaTnk, strErrdMsg)

                    If intRet <> 0 Then
                        If intRet = 15 Then
                            .Cells(i, enmCol.Cnter).Text = "-1"
                        Else
                            ' The rows and the site code are put back, so a later save writes
                            ' the displayed site as before.
                            For j As Integer = 0 To i
                                .Cells(j, enmCol.HenkoFlg).Value = objOld(j, 0)
                                .Cells(j, enmCol.Cnter).Value = objOld(j, 1)
                            Next j
                            m_genbaCd = m_genbaCd_bakup
                            m_genbaCd_bakup = ""
                            Exit Try
                        End If
                    Else
                        ' A found record's CNTER is stored as text. KousinGenbaHinTnk later reads
                        ' it back with CInt for the update.
                        .Cells(i, enmCol.Cnter).Text = typTargetGenbaTnk.CNTER.ToString
                    End If

                Next i

            End With

            'ユーザーへの操作メッセージを表示するタイミングはSubF5Syori()内部をご参照下さい
            SubF5Syori()

        Catch ex As Exception
            Dim errSt As StackFrame = New StackTrace().GetFrame(0)
            strErrdMsg = ex.Message & vbNewLine & vbNewLine &
                         errSt.GetMethod.ReflectedType.ToString & vbNewLine &
                         errSt.GetMethod.Name
        Finally
            If strErrdMsg <> "" Then
                MessageBox.Show(strErrdMsg, "現場別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '出力
    Protected Overrides Sub SubF10Syori()
        Dim strErrdMsg As String = ""
        Try
            ' SubF10Syori opens the output dialog modally, pre-filled with the current customer
            ' and site codes and with the two other codes cleared. F10 is marked in use while the
            ' dialog is open and reset to usable in Finally, even after an error.
            Dim frmM65_002 As New FRM_M65_002

            frmM65_002.txtTokskCd.Text = txtTokskCd.Text
            frmM65_002.txtTokskCd.CdCheck()
            frmM65_002.txtGenbaCd.Text = txtGenbaCd.Text
            frmM65_002.txtGenbaCd.CdCheck()
            frmM65_002.txtCd1.Text = ""
            frmM65_002.txtCd1.CdCheck()
            frmM65_002.txtCd2.Text = ""
            frmM65_002.txtCd2.CdCheck()
            SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.InUse)
            frmM65_002.ShowDialog(Me)
            frmM65_002.Dispose()

        Catch ex As Exception
            Dim errSt As StackFrame = New StackTrace().GetFrame(0)
            strErrdMsg = ex.Message & vbNewLine & vbNewLine &
                         errSt.GetMethod.ReflectedType.ToString & vbNewLine &
                         errSt.GetMethod.Name
        Finally
            If strErrdMsg <> "" Then
                MessageBox.Show(strErrdMsg, "現場別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
        End Try
    End Sub

    Protected Overrides Sub SubF11Syori()
    End Sub
    '****************************************************************************************************
    '*  関数名　：　更新画面 エラーチェック
    '*  機能　：　入力チェック
    '*  戻り値　：  0 = 入力OK
    '*  備考 
    '****************************************************************************************************
    Private Function FncErrCheck_Key() As Integer

        ' FncErrCheck_Key requires both key codes. The first empty one gets a message and focus.
        ' It returns 0 only when both are filled.
        Dim strErrdMsg As String = ""

        Try
            FncErrCheck_Key = -255

            If txtTokskCd.Text = "" Then
                MessageBox.Show("得意先を入力して下さい", "現場別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.ActiveControl = txtTokskCd
                Exit Try
            End If

            If txtGenbaCd.Text = "" Then
                MessageBox.Show("現場を入力して下さい", "現場別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.ActiveControl = txtGenbaCd
                Exit Try
            End If

            FncErrCheck_Key = 0

        Catch ex As Exception
            Dim errSt As StackFrame = New StackTrace().GetFrame(0)
            strErrdMsg = ex.Message & vbNewLine & vbNewLine &
                         errSt.GetMethod.ReflectedType.ToString & vbNewLine &
                         errSt.GetMethod.Name
        Finally
            If strErrdMsg <> "" Then
                MessageBox.Show(strErrdMsg, "現場別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function


    Private Function FncErrCheck_Kousin() As Integer

        Dim strErrdMsg As String = ""
        Dim intI As Integer
        Dim intRow As Integer = -1
        Dim intCol As Integer = -1

        Try
            ' The result stays -255 on every early exit. Exit Function inside the Try still runs
            ' Finally, which places the editor and shows the message.
            FncErrCheck_Kousin = -255

            With spdMeisai.ActiveSheet

                '明細行数
                If .RowCount = 0 Then
                    ' This branch only applies to a grid with no rows at all. The grid never
                    ' reaches zero rows after a completed load, which ends by appending a row.
                    strErrdMsg = "明細を1行以上入力して下さい。"
                    intRow = 0
                    intCol = enmCol.HinCd
                    Exit Function
                End If

                ' The loop stops before the last row, the trailing blank row. Only new rows (Cnter
                ' -1) not ticked for deletion are checked, so loaded rows are not re-validated.
                For intI = 0 To .RowCount - 2

                    If CBool(.Cells(intI, enmCol.DelBtn).Value) = True Then Continue For
                    If CInt(.Cells(intI, enmCol.Cnter).Value) <> -1 Then Continue For  '新規のみが対象

                    '商品コード
                    If .Cells(intI, enmCol.HinCd).Text = "" Then
                        strErrdMsg = "商品ｺｰﾄﾞを入力して下さい。"
                        intRow = intI
                        intCol = enmCol.HinCd
                        Exit Function
                    End If

                    'キー重複チェック
                    Dim intCompI As Integer
                    ' A new row's code is compared with every earlier row, loaded or new, ticked
                    ' or not. Example: row 1 loaded with "A001" and new row 3 also "A001" reports
                    ' a duplicate at row 3.
                    For intCompI = 0 To intI - 1
                        If .Cells(intCompI, enmCol.HinCd).Text = .Cells(intI, enmCol.HinCd).Text Then
                            strErrdMsg = "商品ｺｰﾄﾞが重複しています"
                            intRow = intI
                            intCol = enmCol.HinCd
                            Exit Function
                        End If
                    Next

                Next

            End With

            FncErrCheck_Kousin = 0

        Catch ex As Exception
            Dim errSt As StackFrame = New StackTrace().GetFrame(0)
            strErrdMsg = ex.Message & vbNewLine & vbNewLine &
                         errSt.GetMethod.ReflectedType.ToString & vbNewLine &
                         errSt.GetMethod.Name
        Finally
            ' When the error has a cell, the form is re-enabled so the editor can open at that
            ' cell before the message appears. strErrdMsg is then cleared so the message below is
            ' not shown twice.
            If intRow <> -1 And intCol <> -1 Then
                Me.Enabled = True   'メッセージ表示と入力可能に
                Me.ActiveControl = spdMeisai
                ShowEditor(intRow, intCol)

                'エラーならメッセージ表示
                If strErrdMsg <> "" Then
                    MessageBox.Show(strErrdMsg, "現場別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    strErrdMsg = ""
                End If
            End If

            'エラーならメッセージ表示
            If strErrdMsg <> "" Then
                MessageBox.Show(strErrdMsg, "現場別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Function

    '****************************************************************************************************
    '*  関数名　：　KousinGenbaHinTnk
    '*  機能　：　現場別商品単価登録
    '*  戻り値　：  0 = 処理成功
    '*  備考　：　
    '****************************************************************************************************
    Private Function KousinGenbaHinTnk() As Integer

        ' KousinGenbaHinTnk runs on the save worker thread and turns each changed row into one
        ' write instruction. Flag 1 with Cnter -1 and not ticked becomes Add. Flag 1 with a stored
        ' counter becomes Del if ticked, else Upd. A new row that is ticked, or any unflagged row,
        ' is left out. It returns 0 only if GenbaHinTnkWriteList succeeds.
        Dim strErrdMsg As String = ""
        Dim intRow As Integer
        Dim dtlWorkBuf As System.Collections.Generic.List(Of CLS_M65_GenbaTnk.gtypGenbaTnk)
        Dim udtWork As CLS_M65_GenbaTnk.gtypGenbaTnk
        dtlWorkBuf = New System.Collections.Generic.List(Of CLS_M65_GenbaTnk.gtypGenbaTnk)
        udtWork = New CLS_M65_GenbaTnk.gtypGenbaTnk

        Try
            KousinGenbaHinTnk = -255

            'Workings
            With spdMeisai.ActiveSheet

                '明細行
                For intRow = 0 To .RowCount - 2

                    ' The work record is reset for every row, so an instruction from the previous
                    ' row cannot carry over to a row that needs none.
                    udtWork.Initialize()

                    '変更Flgがある場合
                    If CInt(.Cells(intRow, enmCol.HenkoFlg).Value) = 1 Then

                        '新規追加 (Counter = -1)
                        If .Cells(intRow, enmCol.Cnter).Text = "-1" Then
                            '追加データで、削除にしている場合は対象外
                            If CBool(.Cells(intRow, enmCol.DelBtn).Value) = False Then
                                udtWork.KousinSiji = MstDef.defKousin.Add
                            End If
                        Else
                            If CBool(.Cells(intRow, enmCol.DelBtn).Value) = True Then
                                udtWork.KousinSiji = MstDef.defKousin.Del
                            Else
                                udtWork.KousinSiji = MstDef.defKousin.Upd
                            End If
                        End If

                    End If

                    '登録対象の場合
                    If udtWork.KousinSiji <> 0 Then

                        '得意先コード → Const
                        udtWork.TOKSK_CD = m_tokskCd
                        '現場コード → Const
                        udtWork.GENBA_CD = m_genbaCd
                        '商品コード
                        udtWork.HIN_CD = .Cells(intRow, enmCol.HinCd).Text

                        ' Delete instructions carry only the customer, site and product keys.
                        ' Prices, counter and input user are filled only for Add and Upd. An Add
                        ' therefore carries CNTER -1, and an Upd carries the counter held in the
                        ' grid.
                        If udtWork.KousinSiji = MstDef.defKousin.Add Or
                           udtWork.KousinSiji = MstDef.defKousin.Upd Then

                            '販売単価
                            udtWork.URI_TNK_NUKI = CDec(.Cells(intRow, enmCol.Hanb_InpTnk).Value)
                            '一括単価
                            udtWork.URI_TNK_NUKI_RENT = CDec(.Cells(intRow, enmCol.Rent_InpTnk).Value)
                            '日単価
                            udtWork.URI_TNK_NUKI_HI = CDec(.Cells(intRow, enmCol.Hi_InpTnk).Value)
                            '月単価
                            udtWork.URI_TNK_NUKI_TUKI = CDec(.Cells(intRow, enmCol.Tuki_InpTnk).Value)
                            '基本料
                            udtWork.URI_TNK_NUKI_KIHON = CDec(.Cells(intRow, enmCol.Kihon_InpTnk).Value)
                            '補償料
                            udtWork.URI_TNK_NUKI_HOSYO = CDec(.Cells(intRow, enmCol.Hosyo_InpTnk).Value)
                            'COunter
                            udtWork.CNTER = CInt(.Cells(intRow, enmCol.Cnter).Value)
                            '入力者
                            udtWork.INPMAN = gstrInpMan


                        End If

                        dtlWorkBuf.Add(udtWork)
                    End If
                Next intRow

            End With

            ' The instruction list is written in grid order. An empty list writes nothing and
            ' still counts as success.
            If GenbaHinTnkWriteList(dtlWorkBuf, strErrdMsg) < 0 Then Exit Try

            KousinGenbaHinTnk = 0

        Catch ex As Exception
            Dim errSt As StackFrame = New StackTrace().GetFrame(0)
            strErrdMsg = ex.Message & vbNewLine & vbNewLine &
                         errSt.GetMethod.ReflectedType.ToString & vbNewLine &
                         errSt.GetMethod.Name
        Finally
            If strErrdMsg <> "" Then
                MessageBox.Show(strErrdMsg, "現場別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

    Private Function GenbaHinTnkWriteList(ByRef PI_WriteData As System.Collections.Generic.List(Of CLS_M65_GenbaTnk.gtypGenbaTnk),
                                          ByRef PO_ErrMsg As String) As Integer

        Dim TransBegin As Boolean
        Dim i As Integer
        Dim WithData As CLS_M65_GenbaTnk.gtypGenbaTnk
        Dim Ret As Integer

        Try

            ' GenbaHinTnkWriteList writes all instructions inside one transaction on the GenbaTnk
            ' class's connection. Each write is logged before it runs. The first non-zero result
            ' stops the loop with the result still -255, so Finally rolls back every earlier
            ' write. A Nothing or empty list returns 0 without opening a transaction.
            GenbaHinTnkWriteList = -255
            PO_ErrMsg = ""
            If PI_WriteData Is Nothing Then
                GenbaHinTnkWriteList = 0
                Exit Try
            ElseIf PI_WriteData.Count = 0 Then
                GenbaHinTnkWriteList = 0
                Exit Try
            End If

            ' A transaction that fails to start leaves TransBegin False, so Finally makes no
            ' rollback call.
            If m_clsGenbaTnk.m_Com01.BeginTrans() <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            TransBegin = True

            For i = 0 To PI_WriteData.Count - 1

                WithData = PI_WriteData(i)

                Select Case WithData.KousinSiji

                    Case MstDef.defKousin.Del
                        ' The log takes the customer code from the text box but the site code from
                        ' the record. During an F9 copy, the logged site is therefore the target
                        ' site.
                        FK01.FK01_WriteOpeLog("削除", "得意先コード: " & txtTokskCd.Text & _
                                                      ", 現場コード: " & WithData.GENBA_CD & _
                                                      ", 商品コード: " & WithData.HIN_CD)
                        Ret = m_clsGenbaTnk.FncDelete(WithData, False, PO_ErrMsg)
                        If Ret <> 0 Then Exit Try

                    Case MstDef.defKousin.Add
                        FK01.FK01_WriteOpeLog("追加", "得意先コード: " & txtTokskCd.Text & _
                                                      ", 現場コード: " & WithData.GENBA_CD & _
                                                      ", 商品コード: " & WithData.HIN_CD)
                        Ret = m_clsGenbaTnk.FncInsert(WithData, False, PO_ErrMsg)
                        If Ret <> 0 Then Exit Try

                    Case MstDef.defKousin.Upd
                        FK01.FK01_WriteOpeLog("更新", "得意先コード: " & txtTokskCd.Text & _
                                                      ", 現場コード: " & WithData.GENBA_CD & _
                                                      ", 商品コード: " & WithData.HIN_CD)
                        Ret = m_clsGenbaTnk.FncUpdate(WithData, False, PO_ErrMsg)
                        If Ret <> 0 Then Exit Try

                End Select

            Next

            ' TransBegin is cleared only after a successful commit. A failed commit still has
            ' TransBegin True and a result of -255, so Finally rolls back.
            If m_clsGenbaTnk.m_Com01.Commit() <> 0 Then
                PO_ErrMsg = "コミットに失敗しました。"
                Exit Try
            End If
            TransBegin = False

            GenbaHinTnkWriteList = 0

        Catch ex As Exception
            Dim errSt As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine &
                         errSt.GetMethod.ReflectedType.ToString & vbNewLine &
                         errSt.GetMethod.Name
        Finally
            '正常終了以外でトランザクションが発生していればロールバック
            If GenbaHinTnkWriteList <> 0 And TransBegin Then
                m_clsGenbaTnk.m_Com01.RollBack()
                TransBegin = False
            End If
        End Try

    End Function
    Private Sub bgWorkerKousin_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgWorkerKousin.DoWork

        Try
            ' -255 is preset so that an exception before the assignment below still reports
            ' failure.
            e.Result = -255

            Dim intRet As Integer = -255

            ' KousinGenbaHinTnk returns 0 on success and -255 on any failure, so e.Result is one
            ' of those two values.
            intRet = KousinGenbaHinTnk()

            e.Result = intRet

        Catch ex As Exception
            ' e.Result stays -255, which RunWorkerCompleted treats as failure.
            MessageBox.Show(ex.Message, "現場別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

    End Sub

    Private Sub bgWorkerKousin_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) _
            Handles bgWorkerKousin.ProgressChanged

        ' Pass           '---省略---

    End Sub
    Private Sub bgWorkerKousin_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) _
            Handles bgWorkerKousin.RunWorkerCompleted

        Dim strErrdMsg As String = ""

        Try
            ' blnCopy is worked out before the site code is restored, because afterwards the two
            ' fields no longer differ. Example: displaying 000100 and copying to 000200 gives
            ' blnCopy True, and m_genbaCd goes back to 000100.
            Dim blnCopy As Boolean = (m_genbaCd_bakup <> "" AndAlso m_genbaCd <> m_genbaCd_bakup)
            If m_genbaCd_bakup <> "" Then
                m_genbaCd = m_genbaCd_bakup
                m_genbaCd_bakup = ""
            End If

            'エラー値の判定
            If CInt(e.Result) = -255 Then
                ' A -255 result goes to FK01_FncToTopGamenEx. Any other result returns the screen
                ' to Init mode, and a copy shows its own completion message.
                FK01.FK01_FncToTopGamenEx(Me.Handle, strErrdMsg)
            Else
                InitControl(strErrdMsg)
                SubChangeMode(MyMode.Init)
                If blnCopy Then MessageBox.Show("コピーしました", "現場別商品単価登録")
            End If


        Catch ex As Exception
            Dim errSt As StackFrame = New StackTrace().GetFrame(0)
            strErrdMsg = ex.Message & vbNewLine & vbNewLine &
                         errSt.GetMethod.ReflectedType.ToString & vbNewLine &
                         errSt.GetMethod.Name
        Finally
            ' The form is re-enabled here whatever the result. This ends the disabled period
            ' started in SubF5Syori.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
            If strErrdMsg <> "" Then
                MessageBox.Show(strErrdMsg, "現場別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub


    Private Sub btnKakutei_Click(sender As Object, e As EventArgs) Handles btnKakutei.Click
        SubModeKakutei()
    End Sub

    Private Sub SubModeKakutei()
        ' SubModeKakutei logs the search, checks the key fields and copies them into m_tokskCd and
        ' m_genbaCd. It then starts the load worker. If the check fails, Finally re-enables the
        ' form because the worker never started.
        Dim strErrdMsg As String = ""
        Dim bgwStart As Boolean = False

        Try

            lblSetumei.Text = ""

            'マウスカーソルを待機カーソルへ
            Me.Enabled = False          'マウスクリック等によるスプレッドの編集を防ぐため
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()

            ' 操作ログ出力
            FK01.FK01_WriteOpeLog("検索", "得意先コード: " & txtTokskCd.Text & ", 現場コード: " & txtGenbaCd.Text)

            'パラメータチェック
            If Me.FncErrCheck_Key() <> 0 Then
                Exit Try
            End If

            m_tokskCd = txtTokskCd.Text
            m_genbaCd = txtGenbaCd.Text


            'Worker Start
            bgwStart = True
            bgWorkerHyoji.RunWorkerAsync()


        Catch ex As Exception
            Dim errSt As StackFrame = New StackTrace().GetFrame(0)
            strErrdMsg = ex.Message & vbNewLine & vbNewLine &
                         errSt.GetMethod.ReflectedType.ToString & vbNewLine &
                         errSt.GetMethod.Name
        Finally
            If strErrdMsg <> "" Then
                MessageBox.Show(strErrdMsg, "現場別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            'マウスカーソルを待機状態から元に戻す
            If bgwStart = False Then
                Me.Enabled = True
                Me.Cursor = Cursors.Default
                Ani_ProgressRev1.EndDsp()
            End If

        End Try

    End Sub


    Private Sub bgWorkerHyoji_DoWork(ByVal sender As Object, ByVal e As ComponentModel.DoWorkEventArgs) Handles bgWorkerHyoji.DoWork

        ' This runs on the load worker thread. It sets the search conditions and fills m_GenbaTnk
        ' through GetGenbaTnk. A result of 15 is accepted as no matching data and reported as 0.
        ' Any other non-zero result leaves e.Result at -255.
        Dim strErrdMsg As String = ""

        Try
            e.Result = -255

            Dim intRet As Integer = -255

            ' The conditions are reset before each load, so a value from a previous search cannot
            ' remain in the query.
            m_clsGenbaTnk.m_Joken.Initialize()
            m_clsGenbaTnk.m_Joken.TokskCd = m_tokskCd
            m_clsGenbaTnk.m_Joken.GenbaCd = m_genbaCd

            intRet = m_clsGenbaTnk.GetGenbaTnk(m_GenbaTnk, strErrdMsg)

            If intRet <> 0 Then
                If intRet = 15 Then
                    e.Result = 0   '該当データ無し
                End If
                Exit Try
            End If

            e.Result = 0

        Catch ex As Exception
            Dim errSt As StackFrame = New StackTrace().GetFrame(0)
            strErrdMsg = ex.Message & vbNewLine & vbNewLine &
                         errSt.GetMethod.ReflectedType.ToString & vbNewLine &
                         errSt.GetMethod.Name
        Finally
            If strErrdMsg <> "" Then
                MessageBox.Show(strErrdMsg, "現場別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub


    Private Sub bgWorkerHyoji_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgWorkerHyoji.ProgressChanged

        ' Pass           '---省略---

    End Sub

    Private Sub bgWorkerHyoji_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorkerHyoji.RunWorkerCompleted

        ' On failure, InitErr mode disables the function keys before FK01_FncToTopGamenEx is
        ' called. On success, the grid is rebuilt from m_GenbaTnk, locked, given a trailing blank
        ' row and put in Kakutei mode.
        Dim strErrdMsg As String = ""

        Try
            'エラー値の判定
            If CInt(e.Result) < 0 Then
                Call SubChangeMode(MyMode.InitErr)

                FK01.FK01_FncToTopGamenEx(Me.Handle, strErrdMsg)
                Exit Try
            End If

            With spdMeisai.ActiveSheet

                ' Setting RowCount to 0 first discards every previous row and its cell settings.
                ' Only then is the new count applied.
                .RowCount = 0
                .RowCount = m_GenbaTnk.Count

                If .RowCount <> 0 Then
                    .Cells(0, enmCol.DelBtn, .RowCount - 1, enmCol.DelBtn).StyleName = C_STYLENAME_DELCHK
                    .Cells(0, enmCol.HinCd, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
                    .Cells(0, enmCol.Hanb_InpTnk, .RowCount - 1, enmCol.Hanb_InpTnk).StyleName = C_STYLENAME_TANKA
                    .Cells(0, enmCol.Rent_InpTnk, .RowCount - 1, enmCol.Rent_InpTnk).StyleName = C_STYLENAME_TANKA
                    .Cells(0, enmCol.Hi_InpTnk, .RowCount - 1, enmCol.Hi_InpTnk).StyleName = C_STYLENAME_TANKA
                    .Cells(0, enmCol.Tuki_InpTnk, .RowCount - 1, enmCol.Tuki_InpTnk).StyleName = C_STYLENAME_TANKA
                    .Cells(0, enmCol.Kihon_InpTnk, .RowCount - 1, enmCol.Kihon_InpTnk).StyleName = C_STYLENAME_TANKA
                    .Cells(0, enmCol.Hosyo_InpTnk, .RowCount - 1, enmCol.Hosyo_InpTnk).StyleName = C_STYLENAME_TANKA

                    'Set Data
                    For intRow As Integer = 0 To m_GenbaTnk.Count - 1

                        .Cells(intRow, enmCol.HinCd).Text = Trim(m_GenbaTnk(intRow).HIN_CD)
                        .Cells(intRow, enmCol.HinNm).Text = Trim(m_GenbaTnk(intRow).HIN_NM)
                        .Cells(intRow, enmCol.Hanb_InpTnk).Value = m_GenbaTnk(intRow).URI_TNK_NUKI
                        .Cells(intRow, enmCol.Rent_InpTnk).Value = m_GenbaTnk(intRow).URI_TNK_NUKI_RENT
                        .Cells(intRow, enmCol.Hi_InpTnk).Value = m_GenbaTnk(intRow).URI_TNK_NUKI_HI
                        .Cells(intRow, enmCol.Tuki_InpTnk).Value = m_GenbaTnk(intRow).URI_TNK_NUKI_TUKI
                        .Cells(intRow, enmCol.Kihon_InpTnk).Value = m_GenbaTnk(intRow).URI_TNK_NUKI_KIHON
                        .Cells(intRow, enmCol.Hosyo_InpTnk).Value = m_GenbaTnk(intRow).URI_TNK_NUKI_HOSYO
                        .Cells(intRow, enmCol.Cnter).Value = m_GenbaTnk(intRow).CNTER

                    Next
                    'Set Lock
                    If SetSpdCellLock(0, .RowCount - 1, strErrdMsg) < 0 Then
                        Exit Try
                    End If

                End If
            End With

            ' The blank entry row is appended even when no prices were found. A site with no
            ' prices then opens with row 0 ready for a new product code.
            If SpdAddRow() < 0 Then
                Exit Try
            End If

            ' The form is re-enabled before the focus changes below, because focus cannot move
            ' into controls of a disabled form. Finally repeats these three lines for the error
            ' paths.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()

            '先頭行にセット
            With spdMeisai
                ' The first call scrolls to the first non-frozen column at row 0. The second call
                ' then activates row 0, column 1.
                .ActiveSheet.SetActiveCell(0, spdMeisai.ActiveSheet.FrozenColumnCount)
                .ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)
                .ActiveSheet.SetActiveCell(0, 1)   '列１でないと、10列右送された表示を行うのが原因と思われる
                .ShowActiveCell(VerticalPosition.Bottom, HorizontalPosition.Right)
            End With
            grpMeisai.Visible = True
            ' For a loaded row 0 the product code is locked, so ShowEditor finds no editor and
            ' focuses the grid. For an empty site, row 0 is the blank row and gets the code
            ' editor.
            ShowEditor(0, enmCol.HinCd)
            ShowSetumei(0, enmCol.HinCd)

            'Change Mode (Kakutei)
            Call SubChangeMode(MyMode.Kakutei)

        Catch ex As Exception
            Dim errSt As StackFrame = New StackTrace().GetFrame(0)
            strErrdMsg = ex.Message & vbNewLine & vbNewLine &
                         errSt.GetMethod.ReflectedType.ToString & vbNewLine &
                         errSt.GetMethod.Name
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
            If strErrdMsg <> "" Then
                MessageBox.Show(strErrdMsg, "現場別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    Private Sub txtTokskCd_KeyDown(sender As Object, e As KeyEventArgs) Handles txtTokskCd.KeyDown
        ' Enter with a code moves to the next control. Enter on an empty field opens the lookup
        ' list, as F4 does.
        If e.KeyCode = Keys.Enter Then
            If txtTokskCd.Text <> "" Then
                Me.SelectNextControl(txtTokskCd, True, True, True, True)
            Else
                txtTokskCd.ShowSansyo(New KeyEventArgs(Keys.F4))
            End If
        End If
    End Sub
    Private Sub txtGenbaCd_KeyDown(sender As Object, e As KeyEventArgs) Handles txtGenbaCd.KeyDown
        ' The site field uses the same rule: Enter with a code moves on, and Enter on an empty
        ' field opens the lookup list.
        If e.KeyCode = Keys.Enter Then
            If txtGenbaCd.Text <> "" Then
                Me.SelectNextControl(txtGenbaCd, True, True, True, True)
            Else
                txtGenbaCd.ShowSansyo(New KeyEventArgs(Keys.F4))
            End If
        End If
    End Sub


    Private Sub txtGenbaCd_SansyoSelected(ByRef sender As Object, ByVal Cd As String) Handles txtGenbaCd.SansyoSelected

        ' Picking a site from the lookup list runs the validation directly and then starts the
        ' load at once, without the confirm button.
        txtGenbaCd_Validated(Nothing, Nothing)

        SubModeKakutei()

    End Sub
    Private Sub txtGenbaCd_Validated(sender As Object, e As EventArgs) Handles txtGenbaCd.Validated
        Dim errMsg As String = ""

        Try

            ' An empty site field skips the check. Otherwise the customer code is looked up. If
            ' the lookup fails, the customer field is cleared, so the following FncErrCheck_Key
            ' stops the load with a request to enter the customer.
            If txtGenbaCd.Text = "" Then Return

            '得意先マスタ
            If m_clsToksk.GetOneToksk(txtTokskCd.Text, errMsg, MstDef.defFindSiyoKbn.All) <> 0 Then
                ' A lookup failure message returned in errMsg is shown by Finally after the field
                ' is cleared.
                txtTokskCd.Text = ""
                Return
            End If

        Catch ex As Exception
            Dim errSt As StackFrame = New StackTrace().GetFrame(0)
            errMsg = ex.Message & vbNewLine & vbNewLine &
                         errSt.GetMethod.ReflectedType.ToString & vbNewLine &
                         errSt.GetMethod.Name
        Finally
            If errMsg <> "" Then
                MessageBox.Show(errMsg, "現場別商品単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

End Class
