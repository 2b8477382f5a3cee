' Writes the report section that computes pile bearing capacity by the pressuremeter model-pile
' method, borehole by borehole. For each borehole it first obtains the tip resistance Rb and its
' intermediate values and prints them in a table. It then computes the shaft friction integral and
' Rs. The per-borehole arrays are then passed together to the summary routines that derive Rbk and
' Rsk, followed by optional group-effect and settlement sections. The shared warning list
' Aff.msg_Avertiss is printed last. A separate routine chooses the partial factor γrd1 from the
' pile category and the anchoring soil code.
Imports To_Rtf

Partial Module CalculJalreZa

    ''' <summary>
    ''' Calcul de la capacité portante du pieu par la méthode empirique des pieux modèle selon NF P94-262
    ''' </summary>
    Public Sub Calcul_Pieu_Portance_PieuModele_Pressiometrique(ByRef rtf As RtfAnsiTextWriter, ByRef Verif As Boolean)
        ' Each of these arrays holds one value per borehole, at that borehole's position in
        ' SondagesPressio. The two loops below fill them, and the summary routines after the loops
        ' read them as whole arrays.
        Dim PLN_Equi(SondagesPressio.Count) As Double 'pression limite nette équivalente
        Dim Rb(SondagesPressio.Count) As Double 'Résistance limite de pointe
        Dim Def(SondagesPressio.Count) As Double 'Hauteur d'encastrement effective
        Dim Rs(SondagesPressio.Count) As Double 'friction limite
        Dim Rbk As Double, Rsk As Double
        Dim ʃqs(SondagesPressio.Count) As Double 'Intégrale de qs(z) sur D
        Dim i As Integer
        Dim Msg As String = String.Empty 'Message d'avertissement
        ' Section counter for the report headings. It starts at 2 for the tip section and becomes
        ' 3 for the friction section, which has the sub-headings "3 - 1" and "3 - 2". It is raised
        ' once more before the warnings heading.
        Dim i_rtf As Integer = 2
        ' Local alias to the same list object as SondagesPressio.
        Dim L_Sondages_Pressio As List(Of clsSondagePressio) = SondagesPressio

        rtf.WriteStartGroup()
        rtf.NewParagraph()
        rtf.FontSize = 12
        rtf.NewLine()
        rtf.Bold = True
        rtf.Underline = True
        rtf.WriteString(i_rtf.ToString("#0") & " - " & "Calcul de la résistance de pointe Rb pour les " & L_Sondages_Pressio.Count.ToString("#0") & " sondages")
        rtf.FontSize = 9
        rtf.Bold = False
        rtf.Underline = False
        rtf.NewLine()
        rtf.NewLine()
        ' Micropile case (category above 16) with tip resistance switched off. Only explanatory
        ' text is written here; the per-borehole Rb loop below still runs in both branches.
        If (Pieux.Categorie > 16 AndAlso Pieux.AucuneResistancedePointe = True) Then
            rtf.WriteString("Valeur du facteur de portance Kp  = 0  -  Pas de calcul de résistance de pointe pour les micropieux")
            rtf.NewLine()
            rtf.WriteString("Valeur de la résistance de pointe Rb : 0 MN  -  Aucune résistance de pointe pour les micropieux, uniquement une résistance par frottement (voir ci-dessous).")
            rtf.NewLine()
        Else
            rtf.WriteString("Le calcul de la valeur de la pression limite nette équivalente P*")
            rtf.Subscript = True
            rtf.WriteString("le")
            rtf.Subscript = False
            rtf.WriteString(" est réalisé suivant l'équation F.4.2.3 de l'annexe F de la NF P94-262 - 2013")
            rtf.NewLine()
            rtf.WriteString("Fiche du pieu D : " & Pieux.D.ToString("#0.00") & " m (= longueur enterrée du pieu).")
            rtf.NewLine()
            rtf.WriteString("Hauteur d'encastrement du pieu dans la couche porteuse : " & Pieux.Hencastr.ToString("#0.00") & " m.")
            rtf.NewLine()
        End If
        rtf.WriteEndGroup()

        ' *********** Pointe *************************************************************************

        For i = 0 To L_Sondages_Pressio.Count - 1
            ' Variables declared inside the loop without an initializer keep the previous
            ' borehole's value in VB. Only CSnote1 and CSHd are reset to True on
            ' each pass, so the rest rely on the Rb routine setting them.
            Dim CSnote1 As Boolean = True
            Dim CSHd As Boolean = True
            Dim a As Double
            Dim b As Double
            Dim Db As Double
            Dim D3a As Double
            Dim pl_dz As Double
            Dim hD As Double
            Dim pl_dzk As Double
            Dim kpMax As Double
            Dim DefB As Double
            Dim Kp As Double

            ' Tip calculation for borehole i. Rb(i), PLN_Equi(i) and Def(i) receive this
            ' borehole's results, and the local variables carry the intermediate values that
            ' Tableaux_Rb prints right after.
            Pieu_Portance_EssaisPressiometriques_PieuModele_Rb(L_Sondages_Pressio(i), Rb(i), rtf, Verif,
                                                               a, b, Db, D3a, pl_dz, PLN_Equi(i), CSnote1, hD, pl_dzk, Def(i), DefB, CSHd,
                                                               kpMax, Kp)

            ' i + 1 is the 1-based borehole number shown in the table. The product Kp × P*le is
            ' passed as a separate value for display.
            Tableaux_Rb(i + 1, Pieux.Hencastr, a, b, Db, D3a, pl_dz, PLN_Equi(i), CSnote1, hD, pl_dzk,
                        Def(i), CSHd, DefB, kpMax, Kp,
                        Kp * PLN_Equi(i), Rb(i), rtf)
        Next


        rtf.WriteStartGroup()
        rtf.NewParagraph()
        i_rtf += 1
        rtf.FontSize = 12
        rtf.Bold = True
        rtf.Underline = True
        rtf.WriteString(i_rtf.ToString("#0") & " - " & "Calcul de la résistance de frottement axial Rs pour les " & L_Sondages_Pressio.Count.ToString("#0") & " sondages")
        rtf.FontSize = 10
        rtf.Bold = False
        rtf.NewLine()
        rtf.NewLine()
        rtf.WriteString(i_rtf.ToString("#0") & " - 1 " & " Calcul de qs(z) pour toutes les valeurs mesurées de la pression limite nette Pl* sur les " & L_Sondages_Pressio.Count.ToString("#0") & " sondages.")
        rtf.FontSize = 9
        rtf.Underline = False
        rtf.NewLine()
        rtf.NewLine()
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
        rtf.WriteEndGroup()
        '''''''''''''''''''Execution du calcul du frottement axial pour chaque sondage ***********************************************************************************
        For i = 0 To L_Sondages_Pressio.Count - 1
            ' The borehole label is written before the Rs routine runs, so that routine's output
            ' appears under its own heading.
            rtf.WriteStartGroup()
            rtf.FontSize = 12
            rtf.FontSize = 9
            rtf.Bold = True
            rtf.WriteString("Sondage n°" & (i + 1).ToString("#0") & " : ")
            rtf.Bold = False
            rtf.NewLine()
            rtf.WriteEndGroup()
            ' Produces ʃqs(i), the integral of qs over D, and Rs(i) for this borehole. Both arrays
            ' are printed as tables only after every borehole has been processed.
            Pieu_Portance_EssaisPressiometriques_PieuModele_Rs(L_Sondages_Pressio(i), ʃqs(i), Rs(i), rtf, Verif)

        Next

        rtf.WriteStartGroup()
        rtf.NewParagraph()
        rtf.FontSize = 10
        rtf.Underline = True
        rtf.WriteString(i_rtf.ToString("#0") & " - 2 " & " Calcul de l'intégration de qs(z) sur la longueur de fondation D")
        rtf.FontSize = 9
        rtf.Underline = False
        rtf.NewLine()
        rtf.NewLine()
        rtf.WriteString("Valeur de D, longueur de la fondation contenue dans le terrain, D = " & Pieux.D.ToString("#0.00") & " m.")
        rtf.NewLine()
        rtf.WriteString("Valeur de Ps, périmètre du fût du pieu, Ps = " & Pieux.Ps.ToString("#0.000") & " ml.")
        rtf.NewLine()
        If Pieux.D > 25 Then
            ' The double negation reduces to "type is FS, FB, FSR, FBR or PU", so the long-pile
            ' rule applies only to those types with D above 25 m. Example: D = 30 m on an FS pile
            ' with AbattementGrandeLongueur set reports a 50% reduction over the first 5.00 m.
            ' This block only writes text or queues a warning.
            If Not ((Pieux.Abreviation <> "FS") AndAlso (Pieux.Abreviation <> "FB") AndAlso (Pieux.Abreviation <> "FSR") AndAlso (Pieux.Abreviation <> "FBR")) OrElse (Pieux.Abreviation = "PU") Then
                If Pieux.AbattementGrandeLongueur = True Then
                    rtf.WriteString("Application d'un coefficient d'abattement de 50% sur les valeurs de frottements pour les premiers " & (Pieux.D - 25).ToString("#0.00") & " m du pieu suivant la clause F.5.2(6).")
                    rtf.NewLine()
                Else
                    ' Added to the shared warning list, which is printed in the Avertissements
                    ' section at the end of this routine.
                    Msg = "Application de la clause des pieux de grande longueur: Pieu de type " & Pieux.Abreviation & " et longueur du pieu excédant les 25 m, aucun coefficient d'abattement n'a été appliqué."
                    Aff.msg_Avertiss.Add(Msg)
                End If
            End If
        End If
        ' Only the BAO, HB and PP types get a line here. Vibro-driven piles get the 30% qs
        ' reduction text, driven piles get a no-reduction note, and all other types print nothing.
        If (Pieux.Abreviation = "BAO" OrElse Pieux.Abreviation = "HB" OrElse Pieux.Abreviation = "PP") AndAlso Pieux.Vibrofoncage = True Then
            rtf.WriteString("Application de la clause du vibrofonçage pour les pieux de type BAO, HB et PP: réduction de 30% de la valeur de qs")
            rtf.NewLine()
        ElseIf (Pieux.Abreviation = "BAO" OrElse Pieux.Abreviation = "HB" OrElse Pieux.Abreviation = "PP") AndAlso Pieux.Vibrofoncage = False Then
            rtf.WriteString("Mise en oeuvre des pieux de type BAO, HB et PP par battage: aucune réduction de la valeur de qs (clause tableau F.5.2.1(#)).")
            rtf.NewLine()
        End If
        rtf.WriteEndGroup()
        'Valeurs des tableaux de frottements calculés ci-dessus
        Tableaux_Rs(ʃqs, Rs, rtf)
        ' Clears only this local reference; SondagesPressio still points to the list.
        L_Sondages_Pressio = Nothing
        'Appel du calcul de la portance du pieu  et de la charge admissible.
        Portance_Pieu_Modele(i_rtf, 1, Rb, Rs, Rbk, Rsk, rtf)
        If Pieux.EffetGroupe = True Then
            Effet_de_Groupe(i_rtf, Rbk, Rsk, rtf)
            ' Def and PLN_Equi come from the tip loop, so that loop must run first.
            Effet_de_Groupe_Bloc(i_rtf, rtf, 0, 0, Def, PLN_Equi) 'Portance du groupe
        End If
        ' The settlement section is written only when Pieux.Tassement is set, and it shares the
        ' same section counter.
        If Pieux.Tassement = True Then Evaluation_tassement(i_rtf, rtf)

        rtf.WriteStartGroup()
        rtf.NewParagraph()
        rtf.FontSize = 12
        rtf.Bold = True
        i_rtf += 1
        rtf.Underline = True
        rtf.WriteString(i_rtf.ToString("#") & " - " & "Avertissements")
        rtf.Bold = False
        rtf.Underline = False
        rtf.FontSize = 9
        rtf.NewLine()
        rtf.NewLine()
        ' Prints every message accumulated in Aff.msg_Avertiss in insertion order, including the
        ' long-pile warning above. The list is not cleared here, so it must be emptied elsewhere
        ' between runs.
        If Aff.msg_Avertiss.Count > 0 Then
            For l As Integer = 0 To Aff.msg_Avertiss.Count - 1
                rtf.WriteString(Aff.msg_Avertiss.Item(l))
                rtf.NewLine()
            Next
        Else
            rtf.WriteString("Aucun avertissement.")
            rtf.NewLine()
        End If
        rtf.WriteEndGroup()

    End Sub

    ''' <summary>
    ''' Sets γrd1 from Pieux.Categorie and the anchoring code Pieux.AncragePressio, and writes one
    ''' report line justifying the value. Categories not listed in either Case write nothing and
    ''' leave γrd1 as the caller passed it. Example: a category 3 pile with anchoring code 2 gets
    ''' 1.15, while the same code on a category 10 pile gets 1.4.
    ''' </summary>
    Private Sub Determination_γrd1_Pressio(ByRef γrd1 As Double, ByRef rtf As RtfAnsiTextWriter)
        rtf.WriteStartGroup()
        rtf.FontSize = 12
        rtf.FontSize = 9
        Select Case Pieux.Categorie
            Case 1 To 9, 11 To 14, 16
                Select Case Pieux.AncragePressio
                    ' In this category group, anchoring code 5 (chalk) is the only code that
                    ' raises γrd1 to 1.4.
                    Case 5 'craies
                        γrd1 = 1.4
                        rtf.WriteString(" ► γrd1 : Pieux de catégorie " & Pieux.Categorie.ToString("#0") & " et ancrage dans la craie - γrd1 = " & γrd1.ToString("#0.00"))
                        rtf.NewLine()
                    Case Else
                        γrd1 = 1.15
                        rtf.WriteString(" ► γrd1 : Pieux de catégorie " & Pieux.Categorie.ToString("#0") & " et ancrés dans un sol autre que la craie - γrd1 = " & γrd1.ToString("#0.00"))
                        rtf.NewLine()
                End Select
            ' For these categories, codes 2, 3, 4 and 7 give 1.4 and codes 1, 5 and 6 give 2.0.
            ' Any other code leaves γrd1 unchanged and prints an empty soil name.
            Case 10, 15, 17, 18, 19, 20 'foncés sans refoulement ou à refoulement faible
                Dim NatureSol As String = String.Empty
                Select Case Pieux.AncragePressio
                    Case 2, 3, 4, 7
                        ' The soil name defaults to rocks, which is kept only for code 7; codes 2
                        ' and 3 relabel it as intermediate soils and code 4 as sands.
                        NatureSol = "roches"
                        If Pieux.AncragePressio = 2 Then
                            NatureSol = "sols intermédiaires"
                        ElseIf Pieux.AncragePressio = 3 Then
                            NatureSol = "sols intermédiaires"
                        ElseIf Pieux.AncragePressio = 4 Then
                            NatureSol = "sables"
                        End If
                        γrd1 = 1.4
                    Case 1, 5, 6
                        ' The soil name defaults to marls, which is kept only for code 6; code 1
                        ' relabels it as clays and code 5 as chalk.
                        NatureSol = "marnes"
                        If Pieux.AncragePressio = 1 Then
                            NatureSol = "argiles"
                        ElseIf Pieux.AncragePressio = 5 Then
                            NatureSol = "craies"
                        End If
                        γrd1 = 2.0
                End Select
                rtf.WriteString(" ► γrd1 : Pieux de catégorie " & Pieux.Categorie.ToString("#0") & " ancré  dans les " & NatureSol & " - γrd1 = " & γrd1.ToString("#0.00"))
                rtf.NewLine()
        End Select
        rtf.WriteEndGroup()
    End Sub

End Module
