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
        Dim kopcad1 As String = "0"
        Dim kopcad2 As String = "0"
        Dim kopcad3 As String = "0"
        Dim kopcad4 As String = "0"
        Dim kopcad5 As String = "0"
        Dim kopcad6 As String = "0"
        Dim kopcad7 As String = "0"
        Dim kopcad8 As String = "0"
        Dim kopcad9 As String = "0"
        Dim kopcad10 As String = "0"
        Dim kopcad11 As String = "0"
        Dim kopcad12 As String = "0"
        Dim kopcad13 As String = "0"
        Dim kopcad14 As String = "0"
        Dim kopcad15 As String = "0"
        Dim kopcad16 As String = "0"
        Dim kopcad17 As String = "0"
        Dim kopcad18 As String = "0"
        Dim kopcad19 As String = "0"
        Dim kopcad20 As String = "0"
        Dim kopcad21 As String = "0"
        Dim kopcad22 As String = "0"
        Dim kopcad23 As String = "0"
        Dim kopcad24 As String = "0"
        Dim kopcad25 As String = "0"
        Dim kopcad26 As String = "0"
        Dim kopcad27 As String = "0"
        Dim kopcad28 As String = "0"
        Dim kopcad29 As String = "0"
        Dim kopcad30 As String = "0"


        Dim acCurDb As Database
        acCurDb = Application.DocumentManager.MdiActiveDocument.Database

        Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()
            Dim colorDemoIdBtrId As New ObjectIdCollection
            ' Both app-name entries act as registered-application-name tests. An insert passes only
            ' if it has xdata for "ElneVo" and also for the application named by oib_ob.
            Dim filList(2) As TypedValue
            filList.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ElneVo"), 0)
            filList.SetValue(New TypedValue(DxfCode.Start, "INSERT"), 1)
            filList.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, oib_ob), 2)
            Dim actRes As PromptSelectionResult
            Dim selectionFilter As SelectionFilter = New SelectionFilter(filList)
            Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            ' When nothing matches, the status is not OK, the loop is skipped and the function
            ' returns "0".
            actRes = ed.SelectAll(selectionFilter)

            If actRes.Status = PromptStatus.OK Then
                Dim selSet As SelectionSet = actRes.Value
                colorDemoIdBtrId = New ObjectIdCollection(selSet.GetObjectIds())

                For Each objID As Object In colorDemoIdBtrId
                    Dim ent As Entity = CType(acTrans.GetObject(CType(objID, ObjectId), OpenMode.ForRead), Entity)
                    Dim blockRefID As BlockReference = TryCast(ent, BlockReference)
                    If blockRefID IsNot Nothing Then

                        ' Position 0 of the buffer from GetXDataForApplication is the application
                        ' name itself. That is why slot 1 starts at the first real value. Values
                        ' past position 30 are read but not stored.
                        Dim xdt As Integer = 0
                        kopcad1 = "0"
                        kopcad2 = "0"
                        Dim rbXdata As ResultBuffer = ent.GetXDataForApplication("ElneVo")
                        ' An insert lacking "ElneVo" xdata ends the whole search here rather than
                        ' moving on to the next block.
                        If rbXdata Is Nothing Then
                            acTrans.Dispose()
                            Return False
                        End If
                        Dim typValCol As ResultBufferEnumerator = rbXdata.GetEnumerator()
                        Do While typValCol.MoveNext
                            Dim typVal As TypedValue = typValCol.Current
                            If xdt = 1 Then

                                kopcad1 = typVal.Value.ToString
                            End If
                            If xdt = 2 Then

                                kopcad2 = typVal.Value.ToString
                            End If
                            If xdt = 3 Then

                                kopcad3 = typVal.Value.ToString
                            End If
                            If xdt = 4 Then

                                kopcad4 = typVal.Value.ToString
                            End If
                            If xdt = 5 Then

                                kopcad5 = typVal.Value.ToString
                            End If
                            If xdt = 6 Then

                                kopcad6 = typVal.Value.ToString
                            End If
                            If xdt = 7 Then

                                kopcad7 = typVal.Value.ToString
                            End If
                            If xdt = 8 Then

                                kopcad8 = typVal.Value.ToString
                            End If
                            If xdt = 9 Then

                                kopcad9 = typVal.Value.ToString
                            End If
                            If xdt = 10 Then

                                kopcad10 = typVal.Value.ToString
                            End If
                            If xdt = 11 Then

                                kopcad11 = typVal.Value.ToString
                            End If
                            If xdt = 12 Then

                                kopcad12 = typVal.Value.ToString
                            End If
                            If xdt = 13 Then

                                kopcad13 = typVal.Value.ToString
                            End If
                            If xdt = 14 Then

                                kopcad14 = typVal.Value.ToString
                            End If
                            If xdt = 15 Then

                                kopcad15 = typVal.Value.ToString
                            End If
                            If xdt = 16 Then

                                kopcad16 = typVal.Value.ToString
                            End If
                            If xdt = 17 Then

                                kopcad17 = typVal.Value.ToString
                            End If
                            If xdt = 18 Then

                                kopcad18 = typVal.Value.ToString
                            End If
                            If xdt = 19 Then

                                kopcad19 = typVal.Value.ToString
                            End If
                            If xdt = 20 Then

                                kopcad20 = typVal.Value.ToString
                            End If
                            If xdt = 21 Then

                                kopcad21 = typVal.Value.ToString
                            End If
                            If xdt = 22 Then

                                kopcad22 = typVal.Value.ToString
                            End If
                            If xdt = 23 Then

                                kopcad23 = typVal.Value.ToString
                            End If
                            If xdt = 24 Then

                                kopcad24 = typVal.Value.ToString
                            End If
                            If xdt = 25 Then

                                kopcad25 = typVal.Value.ToString
                            End If
                            If xdt = 26 Then

                                kopcad26 = typVal.Value.ToString
                            End If
                            If xdt = 27 Then

                                kopcad27 = typVal.Value.ToString
                            End If
                            If xdt = 28 Then

                                kopcad28 = typVal.Value.ToString
                            End If
                            If xdt = 29 Then

                                kopcad29 = typVal.Value.ToString
                            End If
                            If xdt = 30 Then

                                kopcad30 = typVal.Value.ToString
                            End If
                            xdt = xdt + 1

                        Loop

                        ' Formatting 0.6 with the current culture gives "0.6" or "0,6". The
                        ' character at position 2 is therefore the locale's decimal separator.
                        Dim x As Double = 0.6

                        ' Slots 2 to 30 are rewritten to use that separator, so numeric text
                        ' parses under the current culture. Slot 1 is left untouched because it
                        ' must compare exactly with oib_ob.
                        If Mid(x.ToString, 2, 1) = "." Then
                            kopcad2 = kopcad2.Replace(",", ".")
                            kopcad3 = kopcad3.Replace(",", ".")
                            kopcad4 = kopcad4.Replace(",", ".")
                            kopcad5 = kopcad5.Replace(",", ".")
                            kopcad6 = kopcad6.Replace(",", ".")
                            kopcad7 = kopcad7.Replace(",", ".")
                            kopcad8 = kopcad8.Replace(",", ".")
                            kopcad9 = kopcad9.Replace(",", ".")
                            kopcad10 = kopcad10.Replace(",", ".")
                            kopcad11 = kopcad11.Replace(",", ".")
                            kopcad12 = kopcad12.Replace(",", ".")
                            kopcad13 = kopcad13.Replace(",", ".")
                            kopcad14 = kopcad14.Replace(",", ".")
                            kopcad15 = kopcad15.Replace(",", ".")
                            kopcad16 = kopcad16.Replace(",", ".")
                            kopcad17 = kopcad17.Replace(",", ".")
                            kopcad18 = kopcad18.Replace(",", ".")
                            kopcad19 = kopcad19.Replace(",", ".")
                            kopcad20 = kopcad20.Replace(",", ".")
                            kopcad21 = kopcad21.Replace(",", ".")
                            kopcad22 = kopcad22.Replace(",", ".")
                            kopcad23 = kopcad23.Replace(",", ".")
                            kopcad24 = kopcad24.Replace(",", ".")
                            kopcad25 = kopcad25.Replace(",", ".")
                            kopcad26 = kopcad26.Replace(",", ".")
                            kopcad27 = kopcad27.Replace(",", ".")
                            kopcad28 = kopcad28.Replace(",", ".")
                            kopcad29 = kopcad29.Replace(",", ".")
                            kopcad30 = kopcad30.Replace(",", ".")

                        End If

                        If Mid(x.ToString, 2, 1) = "," Then
                            kopcad2 = kopcad2.Replace(".", ",")
                            kopcad3 = kopcad3.Replace(".", ",")
                            kopcad4 = kopcad4.Replace(".", ",")
                            kopcad5 = kopcad5.Replace(".", ",")
                            kopcad6 = kopcad6.Replace(".", ",")
                            kopcad7 = kopcad7.Replace(".", ",")
                            kopcad8 = kopcad8.Replace(".", ",")
                            kopcad9 = kopcad9.Replace(".", ",")
                            kopcad10 = kopcad10.Replace(".", ",")
                            kopcad11 = kopcad11.Replace(".", ",")
                            kopcad12 = kopcad12.Replace(".", ",")
                            kopcad13 = kopcad13.Replace(".", ",")
                            kopcad14 = kopcad14.Replace(".", ",")
                            kopcad15 = kopcad15.Replace(".", ",")
                            kopcad16 = kopcad16.Replace(".", ",")
                            kopcad17 = kopcad17.Replace(".", ",")
                            kopcad18 = kopcad18.Replace(".", ",")
                            kopcad19 = kopcad19.Replace(".", ",")
                            kopcad20 = kopcad20.Replace(".", ",")
                            kopcad21 = kopcad21.Replace(".", ",")
                            kopcad22 = kopcad22.Replace(".", ",")
                            kopcad23 = kopcad23.Replace(".", ",")
                            kopcad24 = kopcad24.Replace(".", ",")
                            kopcad25 = kopcad25.Replace(".", ",")
                            kopcad26 = kopcad26.Replace(".", ",")
                            kopcad27 = kopcad27.Replace(".", ",")
                            kopcad28 = kopcad28.Replace(".", ",")
                            kopcad29 = kopcad29.Replace(".", ",")
                            kopcad30 = kopcad30.Replace(".", ",")

                        End If

                        ' "REVIZIJSKO OKNO" holds neither separator, so the separator rewrite
                        ' above cannot change whether this test matches. The test needs both
                        ' conditions; a block registered under oib_ob whose first value differs is
                        ' skipped.
                        If kopcad2 = "REVIZIJSKO OKNO" And oib_ob = kopcad1 Then


                            ' The first 10 characters of the layer name are dropped and the rest
                            ' is returned. A 14-character layer name gives its last 4 characters,
                            ' and a name of 10 characters or fewer gives "".
                            Dim broj = Mid(blockRefID.Layer, 11)
                            ' Returning here leaves the Using block, which disposes the
                            ' transaction without a Commit. Only the first qualifying insert is
                            ' ever reported.
                            Return broj

                        End If

                    End If

                Next
            End If




            ' Reached only when no insert qualified. Nothing is changed in the drawing.
            acTrans.Commit()

        End Using


        ' "0" is the not-found result, distinct from any layer suffix the caller expects.
        Return "0"

    End Function

End Module
