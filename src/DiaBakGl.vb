' Dialog form whose OK and Cancel handlers record a dialog result before closing, while the return
' button just closes it.
Namespace QQBackup
Public Class DiaBakGl

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Setting the result before Close lets a ShowDialog caller read OK once the form has gone.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub ButDelChk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButDelChk.Click

    End Sub

    Private Sub ButReturn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButReturn.Click
        ' No result is set here, so a modal caller never sees OK from this button.
        Me.Close()
    End Sub
End Class
End Namespace
