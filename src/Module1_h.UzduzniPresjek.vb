' Shifts and re-tags the LINE and TEXT entities on layer LEJER_C whose LEJER_C_P xdata carries the
' identifier OIB_C, after that identifier's dimension changes. The first transaction reads six
' positional string fields from each line's xdata. According to the line's tag, it moves the line
' vertically by the difference between the stored old dimension and the new one, scaled by 0.001.
' It then rewrites the xdata so the new values become the baseline for the next change. The second
' transaction runs only after the first commits, and it relabels matching TDN text entities.
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

Partial Module Module1_h

    ''' <summary>
    ''' All five arguments are strings, and they are converted to Double implicitly where arithmetic
    ''' needs them, so DN_CIJEVI and DEB_ST must parse under the current culture. DN_ID is compared
    ''' with ID and OD, and any other value falls back to plain DN_CIJEVI in the GLC and GLC1
    ''' branches. The function returns False on every path, including the early exits, so its result
    ''' carries no status.
    ''' </summary>
    Function PROMJENA_DIMENZIJE_CIJEVI_U_UZDUZNOM_PRESJEKU(ByVal OIB_C As String, ByVal LEJER_C As String, ByVal DN_CIJEVI As String, ByVal DN_ID As String, ByVal DEB_ST As String)

        ' These fields are declared once for the whole function. If an entity's xdata has fewer
        ' than seven items, the missing fields keep the values read from the previous entity
        ' instead of resetting to "0".
        Dim OIB As String = "0"
        Dim SKRAC As String = "0"
        Dim KPOC As String = "0"
        Dim KKRAJ As String = "0"
        Dim OD_ID As String = "0"
        Dim DODAT As String = "0"
        Dim DEB As String = "0"
        ' Both passes work only on the active drawing and open its entities through this database.
        Dim MyDocument = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim myDatabase As Autodesk.AutoCAD.DatabaseServices.Database = MyDocument.Database
        Using MyTransaction = myDatabase.TransactionManager.StartTransaction()
            Dim sset1 As ObjectIdCollection = New ObjectIdCollection
            ' An entity must satisfy all three entries to be selected: registered application
            ' name, layer and entity type.
            Dim filterlist1 As Autodesk.AutoCAD.DatabaseServices.TypedValue() = New Autodesk.AutoCAD.DatabaseServices.TypedValue(2) {}
            ' The app-name entry limits SelectAll to entities on layer LEJER_C that carry xdata for
            ' LEJER_C_P.
            filterlist1.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(DxfCode.ExtendedDataRegAppName, LEJER_C & "_P"), 0)
            filterlist1.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(DxfCode.LayerName, LEJER_C), 1)
            filterlist1.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(DxfCode.Start, "LINE"), 2)
            Dim myfilter1 As Autodesk.AutoCAD.EditorInput.SelectionFilter = New Autodesk.AutoCAD.EditorInput.SelectionFilter(filterlist1)
            Dim myEditor1 As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
            ' SelectAll scans the drawing without prompting the user. Any status other than OK,
            ' including no match, skips straight to the commit with nothing changed.
            Dim mySelectionResult1 As PromptSelectionResult = myEditor1.SelectAll(myfilter1)
            If mySelectionResult1.Status = PromptStatus.OK Then
                Dim mySelectionSet1 As SelectionSet = mySelectionResult1.Value
                sset1 = New ObjectIdCollection(mySelectionSet1.GetObjectIds)
                Dim MyEntity As Entity
                For Each my As Object In sset1
                    ' Every selected line is opened for write, even when its OIB or tag later
                    ' fails to match, in which case it is left untouched.
                    MyEntity = MyTransaction.GetObject(my, OpenMode.ForWrite)
                    If TypeOf MyEntity Is Line Then
                        Dim MyLine As Line = DirectCast(MyEntity, Line)
                        Dim ie As Integer = 0
                        Dim xdata As Autodesk.AutoCAD.DatabaseServices.ResultBuffer = MyEntity.GetXDataForApplication(LEJER_C & "_P")
                        ' Disposing the transaction without Commit discards the edits already made
                        ' to earlier lines in this pass, and the text pass never runs.
                        If xdata Is Nothing Then
                            MyTransaction.Dispose()
                            Return False
                        End If
                        ' Item 0 is the application name, so positional reading starts at 1: OIB,
                        ' tag SKRAC, stored dimension KPOC, its kind KKRAJ, the offset value OD_ID
                        ' and DODAT. Items past 6 are ignored.
                        For Each itm As Autodesk.AutoCAD.DatabaseServices.TypedValue In xdata
                            If ie = 1 Then
                                OIB = itm.Value.ToString
                            End If
                            If ie = 2 Then
                                SKRAC = itm.Value.ToString
                            End If
                            If ie = 3 Then
                                KPOC = itm.Value.ToString
                            End If
                            If ie = 4 Then
                                KKRAJ = itm.Value.ToString
                            End If
                            If ie = 5 Then
                                OD_ID = itm.Value.ToString
                            End If
                            If ie = 6 Then
                                DODAT = itm.Value.ToString
                            End If
                            ie = ie + 1
                        Next
                        ' Formatting 0.6 in the current culture gives either 0.6 or 0,6, so
                        ' character 2 reveals the decimal separator. Every field is then rewritten
                        ' to use that separator so the implicit string-to-Double conversions below
                        ' parse correctly; for example, a stored 12.5 becomes 12,5 under a comma
                        ' culture.
                        Dim mjesto1 As Double = 0.6 'pretpostavimo da je tacka
                        If (Mid(mjesto1.ToString, 2, 1) = ".") Then OIB = OIB.Replace(",", ".") : SKRAC = SKRAC.Replace(",", ".") : KPOC = KPOC.Replace(",", ".") : KKRAJ = KKRAJ.Replace(",", ".") : OD_ID = OD_ID.Replace(",", ".") : DODAT = DODAT.Replace(",", ".")
                        If (Mid(mjesto1.ToString, 2, 1) = ",") Then OIB = OIB.Replace(".", ",") : SKRAC = SKRAC.Replace(".", ",") : KPOC = KPOC.Replace(".", ",") : KKRAJ = KKRAJ.Replace(".", ",") : OD_ID = OD_ID.Replace(".", ",") : DODAT = DODAT.Replace(".", ",")
                        ' GLC branch: both the old and new dimensions are reduced to an ID basis,
                        ' and twice the offset value is subtracted on the OD side.
                        If OIB = OIB_C And SKRAC = "GLC" Then
                            ' A KKRAJ that is neither ID nor OD is treated as ID with an OD_ID of
                            ' zero.
                            If KKRAJ = "ID" Or KKRAJ = "OD" Then
                            Else
                                KKRAJ = "ID"
                                OD_ID = "0"
                            End If
                            Dim nova_dimenzija As Double = DN_CIJEVI
                            Dim stara_dimenzija As Double = KPOC

                            If KKRAJ = "ID" Then
                                stara_dimenzija = KPOC
                            End If
                            If DN_ID = "ID" Then
                                nova_dimenzija = DN_CIJEVI
                            End If
                            ' Example: KPOC 200 with KKRAJ OD and OD_ID 5 gives 190, and DN_CIJEVI
                            ' 250 with DN_ID OD and DEB_ST 6 gives 238. The line therefore rises
                            ' by 48 * 0.001 = 0.048.
                            If KKRAJ = "OD" Then
                                stara_dimenzija = KPOC - (OD_ID * 2)
                            End If


                            If DN_ID = "OD" Then

                                nova_dimenzija = DN_CIJEVI - (DEB_ST * 2)

                            End If
                            ' POMICANJE U VISINSKOM PRESJEKU 

                            Dim prebaci As Double = nova_dimenzija - stara_dimenzija
                            ' The 0.001 factor turns the dimension difference into a drawing
                            ' offset. The zero branch only leaves a zero shift as it is. A
                            ' positive result moves the line up.
                            If prebaci = 0 Then
                            Else
                                prebaci = prebaci * 0.001
                            End If


                            ' Both ends move by the same amount, so the line keeps its length and
                            ' slope, while Z is forced to 0.
                            MyLine.StartPoint = New Point3d(MyLine.StartPoint.X, MyLine.StartPoint.Y + prebaci, 0)
                            MyLine.EndPoint = New Point3d(MyLine.EndPoint.X, MyLine.EndPoint.Y + prebaci, 0)
                            ' The rewrite stores DN_CIJEVI, DN_ID and DEB_ST in the slots that
                            ' KPOC, KKRAJ and OD_ID came from, so the new dimension becomes the
                            ' stored old one. A repeat call with the same arguments computes old
                            ' 238 against new 238 and moves nothing. OIB, SKRAC and DODAT are
                            ' carried over.
                            Dim novi_xdata As Autodesk.AutoCAD.DatabaseServices.TypedValue() = New Autodesk.AutoCAD.DatabaseServices.TypedValue(6) {}
                            novi_xdata.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(DxfCode.ExtendedDataRegAppName, LEJER_C & "_P"), 0)
                            novi_xdata.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(DxfCode.ExtendedDataAsciiString, OIB), 1)
                            novi_xdata.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(DxfCode.ExtendedDataAsciiString, SKRAC), 2)
                            novi_xdata.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(DxfCode.ExtendedDataAsciiString, DN_CIJEVI), 3)
                            novi_xdata.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(DxfCode.ExtendedDataAsciiString, DN_ID), 4)
                            novi_xdata.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(DxfCode.ExtendedDataAsciiString, DEB_ST), 5)
                            novi_xdata.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(DxfCode.ExtendedDataAsciiString, DODAT), 6)
                            MyLine.XData = New Autodesk.AutoCAD.DatabaseServices.ResultBuffer(novi_xdata)

                        End If
                        ' GLC1 branch: the offset value is added once on the ID side and
                        ' subtracted once on the OD side, not doubled. For example, KPOC 200 with
                        ' KKRAJ ID and OD_ID 0 gives 200, and DN_CIJEVI 250 with DN_ID ID and
                        ' DEB_ST 6 gives 256, so the line rises by 0.056.
                        If OIB = OIB_C And SKRAC = "GLC1" Then
                            If KKRAJ = "ID" Or KKRAJ = "OD" Then
                            Else
                                KKRAJ = "ID"
                                OD_ID = "0"
                            End If
                            Dim nova_dimenzija As Double = DN_CIJEVI
                            Dim stara_dimenzija As Double = KPOC
                            If KKRAJ = "ID" Then
                                stara_dimenzija = CDbl(KPOC) + CDbl(OD_ID)
                            End If
                            If DN_ID = "ID" Then
                                nova_dimenzija = CDbl(DN_CIJEVI) + CDbl(DEB_ST)
                            End If


                            If KKRAJ = "OD" Then
                                stara_dimenzija = KPOC - OD_ID
                            End If
                            If DN_ID = "OD" Then
                                nova_dimenzija = DN_CIJEVI - DEB_ST
                            End If
                            'prebacivanje linija u visinskom presjeku 
                            Dim prebaci As Double = nova_dimenzija - stara_dimenzija
                            If prebaci = 0 Then
                            Else
                                prebaci = prebaci * 0.001
                            End If


                            MyLine.StartPoint = New Point3d(MyLine.StartPoint.X, MyLine.StartPoint.Y + prebaci, 0)
                            MyLine.EndPoint = New Point3d(MyLine.EndPoint.X, MyLine.EndPoint.Y + prebaci, 0)

                            ' This uses the same seven-item layout as the GLC branch, so the next
                            ' change reads this line's new values as its baseline.
                            Dim novi_xdata As Autodesk.AutoCAD.DatabaseServices.TypedValue() = New Autodesk.AutoCAD.DatabaseServices.TypedValue(6) {}
                            novi_xdata.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(DxfCode.ExtendedDataRegAppName, LEJER_C & "_P"), 0)
                            novi_xdata.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(DxfCode.ExtendedDataAsciiString, OIB), 1)
                            novi_xdata.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(DxfCode.ExtendedDataAsciiString, SKRAC), 2)
                            novi_xdata.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(DxfCode.ExtendedDataAsciiString, DN_CIJEVI), 3)
                            novi_xdata.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(DxfCode.ExtendedDataAsciiString, DN_ID), 4)
                            novi_xdata.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(DxfCode.ExtendedDataAsciiString, DEB_ST), 5)
                            novi_xdata.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(DxfCode.ExtendedDataAsciiString, DODAT), 6)
                            MyLine.XData = New Autodesk.AutoCAD.DatabaseServices.ResultBuffer(novi_xdata)

                        End If
                        ' DLC lines are not moved; only their stored fields are replaced with the
                        ' new arguments.
                        If OIB = OIB_C And SKRAC = "DLC" Then
                            Dim novi_xdata As Autodesk.AutoCAD.DatabaseServices.TypedValue() = New Autodesk.AutoCAD.DatabaseServices.TypedValue(6) {}
                            novi_xdata.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(DxfCode.ExtendedDataRegAppName, LEJER_C & "_P"), 0)
                            novi_xdata.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(DxfCode.ExtendedDataAsciiString, OIB), 1)
                            novi_xdata.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(DxfCode.ExtendedDataAsciiString, SKRAC), 2)
                            novi_xdata.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(DxfCode.ExtendedDataAsciiString, DN_CIJEVI), 3)
                            novi_xdata.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(DxfCode.ExtendedDataAsciiString, DN_ID), 4)
                            novi_xdata.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(DxfCode.ExtendedDataAsciiString, DEB_ST), 5)
                            novi_xdata.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(DxfCode.ExtendedDataAsciiString, DODAT), 6)
                            MyLine.XData = New Autodesk.AutoCAD.DatabaseServices.ResultBuffer(novi_xdata)

                        End If
                        ' DLC1 moves the line downward by the change in the offset value alone,
                        ' independent of DN_CIJEVI. For example, DEB_ST 6 against a stored OD_ID 4
                        ' lowers the line by 0.002. After the rewrite, OD_ID holds DEB_ST, so a
                        ' repeat call moves nothing.
                        If OIB = OIB_C And SKRAC = "DLC1" Then
                            If KKRAJ = "ID" Or KKRAJ = "OD" Then
                            Else
                                KKRAJ = "ID"
                                OD_ID = "0"
                            End If

                            Dim prebaci As Double = (DEB_ST - OD_ID)
                            If prebaci = 0 Then
                            Else
                                prebaci = prebaci * 0.001
                            End If
                            MyLine.StartPoint = New Point3d(MyLine.StartPoint.X, MyLine.StartPoint.Y - prebaci, 0)
                            MyLine.EndPoint = New Point3d(MyLine.EndPoint.X, MyLine.EndPoint.Y - prebaci, 0)

                            Dim novi_xdata As Autodesk.AutoCAD.DatabaseServices.TypedValue() = New Autodesk.AutoCAD.DatabaseServices.TypedValue(6) {}
                            novi_xdata.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(DxfCode.ExtendedDataRegAppName, LEJER_C & "_P"), 0)
                            novi_xdata.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(DxfCode.ExtendedDataAsciiString, OIB), 1)
                            novi_xdata.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(DxfCode.ExtendedDataAsciiString, SKRAC), 2)
                            novi_xdata.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(DxfCode.ExtendedDataAsciiString, DN_CIJEVI), 3)
                            novi_xdata.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(DxfCode.ExtendedDataAsciiString, DN_ID), 4)
                            novi_xdata.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(DxfCode.ExtendedDataAsciiString, DEB_ST), 5)
                            novi_xdata.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(DxfCode.ExtendedDataAsciiString, DODAT), 6)
                            MyLine.XData = New Autodesk.AutoCAD.DatabaseServices.ResultBuffer(novi_xdata)

                        End If
                        ' DEBS lines shift exactly like DLC1 lines and are re-tagged the same way,
                        ' then they hand their new end heights to two further routines.
                        If OIB = OIB_C And SKRAC = "DEBS" Then
                            If KKRAJ = "ID" Or KKRAJ = "OD" Then
                            Else
                                KKRAJ = "ID"
                                OD_ID = "0"
                            End If
                            Dim prebaci As Double = (DEB_ST - OD_ID)
                            If prebaci = 0 Then
                            Else
                                prebaci = prebaci * 0.001
                            End If
                            MyLine.StartPoint = New Point3d(MyLine.StartPoint.X, MyLine.StartPoint.Y - prebaci, 0)
                            MyLine.EndPoint = New Point3d(MyLine.EndPoint.X, MyLine.EndPoint.Y - prebaci, 0)


                            Dim novi_xdata As Autodesk.AutoCAD.DatabaseServices.TypedValue() = New Autodesk.AutoCAD.DatabaseServices.TypedValue(6) {}
                            novi_xdata.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(DxfCode.ExtendedDataRegAppName, LEJER_C & "_P"), 0)
                            novi_xdata.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(DxfCode.ExtendedDataAsciiString, OIB), 1)
                            novi_xdata.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(DxfCode.ExtendedDataAsciiString, SKRAC), 2)
                            novi_xdata.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(DxfCode.ExtendedDataAsciiString, DN_CIJEVI), 3)
                            novi_xdata.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(DxfCode.ExtendedDataAsciiString, DN_ID), 4)
                            novi_xdata.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(DxfCode.ExtendedDataAsciiString, DEB_ST), 5)
                            novi_xdata.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(DxfCode.ExtendedDataAsciiString, DODAT), 6)
                            MyLine.XData = New Autodesk.AutoCAD.DatabaseServices.ResultBuffer(novi_xdata)
                            Dim oib_cij1 As String
                            Dim broj_kanala As String
                            ' Dropping the first ten characters of the layer name gives the suffix
                            ' passed to the lookups. Right throws if LEJER_C is shorter than ten
                            ' characters.
                            broj_kanala = Right(LEJER_C, LEJER_C.Length - 10)
                            ' The end point's Y, taken after the shift above, goes with the
                            ' identifier from oib_cijevi_poslije. The start point's Y goes with
                            ' the one from oib_cijevi_prije. Both calls run while this transaction
                            ' is still open and uncommitted.
                            oib_cij1 = oib_cijevi_poslije(OIB, broj_kanala)
                            PROMJENA_DUB_ISKOPA_L(oib_cij1, LEJER_C, MyLine.EndPoint.Y)

                            Dim oib_cij2 As String
                            oib_cij2 = oib_cijevi_prije(OIB, broj_kanala)
                            PROMJENA_DUB_ISKOPA_D(oib_cij2, LEJER_C, MyLine.StartPoint.Y)
                        End If
                    End If
                Next

            End If
            ' Committing here makes the line edits permanent before the text pass starts, so an
            ' early return in the second pass leaves them in place.
            MyTransaction.Commit()
            MyTransaction.Dispose()
        End Using
        ' The second pass reuses the field variables, which still hold the last line's values
        ' until each text's xdata overwrites them.
        Using MyTransaction = myDatabase.TransactionManager.StartTransaction
            Dim sset As ObjectIdCollection = New ObjectIdCollection
            Dim filterlist As Autodesk.AutoCAD.DatabaseServices.TypedValue() = New Autodesk.AutoCAD.DatabaseServices.TypedValue(2) {}
            filterlist.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(DxfCode.ExtendedDataRegAppName, LEJER_C & "_P"), 0)
            filterlist.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(DxfCode.LayerName, LEJER_C), 1)
            filterlist.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(DxfCode.Start, "Text,"), 2) 'prepravlja neke stare nemaju liniju nego text za cijev stare verzije
            Dim myfilter As Autodesk.AutoCAD.EditorInput.SelectionFilter = New Autodesk.AutoCAD.EditorInput.SelectionFilter(filterlist)
            Dim myEditor As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
            Dim mySelectionResult As PromptSelectionResult = myEditor.SelectAll(myfilter)
            If mySelectionResult.Status = PromptStatus.OK Then
                Dim mySelectionSet As SelectionSet = mySelectionResult.Value
                sset = New ObjectIdCollection(mySelectionSet.GetObjectIds)
                Dim MyEntity As Entity
                For Each my As Object In sset
                    MyEntity = MyTransaction.GetObject(my, OpenMode.ForWrite)
                    ' Only DBText entities are processed, and anything else the selection returns
                    ' is skipped.
                    If TypeOf MyEntity Is DBText Then
                        Dim MyText As DBText = DirectCast(MyEntity, DBText)
                        Dim ie As Integer = 0
                        Dim xdata As Autodesk.AutoCAD.DatabaseServices.ResultBuffer = MyEntity.GetXDataForApplication(LEJER_C & "_P")
                        ' As in the first pass, missing xdata discards this pass's edits and
                        ' returns, but the committed line changes remain.
                        If xdata Is Nothing Then
                            MyTransaction.Dispose()
                            Return False
                        End If
                        For Each itm As Autodesk.AutoCAD.DatabaseServices.TypedValue In xdata
                            If ie = 1 Then
                                OIB = itm.Value.ToString
                            End If
                            If ie = 2 Then
                                SKRAC = itm.Value.ToString
                            End If
                            If ie = 3 Then
                                KPOC = itm.Value.ToString
                            End If
                            If ie = 4 Then
                                KKRAJ = itm.Value.ToString
                            End If
                            If ie = 5 Then
                                OD_ID = itm.Value.ToString
                            End If
                            If ie = 6 Then
                                DODAT = itm.Value.ToString
                            End If
                            ie = ie + 1
                        Next
                        ' This is the same culture-based separator normalisation as in the line
                        ' pass, so tag and OIB comparisons see the same text.
                        Dim mjesto1 As Double = 0.6 'pretpostavimo da je tacka
                        If (Mid(mjesto1.ToString, 2, 1) = ".") Then OIB = OIB.Replace(",", ".") : SKRAC = SKRAC.Replace(",", ".") : KPOC = KPOC.Replace(",", ".") : KKRAJ = KKRAJ.Replace(",", ".") : OD_ID = OD_ID.Replace(",", ".") : DODAT = DODAT.Replace(",", ".")
                        If (Mid(mjesto1.ToString, 2, 1) = ",") Then OIB = OIB.Replace(".", ",") : SKRAC = SKRAC.Replace(".", ",") : KPOC = KPOC.Replace(".", ",") : KKRAJ = KKRAJ.Replace(".", ",") : OD_ID = OD_ID.Replace(".", ",") : DODAT = DODAT.Replace(".", ",")

                        ' Only TDN texts with the matching OIB change, and their xdata is not
                        ' rewritten, so only the displayed string reflects the new value. For
                        ' example, DN_CIJEVI 250 yields DN250.
                        If OIB = OIB_C And SKRAC = "TDN" Then
                            MyText.TextString = "DN" & DN_CIJEVI


                        End If

                    End If
                Next

            End If
            MyTransaction.Commit()
            MyTransaction.Dispose()
        End Using

        ' This is reached after both passes commit, and it returns the same False as the early
        ' exits.
        Return False

    End Function

End Module
