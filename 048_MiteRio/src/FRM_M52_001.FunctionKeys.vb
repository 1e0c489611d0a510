' Handles the function keys of the product registration form in two views: the spreadsheet list
' (spdMaster, when m_curTaisyo is Itiran) and the single-product panel (Kobetu). F6 clears the
' current view, F8 switches views, F9 deletes the product shown, F10 opens a modal dialog, and F11
' either copies a list row or starts a new product from an existing code. Handlers share
' m_curTaisyo, m_curRow/m_curCol and the enabled state of btnF5, which gates the discard prompts.
' Most handlers gather any error into Msgstr and show it in Finally, after the form is re-enabled
' and the progress animation is ended. FncErrCheckItiran validates the grid rows and returns 0 or
' -255.
Option Strict On

Imports System.Console
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win
Imports GrapeCity.Win.Editors

Partial Public Class FRM_M52_001
    Inherits MiteRio.FRM_COM01_001

#Region "宣言"

#Region "画面定数宣言"
#End Region

#Region "画面変数宣言"

#End Region

#End Region

#Region "ボタン石化"
#Region "F6処理"
    '新規解除
    Protected Overrides Sub SubF6Syori()
        ' Collects error text; Finally shows a warning only when it is non-empty, so an empty
        ' string means success.
        Dim Msgstr As String
        Msgstr = ""
        Try
            Select Case m_curTaisyo
                Case enmTaisyo.Itiran
                    'hide
                    HideEditor(True)
                    ' The discard prompt appears only while btnF5 is enabled; Yes is the default
                    ' button here, unlike F8 and F9.
                    If Me.btnF5.Enabled Then
                        If MessageBox.Show("表示内容を破棄してよろしいですか？", "商品登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
                            ' On No, the editor reopens where it was; a negative m_curRow means no
                            ' cell is recorded, so it falls back to row 0, column 3.
                            If m_curRow < 0 Then
                                ShowEditor(0, 3)
                                Exit Sub
                            Else
                                ShowEditor(m_curRow, m_curCol)
                                Exit Sub
                            End If
                        End If
                    End If
                    '行クリア
                    spdMaster.ActiveSheet.RowCount = 0
                    ' Clearing RowCount leaves no rows, so one blank row is appended before row 0
                    ' can be made active.
                    SpdAddRow()
                    ' Activating the first unfrozen column with Top/Left scrolls the grid back to
                    ' its origin, then column 2 is activated with Nearest so the view does not
                    ' jump again.
                    spdMaster.ActiveSheet.SetActiveCell(0, spdMaster.ActiveSheet.FrozenColumnCount)
                    spdMaster.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
                    spdMaster.ActiveSheet.SetActiveCell(0, 2)
                    spdMaster.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)
                    ' Column 3 is the cell that F8 and FncErrCheckItiran read as the product code.
                    ShowEditor(0, 3)
                    lblSetumei.Text = ""
                    lblCurrentName.Text = ""
                    txtJoken.Text = ""

                    Me.ActiveControl = txtJoken

                    ' The mode change comes last, after the grid and labels are already reset.
                    Call SubChangeMode(MyMode.ItiranInit)
                Case enmTaisyo.Kobetu
                    If Me.btnF5.Enabled Then
                        ' Same confirmation as the list branch; on No, focus returns to the name
                        ' field and nothing is cleared.
                        If MessageBox.Show("表示内容を破棄してよろしいですか？", "商品登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
                            Me.ActiveControl = txtNm1
                            Exit Sub
                        End If
                    End If
                    ' The single-product controls are reinitialised and focus moves to the code
                    ' field before the mode switches to KobetuInit.
                    Call KobetuInitContorl()
                    Me.ActiveControl = txtCd

                    Call SubChangeMode(MyMode.KobetuInit)
            End Select
        Catch ex As Exception
            ' GetFrame(0) is the frame of this method, so the message names this class and this
            ' handler.
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            Msgstr = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            'catch、正常全てで処理
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            ' EndDsp runs on every exit path, including the early Exit Sub after the user answers
            ' No.
            Me.Ani_ProgressRev1.EndDsp()

            If Msgstr <> "" Then
                MessageBox.Show(Msgstr, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub
    '終了
    Protected Overrides Sub SubF7Syori()
    End Sub

#End Region

#Region "F8処理"
    '画面処理前処理
    Protected Overrides Sub SubF8Syori()
        Dim Msgstr As String
        Msgstr = ""
        Try
            '20200320 add.s
            If Me.btnF5.Enabled Then
                ' Default button is No here, so pressing Enter keeps the unsaved input.
                If MessageBox.Show("入力内容は登録されていません。破棄してもよろしいですか？", "商品登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                    ' On No, focus is restored: in the list the editor reopens at the active cell;
                    ' in the single view the code box gets focus if it is still editable,
                    ' otherwise the name box.
                    Select Case m_curTaisyo
                        Case enmTaisyo.Itiran
                            ShowEditor(spdMaster.ActiveSheet.ActiveRowIndex, spdMaster.ActiveSheet.ActiveColumnIndex)
                        Case enmTaisyo.Kobetu
                            If txtCd.ReadOnly = False Then
                                Me.ActiveControl = txtCd
                            Else
                                Me.ActiveControl = txtNm1
                            End If
                    End Select

                    Exit Sub
                End If
            End If
            '20200320 add.e
            Select Case m_curTaisyo
                Case enmTaisyo.Itiran
                    HideEditor(True)

                    '編集している行ある場合は編集している行の詳細に
                    If spdMaster.ActiveSheet.RowCount > m_curRow And m_curRow >= 0 Then
                        ' The code in column 3 of the edited row selects the product shown in the
                        ' single-product panel.
                        ShowKobetuPanel(SpdComm.GetCellValue_String(spdMaster.ActiveSheet, m_curRow, 3))
                    Else
                        ShowKobetuPanel("")
                    End If
                ' Any view other than the list switches back to the list.
                Case Else
                    ShowItiranPanel()
            End Select

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            Msgstr = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            'catch、正常全てで処理
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Me.Ani_ProgressRev1.EndDsp()

            If Msgstr <> "" Then
                MessageBox.Show(Msgstr, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub
#End Region

#Region "F9処理"
    '削除
    Protected Overrides Sub SubF9Syori()
        Dim Msgstr As String
        Msgstr = ""

        Try
            ' Default button is No, so a stray Enter does not delete.
            If MessageBox.Show("表示中の商品を削除してもよろしいですか？", "商品登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                Me.ActiveControl = txtNm1
                Exit Sub
            End If

            'hihyouzi
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            ' The operation log entry is written before the delete, so it records the code even if
            ' the delete then fails.
            FK01.FK01_WriteOpeLog("削除", "商品コード: " & txtCd.Text)

            ' A negative result stops the handler; Finally then shows whatever text Msgstr holds.
            If MDL_M52_Main.m_clsHin.FncDelete(txtCd.Text, True, Msgstr) < 0 Then
                Exit Sub
            End If

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            '単品表示へ
            ShowKobetuPanel("")

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            Msgstr = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            'catch、正常全てで処理
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Me.Ani_ProgressRev1.EndDsp()

            If Msgstr <> "" Then
                MessageBox.Show(Msgstr, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub
#End Region
#Region "F10処理"
    Protected Overrides Sub SubF10Syori()
        Dim frmWin As New FRM_M52_002

        ' F10 is marked in use while the modal dialog is open and set back to usable after it
        ' closes and is disposed.
        Call SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.InUse)
        frmWin.ShowDialog(Me)
        frmWin.Dispose()
        Call SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
    End Sub

#End Region

    Protected Overrides Sub SubF11Syori()
        Dim Msgstr As String
        Msgstr = ""
        Dim frm01 As FRM_M52_004 = Nothing
        Try

            ' In the list, F11 copies the active row into a new row; in the single view, it starts
            ' a new product based on the current one.
            Select Case Me.m_curTaisyo
                Case enmTaisyo.Itiran
                    Dim sp As SheetView = spdMaster.ActiveSheet
                    '最後の行
                    If sp.ActiveRowIndex = sp.RowCount - 1 Then
                        Exit Sub
                    End If
                    HideEditor(True)

                    ' The blank last row receives the copy of columns 3 to 131; for example, with
                    ' RowCount 10 and active row 4, row 4 is copied into row 9 and SpdAddRow then
                    ' appends row 10 as the new blank row.
                    Dim iAddRow As Integer = sp.RowCount - 1
                    Dim iRow As Integer = sp.ActiveRowIndex
                    For ic As Integer = 3 To 131
                        sp.Cells(iAddRow, ic).Value = sp.Cells(iRow, ic).Value
                    Next

                    If SpdAddRow() < 0 Then
                        Exit Sub
                    End If
                    ' The row header of the filled row is coloured with gcolorChangeRow to mark it
                    ' as edited.
                    sp.RowHeader.Rows(iAddRow).BackColor = FK01.gcolorChangeRow
                    ' Same two-step activation as in F6: scroll to the origin first, then bring
                    ' column 2 of the copied row into view.
                    spdMaster.ActiveSheet.SetActiveCell(iAddRow, spdMaster.ActiveSheet.FrozenColumnCount)
                    spdMaster.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
                    spdMaster.ActiveSheet.SetActiveCell(iAddRow, 2)
                    spdMaster.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)
                    ShowEditor(iAddRow, 3)
                    '設定名
                    ShowSetumei(iAddRow, 3)
                    sp = Nothing

                    Call SubChangeMode(MyMode.ItiranChanged)

                Case enmTaisyo.Kobetu
                    frm01 = New FRM_M52_004

                    ' The dialog is prefilled with the current code; only an OK result continues.
                    frm01.txtNewHinCd.Text = txtCd.Text

                    Call SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.InUse)
                    If frm01.ShowDialog(Me) <> DialogResult.OK Then
                        ' On cancel, the dialog is disposed and set to Nothing so Finally does not
                        ' dispose it again, and F11 is made usable again.
                        frm01.Dispose()
                        frm01 = Nothing
                        Call SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)
                        Exit Sub
                    End If

                    ' The panel keeps the copied field values but switches to new mode with the
                    ' code chosen in the dialog, and its maintenance date, input user and counter
                    ' are reset to the state of an unsaved product.
                    lblMode.Text = "新規"
                    lblMode.BackColor = FK01.gcolorModeNew
                    txtCd.Text = frm01.txtNewHinCd.Text
                    lblMntYmd.Text = ""
                    lblInpman.Text = ""
                    lblCnter.Text = "0回"
                    chkSyokeihiFl.Enabled = True
                    chkSyokeihiFl.BackColor = Color.Transparent
                    ' The handler is called directly with Nothing arguments so the controls that
                    ' depend on the checkbox match its current state.
                    Call chkSyokeihiFl_CheckedChanged(Nothing, Nothing)

                    ' Disposed here on success; setting it to Nothing keeps Finally from disposing
                    ' it a second time.
                    frm01.Dispose()
                    frm01 = Nothing

                    Call SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)

                    Me.ActiveControl = txtHinBnrCd1
                    Call SubChangeMode(MyMode.KobetuAdd)
            End Select

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            Msgstr = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            If Msgstr <> "" Then
                MessageBox.Show(Msgstr, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            ' Only an exception leaves frm01 set at this point, so this disposes the dialog on the
            ' error path.
            If Not frm01 Is Nothing Then
                frm01.Dispose()
                frm01 = Nothing
            End If
        End Try
    End Sub
#End Region

#Region "エラーチェック"
    ''' <summary>
    ''' Checks the grid rows before registration and stops at the first failure. It returns 0 when
    ''' every row passes and -255 otherwise. When the failure has a cell, that cell is opened in the
    ''' editor and the message is shown.
    ''' </summary>
    Private Function FncErrCheckItiran() As Integer
        Dim Msgstr As String
        Dim iRcnt As Integer
        Dim iErrRow As Integer = -1
        Dim iErrCol As Integer = -1
        Dim Data As List(Of CLS_M52_Hin.gtypHin)
        Dim bChg As Boolean, bChg_Jigyou As Boolean
        Dim lstJan As List(Of String)
        Data = New List(Of CLS_M52_Hin.gtypHin)

        Dim iRet As Integer
        ' Stays -255 unless the loop runs to the end.
        iRet = -255

        Msgstr = ""
        lstJan = New List(Of String)
        Try
            Dim sp As SheetView = spdMaster.ActiveSheet
            ' With add permission, the last row is the blank entry row and is skipped; without it,
            ' every row is checked. For example, RowCount 6 checks rows 0 to 4 or rows 0 to 5.
            Dim iMaxRow As Integer = sp.RowCount - 2
            '権限ない場合
            If MDL_M52_Main.m_kengenAdd = False Then
                iMaxRow = sp.RowCount - 1
            End If

            '新規
            For iRow As Integer = 0 To iMaxRow
                bChg = False
                bChg_Jigyou = False

                ' An empty m_trkCol cell marks a row that is not registered yet.
                If sp.Cells(iRow, m_trkCol).Text = "" Then
                    ' A new row that is also flagged for deletion is skipped entirely: bChg stays
                    ' False, so no field checks run.
                    If CBool(sp.Cells(iRow, m_delCol).Value) Then
                        '新規時削除はしない
                        GoTo NEXT_LOOP
                    End If
                    '新規行
                    bChg = True

                    '商品コード
                    If sp.Cells(iRow, m_cdCol).Text = "" Then
                        Msgstr = "商品ｺｰﾄﾞを入力して下さい。"
                        iErrRow = iRow
                        iErrCol = m_cdCol
                        GoTo ERR_EXIT
                    End If

                    ' The lookup condition is reset and both ends of the code range are set to
                    ' this one code, with every SiyoKbn value included.
                    Call MDL_M52_Main.m_clsHin.m_Joken.Initialize()
                    MDL_M52_Main.m_clsHin.m_Joken.SiyoKbn = MstDef.defFindSiyoKbn.All

                    MDL_M52_Main.m_clsHin.m_Joken.Cd1 = sp.Cells(iRow, m_cdCol).Text
                    MDL_M52_Main.m_clsHin.m_Joken.Cd2 = sp.Cells(iRow, m_cdCol).Text
                    iRcnt = MDL_M52_Main.m_clsHin.GetHin(Data, Msgstr)
                    ' A negative result exits without an error cell, so only the message is shown;
                    ' a result of exactly 0 takes the duplicate-code branch, and a positive count
                    ' lets the row continue.
                    If iRcnt < 0 Then
                        GoTo ERR_EXIT
                    ElseIf iRcnt = 0 Then
                        Msgstr = "指定されたｺｰﾄﾞは既に登録されています。" & vbCrLf & _
                               "同じｺｰﾄﾞで登録する事は出来ません。" & vbCrLf & vbCrLf & _
                               "画面に同じｺｰﾄﾞの商品が表示されていない場合は条件に一致しないか、他の端末で登録された可能性があります。" & vbCrLf & _
                               "他の端末で登録された可能性があります。" & vbCrLf & _
                               "検索条件を確認後、表示ボタンをクリックして再表示してください。"
                        iErrRow = iRow
                        iErrCol = m_cdCol
                        GoTo ERR_EXIT
                    End If

                    '大文字小文字チェック
                    iRcnt = MDL_M52_Main.m_clsHin.CheckCd_Lower(sp.Cells(iRow, m_cdCol).Text, Msgstr)
                    If iRcnt < 0 Then
                        ' -100 means a code differing only in letter case exists; other negative
                        ' results keep the message from CheckCd_Lower and have no error cell.
                        If iRcnt = -100 Then
                            Msgstr = "大文字・小文字違いの同じコードが登録済みのため、このコードは登録できません"
                            iErrRow = iRow
                            iErrCol = m_cdCol
                        End If
                        GoTo ERR_EXIT
                    End If

                    ' lstJan holds the codes of earlier new rows in this pass, compared without
                    ' regard to case, so two new rows cannot share a code; iRcnt is reused as the
                    ' index.
                    For iRcnt = 0 To lstJan.Count - 1
                        If lstJan(iRcnt).Trim.ToLower = sp.Cells(iRow, m_cdCol).Text.ToLower() Then
                            Msgstr = "指定されたｺｰﾄﾞの前に同じｺｰﾄﾞが指定されています。" & vbCrLf & _
                                     "同じｺｰﾄﾞで登録する事は出来ません。"
                            iErrRow = iRow
                            iErrCol = m_cdCol
                            GoTo ERR_EXIT
                        End If
                    Next

                    ' Recorded only after every check passes, so later rows are compared against
                    ' valid earlier codes.
                    lstJan.Add(sp.Cells(iRow, m_cdCol).Text)
                Else
                    ' A registered row flagged for deletion may be deleted only by the
                    ' OtherJigyoOK role, or when column 136 is blank, or when column 136 matches
                    ' the user's office; otherwise the delete cell is reported.
                    If CBool(sp.Cells(iRow, m_delCol).Value) Then
                        '削除される商品
                        If FK01.gstrInpYaku = FKDef.genmYaku.OtherJigyoOK OrElse _
                            sp.Cells(iRow, m_trkCol).Text = "" OrElse _
                            sp.Cells(iRow, 136).Text.Trim = "" OrElse _
                            FK01.gstrInpJigyou.Trim = sp.Cells(iRow, 136).Text.Trim Then
                        Else
                            '他事業所データの変更権限がないので削除できません
                            Msgstr = "他事業所データの変更権限がないので削除できません"

                            iErrRow = iRow
                            iErrCol = m_delCol
                            GoTo ERR_EXIT
                        End If
                    Else
                        ' A value of 1 in m_chgCol marks an edited row; unchanged rows get no
                        ' field checks.
                        If CInt(sp.Cells(iRow, m_chgCol).Value) = 1 Then
                            '更新行
                            bChg = True
                        Else
                            '変更項目なし
                        End If
                    End If
                End If


NEXT_LOOP:
                ' The field checks below run only for new rows and edited registered rows.
                If bChg Or bChg_Jigyou Then
                    '品名（漢字）
                    If sp.Cells(iRow, m_nmCol).Text = "" Then
                        Msgstr = "品名を入力して下さい。"
                        iErrRow = iRow
                        iErrCol = m_nmCol
                        GoTo ERR_EXIT
                    End If

                    '略名
                    If sp.Cells(iRow, m_rmCol).Text = "" Then
                        Msgstr = "商品略名を入力して下さい。"
                        iErrRow = iRow
                        iErrCol = m_rmCol
                        GoTo ERR_EXIT
                    End If

                    '分類コード１
                    If sp.Cells(iRow, 4).Text = "" Then
                        Msgstr = FK01.gstrHIN_BNR1 & "を入力して下さい。"
                        iErrRow = iRow
                        iErrCol = 4
                        GoTo ERR_EXIT
                    End If

                    '2020/02/12 受領権 add start ------------------------------------------->>>
                    '単品管理商品
                    If sp.Cells(iRow, 16).Text = "1" Then
                        '棚卸評価法を在庫単価固定
                        If CInt(sp.Cells(iRow, 42).Value) <> 3 Then
                            Msgstr = "単品管理する商品は棚卸評価法＝在庫単価のみ指定可能です"
                            iErrRow = iRow
                            iErrCol = 42
                            GoTo ERR_EXIT
                        End If
                    End If
                    '2020/02/12 受領権 add end <<<-------------------------------------------

                    '在庫管理要否を貸出中に変更できない
                    If sp.Cells(iRow, m_trkCol).Text <> "" AndAlso _
                        m_hinData(iRow).ZAIKO_YOUHI <> CInt(sp.Cells(iRow, 14).Value) Then
                        ' A non-zero result blocks the change; -255 keeps the text from
                        ' FncKasiCheck, and any other value gets the lending message. The error
                        ' cell is column 15.
                        iRcnt = FncKasiCheck(sp.Cells(iRow, 3).Text, Msgstr)
                        If iRcnt <> 0 Then
                            If iRcnt <> -255 Then
                                Msgstr = "貸出中のデータが存在する商品は在庫管理要否を変更できません"
                            End If
                            iErrRow = iRow
                            iErrCol = 15
                            GoTo ERR_EXIT
                        End If
                    End If

                    ' Users without the OtherJigyoOK role may add only for their own office
                    ' (column 29, new rows) and change only their own office's rows (column 136,
                    ' registered rows); both errors focus column 30.
                    If FK01.gstrInpYaku <> FKDef.genmYaku.OtherJigyoOK Then
                        '担当事業所
                        If sp.Cells(iRow, m_trkCol).Text = "" AndAlso _
                            sp.Cells(iRow, 29).Text.Trim <> "" AndAlso _
                            FK01.gstrInpJigyou.Trim <> sp.Cells(iRow, 29).Text.Trim Then
                            '他事業所データの変更権限がないので登録できません
                            Msgstr = "他事業所データの変更権限がないので登録できません"
                            iErrRow = iRow
                            iErrCol = 30
                            GoTo ERR_EXIT
                        End If
                        If sp.Cells(iRow, m_trkCol).Text <> "" AndAlso _
                            sp.Cells(iRow, 136).Text.Trim <> "" AndAlso _
                            FK01.gstrInpJigyou.Trim <> sp.Cells(iRow, 136).Text.Trim Then
                            '本部権限なし
                            Msgstr = "他事業所データの変更権限がないので変更できません"
                            iErrRow = iRow
                            iErrCol = 30
                            GoTo ERR_EXIT
                        End If
                    End If

                    ' When the checkbox in column 61 is on, the debit-account column required
                    ' depends on the accounting software: Bugyo_i column 62, Daijin 63, Yayoi 64;
                    ' any other software value has no check.
                    Select Case CInt(IIf(CBool(sp.Cells(iRow, 61).Value), 1, 0))
                        Case 1
                            'いらない?
                            Select Case FK01.gunyKAIKEI_SOFT
                                Case FKDef.genmKaikeiSoft.Bugyo_i
                                    '部門iの場合：勘定科目ｺｰﾄﾞ／部課ｺｰﾄﾞを設定する
                                    If sp.Cells(iRow, 62).Text.Trim = "" Then
                                        Msgstr = "借方科目を指定してください"
                                        iErrRow = iRow
                                        iErrCol = 62
                                        GoTo ERR_EXIT
                                    End If
                                Case FKDef.genmKaikeiSoft.Daijin
                                    If sp.Cells(iRow, 63).Text.Trim = "" Then
                                        Msgstr = "借方科目を指定してください"
                                        iErrRow = iRow
                                        iErrCol = 63
                                        GoTo ERR_EXIT
                                    End If
                                Case FKDef.genmKaikeiSoft.Yayoi
                                    If sp.Cells(iRow, 64).Text.Trim = "" Then
                                        Msgstr = "借方科目を指定してください"
                                        iErrRow = iRow
                                        iErrCol = 64
                                        GoTo ERR_EXIT
                                    End If
                            End Select

                    End Select

                    ' The same pattern for the sub-account when column 65 is checked: columns 66,
                    ' 67 or 68.
                    Select Case CInt(IIf(CBool(sp.Cells(iRow, 65).Value), 1, 0))
                        Case 1
                            'いらない
                            Select Case FK01.gunyKAIKEI_SOFT
                                Case FKDef.genmKaikeiSoft.Bugyo_i
                                    '補助科目を指定してください
                                    If sp.Cells(iRow, 66).Text.Trim = "" Then
                                        Msgstr = "補助科目を指定してください"
                                        iErrRow = iRow
                                        iErrCol = 66
                                        GoTo ERR_EXIT
                                    End If
                                Case FKDef.genmKaikeiSoft.Daijin
                                    If sp.Cells(iRow, 67).Text.Trim = "" Then
                                        Msgstr = "補助科目を指定してください"
                                        iErrRow = iRow
                                        iErrCol = 67
                                        GoTo ERR_EXIT
                                    End If
                                Case FKDef.genmKaikeiSoft.Yayoi
                                    If sp.Cells(iRow, 68).Text.Trim = "" Then
                                        Msgstr = "補助科目を指定してください"
                                        iErrRow = iRow
                                        iErrCol = 68
                                        GoTo ERR_EXIT
                                    End If
                            End Select
                    End Select

                End If


            Next iRow
            sp = Nothing
            ' Reaching the end of the loop is the only way iRet becomes 0.
            iRet = 0
            GoTo FUNC_EXIT
' Both labels land at the end of Try, so an error exit and a normal exit differ only in iRet.
ERR_EXIT:
FUNC_EXIT:
        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            Msgstr = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            ' With an error cell, the form is re-enabled and the grid takes focus before the
            ' editor opens at that cell; Msgstr is then cleared so the message is not shown twice.
            If iErrRow <> -1 And iErrCol <> -1 Then
                Me.Enabled = True
                Me.ActiveControl = spdMaster
                ShowEditor(iErrRow, iErrCol)
                If Msgstr <> "" Then
                    MessageBox.Show(Msgstr, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Msgstr = ""
                End If
            End If
            ' Messages without a cell, such as lookup failures and exceptions, are shown here.
            If Msgstr <> "" Then
                MessageBox.Show(Msgstr, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

        Return iRet
    End Function
#End Region


End Class '★★★クラス終わり★★★
