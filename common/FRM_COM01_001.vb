'------------------------------------------------------------------------------------------------------------
' FRM_COM01_001 : 各画面の基本フォーム
'
'   上：タイトル (pnlTitle / lblFrmTitle / titleMenu)、中：pnl1、下：ファンクションボタン (btnF5～btnF12)
'   F5～F12 キーは表示中で使用可能なボタンを押したことになり、SubF5Syori～SubF12Syori を呼ぶ。
'   各画面は SubFnSyori をオーバーライドして処理を書く。F12 (終了) の既定は画面を閉じる。
'------------------------------------------------------------------------------------------------------------
Public Class FRM_COM01_001

#Region "列挙"
    ''' <summary>処理ボタンの番号</summary>
    Public Enum SyoriBtnIdxCom As Integer
        ''' <summary>
        ''' Each value equals its function key's number, and the values run 5 to 12 without gaps,
        ''' which is what lets OnKeyDown turn a key code into a button number by plain arithmetic.
        ''' </summary>
        F5 = 5
        F6 = 6
        F7 = 7
        F8 = 8
        F9 = 9
        F10 = 10
        F11 = 11
        F12 = 12
    End Enum

    ''' <summary>処理ボタンの状態</summary>
    Public Enum SyoriBtnState As Integer
        ''' <summary>
        ''' Only OutOfUse disables a button; CanUse and InUse both leave it enabled, and InUse also
        ''' colours it.
        ''' </summary>
        OutOfUse = 0        '使用不可
        CanUse = 1          '使用可
        InUse = 2           '使用中 (強調表示)
    End Enum
#End Region

