'------------------------------------------------------------------------------------------------------------
' 入力コントロール (Ctl_*) と CtlDef のテスト : 画面に置いて動かす (xvfb-run で実行)
'------------------------------------------------------------------------------------------------------------
Public Class CtlTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit creates an instance, and so a new shown form, per test, and Dispose closes it. The
    ''' form must be shown so that focus changes and validation actually fire.
    ''' </summary>
    Private ReadOnly m_frm As New Form

    Public Sub New()
        m_frm.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_frm.Dispose()
    End Sub

    ''' <summary>KeyDown を直接起こすための数値入力</summary>
    Private Class TestNum
        Inherits Ctl_GcColorNum
        Public Sub PressKey(ByVal PI_Key As Keys)
            OnKeyDown(New KeyEventArgs(PI_Key))
        End Sub
    End Class

    <Fact>
    Public Sub FocusColour_ChangesOnEnter_AndRestoresOnLeave()
        Dim txt As New Ctl_GcColorText With {.BackColor = Color.White}
        Dim chk As New Ctl_ColorCheck With {.BackColor = Color.Transparent}
        m_frm.Controls.AddRange(New Control() {txt, chk})

        ' Entering a control paints the focus colour. Leaving restores whatever colour the control
        ' had before, White for the text box and Transparent for the check box.
        m_frm.ActiveControl = txt
        Assert.Equal(CtlDef.focusBackColor, txt.BackColor)
        m_frm.ActiveControl = chk
        Assert.Equal(Color.White, txt.BackColor)
        Assert.Equal(CtlDef.focusBackColor, chk.BackColor)
        m_frm.ActiveControl = txt
        Assert.Equal(Color.Transparent, chk.BackColor)
    End Sub

    <Fact>
    Public Sub Combo_AddList_SelectedItemTagIsTheValue()
        Dim cbo As New Ctl_GcColorCombo
        m_frm.Controls.Add(cbo)
        cbo.AddList("未設定", "")
        cbo.AddList("山田", "0001")
        cbo.SelectedIndex = 1
        Assert.Equal("山田", cbo.SelectedItem.Text)
        Assert.Equal("0001", cbo.SelectedItem.Tag)
    End Sub

    <Fact>
    Public Sub Date_OutOfRange_FollowsInvalidValueAction()
        Dim dtmToday As DateTime = DateTime.Today
        ' The clamp control's minimum is today, given without slashes, and it uses the default
        ' invalid-value action. A value three days earlier is raised to that minimum, the Clear
        ' action empties an out-of-range value, and an in-range value is left alone.
        Dim txtClamp As New Ctl_GcColorDate With {.orgMinValue = dtmToday.ToString("yyyyMMdd"), .orgMaxValue = "9999/12/31"}
        Dim txtClear As New Ctl_GcColorDate With {.orgMinValue = "2020/01/01", .orgMaxValue = "2020/12/31", .orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Clear}
        Dim txtOk As New Ctl_GcColorDate With {.orgMinValue = "0001/01/01"}
        m_frm.Controls.AddRange(New Control() {txtClamp, txtClear, txtOk})
        txtClamp.Value = dtmToday.AddDays(-3)
        txtClear.Value = New DateTime(2021, 1, 1)
        txtOk.Value = New DateTime(2010, 7, 1)

        ' ValidateChildren runs validation on every control at once, which applies the
        ' out-of-range handling above.
        m_frm.ValidateChildren()

        Assert.Equal(dtmToday, txtClamp.Value.Value)
        Assert.Null(txtClear.Value)
        Assert.Equal(New DateTime(2010, 7, 1), txtOk.Value.Value)
    End Sub

    <Fact>
    Public Sub Num_ArrowKeys_RaiseKeyDownArrow_OnlyWhenDisabled()
        Dim txt As New TestNum With {.orgMaxValue = 999, .orgMinValue = 0}
        m_frm.Controls.Add(txt)
        Dim intArrow As Integer = 0
        AddHandler txt.KeyDownArrow, Sub(s, e) intArrow += 1
        txt.Value = 5

        ' With arrow keys disabled, Up raises KeyDownArrow once and leaves the value at 5. With
        ' them enabled, Up steps the value to 6 and the event is not raised, so the counter stays
        ' at 1.
        txt.orgDisableArrowKeys = True
        txt.PressKey(Keys.Up)
        Assert.Equal(1, intArrow)
        Assert.Equal(5D, txt.Value)

        txt.orgDisableArrowKeys = False
        txt.PressKey(Keys.Up)
        Assert.Equal(1, intArrow)
        Assert.Equal(6D, txt.Value)
    End Sub

    <Fact>
    Public Sub SetShortcuts_ExceptionListOrTargetList()
        Dim txtA As New Ctl_GcColorText With {.Name = "txtA"}
        Dim txtB As New Ctl_GcColorText With {.Name = "txtB"}
        Dim pnl As New Panel
        pnl.Controls.Add(txtB)
        m_frm.Controls.AddRange(New Control() {txtA, pnl})
        Dim sc As New GrapeCity.Win.Editors.GcShortcut
        Dim scF2 As New GrapeCity.Win.Editors.ShortcutCollection(New Keys() {Keys.F2}, New Object() {Nothing}, New String() {"ShortcutClear"})
        sc.SetShortcuts(txtA, scF2)
        sc.SetShortcuts(txtB, scF2)

        '一覧は除外：txtA 以外（パネル内の txtB も）外す
        CtlDef.SetShortcuts(m_frm, sc, {"txtA"}, True)
        Assert.Equal(1, sc.GetShortcuts(txtA).Count)
        Assert.Equal(0, sc.GetShortcuts(txtB).Count)

        '一覧のものだけ外す
        CtlDef.SetShortcuts(m_frm, sc, {"txtA"}, False)
        ' With False only the listed controls lose their shortcuts, so txtA is cleared now.
        Assert.Equal(0, sc.GetShortcuts(txtA).Count)

        ' txtB has no shortcuts at this point, so the count of 1 shows SetShortcuts_Combo
        ' registers a shortcut on the control it is given.
        CtlDef.SetShortcuts_Combo(txtB, sc, Nothing, False)
        Assert.Equal(1, sc.GetShortcuts(txtB).Count)
    End Sub

End Class
