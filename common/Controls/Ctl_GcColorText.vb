''' <summary>
''' 文字入力（フォーカスで背景色が変わる）
''' </summary>
Public Class Ctl_GcColorText
    Inherits GcTextBox

    ''' <summary>
    ''' This is the color from before focus, kept between Enter and Leave. Ctl_GcCdBox inherits the
    ''' behavior through this class.
    ''' </summary>
    Private m_colorOrg As Color

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyBase.New(container)
    End Sub

#Region " フォーカス色 "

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
