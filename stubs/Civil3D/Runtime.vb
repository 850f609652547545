' Stand-in for Civil 3D: the attribute that names a plug-in's command.
Namespace Autodesk.AutoCAD.Runtime

    <AttributeUsage(AttributeTargets.Method)>
    Public Class CommandMethodAttribute
        Inherits Attribute
        Public ReadOnly Property GlobalName As String

        Public Sub New(globalName As String)
            Me.GlobalName = globalName
        End Sub
    End Class

End Namespace
