' Builds the soil-layer grid in one of two column layouts, shows or hides input fields as radio
' buttons, check boxes and pile lists change, and saves and reloads a case. Saving writes a short
' text index that names three XML files, then XML-serializes the piles, the survey data and the
' case object held in General into the data folder. Loading reads the index back and deserializes
' the case first, because its ModeleCalcul decides whether the survey file holds one
' clsSondagePressio or a list of them. Each loaded object then replaces its global. Grid column
' widths and the saved survey type both depend on General.Aff.ModeleCalcul.
Partial Public Class frmPieu_Terrain_Pressio
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Values pick a column's header, width and tooltip in CreateTextBoxColumn; they are not grid
    ''' indexes. In the layout built by the ValCar routine, Pl sits at column index 2 even though
    ''' its value here is 3.
    ''' </summary>
    Public Enum ColumnName
        Z_toit
        Z_base
        Lithologie
        Pl
        Classe_de_Sol
    End Enum


#Region "Affichage du DataGridView"
    ''' <summary>
    ''' Layout with a Pl column, placed at x = 8 and 814 px wide. Column order is Z toit, Z base,
    ''' Pl, Lithologie, soil class. With ModeleCalcul other than 1, the widths are 40 (row headers)
    ''' + 50 + 50 + 50 + 200 + 180 = 570 px. With ModeleCalcul = 1 they are 40 + 90 + 90 + 90 + 300
    ''' + 180 = 790 px, which still fits.
    ''' </summary>
    Private Sub Affichage_DgvLithologieModTerrain_ValCar()

        With DgvLithologieModTerrain
            ' Columns are cleared first so that switching between the two layouts does not append
            ' a second set of columns. The current cell is dropped first: under Mono, clearing
            ' the columns with a current cell loses the new row for good.
            .CurrentCell = Nothing
            .Columns.Clear()
            .Location = New Point(8, 116)
            .Width = 814
            .Height = 297
            .RowHeadersVisible = True
            .RowHeadersWidth = 40
            AddTextBoxColumns(ColumnName.Z_toit)
            AddTextBoxColumns(ColumnName.Z_base)
            AddTextBoxColumns(ColumnName.Pl)
            AddTextBoxColumns(ColumnName.Lithologie)
            AddComboBoxColumns()

            ' Header visual styles must be off, or the header BackColor set below is ignored.
            .EnableHeadersVisualStyles = False
            With .ColumnHeadersDefaultCellStyle
                .BackColor = Color.LightGray
                .ForeColor = Color.Black
                .Font = New Font("Times New Roman", 10)
            End With

            ' Needs at least one row in the grid after the rebuild. Selecting cell 0 puts the
            ' highlight on the Z toit cell of the first row.
            .Rows(0).Cells(0).Selected = True

        End With

    End Sub
    ''' <summary>
    ''' Same steps as the ValCar layout but without the Pl column, so the grid is narrower and sits
    ''' at x = 320. With ModeleCalcul other than 1, the widths are 40 + 50 + 50 + 200 + 180 = 520
    ''' px, which is inside the 540 px grid.
    ''' </summary>
    Private Sub Affichage_DgvLithologieModTerrain_Sondage()
        With DgvLithologieModTerrain
            .CurrentCell = Nothing
            .Columns.Clear()
            .Location = New Point(320, 116)
            .Width = 540
            .Height = 297
            .RowHeadersVisible = True
            .RowHeadersWidth = 40
            AddTextBoxColumns(ColumnName.Z_toit)
            AddTextBoxColumns(ColumnName.Z_base)
            AddTextBoxColumns(ColumnName.Lithologie)
            AddComboBoxColumns()

            .EnableHeadersVisualStyles = False
            With .ColumnHeadersDefaultCellStyle
                .BackColor = Color.LightGray
                .ForeColor = Color.Black
                .Font = New Font("Times New Roman", 10)
            End With

            .Rows(0).Cells(0).Selected = True
        End With

    End Sub
    ''' <summary>
    ''' Appends at the end of the grid, so the order of the calls sets the column order.
    ''' </summary>
    Private Sub AddTextBoxColumns(Nom As ColumnName)
        With DgvLithologieModTerrain
            .Columns.Add(CreateTextBoxColumn(Nom))
        End With
    End Sub
    ''' <summary>
    ''' Any ColumnName without a Case here, such as Classe_de_Sol, gives an untitled column with
    ''' default width that is still centred.
    ''' </summary>
    Private Function CreateTextBoxColumn(Nom As ColumnName) As DataGridViewTextBoxColumn
        Dim Tbc As New DataGridViewTextBoxColumn

        With Tbc
            Select Case Nom
                Case ColumnName.Z_toit
                    .HeaderText = "Z" & Environment.NewLine & "toit" & Environment.NewLine & "(m)"
                    .Width = 50
                    ' ModeleCalcul = 1 widens every text column, here from 50 to 90 px.
                    If General.Aff.ModeleCalcul = 1 Then .Width = 90
                    .ToolTipText = "Altimétrie supérieure de la couche de sol"
                Case ColumnName.Z_base
                    .HeaderText = "Z" & Environment.NewLine & "base" & Environment.NewLine & "(m)"
                    .Width = 50
                    If General.Aff.ModeleCalcul = 1 Then .Width = 90
                    .ToolTipText = "Altimétrie inférieure de la couche de sol"
                Case ColumnName.Lithologie
                    .HeaderText = "Lithologie"
                    .Width = 200
                    If General.Aff.ModeleCalcul = 1 Then .Width = 300
                    .ToolTipText = "Caractéristiques géologiques de la couche de sol, format libre"
                Case ColumnName.Pl
                    .HeaderText = "Pl*" & Environment.NewLine & "(MPa)"
                    .Width = 50
                    If General.Aff.ModeleCalcul = 1 Then .Width = 90
                    .ToolTipText = "Pression limite nette"
            End Select
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        End With

        Return Tbc
    End Function
    Private Sub AddComboBoxColumns()
        With DgvLithologieModTerrain
            .Columns.Add(CreateComboBoxColumn())
        End With
    End Sub
    ''' <summary>
    ''' The eight soil classes are fixed strings. A cell value that is not one of them makes the
    ''' grid raise its DataError event.
    ''' </summary>
    Private Function CreateComboBoxColumn() As DataGridViewComboBoxColumn
        Dim Cbx As New DataGridViewComboBoxColumn

        With Cbx
            .HeaderText = "Classe de Sol"
            .DropDownWidth = 100
            .Width = 180
            ' With eight items and a limit of three, the drop-down list scrolls.
            .MaxDropDownItems = 3
            .FlatStyle = FlatStyle.Standard
            .Items.AddRange("Remblai",
                            "Argiles et limons",
                            "Sols intermédiaires de classe 1",
                            "Sols intermédiaires de classe 2",
                            "Sables et graves",
                            "Craies",
                            "Marnes et calcaires marneux",
                            "Rocher")
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        End With

        Return Cbx
    End Function
#End Region

#Region "Radio Button Etat de la Nappe d'eau - Modèle Géotechnique"
    ''' <summary>
    ''' CheckedChanged fires both on the button being cleared and on the one being set. Each handler
    ''' acts only on its own checked state, so the absent/recognised pair never both run their
    ''' bodies for one click.
    ''' </summary>
    Private Sub RbtnNappeEauabsente_CheckedChanged(sender As Object, e As EventArgs) Handles RbtnNappeEauabsente.CheckedChanged
        If RbtnNappeEauabsente.Checked = True Then
            lblNappeEauAltimetrie.Visible = False
            TxtZeauModTerrain.Visible = False
            lblNappeEau_m.Visible = False

        End If
    End Sub
    Private Sub RbtnNappeEauReconnue_CheckedChanged(sender As Object, e As EventArgs) Handles RbtnNappeEauReconnue.CheckedChanged
        If RbtnNappeEauReconnue.Checked = True Then
            lblNappeEauAltimetrie.Visible = True
            lblNappeEau_m.Visible = True
            TxtZeauModTerrain.Visible = True
            ' Focus goes to the water-level box that has just become visible, so the altitude can
            ' be typed at once.
            TxtZeauModTerrain.Focus()
        End If
    End Sub
