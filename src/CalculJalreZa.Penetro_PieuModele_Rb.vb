' Computes the base resistance Rb of a pile from cone penetration soundings, and writes the
' results table for that calculation. Each entry of SondagePenetro(i_Sond).MesurePenetro gives qc
' as a straight line a·z + b between depths Zh and Zb. The main routine integrates these lines
' over two depth ranges, checks the bearing layer, and looks up kcMax from Pieux.Classe and the
' soil category of the layer at the tip. It returns every intermediate value through ByRef
' arguments that match the parameters of Tableaux_Rb_Penetro. The table routine must be called in
' sounding order 1 to SondagePenetro.Count, because it writes the header at 1 and the legend at
' Count.
Option Strict Off
Option Explicit On

Imports To_Rtf

Partial Module CalculJalreZa
    ''' <summary>
    ''' Reads Pieux and SondagePenetro(i_Sond) and adds warnings to Aff.msg_Avertiss. Results come
    ''' back through the ByRef arguments: qc_dz is the integral of qc from D-b to D+3a, and qce is
    ''' that integral divided by b+3a. qc_dzk is the integral from D-hD to D, and Def = qc_dzk/qce.
    ''' Kc comes from kcMax, scaled down when Def/B &lt; 5, and Rb = Ab·Kc·qce. The rtf argument is
    ''' not written to here.
    ''' </summary>
    Private Sub Pieu_Portance_EssaisPenetrometriques_PieuModele_Rb(i_Sond As Integer, ByRef Rb As Double, ByRef rtf As RtfAnsiTextWriter, ByRef Verif As Boolean, ByRef a As Double, ByRef b As Double, ByRef Db As Double, ByRef D3a As Double, ByRef qc_dz As Double, ByRef qce As Double, ByRef CSnote1 As Boolean, ByRef hD As Double, ByRef qc_dzk As Double, ByRef Def As Double, ByRef DefB As Double, ByRef CSHd As Boolean, ByRef kcMax As Double, ByRef Kc As Double)
        'Calcul de la portance sur essais pénétrométriques pour les pieux modèles

        Dim Zh_Def, Zb_Def, Qcc, Qcb, Qct, qcbmax, qcbmin As Double
        Dim Qcck, D3ak As Double
        Dim qcmin, qcmax, hcouche As Double
        Dim i As Integer
        Dim msg As String
        Dim uClsMesurePenetro As clsValPenetro

        msg = String.Empty

        'Détermination des bornes d'intégration pour la couche porteuse
        a = Math.Max(Pieux.Bmin / 2, 0.5)
        ' Example: Bmin 0.6 m gives a = Max(0.3, 0.5) = 0.5. With Hencastr 2 m, b = 0.5. With D =
        ' 10 m, D-b = 9.5 and D+3a = 11.5, so the integration range is 2 m long.
        b = Math.Min(a, Pieux.Hencastr)
        Db = Pieux.D - b
        D3a = Pieux.D + 3 * a

        'Recherche des deux valeurs de résistance de pénétration mini
        Dim indexDbcc As Integer = 0
        Dim indexD3acc As Integer = 0
        Dim validDbcc As Boolean = False
        Dim validD3acc As Boolean = False

        ' Scans from the deepest measure upward. A measure "holds" a depth when it is the deepest
        ' one whose Zh is at or above that depth. Because of this, a depth below the last Zb still
        ' maps to the last measure.
        For i = SondagePenetro(i_Sond).MesurePenetro.Count To 1 Step -1
            uClsMesurePenetro = SondagePenetro(i_Sond).MesurePenetro.Item(i - 1)

            Select Case i
                ' This case is tested first, so when the sounding has one or two measures, the
                ' last measure goes through this branch and not the Is <= 2 branch.
                Case SondagePenetro(i_Sond).MesurePenetro.Count
                    If Db >= uClsMesurePenetro.Zh Then
                        indexDbcc = i - 1
                        validDbcc = True
                        indexD3acc = i - 1
                        validD3acc = True
                    ElseIf D3a >= uClsMesurePenetro.Zh Then
                        indexD3acc = i - 1
                        validD3acc = True
                    End If
                ' This branch always sets both flags, so the search stops at i = 2 at the latest.
                ' It reads the first measure (i = 1) only when the sounding has two measures.
                Case Is <= 2
                    If Not validD3acc Then
                        If D3a < uClsMesurePenetro.Zh Then
                            validD3acc = True
                            validDbcc = True
                            indexD3acc = 0
                            indexDbcc = 0
                        Else
                            indexD3acc = i - 1
                            validD3acc = True
                            If Db >= uClsMesurePenetro.Zh Then
                                indexDbcc = i - 1
                                validDbcc = True
                            Else
                                indexDbcc = 0
                                validDbcc = True
                            End If
                        End If
                    Else
                        If Db < uClsMesurePenetro.Zh Then
                            indexDbcc = 0
                            validDbcc = True
                        Else
                            indexDbcc = i - 1
                            validDbcc = True
                        End If
                    End If
                ' For a middle measure, D+3a is located first. D-b, which always lies above D+3a,
                ' may fall in the same measure or, later in the scan, in a shallower one.
                Case Else
                    If Not validD3acc Then
                        If D3a >= uClsMesurePenetro.Zh Then
                            indexD3acc = i - 1
                            validD3acc = True
                            If Db >= uClsMesurePenetro.Zh Then
                                indexDbcc = i - 1
                                validDbcc = True
                            End If
                        End If
                    Else
                        If Db >= uClsMesurePenetro.Zh Then
                            indexDbcc = i - 1
                            validDbcc = True
                        End If
                    End If
            End Select

            ' Stops as soon as both depths are located. Later assignments would overwrite the
            ' deeper indices already found.
            If validD3acc AndAlso validDbcc Then
                Exit For
            End If
            uClsMesurePenetro = Nothing
        Next
        'Calcul des valeurs d'intégration
        With SondagePenetro(i_Sond).MesurePenetro
            'Résistance à la pénétration à la borne D-b
            Qcc = .Item(indexDbcc).a * Db + .Item(indexDbcc).b
            ' qc is linear within each measure, so its extremes on the range lie at segment ends.
            ' qcmin and qcmax only need the values at D-b, D+3a and the measure bounds crossed.
            qcmin = Qcc
            qcmax = Qcc

            ' D+3a is still within the measure that holds D-b, or below the last measure that
            ' holds both, so a single trapezoid covers the whole interval.
            If D3a <= SondagePenetro(i_Sond).MesurePenetro.Item(indexDbcc).Zb OrElse indexD3acc = indexDbcc Then
                Qcb = (SondagePenetro(i_Sond).MesurePenetro.Item(indexD3acc).a * D3a + SondagePenetro(i_Sond).MesurePenetro.Item(indexD3acc).b)
                qc_dz = (D3a - Db) * (Qcc + Qcb) / 2
                If qcmin > Qcb Then
                    qcmin = Qcb
                End If
                If qcmax < Qcb Then
                    qcmax = Qcb
                End If
            Else
                ' D-b and D+3a lie in different measures. The integral is built from three parts:
                ' D-b down to the Zb of its measure, the Zh of the D+3a measure down to D+3a, and
                ' the whole of each measure between them.
                Qcb = (SondagePenetro(i_Sond).MesurePenetro.Item(indexDbcc).a * SondagePenetro(i_Sond).MesurePenetro.Item(indexDbcc).Zb + SondagePenetro(i_Sond).MesurePenetro.Item(indexDbcc).b)
                qc_dz = (SondagePenetro(i_Sond).MesurePenetro.Item(indexDbcc).Zb - Db) * (Qcc + Qcb) / 2
                If qcmin > Qcb Then
                    qcmin = Qcb
                End If
                If qcmax < Qcb Then
                    qcmax = Qcb
                End If
                Qct = (SondagePenetro(i_Sond).MesurePenetro.Item(indexD3acc).a * D3a + SondagePenetro(i_Sond).MesurePenetro.Item(indexD3acc).b)
                If qcmin > Qct Then
                    qcmin = Qct
                End If
                If qcmax < Qct Then
                    qcmax = Qct
                End If
                qcbmax = SondagePenetro(i_Sond).MesurePenetro.Item(indexD3acc).a * SondagePenetro(i_Sond).MesurePenetro.Item(indexD3acc).Zh + SondagePenetro(i_Sond).MesurePenetro.Item(indexD3acc).b
                ' Partial trapezoid at the bottom, from the top of the D+3a measure down to D+3a,
                ' using qc at both of those ends.
                qc_dz = qc_dz + (D3a - SondagePenetro(i_Sond).MesurePenetro.Item(indexD3acc).Zh) * (Qct + qcbmax) / 2
                If qcmin > qcbmax Then
                    qcmin = qcbmax
                End If
                If qcmax < qcbmax Then
                    qcmax = qcbmax
                End If

                ' Adds the full trapezoid of each measure strictly between indexDbcc and
                ' indexD3acc, whose parts are counted above. The values at both ends of each
                ' measure also feed qcmin and qcmax.
                For i = indexDbcc + 1 To indexD3acc - 1
                    qcbmax = SondagePenetro(i_Sond).MesurePenetro.Item(i).a * SondagePenetro(i_Sond).MesurePenetro.Item(i).Zh + SondagePenetro(i_Sond).MesurePenetro.Item(i).b
                    If qcmin > qcbmax Then
                        qcmin = qcbmax
                    End If
                    If qcmax < qcbmax Then
                        qcmax = qcbmax
                    End If
                    qcbmin = SondagePenetro(i_Sond).MesurePenetro.Item(i).a * SondagePenetro(i_Sond).MesurePenetro.Item(i).Zb + SondagePenetro(i_Sond).MesurePenetro.Item(i).b
                    If qcmin > qcbmin Then
                        qcmin = qcbmin
                    End If
                    If qcmax < qcbmin Then
                        qcmax = qcbmin
                    End If

                    qc_dz = qc_dz + (SondagePenetro(i_Sond).MesurePenetro.Item(i).Zb - SondagePenetro(i_Sond).MesurePenetro.Item(i).Zh) * (qcbmax + qcbmin) / 2
                Next i
            End If
        End With

        ' qce is the mean qc over the range. With the example above, b+3a = 2 m, so qc_dz = 24
        ' MPa·m gives qce = 12 MPa.
        qce = qc_dz / (b + 3 * a)
        ' For soundings flagged Jupe, qce is reduced by 1.3 before it is used in Def and Rb.
        If SondagePenetro(i_Sond).Jupe Then
            qce = qce / 1.3
        End If

        'Recherche sur 10.pieux.Bmin depuis le fut
        hD = Math.Min(10 * Pieux.Bmin, Pieux.D)
        ' Example: Bmin 0.6 m and D 10 m give hD = Min(6, 10) = 6, so the range runs from 4 to 10
        ' m. With D 4 m, hD = 4 and the range runs from 0 to 4 m.
        Zh_Def = Pieux.D - hD
        Zb_Def = Pieux.D

        ' Keeps the start of the range at depth 0 at the shallowest.
        If Zh_Def < 0 Then
            Zh_Def = 0
        End If

        qc_dzk = 0
        With SondagePenetro(i_Sond).MesurePenetro
            ' Scans from the top for the first measure whose Zb lies below D-hD. From that measure
            ' the integral runs down to D. If no measure reaches below D-hD, qc_dzk stays 0, and
            ' so does Def.
            For i = 1 To SondagePenetro(i_Sond).MesurePenetro.Count
                If Zh_Def < .Item(i - 1).Zb Then
                    Qcc = (.Item(i - 1).a * Zh_Def + .Item(i - 1).b)
                    If Zb_Def < .Item(i - 1).Zb Then
                        Qcck = (.Item(i - 1).a * Zb_Def + .Item(i - 1).b)
                        qc_dzk = (Zb_Def - Zh_Def) * (Qcc + Qcck) / 2
                        Exit For
                    Else
                        D3ak = (.Item(i - 1).a * .Item(i - 1).Zb + .Item(i - 1).b)
                        qc_dzk = (.Item(i - 1).Zb - Zh_Def) * (Qcc + D3ak) / 2
                        ' The For counter is advanced by hand so the Do loop walks the following
                        ' measures. Exit For inside the Do leaves both loops.
                        i = i + 1
                        Do While i <= SondagePenetro(i_Sond).MesurePenetro.Count
                            If Zb_Def < .Item(i - 1).Zb Then
                                Qcck = (.Item(i - 1).a * Zb_Def + .Item(i - 1).b)
                                D3ak = (.Item(i - 1).a * .Item(i - 1).Zh + .Item(i - 1).b)
                                qc_dzk = qc_dzk + (Zb_Def - .Item(i - 1).Zh) * (D3ak + Qcck) / 2
                                Exit For
                            Else
                                D3ak = (.Item(i - 1).a * .Item(i - 1).Zh + .Item(i - 1).b)
                                qcbmax = (.Item(i - 1).a * .Item(i - 1).Zb + .Item(i - 1).b)
                                qc_dzk = qc_dzk + (.Item(i - 1).Zb - .Item(i - 1).Zh) * (D3ak + qcbmax) / 2
                            End If
                            ' If D lies below the bottom of the last measure, the Do ends with i >
                            ' Count and the For ends too. The integral then stops at that last
                            ' bottom, even when D-hD lies in that last measure.
                            i = i + 1
                        Loop
                    End If
                End If
            Next i
        End With

        ' Def is the thickness of soil at qce that would give the same integral as the hD range
        ' above the tip. Example: qc_dzk 60 MPa·m and qce 12 MPa give Def = 5 m.
        Def = qc_dzk / qce

        ' With Jupe, Def divides qc_dzk by 1.3 as well as by the qce already reduced by 1.3 above.
        If SondagePenetro(i_Sond).Jupe Then
            Def = qc_dzk / 1.3 / qce
        End If
        ' Piles of category above 16 with no base resistance skip the checks, set Rb and Kc to 0,
        ' and report both checks as met. DefB is still filled for the table.
        If Pieux.Categorie > 16 AndAlso Pieux.AucuneResistancedePointe Then
            CSnote1 = True
            CSHd = True
            Rb = 0
            Kc = 0
            Qcb = 0
            DefB = Def / Pieux.Bmin
            kcMax = 0
        Else
            'Test sur vérification coefficiont d'homogénéité de la couche porteuse que QcMax < 2 * QcMin
            If qcmax < 2 * qcmin Then
                CSnote1 = True
            Else
                CSnote1 = False
                ' A failed homogeneity check only adds a warning; Rb is still computed.
                msg = "La couche porteuse est considérée comme non homogène car la résistance à la pénétration qc mesurée dans cette couche excède plus de deux fois la résistance à la pénétration minimale (Note 1 - §G4.2.(4) de la NF P94-262 - 2013)."
                Aff.msg_Avertiss.Add(msg)
            End If

            'Test sur Def
            If Pieux.Bmin > 0.5 Then
                ' Example: Bmin 0.8 m needs Def ≥ 1.5 m. A smaller Def sets CSHd False and adds a
                ' warning, but the calculation continues.
                If Def < 1.5 Then
                    CSHd = False
                    msg = "La profondeur d'encastrement du pieu dans la couche porteuse Def (= " & Def.ToString("#0.00") & " m)" & " ne répond pas aux conditions de la note 1 de l'annexe G §G4.2.(6) de la NF P94-262 - 2013, - Soit 1,50m pour les pieux de diamètre supérieur à 0,50m." & Environment.NewLine
                    Aff.msg_Avertiss.Add(msg)
                Else
                    CSHd = True
                End If
            Else
                ' Example: Bmin 0.4 m needs Def ≥ 1.2 m.
                If Def < 3 * Pieux.Bmin Then
                    CSHd = False
                    msg = "La profondeur d'encastrement du pieu dans la couche porteuse Def (= " & Def.ToString("#0.00") & " m)" & " ne répond pas aux conditions de la note 1 de l'annexe G §G4.2.(6) de la NF P94-262 - 2013, - Soit < à 3 diamètres pour les pieux de diamètre inférieur à 0,50m." & Environment.NewLine
                    Aff.msg_Avertiss.Add(msg)
                Else
                    CSHd = True
                End If
            End If

            'Vérification des valeurs de KcMax lorsque la couche porteuse est composite
            With SondagePenetro(i_Sond).Lithologie
                ' Layers are stacked from depth 0. The running sum of thicknesses gives the bottom
                ' of each layer, and the first layer whose bottom lies below D gives the soil
                ' category for kcMax.
                hcouche = 0
                For i = 1 To .Count
                    hcouche = hcouche + .Item(i - 1).hcouche
                    ' Zb_Def still holds Pieux.D here. A tip lying exactly on a layer boundary
                    ' takes the layer below it.
                    If Zb_Def < hcouche Then
                        ' If no layer reaches below D, kcMax keeps the value it had on entry.
                        KcMax_Determination_Penetrometrique(.Item(i - 1).Categorie, kcMax)
                        Exit For
                    End If
                Next i
            End With

            ' Def/B uses Bmin as B. Example: Def 1.5 m and Bmin 0.6 m give 2.5.
            DefB = Def / Pieux.Bmin
            'Interpolation sur les Def/B si le rapport Def/B < 5
            If Def / Pieux.Bmin >= 5 Then
                Kc = kcMax
            Else
                ' i still holds the index the lithology loop stopped on, so the category here is
                ' the same one used to find kcMax.
                Select Case SondagePenetro(i_Sond).Lithologie.Item(i - 1).Categorie
                    Case 1
                        ' Linear from the category's base value at Def/B = 0 up to kcMax at Def/B
                        ' = 5. Example: kcMax 0.4 and Def/B 2.5 give Kc = 0.3 + 0.1·0.5 = 0.35. A
                        ' category outside 1 to 6 leaves Kc unchanged.
                        Kc = 0.3 + (kcMax - 0.3) * DefB / 5
                    Case 2
                        Kc = 0.2 + (kcMax - 0.2) * DefB / 5
                    Case 3
                        Kc = 0.1 + (kcMax - 0.1) * DefB / 5
                    Case 4, 5, 6
                        Kc = 0.15 + (kcMax - 0.15) * DefB / 5
                End Select
            End If

            'Bilan
            Qcb = Kc * qce
            ' qb = Kc·qce in MPa. Rb uses the base area Pieux.Ab, so with Ab in m² the result is
            ' in MN.
            Rb = Pieux.Ab * Qcb

        End If
    End Sub

    ''' <summary>
    ''' Returns kcMax from a table indexed first by Pieux.Classe (1 to 8), then by soil category (1
    ''' to 6). Any pair outside the table leaves kcMax as the caller passed it.
    ''' </summary>
    Private Sub KcMax_Determination_Penetrometrique(Categorie As Integer, ByRef kcMax As Double)
        'Pressions limites des sols
        Select Case Pieux.Classe
            ' Example: class 1, category 3 gives 0.2; class 3, category 5 gives 0.35.
            Case 1
                Select Case Categorie
                    Case 1
                        kcMax = 0.4
                    Case 2
                        kcMax = 0.3
                    Case 3
                        kcMax = 0.2
                    Case 4, 5, 6
                        kcMax = 0.3
                End Select
            Case 2               'Caractéristiques classe 2
                Select Case Categorie
                    Case 1
                        kcMax = 0.45
                    Case 2
                        kcMax = 0.3
                    Case 3
                        kcMax = 0.25
                    Case 4, 5, 6
                        kcMax = 0.3
                End Select
            Case 3               'Caractéristiques classe 3
                Select Case Categorie
                    Case 1, 2, 3
                        kcMax = 0.5
                    Case 4
                        kcMax = 0.4
                    Case 5, 6
                        kcMax = 0.35
                End Select
            Case 4               'Caractéristiques classe 4
                Select Case Categorie
                    Case 1
                        kcMax = 0.45
                    Case 2, 3, 4, 5, 6
                        kcMax = 0.4
                End Select
            Case 5               'Caractéristiques classe 5
                Select Case Categorie
                    Case 1
                        kcMax = 0.35
                    Case 2
                        kcMax = 0.3
                    Case 3
                        kcMax = 0.25
                    Case 4, 5, 6
                        kcMax = 0.15
                End Select
            Case 6               'Caractéristiques classe 6
                Select Case Categorie
                    Case 1, 2, 3
                        kcMax = 0.4
                    Case 4
                        kcMax = 0.35
                    Case 5, 6
                        kcMax = 0.2
                End Select
            Case 7               'Caractéristiques classe 7
                Select Case Categorie
                    Case 1
                        kcMax = 0.35
                    Case 2
                        kcMax = 0.3
                    Case 3, 4, 5, 6
                        kcMax = 0.15
                End Select
            Case 8               'Caractéristiques classe 8
                Select Case Categorie
                    Case 1
                        kcMax = 0.45
                    Case 2
                        kcMax = 0.3
                    Case 3
                        kcMax = 0.2
                    Case 4, 5
                        kcMax = 0.3
                    Case 6
                        kcMax = 0.25
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' Writes one table row for sounding i: the header row before the first sounding and the legend
    ''' after the last. The arguments are the values returned by the calculation routine, with He as
    ''' the embedment height, Intqcc as qc_dz, Hd as hD and Intqc as qc_dzk.
    ''' </summary>
    Private Sub Tableaux_Rb_Penetro(ByVal i As Integer, ByVal He As Double, ByVal a As Double, ByVal b As Double, ByVal Db As Double, ByVal D3a As Double, ByVal Intqcc As Double, ByVal qce As Double, ByVal CSnote1 As Boolean, ByVal Hd As Double, ByVal Intqc As Double, ByVal Def As Double, ByVal CSHd As Boolean, ByVal DefB As Double, ByVal KcMax As Double, ByVal Kc As Double, ByVal qb As Double, ByVal Rb As Double, ByRef rtf As RtfAnsiTextWriter)
        rtf.WriteStartGroup()
        rtf.FontSize = 12
        rtf.FontSize = 8
        ' Holds the OK or KO text shown for each of the two checks.
        Dim cs As String = String.Empty
        'Titre tableau
        If i = 1 Then
            ' The header declares each cell with the same width, in the same order, as the value
            ' row below. Adding or resizing a column means changing both.
            rtf.NewParagraph()
            rtf.BeginRow(70, 70, 70, 70, 70)
            rtf.DeclareCell(600, -16777216)
            rtf.BeginCell()
            rtf.WriteString("Sond.")
            rtf.EndCell()
            rtf.DeclareCell(600, -16777216)
            rtf.BeginCell()
            rtf.WriteString("H encast. (m)")
            rtf.EndCell()
            rtf.DeclareCell(600, -16777216)
            rtf.BeginCell()
            rtf.WriteString("a (m)")
            rtf.EndCell()
            rtf.DeclareCell(600, -16777216)
            rtf.BeginCell()
            rtf.WriteString("b (m)")
            rtf.EndCell()
            rtf.DeclareCell(650, -16777216)
            rtf.BeginCell()
            rtf.WriteString("D-b (m)")
            rtf.EndCell()
            rtf.DeclareCell(650, -16777216)
            rtf.BeginCell()
            rtf.WriteString("D+3a (m)")
            rtf.EndCell()
            rtf.DeclareCell(650, -16777216)
            rtf.BeginCell()
            rtf.WriteString("qcc(z)dz (MPa.m)")
            rtf.EndCell()
            rtf.DeclareCell(650, -16777216)
            rtf.BeginCell()
            rtf.WriteString("qce (MPa)")
            rtf.EndCell()
            rtf.DeclareCell(400, -16777216)
            rtf.BeginCell()
            rtf.WriteString("< 2.plmin")
            rtf.EndCell()
            rtf.DeclareCell(650, -16777216)
            rtf.BeginCell()
            rtf.WriteString("Hd (m)")
            rtf.EndCell()
            rtf.DeclareCell(650, -16777216)
            rtf.BeginCell()
            rtf.WriteString("qc(z)dz (MPa.m)")
            rtf.EndCell()
            rtf.DeclareCell(650, -16777216)
            rtf.BeginCell()
            rtf.WriteString("Def (m)")
            rtf.EndCell()
            ' Equivalent to "not (category above 16 with no base resistance)", the same split the
            ' calculation uses. The six columns from the Hd test to Rb are left out for those
            ' piles.
            If Pieux.Categorie <= 16 OrElse (Pieux.Categorie > 16 And Not Pieux.AucuneResistancedePointe) Then
                rtf.DeclareCell(400, -16777216)
                rtf.BeginCell()
                rtf.WriteString("Test Hd ")
                rtf.EndCell()
                rtf.DeclareCell(575, -16777216)
                rtf.BeginCell()
                rtf.WriteString("Def/B")
                rtf.EndCell()
                rtf.DeclareCell(550, -16777216)
                rtf.BeginCell()
                rtf.WriteString("Kc Max")
                rtf.EndCell()
                rtf.DeclareCell(550, -16777216)
                rtf.BeginCell()
                rtf.WriteString("Kc")
                rtf.EndCell()
                rtf.DeclareCell(650, -16777216)
                rtf.BeginCell()
                rtf.WriteString("qb (MPa)")
                rtf.EndCell()
                rtf.DeclareCell(650, -16777216)
                rtf.BeginCell()
                rtf.WriteString("Rb (MN)")
                rtf.EndCell()
            End If
            rtf.EndRow()
        End If
        'Valeurs du tableau
        rtf.BeginRow(70, 70, 70, 70, 70)
        ' Value cells mirror the header widths one for one, including the same conditional block
        ' of six columns.
        rtf.DeclareCell(600, -16777216)
        rtf.BeginCell()
        ' Soundings are labelled P followed by their 1-based number, not by the zero-based list
        ' index.
        rtf.WriteString("P" & i.ToString("#0"))
        rtf.EndCell()
        rtf.DeclareCell(600, -16777216)
        rtf.BeginCell()
        rtf.WriteString(He.ToString("#0.00"))
        rtf.EndCell()
        rtf.DeclareCell(600, -16777216)
        rtf.BeginCell()
        rtf.WriteString(a.ToString("#0.00"))
        rtf.EndCell()
        rtf.DeclareCell(600, -16777216)
        rtf.BeginCell()
        rtf.WriteString(b.ToString("#0.00"))
        rtf.EndCell()
        rtf.DeclareCell(650, -16777216)
        rtf.BeginCell()
        rtf.WriteString(Db.ToString("#0.00"))
        rtf.EndCell()
        rtf.DeclareCell(650, -16777216)
        rtf.BeginCell()
        rtf.WriteString(D3a.ToString("#0.00"))
        rtf.EndCell()
        rtf.DeclareCell(650, -16777216)
        rtf.BeginCell()
        rtf.WriteString(Intqcc.ToString("#0.000"))
        rtf.EndCell()
        rtf.DeclareCell(650, -16777216)
        rtf.BeginCell()
        rtf.WriteString(qce.ToString("#0.000"))
        rtf.EndCell()
        ' KO means qcMax reached 2·qcmin in the bearing layer.
        If CSnote1 = False Then
            cs = "KO"
        Else
            cs = "OK"
        End If
        rtf.DeclareCell(400, -16777216)
        rtf.BeginCell()
        rtf.WriteString(cs)
        rtf.EndCell()
        rtf.DeclareCell(650, -16777216)
        rtf.BeginCell()
        rtf.WriteString(Hd.ToString("#0.00"))
        rtf.EndCell()
        rtf.DeclareCell(650, -16777216)
        rtf.BeginCell()
        rtf.WriteString(Intqc.ToString("#0.00"))
        rtf.EndCell()
        rtf.DeclareCell(650, -16777216)
        rtf.BeginCell()
        rtf.WriteString(Def.ToString("#0.00"))
        rtf.EndCell()
        ' Must use the same condition as the header, or the row would have a different number of
        ' cells than the header.
        If Pieux.Categorie <= 16 OrElse (Pieux.Categorie > 16 And Not Pieux.AucuneResistancedePointe) Then
            If CSHd = False Then
                cs = "KO"
            Else
                cs = "OK"
            End If
            rtf.DeclareCell(400, -16777216)
            rtf.BeginCell()
            rtf.WriteString(cs)
            rtf.EndCell()
            rtf.DeclareCell(575, -16777216)
            rtf.BeginCell()
            rtf.WriteString(DefB.ToString("#0.00"))
            rtf.EndCell()
            rtf.DeclareCell(550, -16777216)
            rtf.BeginCell()
            rtf.WriteString(KcMax.ToString("#0.00"))
            rtf.EndCell()
            rtf.DeclareCell(550, -16777216)
            rtf.BeginCell()
            rtf.WriteString(Kc.ToString("#0.00"))
            rtf.EndCell()
            rtf.DeclareCell(650, -16777216)
            rtf.BeginCell()
            rtf.WriteString(qb.ToString("#0.000"))
            rtf.EndCell()
            rtf.DeclareCell(650, -16777216)
            rtf.BeginCell()
            rtf.WriteString(Rb.ToString("#0.000"))
            rtf.EndCell()
        End If
        rtf.EndRow()
        rtf.WriteEndGroup()
        'Légende du tableau
        If i = SondagePenetro.Count Then
            ' The legend is written once, after the row for the last sounding, so i must reach
            ' SondagePenetro.Count exactly.
            rtf.WriteStartGroup()
            rtf.NewParagraph()
            rtf.FontSize = 12
            rtf.FontSize = 9
            rtf.WriteString("Avec les définitions suivantes:")
            rtf.NewLine()
            rtf.WriteString("  - a = Max(Bmin/2; 0,50 m)")
            rtf.NewLine()
            rtf.WriteString("  - b = Min(a, Hauteur d'encastrement du pieu dans la couche porteuse)")
            rtf.NewLine()
            rtf.WriteString("  - D-b = Valeur limite haute de l'intégration pour le calcul de Pl*e")
            rtf.NewLine()
            rtf.WriteString("  - D+3a = Valeur limite basse de l'intégration pour le calcul de Pl*e")
            rtf.NewLine()
            rtf.WriteString("  - qcc(z)dz = Valeur de l'intégrale qcc(z)dz entre les bornes D-b et D+3a en MPa.m. Equation G.4.2.3")
            rtf.NewLine()
            rtf.WriteString("  - qce = Valeur de la résistance à la pénétration équivalente en MPa.")
            rtf.NewLine()
            rtf.WriteString("  - Homogénéité de la couche porteuse :")
            rtf.NewLine()
            rtf.WriteString("      - La Note 1 - §G4.2.(4) de la NF P94-262 - 2013 impose de vérifier l'homogénéité de la couche porteuse ")
            rtf.NewLine()
            rtf.WriteString("      - Si qcMax < 2 x qcmin - Condition satisfaite.")
            rtf.NewLine()
            rtf.WriteString("      - Si qcMax > 2 x qcmin - Condition NON satisfaite.")
            rtf.NewLine()
            rtf.WriteString("  - hD = Min(10 * Pieux.Bmin, Pieux.D) = Condition du CEREMA")
            rtf.NewLine()
            rtf.WriteString("  - qc(z)dz = Valeur de l'intégrale qc(z)dz entre les bornes D-hD et D (= " & Pieux.D.ToString("#0.00") & " m); en MPa.m.")
            rtf.NewLine()
            rtf.WriteString("  - Def = Hauteur d'encastrement effective  (définition suivant annexe G §G.4.2(4) de la NF P94.262) = qc(z)dz / qce")
            ' The legend lines about the Def check, Kc and Rb appear only when the table has the
            ' matching columns.
            If Pieux.Categorie <= 16 OrElse (Pieux.Categorie > 16 And Not Pieux.AucuneResistancedePointe) Then
                rtf.WriteString("  - Vérification de la profondeur d'encastrement du pieu dans la couche porteuse :")
                rtf.NewLine()
                rtf.WriteString("    La profondeur d'encastrement du pieu dans la couche porteuse Def doit répondre aux conditions de la note 1 de l'annexe G §G4.2.(6) de la NF P94-262 - 2013 ")
                rtf.NewLine()
                rtf.WriteString("       - Soit 1,50m pour les pieux de diamètre supérieur à 0,50m.")
                rtf.NewLine()
                rtf.WriteString("       - Soit < à 3 diamètres pour les pieux de diamètre inférieur à 0,50m.")
                rtf.NewLine()
                rtf.WriteString("  - Kc Max facteur de portance pénétrométrique maximal ")
                rtf.NewLine()
                rtf.WriteString("  - Def/B = Valeur du rapport Def/B")
                rtf.NewLine()
                rtf.WriteString("      Avec Rapport Def/B ≥ 5 - Kc = kcMax ")
                rtf.NewLine()
                rtf.WriteString("      Avec Rapport Def/B < 5 - Kc suivant conditions du §G4.2.(6) de la NF P94.262. ")
                rtf.NewLine()
                rtf.WriteString("  - Kp facteur de portance")
                rtf.NewLine()
                rtf.Underline = True
                rtf.WriteString(" Effort limite mobilisable dû au terme de pointe")
                rtf.Underline = False
                rtf.NewLine()
                rtf.WriteString("  - Valeur de la pression de rupture du terrain sous la base du pieu qb (= Kc * qce) en MPa.")
                rtf.NewLine()
                rtf.WriteString("  - Valeur de la résistance de pointe Rb (= aire.qb) en MN ")
                rtf.NewLine()
            End If
            rtf.WriteEndGroup()
        End If
    End Sub
End Module
