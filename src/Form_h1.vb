''' <summary>
''' Step 2/3: the channel trees, the chosen channel's pipes and the chosen pipe's surface values,
''' filled by puni_formu1. Choosing a pipe marks it in the drawing; the marker goes when another
''' channel is chosen or the step is left.
''' </summary>
Public Class Form_h1

    Private Sub TreeView1_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TreeView1.AfterSelect
        ' The marker of the channel chosen before goes, as on step 2's first display.
        Using zakljucaj_crtez()
            brisi_POLY()
        End Using
        prikazi_kanal(e.Node.Text)
    End Sub

    Private Sub ListView1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView1.SelectedIndexChanged
        If ListView1.SelectedItems.Count = 0 Then Exit Sub
        Dim odabrana As ListViewItem = ListView1.SelectedItems(0)
        TextBox4.Text = odabrana.Text
        odaberi_cijev()
        ZOOM1 = LISTA_TOCAKA_OKNA(odabrana.Tag)
        ZOOM2 = LISTA_TOCAKA_OKNA(odabrana.Tag + 1)
        Using zakljucaj_crtez()
            CRTAJ_POLY(1, 1)
        End Using
    End Sub

    ''' <summary>Saves the 18 surface fields into the pipe's XData, in the order puni_formu1 reads them.</summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Using zakljucaj_crtez()
            SET_ESSxHIDRO(Label31.Text, String.Join(";", NumericUpDown3.Value, NumericUpDown4.Value, NumericUpDown5.Value, ComboBox1.Text,
                                                    NumericUpDown6.Value, NumericUpDown12.Value, NumericUpDown7.Value, ComboBox2.Text,
                                                    NumericUpDown8.Value, NumericUpDown13.Value, NumericUpDown9.Value, ComboBox3.Text,
                                                    NumericUpDown10.Value, NumericUpDown14.Value, NumericUpDown11.Value, TextBox5.Text,
                                                    NumericUpDown15.Value, NumericUpDown16.Value))
        End Using
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Using zakljucaj_crtez()
            brisi_POLY()
        End Using
        Me.Hide()
        Autodesk.AutoCAD.ApplicationServices.Application.ShowModelessDialog(frm_HP)
    End Sub

    ''' <summary>
    ''' Fills the NOD_* lists that Form2 reads from TreeView2, depth first with parents before
    ''' children, and goes on to step 3.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Using zakljucaj_crtez()
            brisi_POLY()
        End Using
        nod_root1.Clear()
        NOD_ime.Clear()
        NOD_ROOT.Clear()
        NOD_STRING.Clear()
        NOD_LEVEL.Clear()
        For Each korijen As TreeNode In TreeView2.Nodes
            nod_root1.Add(korijen.Text)
            dodaj_nod(korijen, korijen.Text)
        Next
        Me.Hide()
        Autodesk.AutoCAD.ApplicationServices.Application.ShowModelessDialog(New Form2)
    End Sub

    ''' <summary>
    ''' Step 2 is modeless, so the handlers that write to the drawing lock the active document
    ''' first, as puni_formu1 does.
    ''' </summary>
    Private Function zakljucaj_crtez() As Autodesk.AutoCAD.ApplicationServices.DocumentLock
        Return Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.LockDocument()
    End Function

    Private Sub dodaj_nod(nod As TreeNode, korijen As String)
        NOD_ime.Add(nod.Text)
        NOD_ROOT.Add(korijen)
        NOD_STRING.Add(nod.FullPath)
        NOD_LEVEL.Add(nod.Level.ToString)
        For Each dijete As TreeNode In nod.Nodes
            dodaj_nod(dijete, korijen)
        Next
    End Sub

End Class
