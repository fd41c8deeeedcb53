Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports PriviTra

''' <summary>Step 2 read from the drawing by puni_formu1.</summary>
Public Class KorakDvaTests

    <Fact>
    Sub PuniFormu1_CitaKanaleOknaICijevi()
        DvaKanala()
        ' puni_formu1 fills step 2 (frm_H) straight from the drawing, without going through the
        ' command or step 1.
        Module1_h.puni_formu1()
        Dim f = Module1_h.frm_H

        ' Both trees hold the same hierarchy: Kanal_2, whose path starts at RO-2 on channel 1,
        ' sits as the only child of Kanal_1.
        For Each tree In {f.TreeView1, f.TreeView2}
            Assert.Equal(1, tree.Nodes.Count)
            Assert.Equal("Kanal_1", tree.Nodes(0).Text)
            Assert.Equal({"Kanal_2"}, tree.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray())
        Next
        Assert.Equal({"1", "Kanal_1", "Mjesoviti"}, {f.TextBox1.Text, f.TextBox2.Text, f.TextBox3.Text})
        Assert.Equal(2, f.ListView1.Items.Count)
        ' Each row holds the pipe's ordinal and the names of the manholes before and after it,
        ' taken from the path R1;C1;R2;C2;R3.
        Assert.Equal({"1", "RO-1", "RO-2"}, f.ListView1.Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text).ToArray())
        Assert.Equal({"2", "RO-2", "RO-3"}, f.ListView1.Items(1).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text).ToArray())
        ' The first pipe is chosen by default: it is coloured orange, and its ordinal and id fill
        ' TextBox4 and Label31.
        Assert.Equal(Drawing.Color.Orange, f.ListView1.Items(0).SubItems(0).BackColor)
        Assert.Equal("1", f.TextBox4.Text)
        Assert.Equal("C1", f.Label31.Text)
        ' Fields of POVRSINE_C1 split on ";" land as follows: 1 is 250, 2 is 0.5, 5 is 1.25, 7 is
        ' Trava, 13 is 0.25, 15 is napomena and 16 is 2.5.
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
    Sub PuniFormu1_NeispravanPutKanala_UpozoravaIStajeNaNjemu()
        NoviCrtez()
        Registar("1;2")
        Kanal("1", "R1;C1;R2")
        ' The path of channel 2 puts two manholes side by side and ends on a pipe, which triggers
        ' the warning checked below.
        Kanal("2", "R2;R3;C2")
        Okno("R1", "RO-1", "1", 0, 0)
        Okno("R2", "RO-2", "1", 50, 0)
        Dim poruke = UzPoruke(Sub() Module1_h.puni_formu1())

        ' The warning is translation 477 followed by the channel number; UzPoruke closes the box
        ' so the call can return.
        Assert.Contains(Module1_h.Lista_Prijevod_Hidraulika(477) & "2", poruke.Single())
        ' Only channel 1, read before the bad channel 2, stands in the trees.
        For Each tree In {Module1_h.frm_H.TreeView1, Module1_h.frm_H.TreeView2}
            Assert.Equal({"Kanal_1"}, tree.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray())
            Assert.Empty(tree.Nodes(0).Nodes)
        Next
    End Sub

    ''' <summary>A root channel drawn with two circles is read twice; the channels listed
    ''' before its child still reach the trees.</summary>
    <Fact>
    Sub PuniFormu1_KorijenDvaPuta_UnukOstajeUStablu()
        NoviCrtez()
        ' The register lists 3 before 2, and channel 1 is drawn twice, so this checks that the
        ' grandchild still ends up under Kanal_2.
        Registar("1;3;2")
        Kanal("1", "R1;C1;R2")
        Kanal("1", "R1;C1;R2")
        Kanal("2", "R2;C2;R3")
        Kanal("3", "R3;C3;R4")
        Okno("R1", "RO-1", "1", 0, 0)
        Okno("R2", "RO-2", "1", 50, 0)
        Okno("R3", "RO-3", "2", 50, 40)
        Okno("R4", "RO-4", "3", 90, 40)
        Module1_h.puni_formu1()

        For Each tree In {Module1_h.frm_H.TreeView1, Module1_h.frm_H.TreeView2}
            ' Find with searchAllChildren set to True looks at every depth, so Kanal_3 is found
            ' wherever it was put.
            Assert.Equal("Kanal_2", tree.Nodes.Find("Kanal_3", True).First().Parent.Text)
        Next
    End Sub

    Private Shared Function Markeri() As List(Of Polyline)
        ' Pipe markers are the model-space polylines that carry XData for the application
        ' ElneVo_DIONICA.
        Return ModelSpace().OfType(Of Polyline)().Where(Function(p) p.GetXDataForApplication("ElneVo_DIONICA") IsNot Nothing).ToList()
    End Function

    ''' <summary>Choosing a pipe marks it, and only it, in the drawing; choosing another channel
    ''' and going back remove the marker.</summary>
    <Fact>
    Sub OdabirCijevi_OznacavaSamoNju()
        DvaKanala()
        Module1_h.puni_formu1()
        Dim f = Module1_h.frm_H
        f.Show()
        Try
            f.ListView1.Items(0).Selected = True
            ' Choosing C1 and then C2 leaves exactly one marker, running along C2 from (50,0) to
            ' (100,0).
            f.ListView1.Items(1).Selected = True
            Assert.Equal("2", f.TextBox4.Text)
            Assert.Equal("C2", f.Label31.Text)
            Assert.Equal(Drawing.Color.Orange, f.ListView1.Items(1).SubItems(0).BackColor)
            Dim marker = Markeri().Single()
            Assert.Equal({50.0, 0, 100, 0}, {marker.GetPoint2dAt(0).X, marker.GetPoint2dAt(0).Y, marker.GetPoint2dAt(1).X, marker.GetPoint2dAt(1).Y})
            ' Choosing the Kanal_2 node removes the marker, and choosing its pipe adds a single
            ' one back.
            f.TreeView1.SelectedNode = f.TreeView1.Nodes(0).Nodes(0)
            Assert.Empty(Markeri())
            f.ListView1.Items(0).Selected = True
            Assert.Single(Markeri())
        Finally
            ' Button1 is clicked in Finally so the marker is removed even when an assertion fails;
            ' step 1's form is then hidden for later tests.
            f.Button1.PerformClick()
        End Try
        Assert.Empty(Markeri())
        Module1_h.frm_HP.Hide()
    End Sub

    ''' <summary>Surface values saved for a pipe come back from its XData.</summary>
    <Fact>
    Sub SpremanjePovrsina_VracaSeIzXDataCijevi()
        DvaKanala()
        Module1_h.puni_formu1()
        Dim f = Module1_h.frm_H
        f.Show()
        Try
            f.ListView1.Items(1).Selected = True
            f.NumericUpDown4.Value = 321
            f.ComboBox1.Text = "Beton"
            f.NumericUpDown12.Value = 2.5D
            f.NumericUpDown15.Value = 1.75D
            f.Button3.PerformClick()
            ' Commas are turned into points before Val reads the numbers, because the saved string
            ' can hold decimal commas.
            Dim polja = Module1_h.GET_ESSxHIDRO("C2").Replace(",", ".").Split(";"c)
            Assert.Equal(18, polja.Length)
            Assert.Equal({"321", "Beton", "2.5", "1.75"}, {polja(1), polja(3), CDbl(Val(polja(5))).ToString(Globalization.CultureInfo.InvariantCulture), CDbl(Val(polja(16))).ToString(Globalization.CultureInfo.InvariantCulture)})
            Assert.Equal(POVRSINE_C1, Module1_h.GET_ESSxHIDRO("C1"))
            ' Moving to C1 and back to C2 reloads the form from each pipe's XData, which shows the
            ' edits were saved to C2 alone.
            f.ListView1.Items(0).Selected = True
            Assert.Equal(250D, f.NumericUpDown4.Value)
            f.ListView1.Items(1).Selected = True
            Assert.Equal({321D, 2.5D}, {f.NumericUpDown4.Value, f.NumericUpDown12.Value})
            Assert.Equal("Beton", f.ComboBox1.Text)
        Finally
            f.Hide()
        End Try
    End Sub

    ''' <summary>Choosing a channel shows its number, name, type and pipes.</summary>
    <Fact>
    Sub OdabirKanala_PrikazujeNjegoveCijevi()
        DvaKanala()
        Module1_h.puni_formu1()
        Dim f = Module1_h.frm_H
        f.Show()
        Try
            ' The Kanal_2 node lists only pipe C3, from RO-2 to RO-4, as its path R2;C3;R4 gives.
            f.TreeView1.SelectedNode = f.TreeView1.Nodes(0).Nodes(0)
            Assert.Equal({"2", "Kanal_2"}, {f.TextBox1.Text, f.TextBox2.Text})
            Assert.Equal({"1", "RO-2", "RO-4"}, f.ListView1.Items.Cast(Of ListViewItem).Single().SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text).ToArray())
            Assert.Equal("C3", f.Label31.Text)
        Finally
            f.Hide()
        End Try
    End Sub

End Class
