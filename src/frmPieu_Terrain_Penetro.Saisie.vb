Partial Public Class frmPieu_Terrain_Penetro
    Inherits System.Windows.Forms.Form

#Region "Module_Gestion_Entree_tombees"

    Private Sub TxtZeauModTerrain_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtZeauModTerrain.KeyPress
        ' Module qui effectue la gestion des entrées clavier dans certaines
        ' TextBox NumericTextbox
        Call Gestion_Keypress(e, TxtZeauModTerrain, True, False)
    End Sub

    Private Sub TxtZhomoLongueur_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtZhomoLongueur.KeyPress
        ' Module qui effectue la gestion des entrées clavier dans certaines
        ' TextBox NumericTextbox
        Call Gestion_Keypress(e, TxtZhomoLongueur, True, True)
    End Sub

    Private Sub TxtZhomoLargeur_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtZhomoLargeur.KeyPress
        ' Module qui effectue la gestion des entrées clavier dans certaines
        ' TextBox NumericTextbox
        Call Gestion_Keypress(e, TxtZhomoLargeur, True, True)
    End Sub

    Private Sub txtZeauModPieuModele_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtZeauModPieuModele.KeyPress
        ' Module qui effectue la gestion des entrées clavier dans certaines
        ' TextBox NumericTextbox
        Call Gestion_Keypress(e, txtZeauModPieuModele, True, False)
    End Sub

    Private Sub TxtEffetGroupeDistance_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtEffetGroupedx.KeyPress
        ' Module qui effectue la gestion des entrées clavier dans certaines
        ' TextBox NumericTextbox
        Call Gestion_Keypress(e, TxtEffetGroupedx, True, False)
    End Sub

    Private Sub TxtEffetGroupeDy_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtEffetGroupedy.KeyPress
        ' Module qui effectue la gestion des entrées clavier dans certaines
        ' TextBox NumericTextbox
        Call Gestion_Keypress(e, TxtEffetGroupedy, True, False)
    End Sub

    Private Sub TxtEffetGroupemx_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtEffetGroupemx.KeyPress
        ' Module qui effectue la gestion des entrées clavier dans certaines
        ' TextBox NumericTextbox
        Call Gestion_Keypress(e, TxtEffetGroupemx, True, True)
    End Sub

    Private Sub TxtEffetGroupemy_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtEffetGroupemy.KeyPress
        ' Module qui effectue la gestion des entrées clavier dans certaines
        ' TextBox NumericTextbox
        Call Gestion_Keypress(e, TxtEffetGroupemy, True, True)
    End Sub

    Private Sub TxtEffetGroupenx_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtEffetGroupenx.KeyPress
        ' Module qui effectue la gestion des entrées clavier dans certaines
        ' TextBox NumericTextbox
        Call Gestion_Keypress(e, TxtEffetGroupenx, True, True)
    End Sub

    Private Sub TxtEffetGroupeny_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtEffetGroupeny.KeyPress
        ' Module qui effectue la gestion des entrées clavier dans certaines
        ' TextBox NumericTextbox
        Call Gestion_Keypress(e, TxtEffetGroupeny, True, True)
    End Sub

    Private Sub TxtPieu_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtCoteTerrainNaturel.KeyPress, TxtForageLongueur.KeyPress, TxtPieuDiam.KeyPress, txtCotePointe.KeyPress, txtCoteTete.KeyPress, txtDim3.KeyPress, txtDim4.KeyPress
        ' Cotes et dimensions du pieu : valeurs positives, décimales permises
        Call Gestion_Keypress(e, DirectCast(sender, TextBox), True, False)
    End Sub
#End Region

