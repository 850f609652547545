' Adds a station to every baseline region of one chosen corridor, or of all corridors, in a Civil
' 3D drawing, then rebuilds those corridors. The load handler fills the combo box with "All
' Corridors" and each corridor name, and sets a default offset. The click handler first checks
' that the offset text is numeric and that C3DFunctions.GetBaseObjects succeeds. It then commits
' the added stations in one locked transaction and rebuilds in a second one, so each stage reports
' its own failure.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.Civil
Imports Autodesk.Civil.DatabaseServices

Public Class UCCorridroGapFiller


    ''' <summary>
    ''' The whole handler sits in an outer Try whose Catch is empty, so any error not caught by an
    ''' inner Try ends the click without a message.
    ''' </summary>
    Private Sub BTN_Add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Add.Click
        Dim NewStation As Double
        Dim CorridorObject As Corridor
        Try
            If ControleerNumerischVeld(TXT_InsertValue) = True AndAlso C3DFunctions.GetBaseObjects() = True Then
                ' The document lock is held around the transaction so this control's event can
                ' write to the drawing database.
                Using doclock As DocumentLock = C3DFunctions.AcadDoc.LockDocument() 'activate the document
                Using myT As Transaction = C3DFunctions.m_tm.StartTransaction()
                    ' The literal "All Corridors" must match the first combo entry added at load;
                    ' a corridor given exactly that name would be handled as the all-corridors
                    ' choice.
                    If CBO_Corridor.SelectedItem = "All Corridors" Then
                        Try
                            For Each objId As ObjectId In C3DFunctions.CivilDoc.CorridorCollection
                                CorridorObject = C3DFunctions.m_tm.GetObject(objId, OpenMode.ForRead)
                                If CorridorObject IsNot Nothing Then
                                    'upgrade the corridor to an open object
                                    CorridorObject.UpgradeOpen()
                                    For Each CBLine As Baseline In CorridorObject.Baselines
                                        For Each BReg As BaselineRegion In CBLine.BaselineRegions
                                            Try
                                                ' The offset text is converted to Double implicitly
                                                ' when added: a region starting at station 100 with
                                                ' the default "0.01" gets a station at 100.01.
                                                NewStation = BReg.StartStation + TXT_InsertValue.Text
                                                ' A failure on one region is swallowed here, so the
                                                ' other regions and corridors still get their
                                                ' stations and the transaction is still committed.
                                                BReg.AddStation(NewStation, "Corridor Gap Filler")
                                            Catch ex As Exception
                                            End Try
                                        Next BReg
                                    Next CBLine
                                End If
                            Next objId
                            myT.Commit()
                        Catch ex As Exception
                            MsgBox(ex.Message, MsgBoxStyle.Critical, "Corridor Gap filler - Insertion failed")
                            ' Leaving here disposes the transaction without Commit, so every
                            ' station added in this pass is discarded and the rebuild below is
                            ' skipped.
                            Exit Sub
                        End Try
                    Else
                        Try
                            For Each objId As ObjectId In C3DFunctions.CivilDoc.CorridorCollection
                                CorridorObject = C3DFunctions.m_tm.GetObject(objId, OpenMode.ForRead)
                                If CorridorObject.Name = CBO_Corridor.SelectedItem Then
                                    'upgrade the corridor to an open object
                                    CorridorObject.UpgradeOpen()
                                    For Each CBLine As Baseline In CorridorObject.Baselines
                                        For Each BReg As BaselineRegion In CBLine.BaselineRegions
                                            ' Here there is no per-region Try, so one failing
                                            ' region ends the loop before Commit, no station on
                                            ' this corridor is kept and the error is shown.
                                            NewStation = BReg.StartStation + TXT_InsertValue.Text
                                            BReg.AddStation(NewStation, "Corridor Gap Filler")
                                        Next BReg
                                    Next CBLine
                                    ' Only the first corridor whose name matches is edited.
                                    Exit For
                                End If
                            Next objId
                            myT.Commit()
                        Catch ex As Exception
                            MsgBox(ex.Message, MsgBoxStyle.Critical, "Corridor Gap filler - Insertion failed")
                            Exit Sub
                        End Try
                    End If
                End Using 'release transaction

                End Using 'release the documentlock
            ' The rebuild runs in its own lock and transaction after the station transaction has
            ' been committed, so a rebuild error shows "Rebuild failed" while the added stations
            ' stay in the drawing.
            Try
                Using doclock As DocumentLock = C3DFunctions.AcadDoc.LockDocument() 'activate the document
                Using myT As Transaction = C3DFunctions.m_tm.StartTransaction()
                    'Rebuild corridor
                    For Each objId As ObjectId In C3DFunctions.CivilDoc.CorridorCollection
                        CorridorObject = C3DFunctions.m_tm.GetObject(objId, OpenMode.ForRead)
                        If CBO_Corridor.SelectedItem = "All Corridors" Then
                            'upgrade the corridor to an open object
                            CorridorObject.UpgradeOpen()
                            'rebuild the corridor model based on the given parameters
                            CorridorObject.Rebuild()
                        ElseIf CorridorObject.Name = CBO_Corridor.SelectedItem Then
                            'upgrade the corridor to an open object
                            CorridorObject.UpgradeOpen()
                            'rebuild the corridor model based on the given parameters
                            CorridorObject.Rebuild()
                            Exit For
                        End If
                    Next objId
                    myT.Commit()
                End Using 'release transaction
                End Using 'release the documentlock
                ' This message appears whenever the rebuild transaction commits, even if no
                ' corridor name matched.
                MsgBox("The extra assemblies are added to the selected corridor(s)", MsgBoxStyle.Information, "Corridor Gap filler - Insertion complete")
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, "Corridor Gap filler - Rebuild failed")
            End Try
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Returns True when the text is numeric. Otherwise it warns, focuses the box and selects all
    ''' of its text so the user can type over it, then returns False.
    ''' </summary>
    Public Function ControleerNumerischVeld(ByVal tekstveld As TextBox) As Boolean
        If Not IsNumeric(tekstveld.Text) Then
            MsgBox("This field requires a numeric value", MsgBoxStyle.Information, "Invalid input!!")

            tekstveld.Focus()
            tekstveld.SelectionStart = 0
            tekstveld.SelectionLength = Len(tekstveld.Text)
            Return False
        Else
            Return True
        End If
    End Function

    'Initializes the combo box and the insert variable
    Private Sub UCXtraAssemblies_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' The default offset is set before the corridor lookup, so it shows even when loading the
        ' list fails.
        TXT_InsertValue.Text = "0.01"
        Dim CorridorObject As Corridor
        Try
            If C3DFunctions.GetBaseObjects() = True Then
                CBO_Corridor.Items.Clear()
                CBO_Corridor.Items.Add("All Corridors")
                ' The transaction only reads corridor names and is disposed without Commit. The
                ' list is filled once on load, so corridors added later do not appear until the
                ' control loads again.
                Using myT As Transaction = C3DFunctions.m_tm.StartTransaction()
                    For Each objId As ObjectId In C3DFunctions.CivilDoc.CorridorCollection
                        CorridorObject = C3DFunctions.m_tm.GetObject(objId, OpenMode.ForRead)
                        CBO_Corridor.Items.Add(CorridorObject.Name)
                    Next objId
                End Using 'release transaction
            End If
        Catch ex As Exception
            MsgBox("An error occured while reading the corridor information")
        End Try
    End Sub
End Class
