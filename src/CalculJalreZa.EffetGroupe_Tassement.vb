' Writes the pile-group and settlement sections of an RTF calculation note, and holds the project
' settings that choose the calculation model. Effet_de_Groupe_Bloc finds an equivalent embedment
' height De in one of two ways. If the depth D is at most about 10·Bmin, it reuses the values
' passed in. Otherwise it integrates limit pressure or cone resistance over depth from the shared
' soundings. It then asks Effet_de_Groupe_Geometrie, which delegates to a circular or a
' rectangular helper, for the group footprint bx × by and its smallest width B. It classifies the
' group as deep, semi-deep or shallow by De/B. Evaluation_tassement writes fixed settlement values
' derived from Bmin, and clsAffaire stores file paths and options behind range-checking setters.
Partial Module CalculJalreZa

    ''' <summary>
    ''' Def and ple_qce are read by models 1, 2 and 4; Defi and ple_qcei are read by models 3 and 5
    ''' and must hold one entry per sounding. In the recomputing branch, Defi is overwritten element
    ''' by element, so the caller's array receives the new per-sounding values. The method reads
    ''' i_chap but never changes it.
    ''' </summary>
    Private Sub Effet_de_Groupe_Bloc(ByRef i_chap As Integer, ByRef rtf As To_Rtf.RtfAnsiTextWriter,
                                     Optional Def As Double = 0, Optional ple_qce As Double = 0,
                                     Optional Defi() As Double = Nothing, Optional ple_qcei() As Double = Nothing)

        Dim i_ple As Integer
        Dim Def_min As Double, Def_max As Double
        Dim En, Zn As Double
        Dim pl1, pl2, pl3 As Double
        Dim Ak As Double, Pk As Double
        Dim i_1, i_2 As Integer
        Dim Ll As Double
        Dim DeB() As Double, B As Double
        Dim Bloc, Def_Bloc As Double
        Dim qc, q01, q02 As Double
        Dim bx, by As Double
        Dim Classification As Boolean = True
        Dim CasGeneral As Boolean = True

        'B = 10 x Bmin ou D, suivant la valeur la plus petite
        Bloc = System.Math.Min(10 * Pieux.Bmin, Pieux.D)

        ' Ll is 0 whenever D ≤ 10·Bmin. For example, with Bmin = 0.6 and D = 5, Bloc = 5 and Ll =
        ' 0, so the values passed in are kept. With D = 12, Bloc = 6 and Ll = 6, so De is
        ' recomputed from the soundings.
        Ll = Pieux.D - Bloc

        ' In this branch, models 3 and 5 only reduce Defi to its extremes and leave Def_Bloc
        ' unset; Def_Bloc is chosen from Def_min and Def_max when the report is written.
        If Ll < 0.1 Then
            Select Case Aff.ModeleCalcul
                Case 1
                    Def_Bloc = Def
                Case 2
                    Def_Bloc = Def
                Case 3
                    Def_min = Defi(0)
                    Def_max = Defi(0)
                    For i = 1 To SondagesPressio.Count - 1
                        Def_min = System.Math.Min(Def_min, Defi(i))
                        Def_max = System.Math.Max(Def_max, Defi(i))
                    Next i
                Case 4
                    Def_Bloc = Def
                Case 5
                    Def_min = Defi(0)
                    Def_max = Defi(0)
                    For i_p = 1 To SondagePenetro.Count - 1
                        Def_min = System.Math.Min(Def_min, Defi(i_p))
                        Def_max = System.Math.Max(Def_max, Defi(i_p))
                    Next i_p
            End Select

        Else

            Select Case Aff.ModeleCalcul
                Case 1
                    'Pressiometre Ménard
                    With SondageModele
                        i_ple = 0
                        ' Layers are scanned from the highest index down. The tip's layer, the
                        ' first whose base lies below D (the last layer for a D at or below its
                        ' base), contributes from its top down to D.
                        For i_1 = .Lithologie.Count To 1 Step -1
                            With .Lithologie(i_1 - 1)
                                If Pieux.D >= .Ztoit And (Pieux.D < .Zbase OrElse i_1 = SondageModele.Lithologie.Count) Then
                                    ' With Plmoyen set, the layer's pressure is corrected by
                                    ' PressionLimiteNette at the mid-depth of the slice being
                                    ' integrated; otherwise the raw Pl is used. Either way, the
                                    ' value is multiplied by the slice thickness.
                                    Select Case SondageModele.Plmoyen
                                        Case False
                                            En = .Pl * (Pieux.D - .Ztoit)
                                        Case True
                                            En = PressionLimiteNette(.Pl, (.Ztoit + Pieux.D) / 2) * (Pieux.D - .Ztoit)
                                    End Select
                                    Exit For
                                End If
                            End With
                        Next i_1

                        ' Resumes from the next lower index: each layer above the tip's layer is
                        ' added once, whole, down to layer 1; layer 0 is added below.
                        For i_1 = i_1 - 1 To 2 Step -1
                            With .Lithologie(i_1 - 1)
                                Select Case SondageModele.Plmoyen
                                    Case False
                                        En = En + .Pl * (.Zbase - .Ztoit)
                                    Case True
                                        En = En + PressionLimiteNette(.Pl, (.Ztoit + .Zbase) / 2) * (.Zbase - .Ztoit)
                                End Select
                            End With
                        Next i_1

                        ' Layer 0 is added from the surface to its base, unless it holds the tip
                        ' (i_1 is then 0).
                        If i_1 = 1 Then
                        Select Case .Plmoyen
                            Case False
                                En = En + .Lithologie(0).Pl * .Lithologie(0).Zbase
                            Case True
                                ' Layer 0 is counted only when its net pressure, evaluated at its
                                ' base, is positive. Its contribution is then evaluated at
                                ' mid-layer, Zbase/2, over the full thickness Zbase.
                                If PressionLimiteNette(.Lithologie(0).Pl, .Lithologie(0).Zbase) > 0 Then
                                    En = En + PressionLimiteNette(.Lithologie(0).Pl, .Lithologie(0).Zbase / 2) *
                                         .Lithologie(0).Zbase
                                End If

                        End Select
                        End If
                        ' De is the depth integral of pl divided by the equivalent pressure.
                        ' Example: layer 0 runs 0–3 m with Pl 1.0, and layer 1 runs 3–20 m with Pl
                        ' 2.0. With D = 8 and Plmoyen off, En = 2.0·5 + 1.0·3 = 13, and ple_qce =
                        ' 1.5 gives De ≈ 8.67 m.
                        Def_Bloc = En / ple_qce
                    End With
                Case 2
                    With SondageModele
                        ' Finds the first reading deeper than D. Index i_2 is that reading and
                        ' i_ple the one before it, so that the pressure at D can be linearly
                        ' interpolated between the two.
                        For i_1 = 1 To .MesurePressio.Count
                            If Pieux.D < .MesurePressio(i_1 - 1).Z Then
                                i_2 = i_1 - 1
                                ' Because i_2 is an integer, the test against 0.1 means i_2 ≥ 1.
                                ' When the first reading is already below D, i_ple keeps the value
                                ' it had before.
                                If i_2 > 0.1 Then i_ple = i_2 - 1
                                pl1 = .MesurePressio(i_ple).Pl +
                                      (.MesurePressio(i_2).Pl - .MesurePressio(i_ple).Pl) /
                                      (.MesurePressio(i_2).Z - .MesurePressio(i_ple).Z) * (Pieux.D - .MesurePressio(i_ple).Z)
                                GoTo Plf_ok3
                            End If
                        Next i_1
