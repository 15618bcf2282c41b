''' <summary>What differs in program 002.</summary>
Public Module Expected
    Public Const DownloadPage As String = "http://seriesorganizer.example/series-organizer.html"
End Module
