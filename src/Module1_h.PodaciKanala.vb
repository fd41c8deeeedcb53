' Reads per-duct and per-shaft records stored as AutoCAD extended data (XData) on drawing entities
' and turns selected fields into return values or a module-level setting. Each routine opens its
' own transaction on the active document, selects entities with Editor.SelectAll through a filter
' on entity type and registered application name, and walks each entity's XData by position. The
' two duct functions read a semicolon-separated identifier list, then call UTVRDIVANJE_FLIP_KANALA
' after their own transaction has ended, and reverse the list or not depending on the flag.
' ocitaj_podatke_ro reads shaft records from block references and sets GLOBAL_NAZIV_OKNA on a
' match. Every entity is opened for read only.
Imports System
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports acAppDb = Autodesk.AutoCAD.ApplicationServices
Imports acDb = Autodesk.AutoCAD.DatabaseServices
Imports acGe = Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Partial Module Module1_h

    ''' <summary>
    ''' Returns "1" if the duct with this number is marked as flipped, otherwise "0". The flag is
    ''' read from the "ElneVo_KANAL_POSTAVKE_" extended data on a circle.
    ''' </summary>
    Public Function UTVRDIVANJE_FLIP_KANALA(BROJ_KAN As String) As String
        ' Always works on the document that is active at call time, so the result depends on which
        ' drawing has focus.
        Dim acDocMg As Autodesk.AutoCAD.ApplicationServices.Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDocMg.Database

        Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()

            ' These three locals start with defaults and are overwritten from XData positions 1 to
            ' 3. With no matching entity, FLIP_KAN stays "0" and the function reports "not
            ' flipped".
            Dim NAZIV_KANALA = "Kanal_" & BROJ_KAN
            Dim SISTEM_KAN = "Mjesoviti"
            Dim FLIP_KAN = "0"


            ' The record name is "ElneVo_KANAL_POSTAVKE_" followed by the duct number, so each
            ' duct has its own registered application and the filter finds only that duct's
            ' settings.
            Dim acObjIdColl As New ObjectIdCollection
            Dim acTypValArr(1) As TypedValue
            acTypValArr.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
            acTypValArr.SetValue(New TypedValue(DxfCode.ExtendedDataAppId, "ElneVo_KANAL_POSTAVKE_" & BROJ_KAN), 1)

            Dim acSelFtr As New SelectionFilter(acTypValArr)
            Dim acEd As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            ' SelectAll searches the whole drawing with no user prompt. A status other than OK,
            ' for example when nothing matches, skips straight to the default "0" return.
            Dim acSsPrompt As PromptSelectionResult = acEd.SelectAll(acSelFtr)

            If acSsPrompt.Status = PromptStatus.OK Then

                Dim acSSet = acSsPrompt.Value
                acObjIdColl = New ObjectIdCollection(acSSet.GetObjectIds())

                ' Only the first selected entity matters, because both branches inside the loop
                ' return. A second circle carrying the same record is never read.
                For Each acObjId As Object In acObjIdColl

                    Dim acEnt As Entity = acTrans.GetObject(acObjId, OpenMode.ForRead)

                    ' Position counter inside the XData buffer. Position 0 holds the application
                    ' name that starts every XData record, so reading starts at position 1.
                    Dim CNTR As Integer = 0

                    Dim rb As ResultBuffer = acEnt.GetXDataForApplication("ElneVo_KANAL_POSTAVKE_" & BROJ_KAN)
                    ' Returning from inside the Using block still ends the transaction without a
                    ' commit. The entity was opened for read only, so there are no changes to
                    ' lose.
                    If rb Is Nothing Then
                        acTrans.Dispose()
                        Return "0"
                    Else
                        For Each tv As TypedValue In rb

                            ' Positions are fixed: 1 is the duct name, 2 is the system type and 3
                            ' is the flip flag. Values past position 3 are counted but ignored.
                            If Not CNTR = 0 Then

                                If CNTR = 1 Then
                                    NAZIV_KANALA = tv.Value.ToString()
                                End If
                                If CNTR = 2 Then
                                    SISTEM_KAN = tv.Value.ToString()
                                End If
                                If CNTR = 3 Then
                                    FLIP_KAN = tv.Value.ToString()
                                End If

                            End If

                            CNTR = CNTR + 1
                        Next
                        ' The comparison is exact text, so "1" means flipped and any other stored
                        ' value, such as "true" or " 1", counts as not flipped.
                        If FLIP_KAN = "1" Then
                            Return "1"
                        Else
                            Return "0"
                        End If
                    End If

                Next

            End If

            ' Reached only when the selection did not succeed. Committing a read-only transaction
            ' changes nothing in the drawing.
            acTrans.Commit()
        End Using

        ' Default result when no entity with the settings record exists.
        Return "0"

    End Function


    ''' <summary>
    ''' Returns the stored identifier list of the duct with number BROJ_S, in the order the flip
    ''' flag asks for. When the flag is "1" the semicolon-separated list is reversed before it is
    ''' returned.
    ''' </summary>
    Public Function oibovi_postojeceg_kanala(BROJ_S As String) As String
        'oibovi_postojeceg_kanala
        Dim acDocMg As Autodesk.AutoCAD.ApplicationServices.Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDocMg.Database

        ' Empty default. If nothing matches the filter, the empty string goes through the flip
        ' step and comes back empty, since splitting "" gives one empty element.
        Dim OIB As String = ""
        Dim FLIP As String

        Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()

            Dim acObjIdColl As New ObjectIdCollection
            Dim acTypValArr(1) As TypedValue
            acTypValArr.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
            ' This record name has no separator between "ElneVo_KANAL" and the number, unlike the
            ' settings record read by UTVRDIVANJE_FLIP_KANALA, so the two records stay distinct.
            acTypValArr.SetValue(New TypedValue(DxfCode.ExtendedDataAppId, "ElneVo_KANAL" & BROJ_S), 1)

            Dim acSelFtr As New SelectionFilter(acTypValArr)
            Dim acEd As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim acSsPrompt As PromptSelectionResult = acEd.SelectAll(acSelFtr)

            If acSsPrompt.Status = PromptStatus.OK Then

                Dim acSSet = acSsPrompt.Value
                acObjIdColl = New ObjectIdCollection(acSSet.GetObjectIds())

                ' OIB is overwritten for every selected entity, so when several circles carry the
                ' record, the last one in selection order wins.
                For Each acObjId As Object In acObjIdColl

                    Dim acEnt As Entity = acTrans.GetObject(acObjId, OpenMode.ForRead)

                    Dim CNTR As Integer = 0

                    Dim rb As ResultBuffer = acEnt.GetXDataForApplication("ElneVo_KANAL" & BROJ_S)
                    ' On a missing buffer, the function returns whatever OIB holds so far without
                    ' consulting the flip flag, so that value is never reversed.
                    If rb Is Nothing Then
                        acTrans.Dispose()
                        Return OIB
                    Else
                        For Each tv As TypedValue In rb

                            If Not CNTR = 0 Then

                                If CNTR = 1 Then
                                    ' Only position 1, the identifier list, is kept. Position 0 is
                                    ' the application name and later positions are skipped.
                                    OIB = tv.Value.ToString()
                                End If

                            End If

                            CNTR = CNTR + 1
                        Next

                    End If

                Next

            End If

            ' The transaction is ended here, before UTVRDIVANJE_FLIP_KANALA starts its own
            ' transaction on the same database.
            acTrans.Commit()
            acTrans.Dispose()
        End Using

        ' The flip flag comes from a separate record, "ElneVo_KANAL_POSTAVKE_" plus the same
        ' number. It is read with its own transaction after this one has ended.
        FLIP = UTVRDIVANJE_FLIP_KANALA(BROJ_S)
        If FLIP = "0" Then
            Return OIB

        Else
            ' Reverses the order of the semicolon-separated parts. Splitting "a;b;c" gives three
            ' parts with UBound 2.
            Dim POLJE() As String = OIB.Split(";")
            Dim REZULTAT As String = ""
            Dim Z As Integer = UBound(POLJE)
            Dim I As Integer
            ' The For bound is evaluated once, so decrementing Z inside the loop does not shorten
            ' it. For "a;b;c": I=0 gives "c" and Z=1, I=1 gives "c;b" and Z=0, I=2 gives "c;b;a".
            For I = 0 To Z
                If I = 0 Then
                    REZULTAT = POLJE(Z)
                Else
                    REZULTAT = REZULTAT & ";" & POLJE(Z)
                End If
                ' Stops Z at 0 so the index never goes negative. With a single part, Z stays 0 and
                ' that part is returned unchanged.
                If Not Z = 0 Then Z = Z - 1
            Next I
            Return REZULTAT
        End If

    End Function

    ''' <summary>
    ''' The mirror of oibovi_postojeceg_kanala. It reads the same identifier record, but returns the
    ''' list as stored when the flip flag is "1" and reversed otherwise. Between them, the two
    ''' functions always give opposite orders for the same duct.
    ''' </summary>
    Public Function oibovi_postojeceg_kanala_obrnuto(BROJ_S As String) As String
        Dim acDocMg As Autodesk.AutoCAD.ApplicationServices.Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDocMg.Database

        Dim OIB As String = ""
        Dim FLIP As String

        Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()

            Dim acObjIdColl As New ObjectIdCollection
            Dim acTypValArr(1) As TypedValue
            acTypValArr.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
            acTypValArr.SetValue(New TypedValue(DxfCode.ExtendedDataAppId, "ElneVo_KANAL" & BROJ_S), 1)

            Dim acSelFtr As New SelectionFilter(acTypValArr)
            Dim acEd As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim acSsPrompt As PromptSelectionResult = acEd.SelectAll(acSelFtr)

            If acSsPrompt.Status = PromptStatus.OK Then

                Dim acSSet = acSsPrompt.Value
                acObjIdColl = New ObjectIdCollection(acSSet.GetObjectIds())

                For Each acObjId As Object In acObjIdColl

                    Dim acEnt As Entity = acTrans.GetObject(acObjId, OpenMode.ForRead)

                    Dim CNTR As Integer = 0

                    Dim rb As ResultBuffer = acEnt.GetXDataForApplication("ElneVo_KANAL" & BROJ_S)
                    If rb Is Nothing Then
                        acTrans.Dispose()
                        Return OIB
                    Else
                        For Each tv As TypedValue In rb

                            If Not CNTR = 0 Then

                                If CNTR = 1 Then
                                    OIB = tv.Value.ToString()
                                End If

                            End If

                            CNTR = CNTR + 1
                        Next

                    End If

                Next

            End If

            acTrans.Commit()
            acTrans.Dispose()
        End Using

        FLIP = UTVRDIVANJE_FLIP_KANALA(BROJ_S)
        ' The opposite test from oibovi_postojeceg_kanala: a flipped duct yields the stored order
        ' here.
        If FLIP = "1" Then
            Return OIB
        Else
            ' Same reversal as in oibovi_postojeceg_kanala: "a;b;c" becomes "c;b;a", and an empty
            ' or single-part string comes back unchanged.
            Dim POLJE() As String = OIB.Split(";")
            Dim REZULTAT As String = ""
            Dim Z As Integer = UBound(POLJE)
            Dim I As Integer
            For I = 0 To Z
                If I = 0 Then
                    REZULTAT = POLJE(Z)
                Else
                    REZULTAT = REZULTAT & ";" & POLJE(Z)
                End If
                If Not Z = 0 Then Z = Z - 1
            Next I
            Return REZULTAT
        End If

    End Function


    ''' <summary>
    ''' Scans every block reference carrying "ElneVo" extended data. It sets GLOBAL_NAZIV_OKNA to
    ''' the name of the one whose type is "REVIZIJSKO OKNO" and whose identifier equals oib_ob.
    ''' </summary>
    Public Sub ocitaj_podatke_ro(ByVal oib_ob As String, ByVal lejer As String)

        ' These locals are declared once, outside the entity loop, so a field missing from a
        ' later, shorter record keeps the value read from an earlier block reference, or "0" if
        ' none had it.
        Dim BROJ_OKNA As String = "0"
        Dim OIB_OKNA As String = "0"
        Dim VRSTA_OKNA As String = "0"
        Dim STRANICA_OKNA As String = "0"
        Dim SIGNATURE_OKNA As String = "0"
        Dim NAZIV_OKNA As String = "0"
        Dim PODLOGA_OKNA As String = "0"
        Dim NAZIV_PROJEKTA As String = "0"
        Dim lokacija As String = "0"
        Dim invertar_br As String = "0"
        Dim projektant As String = "0"
        Dim NADZORNI_INZENJER As String = "0"

        Dim GRADEVINSKA_DOZVOLA As String = "0"
        Dim GRADEVINSKA_DOZVOLA_DATUM As String = "0"
        Dim ZAHTJEV_ZA_UVJETIMA As String = "0"
        Dim ZAHTJEV_ZA_UVJETIMA_DATUM As String = "0"
        Dim PRIMOPREDAJA_MONTAZNIH_RADOVA As String = "0"
        Dim PRIMOPREDAJA_MONTAZNIH_RADOVA_DATUM As String = "0"
        Dim KORISNICKO As String = "0"
        Dim KORISNICKO_DATUM As String = "0"
        Dim KORISNICKO_USKLAD As String = "0"
        Dim KORISNICKO_USKLAD_DATUM As String = "0"
        Dim GLAVNI_IZVOD As String = "0"
        Dim GLAVNI_IZVOD_DATUM As String = "0"
        Dim GLAVNI_IZVOD_USKLAD As String = "0"
        Dim GLAVNI_IZVOD_USKLAD_DATUM As String = "0"
        Dim EXECUTIVE As String = "0"
        Dim EXECUTIVE_DATUM As String = "0"
        Dim DODATNI_PODATAK_1 As String = "0"
        Dim DODATNI_PODATAK_2 As String = "0"
        Dim DODATNI_PODATAK_3 As String = "0"


        Dim acDocMg As Autodesk.AutoCAD.ApplicationServices.Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDocMg.Database

        ' All matching block references are read inside one transaction, and every object is
        ' opened for read only.
        Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()

            Dim acObjIdColl As New ObjectIdCollection
            Dim acTypValArr(1) As TypedValue
            ' Filters on the shared "ElneVo" application name and on INSERT entities, meaning
            ' block references. The type test below additionally guards the cast.
            acTypValArr.SetValue(New TypedValue(DxfCode.ExtendedDataAppId, "ElneVo"), 0)
            acTypValArr.SetValue(New TypedValue(DxfCode.Start, "INSERT"), 1)

            Dim acSelFtr As New SelectionFilter(acTypValArr)
            Dim acEd As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim acSsPrompt As PromptSelectionResult = acEd.SelectAll(acSelFtr)

            If acSsPrompt.Status = PromptStatus.OK Then

                Dim acSSet = acSsPrompt.Value
                acObjIdColl = New ObjectIdCollection(acSSet.GetObjectIds())

                For Each acObjId As Object In acObjIdColl

                    Dim acEnt As Entity = acTrans.GetObject(acObjId, OpenMode.ForRead)

                    If TypeOf acEnt Is BlockReference Then

                        Dim acBlRef As BlockReference = acEnt

                        Dim CNTR_ATTR As Integer = 0

                        Dim rb As ResultBuffer = acEnt.GetXDataForApplication("ElneVo")
                        ' A missing buffer ends the whole Sub at once, so block references after
                        ' this one are not examined.
                        If rb Is Nothing Then
                            acTrans.Dispose()
                            Return
                        Else
                            ' Fields are mapped by position in the buffer: position 1 is the
                            ' identifier compared with oib_ob, 2 the type, 5 the name returned,
                            ' and so on up to 30. Position 0, the application name, is not stored.
                            For Each tv As TypedValue In rb

                                If CNTR_ATTR = 1 Then
                                    OIB_OKNA = tv.Value.ToString()
                                End If
                                If CNTR_ATTR = 2 Then
                                    VRSTA_OKNA = tv.Value.ToString()
                                End If
                                If CNTR_ATTR = 3 Then
                                    STRANICA_OKNA = tv.Value.ToString()
                                End If
                                If CNTR_ATTR = 4 Then
                                    SIGNATURE_OKNA = tv.Value.ToString()
                                End If
                                If CNTR_ATTR = 5 Then
                                    NAZIV_OKNA = tv.Value.ToString()
                                End If
                                If CNTR_ATTR = 6 Then
                                    PODLOGA_OKNA = tv.Value.ToString()
                                End If
                                If CNTR_ATTR = 7 Then
                                    NAZIV_PROJEKTA = tv.Value.ToString()
                                End If
                                If CNTR_ATTR = 8 Then
                                    lokacija = tv.Value.ToString()
                                End If
                                If CNTR_ATTR = 9 Then
                                    invertar_br = tv.Value.ToString()
                                End If
                                If CNTR_ATTR = 10 Then
                                    projektant = tv.Value.ToString()
                                End If
                                If CNTR_ATTR = 11 Then
                                    NADZORNI_INZENJER = tv.Value.ToString()
                                End If
                                If CNTR_ATTR = 12 Then
                                    GRADEVINSKA_DOZVOLA = tv.Value.ToString()
                                End If
                                If CNTR_ATTR = 13 Then
                                    GRADEVINSKA_DOZVOLA_DATUM = tv.Value.ToString()
                                End If
                                If CNTR_ATTR = 14 Then
                                    ZAHTJEV_ZA_UVJETIMA = tv.Value.ToString()
                                End If
                                If CNTR_ATTR = 15 Then
                                    ZAHTJEV_ZA_UVJETIMA_DATUM = tv.Value.ToString()
                                End If
                                If CNTR_ATTR = 16 Then
                                    PRIMOPREDAJA_MONTAZNIH_RADOVA = tv.Value.ToString()
                                End If
                                If CNTR_ATTR = 17 Then
                                    PRIMOPREDAJA_MONTAZNIH_RADOVA_DATUM = tv.Value.ToString()
                                End If
                                If CNTR_ATTR = 18 Then
                                    KORISNICKO = tv.Value.ToString()
                                End If
                                If CNTR_ATTR = 19 Then
                                    KORISNICKO_DATUM = tv.Value.ToString()
                                End If
                                If CNTR_ATTR = 20 Then
                                    KORISNICKO_USKLAD = tv.Value.ToString()
                                End If
                                If CNTR_ATTR = 21 Then
                                    KORISNICKO_USKLAD_DATUM = tv.Value.ToString()
                                End If
                                If CNTR_ATTR = 22 Then
                                    GLAVNI_IZVOD = tv.Value.ToString()
                                End If
                                If CNTR_ATTR = 23 Then
                                    GLAVNI_IZVOD_DATUM = tv.Value.ToString()
                                End If
                                If CNTR_ATTR = 24 Then
                                    GLAVNI_IZVOD_USKLAD = tv.Value.ToString()
                                End If
                                If CNTR_ATTR = 25 Then
                                    GLAVNI_IZVOD_USKLAD_DATUM = tv.Value.ToString()
                                End If
                                If CNTR_ATTR = 26 Then
                                    EXECUTIVE = tv.Value.ToString()
                                End If
                                If CNTR_ATTR = 27 Then
                                    EXECUTIVE_DATUM = tv.Value.ToString()
                                End If
                                If CNTR_ATTR = 28 Then
                                    DODATNI_PODATAK_1 = tv.Value.ToString()
                                End If
                                If CNTR_ATTR = 29 Then
                                    DODATNI_PODATAK_2 = tv.Value.ToString()
                                End If
                                If CNTR_ATTR = 30 Then
                                    DODATNI_PODATAK_3 = tv.Value.ToString()
                                End If

                                CNTR_ATTR = CNTR_ATTR + 1
                            Next

                            ' 0.6 is converted to text with the current culture, so its second
                            ' character is that culture's decimal separator: "0.6" gives ".",
                            ' "0,6" gives ",".
                            Dim deci_zarez As Double = 0.6 'prihvatanje decimalnog zareza, a ne tocke!!!!
                            ' With a dot separator, commas in the fields become dots, so "1,5"
                            ' becomes "1.5". OIB_OKNA is not in either list, so it is compared
                            ' exactly as stored.
                            If Mid(deci_zarez.ToString, 2, 1) = "." Then

                                VRSTA_OKNA = VRSTA_OKNA.Replace(",", ".")
                                STRANICA_OKNA = STRANICA_OKNA.Replace(",", ".")
                                SIGNATURE_OKNA = SIGNATURE_OKNA.Replace(",", ".")
                                NAZIV_OKNA = NAZIV_OKNA.Replace(",", ".")
                                PODLOGA_OKNA = PODLOGA_OKNA.Replace(",", ".")
                                NAZIV_PROJEKTA = NAZIV_PROJEKTA.Replace(",", ".")
                                lokacija = lokacija.Replace(",", ".")
                                invertar_br = invertar_br.Replace(",", ".")
                                projektant = projektant.Replace(",", ".")
                                NADZORNI_INZENJER = NADZORNI_INZENJER.Replace(",", ".")
                                GRADEVINSKA_DOZVOLA = GRADEVINSKA_DOZVOLA.Replace(",", ".")
                                GRADEVINSKA_DOZVOLA_DATUM = GRADEVINSKA_DOZVOLA_DATUM.Replace(",", ".")
                                ZAHTJEV_ZA_UVJETIMA = ZAHTJEV_ZA_UVJETIMA.Replace(",", ".")
                                ZAHTJEV_ZA_UVJETIMA_DATUM = ZAHTJEV_ZA_UVJETIMA_DATUM.Replace(",", ".")
                                PRIMOPREDAJA_MONTAZNIH_RADOVA = PRIMOPREDAJA_MONTAZNIH_RADOVA.Replace(",", ".")
                                PRIMOPREDAJA_MONTAZNIH_RADOVA_DATUM = PRIMOPREDAJA_MONTAZNIH_RADOVA_DATUM.Replace(",", ".")
                                KORISNICKO = KORISNICKO.Replace(",", ".")
                                KORISNICKO_DATUM = KORISNICKO_DATUM.Replace(",", ".")
                                KORISNICKO_USKLAD = KORISNICKO_USKLAD.Replace(",", ".")
                                KORISNICKO_USKLAD_DATUM = KORISNICKO_USKLAD_DATUM.Replace(",", ".")
                                GLAVNI_IZVOD = GLAVNI_IZVOD.Replace(",", ".")
                                GLAVNI_IZVOD_DATUM = GLAVNI_IZVOD_DATUM.Replace(",", ".")
                                GLAVNI_IZVOD_USKLAD = GLAVNI_IZVOD_USKLAD.Replace(",", ".")
                                GLAVNI_IZVOD_USKLAD_DATUM = GLAVNI_IZVOD_USKLAD_DATUM.Replace(",", ".")
                                EXECUTIVE = EXECUTIVE.Replace(",", ".")
                                EXECUTIVE_DATUM = EXECUTIVE_DATUM.Replace(",", ".")
                                DODATNI_PODATAK_1 = DODATNI_PODATAK_1.Replace(",", ".")
                                DODATNI_PODATAK_2 = DODATNI_PODATAK_2.Replace(",", ".")
                                DODATNI_PODATAK_3 = DODATNI_PODATAK_3.Replace(",", ".")

                            End If

                            ' With a comma separator, dots in the fields become commas, so "1.5"
                            ' becomes "1,5". Only one of the two branches can run, because the
                            ' separator is one character.
                            If Mid(deci_zarez.ToString, 2, 1) = "," Then

                                VRSTA_OKNA = VRSTA_OKNA.Replace(".", ",")
                                STRANICA_OKNA = STRANICA_OKNA.Replace(".", ",")
                                SIGNATURE_OKNA = SIGNATURE_OKNA.Replace(".", ",")
                                NAZIV_OKNA = NAZIV_OKNA.Replace(".", ",")
                                PODLOGA_OKNA = PODLOGA_OKNA.Replace(".", ",")
                                NAZIV_PROJEKTA = NAZIV_PROJEKTA.Replace(".", ",")
                                lokacija = lokacija.Replace(".", ",")
                                invertar_br = invertar_br.Replace(".", ",")
                                projektant = projektant.Replace(".", ",")
                                NADZORNI_INZENJER = NADZORNI_INZENJER.Replace(".", ",")
                                GRADEVINSKA_DOZVOLA = GRADEVINSKA_DOZVOLA.Replace(".", ",")
                                GRADEVINSKA_DOZVOLA_DATUM = GRADEVINSKA_DOZVOLA_DATUM.Replace(".", ",")
                                ZAHTJEV_ZA_UVJETIMA = ZAHTJEV_ZA_UVJETIMA.Replace(".", ",")
                                ZAHTJEV_ZA_UVJETIMA_DATUM = ZAHTJEV_ZA_UVJETIMA_DATUM.Replace(".", ",")
                                PRIMOPREDAJA_MONTAZNIH_RADOVA = PRIMOPREDAJA_MONTAZNIH_RADOVA.Replace(".", ",")
                                PRIMOPREDAJA_MONTAZNIH_RADOVA_DATUM = PRIMOPREDAJA_MONTAZNIH_RADOVA_DATUM.Replace(".", ",")
                                KORISNICKO = KORISNICKO.Replace(".", ",")
                                KORISNICKO_DATUM = KORISNICKO_DATUM.Replace(".", ",")
                                KORISNICKO_USKLAD = KORISNICKO_USKLAD.Replace(".", ",")
                                KORISNICKO_USKLAD_DATUM = KORISNICKO_USKLAD_DATUM.Replace(".", ",")
                                GLAVNI_IZVOD = GLAVNI_IZVOD.Replace(".", ",")
                                GLAVNI_IZVOD_DATUM = GLAVNI_IZVOD_DATUM.Replace(".", ",")
                                GLAVNI_IZVOD_USKLAD = GLAVNI_IZVOD_USKLAD.Replace(".", ",")
                                GLAVNI_IZVOD_USKLAD_DATUM = GLAVNI_IZVOD_USKLAD_DATUM.Replace(".", ",")
                                EXECUTIVE = EXECUTIVE.Replace(".", ",")
                                EXECUTIVE_DATUM = EXECUTIVE_DATUM.Replace(".", ",")
                                DODATNI_PODATAK_1 = DODATNI_PODATAK_1.Replace(".", ",")
                                DODATNI_PODATAK_2 = DODATNI_PODATAK_2.Replace(".", ",")
                                DODATNI_PODATAK_3 = DODATNI_PODATAK_3.Replace(".", ",")

                            End If

                            ' Matches only the exact text "REVIZIJSKO OKNO". If several references
                            ' match, the last one in selection order sets the name; if none match,
                            ' GLOBAL_NAZIV_OKNA keeps its previous value.
                            If (VRSTA_OKNA = "REVIZIJSKO OKNO") And (oib_ob = OIB_OKNA) Then
                                GLOBAL_NAZIV_OKNA = NAZIV_OKNA
                            End If

                        End If

                    End If

                Next

            End If

            ' Nothing was opened for write, so the commit leaves the drawing unchanged. Only
            ' GLOBAL_NAZIV_OKNA carries the result out of the Sub.
            acTrans.Commit()
            acTrans.Dispose()
        End Using
    End Sub

End Module
