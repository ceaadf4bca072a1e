''' <summary>
''' Holds program-wide public state: four Boolean flags and one String.
''' </summary>
Module Globals

#Region "Global Variables"
    Public AlreadyOpen As Boolean
    Public iPodAlert As Boolean
    Public iPod As String
    Public RunIt As Boolean
    Public iPodRemoved As Boolean
#End Region

End Module
