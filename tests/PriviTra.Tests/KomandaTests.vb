Imports PriviTra

''' <summary>The command as AutoCAD runs it, and step 1.</summary>
Public Class KomandaTests

    ''' <summary>Runs the HIDRAULIKA command, found by its CommandMethod name as the loader finds it.</summary>
    Shared Sub PokreniKomandu()
        ' The command method is invoked on a new instance of its declaring type with no arguments,
        ' and DoEvents then lets pending window messages run so the form the command showed is
        ' settled before the assertions read it.
        Dim komanda = Loader.FindCommand(GetType(Komanda_Hidraulika).Assembly, "HIDRAULIKA")
        komanda.Invoke(Activator.CreateInstance(komanda.DeclaringType), Nothing)
        Application.DoEvents()
    End Sub

    <Fact>
    Sub Komanda_PrikazujePrviKorakSPrijevodom()
        NoviCrtez()
        ' The command loads the translations itself.
        Module1_h.Lista_Prijevod_Hidraulika.Clear()
        PokreniKomandu()
        Dim f = Module1_h.frm_HP
        Assert.True(f.Visible)
        Assert.Equal(478, Module1_h.Lista_Prijevod_Hidraulika.Count)
        Assert.Equal("HIDRAULIKA I RELACIJE (1/3)", Module1_h.Lista_Prijevod_Hidraulika(22))
        Assert.Equal({Module1_h.Lista_Prijevod_Hidraulika(22), "Zatvori", "Dalje >>"}, {f.Text, f.Button1.Text, f.Button2.Text})
        f.Button1.PerformClick()
        Assert.False(f.Visible)
    End Sub

    <Fact>
    Sub PrviKorak_GustocaNaseljenosti_SpremaUlazeIOtvaraDrugiKorak()
        DvaKanala()
        PokreniKomandu()
        Dim f = Module1_h.frm_HP
        ' RadioButton3 chooses population density, which enables NumericUpDown1 and disables
        ' NumericUpDown5, so BROJ_STAN_IDENT is expected to be 0; RadioButton4 sets
        ' POSTOTAK_TUDE_VODE_IDENT to 1.
        f.RadioButton3.Checked = True
        f.RadioButton4.Checked = True
        Assert.True(f.NumericUpDown1.Enabled)
        Assert.False(f.NumericUpDown5.Enabled)
        f.NumericUpDown1.Value = 40
        f.NumericUpDown3.Value = 150
        f.NumericUpDown8.Value = 250
        f.CheckBox1.Checked = True
        f.Button2.PerformClick()
        Try
            Assert.Equal(0, Module1_h.BROJ_STAN_IDENT)
            Assert.Equal(1, Module1_h.POSTOTAK_TUDE_VODE_IDENT)
            Assert.Equal(40.0, Module1_h.H_GUSTOCA_ST)
            Assert.Equal(150.0, Module1_h.H_SPEC_POTROSNJA)
            Assert.Equal(250.0, Module1_h.MINIMALNI_PROFIL_CIJEVI)
            Assert.Equal(1, Module1_h.KORISITI_AUTOMATSKO_DIMENZIONIRANJE)
            Assert.False(f.Visible)
            Assert.True(Module1_h.frm_H.Visible)
        Finally
            ' frm_HP and frm_H are shared module state that later tests reuse, so step 1's default
            ' choices are put back here.
            Module1_h.frm_H.Hide()
            f.RadioButton2.Checked = True
            f.CheckBox1.Checked = False
        End Try
    End Sub

End Class
