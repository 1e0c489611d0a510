' Handles keyboard and grid events for a detail-entry sheet (spd1/spd1_Main) that is edited
' through floating editor controls laid over its cells. On Space/F4 the code and name editors open
' a master search and write the chosen value back. Delete/Back clears a warehouse name, and
' Delete/plus reset a quantity's sign. Keys these handlers do not mark handled, and every grid
' key, go to FncItiranKeyDown. Grid events keep m_curRow, m_curCol and the editor in step:
' entering a cell shows the editor, while leaving a cell or sorting hides it, scrolling
' repositions it, and m_SpdMouseDownFlg stops a click from pulling focus onto the editor. The
' function-key overrides route F5, F6 and F8 to the form's update, clear and history routines, and
' two setup routines set input limits and register the sheet's named cell styles.
Imports MiteRio.FK01
Imports MiteRio.FKDef
Imports MiteRio.FK02
Imports MiteRio.FK08
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors

Partial Public Class FRM_D13_001
    Inherits FRM_COM01_001

#Region "定数定義"
    'ＣＯＮＳＴ

    '画面ID(サブ画面)

    'キーＰ　　＝全画面共通

    'HELPパラメータ　＝FRM_COM03_001

    '画面名称

    '-------------------------------------------------------------------------------
    ' ★共通定数（FKGYM000とFK*****（各画面）の値の一致必要）
    '-------------------------------------------------------------------------------

    '-------------------------------------------------------------------------------
    ' スタイル定数
    '-------------------------------------------------------------------------------

#End Region

#Region "変数定義"

    ' SPREAD明細部関連情報

    '入力ユーザー用明細

#End Region

#Region "コントロール"

#End Region

#Region "イベント関数"


