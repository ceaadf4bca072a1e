''' <summary>
''' The rules that the jobs rest on: the database checks of the read, what a song's row shows, what
''' CopySong refuses, and where the PC library says a song is.
''' </summary>
Public Class RuleTests
    Implements IDisposable

    ''' <summary>
    ''' Disposes every form a test left open, before the next test starts.
    ''' </summary>
    Sub Dispose() Implements IDisposable.Dispose
        CloseAll()
    End Sub

    <Fact>
    Public Sub AMissingOrCorruptDatabaseFailsToOpen()
        ' No database, a track count past the file's end, and a string count past it.
        For Each folder As String In {NewFolder(), WriteiPod(1, trackCount:=100000), WriteiPod(1, stringCount:=100000)}
            ' A Dialogs object for each folder keeps Seen to that folder's messages. OpenBrowser
            ' answers the iTunes question with its own Dialogs, so that question is not counted.
            Using d As New Dialogs
                d.Answer("Failed to open iPod", "OK")
                Dim browser As frmBrowse = OpenBrowser(folder)

                Assert.Equal(New String() {"Failed to open iPod"}, d.Seen)
                Assert.Empty(Rows(browser))
            End Using
            ' Closing here lets the next OpenBrowser find exactly one browser.
            CloseAll()
        Next
    End Sub

    <Fact>
    Public Sub NoAtTheBrowseQuestionLeavesAnEmptyList()
        Using d As New Dialogs
            d.Answer("Device not found", "No")
            ' With no drive given, the browser asks "Device not found", and No leaves the list
            ' empty.
            Dim browser As frmBrowse = OpenBrowser(Nothing)

            Assert.Single(d.Seen)
            Assert.Empty(Rows(browser))
        End Using
    End Sub

    <Fact>
    Public Sub ATrackListsWithNoStringsAStringOfAnUnknownTypeOrALongArtist()
        ' A track whose header claims no strings, or whose string has type code 99, is still
        ' listed, with empty text fields.
        For Each folder As String In {WriteiPod(1, stringCount:=0), WriteiPod(1, stringType:=CType(99, Types.MHOD_TYPE))}
            Dim browser As frmBrowse = OpenBrowser(folder)

            Assert.Equal(New String() {"|||0:00|0|0"}, Rows(browser))
            CloseAll()
        Next

        Dim artist As String = "The Distant Harbour Lights"
        ' A string typed Artist fills only the artist column.
        Assert.Equal(New String() {"|" & artist & "||0:00|0|0"}, Rows(OpenBrowser(WriteiPod(1, stringType:=Types.MHOD_TYPE.Artist, text:=artist))))
    End Sub

    <Theory>
    <InlineData(185000, "3:05")>
    <InlineData(215500, "3:36")>
    Public Sub LengthIsRoundedToSecondsAsMinutesAndTwoDigitSeconds(ByVal milliseconds As Integer, ByVal shown As String)
        Dim song As New Types.SONG_OBJECT
        song.ti_info.length = milliseconds

        ' 185000 ms is 185 s, shown as 3:05. 215500 ms is 215.5 s, which rounds to 216 s and shows
        ' as 3:36.
        Assert.Equal(shown, song.Length)
    End Sub

    <Fact>
    Public Sub RatingIsStarsOverTwentyRoundedHalfToEven()
        Dim song As New Types.SONG_OBJECT
        song.ti_info.stars = 50
        ' 50 / 20 = 2.5, which rounds to the even 2.
        Assert.Equal(2, song.Rating)
        song.ti_info.stars = 70
        ' 70 / 20 = 3.5, which rounds to the even 4.
        Assert.Equal(4, song.Rating)
    End Sub

    <Fact>
    Public Sub CopySongReturnsFalseForATargetOutsideTheFolderOrThatCannotBeMade()
        Dim folder As String = IO.Path.Combine(NewFolder(), "chosen")
        IO.Directory.CreateDirectory(folder)
        Dim song As New Types.SONG_OBJECT
        ' An artist and album of ".." would put the target two folders above the chosen one.
        song.tags = {Tag(Types.MHOD_TYPE.Title, "Song"), Tag(Types.MHOD_TYPE.Location, "\iPod_Control\Music\F00\ABCD.mp3"),
                     Tag(Types.MHOD_TYPE.Artist, ".."), Tag(Types.MHOD_TYPE.Album, "..")}

        Assert.False(song.CopySong(StandIniPod, folder, True))
        ' The copy is refused, and nothing is written outside the chosen folder.
        Assert.False(IO.File.Exists(IO.Path.Combine(folder, "..", "..", "Song.mp3")))

        ' An artist folder name longer than the file system allows
        song.tags(2).data = New String("a"c, 300)
        song.tags(3).data = "Album"
        ' A folder that cannot be made gives False rather than an error.
        Assert.False(song.CopySong(StandIniPod, folder, True))
    End Sub

    <Fact>
    Public Sub ALibrarySongsLocationIsItsUnescapedPath()
        Dim library As String = IO.Path.Combine(NewFolder(), "iTunes Music Library.xml")
        IO.File.WriteAllText(library, "<plist><dict><dict><dict><key>Track ID</key><integer>1</integer><key>Name</key><string>Song</string>" &
                             "<key>Artist</key><string>Nora Vale</string><key>Location</key><string>file://localhost/C:/Music/Caf%C3%A9%20Song.mp3</string></dict></dict></dict></plist>")

        Assert.True(XMLParser.LoadXMLDB(library))
        Assert.Equal("C:/Music/Caf" & ChrW(233) & " Song.mp3", XMLParser.GetSongLocation("Song", "Nora Vale"))
    End Sub

    Private Function Tag(ByVal type As Types.MHOD_TYPE, ByVal data As String) As Types.SONG_TAG
        Return New Types.SONG_TAG With {.type = type, .data = data}
    End Function
End Class
