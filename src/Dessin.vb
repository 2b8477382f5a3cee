' Draws a complete pressuremeter log onto the supplied Graphics surface. It has a three-box
' header, then side-by-side columns for depth, water level, lithology and the Em, Pf*, Pl* and
' Em/Pl* profiles. All data comes from the shared SondageModele and Aff objects. Aff.ModeleCalcul
' picks the source: 1 uses the per-layer values in SondageModele.Lithologie and 2 the point
' measurements in SondageModele.MesurePressio. Support picks one of three sets of pixel sizes. The
' steps run in a fixed order: scan for maxima, size and draw the header, resize for the body, draw
' column titles, depth scales and curves, then the column frames, with Origine_Y moved down as
' each band is finished.
Imports System.Drawing.Drawing2D

Module Dessin
    ' Dessin de la lithologie.
    Public Sub Dessin_Litho_Pressio(g As System.Drawing.Graphics, Support As Integer, largeur As Integer, Hauteur As Integer, Optional ByRef Verif As Boolean = True)

        ' Fonte is the small text for scale numbers, values and layer names. FonteTit is replaced
        ' in every Support case below, so its initial 12-point value only shows for Support values
        ' outside 1 to 3.
        Dim Fonte As New Font("Times New Roman", 8)
        Dim FonteTit As New Font("Times New Roman", 12)
        Dim FonteSousTitre As New Font("Times New Roman", 10)
        Dim PinceauNoir As New SolidBrush(Color.Black)
        Dim Stylo As New Pen(Color.Black, 1)
        Dim StyloRouge As New Pen(Color.Red, 1)
        Dim StyloEpais As New Pen(Color.Black, 1)
        Dim StyloPointille As New Pen(Color.Black, 1)
        ' The dotted pen draws the per-metre horizontal gridlines inside the four value columns.
        StyloPointille.DashStyle = DashStyle.Dot
        Dim size As SizeF
        Dim Libelle As String = String.Empty
        ' Origine_X and Origine_Y are the top-left corner of the band being drawn. Origine_Y moves
        ' down after the header and again after the column titles, so all depths are measured from
        ' the top of the data area.
        Dim Origine_X As Integer
        Dim Origine_Y As Integer
        Dim i As Integer
        ' These layout variables change meaning between the two Support switches. In the header,
        ' Largeur_Prof is the full header width, Largeur_Litho the header height and
        ' Largeur_Colonne_val one header box width. In the body they become the depth, lithology
        ' and value column widths.
        Dim Largeur_Prof As Integer
        Dim Largeur_Litho As Integer
        Dim Largeur_Colonne_val As Integer
        Dim Hauteur_Titre As Integer
        Dim Hauteur_Prof As Integer
        Dim Largeur_Indent As Integer
        Dim Largeur_Rupture As Integer
        Dim Rayon As Integer
        Dim Espace_Val As Single
        ' Pas is pixels per metre of depth. Pas_Em, Pas_Pf, Pas_Pl and Pas_Rap are pixels per unit
        ' of each plotted quantity, derived from the maxima below.
        Dim Pas As Double
        Dim Pas_Em As Double
        Dim Pas_Pf As Double
        Dim Pas_Pl As Double
        Dim Pas_Rap As Double
        ' These maxima, found in a single pass over the data, only scale the value columns so that
        ' the largest value reaches the right margin of its column.
        Dim Emax_max As Double
        Dim Pfmax_max As Double
        Dim Plmax_max As Double
        Dim rapexe_max As Double
        Dim Cumule As Double
        Dim Moitie As Integer
        Dim Lib01 As String
        Dim Lib02 As String


        ' Scan the active dataset for the largest Em, Pf, Pl and Em/Pl. Starting from zero means
        ' an empty dataset, or any ModeleCalcul other than 1 or 2, leaves every maximum at zero.
        ' Every item needs a nonzero Pl, because the ratio is computed without a guard.
        Select Case Aff.ModeleCalcul

            Case 1

                With SondageModele.Lithologie
                    Emax_max = 0
                    Pfmax_max = 0
                    Plmax_max = 0
                    rapexe_max = 0
                    For i = 0 To .Count - 1
                        If .Item(i).Em > Emax_max Then Emax_max = .Item(i).Em
                        If .Item(i).Pf > Pfmax_max Then Pfmax_max = .Item(i).Pf
                        If .Item(i).Pl > Plmax_max Then Plmax_max = .Item(i).Pl
                        ' The ratio maximum is taken item by item, so it need not equal Emax_max /
                        ' Plmax_max. For items (Em 10, Pl 1) and (Em 30, Pl 5), the separate
                        ' maxima are 30 and 5, but the ratio maximum is 10.
                        If (.Item(i).Em / .Item(i).Pl) > rapexe_max Then rapexe_max = (.Item(i).Em / .Item(i).Pl)
                    Next
                End With

            Case 2

                With SondageModele.MesurePressio
                    Emax_max = 0
                    Pfmax_max = 0
                    Plmax_max = 0
                    rapexe_max = 0
                    For i = 0 To .Count - 1
                        If .Item(i).Em > Emax_max Then Emax_max = .Item(i).Em
                        If .Item(i).Pf > Pfmax_max Then Pfmax_max = .Item(i).Pf
                        If .Item(i).Pl > Plmax_max Then Plmax_max = .Item(i).Pl
                        If (.Item(i).Em / .Item(i).Pl) > rapexe_max Then rapexe_max = (.Item(i).Em / .Item(i).Pl)
                    Next
                End With

        End Select


        ' Header geometry for each output size. Supports 1 and 2 share every dimension and differ
        ' only in title font size. Support 3 is a smaller layout. Any other value leaves every
        ' size and Pas at zero.
        Select Case Support

            Case 1

                StyloEpais = New Pen(Color.Black, 2.0)
                FonteTit = New Font("Times New Roman", 16, FontStyle.Bold)

                Origine_X = 12
                Origine_Y = 10
                Largeur_Prof = 648
                Largeur_Litho = 100
                Largeur_Colonne_val = 216
                Hauteur_Titre = 10
                With SondageModele.Lithologie
                    ' Fits the deepest layer base plus one metre into 700 pixels, capped at 65
                    ' pixels per metre. A last Zbase of 20 m gives 700 / 21 ≈ 33.3, while 9 m
                    ' would give 70 and is capped to 65. This treats the last layer as the deepest
                    ' and needs at least one layer.
                    Pas = 700 / (.Item(.Count - 1).Zbase + 1)
                    If Pas > 65 Then Pas = 65
                End With

            Case 2

                StyloEpais = New Pen(Color.Black, 2.0)
                FonteTit = New Font("Times New Roman", 12, FontStyle.Bold)

                Origine_X = 12
                Origine_Y = 10
                Largeur_Prof = 648
                Largeur_Litho = 100
                Largeur_Colonne_val = 216
                Hauteur_Titre = 10
                With SondageModele.Lithologie
                    Pas = 700 / (.Item(.Count - 1).Zbase + 1)
                    If Pas > 65 Then Pas = 65
                End With


            Case 3

                ' Support 3 switches Stylo to a 0.2-width pen, which thins every frame, tick and
                ' curve drawn with it in this layout.
                Stylo = New Pen(Color.Black, 0.2)
                StyloEpais = New Pen(Color.Black, 1.0)
                FonteTit = New Font("Times New Roman", 12, FontStyle.Bold)

                Origine_X = 10
                Origine_Y = 20
                Largeur_Prof = 189
                Largeur_Litho = 27
                Largeur_Colonne_val = 63
                Hauteur_Titre = 5
                With SondageModele.Lithologie
                    ' Same rule at the smaller scale: 200 pixels for the depth plus one metre,
                    ' capped at 20 pixels per metre. A 15 m log gives 200 / 16 = 12.5.
                    Pas = 200 / (.Item(.Count - 1).Zbase + 1)
                    If Pas > 20 Then Pas = 20
                End With


        End Select

        ' The header is three boxes of Largeur_Colonne_val side by side inside an outer box of
        ' Largeur_Prof. Since 3 × 216 = 648 and 3 × 63 = 189, the outer box closes exactly on the
        ' third box.
        g.DrawRectangle(Stylo, Origine_X, Origine_Y, Largeur_Colonne_val, Largeur_Litho)
        g.DrawRectangle(Stylo, Origine_X + Largeur_Colonne_val, Origine_Y, Largeur_Colonne_val, Largeur_Litho)
        g.DrawRectangle(Stylo, Origine_X + 2 * Largeur_Colonne_val, Origine_Y, Largeur_Colonne_val, Largeur_Litho)
        g.DrawRectangle(Stylo, Origine_X, Origine_Y, Largeur_Prof, Largeur_Litho)

        ' Gestion entête
        ' Titre
        Libelle = "OPERATION : " + Aff.Chantier
        ' Each header string is centred horizontally by subtracting half its measured width from
        ' its box centre. Vertical positions are multiples of the string's own height, so they
        ' scale with the font.
        size = g.MeasureString(Libelle, FonteTit)
        g.DrawString(Libelle, FonteTit, PinceauNoir, Origine_X + Largeur_Colonne_val / 2 - size.Width / 2, Origine_Y + size.Height)
        Libelle = "Rédacteur : " + Aff.Redacteur
        size = g.MeasureString(Libelle, Fonte)
        g.DrawString(Libelle, Fonte, PinceauNoir, Origine_X + Largeur_Colonne_val / 2 - size.Width / 2, Origine_Y + 4 * size.Height)
        ' An explicit French culture makes the printed date and time follow French conventions
        ' whatever the machine's regional settings.
        Dim providerFR As New System.Globalization.CultureInfo("fr-FR")
        Libelle = "Date : " + Now.ToString(providerFR)
        size = g.MeasureString(Libelle, Fonte)
        g.DrawString(Libelle, Fonte, PinceauNoir, Origine_X + Largeur_Colonne_val / 2 - size.Width / 2, Origine_Y + Largeur_Litho - 2 * size.Height)
        ' Nom_Sondage
        Select Case Aff.ModeleCalcul
            ' The survey title and standard line are identical for models 1 and 2. Any other model
            ' leaves the middle box empty.
            Case 1
                Libelle = "SONDAGE PRESSIOMETRIQUE"
                size = g.MeasureString(Libelle, FonteSousTitre)
                g.DrawString(Libelle, FonteSousTitre, PinceauNoir, Origine_X + Largeur_Colonne_val + Largeur_Colonne_val / 2 - size.Width / 2, Origine_Y + size.Height)
                Libelle = "Réalisé conformément à la norme NF P94-110"
                size = g.MeasureString(Libelle, Fonte)
                g.DrawString(Libelle, Fonte, PinceauNoir, Origine_X + Largeur_Colonne_val + Largeur_Colonne_val / 2 - size.Width / 2, Origine_Y + 4 * size.Height)

            Case 2
                Libelle = "SONDAGE PRESSIOMETRIQUE"
                size = g.MeasureString(Libelle, FonteSousTitre)
                g.DrawString(Libelle, FonteSousTitre, PinceauNoir, Origine_X + Largeur_Colonne_val + Largeur_Colonne_val / 2 - size.Width / 2, Origine_Y + size.Height)
                Libelle = "Réalisé conformément à la norme NF P94-110"
                size = g.MeasureString(Libelle, Fonte)
                g.DrawString(Libelle, Fonte, PinceauNoir, Origine_X + Largeur_Colonne_val + Largeur_Colonne_val / 2 - size.Width / 2, Origine_Y + 4 * size.Height)
        End Select

        ' Normes
        Select Case Aff.ModeleCalcul
            ' The third box names the procedure. Model 3 shows only a title, and models 4 and 5
            ' leave the box empty.
            Case 1
                Libelle = "Procédure Modèle de terrain"
                size = g.MeasureString(Libelle, FonteSousTitre)
                g.DrawString(Libelle, FonteSousTitre, PinceauNoir, Origine_X + 2 * Largeur_Colonne_val + Largeur_Colonne_val / 2 - size.Width / 2, Origine_Y + size.Height)
                Libelle = "Suivant valeurs caractéristiques"
                size = g.MeasureString(Libelle, Fonte)
                g.DrawString(Libelle, Fonte, PinceauNoir, Origine_X + 2 * Largeur_Colonne_val + Largeur_Colonne_val / 2 - size.Width / 2, Origine_Y + 4 * size.Height)
            Case 2
                Libelle = "Procédure Modèle de terrain"
                size = g.MeasureString(Libelle, FonteSousTitre)
                g.DrawString(Libelle, FonteSousTitre, PinceauNoir, Origine_X + 2 * Largeur_Colonne_val + Largeur_Colonne_val / 2 - size.Width / 2, Origine_Y + size.Height)
                Libelle = "Sondage à moins de 5 m de l'implantation"
                size = g.MeasureString(Libelle, Fonte)
                g.DrawString(Libelle, Fonte, PinceauNoir, Origine_X + 2 * Largeur_Colonne_val + Largeur_Colonne_val / 2 - size.Width / 2, Origine_Y + 4 * size.Height)
            Case 3
                Libelle = "Procédure Pieu Modèle"
                size = g.MeasureString(Libelle, FonteSousTitre)
                g.DrawString(Libelle, FonteSousTitre, PinceauNoir, Origine_X + 2 * Largeur_Colonne_val + Largeur_Colonne_val / 2 - size.Width / 2, Origine_Y + size.Height)
            Case 4
            Case 5
        End Select

        ' Dessin des prestations
        Origine_Y += (Largeur_Litho + Hauteur_Titre)


        ' Origine_Y has just moved below the header by its height plus Hauteur_Titre as a gap.
        ' This switch must therefore follow that move, because it overwrites the same variables
        ' with the body sizes.
        Select Case Support

            Case 1

                ' Body sizes for Supports 1 and 2: 36 + 36 + 193 + 4 × 99 = 661 pixels across.
                ' Title boxes are 58 pixels high, depth ticks 5 pixels long and point circles 6
                ' pixels wide.
                Largeur_Prof = 36
                Largeur_Litho = 193
                Largeur_Colonne_val = 99
                Hauteur_Titre = 58
                Hauteur_Prof = 5
                Largeur_Indent = 14
                Largeur_Rupture = 35
                Rayon = 6

                ' Each value scale maps zero to Largeur_Indent from the column's left edge and the
                ' maximum to Largeur_Indent from its right edge. With (99 − 2 × 14) = 71 usable
                ' pixels, Emax_max = 35.5 gives Pas_Em = 2. A zero maximum yields an infinite
                ' floating-point scale.
                Pas_Em = (Largeur_Colonne_val - 2 * Largeur_Indent) / Emax_max
                Pas_Pf = (Largeur_Colonne_val - 2 * Largeur_Indent) / Pfmax_max
                Pas_Pl = (Largeur_Colonne_val - 2 * Largeur_Indent) / Plmax_max
                Pas_Rap = (Largeur_Colonne_val - 2 * Largeur_Indent) / rapexe_max

            Case 2

                Largeur_Prof = 36
                Largeur_Litho = 193
                Largeur_Colonne_val = 99
                Hauteur_Titre = 58
                Hauteur_Prof = 5
                Largeur_Indent = 14
                Largeur_Rupture = 35
                Rayon = 6

                Pas_Em = (Largeur_Colonne_val - 2 * Largeur_Indent) / Emax_max
                Pas_Pf = (Largeur_Colonne_val - 2 * Largeur_Indent) / Pfmax_max
                Pas_Pl = (Largeur_Colonne_val - 2 * Largeur_Indent) / Plmax_max
                Pas_Rap = (Largeur_Colonne_val - 2 * Largeur_Indent) / rapexe_max

            Case 3

                ' Support 3 body: 10 + 10 + 50 + 4 × 28 = 182 pixels across, leaving 28 − 2 × 4 =
                ' 20 usable pixels per value column.
                Largeur_Prof = 10
                Largeur_Litho = 50
                Largeur_Colonne_val = 28
                Hauteur_Titre = 17
                Hauteur_Prof = 2
                Largeur_Indent = 4
                Largeur_Rupture = 10
                Rayon = 2

                Pas_Em = (Largeur_Colonne_val - 2 * Largeur_Indent) / Emax_max
                Pas_Pf = (Largeur_Colonne_val - 2 * Largeur_Indent) / Pfmax_max
                Pas_Pl = (Largeur_Colonne_val - 2 * Largeur_Indent) / Plmax_max
                Pas_Rap = (Largeur_Colonne_val - 2 * Largeur_Indent) / rapexe_max

        End Select

        ' Profondeur
        g.DrawRectangle(Stylo, Origine_X, Origine_Y, Largeur_Prof, Hauteur_Titre)
        ' Each title box is Hauteur_Titre high. Two-line titles put the first line's bottom at the
        ' box's mid-height and start the unit line half a line height below it.
        Libelle = "Prof."
        size = g.MeasureString(Libelle, FonteTit)
        g.DrawString(Libelle, FonteTit, PinceauNoir, Origine_X + Largeur_Prof / 2 - size.Width / 2, Origine_Y + Hauteur_Titre / 2 - size.Height)
        Libelle = "(m)"
        size = g.MeasureString(Libelle, FonteSousTitre)
        g.DrawString(Libelle, FonteSousTitre, PinceauNoir, Origine_X + Largeur_Prof / 2 - size.Width / 2, Origine_Y + Hauteur_Titre / 2 + size.Height / 2)
        g.DrawLine(Stylo, Origine_X, Origine_Y + Hauteur_Titre, Origine_X + Largeur_Prof, Origine_Y + Hauteur_Titre)

        ' Eau
        g.DrawRectangle(Stylo, Origine_X + Largeur_Prof, Origine_Y, Largeur_Prof, Hauteur_Titre)
        ' The water column has the same width as the depth column and sits directly to its right,
        ' starting at Origine_X + Largeur_Prof.
        Libelle = "Niveau"
        size = g.MeasureString(Libelle, FonteSousTitre)
        g.DrawString(Libelle, FonteSousTitre, PinceauNoir, Origine_X + Largeur_Prof + Largeur_Prof / 2 - size.Width / 2, Origine_Y + Hauteur_Titre / 2 - size.Height)
        Libelle = "d'eau"
        size = g.MeasureString(Libelle, FonteSousTitre)
        g.DrawString(Libelle, FonteSousTitre, PinceauNoir, Origine_X + Largeur_Prof + Largeur_Prof / 2 - size.Width / 2, Origine_Y + Hauteur_Titre / 2 + size.Height / 2)
        g.DrawLine(Stylo, Origine_X + Largeur_Prof, Origine_Y + Hauteur_Titre, Origine_X + 2 * Largeur_Prof, Origine_Y + Hauteur_Titre)

        ' Case Lithologie
        g.DrawRectangle(Stylo, Origine_X + 2 * Largeur_Prof, Origine_Y, Largeur_Litho, Hauteur_Titre)
        ' The lithology title has a single line, so it is centred exactly on the box's mid-height.
        Libelle = "Lithologie"
        size = g.MeasureString(Libelle, FonteTit)
        g.DrawString(Libelle, FonteTit, PinceauNoir, Origine_X + 2 * Largeur_Prof + Largeur_Litho / 2 - size.Width / 2, Origine_Y + Hauteur_Titre / 2 - size.Height / 2)
        g.DrawLine(Stylo, Origine_X + 2 * Largeur_Prof, Origine_Y + Hauteur_Titre, Origine_X + 2 * Largeur_Prof + Largeur_Litho, Origine_Y + Hauteur_Titre)

        ' Em
        g.DrawRectangle(Stylo, Origine_X + 2 * Largeur_Prof + Largeur_Litho, Origine_Y, Largeur_Colonne_val, Hauteur_Titre)
        ' The four value columns start at Origine_X + 2 × Largeur_Prof + Largeur_Litho, offset by
        ' 0, 1, 2 and 3 × Largeur_Colonne_val. The curve and overflow code below relies on these
        ' same offsets.
        Libelle = "Em"
        size = g.MeasureString(Libelle, FonteTit)
        g.DrawString(Libelle, FonteTit, PinceauNoir, Origine_X + 2 * Largeur_Prof + Largeur_Litho + Largeur_Colonne_val / 2 - size.Width / 2, Origine_Y + Hauteur_Titre / 2 - size.Height)
        Libelle = "(MPa)"
        size = g.MeasureString(Libelle, FonteSousTitre)
        g.DrawString(Libelle, FonteSousTitre, PinceauNoir, Origine_X + 2 * Largeur_Prof + Largeur_Litho + Largeur_Colonne_val / 2 - size.Width / 2, Origine_Y + Hauteur_Titre / 2 + size.Height / 2)
        g.DrawLine(Stylo, Origine_X + 2 * Largeur_Prof + Largeur_Litho, Origine_Y + Hauteur_Titre, Origine_X + 2 * Largeur_Prof + Largeur_Litho + Largeur_Colonne_val, Origine_Y + Hauteur_Titre)

        ' Pf
        g.DrawRectangle(Stylo, Origine_X + 2 * Largeur_Prof + Largeur_Litho + Largeur_Colonne_val, Origine_Y, Largeur_Colonne_val, Hauteur_Titre)
        Libelle = "Pf*"
        size = g.MeasureString(Libelle, FonteTit)
        g.DrawString(Libelle, FonteTit, PinceauNoir, Origine_X + 2 * Largeur_Prof + Largeur_Litho + Largeur_Colonne_val + Largeur_Colonne_val / 2 - size.Width / 2, Origine_Y + Hauteur_Titre / 2 - size.Height)
        Libelle = "(MPa)"
        size = g.MeasureString(Libelle, FonteSousTitre)
        g.DrawString(Libelle, FonteSousTitre, PinceauNoir, Origine_X + 2 * Largeur_Prof + Largeur_Litho + Largeur_Colonne_val + Largeur_Colonne_val / 2 - size.Width / 2, Origine_Y + Hauteur_Titre / 2 + size.Height / 2)
        g.DrawLine(Stylo, Origine_X + 2 * Largeur_Prof + Largeur_Litho + Largeur_Colonne_val, Origine_Y + Hauteur_Titre, Origine_X + 2 * Largeur_Prof + Largeur_Litho + 2 * Largeur_Colonne_val, Origine_Y + Hauteur_Titre)

        ' Pl
        g.DrawRectangle(Stylo, Origine_X + 2 * Largeur_Prof + Largeur_Litho + 2 * Largeur_Colonne_val, Origine_Y, Largeur_Colonne_val, Hauteur_Titre)
        Libelle = "Pl*"
        size = g.MeasureString(Libelle, FonteTit)
        g.DrawString(Libelle, FonteTit, PinceauNoir, Origine_X + 2 * Largeur_Prof + Largeur_Litho + 2 * Largeur_Colonne_val + Largeur_Colonne_val / 2 - size.Width / 2, Origine_Y + Hauteur_Titre / 2 - size.Height)
        Libelle = "(MPa)"
        size = g.MeasureString(Libelle, FonteSousTitre)
        g.DrawString(Libelle, FonteSousTitre, PinceauNoir, Origine_X + 2 * Largeur_Prof + Largeur_Litho + 2 * Largeur_Colonne_val + Largeur_Colonne_val / 2 - size.Width / 2, Origine_Y + Hauteur_Titre / 2 + size.Height / 2)
        g.DrawLine(Stylo, Origine_X + 2 * Largeur_Prof + Largeur_Litho + 2 * Largeur_Colonne_val, Origine_Y + Hauteur_Titre, Origine_X + 2 * Largeur_Prof + Largeur_Litho + 3 * Largeur_Colonne_val, Origine_Y + Hauteur_Titre)

        ' Rapport
        g.DrawRectangle(Stylo, Origine_X + 2 * Largeur_Prof + Largeur_Litho + 3 * Largeur_Colonne_val, Origine_Y, Largeur_Colonne_val, Hauteur_Titre)
        Libelle = "Em/Pl*"
        size = g.MeasureString(Libelle, FonteTit)
        g.DrawString(Libelle, FonteTit, PinceauNoir, Origine_X + 2 * Largeur_Prof + Largeur_Litho + 3 * Largeur_Colonne_val + Largeur_Colonne_val / 2 - size.Width / 2, Origine_Y + Hauteur_Titre / 2 - size.Height)
        g.DrawLine(Stylo, Origine_X + 2 * Largeur_Prof + Largeur_Litho + 3 * Largeur_Colonne_val, Origine_Y + Hauteur_Titre, Origine_X + 2 * Largeur_Prof + Largeur_Litho + 4 * Largeur_Colonne_val, Origine_Y + Hauteur_Titre)

        ' From here on, Origine_Y is the top of the data area, and a depth z maps to Origine_Y +
        ' Pas × z.
        Origine_Y += Hauteur_Titre

        ' Echelle de profondeur
        With SondageModele.Lithologie

            ' Zéro
            i = 0
            ' Zero uses format "0" because the "#" format used for the other ticks renders zero as
            ' an empty string.
            Libelle = i.ToString("0")
            size = g.MeasureString(Libelle, Fonte)
            g.DrawString(Libelle, Fonte, PinceauNoir, Origine_X + Largeur_Prof - Hauteur_Prof - size.Width, Origine_Y + size.Height / 2)

            ' Draws one tick and label per whole metre, right-aligned Hauteur_Prof pixels left of
            ' the depth column's right edge. The test comes after drawing, so the 1 m tick appears
            ' even on a log shallower than 1 m. Otherwise ticks stop below the last base: a 6.5 m
            ' log gets ticks 1 to 6.
            i = 1
            Do
                g.DrawLine(Stylo, Origine_X + Largeur_Prof, CSng(Origine_Y + Pas * i), Origine_X + Largeur_Prof - Hauteur_Prof, CSng(Origine_Y + Pas * i))
                Libelle = i.ToString("#")
                size = g.MeasureString(Libelle, Fonte)
                g.DrawString(Libelle, Fonte, PinceauNoir, Origine_X + Largeur_Prof - Hauteur_Prof - size.Width, Origine_Y + Pas * i - size.Height / 2)
                i += 1
            Loop While i < .Item(.Count - 1).Zbase

            ' Every layer top except the first gets a two-decimal label just above a line drawn
            ' across the depth column.
            Cumule = 0
            For i = 1 To .Count - 1
                Cumule = .Item(i).Ztoit
                Libelle = .Item(i).Ztoit.ToString("#0.00") + " m"
                size = g.MeasureString(Libelle, Fonte)
                g.DrawString(Libelle, Fonte, PinceauNoir, Origine_X, Origine_Y + Pas * Cumule - size.Height)
                g.DrawLine(Stylo, Origine_X, CSng(Origine_Y + Pas * Cumule), Origine_X + Largeur_Prof, CSng(Origine_Y + Pas * Cumule))
            Next
        End With

        ' Niveau d'eau
        With SondageModele

            ' The water level is drawn only when Zeau lies above the base of the last layer;
            ' otherwise the water column stays empty.
            If .Zeau < .Lithologie.Item(.Lithologie.Count - 1).Zbase Then

                Libelle = .Zeau.ToString("#0.00") + " m"
                size = g.MeasureString(Libelle, Fonte)
                g.DrawString(Libelle, Fonte, PinceauNoir, Origine_X + Largeur_Prof + Largeur_Prof / 2 - size.Width / 2, Origine_Y + Pas * .Zeau - size.Height)
                g.DrawLine(Stylo, Origine_X + Largeur_Prof, CSng(Origine_Y + Pas * .Zeau), Origine_X + 2 * Largeur_Prof, CSng(Origine_Y + Pas * .Zeau))
                ' Two shorter lines sit below the level. Each is inset by a further Hauteur_Prof
                ' on both sides and spaced Hauteur_Prof apart, forming a narrowing mark under the
                ' water line.
                g.DrawLine(Stylo, Origine_X + Largeur_Prof + Hauteur_Prof, CSng(Origine_Y + Pas * .Zeau + Hauteur_Prof), Origine_X + 2 * Largeur_Prof - Hauteur_Prof, CSng(Origine_Y + Pas * .Zeau + Hauteur_Prof))
                g.DrawLine(Stylo, Origine_X + Largeur_Prof + 2 * Hauteur_Prof, CSng(Origine_Y + Pas * .Zeau + 2 * Hauteur_Prof), Origine_X + 2 * Largeur_Prof - 2 * Hauteur_Prof, CSng(Origine_Y + Pas * .Zeau + 2 * Hauteur_Prof))

            End If

        End With

        ' Dessin du sondage : Niveau, Nature, Em, Pl, Em/pl, Pf

        With SondageModele.Lithologie

            ' Each layer gets a pattern strip Largeur_Rupture wide with its name to the right.
            ' Cumule holds the previous layer's base (0 for the first), and each layer is drawn
            ' downward from it. This assumes contiguous layers, where each Ztoit equals the
            ' previous Zbase.
            Dim Image_Square As System.Drawing.Image
            Dim Puc As New System.Drawing.Rectangle(0, 0, 10, 10)
            Cumule = 0
            For i = 0 To .Count - 1
                With .Item(i)
                    Libelle = .NomLithologie.ToString
                    size = g.MeasureString(Libelle, Fonte)
                    ' A name too wide for the space beside the strip is split at half its
                    ' character count, ignoring word boundaries. The first half is centred on the
                    ' layer's mid-depth and the second placed just below. A 21-character name
                    ' gives Moitie = CInt(10.5) = 10, since CInt rounds halves to even.
                    If size.Width > (Largeur_Litho - Largeur_Rupture) Then
                        Moitie = CInt(.NomLithologie.Length / 2)

                        ' Couper en deux Libellé
                        Lib01 = .NomLithologie.Substring(0, Moitie)
                        Lib02 = .NomLithologie.Substring(Moitie)

                        Libelle = Lib01
                        size = g.MeasureString(Libelle, Fonte)

                        g.DrawString(Libelle, Fonte, PinceauNoir, Origine_X + 2 * Largeur_Prof + Largeur_Rupture, Origine_Y + Pas * Cumule + Pas * (.Zbase - .Ztoit) / 2 - size.Height / 2)
                        Libelle = Lib02
                        size = g.MeasureString(Libelle, Fonte)
                        g.DrawString(Libelle, Fonte, PinceauNoir, Origine_X + 2 * Largeur_Prof + Largeur_Rupture, Origine_Y + Pas * Cumule + Pas * (.Zbase - .Ztoit) / 2 + size.Height / 2)
                    Else
                        g.DrawString(Libelle, Fonte, PinceauNoir, Origine_X + 2 * Largeur_Prof + Largeur_Rupture, Origine_Y + Pas * Cumule + Pas * (.Zbase - .Ztoit) / 2 - size.Height / 2)
                    End If

                    ' The aide image is the fallback for any Categorie outside 0 to 7. The
                    ' Rectangle takes integers, so the depth-derived top and height are rounded to
                    ' whole pixels, and the image is stretched to fill it.
                    Image_Square = My.Resources.aide
                    Puc = New System.Drawing.Rectangle(Origine_X + 2 * Largeur_Prof, Origine_Y + Pas * Cumule, Largeur_Rupture, Pas * (.Zbase - .Ztoit))
                    Select Case .Categorie
                        Case 0
                            Image_Square = My.Resources.ImgRemblai
                        Case 1 ' Limon
                            Image_Square = My.Resources.ImgLimon1
                        Case 2 ' Limon
                            Image_Square = My.Resources.ImgLimon2
                        Case 3 ' Argile
                            Image_Square = My.Resources.ImgArgile1
                        Case 4 ' Sable Grave
                            Image_Square = My.Resources.ImgSableGrave
                        Case 5 ' Craie
                            Image_Square = My.Resources.ImgCraie
                        Case 6 ' Marne Calcaire
                            Image_Square = My.Resources.ImgMarneCalcaire
                        Case 7 ' Rocher
                            Image_Square = My.Resources.ImgRocher
                    End Select

                    g.DrawImage(Image_Square, Puc)

                    ' Cumule must advance before the next layer. The boundary line here is drawn
                    ' at this layer's top, so the last layer's base still needs its own line after
                    ' the loop.
                    Cumule = .Zbase
                    g.DrawLine(Stylo, Origine_X + 2 * Largeur_Prof, CSng(Origine_Y + Pas * .Ztoit), Origine_X + 2 * Largeur_Prof + Largeur_Litho, CSng(Origine_Y + Pas * .Ztoit))

                End With
            Next

            ' A For loop leaves its counter one past the end, so i equals .Count here and .Item(i
            ' − 1) is the last layer. Its base line closes the lithology column.
            Cumule = .Item(i - 1).Zbase
            g.DrawLine(Stylo, Origine_X + 2 * Largeur_Prof, CSng(Origine_Y + Pas * Cumule), Origine_X + 2 * Largeur_Prof + Largeur_Litho, CSng(Origine_Y + Pas * Cumule))

        End With

        ' Em
        i = 1
        ' Espace_Val is the Em column's zero axis, Largeur_Indent in from its left edge. Ticks
        ' extend left of it, and dotted gridlines run to Espace_Val − Largeur_Indent +
        ' Largeur_Colonne_val, the column's right edge. The Pf, Pl and ratio columns repeat this
        ' pattern.
        Espace_Val = Origine_X + 2 * Largeur_Prof + Largeur_Litho + Largeur_Indent
        Do
            g.DrawLine(Stylo, Espace_Val, CSng(Origine_Y + Pas * i), Espace_Val - Hauteur_Prof, CSng(Origine_Y + Pas * i))
            g.DrawLine(StyloPointille, Espace_Val, CSng(Origine_Y + Pas * i), Espace_Val - Largeur_Indent + Largeur_Colonne_val, CSng(Origine_Y + Pas * i))
            Libelle = i.ToString("#")
            size = g.MeasureString(Libelle, Fonte)
            g.DrawString(Libelle, Fonte, PinceauNoir, Espace_Val - size.Width, Origine_Y + Pas * i - size.Height)
            i += 1
        Loop While i < SondageModele.Lithologie.Item(SondageModele.Lithologie.Count - 1).Zbase

        ' Zéro
        Libelle = "0"
        size = g.MeasureString(Libelle, Fonte)
        g.DrawString(Libelle, Fonte, PinceauNoir, Espace_Val, Origine_Y - size.Height)
        ' The vertical axis runs from the top of the data area down to the last layer's base. The
        ' "0" label sits just above its top end.
        g.DrawLine(Stylo, Espace_Val, Origine_Y, Espace_Val, CSng(Origine_Y + Pas * SondageModele.Lithologie.Item(SondageModele.Lithologie.Count - 1).Zbase))

        ' Model 1 has no Em profile. Model 2 plots each measurement at its own depth Z,
        ' independent of the layer boundaries.
        Select Case Aff.ModeleCalcul
            Case 1

            Case 2
                With SondageModele.MesurePressio
                    Espace_Val = Origine_X + 2 * Largeur_Prof + Largeur_Litho + Largeur_Indent
                    ' Segments join consecutive measurements, so the loop stops one short and
                    ' leaves i at .Count − 1 for the last point, drawn afterwards. With one
                    ' measurement only that point is drawn. The list must not be empty, or the
                    ' final .Item(i) fails.
                    For i = 0 To .Count - 2
                        g.DrawLine(Stylo, CSng(Espace_Val + Pas_Em * .Item(i).Em), CSng(Origine_Y + Pas * .Item(i).Z), CSng(Espace_Val + Pas_Em * .Item(i + 1).Em), CSng(Origine_Y + Pas * .Item(i + 1).Z))
                        ' Dessiner ronds
                        g.DrawEllipse(Stylo, CSng(Espace_Val + Pas_Em * .Item(i).Em - Rayon / 2), CSng(Origine_Y + Pas * .Item(i).Z - Rayon / 2), Rayon, Rayon)

                        Libelle = .Item(i).Em.ToString("#,##0.00")
                        size = g.MeasureString(Libelle, Fonte)

                        ' Labels normally start at the circle's right edge and are moved to end
                        ' there if they would cross the column edge. With Support 1, Espace_Val =
                        ' 291 and the edge is 376. The maximum Em sits at 362, so a 25-pixel label
                        ' would reach 390 and is drawn from 340 to 365.
                        If (Espace_Val + Rayon / 2 + Pas_Em * .Item(i).Em) + size.Width > Origine_X + 2 * Largeur_Prof + Largeur_Litho + Largeur_Colonne_val Then
                            g.DrawString(Libelle, Fonte, PinceauNoir, Espace_Val + Rayon / 2 + Pas_Em * .Item(i).Em - size.Width, Origine_Y + Pas * .Item(i).Z - size.Height / 2)
                        Else
                            g.DrawString(Libelle, Fonte, PinceauNoir, Espace_Val + Rayon / 2 + Pas_Em * .Item(i).Em, Origine_Y + Pas * .Item(i).Z - size.Height / 2)
                        End If
                    Next i
                    ' Dessin du dernier point
                    g.DrawEllipse(Stylo, CSng(Espace_Val + Pas_Em * .Item(i).Em - Rayon / 2), CSng(Origine_Y + Pas * .Item(i).Z - Rayon / 2), Rayon, Rayon)

                    Libelle = .Item(i).Em.ToString("#,##0.00")
                    size = g.MeasureString(Libelle, Fonte)

                    If (Espace_Val + Rayon / 2 + Pas_Em * .Item(i).Em) + size.Width > Origine_X + 2 * Largeur_Prof + Largeur_Litho + Largeur_Colonne_val Then
                        g.DrawString(Libelle, Fonte, PinceauNoir, Espace_Val + Rayon / 2 + Pas_Em * .Item(i).Em - size.Width, Origine_Y + Pas * .Item(i).Z - size.Height / 2)
                    Else
                        g.DrawString(Libelle, Fonte, PinceauNoir, Espace_Val + Rayon / 2 + Pas_Em * .Item(i).Em, Origine_Y + Pas * .Item(i).Z - size.Height / 2)
                    End If
                End With

        End Select


        ' Pf
        i = 1
        ' The Pf column repeats the Em layout one column to the right, with Pas_Pf as its
        ' horizontal scale.
        Espace_Val = Origine_X + 2 * Largeur_Prof + Largeur_Litho + Largeur_Colonne_val + Largeur_Indent
        Do
            g.DrawLine(Stylo, Espace_Val, CSng(Origine_Y + Pas * i), Espace_Val - Hauteur_Prof, CSng(Origine_Y + Pas * i))
            g.DrawLine(StyloPointille, Espace_Val, CSng(Origine_Y + Pas * i), Espace_Val - Largeur_Indent + Largeur_Colonne_val, CSng(Origine_Y + Pas * i))
            Libelle = i.ToString("#")
            size = g.MeasureString(Libelle, Fonte)
            g.DrawString(Libelle, Fonte, PinceauNoir, Espace_Val - size.Width, Origine_Y + Pas * i - size.Height)
            i += 1
        Loop While i < SondageModele.Lithologie.Item(SondageModele.Lithologie.Count - 1).Zbase

        ' Zéro
        Libelle = "0"
        size = g.MeasureString(Libelle, Fonte)
        g.DrawString(Libelle, Fonte, PinceauNoir, Espace_Val, Origine_Y - size.Height)
        g.DrawLine(Stylo, Espace_Val, Origine_Y, Espace_Val, CSng(Origine_Y + Pas * SondageModele.Lithologie.Item(SondageModele.Lithologie.Count - 1).Zbase))

        ' As with Em, only model 2 draws a Pf profile. Its overflow test uses the Pf column's
        ' right edge, two column widths past the lithology column.
        Select Case Aff.ModeleCalcul
            Case 1

            Case 2
                With SondageModele.MesurePressio
                    For i = 0 To .Count - 2
                        g.DrawLine(Stylo, CSng(Espace_Val + Pas_Pf * .Item(i).Pf), CSng(Origine_Y + Pas * .Item(i).Z), CSng(Espace_Val + Pas_Pf * .Item(i + 1).Pf), CSng(Origine_Y + Pas * .Item(i + 1).Z))
                        ' Dessiner ronds
                        g.DrawEllipse(Stylo, CSng(Espace_Val + Pas_Pf * .Item(i).Pf - Rayon / 2), CSng(Origine_Y + Pas * .Item(i).Z - Rayon / 2), Rayon, Rayon)

                        Libelle = .Item(i).Pf.ToString("#,##0.00")
                        size = g.MeasureString(Libelle, Fonte)

                        If (Espace_Val + Rayon / 2 + Pas_Pf * .Item(i).Pf) + size.Width > Origine_X + 2 * Largeur_Prof + Largeur_Litho + 2 * Largeur_Colonne_val Then
                            g.DrawString(Libelle, Fonte, PinceauNoir, Espace_Val + Rayon / 2 + Pas_Pf * .Item(i).Pf - size.Width, Origine_Y + Pas * .Item(i).Z - size.Height / 2)
                        Else
                            g.DrawString(Libelle, Fonte, PinceauNoir, Espace_Val + Rayon / 2 + Pas_Pf * .Item(i).Pf, Origine_Y + Pas * .Item(i).Z - size.Height / 2)
                        End If
                    Next i
                    ' Dessin du dernier point
                    g.DrawEllipse(Stylo, CSng(Espace_Val + Pas_Pf * .Item(i).Pf - Rayon / 2), CSng(Origine_Y + Pas * .Item(i).Z - Rayon / 2), Rayon, Rayon)

                    Libelle = .Item(i).Pf.ToString("#,##0.00")
                    size = g.MeasureString(Libelle, Fonte)

                    If (Espace_Val + Rayon / 2 + Pas_Pf * .Item(i).Pf) + size.Width > Origine_X + 2 * Largeur_Prof + Largeur_Litho + 2 * Largeur_Colonne_val Then
                        g.DrawString(Libelle, Fonte, PinceauNoir, Espace_Val + Rayon / 2 + Pas_Pf * .Item(i).Pf - size.Width, Origine_Y + Pas * .Item(i).Z - size.Height / 2)
                    Else
                        g.DrawString(Libelle, Fonte, PinceauNoir, Espace_Val + Rayon / 2 + Pas_Pf * .Item(i).Pf, Origine_Y + Pas * .Item(i).Z - size.Height / 2)
                    End If
                End With

        End Select


        ' Pl
        i = 1
        ' The Pl column repeats the same axis, ticks and gridlines two columns past the lithology
        ' column.
        Espace_Val = Origine_X + 2 * Largeur_Prof + Largeur_Litho + 2 * Largeur_Colonne_val + Largeur_Indent
        Do
            g.DrawLine(Stylo, Espace_Val, CSng(Origine_Y + Pas * i), Espace_Val - Hauteur_Prof, CSng(Origine_Y + Pas * i))
            g.DrawLine(StyloPointille, Espace_Val, CSng(Origine_Y + Pas * i), Espace_Val - Largeur_Indent + Largeur_Colonne_val, CSng(Origine_Y + Pas * i))
            Libelle = i.ToString("#")
            size = g.MeasureString(Libelle, Fonte)
            g.DrawString(Libelle, Fonte, PinceauNoir, Espace_Val - size.Width, Origine_Y + Pas * i - size.Height)
            i += 1
        Loop While i < SondageModele.Lithologie.Item(SondageModele.Lithologie.Count - 1).Zbase

        ' Zéro
        Libelle = "0"
        size = g.MeasureString(Libelle, Fonte)
        g.DrawString(Libelle, Fonte, PinceauNoir, Espace_Val, Origine_Y - size.Height)
        g.DrawLine(Stylo, Espace_Val, Origine_Y, Espace_Val, CSng(Origine_Y + Pas * SondageModele.Lithologie.Item(SondageModele.Lithologie.Count - 1).Zbase))

        Select Case Aff.ModeleCalcul
            ' Model 1 draws Pl as a red step profile: a vertical segment at each layer's Pl from
            ' top to base, then a connector to the next layer's top at its Pl. For layers (Pl 1.2,
            ' 0–3 m) and (Pl 2.0, 3–7 m), the step jumps sideways at 3 m. The last layer has no
            ' connector.
            Case 1
                With SondageModele.Lithologie
                    For i = 0 To .Count - 1
                        g.DrawLine(StyloRouge, CSng(Espace_Val + Pas_Pl * .Item(i).Pl), CSng(Origine_Y + Pas * .Item(i).Ztoit), CSng(Espace_Val + Pas_Pl * .Item(i).Pl), CSng(Origine_Y + Pas * .Item(i).Zbase))
                        If i <> .Count - 1 Then
                            g.DrawLine(StyloRouge, CSng(Espace_Val + Pas_Pl * .Item(i).Pl), CSng(Origine_Y + Pas * .Item(i).Zbase), CSng(Espace_Val + Pas_Pl * .Item(i + 1).Pl), CSng(Origine_Y + Pas * .Item(i + 1).Ztoit))
                        End If

                        ' In model 1 the circle and value label mark each layer's top, not its
                        ' middle or base.
                        g.DrawEllipse(Stylo, CSng(Espace_Val + Pas_Pl * .Item(i).Pl - Rayon / 2), CSng(Origine_Y + Pas * .Item(i).Ztoit - Rayon / 2), Rayon, Rayon)

                        Libelle = .Item(i).Pl.ToString("#,##0.00")
                        size = g.MeasureString(Libelle, Fonte)

                        If (Espace_Val + Rayon / 2 + Pas_Pl * .Item(i).Pl) + size.Width > Origine_X + 2 * Largeur_Prof + Largeur_Litho + 3 * Largeur_Colonne_val Then
                            g.DrawString(Libelle, Fonte, PinceauNoir, Espace_Val + Rayon / 2 + Pas_Pl * .Item(i).Pl - size.Width, Origine_Y + Pas * .Item(i).Ztoit - size.Height / 2)
                        Else
                            g.DrawString(Libelle, Fonte, PinceauNoir, Espace_Val + Rayon / 2 + Pas_Pl * .Item(i).Pl, Origine_Y + Pas * .Item(i).Ztoit - size.Height / 2)
                        End If

                    Next
                End With
            Case 2
                ' Model 2 plots Pl exactly like Em and Pf, with the overflow test against the Pl
                ' column's right edge.
                With SondageModele.MesurePressio
                    For i = 0 To .Count - 2
                        g.DrawLine(Stylo, CSng(Espace_Val + Pas_Pl * .Item(i).Pl), CSng(Origine_Y + Pas * .Item(i).Z), CSng(Espace_Val + Pas_Pl * .Item(i + 1).Pl), CSng(Origine_Y + Pas * .Item(i + 1).Z))
                        ' Dessiner ronds
                        g.DrawEllipse(Stylo, CSng(Espace_Val + Pas_Pl * .Item(i).Pl - Rayon / 2), CSng(Origine_Y + Pas * .Item(i).Z - Rayon / 2), Rayon, Rayon)

                        Libelle = .Item(i).Pl.ToString("#,##0.00")
                        size = g.MeasureString(Libelle, Fonte)

                        If (Espace_Val + Rayon / 2 + Pas_Pl * .Item(i).Pl) + size.Width > Origine_X + 2 * Largeur_Prof + Largeur_Litho + 3 * Largeur_Colonne_val Then
                            g.DrawString(Libelle, Fonte, PinceauNoir, Espace_Val + Rayon / 2 + Pas_Pl * .Item(i).Pl - size.Width, Origine_Y + Pas * .Item(i).Z - size.Height / 2)
                        Else
                            g.DrawString(Libelle, Fonte, PinceauNoir, Espace_Val + Rayon / 2 + Pas_Pl * .Item(i).Pl, Origine_Y + Pas * .Item(i).Z - size.Height / 2)
                        End If

                    Next i
                    ' Dessin du dernier point
                    g.DrawEllipse(Stylo, CSng(Espace_Val + Pas_Pl * .Item(i).Pl - Rayon / 2), CSng(Origine_Y + Pas * .Item(i).Z - Rayon / 2), Rayon, Rayon)

                    Libelle = .Item(i).Pl.ToString("#,##0.00")
                    size = g.MeasureString(Libelle, Fonte)

                    If (Espace_Val + Rayon / 2 + Pas_Pl * .Item(i).Pl) + size.Width > Origine_X + 2 * Largeur_Prof + Largeur_Litho + 3 * Largeur_Colonne_val Then
                        g.DrawString(Libelle, Fonte, PinceauNoir, Espace_Val + Rayon / 2 + Pas_Pl * .Item(i).Pl - size.Width, Origine_Y + Pas * .Item(i).Z - size.Height / 2)
                    Else
                        g.DrawString(Libelle, Fonte, PinceauNoir, Espace_Val + Rayon / 2 + Pas_Pl * .Item(i).Pl, Origine_Y + Pas * .Item(i).Z - size.Height / 2)
                    End If
                End With

        End Select


        ' Rapport
        i = 1
        ' The ratio column is the rightmost, three column widths past the lithology column.
        Espace_Val = Origine_X + 2 * Largeur_Prof + Largeur_Litho + 3 * Largeur_Colonne_val + Largeur_Indent
        Do
            g.DrawLine(Stylo, Espace_Val, CSng(Origine_Y + Pas * i), Espace_Val - Hauteur_Prof, CSng(Origine_Y + Pas * i))
            g.DrawLine(StyloPointille, Espace_Val, CSng(Origine_Y + Pas * i), Espace_Val - Largeur_Indent + Largeur_Colonne_val, CSng(Origine_Y + Pas * i))
            Libelle = i.ToString("#")
            size = g.MeasureString(Libelle, Fonte)
            g.DrawString(Libelle, Fonte, PinceauNoir, Espace_Val - size.Width, Origine_Y + Pas * i - size.Height)
            i += 1
        Loop While i < SondageModele.Lithologie.Item(SondageModele.Lithologie.Count - 1).Zbase

        ' Zéro
        Libelle = "0"
        size = g.MeasureString(Libelle, Fonte)
        g.DrawString(Libelle, Fonte, PinceauNoir, Espace_Val, Origine_Y - size.Height)
        g.DrawLine(Stylo, Espace_Val, Origine_Y, Espace_Val, CSng(Origine_Y + Pas * SondageModele.Lithologie.Item(SondageModele.Lithologie.Count - 1).Zbase))

        Select Case Aff.ModeleCalcul
            Case 1
                ' Pas de courbe
            Case 2
                ' Em / Pl is recomputed for every point, so each measurement needs a nonzero Pl.
                ' Because Pas_Rap comes from the per-item ratio maximum, the largest ratio lands
                ' Largeur_Indent from the log's right edge, which is also the overflow limit.
                With SondageModele.MesurePressio
                    For i = 0 To .Count - 2
                        g.DrawLine(Stylo, CSng(Espace_Val + Pas_Rap * (.Item(i).Em / .Item(i).Pl)), CSng(Origine_Y + Pas * .Item(i).Z), CSng(Espace_Val + Pas_Rap * (.Item(i + 1).Em / .Item(i + 1).Pl)), CSng(Origine_Y + Pas * .Item(i + 1).Z))
                        ' Dessiner ronds
                        g.DrawEllipse(Stylo, CSng(Espace_Val + Pas_Rap * (.Item(i).Em / .Item(i).Pl) - Rayon / 2), CSng(Origine_Y + Pas * .Item(i).Z - Rayon / 2), Rayon, Rayon)

                        Libelle = (.Item(i).Em / .Item(i).Pl).ToString("#,##0.00")
                        size = g.MeasureString(Libelle, Fonte)

                        If (Espace_Val + Rayon / 2 + Pas_Rap * (.Item(i).Em / .Item(i).Pl)) + size.Width > Origine_X + 2 * Largeur_Prof + Largeur_Litho + 4 * Largeur_Colonne_val Then
                            g.DrawString(Libelle, Fonte, PinceauNoir, Espace_Val + Rayon / 2 + Pas_Rap * (.Item(i).Em / .Item(i).Pl) - size.Width, Origine_Y + Pas * .Item(i).Z - size.Height / 2)
                        Else
                            g.DrawString(Libelle, Fonte, PinceauNoir, Espace_Val + Rayon / 2 + Pas_Rap * (.Item(i).Em / .Item(i).Pl), Origine_Y + Pas * .Item(i).Z - size.Height / 2)
                        End If

                    Next i
                    ' Dessin du dernier point
                    g.DrawEllipse(Stylo, CSng(Espace_Val + Pas_Rap * (.Item(i).Em / .Item(i).Pl) - Rayon / 2), CSng(Origine_Y + Pas * .Item(i).Z - Rayon / 2), Rayon, Rayon)

                    Libelle = (.Item(i).Em / .Item(i).Pl).ToString("#,##0.00")
                    size = g.MeasureString(Libelle, Fonte)

                    If (Espace_Val + Rayon / 2 + Pas_Rap * (.Item(i).Em / .Item(i).Pl)) + size.Width > Origine_X + 2 * Largeur_Prof + Largeur_Litho + 4 * Largeur_Colonne_val Then
                        g.DrawString(Libelle, Fonte, PinceauNoir, Espace_Val + Rayon / 2 + Pas_Rap * (.Item(i).Em / .Item(i).Pl) - size.Width, Origine_Y + Pas * .Item(i).Z - size.Height / 2)
                    Else
                        g.DrawString(Libelle, Fonte, PinceauNoir, Espace_Val + Rayon / 2 + Pas_Rap * (.Item(i).Em / .Item(i).Pl), Origine_Y + Pas * .Item(i).Z - size.Height / 2)
                    End If
                End With

        End Select


        ' The frames are nested rectangles all starting at Origine_X, each one column wider, so
        ' their right edges form the column separators. All share the height Pas × deepest base:
        ' with Pas ≈ 33.3 and a 20 m base they are about 667 pixels tall.
        With SondageModele.Lithologie

            ' Cadres des colonnes
            ' Profondeur
            g.DrawRectangle(Stylo, Origine_X, Origine_Y, Largeur_Prof, CSng(Pas * .Item(.Count - 1).Zbase))
            ' Eau
            g.DrawRectangle(Stylo, Origine_X, Origine_Y, 2 * Largeur_Prof, CSng(Pas * .Item(.Count - 1).Zbase))
            ' Lithologie
            g.DrawRectangle(Stylo, Origine_X, Origine_Y, 2 * Largeur_Prof + Largeur_Litho, CSng(Pas * .Item(.Count - 1).Zbase))
            ' Em
            g.DrawRectangle(Stylo, Origine_X, Origine_Y, 2 * Largeur_Prof + Largeur_Litho + Largeur_Colonne_val, CSng(Pas * .Item(.Count - 1).Zbase))
            ' Pf
            g.DrawRectangle(Stylo, Origine_X, Origine_Y, 2 * Largeur_Prof + Largeur_Litho + 2 * Largeur_Colonne_val, CSng(Pas * .Item(.Count - 1).Zbase))
            ' Pl
            g.DrawRectangle(Stylo, Origine_X, Origine_Y, 2 * Largeur_Prof + Largeur_Litho + 3 * Largeur_Colonne_val, CSng(Pas * .Item(.Count - 1).Zbase))
            ' Cadre final
            g.DrawRectangle(Stylo, Origine_X, Origine_Y, 2 * Largeur_Prof + Largeur_Litho + 4 * Largeur_Colonne_val, CSng(Pas * .Item(.Count - 1).Zbase))

        End With

    End Sub

End Module
