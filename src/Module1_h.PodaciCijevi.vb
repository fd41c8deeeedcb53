Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Internal
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Colors

Partial Module Module1_h


#Region "Cijev"
    ''' <summary>
    ''' Finds lines on layer lejer whose ElneVo xdata has category "CIJEV" and identifier oib_ob,
    ''' and records their data in the module globals. It returns no value, so callers read the
    ''' globals.
    ''' </summary>
    Public Function ocitaj_podatke_CIJEV(ByVal oib_ob As String, ByVal lejer As String)
        ' The field locals are declared once per call, outside the line loop, so they start at "0"
        ' only for the first line examined. A later line whose xdata has fewer entries keeps, at
        ' its missing positions, the values read from an earlier line in the same call.
        Dim OIB As String = "0"
        Dim KATEGORIJA As String = "0"
        Dim ZONAOBJEKTA As String = "0"
        Dim MATERIJAL As String = "0"
        Dim DN_CIJEVI As String = "0"
        Dim OZNACEN_OBJEKT_1 As String = "0"
        ' XX_7 to XX_30 hold xdata positions 7 to 30 by number. Of these, only XX_8, XX_25, XX_29
        ' and XX_30 reach the globals assigned below.
        Dim XX_7 As String = "0"
        Dim XX_8 As String = "0"
        Dim XX_9 As String = "0"
        Dim XX_10 As String = "0"
        Dim XX_11 As String = "0"
        Dim XX_12 As String = "0"
        Dim XX_13 As String = "0"
        Dim XX_14 As String = "0"
        Dim XX_15 As String = "0"
        Dim XX_16 As String = "0"
        Dim XX_17 As String = "0"
        Dim XX_18 As String = "0"
        Dim XX_19 As String = "0"
        Dim XX_20 As String = "0"
        Dim XX_21 As String = "0"
        Dim XX_22 As String = "0"
        Dim XX_23 As String = "0"
        Dim XX_24 As String = "0"
        Dim XX_25 As String = "0"
        Dim XX_26 As String = "0"
        Dim XX_27 As String = "0"
        Dim XX_28 As String = "0"
        Dim XX_29 As String = "0"
        Dim XX_30 As String = "0"
        ' The search runs against whichever drawing is the active document at call time, so the
        ' globals describe that drawing's lines.
        Dim doc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        ' The transaction only opens objects for read. It is needed so GetObject can return
        ' entities, and the Using block disposes it even if a conversion further down throws.
        Using TR As Transaction = db.TransactionManager.StartTransaction
            Dim ObjIdColl As New ObjectIdCollection
            ' typeValues(2) declares three slots, 0 to 2, one per filter condition, and an entity
            ' is selected only when all three conditions hold together.
            Dim typeValues(2) As TypedValue
            ' The app-name entry limits the selection to entities carrying xdata registered under
            ' "ElneVo", in addition to the type and layer conditions.
            typeValues.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ElneVo"), 0)
            ' DxfCode.Start with "LINE" limits the selection to line entities, and the TypeOf Line
            ' check below still guards the later assignment to a Line variable.
            typeValues.SetValue(New TypedValue(DxfCode.Start, "LINE"), 1)
            typeValues.SetValue(New TypedValue(DxfCode.LayerName, lejer), 2)
            Dim sFilter As SelectionFilter = New SelectionFilter(typeValues)
            ' SelectAll scans the whole drawing without prompting the user. Any status other than
            ' OK, which includes finding no matching entity, goes straight to Commit.
            Dim selRes As PromptSelectionResult = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor.SelectAll(sFilter)
            ' When no line matches, nothing is assigned, so every global keeps its value from the
            ' previous call.
            If selRes.Status = PromptStatus.OK Then
                Dim sSet As SelectionSet = selRes.Value
                ' The order in which lines are visited follows the selection set, and that order
                ' decides which matching line is the last to overwrite the globals.
                ObjIdColl = New ObjectIdCollection(sSet.GetObjectIds())
                For Each ObjId In ObjIdColl
                    ' tr here and TR in the Using statement are one variable, because Visual Basic
                    ' names are case-insensitive. Assigning the returned DBObject to an Entity
                    ' variable relies on Option Strict being off.
                    Dim acEnt As Entity = tr.GetObject(ObjId, OpenMode.ForRead)
                    If TypeOf acEnt Is Line Then
                        Dim linija_cijevi As Line = acEnt
                        ' Index counts this line's buffer entries from zero, so it is reset for
                        ' each line while the field locals are not.
                        Dim Index As Integer = 0
                        Dim resbuf As ResultBuffer = acEnt.GetXDataForApplication("ElneVo")
                        ' Exit Function skips Commit, and the Using block still disposes the
                        ' transaction, which only read objects. Lines not yet visited are not
                        ' examined, and the globals keep whatever they held before.
                        If resbuf Is Nothing Then tr.Dispose() : Exit Function
                        ' Entries are visited in stored order, and each entry's position alone
                        ' decides which local it fills. The type code of the entry is not checked.
                        For Each rb As TypedValue In resbuf
                            ' Index 0 is the registered application name that the xdata buffer
                            ' starts with, so stored fields begin at Index 1. Entries past 30 are
                            ' ignored, and missing ones keep "0".
                            If Index = 1 Then OIB = rb.Value.ToString
                            ' rb.Value.ToString formats numeric xdata with the current culture, so
                            ' a stored real 0.5 arrives as "0,5" in a comma culture. The separator
                            ' normalization after the loop works on these strings.
                            If Index = 2 Then KATEGORIJA = rb.Value.ToString
                            If Index = 3 Then ZONAOBJEKTA = rb.Value.ToString
                            If Index = 4 Then MATERIJAL = rb.Value.ToString
                            If Index = 5 Then DN_CIJEVI = rb.Value.ToString
                            If Index = 6 Then OZNACEN_OBJEKT_1 = rb.Value.ToString
                            If Index = 7 Then XX_7 = rb.Value.ToString
                            If Index = 8 Then XX_8 = rb.Value.ToString
                            If Index = 9 Then XX_9 = rb.Value.ToString
                            If Index = 10 Then XX_10 = rb.Value.ToString
                            If Index = 11 Then XX_11 = rb.Value.ToString
                            If Index = 12 Then XX_12 = rb.Value.ToString
                            If Index = 13 Then XX_13 = rb.Value.ToString
                            If Index = 14 Then XX_14 = rb.Value.ToString
                            If Index = 15 Then XX_15 = rb.Value.ToString
                            If Index = 16 Then XX_16 = rb.Value.ToString
                            If Index = 17 Then XX_17 = rb.Value.ToString
                            If Index = 18 Then XX_18 = rb.Value.ToString
                            If Index = 19 Then XX_19 = rb.Value.ToString
                            If Index = 20 Then XX_20 = rb.Value.ToString
                            If Index = 21 Then XX_21 = rb.Value.ToString
                            If Index = 22 Then XX_22 = rb.Value.ToString
                            If Index = 23 Then XX_23 = rb.Value.ToString
                            If Index = 24 Then XX_24 = rb.Value.ToString
                            If Index = 25 Then XX_25 = rb.Value.ToString
                            If Index = 26 Then XX_26 = rb.Value.ToString
                            If Index = 27 Then XX_27 = rb.Value.ToString
                            If Index = 28 Then XX_28 = rb.Value.ToString
                            If Index = 29 Then XX_29 = rb.Value.ToString
                            If Index = 30 Then XX_30 = rb.Value.ToString
                            ' The increment comes after all the checks, so position n is compared
                            ' against the entry read in iteration n, with the app-name entry
                            ' counted as 0.
                            Index += 1
                        Next
                        ' 0.6 is used because its text form is "0", then the separator, then "6",
                        ' which puts the separator at character 2 for Mid, whose positions start
                        ' at 1.
                        Dim TEST As Double = 0.6
                        ' TEST.ToString follows the current culture, so its second character is
                        ' the decimal separator: "0.6" gives "." and "0,6" gives ",". Every field
                        ' except OIB is rewritten to that separator so the implicit number
                        ' conversion further down can parse it in either culture.
                        If Mid(TEST.ToString, 2, 1) = "." Then
                            ' In a dot culture every comma in a field becomes a dot. KATEGORIJA is
                            ' included, but the "CIJEV" comparison is unaffected because that text
                            ' contains neither character.
                            KATEGORIJA = KATEGORIJA.Replace(",", ".")
                            ZONAOBJEKTA = ZONAOBJEKTA.Replace(",", ".")
                            MATERIJAL = MATERIJAL.Replace(",", ".")
                            DN_CIJEVI = DN_CIJEVI.Replace(",", ".")
                            OZNACEN_OBJEKT_1 = OZNACEN_OBJEKT_1.Replace(",", ".")
                            XX_7 = XX_7.Replace(",", ".")
                            XX_8 = XX_8.Replace(",", ".")
                            XX_9 = XX_9.Replace(",", ".")
                            XX_10 = XX_10.Replace(",", ".")
                            XX_11 = XX_11.Replace(",", ".")
                            XX_12 = XX_12.Replace(",", ".")
                            XX_13 = XX_13.Replace(",", ".")
                            XX_14 = XX_14.Replace(",", ".")
                            XX_15 = XX_15.Replace(",", ".")
                            XX_16 = XX_16.Replace(",", ".")
                            XX_17 = XX_17.Replace(",", ".")
                            XX_18 = XX_18.Replace(",", ".")
                            XX_19 = XX_19.Replace(",", ".")
                            XX_20 = XX_20.Replace(",", ".")
                            XX_21 = XX_21.Replace(",", ".")
                            XX_22 = XX_22.Replace(",", ".")
                            XX_23 = XX_23.Replace(",", ".")
                            XX_24 = XX_24.Replace(",", ".")
                            XX_25 = XX_25.Replace(",", ".")
                            XX_26 = XX_26.Replace(",", ".")
                            XX_27 = XX_27.Replace(",", ".")
                            XX_28 = XX_28.Replace(",", ".")
                            XX_29 = XX_29.Replace(",", ".")
                            XX_30 = XX_30.Replace(",", ".")
                        End If
                        ' The two tests exclude each other. When the culture's separator is
                        ' neither character, neither block runs and the fields stay as read.
                        If Mid(TEST.ToString, 2, 1) = "," Then
                            ' Here every dot becomes a comma, so in a comma culture a stored
                            ' "12.5" in DN_CIJEVI turns into "12,5", which the later conversion in
                            ' that culture reads as twelve and a half.
                            KATEGORIJA = KATEGORIJA.Replace(".", ",")
                            ZONAOBJEKTA = ZONAOBJEKTA.Replace(".", ",")
                            MATERIJAL = MATERIJAL.Replace(".", ",")
                            DN_CIJEVI = DN_CIJEVI.Replace(".", ",")
                            OZNACEN_OBJEKT_1 = OZNACEN_OBJEKT_1.Replace(".", ",")
                            XX_7 = XX_7.Replace(".", ",")
                            XX_8 = XX_8.Replace(".", ",")
                            XX_9 = XX_9.Replace(".", ",")
                            XX_10 = XX_10.Replace(".", ",")
                            XX_11 = XX_11.Replace(".", ",")
                            XX_12 = XX_12.Replace(".", ",")
                            XX_13 = XX_13.Replace(".", ",")
                            XX_14 = XX_14.Replace(".", ",")
                            XX_15 = XX_15.Replace(".", ",")
                            XX_16 = XX_16.Replace(".", ",")
                            XX_17 = XX_17.Replace(".", ",")
                            XX_18 = XX_18.Replace(".", ",")
                            XX_19 = XX_19.Replace(".", ",")
                            XX_20 = XX_20.Replace(".", ",")
                            XX_21 = XX_21.Replace(".", ",")
                            XX_22 = XX_22.Replace(".", ",")
                            XX_23 = XX_23.Replace(".", ",")
                            XX_24 = XX_24.Replace(".", ",")
                            XX_25 = XX_25.Replace(".", ",")
                            XX_26 = XX_26.Replace(".", ",")
                            XX_27 = XX_27.Replace(".", ",")
                            XX_28 = XX_28.Replace(".", ",")
                            XX_29 = XX_29.Replace(".", ",")
                            XX_30 = XX_30.Replace(".", ",")
                        End If
                        ' Category and identifier are checked only after all fields are read and
                        ' normalized, so every line with ElneVo xdata on the layer is fully parsed
                        ' first.
                        If KATEGORIJA = "CIJEV" Then
                            ' OIB is compared exactly as stored, with no separator normalization
                            ' applied.
                            If oib_ob = OIB Then
                                ' Line.StartPoint and EndPoint are in world coordinates, so the
                                ' length computed below does not depend on the current UCS.
                                Dim start_pt As Point3d = linija_cijevi.StartPoint
                                Dim end_pt As Point3d = linija_cijevi.EndPoint
                                ' Length is measured in the XY plane only, and Z is ignored. Start
                                ' (0,0,5) and end (3,4,0) give 5.
                                Dim D_x_X As Double = Math.Pow(start_pt.X - end_pt.X, 2)
                                Dim D_y_Y As Double = Math.Pow(start_pt.Y - end_pt.Y, 2)
                                ' Start (0,0) and end (1,1) give about 1.4142, which the rounding
                                ' below turns into "1.41" or "1,41" depending on the culture.
                                Dim duljina As Double = Math.Sqrt(D_x_X + D_y_Y)
                                ' Math.Round rounds half to even, and ToString writes the current
                                ' culture's separator, so 12.5 is stored as "12,5" in a comma
                                ' culture.
                                GLOBAL_DULJINA_CIJEVI = Math.Round(duljina, 2).ToString
                                ' The default is assigned after separator normalization, so it
                                ' keeps "." separators whatever the culture. Only a value with no
                                ' ";" is replaced.
                                If InStr(1, XX_25, ";") = 0 Then XX_25 = "0;0;0;Asfalt;0.90;0;0;Trava;0.4;0;0;Krov;1;0;0;0;0;0"
                                ' Every matching line adds its OIB, so a repeated identifier is
                                ' added again. The list is never cleared here and must already
                                ' exist when a match is found, since Add on Nothing throws. The
                                ' other globals are overwritten, so the last matching line wins.
                                OIBOVI_CIJEVI_1.Add(OIB)
                                ' XX_29 is stored here after separator normalization and is also
                                ' the amount subtracted in the OD case below, so both uses see the
                                ' same text for this line.
                                GLOBAL_DEB_STJENKE_F2 = XX_29
                                GLOBAL_MATERIJAL_CIJEVI_C = MATERIJAL
                                ' GLOBAL_OIB_CIJEVI equals oib_ob whenever any line matched,
                                ' because the match requires OIB to equal it.
                                GLOBAL_OIB_CIJEVI = OIB
                                ' XX_30 carries the mode word compared with "ID" and "OD" below.
                                ' It is stored as read, so this global holds the mode rather than
                                ' the resulting diameter.
                                GLOBAL_DN_ID_CIJEVI = XX_30
                                ' This global receives a semicolon-separated list, either the
                                ' stored XX_25 normalized to the culture's separator or the
                                ' default text assigned above.
                                GLOBAL_PODACI_PRORACUNA = XX_25
                                ' GLOBAL_PAD_CIJEVI takes position 8 with the same separator
                                ' normalization as the other numeric fields.
                                GLOBAL_PAD_CIJEVI = XX_8
                                ' novi ends as either "ID" or "OD", and it decides which of the
                                ' two GLOBAL_DN assignments below runs.
                                Dim novi As String

                                ' "ID" is the default. Only an XX_30 of exactly "OD" switches to
                                ' subtracting XX_29 below, and any other value takes DN_CIJEVI
                                ' unchanged.
                                novi = "ID"
                                If XX_30 = "ID" Then novi = "ID"
                                If XX_30 = "OD" Then novi = "OD"

                                ' In ID mode GLOBAL_DN receives DN_CIJEVI as read and normalized,
                                ' without the XX_29 subtraction.
                                If novi = "ID" Then GLOBAL_DN = DN_CIJEVI
                                ' Under late binding both strings are converted to Double using
                                ' the current culture, which is why the separators were normalized
                                ' first. With DN_CIJEVI "110" and XX_29 "5,3" in a comma culture,
                                ' the result is "104,7". A non-numeric value in either field
                                ' throws here.
                                If novi = "OD" Then GLOBAL_DN = (DN_CIJEVI - XX_29).ToString
                            End If
                        End If
                    End If
                Next
            End If
            ' Commit runs after the loop whether or not any line matched. Since every object was
            ' opened for read, it ends the transaction without changing the drawing.
            TR.Commit()
            TR.Dispose()
        End Using
    End Function
    ''' <summary>
    ''' Same search as ocitaj_podatke_CIJEV, but only GLOBAL_PODACI_PRORACUNA is set. Length, DN,
    ''' material and the identifier list are left unchanged.
    ''' </summary>
    Public Function ocitaj_podatke_CIJEV_povrsina(ByVal oib_ob As String, ByVal lejer As String)
        ' These locals mirror those of ocitaj_podatke_CIJEV and likewise carry values from one
        ' examined line to the next within a call.
        Dim OIB As String = "0"
        Dim KATEGORIJA As String = "0"
        Dim ZONAOBJEKTA As String = "0"
        Dim MATERIJAL As String = "0"
        Dim DN_CIJEVI As String = "0"
        Dim OZNACEN_OBJEKT_1 As String = "0"
        Dim XX_7 As String = "0"
        Dim XX_8 As String = "0"
        Dim XX_9 As String = "0"
        Dim XX_10 As String = "0"
        Dim XX_11 As String = "0"
        Dim XX_12 As String = "0"
        Dim XX_13 As String = "0"
        Dim XX_14 As String = "0"
        Dim XX_15 As String = "0"
        Dim XX_16 As String = "0"
        Dim XX_17 As String = "0"
        Dim XX_18 As String = "0"
        Dim XX_19 As String = "0"
        Dim XX_20 As String = "0"
        Dim XX_21 As String = "0"
        Dim XX_22 As String = "0"
        Dim XX_23 As String = "0"
        Dim XX_24 As String = "0"
        Dim XX_25 As String = "0"
        Dim XX_26 As String = "0"
        Dim XX_27 As String = "0"
        Dim XX_28 As String = "0"
        Dim XX_29 As String = "0"
        Dim XX_30 As String = "0"
        ' The filter built below matches that of ocitaj_podatke_CIJEV, so both functions examine
        ' the same set of lines for the same arguments.
        Dim doc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Using TR As Transaction = db.TransactionManager.StartTransaction
            Dim ObjIdColl As New ObjectIdCollection
            Dim typeValues(2) As TypedValue
            typeValues.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ElneVo"), 0)
            typeValues.SetValue(New TypedValue(DxfCode.Start, "LINE"), 1)
            typeValues.SetValue(New TypedValue(DxfCode.LayerName, lejer), 2)
            Dim sFilter As SelectionFilter = New SelectionFilter(typeValues)
            Dim selRes As PromptSelectionResult = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor.SelectAll(sFilter)
            ' With no matching lines nothing is assigned, and GLOBAL_PODACI_PRORACUNA keeps
            ' whatever an earlier call left in it.
            If selRes.Status = PromptStatus.OK Then
                Dim sSet As SelectionSet = selRes.Value
                ObjIdColl = New ObjectIdCollection(sSet.GetObjectIds())
                For Each ObjId In ObjIdColl
                    ' As in the first function, tr and TR are the same variable because Visual
                    ' Basic names are case-insensitive.
                    Dim acEnt As Entity = tr.GetObject(ObjId, OpenMode.ForRead)
                    If TypeOf acEnt Is Line Then
                        ' No Line variable is kept here, because this function does not measure
                        ' the line.
                        Dim Index As Integer = 0
                        Dim resbuf As ResultBuffer = acEnt.GetXDataForApplication("ElneVo")
                        ' Exit Function skips Commit and stops the search, and
                        ' GLOBAL_PODACI_PRORACUNA keeps its previous value.
                        If resbuf Is Nothing Then tr.Dispose() : Exit Function
                        ' Positions map to the same locals as in ocitaj_podatke_CIJEV: 1 is OIB, 2
                        ' is the category, and 25 is the semicolon list.
                        For Each rb As TypedValue In resbuf
                            If Index = 1 Then OIB = rb.Value.ToString
                            If Index = 2 Then KATEGORIJA = rb.Value.ToString
                            If Index = 3 Then ZONAOBJEKTA = rb.Value.ToString
                            If Index = 4 Then MATERIJAL = rb.Value.ToString
                            If Index = 5 Then DN_CIJEVI = rb.Value.ToString
                            If Index = 6 Then OZNACEN_OBJEKT_1 = rb.Value.ToString
                            If Index = 7 Then XX_7 = rb.Value.ToString
                            If Index = 8 Then XX_8 = rb.Value.ToString
                            If Index = 9 Then XX_9 = rb.Value.ToString
                            If Index = 10 Then XX_10 = rb.Value.ToString
                            If Index = 11 Then XX_11 = rb.Value.ToString
                            If Index = 12 Then XX_12 = rb.Value.ToString
                            If Index = 13 Then XX_13 = rb.Value.ToString
                            If Index = 14 Then XX_14 = rb.Value.ToString
                            If Index = 15 Then XX_15 = rb.Value.ToString
                            If Index = 16 Then XX_16 = rb.Value.ToString
                            If Index = 17 Then XX_17 = rb.Value.ToString
                            If Index = 18 Then XX_18 = rb.Value.ToString
                            If Index = 19 Then XX_19 = rb.Value.ToString
                            If Index = 20 Then XX_20 = rb.Value.ToString
                            If Index = 21 Then XX_21 = rb.Value.ToString
                            If Index = 22 Then XX_22 = rb.Value.ToString
                            If Index = 23 Then XX_23 = rb.Value.ToString
                            If Index = 24 Then XX_24 = rb.Value.ToString
                            If Index = 25 Then XX_25 = rb.Value.ToString
                            If Index = 26 Then XX_26 = rb.Value.ToString
                            If Index = 27 Then XX_27 = rb.Value.ToString
                            If Index = 28 Then XX_28 = rb.Value.ToString
                            If Index = 29 Then XX_29 = rb.Value.ToString
                            If Index = 30 Then XX_30 = rb.Value.ToString
                            Index += 1
                        Next
                        ' Separator normalization is applied to every field as in the first
                        ' function. The result here depends on it through KATEGORIJA and XX_25, so
                        ' a stored "0.90" inside XX_25 becomes "0,90" in a comma culture.
                        Dim TEST As Double = 0.6
                        If Mid(TEST.ToString, 2, 1) = "." Then
                            KATEGORIJA = KATEGORIJA.Replace(",", ".")
                            ZONAOBJEKTA = ZONAOBJEKTA.Replace(",", ".")
                            MATERIJAL = MATERIJAL.Replace(",", ".")
                            DN_CIJEVI = DN_CIJEVI.Replace(",", ".")
                            OZNACEN_OBJEKT_1 = OZNACEN_OBJEKT_1.Replace(",", ".")
                            XX_7 = XX_7.Replace(",", ".")
                            XX_8 = XX_8.Replace(",", ".")
                            XX_9 = XX_9.Replace(",", ".")
                            XX_10 = XX_10.Replace(",", ".")
                            XX_11 = XX_11.Replace(",", ".")
                            XX_12 = XX_12.Replace(",", ".")
                            XX_13 = XX_13.Replace(",", ".")
                            XX_14 = XX_14.Replace(",", ".")
                            XX_15 = XX_15.Replace(",", ".")
                            XX_16 = XX_16.Replace(",", ".")
                            XX_17 = XX_17.Replace(",", ".")
                            XX_18 = XX_18.Replace(",", ".")
                            XX_19 = XX_19.Replace(",", ".")
                            XX_20 = XX_20.Replace(",", ".")
                            XX_21 = XX_21.Replace(",", ".")
                            XX_22 = XX_22.Replace(",", ".")
                            XX_23 = XX_23.Replace(",", ".")
                            XX_24 = XX_24.Replace(",", ".")
                            XX_25 = XX_25.Replace(",", ".")
                            XX_26 = XX_26.Replace(",", ".")
                            XX_27 = XX_27.Replace(",", ".")
                            XX_28 = XX_28.Replace(",", ".")
                            XX_29 = XX_29.Replace(",", ".")
                            XX_30 = XX_30.Replace(",", ".")
                        End If
                        If Mid(TEST.ToString, 2, 1) = "," Then
                            KATEGORIJA = KATEGORIJA.Replace(".", ",")
                            ZONAOBJEKTA = ZONAOBJEKTA.Replace(".", ",")
                            MATERIJAL = MATERIJAL.Replace(".", ",")
                            DN_CIJEVI = DN_CIJEVI.Replace(".", ",")
                            OZNACEN_OBJEKT_1 = OZNACEN_OBJEKT_1.Replace(".", ",")
                            XX_7 = XX_7.Replace(".", ",")
                            XX_8 = XX_8.Replace(".", ",")
                            XX_9 = XX_9.Replace(".", ",")
                            XX_10 = XX_10.Replace(".", ",")
                            XX_11 = XX_11.Replace(".", ",")
                            XX_12 = XX_12.Replace(".", ",")
                            XX_13 = XX_13.Replace(".", ",")
                            XX_14 = XX_14.Replace(".", ",")
                            XX_15 = XX_15.Replace(".", ",")
                            XX_16 = XX_16.Replace(".", ",")
                            XX_17 = XX_17.Replace(".", ",")
                            XX_18 = XX_18.Replace(".", ",")
                            XX_19 = XX_19.Replace(".", ",")
                            XX_20 = XX_20.Replace(".", ",")
                            XX_21 = XX_21.Replace(".", ",")
                            XX_22 = XX_22.Replace(".", ",")
                            XX_23 = XX_23.Replace(".", ",")
                            XX_24 = XX_24.Replace(".", ",")
                            XX_25 = XX_25.Replace(".", ",")
                            XX_26 = XX_26.Replace(".", ",")
                            XX_27 = XX_27.Replace(".", ",")
                            XX_28 = XX_28.Replace(".", ",")
                            XX_29 = XX_29.Replace(".", ",")
                            XX_30 = XX_30.Replace(".", ",")
                        End If
                        ' This is the same category and identifier test as in
                        ' ocitaj_podatke_CIJEV, applied after normalization.
                        If KATEGORIJA = "CIJEV" Then
                            If oib_ob = OIB Then
                                ' As in ocitaj_podatke_CIJEV, this default keeps "." separators
                                ' because it is assigned after normalization.
                                If InStr(1, XX_25, ";") = 0 Then XX_25 = "0;0;0;Asfalt;0.90;0;0;Trava;0.4;0;0;Krov;1;0;0;0;0;0"
                                ' Each match overwrites the global, so with several matching lines
                                ' the last one visited wins. OIBOVI_CIJEVI_1 is not touched, so
                                ' this function does not need that list to exist.
                                GLOBAL_PODACI_PRORACUNA = XX_25
                            End If
                        End If
                    End If
                Next
            End If
            ' Commit ends the transaction without changing the drawing, since every object was
            ' opened for read only.
            TR.Commit()
            TR.Dispose()
        End Using
    End Function
#End Region
End Module
