Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports PriviTra

''' <summary>Step 3 (Form2): the table, drawing it and writing the profiles back.</summary>
Public Class KorakTriTests

    ''' <summary>Runs the wizard from the command to step 3 with step 1's inputs set by postavi.</summary>
    Shared Function TreciKorak(Optional postavi As Action(Of Form_pos) = Nothing) As Form2
        KomandaTests.PokreniKomandu()
        Dim p = Module1_h.frm_HP
        p.RadioButton2.Checked = True
        p.RadioButton4.Checked = True
        p.CheckBox1.Checked = False
        p.RadioButton1.Checked = True
        p.NumericUpDown2.Value = 1
        p.NumericUpDown3.Value = 180
        p.NumericUpDown5.Value = 1000
        p.NumericUpDown10.Value = 20
        p.NumericUpDown12.Value = 1
        postavi?.Invoke(p)
        p.Button2.PerformClick()
        Module1_h.frm_H.Button2.PerformClick()
        Return Application.OpenForms.OfType(Of Form2)().Single()
    End Function

    Shared Function Broj(f As Form2, red As Integer, stupac As Integer) As Double
        Return CDbl(f.DataGridView1.Rows(red).Cells(stupac).Value)
    End Function

    ' Rows: 0 Kanal_2 C3 (RO-2 – RO-4), 1 its total, 2 empty, 3 Kanal_1 C2 (RO-2 – RO-3),
    ' 4 Kanal_1 C1 (RO-1 – RO-2), 5 its total. Areas: C1 2 ha, C2 and C3 1 ha each, 4 ha in all.
    Const C3 = 0, C2 = 3, C1 = 4

    ''' <summary>The table in population mode (1000 inhabitants, 180 l/st/dan, 20 % extraneous water,
    ''' computed peak coefficient 11.5 / 1000^0.2 = 2.8887), figures worked out by hand.</summary>
    <Fact>
    Sub Tablica_BrojStanovnika_RacunaStupce()
        DvaKanala()
        Dim f = TreciKorak()
        Try
            Assert.Equal({"Kanal_1", "RO-1", "RO-2", "50"}, Enumerable.Range(0, 4).Select(Function(c) f.DataGridView1.Rows(C1).Cells(c).Value.ToString()).ToArray())
            ' C1: 2 of 4 ha = 500 inhabitants; 500·180/86400 = 1.0417 l/s; ·2.8887 = 3.0092;
            ' 20 % of the mean flow = 0.2083; industry 0.5 l/s over 250 = 0.002, coefficient 1;
            ' concentrated 2.5; tributary Kanal_2 (C3: 1.5044 + 0.1042) = 1.6086.
            Dim ocekivano = {500, 1.0417, 2.8887, 3.0092, 0.2, 0.2083, 0.5, 250, 0.002, 1, 0.002}
            Dim stupci = {4, 6, 7, 8, 10, 11, 12, 13, 14, 15, 16}
            For s = 0 To stupci.Length - 1
                Assert.Equal(ocekivano(s), Broj(f, C1, stupci(s)), 4)
            Next
            Assert.Equal(2.5, Broj(f, C1, 19), 4)
            Assert.Equal("Kanal_2", f.DataGridView1.Rows(C1).Cells(17).Value)
            Assert.Equal(2.5 + 1.6086, Broj(f, C1, 18), 4)
            Assert.Equal(1.6086, Broj(f, C3, 20), 4)
            Assert.Equal(3.0092 + 0.2083 + 0.002 + 2.5 + 1.6086, Broj(f, C1, 20), 4)
            ' Running total down channel 1: C2 (1.6086), then C1.
            Assert.Equal(1.6086, Broj(f, C2, 21), 4)
            Assert.Equal(1.6086 + 7.3281, Broj(f, C1, 21), 4)
            ' Full-pipe Prandtl-Colebrook for 250 mm at 5 %, k = 1 mm, ν = 1.31e-6:
            ' v = -2·√(2gDJ)·log10(2.51ν/(D√(2gDJ)) + k/(3.71D)) = 2.929 m/s, Q = v·πD²/4 = 143.78 l/s.
            Assert.InRange(Broj(f, C1, 25), 2.927, 2.931)
            Assert.InRange(Broj(f, C1, 24), 143.68, 143.88)
            Assert.Equal(250, Broj(f, C1, 23))
            Assert.False(f.Button3.Visible)
        Finally
            f.Close()
        End Try
    End Sub

    ''' <summary>The table in density mode (40 st/ha) with extraneous water per hectare (0.05 l/s/ha).</summary>
    <Fact>
    Sub Tablica_GustocaNaseljenosti_RacunaStupce()
        DvaKanala()
        Dim f = TreciKorak(Sub(p)
                               p.RadioButton3.Checked = True
                               p.NumericUpDown1.Value = 40
                               p.RadioButton5.Checked = True
                               p.NumericUpDown4.Value = 0.05D
                           End Sub)
        Try
            ' C3, 1 ha: 40 inhabitants; 1·40·180/86400 = 0.0833 l/s; peak coefficient
            ' 1.5 + 2.5/√(40·4·180/86400) = 5.8301; extraneous water 1 ha · 0.05 = 0.05 l/s.
            Assert.Equal(40, Broj(f, C3, 4), 4)
            Assert.Equal(0.0833, Broj(f, C3, 6), 4)
            Assert.Equal(5.8301, Broj(f, C3, 7), 4)
            Assert.Equal(0.05, Broj(f, C3, 10), 4)
            Assert.Equal(0.05, Broj(f, C3, 11), 4)
        Finally
            f.Close()
        End Try
    End Sub

    ''' <summary>Three levels: Kanal_3 hangs under Kanal_2 at RO-3, Kanal_2 under Kanal_1 at RO-2.</summary>
    <Fact>
    Sub Tablica_TriRazine_PritokDolaziDoKorijena()
        NoviCrtez()
        Registar("1;2;3")
        Kanal("1", "R1;C1;R2")
        Kanal("2", "R2;C2;R3")
        Kanal("3", "R3;C3;R4")
        Okno("R1", "RO-1", "1", 0, 0)
        Okno("R2", "RO-2", "1", 50, 0)
        Okno("R3", "RO-3", "2", 50, 40)
        Okno("R4", "RO-4", "3", 90, 40)
        Cijev("C1", "1", New Point3d(0, 0, 0), New Point3d(50, 0, 0), "PVC", "250", "5", POVRSINA_1HA)
        Cijev("C2", "2", New Point3d(50, 40, 0), New Point3d(50, 0, 0), "PVC", "250", "5", POVRSINA_1HA)
        Cijev("C3", "3", New Point3d(90, 40, 0), New Point3d(50, 40, 0), "PVC", "250", "5", POVRSINA_1HA)
        Dim f = TreciKorak()
        Try
            ' Rows: 0 Kanal_3 C3, 1 its total, 3 Kanal_2 C2, 4 its total, 6 Kanal_1 C1, 7 its total.
            ' Each pipe drains 1 of 3 ha: 333.3 inhabitants, 2.0059 + 0.1389 = 2.1448 l/s.
            Assert.Equal(2.1448, Broj(f, 1, 20), 4)
            Assert.Equal("Kanal_3", f.DataGridView1.Rows(3).Cells(17).Value)
            Assert.Equal(2.1448, Broj(f, 3, 18), 4)
            Assert.Equal(2 * 2.1448, Broj(f, 4, 20), 4)
            Assert.Equal("Kanal_2", f.DataGridView1.Rows(6).Cells(17).Value)
            Assert.Equal(2 * 2.1448, Broj(f, 6, 18), 4)
            Assert.Equal(3 * 2.1448, Broj(f, 7, 20), 4)
        Finally
            f.Close()
        End Try
    End Sub

    ''' <summary>Automatic sizing (minimum 160 mm, 70 % fill): an OD pipe takes the listed size
    ''' less two walls, a pipe whose flow does not fit is enlarged, and a material with no size
    ''' table gives the warning and turns sizing off.</summary>
    <Fact>
    Sub AutomatskoDimenzioniranje_Grane()
        ' C2 carries 100 l/s more: PVC 200 at 5 % holds only 79.5 l/s full, so it goes to 250.
        DvaKanala("BETON", "0;0;0;Asfalt;0.9;1;0;Trava;0.4;0;0;Krov;1;0;0;;100;0")
        Dim f As Form2 = Nothing
        Dim poruke = UzPoruke(Sub() f = TreciKorak(Sub(p)
                                                       p.CheckBox1.Checked = True
                                                       p.NumericUpDown8.Value = 160
                                                       p.NumericUpDown9.Value = 70
                                                   End Sub))
        Try
            Assert.Equal(160 - 2 * 6.2, Broj(f, C3, 23), 4)
            Assert.Equal(250, Broj(f, C2, 23))
            Assert.Equal(250, Broj(f, C1, 23))
            Dim poruka = poruke.Single()
            For Each dio In {Module1_h.Lista_Prijevod_Hidraulika(99), Module1_h.Lista_Prijevod_Hidraulika(100) & "201 mm !", Module1_h.Lista_Prijevod_Hidraulika(101) & "RO-1 - RO-2"}
                Assert.Contains(dio, poruka)
            Next
            Assert.Equal(0, Module1_h.KORISITI_AUTOMATSKO_DIMENZIONIRANJE)
            Assert.True(f.Button3.Visible)
        Finally
            f.Close()
        End Try
    End Sub

    ''' <summary>The table drawn at a point typed on the command line.</summary>
    <Fact>
    Sub Button2_CrtaTablicuUTocki()
        DvaKanala()
        Dim f = TreciKorak()
        Dim prije = ModelSpace().Count
        Console.SetIn(New IO.StringReader("10,20" & vbLf))
        f.Button2.PerformClick()
        Dim novi = ModelSpace().Skip(prije).ToList()
        Dim tekstovi = novi.OfType(Of DBText)().ToList()
        Assert.Contains(novi.OfType(Of Line)(), Function(l) l.StartPoint.X = 10 AndAlso l.StartPoint.Y = 20 AndAlso l.EndPoint.X = 52 AndAlso l.EndPoint.Y = 20)
        ' The first column's header starts 2.5 right of and 0.5 below the point, its first line 0.35 lower.
        Assert.Contains(tekstovi, Function(t) t.TextString = Module1_h.Lista_Prijevod_Hidraulika(103) AndAlso Math.Round(t.AlignmentPoint.X, 4) = 13.1 AndAlso Math.Round(t.AlignmentPoint.Y, 4) = 19.15)
        For Each sadrzaj In {Module1_h.Lista_Prijevod_Hidraulika(231), Module1_h.Lista_Prijevod_Hidraulika(232) & "1 / 1", Module1_h.Lista_Prijevod_Hidraulika(233), "Kanal_2", "RO-4", Module1_h.Lista_Prijevod_Hidraulika(98)}
            Assert.Contains(tekstovi, Function(t) t.TextString = sadrzaj)
        Next
        Assert.True(f.IsDisposed)
    End Sub

    <Fact>
    Sub Button2_OdustajanjeNeCrtaNista()
        DvaKanala()
        Dim f = TreciKorak()
        Dim prije = ModelSpace().Count
        Console.SetIn(New IO.StringReader(""))
        f.Button2.PerformClick()
        Assert.Equal(prije, ModelSpace().Count)
        Assert.True(f.IsDisposed)
    End Sub

    Shared Function Linija(skrac As String, y As Double, Optional dn As String = "250", Optional idod As String = "ID", Optional stjenka As String = "7.3") As Line
        Dim l As New Line(New Point3d(0, y, 0), New Point3d(50, y - 0.5, 0)) With {.Layer = "ESS_KANAL_1"}
        Dodaj(l, {"ESS_KANAL_1_P", "C1", skrac, dn, idod, stjenka, "0"})
        Return l
    End Function

    ''' <summary>The sized profiles written back to the pipe, its label and its long section.</summary>
    <Fact>
    Sub Button3_ZapisujeProfileUCrtez()
        DvaKanala()
        Dim glc = Linija("GLC", -1), glc1 = Linija("GLC1", -2), dlc = Linija("DLC", -3), dlc1 = Linija("DLC1", -4), debs = Linija("DEBS", -5)
        Dim tdn = Tekst("DN250", {"ESS_KANAL_1_P", "C1", "TDN"})
        Dim oznaka = Tekst("DN250", {"ElneVo", "C1", "TEKST CIJEVI", "DN"})
        For Each oznakaOkna In {"R1", "R2"}
            Dodaj(New BlockReference(New Point3d(0, 0, 0), "ESSO_KT") With {.Layer = "ESS_KANAL_1"}, {"ESS_KANAL_1_P", oznakaOkna}, {oznakaOkna, oznakaOkna})
        Next
        Dim dubinaR1 = Tekst("0.00", {"ESS_KANAL_1_P", "R1", "TDID"}, {"R1", "R1"})
        Dim dubinaR2 = Tekst("0.00", {"ESS_KANAL_1_P", "R2", "TDIL"}, {"R2", "R2"})
        Dim f = TreciKorak(Sub(p)
                               p.CheckBox1.Checked = True
                               p.NumericUpDown8.Value = 160
                           End Sub)
        ' C1 (PVC, ID, 250 with a 7.3 wall, 8.9 l/s) fits PVC 200 with a 5.9 wall.
        Assert.Equal(200, Broj(f, C1, 23))
        f.Button3.PerformClick()
        f.Close()

        Dim cijev = ModelSpace().OfType(Of Line)().Single(Function(l) l.GetXDataForApplication("C1") IsNot Nothing)
        Dim polja = cijev.GetXDataForApplication("ElneVo").AsArray()
        Assert.Equal({"C1", "CIJEV", "200", "5.9", "ID"}, {polja(1).Value, polja(2).Value, polja(5).Value, polja(29).Value, polja(30).Value})
        Assert.Equal(POVRSINE_C1, polja(25).Value)
        Assert.Equal("DN200", oznaka.TextString)
        Assert.Equal("DN200", tdn.TextString)
        ' GLC: inner top, 200 − 250 = −0.05. GLC1: outer top, (200 + 5.9) − (250 + 7.3) = −0.0514.
        ' DLC: the invert stays. DLC1 and DEBS: down by the wall change, 5.9 − 7.3 → up 0.0014.
        Assert.Equal(-1.05, glc.StartPoint.Y, 6)
        Assert.Equal(-2.0514, glc1.StartPoint.Y, 6)
        Assert.Equal(-3.0, dlc.StartPoint.Y, 6)
        Assert.Equal("200", dlc.GetXDataForApplication("ESS_KANAL_1_P").AsArray()(3).Value)
        Assert.Equal(-3.9986, dlc1.StartPoint.Y, 6)
        Assert.Equal(-4.9986, debs.StartPoint.Y, 6)
        Assert.Equal(-5.4986, debs.EndPoint.Y, 6)
        ' DEBS rewrites the trench depths: R2 after the pipe from its end, R1 before it from its start.
        Assert.Equal(Format(5.4986, "0.00"), dubinaR2.TextString)
        Assert.Equal(Format(4.9986, "0.00"), dubinaR1.TextString)
    End Sub

    ''' <summary>The long-section shift rules for an outer (OD) size and for lines stored without
    ''' the ID/OD flag, which count as an inner size with no wall.</summary>
    <Fact>
    Sub UzduzniPresjek_PomakPremaVanjskomProfiluIBezOznake()
        NoviCrtez()
        Dim glc = Linija("GLC", -1, "315", "OD", "15")
        Dim glc1 = Linija("GLC1", -2, "315", "OD", "15")
        Dim glcBez = Linija("GLC", -3, "300", "-", "5")
        Dim dlc1Bez = Linija("DLC1", -4, "300", "-", "5")
        Dim tdn = Tekst("DN315", {"ESS_KANAL_1_P", "C1", "TDN"})
        Module1_h.PROMJENA_DIMENZIJE_CIJEVI_U_UZDUZNOM_PRESJEKU("C1", "ESS_KANAL_1", "250", "OD", "10")
        ' GLC: (250 − 2·10) − (315 − 2·15) = −55 mm. GLC1: (250 − 10) − (315 − 15) = −60 mm.
        ' No flag: 300 is taken as inner, so (250 − 20) − 300 = −70 mm, and DLC1 moves down by
        ' the whole new wall, 10 mm.
        Assert.Equal(-1.055, glc.StartPoint.Y, 6)
        Assert.Equal(-2.06, glc1.StartPoint.Y, 6)
        Assert.Equal(-3.07, glcBez.StartPoint.Y, 6)
        Assert.Equal(-4.01, dlc1Bez.StartPoint.Y, 6)
        Assert.Equal({"250", "OD", "10"}, glcBez.GetXDataForApplication("ESS_KANAL_1_P").AsArray().Skip(3).Take(3).Select(Function(v) v.Value).ToArray())
        Assert.Equal("DN250", tdn.TextString)
    End Sub

    ''' <summary>The neighbours of an element in a channel's path, and a flipped channel's lists.</summary>
    <Fact>
    Sub SusjediUKanaluIObrnutiKanal()
        NoviCrtez()
        Kanal("1", "R1;C1;R2;C2;R3")
        Assert.Equal({"R2", "0ElneVo0", "R1", "0ElneVo0"}, {Module1_h.oib_cijevi_poslije("C1", "1"), Module1_h.oib_cijevi_poslije("R3", "1"),
                                                        Module1_h.oib_cijevi_prije("C1", "1"), Module1_h.oib_cijevi_prije("R1", "1")})
        Assert.Equal("R1;C1;R2;C2;R3", Module1_h.oibovi_postojeceg_kanala("1"))
        Assert.Equal("R3;C2;R2;C1;R1", Module1_h.oibovi_postojeceg_kanala_obrnuto("1"))
        Postavke("1", "Kanal_1", "1")
        Assert.Equal("1", Module1_h.UTVRDIVANJE_FLIP_KANALA("1"))
        Assert.Equal("R3;C2;R2;C1;R1", Module1_h.oibovi_postojeceg_kanala("1"))
        Assert.Equal("R1;C1;R2;C2;R3", Module1_h.oibovi_postojeceg_kanala_obrnuto("1"))
        Assert.Equal("C2", Module1_h.oib_selektirane_cijevi("1", "1"))
    End Sub

End Class
