''' <summary>
''' 入力コントロール共通定義
''' </summary>
Public Module CtlDef

#Region " 色 "

    ''' <summary>フォーカスのある入力コントロールの背景色</summary>
    Public ReadOnly focusBackColor As Color = Color.Yellow

    ''' <summary>入力不可（ロック）時の背景色</summary>
    Public ReadOnly lockedBackColor As Color = Color.FromArgb(219, 255, 150)

    ''' <summary>
    ''' フォーカス取得・喪失で背景色を切り替える
    ''' </summary>
    ''' <param name="PI_Ctl">対象コントロール</param>
    ''' <param name="PI_Focus">True:取得 False:喪失</param>
    ''' <param name="PIO_OrgColor">取得前の背景色（取得時に保持し喪失時に戻す）</param>
    Friend Sub ChangeFocusColor(ByVal PI_Ctl As Control, ByVal PI_Focus As Boolean, ByRef PIO_OrgColor As Color)
        If PI_Focus Then
            ' The current color is saved only when it is not already the focus color. If Enter
            ' fires twice without a Leave in between, the saved value is still the real original
            ' and not yellow.
            If PI_Ctl.BackColor <> focusBackColor Then PIO_OrgColor = PI_Ctl.BackColor
            PI_Ctl.BackColor = focusBackColor
        ElseIf Not PIO_OrgColor.IsEmpty Then
            PI_Ctl.BackColor = PIO_OrgColor
        End If
    End Sub

#End Region

#Region " ドロップダウン "

    ''' <summary>
    ''' コンボ・日付のドロップダウンが開いているか
    ''' </summary>
    Public Function GetCustomControlIsDroppedDown(ByVal PI_Ctl As Object) As Boolean
        ' Only these two control types have a drop-down to ask about. Any other object, including
        ' Nothing, gives False.
        If TypeOf PI_Ctl Is GcComboBox Then Return DirectCast(PI_Ctl, GcComboBox).DroppedDown
        If TypeOf PI_Ctl Is GcDateTime Then Return DirectCast(PI_Ctl, GcDateTime).DroppedDown
        Return False
    End Function

#End Region

