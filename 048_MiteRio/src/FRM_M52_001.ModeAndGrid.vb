' Switches the form between the pnl1 grid panel and the pnlKobetu panel, and sets the states of
' function buttons F5 to F11 from the requested mode and the MDL_M52_Main.m_kengen* flags. On the
' grid (spdMaster), one floating editor control, m_curEditor, is laid over the active cell.
' EnterCell places it through ShowEditor, LeaveCell removes it through HideEditor, and scroll and
' resize events move it through ResizeEditor. These handlers share m_curRow, m_curCol, m_curEditor
' and m_SpdMouseDownFlg, so they rely on each other keeping those fields current. The panel
' methods call SubChangeMode(InitErr) before they rebuild anything and apply the real mode last,
' so a failure part way leaves every button disabled. Every method reports exceptions the same
' way, as one exclamation MessageBox shown from its Finally block.
Option Strict Off
Option Explicit On

Partial Public Class FRM_M52_001
    Inherits FRM_COM01_001

#Region "Windows フォーム デザイナで生成されたコード "

#End Region

#Region "変数宣言"
#End Region

#Region "初期処理"
    ''' <summary>
    ''' モード状態によって制御を行う
    ''' </summary>
    ''' <param name="PI_Mode">モード状態</param>
    ''' <remarks></remarks>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)

        ' ErrMsg stays empty on success. Both the Case Else branch and the Catch fill it, and the
        ' Finally block shows a box only when it is non-empty, so every exit path reports through
        ' one place.
        Dim ErrMsg As String = ""

        Try

            ' Each case sets F5–F11 through SyoriBtnChg from the base form. The two "Changed"
            ' cases touch only F5 and leave the other buttons as the previous Init or Edit mode
            ' set them, so they depend on that earlier call.
            Select Case PI_Mode
                ' InitErr hides both panels and disables all seven buttons, leaving nothing
                ' operable. ShowItiranPanel enters this state before rebuilding, and the Catch
                ' blocks of both Show methods fall back to it.
                Case MyMode.InitErr
                    '初期化失敗時
                    pnlKobetu.Visible = False
                    pnl1.Visible = False

                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F6, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F7, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F8, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F11, FRM_COM01_001.SyoriBtnState.OutOfUse)

                ' F6 and F8 are always usable here. F10 and btnHyoji follow m_kengenHyj, and F11
                ' follows m_kengenAdd. F5, F7 and F9 stay off until a row is changed.
                Case MyMode.ItiranInit
                    '一覧初期表示時
                    btnF8.Text = "個別表示"
                    If (MDL_M52_Main.m_kengenHyj = True) Then btnHyoji.Enabled = True Else btnHyoji.Enabled = False

                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F6, FRM_COM01_001.SyoriBtnState.CanUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F7, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F8, FRM_COM01_001.SyoriBtnState.CanUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    If (MDL_M52_Main.m_kengenHyj = True) Then
                        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, FRM_COM01_001.SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    End If
                    If (MDL_M52_Main.m_kengenAdd = True) Then
                        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F11, FRM_COM01_001.SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F11, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    End If

                ' F5 is only examined while it is disabled, so repeated change events after the
                ' first do nothing. Any one of the add, edit or delete flags is enough to enable
                ' it. For example, with only m_kengenDel True, F5 becomes CanUse.
                Case MyMode.ItiranChanged
                    '一覧変更後
                    If btnF5.Enabled = False Then
                        ' 追加・修正・削除権限があればF5を利用可にする
                        If (MDL_M52_Main.m_kengenAdd = True) Or (MDL_M52_Main.m_kengenEdt = True) Or (MDL_M52_Main.m_kengenDel = True) Then
                            SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, FRM_COM01_001.SyoriBtnState.CanUse)
                        Else
                            SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, FRM_COM01_001.SyoriBtnState.OutOfUse)
                        End If
                    End If

                ' The btnF8 caption flips between the two panels so that the same key returns to
                ' the other one. Here only F8, plus F10 when m_kengenHyj is True, is usable.
                Case MyMode.KobetuInit
                    '個別初期表示時
                    btnF8.Text = "一覧表示"

                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F6, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F7, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F8, FRM_COM01_001.SyoriBtnState.CanUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    If (MDL_M52_Main.m_kengenHyj = True) Then
                        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, FRM_COM01_001.SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    End If
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F11, FRM_COM01_001.SyoriBtnState.OutOfUse)

                ' In KobetuAdd, F5 depends only on m_kengenAdd. F6 and F8 are on, and F7, F9 and
                ' F11 are off regardless of the flags.
                Case MyMode.KobetuAdd
                    '個別追加モード時
                    If (MDL_M52_Main.m_kengenAdd = True) Then
                        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, FRM_COM01_001.SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    End If
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F6, FRM_COM01_001.SyoriBtnState.CanUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F7, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F8, FRM_COM01_001.SyoriBtnState.CanUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    If (MDL_M52_Main.m_kengenHyj = True) Then
                        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, FRM_COM01_001.SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    End If
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F11, FRM_COM01_001.SyoriBtnState.OutOfUse)

                ' F5 starts off in KobetuEdit and is only turned on by KobetuEditChanged. F9
                ' follows m_kengenDel and F11 follows m_kengenAdd.
                Case MyMode.KobetuEdit
                    '個別編集モード時
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F6, FRM_COM01_001.SyoriBtnState.CanUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F7, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F8, FRM_COM01_001.SyoriBtnState.CanUse)
                    If (MDL_M52_Main.m_kengenDel = True) Then
                        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, FRM_COM01_001.SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    End If
                    If (MDL_M52_Main.m_kengenHyj = True) Then
                        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, FRM_COM01_001.SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    End If
                    If (MDL_M52_Main.m_kengenAdd = True) Then
                        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F11, FRM_COM01_001.SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F11, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    End If

                ' F5 is enabled only when it is off and m_kengenEdt is True. Unlike ItiranChanged,
                ' this branch never turns F5 off.
                Case MyMode.KobetuEditChanged
                    '個別編集後
                    If btnF5.Enabled = False AndAlso MDL_M52_Main.m_kengenEdt = True Then
                        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, FRM_COM01_001.SyoriBtnState.CanUse)
                    End If

                Case Else
                    ' The message includes the numeric value of the mode, formatted with CStr, to
                    ' identify the bad argument. The box itself is raised in Finally.
                    ErrMsg = "入力パラメータが不正です。" & vbNewLine & _
                             "PI_Mode = " & CStr(PI_Mode) & _
                             "  SubChangeModeプロシージャ"
            End Select

            ' This line runs after every Select branch, including Case Else, and records the
            ' requested mode in m_mode.
            m_mode = PI_Mode

        Catch ex As Exception
            Dim st As New StackTrace()
            ' Frame 0 of a new StackTrace is the current method, so the message names this form's
            ' type and the method that failed. The same pattern repeats in each method below.
            Dim sf As StackFrame = st.GetFrame(0)
            ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                     sf.GetMethod().ReflectedType.ToString & vbNewLine & _
                     sf.GetMethod().Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' 一覧画面に移動する
    ''' </summary>
    ''' <returns>0：成功、-255：失敗</returns>
    ''' <remarks></remarks>
    Private Function ShowItiranPanel() As Integer

        Dim ErrMsg As String = ""
        ' The result stays -255 unless every step completes. Both the Exit Try after a failed
        ' SpdAddRow and any exception return it.
        Dim wRtn As Integer = -255

        Try
            ' m_curTaisyo is set first so that code consulting it already sees the grid side while
            ' the rebuild runs.
            m_curTaisyo = enmTaisyo.Itiran
            ' Every button is disabled during the rebuild. If a later step fails, they stay off.
            SubChangeMode(MyMode.InitErr)
            spdMaster.ActiveSheetIndex = 0

            '2012/05/30 設定ファイル読込処理追加
            Call ReadSetteiFile()

            'カラム表示設定
            SetColumnHyoji_Itiran()

            ' Resetting the search controls gives each visit to the grid panel the same blank
            ' starting condition.
            radSearchNm.Checked = True
            txtJoken.Text = ""
            lblCurrentName.Text = ""

            ' Every floating grid editor is hidden so that none left over from earlier editing
            ' remains drawn on top of the refreshed grid.
            txtItiranMstCd.Visible = False
            txtItiranCd.Visible = False
            txtItiranStr.Visible = False
            cboItiranCombo.Visible = False
            cboItiranTaniNm.Visible = False

            txtItiranHinBnr1.Visible = False
            txtItiranHinBnr2.Visible = False
            txtItiranHinBnr3.Visible = False
            txtItiranBugyoKmk.Visible = False
            txtItiranBugyoHjo.Visible = False
            txtItiranDaijinKmk.Visible = False
            txtItiranDaijinHjo.Visible = False
            txtItiranYayoiHjo.Visible = False

            ' RowCount 0 empties the sheet before SpdAddRow fills it. A negative result from
            ' SpdAddRow aborts, leaving InitErr in place and returning -255.
            spdMaster.ActiveSheet.RowCount = 0
            If SpdAddRow() < 0 Then Exit Try

            ' Scrolling first with Top/Left to the first unfrozen column puts the view at its
            ' top-left corner. The following Nearest move to column 2 then scrolls no further than
            ' needed.
            spdMaster.ActiveSheet.SetActiveCell(0, spdMaster.ActiveSheet.FrozenColumnCount)
            spdMaster.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Top, FarPoint.Win.Spread.HorizontalPosition.Left)

            spdMaster.ActiveSheet.SetActiveCell(0, 2)
            spdMaster.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)

            ' Setting m_curRow to -1 makes the next ShowEditor or EnterCell see a row change and a
            ' new cell. As a result SetCurrentName and ShowSetumei run even for row 0.
            m_curRow = -1

            ' The panel being shown is docked Fill and the other is undocked after hiding, so only
            ' one panel fills the form at a time.
            pnl1.Dock = System.Windows.Forms.DockStyle.Fill
            pnl1.Visible = True
            pnlKobetu.Visible = False
            pnlKobetu.Dock = System.Windows.Forms.DockStyle.None
            Me.ActiveControl = txtJoken

            ' The real mode is applied only after every earlier step succeeded, replacing the
            ' InitErr state set above.
            SubChangeMode(MyMode.ItiranInit)
            wRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                     sf.GetMethod().ReflectedType.ToString & vbNewLine & _
                     sf.GetMethod().Name
            ' On an exception the buttons return to the all-disabled state before the message is
            ' shown.
            SubChangeMode(MyMode.InitErr)
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return wRtn

    End Function

    ''' <summary>
    ''' 個別画面に移動する
    ''' </summary>
    ''' <param name="PI_Cd">表示するコード</param>
    ''' <returns>0：成功、-255：失敗</returns>
    ''' <remarks></remarks>
    Private Function ShowKobetuPanel(ByVal PI_Cd As String) As Integer

        Dim ErrMsg As String = ""
        ' As in ShowItiranPanel, the result is 0 only when the Try block runs to its end.
        Dim wRtn As Integer = -255

        Try
            ' Trimming means a code made only of spaces counts as empty and is not written into
            ' txtCd below.
            PI_Cd = Trim(PI_Cd)

            m_curTaisyo = enmTaisyo.Kobetu

            ' The controls are reset before the panel becomes visible, so stale values are never
            ' shown.
            KobetuInitContorl()

            ' This uses the GrapeCity IME component: the reading string produced while typing into
            ' txtNm1 is appended to txtKm.
            ImeComp.SetReadingStringOutput(txtNm1, New GrapeCity.Win.Editors.ReadingStringOutput(txtKm, GrapeCity.Win.Editors.ReadingStringOutputMode.Append))

            pnl1.Visible = False
            pnl1.Dock = System.Windows.Forms.DockStyle.None

            pnlKobetu.Dock = System.Windows.Forms.DockStyle.Fill
            pnlKobetu.Visible = True
            ' txtCd gets focus before the mode change so that, with no code given, the user starts
            ' typing there.
            Me.ActiveControl = txtCd

            SubChangeMode(MyMode.KobetuInit)
            ' When a code is supplied, it is placed in txtCd and focus moves forward to the next
            ' tab-stop control, as if the user had typed the code and tabbed on.
            If PI_Cd <> "" Then
                txtCd.Text = PI_Cd
                Me.SelectNextControl(txtCd, True, True, True, True)
            End If

            wRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                     sf.GetMethod().ReflectedType.ToString & vbNewLine & _
                     sf.GetMethod().Name
            SubChangeMode(MyMode.InitErr)

        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return wRtn

    End Function
