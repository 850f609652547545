' Stand-in for Civil 3D: the Civil document and its corridors.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.Civil.DatabaseServices

Namespace Autodesk.Civil.ApplicationServices

    Public NotInheritable Class CivilApplication
        Public Shared ReadOnly Property ActiveDocument As CivilDocument
            Get
                Dim doc = Application.DocumentManager.MdiActiveDocument
                Return If(doc Is Nothing, Nothing, New CivilDocument(doc.Database))
            End Get
        End Property
    End Class

    Public Class CivilDocument
        Private ReadOnly db As Database

        Friend Sub New(db As Database)
            Me.db = db
        End Sub

        ''' <summary>
        ''' Yields an id for every object of the drawing, whether or not it is a corridor, whereas
        ''' Civil 3D's collection holds only corridors.
        ''' </summary>
        Public ReadOnly Property CorridorCollection As IEnumerable(Of ObjectId)
            Get
                Return db.Objects.Select(Function(obj, i) New ObjectId With {.Index = i})
            End Get
        End Property
    End Class

End Namespace

Namespace Autodesk.Civil.DatabaseServices

    Public Class Corridor
        Inherits DBObject
        Public Property Name As String
        Public ReadOnly Property Baselines As New List(Of Baseline)
        'The stations of the last Rebuild; Nothing before it
        Friend RebuiltStations As List(Of Double)

        ''' <summary>
        ''' Records the stations of all regions in baseline order instead of rebuilding the
        ''' corridor's geometry, which is what Civil 3D's Rebuild does.
        ''' </summary>
        Public Sub Rebuild()
            If Not IsWriteEnabled Then Throw New InvalidOperationException("The corridor is not open for write.")
            RebuiltStations = Regions().SelectMany(Function(r) r.Stations).ToList()
        End Sub

        Private Function Regions() As List(Of BaselineRegion)
            Return Baselines.SelectMany(Function(b) b.BaselineRegions).ToList()
        End Function

        Friend Overrides Function Saved() As Action
            Dim kept = Regions().ToDictionary(Function(r) r, Function(r) r.Stations.ToList())
            Dim rebuilt = RebuiltStations
            Return Sub()
                       For Each pair In kept
                           pair.Key.Stations.Clear()
                           pair.Key.Stations.AddRange(pair.Value)
                       Next
                       RebuiltStations = rebuilt
                   End Sub
        End Function
    End Class

    Public Class Baseline
        Public ReadOnly Property BaselineRegions As New List(Of BaselineRegion)
    End Class

    Public Class BaselineRegion
        Public Property StartStation As Double
        Public Property EndStation As Double
        Friend ReadOnly Stations As New List(Of Double)

        'Throws when the station lies outside the region
        Public Sub AddStation(station As Double, description As String)
            If station < StartStation OrElse station > EndStation Then Throw New ArgumentOutOfRangeException(NameOf(station))
            Stations.Add(station)
        End Sub
    End Class

End Namespace
