''' <summary>
''' Changes the password of the administrator, whose group permissions are not edited. The caller
''' reads both password boxes after the dialog closes.
''' </summary>
Public Class UserAdminEdit

    Public Sub setUsername(ByVal u As String)
        Me.lblUsername.Text = u
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
