' Draws and removes a single marker polyline in the active AutoCAD drawing, and reads and writes
' pipe data kept as XData strings on circles and lines. Each method opens its own transaction on
' the active document's database, finds entities with Editor.SelectAll filtered by XData
' application name, and commits or disposes that transaction before returning. CRTAJ_POLY calls
' brisi_POLY first, so every entity tagged "ElneVo_DIONICA" is erased and committed before the new
' tagged polyline is added. oib_selektirane_cijevi turns a semicolon-separated chain stored on
' circles into one element, and GET_ESSxHIDRO and SET_ESSxHIDRO read and replace item 25 of the
' "ElneVo" XData on lines that also carry XData under the name passed as OIB.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.EditorInput
Imports System.Runtime.InteropServices
Imports acadApp = Autodesk.AutoCAD.ApplicationServices.Application

Partial Module Module1_h

    ''' <summary>
    ''' Draws an open two-vertex polyline from ZOOM1 to ZOOM2 with the given width and color index,
    ''' tags it with "ElneVo_DIONICA" XData so brisi_POLY can find it, and puts it on top of the
    ''' draw order.
    ''' </summary>
    Sub CRTAJ_POLY(SIRINA_POLY As Double, BOJA_POLY As Integer)

        Dim doc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument

        Dim acCurDb As Database
        acCurDb = doc.Database

        ' brisi_POLY runs and commits in its own transaction before this one starts, so the erase
        ' is already saved even if drawing fails later.
        brisi_POLY()

        Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()

            ' An exception anywhere in this block is caught and ignored, and the Commit after End
            ' Try still runs, so whatever was done before the exception (for example an appended
            ' polyline without XData) is kept.
            Try

                ' Open the current space for write
                Dim acBlkTblRec As BlockTableRecord

                ' CurrentSpaceId is model space or the active layout's paper space, so the
                ' polyline goes into whichever space the user is working in, and the draw order
                ' table used below belongs to that same space.
                acBlkTblRec = TryCast(acTrans.GetObject(acCurDb.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)

                ' Create a polyline with one segment (2 points)
                Dim acPoly As Polyline

                ' Convert2d projects the points onto the world XY plane and drops Z. With
                ' Elevation 0 below, the polyline lies at Z = 0, so ZOOM1 (10,20,5) becomes vertex
                ' (10,20).
                Dim acPlaneCS As Plane = New Plane(Point3d.Origin, Vector3d.ZAxis)
                Dim acPts3d As Point3dCollection = New Point3dCollection()

                acPoly = New Polyline()
                acPoly.SetDatabaseDefaults(acCurDb)
                ' SetDatabaseDefaults comes first and sets layer, linetype and colour from the
                ' drawing's current settings, then the colour is overridden with the AutoCAD
                ' colour index passed in.
                acPoly.ColorIndex = BOJA_POLY

                acPts3d.Add(ZOOM1)
                acPts3d.Add(ZOOM2)

                Dim nCnt As Integer
                ' Vertices 0 and 1 get bulge 0, so the one segment is straight; with both widths
                ' set to SIRINA_POLY the segment keeps a constant width.
                For nCnt = 0 To 1
                    acPoly.AddVertexAt(nCnt,
                                       acPts3d(nCnt).Convert2d(acPlaneCS),
                                       0, 0, 0)
                    acPoly.SetStartWidthAt(nCnt, SIRINA_POLY)
                    acPoly.SetEndWidthAt(nCnt, SIRINA_POLY)
                Next

                acPoly.Closed = False
                acPoly.Elevation = 0.0

                Dim POLY_ID As ObjectId
                ' The entity must be appended to the space before the transaction is told about
                ' it; the returned id is kept for the draw-order step at the end.
                POLY_ID = acBlkTblRec.AppendEntity(acPoly)
                acTrans.AddNewlyCreatedDBObject(acPoly, True)

                ' Write extended data (XData) for this
                ' entity before we finish with this
                ' transaction and the entity gets committed
                ' to the database

                Dim acRegAppTbl As RegAppTable
                acRegAppTbl = acTrans.GetObject(acCurDb.RegAppTableId,
                                             OpenMode.ForRead)

                ' An XData application name has to exist in the RegAppTable before XData using it
                ' can be assigned, so it is registered here the first time and reused afterwards.
                If Not acRegAppTbl.Has("ElneVo_DIONICA") Then
                    ' Let's add an AppId called "ElneVo_DIONICA"
                    ' We'll need to open the RegAppTable for Write
                    ' first
                    acRegAppTbl.UpgradeOpen()

                    Dim acRegAppTblRec As RegAppTableRecord
                    acRegAppTblRec = New RegAppTableRecord

                    acRegAppTblRec.Name = "ElneVo_DIONICA"

                    ' Add the new RegAppTableRecord to the
                    ' RegAppTable and TransactionManager
                    acRegAppTbl.Add(acRegAppTblRec)

                    ' Like the polyline, the new record must be handed to the transaction so it is
                    ' committed together with it.
                    acTrans.AddNewlyCreatedDBObject(acRegAppTblRec,
                                                    True)
                End If
                ' Create our Xdata
                ' 1) The first piece of data identifies the
                ' ApplicationName
                ' 2) The second piece identifies the value
                ' itself ("0")
                Dim acXdb As ResultBuffer
                ' The "0" string is only a marker; brisi_POLY matches on the application name
                ' alone and never reads this value.
                acXdb = New ResultBuffer(
                    New TypedValue(DxfCode.ExtendedDataRegAppName,
                                        "ElneVo_DIONICA"),
                    New TypedValue(DxfCode.ExtendedDataAsciiString,
                                        "0"))
                ' Now set the XData on our polyline
                acPoly.XData = acXdb

                ' Each space has its own draw order table; MoveToTop puts the new polyline above
                ' every other entity there so its width is not hidden under other drawing objects.
                Dim tdb As DrawOrderTable =
                    acTrans.GetObject(acBlkTblRec.DrawOrderTableId, OpenMode.ForWrite)
                Dim ids As ObjectIdCollection = New ObjectIdCollection()
                ids.Add(POLY_ID)
                tdb.MoveToTop(ids)

            Catch ex As System.Exception
            Finally

            End Try

            ' Commit sits outside the Try, so it runs whether or not an exception was caught
            ' above.
            acTrans.Commit()
        End Using
    End Sub
    ''' <summary>
    ''' Erases every entity SelectAll finds with "ElneVo_DIONICA" XData, whatever its type, and
    ''' commits at once.
    ''' </summary>
    Sub brisi_POLY()
        Dim doc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument

        Dim acCurDb As Database
        acCurDb = doc.Database

        ' Start a transaction
        Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()

            Dim acSSPrompt As PromptSelectionResult
            Dim acObjIds As ObjectIdCollection

            acObjIds = New ObjectIdCollection

            ' The filter has one condition, the application name, so lines, circles or any other
            ' entity type carrying that XData are erased too.
            Dim acTypValAr(0) As TypedValue
            acTypValAr.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName,
                                        "ElneVo_DIONICA"), 0)

            Dim acSelFtr As SelectionFilter =
                    New SelectionFilter(acTypValAr)
            Dim ed As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor

            ' SelectAll searches the drawing without prompting the user. When nothing matches, the
            ' status is not OK, the loop is skipped and the Commit ends an empty transaction.
            acSSPrompt = ed.SelectAll(acSelFtr)
            If acSSPrompt.Status = PromptStatus.OK Then
                Dim acSSet As SelectionSet = acSSPrompt.Value
                acObjIds = New ObjectIdCollection(acSSet.GetObjectIds)

                For Each acObjId As ObjectId In acObjIds
                    ' GetObject returns a DBObject that is cast to Entity; each one is opened for
                    ' write because Erase needs write access.
                    Dim acEnt As Entity = acTrans.GetObject(
                         acObjId, OpenMode.ForWrite)
                    acEnt.Erase()
                Next
            End If

            acTrans.Commit()
        End Using
    End Sub
    ''' <summary>
    ''' Returns the point dDist away from pPt at angle dAng in radians, in the XY plane, keeping Z.
    ''' Example: (1,2,5) at pi/2 and 3 gives (1,5,5) up to rounding.
    ''' </summary>
    Function PolarPoint(ByVal pPt As Point3d, ByVal dAng As Double, ByVal dDist As Double) As Point3d
        ' The angle is measured counterclockwise from the +X axis. Z is copied unchanged, so the
        ' offset is purely horizontal.
        Return New Point3d _
           (pPt.X + (dDist * Math.Cos(dAng)), pPt.Y + (dDist * Math.Sin(dAng)), pPt.Z)
    End Function
    ''' <summary>
    ''' Builds "ElneVo_KANAL" + broj_s, reads the first data item of that XData on matching circles
    ''' as a semicolon-separated chain, reverses the chain when UTVRDIVANJE_FLIP_KANALA(broj_s) is
    ''' not "0", and returns the br_dionice-th element that starts with "C". Example: chain
    ''' "C1;K2;C3", not reversed, br_dionice "2" gives "C3". Every path without a match returns "0".
    ''' </summary>
    Function oib_selektirane_cijevi(ByVal broj_s As String, ByVal br_dionice As String) As String

        Dim doc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument

        Dim acCurDb As Database
        acCurDb = doc.Database

        'tekst 
        Dim OIBPL As String
        Dim OIBR As String
        ' "0" is the result for every path that finds no chain, no ";" or too few "C" elements.
        OIBPL = "0"
        OIBR = "0"
        Dim X As Integer
        ' Start a transaction
        Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()

            Dim acSSPrompt As PromptSelectionResult
            Dim acObjIds As ObjectIdCollection

            acObjIds = New ObjectIdCollection

            ' Two conditions, both required: the entity type and the presence of XData under the
            ' per-broj_s application name.
            Dim acTypValAr(1) As TypedValue

            ' Only circles carrying XData for "ElneVo_KANAL" followed by broj_s are selected.
            acTypValAr.SetValue(New TypedValue(DxfCode.Start,
                                        "Circle,"), 0)
            acTypValAr.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName,
                                            "ElneVo_KANAL" + broj_s), 1)
            Dim acSelFtr As SelectionFilter =
                    New SelectionFilter(acTypValAr)
            Dim ed As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor

            acSSPrompt = ed.SelectAll(acSelFtr)
            If acSSPrompt.Status = PromptStatus.OK Then
                Dim acSSet As SelectionSet = acSSPrompt.Value
                acObjIds = New ObjectIdCollection(acSSet.GetObjectIds)

                ' When several circles match, each one overwrites OIBR, so the chain from the last
                ' circle processed is the one used below.
                For Each acObjId As ObjectId In acObjIds
                    Dim acEnt As Entity = acTrans.GetObject(
                             acObjId, OpenMode.ForRead)

                    Dim L_COUNT = 0
                    Dim acXdata As ResultBuffer =
                        acEnt.GetXDataForApplication("ElneVo_KANAL" + broj_s)
                    ' If a selected circle has no XData under this name, the function returns "0"
                    ' at once without committing; only reads happened, so nothing is lost.
                    If acXdata Is Nothing Then
                        acTrans.Dispose()
                        Return "0"
                    End If
                    Dim rbItem As TypedValue
                    For Each rbItem In acXdata
                        ' Position 0 of the buffer is the application name itself, so L_COUNT 1 is
                        ' the first data item. Example: ("ElneVo_KANAL3", "C1;K2;C3") sets OIBR to
                        ' "C1;K2;C3", and any later items are ignored.
                        If L_COUNT = 1 Then
                            OIBR = rbItem.Value.ToString
                        End If
                        L_COUNT = L_COUNT + 1
                    Next
                Next
            End If
            acTrans.Commit()
        End Using
        'proveri jel otvoren flip-flop
        If InStr(1, OIBR, ";", CompareMethod.Binary) = 0 Then
            Return OIBPL

        End If
        ' znaci moze se raditi o dva flip flopa povezana tim nizom
        Dim JESU_LI_FLIP_FLOP As String
        ' UTVRDIVANJE_FLIP_KANALA is called only once a chain with ";" has been read. A result of
        ' "0" keeps the stored order, and any other value reverses it.
        JESU_LI_FLIP_FLOP = UTVRDIVANJE_FLIP_KANALA(broj_s)

        If JESU_LI_FLIP_FLOP <> "0" Then
            'flip flop obrni mi ga
            Dim ARO As String
            Dim P() As String
            P = OIBR.Split(";")

            ARO = ""
            Dim L As Integer
            Dim K As Integer
            ' L starts at the last index and counts down while X counts up. The guard stops L from
            ' going below 0 on the final pass. Example: "C1;K2;C3" gives P(2), P(1), P(0), so ARO
            ' is "C3;K2;C1".
            L = UBound(P)
            K = L
            For X = 0 To K
                If X = 0 Then
                    ARO = P(L)
                Else
                    ARO = ARO + ";" + P(L)
                End If
                If L <> 0 Then
                    L = L - 1
                End If
            Next
            OIBR = ARO
        End If
        Dim P1() As String
        Dim BROJAC As Integer
        ' Only elements whose first character is "C" are counted, in chain order after any
        ' reversal. Example: "C3;K2;C1" with br_dionice "2" counts C3 as 1 and C1 as 2, returning
        ' "C1".
        P1 = OIBR.Split(";")
        BROJAC = 0
        For X = 0 To UBound(P1)
            If Left(P1(X), 1) = "C" Then
                BROJAC = BROJAC + 1
                ' CInt runs only when a "C" element is reached, so a non-numeric br_dionice raises
                ' an error only for chains that contain one; br_dionice "0" or larger than the
                ' count of "C" elements ends with "0".
                If BROJAC = CInt(br_dionice) Then
                    OIBPL = P1(X)
                    Return OIBPL
                End If
            End If

        Next
        Return OIBPL
    End Function


    'pogledaj oib podatak
    ' potraži ga u essx podacima i vrati vrijednost podatka 25.....
    Function GET_ESSxHIDRO(ByVal OIB As String) As String
        ' Returns item 25 of the "ElneVo" XData from a LINE that also carries XData under the
        ' application name given by the value of OIB and whose item 2 is "CIJEV"; otherwise it
        ' returns "0".
        Dim doc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument

        Dim acCurDb As Database
        acCurDb = doc.Database

        Dim L_COUNT As Integer
        Dim OIB_TIP As String
        Dim PODACI_POVRSINA As String
        Dim KATEGORIJA As String
        ' Assigning the integer 0 to the string gives "0", the result when no line qualifies.
        OIB_TIP = 0
        ' Start a transaction
        Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()

            Dim acSSPrompt As PromptSelectionResult
            Dim acObjIds As ObjectIdCollection

            acObjIds = New ObjectIdCollection

            ' The three conditions are combined, so a line must carry both XData applications to
            ' be selected.
            Dim acTypValAr(2) As TypedValue

            acTypValAr.SetValue(New TypedValue(DxfCode.Start,
                                        "LINE"), 0)
            ' The filter names two apps: "ElneVo", whose items are read, and the app named by
            ' the value of OIB.
            acTypValAr.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName,
                                            "ElneVo"), 1)
            acTypValAr.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName,
                                            OIB), 2)
            Dim acSelFtr As SelectionFilter =
                    New SelectionFilter(acTypValAr)
            Dim ed As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor

            acSSPrompt = ed.SelectAll(acSelFtr)
            If acSSPrompt.Status = PromptStatus.OK Then
                Dim acSSet As SelectionSet = acSSPrompt.Value
                acObjIds = New ObjectIdCollection(acSSet.GetObjectIds)

                For Each acObjId As ObjectId In acObjIds


                    Dim acEntity As Entity = acTrans.GetObject(
                        acObjId, OpenMode.ForRead)
                    ' The counter and both values are reset for each line, so a short buffer on
                    ' one line cannot reuse the values from the previous line.
                    L_COUNT = 0
                    PODACI_POVRSINA = "0"
                    KATEGORIJA = "0"
                    Dim acXdata As ResultBuffer =
                        acEntity.GetXDataForApplication("ElneVo")
                    ' A selected line without "ElneVo" XData ends the search and returns whatever
                    ' OIB_TIP holds so far, possibly a value taken from an earlier line.
                    If acXdata Is Nothing Then
                        acTrans.Dispose()
                        Return OIB_TIP
                    End If
                    Dim rbItem As TypedValue
                    For Each rbItem In acXdata
                        ' Position 0 is the application name, so index 2 is the second data item
                        ' and index 25 the twenty-fifth. A buffer with fewer than 26 entries
                        ' leaves PODACI_POVRSINA at "0".
                        If L_COUNT = 2 Then
                            KATEGORIJA = rbItem.Value.ToString
                        End If
                        If L_COUNT = 25 Then
                            PODACI_POVRSINA = rbItem.Value.ToString
                        End If
                        L_COUNT = L_COUNT + 1
                    Next
                    ' Lines whose item 2 is not exactly "CIJEV" leave OIB_TIP unchanged. When
                    ' several qualifying lines match, the last one processed decides the result;
                    ' both branches simply copy PODACI_POVRSINA.
                    If KATEGORIJA = "CIJEV" Then
                        If PODACI_POVRSINA = "0" Then
                            OIB_TIP = "0"
                        Else
                            OIB_TIP = PODACI_POVRSINA
                        End If
                    End If
                Next
                ' Commit is reached only when the selection succeeded. Otherwise the Using
                ' disposes the transaction uncommitted, which loses nothing because only reads
                ' took place.
                acTrans.Commit()
            End If
        End Using
        Return OIB_TIP
    End Function
    ''' <summary>
    ''' Sets item 25 of the "ElneVo" XData to ESSX_PODATAK25 on every matched LINE whose item 2 is
    ''' "CIJEV", keeping the other 29 items.
    ''' </summary>
    Function SET_ESSxHIDRO(ByVal OIB As String, ByVal ESSX_PODATAK25 As String) As String
        Dim doc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument

        Dim acCurDb As Database
        acCurDb = doc.Database

        Dim L_COUNT As Integer
        Dim PODATAK1 As String
        Dim PODATAK2 As String
        Dim PODATAK3 As String
        Dim PODATAK4 As String
        Dim PODATAK5 As String
        Dim PODATAK6 As String
        Dim PODATAK7 As String
        Dim PODATAK8 As String
        Dim PODATAK9 As String
        Dim PODATAK10 As String
        Dim PODATAK11 As String
        Dim PODATAK12 As String
        Dim PODATAK13 As String
        Dim PODATAK14 As String
        Dim PODATAK15 As String
        Dim PODATAK16 As String
        Dim PODATAK17 As String
        Dim PODATAK18 As String
        Dim PODATAK19 As String
        Dim PODATAK20 As String
        Dim PODATAK21 As String
        Dim PODATAK22 As String
        Dim PODATAK23 As String
        Dim PODATAK24 As String
        Dim PODATAK25 As String
        Dim PODATAK26 As String
        Dim PODATAK27 As String
        Dim PODATAK28 As String
        Dim PODATAK29 As String
        Dim PODATAK30 As String

        ' These defaults are set once, before the loop, and are not reset per line. An item
        ' missing from a shorter buffer therefore keeps the value read from an earlier line in the
        ' same call, or "0" for the first line.
        PODATAK1 = "0"
        PODATAK2 = "0"
        PODATAK3 = "0"
        PODATAK4 = "0"
        PODATAK5 = "0"
        PODATAK6 = "0"
        PODATAK7 = "0"
        PODATAK8 = "0"
        PODATAK9 = "0"
        PODATAK10 = "0"
        PODATAK11 = "0"
        PODATAK12 = "0"
        PODATAK13 = "0"
        PODATAK14 = "0"
        PODATAK15 = "0"
        PODATAK16 = "0"
        PODATAK17 = "0"
        PODATAK18 = "0"
        PODATAK19 = "0"
        PODATAK20 = "0"
        PODATAK21 = "0"
        PODATAK22 = "0"
        PODATAK23 = "0"
        PODATAK24 = "0"
        PODATAK25 = "0"
        PODATAK26 = "0"
        PODATAK27 = "0"
        PODATAK28 = "0"
        PODATAK29 = "0"
        PODATAK30 = "0"

        ' Start a transaction
        Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()

            Dim acSSPrompt As PromptSelectionResult
            Dim acObjIds As ObjectIdCollection

            acObjIds = New ObjectIdCollection

            Dim acTypValAr(2) As TypedValue

            acTypValAr.SetValue(New TypedValue(DxfCode.Start,
                                        "LINE"), 0)
            acTypValAr.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName,
                                            "ElneVo"), 1)
            ' The filter names two apps: "ElneVo", whose items are read, and the app named by
            ' the value of OIB.
            acTypValAr.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName,
                                            OIB), 2)
            Dim acSelFtr As SelectionFilter =
                    New SelectionFilter(acTypValAr)
            Dim ed As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor

            acSSPrompt = ed.SelectAll(acSelFtr)
            If acSSPrompt.Status = PromptStatus.OK Then
                Dim acSSet As SelectionSet = acSSPrompt.Value
                acObjIds = New ObjectIdCollection(acSSet.GetObjectIds)

                For Each acObjId As ObjectId In acObjIds
                    ' Every selected line is opened for write, including those later skipped
                    ' because item 2 is not "CIJEV".
                    Dim acEntity As Entity = acTrans.GetObject(
                        acObjId, OpenMode.ForWrite)
                    '-----------------------------------------------------
                    L_COUNT = 0
                    Dim acXdata As ResultBuffer =
                        acEntity.GetXDataForApplication("ElneVo")
                    ' Disposing the transaction without Commit aborts it, so XData already
                    ' rewritten on earlier lines in this call is discarded before "0" is returned.
                    If acXdata Is Nothing Then
                        acTrans.Dispose()
                        Return 0
                    End If
                    Dim rbItem As TypedValue
                    For Each rbItem In acXdata
                        ' Position 0 is the application name, so PODATAKn receives data item n;
                        ' entries past position 30 are read but never stored.
                        If L_COUNT = 1 Then
                            PODATAK1 = rbItem.Value.ToString
                        End If
                        If L_COUNT = 2 Then
                            PODATAK2 = rbItem.Value.ToString
                        End If
                        If L_COUNT = 3 Then
                            PODATAK3 = rbItem.Value.ToString
                        End If
                        If L_COUNT = 4 Then
                            PODATAK4 = rbItem.Value.ToString
                        End If
                        If L_COUNT = 5 Then
                            PODATAK5 = rbItem.Value.ToString
                        End If
                        If L_COUNT = 6 Then
                            PODATAK6 = rbItem.Value.ToString
                        End If
                        If L_COUNT = 7 Then
                            PODATAK7 = rbItem.Value.ToString
                        End If
                        If L_COUNT = 8 Then
                            PODATAK8 = rbItem.Value.ToString
                        End If
                        If L_COUNT = 9 Then
                            PODATAK9 = rbItem.Value.ToString
                        End If
                        If L_COUNT = 10 Then
                            PODATAK10 = rbItem.Value.ToString
                        End If
                        If L_COUNT = 11 Then
                            PODATAK11 = rbItem.Value.ToString
                        End If
                        If L_COUNT = 12 Then
                            PODATAK12 = rbItem.Value.ToString
                        End If
                        If L_COUNT = 13 Then
                            PODATAK13 = rbItem.Value.ToString
                        End If
                        If L_COUNT = 14 Then
                            PODATAK14 = rbItem.Value.ToString
                        End If
                        If L_COUNT = 15 Then
                            PODATAK15 = rbItem.Value.ToString
                        End If
                        If L_COUNT = 16 Then
                            PODATAK16 = rbItem.Value.ToString
                        End If
                        If L_COUNT = 17 Then
                            PODATAK17 = rbItem.Value.ToString
                        End If
                        If L_COUNT = 18 Then
                            PODATAK18 = rbItem.Value.ToString
                        End If
                        If L_COUNT = 19 Then
                            PODATAK19 = rbItem.Value.ToString
                        End If
                        If L_COUNT = 20 Then
                            PODATAK20 = rbItem.Value.ToString
                        End If
                        If L_COUNT = 21 Then
                            PODATAK21 = rbItem.Value.ToString
                        End If
                        If L_COUNT = 22 Then
                            PODATAK22 = rbItem.Value.ToString
                        End If
                        If L_COUNT = 23 Then
                            PODATAK23 = rbItem.Value.ToString
                        End If
                        If L_COUNT = 24 Then
                            PODATAK24 = rbItem.Value.ToString
                        End If
                        If L_COUNT = 25 Then
                            PODATAK25 = rbItem.Value.ToString
                        End If
                        If L_COUNT = 26 Then
                            PODATAK26 = rbItem.Value.ToString
                        End If
                        If L_COUNT = 27 Then
                            PODATAK27 = rbItem.Value.ToString
                        End If
                        If L_COUNT = 28 Then
                            PODATAK28 = rbItem.Value.ToString
                        End If
                        If L_COUNT = 29 Then
                            PODATAK29 = rbItem.Value.ToString
                        End If
                        If L_COUNT = 30 Then
                            PODATAK30 = rbItem.Value.ToString
                        End If
                        L_COUNT = L_COUNT + 1
                    Next
                    Dim BROJ_DEC1 As Double
                    Dim SEPARATOR_DEC As String
                    ' Formatting 0.6 with the current culture gives "0.6" or "0,6", and the second
                    ' character is that culture's decimal separator. A culture using any other
                    ' separator skips both blocks and leaves the items unchanged.
                    BROJ_DEC1 = 0.6
                    SEPARATOR_DEC = Mid(BROJ_DEC1.ToString, 2, 1)
                    If SEPARATOR_DEC = "." Then
                        ' Items 2 to 30 are converted to the culture's separator; item 1 is left
                        ' as read. Every comma is replaced, not only decimal ones, so "1,5"
                        ' becomes "1.5" and "A,B" becomes "A.B". The value passed as
                        ' ESSX_PODATAK25 is written as given and is not converted.
                        PODATAK2 = PODATAK2.Replace(",", ".")
                        PODATAK3 = PODATAK3.Replace(",", ".")
                        PODATAK4 = PODATAK4.Replace(",", ".")
                        PODATAK5 = PODATAK5.Replace(",", ".")
                        PODATAK6 = PODATAK6.Replace(",", ".")
                        PODATAK7 = PODATAK7.Replace(",", ".")
                        PODATAK8 = PODATAK8.Replace(",", ".")
                        PODATAK9 = PODATAK9.Replace(",", ".")
                        PODATAK10 = PODATAK10.Replace(",", ".")
                        PODATAK11 = PODATAK11.Replace(",", ".")
                        PODATAK12 = PODATAK12.Replace(",", ".")
                        PODATAK13 = PODATAK13.Replace(",", ".")
                        PODATAK14 = PODATAK14.Replace(",", ".")
                        PODATAK15 = PODATAK15.Replace(",", ".")
                        PODATAK16 = PODATAK16.Replace(",", ".")
                        PODATAK17 = PODATAK17.Replace(",", ".")
                        PODATAK18 = PODATAK18.Replace(",", ".")
                        PODATAK19 = PODATAK19.Replace(",", ".")
                        PODATAK20 = PODATAK20.Replace(",", ".")
                        PODATAK21 = PODATAK21.Replace(",", ".")
                        PODATAK22 = PODATAK22.Replace(",", ".")
                        PODATAK23 = PODATAK23.Replace(",", ".")
                        PODATAK24 = PODATAK24.Replace(",", ".")
                        PODATAK25 = PODATAK25.Replace(",", ".")
                        PODATAK26 = PODATAK26.Replace(",", ".")
                        PODATAK27 = PODATAK27.Replace(",", ".")
                        PODATAK28 = PODATAK28.Replace(",", ".")
                        PODATAK29 = PODATAK29.Replace(",", ".")
                        PODATAK30 = PODATAK30.Replace(",", ".")
                    End If
                    If SEPARATOR_DEC = "," Then
                        PODATAK2 = PODATAK2.Replace(".", ",")
                        PODATAK3 = PODATAK3.Replace(".", ",")
                        PODATAK4 = PODATAK4.Replace(".", ",")
                        PODATAK5 = PODATAK5.Replace(".", ",")
                        PODATAK6 = PODATAK6.Replace(".", ",")
                        PODATAK7 = PODATAK7.Replace(".", ",")
                        PODATAK8 = PODATAK8.Replace(".", ",")
                        PODATAK9 = PODATAK9.Replace(".", ",")
                        PODATAK10 = PODATAK10.Replace(".", ",")
                        PODATAK11 = PODATAK11.Replace(".", ",")
                        PODATAK12 = PODATAK12.Replace(".", ",")
                        PODATAK13 = PODATAK13.Replace(".", ",")
                        PODATAK14 = PODATAK14.Replace(".", ",")
                        PODATAK15 = PODATAK15.Replace(".", ",")
                        PODATAK16 = PODATAK16.Replace(".", ",")
                        PODATAK17 = PODATAK17.Replace(".", ",")
                        PODATAK18 = PODATAK18.Replace(".", ",")
                        PODATAK19 = PODATAK19.Replace(".", ",")
                        PODATAK20 = PODATAK20.Replace(".", ",")
                        PODATAK21 = PODATAK21.Replace(".", ",")
                        PODATAK22 = PODATAK22.Replace(".", ",")
                        PODATAK23 = PODATAK23.Replace(".", ",")
                        PODATAK24 = PODATAK24.Replace(".", ",")
                        PODATAK25 = PODATAK25.Replace(".", ",")
                        PODATAK26 = PODATAK26.Replace(".", ",")
                        PODATAK27 = PODATAK27.Replace(".", ",")
                        PODATAK28 = PODATAK28.Replace(".", ",")
                        PODATAK29 = PODATAK29.Replace(".", ",")
                        PODATAK30 = PODATAK30.Replace(".", ",")

                    End If
                    ' Item 2 is compared after separator conversion, which cannot alter "CIJEV".
                    ' Only lines with that exact value get new XData; the others stay as they
                    ' were.
                    If PODATAK2 = "CIJEV" Then

                        Dim acXardb As ResultBuffer
                        ' Exactly 30 strings follow the app name: items past position 30 are
                        ' dropped, items missing in the source are written as "0", and every item
                        ' becomes an ASCII string whatever its stored type. Assigning XData
                        ' replaces only the "ElneVo" entry; XData under other app names stays.
                        acXardb = New ResultBuffer(
                         New TypedValue(DxfCode.ExtendedDataRegAppName,
                                              "ElneVo"),
                         New TypedValue(DxfCode.ExtendedDataAsciiString,
                                              PODATAK1),
                         New TypedValue(DxfCode.ExtendedDataAsciiString,
                                              PODATAK2),
                         New TypedValue(DxfCode.ExtendedDataAsciiString,
                                              PODATAK3),
                         New TypedValue(DxfCode.ExtendedDataAsciiString,
                                              PODATAK4),
                         New TypedValue(DxfCode.ExtendedDataAsciiString,
                                              PODATAK5),
                         New TypedValue(DxfCode.ExtendedDataAsciiString,
                                              PODATAK6),
                         New TypedValue(DxfCode.ExtendedDataAsciiString,
                                              PODATAK7),
                         New TypedValue(DxfCode.ExtendedDataAsciiString,
                                              PODATAK8),
                         New TypedValue(DxfCode.ExtendedDataAsciiString,
                                              PODATAK9),
                         New TypedValue(DxfCode.ExtendedDataAsciiString,
                                              PODATAK10),
                         New TypedValue(DxfCode.ExtendedDataAsciiString,
                                              PODATAK11),
                         New TypedValue(DxfCode.ExtendedDataAsciiString,
                                              PODATAK12),
                         New TypedValue(DxfCode.ExtendedDataAsciiString,
                                              PODATAK13),
                         New TypedValue(DxfCode.ExtendedDataAsciiString,
                                              PODATAK14),
                         New TypedValue(DxfCode.ExtendedDataAsciiString,
                                              PODATAK15),
                         New TypedValue(DxfCode.ExtendedDataAsciiString,
                                              PODATAK16),
                         New TypedValue(DxfCode.ExtendedDataAsciiString,
                                              PODATAK17),
                         New TypedValue(DxfCode.ExtendedDataAsciiString,
                                              PODATAK18),
                         New TypedValue(DxfCode.ExtendedDataAsciiString,
                                              PODATAK19),
                         New TypedValue(DxfCode.ExtendedDataAsciiString,
                                              PODATAK20),
                         New TypedValue(DxfCode.ExtendedDataAsciiString,
                                              PODATAK21),
                         New TypedValue(DxfCode.ExtendedDataAsciiString,
                                              PODATAK22),
                         New TypedValue(DxfCode.ExtendedDataAsciiString,
                                              PODATAK23),
                         New TypedValue(DxfCode.ExtendedDataAsciiString,
                                              PODATAK24),
                         New TypedValue(DxfCode.ExtendedDataAsciiString,
                                              ESSX_PODATAK25),
                         New TypedValue(DxfCode.ExtendedDataAsciiString,
                                              PODATAK26),
                         New TypedValue(DxfCode.ExtendedDataAsciiString,
                                              PODATAK27),
                         New TypedValue(DxfCode.ExtendedDataAsciiString,
                                              PODATAK28),
                         New TypedValue(DxfCode.ExtendedDataAsciiString,
                                              PODATAK29),
                         New TypedValue(DxfCode.ExtendedDataAsciiString,
                                              PODATAK30))

                        acEntity.XData = acXardb
                    End If
                Next
            End If
            ' One commit writes every rewritten line together, so either all changes from this
            ' call are saved or, after an early return, none are.
            acTrans.Commit()

        End Using
        ' The integer 0 converts to the string "0". Every exit returns "0", so callers cannot tell
        ' from the result whether any line was changed.
        Return 0
    End Function
End Module
