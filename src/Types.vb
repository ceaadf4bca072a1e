' Declares the fixed layouts of a binary music database's records (database, playlist, playlist
' item, track and string records), each opening with a four-character ID and a header length. It
' also declares SONG_OBJECT, which wraps one track record together with its tagged strings.
' SONG_OBJECT's string properties find their values through a linear scan of tags by MHOD_TYPE,
' and its numeric properties format fields of the track record. CopySong chains these: Location or
' SmallLocation gives the source, Title plus FileExt gives the file name, and IsInsideFolder vets
' the destination before FileInfo.CopyTo runs without overwrite.
Imports System.IO

Module Types

    ''' <summary>
    ''' Codes held in SONG_TAG.type; SONG_OBJECT reads only Title, Location, Album and Artist, each
    ''' from the first tag carrying the matching code.
    ''' </summary>
    Public Enum MHOD_TYPE
        Title = 1
        Location = 2
        Album = 3
        Artist = 4
        Genre = 5
        FileType = 6
        EQSetting = 7
        Comment = 8
        Composer = 12
        Grouping = 13
        SmartPlaylistData = 50
        SmartPlaylistRules = 51
        LibraryPlaylistIndex = 52
        [Special] = 100
    End Enum

#Region "Structures"

#Region "Database Structures"

#Region "File Objects"

    ''' <summary>
    ''' hID is a 4-character fixed-length string, and id is the only 8-byte field in this layout.
    ''' </summary>
    Public Structure DB_OBJECT
        <VBFixedString(4)> Dim hID As String
        Dim hLen As Integer
        Dim tLen As Integer
        Dim unknown1 As Integer
        Dim vNum As Integer
        Dim numChildren As Integer
        Dim id As Long
        Dim unknown2 As Integer
    End Structure

    Public Structure PL_OBJECT
        <VBFixedString(4)> Dim hID As String
        Dim hLen As Integer
        Dim tLen As Integer
        Dim docCount As Integer
        Dim playlistItemCount As Integer
        Dim hiddenFlag As Integer
        Dim timeStamp As Integer
        Dim playlistIDNbr As Integer
        Dim unk3 As Integer
        Dim stringMHODCount As Integer
        Dim libraryMHODCount As Integer
    End Structure

    Public Structure PLAYLIST_ITEM
        <VBFixedString(4)> Dim hID As String
        Dim hLen As Integer
        Dim tLen As Integer
        Dim unk1 As Integer
        Dim correlationID As Integer
        Dim unk2 As Integer
        Dim trackID As Integer
        Dim timeStamp As Integer
    End Structure

    Public Structure TL_OBJECT
        <VBFixedString(4)> Dim hID As String
        Dim hLen As Integer
        Dim nbriPodSongs As Integer
    End Structure

    Public Structure DS_OBJECT
        <VBFixedString(4)> Dim hID As String
        Dim hLen As Integer
        Dim tLen As Integer
        Dim index As Integer
    End Structure

    Public Structure PLL_OBJECT
        <VBFixedString(4)> Dim hID As String
        Dim hLen As Integer
        Dim nbrPlaylists As Integer
    End Structure

    ''' <summary>
    ''' Track record wrapped by SONG_OBJECT: trackNumber, stars, length and size feed its
    ''' properties, while none of the unkNN fields are read by SONG_OBJECT.
    ''' </summary>
    Public Structure TI_OBJECT
        <VBFixedString(4)> Dim hID As String
        Dim hLen As Integer
        Dim tLen As Integer
        Dim nbrStrings As Integer
        Dim uniqueID As Integer
        Dim visible As Integer
        Dim fileType As Integer
        Dim [type] As Short
        Dim compFlag As Byte
        ''' <summary>
        ''' Rating divides this by 20, so 60 gives 3 and 100 gives 5.
        ''' </summary>
        Dim stars As Byte
        Dim dateAdded As Integer
        Dim size As Integer
        ''' <summary>
        ''' The Length property treats this as milliseconds, dividing by 1000 before formatting it
        ''' as minutes and seconds.
        ''' </summary>
        Dim length As Integer
        Dim trackNumber As Integer
        Dim totalTracks As Integer
        Dim year As Integer
        Dim bitRate As Integer
        Dim unknown1 As Short
        Dim sampleRate As Short
        Dim volume As Integer
        Dim startTime As Integer
        Dim stopTime As Integer
        Dim soundCheck As Integer
        Dim playCount As Integer
        Dim playCount2 As Integer
        Dim lastPlayedTime As Integer
        Dim discNumber As Integer
        Dim totalDiscs As Integer
        Dim userID As Integer
        Dim lastModifiedTime As Integer
        Dim bookmarkTime As Integer
        Dim dbid As Long
        Dim checked As Byte
        Dim applicationRating As Byte
        Dim bpm As Short
        Dim artworkCount As Short
        Dim unk9 As Short
        Dim artworkSize As Integer
        Dim unk11 As Integer
        Dim sampleRate2 As Integer
        Dim unk13 As Integer
        Dim unk14 As Integer
        Dim unk15 As Integer
        Dim unk16 As Integer
        Dim unk17 As Integer
        Dim unk18 As Integer
        Dim unk19 As Integer
        Dim dbid2 As Long
        Dim unk20 As Integer
        Dim unk21 As Integer
        Dim unk22 As Integer
        Dim unk23 As Integer
        Dim unk24 As Integer
        Dim unk25 As Integer
        Dim unk26 As Integer
        Dim unk27 As Integer
        Dim unk28 As Integer
        Dim unk29 As Integer
        Dim unk30 As Integer
        Dim unk31 As Integer
        Dim unk32 As Integer
        Dim unk33 As Integer
        Dim unk34 As Integer
        Dim unk35 As Integer
        Dim unk36 As Integer
    End Structure

#End Region

#Region "Header Structure"

    ''' <summary>
    ''' Its four fields match the first four fields of every MHOD_*_TYPE structure below, with type
    ''' holding an MHOD_TYPE code.
    ''' </summary>
    Public Structure MHOD_PRE_HEADER
        <VBFixedString(4)> Dim hID As String
        Dim hLen As Integer
        Dim tLen As Integer
        Dim [type] As Integer
    End Structure

#End Region

#Region "MHOD Header Types"
#Region "String MHOD Types"

    ''' <summary>
    ''' The fixed width of value differs per type, 110 characters here. It is given in bytes, two
    ''' for each UTF-16 character.
    ''' </summary>
    Public Structure MHOD_LOCATION_TYPE
        <VBFixedString(4)> Dim hID As String
        Dim hLen As Integer
        Dim tLen As Integer
        Dim [type] As Integer
        Dim unk1 As Integer
        Dim unk2 As Integer
        Dim position As Integer
        Dim length As Integer
        Dim unk3 As Integer
        Dim unk4 As Integer
        <VBFixedString(220)> Dim value As String
    End Structure

    ''' <summary>
    ''' By the byte rule above, value holds 30 characters here.
    ''' </summary>
    Public Structure MHOD_ARTIST_TYPE
        <VBFixedString(4)> Dim hID As String
        Dim hLen As Integer
        Dim tLen As Integer
        Dim [type] As Integer
        Dim unk1 As Integer
        Dim unk2 As Integer
        Dim position As Integer
        Dim length As Integer
        Dim unk3 As Integer
        Dim unk4 As Integer
        <VBFixedString(60)> Dim value As String
    End Structure

    ''' <summary>
    ''' By the same rule, value holds 60 characters.
    ''' </summary>
    Public Structure MHOD_ALBUM_TYPE
        <VBFixedString(4)> Dim hID As String
        Dim hLen As Integer
        Dim tLen As Integer
        Dim [type] As Integer
        Dim unk1 As Integer
        Dim unk2 As Integer
        Dim position As Integer
        Dim length As Integer
        Dim unk3 As Integer
        Dim unk4 As Integer
        <VBFixedString(120)> Dim value As String
    End Structure

    ''' <summary>
    ''' value holds 6 characters.
    ''' </summary>
    Public Structure MHOD_GENRE_TYPE
        <VBFixedString(4)> Dim hID As String
        Dim hLen As Integer
        Dim tLen As Integer
        Dim [type] As Integer
        Dim unk1 As Integer
        Dim unk2 As Integer
        Dim position As Integer
        Dim length As Integer
        Dim unk3 As Integer
        Dim unk4 As Integer
        <VBFixedString(12)> Dim value As String
    End Structure

    ''' <summary>
    ''' value holds 30 characters.
    ''' </summary>
    Public Structure MHOD_FILETYPE_TYPE
        <VBFixedString(4)> Dim hID As String
        Dim hLen As Integer
        Dim tLen As Integer
        Dim [type] As Integer
        Dim unk1 As Integer
        Dim unk2 As Integer
        Dim position As Integer
        Dim length As Integer
        Dim unk3 As Integer
        Dim unk4 As Integer
        <VBFixedString(60)> Dim value As String
    End Structure

    ''' <summary>
    ''' value holds 18 characters.
    ''' </summary>
    Public Structure MHOD_EQSETTING_TYPE
        <VBFixedString(4)> Dim hID As String
        Dim hLen As Integer
        Dim tLen As Integer
        Dim [type] As Integer
        Dim unk1 As Integer
        Dim unk2 As Integer
        Dim position As Integer
        Dim length As Integer
        Dim unk3 As Integer
        Dim unk4 As Integer
        <VBFixedString(36)> Dim value As String
    End Structure

    ''' <summary>
    ''' value holds 138 characters, the widest of these layouts.
    ''' </summary>
    Public Structure MHOD_COMMENT_TYPE
        <VBFixedString(4)> Dim hID As String
        Dim hLen As Integer
        Dim tLen As Integer
        Dim [type] As Integer
        Dim unk1 As Integer
        Dim unk2 As Integer
        Dim position As Integer
        Dim length As Integer
        Dim unk3 As Integer
        Dim unk4 As Integer
        <VBFixedString(276)> Dim value As String
    End Structure

    ''' <summary>
    ''' value holds 8 characters.
    ''' </summary>
    Public Structure MHOD_GROUPING_TYPE
        <VBFixedString(4)> Dim hID As String
        Dim hLen As Integer
        Dim tLen As Integer
        Dim [type] As Integer
        Dim unk1 As Integer
        Dim unk2 As Integer
        Dim position As Integer
        Dim length As Integer
        Dim unk3 As Integer
        Dim unk4 As Integer
        <VBFixedString(16)> Dim value As String
    End Structure

    ''' <summary>
    ''' value holds 24 characters.
    ''' </summary>
    Public Structure MHOD_COMPOSER_TYPE
        <VBFixedString(4)> Dim hID As String
        Dim hLen As Integer
        Dim tLen As Integer
        Dim [type] As Integer
        Dim unk1 As Integer
        Dim unk2 As Integer
        Dim position As Integer
        Dim length As Integer
        Dim unk3 As Integer
        Dim unk4 As Integer
        <VBFixedString(48)> Dim value As String
    End Structure

    ''' <summary>
    ''' value holds 110 characters, the same as the location layout.
    ''' </summary>
    Public Structure MHOD_TITLE_TYPE
        <VBFixedString(4)> Dim hID As String
        Dim hLen As Integer
        Dim tLen As Integer
        Dim [type] As Integer
        Dim unk1 As Integer
        Dim unk2 As Integer
        Dim position As Integer
        Dim length As Integer
        Dim unk3 As Integer
        Dim unk4 As Integer
        <VBFixedString(220)> Dim value As String
    End Structure

#End Region

#End Region

#End Region

#Region "Non-Database Structures"
    ''' <summary>
    ''' One string of a track, keyed by its MHOD_TYPE; tags may appear in any order and may repeat,
    ''' and the first match wins.
    ''' </summary>
    Public Structure SONG_TAG
        Dim [type] As MHOD_TYPE
        Dim data As String
    End Structure

    ''' <summary>
    ''' tags must be assigned before any string property or CopySong is used, because TagCount reads
    ''' tags.Length and the default structure value leaves tags as Nothing.
    ''' </summary>
    Public Structure SONG_OBJECT
        Dim ti_info As TI_OBJECT
        Dim tags() As SONG_TAG
        ''' <summary>
        ''' Failures inside the Try, including a missing destDir, a destination outside destDir or
        ''' an existing target file, return False. The source path and file name are built before
        ''' the Try, so an exception thrown there propagates to the caller.
        ''' </summary>
        Public Function CopySong(ByVal srcDrive As String, ByVal destDir As String, Optional ByVal createDirectories As Boolean = False) As Boolean
            Dim source, destination, fileName As String
            Dim songCopy as system.io.fileinfo
                ' first format srcDrive correctly
            If srcDrive.EndsWith("\") Then srcDrive = srcDrive.Substring(0, srcDrive.Length - 1)
            
            ' The IndexOf match is case-sensitive. When srcDrive already contains "iPod_Control",
            ' only the tail from the F folder on is appended, for example "E:\iPod_Control\Music"
            ' + "\F01\ABCD.mp3".
            if (srcDrive.IndexOf("iPod_Control") = -1) then
                ' we are copying from a full drive
                source = srcDrive + Location
            else
                ' we are copying from the Music path
                source = srcDrive + SmallLocation
            end if
                
            ' compile filename which will be the same for either destination
            ' if createDirectories then we are going to create the files on the 
            ' pen drive so use the actual file name string from the iPod

            fileName = Me.Title & Me.FileExt


            ' If destDir does not exist, destination stays Nothing, CopyTo throws and the function
            ' returns False. A folder name that the file system refuses does the same.
            Try
            If Directory.Exists(destDir) Then
                              

                ' False places the file directly in destDir; True nests it under Artist\Album
                ' folders, which are created when missing.
                If createDirectories = False Then

                    ' just create the destination file if it doesnt exist
                    ' and copy the file from the iPod
                    If destDir.EndsWith("\") Then             ' copying to a folder other than the existing music structure
                        destination = destDir & fileName
                    Else
                        destination = destDir & "\" & fileName
                    End If
                    ' GetFullPath resolves ".." segments, so a file name that climbs out of
                    ' destDir is refused before any file is touched.
                    If Not IsInsideFolder(destDir, destination) Then Return False
                Else
                    If destDir.EndsWith("\") Then
                        destination = destDir & Me.Artist & "\" & Me.Album & "\" & fileName
                    Else
                        destination = destDir & "\" & Me.Artist & "\" & Me.Album & "\" & fileName
                    End If
                    ' An Artist or Album value such as ".." would otherwise place the file above
                    ' destDir. The check runs before CreateDirectory, so no folder is made outside
                    ' destDir.
                    If Not IsInsideFolder(destDir, destination) Then Return False
                    ' create the artist & album name folders if they dont exist
                    if Directory.Exists(Path.GetDirectoryName(destination))=false then Directory.CreateDirectory(Path.GetDirectoryName(destination))
                End If
            End If

            ' copy the actual song file to destination
            ' this will have a specific destination for each of the copying scenarios
            ' enclose the copy process in an exception handler
            ' create the song copy
            songCopy = New System.IO.FileInfo(source)
            ' Passing False means no overwrite: an existing file at destination raises an
            ' exception and the result is False.
                ' Try the copy
                songCopy.CopyTo(destination, False)

                ' success
                Return True
            Catch AnyException As Exception

                ' failure!
                Return False

            End Try

        End Function
        
        public function CopySong(byval srcDrive as string) as boolean
            
        end function

        ''' <summary>
        ''' The appended separator stops "C:\Music2\a.mp3" from passing for the base "C:\Music". The
        ''' prefix comparison is ordinal and ignores case.
        ''' </summary>
        Private Shared Function IsInsideFolder(ByVal baseDir As String, ByVal target As String) As Boolean
            Dim basePath As String = Path.GetFullPath(baseDir)
            If Not basePath.EndsWith(Path.DirectorySeparatorChar.ToString()) Then basePath &= Path.DirectorySeparatorChar
            Return Path.GetFullPath(target).StartsWith(basePath, StringComparison.OrdinalIgnoreCase)
        End Function
        
        ''' <summary>
        ''' Returns the data of the first tag whose type matches. With no match the loop ends
        ''' without a Return, so the result is Nothing, which Location, Artist and Album pass
        ''' straight on.
        ''' </summary>
        Private Function GetTagPropertyValue(ByVal propType As MHOD_TYPE) As String
            Dim i As Integer

            For i = 0 To TagCount - 1
                If tags(i).type = propType Then
                    Return tags(i).data
                End If
            Next
        End Function

        Public ReadOnly Property FileExt() As String
            Get
                Dim newPath As String
                Dim songFile As System.IO.FileInfo
                ' Strips the music-folder prefix, then Extension keeps the last dot onward:
                ' "\iPod_Control\Music\F01\ABCD.mp3" gives ".mp3", and a name with no dot gives an
                ' empty string.
                newPath = replace(Location, "\iPod_Control\Music\", "")
                songFile = New System.IO.FileInfo(newPath)
                Return songFile.Extension
            End Get
        End Property

        Public ReadOnly Property SmallLocation() As String
            Get
                Dim fullLocation As String
                Dim startx As Integer
                Dim total As Integer

                fullLocation = Me.Location
                ' The first capital F marks the folder, and startx steps back one character to
                ' keep the separator before it, so "\iPod_Control\Music\F01\ABCD.mp3" gives
                ' "\F01\ABCD.mp3". With no F, startx is -2 and Substring throws
                ' ArgumentOutOfRangeException.
                startx = fullLocation.IndexOf("F") - 1
                total = (fullLocation.Length)
                Return fullLocation.Substring(startx, total - startx)
            End Get
        End Property

        Public ReadOnly Property Location() As String
            Get
                Return GetTagPropertyValue(MHOD_TYPE.Location)
            End Get
        End Property

        Public ReadOnly Property TagCount() As Integer
            Get
                Return tags.Length
            End Get
        End Property

        Public ReadOnly Property Title() As String
            Get
                ' The raw title passes through ScrubString, and CopySong builds the file name from
                ' this result.
                Return ScrubString(GetTagPropertyValue(MHOD_TYPE.Title))
            End Get
        End Property

        Public ReadOnly Property Artist() As String
            Get
                Return GetTagPropertyValue(MHOD_TYPE.Artist)
            End Get
        End Property

        Public ReadOnly Property Album() As String
            Get
                Return GetTagPropertyValue(MHOD_TYPE.Album)
            End Get
        End Property

        Public ReadOnly Property TrackNumber() As Integer
            Get
                Return ti_info.trackNumber
            End Get
        End Property

        Public ReadOnly Property Rating() As Integer
            Get
                ' stars / 20 is floating-point division, and CInt rounds to the nearest integer
                ' with ties to even, so 50 gives 2 and 70 gives 4.
                Return CInt(ti_info.stars / 20)
            End Get
        End Property

        Public ReadOnly Property Length() As String
            Get
                Dim bigLen As String
                Dim littleLen As String
                Dim songLength As Integer

                songLength = ti_info.length
                ' CInt rounds to the nearest second with ties to even: 215400 gives 215, so bigLen
                ' is "3" and littleLen is "35", producing "3:35".
                songLength = CInt(songLength / 1000)
                bigLen = songLength \ 60
                littleLen = songLength Mod 60
                ' The comparison converts littleLen to a number, and single-digit seconds get a
                ' leading zero, so 185000 gives "3:05".
                If littleLen < 10 Then
                    littleLen = "0" & littleLen
                End If
                bigLen = bigLen & ":" & littleLen
                Return bigLen
            End Get
        End Property

        Public ReadOnly Property Size() As String
            Get
                ' Returns the decimal text of the raw field, with no unit or grouping applied.
                Return ti_info.size.ToString
            End Get
        End Property
    End Structure

#End Region

#End Region

End Module
