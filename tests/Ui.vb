Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests need to drive the forms as a user would: answering dialogs, waiting while
''' messages are pumped, and reaching the forms' private controls and handlers.
''' </summary>
Module Ui
    Private Const Hidden As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance
    Private uiError As Exception

    Sub New()
        AddHandler Application.ThreadException, AddressOf OnThreadException
    End Sub

    ''' <summary>
    ''' Any error on the forms' thread fails the test that waits.
    ''' </summary>
    Private Sub OnThreadException(ByVal sender As Object, ByVal e As Threading.ThreadExceptionEventArgs)
        uiError = e.Exception
    End Sub

    ''' <summary>
    ''' The stand-in iPod under stubs/, as the tests' working folder sees it.
    ''' </summary>
    Function StandIniPod() As String
        Return IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs/iPod"))
    End Function

    ''' <summary>
    ''' Writes an iPod database into a new folder, the way frmBrowse reads it: songs tracks of one
    ''' title string each, whose headers claim trackCount tracks and stringCount strings a track.
    ''' stringType and text give the string's type code and text in place of the title and its number.
    ''' </summary>
    Function WriteiPod(ByVal songs As Integer, Optional ByVal trackCount As Integer = -1, Optional ByVal stringCount As Integer = 1,
                       Optional ByVal stringType As Types.MHOD_TYPE = Types.MHOD_TYPE.Title, Optional ByVal text As String = Nothing) As String
        Dim folder As String = NewFolder()
        Dim fileNo As Integer = FreeFile()
        IO.Directory.CreateDirectory(IO.Path.Combine(folder, "iPod_Control", "iTunes"))
        FileOpen(fileNo, IO.Path.Combine(folder, "iPod_Control", "iTunes", "iTunesDB"), OpenMode.Binary)
        Dim db As New Types.DB_OBJECT With {.hID = "mhbd", .hLen = Len(db)}
        Dim ds As New Types.DS_OBJECT With {.hID = "mhsd", .hLen = Len(ds)}
        Dim tl As New Types.TL_OBJECT With {.hID = "mhlt", .hLen = Len(tl), .nbriPodSongs = If(trackCount < 0, songs, trackCount)}
        FilePut(fileNo, db)
        FilePut(fileNo, ds)
        FilePut(fileNo, tl)
        For i As Integer = 1 To songs
            Dim ti As New Types.TI_OBJECT With {.hID = "mhit", .hLen = Len(ti), .nbrStrings = stringCount}
            Dim title As New Types.MHOD_TITLE_TYPE With {.hID = "mhod", .hLen = 24, .tLen = Len(title), .type = stringType}
            title.value = String.Concat(If(text, CStr(i)).Select(Function(c) c & Chr(0)))
            title.length = title.value.Length
            FilePut(fileNo, ti)
            FilePut(fileNo, title)
        Next
        FileClose(fileNo)
        Return folder
    End Function

    Function NewFolder() As String
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(path)
        Return path
    End Function

    ''' <summary>
    ''' Pumps messages until condition holds, and fails the test after 60 seconds: under Mono a read
    ''' of a few hundred songs on the form's thread can take a dozen.
    ''' </summary>
    Sub WaitFor(ByVal condition As Func(Of Boolean))
        Dim until As Date = Now.AddSeconds(60)
        While Not condition() AndAlso Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
            Dim failure As Exception = Threading.Interlocked.Exchange(uiError, Nothing)
            If failure IsNot Nothing Then Throw failure
        End While
        Assert.True(condition(), "timed out")
    End Sub

    Function Member(ByVal target As Object, ByVal name As String) As Object
        Dim p As PropertyInfo = target.GetType().GetProperty(name, Hidden)
        If p IsNot Nothing Then Return p.GetValue(target, Nothing)
        Return GetType(frmBrowse).GetField(name, Hidden).GetValue(target)
    End Function

    ''' <summary>
    ''' Raises a control's event through its protected On... method, as a click or a mouse move
    ''' would, so that the form's Handles clause is what reaches the handler.
    ''' </summary>
    Sub Raise(ByVal target As Control, ByVal onEvent As String, ByVal e As EventArgs)
        target.GetType().GetMethod(onEvent, Hidden, Nothing, New Type() {e.GetType()}, Nothing).Invoke(target, New Object() {e})
    End Sub

    Sub ClickLink(ByVal link As LinkLabel)
        Raise(link, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(link.Links(0)))
    End Sub

    ''' <summary>
    ''' Under Mono a form closed while it loads stays in OpenForms, disposed.
    ''' </summary>
    Function Browsers() As frmBrowse()
        Return Application.OpenForms.OfType(Of frmBrowse)().Where(Function(f) Not f.IsDisposed).ToArray()
    End Function

    Function HomeWindows() As Form1()
        Return Application.OpenForms.OfType(Of Form1)().Where(Function(f) f.Visible).ToArray()
    End Function

    ''' <summary>
    ''' Opens the browser from a home window, answers Yes to the iTunes question, and waits until
    ''' the songs are listed.
    ''' </summary>
    Function OpenBrowser(ByVal iPodDrive As String) As frmBrowse
        Pub.iPodDrive = iPodDrive
        Dim home As New Form1
        home.Show()
        Using d As New Dialogs
            d.Answer("iTunes Not Detected", "Yes")
            ClickLink(home.LinkLabel1)
            WaitFor(Function() Browsers().Length = 1 AndAlso Not Browsers()(0).Panel1.Visible)
        End Using
        Return Browsers()(0)
    End Function

    Sub CloseAll()
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            f.Dispose()
        Next
    End Sub

    Function Rows(ByVal browser As frmBrowse) As String()
        Return CType(Member(browser, "ListView1"), ListView).Items.Cast(Of ListViewItem)().Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text))).ToArray()
    End Function
End Module

''' <summary>
''' Answers each dialog that shows while it lives: the button named for its caption or message is
''' clicked. The messages of the dialogs answered are kept in Seen.
''' </summary>
Class Dialogs
    Implements IDisposable

    Private WithEvents ticker As New Timer With {.Interval = 50, .Enabled = True}
    Private ReadOnly answers As New Dictionary(Of String, String)
    Public ReadOnly Seen As New List(Of String)

    Sub Answer(ByVal captionOrMessage As String, ByVal button As String)
        answers(captionOrMessage) = button
    End Sub

    Private Sub ticker_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles ticker.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            Dim field As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            Dim message As String = If(field Is Nothing, f.Text, CStr(field.GetValue(f)))
            Dim key As String = If(answers.ContainsKey(f.Text), f.Text, message)
            If f.Visible AndAlso answers.ContainsKey(key) Then
                For Each b As Button In f.Controls.OfType(Of Button)()
                    If b.Text.Replace("&", "") = answers(key) Then
                        Seen.Add(message)
                        b.PerformClick()
                        Exit For
                    End If
                Next
            End If
        Next
    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        ticker.Dispose()
    End Sub
End Class
