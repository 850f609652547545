Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Windows

Public Class Commands

    'Opens the palette; its load lists the corridors of the active drawing
    <CommandMethod("CorridorGapFiller")>
    Public Sub ShowPalette()
        Dim palette As New PaletteSet("Corridor Gap Filler")
        palette.Add("Corridor Gap Filler", New UCCorridroGapFiller())
        palette.Visible = True
    End Sub
End Class
