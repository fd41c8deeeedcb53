Imports Autodesk.AutoCAD.DatabaseServices
Imports PriviTra

''' <summary>Job 3: step 2 read from the drawing by puni_formu1.</summary>
Public Class KorakDvaTests

    <Fact>
    Sub PuniFormu1_CitaKanaleOknaICijevi()
        DvaKanala()
        Module1_h.puni_formu1()
        Dim f = Module1_h.frm_H

        For Each tree In {f.TreeView1, f.TreeView2}
            Assert.Equal(1, tree.Nodes.Count)
            Assert.Equal("Kanal_1", tree.Nodes(0).Text)
            Assert.Equal({"Kanal_2"}, tree.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray())
        Next
        Assert.Equal({"1", "Kanal_1", "Mjesoviti"}, {f.TextBox1.Text, f.TextBox2.Text, f.TextBox3.Text})
        Assert.Equal(2, f.ListView1.Items.Count)
        Assert.Equal({"1", "RO-1", "RO-2"}, f.ListView1.Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text).ToArray())
        Assert.Equal({"2", "RO-2", "RO-3"}, f.ListView1.Items(1).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text).ToArray())
        Assert.Equal(Drawing.Color.Orange, f.ListView1.Items(0).SubItems(0).BackColor)
        Assert.Equal("1", f.TextBox4.Text)
        Assert.Equal("C1", f.Label31.Text)
        Assert.Equal(250D, f.NumericUpDown4.Value)
        Assert.Equal(0.5D, f.NumericUpDown5.Value)
        Assert.Equal(1.25D, f.NumericUpDown12.Value)
        Assert.Equal("Trava", f.ComboBox2.Text)
        Assert.Equal(0.25D, f.NumericUpDown14.Value)
        Assert.Equal("napomena", f.TextBox5.Text)
        Assert.Equal(2.5D, f.NumericUpDown15.Value)
        ' The channels had no settings, so ispuni_LISTE_kanalima stored the defaults on ESS_RO.
        Assert.Equal(2, ModelSpace().Where(Function(e) e.Layer = "ESS_RO").Count())
    End Sub

    <Fact>
    Sub PuniFormu1_NeispravanPutKanala_UpozoravaINeMijenjaCrtez()
        NoviCrtez()
        Registar("1")
        Kanal("1", "R1;R2;C1")
        Postavke("1", "Kanal_1", "0")
        Okno("R1", "RO-1", "1", 0, 0)
        Okno("R2", "RO-2", "1", 50, 0)
        Dim prije = ModelSpace().Count
        Dim poruka As String = Nothing
        Using zatvori As New Timer With {.Interval = 200}
            AddHandler zatvori.Tick, Sub()
                                         For Each okvir As Form In Application.OpenForms.Cast(Of Form).ToList()
                                             If okvir.Text = "ElneVo - Upozorenje" Then
                                                 ' Mono's message box keeps its text in a field, not in a control.
                                                 poruka = String.Join("|", okvir.GetType().GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Select(Function(p) TryCast(p.GetValue(okvir), String)))
                                                 okvir.Close()
                                             End If
                                         Next
                                     End Sub
            zatvori.Start()
            Module1_h.puni_formu1()
        End Using

        Assert.Contains("T4771", poruka)
        Assert.Equal(0, Module1_h.frm_H.TreeView1.Nodes.Count)
        Assert.Equal(prije, ModelSpace().Count)
    End Sub

End Class