#Region "定数"
    Private Const C_BTN_WIDTH As Integer = 90
    ''' <summary>
    ''' The 7-pixel gap between buttons comes from pitch minus width, so button n starts at 6 + (n -
    ''' 5) * 97; for example F12 starts at 685 and its right edge is 775.
    ''' </summary>
    Private Const C_BTN_PITCH As Integer = 97
    Private ReadOnly m_colorInUse As Color = Color.Khaki
#End Region

#Region "コンストラクタ"
    Public Sub New()
        InitializeComponent()
    End Sub
#End Region

#Region "表示位置"
    ''' <summary>
    ''' 画面の Load で位置 (前回の Top・Left) を変えた時は、その位置で表示する。
    ''' (Mono は Load の後で StartPosition の中央表示をするため、位置を変えた時は Manual にする)
    ''' </summary>
    Protected Overrides Sub OnLoad(e As EventArgs)
        ' The position before the base Load runs is kept so that the handler can tell whether a
        ' Load handler moved the form.
        Dim ptBefore As Point = Me.Location
        Dim hdlAfterLoad As EventHandler = Sub(sender As Object, ev As EventArgs)
                                               If Me.Location <> ptBefore Then Me.StartPosition = FormStartPosition.Manual
                                           End Sub
        ' The handler is added after any handlers already attached to Load, so it runs after them
        ' and sees the position they set.
        AddHandler Me.Load, hdlAfterLoad
        Try
            MyBase.OnLoad(e)
        Finally
            ' Removing the handler in Finally keeps it from running again on a later load and
            ' takes it off even when a Load handler throws.
            RemoveHandler Me.Load, hdlAfterLoad
        End Try
    End Sub
#End Region

#Region "ファンクションボタン"
    ''' <summary>ファンクションボタンを作る (位置は番号順)</summary>
    Private Function NewFuncButton(ByVal PI_No As Integer) As Button
        Dim btn As New Button
        btn.Name = "btnF" & PI_No
        ' Buttons are placed at a fixed 97-pixel pitch from x = 6 in key order, so F5 is at 6 and
        ' F8 is at 6 + 3 * 97 = 297.
        btn.Location = New Point(6 + (PI_No - 5) * C_BTN_PITCH, 3)
        btn.Size = New Size(C_BTN_WIDTH, 36)
        btn.TabIndex = PI_No
        btn.UseVisualStyleBackColor = True
        Return btn
    End Function

    ''' <summary>ボタンが下部パネルに収まらない・重なる時 (フォントによる拡大など) は、パネルの幅に詰めて並べる</summary>
    Private Sub FitFuncButtons() Handles pnlFoot.Resize, Me.Shown
        ' Nothing is changed while the buttons don't exist yet, or while F12 fits inside the panel
        ' and doesn't overlap F11; only a layout that overflows or overlaps is packed.
        If btnF12 Is Nothing OrElse (btnF12.Right <= pnlFoot.ClientSize.Width AndAlso btnF12.Left >= btnF11.Right) Then Exit Sub
        ' The usable width less the 6-pixel margin is shared equally by the eight buttons; for a
        ' 750-pixel panel the pitch is (750 - 6) \ 8 = 93.
        Dim intPitch As Integer = (pnlFoot.ClientSize.Width - 6) \ 8
        For intNo As Integer = 5 To 12
            ' Only X and Width are given, so each button keeps its top and height; with a 93
            ' pitch, F5 is at 6 with width 86 and F12 is at 657 with its right edge at 743.
            pnlFoot.Controls("btnF" & intNo).SetBounds(6 + (intNo - 5) * intPitch, 0, intPitch - 7, 0, BoundsSpecified.X Or BoundsSpecified.Width)
            ' The key label stays 3 pixels right of its button's left edge, matching the offset
            ' NewFuncLabel uses.
            pnlFoot.Controls("lblF" & intNo).Left = 9 + (intNo - 5) * intPitch
        Next
    End Sub

    ''' <summary>ボタン左上のキー名ラベルを作る</summary>
    Private Function NewFuncLabel(ByVal PI_No As Integer) As Label
        Dim lbl As New Label
        lbl.Name = "lblF" & PI_No
        lbl.Text = "F" & PI_No
        lbl.Font = New Font("MS UI Gothic", 7.0!)
        lbl.AutoSize = True
        lbl.BackColor = Color.Transparent
        ' The x offset of 9 is 3 more than the button's 6, which places the label just inside the
        ' button's top-left corner.
        lbl.Location = New Point(9 + (PI_No - 5) * C_BTN_PITCH, 5)
        Return lbl
    End Function

    ''' <summary>番号のボタン</summary>
    Private Function FuncButton(ByVal PI_Idx As SyoriBtnIdxCom) As Button
        Select Case PI_Idx
            Case SyoriBtnIdxCom.F5 : Return btnF5
            Case SyoriBtnIdxCom.F6 : Return btnF6
            Case SyoriBtnIdxCom.F7 : Return btnF7
            Case SyoriBtnIdxCom.F8 : Return btnF8
            Case SyoriBtnIdxCom.F9 : Return btnF9
            Case SyoriBtnIdxCom.F10 : Return btnF10
            Case SyoriBtnIdxCom.F11 : Return btnF11
            Case SyoriBtnIdxCom.F12 : Return btnF12
        End Select
        ' A value outside F5 to F12 (possible through a cast from Integer) gives Nothing, and
        ' SyoriBtnChg then does nothing.
        Return Nothing
    End Function

    ''' <summary>
    ''' 処理ボタンの状態を変える
    ''' </summary>
    ''' <param name="PI_Idx">ボタン番号</param>
    ''' <param name="PI_State">状態</param>
    Public Sub SyoriBtnChg(ByVal PI_Idx As SyoriBtnIdxCom, ByVal PI_State As SyoriBtnState)
        Dim btn As Button = FuncButton(PI_Idx)
        If btn Is Nothing Then Exit Sub
        ' Only OutOfUse disables; InUse remains clickable and is only highlighted.
        btn.Enabled = (PI_State <> SyoriBtnState.OutOfUse)
        If PI_State = SyoriBtnState.InUse Then
            btn.BackColor = m_colorInUse
        Else
            ' UseVisualStyleBackColor is set after BackColor, because assigning BackColor turns
            ' the visual-style background off; this order brings back the normal look after an
            ' InUse highlight.
            btn.BackColor = SystemColors.Control
            btn.UseVisualStyleBackColor = True
        End If
    End Sub

    ''' <summary>ボタンを押した時の処理の振り分け</summary>
    Private Sub btnF_Click(sender As Object, e As EventArgs) Handles btnF5.Click, btnF6.Click, btnF7.Click, btnF8.Click,
                                                                        btnF9.Click, btnF10.Click, btnF11.Click, btnF12.Click
        ' The sender is matched by reference against each button field, and a click from anything
        ' else matches no case and is ignored.
        Select Case True
            Case sender Is btnF5 : SubF5Syori()
            Case sender Is btnF6 : SubF6Syori()
            Case sender Is btnF7 : SubF7Syori()
            Case sender Is btnF8 : SubF8Syori()
            Case sender Is btnF9 : SubF9Syori()
            Case sender Is btnF10 : SubF10Syori()
            Case sender Is btnF11 : SubF11Syori()
            Case sender Is btnF12 : SubF12Syori()
        End Select
    End Sub

    ''' <summary>
    ''' F5～F12 キーを処理ボタンにつなぐ (画面側の KeyDown で Handled にしたキーは除く)
    ''' </summary>
    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        ' The base call raises KeyDown first, so a derived screen's handler can set Handled and
        ' keep the key from reaching a button.
        MyBase.OnKeyDown(e)
        ' Keys held with Shift, Ctrl or Alt are left alone, so only a bare F5 to F12 press maps to
        ' a button.
        If e.Handled OrElse e.Modifiers <> Keys.None Then Exit Sub
        If e.KeyCode < Keys.F5 OrElse e.KeyCode > Keys.F12 Then Exit Sub

        ' The function keys have consecutive key codes, so subtracting Keys.F5 and adding 5 gives
        ' the button number; F8 gives 3 + 5 = 8.
        Dim btn As Button = FuncButton(CType(e.KeyCode - Keys.F5 + 5, SyoriBtnIdxCom))
        ' The key is marked handled even when its button can't be used, so the press is consumed
        ' either way.
        e.Handled = True
        If btn.Visible AndAlso btn.Enabled AndAlso Me.Enabled Then
            ' Moving focus to the button first takes focus away from the active control, as a
            ' mouse click on the button would, before the click is performed.
            btn.Focus()
            btn.PerformClick()
        End If
    End Sub
#End Region

#Region "処理 (各画面でオーバーライド)"
    Protected Overridable Sub SubF5Syori()
    End Sub
    Protected Overridable Sub SubF6Syori()
    End Sub
    Protected Overridable Sub SubF7Syori()
    End Sub
    Protected Overridable Sub SubF8Syori()
    End Sub
    Protected Overridable Sub SubF9Syori()
    End Sub
    Protected Overridable Sub SubF10Syori()
    End Sub
    Protected Overridable Sub SubF11Syori()
    End Sub
    ''' <summary>終了</summary>
    Protected Overridable Sub SubF12Syori()
        ' Closing the form is the default for F12; a derived screen that overrides this without
        ' calling the base keeps the form open.
        Me.Close()
    End Sub
#End Region

End Class
