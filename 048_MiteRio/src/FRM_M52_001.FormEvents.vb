Partial Class FRM_M52_001
    Inherits MiteRio.FRM_COM01_001

    ''' <summary>
    ''' Runs whenever a control is added to this form's Controls collection.
    ''' </summary>
    Private Sub FRM_M52_001_ControlAdded(sender As Object, e As ControlEventArgs) Handles Me.ControlAdded

    End Sub

    ''' <summary>
    ''' Runs when the form itself receives input focus.
    ''' </summary>
    Private Sub FRM_M52_001_GotFocus(sender As Object, e As EventArgs) Handles Me.GotFocus

    End Sub

End Class
