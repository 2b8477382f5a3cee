Imports System.Math
Imports To_Rtf

Partial Module CalculJalreZa

    ''' <summary>
    ''' Procédure de calcul du frottement axial assimilé à la pointe Rs limite du pieu en MN
    ''' </summary>
    ''' <param name="i_Sond">Numéro de l'essai pénétrométrique retenu pour le calcul</param>
    ''' <param name="rtf">Evolution du document word de sortie</param>
    Private Sub Pieu_Portance_EssaisPenetrometriques_PieuModele_Rs(ByVal i_Sond As Integer, ByRef ʃqs As Double, ByRef Rs As Double, ByRef rtf As RtfAnsiTextWriter, ByRef Verif As Boolean)

        Dim Msg As String = String.Empty
        Dim stepMax As Integer
        Dim qc_Zinf As Double, qc_Zsup As Double
        Dim a As Double, b As Double, c As Double, qsMax As Double, αpieu_sol As Double, qs_Dmoins25 As Double
        Dim i_couche As Integer
        Dim Qs_Zinf_MPa(1) As Double
        Dim Qs_Zsup_MPa(1) As Double
        Dim Qzsup_m(1) As Double
        Dim Qzinf_m(1) As Double
        Dim entete As Boolean = True
        Dim PremiereCouche As Boolean = True
        i_couche = 0

        '-->Mises à jour des caractéristiques mécaniques du sondage pénétrométrique
        With General.SondagePenetro(i_Sond)
            '-->Récupération du nb de mesures et sauvegarde dans une variable step_Max
            '-->Le step max donne le nb de valeur de Pl à déterminer dans chaque couche de sol
            stepMax = .MesurePenetro.Count
            ' The measures whose top is at or below D carry no friction: the walk starts at the
            ' measure that holds D.
            Do While stepMax > 1 AndAlso .MesurePenetro(stepMax - 1).Zh >= General.Pieux.D
                stepMax -= 1
            Loop

            ' Layers are walked in reverse index order, in step with the measures being consumed
            ' from the measure that holds D upwards.
            For iLitho As Integer = .Lithologie.Count - 1 To 0 Step -1

                ' Category 0 layers are skipped entirely and contribute no rows and no friction:
                ' their measures are passed over, not left to the layer above.
                If .Lithologie(iLitho).Categorie = 0 Then
                    Do While stepMax > 0 AndAlso .MesurePenetro(stepMax - 1).Zh >= .Lithologie(iLitho).Ztoit
                        stepMax -= 1
                    Loop
                    If stepMax = 0 Then Exit For
                    Continue For
                End If

                ' A layer whose top lies at or below the pile base D carries no shaft friction
                ' and is skipped, as is a layer whose top lies at or below the bottom of the next
                ' measure: that measure lies wholly above it and is left to the layers above.
                If (General.Pieux.D <= .Lithologie(iLitho).Ztoit) OrElse .MesurePenetro(stepMax - 1).Zb <= .Lithologie(iLitho).Ztoit Then
                    Continue For
                Else
                    ' This is reset per layer so that only the first row printed for each layer
                    ' carries the "Couche n°" label.
                    PremiereCouche = True
                    '-->Détermination de αpieu_sol
                    Call αpieu_sol_Penetrometrique(.Lithologie(iLitho).Categorie, αpieu_sol)
                    ' 1000 is the sentinel returned when the pile/soil category pair has no table
                    ' entry. It is replaced by 1 after two warning lines are queued.
                    If αpieu_sol = 1000 Then
                        Msg = "Calcul de qs(z) - Détermination du coefficient αpieu_sol:"
                        General.Aff.msg_Avertiss.Add(Msg)
                        Msg = "Couche de sol n°" & (iLitho + 1).ToString("#0") & ": le coefficient αpieu_sol n'a pas pu être déterminé. Le coefficient a été pris égal à αpieu_sol = 1 pour la suite des calculs."
                        General.Aff.msg_Avertiss.Add(Msg)
                        αpieu_sol = 1.0#
                    End If

                    '-->Détermination des coéfficient "a", "b" et "c" pour le calcul de fsol
                    Call Coef_a_b_c_fsol_Penetro(.Lithologie(iLitho).Categorie, a, b, c)

                    '-->Mise à jour du qsmax dans le sondage et la couche de sol
                    Call Val_maximale_FrottementAxialUnitaire_Penetro(.Lithologie(iLitho).Categorie, qsMax)

                    '-->Calcul et sauvegarde de qs au sol dans le sondage 

                    'Sauvegarde des valeurs de qs à Zinf et Zsup
                    Do
                        ' The measures are read from the deepest upwards. stepMax starts just
                        ' after the measure that holds D and is decremented before use, so the
                        ' first pass reads that measure. It is not reset per layer, so each
                        ' measure interval is used once across all layers.
                        stepMax -= 1
                        ' The arrays are 1-based and index 0 stays unused. Because they start
                        ' sized (1), index 1 exists even when no interval is processed, and the
                        ' first trapezoid then reads zeros.
                        i_couche += 1

                        '-->Mise à jour de la taille du tableau
                        ReDim Preserve Qs_Zinf_MPa(i_couche)
                        ReDim Preserve Qs_Zsup_MPa(i_couche)
                        ReDim Preserve Qzsup_m(i_couche)
                        ReDim Preserve Qzinf_m(i_couche)

                        '-->Pour la dernière couche - L'endroit où la valeur est étudiée est le choc du pieu, il faut donc utiliser la profondeur d'étude du pieu (min entre zb essai penetro et D)          
                        If (General.Pieux.D < .MesurePenetro(stepMax).Zb) Then
                            '-->Calcul de qc_Zinf et Zinf si le pieu a pour cote de choc une valeur comprise dans l'avant dernière couche testée
                            qc_Zinf = .MesurePenetro(stepMax).a * General.Pieux.D + .MesurePenetro(stepMax).b
                            ' The deepest interval is cut at the pile base, so integration never
                            ' goes below D.
                            Qzinf_m(i_couche) = General.Pieux.D
                        Else
                            '-->Calcul de qc_Zinf et Zinf si le pieu a pour cote de choc une valeur comprise dans la dernière couche testée
                            qc_Zinf = .MesurePenetro(stepMax).a * .MesurePenetro(stepMax).Zb + .MesurePenetro(stepMax).b
                            Qzinf_m(i_couche) = .MesurePenetro(stepMax).Zb
                        End If
                        '==> Pour le calcul de Qs (Zinf et zsup), selon L'article 5.611 c'est une moyenne des résistance de cone sur qc
                        If .Jupe = True Then
                            ' With Jupe, qc is divided by 1.3 before it enters the qs formula.
                            ' Because the formula is non-linear, qs is not simply scaled by 1/1.3.
                            ' The same division is applied to the D−25 value and to qc_Zsup.
                            qc_Zinf /= 1.3
                        End If

                        '-->Calcul de qs à la cote Z-25m ( Z=cote du pieu) si elle est comprise dans le niveau des mesures PR retenu 
                        If (General.Pieux.D - 25.0# <= .MesurePenetro(stepMax).Zb) _
                            AndAlso (General.Pieux.D - 25.0# > .MesurePenetro(stepMax).Zh) Then
                            ' This is evaluated only when D−25 falls inside (Zh, Zb] of the
                            ' current interval. Otherwise qs_Dmoins25 keeps the value from an
                            ' earlier interval, or stays 0 if none matched. The integration below
                            ' reads whatever value is left.
                            qs_Dmoins25 = .MesurePenetro(stepMax).a * (General.Pieux.D - 25.0#) + .MesurePenetro(stepMax).b
                            '==> Pour le calcul de Qs (Zinf et zsup), selon L'article 5.611 c'est une moyenne des résistances de cone sur qc
                            If .Jupe = True Then
                                qs_Dmoins25 /= 1.3
                            End If
                            qs_Dmoins25 = αpieu_sol * (a * qs_Dmoins25 + b) * (1 - (E ^ (-c * qs_Dmoins25)))
                            '-->Prise en compte du qsmax
                            If qsMax = 1000.0# Then
                                ' Pas de valeur max
                                qs_Dmoins25 = 0.0#
                            ElseIf qs_Dmoins25 > qsMax / 1000 Then
                                ' This cap sets qs_Dmoins25 equal to qsMax in MPa, which is the value
                                ' that is later averaged with Qs_Zinf_MPa/Qs_Zsup_MPa at the D−25
                                ' split.
                                qs_Dmoins25 = qsMax / 1000
                            End If
                        End If

                        '-->Calcul de qc_Zsup et Zsup
                        qc_Zsup = .MesurePenetro(stepMax).a * .MesurePenetro(stepMax).Zh + .MesurePenetro(stepMax).b
                        Qzsup_m(i_couche) = .MesurePenetro(stepMax).Zh

                        '==> Pour le calcul de Qs (Zinf et zsup), selon L'article 5.611 c'est une moyenne des résistances de cone sur qc 
                        If .Jupe = True Then
                            qc_Zsup /= 1.3
                        End If

                        '--> Calcul des frottements axiaux à zInf et zSup
                        Qs_Zinf_MPa(i_couche) = αpieu_sol * (a * qc_Zinf + b) * (1 - (E ^ (-c * qc_Zinf)))
                        ' qs = αpieu_sol·(a·qc + b)·(1 − e^(−c·qc)). Example for soil category 1
                        ' (a = 0.0018, b = 0.1, c = 0.4), α = 0.55 and qc = 5: 0.55 × 0.109 × (1 −
                        ' e^−2 ≈ 0.8647) ≈ 0.0518 MPa.
                        Qs_Zsup_MPa(i_couche) = αpieu_sol * (a * qc_Zsup + b) * (1 - (E ^ (-c * qc_Zsup)))

                        ' === impression du tableau
                        If PremiereCouche Then
                            ' entete is passed ByRef and cleared by the first call, so the column
                            ' header is written once for the whole table, not once per layer.
                            Call Tableaux_qs_Penetro(entete, .MesurePenetro(stepMax).Zh, .Lithologie(iLitho).Categorie, qc_Zsup, αpieu_sol, a, b, c, Qs_Zsup_MPa(i_couche), qsMax, rtf, iLitho + 1)
                        Else
                            Call Tableaux_qs_Penetro(entete, .MesurePenetro(stepMax).Zh, .Lithologie(iLitho).Categorie, qc_Zsup, αpieu_sol, a, b, c, Qs_Zsup_MPa(i_couche), qsMax, rtf)
                        End If
                        ' Rows are printed before the qsMax cap below is applied. The "qs initial"
                        ' column therefore shows the uncapped value.
                        Call Tableaux_qs_Penetro(entete, Qzinf_m(i_couche), .Lithologie(iLitho).Categorie, qc_Zinf, αpieu_sol, a, b, c, Qs_Zinf_MPa(i_couche), qsMax, rtf)

                        ' When the limit is the 1000 sentinel (no limit found for the pair), the
                        ' interval's friction is forced to 0 rather than left uncapped.
                        If qsMax = 1000.0# Then
                            ' Pas de valeur max
                            Qs_Zinf_MPa(i_couche) = 0.0#
                            Qs_Zsup_MPa(i_couche) = 0.0#
                        Else
                            '-->Prise en compte du qsmax (converti en MPa)
                            If Qs_Zinf_MPa(i_couche) > qsMax / 1000 Then
                                ' qsMax is on a scale 1000 times the MPa values. For example,
                                ' qsMax = 90 caps qs at 0.090 MPa.
                                Qs_Zinf_MPa(i_couche) = qsMax / 1000
                            End If
                            If Qs_Zsup_MPa(i_couche) > qsMax / 1000 Then
                                Qs_Zsup_MPa(i_couche) = qsMax / 1000
                            End If
                        End If

                        ' Once the shallowest measure is consumed, the loop must stop: the Until
                        ' test would otherwise read index −1. Exit For also ends the layer loop,
                        ' so any remaining shallower layers are not processed.
                        If stepMax = 0 Then
                            Exit For
                        End If

                        ' Later intervals of the same layer are printed without the layer label
                        ' row.
                        PremiereCouche = False
                    Loop Until .MesurePenetro(stepMax - 1).Zh < .Lithologie(iLitho).Ztoit
                End If

            Next

            ' Up to this point Msg is only assigned in the αpieu_sol fallback branch. A non-empty
            ' value means at least one layer used αpieu_sol = 1, and the report then points to the
            ' warnings section.
            If Msg <> String.Empty Then
                With rtf
                    .WriteStartGroup()
                    .NewParagraph()
                    .FontSize = 12
                    .FontSize = 9
                    .WriteString("Voir § Avertissement: Problème de détermination de la valeur de αpieu_sol pour certaines couches de sol.")
                    .NewLine()
                    .WriteEndGroup()
                End With
            End If

        End With

        '-->Calcul de l'intégrale au sol de Qs selon la méthode des trapèzes, on parcourt chaque couche une par une en partant de 2 (il y a au moins 2 couches)
        With General.SondagePenetro(i_Sond).MesurePenetro

            '-->Application de la clause des pieux de grande longueur
            Dim qsAbattement As Double = 1.0
            ' Long-pile clause: for FS, FB, FSR, FBR and PU piles longer than 25 m, friction above
            ' depth D−25 is halved when AbattementGrandeLongueur is set. Otherwise only a warning
            ' is queued and the factor stays 1.
            If General.Pieux.D > 25 Then
                If General.Pieux.Abreviation = "FS" Or General.Pieux.Abreviation = "FB" Or General.Pieux.Abreviation = "FSR" Or General.Pieux.Abreviation = "FBR" Or General.Pieux.Abreviation = "PU" Then
                    If General.Pieux.AbattementGrandeLongueur Then
                        qsAbattement = 0.5
                    Else
                        Msg = "Application de la clause des pieux de grande longueur: Pieu de type " & General.Pieux.Abreviation & " et longueur du pieu excédant les 25 m, aucun coefficient d'abattement n'a été appliqué."
                        General.Aff.msg_Avertiss.Add(Msg)

                    End If
                End If
            End If

            '-->Valeur 1ere couche 
            ʃqs = (Qzinf_m(1) - Qzsup_m(1)) * (Qs_Zinf_MPa(1) + Qs_Zsup_MPa(1)) / 2.0#

            ' Trapezoid integration over intervals 2 and up. The first interval, added just above,
            ' never gets the reduction. An interval wholly above D−25 is reduced, and one wholly
            ' below is kept in full. An interval straddling D−25 is split there, using qs_Dmoins25
            ' as the value at the split. Example: D = 30, Zsup = 3, Zinf = 7, qs(Zsup) = 0.04,
            ' qs(Zinf) = 0.06, qs_Dmoins25 = 0.05 and a factor of 0.5. The full part is
            ' 2×(0.06+0.05)/2 = 0.11, the reduced part is 0.5×2×(0.04+0.05)/2 = 0.045, and the sum
            ' is 0.155 MPa·m.
            For iTroncon As Integer = 2 To Qs_Zinf_MPa.Length - 1

                ' Depth increases downwards, so Zinf < D−25 means the whole interval lies above
                ' D−25.
                If Qzinf_m(iTroncon) < General.Pieux.D - 25.0# Then
                    ' === On n'oublie pas qsAbattement()
                    ʃqs += qsAbattement * (Qzinf_m(iTroncon) - Qzsup_m(iTroncon)) * (Qs_Zinf_MPa(iTroncon) + Qs_Zsup_MPa(iTroncon)) / 2.0#
                Else

                    If Qzsup_m(iTroncon) > General.Pieux.D - 25.0# Then
                        ʃqs += (Qzinf_m(iTroncon) - Qzsup_m(iTroncon)) * (Qs_Zinf_MPa(iTroncon) + Qs_Zsup_MPa(iTroncon)) / 2.0#
                    Else
                        ʃqs += (Qzinf_m(iTroncon) - (General.Pieux.D - 25.0#)) * (Qs_Zinf_MPa(iTroncon) + qs_Dmoins25) / 2.0#
                        ' === On n'oublie pas qsAbattement()
                        ʃqs += qsAbattement * (General.Pieux.D - 25.0# - Qzsup_m(iTroncon)) * (Qs_Zsup_MPa(iTroncon) + qs_Dmoins25) / 2.0#
                    End If

                End If
            Next

            '-->Détermination de Rs
            Rs = General.Pieux.Ps * ʃqs

        End With

        '-->Si c'est un pieu vibrofoncé de type BAO, HB, PP; on prend 0.7 du frottement axial unitaire 
        If (General.Pieux.Abreviation = "BAO" Or General.Pieux.Abreviation = "HB" Or General.Pieux.Abreviation = "PP") AndAlso General.Pieux.Vibrofoncage Then
            ' Vibro-driven BAO, HB and PP piles keep 0.7 of both Rs and ʃqs. This pile list does
            ' not overlap the long-pile list, so at most one of the two reductions applies to a
            ' given pile.
            Rs = 0.7 * Rs
            ʃqs = 0.7 * ʃqs
        End If
    End Sub


    ''' <summary>
    ''' Returns αpieu_sol for the pile category and the soil category Categorie (1–6). It returns
    ''' 1000 when the pair has no table entry, and 0 when Categorie is 0.
    ''' </summary>
    Private Sub αpieu_sol_Penetrometrique(ByVal Categorie As Integer, ByRef αpieu_sol As Double)

        Dim Cat As Integer
        '-->Récupération de la catégorie ou de la catégorie assimilée du pieu si besoin
        If General.Pieux.Categorie = 17 Or General.Pieux.Categorie = 18 Then
            ' Pile categories 17 and 18 have no row of their own and are looked up through
            ' CategorieAssimil. Any other category missing from the Select falls through to 1000.
            Cat = General.Pieux.CategorieAssimil
        Else
            Cat = General.Pieux.Categorie
        End If

        '-->Définition du coef αpieu_sol à partir du tableau "ESSAIS de pénétration statique. — Valeurs de αpieu_sol suivant la catégorie du pieu (type d'essai) et la catégorie du sol analogue  
        αpieu_sol = 1000#
        Select Case Cat
            Case = 1

                Select Case Categorie
                    Case 1
                        αpieu_sol = 0.55
                    Case 2
                        αpieu_sol = 0.65
                    Case 3
                        αpieu_sol = 0.7
                    Case 4
                        αpieu_sol = 0.8
                    Case 5
                        αpieu_sol = 1.4
                    Case 6
                        αpieu_sol = 1.5
                End Select

            Case = 2

                Select Case Categorie
                    Case 1
                        αpieu_sol = 0.65
                    Case 2
                        αpieu_sol = 0.8
                    Case 3
                        αpieu_sol = 1.0
                    Case 4
                        αpieu_sol = 0.8
                    Case 5
                        αpieu_sol = 1.4
                    Case 6
                        αpieu_sol = 1.5
                End Select

            Case = 3

                Select Case Categorie
                    Case 1
                        αpieu_sol = 0.35
                    Case 2
                        αpieu_sol = 0.4
                    Case 3
                        αpieu_sol = 0.4
                    Case 4
                        αpieu_sol = 0.25
                    Case 5
                        ' A1 et A2
                        αpieu_sol = 0.85
                End Select

            Case = 4

                Select Case Categorie
                    Case 1
                        αpieu_sol = 0.65
                    Case 2
                        αpieu_sol = 0.8
                    Case 3
                        αpieu_sol = 1.0
                    Case 4
                        αpieu_sol = 0.75
                    Case 5
                        αpieu_sol = 1.3
                End Select

            Case = 5

                Select Case Categorie
                    Case 1
                        αpieu_sol = 0.7
                    Case 2
                        αpieu_sol = 0.85
                End Select

            Case = 6

                Select Case Categorie
                    Case 1
                        αpieu_sol = 0.75
                    Case 2
                        αpieu_sol = 0.9
                    Case 3
                        αpieu_sol = 1.5
                    Case 4
                        αpieu_sol = 0.95
                    Case 5
                        αpieu_sol = 1.5
                    Case 6
                        αpieu_sol = 1.5
                End Select

            Case = 7

                Select Case Categorie
                    Case 1
                        αpieu_sol = 0.95
                    Case 2
                        αpieu_sol = 1.15
                    Case 3
                        αpieu_sol = 1.45
                    Case 4
                        αpieu_sol = 0.75
                    Case 5
                        αpieu_sol = 1.6
                End Select

            Case = 8
                Select Case Categorie
                    Case 1
                        αpieu_sol = 0.3
                    Case 2
                        αpieu_sol = 0.35
                    Case 3
                        αpieu_sol = 0.4
                    Case 4
                        αpieu_sol = 0.45
                    Case 5
                        αpieu_sol = 0.65
                End Select

            Case = 9
                Select Case Categorie
                    Case 1
                        αpieu_sol = 0.55
                    Case 2
                        αpieu_sol = 0.65
                    Case 3
                        αpieu_sol = 1.0
                    Case 4
                        αpieu_sol = 0.45
                    Case 5
                        αpieu_sol = 0.85
                End Select

            Case = 10
                Select Case Categorie
                    Case 1
                        αpieu_sol = 1.0
                    Case 2
                        αpieu_sol = 1.2
                    Case 3
                        αpieu_sol = 1.45
                    Case 4
                        αpieu_sol = 0.85
                    Case 5
                        αpieu_sol = 1.5
                End Select

            Case = 11
                Select Case Categorie
                    Case 1
                        αpieu_sol = 0.6
                    Case 2
                        αpieu_sol = 0.7
                    Case 3
                        αpieu_sol = 1.0
                    Case 4
                        αpieu_sol = 0.95
                    Case 5
                        αpieu_sol = 0.95
                End Select

            Case = 12
                Select Case Categorie
                    Case 1
                        αpieu_sol = 0.4
                    Case 2
                        αpieu_sol = 0.5
                    Case 3
                        αpieu_sol = 0.85
                    Case 4
                        αpieu_sol = 0.2
                    Case 5
                        αpieu_sol = 0.85
                End Select

            Case = 13
                Select Case Categorie
                    Case 1
                        αpieu_sol = 0.6
                    Case 2
                        αpieu_sol = 0.7
                    Case 3
                        αpieu_sol = 0.5
                    Case 4
                        αpieu_sol = 0.25
                    Case 5
                        αpieu_sol = 0.95
                    Case 6
                        αpieu_sol = 0.95
                End Select

            Case = 14
                Select Case Categorie
                    Case 1
                        αpieu_sol = 0.55
                    Case 2
                        αpieu_sol = 0.65
                    Case 3
                        αpieu_sol = 0.7
                    Case 4
                        αpieu_sol = 0.2
                    Case 5
                        αpieu_sol = 0.95
                    Case 6
                        αpieu_sol = 0.85
                End Select

            Case = 15
                Select Case Categorie
                    Case 1
                        αpieu_sol = 1.35
                    Case 2
                        αpieu_sol = 1.6
                    Case 3
                        αpieu_sol = 2.0
                    Case 4
                        αpieu_sol = 1.1
                    Case 5
                        ' Aux échéances A1 et A2
                        αpieu_sol = 2.25
                    Case 6
                        ' B1 et B2
                        αpieu_sol = 2.25
                End Select

            Case = 16
                Select Case Categorie
                    Case 1
                        αpieu_sol = 0.45
                    Case 2
                        αpieu_sol = 0.55
                    Case 3
                        αpieu_sol = 0.55
                    Case 4
                        αpieu_sol = 0.2
                    Case 5
                        αpieu_sol = 1.25
                    Case 6
                        ' B1 et B2
                        αpieu_sol = 1.15
                End Select

            Case = 19
                Select Case Categorie
                    Case 1
                        αpieu_sol = 1.35
                    Case 2
                        αpieu_sol = 1.6
                    Case 3
                        αpieu_sol = 2.0
                    Case 4
                        αpieu_sol = 1.1
                    Case 5
                        ' Aux échéances A1 et A2
                        αpieu_sol = 2.25
                    Case 6
                        ' B1 et B2
                        αpieu_sol = 2.25
                End Select

            Case = 20
                Select Case Categorie
                    Case 1
                        αpieu_sol = 1.7
                    Case 2
                        αpieu_sol = 2.05
                    Case 3
                        αpieu_sol = 2.65
                    Case 4
                        αpieu_sol = 1.4
                    Case 5
                        ' Aux échéances A1 et A2
                        αpieu_sol = 2.9
                    Case 6
                        ' B1 et B2
                        αpieu_sol = 2.9
                End Select
        End Select

        ' Soil category 0 is forced to 0 after the lookup, so it never reaches the caller as the
        ' 1000 sentinel.
        If Categorie = 0 Then
            αpieu_sol = 0.0
        End If

    End Sub

    ''' <summary>
    ''' Sets a, b and c of the qs formula for soil categories 0–6. For any other category the ByRef
    ''' values are left as the caller passed them; in the caller, that is the previous layer's
    ''' values, or 0 for the first layer.
    ''' </summary>
    Private Sub Coef_a_b_c_fsol_Penetro(ByVal Categorie As Integer, ByRef a As Double, ByRef b As Double, ByRef c As Double)

        Select Case Categorie
            Case 0
                a = 0.0#
                b = 0.0#
                c = 0.0#
            Case 1
                a = 0.0018
                b = 0.1
                c = 0.4
            Case 2
                a = 0.0015
                b = 0.1
                c = 0.25
            Case 3
                a = 0.0012
                b = 0.1
                c = 0.15
            Case 4
                a = 0.0015
                b = 0.1
                c = 0.25
            Case 5
                a = 0.0015
                b = 0.1
                c = 0.25
            Case 6
                a = 0.0015
                b = 0.1
                c = 0.25
        End Select

    End Sub

    ''' <summary>
    ''' Returns the limit qs on a scale 1000 times MPa, or the sentinel 1000 when there is no limit.
    ''' This includes soil category 0 and any unmatched pile/soil pair.
    ''' </summary>
    Private Sub Val_maximale_FrottementAxialUnitaire_Penetro(ByVal Categorie As Integer, ByRef qsMax As Double)

        qsMax = 1000.0#

        If Categorie = 0 Then
            Exit Sub
        End If

        ' Pile categories 17 and 18 are looked up through CategorieAssimil, as for αpieu_sol.
        Select Case If(General.Pieux.Categorie = 17 Or General.Pieux.Categorie = 18, General.Pieux.CategorieAssimil, General.Pieux.Categorie)
            Case 1, 2
                Select Case Categorie
                    Case 1
                        qsMax = 90.0#
                    Case 2
                        qsMax = 90.0#
                    Case 3
                        qsMax = 90.0#
                    Case 4
                        '  sol de type D prendre 200
                        qsMax = 200.0#
                    Case 5
                        qsMax = 170.0#
                    Case 6
                        qsMax = 200.0#
                End Select
            Case 3
                Select Case Categorie
                    Case 1
                        qsMax = 50.0#
                    Case 2
                        qsMax = 50.0#
                    Case 3
                        qsMax = 50.0#
                    Case 4
                        qsMax = 50.0#
                    Case 5
                        qsMax = 90.0#
                End Select
            Case 4
                Select Case Categorie
                    Case 1
                        qsMax = 90.0#
                    Case 2
                        qsMax = 90.0#
                    Case 3
                        qsMax = 90.0#
                    Case 4
                        qsMax = 170.0#
                    Case 5
                        qsMax = 170.0#
                End Select
            Case 5
                Select Case Categorie
                    Case 1, 2
                        qsMax = 90.0#
                End Select
            Case 6
                Select Case Categorie
                    Case 1
                        qsMax = 90.0#
                    Case 2
                        qsMax = 90.0#
                    Case 3
                        qsMax = 170.0#
                    Case 4
                        qsMax = 200.0#
                    Case 5
                        qsMax = 200.0#
                    Case 6
                        qsMax = 200.0#
                End Select
            Case 7
                Select Case Categorie
                    Case 1, 2
                        qsMax = 130.0#
                    Case 3
                        qsMax = 200.0#
                    Case 4, 5
                        qsMax = 170.0#
                End Select
            Case 8
                Select Case Categorie
                    Case 1, 2
                        qsMax = 50.0#
                    Case 3, 4, 5
                        qsMax = 170.0#
                End Select
            Case 9
                Select Case Categorie
                    Case 1, 2, 3
                        qsMax = 130.0#
                    Case 4, 5
                        qsMax = 90.0#
                End Select

            Case 10
                Select Case Categorie
                    Case 1, 2
                        qsMax = 170.0#
                    Case 3
                        qsMax = 260.0#
                    Case 4, 5
                        qsMax = 200.0#
                End Select
            Case 11
                Select Case Categorie
                    Case 1, 2
                        qsMax = 90.0#
                    Case 3
                        qsMax = 130.0#
                    Case 4
                        qsMax = 260.0#
                    Case 5
                        qsMax = 200.0#
                End Select
            Case 12
                Select Case Categorie
                    Case 1, 2, 3
                        qsMax = 90.0#
                    Case 4
                        qsMax = 50.0#
                    Case 5
                        qsMax = 90.0#
                End Select
            Case 13
                Select Case Categorie
                    Case 1, 2
                        qsMax = 90.0#
                    Case 3, 4
                        qsMax = 50.0#
                    Case 5, 6
                        qsMax = 90.0#
                End Select
            Case 14
                Select Case Categorie
                    Case 1, 2
                        qsMax = 90.0#
                    Case 3
                        qsMax = 130.0#
                    Case 4
                        qsMax = 50.0#
                    Case 5, 6
                        qsMax = 90.0#
                End Select
            Case 15
                Select Case Categorie
                    Case 1, 2
                        qsMax = 200.0#
                    Case 3
                        qsMax = 380.0#
                    Case 4, 5, 6
                        qsMax = 320.0#
                End Select
            Case 16
                Select Case Categorie
                    Case 1, 2
                        qsMax = 90.0#
                    Case 3, 4
                        qsMax = 50.0#
                    Case 5, 6
                        qsMax = 90.0#
                End Select
            Case 19
                Select Case Categorie
                    Case 1, 2
                        qsMax = 200.0#
                    Case 3
                        qsMax = 380.0#
                    Case 4, 5, 6
                        qsMax = 320.0#
                End Select
            Case 20
                Select Case Categorie
                    Case 1, 2
                        qsMax = 200.0#
                    Case 3, 4, 5
                        qsMax = 440.0#
                    Case 6
                        qsMax = 500.0#
                End Select

        End Select

    End Sub

    ''' <summary>
    ''' Writes one row of the qs table. When entete is True, it first writes the header and clears
    ''' entete through ByRef. When i_couche &gt; 0, it first writes a full-width row labelling the
    ''' layer.
    ''' </summary>
    Private Sub Tableaux_qs_Penetro(ByRef entete As Boolean, ByVal z As Double, ByVal CatSol As Integer, ByVal qc As Double, ByVal αpieu_sol As Double, ByVal a As Double, ByVal b As Double, ByVal c As Double, ByVal qs As Double, ByVal qsMax As Double, ByRef rtf As RtfAnsiTextWriter, Optional ByVal i_couche As Integer = 0)

        rtf.WriteStartGroup()
        rtf.FontSize = 12
        rtf.FontSize = 8
        Dim Msg As String = String.Empty

        If entete Then
            rtf.NewParagraph()
            rtf.BeginRow(70, 70, 70, 70, 70)
            rtf.DeclareCell(700, -16777216, RtfAnsiTextWriter.VerticalAlign.Top, 10, 10, 10, 10)
            rtf.BeginCell(True)
            rtf.WriteString("Z (m)")
            rtf.EndCell()
            rtf.DeclareCell(700, -16777216, RtfAnsiTextWriter.VerticalAlign.Top, 10, 10, 10, 10)
            rtf.BeginCell(True)
            rtf.WriteString("Catégorie sol")
            rtf.EndCell()
            rtf.DeclareCell(700, -16777216, RtfAnsiTextWriter.VerticalAlign.Top, 10, 10, 10, 10)
            rtf.BeginCell(True)
            rtf.WriteString("qc (MPa)")
            rtf.EndCell()
            rtf.DeclareCell(700, -16777216, RtfAnsiTextWriter.VerticalAlign.Top, 10, 10, 10, 10)
            rtf.BeginCell(True)
            rtf.WriteString("αpieu_sol")
            rtf.EndCell()
            rtf.DeclareCell(700, -16777216, RtfAnsiTextWriter.VerticalAlign.Top, 10, 10, 10, 10)
            rtf.BeginCell(True)
            rtf.WriteString("a")
            rtf.EndCell()
            rtf.DeclareCell(700, -16777216, RtfAnsiTextWriter.VerticalAlign.Top, 10, 10, 10, 10)
            rtf.BeginCell(True)
            rtf.WriteString("b")
            rtf.EndCell()
            rtf.DeclareCell(700, -16777216, RtfAnsiTextWriter.VerticalAlign.Top, 10, 10, 10, 10)
            rtf.BeginCell(True)
            rtf.WriteString("c")
            rtf.EndCell()
            rtf.DeclareCell(700, -16777216, RtfAnsiTextWriter.VerticalAlign.Top, 10, 10, 10, 10)
            rtf.BeginCell(True)
            rtf.WriteString("qs initial (MPa)")
            rtf.EndCell()
            rtf.DeclareCell(700, -16777216, RtfAnsiTextWriter.VerticalAlign.Top, 10, 10, 10, 10)
            rtf.BeginCell(True)
            rtf.WriteString("qsmax (MPa)")
            rtf.EndCell()
            rtf.DeclareCell(700, -16777216, RtfAnsiTextWriter.VerticalAlign.Top, 10, 10, 10, 10)
            rtf.BeginCell(True)
            rtf.WriteString("qs retenue (MPa)")
            rtf.EndCell()
            rtf.EndRow()
            entete = False
        End If

        ' i_couche defaults to 0, so rows after the first in a layer get no label row.
        If i_couche > 0 Then
            rtf.BeginRow(70, 70, 70, 70, 70)
            rtf.DeclareCell(7000, -16777216, RtfAnsiTextWriter.VerticalAlign.Top, 10, 10, 10, 10)
            rtf.BeginCell(True)
            rtf.WriteString("Couche n°" & i_couche.ToString("#0"))
            rtf.EndCell()
            rtf.EndRow()
        End If

        rtf.BeginRow(70, 70, 70, 70, 70)
        rtf.DeclareCell(700, -16777216, RtfAnsiTextWriter.VerticalAlign.Top, 10, 10, 10, 10)
        rtf.BeginCell(True)
        rtf.WriteString(z.ToString("#0.00"))
        rtf.EndCell()
        rtf.DeclareCell(700, -16777216, RtfAnsiTextWriter.VerticalAlign.Top, 10, 10, 10, 10)
        rtf.BeginCell(True)
        rtf.WriteString(CatSol.ToString("#0"))
        rtf.EndCell()
        rtf.DeclareCell(700, -16777216, RtfAnsiTextWriter.VerticalAlign.Top, 10, 10, 10, 10)
        rtf.BeginCell(True)
        rtf.WriteString(qc.ToString("#0.000"))
        rtf.EndCell()
        rtf.DeclareCell(700, -16777216, RtfAnsiTextWriter.VerticalAlign.Top, 10, 10, 10, 10)
        rtf.BeginCell(True)
        rtf.WriteString(αpieu_sol.ToString("#0.00"))
        rtf.EndCell()
        rtf.DeclareCell(700, -16777216, RtfAnsiTextWriter.VerticalAlign.Top, 10, 10, 10, 10)
        rtf.BeginCell(True)
        rtf.WriteString(a.ToString("#0.0000"))
        rtf.EndCell()
        rtf.DeclareCell(700, -16777216, RtfAnsiTextWriter.VerticalAlign.Top, 10, 10, 10, 10)
        rtf.BeginCell(True)
        rtf.WriteString(b.ToString("#0.0"))
        rtf.EndCell()
        rtf.DeclareCell(700, -16777216, RtfAnsiTextWriter.VerticalAlign.Top, 10, 10, 10, 10)
        rtf.BeginCell(True)
        rtf.WriteString(c.ToString("#0.00"))
        rtf.EndCell()
        rtf.DeclareCell(700, -16777216, RtfAnsiTextWriter.VerticalAlign.Top, 10, 10, 10, 10)
        rtf.BeginCell(True)
        rtf.WriteString(qs.ToString("#0.000"))
        rtf.EndCell()
        ' The 1000 sentinel is shown as "S.O" instead of a number, and the qs retained is 0 as in
        ' the calculation.
        If qsMax = 1000 Then
            Msg = "S.O"
            qs = 0.0#
        Else
            Msg = (qsMax / 1000).ToString("#0.000")
        End If
        rtf.DeclareCell(700, -16777216, RtfAnsiTextWriter.VerticalAlign.Top, 10, 10, 10, 10)
        rtf.BeginCell(True)
        rtf.WriteString(Msg)
        rtf.EndCell()
        If qs > qsMax / 1000 Then
            qs = qsMax / 1000
        End If
        rtf.DeclareCell(700, -16777216, RtfAnsiTextWriter.VerticalAlign.Top, 10, 10, 10, 10)
        rtf.BeginCell(True)
        rtf.WriteString(qs.ToString("#0.000"))
        rtf.EndCell()
        rtf.EndRow()
        rtf.WriteEndGroup()
    End Sub

End Module
