' Stand-in for Civil 3D: a palette set, a window titled with its name that shows the control added to it.
Namespace Autodesk.AutoCAD.Windows

    Public Class PaletteSet
        Inherits Form

        Public Sub New(name As String)
            Text = name
        End Sub

        Public Sub Add(name As String, control As Control)
            ClientSize = control.Size
            control.Dock = DockStyle.Fill
            Controls.Add(control)
        End Sub
    End Class

End Namespace
