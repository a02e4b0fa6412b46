Public Class FrmMainTests
    Implements IClassFixture(Of ServerFixture), IDisposable
    Private ReadOnly Fixture As ServerFixture

    Public Sub New(ByVal fixture As ServerFixture)
        Me.Fixture = fixture
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' ToList copies OpenForms first, because disposing a form removes it from that collection
        ' while it is being enumerated.
        For Each form As Form In Application.OpenForms.Cast(Of Form).ToList()
            form.Dispose()
        Next
    End Sub

    Private Shared Function Fetch(ByVal url As String) As String
        Return New Net.WebClient().DownloadString(url)
    End Function

    ' Track i of the library is played plays(i - 1) times.
    Private Sub Library(ByVal ParamArray plays() As Integer)
        Dim tsv As String = Path.Combine(Fixture.Folder, "library.tsv")
        ' Library(5, 3) writes two lines: Track 1, Artist 1, Album 1, Rock, 256, 5 plays, rating
        ' 60, and then track 2 with 3 plays. Every track gets rating 60.
        File.WriteAllLines(tsv, plays.Select(Function(play, i) String.Format("Track {0}" & vbTab & "Artist {0}" & vbTab & "Album {0}" & vbTab & "Rock" & vbTab & "256" & vbTab & "{1}" & vbTab & "60", i + 1, play)))
        Environment.SetEnvironmentVariable("ITUNES_LIBRARY", tsv)
    End Sub

    Private Shared Function ShowMain(ByVal username As String, ByVal password As String) As frmMain
        ' The settings are set before the form is shown, because frmMain_Load copies them into the
        ' text boxes.
        Global.briraren.My.MySettings.Default.username = username
        Global.briraren.My.MySettings.Default.password = password
        Dim main As frmMain = Global.briraren.My.MyProject.Forms.frmMain
        main.Show()
        Return main
    End Function

    Private Shared Sub WaitFor(ByVal condition As Func(Of Boolean))
        ' Pumps the message loop while polling, so timer ticks and getRecs's Invoke can run on
        ' this thread; after 30 seconds the final assert fails the test.
        Dim deadline As Date = Now.AddSeconds(30)
        Do Until condition() OrElse Now > deadline
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Assert.True(condition())
    End Sub

    ' Logs in through frmMain's button and waits until getRecs has handed the button back.
    Private Function GetRecommendations(ByVal username As String) As String
        ' Creating the account directly with add=YES lets the form's own add=NO check succeed.
        Fetch("http://briraren.example/auth.php?username=" & username & "&password=pw&add=YES")
        Dim main As frmMain = ShowMain(username, "pw")
        main.Button1.PerformClick()
        ' The caption returns only through UpdateTextMethod, so the wait ends after the post and
        ' the page opening.
        WaitFor(Function() main.Button1.Text = "Get Music Recommendations")
        Return Fetch("http://www.briraren.example/mymusic.php?user=" & username & "&password=pw")
    End Function

    <Fact>
    Public Sub StartShowsTheSavedLoginOrOpensForm1()
        Dim main As frmMain = ShowMain("alice", "secret")
        Assert.Equal("alice", main.TextBox1.Text)
        Assert.Equal("secret", main.TextBox2.Text)
        Assert.Null(Application.OpenForms("Form1"))
        main.Close()

        ShowMain("", "")
        Assert.NotNull(Application.OpenForms("Form1"))
    End Sub

    <Fact>
    Public Sub RightLoginPostsThePlayedTracksAndOpensTheirPage()
        Library(5, 3, 0, 1)
        Dim page As String = GetRecommendations("bob")
        ' Counts 5, 3 and 1 are all sent, because with fewer than 201 played tracks the cutoff is
        ' the lowest nonzero count; track 3 has no plays and is left out.
        Assert.Contains("Artist 1 - Track 1 (Album 1): played 5 times, rated 60", page)
        Assert.Contains("Track 2 ", page)
        Assert.Contains("Track 4 ", page)
        Assert.DoesNotContain("Track 3 ", page)
        ' This passes only when Process.Start falls back to xdg-open, which ServerFixture has
        ' replaced with a script that records each URL.
        WaitFor(Function() Fixture.Opened().Contains("http://www.briraren.example/mymusic.php?user=bob&password=pw"))
    End Sub

    <Fact>
    Public Sub MoreThan200PlayedTracksPostsThe201MostPlayed()
        Library(Enumerable.Range(1, 250).ToArray())
        Dim page As String = GetRecommendations("erin")
        ' Counts 1 to 250 give a cutoff of 50, so the 201 tracks played 50 to 250 times are
        ' listed, the lowest with 50 plays.
        Assert.Equal(201, Text.RegularExpressions.Regex.Matches(page, "<li>").Count)
        Assert.Contains("played 50 times", page)
    End Sub

    <Fact>
    Public Sub NoPlayedTrackPostsNoneAndHandsTheButtonBack()
        Library(0, 0)
        ' A cutoff of 1 lets no track through, yet the caption still comes back, which
        ' GetRecommendations waits for.
        Assert.DoesNotContain("<li>", GetRecommendations("frank"))
    End Sub

    <Fact>
    Public Sub WrongPasswordOpensDialog1AndPostsNothing()
        Library(5)
        Fetch("http://briraren.example/auth.php?username=carol&password=pw&add=YES")
        Dim main As frmMain = ShowMain("carol", "wrong")
        ' PerformClick returns after the synchronous auth check, so Dialog1 is already open and
        ' getRecs never started.
        main.Button1.PerformClick()
        Assert.NotNull(Application.OpenForms("Dialog1"))
        Assert.True(main.Button1.Enabled)
        Assert.DoesNotContain("<li>", Fetch("http://www.briraren.example/mymusic.php?user=carol&password=pw"))
    End Sub

    <Fact>
    Public Sub NewAccountCreatesTheAccountAndSavesTheLogin()
        Dim main As frmMain = ShowMain("dave", "pw")
        ' The asserts below expect Form1's button to create the account on the server, save the
        ' username and close Form1.
        main.ToolStripMenuItem2.PerformClick()
        Dim form As Form1 = CType(Application.OpenForms("Form1"), Form1)
        form.TextBox4.Text = "pw"
        form.Button1.PerformClick()
        Assert.Equal("YES", Fetch("http://briraren.example/auth.php?username=dave&password=pw&add=NO"))
        Assert.Equal("dave", Global.briraren.My.MySettings.Default.username)
        Assert.Null(Application.OpenForms("Form1"))
    End Sub
End Class
