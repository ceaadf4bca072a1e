Option Compare Text
Option Explicit On
Public Class frmBrowse
    ''' <summary>
    ''' Kept at form level so that the Cancel link and frmBrowse_Closing can abort the reader thread.
    ''' </summary>
    Dim iThread As Threading.Thread

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ' Declare global variables
    Private iTunesApp As iTunesLib.iTunesApp = New iTunesLib.iTunesAppClass       ' iTunes application instance
    ''' <summary>
    ''' These COM references are released in frmBrowse_Closing.
    ''' </summary>
    Private iPodSource As iTunesLib.IITIPodSource        ' iPod source pointer
    Private iPodPlaylistColl As iTunesLib.IITPlaylistCollection ' iPod library playlists
    Private iPodPlaylist As iTunesLib.IITPlaylist            ' iPod library playlist
    Private iTunesLibrary As iTunesLib.IITLibraryPlaylist   ' iTunes library playlist
    Private iTunesLibrarySource As iTunesLib.IITSource  ' iTunes library source
    Private iTunesTracks As iTunesLib.IITTrackCollection

    Private iPodTags() As Types.SONG_TAG
    Private pcTags() As Types.SONG_TAG
    Private iPodSongTag As Types.SONG_TAG
    Private pcSongTag As Types.SONG_TAG
    Private songTag As New Types.SONG_TAG

    ''' <summary>
    ''' iPodSongs is filled from the iPod database and pcSongs from the PC library. The Index column
    ''' of the list points into iPodSongs.
    ''' </summary>
    Private iPodSongs() As Types.SONG_OBJECT
    Private pcSongs() As Types.SONG_OBJECT

    ''' <summary>
    ''' Read as the second header of the database, and its hLen leads to the track list.
    ''' </summary>
    Private tracksDataset As New Types.DS_OBJECT
    ''' <summary>
    ''' Checked before every track and every string, so setting it to False stops the read at the
    ''' next record.
    ''' </summary>
    Private DoDBRead As Boolean = True

    ''' <summary>
    ''' There is no member with the value 0. A value other than 1 or 2 matches neither branch of
    ''' ReadiTunesDB, leaves fileName unset, and ends at the FileLen check.
    ''' </summary>
    Enum SOURCES
        iPod = 1
        iTunes
    End Enum

    Private fileNo As Integer

    Private IsDraging As Boolean = False ' Used to determine whether or not the user is dragging the form
    Private lCurX As Long, lCurY As Long ' Used to increment the X and Y axis for dragging


    ''' <summary>
    ''' Performs initial load functions for the form
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>There's a multiple of things we need to do when the form firsts loads, and this is it.</remarks>
    '''
    Private Sub frmBrowse_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' GetValue returns the default "Notfound" when no "iTunesHelper" value exists under the
        ' key held in txtSubkey. Answering No closes the form; Yes carries on regardless.
        If My.Computer.Registry.GetValue(Me.txtSubkey.Text, "iTunesHelper", "Notfound") = "Notfound" Then
            If MsgBox("iByte has detected that iTunes is not installed, which is required for this feature to function. If iTunes is installed and you want to continue, press Yes, otherwise, press No and install iTunes, then try again.", MsgBoxStyle.YesNo, "iTunes Not Detected") = MsgBoxResult.No Then
                Me.Close()
                Exit Sub
            End If
        End If
        ' The delay timer, set to 10 ms, starts the database read just after the form appears, not
        ' inside Load.
        Me.delay.Enabled = True
        Pub.LoadSettings()
    End Sub

    ''' <summary>
    ''' Removes any filters (if applied) and displays all songs again.
    ''' </summary>
    Protected Sub RemoveFilter()
        DisplayiPodSongs()
    End Sub

    ''' <summary>
    ''' Displays the iPod songs that were read
    ''' </summary>
    ''' <remarks>This sub adds items to the ListView control to display the iPod songs that were previously read.  The songs are taken from the globally shared array, iPodSongs()</remarks>
    Private Sub DisplayiPodSongs()
        Dim maxLen As Integer        ' Used to store temporary data that determine next column width and height
        Dim iPodListItem As ListViewItem   ' Used to store temporary data that represents the iPod song
        Dim tempLen As Integer              ' Used to store the maxLen value as we determine what the current one is

        ' The loop runs from 0 to nItems. For example, 50 songs give 0 to 49 and the label "Adding
        ' Song 1 of 50".
        Dim nItems As Integer = iPodSongs.Length - 1                 ' Number of iPod songs to add

        ListView1.Items.Clear()

        ' The BeginUpdate method should be used when adding more than one or two items to the ListView
        ' It disables the default drawing routine so that the control is not repainted every time an item is added
        ' Remember to always call EndUpdate() when finished adding your items.  If not, the control may behave unexpectedly.
        ListView1.BeginUpdate()

        ' Set progress meter to 0
        ProgressBar1.Value = 0

        ' Display each song in the iPod SONG_OBJECT array
        For i As Integer = 0 To nItems
            ' Keep the user interface responsive
            Application.DoEvents()

            ' Show the progress
            Label1.Text = "Adding Song " + CStr(i + 1) + " of " + CStr(nItems + 1)
            ProgressBar1.Text = Label1.Text

            ' Create the iPod ListView item
            iPodListItem = New ListViewItem

            ' The iPod Title
            iPodListItem.Text = iPodSongs(i).Title

            ' Check whether or not we should adjust the width of the first column based on length of song title
            maxLen = ListView1.Columns(0).Width

            ' Columns only ever grow. Each width ends up as the widest text measured so far, in
            ' pixels of the ListView font.
            tempLen = Me.StringLen(iPodListItem.Text)
            If maxLen < tempLen Then
                maxLen = tempLen
                ListView1.Columns(0).Width = maxLen
            End If

            ' The iPod Artist
            iPodListItem.SubItems.Add(iPodSongs(i).Artist)

            ' Check whether or not we should adjust the width of the second column based on length of artist name
            maxLen = ListView1.Columns(1).Width

            tempLen = Me.StringLen(iPodSongs(i).Artist)
            If maxLen < tempLen Then
                maxLen = tempLen
                ListView1.Columns(1).Width = maxLen
            End If

            ' The iPod Album
            iPodListItem.SubItems.Add(iPodSongs(i).Album)

            ' Check whether or not we should adjust the width of the third column based on length of album name
            maxLen = ListView1.Columns(2).Width

            tempLen = Me.StringLen(iPodSongs(i).Album)
            If maxLen < tempLen Then
                maxLen = tempLen
                ListView1.Columns(2).Width = maxLen
            End If


            iPodListItem.SubItems.Add(iPodSongs(i).Length)

            ' The iPod Rating
            iPodListItem.SubItems.Add(CStr(iPodSongs(i).Rating))

            ' The iPod Array Index
            iPodListItem.SubItems.Add(i.ToString)

            ' We have the item completely constructed, so now add it to our ListView
            ListView1.Items.Add(iPodListItem)
        Next

        Label1.Text = "Done"
        ProgressBar1.Text = Label1.Text

        ' We're done adding items, so reenable normal drawing functions for the ListView control
        ListView1.EndUpdate()
    End Sub

    ''' <summary>
    ''' Returns the width in pixels that value takes in the ListView font, rounded to an integer.
    ''' </summary>
    Private Function StringLen(ByVal value As String) As Integer
        Dim g As System.Drawing.Graphics

        Dim s As SizeF

        g = Me.CreateGraphics

        ' For this we will measure the text size using the font size specified in the ListView
        s = g.MeasureString(value, ListView1.Font)
        g.Dispose()

        Return CInt(s.Width)
    End Function

    ''' <summary>
    ''' Call this function to add a single song to a previous listing of songs in the listview
    ''' </summary>
    ''' <param name="index">This is the index of the song being added.</param>
    ''' <remarks>The index parameter is the location in the array where the song is located.  This is so it can be used to obtain the important information for placement in the ListView control</remarks>
    Private Sub DisplaySong(ByVal index As Integer)
        Dim maxLen As Integer        ' Used to store temporary data that determine next column width and height
        Dim iPodListItem As ListViewItem   ' Used to store temporary data that represents the iPod song
        Dim tempLen As Integer              ' Used to store the maxLen value as we determine what the current one is

        ' Adds one row at the end without clearing the list, using the same layout and index
        ' column as DisplayiPodSongs.
        ListView1.BeginUpdate()

        ' Create the iPod ListView item
        iPodListItem = New ListViewItem

        ' The iPod Title
        iPodListItem.Text = iPodSongs(index).Title

        ' Check whether or not we should adjust the width of the first column based on length of song title
        maxLen = ListView1.Columns(0).Width

        tempLen = Me.StringLen(iPodSongs(index).Title)
        If maxLen < tempLen Then
            maxLen = tempLen
            ListView1.Columns(0).Width = maxLen
        End If

        ' The iPod Artist
        iPodListItem.SubItems.Add(iPodSongs(index).Artist)

        ' Check whether or not we should adjust the width of the second column based on length of artist name
        maxLen = ListView1.Columns(1).Width

        tempLen = Me.StringLen(iPodSongs(index).Artist)
        If maxLen < tempLen Then
            maxLen = tempLen
            ListView1.Columns(1).Width = maxLen
        End If

        ' The iPod Album
        iPodListItem.SubItems.Add(iPodSongs(index).Album)

        ' Check whether or not we should adjust the width of the third column based on length of album name
        maxLen = ListView1.Columns(2).Width

        tempLen = Me.StringLen(iPodSongs(index).Album)
        If maxLen < tempLen Then
            maxLen = tempLen
            ListView1.Columns(2).Width = maxLen
        End If


        iPodListItem.SubItems.Add(iPodSongs(index).Length)

        ' The iPod Rating
        iPodListItem.SubItems.Add(CStr(iPodSongs(index).Rating))

        ' The iPod Array Index
        iPodListItem.SubItems.Add(index.ToString)

        ' We have the item completely constructed, so now add it to our ListView
        ListView1.Items.Add(iPodListItem)
        ListView1.EndUpdate()
    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ReadiTunesDB(SOURCES.iPod)
    End Sub

    Private Sub menuExportSelectedSongs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' This will copy the selected songs in full to a pc directory
        Me.CopyiPodSongs()
    End Sub
    Private Sub CopyiPodSongs(Optional ByVal createDirectories As Boolean = False)
        Dim nIndex As Integer        ' Used to store temporary data that represents a song index on the iPod
        Dim iPodItem As ListViewItem   ' Used to store temporary data that represents a iPod playlist item
        Dim cResult As MsgBoxResult  ' Used to store the result from MsgBox
        Dim nCheckedSongs As Integer ' Used to count the number of checked songs
        Dim nCopied As Integer       ' Used to count the songs processed so far

        ' Each ListView item stores the index of its song in iPodSongs() in the last column

        'Get the directory to store the songs, or stop when the user cancels
        If FolderBrowserDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        Pub.songDestDirectory = FolderBrowserDialog1.SelectedPath

        cResult = MessageBox.Show("All checked songs will be copied.  Proceed?", "Confirm File Copy", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        ' MessageBox returns a DialogResult. DialogResult.No and MsgBoxResult.No share the value
        ' 7, so this comparison holds.
        If cResult = MsgBoxResult.No Then
            Me.Label3.Text = "Copy operation aborted."
            Me.ProgressBar1.Text = Me.Label1.Text
            Exit Sub
        End If

        'Count checked songs
        nCheckedSongs = CountCheckedSongs()

        For Each iPodItem In ListView1.Items
            ' Keep the user interface responsive
            Application.DoEvents()

            ' Only do something regarding this track if it is checked in the User Interface
            If iPodItem.Checked Then
                ' SubItems(5) is the sixth column, the Index column. It holds the song's position
                ' in iPodSongs as written when the row was displayed.
                nIndex = Integer.Parse(iPodItem.SubItems(5).Text)
                nCopied = nCopied + 1

                ' Update the status in both the label field & Progress Bar pop-text field using the same string
                Me.Label3.Text = "Copying " + nCopied.ToString + " of " + nCheckedSongs.ToString + ": " + Me.iPodSongs(nIndex).Title

                Me.ProgressBar1.Text = Me.Label3.Text

                ' Copy the song specified by the index nIndex, to the pc directory selected by the user via FolderBrowser
                ' createDirectories decides whether Artist and Album folders are made
                If Me.iPodSongs(nIndex).CopySong(Pub.iPodDrive, Pub.songDestDirectory, createDirectories) Then
                    Me.Label3.Text = "Copied " + Me.iPodSongs(nIndex).Title
                    Me.ProgressBar1.Text = Me.Label3.Text
                Else
                    Me.Label3.Text = "Failed to copy " + Me.iPodSongs(nIndex).Title
                    Me.ProgressBar1.Text = Me.Label3.Text
                End If
            End If
        Next
    End Sub

    'This function counts number of items that are checked and returns an integer
    Protected Function CountCheckedSongs() As Integer
        Dim iPodItem As ListViewItem

        Dim nCheckedSongs As Integer

        For Each iPodItem In ListView1.Items
            If iPodItem.Checked Then
                nCheckedSongs = nCheckedSongs + 1
            End If
        Next
        Return nCheckedSongs
    End Function

    Private Sub BrowseForDrive(ByVal source As SOURCES)
        FolderBrowserDialog1 = New FolderBrowserDialog
        With FolderBrowserDialog1
            If source = frmBrowse.SOURCES.iPod Then
                ' In VB a Nothing string compares equal to String.Empty, so the first test already
                ' covers Nothing. Or evaluates both sides.
                If Pub.iPodDrive = String.Empty Or Pub.iPodDrive Is Nothing Then
                    .Description = "Select iPod Drive"
                    .ShowDialog()
                    Pub.iPodDrive = .SelectedPath
                End If
            ElseIf source = SOURCES.iTunes Then
                ' If iTunesDBDirectory is EmptyString
                If Pub.iTunesDBDirectory = String.Empty Or Pub.iTunesDBDirectory Is Nothing Then
                    .Description = "Select iTunes Directory"
                    .ShowDialog()

                    Pub.iTunesDBDirectory = .SelectedPath

                    ' Add the \iTunes Music Library.xml reference
                    If Pub.iTunesDBDirectory.EndsWith("\") Then
                        Pub.iTunesDBDirectory += "iTunes Music Library.xml"
                    Else
                        Pub.iTunesDBDirectory += "\iTunes Music Library.xml"
                    End If

                End If
            End If
        End With
        ' Prevent memory leaks with FolderBrowser()
        FolderBrowserDialog1.Dispose()

        ' Starts the five-second timer that puts the hint text back into Label3.
        changelabel.Enabled = True
    End Sub

    ''' <summary>
    ''' Runs for every Close, including from the close buttons and LinkLabel1. Settings are saved
    ''' last, after the references are dropped.
    ''' </summary>
    Private Sub frmBrowse_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Stop the reader thread, as the Cancel link does. It is not started yet when No is
        ' answered in Load.
        If Not iThread Is Nothing Then iThread.Abort()

        ' close the file
        FileClose(fileNo)

        ' Release the iTunes library pointers
        If Not iTunesApp Is Nothing Then
            iTunesApp = Nothing
        End If

        ' Release the iTunes library pointers              
        If Not iPodSource Is Nothing Then
            iPodSource = Nothing
        End If


        If Not iPodPlaylistColl Is Nothing Then
            iPodPlaylistColl = Nothing
        End If

        If Not iPodPlaylist Is Nothing Then
            iPodPlaylist = Nothing
        End If

        If Not iTunesLibrary Is Nothing Then
            iTunesLibrary = Nothing
        End If

        If Not iTunesLibrarySource Is Nothing Then
            iTunesLibrarySource = Nothing
        End If

        If Not iTunesTracks Is Nothing Then
            iTunesTracks = Nothing
        End If

        Pub.SaveSettings()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RemoveFilter()
    End Sub

    Private Sub MenuItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Pub.SaveSettings()
        Application.Exit()
    End Sub

    Private Function GetPlaylistExportDirectory() As String
        FolderBrowserDialog1 = New FolderBrowserDialog
        FolderBrowserDialog1.Description = "Select Directory to Export To"
        FolderBrowserDialog1.ShowDialog()

        Return FolderBrowserDialog1.SelectedPath
    End Function

    ''' <summary>
    ''' There are 25 tab-separated names with no trailing tab and no line end. They must stay in the
    ''' same order as the fields written by ProcessTrack.
    ''' </summary>
    Private Function ProcessFileHeader() As String
        Dim str As New Text.StringBuilder

        ' load the playlist to export
        str.Append("Name")
        str.Append(vbTab) ' tab 1
        str.Append("Artist")
        str.Append(vbTab) ' tab 2
        str.Append("Composer")
        str.Append(vbTab) ' tab 3
        str.Append("Album")
        str.Append(vbTab) ' tab 4
        str.Append("Grouping")
        str.Append(vbTab) ' tab 5
        str.Append("Genre")
        str.Append(vbTab) ' tab 6
        str.Append("Size")
        str.Append(vbTab) ' tab 7
        str.Append("Time")
        str.Append(vbTab) ' tab 8
        str.Append("Disc Number")
        str.Append(vbTab) ' tab 9
        str.Append("Disc Count")
        str.Append(vbTab) ' tab 10
        str.Append("Track Number")
        str.Append(vbTab) ' tab 11
        str.Append("Track Count")
        str.Append(vbTab) ' tab 12
        str.Append("Year")
        str.Append(vbTab) ' tab 13
        str.Append("Date Modified")
        str.Append(vbTab) ' tab 14
        str.Append("Date Added")
        str.Append(vbTab) ' tab 15
        str.Append("Bit Rate")
        str.Append(vbTab) ' tab 16
        str.Append("Sample Rate")
        str.Append(vbTab) ' tab 17
        str.Append("Volume Adjustment")
        str.Append(vbTab) ' tab 18
        str.Append("Kind")
        str.Append(vbTab) ' tab 19
        str.Append("Equalizer")
        str.Append(vbTab) ' tab 20
        str.Append("Comments")
        str.Append(vbTab) ' tab 21
        str.Append("Play Count")
        str.Append(vbTab) ' tab 22
        str.Append("Last Played")
        str.Append(vbTab) ' tab 23
        str.Append("My Rating")
        str.Append(vbTab) ' tab 24
        str.Append("Location")

        Return str.ToString
    End Function

    ''' <summary>
    ''' Fields are written in the same order as ProcessFileHeader. The location comes from XMLParser
    ''' by name and artist, not from the track itself.
    ''' </summary>
    Private Function ProcessTrack(ByRef track As iTunesLib.IITTrack) As String
        Dim str As New Text.StringBuilder

        ' load the playlist to export
        str.Append(track.Name)
        str.Append(vbTab) ' tab 1
        str.Append(track.Artist)
        str.Append(vbTab) ' tab 2
        str.Append(track.Composer)
        str.Append(vbTab) ' tab 3
        str.Append(track.Album)
        str.Append(vbTab) ' tab 4
        str.Append(track.Grouping)
        str.Append(vbTab) ' tab 5
        str.Append(track.Genre)
        str.Append(vbTab) ' tab 6
        str.Append(track.Size)
        str.Append(vbTab) ' tab 7
        str.Append(track.Time)
        str.Append(vbTab) ' tab 8
        str.Append(track.DiscNumber)
        str.Append(vbTab) ' tab 9
        str.Append(track.DiscCount)
        str.Append(vbTab) ' tab 10
        str.Append(track.TrackNumber)
        str.Append(vbTab) ' tab 11
        str.Append(track.TrackCount)
        str.Append(vbTab) ' tab 12
        str.Append(track.Year)
        str.Append(vbTab) ' tab 13
        str.Append(track.ModificationDate)
        str.Append(vbTab) ' tab 14
        str.Append(track.DateAdded)
        str.Append(vbTab) ' tab 15
        str.Append(track.BitRate)
        str.Append(vbTab) ' tab 16
        str.Append(track.SampleRate)
        str.Append(vbTab) ' tab 17
        str.Append(track.VolumeAdjustment)
        str.Append(vbTab) ' tab 18
        str.Append(track.Kind)
        str.Append(vbTab) ' tab 19
        str.Append(track.EQ)
        str.Append(vbTab) ' tab 20
        str.Append(track.Comment)
        str.Append(vbTab) ' tab 21
        str.Append(track.PlayedCount)
        str.Append(vbTab) ' tab 22
        str.Append(track.PlayedDate)
        str.Append(vbTab) ' tab 23
        str.Append(track.Rating)
        str.Append(vbTab) ' tab 24
        ' Last column, so no tab follows it.
        str.Append(XMLParser.GetSongLocation(track.Name, track.Artist))

        Return str.ToString
    End Function

    ''' <summary>
    ''' Takes the library playlist, its source, and its track collection from the running iTunes
    ''' application through COM.
    ''' </summary>
    Private Sub LoadiTunesDB()
        Me.iTunesLibrary = Me.iTunesApp.LibraryPlaylist
        Me.iTunesLibrarySource = Me.iTunesLibrary.Source
        Me.iTunesTracks = Me.iTunesLibrary.Tracks
    End Sub

    Protected Sub ReadiTunesDB(ByVal source As SOURCES)
        ' Reads the database file track by track and stores the strings of each track

        Dim tLen As Long
        Dim fileName As String
        Dim recordLen As Integer

        Dim db As New Types.DB_OBJECT                                                ' Full Structure
        Dim tl As New Types.TL_OBJECT
        Dim ti As New Types.TI_OBJECT
        Dim mhod_pre As New Types.MHOD_PRE_HEADER
        Dim mhod_title As New Types.MHOD_TITLE_TYPE
        Dim mhod_artist As New Types.MHOD_ARTIST_TYPE
        Dim mhod_album As New Types.MHOD_ALBUM_TYPE
        Dim mhod_comment As New Types.MHOD_COMMENT_TYPE
        Dim mhod_composer As New Types.MHOD_COMPOSER_TYPE
        Dim mhod_eqsetting As New Types.MHOD_EQSETTING_TYPE
        Dim mhod_filetype As New Types.MHOD_FILETYPE_TYPE
        Dim mhod_genre As New Types.MHOD_GENRE_TYPE
        Dim mhod_grouping As New Types.MHOD_GROUPING_TYPE
        Dim mhod_location As New Types.MHOD_LOCATION_TYPE
        Dim songValue As String
        Dim songBytes() As Byte
        Dim mhodType As Integer
        Dim mhodLen As Integer

        Dim nDBOffset As Long 'the current offset within the database

        ' i is the track, j the last string index of the track and k the current string
        Dim i As Long
        Dim j As Integer
        Dim k As Integer

        ' The file number is kept at form level so that frmBrowse_Closing can close the same file.
        fileNo = FreeFile()

        ' These are the type codes found in each string record's prefix. They are also cast to
        ' Types.MHOD_TYPE when the tag is stored.
        Const MHOD_ALBUM_ID As Integer = 3
        Const MHOD_ARTIST_ID As Integer = 4
        Const MHOD_COMMENT_ID As Integer = 8
        Const MHOD_COMPOSER_ID As Integer = 12
        Const MHOD_EQSETTING_ID As Integer = 7
        Const MHOD_FILETYPE_ID As Integer = 6
        Const MHOD_GENRE_ID As Integer = 5
        Const MHOD_GROUPING_ID As Integer = 13
        Const MHOD_LOCATION_ID As Integer = 2
        Const MHOD_TITLE_ID As Integer = 1

        Dim cResult As MsgBoxResult

        If source = SOURCES.iPod Then
            If Pub.iPodDrive = "" Or Pub.iPodDrive Is Nothing Then
                ' Check for iPod
                Pub.iPodDrive = Functions.FindiPod

                If Pub.iPodDrive = String.Empty Then
                    cResult = MessageBox.Show("iPod not detected.  Would you like to manually browse for the iPod device?", "Device not found", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                    If cResult <> MsgBoxResult.Yes Then
                        Exit Sub
                    Else
                        BrowseForDrive(source)
                    End If
                End If
            End If

            ' If iPodDrive is a root drive reference, remove the final \ as it is not needed
            If Pub.iPodDrive.EndsWith("\") Then
                Pub.iPodDrive = Pub.iPodDrive.Substring(0, Pub.iPodDrive.Length - 1)
            End If
            ' The double-click joins this drive with the song's Location
            Globals.iPod = Pub.iPodDrive

            ' Add in the appropriate references to file and paths
            If Pub.iPodDrive.IndexOf("\iPod_Control\iTunes\iTunesDB") < 0 Then
                fileName = Pub.iPodDrive + "\iPod_Control\iTunes\iTunesDB"
            Else
                fileName = Pub.iPodDrive
            End If
        ElseIf source = SOURCES.iTunes Then
            If Pub.iTunesDBDirectory = "" Or Pub.iTunesDBDirectory Is Nothing Then
                BrowseForDrive(source)
            End If

            If Pub.iTunesDBDirectory.EndsWith("\") Then
                Pub.iTunesDBDirectory = Pub.iTunesDBDirectory.Substring(0, Pub.iTunesDBDirectory.Length - 1)
            End If

            ' Add in the appropriate references to file and paths
            If Pub.iTunesDBDirectory.IndexOf("\iTunes 4 Music Library.itl") < 0 Then
                Pub.iTunesDBDirectory += "\iTunes 4 Music Library.itl"
            End If

            fileName = Pub.iTunesDBDirectory
        End If

        Try
            ' The file length is used both as the record length for FileOpen and as the upper
            ' bound in the count checks below. Any failure here, including a path that was never
            ' set, ends the read.
            recordLen = CInt(FileLen(fileName))
        Catch iox As Exception
            MessageBox.Show("Failed to open iPod")
            Exit Sub
        End Try

        ' Open the file for processing
        Try
            ' Shared read access allows the database to be opened while another program holds it.
            ' Only an IOException is reported as "in use".
            FileOpen(fileNo, fileName, OpenMode.Binary, OpenAccess.Read, OpenShare.Shared, recordLen)
        Catch ioEx As IO.IOException
            MessageBox.Show("Unable to access iTunes DB.  The file is being used by another program.")
            Exit Sub
        End Try

        ' VB file functions count record positions from 1, so the first header is at position 1.
        nDBOffset = 1

        ' The headers come in a fixed order: database, dataset, then track list. Each one's hLen
        ' moves the offset to the start of the next, so these reads must stay in this order.
        FileGet(fileNo, db, nDBOffset)
        nDBOffset = nDBOffset + db.hLen
        FileGet(fileNo, tracksDataset, nDBOffset)
        nDBOffset = nDBOffset + tracksDataset.hLen
        FileGet(fileNo, tl, nDBOffset)
        nDBOffset = nDBOffset + tl.hLen

        ' Every track needs at least one byte of the remaining file
        If tl.nbriPodSongs < 0 OrElse tl.nbriPodSongs > recordLen - nDBOffset + 1 Then
            FileClose(fileNo)
            MessageBox.Show("Failed to open iPod")
            Exit Sub
        End If

        ' tLen is the last track index. For example, 120 songs give tLen 119 and a progress
        ' maximum of 120.
        tLen = tl.nbriPodSongs - 1
        ProgressBar1.Maximum = CInt(tLen + 1)

        If source = SOURCES.iPod Then
            ' ReDim without Preserve replaces any songs read before, so every read starts from an
            ' empty list.
            ReDim iPodSongs(CInt(tLen))
        ElseIf source = SOURCES.iTunes Then
            ReDim pcSongs(CInt(tLen))
        End If

        ' Nested for loop
        ' Track i has j + 1 strings
        For i = 0 To tLen
            If Not DoDBRead Then
                Exit For
            End If
            ' Give space back to the processor
            Application.DoEvents()
            Label1.Text = "Processing Track " + CStr(i + 1)
            ProgressBar1.Text = Label1.Text

            ' Each track header is followed directly by its nbrStrings string records, which the
            ' inner loop reads.
            FileGet(fileNo, ti, nDBOffset)
            nDBOffset = nDBOffset + ti.hLen

            ' Every string needs at least one byte of the remaining file
            If ti.nbrStrings < 0 OrElse ti.nbrStrings > recordLen - nDBOffset + 1 Then
                FileClose(fileNo)
                MessageBox.Show("Failed to open iPod")
                Exit Sub
            End If

            ' With zero strings, j is -1. The tags array then has no elements and the inner loop
            ' does not run.
            j = ti.nbrStrings - 1
            If source = SOURCES.iPod Then
                iPodSongs(CInt(i)).ti_info = ti

                ReDim iPodSongs(CInt(i)).tags(j)
            ElseIf source = SOURCES.iTunes Then
                pcSongs(CInt(i)).ti_info = ti

                ReDim pcSongs(CInt(i)).tags(j)
            End If

            Label1.Text = "Processing Track " + CStr(i + 1)
            ProgressBar1.Text = Label1.Text

            ' Retrieve strings/nvp for the current track
            For k = 0 To j
                If Not DoDBRead Then
                    Exit For
                End If
                ' Give space back to the processor
                Application.DoEvents()

                ' The prefix is read at the current offset only to learn the string's type, and
                ' the typed structure below is then read again from that same offset. For that
                ' reason the offset is not advanced until the end of the loop body.
                FileGet(fileNo, mhod_pre, nDBOffset)

                Select Case mhod_pre.type
                    Case MHOD_ALBUM_ID
                        FileGet(fileNo, mhod_album, nDBOffset)

                        ' The strings are UTF16 encoded (little-endian)
                        songBytes = System.Text.Encoding.Unicode.GetBytes(mhod_album.value)

                        mhodType = mhod_album.type
                        mhodLen = mhod_album.length
                    Case MHOD_ARTIST_ID
                        FileGet(fileNo, mhod_artist, nDBOffset)
                        songBytes = System.Text.Encoding.Unicode.GetBytes(mhod_artist.value)

                        mhodType = mhod_artist.type
                        mhodLen = mhod_artist.length
                    Case MHOD_COMMENT_ID
                        FileGet(fileNo, mhod_comment, nDBOffset)
                        songBytes = System.Text.Encoding.Unicode.GetBytes(mhod_comment.value)

                        mhodType = mhod_comment.type
                        mhodLen = mhod_comment.length

                    Case MHOD_COMPOSER_ID
                        FileGet(fileNo, mhod_composer, nDBOffset)
                        songBytes = System.Text.Encoding.Unicode.GetBytes(mhod_composer.value)

                        mhodType = mhod_composer.type
                        mhodLen = mhod_composer.length
                    Case MHOD_EQSETTING_ID
                        FileGet(fileNo, mhod_eqsetting, nDBOffset)
                        songBytes = System.Text.Encoding.Unicode.GetBytes(mhod_eqsetting.value)

                        mhodType = mhod_eqsetting.type
                        mhodLen = mhod_eqsetting.length
                    Case MHOD_FILETYPE_ID
                        FileGet(fileNo, mhod_filetype, nDBOffset)
                        songBytes = System.Text.Encoding.Unicode.GetBytes(mhod_filetype.value)

                        mhodType = mhod_filetype.type
                        mhodLen = mhod_filetype.length
                    Case MHOD_GENRE_ID
                        FileGet(fileNo, mhod_genre, nDBOffset)
                        songBytes = System.Text.Encoding.Unicode.GetBytes(mhod_genre.value)

                        mhodType = mhod_genre.type
                        mhodLen = mhod_genre.length
                    Case MHOD_GROUPING_ID
                        FileGet(fileNo, mhod_grouping, nDBOffset)
                        songBytes = System.Text.Encoding.Unicode.GetBytes(mhod_grouping.value)

                        mhodType = mhod_grouping.type
                        mhodLen = mhod_grouping.length
                    Case MHOD_LOCATION_ID
                        FileGet(fileNo, mhod_location, nDBOffset)
                        songBytes = System.Text.Encoding.Unicode.GetBytes(mhod_location.value)

                        mhodType = mhod_location.type
                        mhodLen = mhod_location.length

                    Case MHOD_TITLE_ID
                        FileGet(fileNo, mhod_title, nDBOffset)
                        songBytes = System.Text.Encoding.Unicode.GetBytes(mhod_title.value)

                        mhodType = mhod_title.type
                        mhodLen = mhod_title.length
                    Case Else
                        ' A type not listed above keeps its own code with an empty value
                        songBytes = New Byte() {}
                        mhodType = mhod_pre.type
                        mhodLen = 0
                End Select

                Dim song() As Char = System.Text.Encoding.Unicode.GetChars(songBytes)

                songValue = Functions.JoinCharArray(song)

                ' Locations are stored with : as the path separator
                If mhodType = MHOD_LOCATION_ID Then
                    songValue = Replace(songValue, ":", "\")
                End If

                ' The length is stored in bytes, two per character
                mhodLen = CType(mhodLen / 2, Integer)

                ' Truncates those that pass the boundaries
                ' that should be included in the string
                Try
                    ' A longer value is cut to mhodLen characters. A shorter one makes Substring
                    ' throw, and the Catch keeps the value as it was.
                    If songValue.Length <> mhodLen Then
                        songValue = songValue.Substring(0, mhodLen)
                    End If
                Catch ioEx As Exception

                End Try

                songTag.type = CType(mhodType, Types.MHOD_TYPE)
                songTag.data = songValue

                If source = SOURCES.iPod Then
                    iPodSongs(i).tags(k) = songTag
                Else
                    pcSongs(i).tags(k) = songTag
                End If

                ' Steps over the whole string record, prefix and payload, using the total length
                ' from the prefix. The next string or the next track header starts right after it.
                nDBOffset = nDBOffset + mhod_pre.tLen
            Next

            ' This reaches ProgressBar1.Maximum (tLen + 1) after the last track.
            ProgressBar1.Value = CInt(i + 1)

        Next
        FileClose(fileNo)

        Label1.Text = "Finished processing songs"
        ProgressBar1.Value = 0
        ProgressBar1.Text = Label1.Text

        If source = SOURCES.iPod Then
            DisplayiPodSongs()
        ElseIf source = SOURCES.iTunes Then
            MessageBox.Show("Process not yet supported.", "Unknown Process", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub


    ''' <summary>
    ''' Uses only the first checked row. With no checked row, the function returns Nothing.
    ''' </summary>
    Private Function GetPCLocation() As String
        Dim i As Integer
        Dim iPodListItem As ListViewItem
        For Each iPodListItem In ListView1.Items
            ' Use the first checked song
            If iPodListItem.Checked Then
                i = Integer.Parse(iPodListItem.SubItems(5).Text)

                ' Get the location directly
                Return XMLParser.GetSongLocation(iPodSongs(i).Title, iPodSongs(i).Artist)
            End If
        Next
    End Function

    'This function will display a track in the listview, it also adjusts the width if necessary
    Protected Sub DisplayTrack(ByRef track As iTunesLib.IITTrack, ByRef lv As System.Windows.Forms.ListView)
        Dim maxLen As Integer        ' Used to store temporary data that determine next column width and height
        Dim iPodListItem As ListViewItem   ' Used to store temporary data that represents the iPod song
        Dim gr As System.Drawing.Graphics
        Dim s As SizeF

        gr = Me.CreateGraphics

        ' Create the iPod ListView item
        iPodListItem = New ListViewItem

        ' The iPod Title
        iPodListItem.Text = track.Name

        ' Check whether or not we should adjust the width of the first column based on length of song title
        maxLen = lv.Columns(0).Width

        ' For this we will measure the text size using the font size specified in the ListView
        s = gr.MeasureString(track.Name, lv.Font)
        If maxLen < s.Width Then
            lv.Columns(0).Width = CInt(s.Width)

        End If

        ' The iPod Artist
        iPodListItem.SubItems.Add(track.Artist)

        ' Check whether or not we should adjust the width of the second column based on length of artist name
        maxLen = lv.Columns(1).Width

        ' For this we will measure the text size using the font size specified in the ListView
        s = gr.MeasureString(track.Artist, lv.Font)
        If maxLen < s.Width Then
            lv.Columns(1).Width = CInt(s.Width)

        End If

        ' The iPod Album
        iPodListItem.SubItems.Add(track.Album)

        ' Check whether or not we should adjust the width of the third column based on length of album name
        maxLen = lv.Columns(2).Width

        ' For this we will measure the text size using the font size specified in the ListView
        s = gr.MeasureString(track.Album, lv.Font)
        If maxLen < s.Width Then
            lv.Columns(2).Width = CInt(s.Width)

        End If

        iPodListItem.SubItems.Add(track.Time)

        ' The iPod Rating
        iPodListItem.SubItems.Add(track.Rating.ToString)

        ' The iPod Array Index: So index is handled sequentially
        iPodListItem.SubItems.Add(track.Index.ToString)

        ' We have the item completely constructed, so now add it to our ListView
        lv.Items.Add(iPodListItem)
        gr.Dispose()
    End Sub

    ''' <summary>
    ''' Stored in Pub so that SaveSettings writes the latest size.
    ''' </summary>
    Private Sub frmBrowse_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Save current form size
        Pub.winWidth = Me.Width
        Pub.winHeight = Me.Height
    End Sub

    ''' <summary>
    ''' Stored in Pub so that SaveSettings writes the latest position.
    ''' </summary>
    Private Sub frmBrowse_Move(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Move
        ' Save current form moves
        Pub.winLeft = Me.Left
        Pub.winTop = Me.Top
    End Sub

    Private Sub MenuItem11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.SelectAllSongs()
    End Sub

    Private Sub MenuItem12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.UnselectAllSongs()
    End Sub

    'This function inverts the current selection of songs
    Protected Sub InvertSongSelection()
        Dim iPodItem As ListViewItem

        For Each iPodItem In ListView1.Items
            ' Toggles the Checked property
            iPodItem.Checked = Not iPodItem.Checked
        Next
    End Sub

    'This function selects all songs
    Protected Sub SelectAllSongs()
        Dim iPodItem As ListViewItem

        For Each iPodItem In ListView1.Items
            ' Sets the Checked property
            iPodItem.Checked = True
        Next
    End Sub

    'This function will unselect all songs
    Protected Sub UnselectAllSongs()
        Dim iPodItem As ListViewItem

        For Each iPodItem In ListView1.Items
            ' Clears the Checked property
            iPodItem.Checked = False
        Next
    End Sub

    Private Sub menuExportAllSongs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.ExportAllSongs()
    End Sub

    ''' <summary>
    ''' All rows are checked first. CopyiPodSongs then still asks for a folder and a confirmation
    ''' before copying.
    ''' </summary>
    Protected Sub ExportAllSongs()
        Dim cResult As MsgBoxResult  ' Used to store the result from MsgBox
        ' This will handle the stuff for exporting all songs

        cResult = MessageBox.Show("iPod Browser will create directories for songs based on artist\album\song name.  Continue with copy?", "Confirm Copy", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

        If cResult = MsgBoxResult.Yes Then
            ' Select all songs
            Me.SelectAllSongs()

            ' Copy all selected songs
            Me.CopyiPodSongs(True)
        Else
            MessageBox.Show("Copy operation cancelled.", "Operation Cancelled", MessageBoxButtons.OK, MessageBoxIcon.None)
        End If
    End Sub

    Private Sub MenuItem16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.WindowState = FormWindowState.Maximized
    End Sub

    Private Sub MenuItem17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.WindowState = FormWindowState.Minimized
    End Sub

    Private Sub MenuItem18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.WindowState = FormWindowState.Normal
    End Sub

    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        InvertSongSelection()
    End Sub

    Private Sub Panel2_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)

    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ReadiTunesDB(SOURCES.iPod)
    End Sub

    Private Sub menuExportPlaylists_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        UnselectAllSongs()
    End Sub

    ''' <summary>
    ''' The form has no border or title bar, so dragging is handled here. The click position within
    ''' the form is saved as the offset to keep under the cursor.
    ''' </summary>
    Private Sub frmBrowse_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        ' The user has clicked on the form background or top bar, so they may want to drag
        lCurX = e.X
        lCurY = e.Y
        Me.IsDraging = True
        ' The timer, set to 10 ms, repeats the move until the mouse is released.
        tTimer.Enabled = True
    End Sub

    Private Sub tTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tTimer.Tick
        ' If the user is allowed to move the form around
        If Me.IsDraging Then
            ' Check the cursor position and move accordingly
            Me.SetDesktopLocation(CType(Cursor.Position.X - lCurX, Integer), CType(Cursor.Position.Y - lCurY, Integer))
        Else
            ' Otherwise, disable the Timer responsible for this
            tTimer.Enabled = False
        End If
    End Sub

    Private Sub frmBrowse_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
        ' User has released mouse, disable dragging
        Me.IsDraging = False
        tTimer.Enabled = False
    End Sub

    Private Sub delay_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles delay.Tick
        ' The read is started from its own thread, which hands it to this form's thread, and the
        ' timer turns itself off so this happens only once per load.
        iThread = New Threading.Thread(AddressOf ThreadsSub)
        iThread.Start()
        delay.Enabled = False
    End Sub
    ''' <summary>
    ''' Abort raises ThreadAbortException on this thread, so the loop body runs only once. Panel1,
    ''' the loading panel, is hidden once the songs are listed. Controls may be set only from the
    ''' form's thread, so Invoke runs the read and the Hide there while this thread waits; the
    ''' read's DoEvents calls keep the form responsive.
    ''' </summary>
    Private Sub ThreadsSub()
        While True
            Me.Invoke(New MethodInvoker(Sub() ReadiTunesDB(SOURCES.iPod)))
            Me.Invoke(New MethodInvoker(AddressOf Me.Panel1.Hide))
            iThread.Abort()
        End While
    End Sub

    Private Sub button_close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_close.Click
        Me.Close()
    End Sub

    Private Sub button_minimize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_minimize.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub

    ''' <summary>
    ''' The hover image lies exactly over the button. Leaving is therefore detected on the hover
    ''' image, which hides itself again.
    ''' </summary>
    Private Sub button_minimize_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_minimize.MouseEnter
        Me.button_minimize_over.Visible = True
    End Sub

    Private Sub button_minimize_over_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_minimize_over.MouseLeave
        Me.button_minimize_over.Visible = False
        Me.button_minimize_over.BorderStyle = BorderStyle.None
    End Sub

    Private Sub button_minimize_over_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_minimize_over.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub

    Private Sub button_close_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_close.MouseEnter
        Me.button_close_over.Visible = True
    End Sub

    Private Sub button_close_over_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_close_over.MouseLeave
        Me.button_close_over.Visible = False
        Me.button_close_over.BorderStyle = BorderStyle.None
    End Sub

    Private Sub button_close_over_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_close_over.Click
        Me.Close()
    End Sub

    Private Sub button_close_over_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles button_close_over.MouseDown
        ' A single border while the button is held gives it a pressed look, and MouseUp removes
        ' it.
        Me.button_close_over.BorderStyle = BorderStyle.FixedSingle
    End Sub

    Private Sub button_close_over_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles button_close_over.MouseUp
        Me.button_close_over.BorderStyle = BorderStyle.None
    End Sub

    Private Sub button_minimize_over_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles button_minimize_over.MouseDown
        Me.button_minimize_over.BorderStyle = BorderStyle.FixedSingle
    End Sub

    Private Sub button_minimize_over_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles button_minimize_over.MouseUp
        Me.button_minimize_over.BorderStyle = BorderStyle.None
    End Sub

    Private Sub ListView1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick

        Dim intSongNum As Integer
        Dim iPodListItem As ListViewItem
        ' MultiSelect is off, so at most one row matches. With no selected row, intSongNum stays 0
        ' and the first song is used.
        For Each iPodListItem In ListView1.Items
            ' Find the selected song
            If iPodListItem.Selected Then
                intSongNum = Integer.Parse(iPodListItem.SubItems(5).Text)
            End If
        Next
        ' define new Song read from the iPodSongs Array 
        Dim songPath As String = Globals.iPod & iPodSongs(intSongNum).Location

        Try
            ' Starting a process on a file path opens it in the program associated with its file
            ' type.
            Dim song As New Process()
            song.StartInfo.FileName = songPath
            song.Start()
        Catch ex As Exception
            MsgBox("There was an error reading from your iPod.", MsgBoxStyle.OkOnly, "Error")
        End Try
    End Sub


    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged

    End Sub


    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim selectedItem As ListViewItem ' define item 
        Dim intSongNum As Integer ' define a counter 

        ' check for selected items 
        If ListView1.SelectedItems.Count > 0 Then

            ' Set first Selected Item as selectedItem 
            selectedItem = ListView1.SelectedItems(0)

            ' set indexer so we can change locations 
            intSongNum = selectedItem.Index
        End If

        MsgBox(intSongNum)
        ' define new Song read from the iPodSongs Array 
        Dim songPath As String = Globals.iPod & iPodSongs(intSongNum).Location
        MsgBox(songPath)
        Try
            Dim song As New Process()
            song.StartInfo.FileName = songPath
            song.Start()
        Catch ex As Exception
            MsgBox("There was an error reading from your iPod.", MsgBoxStyle.OkOnly, "Error")
        End Try
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' LinkLabel1 is the Cancel link on the loading panel. The reader thread is stopped before
        ' this form is closed.
        Me.iThread.Abort()
        Dim f As New Form1
        f.Show()
        Me.Close()
    End Sub

    Private Sub LinkLabel3_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel3.LinkClicked
        CopyiPodSongs()
    End Sub

    Private Sub LinkLabel4_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel4.LinkClicked
        SelectAllSongs()
    End Sub

    Private Sub LinkLabel5_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel5.LinkClicked
        UnselectAllSongs()
    End Sub

    ''' <summary>
    ''' Hide does not raise Closing, so the database file is not closed and settings are not saved
    ''' here, unlike LinkLabel1.
    ''' </summary>
    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        Dim f As New Form1
        f.Show()
        Me.Hide()
    End Sub

    Private Sub changelabel_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles changelabel.Tick
        ' Label3 also carries copy status, so the hint comes back after the timer fires once.
        Me.Label3.Text = "Hint: Double-click on a song to play it."
        Me.changelabel.Enabled = False
    End Sub
End Class
