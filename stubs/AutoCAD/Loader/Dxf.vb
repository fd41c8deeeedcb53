' Stand-in for AutoCAD's drawing files (the host is not to be had): reads and writes the ENTITIES
' section of an ASCII DXF file, with LINE, CIRCLE, INSERT, TEXT and LWPOLYLINE and their XData
' (1001 followed by 1000/1040/1070 values). Every application name met is registered.
Imports System.Globalization
Imports System.IO
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

Module Dxf

    Private ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture

    Sub Read(path As String, db As Database)
        Dim lines = File.ReadAllLines(path)
        Dim pairs As New List(Of KeyValuePair(Of Integer, String))
        For i = 0 To lines.Length - 2 Step 2
            pairs.Add(New KeyValuePair(Of Integer, String)(Integer.Parse(lines(i).Trim(), Inv), lines(i + 1).Trim()))
        Next
        Dim start = pairs.FindIndex(Function(p) p.Key = 2 AndAlso p.Value = "ENTITIES")
        If start < 0 Then Return
        Using tr = db.TransactionManager.StartTransaction()
            Dim space = DirectCast(tr.GetObject(db.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)
            Dim apps = DirectCast(tr.GetObject(db.RegAppTableId, OpenMode.ForWrite), RegAppTable)
            Dim i = start + 1
            Do While i < pairs.Count AndAlso pairs(i).Value <> "ENDSEC"
                Dim kind = pairs(i).Value
                Dim group As New List(Of KeyValuePair(Of Integer, String))
                i += 1
                Do While i < pairs.Count AndAlso pairs(i).Key <> 0
                    group.Add(pairs(i))
                    i += 1
                Loop
                Dim ent = Build(kind, group)
                If ent Is Nothing Then Continue Do
                space.AppendEntity(ent)
                Dim xdata As ResultBuffer = Nothing
                For Each p In group.SkipWhile(Function(g) g.Key <> 1001)
                    If p.Key = 1001 Then
                        If xdata IsNot Nothing Then ent.XData = xdata
                        If Not apps.Has(p.Value) Then apps.Add(New RegAppTableRecord With {.Name = p.Value})
                        xdata = New ResultBuffer()
                    End If
                    xdata.Add(New TypedValue(p.Key, If(p.Key = 1040, CObj(Double.Parse(p.Value, Inv)), If(p.Key = 1070, CObj(Short.Parse(p.Value, Inv)), p.Value))))
                Next
                If xdata IsNot Nothing Then ent.XData = xdata
            Loop
            tr.Commit()
        End Using
    End Sub

    Private Function Build(kind As String, group As List(Of KeyValuePair(Of Integer, String))) As Entity
        Dim own = group.TakeWhile(Function(g) g.Key <> 1001).ToList()
        Dim num = Function(code As Integer, fallback As Double) Number(own, code, fallback)
        Dim str = Function(code As Integer) As String
                      Dim found = own.FindIndex(Function(g) g.Key = code)
                      Return If(found < 0, "", own(found).Value)
                  End Function
        Dim pt = Function(code As Integer) New Point3d(num(code, 0), num(code + 10, 0), num(code + 20, 0))
        Dim ent As Entity
        Select Case kind
            Case "LINE"
                ent = New Line(pt(10), pt(11))
            Case "CIRCLE"
                ent = New Circle With {.Center = pt(10), .Radius = num(40, 0)}
            Case "INSERT"
                ent = New BlockReference(pt(10), str(2))
            Case "TEXT"
                ent = New DBText With {.Position = pt(10), .Height = num(40, 0.2), .TextString = str(1), .Rotation = num(50, 0) * Math.PI / 180,
                    .WidthFactor = num(41, 1), .HorizontalMode = CType(num(72, 0), TextHorizontalMode), .AlignmentPoint = pt(11),
                    .VerticalMode = CType(num(73, 0), TextVerticalMode)}
            Case "LWPOLYLINE"
                Dim poly As New Polyline With {.Closed = (CInt(num(70, 0)) And 1) = 1, .Elevation = num(38, 0)}
                For at = 0 To own.Count - 1
                    If own(at).Key <> 10 Then Continue For
                    Dim nextVertex = own.FindIndex(at + 1, Function(g) g.Key = 10)
                    Dim vertex = own.GetRange(at, If(nextVertex < 0, own.Count, nextVertex) - at)
                    ' Vertex bulges (group 42) are not read, and each vertex gets bulge 0, so arc
                    ' segments of a DXF polyline become straight; Write puts no 42 either.
                    poly.AddVertexAt(poly.NumberOfVertices, New Point2d(Number(vertex, 10, 0), Number(vertex, 20, 0)), 0, Number(vertex, 40, 0), Number(vertex, 41, 0))
                Next
                ent = poly
            Case Else
                ' Entities of any other type are dropped, and Write only writes what the database
                ' holds, so they are lost on a round trip.
                Return Nothing
        End Select
        ent.Layer = If(str(8) = "", "0", str(8))
        ent.ColorIndex = CInt(num(62, 256))
        ent.Visible = num(60, 0) = 0
        Return ent
    End Function

    ''' <summary>The first value of the group code in the pairs, or the fallback.</summary>
    Private Function Number(pairs As List(Of KeyValuePair(Of Integer, String)), code As Integer, fallback As Double) As Double
        Dim found = pairs.FindIndex(Function(g) g.Key = code)
        Return If(found < 0, fallback, Double.Parse(pairs(found).Value, Inv))
    End Function

    Sub Write(path As String, db As Database)
        Dim out As New List(Of String)
        Dim put = Sub(code As Integer, value As Object) out.AddRange({code.ToString().PadLeft(3), If(TypeOf value Is Double, CDbl(value).ToString("R", Inv), Convert.ToString(value, Inv))})
        Dim putPt = Sub(code As Integer, p As Point3d)
                        put(code, p.X) : put(code + 10, p.Y) : put(code + 20, p.Z)
                    End Sub
        ' Only the ENTITIES section is written, with no HEADER, TABLES or BLOCKS, so layer, block
        ' and registered-application definitions are not saved as in a full DXF.
        put(0, "SECTION") : put(2, "ENTITIES")
        Using tr = db.TransactionManager.StartTransaction()
            For Each id As ObjectId In DirectCast(tr.GetObject(db.CurrentSpaceId, OpenMode.ForRead), BlockTableRecord)
                Dim ent = DirectCast(tr.GetObject(id, OpenMode.ForRead), Entity)
                If ent.IsErased Then Continue For
                Dim head = Sub(kind As String)
                               put(0, kind) : put(8, ent.Layer) : put(62, ent.ColorIndex)
                               If Not ent.Visible Then put(60, 1)
                           End Sub
                Select Case True
                    Case TypeOf ent Is Line
                        Dim l = DirectCast(ent, Line)
                        head("LINE") : putPt(10, l.StartPoint) : putPt(11, l.EndPoint)
                    Case TypeOf ent Is Circle
                        Dim c = DirectCast(ent, Circle)
                        head("CIRCLE") : putPt(10, c.Center) : put(40, c.Radius)
                    Case TypeOf ent Is BlockReference
                        Dim b = DirectCast(ent, BlockReference)
                        head("INSERT") : put(2, b.Name) : putPt(10, b.Position)
                    Case TypeOf ent Is DBText
                        Dim t = DirectCast(ent, DBText)
                        head("TEXT") : putPt(10, t.Position) : put(40, t.Height) : put(1, t.TextString) : put(50, t.Rotation * 180 / Math.PI)
                        put(41, t.WidthFactor) : put(72, CInt(t.HorizontalMode)) : putPt(11, t.AlignmentPoint) : put(73, CInt(t.VerticalMode))
                    Case TypeOf ent Is Polyline
                        Dim p = DirectCast(ent, Polyline)
                        head("LWPOLYLINE") : put(90, p.NumberOfVertices) : put(70, If(p.Closed, 1, 0)) : put(38, p.Elevation)
                        For v = 0 To p.NumberOfVertices - 1
                            put(10, p.GetPoint2dAt(v).X) : put(20, p.GetPoint2dAt(v).Y) : put(40, p.GetStartWidthAt(v)) : put(41, p.GetEndWidthAt(v))
                        Next
                    Case Else
                        Continue For
                End Select
                If ent.XData IsNot Nothing Then
                    For Each item As TypedValue In ent.XData
                        ' XData codes other than 1001, 1040 and 1070 are written as 1000 strings,
                        ' so a 1071 long, for example, comes back as text, whereas DXF keeps each
                        ' code.
                        put(If(item.TypeCode = 1001 OrElse item.TypeCode = 1040 OrElse item.TypeCode = 1070, item.TypeCode, 1000), item.Value)
                    Next
                End If
            Next
        End Using
        put(0, "ENDSEC") : put(0, "EOF")
        File.WriteAllLines(path, out)
    End Sub

End Module
