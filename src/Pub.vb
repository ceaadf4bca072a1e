Module Pub

#Region "Public Settings"
    ''' <summary>
    ''' iPodDrive is looked for afresh at each start and is not saved. The others are kept
    ''' between runs by SaveSettings and LoadSettings, which cannot save Nothing.
    ''' </summary>
    Public iPodDrive As String
    Public iTunesDBDirectory As String = ""
    Public songDestDirectory As String = ""
    Public winWidth As Integer
    Public winHeight As Integer
    Public winLeft As Integer
    Public winTop As Integer
#End Region

    Public Sub SaveSettings()
        SaveSetting("iByte", "Settings", "songDestDirectory", songDestDirectory)
        SaveSetting("iByte", "Settings", "iTunesDBDirectory", iTunesDBDirectory)
        SaveSetting("iByte", "Settings", "winWidth", winWidth)
        SaveSetting("iByte", "Settings", "winHeight", winHeight)
        SaveSetting("iByte", "Settings", "winLeft", winLeft)
        SaveSetting("iByte", "Settings", "winTop", winTop)
    End Sub

    ''' <summary>
    ''' A value never saved reads as empty, or as 0 for the window's position and size.
    ''' </summary>
    Public Sub LoadSettings()
        songDestDirectory = GetSetting("iByte", "Settings", "songDestDirectory", "")
        iTunesDBDirectory = GetSetting("iByte", "Settings", "iTunesDBDirectory", "")
        winWidth = GetSetting("iByte", "Settings", "winWidth", "0")
        winHeight = GetSetting("iByte", "Settings", "winHeight", "0")
        winLeft = GetSetting("iByte", "Settings", "winLeft", "0")
        winTop = GetSetting("iByte", "Settings", "winTop", "0")
    End Sub

End Module
