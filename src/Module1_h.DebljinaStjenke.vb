' Looks up a pipe wall thickness from hard-coded tables and returns it as text. The tables are
' keyed by sizing basis (outside or inside diameter), pipe material and nominal size. The single
' function branches first on the basis, then on material, then tests the size against every listed
' value in turn. Materials not named in a branch fall through to that branch's generic table. A
' size missing from the chosen table, or a basis other than "OD" or "ID", leaves the thickness at
' zero. No drawing or database state is read or changed here.
Imports System.Data.SqlClient
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime

Partial Module Module1_h

    ''' <summary>
    ''' The profile arrives as a Double but is compared with string literals; under Visual Basic's
    ''' mixed-type comparison rules each literal is converted to a number, so a profile of 160 or
    ''' 160.0 matches "160".
    ''' </summary>
    Public Function vrati_debljinu_stjenke_cijevi(trenutni_profil As Double, ByVal materijal_cijevi As String, ByVal dn_id As String) As String

        ' Zero is the "not found" result: callers get "0" for an unknown basis, or for a size
        ' absent from the table that the material selects.
        Dim debljina_stjenke As Double = 0

        ' The "OD" and "ID" tests are separate Ifs rather than ElseIf, but dn_id can equal only
        ' one of them, so at most one branch assigns.
        If dn_id = "OD" Then
            ' This outer list must match the material blocks inside it: a material handled in an
            ' inner block but left out of this list would never reach it and would be sent to the
            ' Else table below instead.
            If materijal_cijevi = "PE-HD KOR" Or materijal_cijevi = "PP" Or materijal_cijevi = "PEHD" Or materijal_cijevi = "PE" Then

                ' Worked case: "PE-HD KOR", "OD", 400 gives 28.5, returned as "28.5" under a
                ' culture that uses a dot as the decimal separator.
                If materijal_cijevi = "PE-HD KOR" Then
                    If trenutni_profil = "160" Then debljina_stjenke = 11
                    If trenutni_profil = "200" Then debljina_stjenke = 14.5
                    If trenutni_profil = "250" Then debljina_stjenke = 18
                    If trenutni_profil = "315" Then debljina_stjenke = 22
                    If trenutni_profil = "400" Then debljina_stjenke = 28.5
                    If trenutni_profil = "500" Then debljina_stjenke = 34.5
                    If trenutni_profil = "630" Then debljina_stjenke = 44
                    If trenutni_profil = "800" Then debljina_stjenke = 56
                    If trenutni_profil = "1000" Then debljina_stjenke = 74.5
                    If trenutni_profil = "1200" Then debljina_stjenke = 85
                End If

                ' PP lists only 160 to 500. Because PP is in the outer list, a PP size such as 630
                ' returns "0" rather than falling back to the generic table.
                If materijal_cijevi = "PP" Then
                    If trenutni_profil = "160" Then debljina_stjenke = 6.3
                    If trenutni_profil = "200" Then debljina_stjenke = 7.9
                    If trenutni_profil = "250" Then debljina_stjenke = 9.5
                    If trenutni_profil = "315" Then debljina_stjenke = 12
                    If trenutni_profil = "400" Then debljina_stjenke = 15.2
                    If trenutni_profil = "500" Then debljina_stjenke = 19
                End If

                ' Plain PE and PEHD share one thin-wall table, the only outside-diameter table
                ' that goes below 160.
                If materijal_cijevi = "PE" Or materijal_cijevi = "PEHD" Then
                    If trenutni_profil = "40" Then debljina_stjenke = 1.8
                    If trenutni_profil = "50" Then debljina_stjenke = 2
                    If trenutni_profil = "63" Then debljina_stjenke = 2.5
                    If trenutni_profil = "75" Then debljina_stjenke = 2.9
                    If trenutni_profil = "90" Then debljina_stjenke = 3.5
                    If trenutni_profil = "110" Then debljina_stjenke = 4.2
                    If trenutni_profil = "125" Then debljina_stjenke = 4.8
                    If trenutni_profil = "140" Then debljina_stjenke = 5.4
                    If trenutni_profil = "160" Then debljina_stjenke = 6.2
                    If trenutni_profil = "180" Then debljina_stjenke = 6.9
                    If trenutni_profil = "200" Then debljina_stjenke = 7.7
                    If trenutni_profil = "225" Then debljina_stjenke = 8.6
                    If trenutni_profil = "250" Then debljina_stjenke = 9.6
                    If trenutni_profil = "280" Then debljina_stjenke = 10.7
                    If trenutni_profil = "315" Then debljina_stjenke = 12.1
                    If trenutni_profil = "355" Then debljina_stjenke = 13.6
                    If trenutni_profil = "400" Then debljina_stjenke = 15.3
                    If trenutni_profil = "500" Then debljina_stjenke = 19.1
                    If trenutni_profil = "560" Then debljina_stjenke = 21.4
                    If trenutni_profil = "630" Then debljina_stjenke = 24.1
                End If
            Else

                ' This is the fallback for any other material given with "OD". Its values repeat
                ' the PE-HD KOR table exactly, so for example "PVC" with OD 315 yields 22.
                If trenutni_profil = "160" Then debljina_stjenke = 11
                If trenutni_profil = "200" Then debljina_stjenke = 14.5
                If trenutni_profil = "250" Then debljina_stjenke = 18
                If trenutni_profil = "315" Then debljina_stjenke = 22
                If trenutni_profil = "400" Then debljina_stjenke = 28.5
                If trenutni_profil = "500" Then debljina_stjenke = 34.5
                If trenutni_profil = "630" Then debljina_stjenke = 44
                If trenutni_profil = "800" Then debljina_stjenke = 56
                If trenutni_profil = "1000" Then debljina_stjenke = 74.5
                If trenutni_profil = "1200" Then debljina_stjenke = 85

            End If
        End If

        ' Inside-diameter sizes use their own series (300, 600 and so on) and their own tables,
        ' separate from the outside-diameter ones above.
        If dn_id = "ID" Then
            ' "PE-HD KOR" appears in both branches with different tables. Plain "PE", "PP" and
            ' "PEHD" are absent here, so with "ID" they use the fallback table below.
            If materijal_cijevi = "PE KOR" Or materijal_cijevi = "PP KOR" Or materijal_cijevi = "PVC" Or materijal_cijevi = "BC" Or materijal_cijevi = "PE-HD KOR" Or materijal_cijevi = "GRP" Then

                ' Every If in a block is evaluated with no early exit, so sizes within a block
                ' must stay unique; a repeated size would let the later line overwrite the earlier
                ' one. Neighbouring sizes may share a thickness, as 400 and 450 both give 13.
                If materijal_cijevi = "GRP" Then
                    If trenutni_profil = "150" Then debljina_stjenke = 6
                    If trenutni_profil = "200" Then debljina_stjenke = 7
                    If trenutni_profil = "250" Then debljina_stjenke = 9
                    If trenutni_profil = "300" Then debljina_stjenke = 10
                    If trenutni_profil = "350" Then debljina_stjenke = 12
                    If trenutni_profil = "400" Then debljina_stjenke = 13
                    If trenutni_profil = "450" Then debljina_stjenke = 13
                    If trenutni_profil = "500" Then debljina_stjenke = 14
                    If trenutni_profil = "550" Then debljina_stjenke = 15
                    If trenutni_profil = "600" Then debljina_stjenke = 17
                    If trenutni_profil = "650" Then debljina_stjenke = 17
                    If trenutni_profil = "700" Then debljina_stjenke = 19
                    If trenutni_profil = "750" Then debljina_stjenke = 20
                    If trenutni_profil = "800" Then debljina_stjenke = 21
                    If trenutni_profil = "860" Then debljina_stjenke = 22
                    If trenutni_profil = "900" Then debljina_stjenke = 24
                    If trenutni_profil = "960" Then debljina_stjenke = 25
                    If trenutni_profil = "1000" Then debljina_stjenke = 26
                    If trenutni_profil = "1100" Then debljina_stjenke = 28
                    If trenutni_profil = "1200" Then debljina_stjenke = 31
                    If trenutni_profil = "1280" Then debljina_stjenke = 33
                    If trenutni_profil = "1350" Then debljina_stjenke = 34
                    If trenutni_profil = "1400" Then debljina_stjenke = 36
                    If trenutni_profil = "1500" Then debljina_stjenke = 38
                    If trenutni_profil = "1535" Then debljina_stjenke = 39
                    If trenutni_profil = "1600" Then debljina_stjenke = 41
                    If trenutni_profil = "1720" Then debljina_stjenke = 44
                    If trenutni_profil = "1800" Then debljina_stjenke = 46
                    If trenutni_profil = "1940" Then debljina_stjenke = 49
                    If trenutni_profil = "2000" Then debljina_stjenke = 51
                    If trenutni_profil = "2160" Then debljina_stjenke = 54
                    If trenutni_profil = "2200" Then debljina_stjenke = 56
                    If trenutni_profil = "2400" Then debljina_stjenke = 60
                    If trenutni_profil = "2555" Then debljina_stjenke = 64
                    If trenutni_profil = "3000" Then debljina_stjenke = 74
                    If trenutni_profil = "3270" Then debljina_stjenke = 85
                    If trenutni_profil = "3600" Then debljina_stjenke = 89
                End If

                ' These differ from the outside-diameter entries for the same material: ID 250
                ' gives 19, whereas OD 250 gives 18.
                If materijal_cijevi = "PE-HD KOR" Then
                    If trenutni_profil = "250" Then debljina_stjenke = 19
                    If trenutni_profil = "300" Then debljina_stjenke = 24.5
                    If trenutni_profil = "400" Then debljina_stjenke = 32.5
                End If

                ' PP KOR and PE KOR share one table whose values carry two decimals. ToString
                ' keeps them, so ID 200 becomes "12.85" with a dot separator.
                If materijal_cijevi = "PP KOR" Or materijal_cijevi = "PE KOR" Then
                    If trenutni_profil = "200" Then debljina_stjenke = 12.85
                    If trenutni_profil = "250" Then debljina_stjenke = 16.45
                    If trenutni_profil = "300" Then debljina_stjenke = 19.7
                    If trenutni_profil = "400" Then debljina_stjenke = 26.3
                    If trenutni_profil = "500" Then debljina_stjenke = 32.85
                    If trenutni_profil = "600" Then debljina_stjenke = 39.45
                    If trenutni_profil = "800" Then debljina_stjenke = 53.15
                    If trenutni_profil = "1000" Then debljina_stjenke = 67.15
                End If

                ' PVC stops at 500, so a PVC inside diameter of 600 returns "0".
                If materijal_cijevi = "PVC" Then
                    If trenutni_profil = "100" Then debljina_stjenke = 3.2
                    If trenutni_profil = "125" Then debljina_stjenke = 3.7
                    If trenutni_profil = "150" Then debljina_stjenke = 4.7
                    If trenutni_profil = "200" Then debljina_stjenke = 5.9
                    If trenutni_profil = "250" Then debljina_stjenke = 7.3
                    If trenutni_profil = "300" Then debljina_stjenke = 9.2
                    If trenutni_profil = "400" Then debljina_stjenke = 11.7
                    If trenutni_profil = "500" Then debljina_stjenke = 12.3
                End If

                ' BC thicknesses are far larger than the plastic ones, from 65 at 300 up to 220 at
                ' 1400.
                If materijal_cijevi = "BC" Then
                    If trenutni_profil = "300" Then debljina_stjenke = 65
                    If trenutni_profil = "400" Then debljina_stjenke = 75
                    If trenutni_profil = "500" Then debljina_stjenke = 85
                    If trenutni_profil = "600" Then debljina_stjenke = 100
                    If trenutni_profil = "800" Then debljina_stjenke = 130
                    If trenutni_profil = "1000" Then debljina_stjenke = 160
                    If trenutni_profil = "1200" Then debljina_stjenke = 190
                    If trenutni_profil = "1400" Then debljina_stjenke = 220
                End If

            Else
                ' This is the fallback for any other material given with "ID". It reuses the
                ' corrugated OD thickness series keyed on inside sizes, so for example "PEHD" with
                ' ID 300 yields 22 and ID 600 yields 44.
                If trenutni_profil = "200" Then debljina_stjenke = 14.5
                If trenutni_profil = "250" Then debljina_stjenke = 18
                If trenutni_profil = "300" Then debljina_stjenke = 22
                If trenutni_profil = "400" Then debljina_stjenke = 28.5
                If trenutni_profil = "500" Then debljina_stjenke = 34.5
                If trenutni_profil = "600" Then debljina_stjenke = 44
                If trenutni_profil = "800" Then debljina_stjenke = 56
                If trenutni_profil = "1000" Then debljina_stjenke = 74.5
            End If
        End If

        ' Double.ToString formats with the current culture: 14.5 may come out as "14,5" under a
        ' comma-decimal culture, while whole values such as 22 print with no decimal part. Any
        ' caller parsing the result back must use the same culture.
        Return debljina_stjenke.ToString


    End Function

End Module