#End Region

#Region "Radio Button Etat de la Nappe d'eau - Modèle Pieu"
    ''' <summary>
    ''' Same pattern as the terrain-model water table, applied to the pile-model controls.
    ''' </summary>
    Private Sub RbtnNappeEauabsentePM_CheckedChanged(sender As Object, e As EventArgs) Handles RbtnNappeEauabsentePM.CheckedChanged
        If RbtnNappeEauabsentePM.Checked = True Then
            lblNappeEauAltimetriePM.Visible = False
            txtZeauModPieuModele.Visible = False
            lblNappeEau_mPM.Visible = False
        End If
    End Sub
    Private Sub RbtnNappeEauReconnuePM_CheckedChanged(sender As Object, e As EventArgs) Handles RbtnNappeEauReconnuePM.CheckedChanged
        If RbtnNappeEauReconnuePM.Checked = True Then
            lblNappeEauAltimetriePM.Visible = True
            lblNappeEau_mPM.Visible = True
            txtZeauModPieuModele.Visible = True
            txtZeauModPieuModele.Focus()
        End If
    End Sub
#End Region

#Region "Serialization des données"

    ''' <summary>
    ''' Three names are built from the current date: pile file, survey file and case file. They go
    ''' into the index file at General.Aff.FileName, which is created or overwritten, and become
    ''' "&lt;msgData&gt;\&lt;name&gt;.xml" below. The index must be written first, because the XML
    ''' writes only start once it has succeeded.
    ''' </summary>
    Private Sub SerializeData()

        Dim FichierPieux As String = String.Empty
        Dim FichierSondageModele As String = String.Empty
        Dim FichierAffaire As String = String.Empty
        Dim Fichier As System.IO.StreamWriter = Nothing

        ' If the index cannot be written, the message is shown, Finally closes the writer and the
        ' exception is rethrown, so no XML file is written.
        Try
            Fichier = System.IO.File.CreateText(General.Aff.FileName)
            Fichier.WriteLine("Pieux par la méthode Pressiométrique - Fichiers de sauvegarde de l'affaire")
            FichierPieux = "Fichier_Pieux_" & General.Mise_en_Forme_date(CType(DateTime.Now, String))
            Fichier.WriteLine(FichierPieux)
            FichierSondageModele = "Fichier_SondagePressio_" & General.Mise_en_Forme_date(CType(DateTime.Now, String))
            Fichier.WriteLine(FichierSondageModele)
            FichierAffaire = "Fichier_Affaire_" & General.Mise_en_Forme_date(CType(DateTime.Now, String))
            Fichier.WriteLine(FichierAffaire)
            Fichier.Flush()
        Catch ex As Exception
            MessageBox.Show("Le fichier de sauvegarde ne peut être crée." _
                            & Environment.NewLine & "SVP, verifiez que le nom du fichier est correct, et que vouz avez la permission de lire ou d'écrire dans le répertoire indiqué." _
                            & Environment.NewLine & Environment.NewLine & "Erreur: " & ex.Message,
                            "Sauvegarde des données",
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' The save then stops, and the caller reports it as failed.
            Throw
        Finally
            If Not Fichier Is Nothing Then Fichier.Close()
        End Try

        ' SerializeSysKeys catches its own errors, so one failed XML write shows a message and the
        ' later writes still run.
        SerializeSysKeys(General.Aff.msgData + "\" + FichierPieux + ".xml", General.Pieux)
        ' Modes 1 and 2 save the single survey model, and mode 3 saves the list of surveys. Any
        ' other mode writes no survey file, even though the index names one.
        Select Case General.Aff.ModeleCalcul
            Case 1
                SerializeSysKeys(General.Aff.msgData + "\" + FichierSondageModele + ".xml", General.SondageModele)
            Case 2
                SerializeSysKeys(General.Aff.msgData + "\" + FichierSondageModele + ".xml", General.SondageModele)
            Case 3
                SerializeSysKeys(General.Aff.msgData + "\" + FichierSondageModele + ".xml", General.SondagesPressio)
        End Select

        SerializeSysKeys(General.Aff.msgData + "\" + FichierAffaire + ".xml", General.Aff)

    End Sub
    ''' <summary>
    ''' Turns any serialization error into a message box and returns normally. The caller is
    ''' therefore never told that a file was not written.
    ''' </summary>
    Private Sub SerializeSysKeys(Path As String, Objet As Object)

        Try
            SaveXmlData(Path, Objet)
        Catch ex As Exception
            MessageBox.Show("Problème de sérialisation!" & Environment.NewLine & "Erreur: " & ex.Message, "Sauvegarde des données", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub
    ''' <summary>
    ''' Missing folders on the path are created first. FileMode.Create overwrites an existing file
    ''' of the same name, so saving twice in the same date-based name replaces the earlier data.
    ''' </summary>
    Private Sub SaveXmlData(Path As String, Objet As Object)

        ' création d'un serializer d'un type particulier : du type de la classe donnée
        ' The serializer is built from the runtime type, so a file saved from one type only loads
        ' back through a global holding that same type.
        Dim serializer As Xml.Serialization.XmlSerializer = New Xml.Serialization.XmlSerializer(Objet.GetType())

        ' Test de la présence du répertoire et eventuellement (re)crée le répertoire
        Dim fich As System.IO.FileInfo = New System.IO.FileInfo(Path)
        If Not fich.Directory.Exists Then
            System.IO.Directory.CreateDirectory(fich.DirectoryName)
        End If

        ' Serialisation vers le stream
        Using stream As New System.IO.FileStream(Path, IO.FileMode.Create, IO.FileAccess.Write)
            serializer.Serialize(stream, Objet)
            stream.Close()
        End Using

    End Sub

    ''' <summary>
    ''' Reads the index written by SerializeData, then reloads the case, the piles and the survey
    ''' data. Verif is the result: it becomes False when the index cannot be opened or read, or when
    ''' LectureGen rejects a line. In those cases nothing is deserialized. Errors in the XML loads
    ''' are not caught here and reach the caller.
    ''' </summary>
    Public Sub DeSerializeData(PathFileData As String, Racine As String, ByRef Verif As Boolean)

        Dim Buffer(1) As String
        Dim Ligne As String
        Dim FichierPieux As String = String.Empty
        Dim FichierSondageModele As String = String.Empty
        Dim FichierAffaire As String = String.Empty
        Dim Fichier As System.IO.StreamReader = Nothing

        Try
            Fichier = System.IO.File.OpenText(PathFileData)
            ' The title line is read only to skip it, and its content is not checked.
            Ligne = Fichier.ReadLine 'Titre du fichier : "Pieux par la méthode Pressiométrique - Fichiers de sauvegarde de l'affaire"
            Ligne = Fichier.ReadLine 'Nom du fichier de sauvegarde des Pieux
            ' The file name is taken from Buffer(1), the second of the two fields LectureGen is
            ' asked to fill. Exit Sub inside Try still runs Finally, so the reader is closed.
            LectureGen(Ligne, Buffer, Verif, 2) : If Verif = False Then Exit Sub
            FichierPieux = Buffer(1)
            Ligne = Fichier.ReadLine 'Nom du fichier de sauvegarde des sondages
            LectureGen(Ligne, Buffer, Verif, 2) : If Verif = False Then Exit Sub
            FichierSondageModele = Buffer(1)
            Ligne = Fichier.ReadLine 'Nom du fichier de sauvegarde des propriétés de l'affaire
            LectureGen(Ligne, Buffer, Verif, 2) : If Verif = False Then Exit Sub
            FichierAffaire = Buffer(1)
        Catch ex As Exception
            MessageBox.Show("Le fichier de sauvegarde ne peut être lu." _
                            & Environment.NewLine & "SVP, verifiez que le nom du fichier est correct, et que vouz avez la permission de lire ou d'écrire dans le répertoire indiqué." _
                             & Environment.NewLine & Environment.NewLine & "Erreur: " & ex.Message,
                            "Lecture des données",
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Verif = False
        Finally
            If Not Fichier Is Nothing Then Fichier.Close()
        End Try

        If Verif = False Then Exit Sub

        ' The case must load first: the Select below reads ModeleCalcul from the newly loaded case
        ' to choose the survey type. The comparison is an exact, case-sensitive string match
        ' against the current data folder.
        If Racine <> General.Aff.msgData Then
            DeSerializeSysKeys(Racine & "\" & FichierAffaire & ".xml", General.Aff, 1)
            DeSerializeSysKeys(Racine & "\" & FichierPieux & ".xml", General.Pieux, 2)
            Select Case General.Aff.ModeleCalcul
                Case 1
                    DeSerializeSysKeys(Racine & "\" & FichierSondageModele & ".xml", General.SondageModele, 3)
                Case 2
                    DeSerializeSysKeys(Racine & "\" & FichierSondageModele & ".xml", General.SondageModele, 3)
                Case 3
                    DeSerializeSysKeys(Racine & "\" & FichierSondageModele & ".xml", General.SondagesPressio, 3)
            End Select
        Else
            ' These paths are built after General.Aff has been replaced, so the piles and survey
            ' are read from the msgData held by the loaded case.
            DeSerializeSysKeys(General.Aff.msgData & "\" & FichierAffaire & ".xml", General.Aff, 1)
            DeSerializeSysKeys(General.Aff.msgData & "\" & FichierPieux & ".xml", General.Pieux, 2)
            Select Case General.Aff.ModeleCalcul
                Case 1
                    DeSerializeSysKeys(General.Aff.msgData & "\" & FichierSondageModele & ".xml", General.SondageModele, 3)
                Case 2
                    DeSerializeSysKeys(General.Aff.msgData & "\" & FichierSondageModele & ".xml", General.SondageModele, 3)
                Case 3
                    DeSerializeSysKeys(General.Aff.msgData & "\" & FichierSondageModele & ".xml", General.SondagesPressio, 3)
            End Select
        End If

    End Sub
    ''' <summary>
    ''' The global passed as Objet only supplies the type for the serializer, and it must not be
    ''' Nothing, because GetType is called on it. LoadXmlData replaces this local Objet through
    ''' ByRef, and the code i then chooses which global receives it: 1 for the case, 2 for the
    ''' piles, 3 for the survey.
    ''' </summary>
    Private Sub DeSerializeSysKeys(Path As String, Objet As Object, i As Integer)
        LoadXmlData(Path, Objet)
        Select Case i
            Case 1
                General.Aff = DirectCast(Objet, clsAffaire)
            Case 2
                General.Pieux = DirectCast(Objet, clsPieux)
            Case 3
                ' ModeleCalcul is read from the case loaded just before, so the survey is cast to
                ' the same type that SerializeData chose for that mode.
                Select Case General.Aff.ModeleCalcul
                    Case 1
                        General.SondageModele = DirectCast(Objet, clsSondagePressio)
                    Case 2
                        General.SondageModele = DirectCast(Objet, clsSondagePressio)
                    Case 3
                        General.SondagesPressio = DirectCast(Objet, List(Of clsSondagePressio))
                End Select
        End Select
    End Sub
    ''' <summary>
    ''' Objet is ByRef so that the caller gets the new deserialized instance instead of the one used
    ''' for its type.
    ''' </summary>
    Private Sub LoadXmlData(Path As String, ByRef Objet As Object)

        ' création d'un serializer d'un type particulier : du type de la classe donnée
        Dim serializer As Xml.Serialization.XmlSerializer = New Xml.Serialization.XmlSerializer(Objet.GetType())

        ' Test de la présence du répertoire et eventuellement (re)crée le répertoire
        Dim fich As System.IO.FileInfo = New System.IO.FileInfo(Path)
        ' A missing folder is created empty here, so the FileMode.Open below then fails with a
        ' file-not-found error.
        If Not fich.Directory.Exists Then
            System.IO.Directory.CreateDirectory(fich.DirectoryName)
        End If

        ' Deserialization à partir d'un stream ouvert
        Using stream As New IO.FileStream(Path, IO.FileMode.Open, IO.FileAccess.Read)
            Objet = serializer.Deserialize(stream)
            stream.Close()
        End Using

    End Sub
#End Region

#Region "Effet Groupe - Modèle Pieu"
    ''' <summary>
    ''' Hides every group-effect input for both the X and Y rows of piles. The single-row check box
    ''' is hidden too.
    ''' </summary>
    Private Sub RbtnEffetGroupeSansObjet_CheckedChanged(sender As Object, e As EventArgs) Handles RbtnEffetGroupeSansObjet.CheckedChanged
        If RbtnEffetGroupeSansObjet.Checked Then
            lblnx.Visible = False
            TxtEffetGroupenx.Visible = False

            lblmx.Visible = False
            TxtEffetGroupemx.Visible = False

            lbldx.Visible = False
            TxtEffetGroupeDx.Visible = False

            LblEffetGroupem.Visible = False

            lblny.Visible = False
            TxtEffetGroupeny.Visible = False

            lblmy.Visible = False
            TxtEffetGroupemy.Visible = False

            lbldy.Visible = False
            TxtEffetGroupedy.Visible = False

            LblEffetGroupeligneYm.Visible = False

            ChkbEffetGroupe1ligne.Visible = False


        End If
    End Sub

    Private Sub RbtnEffetGroupeAvec_CheckedChanged(sender As Object, e As EventArgs) Handles RbtnEffetGroupeAvec.CheckedChanged
        If RbtnEffetGroupeAvec.Checked Then
            lblnx.Visible = True
            TxtEffetGroupenx.Visible = True

            lblmx.Visible = True
            TxtEffetGroupemx.Visible = True

            lbldx.Visible = True
            TxtEffetGroupeDx.Visible = True

            LblEffetGroupem.Visible = True
            ' Focus is set while the Y-row controls are still hidden. Focus only needs the mx box
            ' itself to be visible.
            TxtEffetGroupemx.Focus()

            lblny.Visible = True
            TxtEffetGroupeny.Visible = True

            lblmy.Visible = True
            TxtEffetGroupemy.Visible = True

            lbldy.Visible = True
            TxtEffetGroupedy.Visible = True

            LblEffetGroupeligneYm.Visible = True

            ChkbEffetGroupe1ligne.Visible = True
            ' Clearing the check box resets the layout to two directions. If it was checked, this
            ' also raises its CheckedChanged handler, which shows the Y-row controls.
            ChkbEffetGroupe1ligne.Checked = False
        End If
    End Sub
    ''' <summary>
    ''' One row of piles needs no Y-direction count, spacing or distance, so those inputs are hidden
    ''' while this box is checked.
    ''' </summary>
    Private Sub ChkbEffetGroupe1ligne_CheckedChanged(sender As Object, e As EventArgs) Handles ChkbEffetGroupe1ligne.CheckedChanged
        If ChkbEffetGroupe1ligne.Checked Then
            lblny.Visible = False
            TxtEffetGroupeny.Visible = False

            lblmy.Visible = False
            TxtEffetGroupemy.Visible = False

            lbldy.Visible = False
            TxtEffetGroupedy.Visible = False

            LblEffetGroupeligneYm.Visible = False

        Else
            lblny.Visible = True
            TxtEffetGroupeny.Visible = True

            lblmy.Visible = True
            TxtEffetGroupemy.Visible = True

            lbldy.Visible = True
            TxtEffetGroupedy.Visible = True

            LblEffetGroupeligneYm.Visible = True

        End If
    End Sub
#End Region


    ''' <summary>
    ''' Column index 2 is the Pl column only in the layout built by the ValCar routine. The header
    ''' switches between mean Pl and net Pl*.
    ''' </summary>
    Private Sub ChkbPlmoyen_CheckedChanged(sender As Object, e As EventArgs) Handles ChkbPlmoyen.CheckedChanged

        If ChkbPlmoyen.Checked = True Then
            With DgvLithologieModTerrain.Columns(2)
                .HeaderText = "Pl" & Environment.NewLine & "(MPa)"
                .ToolTipText = "Pression limite moyenne"
            End With
        Else
            With DgvLithologieModTerrain.Columns(2)
                .HeaderText = "Pl*" & Environment.NewLine & "(MPa)"
                .ToolTipText = "Pression limite nette"
            End With
        End If
    End Sub
#Region "Choix du pieu"
    ''' <summary>
    ''' Montre les choix spécifiques que Affichage_onglet1 montre pour la catégorie choisie.
    ''' </summary>
    Private Sub CbPieuType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CbPieuType.SelectedIndexChanged
        ' Each check box and help button is tied to fixed pile-type indexes: 0, 1, 4 and 5 for the
        ' long-pile option, 16, 17 and 19 for vibro-driving, and 20 and 21 for the micropile
        ' category. Every index from 20 upward shows the tip-resistance option. With no selection
        ' (-1), all of them are hidden.
        Dim i As Integer = CbPieuType.SelectedIndex
        ChkbAbatGrandeLongueur.Visible = (i = 0 Or i = 1 Or i = 4 Or i = 5)
        BtnHlpAbbat50.Visible = ChkbAbatGrandeLongueur.Visible
        ChkbVibrofoncage.Visible = (i = 16 Or i = 17 Or i = 19)
        BtnHlpVibrofoncage.Visible = ChkbVibrofoncage.Visible
        lblCategorieMicropieux.Visible = (i = 20 Or i = 21)
        CbPieuCat1718.Visible = lblCategorieMicropieux.Visible
        BtnHlpCatEquivMicropieu.Visible = lblCategorieMicropieux.Visible
        ChkbResistancePointe.Visible = (i >= 20)
        BtnHlpResistancePointe.Visible = ChkbResistancePointe.Visible
        ' Refreshes the dimension fields too, because their visibility depends on the pile type as
        ' well as on the geometry.
        CbPieuGeometrie_SelectedIndexChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Montre les zones de dimensions que Lecture_Donnees lit pour la catégorie et la géométrie.
    ''' </summary>
    Private Sub CbPieuGeometrie_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CbPieuGeometrie.SelectedIndexChanged
        ' The category comes from CategoriesPieu at the selected type index. Categories 1, 2, 5,
        ' 9, 12 and 13 show the section length only for a geometry index above 0. Categories 7, 8,
        ' 10, 14, 15 and 16 always show it. Any other category, or no type selected, hides it. For
        ' example, category 5 with geometry 0 hides the length.
        Dim bln As Boolean = False
        If CbPieuType.SelectedIndex >= 0 Then
            Select Case CategoriesPieu(CbPieuType.SelectedIndex)
                Case 1, 2, 5, 9, 12, 13 : bln = CbPieuGeometrie.SelectedIndex > 0
                Case 7, 8, 10, 14, 15, 16 : bln = True
            End Select
        End If
        LblPieuLongueurSection.Visible = bln
        TxtForageLongueur.Visible = bln
        lblForageLongueur.Visible = bln
        bln = CbPieuType.SelectedIndex = 9 ' Vissé moulé
        LblDim4.Visible = bln
        txtDim4.Visible = bln
        LblDim4Unite.Visible = bln
    End Sub

    ' Catégorie équivalente des micropieux : choix 1 à 16, puis 19 et 20.
    Private Sub CbPieuCat1718_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CbPieuCat1718.SelectedIndexChanged
        ' Indexes 0 to 15 map to categories 1 to 16. Index 16 maps to 19 and index 17 to 20, so 17
        ' and 18 are never chosen. A cleared selection (-1) leaves CategorieAssimil unchanged.
        If CbPieuCat1718.SelectedIndex >= 0 Then Pieux.CategorieAssimil = If(CbPieuCat1718.SelectedIndex < 16, CbPieuCat1718.SelectedIndex + 1, CbPieuCat1718.SelectedIndex + 3)
    End Sub

    Private Sub RbtnCoteNGF_CheckedChanged(sender As Object, e As EventArgs) Handles RbtnCoteNGF.CheckedChanged
        If RbtnCoteNGF.Checked Then
            LblTerrainNaturel.Visible = True
            TxtCoteTerrainNaturel.Visible = True
            lblTN_unite.Visible = True
            ' The natural-ground level box gets focus because absolute levels need that value.
            TxtCoteTerrainNaturel.Focus()
        End If
    End Sub
    ''' <summary>
    ''' En côtes relatives, la côte du terrain naturel n'est pas saisie.
    ''' </summary>
    Private Sub RbtnCoteRelative_CheckedChanged(sender As Object, e As EventArgs) Handles RbtnCoteRelative.CheckedChanged, RbtnCoteRelative.Enter
        ' Because Enter is handled too, the fields are hidden again when focus reaches the button
        ' while it is already checked.
        If RbtnCoteRelative.Checked Then
            LblTerrainNaturel.Visible = False
            TxtCoteTerrainNaturel.Visible = False
            lblTN_unite.Visible = False
        End If
    End Sub

    ' L'image agrandie dans la fenêtre d'affichage.
    Private Sub Pb1_DoubleClick(sender As Object, e As EventArgs) Handles Pb1.DoubleClick
        ' Each double-click opens a new non-modal window. It shows the same Image instance as Pb1.
        Dim frmA As New frmAffichageProfil
        frmA.Pb1.Image = Pb1.Image
        frmA.Show()
    End Sub
#End Region

    Private Sub frmPieu_Terrain_Pressio_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The menu form was hidden while this window was open. Closing is never cancelled here, so
        ' the menu always comes back.
        My.Forms.frmMenu.Visible = True
    End Sub
    Private Sub BtnConfig_Click(sender As Object, e As EventArgs) Handles BtnConfig.Click
        ' A new non-modal configuration window opens on every click, so several can be open at
        ' once.
        Dim afrmConfig As New frmConfig
        afrmConfig.Show()
    End Sub


End Class