Plf_ok3:
                        ' Integration starts at the first reading's depth with no surface term,
                        ' unlike model 3. Example: readings at Z = 1, 2, 3 with Pl = 0.5, 1.0, 1.5
                        ' and D = 2.5 give i_ple = 1 and pl1 = 1.25. The result is En = 0.75 +
                        ' 0.5·(1.25 + 1.0)/2 = 1.3125.
                        En = 0
                        For i_1 = 0 To i_ple - 1
                            En = En + (.MesurePressio(i_1 + 1).Z - .MesurePressio(i_1).Z) *
                                 (.MesurePressio(i_1 + 1).Pl + .MesurePressio(i_1).Pl) / 2
                        Next i_1
                        En = En + (Pieux.D - .MesurePressio(i_ple).Z) * (pl1 + .MesurePressio(i_ple).Pl) / 2
                        Def_Bloc = En / ple_qce
                    End With
                Case 3
                    Dim Defi_max As Double
                    Dim Defi_min As Double
                    Dim i_p As Integer
                    ' Repeats the model-2 integration for every pressiometer sounding, storing one
                    ' De per sounding.
                    Dim Pl_pressio As List(Of clsValPressio)
                    For i = 0 To SondagesPressio.Count - 1

                        En = 0
                        pl1 = 0
                        i_2 = 0
                        ' These are reset for each sounding so that a search that finds no deeper
                        ' reading cannot reuse the previous sounding's index or interpolated
                        ' pressure.
                        i_ple = 0
                        Pl_pressio = SondagesPressio(i).MesurePressio

                        ' Adds a triangle from the surface, with pl taken as 0 at depth 0 and
                        ' rising linearly to the first reading. For example, Z0 = 1 m and Pl0 =
                        ' 0.8 give 0.4.
                        En = Pl_pressio(0).Z * Pl_pressio(0).Pl / 2
                        With Pl_pressio
                            For i_p = 1 To .Count
                                If Pieux.D < .Item(i_p - 1).Z Then
                                    i_2 = i_p - 1
                                    If i_2 > 0.1 Then i_ple = i_2 - 1
                                    pl1 = .Item(i_ple).Pl +
                                          (.Item(i_2).Pl - .Item(i_ple).Pl) /
                                          (.Item(i_2).Z - .Item(i_ple).Z) * (Pieux.D - .Item(i_ple).Z)
                                    GoTo Plf_ok4
                                End If
                            Next
