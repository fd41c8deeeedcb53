Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.GraphicsInterface

''' <summary>
''' Asks for the insertion point of the table that Form2.Button2 draws. A given point goes to
''' VRATI_TOCKU_ISKOPA and sets IDENTIFIKATOR_ISKOP to 1; a cancel leaves IDENTIFIKATOR_ISKOP at 0.
''' </summary>
Public Class ISkop_DrawJig
    Inherits DrawJig

    Private tocka As Point3d

    Public Sub StartJig()
        Dim rezultat As PromptResult = Application.DocumentManager.MdiActiveDocument.Editor.Drag(Me)
        If rezultat.Status = PromptStatus.OK Then
            VRATI_TOCKU_ISKOPA = tocka
            IDENTIFIKATOR_ISKOP = 1
        End If
    End Sub

    Protected Overrides Function Sampler(prompts As JigPrompts) As SamplerStatus
        Dim rezultat As PromptPointResult = prompts.AcquirePoint(New JigPromptPointOptions(vbLf & "Odaberite točku umetanja tablice: "))
        If rezultat.Status <> PromptStatus.OK Then Return SamplerStatus.Cancel
        tocka = rezultat.Value
        Return SamplerStatus.OK
    End Function

    Protected Overrides Function WorldDraw(draw As WorldDraw) As Boolean
        Return True
    End Function
End Class