#Region "Gestion des Boutons d'aide"
    Private Sub BtnHlp_Click(sender As Object, e As EventArgs) Handles BtnHlpCategoriePieu.Click
        'codage du bouton qui ouvre la ficheaide ciblée
        Dim F As New frmAide
        ' The page number goes through the shared Aff.FichierAide, not through the help form. Each
        ' button has its own number from 1 to 6.
        Aff.FichierAide = 1
        F.Show()
    End Sub

    Private Sub BtnHlpDimForage_Click(sender As Object, e As EventArgs) Handles BtnHlpDimForage.Click
        'codage du bouton qui ouvre la fiche aide ciblée
        Dim F As New frmAide
        Aff.FichierAide = 2
        F.Show()
    End Sub

    Private Sub BtnHlpCote_Click(sender As Object, e As EventArgs) Handles BtnHlpCote.Click
        'codage du bouton qui ouvre la fiche aide ciblée
        Dim F As New frmAide
        Aff.FichierAide = 3
        F.Show()
    End Sub

    Private Sub BtnHlpCatEquivMicropieu_Click(sender As Object, e As EventArgs) Handles BtnHlpCatEquivMicropieu.Click
        'codage du bouton qui ouvre la fiche aide ciblée
        Dim F As New frmAide
        Aff.FichierAide = 4
        F.Show()
    End Sub

    Private Sub BtnHlpNiveauEauModTerrain_Click(sender As Object, e As EventArgs)
        'codage du bouton qui ouvre la fiche aide ciblée
        Dim F As New frmAide
        Aff.FichierAide = 5
        F.Show()
    End Sub

    Private Sub BtnHlpModelTerrainValCaracteristique_Click(sender As Object, e As EventArgs)
        'codage du bouton qui ouvre la fiche aide ciblée
        Dim F As New frmAide
        Aff.FichierAide = 6
        F.Show()
    End Sub
#End Region