#End Region

#Region "一覧画面のイベント設定"

    ''' <summary>
    ''' 表示ボタンをクリックする
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnHyoji_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHyoji.Click
        ' All work of the display button is delegated to FncShowItiran.
        FncShowItiran()
    End Sub

    ''' <summary>
    ''' マスターコードでDoubleClickを行う
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtItiranCd_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtItiranCd.DoubleClick
        ' A double-click on this floating editor takes the same path as the F8 action.
        SubF8Syori()
    End Sub

    ''' <summary>
    ''' スプレッドでDoubleClickを行う
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub spdMaster_CellDoubleClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles spdMaster.CellDoubleClick
        ' Only a double-click on column index 3 triggers SubF8Syori. Every other column is
        ' ignored.
        Select Case e.Column
            Case 3
                SubF8Syori()
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' スプレッドでクリックイベントを行う
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub spdMaster_ButtonClicked(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.EditorNotifyEventArgs) Handles spdMaster.ButtonClicked
        ' ButtonClicked fires for button and check cells. Column 2 only marks its row as changed,
        ' while columns 61 and 65 run an identical clearing sequence before marking the row.
        Select Case e.Column
            Case 2
                SetLineBackColor(e.Row)
                SubChangeMode(MyMode.ItiranChanged)
            Case 61
                '勤怠区分
                If CBool(spdMaster.ActiveSheet.Cells(e.Row, 61).Value) = False Then
                    '使用区分を非チェックにしたフィールドをクリア
                    spdMaster.ActiveSheet.Cells(e.Row, 62).Text = ""
                    spdMaster.ActiveSheet.Cells(e.Row, 64).Text = ""
                    spdMaster.ActiveSheet.Cells(e.Row, 63).Text = ""
                    spdMaster.ActiveSheet.Cells(e.Row, 65).Value = False
                End If
                ' This test is independent of column 61. Unchecking 65 while 61 stays checked
                ' clears only 66–68.
                If CBool(spdMaster.ActiveSheet.Cells(e.Row, 65).Value) = False Then
                    '有効期限を非チェックにしたフィールドをクリア
                    spdMaster.ActiveSheet.Cells(e.Row, 66).Text = ""
                    spdMaster.ActiveSheet.Cells(e.Row, 68).Text = ""
                    spdMaster.ActiveSheet.Cells(e.Row, 67).Text = ""
                End If
                '行のキー項目入力不能チェック
                SetLockCell_Syokeihi(e.Row)
                '行の背景色変更
                spdMaster.ActiveSheet.RowHeader.Rows(e.Row).BackColor = FK01.gcolorChangeRow
                ' 変更フラグセット
                spdMaster.ActiveSheet.Cells(e.Row, m_chgCol).Value = "1"
                SubChangeMode(MyMode.ItiranChanged)
            ' The block is repeated here so that 65 cannot stay checked while 61 is off: clicking
            ' 65 on such a row resets it to False and clears its dependent cells.
            Case 65
                '有効期限
                If CBool(spdMaster.ActiveSheet.Cells(e.Row, 61).Value) = False Then
                    '使用区分を非チェックにしたフィールドをクリア
                    spdMaster.ActiveSheet.Cells(e.Row, 62).Text = ""
                    spdMaster.ActiveSheet.Cells(e.Row, 64).Text = ""
                    spdMaster.ActiveSheet.Cells(e.Row, 63).Text = ""
                    spdMaster.ActiveSheet.Cells(e.Row, 65).Value = False
                End If
                If CBool(spdMaster.ActiveSheet.Cells(e.Row, 65).Value) = False Then
                    '有効期限を非チェックにしたフィールドをクリア
                    spdMaster.ActiveSheet.Cells(e.Row, 66).Text = ""
                    spdMaster.ActiveSheet.Cells(e.Row, 68).Text = ""
                    spdMaster.ActiveSheet.Cells(e.Row, 67).Text = ""
                End If
                '行のキー項目入力不能チェック
                SetLockCell_Syokeihi(e.Row)
                '行の背景色変更
                spdMaster.ActiveSheet.RowHeader.Rows(e.Row).BackColor = FK01.gcolorChangeRow
                ' 変更フラグセット
                spdMaster.ActiveSheet.Cells(e.Row, m_chgCol).Value = "1"
                SubChangeMode(MyMode.ItiranChanged)
        End Select
    End Sub

    ''' <summary>
    ''' 列幅が変化した時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub spdMaster_ColumnWidthChanged(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.ColumnWidthChangedEventArgs) Handles spdMaster.ColumnWidthChanged
        'フォーカスのあるテキストボックスを変換する
        ResizeEditor()
    End Sub

    ''' <summary>
    '''  行高さが変化した時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub spdMaster_RowHeightChanged(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.RowHeightChangedEventArgs) Handles spdMaster.RowHeightChanged
        'フォーカスのあるテキストボックスを変換する
        ResizeEditor()
    End Sub

    ''' <summary>
    ''' エンター時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub spdMaster_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles spdMaster.Enter
        'セル内部のエディタにフォーカスを設定する

        'ハイパーリンク押下によるセル移動で発生したエンターは内部のエディタにフォーカスを設定する必要がない
        If m_SpdMouseDownFlg = False Then
            '有効なエディタが存在する場合はそれにフォーカスをあて、そうでない場合は何もしない
            If m_curEditor IsNot Nothing Then
                ' The grid's focus is passed on only to an editor that can take it. Otherwise
                ' focus stays on spdMaster.
                If m_curEditor.Visible = True AndAlso m_curEditor.Enabled = True Then
                    Me.ActiveControl = m_curEditor
                End If
            End If
        End If

        ' The flag is cleared on every Enter, so only the one Enter directly after a MouseDown
        ' skips refocusing the editor.
        m_SpdMouseDownFlg = False

        ' ShowSetumei is called for the remembered cell even when it is not the cell that
        ' triggered Enter.
        ShowSetumei(m_curRow, m_curCol)

    End Sub

    ''' <summary>
    ''' 各セルにて、フォーカスがあたった時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub spdMaster_EnterCell(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.EnterCellEventArgs) Handles spdMaster.EnterCell
        ' EnterCell comes from a completed move, so a pending mouse-down mark must not suppress
        ' later focus changes.
        m_SpdMouseDownFlg = False

        ShowEditor(e.Row, e.Column)
        ' ShowEditor already sets m_curRow for an in-range cell, so this branch only runs when
        ' ShowEditor returned before updating m_curRow.
        If m_curRow <> e.Row Then       '行移動時
            SetCurrentName(e.Row)
        End If
    End Sub

    ''' <summary>
    ''' スプレッドでキーダウン時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub spdMaster_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles spdMaster.KeyDown
        ' All key handling is delegated to FncItiranKeyDown with the original arguments.
        FncItiranKeyDown(sender, e)
    End Sub

    ''' <summary>
    ''' 各セルにて、セル外に移動しようとする時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub spdMaster_LeaveCell(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.LeaveCellEventArgs) Handles spdMaster.LeaveCell
        m_SpdMouseDownFlg = False

        ' The floating editor is removed before the grid moves, and the EnterCell of the next cell
        ' places a fresh one.
        HideEditor(True)
    End Sub

    ''' <summary>
    ''' スプレッドが変化する時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub spdMaster_LeftChange(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.LeftChangeEventArgs) Handles spdMaster.LeftChange
        'フリーズセルより右が対象
        If m_curEditor IsNot Nothing AndAlso m_curCol >= spdMaster.ActiveSheet.FrozenColumnCount Then
            ResizeEditor()
        End If
    End Sub

    ''' <summary>
    ''' マウスダウン時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub spdMaster_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles spdMaster.MouseDown
        ' This flag lets the following Enter event know that a mouse press, not keyboard
        ' navigation, brought focus into the grid.
        m_SpdMouseDownFlg = True
    End Sub

    ''' <summary>
    ''' トップチェンジイベントでエディタのサイズを再計算します
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>フリーズセルより下が対象
    ''' 一行ごとのスクロール時
    ''' ・EnterCellイベントで新規行に入る
    ''' ・前の行が見えるようになる
    ''' ・このトップチェンジイベントが呼ばれる（前の行が見えるようになっているが、新規行に入っているためエディタは新規行の高さのまま）
    ''' ・以降一行ごとのスクロール毎にトップチェンジイベントが呼ばれる（スクロールしたら前の行が表示されるので）
    ''' ⇒ 余計なイベントが発生してマウスでのスクロールが遅くなるため、フォーカスがあたっている行数を超えて行スクロールしたときのみ呼ぶようにする
    ''' </remarks>
    Private Sub spdMaster_TopChange(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.TopChangeEventArgs) Handles spdMaster.TopChange
        ' This is the vertical counterpart of LeftChange. The remarks explain why rows above
        ' FrozenRowCount are skipped.
        If m_curEditor IsNot Nothing AndAlso m_curRow >= spdMaster.ActiveSheet.FrozenRowCount Then
            ResizeEditor()
        End If
    End Sub

    ''' <summary>
    ''' アクティブセルにエディタを配置する
    ''' </summary>
    ''' <param name="PI_Row">行</param>
    ''' <param name="PI_Col">列</param>
    ''' <remarks></remarks>
    Private Sub ShowEditor(ByVal PI_Row As Integer, ByVal PI_Col As Integer)

        Dim ErrMsg As String = ""

        Try
            Dim wSheet As FarPoint.Win.Spread.SheetView = spdMaster.ActiveSheet

            ' Out-of-range or negative indexes skip all work. The Finally block still runs and
            ' puts focus on spdMaster.
            If PI_Row < 0 Or wSheet.RowCount <= PI_Row Or
               PI_Col < 0 Or wSheet.ColumnCount <= PI_Col Then Exit Try

            If m_curRow <> PI_Row Then       '行移動時
                SetCurrentName(PI_Row)
            End If

            'カレントセルの再訪問でなければ
            If Not (m_curCol = PI_Col And m_curRow = PI_Row) Then

                m_curCol = PI_Col
                m_curRow = PI_Row

                ShowSetumei(PI_Row, PI_Col)
            End If

            'エディタを隠す（内部変数もクリア）
            m_curEditor = Nothing

            'アクティブセルに移動
            wSheet.SetActiveCell(PI_Row, PI_Col)
            ' The sheet is scrolled minimally so the cell is visible before its rectangle is
            ' measured further down.
            spdMaster.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)

            ' An empty m_trkCol cell marks a new row, which needs m_kengenAdd. An existing row
            ' needs m_kengenEdt, and its m_cdCol column never gets an editor. Each Exit Try leaves
            ' m_curEditor as Nothing, so the cell stays read-only and focus returns to the grid.
            If wSheet.Cells(PI_Row, m_trkCol).Text = "" Then
                If MDL_M52_Main.m_kengenAdd = False Then Exit Try
            Else                                    '変更行
                If MDL_M52_Main.m_kengenEdt = False Then Exit Try
                If PI_Col = m_cdCol Then Exit Try
            End If

            ' SetEditor chooses the editor for the current column. It may leave m_curEditor as
            ' Nothing, which the next test handles.
            SetEditor()     '該当列のエディタを表示

            'エディタを設定
            If m_curEditor Is Nothing Then Exit Try

            Dim wRect As Rectangle
            ' Select Case True picks the first TypeOf that matches. Only the cboItiranTaniNm combo
            ' is loaded from the cell, and other combos keep their current state.
            Select Case True
                Case TypeOf m_curEditor Is GrapeCity.Win.Editors.GcComboBox
                    If m_curEditor.Name = "cboItiranTaniNm" Then
                        'コンボ名称
                        m_curEditor.Text = wSheet.Cells(PI_Row, PI_Col).Text
                    End If
                ' CDec turns an empty cell value (Nothing) into 0, so the number editor opens at
                ' 0.
                Case TypeOf m_curEditor Is GrapeCity.Win.Editors.GcNumber
                    '数値
                    CType(m_curEditor, GrapeCity.Win.Editors.GcNumber).Value = CDec(wSheet.Cells(PI_Row, PI_Col).Value)
                ' Slashes are removed before loading, so cell text in yyyy/MM/dd form is given to
                ' the date editor as yyyyMMdd digits.
                Case TypeOf m_curEditor Is GrapeCity.Win.Editors.GcDateTime
                    '日付
                    CType(m_curEditor, GrapeCity.Win.Editors.GcDateTime).Text = Replace(wSheet.Cells(PI_Row, PI_Col).Text.Trim(), "/", "")
                Case Else
                    m_curEditor.Text = wSheet.Cells(PI_Row, PI_Col).Text
            End Select
            ' The editor is inset by 2 pixels on each side, so width and height shrink by 4. For
            ' example, a cell at (100, 40) sized 80×20 gives an editor at (102, 42) sized 76×16.
            wRect = SpdComm.GetCellRectangle(spdMaster, wSheet, PI_Row, PI_Col)
            m_curEditor.Top = wRect.Top + 2
            m_curEditor.Left = wRect.Left + 2
            m_curEditor.Width = wRect.Width - 4
            m_curEditor.Height = wRect.Height - 4
            ' The editor is brought to the front so it is drawn above the grid it overlays.
            m_curEditor.BringToFront()
            m_curEditor.Show()

            Me.ActiveControl = m_curEditor

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                     sf.GetMethod().ReflectedType.ToString & vbNewLine & _
                     sf.GetMethod().Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' Focus is settled here even after an early exit or an error: it goes to the editor
            ' when one is current, otherwise to spdMaster.
            If Not m_curEditor Is Nothing Then
                Me.ActiveControl = m_curEditor
            Else
                Me.ActiveControl = spdMaster
            End If
        End Try

    End Sub

    ''' <summary>
    ''' アクティブセルのエディタサイズを変更する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ResizeEditor()

        '現在のセル
        Dim wRect As Rectangle = SpdComm.GetCellRectangle(spdMaster, spdMaster.ActiveSheet, m_curRow, m_curCol)

        'エディタが表示されていない場合
        If wRect.Left <= 0 Or
            wRect.Top <= 0 Then
            '非表示にする（内部変数もクリアしてしまう）
            HideEditor(True)
            ' A cell rectangle with Left or Top of zero or less counts as not visible. The editor
            ' was just hidden, so there is nothing to reposition.
            Exit Sub
        End If

        ' With no current editor, for example after an earlier hide, ShowEditor rebuilds one for
        ' the remembered cell. This also reselects that cell and moves focus to it.
        If m_curEditor Is Nothing Then
            'エディタを再表示させる
            ShowEditor(m_curRow, m_curCol)
        Else
            ' This uses the same 2-pixel inset as ShowEditor, and the two must stay in step or the
            ' editor will jump when the grid scrolls.
            m_curEditor.Top = wRect.Top + 2
            m_curEditor.Left = wRect.Left + 2
            m_curEditor.Width = wRect.Width - 4
            m_curEditor.Height = wRect.Height - 4
        End If

    End Sub
#End Region

End Class
