''' <summary>
''' One test a job, through the forms as the program joins them: a home window's link opens the
''' browser, which reads the iPod on its own thread.
''' </summary>
Public Class JobTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit makes a new instance for each test and disposes it afterwards, so every form a test
    ''' leaves open is disposed before the next test starts.
    ''' </summary>
    Sub Dispose() Implements IDisposable.Dispose
        CloseAll()
    End Sub

    <Fact>
    Public Sub HomeLinkOpensTheBrowser()
        ' OpenBrowser returns only once the browser's Panel1 is hidden, which is when the songs
        ' are listed.
        Dim browser As frmBrowse = OpenBrowser(StandIniPod)

        Assert.True(browser.Visible)
        ' HomeWindows counts only visible Form1s, and the home window hid itself when its link
        ' opened the browser.
        Assert.Empty(HomeWindows)
    End Sub

    <Fact>
    Public Sub NoAtTheiTunesQuestionClosesTheBrowserAndShowsHome()
        Dim home As New Form1
        home.Show()
        Using d As New Dialogs
            ' The answer is registered before the click, so the question is answered whenever it
            ' shows.
            d.Answer("iTunes Not Detected", "No")
            ClickLink(home.LinkLabel1)
            ' Browsers leaves out disposed forms, so this wait ends once the browser is closed.
            WaitFor(Function() Browsers().Length = 0)
        End Using

        ' Browser_FormClosed found no other visible form, so it showed this same home window
        ' again.
        Assert.True(home.Visible)
    End Sub

    <Fact>
    Public Sub BrowserListsTheSongsOfTheiPod()
        Dim browser As frmBrowse = OpenBrowser(StandIniPod)

        ' Each row is its sub-item texts joined by "|". The last field counts from 0 in list
        ' order, so the 300th song below shows 299.
        Assert.Equal(New String() {
            "Morning Tide|Harbour Lights|Coastlines|3:05|3|0",
            "GlassSteps|Nora Vale|Quiet Rooms|3:34|5|1",
            "Long Road|Pine and Ash|Field Notes|62:03|0|2"}, Rows(browser))
        ' Disposing the first browser lets OpenBrowser's wait find exactly one browser, the new
        ' one.
        CloseAll()

        ' A few hundred songs are read while the form paints.
        Assert.Equal("300|||0:00|0|299", Rows(OpenBrowser(WriteiPod(300))).Last())
    End Sub

    ''' <summary>
    ''' Cancel, or the close button, while the database is read or while the list fills: the home
    ''' window comes back, and its link reads the iPod again.
    ''' </summary>
    <Theory>
    <InlineData("Cancel", "Processing Track")>
    <InlineData("Close", "Processing Track")>
    <InlineData("Close", "Adding Song")>
    Public Sub CancelOrCloseWhileLoadingReturnsHome(ByVal way As String, ByVal stage As String)
        ' The drive is set here because this test opens the browser itself rather than through
        ' OpenBrowser. With 300 songs, the load lasts long enough for the timer to catch each
        ' stage.
        Pub.iPodDrive = WriteiPod(300)
        Dim home As New Form1
        home.Show()
        Dim clicked As Boolean
        ' The clicker is a forms timer, so its 10 ms ticks run on the forms' thread while WaitFor
        ' pumps messages.
        Using d As New Dialogs, clicker As New Timer With {.Interval = 10, .Enabled = True}
            AddHandler clicker.Tick,
                Sub()
                    ' The timer clicks once, the first time the only browser's Label1 begins with
                    ' the chosen stage text.
                    If clicked OrElse Browsers().Length <> 1 OrElse Not Browsers()(0).Label1.Text.StartsWith(stage) Then Exit Sub
                    clicked = True
                    ' Cancel goes through LinkLabel1. Close goes through button_close's OnClick,
                    ' so the form's Handles clause reaches its handler.
                    If way = "Cancel" Then ClickLink(Browsers()(0).LinkLabel1) Else Raise(Browsers()(0).button_close, "OnClick", EventArgs.Empty)
                End Sub
            d.Answer("iTunes Not Detected", "Yes")
            ClickLink(home.LinkLabel1)
            ' Exactly one home window must be visible, whether the hidden one came back or Cancel
            ' showed a new one.
            WaitFor(Function() clicked AndAlso Browsers().Length = 0 AndAlso HomeWindows().Length = 1)

            ClickLink(HomeWindows()(0).LinkLabel1)
            WaitFor(Function() Browsers().Length = 1 AndAlso Not Browsers()(0).Panel1.Visible)
        End Using

        ' The second read lists all 300 songs, neither fewer nor doubled.
        Assert.Equal(300, Rows(Browsers()(0)).Length)
    End Sub

    <Fact>
    Public Sub SelectAllAndUnselectAllTickEveryRow()
        Dim browser As frmBrowse = OpenBrowser(StandIniPod)
        Dim list As ListView = CType(Member(browser, "ListView1"), ListView)

        ClickLink(browser.LinkLabel4)
        ' All three songs of StandIniPod are ticked.
        Assert.Equal(3, list.CheckedItems.Count)
        ClickLink(browser.LinkLabel5)
        Assert.Equal(0, list.CheckedItems.Count)
    End Sub

    <Fact>
    Public Sub CopySelectedSongsCopiesTheTickedSongsAndOverwritesNone()
        Dim browser As frmBrowse = OpenBrowser(StandIniPod)
        Dim folder As String = NewFolder()
        CType(Member(browser, "ListView1"), ListView).Items(1).Checked = True
        ' Setting SelectedPath beforehand means answering OK in the folder dialog picks this
        ' folder.
        CType(Member(browser, "FolderBrowserDialog1"), FolderBrowserDialog).SelectedPath = folder

        Using d As New Dialogs
            d.Answer("Browse For Folder", "OK")
            d.Answer("Confirm File Copy", "Yes")
            ClickLink(browser.LinkLabel3)
            Assert.Equal("Copied GlassSteps", browser.Label3.Text)
            ' The same song goes to the same place again. The file already exists, so the copy
            ' fails and Label3 reports it.
            ClickLink(browser.LinkLabel3)
            Assert.Equal("Failed to copy GlassSteps", browser.Label3.Text)
        End Using

        ' Only one file results, named from the song's title with ".mp3", directly in the chosen
        ' folder.
        Assert.Equal(New String() {IO.Path.Combine(folder, "GlassSteps.mp3")}, IO.Directory.GetFiles(folder))

        ' Export all songs ticks every row and copies each into Artist\Album folders.
        folder = NewFolder()
        CType(Member(browser, "FolderBrowserDialog1"), FolderBrowserDialog).SelectedPath = folder
        Using d As New Dialogs
            ' Dialogs matches by caption or message, so the order of these answers does not
            ' matter.
            d.Answer("Confirm Copy", "Yes")
            d.Answer("Browse For Folder", "OK")
            d.Answer("Confirm File Copy", "Yes")
            ' ExportAllSongs is private, so it is called through reflection.
            GetType(frmBrowse).GetMethod("ExportAllSongs", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(browser, Nothing)
        End Using

        ' Paths are made relative to the folder and sorted. "/" as separator holds only where that
        ' is the directory separator.
        Assert.Equal({"Harbour Lights/Coastlines/Morning Tide.mp3", "Nora Vale/Quiet Rooms/GlassSteps.mp3", "Pine and Ash/Field Notes/Long Road.mp3"},
                     IO.Directory.GetFiles(folder, "*", IO.SearchOption.AllDirectories).Select(Function(f) f.Substring(folder.Length + 1)).OrderBy(Function(f) f))
    End Sub

    <Fact>
    Public Sub DoubleClickOpensTheSongsFileOnTheiPod()
        Dim browser As frmBrowse = OpenBrowser(StandIniPod)
        ' iPodSongs is a private field, reached through Member.
        Dim songs As Types.SONG_OBJECT() = CType(Member(browser, "iPodSongs"), Types.SONG_OBJECT())

        ' The path that ListView1_DoubleClick hands to Process.Start.
        Dim songPath As String = Globals.iPod & songs(0).Location
        ' The location is joined as plain text, and GetFullPath normalises it before the
        ' comparison.
        Assert.Equal(IO.Path.Combine(StandIniPod, "iPod_Control", "Music", "F00", "ABCD.mp3"), IO.Path.GetFullPath(songPath))
    End Sub

    <Fact>
    Public Sub CloseReturnsHome()
        Dim browser As frmBrowse = OpenBrowser(StandIniPod)

        ' LinkLabel2 closes the browser.
        ClickLink(browser.LinkLabel2)

        Assert.False(browser.Visible)
        Assert.Single(HomeWindows)
    End Sub

    <Fact>
    Public Sub ClosingTheHomeWindowEndsTheProgramHiddenBrowserIncluded()
        ' Starting at -1 means a thread that fails before assigning a count also fails the assert.
        Dim formsLeft As Integer = -1
        ' Under Mono, Application.Exit posts its quit message to the first window of the process,
        ' so the program runs on a thread of its own here and that message is taken up afterwards.
        Dim program As New Threading.Thread(
            Sub()
                ClickLink(OpenBrowser(StandIniPod).LinkLabel2)
                ' The home window's FormClosed handler calls Application.Exit on a user close, and
                ' that must also close the hidden browser.
                HomeWindows()(0).Close()
                formsLeft = Application.OpenForms.Count
            End Sub)
        program.Start()
        program.Join()
        Application.DoEvents()

        ' No form is left open after Exit, the hidden browser included.
        Assert.Equal(0, formsLeft)
    End Sub

    <Fact>
    Public Sub BrowserDragsAndItsButtonsHoverAndWork()
        Dim browser As frmBrowse = OpenBrowser(StandIniPod)
        Cursor.Position = New Point(300, 300)

        ' The press lands 20 by 10 pixels inside the form. With the cursor at (300, 300), the form
        ' should move to (280, 290), which keeps that point under the cursor.
        Raise(browser, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 20, 10, 0))
        ' The move happens while messages are pumped, not inside OnMouseDown.
        WaitFor(Function() browser.Location = New Point(280, 290))
        Raise(browser, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 20, 10, 0))

        Raise(browser.button_minimize, "OnMouseEnter", EventArgs.Empty)
        Assert.True(browser.button_minimize_over.Visible)
        Raise(browser.button_minimize_over, "OnMouseLeave", EventArgs.Empty)
        Assert.False(browser.button_minimize_over.Visible)
        ' The close button closes the browser, and the home window shows again.
        Raise(browser.button_close, "OnClick", EventArgs.Empty)
        WaitFor(Function() Browsers().Length = 0)
        Assert.Single(HomeWindows)
    End Sub

    <Fact>
    Public Sub ClosingTheBrowserSavesTheSettingsThatTheNextStartLoads()
        Dim browser As frmBrowse = OpenBrowser(StandIniPod)
        browser.Location = New Point(123, 45)
        Pub.songDestDirectory = "/music"
        browser.Close()
        ' Closing saves the settings. GetSetting returns text, so the left edge reads "123".
        Assert.Equal("123", GetSetting("iByte", "Settings", "winLeft"))
        ' Clearing the value leaves LoadSettings as the only way it can come back.
        Pub.songDestDirectory = ""

        OpenBrowser(StandIniPod)

        Assert.Equal("/music", Pub.songDestDirectory)
    End Sub
End Class
