''' <summary>
''' 数値入力（フォーカスで背景色が変わる）
''' </summary>
Public Class Ctl_GcColorNum
    Inherits GcNumber

    ''' <summary>
    ''' This holds the background color from before focus, saved on Enter and restored on Leave by
    ''' ChangeFocusColor.
    ''' </summary>
    Private m_colorOrg As Color

    ''' <summary>上下矢印キーを押された（orgDisableArrowKeys=True のとき、値は変えない）</summary>
    Public Event KeyDownArrow(ByVal sender As Object, ByVal e As KeyEventArgs)

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyBase.New(container)
    End Sub

#Region " プロパティ "

    ''' <summary>
    ''' These properties pass straight through to the base MaxValue and MinValue, so the range can
    ''' be set under the org* names.
    ''' </summary>
    Public Property orgMaxValue As Decimal
        Get
            Return Me.MaxValue
        End Get
        Set(ByVal value As Decimal)
            Me.MaxValue = value
        End Set
    End Property

    Public Property orgMinValue As Decimal
        Get
            Return Me.MinValue
        End Get
        Set(ByVal value As Decimal)
            Me.MinValue = value
        End Set
    End Property

    ''' <summary>True:上下矢印キーで値を増減せず KeyDownArrow を起こす</summary>
    Public Property orgDisableArrowKeys As Boolean

    ''' <summary>範囲外の値の扱い</summary>
    Public Property orgInvalidValueAction As ValueProcessOption

    ''' <summary>整数部・小数部の入力桁数（SetInputFields の値）</summary>
    Public ReadOnly Property orgInputIntKeta As Integer
        Get
            ' This reads back the digit limit last set through SetInputFields on the integer part.
            Return Me.Fields.IntegerPart.MaxDigits
        End Get
    End Property

    Public ReadOnly Property orgInputDecKeta As Integer
        Get
            Return Me.Fields.DecimalPart.MaxDigits
        End Get
    End Property

    ''' <summary>
    ''' 入力桁数（整数部・小数部）と桁区切りを設定する
    ''' </summary>
    Public Overloads Sub SetInputFields(ByVal PI_IntKeta As Integer, ByVal PI_DecKeta As Integer, Optional ByVal PI_Separator As String = "")
        ' The digit counts and separator go to the base overload; orgInputIntKeta and
        ' orgInputDecKeta read the resulting fields.
        MyBase.SetInputFields(PI_IntKeta, PI_DecKeta, PI_Separator)
    End Sub

#End Region

#Region " イベント "

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        ' Unlike the date control there is no drop-down check. Bare Up or Down raises
        ' KeyDownArrow, and skipping the base keeps the number from stepping.
        If orgDisableArrowKeys AndAlso (e.KeyData = Keys.Up OrElse e.KeyData = Keys.Down) Then
            RaiseEvent KeyDownArrow(Me, e)
            e.Handled = True
            Exit Sub
        End If
        MyBase.OnKeyDown(e)
    End Sub

    Protected Overrides Sub OnEnter(ByVal e As EventArgs)
        CtlDef.ChangeFocusColor(Me, True, m_colorOrg)
        MyBase.OnEnter(e)
    End Sub

    Protected Overrides Sub OnLeave(ByVal e As EventArgs)
        CtlDef.ChangeFocusColor(Me, False, m_colorOrg)
        MyBase.OnLeave(e)
    End Sub

#End Region

End Class
