Imports System.Text.RegularExpressions
Imports Jalreza

''' <summary>
''' Pieu foré simple (FS, catégorie 1, classe 1) et sol de référence, posés dans General
''' comme les formulaires les posent (Sondage peut changer le sondage pénétrométrique et le pieu), puis
''' note de calcul du modèle demandé en texte simple.
''' </summary>
Public Class CalculTests
    Inherits Commun

    Private Function Note(Modele As Integer, D As Double, Optional Ø As Double = 0.6, Optional Groupe As Boolean = False, Optional Base As Integer = 16, Optional Tassement As Boolean = False,
                          Optional N As Integer = 1, Optional Sondage As Action(Of clsSondagePenetrometrique) = Nothing, Optional Couches As Integer = 4, Optional Mesures As Integer = 0) As String
        Aff.ModeleCalcul = Modele
        Pieux = New clsPieux With {.Nom = "P1", .Abreviation = "FS", .Categorie = 1, .Classe = 1, .Geom = 1, .Ø = Ø,
                                   .CotePointe = D, .AucuneResistancedePointe = False, .EffetGroupe = Groupe, .Tassement = Tassement,
                                   .ef_Gr_mx = 2, .ef_Gr_my = 2, .ef_Gr_nx = 2, .ef_Gr_ny = 2, .ef_Gr_dx = 1.5, .ef_Gr_dy = 1.5}
        Pieux.Geometrie()
        Dim Pressio As New clsSondagePressio, Penetro As New clsSondagePenetrometrique
        For Each c In {({0, 2, 1, 1, 0.5, 4}), ({2, 5, 2, 2, 0.9, 8}), ({5, 9, 4, 3, 1.5, 15}), ({9, Base, 6, 5, 2.5, 30})}.Take(Couches)
            Dim Pen = If(Modele > 3, c(3), c(2))
            Pressio.Lithologie.Add(New clsLithologie With {.Ztoit = c(0), .Zbase = c(1), .Categorie = Pen, .Pl = c(4), .Em = c(5), .NomLithologie = "c"})
            Penetro.Lithologie.Add(New clsLithologie With {.Ztoit = c(0), .Zbase = c(1), .Categorie = Pen, .NomLithologie = "c"})
        Next
        For z = 1 To If(Mesures > 0, Mesures, Base)
            Dim Pl = If(z <= 2, 0.5, If(z <= 5, 0.8 + 0.03 * z, If(z <= 9, 1.3 + 0.05 * z, 2.2 + 0.04 * z)))
            Pressio.MesurePressio.Add(New clsValPressio With {.Z = z, .Pl = Pl, .Pf = 0.6 * Pl, .Em = If(z <= 2, 4, If(z <= 5, 8, If(z <= 9, 15, 30)))})
            Dim a = If(z <= 2, 0.5, If(z <= 5, 0.3, If(z <= 9, 1, 0.5)))
            Penetro.MesurePenetro.Add(New clsValPenetro With {.Zh = z - 1, .Zb = z, .a = a, .b = If(z <= 2, 1, If(z <= 5, 2, If(z <= 9, 3, 10)))})
        Next
        If Sondage IsNot Nothing Then Sondage(Penetro)
        Pressio.Caracteristique_Sondage() : Penetro.Caracteristique_Sondage()
        SondageModele = Pressio : SondagesPressio = Enumerable.Repeat(Pressio, N).ToList()
        SondagePenetro = Enumerable.Repeat(Penetro, N).ToList()
        If Modele > 3 Then Pieux.Verif_Encastrement_Penetro(Penetro) Else Pieux.Verif_Encastrement_Pressio(Pressio)

        Dim writer As New StringWriter, Verif As Boolean = True
        Dim rtf As New To_Rtf.RtfAnsiTextWriter(writer, New System.Drawing.Font(System.Drawing.FontFamily.GenericSerif, 12))
        Pieux_Ecriture_Hypothese_Note_de_calcul(rtf)
        Select Case Modele
            Case 1, 2 : Calcul_Pieu_Portance_ModeleTerrain_Pressiometrique(rtf, Verif)
            Case 3 : Calcul_Pieu_Portance_PieuModele_Pressiometrique(rtf, Verif)
            Case 4 : Calcul_Pieu_Portance_ModeleTerrain_Penetrometrique(rtf, Verif)
            Case 5 : Calcul_Pieu_Portance_PieuModele_Penetrometrique(rtf, Verif)
        End Select
        rtf.Generate()
        Dim Texte = Regex.Replace(writer.ToString(), "\{\\pict[^}]*\}", "").Replace("\line ", vbLf).Replace("\cell ", "|")
        Texte = Regex.Replace(Texte, "\\'([0-9a-f]{2})", Function(m) ChrW(Convert.ToInt32(m.Groups(1).Value, 16)))
        Texte = Regex.Replace(Texte, "\\u(-?\d+)\?", Function(m) ChrW(CInt(m.Groups(1).Value) And &HFFFF))
        Return Regex.Replace(Texte, "\\[a-z]+-?\d* ?|[{}]", "")
    End Function

    ' Somme des couches à la main, Ps = 1.885 : pointe à 7 m dans les sables (2 x 0.03772 + 3 x 0.04496
    ' + 2 x 0.06260) x Ps = 0.6324 MN ; pointe à 12 m dans la dernière couche, inchangée.
    <Fact>
    Public Sub Modele1_frottement_somme_les_couches_jusqu_a_celle_de_la_pointe()
        Assert.Contains("sur 3 tronçons, de 0 m à D (= 7.00 m), ʃqs = 0.34 MN/m." & vbLf & "Valeur de la résistance de frottement axial du pieu, Rs = 0.6324 MN", Note(1, 7))
        Assert.Contains("Rs = 1.7162 MN", Note(1, 12))
    End Sub

    ' Kp pris dans la couche de la pointe (Def/B > 5) : à 8 m les sables, 0.2827 x 1.10 x 1.50 = 0.4665 MN ;
    ' à 15 m la marne, 0.2827 x 1.45 x 2.50 = 1.0249 MN.
    <Fact>
    Public Sub Modele1_KpMax_vient_de_la_couche_de_la_pointe()
        Dim Texte = Note(1, 8)
        Assert.Contains("KpMax = 1.10", Texte)
        Assert.Contains("Rb (= aire.qb) : 0.4665 MN", Texte)
        Assert.Contains("Rb (= aire.qb) : 1.0249 MN", Note(1, 15))
    End Sub

    ' Ø 0.15 m, D-hD = 10.5 m : 0.5 x (2.62 + 2.64) / 2 + (2.64 + 2.68) / 2 = 3.98 MPa.m, Def/B > 5 d'où
    ' Rb = 0.01767 x 1.45 x 2.70 = 0.0692 MN. Bloc du modèle 3 à D = 2.5 m : De = (0.25 + 0.5 + 0.29875) / 0.80.
    <Fact>
    Public Sub Modeles2et3_Def_integre_tous_les_troncons_jusqu_a_D()
        Dim Texte = Note(2, 12, 0.15)
        Assert.Contains("P*l(z)dz = 3.98 MPa.m.", Texte)
        Assert.Contains("Rb (= aire.qb) : 0.0692 MN", Texte)
        Assert.Contains("|1.50|3.98|1.47|OK|9.81|1.45|1.45|3.915|0.069|", Note(3, 12, 0.15))
        Assert.Contains("De min = 1.31 m", Note(3, 2.5, 0.15, True))
    End Sub

    ' D = 12 m, qc = 0.5 z + 10 de D-b = 11.5 m à D+3a = 13.5 m : 2 x 16.25 = 32.5 MPa.m, qce = 16.25 MPa,
    ' Rb = 0.2827 x 0.30 x 16.25 = 1.378 MN ; le modèle 5 passe par le même calcul.
    <Fact>
    Public Sub Modeles4et5_qce_ne_compte_pas_deux_fois_le_premier_troncon()
        Assert.Contains("|11.50|13.50|32.500|16.250|OK|6.00|77.25|4.75|OK|7.92|0.30|0.30|4.875|1.378|", Note(4, 12))
    End Sub

    ' Sondage de deux mesures, qc = 0.4 z + 3 de 0 à 12 m puis 2 z - 16.2 de 12 à 16 m, D = 12 m : D-b dans la première,
    ' (0.5 x (7.6 + 7.8) + 1.5 x (7.8 + 10.8)) / 2 = 17.8 MPa.m, qce = 8.9 MPa, Def = 6 x (5.4 + 7.8) / 2 / 8.9 = 4.45 m,
    ' Rb = 0.2827 x 0.30 x 8.9 = 0.755 MN. Dernière mesure de 5 à 12 m, qc = 0.5 z + 4, D = 12 m : D-b et D+3a sur sa
    ' droite, 2 x (9.75 + 10.75) / 2 = 20.5 MPa.m, qce = 10.25 MPa, D-hD à D dans cette mesure : 6 x (7 + 10) / 2 = 51 MPa.m.
    <Fact>
    Public Sub Modeles4et5_pointe_sur_la_bonne_mesure_du_sondage()
        Assert.Contains("|11.50|13.50|17.800|8.900|OK|6.00|39.60|4.45|OK|7.42|0.30|0.30|2.670|0.755|", Note(4, 12, Sondage:=
            Sub(S) S.MesurePenetro = New List(Of clsValPenetro) From {New clsValPenetro With {.Zh = 0, .Zb = 12, .a = 0.4, .b = 3},
                                                                      New clsValPenetro With {.Zh = 12, .Zb = 16, .a = 2, .b = -16.2}}))
        Assert.Contains("|11.50|13.50|20.500|10.250|OK|6.00|51.00|4.98|OK|8.29|0.30|0.30|3.075|0.869|", Note(4, 12, Sondage:=
            Sub(S)
                S.MesurePenetro.RemoveRange(5, S.MesurePenetro.Count - 5)
                S.MesurePenetro.Add(New clsValPenetro With {.Zh = 5, .Zb = 12, .a = 0.5, .b = 4})
            End Sub))
    End Sub

    ' D = 7 m, trapèzes sommés à la main, chaque mesure dans la couche de son toit : couche 2 en catégorie 0, ses mesures de 2 à 5 m ne frottent pas, ʃqs = 0.165 MN/m,
    ' Rs = 0.311 MN ; micropieu de catégorie 17 assimilé à la catégorie 1, D = 12 m : même qsmax que le pieu foré, Rs = 1.708 MN ;
    ' pieu de catégorie 5 dans les sables (catégorie 3) sans qsmax : qs retenue 0, comme au calcul. Mesures de 1 m jusqu'à
    ' 4 m puis une de 4 à 16 m (qc = 0.5 z + 10), D = 12 m : la couche 3 (5 à 9 m) n'a pas de mesure, celle de 3 à 4 m reste
    ' aux sols intermédiaires, la mesure de D à la marne de 4 m à D, ʃqs = 1.428 MN/m, Rs = 2.692 MN.
    <Fact>
    Public Sub Modeles4et5_frottement_chaque_mesure_dans_sa_couche_et_micropieu()
        Assert.Contains("P1|0.165|0.311|", Note(4, 7, Sondage:=Sub(S) S.Lithologie(1).Categorie = 0))
        Assert.Contains("P1|1.428|2.692|", Note(4, 12, Sondage:=
            Sub(S)
                S.MesurePenetro.RemoveRange(4, S.MesurePenetro.Count - 4)
                S.MesurePenetro.Add(New clsValPenetro With {.Zh = 4, .Zb = 16, .a = 0.5, .b = 10})
            End Sub))
        Assert.Contains("P1|0.906|1.708|", Note(4, 12, Sondage:=
            Sub(S)
                Pieux.Categorie = 17 : Pieux.CategorieAssimil = 1
            End Sub))
        Assert.Contains("|6.00|3|9.000|1.00|0.0012|0.1|0.15|0.082|S.O|0.000|", Note(4, 7, Sondage:=Sub(S) Pieux.Categorie = 5))
    End Sub

    ' Marne et profil prolongés à 39 m, D = 38.5 m : D-25 = 13.5 m, qc = 16.75 MPa, qs = 0.1725 limité à
    ' qsmax = 0.170 MPa ; somme des trapèzes (moitié au-dessus de D-25) 4.830 MN/m, Rs = 9.105 MN.
    <Fact>
    Public Sub Modeles4et5_frottement_a_D_moins_25_et_qsmax_en_MPa()
        Dim Texte = Note(4, 38.5, Base:=39)
        Assert.Contains("P1|4.830|9.105|", Texte)
        Assert.Contains("|17.500|1.40|0.0015|0.1|0.25|0.175|0.170|0.170|", Texte)
    End Sub

    ' Pointe sur la limite de deux couches (D = 9 m) : la couche de la pointe est celle du dessous, comme pour KpMax et Rs.
    ' Modèle 1 : Def = (0.9 x 2 + 1.5 x 4) / 2.50 = 3.12 m, Rb = 0.2827 x 1.45 x 2.50 = 1.0249 MN, bloc De = (0.5 x 2
    ' + 0.9 x 3 + 1.5 x 4) / 2.50 = 3.88 m ; modèle 4 : la mesure de 8 à 9 m garde les coefficients des sables,
    ' ʃqs = 0.402 MN/m, Rs = 0.757 MN, entre 0.755 à 8.99 m et 0.760 à 9.01 m.
    <Fact>
    Public Sub Pointe_sur_une_limite_de_couches_prend_la_couche_du_dessous()
        Dim Texte = Note(1, 9, Groupe:=True)
        Assert.Contains("P94.262) = 3.12 m.", Texte)
        Assert.Contains("Rb (= aire.qb) : 1.0249 MN", Texte)
        Assert.Contains("De  = 3.88 m", Texte)
        Assert.Contains("P1|0.402|0.757|", Note(4, 9))
    End Sub

    ' Pointe à la base de la dernière couche décrite, ou dessous : cette couche porte la pointe. Modèle 1,
    ' une seule couche (0 à 2 m, Pl 0.5 MPa), qs = 1.1 x 0.0415 x (1 - e^-1.75) = 0.03772 MPa, P*le = 0.5 :
    ' D = 2 m, Rs = 2 x 0.03772 x 1.885 = 0.1422 MN, Def = 2 m, Kp = 1 + 0.15 x 3.33 / 5 = 1.10, Rb = 0.2827 x
    ' 1.10 x 0.5 = 0.1555 MN ; D = 3 m, Rs = 0.2133 MN, Def = 3 m = 5 B, Kp = 1.15, Rb = 0.1626 MN. Modèle 3,
    ' couches jusqu'à 12 m, mesures jusqu'à 16 m, D = 12 m : P*le = 2.70 MPa, Def = 12.48 / 2.70 = 4.62 m,
    ' KpMax de la marne 1.45, Rb = 0.2827 x 1.45 x 2.70 = 1.107 MN. Bloc du modèle 1, D = 16 m à la base du sol :
    ' De = (0.5 x 2 + 0.9 x 3 + 1.5 x 4 + 2.5 x 7) / 2.5 = 10.88 m.
    <Fact>
    Public Sub Pointe_a_la_base_du_sol_decrit_ou_dessous()
        Dim Texte = Note(1, 2, Couches:=1)
        Assert.Contains("Rs = 0.1422 MN", Texte)
        Assert.Contains("Rb (= aire.qb) : 0.1555 MN", Texte)
        Texte = Note(1, 3, Couches:=1)
        Assert.Contains("Rs = 0.2133 MN", Texte)
        Assert.Contains("Rb (= aire.qb) : 0.1626 MN", Texte)
        Assert.Contains("|12.48|4.62|OK|7.70|1.45|1.45|3.915|1.107|", Note(3, 12, Base:=12, Mesures:=16))
        Assert.Contains("De  = 10.88 m", Note(1, 16, Groupe:=True))
    End Sub

    ' Bornes de P*le : D = 3 m, D-b = 2.5 m entre les 2e et 3e mesures, trapèzes de 2.5 à 4.5 m = 1.765 MPa.m,
    ' P*le = 0.88 MPa ; sondage arrêté à 12 m sous D = 11.5 m, Pl de la dernière mesure gardé jusqu'à
    ' D+3a = 13 m : (2.64 + 2.68) / 2 + 2.68 = 5.34 MPa.m, P*le = 2.67 MPa ; D = 1.2 m, D+3a = 2.7 m entre les 2e
    ' et 3e mesures : 0.3 x 0.5 + 0.5 + 0.7 x (0.5 + 0.773) / 2 = 1.096 MPa.m, P*le = 0.548 MPa.
    <Fact>
    Public Sub Modeles2et3_P_le_encadre_D_moins_b_et_D_plus_3a()
        Assert.Contains("P*le  = 0.88 MPa", Note(2, 3))
        Assert.Contains("|2.50|4.50|1.765|", Note(3, 3))
        Assert.Contains("P*le  = 0.55 MPa", Note(2, 1.2))
        Assert.Contains("|0.70|2.70|1.096|0.548|", Note(3, 1.2))
        Assert.Contains("P*le  = 2.67 MPa", Note(2, 11.5, Base:=12))
        Assert.Contains("|11.00|13.00|5.340|2.670|", Note(3, 11.5, Base:=12))
    End Sub

    ' Mesures arrêtées à 8 m dans la 3e couche, D = 6 m : chaque mesure garde le qs de sa couche,
    ' ʃqs = 0.2433 MN/m, Rs = 0.4586 MN. Pointe à 0.8 m au-dessus de la 1re mesure : qs et Pl croissent
    ' depuis 0 en surface, ʃqs = 0.8 x 0.8 x 0.03772 / 2 = 0.0121 MN/m, Rs = 0.0228 MN, P*l(z)dz = 0.16 MPa.m.
    <Fact>
    Public Sub Modeles2et3_frottement_mesures_courtes_et_pointe_au_dessus_des_mesures()
        Assert.Contains("Rs = 0.4586 MN", Note(2, 6, Mesures:=8))
        Assert.Contains("P1|0.243|0.459|", Note(3, 6, Mesures:=8))
        Dim Texte = Note(2, 0.8)
        Assert.Contains("Rs = 0.0228 MN", Texte)
        Assert.Contains("P*l(z)dz = 0.16 MPa.m.", Texte)
        Texte = Note(3, 0.8)
        Assert.Contains("P1|0.012|0.023|", Texte)
        Assert.Contains("|0.80|0.16|", Texte)
    End Sub

    ' Bloc : modèle 2, trapèzes de 1 à 12 m = 16.79 MPa.m / 2.70 = 6.22 m ; modèles 3 et 5 avec un seul
    ' sondage, la valeur finale est celle de ce sondage.
    <Fact>
    Public Sub Effet_de_bloc_s_arrete_a_D_et_cite_le_dernier_sondage()
        Assert.Contains("De  = 6.22 m", Note(2, 12, Groupe:=True))
        Assert.Contains("ple variable, de 2.70 MPa à 2.70 MPa", Note(3, 12, Groupe:=True))
        Assert.Contains("qce variable, de 16.25 MPa à 16.25 MPa", Note(5, 12, Groupe:=True))
    End Sub

    ' ξ'3 et ξ'4 pour N = 1 à 5, 7 et 10 ; 6 sondages prennent la colonne N = 5 (1.29 et 1.15), 7 à 9 la colonne
    ' N = 7. S = 100 m² (zone nulle portée à 100 m²) : ξ3 = 1 + 0.29 x (100 / 2500)^0.5 = 1.058, ξ4 = 1.030.
    <Fact>
    Public Sub Pieu_modele_six_sondages_prennent_les_facteurs_de_cinq()
        For Each Modele In {3, 5}
            Dim Texte = Note(Modele, 12, N:=6)
            Assert.Contains("N = 6 - Nombre de sondages", Texte)
            Assert.Contains("ξ'3 (N) = 1.290 ", Texte)
            Assert.Contains("ξ3 = 1.058 ", Texte)
            Assert.Contains("ξ'4 (N) = 1.150 ", Texte)
            Assert.Contains("ξ4 = 1.030 ", Texte)
            Assert.Contains("ξ'3 (N) = 1.270 ", Note(Modele, 12, N:=7))
        Next
    End Sub

    ' Les options effet de groupe et tassement ajoutent chacune leur section à la note.
    <Fact>
    Public Sub Options_groupe_et_tassement_ajoutent_leur_section()
        Dim Sans = Note(1, 12), Avec = Note(1, 12, Groupe:=True, Tassement:=True)
        For Each Section In {"Effet de groupe lié au rapprochement des pieux", "Evaluation des tassements"}
            Assert.DoesNotContain(Section, Sans)
            Assert.Contains(Section, Avec)
        Next
    End Sub

    <Fact>
    Public Sub Note_ecrit_la_source_des_valeurs_et_la_zone_d_investigation_sur_sa_ligne()
        Assert.Contains(vbLf & "Le Modèle géologique de terrain pour la détermination des valeurs pressiométriques", Note(1, 12))
        Dim Texte = Note(3, 12)
        Assert.Contains(vbLf & "Les valeurs pressiométriques et lithologiques des sondages figurent dans le rapport du Géotechnicien.", Texte)
        Assert.Contains("Largeur = 0.00 m" & vbLf & "Tassement", Texte)
    End Sub

End Class
