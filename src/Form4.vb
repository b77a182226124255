''' <summary>
''' The registration form. A key that fits the name is stored through Security; a wrong key is
''' refused and nothing is stored.
''' </summary>
Public Class Form4
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Security.Register(TextBox1.Text, TextBox2.Text) Then
            MsgBox("Thank you for registering ServerLoader" & vbCr & vbCr & "Please restart ServerLoader to use the full version")
        Else
            MsgBox("The key does not match the name. Please check both and try again", , "ServerLoader")
        End If
    End Sub
End Class
