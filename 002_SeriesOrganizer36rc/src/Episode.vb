''' <summary>
''' Holds one episode's fields as plain strings, plus a Boolean viewed flag.
''' </summary>
Public Class Episode
    Public EpisodeNumber As String
    Public EpisodeName As String
    Public SeasonNumber As String
    Public lastupdated As String
    Public Overview As String
    Public viewed As Boolean
    Public FirstAired As String
End Class
