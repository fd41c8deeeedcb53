' Builds a hydraulic calculation table for a sewer network from channel and pipe data held in
' shared lists, sizes the pipes, and writes the results back into the active AutoCAD drawing. On
' load, two passes walk matching entries of nod_root1 and NOD_ROOT. The first sums the area of
' every pipe. The second adds one grid row per pipe with domestic, infiltration, industrial and
' concentrated flows, then closes each channel with a summary row and a blank row. Later stages of
' the same handler add flows along each channel, route each channel's total into the pipe it
' joins, and solve Colebrook–White and partial-filling tables for capacity, fill and velocity,
' optionally enlarging pipes until limits hold. Button2 draws the grid as paged tables at a picked
' point, and Button3 copies the chosen diameters into pipe XData and DN labels, looking pipes up
' by grid row, so the per-row lists built in Load must stay aligned with the grid.
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput

''' <summary>
''' The form keeps its working data in shared program-wide lists and settings rather than in fields
''' of its own. Load fills the grid and the per-row pipe lists; both action buttons read them back,
''' so each depends on Load having completed for the same grid.
''' </summary>
Public Class Form2
    ''' <summary>
    ''' Closes the form without touching the drawing. The control box is switched off when the form
    ''' is shown, so this button and the table-drawing button are the ways the window closes.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Builds the whole grid before the form appears, in stages that must run in this order: area
    ''' total, pipe rows, per-channel sums, tributary routing, cumulative sums, then sizing. Later
    ''' stages read values back from cells as text, so the column layout fixed here matters: 0
    ''' channel name, 1 shaft after the pipe, 2 shaft before it, 3 length, 4 population, 5 specific
    ''' use, 6 mean flow, 7 peak factor, 8 peak flow, 9 area, 10–11 infiltration, 12–16 industrial,
    ''' 17 tributary names, 18 tributary inflow, 19 concentrated inflow, 20 own inflow, 21
    ''' cumulative flow, 22 slope, 23 diameter, 24–31 hydraulic results.
    ''' </summary>
    Private Sub Form2_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The write-back button only has diameters to transfer when automatic sizing chose them,
        ' so it is offered only when that shared flag is 1 at load time.
        If KORISITI_AUTOMATSKO_DIMENZIONIRANJE = 1 Then
            Button3.Visible = True
        Else
            Button3.Visible = False
        End If

        ' suma_Q becomes the total area of every pipe in every matched channel. It has to be
        ' complete before the second pass, which divides each pipe's area by it to share out the
        ' population and uses it for the network-wide peak factor.
        Dim suma_Q As Double
        Dim i As Integer
        suma_Q = 0
        i = 0
        ' Both passes walk nod_root1 and NOD_ROOT from their last element backwards and act on
        ' every pair of equal values. Both passes use the same order, which keeps the area total
        ' consistent with the rows. A value that appears more than once in either list produces
        ' one group of rows per matching pair.
        For o = 0 To nod_root1.Count - 1
            Dim izlazni_kanal As String
            izlazni_kanal = nod_root1(nod_root1.Count - 1 - o)
            For j = 0 To NOD_ROOT.Count - 1
                Dim ulazni_kanal As String
                ulazni_kanal = NOD_ROOT(NOD_ROOT.Count - 1 - j)
                If ulazni_kanal = izlazni_kanal Then
                    Dim BROJ_IZLAZNE_KANALE_STR As String
                    BROJ_IZLAZNE_KANALE_STR = "0"
                    For k = 0 To LISTA_BROJEVA.Count - 1
                        ' NOD_ime is indexed with the NOD_ROOT position, so the two lists must be
                        ' parallel. The channel number comes from the LISTA_IMENA/LISTA_BROJEVA
                        ' pair whose name matches. If several names match, the last one wins. With
                        ' no match the number stays "0", and the key "ESS_KANAL_0" is still passed
                        ' to the readers below.
                        If LISTA_IMENA(k) = NOD_ime(NOD_ROOT.Count - 1 - j) Then
                            BROJ_IZLAZNE_KANALE_STR = LISTA_BROJEVA(k)
                        End If
                    Next
                    Dim oib_stupcu_upravljacke_taske As String
                    ' The channel number selects a ';'-separated sequence in which items starting
                    ' with "R" alternate with the items after them, which are read as pipes. For a
                    ' sequence Ra;p1;Rb;p2;Rc, the pipes p1 and p2 are read.
                    oib_stupcu_upravljacke_taske = oibovi_postojeceg_kanala_obrnuto(BROJ_IZLAZNE_KANALE_STR)
                    Dim stringovi_oibova() As String
                    stringovi_oibova = oib_stupcu_upravljacke_taske.Split(";")
                    Dim ubound_oib As Integer
                    ' The "R" test only checks the first character, so items after an "R" item are
                    ' skipped as loop positions and used only as the m + 1 argument.
                    ubound_oib = UBound(stringovi_oibova)
                    For m = 0 To ubound_oib
                        If Strings.Left(stringovi_oibova(m), 1) = "R" Then
                            If m = 0 Then
                                ' The area reader leaves its result in the shared string
                                ' GLOBAL_PODACI_PRORACUNA, which is split right after. The call
                                ' must come first, or the previous pipe's record would be summed
                                ' again.
                                ocitaj_podatke_CIJEV_povrsina(stringovi_oibova(m + 1), "ESS_KANAL_" & BROJ_IZLAZNE_KANALE_STR)
                                Dim splitano() As String
                                splitano = GLOBAL_PODACI_PRORACUNA.Split(";")
                                Dim ubound_splitano As Integer
                                ubound_splitano = UBound(splitano)
                                For n = 0 To ubound_splitano
                                    '6.6.2017.
                                    Dim m2 As Double
                                    ' The current culture's decimal separator is found by
                                    ' formatting 0.6 and taking its second character, "." from
                                    ' "0.6" or "," from "0,6". Every field is then rewritten to
                                    ' that separator so CDbl parses stored numbers the same way
                                    ' whichever culture wrote them; under a comma culture "12.5"
                                    ' becomes "12,5". A field that uses both characters as group
                                    ' and decimal marks would be mangled.
                                    m2 = 0.6
                                    If Mid(m2.ToString, 2, 1) = "." Then splitano(n) = splitano(n).Replace(",", ".")
                                    If Mid(m2.ToString, 2, 1) = "," Then splitano(n) = splitano(n).Replace(".", ",")
                                Next
                                Dim povrsina_kanala As Double
                                ' The pipe's area is fields 5, 9 and 13 of the record added
                                ' together, for example 0.8 + 0.3 + 0 = 1.1. The record needs at
                                ' least 14 fields or the index fails.
                                povrsina_kanala = CDbl(splitano(5)) + CDbl(splitano(9)) + CDbl(splitano(13))
                                suma_Q = suma_Q + povrsina_kanala
                            Else
                                ' The last "R" item has no pipe after it, so it adds nothing to
                                ' the area total. The m = 0 branch does the same work as the
                                ' middle branch; the split only separates out this last position.
                                If m = UBound(stringovi_oibova) Then
                                Else
                                    ocitaj_podatke_CIJEV_povrsina(stringovi_oibova(m + 1), "ESS_KANAL_" & BROJ_IZLAZNE_KANALE_STR)
                                    Dim splitano() As String
                                    splitano = GLOBAL_PODACI_PRORACUNA.Split(";")
                                    Dim ubound_splitano As Integer
                                    ubound_splitano = UBound(splitano)
                                    For n = 0 To ubound_splitano
                                        '6.6.2017.
                                        Dim m2 As Double
                                        m2 = 0.6
                                        If Mid(m2.ToString, 2, 1) = "." Then splitano(n) = splitano(n).Replace(",", ".")
                                        If Mid(m2.ToString, 2, 1) = "," Then splitano(n) = splitano(n).Replace(".", ",")
                                    Next
                                    Dim povrsina_kanala As Double
                                    povrsina_kanala = CDbl(splitano(5)) + CDbl(splitano(9)) + CDbl(splitano(13))
                                    suma_Q = suma_Q + povrsina_kanala
                                End If
                            End If
                            i = i + 1
                        End If
                    Next
                End If
            Next
        Next
        '2.1.2019.
        Lista_Oib_cijevi_f2.Clear()
        ' The six per-row lists are cleared and then grow by exactly one entry for each grid row
        ' added below, so list index i always names grid row i. Button3 depends on that pairing to
        ' find a row's pipe identifier, ID/OD kind and wall thickness.
        Lista_ID_OD_cijevi_f2.Clear()
        Lista_MAT_cijevi_f2.Clear()
        Lista_debljina_stjenke_f2.Clear()
        Lista_Kon_dotok_f2.Clear()
        Lista_Kon_dotok_f2_UKUPNO.Clear()
        ' i is the index of the next grid row. It advances by one per pipe row and by two for the
        ' summary row and blank row that close each channel.
        i = 0
        For o = 0 To nod_root1.Count - 1
            Dim izlazni_kanal As String
            izlazni_kanal = nod_root1(nod_root1.Count - 1 - o)
            For j = 0 To NOD_ROOT.Count - 1
                Dim ulazni_kanal As String
                ulazni_kanal = NOD_ROOT(NOD_ROOT.Count - 1 - j)
                If ulazni_kanal = izlazni_kanal Then
                    Dim BROJ_IZLAZNE_KANALE_STR As String
                    BROJ_IZLAZNE_KANALE_STR = "0"
                    For k = 0 To LISTA_BROJEVA.Count - 1
                        If LISTA_IMENA(k) = NOD_ime(NOD_ROOT.Count - 1 - j) Then
                            BROJ_IZLAZNE_KANALE_STR = LISTA_BROJEVA(k)
                        End If
                    Next
                    Dim oib_stupcu_upravljacke_taske As String
                    ' The same channel lookup as in the first pass, so the rows here cover exactly
                    ' the pipes whose areas make up suma_Q.
                    oib_stupcu_upravljacke_taske = oibovi_postojeceg_kanala_obrnuto(BROJ_IZLAZNE_KANALE_STR)
                    Dim stringovi_oibova() As String
                    stringovi_oibova = oib_stupcu_upravljacke_taske.Split(";")
                    For m = 0 To UBound(stringovi_oibova)
                        ' The shaft name is reset to "0" before each item so that an "R" item for
                        ' which ocitaj_podatke_ro sets no name is detected and skipped: no row is
                        ' added and i does not move.
                        GLOBAL_NAZIV_OKNA = "0"
                        If Strings.Left(stringovi_oibova(m), 1) = "R" Then
                            Call ocitaj_podatke_ro(stringovi_oibova(m), "ESS_KANAL_" & BROJ_IZLAZNE_KANALE_STR)
                            ' Three cases follow. The first item opens the channel with its first
                            ' pipe row. The last item closes it with a summary row and a blank
                            ' row. Any middle item names the shaft ending the previous pipe and
                            ' adds the next pipe row.
                            If GLOBAL_NAZIV_OKNA <> "0" Then
                                If m = 0 Then
                                    ' The grid row and all six list entries are added before any
                                    ' cell or list slot at index i is written, which keeps row i
                                    ' and list index i in step.
                                    DataGridView1.Rows.Add()
                                    Lista_Oib_cijevi_f2.Add("0")
                                    Lista_ID_OD_cijevi_f2.Add("0")
                                    Lista_MAT_cijevi_f2.Add("0")
                                    Lista_debljina_stjenke_f2.Add("0")
                                    Lista_Kon_dotok_f2.Add("0")
                                    Lista_Kon_dotok_f2_UKUPNO.Add("0")
                                    ' Column 0 repeats the channel name on every pipe row of the
                                    ' channel. The tributary stages compare it with the names
                                    ' collected in column 17.
                                    DataGridView1.Rows(i).Cells(0).Value = NOD_ime(NOD_ROOT.Count - 1 - j)
                                    ' Column 2 gets the shaft read before this pipe. Column 1, the
                                    ' shaft after it, is filled only when the next "R" item is
                                    ' reached.
                                    DataGridView1.Rows(i).Cells(2).Value = GLOBAL_NAZIV_OKNA
                                    ' The lines after this call copy the shared pipe values
                                    ' (length, identifier, inside/outside kind, material, wall
                                    ' thickness, calculation record, slope and diameter) into the
                                    ' row and lists, so the call must come before them.
                                    Call ocitaj_podatke_CIJEV(stringovi_oibova(m + 1), "ESS_KANAL_" & BROJ_IZLAZNE_KANALE_STR)
                                    DataGridView1.Rows(i).Cells(3).Value = GLOBAL_DULJINA_CIJEVI
                                    Lista_Oib_cijevi_f2(i) = GLOBAL_OIB_CIJEVI
                                    Lista_ID_OD_cijevi_f2(i) = GLOBAL_DN_ID_CIJEVI
                                    Lista_MAT_cijevi_f2(i) = GLOBAL_MATERIJAL_CIJEVI_C
                                    Lista_debljina_stjenke_f2(i) = GLOBAL_DEB_STJENKE_F2
                                    '6.6.2017.
                                    Dim splitano() As String
                                    ' The record is parsed again, this time as left by
                                    ' ocitaj_podatke_CIJEV. The population shares computed below
                                    ' add up to 1 across all rows only when these areas equal the
                                    ' ones summed in the first pass.
                                    splitano = GLOBAL_PODACI_PRORACUNA.Split(";")
                                    Dim ubound_splitano As Integer
                                    ubound_splitano = UBound(splitano)
                                    For n = 0 To ubound_splitano
                                        Dim m2 As Double
                                        m2 = 0.6
                                        If Mid(m2.ToString, 2, 1) = "." Then splitano(n) = splitano(n).Replace(",", ".")
                                        If Mid(m2.ToString, 2, 1) = "," Then splitano(n) = splitano(n).Replace(".", ",")
                                    Next
                                    '5.4.2017. PROMJENA POVRŠINE
                                    Dim povrsina_kanala As Double
                                    povrsina_kanala = CDbl(splitano(5)) + CDbl(splitano(9)) + CDbl(splitano(13))
                                    ' The area is kept in column 9 because the
                                    ' specific-infiltration branch reads it back from there.
                                    DataGridView1.Rows(i).Cells(9).Value = povrsina_kanala.ToString
                                    Dim BROJ_STANOVNIKA As Double
                                    BROJ_STANOVNIKA = 0
                                    Dim PROTOK_KOMUNALNE_OTPADNE_VODE As Double
                                    PROTOK_KOMUNALNE_OTPADNE_VODE = 0
                                    '7.2.2019.
                                    If BROJ_STAN_IDENT = 1 Then
                                        ' Population mode: the pipe gets the fraction area /
                                        ' suma_Q of H_BROJ_STANOVNIKA. With 1000 inhabitants and
                                        ' an area of 2 out of a total of 8, the pipe gets 0.25 ×
                                        ' 1000 = 250. A zero area is caught first, which also
                                        ' avoids 0/0 when suma_Q is zero.
                                        If povrsina_kanala = 0 Then
                                            BROJ_STANOVNIKA = 0
                                        Else
                                            BROJ_STANOVNIKA = povrsina_kanala / suma_Q
                                        End If
                                        PROTOK_KOMUNALNE_OTPADNE_VODE = H_BROJ_STANOVNIKA * BROJ_STANOVNIKA
                                        PROTOK_KOMUNALNE_OTPADNE_VODE = Math.Round(PROTOK_KOMUNALNE_OTPADNE_VODE, 4)
                                        DataGridView1.Rows(i).Cells(4).Value = PROTOK_KOMUNALNE_OTPADNE_VODE.ToString
                                    Else
                                        ' Density mode: population = H_GUSTOCA_ST × area, for
                                        ' example 60 × 2.5 = 150. suma_Q is not used in this
                                        ' branch.
                                        PROTOK_KOMUNALNE_OTPADNE_VODE = H_GUSTOCA_ST * povrsina_kanala
                                        PROTOK_KOMUNALNE_OTPADNE_VODE = Math.Round(PROTOK_KOMUNALNE_OTPADNE_VODE, 4)
                                        DataGridView1.Rows(i).Cells(4).Value = PROTOK_KOMUNALNE_OTPADNE_VODE.ToString
                                    End If
                                    ' The specific use is shown for reference. The mean flow below
                                    ' uses it directly, not this cell.
                                    DataGridView1.Rows(i).Cells(5).Value = H_SPEC_POTROSNJA.ToString
                                    Dim SREDNJI_PROTOK_OTPADNIH_VODA As Double
                                    SREDNJI_PROTOK_OTPADNIH_VODA = 0
                                    If BROJ_STAN_IDENT = 1 Then
                                        ' The mean flow spreads daily use over the 86400 seconds
                                        ' of a day. For example, 250 × 150 / 86400 ≈ 0.434,
                                        ' rounded to 4 decimals.
                                        SREDNJI_PROTOK_OTPADNIH_VODA = PROTOK_KOMUNALNE_OTPADNE_VODE * H_SPEC_POTROSNJA / (86400)
                                        SREDNJI_PROTOK_OTPADNIH_VODA = Math.Round(SREDNJI_PROTOK_OTPADNIH_VODA, 4)
                                        DataGridView1.Rows(i).Cells(6).Value = SREDNJI_PROTOK_OTPADNIH_VODA.ToString
                                    Else
                                        ' This gives the same quantity as population × use / 86400
                                        ' with population = density × area, but it starts from the
                                        ' unrounded product rather than the rounded column 4
                                        ' value.
                                        SREDNJI_PROTOK_OTPADNIH_VODA = povrsina_kanala * H_GUSTOCA_ST * H_SPEC_POTROSNJA / (86400)
                                        SREDNJI_PROTOK_OTPADNIH_VODA = Math.Round(SREDNJI_PROTOK_OTPADNIH_VODA, 4)
                                        DataGridView1.Rows(i).Cells(6).Value = SREDNJI_PROTOK_OTPADNIH_VODA.ToString
                                    End If
                                    Dim KOEFICIJENT_NERAVNOMJERNOSTI_STANOVNISTVA As Double
                                    KOEFICIJENT_NERAVNOMJERNOSTI_STANOVNISTVA = 0
                                    If BROJ_STAN_IDENT = 1 Then
                                        If koeficijent_neravnomjernosti_ident = 1 Then
                                            ' The population-based peak factor 11.5 / N^0.2 uses
                                            ' the network's total population, not this pipe's
                                            ' share, so every row gets the same factor. For N =
                                            ' 1000, 1000^0.2 ≈ 3.981 and the factor is ≈ 2.8887.
                                            KOEFICIJENT_NERAVNOMJERNOSTI_STANOVNISTVA = 11.5 / (H_BROJ_STANOVNIKA ^ 0.2)
                                            KOEFICIJENT_NERAVNOMJERNOSTI_STANOVNISTVA = Math.Round(KOEFICIJENT_NERAVNOMJERNOSTI_STANOVNISTVA, 4)
                                        Else
                                            ' When the calculated-factor flag is not 1, the fixed
                                            ' koeficijent_neravnomjernosti is used in either mode.
                                            KOEFICIJENT_NERAVNOMJERNOSTI_STANOVNISTVA = koeficijent_neravnomjernosti
                                        End If
                                        DataGridView1.Rows(i).Cells(7).Value = KOEFICIJENT_NERAVNOMJERNOSTI_STANOVNISTVA.ToString
                                    Else
                                        If koeficijent_neravnomjernosti_ident = 1 Then
                                            ' Density mode takes its peak factor from the mean
                                            ' flow of the whole network, density × suma_Q × use /
                                            ' 86400. A network mean of 4 gives 1.5 + 2.5 / 2 =
                                            ' 2.75. A zero network flow makes the square root 0
                                            ' and the factor infinite.
                                            Dim srednji_protok_mreze As Double = H_GUSTOCA_ST * suma_Q * H_SPEC_POTROSNJA / 86400
                                            KOEFICIJENT_NERAVNOMJERNOSTI_STANOVNISTVA = 1.5 + (2.5 / Math.Sqrt(srednji_protok_mreze))
                                            KOEFICIJENT_NERAVNOMJERNOSTI_STANOVNISTVA = Math.Round(KOEFICIJENT_NERAVNOMJERNOSTI_STANOVNISTVA, 4)
                                        Else
                                            KOEFICIJENT_NERAVNOMJERNOSTI_STANOVNISTVA = koeficijent_neravnomjernosti
                                        End If
                                        DataGridView1.Rows(i).Cells(7).Value = KOEFICIJENT_NERAVNOMJERNOSTI_STANOVNISTVA.ToString
                                    End If
                                    Dim MAX_PROTOK_OTPADNIH_VODA_STANOVNISTVA As Double
                                    ' Peak flow = mean flow × peak factor, for example 0.434 ×
                                    ' 2.8887 ≈ 1.2537.
                                    MAX_PROTOK_OTPADNIH_VODA_STANOVNISTVA = SREDNJI_PROTOK_OTPADNIH_VODA * KOEFICIJENT_NERAVNOMJERNOSTI_STANOVNISTVA
                                    MAX_PROTOK_OTPADNIH_VODA_STANOVNISTVA = Math.Round(MAX_PROTOK_OTPADNIH_VODA_STANOVNISTVA, 4)
                                    DataGridView1.Rows(i).Cells(8).Value = MAX_PROTOK_OTPADNIH_VODA_STANOVNISTVA.ToString
                                    Dim SPECIFICNI_DOTOK_TRECIH_VODA As Double
                                    SPECIFICNI_DOTOK_TRECIH_VODA = 0
                                    If POSTOTAK_TUDE_VODE_IDENT = 1 Then
                                        Dim POSTOTAK As Double
                                        ' Percentage mode: infiltration is a share of the mean
                                        ' flow. With 10 %, the factor is 0.1 and the result is 0.1
                                        ' × 0.434 = 0.0434. Column 10 shows the fraction 0.1, not
                                        ' the percent.
                                        POSTOTAK = H_POSTOTAK_TUDE_VODE * 0.01
                                        DataGridView1.Rows(i).Cells(10).Value = POSTOTAK
                                        SPECIFICNI_DOTOK_TRECIH_VODA = SREDNJI_PROTOK_OTPADNIH_VODA * POSTOTAK
                                        SPECIFICNI_DOTOK_TRECIH_VODA = Math.Round(SPECIFICNI_DOTOK_TRECIH_VODA, 4)
                                        DataGridView1.Rows(i).Cells(11).Value = SPECIFICNI_DOTOK_TRECIH_VODA.ToString
                                    Else
                                        DataGridView1.Rows(i).Cells(10).Value = H_spec_dot_tude_vode
                                        ' Specific mode: infiltration = area ×
                                        ' H_spec_dot_tude_vode. The area is read back from column
                                        ' 9 as text, so it passes through the same
                                        ' string-to-number conversion as other cell reads.
                                        SPECIFICNI_DOTOK_TRECIH_VODA = CDbl(DataGridView1.Rows(i).Cells(9).Value) * H_spec_dot_tude_vode
                                        SPECIFICNI_DOTOK_TRECIH_VODA = Math.Round(SPECIFICNI_DOTOK_TRECIH_VODA, 4)
                                        DataGridView1.Rows(i).Cells(11).Value = SPECIFICNI_DOTOK_TRECIH_VODA.ToString
                                    End If
                                    ' Field 1 of the record is shown in column 13 and serves as
                                    ' the divisor of the industrial mean from field 2.
                                    DataGridView1.Rows(i).Cells(13).Value = splitano(1)
                                    Dim SREDNJI_PROTOK_INDUSTRIJSKIH_VODA As Double
                                    SREDNJI_PROTOK_INDUSTRIJSKIH_VODA = CDbl(splitano(2))
                                    DataGridView1.Rows(i).Cells(12).Value = SREDNJI_PROTOK_INDUSTRIJSKIH_VODA.ToString
                                    ' A zero industrial mean skips the division and writes "0" to
                                    ' columns 14 to 16. A non-zero mean with a zero in field 1
                                    ' would give an infinite result.
                                    If Not SREDNJI_PROTOK_INDUSTRIJSKIH_VODA = 0 Then
                                        Dim MAX_PROTOK_INDUSTRIJSKIH_VODA As Double
                                        MAX_PROTOK_INDUSTRIJSKIH_VODA = 0
                                        ' Column 14 is the industrial mean divided by column 13,
                                        ' for example 24 / 8 = 3. Column 16 multiplies it by the
                                        ' fixed koeficijent_neravnomjernosti_IND, for example 3 ×
                                        ' 1.5 = 4.5.
                                        MAX_PROTOK_INDUSTRIJSKIH_VODA = SREDNJI_PROTOK_INDUSTRIJSKIH_VODA / CDbl(DataGridView1.Rows(i).Cells(13).Value)
                                        MAX_PROTOK_INDUSTRIJSKIH_VODA = Math.Round(MAX_PROTOK_INDUSTRIJSKIH_VODA, 4)
                                        DataGridView1.Rows(i).Cells(14).Value = MAX_PROTOK_INDUSTRIJSKIH_VODA.ToString
                                        Dim INDUSTRIJSKI_PROTOK_KOEFICIJENT_NERAVNOMJERNOSTI As Double
                                        INDUSTRIJSKI_PROTOK_KOEFICIJENT_NERAVNOMJERNOSTI = 0
                                        INDUSTRIJSKI_PROTOK_KOEFICIJENT_NERAVNOMJERNOSTI = koeficijent_neravnomjernosti_IND
                                        DataGridView1.Rows(i).Cells(15).Value = INDUSTRIJSKI_PROTOK_KOEFICIJENT_NERAVNOMJERNOSTI.ToString
                                        Dim UKUPNI_MAX_PROTOK_INDUSTRIJSKIH_VODA As Double
                                        UKUPNI_MAX_PROTOK_INDUSTRIJSKIH_VODA = MAX_PROTOK_INDUSTRIJSKIH_VODA * INDUSTRIJSKI_PROTOK_KOEFICIJENT_NERAVNOMJERNOSTI
                                        UKUPNI_MAX_PROTOK_INDUSTRIJSKIH_VODA = Math.Round(UKUPNI_MAX_PROTOK_INDUSTRIJSKIH_VODA, 4)
                                        DataGridView1.Rows(i).Cells(16).Value = UKUPNI_MAX_PROTOK_INDUSTRIJSKIH_VODA.ToString
                                    Else
                                        DataGridView1.Rows(i).Cells(14).Value = "0"
                                        DataGridView1.Rows(i).Cells(15).Value = "0"
                                        DataGridView1.Rows(i).Cells(16).Value = "0"
                                    End If
                                    Dim KONCENTRIRANI_DOTOK As Double
                                    KONCENTRIRANI_DOTOK = 0
                                    ' Field 16 is the concentrated inflow, so the record must have
                                    ' at least 17 fields. It is shown in column 19 and seeds the
                                    ' row's running total in Lista_Kon_dotok_f2_UKUPNO, to which
                                    ' accepted tributary totals are added later.
                                    KONCENTRIRANI_DOTOK = CDbl(splitano(16))
                                    Lista_Kon_dotok_f2(i) = KONCENTRIRANI_DOTOK.ToString
                                    DataGridView1.Rows(i).Cells(19).Value = KONCENTRIRANI_DOTOK.ToString
                                    Lista_Kon_dotok_f2_UKUPNO(i) = CDbl(Lista_Kon_dotok_f2_UKUPNO(i)) + KONCENTRIRANI_DOTOK
                                    ' Collects node names into column 17, separated by ';'. A path
                                    ' z qualifies when it differs from this node's path, contains
                                    ' this path followed by "\", and has NOD_LEVEL equal to the
                                    ' number of segments in this path. For the path "A\B" (2
                                    ' segments), "A\B\C" qualifies only if its level is 2.
                                    ' NOD_STRING must be parallel to NOD_ROOT, since both use the
                                    ' index Count − 1 − j.
                                    For z = 0 To NOD_STRING.Count - 1
                                        If NOD_STRING(z) = NOD_STRING(NOD_STRING.Count - 1 - j) Then
                                        Else
                                            If InStr(1, NOD_STRING(z), NOD_STRING(NOD_STRING.Count - 1 - j) & "\", vbBinaryCompare) = 0 Then

                                            Else
                                                Dim splitano_strings() As String
                                                splitano_strings = NOD_STRING(NOD_STRING.Count - 1 - j).Split("\")
                                                If NOD_LEVEL(z) = UBound(splitano_strings) + 1 Then
                                                    ' An untouched cell holds Nothing, which VB's string
                                                    ' comparison treats as equal to "", so the first
                                                    ' name is written without a leading ';'.
                                                    If DataGridView1.Rows(i).Cells(17).Value = "" Then
                                                        DataGridView1.Rows(i).Cells(17).Value = NOD_ime(z)
                                                    Else
                                                        DataGridView1.Rows(i).Cells(17).Value = DataGridView1.Rows(i).Cells(17).Value & ";" & NOD_ime(z)
                                                    End If
                                                End If
                                            End If
                                        End If
                                    Next
                                    ' Slope is kept as a magnitude. The shared GLOBAL_PAD_CIJEVI
                                    ' itself is made positive, not only the value written to the
                                    ' cell.
                                    If GLOBAL_PAD_CIJEVI < 0 Then GLOBAL_PAD_CIJEVI = GLOBAL_PAD_CIJEVI * (-1)
                                    DataGridView1.Rows(i).Cells(22).Value = GLOBAL_PAD_CIJEVI
                                    ' Column 23 starts with the pipe's existing diameter. Sizing
                                    ' may overwrite it, and the write-back compares against
                                    ' whatever it holds at the end.
                                    DataGridView1.Rows(i).Cells(23).Value = GLOBAL_DN
                                Else
                                    ' Closing item of the channel. The previous pipe row gets its
                                    ' after-pipe shaft in column 1. The new row becomes the
                                    ' summary row, marked by the translated text
                                    ' Lista_Prijevod_Hidraulika(98) in column 0, which every later
                                    ' stage uses to find channel boundaries. A second row is left
                                    ' blank as a separator, so the next channel starts two rows
                                    ' after the summary.
                                    If m = UBound(stringovi_oibova) Then
                                        DataGridView1.Rows.Add()
                                        Lista_Oib_cijevi_f2.Add("0")
                                        Lista_ID_OD_cijevi_f2.Add("0")
                                        Lista_MAT_cijevi_f2.Add("0")
                                        Lista_debljina_stjenke_f2.Add("0")
                                        Lista_Kon_dotok_f2.Add("0")
                                        Lista_Kon_dotok_f2_UKUPNO.Add("0")
                                        DataGridView1.Rows(i - 1).Cells(1).Value = GLOBAL_NAZIV_OKNA
                                        DataGridView1.Rows(i).Cells(0).Value = Lista_Prijevod_Hidraulika(98)
                                        DataGridView1.Rows.Add()
                                        Lista_Oib_cijevi_f2.Add("0")
                                        Lista_ID_OD_cijevi_f2.Add("0")
                                        Lista_MAT_cijevi_f2.Add("0")
                                        Lista_debljina_stjenke_f2.Add("0")
                                        Lista_Kon_dotok_f2.Add("0")
                                        Lista_Kon_dotok_f2_UKUPNO.Add("0")
                                        ' i advances here for the blank row and again at the
                                        ' shared increment below for the summary row, two rows in
                                        ' all.
                                        i = i + 1
                                        OIBOVI_CIJEVI_1.Add("0")
                                        OIBOVI_CIJEVI_1.Add("0")
                                    Else
                                        DataGridView1.Rows.Add()
                                        Lista_Oib_cijevi_f2.Add("0")
                                        Lista_ID_OD_cijevi_f2.Add("0")
                                        Lista_MAT_cijevi_f2.Add("0")
                                        Lista_debljina_stjenke_f2.Add("0")
                                        Lista_Kon_dotok_f2.Add("0")
                                        Lista_Kon_dotok_f2_UKUPNO.Add("0")
                                        DataGridView1.Rows(i).Cells(0).Value = NOD_ime(NOD_ROOT.Count - 1 - j)
                                        DataGridView1.Rows(i).Cells(2).Value = GLOBAL_NAZIV_OKNA
                                        ' A middle "R" item is the shaft between two pipes. It
                                        ' ends the previous row (column 1) and starts this one
                                        ' (column 2). That shaft pairing is what the tributary
                                        ' stage later matches on.
                                        DataGridView1.Rows(i - 1).Cells(1).Value = GLOBAL_NAZIV_OKNA
                                        ' From here the middle row repeats the first-row reading
                                        ' and flow calculations for the next pipe in the sequence.
                                        Call ocitaj_podatke_CIJEV(stringovi_oibova(m + 1), "ESS_KANAL_" & BROJ_IZLAZNE_KANALE_STR)
                                        DataGridView1.Rows(i).Cells(3).Value = GLOBAL_DULJINA_CIJEVI
                                        Lista_Oib_cijevi_f2(i) = GLOBAL_OIB_CIJEVI
                                        Lista_ID_OD_cijevi_f2(i) = GLOBAL_DN_ID_CIJEVI
                                        Lista_MAT_cijevi_f2(i) = GLOBAL_MATERIJAL_CIJEVI_C
                                        Lista_debljina_stjenke_f2(i) = GLOBAL_DEB_STJENKE_F2
                                        '6.6.2017.
                                        Dim splitano() As String
                                        splitano = GLOBAL_PODACI_PRORACUNA.Split(";")
                                        Dim ubound_splitano As Integer
                                        ubound_splitano = UBound(splitano)
                                        For n = 0 To ubound_splitano
                                            Dim m2 As Double
                                            m2 = 0.6
                                            If Mid(m2.ToString, 2, 1) = "." Then splitano(n) = splitano(n).Replace(",", ".")
                                            If Mid(m2.ToString, 2, 1) = "," Then splitano(n) = splitano(n).Replace(".", ",")
                                        Next
                                        '5.4.2017. PROMJENA POVRŠINE
                                        Dim povrsina_kanala As Double
                                        povrsina_kanala = CDbl(splitano(5)) + CDbl(splitano(9)) + CDbl(splitano(13))
                                        DataGridView1.Rows(i).Cells(9).Value = povrsina_kanala.ToString
                                        Dim BROJ_STANOVNIKA As Double
                                        BROJ_STANOVNIKA = 0
                                        Dim PROTOK_KOMUNALNE_OTPADNE_VODE As Double
                                        PROTOK_KOMUNALNE_OTPADNE_VODE = 0
                                        If BROJ_STAN_IDENT = 1 Then
                                            '7.2.2019.
                                            If povrsina_kanala = 0 Then
                                                BROJ_STANOVNIKA = 0
                                            Else
                                                ' As in the first row, the share is area / suma_Q of
                                                ' the total population, and a zero area gives a zero
                                                ' population.
                                                BROJ_STANOVNIKA = povrsina_kanala / suma_Q
                                            End If
                                            PROTOK_KOMUNALNE_OTPADNE_VODE = H_BROJ_STANOVNIKA * BROJ_STANOVNIKA
                                            PROTOK_KOMUNALNE_OTPADNE_VODE = Math.Round(PROTOK_KOMUNALNE_OTPADNE_VODE, 4)
                                            DataGridView1.Rows(i).Cells(4).Value = PROTOK_KOMUNALNE_OTPADNE_VODE.ToString
                                        Else
                                            PROTOK_KOMUNALNE_OTPADNE_VODE = H_GUSTOCA_ST * povrsina_kanala
                                            PROTOK_KOMUNALNE_OTPADNE_VODE = Math.Round(PROTOK_KOMUNALNE_OTPADNE_VODE, 4)
                                            DataGridView1.Rows(i).Cells(4).Value = PROTOK_KOMUNALNE_OTPADNE_VODE.ToString
                                        End If

                                        DataGridView1.Rows(i).Cells(5).Value = H_SPEC_POTROSNJA.ToString
                                        Dim SREDNJI_PROTOK_OTPADNIH_VODA As Double
                                        SREDNJI_PROTOK_OTPADNIH_VODA = 0
                                        If BROJ_STAN_IDENT = 1 Then
                                            SREDNJI_PROTOK_OTPADNIH_VODA = PROTOK_KOMUNALNE_OTPADNE_VODE * H_SPEC_POTROSNJA / (86400)
                                            SREDNJI_PROTOK_OTPADNIH_VODA = Math.Round(SREDNJI_PROTOK_OTPADNIH_VODA, 4)
                                            DataGridView1.Rows(i).Cells(6).Value = SREDNJI_PROTOK_OTPADNIH_VODA.ToString
                                        Else
                                            SREDNJI_PROTOK_OTPADNIH_VODA = povrsina_kanala * H_GUSTOCA_ST * H_SPEC_POTROSNJA / (86400)
                                            SREDNJI_PROTOK_OTPADNIH_VODA = Math.Round(SREDNJI_PROTOK_OTPADNIH_VODA, 4)
                                            DataGridView1.Rows(i).Cells(6).Value = SREDNJI_PROTOK_OTPADNIH_VODA.ToString
                                        End If
                                        Dim KOEFICIJENT_NERAVNOMJERNOSTI_STANOVNISTVA As Double
                                        KOEFICIJENT_NERAVNOMJERNOSTI_STANOVNISTVA = 0
                                        If BROJ_STAN_IDENT = 1 Then
                                            If koeficijent_neravnomjernosti_ident = 1 Then
                                                KOEFICIJENT_NERAVNOMJERNOSTI_STANOVNISTVA = 11.5 / (H_BROJ_STANOVNIKA ^ 0.2)
                                                KOEFICIJENT_NERAVNOMJERNOSTI_STANOVNISTVA = Math.Round(KOEFICIJENT_NERAVNOMJERNOSTI_STANOVNISTVA, 4)
                                            Else
                                                KOEFICIJENT_NERAVNOMJERNOSTI_STANOVNISTVA = koeficijent_neravnomjernosti
                                            End If
                                            DataGridView1.Rows(i).Cells(7).Value = KOEFICIJENT_NERAVNOMJERNOSTI_STANOVNISTVA.ToString
                                        Else
                                            If koeficijent_neravnomjernosti_ident = 1 Then
                                                ' The peak factor again comes from the network
                                                ' total, so it is the same on every row of every
                                                ' channel.
                                                Dim srednji_protok_mreze As Double = H_GUSTOCA_ST * suma_Q * H_SPEC_POTROSNJA / 86400
                                                KOEFICIJENT_NERAVNOMJERNOSTI_STANOVNISTVA = 1.5 + (2.5 / Math.Sqrt(srednji_protok_mreze))
                                                KOEFICIJENT_NERAVNOMJERNOSTI_STANOVNISTVA = Math.Round(KOEFICIJENT_NERAVNOMJERNOSTI_STANOVNISTVA, 4)
                                            Else
                                                KOEFICIJENT_NERAVNOMJERNOSTI_STANOVNISTVA = koeficijent_neravnomjernosti
                                            End If
                                            DataGridView1.Rows(i).Cells(7).Value = KOEFICIJENT_NERAVNOMJERNOSTI_STANOVNISTVA.ToString
                                        End If
                                        Dim MAX_PROTOK_OTPADNIH_VODA_STANOVNISTVA As Double
                                        MAX_PROTOK_OTPADNIH_VODA_STANOVNISTVA = SREDNJI_PROTOK_OTPADNIH_VODA * KOEFICIJENT_NERAVNOMJERNOSTI_STANOVNISTVA
                                        MAX_PROTOK_OTPADNIH_VODA_STANOVNISTVA = Math.Round(MAX_PROTOK_OTPADNIH_VODA_STANOVNISTVA, 4)
                                        DataGridView1.Rows(i).Cells(8).Value = MAX_PROTOK_OTPADNIH_VODA_STANOVNISTVA.ToString
                                        Dim SPECIFICNI_DOTOK_TRECIH_VODA As Double
                                        SPECIFICNI_DOTOK_TRECIH_VODA = 0
                                        If POSTOTAK_TUDE_VODE_IDENT = 1 Then
                                            Dim POSTOTAK As Double
                                            POSTOTAK = H_POSTOTAK_TUDE_VODE * 0.01
                                            DataGridView1.Rows(i).Cells(10).Value = POSTOTAK
                                            SPECIFICNI_DOTOK_TRECIH_VODA = SREDNJI_PROTOK_OTPADNIH_VODA * POSTOTAK
                                            SPECIFICNI_DOTOK_TRECIH_VODA = Math.Round(SPECIFICNI_DOTOK_TRECIH_VODA, 4)
                                            DataGridView1.Rows(i).Cells(11).Value = SPECIFICNI_DOTOK_TRECIH_VODA.ToString
                                        Else
                                            DataGridView1.Rows(i).Cells(10).Value = H_spec_dot_tude_vode
                                            ' In this branch the specific infiltration is written
                                            ' without the 4-decimal rounding used elsewhere.
                                            SPECIFICNI_DOTOK_TRECIH_VODA = CDbl(DataGridView1.Rows(i).Cells(9).Value) * H_spec_dot_tude_vode
                                            DataGridView1.Rows(i).Cells(11).Value = SPECIFICNI_DOTOK_TRECIH_VODA.ToString
                                        End If
                                        DataGridView1.Rows(i).Cells(13).Value = splitano(1)
                                        Dim SREDNJI_PROTOK_INDUSTRIJSKIH_VODA As Double
                                        SREDNJI_PROTOK_INDUSTRIJSKIH_VODA = CDbl(splitano(2))
                                        DataGridView1.Rows(i).Cells(12).Value = SREDNJI_PROTOK_INDUSTRIJSKIH_VODA.ToString
                                        If Not SREDNJI_PROTOK_INDUSTRIJSKIH_VODA = 0 Then
                                            Dim MAX_PROTOK_INDUSTRIJSKIH_VODA As Double
                                            MAX_PROTOK_INDUSTRIJSKIH_VODA = 0
                                            MAX_PROTOK_INDUSTRIJSKIH_VODA = SREDNJI_PROTOK_INDUSTRIJSKIH_VODA / CDbl(DataGridView1.Rows(i).Cells(13).Value)
                                            MAX_PROTOK_INDUSTRIJSKIH_VODA = Math.Round(MAX_PROTOK_INDUSTRIJSKIH_VODA, 4)
                                            DataGridView1.Rows(i).Cells(14).Value = MAX_PROTOK_INDUSTRIJSKIH_VODA.ToString
                                            Dim INDUSTRIJSKI_PROTOK_KOEFICIJENT_NERAVNOMJERNOSTI As Double
                                            INDUSTRIJSKI_PROTOK_KOEFICIJENT_NERAVNOMJERNOSTI = 0
                                            INDUSTRIJSKI_PROTOK_KOEFICIJENT_NERAVNOMJERNOSTI = koeficijent_neravnomjernosti_IND
                                            DataGridView1.Rows(i).Cells(15).Value = INDUSTRIJSKI_PROTOK_KOEFICIJENT_NERAVNOMJERNOSTI.ToString
                                            Dim UKUPNI_MAX_PROTOK_INDUSTRIJSKIH_VODA As Double
                                            UKUPNI_MAX_PROTOK_INDUSTRIJSKIH_VODA = MAX_PROTOK_INDUSTRIJSKIH_VODA * INDUSTRIJSKI_PROTOK_KOEFICIJENT_NERAVNOMJERNOSTI
                                            UKUPNI_MAX_PROTOK_INDUSTRIJSKIH_VODA = Math.Round(UKUPNI_MAX_PROTOK_INDUSTRIJSKIH_VODA, 4)
                                            DataGridView1.Rows(i).Cells(16).Value = UKUPNI_MAX_PROTOK_INDUSTRIJSKIH_VODA.ToString
                                        Else
                                            DataGridView1.Rows(i).Cells(14).Value = "0"
                                            DataGridView1.Rows(i).Cells(15).Value = "0"
                                            DataGridView1.Rows(i).Cells(16).Value = "0"
                                        End If
                                        Dim KONCENTRIRANI_DOTOK As Double
                                        KONCENTRIRANI_DOTOK = 0
                                        KONCENTRIRANI_DOTOK = CDbl(splitano(16))
                                        Lista_Kon_dotok_f2(i) = KONCENTRIRANI_DOTOK.ToString
                                        DataGridView1.Rows(i).Cells(19).Value = KONCENTRIRANI_DOTOK.ToString
                                        ' The running total starts from this pipe's concentrated
                                        ' inflow; tributary totals are added later when the
                                        ' routing stage accepts them.
                                        Lista_Kon_dotok_f2_UKUPNO(i) = CDbl(Lista_Kon_dotok_f2_UKUPNO(i)) + KONCENTRIRANI_DOTOK
                                        For z = 0 To NOD_STRING.Count - 1
                                            If NOD_STRING(z) = NOD_STRING(NOD_STRING.Count - 1 - j) Then
                                            Else
                                                If InStr(1, NOD_STRING(z), NOD_STRING(NOD_STRING.Count - 1 - j) & "\", vbBinaryCompare) = 0 Then

                                                Else
                                                    Dim splitano_strings() As String
                                                    splitano_strings = NOD_STRING(NOD_STRING.Count - 1 - j).Split("\")
                                                    If NOD_LEVEL(z) = UBound(splitano_strings) + 1 Then
                                                        If DataGridView1.Rows(i).Cells(17).Value = "" Then
                                                            DataGridView1.Rows(i).Cells(17).Value = NOD_ime(z)
                                                        Else
                                                            DataGridView1.Rows(i).Cells(17).Value = DataGridView1.Rows(i).Cells(17).Value & ";" & NOD_ime(z)
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        Next
                                        If GLOBAL_PAD_CIJEVI < 0 Then GLOBAL_PAD_CIJEVI = GLOBAL_PAD_CIJEVI * (-1)
                                        DataGridView1.Rows(i).Cells(22).Value = GLOBAL_PAD_CIJEVI
                                        DataGridView1.Rows(i).Cells(23).Value = GLOBAL_DN
                                    End If
                                End If
                                ' i advances only when a shaft name was found, matching the rows
                                ' added in the branches above.
                                i = i + 1
                            End If
                        End If
                    Next
                End If
            Next
        Next
        '03.06.2016.
        Dim m_ As Integer
        Dim zadnja_ As Integer
        m_ = 0
        zadnja_ = 0
        ' First accumulation stage. For each summary row, the channel's pipe rows run from m_ to
        ' the row just above it. m_ then jumps to two rows below the summary, past the blank
        ' separator. A channel in rows 0–3 with its summary at 4 leaves the next channel starting
        ' at 6.
        For r = 0 To DataGridView1.Rows.Count - 1
            If DataGridView1.Rows(r).Cells(0).Value = Lista_Prijevod_Hidraulika(98) Then
                zadnja_ = r - 1
                ' An empty length cell on the summary row is set to "0" so the text sums below
                ' parse.
                If DataGridView1.Rows(zadnja_ + 1).Cells(3).Value = "" Then DataGridView1.Rows(zadnja_ + 1).Cells(3).Value = "0"
                ' Summary rows are coloured so they stand apart from pipe rows.
                DataGridView1.Rows(r).DefaultCellStyle.BackColor = Color.Aqua
                Dim duljina_kanala As Double
                For p = m_ To zadnja_
                    ' Summary column 3 collects the channel's total length. Pipes of 40, 35 and 25
                    ' give 100.
                    duljina_kanala = CDbl(DataGridView1.Rows(zadnja_ + 1).Cells(3).Value) + CDbl(DataGridView1.Rows(p).Cells(3).Value)
                    DataGridView1.Rows(zadnja_ + 1).Cells(3).Value = duljina_kanala.ToString
                    ' Column 18 is zeroed so the own-inflow sum can include it now. The routing
                    ' stage later fills it for pipes that receive another channel.
                    DataGridView1.Rows(p).Cells(18).Value = "0"
                    Dim kumulativna_bocna As Double
                    ' Column 20 is the pipe's own inflow: columns 8 + 11 + 16 + 18 + 19. For
                    ' example, 1.2537 + 0.0434 + 0 + 0 + 0.5 = 1.7971.
                    kumulativna_bocna = CDbl(DataGridView1.Rows(p).Cells(8).Value) + CDbl(DataGridView1.Rows(p).Cells(11).Value) + CDbl(DataGridView1.Rows(p).Cells(16).Value) + CDbl(DataGridView1.Rows(p).Cells(18).Value) + CDbl(DataGridView1.Rows(p).Cells(19).Value)
                    kumulativna_bocna = Math.Round(kumulativna_bocna, 4)
                    DataGridView1.Rows(p).Cells(20).Value = kumulativna_bocna.ToString
                    Dim zbroj_bocne_kumulativne As Double
                    ' The summary's column 20 collects the channel total. Its empty cell converts
                    ' to 0 on the first addition.
                    zbroj_bocne_kumulativne = CDbl(DataGridView1.Rows(zadnja_ + 1).Cells(20).Value) + CDbl(DataGridView1.Rows(p).Cells(20).Value)
                    DataGridView1.Rows(zadnja_ + 1).Cells(20).Value = zbroj_bocne_kumulativne.ToString
                    ' Column 21 is a running sum down the channel. The first row takes its own
                    ' value, and each later row adds its own value to the previous total. Row
                    ' values 1, 2 and 0.5 give 1, 3 and 3.5.
                    If p = m_ Then
                        Dim kumulativa As Double
                        kumulativa = CDbl(DataGridView1.Rows(p).Cells(20).Value)
                        kumulativa = Math.Round(kumulativa, 4)
                        DataGridView1.Rows(p).Cells(21).Value = kumulativa.ToString
                    Else
                        Dim kumulativnavar As Double
                        kumulativnavar = CDbl(DataGridView1.Rows(p - 1).Cells(21).Value) + CDbl(DataGridView1.Rows(p).Cells(20).Value)
                        kumulativnavar = Math.Round(kumulativnavar, 4)
                        DataGridView1.Rows(p).Cells(21).Value = kumulativnavar.ToString
                    End If
                Next
                ' Same block step as above: summary index + 2.
                m_ = zadnja_ + 3
            End If
        Next
        '03.06.2016.
        Dim zadnja_new As Integer
        For r = 0 To DataGridView1.Rows.Count - 1
            ' Routing stage. For each summary row, links_id is the channel name on the last pipe
            ' row above it, and that row's column 1 is the shaft where the channel ends.
            If DataGridView1.Rows(r).Cells(0).Value = Lista_Prijevod_Hidraulika(98) Then
                zadnja_new = r - 1
                Dim links_id As String
                links_id = DataGridView1.Rows(r - 1).Cells(0).Value
                ' Scans every row from the bottom up for pipes whose column 17 names this channel.
                For p = 0 To DataGridView1.Rows.Count - 1
                    Dim strings As String
                    strings = DataGridView1.Rows(DataGridView1.Rows.Count - 1 - p).Cells(17).Value
                    If Not DataGridView1.Rows(DataGridView1.Rows.Count - 1 - p).Cells(17).Value = "" Then
                        ' With a single name and no ';', the whole cell is compared with the
                        ' channel name.
                        If InStr(1, strings, ";", vbBinaryCompare) = 0 Then
                            If strings = links_id Then
                                ' The tributary is accepted only when the receiving pipe's shaft
                                ' before the pipe (column 2) equals this channel's end shaft.
                                ' Column 18 then becomes the channel total, the total is added to
                                ' the pipe's Lista_Kon_dotok_f2_UKUPNO entry, and the pipe's own
                                ' inflow in column 20 grows by it. Column 18 is overwritten, not
                                ' added to, so with several accepted tributaries it shows only the
                                ' last one.
                                If DataGridView1.Rows(DataGridView1.Rows.Count - 1 - p).Cells(2).Value = DataGridView1.Rows(r - 1).Cells(1).Value Then
                                    DataGridView1.Rows(DataGridView1.Rows.Count - 1 - p).Cells(18).Value = DataGridView1.Rows(r).Cells(20).Value
                                    Lista_Kon_dotok_f2_UKUPNO(DataGridView1.Rows.Count - 1 - p) = CDbl(Lista_Kon_dotok_f2_UKUPNO(DataGridView1.Rows.Count - 1 - p)) + CDbl(DataGridView1.Rows(r).Cells(20).Value)
                                    Dim bocni_s_pritokom As Double
                                    bocni_s_pritokom = CDbl(DataGridView1.Rows(DataGridView1.Rows.Count - 1 - p).Cells(20).Value) + CDbl(DataGridView1.Rows(DataGridView1.Rows.Count - 1 - p).Cells(18).Value)
                                    DataGridView1.Rows(DataGridView1.Rows.Count - 1 - p).Cells(20).Value = bocni_s_pritokom.ToString
                                    ' Adds the same inflow to the first summary row at or below
                                    ' the receiving pipe, which is its own channel's summary.
                                    ' Summaries are handled top to bottom and each channel's total
                                    ' is passed on when its summary is reached. An inflow
                                    ' therefore travels further only if the receiving channel's
                                    ' summary lies below the tributary's.
                                    For r2 = DataGridView1.Rows.Count - 1 - p To DataGridView1.Rows.Count - 1
                                        If DataGridView1.Rows(r2).Cells(0).Value = Lista_Prijevod_Hidraulika(98) Then
                                            Dim kumulativna_kanala As Double
                                            kumulativna_kanala = CDbl(DataGridView1.Rows(r2).Cells(20).Value) + CDbl(DataGridView1.Rows(DataGridView1.Rows.Count - 1 - p).Cells(18).Value)
                                            DataGridView1.Rows(r2).Cells(20).Value = kumulativna_kanala.ToString
                                            Exit For
                                        End If
                                    Next
                                Else
                                    ' When the shafts do not match, the name is cleared from
                                    ' column 17. The sizing stage then no longer takes that
                                    ' channel's diameter as a lower limit for this pipe.
                                    DataGridView1.Rows(DataGridView1.Rows.Count - 1 - p).Cells(17).Value = ""
                                End If
                            End If
                        Else
                            ' With several names, each name equal to this channel is checked
                            ' against the shaft rule. Matches add the inflow as above; a mismatch
                            ' rebuilds the list without the name.
                            Dim splitano() As String
                            splitano = strings.Split(";")
                            Dim ubound_splitano As Integer
                            ubound_splitano = UBound(splitano)
                            For m = 0 To ubound_splitano
                                If splitano(m) = links_id Then
                                    If DataGridView1.Rows(DataGridView1.Rows.Count - 1 - p).Cells(2).Value = DataGridView1.Rows(r - 1).Cells(1).Value Then
                                        DataGridView1.Rows(DataGridView1.Rows.Count - 1 - p).Cells(18).Value = DataGridView1.Rows(r).Cells(20).Value
                                        Lista_Kon_dotok_f2_UKUPNO(DataGridView1.Rows.Count - 1 - p) = CDbl(Lista_Kon_dotok_f2_UKUPNO(DataGridView1.Rows.Count - 1 - p)) + CDbl(DataGridView1.Rows(r).Cells(20).Value)
                                        Dim bocni_s_pritokom As Double
                                        bocni_s_pritokom = CDbl(DataGridView1.Rows(DataGridView1.Rows.Count - 1 - p).Cells(20).Value) + CDbl(DataGridView1.Rows(DataGridView1.Rows.Count - 1 - p).Cells(18).Value)
                                        DataGridView1.Rows(DataGridView1.Rows.Count - 1 - p).Cells(20).Value = bocni_s_pritokom.ToString
                                        For r2 = DataGridView1.Rows.Count - 1 - p To DataGridView1.Rows.Count - 1
                                            If DataGridView1.Rows(r2).Cells(0).Value = Lista_Prijevod_Hidraulika(98) Then
                                                Dim kumulativna_kanala As Double
                                                kumulativna_kanala = CDbl(DataGridView1.Rows(r2).Cells(20).Value) + CDbl(DataGridView1.Rows(DataGridView1.Rows.Count - 1 - p).Cells(18).Value)
                                                DataGridView1.Rows(r2).Cells(20).Value = kumulativna_kanala.ToString
                                                Exit For
                                            End If
                                        Next
                                    Else
                                        Dim n As Integer
                                        n = 0
                                        Dim memorija As String
                                        memorija = ""
                                        ' memorija collects all other names joined by ';', so
                                        ' "A;B;C" without B becomes "A;C". Every copy of the
                                        ' removed name is dropped.
                                        For t = 0 To UBound(splitano)
                                            If splitano(m) = splitano(t) Then
                                            Else
                                                If n = 0 Then
                                                    memorija = splitano(t)
                                                Else
                                                    memorija = memorija & ";" & splitano(t)
                                                End If
                                                n = n + 1
                                            End If
                                        Next
                                        DataGridView1.Rows(DataGridView1.Rows.Count - 1 - p).Cells(17).Value = memorija
                                    End If
                                End If
                            Next
                        End If
                    End If
                Next
            End If
        Next
        '14.09.2015.
        Dim m_2 As Integer
        Dim zadnja_2 As Integer
        m_2 = 0
        zadnja_2 = 0
        ' Cumulative flows are recomputed because column 20 now includes tributary inflows. The
        ' block bounds follow the same summary + 2 rule.
        For r_D = 0 To DataGridView1.Rows.Count - 1
            If DataGridView1.Rows(r_D).Cells(0).Value = Lista_Prijevod_Hidraulika(98) Then
                zadnja_2 = r_D - 1
                For r_D2 = m_2 To zadnja_2
                    If r_D2 = m_2 Then
                        Dim vrijednost_V_D As Double
                        vrijednost_V_D = CDbl(DataGridView1.Rows(r_D2).Cells(20).Value)
                        vrijednost_V_D = Math.Round(vrijednost_V_D, 4)
                        DataGridView1.Rows(r_D2).Cells(21).Value = vrijednost_V_D.ToString
                    Else
                        Dim vrijednost_V_D As Double
                        vrijednost_V_D = CDbl(DataGridView1.Rows(r_D2 - 1).Cells(21).Value) + CDbl(DataGridView1.Rows(r_D2).Cells(20).Value)
                        vrijednost_V_D = Math.Round(vrijednost_V_D, 4)
                        DataGridView1.Rows(r_D2).Cells(21).Value = vrijednost_V_D.ToString
                    End If
                Next
                m_2 = zadnja_2 + 3
            End If
        Next
        'POČETAK DIMENZIONIRANJA
        'MAX-MIN Qo
        '31.07.2015.
        m_2 = 0
        zadnja_2 = 0
        ' Sizing stage, channel by channel in grid order. In automatic mode the minimum profile
        ' restarts from MINIMALNI_PROFIL_CIJEVI_POCETNI at each channel. Within a channel it is
        ' not reset, so a larger minimum forced for one pipe carries over to the pipes after it.
        For r_f = 0 To DataGridView1.Rows.Count - 1
            If DataGridView1.Rows(r_f).Cells(0).Value = Lista_Prijevod_Hidraulika(98) Then
                zadnja_2 = r_f - 1
                If KORISITI_AUTOMATSKO_DIMENZIONIRANJE = 1 Then
                    MINIMALNI_PROFIL_CIJEVI = MINIMALNI_PROFIL_CIJEVI_POCETNI
                End If
                For r_D2 = m_2 To zadnja_2
                    If KORISITI_AUTOMATSKO_DIMENZIONIRANJE = 1 Then
                        ' A pipe receiving tributaries is kept at least as large as any of them.
                        ' The minimum is raised to the largest column 23 value on any row whose
                        ' channel name appears in column 17. Channels are sized in grid order, so
                        ' a tributary lying below this channel still holds the diameter read in
                        ' the second pass.
                        If Not DataGridView1.Rows(r_D2).Cells(17).Value = "" Then
                            For r_D_traka = 0 To DataGridView1.Rows.Count - 1
                                If Not DataGridView1.Rows(r_D_traka).Cells(0).Value = "" Then
                                    Dim xxx As String
                                    xxx = DataGridView1.Rows(r_D2).Cells(17).Value
                                    If InStr(1, xxx, ";", vbBinaryCompare) = 0 Then
                                        If xxx = DataGridView1.Rows(r_D_traka).Cells(0).Value Then
                                            If CDbl(DataGridView1.Rows(r_D_traka).Cells(23).Value) > MINIMALNI_PROFIL_CIJEVI Then
                                                MINIMALNI_PROFIL_CIJEVI = CDbl(DataGridView1.Rows(r_D_traka).Cells(23).Value)
                                            End If
                                        End If
                                    Else
                                        Dim splitano() As String
                                        splitano = xxx.Split(";")
                                        Dim ubound_splitano As Integer
                                        ubound_splitano = UBound(splitano)
                                        For g = 0 To ubound_splitano
                                            If splitano(g) = DataGridView1.Rows(r_D_traka).Cells(0).Value Then
                                                If CDbl(DataGridView1.Rows(r_D_traka).Cells(23).Value) > MINIMALNI_PROFIL_CIJEVI Then
                                                    MINIMALNI_PROFIL_CIJEVI = CDbl(DataGridView1.Rows(r_D_traka).Cells(23).Value)
                                                End If
                                            End If
                                        Next
                                    End If
                                End If
                            Next
                        End If
                    End If
                    ' For pipes that received a tributary, column 18 is replaced by the row's list
                    ' total, which holds the concentrated inflow plus every accepted tributary
                    ' total. This is for display only; column 20 already includes each tributary.
                    If Not DataGridView1.Rows(r_D2).Cells(18).Value = "0" Then
                        DataGridView1.Rows(r_D2).Cells(18).Value = Lista_Kon_dotok_f2_UKUPNO(r_D2)
                    End If
                    If KORISITI_AUTOMATSKO_DIMENZIONIRANJE = 1 Then
' Retry point. After a pipe proves too small, the jumps back here size the same row again with a
' higher minimum, the current diameter + 1. The loop ends only when odaberi_profil_prvi_put
' returns "0" or a profile that passes both the capacity and fill checks.
PONOVI:
                        Dim ODGOVOR_profil As String
                        ODGOVOR_profil = odaberi_profil_prvi_put(MINIMALNI_PROFIL_CIJEVI, Lista_MAT_cijevi_f2(r_D2), Lista_ID_OD_cijevi_f2(r_D2))
                        ' A "0" answer stops automatic sizing: the shared flag is cleared, so the
                        ' remaining rows and any later reader of the flag see manual mode, and
                        ' this row keeps its current diameter. The message names the rejected
                        ' minimum and the pipe's shafts.
                        If ODGOVOR_profil = "0" Then
                            KORISITI_AUTOMATSKO_DIMENZIONIRANJE = 0
                            MsgBox(Lista_Prijevod_Hidraulika(99) & vbCrLf & Lista_Prijevod_Hidraulika(100) & MINIMALNI_PROFIL_CIJEVI.ToString & " mm !" & vbCrLf & Lista_Prijevod_Hidraulika(101) & _
                                   DataGridView1.Rows(r_D2).Cells(1).Value & " - " & DataGridView1.Rows(r_D2).Cells(2).Value, MsgBoxStyle.OkOnly, "ElneVo - Upozorenje")
                        Else
                            Dim debljina_stjenke As String
                            ' The wall thickness is looked up for the chosen profile, material and
                            ' kind. It is stored in the row's list entry, which the write-back
                            ' reads, and in GLOBAL_DEBLJINA_STJENKE, which the enlarge steps below
                            ' use.
                            debljina_stjenke = vrati_debljinu_stjenke_cijevi(ODGOVOR_profil, Lista_MAT_cijevi_f2(r_D2), Lista_ID_OD_cijevi_f2(r_D2))
                            GLOBAL_DEBLJINA_STJENKE = debljina_stjenke
                            Lista_debljina_stjenke_f2(r_D2) = debljina_stjenke
                            ' For outside-diameter pipes the catalogue size becomes the bore used
                            ' in the hydraulics: 315 − 2 × 12.1 = 290.8. Column 23 therefore holds
                            ' an inside diameter for both kinds.
                            If Lista_ID_OD_cijevi_f2(r_D2) = "OD" Then
                                ODGOVOR_profil = (ODGOVOR_profil - 2 * debljina_stjenke).ToString
                            End If
                            DataGridView1.Rows(r_D2).Cells(23).Value = ODGOVOR_profil  'CIJEVI SU ID - NAZIVLJU SE PREMA OD ZBOG ODZRAČNE 22.2.2016.
                        End If
                    End If
                    Dim promjer_double As Double
                    Dim pad_string As String
                    Dim promjer_string As String
                    Dim pad_double As Double
                    pad_string = DataGridView1.Rows(r_D2).Cells(22).Value
                    ' The slope in column 22 is multiplied by 10 here and divided by 1000 below,
                    ' so it is read as percent and turned into m/m: 0.5 becomes 0.005. Diameter
                    ' and roughness are taken in mm and converted to metres.
                    pad_double = CDbl(pad_string) * 10
                    promjer_string = DataGridView1.Rows(r_D2).Cells(23).Value
                    promjer_double = CDbl(promjer_string)
                    Dim HRAPAVOST_double As Double
                    HRAPAVOST_double = H_HRAPAVOST
                    '21.07.2015.
                    Dim u_ As Double
                    Dim l_ As Double
                    Dim sr_ As Double
                    Dim k_ As Double
                    Dim pad_ As Double
                    Dim hrapavost_ As Double
                    Dim promjer_ As Double
                    Dim brzina_puta_promjer_ As Double
                    Dim reynoldsov_broj_ As Double
                    Dim Lambda_ As Double
                    Dim formula_1_ As Double
                    Dim formula_lijevog_dijela_ As Double
                    Dim formula_desnog_dijela_jedan_ As Double
                    Dim formula_desnog_dijela_dva_ As Double
                    Dim formula_desnog_dijela_ As Double
                    Dim formula_desnog_dijela_3_ As Double
                    pad_ = pad_double / 1000
                    promjer_ = promjer_double / 1000
                    hrapavost_ = HRAPAVOST_double / 1000
                    ' Bisection on the full-pipe velocity between 0 and 10 m/s. For a trial speed
                    ' v, λ = 2gDS / v² (19.62 = 2 × 9.81) is the friction factor for which the
                    ' Darcy–Weisbach loss equals the bed slope. The Colebrook–White equation 1/√λ
                    ' = −2·log10(2.51/(Re√λ) + k/(3.71D)) is then tested in the form 10^(−1/(2√λ))
                    ' − (2.51/(Re√λ) + k/(3.71D)).
                    u_ = 10
                    l_ = 0
                    k_ = 1
                    '31.07.2015.
                    Dim delta_ As Double
                    delta_ = 1
                    ' Re·√λ does not depend on v, so only the left term moves, falling as v rises.
                    ' A negative difference means v is too high and becomes the upper bound; a
                    ' positive one makes it the lower bound. Once |difference| ≤ 0.00001 the
                    ' remaining passes do nothing. Because k_ is also incremented inside the body,
                    ' each active pass moves the counter by two, giving at most 50 bisection
                    ' steps.
                    For k_ = 1 To 100
                        If Math.Abs(delta_) > 0.00001 Then
                            sr_ = (l_ + u_) / 2
                            brzina_puta_promjer_ = sr_ * promjer_
                            ' reynoldsov_broj_ is v·D/ν, with the kinematic
                            ' viscosity of water taken as 1.31e-6 m²/s; scaling by 1000000 and
                            ' dividing by 1.31 applies that value.
                            reynoldsov_broj_ = brzina_puta_promjer_ * 1000000 / 1.31
                            ' A zero slope makes λ = 0 and the difference negative infinity on
                            ' every pass, so the speed is driven toward 0 and the full-pipe flow
                            ' toward 0.
                            Lambda_ = 19.62 * promjer_ * pad_ / (sr_ ^ 2)
                            formula_lijevog_dijela_ = 10 ^ (-1 / (2 * Math.Sqrt(Lambda_)))
                            formula_desnog_dijela_jedan_ = reynoldsov_broj_ * Math.Sqrt(Lambda_)
                            formula_desnog_dijela_dva_ = 2.51 / (formula_desnog_dijela_jedan_)
                            ' The roughness term k/(3.71D) is constant for the pipe, which is why
                            ' it could be computed once outside the loop without changing the
                            ' result.
                            formula_desnog_dijela_3_ = hrapavost_ / (promjer_ * 3.71)
                            formula_desnog_dijela_ = formula_desnog_dijela_dva_ + formula_desnog_dijela_3_
                            formula_1_ = formula_lijevog_dijela_ - formula_desnog_dijela_
                            delta_ = formula_1_
                            If delta_ < 0 Then
                                u_ = sr_
                                k_ = k_ + 1
                            End If
                            If delta_ > 0 Then
                                l_ = sr_
                                k_ = k_ + 1
                            End If
                        Else
                        End If
                    Next k_
                    Dim brzina_puna_ As Double
                    Dim brzina_puna_string As String
                    ' The full-pipe velocity is rounded to 3 decimals before it is used for the
                    ' flow, so the flow carries that rounding.
                    brzina_puna_ = Math.Round(sr_, 3)
                    brzina_puna_string = brzina_puna_.ToString
                    Dim protok_puni As Double
                    Dim protok_puni_string As String
                    ' Full-pipe flow = v·πD²/4 in m³/s, multiplied by 1000 for litres per second.
                    ' With v = 1.2 and D = 0.3, this is 1.2 × 0.0706858 × 1000 ≈ 84.823.
                    protok_puni = Math.Round(brzina_puna_ * (promjer_ ^ 2) * 3.14159 * 1000 / 4, 3)
                    protok_puni_string = protok_puni.ToString
                    '22.04.2016.
                    If KORISITI_AUTOMATSKO_DIMENZIONIRANJE = 1 Then
                        Dim vrijednost_Qs As Double
                        vrijednost_Qs = DataGridView1.Rows(r_D2).Cells(21).Value
                        Dim omjer_Q_max__ As Double
                        omjer_Q_max__ = vrijednost_Qs / protok_puni
                        If omjer_Q_max__ > 0.99 Then
                            If Lista_ID_OD_cijevi_f2(r_D2) = "OD" Then
                                DataGridView1.Rows(r_D2).Cells(23).Value = (CDbl(DataGridView1.Rows(r_D2).Cells(23).Value) + 2 * CDbl(GLOBAL_DEBLJINA_STJENKE)).ToString
                            End If
                            Dim velika_cijev As Double
                            velika_cijev = CDbl(DataGridView1.Rows(r_D2).Cells(23).Value) + 1
                            MINIMALNI_PROFIL_CIJEVI = velika_cijev
                            GoTo PONOVI
                        End If
                    End If
                    ' Columns 24 and 25 are written only after the capacity check passes, so they
                    ' describe the final profile.
                    DataGridView1.Rows(r_D2).Cells(24).Value = protok_puni_string
                    DataGridView1.Rows(r_D2).Cells(25).Value = brzina_puna_string
                    Dim vrijednost_Qs_ As Double
                    Dim vrijednost_Qmax_ As Double
                    Dim odnos_Q_QMAX As Double
                    Dim odnos_H_HMAX As Double
                    vrijednost_Qs_ = DataGridView1.Rows(r_D2).Cells(21).Value
                    vrijednost_Qmax_ = protok_puni
                    ' Column 28 is the flow ratio Q / Qfull that is looked up in the
                    ' partial-filling tables.
                    odnos_Q_QMAX = vrijednost_Qs_ / vrijednost_Qmax_
                    odnos_Q_QMAX = Math.Round(odnos_Q_QMAX, 5)
                    DataGridView1.Rows(r_D2).Cells(28).Value = odnos_Q_QMAX.ToString
                    Dim pomocna_Hs As Double
                    pomocna_Hs = 0
                    Dim redak As Integer
                    redak = 1
                    ' ODNOS_Q, ODNOS_H and ODNOS_V are parallel tables of flow ratio, depth ratio
                    ' and velocity ratio, and ODNOS_Q must be ascending. The search stops at the
                    ' first entry above the ratio, so redak is the upper index of the bracketing
                    ' pair. A ratio beyond the last entry leaves redak on the last interval, which
                    ' is then extrapolated. The check below triggers only when the table has fewer
                    ' than two entries.
                    For t = 0 To ODNOS_Q.Count - 2
                        If odnos_Q_QMAX < ODNOS_Q(t + 1) Then
                            redak = t + 1
                            Exit For
                        Else
                            redak = t + 1
                        End If
                    Next
                    If redak > ODNOS_Q.Count - 1 Then
                        MsgBox(Lista_Prijevod_Hidraulika(102) & DataGridView1.Rows(r_D2).Cells(0).Value & vbCrLf & Lista_Prijevod_Hidraulika(101) & _
                                   DataGridView1.Rows(r_D2).Cells(1).Value & " - " & DataGridView1.Rows(r_D2).Cells(2).Value, , "ElneVo - Upozorenje")
                        ' The form closes and the handler returns, so this row and all rows after
                        ' it are left without hydraulic results.
                        Me.Close()
                        Exit Sub
                    End If
                    Dim donja_vr_Q As Object
                    Dim gornja_vr_Q As Object
                    Dim donja_vr_H As Object
                    Dim gornja_vr_H As Object
                    donja_vr_Q = ODNOS_Q((redak) - 1)
                    gornja_vr_Q = ODNOS_Q(redak)
                    donja_vr_H = ODNOS_H(redak - 1)
                    gornja_vr_H = ODNOS_H(redak)
                    Dim razlika_od_veliko_Q_HMAX_A_ As Double
                    Dim visinska_razlika_ As Double
                    Dim razlika_od_malo_Q_HMAX_A_ As Double
                    razlika_od_veliko_Q_HMAX_A_ = gornja_vr_Q - odnos_Q_QMAX
                    visinska_razlika_ = donja_vr_H - gornja_vr_H
                    razlika_od_malo_Q_HMAX_A_ = gornja_vr_Q - donja_vr_Q
                    ' Linear interpolation: H = H_hi + (H_lo − H_hi)(Q_hi − q)/(Q_hi − Q_lo). With
                    ' Q between 0.4 and 0.5, H between 0.45 and 0.50, and q = 0.42, H = 0.50 −
                    ' 0.05 × 0.08 / 0.1 = 0.46. Two equal neighbouring Q entries would divide by
                    ' zero.
                    pomocna_Hs = gornja_vr_H + ((visinska_razlika_ * razlika_od_veliko_Q_HMAX_A_) / razlika_od_malo_Q_HMAX_A_)
                    odnos_H_HMAX = Math.Round(pomocna_Hs, 5)
                    DataGridView1.Rows(r_D2).Cells(29).Value = odnos_H_HMAX.ToString
                    Dim stvarni_omjer_H_ As Double
                    stvarni_omjer_H_ = odnos_H_HMAX * 100
                    ' The fill in percent is checked against ISPUNJENOST_PROFILA in automatic
                    ' mode, with the same enlarge-and-retry step as the capacity check. Without
                    ' automatic sizing only the 100 % limit below applies.
                    If KORISITI_AUTOMATSKO_DIMENZIONIRANJE = 1 Then
                        If stvarni_omjer_H_ > ISPUNJENOST_PROFILA Then
                            If Lista_ID_OD_cijevi_f2(r_D2) = "OD" Then
                                DataGridView1.Rows(r_D2).Cells(23).Value = (CDbl(DataGridView1.Rows(r_D2).Cells(23).Value) + 2 * CDbl(GLOBAL_DEBLJINA_STJENKE)).ToString
                            End If
                            Dim velika_cijev As Double
                            velika_cijev = CDbl(DataGridView1.Rows(r_D2).Cells(23).Value) + 1
                            MINIMALNI_PROFIL_CIJEVI = velika_cijev
                            GoTo PONOVI
                        End If
                    End If
                    ' A fill above 100 % shows a message naming the channel and its shafts, then
                    ' closes the form, leaving later rows uncalculated.
                    If stvarni_omjer_H_ > 100 Then
                        MsgBox(Lista_Prijevod_Hidraulika(102) & DataGridView1.Rows(r_D2).Cells(0).Value & vbCrLf & Lista_Prijevod_Hidraulika(101) & _
                                   DataGridView1.Rows(r_D2).Cells(1).Value & " - " & DataGridView1.Rows(r_D2).Cells(2).Value, MsgBoxStyle.OkOnly, "ElneVo - Upozorenje")
                        Me.Close()
                        Exit Sub
                    End If
                    stvarni_omjer_H_ = Math.Round(stvarni_omjer_H_, 3)
                    DataGridView1.Rows(r_D2).Cells(26).Value = stvarni_omjer_H_.ToString
                    Dim dubina_vode As Double
                    ' Water depth in mm = depth ratio × D in metres × 1000, for example 0.46 × 0.3
                    ' × 1000 = 138.
                    dubina_vode = odnos_H_HMAX * promjer_ * 1000
                    dubina_vode = Math.Round(dubina_vode, 3)
                    DataGridView1.Rows(r_D2).Cells(27).Value = dubina_vode.ToString
                    '22.04.2016.
                    Dim vrijednost_Vs As Object
                    Dim pomocna_Vs As Double
                    vrijednost_Vs = odnos_H_HMAX
                    pomocna_Vs = odnos_H_HMAX
                    redak = 1
                    ' The velocity lookup brackets the depth ratio in ODNOS_H but takes its bounds
                    ' from ODNOS_Q's count, so the two tables must be the same length. The
                    ' matching ODNOS_V pair is then interpolated the same way as the depth.
                    For t As Object = 0 To ODNOS_Q.Count - 2
                        If vrijednost_Vs < ODNOS_H(t + 1) Then
                            redak = t + 1
                            Exit For
                        Else
                            redak = t + 1
                        End If
                    Next
                    If redak > ODNOS_Q.Count - 1 Then
                        MsgBox(Lista_Prijevod_Hidraulika(102) & DataGridView1.Rows(r_D2).Cells(0).Value & vbCrLf & Lista_Prijevod_Hidraulika(101) & _
                                   DataGridView1.Rows(r_D2).Cells(1).Value & " - " & DataGridView1.Rows(r_D2).Cells(2).Value)
                        Me.Close()
                        Exit Sub
                    End If
                    donja_vr_Q = ODNOS_V(redak - 1)
                    gornja_vr_Q = ODNOS_V(redak)
                    donja_vr_H = ODNOS_H(redak - 1)
                    gornja_vr_H = ODNOS_H(redak)
                    razlika_od_veliko_Q_HMAX_A_ = gornja_vr_H - vrijednost_Vs
                    visinska_razlika_ = donja_vr_Q - gornja_vr_Q
                    razlika_od_malo_Q_HMAX_A_ = gornja_vr_H - donja_vr_H
                    pomocna_Vs = gornja_vr_Q + (visinska_razlika_ * razlika_od_veliko_Q_HMAX_A_) / razlika_od_malo_Q_HMAX_A_
                    pomocna_Vs = Math.Round(pomocna_Vs, 5)
                    DataGridView1.Rows(r_D2).Cells(30).Value = pomocna_Vs.ToString
                    Dim stvarna_brzina As Double
                    Dim stvarna_brzina_string As String
                    ' Actual velocity = velocity ratio × full-pipe velocity, for example 0.98 ×
                    ' 1.2 = 1.176.
                    stvarna_brzina = pomocna_Vs * brzina_puna_
                    stvarna_brzina = Math.Round(stvarna_brzina, 5)
                    stvarna_brzina_string = stvarna_brzina.ToString
                    DataGridView1.Rows(r_D2).Cells(31).Value = stvarna_brzina_string
                    ' An exactly zero depth ratio, written as "0", forces both velocity results to
                    ' zero instead of the value read from the tables.
                    If DataGridView1.Rows(r_D2).Cells(29).Value = "0" Then
                        DataGridView1.Rows(r_D2).Cells(30).Value = "0"
                        DataGridView1.Rows(r_D2).Cells(31).Value = "0"
                    End If
                Next r_D2
                ' Same block step as the earlier stages, so the blank row after each summary is
                ' never sized.
                m_2 = zadnja_2 + 3
            End If
        Next r_f
    End Sub
    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

    End Sub
    ''' <summary>
    ''' Repeats the full-pipe velocity bisection for a slope and diameter given as text. Unlike
    ''' Load, the slope is only divided by 1000, so a per-mille value is expected (5 becomes 0.005).
    ''' The diameter is in mm. Velocity and flow are rounded to 4 decimals instead of 3 and stay in
    ''' local variables.
    ''' </summary>
    Sub racunanje_Qmax_i_Vmax(ByVal pad_Str As String, ByVal promjer_Str As String)
        Dim pad_ As Double
        Dim hrapavost_ As Double
        Dim promjer_ As Double
        Dim brzina_puta_promjer_ As Double
        Dim reynoldsov_broj_ As Double
        Dim Lambda_ As Double
        Dim formula_1_ As Double
        Dim formula_lijevog_dijela_ As Double
        Dim formula_desnog_dijela_jedan_ As Double
        Dim formula_desnog_dijela_dva_ As Double
        Dim formula_desnog_dijela_ As Double
        Dim formula_desnog_dijela_3_ As Double
        pad_ = CDbl(pad_Str)
        promjer_ = CDbl(promjer_Str)
        hrapavost_ = H_HRAPAVOST
        Dim u_ As Double
        Dim l_ As Double
        Dim sr_ As Double
        Dim k_ As Double
        pad_ = pad_ / 1000
        promjer_ = promjer_ / 1000
        hrapavost_ = hrapavost_ / 1000
        u_ = 10
        l_ = 0
        '31.07.2015.
        Dim delta_ As Double
        delta_ = 1
        '21.07.2015.
        For k_ = 1 To 100
            If Math.Abs(delta_) > 0.00001 Then
                sr_ = (l_ + u_) / 2
                brzina_puta_promjer_ = sr_ * promjer_
                reynoldsov_broj_ = (brzina_puta_promjer_) * 1000000 / (1.31)
                Lambda_ = 19.62 * promjer_ * pad_ / (sr_ ^ 2)
                formula_lijevog_dijela_ = 10 ^ (-1 / (2 * Math.Sqrt(Lambda_)))
                formula_desnog_dijela_jedan_ = reynoldsov_broj_ * Math.Sqrt(Lambda_)
                formula_desnog_dijela_dva_ = 2.51 / (formula_desnog_dijela_jedan_)
                formula_desnog_dijela_3_ = hrapavost_ / (promjer_ * 3.71)
                formula_desnog_dijela_ = formula_desnog_dijela_dva_ + formula_desnog_dijela_3_
                formula_1_ = formula_lijevog_dijela_ - formula_desnog_dijela_
                delta_ = formula_1_
                If delta_ < 0 Then
                    u_ = sr_
                    k_ = k_ + 1
                End If
                If delta_ > 0 Then
                    l_ = sr_
                    k_ = k_ + 1
                End If
            Else
            End If
        Next k_
        Dim brzina_puna_ As Double
        brzina_puna_ = Math.Round(sr_, 4)
        Dim protok_puni As Double
        protok_puni = Math.Round(brzina_puna_ * (promjer_ ^ 2) * 3.14159 * 1000 / 4, 4)
    End Sub
    ''' <summary>
    ''' Draws the grid into model space as paged tables at a point picked through ISkop_DrawJig.
    ''' Each grid column becomes a vertical strip, each sheet holds 35 data rows, and each sheet
    ''' gets a frame with footer texts. With On Error Resume Next in force, a failing statement,
    ''' such as an unreadable cell, is skipped and drawing continues.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        PROMJENA_CELIJE = 0
        On Error Resume Next
        Dim broj_unosa_u_tablici As Integer
        ' k = RowCount − 2, and rows 0 to k are the ones drawn.
        broj_unosa_u_tablici = DataGridView1.RowCount - 1
        Dim k As Integer
        k = broj_unosa_u_tablici - 1
        ' When k is 0, the scan looks for three consecutive rows with empty column 0 and sets k
        ' two rows before the last such position.
        If k = 0 Then
            For r = 0 To broj_unosa_u_tablici
                If DataGridView1.Rows(r).Cells(0).Value = Nothing And DataGridView1.Rows(r - 1).Cells(0).Value = Nothing And _
                    DataGridView1.Rows(r - 2).Cells(0).Value = Nothing Then
                    k = r - 2
                End If
            Next
        End If
        Dim broj_zaglavlja As Double
        Dim ostatak As Integer
        broj_zaglavlja_PUBLIC = 0
        broj_zaglavlja = 0
        ostatak = 0
        ' Sheet count: one sheet while k < 36, otherwise k / 35 rounded up. For k = 80, 80 \ 35 =
        ' 2 with remainder 10, so 3 sheets. broj_zaglavlja_PUBLIC makes the count available to
        ' other code.
        If k < 36 Then
            broj_zaglavlja = 1
        Else
            ostatak = k Mod 35
            If ostatak = 0 Then
                broj_zaglavlja = k \ 35
            Else
                broj_zaglavlja = (k \ 35) + 1
            End If
        End If
        broj_zaglavlja_PUBLIC = broj_zaglavlja
        ' The form is hidden so the user can pick the insertion point in the drawing.
        Me.Hide()
        Dim db1 As Database
        Dim bt1 As BlockTable
        db1 = Application.DocumentManager.MdiActiveDocument.Database
        Using myt1 As Transaction = db1.TransactionManager.StartTransaction()
            bt1 = DirectCast(myt1.GetObject(db1.BlockTableId, OpenMode.ForRead), BlockTable)
            Dim btr1 As BlockTableRecord
            btr1 = DirectCast(myt1.GetObject(bt1(BlockTableRecord.ModelSpace),
            OpenMode.ForWrite), BlockTableRecord)
            Dim novi_line As Line
            Dim tockalin1_1 As Point3d
            Dim tockalin1_2 As Point3d
            ' IDENTIFIKATOR_ISKOP is cleared before the jig and is tested afterwards. If it is
            ' still 0, no point was taken: the transaction is disposed without a commit, so
            ' nothing is added, and the form closes.
            IDENTIFIKATOR_ISKOP = 0
            Dim my_DrawJig As New ISkop_DrawJig
            my_DrawJig.StartJig()

            If IDENTIFIKATOR_ISKOP = 0 Then
                myt1.Dispose()
                Me.Close()
                Exit Sub
            End If
            Dim tocka_iskopa As Point3d
            ' VRATI_TOCKU_ISKOPA supplies the picked point. The first strip starts 2.5 to the
            ' right of it and 0.5 below, the same corner as the inner frame drawn later.
            tocka_iskopa = VRATI_TOCKU_ISKOPA
            Dim tocka_profili As Point3d
            tocka_profili = New Point3d(tocka_iskopa.X + 2.5, tocka_iskopa.Y - 0.5, 0)
            For f = 1 To broj_zaglavlja
                ' One pass per grid column, 0 to 31. Each draws a 1.2-wide strip: a 1.65-high
                ' header and one 0.7-high cell per data row. 32 strips × 1.2 = 38.4 fit in the
                ' 39-wide inner frame, and 1.65 + 35 × 0.7 = 26.15 fits in its 28.7 height.
                For i = 0 To 31
                    Dim txt_OI As String
                    Dim txt_load As String
                    Dim txt_ID As String
                    Dim txt_Dist As String
                    txt_OI = ""
                    txt_load = ""
                    txt_ID = ""
                    txt_Dist = ""
                    Dim txtpo_OI As Point3d
                    ' The header's four text lines are centred 0.6 across the strip, at 0.35, 0.7,
                    ' 1.05 and 1.4 below its top.
                    txtpo_OI = New Point3d(tocka_profili.X + 0.6, tocka_profili.Y - 0.35, 0)
                    Dim txtpo_load As Point3d
                    txtpo_load = New Point3d(tocka_profili.X + 0.6, tocka_profili.Y - 0.7, 0)
                    Dim txtpo_ID As Point3d
                    txtpo_ID = New Point3d(tocka_profili.X + 0.6, tocka_profili.Y - 1.05, 0)
                    Dim txtpo_Dist As Point3d
                    txtpo_Dist = New Point3d(tocka_profili.X + 0.6, tocka_profili.Y - 1.4, 0)
                    ' The header of column i takes the four consecutive translation entries
                    ' starting at 103 + 4i; column 2, for example, uses entries 111 to 114.
                    ' Changing the grid's columns means keeping these indices in step.
                    If i = 0 Then
                        txt_OI = Lista_Prijevod_Hidraulika(103)
                        txt_load = Lista_Prijevod_Hidraulika(104)
                        txt_ID = Lista_Prijevod_Hidraulika(105)
                        txt_Dist = Lista_Prijevod_Hidraulika(106)
                    End If
                    If i = 1 Then
                        txt_OI = Lista_Prijevod_Hidraulika(107)
                        txt_load = Lista_Prijevod_Hidraulika(108)
                        txt_ID = Lista_Prijevod_Hidraulika(109)
                        txt_Dist = Lista_Prijevod_Hidraulika(110)
                    End If
                    If i = 2 Then
                        txt_OI = Lista_Prijevod_Hidraulika(111)
                        txt_load = Lista_Prijevod_Hidraulika(112)
                        txt_ID = Lista_Prijevod_Hidraulika(113)
                        txt_Dist = Lista_Prijevod_Hidraulika(114)
                    End If
                    If i = 3 Then
                        txt_OI = Lista_Prijevod_Hidraulika(115)
                        txt_load = Lista_Prijevod_Hidraulika(116)
                        txt_ID = Lista_Prijevod_Hidraulika(117)
                        txt_Dist = Lista_Prijevod_Hidraulika(118)
                    End If
                    If i = 4 Then
                        txt_OI = Lista_Prijevod_Hidraulika(119)
                        txt_load = Lista_Prijevod_Hidraulika(120)
                        txt_ID = Lista_Prijevod_Hidraulika(121)
                        txt_Dist = Lista_Prijevod_Hidraulika(122)
                    End If
                    If i = 5 Then
                        txt_OI = Lista_Prijevod_Hidraulika(123)
                        txt_load = Lista_Prijevod_Hidraulika(124)
                        txt_ID = Lista_Prijevod_Hidraulika(125)
                        txt_Dist = Lista_Prijevod_Hidraulika(126)
                    End If
                    If i = 6 Then
                        txt_OI = Lista_Prijevod_Hidraulika(127)
                        txt_load = Lista_Prijevod_Hidraulika(128)
                        txt_ID = Lista_Prijevod_Hidraulika(129)
                        txt_Dist = Lista_Prijevod_Hidraulika(130)
                    End If
                    If i = 7 Then
                        txt_OI = Lista_Prijevod_Hidraulika(131)
                        txt_load = Lista_Prijevod_Hidraulika(132)
                        txt_ID = Lista_Prijevod_Hidraulika(133)
                        txt_Dist = Lista_Prijevod_Hidraulika(134)
                    End If
                    If i = 8 Then
                        txt_OI = Lista_Prijevod_Hidraulika(135)
                        txt_load = Lista_Prijevod_Hidraulika(136)
                        txt_ID = Lista_Prijevod_Hidraulika(137)
                        txt_Dist = Lista_Prijevod_Hidraulika(138)
                    End If
                    If i = 9 Then
                        txt_OI = Lista_Prijevod_Hidraulika(139)
                        txt_load = Lista_Prijevod_Hidraulika(140)
                        txt_ID = Lista_Prijevod_Hidraulika(141)
                        txt_Dist = Lista_Prijevod_Hidraulika(142)
                    End If
                    If i = 10 Then
                        txt_OI = Lista_Prijevod_Hidraulika(143)
                        txt_load = Lista_Prijevod_Hidraulika(144)
                        txt_ID = Lista_Prijevod_Hidraulika(145)
                        txt_Dist = Lista_Prijevod_Hidraulika(146)
                    End If
                    If i = 11 Then
                        txt_OI = Lista_Prijevod_Hidraulika(147)
                        txt_load = Lista_Prijevod_Hidraulika(148)
                        txt_ID = Lista_Prijevod_Hidraulika(149)
                        txt_Dist = Lista_Prijevod_Hidraulika(150)
                    End If
                    If i = 12 Then
                        txt_OI = Lista_Prijevod_Hidraulika(151)
                        txt_load = Lista_Prijevod_Hidraulika(152)
                        txt_ID = Lista_Prijevod_Hidraulika(153)
                        txt_Dist = Lista_Prijevod_Hidraulika(154)
                    End If
                    If i = 13 Then
                        txt_OI = Lista_Prijevod_Hidraulika(155)
                        txt_load = Lista_Prijevod_Hidraulika(156)
                        txt_ID = Lista_Prijevod_Hidraulika(157)
                        txt_Dist = Lista_Prijevod_Hidraulika(158)
                    End If
                    If i = 14 Then
                        txt_OI = Lista_Prijevod_Hidraulika(159)
                        txt_load = Lista_Prijevod_Hidraulika(160)
                        txt_ID = Lista_Prijevod_Hidraulika(161)
                        txt_Dist = Lista_Prijevod_Hidraulika(162)
                    End If
                    If i = 15 Then
                        txt_OI = Lista_Prijevod_Hidraulika(163)
                        txt_load = Lista_Prijevod_Hidraulika(164)
                        txt_ID = Lista_Prijevod_Hidraulika(165)
                        txt_Dist = Lista_Prijevod_Hidraulika(166)
                    End If
                    If i = 16 Then
                        txt_OI = Lista_Prijevod_Hidraulika(167)
                        txt_load = Lista_Prijevod_Hidraulika(168)
                        txt_ID = Lista_Prijevod_Hidraulika(169)
                        txt_Dist = Lista_Prijevod_Hidraulika(170)
                    End If
                    If i = 17 Then
                        txt_OI = Lista_Prijevod_Hidraulika(171)
                        txt_load = Lista_Prijevod_Hidraulika(172)
                        txt_ID = Lista_Prijevod_Hidraulika(173)
                        txt_Dist = Lista_Prijevod_Hidraulika(174)
                    End If
                    If i = 18 Then
                        txt_OI = Lista_Prijevod_Hidraulika(175)
                        txt_load = Lista_Prijevod_Hidraulika(176)
                        txt_ID = Lista_Prijevod_Hidraulika(177)
                        txt_Dist = Lista_Prijevod_Hidraulika(178)
                    End If
                    If i = 19 Then
                        txt_OI = Lista_Prijevod_Hidraulika(179)
                        txt_load = Lista_Prijevod_Hidraulika(180)
                        txt_ID = Lista_Prijevod_Hidraulika(181)
                        txt_Dist = Lista_Prijevod_Hidraulika(182)
                    End If
                    If i = 20 Then
                        txt_OI = Lista_Prijevod_Hidraulika(183)
                        txt_load = Lista_Prijevod_Hidraulika(184)
                        txt_ID = Lista_Prijevod_Hidraulika(185)
                        txt_Dist = Lista_Prijevod_Hidraulika(186)
                    End If
                    If i = 21 Then
                        txt_OI = Lista_Prijevod_Hidraulika(187)
                        txt_load = Lista_Prijevod_Hidraulika(188)
                        txt_ID = Lista_Prijevod_Hidraulika(189)
                        txt_Dist = Lista_Prijevod_Hidraulika(190)
                    End If
                    If i = 22 Then
                        txt_OI = Lista_Prijevod_Hidraulika(191)
                        txt_load = Lista_Prijevod_Hidraulika(192)
                        txt_ID = Lista_Prijevod_Hidraulika(193)
                        txt_Dist = Lista_Prijevod_Hidraulika(194)
                    End If
                    If i = 23 Then
                        txt_OI = Lista_Prijevod_Hidraulika(195)
                        txt_load = Lista_Prijevod_Hidraulika(196)
                        txt_ID = Lista_Prijevod_Hidraulika(197)
                        txt_Dist = Lista_Prijevod_Hidraulika(198)
                    End If
                    If i = 24 Then
                        txt_OI = Lista_Prijevod_Hidraulika(199)
                        txt_load = Lista_Prijevod_Hidraulika(200)
                        txt_ID = Lista_Prijevod_Hidraulika(201)
                        txt_Dist = Lista_Prijevod_Hidraulika(202)
                    End If
                    If i = 25 Then
                        txt_OI = Lista_Prijevod_Hidraulika(203)
                        txt_load = Lista_Prijevod_Hidraulika(204)
                        txt_ID = Lista_Prijevod_Hidraulika(205)
                        txt_Dist = Lista_Prijevod_Hidraulika(206)
                    End If
                    If i = 26 Then
                        txt_OI = Lista_Prijevod_Hidraulika(207)
                        txt_load = Lista_Prijevod_Hidraulika(208)
                        txt_ID = Lista_Prijevod_Hidraulika(209)
                        txt_Dist = Lista_Prijevod_Hidraulika(210)
                    End If
                    If i = 27 Then
                        txt_OI = Lista_Prijevod_Hidraulika(211)
                        txt_load = Lista_Prijevod_Hidraulika(212)
                        txt_ID = Lista_Prijevod_Hidraulika(213)
                        txt_Dist = Lista_Prijevod_Hidraulika(214)
                    End If
                    If i = 28 Then
                        txt_OI = Lista_Prijevod_Hidraulika(215)
                        txt_load = Lista_Prijevod_Hidraulika(216)
                        txt_ID = Lista_Prijevod_Hidraulika(217)
                        txt_Dist = Lista_Prijevod_Hidraulika(218)
                    End If
                    If i = 29 Then
                        txt_OI = Lista_Prijevod_Hidraulika(219)
                        txt_load = Lista_Prijevod_Hidraulika(220)
                        txt_ID = Lista_Prijevod_Hidraulika(221)
                        txt_Dist = Lista_Prijevod_Hidraulika(222)
                    End If
                    If i = 30 Then
                        txt_OI = Lista_Prijevod_Hidraulika(223)
                        txt_load = Lista_Prijevod_Hidraulika(224)
                        txt_ID = Lista_Prijevod_Hidraulika(225)
                        txt_Dist = Lista_Prijevod_Hidraulika(226)
                    End If
                    If i = 31 Then
                        txt_OI = Lista_Prijevod_Hidraulika(227)
                        txt_load = Lista_Prijevod_Hidraulika(228)
                        txt_ID = Lista_Prijevod_Hidraulika(229)
                        txt_Dist = Lista_Prijevod_Hidraulika(230)
                    End If
                    ' Empty header lines are not drawn. Headers use height 0.2 and width factor
                    ' 0.6, narrower than the 0.8 used for cell values.
                    If Not txt_OI = "" Then
                        Dim myDBText As DBText = New DBText()
                        myDBText.SetDatabaseDefaults(db1)
                        myDBText.HorizontalMode = TextHorizontalMode.TextCenter
                        myDBText.VerticalMode = TextVerticalMode.TextVerticalMid
                        myDBText.AlignmentPoint = txtpo_OI
                        myDBText.Rotation = 0
                        myDBText.Height = 0.2
                        myDBText.WidthFactor = 0.6
                        myDBText.TextString = txt_OI
                        ' Every entity is appended to model space and registered with the
                        ' transaction in the same step, as the API requires before the commit.
                        btr1.AppendEntity(myDBText)
                        myt1.AddNewlyCreatedDBObject(myDBText, True)
                    End If
                    If Not txt_load = "" Then
                        Dim myDBText11 As DBText = New DBText()
                        myDBText11.SetDatabaseDefaults(db1)
                        myDBText11.HorizontalMode = TextHorizontalMode.TextCenter
                        myDBText11.VerticalMode = TextVerticalMode.TextVerticalMid
                        myDBText11.AlignmentPoint = txtpo_load
                        myDBText11.Rotation = 0
                        myDBText11.Height = 0.2
                        myDBText11.WidthFactor = 0.6
                        myDBText11.TextString = txt_load
                        btr1.AppendEntity(myDBText11)
                        myt1.AddNewlyCreatedDBObject(myDBText11, True)
                    End If
                    If Not txt_ID = "" Then
                        Dim myDBText_id As DBText = New DBText()
                        myDBText_id.SetDatabaseDefaults(db1)
                        myDBText_id.HorizontalMode = TextHorizontalMode.TextCenter
                        myDBText_id.VerticalMode = TextVerticalMode.TextVerticalMid
                        myDBText_id.AlignmentPoint = txtpo_ID
                        myDBText_id.Rotation = 0
                        myDBText_id.Height = 0.2
                        myDBText_id.WidthFactor = 0.6
                        myDBText_id.TextString = txt_ID
                        btr1.AppendEntity(myDBText_id)
                        myt1.AddNewlyCreatedDBObject(myDBText_id, True)
                    End If
                    If Not txt_Dist = "" Then
                        Dim myDBText_dist As DBText = New DBText()
                        myDBText_dist.SetDatabaseDefaults(db1)
                        myDBText_dist.HorizontalMode = TextHorizontalMode.TextCenter
                        myDBText_dist.VerticalMode = TextVerticalMode.TextVerticalMid
                        myDBText_dist.AlignmentPoint = txtpo_Dist
                        myDBText_dist.Rotation = 0
                        myDBText_dist.Height = 0.2
                        myDBText_dist.WidthFactor = 0.6
                        myDBText_dist.TextString = txt_Dist
                        btr1.AppendEntity(myDBText_dist)
                        myt1.AddNewlyCreatedDBObject(myDBText_dist, True)
                    End If
                    ' The angle 4.71238898 is 3π/2, used with PolarPoint to step straight down.
                    ' The header box is drawn as a 1.2 top edge, two 1.65 sides and a bottom edge
                    ' joining the side ends.
                    Dim sljeme As Point3d = PolarPoint(tocka_profili, kut0, 1.2)
                    novi_line = New Line(tocka_profili, sljeme)
                    novi_line.SetDatabaseDefaults(db1)
                    novi_line.Visible = True
                    btr1.AppendEntity(novi_line)
                    myt1.AddNewlyCreatedDBObject(novi_line, True)
                    Dim nozica As Point3d = PolarPoint(tocka_profili, 4.71238898, 1.65)
                    novi_line = New Line(tocka_profili, nozica)
                    novi_line.SetDatabaseDefaults(db1)
                    novi_line.Visible = True
                    btr1.AppendEntity(novi_line)
                    myt1.AddNewlyCreatedDBObject(novi_line, True)
                    Dim nozica1 As Point3d = PolarPoint(sljeme, 4.71238898, 1.65)
                    novi_line = New Line(sljeme, nozica1)
                    novi_line.SetDatabaseDefaults(db1)
                    novi_line.Visible = True
                    btr1.AppendEntity(novi_line)
                    myt1.AddNewlyCreatedDBObject(novi_line, True)
                    novi_line = New Line(nozica, nozica1)
                    novi_line.SetDatabaseDefaults(db1)
                    novi_line.Visible = True
                    btr1.AppendEntity(novi_line)
                    myt1.AddNewlyCreatedDBObject(novi_line, True)
                    Dim tockat1_11 As Point3d
                    Dim tockat1_12 As Point3d
                    tockat1_11 = New Point3d(nozica1.X, nozica1.Y, 0)
                    tockat1_12 = New Point3d(nozica.X, nozica.Y, 0)
                    ' Data rows for sheet f: grid row ve = v + 35(f − 1), so sheet 2 shows rows 35
                    ' to 69. Rows past k get no cell. Each drawn cell's bottom corners become the
                    ' top corners for the next one.
                    For v = 0 To 34
                        Dim ve As Integer
                        ve = v + f * 35 - 35
                        If ve > k Then
                        Else
                            ' Each cell hangs 0.7 below the previous cell's bottom corners; its
                            ' sides and bottom edge are drawn, and the top is shared with the cell
                            ' or header above.
                            tockalin1_1 = PolarPoint(tockat1_11, 4.71238898, 0.7)
                            tockalin1_2 = PolarPoint(tockat1_12, 4.71238898, 0.7)
                            novi_line = New Line(tockalin1_1, nozica1)
                            novi_line.SetDatabaseDefaults(db1)
                            novi_line.Visible = True
                            btr1.AppendEntity(novi_line)
                            myt1.AddNewlyCreatedDBObject(novi_line, True)

                            novi_line = New Line(tockalin1_2, nozica)
                            novi_line.SetDatabaseDefaults(db1)
                            novi_line.Visible = True
                            btr1.AppendEntity(novi_line)
                            myt1.AddNewlyCreatedDBObject(novi_line, True)

                            novi_line = New Line(tockalin1_2, tockalin1_1)
                            novi_line.SetDatabaseDefaults(db1)
                            novi_line.Visible = True
                            btr1.AppendEntity(novi_line)
                            myt1.AddNewlyCreatedDBObject(novi_line, True)
                            Dim txtpo_load__1 As Point3d
                            ' Cell text is centred 0.35 below the cell's top, that is 1.65 + 0.35
                            ' + 0.7v below the strip top. For v = 2 that is 3.4.
                            txtpo_load__1 = New Point3d(tocka_profili.X + 0.6, tocka_profili.Y - 1.65 - 0.35 - v * 0.7, 0)
                            ' Empty cells keep their outline but get no text.
                            If DataGridView1.Rows(ve).Cells(i).Value = Nothing Then
                                GoTo PRESKOCI_TEXT
                            End If
                            Dim tekst_celije As String
                            tekst_celije = DataGridView1.Rows(ve).Cells(i).Value.ToString
                            Dim myDBText_22 As DBText = New DBText()
                            myDBText_22.SetDatabaseDefaults(db1)
                            myDBText_22.HorizontalMode = TextHorizontalMode.TextCenter
                            myDBText_22.VerticalMode = TextVerticalMode.TextVerticalMid
                            myDBText_22.AlignmentPoint = txtpo_load__1
                            myDBText_22.Rotation = 0
                            myDBText_22.Height = 0.2
                            myDBText_22.WidthFactor = 0.8
                            myDBText_22.TextString = tekst_celije
                            ' Colour rules: summary rows use colour 11. The fill-percent column 26
                            ' uses colour 3, overriding the summary colour. Velocities in column
                            ' 31 outside H_min_brzina to H_max_brzina use colour 1.
                            If DataGridView1.Rows(ve).Cells(0).Value = Lista_Prijevod_Hidraulika(98) Then
                                myDBText_22.ColorIndex = 11
                            End If
                            If i = 26 Then
                                myDBText_22.ColorIndex = 3
                            End If
                            If i = 31 Then
                                If DataGridView1.Rows(ve).Cells(i).Value < H_min_brzina Or DataGridView1.Rows(ve).Cells(i).Value > H_max_brzina Then
                                    myDBText_22.ColorIndex = 1
                                End If
                            End If
                            btr1.AppendEntity(myDBText_22)
                            myt1.AddNewlyCreatedDBObject(myDBText_22, True)
