' Stand-in for AutoCAD's Autodesk.AutoCAD.Runtime and GraphicsInterface: AutoCAD cannot be had here.
Namespace Autodesk.AutoCAD.Runtime

    ''' <summary>Marks a Sub that the host runs when its command name is typed.</summary>
    <AttributeUsage(AttributeTargets.Method)>
    Public Class CommandMethodAttribute
        Inherits Attribute

        Public ReadOnly Property GlobalName As String

        Public Sub New(globalName As String)
            Me.GlobalName = globalName
        End Sub
    End Class

End Namespace

Namespace Autodesk.AutoCAD.GraphicsInterface

    ''' <summary>What a jig draws its preview on; the stand-in has no screen to draw it to.</summary>
    Public Class WorldDraw
    End Class

End Namespace
