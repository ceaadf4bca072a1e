Module Functions

    ''' <summary>
    ''' Returns the root of the first drive that holds an iPod database, or String.Empty when
    ''' there is none.
    ''' </summary>
    Public Function FindiPod() As String
        For Each drive As IO.DriveInfo In IO.DriveInfo.GetDrives()
            If IO.File.Exists(IO.Path.Combine(drive.Name, "iPod_Control", "iTunes", "iTunesDB")) Then
                Return drive.Name
            End If
        Next
        Return String.Empty
    End Function

    ''' <summary>
    ''' The database's UTF-16 text arrives with a Chr(0) after each letter, and those are left out.
    ''' </summary>
    Public Function JoinCharArray(ByVal chars() As Char) As String
        Return New String(chars).Replace(vbNullChar, "")
    End Function

    ''' <summary>
    ''' Takes out the characters that a Windows file name cannot hold. Nothing stays Nothing.
    ''' </summary>
    Public Function ScrubString(ByVal value As String) As String
        For Each c As Char In "\/:*?""<>|"
            value = Replace(value, c, "")
        Next
        Return value
    End Function

End Module
