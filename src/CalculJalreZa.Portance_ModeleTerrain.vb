' Writes the pile bearing-capacity sections of an RTF report, computed with the ground-model
' approach. Portance_Modele_de_Terrain drives the flow. It raises the chapter counter i_chap once
' per heading. It then dispatches on Type_Essai to a routine that fills γrd1. Rb and Rs are
' divided by γrd1·γrd2 to return Rbk and Rsk by reference, and these feed the ULS and SLS design
' resistances. Every routine reads shared settings from General, writes into the same
' RtfAnsiTextWriter and wraps its output in matching start and end groups. Tableaux_Rs_Penetro
' prints the per-sounding shaft-friction table that goes with the penetrometer case.
Imports To_Rtf

Imports Outils


Partial Module CalculJalreZa

#Region "Portance"

    ''' <summary> Tableau des frottements (ʃqs et Rs) par sondage - Cas des sondages pénétromètres </summary>
    Private Sub Tableaux_Rs_Penetro(ByRef rtf As To_Rtf.RtfAnsiTextWriter,
                                    Optional ByVal ʃqs() As Double = Nothing, Optional ByVal Rs() As Double = Nothing,
                                    Optional ByVal ʃqsi As Double = Nothing, Optional ByVal Rsi As Double = Nothing)

        ' This group holds only the table and is closed after the last row; the legend gets its
        ' own group below.
        rtf.WriteStartGroup()
        rtf.FontSize = 12
        ' Only the last size set, 8, applies to the table text written next.
        rtf.FontSize = 8
        Dim Texte As String = String.Empty
        rtf.NewParagraph()
        ' Every cell is declared just before it is begun, with the same 800 and 10-twip paddings,
        ' so a layout change must be repeated in each DeclareCell call.
        rtf.BeginRow(70, 70, 70, 70, 70)
        rtf.DeclareCell(800, Mode:=RtfAnsiTextWriter.VerticalAlign.Center, LeftPaddingTwips:=10, RightPaddingTwips:=10, BottomPaddingTwips:=10, TopPaddingTwips:=10)
        rtf.BeginCell(True)
        rtf.WriteString("Sondages")
        rtf.EndCell()
        rtf.DeclareCell(800, Mode:=RtfAnsiTextWriter.VerticalAlign.Center, LeftPaddingTwips:=10, RightPaddingTwips:=10, BottomPaddingTwips:=10, TopPaddingTwips:=10)
        rtf.BeginCell(True)
        rtf.WriteString("ʃqs (MN/m)") : rtf.EndCell()
        rtf.DeclareCell(800, Mode:=RtfAnsiTextWriter.VerticalAlign.Center, LeftPaddingTwips:=10, RightPaddingTwips:=10, BottomPaddingTwips:=10, TopPaddingTwips:=10)
        rtf.BeginCell(True)
        rtf.WriteString("Rs (MN)") : rtf.EndCell()
        rtf.EndRow()

        ' ModeleCalcul 4 prints one row labelled P1 from the scalars ʃqsi and Rsi. ModeleCalcul 5
        ' prints one row per penetrometer sounding from the arrays. Any other value leaves only
        ' the header row. In case 5 the arrays must hold at least SondagePenetro.Count items.
        ' Scalars left at their default (Nothing for Double is 0) print as 0.000.
        Select Case General.Aff.ModeleCalcul
            Case 4
                rtf.BeginRow(70, 70, 70, 70, 70)
                rtf.DeclareCell(800, Mode:=RtfAnsiTextWriter.VerticalAlign.Center, LeftPaddingTwips:=10, RightPaddingTwips:=10, BottomPaddingTwips:=10, TopPaddingTwips:=10)
                rtf.BeginCell(True)
                rtf.WriteString("P1") : rtf.EndCell()
                rtf.DeclareCell(800, Mode:=RtfAnsiTextWriter.VerticalAlign.Center, LeftPaddingTwips:=10, RightPaddingTwips:=10, BottomPaddingTwips:=10, TopPaddingTwips:=10)
                rtf.BeginCell(True)
                ' The "#0.000" format keeps three decimals, e.g. 0.4567 prints as 0.457.
                rtf.WriteString(ʃqsi.ToString("#0.000")) : rtf.EndCell()
                rtf.DeclareCell(800, Mode:=RtfAnsiTextWriter.VerticalAlign.Center, LeftPaddingTwips:=10, RightPaddingTwips:=10, BottomPaddingTwips:=10, TopPaddingTwips:=10)
                rtf.BeginCell(True)
                rtf.WriteString(Rsi.ToString("#0.000")) : rtf.EndCell()
                rtf.EndRow()
            Case 5
                For i_sond As Integer = 0 To General.SondagePenetro.Count - 1
                    rtf.BeginRow(70, 70, 70, 70, 70)
                    rtf.DeclareCell(800, Mode:=RtfAnsiTextWriter.VerticalAlign.Center, LeftPaddingTwips:=10, RightPaddingTwips:=10, BottomPaddingTwips:=10, TopPaddingTwips:=10)
                    rtf.BeginCell(True)
                    ' Labels are 1-based: index 0 prints as P1 and index 2 as P3.
                    rtf.WriteString("P" & (i_sond + 1).ToString("#0")) : rtf.EndCell()
                    rtf.DeclareCell(800, Mode:=RtfAnsiTextWriter.VerticalAlign.Center, LeftPaddingTwips:=10, RightPaddingTwips:=10, BottomPaddingTwips:=10, TopPaddingTwips:=10)
                    rtf.BeginCell(True)
                    rtf.WriteString(ʃqs(i_sond).ToString("#0.000")) : rtf.EndCell()
                    rtf.DeclareCell(800, Mode:=RtfAnsiTextWriter.VerticalAlign.Center, LeftPaddingTwips:=10, RightPaddingTwips:=10, BottomPaddingTwips:=10, TopPaddingTwips:=10)
                    rtf.BeginCell(True)
                    rtf.WriteString(Rs(i_sond).ToString("#0.000")) : rtf.EndCell()
                    rtf.EndRow()
                Next
        End Select

        rtf.WriteEndGroup()

        'Légendes
        rtf.WriteStartGroup()
        ' The legend is written at size 9 after a fresh paragraph, so it sits below the table
        ' rather than inside it.
        rtf.NewParagraph()
        rtf.FontSize = 12
        rtf.FontSize = 9
        rtf.WriteString("Avec les définitions suivantes:")
        rtf.NewLine()
        ' D is printed with two decimals, e.g. 12.3 shows as 12.30.
        rtf.WriteString("  - ʃqs = Valeur de l'intégration ʃqs déterminée sur les tronçons, de 0 m à D (= " & General.Pieux.D.ToString("#0.00") & " m), en MN/m.")
        rtf.NewLine()
        rtf.WriteString("  - Rs = Valeur de la résistance de frottement axial du pieu suivant équation G.5.1.")
        rtf.NewLine()
        rtf.WriteEndGroup()
    End Sub

    ''' <summary> Détermination du coeff. de modèle γrd1 </summary>
    Private Sub Determination_γrd1_Penetro(ByRef γrd1 As Double, ByRef rtf As To_Rtf.RtfAnsiTextWriter)

        ' γrd1 is returned by reference to the caller. If the category matches no Case, nothing is
        ' written and γrd1 keeps its incoming value.
        rtf.WriteStartGroup()
        rtf.FontSize = 12
        rtf.FontSize = 9
        Select Case General.Pieux.Categorie
            ' For these categories γrd1 is 1.18, except when AncragePenetro is 4, which gives
            ' 1.45.
            Case 1 To 9, 11 To 14, 16
                Select Case General.Pieux.AncragePenetro
                    Case Is <> 4
                        γrd1 = 1.18
                        rtf.WriteString(" ► γrd1 : Pieux de catégorie " & General.Pieux.Categorie.ToString("#0") &
                                    " et ancrés dans un sol autre que la craie - γrd1 = " & γrd1.ToString("#0.00"))
                        rtf.NewLine()
                    Case 4
                        γrd1 = 1.45
                        rtf.WriteString(" ► γrd1 : Pieux de catégorie " & General.Pieux.Categorie.ToString("#0") &
                                        " et ancrage dans la craie - γrd1 = " & γrd1.ToString("#0.00"))
                        rtf.NewLine()
                End Select
            ' Here the anchorage code picks both a label and γrd1. Codes 2, 3 and 6 give 1.45, and
            ' codes 1, 4 and 5 give 2.0. Any other code leaves the label empty and γrd1 unchanged,
            ' yet the line is still written.
            Case 10, 15, 17 To 20 'Pieux ne concernant pas cet article: Règle Pieux ancrés - Art. 11.1.3
                Dim Ancrage As String = String.Empty
                Select Case General.Pieux.AncragePenetro
                    ' The label starts at the group default and is then overridden: 6 stays
                    ' "roches", while 3 becomes "Sable - Grave" with γrd1 = 1.45.
                    Case 2, 3, 6
                        Ancrage = "roches"
                        If General.Pieux.AncragePenetro = 2 Then Ancrage = "sols intermédiaires"
                        If General.Pieux.AncragePenetro = 3 Then Ancrage = "Sable - Grave"
                        γrd1 = 1.45
                    Case 1, 4, 5
                        ' 5 stays "marnes", 1 becomes "argiles" and 4 becomes "craies", all with
                        ' γrd1 = 2.0.
                        Ancrage = "marnes"
                        If General.Pieux.AncragePenetro = 1 Then Ancrage = "argiles"
                        If General.Pieux.AncragePenetro = 4 Then Ancrage = "craies"
                        γrd1 = 2.0
                End Select
                rtf.WriteString(" ► γrd1 : Pieux de catégorie " & General.Pieux.Categorie.ToString("#0") &
                                " ancré  dans les " & Ancrage & " - γrd1 = " & γrd1.ToString("#0.00"))
                rtf.NewLine()
        End Select
        rtf.WriteEndGroup()
    End Sub

    ''' <summary> Coefficients de modèle, valeurs caractéristiques et résistances de calcul de la portance d'un pieu </summary>
    Private Sub Portance_Modele_de_Terrain(ByRef i_chap As Integer, ByVal Type_Essai As Integer, ByVal Rb As Double, ByVal Rs As Double,
                                           ByRef Rbk As Double, ByRef Rsk As Double, ByRef rtf As To_Rtf.RtfAnsiTextWriter)

        'Déclaration des variables
        Dim Texte As String = String.Empty

        'Coefficients de modèle γrd1 et γrd2
        i_chap = i_chap + 1
        ' γrd1 starts at 0. If the chosen routine does not set it, the Double divisions below give
        ' Infinity, or NaN when the numerator is 0, instead of raising an exception.
        Dim γrd1 As Double
        rtf.WriteStartGroup()
        rtf.FontSize = 12
        rtf.FontSize = 9
        rtf.NewLine()
        rtf.FontSize = 12
        rtf.Bold = True
        rtf.Underline = True
        rtf.WriteString(i_chap.ToString("#0") & " - Détermination des coefficients de modèle γrd1 et γrd2")
        rtf.FontSize = 9
        rtf.Bold = False
        rtf.Underline = False
        rtf.NewLine()
        rtf.NewLine()
        rtf.WriteString("Les coefficients de modèle γrd1 et γrd2 sont établis suivant le tableau F.2.1 de l'annexe F de la NF P94-262.")
        rtf.NewLine()
        rtf.WriteEndGroup()
        ' Type_Essai 1 uses the pressuremeter routine and 2 the penetrometer one. Any other value
        ' shows an error box and returns early. The heading group is already closed by then, so
        ' nesting stays balanced. i_chap has been raised once, and Rbk and Rsk keep the values
        ' passed in.
        Select Case Type_Essai
            Case 1
                Determination_γrd1_Pressio(γrd1, rtf)
            Case 2
                Determination_γrd1_Penetro(γrd1, rtf)
            Case Else
                Texte = "Erreur logicielle - la variable type_essai n'a pas été définie à 1 ou 2 - Type_Essai = " & Type_Essai.ToString("#")
                MessageBox.Show(Texte, "Private Sub Portance_Mode_de_Terrain", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
        End Select

        '2ème coeff de modèle γrd2
        rtf.WriteStartGroup()
        rtf.FontSize = 12
        rtf.FontSize = 9
        ' γrd2 is fixed. With γrd1 = 1.18 the product is 1.298, printed as 1.298.
        Dim γrd2 As Double = 1.1
        rtf.WriteString(" ► γrd2 = " & γrd2.ToString("#0.00"))
        rtf.NewLine()
        rtf.WriteString(" ► valeur du produit γrd1.γrd2 = " & (γrd1 * γrd2).ToString("#0.000"))
        rtf.NewLine()

        'Valeurs de la résistance de pointres caractéristiques
        i_chap = i_chap + 1
        rtf.NewLine()
        rtf.FontSize = 12
        rtf.Bold = True
        rtf.Underline = True
        rtf.WriteString(i_chap.ToString("#0") & "  - Valeurs  caractéristiques de résistance de pointe Rbk et de résistance de frottement axial Rsk pour pieu isolé")
        rtf.Bold = False
        rtf.Underline = False
        rtf.NewLine()
        rtf.FontSize = 9
        rtf.NewLine()
        ' Rb = 2.0 and Rs = 3.0 with a product of 1.298 give Rbk ≈ 1.541 and Rsk ≈ 2.311. Both are
        ' handed back to the caller by reference.
        Rbk = Rb / (γrd1 * γrd2)
        Rsk = Rs / (γrd1 * γrd2)
        rtf.WriteString("      → Rbk = " & Rbk.ToString("#0.000") & " MN (valeur caractéristique de la résistance de pointe = Rb / (γrd1.γrd2) )")
        rtf.NewLine()
        rtf.WriteString("      → Rsk = " & Rsk.ToString("#0.000") & " MN (valeur caractéristique de résistance de frottement axial = Rs / (γrd1.γrd2) )")
        rtf.NewLine()

        'ELU et dimensionnement de la résistance du terrain
        Dim γb As Double
        Dim γs As Double
        Dim Rcd As Double

        'ELU et dimensionnement de la résistance du terrain
        i_chap = i_chap + 1
        rtf.NewLine()
        rtf.FontSize = 12
        rtf.Bold = True
        rtf.Underline = True
        rtf.WriteString(i_chap.ToString("#0") & "  - Dimensionnement de la capacité portante pour un pieu")
        rtf.Bold = False
        rtf.Underline = False
        rtf.NewLine()
        rtf.FontSize = 9
        rtf.NewLine()

        'ELU et dimensionnement de la résistance du terrain
        rtf.FontSize = 10
        rtf.Underline = True
        rtf.WriteString(i_chap.ToString("#0") & "  - 1 Charge et résistance de calcul à l'ELU GEO")
        rtf.Underline = False
        rtf.FontSize = 9
        rtf.NewLine()
        rtf.NewLine()
        rtf.WriteString("Les valeurs de portance limite se décomposent de la manière suivante: ")
        rtf.NewLine()

        rtf.WriteString("   ► ELU - Situation durable ou transitoire :")
        rtf.NewLine()
        ' The factors shown here are literal text, separate from the γb and γs variables set
        ' below, so a change must be made in both places.
        rtf.WriteString("      → Coefficient partiel pour la résistance de pointe γb = 1.1")
        rtf.NewLine()
        rtf.WriteString("      → Coefficient partiel pour la résistance de frottement axial pour un pieu en compression γs = 1.1")
        rtf.NewLine()
        γb = 1.1 : γs = 1.1 : Rcd = Rbk / γb + Rsk / γs
        rtf.WriteString("      → Résistance de calcul de la portance du terrain Rcd = ")
        rtf.Bold = True
        rtf.Underline = True
        rtf.WriteString(Rcd.ToString("#0.000"))
        rtf.Bold = False
        rtf.Underline = False
        rtf.WriteString(" MN.")
        rtf.NewLine()

        rtf.WriteString("   ► ELU - Situation accidentelle :")
        rtf.NewLine()
        rtf.WriteString("      → Coefficient partiel pour la résistance de pointe γb = 1.0")
        rtf.NewLine()
        rtf.WriteString("      → Coefficient partiel pour la résistance de frottement axial pour un pieu en compression γs = 1.0")
        rtf.NewLine()
        γb = 1.0 : γs = 1.0 : Rcd = Rbk / γb + Rsk / γs
        rtf.WriteString("      → Résistance de calcul de la portance du terrain Rcd = ")
        rtf.Bold = True
        rtf.Underline = True
        rtf.WriteString(Rcd.ToString("#0.000"))
        rtf.Bold = False
        rtf.Underline = False
        rtf.WriteString(" MN.")
        rtf.NewLine()

        rtf.WriteString("   ► ELU - Sismique :")
        rtf.NewLine()
        rtf.WriteString("      → Coefficient partiel γt = 1.1 (art. 1.(11)) soit γb = γs = 1.1")
        rtf.NewLine()
        γb = 1.1 : γs = 1.1 : Rcd = Rbk / γb + Rsk / γs
        rtf.WriteString("      → Résistance de calcul de la portance du terrain Rcd = ")
        rtf.Bold = True
        rtf.Underline = True
        rtf.WriteString(Rcd.ToString("#0.000"))
        rtf.Bold = False
        rtf.Underline = False
        rtf.WriteString(" MN.")
        rtf.NewLine()

        rtf.FontSize = 9
        rtf.NewLine()
        rtf.FontSize = 10
        rtf.Underline = True
        rtf.WriteString(i_chap.ToString("#0") & "  - 3 Charge et résistance de calcul à l'ELS GEO")
        rtf.Underline = False
        rtf.FontSize = 9
        rtf.NewLine()
        rtf.NewLine()
        rtf.WriteString("La valeur de calcul Fd transmise à l'ELS par le pieu au terrain doit rester inférieure à Rccrd, valeur de calcul de la charge de " &
                            "calcul de fluage à la compression, avec : ")
        rtf.NewLine()
        rtf.WriteString("  - ELS Caractéristique: Rccrd = Rccrk/γcrCar  avec")
        rtf.NewLine()
        rtf.WriteString("      →  Rccrk: valeur caractéristique de la résistance de fluage à la compression")
        rtf.NewLine()
        rtf.WriteString("      →  γcrCar: Facteur partiel à l'ELS caractéristique.")
        rtf.NewLine()
        rtf.WriteString("  - ELS Quasi-Permanent: Rccrd = Rccrk/γcrQP    avec")
        rtf.NewLine()
        rtf.WriteString("      →  Rccrk: valeur caractéristique de la résistance de fluage à la compression")
        rtf.NewLine()
        rtf.WriteString("      →  γcrQP: Facteur partiel à l'ELS Quasi-Permanent.")
        rtf.NewLine()
        rtf.WriteString("► calcul de Rccrk :")
        rtf.NewLine()
        rtf.WriteString("      → Rbk = " & Rbk.ToString("#0.000") & " MN (valeur caractéristique de la résistance de pointe)")
        rtf.NewLine()
        rtf.WriteString("      → Rsk = " & Rsk.ToString("#0.000") & " MN (valeur caractéristique de frottement axial)")
        rtf.NewLine()
        Dim Rccrk As Double
        ' Classes 1, 2 and 8 use 0.5·Rbk + 0.7·Rsk, and classes 3 to 7 use 0.7·Rbk + 0.7·Rsk. Any
        ' other class leaves Rccrk at 0, so both Rccrd values print as 0.000. With class 1, Rbk ≈
        ' 1.541 and Rsk ≈ 2.311, Rccrk ≈ 0.771 + 1.618 = 2.388.
        Select Case General.Pieux.Classe
            Case 1, 2, 8 'sans refoulement
                Rccrk = 0.5 * Rbk + 0.7 * Rsk
                rtf.WriteString("      → pieux sans refoulement du sol: valeur de Rccrk suivant équation 14.2.2.1 à partir des valeurs Rbk et Rsk.")
                rtf.NewLine()
            Case 3, 4, 5, 6, 7 'avec refoulement
                Rccrk = 0.7 * Rbk + 0.7 * Rsk
                rtf.WriteString("      → pieux avec refoulement du sol: valeur de Rccrk suivant équation 14.2.2.3 à partir des valeurs Rbk et Rsk.")
                rtf.NewLine()
        End Select
        Dim γcrCar As Double = 0.9
        Dim γcrQP As Double = 1.1
        ' Rccrd is Rccrk divided by the partial factor. With Rccrk ≈ 2.388, the characteristic
        ' case gives about 2.653, above Rccrk because γcrCar is below 1, and the quasi-permanent
        ' case gives about 2.171.
        Dim Rccrd_Car As Double = Rccrk / γcrCar
        Dim Rccrd_QP As Double = Rccrk / γcrQP
        rtf.WriteString("      → Rccrk = " & Rccrk.ToString("#0.000") & " MN.")
        rtf.NewLine()

        rtf.WriteString("► ELS Caractéristique :")
        rtf.NewLine()
        ' This factor and the one printed for the quasi-permanent case are literal text and must
        ' be kept in step with γcrCar and γcrQP.
        rtf.WriteString("      → Facteur partiel de résistance γcrCar = 0.9")
        rtf.NewLine()
        rtf.WriteString("      → Résistance de calcul de fluage à la compression du terrain Rccrd = ")
        rtf.Bold = True
        rtf.Underline = True
        rtf.WriteString(Rccrd_Car.ToString("#0.000"))
        rtf.Bold = False
        rtf.Underline = False
        rtf.WriteString(" MN (= Rccrk/γcrCar).")
        rtf.NewLine()
        rtf.WriteString("► ELS Quasi-Permanent :")
        rtf.NewLine()
        rtf.WriteString("      → Facteur partiel de résistance γcrQP = 1.1")
        rtf.NewLine()
        rtf.WriteString("      → Résistance de calcul de fluage à la compression du terrain Rccrd = ")
        rtf.Bold = True
        rtf.Underline = True
        rtf.WriteString(Rccrd_QP.ToString("#0.000"))
        rtf.Bold = False
        rtf.Underline = False
        rtf.WriteString(" MN (= Rccrk/γcrQP).")
        rtf.NewLine()

        rtf.NewLine()
        ' This closes the group opened before γrd2, which holds everything from γrd2 through the
        ' SLS results.
        rtf.WriteEndGroup()

    End Sub

#End Region

End Module
