' Loads a plist-style XML file into module state and looks up a track's file path by its title and
' artist. LoadXMLDB must succeed first: it stores the document and the third-level dict nodes,
' which GetSongLocation scans in order, and DBLoaded reports whether a load succeeded.
Imports System.Xml
Imports System.IO

Module XMLParser

    Private xDoc As XmlDocument
    Private nodeList As XmlNodeList

#Region "Constants"
    ''' <summary>
    ''' These are child indexes within a track dict whose children alternate key and value (0 key, 1
    ''' value, 2 key, ...), so 3 and 5 are the second and third values.
    ''' </summary>
    Friend Const M_SONG As Integer = 3
    Friend Const M_ARTIST As Integer = 5
#End Region

    Function DBLoaded() As Boolean
        Return Not xDoc Is Nothing
    End Function

    Public Function LoadXMLDB(ByVal dbPath As String) As Boolean
        Try
            xDoc = New XmlDocument
            ' With no resolver, Load does not fetch external resources such as a referenced DTD.
            xDoc.XmlResolver = Nothing
            xDoc.Load(dbPath)
            nodeList = xDoc.SelectNodes("/plist/dict/dict/dict")
            Return True
        Catch ex As Exception
            xDoc = Nothing
            Return False
        End Try
    End Function

    Public Function GetSongLocation(ByVal title As String, ByVal artist As String) As String
        Dim counter As Integer

        ' Callers must tell this literal message apart from a real path.
        If xDoc Is Nothing Then Return "DB Not Loaded!"

        Dim xNode As XmlNode
        Dim sLoc As String
        Dim numChild As Integer

        Try
            For Each xNode In nodeList
                ' And evaluates both comparisons; the first node whose values match is used.
                If xNode.ChildNodes(M_SONG).InnerText = title And xNode.ChildNodes(M_ARTIST).InnerText = artist Then
                    numChild = xNode.ChildNodes.Count

                    For counter = 1 To numChild
                        ' The path is the text of the sibling that follows the "Location" key. If
                        ' no such key exists, sLoc stays Nothing, the next call throws, and the
                        ' Catch returns an empty string.
                        If xNode.ChildNodes(counter).InnerText = "Location" Then
                            sLoc = xNode.ChildNodes(counter + 1).InnerText
                            Exit For
                        End If
                    Next

                    If sLoc.EndsWith("/") Then
                        sLoc = sLoc.Substring(0, sLoc.Length - 1)
                    End If

                    If sLoc.StartsWith("file://localhost/") Then
                        sLoc = sLoc.Replace("file://localhost/", "")
                    Else
                        Return String.Empty
                    End If
                    sLoc = Uri.UnescapeDataString(sLoc)
                    Return sLoc
                End If
            Next
        Catch ex As Exception
            ' Any exception gives an empty string, while a scan that finds no matching node falls
            ' through and returns Nothing.
            Return String.Empty
        End Try
    End Function

End Module
