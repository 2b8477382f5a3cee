' Computes the shaft resistance Rs of a pile from pressuremeter test results and writes the
' per-measurement qs table to an RTF report. The main routine matches each pressuremeter
' measurement to the soil layer containing its depth. For each one it gets αpieu_sol from
' αpieu_sol_Pressiometrique and a, b, c from Coef_a_b_c_fsol, computes qs, and writes a row
' through Tableaux_qs. It then integrates qs from the surface down to the pile length Pieux.D.
' That sum combines a surface triangle, trapezoids between measures and an interpolated piece at
' the tip. Reductions for long and vibro-driven piles follow. The routines share the module-level
' Pieux, SondageModele and the Aff.msg_Avertiss warning list.
Imports Jalreza.Fenetres
Imports System.Math
Imports Jalreza.General
Imports Jalreza.PileCaissonIfore


Partial Module CalculJalreZa

#Region "Module de calcul du pieu à la portance"

#Region "Portance à partir des essais pressiométrique"

    ''' <summary>
    ''' Calcul de la portance du pieu à partir des regles pressiométriques
    ''' </summary>
    ''' <param name="Sondage"></param>
    ''' <param name="ʃqs"></param>
    ''' <param name="Rs"></param>
    ''' <param name="rtf"></param>
    ''' <param name="Verif"></param>
    ''' <remarks>Alpha est determiner en fontion de Ménard</remarks>
    Private Sub Pieu_Portance_EssaisPressiometriques_PieuModele_Rs(ByVal Sondage As Jalreza.clsSondagePressio, ByRef ʃqs As Double, ByRef Rs As Double, ByRef rtf As To_Rtf.RtfAnsiTextWriter, ByRef Verif As Boolean)


        ' Index of the first measurement not yet assigned to a layer; after the depth search
        ' further down it is reused as the index of the last measurement above the pile tip.
        Dim zb As Integer = 0
        ' Running depth of the bottom of the current layer, built by adding each layer thickness
        ' in order from the surface.
        Dim zr As Double = 0
        Dim zi As Integer
        Dim strChaine As String = String.Empty
        Dim icouche As Integer = 0

        'Variables utilisées pour le calcul de qs
        Dim α, a, b, c, qs_Pressio(Sondage.MesurePressio.Count), qsi As Double

        'Variable utilisées pour le calcul de qsmax
        Dim Qsmax As Double

        'Valeur de qs extrapolée à la base du pieu
        Dim qs_extra As Double

        ' Passed by reference to Tableaux_qs, which clears it after writing the header row, so the
        ' header appears only above the first measurement.
        Dim Entete As Boolean = True

        zb = 0
        zr = 0.0
        strChaine = String.Empty
        With Sondage
            ' Layers are walked from the top down, so zr is the bottom depth of layer icouche;
            ' measurements are assumed to be stored in increasing Z for this matching to hold.
            For icouche = 0 To .Lithologie.Count - 1
                zr += .Lithologie(icouche).hcouche
                ' Each layer resumes the scan at zb, so a measurement is assigned to at most one
                ' layer.
                For j = zb To Sondage.MesurePressio.Count - 1
                    ' The last layer takes every remaining measurement whatever its depth, so
                    ' measures below the described soil column still get a qs.
                    If icouche = Sondage.Lithologie.Count - 1 Then
                        Call αpieu_sol_Pressiometrique(.Lithologie(icouche).Categorie, α)
                        ' 1000 is the value αpieu_sol_Pressiometrique leaves when no table entry
                        ' matches the pile type and soil category; the warning is added once for
                        ' each measurement in such a layer, not once per layer.
                        If α = 1000 Then
                            strChaine = "Calcul de qs(z) - Détermination du coefficient αpieu_sol:"
                            Aff.msg_Avertiss.Add(strChaine)
                            strChaine = "Dernière couche : le coefficient αpieu_sol" &
                            " n'a pas pu être déterminé. Le coefficient a été pris égal à " &
                            "αpieu_sol = 1 pour la suite des calculs."
                            Aff.msg_Avertiss.Add(strChaine)
                            α = 1
                        End If

                        ' Categories outside 0 to 7 leave a, b and c unchanged, so they keep the
                        ' values from the previous measurement.
                        Call Coef_a_b_c_fsol(.Lithologie(icouche).Categorie, a, b, c)
                        ' Example: category 1 (a = 0.003, b = 0.04, c = 3.5), pl = 1.0 MPa and α =
                        ' 1.1 give 1.1 × 0.043 × (1 − e^−3.5) = 1.1 × 0.043 × 0.9698 ≈ 0.0459 MPa.
                        qs_Pressio(j) = α * (a * .MesurePressio(j).Pl + b) * (1 - Math.E ^ (-c * .MesurePressio(j).Pl))
                        ' qsi keeps the value computed before the qsmax step, so the report can
                        ' show the initial qs beside the retained one in the last column.
                        qsi = qs_Pressio(j)
                        Call Val_maximale_FrottementAxialUnitaire(.Lithologie(icouche).Categorie, Qsmax, qs_Pressio(j))
                        Tableaux_qs(Entete, .MesurePressio(j).Z, .Lithologie(icouche).Categorie, .Lithologie(icouche).hcouche, .MesurePressio(j).Pl, α, a, b, c, qsi, Qsmax, qs_Pressio(j), rtf)

                    Else
                        ' The comparison is inclusive, so a measurement lying exactly on a layer
                        ' boundary belongs to the upper layer.
                        If .MesurePressio(j).Z <= zr Then
                            Call αpieu_sol_Pressiometrique(.Lithologie(icouche).Categorie, α)
                            If α = 1000 Then
                                strChaine = "Calcul de qs(z) - Détermination du coefficient αpieu_sol:"
                                Aff.msg_Avertiss.Add(strChaine)
                                strChaine = "Couche de sol n°" & (icouche + 1).ToString("#0") & ": le coefficient αpieu_sol" &
                                " n'a pas pu être déterminé. Le coefficient a été pris égal à " &
                                "αpieu_sol = 1 pour la suite des calculs."
                                Aff.msg_Avertiss.Add(strChaine)
                                α = 1
                            End If
                            Call Coef_a_b_c_fsol(.Lithologie(icouche).Categorie, a, b, c)
                            qs_Pressio(j) = α * (a * .MesurePressio(j).Pl + b) * (1 - Math.E ^ (-c * .MesurePressio(j).Pl))
                            qsi = qs_Pressio(j)
                            Call Val_maximale_FrottementAxialUnitaire(.Lithologie(icouche).Categorie, Qsmax, qs_Pressio(j))
                            Tableaux_qs(Entete, .MesurePressio(j).Z, .Lithologie(icouche).Categorie, .Lithologie(icouche).hcouche, .MesurePressio(j).Pl, α, a, b, c, qsi, Qsmax, qs_Pressio(j), rtf)
                            ' Moving zb past this measurement makes the next layer start its scan
                            ' at the following one.
                            zb = j + 1
                        Else
                            ' The first measurement deeper than this layer is left for the next
                            ' layer, whose scan starts here.
                            zb = j
                            Exit For
                        End If
                    End If
                Next j

            Next icouche


            '-----------------------------------------------------------------------------------------------------------------------------
            '-----------------------------------------------------------------------------------------------------------------------------
            If strChaine <> String.Empty Then
                ' strChaine starts empty and is only filled when a warning was raised in the loop
                ' above, so this pointer to the warning section is written only in that case.
                rtf.WriteStartGroup()
                rtf.NewParagraph()
                rtf.FontSize = 12
                rtf.FontSize = 9
                rtf.WriteString("Voir § Avertissement: Problème de détermination de la valeur de " &
                "αpieu_sol pour certaines couches de sol.")
                rtf.NewLine()
                rtf.WriteEndGroup()
            End If

        End With


        'on a maintenant tous les qs, on calcul la somme. Pour ccela nous prolongeros la courbe Pressiometrique des pieu de longueur supperieure au essai
        With Sondage.MesurePressio
            ' Finds the first measurement deeper than the pile tip; indices run from z − 1 because
            ' the loop counts from 1.
            For z = 1 To .Count
                If Pieux.D < .Item(z - 1).Z Then
                    'Interpolation lineaire
                    zi = z - 1
                    ' zi is an Integer, so this test is true for any measurement other than the
                    ' first.
                    If zi > 0.1 Then
                        zb = zi - 1
                    Else
                        ' D above the first measure: qs grows from zero at the surface, and the
                        ' negative step to D below trims the first triangle back to D.
                        zb = 0
                        qs_extra = qs_Pressio(0) * Pieux.D / .Item(0).Z
                        Exit For
                    End If

                    ' Linear interpolation between the measures just above and just below the tip.
                    ' Example: Z = 2 and 3 m with qs = 0.05 and 0.06 MPa, D = 2.5 m give 0.05 +
                    ' 0.01 × 0.5 = 0.055 MPa.
                    qs_extra = qs_Pressio(zb) + ((qs_Pressio(zi) - qs_Pressio(zb)) / (.Item(zi).Z - .Item(zb).Z)) * (Pieux.D - .Item(zb).Z)
                    Exit For
                End If
            Next z

            'Calcul de ʃqs
            Dim klong As Double = 1
            ' The 0.5 factor is only applied to piles longer than 25 m of types FS, FB, FSR, FBR
            ' or PU whose AbattementGrandeLongueur flag is set; every other pile keeps klong = 1.
            If Pieux.D > 25.0 Then
                If Pieux.Abreviation = "FS" Or Pieux.Abreviation = "FB" Or Pieux.Abreviation = "FSR" Or Pieux.Abreviation = "FBR" Or Pieux.Abreviation = "PU" Then
                    If Pieux.AbattementGrandeLongueur = True Then
                        klong = 0.5
                    Else
                        ' The flag being off for an eligible pile is reported as a warning rather
                        ' than silently ignored.
                        strChaine = "Application de la clause des pieux de grande longueur: Pieu de type " &
                        Pieux.Abreviation & " et longueur du pieu excédant les 25 m, " &
                        "aucun coefficient d'abattement n'a été appliqué."
                        Aff.msg_Avertiss.Add(strChaine)

                    End If
                End If
            End If

            ʃqs = (.Item(0).Z * qs_Pressio(0)) / 2.0
            ' D − 25 marks the depth above which klong applies. The surface triangle is reduced as
            ' a whole when the first measure is above that depth, and left whole otherwise; it is
            ' never split.
            If .Item(0).Z < (Pieux.D - 25.0) Then
                ʃqs = klong * ʃqs
            End If

            ' Trapezoid rule between consecutive measures down to zb. Example with klong = 1: Z =
            ' 1, 2 m, qs = 0.04, 0.05 MPa, D = 2.5 m and tip qs 0.055 give 0.02 (triangle) + 0.045
            ' + 0.5 × 0.105 / 2 = 0.09125. When D ≤ 25 the threshold is zero or negative, so no
            ' segment is reduced.
            For z = 0 To zb - 1
                ' Segment wholly above the threshold depth: the whole trapezoid is reduced.
                If .Item(z + 1).Z < (Pieux.D - 25.0) Then
                    ʃqs = ʃqs + klong * (.Item(z + 1).Z - .Item(z).Z) * (qs_Pressio(z + 1) + qs_Pressio(z)) / 2.0
                Else
                    ' A segment straddling the threshold is split at D − 25: the lower part counts
                    ' in full and the upper part is multiplied by klong, both using the segment's
                    ' mean qs. Example: D = 30, measures at 4 and 6 m: 1 m counts in full and 1 m
                    ' at half.
                    If .Item(z).Z > (Pieux.D - 25.0) Then
                        ʃqs = ʃqs + ((.Item(z + 1).Z - .Item(z).Z) * (qs_Pressio(z + 1) + qs_Pressio(z))) / 2.0
                    Else
                        ʃqs = ʃqs + (((.Item(z + 1).Z - (Pieux.D - 25.0)) * (qs_Pressio(z + 1) + qs_Pressio(z))) / 2.0)
                        ʃqs = ʃqs + klong * ((Pieux.D - 25.0) - .Item(z).Z) * (qs_Pressio(z + 1) + qs_Pressio(z)) / 2.0
                    End If
                End If

            Next z

            '---------------------------------------------------------------------------------------------------------
            'Extrapolation de la courbe pression
            ʃqs = ʃqs + ((Pieux.D - .Item(zb).Z) * (qs_extra + qs_Pressio(zb))) / 2.0

            '------------------------------------------------------------------------------------------------------
            'Calcul de Rs
            Rs = Pieux.Ps * ʃqs

        End With
        ' Vibro-driven BAO, HB and PP piles have both Rs and ʃqs cut to 70 %, applied after any
        ' long-pile reduction.
        If (Pieux.Abreviation = "BAO" Or Pieux.Abreviation = "HB" Or Pieux.Abreviation = "PP") And Pieux.Vibrofoncage = True Then
            Rs = 0.7 * Rs
            ʃqs = 0.7 * ʃqs
        End If

    End Sub

    ''' <summary>
    ''' Calcul de la pressionlimite nette envoyés au determiner αpieu_sol
    ''' </summary>
    ''' <param name="Pl"></param>
    ''' <param name="H"></param>
    ''' <returns>En Mpa</returns>
    Private Function PressionLimiteNette(ByVal Pl As Double, ByVal H As Double) As Double

        ' Attention cette pression limite nette s'applique presque exclusivement dans le cas présent
        ' avec les coefficients pour les pressiometres et elle integre tjs la pression hydrostatique.
        ' Il ne faut pas la confondre avec celle pour determiner kpref (Méthode Modifiée), c'est une
        ' autre expression

        Dim Pression1, Pression2, alpha, Pression3 As Double
        ' Unit weights in kN/m³, so the stresses below come out in kPa and are converted to MPa at
        ' the end.
        Dim Gamma_eau As Double = 10.0
        Dim Gamma_sol As Double = 18.0
        ' Weight of 0.5 applied to the effective part of the vertical stress when forming
        ' Pression2.
        alpha = 0.5
        ' Reads the water table from SondageModele, not from a sounding passed in by the caller.
        With SondageModele
            ' Without a water table, pore pressure is zero at every depth.
            If .NappeEau = False Then
                Pression3 = 0.0
            Else
                ' Pore pressure only exists below the water level; at or above it, it stays zero.
                If .Zeau < H Then
                    Pression3 = Gamma_eau * (H - .Zeau) 'Pression interstitiel
                Else
                    Pression3 = 0.0 ' Pression interstitiel
                End If
            End If
            Pression1 = Gamma_sol * H  'Pression géostatique total(Kpa)
            ' Half the effective vertical stress plus the full pore pressure.
            Pression2 = alpha * (Pression1 - Pression3) + Pression3 'Pression geostatique effective(Kpa)
        End With
        ' Example: H = 10 m, Zeau = 4 m: Pression1 = 180, Pression3 = 60, Pression2 = 0.5 × 120 +
        ' 60 = 120 kPa, so the result is Pl − 0.12 MPa.
        PressionLimiteNette = Pl - (Pression2) / 1000

    End Function

    ''' <summary>
    ''' Edition d'un tableaux récapitulatif dans le doccument Word
    ''' </summary>
    ''' <param name="entete"></param>
    ''' <param name="z"></param>
    ''' <param name="CatSol"></param>
    ''' <param name="hCouche"></param>
    ''' <param name="pl"></param>
    ''' <param name="αpieu_sol"></param>
    ''' <param name="a"></param>
    ''' <param name="b"></param>
    ''' <param name="c"></param>
    ''' <param name="qsi"></param>
    ''' <param name="qsMax"></param>
    ''' <param name="qs"></param>
    ''' <param name="rtf"></param>
    Private Sub Tableaux_qs(ByRef entete As Boolean, ByVal z As Double, ByVal CatSol As Integer, ByVal hCouche As Double, ByVal pl As Double, ByVal αpieu_sol As Double, ByVal a As Double, ByVal b As Double, ByVal c As Double, ByVal qsi As Double, ByVal qsMax As Double, ByVal qs As Double, ByRef rtf As To_Rtf.RtfAnsiTextWriter)

        ' Each call writes one table row, preceded by the header row when entete is still True,
        ' inside its own RTF group.
        rtf.WriteStartGroup()
        rtf.FontSize = 12
        rtf.FontSize = 8
        Dim strChaine As String = String.Empty
        ' Because entete is ByRef, the caller's flag is cleared here and later calls skip the
        ' header.
        If entete = True Then
            rtf.NewParagraph()
            ' Every header and data row declares the same eleven cells with identical settings, so
            ' the columns line up.
            rtf.BeginRow(70, 70, 70, 70, 70)
            rtf.DeclareCell(700, -16777216, To_Rtf.RtfAnsiTextWriter.VerticalAlign.Top, 10, 10, 10, 10)
            rtf.BeginCell(True)
            rtf.WriteString("Z (m)")
            rtf.EndCell()

            rtf.DeclareCell(700, -16777216, To_Rtf.RtfAnsiTextWriter.VerticalAlign.Top, 10, 10, 10, 10)
            rtf.BeginCell(True)
            rtf.WriteString("Catégorie sol")
            rtf.EndCell()

            rtf.DeclareCell(700, -16777216, To_Rtf.RtfAnsiTextWriter.VerticalAlign.Top, 10, 10, 10, 10)
            rtf.BeginCell(True)
            rtf.WriteString("h couche")
            rtf.EndCell()

            rtf.DeclareCell(700, -16777216, To_Rtf.RtfAnsiTextWriter.VerticalAlign.Top, 10, 10, 10, 10)
            rtf.BeginCell(True)
            rtf.WriteString("pl (MPa)")
            rtf.EndCell()

            rtf.DeclareCell(700, -16777216, To_Rtf.RtfAnsiTextWriter.VerticalAlign.Top, 10, 10, 10, 10)
            rtf.BeginCell(True)
            rtf.WriteString("αpieu_sol")
            rtf.EndCell()

            rtf.DeclareCell(700, -16777216, To_Rtf.RtfAnsiTextWriter.VerticalAlign.Top, 10, 10, 10, 10)
            rtf.BeginCell(True)
            rtf.WriteString("a")
            rtf.EndCell()

            rtf.DeclareCell(700, -16777216, To_Rtf.RtfAnsiTextWriter.VerticalAlign.Top, 10, 10, 10, 10)
            rtf.BeginCell(True)
            rtf.WriteString("b")
            rtf.EndCell()

            rtf.DeclareCell(700, -16777216, To_Rtf.RtfAnsiTextWriter.VerticalAlign.Top, 10, 10, 10, 10)
            rtf.BeginCell(True)
            rtf.WriteString("c")
            rtf.EndCell()

            rtf.DeclareCell(700, -16777216, To_Rtf.RtfAnsiTextWriter.VerticalAlign.Top, 10, 10, 10, 10)
            rtf.BeginCell(True)
            rtf.WriteString("qs initial (MPa)")
            rtf.EndCell()

            rtf.DeclareCell(700, -16777216, To_Rtf.RtfAnsiTextWriter.VerticalAlign.Top, 10, 10, 10, 10)
            rtf.BeginCell(True)
            rtf.WriteString("qsmax (MPa)")
            rtf.EndCell()

            rtf.DeclareCell(700, -16777216, To_Rtf.RtfAnsiTextWriter.VerticalAlign.Top, 10, 10, 10, 10)
            rtf.BeginCell(True)
            rtf.WriteString("qs retenue (MPa)")
            rtf.EndCell()

            rtf.EndRow()
            ' Clearing the flag here, after the header row is closed, is what limits the header to
            ' one occurrence.
            entete = False
        End If

        ' Column order matches the header: depth, soil category, layer thickness, pl, α, a, b, c,
        ' qs before the qsmax step, qsmax, retained qs.
        rtf.BeginRow(70, 70, 70, 70, 70)
        rtf.DeclareCell(700, -16777216, To_Rtf.RtfAnsiTextWriter.VerticalAlign.Top, 10, 10, 10, 10)
        rtf.BeginCell(True)
        rtf.WriteString(z.ToString("#0.00"))
        rtf.EndCell()

        rtf.DeclareCell(700, -16777216, To_Rtf.RtfAnsiTextWriter.VerticalAlign.Top, 10, 10, 10, 10)
        rtf.BeginCell(True)
        rtf.WriteString(CatSol.ToString("#0"))
        rtf.EndCell()

        rtf.DeclareCell(700, -16777216, To_Rtf.RtfAnsiTextWriter.VerticalAlign.Top, 10, 10, 10, 10)
        rtf.BeginCell(True)
        rtf.WriteString(hCouche.ToString("#0.00"))
        rtf.EndCell()

        rtf.DeclareCell(700, -16777216, To_Rtf.RtfAnsiTextWriter.VerticalAlign.Top, 10, 10, 10, 10)
        rtf.BeginCell(True)
        rtf.WriteString(pl.ToString("#0.000"))
        rtf.EndCell()

        rtf.DeclareCell(700, -16777216, To_Rtf.RtfAnsiTextWriter.VerticalAlign.Top, 10, 10, 10, 10)
        rtf.BeginCell(True)
        rtf.WriteString(αpieu_sol.ToString("#0.00"))
        rtf.EndCell()


        rtf.DeclareCell(700, -16777216, To_Rtf.RtfAnsiTextWriter.VerticalAlign.Top, 10, 10, 10, 10)
        rtf.BeginCell(True)
        rtf.WriteString(a.ToString("#0.000"))
        rtf.EndCell()

        rtf.DeclareCell(700, -16777216, To_Rtf.RtfAnsiTextWriter.VerticalAlign.Top, 10, 10, 10, 10)
        rtf.BeginCell(True)
        rtf.WriteString(b.ToString("#0.00"))
        rtf.EndCell()

        rtf.DeclareCell(700, -16777216, To_Rtf.RtfAnsiTextWriter.VerticalAlign.Top, 10, 10, 10, 10)
        rtf.BeginCell(True)
        rtf.WriteString(c.ToString("#0.0"))
        rtf.EndCell()

        rtf.DeclareCell(700, -16777216, To_Rtf.RtfAnsiTextWriter.VerticalAlign.Top, 10, 10, 10, 10)
        rtf.BeginCell(True)
        rtf.WriteString(qsi.ToString("#0.000"))
        rtf.EndCell()

        ' A qsMax of exactly 1000 is shown as "S.O" instead of a number.
        If qsMax = 1000.0 Then
            strChaine = "S.O"
        Else
            strChaine = qsMax.ToString("#0.000")
        End If

        rtf.DeclareCell(700, -16777216, To_Rtf.RtfAnsiTextWriter.VerticalAlign.Top, 10, 10, 10, 10)
        rtf.BeginCell(True)
        rtf.WriteString(strChaine)
        rtf.EndCell()

        rtf.DeclareCell(700, -16777216, To_Rtf.RtfAnsiTextWriter.VerticalAlign.Top, 10, 10, 10, 10)
        rtf.BeginCell(True)
        rtf.WriteString(qs.ToString("#0.000"))
        rtf.EndCell()

        rtf.EndRow()
        rtf.WriteEndGroup()
    End Sub

    ''' <summary>
    ''' Looks up kpMax from two keys: the pile class in Pieux.Classe and the soil category.
    ''' Categories 1–2 and 3–4 share values. Classes 1 and 8 hold the same table. A class outside
    ''' 1–8 or a category outside 1–7 leaves kpMax at the value the caller passed in.
    ''' </summary>
    Private Sub KpMax_Determination(ByVal Categorie As Integer, ByRef kpMax As Double)

        'Détermination du kpmax en fonction du pieu et de la catégorie du sol
        Select Case Pieux.Classe
            Case 1 'Les pieux mis en oeuvre sans refoulement du sol 
                Select Case Categorie
                    Case 1, 2
                        kpMax = 1.15
                    Case 3, 4
                        kpMax = 1.1
                    Case 5
                        kpMax = 1.45
                    Case 6
                        kpMax = 1.45
                    Case 7
                        kpMax = 1.45
                End Select
            Case 2 'Pieux mis en oeuvre avec refoulement du sol
                Select Case Categorie
                    Case 1, 2
                        kpMax = 1.3
                    Case 3, 4
                        kpMax = 1.65
                    Case 5
                        kpMax = 1.6
                    Case 6
                        kpMax = 1.6
                    Case 7
                        kpMax = 2.0
                End Select
            Case 3 'Pieux mis en œuvre sans refoulement du sol et injecté sous pression
                Select Case Categorie
                    Case 1, 2
                        kpMax = 1.55
                    Case 3, 4
                        kpMax = 3.2
                    Case 5
                        kpMax = 2.35
                    Case 6
                        kpMax = 2.1
                    Case 7
                        kpMax = 2.1
                End Select
            Case 4 'Pieux mis en œuvre avec refoulement du sol et injecté sous pression
                Select Case Categorie
                    Case 1, 2
                        kpMax = 1.35
                    Case 3, 4
                        kpMax = 3.1
                    Case 5
                        kpMax = 2.3
                    Case 6
                        kpMax = 2.3
                    Case 7
                        kpMax = 2.3
                End Select
            Case 5 'Pieux mis en œuvre par havage sans refoulement du sol
                Select Case Categorie
                    Case 1, 2
                        kpMax = 1.0
                    Case 3, 4
                        kpMax = 1.9
                    Case 5
                        kpMax = 1.4
                    Case 6
                        kpMax = 1.4
                    Case 7
                        kpMax = 1.2
                End Select
            Case 6 'Pieux mis en œuvre par havage avec refoulement du sol
                Select Case Categorie
                    Case 1, 2
                        kpMax = 1.2
                    Case 3, 4
                        kpMax = 3.1
                    Case 5
                        kpMax = 1.7
                    Case 6
                        kpMax = 2.2
                    Case 7
                        kpMax = 1.5
                End Select
            Case 7 'Cas des micropieux
                Select Case Categorie
                    Case 1, 2
                        kpMax = 1.0
                    Case 3, 4
                        kpMax = 1.0
                    Case 5
                        kpMax = 1.0
                    Case 6
                        kpMax = 1.0
                    Case 7
                        kpMax = 1.2
                End Select
            Case 8 'Autre cas
                Select Case Categorie
                    Case 1, 2
                        kpMax = 1.15
                    Case 3, 4
                        kpMax = 1.1
                    Case 5
                        kpMax = 1.45
                    Case 6
                        kpMax = 1.45
                    Case 7
                        kpMax = 1.45
                End Select
        End Select

    End Sub

    ''' <summary>
    ''' Détermination du coeficient alpha du pieu dans le cas Pressiométrique
    ''' </summary>
    ''' <param name="Categorie"></param>
    ''' <param name="αpieu_sol"></param>
    Private Sub αpieu_sol_Pressiometrique(ByVal Categorie As Integer, ByRef αpieu_sol As Double)

        'Détermination de αpieu_sol en fonction de la catégorie du sol
        Dim pieu_type As Integer
        ' Types 17 and 18 have no table of their own; they borrow the coefficients of the type in
        ' CategorieAssimil.
        If Pieux.Categorie = 17 Or Pieux.Categorie = 18 Then 'Cas autre type
            pieu_type = Pieux.CategorieAssimil
        Else
            pieu_type = Pieux.Categorie
        End If

        αpieu_sol = 1000.0

        ' Any pile type or soil category without an entry keeps the 1000 set just above. Examples
        ' are type 5 with categories other than 1–2, or category 7 for types 3, 4, 7 to 12. The
        ' caller detects that value and replaces it with 1.
        Select Case pieu_type
            Case 1 'Pieux battus béton et acier fermé
                Select Case Categorie
                    Case 1, 2
                        αpieu_sol = 1.1
                    Case 3, 4
                        αpieu_sol = 1.0
                    Case 5
                        αpieu_sol = 1.8
                    Case 6
                        αpieu_sol = 1.5
                    Case 7
                        αpieu_sol = 1.6
                End Select
            Case 2 'Pieux battus mixte battus profil H, I ou double T
                Select Case Categorie
                    Case 1, 2
                        αpieu_sol = 1.25
                    Case 3, 4
                        αpieu_sol = 1.4
                    Case 5
                        αpieu_sol = 1.8
                    Case 6
                        αpieu_sol = 1.5
                    Case 7
                        αpieu_sol = 1.6
                End Select
            Case 3 'Pieux battus bois
                Select Case Categorie
                    Case 1, 2
                        αpieu_sol = 0.7
                    Case 3, 4
                        αpieu_sol = 0.6
                    Case 5
                        αpieu_sol = 0.5
                    Case 6
                        αpieu_sol = 0.9
                End Select
            Case 4 'Pieux battus métalliques tubulaires
                Select Case Categorie
                    Case 1, 2
                        αpieu_sol = 1.25
                    Case 3, 4
                        αpieu_sol = 1.4
                    Case 5
                        αpieu_sol = 1.7
                    Case 6
                        αpieu_sol = 1.4
                End Select
            Case 5 'Pieux battus précontraints et préfabriqués en béton
                Select Case Categorie
                    Case 1, 2
                        αpieu_sol = 1.3
                End Select
            Case 6 'Pieux battus moulés simple enveloppe tube ou  éléments préfabriqués
                Select Case Categorie
                    Case 1, 2
                        αpieu_sol = 1.5
                    Case 3, 4
                        αpieu_sol = 1.8
                    Case 5
                        αpieu_sol = 2.1
                    Case 6
                        αpieu_sol = 1.6
                    Case 7
                        αpieu_sol = 1.6
                End Select
            Case 7 'Pieux battus moulés double enveloppe
                Select Case Categorie
                    Case 1, 2
                        αpieu_sol = 1.9
                    Case 3, 4
                        αpieu_sol = 2.1
                    Case 5
                        αpieu_sol = 1.7
                    Case 6
                        αpieu_sol = 1.7
                End Select
            Case 8 'Pieux à tube battu fermé libre sous eau de mer
                Select Case Categorie
                    Case 1, 2
                        αpieu_sol = 0.6
                    Case 3, 4
                        αpieu_sol = 0.6
                    Case 5
                        αpieu_sol = 1.0
                    Case 6
                        αpieu_sol = 0.7
                End Select
            Case 9 'Pieux forés tubés
                Select Case Categorie
                    Case 1, 2
                        αpieu_sol = 1.1
                    Case 3, 4
                        αpieu_sol = 1.4
                    Case 5
                        αpieu_sol = 1.0
                    Case 6
                        αpieu_sol = 0.9
                End Select
            Case 10 'Pieux forés simple rotary
                Select Case Categorie
                    Case 1, 2
                        αpieu_sol = 2.0
                    Case 3, 4
                        αpieu_sol = 2.1
                    Case 5
                        αpieu_sol = 1.9
                    Case 6
                        αpieu_sol = 1.6
                End Select
            Case 11 'Pieux forés à la tarière continue Béton moulé dans le sol
                Select Case Categorie
                    Case 1, 2
                        αpieu_sol = 1.2
                    Case 3, 4
                        αpieu_sol = 1.4
                    Case 5
                        αpieu_sol = 2.1
                    Case 6
                        αpieu_sol = 1.0
                End Select
            Case 12
                Select Case Categorie
                    Case 1, 2
                        αpieu_sol = 0.8
                    Case 3, 4
                        αpieu_sol = 1.2
                    Case 5
                        αpieu_sol = 0.4
                    Case 6
                        αpieu_sol = 0.9
                End Select
            Case 13 'Pieux forés boue
                Select Case Categorie
                    Case 1, 2
                        αpieu_sol = 1.2
                    Case 3, 4
                        αpieu_sol = 0.7
                    Case 5
                        αpieu_sol = 0.5
                    Case 6
                        αpieu_sol = 1.0
                    Case 7
                        αpieu_sol = 1.0
                End Select
            Case 14 'Pieux forés simple tube
                Select Case Categorie
                    Case 1, 2
                        αpieu_sol = 1.1
                    Case 3, 4
                        αpieu_sol = 1.0
                    Case 5
                        αpieu_sol = 0.4
                    Case 6
                        αpieu_sol = 1.0
                    Case 7
                        αpieu_sol = 0.9
                End Select
            Case 15 'Micropieux classe 1
                Select Case Categorie
                    Case 1, 2
                        αpieu_sol = 2.7
                    Case 3, 4
                        αpieu_sol = 2.9
                    Case 5
                        αpieu_sol = 2.4
                    Case 6
                        αpieu_sol = 2.4
                    Case 7
                        αpieu_sol = 2.4
                End Select
            Case 16 'Pieux avec substitution 
                Select Case Categorie
                    Case 1, 2
                        αpieu_sol = 0.9
                    Case 3, 4
                        αpieu_sol = 0.8
                    Case 5
                        αpieu_sol = 0.4
                    Case 6
                        αpieu_sol = 1.2
                    Case 7
                        αpieu_sol = 1.2
                End Select
            Case 19 'Micropieux classe 2
                Select Case Categorie
                    Case 1, 2
                        αpieu_sol = 2.7
                    Case 3, 4
                        αpieu_sol = 2.9
                    Case 5
                        αpieu_sol = 2.4
                    Case 6
                        αpieu_sol = 2.4
                    Case 7
                        αpieu_sol = 2.4
                End Select
            Case 20 'Berlinois
                Select Case Categorie
                    Case 1, 2
                        αpieu_sol = 3.4
                    Case 3, 4
                        αpieu_sol = 3.8
                    Case 5
                        αpieu_sol = 3.1
                    Case 6
                        αpieu_sol = 3.1
                    Case 7
                        αpieu_sol = 3.1
                End Select
        End Select

        ' Category 0 forces zero regardless of pile type, so such layers never trigger the 1000
        ' warning and give qs = 0 in the caller.
        If Categorie = 0 Then
            αpieu_sol = 0.0
        End If

    End Sub

    ''' <summary>
    ''' Détermination des coeficients "A,B,c" en fonction de la catégorie du sol pour le calcul du "qs"
    ''' </summary>
    ''' <param name="Categorie"></param>
    ''' <param name="a"></param>
    ''' <param name="b"></param>
    ''' <param name="c"></param>
    Private Sub Coef_a_b_c_fsol(ByVal Categorie As Integer, ByRef a As Double, ByRef b As Double, ByRef c As Double)

        'Détermination des valeurs de a,b et c en fonction de la catégorie du sol
        Select Case Categorie
            ' Category 0 makes every coefficient zero, so qs = α (a·pl + b)(1 − e^(−c·pl)) is zero
            ' for that layer.
            Case 0
                a = 0.0
                b = 0.0
                c = 0.0
            ' Categories 1 and 2, and likewise 3 and 4, share the same coefficients, matching the
            ' pairing in the α and kpMax tables.
            Case 1, 2
                a = 0.003
                b = 0.04
                c = 3.5
            Case 3, 4
                a = 0.01
                b = 0.06
                c = 1.2
            Case 5
                a = 0.007
                b = 0.07
                c = 1.3
            Case 6
                a = 0.008
                b = 0.08
                c = 3.0
            Case 7
                a = 0.01
                b = 0.08
                c = 3.0
        End Select

    End Sub

#End Region 'Calcul à partir des essais pressiométrique

#End Region
End Module
