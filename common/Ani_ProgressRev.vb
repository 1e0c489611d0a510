'------------------------------------------------------------------------------------------------------------
' Ani_ProgressRev : 処理中を示す回転する点のアニメーション
'
'   StartDsp で表示して回し始め、EndDsp で止めて隠す。先頭の点は TopDotColor、StepInterval(ミリ秒) ごとに進む。
'------------------------------------------------------------------------------------------------------------
Public Class Ani_ProgressRev
    Inherits UserControl

#Region "定数・変数"
    ''' <summary>
    ''' Eight dots are drawn in one row, and the highlighted index cycles through 0 to 7.
    ''' </summary>
    Private Const C_DOT_CNT As Integer = 8
    ''' <summary>
    ''' This is a WinForms timer, so Tick runs on the UI thread and can invalidate the control
    ''' directly; Dispose releases it.
    ''' </summary>
    Private WithEvents m_tmr As New System.Windows.Forms.Timer
    ''' <summary>
    ''' Index of the highlighted dot, kept between 0 and C_DOT_CNT-1 by the Mod in the tick handler.
    ''' </summary>
    Private m_intTop As Integer = 0
#End Region

#Region "コンストラクタ・プロパティ"
    Public Sub New()
        ' Double buffering avoids flicker, because the whole row is repainted on every tick.
        Me.DoubleBuffered = True
        Me.Size = New Size(100, 15)
        m_tmr.Interval = 100
    End Sub

    ''' <summary>先頭の点の色</summary>
    Public Property TopDotColor As Color = Color.OrangeRed

    ''' <summary>進む間隔(ミリ秒)</summary>
    Public Property StepInterval As Integer
        Get
            Return m_tmr.Interval
        End Get
        Set(value As Integer)
            ' Values below 10 are raised to 10, so setting 0 gives a 10 ms step.
            m_tmr.Interval = Math.Max(10, value)
        End Set
    End Property
#End Region

#Region "表示"
    ''' <summary>表示して回し始める</summary>
    Public Sub StartDsp()
        Me.Visible = True
        Me.BringToFront()
        m_tmr.Start()
        ' Refresh paints at once instead of waiting for the first tick.
        Me.Refresh()
    End Sub

    ''' <summary>止めて隠す</summary>
    Public Sub EndDsp()
        m_tmr.Stop()
        Me.Visible = False
    End Sub

    Private Sub m_tmr_Tick(sender As Object, e As EventArgs) Handles m_tmr.Tick
        ' Wraps from 7 back to 0.
        m_intTop = (m_intTop + 1) Mod C_DOT_CNT
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        ' The diameter is the width divided by 16, capped at the height minus 2 and never below 2;
        ' for the default 100×15 size, 100\16=6 and Min(13,6)=6.
        Dim intDot As Integer = Math.Max(2, Math.Min(Me.Height - 2, Me.Width \ (C_DOT_CNT * 2)))
        For i As Integer = 0 To C_DOT_CNT - 1
            Dim colDot As Color = If(i = m_intTop, TopDotColor, Color.FromArgb(80, Me.ForeColor))
            Using br As New SolidBrush(colDot)
                ' Dot i starts at i*Width\8 (for a width of 100: 0, 12, 25, 37…) and is centred
                ' vertically.
                e.Graphics.FillEllipse(br, i * Me.Width \ C_DOT_CNT, (Me.Height - intDot) \ 2, intDot, intDot)
            End Using
        Next
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then m_tmr.Dispose()
        MyBase.Dispose(disposing)
    End Sub
#End Region

End Class
