''' <summary>
''' Holds one series' data in public fields, episodes in an untyped list, and orders series by
''' SeriesName so sorting them sorts by name.
''' </summary>
Public Class Serie : Implements IComparable

    Public idSerie As String
    Public Airs_DayOfWeek As String
    Public Airs_Time As String
    Public Overview As String
    Public SeriesName As String
    Public Status As String
    Public banner As String
    Public lastupdated As String
    Public arquived As String
    Public IMDB_ID As String
    Public userLink1 As String
    Public userLink2 As String
    Public userLink3 As String
    Public Episodes As New ArrayList

    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        ' DirectCast throws on any non-Serie argument, so sorted lists must hold only Serie
        ' objects.
        Dim other As Serie = DirectCast(obj, Serie)
        If Me.SeriesName < other.SeriesName Then
            Return -1

        ElseIf Me.SeriesName = other.SeriesName Then
            Return 0

        Else ' Me > other
            Return 1

        End If
    End Function


End Class
