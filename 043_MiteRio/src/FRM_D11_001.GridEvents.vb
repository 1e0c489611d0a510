' Handles the events of the form's detail grid (spd1_Main) and its floating editors. Key shortcuts
' on the numeric editor open price lookup dialogs and write the signed result back into the grid.
' The shipment combo checks full or partial status against the ordered quantity, a button edits a
' record's off-day list, and menu items insert or move records. Each record spans m_SpdInfo.DanSuu
' sheet rows, so every handler first rounds m_curRow down to the record's first sheet row and
' reads a hidden cell there that indexes m_SpdHideFldLst, which holds per-record data not shown in
' the grid. The editor and the cells are kept in step through ShowEditor/HideEditor,
' CellUpdateFromEditor and EditorUpdateFromCell, and F5 to F9 dispatch on m_Mode.
Option Explicit On
Option Strict On

Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread

Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

#Region "定数宣言"
#End Region

#Region "コントロール"
#End Region

#Region "フィールド"


#End Region

#Region "入力作業"

    ''' <summary>
    ''' Handles sign keys, lookup keys (F4/Space and F3) on the numeric cell editor, choosing
    ''' behaviour by the classification stored in txtEditorNum.Tag. When a lookup returns a price,
    ''' the price is signed by the row's slip-category factor and pushed into the grid. Any key left
    ''' unhandled is forwarded to FncItiranKeyDown for the shared grid navigation.
    ''' </summary>
    Private Sub txtEditorNum_KeyDown(sender As Object, e As KeyEventArgs) Handles txtEditorNum.KeyDown, txtEditorNum.KeyDownArrow
        Dim errmsg As String = ""
        Try
            Dim iRtn As Integer
            Dim spdHideIdx As Integer

            Dim gnrDenkuCd As String = ""
            Dim gnrSagyoTaniCd As String = ""
            Dim gnrDenkuIdx As Integer = 0
            Dim gnrHinCd As String = ""
            Dim gnrHinSyuBnr As FKDef.genmHinSyuBnr
            Dim gnrTanka As Decimal = 0

            Dim bikoLst As List(Of String) = New List(Of String)
            Dim gentanka As Decimal = 0

            Dim gnrTukitankaKoteiFl As Integer = 0

            ' The lookup dialogs below receive m_FK08UriTnkArg, so the current site code is
            ' refreshed on each key press.
            m_FK08UriTnkArg.GENBA_CD = Me.txtGenbaCd.Text

            '現在行のスプレッド上の非表示キー項目を取得
            Dim tmpRow As Integer = m_curRow - (m_curRow Mod m_SpdInfo.DanSuu)
            ' Rounds the sheet row down to the record's first row; with DanSuu = 2 and m_curRow =
            ' 7, tmpRow = 7 - 1 = 6. The field's Dan offset is then added, and the hidden cell
            ' there gives the index into m_SpdHideFldLst.
            spdHideIdx = SpdComm.GetCellValue_Integer(spd1_Main, tmpRow + m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Dan, m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Retu)


            ' Every later branch that calls a dialog sets e.Handled first, which keeps the final
            ' FncItiranKeyDown call from also acting on that key.
            Select Case e.KeyCode
                Case Keys.Back, Keys.Delete   '2017/1/19　Ctl_GcColorNumへの改良
                    With Me.txtEditorNum
                        ' Only when the whole text is selected, meaning the value is about to be
                        ' replaced, is the sign restriction lifted for quantity and amount
                        ' classifications.
                        If .SelectedText = .Text Then
                            Select Case CInt(txtEditorNum.Tag)
                                Case FKDef.genmHinSyuBnr.F_Suu, FKDef.genmHinSyuBnr.F_Suu2 To FKDef.genmHinSyuBnr.F_Kin2
                                    ' Lets the editor accept either sign. The value is only
                                    ' assigned when it differs, to avoid needless property writes.
                                    If .ValueSign <> GrapeCity.Win.Editors.ValueSignControl.Both Then .ValueSign = GrapeCity.Win.Editors.ValueSignControl.Both
                            End Select
                        End If
                    End With
                ' A plus key on a quantity or amount field also restores two-way sign input. The
                ' key itself is not marked handled, so it still reaches FncItiranKeyDown.
                Case Keys.Add, Keys.Oemplus
                    With Me.txtEditorNum
                        Select Case CInt(txtEditorNum.Tag)
                            Case FKDef.genmHinSyuBnr.F_Suu, FKDef.genmHinSyuBnr.F_Suu2 To FKDef.genmHinSyuBnr.F_Kin2
                                If .ValueSign <> GrapeCity.Win.Editors.ValueSignControl.Both Then .ValueSign = GrapeCity.Win.Editors.ValueSignControl.Both
                        End Select
                    End With
                Case Keys.F4, Keys.Space
                    Select Case CInt(Me.txtEditorNum.Tag)
                        Case FKDef.genmHinSyuBnr.UriHosyo
                            ' A hidden side button means the lookup is not offered for this row,
                            ' so the key falls through unhandled to FncItiranKeyDown.
                            If Me.txtEditorNum.SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown Then Exit Select
                            e.Handled = True

                            '一覧単価計算マスタボックス表示

                            '自分の行の伝区情報取得
                            With m_SpdInfo
                                '行の伝区情報取得
                                gnrDenkuCd = m_SpdHideFldLst(spdHideIdx).DENKU_CD
                                ' Resolves the row's slip-category code to an index into m_Denku,
                                ' whose TANKA_FUGO later sets the sign of the price.
                                gnrDenkuIdx = FK07.FK07_GetDenkuIdx(m_Denku, gnrDenkuCd)


                                '行の品名コード取得
                                gnrHinCd = SpdComm.GetCellValue_String(spd1_Main, tmpRow + .Fld(fldId.HIN_CD).Dan, .Fld(fldId.HIN_CD).Retu)

                            End With

                            ' The row's own classification, not the editor Tag, decides which
                            ' lookup box opens and is passed into it.
                            gnrHinSyuBnr = m_SpdHideFldLst(spdHideIdx).HIN_SYU_BNR

                            '排出事業所別単価マスタ照会ボックス表示
                            Select Case gnrHinSyuBnr
                                Case FKDef.genmHinSyuBnr.Rent_Uri
                                    iRtn = FK08.ShowUriTnkBox_Rental(Me, m_FK08UriTnkArg, gnrHinCd, gnrHinSyuBnr, gnrTanka, False)
                                ' Any classification value of 101 or above takes the same rental
                                ' lookup as Rent_Uri. Everything else gets the sale lookup.
                                Case Is >= CType(101, FKDef.genmHinSyuBnr)
                                    iRtn = FK08.ShowUriTnkBox_Rental(Me, m_FK08UriTnkArg, gnrHinCd, gnrHinSyuBnr, gnrTanka, False)
                                Case Else
                                    iRtn = FK08.ShowUriTnkBox_Hanbai(Me, m_FK08UriTnkArg, gnrHinCd, gnrHinSyuBnr, gnrTanka)
                            End Select
                            ' A non-zero return means no price was chosen, so the grid is left
                            ' untouched.
                            If iRtn <> 0 Then Exit Select

                            '伝区符号をかける
                            gnrTanka = Math.Abs(gnrTanka) * m_Denku(gnrDenkuIdx).TANKA_FUGO

                            '行単価を現在の行、単価項目へセット（過去更新単価＆当日更新単価)
                            If txtEditorNum.Value.Value <> gnrTanka Then
                                ' Modified is raised only around CellUpdateFromEditor so the
                                ' update treats the editor as changed and copies the new price
                                ' into the cell. It is then cleared so a later update does not
                                ' reapply it. Example: lookup 1200 with TANKA_FUGO -1 gives -1200.
                                txtEditorNum.Value = gnrTanka
                                txtEditorNum.Modified = True
                                CellUpdateFromEditor(Nothing)
                                txtEditorNum.Modified = False
                            End If
                        ' Same flow as UriHosyo, but the rental lookup always receives SystemUse
                        ' as the classification and False as its last argument.
                        Case FKDef.genmHinSyuBnr.UriRental   '追加（レンタル対応）
                            If Me.txtEditorNum.SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown Then Exit Select
                            e.Handled = True

                            '一覧単価計算マスタボックス表示

                            '自分の行の品名コード取得
                            gnrHinCd = SpdComm.GetCellValue_String(spd1_Main, tmpRow + m_SpdInfo.Fld(fldId.HIN_CD).Dan, m_SpdInfo.Fld(fldId.HIN_CD).Retu)

                            '一覧単価を取得元とした排出事業所別単価マスタ照会ボックス表示
                            gnrDenkuCd = m_SpdHideFldLst(spdHideIdx).DENKU_CD
                            gnrDenkuIdx = FK07.FK07_GetDenkuIdx(m_Denku, gnrDenkuCd)
                            ' The row's slip category is read before the dialog so the sign can be
                            ' applied once it returns.
                            iRtn = FK08.ShowUriTnkBox_Rental(Me, m_FK08UriTnkArg, gnrHinCd, FKDef.genmHinSyuBnr.SystemUse, gnrTanka, False)
                            If iRtn <> 0 Then Exit Select

                            '伝区符号をかける
                            gnrTanka = Math.Abs(gnrTanka) * m_Denku(gnrDenkuIdx).TANKA_FUGO

                            '行単価を現在の行、単価項目へセット（過去更新単価＆当日更新単価)
                            If txtEditorNum.Value.Value <> gnrTanka Then
                                txtEditorNum.Value = gnrTanka
                                txtEditorNum.Modified = True
                                CellUpdateFromEditor(Nothing)
                                txtEditorNum.Modified = False
                            End If

                        ' Identical to the UriRental branch except that True is passed as the last
                        ' argument to ShowUriTnkBox_Rental.
                        Case FKDef.genmHinSyuBnr.UriRental_10x
                            If Me.txtEditorNum.SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown Then Exit Select
                            e.Handled = True

                            '一覧単価計算マスタボックス表示

                            '自分の行の品名コード取得
                            gnrHinCd = SpdComm.GetCellValue_String(spd1_Main, tmpRow + m_SpdInfo.Fld(fldId.HIN_CD).Dan, m_SpdInfo.Fld(fldId.HIN_CD).Retu)

                            '一覧単価を取得元とした排出事業所別単価マスタ照会ボックス表示
                            gnrDenkuCd = m_SpdHideFldLst(spdHideIdx).DENKU_CD
                            gnrDenkuIdx = FK07.FK07_GetDenkuIdx(m_Denku, gnrDenkuCd)
                            iRtn = FK08.ShowUriTnkBox_Rental(Me, m_FK08UriTnkArg, gnrHinCd, FKDef.genmHinSyuBnr.SystemUse, gnrTanka, True)
                            If iRtn <> 0 Then Exit Select

                            '伝区符号をかける
                            gnrTanka = Math.Abs(gnrTanka) * m_Denku(gnrDenkuIdx).TANKA_FUGO

                            '行単価を現在の行、単価項目へセット（過去更新単価＆当日更新単価)
                            If txtEditorNum.Value.Value <> gnrTanka Then
                                txtEditorNum.Value = gnrTanka
                                txtEditorNum.Modified = True
                                CellUpdateFromEditor(Nothing)
                                txtEditorNum.Modified = False
                            End If

                        Case Else
                    End Select

                ' F3 opens FK18Uri.ShowSansyo with a line description built from the customer
                ' fields and the row. The three branches differ only in HIN_SYU_CD, GYO_SYU_FL and
                ' the fourth argument. Unlike F4, none of them checks the side button's
                ' visibility.
                Case Keys.F3
                    Select Case CInt(Me.txtEditorNum.Tag)
                        Case FKDef.genmHinSyuBnr.UriHosyo

                            e.Handled = True
                            'ここで処理を行う。
                            With m_SpdInfo
                                '行の伝区情報取得
                                gnrDenkuCd = m_SpdHideFldLst(spdHideIdx).DENKU_CD
                                gnrDenkuIdx = FK07.FK07_GetDenkuIdx(m_Denku, gnrDenkuCd)

                                '行の品名コード取得
                                gnrHinCd = SpdComm.GetCellValue_String(spd1_Main, tmpRow + .Fld(fldId.HIN_CD).Dan, .Fld(fldId.HIN_CD).Retu)

                                '行の品名種類コード取得
                                gnrSagyoTaniCd = m_SpdHideFldLst(spdHideIdx).HIN_SYU_CD

                                '売上roneのの最終単価フラグ(０：最終単価は使用しない１：最終単価は使用する)を取得
                                gnrTukitankaKoteiFl = m_SpdHideFldLst(spdHideIdx).TUKITANKA_KOTEI_FL

                            End With

                            ' Initialize is called before the fields are filled, so members not
                            ' set here start from its defaults.
                            Dim gyo As New FK18Uri.gtypFK18UriInfo
                            gyo.Initialize()
                            gyo.TOKSK_CD = txtTokskCd.Text.Trim
                            ' The customer name is the two name text boxes joined by one space,
                            ' even when the second box is empty.
                            gyo.TOKSK_NM = txtTokskNm1.Text & " " & txtTokskNm2.Text
                            gyo.HIN_CD = gnrHinCd
                            gyo.HIN_SYU_CD = gnrSagyoTaniCd
                            gyo.GYO_SYU_FL = FKDef.genmGyoSyuFl.NrmLine

                            ' Only this branch passes gentanka as the fourth argument; the two
                            ' rental branches pass 0.
                            iRtn = FK18Uri.ShowSansyo(gyo, Me, gnrTanka, gentanka)
                            If iRtn <> 0 Then Exit Select

                            ' Whatever sign the dialog returns, Math.Abs discards it and the slip
                            ' category's factor alone decides the final sign.
                            gnrTanka = Math.Abs(gnrTanka) * m_Denku(gnrDenkuIdx).TANKA_FUGO

                            '行の行単価を更新
                            If txtEditorNum.Value.Value <> gnrTanka Then
                                txtEditorNum.Value = gnrTanka
                                txtEditorNum.Modified = True
                                CellUpdateFromEditor(Nothing)
                                txtEditorNum.Modified = False
                            End If

                        ' Uses a fixed item-type code rather than the row's hidden HIN_SYU_CD, and
                        ' marks the line as KihonLine.
                        Case FKDef.genmHinSyuBnr.UriRental_10x

                            e.Handled = True
                            'ここで処理を行う。
                            With m_SpdInfo
                                '行の伝区情報取得
                                gnrDenkuCd = m_SpdHideFldLst(spdHideIdx).DENKU_CD
                                gnrDenkuIdx = FK07.FK07_GetDenkuIdx(m_Denku, gnrDenkuCd)

                                '行の品名コード取得
                                gnrHinCd = SpdComm.GetCellValue_String(spd1_Main, tmpRow + .Fld(fldId.HIN_CD).Dan, .Fld(fldId.HIN_CD).Retu)

                                '行の品名種類コード取得
                                gnrSagyoTaniCd = "061"

                            End With

                            Dim gyo As New FK18Uri.gtypFK18UriInfo
                            gyo.Initialize()
                            gyo.TOKSK_CD = txtTokskCd.Text.Trim
                            gyo.TOKSK_NM = txtTokskNm1.Text & " " & txtTokskNm2.Text
                            gyo.HIN_CD = gnrHinCd
                            gyo.HIN_SYU_CD = gnrSagyoTaniCd
                            gyo.GYO_SYU_FL = FKDef.genmGyoSyuFl.KihonLine

                            iRtn = FK18Uri.ShowSansyo(gyo, Me, gnrTanka, 0)
                            If iRtn <> 0 Then Exit Select

                            gnrTanka = Math.Abs(gnrTanka) * m_Denku(gnrDenkuIdx).TANKA_FUGO

                            '行の行単価を更新
                            If txtEditorNum.Value.Value <> gnrTanka Then
                                txtEditorNum.Value = gnrTanka
                                txtEditorNum.Modified = True
                                CellUpdateFromEditor(Nothing)
                                txtEditorNum.Modified = False
                            End If

                        ' Uses a different fixed item-type code and marks the line as HosyoLine;
                        ' otherwise it matches the UriRental_10x branch.
                        Case FKDef.genmHinSyuBnr.UriRental

                            e.Handled = True
                            'ここで処理を行う。
                            With m_SpdInfo
                                '行の伝区情報取得
                                gnrDenkuCd = m_SpdHideFldLst(spdHideIdx).DENKU_CD
                                gnrDenkuIdx = FK07.FK07_GetDenkuIdx(m_Denku, gnrDenkuCd)

                                '行の品名コード取得
                                gnrHinCd = SpdComm.GetCellValue_String(spd1_Main, tmpRow + .Fld(fldId.HIN_CD).Dan, .Fld(fldId.HIN_CD).Retu)

                                '行の品名種類コード取得
                                gnrSagyoTaniCd = "062"

                            End With

                            Dim gyo As New FK18Uri.gtypFK18UriInfo
                            gyo.Initialize()
                            gyo.TOKSK_CD = txtTokskCd.Text.Trim
                            gyo.TOKSK_NM = txtTokskNm1.Text & " " & txtTokskNm2.Text
                            gyo.HIN_CD = gnrHinCd
                            gyo.HIN_SYU_CD = gnrSagyoTaniCd
                            gyo.GYO_SYU_FL = FKDef.genmGyoSyuFl.HosyoLine

                            iRtn = FK18Uri.ShowSansyo(gyo, Me, gnrTanka, 0)
                            If iRtn <> 0 Then Exit Select

                            gnrTanka = Math.Abs(gnrTanka) * m_Denku(gnrDenkuIdx).TANKA_FUGO

                            '行の行単価を更新
                            If txtEditorNum.Value.Value <> gnrTanka Then
                                txtEditorNum.Value = gnrTanka
                                txtEditorNum.Modified = True
                                CellUpdateFromEditor(Nothing)
                                txtEditorNum.Modified = False
                            End If
                    End Select

                Case Else
            End Select

            ' Keys not consumed above, including Back/Delete and plus, still get the grid's shared
            ' key handling.
            If e.Handled = False Then
                FncItiranKeyDown(sender, e)
            End If
            Exit Sub

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names the class and
            ' handler where the exception surfaced.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            errmsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' Exit Sub inside Try still runs Finally, but errmsg stays empty on success, so the
            ' box shows only after an exception.
            If errmsg <> "" Then
                MessageBox.Show(errmsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Confirms a change of a record's shipment status. The new status is compared with the
    ''' quantity shipped on this row plus the quantity shipped elsewhere (SyukkaSur_Other) against
    ''' the ordered quantity JyuSur. If the user declines, the selection is reverted.
    ''' </summary>
    Private Sub cboEditor_Syukka_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboEditor_Syukka.SelectedIndexChanged

        Dim errmsg As String = ""
        Try
            Dim shtRow As Integer = m_curRow - m_curRow Mod m_SpdInfo.DanSuu        'シートの行Index
            Dim spdHideIdx As Integer

            Dim syukkaSur As Decimal
            Dim syukkaSurOther As Decimal
            Dim jyusur As Decimal

            spdHideIdx = SpdComm.GetCellValue_Integer(spd1_Main, shtRow + m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Dan, m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Retu)

            syukkaSur = SpdComm.GetCellValue_Decimal(spd1_Main, shtRow + m_SpdInfo.Fld(fldId.SUR).Dan, m_SpdInfo.Fld(fldId.SUR).Retu)
            syukkaSurOther = m_SpdHideFldLst(spdHideIdx).SyukkaSur_Other
            jyusur = m_SpdHideFldLst(spdHideIdx).JyuSur

            ' Combo positions are zero-based while genmShukkaFl values start one higher, hence the
            ' +1 here and the -1 on revert.
            Select Case cboEditor_Syukka.SelectedIndex + 1
                Case FKDef.genmShukkaFl.All
                    ' Short-circuit order matters: the question appears only when shipped is below
                    ' a non-zero order. Example: JyuSur 10, SUR 4, other 3 gives 7 < 10, so the
                    ' user is asked; the default button is No.
                    If syukkaSur + syukkaSurOther < jyusur AndAlso jyusur <> 0 AndAlso MessageBox.Show("この行は全数出荷していません。" & vbCrLf & "全数出荷扱いにしますか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then
                        ' Reverting raises this event again with Part selected. Since shipped is
                        ' still below ordered, the Part test does not prompt again.
                        cboEditor_Syukka.SelectedIndex = CInt(FKDef.genmShukkaFl.Part) - 1
                    End If
                Case FKDef.genmShukkaFl.Part
                    ' Partial is questioned when the order is already covered, or when the ordered
                    ' quantity is zero. Reverting to All then re-enters with neither All condition
                    ' true, so no second prompt appears.
                    If syukkaSur + syukkaSurOther >= jyusur OrElse jyusur = 0 Then
                        If MessageBox.Show("この行は全数出荷しています。" & vbCrLf & "一部出荷扱いにしますか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then
                            cboEditor_Syukka.SelectedIndex = CInt(FKDef.genmShukkaFl.All) - 1
                        End If
                    End If
            End Select


        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            errmsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If errmsg <> "" Then
                MessageBox.Show(errmsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' A full-width space toggles the unit combo's drop-down. Marking it handled keeps the
    ''' character out of the combo's text.
    ''' </summary>
    Private Sub cboEditableType_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboEditor_Tani.KeyPress
        If e.KeyChar = "　" Then
            e.Handled = True
            With DirectCast(sender, Ctl_GcColorCombo)
                .DroppedDown = Not (.DroppedDown)
            End With
        End If

    End Sub

    ''' <summary>
    ''' 締日一括変更ボタンのクリック時処理
    ''' </summary>
    Private Sub btnEditor_Click(sender As Object, e As EventArgs) Handles btnEditor.Click
        ' Opens the off-day editor for the current record when the button's Tag is SystemUse. If
        ' the list was changed, it stores the result in the record's hidden data and refreshes the
        ' cell and editor.
        Dim errmsg As String = ""
        Try
            Dim shtRow As Integer = m_curRow - m_curRow Mod m_SpdInfo.DanSuu        'シートの行Index
            Dim spdHideOfs As Integer
            Dim spdHide As New typSpdHideFld

            Dim dtpStart As String
            Dim dtpEnd As String
            Dim rowOffLst As List(Of String) = New List(Of String)

            spdHideOfs = SpdComm.GetCellValue_Integer(spd1_Main, shtRow + m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Dan, m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Retu)

            spdHide = m_SpdHideFldLst(spdHideOfs)

            Select Case CInt(btnEditor.Tag)
                Case CInt(FKDef.genmHinSyuBnr.SystemUse)
                    '締め日変更ボタン
                    dtpStart = SpdComm.GetCellValue_Date(spd1_Main, shtRow + m_SpdInfo.Fld(fldId.KIKAN_FROM).Dan, m_SpdInfo.Fld(fldId.KIKAN_FROM).Retu)
                    dtpEnd = SpdComm.GetCellValue_Date(spd1_Main, shtRow + m_SpdInfo.Fld(fldId.KIKAN_TO).Dan, m_SpdInfo.Fld(fldId.KIKAN_TO).Retu)
                    ' OFF_YMD is held as a space-separated string; it is split into a list that
                    ' FK21.ShowSansyo edits.
                    rowOffLst = Com06.Com06_StrToList(spdHide.OFF_YMD, " ")
                    '締日変更ウインドウの表示
                    If FK21.ShowSansyo(Me, spdHide.HIN_SYU_BNR, dtpStart, dtpEnd, rowOffLst, 0) = 0 Then
                        Dim strList As String

                        ' Rejoining with the same separator allows a plain string comparison to
                        ' detect whether anything changed.
                        strList = Com06.Com06_ListToStr(rowOffLst, " ")
                        If strList <> spdHide.OFF_YMD Then
                            ' Both the string and list forms are updated together so they stay
                            ' consistent, and the record is then stored back at the same index.
                            spdHide.OFF_YMD = strList
                            spdHide.OFF_YMD_Lst = rowOffLst
                            m_SpdHideFldLst(spdHideOfs) = spdHide
                            '締日変更ウインドウの結果を「非表示キー項目：締日」に更新
                            Call SpdInput_On_OffYmd(shtRow, True)

                            ' The cell was rewritten from the hidden data, so the editor is
                            ' reloaded from the cell before the update button is enabled.
                            EditorUpdateFromCell()
                            ChangeKosinBtnStateToCanUse()
                        End If
                    End If

                Case Else
            End Select
            Exit Sub

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            errmsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If errmsg <> "" Then
                MessageBox.Show(errmsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

#Region "スプレッドイベント"

    ''' <summary>
    ''' スプレッドのボタンクリックイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub spd1_ButtonClicked(sender As Object, e As EditorNotifyEventArgs) Handles spd1.ButtonClicked

        Dim fldKbn As Integer       'フィールドグループ
        Dim fldID As Integer        'フィールドID
        ' Maps the clicked sheet cell to its field group and field id through m_SpdInfo's layout.
        SpdComm2.GetSpdFldIdx(m_SpdInfo, e.Row, e.Column, fldKbn, fldID)

        Select Case fldKbn
            ' For data items the button is the delete check, whose handler receives the field id.
            ' Work-item buttons only enable updating.
            Case CInt(CLS_D11_Uri.eSpd_DataKbn.DataItem)
                '削除チェックボタン
                SpdInput_On_DelChk(fldID)

                ChangeKosinBtnStateToCanUse()

            Case CInt(CLS_D11_Uri.eSpd_DataKbn.WorkItem)
                '作業項目
                ChangeKosinBtnStateToCanUse()

            Case Else
        End Select

    End Sub

    ''' <summary>
    ''' スプレッドのクリックイベント
    ''' </summary>
    Private Sub spd1_CellClick(sender As Object, e As CellClickEventArgs) Handles spd1.CellClick
        ' Only a right-click on a row header by a user with edit permission opens the row menu.
        Dim errmsg As String = ""
        Try
            If e.RowHeader = True Then
                '行ヘッダ部クリック
                If e.Button = Windows.Forms.MouseButtons.Right Then
                    '行ヘッダ部右クリック

                    If m_GamenKyoka.EditValue = True Then
                        '編集許可がある場合のみ
                        '行追加メニューの使用可否制御
                        If ChangeMenuEnabled(e.Row, errmsg) <> 0 Then
                            ' errmsg is handed to ChangeMenuEnabled. After Exit Sub the Finally
                            ' block shows whatever text it holds, and the menu is not opened.
                            Exit Sub
                        End If
                        '行追加/行挿入などに使用できるよう右クリックのカーソル位置も渡す
                        mnuSpd.Show(spd1, e.X, e.Y)
                    End If
                End If
            Else
                'データ項目部クリック
            End If

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            errmsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If errmsg <> "" Then
                MessageBox.Show(errmsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' スプレッドのEnterイベント
    ''' </summary>
    Private Sub spd1_Enter(sender As Object, e As EventArgs) Handles spd1.Enter
        'データ入力領域
        If m_SpdMouseDownFlg = False Then
            ' Focus is moved to the floating editor only when the grid was entered without a mouse
            ' press, for example by tabbing. A mouse press leaves cell selection to EnterCell.
            If Not m_curEditor Is Nothing Then
                If m_curEditor.Visible = True AndAlso m_curEditor.Enabled = True Then
                    m_curEditor.Focus()
                End If
            End If
        End If
        ' The flag is cleared after every Enter, so one mouse press affects only the next entry.
        m_SpdMouseDownFlg = False
    End Sub

    ''' <summary>
    ''' スプレッドのセルEnterイベント
    ''' </summary>
    Private Sub spd1_EnterCell(sender As Object, e As EnterCellEventArgs) Handles spd1.EnterCell
        m_SpdMouseDownFlg = False
        ' Each cell entry repositions the floating editor over the new cell.
        ShowEditor(e.Row, e.Column, True, False)
    End Sub

    ''' <summary>
    ''' スプレッドのキーダウンイベント
    ''' </summary>
    Private Sub spd1_KeyDown(sender As Object, e As KeyEventArgs) Handles spd1.KeyDown
        FncItiranKeyDown(sender, e)
    End Sub

    ''' <summary>
    ''' スプレッドセルのLeaveイベント(エディタ入力中に行追加や行移動することも想定)
    ''' </summary>
    Private Sub spd1_LeaveCell(sender As Object, e As LeaveCellEventArgs) Handles spd1.LeaveCell
        ' Hiding the editor on leave lets pending input be committed before a row add or move
        ' changes the sheet.
        m_SpdMouseDownFlg = False
        HideEditor(True)
    End Sub

    ''' <summary>
    ''' スプレッドのスクロール有りイベント(横)
    ''' </summary>
    Private Sub spd1_LeftChange(sender As Object, e As LeftChangeEventArgs) Handles spd1.LeftChange
        ' Frozen columns do not scroll, so the editor needs moving only when the current cell is
        ' in the scrolling area.
        If Not (m_curEditor Is Nothing) AndAlso m_curCol >= spd1_Main.FrozenColumnCount Then
            ResizeEditor()
        End If
    End Sub

    ''' <summary>
    ''' スプレッドのマウスクリックイベント
    ''' </summary>
    Private Sub spd1_MouseDown(sender As Object, e As MouseEventArgs) Handles spd1.MouseDown
        ' Records that the next Enter comes from a mouse press; see spd1_Enter.
        m_SpdMouseDownFlg = True
    End Sub

    ''' <summary>
    ''' スプレッドのスクロール有りイベント(縦)
    ''' </summary>
    Private Sub spd1_TopChange(sender As Object, e As TopChangeEventArgs) Handles spd1.TopChange
        ' As with horizontal scrolling, only editors in non-frozen rows need repositioning.
        If Not (m_curEditor Is Nothing) AndAlso m_curRow >= spd1_Main.FrozenRowCount Then
            ResizeEditor()
        End If
    End Sub

#End Region

#Region "入力支援パネルのイベント"


    Private Sub pnlBd_Spd_Enter(sender As Object, e As EventArgs) Handles pnlBd_Spd.Enter
        ' The help text is shown for the current cell whenever the input panel gains focus.
        ShowSetumei("", m_curRow, m_curCol)
    End Sub
    Private Sub pnlBd_Spd_Leave(sender As Object, e As EventArgs) Handles pnlBd_Spd.Leave

        ' Leaving the panel commits the editor's value to its cell so no input is lost when focus
        ' moves elsewhere.
        CellUpdateFromEditor(Me.ActiveControl)

    End Sub

#End Region

#Region "行追加メニューのクリック処理"

    Private Sub mnuRowIns_Click(sender As Object, e As EventArgs) Handles mnuRowIns.Click
        '行挿入(上にスライド)
        '  カーソル行より後ろに１空き行追加し、これ以降の行番号をすべて１ずつ直下にシフトする

        Dim errmsg As String = ""
        Try
            ' Record-aligned first sheet row of the current record; the new empty record is added
            ' there.
            Dim shtRow As Integer = m_curRow - m_curRow Mod m_SpdInfo.DanSuu        'シートの行Index

            '空き行追加&行番号更新
            SpdAddNewRow(shtRow)
            ' Renumbering runs after the insert so the displayed line numbers follow the new
            ' order.
            SpdReNumber()

            '挿入行の最初の項目をアクティブにする
            HideEditor(True)
            With m_SpdInfo.Fld(fldId.HIN_CD)
                ' Focus moves to the item-code field of the inserted record, with Dan added to
                ' reach that field's sheet row.
                ShowEditor(shtRow + .Dan, .Retu, True, False)
            End With

            ' Totals are recalculated after the insert.
            RefreshTotal(-1)

            ChangeKosinBtnStateToCanUse()

            Exit Sub

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            errmsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If errmsg <> "" Then
                MessageBox.Show(errmsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub mnuRowUp_Click(sender As Object, e As EventArgs) Handles mnuRowUp.Click
        '１行上に移動
        '  カーソル行を１行上にずらし、これ以降の行番号をすべて１ずつ直下にシフトする

        Dim errmsg As String = ""
        Try
            Dim shtRow As Integer = m_curRow - m_curRow Mod m_SpdInfo.DanSuu        'シートの行Index
            Dim dstRow As Integer
            Dim RowCnt As Integer

            ' The target is the whole record above, so all DanSuu sheet rows are swapped at once.
            ' With DanSuu = 2 and the record at rows 6 and 7, it swaps with rows 4 and 5.
            dstRow = shtRow - m_SpdInfo.DanSuu
            RowCnt = m_SpdInfo.DanSuu

            ' -1 for the column arguments swaps entire rows across all columns.
            spd1_Main.SwapRange(shtRow, -1, dstRow, -1, RowCnt, -1, False)

            SpdReNumber()
            HideEditor(True)
            ' The editor follows the moved record: the same column, and the same offset within the
            ' record, DanSuu rows higher.
            ShowEditor(m_curRow - m_SpdInfo.DanSuu, m_curCol, True, False)

            ChangeKosinBtnStateToCanUse()

            Exit Sub

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            errmsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If errmsg <> "" Then
                MessageBox.Show(errmsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub mnuRowDown_Click(sender As Object, e As EventArgs) Handles mnuRowDown.Click
        '１行下へ移動
        '  カーソル行を１行下にずらし、これ以降の行番号をすべて１ずつ直上にシフトする

        Dim errmsg As String = ""
        Try
            Dim shtRow As Integer = m_curRow - m_curRow Mod m_SpdInfo.DanSuu        'シートの行Index
            Dim dstRow As Integer
            Dim RowCnt As Integer

            ' Mirrors the move-up case, swapping with the record DanSuu sheet rows below.
            dstRow = shtRow + m_SpdInfo.DanSuu
            RowCnt = m_SpdInfo.DanSuu

            spd1_Main.SwapRange(shtRow, -1, dstRow, -1, RowCnt, -1, False)

            SpdReNumber()
            HideEditor(True)
            ' The editor is re-shown DanSuu rows lower, so it stays on the record that moved.
            ShowEditor(m_curRow + m_SpdInfo.DanSuu, m_curCol, True, False)

            ChangeKosinBtnStateToCanUse()

            Exit Sub

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            errmsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If errmsg <> "" Then
                MessageBox.Show(errmsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

#Region "ヒントメニュー"
    Private Sub mnuHint_Click(sender As Object, e As EventArgs) Handles mnuHint.Click

        ' Builds the input-hint text for copy-from-above, insert, move up and move down shortcuts,
        ' then shows it in one message box.
        Dim msg As String = ""
        msg &= ""
        msg &= vbCrLf
        msg &= vbCrLf & "【前行コピー】"
        msg &= vbCrLf & "  ・品名、備考、仕入先のセルで、Ctrl＋F キーを押すと、"
        msg &= vbCrLf & "  　一つ上の行の内容をコピー入力できます。"
        msg &= vbCrLf
        msg &= vbCrLf & "【行の挿入】"
        msg &= vbCrLf & "  ・最終行以外のセルで、Ctrl＋I キーを押すか、もしくは、"
        msg &= vbCrLf & "  　行ヘッダを右クリック→行の挿入 で、新規入力行を挿入します。"
        msg &= vbCrLf
        msg &= vbCrLf & "【行を上に移動】"
        msg &= vbCrLf & "  ・先頭行以外のセルで、Ctrl＋U キーを押すか、もしくは、"
        msg &= vbCrLf & "  　行ヘッダを右クリック→行を上に移動 で、行ごと上に移動できます。"
        msg &= vbCrLf
        msg &= vbCrLf & "【行を下に移動】"
        msg &= vbCrLf & "  ・最終行以外のセルで、Ctrl＋D キーを押すか、もしくは、"
        msg &= vbCrLf & "  　行ヘッダを右クリック→行を下に移動 で、行ごと下に移動できます。"

        MessageBox.Show(msg, "明細の入力ヒント", MessageBoxButtons.OK, MessageBoxIcon.None)

    End Sub

#End Region

#Region "F5キー押下処理(DB更新処理 各画面で個別に行う)"
    ''' <summary>
    ''' F5キー押下処理(各画面で個別に行う)
    ''' </summary>
    Protected Overrides Sub SubF5Syori()

        ' Only the *_2 modes commit anything; other modes make F5 do nothing.
        Select Case m_Mode
            Case MyMode.Add_2                       '明細追加中の更新
                SubDataInsert()

            Case MyMode.Edit_2                      '修正中の更新
                ' A DEN_NO of 999999999 on the previously loaded record selects the _IkkatuZei
                ' update and delete routines instead of the normal ones.
                If m_UriOld.DEN_NO = 999999999 Then '一括税計算行
                    SubDataUpdate_IkkatuZei()
                Else
                    SubDataUpdate()
                End If
            Case MyMode.Delete_2                    '削除中の更新
                If m_UriOld.DEN_NO = 999999999 Then
                    SubDataDelete_IkkatuZei()
                Else
                    SubDataDelete()
                End If
            Case Else
        End Select

    End Sub
#End Region

#Region "F6キー押下処理(一覧入力画面の場合は必須)"
    ''' <summary>
    ''' F6キー押下処理(各画面で個別に行う)
    ''' </summary>
    Protected Overrides Sub SubF6Syori()

        ' F6 returns the screen to its initial mode.
        SubModeInit()
    End Sub
#End Region

#Region "F7キー押下処理(一覧入力画面の場合は必須)"
    ''' <summary>
    ''' F7キー押下処理(各画面で個別に行う)
    ''' </summary>
    Protected Overrides Sub SubF7Syori()

        ' F7 starts add mode.
        SubModeAdd_1()

    End Sub
#End Region

#Region "F8キー押下処理(一覧入力画面の場合は必須)"
    ''' <summary>
    ''' F8キー押下処理(各画面で個別に行う)
    ''' </summary>
    Protected Overrides Sub SubF8Syori()

        ' F8 and F9 share SubModeEdit_1, told apart only by the mode passed in.
        SubModeEdit_1(MyMode.Edit_1)

    End Sub
#End Region

#Region "F9キー押下処理(一覧入力画面の場合は必須)"
    ''' <summary>
    ''' F9キー押下処理(各画面で個別に行う)
    ''' </summary>
    Protected Overrides Sub SubF9Syori()

        SubModeEdit_1(MyMode.Delete_1)

    End Sub
#End Region

End Class