Plf_ok4:
                            ' The loop runs when i_ple ≥ 1.
                            If 0 < i_ple Then
                                For i_p = 0 To i_ple - 1
                                    En = En + (.Item(i_p + 1).Z - .Item(i_p).Z) *
                                         (.Item(i_p + 1).Pl + .Item(i_p).Pl) / 2
                                Next i_p
                            End If
                            En = En + (Pieux.D - .Item(i_ple).Z) * (pl1 + .Item(i_ple).Pl) / 2
                        End With
                        ' Each sounding is divided by its own equivalent pressure; ple_qcei(i)
                        ' must line up index for index with SondagesPressio.
                        Defi(i) = En / ple_qcei(i)

                    Next i
                    ' Only the extremes are kept here; which one becomes Def_Bloc depends on B and
                    ' is decided in the report section.
                    Def_min = Defi(0)
                    Def_max = Defi(0)
                    For i = 1 To SondagesPressio.Count - 1
                        Def_min = System.Math.Min(Def_min, Defi(i))
                        Def_max = System.Math.Max(Def_max, Defi(i))
                    Next i

                Case 4
                    'Essai penetrométrique
                    'Seule la 1ère mesure est utilisée pour calculer PEc
                    Dim MesurePenetro As List(Of clsValPenetro) ' mesure utilisée pour le calcul

                    qc = 0
                    ' Each penetrometer record is a segment from Zh to Zb on which q = a·z + b.
                    ' Only the first sounding is integrated.
                    With SondagePenetro(0)
                        MesurePenetro = .MesurePenetro
                        For j = 1 To SondagePenetro(0).MesurePenetro.Count
                            ' The first segment is integrated from the surface, whatever its Zh,
                            ' so q is taken at z = 0.
                            q01 = MesurePenetro(j - 1).a * 0 + MesurePenetro(j - 1).b 'q calculé à 0*B
                            ' If D lies inside the first segment, integration stops at D.
                            ' Otherwise the whole first segment is taken and the Do loop below
                            ' continues with the next ones.
                            If Pieux.D < MesurePenetro(j - 1).Zb Then 'Alors q calculé à B
                                q02 = MesurePenetro(j - 1).a * Pieux.D + MesurePenetro(j - 1).b
                                qc = (Pieux.D - 0) * (q01 + q02) / 2
                                Exit For
                            Else
                                q02 = MesurePenetro(j - 1).a * MesurePenetro(j - 1).Zb + MesurePenetro(j - 1).b
                                qc = (MesurePenetro(j - 1).Zb - 0) * (q01 + q02) / 2
                            End If
                            ' The Do loop consumes every remaining segment. The outer For
                            ' therefore only ever does its first pass: after Next, j is beyond the
                            ' count.
                            j = j + 1
                            Do Until j > SondagePenetro(0).MesurePenetro.Count
                                If Pieux.D < MesurePenetro(j - 1).Zb Then
                                    q02 = MesurePenetro(j - 1).a * Pieux.D + MesurePenetro(j - 1).b
                                    q01 = MesurePenetro(j - 1).a * MesurePenetro(j - 1).Zh + MesurePenetro(j - 1).b
                                    ' Because q is linear on a segment, the trapezoid (thickness ×
                                    ' mean of the end values) is the exact integral. The GoTo
                                    ' leaves both loops once D is reached.
                                    qc = qc + (Pieux.D - MesurePenetro(j - 1).Zh) * (q01 + q02) / 2
                                    GoTo Enfin2
                                Else
                                    q01 = MesurePenetro(j - 1).a * MesurePenetro(j - 1).Zh + MesurePenetro(j - 1).b
                                    q02 = MesurePenetro(j - 1).a * MesurePenetro(j - 1).Zb + MesurePenetro(j - 1).b
                                    qc = qc + (MesurePenetro(j - 1).Zb - MesurePenetro(j - 1).Zh) * (q01 + q02) / 2
                                End If
                                j = j + 1
                            Loop
                        Next j
