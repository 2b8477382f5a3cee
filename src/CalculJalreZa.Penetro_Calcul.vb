' Builds the RTF report that computes a pile's bearing capacity from penetrometer soundings, in
' two forms: one for a single ground model and one that repeats the tip and shaft steps for each
' sounding in General.SondagePenetro. Both report methods run the same sequence: tip resistance
' Rb, then shaft friction Rs, then the summary tables, the bearing capacity step, the optional
' group effects and settlement, and finally the warnings gathered in the shared
' General.Aff.msg_Avertiss list. Values set by the Rb calculation (a, b, Db, qce, Def, Kc and
' others) are read afterwards by the Rb table and, for Def and qce, by the block group effect. For
' that reason the Rb call must come before both of them. A private helper maps the pile category
' and a second category to a maximum unit shaft friction qsMax, converts it to MPa and caps qs at
' it.
Option Strict Off
Option Explicit On
Imports To_Rtf
Partial Module CalculJalreZa

    ''' <summary>
    ''' Looks up qsMax from the pair (General.Pieux.Categorie, Categorie), with the table values in
    ''' kPa, then converts qsMax to MPa and caps qs at it. The value 1000 is a sentinel meaning no
    ''' table entry: none of the listed values equals 1000, so a qsMax still at 1000 afterwards
    ''' means the pair matched no Case. Example: pile category 10 with Categorie 4 gives 260, so
    ''' qsMax becomes 0.26, a qs of 0.30 is cut to 0.26, and a qs of 0.20 is kept.
    ''' </summary>
    Private Sub Val_maximale_FrottementAxialUnitaire(Categorie As Integer,
                                                     ByRef qsMax As Double,
                                                     ByRef qs As Double)


        'clause de ne pas utiliser la méthode pour des valeurs 
        ' Val Max des frottements axiaux unitaires (Tableau G.5.2.3:) qsMax et mettre qsMax = 1 MPa et ne pas utiliser 
        ' la méthode pour les cases blanches du tableau 
        qsMax = 1000

        ' The outer key comes from shared state (the pile's category), and the inner key is the
        ' Categorie argument. A pair without a Case leaves the 1000 sentinel in place. Examples
        ' are Categorie 7 under pile category 3, or Categorie 3 under pile category 5, where only
        ' 1 and 2 are listed.
        Select Case General.Pieux.Categorie
            Case 1
                Select Case Categorie
                    Case 1
                        qsMax = 90
                    ' Where categories 2 and 3 are grouped in one Case, they always receive the
                    ' same limit.
                    Case 2, 3
                        qsMax = 90
                    Case 4
                        qsMax = 90
                    Case 5
                        qsMax = 200
                    Case 6
                        qsMax = 170
                    Case 7
                        qsMax = 200
                End Select

            Case 2
                Select Case Categorie
                    Case 1
                        qsMax = 90
                    Case 2, 3
                        qsMax = 90
                    Case 4
                        qsMax = 90
                    Case 5
                        qsMax = 200
                    Case 6
                        qsMax = 170
                    Case 7
                        qsMax = 200
                End Select

            Case 3
                Select Case Categorie
                    Case 1
                        qsMax = 50
                    Case 2, 3
                        qsMax = 50
                    Case 4
                        qsMax = 50
                    Case 5
                        qsMax = 50
                    Case 6
                        qsMax = 90
                End Select

            Case 4
                Select Case Categorie
                    Case 1
                        qsMax = 90
                    Case 2, 3
                        qsMax = 90
                    Case 4
                        qsMax = 90
                    Case 5
                        qsMax = 170
                    Case 6
                        qsMax = 170
                End Select

            Case 5
                Select Case Categorie
                    Case 1
                        qsMax = 90
                    Case 2
                        qsMax = 90
                End Select

            Case 6
                Select Case Categorie
                    Case 1
                        qsMax = 90
                    Case 2, 3
                        qsMax = 90
                    Case 4
                        qsMax = 170
                    Case 5
                        qsMax = 200
                    Case 6
                        qsMax = 200
                    Case 7
                        qsMax = 200
                End Select

            Case 7
                Select Case Categorie
                    Case 1
                        qsMax = 130
                    Case 2, 3
                        qsMax = 130
                    Case 4
                        qsMax = 200
                    Case 5
                        qsMax = 170
                    Case 6
                        qsMax = 170
                End Select

            Case 8
                Select Case Categorie
                    Case 1
                        qsMax = 50
                    Case 2, 3
                        qsMax = 50
                    Case 4
                        qsMax = 90
                    Case 5
                        qsMax = 90
                    Case 6
                        qsMax = 90
                End Select

            Case 9
                Select Case Categorie
                    Case 1
                        qsMax = 130
                    Case 2, 3
                        qsMax = 130
                    Case 4
                        qsMax = 130
                    Case 5
                        qsMax = 90
                    Case 6
                        qsMax = 90
                End Select

            Case 10
                Select Case Categorie
                    Case 1
                        qsMax = 170
                    Case 2, 3
                        qsMax = 170
                    Case 4
                        qsMax = 260
                    Case 5
                        qsMax = 200
                    Case 6
                        qsMax = 200
                End Select

            Case 11
                Select Case Categorie
                    Case 1
                        qsMax = 90
                    Case 2, 3
                        qsMax = 90
                    Case 4
                        qsMax = 130
                    Case 5
                        qsMax = 260
                    Case 6
                        qsMax = 200
                End Select

            Case 12
                Select Case Categorie
                    Case 1
                        qsMax = 90
                    Case 2, 3
                        qsMax = 90
                    Case 4
                        qsMax = 90
                    Case 5
                        qsMax = 50
                    Case 6
                        qsMax = 90
                End Select

            Case 13
                Select Case Categorie
                    Case 1
                        qsMax = 90
                    Case 2, 3
                        qsMax = 90
                    Case 4
                        qsMax = 50
                    Case 5
                        qsMax = 50
                    Case 6
                        qsMax = 90
                    Case 7
                        qsMax = 90
                End Select

            Case 14
                Select Case Categorie
                    Case 1
                        qsMax = 90
                    Case 2, 3
                        qsMax = 90
                    Case 4
                        qsMax = 130
                    Case 5
                        qsMax = 50
                    Case 6
                        qsMax = 90
                    Case 7
                        qsMax = 90
                End Select

            Case 15
                Select Case Categorie
                    Case 1
                        qsMax = 200
                    Case 2, 3
                        qsMax = 200
                    Case 4
                        qsMax = 380
                    Case 5
                        qsMax = 320
                    Case 6
                        qsMax = 320
                    Case 7
                        qsMax = 320
                End Select

            Case 16
                Select Case Categorie
                    Case 1
                        qsMax = 90
                    Case 2, 3
                        qsMax = 90
                    Case 4
                        qsMax = 50
                    Case 5
                        qsMax = 50
                    Case 6
                        qsMax = 90
                    Case 7
                        qsMax = 90
                End Select

            ' Pile categories 19 and 20 follow 16 directly. Categories 17 and 18 have no branch,
            ' so every Categorie under them keeps the sentinel.
            Case 19
                Select Case Categorie
                    Case 1
                        qsMax = 200
                    Case 2, 3
                        qsMax = 200
                    Case 4
                        qsMax = 380
                    Case 5
                        qsMax = 320
                    Case 6
                        qsMax = 320
                    Case 7
                        qsMax = 320
                End Select

            Case 20
                Select Case Categorie
                    Case 1
                        qsMax = 200
                    Case 2, 3
                        qsMax = 200
                    Case 4
                        qsMax = 440
                    Case 5
                        qsMax = 440
                    Case 6
                        qsMax = 440
                    Case 7
                        qsMax = 500
                End Select
        End Select

        ' No table entry was found, so qs is forced to 0 and no shaft friction is counted. qsMax
        ' is reset to 0 only when Categorie is 0. For any other unmatched Categorie, qsMax stays
        ' at 1000 and is not converted to MPa.
        If qsMax = 1000 Then
            qs = 0
            If Categorie = 0 Then     'Configuration dans la cellule vide du tableau des catégories
                qsMax = 0
            End If
        Else

            'Val Max des frottements axiaux unitaires (Tableau G.5.2.3) qsMax transfo en Mpa pour comparaison
            qsMax = qsMax / 1000

            ' Only an upper cap is applied. A qs at or below qsMax passes through unchanged.
            If qs > qsMax Then
                qs = qsMax
            End If
        End If
    End Sub

#Region "Portance Pieux à partir des essais pénétrométriques"

    'Calcul des surfaces de portance d'un pieu à partir d'essais pénétrométriques.
    Public Sub Calcul_Pieu_Portance_ModeleTerrain_Penetrometrique(ByRef rtf As RtfAnsiTextWriter, ByRef Verif As Boolean)

        ' Rb and Rs are the ground model's tip and shaft resistances, with Rb reported in MN. ʃqs
        ' receives the integral of qs from the Rs step. Rbk and Rsk are filled by
        ' Portance_Modele_de_Terrain and then handed to Effet_de_Groupe.
        Dim Rb As Double
        Dim ʃqs As Double
        Dim Rs As Double
        Dim Rbk As Double
        Dim Rsk As Double
        Dim kcMax As Double
        Dim DefB As Double
        Dim chaine As String = String.Empty
        Dim avert As Boolean = 0

        ' Section counter for the report headings: the tip section is numbered 2 and the shaft
        ' section 3. The counter is then passed to the later steps, and the warnings heading adds
        ' one to whatever value it holds at that point.
        Dim PhaseCalcul As Integer = 2

        ' Each report block is wrapped in a WriteStartGroup/WriteEndGroup pair, and the pairs must
        ' stay balanced. Bold, underline and subscript switched on inside a block are switched
        ' back off before the block ends.
        rtf.WriteStartGroup()
        rtf.NewParagraph()
        rtf.FontSize = 12
        rtf.NewLine()
        rtf.Bold = True
        rtf.Underline = True
        rtf.WriteString(PhaseCalcul.ToString("#0") & " - Calcul de la résistance de pointe Rb pour le Modèle de terrain")
        rtf.FontSize = 9
        rtf.Bold = False
        rtf.Underline = False
        rtf.NewLine()
        rtf.NewLine()

        ' This flag changes only the wording written here. The Rb calculation below is called
        ' whether it is set or not.
        If General.Pieux.AucuneResistancedePointe Then
            rtf.WriteString("Valeur du facteur de portance Kc  = 0  -  Pas de calcul de résistance de pointe pour les micropieux")
            rtf.NewLine()
            rtf.WriteString("Valeur de la résistance de pointe Rb : 0 MN  -  Aucune résistance de pointe pour les micropieux, uniquement une résistance par frottement (voir ci-dessous).")
            rtf.NewLine()
        Else
            rtf.WriteString("Le calcul de la valeur de la résistance à la pénétration équivalente q")
            ' Subscript is turned on only for "ce", so the report shows q with the subscript ce.
            ' It is turned off again before the rest of the sentence is written.
            rtf.Subscript = True
            rtf.WriteString("ce")
            rtf.Subscript = False
            rtf.WriteString(" est réalisé suivant l'équation G.4.2.3 de l'annexe G de la NF P94-262 - 2013")
            rtf.NewLine()
            rtf.WriteString("Fiche du pieu D : " & General.Pieux.D.ToString("#0.00") & " m (= longueur enterrée du pieu).")
            rtf.NewLine()
            rtf.WriteString("Hauteur d'encastrement du pieu dans la couche porteuse : " & General.Pieux.Hencastr.ToString("#0.00") & " m.")
            rtf.NewLine()
        End If
        rtf.WriteEndGroup()

        '********************************************************************************
        Dim CSnote1 As Boolean = 1
        ' These variables start at 0 and are set by the Rb calculation, which is called with index
        ' 0 for the single ground model. The Rb table then reads the same variables and labels the
        ' result as test 1.
        Dim a As Double
        Dim b As Double
        Dim Db As Double
        Dim D3a As Double
        Dim qc_dz As Double
        ' Under Option Strict Off, As Boolean = 1 gives True. CSnote1 and CSHd start as True before the Rb
        ' calculation.
        Dim CSHd As Boolean = 1
        Dim qce As Double
        Dim hD As Double
        Dim qc_dzk As Double
        Dim Def As Double
        ' Kc is left by the Rb step. The Rb table also receives the product Kc * qce as its own
        ' argument; for example, Kc 0.45 and qce 8 give 3.6.
        Dim Kc As Double

        ' The values set here are read afterwards: the Rb table uses them, and the block group
        ' effect uses Def and qce. This call must therefore come first.
        Pieu_Portance_EssaisPenetrometriques_PieuModele_Rb(0, Rb, rtf, Verif, a, b, Db, D3a, qc_dz, qce, CSnote1, hD, qc_dzk, Def, DefB, CSHd, kcMax, Kc)

        'Tableau de calcul de Rb pour chaque essai (sauf pour micropieux BAO, PP, HB)
        Tableaux_Rb_Penetro(1, General.Pieux.Hencastr, a, b, Db, D3a, qc_dz, qce, CSnote1, hD, qc_dzk, Def, CSHd, DefB, kcMax, Kc, Kc * qce, Rb, rtf)

        '********************************************************************************
        rtf.WriteStartGroup()
        rtf.NewParagraph()
        ' The shaft friction section takes the next phase number, which is 3 when the counter
        ' started at 2.
        PhaseCalcul = PhaseCalcul + 1
        rtf.FontSize = 12
        rtf.Bold = True
        rtf.Underline = True

        rtf.WriteString(PhaseCalcul.ToString("#0") & " - Calcul de la résistance de frottement axial Rs pour le Modèle de terrain")
        rtf.FontSize = 10
        rtf.Bold = False
        rtf.NewLine()
        rtf.NewLine()
        '---------------------------------------------------------------------------------------------------------------------
        rtf.WriteString(PhaseCalcul.ToString("#0") & " - 1  Calcul de qs(z) pour toutes les valeurs mesurées de la résistance à la pénétration q")
        rtf.Subscript = True
        rtf.WriteString("c")
        rtf.Subscript = False
        rtf.WriteString(" sur le Modèle de terrain.")
        rtf.FontSize = 9
        rtf.Underline = False
        rtf.NewLine()
        rtf.NewLine()
        rtf.WriteString("Les valeurs de α pieu_sol sont établies conformément au tableau G.5.2.1 de la NF P94-262.")
        rtf.NewLine()
        rtf.WriteString("Les valeurs des coefficients a, b et c sont établies conformément au tableau G.5.2.2 de la NF P94-262.")
        rtf.NewLine()
        rtf.WriteString("Les valeurs de qsMax sont établies conformément au tableau G.5.2.3 de la NF P94-262.")
        rtf.NewLine()
        rtf.Bold = True
        rtf.Underline = True
        rtf.WriteString("Rappel:")
        rtf.Bold = False
        rtf.Underline = False
        rtf.NewLine()
        ' These two lines are explanatory text only. No value is limited at this point.
        rtf.WriteString("    - si qs > qsMax alors La valeur de qs est limitée à qsmax.")
        rtf.NewLine()
        rtf.WriteString("    - si qs < qsMax alors La valeur initiale de qs est conservée.")
        rtf.NewLine()
        rtf.WriteEndGroup()

        ' The Rs left by this call is the value passed to Tableaux_Rs_Penetro and
        ' Portance_Modele_de_Terrain.
        Pieu_Portance_EssaisPenetrometriques_PieuModele_Rs(0, ʃqs, Rs, rtf, Verif)

        rtf.WriteStartGroup()
        rtf.NewParagraph()
        ' Subsection 2 reports D and the shaft perimeter Ps, the quantities the integral of qs is
        ' taken over.
        rtf.FontSize = 10
        rtf.Underline = True
        rtf.WriteString(PhaseCalcul.ToString("#0") & " - 2  Calcul de l'intégration de qs(z) sur la longueur de fondation D")
        rtf.FontSize = 9
        rtf.Underline = False
        rtf.NewLine()
        rtf.NewLine()
        rtf.WriteString("Valeur de D, longueur de la fondation contenue dans le terrain, D = " & General.Pieux.D.ToString("#0.00") & " m.")
        rtf.NewLine()
        rtf.WriteString("Valeur de Ps, périmètre du fût du pieu, Ps = " & General.Pieux.Ps.ToString("#0.000") & " ml.")
        rtf.NewLine()

        'Pieux de grande longueur (plus de 25 m) de type FS, FB, FSR, FBR et PU
        If General.Pieux.D > 25 Then
            ' This applies only above 25 m, since the test is strictly greater, so a pile of
            ' exactly 25.00 m does not qualify. For D = 32 m the text reports the reduction over
            ' the first 7.00 m. The block only reports and changes no friction value: with
            ' AbattementGrandeLongueur set it writes the 50% reduction line, otherwise it adds a
            ' warning.
            If General.Pieux.Abreviation = "FS" OrElse
                    General.Pieux.Abreviation = "FB" OrElse
                    General.Pieux.Abreviation = "FSR" OrElse
                    General.Pieux.Abreviation = "FBR" OrElse General.Pieux.Abreviation = "PU" Then

                If General.Pieux.AbattementGrandeLongueur Then
                    rtf.WriteString("Application d'un coefficient d'abattement de 50% sur les valeurs de frottements pour les premiers " & (General.Pieux.D - 25).ToString("#0.00") & " m du pieu suivant la clause G.5.2(6).")
                    rtf.NewLine()
                Else
                    chaine = "Application de la clause des pieux de grande longueur: Pieu de type " & General.Pieux.Abreviation &
                        " et longueur du pieu excédant les 25 m, aucun coefficient d'abattement n'a été appliqué."
                    ' The warning goes into the shared General.Aff.msg_Avertiss list, which is
                    ' printed in the final Avertissements section. It therefore has to be added
                    ' before that section is written.
                    General.Aff.msg_Avertiss.Add(chaine)
                End If
            End If
        End If

        'Réduction des valeurs sur pieux BAO suivant vibrofonçage ou battage.
        If General.Pieux.Abreviation = "BAO" OrElse
            General.Pieux.Abreviation = "HB" OrElse
            General.Pieux.Abreviation = "PP" Then
            ' The ElseIf compares the flag with 0, which under Option Strict Off matches a False
            ' Boolean. For a Boolean flag, exactly one of the two lines is written for BAO, HB and
            ' PP piles.
            If General.Pieux.Vibrofoncage = True Then
                rtf.WriteString("Application de la clause du vibrofonçage pour les pieux de type BAO, HB et PP: réduction de 30% de la valeur de qs")
                rtf.NewLine()
            ElseIf General.Pieux.Vibrofoncage = 0 Then
                rtf.WriteString("Mise en oeuvre des pieux de type BAO, HB et PP par battage: aucune réduction de la valeur de qs (clause tableau G.5.2.1(#)).")
                rtf.NewLine()
            End If
        End If
        rtf.WriteEndGroup()

        ' Scalar ʃqs and Rs with Nothing arrays select the ground-model form of the table.
        Tableaux_Rs_Penetro(rtf, Nothing, Nothing, ʃqs, Rs)

        ' Rbk and Rsk come out of this call and are needed by the group effect below, so this
        ' call must come first.
        Portance_Modele_de_Terrain(PhaseCalcul, 2, Rb, Rs, Rbk, Rsk, rtf)


        'Effet de groupe pieu-pieu
        If General.Pieux.EffetGroupe Then
            ' The block group effect below gets the model's Def and qce from the Rb step, with no
            ' per-sounding arrays.
            Effet_de_Groupe(PhaseCalcul, Rbk, Rsk, rtf)

            'Effet de groupe pieu-pieu pour des pieux sous bloc
            Effet_de_Groupe_Bloc(PhaseCalcul, rtf, Def, qce, Nothing, Nothing)

        End If

        'Evaluation du tassement
        If General.Pieux.Tassement Then
            ' Settlement is evaluated only when General.Pieux.Tassement is set. It runs after the
            ' group effects and receives the same phase counter.
            Evaluation_tassement(PhaseCalcul, rtf)
        End If

        rtf.WriteStartGroup()
        rtf.NewParagraph()
        rtf.FontSize = 12
        rtf.Bold = True
        PhaseCalcul = PhaseCalcul + 1
        rtf.Underline = True
        ' The "#" format prints a positive phase number with the same digits as "#0".
        rtf.WriteString(PhaseCalcul.ToString("#") & " - Avertissements")
        rtf.Bold = False
        rtf.Underline = False
        rtf.FontSize = 9
        rtf.NewLine()
        rtf.NewLine()

        ' Prints every entry the shared warnings list holds at this point, including any added
        ' above for long piles. An empty list prints "Aucun avertissement." instead. The list is
        ' read here but not cleared.
        If General.Aff.msg_Avertiss.Count > 0 Then
            For pp As Integer = 0 To (General.Aff.msg_Avertiss.Count - 1)
                rtf.WriteString(General.Aff.msg_Avertiss(pp).ToString())
                rtf.NewLine()
            Next
        Else
            rtf.WriteString("Aucun avertissement.")
            rtf.NewLine()
        End If
        rtf.WriteEndGroup()
    End Sub

    'Calcul des surfaces de portance d'un pieu à partir d'essais pénétrométriques.
    Public Sub Calcul_Pieu_Portance_PieuModele_Penetrometrique(ByRef rtf As RtfAnsiTextWriter, ByRef Verif As Boolean)

        ' A VB array bound is the upper index, so Rb and the four per-sounding arrays each have
        ' Count + 1 slots. The loops fill indexes 0 to Count - 1, and the last slot stays 0. Rb
        ' and Rs_Sondages are passed whole to Portance_Pieu_Modele.
        Dim Rb(General.SondagePenetro.Count) As Double
        Dim Rbk As Double
        Dim Rsk As Double
        Dim Def_Sondages(General.SondagePenetro.Count) As Double
        Dim ʃqs_Sondages(General.SondagePenetro.Count) As Double
        Dim Rs_Sondages(General.SondagePenetro.Count) As Double
        Dim qce_Sondages(General.SondagePenetro.Count) As Double
        Dim i As Integer
        Dim chaine As String = String.Empty
        Dim avert As Boolean = 0

        Dim PhaseCalcul As Integer = 2
        ' Local reference to the shared sounding list, used for the loop bounds and counts. The
        ' singular/plural headings still read General.SondagePenetro directly.
        Dim sondages As List(Of clsSondagePenetrometrique) = General.SondagePenetro

        rtf.WriteStartGroup()
        rtf.NewParagraph()
        rtf.FontSize = 12
        rtf.NewLine()
        rtf.Bold = True
        rtf.Underline = True

        ' A single sounding gets singular wording; any other count, including 0, uses the plural
        ' form with the count. With no sounding, both loops below do nothing and every array holds
        ' only zeros.
        If General.SondagePenetro.Count = 1 Then
            rtf.WriteString(PhaseCalcul.ToString("#0") & " - Calcul de la résistance de pointe Rb pour le sondage unique")
        Else
            rtf.WriteString(PhaseCalcul.ToString("#0") & " - Calcul de la résistance de pointe Rb pour les " & sondages.Count.ToString("#0") & " sondages")
        End If
        rtf.FontSize = 9
        rtf.Bold = False
        rtf.Underline = False

        rtf.NewLine()
        rtf.NewLine()

        ' Here the micropile text requires a pile category above 16 in addition to
        ' AucuneResistancedePointe, a stricter condition than in the ground-model report. Either
        ' way, the Rb loop below still runs for every sounding.
        If General.Pieux.Categorie > 16 AndAlso General.Pieux.AucuneResistancedePointe Then
            rtf.WriteString("Valeur du facteur de portance Kc  = 0  -  Pas de calcul de résistance de pointe pour les micropieux")
            rtf.NewLine()
            rtf.WriteString("Valeur de la résistance de pointe Rb : 0 MN  -  Aucune résistance de pointe pour les micropieux, uniquement une résistance par frottement (voir ci-dessous).")
            rtf.NewLine()
        Else
            rtf.WriteString("Le calcul de la valeur de la résistance à la pénétration équivalente q")
            rtf.Subscript = True
            rtf.WriteString("ce")
            rtf.Subscript = False
            rtf.WriteString(" est réalisé suivant l'équation G.4.2.3 de l'annexe G de la NF P94-262 - 2013")
            rtf.NewLine()
            rtf.WriteString("Fiche du pieu D : " & General.Pieux.D.ToString("#0.00") & " m (= longueur enterrée du pieu).")
            rtf.NewLine()
            rtf.WriteString("Hauteur d'encastrement du pieu dans la couche porteuse : " & General.Pieux.Hencastr.ToString("#0.00") & " m.")
            rtf.NewLine()
        End If
        rtf.WriteEndGroup()

        '******************************************************************************

        Dim a As Double
        ' These Rb outputs are shared by all soundings and overwritten on each pass. Only Rb, Def
        ' and qce are kept per sounding, so any other value read after the loop belongs to the
        ' last sounding.
        Dim b As Double
        Dim Db As Double
        Dim D3a As Double
        Dim qc_dz As Double
        Dim qce As Double
        Dim hD As Double
        Dim qc_dzk As Double
        Dim Def As Double
        Dim DefB As Double
        Dim kcMax As Double
        Dim Kc As Double


        ' Soundings are processed in list order. Index i addresses the sounding and its array
        ' slots, and the Rb table is labelled i + 1, so the first sounding appears as test 1.
        For i = 0 To sondages.Count - 1
            ' Because CSnote1 and CSHd are declared inside the loop with an initializer, they are reset to
            ' True for every sounding. The other Rb outputs declared above the loop keep the
            ' previous sounding's values when they enter the next call.
            Dim CSnote1 As Boolean = 1
            Dim CSHd As Boolean = 1

            ' The sounding index i is passed in, and the tip resistance comes back in Rb(i).
            Pieu_Portance_EssaisPenetrometriques_PieuModele_Rb(i, Rb(i), rtf, Verif, a, b, Db, D3a, qc_dz, qce, CSnote1,
                                                               hD, qc_dzk, Def, DefB, CSHd, kcMax, Kc)
            ' Def and qce are overwritten by the next sounding, so they are saved per sounding here
            ' for the block group effect.
            Def_Sondages(i) = Def
            qce_Sondages(i) = qce

            'Tableau de calcul de Rb pour chaque essai (sauf pour micropieux BAO, PP, HB)
            Tableaux_Rb_Penetro(i + 1, General.Pieux.Hencastr, a, b, Db, D3a, qc_dz, qce, CSnote1, hD, qc_dzk, Def, CSHd, DefB,
                                kcMax, Kc, Kc * qce, Rb(i), rtf)

        Next



        '******************************************************************************
        rtf.WriteStartGroup()
        rtf.NewParagraph()
        PhaseCalcul = PhaseCalcul + 1
        rtf.FontSize = 12
        rtf.Bold = True
        rtf.Underline = True
        ' The shaft section heading uses the same singular/plural rule as the tip heading.
        If General.SondagePenetro.Count = 1 Then
            rtf.WriteString(PhaseCalcul.ToString("#0") & " - Calcul de la résistance de frottement axial Rs pour le sondage unique")
        Else
            rtf.WriteString(PhaseCalcul.ToString("#0") & " - Calcul de la résistance de frottement axial Rs pour les " & sondages.Count.ToString("#0") & " sondages")
        End If

        rtf.FontSize = 10
        rtf.Bold = False
        rtf.NewLine()
        rtf.NewLine()
        '---------------------------------------------------------------------------------------------------------------------
        rtf.WriteString(PhaseCalcul.ToString("#0") & " - 1  Calcul de qs(z) pour toutes les valeurs mesurées de la résistance à la pénétration q")
        rtf.Subscript = True
        rtf.WriteString("c")
        rtf.Subscript = False
        If General.SondagePenetro.Count = 1 Then
            rtf.WriteString(" sur le sondage unique")
        Else
            rtf.WriteString(" sur les " & sondages.Count.ToString("#0") & " sondages.")
        End If
        rtf.FontSize = 9
        rtf.Underline = False
        rtf.NewLine()
        rtf.NewLine()
        rtf.WriteString("Les valeurs de α pieu_sol sont établies conformément au tableau G.5.2.1 de la NF P94-262.")
        rtf.NewLine()
        rtf.WriteString("Les valeurs des coefficients a, b et c sont établies conformément au tableau G.5.2.2 de la NF P94-262.")
        rtf.NewLine()
        rtf.WriteString("Les valeurs de qsMax sont établies conformément au tableau G.5.2.3 de la NF P94-262.")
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

        ' This second pass over the soundings runs only after all Rb tables are written. Each
        ' sounding gets a bold "Sondage n°" label, numbered from 1, before its qs calculation is
        ' written.
        For i = 0 To sondages.Count - 1
            rtf.WriteStartGroup()
            rtf.FontSize = 12
            ' The size is set to 12 and then straight to 9, so the label is written at 9.
            rtf.FontSize = 9
            rtf.Bold = True
            rtf.WriteString("Sondage n°" & (i + 1).ToString("#0") & " : ")
            rtf.Bold = False
            rtf.NewLine()
            rtf.WriteEndGroup()

            ' Each sounding's ʃqs and Rs go into their own slot, read later by the table and the
            ' bearing capacity step.
            Pieu_Portance_EssaisPenetrometriques_PieuModele_Rs(i, ʃqs_Sondages(i), Rs_Sondages(i), rtf, Verif)

        Next

        rtf.WriteStartGroup()
        rtf.NewParagraph()
        rtf.FontSize = 10
        rtf.Underline = True
        rtf.WriteString(PhaseCalcul.ToString("#0") & " - 2  Calcul de l'intégration de qs(z) sur la longueur de fondation D")
        rtf.FontSize = 9
        rtf.Underline = False
        rtf.NewLine()
        rtf.NewLine()
        rtf.WriteString("Valeur de D, longueur de la fondation contenue dans le terrain, D = " & General.Pieux.D.ToString("#0.00") & " m.")
        rtf.NewLine()
        rtf.WriteString("Valeur de Ps, périmètre du fût du pieu, Ps = " & General.Pieux.Ps.ToString("#0.000") & " ml.")
        rtf.NewLine()

        'Pieux de grande longueur (plus de 25 m) de type FS, FB, FSR, FBR et PU
        If General.Pieux.D > 25 Then
            ' Same long-pile reporting as in the ground-model report: a text line when the
            ' reduction is enabled, otherwise a warning added to the shared list for the final
            ' section.
            If General.Pieux.Abreviation = "FS" OrElse
                    General.Pieux.Abreviation = "FB" OrElse
                    General.Pieux.Abreviation = "FSR" OrElse
                    General.Pieux.Abreviation = "FBR" OrElse General.Pieux.Abreviation = "PU" Then
                If General.Pieux.AbattementGrandeLongueur Then
                    rtf.WriteString("Application d'un coefficient d'abattement de 50% sur les valeurs de frottements pour les premiers " & (General.Pieux.D - 25).ToString("#0.00") & " m du pieu suivant la clause G.5.2(6).")
                    rtf.NewLine()
                Else
                    chaine = "Application de la clause des pieux de grande longueur: Pieu de type " & General.Pieux.Abreviation &
                        " et longueur du pieu excédant les 25 m, aucun coefficient d'abattement n'a été appliqué."
                    General.Aff.msg_Avertiss.Add(chaine)
                End If
            End If
        End If

        'Réduction des valeurs sur pieux BAO, HB, PP suivant vibrofonçage ou battage.
        If General.Pieux.Abreviation = "BAO" OrElse
            General.Pieux.Abreviation = "HB" OrElse
            General.Pieux.Abreviation = "PP" Then
            ' The second branch tests Not Vibrofoncage rather than comparing with 0. The two
            ' branches cover both states of the flag.
            If General.Pieux.Vibrofoncage Then
                rtf.WriteString("Application de la clause du vibrofonçage pour les pieux de type BAO, HB et PP: réduction de 30% de la valeur de qs")
                rtf.NewLine()
            ElseIf Not General.Pieux.Vibrofoncage Then
                rtf.WriteString("Mise en oeuvre des pieux de type BAO, HB et PP par battage: aucune réduction de la valeur de qs (clause tableau G.5.2.1(#)).")
                rtf.NewLine()
            End If
        End If
        rtf.WriteEndGroup()

        ' Passing the per-sounding arrays with zero scalars selects the per-sounding table. The
        ' ground-model report passes Nothing arrays with scalar ʃqs and Rs instead.
        Tableaux_Rs_Penetro(rtf, ʃqs_Sondages, Rs_Sondages, 0, 0)
        ' This clears only the local reference: General.SondagePenetro still holds the list, and
        ' sondages must not be used after this line.
        sondages = Nothing

        ' Rbk and Rsk come out of this call and are needed by the group effect below, so this
        ' call must come first. ʃqs_Sondages is only used by the table above.
        Call Portance_Pieu_Modele(PhaseCalcul, 2, Rb, Rs_Sondages, Rbk, Rsk, rtf)

        'Effet de groupe pieu-pieu
        If General.Pieux.EffetGroupe Then
            ' The block group effect gets the per-sounding Def and qce arrays collected in the Rb
            ' loop, with zero scalars.
            Call Effet_de_Groupe(PhaseCalcul, Rbk, Rsk, rtf)

            'Effet de groupe pieu-pieu pour des pieux sous bloc
            Call Effet_de_Groupe_Bloc(PhaseCalcul, rtf, 0, 0, Def_Sondages, qce_Sondages)

        End If

        'Evaluation du tassement
        If General.Pieux.Tassement Then
            ' Settlement runs only when General.Pieux.Tassement is set, after the group effects,
            ' with the same phase counter.
            Evaluation_tassement(PhaseCalcul, rtf)
        End If

        rtf.WriteStartGroup()
        rtf.NewParagraph()
        rtf.FontSize = 12
        rtf.Bold = True
        PhaseCalcul = PhaseCalcul + 1
        rtf.Underline = True
        ' The warnings section always comes last, one phase number after whatever value the
        ' counter has reached.
        rtf.WriteString(PhaseCalcul.ToString("#") & " - Avertissements")
        rtf.Bold = False
        rtf.Underline = False
        rtf.FontSize = 9
        rtf.NewLine()
        rtf.NewLine()

        ' Same warnings output as the ground-model report: the shared list is read without being
        ' cleared, and an empty list gives "Aucun avertissement."
        If General.Aff.msg_Avertiss.Count > 0 Then
            For pp As Integer = 0 To (General.Aff.msg_Avertiss.Count - 1)
                rtf.WriteString(General.Aff.msg_Avertiss(pp).ToString())
                rtf.NewLine()
            Next
        Else
            rtf.WriteString("Aucun avertissement.")
            rtf.NewLine()
        End If
        rtf.WriteEndGroup()
    End Sub

#End Region

End Module
