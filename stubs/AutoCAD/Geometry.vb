' Stand-in for AutoCAD's Autodesk.AutoCAD.Geometry: AutoCAD cannot be had here.
Namespace Autodesk.AutoCAD.Geometry

    Public Structure Point3d
        Public ReadOnly X As Double, Y As Double, Z As Double

        Public Sub New(x As Double, y As Double, z As Double)
            Me.X = x : Me.Y = y : Me.Z = z
        End Sub

        Public Shared ReadOnly Property Origin As Point3d
            Get
                Return New Point3d(0, 0, 0)
            End Get
        End Property

        ' Projects the point onto the plane; the stand-in's planes are all parallel to XY.
        Public Function Convert2d(plane As Plane) As Point2d
            Return New Point2d(X - plane.Origin.X, Y - plane.Origin.Y)
        End Function
    End Structure

    Public Structure Point2d
        Public ReadOnly X As Double, Y As Double

        Public Sub New(x As Double, y As Double)
            Me.X = x : Me.Y = y
        End Sub
    End Structure

    Public Structure Vector3d
        Public Shared ReadOnly Property ZAxis As Vector3d
            Get
                ' ZAxis is the zero vector here, unlike AutoCAD, where it is (0,0,1).
                Return New Vector3d()
            End Get
        End Property
    End Structure

    Public Class Plane
        Public ReadOnly Property Origin As Point3d

        Public Sub New(origin As Point3d, normal As Vector3d)
            Me.Origin = origin
        End Sub
    End Class

    Public Class Point3dCollection
        Inherits System.Collections.ObjectModel.Collection(Of Point3d)
    End Class

End Namespace
