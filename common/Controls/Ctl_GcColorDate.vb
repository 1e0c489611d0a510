''' <summary>
''' 日付入力 yyyy/MM/dd（フォーカスで背景色が変わる）
''' 入力範囲 orgMinValue～orgMaxValue（"yyyy/MM/dd" または "yyyyMMdd"）外の値は orgInvalidValueAction に従って直す。
''' </summary>
Public Class Ctl_GcColorDate
    Inherits GcDateTime

    Private m_colorOrg As Color
    ''' <summary>
    ''' The bounds are kept as strings. ToDate accepts them with or without slashes and falls back
    ''' to the widest dates when they do not parse.
    ''' </summary>
    Private m_strMin As String = "0001/01/01"
    Private m_strMax As String = "9999/12/31"
    ''' <summary>
    ''' The value captured on Enter is what the Restore action puts back.
    ''' </summary>
    Private m_dtmLast As Nullable(Of DateTime)     'フォーカス取得時の値

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyBase.New(container)
    End Sub

#Region " プロパティ "

    Public Property orgMinValue As String
        Get
            Return m_strMin
        End Get
        Set(ByVal value As String)
            m_strMin = value
        End Set
    End Property

    Public Property orgMaxValue As String
        Get
            Return m_strMax
        End Get
        Set(ByVal value As String)
            m_strMax = value
        End Set
    End Property

    ''' <summary>範囲外の値の扱い</summary>
    Public Property orgInvalidValueAction As ValueProcessOption = ValueProcessOption.AdjustToMostClosedValue

#End Region

#Region " イベント "

    Protected Overrides Sub OnEnter(ByVal e As EventArgs)
        ' The value is stored before the color change and the base Enter, so it is the value as it
        ' was when focus arrived.
        m_dtmLast = Me.Value
        CtlDef.ChangeFocusColor(Me, True, m_colorOrg)
        MyBase.OnEnter(e)
    End Sub

    Protected Overrides Sub OnLeave(ByVal e As EventArgs)
        CtlDef.ChangeFocusColor(Me, False, m_colorOrg)
        MyBase.OnLeave(e)
    End Sub

    Protected Overrides Sub OnValidating(ByVal e As System.ComponentModel.CancelEventArgs)
        ' The range is corrected before the base Validating, so Validating handlers already see
        ' the adjusted value.
        CheckRange()
        MyBase.OnValidating(e)
    End Sub

#End Region

#Region " 範囲チェック "

    ''' <summary>範囲外の値を orgInvalidValueAction に従って直す</summary>
    Private Sub CheckRange()
        ' An empty value is never treated as out of range.
        If Not Me.Value.HasValue Then Exit Sub
        Dim dtmMin As DateTime = ToDate(m_strMin, DateTime.MinValue)
        ' MaxValue.Date drops the time part, so an unparsable maximum still compares by day.
        Dim dtmMax As DateTime = ToDate(m_strMax, DateTime.MaxValue.Date)
        Dim dtmDay As DateTime = Me.Value.Value.Date
        ' Only the date part is compared, so any time on the maximum day is in range.
        If dtmDay >= dtmMin AndAlso dtmDay <= dtmMax Then Exit Sub

        Select Case orgInvalidValueAction
            Case ValueProcessOption.Clear
                Me.Value = Nothing
            Case ValueProcessOption.Restore
                Me.Value = m_dtmLast
            Case Else
                ' The default action clamps to the nearer bound but keeps the time of day. For
                ' example, 10:30 on the day after the maximum becomes 10:30 on the maximum day.
                Me.Value = If(dtmDay < dtmMin, dtmMin, dtmMax) + Me.Value.Value.TimeOfDay
        End Select
    End Sub

    Private Shared Function ToDate(ByVal PI_Str As String, ByVal PI_Default As DateTime) As DateTime
        Dim dtm As DateTime
        Dim strWk As String = If(PI_Str, "").Replace("/", "").Trim
        ' The invariant culture keeps parsing independent of the ja-JP culture set at startup.
        If DateTime.TryParseExact(strWk, "yyyyMMdd", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dtm) Then Return dtm
        Return PI_Default
    End Function

#End Region

End Class
