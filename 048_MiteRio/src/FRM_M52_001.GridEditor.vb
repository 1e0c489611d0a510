' Edits cells of the spdMaster list grid by overlaying one of the form's shared editor controls on
' the active cell. SetEditor picks that control for the cell at m_curRow/m_curCol and copies input
' limits onto it from the matching detail-field control. CellUpdateFromEditor writes the editor's
' value back into the row only when it differs from the cell. After a write it marks the row as
' changed and runs follow-up work for some columns. HideEditor commits through
' CellUpdateFromEditor, hides the control and clears m_curEditor, so m_curEditor is set only while
' an edit is open. SetLineBackColor locks and colours a row according to its column-2 flag.
Option Explicit On

Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports MstDef

Partial Public Class FRM_M52_001
    Inherits MiteRio.FRM_COM01_001

    '編集対象アクティブセル設定用変数

    '現在のエディタ

#Region " Spread操作関連 "

    ''' <summary>
    ''' スプレッドのセル位置でのエディタ制御
    ''' </summary>
    ''' <remarks>アクティブセルにしたエディタを設定</remarks>
    Private Sub SetEditor()

        ' PR_ZaikoYouhi is filled from the text of column 14 through implicit conversion, and only
        ' the column-17 case reads it.
        Dim PR_ZaikoYouhi As genmZaikoYouhi

        ' A cell that SpdComm reports as not editable gets no editor, and m_curEditor is cleared
        ' so that HideEditor and CellUpdateFromEditor do nothing for it.
        If SpdComm.GetCellState_Editable(spdMaster.ActiveSheet, m_curRow, m_curCol) = False Then
            m_curEditor = Nothing
            Exit Sub
        End If

        '在庫用途を取得
        PR_ZaikoYouhi = spdMaster.ActiveSheet.Cells(m_curRow, 14).Text

        '該当セルのエディタ選択
        Select Case m_curCol

            Case 3  'タナ
                ' Column 3 can be edited in the grid only while column 132 of the row is empty;
                ' otherwise no editor is set.
                If spdMaster.ActiveSheet.Cells(m_curRow, 132).Text = "" Then
                    m_curEditor = txtItiranCd
                Else
                    m_curEditor = Nothing
                End If

            Case 6  '品名
                ' txtItiranStr is shared by many text columns, so each case first copies
                ' MaxLength, ImeMode and Format from the matching detail control, and grid input
                ' follows the same limits as that field.
                With txtNm1
                    txtItiranStr.MaxLength = .MaxLength 'Ctl_GcText
                    txtItiranStr.ImeMode = .ImeMode     'Ctl_GcText
                    txtItiranStr.Format = .Format
                    m_curEditor = txtItiranStr
                    txtItiranKm.Text = ""   '漢字名
                    ' txtItiranKm is cleared and bound as the IME reading output of txtItiranStr,
                    ' so it collects the reading typed during this edit; CellUpdateFromEditor
                    ' later appends it to column 7.
                    ImeComp.SetReadingStringOutput(txtItiranStr, New ReadingStringOutput(txtItiranKm, ReadingStringOutputMode.Auto))
                End With

            Case 7  '漢字名
                With txtKm
                    txtItiranStr.MaxLength = .MaxLength 'Ctl_GcText
                    txtItiranStr.ImeMode = .ImeMode     'Ctl_GcText
                    txtItiranStr.Format = .Format
                    m_curEditor = txtItiranStr
                End With

            Case 8  '冊子名
                With txtRm
                    txtItiranStr.MaxLength = .MaxLength 'Ctl_GcText
                    txtItiranStr.ImeMode = .ImeMode     'Ctl_GcText
                    txtItiranStr.Format = .Format
                    m_curEditor = txtItiranStr
                End With

            Case 10  '品種
                ' The code in column 9 drives the combo: the list is filled from m_listHinSyu,
                ' then the display is set and the item whose value matches that code is selected.
                Dim PR_strHinSyu As String = spdMaster.ActiveSheet.Cells(m_curRow, 9).Text
                SetComboItem(m_listHinSyu, cboItiranCombo)
                SetItemHyoji_HinSyu(PR_strHinSyu, cboItiranCombo)
                FK04_GetComboSelectIndex(cboItiranCombo, PR_strHinSyu, True, 0, 0)
                m_curEditor = cboItiranCombo

            ' The three code parts sit in columns 4, 18 and 20. Editing one part preloads the
            ' other two boxes from their cells, so the active box sees the whole code of this row
            ' and not values left over from another row.
            Case 4  '品名コード
                '一覧表の品名コード1入力時に、品番コード2,3がコピーされていたバグの修正
                txtItiranHinBnr2.Text = spdMaster.ActiveSheet.Cells(m_curRow, 18).Text
                txtItiranHinBnr3.Text = spdMaster.ActiveSheet.Cells(m_curRow, 20).Text
                m_curEditor = txtItiranHinBnr1

            Case 18
                txtItiranHinBnr1.Text = spdMaster.ActiveSheet.Cells(m_curRow, 4).Text
                txtItiranHinBnr3.Text = spdMaster.ActiveSheet.Cells(m_curRow, 20).Text
                m_curEditor = txtItiranHinBnr2

            Case 20
                txtItiranHinBnr1.Text = spdMaster.ActiveSheet.Cells(m_curRow, 4).Text
                txtItiranHinBnr2.Text = spdMaster.ActiveSheet.Cells(m_curRow, 18).Text
                m_curEditor = txtItiranHinBnr3


            Case 23 '画像パス
                With txtGazoPath
                    txtItiranStr.MaxLength = .MaxLength 'Ctl_GcText
                    txtItiranStr.ImeMode = .ImeMode     'Ctl_GcText
                    txtItiranStr.Format = .Format
                    m_curEditor = txtItiranStr
                End With

            Case 24 'コメント
                With txtComment
                    txtItiranMultiLine.MaxLength = .MaxLength '2017/11/06 手入力でも使っているMaxLengthを設定するように変更
                    txtItiranMultiLine.ImeMode = .ImeMode
                    m_curEditor = txtItiranMultiLine
                End With

            Case 17  '単品フラグ
                SetItiranCboList(m_curRow, m_curCol)
                m_curEditor = cboItiranCombo

                ' When the value from column 14 equals MasterBlank, items whose Tag is 1 are
                ' hidden; otherwise every item is made visible again, because the hidden state
                ' stays on the shared combo between edits.
                Select Case PR_ZaikoYouhi
                    Case genmZaikoYouhi.MasterBlank
                        '該当セルのエディタのリスト更新

                        '在庫タイプが未設定<<空白>>の場合、単品のみ可能にする
                        For i As Integer = 0 To cboItiranCombo.Items.Count - 1
                            ' CInt on a Tag that is not numeric throws; no handler in this method
                            ' catches it.
                            If CInt(cboItiranCombo.Items(i).Tag) = 1 Then
                                cboItiranCombo.Items(i).Visible = False
                            End If
                        Next

                    Case Else
                        '該当セルのエディタのリスト更新

                        '在庫タイプが未設定<<空白>>以外の場合、すべて可能にする
                        '2017/11/06 単品しか可能じゃない状態から、すべてに変更するとき表示が戻らないため
                        For i As Integer = 0 To cboItiranCombo.Items.Count - 1

                            cboItiranCombo.Items(i).Visible = True

                        Next
                End Select

            Case 13  '先発注フラグ
                SetItiranCboList(m_curRow, m_curCol)
                m_curEditor = cboItiranCombo

            Case 26  '見積書表示
                SetItiranCboList(m_curRow, m_curCol)
                m_curEditor = cboItiranCombo

            Case 28  '注意表示
                SetItiranCboList(m_curRow, m_curCol)
                m_curEditor = cboItiranCombo

            Case 11 '単位名
                m_curEditor = cboItiranTaniNm

            Case 22  '要素数
                With txtTaniJur
                    ' txtItiranNum is shared by the numeric columns, so its integer digits,
                    ' decimal digits and min/max are reloaded each time from the detail control
                    ' for the same field.
                    txtItiranNum.SetInputFields(.orgInputIntKeta, .orgInputDecKeta, "")
                    txtItiranNum.orgMaxValue = .orgMaxValue   'Ctl_GcNumber
                    txtItiranNum.orgMinValue = .orgMinValue
                    m_curEditor = txtItiranNum
                End With

            Case 31, 32, 33, 34, 35 '品番区分
                With txtHinKbn1
                    txtItiranStr.MaxLength = .MaxLength 'Ctl_GcText
                    txtItiranStr.ImeMode = .ImeMode     'Ctl_GcText
                    txtItiranStr.Format = .Format
                    m_curEditor = txtItiranStr
                End With

            Case 30      '金型コード

                SetItiranCboList(m_curRow, m_curCol)

                ' Users whose role is OtherJigyoOK keep the combo editable. For other users, when
                ' column 132 has a value and the trimmed column 136 is neither empty nor
                ' gstrInpJigyou, the combo is made read-only.
                If gstrInpYaku = genmYaku.OtherJigyoOK Then

                Else
                    If spdMaster.ActiveSheet.Cells(m_curRow, 132).Text <> "" Then

                        Select Case spdMaster.ActiveSheet.Cells(m_curRow, 136).Text.Trim
                            Case "", gstrInpJigyou

                            Case Else
                                ' ReadOnly is set here but never cleared in this method.
                                cboItiranCombo.ReadOnly = True
                                Exit Select
                        End Select

                    End If
                End If

                m_curEditor = cboItiranCombo
            Case 45, 47, 49 '設備
                SetItiranCboList(m_curRow, m_curCol)
                m_curEditor = cboItiranCombo

            Case 52  '保証率 
                With txtHosyoRitu
                    Call txtItiranNum.SetInputFields(.orgInputIntKeta, .orgInputDecKeta, "")
                    txtItiranNum.orgMaxValue = .orgMaxValue   'Ctl_GcNumber
                    txtItiranNum.orgMinValue = .orgMinValue
                    m_curEditor = txtItiranNum
                End With

            Case 53  '保証日数
                With txtHosyoNissu
                    Call txtItiranNum.SetInputFields(.orgInputIntKeta, .orgInputDecKeta, "")
                    txtItiranNum.orgMaxValue = .orgMaxValue   'Ctl_GcNumber
                    txtItiranNum.orgMinValue = .orgMinValue
                    m_curEditor = txtItiranNum
                End With

            Case 108  '比例数
                With txtHiriSur
                    Call txtItiranNum.SetInputFields(.orgInputIntKeta, .orgInputDecKeta, "")
                    txtItiranNum.orgMaxValue = .orgMaxValue   'Ctl_GcNumber
                    txtItiranNum.orgMinValue = .orgMinValue
                    m_curEditor = txtItiranNum
                End With

            Case 109  'リードタイム
                With txtLeadTime
                    Call txtItiranNum.SetInputFields(.orgInputIntKeta, .orgInputDecKeta, "")
                    txtItiranNum.orgMaxValue = .orgMaxValue   'Ctl_GcNumber
                    txtItiranNum.orgMinValue = .orgMinValue
                    m_curEditor = txtItiranNum
                End With

            Case 37, 39, 41, 43, 15 'サイズ/用途、表裏、業務用名称、引取運賃
                SetItiranCboList(m_curRow, m_curCol)
                m_curEditor = cboItiranCombo

            Case 51 '管理区分
                SetItiranCboList(m_curRow, m_curCol)
                m_curEditor = cboItiranCombo

            Case 54  '備考1
                With txtBikou
                    txtItiranStr.MaxLength = .MaxLength '2017/11/06 手入力でも使っているMaxLengthを設定するように変更
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                    m_curEditor = txtItiranStr
                End With

            Case 55  '備考 2017/11/07 漏れていたため追加
                With txtBikou2
                    txtItiranStr.MaxLength = .MaxLength '2017/11/06 手入力でも使っているMaxLengthを設定するように変更
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                    m_curEditor = txtItiranStr
                End With

            Case 56 '備考 2017/11/07 漏れていたため追加
                With txtBikou3
                    txtItiranStr.MaxLength = .MaxLength '2017/11/06 手入力でも使っているMaxLengthを設定するように変更
                    txtItiranStr.ImeMode = .ImeMode
                    txtItiranStr.Format = .Format
                    m_curEditor = txtItiranStr
                End With

            Case 57  '得意先 2017/11/09 漏れていたため追加
                ' txtItiranMstCd serves both columns 57 and 59; setting orgTargetMaster before the
                ' edit decides which master the entered code is looked up in.
                txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Toksk
                m_curEditor = txtItiranMstCd

            Case 59  '仕入先 2017/11/09 漏れていたため追加
                txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Sirsk
                m_curEditor = txtItiranMstCd

            Case 61

            Case 62  '部課上代科目
                With txtBugyoKariKmk

                    txtItiranBugyoKmk.MaxLength = .MaxLength 'Ctl_GcText
                    txtItiranBugyoKmk.ImeMode = .ImeMode     'Ctl_GcText
                    txtItiranBugyoKmk.Format = .Format
                    m_curEditor = txtItiranBugyoKmk
                End With

            Case 63  '代人上代科目
                With txtDaijinKariKmk

                    txtItiranDaijinKmk.MaxLength = .MaxLength 'Ctl_GcText
                    txtItiranDaijinKmk.ImeMode = .ImeMode     'Ctl_GcText
                    txtItiranDaijinKmk.Format = .Format
                    m_curEditor = txtItiranDaijinKmk
                End With

            Case 64  '弥生上代科目
                With txtYayoiKariKmk

                    txtItiranYayoiHjo.MaxLength = .MaxLength 'Ctl_GcText
                    txtItiranYayoiHjo.ImeMode = .ImeMode     'Ctl_GcText
                    txtItiranYayoiHjo.Format = .Format
                    m_curEditor = txtItiranYayoiHjo
                End With

            Case 65

            Case 66  '部課上代補助科目
                With txtBugyoKariHjo

                    txtItiranBugyoHjo.MaxLength = .MaxLength 'Ctl_GcText
                    txtItiranBugyoHjo.ImeMode = .ImeMode     'Ctl_GcText
                    txtItiranBugyoHjo.Format = .Format
                    m_curEditor = txtItiranBugyoHjo
                End With

            Case 67  '代人上代補助科目
                With txtDaijinKariHjo

                    txtItiranDaijinHjo.MaxLength = .MaxLength 'Ctl_GcText
                    txtItiranDaijinHjo.ImeMode = .ImeMode     'Ctl_GcText
                    txtItiranDaijinHjo.Format = .Format
                    m_curEditor = txtItiranDaijinHjo
                End With

            Case 68  '弥生上代補助科目
                With txtYayoiKariHjo

                    txtItiranYayoiHjo.MaxLength = .MaxLength 'Ctl_GcText
                    txtItiranYayoiHjo.ImeMode = .ImeMode     'Ctl_GcText
                    txtItiranYayoiHjo.Format = .Format
                    m_curEditor = txtItiranYayoiHjo
                End With

            '============


            Case 69 To 105 'ロットコード

                '2017/11/07 txtHgenTnkNukiの内容に変更----Start
                With txtHgenTnkNuki

                    txtItiranNum.SetInputFields(.orgInputIntKeta, .orgInputDecKeta, "")
                    txtItiranNum.orgMaxValue = .orgMaxValue   'Ctl_GcNumber
                    txtItiranNum.orgMinValue = .orgMinValue
                    m_curEditor = txtItiranNum
                End With
            '2017/11/07 txtHgenTnkNukiの内容に変更----End

            Case 106, 107 'ロットメモ1,2

                '2017/11/07 txtMessonTnkNukiの内容に変更----Start
                With txtMessonTnkNuki

                    txtItiranNum.SetInputFields(.orgInputIntKeta, .orgInputDecKeta, "")
                    txtItiranNum.orgMaxValue = .orgMaxValue   'Ctl_GcNumber
                    txtItiranNum.orgMinValue = .orgMinValue
                    m_curEditor = txtItiranNum
                End With
            '2017/11/07 txtMessonTnkNukiの内容に変更----End

            Case 111 ' 在庫単位 2023/09/14 追加
                SetItiranCboList(m_curRow, m_curCol)
                m_curEditor = cboItiranCombo

            ' Columns with no case get no grid editor.
            Case Else
                m_curEditor = Nothing

        End Select

    End Sub

    ''' <summary>
    ''' アクティブセルのエディタを閉じる
    ''' </summary>
    ''' <param name="PI_SpdFocus">フォーカスセットするコントロール</param>
    ''' <remarks></remarks>
    Private Sub HideEditor(Optional ByVal PI_SpdFocus As Boolean = True)

        Dim PR_strErr As String = ""

        Try
            'アクティブセルのエディタが存在しない場合は抜ける
            If m_curEditor Is Nothing Then Exit Sub

            ' The commit must run before m_curEditor is hidden and cleared, because
            ' CellUpdateFromEditor reads m_curEditor and exits early when it is Nothing.
            CellUpdateFromEditor()
            ' Focus moves to the grid before Hide, so the control being hidden does not keep
            ' focus.
            Me.ActiveControl = spdMaster
            m_curEditor.Hide()

            If PI_SpdFocus = True Then
                Me.ActiveControl = spdMaster
            End If
            ' Clearing the field closes the edit; a later HideEditor call then returns at once.
            m_curEditor = Nothing

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message shows the exception text
            ' followed by the class and method name; the Finally block displays it.
            Dim trace As New StackTrace()
            Dim frame As StackFrame = trace.GetFrame(0)
            PR_strErr = ex.Message + vbCrLf + vbCrLf + frame.GetMethod().ReflectedType.ToString + vbCrLf + frame.GetMethod().Name

        Finally
            If PR_strErr <> "" Then
                MessageBox.Show(PR_strErr, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' アクティブセルのエディタの値でセルを更新
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CellUpdateFromEditor()
        Dim PR_strErr As String = ""
        Dim PR_blnUpdate As Boolean = False

        Try
            Dim PR_strText As String = ""
            ' With no open editor there is nothing to commit, and the Finally block shows nothing
            ' because PR_strErr is still empty.
            If m_curEditor Is Nothing Then Exit Sub

            ' Setting ActiveControl to txtRm and then back to the editor raises that control's
            ' focus events again before its Text is read.
            Me.ActiveControl = txtRm
            Me.ActiveControl = m_curEditor

            With spdMaster.ActiveSheet
                Select Case True

                    Case TypeOf m_curEditor Is GcComboBox
                        With CType(m_curEditor, GcComboBox)
                            '値のチェックを工程コードではなく、工程名で行う(エラー抑制)
                            If m_curCol = 11 Then
                                ' For column 11 the displayed name is compared and written, not a
                                ' code, so only the cell itself changes.
                                If spdMaster.ActiveSheet.Cells(m_curRow, m_curCol).Text <> Trim(.Text) Then

                                    PR_blnUpdate = True
                                    spdMaster.ActiveSheet.Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)
                                    PR_strText = m_curEditor.Text

                                End If
                            Else

                                ' For other combo columns the code lives in the column to the
                                ' left. Example: editing column 17 compares column 16 with
                                ' SelectedItem.Tag, then writes the item text to 17 and the Tag to
                                ' 16. With no selected item, reading Tag throws and the message
                                ' box reports it.
                                If spdMaster.ActiveSheet.Cells(m_curRow, m_curCol - 1).Text <> CStr(.SelectedItem.Tag) Then
                                    PR_blnUpdate = True
                                    spdMaster.ActiveSheet.Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)
                                    spdMaster.ActiveSheet.Cells(m_curRow, m_curCol - 1).Text = .SelectedItem.Tag
                                    PR_strText = .SelectedItem.Tag
                                End If

                            End If
                        End With

                    ' Commas are removed from the cell text before comparing, so a cell showing
                    ' "1,000" and an editor holding "1000" count as unchanged and nothing is
                    ' written.
                    Case TypeOf m_curEditor Is GcNumber

                        '2017/11/06 前のデータと比較してから代入するように変更（単純に比較しただけじゃ評価されない）
                        If Replace(Trim(spdMaster.ActiveSheet.Cells(m_curRow, m_curCol).Text), ",", "") <> Trim(m_curEditor.Text) Then

                            PR_blnUpdate = True

                            spdMaster.ActiveSheet.Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text) 'トリムして書く
                            PR_strText = Trim(m_curEditor.Text)
                        End If

                        '----2018/03/15 追加
                    Case TypeOf m_curEditor Is GcDateTime

                        ' Slashes are removed from the cell text before comparing with the
                        ' editor's raw text, and the value written back goes through Com06_DayFmt.
                        If Trim(spdMaster.ActiveSheet.Cells(m_curRow, m_curCol).Text).Replace("/", "") <> Trim(m_curEditor.Text) Then

                            PR_blnUpdate = True
                            spdMaster.ActiveSheet.Cells(m_curRow, m_curCol).Text = Com06_DayFmt(Trim(m_curEditor.Text))
                            PR_strText = Trim(m_curEditor.Text)

                        End If
                        '---- 追加 2018/03/15 ----

                    Case Else

                        '20171003　入力中の商品コードが反映されていない不具合の修正
                        If m_curEditor.Name = "txtItiranMstCd" Then
                            ' CdCheck runs before Text is read, so the code box has processed the
                            ' entered code before it is compared and its m_Rm is copied.
                            txtItiranMstCd.CdCheck()
                        End If


                        ' Values are compared after trimming, so added spaces alone never count as
                        ' a change, and the trimmed text is what gets stored.
                        If Trim(spdMaster.ActiveSheet.Cells(m_curRow, m_curCol).Text) <>
                        Trim(m_curEditor.Text) Then

                            PR_blnUpdate = True
                            spdMaster.ActiveSheet.Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)
                            PR_strText = Trim(m_curEditor.Text)

                            Select Case m_curCol
                                Case m_nmCol
                                    ' A new non-empty value in the m_nmCol column is also copied
                                    ' to the m_rmCol column, but only while that cell is still
                                    ' blank, so an existing value there is kept.
                                    If Trim(m_curEditor.Text) <> "" And
                                        Trim(spdMaster.ActiveSheet.Cells(m_curRow, m_rmCol).Text) = "" Then
                                        txtRm.Text = Trim(m_curEditor.Text)
                                        spdMaster.ActiveSheet.Cells(m_curRow, m_rmCol).Text = txtRm.Text
                                    End If
                                    ' The reading collected in txtItiranKm during this edit is
                                    ' appended to the existing text of column 7, not written in
                                    ' its place.
                                    txtItiranKm.Text = spdMaster.ActiveSheet.Cells(m_curRow, 7).Text & txtItiranKm.Text
                                    spdMaster.ActiveSheet.Cells(m_curRow, 7).Text = txtItiranKm.Text
                            End Select

                            ' Code boxes also fill the cell to the right with their m_Rm; example:
                            ' committing txtItiranHinBnr2 in column 18 writes m_Rm into column 19.
                            Select Case m_curEditor.Name
                                Case "txtItiranHinBnr1"
                                    spdMaster.ActiveSheet.Cells(m_curRow, m_curCol + 1).Value = txtItiranHinBnr1.m_Rm
                                Case "txtItiranHinBnr2"
                                    spdMaster.ActiveSheet.Cells(m_curRow, m_curCol + 1).Value = txtItiranHinBnr2.m_Rm
                                Case "txtItiranHinBnr3"
                                    spdMaster.ActiveSheet.Cells(m_curRow, m_curCol + 1).Value = txtItiranHinBnr3.m_Rm
                                Case "txtItiranMstCd"
                                    spdMaster.ActiveSheet.Cells(m_curRow, m_curCol + 1).Value = txtItiranMstCd.m_Rm
                            End Select

                        End If

                End Select

                If PR_blnUpdate = True Then
                    ' Any real change sets the m_chgCol flag to "1" and colours the row header,
                    ' which marks the row as edited.
                    .Cells(m_curRow, m_chgCol).Value = "1"

                    .RowHeader.Rows(m_curRow).BackColor = gcolorChangeRow

                    ' Committing a change on the last row calls SpdAddRow, so editing the bottom
                    ' row adds another row below it.
                    If m_curRow = .RowCount - 1 Then
                        SpdAddRow()
                    End If

                    Select Case m_curCol
                        Case 3
                            SetCurrentName(m_curRow)
                        Case 6
                            SetCurrentName(m_curRow)
                        Case 15
                            ' For column 15, PR_strText holds the combo Tag. When it is 0, column
                            ' 16 is set to "0" and column 17 to the list name for "0". A
                            ' non-numeric Tag throws in CInt and the message box reports it.
                            If CInt(PR_strText) = 0 Then
                                .Cells(m_curRow, 16).Text = "0" '単品フラグゼロならば単品代゛０に
                                .Cells(m_curRow, 17).Text = MstDef.GetValListNm(m_listTanpinFl, "0")
                            End If
                        Case 51
                            SetLockCell_HosyoRitu(m_curRow)
                    End Select

                    ' Only a committed change switches the form into the ItiranChanged mode; an
                    ' edit that leaves the value the same does not.
                    SubChangeMode(MyMode.ItiranChanged)

                End If

            End With

        Catch ex As Exception
            Dim trace As New StackTrace()
            Dim frame As StackFrame = trace.GetFrame(0)
            PR_strErr = ex.Message + vbCrLf + vbCrLf + frame.GetMethod().ReflectedType.ToString + vbCrLf + frame.GetMethod().Name

        Finally
            If PR_strErr <> "" Then
                MessageBox.Show(PR_strErr, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' 行背景色の設定
    ''' </summary>
    ''' <param name="PI_Row"></param>
    ''' <remarks></remarks>
    Private Sub SetLineBackColor(ByVal PI_Row As Integer)

        Dim PR_strErr As String = ""

        Try
            With spdMaster.ActiveSheet
                '選択行が削除対象に設定されている場合は背景色を赤紫に設定
                If .Cells(PI_Row, 2).Value Then
                    ' A true value in column 2 locks columns 3 to the last column as
                    ' UnEditable_Skip and paints them with spdDeathRowBackColor. The row header
                    ' also gets the changed-row colour.
                    SpdComm.SetCellState(spdMaster.ActiveSheet, PI_Row, 3, PI_Row, .ColumnCount - 1, SpdComm.genmCellState.UnEditable_Skip)
                    .Cells(PI_Row, 3, PI_Row, .ColumnCount - 1).BackColor = SpdComm.spdDeathRowBackColor
                    .RowHeader.Rows(PI_Row).BackColor = gcolorChangeRow
                Else
                    ' Other rows get their per-cell locks from SetSpdCellLock. A negative result
                    ' exits early, and if the call left text in PR_strErr the Finally block shows
                    ' it.
                    If SetSpdCellLock(PI_Row, PI_Row, PR_strErr) < 0 Then
                        Exit Sub
                    End If
                End If
            End With

        Catch ex As Exception
            Dim trace As New StackTrace()
            Dim frame As StackFrame = trace.GetFrame(0)
            PR_strErr = ex.Message + vbCrLf + vbCrLf + frame.GetMethod().ReflectedType.ToString + vbCrLf + frame.GetMethod().Name

        Finally
            If PR_strErr <> "" Then
                MessageBox.Show(PR_strErr, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

#End Region

End Class
