''' <summary>
''' ラジオボタン（フォーカスで背景色が変わる）
''' </summary>
Public Class Ctl_ColorRadio
    Inherits RadioButton

    ''' <summary>
    ''' This holds the background color from before focus; ChangeFocusColor fills it on Enter and
    ''' puts it back on Leave.
    ''' </summary>
    Private m_colorOrg As Color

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
