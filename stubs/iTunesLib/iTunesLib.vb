' Stand-in for the iTunes COM type library (iTunesLib), a host program that cannot be had here.
' It holds only the types and members that frmBrowse names. Creating iTunesAppClass starts
' nothing; it has no library, so LibraryPlaylist is Nothing.
Public Interface iTunesApp
    ReadOnly Property LibraryPlaylist() As IITLibraryPlaylist
End Interface

Public Class iTunesAppClass
    Implements iTunesApp

    Public ReadOnly Property LibraryPlaylist() As IITLibraryPlaylist Implements iTunesApp.LibraryPlaylist
        Get
            Return Nothing
        End Get
    End Property
End Class

Public Interface IITSource
End Interface

Public Interface IITIPodSource
End Interface

Public Interface IITPlaylist
End Interface

Public Interface IITPlaylistCollection
End Interface

Public Interface IITTrackCollection
End Interface

Public Interface IITLibraryPlaylist
    ReadOnly Property Source() As IITSource
    ReadOnly Property Tracks() As IITTrackCollection
End Interface

Public Interface IITTrack
    ReadOnly Property Name() As String
    ReadOnly Property Artist() As String
    ReadOnly Property Composer() As String
    ReadOnly Property Album() As String
    ReadOnly Property Grouping() As String
    ReadOnly Property Genre() As String
    ReadOnly Property Size() As Integer
    ReadOnly Property Time() As String
    ReadOnly Property DiscNumber() As Integer
    ReadOnly Property DiscCount() As Integer
    ReadOnly Property TrackNumber() As Integer
    ReadOnly Property TrackCount() As Integer
    ReadOnly Property Year() As Integer
    ReadOnly Property ModificationDate() As Date
    ReadOnly Property DateAdded() As Date
    ReadOnly Property BitRate() As Integer
    ReadOnly Property SampleRate() As Integer
    ReadOnly Property VolumeAdjustment() As Integer
    ReadOnly Property Kind() As Integer
    ReadOnly Property EQ() As String
    ReadOnly Property Comment() As String
    ReadOnly Property PlayedCount() As Integer
    ReadOnly Property PlayedDate() As Date
    ReadOnly Property Rating() As Integer
    ReadOnly Property Index() As Integer
End Interface
