''' <summary>
''' Saves the trimmed user and key as options, then calls CheckXP and reports the outcome.
''' ConfigOpt.Store runs only on success, and the dialog result is set to OK or Cancel before
''' closing.
''' </summary>
Public Class Dialog1

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ConfigOpt.SetOption("User", Me.TextBox1.Text.Trim)
        ConfigOpt.SetOption("Key", Me.TextBox2.Text.Trim)
        If CheckXP() Then
            MyUtils.Show_Message("Thanks for registering ReDem!")
            Me.DialogResult = Windows.Forms.DialogResult.OK
            ConfigOpt.Store()
        Else
            MyUtils.Show_Message("Registration Failed.")
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
        Me.Close()
    End Sub

End Class