Enfin2:
                    End With
                    ' Example: segment 0 runs 0–2 m with a = 1 and b = 2, giving 6. Segment 1 runs
                    ' from 2 m with a = 0.5 and b = 3, and up to D = 6 it gives 4·(4 + 6)/2 = 20.
                    ' So qc = 26, and qce = 5 gives De = 5.2 m.
                    Def_Bloc = qc / ple_qce
                Case 5
                    'Calcul du Defi à partir du résultat en pointe

                    Dim MesurePenetro As List(Of clsValPenetro) ' mesure utilisée pour le calcul

                    ' Same segment integration as model 4, but for every penetrometer sounding; qc
                    ' is reset for each one, and the result goes into Defi(i_p).
                    For i_p = 0 To SondagePenetro.Count - 1
                        qc = 0
                        With SondagePenetro(i_p)
                            MesurePenetro = .MesurePenetro
                            For j = 1 To SondagePenetro(i_p).MesurePenetro.Count
                                q01 = MesurePenetro(j - 1).a * 0 + MesurePenetro(j - 1).b 'q calculé à 0*B
                                If Pieux.D < MesurePenetro(j - 1).Zb Then 'Alors q calculé à B
                                    q02 = MesurePenetro(j - 1).a * Pieux.D + MesurePenetro(j - 1).b
                                    qc = (Pieux.D - 0) * (q01 + q02) / 2
                                    Exit For
                                Else
                                    q02 = MesurePenetro(j - 1).a * MesurePenetro(j - 1).Zb + MesurePenetro(j - 1).b
                                    qc = (MesurePenetro(j - 1).Zb - 0) * (q01 + q02) / 2
                                End If
                                j = j + 1
                                Do Until j > SondagePenetro(i_p).MesurePenetro.Count
                                    If Pieux.D < MesurePenetro(j - 1).Zb Then
                                        q02 = MesurePenetro(j - 1).a * Pieux.D + MesurePenetro(j - 1).b
                                        q01 = MesurePenetro(j - 1).a * MesurePenetro(j - 1).Zh + MesurePenetro(j - 1).b
                                        qc = qc + (Pieux.D - MesurePenetro(j - 1).Zh) * (q01 + q02) / 2
                                        GoTo Enfin5
                                    Else
                                        q01 = MesurePenetro(j - 1).a * MesurePenetro(j - 1).Zh + MesurePenetro(j - 1).b
                                        q02 = MesurePenetro(j - 1).a * MesurePenetro(j - 1).Zb + MesurePenetro(j - 1).b
                                        qc = qc + (MesurePenetro(j - 1).Zb - MesurePenetro(j - 1).Zh) * (q01 + q02) / 2
                                    End If
                                    j = j + 1
                                Loop
                            Next j
