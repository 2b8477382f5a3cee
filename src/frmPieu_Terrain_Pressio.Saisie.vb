' Backs a form that edits pressuremeter measurements (Z, Em, Pf, Pl) and lithology layers, both
' for the probes in SondagesPressio, picked through CbSondages, and for the single probe
' SondageModele. Display routines copy a probe's lists into grids so that grid row n shows list
' entry n, with one extra row left after the data. The double-click handlers rely on that
' alignment to delete a grid row and the list entry at the same index. CellValidating handlers
' refuse non-numeric or negative cells. Lecture_ValeurPressiometriqueModTerrain reads
' DgvCoucheModTerrain back into SondageModele, merging rows by depth. Help buttons set the shared
' Aff.FichierAide and open frmAide, and key presses in the numeric text boxes go to
' Gestion_Keypress.
Partial Public Class frmPieu_Terrain_Pressio
    Inherits System.Windows.Forms.Form

    '!------------------------------------------
    '! Routine de gestion de la saisie clavier 
    '!------------------------------------------
    Private Sub txtDim4_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtDim4.KeyPress
        ' Each text box here hands its key to Gestion_Keypress with True as the third argument.
        ' The fourth argument is True only for TxtZhomoLongueur, TxtZhomoLargeur,
        ' TxtEffetGroupemx, TxtEffetGroupemy, TxtEffetGroupenx and TxtEffetGroupeny, and False for
        ' all the others, this one included.
        Call Gestion_Keypress(e, Me.txtDim4, True, False)
    End Sub
    Private Sub TxtZeauModTerrain_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtZeauModTerrain.KeyPress
        Call Gestion_Keypress(e, Me.TxtZeauModTerrain, True, False)
    End Sub
    Private Sub TxtZhomoLongueur_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtZhomoLongueur.KeyPress
        ' One of the six boxes that pass True as the last argument; changing it alters how
        ' Gestion_Keypress treats this box only.
        Call Gestion_Keypress(e, Me.TxtZhomoLongueur, True, True)
    End Sub
    Private Sub TxtZhomoLargeur_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtZhomoLargeur.KeyPress
        Call Gestion_Keypress(e, Me.TxtZhomoLargeur, True, True)
    End Sub
    Private Sub txtZeauModPieuModele_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtZeauModPieuModele.KeyPress
        Call Gestion_Keypress(e, Me.txtZeauModPieuModele, True, False)
    End Sub
    Private Sub TxtEffetGroupeDx_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtEffetGroupeDx.KeyPress
        Call Gestion_Keypress(e, Me.TxtEffetGroupeDx, True, False)
    End Sub
    Private Sub TxtEffetGroupeDy_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtEffetGroupedy.KeyPress
        ' The Handles clause spells the control TxtEffetGroupedy while the sub name uses Dy;
        ' Visual Basic identifiers ignore case, so both refer to the same control.
        Call Gestion_Keypress(e, Me.TxtEffetGroupedy, True, False)
    End Sub
    Private Sub TxtEffetGroupemx_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtEffetGroupemx.KeyPress
        Call Gestion_Keypress(e, Me.TxtEffetGroupemx, True, True)
    End Sub
    Private Sub TxtEffetGroupemy_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtEffetGroupemy.KeyPress
        Call Gestion_Keypress(e, Me.TxtEffetGroupemy, True, True)
    End Sub
    Private Sub TxtEffetGroupenx_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtEffetGroupenx.KeyPress
        Call Gestion_Keypress(e, Me.TxtEffetGroupenx, True, True)
    End Sub
    Private Sub TxtEffetGroupeny_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtEffetGroupeny.KeyPress
        Call Gestion_Keypress(e, Me.TxtEffetGroupeny, True, True)
    End Sub
    Private Sub TxtCoteTerrainNaturel_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtCoteTerrainNaturel.KeyPress
        Call Gestion_Keypress(e, Me.TxtCoteTerrainNaturel, True, False)
    End Sub
    Private Sub txtCoteTete_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtCoteTete.KeyPress
        Call Gestion_Keypress(e, Me.txtCoteTete, True, False)
    End Sub
    Private Sub txtCotePointe_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtCotePointe.KeyPress
        Call Gestion_Keypress(e, Me.txtCotePointe, True, False)
    End Sub
    Private Sub TxtPieuDiam_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtPieuDiam.KeyPress
        Call Gestion_Keypress(e, Me.TxtPieuDiam, True, False)
    End Sub
    Private Sub TxtForageLongueur_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtForageLongueur.KeyPress
        Call Gestion_Keypress(e, Me.TxtForageLongueur, True, False)
    End Sub
    Private Sub txtDim3_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtDim3.KeyPress
        Call Gestion_Keypress(e, Me.txtDim3, True, False)
    End Sub
    '!-------------------------------------------------
    '! Routine de gestion de l'aide du document Word
    '!-------------------------------------------------
    Private Sub BtnHlp_Click(sender As Object, e As EventArgs) Handles BtnHlpCategoriePieu.Click
        ' Each help handler creates a fresh frmAide, stores its help number in the shared
        ' Aff.FichierAide and only then calls Show, so the number is already in place when the
        ' window opens. Show does not block, so several help windows can be open at once, and the
        ' most recent click decides the shared value.
        Dim NewF As New frmAide
        Aff.FichierAide = 1
        NewF.Show()
    End Sub
    Private Sub BtnHlpDimForage_Click(sender As Object, e As EventArgs) Handles BtnHlpDimForage.Click
        Dim NewF As New frmAide
        Aff.FichierAide = 2
        NewF.Show()
    End Sub
    Private Sub BtnHlpCote_Click(sender As Object, e As EventArgs) Handles BtnHlpCote.Click
        Dim NewF As New frmAide
        Aff.FichierAide = 3
        NewF.Show()
    End Sub
    Private Sub BtnHlpCatEquivMicropieu_Click(sender As Object, e As EventArgs) Handles BtnHlpCatEquivMicropieu.Click
        Dim NewF As New frmAide
        Aff.FichierAide = 4
        NewF.Show()
    End Sub
    Private Sub BtnHlpModelTerrainValCaracteristique_Click(sender As Object, e As EventArgs) Handles BtnHlpModelTerrainValCaracteristique.Click
        Dim NewF As New frmAide
        Aff.FichierAide = 6
        NewF.Show()
    End Sub
    ''' <summary>
    ''' One handler serves both water-level help buttons, so both open help number 5.
    ''' </summary>
    Private Sub BtnHlpNiveauEauTerrain_Click_1(sender As Object, e As EventArgs) Handles BtnHlpNiveauEauModTerrain.Click, BtnHlpNiveauEauModPieuModel.Click
        Dim NewF As New frmAide
        Aff.FichierAide = 5
        NewF.Show()
    End Sub
    Private Sub BtnHlpAbbat50_Click(sender As Object, e As EventArgs) Handles BtnHlpAbbat50.Click
        Dim NewF As New frmAide
        Aff.FichierAide = 10
        NewF.Show()
    End Sub
    Private Sub BtnHlpEffetdeGroupe_Click(sender As Object, e As EventArgs) Handles BtnHlpEffetdeGroupe.Click
        Dim NewF As New frmAide
        Aff.FichierAide = 11
        NewF.Show()
    End Sub
    Private Sub BtnHlpVibrofoncage_Click(sender As Object, e As EventArgs) Handles BtnHlpVibrofoncage.Click
        Dim NewF As New frmAide
        Aff.FichierAide = 12
        NewF.Show()
    End Sub
    Private Sub BtnHlpResistancePointe_Click(sender As Object, e As EventArgs) Handles BtnHlpResistancePointe.Click
        Dim NewF As New frmAide
        Aff.FichierAide = 13
        NewF.Show()
    End Sub
    ''' <summary>
    ''' Both settlement help buttons share this handler and help number 9.
    ''' </summary>
    Private Sub BtnHlpTassementModPieuModele_Click(sender As Object, e As EventArgs) Handles BtnHlpTassementModPieuModele.Click, BtnHlpTassementModTerrain.Click
        Dim NewF As New frmAide
        Aff.FichierAide = 9
        NewF.Show()
    End Sub

    Private Sub DgvCouches_DoubleClick(sender As Object, e As EventArgs) Handles DgvCouches.DoubleClick
        Dim ligne As Integer
        Try
            ' SelectedRows(0) throws when no row is selected; the Catch then reports ligne as 0,
            ' its default value.
            ligne = DgvCouches.SelectedRows(0).Index
            ' The +1 here and the -1 below cancel, so the probe used is the one at
            ' CbSondages.SelectedIndex; an index of -1 (nothing picked) throws and ends in the
            ' Catch.
            Dim numSond As Integer = CbSondages.SelectedIndex + 1
            ' The list entry goes only when ligne < Count, meaning the grid row has a stored entry
            ' at the same index. Example: with 3 measures, deleting row 1 removes measure 1 and
            ' grid row 1, keeping the remaining rows aligned. Deleting row 3, a row typed in but
            ' not yet read back, touches only the grid.
            If Not SondagesPressio(numSond - 1).MesurePressio.Count < ligne + 1 Then
                SondagesPressio(numSond - 1).MesurePressio.RemoveAt(ligne)
            End If
            ' If the selected row is the grid's uncommitted new row, the grid refuses the removal
            ' and the Catch shows the message, after the list check above has left the list
            ' unchanged.
            DgvCouches.Rows.RemoveAt(DgvCouches.SelectedRows(0).Index)
        Catch ex As Exception
            ' ligne is shown zero-based, as the grid index, not as the row number the user sees.
            MessageBox.Show("Pb lors de la suppression des mesures pressiométriques de la ligne n°" & ligne.ToString("#0") & Environment.NewLine &
                            "Exception: " & ex.Message & Environment.NewLine & ex.StackTrace,
                            "Module DgvCouches_DoubleClick",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Information)
        End Try
    End Sub
    Private Sub DgvCoucheModTerrain_DoubleClick(sender As Object, e As EventArgs) Handles DgvCoucheModTerrain.DoubleClick
        Dim ligne As Integer
        Try
            ligne = DgvCoucheModTerrain.SelectedRows(0).Index
            ' Same alignment rule as DgvCouches, applied to the single SondageModele instead of a
            ' probe chosen in the combo box.
            If Not SondageModele.MesurePressio.Count < ligne + 1 Then
                SondageModele.MesurePressio.RemoveAt(ligne)
            End If
            DgvCoucheModTerrain.Rows.RemoveAt(DgvCoucheModTerrain.SelectedRows(0).Index)
        Catch ex As Exception
            MessageBox.Show("Pb lors de la suppression des mesures pressiométriques de la ligne n°" & ligne.ToString("#0") & Environment.NewLine &
                            "Exception: " & ex.Message & Environment.NewLine & ex.StackTrace,
                            "Module DgvCoucheModTerrain_DoubleClick",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Information)
        End Try
    End Sub
    Private Sub DgvLithologie_DoubleClick(sender As Object, e As EventArgs) Handles DgvLithologie.DoubleClick
        Dim ligne As Integer
        Try
            ligne = DgvLithologie.SelectedRows(0).Index
            Dim numSond As Integer = CbSondages.SelectedIndex + 1
            ' Lithology rows follow the same rule: the list entry is removed only when its index
            ' exists, then the grid row.
            If Not SondagesPressio(numSond - 1).Lithologie.Count < ligne + 1 Then
                SondagesPressio(numSond - 1).Lithologie.RemoveAt(ligne)
            End If
            DgvLithologie.Rows.RemoveAt(DgvLithologie.SelectedRows(0).Index)
        Catch ex As Exception
            MessageBox.Show("Pb lors de la suppression d'une lithologie à la ligne n°" & ligne.ToString("#0") & Environment.NewLine &
                            "Exception: " & ex.Message & Environment.NewLine & ex.StackTrace,
                            "Module DgvLithologie_DoubleClick",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Information)
        End Try
    End Sub
    Private Sub DgvLithologieModTerrain_DoubleClick(sender As Object, e As EventArgs) Handles DgvLithologieModTerrain.DoubleClick
        Dim ligne As Integer
        Try
            ligne = DgvLithologieModTerrain.SelectedRows(0).Index
            ' Only indices below the lithology count reach SondageModele; rows beyond it exist
            ' only in the grid.
            If Not SondageModele.Lithologie.Count < ligne + 1 Then
                SondageModele.Lithologie.RemoveAt(ligne)
            End If
            DgvLithologieModTerrain.Rows.RemoveAt(DgvLithologieModTerrain.SelectedRows(0).Index)
        Catch ex As Exception
            MessageBox.Show("Pb lors de la suppression d'une lithologie à la ligne n°" & ligne.ToString("#0") & Environment.NewLine &
                            "Exception: " & ex.Message & Environment.NewLine & ex.StackTrace,
                            "Module DgvLithologieModTerrain_DoubleClick",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Information)
        End Try
    End Sub
    '****************************************************************************************************************
    Private Sub Affichage_Valeurs_Pressiometriques_PieuModele(ByVal j As Integer)
        ' j is one-based: SondagesPressio(j - 1) is shown, so j = 1 displays the first probe and j
        ' = 0 throws inside the Try.
        Dim i As Integer
        Dim k As Integer = -1
        Try
            Dim MesuresPressio As List(Of clsValPressio) = SondagesPressio(j - 1).MesurePressio
            ' Count + 1 rows let the loop fill rows 0 to Count - 1 and leave one extra row at the
            ' end; an empty list leaves the grid with that single row.
            DgvCouches.RowCount = MesuresPressio.Count + 1
            For i = 1 To MesuresPressio.Count
                ' k always equals i - 1, so grid row k holds list entry k, which the double-click
                ' handler depends on.
                k = k + 1
                DgvCouches.Item(0, k).Value = MesuresPressio(i - 1).Z
                DgvCouches.Item(1, k).Value = MesuresPressio(i - 1).Em
                DgvCouches.Item(2, k).Value = MesuresPressio(i - 1).Pf
                DgvCouches.Item(3, k).Value = MesuresPressio(i - 1).Pl
            Next
            ' Setting the local to Nothing drops only this reference; the probe's list is
            ' unchanged.
            MesuresPressio = Nothing
        Catch ex As Exception
            MessageBox.Show("Pb lors de l'affichage des mesures pressiométriques du sondage n°" & j.ToString("#0") & Environment.NewLine &
                            "Exception: " & ex.Message & Environment.NewLine & ex.StackTrace,
                            "Module Affichage_Valeurs_Pressiometriques_PieuModele",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Information)
        End Try
    End Sub
    '-------------------------------------------------------------------------------
    Private Sub Affichage_Valeurs_Lithologiques_PieuModele(ByVal j As Integer)
        Dim i As Integer
        Dim k As Integer = -1
        Try
            Dim Lithologies As List(Of clsLithologie) = SondagesPressio(j - 1).Lithologie
            ' Same row layout as the measurement grid: one row per layer plus one extra row.
            DgvLithologie.RowCount = Lithologies.Count + 1
            For i = 1 To Lithologies.Count
                k = k + 1
                DgvLithologie.Item(0, k).Value = Lithologies(i - 1).Ztoit
                DgvLithologie.Item(1, k).Value = Lithologies(i - 1).Zbase
                DgvLithologie.Item(2, k).Value = Lithologies(i - 1).NomLithologie
                ' Categorie 0 to 7 maps to a soil label in column 3; any other value matches no
                ' Case, so that cell is not written and keeps whatever it held.
                Select Case Lithologies(i - 1).Categorie
                    Case 0
                        DgvLithologie.Item(3, k).Value = "Remblai"
                    Case 1
                        DgvLithologie.Item(3, k).Value = "Argiles et limons"
                    Case 2
                        DgvLithologie.Item(3, k).Value = "Sols intermédiaires de classe 1"
                    Case 3
                        DgvLithologie.Item(3, k).Value = "Sols intermédiaires de classe 2"
                    Case 4
                        DgvLithologie.Item(3, k).Value = "Sables et graves"
                    Case 5
                        DgvLithologie.Item(3, k).Value = "Craies"
                    Case 6
                        DgvLithologie.Item(3, k).Value = "Marnes et calcaires marneux"
                    Case 7
                        DgvLithologie.Item(3, k).Value = "Rocher"
                End Select
            Next
            Lithologies = Nothing
        Catch ex As Exception
            MessageBox.Show("Pb lors de l'affichage des lithologies du sondage n°" & j.ToString("#0") & Environment.NewLine &
                            "Exception: " & ex.Message & Environment.NewLine & ex.StackTrace,
                            "Module Affichage_Valeurs_Lithologiques_PieuModele",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Information)
        End Try
    End Sub
    '-------------------------------------------------------------------------------
    Private Sub Affichage_Valeurs_Pressiometriques_ModeleTerrain_Sondage5m()
        Dim i As Integer
        Dim k As Integer = -1
        Try
            Dim MesuresPressio As List(Of clsValPressio) = SondageModele.MesurePressio
            ' The extra last row is the one Lecture_ValeurPressiometriqueModTerrain skips with
            ' Rows.Count - 2.
            DgvCoucheModTerrain.RowCount = MesuresPressio.Count + 1
            For i = 1 To MesuresPressio.Count
                k = k + 1
                DgvCoucheModTerrain.Item(0, k).Value = MesuresPressio(i - 1).Z
                DgvCoucheModTerrain.Item(1, k).Value = MesuresPressio(i - 1).Em
                DgvCoucheModTerrain.Item(2, k).Value = MesuresPressio(i - 1).Pf
                DgvCoucheModTerrain.Item(3, k).Value = MesuresPressio(i - 1).Pl
            Next
            MesuresPressio = Nothing
        Catch ex As Exception
            MessageBox.Show("Pb lors de l'affichage des mesures pressiométriques du sondage du modèle de terrain." & Environment.NewLine &
                            "Exception: " & ex.Message & Environment.NewLine & ex.StackTrace,
                            "Module Affichage_Valeurs_Pressiometriques_ModeleTerrain",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Information)
        End Try
    End Sub
    '-------------------------------------------------------------------------------
    Private Sub Affichage_Valeurs_Lithologiques_ModeleTerrain_Sondage5m()
        Dim i As Integer
        Dim k As Integer = -1
        Try
            Dim Lithologies As List(Of clsLithologie) = SondageModele.Lithologie
            ' Columns 0 to 3 receive Ztoit, Zbase, name and category label; the CellValidating
            ' handler skips columns 2 and 3 when Aff.ModeleCalcul is 2.
            DgvLithologieModTerrain.RowCount = Lithologies.Count + 1
            For i = 1 To Lithologies.Count
                k = k + 1
                DgvLithologieModTerrain.Item(0, k).Value = Lithologies(i - 1).Ztoit
                DgvLithologieModTerrain.Item(1, k).Value = Lithologies(i - 1).Zbase
                DgvLithologieModTerrain.Item(2, k).Value = Lithologies(i - 1).NomLithologie
                Select Case Lithologies(i - 1).Categorie
                    Case 0
                        DgvLithologieModTerrain.Item(3, k).Value = "Remblai"
                    Case 1
                        DgvLithologieModTerrain.Item(3, k).Value = "Argiles et limons"
                    Case 2
                        DgvLithologieModTerrain.Item(3, k).Value = "Sols intermédiaires de classe 1"
                    Case 3
                        DgvLithologieModTerrain.Item(3, k).Value = "Sols intermédiaires de classe 2"
                    Case 4
                        DgvLithologieModTerrain.Item(3, k).Value = "Sables et graves"
                    Case 5
                        DgvLithologieModTerrain.Item(3, k).Value = "Craies"
                    Case 6
                        DgvLithologieModTerrain.Item(3, k).Value = "Marnes et calcaires marneux"
                    Case 7
                        DgvLithologieModTerrain.Item(3, k).Value = "Rocher"
                End Select
            Next
            Lithologies = Nothing
        Catch ex As Exception
            MessageBox.Show("Pb lors de l'affichage des lithologies du sondage du modèle de terrain." & Environment.NewLine &
                            "Exception: " & ex.Message & Environment.NewLine & ex.StackTrace,
                            "Module Affichage_Valeurs_Lithologiques_ModeleTerrain",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Information)
        End Try
    End Sub
    '---------------------------------------------------------------------------
    Private Sub Affichage_Valeurs_Pressiometriques_Lithologiques_ModeleTerrain_ValCar()
        Dim i As Integer
        Dim k As Integer = -1
        Try
            Dim Lithologies As List(Of clsLithologie) = SondageModele.Lithologie
            ' Fills the same DgvLithologieModTerrain with Pl in column 2, which pushes the name to
            ' column 3 and the category label to column 4, one column right of the Sondage5m
            ' layout.
            DgvLithologieModTerrain.RowCount = Lithologies.Count + 1
            For i = 1 To Lithologies.Count
                k = k + 1
                DgvLithologieModTerrain.Item(0, k).Value = Lithologies(i - 1).Ztoit
                DgvLithologieModTerrain.Item(1, k).Value = Lithologies(i - 1).Zbase
                DgvLithologieModTerrain.Item(2, k).Value = Lithologies(i - 1).Pl
                DgvLithologieModTerrain.Item(3, k).Value = Lithologies(i - 1).NomLithologie
                ' Same eight-way mapping as the other lithology displays, written to column 4; an
                ' unknown category leaves that cell unchanged.
                Select Case Lithologies(i - 1).Categorie
                    Case 0
                        DgvLithologieModTerrain.Item(4, k).Value = "Remblai"
                    Case 1
                        DgvLithologieModTerrain.Item(4, k).Value = "Argiles et limons"
                    Case 2
                        DgvLithologieModTerrain.Item(4, k).Value = "Sols intermédiaires de classe 1"
                    Case 3
                        DgvLithologieModTerrain.Item(4, k).Value = "Sols intermédiaires de classe 2"
                    Case 4
                        DgvLithologieModTerrain.Item(4, k).Value = "Sables et graves"
                    Case 5
                        DgvLithologieModTerrain.Item(4, k).Value = "Craies"
                    Case 6
                        DgvLithologieModTerrain.Item(4, k).Value = "Marnes et calcaires marneux"
                    Case 7
                        DgvLithologieModTerrain.Item(4, k).Value = "Rocher"
                End Select
            Next
            Lithologies = Nothing
        Catch ex As Exception
            MessageBox.Show("Pb lors de l'affichage des mesures pressiométriques du sondage du modèle de terrain." & Environment.NewLine &
                            "Exception: " & ex.Message & Environment.NewLine & ex.StackTrace,
                            "Module Affichage_Valeurs_Pressiometriques_ModeleTerrain",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Information)
        End Try
    End Sub
    '**************************************************************************************************************
    Private Sub DgvCoucheModTerrain_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles DgvCoucheModTerrain.CellValidating
        ' The uncommitted new row is skipped, so leaving it empty raises no error.
        If DgvCoucheModTerrain.Rows(e.RowIndex).IsNewRow Then Exit Sub          'ligne insertion
        ' Clearing ErrorText first makes an earlier message disappear once the cell is accepted.
        DgvCoucheModTerrain.Rows(e.RowIndex).ErrorText = ""
        Dim newValue As Double
        ' 1 - Format VIDE ??
        If Not Double.TryParse(e.FormattedValue.ToString, newValue) Then 'Vérifie les valeurs non nulles
            Try
                Dim verif As Boolean = True
                Dim valdbl As String = e.FormattedValue.ToString
                Gestion_CelluleDbl(valdbl, verif) 'Vérifie la validité de la saisie 
                If Not verif Then
                    ' Cancelling keeps focus in the cell until the user corrects the entry.
                    e.Cancel = True
                    DgvCoucheModTerrain.Rows(e.RowIndex).ErrorText = "La valeur n'est pas numérique"
                Else
                    ' On success the cell gets CDbl(valdbl) as a number in place of the typed
                    ' text; if CDbl throws, the Catch cancels the edit instead.
                    DgvCoucheModTerrain.Item(e.ColumnIndex, e.RowIndex).Value = CDbl(valdbl)
                End If
            Catch ex As Exception
                e.Cancel = True
                DgvCoucheModTerrain.Rows(e.RowIndex).ErrorText = "La valeur doit être numérique et positive !"
            End Try
        ElseIf newValue < 0 Then
            e.Cancel = True
            DgvCoucheModTerrain.Rows(e.RowIndex).ErrorText = "La valeur numérique doit être positive"
        End If
    End Sub

    Private Sub DgvLithologieModTerrain_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles DgvLithologieModTerrain.CellValidating
        ' The column is read first because the mode check below decides whether this cell is
        ' checked at all.
        Dim Col As Integer = e.ColumnIndex
        If DgvLithologieModTerrain.Rows(e.RowIndex).IsNewRow Then Exit Sub          'ligne insertion
        ' Which columns are free text depends on Aff.ModeleCalcul. For 1, columns 3 and 4 are
        ' skipped, which is where the ValCar display writes the name and category. For 2, columns
        ' 2 and 3 are skipped, where the Sondage5m display writes them. Any other value checks
        ' every column as a number.
        Select Case Aff.ModeleCalcul
            Case 1 'modèle 0 JALREZA est active
                If Col = 3 Or Col = 4 Then Exit Sub

            Case 2 'modèle EC2 active
                If Col = 2 Or Col = 3 Then Exit Sub
        End Select
        DgvLithologieModTerrain.Rows(e.RowIndex).ErrorText = ""
        Dim newValue As Double
        ' 1 - Format VIDE ??
        If Not Double.TryParse(e.FormattedValue.ToString, newValue) Then 'Vérifie les valeurs non nulles
            Try
                Dim verif As Boolean = True
                Dim valdbl As String = e.FormattedValue.ToString
                Gestion_CelluleDbl(valdbl, verif) 'Vérifie la validité de la saisie 
                If Not verif Then
                    e.Cancel = True
                    DgvLithologieModTerrain.Rows(e.RowIndex).ErrorText = "La valeur n'est pas numérique"
                Else
                    DgvLithologieModTerrain.Item(e.ColumnIndex, e.RowIndex).Value = CDbl(valdbl)
                End If
            Catch ex As Exception
                e.Cancel = True
                DgvLithologieModTerrain.Rows(e.RowIndex).ErrorText = "La valeur doit être numérique et positive !"
            End Try
        ElseIf newValue < 0 Then
            e.Cancel = True
            DgvLithologieModTerrain.Rows(e.RowIndex).ErrorText = "La valeur numérique doit être positive"
        End If
    End Sub

    Private Sub DgvCouches_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles DgvCouches.CellValidating
        If DgvCouches.Rows(e.RowIndex).IsNewRow Then Exit Sub          'ligne insertion
        DgvCouches.Rows(e.RowIndex).ErrorText = ""
        Dim newValue As Double
        ' 1 - Format VIDE ??
        If Not Double.TryParse(e.FormattedValue.ToString, newValue) Then 'Vérifie les valeurs non nulles
            Try
                Dim verif As Boolean = True
                Dim valdbl As String = e.FormattedValue.ToString
                Gestion_CelluleDbl(valdbl, verif) 'Vérifie la validité de la saisie 
                If Not verif Then
                    e.Cancel = True
                    DgvCouches.Rows(e.RowIndex).ErrorText = "La valeur n'est pas numérique"
                Else
                    DgvCouches.Item(e.ColumnIndex, e.RowIndex).Value = CDbl(valdbl)
                End If
            Catch ex As Exception
                e.Cancel = True
                DgvCouches.Rows(e.RowIndex).ErrorText = "La valeur doit être numérique et positive !"
            End Try
        ElseIf newValue < 0 Then
            e.Cancel = True
            DgvCouches.Rows(e.RowIndex).ErrorText = "La valeur numérique doit être positive"
        End If
    End Sub

    Private Sub DgvLithologie_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles DgvLithologie.CellValidating
        Dim Col As Integer = e.ColumnIndex
        If DgvLithologie.Rows(e.RowIndex).IsNewRow Then Exit Sub          'ligne insertion
        ' Columns 2 and 3 hold the name and category label written by
        ' Affichage_Valeurs_Lithologiques_PieuModele, so they are never checked as numbers.
        If Col = 2 Or Col = 3 Then Exit Sub
        DgvLithologie.Rows(e.RowIndex).ErrorText = ""
        Dim newValue As Double
        ' 1 - Format VIDE ??
        If Not Double.TryParse(e.FormattedValue.ToString, newValue) Then 'Vérifie les valeurs non nulles
            Try
                Dim verif As Boolean = True
                Dim valdbl As String = e.FormattedValue.ToString
                Gestion_CelluleDbl(valdbl, verif) 'Vérifie la validité de la saisie 
                If Not verif Then
                    e.Cancel = True
                    DgvLithologie.Rows(e.RowIndex).ErrorText = "La valeur n'est pas numérique"
                Else
                    DgvLithologie.Item(e.ColumnIndex, e.RowIndex).Value = CDbl(valdbl)
                End If
            Catch ex As Exception
                e.Cancel = True
                DgvLithologie.Rows(e.RowIndex).ErrorText = "La valeur doit être numérique et positive !"
            End Try
        ElseIf newValue < 0 Then
            e.Cancel = True
            DgvLithologie.Rows(e.RowIndex).ErrorText = "La valeur numérique doit être positive"
        End If
    End Sub
    '**************************************************************************
    Private Sub Lecture_ValeurPressiometriqueModTerrain(ByRef Verif As Boolean)
        ' Reads each committed row of DgvCoucheModTerrain into a new clsValPressio and appends it
        ' to SondageModele.MesurePressio, then merges. An appended entry whose Z equals that of an
        ' entry already present before this call overwrites that entry's Em, Pf and Pl and is
        ' removed, while new depths stay at the end. Verif goes ByRef to each Lecture_Cellule call
        ' and is tested once after the merge.
        Dim i, Colonne, Ligne, NbreMesPress As Integer
        Dim Errmsg As String = "Une valeur du profil pressiométrique n'est pas numérique ou positive : la ligne est signalée dans le tableau."
        Try
            Dim NumLigne As Integer = 0
            Dim iPremier As Integer
            Dim iDernier As Integer
            ' Rows.Count - 2 stops before the last grid row, the extra row the display routines
            ' leave after the data.
            For Ligne = 0 To DgvCoucheModTerrain.Rows.Count - 2     'Lecture par ligne 
                ' A new object per row; it is appended whatever Lecture_Cellule reports for its
                ' cells.
                Dim NewMesPress As New clsValPressio
                For Colonne = 0 To 3
                    With DgvCoucheModTerrain
                        Select Case Colonne
                            Case 0
                                ' Z, Em, Pf and Pl are passed ByRef; Visual Basic writes a ByRef
                                ' result back into a property after the call, so the value reaches
                                ' NewMesPress either way.
                                Call Lecture_Cellule(DgvCoucheModTerrain, Colonne, Ligne, True, NewMesPress.Z, Verif)
                            Case 1
                                Call Lecture_Cellule(DgvCoucheModTerrain, Colonne, Ligne, True, NewMesPress.Em, Verif)
                            Case 2
                                Call Lecture_Cellule(DgvCoucheModTerrain, Colonne, Ligne, True, NewMesPress.Pf, Verif)
                            Case 3
                                Call Lecture_Cellule(DgvCoucheModTerrain, Colonne, Ligne, True, NewMesPress.Pl, Verif)
                        End Select
                    End With
                Next
                ' The list is appended to, not replaced. If the grid was filled from this same
                ' list, each row comes back with a known Z and the merge folds it onto its
                ' original entry, so the count stays the same when depths are unique.
                SondageModele.MesurePressio.Add(NewMesPress)
                ' iPremier keeps the index of the first appended entry and iDernier that of the last.
                ' LastIndexOf on the item just added returns Count - 1, so in the example iPremier = 3
                ' and iDernier = 4.
                If NumLigne = 0 Then
                    iPremier = SondageModele.MesurePressio.LastIndexOf(NewMesPress)
                    iDernier = iPremier
                Else
                    iDernier = SondageModele.MesurePressio.LastIndexOf(NewMesPress)
                End If
                ' NumLigne ends as the number of rows read, which is also the number of entries
                ' appended.
                NumLigne += 1
            Next
            ' From here on Ligne is reused as the count of appended entries already removed
            ' by the merge.
            Ligne = 0
            ' iPremier is 0 when the list was empty before reading, so there is nothing to merge with.
            ' It is also 0 when the grid had no committed rows, since it keeps its initial value.
            ' Leaving here also skips the Verif message below.
            If iPremier = 0 Then Exit Sub
            With SondageModele.MesurePressio
                ' NbreMesPress is the count before this call, so only older entries are compared.
                ' Worked case: a list at Z = 1, 2, 3 plus grid rows at Z = 2, 5 gives Count 5,
                ' NbreMesPress 3, iPremier 3 and iDernier 4. Entry Z = 2 matches index 3, takes
                ' its Em, Pf and Pl, and index 3 is removed. Z = 3 is then compared only with
                ' index 3, which now holds Z = 5. Result: Z = 1, 2 (updated), 3, 5.
                NbreMesPress = .Count - NumLigne
                For i = 1 To NbreMesPress
                    ' Each removal shifts the later appended entries down by one. The upper bound
                    ' therefore shrinks by Ligne to stay inside the appended range; after
                    ' one removal in the example the range is 3 to 3. The bound is fixed when each
                    ' inner loop starts.
                    For Colonne = iPremier To iDernier - Ligne
                        ' Depths are compared by exact Double equality, so 2 and 2.0001 count as
                        ' different layers and both are kept.
                        If .Item(i - 1).Z = .Item(Colonne).Z Then
                            .Item(i - 1).Em = .Item(Colonne).Em
                            .Item(i - 1).Pf = .Item(Colonne).Pf
                            .Item(i - 1).Pl = .Item(Colonne).Pl
                            ' The removed index is always iPremier or above, so the outer index i - 1
                            ' over the older entries stays valid. Exit For then limits each older
                            ' entry to a single match.
                            .RemoveAt(Colonne)
                            Ligne = Ligne + 1
                            Exit For
                        End If
                    Next
                Next
            End With
            ' Verif is False here when it came in False or a Lecture_Cellule call left it False;
            ' one message covers all rows.
            If Verif = False Then
                MessageBox.Show(Errmsg,
                                "Module Lecture_ValeurPressiometriqueModTerrain",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Warning)
            End If
        Catch ex As Exception
            ' Colonne and Ligne are shown one-based; after the reading loop they hold a list index
            ' and a removal count rather than a grid cell.
            MessageBox.Show("Erreur lors de la lecture des valeurs pressiométriques renseignées - cellule colonne " & (Colonne + 1).ToString & " ligne " & (Ligne + 1).ToString &
                            Environment.NewLine & "Exception: " & ex.Message & Environment.NewLine & ex.StackTrace,
                            "Module Lecture_ValeurPressiometriqueModTerrain",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Warning)
            ' Any exception also reports failure to the caller through Verif; entries appended
            ' before the error stay in the list.
            Verif = False
        End Try
    End Sub
End Class
