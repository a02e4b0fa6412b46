''' <summary>
''' Registers a new account by checking the inputs, asking the server to add the user, and on
''' success saving the credentials, passing them to frmMain and closing this form.
''' </summary>
Public Class Form1
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If TextBox1.Text.Trim.Equals("") Then
            MsgBox("Username is blank.  Try again!")
            Exit Sub
        End If
        ' The match check uses the untrimmed text, while the password is trimmed before it is
        ' sent.
        If Not TextBox2.Text.Equals(TextBox4.Text) Then
            MsgBox("The passwords don't match.  Try again!")
            Exit Sub
        End If

        'create the account
        Dim myurl As String = "http://briraren.example/auth.php?username=" + System.Web.HttpUtility.UrlEncode(TextBox1.Text.Trim) + "&password=" + System.Web.HttpUtility.UrlEncode(TextBox2.Text.Trim) + "&add=YES"
        Dim WinHttpReq As WinHttp.WinHttpRequest 'Requires Windows HTTP Services
        WinHttpReq = New WinHttp.WinHttpRequestClass
        WinHttpReq.Open("GET", myurl)
        WinHttpReq.Send()

        ' Only a trimmed reply of exactly "NO" stops registration; any other reply, even an empty
        ' one, counts as success.
        If WinHttpReq.ResponseText.Trim.Equals("NO") Then
            MsgBox("That username is taken.  Try another!")
            Exit Sub
        End If
        My.Settings.username = TextBox1.Text
        My.Settings.password = TextBox2.Text
        My.Settings.Save()
        frmMain.TextBox1.Text = TextBox1.Text
        frmMain.TextBox2.Text = TextBox2.Text
        frmMain.Show()
        Me.Close()
    End Sub
End Class