Enfin5:
                        End With
                        Defi(i_p) = qc / ple_qcei(i_p)
                    Next i_p
                    Def_min = Defi(0)
                    Def_max = Defi(0)
                    For i_p = 1 To SondagePenetro.Count - 1
                        Def_min = System.Math.Min(Def_min, Defi(i_p))
                        Def_max = System.Math.Max(Def_max, Defi(i_p))
                    Next i_p

            End Select
        End If

        ' The section heading reuses the chapter number passed in, followed by the sub-number 2.
        ' The counter is not advanced here.
        rtf.WriteStartGroup()
        rtf.FontSize = 12
        rtf.FontSize = 10
        rtf.Underline = True
        rtf.WriteString(i_chap.ToString("#0") & "  - 2  Effet de groupe lié au comportement du bloc")
        rtf.Underline = False
        rtf.FontSize = 9
        rtf.NewLine()
        rtf.NewLine()

        ' Effet de groupe géométique

        Effet_de_Groupe_Geometrie(bx, by, B, CasGeneral)

        ' The geometry call just above must come first, because B is needed for the De/B choice in
        ' models 3 and 5 and for the classification below.
        Select Case Aff.ModeleCalcul
            Case 1
                rtf.WriteString("ple  = " & ple_qce.ToString("#0.00") & " MPa - Pression limite nette équivalente")
                rtf.NewLine()
                rtf.WriteString("De  = " & Def_Bloc.ToString("#0.00") &
                              " m - Hauteur d'encastrement équivalente (définition suivant annexe D de la NF P94.262)")
                rtf.NewLine()

            Case 2
                rtf.WriteString("ple  = " & ple_qce.ToString("#0.00") & " MPa - Pression limite nette équivalente")
                rtf.NewLine()
                rtf.WriteString("De  = " & Def_Bloc.ToString("#0.00") &
                              " m - Hauteur d'encastrement équivalente (définition suivant annexe D de la NF P94.262)")
                rtf.NewLine()

            Case 3

                ' The range shown is the first and last sounding's equivalent pressure, not its
                ' minimum and maximum, whereas the De range uses true extremes.
                rtf.WriteString("ple variable, de " & ple_qcei(0).ToString("#0.00") & " MPa à " &
                              ple_qcei(SondagesPressio.Count - 1).ToString("#0.00") &
                              " MPa - Pression limite nette équivalente")
                rtf.NewLine()
                rtf.WriteString("De variable, compris entre De min = " & Def_min.ToString("#0.00") &
                              " m et De Max = " & Def_max.ToString("#0.00") &
                              " m - Hauteur d'encastrement équivalente (définition suivant annexe D de la NF P94.262)")
                rtf.NewLine()
                ' Def_min is kept when the whole range is deep, or when the whole range is
                ' semi-deep. Def_max is kept when even the largest value is shallow. A range
                ' straddling 1.5 or 5 gets a warning and falls back to Def_min. Example: B = 2,
                ' Def_min = 2 and Def_max = 12 give ratios 1 and 6, so the warning is shown and
                ' Def_Bloc = 2.
                If Def_min / B > 5 Then
                    Def_Bloc = Def_min
                ElseIf Def_min / B > 1.5 And Def_max / B < 5 Then
                    Def_Bloc = Def_min
                ElseIf Def_max / B < 1.5 Then
                    Def_Bloc = Def_max
                Else
                    rtf.WriteString(" Attention, l'effet de groupe du bloc se répartit sur 2 cas, le cas inférieur qui s'affiche ci-dessous ET le cas supérieur avec un rapport De/B sur la borne supérieure (1,5 ou 5).")
                    rtf.NewLine()
                    Def_Bloc = Def_min
                End If
            Case 4
                rtf.WriteString("qce  = " & ple_qce.ToString("#0.00") & " MPa - Résistance à la pénétration équivalente")
                rtf.NewLine()
                rtf.WriteString("De  = " & Def_Bloc.ToString("#0.00") &
                              " m - Hauteur d'encastrement équivalente (définition suivant annexe D de la NF P94.262)")
                rtf.NewLine()
            Case 5
                rtf.WriteString("qce variable, de " & ple_qcei(0).ToString("#0.00") & " MPa à " &
                              ple_qcei(SondagePenetro.Count - 1).ToString("#0.00") &
                              " MPa - Résistance à la pénétration équivalente")
                rtf.NewLine()
                rtf.WriteString("De variable, compris entre De min = " & Def_min.ToString("#0.00") &
                              " m et De Max = " & Def_max.ToString("#0.00") &
                              " m - Hauteur d'encastrement équivalente (définition suivant annexe D de la NF P94.262)")
                rtf.NewLine()
                If Def_min / B > 5 Then
                    Def_Bloc = Def_min
                ElseIf Def_min / B > 1.5 And Def_max / B < 5 Then
                    Def_Bloc = Def_min
                ElseIf Def_max / B < 1.5 Then
                    Def_Bloc = Def_max
                Else
                    rtf.WriteString(" Attention, l'effet de groupe du bloc se répartit sur 2 cas, le cas inférieur qui s'affiche ci-dessous ET le cas supérieur avec un rapport De/B sur la borne supérieure (1,5 ou 5).")
                    rtf.NewLine()
                    Def_Bloc = Def_min
                End If
        End Select

        rtf.WriteString("B  = " & B.ToString("#0.00") &
                      " m - Plus petite largeur de la fondation (définition suivant annexe D de la NF P94.262)")
        rtf.NewLine()

        rtf.NewLine()
        rtf.Underline = True
        rtf.WriteString("Classification de la fondation: ")
        rtf.Underline = False
        rtf.NewLine()

        ' The thresholds are strict: De/B exactly 5 is reported as semi-deep, and exactly 1.5 as
        ' shallow.
        If (Def_Bloc / B) > 5 Then
            rtf.WriteString("De/B > 5 (= " & (Def_Bloc / B).ToString("#0.00") &
                          ") - la portance du groupe de fondation Rg peut être évaluée comme une fondation profonde (Cf. annexe D §J.3(2)).")
            rtf.NewLine()
            ' CasGeneral is false only when the geometry routine has no footprint for the pile
            ' category. The text then states that the calculation is not implemented instead of
            ' giving dimensions.
            If CasGeneral = True Then ' Si nous sommes dans un cas général
                rtf.WriteString("Assimilée à une fondation composée d'un bloc monolithique unique de dimension bx = " &
                              bx.ToString("#0.00") & " x by = " & by.ToString("#0.00") & "m sur une profondeur de " &
                              Pieux.D.ToString("#0.00") & " m.")
                rtf.NewLine()
            Else
                rtf.WriteString("Calcul non implémenté.")
                rtf.NewLine()
            End If

        ElseIf Def_Bloc / B > 1.5 Then
            rtf.WriteString("5 > De/B > 1.5 (= " & (Def_Bloc / B).ToString("#0.00") &
                          ") - la portance du groupe de fondation Rg peut être évaluée comme une fondation semi-profonde (Cf. annexe D §J.3(2)).")
            rtf.NewLine()
            If CasGeneral = True Then ' Si nous sommes dans un cas général
                rtf.WriteString("Fondation semi-profonde de dimension bx = " & bx.ToString("#0.00") & " x by = " &
                              by.ToString("#0.00") & "m sur une profondeur de " & Pieux.D.ToString("#0.00") & " m.")
                rtf.NewLine()
                rtf.WriteString("La vérification de ce type de fondation est à réaliser suivant le cadre de la NF P94-261 et n'est pas implémentée dans cette version logicielle.")
                rtf.NewLine()
            Else
                rtf.WriteString("Calcul non implémenté.")
                rtf.NewLine()
            End If
        Else
            rtf.WriteString("De/B < 1.5 (= " & (Def_Bloc / B).ToString("#0.00") &
                          ") - la portance du groupe de fondation Rg peut être évaluée comme une fondation superficielle (Cf. annexe D §J.3(2)).")
            rtf.NewLine()
            If CasGeneral = True Then ' Si nous sommes dans un cas général
                rtf.WriteString("Fondation superficielle de dimension bx = " & bx.ToString("#0.00") & " x by = " &
                              by.ToString("#0.00") & "m sur une profondeur de " & Pieux.D.ToString("#0.00") & " m.")
                rtf.NewLine()
                rtf.WriteString("La vérification de ce type de fondation est à réaliser suivant le cadre de la NF P94-261 et n'est pas implémentée dans cette version logicielle.")
                rtf.NewLine()
            Else
                rtf.WriteString("Calcul non implémenté.")
                rtf.NewLine()
            End If
        End If
        rtf.NewLine()
        rtf.WriteEndGroup()

    End Sub

    ''' <summary>
    ''' Picks the footprint formula from Pieux.Categorie, and for some categories also from
    ''' Pieux.Geom. Categories 14 to 16 set B to Bmin and clear Implemente. Any category or Geom
    ''' value not listed leaves all four outputs as the caller set them.
    ''' </summary>
    Private Sub Effet_de_Groupe_Geometrie(ByRef bx As Double, ByRef by As Double, ByRef B As Double, ByRef Implemente As Boolean)
        ' Cette méthode calcul la largeur (bx x by) de la fondation assimilée
        ' par contre elle retourne la plus petite dimension entre bx et by car la différenciation n'a pas encore été totalement implémentée
        '- Ainsi que la longueur

        With Pieux
            Select Case .Categorie
                Case 1, 2, 5
                    Select Case .Geom
                        Case 1 'Circulaire
                            Effet_de_Groupe_Geom_Circulaire(bx, by, B)

                        Case 2 'Rectangulaire
                            Effet_de_Groupe_Geom_Rectangulaire(bx, by, B)

                        Case 3  'oval
                            .Geom = 3
                            Effet_de_Groupe_Geom_Rectangulaire(bx, by, B)

                    End Select

                ' These categories, like 7, 8, 10, 12 and 13 below, all use the circular formula.
                Case 3, 4, 6, 11, 17 To 20
                    Effet_de_Groupe_Geom_Circulaire(bx, by, B)

                Case 7
                    ' Parois moulées
                    Effet_de_Groupe_Geom_Circulaire(bx, by, B)

                Case 8
                    ' rideaux de palplanches
                    Effet_de_Groupe_Geom_Circulaire(bx, by, B)

                Case 9
                    ' pieu simple
                    Select Case .Geom
                        Case 1  'Circulaire
                            Effet_de_Groupe_Geom_Circulaire(bx, by, B)
                        Case 2 'Rectangulaire
                            Effet_de_Groupe_Geom_Rectangulaire(bx, by, B)
                    End Select

                Case 10
                    Effet_de_Groupe_Geom_Circulaire(bx, by, B)

                Case 12, 13
                    Effet_de_Groupe_Geom_Circulaire(bx, by, B)

                Case 14, 15
                    ' bx and by are not assigned here, so the report keeps whatever values the
                    ' caller had in them.
                    B = .Bmin
                    Implemente = False

                Case 16
                    B = .Bmin
                    Implemente = False

            End Select

        End With

    End Sub

    ''' <summary>
    ''' The width along x spans nx − 1 spacings plus one pile width. Example: nx = 3, dx = 1.5 and
    ''' Bmin = 0.6 give bx = 3.6. When ef_Gr_my is 0, the y side is a single pile, so B = Bmin.
    ''' Otherwise B is the smaller of bx and by.
    ''' </summary>
    Private Sub Effet_de_Groupe_Geom_Circulaire(ByRef bx As Double, ByRef by As Double, ByRef B As Double)
        With Pieux
            If .ef_Gr_my = 0 Then
                bx = (.ef_Gr_nx - 1) * .ef_Gr_dx + .Bmin
                by = .Bmin
                B = .Bmin
            Else
                bx = (.ef_Gr_nx - 1) * .ef_Gr_dx + .Bmin
                by = (.ef_Gr_ny - 1) * .ef_Gr_dy + .Bmin
                B = System.Math.Min(bx, by)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Same spacing rule using the section's W along x and L along y. Example: nx = 2, dx = 2, W =
    ''' 0.5 and L = 0.8 with ef_Gr_my = 0 give bx = 2.5 and by = 0.8, so B = 0.8.
    ''' </summary>
    Private Sub Effet_de_Groupe_Geom_Rectangulaire(ByRef bx As Double, ByRef by As Double, ByRef B As Double)
        With Pieux
            If .ef_Gr_my = 0 Then
                bx = (.ef_Gr_nx - 1) * .ef_Gr_dx + .W
                by = .L
                B = System.Math.Min(bx, by)
            Else
                bx = (.ef_Gr_nx - 1) * .ef_Gr_dx + .W
                by = (.ef_Gr_ny - 1) * .ef_Gr_dy + .L
                B = System.Math.Min(bx, by)
            End If

        End With

    End Sub

    ''' <summary>
    ''' Advances the caller's chapter counter, then writes a section whose short-term and long-term
    ''' creep settlements are both 2 % of Bmin.
    ''' </summary>
    Private Sub Evaluation_tassement(ByRef i_chap As Integer, ByRef rtf As To_Rtf.RtfAnsiTextWriter)
        ' Evaluation des tassements des pieux

        Dim Scri, Scrv As Double

        ' Bmin is in metres, and the display multiplies by 1000 to give millimetres. For example,
        ' Bmin = 0.6 gives 0.012 m, shown as 12.0 mm; Scrv is always equal to Scri.
        Scri = 2 * Pieux.Bmin / 100
        Scrv = Scri

        rtf.WriteStartGroup()

        rtf.NewParagraph()
        rtf.FontSize = 12
        rtf.Bold = True
        ' i_chap is passed ByRef, so any section written after this one gets the new number.
        i_chap = i_chap + 1
        rtf.Underline = True
        rtf.WriteString(i_chap.ToString("#") & " - Evaluation des tassements")
        rtf.Bold = False
        rtf.Underline = False
        rtf.FontSize = 9
        rtf.NewLine()
        rtf.NewLine()
        rtf.WriteString(
            "L'évaluation des tassements des pieux est réalisée conformément aux dispositions du §L.2(3) de la NF P94-262, avec :")
        rtf.NewLine()
        rtf.WriteString("  - Scri = " & (Scri * 1000).ToString("#0.0") &
                      " mm, Scri représentant le tassement du pieu sous la charge de fluage Rcr, supposée de courte durée d'utilisation.")
        rtf.NewLine()
        rtf.WriteString("  - Scrv = " & (Scrv * 1000).ToString("#0.0") &
                      " mm, Scrv représentant le tassement du pieu sous la charge de fluage Rcr, supposée de longue durée d'utilisation.")
        rtf.NewLine()

        ' No group settlement is computed; with EffetGroupe set, only a notice is added.
        If Pieux.EffetGroupe = True Then
            rtf.NewLine()
            rtf.WriteString(
                "Effet de groupe: l'évaluation du tassement du groupe de fondation n'est pas implémentée dans cette version logicielle.")
            rtf.NewLine()
        End If

        rtf.WriteEndGroup()

    End Sub

    Private Sub Poubelle()


    End Sub
