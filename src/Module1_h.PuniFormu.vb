' Builds the channel hierarchy of the hydraulics form from circles in the active drawing, then
' shows one channel's pipes and stored surface values. puni_formu1 reads each channel's xdata and
' checks the chain of "R"/"C" entries stored under the channel's own application name. It adds
' channels whose first entry resolves to their own number as top nodes in TreeView1 and TreeView2,
' and nests every other channel under the channel its first entry resolves to. It ends by passing
' the first top channel to prikazi_kanal, which lists that channel's pipes and calls odaberi_cijev
' to highlight pipe 1. The three methods share the frm_H controls and the module lists such as
' LISTA_IMENA and LISTA_BROJEVA, and each runs under On Error Resume Next, so a failing statement
' is skipped and the next one runs.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.GraphicsInterface
Imports Autodesk.AutoCAD.Windows




Partial Module Module1_h




    ''' <summary>
    ''' Fills both tree views in three phases: a drawing scan sorts channels into top channels and
    ''' children, a first pass hangs children under top channels, and repeated passes hang the
    ''' remaining children under children already placed.
    ''' </summary>
    Public Sub puni_formu1()

        On Error Resume Next
        ' Both trees are cleared so that calling this again rebuilds them instead of adding a
        ' second copy of every node.
        frm_H.TreeView1.Nodes.Clear()
        frm_H.TreeView2.Nodes.Clear()
        ispuni_LISTE_kanalima()

        ' Clears any error left by the lines above, so the error state does not carry into the
        ' drawing scan.
        Err.Number = 0

        ' BROJ_PRVI_list holds the number of each top channel, and BROJ_DRUGI_list holds its name
        ' at the same index; the first tree pass reads both with one index.
        Dim BROJ_PRVI_list As List(Of String) = New List(Of String)
        ' IME_DRUGI_list holds a child channel's number, SVE_IME_LISTA_L its name and
        ' SVE_IME_LISTA_L3 its parent's number, all at one index; entries are removed from all
        ' three once the child is placed.
        Dim IME_DRUGI_list As List(Of String) = New List(Of String)
        Dim BROJ_DRUGI_list As List(Of String) = New List(Of String)

        Dim SVE_IME_LISTA_L As List(Of String) = New List(Of String)
        ' L1, L2 and L4 grow with every child placed in TreeView1, keeping its number, name and
        ' parent number so later passes can find it as a parent.
        Dim SVE_IME_LISTA_L1 As List(Of String) = New List(Of String)
        Dim SVE_IME_LISTA_L2 As List(Of String) = New List(Of String)
        Dim SVE_IME_LISTA_L3 As List(Of String) = New List(Of String)
        Dim SVE_IME_LISTA_L4 As List(Of String) = New List(Of String)

        'PRODJI PREKO SVIH KANALA

        Dim acDoc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDoc.Database

        Dim PRONADI_BROJ As String = ""

        Using acDoc.LockDocument()

            ' The drawing is read here while a form is open, which is why the document is locked
            ' first.
            Using acTr As Transaction = acCurDb.TransactionManager.StartTransaction()

                Dim idCol1 As ObjectIdCollection = New ObjectIdCollection

                Dim values(1) As TypedValue
                ' "Circle," limits the type list to circles, and the application-name item keeps
                ' only circles carrying "ElneVo_KANAL" xdata.
                values.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
                values.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ElneVo_KANAL"), 1)

                Dim selectionFilter As SelectionFilter = New SelectionFilter(values)

                'PRIKUPI SVE OBJEKTA NA KORISNICKIM SLOJEVIMA
                Dim acSSPrompt As PromptSelectionResult
                Dim acEditor As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
                ' If the selection is not OK (for example, nothing matches), idCol1 stays empty
                ' and the loop below does nothing.
                acSSPrompt = acEditor.SelectAll(selectionFilter)
                Dim acSSet As SelectionSet

                If acSSPrompt.Status = PromptStatus.OK Then
                    acSSet = acSSPrompt.Value
                    idCol1 = New ObjectIdCollection(acSSet.GetObjectIds())
                End If

                For Each idCl In idCol1
                    Dim acEnt As Entity = acTr.GetObject(idCl, OpenMode.ForRead)

                    Dim brojac As Double = 0
                    Dim xDataValues As TypedValue
                    Dim xData As ResultBuffer = acEnt.GetXDataForApplication("ElneVo_KANAL")
                    If xData Is Nothing Then
                        acTr.Dispose()
                        Exit Sub
                    End If
                    Dim BROD_KONCNA As String = ""
                    ' Item 0 of an application's xdata is the application name itself, so index 1
                    ' is the first stored value, here the channel number or a ";"-separated list
                    ' of numbers.
                    For Each xDataValues In xData
                        If brojac = 1 Then BROD_KONCNA = xDataValues.Value.ToString
                        brojac += 1
                    Next
                    ' Without ";" the value is treated as one channel number. Otherwise each part
                    ' is looked up under its own application name "ElneVo_KANAL" followed by
                    ' that part.
                    If InStr(1, BROD_KONCNA, ";") = 0 Then

                        PRONADI_BROJ = BROD_KONCNA
                        If PRONADI_BROJ <> "" Then

                            Dim idCol2 As ObjectIdCollection = New ObjectIdCollection

                            Dim values1(1) As TypedValue
                            values1.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
                            ' Each channel stores its chain under an application name built from
                            ' its own number, so only circles of that channel match this filter.
                            values1.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ElneVo_KANAL" & PRONADI_BROJ), 1)

                            Dim selectionFilter1 As SelectionFilter = New SelectionFilter(values1)

                            'PRIKUPI SVE OBJEKTA NA KORISNICKIM SLOJEVIMA
                            Dim acSSPrompt1 As PromptSelectionResult
                            Dim acEditor1 As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
                            acSSPrompt1 = acEditor1.SelectAll(selectionFilter1)
                            Dim acSSet1 As SelectionSet

                            If acSSPrompt1.Status = PromptStatus.OK Then
                                acSSet1 = acSSPrompt1.Value
                                idCol2 = New ObjectIdCollection(acSSet1.GetObjectIds())
                            End If

                            For Each idCl1 In idCol2
                                Dim acEnt1 As Entity = acTr.GetObject(idCl1, OpenMode.ForRead)

                                Dim brojac1 As Double = 0
                                Dim xDataValues1 As TypedValue
                                Dim xData1 As ResultBuffer = acEnt1.GetXDataForApplication("ElneVo_KANAL" & PRONADI_BROJ)
                                If xData1 Is Nothing Then
                                    acTr.Dispose()
                                    Exit Sub
                                End If
                                Dim BROD_PT As String = ""
                                Dim brojac11 As Double = 0
                                For Each xDataValues1 In xData1
                                    If brojac11 = 1 Then BROD_PT = xDataValues1.Value.ToString
                                    brojac11 += 1
                                Next

                                ' A chain without ";" is reported with the channel number, and the
                                ' routine ends there, leaving the trees as filled so far.
                                If InStr(1, BROD_PT, ";") = 0 Then MsgBox(Lista_Prijevod_Hidraulika(477) & PRONADI_BROJ, , "ElneVo - Upozorenje") : acTr.Dispose() : Exit Sub
                                Dim okna_i_cijevi() As String = BROD_PT.Split(";"c)
                                ' Entries must alternate starting with "R": index 0 and even
                                ' indexes need "R", index 1 and odd indexes need "C". Example:
                                ' "R1;C1;R2" passes, while "R1;R2" fails at index 1.
                                For iO As Integer = 0 To UBound(okna_i_cijevi)
                                    Dim parnost As Double = 2
                                    ' For indexes 0 and 1, parnost stays 2, so only the explicit
                                    ' iO = 0 and iO = 1 tests apply to them.
                                    If iO >= 2 Then parnost = iO Mod 2
                                    If iO = 0 Or parnost = 0 Then
                                        If Left(okna_i_cijevi(iO), 1) <> "R" Then MsgBox(Lista_Prijevod_Hidraulika(477) & PRONADI_BROJ, , "ElneVo - Upozorenje") : acTr.Dispose() : Exit Sub
                                    End If
                                    If iO = 1 Or parnost = 1 Then
                                        If Left(okna_i_cijevi(iO), 1) <> "C" Then MsgBox(Lista_Prijevod_Hidraulika(477) & PRONADI_BROJ, , "ElneVo - Upozorenje") : acTr.Dispose() : Exit Sub
                                    End If
                                Next
                                ' The number resolved from the first "R" entry decides where the
                                ' channel goes: equal to its own number makes it a top channel,
                                ' anything else names its parent.
                                Dim KOJI_BROJ As String = vrati_broj_lejera_ro(okna_i_cijevi(0))
                                If PRONADI_BROJ = KOJI_BROJ Then
                                    BROJ_PRVI_list.Add(KOJI_BROJ)
                                    ' A top channel gets one node in each tree and one
                                    ' BROJ_DRUGI_list entry for every LISTA_BROJEVA position that
                                    ' holds its number.
                                    For iI As Integer = 0 To LISTA_BROJEVA.Count - 1
                                        If KOJI_BROJ = LISTA_BROJEVA.Item(iI) Then
                                            Dim myTreeNode3 As New TreeNode(LISTA_IMENA.Item(iI))
                                            frm_H.TreeView1.Nodes.Add(myTreeNode3)
                                            Dim myTreeNode6 As New TreeNode(LISTA_IMENA.Item(iI))
                                            frm_H.TreeView2.Nodes.Add(myTreeNode6)
                                            BROJ_DRUGI_list.Add(LISTA_IMENA.Item(iI))
                                        End If
                                    Next
                                Else
                                    ' A child is queued with its own number and its parent's
                                    ' number; its name is added for each LISTA_BROJEVA position
                                    ' matching its number.
                                    IME_DRUGI_list.Add(PRONADI_BROJ)
                                    SVE_IME_LISTA_L3.Add(KOJI_BROJ)
                                    For iI1 As Integer = 0 To LISTA_BROJEVA.Count - 1
                                        If PRONADI_BROJ = LISTA_BROJEVA.Item(iI1) Then
                                            SVE_IME_LISTA_L.Add(LISTA_IMENA.Item(iI1))
                                        End If
                                    Next
                                End If
                            Next

                        End If
                    Else
                        ' Empty parts are dropped, so "3;;5;" yields channels 3 and 5, each
                        ' handled exactly as in the single-number branch.
                        Dim brojevi_kanala() As String = BROD_KONCNA.Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)
                        For i1 As Integer = 0 To UBound(brojevi_kanala)
                            Dim idCol3 As ObjectIdCollection = New ObjectIdCollection

                            Dim values2(1) As TypedValue
                            values2.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
                            values2.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ElneVo_KANAL" & brojevi_kanala(i1)), 1)

                            Dim selectionFilter2 As SelectionFilter = New SelectionFilter(values2)

                            'PRIKUPI SVE OBJEKTA NA KORISNICKIM SLOJEVIMA
                            Dim acSSPrompt2 As PromptSelectionResult
                            Dim acEditor2 As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
                            acSSPrompt2 = acEditor2.SelectAll(selectionFilter2)
                            Dim acSSet2 As SelectionSet

                            If acSSPrompt2.Status = PromptStatus.OK Then
                                acSSet2 = acSSPrompt2.Value
                                idCol3 = New ObjectIdCollection(acSSet2.GetObjectIds())

                            End If

                            For Each idCl2 In idCol3
                                Dim acEnt2 As Entity = acTr.GetObject(idCl2, OpenMode.ForRead)

                                Dim brojac2 As Double = 0
                                Dim xDataValues2 As TypedValue
                                Dim xData2 As ResultBuffer = acEnt2.GetXDataForApplication("ElneVo_KANAL" & brojevi_kanala(i1))
                                If xData2 Is Nothing Then
                                    acTr.Dispose()
                                    Exit Sub
                                End If
                                Dim BROD_PT As String = ""
                                Dim brojac21 As Double = 0
                                For Each xDataValues2 In xData2
                                    If brojac21 = 1 Then BROD_PT = xDataValues2.Value.ToString
                                    brojac21 += 1
                                Next
                                If InStr(1, BROD_PT, ";") = 0 Then MsgBox(Lista_Prijevod_Hidraulika(477) & brojevi_kanala(i1), , "ElneVo - Upozorenje") : acTr.Dispose() : Exit Sub
                                Dim okna_i_cijevi() As String = BROD_PT.Split(";"c)
                                For iO As Integer = 0 To UBound(okna_i_cijevi)
                                    Dim parnost As Double = 2
                                    If iO >= 2 Then parnost = iO Mod 2
                                    If iO = 0 Or parnost = 0 Then
                                        If Left(okna_i_cijevi(iO), 1) <> "R" Then MsgBox(Lista_Prijevod_Hidraulika(477) & brojevi_kanala(i1), , "ElneVo - Upozorenje") : acTr.Dispose() : Exit Sub
                                    End If
                                    If iO = 1 Or parnost = 1 Then
                                        If Left(okna_i_cijevi(iO), 1) <> "C" Then MsgBox(Lista_Prijevod_Hidraulika(477) & brojevi_kanala(i1), , "ElneVo - Upozorenje") : acTr.Dispose() : Exit Sub
                                    End If
                                Next
                                Dim KOJI_BROJ As String = vrati_broj_lejera_ro(okna_i_cijevi(0))
                                If brojevi_kanala(i1) = KOJI_BROJ Then
                                    BROJ_PRVI_list.Add(KOJI_BROJ)


                                    For iI As Integer = 0 To LISTA_BROJEVA.Count - 1
                                        If KOJI_BROJ = LISTA_BROJEVA.Item(iI) Then

                                            Dim myTreeNode As New TreeNode(LISTA_IMENA.Item(iI))
                                            frm_H.TreeView1.Nodes.Add(myTreeNode)

                                            Dim myTreeNode1 As New TreeNode(LISTA_IMENA.Item(iI))
                                            frm_H.TreeView2.Nodes.Add(myTreeNode1)
                                            BROJ_DRUGI_list.Add(LISTA_IMENA.Item(iI))
                                        End If
                                    Next
                                Else

                                    IME_DRUGI_list.Add(brojevi_kanala(i1))
                                    SVE_IME_LISTA_L3.Add(KOJI_BROJ)

                                    For iI1 As Integer = 0 To LISTA_BROJEVA.Count - 1
                                        If brojevi_kanala(i1) = LISTA_BROJEVA.Item(iI1) Then
                                            SVE_IME_LISTA_L.Add(LISTA_IMENA.Item(iI1))
                                        End If
                                    Next

                                End If
                            Next
                        Next

                    End If

                Next


                'PROVJERA

                acTr.Commit()
                acTr.Dispose()

            End Using
        End Using

        Dim POZICIJE_POBRISANIH As System.Collections.Generic.List(Of Integer) = New List(Of Integer)

        ' The first pass attaches children whose parent is a root. Each child placed in TreeView1
        ' is recorded in L1 (its number), L2 (its name) and L4 (its parent number) so the later
        ' passes can hang grandchildren under it. Its position is queued for removal once, even
        ' when its parent stands in the trees more than once.
        For i As Integer = 0 To IME_DRUGI_list.Count - 1
            For i1 As Integer = 0 To BROJ_PRVI_list.Count - 1
                If BROJ_PRVI_list(i1) = SVE_IME_LISTA_L3(i) Then
                    Dim i2 As Integer = 0
                    ' Top nodes are matched by Text while walking with the index i2, because top
                    ' nodes get no Name, so Nodes.Find could not locate them.
                    For Each tn As TreeNode In frm_H.TreeView2.Nodes
                        If tn.Text = BROJ_DRUGI_list(i1) Then
                            Dim myTreeNode As New TreeNode(SVE_IME_LISTA_L(i))
                            myTreeNode.Name = SVE_IME_LISTA_L(i)
                            ' The child goes under every top node with the parent's name, in both
                            ' trees.
                            frm_H.TreeView2.Nodes(i2).Nodes.Add(myTreeNode)
                        End If
                        i2 += 1
                    Next
                    i2 = 0
                    For Each tn As TreeNode In frm_H.TreeView1.Nodes
                        If tn.Text = BROJ_DRUGI_list(i1) Then
                            Dim myTreeNode As New TreeNode(SVE_IME_LISTA_L(i))
                            myTreeNode.Name = SVE_IME_LISTA_L(i)
                            frm_H.TreeView1.Nodes(i2).Nodes.Add(myTreeNode)
                            SVE_IME_LISTA_L1.Add(IME_DRUGI_list(i))
                            SVE_IME_LISTA_L2.Add(SVE_IME_LISTA_L(i))
                            SVE_IME_LISTA_L4.Add(SVE_IME_LISTA_L3(i))
                            If Not POZICIJE_POBRISANIH.Contains(i) Then POZICIJE_POBRISANIH.Add(i)
                        End If
                        i2 += 1
                    Next
                End If
            Next
        Next

        Dim broj_uklonjenih As Double = 0
        ' Positions are queued in ascending order and only once, so subtracting the count already
        ' removed corrects for the shift. Example: positions 1 and 3 remove index 1, then index 3
        ' - 1 = 2, which held the original element 3.
        If POZICIJE_POBRISANIH.Count > 0 Then
            For ii As Integer = 0 To POZICIJE_POBRISANIH.Count - 1
                IME_DRUGI_list.RemoveAt(POZICIJE_POBRISANIH(ii) - broj_uklonjenih)
                SVE_IME_LISTA_L.RemoveAt(POZICIJE_POBRISANIH(ii) - broj_uklonjenih)
                SVE_IME_LISTA_L3.RemoveAt(POZICIJE_POBRISANIH(ii) - broj_uklonjenih)
                broj_uklonjenih += 1
            Next
        End If

        POZICIJE_POBRISANIH.Clear()

        ' Starts above zero only so the loop body runs at least once; afterwards neg holds how
        ' many children the last pass placed.
        Dim neg As Double = 5

        While (neg > 0)

            ' The For bounds are taken once at entry, so children recorded in L1 during this pass
            ' become parents only in the next pass.
            For i As Integer = 0 To IME_DRUGI_list.Count - 1
                For i1 As Integer = 0 To SVE_IME_LISTA_L1.Count - 1
                    If SVE_IME_LISTA_L1(i1) = SVE_IME_LISTA_L3(i) Then
                        ' Find searches all levels by Name, which every child node receives; the
                        ' new node goes under the first match only.
                        Dim roditelji2() As TreeNode = frm_H.TreeView2.Nodes.Find(SVE_IME_LISTA_L2(i1), True)
                        Dim myTreeNode As New TreeNode(SVE_IME_LISTA_L(i))
                        myTreeNode.Name = SVE_IME_LISTA_L(i)
                        roditelji2(0).Nodes.Add(myTreeNode)
                        Dim roditelji1() As TreeNode = frm_H.TreeView1.Nodes.Find(SVE_IME_LISTA_L2(i1), True)
                        Dim myTreeNode0 As New TreeNode(SVE_IME_LISTA_L(i))
                        myTreeNode0.Name = SVE_IME_LISTA_L(i)
                        roditelji1(0).Nodes.Add(myTreeNode0)

                        SVE_IME_LISTA_L1.Add(IME_DRUGI_list(i))
                        SVE_IME_LISTA_L2.Add(SVE_IME_LISTA_L(i))
                        SVE_IME_LISTA_L4.Add(SVE_IME_LISTA_L3(i))
                        If Not POZICIJE_POBRISANIH.Contains(i) Then POZICIJE_POBRISANIH.Add(i)

                    End If
                Next
            Next
            broj_uklonjenih = 0
            ' Looping stops after a pass that places nothing, so a child whose parent number never
            ' reaches L1 stays out of both trees.
            neg = POZICIJE_POBRISANIH.Count
            If POZICIJE_POBRISANIH.Count > 0 Then
                For ii As Integer = 0 To POZICIJE_POBRISANIH.Count - 1
                    IME_DRUGI_list.RemoveAt(POZICIJE_POBRISANIH(ii) - broj_uklonjenih)
                    SVE_IME_LISTA_L.RemoveAt(POZICIJE_POBRISANIH(ii) - broj_uklonjenih)
                    SVE_IME_LISTA_L3.RemoveAt(POZICIJE_POBRISANIH(ii) - broj_uklonjenih)
                    broj_uklonjenih += 1
                Next
            End If

            POZICIJE_POBRISANIH.Clear()
        End While

        Dim KOJI_BRPT As String = ""
        ' TextBox1–3 and the pipe list always show the first root channel found.
        KOJI_BRPT = BROJ_DRUGI_list.Item(0)
        ' Both trees are complete at this point; the call below fills the step 2 controls for that
        ' channel.
        prikazi_kanal(KOJI_BRPT)

    End Sub

    ''' <summary>
    ''' Shows the channel named KOJI_BRPT on step 2: its number, name and type in TextBox1–3, its
    ''' pipes in ListView1, and pipe 1 selected.
    ''' </summary>
    Public Sub prikazi_kanal(KOJI_BRPT As String)

        ' Errors are skipped here too, so an unmatched name leaves TextBox1–3 as they were.
        On Error Resume Next
        ' If a name occurs more than once, the last matching position sets the text boxes.
        For i As Integer = 0 To LISTA_IMENA.Count - 1
            If KOJI_BRPT = LISTA_IMENA(i) Then
                frm_H.TextBox1.Text = LISTA_BROJEVA(i)
                frm_H.TextBox2.Text = LISTA_IMENA(i)
                frm_H.TextBox3.Text = LISTA_TIPA(i)
            End If
        Next


        frm_H.ListView1.Items.Clear()
        Dim broj_cijevi As Double = 0
        ' LISTA_IMENA_OKNA_IMENA, LISTA_IMENA_OKNA and LISTA_TOCAKA_OKNA are read with one index.
        ' Each pair of neighbouring positions that both belong to the channel forms one pipe.
        ' Example: owners A, A, A, B give A two pipes, positions 0–1 and 1–2.
        For i1 As Integer = 0 To LISTA_IMENA_OKNA_IMENA.Count - 1
            ' The last position has no successor, so it never starts a pipe.
            If Not (i1 + 1 > LISTA_IMENA_OKNA_IMENA.Count - 1) Then
                If LISTA_IMENA_OKNA_IMENA.Item(i1) = KOJI_BRPT Then
                    If LISTA_IMENA_OKNA_IMENA.Item(i1 + 1) = KOJI_BRPT Then
                        ' ZOOM1 and ZOOM2 take the points of the channel's first pipe only.
                        If broj_cijevi = 0 Then
                            ZOOM1 = LISTA_TOCAKA_OKNA.Item(i1)
                            ZOOM2 = LISTA_TOCAKA_OKNA.Item(i1 + 1)
                        End If
                        broj_cijevi += 1
                        Dim li1 As ListViewItem = frm_H.ListView1.Items.Add(broj_cijevi.ToString)
                        li1.SubItems.Add(LISTA_IMENA_OKNA.Item(i1))
                        li1.SubItems.Add(LISTA_IMENA_OKNA.Item(i1 + 1))
                        ' The row keeps the index of its first manhole in LISTA_TOCAKA_OKNA.
                        li1.Tag = i1
                    End If
                End If
            End If
        Next

        ' Pipe numbers in TextBox4 are 1-based and match the numbers in the first column of
        ' ListView1.
        frm_H.TextBox4.Text = "1"
        odaberi_cijev()

    End Sub

    ''' <summary>
    ''' Marks the pipe numbered in TextBox4 orange, shows its identifier in Label31 and loads its
    ''' surface values into the controls.
    ''' </summary>
    Public Sub odaberi_cijev()

        On Error Resume Next

        ' Every row is reset first so only the selected pipe stays orange.
        For i1 As Integer = 0 To frm_H.ListView1.Items.Count - 1
            frm_H.ListView1.Items(i1).SubItems(0).BackColor = System.Drawing.SystemColors.Window
        Next

        ' Converts the 1-based pipe number to a row index; a non-numeric or out-of-range value
        ' raises, and the error handler skips the failing lines.
        Dim broj1 As Integer = CInt(frm_H.TextBox4.Text) - 1
        frm_H.ListView1.Items(broj1).SubItems(0).BackColor = System.Drawing.Color.Orange


        ' The pipe identifier is built from the channel number in TextBox1 and the pipe number,
        ' and serves as the key for the stored values.
        Dim IMECIJELI As String = oib_selektirane_cijevi(frm_H.TextBox1.Text, frm_H.TextBox4.Text)
        frm_H.Label31.Text = IMECIJELI

        Dim STRING_MORFO As String = GET_ESSxHIDRO(IMECIJELI)
        ' A stored string without ";" is replaced by 18 default fields, so the controls are always
        ' filled.
        If InStr(1, STRING_MORFO, ";") = 0 Then STRING_MORFO = "0;0;0;Asfalt;0.90;0;0;Trava;0.4;0;0;Krov;1;0;0;0;0;0"

        Dim resenje As Double = 0.6

        ' resenje.ToString follows the current culture, so its second character is the decimal
        ' separator. The stored string is rewritten to that separator so CDbl parses it. Example:
        ' under a comma culture, "0.90" becomes "0,90".
        If Microsoft.VisualBasic.Mid(resenje.ToString, 2, 1) = "." Then
            STRING_MORFO = STRING_MORFO.Replace(",", ".")
        End If
        If Microsoft.VisualBasic.Mid(resenje.ToString, 2, 1) = "," Then
            STRING_MORFO = STRING_MORFO.Replace(".", ",")
        End If
        Dim DODAJ_MORFOLOGIJU() As String = STRING_MORFO.Split(";"c)
        ' Fields map by position: 3, 7 and 11 are surface names, each followed by three numbers,
        ' 15 goes to TextBox5, and 16 and 17 close the list. Fields past 17 are ignored, and
        ' missing fields leave their controls unchanged.
        For R As Integer = 0 To UBound(DODAJ_MORFOLOGIJU)
            ' A value outside a NumericUpDown's Minimum–Maximum range raises, and the handler then
            ' leaves that control as it was.
            If R = 0 Then frm_H.NumericUpDown3.Value = CDbl(DODAJ_MORFOLOGIJU(R))
            If R = 1 Then frm_H.NumericUpDown4.Value = CDbl(DODAJ_MORFOLOGIJU(R))
            If R = 2 Then frm_H.NumericUpDown5.Value = CDbl(DODAJ_MORFOLOGIJU(R))
            If R = 3 Then frm_H.ComboBox1.Text = DODAJ_MORFOLOGIJU(R)
            If R = 4 Then frm_H.NumericUpDown6.Value = CDbl(DODAJ_MORFOLOGIJU(R))
            If R = 5 Then frm_H.NumericUpDown12.Value = CDbl(DODAJ_MORFOLOGIJU(R))
            If R = 6 Then frm_H.NumericUpDown7.Value = CDbl(DODAJ_MORFOLOGIJU(R))
            If R = 7 Then frm_H.ComboBox2.Text = DODAJ_MORFOLOGIJU(R)
            If R = 8 Then frm_H.NumericUpDown8.Value = CDbl(DODAJ_MORFOLOGIJU(R))
            If R = 9 Then frm_H.NumericUpDown13.Value = CDbl(DODAJ_MORFOLOGIJU(R))
            If R = 10 Then frm_H.NumericUpDown9.Value = CDbl(DODAJ_MORFOLOGIJU(R))
            If R = 11 Then frm_H.ComboBox3.Text = DODAJ_MORFOLOGIJU(R)
            If R = 12 Then frm_H.NumericUpDown10.Value = CDbl(DODAJ_MORFOLOGIJU(R))
            If R = 13 Then frm_H.NumericUpDown14.Value = CDbl(DODAJ_MORFOLOGIJU(R))
            If R = 14 Then frm_H.NumericUpDown11.Value = CDbl(DODAJ_MORFOLOGIJU(R))
            If R = 15 Then frm_H.TextBox5.Text = DODAJ_MORFOLOGIJU(R)
            If R = 16 Then frm_H.NumericUpDown15.Value = CDbl(DODAJ_MORFOLOGIJU(R))
            If R = 17 Then frm_H.NumericUpDown16.Value = CDbl(DODAJ_MORFOLOGIJU(R))
        Next

    End Sub

End Module
