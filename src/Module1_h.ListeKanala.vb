' Rebuilds a set of module-level lists that describe the channels found in the active drawing. The
' routine reads every circle tagged with "ElneVo_KANAL" and takes one channel-number string from
' it, which can hold one number or several separated by semicolons. For each number it reads the
' name, type and a third value from a matching settings circle. If no such circle exists, it
' creates a hidden one holding default values. Each number adds one entry to each of three lists,
' and oibovi_postojeceg_kanala and SAZNAJ_IME_RO_A supply the pairs for two more lists. Everything
' runs under a document lock in one transaction, which is committed at the end.
Imports System.Math

Imports Autodesk.AutoCAD.LayerManager
Imports Autodesk.AutoCAD.Windows.Data
Imports Autodesk.AutoCAD.Windows
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Colors

Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices 'object id

Partial Module Module1_h

    ''' <summary>
    ''' Works on whichever document is active when it is called. It returns nothing; callers read
    ''' LISTA_BROJEVA, LISTA_IMENA, LISTA_TIPA, LISTA_IMENA_OKNA_IMENA and LISTA_IMENA_OKNA after it
    ''' finishes.
    ''' </summary>
    Sub ispuni_LISTE_kanalima()

        Dim acDoc As Document = Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDoc.Database

        ' The lists are emptied first, so each call rebuilds them from the drawing instead of
        ' adding to the results of an earlier call.
        LISTA_BROJEVA.Clear()
        LISTA_IMENA.Clear()
        LISTA_TIPA.Clear()
        LISTA_IMENA_OKNA_IMENA.Clear()
        LISTA_IMENA_OKNA.Clear()
        LISTA_TOCAKA_OKNA.Clear()

        ' The lock is needed because the routine can write to the database: it may add RegApp
        ' records and new settings circles to model space.
        Using acDoc.LockDocument()

            ' One outer transaction covers both the reads and any settings circles created below.
            ' Those new objects are kept only if execution reaches the Commit at the end of the
            ' block.
            Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()

                '################################################################################

                Dim selectedObjectIds_15 As New ObjectIdCollection
                Dim acTypValAr_15(1) As TypedValue
                ' SelectAll with an app-name filter returns only circles that carry XData for
                ' "ElneVo_KANAL".
                acTypValAr_15.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
                acTypValAr_15.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ElneVo_KANAL"), 1)
                Dim acSelFtr_15 As New SelectionFilter(acTypValAr_15)
                Dim ed_15 As Editor = Application.DocumentManager.MdiActiveDocument.Editor
                Dim acSSPrompt_15 As PromptSelectionResult
                acSSPrompt_15 = ed_15.SelectAll(acSelFtr_15)

                ' If no circle carries the channel tag, the status is not OK, nothing is added,
                ' and the empty lists are the result.
                If acSSPrompt_15.Status = (PromptStatus.OK) Then
                    Dim acSSet_15 As SelectionSet = acSSPrompt_15.Value
                    selectedObjectIds_15 = New Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection(acSSet_15.GetObjectIds)

                    For Each objectId As Object In selectedObjectIds_15
                        ' The circles are opened only for reading; the only writes in this routine
                        ' are to newly created objects and the RegApp table.
                        Dim entity As Entity = acTrans.GetObject(objectId, OpenMode.ForRead)

                        Dim i As Integer = 0

                        Dim acXDt_15 As ResultBuffer = entity.GetXDataForApplication("ElneVo_KANAL")
                        ' Leaving here disposes the transaction without Commit, so settings
                        ' circles created earlier in this call are rolled back. List entries added
                        ' before this point stay in the lists.
                        If acXDt_15 Is Nothing Then
                            acTrans.Dispose()
                            Return
                        End If

                        Dim rez_15 As String = ""

                        ' Item 0 of the buffer is the application-name entry, so item 1 is the
                        ' first stored data value. Only that value, the channel-number string, is
                        ' kept; later items are ignored.
                        For Each xObj_15 As TypedValue In acXDt_15

                            If i = 1 Then rez_15 = xObj_15.Value.ToString
                            i = i + 1

                        Next

                        ' InStr returns 0 when there is no semicolon. For example, "12" is handled
                        ' in this branch as a single channel, while "3;7" goes to the
                        ' mixed-channel branch below.
                        If InStr(1, rez_15, ";") = 0 Then 'nije mjesoviti kanal
                            'ISPUNI
                            If rez_15 = "" Then
                            Else
                                ' These defaults are used when no settings circle is found: for
                                ' number 12 the name is "Kanal_12", the type is "Mjesoviti" and
                                ' the third value is "0". The same defaults are then written into
                                ' the new settings circle.
                                Dim ID_kanala As String = "Kanal_" & rez_15
                                Dim Tip_k As String = "Mjesoviti"
                                Dim Tip_sache As String = "0"

                                ' dohvati INFO kanala XData
                                'nadji postojeci Kanal
                                Dim selectedObjectIds_11 As New Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection
                                Dim acTypValAr_11(1) As Autodesk.AutoCAD.DatabaseServices.TypedValue
                                acTypValAr_11.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "Circle,"), 0)
                                ' Settings are stored per channel number under their own
                                ' application name, so this filter finds only the settings circle
                                ' for this number.
                                acTypValAr_11.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.ExtendedDataRegAppName, "ElneVo_KANAL_POSTAVKE_" & rez_15), 1)
                                Dim acSelFtr_11 As New Autodesk.AutoCAD.EditorInput.SelectionFilter(acTypValAr_11)
                                Dim ed_11 As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
                                Dim acSSPrompt_11 As Autodesk.AutoCAD.EditorInput.PromptSelectionResult
                                acSSPrompt_11 = ed_11.SelectAll(acSelFtr_11)

                                If acSSPrompt_11.Status = Autodesk.AutoCAD.EditorInput.PromptStatus.OK Then
                                    Dim acSSet_11 As Autodesk.AutoCAD.EditorInput.SelectionSet = acSSPrompt_11.Value
                                    selectedObjectIds_11 = New Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection(acSSet_11.GetObjectIds)

                                    ' If several circles match, each one overwrites the three
                                    ' values in turn, so the last circle in selection order
                                    ' decides them.
                                    For Each objectId_11 As Object In selectedObjectIds_11

                                        Dim entity_11 As Autodesk.AutoCAD.DatabaseServices.Entity = acTrans.GetObject(objectId_11, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)

                                        Dim oo_11 As Integer = 0

                                        Dim acXDt_11 As Autodesk.AutoCAD.DatabaseServices.ResultBuffer = entity_11.GetXDataForApplication("ElneVo_KANAL_POSTAVKE_" & rez_15)
                                        If acXDt_11 Is Nothing Then
                                            ' This is the same early exit as above: the
                                            ' transaction is disposed without Commit, and this
                                            ' call adds nothing further.
                                            acTrans.Dispose()
                                            Return
                                        End If
                                        Dim resbuf_11 As Autodesk.AutoCAD.DatabaseServices.ResultBufferEnumerator = acXDt_11.GetEnumerator()
                                        While resbuf_11.MoveNext()
                                            Dim rb_17 As Autodesk.AutoCAD.DatabaseServices.TypedValue = resbuf_11.Current

                                            ' The positions in the buffer are fixed. Item 0 is the
                                            ' app name, item 1 is the channel name, item 2 is the
                                            ' type and item 3 is the third value; any later items
                                            ' are skipped. This order matches how the buffer is
                                            ' built further down when a settings circle is
                                            ' created.
                                            If oo_11 = 1 Then
                                                ID_kanala = rb_17.Value.ToString
                                            End If
                                            'tip kanala
                                            If oo_11 = 2 Then
                                                Tip_k = rb_17.Value.ToString
                                            End If
                                            If oo_11 = 3 Then
                                                Tip_sache = rb_17.Value.ToString
                                            End If


                                            oo_11 = oo_11 + 1
                                        End While


                                    Next

                                Else


                                    ' ne postoji kanal
                                    ' ubaciti mi ga u promjenjive
                                    ' i u zapisi u XDATA u circle

                                    '-----------------------------------------------

                                    Dim acBlkTbl_1 As BlockTable

                                    ' This branch runs when no settings circle exists for the
                                    ' number. Model space is opened for write so the new circle
                                    ' can be appended to it.
                                    acBlkTbl_1 = acTrans.GetObject(acCurDb.BlockTableId,
                                                               OpenMode.ForRead)

                                    Dim acBlkTblRec_1 As BlockTableRecord

                                    acBlkTblRec_1 = acTrans.GetObject(acBlkTbl_1(BlockTableRecord.ModelSpace),
                                                                    OpenMode.ForWrite)

                                    Dim acRegAppTbl_1 As RegAppTable

                                    acRegAppTbl_1 = acTrans.GetObject(acCurDb.RegAppTableId,
                                                                     OpenMode.ForRead)

                                    ' Each channel number gets its own registered app name, e.g.
                                    ' "ElneVo_KANAL_POSTAVKE_12". XData under a name can only be
                                    ' assigned after that name is in the RegApp table, so this
                                    ' must run before the XData is set below. The Has check stops
                                    ' the same name from being added twice.
                                    If acRegAppTbl_1.Has("ElneVo_KANAL_POSTAVKE_" & rez_15) = False Then
                                        acRegAppTbl_1.UpgradeOpen()
                                        Dim acRegAppTblRec_1 As New RegAppTableRecord

                                        acRegAppTblRec_1.Name = "ElneVo_KANAL_POSTAVKE_" & rez_15
                                        acRegAppTbl_1.Add(acRegAppTblRec_1)
                                        acTrans.AddNewlyCreatedDBObject(acRegAppTblRec_1, True)
                                    End If

                                    ' The circle only carries data. It sits at the origin with
                                    ' radius 2, is not visible and goes on layer "ESS_RO", and it
                                    ' gets its remaining properties from the database defaults.
                                    Dim acCirc_1 As New Circle
                                    acCirc_1.SetDatabaseDefaults(acCurDb)
                                    acCirc_1.Center = New Point3d(0, 0, 0)
                                    acCirc_1.Radius = 2
                                    acCirc_1.Visible = False
                                    acCirc_1.Layer = "ESS_RO"
                                    acBlkTblRec_1.AppendEntity(acCirc_1)
                                    ' The circle must be added to model space and to the
                                    ' transaction before XData is assigned, so it is a
                                    ' database-resident object when its data is set.
                                    acTrans.AddNewlyCreatedDBObject(acCirc_1, True)

                                    ' There are four entries, in the order that the read loop
                                    ' above expects: app name, channel name, type, third value. A
                                    ' later call therefore finds this circle and reads back the
                                    ' same defaults.
                                    Dim FF_1(3) As TypedValue

                                    FF_1.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ElneVo_KANAL_POSTAVKE_" & rez_15), 0)

                                    FF_1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, ID_kanala), 1)
                                    FF_1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Tip_k), 2)
                                    FF_1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Tip_sache), 3)

                                    Dim rb_1 As New ResultBuffer(FF_1)
                                    acCirc_1.XData() = rb_1

                                End If

                                ' provjeri postoji li bilo koji U
                                Dim postoji_U As Integer = 0
                                ' This is a nested transaction that only reads. It searches for
                                ' circles tagged "ElneVo_U" followed by the number, for example
                                ' "ElneVo_U12", and sets postoji_U to 1 if at least one exists.
                                ' Disposing it without Commit discards nothing, because nothing
                                ' was written.
                                Using acTrans_U As Transaction = acCurDb.TransactionManager.StartTransaction()

                                    Dim selectedObjectIds_U As New Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection
                                    Dim acTypValAr_U(1) As Autodesk.AutoCAD.DatabaseServices.TypedValue
                                    acTypValAr_U.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "Circle,"), 0)
                                    acTypValAr_U.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.ExtendedDataRegAppName, "ElneVo_U" & rez_15), 1)
                                    Dim acSelFtr_U As New SelectionFilter(acTypValAr_U)
                                    Dim ed_U As Editor = Application.DocumentManager.MdiActiveDocument.Editor
                                    Dim acSSPrompt_U As PromptSelectionResult
                                    acSSPrompt_U = ed_15.SelectAll(acSelFtr_U)

                                    If acSSPrompt_U.Status = PromptStatus.OK Then
                                        postoji_U = 1
                                    End If
                                    acTrans_U.Dispose()
                                End Using
                                '------------------------------------------------
                                LISTA_BROJEVA.Add(rez_15)
                                ' Each channel number adds exactly one entry to each of these
                                ' three lists, so a single index links a number to its name and
                                ' type. If two tagged circles carry the same number, that number
                                ' appears twice.
                                LISTA_IMENA.Add(ID_kanala)
                                LISTA_TIPA.Add(Tip_k)

                                '------------------------------------------------
                                'NADJI OKNA!!!!!
                                Dim NP As String
                                ' The result is split on semicolons, and only parts starting with
                                ' "R" are used. For example, "R1;X2;R5" yields two pairs, for "R1"
                                ' and "R5".
                                NP = oibovi_postojeceg_kanala(rez_15)

                                Dim Oib As String() = NP.Split(";"c)


                                For oi As Integer = 0 To UBound(Oib)

                                    ' An empty part from a doubled or trailing semicolon gives ""
                                    ' from Left, so it is skipped.
                                    If Left(Oib(oi), 1) = "R" Then

                                        'ISPUNI LISTU OKNA
                                        Dim IME_RO As String = CStr(SAZNAJ_IME_RO_A(Oib(oi), rez_15))
                                        LISTA_IMENA_OKNA_IMENA.Add(ID_kanala)
                                        LISTA_IMENA_OKNA.Add(IME_RO)
                                    End If
                                Next
                                '------------------------------------------------

                            End If


                        Else 'mjesoviti kanal

                            ' Mixed branch: the same steps as the single-number branch run once
                            ' for each number in the string.
                            Dim brojevi_kanala() As String
                            ' For example, "3;7" gives {"3", "7"}. As in the single-number
                            ' branch, empty parts are skipped, so "3;" gives only {"3"}.
                            brojevi_kanala = rez_15.Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)

                            ' Each number is handled independently. For "3;7", a settings lookup
                            ' runs for "3" and then for "7", and each adds its own entry to the
                            ' three main lists, so one circle produces two channels.
                            For oo_15 As Integer = 0 To UBound(brojevi_kanala)

                                'ISPUNI
                                Dim ID_kanala As String = "Kanal_" & brojevi_kanala(oo_15)
                                Dim Tip_k As String = "Mjesoviti"
                                Dim Tip_sache As String = "0"

                                ' dohvati INFO kanala XData
                                'nadji postojeci Kanal
                                Dim selectedObjectIds_11 As New Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection
                                Dim acTypValAr_11(1) As Autodesk.AutoCAD.DatabaseServices.TypedValue
                                acTypValAr_11.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "Circle,"), 0)
                                ' The filter is keyed by the current number only, so each part of
                                ' a mixed string has its own settings circle.
                                acTypValAr_11.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.ExtendedDataRegAppName, "ElneVo_KANAL_POSTAVKE_" & brojevi_kanala(oo_15)), 1)
                                Dim acSelFtr_11 As New Autodesk.AutoCAD.EditorInput.SelectionFilter(acTypValAr_11)
                                Dim ed_11 As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
                                Dim acSSPrompt_11 As Autodesk.AutoCAD.EditorInput.PromptSelectionResult
                                acSSPrompt_11 = ed_11.SelectAll(acSelFtr_11)

                                If acSSPrompt_11.Status = Autodesk.AutoCAD.EditorInput.PromptStatus.OK Then
                                    Dim acSSet_11 As Autodesk.AutoCAD.EditorInput.SelectionSet = acSSPrompt_11.Value
                                    selectedObjectIds_11 = New Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection(acSSet_11.GetObjectIds)

                                    ' As in the single branch, if several settings circles exist
                                    ' for this number, the last one read supplies the values.
                                    For Each objectId_11 As Object In selectedObjectIds_11
                                        Dim entity_11 As Autodesk.AutoCAD.DatabaseServices.Entity = acTrans.GetObject(objectId_11, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)

                                        Dim oo_11 As Integer = 0

                                        Dim acXDt_11 As Autodesk.AutoCAD.DatabaseServices.ResultBuffer = entity_11.GetXDataForApplication("ElneVo_KANAL_POSTAVKE_" & brojevi_kanala(oo_15))
                                        If acXDt_11 Is Nothing Then
                                            ' Leaving here, even partway through a mixed string,
                                            ' discards every settings circle created so far in
                                            ' this call. List entries for numbers already
                                            ' processed stay.
                                            acTrans.Dispose()
                                            Return
                                        End If
                                        Dim resbuf_11 As Autodesk.AutoCAD.DatabaseServices.ResultBufferEnumerator = acXDt_11.GetEnumerator()
                                        While resbuf_11.MoveNext()
                                            Dim rb_17 As Autodesk.AutoCAD.DatabaseServices.TypedValue = resbuf_11.Current

                                            ' The positions match those in the single-number
                                            ' branch: 1 is the name, 2 the type, 3 the third
                                            ' value.
                                            If oo_11 = 1 Then
                                                ID_kanala = rb_17.Value.ToString
                                            End If
                                            'tip kanala
                                            If oo_11 = 2 Then
                                                Tip_k = rb_17.Value.ToString
                                            End If
                                            If oo_11 = 3 Then
                                                Tip_sache = rb_17.Value.ToString
                                            End If

                                            oo_11 = oo_11 + 1
                                        End While

                                    Next

                                Else


                                    ' ne postoji kanal
                                    ' ubaciti mi ga u promjenjive
                                    ' i u zapisi u XDATA u circle

                                    '-----------------------------------------------

                                    Dim acBlkTbl_1 As BlockTable

                                    ' Settings circles created here are identical in layout to
                                    ' those in the single-number branch, so either branch can
                                    ' later read a circle made by the other.
                                    acBlkTbl_1 = acTrans.GetObject(acCurDb.BlockTableId,
                                                               OpenMode.ForRead)

                                    Dim acBlkTblRec_1 As BlockTableRecord

                                    acBlkTblRec_1 = acTrans.GetObject(acBlkTbl_1(BlockTableRecord.ModelSpace),
                                                                    OpenMode.ForWrite)

                                    Dim acRegAppTbl_1 As RegAppTable

                                    acRegAppTbl_1 = acTrans.GetObject(acCurDb.RegAppTableId,
                                                                     OpenMode.ForRead)

                                    ' This check matters here too. A number seen earlier in the
                                    ' same call could already have its name registered in this
                                    ' transaction, and adding it again is prevented.
                                    If acRegAppTbl_1.Has("ElneVo_KANAL_POSTAVKE_" & brojevi_kanala(oo_15)) = False Then
                                        acRegAppTbl_1.UpgradeOpen()
                                        Dim acRegAppTblRec_1 As New RegAppTableRecord

                                        acRegAppTblRec_1.Name = "ElneVo_KANAL_POSTAVKE_" & brojevi_kanala(oo_15)
                                        acRegAppTbl_1.Add(acRegAppTblRec_1)
                                        acTrans.AddNewlyCreatedDBObject(acRegAppTblRec_1, True)
                                    End If

                                    Dim acCirc_1 As New Circle
                                    acCirc_1.SetDatabaseDefaults(acCurDb)
                                    acCirc_1.Center = New Point3d(0, 0, 0)
                                    acCirc_1.Radius = 2
                                    acCirc_1.Visible = False
                                    ' The same hidden carrier circle is used: origin, radius 2,
                                    ' layer "ESS_RO".
                                    acCirc_1.Layer = "ESS_RO"
                                    acBlkTblRec_1.AppendEntity(acCirc_1)
                                    acTrans.AddNewlyCreatedDBObject(acCirc_1, True)

                                    ' The four entries follow the order the read loop expects, so
                                    ' the stored defaults are found again on the next run.
                                    Dim FF_1(3) As TypedValue

                                    FF_1.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ElneVo_KANAL_POSTAVKE_" & brojevi_kanala(oo_15)), 0)

                                    FF_1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, ID_kanala), 1)
                                    FF_1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Tip_k), 2)
                                    FF_1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Tip_sache), 3)


                                    Dim rb_1 As New ResultBuffer(FF_1)
                                    acCirc_1.XData() = rb_1

                                End If

                                ' provjeri postoji li bilo koji U
                                Dim postoji_U As Integer = 0
                                ' The same read-only check for "ElneVo_U" circles is done for this
                                ' number, with results kept only in postoji_U.
                                Using acTrans_U As Transaction = acCurDb.TransactionManager.StartTransaction()

                                    Dim selectedObjectIds_U As New Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection
                                    Dim acTypValAr_U(1) As Autodesk.AutoCAD.DatabaseServices.TypedValue
                                    acTypValAr_U.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "Circle,"), 0)
                                    acTypValAr_U.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.ExtendedDataRegAppName, "ElneVo_U" & brojevi_kanala(oo_15)), 1)
                                    Dim acSelFtr_U As New SelectionFilter(acTypValAr_U)
                                    Dim ed_U As Editor = Application.DocumentManager.MdiActiveDocument.Editor
                                    Dim acSSPrompt_U As PromptSelectionResult
                                    acSSPrompt_U = ed_15.SelectAll(acSelFtr_U)

                                    If acSSPrompt_U.Status = PromptStatus.OK Then
                                        postoji_U = 1
                                    End If
                                    acTrans_U.Dispose()
                                End Using
                                '------------------------------------------------
                                LISTA_BROJEVA.Add(brojevi_kanala(oo_15))
                                LISTA_IMENA.Add(ID_kanala)
                                LISTA_TIPA.Add(Tip_k)

                                '------------------------------------------------
                                'NADJI OKNA!!!!!
                                Dim NP As String
                                ' The lookup and the name resolution both use the individual
                                ' number, not the whole mixed string.
                                NP = oibovi_postojeceg_kanala(brojevi_kanala(oo_15))

                                Dim Oib As String() = NP.Split(";"c)


                                For oi As Integer = 0 To UBound(Oib)

                                    If Left(Oib(oi), 1) = "R" Then

                                        'ISPUNI LISTU OKNA
                                        Dim IME_RO As String = CStr(SAZNAJ_IME_RO_A(Oib(oi), brojevi_kanala(oo_15)))
                                        LISTA_IMENA_OKNA_IMENA.Add(ID_kanala)
                                        LISTA_IMENA_OKNA.Add(IME_RO)
                                    End If
                                Next
                                '------------------------------------------------

                            Next oo_15

                        End If

                    Next

                End If

                '################################################################################

                acTrans.Commit()


                ' The transaction is already committed at this point, so disposing it only
                ' releases it. The enclosing Using block then ends its scope.
                acTrans.Dispose()

            End Using

        End Using

    End Sub


End Module
