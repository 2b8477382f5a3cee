Imports System.Math
Imports To_Rtf

Partial Module CalculJalreZa

    ''' <summary>
    ''' Computes Rb and Rs for the pile in General.Pieux from General.SondageModele and writes each
    ''' step to rtf. The ByRef outputs are Rb and Rs in MN, ple in MPa and Def in m, and i_chap ends
    ''' one higher. ModeleCalcul 1 works on Lithologie ordered from the surface down, and 2 on
    ''' MesurePressio sorted by increasing Z. Warnings go to General.Aff.msg_Avertiss and never stop
    ''' the calculation.
    ''' </summary>
    Private Sub Pieu_Portance_EssaisPressiometriques(ByRef Rb As Double, ByRef Rs As Double, ByRef ple As Double, ByRef Def As Double, ByRef i_chap As Integer, ByRef rtf As RtfAnsiTextWriter, ByRef Verif As Boolean)
        '------------------------------------------------------------------------------------------------------
        '   MODULE GENERIQUE POUR LE CALCUL DE LA RESISTANCE DE POINTE EN TENANT PLUS 
        '   FORTEMENT COMPTE DE LA VARIABILITE DES SOLS EN PRESENCE SUIVANT Annexe F par :
        '           ! Kp avec Def/b donc aussi avec la profondeur de valeur de Pl
        '------------------------------------------------------------------------------------------------------
        Dim Val_a As Double, Val_b As Double, Cote_Cumul As Double, hD As Double, Kp As Double, KpMax As Double
        Dim Pl_Inf As Double, Pl_Sup As Double, PlMin As Double, PlMax As Double, Integrale_Pl As Double
        Dim qb As Double, Borne_Inf As Double, Borne_Sup As Double
        Dim iTroncon As Integer, iInf As Integer, iSup As Integer, jInf As Integer, jSup As Integer, iBoucle As Integer
        Dim Inf_Trouve As Boolean, Sup_Trouve As Boolean
        Dim avert As String = String.Empty
        '
        rtf.WriteStartGroup()
        rtf.NewParagraph()
        rtf.FontSize = 12
        rtf.NewLine()
        rtf.Bold = True
        rtf.Underline = True
        rtf.WriteString(i_chap.ToString("#0") & " -  Calcul de la résistance de pointe Rb")
        rtf.FontSize = 10
        rtf.Bold = False
        rtf.NewLine()
        rtf.NewLine()
        rtf.WriteString(i_chap.ToString("#0") & " - 1  Calcul de la pression limite nette équivalente P*")
        rtf.Subscript = True
        rtf.WriteString("le")
        rtf.Subscript = False
        rtf.FontSize = 9
        rtf.Underline = False
        rtf.NewLine()
        rtf.NewLine()
        '
        rtf.WriteString("Le calcul de la valeur de la pression limite nette équivalente est réalisé suivant l'équation F.4.2.3 de l'annexe F de la NF P94-262 - 2013")
        rtf.NewLine()
        '
        rtf.WriteString("Fiche du pieu D : " & General.Pieux.D.ToString("#0.00") & " m (= longueur enterrée du pieu).")
        rtf.NewLine()
        rtf.WriteString("Hauteur d'encastrement du pieu dans la couche porteuse : " & General.Pieux.Hencastr.ToString("#0.00") & " m.")
        rtf.NewLine()
        ' a has a floor of 0.5 m: Bmin = 0.6 m gives a = 0.5 m, and Bmin = 1.2 m gives a = 0.6 m.
        ' b is then capped by the embedment, e.g. Hencastr = 0.3 m gives b = 0.3 m.
        Val_a = Max(General.Pieux.Bmin / 2, 0.5)         'Paramètre a pour l'analyse de la teneur ou non de couches hétérogènes sous la base du pieu
        Val_b = Min(Val_a, General.Pieux.Hencastr)
        rtf.WriteString("Valeur a = " & Val_a.ToString("#0.00") & " m  = Max(Bmin/2; 0,50 m)")
        rtf.NewLine()
        rtf.WriteString("Valeur b = " & Val_b.ToString("#0.00") & " m  = Min(a, Hauteur d'encastrement du pieu dans la couche porteuse)")
        rtf.NewLine()
        '
        Borne_Inf = General.Pieux.D - Val_b
        Borne_Sup = General.Pieux.D + 3 * Val_a
        rtf.WriteString("Côte relative de D-b = " & Borne_Inf.ToString("#0.00") & " m.")
        rtf.NewLine()
        rtf.WriteString("Côte relative de D+3a = " & Borne_Sup.ToString("#0.00") & " m.")
        rtf.NewLine()
        '-----------------------------------------------------------------------------------------
        ' Introduction d'un test sur les caractéristiques pressiometriques d'homogénéité de la couche porteuse
        '-----------------------------------------------------------------------------------------                
        Dim pLm As Double
        Dim qsi, qsp, qsMax, Integrale_qs, Coef_c As Double
        Dim qs_Couche(), qs_Pressio() As Double
        Dim α_pieu_sol As Double
        Select Case General.Aff.ModeleCalcul
            '-----------------------------------------------------------------------------------------
            ' METHODE PRESSIO + profil pénéto statique en variante
            ' Calcul de la pression limite nette équivalente sur le modele
            '-----------------------------------------------------------------------------------------
            Case 1  'methode PMT
                With General.SondageModele.Lithologie
                    For iBoucle = .Count To 1 Step -1
                        ' The tip's layer is the first whose base lies below D: a D on a layer
                        ' boundary takes the layer below, and a D at or below the last base the last
                        ' layer.
                        If General.Pieux.D >= .Item(iBoucle - 1).Ztoit AndAlso (General.Pieux.D < .Item(iBoucle - 1).Zbase OrElse iBoucle = .Count) Then
                            PlMin = .Item(iBoucle - 1).Pl
                            PlMax = PlMin
                            ' Without Plmoyen, the layer Pl is taken as constant over the whole
                            ' window, so P*le equals it. With Plmoyen, PressionLimiteNette at
                            ' depth D is used the same way.
                            If General.SondageModele.Plmoyen = False Then
                                ' Méthode historique
                                Integrale_Pl = .Item(iBoucle - 1).Pl * (Val_b + 3 * Val_a)
                            ElseIf General.SondageModele.Plmoyen = True Then
                                Integrale_Pl = PressionLimiteNette(.Item(iBoucle - 1).Pl, General.Pieux.D) * (Val_b + 3 * Val_a)
                                rtf.WriteString("Pression limite nette caractéristique de la couche d'ancrage = " & PressionLimiteNette(.Item(iBoucle - 1).Pl, General.Pieux.D).ToString("#0.00") & " MPa.")
                                rtf.NewLine()
                            End If
                            Exit For
                        End If
                    Next iBoucle
                End With
                '-----------------------------------------------------------------------------------------
                ' METHODE PRESSIO + profil issu d'essais pressiometriques
                ' Calcul de la pression limite nette équivalente sur les points de mesures
                '-----------------------------------------------------------------------------------------
            Case 2  'methode Pressio
                '-----------------------------------------------------------------------------------------
                iInf = 0 : iSup = 0
                jInf = 0 : jSup = 0
                Inf_Trouve = False : Sup_Trouve = False
                With General.SondageModele
                    ' Walks from the deepest measure upward, and the bracketing relies on
                    ' MesurePressio being sorted by increasing Z. jInf/jSup end up around D+3a and
                    ' iInf/iSup around D-b, and the loop stops once both bounds are found.
                    For iBoucle = .MesurePressio.Count To 1 Step -1
                        With .MesurePressio(iBoucle - 1)
                            ' Select Case takes the first match, so with two measures or fewer the
                            ' last one is handled by the Count case, not by Case Is <= 2.
                            Select Case iBoucle
                                Case General.SondageModele.MesurePressio.Count
                                    If Borne_Sup < .Z Then
                                        jSup = iBoucle - 1      ' la base du pieu a depassé la base du sondage 
                                    Else
                                        ' D+3a on or below the deepest measure: its Pl is kept down to D+3a.
                                        Sup_Trouve = True       ' a la base du sondage
                                        jSup = iBoucle - 1
                                        jInf = jSup
                                    End If
                                Case Is <= 2
                                    ' If D+3a is still above measure 1 when the two shallowest
                                    ' measures are reached, measure 1 is used for the top bound
                                    ' and measure 0 for the bottom bound.
                                    If Sup_Trouve = False AndAlso iBoucle = 2 AndAlso Borne_Sup >= .Z Then
                                        ' D+3a between measures 1 and 2 is bracketed here; D-b is placed at measure 0.
                                        Sup_Trouve = True : jInf = iBoucle - 1
                                        If Borne_Sup = .Z Then jSup = jInf
                                    ElseIf Sup_Trouve = False Then
                                        Sup_Trouve = True : Inf_Trouve = True
                                        jSup = 1 : jInf = jSup
                                        iInf = 0 : iSup = iInf
                                    Else
                                        If Borne_Inf < .Z Then
                                            iSup = iBoucle - 1
                                        ElseIf Borne_Inf = .Z Then
                                            Inf_Trouve = True
                                            iInf = iBoucle - 1 : iSup = iInf
                                        Else
                                            Inf_Trouve = True
                                            iInf = iBoucle - 1 : iSup = iBoucle
                                        End If
                                    End If
                                Case Else
                                    If Sup_Trouve = False Then    ' si aucune valeur de jSup n'a été attribuée 
                                        If .Z > Borne_Sup Then
                                            jSup = iBoucle - 1  ' on ajuste jSup au cran en cours
                                        ElseIf Borne_Sup = .Z Then      ' si jSup est = à D+3a
                                            Sup_Trouve = True
                                            jSup = iBoucle - 1
                                            jInf = jSup
                                        Else
                                            Sup_Trouve = True           ' si c'est une valeur inf
                                            jInf = iBoucle - 1
                                        End If
                                    Else                  ' la borne D+3a est encadrée, on recherche la borne D-b
                                        If Borne_Inf < .Z Then
                                            iSup = iBoucle - 1
                                        ElseIf Borne_Inf = .Z Then
                                            Inf_Trouve = True
                                            iInf = iBoucle - 1 : iSup = iInf
                                        Else
                                            Inf_Trouve = True
                                            iInf = iBoucle - 1 : iSup = iBoucle
                                        End If
                                    End If
                            End Select
                            If Sup_Trouve = True Then
                                If Inf_Trouve = True Then Exit For
                            End If
                        End With
                    Next iBoucle
                    '
                    With .MesurePressio
                        '
                        If iInf = iSup Then
                            Pl_Inf = .Item(iInf).Pl
                        Else
                            ' Linear interpolation: Z 11 m with Pl 1.2 MPa and Z 12 m with Pl 1.6
                            ' MPa, at D-b = 11.4 m, give 1.2 + 0.4 × 0.4 = 1.36 MPa.
                            Pl_Inf = .Item(iInf).Pl + (.Item(iSup).Pl - .Item(iInf).Pl) / (.Item(iSup).Z - .Item(iInf).Z) * (Borne_Inf - .Item(iInf).Z)  'interpolation pour D-b 
                        End If
                        PlMin = Pl_Inf
                        PlMax = Pl_Inf
                        '
                        If jInf = jSup Then
                            Pl_Sup = .Item(jInf).Pl
                        Else
                            Pl_Sup = .Item(jInf).Pl + (.Item(jSup).Pl - .Item(jInf).Pl) / (.Item(jSup).Z - .Item(jInf).Z) * (Borne_Sup - .Item(jInf).Z)  'interpolation pour D+3a
                        End If
                        '
                        ' recherche mini maxi des extrémités du rectangle 
                        If PlMin > Pl_Sup Then PlMin = Pl_Sup
                        If PlMax < Pl_Sup Then PlMax = Pl_Sup
                        ' Trapezoidal rule over the window: a partial piece from D-b to measure
                        ' iSup, full pieces between measures, and a partial piece from measure
                        ' jInf to D+3a. PlMin and PlMax track both interpolated ends and every
                        ' measure in between for the homogeneity check.
                        Integrale_Pl = (.Item(iSup).Z - Borne_Inf) * (Pl_Inf + .Item(iSup).Pl) / 2    ' pour la longueur inferieure demi-rectangle
                        '
                        If PlMin > .Item(iSup).Pl Then PlMin = .Item(iSup).Pl
                        If PlMax < .Item(iSup).Pl Then PlMax = .Item(iSup).Pl
                        '
                        For iTroncon = iSup To jInf - 1
                            Integrale_Pl = (.Item(iTroncon + 1).Z - .Item(iTroncon).Z) * (.Item(iTroncon + 1).Pl + .Item(iTroncon).Pl) / 2 + Integrale_Pl       ' mesure entre 2 mesures successives
                            If PlMin > .Item(iTroncon + 1).Pl Then PlMin = .Item(iTroncon + 1).Pl
                            If PlMax < .Item(iTroncon + 1).Pl Then PlMax = .Item(iTroncon + 1).Pl
                            If PlMin > .Item(iTroncon).Pl Then PlMin = .Item(iTroncon).Pl
                            If PlMax < .Item(iTroncon).Pl Then PlMax = .Item(iTroncon).Pl
                        Next iTroncon
                        '
                        Integrale_Pl = (Borne_Sup - .Item(jInf).Z) * (Pl_Sup + .Item(jInf).Pl) / 2 + Integrale_Pl         ' pour la partie supèrieure
                        If PlMin > .Item(jInf).Pl Then PlMin = .Item(jInf).Pl
                        If PlMax < .Item(jInf).Pl Then PlMax = .Item(jInf).Pl
                        '
                    End With
                End With
                '
        End Select
        '
        rtf.WriteString("Valeur de l'intégrale P*l(z)dz entre les bornes D-b et D+3a = " & Integrale_Pl.ToString("#0.00") & " MPa.m.")
        rtf.NewLine()
        ' Mean of P*l over the window, e.g. 3.6 MPa.m / 2.4 m = 1.5 MPa. Since a ≥ 0.5 m, the
        ' divisor is at least 1.5 m whenever Hencastr ≥ 0.
        ple = Integrale_Pl / (Val_b + 3 * Val_a)
        rtf.WriteString("Valeur de la pression limite nette équivalente - P*le  = " & ple.ToString("#0.00") & " MPa.")
        rtf.NewLine()
        '
        rtf.WriteString("La Note 1 - §F4.2.(3) de la NF P94-262 - 2013 impose de vérifier l'homogènéité de la couche porteuse ")
        ' Strict test: with PlMin = 1.0 MPa, PlMax = 1.9 MPa passes but 2.0 MPa fails. A failure
        ' only adds a warning, and the calculation goes on with the same P*le.
        If PlMax < (2 * PlMin) Then
            rtf.WriteString("plMax (= " & PlMax.ToString("#0.00") & " MPa) < 2 x plmin ( = 2 x " & PlMin.ToString("#0.00") & " MPa) - Condition satisfaite.")
            rtf.NewLine()
        Else
            rtf.WriteString("plMax (= " & PlMax.ToString("#0.00") & " MPa) > 2 x plmin ( = 2 x " & PlMin.ToString("#0.00") & " MPa) - Condition NON satisfaite.")
            rtf.NewLine()
            avert = "La couche porteuse est considérée comme non homogène car la pression limite maximale mesurée dans cette couche excède plus de deux fois la pression limite minimale (Note 1 - §F4.2.(3) de la NF P94-262 - 2013)."
            General.Aff.msg_Avertiss.Add(avert)
        End If
        rtf.NewLine()
        '
        rtf.FontSize = 10
        rtf.Underline = True
        rtf.WriteString(i_chap.ToString("#0") & " - 2  Calcul du facteur de portance Kp")
        rtf.Underline = False
        rtf.FontSize = 9
        rtf.NewLine()
        rtf.NewLine()
        '
        hD = Min(10 * General.Pieux.Bmin, General.Pieux.D)
        rtf.WriteString("Valeur de hD = " & hD.ToString("#0.00") & " m.")
        rtf.NewLine()
        '
        Borne_Inf = General.Pieux.D - hD
        Select Case General.Aff.ModeleCalcul
            '-----------------------------------------------------------------------------------------
            ' METHODE PRESSIO + profil pénéto statique en variante
            ' Calcul de la pression limite nette équivalente sur le modele
            '-----------------------------------------------------------------------------------------
            Case 1  'methode PMT
                With General.SondageModele.Lithologie
                    iInf = 0
                    For iBoucle = .Count To 1 Step -1
                        If General.Pieux.D >= .Item(iBoucle - 1).Ztoit AndAlso (General.Pieux.D < .Item(iBoucle - 1).Zbase OrElse iBoucle = .Count) Then     ' recherche du numero de la couche ou se situe la base du pieu
                            ' La couche de la pointe compte depuis son toit, ou depuis D-hD s'il est dans la couche
                            If General.SondageModele.Plmoyen = False Then                                      ' Méthode historique
                                Integrale_Pl = .Item(iBoucle - 1).Pl * (General.Pieux.D - Max(.Item(iBoucle - 1).Ztoit, Borne_Inf))
                            ElseIf General.SondageModele.Plmoyen = True Then
                                Integrale_Pl = PressionLimiteNette(.Item(iBoucle - 1).Pl, (Max(.Item(iBoucle - 1).Ztoit, Borne_Inf) + General.Pieux.D) / 2) * (General.Pieux.D - Max(.Item(iBoucle - 1).Ztoit, Borne_Inf))
                            End If
                            Exit For
                        End If
                    Next iBoucle
                    ' After Exit For, iBoucle is the 1-based index of the base layer, so this
                    ' gives the 1-based index of the layer above it. If no layer matched, the For
                    ' leaves iBoucle at 0, it becomes -1, and the upward walk is skipped.
                    iBoucle = iBoucle - 1
                    If iBoucle > 0 Then
                        ' Whole layers are added while their top is at or below D-hD; layer 0 is
                        ' left to the surface branch below.
                        Do While iBoucle > 1 AndAlso Borne_Inf <= .Item(iBoucle - 1).Ztoit  ' calcul de la valeur d'intégration complète jusqu'à la couche sous jacente
                            If General.SondageModele.Plmoyen = False Then
                                Integrale_Pl = .Item(iBoucle - 1).Pl * (.Item(iBoucle - 1).Zbase - .Item(iBoucle - 1).Ztoit) + Integrale_Pl
                            ElseIf General.SondageModele.Plmoyen = True Then
                                Integrale_Pl = PressionLimiteNette(.Item(iBoucle - 1).Pl, (.Item(iBoucle - 1).Ztoit + .Item(iBoucle - 1).Zbase) / 2) * (.Item(iBoucle - 1).Zbase - .Item(iBoucle - 1).Ztoit) + Integrale_Pl
                            End If
                            iBoucle = iBoucle - 1
                        Loop
                    End If
                    ' Nothing is left to add when D-hD lies in the tip's layer, or the tip in layer 0.
                    ' A D-hD within 0.1 m of the surface is treated as reaching the surface.
                    If iBoucle < 1 OrElse Borne_Inf >= .Item(iBoucle - 1).Zbase Then
                    ElseIf Borne_Inf > 0.1 Then   ' la base du pieu a t-elle dépassé la 1er couche?
                        If General.SondageModele.Plmoyen = False Then
                            Integrale_Pl = .Item(iBoucle - 1).Pl * (.Item(iBoucle - 1).Zbase - Borne_Inf) + Integrale_Pl
                        ElseIf General.SondageModele.Plmoyen = True Then
                            ' Vérification de la remontee à la base du sondage sans abatemment sur la couche porteuse
                            If PressionLimiteNette(.Item(0).Pl, .Item(0).Zbase) > 0 Then
                                ' This term is added only when PressionLimiteNette for the first
                                ' layer at its base is positive, whichever layer iBoucle points
                                ' to.
                                Integrale_Pl = PressionLimiteNette(.Item(iBoucle - 1).Pl, (Borne_Inf + .Item(iBoucle - 1).Zbase) / 2) * (.Item(iBoucle - 1).Zbase - Borne_Inf) + Integrale_Pl
                            End If
                        End If
                    Else
                        If General.SondageModele.Plmoyen = False Then
                            Integrale_Pl = .Item(0).Pl * .Item(0).Zbase + Integrale_Pl
                        ElseIf General.SondageModele.Plmoyen = True Then
                            ' Vérification de la remontee à la base du sondage sans abatemment sur la couche porteuse
                            If PressionLimiteNette(.Item(0).Pl, .Item(0).Zbase) > 0 Then
                                Integrale_Pl = PressionLimiteNette(.Item(0).Pl, .Item(0).Zbase / 2) * (.Item(0).Zbase) + Integrale_Pl
                            End If
                        End If
                    End If
                End With
                '-----------------------------------------------------------------------------------------
                ' METHODE PRESSIO + profil issu d'essais pressiometriques
                ' Calcul de la pression limite nette équivalente sur les points de mesures
                '-----------------------------------------------------------------------------------------
            Case 2  'methode Pressio
                iInf = 0 : iSup = 0
                jInf = 0 : jSup = 0
                Integrale_Pl = 0
                With General.SondageModele.MesurePressio
                    If Borne_Inf > 0.1 Then
                        For iBoucle = 1 To General.SondageModele.MesurePressio.Count
                            If Borne_Inf < .Item(iBoucle - 1).Z Then
                                iSup = iBoucle - 1
                                ' iSup is an Integer, so this is true for iSup ≥ 1.
                                If iSup > 0.1 Then ' la cote d'encastrement abattu est superieure à zéro 
                                    iInf = iSup - 1
                                    Pl_Inf = .Item(iInf).Pl + (.Item(iSup).Pl - .Item(iInf).Pl) / (.Item(iSup).Z - .Item(iInf).Z) * (Borne_Inf - .Item(iInf).Z)    ' interpolation pour D-hD
                                Else
                                    ' The first measure is already deeper than D-hD, so Pl is
                                    ' taken as 0 at the surface and interpolated to measure 0. For
                                    ' example, Z = 2 m, Pl = 0.8 MPa and D-hD = 1 m give 0.4 MPa.
                                    Pl_Inf = .Item(iSup).Pl * Borne_Inf / .Item(iSup).Z
                                End If
                                Exit For
                            End If
                        Next iBoucle
                        Integrale_Pl = (.Item(iSup).Z - Borne_Inf) * (Pl_Inf + .Item(iSup).Pl) / 2 '  demi rectangle inferieur 
                    Else
                        ' iSup is still 0 here, so this is the triangle from the surface (Pl = 0)
                        ' to the first measure. For example, Z = 1 m and Pl = 0.6 MPa give 0.3
                        ' MPa.m.
                        Integrale_Pl = .Item(iSup).Z * .Item(iSup).Pl / 2  ' si le pieu est inferieur à 10 * le diamètre
                    End If
                    '
                    Borne_Sup = General.Pieux.D
                    For iBoucle = 1 To General.SondageModele.MesurePressio.Count
                        If Borne_Sup < .Item(iBoucle - 1).Z Then
                            jSup = iBoucle - 1
                            If jSup > 0.1 Then
                                jInf = jSup - 1
                            Else
                                ' D above the first measure: Pl grows from zero at the surface, as
                                ' for D-hD above.
                                Pl_Sup = .Item(0).Pl * Borne_Sup / .Item(0).Z
                                Exit For
                            End If
                            Pl_Sup = .Item(jInf).Pl + (.Item(jSup).Pl - .Item(jInf).Pl) / (.Item(jSup).Z - .Item(jInf).Z) * (Borne_Sup - .Item(jInf).Z)             ' interpolation pour D 
                            Exit For
                        End If
                    Next iBoucle
                    If iSup < jInf Then
                        For iTroncon = iSup To jInf - 1
                            Integrale_Pl = (.Item(iTroncon + 1).Z - .Item(iTroncon).Z) * (.Item(iTroncon + 1).Pl + .Item(iTroncon).Pl) / 2 + Integrale_Pl
                        Next iTroncon
                    End If
                    Integrale_Pl = (Borne_Sup - .Item(jInf).Z) * (Pl_Sup + .Item(jInf).Pl) / 2 + Integrale_Pl
                    '
                End With
        End Select
        '
        rtf.WriteString("Valeur de l'intégrale P*l(z)dz entre les bornes D-hD (= " & (General.Pieux.D - hD).ToString("#0.00") & " m) et D (= " & General.Pieux.D.ToString("#0.00") & " m); P*l(z)dz = " & Integrale_Pl.ToString("#0.00") & " MPa.m.")
        rtf.NewLine()
        '
        Def = Integrale_Pl / ple
        ' No line break follows this text, so the " - Satisfaisant" or " - Non Satisfaisant"
        ' verdict, or the micropile Kp line, continues on the same report line.
        rtf.WriteString("Hauteur d'encastrement effective Def (définition suivant annexe F §F.4.2(4) de la NF P94.262) = " & Def.ToString("#0.00") & " m.")
        '
        If General.Pieux.Categorie > 16 AndAlso General.Pieux.AucuneResistancedePointe = True Then       ' micropieux sans résistance de pointe
            rtf.WriteString("Valeur du facteur de portance Kp  = 0  -  Pas de calcul de résistance de pointe pour les micropieux")
            rtf.NewLine()
            rtf.NewLine()
            rtf.FontSize = 10
            rtf.Underline = True
            rtf.WriteString(i_chap.ToString("#0") & " - 3  Effort limite mobilisable dû au terme de pointe")
            rtf.Underline = False
            rtf.FontSize = 9
            rtf.NewLine()
            rtf.NewLine()
            rtf.WriteString("Valeur de la résistance de pointe Rb : 0 MN  -  Aucune résistance de pointe pour les micropieux, uniquement une résistance par frottement (voir ci-dessous).")
            rtf.NewLine()
            rtf.NewLine()
            Rb = 0 : Kp = 0 : qb = 0
        Else
            '-----------------------------------------------------------------------------------------
            ' Valeur de Kp et de Rb autres pieux
            '-----------------------------------------------------------------------------------------
            If General.Pieux.Bmin > 0.5 Then
                If Def < 1.5 Then
                    rtf.WriteString(" - Non Satisfaisant - voir §Avertissement.")
                    rtf.NewLine()
                    avert = "La profondeur d'encastrement du pieu dans la couche porteuse Def (= " & Def.ToString("#0.00") & " m) ne répond pas aux conditions de la note 1 de l'annexe F §F4.2.(4) de la NF P94-262 - 2013, - Soit 1,50m pour les pieux de diamètre supérieur à 0,50m." & Environment.NewLine
                    General.Aff.msg_Avertiss.Add(avert)
                Else
                    rtf.WriteString(" - Satisfaisant.")
                    rtf.NewLine()
                End If
            Else
                If Def < 3 * General.Pieux.Bmin Then
                    rtf.WriteString(" - Non Satisfaisant - voir §Avertissement.")
                    rtf.NewLine()
                    avert = "La profondeur d'encastrement du pieu dans la couche porteuse Def (= " & Def.ToString("#0.00") & " m) ne répond pas aux conditions de la note 1 de l'annexe F §F4.2.(4) de la NF P94-262 - 2013, - Soit < à 3 diamètres pour les pieux de diamètre inférieur à 0,50m." & Environment.NewLine
                    General.Aff.msg_Avertiss.Add(avert)
                Else
                    rtf.WriteString(" - Satisfaisant.")
                    rtf.NewLine()
                End If
            End If
            '
            With General.SondageModele.Lithologie
                Cote_Cumul = 0
                For iBoucle = 1 To .Count
                    Cote_Cumul = .Item(iBoucle - 1).hcouche + Cote_Cumul
                    ' KpMax comes from the layer containing D in both models.
                    ' Depths are cumulated from hcouche, so layers are taken as contiguous from 0.
                    ' If D is at or below the last layer's base, the last layer gives KpMax.
                    If General.Pieux.D < Cote_Cumul OrElse iBoucle = .Count Then
                        KpMax_Determination(.Item(iBoucle - 1).Categorie, KpMax)
                        Exit For
                    End If
                Next iBoucle
            End With
            '
            rtf.WriteString("Valeur du facteur de portance maximal KpMax = " & KpMax.ToString("#0.00") & " ")
            rtf.NewLine()
            rtf.WriteString("Valeur du rapport Def/B = " & (Def / General.Pieux.Bmin).ToString("#0.00") & " ")
            rtf.NewLine()
            '
            If Def / General.Pieux.Bmin >= 5 Then
                Kp = KpMax
                rtf.WriteString("Rapport Def/B ≥ 5 - Kp = kpMax soit Kp = " & KpMax.ToString("#0.00") & " ")
                rtf.NewLine()
            Else
                ' Kp is linear from 1 at Def/B = 0 to KpMax at Def/B = 5, so it joins the branch
                ' above. For example, KpMax = 1.6 and Def/B = 2.5 give 1 + 0.6 × 0.5 = 1.3.
                Kp = 1 + (KpMax - 1) * (Def / General.Pieux.Bmin) / 5
                rtf.WriteString("Rapport Def/B < 5 - Kp = " & Kp.ToString("#0.00") & " suivant équation du §F.4.2(4) de la NF P94.262. ")
                rtf.NewLine()
            End If
            ' MPa × m² gives MN. For example, qb = 2 MPa on Ab = 0.283 m² gives Rb ≈ 0.566 MN.
            qb = Kp * ple
            Rb = General.Pieux.Ab * qb
            rtf.NewLine()
            '
            rtf.FontSize = 10
            rtf.Underline = True
            rtf.WriteString(i_chap.ToString("#0") & " - 3  Effort limite mobilisable dû au terme de pointe")
            rtf.Underline = False
            rtf.FontSize = 9
            rtf.NewLine()
            rtf.NewLine()
            rtf.WriteString("Valeur de la pression de rupture du terrain sous la base du pieu qb (= Kp * pl*e) : " & qb.ToString("#0.000") & " MPa.")
            rtf.NewLine()
            rtf.WriteString("Valeur de la résistance de pointe Rb (= aire.qb) : ")
            rtf.Bold = True
            rtf.Underline = True
            rtf.WriteString(Rb.ToString("#0.0000"))
            rtf.Bold = False
            rtf.Underline = False
            rtf.WriteString(" MN.")
            rtf.NewLine()
            rtf.NewLine()
            '
        End If
        ' 
        i_chap = i_chap + 1
        rtf.FontSize = 12
        rtf.Bold = True
        rtf.Underline = True
        rtf.WriteString(i_chap.ToString("#0") & " -  Calcul de la résistance de frottement axial Rs")
        rtf.FontSize = 10
        rtf.Bold = False
        rtf.NewLine()
        rtf.NewLine()
        rtf.WriteString(i_chap.ToString("#0") & " - 1  Calcul de qs(z) pour toutes les valeurs mesurées de la pression limite nette Pl*")
        rtf.FontSize = 9
        rtf.Underline = False
        rtf.NewLine()
        rtf.NewLine()
        '
        rtf.WriteEndGroup()
        ' qs_Couche is indexed by layer (model 1) and qs_Pressio by measure (model 2). ReDim
        ' without Preserve sets both to 0 on each call.
        ReDim qs_Couche(General.SondageModele.Lithologie.Count), qs_Pressio(General.SondageModele.MesurePressio.Count) ' les tableaux démarrent à 0 => on calcule pour n valeurs avec un tableau de n+1 valeurs (de 0 à n)
        ' Shared by every Tableaux_qs call in the loop, starting True.
        Dim Entete = True
        iInf = 0 : Cote_Cumul = 0
        ' Cleared so that the αpieu_sol note after the loop is printed only when this loop stored
        ' a warning. The homogeneity and Def warnings set earlier must not trigger it.
        avert = String.Empty
        For iTroncon = 0 To General.SondageModele.Lithologie.Count - 1
            Select Case General.Aff.ModeleCalcul
                Case 1 ' methode PMT
                    With General.SondageModele.Lithologie
                        Call αpieu_sol_Pressiometrique(.Item(iTroncon).Categorie, α_pieu_sol)
                        ' The layer continues with α = 1, and two warning lines are added.
                        If α_pieu_sol = 1000 Then     ' attention valeur 1000 = valeur de non gestion du tableau type type absent de la base de données => le coefficient n'as pass pu être déterminé et booléen de sortie ne renvoie que des 1000  
                            avert = "Calcul de qs(z) - Détermination du coefficient αpieu_sol:"
                            General.Aff.msg_Avertiss.Add(avert)
                            avert = "Couche de sol n°" & (iTroncon + 1).ToString("#0") & ": le coefficient αpieu_sol n'a pas pu être déterminé. Le coefficient a été pris égal à αpieu_sol = 1 pour la suite des calculs."
                            General.Aff.msg_Avertiss.Add(avert)
                            α_pieu_sol = 1
                        End If
                        ' Coef_a_b_c_fsol overwrites Val_a and Val_b with the a and b coefficients
                        ' of the friction curve. From here on they no longer hold the geometric a
                        ' and b used for P*le, so any later use of those values must read them
                        ' before this loop.
                        Call Coef_a_b_c_fsol(.Item(iTroncon).Categorie, Val_a, Val_b, Coef_c)
                        If General.SondageModele.Plmoyen = False Then
                            pLm = .Item(iTroncon).Pl
                        ElseIf General.SondageModele.Plmoyen = True Then
                            ' The base layer only counts down to D, so its mean depth lies between
                            ' its top and D.
                            If iTroncon = .Count - 1 Then          ' Si c'est la dernière couche le PLm est pris entre le toit de la couche et la base du pieu
                                pLm = PressionLimiteNette(.Item(iTroncon).Pl, (.Item(iTroncon).Ztoit + General.Pieux.D) / 2)
                            Else
                                pLm = PressionLimiteNette(.Item(iTroncon).Pl, (.Item(iTroncon).Ztoit + .Item(iTroncon).Zbase) / 2)
                            End If
                        End If
                        ' qs = α(a·pLm + b)(1 − e^(−c·pLm)). For example, α = 1, a = 0.003, b =
                        ' 0.04, c = 3.5 and pLm = 1 MPa give 0.043 × 0.970 ≈ 0.0417 MPa.
                        qs_Couche(iTroncon) = α_pieu_sol * (Val_a * pLm + Val_b) * (1 - E ^ (-Coef_c * pLm))
                        ' qsi keeps qs as computed, before qs_Couche(iTroncon) is handed to
                        ' Val_maximale_FrottementAxialUnitaire with qsMax. Tableaux_qs receives
                        ' both values.
                        qsi = qs_Couche(iTroncon)
                        Call Val_maximale_FrottementAxialUnitaire(.Item(iTroncon).Categorie, qsMax, qs_Couche(iTroncon))
                        Call Tableaux_qs(Entete, .Item(iTroncon).Ztoit, .Item(iTroncon).Categorie,
                                         .Item(iTroncon).hcouche, pLm, α_pieu_sol, Val_a, Val_b, Coef_c, qsi, qsMax, qs_Couche(iTroncon), rtf)
                    End With
                Case 2 ' methode pressio
                    ' Cote_Cumul is the base depth of the current layer, taken from the summed
                    ' hcouche.
                    Cote_Cumul = Cote_Cumul + General.SondageModele.Lithologie.Item(iTroncon).hcouche
                    For iBoucle = iInf To General.SondageModele.MesurePressio.Count - 1
                        Select Case iTroncon
                            ' All measures from iInf onward go to the last layer, including any
                            ' deeper than D.
                            Case General.SondageModele.Lithologie.Count - 1      ' dernière couche : résistance de frottement jusqu'à la base du pieu
                                Call αpieu_sol_Pressiometrique(General.SondageModele.Lithologie.Item(iTroncon).Categorie, α_pieu_sol)
                                If α_pieu_sol = 1000 Then     ' attention valeur 1000 = valeur de non gestion du tableau type type absent de la base de données => le coefficient n'as pass pu être déterminé et booléen de sortie ne renvoie que des 1000
                                    avert = "Calcul de qs(z) - Détermination du coefficient αpieu_sol:"
                                    General.Aff.msg_Avertiss.Add(avert)
                                    avert = "Dernière couche : le coefficient αpieu_sol n'a pas pu être déterminé. Le coefficient a été pris égal à αpieu_sol = 1 pour la suite des calculs."
                                    General.Aff.msg_Avertiss.Add(avert)
                                    α_pieu_sol = 1
                                End If
                                Call Coef_a_b_c_fsol(General.SondageModele.Lithologie.Item(iTroncon).Categorie, Val_a, Val_b, Coef_c)
                                qs_Pressio(iBoucle) = α_pieu_sol * (Val_a * General.SondageModele.MesurePressio.Item(iBoucle).Pl + Val_b) * (1 - E ^ (-Coef_c * General.SondageModele.MesurePressio.Item(iBoucle).Pl))         '(3) F.5.2.2
                                qsi = qs_Pressio(iBoucle)
                                Call Val_maximale_FrottementAxialUnitaire(General.SondageModele.Lithologie.Item(iTroncon).Categorie, qsMax, qs_Pressio(iBoucle))
                                Call Tableaux_qs(Entete, General.SondageModele.MesurePressio.Item(iBoucle).Z, General.SondageModele.Lithologie.Item(iTroncon).Categorie,
                                                 General.SondageModele.Lithologie.Item(iTroncon).hcouche, General.SondageModele.MesurePressio.Item(iBoucle).Pl,
                                                 α_pieu_sol, Val_a, Val_b, Coef_c, qsi, qsMax, qs_Pressio(iBoucle), rtf)
                            Case Else
                                ' A measure exactly at a layer base belongs to the upper layer.
                                If General.SondageModele.MesurePressio.Item(iBoucle).Z <= Cote_Cumul Then
                                    Call αpieu_sol_Pressiometrique(General.SondageModele.Lithologie.Item(iTroncon).Categorie, α_pieu_sol)
                                    If α_pieu_sol = 1000 Then     ' attention valeur 1000 = valeur de non gestion du tableau type type absent de la base de données => le coefficient n'as pass pu être déterminé et booléen de sortie ne renvoie que des 1000  
                                        avert = "Calcul de qs(z) - Détermination du coefficient αpieu_sol:"
                                        General.Aff.msg_Avertiss.Add(avert)
                                        avert = "Couche de sol n°" & (iTroncon + 1).ToString("#0") & ": le coefficient αpieu_sol n'a pas pu être déterminé. Le coefficient a été pris égal à αpieu_sol = 1 pour la suite des calculs."
                                        General.Aff.msg_Avertiss.Add(avert)
                                        α_pieu_sol = 1
                                    End If
                                    Call Coef_a_b_c_fsol(General.SondageModele.Lithologie.Item(iTroncon).Categorie, Val_a, Val_b, Coef_c)
                                    qs_Pressio(iBoucle) = α_pieu_sol * (Val_a * General.SondageModele.MesurePressio.Item(iBoucle).Pl + Val_b) * (1 - E ^ (-Coef_c * General.SondageModele.MesurePressio.Item(iBoucle).Pl))         '(3) F.5.2.2
                                    qsi = qs_Pressio(iBoucle)
                                    Call Val_maximale_FrottementAxialUnitaire(General.SondageModele.Lithologie.Item(iTroncon).Categorie, qsMax, qs_Pressio(iBoucle))
                                    Call Tableaux_qs(Entete, General.SondageModele.MesurePressio.Item(iBoucle).Z, General.SondageModele.Lithologie.Item(iTroncon).Categorie,
                                                     General.SondageModele.Lithologie.Item(iTroncon).hcouche, General.SondageModele.MesurePressio.Item(iBoucle).Pl,
                                                     α_pieu_sol, Val_a, Val_b, Coef_c, qsi, qsMax, qs_Pressio(iBoucle), rtf)
                                    iInf = iBoucle + 1
                                Else      ' tous les qs de la couche déterminés, on passe à la suivante jusqu'à la dernière
                                    ' The next layer restarts at this first measure below the
                                    ' current base.
                                    iInf = iBoucle
                                    Exit For
                                End If
                        End Select
                    Next iBoucle
            End Select
        Next iTroncon
        '
        rtf.WriteStartGroup()
        rtf.NewParagraph()
        rtf.FontSize = 12
        rtf.FontSize = 9
        rtf.WriteString("Les valeurs de α pieu_sol sont établies conformément au tableau F.5.2.1 de la NF P94-262.")
        rtf.NewLine()
        rtf.WriteString("Les valeurs des coefficients a, b et c sont établies conformément au tableau F.5.2.2 de la NF P94-262.")
        rtf.NewLine()
        rtf.WriteString("Les valeurs de qsMax sont établies conformément au tableau F.5.2.3 de la NF P94-262.")
        rtf.NewLine()
        rtf.Bold = True
        rtf.Underline = True
        rtf.WriteString("Rappel:")
        rtf.Bold = False
        rtf.Underline = False
        rtf.NewLine()
        rtf.WriteString("    - si qs > qsMax alors La valeur de qs est limitée à qsmax.")
        rtf.NewLine()
        rtf.WriteString("    - si qs < qsMax alors La valeur initiale de qs est conservée.")
        rtf.NewLine()
        If avert <> String.Empty Then
            rtf.Bold = True
            rtf.WriteString("Voir § Avertissement: Problème de détermination de la valeur de αpieu_sol pour certaines couches de sol.")
            rtf.Bold = False
            rtf.NewLine()
        End If
        rtf.NewLine()
        '
        rtf.FontSize = 10
        rtf.Underline = True
        rtf.WriteString(i_chap.ToString("#0") & " - 2  Calcul de l'intégration de qs(z) sur la longueur de fondation D")
        rtf.FontSize = 9
        rtf.Underline = False
        rtf.NewLine()
        rtf.NewLine()
        rtf.WriteString("Valeur de D, longueur de la fondation contenue dans le terrain, D = " & General.Pieux.D.ToString("#0.00") & " m.")
        rtf.NewLine()
        rtf.WriteString("Valeur de Ps, périmètre du fût du pieu, Ps = " & General.Pieux.Ps.ToString("#0.000") & " ml.")
        rtf.NewLine()
        Select Case General.Aff.ModeleCalcul
            Case 1
                '-----------------------------------------------------------------------------------------
                ' METHODE PRESSIO + profil pénéto statique en variante
                ' Calcul de la pression limite nette equivalente sur le modele
                ' Détermination des couches encastrant la base du Pieu
                '-----------------------------------------------------------------------------------------
                With General.SondageModele.Lithologie
                    ' The defaults assume D lies in the last layer: layers 0 to Count-2 (none for
                    ' a single layer) are counted in full and the last one from its top down to D.
                    iSup = .Count - 1
                    If iSup > 0 Then
                        iInf = iSup - 1
                    Else
                        iInf = -1
                    End If
                    ' The layer holding D is the first whose base lies below it; a tip in layer 0
                    ' gives iInf = -1 and no full layer.
                    For iBoucle = 1 To .Count
                        If General.Pieux.D < .Item(iBoucle - 1).Zbase Then
                            iSup = iBoucle - 1
                            iInf = iSup - 1
                            Exit For
                        End If
                    Next iBoucle
                    '
                    'qs(z) de base
                    Dim τ_pression_25D As Double = 1
                    ' For these pile types with the flag set, friction above D-25 is halved.
                    ' Without the flag, only a warning is added.
                    If General.Pieux.D >= 25 Then
                        If General.Pieux.Abreviation = "FS" OrElse General.Pieux.Abreviation = "FB" OrElse
                           General.Pieux.Abreviation = "FSR" OrElse General.Pieux.Abreviation = "FBR" OrElse
                           General.Pieux.Abreviation = "PU" Then
                            If General.Pieux.AbattementGrandeLongueur = True Then   'pour les pieux de grandes longueurs prév = 0.5
                                τ_pression_25D = 0.5              ' Note F5.1 de la NF P94-262  - 2013 --> abattement de 50% au dela de 25 m
                            Else
                                avert = "Application de la clause des pieux de grande longueur: Pieu de type " & General.Pieux.Abreviation & " et longueur du pieu excédant les 25 m, aucun coefficient d'abattement n'a été appliqué."
                                General.Aff.msg_Avertiss.Add(avert)
                            End If
                        End If
                    End If
                    '
                    Integrale_qs = 0
                    ' Layer thickness is the difference of consecutive tops, so .Item(iTroncon +
                    ' 1) must exist. A layer straddling D-25 is split: D = 30 m and a layer from 3
                    ' m to 8 m give 3 m at full qs and 2 m at half qs.
                    For iTroncon = 0 To iInf
                        If .Item(iTroncon + 1).Ztoit < General.Pieux.D - 25 Then               ' Le long du fût du pieu on applique l'abattement pour les pieux de grande longueur de 50% au-dessus de la cote D - 25 m
                            Integrale_qs = (.Item(iTroncon + 1).Ztoit - .Item(iTroncon).Ztoit) * qs_Couche(iTroncon) * τ_pression_25D + Integrale_qs
                        ElseIf .Item(iTroncon).Ztoit > General.Pieux.D - 25 Then            ' couche entièrement sous la cote D - 25 m : pas d'abattement
                            Integrale_qs = (.Item(iTroncon + 1).Ztoit - .Item(iTroncon).Ztoit) * qs_Couche(iTroncon) + Integrale_qs
                        Else
                            Integrale_qs = (.Item(iTroncon + 1).Ztoit - (General.Pieux.D - 25)) * qs_Couche(iTroncon) + Integrale_qs
                            Integrale_qs = (General.Pieux.D - 25 - .Item(iTroncon).Ztoit) * qs_Couche(iTroncon) * τ_pression_25D + Integrale_qs
                        End If
                    Next iTroncon
                    'partie comprise entre D et le bas de la couche contenant la base de la fondation.
                    Integrale_qs = (General.Pieux.D - .Item(iSup).Ztoit) * qs_Couche(iSup) + Integrale_qs
                    '
                    Rs = General.Pieux.Ps * Integrale_qs
                End With
                '
            Case 2
                '-----------------------------------------------------------------------------------------
                ' METHODE PRESSIO + profil issu d'essais pressiometriques
                ' Calcul de la pression limite nette equivalente sur les points de mesures
                ' Détermination de la valeur qs avec le profil issu des essais pressiometriques propre à la méthode pressio
                '-----------------------------------------------------------------------------------------
                With General.SondageModele.MesurePressio
                    For iBoucle = 1 To .Count
                        If General.Pieux.D < .Item(iBoucle - 1).Z Then
                            iSup = iBoucle - 1
                            If iSup > 0.1 Then
                                iInf = iSup - 1
                            Else
                                ' D above the first measure: qs grows from zero at the surface, and
                                ' the negative step to D below trims the first triangle back to D.
                                iInf = 0 : qsp = qs_Pressio(0) * General.Pieux.D / .Item(0).Z
                                Exit For
                            End If
                            ' qs at D is interpolated between the two measures bracketing D.
                            qsp = qs_Pressio(iInf) + (qs_Pressio(iSup) - qs_Pressio(iInf)) / (.Item(iSup).Z - .Item(iInf).Z) * (General.Pieux.D - .Item(iInf).Z)  ' interpolation de la valeur de la résistance de frottement axial au droit de la base du pieu 
                            Exit For
                        End If
                    Next iBoucle
                End With
                '-----------------------------------------------------------------------------------------
                ' qs(z) de base sur lequel on applique un abattement
                ' Sinon on applique la clause des 25 mètres
                Dim τ_pression_25D As Double = 1
                If General.Pieux.D >= 25 Then
                    If General.Pieux.Abreviation = "FS" OrElse General.Pieux.Abreviation = "FB" OrElse
                       General.Pieux.Abreviation = "FSR" OrElse General.Pieux.Abreviation = "FBR" OrElse
                       General.Pieux.Abreviation = "PU" Then
                        If General.Pieux.AbattementGrandeLongueur = True Then   'pour les pieux de grandes longueurs prév = 0.5
                            τ_pression_25D = 0.5              ' Note F5.1 de la NF P94-262  - 2013 --> abattement de 50% au dela de 25 m
                            rtf.WriteString("Application d'un coefficient d'abattement de 50% sur les valeurs de frottements pour les premiers " & (General.Pieux.D - 25).ToString("#0.00") & " m du pieu suivant la clause F.5.2(6).")
                            rtf.NewLine()
                        Else
                            avert = "Application de la clause des pieux de grande longueur: Pieu de type " & General.Pieux.Abreviation & " et longueur du pieu excédant les 25 m, aucun coefficient d'abattement n'a été appliqué."
                            General.Aff.msg_Avertiss.Add(avert)
                        End If
                    End If
                End If
                'résistance de frottement sur les couches supérieures à D
                Integrale_qs = General.SondageModele.MesurePressio.Item(0).Z * qs_Pressio(0) / 2     ' calcul du Qs en surface avec abattement
                If General.SondageModele.MesurePressio.Item(0).Z < General.Pieux.D - 25 Then
                    Integrale_qs = τ_pression_25D * Integrale_qs
                End If
                ' Trapezoids run between consecutive measures up to measure iInf. A segment
                ' straddling D-25 is split, and only the part above D-25 is reduced.
                For iTroncon = 0 To iInf - 1
                    If General.SondageModele.MesurePressio.Item(iTroncon + 1).Z < General.Pieux.D - 25 Then                ' tronçon entièrement au-dessus de la cote D - 25 m
                        Integrale_qs = τ_pression_25D * (General.SondageModele.MesurePressio.Item(iTroncon + 1).Z - General.SondageModele.MesurePressio.Item(iTroncon).Z) * (qs_Pressio(iTroncon + 1) + qs_Pressio(iTroncon)) / 2 + Integrale_qs
                    ElseIf General.SondageModele.MesurePressio.Item(iTroncon).Z > General.Pieux.D - 25 Then                ' tronçon entièrement sous la cote D - 25 m
                        Integrale_qs = (General.SondageModele.MesurePressio.Item(iTroncon + 1).Z - General.SondageModele.MesurePressio.Item(iTroncon).Z) * (qs_Pressio(iTroncon + 1) + qs_Pressio(iTroncon)) / 2 + Integrale_qs
                    Else
                        Integrale_qs = (General.SondageModele.MesurePressio.Item(iTroncon + 1).Z - (General.Pieux.D - 25)) * (qs_Pressio(iTroncon + 1) + qs_Pressio(iTroncon)) / 2 + Integrale_qs
                        Integrale_qs = τ_pression_25D * (General.Pieux.D - 25 - General.SondageModele.MesurePressio.Item(iTroncon).Z) * (qs_Pressio(iTroncon + 1) + qs_Pressio(iTroncon)) / 2 + Integrale_qs
                    End If
                Next iTroncon
                'Partie d'intégration pour qs entre la dernière mesure et la base du pieu.
                Integrale_qs = (General.Pieux.D - General.SondageModele.MesurePressio.Item(iInf).Z) * (qsp + qs_Pressio(iInf)) / 2 + Integrale_qs
                '  calcul de la résistance de frottement axial.
                Rs = General.Pieux.Ps * Integrale_qs
        End Select
        '
        If (General.Pieux.Abreviation = "BAO" OrElse General.Pieux.Abreviation = "HB" OrElse
            General.Pieux.Abreviation = "PP") AndAlso General.Pieux.Vibrofoncage = True Then    ' application clause battage (vibrofonçage) des pieux battus Tube Acier (BAO, ...) (clause tableau F.5.2.1(#))
            rtf.WriteString("Application de la clause du vibrofonçage pour les pieux de type BAO, HB et PP: réduction de 30% de la valeur de qs")
            rtf.NewLine()
            Rs = 0.7 * Rs
            Integrale_qs = 0.7 * Integrale_qs
        ElseIf (General.Pieux.Abreviation = "BAO" OrElse General.Pieux.Abreviation = "HB" OrElse
            General.Pieux.Abreviation = "PP") AndAlso General.Pieux.Vibrofoncage = False Then    ' mise en oeuvre par battage (clause tableau F.5.2.1(#))
            rtf.WriteString("Mise en oeuvre des pieux de type BAO, HB et PP par battage: aucune réduction de la valeur de qs (clause tableau F.5.2.1(#)).")
            rtf.NewLine()
        End If
        '
        rtf.WriteString("Valeur de l'intégration ʃqs déterminée sur " & (1 + iInf + 1).ToString("#0") & " tronçons, de 0 m à D (= " & General.Pieux.D.ToString("#0.00") & " m), ʃqs = " & Integrale_qs.ToString("#0.00") & " MN/m.")
        rtf.NewLine()
        rtf.WriteString("Valeur de la résistance de frottement axial du pieu, Rs = ")
        rtf.Bold = True
        rtf.Underline = True
        rtf.WriteString(Rs.ToString("#0.0000"))
        rtf.Bold = False
        rtf.Underline = False
        rtf.WriteString(" MN (suivant équation F5.1).")
        rtf.NewLine()
        '
        rtf.WriteEndGroup()
    End Sub

End Module
