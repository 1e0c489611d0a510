' Moves values between floating editor controls and the spdMaster grid. It writes the active
' editor's value back into its cell and flags changed rows, appends blank rows filled with
' defaults, locks and colours rows, shows help text for the focused column or function button,
' builds combo lists, and moves the editor between cells with the keyboard. All of this shares the
' form fields m_curEditor, m_curRow and m_curCol, which name the editor and the cell it is
' editing. SetItiranCboList sets the two position fields. CellUpdateFromEditor reads them to know
' which cell to update. FncItiranKeyDown hides the editor, computes a new cell from them and calls
' ShowEditor with it.
Imports FarPoint.Win.Spread

Partial Public Class FRM_M57_001
    Inherits MiteRio.FRM_COM01_001

#Region "定数"

#End Region

#Region "内部変数"

#End Region

#Region "コントロール"

#End Region

#Region "内部関数"
    ''' <summary>
    ''' スプレッドのセルにエディターから値を設定する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CellUpdateFromEditor()

        Const THIS_METHOD_NAME As String = "CellUpdateFromEditor"
        ' strMsg also acts as the error flag: any non-empty text left in it is shown in a message
        ' box by the Finally block.
        Dim strMsg As String = ""
        ' Only set when the branch for the editor type finds that the cell's text differs from the
        ' editor's text; it alone decides whether the row is marked as changed below.
        Dim blnChanged As Boolean = False                   '変更フラグ


        Dim cboCom As GrapeCity.Win.Editors.GcComboBox

        Try

            '現在編集中か？
            If (m_curEditor Is Nothing) Then
                ' With no editor open there is nothing to write back, and the grid is left
                ' untouched. Exit Sub still runs the Finally block, which shows nothing because
                ' strMsg is empty.
                Exit Sub
            End If

            '既に描画されている場合は、編集終了する
            Me.ActiveControl = txtDummy
            Me.ActiveControl = m_curEditor

            With spdMaster.ActiveSheet

                ' Select Case True runs the first Case whose TypeOf test holds, so each editor
                ' type is handled by exactly one branch.
                Select Case True
                    Case TypeOf m_curEditor Is GrapeCity.Win.Editors.GcComboBox
                        '  コンボボックスの場合

                        cboCom = DirectCast(m_curEditor, GrapeCity.Win.Editors.GcComboBox)

                        ' A combo cell is a pair of columns: the visible name at m_curCol and a
                        ' hidden code at m_curCol - 1. Only the codes are compared. For example,
                        ' with the name in column 10, the Tag of the selected item is compared
                        ' with column 9. If no item is selected, SelectedItem is Nothing, reading
                        ' its Tag raises an exception, and the Catch shows it as a message.
                        If (.Cells(m_curRow, m_curCol - 1).Text <> CStr(cboCom.SelectedItem.Tag)) Then
                            blnChanged = True
                            ' The visible cell gets the editor's trimmed display text, while the
                            ' hidden column receives the code (the item Tag) on the next step.
                            .Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)

                            '非表示列にコードを保存
                            .Cells(m_curRow, m_curCol - 1).Text = CStr(cboCom.SelectedItem.Tag)

                        End If

                    ' Number cells can show thousands separators, so commas are removed from the
                    ' cell text before comparing. A cell showing "1,200" and an editor holding
                    ' "1200" count as unchanged.
                    Case TypeOf m_curEditor Is GrapeCity.Win.Editors.GcNumber
                        '  数値の場合  桁数チェック等

                        If (Replace(Trim(.Cells(m_curRow, m_curCol).Text), ",", "") <> Trim(m_curEditor.Text)) Then
                            blnChanged = True
                            .Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)
                        End If

                    ' The date cell is first rewritten without slashes so that its text can be
                    ' compared with the editor's trimmed Text. Either way the cell is then
                    ' rewritten through Com06_DayFmt, so even an unchanged date is reformatted
                    ' from its slash-free form.
                    Case (TypeOf m_curEditor Is GrapeCity.Win.Editors.GcDateTime)
                        '日付 

                        .Cells(m_curRow, m_curCol).Text = Replace(.Cells(m_curRow, m_curCol).Text.Trim, "/", "")

                        If Trim(.Cells(m_curRow, m_curCol).Text) <> Trim(m_curEditor.Text) Then
                            blnChanged = True
                            ' Changed: the new cell text is formatted from the editor's text
                            ' rather than from the old cell.
                            .Cells(m_curRow, m_curCol).Text = Com06_DayFmt(Trim(m_curEditor.Text))
                        Else
                            .Cells(m_curRow, m_curCol).Text = Com06_DayFmt(.Cells(m_curRow, m_curCol).Text)
                        End If

                    ' Every remaining editor type is compared as plain trimmed text.
                    Case Else
                        'それ以外(Txtbox等)

                        If m_curEditor.Name = "txtItiranMstCd" Then
                            '単品管理番号
                            txtItiranMstCd.CdCheck()
                        End If

                        ' For txtItiranMstCd, CdCheck runs before this comparison, so any effect
                        ' it has on the control is in place when the control's text and m_Rm are
                        ' read.
                        If Trim(.Cells(m_curRow, m_curCol).Text) <> Trim(m_curEditor.Text) Then
                            blnChanged = True
                            .Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)

                            Select Case m_curEditor.Name
                                Case "txtItiranMstCd"

                                    ' A changed txtItiranMstCd also writes that control's m_Rm
                                    ' into the column just right of the edited one (m_curCol + 1).
                                    .Cells(m_curRow, (m_curCol + 1)).Value = txtItiranMstCd.m_Rm

                            End Select

                        End If 'テキスト系
                End Select


                ' Marks the row as changed by setting HenkoFlg to "1" and colouring its row header
                ' with gcolorChangeRow, then switches the form to the KakuteiChangeed mode through
                ' SubChangeMode. An edit that leaves the text equal does none of this.
                If (blnChanged = True) Then
                    '値が変わったら、変更フラグON

                    '1:ﾃﾞｰﾀあり
                    .Cells(m_curRow, enmCol.HenkoFlg).Value = "1"

                    '色変更
                    .RowHeader.Rows(m_curRow).BackColor = gcolorChangeRow

                    '確定の変更ON
                    If m_curRow = .RowCount - 1 Then
                        '最終行なら、10行追加

                        'スプレッド行追加
                        SpdAddRow(C_NEW_ROW_COUNT)
                    End If
                    '確定変更フラグON
                    Call SubChangeMode(FRM_M57_001.MyMode.KakuteiChangeed)
                End If


            End With

            'UPDATE完了

        Catch ex As Exception

            '例外が発生した時の処理
            Dim objStack As StackFrame = (New StackTrace).GetFrame(0)

            ' GetFrame(0) of a new StackTrace is this method's own frame. The message therefore
            ' joins the exception text, the declaring class and the method name, and the Finally
            ' block shows it.
            strMsg = ex.Message _
                     & vbCrLf & vbCrLf & objStack.GetMethod().ReflectedType.ToString _
                     & vbCrLf & objStack.GetMethod().Name

        Finally

            '終了処理

            If strMsg <> "" Then
                ' The message box is titled "単品登録" and has only an OK button and an exclamation
                ' icon.
                MessageBox.Show(strMsg, "単品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' 処理済行の色つけ
    ''' </summary>
    ''' <param name="PI_Row">行番号</param>
    ''' <remarks></remarks>
    Private Sub SetLineBackColor(ByVal PI_Row As Integer)

        ' Paints a row as processed or re-applies its normal locks, depending on its DelBtn cell.
        Const THIS_METHOD_NAME As String = "SetLineBackColor"
        Dim strMsg As String = ""

        Try

            With spdMaster.ActiveSheet

                ' A row whose DelBtn cell converts to True has columns 2 through the last column
                ' made uneditable (UnEditable_Skip) and painted spdDeathRowBackColor. Columns 0
                ' and 1 keep their state.
                If CBool(.Cells(PI_Row, enmCol.DelBtn).Value) = True Then
                    '処理済行の場合

                    'スプレッド セル状態設定
                    SetCellState(spdMaster.ActiveSheet, PI_Row, 2, PI_Row, .ColumnCount - 1, genmCellState.UnEditable_Skip)

                    '背景色
                    .Cells(PI_Row, 2, PI_Row, .ColumnCount - 1).BackColor = spdDeathRowBackColor

                Else
                    'まだのとき

                    '固定セルは入力を不可にする
                    If SetSpdCellLock(PI_Row, PI_Row, strMsg) < 0 Then Exit Sub

                End If

            End With

        Catch ex As Exception

            '例外が発生した時の処理
            Dim objStack As StackFrame = (New StackTrace).GetFrame(0)

            ' This uses the same pattern as CellUpdateFromEditor: the exception text plus this
            ' method's class and name become the message.
            strMsg = ex.Message _
                     & vbCrLf & vbCrLf & objStack.GetMethod().ReflectedType.ToString _
                     & vbCrLf & objStack.GetMethod().Name

        Finally

            '終了処理

            If strMsg <> "" Then
                MessageBox.Show(strMsg, "単品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' 商品管理　行追加
    ''' </summary>
    ''' <param name="PI_AddCount">追加行数</param>
    ''' <returns>0=OK -255=NG</returns>
    ''' <remarks></remarks>
    Private Function SpdAddRow(ByVal PI_AddCount As Integer) As Integer

        ' Appends PI_AddCount rows, applies cell styles and fills them with default values.
        ' CellUpdateFromEditor calls it when the last row changes.
        Const THIS_METHOD_NAME As String = "SpdAddRow"
        Dim strMsg As String = ""
        ' iRtn starts at -255 and becomes 0 only on success or when adding is not permitted. Any
        ' exception or lock failure returns -255.
        Dim iRtn As Integer = -255

        Dim iStartRow As Integer
        Dim iEndRow As Integer

        Dim strJutyuSitei As String

        Try

            ' Without add permission, no rows are added but the result is still 0, so callers
            ' cannot tell this case apart from a successful append.
            If m_kengenAdd = False Then
                '追加権限がない

                iRtn = 0
                Exit Try
            End If

            With spdMaster.ActiveSheet

                '行を純粋に追加

                .AddRows(spdMaster.ActiveSheet.RowCount, PI_AddCount)

                ' The range covers only the new rows. With 5 rows and PI_AddCount = 10, RowCount
                ' becomes 15, iStartRow = 5 and iEndRow = 14.
                iStartRow = .RowCount - PI_AddCount
                iEndRow = .RowCount - 1

                '指定された範囲の行のスタイルをセット

                .Cells(iStartRow, enmCol.DelBtn, iEndRow, enmCol.DelBtn).StyleName = C_STYLENAME_DELCHK

                ' The blanket text style covers columns 2 to the last column. The per-column style
                ' assignments after it override it for their own columns, so they must stay after
                ' this line.
                .Cells(iStartRow, 2, iEndRow, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT

                .Cells(iStartRow, enmCol.ZaikoKin, iEndRow, enmCol.ZaikoKin).StyleName = C_STYLENAME_KIN
                .Cells(iStartRow, enmCol.SyutokuKin, iEndRow, enmCol.SyutokuKin).StyleName = C_STYLENAME_SYUTOKU_KIN
                .Cells(iStartRow, enmCol.TaiyoNensu, iEndRow, enmCol.TaiyoNensu).StyleName = C_STYLENAME_TAIYONEN

                .Cells(iStartRow, enmCol.Cnter, iEndRow, enmCol.Cnter).StyleName = C_STYLENAME_INTEGER
                .Cells(iStartRow, enmCol.UriSumiFl, iEndRow, enmCol.UriSumiFl).StyleName = C_STYLENAME_DELCHK

                'なにも入っていないデータを挿入
                .Cells(iStartRow, enmCol.StKaznYmd, iEndRow, enmCol.StKaznYmd).Value = ""                 '在庫登録日
                .Cells(iStartRow, enmCol.SoukoCd, iEndRow, enmCol.SoukoCd).Value = m_initSoukoCd      '登録時初期倉庫コードセット
                .Cells(iStartRow, enmCol.SoukoRm, iEndRow, enmCol.SoukoRm).Value = m_initSoukoRm      '登録時初期倉庫名セット
                .Cells(iStartRow, enmCol.KensaYmdZenkai, iEndRow, enmCol.KensaYmdZenkai).Value = ""                 '前回検査日
                .Cells(iStartRow, enmCol.KensaYmdYotei, iEndRow, enmCol.KensaYmdYotei).Value = ""                 '検査予定日
                ' Money columns start at 0 and TaiyoNensu starts at 4.
                .Cells(iStartRow, enmCol.ZaikoKin, iEndRow, enmCol.ZaikoKin).Value = 0                  '在庫金額
                .Cells(iStartRow, enmCol.SyutokuKin, iEndRow, enmCol.SyutokuKin).Value = 0                '取得価格
                .Cells(iStartRow, enmCol.TaiyoNensu, iEndRow, enmCol.TaiyoNensu).Value = 4                '耐用年数

                ' 車両対応
                '機材区分FLに応じて項目のDEFを設定
                If m_hinRec.KIZAI_FL = FKDef.genmKizaiFl.Car Then
                    strJutyuSitei = CStr(1)
                Else
                    strJutyuSitei = CStr(0)
                End If
                '車種車両FL
                .Cells(iStartRow, enmCol.CarSyuFl, iEndRow, enmCol.CarSyuFl).Value = strJutyuSitei '車両（車両と非車両が共通）

                '車種車両(コード)
                .Cells(iStartRow, enmCol.CarSyuFlNm, iEndRow, enmCol.CarSyuFlNm).Value =
                    MstDef.GetValListNm(m_listCarSyuFl, strJutyuSitei)

                '軽自動車FL(仮)
                '機材区分FLに応じて項目のDEFを設定
                If m_hinRec.KIZAI_FL = FKDef.genmKizaiFl.Car Then
                    ' CarKeiFl uses the same rule, so a new row always gets equal car and
                    ' light-car flags.
                    strJutyuSitei = CStr(1)
                Else
                    strJutyuSitei = CStr(0)
                End If

                .Cells(iStartRow, enmCol.CarKeiFl, iEndRow, enmCol.CarKeiFl).Value = strJutyuSitei

                '軽自動車(コード)
                .Cells(iStartRow, enmCol.CarKeiFlNm, iEndRow, enmCol.CarKeiFlNm).Value = _
                    MstDef.GetValListNm(m_listCarKeiFl, strJutyuSitei)

                ' Cnter is set through Text rather than Value, unlike the other defaults.
                .Cells(iStartRow, enmCol.Cnter, iEndRow, enmCol.Cnter).Text = "0"               '更新回数

                'スプレッド表示設定

                If SetSpdCellLock(iStartRow, iEndRow, strMsg) < 0 Then Exit Try


            End With

            ' Reached only after every step above has succeeded.
            iRtn = 0

        Catch ex As Exception

            '例外が発生した時の処理
            Dim objStack As StackFrame = (New StackTrace).GetFrame(0)

            strMsg = ex.Message _
                     & vbCrLf & vbCrLf & objStack.GetMethod().ReflectedType.ToString _
                     & vbCrLf & objStack.GetMethod().Name

        Finally

            '終了処理

            If strMsg <> "" Then
                MessageBox.Show(strMsg, "単品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        ' Return comes after End Try, so the value set in any path, including the Catch, reaches
        ' the caller.
        Return iRtn

    End Function

    ''' <summary>
    ''' 説明文の表示先を指定
    ''' </summary>
    ''' <param name="PI_Row">フォーカス当たっている行</param>
    ''' <param name="PI_Col">同・列</param>
    ''' <remarks></remarks>
    Private Sub ShowSetumei(ByVal PI_Row As Integer, ByVal PI_Col As Integer)

        ' Shows help for the focused column in lblSetumei. Paired code and name columns share one
        ' text, and any column without a Case clears the label.
        Select Case PI_Col

            Case enmCol.DelBtn
                Me.lblSetumei.Text = "【削除】この行を削除する場合はチェックをつけてください"

            Case enmCol.KanriNo
                Me.lblSetumei.Text = "【単品管理番号】この商品の管理番号（枝番など）を指定してください。入力必須項目です"

            Case enmCol.StKaznYmd
                Me.lblSetumei.Text = "【在庫登録日】この商品が在庫した日を指定します。新規登録時に指定なしまたは運用設定の在庫開始日より過去日付を指定した場合は、運用設定の在庫開始日が自動設定されます"

            Case enmCol.SoukoCd, enmCol.SoukoRm
                Me.lblSetumei.Text = "【初期倉庫】この商品を在庫登録する倉庫を指定します。入力必須項目です。ログイン担当者の事業所の倉庫が初期表示されます"

            Case enmCol.KensaYmdZenkai
                Me.lblSetumei.Text = "【前回検査日】この商品の前回検査日を入力します。検査予定・実施表で確認できます"
                
            Case enmCol.KensaYmdYotei
                Me.lblSetumei.Text = "【検査予定日】この商品の検査予定日を入力します。検査予定・実施表で確認できます"

            Case enmCol.ZaikoKin
                Me.lblSetumei.Text = "【在庫金額】帳簿別在庫一覧表などで商品の在庫金額の集計に使用します"

            Case enmCol.SyutokuYmd
                Me.lblSetumei.Text = "【取得日】この商品の取得日を入力します。貸渡実績報告書で車両の保有数算出に使用します"

            Case enmCol.SyutokuKin
                Me.lblSetumei.Text = "【取得価格】この商品の取得価格を入力します。稼働率回収率表で確認できます"

            Case enmCol.TaiyoNensu
                Me.lblSetumei.Text = "【耐用年数】この商品の耐用年数を入力します。帳票などでこの項目が使われるところはありません"

            Case enmCol.JokyakuYmd
                Me.lblSetumei.Text = "【除却日】この商品の除却日を入力します。貸渡実績報告書で車両の保有数算出に使用します"

            Case enmCol.UriSumiFl
                Me.lblSetumei.Text = "【売上済み】既に売上済み（売却済み）でシステム上に在庫がない場合にチェックONにしてください。チェックONで更新すると除却日を入力しても在庫がさらに減ることはありません"

            Case enmCol.MakerNm
                Me.lblSetumei.Text = "【メーカー】必要に応じて入力してください。この画面以外で表示される個所はありません。全角10文字、半角20文字まで指定できます。"

            Case enmCol.ModelNm
                Me.lblSetumei.Text = "【型式】必要に応じて入力してください。この画面以外で表示される個所はありません。全角10文字、半角20文字まで指定できます。"

            Case enmCol.SerialNo
                Me.lblSetumei.Text = "【シリアルNo】必要に応じて入力してください。この画面以外で表示される個所はありません。全角10文字、半角20文字まで指定できます。"

            Case enmCol.ShopNm

                Me.lblSetumei.Text = "【販売店】必要に応じて入力してください。この画面以外で表示される個所はありません。全角10文字、半角20文字まで指定できます。"

            Case enmCol.SyozokuJigyouCd
                Me.lblSetumei.Text = "【所属事業所】貸渡実績報告書から出力する「事業所別車種別配置車両一覧表」での集計に使用されます"

            Case enmCol.CarSyuFlNm
                Me.lblSetumei.Text = "【車種】リストから選択します。自動車貸渡証などに出力されます。機材タイプが「車両」の場合のみ設定は有効です"

            Case enmCol.CarKeiFlNm
                Me.lblSetumei.Text = "【軽自動車】軽自動車かどうかを選択します。機材タイプが「車両」の場合のみ設定は有効です"

            Case enmCol.CarLisenceNo
                Me.lblSetumei.Text = "【ﾅﾝﾊﾞｰﾌﾟﾚｰﾄ】この商品のﾅﾝﾊﾞｰﾌﾟﾚｰﾄを入力します。自動車貸渡証に印字されます。半角" & 20 & "文字まで指定できます。全角文字も入力できます"

            Case enmCol.CarName
                ' The Double literals such as 10.0 become "10" when concatenated into the string.
                Me.lblSetumei.Text = "【車名】この商品の車名を入力します。自動車貸渡証に印字されます。全角" & 10.0 & "文字、半角" & 20 & "文字まで指定できます"

            Case enmCol.CarColor
                Me.lblSetumei.Text = "【車色】この商品の車色を入力します。自動車貸渡契約書に印字されます。全角" & 5.0 & "文字、半角" & C_NEW_ROW_COUNT & "文字まで指定できます"

            Case enmCol.Comment
                Me.lblSetumei.Text = "【コメント】備考などを入力します。全角" & 250.0 & "文字、半角" & 500 & "文字まで指定できます"

            Case enmCol.SoukoCdNow, enmCol.SoukoRmNow
                Me.lblSetumei.Text = "【現在倉庫】現在在庫中の倉庫です。伝票登録時に設定されます"

            Case enmCol.SoukoCdSeki, enmCol.SoukoRmSeki
                Me.lblSetumei.Text = "【在籍倉庫】現在在庫中の倉庫または、現在の出庫直前の倉庫です。商品参照の事業所指定時や貸出機材確認表、検査予定・実施表の検索で利用されます"

            Case enmCol.TrkYmd
                Me.lblSetumei.Text = "【登録日時】登録日時です"

            Case enmCol.MntYmd
                Me.lblSetumei.Text = "【更新日時】最終更新日時です"

            Case enmCol.Inpman
                Me.lblSetumei.Text = "【登録担当者】このデータを登録した担当者のコードです"

            Case enmCol.Cnter
                Me.lblSetumei.Text = "【更新回数】更新された回数です"

            Case Else
                Me.lblSetumei.Text = ""

        End Select

    End Sub

    ''' <summary>
    ''' ボタンにフォーカスがいったとき表示文をクリアする
    ''' </summary>
    ''' <param name="sender">対象コントロール</param>
    ''' <param name="e">引数</param>
    ''' <remarks>ボタンにフォーカスがいったとき表示文をクリアする
    ''' </remarks>
    Private Sub btnF5_Enter(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles btnF5.Enter, btnF6.Enter, btnF7.Enter, btnF8.Enter, btnF9.Enter, btnF10.Enter, btnF11.Enter, btnF12.Enter

        '処理選択 
        Select Case True

            ' Each Case compares references with sender. F7 to F11 clear the label in the same way
            ' as an unknown sender.
            Case (Me.btnF5 Is sender)
                Me.lblSetumei.Text = "【登録】入力内容を保存します"

            Case (Me.btnF6 Is sender)
                Me.lblSetumei.Text = "【取消】入力内容を破棄して商品指定に戻ります"

            Case (Me.btnF7 Is sender)
                Me.lblSetumei.Text = ""

            Case (Me.btnF8 Is sender)
                Me.lblSetumei.Text = ""

            Case (Me.btnF9 Is sender)
                Me.lblSetumei.Text = ""

            Case (Me.btnF10 Is sender)
                Me.lblSetumei.Text = ""

            Case (Me.btnF11 Is sender)
                Me.lblSetumei.Text = ""

            Case (Me.btnF12 Is sender)
                Me.lblSetumei.Text = "【終了】入力/変更内容を破棄してこの画面を終了します"

            Case Else
                Me.lblSetumei.Text = ""

        End Select

    End Sub

    ''' <summary>
    ''' 車種・車両車型のコンボボックスリスト作る
    ''' </summary>
    ''' <param name="PI_Row">入力中の行番号</param>
    ''' <param name="PI_Col">入力中の列</param>
    ''' <remarks></remarks>
    Private Sub SetItiranCboList(ByVal PI_Row As Integer, ByVal PI_Col As Integer)

        Const THIS_METHOD_NAME As String = "SetItiranCboList"
        Dim strMsg As String = ""

        Dim iLoop As Integer
        Dim xListYomi As List(Of MstDef.gtypValList)

        Try

            ' Records the cell being edited in the shared m_curRow and m_curCol.
            ' CellUpdateFromEditor later writes the combo result to this same cell and to its
            ' hidden code column.
            m_curCol = PI_Col
            m_curRow = PI_Row
            Me.cboItiranCombo.Items.Clear()

            ' Any column other than CarSyuFlNm and CarKeiFlNm leaves xListYomi as Nothing, so the
            ' combo stays empty.
            xListYomi = Nothing

            '列から選択項目を定義
            Select Case m_curCol
                Case enmCol.CarSyuFlNm
                    '車両FL
                    xListYomi = m_listCarSyuFl

                Case enmCol.CarKeiFlNm

                    '車型
                    xListYomi = m_listCarKeiFl

            End Select

            If xListYomi Is Nothing = False Then

                ' Entries whose value converts to 0 are left out for both car columns, so 0 can be
                ' held in the cell but cannot be selected.
                For iLoop = 0 To xListYomi.Count - 1

                    '特定の値は追加しない

                    Select Case m_curCol

                        Case enmCol.CarSyuFlNm

                            '車両FL

                            If CInt(xListYomi.Item(iLoop).value) = 0 Then

                                Continue For

                            End If

                        Case enmCol.CarKeiFlNm

                            '車型

                            If CInt(xListYomi.Item(iLoop).value) = 0 Then

                                Continue For

                            End If

                    End Select

                    '値追加（名称と値を両方追加）
                    Me.cboItiranCombo.Items.Add(New GrapeCity.Win.Editors.ListItem(New GrapeCity.Win.Editors.SubItem(xListYomi.Item(iLoop).nm, "", ContentAlignment.MiddleLeft, False, True)))
                    ' The new item's Tag keeps the list value. CellUpdateFromEditor compares this
                    ' Tag with the hidden code column and copies it there.
                    Me.cboItiranCombo.Items(Me.cboItiranCombo.Items.Count - 1).Tag = xListYomi.Item(iLoop).value

                Next

            End If

            '選択インデックスをセット
            FK04_GetComboSelectIndex(Me.cboItiranCombo, spdMaster.ActiveSheet.Cells(PI_Row, PI_Col - 1).Text, True, 0, 0)

        Catch ex As Exception

            '例外が発生した時の処理
            Dim objStack As StackFrame = (New StackTrace).GetFrame(0)

            strMsg = ex.Message _
                     & vbCrLf & vbCrLf & objStack.GetMethod().ReflectedType.ToString _
                     & vbCrLf & objStack.GetMethod().Name

        Finally

            '終了処理
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "単品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' 案件名のコードボックスでキーが押された
    ''' </summary>
    ''' <param name="sender">d</param>
    ''' <param name="e">e</param>
    ''' <remarks>案件名のコードボックスでキーが押された 
    ''' </remarks>
    Private Sub txtJigyouCd_KeyDownArrow(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
        Handles txtItiranNum.KeyDownArrow, txtItiranDate.KeyDown

        ' txtItiranNum is wired both here (KeyDownArrow) and in the KeyDown handler below, and
        ' each of those events it raises reaches FncItiranKeyDown.
        FncItiranKeyDown(sender, e)

    End Sub

    Private Sub txtJigyouCd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
    Handles txtItiranStr.KeyDown, txtItiranCd.KeyDown, _
        cboItiranCombo.KeyDown, txtItiranMstCd.KeyDown, _
        txtItiranNum.KeyDown

        ' Every grid editor sends its KeyDown to the same navigation routine.
        FncItiranKeyDown(sender, e)

    End Sub

    ''' <summary>
    ''' TABキー処理追加
    ''' </summary>
    ''' <param name="keyData">押されたキーコード</param>
    ''' <returns>Boolean型</returns>
    ''' <remarks></remarks>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean

        ' Applies only when the focused control's name begins with "txtItiran" or "cboItiran". Tab
        ' is then handled here, and every other key goes to the base form.
        If Mid(Me.ActiveControl.Name, 1, 9) = "txtItiran" Or _
           Mid(Me.ActiveControl.Name, 1, 9) = "cboItiran" Then

            Select Case keyData

                Case Keys.Tab
                    ' Tab moves focus to the next tab-stop control after spdMaster. Returning True
                    ' stops the Tab from being processed again.
                    Call Me.SelectNextControl(spdMaster, True, True, True, True)

                Case Else
                    Return MyBase.ProcessDialogKey(keyData)

            End Select

            Return True

        Else

            Return MyBase.ProcessDialogKey(keyData)

        End If

    End Function

    ''' <summary>
    ''' FncItiranKeyDown汎用
    ''' </summary>
    ''' <param name="sender">コントロール</param>
    ''' <param name="e">引数</param>
    ''' <returns></returns>
    Private Function FncItiranKeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) As Boolean

        ' Moves the floating editor between grid cells for Enter, the arrow keys, Home and End
        ' pressed without Ctrl, Alt or Shift. Each move hides the current editor and shows one at
        ' the new cell. The result is e.Handled, which is True only when a branch took the key.
        Const THIS_METHOD_NAME As String = "FncItiranKeyDown"
        Dim strMsg As String = ""

        Dim sprShow_Row As Integer, sprShow_Col As Integer
        Dim i As Integer

        Try

            '選択肢が下りてる時は、処理を終了する
            If CtlDef.GetCustomControlIsDroppedDown(sender) = True Then
                Exit Try
            End If

            '一覧表でのKeyDown
            Select Case e.KeyCode

                ' Enter is marked handled even with modifier keys held. Only a plain Enter moves
                ' on, to the cell chosen by SubSearchNextCell.
                Case Keys.Return

                    e.Handled = True

                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        'Ctrlが押されているか調べる
                        'Altが押されているか調べる  = trueなら作動しない
                        'Shiftが押されているか調べる

                        HideEditor(True)

                        Call SubSearchNextCell(spdMaster.ActiveSheet, m_curRow, m_curCol, sprShow_Row, sprShow_Col)

                        Call ShowEditor(sprShow_Row, sprShow_Col)

                    End If

                ' On the first row, Up is not marked handled and the key stays with the control.
                Case Keys.Up

                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        'Ctrlが押されているか調べる
                        'Altが押されているか調べる  = trueなら作動しない
                        'Shiftが押されているか調べる

                        If m_curRow = 0 Then
                            '先頭行にいる
                            Exit Try
                        End If

                        'キーコードをクリア
                        e.Handled = True

                        '編集用コントロールを非表示にする
                        HideEditor(True)

                        '表示すべき行
                        sprShow_Row = m_curRow - 1
                        '表示すべき列
                        sprShow_Col = m_curCol

                        '編集用コントロールを表示
                        ShowEditor(sprShow_Row, sprShow_Col)

                    End If

                ' On the last row, Down is not marked handled, and no rows are appended here.
                Case Keys.Down

                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        'Ctrlが押されているか調べる
                        'Altが押されているか調べる  = trueなら作動しない
                        'Shiftが押されているか調べる

                        If m_curRow = spdMaster.ActiveSheet.RowCount - 1 Then
                            '末尾行にいる
                            Exit Try
                        End If

                        'キーコードをクリア
                        e.Handled = True

                        '編集用コントロールを非表示にする
                        HideEditor(True)

                        '表示すべき行
                        sprShow_Row = m_curRow + 1
                        '表示すべき列
                        sprShow_Col = m_curCol

                        '編集用コントロールを表示
                        ShowEditor(sprShow_Row, sprShow_Col)

                    End If

                ' Left leaves the cell only when the caret of a text, number or date editor sits
                ' at position 0 with nothing selected. Otherwise the key moves the caret inside
                ' the editor. Other editor types, such as the combo, move at once.
                Case Keys.Left

                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        'Ctrlが押されているか調べる
                        'Altが押されているか調べる  = trueなら作動しない
                        'Shiftが押されているか調べる

                        If m_curCol = 0 Then
                            '先頭列にいる
                            Exit Try
                        End If

                        If TypeOf sender Is GrapeCity.Win.Editors.GcTextBox Then
                            'エディタにフォーカスがある
                            'カーソルが左端にあるか調べる。左端にないなら、処理を終了
                            With CType(sender, GrapeCity.Win.Editors.GcTextBox)
                                If .SelectionStart = 0 And .SelectionLength = 0 Then
                                    '.SelectionLength：操作可能な上限値を調べるのに使用
                                Else
                                    Exit Try
                                End If
                            End With

                        ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcNumber Then
                            With CType(sender, GrapeCity.Win.Editors.GcNumber)
                                If .SelectionStart = 0 And .SelectionLength = 0 Then
                                Else
                                    Exit Try
                                End If
                            End With

                        ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcDateTime Then
                            With CType(sender, GrapeCity.Win.Editors.GcDateTime)
                                If (.SelectionStart = 0 And .SelectionLength = 0) = False Then
                                    Exit Try
                                End If
                            End With

                        End If

                        'キーコードをクリア
                        e.Handled = True

                        '編集用コントロールを非表示にする
                        HideEditor(True)

                        '表示すべき行
                        sprShow_Row = m_curRow
                        '表示すべき列
                        sprShow_Col = m_curCol

                        ' Finds the nearest visible column to the left. With m_curCol = 5, column
                        ' 4 hidden and column 3 visible, the editor moves to column 3. If no
                        ' visible column is found, sprShow_Col stays m_curCol and the editor
                        ' reopens in the same cell.
                        For i = m_curCol - 1 To 0 Step -1
                            '現在位置より左の、表示されている列をさがす
                            If spdMaster.ActiveSheet.Columns(i).Visible Then
                                sprShow_Col = i
                                Exit For
                            End If
                        Next

                        '編集用コントロールを表示
                        ShowEditor(sprShow_Row, sprShow_Col)

                    End If

                ' Right is the mirror of Left: the caret must be at Text.Length with no selection
                ' before the editor leaves the cell.
                Case Keys.Right

                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        'Ctrlが押されているか調べる
                        'Altが押されているか調べる  = trueなら作動しない
                        'Shiftが押されているか調べる

                        If m_curCol = spdMaster.ActiveSheet.ColumnCount - 1 Then
                            '末尾列にいる
                            Exit Try
                        End If

                        If TypeOf sender Is GrapeCity.Win.Editors.GcTextBox Then
                            'エディタにフォーカスがある
                            'カーソルが右端にあるか調べる。右端にないなら、処理を終了
                            With CType(sender, GrapeCity.Win.Editors.GcTextBox)
                                If .SelectionStart = .Text.Length And .SelectionLength = 0 Then
                                Else
                                    Exit Try
                                End If
                            End With

                        ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcNumber Then
                            With CType(sender, GrapeCity.Win.Editors.GcNumber)
                                If .SelectionStart = .Text.Length And .SelectionLength = 0 Then
                                Else
                                    Exit Try
                                End If
                            End With

                        ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcDateTime Then
                            With CType(sender, GrapeCity.Win.Editors.GcDateTime)
                                If (.SelectionStart = .Text.Length And .SelectionLength = 0) = False Then
                                    Exit Try
                                End If
                            End With

                        End If

                        'キーコードをクリア
                        e.Handled = True

                        '編集用コントロールを非表示にする
                        HideEditor(True)

                        '表示すべき行
                        sprShow_Row = m_curRow
                        '表示すべき列
                        sprShow_Col = m_curCol

                        ' Scans rightward for the first visible column, and stays in the current
                        ' column when none is found.
                        For i = m_curCol + 1 To spdMaster.ActiveSheet.Columns.Count - 1
                            '現在位置より右の、表示されている列をさがす

                            If spdMaster.ActiveSheet.Columns(i).Visible Then
                                sprShow_Col = i
                                Exit For
                            End If
                        Next

                        '編集用コントロールを表示
                        ShowEditor(sprShow_Row, sprShow_Col)

                    End If

                ' Home uses the same caret test as Left but jumps straight to column 1, without
                ' checking whether that column is visible.
                Case Keys.Home
                    '先頭までカーソルを動かす
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        'Ctrlが押されているか調べる
                        'Altが押されているか調べる  = trueなら作動しない
                        'Shiftが押されているか調べる

                        If m_curCol = 0 Then
                            '先頭列にいる
                            Exit Try
                        End If

                        If TypeOf sender Is GrapeCity.Win.Editors.GcTextBox Then
                            'エディタにフォーカスがある
                            'カーソルが左端にあるか調べる。左端にないなら、処理を終了
                            With CType(sender, GrapeCity.Win.Editors.GcTextBox)
                                If .SelectionStart = 0 And .SelectionLength = 0 Then
                                    '.SelectionLength：操作可能な上限値を調べるのに使用
                                Else
                                    Exit Try
                                End If
                            End With
                        ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcNumber Then
                            With CType(sender, GrapeCity.Win.Editors.GcNumber)
                                If .SelectionStart = 0 And .SelectionLength = 0 Then
                                Else
                                    Exit Try
                                End If
                            End With
                        ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcDateTime Then
                            With CType(sender, GrapeCity.Win.Editors.GcDateTime)
                                If (.SelectionStart = 0 And .SelectionLength = 0) = False Then
                                    Exit Try
                                End If
                            End With
                        End If

                        'キーコードをクリア
                        e.Handled = True

                        '編集用コントロールを非表示にする
                        HideEditor(True)

                        '表示すべき行
                        sprShow_Row = m_curRow
                        '表示すべき列
                        sprShow_Col = 1

                        '編集用コントロールを表示
                        ShowEditor(sprShow_Row, sprShow_Col)

                    End If

                ' End uses the same caret test as Right and jumps to the fixed column 35, without
                ' checking visibility or ColumnCount.
                Case Keys.End
                    '末尾までカーソルを動かす
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        'Ctrlが押されているか調べる
                        'Altが押されているか調べる  = trueなら作動しない
                        'Shiftが押されているか調べる

                        If m_curCol = spdMaster.ActiveSheet.ColumnCount - 1 Then
                            '末尾列にいる
                            Exit Try
                        End If

                        If TypeOf sender Is GrapeCity.Win.Editors.GcTextBox Then
                            'エディタにフォーカスがある
                            'カーソルが右端にあるか調べる。右端にないなら、処理を終了
                            With CType(sender, GrapeCity.Win.Editors.GcTextBox)
                                If .SelectionStart = .Text.Length And .SelectionLength = 0 Then
                                    '.SelectionLength：操作可能な上限値を調べるのに使用
                                Else
                                    Exit Try
                                End If
                            End With
                        ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcNumber Then
                            With CType(sender, GrapeCity.Win.Editors.GcNumber)
                                If .SelectionStart = .Text.Length And .SelectionLength = 0 Then
                                Else
                                    Exit Try
                                End If
                            End With
                        ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcDateTime Then
                            With CType(sender, GrapeCity.Win.Editors.GcDateTime)
                                If (.SelectionStart = .Text.Length And .SelectionLength = 0) = False Then
                                    Exit Try
                                End If
                            End With
                        End If

                        'キーコードをクリア
                        e.Handled = True

                        '編集用コントロールを非表示にする
                        HideEditor(True)

                        '表示すべき行
                        sprShow_Row = m_curRow
                        '表示すべき列  横追加
                        sprShow_Col = 35

                        '編集用コントロールを表示
                        ShowEditor(sprShow_Row, sprShow_Col)

                    End If

            End Select

            ' Normal completion also passes through Finally, which shows nothing because strMsg is
            ' empty.
            Exit Try

        Catch ex As Exception

            '例外が発生した時の処理
            Dim objStack As StackFrame = (New StackTrace).GetFrame(0)
            strMsg = ex.Message _
                     & vbCrLf & vbCrLf & objStack.GetMethod().ReflectedType.ToString _
                     & vbCrLf & objStack.GetMethod().Name

        Finally

            '終了処理
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "単品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        ' Returns e.Handled after any exception too, so it reflects whatever the branches set
        ' before the failure.
        Return e.Handled

    End Function

#End Region

End Class