PRESKOCI_TEXT:
                        End If
                        tockat1_11 = New Point3d(tockalin1_1.X, tockalin1_1.Y, 0)
                        tockat1_12 = New Point3d(tockalin1_2.X, tockalin1_2.Y, 0)
                    Next
                    ' The next strip starts at this strip's top-right corner, 1.2 further right.
                    tocka_profili = New Point3d(sljeme.X, sljeme.Y, 0)
                    ' After the last column, the next sheet's origin moves 42 to the right. This
                    ' sheet's 42 × 29.7 outer frame is drawn at offset 42(f − 1) from the picked
                    ' point.
                    If i = 31 Then
                        tocka_profili = New Point3d(tocka_iskopa.X + 2.5 + 42 * f, tocka_iskopa.Y - 0.5, 0)
                        Dim kot_tokice_1 As Point3d
                        kot_tokice_1 = New Point3d(tocka_iskopa.X + 42 * f - 42, tocka_iskopa.Y, 0)
                        Dim kot_tokice_2 As Point3d = PolarPoint(kot_tokice_1, kut0, 42)
                        novi_line = New Line(kot_tokice_1, kot_tokice_2)
                        novi_line.SetDatabaseDefaults(db1)
                        novi_line.Visible = True
                        btr1.AppendEntity(novi_line)
                        myt1.AddNewlyCreatedDBObject(novi_line, True)
                        Dim kot_tokice_4 As Point3d = PolarPoint(kot_tokice_1, 4.71238898, 29.7)
                        novi_line = New Line(kot_tokice_1, kot_tokice_4)
                        novi_line.SetDatabaseDefaults(db1)
                        novi_line.Visible = True
                        btr1.AppendEntity(novi_line)
                        myt1.AddNewlyCreatedDBObject(novi_line, True)
                        Dim kot_tokice_4_ As Point3d = PolarPoint(kot_tokice_4, kut0, 42)
                        novi_line = New Line(kot_tokice_4_, kot_tokice_4)
                        novi_line.SetDatabaseDefaults(db1)
                        novi_line.Visible = True
                        btr1.AppendEntity(novi_line)
                        myt1.AddNewlyCreatedDBObject(novi_line, True)
                        novi_line = New Line(kot_tokice_4_, kot_tokice_2)
                        novi_line.SetDatabaseDefaults(db1)
                        novi_line.Visible = True
                        btr1.AppendEntity(novi_line)
                        myt1.AddNewlyCreatedDBObject(novi_line, True)
                        ' iscrtavanje vrijednosti oznake
                        Dim tocka_OZNAKE_pos As Point3d
                        ' The inner frame starts 2.5 right of and 0.5 below the outer corner, the
                        ' same point where the sheet's first strip begins, and measures 39 × 28.7.
                        tocka_OZNAKE_pos = New Point3d(kot_tokice_1.X + 2.5, kot_tokice_1.Y - 0.5, 0)
                        Dim kot_tokice_5 As Point3d = PolarPoint(tocka_OZNAKE_pos, kut0, 39)
                        novi_line = New Line(tocka_OZNAKE_pos, kot_tokice_5)
                        novi_line.SetDatabaseDefaults(db1)
                        novi_line.Visible = True
                        btr1.AppendEntity(novi_line)
                        myt1.AddNewlyCreatedDBObject(novi_line, True)
                        Dim kot_tokice_6 As Point3d = PolarPoint(tocka_OZNAKE_pos, 4.71238898, 28.7)
                        novi_line = New Line(tocka_OZNAKE_pos, kot_tokice_6)
                        novi_line.SetDatabaseDefaults(db1)
                        novi_line.Visible = True
                        btr1.AppendEntity(novi_line)
                        myt1.AddNewlyCreatedDBObject(novi_line, True)
                        Dim kot_tokice_7 As Point3d = PolarPoint(kot_tokice_6, kut0, 39)
                        novi_line = New Line(kot_tokice_7, kot_tokice_6)
                        novi_line.SetDatabaseDefaults(db1)
                        novi_line.Visible = True
                        btr1.AppendEntity(novi_line)
                        myt1.AddNewlyCreatedDBObject(novi_line, True)
                        novi_line = New Line(kot_tokice_7, kot_tokice_5)
                        novi_line.SetDatabaseDefaults(db1)
                        novi_line.Visible = True
                        btr1.AppendEntity(novi_line)
                        myt1.AddNewlyCreatedDBObject(novi_line, True)
                        ' The footer texts sit on the inner frame's bottom edge: a centred label
                        ' at 21, the page number right-aligned at 38, and a left-aligned label at
                        ' 1.
                        Dim kot_tokice_9 As Point3d = PolarPoint(kot_tokice_6, kut0, 21)
                        Dim mydBtext_2 As DBText = New DBText()
                        mydBtext_2.SetDatabaseDefaults(db1)
                        mydBtext_2.HorizontalMode = TextHorizontalMode.TextCenter
                        mydBtext_2.VerticalMode = TextVerticalMode.TextBottom
                        mydBtext_2.AlignmentPoint = kot_tokice_9
                        mydBtext_2.Height = 0.2
                        mydBtext_2.WidthFactor = 0.8
                        mydBtext_2.TextString = Lista_Prijevod_Hidraulika(231)
                        btr1.AppendEntity(mydBtext_2)
                        myt1.AddNewlyCreatedDBObject(mydBtext_2, True)
                        Dim kot_tokice_8 As Point3d = PolarPoint(kot_tokice_6, kut0, 38)
                        Dim mydBtext_1 As DBText = New DBText()
                        mydBtext_1.SetDatabaseDefaults(db1)
                        mydBtext_1.HorizontalMode = TextHorizontalMode.TextRight
                        mydBtext_1.VerticalMode = TextVerticalMode.TextBottom
                        mydBtext_1.AlignmentPoint = kot_tokice_8
                        mydBtext_1.Height = 0.2
                        mydBtext_1.WidthFactor = 0.8
                        ' The page text ends in "f / n", so sheet 2 of 3 reads "2 / 3" after its
                        ' label.
                        mydBtext_1.TextString = Lista_Prijevod_Hidraulika(232) & f.ToString & " / " & broj_zaglavlja.ToString
                        btr1.AppendEntity(mydBtext_1)
                        myt1.AddNewlyCreatedDBObject(mydBtext_1, True)
                        Dim kot_tokice_10 As Point3d = PolarPoint(kot_tokice_6, kut0, 1)
                        Dim mydBtext_3 As DBText = New DBText()
                        mydBtext_3.SetDatabaseDefaults(db1)
                        mydBtext_3.HorizontalMode = TextHorizontalMode.TextLeft
                        mydBtext_3.VerticalMode = TextVerticalMode.TextBottom
                        mydBtext_3.AlignmentPoint = kot_tokice_10
                        mydBtext_3.Height = 0.2
                        mydBtext_3.WidthFactor = 0.8
                        mydBtext_3.TextString = Lista_Prijevod_Hidraulika(233)
                        btr1.AppendEntity(mydBtext_3)
                        myt1.AddNewlyCreatedDBObject(mydBtext_3, True)
                    End If
                Next
            Next
            ' All strips, frames and texts for all sheets are committed together here.
            myt1.Commit()
            myt1.Dispose()
        End Using
        Me.Close()
    End Sub
    ''' <summary>
    ''' Writes the sized diameters back to the drawing in two transactions: first the XData of pipe
    ''' lines, then the text of DN labels. Both match an entity to grid rows by comparing its
    ''' identifier value with Lista_Oib_cijevi_f2, so they rely on the row-aligned lists built in
    ''' Load. The form is hidden during the work and shown again at the end.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Me.Hide()
        Dim s1_1 As String
        Dim s2_1 As String
        Dim s3_1 As String
        Dim s4_1 As String
        Dim s5_1 As String
        Dim s6_1 As String
        Dim s7_1 As String
        Dim s8_1 As String
        Dim s9_1 As String
        Dim s10_1 As String
        Dim s11_1 As String
        Dim s12_1 As String
        Dim s13_1 As String
        Dim s14_1 As String
        Dim s15_1 As String
        Dim s16_1 As String
        Dim s17_1 As String
        Dim s18_1 As String
        Dim s19_1 As String
        Dim s20_1 As String
        Dim s21_1 As String
        Dim s22_1 As String
        Dim s23_1 As String
        Dim s24_1 As String
        Dim s25_1 As String
        Dim s26_1 As String
        Dim s27_1 As String
        Dim s28_1 As String
        Dim s29_1 As String
        Dim s30_1 As String
        Dim s31_1 As String
        ' s1_1 to s31_1 hold the current entity's XData values by position. The value after the
        ' application name at position 0 goes to s2_1, the next to s3_1, and so on. They are not
        ' reset between entities, so an entity with fewer values keeps the previous entity's
        ' values in the higher slots.
        s1_1 = "0"
        s2_1 = "0"
        s3_1 = "0"
        s4_1 = "0"
        s5_1 = "0"
        s6_1 = "0"
        s7_1 = "0"
        s8_1 = "0"
        s9_1 = "0"
        s10_1 = "0"
        s11_1 = "0"
        s12_1 = "0"
        s13_1 = "0"
        s14_1 = "0"
        s15_1 = "0"
        s16_1 = "0"
        s17_1 = "0"
        s18_1 = "0"
        s19_1 = "0"
        s20_1 = "0"
        s21_1 = "0"
        s22_1 = "0"
        s23_1 = "0"
        s24_1 = "0"
        s25_1 = "0"
        s26_1 = "0"
        s27_1 = "0"
        s28_1 = "0"
        s29_1 = "0"
        s30_1 = "0"
        s31_1 = "0"
        Dim adoc9 As Document = Application.DocumentManager.MdiActiveDocument
        Dim db9 As Database = adoc9.Database
        ' First transaction: every LINE carrying "ElneVo" data is opened for write.
        Using myt_test As Transaction = db9.TransactionManager.StartTransaction
            Dim collection_test As New ObjectIdCollection
            Dim tv_test(1) As TypedValue
            ' Only LINE entities carrying XData for the "ElneVo" application are selected.
            tv_test.SetValue(New TypedValue(DxfCode.Start, "LINE"), 0)
            tv_test.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ElneVo"), 1)
            Dim sfilter_test As New SelectionFilter(tv_test)
            Dim comResult_test As PromptSelectionResult = _
                Application.DocumentManager.MdiActiveDocument.Editor.SelectAll(sfilter_test)
            If comResult_test.Status = PromptStatus.OK Then
                Dim acSSet_test As SelectionSet = comResult_test.Value
                collection_test = New ObjectIdCollection(acSSet_test.GetObjectIds)
                For Each id_ As Object In collection_test
                    Dim nastavak_test As Entity = myt_test.GetObject(id_, OpenMode.ForWrite)
                    ' The "ElneVo" application is registered if missing. This check runs for each
                    ' selected entity inside the loop.
                    Dim raTable_test As RegAppTable = myt_test.GetObject(db9.RegAppTableId, OpenMode.ForRead)
                    If raTable_test.Has("ElneVo") = False Then
                        raTable_test.UpgradeOpen()
                        Dim raTRecord_test As New RegAppTableRecord
                        raTRecord_test.Name = "ElneVo"
                        raTable_test.Add(raTRecord_test)
                        myt_test.AddNewlyCreatedDBObject(raTRecord_test, True)
                    End If
                    ' Only Line entities are changed; the filter already limits the selection to
                    ' LINE.
                    If TypeOf nastavak_test Is Line Then
                        Dim link As Line = CType(nastavak_test, Line)
                        Dim FC As Integer
                        FC = 0
                        Dim rb_test As ResultBuffer = nastavak_test.GetXDataForApplication("ElneVo")
                        ' A line without "ElneVo" data ends the method. The uncommitted
                        ' transaction is disposed, which discards every change made in it so far,
                        ' and the form stays hidden because the Show at the end is not reached.
                        If rb_test Is Nothing Then
                            raTable_test.Dispose()
                            myt_test.Dispose()
                            Exit Sub
                        End If
                        Dim xdata_stavke As ResultBufferEnumerator = rb_test.GetEnumerator()
                        While xdata_stavke.MoveNext()
                            Dim TV1 As TypedValue = xdata_stavke.Current
                            If FC = 1 Then s2_1 = TV1.Value.ToString
                            If FC = 2 Then s3_1 = TV1.Value.ToString
                            If FC = 3 Then s4_1 = TV1.Value.ToString
                            If FC = 4 Then s5_1 = TV1.Value.ToString
                            If FC = 5 Then s6_1 = TV1.Value.ToString
                            If FC = 6 Then s7_1 = TV1.Value.ToString
                            If FC = 7 Then s8_1 = TV1.Value.ToString
                            If FC = 8 Then s9_1 = TV1.Value.ToString
                            If FC = 9 Then s10_1 = TV1.Value.ToString
                            If FC = 10 Then s11_1 = TV1.Value.ToString
                            If FC = 11 Then s12_1 = TV1.Value.ToString
                            If FC = 12 Then s13_1 = TV1.Value.ToString
                            If FC = 13 Then s14_1 = TV1.Value.ToString
                            If FC = 14 Then s15_1 = TV1.Value.ToString
                            If FC = 15 Then s16_1 = TV1.Value.ToString
                            If FC = 16 Then s17_1 = TV1.Value.ToString
                            If FC = 17 Then s18_1 = TV1.Value.ToString
                            If FC = 18 Then s19_1 = TV1.Value.ToString
                            If FC = 19 Then s20_1 = TV1.Value.ToString
                            If FC = 20 Then s21_1 = TV1.Value.ToString
                            If FC = 21 Then s22_1 = TV1.Value.ToString
                            If FC = 22 Then s23_1 = TV1.Value.ToString
                            If FC = 23 Then s24_1 = TV1.Value.ToString
                            If FC = 24 Then s25_1 = TV1.Value.ToString
                            If FC = 25 Then s26_1 = TV1.Value.ToString
                            If FC = 26 Then s27_1 = TV1.Value.ToString
                            If FC = 27 Then s28_1 = TV1.Value.ToString
                            If FC = 28 Then s29_1 = TV1.Value.ToString
                            If FC = 29 Then s30_1 = TV1.Value.ToString
                            If FC = 30 Then s31_1 = TV1.Value.ToString
                            ' FC counts positions in the XData, so only the first 31 values are
                            ' kept and any further ones are ignored.
                            FC = FC + 1
                        End While
                        '2.1.2019.
                        Dim m2 As Double
                        m2 = 0.6
                        ' The decimal-separator rewrite described in Load is applied from s3_1
                        ' onward; s2_1, the pipe identifier, is left as read. The rewritten values
                        ' are the ones stored back, so numbers in the XData end up in the current
                        ' culture's format.
                        If Mid(m2.ToString, 2, 1) = "." Then
                            s3_1 = s3_1.Replace(",", ".")
                            s4_1 = s4_1.Replace(",", ".")
                            s5_1 = s5_1.Replace(",", ".")
                            s6_1 = s6_1.Replace(",", ".")
                            s7_1 = s7_1.Replace(",", ".")
                            s8_1 = s8_1.Replace(",", ".")
                            s9_1 = s9_1.Replace(",", ".")
                            s10_1 = s10_1.Replace(",", ".")
                            s11_1 = s11_1.Replace(",", ".")
                            s12_1 = s12_1.Replace(",", ".")
                            s13_1 = s13_1.Replace(",", ".")
                            s14_1 = s14_1.Replace(",", ".")
                            s15_1 = s15_1.Replace(",", ".")
                            s16_1 = s16_1.Replace(",", ".")
                            s17_1 = s17_1.Replace(",", ".")
                            s18_1 = s18_1.Replace(",", ".")
                            s19_1 = s19_1.Replace(",", ".")
                            s20_1 = s20_1.Replace(",", ".")
                            s21_1 = s21_1.Replace(",", ".")
                            s22_1 = s22_1.Replace(",", ".")
                            s23_1 = s23_1.Replace(",", ".")
                            s24_1 = s24_1.Replace(",", ".")
                            s25_1 = s25_1.Replace(",", ".")
                            s26_1 = s26_1.Replace(",", ".")
                            s27_1 = s27_1.Replace(",", ".")
                            s28_1 = s28_1.Replace(",", ".")
                            s29_1 = s29_1.Replace(",", ".")
                            s30_1 = s30_1.Replace(",", ".")
                            s31_1 = s31_1.Replace(",", ".")
                        End If
                        If Mid(m2.ToString, 2, 1) = "," Then
                            s3_1 = s3_1.Replace(".", ",")
                            s4_1 = s4_1.Replace(".", ",")
                            s5_1 = s5_1.Replace(".", ",")
                            s6_1 = s6_1.Replace(".", ",")
                            s7_1 = s7_1.Replace(".", ",")
                            s8_1 = s8_1.Replace(".", ",")
                            s9_1 = s9_1.Replace(".", ",")
                            s10_1 = s10_1.Replace(".", ",")
                            s11_1 = s11_1.Replace(".", ",")
                            s12_1 = s12_1.Replace(".", ",")
                            s13_1 = s13_1.Replace(".", ",")
                            s14_1 = s14_1.Replace(".", ",")
                            s15_1 = s15_1.Replace(".", ",")
                            s16_1 = s16_1.Replace(".", ",")
                            s17_1 = s17_1.Replace(".", ",")
                            s18_1 = s18_1.Replace(".", ",")
                            s19_1 = s19_1.Replace(".", ",")
                            s20_1 = s20_1.Replace(".", ",")
                            s21_1 = s21_1.Replace(".", ",")
                            s22_1 = s22_1.Replace(".", ",")
                            s23_1 = s23_1.Replace(".", ",")
                            s24_1 = s24_1.Replace(".", ",")
                            s25_1 = s25_1.Replace(".", ",")
                            s26_1 = s26_1.Replace(".", ",")
                            s27_1 = s27_1.Replace(".", ",")
                            s28_1 = s28_1.Replace(".", ",")
                            s29_1 = s29_1.Replace(".", ",")
                            s30_1 = s30_1.Replace(".", ",")
                            s31_1 = s31_1.Replace(".", ",")
                        End If
                        ' s3_1 = "CIJEV" marks a pipe line. Rows with an empty diameter, that is
                        ' summary and blank rows, are skipped.
                        If s3_1 = "CIJEV" Then
                            For k_ = 0 To DataGridView1.Rows.Count - 1
                                If Not DataGridView1.Rows(k_).Cells(23).Value = "" Then
                                    ' The identifier is matched against every grid row. If several
                                    ' rows carry the same identifier, each match rewrites the data
                                    ' and the last one remains.
                                    If s2_1 = Lista_Oib_cijevi_f2(k_) Then
                                        If Lista_ID_OD_cijevi_f2(k_) = "ID" Then
                                            ' s6_1 is replaced by the stored diameter: column 23
                                            ' as it stands for inside-diameter pipes, or column 23
                                            ' plus two walls for outside-diameter ones, e.g. 290.8
                                            ' + 2 × 12.1 = 315.
                                            s6_1 = DataGridView1.Rows(k_).Cells(23).Value
                                        Else
                                            s6_1 = (CDbl(DataGridView1.Rows(k_).Cells(23).Value) + 2 * CDbl(Lista_debljina_stjenke_f2(k_))).ToString
                                        End If
                                        ' The rebuilt XData keeps the application name and s2_1 to
                                        ' s29_1 in order. The last two slots take the row's wall
                                        ' thickness and ID/OD kind in place of s30_1 and s31_1,
                                        ' for 31 entries in all.
                                        Dim rezultati_1(30) As TypedValue
                                        rezultati_1.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ElneVo"), 0)
                                        rezultati_1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, s2_1), 1)
                                        rezultati_1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, s3_1), 2)
                                        rezultati_1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, s4_1), 3)
                                        rezultati_1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, s5_1), 4)
                                        rezultati_1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, s6_1), 5)
                                        rezultati_1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, s7_1), 6)
                                        rezultati_1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, s8_1), 7)
                                        rezultati_1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, s9_1), 8)
                                        rezultati_1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, s10_1), 9)
                                        rezultati_1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, s11_1), 10)
                                        rezultati_1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, s12_1), 11)
                                        rezultati_1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, s13_1), 12)
                                        rezultati_1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, s14_1), 13)
                                        rezultati_1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, s15_1), 14)
                                        rezultati_1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, s16_1), 15)
                                        rezultati_1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, s17_1), 16)
                                        rezultati_1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, s18_1), 17)
                                        rezultati_1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, s19_1), 18)
                                        rezultati_1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, s20_1), 19)
                                        rezultati_1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, s21_1), 20)
                                        rezultati_1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, s22_1), 21)
                                        rezultati_1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, s23_1), 22)
                                        rezultati_1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, s24_1), 23)
                                        rezultati_1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, s25_1), 24)
                                        rezultati_1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, s26_1), 25)
                                        rezultati_1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, s27_1), 26)
                                        rezultati_1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, s28_1), 27)
                                        rezultati_1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, s29_1), 28)
                                        rezultati_1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Lista_debljina_stjenke_f2(k_)), 29)
                                        rezultati_1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Lista_ID_OD_cijevi_f2(k_)), 30)
                                        link.XData = New ResultBuffer(rezultati_1)
                                        ' An application named after the pipe identifier is
                                        ' registered if missing, which is required before XData
                                        ' can be stored under that name.
                                        Dim raTable_test_1 As RegAppTable = myt_test.GetObject(db9.RegAppTableId, OpenMode.ForRead)
                                        If raTable_test_1.Has(s2_1) = False Then
                                            raTable_test_1.UpgradeOpen()
                                            Dim raTRecord_test_1 As New RegAppTableRecord
                                            raTRecord_test_1.Name = s2_1
                                            raTable_test_1.Add(raTRecord_test_1)
                                            myt_test.AddNewlyCreatedDBObject(raTRecord_test_1, True)
                                        End If
                                        Dim dvalues_1(1) As TypedValue
                                        dvalues_1.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, s2_1), 0)
                                        dvalues_1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, s2_1), 1)
                                        ' Assigning XData replaces only the data of the
                                        ' applications named in the buffer. This second assignment
                                        ' therefore adds the identifier-named entry without
                                        ' removing the "ElneVo" data set just above.
                                        link.XData = New ResultBuffer(dvalues_1)
                                        ' PROMJENA_DIMENZIJE_CIJEVI_U_UZDUZNOM_PRESJEKU receives
                                        ' the identifier, layer, new diameter, kind and wall
                                        ' thickness. It runs while this transaction is still open,
                                        ' before the commit.
                                        PROMJENA_DIMENZIJE_CIJEVI_U_UZDUZNOM_PRESJEKU(s2_1, link.Layer, s6_1, Lista_ID_OD_cijevi_f2(k_), Lista_debljina_stjenke_f2(k_))
                                    End If
                                End If
                            Next
                        End If
                    End If
                Next
            End If
            ' Line changes are committed before the label pass starts.
            myt_test.Commit()
            myt_test.Dispose()
        End Using
        '14.2.2019. - TXT
        Using myt_test As Transaction = db9.TransactionManager.StartTransaction
            Dim bt_test As BlockTable
            bt_test = DirectCast(myt_test.GetObject(db9.BlockTableId, OpenMode.ForRead), BlockTable)
            Dim ra_test As RegAppTable = myt_test.GetObject(db9.RegAppTableId, OpenMode.ForRead)
            ' The label pass registers "ElneVo" once, before selecting.
            If ra_test.Has("ElneVo") = False Then
                ra_test.UpgradeOpen()
                Dim ra_new As New RegAppTableRecord
                ra_new.Name = "ElneVo"
                ra_test.Add(ra_new)
                myt_test.AddNewlyCreatedDBObject(ra_new, True)
            End If
            Dim collection_test As New ObjectIdCollection
            Dim tv_test(4) As TypedValue
            ' Selects line and text entities carrying "ElneVo" data. Only texts whose values mark
            ' them as pipe labels of kind "DN" are changed.
            tv_test.SetValue(New TypedValue(DxfCode.Operator, "<or"), 0)
            tv_test.SetValue(New TypedValue(DxfCode.Start, "LINE"), 1)
            tv_test.SetValue(New TypedValue(DxfCode.Start, "Text,"), 2)
            tv_test.SetValue(New TypedValue(DxfCode.Operator, "or>"), 3)
            tv_test.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ElneVo"), 4)

            Dim sfilter_test As New SelectionFilter(tv_test)
            Dim ad_test12 As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim comResult_test As PromptSelectionResult = _
                ad_test12.SelectAll(sfilter_test)
            If comResult_test.Status = PromptStatus.OK Then

                Dim acSSet_test As SelectionSet = comResult_test.Value
                collection_test = New ObjectIdCollection(acSSet_test.GetObjectIds)

                For Each id_ As Object In collection_test
                    Dim kg As Integer
                    kg = 0
                    Dim nastavak_test As Entity = myt_test.GetObject(id_, OpenMode.ForWrite)
                    Dim rb_test As ResultBuffer = nastavak_test.GetXDataForApplication("ElneVo")
                    ' As in the first pass, an entity without "ElneVo" data ends the method with
                    ' the form hidden. The line changes already committed remain.
                    If rb_test Is Nothing Then
                        ra_test.Dispose()
                        myt_test.Dispose()
                        Exit Sub
                    End If

                    Dim xdata_stavke As ResultBufferEnumerator = rb_test.GetEnumerator()
                    While xdata_stavke.MoveNext()
                        Dim TV1 As TypedValue = xdata_stavke.Current
                        If kg = 1 Then s2_1 = TV1.Value.ToString
                        If kg = 2 Then s3_1 = TV1.Value.ToString
                        If kg = 3 Then s4_1 = TV1.Value.ToString
                        If kg = 4 Then s5_1 = TV1.Value.ToString
                        If kg = 5 Then s6_1 = TV1.Value.ToString
                        If kg = 6 Then s7_1 = TV1.Value.ToString
                        If kg = 7 Then s8_1 = TV1.Value.ToString
                        If kg = 8 Then s9_1 = TV1.Value.ToString
                        If kg = 9 Then s10_1 = TV1.Value.ToString
                        If kg = 10 Then s11_1 = TV1.Value.ToString
                        If kg = 11 Then s12_1 = TV1.Value.ToString
                        If kg = 12 Then s13_1 = TV1.Value.ToString
                        If kg = 13 Then s14_1 = TV1.Value.ToString
                        If kg = 14 Then s15_1 = TV1.Value.ToString
                        If kg = 15 Then s16_1 = TV1.Value.ToString
                        If kg = 16 Then s17_1 = TV1.Value.ToString
                        If kg = 17 Then s18_1 = TV1.Value.ToString
                        If kg = 18 Then s19_1 = TV1.Value.ToString
                        If kg = 19 Then s20_1 = TV1.Value.ToString
                        If kg = 20 Then s21_1 = TV1.Value.ToString
                        If kg = 21 Then s22_1 = TV1.Value.ToString
                        If kg = 22 Then s23_1 = TV1.Value.ToString
                        If kg = 23 Then s24_1 = TV1.Value.ToString
                        If kg = 24 Then s25_1 = TV1.Value.ToString
                        If kg = 25 Then s26_1 = TV1.Value.ToString
                        If kg = 26 Then s27_1 = TV1.Value.ToString
                        If kg = 27 Then s28_1 = TV1.Value.ToString
                        If kg = 28 Then s29_1 = TV1.Value.ToString
                        If kg = 29 Then s30_1 = TV1.Value.ToString
                        If kg = 30 Then s31_1 = TV1.Value.ToString
                        kg = kg + 1
                    End While
                    ' The same separator rewrite is applied to each label's values before they are
                    ' compared.
                    Dim m2 As Double
                    m2 = 0.6
                    If Mid(m2.ToString, 2, 1) = "." Then
                        s3_1 = s3_1.Replace(",", ".")
                        s4_1 = s4_1.Replace(",", ".")
                        s5_1 = s5_1.Replace(",", ".")
                        s6_1 = s6_1.Replace(",", ".")
                        s7_1 = s7_1.Replace(",", ".")
                        s8_1 = s8_1.Replace(",", ".")
                        s9_1 = s9_1.Replace(",", ".")
                        s10_1 = s10_1.Replace(",", ".")
                        s11_1 = s11_1.Replace(",", ".")
                        s12_1 = s12_1.Replace(",", ".")
                        s13_1 = s13_1.Replace(",", ".")
                        s14_1 = s14_1.Replace(",", ".")
                        s15_1 = s15_1.Replace(",", ".")
                        s16_1 = s16_1.Replace(",", ".")
                        s17_1 = s17_1.Replace(",", ".")
                        s18_1 = s18_1.Replace(",", ".")
                        s19_1 = s19_1.Replace(",", ".")
                        s20_1 = s20_1.Replace(",", ".")
                        s21_1 = s21_1.Replace(",", ".")
                        s22_1 = s22_1.Replace(",", ".")
                        s23_1 = s23_1.Replace(",", ".")
                        s24_1 = s24_1.Replace(",", ".")
                        s25_1 = s25_1.Replace(",", ".")
                        s26_1 = s26_1.Replace(",", ".")
                        s27_1 = s27_1.Replace(",", ".")
                        s28_1 = s28_1.Replace(",", ".")
                        s29_1 = s29_1.Replace(",", ".")
                        s30_1 = s30_1.Replace(",", ".")
                        s31_1 = s31_1.Replace(",", ".")
                    End If
                    If Mid(m2.ToString, 2, 1) = "," Then
                        s3_1 = s3_1.Replace(".", ",")
                        s4_1 = s4_1.Replace(".", ",")
                        s5_1 = s5_1.Replace(".", ",")
                        s6_1 = s6_1.Replace(".", ",")
                        s7_1 = s7_1.Replace(".", ",")
                        s8_1 = s8_1.Replace(".", ",")
                        s9_1 = s9_1.Replace(".", ",")
                        s10_1 = s10_1.Replace(".", ",")
                        s11_1 = s11_1.Replace(".", ",")
                        s12_1 = s12_1.Replace(".", ",")
                        s13_1 = s13_1.Replace(".", ",")
                        s14_1 = s14_1.Replace(".", ",")
                        s15_1 = s15_1.Replace(".", ",")
                        s16_1 = s16_1.Replace(".", ",")
                        s17_1 = s17_1.Replace(".", ",")
                        s18_1 = s18_1.Replace(".", ",")
                        s19_1 = s19_1.Replace(".", ",")
                        s20_1 = s20_1.Replace(".", ",")
                        s21_1 = s21_1.Replace(".", ",")
                        s22_1 = s22_1.Replace(".", ",")
                        s23_1 = s23_1.Replace(".", ",")
                        s24_1 = s24_1.Replace(".", ",")
                        s25_1 = s25_1.Replace(".", ",")
                        s26_1 = s26_1.Replace(".", ",")
                        s27_1 = s27_1.Replace(".", ",")
                        s28_1 = s28_1.Replace(".", ",")
                        s29_1 = s29_1.Replace(".", ",")
                        s30_1 = s30_1.Replace(".", ",")
                        s31_1 = s31_1.Replace(".", ",")
                    End If
                    ' Labels are texts whose data mark them as "TEKST CIJEVI" with kind "DN".
                    ' Their text becomes "DN" plus the diameter, computed as for the pipe lines,
                    ' for example "DN315". Lines in the selection carry "CIJEV" and pass through
                    ' unchanged.
                    If s3_1 = "TEKST CIJEVI" Then
                        For k_ = 0 To DataGridView1.Rows.Count - 1
                            If Not DataGridView1.Rows(k_).Cells(23).Value = "" Then
                                If s2_1 = Lista_Oib_cijevi_f2(k_) Then
                                    If s4_1 = "DN" Then
                                        If Lista_ID_OD_cijevi_f2(k_) = "ID" Then
                                            s6_1 = DataGridView1.Rows(k_).Cells(23).Value
                                        Else
                                            s6_1 = (CDbl(DataGridView1.Rows(k_).Cells(23).Value) + 2 * CDbl(Lista_debljina_stjenke_f2(k_))).ToString
                                        End If
                                        ' Only DBText entities have their text replaced; other
                                        ' entity types that match the data are left as they are.
                                        If TypeOf nastavak_test Is DBText Then
                                            Dim dbtekst_parametar As DBText = CType(nastavak_test, DBText)
                                            dbtekst_parametar.TextString = "DN" & s6_1
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
                Next
            End If
            myt_test.Commit()
            myt_test.Dispose()
        End Using
        ' The form is shown again, so the table can still be drawn or the form closed.
        Me.Show()
    End Sub

    ''' <summary>
    ''' Applies translated captions each time the form is shown. The form title and Button2 share
    ''' entry 55.
    ''' </summary>
    Private Sub Form2_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Me.Text = Lista_Prijevod_Hidraulika(55)
        Button1.Text = Lista_Prijevod_Hidraulika(16)
        Button2.Text = Lista_Prijevod_Hidraulika(55)
        Button3.Text = Lista_Prijevod_Hidraulika(56)
        ' Grid column c (0–30) takes translation entry 58 + c; column 31 takes entry 57.
        DataGridView1.Columns(0).HeaderText = Lista_Prijevod_Hidraulika(58)
        DataGridView1.Columns(1).HeaderText = Lista_Prijevod_Hidraulika(59)
        DataGridView1.Columns(2).HeaderText = Lista_Prijevod_Hidraulika(60)
        DataGridView1.Columns(3).HeaderText = Lista_Prijevod_Hidraulika(61)
        DataGridView1.Columns(4).HeaderText = Lista_Prijevod_Hidraulika(62)
        DataGridView1.Columns(5).HeaderText = Lista_Prijevod_Hidraulika(63)
        DataGridView1.Columns(6).HeaderText = Lista_Prijevod_Hidraulika(64)
        DataGridView1.Columns(7).HeaderText = Lista_Prijevod_Hidraulika(65)
        DataGridView1.Columns(8).HeaderText = Lista_Prijevod_Hidraulika(66)
        DataGridView1.Columns(9).HeaderText = Lista_Prijevod_Hidraulika(67)
        DataGridView1.Columns(10).HeaderText = Lista_Prijevod_Hidraulika(68)
        DataGridView1.Columns(11).HeaderText = Lista_Prijevod_Hidraulika(69)
        DataGridView1.Columns(12).HeaderText = Lista_Prijevod_Hidraulika(70)
        DataGridView1.Columns(13).HeaderText = Lista_Prijevod_Hidraulika(71)
        DataGridView1.Columns(14).HeaderText = Lista_Prijevod_Hidraulika(72)
        DataGridView1.Columns(15).HeaderText = Lista_Prijevod_Hidraulika(73)
        DataGridView1.Columns(16).HeaderText = Lista_Prijevod_Hidraulika(74)
        DataGridView1.Columns(17).HeaderText = Lista_Prijevod_Hidraulika(75)
        DataGridView1.Columns(18).HeaderText = Lista_Prijevod_Hidraulika(76)
        DataGridView1.Columns(19).HeaderText = Lista_Prijevod_Hidraulika(77)
        DataGridView1.Columns(20).HeaderText = Lista_Prijevod_Hidraulika(78)
        DataGridView1.Columns(21).HeaderText = Lista_Prijevod_Hidraulika(79)
        DataGridView1.Columns(22).HeaderText = Lista_Prijevod_Hidraulika(80)
        DataGridView1.Columns(23).HeaderText = Lista_Prijevod_Hidraulika(81)
        DataGridView1.Columns(24).HeaderText = Lista_Prijevod_Hidraulika(82)
        DataGridView1.Columns(25).HeaderText = Lista_Prijevod_Hidraulika(83)
        DataGridView1.Columns(26).HeaderText = Lista_Prijevod_Hidraulika(84)
        DataGridView1.Columns(27).HeaderText = Lista_Prijevod_Hidraulika(85)
        DataGridView1.Columns(28).HeaderText = Lista_Prijevod_Hidraulika(86)
        DataGridView1.Columns(29).HeaderText = Lista_Prijevod_Hidraulika(87)
        DataGridView1.Columns(30).HeaderText = Lista_Prijevod_Hidraulika(88)
        DataGridView1.Columns(31).HeaderText = Lista_Prijevod_Hidraulika(57)

        Dim u_1 As Screen
        ' Centres the form on the screen named in screen_device. Half the working area minus half
        ' the form size is added to that screen's bounds origin, so a 1920 × 1040 working area and
        ' a 1200 × 800 form give an offset of 360, 120. With no matching screen the position is
        ' left unchanged.
        For Each u_1 In Screen.AllScreens
            If u_1.DeviceName = screen_device Then
                Me.StartPosition = FormStartPosition.Manual
                Dim posY = CInt((u_1.WorkingArea.Height / 2 - Me.Height / 2))
                Dim posX = CInt((u_1.WorkingArea.Width / 2 - Me.Width / 2))
                Me.Location = u_1.Bounds.Location + New Point(posX, posY)
                Exit For
            End If
        Next
        ' Hiding the control box removes the title-bar close button, so the form's own buttons are
        ' the way out.
        Me.ControlBox = False
    End Sub
End Class
