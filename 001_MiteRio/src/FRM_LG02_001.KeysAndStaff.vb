' Handles keyboard navigation, staff combo loading, a map lookup and a date-range check for the
' inbound/outbound schedule grid spd1. The key handler moves an in-cell editor between cells by
' calling HideEditor on the current cell and ShowEditor on the target, tracked through the shared
' m_curRow and m_curCol fields. The staff loader reads active staff of the current company into
' any number of combo boxes in one query. The map button builds a search URL from the active row,
' and the period validator keeps the end value from sorting before the start value.
Option Strict Off
Option Explicit On

Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Layout
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model
Imports System.Data
Imports System.Windows.Forms

Partial Public Class FRM_LG02_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Column indexes of the spd1 sheet, in display order, so members must stay in the same order
    ''' as the sheet's columns. ListEnd follows the last real column and so equals the column count.
    ''' </summary>
    Private Enum enmCol
        HenkoFlg                        '変更フラグ
        JDataNo                         '受付データ№
        JMeiSeq                         '明細SEQ
        OutIn                           '出荷入荷フラグ
        Ymd                             '受入日
        OutInNm                         '出荷入荷フラグ
        HaihenKbn                       '配車区分
        UnsoTime                        '運送時刻
        UnsoTanCd                       '運送担当者
        UnsoTanRm                       '運送担当者
        Memo                            'メモ
        JyuNo                           '受注番号
        Status                          'ステータス
        TokskNm                         '得意先略称
        GenbaNm                         '現場略称
        HinNm1                          '品名１
        Kikaku                          '規格
        Sur                             '数量
        GenbaAdr                        '現場住所
        SoukoRm                         '倉庫略称
        SirskRm                         '仕入先略称
        HenkYmd                         '返品日
        Bikou                           '備考
        ListEnd
    End Enum

    ''' <summary>
    ''' Screen states for initialization failure, initial entry and results display.
    ''' </summary>
    Private Enum MyMode
        InitErr                           '初期処理エラー
        Init
        Hyoji
    End Enum

    '------------------------------------------------------------------------------------------------------------
    ' <機能         >イベント（MY_KeyDownイベント）をフックする
    '
    ' <返り値       >True :キーイベントでエラー
    '              >False:キーイベントで処理なし/行移動あり
    ' <機能説明     >
    '
    ' <備考         >
    '------------------------------------------------------------------------------------------------------------
    Private Function FncItiranKeyDown(ByVal sender As Object, _
                                      ByVal e As System.Windows.Forms.KeyEventArgs) As Boolean

        Dim NewRow As Integer
        Dim NewCol As Integer

        Dim strErrMsg As String = ""
        Try
            ' While a custom control's dropdown is open, the key is left to the dropdown and the
            ' current Handled value is returned unchanged.
            If CtlDef.GetCustomControlIsDroppedDown(sender) = True Then Return e.Handled

            Select Case e.KeyCode

                Case Keys.Enter ' ENTER
                    ' Every branch acts only on the bare key, so any Ctrl, Alt or Shift
                    ' combination falls through with Handled left False.
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        e.Handled = True
                        Call HideEditor(True)

                        ' The next cell is computed by the shared spread helper from the current
                        ' position, not by a simple column + 1.
                        Call SpdComm.SubSearchNextCell(spd1.ActiveSheet, m_curRow, m_curCol, NewRow, NewCol)
                        Call ShowEditor(NewRow, NewCol)
                    End If

                Case Keys.Up ' カーソル 上
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        ' Exit Try still runs Finally and then returns e.Handled, which is still
                        ' False here, so the key reaches the control at the grid edges.
                        If m_curRow = 0 Then Exit Try
                        e.Handled = True
                        Call HideEditor(True)

                        NewRow = m_curRow - 1
                        NewCol = m_curCol
                        Call ShowEditor(NewRow, NewCol)
                    End If
                Case Keys.Down ' カーソル 下
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        If m_curRow = spd1.ActiveSheet.RowCount - 1 Then Exit Try
                        e.Handled = True
                        Call HideEditor(True)
                        NewRow = m_curRow + 1
                        NewCol = m_curCol
                        Call ShowEditor(NewRow, NewCol)
                    End If

                Case Keys.Left  ' カーソル 左
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        If m_curCol = 0 Then Exit Try
                        If TypeOf sender Is GcTextBox Then
                            Dim objGci As GcTextBox
                            objGci = DirectCast(sender, GcTextBox)
                            ' The editor moves left only when the caret sits at the start with
                            ' nothing selected; otherwise Left moves the caret inside the text as
                            ' usual.
                            If objGci.SelectionStart <> 0 Or objGci.SelectionLength <> 0 Then Exit Try

                        ElseIf TypeOf sender Is GcNumber Then
                            Dim objGci As GcNumber
                            objGci = DirectCast(sender, GcNumber)
                            If objGci.SelectionStart <> 0 Or objGci.SelectionLength <> 0 Then Exit Try
                        End If

                        e.Handled = True
                        Call HideEditor(True)
                        NewRow = m_curRow
                        NewCol = m_curCol
                        ' Scans left for the nearest visible column. For example, with m_curCol 5
                        ' and columns 4 and 3 hidden, NewCol becomes 2. If no visible column is
                        ' found, NewCol stays m_curCol and the editor reopens in the same cell.
                        For intIdx As Integer = m_curCol - 1 To 0 Step -1
                            If spd1.ActiveSheet.Columns(intIdx).Visible = True Then
                                NewCol = intIdx
                                Exit For
                            End If
                        Next
                        Call ShowEditor(NewRow, NewCol)
                    End If
                Case Keys.Right  ' カーソル 右
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        If m_curCol = spd1.ActiveSheet.ColumnCount - 1 Then Exit Try
                        If TypeOf sender Is GcTextBox Then
                            Dim objGci As GcTextBox
                            objGci = DirectCast(sender, GcTextBox)
                            ' Right only leaves the cell when the caret is after the last
                            ' character with no selection.
                            If objGci.SelectionStart <> objGci.Text.Length Or objGci.SelectionLength <> 0 Then Exit Try

                        ElseIf TypeOf sender Is GcNumber Then
                            Dim objGci As GcNumber
                            objGci = DirectCast(sender, GcNumber)
                            If objGci.SelectionStart <> objGci.Text.Length Or objGci.SelectionLength <> 0 Then Exit Try
                        End If

                        e.Handled = True
                        Call HideEditor(True)
                        NewRow = m_curRow
                        NewCol = m_curCol
                        ' Mirror of the left scan: takes the first visible column to the right, or
                        ' stays put if none is visible.
                        For intIdx As Integer = m_curCol + 1 To spd1.ActiveSheet.Columns.Count - 1
                            If spd1.ActiveSheet.Columns(intIdx).Visible = True Then
                                NewCol = intIdx
                                Exit For
                            End If
                        Next
                        Call ShowEditor(NewRow, NewCol)
                    End If
                Case Keys.Home  ' HOME
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        If m_curCol = 0 Then Exit Try
                        If TypeOf sender Is GcTextBox Then
                            Dim objGci As GcTextBox
                            objGci = DirectCast(sender, GcTextBox)
                            If objGci.SelectionStart <> 0 Or objGci.SelectionLength <> 0 Then Exit Try

                        ElseIf TypeOf sender Is GcNumber Then
                            Dim objGci As GcNumber
                            objGci = DirectCast(sender, GcNumber)
                            If objGci.SelectionStart <> 0 Or objGci.SelectionLength <> 0 Then Exit Try
                        End If

                        e.Handled = True
                        Call HideEditor(True)
                        NewRow = m_curRow
                        ' Home jumps straight to column 0 without the visibility check used by
                        ' Left.
                        NewCol = 0
                        Call ShowEditor(NewRow, NewCol)
                    End If
                Case Keys.End  ' End
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        If m_curCol = spd1.ActiveSheet.ColumnCount - 1 Then Exit Try
                        If TypeOf sender Is GcTextBox Then
                            Dim objGci As GcTextBox
                            objGci = DirectCast(sender, GcTextBox)
                            If objGci.SelectionStart <> objGci.Text.Length Or objGci.SelectionLength <> 0 Then Exit Try

                        ElseIf TypeOf sender Is GcNumber Then
                            Dim objGci As GcNumber
                            objGci = DirectCast(sender, GcNumber)
                            If objGci.SelectionStart <> objGci.Text.Length Or objGci.SelectionLength <> 0 Then Exit Try
                        End If

                        e.Handled = True
                        Call HideEditor(True)
                        NewRow = m_curRow
                        ' End jumps to the last column without checking visibility.
                        NewCol = spd1.ActiveSheet.ColumnCount - 1
                        Call ShowEditor(NewRow, NewCol)
                    End If
            End Select
        Catch ex As Exception
            ' Frame 0 is this method, so the message carries the exception text plus this class
            ' and method name.
            Dim SF As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & SF.GetMethod().ReflectedType.ToString & vbCrLf & SF.GetMethod.Name()
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "入出荷予定表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return e.Handled

    End Function

    ''' <summary>
    ''' Fills every combo passed in with active staff for the current company, shown by short name
    ''' with the staff code as value. Returns 0 on success, 15 when the query reports the Inv
    ''' result, and -255 on read failure or exception, with PO_ErrMsg set in the last two cases.
    ''' </summary>
    Public Function SetCombo_Tanto(ByVal PI_FirstBlank As Boolean, ByRef PO_ErrMsg As String, ByVal ParamArray PO_CboBox As Object()) As Integer


        Dim intRet As Integer = -255
        Dim iCnt As Integer, iLoopCnt As Integer
        Dim dsDataSet As DataSet = Nothing
        Dim cboTarget As Ctl_GcColorCombo

        Try
            PO_ErrMsg = ""

            ' For an empty ParamArray UBound gives -1, so both loops are skipped. The query still
            ' runs.
            iLoopCnt = UBound(PO_CboBox)

            'ｺﾝﾎﾞﾎﾞｯｸｽｸﾘｱー
            For iCnt = 0 To iLoopCnt

                cboTarget = DirectCast(PO_CboBox(iCnt), Ctl_GcColorCombo)
                cboTarget.Items.Clear()

                '空白行を追加
                If PI_FirstBlank = True Then
                    ' The blank entry carries an empty code, so selecting it yields "" as the
                    ' staff value.
                    cboTarget.AddList("未設定", "")
                End If

            Next

            'SELECT部
            Dim strSQL As String = ""
            Dim Com01Err As Com01Def.Com01Err

            strSQL = ""
            strSQL += "SELECT"
            strSQL += " A.TAN_CD, A.TAN_RM "
            strSQL += "FROM"
            strSQL += " M29_TANTO AS A "

            'WHERE部
            strSQL += "WHERE"
            ' SIYO_KBN = 1 restricts the list to staff with that usage flag. Rows are ordered by
            ' code.
            strSQL += " A.SIYO_KBN =" & CStr(1) & "  AND "
            ' Single quotes in the company code are doubled so the value stays inside one SQL
            ' string literal.
            strSQL += " A.KAISYA_CD = " & "'" & Replace(FK01.gstrKaiCd, "'", "''") & "' "

            'ORDER BY部
            strSQL += "ORDER BY"
            strSQL += " A.TAN_CD"

            'データセットオープン
            dsDataSet = New DataSet

            Com01Err = FK01.gcnnMain.ExecuteAdapter(strSQL, dsDataSet, "")

            ' A negative result is treated as a read failure and leaves intRet at -255.
            If Com01Err < 0 Then
                PO_ErrMsg = "担当者マスタの読み込みに失敗しました。"
                Exit Try
            ElseIf Com01Err = Com01Def.Com01Err.Inv Then
                intRet = 15
                PO_ErrMsg = "担当者マスタにデータが登録されていません。"
                Exit Try
            End If

            Dim ciItems(dsDataSet.Tables(0).Rows.Count - 1) As GrapeCity.Win.Editors.SubItem

            For iCnt = 0 To iLoopCnt
                cboTarget = DirectCast(PO_CboBox(iCnt), Ctl_GcColorCombo)
                For iLoop As Integer = 0 To dsDataSet.Tables(0).Rows.Count - 1
                    cboTarget.AddList(dsDataSet.Tables(0).Rows(iLoop).Item("TAN_RM").ToString.Trim, dsDataSet.Tables(0).Rows(iLoop).Item("TAN_CD").ToString.Trim)
                Next

                ' Index 0 selects the blank entry when PI_FirstBlank is True, otherwise the first
                ' staff row.
                DirectCast(PO_CboBox(iCnt), Ctl_GcColorCombo).SelectedIndex = 0
            Next

            intRet = 0

        Catch ex As Exception
            Dim SF As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & SF.GetMethod().ReflectedType.ToString & vbCrLf & SF.GetMethod.Name()
        Finally

            ' Disposal errors are swallowed so they cannot replace the result or message already
            ' set.
            Try
                If dsDataSet IsNot Nothing Then
                    dsDataSet.Dispose()
                End If
            Catch ex As Exception

            End Try

        End Try
        Return intRet
    End Function

    Private Sub btnTizu_Click(sender As Object, e As EventArgs) Handles btnTizu.Click
        Dim strErrMsg As String = ""

        Try
            '入出荷予定表が表示されるまで処理しない
            If Not spd1.Visible Then
                Exit Sub
            End If

            Dim strAdr As String

            '住所 or 現場名が表示されている列を見る
            If spd1_Sheet1.Cells(spd1_Sheet1.ActiveRowIndex, enmCol.GenbaAdr).Text.Trim <> "" Then
                strAdr = spd1_Sheet1.Cells(spd1_Sheet1.ActiveRowIndex, enmCol.GenbaAdr).Text.Trim
            ElseIf spd1_Sheet1.Cells(spd1_Sheet1.ActiveRowIndex, enmCol.GenbaNm).Text.Trim <> "" Then
                strAdr = spd1_Sheet1.Cells(spd1_Sheet1.ActiveRowIndex, enmCol.GenbaNm).Text.Trim
            Else
                MessageBox.Show("現在選択されている行は現場住所、現場名が空白のため表示できません", "入出荷予定表", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            Dim strUrl As String = "http://maps.google.co.jp/maps?hl=ja&q="
            ' The value is URL-encoded so spaces and Japanese text survive as a query parameter.
            strUrl &= System.Web.HttpUtility.UrlEncode(strAdr)
            strUrl &= "&lr=lang_ja&um=1&ie=UTF-8&sa=N&tab=wl&z=15"

            ' The full URL is written to the operation log before it is opened.
            FK01.FK01_WriteOpeLog("地図表示", "URL: " & strUrl)

            ' Process.Start can return Nothing when no new process is created, hence the
            ' null-conditional before Dispose.
            Process.Start(strUrl)?.Dispose()

        Catch ex As Exception
            Dim SF As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & SF.GetMethod().ReflectedType.ToString & vbCrLf & SF.GetMethod.Name()
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "入出荷予定表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' After the start field is validated, the end field is raised to the start value when its
    ''' trimmed text compares lower as a string. For example, an empty end field sorts before any
    ''' non-empty start, so it receives the start text.
    ''' </summary>
    Private Sub txtNoukiYmdFr_Validated(sender As Object, e As EventArgs) Handles txtKikanFr.Validated
        With txtKikanFr
            With txtKikanTo
                If Trim(.Text) < Trim(txtKikanFr.Text) Then .Text = txtKikanFr.Text
            End With
        End With
    End Sub
End Class
