''' <summary>
''' コンボ（フォーカスで背景色が変わる）
''' </summary>
Public Class Ctl_GcColorCombo
    Inherits GcComboBox

    ''' <summary>
    ''' This holds the background color from before focus; ChangeFocusColor saves it on Enter and
    ''' restores it on Leave.
    ''' </summary>
    Private m_colorOrg As Color

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyBase.New(container)
    End Sub

    ''' <summary>
    ''' リストに項目を追加する
    ''' </summary>
    ''' <param name="PI_Text">表示文字</param>
    ''' <param name="PI_Tag">値（SelectedItem.Tag で読む）</param>
    Public Sub AddList(ByVal PI_Text As String, ByVal PI_Tag As Object)
        ' Each entry is a ListItem whose Tag carries the value, so the text and value stay
        ' together when items are reordered or selected.
        Dim item As New ListItem()
        item.Text = PI_Text
        item.Tag = PI_Tag
        Me.Items.Add(item)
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
