' Finds, in the active AutoCAD drawing, the block insertion whose "ElneVo" xdata links it to a
' given oib_ob value and marks it as "REVIZIJSKO OKNO", and returns the tail of that insert's
' layer name. All the work runs inside one transaction that only opens entities for read. A
' filtered SelectAll gathers candidate inserts. Each insert's xdata is copied into numbered string
' slots, and the slots are rewritten to the current culture's decimal separator. Slots 1 and 2
' then decide the match. The first matching insert in selection order wins, and no match gives
' "0".
Imports ADODB
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Runtime
Imports System.Data.Odbc
Imports Autodesk.AutoCAD.Geometry
Imports Application = Autodesk.AutoCAD.ApplicationServices.Core.Application
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.ApplicationServices
Imports ace = Autodesk.AutoCAD.Colors
Imports ad = Autodesk.AutoCAD.DatabaseServices
Imports System.Runtime.InteropServices
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common
Imports acadApp = Autodesk.AutoCAD.ApplicationServices.Application
Imports System.Windows.Forms.ComboBox
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports System.Security.Cryptography

Partial Module Module1_h


    ''' <summary>
    ''' Scans every block insertion carrying "ElneVo" xdata plus xdata registered under oib_ob. It
    ''' returns the layer-name suffix of the first one whose first xdata value equals oib_ob and
    ''' whose second is "REVIZIJSKO OKNO". If none qualifies, it returns "0".
    ''' </summary>
    Public Function vrati_broj_lejera_ro(oib_ob As String) As String

        ' Each slot keeps "0" when a block has fewer xdata values than its number. The slots are
        ' declared outside the block loop; slots 1 and 2, which the test reads, are reset for each
        ' block, while the higher slots keep an earlier block's values.
        Dim PODATAK1 As String = "0"
        Dim PODATAK2 As String = "0"
        Dim PODATAK3 As String = "0"
        Dim PODATAK4 As String = "0"
        Dim PODATAK5 As String = "0"
        Dim PODATAK6 As String = "0"
        Dim PODATAK7 As String = "0"
        Dim PODATAK8 As String = "0"
        Dim PODATAK9 As String = "0"
        Dim PODATAK10 As String = "0"
        Dim PODATAK11 As String = "0"
        Dim PODATAK12 As String = "0"
        Dim PODATAK13 As String = "0"
        Dim PODATAK14 As String = "0"
        Dim PODATAK15 As String = "0"
        Dim PODATAK16 As String = "0"
        Dim PODATAK17 As String = "0"
        Dim PODATAK18 As String = "0"
        Dim PODATAK19 As String = "0"
        Dim PODATAK20 As String = "0"
        Dim PODATAK21 As String = "0"
        Dim PODATAK22 As String = "0"
        Dim PODATAK23 As String = "0"
        Dim PODATAK24 As String = "0"
        Dim PODATAK25 As String = "0"
        Dim PODATAK26 As String = "0"
        Dim PODATAK27 As String = "0"
        Dim PODATAK28 As String = "0"
        Dim PODATAK29 As String = "0"
        Dim PODATAK30 As String = "0"


        Dim acCurDb As Database
        ' This needs an active document, because the database and the editor used below both come
        ' from MdiActiveDocument at the moment of the call.
        acCurDb = Application.DocumentManager.MdiActiveDocument.Database

        ' Entities are only opened for read in this transaction. It ends by Commit, by Dispose, or
        ' by leaving the Using block, and in every case the drawing stays unchanged.
        Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()
            Dim acObjIds As New ObjectIdCollection
            ' Both app-name entries act as registered-application-name tests. An insert passes only
            ' if it has xdata for "ElneVo" and also for the application named by oib_ob.
            Dim filList(2) As TypedValue
            filList.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ElneVo"), 0)
            ' DxfCode.Start matches the entity type name, so only block insertions are selected.
            ' Filter entries are combined with AND by default, so all three conditions must hold.
            filList.SetValue(New TypedValue(DxfCode.Start, "INSERT"), 1)
            ' If oib_ob names an application that the drawing never registered, no entity can
            ' carry xdata for it and the selection comes back empty.
            filList.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, oib_ob), 2)
            Dim actRes As PromptSelectionResult
            Dim selectionFilter As SelectionFilter = New SelectionFilter(filList)
            Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            ' SelectAll searches the whole drawing without prompting the user. When nothing passes
            ' the filter, its status is not OK, the loop is skipped and the function ends with
            ' "0".
            actRes = ed.SelectAll(selectionFilter)

            If actRes.Status = PromptStatus.OK Then
                Dim selSet As SelectionSet = actRes.Value
                ' The ids keep the selection set's order, and that order decides which matching
                ' insert counts as the first one.
                acObjIds = New ObjectIdCollection(selSet.GetObjectIds())

                For Each objID As Object In acObjIds
                    ' The entity is opened only for reading, which is enough to read its xdata and
                    ' layer.
                    Dim ent As Entity = acTrans.GetObject(objID, OpenMode.ForRead)
                    Dim blockRef As BlockReference = TryCast(ent, BlockReference)
                    ' The filter already limits the selection to INSERT entities, so this cast is
                    ' a guard. Anything that is not a BlockReference is skipped without stopping
                    ' the search.
                    If blockRef IsNot Nothing Then

                        ' xdt is the position of the current TypedValue in the ElneVo buffer,
                        ' counted again from 0 for every block.
                        Dim xdt As Integer = 0
                        PODATAK1 = "0"
                        PODATAK2 = "0"
                        ' The returned buffer begins with the registered application name itself.
                        ' That is why position 0 is never stored and slot 1 holds the first real
                        ' value.
                        Dim rbXdata As ResultBuffer = ent.GetXDataForApplication("ElneVo")
                        ' An insert lacking "ElneVo" xdata ends the whole search here rather than
                        ' moving on to the next block.
                        If rbXdata Is Nothing Then
                            acTrans.Dispose()
                            Return False
                        End If
                        Dim typValCol As ResultBufferEnumerator = rbXdata.GetEnumerator()
                        ' Every value in the buffer is visited, but values past position 30 are
                        ' counted and not stored. A buffer holding only the application name
                        ' leaves slots 1 and 2 at "0", and "0" can never equal "REVIZIJSKO OKNO".
                        Do While typValCol.MoveNext
                            Dim typVal As TypedValue = typValCol.Current
                            If xdt = 1 Then

                                ' ToString turns numeric xdata into text in the current culture's
                                ' format, so a real 2.5 may arrive as "2,5". The separator step
                                ' below adjusts for this.
                                PODATAK1 = typVal.Value.ToString
                            End If
                            If xdt = 2 Then

                                PODATAK2 = typVal.Value.ToString
                            End If
                            If xdt = 3 Then

                                PODATAK3 = typVal.Value.ToString
                            End If
                            If xdt = 4 Then

                                PODATAK4 = typVal.Value.ToString
                            End If
                            If xdt = 5 Then

                                PODATAK5 = typVal.Value.ToString
                            End If
                            If xdt = 6 Then

                                PODATAK6 = typVal.Value.ToString
                            End If
                            If xdt = 7 Then

                                PODATAK7 = typVal.Value.ToString
                            End If
                            If xdt = 8 Then

                                PODATAK8 = typVal.Value.ToString
                            End If
                            If xdt = 9 Then

                                PODATAK9 = typVal.Value.ToString
                            End If
                            If xdt = 10 Then

                                PODATAK10 = typVal.Value.ToString
                            End If
                            If xdt = 11 Then

                                PODATAK11 = typVal.Value.ToString
                            End If
                            If xdt = 12 Then

                                PODATAK12 = typVal.Value.ToString
                            End If
                            If xdt = 13 Then

                                PODATAK13 = typVal.Value.ToString
                            End If
                            If xdt = 14 Then

                                PODATAK14 = typVal.Value.ToString
                            End If
                            If xdt = 15 Then

                                PODATAK15 = typVal.Value.ToString
                            End If
                            If xdt = 16 Then

                                PODATAK16 = typVal.Value.ToString
                            End If
                            If xdt = 17 Then

                                PODATAK17 = typVal.Value.ToString
                            End If
                            If xdt = 18 Then

                                PODATAK18 = typVal.Value.ToString
                            End If
                            If xdt = 19 Then

                                PODATAK19 = typVal.Value.ToString
                            End If
                            If xdt = 20 Then

                                PODATAK20 = typVal.Value.ToString
                            End If
                            If xdt = 21 Then

                                PODATAK21 = typVal.Value.ToString
                            End If
                            If xdt = 22 Then

                                PODATAK22 = typVal.Value.ToString
                            End If
                            If xdt = 23 Then

                                PODATAK23 = typVal.Value.ToString
                            End If
                            If xdt = 24 Then

                                PODATAK24 = typVal.Value.ToString
                            End If
                            If xdt = 25 Then

                                PODATAK25 = typVal.Value.ToString
                            End If
                            If xdt = 26 Then

                                PODATAK26 = typVal.Value.ToString
                            End If
                            If xdt = 27 Then

                                PODATAK27 = typVal.Value.ToString
                            End If
                            If xdt = 28 Then

                                PODATAK28 = typVal.Value.ToString
                            End If
                            If xdt = 29 Then

                                PODATAK29 = typVal.Value.ToString
                            End If
                            If xdt = 30 Then

                                PODATAK30 = typVal.Value.ToString
                            End If
                            ' The counter is raised after the checks, so the n-th value after the
                            ' application name lands in slot n. For example, the third value read
                            ' is stored in PODATAK2.
                            xdt = xdt + 1

                        Loop

                        ' 0.6 is used as a probe. Its culture-formatted text puts the decimal
                        ' separator at character position 2, as in "0.6" or "0,6".
                        Dim x As Double = 0.6

                        ' Mid is 1-based, so position 2 is the separator. With "." every comma in
                        ' slots 2 to 30 becomes a dot, for example "12,5" becomes "12.5". Slot 1
                        ' is left alone, so oib_ob is compared against the value as read.
                        If Mid(x.ToString, 2, 1) = "." Then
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

                        ' This is the reverse case for cultures that write "0,6": "12.5" becomes
                        ' "12,5". At most one of the two branches runs. If the culture uses some
                        ' other separator, the slots stay as read.
                        If Mid(x.ToString, 2, 1) = "," Then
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

                        ' And evaluates both comparisons, which does no harm here because both are
                        ' plain string tests. The literal "REVIZIJSKO OKNO" contains no dot or
                        ' comma, so the separator step cannot change whether slot 2 matches it.
                        If PODATAK2 = "REVIZIJSKO OKNO" And oib_ob = PODATAK1 Then


                            ' The first 10 characters of the layer name are dropped and the rest
                            ' is returned. A 14-character layer name gives its last 4 characters,
                            ' and a name of 10 characters or fewer gives "".
                            Dim broj = Mid(blockRef.Layer, 11)
                            ' Returning from inside the Using block disposes the transaction
                            ' without a commit. Everything was opened for read, so the drawing
                            ' stays unchanged, and later matching inserts are not looked at.
                            Return broj

                        End If

                    End If

                Next
            End If




            ' Reached only when no insert qualified. Nothing is changed in the drawing.
            acTrans.Commit()

        End Using


        ' A caller also gets this "0" when SelectAll found nothing, so it cannot tell a drawing
        ' with no candidate inserts from one where no candidate matched.
        Return "0"

    End Function

End Module
