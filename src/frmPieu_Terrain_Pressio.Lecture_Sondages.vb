' Turns what the user typed into the pressuremeter pile form's grids into borehole objects, and
' handles the buttons and combo box that manage those boreholes. Each grid row is read cell by
' cell through Lecture_Cellule into a new clsValPressio or clsLithologie object, which is put in a
' temporary clsSondagePressio. That borehole is then either appended to SondagesPressio or copied
' into the existing entry. Model-terrain lithology goes into SondageModele, and its column layout
' depends on Aff.ModeleCalcul. Option Strict Off lets cell values (Object) and strings be assigned
' straight to Double fields.
Option Strict Off
Partial Public Class frmPieu_Terrain_Pressio
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' numSond is the 1-based borehole number. If it is past the end of SondagesPressio a new borehole
    ''' is appended; otherwise that borehole's readings are replaced in place.
    ''' </summary>
    Private Sub Lecture_ValeurPressiometriquePieuModele(numSond As Integer, ByRef Verif As Boolean)

        ' Fct is only used as the caption of the message boxes below.
        Dim Fct = "Module Lecture_ValeurPressiometriquePieuModele"
        Dim msg As String = String.Empty
        Dim p = New clsSondagePressio

        Dim i As Integer, j As Integer
        Try
            With DgvCouches
                ' The upper bound Rows.Count - 2 leaves out the grid's last row: with 5 rows, i
                ' runs 0 to 3, so 4 readings are built.
                For i = 0 To .Rows.Count - 2
                    Dim NouvMes = New clsValPressio
                    ' Column order is fixed: 0 depth Z, 1 Em, 2 Pf, 3 Pl, each required to be
                    ' non-negative.
                    For j = 0 To 3
                        With DgvCouches
                            Select Case j
                                Case 0
                                    Lecture_Cellule(DgvCouches, j, i, True, NouvMes.Z, Verif)
                                Case 1
                                    Lecture_Cellule(DgvCouches, j, i, True, NouvMes.Em, Verif)
                                Case 2
                                    Lecture_Cellule(DgvCouches, j, i, True, NouvMes.Pf, Verif)
                                Case 3
                                    Lecture_Cellule(DgvCouches, j, i, True, NouvMes.Pl, Verif)
                            End Select
                        End With

                    Next
                    ' Verif is tested only once all four cells of the row are read, so the row's
                    ' ErrorText holds the message of whichever cell failed. Leaving here touches
                    ' nothing in SondagesPressio, because only the temporary borehole p has been
                    ' filled.
                    If Not Verif Then
                        msg = "Erreur lors de la lecture des valeurs pressiométriques de la ligne n°" & (i + 1).ToString & " : " & .Rows(i).ErrorText
                        MessageBox.Show(msg, Fct, MessageBoxButtons.OK, MessageBoxIcon.Exclamation) : Exit Sub
                    End If
                    p.MesurePressio.Add(NouvMes)
                Next
            End With

            ' numSond is 1-based. With Count = 2, numSond = 3 appends p as the third borehole,
            ' whose Lithologie list is still empty. A larger numSond, such as 5, is also appended
            ' at position 3 rather than at 5.
            If numSond > SondagesPressio.Count Then
                SondagesPressio.Add(p)
            Else
                ' The existing clsSondagePressio object is kept and only its readings are
                ' replaced, so its Lithologie list survives. For a new borehole this means calling
                ' this method and the lithology reader in either order gives one entry: the first
                ' call appends it and the second finds it.
                SondagesPressio(numSond - 1).MesurePressio.Clear()
                With SondagesPressio(numSond - 1).MesurePressio
                    ' This loop bound matches the number of readings added to p, since every grid
                    ' row was added before this point.
                    For i = 0 To DgvCouches.Rows.Count - 2
                        .Add(p.MesurePressio(i))
                    Next
                End With
            End If

        Catch ex As Exception
            ' i and j still hold the row and column being read when the exception was thrown; both
            ' are shown 1-based.
            MessageBox.Show("Erreur lors de la lecture des valeurs pressiométriques renseignées - cellule colonne " & (j + 1).ToString & " ligne " & (i + 1).ToString & Environment.NewLine & "Exception: " & ex.Message & Environment.NewLine & ex.StackTrace, Fct, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' Clearing Verif lets the caller stop its sequence of reads.
            Verif = False
        End Try
    End Sub

    ''' <summary>
    ''' Works the same way as the pressure-reading method, but fills the Lithologie list of the
    ''' borehole numSond, whose MesurePressio list is left as it was.
    ''' </summary>
    Private Sub Lecture_LithologiePieuModele(numSond As Integer, ByRef Verif As Boolean)

        Dim Fct = "Module Lecture_LithologiePieuModele"
        Dim msg As String = String.Empty
        Dim p = New clsSondagePressio

        Dim i As Integer, j As Integer
        Try
            With DgvLithologie

                For i = 0 To .Rows.Count - 2
                    Dim NouvLitho = New clsLithologie
                    ' Columns: 0 top depth, 1 base depth, 2 free-text name, 3 category label
                    ' chosen from a fixed list.
                    For j = 0 To 3
                        With DgvLithologie
                            Select Case j
                                Case 0
                                    Lecture_Cellule(DgvLithologie, j, i, True, NouvLitho.Ztoit, Verif)
                                    ' GoTo Suite skips the row's remaining columns and goes
                                    ' straight to the error message with this specific text.
                                    If Not Verif Then
                                        msg = "Erreur lors de la lecture de la valeur Ztoit" : GoTo Suite
                                    End If
                                Case 1
                                    Lecture_Cellule(DgvLithologie, j, i, True, NouvLitho.Zbase, Verif)
                                    If Not Verif Then
                                        msg = "Erreur lors de la lecture de la valeur Zbase" : GoTo Suite
                                    End If
                                Case 2
                                    ' An empty cell has a Nothing value, so ToString throws here
                                    ' and the Catch reports this column and row.
                                    NouvLitho.NomLithologie = .Item(j, i).Value.ToString
                                Case 3
                                    ' The label is mapped to category codes 0 to 7 in list order;
                                    ' for example "Craies" gives 5. Text outside the list leaves
                                    ' Categorie at the value the new object started with.
                                    Select Case .Item(j, i).Value.ToString
                                        Case "Remblai" : NouvLitho.Categorie = 0
                                        Case "Argiles et limons" : NouvLitho.Categorie = 1
                                        Case "Sols intermédiaires de classe 1" : NouvLitho.Categorie = 2
                                        Case "Sols intermédiaires de classe 2" : NouvLitho.Categorie = 3
                                        Case "Sables et graves" : NouvLitho.Categorie = 4
                                        Case "Craies" : NouvLitho.Categorie = 5
                                        Case "Marnes et calcaires marneux" : NouvLitho.Categorie = 6
                                        Case "Rocher" : NouvLitho.Categorie = 7
                                    End Select
                            End Select
                        End With
                    Next
' Reached after all four columns of a row, or through GoTo when a depth cell fails.
Suite:
                    If Not Verif Then
                        MessageBox.Show(msg, Fct, MessageBoxButtons.OK, MessageBoxIcon.Exclamation) : Exit Sub
                    End If
                    p.Lithologie.Add(NouvLitho)
                Next
            End With

            ' Same append-or-replace rule as for the pressure readings, applied to the Lithologie
            ' list. A newly appended borehole has an empty MesurePressio list.
            If numSond > SondagesPressio.Count Then
                SondagesPressio.Add(p)
            Else
                SondagesPressio(numSond - 1).Lithologie.Clear()
                With SondagesPressio(numSond - 1).Lithologie
                    For i = 0 To DgvLithologie.Rows.Count - 2
                        .Add(p.Lithologie(i))
                    Next
                End With
            End If

        Catch ex As Exception
            MessageBox.Show("Erreur lors de la lecture des valeurs lithologiques renseignées - cellule colonne " & (j + 1).ToString & " ligne " & (i + 1).ToString & Environment.NewLine & "Exception: " & ex.Message & Environment.NewLine & ex.StackTrace, Fct, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Verif = False
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds SondageModele.Lithologie from the model-terrain grid. If a row fails, the rows read
    ''' before it stay in the list.
    ''' </summary>
    Private Sub Lecture_LithologieModTerrain(ByRef Verif As Boolean)

        Dim Fct = "Module Lecture_LithologieModTerrain"
        Dim msg As String = String.Empty
        Dim jmax As Integer

        ' Emptied first, so reading the grid again replaces the layers instead of adding to them.
        If SondageModele.Lithologie.Count >= 1 Then SondageModele.Lithologie.Clear()

        ' jmax is the last column index read. Model 1 reads 5 columns (Ztoit, Zbase, Pl, name,
        ' category) and model 2 reads 4 (Ztoit, Zbase, name, category). Any other value leaves
        ' jmax at 0, so only Ztoit is read.
        Select Case Aff.ModeleCalcul
            Case 1 : jmax = 4 'Valeurs caractéristiques
            Case 2 : jmax = 3 'Valeurs élémentaires
        End Select

        Dim i As Integer, j As Integer
        Try
            With DgvLithologieModTerrain

                For i = 0 To .Rows.Count - 2
                    Dim NouvLitho As New clsLithologie
                    For j = 0 To jmax
                        With DgvLithologieModTerrain
                            Select Case j
                                Case 0
                                    Lecture_Cellule(DgvLithologieModTerrain, j, i, True, NouvLitho.Ztoit, Verif)
                                    If Not Verif Then
                                        msg = "Erreur lors de la lecture de la valeur Ztoit" : GoTo Suite
                                    End If
                                Case 1
                                    Lecture_Cellule(DgvLithologieModTerrain, j, i, True, NouvLitho.Zbase, Verif)
                                    If Not Verif Then
                                        msg = "Erreur lors de la lecture de la valeur Zbase" : GoTo Suite
                                    End If
                                Case 2
                                    ' In model 1 column 2 holds Pl, which is required to be
                                    ' non-negative; in model 2 it holds the layer name.
                                    Select Case Aff.ModeleCalcul
                                        Case 1
                                            Lecture_Cellule(DgvLithologieModTerrain, j, i, True, NouvLitho.Pl, Verif)
                                        Case 2
                                            NouvLitho.NomLithologie = .Item(j, i).Value.ToString
                                    End Select

                                Case 3
                                    Select Case Aff.ModeleCalcul
                                        Case 1
                                            NouvLitho.NomLithologie = .Item(j, i).Value.ToString
                                        Case 2
                                            ' CStr turns an empty (Nothing) cell into an empty
                                            ' string, so an empty category cell matches no label
                                            ' and does not throw, unlike the ToString call in the
                                            ' other lithology reader.
                                            Select Case CStr(.Item(j, i).Value)
                                                Case "Remblai" : NouvLitho.Categorie = 0
                                                Case "Argiles et limons" : NouvLitho.Categorie = 1
                                                Case "Sols intermédiaires de classe 1" : NouvLitho.Categorie = 2
                                                Case "Sols intermédiaires de classe 2" : NouvLitho.Categorie = 3
                                                Case "Sables et graves" : NouvLitho.Categorie = 4
                                                Case "Craies" : NouvLitho.Categorie = 5
                                                Case "Marnes et calcaires marneux" : NouvLitho.Categorie = 6
                                                Case "Rocher" : NouvLitho.Categorie = 7
                                            End Select
                                    End Select
                                ' This column is only reached in model 1, where jmax is 4.
                                Case 4
                                    Select Case CStr(.Item(j, i).Value)
                                        Case "Remblai" : NouvLitho.Categorie = 0
                                        Case "Argiles et limons" : NouvLitho.Categorie = 1
                                        Case "Sols intermédiaires de classe 1" : NouvLitho.Categorie = 2
                                        Case "Sols intermédiaires de classe 2" : NouvLitho.Categorie = 3
                                        Case "Sables et graves" : NouvLitho.Categorie = 4
                                        Case "Craies" : NouvLitho.Categorie = 5
                                        Case "Marnes et calcaires marneux" : NouvLitho.Categorie = 6
                                        Case "Rocher" : NouvLitho.Categorie = 7
                                    End Select
                            End Select
                        End With
                    Next
Suite:
                    If Not Verif Then
                        MessageBox.Show(msg, Fct, MessageBoxButtons.OK, MessageBoxIcon.Exclamation) : Exit Sub
                    End If
                    ' The layer is added only after its row passed; a failing row ends the method
                    ' before this line.
                    SondageModele.Lithologie.Add(NouvLitho)
                Next
            End With

        Catch ex As Exception
            MessageBox.Show("Erreur lors de la lecture des valeurs lithologiques renseignées - cellule colonne " & (j + 1).ToString & " ligne " & (i + 1).ToString & Environment.NewLine & "Exception: " & ex.Message & Environment.NewLine & ex.StackTrace, Fct, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Verif = False
        End Try
    End Sub

    ''' <summary>
    ''' k is the column index and j the row index. The parsed value is written to X, and Verif
    ''' reports failure. Any message is placed on the row's ErrorText, which the pressure reader
    ''' shows afterwards.
    ''' </summary>
    Private Sub Lecture_Cellule(ByVal Dg1 As DataGridView, k As Integer, j As Integer, Positif As Boolean, ByRef X As Double, ByRef Verif As Boolean)

        With Dg1
            ' An empty cell is written back as 0, so a blank cell reads as 0 and the grid then
            ' shows 0.
            If .Item(k, j).Value Is Nothing Then .Item(k, j).Value = 0
            ' When Double.TryParse rejects the text, Gestion_CelluleDbl decides whether it is
            ' numeric. The implicit string-to-Double assignment then converts it.
            If Not Double.TryParse(.Item(k, j).Value.ToString, X) Then
                Try
                    Dim valdbl = .Item(k, j).Value.ToString
                    Gestion_CelluleDbl(valdbl, Verif)
                    If Not Verif Then
                        .Rows(j).ErrorText = "La valeur n'est pas numérique"
                    Else
                        X = valdbl
                        ' The single-line Else belongs to the whole If, so Verif is set back to
                        ' True whenever the value is accepted.
                        If Positif And X < 0.0 Then .Rows(j).ErrorText = "La valeur doit être positive" : Verif = False Else Verif = True
                    End If
                Catch ex As Exception
                    .Rows(j).ErrorText = "La valeur doit être numérique."
                End Try
            Else
                ' In this branch Verif can only be lowered, never raised. A False set by an
                ' earlier cell in the same row stays False, which the row-level check in the
                ' pressure reader relies on.
                X = .Item(k, j).Value
                If Positif And X < 0.0 Then .Rows(j).ErrorText = "La valeur doit être positive" : Verif = False
            End If
        End With
    End Sub

    Private Sub CbSondages_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CbSondages.SelectedIndexChanged

        ' n is the 1-based borehole number. With nothing selected, SelectedIndex is -1, so n is 0
        ' and the first branch is taken.
        Dim n = CbSondages.SelectedIndex + 1

        If SondagesPressio.Count >= n Then
            '-- Affichage de la lithologie (onglet 2)
            Affichage_Sondage_PieuModele(n)

        Else
            '-- Affichage de la lithologie par défaut (onglet 2)
            With DgvCouches
                ' Clearing and then setting RowCount to 1 leaves one empty row, ready for input of
                ' a borehole not yet stored.
                .Rows.Clear() : .RowCount = 1
            End With
            With DgvLithologie
                .Rows.Clear() : .RowCount = 1
            End With
            DgvCouches.Item(0, 0).Selected = True
        End If

    End Sub

    ''' <summary>
    ''' Only the last stored borehole can be deleted. With 3 stored, selecting n°3 removes it, while
    ''' selecting n°2 or an unstored number does nothing. The combo box entries are not changed
    ''' here.
    ''' </summary>
    Private Sub BtnSondageSuppression_Click(sender As Object, e As EventArgs) Handles BtnSondageSuppression.Click

        Dim num = CbSondages.SelectedIndex + 1

        Select Case num
            Case Is > SondagesPressio.Count
            Case Is = SondagesPressio.Count
                SondagesPressio.RemoveAt(num - 1)
                ' When the list has just become empty, both grids are reset to one blank row.
                ' Otherwise the tab is redrawn from the remaining boreholes.
                If num = 1 Then
                    With DgvCouches
                        .Rows.Clear() : .RowCount = 1
                    End With
                    With DgvLithologie
                        .Rows.Clear() : .RowCount = 1
                    End With
                    DgvCouches.Item(0, 0).Selected = True
                Else
                    Affichage_onglet2()
                End If
            Case Is < SondagesPressio.Count

        End Select
    End Sub

    Private Sub BtnSondageAjout_Click(sender As Object, e As EventArgs) Handles BtnSondageAjout.Click

        Dim Verif As Boolean = True
        Dim j As Integer
        ' The label holds the number of boreholes announced so far, so num is the one being
        ' requested.
        Dim num = CInt(LblSondagesNB.Text) + 1

        ' A new borehole is only allowed once every announced one is stored. With 2 stored and the
        ' label at "2", num is 3, so the label becomes "3" and "Sondage n°3" is added. With the
        ' label already at "3", num is 4 and the warning is shown.
        If num = SondagesPressio.Count + 1 Then
            LblSondagesNB.Text = (SondagesPressio.Count + 1).ToString("#0")

            ' The item is added only when the combo has exactly num - 1 entries, so repeated
            ' clicks do not create duplicate names.
            If CbSondages.Items.Count = num - 1 Then
                j = CbSondages.Items.Count + 1
                CbSondages.Items.Add("Sondage n°" & j.ToString("#0"))
                CbSondages.Text = "Sondage n°" & j.ToString("#0")
            End If
        Else
            MessageBox.Show("Vous devez d'abord renseigné le sondage n°" & (SondagesPressio.Count + 1).ToString, "Btn Ajout_Sondage", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    Private Sub BtnAffichageProfil_Click(sender As Object, e As EventArgs) Handles BtnAffichageProfilModelTerrain.Click, BtnAffichageProfilPieuModele.Click

        Dim frmA As New frmAffichageProfil

        ' The drawing is done on the resource image, and 675 and 900 are passed to the drawing
        ' routine as its width and height.
        Dim Bmp As Image = My.Resources.Sol_675x900
        Dim G As Graphics = Graphics.FromImage(Bmp)

        Dessin_Litho_Pressio(G, 2, 675, 900, True)
        ' Only the Graphics object is disposed. The bitmap stays alive because the display form's
        ' picture box keeps using it.
        G.Dispose()

        '---- Affichage de la courbe,  données issues de la lecture des Datas ----
        frmA.Pb1.Image = Bmp

        frmA.Show()
        ' This only clears the local reference; the form that was shown stays open.
        frmA = Nothing
    End Sub

    Private Sub BtnProfilPressio_Click(sender As Object, e As EventArgs) Handles BtnProfilPressioModTerrain.Click, BtnProfilPressioPieuModele.Click

        Using OpenFD As New OpenFileDialog 'Ouvrir des Datas

            Try
                With OpenFD
                    ' The dialog opens in the last data folder recorded in Aff.msgData, or in My
                    ' Documents when that is empty.
                    If Aff.msgData <> String.Empty Then
                        .InitialDirectory = Aff.msgData
                    Else
                        .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
                    End If
                    .FileName = ""
                    .CheckFileExists = True 'Vérifie l'existence du fichier
                    .CheckPathExists = True 'Vérifie l'existence du nom de répertoire
                    .DefaultExt = "txt"
                    .DereferenceLinks = True 'Retourne le nom de fichier des points de repère
                    .Title = "Ouvrir le projet"
                    .FilterIndex = 1
                    .Filter = "Fichiers textes (*.txt)|*.txt|Tous les fichiers (*.*)|*.*"
                    .Multiselect = False 'Une seule sélection possible
                    .RestoreDirectory = True 'Remet le répertoire actuel comme il était quand on quitte
                    .ShowHelp = True
                    .ShowReadOnly = False
                    .ReadOnlyChecked = False

                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        If .FileName <> "" Then
                            Dim Verif As Boolean = True

                            Dim Racine As String = String.Empty, NomEtendu As String = String.Empty
                            ' Fills NomEtendu, which becomes the file name shown in the title once
                            ' the read succeeds.
                            Lecture_chaine_Racine(.FileName, Racine, NomEtendu, Verif)

                            ' The file format is chosen by the calculation model: model 1 has its
                            ' own reader, and models 2 and 3 share Lecture_DataPressioLitho.
                            Select Case Aff.ModeleCalcul
                                Case 1
                                    'Datas Valeurs Caractéristiques
                                    Lecture_DataPressioLithoValCar(.FileName, Verif)
                                Case 2
                                    'Datas Valeurs Elémentaires
                                    Lecture_DataPressioLitho(.FileName, Verif)
                                Case 3
                                    'Datas IchPieux
                                    Lecture_DataPressioLitho(.FileName, Verif)
                            End Select

                            ' The grids and the window title are refreshed only if the read left
                            ' Verif True.
                            If Verif Then
                                Affichage_onglet2()
                                Me.Text = "Calcul de pieux suivant essais pressiométriques : [ " & NomEtendu & " ]"
                            End If
                        Else
                            Me.Text = "Calcul de pieux suivant essais pressiométriques : [ aucun fichier de données ]"
                            MessageBox.Show("Aucun nom de fichier Data n'a été indiqué.", "Ouverture du fichier data: ", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If

                    End If
                End With
            Catch ex As Exception
                ' After any exception the title shows that no data file is loaded.
                Me.Text = "Calcul de pieux suivant essais pressiométriques : [ aucun fichier de données ]"
                MessageBox.Show("Erreur lors de la lecture du fichier: " & Environment.NewLine &
                ex.Message & ex.StackTrace, "Ouverture de fichier data: " & Aff.FileName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Using
    End Sub

End Class
