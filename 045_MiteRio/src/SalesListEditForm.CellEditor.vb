' Manages one floating editor control laid over the current cell of the spread grid, chosen from a
' set of shared controls. SetEditor picks and configures an editor from the column's field ID and
' whether the cell is editable, then stores it in m_curEditor with the field index in its Tag.
' EditorUpdateFromCell loads the cell value into that editor, ResizeEditor places it over the
' cell, and HideEditor writes the value back and clears it. All of these share m_curRow, m_curCol
' and m_curEditor, and only SetEditor assigns an editor, so the others do nothing until it has
' run. btnEditor_Click handles the date-selection button that SetEditor can choose.
Imports GrapeCity.Win.Editors

Partial Public Class SalesListEditForm
    Inherits BaseEditForm

    'エディタコントロール

    'コンボボックス用データ

    '-----------------------------------------------------------------
    ' 機能 :エディタの表示と内容設定
    ' 引数 :
    ' 戻値 :
    '-----------------------------------------------------------------
    Private Sub SetEditor()

        ' Error text collected in Catch; the Finally block shows a message box only when this is
        ' non-empty, so errors are reported instead of propagating to the caller.
        Dim wStr As String = ""

        Dim wColIdx As Integer              '列定義配列のインデックス
        Dim wHSIdx As Integer               '品種チェック用インデックス
        Dim wSiyoOk As Boolean

        Dim wGamenBnr As genmHinSyuBnr      '売上明細画面の品種分類
        Dim wHin_Syu_CD As String = ""      '売上明細画面の品種コード

        Try

            ' Cleared first so that every path that selects nothing leaves no editor, and the
            ' other editor methods then do nothing. Those paths are a negative position, a
            ' read-only cell, an unlisted column or an exception.
            m_curEditor = Nothing

            ' A negative row or column means there is no current cell, so no column lookup is
            ' attempted.
            If m_curRow < 0 OrElse m_curCol < 0 Then  'indexerrorしたときのために
                Exit Try
            End If

            'スプレッドの列定義取得
            Call GetSpdFldIdx(m_SpdInfo, m_curRow, m_curCol, wColIdx)

            '編集可能セルか調べる
            wSiyoOk = CBool(GetCellState_Editable(spd1_Main, m_curRow, m_curCol))

            'スプレッドの列定義IDから、エディタを決定
            Select Case wColIdx

                ' Code column: at most 6 characters and no spaces, with format and IME mode taken
                ' from the shared master-code character set.
                Case FieldId.GENBA_CD '規格品番

                    If wSiyoOk = True Then

                        With txtEditorStr_Cd
                            .MaxLength = 6
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .AllowSpace = AllowSpace.None
                            .Format = gusrEditerCharSet_MstCd.Format
                            .ImeMode = gusrEditerCharSet_MstCd.ImeMode
                        End With

                        m_curEditor = txtEditorStr_Cd
                    End If

                ' txtEditorStr_Nm is reused by several columns, so each branch resets every
                ' property it relies on. For example, after HIN_NM sets MaxLength to 40, this
                ' branch raises it back to 100.
                Case FieldId.GENBA_NM1 '規格・品名

                    If wSiyoOk = True Then
                        With txtEditorStr_Nm
                            .MaxLength = 100
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .Format = ""
                            .AllowSpace = AllowSpace.Both
                            .ImeMode = ImeMode.Hiragana
                            ' With the side button hidden, the drop-down check after the Select
                            ' Case does not enable AllowDrop for this editor.
                            .SideButtons(0).Visible = ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorStr_Nm
                    End If

                Case FieldId.GENBA_NM2 '品名

                    If wSiyoOk = True Then
                        With txtEditorStr_Nm
                            .MaxLength = 100
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .Format = ""
                            .AllowSpace = AllowSpace.Both
                            .ImeMode = ImeMode.Hiragana
                            .SideButtons(0).Visible = ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorStr_Nm
                    End If

                Case FieldId.HIN_NM '物件名

                    If wSiyoOk = True Then
                        With txtEditorStr_Nm
                            .MaxLength = 40
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .Format = ""
                            .AllowSpace = AllowSpace.Both
                            .ImeMode = ImeMode.Hiragana
                            .SideButtons(0).Visible = ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorStr_Nm
                    End If


                ' The product-type combo is shared, so item visibility is rebuilt each time in up
                ' to three passes: reset, usage check, then category filter.
                Case FieldId.HIN_SYU_RM '品種コード

                    If wSiyoOk = True Then

                        '選択可能なアイテムは、全て表示する
                        For Each wItem As ListItem In cboEditor_Hinsyu.Items
                            ' Resets visibility left over from the previous row's filtering before
                            ' any pass hides items again.
                            wItem.Visible = True
                        Next

                        '前回選択されていた品種分類区分と品種コードを取得
                        wGamenBnr = m_UriMei(m_curRow).UriBd.HIN_SYU_BNR
                        ' The row's current category and code drive both later passes.
                        wHin_Syu_CD = m_UriMei(m_curRow).UriBd.HIN_SYU_CD

                        ' 品種マスタ: 使用区分がOFFのものは、選択できなくする。
                        For Each wItem As ListItem In cboEditor_Hinsyu.Items

                            ' Each item's Tag holds a product-type code, which is resolved to its
                            ' position in m_Hinsyu.
                            wHSIdx = FK07.FK07_GetHinsyuIdx(m_Hinsyu, CStr(wItem.Tag))

                            ' Items in use stay visible. A disused type stays visible only when it
                            ' is the row's current code, so an existing row can still show its own
                            ' value.
                            If m_Hinsyu(wHSIdx).SIYO_KBN = genmHinSyuSiyo.SiyoOn Then
                                wItem.Visible = True    '必ず表示
                            ElseIf m_Hinsyu(wHSIdx).HIN_SYU_CD = wHin_Syu_CD Then
                                wItem.Visible = True    'すでに選択されている品種の場合は、表示
                            Else
                                wItem.Visible = False   '上記以外は非表示
                            End If

                        Next

                        '売上画面の分類があっているか
                        If CInt(wGamenBnr) >= 101 Then

                            Select Case wGamenBnr

                                Case genmHinSyuBnr.Rent_Higime, _
                                     genmHinSyuBnr.Rent_TukigimeOnly, _
                                     genmHinSyuBnr.Rent_TukigimeHiwariNew

                                    For Each wItem As ListItem In cboEditor_Hinsyu.Items

                                        Dim wTag_Syu_CD As String = CStr(wItem.Tag)
                                        wHSIdx = FK07.FK07_GetHinsyuIdx(m_Hinsyu, wTag_Syu_CD)

                                        ' This pass only hides items and never re-shows them, so
                                        ' an item hidden by the usage check stays hidden. For
                                        ' example, on a Rent_Higime row, an in-use item of any
                                        ' other category becomes hidden.
                                        If CBool(m_Hinsyu(wHSIdx).HIN_SYU_BNR = genmHinSyuBnr.Rent_Higime OrElse _
                                                 m_Hinsyu(wHSIdx).HIN_SYU_BNR = genmHinSyuBnr.Rent_TukigimeOnly OrElse _
                                                 m_Hinsyu(wHSIdx).HIN_SYU_BNR = genmHinSyuBnr.Rent_TukigimeHiwariNew) = False Then

                                            '月極めと火曜ON/OFF以外(明細保守表品種分類が”ﾌﾘｰ(売上)”）の品種は選択できなくする
                                            wItem.Visible = False
                                        End If

                                    Next

                            End Select

                        Else

                            ' Rows below 101 hide every item whose category is 101 or above,
                            ' Messon or Rent_Uri. This applies even to the row's current code.
                            For Each wItem As ListItem In cboEditor_Hinsyu.Items

                                Dim wMotoHSIdx As Integer = FK07.FK07_GetHinsyuIdx(m_Hinsyu, CStr(wItem.Tag))

                                ' 月極めの品種は選択できなくする
                                If CInt(m_Hinsyu(wMotoHSIdx).HIN_SYU_BNR) >= 101 OrElse _
                                   m_Hinsyu(wMotoHSIdx).HIN_SYU_BNR = genmHinSyuBnr.Messon OrElse _
                                   m_Hinsyu(wMotoHSIdx).HIN_SYU_BNR = genmHinSyuBnr.Rent_Uri Then
                                    wItem.Visible = False
                                End If
                            Next

                        End If

                        m_curEditor = cboEditor_Hinsyu

                    End If

                ' Date columns use txtEditorYmd as is, with no per-column settings.
                Case FieldId.DEN_YMD

                    If wSiyoOk = True Then
                        m_curEditor = txtEditorYmd
                    End If

                Case FieldId.SIME_YMD

                    If wSiyoOk = True Then
                        m_curEditor = txtEditorYmd
                    End If

                Case FieldId.KIKAN_FROM, FieldId.KIKAN_TO

                    If wSiyoOk = True Then
                        m_curEditor = txtEditorYmd
                    End If

                ' The button editor gets its action from the Tag set at the end of this method,
                ' which btnEditor_Click reads.
                Case FieldId.OFF_YMD_Btn

                    If wSiyoOk = True Then
                        m_curEditor = btnEditor
                    End If

                ' Months and days accept 0 to 9999, four integer digits and no decimals, and
                ' display with comma grouping.
                Case FieldId.TUKISU, FieldId.NISSU

                    If wSiyoOk = True Then
                        With txtEditorNum
                            .MinValue = 0
                            .MaxValue = 9999
                            .SetInputFields(4, 0)
                            .SetDisplayFields(0, ",")
                            .SideButtons(0).Visible = ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorNum
                    End If

                ' Unit prices accept ±999,999,999 with nine integer digits. Input and display both
                ' use gKetaTANKA_SYOSU_DISP decimal places.
                Case FieldId.TANKA, FieldId.KIHON_TANKA, FieldId.HOSYO_TANKA

                    If wSiyoOk = True Then
                        With txtEditorNum
                            .MinValue = -999999999
                            .MaxValue = 999999999
                            .SetInputFields(9, gKetaTANKA_SYOSU_DISP)
                            .SetDisplayFields(gKetaTANKA_SYOSU_DISP, ",")
                            .SideButtons(0).Visible = ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorNum
                    End If

                ' Amounts accept ±99,999,999,999 with eleven integer digits and no decimals.
                Case FieldId.KIN, FieldId.KIHON_KIN, FieldId.HOSYO_KIN

                    If wSiyoOk = True Then
                        With txtEditorNum
                            .MinValue = -99999999999
                            .MaxValue = 99999999999
                            .SetInputFields(11, 0)
                            .SetDisplayFields(0, ",")
                            .SideButtons(0).Visible = ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorNum
                    End If

                ' Remarks reuse the name editor with a 40-character limit.
                Case FieldId.BIKOU

                    If wSiyoOk = True Then
                        With txtEditorStr_Nm
                            .MaxLength = 40
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .Format = ""
                            .AllowSpace = AllowSpace.Both
                            .ImeMode = ImeMode.Hiragana
                            .SideButtons(0).Visible = ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorStr_Nm
                    End If

                Case FieldId.HOSYO_KIKAN_FROM, FieldId.HOSYO_KIKAN_TO

                    If wSiyoOk = True Then
                        m_curEditor = txtEditorYmd
                    End If

            End Select

            ' For either text editor, the drop-down is enabled only when its first side button is
            ' visible. Every branch above hides the name editor's button, so in those cases
            ' AllowDrop is left as it was.
            If m_curEditor Is txtEditorStr_Cd Or m_curEditor Is txtEditorStr_Nm Then
                With CType(m_curEditor, Ctl_GcColorText)
                    If .SideButtons.Count > 0 Then
                        If .SideButtons(0).Visible <> ButtonVisibility.NotShown Then
                            .DropDown.AllowDrop = True
                        End If
                    End If
                End With
            End If

            ' The Tag carries the field index so that later handlers can tell which column the
            ' editor serves.
            If Not m_curEditor Is Nothing Then
                m_curEditor.Tag = wColIdx
            End If

        Catch ex As Exception

            ' Frame 0 is this method, so the message names the method and the type that declares
            ' it.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            wStr = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally

            ' Runs after both success and failure; only a caught exception has set the text.
            If wStr <> "" Then
                MessageBox.Show(wStr, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    '-----------------------------------------------------------------
    ' 機能 :他のコントロールからエディタ上の値を設定
    ' 引数 :
    ' 戻値 :
    '-----------------------------------------------------------------
    Private Sub EditorUpdateFromCell()

        Dim wStr As String = ""

        Dim wColIdx As Integer              '列定義配列のインデックス

        Dim wUrimeiIdx As Integer           '売上明細操作用インデックス
        Dim wHSIdx As Integer               '品種チェック用インデックス

        Dim wVD As Decimal
        Dim wKYOSIKI As ValueSignControl = ValueSignControl.Undefined


        Try
            ' Without an editor chosen by SetEditor there is nothing to load.
            If m_curEditor Is Nothing Then
                Exit Try
            End If

            '売上明細のインデックスを求める
            wUrimeiIdx = m_curRow - (m_curRow Mod m_SpdInfo.DanSuu)

            'スプレッドの列定義取得
            Call GetSpdFldIdx(m_SpdInfo, m_curRow, m_curCol, wColIdx)

            'エディタの型に応じて値を設定する
            Select Case True

                '-----------------------------------------------------------------
                Case TypeOf m_curEditor Is Ctl_GcColorText

                    '-----------------------------------------------------------------
                    With CType(m_curEditor, Ctl_GcColorText)
                        ' Clearing Modified after loading makes the cell value the baseline, so
                        ' only later typing marks the editor as changed.
                        .Text = GetCellValue_String(spd1_Main, m_curRow, m_curCol)
                        .Modified = False
                    End With

                    '-----------------------------------------------------------------
                Case TypeOf m_curEditor Is Ctl_GcColorNum

                    '-----------------------------------------------------------------
                    wVD = GetCellValue_Decimal(spd1_Main, m_curRow, m_curCol)

                    Select Case wColIdx
                        Case FieldId.TUKISU, FieldId.NISSU, FieldId.HOSYO_NISSU
                            wKYOSIKI = ValueSignControl.[Undefined]

                        Case FieldId.TANKA, FieldId.KIHON_TANKA, FieldId.HOSYO_TANKA
                            wKYOSIKI = ValueSignControl.[Undefined]

                        Case FieldId.KIN, FieldId.KIHON_KIN, FieldId.HOSYO_KIN
                            wKYOSIKI = ValueSignControl.[Undefined]
                    End Select

                    ' ValueSign is applied before Value is loaded into the numeric editor.
                    With CType(m_curEditor, Ctl_GcColorNum)
                        .ValueSign = wKYOSIKI
                        .Value = wVD
                        .Modified = False
                    End With

                    '-----------------------------------------------------------------
                Case TypeOf m_curEditor Is Ctl_GcColorDate

                    '-----------------------------------------------------------------
                    With CType(m_curEditor, Ctl_GcColorDate)
                        ' The dated editor receives the cell's date value as text.
                        .Text = GetCellValue_Date(spd1_Main, m_curRow, m_curCol)
                        .Modified = False
                    End With

                    '-----------------------------------------------------------------
                Case TypeOf m_curEditor Is Ctl_GcColorDate_NoFormat

                    '-----------------------------------------------------------------
                    With CType(m_curEditor, Ctl_GcColorDate_NoFormat)
                        ' The unformatted date editor receives the raw cell string instead.
                        .Text = GetCellValue_String(spd1_Main, m_curRow, m_curCol)
                        .Modified = False
                    End With

                    '-----------------------------------------------------------------
                Case TypeOf m_curEditor Is Ctl_GcColorCombo

                    '-----------------------------------------------------------------
                    Select Case wColIdx

                        ' 品種分類
                        Case FieldId.HIN_SYU_RM

                            ' The combo selects by position in m_Hinsyu. This relies on combo item
                            ' i corresponding to m_Hinsyu(i); hidden items keep their positions.
                            wHSIdx = FK07.FK07_GetHinsyuIdx(m_Hinsyu, m_UriMei(m_curRow).UriBd.HIN_SYU_CD)

                            With CType(m_curEditor, Ctl_GcColorCombo)
                                .SelectedIndex = wHSIdx
                                .Modified = False
                            End With

                    End Select

                    '-----------------------------------------------------------------
                Case TypeOf m_curEditor Is Button

                    '-----------------------------------------------------------------
                    CType(m_curEditor, Windows.Forms.Button).Text = GetCellValue_String(spd1_Main, m_curRow, m_curCol)
                    '-----------------------------------------------------------------
            End Select

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            wStr = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally

            If wStr <> "" Then
                MessageBox.Show(wStr, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    '-----------------------------------------------------------------
    ' 機能 :エディタコントロールの表示位置、サイズを調整する
    ' 引数 :
    ' 戻値 :
    '-----------------------------------------------------------------
    Private Sub ResizeEditor()
        ' Leaves the editor untouched when none is active.
        Dim r As New Rectangle()
        If Not m_curEditor Is Nothing Then

            ' The rectangle is measured for the current cell within the spread control.
            r = GetCellRectangle(Spread, spd1_Main, m_curRow, m_curCol)

            ' The button fills the whole cell so that it looks like the cell itself.
            If TypeOf m_curEditor Is Windows.Forms.Button Then
                With m_curEditor
                    .Width = r.Width
                    .Height = r.Height
                    .Left = r.Left
                    .Top = r.Top
                End With
            Else
                ' Other editors are inset 2 pixels on each side. A 100×20 cell at (10,30) gives a
                ' 96×16 editor at (12,32).
                With m_curEditor
                    .Width = r.Width - 4
                    .Height = r.Height - 4
                    .Left = r.Left + 2
                    .Top = r.Top + 2
                End With
            End If
        End If

    End Sub

    '-----------------------------------------------------------------
    ' 機能 :エディタの非表示
    ' 引数 :
    ' 戻値 :
    '-----------------------------------------------------------------
    Private Sub HideEditor(Optional ByVal PI_SpdFocus As Boolean = True)
        Dim wStr As String = ""

        Try
            'スプレッドの値にあわせる
            If m_curEditor Is Nothing Then Exit Try

            ' The value must be written back while m_curEditor is still set. Clearing it first
            ' would lose the edit, and the write-back comes before Hide.
            Call CellUpdateFromEditor(Nothing)
            m_curEditor.Hide()
            ' Callers pass False when focus should stay where it is going instead of returning to
            ' the spread.
            If PI_SpdFocus = True Then
                Spread.Focus()
            End If
            ' Once this is cleared, repeated calls to this method and to the loader do nothing.
            m_curEditor = Nothing

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            wStr = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally

            If wStr <> "" Then
                MessageBox.Show(wStr, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    '-----------------------------------------------------------------
    ' 機能 : 編集ボタンクリック
    ' 引数 : 
    ' 戻値 :
    '-----------------------------------------------------------------
    Private Sub btnEditor_Click(sender As Object, e As EventArgs) Handles btnEditor.Click
        Dim wStr As String = ""

        Dim wFrom As String
        Dim wTo As String

        Dim wSelectYmd As String
        Dim wSelectYmdList As New List(Of String)

        Dim wDanTop As Integer

        Try

            ' Top row of the multi-row record: with DanSuu 2 and m_curRow 5, 5 - (5 Mod 2) gives
            ' row 4, where the record's data is stored.
            wDanTop = m_curRow - (m_curRow Mod m_SpdInfo.DanSuu)

            ' The Tag holds the field index assigned in SetEditor.
            Select Case CInt(btnEditor.Tag)
                '------------------------------------------------------------------------------------
                Case FieldId.OFF_YMD_Btn
                    '年月日集約
                    wFrom = m_UriMei(wDanTop).UriBd.KIKAN_FROM
                    ' The period bounds limit which dates can be picked.
                    wTo = m_UriMei(wDanTop).UriBd.KIKAN_TO
                    ' Selected dates are stored as one space-separated string and converted to a
                    ' list for the dialog.
                    wSelectYmd = m_UriMei(wDanTop).UriBd.OFF_YMD
                    wSelectYmdList = DateConvert.Com06_StrToList(wSelectYmd, " ")

                    ' The list is a reference type, so changes made by the dialog are read back
                    ' from it. Any return value other than 0 leaves the record untouched.
                    If RentalDayCalc.ShowSansyo(Me, m_UriMei(wDanTop).UriBd.HIN_SYU_BNR, wFrom, wTo, wSelectYmdList) = 0 Then

                        wSelectYmd = DateConvert.Com06_ListToStr(wSelectYmdList, " ")
                        ' Comparing strings means that reopening the dialog without changing
                        ' anything leaves the row unmarked and the update button as it was.
                        If wSelectYmd <> m_UriMei(wDanTop).UriBd.OFF_YMD Then

                            '明細のON/OFF_YMDに設定
                            SetUrimeiListValue(wDanTop, "OFF_YMD", wSelectYmd)

                            '売上明細をスプレッドに出力
                            SpdInput_On_OffYmd(wDanTop)
                            ' The cell was just rewritten, so the editor is reloaded to show the
                            ' new text.
                            EditorUpdateFromCell()

                            ' Colours the row header to mark the row as changed.
                            spd1_Main.RowHeader.Rows(m_curRow).BackColor = gcolorChangeRow

                            '更新ボタンを使用可能にする。
                            Call ChangeKosinBtnStateToCanUse()

                        End If

                    End If

            End Select


        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            wStr = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally

            If wStr <> "" Then
                MessageBox.Show(wStr, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try


    End Sub

    ''' <summary>
    ''' Handles button clicks inside spread cells by resolving the clicked cell into a field index
    ''' and an item index held in locals.
    ''' </summary>
    Private Sub spd1_ButtonClicked(sender As Object, e As FarPoint.Win.Spread.EditorNotifyEventArgs) Handles Spread.ButtonClicked
        Dim wDanDicIdx As Integer
        Dim wSyohinIdx As Integer
        Call GetSpdFldIdx(m_SpdInfo, e.Row, e.Column, wDanDicIdx, wSyohinIdx)

    End Sub

End Class
