' Stand-in for the music player's COM library (iTunesLib), since the player can't run here. It holds only
' what frmMain calls. Playlist 1 of the library source holds the tracks of the tab-separated file named by
' the environment variable ITUNES_LIBRARY, one a line: Name, Artist, Album, Genre, BitRate, PlayedCount and
' Rating. With that variable unset the library is empty. No track is playing, so CurrentTrack is Nothing.
Public Interface iTunesApp
    ReadOnly Property CurrentTrack() As IITTrack
    ReadOnly Property LibrarySource() As IITSource
End Interface

Public Interface IITSource
    ReadOnly Property Playlists(ByVal Index As Integer) As IITPlaylist
End Interface

Public Interface IITPlaylist
    ReadOnly Property Tracks() As IITTrackCollection
End Interface

Public Interface IITTrackCollection
    ReadOnly Property Count() As Integer
    Default ReadOnly Property Item(ByVal Index As Integer) As IITTrack
End Interface

Public Interface IITTrack
    ReadOnly Property Name() As String
    ReadOnly Property Artist() As String
    ReadOnly Property Album() As String
    ReadOnly Property Genre() As String
    ReadOnly Property BitRate() As Integer
    ReadOnly Property PlayedCount() As Integer
    ReadOnly Property Rating() As Integer
End Interface

Public Class iTunesAppClass
    Implements iTunesApp, IITSource

    Public ReadOnly Property CurrentTrack() As IITTrack Implements iTunesApp.CurrentTrack
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property LibrarySource() As IITSource Implements iTunesApp.LibrarySource
        Get
            Return Me
        End Get
    End Property

    Public ReadOnly Property Playlists(ByVal Index As Integer) As IITPlaylist Implements IITSource.Playlists
        Get
            ' Only playlist 1 exists in this stub and any other index throws, whereas in iTunes
            ' the library source also holds further playlists after the library one.
            If Index <> 1 Then Throw New ArgumentOutOfRangeException("Index")
            Dim path As String = Environment.GetEnvironmentVariable("ITUNES_LIBRARY")
            Dim library As New Playlist
            If Not String.IsNullOrEmpty(path) Then
                For Each line As String In IO.File.ReadAllLines(path)
                    If line.Trim <> "" Then library.Items.Add(New Track(line.Split(ControlChars.Tab)))
                Next
            End If
            Return library
        End Get
    End Property
End Class

Public Class Playlist
    Implements IITPlaylist, IITTrackCollection
    Public ReadOnly Items As New List(Of IITTrack)

    Public ReadOnly Property Tracks() As IITTrackCollection Implements IITPlaylist.Tracks
        Get
            Return Me
        End Get
    End Property

    Public ReadOnly Property Count() As Integer Implements IITTrackCollection.Count
        Get
            Return Items.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Integer) As IITTrack Implements IITTrackCollection.Item
        Get
            Return Items(Index - 1)
        End Get
    End Property
End Class

Public Class Track
    Implements IITTrack
    Private ReadOnly Fields() As String

    Public Sub New(ByVal Fields() As String)
        Me.Fields = Fields
    End Sub

    Public ReadOnly Property Name() As String Implements IITTrack.Name
        Get
            Return Fields(0)
        End Get
    End Property

    Public ReadOnly Property Artist() As String Implements IITTrack.Artist
        Get
            Return Fields(1)
        End Get
    End Property

    Public ReadOnly Property Album() As String Implements IITTrack.Album
        Get
            Return Fields(2)
        End Get
    End Property

    Public ReadOnly Property Genre() As String Implements IITTrack.Genre
        Get
            Return Fields(3)
        End Get
    End Property

    Public ReadOnly Property BitRate() As Integer Implements IITTrack.BitRate
        Get
            Return CInt(Fields(4))
        End Get
    End Property

    Public ReadOnly Property PlayedCount() As Integer Implements IITTrack.PlayedCount
        Get
            Return CInt(Fields(5))
        End Get
    End Property

    Public ReadOnly Property Rating() As Integer Implements IITTrack.Rating
        Get
            Return CInt(Fields(6))
        End Get
    End Property
End Class
