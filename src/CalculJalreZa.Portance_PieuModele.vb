Imports Parametres
Imports System.Math
Imports Microsoft.Office.Interop
Imports To_Rtf
Imports Semelle
Imports Excavation
Imports Puit
Imports Ferraillage_Pieux
Imports BibliothequeFonctionsCapacitePortante
Imports System.Reflection

Partial Module CalculJalreZa

#Region "Chapitre Portance"

    ''' <summary>
    ''' Writes the chapters on averaged resistance, correlation factors, model coefficient,
    ''' characteristic resistance and ELU/ELS values for one test type (1 pressuremeter, 2
    ''' penetrometer). Rb and Rs hold the point and shaft resistance of each sounding in MN. Each
    ''' heading increments i_chap, and Rbk and Rsk are returned through ByRef.
    ''' </summary>
    Private Sub Portance_Pieu_Modele(ByRef i_chap As Integer, Type_Essai As Integer,
    Rb() As Double,
    Rs() As Double,
    ByRef Rbk As Double,
    ByRef Rsk As Double,
                                     ByRef rtf As RtfAnsiTextWriter)

        Dim CadreAvertissement As Boolean
        Dim Avertiss As String = String.Empty

        Dim Rs_min, Rs_moy, Rb_moy As Double

        Dim Rc_min, Rc_moy, Rc_max As Double
        Dim Rc_Min_Ident As Integer
        Dim Rs_Min_Ident As Integer
        Dim Rc_retenu As Double
        Dim List_Rc(), List_Rs() As Double

        Dim K3, K4 As Double
        Dim Coeff_K3, Coeff_K4 As Double

        Dim Resultat_Pressio As Boolean
        Dim Resultat_Penetro As Boolean


        Dim γRd1 As Double
        Dim γRd2 As Double

        Dim Rtk As Double

        Dim γt_Accident As Double
        Dim γt_Durable_Transitoire As Double
        Dim γt_Seisme As Double

        Dim γcrCar As Double
        Dim γcrQP As Double

        Dim Rt_d_Accident As Double
        Dim Rt_d_Durable_Transitoire As Double
        Dim Rt_d_Seisme As Double

        Dim γs As Double
        Dim γb As Double

        Dim Rbd As Double
        Dim Rsd As Double

        Dim Rtk_ELS_CAR As Double
        Dim Rtk_ELS_QP As Double

        Dim γs_ELS_CAR As Double
        Dim γs_ELS_QP As Double

        Dim Rtk_Ref_CAR As Double
        Dim Rtk_Ref_QP As Double


        Dim i_essai As Integer
        Dim Nombre_Sondage_Ess As Integer

        ' Only types 1 and 2 set the count; any other value leaves it at 0, and the loop below
        ' does not run.
        Select Case Type_Essai

            Case Is = 1
                Nombre_Sondage_Ess = General.SondagesPressio.Count

            Case Is = 2
                Nombre_Sondage_Ess = General.SondagePenetro.Count

        End Select


        ' Valeur par défaut pour chaque portance calculée par sondage (en MN)
        ' Aucune valeur ne peut être supérieure à cette limite.
        Rc_min = 1000000
        Rc_moy = 0
        Rs_moy = 0
        Rs_min = 1000000
        Rb_moy = 0

        ' Recherche de la valeur moyenne de chaque portance
        For i_essai = 0 To Nombre_Sondage_Ess - 1

            ' Recherche de la valeur minimale de frottement
            If Rc_min > Rb(i_essai) + Rs(i_essai) Then
                Rc_min = Rb(i_essai) + Rs(i_essai)
                Rc_Min_Ident = i_essai
            End If

            ' Calcul de la somme des valeurs moyenne de portance
            Rc_moy = Rc_moy + Rb(i_essai) + Rs(i_essai)

            ' Recherche de la valeur minimale de frottement
            If Rs_min > Rs(i_essai) Then
                Rs_min = Rs(i_essai)
                Rs_Min_Ident = i_essai
            End If

            ' Calcul de la somme des valeurs moyenne de frottement
            Rs_moy = Rs_moy + Rs(i_essai)

            ' Calcul de la somme des valeurs moyenne de la résistance de pointe
            Rb_moy = Rb_moy + Rb(i_essai)

        Next

        ' Valeurs moyennes de la portance
        Rc_moy = Rc_moy / Nombre_Sondage_Ess ' Cf IDentité moyenne de la portance
        Rs_moy = Rs_moy / Nombre_Sondage_Ess ' Cf Formule (6.2.2.3-2) NF P94-262 Juillet 2012
        Rb_moy = Rb_moy / Nombre_Sondage_Ess


        '***************************************************************************************************************
        '* Écriture dans le rapport
        '***************************************************************************************************************
        i_chap = i_chap + 1

        rtf.WriteStartGroup()

        rtf.FontSize = 12

        ' The blank line is written at 9 pt so the gap before the 12 pt heading stays small.
        rtf.FontSize = 09
        rtf.NewLine()

        rtf.FontSize = 12
        rtf.Bold = True
        rtf.Underline = True

        rtf.WriteString(i_chap.ToString("#0") & " - Détermination des valeurs moyennes de Portance ")

        rtf.Bold = False
        rtf.Underline = False
        rtf.FontSize = 09

        rtf.NewLine()

        rtf.NewLine()
        rtf.WriteString("   - Rbmoy = " & Rb_moy.ToString("#0.000") & " MN - résistance de pointe (Rbmoy)")
        rtf.NewLine()
        rtf.WriteString("   - Rsmoy = " & Rs_moy.ToString("#0.000") & " MN - résistance par frottement (Rsmoy)")
        rtf.NewLine()
        rtf.WriteString("   - Rcmoy = " & Rc_moy.ToString("#0.000") & " MN - résistance combinée (Rcmoy)")
        rtf.NewLine()


        rtf.NewLine()

        i_chap = i_chap + 1

        rtf.FontSize = 12
        rtf.Bold = True
        rtf.Underline = True

        rtf.WriteString(i_chap.ToString("#0") & " - Détermination des facteurs de corrélation ξ3 et ξ4")

        rtf.Underline = False
        rtf.FontSize = 09
        rtf.Bold = False
        rtf.NewLine()
        rtf.NewLine()

        Dim tab_ξ3_NF_P_94_261() As Double = {1.4, 1.35, 1.33, 1.31, 1.29, 1.27, 1.25}
        Dim tab_ξ4_NF_P_94_261() As Double = {1.4, 1.27, 1.23, 1.2, 1.15, 1.12, 1.08}

        'Facteur de corrélation K3 selon la surface investiguée pour les pieux par le tableau du §C.2.1.1 de l'Annexe C
        ' The columns are N = 1 to 5, 7 and 10; a count between two columns takes the lower one.
        Select Case Nombre_Sondage_Ess


            Case 1 To 5

                K3 = tab_ξ3_NF_P_94_261(Nombre_Sondage_Ess - 1)
                K4 = tab_ξ4_NF_P_94_261(Nombre_Sondage_Ess - 1)

            Case 6
                K3 = tab_ξ3_NF_P_94_261(4)
                K4 = tab_ξ4_NF_P_94_261(4)


            Case 7 To 9
                K3 = tab_ξ3_NF_P_94_261(5)
                K4 = tab_ξ4_NF_P_94_261(5)

            Case Else
                K3 = tab_ξ3_NF_P_94_261(6)
                K4 = tab_ξ4_NF_P_94_261(6)

        End Select


        Dim Surface_Invest As Double
        Dim Surface_Ref As Integer

        Surface_Ref = 2500 ' Cf §C.2.4 NF P 94 261 Mars 2013

        rtf.WriteString("Les facteurs de corrélation ξ3 et ξ4 sont déterminés suivant l'équation E(2.1) de l'annexe E de la NF P94-262.")
        rtf.NewLine()

        ' Ce CadreAvertissement fait suite à la détection d'une surface d'investigation géotechnique inférieure à 100 m²
        ' ou d'un rapport longueur/largeur de la surface d'investigation géotechnique supérieur à 2
        ' Ce qui amène à une modification de ces valeurs
        CadreAvertissement = False

        ' This check must come before the area is computed below, since the area uses the
        ' corrected width.
        If Aff.SurfInvestGeotechLongueur / Aff.SurfInvestGeotechLargeur > 2 Then

            Avertiss = "Facteurs de corrélation " & ChrW(958) & "3 et " & ChrW(958) & "4: " &
                "le rapport Longueur/largeur de la zone d'investigation géotechnique est supérieure à 2. " &
                "La largeur est insuffisante (= " & Aff.SurfInvestGeotechLargeur.ToString("#0.00") & " m) et a été modifiée pour correspondre à la moitié de la longueur "

            ' Because the width is corrected in Aff, a later call finds a ratio of 2 and does not
            ' add this warning again.
            General.Aff.msg_Avertiss.Add(Avertiss)
            ' This writes back to Aff, so the corrected width stays in effect after this routine
            ' and the ratio becomes exactly 2. Example: 40 m by 10 m becomes 40 m by 20 m, S = 800
            ' m². A zero width gives an infinite ratio and is also replaced here.
            Aff.SurfInvestGeotechLargeur = Aff.SurfInvestGeotechLongueur / 2
            CadreAvertissement = True

        End If
        Surface_Invest = Aff.SurfInvestGeotechLongueur * Aff.SurfInvestGeotechLargeur


        ' Valeur minimale de la surface d'investigation
        If Surface_Invest < 100 Then

            Avertiss = "Facteurs de corrélation " & ChrW(958) & "3 et " & ChrW(958) & "4: " &
                    "la surface de la zone d'investigation géotechnique est inférieure à 100 m² " &
                    "(= " & Surface_Invest.ToString("#0.00") & " m²) et a été modifiée pour être portée à 100 m²."
            General.Aff.msg_Avertiss.Add(Avertiss)
            Surface_Invest = 100
            CadreAvertissement = True

        End If


        'Valeurs modifiées de K3 et K4 selon la surface investiguée pour les pieux par le tableau du §C.2.1.1 de l'Annexe C
        Coeff_K3 = 1 + (K3 - 1) * (Surface_Invest / Surface_Ref) ^ 0.5
        Coeff_K4 = 1 + (K4 - 1) * (Surface_Invest / Surface_Ref) ^ 0.5


        ' Détermination du type de sondage
        Select Case Type_Essai

            Case Is = 1 ' Pressiomètre

                '***************************************************************************************************************
                '* Écriture dans le rapport
                '***************************************************************************************************************
                rtf.WriteString("N = " & Nombre_Sondage_Ess.ToString("#0") & " - Nombre de sondages pressiométriques")
                rtf.NewLine()

            Case Is = 2 ' Pénétromètre

                '***************************************************************************************************************
                '* Écriture dans le rapport
                '***************************************************************************************************************
                rtf.WriteString("N = " & Nombre_Sondage_Ess.ToString("#0") & " - Nombre de sondages pénétrométriques")
                rtf.NewLine()


        End Select

        rtf.WriteString("Sref = " & Surface_Ref.ToString("#0") & " m² - surface de référence")
        rtf.NewLine()
        rtf.WriteString("S = " & Surface_Invest.ToString("#0") & " m² - surface de la zone d'investigation géotechnique")
        ' CadreAvertissement is set by either correction, so this note does not say which one
        ' applied.
        If CadreAvertissement Then rtf.WriteString(" (surface corrigée: voir § Avertissement en fin de note de calcul).")
        rtf.NewLine()
        rtf.WriteString(" ► " & ChrW(958) & "3 :")
        rtf.NewLine()
        rtf.WriteString(ChrW(958) & "'3 (N) = " & K3.ToString("#0.000") & " Suivant tableaux C2.4.1 et C2.4.2")
        rtf.NewLine()
        rtf.WriteString(ChrW(958) & "3 = " & Coeff_K3.ToString("#0.000") & " Facteur de corrélation " & ChrW(958) & "3 ")
        rtf.NewLine()
        rtf.WriteString(" ► " & ChrW(958) & "4 :")
        rtf.NewLine()
        rtf.WriteString(ChrW(958) & "'4 (N) = " & K4.ToString("#0.000") & " Détermination des facteurs de corrélation " & ChrW(958) & "3 et " & ChrW(958) & "4 suivant article E2 de l'annexe E de la NF P94-262")
        rtf.NewLine()
        rtf.WriteString(ChrW(958) & "4 = " & Coeff_K4.ToString("#0.000") & " Facteur de corrélation " & ChrW(958) & "4 ")
        rtf.NewLine()

        ' ****************************************************************************************************


        rtf.NewLine()

        i_chap = i_chap + 1

        rtf.FontSize = 12
        rtf.Bold = True
        rtf.Underline = True

        rtf.WriteString(i_chap.ToString("#0") & " - Détermination du coefficient de modèle " & ChrW(947) & "rd1 ")
        rtf.Underline = False
        rtf.Bold = False



        rtf.FontSize = 09
        rtf.NewLine()
        rtf.NewLine()

        Select Case Type_Essai

            Case Is = 1 ' Pressiomètre


                rtf.WriteString("Le coefficient " & ChrW(947) & "rd1 est déterminé suivant le tableau F.2.1 de l'annexe F de la NF P94-262")
                rtf.NewLine()
                rtf.NewLine()

            Case Is = 2 ' Pénétromètre
                rtf.WriteString("Le coefficient " & ChrW(947) & "rd1 est déterminé suivant le tableau G.2.1 de l'annexe G de la NF P94-262")
                rtf.NewLine()
                rtf.NewLine()


        End Select

        ' The group is closed before the γrd1 routines write to the same writer, and a new group
        ' is opened after them for the next chapter.
        rtf.WriteEndGroup()

        Select Case Type_Essai

            Case Is = 1 ' Pressiomètre
                Determination_γrd1_Pressio(γRd1, rtf)


            Case Is = 2 ' Pénétromètre
                Determination_γrd1_Penetro(γRd1, rtf)

        End Select

        i_chap = i_chap + 1

        rtf.WriteStartGroup()

        rtf.FontSize = 12

        rtf.FontSize = 09
        rtf.NewLine()

        rtf.FontSize = 12
        rtf.Bold = True
        rtf.Underline = True

        rtf.WriteString(i_chap.ToString("#0") & " - Détermination de la valeur de la portance caractéristique combinée Rck")

        rtf.Underline = False
        rtf.Bold = False
        rtf.FontSize = 09
        rtf.NewLine()

        rtf.NewLine()
        rtf.WriteString(" La valeur de la portance caractéristique combinée Rck = Rbk + Rsk (valeur caractéristique de portance + valeur caractéristique de résistance par frottement).")
        rtf.NewLine()

        rtf.WriteString(" Cette dernière est déterminée à partir de l'équation (9.2.3.1) avec :")
        rtf.NewLine()
        rtf.WriteString("   - Rcmoy = " & Rc_moy.ToString("#0.000") & " MN.")
        rtf.NewLine()
        rtf.WriteString("   - Rcmin = " & Rc_min.ToString("#0.000") & " MN.")
        rtf.NewLine()

        ' Example: Rcmoy 2.0 and Rcmin 1.8 MN with ξ3 = 1.066 and ξ4 = 1.046 give 1.876 and 1.721,
        ' so 1.721 MN is kept.
        Rc_retenu = Math.Min(Rc_moy / Coeff_K3, Rc_min / Coeff_K4)
        rtf.WriteString("Soit une valeur Min(Rcmoy / ξ3, Rcmin / ξ4) = " & Rc_retenu.ToString("#0.000") & " MN.")
        rtf.NewLine()

        ' γRd1 only receives a value through the ByRef call to one of the two determination
        ' routines above. For any other test type it stays 0 and this division gives infinity.
        Rtk = Rc_retenu / γRd1


        ' Rtk is split between point and shaft in the same ratio as the mean resistances, so Rbk +
        ' Rsk always equals Rtk, because Rb_moy + Rs_moy = Rc_moy. Example: Rb_moy 1.2, Rs_moy 0.8
        ' and Rtk 1.5 MN give Rbk 0.9 and Rsk 0.6 MN. A zero Rc_moy makes both NaN.
        Rbk = Rb_moy / Rc_moy * Rtk
        Rsk = Rs_moy / Rc_moy * Rtk

        rtf.WriteString("Pour une valeur Rck = ")
        rtf.Bold = True
        rtf.Underline = True
        rtf.WriteString(Rtk.ToString("#0.000"))
        rtf.Bold = False
        rtf.Underline = False
        rtf.WriteString(" MN   (= Min(Rcmoy/ξ3, Rcmin/ξ4) / γrd1 =  Min(" & (Rc_moy / Coeff_K3).ToString("#0.000") & ", " & (Rc_min / Coeff_K4).ToString("#0.000") & ")/" & γRd1.ToString("#0.00") & ")")
        rtf.NewLine()

        i_chap = i_chap + 1

        rtf.NewLine()
        rtf.FontSize = 12
        rtf.Bold = True
        rtf.Underline = True

        rtf.WriteString(i_chap.ToString("#0") & "  - Valeurs de portance limite pour un pieu en compression")


        rtf.Bold = False
        rtf.Underline = False

        rtf.NewLine()
        rtf.FontSize = 09
        rtf.NewLine()

        rtf.FontSize = 10

        rtf.Underline = True
        rtf.WriteString(i_chap.ToString("#0") & "  - 1 Charge et résistance de calcul à l'ELU GEO")
        rtf.Underline = False
        rtf.FontSize = 09
        rtf.NewLine()

        ' ELU - Situation durable ou transitoire
        γt_Durable_Transitoire = 1.1
        ' The report lines below print γt as literal text, so a change to this value must be
        ' repeated there.
        Rt_d_Durable_Transitoire = Rtk / γt_Durable_Transitoire

        rtf.WriteString("   ► ELU - Situation durable ou transitoire :")
        rtf.NewLine()
        rtf.WriteString("      → Facteur partiel total/combiné γt = 1.1")
        rtf.NewLine()
        rtf.WriteString("      → Résistance de calcul de la portance du terrain Rcd = " & Rt_d_Durable_Transitoire.ToString("#0.000") & " MN.")
        rtf.NewLine()

        ' ELU - Situation accidentelle
        γt_Accident = 1
        ' The printed γt = 1.0 is literal text and must follow this value.
        Rt_d_Accident = Rtk / γt_Accident

        rtf.WriteString("   ► ELU - Situation accidentelle :")
        rtf.NewLine()
        rtf.WriteString("      → Facteur partiel total/combiné γt = 1.0")
        rtf.NewLine()
        rtf.WriteString("      → Résistance de calcul de la portance du terrain Rcd = " & Rt_d_Accident.ToString("#0.000") & " MN.")
        rtf.NewLine()

        ' ELU - Situation sismique
        γt_Seisme = 1.1
        ' The printed γt = 1.1 is literal text and must follow this value.
        Rt_d_Seisme = Rtk / γt_Seisme

        rtf.WriteString("   ► ELU - Sismique :")
        rtf.NewLine()
        rtf.WriteString("      → Coefficient partiel γt = 1.1 (art. 1.(11))")
        rtf.NewLine()
        rtf.WriteString("      → Résistance de calcul de la portance du terrain Rcd = " & Rt_d_Seisme.ToString("#0.000") & " MN.")
        rtf.NewLine()

        rtf.FontSize = 09
        rtf.NewLine()

        rtf.FontSize = 10

        rtf.Underline = True
        rtf.WriteString(i_chap.ToString("#0") & "  - 2 Charge et résistance de calcul à l'ELS")
        rtf.Underline = False
        rtf.FontSize = 09
        rtf.NewLine()

        rtf.WriteString("La valeur de calcul Fd transmise à l'ELS par le pieu au terrain doit rester inférieure à Rccrd, valeur de calcul de la charge de calcul de fluage à la compression, avec : ")
        rtf.NewLine()


        ' Classes 1, 2 and 8 take 0.5 Rbk + 0.7 Rsk, and classes 3 to 7 take 0.7 Rtk. Any other
        ' class leaves Rtk_Ref_CAR at 0, so both creep resistances print as 0. Example: Rbk 0.9
        ' and Rsk 0.6 MN give 0.45 + 0.42 = 0.87 MN.
        Select Case General.Pieux.Classe

            Case 1, 2, 8

                Rtk_Ref_CAR = 0.5 * Rbk + 0.7 * Rsk

                rtf.WriteString("      → pieux sans refoulement du sol: valeur de Rccrk suivant équation 14.2.2.1 ce qui impose de calculer Rbk et Rsk")
                rtf.NewLine()
                rtf.WriteString("      → Rbk = " & Rbk.ToString("#0.000") & " MN (valeur caractéristique de la résistance de pointe)")
                rtf.NewLine()
                rtf.WriteString("      → Rsk = " & Rsk.ToString("#0.000") & " MN (valeur caractéristique de frottement axial)")
                rtf.NewLine()


            Case 3, 4, 5, 6, 7

                Rtk_Ref_CAR = 0.7 * Rtk

                rtf.WriteString("      → pieux avec refoulement du sol: valeur de Rccrk suivant équation 14.2.2.3, ce qui permet de calculer directement depuis la valeur Rck.")
                rtf.NewLine()


        End Select


        ' ELS CARACTERISTIQUE - SITUATIONS DURABLES ET TRANSITOIRES
        ' Cf Art. 14.2.2 - Page 57/98 - NF P 94 262 Juillet 2012
        γcrCar = 0.9

        ' Example: Rccrk 0.87 MN gives 0.967 MN with γcrCar 0.9, and 0.791 MN with γcrQP 1.1
        ' below.
        Rtk_ELS_CAR = Rtk_Ref_CAR / γcrCar

        ' ELS QUASIPERMANENT - SITUATIONS DURABLES ET TRANSITOIRES
        ' Cf Art. 14.2.2 - Page 57/98 - NF P 94 262 Juillet 2012
        γcrQP = 1.1 ' γcrQP > 1, Cf Note Nationale

        Rtk_ELS_QP = Rtk_Ref_CAR / γcrQP

        rtf.WriteString("      → Rccrk = " & Rtk_Ref_CAR.ToString("#0.000") & " MN.")
        rtf.NewLine()

        rtf.WriteString("   ► ELS Caractéristique :")
        rtf.NewLine()
        rtf.WriteString("      → Facteur partiel de résistance γcrCar = 0.9")
        rtf.NewLine()
        rtf.WriteString("      → Résistance de calcul de fluage à la compression du terrain Rccrd = " & Rtk_ELS_CAR.ToString("#0.000") & " MN (= Rccrk/γcrCar).")
        rtf.NewLine()

        rtf.WriteString("   ► ELS Quasi-Permanent :")
        rtf.NewLine()
        rtf.WriteString("      → Facteur partiel de résistance γcrQP = 1.1")
        rtf.NewLine()
        rtf.WriteString("      → Résistance de calcul de fluage à la compression du terrain Rccrd = " & Rtk_ELS_QP.ToString("#0.000") & " MN (= Rccrk/γcrQP).")
        rtf.NewLine()


        ' ******************************************************************************************************
        rtf.WriteEndGroup()

    End Sub

