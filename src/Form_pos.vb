' Collects numeric settings and either/or choices in a dialog and, when Button2 is pressed, copies
' them into variables held outside the form, then opens frm_H as a modeless AutoCAD dialog and
' calls puni_formu1. On load the form rebuilds the shared lists ODNOS_Q, ODNOS_H and ODNOS_V as
' three aligned 160-entry tables, where the same index in each list belongs to one row. When first
' shown it takes every caption from Module1_h.Lista_Prijevod_Hidraulika and centres itself on the
' screen named by Module1_h.screen_device. The radio handlers enable one input of each either/or
' pair and disable the other, and Button2 turns the same choices into 1/0 flags stored beside both
' input values.
Imports System.Drawing
Imports System.Windows.Forms
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime

Public Class Form_pos
    ''' <summary>
    ''' Hides without copying any control values, so the shared variables keep what the last Button2
    ''' press stored; Hide rather than Close keeps this instance and its control values for the next
    ''' showing.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Commits the dialog: it hides the form, copies every input into the shared variables, and
    ''' only then opens frm_H and calls puni_formu1, so both run after the new values are in place.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click


        ' Hiding first means this dialog is off screen before frm_H appears.
        Me.Hide()

            H_HRAPAVOST = NumericUpDown2.Value
            koeficijent_neravnomjernosti_IND = NumericUpDown12.Value ' nova varijabla koeficijent nejednolikosti tehnoloških vode industrija

            ' With RadioButton1 checked only the flag is set, and koeficijent_neravnomjernosti
            ' keeps the value it already held; NumericUpDown11 is read only when the flag is 0.
            If RadioButton1.Checked = True Then
                koeficijent_neravnomjernosti_ident = 1
            Else
                koeficijent_neravnomjernosti_ident = 0
                koeficijent_neravnomjernosti = NumericUpDown11.Value
            End If
            ' NumericUpDown5 and NumericUpDown1 are both stored below whatever this choice is; the
            ' flag matches the control RadioButton2_CheckedChanged enables, 1 pairing with
            ' NumericUpDown5 (H_BROJ_STANOVNIKA) and 0 with NumericUpDown1 (H_GUSTOCA_ST).
            If RadioButton2.Checked = True Then BROJ_STAN_IDENT = 1 Else BROJ_STAN_IDENT = 0
            ' Same pattern as above: 1 pairs with the NumericUpDown10 value
            ' (H_POSTOTAK_TUDE_VODE), 0 with the NumericUpDown4 value (H_spec_dot_tude_vode), and
            ' both values are stored either way.
            If RadioButton4.Checked = True Then POSTOTAK_TUDE_VODE_IDENT = 1 Else POSTOTAK_TUDE_VODE_IDENT = 0
            H_POSTOTAK_TUDE_VODE = NumericUpDown10.Value
            H_BROJ_STANOVNIKA = NumericUpDown5.Value
            H_GUSTOCA_ST = NumericUpDown1.Value
            H_SPEC_POTROSNJA = NumericUpDown3.Value
            H_spec_dot_tude_vode = NumericUpDown4.Value

            ' Both variables get the same NumericUpDown8 value, so on each confirm they start out
            ' equal even if one of them was changed since the last press.
            MINIMALNI_PROFIL_CIJEVI_POCETNI = NumericUpDown8.Value
            MINIMALNI_PROFIL_CIJEVI = NumericUpDown8.Value
            ISPUNJENOST_PROFILA = NumericUpDown9.Value

            ' CheckBox1 is stored as an integer flag, 1 when checked and 0 otherwise, in the same
            ' form as the radio choices above.
            If CheckBox1.Checked = True Then
                KORISITI_AUTOMATSKO_DIMENZIONIRANJE = 1
            Else
                KORISITI_AUTOMATSKO_DIMENZIONIRANJE = 0
            End If
            H_min_brzina = NumericUpDown6.Value
            H_max_brzina = NumericUpDown7.Value

        ' ShowModelessDialog returns at once, so puni_formu1 runs while frm_H is open instead of
        ' after it closes.
        Autodesk.AutoCAD.ApplicationServices.Application.ShowModelessDialog(frm_H)
        puni_formu1()


    End Sub

    ''' <summary>
    ''' Runs once per form instance, before its first showing; because Button1 and Button2 only hide
    ''' the form, reopening the same instance does not rebuild the tables.
    ''' </summary>
    Private Sub Form_pos_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        'davanje vrijednosti varijablama
        ODNOS_Q.Clear()
        ODNOS_V.Clear()
        ODNOS_H.Clear()
        ' Clear followed by 160 Nothing placeholders gives each list a Count of exactly 160, which
        ' the indexed writes below need because a list indexer cannot write at or past Count;
        ' without the Clear a second load on a new instance would grow the lists to 320 and leave
        ' the old rows at the front.
        For x = 0 To 159
            ODNOS_Q.Add(Nothing)
            ODNOS_H.Add(Nothing)
            ODNOS_V.Add(Nothing)

        Next

        ' ODNOS_Q rises strictly from 0.001 to 1.0 in uneven steps: 0.001 up to index 19 (0.02),
        ' 0.002 up to 29 (0.04), 0.005 up to 57 (0.18), 0.01 up to 119 (0.8) and 0.005 up to 159
        ' (1.0). Entry density therefore differs by range, e.g. 0.6 to 0.8 spans twenty indexes
        ' while 0.8 to 1.0 spans forty.
        ODNOS_Q(0) = 0.001
        ODNOS_Q(1) = 0.002
        ODNOS_Q(2) = 0.003
        ODNOS_Q(3) = 0.004
        ODNOS_Q(4) = 0.005
        ODNOS_Q(5) = 0.006
        ODNOS_Q(6) = 0.007
        ODNOS_Q(7) = 0.008
        ODNOS_Q(8) = 0.009
        ODNOS_Q(9) = 0.01
        ODNOS_Q(10) = 0.011
        ODNOS_Q(11) = 0.012
        ODNOS_Q(12) = 0.013
        ODNOS_Q(13) = 0.014
        ODNOS_Q(14) = 0.015
        ODNOS_Q(15) = 0.016
        ODNOS_Q(16) = 0.017
        ODNOS_Q(17) = 0.018
        ODNOS_Q(18) = 0.019
        ODNOS_Q(19) = 0.02
        ' The step widens from 0.001 to 0.002 here.
        ODNOS_Q(20) = 0.022
        ODNOS_Q(21) = 0.024
        ODNOS_Q(22) = 0.026
        ODNOS_Q(23) = 0.028
        ODNOS_Q(24) = 0.03
        ODNOS_Q(25) = 0.032
        ODNOS_Q(26) = 0.034
        ODNOS_Q(27) = 0.036
        ODNOS_Q(28) = 0.038
        ODNOS_Q(29) = 0.04
        ' The step widens to 0.005 here, running through index 57.
        ODNOS_Q(30) = 0.045
        ODNOS_Q(31) = 0.05
        ODNOS_Q(32) = 0.055
        ODNOS_Q(33) = 0.06
        ODNOS_Q(34) = 0.065
        ODNOS_Q(35) = 0.07
        ODNOS_Q(36) = 0.075
        ODNOS_Q(37) = 0.08
        ODNOS_Q(38) = 0.085
        ODNOS_Q(39) = 0.09
        ODNOS_Q(40) = 0.095
        ODNOS_Q(41) = 0.1
        ODNOS_Q(42) = 0.105
        ODNOS_Q(43) = 0.11
        ODNOS_Q(44) = 0.115
        ODNOS_Q(45) = 0.12
        ODNOS_Q(46) = 0.125
        ODNOS_Q(47) = 0.13
        ODNOS_Q(48) = 0.135
        ODNOS_Q(49) = 0.14
        ODNOS_Q(50) = 0.145
        ODNOS_Q(51) = 0.15
        ODNOS_Q(52) = 0.155
        ODNOS_Q(53) = 0.16
        ODNOS_Q(54) = 0.165
        ODNOS_Q(55) = 0.17
        ODNOS_Q(56) = 0.175
        ODNOS_Q(57) = 0.18
        ' From 0.18 on, the step is 0.01 through index 119.
        ODNOS_Q(58) = 0.19
        ODNOS_Q(59) = 0.2
        ODNOS_Q(60) = 0.21
        ODNOS_Q(61) = 0.22
        ODNOS_Q(62) = 0.23
        ODNOS_Q(63) = 0.24
        ODNOS_Q(64) = 0.25
        ODNOS_Q(65) = 0.26
        ODNOS_Q(66) = 0.27
        ODNOS_Q(67) = 0.28
        ODNOS_Q(68) = 0.29
        ODNOS_Q(69) = 0.3
        ODNOS_Q(70) = 0.31
        ODNOS_Q(71) = 0.32
        ODNOS_Q(72) = 0.33
        ODNOS_Q(73) = 0.34
        ODNOS_Q(74) = 0.35
        ODNOS_Q(75) = 0.36
        ODNOS_Q(76) = 0.37
        ODNOS_Q(77) = 0.38
        ODNOS_Q(78) = 0.39
        ODNOS_Q(79) = 0.4
        ODNOS_Q(80) = 0.41
        ODNOS_Q(81) = 0.42
        ODNOS_Q(82) = 0.43
        ODNOS_Q(83) = 0.44
        ODNOS_Q(84) = 0.45
        ODNOS_Q(85) = 0.46
        ODNOS_Q(86) = 0.47
        ODNOS_Q(87) = 0.48
        ODNOS_Q(88) = 0.49
        ODNOS_Q(89) = 0.5
        ODNOS_Q(90) = 0.51
        ODNOS_Q(91) = 0.52
        ODNOS_Q(92) = 0.53
        ODNOS_Q(93) = 0.54
        ODNOS_Q(94) = 0.55
        ODNOS_Q(95) = 0.56
        ODNOS_Q(96) = 0.57
        ODNOS_Q(97) = 0.58
        ODNOS_Q(98) = 0.59
        ODNOS_Q(99) = 0.6
        ODNOS_Q(100) = 0.61
        ODNOS_Q(101) = 0.62
        ODNOS_Q(102) = 0.63
        ODNOS_Q(103) = 0.64
        ODNOS_Q(104) = 0.65
        ODNOS_Q(105) = 0.66
        ODNOS_Q(106) = 0.67
        ODNOS_Q(107) = 0.68
        ODNOS_Q(108) = 0.69
        ODNOS_Q(109) = 0.7
        ODNOS_Q(110) = 0.71
        ODNOS_Q(111) = 0.72
        ODNOS_Q(112) = 0.73
        ODNOS_Q(113) = 0.74
        ODNOS_Q(114) = 0.75
        ODNOS_Q(115) = 0.76
        ODNOS_Q(116) = 0.77
        ODNOS_Q(117) = 0.78
        ODNOS_Q(118) = 0.79
        ODNOS_Q(119) = 0.8
        ' The step narrows back to 0.005 for the last forty entries up to 1.0.
        ODNOS_Q(120) = 0.805
        ODNOS_Q(121) = 0.81
        ODNOS_Q(122) = 0.815
        ODNOS_Q(123) = 0.82
        ODNOS_Q(124) = 0.825
        ODNOS_Q(125) = 0.83
        ODNOS_Q(126) = 0.835
        ODNOS_Q(127) = 0.84
        ODNOS_Q(128) = 0.845
        ODNOS_Q(129) = 0.85
        ODNOS_Q(130) = 0.855
        ODNOS_Q(131) = 0.86
        ODNOS_Q(132) = 0.865
        ODNOS_Q(133) = 0.87
        ODNOS_Q(134) = 0.875
        ODNOS_Q(135) = 0.88
        ODNOS_Q(136) = 0.885
        ODNOS_Q(137) = 0.89
        ODNOS_Q(138) = 0.895
        ODNOS_Q(139) = 0.9
        ODNOS_Q(140) = 0.905
        ODNOS_Q(141) = 0.91
        ODNOS_Q(142) = 0.915
        ODNOS_Q(143) = 0.92
        ODNOS_Q(144) = 0.925
        ODNOS_Q(145) = 0.93
        ODNOS_Q(146) = 0.935
        ODNOS_Q(147) = 0.94
        ODNOS_Q(148) = 0.945
        ODNOS_Q(149) = 0.95
        ODNOS_Q(150) = 0.955
        ODNOS_Q(151) = 0.96
        ODNOS_Q(152) = 0.965
        ODNOS_Q(153) = 0.97
        ODNOS_Q(154) = 0.975
        ODNOS_Q(155) = 0.98
        ODNOS_Q(156) = 0.985
        ODNOS_Q(157) = 0.99
        ODNOS_Q(158) = 0.995
        ODNOS_Q(159) = 1.0

        ' ODNOS_H(i) belongs to ODNOS_Q(i) and increases at every index from 0.023 to 1.0, so both
        ' lists are ordered the same way; e.g. index 59 pairs 0.2 with 0.301 and index 89 pairs
        ' 0.5 with 0.5.
        ODNOS_H(0) = 0.023
        ODNOS_H(1) = 0.032
        ODNOS_H(2) = 0.038
        ODNOS_H(3) = 0.044
        ODNOS_H(4) = 0.049
        ODNOS_H(5) = 0.053
        ODNOS_H(6) = 0.057
        ODNOS_H(7) = 0.061
        ODNOS_H(8) = 0.065
        ODNOS_H(9) = 0.068
        ODNOS_H(10) = 0.071
        ODNOS_H(11) = 0.074
        ODNOS_H(12) = 0.077
        ODNOS_H(13) = 0.08
        ODNOS_H(14) = 0.083
        ODNOS_H(15) = 0.086
        ODNOS_H(16) = 0.088
        ODNOS_H(17) = 0.091
        ODNOS_H(18) = 0.093
        ODNOS_H(19) = 0.095
        ODNOS_H(20) = 0.1
        ODNOS_H(21) = 0.104
        ODNOS_H(22) = 0.108
        ODNOS_H(23) = 0.112
        ODNOS_H(24) = 0.116
        ODNOS_H(25) = 0.12
        ODNOS_H(26) = 0.123
        ODNOS_H(27) = 0.127
        ODNOS_H(28) = 0.13
        ODNOS_H(29) = 0.134
        ODNOS_H(30) = 0.141
        ODNOS_H(31) = 0.149
        ODNOS_H(32) = 0.156
        ODNOS_H(33) = 0.163
        ODNOS_H(34) = 0.17
        ODNOS_H(35) = 0.176
        ODNOS_H(36) = 0.182
        ODNOS_H(37) = 0.188
        ODNOS_H(38) = 0.194
        ODNOS_H(39) = 0.2
        ODNOS_H(40) = 0.205
        ODNOS_H(41) = 0.211
        ODNOS_H(42) = 0.216
        ODNOS_H(43) = 0.221
        ODNOS_H(44) = 0.226
        ODNOS_H(45) = 0.231
        ODNOS_H(46) = 0.236
        ODNOS_H(47) = 0.241
        ODNOS_H(48) = 0.245
        ODNOS_H(49) = 0.25
        ODNOS_H(50) = 0.255
        ODNOS_H(51) = 0.259
        ODNOS_H(52) = 0.263
        ODNOS_H(53) = 0.268
        ODNOS_H(54) = 0.272
        ODNOS_H(55) = 0.276
        ODNOS_H(56) = 0.281
        ODNOS_H(57) = 0.285
        ODNOS_H(58) = 0.293
        ODNOS_H(59) = 0.301
        ODNOS_H(60) = 0.309
        ODNOS_H(61) = 0.316
        ODNOS_H(62) = 0.324
        ODNOS_H(63) = 0.331
        ODNOS_H(64) = 0.339
        ODNOS_H(65) = 0.346
        ODNOS_H(66) = 0.353
        ODNOS_H(67) = 0.36
        ODNOS_H(68) = 0.367
        ODNOS_H(69) = 0.374
        ODNOS_H(70) = 0.381
        ODNOS_H(71) = 0.387
        ODNOS_H(72) = 0.394
        ODNOS_H(73) = 0.401
        ODNOS_H(74) = 0.407
        ODNOS_H(75) = 0.414
        ODNOS_H(76) = 0.42
        ODNOS_H(77) = 0.426
        ODNOS_H(78) = 0.433
        ODNOS_H(79) = 0.439
        ODNOS_H(80) = 0.445
        ODNOS_H(81) = 0.451
        ODNOS_H(82) = 0.458
        ODNOS_H(83) = 0.464
        ODNOS_H(84) = 0.47
        ODNOS_H(85) = 0.476
        ODNOS_H(86) = 0.482
        ODNOS_H(87) = 0.488
        ODNOS_H(88) = 0.494
        ODNOS_H(89) = 0.5
        ODNOS_H(90) = 0.506
        ODNOS_H(91) = 0.512
        ODNOS_H(92) = 0.519
        ODNOS_H(93) = 0.525
        ODNOS_H(94) = 0.531
        ODNOS_H(95) = 0.537
        ODNOS_H(96) = 0.543
        ODNOS_H(97) = 0.55
        ODNOS_H(98) = 0.556
        ODNOS_H(99) = 0.562
        ODNOS_H(100) = 0.568
        ODNOS_H(101) = 0.575
        ODNOS_H(102) = 0.581
        ODNOS_H(103) = 0.587
        ODNOS_H(104) = 0.594
        ODNOS_H(105) = 0.6
        ODNOS_H(106) = 0.607
        ODNOS_H(107) = 0.613
        ODNOS_H(108) = 0.62
        ODNOS_H(109) = 0.626
        ODNOS_H(110) = 0.633
        ODNOS_H(111) = 0.64
        ODNOS_H(112) = 0.646
        ODNOS_H(113) = 0.653
        ODNOS_H(114) = 0.66
        ODNOS_H(115) = 0.667
        ODNOS_H(116) = 0.675
        ODNOS_H(117) = 0.682
        ODNOS_H(118) = 0.689
        ODNOS_H(119) = 0.697
        ODNOS_H(120) = 0.701
        ODNOS_H(121) = 0.705
        ODNOS_H(122) = 0.709
        ODNOS_H(123) = 0.713
        ODNOS_H(124) = 0.717
        ODNOS_H(125) = 0.721
        ODNOS_H(126) = 0.725
        ODNOS_H(127) = 0.729
        ODNOS_H(128) = 0.734
        ODNOS_H(129) = 0.738
        ODNOS_H(130) = 0.742
        ODNOS_H(131) = 0.747
        ODNOS_H(132) = 0.751
        ODNOS_H(133) = 0.756
        ODNOS_H(134) = 0.761
        ODNOS_H(135) = 0.766
        ODNOS_H(136) = 0.77
        ODNOS_H(137) = 0.775
        ODNOS_H(138) = 0.781
        ODNOS_H(139) = 0.786
        ODNOS_H(140) = 0.791
        ODNOS_H(141) = 0.797
        ODNOS_H(142) = 0.803
        ODNOS_H(143) = 0.808
        ODNOS_H(144) = 0.814
        ODNOS_H(145) = 0.821
        ODNOS_H(146) = 0.827
        ODNOS_H(147) = 0.834
        ODNOS_H(148) = 0.841
        ODNOS_H(149) = 0.849
        ODNOS_H(150) = 0.856
        ODNOS_H(151) = 0.865
        ODNOS_H(152) = 0.874
        ODNOS_H(153) = 0.883
        ODNOS_H(154) = 0.894
        ODNOS_H(155) = 0.905
        ODNOS_H(156) = 0.919
        ODNOS_H(157) = 0.935
        ODNOS_H(158) = 0.956
        ODNOS_H(159) = 1.0

        ' ODNOS_V(i) also belongs to ODNOS_Q(i), but unlike the other two lists it is not
        ' monotonic: it repeats values (0.36 at indexes 11 and 12), peaks at 1.08 over indexes 120
        ' to 126 and falls back to 1.0 at index 159. A search by value in this list can therefore
        ' match two separate places, e.g. 1.07 occurs both before and after the 1.08 run.
        ODNOS_V(0) = 0.17
        ODNOS_V(1) = 0.21
        ODNOS_V(2) = 0.24
        ODNOS_V(3) = 0.26
        ODNOS_V(4) = 0.28
        ODNOS_V(5) = 0.29
        ODNOS_V(6) = 0.3
        ODNOS_V(7) = 0.32
        ODNOS_V(8) = 0.33
        ODNOS_V(9) = 0.34
        ODNOS_V(10) = 0.35
        ODNOS_V(11) = 0.36
        ODNOS_V(12) = 0.36
        ODNOS_V(13) = 0.37
        ODNOS_V(14) = 0.38
        ODNOS_V(15) = 0.39
        ODNOS_V(16) = 0.39
        ODNOS_V(17) = 0.4
        ODNOS_V(18) = 0.41
        ODNOS_V(19) = 0.41
        ODNOS_V(20) = 0.42
        ODNOS_V(21) = 0.43
        ODNOS_V(22) = 0.45
        ODNOS_V(23) = 0.45
        ODNOS_V(24) = 0.46
        ODNOS_V(25) = 0.47
        ODNOS_V(26) = 0.48
        ODNOS_V(27) = 0.49
        ODNOS_V(28) = 0.5
        ODNOS_V(29) = 0.5
        ODNOS_V(30) = 0.52
        ODNOS_V(31) = 0.54
        ODNOS_V(32) = 0.55
        ODNOS_V(33) = 0.57
        ODNOS_V(34) = 0.58
        ODNOS_V(35) = 0.59
        ODNOS_V(36) = 0.6
        ODNOS_V(37) = 0.61
        ODNOS_V(38) = 0.62
        ODNOS_V(39) = 0.63
        ODNOS_V(40) = 0.64
        ODNOS_V(41) = 0.65
        ODNOS_V(42) = 0.66
        ODNOS_V(43) = 0.67
        ODNOS_V(44) = 0.68
        ODNOS_V(45) = 0.69
        ODNOS_V(46) = 0.69
        ODNOS_V(47) = 0.7
        ODNOS_V(48) = 0.71
        ODNOS_V(49) = 0.72
        ODNOS_V(50) = 0.72
        ODNOS_V(51) = 0.73
        ODNOS_V(52) = 0.74
        ODNOS_V(53) = 0.74
        ODNOS_V(54) = 0.75
        ODNOS_V(55) = 0.76
        ODNOS_V(56) = 0.76
        ODNOS_V(57) = 0.77
        ODNOS_V(58) = 0.78
        ODNOS_V(59) = 0.79
        ODNOS_V(60) = 0.8
        ODNOS_V(61) = 0.81
        ODNOS_V(62) = 0.82
        ODNOS_V(63) = 0.83
        ODNOS_V(64) = 0.84
        ODNOS_V(65) = 0.85
        ODNOS_V(66) = 0.86
        ODNOS_V(67) = 0.86
        ODNOS_V(68) = 0.87
        ODNOS_V(69) = 0.88
        ODNOS_V(70) = 0.89
        ODNOS_V(71) = 0.89
        ODNOS_V(72) = 0.9
        ODNOS_V(73) = 0.91
        ODNOS_V(74) = 0.92
        ODNOS_V(75) = 0.92
        ODNOS_V(76) = 0.93
        ODNOS_V(77) = 0.93
        ODNOS_V(78) = 0.94
        ODNOS_V(79) = 0.95
        ODNOS_V(80) = 0.95
        ODNOS_V(81) = 0.96
        ODNOS_V(82) = 0.96
        ODNOS_V(83) = 0.97
        ODNOS_V(84) = 0.97
        ODNOS_V(85) = 0.98
        ODNOS_V(86) = 0.99
        ODNOS_V(87) = 0.99
        ' ODNOS_V first reaches 1.0 here, where ODNOS_Q is 0.49, and stays at 1.0 through index
        ' 90.
        ODNOS_V(88) = 1.0
        ODNOS_V(89) = 1.0
        ODNOS_V(90) = 1.0
        ODNOS_V(91) = 1.01
        ODNOS_V(92) = 1.01
        ODNOS_V(93) = 1.02
        ODNOS_V(94) = 1.02
        ODNOS_V(95) = 1.02
        ODNOS_V(96) = 1.03
        ODNOS_V(97) = 1.03
        ODNOS_V(98) = 1.03
        ODNOS_V(99) = 1.04
        ODNOS_V(100) = 1.04
        ODNOS_V(101) = 1.04
        ODNOS_V(102) = 1.05
        ODNOS_V(103) = 1.05
        ODNOS_V(104) = 1.05
        ODNOS_V(105) = 1.05
        ODNOS_V(106) = 1.06
        ODNOS_V(107) = 1.06
        ODNOS_V(108) = 1.06
        ODNOS_V(109) = 1.06
        ODNOS_V(110) = 1.06
        ODNOS_V(111) = 1.07
        ODNOS_V(112) = 1.07
        ODNOS_V(113) = 1.07
        ODNOS_V(114) = 1.07
        ODNOS_V(115) = 1.07
        ODNOS_V(116) = 1.07
        ODNOS_V(117) = 1.07
        ODNOS_V(118) = 1.07
        ODNOS_V(119) = 1.07
        ' The 1.08 run spans indexes 120 to 126, where ODNOS_Q goes from 0.805 to 0.835.
        ODNOS_V(120) = 1.08
        ODNOS_V(121) = 1.08
        ODNOS_V(122) = 1.08
        ODNOS_V(123) = 1.08
        ODNOS_V(124) = 1.08
        ODNOS_V(125) = 1.08
        ODNOS_V(126) = 1.08
        ' From here the values decrease or stay level through index 159.
        ODNOS_V(127) = 1.07
        ODNOS_V(128) = 1.07
        ODNOS_V(129) = 1.07
        ODNOS_V(130) = 1.07
        ODNOS_V(131) = 1.07
        ODNOS_V(132) = 1.07
        ODNOS_V(133) = 1.07
        ODNOS_V(134) = 1.07
        ODNOS_V(135) = 1.07
        ODNOS_V(136) = 1.07
        ODNOS_V(137) = 1.07
        ODNOS_V(138) = 1.07
        ODNOS_V(139) = 1.07
        ODNOS_V(140) = 1.07
        ODNOS_V(141) = 1.07
        ODNOS_V(142) = 1.06
        ODNOS_V(143) = 1.06
        ODNOS_V(144) = 1.06
        ODNOS_V(145) = 1.06
        ODNOS_V(146) = 1.06
        ODNOS_V(147) = 1.05
        ODNOS_V(148) = 1.05
        ODNOS_V(149) = 1.05
        ODNOS_V(150) = 1.05
        ODNOS_V(151) = 1.04
        ODNOS_V(152) = 1.04
        ODNOS_V(153) = 1.04
        ODNOS_V(154) = 1.03
        ODNOS_V(155) = 1.03
        ODNOS_V(156) = 1.02
        ODNOS_V(157) = 1.02
        ODNOS_V(158) = 1.01
        ODNOS_V(159) = 1.0
    End Sub

    ''' <summary>
    ''' RadioButton2 and RadioButton3 act as an either/or pair: with RadioButton2 checked,
    ''' NumericUpDown5 and Label5 are enabled and NumericUpDown1 and Label1 are disabled, and the
    ''' reverse otherwise.
    ''' </summary>
    Private Sub RadioButton2_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton2.CheckedChanged
        If RadioButton2.Checked = True Then
            Label1.Enabled = False
            NumericUpDown1.Enabled = False

            Label5.Enabled = True
            NumericUpDown5.Enabled = True

        Else
            Label1.Enabled = True
            NumericUpDown1.Enabled = True

            Label5.Enabled = False
            NumericUpDown5.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Mirror of RadioButton2_CheckedChanged; when one of the pair becomes checked and the other
    ''' unchecked, both handlers set the same enabled state, so the order in which they fire does
    ''' not change the result.
    ''' </summary>
    Private Sub RadioButton3_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton3.CheckedChanged

        If RadioButton3.Checked = True Then
            Label1.Enabled = True
            NumericUpDown1.Enabled = True

            Label5.Enabled = False
            NumericUpDown5.Enabled = False
        Else
            Label1.Enabled = False
            NumericUpDown1.Enabled = False

            Label5.Enabled = True
            NumericUpDown5.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' RadioButton4 and RadioButton5 form the second pair: with RadioButton4 checked,
    ''' NumericUpDown10 and Label10 are enabled and NumericUpDown4 and Label4 are disabled.
    ''' </summary>
    Private Sub RadioButton4_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton4.CheckedChanged

        If RadioButton4.Checked = True Then
            Label10.Enabled = True
            NumericUpDown10.Enabled = True

            Label4.Enabled = False
            NumericUpDown4.Enabled = False
        Else

            Label10.Enabled = False
            NumericUpDown10.Enabled = False

            Label4.Enabled = True
            NumericUpDown4.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Mirror of RadioButton4_CheckedChanged, so either handler firing last leaves the same enabled
    ''' state when exactly one of the two is checked.
    ''' </summary>
    Private Sub RadioButton5_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton5.CheckedChanged

        If RadioButton5.Checked = True Then
            Label10.Enabled = False
            NumericUpDown10.Enabled = False

            Label4.Enabled = True
            NumericUpDown4.Enabled = True
        Else
            Label10.Enabled = True
            NumericUpDown10.Enabled = True

            Label4.Enabled = False
            NumericUpDown4.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Shown fires only on the first display of a form instance, so captions and centring are
    ''' applied once; later showings after a Hide keep the same text and position.
    ''' </summary>
    Private Sub Form_pos_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Captions come from fixed indexes of Lista_Prijevod_Hidraulika, 22 to 44 for this form
        ' and 16 and 17 for the buttons, so that list must already hold at least 45 entries when
        ' the form is first shown.
        Me.Text = Module1_h.Lista_Prijevod_Hidraulika(22)
        GroupBox1.Text = Module1_h.Lista_Prijevod_Hidraulika(23)
        GroupBox2.Text = Module1_h.Lista_Prijevod_Hidraulika(24)
        GroupBox3.Text = Module1_h.Lista_Prijevod_Hidraulika(25)
        GroupBox4.Text = Module1_h.Lista_Prijevod_Hidraulika(26)
        GroupBox5.Text = Module1_h.Lista_Prijevod_Hidraulika(27) ' nova varijabla koeficijent nejednolikosti komunalnih kanalizacija, stA voda i oborinska voda
        GroupBox6.Text = Module1_h.Lista_Prijevod_Hidraulika(28) ' nova varijabla koeficijent nejednolikosti tehnološke vode
        Label5.Text = Module1_h.Lista_Prijevod_Hidraulika(29)
        Label1.Text = Module1_h.Lista_Prijevod_Hidraulika(30)
        Label3.Text = Module1_h.Lista_Prijevod_Hidraulika(31)
        Label10.Text = Module1_h.Lista_Prijevod_Hidraulika(32)
        Label4.Text = Module1_h.Lista_Prijevod_Hidraulika(33)
        Label2.Text = Module1_h.Lista_Prijevod_Hidraulika(34)
        Label6.Text = Module1_h.Lista_Prijevod_Hidraulika(35)
        Label7.Text = Module1_h.Lista_Prijevod_Hidraulika(36)
        Label8.Text = Module1_h.Lista_Prijevod_Hidraulika(37)
        Label9.Text = Module1_h.Lista_Prijevod_Hidraulika(38)
        RadioButton2.Text = Module1_h.Lista_Prijevod_Hidraulika(39)
        RadioButton3.Text = Module1_h.Lista_Prijevod_Hidraulika(40)
        RadioButton4.Text = Module1_h.Lista_Prijevod_Hidraulika(41)
        RadioButton5.Text = Module1_h.Lista_Prijevod_Hidraulika(42)
        RadioButton1.Text = Module1_h.Lista_Prijevod_Hidraulika(43)
        CheckBox1.Text = Module1_h.Lista_Prijevod_Hidraulika(44)
        Button1.Text = Module1_h.Lista_Prijevod_Hidraulika(16)
        Button2.Text = Module1_h.Lista_Prijevod_Hidraulika(17)
        ' Centres the form in the working area of the screen whose DeviceName equals
        ' Module1_h.screen_device, offset by that screen's Bounds origin so a non-primary monitor
        ' is handled; e.g. Bounds at (1920, 0), working area 1920 x 1040 and form 400 x 300 give x
        ' = 760, y = 370 and Location (2680, 370). With no matching screen the loop changes
        ' nothing and the form keeps its default position.
        For Each scr As Screen In Screen.AllScreens
            If scr.DeviceName = Module1_h.screen_device Then
                Me.StartPosition = FormStartPosition.Manual
                ' The divisions yield Double values, which are converted to whole pixels when the
                ' Point is built.
                Dim y = ((scr.WorkingArea.Height / 2) - (Me.Height / 2))
                Dim x = ((scr.WorkingArea.Width / 2) - (Me.Width / 2))
                Me.Location = scr.Bounds.Location + New Point(x, y)
                Exit For
            End If
        Next
        ' Removing the control box takes away the title-bar close button, leaving Button1 and
        ' Button2 as the visible ways to dismiss the dialog, and both of them hide rather than
        ' close it.
        Me.ControlBox = False

    End Sub

    Private Sub Form_pos_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged

    End Sub


End Class
