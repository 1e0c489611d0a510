' Switches this slip entry form between its key-entry stage (Add_1, Edit_1, Delete_1) and its
' detail stage (Add_2, Edit_2, Delete_2), and provides helpers that walk control containers.
' SubChangeMode is the single place where a mode change is applied: it sets the key, header and
' detail groups, two title-menu items and the F5 to F11 function-key states from the requested
' MyMode and the permission flags in m_Kengen and m_GamenKyoka. It then sets the mode and slip
' labels, and only at the end stores the mode in m_Mode, which ChangeKosinBtnStateToCanUse reads
' later. SetChildCtrlEnabled, InitChildCtrlModified and InitChildCtrlAllowDrop recurse through
' Panel and GroupBox children. ShowEditor moves the spreadsheet's active cell and overlays the
' editor chosen for that cell.
Option Explicit On

Imports CASTCommon
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Input
Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

#Region "モード制御"
    ''' <summary>
    ''' Every branch sets the whole visible state for its mode instead of changing only what differs
    ''' from the previous mode, so the result does not depend on which mode came before. Errors are
    ''' collected in SW_Err and shown once from Finally, so an invalid mode and an exception are
    ''' both reported through the same message box.
    ''' </summary>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        Dim SW_Err As String = ""
        Try
            Select Case PI_Mode
                ' Initialization failure: every group is hidden and disabled and every function
                ' key from F5 to F11 is set out of use, so nothing on the form can be operated.
                Case MyMode.InitErr
                    FK01.FK01_SetMenuItemEnable(titleMenu, "得意先債権情報を表示(&U)", False)
                    FK01.FK01_SetMenuItemEnable(titleMenu, "請求先コード確認・変更(&Q)", False)

                    With grpBd
                        .Enabled = False
                        .Visible = False
                    End With
                    With grpHd
                        .Enabled = False
                        .Visible = False
                    End With
                    With grpKey
                        .Enabled = False
                        .Visible = False
                    End With

                    SetChildCtrlEnabled(pnlSokuden, False)

                    With chkSokudenNhn          '速払チェックは非表示
                        .Checked = False
                        .Visible = False
                    End With

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)     'F5 保存
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)     'F6
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)     'F7
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)     'F8
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)     'F9 
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)    'F10
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)    'F11 

                Case MyMode.Add_1       'キーセット画面（新規）
                    FK01.FK01_SetMenuItemEnable(titleMenu, "得意先債権情報を表示(&U)", False)
                    FK01.FK01_SetMenuItemEnable(titleMenu, "請求先コード確認・変更(&Q)", False)

                    With grpKey
                        .Enabled = True
                        .Visible = True
                    End With

                    ' Enables the input controls inside pnlKey. Labels and any other control types
                    ' are left as they are, because SetChildCtrlEnabled only touches the types it
                    ' lists.
                    SetChildCtrlEnabled(pnlKey, True)

                    ' The slip number can be typed only when the numbering method is Nyuryoku.
                    ' Otherwise the field is read-only and its title switches to the
                    ' provisional-number caption.
                    If m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then

                        lblDenNo_Title.Text = "伝票No"
                        txtDenNo.ReadOnly = False
                    Else
                        lblDenNo_Title.Text = "仮伝票No"
                        txtDenNo.ReadOnly = True
                    End If

                    txtJyuNo.ReadOnly = True
                    txtTokskCd.ReadOnly = False

                    cboTaxProcFl.ReadOnly = False

                    With btnGenkaOnly
                        .Enabled = False
                        .Visible = False
                    End With

                    lblTokskSime.Text = ""
                    cboSimeType.ReadOnly = False

                    With grpBd
                        .Enabled = False
                        .Visible = False
                    End With
                    With grpHd
                        .Enabled = False
                        .Visible = False
                    End With

                    ' Restores the header group to its recorded height. A zero value leaves the
                    ' current height untouched.
                    If m_grpHdHeight <> 0 Then
                        grpHd.Height = m_grpHdHeight
                    End If

                    SetChildCtrlEnabled(pnlSokuden, False)

                    With chkSokudenNhn              '速払チェックはキーセット時は表示しない
                        .Checked = False
                        .Visible = False
                    End With

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)  'F5 保存
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)  'F6
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.InUse)  'F7
                    ' VB converts True to -1 with CInt, so multiplying by -1 maps a granted
                    ' permission to state 1 and a denied one to state 0. For example, Edit False
                    ' and Syokai True gives True, which becomes -1 and then 1.
                    SyoriBtnChg(SyoriBtnIdxCom.F8, CType(CInt(m_Kengen.Edit Or m_Kengen.Syokai) * -1, SyoriBtnState))  'F8
                    SyoriBtnChg(SyoriBtnIdxCom.F9, CType(CInt(m_Kengen.Delete) * -1, SyoriBtnState))  'F9 
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)  'F10
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse) 'F11 

                ' Both key-entry modes for an existing slip make the slip number editable and lock
                ' the customer code, tax processing and closing type, because those come from the
                ' stored slip.
                Case MyMode.Edit_1, MyMode.Delete_1 'キーセット画面（編集・削除）
                    FK01.FK01_SetMenuItemEnable(titleMenu, "得意先債権情報を表示(&U)", False)
                    FK01.FK01_SetMenuItemEnable(titleMenu, "請求先コード確認・変更(&Q)", False)

                    With grpKey
                        .Enabled = True
                        .Visible = True
                    End With

                    SetChildCtrlEnabled(pnlKey, True)

                    lblDenNo_Title.Text = "伝票No"
                    txtDenNo.ReadOnly = False
                    txtJyuNo.ReadOnly = True
                    txtTokskCd.ReadOnly = True

                    cboTaxProcFl.ReadOnly = True

                    lblTokskSime.Text = ""
                    cboSimeType.ReadOnly = True

                    With grpBd
                        .Enabled = False
                        .Visible = False
                    End With
                    With grpHd
                        .Enabled = False
                        .Visible = False
                    End With

                    If m_grpHdHeight <> 0 Then
                        grpHd.Height = m_grpHdHeight
                    End If
                    SetChildCtrlEnabled(pnlSokuden, False)

                    With chkSokudenNhn              '速払チェックはキーセット時は表示しない
                        .Checked = False
                        .Visible = False
                    End With

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)  'F5 保存
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)  'F6
                    ' F7 switches to new entry and is offered only with Add permission. F8 and F9
                    ' are decided below so that the current mode's own key is always in use and
                    ' the other key follows its permission.
                    SyoriBtnChg(SyoriBtnIdxCom.F7, CType(CInt(m_Kengen.Add) * -1, SyoriBtnState))  'F7
                    If PI_Mode = MyMode.Edit_1 Then
                        SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.InUse)     'F8
                        SyoriBtnChg(SyoriBtnIdxCom.F9, CType(CInt(m_Kengen.Delete) * -1, SyoriBtnState))  'F9
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F8, CType(CInt(m_Kengen.Edit Or m_Kengen.Syokai) * -1, SyoriBtnState))  'F8
                        SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.InUse)     'F9
                    End If

                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse) 'F10
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse) 'F11 

                ' Detail stage. The key area stays visible but its controls are disabled, and then
                ' selected fields are re-enabled individually as read-only or editable.
                Case MyMode.Add_2, MyMode.Edit_2, MyMode.Delete_2

                    FK01.FK01_SetMenuItemEnable(titleMenu, "得意先債権情報を表示(&U)", True)
                    ' The second menu item is not enabled for a new slip, so in Add_2 it keeps
                    ' whatever state the key stage left it in.
                    If PI_Mode <> MyMode.Add_2 Then
                        FK01.FK01_SetMenuItemEnable(titleMenu, "請求先コード確認・変更(&Q)", True)
                    End If

                    With grpKey
                        .Enabled = True
                        .Visible = True
                    End With
                    SetChildCtrlEnabled(pnlKey, False)

                    ' Uses And rather than AndAlso, so both conditions are evaluated. Only a new
                    ' slip under the Nyuryoku numbering method keeps the slip number editable in
                    ' this stage.
                    If PI_Mode = MyMode.Add_2 And m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                        With txtDenNo
                            .Enabled = True
                            .ReadOnly = False
                        End With
                    End If

                    With txtTokskCd
                        .Enabled = True
                        .ReadOnly = True
                    End With

                    ' Customer names are read-only when screen editing is not allowed or when
                    ' m_bGenkaOnlyEdit is set. Only the editable branch also unlocks the
                    ' tax-processing and closing-type combos.
                    If m_GamenKyoka.EditValue = False Or m_bGenkaOnlyEdit = True Then
                        With txtTokskNm1
                            .Enabled = True
                            .ReadOnly = True
                        End With
                        With txtTokskNm2
                            .Enabled = True
                            .ReadOnly = True
                        End With
                    Else
                        With txtTokskNm1
                            .Enabled = True
                            .ReadOnly = False
                        End With
                        With txtTokskNm2
                            .Enabled = True
                            .ReadOnly = False
                        End With
                        With cboTaxProcFl
                            .Enabled = True
                            .ReadOnly = False
                        End With
                        With cboSimeType
                            .Enabled = True
                            .ReadOnly = False
                        End With
                    End If

                    With btnGenkaOnly
                        .Enabled = False
                        .Visible = False
                    End With

                    With grpHd
                        .Enabled = True
                        .Visible = True
                    End With

                    ShrinkHeaderPanel("")

                    With grpBd
                        .Enabled = True
                        .Visible = True
                    End With

                    ' An existing slip whose DEN_NO equals 999999999 gets the amount column header
                    ' re-captioned and the summary labels hidden. All other slips get the normal
                    ' caption and labels.
                    If PI_Mode <> MyMode.Add_2 And m_UriOld.DEN_NO = 999999999 Then
                        ' The column header cell is located through the Dan and Retu coordinates
                        ' stored for the KIN field, not through fixed indexes.
                        With m_SpdInfo.Fld(fldId.KIN)
                            spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = "消費税額"
                        End With

                        lblArariGak_Title.Visible = False
                        lblArariGak.Visible = False
                        lblArariRitu_Title.Visible = False
                        lblArariRitu.Visible = False
                        lblRentalSum_Title.Visible = False
                        lblRentalSum.Visible = False
                        lblOtherSum_Title.Visible = False
                        lblOtherSum.Visible = False
                        lblKihonSum_Title.Visible = False
                        lblKihonSum.Visible = False
                        lblHosyoSum_Title.Visible = False
                        lblHosyoSum.Visible = False
                        lblZeiOffSum_Title.Visible = False
                        lblZeiOffSum.Visible = False
                        lblZeiSum_Title.Visible = False
                        Me.txtZeiSum.Visible = False
                        lblJurSum_Title.Visible = False
                        lblJurSum.Visible = False
                        lblJurSum_Kg.Visible = False
                    Else
                        With m_SpdInfo.Fld(fldId.KIN)
                            spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = "売上金額"
                        End With
                        lblArariGak_Title.Visible = True
                        lblArariGak.Visible = True
                        lblArariRitu_Title.Visible = True
                        lblArariRitu.Visible = True
                        lblRentalSum_Title.Visible = True
                        lblRentalSum.Visible = True
                        lblOtherSum_Title.Visible = True
                        lblOtherSum.Visible = True
                        lblKihonSum_Title.Visible = True
                        lblKihonSum.Visible = True
                        lblHosyoSum_Title.Visible = True
                        lblHosyoSum.Visible = True
                        lblZeiOffSum_Title.Visible = True
                        lblZeiOffSum.Visible = True
                        lblJurSum_Title.Visible = True
                        lblJurSum.Visible = True
                        lblJurSum_Kg.Visible = True
                    End If

                    ' Runs after the name and combo block above, so for these slips it overrides
                    ' any enabling done there. This covers no edit permission, the 999999999
                    ' DEN_NO case, and cost-only editing; in each case the whole header panel, the
                    ' tax total and the closing type are disabled.
                    If m_GamenKyoka.EditValue = False OrElse _
                      (PI_Mode <> MyMode.Add_2 And m_UriOld.DEN_NO = 999999999) OrElse m_bGenkaOnlyEdit Then
                        SetChildCtrlEnabled(pnlHd, False)
                        Me.txtZeiSum.Enabled = False
                        Me.cboSimeType.Enabled = False
                    End If

                    SetChildCtrlEnabled(pnlSokuden, True)
                    ' In Edit_2, F5 starts out of use. ChangeKosinBtnStateToCanUse turns it on
                    ' later, once the required conditions hold.
                    If PI_Mode = MyMode.Edit_2 Then
                        SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)  'F5 保存
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F5, CType(CInt(m_GamenKyoka.DbKousin) * -1, SyoriBtnState))  'F5 保存
                    End If

                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse) 'F6
                    ' Unlike the permission lines, there is no multiplication by -1 here, so a
                    ' true comparison yields state -1 and a false one yields 0.
                    SyoriBtnChg(SyoriBtnIdxCom.F7, CType(CInt(PI_Mode = MyMode.Add_2), SyoriBtnState)) 'F7
                    SyoriBtnChg(SyoriBtnIdxCom.F8, CType(CInt(PI_Mode = MyMode.Edit_2), SyoriBtnState))  'F8
                    SyoriBtnChg(SyoriBtnIdxCom.F9, CType(CInt(PI_Mode = MyMode.Delete_2), SyoriBtnState))  'F9 
                    ' F10 is offered only while editing a slip whose DEN_NO is not 999999999 and
                    ' when the user holds Add permission.
                    If PI_Mode = MyMode.Edit_2 AndAlso m_UriOld.DEN_NO <> 999999999 AndAlso m_Kengen.Add Then
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse) 'F10
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse) 'F10
                    End If
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse) 'F11 

                ' An unknown mode only records a message; execution continues. The mode label is
                ' therefore cleared, m_Mode still receives the value, and the message appears from
                ' Finally.
                Case Else
                    SW_Err = "入力パラメータが不正です。" & vbNewLine & "PI_Mode = " & CInt(PI_Mode) & "  " & _
                                                                                       "SubChangeModeプロシージャ"
            End Select
            ' The label text and color depend only on add, edit or delete, so both stages of the
            ' same operation look identical here.
            With lblMode
                Select Case PI_Mode
                    Case MyMode.Add_1, MyMode.Add_2
                        .Text = "新規伝票"
                        .BackColor = FK01.gcolorModeNew
                    Case MyMode.Edit_1, MyMode.Edit_2
                        .Text = "伝票修正"
                        .BackColor = FK01.gcolorModeEdt
                    Case MyMode.Delete_1, MyMode.Delete_2
                        .Text = "伝票削除"
                        .BackColor = FK01.gcolorModeDel
                    Case Else
                        .Text = ""
                        .BackColor = Color.Transparent
                End Select
            End With

            Select Case PI_Mode
                ' Update time and entry operator are shown only for existing slips in the detail
                ' stage. Every other mode clears the text, so stale details never carry over.
                Case MyMode.Edit_2, MyMode.Delete_2
                    lblDenpyoInfo.Text = "更新日時：" & m_UriOld.CHG_YMD & vbNewLine & _
                                         "入力担当者：" & m_UriOld.INPMAN_RM
                Case Else
                    lblDenpyoInfo.Text = ""
            End Select
            Select Case PI_Mode
                Case MyMode.Edit_2, MyMode.Delete_2
                    ' The checks run in priority order, so a slip with IMPORT_FL 1 and RENTAL_FL 1
                    ' is labelled as an import. The RENTAL_FL check is reached only when HENK_YMD
                    ' is empty and IMPORT_FL and KEIZOKU_FL do not match.
                    If m_UriOld.HENK_YMD <> "" Then
                        lblDenpyoSyu.Text = "返却伝票"
                    ElseIf m_UriOld.IMPORT_FL <> 0 Then
                        lblDenpyoSyu.Text = "インポート"
                    ElseIf m_UriOld.KEIZOKU_FL = 1 Then
                        lblDenpyoSyu.Text = "継続伝票"
                    ElseIf m_UriOld.RENTAL_FL = 1 Then
                        lblDenpyoSyu.Text = "出荷伝票"
                    Else
                        lblDenpyoSyu.Text = ""
                    End If
                Case Else
                    lblDenpyoSyu.Text = ""
            End Select

            ' Assigned only after all UI changes succeed. An exception above jumps to Catch and
            ' leaves m_Mode at its previous value.
            m_Mode = PI_Mode
            ' Print settings are refreshed only when entering the add or edit key stage; Delete_1
            ' and the detail modes skip them.
            If PI_Mode = MyMode.Add_1 OrElse PI_Mode = MyMode.Edit_1 Then SetPrintCheck()

        Catch ex As Exception
            ' Frame 0 of a stack trace taken here is this method itself, so the message names the
            ' declaring type and the method.
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            SW_Err = ex.Message & vbNewLine & vbNewLine & st.GetMethod().ReflectedType.ToString _
                                               & vbNewLine & st.GetMethod().Name
        Finally
            If SW_Err <> "" Then
                MessageBox.Show(SW_Err, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 指定したコンテナ内のコントロールのEnabledプロパティを変更します。
    ''' </summary>
    ''' <param name="PI_Container">（I/ )変更対象のコントロールが格納されているコンテナ</param>
    ''' <param name="PI_ChildEnabled">（I/ )セットするEnabled</param>
    ''' <remarks></remarks>
    Private Sub SetChildCtrlEnabled(ByRef PI_Container As Control, ByVal PI_ChildEnabled As Boolean)

        ' Runs only over the direct children of the container and recurses for nested containers.
        ' The container's own Enabled value is never changed.
        For Each ctlChild As Control In PI_Container.Controls
            ' TypeName returns the exact runtime class name, so a control derived from one of
            ' these types under another class name is not matched and keeps its state.
            Select Case TypeName(ctlChild)
                Case "Ctl_GcColorText", "Ctl_GcColorNum", "Ctl_GcColorDate", "Ctl_GcColorDate_NoFormat", _
                     "Ctl_GcColorCombo", "Ctl_GcCdBox", "Ctl_ColorCheck", "Ctl_ColorRadio", "Button"
                    ctlChild.Enabled = PI_ChildEnabled
                Case "Panel", "GroupBox"
                    ' Panels and group boxes are not disabled themselves; only their listed child
                    ' controls are. This keeps nested containers consistent with the outer call.
                    If ctlChild.HasChildren Then

                        SetChildCtrlEnabled(ctlChild, PI_ChildEnabled)
                    End If
            End Select
        Next ctlChild
    End Sub

    ''' <summary>
    ''' 指定したコンテナの背景色と操作可否を変更します。
    ''' </summary>
    ''' <param name="PI_Panel">（I/ )変更対象のコントロールが格納されているコンテナ</param>
    ''' <param name="PI_Enabled">（I/ )セットするEnabled</param>
    ''' <remarks></remarks>
    Private Sub ChangeEnabled_Panel(ByRef PI_Panel As Panel, ByVal PI_Enabled As Boolean)
        With PI_Panel
            ' A disabled panel also gets the locked background color, so it is visually marked as
            ' read-only. Enabling it restores a transparent background.
            If PI_Enabled = True Then
                .Enabled = True
                .BackColor = Color.Transparent
            Else
                .Enabled = False
                .BackColor = CtlDef.lockedBackColor
            End If
        End With
    End Sub

    ''' <summary>
    ''' 指定したコンテナのコントロールのModifiedプロパティを変更します。
    ''' </summary>
    ''' <param name="PI_Container">（I/ )変更対象のコントロールが格納されているコンテナ</param>
    ''' <remarks></remarks>
    Private Sub InitChildCtrlModified(ByVal ParamArray PI_Container() As Control)
        ' Accepts several containers at once. Called with no arguments, the loop does not run.
        For ii As Integer = 0 To PI_Container.Length - 1
            For Each ctlChild As Control In PI_Container(ii).Controls
                ' Select Case True takes the first Case whose TypeOf test succeeds. Unlike
                ' TypeName, TypeOf also matches derived classes.
                Select Case True
                    Case TypeOf ctlChild Is Ctl_GcColorText
                        CType(ctlChild, Ctl_GcColorText).Modified = False
                    Case TypeOf ctlChild Is Ctl_GcColorNum
                        CType(ctlChild, Ctl_GcColorNum).Modified = False
                    Case TypeOf ctlChild Is Ctl_GcColorDate
                        CType(ctlChild, Ctl_GcColorDate).Modified = False
                    Case TypeOf ctlChild Is Ctl_GcColorDate_NoFormat
                        CType(ctlChild, Ctl_GcColorDate_NoFormat).Modified = False
                    Case TypeOf ctlChild Is Ctl_GcColorCombo
                        CType(ctlChild, Ctl_GcColorCombo).Modified = False
                    Case TypeOf ctlChild Is Ctl_GcCdBox
                        CType(ctlChild, Ctl_GcCdBox).Modified = False
                    Case TypeOf ctlChild Is Panel, TypeOf ctlChild Is GroupBox
                        If ctlChild.HasChildren Then
                            ' A single nested container is passed into the ParamArray, so
                            ' recursion reuses the same loop.
                            InitChildCtrlModified(ctlChild)
                        End If
                End Select
            Next ctlChild
        Next ii
    End Sub

    ''' <summary>
    ''' 指定したコンテナのコントロールのAllowDropプロパティを変更します。
    ''' </summary>
    ''' <param name="PI_Container">（I/ )変更対象のコントロールが格納されているコンテナ</param>
    ''' <remarks></remarks>
    Private Sub InitChildCtrlAllowDrop(ByVal ParamArray PI_Container() As Control)
        For ii As Integer = 0 To PI_Container.Length - 1
            For Each ctlChild As Control In PI_Container(ii).Controls
                Select Case True
                    Case TypeOf ctlChild Is Ctl_GcColorText
                        ' AndAlso ensures SideButtons(0) is read only when at least one side
                        ' button exists. Only text controls whose first side button is shown get
                        ' their drop-down opened for dropping; nothing is ever reset to False
                        ' here.
                        If CType(ctlChild, Ctl_GcColorText).SideButtons.Count > 0 AndAlso CType(ctlChild, Ctl_GcColorText).SideButtons(0).Visible <> GrapeCity.Win.Editors.ButtonVisibility.NotShown Then
                            CType(ctlChild, Ctl_GcColorText).DropDown.AllowDrop = True
                        End If
                    Case TypeOf ctlChild Is Panel, TypeOf ctlChild Is GroupBox
                        If ctlChild.HasChildren Then
                            InitChildCtrlAllowDrop(ctlChild)
                        End If
                End Select
            Next ctlChild
        Next ii
    End Sub

    ''' <summary>
    ''' 更新ボタンの状態
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ChangeKosinBtnStateToCanUse()
        ' F5 becomes usable only in Edit_2 with database update allowed and Edit permission. It is
        ' switched only while btnF5 is still disabled, so repeated calls do nothing once it is on.
        If m_Mode = MyMode.Edit_2 AndAlso m_GamenKyoka.DbKousin AndAlso Not btnF5.Enabled AndAlso m_Kengen.Edit Then
            SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse) 'F5
        End If
    End Sub

    ''' <summary>
    ''' エディタ表示
    ''' </summary>
    ''' <param name="PI_Row"></param>
    ''' <param name="PI_Col"></param>
    ''' <param name="PI_EditorFocus"></param>
    ''' <remarks></remarks>
    Private Sub ShowEditor(ByVal PI_Row As Integer, ByVal PI_Col As Integer, Optional ByVal PI_EditorFocus As Boolean = True, Optional ByVal PI_AutoSansyo As Boolean = False)
        Dim SW_Err As String = ""
        Try
            m_curCol = PI_Col
            m_curRow = PI_Row
            m_curEditor = Nothing

            If PI_EditorFocus = True Then
                ' The explanation text is refreshed only when the editor will take focus.
                ' Background repositioning leaves it unchanged.
                ShowSetumei("", PI_Row, PI_Col)
            End If


            ' A negative row or column skips moving the active cell, but the method still goes on
            ' to choose and show an editor.
            If m_curRow >= 0 AndAlso m_curCol >= 0 Then

                With spd1
                    'セルの位置を変更してい箇所
                    .ActiveSheet.SetActiveCell(m_curRow, m_curCol)
                    .ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)
                End With
            End If

            SetEditor()
            If m_curEditor Is Nothing Then Exit Sub

            '前処理情報セットとロケーション・サイズ調整

            EditorUpdateFromCell()
            ResizeEditor()

            m_curEditor.Show()
            m_curEditor.BringToFront()
            If PI_EditorFocus = True Then
                m_curEditor.Focus()
            End If

            ' AndAlso order matters: IsNumeric is checked before CInt on the Tag so that a
            ' non-numeric Tag cannot throw. The final Focused test means that calling with
            ' PI_EditorFocus False normally skips the automatic lookup.
            If g_Settei.Kinou_ItemValue(0) = True AndAlso IsNumeric(m_curEditor.Tag) AndAlso CInt(m_curEditor.Tag) = fldId.TANKA AndAlso m_curEditor.Focused Then
                '原価率を参照で入れる（F4）
                If PI_AutoSansyo = True Then
                    ' Simulates an F4 key press by calling the numeric editor's KeyDown handler
                    ' directly, with txtEditorNum as the sender, so the lookup runs without any
                    ' user keystroke.
                    Dim e As New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.F4)
                    txtEditorNum_KeyDown(txtEditorNum, e)
                End If
            End If

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            SW_Err = ex.Message & vbNewLine & vbNewLine & st.GetMethod().ReflectedType.ToString _
                                               & vbNewLine & st.GetMethod().Name
        Finally
            If SW_Err <> "" Then
                MessageBox.Show(SW_Err, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region


End Class
