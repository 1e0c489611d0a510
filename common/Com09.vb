'------------------------------------------------------------------------------------------------------------
' Com09 : フォームの位置
'------------------------------------------------------------------------------------------------------------
Public Module Com09

#Region "列挙"
    ''' <summary>横位置</summary>
    Public Enum Com09_PosH As Integer
        Left = 0
        Center = 1
        Right = 2
    End Enum

    ''' <summary>縦位置</summary>
    Public Enum Com09_PosV As Integer
        Top = 0
        Center = 1
        Bottom = 2
    End Enum
#End Region

#Region "位置"
    ''' <summary>
    ''' フォームを画面 (作業領域) の指定の位置に置く
    ''' </summary>
    Public Sub COM09_LocateForm(ByVal PI_Form As Form, ByVal PI_PosH As Com09_PosH, ByVal PI_PosV As Com09_PosV)
        ' WorkingArea is taken from the screen that holds the form and leaves out the taskbar, so
        ' every position is measured inside the usable area of that monitor.
        Dim rect As Rectangle = Screen.FromControl(PI_Form).WorkingArea
        ' The top-left corner is the starting point, so Left and Top need no change and only
        ' Center, Right and Bottom adjust the coordinates below.
        Dim intX As Integer = rect.Left
        Dim intY As Integer = rect.Top

        ' Integer division puts any odd leftover pixel on the right. For example, an area at left
        ' 0 and 1920 wide with an 801-wide form gives (1920 - 801) \ 2 = 559.
        If PI_PosH = Com09_PosH.Center Then intX = rect.Left + (rect.Width - PI_Form.Width) \ 2
        If PI_PosH = Com09_PosH.Right Then intX = rect.Right - PI_Form.Width
        If PI_PosV = Com09_PosV.Center Then intY = rect.Top + (rect.Height - PI_Form.Height) \ 2
        If PI_PosV = Com09_PosV.Bottom Then intY = rect.Bottom - PI_Form.Height
        ' Manual keeps the Location set on the next line when the form is shown, instead of
        ' letting the form place itself by another StartPosition.
        PI_Form.StartPosition = FormStartPosition.Manual
        ' Clamping to the area's left and top keeps the title bar on screen when the form is
        ' larger than the working area, because Center, Right or Bottom would then give a
        ' coordinate beyond that edge.
        PI_Form.Location = New Point(Math.Max(rect.Left, intX), Math.Max(rect.Top, intY))
    End Sub
#End Region

#Region "フォーカス"
    ''' <summary>
    ''' コントロールの次 (前) のコントロールにフォーカスを移す (最後まで来たら最初に戻る)
    ''' </summary>
    ''' <param name="PI_Form">画面</param>
    ''' <param name="PI_Ctl">起点のコントロール</param>
    ''' <param name="PI_blnForward">True:次、False:前</param>
    ''' <param name="PI_blnTabStopOnly">True:TabStop のものだけ</param>
    ''' <param name="PI_blnNested">True:子コントロールも対象</param>
    Public Sub SetFocusToNextControl(ByVal PI_Form As Form, ByVal PI_Ctl As Control, ByVal PI_blnForward As Boolean,
                                     ByVal PI_blnTabStopOnly As Boolean, ByVal PI_blnNested As Boolean)
        ' The final True makes the search wrap around, so moving forward from the last control in
        ' tab order continues at the first.
        PI_Form.SelectNextControl(PI_Ctl, PI_blnForward, PI_blnTabStopOnly, PI_blnNested, True)
    End Sub
#End Region

End Module
