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
    Private Function SetSpdInfo(ByRef PO_ErrMsg As String) As Integer

        ' The result stays -255 unless every field gets defined. 0 means success with PO_ErrMsg
        ' empty.
        SetSpdInfo = -255

        Try
            PO_ErrMsg = ""

            With m_SpdInfo
                .DanSuu = 1  '----- *** 段数設定 *** -----
                .ColCnt_Dsp = 0  ' _ 下で内部カウント（0加算後トータル）
                .ColCnt_All = 0  ' _ 下で内部カウント（0加算後トータル）
                .FldCnt_Dsp = fldId.FldCnt_Dsp '  _ 実際の項目数の設定は都度要
                .FldCnt_All = fldId.Act_Qty '  _ 実際の項目数の設定は都度要
                ' Fld holds one slot per fldId value below Act_Qty and is indexed by the enum
                ' value itself. Both loops and every m_SpdInfo.Fld(fldId.X) lookup rely on each
                ' integer from 0 to Act_Qty - 1 being a fldId member with a case below.
                ReDim .Fld(.FldCnt_All - 1)

                .BlankCellStyleNm = C_STYLENAME_TEXT
                .BlankCellValue = ""
            End With

            '--------------------------------------
            'スプレッド項目定義設定 ※表示項目
            '--------------------------------------
            For i As Integer = 0 To fldId.FldCnt_Dsp - 1
                With m_SpdInfo.Fld(i)
                    .Initialize()

                    ' Nm is the enum member name, so renaming a fldId member changes the stored
                    ' field name.
                    .Nm = CType(i, fldId).ToString() '内部Cd値
                    .Dan = 0  '行

                    .IsDisp = True
                    .IsSkip = False
                    .CanEditAsNewRow = False

                    ' Every index from 0 to FldCnt_Dsp - 1 needs a case here. An index with no
                    ' case sets PO_ErrMsg and leaves the function returning -255, so a new
                    ' displayed fldId member needs both a case and a Retu.
                    Select Case i
                        Case fldId.Str_Nm
                            .Retu = 0  '列
                            .CellStyleNm = C_STYLENAME_TEXT

                            .ValueAsNewRow = ""
                            .IsSkip = True
                        Case fldId.Etr_Nm
                            .Retu = 1  '列
                            .CellStyleNm = C_STYLENAME_TEXT

                            .ValueAsNewRow = ""
                            .IsSkip = True
                        Case fldId.Nau_Nm
                            .Retu = 2  '列
                            .CellStyleNm = C_STYLENAME_TEXT

                            .ValueAsNewRow = ""
                            .IsSkip = True
                        Case fldId.Car1_Nm
                            .Retu = 3  '列
                            .CellStyleNm = C_STYLENAME_TEXT_RIGHT
                            .ValueAsNewRow = ""
                            .IsSkip = True
                        Case fldId.Car2_Nm
                            .Retu = 4  '列
                            .CellStyleNm = C_STYLENAME_TEXT

                            .ValueAsNewRow = ""
                            .IsSkip = True
                        Case fldId.Car3_Nm
                            .Retu = 5  '列
                            .CellStyleNm = C_STYLENAME_TEXT

                            .ValueAsNewRow = ""
                            .IsSkip = True
                        Case fldId.Car4_Nm
                            .Retu = 6  '列
                            .CellStyleNm = C_STYLENAME_TEXT

                            .ValueAsNewRow = ""
                            .IsSkip = True
                        Case fldId.Car5_Nm
                            .Retu = 7  '列
                            .CellStyleNm = C_STYLENAME_TEXT_MID

                            .ValueAsNewRow = ""
                            .IsSkip = True
                        Case fldId.Sbn_Nm
                            .Retu = 8  '列
                            .CellStyleNm = C_STYLENAME_SUR

                            .ValueAsNewRow = 0D
                            .IsSkip = True
                        Case fldId.Syu_Nm
                            .Retu = 9  '列
                            .CellStyleNm = C_STYLENAME_SUR

                            .ValueAsNewRow = 0D
                            .IsSkip = True
                        Case fldId.UnchinSyuFromKbn_Nm
                            .Retu = 10  '列
                            .CellStyleNm = C_STYLENAME_YMD

                            .ValueAsNewRow = ""
                            .CanEditAsNewRow = True
                        Case fldId.UnchinSyuToKbn_Nm
                            .Retu = 11  '列
                            .CellStyleNm = C_STYLENAME_YMD

                            .ValueAsNewRow = ""
                            .CanEditAsNewRow = True
                        Case fldId.UnchinSyuTo_Nm
                            .Retu = 12  '列
                            .CellStyleNm = C_STYLENAME_TEXT_MID

                            .ValueAsNewRow = ""
                            .CanEditAsNewRow = True
                        Case fldId.Nisugata_Nm
                            .Retu = 13  '列
                            .CellStyleNm = C_STYLENAME_SUR

                            .ValueAsNewRow = 0D
                            .CanEditAsNewRow = True
                        Case fldId.KikakuUCh
                            .Retu = 14  '列
                            .CellStyleNm = C_STYLENAME_TEXT_MID

                            .ValueAsNewRow = ""
                        Case fldId.KikakuSUCh
                            .Retu = 15  '列
                            .CellStyleNm = C_STYLENAME_TEXT

                            .ValueAsNewRow = ""
                        Case fldId.KikakuUTo
                            .Retu = 16  '列
                            .CellStyleNm = C_STYLENAME_TEXT

                            .ValueAsNewRow = ""
                        Case fldId.KikakuSUTo
                            .Retu = 17  '列
                            .CellStyleNm = C_STYLENAME_DISTANCE

                            .ValueAsNewRow = 0
                        Case fldId.Syuka_Dat
                            .Retu = 18  '列
                            .CellStyleNm = C_STYLENAME_TEXT

                            .ValueAsNewRow = ""
                        Case fldId.Tyaku_Dat
                            .Retu = 19  '列
                            .CellStyleNm = C_STYLENAME_TEXT

                            .ValueAsNewRow = ""
                        Case fldId.Ymd_SanHakkou
                            .Retu = 20  '列
                            .CellStyleNm = C_STYLENAME_TEXT

                            .ValueAsNewRow = ""
                        Case fldId.Bin_Kbn_Nm
                            .Retu = 21  '列
                            .CellStyleNm = C_STYLENAME_TEXT

                            .ValueAsNewRow = ""
                        Case fldId.Syuka_Time
                            .Retu = 22  '列
                            .CellStyleNm = C_STYLENAME_SUR

                            .ValueAsNewRow = 0D
                        Case fldId.Kyori_Su
                            .Retu = 23  '列
                            .CellStyleNm = C_STYLENAME_TANKA

                            .ValueAsNewRow = 0D
                        Case fldId.Tokusei_Nm
                            .Retu = 24  '列
                            .CellStyleNm = C_STYLENAME_TEXT

                            .ValueAsNewRow = ""
                        Case fldId.Taiou_Kbn_Nm
                            .Retu = 25  '列
                            .CellStyleNm = C_STYLENAME_TEXT

                            .ValueAsNewRow = ""
                        Case fldId.Tehai_Kbn_Nm
                            .Retu = 26  '列
                            .CellStyleNm = C_STYLENAME_TEXT

                            .ValueAsNewRow = ""
                        Case fldId.Sir_No
                            .Retu = 27  '列
                            .CellStyleNm = C_STYLENAME_TEXT

                            .ValueAsNewRow = ""
                        Case fldId.Unchin_Su
                            .Retu = 28  '列
                            .CellStyleNm = C_STYLENAME_SUR

                            .ValueAsNewRow = 0D
                        Case fldId.Unchin_Tanka
                            .Retu = 29  '列
                            .CellStyleNm = C_STYLENAME_TANKA

                            .ValueAsNewRow = 0D
                        Case fldId.UnchinHikDen_Kbn_Nm
                            .Retu = 30  '列
                            .CellStyleNm = C_STYLENAME_TEXT

                            .ValueAsNewRow = ""
                        Case fldId.UnchinHikDen_Cd
                            .Retu = 31  '列
                            .CellStyleNm = C_STYLENAME_TEXT

                            .ValueAsNewRow = ""
                        Case fldId.UnchinHikDen_NmR
                            .Retu = 32  '列
                            .CellStyleNm = C_STYLENAME_TEXT

                            .ValueAsNewRow = ""
                        Case fldId.UnchinMeisaiDen_Kbn_Nm
                            .Retu = 33  '列
                            .CellStyleNm = C_STYLENAME_TEXT

                            .ValueAsNewRow = ""
                        Case fldId.UnchinMeisaiDen_No
                            .Retu = 34  '列
                            .CellStyleNm = C_STYLENAME_SUR

                            .ValueAsNewRow = 0D
                        Case fldId.Yosya_Su
                            .Retu = 35  '列
                            .CellStyleNm = C_STYLENAME_TANKA

                            .ValueAsNewRow = 0D
                        Case fldId.Yosya_Tanka
                            .Retu = 36  '列
                            .CellStyleNm = C_STYLENAME_TEXT

                            .ValueAsNewRow = ""
                        Case Else
                            PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。（→ SetSpdFldInfo）" & vbCrLf & _
                                        "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。"
                            Exit Function
                    End Select

                    '（内部項目数 算出）
                    If (.Retu + .ColSpan) > m_SpdInfo.ColCnt_Dsp Then
                        m_SpdInfo.ColCnt_Dsp = (.Retu + .ColSpan)
                        m_SpdInfo.ColCnt_All = (.Retu + .ColSpan)
                    End If
                End With
            Next

            '--------------------------------------
            '以下、非表示項目分のフィールド定義設定（連番継続で行う場合）
            '--------------------------------------
            Dim iRetu As Integer = m_SpdInfo.ColCnt_Dsp - 1
            For i As Integer = fldId.FldCnt_Dsp To fldId.Act_Qty - 1
                iRetu += 1
                With m_SpdInfo.Fld(i)
                    .Initialize()

                    .Nm = CType(i, fldId).ToString() '内部Cd値
                    .Retu = iRetu  '列
                    .Dan = 0  '行

                    .IsDisp = False
                    .IsSkip = True
                    .CanEditAsNewRow = False

                    Select Case i
                        Case fldId.UnsouKbn_Nm
                            .CellStyleNm = C_STYLENAME_INTEGER

                            .ValueAsNewRow = 0
                        Case fldId.Yosya_Cd
                            .CellStyleNm = C_STYLENAME_INTEGER

                            .ValueAsNewRow = 0
                        Case fldId.Yosya_Nm
                            .CellStyleNm = C_STYLENAME_TEXT

                            .ValueAsNewRow = ""
                        Case fldId.InJika_Su
                            .CellStyleNm = C_STYLENAME_TEXT

                            .ValueAsNewRow = ""
                        Case fldId.Jyutyu_Su
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""
                        Case fldId.Bikou_Nm
                            .CellStyleNm = C_STYLENAME_TEXT

                            .ValueAsNewRow = ""
                        Case fldId.OutJika_Su
                            .CellStyleNm = C_STYLENAME_TEXT

                            .ValueAsNewRow = ""
                        Case fldId.Sir_No_Seq
                            .CellStyleNm = C_STYLENAME_TEXT

                            .ValueAsNewRow = ""
                        Case fldId.Str_Cd
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""
                        Case fldId.Nyuka_Kbn
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""
                        Case fldId.Tokusei_Cd
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""
                        Case fldId.Syabantyo_No
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""
                        Case fldId.InsertDateTime
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""
                        ' ROW gets no ValueAsNewRow here and keeps whatever Initialize set.
                        Case fldId.ROW
                            .CellStyleNm = C_STYLENAME_DISTANCE
                        Case Else
                            PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。（→ SetSpdFldInfo）" & vbCrLf & _
                                        "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。"
                            Exit Function
                    End Select

                    '（内部項目数 算出）
                    If (.Retu + 1) > m_SpdInfo.ColCnt_All Then
                        m_SpdInfo.ColCnt_All = (.Retu + 1)
                    End If
                End With
            Next


            SetSpdInfo = 0

        Catch ex As Exception
            ' GetFrame(0) of a trace created here is this method itself, so the message names this
            ' class and method, not where the exception was thrown. Every Catch in this file
            ' builds its message the same way.
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name

        End Try

    End Function

    '効率化のため一括設定
    Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer

        SetShortcutsAll = -255
        Dim ltypCtlNmDisableExceptions As New List(Of String)

        Try
            PO_ErrMsg = ""

            '一括設定から除外するコントロールのリストを設定
            ltypCtlNmDisableExceptions.Clear()
            ' These editors are left out of the form-wide call below and given their own shortcut
            ' setup afterwards.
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

            ' Emptied so the per-editor calls below run with no exceptions; the combo calls pass
            ' Nothing instead. These calls come after the form-wide call, which its comment
            ' describes as clearing all shortcuts. Run before it, that clearing would follow them.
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

        DispSetting_By_DenpyoKinou = -255

        Try
            PO_ErrMsg = ""

            '倉庫使用（する）でないなら画面項目非表示
            If FK01.gunyUSE_SOUKO <> FKDef.genmKyokaKbn.Ari Then
                With m_SpdInfo.Fld(fldId.KikakuSUCh)
                    .IsYuko = False
                    .IsDisp = False
                    .IsSkip = True
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With
                m_SpdInfo.Fld(fldId.OutJika_Su).IsYuko = False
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
            spd1.Dock = DockStyle.Fill

            'フォーカスインジケータの設定
            SpdComm.SetFocusIndicator(spd1)

            'スプレッドの日本語入力モード設定
            SpdComm.ChangeInputmap(spd1)

            '行・列番号のスタイルの設定
            spd1.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None

            '行・列番号のスタイルの設定
            With spd1_Main
                .ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1

                .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
                .SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell

                .OperationMode = FarPoint.Win.Spread.OperationMode.Normal

                .Rows.Default.Height = 20.0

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
                        ' A column is locked unless its style is C_STYLENAME_CHK, so other cells
                        ' are not typed into directly in the grid.
                        spd1_Main.Columns(.Retu).Locked = (.CellStyleNm <> C_STYLENAME_CHK)
                    End With
                Next

                With m_SpdInfo.Fld(fldId.Nau_Nm)
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = FK01.gstrKIKAKU_TITLE        '規格ラベル
                End With
                With m_SpdInfo.Fld(fldId.Bin_Kbn_Nm)
                    ' These header writes use row 1 instead of .Dan, so the column header needs at
                    ' least two rows for them to land on a header cell.
                    spd1_Main.ColumnHeader.Cells(1, .Retu).Value = FK01.gstrKIKAKU_TITLE        '規格ラベル
                End With
                With m_SpdInfo.Fld(fldId.Sir_No)
                    spd1_Main.ColumnHeader.Cells(1, .Retu).Value = FK01.gstrKIKAKU_TITLE        '規格ラベル
                End With
                With m_SpdInfo.Fld(fldId.UnchinMeisaiDen_Kbn_Nm)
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

                ' spd2 is read-only here, while spd1 uses Normal mode. spd2 also gets no Dock and
                ' no column layout in this method.
                .OperationMode = FarPoint.Win.Spread.OperationMode.[ReadOnly]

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

        Dim strErrMsg As String = ""

        Try

            Select Case PI_Mode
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

                    ' InitErr hides both groups and makes F5 to F11 unusable; no other function
                    ' key is changed here.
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

                        SetChildCtrlEnabled(pnlJoken, True)
                    End With

                    ' Calls the handler with Nothing for sender and e to reapply the state that
                    ' depends on chkHenkZanOnly after the panel-wide enable. The handler has to
                    ' accept Nothing for both.
                    chkHenkZanOnly_CheckedChanged(Nothing, Nothing)

                    ' This comes after the panel-wide enable so that locking the office combo is
                    ' not undone by it. The combo stays enabled only at index 0 or for the
                    ' OtherJigyoOK role.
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

                        SetChildCtrlEnabled(pnlJoken, False)

                    End With

                    'F8再抽出対策
                    If chkKakuteiHen.Checked Then
                        ' The confirmation date comes from the first element of g_SyukkaData, so
                        ' entering result mode with this box checked requires at least one loaded
                        ' shipment record.
                        txtHenEndYmd.Text = Com06.Com06_99toDD(MDL_D13_001.g_SyukkaData(0).Toksk.SEIQ_KAKUTEI_YMD)
                        ' This runs after the panel-wide disable above, so the Enabled values set
                        ' in both branches here take effect over it.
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
                    ' In result mode F6 is always usable, and F8 only when chkKakuteiHen is
                    ' unchecked.
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    If chkKakuteiHen.Checked Then
                        SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.CanUse)
                    End If
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case Else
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
            ' An invalid mode and an exception both end here as one message box. SubChangeMode
            ' returns nothing, so this box is the only sign of failure.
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

        ' Only the listed input types and buttons change Enabled. Panel and GroupBox are recursed
        ' into but keep their own Enabled value, and labels and any other type are left as they
        ' are.
        For Each ctlChild As Control In PI_Container.Controls
            Select Case True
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

                ' Select Case True takes the first matching case, so a control that matches one of
                ' the types above is toggled and not recursed into.
                Case TypeOf ctlChild Is Panel, _
                     TypeOf ctlChild Is GroupBox
                    Dim stst As String = ctlChild.Name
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
        ' Takes any number of containers and recurses with one at a time; a call with no argument
        ' does nothing. Checkbox, radio and button controls have no case here, so they are not
        ' reset.
        For intLoop As Integer = 0 To PI_Container.Length - 1
            For Each ctlChild As Control In PI_Container(intLoop).Controls
                Select Case True
                    ' Each type is cast separately because Modified is set through each control
                    ' type and not through Control.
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
