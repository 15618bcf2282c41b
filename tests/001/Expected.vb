''' <summary>What differs in program 001.</summary>
Public Module Expected
    Public Const DownloadPage As String = "http://vendor.example/series-organizer.html"
End Module
