Imports System.Math
Imports To_Rtf

Partial Module CalculJalreZa

    ''' <summary>
    ''' Tableaux de calcul de Rb (tableaux donnant les valeurs de (P*l(z)dz)
    ''' </summary>
    Private Sub Tableaux_Rb(ByVal i As Integer, ByVal He As Double, ByVal a As Double, ByVal b As Double, ByVal Db As Double, ByVal D3a As Double, ByVal IntPl As Double, ByVal Ple As Double, ByVal CSnote1 As Boolean,
                            ByVal Hd As Double, ByVal IntPlz As Double, ByVal Def As Double, ByVal CSHd As Boolean, ByVal DefB As Double, ByVal KpMax As Double, ByVal Kp As Double, ByVal qb As Double, ByVal Rb As Double, ByRef rtf As RtfAnsiTextWriter)

        ' Writes the table row for sounding i, where i is 1-based. The header is written only when
        ' i = 1 and the legend only after the last sounding. The caller must therefore call this
        ' for i = 1 to SondagesPressio.Count, in order, into the same rtf.
        rtf.WriteStartGroup()

        rtf.FontSize = 12
        rtf.FontSize = 8
        Dim st As String = String.Empty
        If i = 1 Then
            rtf.NewParagraph()
            rtf.BeginRow(70, 70, 70, 70, 70)
            rtf.DeclareCell(600, System.Drawing.Color.Black.ToArgb(), RtfAnsiTextWriter.VerticalAlign.Inherit, 10, 10, 10, 10)
            rtf.BeginCell()
            rtf.WriteString("Sond.")
            rtf.EndCell()
            rtf.DeclareCell(600, System.Drawing.Color.Black.ToArgb(), RtfAnsiTextWriter.VerticalAlign.Inherit, 10, 10, 10, 10)
            rtf.BeginCell()
            rtf.WriteString("H encast. (m)")
            rtf.EndCell()
            rtf.DeclareCell(600, System.Drawing.Color.Black.ToArgb(), RtfAnsiTextWriter.VerticalAlign.Inherit, 10, 10, 10, 10)
            rtf.BeginCell()
            rtf.WriteString("a (m)")
            rtf.EndCell()
            rtf.DeclareCell(600, System.Drawing.Color.Black.ToArgb(), RtfAnsiTextWriter.VerticalAlign.Inherit, 10, 10, 10, 10)
            rtf.BeginCell()
            rtf.WriteString("b (m)")
            rtf.EndCell()
            rtf.DeclareCell(650, System.Drawing.Color.Black.ToArgb(), RtfAnsiTextWriter.VerticalAlign.Inherit, 10, 10, 10, 10)
            rtf.BeginCell()
            rtf.WriteString("D-b (m)")
            rtf.EndCell()
            rtf.DeclareCell(650, System.Drawing.Color.Black.ToArgb(), RtfAnsiTextWriter.VerticalAlign.Inherit, 10, 10, 10, 10)
            rtf.BeginCell()
            rtf.WriteString("D+3a (m)")
            rtf.EndCell()
            rtf.DeclareCell(650, System.Drawing.Color.Black.ToArgb(), RtfAnsiTextWriter.VerticalAlign.Inherit, 10, 10, 10, 10)
            rtf.BeginCell()
            rtf.WriteString("P*l(z)dz (MPa.m)")
            rtf.EndCell()
            rtf.DeclareCell(650, System.Drawing.Color.Black.ToArgb(), RtfAnsiTextWriter.VerticalAlign.Inherit, 10, 10, 10, 10)
            rtf.BeginCell()
            rtf.WriteString("P*le (MPa)")
            rtf.EndCell()
            rtf.DeclareCell(400, System.Drawing.Color.Black.ToArgb(), RtfAnsiTextWriter.VerticalAlign.Inherit, 10, 10, 10, 10)
            rtf.BeginCell()
            rtf.WriteString("< 2.plmin")
            rtf.EndCell()
            ' Uses the same condition as the data row. The header and every row must declare the
            ' same cells, otherwise the columns shift.
            If (Pieux.Categorie <= 16 OrElse (Pieux.Categorie > 16 _
                AndAlso Pieux.AucuneResistancedePointe = False)) Then
                rtf.DeclareCell(650, System.Drawing.Color.Black.ToArgb(), RtfAnsiTextWriter.VerticalAlign.Inherit, 10, 10, 10, 10)
                rtf.BeginCell()
                rtf.WriteString("Hd (m)")
                rtf.EndCell()
                rtf.DeclareCell(650, System.Drawing.Color.Black.ToArgb(), RtfAnsiTextWriter.VerticalAlign.Inherit, 10, 10, 10, 10)
                rtf.BeginCell()
                rtf.WriteString("P*l(z)dzk (MPa.m)")
                rtf.EndCell()
                rtf.DeclareCell(650, System.Drawing.Color.Black.ToArgb(), RtfAnsiTextWriter.VerticalAlign.Inherit, 10, 10, 10, 10)
                rtf.BeginCell()
                rtf.WriteString("Def (m)")
                rtf.EndCell()
                rtf.DeclareCell(400, System.Drawing.Color.Black.ToArgb(), RtfAnsiTextWriter.VerticalAlign.Inherit, 10, 10, 10, 10)
                rtf.BeginCell()
                rtf.WriteString("Test Hd ")
                rtf.EndCell()
                rtf.DeclareCell(575, System.Drawing.Color.Black.ToArgb(), RtfAnsiTextWriter.VerticalAlign.Inherit, 10, 10, 10, 10)
                rtf.BeginCell()
                rtf.WriteString("Def/B")
                rtf.EndCell()
                rtf.DeclareCell(550, System.Drawing.Color.Black.ToArgb(), RtfAnsiTextWriter.VerticalAlign.Inherit, 10, 10, 10, 10)
                rtf.BeginCell()
                rtf.WriteString("Kp Max")
                rtf.EndCell()
                rtf.DeclareCell(550, System.Drawing.Color.Black.ToArgb(), RtfAnsiTextWriter.VerticalAlign.Inherit, 10, 10, 10, 10)
                rtf.BeginCell()
                rtf.WriteString("Kp")
                rtf.EndCell()
                rtf.DeclareCell(650, System.Drawing.Color.Black.ToArgb(), RtfAnsiTextWriter.VerticalAlign.Inherit, 10, 10, 10, 10)
                rtf.BeginCell()
                rtf.WriteString("qb (MPa)")
                rtf.EndCell()
                rtf.DeclareCell(650, System.Drawing.Color.Black.ToArgb(), RtfAnsiTextWriter.VerticalAlign.Inherit, 10, 10, 10, 10)
                rtf.BeginCell()
                rtf.WriteString("Rb (MN)")
                rtf.EndCell()
            End If
            rtf.EndRow()
        End If
        rtf.BeginRow(70, 70, 70, 70, 70)
        rtf.DeclareCell(600, System.Drawing.Color.Black.ToArgb(), RtfAnsiTextWriter.VerticalAlign.Inherit, 10, 10, 10, 10)
        rtf.BeginCell()
        rtf.WriteString("P" & i.ToString("#0"))
        rtf.EndCell()
        rtf.DeclareCell(600, System.Drawing.Color.Black.ToArgb(), RtfAnsiTextWriter.VerticalAlign.Inherit, 10, 10, 10, 10)
        rtf.BeginCell()
        rtf.WriteString(He.ToString("#0.00"))
        rtf.EndCell()
        rtf.DeclareCell(600, System.Drawing.Color.Black.ToArgb(), RtfAnsiTextWriter.VerticalAlign.Inherit, 10, 10, 10, 10)
        rtf.BeginCell()
        rtf.WriteString(a.ToString("#0.00"))
        rtf.EndCell()
        rtf.DeclareCell(600, System.Drawing.Color.Black.ToArgb(), RtfAnsiTextWriter.VerticalAlign.Inherit, 10, 10, 10, 10)
        rtf.BeginCell()
        rtf.WriteString(b.ToString("#0.00"))
        rtf.EndCell()
        rtf.DeclareCell(650, System.Drawing.Color.Black.ToArgb(), RtfAnsiTextWriter.VerticalAlign.Inherit, 10, 10, 10, 10)
        rtf.BeginCell()
        rtf.WriteString(Db.ToString("#0.00"))
        rtf.EndCell()
        rtf.DeclareCell(650, System.Drawing.Color.Black.ToArgb(), RtfAnsiTextWriter.VerticalAlign.Inherit, 10, 10, 10, 10)
        rtf.BeginCell()
        rtf.WriteString(D3a.ToString("#0.00"))
        rtf.EndCell()
        rtf.DeclareCell(650, System.Drawing.Color.Black.ToArgb(), RtfAnsiTextWriter.VerticalAlign.Inherit, 10, 10, 10, 10)
        rtf.BeginCell()
        rtf.WriteString(IntPl.ToString("#0.000"))
        rtf.EndCell()
        rtf.DeclareCell(650, System.Drawing.Color.Black.ToArgb(), RtfAnsiTextWriter.VerticalAlign.Inherit, 10, 10, 10, 10)
        rtf.BeginCell()
        rtf.WriteString(Ple.ToString("#0.000"))
        rtf.EndCell()
        ' OK when the bearing layer passed the homogeneity check.
        If CSnote1 = False Then
            st = "KO"
        Else
            st = "OK"
        End If
        rtf.DeclareCell(400, System.Drawing.Color.Black.ToArgb(), RtfAnsiTextWriter.VerticalAlign.Inherit, 10, 10, 10, 10)
        rtf.BeginCell()
        rtf.WriteString(st)
        rtf.EndCell()
        If (Pieux.Categorie <= 16 OrElse (Pieux.Categorie > 16 _
            AndAlso Pieux.AucuneResistancedePointe = False)) Then
            rtf.DeclareCell(650, System.Drawing.Color.Black.ToArgb(), RtfAnsiTextWriter.VerticalAlign.Inherit, 10, 10, 10, 10)
            rtf.BeginCell()
            rtf.WriteString(Hd.ToString("#0.00"))
            rtf.EndCell()
            rtf.DeclareCell(650, System.Drawing.Color.Black.ToArgb(), RtfAnsiTextWriter.VerticalAlign.Inherit, 10, 10, 10, 10)
            rtf.BeginCell()
            rtf.WriteString(IntPlz.ToString("#0.00"))
            rtf.EndCell()
            rtf.DeclareCell(650, System.Drawing.Color.Black.ToArgb(), RtfAnsiTextWriter.VerticalAlign.Inherit, 10, 10, 10, 10)
            rtf.BeginCell()
            rtf.WriteString(Def.ToString("#0.00"))
            rtf.EndCell()
            If CSHd = False Then
                st = "KO"
            Else
                st = "OK"
            End If
            rtf.DeclareCell(400, System.Drawing.Color.Black.ToArgb(), RtfAnsiTextWriter.VerticalAlign.Inherit, 10, 10, 10, 10)
            rtf.BeginCell()
            rtf.WriteString(st)
            rtf.EndCell()
            rtf.DeclareCell(575, System.Drawing.Color.Black.ToArgb(), RtfAnsiTextWriter.VerticalAlign.Inherit, 10, 10, 10, 10)
            rtf.BeginCell()
            rtf.WriteString(DefB.ToString("#0.00"))
            rtf.EndCell()
            rtf.DeclareCell(550, System.Drawing.Color.Black.ToArgb(), RtfAnsiTextWriter.VerticalAlign.Inherit, 10, 10, 10, 10)
            rtf.BeginCell()
            rtf.WriteString(KpMax.ToString("#0.00"))
            rtf.EndCell()
            rtf.DeclareCell(550, System.Drawing.Color.Black.ToArgb(), RtfAnsiTextWriter.VerticalAlign.Inherit, 10, 10, 10, 10)
            rtf.BeginCell()
            rtf.WriteString(Kp.ToString("#0.00"))
            rtf.EndCell()
            rtf.DeclareCell(650, System.Drawing.Color.Black.ToArgb(), RtfAnsiTextWriter.VerticalAlign.Inherit, 10, 10, 10, 10)
            rtf.BeginCell()
            rtf.WriteString(qb.ToString("#0.000"))
            rtf.EndCell()
            rtf.DeclareCell(650, System.Drawing.Color.Black.ToArgb(), RtfAnsiTextWriter.VerticalAlign.Inherit, 10, 10, 10, 10)
            rtf.BeginCell()
            rtf.WriteString(Rb.ToString("#0.000"))
            rtf.EndCell()
        End If
        rtf.EndRow()

        rtf.WriteEndGroup()

        ' The legend is written once, after the row of the last sounding.
        If i = SondagesPressio.Count Then
            rtf.WriteStartGroup()
            rtf.NewParagraph()
            rtf.FontSize = 12
            rtf.FontSize = 9
            rtf.WriteString("Avec les définitions suivantes:")
            rtf.NewLine()
            rtf.WriteString("  - a = Max(Bmin/2; 0,50 m)")
            rtf.NewLine()
            rtf.WriteString("  - b = Min(a, Hauteur d'encastrement du pieu dans la couche porteuse)")
            rtf.NewLine()
            rtf.WriteString("  - D-b = Valeur limite haute de l'intégration pour le calcul de Pl*e")
            rtf.NewLine()
            rtf.WriteString("  - D+3a = Valeur limite basse de l'intégration pour le calcul de Pl*e")
            rtf.NewLine()
            rtf.WriteString("  - P*l(z)dz = Valeur de l'intégrale P*l(z)dz entre les bornes D-b et D+3a en MPa.m.")
            rtf.NewLine()
            rtf.WriteString("  - P*le = Valeur de la pression limite nette équivalente en MPa.")
            rtf.NewLine()
            rtf.WriteString("  - Homogénéité de la couche porteuse :")
            rtf.NewLine()
            rtf.WriteString("      - La Note 1 - §F4.2.(3) de la NF P94-262 - 2013 impose de vérifier l'homogénéité de la couche porteuse ")
            rtf.NewLine()
            rtf.WriteString("      - Si plMax < 2 x plmin - Condition satisfaite.")
            rtf.NewLine()
            rtf.WriteString("      - Si plMax > 2 x plmin - Condition NON satisfaite.")
            rtf.NewLine()
            rtf.WriteString("  - hD = Min(10 * Pieux.Bmin, Pieux.D) = Condition du CEREMA")
            rtf.NewLine()
            rtf.WriteString("  - P*l(z)dzk = Valeur de l'intégrale P*l(z)dz entre les bornes D-hD et D (= " & Pieux.D.ToString("#0.00") & " m); en MPa.m.")
            rtf.NewLine()
            rtf.WriteString("  - Def = Hauteur d'encastrement effective  (définition suivant annexe F §F.4.2(4) de la NF P94.262) = pl_dzk / Ple")
            If (Pieux.Categorie <= 16 OrElse (Pieux.Categorie > 16 _
                AndAlso Pieux.AucuneResistancedePointe = False)) Then
                rtf.WriteString("  - Vérification de la profondeur d'encastrement du pieu dans la couche porteuse :")
                rtf.NewLine()
                rtf.WriteString("    La profondeur d'encastrement du pieu dans la couche porteuse Def doit répondre aux conditions de la note 1 de l'annexe F §F4.2.(4) de la NF P94-262 - 2013 ")
                rtf.NewLine()
                rtf.WriteString("       - Soit 1,50m pour les pieux de diamètre supérieur à 0,50m.")
                rtf.NewLine()
                rtf.WriteString("       - Soit < à 3 diamètres pour les pieux de diamètre inférieur à 0,50m.")
                rtf.NewLine()
                rtf.WriteString("  - Kp Max facteur de portance maximal ")
                rtf.NewLine()
                rtf.WriteString("  - Def/B = Valeur du rapport Def/B")
                rtf.NewLine()
                rtf.WriteString("      Avec Rapport Def/B ≥ 5 - Kp = kpMax ")
                rtf.NewLine()
                rtf.WriteString("      Avec Rapport Def/B < 5 - Kp suivant équation du §F.4.2(4) de la NF P94.262. ")
                rtf.NewLine()
                rtf.WriteString("  - Kp facteur de portance")
                rtf.NewLine()
                rtf.Underline = True
                rtf.WriteString(" Effort limite mobilisable dû au terme de pointe")
                rtf.Underline = False
                rtf.NewLine()
                rtf.WriteString("  - Valeur de la pression de rupture du terrain sous la base du pieu qb (= Kp * pl*e) en MPa.")
                rtf.NewLine()
                rtf.WriteString("  - Valeur de la résistance de pointe Rb (= aire.qb) en MN ")
                rtf.NewLine()
            End If
            rtf.WriteEndGroup()
        End If
    End Sub

    ''' <summary>
    ''' Writes a header and then one row per sounding. ʃqs and Rs are read by 0-based index up to
    ''' SondagesPressio.Count − 1, so both arrays need at least that many entries. The labels P1 to
    ''' Pn match those in Tableaux_Rb.
    ''' </summary>
    Private Sub Tableaux_Rs(ByVal ʃqs() As Double, ByVal Rs() As Double, ByRef rtf As RtfAnsiTextWriter)

        rtf.WriteStartGroup()

        rtf.FontSize = 12
        rtf.FontSize = 8
        rtf.NewParagraph()
        rtf.BeginRow(70, 70, 70, 70, 70)

        rtf.DeclareCell(800, System.Drawing.Color.Black.ToArgb(), RtfAnsiTextWriter.VerticalAlign.Inherit, 10, 10, 10, 10)
        rtf.BeginCell()
        rtf.WriteString("Sondages")
        rtf.EndCell()
        rtf.DeclareCell(800, System.Drawing.Color.Black.ToArgb(), RtfAnsiTextWriter.VerticalAlign.Inherit, 10, 10, 10, 10)
        rtf.BeginCell()
        rtf.WriteString("ʃqs (MN/m)")
        rtf.EndCell()
        rtf.DeclareCell(800, System.Drawing.Color.Black.ToArgb(), RtfAnsiTextWriter.VerticalAlign.Inherit, 10, 10, 10, 10)
        rtf.BeginCell()
        rtf.WriteString("Rs (MN)")
        rtf.EndCell()
        rtf.EndRow()
        For i = 0 To SondagesPressio.Count - 1
            rtf.BeginRow(70, 70, 70, 70, 70)
            rtf.DeclareCell(800, System.Drawing.Color.Black.ToArgb(), RtfAnsiTextWriter.VerticalAlign.Inherit, 10, 10, 10, 10)
            rtf.BeginCell()
            rtf.WriteString("P" & (i + 1).ToString("#0"))
            rtf.EndCell()
            rtf.DeclareCell(800, System.Drawing.Color.Black.ToArgb(), RtfAnsiTextWriter.VerticalAlign.Inherit, 10, 10, 10, 10)
            rtf.BeginCell()
            rtf.WriteString(ʃqs(i).ToString("#0.000"))
            rtf.EndCell()
            rtf.DeclareCell(800, System.Drawing.Color.Black.ToArgb(), RtfAnsiTextWriter.VerticalAlign.Inherit, 10, 10, 10, 10)
            rtf.BeginCell()
            rtf.WriteString(Rs(i).ToString("#0.000"))
            rtf.EndCell()
            rtf.EndRow()
        Next
        rtf.WriteEndGroup()

        rtf.WriteStartGroup()
        rtf.NewParagraph()
        rtf.FontSize = 12
        rtf.FontSize = 9
        rtf.WriteString("Avec les définitions suivantes:")
        rtf.NewLine()
        rtf.WriteString("  - ʃqs = Valeur de l'intégration ʃqs déterminée sur les tronçons, de 0 m à D (= " & Pieux.D.ToString("#0.00") & " m), en MN/m.")
        rtf.NewLine()
        rtf.WriteString("  - Rs = Valeur de la résistance de frottement axial du pieu suivant équation F5.1.")
        rtf.NewLine()
        rtf.WriteEndGroup()

    End Sub

    ''' <summary>
    ''' Résistance unitaire de pointe qb et Résistance de pointe Rb,
    ''' valeurs caractéristiques (B.1.2 de l'annexe B de la NFP94-262 de 2013)
    ''' </summary>
    ''' <param name="a">Valeur de a = Max(Bmin/2; 0,50 m)</param>
    ''' <param name="b">Valeur de b = Min(a, Hauteur d'encastrement du pieu dans la couche porteuse)</param>
    ''' <param name="Db">Valeur limite haute de l'intégration pour le calcul de Pl*e</param>
    ''' <param name="D3a">Valeur limite basse de l'intégration pour le calcul de Pl*e</param>
    ''' <param name="pl_dz">Valeur de l'intégrale P*l(z)dz entre les bornes D-b et D+3a en MPa.m</param>
    ''' <param name="ple">Valeur de la résistance nette équivalente en MPa</param>
    ''' <param name="CSnote1">Validité de la condition CS Note 1 sur l'homogénéité de plè</param>
    ''' <param name="hD">Hauteur de terrain au dessus de la base (hD) - Condition CS</param>
    ''' <param name="pl_dzk">Valeur de l'intégrale P*l(z)dz entre les bornes D-hD et D en MPa.m</param>
    ''' <param name="Def">Hauteur d'encastrement effective (définition suivant annexe F §F.4.2(4) de la NF P94.262) = pl_dzk / Ple</param>
    ''' <param name="DefB">Valeur du rapport Def/B</param>
    ''' <param name="CSHd">Check de la condition CS sur la hauteur d'encastrement Hd (= 1.5m pour Pieux.Bmin >0.5m, ou Hd < 3 x Pieux.Bmin)</param>
    ''' <param name="kpMax">Facteur de portance maximal kp</param>
    ''' <param name="Kp">facteur de portance retenu pour le calcul de qb</param>
    Private Sub Pieu_Portance_EssaisPressiometriques_PieuModele_Rb(ByVal Sondage As clsSondagePressio, ByRef Rb As Double, ByRef rtf As RtfAnsiTextWriter, ByRef Verif As Boolean,
                                                                   ByRef a As Double, ByRef b As Double, ByRef Db As Double, ByRef D3a As Double, ByRef pl_dz As Double,
                                                                   ByRef ple As Double, ByRef CSnote1 As Boolean, ByRef hD As Double, ByRef pl_dzk As Double,
                                                                   ByRef Def As Double, ByRef DefB As Double, ByRef CSHd As Boolean, ByRef kpMax As Double, ByRef Kp As Double)

        ' Computes a, b, ple, hD, Def, Kp, qb and Rb for one sounding and returns them all through
        ' the ByRef parameters. Warnings go to Aff.msg_Avertiss. MesurePressio must be sorted by
        ' increasing depth Z, because both searches below rely on that order.
        Dim st As String = String.Empty
        'B.1.2 de l'annexe B de la NFP94-262 de 2013 ====================================================
        '=========================Manuel PAG 49================================
        'Selon la relation F4.2(2)=============================================
        '----a = Max(Bmin/2; 0,50 m)-------------------------------------------
        a = Math.Max(Pieux.Bmin / 2, 0.5)
        'Selon la relation F4.2(1)==============================================================
        '----b = Min(a, Hauteur d'encastrement du pieu dans la couche porteuse)----------------
        b = Math.Min(a, Pieux.Hencastr)

        '----Db = Valeur limite haute de l'intégration pour le calcul de Plé--------------------
        Dim zb As Double '--Profondeur----
        ' Upper bound of the ple integral, b above the pile base. Since a is at least 0.5 m, any
        ' Bmin ≤ 1.0 m gives a = 0.5 m. Example: Bmin = 1.2 m and D = 10 m give a = 0.6 m, b = 0.6
        ' m (when Hencastr ≥ 0.6 m), zb = 9.4 m and z3a = 11.8 m.
        zb = Pieux.D - b
        Db = zb '--Valeur limite haute de l'intégration pour le calcul de Plé---
        '----D3a = Valeur limite basse de l'intégration pour le calcul de Plé------------------
        Dim z3a As Double '------Profondeur limite basse de l'intégration pour le calcul de Plé----
        z3a = Pieux.D + 3 * a
        D3a = z3a '----Valeur limite basse de l'intégration pour le calcul de Plé---

        '----pl_dz = Valeur de l'intégrale P*lzz entre les bornes D-b et D+3a en MPa.m-----------
        Dim i, iz, iz3a, izP, ipl_dz As Integer
        Dim zb_Trouve, z3a_Trouve As Boolean
        ipl_dz = 0 : iz = 0 : iz3a = 0 : izP = 0
        zb_Trouve = False : z3a_Trouve = False
        ' Walks the readings from the deepest one upward. izP ends as the first reading below z3a
        ' and iz3a as the last reading at or above it. iz ends as the shallowest reading at or
        ' below zb and ipl_dz as the one at or above it. When a bound falls exactly on a reading,
        ' or z3a below the deepest one, both indices point to that reading and no interpolation
        ' is done there.
        For inum = Sondage.MesurePressio.Count To 1 Step -1
            With Sondage.MesurePressio(inum - 1) 'Ordre décroissant = De la profondeur maximale du sondage jusqu'à 1.
                Select Case inum
                    Case Sondage.MesurePressio.Count
                        If z3a < .Z Then
                            izP = inum - 1
                        Else
                            ' z3a on or below the deepest reading: that reading's pl is kept down to z3a.
                            z3a_Trouve = True
                            izP = inum - 1
                            iz3a = izP
                        End If
                    Case Is <= 2
                        If z3a_Trouve = False AndAlso inum = 2 AndAlso z3a >= .Z Then
                            ' z3a between readings 1 and 2 is bracketed here; zb is placed at reading 0.
                            z3a_Trouve = True : iz3a = inum - 1
                            If z3a = .Z Then izP = iz3a
                        ElseIf z3a_Trouve = False Then
                            ' Reached when z3a still lies above reading 1 by the time the scan gets
                            ' to the two shallowest readings. The bottom bound is then pinned to
                            ' reading 1 and the top bound to reading 0, and the loop stops at
                            ' once.
                            z3a_Trouve = True : zb_Trouve = True : izP = 1 : iz3a = izP : ipl_dz = 0 : iz = ipl_dz
                        Else
                            If zb < .Z Then
                                iz = inum - 1
                            ElseIf zb = .Z Then
                                zb_Trouve = True : ipl_dz = inum - 1 : iz = ipl_dz
                            Else
                                zb_Trouve = True : ipl_dz = inum - 1 : iz = inum
                            End If
                        End If
                    Case Else
                        If z3a_Trouve = False Then
                            If .Z > z3a Then
                                izP = inum - 1
                            ElseIf z3a = .Z Then
                                z3a_Trouve = True
                                izP = inum - 1
                                iz3a = izP
                            Else
                                z3a_Trouve = True
                                iz3a = inum - 1
                            End If
                        Else
                            If zb < .Z Then
                                iz = inum - 1
                            ElseIf zb = .Z Then
                                zb_Trouve = True : ipl_dz = inum - 1 : iz = ipl_dz
                            Else
                                ' zb falls between two readings: ipl_dz is the reading above it
                                ' and iz the reading below it, which completes both searches.
                                zb_Trouve = True : ipl_dz = inum - 1 : iz = inum
                            End If
                        End If
                End Select
                ' Stops as soon as both bounds are placed, so shallower readings cannot overwrite
                ' iz.
                If z3a_Trouve = True AndAlso zb_Trouve = True Then
                    Exit For
                End If
            End With
        Next inum

        Dim pl_min, pl_max, pl_zb, pl_z3a As Double

        With Sondage

            pl_zb = 0 : pl_z3a = 0

            ' Equal indices mean zb lies on a reading or above the first one, so that reading's pl
            ' is used as it is.
            If iz = ipl_dz Then
                pl_zb = .MesurePressio(iz).Pl
            Else
                ' Linear interpolation between the readings above and below zb. Example: 1.2 MPa
                ' at 9.0 m and 1.8 MPa at 10.0 m with zb = 9.4 m give 1.2 + 0.6 × 0.4 = 1.44 MPa.
                pl_zb = .MesurePressio(ipl_dz).Pl + (.MesurePressio(iz).Pl - .MesurePressio(ipl_dz).Pl) / (.MesurePressio(iz).Z - .MesurePressio(ipl_dz).Z) * (zb - .MesurePressio(ipl_dz).Z)
            End If

            ' pl_min keeps the smallest and pl_max the largest pl seen on [zb, z3a], including the
            ' interpolated end values. The homogeneity check further down compares these two.
            pl_min = pl_zb : pl_max = pl_zb

            If izP = iz3a Then
                pl_z3a = .MesurePressio(izP).Pl
            Else
                pl_z3a = .MesurePressio(iz3a).Pl + (.MesurePressio(izP).Pl - .MesurePressio(iz3a).Pl) / (.MesurePressio(izP).Z - .MesurePressio(iz3a).Z) * (z3a - .MesurePressio(iz3a).Z)
            End If

            If pl_min > pl_z3a Then
                pl_min = pl_z3a
            End If
            If pl_max < pl_z3a Then pl_max = pl_z3a

            ' Integration is by trapezoids, and this is the first part: from zb down to the first
            ' reading below it. The three parts must cover [zb, z3a] without overlap for ple to be
            ' a true average.
            pl_dz = (.MesurePressio(iz).Z - zb) * (pl_zb + .MesurePressio(iz).Pl) / 2

            If pl_min > .MesurePressio(iz).Pl Then
                pl_min = .MesurePressio(iz).Pl
            End If
            If pl_max < .MesurePressio(iz).Pl Then pl_max = .MesurePressio(iz).Pl

            ' Second part: whole intervals between readings. The loop is empty when iz = iz3a.
            For i = iz To iz3a - 1
                pl_dz +=
                (.MesurePressio(i + 1).Z - .MesurePressio(i).Z) _
                * (.MesurePressio(i + 1).Pl + .MesurePressio(i).Pl) / 2

                If pl_min > .MesurePressio(i + 1).Pl Then
                    pl_min = .MesurePressio(i + 1).Pl
                End If
                If pl_max < .MesurePressio(i + 1).Pl Then pl_max = .MesurePressio(i + 1).Pl

                If pl_min > .MesurePressio(i).Pl Then
                    pl_min = .MesurePressio(i).Pl
                End If
                If pl_max < .MesurePressio(i).Pl Then pl_max = .MesurePressio(i).Pl
            Next i

            ' Last part: from the last reading above z3a down to z3a. Its length is zero when z3a
            ' falls on a reading.
            pl_dz += (z3a - .MesurePressio(iz3a).Z) * (pl_z3a + .MesurePressio(iz3a).Pl) / 2

            If pl_min > .MesurePressio(iz3a).Pl Then
                pl_min = .MesurePressio(iz3a).Pl
            End If
            If pl_max < .MesurePressio(iz3a).Pl Then pl_max = .MesurePressio(iz3a).Pl
        End With

        Dim zD As Double

        '----ple = Valeur de la résistance nette équivalente en MPa---------------------------------------------
        With Sondage

            ' Mean net limit pressure over the length b + 3a, which equals z3a − zb. Example: a =
            ' b = 0.6 m gives 2.4 m, and pl_dz = 4.8 MPa.m then gives ple = 2.0 MPa.
            ple = pl_dz / (b + 3.0# * a)

            '-----hD = Hauteur de terrain au dessus de la base du pieu--Condition CS ---------------

            hD = Math.Min(10.0# * Pieux.Bmin, Pieux.D)
            Dim zf As Double
            ' Example: Bmin = 0.6 m and D = 12 m give hD = 6 m and zf = 6 m. When 10 Bmin ≥ D, zf
            ' is 0 and the integral starts at the ground surface.
            zf = Pieux.D - hD '-----Profondeur limite haute de l'intégration pour le calcul de pl_dzk----
            ' The same index variables are reused for the second search, which runs downward from
            ' index 0, so they must be reset first.
            ipl_dz = 0 : iz = 0 : iz3a = 0 : izP = 0 : pl_dzk = 0.0#

            '=============================================Calcul de pl_dzk=============================================================
            If zf > 0.1 Then

                With Sondage.MesurePressio

                    ' Finds the first reading deeper than zf. iz is that reading and ipl_dz is the
                    ' one just above it.
                    For inum = 1 To Sondage.MesurePressio.Count
                        If zf < .Item(inum - 1).Z Then
                            iz = inum - 1 'niveau inférieur de la variation linéaire de pl jusqu'à la base du pieu
                            ' iz is an Integer, so this test means iz ≥ 1.
                            If iz > 0.1 Then
                                ipl_dz = iz - 1 'niveau supérieur de la variation linéaire de pl jusqu'à la base du pieu
                                pl_zb = .Item(ipl_dz).Pl + (.Item(iz).Pl - .Item(ipl_dz).Pl) / (.Item(iz).Z - .Item(ipl_dz).Z) * (zf - .Item(ipl_dz).Z)
                            Else
                                ' With no reading above zf, pl is taken to grow linearly from zero
                                ' at the ground surface to the first reading.
                                pl_zb = .Item(iz).Pl * zf / .Item(iz).Z
                            End If
                            Exit For
                        End If
                    Next inum
                    pl_dzk = (.Item(iz).Z - zf) * (pl_zb + .Item(iz).Pl) / 2
                End With

            Else
                ' zf is at or near the surface and iz is still 0 from the reset, so this is the
                ' triangle from zero at ground level down to the first reading.
                pl_dzk = .MesurePressio(iz).Z * .MesurePressio(iz).Pl / 2 'triangle de la surface excluant le niveau inférieur de la variation linéaire de pl jusqu'à la base du pieu
            End If

            'prise en compte des couches entre zf et Pieux.D
            '==============================================================
            zD = Pieux.D
            ' zD is assigned here and reused below to choose the bearing layer for kpMax, so this
            ' assignment must stay ahead of that block.
            With .MesurePressio
                For inum = 1 To .Count
                    If zD < .Item(inum - 1).Z Then
                        ' izP becomes the first reading deeper than D and iz3a the reading above
                        ' it. Interpolating between them gives pl at the pile base.
                        izP = inum - 1 'niveau le plus proche inférieur à zD
                        If izP > 0.1 Then
                            iz3a = izP - 1 'niveau le plus proche supérieur à zD
                        Else
                            ' D above the first reading: pl grows from zero at the surface, as
                            ' for zf above.
                            pl_z3a = .Item(0).Pl * zD / .Item(0).Z
                            Exit For
                        End If
                        pl_z3a = .Item(iz3a).Pl + (.Item(izP).Pl - .Item(iz3a).Pl) / (.Item(izP).Z - .Item(iz3a).Z) * (zD - .Item(iz3a).Z)
                        Exit For
                    End If
                Next inum

                '----pl_dzk = Valeur de l'intégrale P*l(z)dz entre les bornes D-hD et D en MPa.m----
                If iz < iz3a Then
                    For i = iz To iz3a - 1
                        pl_dzk = pl_dzk + (.Item(i + 1).Z - .Item(i).Z) * (.Item(i + 1).Pl + .Item(i).Pl) / 2
                    Next i
                End If

                ' Adds the final partial interval, from the reading above D down to D. Def below
                ' is this integral divided by ple; for example, 6.0 MPa.m / 2.0 MPa gives 3.0 m.
                pl_dzk = pl_dzk + (zD - .Item(iz3a).Z) * (pl_z3a + .Item(iz3a).Pl) / 2

            End With

        End With

        'Définition def
        Def = pl_dzk / ple


        ' For a category above 16 with no tip resistance, Rb is 0 and the embedment check is
        ' forced to pass. CSnote1 is not assigned on this branch, so it keeps the caller's value.
        ' Tableaux_Rb hides the Hd to Rb columns under the same condition.
        If Pieux.Categorie > 16 AndAlso Pieux.AucuneResistancedePointe = True Then
            CSHd = True
            DefB = 0
            kpMax = 0 : Kp = 0
            Rb = 0

        Else
            'CONDITION CEREMA===============================
            '-----CS Note 1 sur l'homogénéité de plè---------
            '------------------------------------------------

            If pl_max < (2 * pl_min) Then
                ' The layer counts as homogeneous only when the largest pl is below twice the
                ' smallest. Example: with a minimum of 1.0 MPa, a maximum of 1.9 MPa passes and
                ' 2.0 MPa fails. Each failed check adds one warning per call.
                CSnote1 = True
            Else
                CSnote1 = False
                st = "La couche porteuse est considérée comme non homogène car la pression limite maximale mesurée dans cette couche excède plus de deux fois la pression limite minimale (Note 1 - §F4.2.(3) de la NF P94-262 - 2013)."
                Aff.msg_Avertiss.Add(st)
            End If

            '-----CS sur la hauteur d'encastrement Hd=--------------------- '1.5m pour Pieux.Bmin >0.5m, ou Hd < 3 x Pieux.Bmin
            '-------------------------------------------------

            If Pieux.Bmin > 0.5 Then
                ' Above 0.5 m the required Def is a fixed 1.5 m. At or below 0.5 m it is 3 Bmin,
                ' for example 1.2 m when Bmin = 0.4 m. Both rules give 1.5 m at Bmin = 0.5 m.
                If Def < 1.5 Then
                    CSHd = False
                    st = "La profondeur d'encastrement du pieu dans la couche porteuse Def (= " & Def.ToString("#0.00") & " m) ne répond pas aux conditions de la note 1 de l'annexe F §F4.2.(4) de la NF P94-262 - 2013, - Soit 1,50m pour les pieux de diamètre supérieur à 0,50m." & Environment.NewLine
                    Aff.msg_Avertiss.Add(st)
                Else
                    CSHd = True
                End If
            Else
                If Def < 3 * Pieux.Bmin Then
                    CSHd = False
                    st = "La profondeur d'encastrement du pieu dans la couche porteuse Def (= " & Def.ToString("#0.00") & " m) ne répond pas aux conditions de la note 1 de l'annexe F §F4.2.(4) de la NF P94-262 - 2013, - Soit < à 3 diamètres pour les pieux de diamètre inférieur à 0,50m." & Environment.NewLine
                    Aff.msg_Avertiss.Add(st)
                Else
                    CSHd = True
                End If
            End If

            With Sondage.Lithologie
                '-----Kp Max facteur maximal de la formule de Bustamante et Gianeselli de calcul de kp------------------------------------------------------
                Dim Base_Couche As Double = 0
                ' Layer bottoms are found by summing hcouche from the surface, and the first layer
                ' whose bottom is strictly below D gives kpMax. If D is at or below the last
                ' layer's bottom, the last layer gives it.
                For inum = 1 To .Count
                    Base_Couche += .Item(inum - 1).hcouche
                    If zD < Base_Couche OrElse inum = .Count Then
                        KpMax_Determination(.Item(inum - 1).Categorie, kpMax)
                        Exit For
                    End If
                Next inum
            End With

            '----DefB = valeur du rapport Def/B--------------------------------------------------------------------------------
            DefB = Def / Pieux.Bmin

            '-----Avec Rapport Def/B ≥ 5 - Kp = kpMax ----------------------
            '-----Avec Rapport Def/B < 5 - Kp suivant équation F.4.2.(4)=== kp = 1.0 + (kpMax - 1.0) * (Def/B) / 5 ----------------
            If (Def / Pieux.Bmin >= 5) Then
                Kp = kpMax
            Else
                ' Kp rises linearly from 1 at Def = 0 to kpMax at Def/B = 5, so the two branches
                ' agree at 5. Example: kpMax = 1.6 and Def/B = 2.5 give Kp = 1.3.
                Kp = 1 + (kpMax - 1) * (Def / Pieux.Bmin) / 5.0#
            End If

            Dim qb As Double

            ' Example: Kp = 1.3 and ple = 2.0 MPa give qb = 2.6 MPa. With Ab = 0.283 m², the next
            ' line then gives Rb ≈ 0.736 MN.
            qb = Kp * ple
            '=============================Effort limite mobilisable dû au terme de pointe (Cf. E.1)===========================
            Rb = Pieux.Ab * qb

        End If

    End Sub

End Module