End Module

''' <summary>
''' Project settings. Each public setter rejects values outside a fixed range with an
''' ArgumentException, and two members are excluded from XML serialization.
''' </summary>
Public Class clsAffaire

    ''' <summary>
    ''' This field starts empty, but the FileName setter refuses both empty strings and Nothing.
    ''' </summary>
    Private _FileName As String = String.Empty
    ' Non sauvegardé dans la base de registre
    ' Car il ne faut pas avoir affiché par défaut toujours le même fichier 
    ' Dès l'ouverture de l'application, cela a été testé et c'est très embêtant

    Private _msgData As String = IO.Directory.GetCurrentDirectory() & "\Data"
    ''' <summary>
    ''' Both default folders are built from the current directory at the moment the instance is
    ''' created, not when they are read.
    ''' </summary>
    Private _msgResult As String = IO.Directory.GetCurrentDirectory() & "\Note_de_calcul"

    Private _Redacteur As String = "GalvoVel_Ingenierie"
    Private _Chantier As String = "A_definir"
    ''' <summary>
    ''' The setters limit i_data and i_result to 1 or 2.
    ''' </summary>
    Private _i_data As Integer = 1
    Private _i_result As Integer = 1
    Private _Editeur As Integer = 1 'Chemin et .ext pour ouvrir l'editeur de rapport

    ''' <summary>
    ''' The setter accepts 0 to 5, while the Select Case on Aff.ModeleCalcul in the module handles
    ''' only 1 to 5.
    ''' </summary>
    Private _ModeleCalcul As Integer = 1
    Private x_SIGLongueur As Double 'Surface d'investigation géotechnique
    Private x_SIGLargeur As Double 'Surface d'investigation géotechnique

    Public Property FileName() As String

        Get
            Return _FileName
        End Get
        Set(ByVal value As String)
            ' IsString returns False for Nothing and for an empty string, so either one throws
            ' here. A string of only spaces passes.
            If Not IsString(value) Then
                Throw New ArgumentException("La valeur de l'identifiant du fichier de données n'est pas une chaine de caractères.")
            End If
            _FileName = value
        End Set
    End Property


    Public Property msgData() As String
        Get
            Return _msgData
        End Get
        Set(value As String)
            If Not IsString(value) Then
                Throw New ArgumentException("La valeur de l'identifiant du fichier de données n'est pas une chaine de caractères.")
            End If
            _msgData = value
        End Set
    End Property

    Public Property msgResult() As String
        Get
            Return _msgResult
        End Get
        Set(value As String)
            If Not IsString(value) Then
                Throw New ArgumentException("La valeur de l'identifiant du fichier de la note de calcul n'est pas une chaine de caractères.")
            End If
            _msgResult = value
        End Set
    End Property

    Public Property i_result() As Integer
        Get
            Return _i_result
        End Get
        Set(ByVal value As Integer)
            ' The range checks that follow are what actually limit the value.
            If Not IsNumeric(value) Then
                Throw New ArgumentException("La valeur de la variable i_result n'est pas numérique.")
            End If
            If value < 1 Then
                Throw New ArgumentException("La valeur de la variable i_result doit être positive.")
            End If

            If value > 2 Then
                Throw New ArgumentException("La valeur de la variable i_result doit être inférieur à 3.")
            End If

            _i_result = value
        End Set
    End Property

    Public Property i_data() As Integer
        Get
            Return _i_data
        End Get
        Set(ByVal value As Integer)
            If Not IsNumeric(value) Then
                Throw New ArgumentException("La valeur de la variable i_data n'est pas numérique.")
            End If
            If value < 1 Then
                Throw New ArgumentException("La valeur de la variable i_data doit être positive.")
            End If

            If value > 2 Then
                Throw New ArgumentException("La valeur de la variable i_data doit être positive.")
            End If
            _i_data = value
        End Set
    End Property

    Public Property Redacteur() As String
        Get
            Return _Redacteur
        End Get
        Set(ByVal value As String)
            If Not IsString(value) Then
                Throw New ArgumentException("La valeur de l'identifiant Redacteur n'est pas une chaine de caractères.")
            End If
            _Redacteur = value
        End Set
    End Property

    Public Property Chantier() As String
        Get
            Return _Chantier
        End Get
        Set(ByVal value As String)
            If Not IsString(value) Then
                Throw New ArgumentException("La valeur de l'identifiant Redacteur n'est pas une chaine de caractères.")
            End If
            _Chantier = value
        End Set
    End Property
    Public Property Editeur() As Integer
        Get
            Return _Editeur
        End Get
        Set(ByVal value As Integer)
            If Not IsNumeric(value) Then
                Throw New ArgumentException("La valeur de la variable Editeur n'est pas numérique.")
            End If
            If value < 1 Then
                Throw New ArgumentException("La valeur de la variable Editeur doit être positive.")
            End If

            ' Editeur is limited to 1, 2 or 3.
            If value > 3 Then
                Throw New ArgumentException("La valeur de la variable Editeur doit être inférieure à 4.")
            End If

            _Editeur = value
        End Set
    End Property

    Public Property ModeleCalcul() As Integer
        Get
            Return _ModeleCalcul
        End Get
        Set(ByVal value As Integer)
            If Not IsNumeric(value) Then
                Throw New ArgumentException("La valeur de la variable ModeleCalcul n'est pas numérique.")
            End If
            ' 0 passes this check and is stored, even though none of the calculation branches in
            ' the module handles it.
            If value < 0 Then
                Throw New ArgumentException("La valeur de la variable ModeleCalcul doit être positive.")
            End If

            If value > 5 Then
                Throw New ArgumentException("La valeur de la variable ModeleCalcul doit être inférieure à 6.")
            End If

            _ModeleCalcul = value
        End Set
    End Property

    Public Property SurfInvestGeotechLongueur() As Double
        Get
            Return x_SIGLongueur
        End Get
        Set(ByVal value As Double)
            If Not IsNumeric(value) Then
                Throw New ArgumentException(
                    "La valeur de la longueur de la surface d'investigation géotechnique n'est pas numérique.")
            End If

            ' Zero is allowed; only negative lengths throw.
            If value < 0 Then
                Throw New ArgumentException(
                    "La valeur de la longueur de la surface d'investigation géotechnique doit être positive.")
            End If

            x_SIGLongueur = value
        End Set
    End Property

    Public Property SurfInvestGeotechLargeur() As Double
        Get
            Return x_SIGLargeur
        End Get
        Set(ByVal value As Double)
            If Not IsNumeric(value) Then
                Throw New ArgumentException("La valeur de la Largeur de la surface d'investigation géotechnique n'est pas numérique.")
            End If

            If value < 0 Then
                Throw New ArgumentException("La valeur de la Largeur de la surface d'investigation géotechnique doit être positive.")
            End If

            x_SIGLargeur = value
        End Set
    End Property

    ''' <summary>
    ''' XmlIgnore keeps this value out of anything written or read by XmlSerializer, so it always
    ''' starts at 0 after loading.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()> Public Property FichierAide As Integer

    ''' <summary>
    ''' Each instance gets its own empty list; XmlIgnore keeps the warnings out of serialized data.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()> Public Property msg_Avertiss As New List(Of String)

    ''' <summary>
    ''' A public parameterless constructor is what XmlSerializer requires to create the object
    ''' before filling its public properties.
    ''' </summary>
    Sub New()

    End Sub

    ''' <summary>
    ''' Converts the value to its string form and tries to parse it with the invariant culture and
    ''' any number style. The parsed number itself is discarded.
    ''' </summary>
    Private Function IsNumeric(ByVal Expression As Object) As Boolean

        IsNumeric = Double.TryParse(Convert.ToString(Expression),
                                    Globalization.NumberStyles.Any,
                                    Globalization.NumberFormatInfo.InvariantInfo, 0)
    End Function

    ''' <summary>
    ''' Convert.ToString turns Nothing into an empty string, so the one test below rejects both
    ''' Nothing and "".
    ''' </summary>
    Private Function IsString(ByVal Expression As Object) As Boolean
        Dim s As String
        s = Convert.ToString(Expression)
        If s = "" Then
            IsString = False

        Else
            IsString = True
        End If

    End Function
End Class
