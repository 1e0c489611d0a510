''' <summary>
''' 日付・時刻入力（書式は画面側の Fields で決める）
''' </summary>
Public Class Ctl_GcColorDate_NoFormat
    Inherits Ctl_GcColorDate

    ''' <summary>上下矢印キーを押された（orgDisableArrowKeys=True のとき、値は変えない）</summary>
    Public Event KeyDownArrow(ByVal sender As Object, ByVal e As KeyEventArgs)

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyBase.New(container)
    End Sub

    ''' <summary>True:上下矢印キーで値を増減せず KeyDownArrow を起こす</summary>
    Public Property orgDisableArrowKeys As Boolean

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        ' Only bare Up or Down is caught, and not while the calendar is open, so the drop-down
        ' keeps its arrow keys. Returning before the base call leaves the value unchanged.
        If orgDisableArrowKeys AndAlso Not Me.DroppedDown AndAlso (e.KeyData = Keys.Up OrElse e.KeyData = Keys.Down) Then
            RaiseEvent KeyDownArrow(Me, e)
            e.Handled = True
            Exit Sub
        End If
        MyBase.OnKeyDown(e)
    End Sub

End Class
