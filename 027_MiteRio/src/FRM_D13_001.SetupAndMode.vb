' Builds the column layout of the detail spread, registers editor shortcut keys, prepares two
' FarPoint spreads and switches the form between its modes. SetSpdInfo fills m_SpdInfo with one
' entry per fldId value. DispSetting_By_DenpyoKinou and SpdInitialize then read and adjust that
' table, so SetSpdInfo has to run first. Each setup function returns 0 on success or -255 after an
' exception, with the message and the failing class and method in PO_ErrMsg. SubChangeMode shows
' or hides the condition and slip groups, sets the F5–F11 buttons and stores m_Mode. It uses
' SetChildCtrlEnabled, which walks nested Panel and GroupBox containers recursively, as
' InitChildCtrlModified does too.
Option Strict Off
Option Explicit On

Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports JBHAND
Imports FC

Partial Public Class FRM_D13_001
    Inherits FRM_COM01_001

    #Region " スプレッド設定 "

    ''' <summary>
    ''' スプレッド項目情報セット
    ''' </summary>
    ''' <remarks>1明細1行。項目 i は列 i（fldId の順）、Count_Dsp 以降は非表示項目。</remarks>
    Private Function SetSpdInfo(ByRef PO_ErrMsg As String) As Integer

        ' -255 is the failure result and is replaced by 0 only after every field is filled, so an
        ' exception part way through leaves -255 and a message in PO_ErrMsg.
        SetSpdInfo = -255

        Try
            PO_ErrMsg = ""

            With m_SpdInfo
                .DanSuu = 1  '----- *** 段数設定 *** -----
                ' Field and column counts match because each field owns exactly one column on the
                ' single row (DanSuu 1); for example, Count_Dsp 20 and Count_All 25 give Fld
                ' indexes 0 to 24, of which 20 to 24 are hidden.
                .FldCnt_Dsp = fldId.Count_Dsp
                .FldCnt_All = fldId.Count_All
                .ColCnt_Dsp = fldId.Count_Dsp
                .ColCnt_All = fldId.Count_All
                ' ReDim discards any earlier contents, and each element is initialized again in
                ' the loop below.
                ReDim .Fld(.FldCnt_All - 1)

                .BlankCellStyleNm = C_STYLENAME_TEXT
                .BlankCellValue = ""
            End With

            For i As Integer = 0 To fldId.Count_All - 1
                With m_SpdInfo.Fld(i)
                    .Initialize()

                    ' The internal name is the fldId member name for index i; an index with no
                    ' matching member would give the number as text.
                    .Nm = CType(i, fldId).ToString() '内部Cd値
                    .Retu = i  '列
                    .Dan = 0  '行

                    .IsDisp = (i < fldId.Count_Dsp)
                    '表示のみの項目（商品～返却残数）と非表示項目はスキップ
                    .IsSkip = (i <= fldId.HENK_ZAN_SUR OrElse Not .IsDisp)
                    '返却日・終了日・時刻・返却数は読込直後から入力可（他は行の状態で SpdSetCellState_OneLine が決める）
                    .CanEditAsNewRow = (fldId.KON_HENK_YMD <= i AndAlso i <= fldId.KON_HENK_SUR)

                    ' The initial value follows the cell style: quantity and unit-price columns
                    ' start at Decimal 0, distance and integer columns at Integer 0, and text and
                    ' date columns at an empty string.
                    Select Case i
                        Case fldId.SUR, fldId.HENK_ZAN_SUR, fldId.KON_HENK_SUR, fldId.AddLine1_SUR, fldId.AddLine2_SUR, fldId.AddLine3_SUR
                            .CellStyleNm = C_STYLENAME_SUR
                            .ValueAsNewRow = 0D
                        Case fldId.AddLine1_TANKA, fldId.AddLine2_TANKA, fldId.AddLine3_TANKA
                            .CellStyleNm = C_STYLENAME_TANKA
                            .ValueAsNewRow = 0D
                        Case fldId.KON_HENK_YMD, fldId.KON_END_YMD
                            .CellStyleNm = C_STYLENAME_YMD
                            .ValueAsNewRow = ""
                        Case fldId.ODOMETER_END
                            .CellStyleNm = C_STYLENAME_DISTANCE
                            .ValueAsNewRow = 0
                        Case fldId.SyukkaLstIdx, fldId.SYUKKA_DATA_NO, fldId.ODOMETER_START
                            .CellStyleNm = C_STYLENAME_INTEGER
                            .ValueAsNewRow = 0
                        Case fldId.JYU_NO
                            .CellStyleNm = C_STYLENAME_TEXT_RIGHT
                            .ValueAsNewRow = ""
                        Case fldId.HIN_SYU_RM, fldId.KON_HENK_TIME, fldId.OFF_YMD_Btn
                            .CellStyleNm = C_STYLENAME_TEXT_MID
                            .ValueAsNewRow = ""
                        Case Else
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""
                    End Select
                End With
            Next

            SetSpdInfo = 0

        Catch ex As Exception
            ' Frame 0 of a new stack trace is the current method, so the message ends with this
            ' class and method name.
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name

        End Try

    End Function

    '効率化のため一括設定
    Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer

        SetShortcutsAll = -255
        ' One list serves two purposes: first the controls excluded from the form-wide pass, then
        ' an empty exception list for the per-control calls.
        Dim ltypCtlNmDisableExceptions As New List(Of String)

        Try
            PO_ErrMsg = ""

            '一括設定から除外するコントロールのリストを設定
            ltypCtlNmDisableExceptions.Clear()
            ltypCtlNmDisableExceptions.Add(txtEditorYmd.Name)
            ltypCtlNmDisableExceptions.Add(txtEditorTime.Name)
            ltypCtlNmDisableExceptions.Add(txtEditorNum.Name)
            ltypCtlNmDisableExceptions.Add(txtEditorStr_Cd.Name)
            ltypCtlNmDisableExceptions.Add(txtEditorStr_Nm.Name)
            ltypCtlNmDisableExceptions.Add(cboEditor.Name)
            ltypCtlNmDisableExceptions.Add(btnEditorOffYmd.Name)
            ltypCtlNmDisableExceptions.Add(cboEditor_KanriNo.Name)

            'ショートカット設定の全クリア及び 全 Ctl_GcColorXXXX 対象外コントロールの設定を行う
            CtlDef.SetShortcuts(Me, GcShortcut1, ltypCtlNmDisableExceptions.ToArray, True)

            ' After clearing, the per-control calls below receive an empty array, while the two
            ' combo calls pass Nothing instead.
            ltypCtlNmDisableExceptions.Clear()      '一括設定を行うもの全て

            '全てのGcColorDate互換コントロールのショートカットキーを一括設定
            CtlDef.SetShortcuts_Date(txtEditorYmd, GcShortcut1, ltypCtlNmDisableExceptions.ToArray, False)
            CtlDef.SetShortcuts_Date(txtEditorTime, GcShortcut1, ltypCtlNmDisableExceptions.ToArray, False)

            '全てのGcColorNumber互換コントロールのショートカットキーを一括設定
            CtlDef.SetShortcuts_Number(txtEditorNum, GcShortcut1, ltypCtlNmDisableExceptions.ToArray, False)

            '全てのTextBox互換コントロールのショートカットキーを一括設定
            CtlDef.SetShortcuts_Control(txtEditorStr_Cd, GcShortcut1, ltypCtlNmDisableExceptions.ToArray, False)
            CtlDef.SetShortcuts_Control(txtEditorStr_Nm, GcShortcut1, ltypCtlNmDisableExceptions.ToArray, False)

            '全てのGcColorCombo互換コントロールのショートカットキーを一括設定
            CtlDef.SetShortcuts_Combo(cboEditor, GcShortcut1, Nothing, False)
            CtlDef.SetShortcuts_Combo(cboEditor_KanriNo, GcShortcut1, Nothing, False)

            SetShortcutsAll = 0

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name

        End Try

    End Function

    ''' <summary>
    ''' 起動時・反映時共通の表示設定(個別対応）
    ''' </summary>
    Private Function DispSetting_By_DenpyoKinou(ByRef PO_ErrMsg As String) As Integer

        ' Runs on both startup and refresh, so it must not depend on anything that only one of the
        ' two paths sets.
        DispSetting_By_DenpyoKinou = -255

        Try
            PO_ErrMsg = ""

            '倉庫使用（する）でないなら画面項目非表示
            If FK01.gunyUSE_SOUKO <> FKDef.genmKyokaKbn.Ari Then
                With m_SpdInfo.Fld(fldId.SOUKO_RM)
                    .IsYuko = False
                    .IsDisp = False
                    .IsSkip = True
                    ' The header cell is addressed by the field's row (Dan) and column (Retu),
                    ' which SetSpdInfo sets to row 0 and column i.
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With
                ' Only the validity flag is cleared for the warehouse code; its display and skip
                ' flags stay as SetSpdInfo left them.
                m_SpdInfo.Fld(fldId.SOUKO_CD).IsYuko = False
            End If

            DispSetting_By_DenpyoKinou = 0

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name

        End Try

    End Function

    '初期表示・解除時にスプレッドを初期化して初期表示
    Private Function SpdInitialize(ByRef PO_ErrMsg As String) As Integer

        SpdInitialize = -255

        Try
            PO_ErrMsg = ""

            'SPREAD オブジェクトのデフォルトのタブストリップを表示
            spd1.TabStripPolicy = TabStripPolicy.Always
            ' Unlike spd2, spd1 is docked to fill its parent.
            spd1.Dock = DockStyle.Fill

            'フォーカスインジケータの設定
            SpdComm.SetFocusIndicator(spd1)

            'スプレッドの日本語入力モード設定
            SpdComm.ChangeInputmap(spd1)

            '行・列番号のスタイルの設定
            spd1.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None

            '行・列番号のスタイルの設定
            With spd1_Main
                ' R1C1 referencing together with single cell selection lets the user select only
                ' one cell at a time.
                .ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1

                .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
                .SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell

                .OperationMode = FarPoint.Win.Spread.OperationMode.Normal

                .Rows.Default.Height = 20.0

                ' Index -1 applies the setting to every row, so neither row heights nor column
                ' header heights can be resized.
                .Rows(-1).Resizable = False
                .ColumnHeader.Rows(-1).Resizable = False

                '**** 先に項目及び列数をかえます（見た目） ****
                'まず、列数を決定します。
                .ColumnCount = m_SpdInfo.ColCnt_All

                '何列目から非表示にするか
                .Columns(m_SpdInfo.ColCnt_Dsp, m_SpdInfo.ColCnt_All - 1).Visible = False

                'フィールドを設定します。
                For i As Integer = 0 To m_SpdInfo.FldCnt_All - 1
                    With m_SpdInfo.Fld(i)
                        spd1_Main.Columns(.Retu).StyleName = .CellStyleNm
                        ' Every column is locked unless its style is the checkbox style, so a cell
                        ' style change in SetSpdInfo also changes whether the column is locked.
                        spd1_Main.Columns(.Retu).Locked = (.CellStyleNm <> C_STYLENAME_CHK)
                    End With
                Next

                With m_SpdInfo.Fld(fldId.KIKAKU)
                    ' The main spec column takes its caption in its own header row (Dan 0), while
                    ' the three extra-line spec columns write to header row 1, so the column
                    ' header needs a second row.
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = FK01.gstrKIKAKU_TITLE        '規格ラベル
                End With
                With m_SpdInfo.Fld(fldId.AddLine1_KIKAKU)
                    spd1_Main.ColumnHeader.Cells(1, .Retu).Value = FK01.gstrKIKAKU_TITLE        '規格ラベル
                End With
                With m_SpdInfo.Fld(fldId.AddLine2_KIKAKU)
                    spd1_Main.ColumnHeader.Cells(1, .Retu).Value = FK01.gstrKIKAKU_TITLE        '規格ラベル
                End With
                With m_SpdInfo.Fld(fldId.AddLine3_KIKAKU)
                    spd1_Main.ColumnHeader.Cells(1, .Retu).Value = FK01.gstrKIKAKU_TITLE        '規格ラベル
                End With

            End With

            SpdInitialize = 0

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name

        End Try

    End Function

    '初期表示・解除時にスプレッドを初期化して初期表示
    Private Function SpdInitialize2(ByRef PO_ErrMsg As String) As Integer

        ' Prepares spd2 on the same pattern as spd1 but sets no columns, styles or docking; its
        ' contents are set up elsewhere.
        SpdInitialize2 = -255

        Try
            PO_ErrMsg = ""

            'SPREAD オブジェクトのデフォルトのタブストリップを表示
            spd2.TabStripPolicy = TabStripPolicy.Always

            'フォーカスインジケータの設定
            SpdComm.SetFocusIndicator(spd2)

            'スプレッドの日本語入力モード設定
            SpdComm.ChangeInputmap(spd2)

            '行・列番号のスタイルの設定
            spd2.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None

            '行・列番号のスタイルの設定
            With spd2_Main

                .ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1

                .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
                .SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell

                ' ReadOnly operation mode makes spd2 display-only, unlike spd1, which runs in
                ' Normal mode.
                .OperationMode = FarPoint.Win.Spread.OperationMode.[ReadOnly]

                ' Column widths, row header widths, row heights and header heights are all fixed.
                .Columns(-1).Resizable = False
                .RowHeader.Columns(-1).Resizable = False

                .Rows.Default.Height = 20.0

                .Rows(-1).Resizable = False
                .ColumnHeader.Rows(-1).Resizable = False

            End With

            SpdInitialize2 = 0

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name

        End Try

    End Function

#End Region


    #Region " 画面モード・コントロール制御 "

    ''' <summary>
    ''' 画面モードの変更
    ''' </summary>
    ''' <param name="PI_Mode">[I/ ] 画面モード クラス変数から指定済みであるため、ByValパラメータとして定義</param>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)

        ' Errors are collected here and shown once in Finally, so an invalid mode and an exception
        ' are reported the same way.
        Dim strErrMsg As String = ""

        Try

            ' Each mode sets the state of every button from F5 to F11, so the result does not
            ' depend on the previous mode.
            Select Case PI_Mode
                ' After an initialization error, both the condition and slip groups are hidden and
                ' every function key is disabled.
                Case MyMode.InitErr
                    '入力エラーの場合、条件入力部・表示部および入力部を非表示に
                    With grpJoken
                        .Enabled = False
                        .Visible = False
                    End With

                    With grpDenpyo
                        .Enabled = False
                        .Visible = False
                    End With

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case MyMode.Joken

                    With grpJoken
                        .Enabled = True
                        .Visible = True

                        ' Re-enables the condition inputs that Kekka mode disables.
                        SetChildCtrlEnabled(pnlJoken, True)
                    End With

                    ' Calls the checkbox handler with no sender or arguments to reapply the
                    ' control states that depend on that checkbox, so the handler must accept
                    ' Nothing.
                    chkHenkZanOnly_CheckedChanged(Nothing, Nothing)

                    ' The office combo is locked only when an entry other than index 0 is selected
                    ' and the user role is not OtherJigyoOK.
                    If cboJigyou.SelectedIndex <> 0 AndAlso FK01.gstrInpYaku <> FKDef.genmYaku.OtherJigyoOK Then
                        '事業所選択不可（確定でｺﾝﾎﾞ非表示　入力訂正でｺﾝﾎﾞ表示だが選択不可）
                        cboJigyou.Enabled = False
                    End If

                    With grpDenpyo
                        .Enabled = False
                        .Visible = False
                    End With

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case MyMode.Kekka
                    With grpDenpyo
                        .Enabled = True
                        .Visible = True
                    End With
                    With grpJoken
                        .Enabled = True
                        .Visible = True

                        ' In result mode the conditions stay visible but their inputs are
                        ' disabled, so they can be read but not edited.
                        SetChildCtrlEnabled(pnlJoken, False)

                    End With

                    'F8再抽出対策
                    If chkKakuteiHen.Checked Then
                        ' When confirmed-return mode is checked, the end date is fixed to the
                        ' billing confirmation date of the first shipment record, converted by
                        ' Com06_99toDD, so g_SyukkaData needs at least one element here.
                        txtHenEndYmd.Text = Com06.Com06_99toDD(MDL_D13_001.g_SyukkaData(0).Toksk.SEIQ_KAKUTEI_YMD)
                        txtHenEndYmd.Enabled = False
                        txtHenTime.Text = ""
                        txtHenTime.Enabled = False
                    Else
                        txtHenEndYmd.Text = ""
                        txtHenEndYmd.Enabled = True
                        txtHenTime.Text = ""
                        txtHenTime.Enabled = True
                    End If

                    lblKakuteiSetumei_1.Visible = chkKakuteiHen.Checked
                    lblKakuteiSetumei_2.Visible = chkKakuteiHen.Checked

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    ' F8 is available only when confirmed-return mode is off, which matches the
                    ' end date being fixed above.
                    If chkKakuteiHen.Checked Then
                        SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.CanUse)
                    End If
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case Else
                    ' An unrecognized mode only builds an error message; it changes no controls,
                    ' and execution still continues to the m_Mode assignment below.
                    strErrMsg = "入力パラメータが不正です。" & vbCrLf & _
                                "PI_Mode = " & PI_Mode & _
                                "  SubChangeModeプロシージャ"

            End Select

            '画面モードの保持
            m_Mode = PI_Mode

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name

        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub


    ''' <summary>
    ''' 指定されたコントロール（Panel や GroupBoxなどのコントロールコンテナ）に配置された
    ''' 全 Ctl_GcColorXXXX型 オブジェクトの Enabled プロパティを一括セットする
    ''' </summary>
    ''' <param name="PI_Container">[I/ ] 起点コントロールコンテナ</param>
    ''' <param name="PI_ChildEnabled">[I/ ] セットするEnabled値 True/False</param>
    Private Sub SetChildCtrlEnabled(ByRef PI_Container As Control, ByVal PI_ChildEnabled As Boolean)

        ' Only the container's direct children are examined here; Panels and GroupBoxes are
        ' handled by recursion, and other container types are not entered.
        For Each ctlChild As Control In PI_Container.Controls
            Select Case True
                ' Buttons and check and radio controls are toggled as well as the Gc input
                ' controls, so every button inside the container follows PI_ChildEnabled.
                Case TypeOf ctlChild Is Ctl_GcColorText, _
                     TypeOf ctlChild Is Ctl_GcColorNum, _
                     TypeOf ctlChild Is Ctl_GcColorDate, _
                     TypeOf ctlChild Is Ctl_GcColorCombo, _
                     TypeOf ctlChild Is Ctl_GcCdBox, _
                     TypeOf ctlChild Is Ctl_ColorCheck, _
                     TypeOf ctlChild Is Ctl_ColorRadio, _
                     TypeOf ctlChild Is Button
                    '対象のコントロールの場合、Enabledを変更する 

                    ctlChild.Enabled = PI_ChildEnabled

                Case TypeOf ctlChild Is Panel, _
                     TypeOf ctlChild Is GroupBox
                    ' Empty Panels and GroupBoxes are skipped, so the recursion stops at leaf
                    ' containers.
                    If ctlChild.HasChildren Then
                        SetChildCtrlEnabled(ctlChild, PI_ChildEnabled)
                    End If
                Case Else
                    'その他は何もしない

            End Select

        Next

    End Sub


    ''' <summary>
    ''' 指定されたコントロール（Panel や GroupBoxなどのコントロールコンテナ）に配置された
    ''' 全 Ctl_GcColorXXXX型 オブジェクトの Modified プロパティを一括リセットする
    ''' </summary>
    ''' <param name="PI_Container">[I/ ] 起点コントロールコンテナ</param>
    ''' <example> 使用例
    ''' <code>InitChildCtrlModified(grpEdit)</code>
    ''' </example>
    Private Sub InitChildCtrlModified(ParamArray PI_Container() As System.Windows.Forms.Control)
        ' The ParamArray accepts several containers in one call, while the recursive call passes
        ' just one.
        For intLoop As Integer = 0 To PI_Container.Length - 1
            For Each ctlChild As Control In PI_Container(intLoop).Controls
                Select Case True
                    ' Only the five Gc-type controls have Modified reset here; check, radio and
                    ' button controls are left unchanged, unlike in SetChildCtrlEnabled.
                    Case TypeOf ctlChild Is Ctl_GcColorText
                        CType(ctlChild, Ctl_GcColorText).Modified = False

                    Case TypeOf ctlChild Is Ctl_GcColorNum
                        CType(ctlChild, Ctl_GcColorNum).Modified = False

                    Case TypeOf ctlChild Is Ctl_GcColorDate
                        CType(ctlChild, Ctl_GcColorDate).Modified = False

                    Case TypeOf ctlChild Is Ctl_GcColorCombo
                        CType(ctlChild, Ctl_GcColorCombo).Modified = False

                    Case TypeOf ctlChild Is Ctl_GcCdBox
                        CType(ctlChild, Ctl_GcCdBox).Modified = False

                    ' Nested Panels and GroupBoxes are entered recursively, as in
                    ' SetChildCtrlEnabled, so controls at any depth are reset.
                    Case TypeOf ctlChild Is Panel, _
                         TypeOf ctlChild Is GroupBox
                        If ctlChild.HasChildren Then
                            InitChildCtrlModified(ctlChild)
                        End If

                    Case Else
                        'その他は何もしない
                End Select
            Next
        Next
    End Sub

#End Region


End Class