#Region " ショートカット "

    ''' <summary>
    ''' 画面上のコントロールのショートカットキー（InputMan 既定の操作）を一括で外す
    ''' ファンクションキー等を画面の処理へ渡すため
    ''' </summary>
    ''' <param name="PI_Parent">画面（配下を全て対象にする）</param>
    ''' <param name="PI_Shortcut">画面の GcShortcut</param>
    ''' <param name="PI_CtlNm">コントロール名の一覧</param>
    ''' <param name="PI_Except">True:一覧以外を外す False:一覧のものだけ外す</param>
    Public Sub SetShortcuts(ByVal PI_Parent As Control, ByVal PI_Shortcut As GcShortcut, _
                            Optional ByVal PI_CtlNm() As String = Nothing, Optional ByVal PI_Except As Boolean = True)
        ' The parent itself is never changed; only its children are, at every depth, through the
        ' recursive call below.
        For Each ctl As Control In PI_Parent.Controls
            ' IsTarget decides from the name list and PI_Except. Each control it selects gets an
            ' empty ShortcutCollection in place of its current one.
            If IsTarget(ctl, PI_CtlNm, PI_Except) Then
                PI_Shortcut.SetShortcuts(ctl, New ShortcutCollection())
            End If
            ' Children are visited whether or not their container matched, so the list must name
            ' each control to include or exclude, not just its container.
            SetShortcuts(ctl, PI_Shortcut, PI_CtlNm, PI_Except)
        Next
    End Sub

    ''' <summary>数値入力の標準ショートカット（－で符号反転）</summary>
    Public Sub SetShortcuts_Number(ByVal PI_Ctl As Control, ByVal PI_Shortcut As GcShortcut, ByVal PI_CtlNm() As String, ByVal PI_Except As Boolean)
        ' The keypad minus and the main-keyboard minus are paired with the same action on this
        ' control.
        SetShortcutsOne(PI_Ctl, PI_Shortcut, PI_CtlNm, PI_Except, {Keys.Subtract, Keys.OemMinus}, {"SwitchSign", "SwitchSign"})
    End Sub

    ''' <summary>日付入力の標準ショートカット（スペースでカレンダー）</summary>
    Public Sub SetShortcuts_Date(ByVal PI_Ctl As Control, ByVal PI_Shortcut As GcShortcut, ByVal PI_CtlNm() As String, ByVal PI_Except As Boolean)
        SetShortcutsOne(PI_Ctl, PI_Shortcut, PI_CtlNm, PI_Except, {Keys.Space}, {"SwitchDropDown"})
    End Sub

    ''' <summary>コンボの標準ショートカット（スペースでリスト）</summary>
    Public Sub SetShortcuts_Combo(ByVal PI_Ctl As Control, ByVal PI_Shortcut As GcShortcut, ByVal PI_CtlNm() As String, ByVal PI_Except As Boolean)
        SetShortcutsOne(PI_Ctl, PI_Shortcut, PI_CtlNm, PI_Except, {Keys.Space}, {"SwitchDropDown"})
    End Sub

    ''' <summary>テキスト入力の標準ショートカット（なし：キーは全て画面へ）</summary>
    Public Sub SetShortcuts_Control(ByVal PI_Ctl As Control, ByVal PI_Shortcut As GcShortcut, ByVal PI_CtlNm() As String, ByVal PI_Except As Boolean)
        ' Empty key and action arrays produce an empty collection, the same result the bulk
        ' SetShortcuts gives a single control.
        SetShortcutsOne(PI_Ctl, PI_Shortcut, PI_CtlNm, PI_Except, {}, {})
    End Sub

    ''' <summary>
    ''' Builds one control's shortcut set in which every key is aimed at the control itself. PI_Keys
    ''' and PI_Actions are paired by index, so both must have the same length.
    ''' </summary>
    Private Sub SetShortcutsOne(ByVal PI_Ctl As Control, ByVal PI_Shortcut As GcShortcut, ByVal PI_CtlNm() As String, ByVal PI_Except As Boolean, _
                                ByVal PI_Keys() As Keys, ByVal PI_Actions() As String)
        '一覧で除外されたものは触らない
        If PI_Except AndAlso PI_CtlNm IsNot Nothing AndAlso Array.IndexOf(PI_CtlNm, PI_Ctl.Name) >= 0 Then Exit Sub
        ' The upper bound is PI_Keys.Length - 1, giving one target per key. With no keys the bound
        ' is -1 and the array is empty.
        Dim objTargets(PI_Keys.Length - 1) As Object
        For i As Integer = 0 To PI_Keys.Length - 1
            objTargets(i) = PI_Ctl
        Next
        PI_Shortcut.SetShortcuts(PI_Ctl, New ShortcutCollection(PI_Keys, objTargets, PI_Actions))
    End Sub

    ''' <summary>
    ''' A control is a target when its in-list status differs from PI_Except. With True, unlisted
    ''' controls are targets; with False, only listed ones are. With no list, every control is a
    ''' target under True and none under False.
    ''' </summary>
    Private Function IsTarget(ByVal PI_Ctl As Control, ByVal PI_CtlNm() As String, ByVal PI_Except As Boolean) As Boolean
        Dim blnInList As Boolean = PI_CtlNm IsNot Nothing AndAlso Array.IndexOf(PI_CtlNm, PI_Ctl.Name) >= 0
        Return blnInList <> PI_Except
    End Function

#End Region

End Module

''' <summary>
''' コードボックスの要否区分 (orgNeedTanpinFl / orgNeedHinKouseihinFl に設定する値)
''' </summary>
Public Module ModCommon
    ''' <summary>
    ''' For orgNeedTanpinFl, IsHinOk treats any value other than -1 and 0, such as 1 here, as
    ''' requiring TANPIN_FL to be True.
    ''' </summary>
    Public Enum NeedKbn As Short
        NeedOnly = 1
    End Enum
End Module
