' Stand-in for AutoCAD's Autodesk.AutoCAD.EditorInput: AutoCAD cannot be had here.
' Selection filters run over the model space of the drawing; the command line is standard input.
Imports System.Globalization
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.GraphicsInterface

Namespace Autodesk.AutoCAD.EditorInput

    Public Enum PromptStatus
        [Error] = -5001
        Cancel = -5002
        OK = 5100
    End Enum

    Public Enum SamplerStatus
        OK = 0
        Cancel = 2
    End Enum

    Public Class SelectionFilter
        Friend ReadOnly Items As TypedValue()

        Public Sub New(value As TypedValue())
            Items = value
        End Sub
    End Class

    Public Class SelectionSet
        Private ReadOnly ids As ObjectId()

        Friend Sub New(ids As ObjectId())
            Me.ids = ids
        End Sub

        Public Function GetObjectIds() As ObjectId()
            Return ids
        End Function
    End Class

    Public Class PromptResult
        Public ReadOnly Property Status As PromptStatus

        Friend Sub New(status As PromptStatus)
            Me.Status = status
        End Sub
    End Class

    Public Class PromptSelectionResult
        Inherits PromptResult

        Public ReadOnly Property Value As SelectionSet

        Friend Sub New(status As PromptStatus, value As SelectionSet)
            MyBase.New(status)
            Me.Value = value
        End Sub
    End Class

    Public Class PromptPointResult
        Inherits PromptResult

        Public ReadOnly Property Value As Point3d

        Friend Sub New(status As PromptStatus, value As Point3d)
            MyBase.New(status)
            Me.Value = value
        End Sub
    End Class

    Public Class JigPromptPointOptions
        Public Property Message As String

        Public Sub New(message As String)
            Me.Message = message
        End Sub
    End Class

    ''' <summary>The command line as a jig sees it: a point is typed as "x,y" or "x,y,z"; an empty
    ''' line or the end of input cancels.</summary>
    Public Class JigPrompts
        Public Function AcquirePoint(options As JigPromptPointOptions) As PromptPointResult
            Do
                Console.Write(options.Message)
                Dim line = Console.ReadLine()
                If String.IsNullOrWhiteSpace(line) Then Return New PromptPointResult(PromptStatus.Cancel, Nothing)
                Dim parts = line.Split(","c)
                Dim c(2) As Double
                Dim ok = parts.Length = 2 OrElse parts.Length = 3
                For i = 0 To parts.Length - 1
                    ok = ok AndAlso Double.TryParse(parts(i).Trim(), NumberStyles.Float, CultureInfo.InvariantCulture, c(i))
                Next
                If ok Then Return New PromptPointResult(PromptStatus.OK, New Point3d(c(0), c(1), c(2)))
                Console.WriteLine("Point or option keyword required.")
            Loop
        End Function
    End Class

    Public MustInherit Class Jig
        Protected Friend MustOverride Function Sampler(prompts As JigPrompts) As SamplerStatus
    End Class

    Public MustInherit Class DrawJig
        Inherits Jig

        Protected Friend MustOverride Function WorldDraw(draw As WorldDraw) As Boolean
    End Class

    Public Class Editor
        Private ReadOnly database As Database

        Friend Sub New(database As Database)
            Me.database = database
        End Sub

        ''' <summary>The model-space entities, not erased, that meet every item of the filter.</summary>
        Public Function SelectAll(filter As SelectionFilter) As PromptSelectionResult
            Dim found As New List(Of ObjectId)
            For Each id As ObjectId In DirectCast(database.CurrentSpaceId.Target, BlockTableRecord)
                Dim ent = DirectCast(id.Target, Entity)
                If Not ent.IsErased AndAlso Meets(ent, filter.Items, 0, "and") Then found.Add(id)
            Next
            If found.Count = 0 Then Return New PromptSelectionResult(PromptStatus.Error, Nothing)
            Return New PromptSelectionResult(PromptStatus.OK, New SelectionSet(found.ToArray()))
        End Function

        ' Evaluates the items from index i up to the operator that closes the group.
        Private Shared Function Meets(ent As Entity, items As TypedValue(), ByRef i As Integer, mode As String) As Boolean
            Dim result = (mode = "and")
            Do While i < items.Length
                Dim item = items(i)
                i += 1
                Dim one As Boolean
                If item.TypeCode = DxfCode.Operator Then
                    Dim op = CStr(item.Value).Trim().ToLowerInvariant()
                    If op.EndsWith(">") Then Exit Do
                    ' A group opened with <not or <xor starts false and is folded with And, so it
                    ' never matches, unlike AutoCAD, which negates or exclusive-ors such a group.
                    one = Meets(ent, items, i, op.TrimStart("<"c))
                Else
                    one = MeetsOne(ent, item)
                End If
                result = If(mode = "or", result OrElse one, result AndAlso one)
            Loop
            Return result
        End Function

        Private Shared Function MeetsOne(ent As Entity, item As TypedValue) As Boolean
            Dim text = CStr(item.Value)
            Select Case item.TypeCode
                Case DxfCode.Start
                    For Each name In text.Split(","c)
                        If String.Equals(name.Trim(), ent.DxfName, StringComparison.OrdinalIgnoreCase) Then Return True
                    Next
                    Return False
                Case DxfCode.LayerName
                    ' Names are compared whole here, unlike AutoCAD, where filter strings are
                    ' wildcard patterns, so "A*" or "0,WALLS" matches layers there but not here.
                    Return String.Equals(text, ent.Layer, StringComparison.OrdinalIgnoreCase)
                Case DxfCode.BlockName
                    Dim block = TryCast(ent, BlockReference)
                    Return block IsNot Nothing AndAlso String.Equals(text, block.Name, StringComparison.OrdinalIgnoreCase)
                Case DxfCode.ExtendedDataRegAppName
                    Return ent.GetXDataForApplication(text) IsNot Nothing
            End Select
            ' Any other group code, such as a color, never matches here, while AutoCAD filters on
            ' it.
            Return False
        End Function

        ''' <summary>Runs the jig's sampler once on the command line; a point given ends the drag.</summary>
        Public Function Drag(jig As Jig) As PromptResult
            ' AutoCAD calls the sampler and WorldDraw again on every cursor move; here WorldDraw
            ' runs once, only after an OK sample.
            If jig.Sampler(New JigPrompts()) = SamplerStatus.Cancel Then Return New PromptResult(PromptStatus.Cancel)
            Dim drawing = TryCast(jig, DrawJig)
            If drawing IsNot Nothing Then drawing.WorldDraw(New WorldDraw())
            Return New PromptResult(PromptStatus.OK)
        End Function
    End Class

End Namespace
