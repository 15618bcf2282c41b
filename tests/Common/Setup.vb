Imports System.Net

''' <summary>
''' Test data beside the program (data\ under Application.StartupPath) and the catalogue
''' stand-in, started once on a free port with a copy of stubs/ that tests may edit.
''' </summary>
Public Module Setup
    Private ReadOnly repo As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", ".."))
    Private ReadOnly shippedConfig As String() = File.ReadAllLines(Path.Combine(repo, "data", "soConfig.cfg"))
    Public ReadOnly Stubs As String = Path.Combine(Path.GetTempPath(), "so-tests-" & Diagnostics.Process.GetCurrentProcess().Id)
    Private started As Boolean

    Public ReadOnly Property DataDir As String
        Get
            Return Path.Combine(Application.StartupPath, "data")
        End Get
    End Property

    ''' <summary>Closes every window, restores the shipped config, empties data\series and the catalogue copy.</summary>
    Public Sub Reset()
        If Not started Then
            started = True
            Dim listener = CatalogueStandIn.StandIn.Start(0)
            WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & CType(listener.LocalEndpoint, IPEndPoint).Port)
        End If
        Gui.Run(Sub()
                    For Each p In GetType(SeriesOrganizer3._6rc.My.MyProject.MyForms).GetProperties().Where(Function(x) GetType(Form).IsAssignableFrom(x.PropertyType))
                        p.SetValue(Forms, Nothing)
                    Next
                End Sub)
        Gui.Messages.Clear()
        Gui.Answer = DialogResult.OK
        File.WriteAllLines(Path.Combine(DataDir, "soConfig.cfg"), shippedConfig)
        If Directory.Exists(Path.Combine(DataDir, "series")) Then Directory.Delete(Path.Combine(DataDir, "series"), True)
        Directory.CreateDirectory(Path.Combine(DataDir, "series"))
        If Directory.Exists(Stubs) Then Directory.Delete(Stubs, True)
        Directory.CreateDirectory(Path.Combine(Stubs, "catalogue"))
        For Each f In Directory.GetFiles(Path.Combine(repo, "stubs", "catalogue"))
            File.Copy(f, Path.Combine(Stubs, "catalogue", Path.GetFileName(f)))
        Next
        File.Copy(Path.Combine(repo, "stubs", "lastversion.txt"), Path.Combine(Stubs, "lastversion.txt"))
        CatalogueStandIn.StandIn.DataFolder = Stubs
        Environment.CurrentDirectory = Stubs
    End Sub

    Public Sub SetConfig(line As Integer, value As String)
        Dim lines = File.ReadAllLines(Path.Combine(DataDir, "soConfig.cfg"))
        lines(line - 1) = value
        File.WriteAllLines(Path.Combine(DataDir, "soConfig.cfg"), lines)
    End Sub

    Public Function Config(line As Integer) As String
        Return File.ReadAllLines(Path.Combine(DataDir, "soConfig.cfg"))(line - 1)
    End Function

    ''' <summary>Line n of the shipped English language file.</summary>
    Public Function Lang(n As Integer) As String
        Return File.ReadAllLines(Path.Combine(DataDir, "lang", "English.txt"))(n - 1)
    End Function

    ''' <summary>A date n days from today, as the catalogue writes it.</summary>
    Public Function Day(n As Integer) As String
        Return Format(Now.AddDays(n), "yyyy-MM-dd")
    End Function

    ''' <summary>
    ''' Writes data\series\id\id.xml through the program's own writer. Episodes are given as
    ''' "season.number:first aired:T|F watched", separated by spaces.
    ''' </summary>
    Public Function AddSerie(id As String, name As String, episodes As String, Optional status As String = "Continuing",
                             Optional arquived As String = "False", Optional airsTime As String = "9:00 PM",
                             Optional lastupdated As String = "1300000000", Optional link1 As String = "") As Serie
        Dim s As New Serie With {.idSerie = id, .SeriesName = name, .Status = status, .arquived = arquived, .Airs_Time = airsTime,
            .Airs_DayOfWeek = "Monday", .Overview = name & " overview", .banner = "", .lastupdated = lastupdated,
            .IMDB_ID = "tt" & id, .userLink1 = link1, .userLink2 = "", .userLink3 = ""}
        For Each ep In episodes.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
            Dim p = ep.Split(":"c)
            s.Episodes.Add(New Episode With {.SeasonNumber = p(0).Split("."c)(0), .EpisodeNumber = p(0).Split("."c)(1), .FirstAired = p(1),
                                             .viewed = (p(2) = "T"), .EpisodeName = "Episode " & p(0), .Overview = "About " & p(0), .lastupdated = "1"})
        Next
        Directory.CreateDirectory(Path.Combine(DataDir, "series", id))
        loadManager.writeSerieToXml(s)
        Return s
    End Function

    Public Function SavedSerie(id As String) As XElement
        Return XElement.Load(Path.Combine(DataDir, "series", id, id & ".xml"))
    End Function

    ''' <summary>The viewed flags of a saved series, in file order, as "TF..".</summary>
    Public Function Viewed(id As String) As String
        Return String.Concat(SavedSerie(id).Elements("Episode").Select(Function(e) If(e.Element("viewed").Value = "True", "T", "F")))
    End Function

    ''' <summary>A width in the designer's units (its characters are 6 pixels wide), in this display's pixels.</summary>
    Public Function Designed(form As Form, width As Integer) As Integer
        Return CInt(width * form.CurrentAutoScaleDimensions.Width / 6)
    End Function

    ''' <summary>Shows the main window as the program starts it, so its Load runs.</summary>
    Public Sub StartProgram()
        Gui.Run(Sub() Forms.frm_main.Show())
    End Sub
End Module
