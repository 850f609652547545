Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.Civil.ApplicationServices

Public Module C3DFunctions
    Public AcadDoc As Document
    Public CivilDoc As CivilDocument
    Public m_tm As TransactionManager

    'Takes the active drawing, its Civil document and its transaction manager; False when no drawing is open
    Public Function GetBaseObjects() As Boolean
        AcadDoc = Application.DocumentManager.MdiActiveDocument
        If AcadDoc Is Nothing Then Return False
        CivilDoc = CivilApplication.ActiveDocument
        m_tm = AcadDoc.Database.TransactionManager
        Return True
    End Function
End Module
