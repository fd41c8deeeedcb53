' Rewrites excavation-depth labels and looks up neighbouring entries in stored lists, working only
' from xdata in the active drawing. Every function opens the MDI active document itself, runs
' Editor.SelectAll with a filter inside its own transaction, and shares no state with the others.
' PROMJENA_DUB_ISKOPA_L and PROMJENA_DUB_ISKOPA_D find ESSO_KT block references tagged with the
' application lejer_r & "_P" and with oib_r. They then rewrite the matching texts with the
' reference's Y minus a given Y coordinate, marked TDIL for the L function and TDID for the D
' function. oib_cijevi_poslije and oib_cijevi_prije only read circles tagged "ElneVo_KANAL" &
' broj_s and return the entry after or before a given one in a ';'-separated list.
Imports System.IO.Path
Imports Autodesk.AutoCAD
Imports Autodesk.AutoCAD.ApplicationServices.Application
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput

Partial Module Module1_h

    ''' <summary>
    ''' Writes depth labels for the TDIL texts tied to oib_r and returns 0 on every path; with no
    ''' declared return type the result is an Object. It needs an active document, because
    ''' acDoc.Database is read without a check.
    ''' </summary>
    Public Function PROMJENA_DUB_ISKOPA_L(oib_r As String, lejer_r As String, Y_KOORDINATA_DUB_ISKOPA As Double)

        ' These six strings are declared once for the whole call, not per text. A text whose xdata
        ' holds fewer than seven items therefore keeps values left over from the text read before
        ' it.
        Dim oib As String = "0"
        Dim SKRAC As String = "0"
        Dim nova_sirina As String = "0"
        Dim NOVA_VISINA As String = "0"
        Dim NOVE_LIJEVA_KOTA As String = "0"
        Dim NOVE_DESNA_KOTA As String = "0"


        Dim acDoc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDoc.Database

        Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()

            Dim Ids As New ObjectIdCollection

            ' The three-entry filter keeps ESSO_KT block references and names both lejer_r & "_P"
            ' and oib_r as xdata applications.
            Dim tvs(2) As TypedValue


            tvs.SetValue(New TypedValue(DxfCode.BlockName, "ESSO_KT"), 0)
            tvs.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, lejer_r & "_P"), 1)
            tvs.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, oib_r), 2)

            Dim sf As New SelectionFilter(tvs)
            Dim acSSPrompt As PromptSelectionResult
            Dim acSSet As SelectionSet


            ' SelectAll scans the whole drawing without prompting. Any status other than OK, such
            ' as nothing matching, skips the loop, and the commit below then saves no changes.
            acSSPrompt = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor.SelectAll(sf)
            If acSSPrompt.Status = PromptStatus.OK Then
                acSSet = acSSPrompt.Value
                Ids = New ObjectIdCollection(acSSet.GetObjectIds())

                ' Step through the objects in the selection set
                For Each Id As Object In Ids
                    Dim acEnt As Entity = TryCast(acTrans.GetObject(Id, OpenMode.ForRead), Entity)

                    ' The implicit cast relies on the filter having selected only block
                    ' references, since only their Position is used below.
                    Dim oReference As BlockReference = acEnt

                    ' The xdata is read under lejer_r plus "_P", the application the filter
                    ' selected on, whatever layer the reference lies on.
                    Dim tv As ResultBuffer = acEnt.GetXDataForApplication(lejer_r & "_P")
                    ' Returning here disposes the transaction without Commit, so texts rewritten
                    ' for earlier references in this call are discarded too.
                    If tv Is Nothing Then
                        acTrans.Dispose()
                        Return 0
                    End If
                    '####################   ASOCIRANE GEODEZIJE  ################
                    Dim Ids_sve_bp As New ObjectIdCollection

                    Dim tvs_bp(2) As TypedValue
                    ' "Text," restricts this selection to single-line text, which the assignment
                    ' to a DBText below depends on.
                    tvs_bp.SetValue(New TypedValue(DxfCode.Start, "Text,"), 0)
                    tvs_bp.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, lejer_r & "_P"), 1)
                    tvs_bp.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, oib_r), 2)
                    Dim sf_bp As New SelectionFilter(tvs_bp)
                    Dim acSSPrompt_bp As PromptSelectionResult
                    Dim acSSet_bp As SelectionSet
                    ' This text selection is repeated for every block reference found. With
                    ' several references, each pass rewrites the same matching texts, so the Y of
                    ' the last reference processed is the one that remains.
                    acSSPrompt_bp = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor.SelectAll(sf_bp)
                    If acSSPrompt_bp.Status = PromptStatus.OK Then
                        acSSet_bp = acSSPrompt_bp.Value
                        Ids_sve_bp = New ObjectIdCollection(acSSet_bp.GetObjectIds())
                        For Each Id_bp As Object In Ids_sve_bp
                            ' Texts are opened for write because a match has its TextString
                            ' replaced in place.
                            Dim acEnt_bp As Entity = TryCast(acTrans.GetObject(Id_bp, OpenMode.ForWrite), Entity)
                            Dim DBText1 As DBText
                            DBText1 = acEnt_bp

                            ' lll counts xdata items. Item 0 is the application name, so items 1
                            ' to 6 fill oib, SKRAC, width, height, left level and right level in
                            ' that order, and any further items are ignored.
                            Dim lll As Integer = 0
                            Dim tv_bp As ResultBuffer = acEnt_bp.GetXDataForApplication(lejer_r & "_P")
                            If tv_bp Is Nothing Then
                                acTrans.Dispose()
                                Return 0
                            End If

                            Dim tvs_bp_k As ResultBufferEnumerator = tv_bp.GetEnumerator

                            Dim tvalues_bp_k As TypedValue
                            While tvs_bp_k.MoveNext
                                tvalues_bp_k = tvs_bp_k.Current
                                If lll = 1 Then oib = tvalues_bp_k.Value.ToString
                                If lll = 2 Then SKRAC = tvalues_bp_k.Value.ToString
                                If lll = 3 Then nova_sirina = tvalues_bp_k.Value.ToString
                                If lll = 4 Then NOVA_VISINA = tvalues_bp_k.Value.ToString
                                If lll = 5 Then NOVE_LIJEVA_KOTA = tvalues_bp_k.Value.ToString
                                If lll = 6 Then NOVE_DESNA_KOTA = tvalues_bp_k.Value.ToString
                                lll = lll + 1
                            End While


                            ' 0.6 is formatted with the current culture, so its second character
                            ' is that culture's decimal separator. Every xdata string is rewritten
                            ' to use it; under a comma culture, for example, "12.5" becomes
                            ' "12,5".
                            Dim Ulaz_mjesto_decimalnog_zareza As Double = 0.6
                            If Mid$(Ulaz_mjesto_decimalnog_zareza.ToString, 2, 1) = "." Then
                                oib = oib.Replace(",", ".")
                                SKRAC = SKRAC.Replace(",", ".")
                                nova_sirina = nova_sirina.Replace(",", ".")
                                NOVA_VISINA = NOVA_VISINA.Replace(",", ".")
                                NOVE_LIJEVA_KOTA = NOVE_LIJEVA_KOTA.Replace(",", ".")
                                NOVE_DESNA_KOTA = NOVE_DESNA_KOTA.Replace(",", ".")
                            End If
                            If Mid$(Ulaz_mjesto_decimalnog_zareza.ToString, 2, 1) = "," Then
                                oib = oib.Replace(".", ",")
                                SKRAC = SKRAC.Replace(".", ",")
                                nova_sirina = nova_sirina.Replace(".", ",")
                                NOVA_VISINA = NOVA_VISINA.Replace(".", ",")
                                NOVE_LIJEVA_KOTA = NOVE_LIJEVA_KOTA.Replace(".", ",")
                                NOVE_DESNA_KOTA = NOVE_DESNA_KOTA.Replace(".", ",")
                            End If

                            ' A text is changed only if its own stored code is TDIL and its stored
                            ' identifier equals oib_r, even though the selection filter already
                            ' named oib_r.
                            If SKRAC = "TDIL" And oib_r = oib Then
                                ' For example, a reference at Y 105.237 and a
                                ' Y_KOORDINATA_DUB_ISKOPA of 102.5 give 2.737.
                                DBText1.TextString = CStr(oReference.Position.Y - Y_KOORDINATA_DUB_ISKOPA)
                                ' CStr and CDbl both use the current culture, so the round trip
                                ' parses back the same number. Format then rounds it to two
                                ' decimals, turning 2.737 into "2.74".
                                DBText1.TextString = Format(CDbl(DBText1.TextString), "0.00")
                            End If
                        Next
                    End If

                Next
            End If

            ' Commit is reached only if no early return happened, and it keeps every text
            ' rewritten in this call.
            acTrans.Commit()
            acTrans.Dispose()
        End Using

        Return 0
    End Function




    ''' <summary>
    ''' Same steps as PROMJENA_DUB_ISKOPA_L, including the early returns that discard earlier edits,
    ''' but it writes only texts whose stored code is TDID.
    ''' </summary>
    Public Function PROMJENA_DUB_ISKOPA_D(oib_r As String, lejer_r As String, Y_KOORDINATA_DUB_ISKOPA As Double)

        ' As in the L function, these values persist from one text to the next within a call.
        Dim oib As String = "0"
        Dim SKRAC As String = "0"
        Dim nova_sirina As String = "0"
        Dim NOVA_VISINA As String = "0"
        Dim NOVE_LIJEVA_KOTA As String = "0"
        Dim NOVE_DESNA_KOTA As String = "0"

        Dim acDoc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDoc.Database

        Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()
            Dim Ids As New ObjectIdCollection

            Dim tvs(2) As TypedValue


            tvs.SetValue(New TypedValue(DxfCode.BlockName, "ESSO_KT"), 0)
            tvs.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, lejer_r & "_P"), 1)
            tvs.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, oib_r), 2)

            Dim sf As New SelectionFilter(tvs)
            Dim acSSPrompt As PromptSelectionResult
            Dim acSSet As SelectionSet

            acSSPrompt = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor.SelectAll(sf)
            If acSSPrompt.Status = PromptStatus.OK Then
                acSSet = acSSPrompt.Value
                Ids = New ObjectIdCollection(acSSet.GetObjectIds())

                ' Step through the objects in the selection set
                For Each Id As Object In Ids
                    Dim acEnt As Entity = TryCast(acTrans.GetObject(Id, OpenMode.ForRead), Entity)

                    Dim oReference As BlockReference = acEnt

                    ' A reference without this xdata ends the call here with no commit.
                    Dim tv As ResultBuffer = acEnt.GetXDataForApplication(lejer_r & "_P")
                    If tv Is Nothing Then
                        acTrans.Dispose()
                        Return 0
                    End If
                    '####################   ASOCIRANE GEODEZIJE  ################
                    Dim Ids_sve_bp As New ObjectIdCollection

                    Dim tvs_bp(2) As TypedValue
                    tvs_bp.SetValue(New TypedValue(DxfCode.Start, "Text,"), 0)
                    tvs_bp.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, lejer_r & "_P"), 1)
                    tvs_bp.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, oib_r), 2)
                    Dim sf_bp As New SelectionFilter(tvs_bp)
                    Dim acSSPrompt_bp As PromptSelectionResult
                    Dim acSSet_bp As SelectionSet
                    acSSPrompt_bp = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor.SelectAll(sf_bp)
                    If acSSPrompt_bp.Status = PromptStatus.OK Then
                        acSSet_bp = acSSPrompt_bp.Value
                        Ids_sve_bp = New ObjectIdCollection(acSSet_bp.GetObjectIds())
                        For Each Id_bp As Object In Ids_sve_bp
                            ' Opened for write so that a matching text can be rewritten.
                            Dim acEnt_bp As Entity = TryCast(acTrans.GetObject(Id_bp, OpenMode.ForWrite), Entity)
                            Dim DBText1 As DBText
                            DBText1 = acEnt_bp

                            Dim lll As Integer = 0
                            Dim tv_bp As ResultBuffer = acEnt_bp.GetXDataForApplication(lejer_r & "_P")
                            If tv_bp Is Nothing Then
                                acTrans.Dispose()
                                Return 0
                            End If

                            Dim tvs_bp_k As ResultBufferEnumerator = tv_bp.GetEnumerator

                            Dim tvalues_bp_k As TypedValue
                            While tvs_bp_k.MoveNext
                                tvalues_bp_k = tvs_bp_k.Current
                                If lll = 1 Then oib = tvalues_bp_k.Value.ToString
                                If lll = 2 Then SKRAC = tvalues_bp_k.Value.ToString
                                If lll = 3 Then nova_sirina = tvalues_bp_k.Value.ToString
                                If lll = 4 Then NOVA_VISINA = tvalues_bp_k.Value.ToString
                                If lll = 5 Then NOVE_LIJEVA_KOTA = tvalues_bp_k.Value.ToString
                                If lll = 6 Then NOVE_DESNA_KOTA = tvalues_bp_k.Value.ToString
                                lll = lll + 1
                            End While


                            ' Decimal separator taken from the current culture, as in the L
                            ' function, and applied to all six stored strings.
                            Dim Ulaz_mjesto_decimalnog_zareza As Double = 0.6
                            If Mid$(Ulaz_mjesto_decimalnog_zareza.ToString, 2, 1) = "." Then
                                oib = oib.Replace(",", ".")
                                SKRAC = SKRAC.Replace(",", ".")
                                nova_sirina = nova_sirina.Replace(",", ".")
                                NOVA_VISINA = NOVA_VISINA.Replace(",", ".")
                                NOVE_LIJEVA_KOTA = NOVE_LIJEVA_KOTA.Replace(",", ".")
                                NOVE_DESNA_KOTA = NOVE_DESNA_KOTA.Replace(",", ".")
                            End If
                            If Mid$(Ulaz_mjesto_decimalnog_zareza.ToString, 2, 1) = "," Then
                                oib = oib.Replace(".", ",")
                                SKRAC = SKRAC.Replace(".", ",")
                                nova_sirina = nova_sirina.Replace(".", ",")
                                NOVA_VISINA = NOVA_VISINA.Replace(".", ",")
                                NOVE_LIJEVA_KOTA = NOVE_LIJEVA_KOTA.Replace(".", ",")
                                NOVE_DESNA_KOTA = NOVE_DESNA_KOTA.Replace(".", ",")
                            End If

                            ' Depth is again the reference Y minus the given coordinate. With
                            ' several references, the last one processed sets the value.
                            If SKRAC = "TDID" And oib_r = oib Then
                                DBText1.TextString = CStr(oReference.Position.Y - Y_KOORDINATA_DUB_ISKOPA)
                                DBText1.TextString = Format(CDbl(DBText1.TextString), "0.00")
                            End If

                        Next

                    End If

                Next
            End If


            ' Commits all texts rewritten for every reference in this call.
            acTrans.Commit()

            acTrans.Dispose()
        End Using

        Return 0

    End Function

    ''' <summary>
    ''' Returns the entry that follows oib_m_poslje in the ';'-separated list held in the
    ''' "ElneVo_KANAL" &amp; broj_s xdata of circles. Returns "0ElneVo0" when no selection, no xdata
    ''' or no match is found. Example: the list "C1;M4;C2" with M4 gives "C2".
    ''' </summary>
    Public Function oib_cijevi_poslije(oib_m_poslje As String, broj_s As String) As String

        Dim acDoc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDoc.Database

        ' Sentinel returned when no circle is selected or no entry has a successor.
        Dim oib_cijevi As String = "0ElneVo0"

        ' Objects are only read. No Commit follows, so disposing the transaction aborts it.
        Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()

            Dim Ids1 As New ObjectIdCollection
            Dim tvs1(1) As TypedValue
            ' Only circles carrying xdata for "ElneVo_KANAL" & broj_s are considered, so broj_s
            ' picks which list family is read.
            tvs1.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
            tvs1.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ElneVo_KANAL" & broj_s), 1)
            Dim sf1 As New SelectionFilter(tvs1)

            Dim acSSPrompt1 As PromptSelectionResult
            Dim acSSet1 As SelectionSet
            Dim list As String
            acSSPrompt1 = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor.SelectAll(sf1)
            If acSSPrompt1.Status = PromptStatus.OK Then
                acSSet1 = acSSPrompt1.Value
                Ids1 = New ObjectIdCollection(acSSet1.GetObjectIds())
                ' list is cleared once before the loop, not for each circle. A circle whose xdata
                ' has no item 1 is therefore split using the previous circle's list.
                list = ""
                ' Step through the objects in the selection set
                For Each Id1 As Object In Ids1
                    Dim acEnt1 As Entity = TryCast(acTrans.GetObject(Id1, OpenMode.ForRead), Entity)

                    Dim jjj As Integer = 0
                    Dim tv1 As ResultBuffer = acEnt1.GetXDataForApplication("ElneVo_KANAL" & broj_s)
                    ' Returns whatever has been found so far, which may already be a successor
                    ' taken from an earlier circle.
                    If tv1 Is Nothing Then
                        acTrans.Dispose()
                        Return oib_cijevi
                    End If

                    Dim tvs1_k As ResultBufferEnumerator = tv1.GetEnumerator

                    Dim tvalues1_k As TypedValue
                    While tvs1_k.MoveNext
                        tvalues1_k = tvs1_k.Current
                        If jjj = 1 Then list = tvalues1_k.Value.ToString 'OIb,lejer, širina profila, visina profsila, lijeva kota, desna kota del1 ,del2.....
                        jjj = jjj + 1
                    End While

                    ' Splitting on ';' turns "C1;M4;C2" into three entries. An empty list gives
                    ' one empty entry, which has no successor.
                    Dim niz() As String = list.Split(";")
                    ' Every circle and every occurrence are scanned without stopping. A later
                    ' match overwrites an earlier one, so the last match found wins.
                    For i As Integer = 0 To UBound(niz)
                        ' The final entry is skipped because it has no successor to return.
                        If i <> UBound(niz) Then
                            If niz(i) = oib_m_poslje Then oib_cijevi = niz(i + 1)
                        End If
                    Next
                Next
            End If

        End Using

        Return oib_cijevi
    End Function

    ''' <summary>
    ''' Mirror of oib_cijevi_poslije that returns the entry before oib_m_prije, with the same
    ''' "0ElneVo0" default.
    ''' </summary>
    Public Function oib_cijevi_prije(oib_m_prije As String, broj_s As String) As String

        Dim acDoc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDoc.Database

        ' Same sentinel as in oib_cijevi_poslije.
        Dim oib_cijevi As String = "0ElneVo0"

        Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()

            Dim Ids1 As New ObjectIdCollection
            Dim tvs1(1) As TypedValue
            tvs1.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
            tvs1.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ElneVo_KANAL" & broj_s), 1)
            Dim sf1 As New SelectionFilter(tvs1)

            Dim acSSPrompt1 As PromptSelectionResult
            Dim acSSet1 As SelectionSet
            Dim list As String
            acSSPrompt1 = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor.SelectAll(sf1)
            If acSSPrompt1.Status = PromptStatus.OK Then
                acSSet1 = acSSPrompt1.Value
                Ids1 = New ObjectIdCollection(acSSet1.GetObjectIds())
                ' As in oib_cijevi_poslije, list carries over between circles whose xdata lacks
                ' item 1.
                list = ""
                ' Step through the objects in the selection set
                For Each Id1 As Object In Ids1
                    Dim acEnt1 As Entity = TryCast(acTrans.GetObject(Id1, OpenMode.ForRead), Entity)

                    Dim jjj As Integer = 0
                    Dim tv1 As ResultBuffer = acEnt1.GetXDataForApplication("ElneVo_KANAL" & broj_s)
                    If tv1 Is Nothing Then
                        ' Returns any predecessor already found for earlier circles.
                        acTrans.Dispose()
                        Return oib_cijevi
                    End If

                    Dim tvs1_k As ResultBufferEnumerator = tv1.GetEnumerator

                    Dim tvalues1_k As TypedValue
                    While tvs1_k.MoveNext
                        tvalues1_k = tvs1_k.Current
                        If jjj = 1 Then list = tvalues1_k.Value.ToString 'OIb,lejer, širina profila, visina profsila, lijeva kota, desna kota del1 ,del2.....
                        jjj = jjj + 1
                    End While

                    Dim niz() As String = list.Split(";")
                    For i As Integer = 0 To UBound(niz)
                        ' Index 0 is skipped because it has no predecessor, and the last match
                        ' wins. For "C1;M4;C2" with M4 the result is "C1".
                        If i <> 0 And niz(i) = oib_m_prije Then oib_cijevi = niz(i - 1)
                    Next
                Next
            End If

        End Using

        ' Disposing the read-only transaction without Commit leaves the drawing unchanged.
        Return oib_cijevi
    End Function

End Module
