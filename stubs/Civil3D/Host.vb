' Stand-in for Civil 3D: the host's part. It opens a drawing with the corridors given on the
' command line, loads CorridorGapFiller.dll as NETLOAD does, runs the command named first and,
' when its windows are closed, prints each corridor with its stations.
' Usage: Civil3D.exe COMMAND "Road A:0-100,100-250;0-80" "Ramp B:0-40"
Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.Civil.DatabaseServices

Public Module Host

    Sub Main(args As String())
        OpenDrawing(args.Skip(1).ToArray())
        RunCommand(args(0))
        If System.Windows.Forms.Application.OpenForms.Count > 0 Then
            System.Windows.Forms.Application.Run(System.Windows.Forms.Application.OpenForms(0))
        End If
        Console.Write(Report())
    End Sub

    'One corridor an argument: its name, ":", then its baselines separated by ";",
    'each a list of regions "start-end" separated by ","
    Public Sub OpenDrawing(ParamArray corridors As String())
        Dim doc As New Document
        For Each argument In corridors
            Dim colon = argument.LastIndexOf(":"c)
            Dim corridor As New Corridor With {.Name = argument.Substring(0, colon)}
            For Each baselineText In argument.Substring(colon + 1).Split(";"c)
                Dim line As New Baseline
                For Each region In baselineText.Split(","c)
                    Dim ends = region.Split("-"c).Select(Function(s) Double.Parse(s, CultureInfo.InvariantCulture)).ToArray()
                    line.BaselineRegions.Add(New BaselineRegion With {.StartStation = ends(0), .EndStation = ends(1)})
                Next
                corridor.Baselines.Add(line)
            Next
            doc.Database.Objects.Add(corridor)
        Next
        Application.DocumentManager.MdiActiveDocument = doc
    End Sub

    Public Sub RunCommand(name As String)
        Dim plugin = Assembly.LoadFrom(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "CorridorGapFiller.dll"))
        Dim command = plugin.GetTypes().SelectMany(Function(t) t.GetMethods()).First(
            Function(m) String.Equals(m.GetCustomAttribute(Of CommandMethodAttribute)()?.GlobalName, name, StringComparison.OrdinalIgnoreCase))
        command.Invoke(If(command.IsStatic, Nothing, Activator.CreateInstance(command.DeclaringType)), Nothing)
    End Sub

    'A line a corridor: its regions with their stations, then the stations it was last rebuilt with
    Public Function Report() As String
        Dim lines = From corridor As Corridor In Application.DocumentManager.MdiActiveDocument.Database.Objects
                    Select corridor.Name & ":" & String.Join(";", corridor.Baselines.Select(
                        Function(b) String.Join(",", b.BaselineRegions.Select(
                            Function(r) $"{Numbers(r.StartStation)}-{Numbers(r.EndStation)} [{Numbers(r.Stations)}]")))) &
                        If(corridor.RebuiltStations Is Nothing, " not rebuilt", $" rebuilt with [{Numbers(corridor.RebuiltStations)}]")
        Return String.Join(Environment.NewLine, lines) & Environment.NewLine
    End Function

    Private Function Numbers(ParamArray stations As Double()) As String
        Return String.Join(" ", stations.Select(Function(s) s.ToString(CultureInfo.InvariantCulture)))
    End Function

    Private Function Numbers(stations As List(Of Double)) As String
        Return Numbers(stations.ToArray())
    End Function

End Module