#Region "Effet de groupe"

    ''' <summary>
    ''' Writes the group-effect chapter from the characteristic Rbk and Rsk of one pile. Results are
    ''' only printed; the updated chapter number is the only value returned, through i_chap.
    ''' </summary>
    Private Sub Effet_de_Groupe(ByRef i_chap As Integer, Rbk As Double, Rsk As Double, ByRef rtf As RtfAnsiTextWriter)

        i_chap = i_chap + 1

        rtf.WriteStartGroup()

        rtf.FontSize = 12

        rtf.FontSize = 09

        rtf.FontSize = 12

        rtf.Bold = True
        rtf.Underline = True

        rtf.WriteString(i_chap.ToString("#0") & " - Effet de groupe")


        rtf.FontSize = 09
        rtf.Bold = False
        rtf.NewLine()
        rtf.NewLine()

        rtf.FontSize = 10
        rtf.WriteString(i_chap.ToString("#0") & "  - 1  Effet de groupe lié au rapprochement des pieux")
        rtf.FontSize = 09
        rtf.NewLine()
        rtf.NewLine()
        rtf.WriteString(i_chap.ToString("#0") & "  - 1-1 Détermination du coefficient d'efficacité Ce")
        rtf.Underline = False
        rtf.NewLine()
        rtf.NewLine()

        Dim Cd As Double
        Dim Cd_x, Cd_y As Double

        Dim Bd As Double
        Dim Ce As Double
        Dim Cex, Cey As Double

        Dim i_essai As Integer

        Dim Nt_gr_pieu As Integer

        Dim γb, γs As Double
        Dim γcrCar, γcrQP As Double
        Dim Rtk_ELS_CAR, Rtk_ELS_QP As Double

        Dim Rbd As Double
        Dim Rsd As Double
        Dim RGk_calc As Double

        Dim Pieux_w As clsPieux
        Pieux_w = General.Pieux

        ' Détermination du nombre de pieux de manière théorique, par défaut
        If Pieux_w.ef_Gr_my = 0 Then
            Nt_gr_pieu = Pieux_w.ef_Gr_nx
            rtf.WriteString("La fondation comporte une seule ligne de pieux avec un nombre total de pieux égal à " & Nt_gr_pieu.ToString("#"))
            rtf.NewLine()
            rtf.NewLine()


            ' Cd falls as the spacing-to-Bmin ratio grows and reaches 0 at dx = 3 Bmin, which
            ' gives Ce = 1. Example: dx = 2 Bmin gives Cd = 0.25. With mx = 1 and nx = 4 the
            ' bracket is 2 - 1.25 = 0.75, and Ce = 1 - 0.1875 = 0.8125.
            Cd_x = 1 - 0.25 * (1 + Pieux_w.ef_Gr_dx / Pieux_w.Bmin)

            Ce = 1 - Cd_x * (2 - (1 / Pieux_w.ef_Gr_mx + 1 / Pieux_w.ef_Gr_nx))

            rtf.WriteString("Coefficient d'efficacité : Ce = " & Ce.ToString("#0.0") & " (Cd = " & Cd_x.ToString("#0.000") & ")")
            rtf.NewLine()

        Else

            Nt_gr_pieu = Pieux_w.ef_Gr_nx * Pieux_w.ef_Gr_mx
            rtf.WriteString("La fondation comporte plusieurs ligne de pieux avec un nombre total de pieux égal à " & Nt_gr_pieu.ToString("#"))
            rtf.NewLine()
            rtf.NewLine()

            ' Cf Annexe A - Page 74 / 98 - NF P 94 262 Juillet 2012
            Cd_x = 1 - 0.25 * (1 + Pieux_w.ef_Gr_dx / Pieux_w.Bmin)
            ' Same expression as the single-row case, applied to the X direction with spacing dx.
            Cex = 1 - Cd_x * (2 - (1 / Pieux_w.ef_Gr_mx + 1 / Pieux_w.ef_Gr_nx))

            ' Cf Annexe A - Page 74 / 98 - NF P 94 262 Juillet 2012
            Cd_y = 1 - 0.25 * (1 + Pieux_w.ef_Gr_dy / Pieux_w.Bmin)
            ' The Y direction uses dy, my and ny in the same expression.
            Cey = 1 - Cd_y * (2 - (1 / Pieux_w.ef_Gr_my + 1 / Pieux_w.ef_Gr_ny))

            ' The smaller of the two directional efficiencies governs.
            If Cex > Cey Then
                Ce = Cey
            Else
                Ce = Cex
            End If

            rtf.Underline = True
            rtf.WriteString("Coefficient d'efficacité :")
            rtf.Underline = False
            rtf.NewLine()
            rtf.WriteString("  - Coefficient d'efficacité suivant X: Cex = " & Cex.ToString("#0.000") & " (Cd = " & Cd_x.ToString("#0.000") & ")")
            rtf.NewLine()
            rtf.WriteString("  - Coefficient d'efficacité suivant Y: Cey = " & Cey.ToString("#0.000") & " (Cd = " & Cd_y.ToString("#0.000") & ")")
            rtf.NewLine()
            rtf.WriteString("  - Coefficient d'efficacité retenu: Ce = " & Ce.ToString("#0.000"))
            rtf.NewLine()

        End If

        rtf.NewLine()
        rtf.Underline = True
        rtf.WriteString(i_chap.ToString("#0") & "  - 1-2 Charge et résistance de calcul à l'ELU GEO pour la résistance globale Rgd")
        rtf.Underline = False
        rtf.NewLine()
        rtf.NewLine()

        rtf.WriteString("Les valeurs de portance limite se décomposent de la manière suivante: ")
        rtf.NewLine()

        ' Valeurs de calculs respectant l'EC7

        rtf.WriteString("   ► ELU - Valeurs communes :")
        rtf.NewLine()
        rtf.WriteString("      → Rbk = " & Rbk.ToString("#0.000") & " MN (valeur caractéristique de la résistance de pointe)")
        rtf.NewLine()
        rtf.WriteString("      → Rsk = " & Rsk.ToString("#0.000") & " MN (valeur caractéristique de frottement axial)")
        rtf.NewLine()

        rtf.WriteString("   ► ELU - Situation durable ou transitoire :")
        rtf.NewLine()
        ' Coefficients partiels
        rtf.WriteString("      → Coefficient partiel pour la résistance de pointe " & ChrW(947) & "b = 1.1")
        rtf.NewLine()
        rtf.WriteString("      → Coefficient partiel pour la résistance de frottement axial pour un pieu en compression " & ChrW(947) & "s = 1.1")
        rtf.NewLine()
        γb = 1.1
        γs = 1.1


        ' Détermination de la valeur de calcul RGd qu'elle vérifie l'inégalités (Gd + Wd <= RGd ) 
        ' pour la valeur de calcul des actions Fd= (Gd + Wd) 
        ' avec Gd = G appliqué à la fondation considérée et Wd = W appliqué à la fondation considérée
        ' soient Gd et Wd les valeurs de calcul de respectivement G et W appliquées à la fondation considérée
        ' Cf Formule 5.1 NF P94 261 Avril 2013 avec r3 = 1.1 pour la situation durable et transitoire

        Rbd = Rbk / γb
        Rsd = Rsk / γs

        ' Ce reduces only the shaft part; the point resistance is counted in full for every pile.
        ' Example: 4 piles, Rbk 0.9, Rsk 0.6, Ce 0.8125 and γb = γs = 1.1 give 4 × (0.818 + 0.443)
        ' = 5.045 MN.
        RGk_calc = Nt_gr_pieu * (Rbd + Ce * Rsd)

        rtf.WriteString("      → Résistance globale de calcul de la portance du terrain Rgd = ")
        rtf.Bold = True
        rtf.Underline = True
        rtf.WriteString(RGk_calc.ToString("#0.000"))
        rtf.Bold = False
        rtf.Underline = False
        rtf.WriteString(" MN.")
        rtf.NewLine()


        rtf.WriteString("   ► ELU - Situation accidentelle :")
        rtf.NewLine()
        ' Coefficients partiels
        rtf.WriteString("      → Coefficient partiel pour la résistance de pointe " & ChrW(947) & "b = 1.0")
        rtf.NewLine()
        rtf.WriteString("      → Coefficient partiel pour la résistance de frottement axial pour un pieu en compression " & ChrW(947) & "s = 1.0")
        rtf.NewLine()
        γb = 1
        γs = 1

        ' Détermination de la valeur de calcul RGd qu'elle vérifie l'inégalités (Gd + Wd <= RGd ) 
        ' pour la valeur de calcul des actions Fd= (Gd + Wd) 
        ' avec Gd = G appliqué à la fondation considérée et Wd = W appliqué à la fondation considérée
        ' soient Gd et Wd les valeurs de calcul de respectivement G et W appliquées à la fondation considérée
        ' Cf Formule 5.B NF P94 261 Avril 2013 avec r3 = 1.1 pour la situation durable et transitoire

        Rbd = Rbk / γb
        Rsd = Rsk / γs

        ' Same total with γb = γs = 1, so it is always the largest of the three ELU values.
        RGk_calc = Nt_gr_pieu * (Rbd + Ce * Rsd)

        rtf.WriteString("      → Résistance globale de calcul de la portance du terrain Rgd = ")
        rtf.Bold = True
        rtf.Underline = True
        rtf.WriteString(RGk_calc.ToString("#0.000"))
        rtf.Bold = False
        rtf.Underline = False
        rtf.WriteString(" MN.")
        rtf.NewLine()

        rtf.WriteString("   ► ELU - Sismique :")
        rtf.NewLine()
        rtf.WriteString("      → Coefficient partiel " & ChrW(947) & "t = 1.1 (art. 1.(11)) soit " & ChrW(947) & "b = " & ChrW(947) & "s = 1.1")
        rtf.NewLine()
        γb = 1.1
        γs = 1.1

        ' Détermination de la valeur de calcul RGd qu'elle vérifie l'inégalités (Gd + Wd <= RGd ) 
        ' pour la valeur de calcul des actions Fd= (Gd + Wd) 
        ' avec Gd = G appliqué à la fondation considérée et Wd = W appliqué à la fondation considérée
        ' soient Gd et Wd les valeurs de calcul de respectivement G et W appliquées à la fondation considérée
        ' Cf Formule 5.B NF P94 261 Avril 2013 avec r3 = 1.1 pour la situation durable et transitoire

        Rbd = Rbk / γb
        Rsd = Rsk / γs

        RGk_calc = Nt_gr_pieu * (Rbd + Ce * Rsd)

        rtf.WriteString("      → Résistance globale de calcul de la portance du terrain Rgd = ")
        rtf.Bold = True
        rtf.Underline = True
        rtf.WriteString(RGk_calc.ToString("#0.000"))
        rtf.Bold = False
        rtf.Underline = False
        rtf.WriteString(" MN.")
        rtf.NewLine()

        rtf.NewLine()
        rtf.Underline = True
        rtf.WriteString(i_chap.ToString("#0") & "  - 1-3 Charge et résistance de calcul à l'ELS GEO")
        rtf.Underline = False
        rtf.NewLine()
        rtf.NewLine()

        rtf.WriteString("La valeur de calcul globale Fgd transmise à l'ELS par les pieux au terrain doit rester inférieure à Rgcrd, valeur de calcul de la charge de calcul de fluage à la compression, avec : ")
        rtf.NewLine()

        ' Valeurs de calculs respectant l'EC7

        rtf.WriteString("   ► ELS - Valeurs communes :")
        rtf.NewLine()
        rtf.WriteString("      → Rbk = " & Rbk.ToString("#0.000") & " MN (valeur caractéristique de la résistance de pointe)")
        rtf.NewLine()
        rtf.WriteString("      → Rsk = " & Rsk.ToString("#0.000") & " MN (valeur caractéristique de frottement axial)")
        rtf.NewLine()

        ' RGk_calc is reused here as the creep reference of a single pile, with Ce on the shaft
        ' term. It is multiplied by the pile count further down. For a class outside 1 to 8 it
        ' keeps the seismic ELU total computed above.
        Select Case General.Pieux.Classe

            Case 1, 2, 8

                RGk_calc = 0.5 * Rbk + Ce * 0.7 * Rsk

                rtf.WriteString("      → pieux sans refoulement du sol: valeur de Rccrk suivant équation 14.2.2.1 à partir des valeurs Rbk et Rsk.")
                rtf.NewLine()

            Case 3 To 7

                ' Valeur de Rgcrk pour GEO décomposition décrit à la p.61 de la Norme P 94 262 
                RGk_calc = 0.7 * Rbk + Ce * 0.7 * Rsk

                rtf.WriteString("      → pieux avec refoulement du sol: valeur de Rccrk suivant équation 14.2.2.3 à partir des valeurs Rbk et Rsk.")
                rtf.NewLine()


        End Select

        ' ELS CARACTERISTIQUE - SITUATIONS DURABLES ET TRANSITOIRES
        ' Cf Art. 14.2.2 - Page 57/98 - NF P 94 262 Juillet 2012
        γcrCar = 0.9

        ' ELS QUASIPERMANENT - SITUATIONS DURABLES ET TRANSITOIRES
        ' Cf Art. 14.2.2 - Page 57/98 - NF P 94 262 Juillet 2012
        γcrQP = 1.1 ' γcrQP > 1, Cf Note Nationale

        ' Example: a single-pile reference of 0.8 MN and 4 piles give 3.2 / 0.9 = 3.556 MN
        ' characteristic and 3.2 / 1.1 = 2.909 MN quasi-permanent.
        Rtk_ELS_CAR = Nt_gr_pieu * RGk_calc / γcrCar
        Rtk_ELS_QP = Nt_gr_pieu * RGk_calc / γcrQP

        rtf.WriteString("► ELS Caractéristique :")
        rtf.NewLine()
        rtf.WriteString("      → Facteur partiel de résistance γcrCar = 0.9")
        rtf.NewLine()
        rtf.WriteString("      → Résistance de calcul de fluage à la compression du terrain Rcgcrd = ")
        rtf.Bold = True
        rtf.Underline = True
        rtf.WriteString(Rtk_ELS_CAR.ToString("#0.000"))
        rtf.Bold = False
        rtf.Underline = False
        rtf.WriteString(" MN (= Rccrk/γcrCar).")
        rtf.NewLine()

        rtf.WriteString("► ELS Quasi-Permanent :")
        rtf.NewLine()
        rtf.WriteString("      → Facteur partiel de résistance γcrQP = 1.1")
        rtf.NewLine()
        rtf.WriteString("      → Résistance de calcul de fluage à la compression du terrain Rcgcrd = ")
        rtf.Bold = True
        rtf.Underline = True
        rtf.WriteString(Rtk_ELS_QP.ToString("#0.000"))
        rtf.Bold = False
        rtf.Underline = False
        rtf.WriteString(" MN (= Rccrk/γcrQP).")
        rtf.NewLine()

        rtf.NewLine()
        rtf.WriteEndGroup()


        ' This clears only the local reference; General.Pieux itself is left as it was.
        Pieux_w = Nothing


    End Sub

#End Region

#End Region

End Module
