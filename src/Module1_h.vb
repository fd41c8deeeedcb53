' Holds program-wide shared state for an AutoCAD-hosted tool, plus one size lookup. The module's
' public fields work as globals that any code in the project can read and write without an
' instance: three form instances, many string, double and integer settings, list buffers that
' start empty, and angle constants in radians. A Win32 SetFocus import lets callers move keyboard
' focus to a window handle. odaberi_profil_prvi_put rounds a required minimum size up to the next
' entry in a fixed per-material table, picked by whether dn_id is "OD" or "ID". It returns that
' entry as text, or "0" when nothing fits.
Imports System.Runtime.InteropServices
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

Partial Module Module1_h


    ''' <summary>
    ''' Each form is created once, when the module's shared fields are initialized, so every caller
    ''' reuses the same instance and its control state persists between uses instead of starting
    ''' fresh.
    ''' </summary>
    Public frm_pov As New Form_povrsine
    Public frm_HP As New Form_pos
    Public frm_H As New Form_h1
    ''' <summary>
    ''' All List fields start as empty lists rather than Nothing, so callers can Add or read Count
    ''' at once; contents persist for the life of the process until some code clears them.
    ''' </summary>
    Public nod_root1 As List(Of String) = New List(Of String)
    Public NOD_ime As List(Of String) = New List(Of String)
    Public NOD_STRING As List(Of String) = New List(Of String)
    Public NOD_ROOT As List(Of String) = New List(Of String)
    Public NOD_LEVEL As List(Of String) = New List(Of String)

    Public LISTA_TOCAKA_OKNA As List(Of Point3d) = New List(Of Point3d)
    Public screen_device As String
    Public lokacija_prijevoda As String
    Public OIBOVI_CIJEVI_1 As List(Of String) = New List(Of String)
    ''' <summary>
    ''' Integer and Double fields without an initializer start at 0 and String fields at Nothing, so
    ''' code reading them must cope with those values until something assigns them.
    ''' </summary>
    Public BROJ_STAN_IDENT, POSTOTAK_TUDE_VODE_IDENT As Integer

    Public H_BROJ_STANOVNIKA, H_POSTOTAK_TUDE_VODE As Double
    Public koeficijent_neravnomjernosti_ident As Integer
    Public koeficijent_neravnomjernosti, koeficijent_neravnomjernosti_IND As Double

    Public GLOBAL_MATERIJAL_CIJEVI_C As String
    Public GLOBAL_OIB_CIJEVI As String
    Public GLOBAL_DN_ID_CIJEVI As String
    Public GLOBAL_DEB_STJENKE_F2 As String

    Public Lista_Kon_dotok_f2_UKUPNO As List(Of String) = New List(Of String)
    Public Lista_Kon_dotok_f2 As List(Of String) = New List(Of String)

    Public Lista_Oib_cijevi_f2 As List(Of String) = New List(Of String)
    Public Lista_ID_OD_cijevi_f2 As List(Of String) = New List(Of String)
    Public Lista_MAT_cijevi_f2 As List(Of String) = New List(Of String)
    Public Lista_debljina_stjenke_f2 As List(Of String) = New List(Of String)

    Public MINIMALNI_PROFIL_CIJEVI_POCETNI As Double
    Public GLOBAL_DEBLJINA_STJENKE As String
    Public Lista_Prijevod_Hidraulika As List(Of String) = New List(Of String)
    Public MINIMALNI_PROFIL_CIJEVI As Double
    Public ISPUNJENOST_PROFILA As Double
    Public KORISITI_AUTOMATSKO_DIMENZIONIRANJE As Integer

    ''' <summary>
    ''' Radian equivalents of whole-degree angles, rounded to ten decimal places, so each differs
    ''' from the exact multiple of Math.PI by up to about 5e-11; exact equality tests against
    ''' computed angles can miss for that reason.
    ''' </summary>
    Public kut270 As Double = 4.7123889804
    Public kut180 As Double = 3.1415926536
    Public kut90 As Double = 1.5707963268
    Public kut0 As Double = 0
    Public kut45 As Double = 0.7853981634
    Public kut360 As Double = 6.2831853072
    Public kut225 As Double = 3.926990817
    Public kut135 As Double = 2.3561944902
    Public kut315 As Double = 5.4977871438

    ''' <summary>
    ''' Starts with this method string, so code reading it sees this value until something reassigns
    ''' it.
    ''' </summary>
    Public VRSTA_PRORACUNA_OBORINSKA As String = "RACIONALNA_METODA"

    ''' <summary>
    ''' Point3d is a structure, so this field and the two zoom points start at the origin (0,0,0)
    ''' and can never be Nothing.
    ''' </summary>
    Public VRATI_TOCKU_ISKOPA As Point3d
    Public IDENTIFIKATOR_ISKOP As Integer
    Public broj_zaglavlja_PUBLIC As Integer
    Public PROMJENA_CELIJE As Integer
    Public GLOBAL_DN As String
    Public GLOBAL_PAD_CIJEVI As String
    Public GLOBAL_PODACI_PRORACUNA As String
    Public GLOBAL_DULJINA_CIJEVI As String
    Public GLOBAL_NAZIV_OKNA As String


    Public LISTA_BROJEVA As List(Of String) = New List(Of String)
    Public LISTA_IMENA As List(Of String) = New List(Of String)
    Public LISTA_TIPA As List(Of String) = New List(Of String)
    Public LISTA_IMENA_OKNA As List(Of String) = New List(Of String)
    Public LISTA_IMENA_OKNA_IMENA As List(Of String) = New List(Of String)
    Public ODNOS_Q As List(Of Double) = New List(Of Double)
    Public ODNOS_V As List(Of Double) = New List(Of Double)
    Public ODNOS_H As List(Of Double) = New List(Of Double)
    Public NOD_str As String
    Public H_INTENZITET_OB, H_PROTOK_KUC_PRIKJUCKA As Double
    Public H_PROTOK_IND_PRIKJUCKA As Double
    Public H_tude_vode, H_SPEC_POTROSNJA, H_GUSTOCA_ST As Double
    Public H_spec_dot_tude_vode, H_HRAPAVOST, H_min_brzina, H_max_brzina As Double
    Public ELNEVO_VERZIJA As Integer = 21
    Public BR_PON As Integer
    Public ZOOM1 As Point3d
    Public ZOOM2 As Point3d

    ''' <summary>
    ''' Declaration-only P/Invoke into user32 SetFocus, which returns the handle that previously had
    ''' focus or IntPtr.Zero on failure; SetLastError lets the caller read the Win32 error through
    ''' Marshal.GetLastWin32Error.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="SetFocus", CharSet:=CharSet.Auto, SetLastError:=True)>
    Public Function SetFocus(hWnd As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' Returns the smallest table entry that is greater than or equal to minimalni_profil, as a
    ''' string, using the first matching If in source order, so each table must stay in ascending
    ''' order. Matching on dn_id and material uses exact string equality. Zero or negative sizes
    ''' return the first entry of a table. NaN makes every comparison false and ends in "0".
    ''' </summary>
    Function odaberi_profil_prvi_put(minimalni_profil As Double, materijal_cijevi As String, dn_id As String) As String


        ' Outside-diameter tables: only the four materials in the next test have sizes here; any
        ' other material returns "0" at once.
        If dn_id = "OD" Then
            If materijal_cijevi = "PE-HD KOR" Or materijal_cijevi = "PP" Or materijal_cijevi = "PE" Or materijal_cijevi = "PEHD" Then
                If materijal_cijevi = "PE-HD KOR" Then
                    ' PE-HD KOR under OD tops out at 1200; a larger minimum falls through both
                    ' blocks and reaches the final Return "0".
                    If minimalni_profil <= 160 Then Return "160"
                    If minimalni_profil <= 200 Then Return "200"
                    If minimalni_profil <= 250 Then Return "250"
                    If minimalni_profil <= 315 Then Return "315"
                    If minimalni_profil <= 400 Then Return "400"
                    If minimalni_profil <= 500 Then Return "500"
                    If minimalni_profil <= 630 Then Return "630"
                    If minimalni_profil <= 800 Then Return "800"
                    If minimalni_profil <= 1000 Then Return "1000"
                    If minimalni_profil <= 1200 Then Return "1200"
                End If


                ' PP stops at 500, so for example a minimum of 600 finds no entry and the function
                ' returns "0".
                If materijal_cijevi = "PP" Then
                    If minimalni_profil <= 160 Then Return "160"
                    If minimalni_profil <= 200 Then Return "200"
                    If minimalni_profil <= 250 Then Return "250"
                    If minimalni_profil <= 315 Then Return "315"
                    If minimalni_profil <= 400 Then Return "400"
                    If minimalni_profil <= 500 Then Return "500"
                End If
                ' PE and PEHD share one finer table; a minimum of 100 passes 40 through 90, stops
                ' at the 110 test and returns "110", while an exact 110 also returns "110" because
                ' the test uses <=.
                If materijal_cijevi = "PE" Or materijal_cijevi = "PEHD" Then
                    If minimalni_profil <= 40 Then Return "40"
                    If minimalni_profil <= 50 Then Return "50"
                    If minimalni_profil <= 63 Then Return "63"
                    If minimalni_profil <= 75 Then Return "75"
                    If minimalni_profil <= 90 Then Return "90"
                    If minimalni_profil <= 110 Then Return "110"
                    If minimalni_profil <= 125 Then Return "125"
                    If minimalni_profil <= 140 Then Return "140"
                    If minimalni_profil <= 160 Then Return "160"
                    If minimalni_profil <= 180 Then Return "180"
                    If minimalni_profil <= 225 Then Return "225"
                    If minimalni_profil <= 250 Then Return "250"
                    If minimalni_profil <= 280 Then Return "280"
                    If minimalni_profil <= 315 Then Return "315"
                    If minimalni_profil <= 355 Then Return "355"
                    If minimalni_profil <= 400 Then Return "400"
                    If minimalni_profil <= 500 Then Return "500"
                    If minimalni_profil <= 560 Then Return "560"
                    If minimalni_profil <= 630 Then Return "630"
                End If

            Else
                ' Only reached for OD with a material outside the four listed above.
                Return "0"

            End If
        End If


        ' Inside-diameter tables: PE-HD KOR appears here with a different, shorter table than
        ' under OD, and "PP KOR" is a separate key from plain "PP", so the same material string
        ' can give different results depending on dn_id.
        If dn_id = "ID" Then
            If materijal_cijevi = "PE-HD KOR" Or materijal_cijevi = "PP KOR" Or materijal_cijevi = "PE KOR" Or materijal_cijevi = "PVC" Or materijal_cijevi = "BC" Or materijal_cijevi = "GRP" Then

                ' GRP has the densest table and the largest sizes; a minimum of 1530 skips 1500,
                ' stops at 1535 and returns "1535", and anything above 3600 returns "0".
                If materijal_cijevi = "GRP" Then
                    If minimalni_profil <= 150 Then Return "150"
                    If minimalni_profil <= 200 Then Return "200"
                    If minimalni_profil <= 250 Then Return "250"
                    If minimalni_profil <= 300 Then Return "300"
                    If minimalni_profil <= 350 Then Return "350"
                    If minimalni_profil <= 400 Then Return "400"
                    If minimalni_profil <= 450 Then Return "450"
                    If minimalni_profil <= 500 Then Return "500"
                    If minimalni_profil <= 550 Then Return "550"
                    If minimalni_profil <= 600 Then Return "600"
                    If minimalni_profil <= 650 Then Return "650"
                    If minimalni_profil <= 700 Then Return "700"
                    If minimalni_profil <= 750 Then Return "750"
                    If minimalni_profil <= 800 Then Return "800"
                    If minimalni_profil <= 860 Then Return "860"
                    If minimalni_profil <= 900 Then Return "900"
                    If minimalni_profil <= 960 Then Return "960"
                    If minimalni_profil <= 1000 Then Return "1000"
                    If minimalni_profil <= 1100 Then Return "1100"
                    If minimalni_profil <= 1200 Then Return "1200"
                    If minimalni_profil <= 1280 Then Return "1280"
                    If minimalni_profil <= 1350 Then Return "1350"
                    If minimalni_profil <= 1400 Then Return "1400"
                    If minimalni_profil <= 1500 Then Return "1500"
                    If minimalni_profil <= 1535 Then Return "1535"
                    If minimalni_profil <= 1600 Then Return "1600"
                    If minimalni_profil <= 1720 Then Return "1720"
                    If minimalni_profil <= 1800 Then Return "1800"
                    If minimalni_profil <= 1940 Then Return "1940"
                    If minimalni_profil <= 2000 Then Return "2000"
                    If minimalni_profil <= 2160 Then Return "2160"
                    If minimalni_profil <= 2200 Then Return "2200"
                    If minimalni_profil <= 2400 Then Return "2400"
                    If minimalni_profil <= 2555 Then Return "2555"
                    If minimalni_profil <= 3000 Then Return "3000"
                    If minimalni_profil <= 3270 Then Return "3270"
                    If minimalni_profil <= 3600 Then Return "3600"
                End If

                ' Under ID this material only goes up to 400; above that the function returns "0".
                If materijal_cijevi = "PE-HD KOR" Then
                    If minimalni_profil <= 250 Then Return "250"
                    If minimalni_profil <= 300 Then Return "300"
                    If minimalni_profil <= 400 Then Return "400"
                End If
                ' PP KOR and PE KOR share one table from 200 to 1000.
                If materijal_cijevi = "PP KOR" Or materijal_cijevi = "PE KOR" Then
                    If minimalni_profil <= 200 Then Return "200"
                    If minimalni_profil <= 250 Then Return "250"
                    If minimalni_profil <= 300 Then Return "300"
                    If minimalni_profil <= 400 Then Return "400"
                    If minimalni_profil <= 500 Then Return "500"
                    If minimalni_profil <= 600 Then Return "600"
                    If minimalni_profil <= 800 Then Return "800"
                    If minimalni_profil <= 1000 Then Return "1000"
                End If
                ' PVC runs from 100 to 500.
                If materijal_cijevi = "PVC" Then
                    If minimalni_profil <= 100 Then Return "100"
                    If minimalni_profil <= 125 Then Return "125"
                    If minimalni_profil <= 150 Then Return "150"
                    If minimalni_profil <= 200 Then Return "200"
                    If minimalni_profil <= 250 Then Return "250"
                    If minimalni_profil <= 300 Then Return "300"
                    If minimalni_profil <= 400 Then Return "400"
                    If minimalni_profil <= 500 Then Return "500"
                End If
                ' BC starts at 300, so any minimum of 300 or less, including small values such as
                ' 150, returns "300".
                If materijal_cijevi = "BC" Then
                    If minimalni_profil <= 300 Then Return "300"
                    If minimalni_profil <= 400 Then Return "400"
                    If minimalni_profil <= 500 Then Return "500"
                    If minimalni_profil <= 600 Then Return "600"
                    If minimalni_profil <= 800 Then Return "800"
                    If minimalni_profil <= 1000 Then Return "1000"
                    If minimalni_profil <= 1200 Then Return "1200"
                    If minimalni_profil <= 1400 Then Return "1400"
                End If
            Else
                ' Only reached for ID with a material outside the six listed above.
                Return "0"
            End If

        End If

        ' Reached when dn_id is neither "OD" nor "ID", or when the minimum exceeds the largest
        ' entry of the material's table. Callers therefore get the same "0" for an unknown kind,
        ' an unknown material and an oversized requirement, and cannot tell these cases apart from
        ' the result.
        Return "0"
    End Function


End Module