#Region "DoubleClick Suppression lignes de données"
    Private Sub DgvCouches_DoubleClick(sender As Object, e As EventArgs) Handles DgvCouches.DoubleClick
        ' Module de suppression d'une ligne de renseignement dans le datagridview
        ' On supprime la mesure pénétrométrique du sondage sélectionné
        Dim j As Integer
        Try
            ' SelectedRows.Item(0) throws when no row is selected; the Catch then reports line
            ' n°0.
            j = DgvCouches.SelectedRows.Item(0).Index
            Dim i As Integer = CbSondages.SelectedIndex + 1
            ' A row at or past the list count, or of a sounding not stored yet, exists only in the
            ' grid (typed but not read yet), so only the grid row is removed. The list entry goes
            ' first, while the grid index still lines up with it.
            If SondagePenetro.Count >= i AndAlso SondagePenetro(i - 1).MesurePenetro.Count >= j + 1 Then
                SondagePenetro(i - 1).MesurePenetro.RemoveAt(j)
            End If
            ' The grid row is removed by the index read again after the list change; the grid has
            ' not changed yet, so it is the same row as j.
            DgvCouches.Rows.RemoveAt(DgvCouches.SelectedRows.Item(0).Index)
        Catch ex As Exception
            MessageBox.Show("Pb lors de la suppression des mesures pénétrométriques de la ligne n°" & j.ToString("#0") & Environment.NewLine & "Exception: " & ex.Message & Environment.NewLine & ex.StackTrace, "Module DgvCouches_DoubleClick", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End Try
    End Sub

    Private Sub DgvCoucheModTerrain_DoubleClick(sender As Object, e As EventArgs) Handles DgvCoucheModTerrain.DoubleClick
        ' Module qui supprime une ligne de données des mesures pénétrométriques du sondage unique du terrain modèle
        Dim j As Integer
        Try
            j = DgvCoucheModTerrain.SelectedRows.Item(0).Index
            ' Same order as DgvCouches: list entry first when it exists, then the grid row.
            If SondagePenetro(0).MesurePenetro.Count >= j + 1 Then
                SondagePenetro(0).MesurePenetro.RemoveAt(j)
            End If
            DgvCoucheModTerrain.Rows.RemoveAt(DgvCoucheModTerrain.SelectedRows.Item(0).Index)
        Catch ex As Exception
            MessageBox.Show("Pb lors de la suppression des mesures pénétrométriques de la ligne n°" & j.ToString("#0") & Environment.NewLine & "Exception: " & ex.Message & Environment.NewLine & ex.StackTrace, "Module DgvCoucheModTerrain_DoubleClick", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End Try
    End Sub

    Private Sub DgvLithologie_DoubleClick(sender As Object, e As EventArgs) Handles DgvLithologie.DoubleClick
        ' Module de suppression d'une ligne de renseignement dans le datagridview
        Dim j As Integer
        Try
            j = DgvLithologie.SelectedRows.Item(0).Index
            Dim i As Integer = CbSondages.SelectedIndex + 1
            If SondagePenetro.Count >= i AndAlso SondagePenetro(i - 1).Lithologie.Count >= j + 1 Then
                SondagePenetro(i - 1).Lithologie.RemoveAt(j)
            End If
            DgvLithologie.Rows.RemoveAt(DgvLithologie.SelectedRows.Item(0).Index)
        Catch ex As Exception
            MessageBox.Show("Pb lors de la suppression d'une lithologie à la ligne n°" & j.ToString("#0") & Environment.NewLine & "Exception: " & ex.Message & Environment.NewLine & ex.StackTrace, "Module DgvLithologie_DoubleClick", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End Try
    End Sub

    Private Sub DgvLithologieModTerrain_DoubleClick(sender As Object, e As EventArgs) Handles DgvLithologieModTerrain.DoubleClick
        ' Module qui supprime une ligne de données des lithologies du sondage unique du terrain modèle
        Dim j As Integer
        Try
            j = DgvLithologieModTerrain.SelectedRows.Item(0).Index
            ' Same order as the other deletions: list entry first when it exists, then the grid
            ' row.
            If SondagePenetro(0).Lithologie.Count >= j + 1 Then
                SondagePenetro(0).Lithologie.RemoveAt(j)
            End If
            DgvLithologieModTerrain.Rows.RemoveAt(DgvLithologieModTerrain.SelectedRows.Item(0).Index)
        Catch ex As Exception
            MessageBox.Show("Pb lors de la suppression d'une lithologie à la ligne n°" & j.ToString("#0") & Environment.NewLine & "Exception: " & ex.Message & Environment.NewLine & ex.StackTrace, "Module DgvLithologieModTerrain_DoubleClick", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End Try
    End Sub
#End Region

#Region "Réaffichage des données"
    Private Sub Affichage_Valeurs_Penetrometriques(ByVal Dgv As DataGridView, ByVal j As Integer)
        ' Module qui affiche les valeurs des mesures pénétrométriques d'un sondage du terrain
        ' La commande est invoquée lors de la sélection d'un numéro de sondage dans la combobox
        Dim i As Integer
        Dim k As Integer = -1
        Try
            ' j is the 1-based sounding number taken from the combobox; an index outside the list
            ' throws and ends in the message below.
            Dim Mes As List(Of clsValPenetro) = SondagePenetro(j - 1).MesurePenetro
            ' Count + 1 keeps one blank entry row after the data. Example: 3 measurements gives 4
            ' rows, with rows 0 to 2 filled.
            Dgv.RowCount = Mes.Count + 1
            For i = 1 To Mes.Count
                k += 1
                Dgv.Item(0, k).Value = Mes.Item(i - 1).Zh
                Dgv.Item(1, k).Value = Mes.Item(i - 1).Zb
                Dgv.Item(2, k).Value = Mes.Item(i - 1).a
                Dgv.Item(3, k).Value = Mes.Item(i - 1).b
            Next

            Mes = Nothing
        Catch ex As Exception
            MessageBox.Show("Pb lors de l'affichage des mesures pénétrométriques du terrain." & Environment.NewLine & "Exception: " & ex.Message & Environment.NewLine & ex.StackTrace, "Module Affichage_Valeurs_Penetrometriques", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End Try
    End Sub

    Private Sub Affichage_Valeurs_Lithologiques(ByVal Dgv As DataGridView, ByVal j As Integer)
        ' Module qui affiche les caractéristiques lithologiques d'un sondage donné du terrain
        ' La commande est invoquée lors de la sélection d'un numéro de sondage dans la combobox
        Dim i As Integer
        Dim k As Integer = -1
        Try
            Dim Lith As List(Of clsLithologie) = SondagePenetro(j - 1).Lithologie
            Dgv.RowCount = Lith.Count + 1
            For i = 1 To Lith.Count
                k += 1
                Dgv.Item(0, k).Value = Lith.Item(i - 1).Ztoit
                Dgv.Item(1, k).Value = Lith.Item(i - 1).Zbase
                Dgv.Item(2, k).Value = Lith.Item(i - 1).NomLithologie
                ' Categories 0 to 6 map to the labels that Lecture_Lithologie maps back; both
                ' lists must change together. A value outside 0 to 6 writes nothing in column 3.
                Select Case Lith.Item(i - 1).Categorie
                    Case 0
                        Dgv.Item(3, k).Value = "Remblai"
                    Case 1
                        Dgv.Item(3, k).Value = "Argiles et limons"
                    Case 2
                        Dgv.Item(3, k).Value = "Sols intermédiaires"
                    Case 3
                        Dgv.Item(3, k).Value = "Sables et graves"
                    Case 4
                        Dgv.Item(3, k).Value = "Craies"
                    Case 5
                        Dgv.Item(3, k).Value = "Marnes et calcaires marneux"
                    Case 6
                        Dgv.Item(3, k).Value = "Rocher"
                End Select
            Next

            Lith = Nothing
        Catch ex As Exception
            MessageBox.Show("Pb lors de l'affichage des lithologies du terrain." & Environment.NewLine & "Exception: " & ex.Message & Environment.NewLine & ex.StackTrace, "Module Affichage_Valeurs_Lithologiques", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End Try
    End Sub
#End Region

#Region "Gestion_Validation_Cellule"
    Private Sub DgvCoucheModTerrain_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles DgvCoucheModTerrain.CellValidating
        ' Module qui effectue la validation sur le contenu de la cellule
        ' Verification si numérique et positif
        ' The row's error is cleared first, so a message left by an earlier cell disappears once
        ' this cell passes.
        DgvCoucheModTerrain.Rows(e.RowIndex).ErrorText = ""
        Dim newDbl As Double
        ' Text that TryParse refuses can still be accepted by Gestion_CelluleDbl. When accepted,
        ' the converted Double is written back into the cell.
        If Not Double.TryParse(e.FormattedValue.ToString(), newDbl) _
            Then
            Try
                Dim Verif As Boolean = True
                Dim X As String = e.FormattedValue.ToString
                Call Gestion_CelluleDbl(X, Verif)
                If Not Verif Then
                    ' Cancel keeps the focus in the cell until a valid value is entered.
                    e.Cancel = True
                    DgvCoucheModTerrain.Rows(e.RowIndex).ErrorText = "La valeur n'est pas numérique"
                Else
                    DgvCoucheModTerrain.Item(e.ColumnIndex, e.RowIndex).Value = CDbl(X)
                End If
            Catch ex As Exception
                e.Cancel = True
                DgvCoucheModTerrain.Rows(e.RowIndex).ErrorText =
                    "La valeur doit être numérique et positive !"
            End Try
        ElseIf newDbl < 0 Then
            e.Cancel = True
            DgvCoucheModTerrain.Rows(e.RowIndex).ErrorText =
                "La valeur numérique doit être positive"
        End If
    End Sub

    Private Sub DgvLithologieModTerrain_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles DgvLithologieModTerrain.CellValidating
        ' Module qui effectue la validation sur le contenu de la cellule
        ' Verification si numérique et positif
        Dim ColIndex As Integer = e.ColumnIndex
        ' Columns 2 and 3 hold the layer name and category text, so they skip the numeric check.
        ' They exit before the row error is cleared.
        If ColIndex = 2 Or ColIndex = 3 Then
            Exit Sub
        End If
        DgvLithologieModTerrain.Rows(e.RowIndex).ErrorText = ""
        Dim newDbl As Double
        If Not Double.TryParse(e.FormattedValue.ToString(), newDbl) Then
            Try
                Dim Verif As Boolean = True
                Dim X As String = e.FormattedValue.ToString
                Call Gestion_CelluleDbl(X, Verif)
                If Not Verif Then
                    e.Cancel = True
                    DgvLithologieModTerrain.Rows(e.RowIndex).ErrorText = "La valeur n'est pas numérique"
                Else
                    DgvLithologieModTerrain.Item(e.ColumnIndex, e.RowIndex).Value = CDbl(X)
                End If
            Catch ex As Exception
                e.Cancel = True
                DgvLithologieModTerrain.Rows(e.RowIndex).ErrorText =
                    "La valeur doit être numérique et positive !"
            End Try
        ElseIf newDbl < 0 Then
            e.Cancel = True
            DgvLithologieModTerrain.Rows(e.RowIndex).ErrorText =
                "La valeur numérique doit être positive"
        End If
    End Sub

    Private Sub DgvCouches_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles DgvCouches.CellValidating
        ' Module qui effectue la validation sur le contenu de la cellule
        ' Verification si numérique et positif
        DgvCouches.Rows(e.RowIndex).ErrorText = ""
        Dim newDbl As Double
        If Not Double.TryParse(e.FormattedValue.ToString(), newDbl) _
            Then
            Try
                Dim Verif As Boolean = True
                Dim X As String = e.FormattedValue.ToString
                Call Gestion_CelluleDbl(X, Verif)
                If Not Verif Then
                    e.Cancel = True
                    DgvCouches.Rows(e.RowIndex).ErrorText = "La valeur n'est pas numérique"
                Else
                    DgvCouches.Item(e.ColumnIndex, e.RowIndex).Value = CDbl(X)
                End If
            Catch ex As Exception
                e.Cancel = True
                DgvCouches.Rows(e.RowIndex).ErrorText =
                    "La valeur doit être numérique et positive !"
            End Try
        ElseIf newDbl < 0 Then
            e.Cancel = True
            DgvCouches.Rows(e.RowIndex).ErrorText =
                "La valeur numérique doit être positive"
        End If
    End Sub

    Private Sub DgvLithologie_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles DgvLithologie.CellValidating
        ' Module qui effectue la validation sur le contenu de la cellule
        ' Verification si numérique et positif
        Dim ColIndex As Integer = e.ColumnIndex
        ' Name and category columns skip the numeric check and leave the row error as it is.
        If ColIndex = 2 Or ColIndex = 3 Then
            Exit Sub
        End If

        DgvLithologie.Rows(e.RowIndex).ErrorText = ""
        Dim newDbl As Double
        If Not Double.TryParse(e.FormattedValue.ToString(), newDbl) Then
            Try
                Dim Verif As Boolean = True
                Dim X As String = e.FormattedValue.ToString
                Call Gestion_CelluleDbl(X, Verif)
                If Not Verif Then
                    e.Cancel = True
                    DgvLithologie.Rows(e.RowIndex).ErrorText = "La valeur n'est pas numérique"
                Else
                    DgvLithologie.Item(e.ColumnIndex, e.RowIndex).Value = CDbl(X)
                End If
            Catch ex As Exception
                e.Cancel = True
                DgvLithologie.Rows(e.RowIndex).ErrorText =
                    "La valeur doit être numérique et positive !"
            End Try
        ElseIf newDbl < 0 Then
            e.Cancel = True
            DgvLithologie.Rows(e.RowIndex).ErrorText =
                "La valeur numérique doit être positive"
        End If
    End Sub
#End Region

#Region "Lecture_des_valeurs_terrain"
    Private Sub Lecture_ValeurPenetrometrique(numSond As Integer, ByVal DgvPenetro As DataGridView, ByRef Verif As Boolean)
        ' Procédure qui lit le contenu des cellules du datagridview et assigne
        ' les valeurs dans la classe à retourner à la procédure de validation
        Dim i As Integer, j As Integer
        Dim M As String = String.Empty
        Dim SondageP As New clsSondagePenetrometrique
        Try

            ' Rows.Count - 2 skips the trailing blank entry row. Example: 4 grid rows gives rows 0
            ' to 2, three measurements. SondageP is built apart, so a row that fails returns
            ' before SondagePenetro is touched.
            For i = 0 To DgvPenetro.Rows.Count - 2
                Dim MesurationP As New clsValPenetro
                For j = 0 To 3
                    With DgvPenetro
                        Select Case j
                            Case 0
                                Lecture_Cellule(DgvPenetro, j, i, True, MesurationP.Zh, Verif)
                            Case 1
                                Lecture_Cellule(DgvPenetro, j, i, True, MesurationP.Zb, Verif)
                            Case 2
                                Lecture_Cellule(DgvPenetro, j, i, True, MesurationP.a, Verif)
                            Case 3
                                Lecture_Cellule(DgvPenetro, j, i, True, MesurationP.b, Verif)
                        End Select
                    End With
                Next
                ' Verif is shared ByRef by the four cells of the row and is only checked after all
                ' four are read, so the row is rejected if its last cell read left it False.
                If Not Verif Then
                    M = "Erreur lors de la lecture des valeurs pénétrométriques de la ligne n°" & (i + 1).ToString & " : " & DgvPenetro.Rows(i).ErrorText
                    MessageBox.Show(M, "Module Lecture_ValeurPressiometriquePieuModele",
                                     MessageBoxButtons.OK,
                                     MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
                SondageP.MesurePenetro.Add(MesurationP)
            Next

            ' numSond is the 1-based sounding number. A number past the stored list appends a new
            ' sounding at the end, whatever its distance from Count. Otherwise the existing
            ' measurement list is emptied and refilled in place, so the same sounding object and
            ' its lithology are kept.
            If numSond > SondagePenetro.Count Then
                SondagePenetro.Add(SondageP)
            Else
                SondagePenetro(numSond - 1).MesurePenetro.Clear()
                With SondagePenetro(numSond - 1).MesurePenetro
                    For i = 0 To DgvPenetro.Rows.Count - 2
                        .Add(SondageP.MesurePenetro(i))
                    Next
                End With
            End If
        Catch ex As Exception
            MessageBox.Show("Erreur lors de la lecture des valeurs pénétrométriques renseignées - cellule colonne " & (j + 1).ToString & " ligne " & (i + 1).ToString & Environment.NewLine &
                            "Exception: " & ex.Message & Environment.NewLine & ex.StackTrace, "Module Lecture_ValeurPénétrometrique", MessageBoxButtons.OK,
                            MessageBoxIcon.Exclamation)
            Verif = False
            Return
        End Try
    End Sub

    Private Sub Lecture_Lithologie(numSond As Integer, ByVal DgvLitho As DataGridView, ByRef Verif As Boolean)
        ' Procédure qui lit le contenu des cellules du datagridview lithologique et assigne
        ' Les valeurs dans la classe à retourner à la procédure de validation
        Dim i As Integer, j As Integer
        Dim M As String = String.Empty
        Dim SondageP As New clsSondagePenetrometrique
        Try
            For i = 0 To DgvLitho.Rows.Count - 2
                Dim LithoP As New clsLithologie
                For j = 0 To 3
                    With DgvLitho
                        Select Case j
                            Case 0
                                Lecture_Cellule(DgvLitho, j, i, True, LithoP.Ztoit, Verif)
                                ' Exit For leaves the column loop on a bad Ztoit or Zbase, so name
                                ' and category of that row are not read before the row is
                                ' rejected.
                                If Not Verif Then
                                    M = "Erreur lors de la lecture de la valeur Ztoit"
                                    Exit For
                                End If
                            Case 1
                                Lecture_Cellule(DgvLitho, j, i, True, LithoP.Zbase, Verif)
                                If Not Verif Then
                                    M = "Erreur lors de la lecture de la valeur Zbase"
                                    Exit For
                                End If
                            Case 2
                                ' A cell with no value makes ToString throw; the Catch below
                                ' reports the column and row as 1-based numbers.
                                LithoP.NomLithologie = .Item(j, i).Value.ToString
                            Case 3
                                Dim X As String = .Item(j, i).Value.ToString
                                ' These labels must match, character for character, the ones
                                ' written by Affichage_Valeurs_Lithologiques. Text that matches
                                ' none leaves Categorie unchanged.
                                Select Case X
                                    Case "Remblai"
                                        LithoP.Categorie = 0
                                    Case "Argiles et limons"
                                        LithoP.Categorie = 1
                                    Case "Sols intermédiaires"
                                        LithoP.Categorie = 2
                                    Case "Sables et graves"
                                        LithoP.Categorie = 3
                                    Case "Craies"
                                        LithoP.Categorie = 4
                                    Case "Marnes et calcaires marneux"
                                        LithoP.Categorie = 5
                                    Case "Rocher"
                                        LithoP.Categorie = 6
                                End Select
                        End Select
                    End With
                Next
                If Not Verif Then
                    MessageBox.Show(M, "Module Lecture_Lithologie",
                                     MessageBoxButtons.OK,
                                     MessageBoxIcon.Exclamation)
                    Exit Sub
                End If

                SondageP.Lithologie.Add(LithoP)
            Next
            ' Same rule as for the measurements. numSond past the stored count appends, otherwise the
            ' lithology list of that sounding is emptied and refilled in place.
            If numSond > SondagePenetro.Count Then
                SondagePenetro.Add(SondageP)
            Else
                SondagePenetro(numSond - 1).Lithologie.Clear()
                With SondagePenetro(numSond - 1).Lithologie
                    For i = 0 To DgvLitho.Rows.Count - 2
                        .Add(SondageP.Lithologie(i))
                    Next
                End With
            End If
        Catch ex As Exception
            MessageBox.Show("Erreur lors de la lecture des valeurs lithologiques renseignées - cellule colonne " & (j + 1).ToString & " ligne " & (i + 1).ToString & Environment.NewLine &
                            "Exception: " & ex.Message & Environment.NewLine & ex.StackTrace, "Module Lecture_Lithologie", MessageBoxButtons.OK,
                            MessageBoxIcon.Exclamation)
            Verif = False
            Return
        End Try
    End Sub

    ''' <summary>
    ''' k is the column and j the row. X is ByRef, so the parsed value lands in the field the caller
    ''' passed (Zh, Zb, Ztoit...).
    ''' </summary>
    Private Sub Lecture_Cellule(ByVal Dg1 As DataGridView, ByVal k As Integer, ByVal j As Integer, ByVal Positif As Boolean, ByRef X As Double, ByRef Verif As Boolean)
        ' Procédure qui lit les données des cellules des datagridview pénétrométriques et lithologiques
        With Dg1
            Dim valdbl As String
            ' An empty cell is written back into the grid as 0, so a blank reads as zero and is
            ' shown as 0 afterwards.
            If .Item(k, j).Value Is Nothing Then
                .Item(k, j).Value = 0
            End If
            ' TryParse uses the current culture. When it fails, Gestion_CelluleDbl gets a chance
            ' to accept the text, and only then is the sign tested against Positif.
            If Not Double.TryParse(.Item(k, j).Value.ToString, X) _
            Then
                Try
                    valdbl = .Item(k, j).Value.ToString
                    Call Gestion_CelluleDbl(valdbl, Verif)
                    If Not Verif Then
                        .Rows(j).ErrorText = "La valeur n'est pas numérique"
                    Else
                        X = CDbl(valdbl)
                        If Positif And X < 0 Then
                            .Rows(j).ErrorText = "La valeur doit être positive"
                            Verif = False
                        Else
                            Verif = True
                        End If
                    End If
                Catch ex As Exception
                    .Rows(j).ErrorText = "La valeur doit être numérique."
                End Try
            Else
                X = CDbl(.Item(k, j).Value)
            End If
        End With
    End Sub
#End Region

#Region "Sondages"

    Private Sub CbSondages_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CbSondages.SelectedIndexChanged
        ' Code de sélection dans la Combobox c'est ici qu'il faut afficher les valeurs stockées antérieurement
        ' Et qui sont associées à la combobox. LE sondage choisi est alors affiché
        Dim j As Integer = CbSondages.SelectedIndex + 1
        If SondagePenetro.Count >= j Then
            Call Affichage_Sondage_PieuModele(j)
        Else
            DgvCouches.Rows.Clear()
            DgvCouches.RowCount = 1
            DgvLithologie.Rows.Clear()
            DgvLithologie.RowCount = 1
            DgvCouches.Item(0, 0).Selected = True
        End If
    End Sub

    Private Sub BtnSondageSuppression_Click(sender As Object, e As EventArgs) Handles BtnSondageSuppression.Click
        ' Suppression du sondage sélectionné s'il est le dernier de la liste des sondages
        Dim j As Integer = CbSondages.SelectedIndex + 1
        Select Case j
            Case Is > SondagePenetro.Count
                Exit Sub
            Case Is = SondagePenetro.Count
                SondagePenetro.RemoveAt(j - 1)
                If j = 1 Then
                    ' No sounding is stored any more, so the grids are shown empty.
                    DgvCouches.Rows.Clear()
                    DgvCouches.RowCount = 1
                    DgvLithologie.Rows.Clear()
                    DgvLithologie.RowCount = 1
                    DgvCouches.Item(0, 0).Selected = True
                Else
                    Affichage_onglet2()
                End If
            Case Is < SondagePenetro.Count

        End Select
    End Sub

    Private Sub BtnSondageAjout_Click(sender As Object, e As EventArgs) Handles BtnSondageAjout.Click
        ' Ajout d'un sondage
        ' Mise à jour du nombre de sondages affiché
        ' Le sondage est rajouté après la liste des sondages,
        ' le cas échéant le premier est ajouté si la liste est vide
        Dim m As Integer
        Dim Verif As Boolean = True
        ' LblSondagesNB holds the count of soundings offered so far. A new one is offered only
        ' when every offered sounding is already stored, that is when the label equals
        ' SondagePenetro.Count. Example: 2 stored and label "2" gives Sondage = 3, so the label
        ' becomes "3" and "Sondage n°3" is added. A second click before the third is read gives 4
        ' against 3 and shows the message instead.
        Dim Sondage As Integer = CInt(LblSondagesNB.Text) + 1
        If Sondage = SondagePenetro.Count + 1 Then
            LblSondagesNB.Text = (SondagePenetro.Count + 1).ToString("#0")
            If CbSondages.Items.Count = Sondage - 1 Then
                m = CbSondages.Items.Count + 1
                CbSondages.Items.Add("Sondage n°" & m.ToString("#0"))
                ' Setting Text to an existing item's label selects it, which raises
                ' SelectedIndexChanged; since the new sounding is not stored yet, that handler
                ' shows two empty grids.
                CbSondages.Text = "Sondage n°" & m.ToString("#0")
            End If
        Else
            MessageBox.Show("Vous devez d'abord renseigné le sondage n°" & (SondagePenetro.Count + 1).ToString, "Btn Ajout_Sondage",
                                         MessageBoxButtons.OK,
                                         MessageBoxIcon.Exclamation)
        End If
    End Sub
#End Region

#Region "Boutons_génériques"

    ''' <summary>
    ''' One handler serves both profile buttons and draws the same profile for either.
    ''' </summary>
    Private Sub BtnAffichageProfil_Click(sender As Object, e As EventArgs) Handles BtnAffichageProfilModelTerrain.Click, BtnAffichageProfilPieuModele.Click
        ' Ouverture de la fenêtre d'affichage du profil complet
        ' et dessin de la lithologie sur l'image du sol
        Dim SolDg As New frmAffichageProfil

        Dim B1 As System.Drawing.Image
        Dim G1 As System.Drawing.Graphics
        ' My.Resources returns a new Image on each access, so drawing on B1 does not alter the
        ' stored resource for the next opening.
        B1 = My.Resources.Sol_675x900
        G1 = Graphics.FromImage(B1)
        Call Dessin_Litho_Pressio(G1, 2, 675, 900, True)
        G1.Dispose()
        SolDg.Pb1.Image = B1
        SolDg.Show()
        ' Only the local reference is dropped; the form opened with Show stays open.
        SolDg = Nothing
    End Sub

#End Region

End Class