#Region "品CD"
    '//==============================================================================
    '//　処理概要　：品CDエディタのKEYDOWNイベント
    '//
    '//　関数名　　：Private Sub txtEditorStr_Cd_KeyDown
    '//
    '//　戻り値　　：なし
    '//
    '//　機能　　　：キーPの場合は、マスタ検索を行う
    '//
    '//　備考　　　： 
    '//==============================================================================
    Private Sub txtEditorStr_Cd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtEditorStr_Cd.KeyDown

        Const THIS_METHOD_NAME As String = "txtEditorStr_Cd_KeyDown"

        ' WK_Message stays empty unless the Catch fills it, and the Finally shows it only when it
        ' is non-empty, so an exception is reported in a message box and never leaves the handler.
        Dim WK_Message As String = ""

        '項目毎追加項目（開始）------------------------------------------
        Dim intSyukkaIdx As Integer

        ' Work_Cd is captured before any search runs, so the text as typed becomes the search
        ' list's starting code, even if the editor changes later.
        Dim Work_Cd As String
        '項目毎追加項目（終了）------------------------------------------

        '項目毎追加項目（開始）--------------------------------------
        Work_Cd = txtEditorStr_Cd.Text
        '項目毎追加項目（終了）--------------------------------------

        Try

            ' Space and F4 both open the search, and the KeyPress handler also routes a full-width
            ' space here as Keys.Space.
            Select Case e.KeyCode
                Case Keys.Space, Keys.F4

                    '品ＣＤ（単記時）
                    '品ＣＤ（複数時）
                    Select Case CType(txtEditorStr_Cd.Tag, Integer)
                        ' The shared editor's Tag holds the fldId of the field it is showing, and
                        ' only the three AddLine product-code fields open the product search.
                        Case fldId.AddLine1_HIN_CD, fldId.AddLine2_HIN_CD, fldId.AddLine3_HIN_CD
                            ' On a read-only editor the key is not marked handled, so it falls
                            ' through to FncItiranKeyDown below.
                            If txtEditorStr_Cd.ReadOnly = False Then
                                ' Marking the key handled before the search stops the space from
                                ' being typed into the box and keeps it away from
                                ' FncItiranKeyDown, even when the search is cancelled.
                                e.Handled = True


                                '項目毎追加項目（開始）--------------------------------------

                                '売上日取得（※利用が必要な場合は記述）
                                With m_SpdInfo.Fld(fldId.SyukkaLstIdx)
                                    ' The cell position is the SyukkaLstIdx field's own Dan and
                                    ' Retu, with no current-row offset added; the integer read
                                    ' there indexes g_SyukkaData below, and an index outside that
                                    ' array throws into the Catch.
                                    intSyukkaIdx = SpdComm.GetCellValue_Integer(spd1_Main, .Dan, .Retu)
                                End With

                                ' The search condition is shared state, so it is reset first to
                                ' keep filters from an earlier search from carrying over.
                                gusrFK02_SearchCondHin.Initialize()

                                '現場で出荷した品のみを選択可能とするため、工事部別内部コードをセット
                                If gunyKNSK_INIT_URI_HIN = genmKnskInitUriHin.TanJigyou Then
                                    ' With the TanJigyou setting the search is limited to the
                                    ' shipment header's JIGYOU_CD, and with Toksk to the
                                    ' shipment's TOKSK_CD; any other setting adds neither filter.
                                    gusrFK02_SearchCondHin.JigyouCd = g_SyukkaData(intSyukkaIdx).JyuHd.JIGYOU_CD

                                ElseIf gunyKNSK_INIT_URI_HIN = genmKnskInitUriHin.Toksk Then
                                    gusrFK02_SearchCondHin.TokskCd = g_SyukkaData(intSyukkaIdx).TOKSK_CD
                                End If

                                '紐づく品を表示する
                                gusrFK02_SearchCondHin.Hyoji_SiteiSirsk = True
                                ' The text as typed is handed over as the code the search list
                                ' starts from.
                                gusrFK02_HinCdTop = Work_Cd

                                ' A result of 0 is taken as a selection made; any other result
                                ' leaves both the editor and the grid cell untouched.
                                If FK02_Search_Hin(txtEditorStr_Cd.Text, True, gusrFK02_SearchCondHin, FK02Siyokbn.SiyoOn) = 0 Then

                                    ' The whole chosen product record is kept in
                                    ' m_MeisaiInput_Hin, while the editor receives only its
                                    ' HIN_CD.
                                    m_MeisaiInput_Hin = gusrFK02_Hin

                                    With txtEditorStr_Cd
                                        .Text = gusrFK02_Hin.HIN_CD
                                        ' Modified is raised just before CellUpdateFromEditor and
                                        ' lowered right after it, so the written code counts as an
                                        ' edit for that one call only.
                                        .Modified = True
                                    End With

                                    ' Nothing is passed here, whereas pnlDenpyo_Spd_Leave passes
                                    ' Me.ActiveControl to the same routine.
                                    CellUpdateFromEditor(Nothing)
                                    txtEditorStr_Cd.Modified = False
                                End If


                                '項目毎追加項目（終了）--------------------------------------

                            End If
                    End Select
            End Select

            ' Any key not consumed above, including Space/F4 on other fields or on a read-only
            ' editor, goes to the shared list-key handler.
            If e.Handled = False Then

                FncItiranKeyDown(sender, e)

            End If

        Catch ex As Exception

            ' GetFrame(0) of a StackTrace built here is this method's own frame, so the message
            ' names the class and method where the error was caught.
            Dim thisMethod As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)

            WK_Message = ex.Message & vbCrLf & vbCrLf & _
                         thisMethod.GetMethod.ReflectedType.ToString & vbCrLf & _
                         thisMethod.GetMethod.Name

        Finally

            If WK_Message <> "" Then
                ' C_GAMEN_NAME is used as the caption so the user can tell which screen raised the
                ' error.
                MessageBox.Show(WK_Message, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' A full-width space arrives as a character rather than as Keys.Space, so it is swallowed here
    ''' and replayed as a Space KeyDown, opening the same search as a normal space.
    ''' </summary>
    Private Sub txtEditorStr_Cd_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtEditorStr_Cd.KeyPress

        '全角スペース入力時の対応（内部ログがつかえず対応もむずかしい為、方式変更(2017.06.30)）
        If CStr(e.KeyChar) = "　" Then
            e.Handled = True
            ' The synthetic KeyEventArgs carries no modifier keys, and its Handled value is not
            ' read back after the call.
            Dim EV As New System.Windows.Forms.KeyEventArgs(Keys.Space)
            txtEditorStr_Cd_KeyDown(sender, EV)

        End If

    End Sub

#End Region

#Region "品名"
    '//==============================================================================
    '//　処理概要　：品名エディタのKEYDOWNイベント
    '//
    '//　関数名　　：Private Sub txtEditorStr_Nm_KeyDown
    '//
    '//　戻り値　　：なし
    '//
    '//　機能　　　：キーPの場合は、マスタ検索を行う
    '//
    '//　備考　　　： 
    '//==============================================================================
    Private Sub txtEditorStr_Nm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtEditorStr_Nm.KeyDown

        Const THIS_METHOD_NAME As String = "txtEditorStr_Nm_KeyDown"
        Dim WK_Message As String = ""

        '項目毎追加項目（開始）------------------------------------------
        Dim intRow As Integer
        ' Both branches below depend on the grid cell behind the editor being editable, not on the
        ' editor's ReadOnly flag that the code handler checks.
        Dim blnEditable As Boolean = False
        Dim Souko_Cd As String
        '項目毎追加項目（終了）------------------------------------------

        Try

            '項目毎追加項目（開始）------------------------------------------
            'カーソル行の先頭の行数を取得
            intRow = m_curRow - (m_curRow Mod m_SpdInfo.DanSuu)


            ' intRow, set just above, is the first grid row of the record block holding the
            ' cursor; with DanSuu 2 and m_curRow 5 it is 5 - (5 Mod 2) = 4, and adding the field's
            ' Dan gives the actual cell row.
            With m_SpdInfo.Fld(CType(txtEditorStr_Nm.Tag, Integer))
                ' Editability is read from the sheet cell so that locked rows ignore search and
                ' clear keys even though the editor itself accepts input.
                blnEditable = SpdComm.GetCellState_Editable(spd1_Main, intRow + .Dan, .Retu)
            End With
            '項目毎追加項目（終了）------------------------------------------

            Select Case e.KeyCode
                Case Keys.Space, Keys.F4

                    Select Case CType(txtEditorStr_Nm.Tag, Integer)
                        ' Only the warehouse-name field responds to Space/F4, and on any other
                        ' field the key passes on.
                        Case fldId.SOUKO_RM '倉庫名
                            If blnEditable = True Then
                                e.Handled = True

                                '項目毎追加項目（開始）------------------------------------------

                                With m_SpdInfo.Fld(fldId.SOUKO_CD)
                                    ' The search starts from the SOUKO_CD already on the same
                                    ' record block, not from the name typed into the editor.
                                    Souko_Cd = SpdComm.GetCellValue_String(spd1_Main, intRow + .Dan, .Retu)
                                End With

                                ' A result of 0 means a warehouse was picked: the full record is
                                ' kept in m_MeisaiInput_Souko and only its SOUKO_RM is written to
                                ' the editor and the cell.
                                If FK02_Search_Souko(Souko_Cd, True, FK02Siyokbn.SiyoOn) = 0 Then
                                    m_MeisaiInput_Souko = gusrFK02_Souko
                                    With txtEditorStr_Nm
                                        .Text = m_MeisaiInput_Souko.SOUKO_RM
                                        .Modified = True
                                    End With

                                    CellUpdateFromEditor(Nothing)
                                    txtEditorStr_Nm.Modified = False
                                End If

                                '項目毎追加項目（終了）------------------------------------------

                            End If
                    End Select

                ' On a non-empty editable warehouse name, Delete or Back clears the whole
                ' selection at once, resetting the stored record and emptying the name instead of
                ' deleting one character.
                Case Keys.Delete, Keys.Back

                    Select Case CType(txtEditorStr_Nm.Tag, Integer)
                        Case fldId.SOUKO_RM '倉庫名
                            If blnEditable = True Then
                                ' An already empty name is left alone, so the key goes on to
                                ' FncItiranKeyDown.
                                If txtEditorStr_Nm.Text <> "" Then
                                    e.Handled = True
                                    '項目毎追加項目（開始）------------------------------------------

                                    m_MeisaiInput_Souko.Initialize()

                                    With txtEditorStr_Nm
                                        .Text = ""
                                        .Modified = True
                                    End With

                                    CellUpdateFromEditor(Nothing)
                                    txtEditorStr_Nm.Modified = False

                                    '項目毎追加項目（終了）--------------------------------------

                                End If
                            End If
                    End Select

                ' F3 has an empty case, so it is not marked handled and reaches FncItiranKeyDown
                ' like any unmatched key.
                Case Keys.F3

            End Select

            If e.Handled = False Then
                FncItiranKeyDown(sender, e)
            End If

        Catch ex As Exception

            Dim thisMethod As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)

            WK_Message = ex.Message & vbCrLf & vbCrLf & _
                         thisMethod.GetMethod.ReflectedType.ToString & vbCrLf & _
                         thisMethod.GetMethod.Name

        Finally

            If WK_Message <> "" Then
                MessageBox.Show(WK_Message, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If
        End Try
    End Sub
#End Region

#Region "数量"

    ''' <summary>
    ''' Serves both KeyDown and the editor's KeyDownArrow. Nothing here sets e.Handled, so after any
    ''' sign change every key still reaches FncItiranKeyDown.
    ''' </summary>
    Private Sub txtEditorNum_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtEditorNum.KeyDown, txtEditorNum.KeyDownArrow

        Const THIS_METHOD_NAME As String = "txtEditorNum_KeyDown"
        Dim WK_Message As String = ""

        Try
            Select Case e.KeyCode
                ' Delete or Back returns the sign to Positive only when the selection equals the
                ' whole text; for example, deleting a fully selected "-12" leaves no stray minus,
                ' while deleting one digit keeps it. Empty text with an empty selection also
                ' matches.
                Case Keys.Delete, Keys.Back    'KEY = Delete or Back-Space

                    With txtEditorNum

                        '選択された文字列と実際に入力されている文字列が一致(範囲選択)している場合にマイナスをクリア
                        If .SelectedText = .Text Then

                            'マイナスクリア
                            Select Case CType(txtEditorNum.Tag, Integer)
                                ' Only the KON_HENK_SUR quantity field has its sign reset, and
                                ' other numeric fields sharing this editor keep theirs.
                                Case fldId.KON_HENK_SUR  '数量
                                    '単価金額マイナスクリア
                                    If .ValueSign <> ValueSignControl.Positive Then
                                        '符号をプラスに
                                        .ValueSign = ValueSignControl.Positive
                                    End If

                            End Select
                        End If
                    End With

                ' Keys.Add is the keypad plus and Oemplus the main-keyboard plus; either one
                ' forces a KON_HENK_SUR value positive and leaves the key unhandled.
                Case Keys.Add, Keys.Oemplus ' [ + ], [ テンキー + ]
                    'プラス

                    With txtEditorNum
                        'プラス入力
                        Select Case CType(txtEditorNum.Tag, Integer)
                            Case fldId.KON_HENK_SUR  '数量
                                If .ValueSign <> ValueSignControl.Positive Then
                                    '符号をプラスに
                                    .ValueSign = ValueSignControl.Positive
                                End If

                        End Select

                    End With


            End Select

            ' This is the same hand-off as the other editors, so cursor and function keys behave
            ' alike whichever editor has focus.
            If e.Handled = False Then
                FncItiranKeyDown(sender, e)
            End If

        Catch ex As Exception

            Dim thisMethod As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)

            WK_Message = ex.Message & vbCrLf & vbCrLf & _
                         thisMethod.GetMethod.ReflectedType.ToString & vbCrLf & _
                         thisMethod.GetMethod.Name

        Finally

            ' Errors are reported the same way as in the other handlers: one message box, with the
            ' exception not rethrown.
            If WK_Message <> "" Then
                MessageBox.Show(WK_Message, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

#End Region

#Region "Spreadコントロール"
    ''' <summary>
    ''' A sort moves rows under the cursor, so the cursor is re-read from the sheet's active cell,
    ''' the editor (hidden by AutoSortingColumn) is shown again there, and the detail area is
    ''' refreshed for that row.
    ''' </summary>
    Private Sub spd1_AutoSortedColumn(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.AutoSortedColumnEventArgs) Handles spd1.AutoSortedColumn
        '//==============================================================================
        '//　処理概要　：ソート後のイベント
        '//
        '//　関数名  　: Private Sub spd1_AutoSortedColumn
        '//
        '//　戻り値  　：なし
        '//
        '//　機能  　  ：ソート後に、編集コントロールの位置を再調整する
        '//
        '//  備考        ：
        '//==============================================================================

        '//-- カーソル位置を保持
        m_curRow = spd1_Main.ActiveRowIndex
        ' m_curRow and m_curCol are stored before ShowEditor because the scroll and panel handlers
        ' read these fields later.
        m_curCol = spd1_Main.ActiveColumnIndex

        '//-- セルエディタを表示
        ShowEditor(m_curRow, m_curCol, True)

        '//-- 詳細項目更新
        Call RefreshSyousai(spd1_Main.ActiveRowIndex)

    End Sub
    ''' <summary>
    ''' Hides the editor before the rows are reordered, passing False, whereas LeaveCell passes True
    ''' to the same routine.
    ''' </summary>
    Private Sub spd1_AutoSortingColumn(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.AutoSortingColumnEventArgs) Handles spd1.AutoSortingColumn
        '//==============================================================================
        '//　処理概要　：ソート前のイベント
        '//
        '//　関数名  　：Private Sub spd1_AutoSortingColumn
        '//
        '//　戻り値  　：なし
        '//
        '//　機能  　  ：ソート前にオートフィルタアイコンを非表示にする
        '//
        '//  備考        ：
        '//==============================================================================

        '//-- セルエディタ非表示
        HideEditor(False)

    End Sub
    ''' <summary>
    ''' Double-clicking a data cell acts like pressing F8, while double-clicks on the column header
    ''' are ignored here.
    ''' </summary>
    Private Sub spd1_CellDoubleClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles spd1.CellDoubleClick
        'ヘッダー部分を除く

        '//--------------------基本共通処理

        If e.ColumnHeader = False Then
            SubF8Syori()
        End If

    End Sub


    Private Sub spd1_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles spd1.EnabledChanged

        '項目毎追加項目（開始）------------------------------------------

        '項目毎追加項目（終了）------------------------------------------

    End Sub

    ''' <summary>
    ''' When the grid gets focus by keyboard, focus moves on to the current editor if it is visible
    ''' and enabled; after a mouse click the flag keeps focus on the grid so that an unusable editor
    ''' cannot lock the user out.
    ''' </summary>
    Private Sub spd1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles spd1.Enter
        'スプレッドシートはフォーカスが当たると艦隊よりも早く背景色を変更してしまう為、
        'それをオーバーライドしてエディタと連動して色を変更するようにしようとしたが、
        '下記コードでエディタにフォーカスが移動するだけでは、処理の終端でスプレッドシートがフォーカスを奪ってしまう。
        'コードがある方がいいのか？


        '//-- 最終的にはセルエディタにフォーカスを持っていく
        '//   マウスダウンした時はフォーカスを持っていかない（セルエディタが使用不可時は操作不能になる為）
        If m_SpdMouseDownFlg = False Then
            ' m_curEditor is Nothing until an editor has been shown, so this check avoids a null
            ' reference on the first entry.
            If Not m_curEditor Is Nothing Then
                If m_curEditor.Visible = True AndAlso m_curEditor.Enabled = True Then
                    m_curEditor.Focus()
                End If
            End If
        End If


        ' The flag is cleared on every Enter, so a click affects only the focus change it caused.
        m_SpdMouseDownFlg = False

    End Sub
    Private Sub spd1_EnterCell(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.EnterCellEventArgs) Handles spd1.EnterCell
        '//==============================================================================
        '//　処理概要　：セル移動直後のイベント
        '//
        '//　関数名  　：Private Sub spd1_EnterCell
        '//
        '//　戻り値  　：なし
        '//
        '//　機能  　  ：セルエディタの表示機能を呼び出す
        '//
        '//  備考        ：
        '//==============================================================================

        m_SpdMouseDownFlg = False
        ' Clearing the flag on each cell move, then showing the editor at the entered cell, means
        ' only a click directly followed by the grid's Enter keeps focus off the editor.
        ShowEditor(e.Row, e.Column, True)
    End Sub
    Private Sub spd1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles spd1.KeyDown
        ' Grid keys go to the same handler that receives the editors' unhandled keys, so
        ' navigation works the same with focus on the grid or on an editor.
        FncItiranKeyDown(sender, e)
    End Sub
    Private Sub spd1_LeaveCell(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.LeaveCellEventArgs) Handles spd1.LeaveCell
        '//==============================================================================
        '//　処理概要　：セルから離れる直前の発生するイベント
        '//
        '//　関数名  　：Private Sub spd1_LeaveCell
        '//
        '//　戻り値  　：なし
        '//
        '//　機能  　  ：入力セルの表示/非表示
        '//
        '//  備考        ：
        '//==============================================================================
        m_SpdMouseDownFlg = False
        ' The editor is hidden before the cursor moves, and EnterCell shows it again at the new
        ' cell.
        HideEditor(True)
    End Sub
    Private Sub spd1_LeftChange(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.LeftChangeEventArgs) Handles spd1.LeftChange
        '//==============================================================================
        '//　処理概要　：水平スクロール直後のイベント
        '//
        '//　関数名  　: Private Sub spd1_LeftChange
        '//
        '//　戻り値  　：なし
        '//
        '//　機能  　  ：編集コントロールの位置を再調整する
        '//
        '//  備考        ：
        '//==============================================================================
        If m_curEditor IsNot Nothing Then
            ' Frozen columns do not move on horizontal scroll, so only an editor sitting right of
            ' them is repositioned; with FrozenColumnCount 2, column 1 stays put while column 3 is
            ' resized.
            If m_curCol >= spd1_Main.FrozenColumnCount Then
                '再表示
                Call ResizeEditor()
            End If
        End If

    End Sub
    Private Sub spd1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles spd1.MouseDown
        ' This flag is read by spd1_Enter, which fires after the mouse press when the grid did not
        ' already have focus.
        m_SpdMouseDownFlg = True
    End Sub
    Private Sub spd1_TopChange(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.TopChangeEventArgs) Handles spd1.TopChange
        '//==============================================================================
        '//　処理概要　：垂直スクロール直後のイベント
        '//
        '//　関数名  　: Private Sub spd1_TopChange
        '//
        '//　戻り値  　：なし
        '//
        '//　機能  　  ：編集コントロールの位置を再調整する
        '//
        '//  備考        ：
        '//==============================================================================

        If m_curEditor IsNot Nothing Then
            ' Frozen rows stay in place on vertical scroll, so only an editor below them is
            ' repositioned, just as LeftChange does for columns.
            If m_curRow >= spd1_Main.FrozenRowCount Then
                '再表示
                Call ResizeEditor()
            End If
        End If
    End Sub

#End Region

#Region "Panel系コントロール"

    '//==============================================================================
    '//　処理概要　：帳票エリアのEnterイベント（画面下側設定項目エリア）
    '//
    '//　関数名  　: Private Sub pnlDenpyo_Spd_Enter
    '//
    '//　戻り値  　：なし
    '//
    '//　機能  　  ：
    '//
    '//  備考        ：
    '//==============================================================================
    Private Sub pnlDenpyo_Spd_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlDenpyo_Spd.Enter

        ' An empty first argument is passed together with the current cell when the detail panel
        ' gains focus.
        Call ShowSetumei("", m_curRow, m_curCol)

    End Sub

    '//==============================================================================
    '//　処理概要　：帳票エリアのLeaveイベント（画面下側設定項目エリア）
    '//
    '//　関数名  　: Private Sub pnlDenpyo_Spd_Leave
    '//
    '//　戻り値  　：なし
    '//
    '//　機能  　  ：Enterイベントにて表示させたデータエディタが起動したままの状態になる場合がある為、
    '//              一旦消して、場所を移動するようにする。
    '//
    '//  備考        ：
    '//==============================================================================
    Private Sub pnlDenpyo_Spd_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlDenpyo_Spd.Leave

        'フォーカスがセルエディタにあるか判定する。
        CellUpdateFromEditor(Me.ActiveControl)

    End Sub

#End Region

#End Region

#Region "各種イベント制御"

    ''' <summary>
    ''' F5 saves the data through SubDataUpdate.
    ''' </summary>
    Protected Overrides Sub SubF5Syori()
        '//==============================================================================
        '//　処理概要　：ファイル１項目のファンクションキー処理
        '//
        '//　関数名  　: Protected Overrides Function SubF5Syori
        '//
        '//　戻り値  　：なし
        '//
        '//　機能  　  ：ファンクションキー５（登録）
        '//
        '//  備考        ：
        '//==============================================================================
        Call SubDataUpdate()
    End Sub

    ''' <summary>
    ''' F6 returns the screen to its initial state through SubModeInit.
    ''' </summary>
    Protected Overrides Sub SubF6Syori()
        '//==============================================================================
        '//　処理概要　：ファイル１項目のファンクションキー処理
        '//
        '//　関数名  　: Protected Overrides Function SubF6Syori
        '//
        '//　戻り値  　：なし
        '//
        '//　機能  　  ：ファンクションキー６（クリア）
        '//
        '//  備考        ：
        '//==============================================================================
        Call SubModeInit()
    End Sub

    ''' <summary>
    ''' This empty override does not call MyBase, so F7 does nothing on this screen.
    ''' </summary>
    Protected Overrides Sub SubF7Syori()
        '//==============================================================================
        '//　処理概要　：ファイル１項目のファンクションキー処理
        '//
        '//　関数名  　: Protected Overrides Sub SubF7Syori
        '//
        '//　戻り値  　：なし
        '//
        '//　機能  　  ：ファンクションキー７（一覧）
        '//
        '//  備考        ：
        '//==============================================================================

    End Sub


    ''' <summary>
    ''' F8 opens the history via SubShowRireki, and a double-click on a data cell reaches it too.
    ''' </summary>
    Protected Overrides Sub SubF8Syori()
        '//==============================================================================
        '//　処理概要　：ファイル１項目のファンクションキー処理
        '//
        '//　関数名  　: Protected Overrides Function SubF8Syori
        '//
        '//　戻り値  　：なし
        '//
        '//　機能  　  ：ファンクションキー８（明細追加/更新）
        '//
        '//  備考        ：
        '//==============================================================================
        Call SubShowRireki()
    End Sub

    ''' <summary>
    ''' An empty override with no MyBase call, so F9 has no effect here.
    ''' </summary>
    Protected Overrides Sub SubF9Syori()
        '//==============================================================================
        '//　処理概要　：ファイル１項目のファンクションキー処理
        '//
        '//　関数名  　: Protected Overrides Function SubF9Syori
        '//
        '//　機能  　  ：ファンクションキー９（明細削除）
        '//
        '//  備考        ：
        '//==============================================================================


    End Sub

    ''' <summary>
    ''' An empty override with no MyBase call, so F10 does nothing through this routine.
    ''' </summary>
    Protected Overrides Sub SubF10Syori()

        '//==============================================================================
        '//　処理概要　：ファイル１項目のファンクションキー処理
        '//
        '//　関数名  　: Protected Overrides Function SubF10Syori
        '//
        '//　戻り値  　：なし
        '//
        '//　機能  　  ：ファンクションキー（終了）
        '//
        '//  備考        ：
        '//==============================================================================

    End Sub

    ''' <summary>
    ''' An empty override, so F11 performs no action on this screen.
    ''' </summary>
    Protected Overrides Sub SubF11Syori()
        '//==============================================================================
        '//　処理概要　：ファイル１項目のファンクションキー処理
        '//
        '//　関数名  　: Protected Overrides Sub SubF11Syori
        '//
        '//　戻り値  　：なし
        '//
        '//　機能  　  ：ファンクションキー１１（起動）
        '//
        '//  備考        ：
        '//==============================================================================

        '//--特に処理なし
    End Sub

    ''' <summary>
    ''' Sets the same date range on the four date inputs, gives the order-number box the shared
    ''' document-number format, IME mode and a 9-character limit, and then applies
    ''' InitChildCtrlAllowDrop to every control under the condition and form groups.
    ''' </summary>
    Private Sub SetNrmCtlProperty()
        '//==============================================================================
        '//　処理概要　：プロパティの設定 (一般項目)
        '//
        '//　関数名  　: Private Sub SetNrmCtlProperty
        '//
        '//　戻り値  　：なし
        '//
        '//　機能  　  ：
        '//
        '//　備考      ：画面デザイン変更時に書き換える
        '//==============================================================================

        '//-- テキストボックス ドラッグ＆ドロップ禁止の設定
        '項目毎追加項目（開始）--------------------------------------

        With Me.txtStartYmd_Fr
            ' The limits are written as date strings, 1901/01/01 through 2999/12/31, and the same
            ' pair is repeated on each date control below.
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With

        With Me.txtStartYmd_To
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With

        With Me.txtJyuNo
            .Format = gusrEditerCharSet_DenNo.Format
            .ImeMode = gusrEditerCharSet_DenNo.ImeMode
            ' The order-number box takes at most 9 characters, on top of the shared format.
            .MaxLength = 9
        End With

        With Me.txtEditorYmd
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With

        With Me.txtHenEndYmd
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With

        '項目毎追加項目（終了）--------------------------------------

        '//-- ユーザーコントロール ドラッグ＆ドロップ禁止の設定


        '-----------------------------------------------------
        '条件項目エリア
        '-----------------------------------------------------
        InitChildCtrlAllowDrop(New Control() {Me.grpJoken})

        '-----------------------------------------------------
        '帳票項目エリア
        '-----------------------------------------------------
        InitChildCtrlAllowDrop(New Control() {Me.grpDenpyo})


    End Sub
    ''' <summary>
    ''' Registers the sheet's named cell styles one after another in an ElseIf chain: each SpdComm
    ''' call runs only if the previous one returned 0, and the first non-zero result leaves with
    ''' -255 and whatever message the helper wrote. Styles registered before a failure stay
    ''' registered.
    ''' </summary>
    Private Function SpdMakeNamedStyle(ByRef PO_ErrMsg As String) As Integer

        '//==============================================================================
        '//　処理概要　：スタイルシートの作成を行う
        '//
        '//　関数名  　：Private Function SpdMakeNamedStyle() As Integer
        '//
        '//　戻り値  　：正常終了:0
        '//              異常終了:-255
        '//
        '//　機能  　  ：
        '//
        '//　備考　    ：
        '//              
        '//==============================================================================

        SpdMakeNamedStyle = -255
        ' The result is set to -255 just above, before the Try, so both Exit Function and an
        ' exception return -255; only reaching the end of the chain sets 0.
        Try
            'メッセージ初期化
            PO_ErrMsg = ""

            'スタイル作成
            '--ブランクチェック
            If SpdComm.AddNamedStyle_CheckBox(spd1, C_STYLENAME_CHK, PO_ErrMsg, False, FarPoint.Win.Spread.CellHorizontalAlignment.Center, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                ' Leaving here keeps -255 and the error text the check-box style helper put into
                ' PO_ErrMsg.
                Exit Function

                '--左寄せテキスト
            ElseIf SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT, PO_ErrMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Left, FarPoint.Win.Spread.CellVerticalAlignment.Center, "") <> 0 Then
                Exit Function

                '--中寄せテキスト
            ElseIf SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT_MID, PO_ErrMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Center, FarPoint.Win.Spread.CellVerticalAlignment.Center, "") <> 0 Then
                Exit Function

                '--右寄せテキスト
            ElseIf SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT_RIGHT, PO_ErrMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, "") <> 0 Then
                Exit Function

                '--日付セル
            ElseIf SpdComm.AddNamedStyle_DateTime(spd1, C_STYLENAME_YMD, PO_ErrMsg, , True, FarPoint.Win.Spread.CellHorizontalAlignment.Center, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                ' The date style leaves one optional argument empty, so the helper's default is
                ' used for it.
                Exit Function

            ElseIf SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_KIN, 0 _
                                               , -99999999999.0 _
                                               , 99999999999.0 _
                                               , True, PO_ErrMsg _
                                               , True, True, True _
                                               , FarPoint.Win.Spread.CellHorizontalAlignment.Right _
                                               , FarPoint.Win.Spread.CellVerticalAlignment.Center _
                                               , FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                ' The amount style takes 0 as its third argument and a range of -99,999,999,999 to
                ' 99,999,999,999.
                Exit Function

                '--数量
            ElseIf SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_INTEGER, 0 _
                                                  , -999999999.0 _
                                                  , 999999999.0 _
                                                  , False, PO_ErrMsg _
                                                  , True, True, True _
                                                  , FarPoint.Win.Spread.CellHorizontalAlignment.Right _
                                                  , FarPoint.Win.Spread.CellVerticalAlignment.Center _
                                                  , FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                ' The integer quantity style passes False in the fourth position where every other
                ' currency style passes True, and its range is ±999,999,999.
                Exit Function

                '--数量（浮動長）
            ElseIf SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_SUR, FK01.gKetaSUR_SYOSU_DISP _
                                                               , -9999999.0 _
                                                               , 9999999.0 _
                                                               , True, PO_ErrMsg _
                                                               , True, True, True _
                                                               , FarPoint.Win.Spread.CellHorizontalAlignment.Right _
                                                               , FarPoint.Win.Spread.CellVerticalAlignment.Center _
                                                               , FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                ' The floating quantity style takes its third argument from
                ' FK01.gKetaSUR_SYOSU_DISP, with a range of ±9,999,999.
                Exit Function

                '--重量（浮動長）
            ElseIf SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_JUR, FK01.gKetaJUR_SYOSU_DISP _
                                                               , -9999999.0 _
                                                               , 9999999.0 _
                                                               , True, PO_ErrMsg _
                                                               , True, True, True _
                                                               , FarPoint.Win.Spread.CellHorizontalAlignment.Right _
                                                               , FarPoint.Win.Spread.CellVerticalAlignment.Center _
                                                               , FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                ' The floating weight style mirrors the quantity style but uses
                ' FK01.gKetaJUR_SYOSU_DISP.
                Exit Function

                '--単価（浮動長）
            ElseIf SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_TANKA, FK01.gKetaTANKA_SYOSU_DISP _
                                                               , -999999999.0 _
                                                               , 999999999.0 _
                                                               , True, PO_ErrMsg _
                                                               , True, True, True _
                                                               , FarPoint.Win.Spread.CellHorizontalAlignment.Right _
                                                               , FarPoint.Win.Spread.CellVerticalAlignment.Center _
                                                               , FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                ' The unit-price style uses FK01.gKetaTANKA_SYOSU_DISP and a range of
                ' ±999,999,999.
                Exit Function
                '--距離（固定長）
            ElseIf SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_DISTANCE, 0 _
                                                     , 0.0 _
                                                     , 999999.0 _
                                                     , True, PO_ErrMsg _
                                                     , True, True, True _
                                                     , FarPoint.Win.Spread.CellHorizontalAlignment.Right _
                                                     , FarPoint.Win.Spread.CellVerticalAlignment.Center _
                                                     , FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                ' The distance style runs from 0.0 to 999,999, so negative distances fall outside
                ' its range, unlike every other numeric style.
                Exit Function

            End If

            '正常終了
            SpdMakeNamedStyle = 0


        Catch ex As Exception

            Dim thisMethod As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)

            ' An exception becomes the error text in the same format as the event handlers, and
            ' the return value stays -255.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                         thisMethod.GetMethod.ReflectedType.ToString & vbCrLf & _
                         thisMethod.GetMethod.Name

        End Try

    End Function

#End Region

End Class
