' Stand-in for AutoCAD's Autodesk.AutoCAD.DatabaseServices: AutoCAD cannot be had here.
' A real in-memory drawing: objects, model space, registered applications, XData and
' transactions that roll back what they changed unless they are committed.
Imports System.Collections
Imports System.Reflection
Imports Autodesk.AutoCAD.Geometry

Namespace Autodesk.AutoCAD.DatabaseServices

    Public Enum OpenMode
        ForRead = 0
        ForWrite = 1
    End Enum

    Public Enum DxfCode
        [Operator] = -4
        Start = 0
        BlockName = 2
        LayerName = 8
        ExtendedDataAsciiString = 1000
        ExtendedDataRegAppName = 1001
        ExtendedDataAppId = 1001
    End Enum

    Public Enum TextHorizontalMode
        TextLeft = 0
        TextCenter = 1
        TextRight = 2
    End Enum

    Public Enum TextVerticalMode
        TextBottom = 1
        TextVerticalMid = 2
    End Enum

    Public Structure TypedValue
        Public ReadOnly Property TypeCode As Short
        Public ReadOnly Property Value As Object

        Public Sub New(typeCode As Integer, value As Object)
            Me.TypeCode = CShort(typeCode)
            Me.Value = value
        End Sub
    End Structure

    Public Class ResultBuffer
        Implements IEnumerable

        Private ReadOnly items As New List(Of TypedValue)

        Public Sub New(ParamArray values As TypedValue())
            items.AddRange(values)
        End Sub

        Public Sub Add(value As TypedValue)
            items.Add(value)
        End Sub

        Public Function AsArray() As TypedValue()
            Return items.ToArray()
        End Function

        Public Function GetEnumerator() As ResultBufferEnumerator
            Return New ResultBufferEnumerator(items.ToArray())
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class ResultBufferEnumerator
        Implements IEnumerator

        Private ReadOnly items As TypedValue()
        Private position As Integer = -1

        Friend Sub New(items As TypedValue())
            Me.items = items
        End Sub

        Public ReadOnly Property Current As TypedValue
            Get
                Return items(position)
            End Get
        End Property

        Private ReadOnly Property Current1 As Object Implements IEnumerator.Current
            Get
                Return Current
            End Get
        End Property

        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            position += 1
            Return position < items.Length
        End Function

        Public Sub Reset() Implements IEnumerator.Reset
            position = -1
        End Sub
    End Class

    Public Structure ObjectId
        Friend ReadOnly Target As DBObject

        Friend Sub New(target As DBObject)
            Me.Target = target
        End Sub
    End Structure

    Public Class ObjectIdCollection
        Inherits System.Collections.ObjectModel.Collection(Of ObjectId)

        Public Sub New()
        End Sub

        Public Sub New(ids As ObjectId())
            MyBase.New(New List(Of ObjectId)(ids))
        End Sub
    End Class

    Public MustInherit Class DBObject
        Implements IDisposable

        Friend Db As Database
        Private xdataItems As New List(Of TypedValue)
        Private erased As Boolean

        Public ReadOnly Property ObjectId As ObjectId
            Get
                Return If(Db Is Nothing, Nothing, New ObjectId(Me))
            End Get
        End Property

        Public ReadOnly Property IsErased As Boolean
            Get
                Return erased
            End Get
        End Property

        ''' <summary>All XData. Setting it replaces only the applications (1001) named in the
        ''' buffer; an application given with no values loses its XData.</summary>
        Public Property XData As ResultBuffer
            Get
                Return If(xdataItems.Count = 0, Nothing, New ResultBuffer(xdataItems.ToArray()))
            End Get
            Set(value As ResultBuffer)
                ' Names are not checked against the RegAppTable in this stub; AutoCAD throws for
                ' xdata whose application is not registered.
                Dim groups = SplitByApp(value.AsArray())
                For Each group In groups
                    RemoveApp(CStr(group(0).Value))
                    If group.Count > 1 Then xdataItems.AddRange(group)
                Next
            End Set
        End Property

        Public Function GetXDataForApplication(applicationName As String) As ResultBuffer
            For Each group In SplitByApp(xdataItems.ToArray())
                If String.Equals(CStr(group(0).Value), applicationName, StringComparison.OrdinalIgnoreCase) Then Return New ResultBuffer(group.ToArray())
            Next
            Return Nothing
        End Function

        Private Sub RemoveApp(applicationName As String)
            Dim kept As New List(Of TypedValue)
            For Each group In SplitByApp(xdataItems.ToArray())
                If Not String.Equals(CStr(group(0).Value), applicationName, StringComparison.OrdinalIgnoreCase) Then kept.AddRange(group)
            Next
            xdataItems = kept
        End Sub

        Private Shared Function SplitByApp(items As TypedValue()) As List(Of List(Of TypedValue))
            Dim groups As New List(Of List(Of TypedValue))
            For Each item In items
                If item.TypeCode = DxfCode.ExtendedDataRegAppName Then groups.Add(New List(Of TypedValue))
                If groups.Count > 0 Then groups(groups.Count - 1).Add(item)
            Next
            Return groups
        End Function

        Public Sub UpgradeOpen()
            If Db IsNot Nothing AndAlso Db.TransactionManager.TopTransaction IsNot Nothing Then Db.TransactionManager.TopTransaction.Remember(Me)
        End Sub

        Public Sub [Erase]()
            UpgradeOpen()
            erased = True
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

        ''' <summary>Copies every field of one object onto another, collections as new copies, so
        ''' that a transaction can keep and give back an object's state.</summary>
        Friend Shared Sub CopyState(source As DBObject, target As DBObject)
            Dim t As Type = source.GetType()
            Do While t IsNot GetType(Object)
                For Each f In t.GetFields(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly)
                    Dim v As Object = f.GetValue(source)
                    If TypeOf v Is ICollection AndAlso Not TypeOf v Is Array Then v = Activator.CreateInstance(f.FieldType, v)
                    f.SetValue(target, v)
                Next
                t = t.BaseType
            Loop
        End Sub

        Friend Function Snapshot() As DBObject
            Dim copy = DirectCast(MemberwiseClone(), DBObject)
            CopyState(Me, copy)
            Return copy
        End Function
    End Class

    Public MustInherit Class Entity
        Inherits DBObject

        Friend Owner As BlockTableRecord
        ''' <summary>
        ''' Any layer name is accepted here; AutoCAD throws when no such layer exists in the
        ''' drawing.
        ''' </summary>
        Public Property Layer As String = "0"
        Public Property ColorIndex As Integer = 256
        Public Property Visible As Boolean = True

        Friend MustOverride ReadOnly Property DxfName As String

        Public Sub SetDatabaseDefaults(database As Database)
            ' This stub sets fixed values; AutoCAD takes the drawing's current layer, color and
            ' other defaults.
            Layer = "0"
            ColorIndex = 256
        End Sub
    End Class

    Public Class Line
        Inherits Entity

        Public Property StartPoint As Point3d
        Public Property EndPoint As Point3d

        Public Sub New(pointer1 As Point3d, pointer2 As Point3d)
            StartPoint = pointer1
            EndPoint = pointer2
        End Sub

        Friend Overrides ReadOnly Property DxfName As String = "LINE"
    End Class

    Public Class Circle
        Inherits Entity

        Public Property Center As Point3d
        Public Property Radius As Double

        Friend Overrides ReadOnly Property DxfName As String = "CIRCLE"
    End Class

    Public Class DBText
        Inherits Entity

        Public Property Position As Point3d
        Public Property AlignmentPoint As Point3d
        Public Property TextString As String = ""
        Public Property Height As Double = 0.2
        Public Property Rotation As Double
        Public Property WidthFactor As Double = 1
        Public Property HorizontalMode As TextHorizontalMode
        Public Property VerticalMode As TextVerticalMode

        Friend Overrides ReadOnly Property DxfName As String = "TEXT"
    End Class

    Public Class BlockReference
        Inherits Entity

        Public Property Position As Point3d
        Public ReadOnly Property Name As String

        Public Sub New(position As Point3d, name As String)
            Me.Position = position
            Me.Name = name
        End Sub

        Friend Overrides ReadOnly Property DxfName As String = "INSERT"
    End Class

    Public Class Polyline
        Inherits Entity

        Private ReadOnly points As New List(Of Point2d)
        Private ReadOnly startWidths As New List(Of Double)
        Private ReadOnly endWidths As New List(Of Double)
        Public Property Closed As Boolean
        Public Property Elevation As Double

        Public Sub AddVertexAt(index As Integer, pt As Point2d, bulge As Double, startWidth As Double, endWidth As Double)
            ' The bulge is dropped here, unlike AutoCAD, which keeps it and draws that segment as
            ' an arc.
            points.Insert(index, pt)
            startWidths.Insert(index, startWidth)
            endWidths.Insert(index, endWidth)
        End Sub

        Public ReadOnly Property NumberOfVertices As Integer
            Get
                Return points.Count
            End Get
        End Property

        Public Function GetPoint2dAt(index As Integer) As Point2d
            Return points(index)
        End Function

        Public Function GetStartWidthAt(index As Integer) As Double
            Return startWidths(index)
        End Function

        Public Function GetEndWidthAt(index As Integer) As Double
            Return endWidths(index)
        End Function

        Public Sub SetStartWidthAt(index As Integer, width As Double)
            startWidths(index) = width
        End Sub

        Public Sub SetEndWidthAt(index As Integer, width As Double)
            endWidths(index) = width
        End Sub

        Friend Overrides ReadOnly Property DxfName As String = "LWPOLYLINE"
    End Class

    Public Class BlockTable
        Inherits DBObject

        Private ReadOnly records As New Dictionary(Of String, ObjectId)(StringComparer.OrdinalIgnoreCase)

        Default Public ReadOnly Property Item(name As String) As ObjectId
            Get
                Return records(name)
            End Get
        End Property

        Friend Sub Add(name As String, id As ObjectId)
            records(name) = id
        End Sub
    End Class

    ''' <summary>A block's entities in draw order, the last drawn on top.</summary>
    Public Class BlockTableRecord
        Inherits DBObject
        Implements IEnumerable

        Public Const ModelSpace As String = "*Model_Space"
        Friend ReadOnly Entities As New List(Of ObjectId)
        Public ReadOnly Property DrawOrderTableId As ObjectId

        Friend Sub New(drawOrder As ObjectId)
            DrawOrderTableId = drawOrder
        End Sub

        Public Function AppendEntity(entity As Entity) As ObjectId
            ' An entity already in a database is appended again here; AutoCAD throws for it.
            Dim id = Db.Add(entity)
            entity.Owner = Me
            Entities.Add(id)
            Return id
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            ' Erased entities stay in the list and are enumerated here; AutoCAD's enumeration
            ' leaves them out.
            Return Entities.ToArray().GetEnumerator()
        End Function
    End Class

    Public Class DrawOrderTable
        Inherits DBObject

        Friend Space As BlockTableRecord

        Public Sub MoveToTop(ids As ObjectIdCollection)
            Space.UpgradeOpen()
            For Each id In ids
                If Space.Entities.Remove(id) Then Space.Entities.Add(id)
            Next
        End Sub
    End Class

    Public Class RegAppTable
        Inherits DBObject

        Private ReadOnly names As New List(Of String)

        Public Function Has(name As String) As Boolean
            Return names.Exists(Function(n) String.Equals(n, name, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Function Add(record As RegAppTableRecord) As ObjectId
            ' A duplicate name is accepted here; AutoCAD throws for a name already in the table.
            names.Add(record.Name)
            Return Db.Add(record)
        End Function
    End Class

    Public Class RegAppTableRecord
        Inherits DBObject

        Public Property Name As String
    End Class

    Public Class Database
        Public ReadOnly Property BlockTableId As ObjectId
        Public ReadOnly Property RegAppTableId As ObjectId
        Public ReadOnly Property CurrentSpaceId As ObjectId
        Public ReadOnly Property TransactionManager As New TransactionManager

        Public Sub New()
            Dim blocks As New BlockTable
            BlockTableId = Add(blocks)
            RegAppTableId = Add(New RegAppTable)
            Dim drawOrder As New DrawOrderTable
            Dim model As New BlockTableRecord(Add(drawOrder))
            drawOrder.Space = model
            CurrentSpaceId = Add(model)
            blocks.Add(BlockTableRecord.ModelSpace, CurrentSpaceId)
        End Sub

        Friend Function Add(obj As DBObject) As ObjectId
            If obj.Db Is Nothing Then
                obj.Db = Me
                If TransactionManager.TopTransaction IsNot Nothing Then TransactionManager.TopTransaction.AddNewlyCreatedDBObject(obj, True)
            End If
            Return obj.ObjectId
        End Function
    End Class

    Public Class TransactionManager
        Friend ReadOnly Open As New List(Of Transaction)

        Public Function StartTransaction() As Transaction
            Dim t As New Transaction(Me)
            Open.Add(t)
            Return t
        End Function

        Public ReadOnly Property TopTransaction As Transaction
            Get
                Return If(Open.Count = 0, Nothing, Open(Open.Count - 1))
            End Get
        End Property
    End Class

    ''' <summary>Commit keeps the changes. Dispose without Commit gives every object opened for
    ''' write its state back and takes away the objects that the transaction added; a nested
    ''' transaction rolls back only its own changes, and its committed changes pass to the one
    ''' around it.</summary>
    Public Class Transaction
        Implements IDisposable

        Private ReadOnly manager As TransactionManager
        Private ReadOnly saved As New Dictionary(Of DBObject, DBObject)
        Private ReadOnly added As New List(Of DBObject)
        Private ended As Boolean

        Friend Sub New(manager As TransactionManager)
            Me.manager = manager
        End Sub

        Public Function GetObject(id As ObjectId, mode As OpenMode) As DBObject
            ' An object opened ForRead can still be changed here and is not rolled back; AutoCAD
            ' throws when such an object is modified.
            If mode = OpenMode.ForWrite Then Remember(id.Target)
            ' An erased object is still returned here; AutoCAD's GetObject throws for it unless
            ' erased objects are asked for.
            Return id.Target
        End Function

        Friend Sub Remember(obj As DBObject)
            If Not ended AndAlso Not saved.ContainsKey(obj) AndAlso Not added.Contains(obj) Then saved(obj) = obj.Snapshot()
        End Sub

        Public Sub AddNewlyCreatedDBObject(obj As DBObject, add As Boolean)
            ' The add argument is ignored here; in AutoCAD, False takes the object back out of the
            ' transaction.
            If Not ended AndAlso Not added.Contains(obj) Then added.Add(obj)
        End Sub

        Public Sub Commit()
            If ended Then Return
            ended = True
            Dim index = manager.Open.IndexOf(Me)
            manager.Open.Remove(Me)
            If index > 0 Then
                Dim outer = manager.Open(index - 1)
                For Each pair In saved
                    If Not outer.saved.ContainsKey(pair.Key) AndAlso Not outer.added.Contains(pair.Key) Then outer.saved(pair.Key) = pair.Value
                Next
                For Each obj In added
                    outer.AddNewlyCreatedDBObject(obj, True)
                Next
            End If
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            If ended Then Return
            ended = True
            manager.Open.Remove(Me)
            For Each pair In saved
                DBObject.CopyState(pair.Value, pair.Key)
            Next
            For Each obj In added
                Dim ent = TryCast(obj, Entity)
                If ent IsNot Nothing AndAlso ent.Owner IsNot Nothing Then ent.Owner.Entities.Remove(ent.ObjectId)
                obj.Db = Nothing
            Next
        End Sub
    End Class

End Namespace
