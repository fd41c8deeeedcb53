' Looks up an inspection manhole block in the active drawing by an identifier and returns its
' name. The single function selects every block reference that carries ElneVo xdata and xdata for
' the application named by the caller. It reads the ElneVo values by position into local strings
' and converts their decimal separators to the current culture's. It stops at the first block
' whose type value is REVIZIJSKO OKNO and whose identifier equals the caller's. On that match it
' appends the block's insertion point to LISTA_TOCAKA_OKNA, a list shared across Module1_h, so
' code that reads that list depends on this call having run first.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

Partial Module Module1_h

    ''' <summary>
    ''' Finds the first block whose xdata marks it as an inspection manhole for oib_ob, records its
    ''' insertion point and returns its name, NAZIV_OKNA (xdata entry 5). No As clause, so the
    ''' result is an Object: a String on a match, "0" when nothing matches, and False when a
    ''' selected block has no ElneVo xdata.
    ''' </summary>
    Public Function SAZNAJ_IME_RO_A(oib_ob As String, broj_s As String)

        ' Every ElneVo field gets a local String preset to "0", the same text the function returns
        ' when nothing matches. OIB_OKNA, VRSTA_OKNA and NAZIV_OKNA decide the result; each other
        ' field holds the value found at its xdata position.
        Dim BOJA_RAZMAK_OKVIRA As String = "0"
        Dim OIB_OKNA As String = "0"
        Dim VRSTA_OKNA As String = "0"
        Dim BROJ_BLOKA As String = "0"
        Dim VRSTA_OBJEKTA As String = "0"
        Dim NAZIV_OKNA As String = "0"
        Dim KATASTARSKA_OPCINA As String = "0"
        Dim OZNACAVANJE_PREDMETA As String = "0"
        Dim OZNACAVANJE_UROCKA As String = "0"
        Dim PODUROCAK_1 As String = "0"
        Dim PODUROCAK_2 As String = "0"
        Dim PODUROCAK_3 As String = "0"
        Dim KATASTARSKA_CESTICA As String = "0"
        Dim SLUZBENA_POVRSINA_M2 As String = "0"
        Dim KATASTARSKI_PRIHOD As String = "0"
        Dim VLASNIK As String = "0"
        Dim OZNACAVANJE_POLICE As String = "0"
        Dim BROJ_POLICE As String = "0"
        Dim NACIN_KORISTENJA As String = "0"
        Dim PRIPADAJUCI_ZIG As String = "0"
        Dim PRIPADAJUCE_K_O As String = "0"
        Dim VLASNISTVO_DIO As String = "0"
        Dim OZNACAVANJE_PARCELE As String = "0"
        Dim BROJ_PARCELE As String = "0"
        Dim POVRSINA_M2 As String = "0"
        Dim VLASNISTVO As String = "0"
        Dim HIDROMELIORACIJSKO_PODRUCJE As String = "0"
        Dim NAPOMENA_VEZANA_UZ_BROD As String = "0"
        Dim KONTROLNI_TROKUT As String = "0"
        Dim CJELOVITA_LINIJA As String = "0"
        Dim PRIVATNE_PARCELE_KOJE_SE_SIJEKU As String = "0"


        ' The active document supplies both the database and, below, the editor, so the search
        ' covers only the drawing that has focus when the function runs.
        Dim mdoc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = mdoc.Database
        ' Entities are only opened for reading. Returning from inside the Using, as both exits
        ' within the loop do, ends the transaction without Commit, and the drawing is left as it
        ' was.
        Using tr As Transaction = db.TransactionManager.StartTransaction()

            Dim idc As New ObjectIdCollection
            ' Three filter entries, indices 0 to 2; the array size must match because SetValue
            ' fills each slot by index.
            Dim tvs(2) As TypedValue
            ' Selects only block references (INSERT) that carry xdata under both ElneVo and the
            ' application name passed in oib_ob.
            tvs.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ElneVo"), 0)
            tvs.SetValue(New TypedValue(DxfCode.Start, "INSERT"), 1)
            ' oib_ob serves twice: here as an xdata application name, and later as the value
            ' compared with OIB_OKNA. The same text must work in both roles for a block to be
            ' found.
            tvs.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, oib_ob), 2)
            Dim sf As New SelectionFilter(tvs)

            Dim ed As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
            ' SelectAll scans the whole drawing without prompting. When no entity passes the
            ' filter the status is not OK, the empty branch is taken and the function falls
            ' through to return "0".
            Dim psr As PromptSelectionResult = ed.SelectAll(sf)
            If psr.Status <> PromptStatus.OK Then
            Else
                Dim ss As SelectionSet = psr.Value
                ' Iteration follows the selection-set order, so when several blocks would match,
                ' that order decides which one is returned.
                idc = New ObjectIdCollection(ss.GetObjectIds)
                Dim oid As Object
                For Each oid In idc
                    ' oid is declared As Object and is converted to the ObjectId that GetObject
                    ' expects at the call.
                    Dim entity As Entity = DirectCast(tr.GetObject(oid, OpenMode.ForRead), Entity)
                    ' The filter already limits the selection to INSERT entities; this check
                    ' guards the cast below.
                    If TypeOf entity Is BlockReference Then
                        Dim acBlkRef As BlockReference = CType(entity, BlockReference)
                        ' i counts positions in the result buffer. Position 0 holds the
                        ' application name entry that GetXDataForApplication puts first, so stored
                        ' values start at i = 1.
                        Dim i As Integer = 0
                        ' The fields that are tested and returned start from "0" for each block.
                        OIB_OKNA = "0"
                        VRSTA_OKNA = "0"
                        NAZIV_OKNA = "0"
                        ' This gets the Xdata for only one application.

                        Dim rbXdata As ResultBuffer = entity.GetXDataForApplication("ElneVo")

                        ' A block that passes the filter but has no ElneVo xdata ends the whole
                        ' search at once; no further blocks are examined. The caller then receives
                        ' the Boolean False instead of a String.
                        If rbXdata Is Nothing Then
                            tr.Dispose()
                            Return False
                        End If


                        ' Each value is assigned to a field by its position alone, not by its type
                        ' code. For example, a buffer of app name, "123", "REVIZIJSKO OKNO", "B1",
                        ' "X", "RO.7" gives OIB_OKNA = "123", VRSTA_OKNA = "REVIZIJSKO OKNO" and
                        ' NAZIV_OKNA = "RO.7". Shorter buffers leave later fields at their earlier
                        ' values, and entries beyond index 30 are ignored.
                        For Each v As TypedValue In rbXdata
                            If i = 1 Then
                                OIB_OKNA = v.Value.ToString()
                            End If
                            If i = 2 Then
                                VRSTA_OKNA = v.Value.ToString()
                            End If
                            If i = 3 Then
                                BROJ_BLOKA = v.Value.ToString()
                            End If
                            If i = 4 Then
                                VRSTA_OBJEKTA = v.Value.ToString()
                            End If
                            If i = 5 Then
                                NAZIV_OKNA = v.Value.ToString()
                            End If
                            If i = 6 Then
                                KATASTARSKA_OPCINA = v.Value.ToString()
                            End If
                            If i = 7 Then
                                OZNACAVANJE_PREDMETA = v.Value.ToString()
                            End If
                            If i = 8 Then
                                OZNACAVANJE_UROCKA = v.Value.ToString()
                            End If
                            If i = 9 Then
                                PODUROCAK_1 = v.Value.ToString()
                            End If
                            If i = 10 Then
                                PODUROCAK_2 = v.Value.ToString()
                            End If
                            If i = 11 Then
                                PODUROCAK_3 = v.Value.ToString()
                            End If
                            If i = 12 Then
                                KATASTARSKA_CESTICA = v.Value.ToString()
                            End If
                            If i = 13 Then
                                SLUZBENA_POVRSINA_M2 = v.Value.ToString()
                            End If
                            If i = 14 Then
                                KATASTARSKI_PRIHOD = v.Value.ToString()
                            End If
                            If i = 15 Then
                                VLASNIK = v.Value.ToString()
                            End If
                            If i = 16 Then
                                OZNACAVANJE_POLICE = v.Value.ToString()
                            End If
                            If i = 17 Then
                                BROJ_POLICE = v.Value.ToString()
                            End If
                            If i = 18 Then
                                NACIN_KORISTENJA = v.Value.ToString()
                            End If
                            If i = 19 Then
                                PRIPADAJUCI_ZIG = v.Value.ToString()
                            End If
                            If i = 20 Then
                                PRIPADAJUCE_K_O = v.Value.ToString()
                            End If
                            If i = 21 Then
                                VLASNISTVO_DIO = v.Value.ToString()
                            End If
                            If i = 22 Then
                                OZNACAVANJE_PARCELE = v.Value.ToString()
                            End If
                            If i = 23 Then
                                BROJ_PARCELE = v.Value.ToString()
                            End If
                            If i = 24 Then
                                POVRSINA_M2 = v.Value.ToString()
                            End If
                            If i = 25 Then
                                VLASNISTVO = v.Value.ToString()
                            End If
                            If i = 26 Then
                                HIDROMELIORACIJSKO_PODRUCJE = v.Value.ToString()
                            End If
                            If i = 27 Then
                                NAPOMENA_VEZANA_UZ_BROD = v.Value.ToString()
                            End If
                            If i = 28 Then
                                KONTROLNI_TROKUT = v.Value.ToString()
                            End If
                            If i = 29 Then
                                CJELOVITA_LINIJA = v.Value.ToString()
                            End If
                            If i = 30 Then
                                PRIVATNE_PARCELE_KOJE_SE_SIJEKU = v.Value.ToString()
                            End If


                            ' Incremented for every entry, including the application name, so
                            ' positions stay aligned with the indices tested above.
                            i += 1

                        Next

                        ' Any number with one integer digit serves here. In the current culture
                        ' its string form puts the decimal separator at character 2, for example
                        ' "0.6" or "0,6".
                        Dim ULAZNI_BROJ As Double = 0.6

                        ' Mid is 1-based, so position 2 is the separator. When the culture uses a
                        ' dot, commas in the stored texts become dots.
                        If Mid(ULAZNI_BROJ.ToString, 2, 1) = "." Then
                            ' Index 1 (OIB_OKNA) is not converted, so the oib_ob
                            ' comparison below uses its raw text.
                            VRSTA_OKNA = VRSTA_OKNA.Replace(",", ".")
                            BROJ_BLOKA = BROJ_BLOKA.Replace(",", ".")
                            VRSTA_OBJEKTA = VRSTA_OBJEKTA.Replace(",", ".")
                            NAZIV_OKNA = NAZIV_OKNA.Replace(",", ".")
                            KATASTARSKA_OPCINA = KATASTARSKA_OPCINA.Replace(",", ".")
                            OZNACAVANJE_PREDMETA = OZNACAVANJE_PREDMETA.Replace(",", ".")
                            OZNACAVANJE_UROCKA = OZNACAVANJE_UROCKA.Replace(",", ".")
                            PODUROCAK_1 = PODUROCAK_1.Replace(",", ".")
                            PODUROCAK_2 = PODUROCAK_2.Replace(",", ".")
                            PODUROCAK_3 = PODUROCAK_3.Replace(",", ".")
                            KATASTARSKA_CESTICA = KATASTARSKA_CESTICA.Replace(",", ".")
                            SLUZBENA_POVRSINA_M2 = SLUZBENA_POVRSINA_M2.Replace(",", ".")
                            KATASTARSKI_PRIHOD = KATASTARSKI_PRIHOD.Replace(",", ".")
                            VLASNIK = VLASNIK.Replace(",", ".")
                            OZNACAVANJE_POLICE = OZNACAVANJE_POLICE.Replace(",", ".")
                            BROJ_POLICE = BROJ_POLICE.Replace(",", ".")
                            NACIN_KORISTENJA = NACIN_KORISTENJA.Replace(",", ".")
                            PRIPADAJUCI_ZIG = PRIPADAJUCI_ZIG.Replace(",", ".")
                            PRIPADAJUCE_K_O = PRIPADAJUCE_K_O.Replace(",", ".")
                            VLASNISTVO_DIO = VLASNISTVO_DIO.Replace(",", ".")
                            OZNACAVANJE_PARCELE = OZNACAVANJE_PARCELE.Replace(",", ".")
                            BROJ_PARCELE = BROJ_PARCELE.Replace(",", ".")
                            POVRSINA_M2 = POVRSINA_M2.Replace(",", ".")
                            VLASNISTVO = VLASNISTVO.Replace(",", ".")
                            HIDROMELIORACIJSKO_PODRUCJE = HIDROMELIORACIJSKO_PODRUCJE.Replace(",", ".")
                            NAPOMENA_VEZANA_UZ_BROD = NAPOMENA_VEZANA_UZ_BROD.Replace(",", ".")
                            KONTROLNI_TROKUT = KONTROLNI_TROKUT.Replace(",", ".")
                            CJELOVITA_LINIJA = CJELOVITA_LINIJA.Replace(",", ".")
                            PRIVATNE_PARCELE_KOJE_SE_SIJEKU = PRIVATNE_PARCELE_KOJE_SE_SIJEKU.Replace(",", ".")
                        End If
                        ' When the culture uses a comma, dots become commas; a NAZIV_OKNA of
                        ' "RO.7" is returned as "RO,7". Only one of the two branches runs. Under
                        ' any other separator the texts stay as stored.
                        If Mid(ULAZNI_BROJ.ToString, 2, 1) = "," Then
                            VRSTA_OKNA = VRSTA_OKNA.Replace(".", ",")
                            BROJ_BLOKA = BROJ_BLOKA.Replace(".", ",")
                            VRSTA_OBJEKTA = VRSTA_OBJEKTA.Replace(".", ",")
                            NAZIV_OKNA = NAZIV_OKNA.Replace(".", ",")
                            KATASTARSKA_OPCINA = KATASTARSKA_OPCINA.Replace(".", ",")
                            OZNACAVANJE_PREDMETA = OZNACAVANJE_PREDMETA.Replace(".", ",")
                            OZNACAVANJE_UROCKA = OZNACAVANJE_UROCKA.Replace(".", ",")
                            PODUROCAK_1 = PODUROCAK_1.Replace(".", ",")
                            PODUROCAK_2 = PODUROCAK_2.Replace(".", ",")
                            PODUROCAK_3 = PODUROCAK_3.Replace(".", ",")
                            KATASTARSKA_CESTICA = KATASTARSKA_CESTICA.Replace(".", ",")
                            SLUZBENA_POVRSINA_M2 = SLUZBENA_POVRSINA_M2.Replace(".", ",")
                            KATASTARSKI_PRIHOD = KATASTARSKI_PRIHOD.Replace(".", ",")
                            VLASNIK = VLASNIK.Replace(".", ",")
                            OZNACAVANJE_POLICE = OZNACAVANJE_POLICE.Replace(".", ",")
                            BROJ_POLICE = BROJ_POLICE.Replace(".", ",")
                            NACIN_KORISTENJA = NACIN_KORISTENJA.Replace(".", ",")
                            PRIPADAJUCI_ZIG = PRIPADAJUCI_ZIG.Replace(".", ",")
                            PRIPADAJUCE_K_O = PRIPADAJUCE_K_O.Replace(".", ",")
                            VLASNISTVO_DIO = VLASNISTVO_DIO.Replace(".", ",")
                            OZNACAVANJE_PARCELE = OZNACAVANJE_PARCELE.Replace(".", ",")
                            BROJ_PARCELE = BROJ_PARCELE.Replace(".", ",")
                            POVRSINA_M2 = POVRSINA_M2.Replace(".", ",")
                            VLASNISTVO = VLASNISTVO.Replace(".", ",")
                            HIDROMELIORACIJSKO_PODRUCJE = HIDROMELIORACIJSKO_PODRUCJE.Replace(".", ",")
                            NAPOMENA_VEZANA_UZ_BROD = NAPOMENA_VEZANA_UZ_BROD.Replace(".", ",")
                            KONTROLNI_TROKUT = KONTROLNI_TROKUT.Replace(".", ",")
                            CJELOVITA_LINIJA = CJELOVITA_LINIJA.Replace(".", ",")
                            PRIVATNE_PARCELE_KOJE_SE_SIJEKU = PRIVATNE_PARCELE_KOJE_SE_SIJEKU.Replace(".", ",")
                        End If
                        ' Both conditions must hold. The type text must match exactly, including
                        ' case and spacing, and oib_ob is compared with OIB_OKNA as read. And
                        ' evaluates both sides, which makes no difference for two string
                        ' comparisons.
                        If VRSTA_OKNA = "REVIZIJSKO OKNO" And oib_ob = OIB_OKNA Then

                            ' Only the first matching block's insertion point is added. Each
                            ' matching call adds one more point, so repeated calls grow the shared
                            ' list.
                            LISTA_TOCAKA_OKNA.Add(acBlkRef.Position)
                            ' Leaves the loop and the Using immediately; later blocks are not
                            ' examined.
                            Return NAZIV_OKNA

                        End If
                    End If
                Next

            End If

            ' Reached only when no block matched, including when the selection did not succeed.
            tr.Commit()

            tr.Dispose()

        End Using

        ' This "0" has the same text as the field defaults. A caller therefore cannot tell "no
        ' match" from a manhole whose stored name is "0".
        Return "0"

    End Function

End Module
