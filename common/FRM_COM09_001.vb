'------------------------------------------------------------------------------------------------------------
' FRM_COM09_001 : 処理中画面 (進捗バーと中止ボタン)
'
'   New(親画面, 中止ボタン有無, 処理名...) で表示する。処理側は SetBarValue / ShowProgress で範囲を決め、
'   CountUp(処理番号) で進め、CancelClicked を見て中止する。Close で閉じる。
'------------------------------------------------------------------------------------------------------------
Public Class FRM_COM09_001
    Inherits System.Windows.Forms.Form

#Region "変数"
    Private WithEvents lblSyori As Label
    Private WithEvents pbrSyori As ProgressBar
    Private WithEvents btnCancel As Button
    Private m_strSyori() As String
    Private m_blnCancel As Boolean = False
#End Region

#Region "コンストラクタ"
    ''' <summary>
    ''' 処理中画面を表示する
    ''' </summary>
    ''' <param name="PI_Owner">親画面 (中央に表示する)</param>
    ''' <param name="PI_blnCancel">True:中止ボタンを表示</param>
    ''' <param name="PI_Syori">処理名 (処理番号順)</param>
    Public Sub New(ByVal PI_Owner As Form, ByVal PI_blnCancel As Boolean, ByVal ParamArray PI_Syori() As String)
        InitializeComponent()
        ' A Nothing name array becomes an empty one, so SetSyoriNm's length check works and leaves
        ' the label blank.
        m_strSyori = If(PI_Syori, New String() {})
        btnCancel.Visible = PI_blnCancel
        ' The first step name (index 0) is shown at start, when one was given.
        SetSyoriNm(0)
        If PI_Owner IsNot Nothing AndAlso PI_Owner.Visible Then
            Me.StartPosition = FormStartPosition.Manual
            ' The dialog is centred on its owner by hand; for an owner at Left 100, Width 800 and
            ' a dialog Width of 360, Left is 100 + (800 - 360) \ 2 = 320.
            Me.Location = New Point(PI_Owner.Left + (PI_Owner.Width - Me.Width) \ 2, PI_Owner.Top + (PI_Owner.Height - Me.Height) \ 2)
            Me.Show(PI_Owner)
        Else
            Me.Show()
        End If
        ' The dialog is shown modelessly, and messages are pumped once so it paints before the
        ' caller starts its long work on the same thread.
        Application.DoEvents()
    End Sub

    Private Sub InitializeComponent()
        lblSyori = New Label With {.Location = New Point(12, 12), .Size = New Size(316, 18)}
        pbrSyori = New ProgressBar With {.Location = New Point(12, 36), .Size = New Size(316, 20)}
        btnCancel = New Button With {.Text = "中止", .Location = New Point(253, 64), .Size = New Size(75, 26)}
        Me.Controls.AddRange(New Control() {lblSyori, pbrSyori, btnCancel})
        Me.ClientSize = New Size(340, 100)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.ControlBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = "処理中"
        Me.Name = "FRM_COM09_001"
    End Sub

    '閉じた時は親画面をアクティブに戻す（ウィンドウマネージャの無い環境ではキー入力が親に戻らないため）
    Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
        MyBase.OnFormClosed(e)
        ' The owner is brought back only if it still exists, isn't disposed and is visible.
        If Me.Owner IsNot Nothing AndAlso Not Me.Owner.IsDisposed AndAlso Me.Owner.Visible Then FK01_FncToTopGamen(Me.Owner.Handle)
    End Sub
#End Region

#Region "プロパティ"
    ''' <summary>中止ボタンが押されたか</summary>
    Public ReadOnly Property CancelClicked As Boolean
        Get
            ' Each read pumps the message queue, so a click on the cancel button during a long
            ' loop on the UI thread is processed before the flag is returned.
            Application.DoEvents()
            Return m_blnCancel
        End Get
    End Property
#End Region

#Region "進捗"
    ''' <summary>
    ''' 進捗バーの範囲と現在値を設定する
    ''' </summary>
    ''' <param name="PI_Max">最大値</param>
    ''' <param name="PI_Min">最小値</param>
    ''' <param name="PI_Value">現在値</param>
    Public Sub SetBarValue(ByVal PI_Max As Integer, Optional ByVal PI_Min As Integer = 0, Optional ByVal PI_Value As Integer = 0)
        ' Minimum is dropped to 0 first and Maximum is at least PI_Min, so the final range is
        ' exactly PI_Min to Math.Max(PI_Max, PI_Min) whatever the previous range was.
        pbrSyori.Minimum = 0
        pbrSyori.Maximum = Math.Max(PI_Max, PI_Min)
        pbrSyori.Minimum = PI_Min
        ' Value is clamped into the range, because the ProgressBar throws when Value is outside
        ' it; SetBarValue(10, 20, 5) ends with range 20 to 20 and value 20.
        pbrSyori.Value = Math.Min(Math.Max(PI_Value, PI_Min), pbrSyori.Maximum)
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' 処理番号の処理名を表示し、進捗バーの範囲を設定する
    ''' </summary>
    Public Sub ShowProgress(ByVal PI_SyoriNo As Integer, ByVal PI_Min As Integer, ByVal PI_Max As Integer)
        ' The bar restarts at PI_Min for the new step.
        SetSyoriNm(PI_SyoriNo)
        SetBarValue(PI_Max, PI_Min, PI_Min)
    End Sub

    ''' <summary>
    ''' 進捗を1つ進める (最大値に達したらそのまま)
    ''' </summary>
    ''' <param name="PI_SyoriNo">処理番号 (表示する処理名)</param>
    Public Sub CountUp(Optional ByVal PI_SyoriNo As Integer = 0)
        ' The default step number 0 shows the first name again, so calling CountUp() with no
        ' argument resets the label to the first step.
        SetSyoriNm(PI_SyoriNo)
        ' At Maximum the value stays put instead of throwing, so extra calls are harmless.
        If pbrSyori.Value < pbrSyori.Maximum Then pbrSyori.Value += 1
        Me.Refresh()
    End Sub

    Private Sub SetSyoriNm(ByVal PI_SyoriNo As Integer)
        ' An index outside the name array leaves the current text unchanged.
        If PI_SyoriNo >= 0 AndAlso PI_SyoriNo < m_strSyori.Length Then lblSyori.Text = m_strSyori(PI_SyoriNo)
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        m_blnCancel = True
        ' The button is disabled after the first click to show the request was taken; the flag
        ' stays True for the life of the form.
        btnCancel.Enabled = False
    End Sub
#End Region

End Class
