Imports System.Reflection
Imports Xunit

'The palette as the plug-in's command opens it in the stand-in host, driven as a user would.
Public Class PaletteTests
    Implements IDisposable

    ''' <summary>
    ''' Holds each message box in the order it appeared, so tests can compare the whole list.
    ''' </summary>
    Private ReadOnly messages As New List(Of String)
    ''' <summary>
    ''' A forms timer still ticks inside a modal box's message loop, so it can close the box and let
    ''' PerformClick return.
    ''' </summary>
    Private WithEvents closer As New Timer With {.Interval = 50, .Enabled = True}

    'Records each message box as "caption: text" and closes it
    Private Sub CloseMessages(sender As Object, e As EventArgs) Handles closer.Tick
        For Each box In Application.OpenForms.OfType(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
            ' Reads the text from a non-public field by reflection, so this depends on that form's
            ' inner layout.
            messages.Add(box.Text & ": " & box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
            box.Close()
        Next
    End Sub

    Private Function Open(ParamArray corridors As String()) As Form
        Host.OpenDrawing(corridors)
        Host.RunCommand("CorridorGapFiller")
        ' Single fails unless the command opened exactly one window, which is why Dispose closes
        ' every form between tests.
        Return Application.OpenForms.Cast(Of Form)().Single()
    End Function

    Private Function Find(Of T As Control)(palette As Form, name As String) As T
        Return palette.Controls.Find(name, True).Cast(Of T)().Single()
    End Function

    Private Sub Add(palette As Form, corridor As String, distance As String)
        ' The item is picked by its text, so the corridor must match a listed name exactly.
        Find(Of ComboBox)(palette, "CBO_Corridor").SelectedItem = corridor
        Find(Of TextBox)(palette, "TXT_InsertValue").Text = distance
        Find(Of Button)(palette, "BTN_Add").PerformClick()
    End Sub

    Private Function Report() As String()
        ' RemoveEmptyEntries drops the empty entry left by the report's final newline.
        Return Host.Report().Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        closer.Dispose()
        For Each form In Application.OpenForms.Cast(Of Form)().ToList()
            form.Close()
        Next
    End Sub

    <Fact>
    Public Sub CommandOpensPaletteListingCorridors()
        Dim palette = Open("Road A:0-100", "Ramp B:0-40")
        Assert.True(palette.Visible)
        Assert.Equal({"All Corridors", "Road A", "Ramp B"}, Find(Of ComboBox)(palette, "CBO_Corridor").Items.Cast(Of String)())
        ' The distance box starts at 0.01 once the palette loads.
        Assert.Equal("0.01", Find(Of TextBox)(palette, "TXT_InsertValue").Text)
    End Sub

    <Fact>
    Public Sub AddsStationsToAllCorridorsAndSkipsShortRegions()
        Dim palette = Open("Road A:0-100,100-250;0-80", "Ramp B:0-40,40-42")
        Add(palette, "All Corridors", "5")
        ' With distance 5, each region gets a station at its start plus 5: 0-100 gets 5, 100-250
        ' gets 105 and 0-80 gets 5. The 2-long region 40-42 is skipped and stays empty, and the
        ' rebuild lists the stations in region order, giving 5 105 5.
        Assert.Equal({"Road A:0-100 [5],100-250 [105];0-80 [5] rebuilt with [5 105 5]",
                      "Ramp B:0-40 [5],40-42 [] rebuilt with [5]"}, Report())
        Assert.Equal({"Corridor Gap filler - Insertion complete: The extra assemblies are added to the selected corridor(s)"}, messages)
    End Sub

    <Fact>
    Public Sub AddsStationsToTheChosenCorridorOnly()
        Dim palette = Open("Road A:0-100;0-3", "Ramp B:0-40")
        Add(palette, "Ramp B", "5")
        Assert.Equal({"Road A:0-100 [];0-3 [] not rebuilt", "Ramp B:0-40 [5] rebuilt with [5]"}, Report())
        'A region shorter than the distance fails: none of the corridor's stations is kept, and the error is shown
        Add(palette, "Road A", "5")
        ' The report is unchanged because the stub's transaction, disposed without Commit, puts
        ' the stations back.
        Assert.Equal({"Road A:0-100 [];0-3 [] not rebuilt", "Ramp B:0-40 [5] rebuilt with [5]"}, Report())
        ' The first message is the success for Ramp B and the second is the failure for Road A.
        Assert.Equal(2, messages.Count)
        Assert.StartsWith("Corridor Gap filler - Insertion failed: ", messages(1))
    End Sub

    <Fact>
    Public Sub RefusesADistanceThatIsNotNumeric()
        Dim palette = Open("Road A:0-100")
        Add(palette, "All Corridors", "abc")
        Assert.Equal({"Invalid input!!: This field requires a numeric value"}, messages)
        Dim distance = Find(Of TextBox)(palette, "TXT_InsertValue")
        ' The whole text "abc" (start 0, length 3) is left selected for retyping.
        Assert.Equal({0, 3}, {distance.SelectionStart, distance.SelectionLength})
        Assert.Equal({"Road A:0-100 [] not rebuilt"}, Report())
    End Sub

    <Fact>
    Public Sub ListsAndAddsNothingWithoutADrawing()
        Open("Road A:0-100").Close()
        ' With no active drawing, the base objects cannot be taken, so the palette lists nothing
        ' and adding shows no message.
        Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument = Nothing
        Host.RunCommand("CorridorGapFiller")
        Dim palette = Application.OpenForms.Cast(Of Form)().Single()
        Assert.Empty(Find(Of ComboBox)(palette, "CBO_Corridor").Items)
        Add(palette, "All Corridors", "5")
        Assert.Empty(messages)
    End Sub
End Class
