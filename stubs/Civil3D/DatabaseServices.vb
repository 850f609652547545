' Stand-in for Civil 3D: a drawing's objects, opened and changed in transactions.
Namespace Autodesk.AutoCAD.DatabaseServices

    Public Enum OpenMode
        ForRead
    End Enum

    Public Structure ObjectId
        Friend Index As Integer
    End Structure

    Public MustInherit Class DBObject
        Friend IsWriteEnabled As Boolean

        Public Sub UpgradeOpen()
            IsWriteEnabled = True
        End Sub

        'Returns what puts the object back as it is now
        Friend MustOverride Function Saved() As Action
    End Class

    Public Class Database
        Friend ReadOnly Objects As New List(Of DBObject)
        Public ReadOnly Property TransactionManager As New TransactionManager(Me)
    End Class

    Public Class TransactionManager
        Private ReadOnly db As Database
        Friend Top As Transaction

        Friend Sub New(db As Database)
            Me.db = db
        End Sub

        ''' <summary>
        ''' Replaces any open transaction instead of nesting, as AutoCAD's manager would.
        ''' </summary>
        Public Function StartTransaction() As Transaction
            Top = New Transaction(Me)
            Return Top
        End Function

        ''' <summary>
        ''' The mode is ignored, so the object stays read-only until UpgradeOpen, whereas AutoCAD
        ''' opens it for write when asked to.
        ''' </summary>
        Public Function GetObject(id As ObjectId, mode As OpenMode) As DBObject
            Dim obj = db.Objects(id.Index)
            Top.Opened(obj)
            Return obj
        End Function
    End Class

    'Disposed without Commit, it puts back every object it opened as it was
    Public Class Transaction
        Implements IDisposable
        Private ReadOnly manager As TransactionManager
        Private ReadOnly restores As New Dictionary(Of DBObject, Action)
        Private committed As Boolean

        Friend Sub New(manager As TransactionManager)
            Me.manager = manager
        End Sub

        Friend Sub Opened(obj As DBObject)
            If Not restores.ContainsKey(obj) Then restores(obj) = obj.Saved()
        End Sub

        Public Sub Commit()
            committed = True
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            For Each pair In restores
                If Not committed Then pair.Value.Invoke()
                pair.Key.IsWriteEnabled = False
            Next
            manager.Top = Nothing
        End Sub
    End Class

End Namespace
