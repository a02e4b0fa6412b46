''' <summary>
''' The main window logs a user in and sends their most-played library tracks to the web service. On
''' load it creates the iTunes COM object and fills the login boxes from My.Settings. If no username
''' is saved, it opens Form1 and hides itself. Button1 checks the login against auth.php, starts
''' getRecs on a worker thread, saves the login and turns the button into a disabled status message
''' while Timer1 moves ProgressBar1. getRecs picks a play-count cutoff, posts the qualifying tracks
''' to post.php, opens the mymusic.php page, and finally marshals back through UpdateTextHandler
''' into UpdateTextMethod. The iTunes field is read both on the UI thread and on the getRecs thread.
''' </summary>
Friend Class frmMain
    ''' <summary>
    ''' Runs on the UI thread through Invoke at the end of getRecs and ends the busy state begun by
    ''' Button1_Click_1: caption back, button enabled, timer stopped, and the bar set to 100
    ''' whatever value the timer had reached.
    ''' </summary>
    Public Sub UpdateTextMethod(ByVal strMessage As String)
        Button1.Text = strMessage
        Button1.Enabled = True
        Timer1.Stop()
        ProgressBar1.Value = 100
    End Sub
    ''' <summary>
    ''' Shows the playing track's fields in lbInfo(0) to lbInfo(4); when iTunes reports no current
    ''' track, it shows only the message and changes no label.
    ''' </summary>
    Private Sub btUpdate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim iITTrack As iTunesLib.IITTrack
        iITTrack = iTunes.CurrentTrack
        If iITTrack Is Nothing Then
            MsgBox("Could not locate the current track." & vbLf & "Make sure a track is playing in iTunes.", MsgBoxStyle.Information, "iTunes Interface")
            Exit Sub
        End If
        lbInfo(0).Text = iITTrack.Name
        lbInfo(1).Text = iITTrack.Artist
        lbInfo(2).Text = iITTrack.Album
        ' A bit rate of 256 is shown as "256 KBPS".
        lbInfo(3).Text = iITTrack.BitRate & " KBPS"
        lbInfo(4).Text = iITTrack.Genre
    End Sub
    Private Sub frmMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' The COM object must exist before Button1 can start getRecs, which reads
        ' iTunes.LibrarySource.
        iTunes = New iTunesLib.iTunesAppClass
        TextBox1.Focus()

        TextBox1.Text = My.Settings.username
        TextBox2.Text = My.Settings.password



        ' A blank or whitespace-only saved username counts as no account, so Form1 is opened and
        ' this form hides itself; with a saved username Form1 stays closed.
        If My.Settings.username.Trim.Equals("") Then
            Dim accountForm As New Form1
            accountForm.Show()
            accountForm.BringToFront()
            Me.SendToBack()
            Me.Visible = False

        End If

    End Sub
    Private WithEvents iTunes As iTunesLib.iTunesApp
    Private WinHttpReq As WinHttp.WinHttpRequest

    Private Sub frmMain_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        iTunes = Nothing
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)


    End Sub

    Private Sub Shape1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub MenuStrip1_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles MenuStrip1.ItemClicked

    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Label1_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub
    ''' <summary>
    ''' A blank username stops here. Otherwise a GET to auth.php with add=NO only checks the login.
    ''' A trimmed answer of exactly "NO" shows Dialog1 and stops with the button still enabled, and
    ''' any other answer is taken as success.
    ''' </summary>
    Public Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If TextBox1.Text.Trim.Equals("") Then
            MsgBox("Username is blank.  Try again!")
            Exit Sub
        Else
            'verify username and password are valid, and create rec


            Dim myurl As String = "http://briraren.example/auth.php?username=" + System.Web.HttpUtility.UrlEncode(TextBox1.Text.Trim) + "&password=" + System.Web.HttpUtility.UrlEncode(TextBox2.Text.Trim) + "&add=NO"
            Dim WinHttpReq As WinHttp.WinHttpRequest 'Requires Windows HTTP Services  
            WinHttpReq = New WinHttp.WinHttpRequestClass
            WinHttpReq.Open("GET", myurl)
            ' Send waits for the reply, so the form does not respond to input during the login
            ' check.
            WinHttpReq.Send()


            If WinHttpReq.ResponseText.Trim.Equals("NO") Then
                Dim Dialog1 As New Dialog1
                Dialog1.Show()
                Exit Sub
            End If
            ' The worker starts before the settings are saved; getRecs reads the login from
            ' TextBox1 and TextBox2, not from My.Settings.
            Dim t As New System.Threading.Thread(AddressOf getRecs)
            t.Start()
            ' Only a login the server did not reject reaches this save, so the next start fills
            ' the boxes with it.
            My.Settings.username = TextBox1.Text
            My.Settings.password = TextBox2.Text

            My.Settings.Save()
            ' The button doubles as the status line until UpdateTextMethod restores its caption
            ' and enables it again.
            Button1.Text = "Generating recommendations...  This may take several minutes for a large music collection.  You can minimize this window (don't close it!) A new window will come up when your music recommendations are ready."
            Button1.Enabled = False
            ProgressBar1.Value = 0
            Label5.Visible = False
            LinkLabel1.Visible = False
            ProgressBar1.Visible = True
            ' At one step per one-second tick, the bar reaches 100 after about 100 seconds and
            ' then stays there until getRecs ends, so it shows elapsed time, not upload progress.
            Timer1.Interval = 1000
            Timer1.Enabled = True
            Timer1.Start()
            ProgressBar1.Refresh()

        End If
    End Sub
    Public Sub getRecs()

        Dim iSrc As iTunesLib.IITSource
        iSrc = iTunes.LibrarySource
        Dim Playlist0 As iTunesLib.IITPlaylist
        ' Playlist 1 of the library source is taken as the whole library; playlist and track
        ' indices here start at 1.
        Playlist0 = iSrc.Playlists(1)
        Dim Tracks0 As iTunesLib.IITTrackCollection
        Dim StringToSend As String
        Dim RateCutoff As Integer
        Tracks0 = Playlist0.Tracks
        Dim Numtracks As Integer
        Numtracks = Playlist0.Tracks.Count
        Dim MyArr As New ArrayList

        ' Only nonzero play counts are collected, and the cutoff below is chosen from them.
        For i = 1 To Numtracks
            If (Tracks0.Item(i).PlayedCount > 0) Then
                MyArr.Add(Tracks0.Item(i).PlayedCount)
            End If
        Next
        MyArr.Sort()
        MyArr.Reverse()
        ' After Sort and Reverse the counts run from highest to lowest, so item 200 is the 201st
        ' highest. For example, 250 tracks played 1 to 250 times give the list 250 down to 1,
        ' whose item 200 is 50, so the 201 tracks played 50 or more times qualify. With 200 or
        ' fewer played tracks the lowest count is the cutoff, so every played track qualifies.
        If MyArr.Count > 200 Then
            RateCutoff = MyArr.Item(200)
        ElseIf MyArr.Count > 0 Then
            RateCutoff = MyArr.Item(MyArr.Count - 1)
        Else
            ' With no played track, a cutoff of 1 rejects every track, since all counts are at
            ' most 0, and only the id is posted.
            RateCutoff = 1
        End If

        StringToSend = "id=" & System.Web.HttpUtility.UrlEncode(TextBox1.Text.Trim)
        For i = 1 To Numtracks
            ' Every track tied at the cutoff is included, so more than 201 tracks can be sent; a
            ' track missing its artist, name or album is skipped whatever its count.
            If Tracks0.Item(i).PlayedCount >= RateCutoff And Not String.IsNullOrEmpty(Tracks0.Item(i).Artist) And Not String.IsNullOrEmpty(Tracks0.Item(i).Name) And Not String.IsNullOrEmpty(Tracks0.Item(i).Album) Then

                ' The index is the track's library position minus one, not a running count, so
                ' skipped tracks leave gaps: tracks 1, 2 and 4 are sent as 0, 1 and 3. Double and
                ' single quotes are removed before URL encoding.
                StringToSend = StringToSend & "&tracks[" & i - 1 & "][artist]=" & System.Web.HttpUtility.UrlEncode(Tracks0.Item(i).Artist.Replace("""", "").Replace("'", ""))
                StringToSend = StringToSend & "&tracks[" & i - 1 & "][album]=" & System.Web.HttpUtility.UrlEncode(Tracks0.Item(i).Album.Replace("""", "").Replace("'", ""))
                StringToSend = StringToSend & "&tracks[" & i - 1 & "][name]=" & System.Web.HttpUtility.UrlEncode(Tracks0.Item(i).Name.Replace("""", "").Replace("'", ""))
                StringToSend = StringToSend & "&tracks[" & i - 1 & "][play]=" & System.Web.HttpUtility.UrlEncode(Tracks0.Item(i).PlayedCount)
                StringToSend = StringToSend & "&tracks[" & i - 1 & "][rating]=" & System.Web.HttpUtility.UrlEncode(Tracks0.Item(i).Rating)


            End If
        Next


        Dim PostClient As New System.Net.WebClient
        PostClient.Headers.Add("Content-Type", "application/x-www-form-urlencoded")
        ' ASCII is enough because UrlEncode has already turned every non-ASCII character into
        ' %-escapes.
        Dim byteArray() As Byte = System.Text.Encoding.ASCII.GetBytes(StringToSend)
        ' UploadData blocks this worker thread until post.php replies.
        Dim arrayData() As Byte = PostClient.UploadData("http://briraren.example/post.php", "POST", byteArray)

        Dim theURL As String
        theURL = "http://www.briraren.example/mymusic.php?user=" & System.Web.HttpUtility.UrlEncode(TextBox1.Text.Trim) & "&password=" & System.Web.HttpUtility.UrlEncode(TextBox2.Text.Trim)
        Try
            ' Starting a URL hands it to the system's handler for http links, normally the
            ' browser.
            System.Diagnostics.Process.Start(theURL)
        Catch ex As System.ComponentModel.Win32Exception
            'no program is registered for the URL (Mono on Linux): hand it to the desktop's opener
            System.Diagnostics.Process.Start("xdg-open", theURL)
        End Try

        Dim mainForm As frmMain
        ' This runs on the worker thread, so the form is looked up by name and Invoke runs
        ' UpdateTextMethod on the thread that owns the controls, waiting until it has finished.
        mainForm = My.Application.OpenForms("frmMain")
        mainForm.Invoke(New UpdateTextHandler(AddressOf mainForm.UpdateTextMethod), "Get Music Recommendations")
    End Sub
    ''' <summary>
    ''' ASCIIEncoding replaces each character above 127 with "?".
    ''' </summary>
    Public Shared Function StrToByteArray(ByVal str As String) As Byte()
        Dim encoding As New System.Text.ASCIIEncoding()
        Return encoding.GetBytes(str)
    End Function

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Create an instance of the About Box.
        Dim box As New AboutBox1()
        ' Display the form.
        box.Show()
        box = Nothing
    End Sub
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        System.Environment.Exit(0)
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub Label3_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click

    End Sub

    Private Sub Label2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click

    End Sub

    Private Sub LogoPictureBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LogoPictureBox.Click

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim accountForm As New Form1
        accountForm.Show()
        accountForm.TextBox1.Text = TextBox1.Text
        accountForm.TextBox2.Text = TextBox2.Text
        accountForm.TextBox4.Focus()
    End Sub


    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Dim accountForm As New Form1
        accountForm.Show()
        accountForm.TextBox1.Text = TextBox1.Text
        accountForm.TextBox2.Text = TextBox2.Text
        accountForm.TextBox4.Focus()
    End Sub

    Private Sub Label5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label5.Click

    End Sub

    Private Sub UndoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub CutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub


    Private Sub ToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem2.Click
        ' Opens Form1 with both login boxes copied over and the caret in TextBox4; the new-account
        ' test fills TextBox4 with the password before pressing Form1's button.
        Dim accountForm As New Form1
        accountForm.Show()
        accountForm.TextBox1.Text = TextBox1.Text
        accountForm.TextBox2.Text = TextBox2.Text
        accountForm.TextBox4.Focus()

    End Sub

    Private Sub ToolStripMenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem3.Click
        ' Ends the whole process at once, including a getRecs thread that may still be uploading.
        System.Environment.Exit(0)

    End Sub

    Private Sub AboutToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem1.Click
        ' Create an instance of the About Box.
        Dim box As New AboutBox1()
        ' Display the form.
        box.Show()

    End Sub

    ''' <summary>
    ''' Adds one per tick until 100 and then stops the timer itself; UpdateTextMethod may stop it
    ''' earlier.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If ProgressBar1.Value < 100 Then
            ProgressBar1.Value += 1
        Else
            Timer1.Stop()

        End If
        ProgressBar1.Refresh()

    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Unlike UpdateTextMethod, this changes only the caption and does not re-enable the button,
    ''' and it has to be called on the UI thread.
    ''' </summary>
    Public Sub setText(ByVal text As String)
        Button1.Text = text
    End Sub

End Class
