' Stand-in for Civil 3D: the active drawing and its lock.
Imports Autodesk.AutoCAD.DatabaseServices

Namespace Autodesk.AutoCAD.ApplicationServices

    Public NotInheritable Class Application
        Public Shared ReadOnly Property DocumentManager As New DocumentCollection
    End Class

    Public Class DocumentCollection
        Public Property MdiActiveDocument As Document
    End Class

    Public Class Document
        Public ReadOnly Property Database As New Database

        Public Function LockDocument() As DocumentLock
            Return New DocumentLock
        End Function
    End Class

    Public Class DocumentLock
        Implements IDisposable

        ''' <summary>
        ''' Disposing releases nothing, because this stub's lock never locks the drawing, unlike
        ''' AutoCAD's.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
