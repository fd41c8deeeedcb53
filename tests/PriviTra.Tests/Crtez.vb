Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Builds small drawings in the stand-in's active document, in the shape that Module1_h reads:
''' a register circle (ElneVo_KANAL: the channel numbers), a circle per channel (ElneVo_KANAL&lt;n&gt;:
''' its path of manholes R… and pipes C…), ESSO_RO manhole blocks and pipe lines on the layer
''' ESS_KANAL_&lt;n&gt;, each with ElneVo XData and an application named by its own id.
''' </summary>
Module Crtez

    Public Const POVRSINE_C1 As String = "1;250;0.5;Asfalt;0.9;1.25;0;Trava;0.4;0.5;0;Krov;1;0.25;0;napomena;2.5;0"

    Public Const POVRSINA_1HA As String = "0;0;0;Asfalt;0.9;1;0;Trava;0.4;0;0;Krov;1;0;0;;0;0"

    ''' <summary>A fresh active drawing, with the shipped translations in place.</summary>
    Function NoviCrtez() As Database
        PriviTra.Module1_h.Lista_Prijevod_Hidraulika.Clear()
        PriviTra.Module1_h.Lista_Prijevod_Hidraulika.AddRange(IO.File.ReadAllLines(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Prijevod_Hidraulika.txt")))
        Return Application.DocumentManager.Add("").Database
    End Function

    ''' <summary>Appends the entity to model space with XData given as app, values…, app, values….</summary>
    Function Dodaj(ent As Entity, ParamArray podaci As String()()) As ObjectId
        Dim db = Application.DocumentManager.MdiActiveDocument.Database
        Using tr = db.TransactionManager.StartTransaction()
            Dim ms = DirectCast(tr.GetObject(db.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)
            Dim id = ms.AppendEntity(ent)
            Dim apps = DirectCast(tr.GetObject(db.RegAppTableId, OpenMode.ForWrite), RegAppTable)
            For Each grupa In podaci
                If Not apps.Has(grupa(0)) Then apps.Add(New RegAppTableRecord With {.Name = grupa(0)})
                Dim rb As New ResultBuffer(New TypedValue(1001, grupa(0)))
                For i = 1 To grupa.Length - 1
                    rb.Add(New TypedValue(1000, grupa(i)))
                Next
                ent.XData = rb
            Next
            tr.Commit()
            Return id
        End Using
    End Function

    Function Krug(ParamArray podaci As String()()) As ObjectId
        Return Dodaj(New Circle With {.Center = Point3d.Origin, .Radius = 1}, podaci)
    End Function

    Sub Registar(vrijednost As String)
        Krug({"ElneVo_KANAL", vrijednost})
    End Sub

    Sub Kanal(broj As String, put As String)
        Krug({"ElneVo_KANAL" & broj, put})
    End Sub

    Sub Postavke(broj As String, ime As String, flip As String)
        Krug({"ElneVo_KANAL_POSTAVKE_" & broj, ime, "Mjesoviti", flip})
    End Sub

    Function Okno(id As String, ime As String, kanal As String, x As Double, y As Double) As ObjectId
        Return Dodaj(New BlockReference(New Point3d(x, y, 0), "ESSO_RO") With {.Layer = "ESS_KANAL_" & kanal},
                     {"ElneVo", id, "REVIZIJSKO OKNO", "0", "0", ime}, {id, id})
    End Function

    ''' <summary>A pipe: XData fields 1 id, 2 CIJEV, 4 material, 5 DN, 8 slope, 25 surfaces, 29
    ''' wall, 30 ID/OD; the others "0".</summary>
    Function Cijev(id As String, kanal As String, od As Point3d, doo As Point3d, materijal As String, dn As String,
                   pad As String, povrsine As String, Optional stjenka As String = "0", Optional idod As String = "ID") As ObjectId
        Dim polja(30) As String
        For i = 1 To 30
            polja(i) = "0"
        Next
        polja(0) = "ElneVo" : polja(1) = id : polja(2) = "CIJEV" : polja(4) = materijal : polja(5) = dn
        polja(8) = pad : polja(25) = povrsine : polja(29) = stjenka : polja(30) = idod
        Return Dodaj(New Line(od, doo) With {.Layer = "ESS_KANAL_" & kanal}, polja, {id, id})
    End Function

    Function Tekst(sadrzaj As String, ParamArray podaci As String()()) As DBText
        Dim t As New DBText With {.TextString = sadrzaj, .Layer = "ESS_KANAL_1"}
        Dodaj(t, podaci)
        Return t
    End Function

    ''' <summary>Channel 1 (R1–C1–R2–C2–R3 along X) and channel 2 (R2–C3–R4) hanging under it at R2.</summary>
    Sub DvaKanala(Optional materijalC1 As String = "PVC", Optional povrsineC2 As String = POVRSINA_1HA)
        NoviCrtez()
        Registar("1;2")
        Kanal("1", "R1;C1;R2;C2;R3")
        Kanal("2", "R2;C3;R4")
        Okno("R1", "RO-1", "1", 0, 0)
        Okno("R2", "RO-2", "1", 50, 0)
        Okno("R3", "RO-3", "1", 100, 0)
        Okno("R4", "RO-4", "2", 50, 40)
        Cijev("C1", "1", New Point3d(0, 0, 0), New Point3d(50, 0, 0), materijalC1, "250", "5", POVRSINE_C1, "7.3")
        Cijev("C2", "1", New Point3d(50, 0, 0), New Point3d(100, 0, 0), "PVC", "250", "5", povrsineC2, "5.9")
        Cijev("C3", "2", New Point3d(50, 40, 0), New Point3d(50, 0, 0), "PE", "200", "10", POVRSINA_1HA, "7.7", "OD")
    End Sub

    Function ModelSpace() As List(Of Entity)
        Dim db = Application.DocumentManager.MdiActiveDocument.Database
        Dim sve As New List(Of Entity)
        Using tr = db.TransactionManager.StartTransaction()
            For Each id As ObjectId In DirectCast(tr.GetObject(db.CurrentSpaceId, OpenMode.ForRead), BlockTableRecord)
                Dim ent = DirectCast(tr.GetObject(id, OpenMode.ForRead), Entity)
                If Not ent.IsErased Then sve.Add(ent)
            Next
        End Using
        Return sve
    End Function

    ''' <summary>Runs akcija while a timer closes every "ElneVo - Upozorenje" box; returns their texts.</summary>
    Function UzPoruke(akcija As Action) As List(Of String)
        Dim poruke As New List(Of String)
        Using zatvori As New Timer With {.Interval = 200}
            AddHandler zatvori.Tick, Sub()
                                         For Each okvir As Form In System.Windows.Forms.Application.OpenForms.Cast(Of Form).ToList()
                                             If okvir.Text = "ElneVo - Upozorenje" Then
                                                 ' Mono's message box keeps its text in a field, not in a control.
                                                 poruke.Add(String.Join("|", okvir.GetType().GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Select(Function(p) TryCast(p.GetValue(okvir), String))))
                                                 okvir.Close()
                                             End If
                                         Next
                                     End Sub
            zatvori.Start()
            akcija()
        End Using
        Return poruke
    End Function

End Module
