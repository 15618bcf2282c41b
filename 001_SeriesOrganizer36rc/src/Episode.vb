''' <summary>
''' Holds one episode's details as public text fields, plus a Boolean viewed flag.
''' </summary>
Public Class Episode

    Public SeasonNumber As String
    Public EpisodeNumber As String
    Public EpisodeName As String
    Public FirstAired As String
    Public Overview As String
    Public lastupdated As String
    Public viewed As Boolean

End Class
