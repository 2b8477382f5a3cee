' Loads a saved project into the form, shows it on two tabs, reads the screen back into the
' models, checks the data and saves it again. The shared models are Pieux (the pile),
' SondagePenetro (the soundings) and Aff (the project settings). Loading resets all three, then
' fills them from an index text file and its XML files. It then repairs the data and result
' folders and calls Affichage_onglet1 and Affichage_onglet2. Lecture_Donnees does the reverse and
' must run before Coherence_donnees, because Defaut_Donnees relies on the lengths and heights that
' Geometrie and Caracteristique_Sondage compute during the read. SerializeData writes the index
' file first and then one XML file per model through SerializeSysKeys and SaveXmlData.
Imports System.IO
Imports System.Xml.Serialization

Partial Public Class frmPieu_Terrain_Penetro
    Inherits Form

    ''' <summary>
    ''' Opens a project chosen by the user. The models are replaced before anything is read, so a
    ''' failed load leaves empty models rather than the previous project.
    ''' </summary>
    Private Sub BtnCharger_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCharger.Click
        Dim Ouverture_frm As New OpenFileDialog

        Try

            With Ouverture_frm
                ' The dialog starts in the saved data folder when one is known, otherwise in My
                ' Documents.
                If Aff.msgData <> String.Empty Then
                    .InitialDirectory = Aff.msgData
                Else
                    .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
                End If
                .FileName = ""
                .CheckFileExists = True
                .CheckPathExists = True
                .DefaultExt = "txt"
                .DereferenceLinks = True
                .Title = "Ouvrir le projet"
                .FilterIndex = 1
                .Filter = "Fichiers textes (*.txt)|*.txt|Tous les fichiers (*.*)|*.*"
                .Multiselect = False
                .RestoreDirectory = True
                .ShowHelp = True
                .ShowReadOnly = False
                .ReadOnlyChecked = False
                ' Cancelling the dialog leaves the form and the models untouched.
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    If .FileName <> "" Then
                        ' Fresh objects are created here so that no value from the previous
                        ' project survives into the one being read.
                        Pieux = New clsPieux
                        SondagePenetro = New List(Of clsSondagePenetrometrique)
                        Aff = New clsAffaire
                        Dim Racine As String = String.Empty
                        Dim Projet As String = String.Empty
                        Dim Etat As Boolean = True
                        ' Racine, Projet and Etat come back by reference; Etat decides whether
                        ' deserialization is attempted, and Projet later goes into the window
                        ' title.
                        Lecture_chaine_Racine(.FileName, Racine, Projet, Etat)
                        If Etat = True Then
                            'Deserializing process
                            DeSerializeData(.FileName, Racine, Etat)
                            'file data loaded
                            If Etat = True Then
                                ' The path the user opened becomes the save target, because
                                ' SerializeData writes its index file to Aff.FileName.
                                If Aff.FileName <> .FileName Then
                                    Aff.FileName = .FileName
                                End If
                                ' With i_data = 1 the data folder is pinned to the Data subfolder
                                ' of the current directory, so a project opened from another
                                ' working directory has its folder rewritten and the user is told.
                                If Aff.i_data = 1 AndAlso Aff.msgData <> Directory.GetCurrentDirectory & "\Data" Then  'strings are casesensitive
                                    Aff.msgData = Directory.GetCurrentDirectory & "\Data"
                                    MessageBox.Show("L'adresse du répertoire par défaut du fichier de données a été modifiée." & Environment.NewLine & _
                               "Voir dans le formulaire Configuration, la nouvelle adresse.", Me.Text,
                               MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Else
                                    ' A custom data folder that no longer exists falls back to the
                                    ' default folder. i_data is also set to 1, so the next load
                                    ' treats it as the default folder.
                                    If Not My.Computer.FileSystem.DirectoryExists(Aff.msgData) Then
                                        Aff.i_data = 1
                                        Aff.msgData = Directory.GetCurrentDirectory & "\Data"
                                        MessageBox.Show("L'adresse du répertoire du fichier de données n'est pas accessible ou n'existe pas." & Environment.NewLine & _
                                                        "Provisoirement, le fichier de données sera sauvegardé dans le répertoire suivant :" & Environment.NewLine & Aff.msgData, Me.Text,
                                                        MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    End If
                                End If
                                ' Same repair as for the data folder, applied to the folder of the
                                ' calculation notes, with i_result and msgResult.
                                If Aff.i_result = 1 AndAlso Aff.msgResult <> Directory.GetCurrentDirectory & "\Note_de_calcul" Then
                                    Aff.msgResult = Directory.GetCurrentDirectory & "\Note_de_calcul"
                                    MessageBox.Show("L'adresse du répertoire par défaut des notes de calcul a été modifiée." & Environment.NewLine & _
                                           "Voir ci-dessous la nouvelle adresse.", Me.Text,
                                           MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Else
                                    If Not My.Computer.FileSystem.DirectoryExists(Aff.msgResult) Then
                                        Aff.i_result = 1
                                        Aff.msgResult = Directory.GetCurrentDirectory & "\Note_de_calcul"
                                        MessageBox.Show("L'adresse du répertoire de la note de calcul n'est pas accessible ou n'existe pas." & Environment.NewLine & _
                                                        "Provisoirement, la note de calcul sera sauvegardée dans le répertoire suivant :" & Environment.NewLine & Aff.msgResult, Me.Text,
                                                        MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    End If
                                End If
                                ' This title is replaced by Affichage_onglet2 whenever
                                ' ModeleCalcul is one of its two models, because both branches set
                                ' Me.Text.
                                Me.Text = "Portance de pieu par mesures pénétrométriques : [ " & Projet & " ]"
                                ' Tab 1 is filled before tab 2; both read only the models just
                                ' loaded.
                                Affichage_onglet1()
                                Affichage_onglet2()
                            Else 'Pb sur la Deserialisation
                                ' Deserialization failed after the index file was read, so the
                                ' models hold only the fresh objects created above.
                                Me.Text = "Portance de pieu par mesures pénétrométriques : [ aucun fichier de données ]"
                                MessageBox.Show("Pb sur la deserialization du fichier Data", "Ouverture du fichier data: ",
                                         MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        Else
                            ' The index file was not accepted, so nothing was deserialized and the
                            ' suffix is added to the existing title.
                            Me.Text = Me.Text & ": [ aucun fichier de données ]"
                        End If

                    Else
                        ' The dialog returned OK without a file name, so the load is refused.
                        Me.Text = "Portance de pieu par mesures pénétrométriques : [ aucun fichier de données ]"
                        MessageBox.Show("Aucun nom de fichier Data n'a été indiqué.", "Ouverture du fichier data: ",
                                        MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                End If
            End With

        Catch ex As Exception
            ' Any exception during the load lands here; by then the models may already have been
            ' reset and partly filled.
            Me.Text = Me.Text & ": [ aucun fichier de données ]"
            MessageBox.Show("Erreur lors de la lecture du fichier: " & Environment.NewLine _
                            & ex.Message & ex.StackTrace, "Ouverture de fichier data: " & Aff.FileName,
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' The dialog is disposed in Finally, whatever the outcome of the load.
            Ouverture_frm.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Reset keeps the project itself (file name, folders, calculation model) and clears only the
    ''' warnings and the geotechnical zone size. Only tab 2 is redisplayed, so tab 1 still shows the
    ''' previous pile. The ground model keeps one empty sounding, the pile model starts again from
    ''' sounding n°1.
    ''' </summary>
    Private Sub BtnReinitialiser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnReinitialiser.Click
        Pieux = New clsPieux
        SondagePenetro = New List(Of clsSondagePenetrometrique)
        ' Only the ground model gets an empty sounding, which Affichage_onglet2 needs because it
        ' reads SondagePenetro(0). In the pile model the list stays empty, so Affichage_onglet2
        ' takes its empty branch.
        If Aff.ModeleCalcul = ModeleCalcul_PieuTerrain_Penetro.TerrainModele_Penetrometre Then SondagePenetro.Add(New clsSondagePenetrometrique)
        ' The count label and the combo are set to one sounding here, because the empty-list
        ' branch of Affichage_onglet2 does not rebuild them.
        LblSondagesNB.Text = "1"
        CbSondages.Items.Clear()
        CbSondages.Items.Add("Sondage n°1")
        CbSondages.SelectedIndex = 0
        With Aff
            .msg_Avertiss.Clear()
            .SurfInvestGeotechLargeur = 0
            .SurfInvestGeotechLongueur = 0
        End With
        Affichage_onglet2()
    End Sub

    ''' <summary>
    ''' Copies the pile in Pieux to tab 1. Every optional control is hidden first, then the category
    ''' Select shows again only those that apply, so no option of a previous pile stays visible.
    ''' </summary>
    Private Sub Affichage_onglet1()
        Const Vrai As Boolean = True
        lblCategorieMicropieux.Visible = Not Vrai
        CbPieuCat1718.Visible = Not Vrai
        BtnHlpCatEquivMicropieu.Visible = Not Vrai

        ChkbAbatGrandeLongueur.Visible = Not Vrai
        BtnHlpAbbat50.Visible = Not Vrai
        ChkbVibrofoncage.Visible = Not Vrai
        BtnHlpVibrofoncage.Visible = Not Vrai
        ChkbResistancePointe.Visible = Not Vrai
        BtnHlpResistancePointe.Visible = Not Vrai

        With Pieux
            TxtPieuNom.Text = .Nom
            ' With relative levels the natural ground level is shown as 0.00; only NGF levels show
            ' the stored CoteTN.
            Select Case .CotesNGF
                Case False
                    RbtnCoteRelative.Checked = True
                    TxtCoteTerrainNaturel.Text = "0.00"
                Case True
                    RbtnCoteNGF.Checked = True
                    TxtCoteTerrainNaturel.Text = .CoteTN.ToString("#0.00")
            End Select

            txtCoteTete.Text = .CoteTete.ToString("#0.00")
            txtCotePointe.Text = .CotePointe.ToString("#0.00")

            ' The combo item is not Categorie - 1 past category 4. Categories 5, 6, 9, 19 and 20
            ' split into several items chosen by Abreviation, e.g. category 5 with "FBR" gives
            ' item 5. Lecture_Donnees must map item indexes back through CategoriesPieu and
            ' AbreviationsPieu in the same order. An Abreviation not listed leaves the combo text
            ' as it was.
            Select Case .Categorie
                Case 1
                    CbPieuType.Text = CbPieuType.Items(0).ToString 'Pieu Foré Paroi Rigide ou Battu Moulé ou parois rugueuses
                    ChkbAbatGrandeLongueur.Visible = Vrai
                    BtnHlpAbbat50.Visible = Vrai
                    ' The long-pile reduction option is offered for categories 1 and 2 and for the
                    ' FSR and FBR types of category 5, the same set
                    ' CbPieuType_SelectedIndexChanged shows.
                    If .AbattementGrandeLongueur = True Then
                        ChkbAbatGrandeLongueur.Checked = True
                    Else
                        ChkbAbatGrandeLongueur.Checked = False
                    End If

                Case 2
                    CbPieuType.Text = CbPieuType.Items(1).ToString 'Pieu Battu Moulé Paroi Rugueux
                    ChkbAbatGrandeLongueur.Visible = Vrai
                    BtnHlpAbbat50.Visible = Vrai
                    If .AbattementGrandeLongueur = True Then
                        ChkbAbatGrandeLongueur.Checked = True
                    Else
                        ChkbAbatGrandeLongueur.Checked = False
                    End If
                Case 3
                    CbPieuType.Text = CbPieuType.Items(2).ToString 'Pieu Foré Boue
                Case 4
                    CbPieuType.Text = CbPieuType.Items(3).ToString 'Pieu Foré Tube Noyé
                Case 5
                    Select Case .Abreviation
                        Case "FSR" 'Pieu Foré simple rotation
                            CbPieuType.Text = CbPieuType.Items(4).ToString
                            ChkbAbatGrandeLongueur.Visible = Vrai
                            BtnHlpAbbat50.Visible = Vrai
                            If .AbattementGrandeLongueur = True Then
                                ChkbAbatGrandeLongueur.Checked = True
                            Else
                                ChkbAbatGrandeLongueur.Checked = False
                            End If
                        Case "FBR"   'Pieu Foré Boue injecté rotopercussion
                            CbPieuType.Text = CbPieuType.Items(5).ToString
                            ChkbAbatGrandeLongueur.Visible = Vrai
                            BtnHlpAbbat50.Visible = Vrai
                            If .AbattementGrandeLongueur = True Then
                                ChkbAbatGrandeLongueur.Checked = True
                            Else
                                ChkbAbatGrandeLongueur.Checked = False
                            End If
                        Case "PU" 'Palplanche Metallique Battu
                            CbPieuType.Text = CbPieuType.Items(6).ToString
                    End Select
                Case 6
                    Select Case .Abreviation
                        Case "FTC" 'Pieu Foré tube battu
                            CbPieuType.Text = CbPieuType.Items(7).ToString
                        Case "FTCD" 'pieu Foré tube battu à tube perdu
                            CbPieuType.Text = CbPieuType.Items(8).ToString
                    End Select
                Case 7
                    CbPieuType.Text = CbPieuType.Items(9).ToString
                Case 8
                    CbPieuType.Text = CbPieuType.Items(10).ToString 'Pieux à la tarière continue type Omega
                Case 9
                    Select Case .Abreviation
                        Case "BPF"  'Barrette preforme rigide
                            CbPieuType.Text = CbPieuType.Items(11).ToString
                        Case "BPR"  'Barrette preforme rigide
                            CbPieuType.Text = CbPieuType.Items(12).ToString
                    End Select
                Case 10
                    CbPieuType.Text = CbPieuType.Items(13).ToString 'Pieux et parois moulée
                Case 11
                    CbPieuType.Text = CbPieuType.Items(14).ToString 'Pieux à refoulement type Starsol
                Case 12
                    CbPieuType.Text = CbPieuType.Items(15).ToString 'Pieux vérins
                Case 13
                    CbPieuType.Text = CbPieuType.Items(16).ToString 'Pieux battu en béton moulé avec tube
                    ' Vibrodriving is offered only for categories 13, 14 and 16.
                    ChkbVibrofoncage.Visible = Vrai
                    BtnHlpVibrofoncage.Visible = Vrai
                    If .Vibrofoncage = True Then
                        ChkbVibrofoncage.Checked = True
                    Else
                        ChkbVibrofoncage.Checked = False
                    End If
                Case 14
                    CbPieuType.Text = CbPieuType.Items(17).ToString 'Pieux battu acier fermé
                    ChkbVibrofoncage.Visible = Vrai
                    BtnHlpVibrofoncage.Visible = Vrai
                    If .Vibrofoncage = True Then
                        ChkbVibrofoncage.Checked = True
                    Else
                        ChkbVibrofoncage.Checked = False
                    End If
                Case 15
                    CbPieuType.Text = CbPieuType.Items(18).ToString 'Pieu en caisson
                Case 16
                    CbPieuType.Text = CbPieuType.Items(19).ToString 'Pieu battu métal ouvert
                    ChkbVibrofoncage.Visible = Vrai
                    BtnHlpVibrofoncage.Visible = Vrai
                    If .Vibrofoncage = True Then
                        ChkbVibrofoncage.Checked = True
                    Else
                        ChkbVibrofoncage.Checked = False
                    End If
                Case 17
                    CbPieuType.Text = CbPieuType.Items(20).ToString
                    lblCategorieMicropieux.Visible = Vrai
                    CbPieuCat1718.Visible = Vrai
                    BtnHlpCatEquivMicropieu.Visible = Vrai
                    ' Maps the equivalent category to a combo item. Categories 1 to 16 give items
                    ' 0 to 15, 19 gives item 16 and 20 gives item 17. Any other value shows item 0
                    ' and is only traced in the debug output. CbPieuCat1718_SelectedIndexChanged
                    ' does the inverse, e.g. item 16 back to 19.
                    If .CategorieAssimil < 17 Then
                        CbPieuCat1718.Text = CbPieuCat1718.Items(.CategorieAssimil - 1).ToString
                    ElseIf .CategorieAssimil = 19 Then
                        CbPieuCat1718.Text = CbPieuCat1718.Items(16).ToString
                    ElseIf .CategorieAssimil = 20 Then
                        CbPieuCat1718.Text = CbPieuCat1718.Items(17).ToString
                    Else
                        CbPieuCat1718.Text = CbPieuCat1718.Items(0).ToString
                        Debug.Print(".CategorieAssimil n'est pas pris en compte pour Categorie==17: " & .CategorieAssimil.ToString)
                    End If
                    ChkbResistancePointe.Visible = Vrai
                    BtnHlpResistancePointe.Visible = Vrai
                    ' The box is ticked when the pile does have point resistance, the inverse of
                    ' the stored flag; Lecture_Donnees inverts it again.
                    If .AucuneResistancedePointe = False Then
                        ChkbResistancePointe.Checked = True
                    Else
                        ChkbResistancePointe.Checked = False
                    End If
                Case 18
                    CbPieuType.Text = CbPieuType.Items(21).ToString 'Micropieu IGU et IRS
                    lblCategorieMicropieux.Visible = true
                    CbPieuCat1718.Visible = true
                    BtnHlpCatEquivMicropieu.Visible = Vrai
                    If .CategorieAssimil < 17 Then
                        CbPieuCat1718.Text = CbPieuCat1718.Items(.CategorieAssimil - 1).ToString
                    ElseIf .CategorieAssimil = 19 Then
                        CbPieuCat1718.Text = CbPieuCat1718.Items(16).ToString
                    ElseIf .CategorieAssimil = 20 Then
                        CbPieuCat1718.Text = CbPieuCat1718.Items(17).ToString
                    Else
                        CbPieuCat1718.Text = CbPieuCat1718.Items(0).ToString
                        Debug.Print(".CategorieAssimil n'est pas pris en compte pour Categorie==18: " & .CategorieAssimil.ToString)
                    End If
                    ChkbResistancePointe.Visible = Vrai
                    BtnHlpResistancePointe.Visible = Vrai
                    If .AucuneResistancedePointe = False Then
                        ChkbResistancePointe.Checked = Vrai
                    Else
                        ChkbResistancePointe.Checked = Not Vrai
                    End If
                Case 19
                    Select Case .Abreviation 'cat 19
                        Case "PIGU" 'Pieu Injecté Haute Pression IGU
                            CbPieuType.Text = CbPieuType.Items(22).ToString
                        Case "MIGU" 'Micropieu Injecté Haute Pression IGU
                            CbPieuType.Text = CbPieuType.Items(23).ToString
                    End Select
                    ChkbResistancePointe.Visible = Vrai
                    BtnHlpResistancePointe.Visible = Vrai
                    If .AucuneResistancedePointe = False Then
                        ChkbResistancePointe.Checked = Vrai
                    Else
                        ChkbResistancePointe.Checked = Not Vrai
                    End If
                Case 20
                    Select Case .Abreviation
                        Case "PIRS" 'Pieu Injecté Haute Pression IRS
                            CbPieuType.Text = CbPieuType.Items(24).ToString
                        Case "MIRS" 'Micropieu Injecté Haute Pression IRS
                            CbPieuType.Text = CbPieuType.Items(25).ToString
                    End Select
                    ChkbResistancePointe.Visible = Vrai
                    BtnHlpResistancePointe.Visible = Vrai
                    If .AucuneResistancedePointe = False Then
                        ChkbResistancePointe.Checked = Vrai
                    Else
                        ChkbResistancePointe.Checked = Not Vrai
                    End If
            End Select
            'Choix Geometrie
            Select Case .Categorie
                'pieux circulaires ou non Travaillant
                Case 1, 2, 5
                    ' Lengths are stored in metres and shown in centimetres, rounded to whole
                    ' units; e.g. Ø = 0.60 shows "60". Geom 1 is circular, with Ø. Geom 2 and 3
                    ' use the width W and the length L.
                    Select Case .Geom
                        Case 1
                            CbPieuGeometrie.Text = CbPieuGeometrie.Items(0).ToString
                            TxtPieuDiam.Text = (.Ø * 100).ToString("#0")
                        Case 2
                            CbPieuGeometrie.Text = CbPieuGeometrie.Items(1).ToString
                            TxtPieuDiam.Text = (.W * 100).ToString("#0")
                            TxtForageLongueur.Text = (.L * 100).ToString("#0")
                        Case 3
                            CbPieuGeometrie.Text = CbPieuGeometrie.Items(2).ToString
                            TxtPieuDiam.Text = (.W * 100).ToString("#0")
                            TxtForageLongueur.Text = (.L * 100).ToString("#0")
                    End Select
                ' These categories have a single circular geometry, so only the diameter is shown.
                Case 3, 4, 6, 11, 17 To 20
                    CbPieuGeometrie.Text = CbPieuGeometrie.Items(0).ToString
                    TxtPieuDiam.Text = (.Ø * 100).ToString("#0")
                Case 7 'pieu à la tarière droit
                    Select Case .Geom
                        Case 1
                            CbPieuGeometrie.Text = CbPieuGeometrie.Items(0).ToString
                        Case 2
                            CbPieuGeometrie.Text = CbPieuGeometrie.Items(1).ToString
                    End Select
                    ' Category 7 uses four dimensions, Bc, Bf, R and Df; Geom only chooses the
                    ' geometry item.
                    TxtPieuDiam.Text = (.Bc * 100).ToString("#0")
                    TxtForageLongueur.Text = (.Bf * 100).ToString("#0")
                    txtDim3.Text = (.R * 100).ToString("#0")
                    txtDim4.Text = (.Df * 100).ToString("#0")
                Case 8 'Pieu à la tarière continue
                    CbPieuGeometrie.Text = CbPieuGeometrie.Items(0).ToString
                    TxtPieuDiam.Text = (.Øoutil * 100).ToString("#0")
                    TxtForageLongueur.Text = (.Øfut * 100).ToString("#0")
                Case 9 'Pieu barette
                    Select Case .Geom
                        Case 1
                            CbPieuGeometrie.Text = CbPieuGeometrie.Items(0).ToString
                            TxtPieuDiam.Text = (.Ø * 100).ToString("#0")
                        Case 2
                            CbPieuGeometrie.Text = CbPieuGeometrie.Items(1).ToString
                            TxtPieuDiam.Text = (.W * 100).ToString("#0")
                            TxtForageLongueur.Text = (.L * 100).ToString("#0")
                    End Select
                Case 10
                    CbPieuGeometrie.Text = CbPieuGeometrie.Items(0).ToString
                    ' Ab is an area in m², so it is multiplied by 10000: 0.0150 m² shows as "150"
                    ' cm². The perimeter Ps and Bmin are shown in centimetres.
                    TxtPieuDiam.Text = (.Ab * 10000).ToString("#0") 'TxtPieuDiam in cm²
                    TxtForageLongueur.Text = (.Ps * 100).ToString("#0")
                    txtDim3.Text = (.Bmin * 100).ToString("#0")
                ' Geom 1 is circular; Geom 4 shows the area, perimeter and Bmin, as
                ' Lecture_Donnees stores it for these two categories.
                Case 13, 12
                    Select Case .Geom
                        Case 1
                            CbPieuGeometrie.Text = CbPieuGeometrie.Items(0).ToString
                            TxtPieuDiam.Text = (.Ø * 100).ToString("#0")
                        Case 4
                            CbPieuGeometrie.Text = CbPieuGeometrie.Items(1).ToString
                            TxtPieuDiam.Text = (.Ab * 10000).ToString("#0") 'TxtPieuDiam in cm²
                            TxtForageLongueur.Text = (.Ps * 100).ToString("#0")
                            txtDim3.Text = (.Bmin * 100).ToString("#0")
                    End Select
                ' Closed steel piles show their two section sides b and h.
                Case 14, 15 'case pieu acier fermé
                    CbPieuGeometrie.Text = CbPieuGeometrie.Items(0).ToString
                    TxtPieuDiam.Text = (.b * 100).ToString("#0")
                    TxtForageLongueur.Text = (.h * 100).ToString("#0")
                Case 16 'case pieu battu métallique ouvert
                    CbPieuGeometrie.Text = CbPieuGeometrie.Items(0).ToString
                    TxtPieuDiam.Text = (.Ab * 10000).ToString("#0") 'TxtPieuDiam in cm²
                    TxtForageLongueur.Text = (.Ps * 100).ToString("#0")
                    txtDim3.Text = (.Bmin * 100).ToString("#0")
            End Select
            'Affichage de l'effet de groupe
            If .EffetGroupe = False Then 'Pas de calcul par effet de groupe
                RbtnEffetGroupeSansObjet.Checked = True
            Else 'Calcul par effet de groupe
                RbtnEffetGroupeAvec.Checked = True
                TxtEffetGroupemx.Text = .ef_Gr_mx.ToString("#0")
                TxtEffetGroupenx.Text = .ef_Gr_nx.ToString("#0")
                TxtEffetGroupedx.Text = .ef_Gr_dx.ToString("#0.00")
                ' my above 0.1 means several rows of piles; Lecture_Donnees stores my = 0 for a
                ' single row. The row fields for y are filled only in the multi-row case and
                ' otherwise keep their text.
                If .ef_Gr_my > 0.1 Then
                    ChkbEffetGroupe1ligne.Checked = False
                    TxtEffetGroupemy.Text = .ef_Gr_my.ToString("#0")
                    TxtEffetGroupeny.Text = .ef_Gr_ny.ToString("#0")
                    TxtEffetGroupedy.Text = .ef_Gr_dy.ToString("#0.00")
                Else
                    ChkbEffetGroupe1ligne.Checked = True
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Fills tab 2 for the current calculation model; any other ModeleCalcul value changes nothing.
    ''' </summary>
    Private Sub Affichage_onglet2()
        Select Case Aff.ModeleCalcul
            Case ModeleCalcul_PieuTerrain_Penetro.TerrainModele_Penetrometre 'Portance pieu /Modele de terrain
                ' Only the part after the last backslash is shown; with no backslash LastIndexOf
                ' gives -1, so the whole name is kept.
                Me.Text = "Portance pieu - Modèle de terrain : [" & Aff.FileName.Substring(Aff.FileName.LastIndexOf("\") + 1) & " ]"

                ' Precondition: the list holds at least one sounding, otherwise this throws.
                With SondagePenetro(0) 'single sounding for ModeleCalcul=4
                    ' If either the measurements or the lithology are empty, both grids are reset
                    ' to one blank row, even when the other list has data.
                    If (.MesurePenetro.Count = 0 OrElse .Lithologie.Count = 0) Then
                        DgvCoucheModTerrain.Rows.Clear()
                        DgvCoucheModTerrain.RowCount = 1
                        DgvLithologieModTerrain.Rows.Clear()
                        DgvLithologieModTerrain.RowCount = 1
                    Else
                        ' Soundings are passed by number from 1, so 1 means SondagePenetro(0).
                        Affichage_Valeurs_Penetrometriques(DgvCoucheModTerrain, 1)
                        Affichage_Valeurs_Lithologiques(DgvLithologieModTerrain, 1)
                    End If
                    'puits de forage dans modele de terrain
                    If .NappeEau = True Then
                        RbtnNappeEauReconnue.Checked = True
                        TxtZeauModTerrain.Visible = True
                        TxtZeauModTerrain.Text = .Zeau.ToString("#0.00")
                        lblNappeEau_m.Visible = True
                    Else
                        RbtnNappeEauabsente.Checked = True
                        TxtZeauModTerrain.Visible = False
                        lblNappeEau_m.Visible = False
                    End If
                    If .Jupe = True Then
                        ChkbPeneAvecJupeModTerrain.Checked = True
                    Else
                        ChkbPeneAvecJupeModTerrain.Checked = False
                    End If
                End With
                If Pieux.Tassement = True Then
                    ChkbTassementModTerrain.Checked = True
                Else
                    ChkbTassementModTerrain.Checked = False
                End If
            Case ModeleCalcul_PieuTerrain_Penetro.PieuModele_Penetrometre 'Portance pieu /Modele Pieu
                Me.Text = "Portance pieu - Pieu Modèle: [" & Aff.FileName.Substring(Aff.FileName.LastIndexOf("\") + 1) & " ]"
                'Zone Geotechnique Homogene
                TxtZhomoLongueur.Text = Aff.SurfInvestGeotechLongueur.ToString("#0.00")
                TxtZhomoLargeur.Text = Aff.SurfInvestGeotechLargeur.ToString("#0.00")
                'Calcul avec Tassement
                If Pieux.Tassement = True Then
                    ChkbTassementModPieuModele.Checked = True
                Else
                    ChkbTassementModPieuModele.Checked = False
                End If

                ' n is overwritten by the loop below, so the display always returns to sounding 1
                ' after a rebuild.
                Dim n As Integer = CbSondages.SelectedIndex + 1 'sondage Numerote
                With SondagePenetro
                    If .Count > 0 Then
                        ' The combo is rebuilt from the list so its items match the soundings one
                        ' for one.
                        LblSondagesNB.Text = .Count.ToString
                        CbSondages.Items.Clear()
                        ' The combo labels are numbered from 1 while the list is indexed from 0.
                        For n = 1 To .Count
                            CbSondages.Items.Add("Sondage n°" & n.ToString("#0"))
                        Next
                        ' After the loop n equals Count + 1, so it is reset before being used as
                        ' the sounding to display.
                        n = 1
                        CbSondages.Text = "Sondage n°" & n.ToString("#0")

                        ' Only the first sounding is displayed; the others are shown when the user
                        ' picks them.
                        Affichage_Sondage_PieuModele(n)
                    Else
                        ' With no sounding the grids get one blank row, but the combo and the
                        ' count label keep their previous contents.
                        DgvCouches.Rows.Clear()
                        DgvCouches.RowCount = 1
                        DgvLithologie.Rows.Clear()
                        DgvLithologie.RowCount = 1
                    End If
                End With
        End Select
    End Sub

    ''' <summary>
    ''' Affichage du sondage n (numéroté à partir de 1) du modèle 5 : ses mesures, sa lithologie,
    ''' sa nappe et sa jupe.
    ''' </summary>
    Private Sub Affichage_Sondage_PieuModele(ByVal n As Integer)
        'remplissage de la base donnees dans le tableau
        Affichage_Valeurs_Penetrometriques(DgvCouches, n)
        ' The lithology grid of the pile model is filled from the same sounding number n.
        Affichage_Valeurs_Lithologiques(DgvLithologie, n)
        ' n counts from 1, so the list index is n - 1 and n must be between 1 and Count.
        With SondagePenetro(n - 1)
            'puits de forage dans modele de Pieu
            If .NappeEau = True Then
                RbtnNappeEauReconnuePM.Checked = True
                txtZeauModPieuModele.Visible = True
                txtZeauModPieuModele.Text = .Zeau.ToString("#0.00")
                lblNappeEau_mPM.Visible = True
            Else
                RbtnNappeEauabsentePM.Checked = True
                txtZeauModPieuModele.Visible = False
                lblNappeEau_mPM.Visible = False
            End If
            If .Jupe = True Then
                ChkbPeneAvecJupePieuModele.Checked = True
            Else
                ChkbPeneAvecJupePieuModele.Checked = False
            End If
        End With
    End Sub

    ''' <summary>
    ''' Lecture des données de l'écran, inverse d'Affichage_onglet1 et d'Affichage_onglet2 : le pieu
    ''' dans Pieux, puis les sondages du modèle de calcul dans SondagePenetro. Verif arrive à True et
    ''' n'est mis qu'à False. Une zone vide ou non numérique est signalée par EP1 ; une valeur que
    ''' les classes refusent l'est par un message.
    ''' </summary>
    Friend Sub Lecture_Donnees(ByRef Verif As Boolean)
        Try
            ' Warnings from a previous read are cleared so that only those of this read remain.
            Aff.msg_Avertiss.Clear()
            ' Without a pile type nothing can be mapped to a category, so no field is read and the
            ' read stops with Verif = False.
            If CbPieuType.SelectedIndex < 0 Then
                EP1.SetError(CbPieuType, "le champ n'a pas été renseigné!!")
                Verif = False
                Exit Sub
            End If
            EP1.SetError(CbPieuType, "")
            Dim k As Integer = CbPieuType.SelectedIndex
            ' No selected geometry counts as the first one: SelectedIndex -1 gives g = 0, hence
            ' Geom 1 below.
            Dim g As Integer = Math.Max(CbPieuGeometrie.SelectedIndex, 0)
            With Pieux
                .Nom = TxtPieuNom.Text
                .CotesNGF = RbtnCoteNGF.Checked
                ' The ground level box is read only in NGF levels, so a hidden box cannot fail the
                ' check; relative levels store 0.
                .CoteTN = If(.CotesNGF, Lecture_Zone(TxtCoteTerrainNaturel, Verif), 0)
                .CoteTete = Lecture_Zone(txtCoteTete, Verif)
                .CotePointe = Lecture_Zone(txtCotePointe, Verif)
                ' CategoriesPieu and AbreviationsPieu are indexed by combo item; ClassesPieu is
                ' indexed by Categorie - 1. For example, item 4 is shown for category 5 with "FSR"
                ' in Affichage_onglet1.
                .Categorie = CategoriesPieu(k)
                .Abreviation = AbreviationsPieu(k)
                .Classe = ClassesPieu(.Categorie - 1)
                .AbattementGrandeLongueur = ChkbAbatGrandeLongueur.Checked
                .Vibrofoncage = ChkbVibrofoncage.Checked
                ' Seuls les micropieux (catégories 17 à 20) peuvent être sans résistance de pointe
                .AucuneResistancedePointe = .Categorie > 16 AndAlso Not ChkbResistancePointe.Checked
                ' Calling the handler directly stores CategorieAssimil from the combo as it
                ' stands, even if the user never changed it.
                If .Categorie = 17 OrElse .Categorie = 18 Then CbPieuCat1718_SelectedIndexChanged(CbPieuCat1718, EventArgs.Empty)
                ' Zone par zone comme Affichage_onglet1 : cm à l'écran, m dans le modèle, aire Ab en cm²
                Select Case .Categorie
                    Case 1, 2, 5, 9
                        ' g + 1 gives Geom 1, 2 or 3 for the first, second or third geometry item,
                        ' matching Affichage_onglet1.
                        .Geom = g + 1
                        If .Geom = 1 Then
                            .Ø = Lecture_Zone(TxtPieuDiam, Verif) / 100
                        Else
                            .W = Lecture_Zone(TxtPieuDiam, Verif) / 100
                            .L = Lecture_Zone(TxtForageLongueur, Verif) / 100
                        End If
                    Case 3, 4, 6, 11, 17 To 20
                        .Geom = 1
                        .Ø = Lecture_Zone(TxtPieuDiam, Verif) / 100
                    Case 7
                        .Geom = g + 1
                        .Bc = Lecture_Zone(TxtPieuDiam, Verif) / 100
                        .Bf = Lecture_Zone(TxtForageLongueur, Verif) / 100
                        .R = Lecture_Zone(txtDim3, Verif) / 100
                        .Df = Lecture_Zone(txtDim4, Verif) / 100
                    Case 8
                        .Geom = 1
                        .Øoutil = Lecture_Zone(TxtPieuDiam, Verif) / 100
                        .Øfut = Lecture_Zone(TxtForageLongueur, Verif) / 100
                    Case 14, 15
                        .Geom = 1
                        .b = Lecture_Zone(TxtPieuDiam, Verif) / 100
                        .h = Lecture_Zone(TxtForageLongueur, Verif) / 100
                    Case 10, 12, 13, 16
                        ' Catégories 12 et 13 : section circulaire ou section H (Geom 4)
                        .Geom = If((.Categorie = 12 OrElse .Categorie = 13) AndAlso g > 0, 4, 1)
                        If (.Categorie = 12 OrElse .Categorie = 13) AndAlso .Geom = 1 Then
                            .Ø = Lecture_Zone(TxtPieuDiam, Verif) / 100
                        Else
                            ' The area box is in cm², so 150 becomes 0.015 m².
                            .Ab = Lecture_Zone(TxtPieuDiam, Verif) / 10000
                            .Ps = Lecture_Zone(TxtForageLongueur, Verif) / 100
                            .Bmin = Lecture_Zone(txtDim3, Verif) / 100
                        End If
                End Select
                ' The counts and spacings are read only when the group effect is on; otherwise the
                ' stored values are kept.
                .EffetGroupe = RbtnEffetGroupeAvec.Checked
                If .EffetGroupe Then
                    .ef_Gr_mx = Lecture_Zone(TxtEffetGroupemx, Verif)
                    .ef_Gr_nx = Lecture_Zone(TxtEffetGroupenx, Verif)
                    .ef_Gr_dx = Lecture_Zone(TxtEffetGroupedx, Verif)
                    ' Une seule ligne de pieux : my = 0, comme le calcul le teste
                    If ChkbEffetGroupe1ligne.Checked Then
                        .ef_Gr_my = 0
                    Else
                        .ef_Gr_my = Lecture_Zone(TxtEffetGroupemy, Verif)
                        .ef_Gr_ny = Lecture_Zone(TxtEffetGroupeny, Verif)
                        .ef_Gr_dy = Lecture_Zone(TxtEffetGroupedy, Verif)
                    End If
                End If
                ' Aire, périmètre, Bmin, longueur et fiche D lus par le calcul
                .Geometrie()
            End With
            ' Soundings are not read when a pile field failed. Geometrie has already run on the
            ' values read, with 0 for any invalid box.
            If Not Verif Then Exit Sub

            Select Case Aff.ModeleCalcul
                Case ModeleCalcul_PieuTerrain_Penetro.TerrainModele_Penetrometre 'sondage unique du modèle de terrain
                    ' Lithology is read only if the penetrometer grid passed, so one read reports
                    ' the errors of one grid at a time.
                    Lecture_ValeurPenetrometrique(1, DgvCoucheModTerrain, Verif)
                    If Verif Then Lecture_Lithologie(1, DgvLithologieModTerrain, Verif)
                    With SondagePenetro(0)
                        .NappeEau = RbtnNappeEauReconnue.Checked
                        ' 1001 : pas de nappe, comme l'écrit la lecture du fichier profil
                        .Zeau = If(.NappeEau, Lecture_Zone(TxtZeauModTerrain, Verif), 1001)
                        .Jupe = ChkbPeneAvecJupeModTerrain.Checked
                        ' La note lit la nappe du modèle de terrain dans SondageModele
                        SondageModele.NappeEau = .NappeEau
                        SondageModele.Zeau = .Zeau
                    End With
                    Pieux.Tassement = ChkbTassementModTerrain.Checked
                Case ModeleCalcul_PieuTerrain_Penetro.PieuModele_Penetrometre 'sondage choisi du pieu modèle
                    ' SelectedIndex -1 gives 0, which the test below treats as no sounding.
                    Dim numSond As Integer = CbSondages.SelectedIndex + 1
                    ' Sans sondage choisi, rien n'est lu ; Coherence_donnees signale l'absence de sondage
                    If numSond > 0 Then
                        ' Only the sounding shown on screen is read back; the other soundings keep
                        ' their stored values.
                        Lecture_ValeurPenetrometrique(numSond, DgvCouches, Verif)
                        If Verif Then Lecture_Lithologie(numSond, DgvLithologie, Verif)
                        If Verif Then
                            With SondagePenetro(numSond - 1)
                                .NappeEau = RbtnNappeEauReconnuePM.Checked
                                .Zeau = If(.NappeEau, Lecture_Zone(txtZeauModPieuModele, Verif), 1001)
                                .Jupe = ChkbPeneAvecJupePieuModele.Checked
                            End With
                        End If
                    End If
                    ' The size of the homogeneous geotechnical zone is read in metres, as
                    ' Affichage_onglet2 shows it.
                    Aff.SurfInvestGeotechLongueur = Lecture_Zone(TxtZhomoLongueur, Verif)
                    Aff.SurfInvestGeotechLargeur = Lecture_Zone(TxtZhomoLargeur, Verif)
                    Pieux.Tassement = ChkbTassementModPieuModele.Checked
            End Select
            ' Hauteurs des couches et du sondage ; une couche absente ou inversée lève son message
            If Verif Then
                ' Every sounding is recomputed, not only the one just read, so Defaut_Donnees
                ' compares the pile with current heights for all of them.
                For Each S As clsSondagePenetrometrique In SondagePenetro
                    S.Caracteristique_Sondage()
                Next
            End If
        Catch ex As Exception
            ' A value refused by the model classes raises an exception whose message is shown
            ' here, and the whole read counts as failed.
            MessageBox.Show(ex.Message, "Module Lecture_Donnees", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Verif = False
        End Try
    End Sub

    ''' <summary>
    ''' Valeur d'une zone de saisie numérique. Une zone vide ou non numérique est signalée par EP1 et
    ''' met Verif à False.
    ''' </summary>
    Private Function Lecture_Zone(ByVal Zone As TextBox, ByRef Verif As Boolean) As Double
        ' On an invalid box the read carries on with 0. Verif is only ever set to False, so one
        ' pass marks every wrong box with EP1.
        If gestionderreur(Zone, EP1) Then Return CDbl(Zone.Text)
        Verif = False
        Return 0
    End Function

    ''' <summary>
    ''' Vérifie ce que le calcul suppose des données lues : au premier défaut, un message et Verif à
    ''' False.
    ''' </summary>
    Friend Sub Coherence_donnees(ByRef Verif As Boolean)
        ' Only the first defect found is shown; Lecture_Donnees must have run first so the values
        ' checked are current.
        Dim Message As String = Defaut_Donnees()
        If Message <> String.Empty Then
            MessageBox.Show(Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Verif = False
        End If
    End Sub

    ''' <summary>
    ''' Premier défaut des données lues que le calcul ne supporte pas, sinon une chaîne vide.
    ''' Verif_Encastrement_Penetro donne aussi au calcul Hencastr et AncragePenetro.
    ''' </summary>
    Friend Function Defaut_Donnees() As String
        With Pieux
            ' The ground model needs exactly one sounding and the pile model at least one; e.g.
            ' two soundings in the ground model fail here.
            If SondagePenetro.Count = 0 OrElse (Aff.ModeleCalcul = ModeleCalcul_PieuTerrain_Penetro.TerrainModele_Penetrometre AndAlso SondagePenetro.Count > 1) Then
                Return "Le modèle de terrain demande un sondage, le pieu modèle au moins un."
            ' LongPieu comes from Geometrie; zero or less means the tip is not below the head.
            ElseIf .LongPieu <= 0 Then
                Return "La pointe du pieu doit se trouver sous sa tête."
            ' The row count my and the pile count ny are checked only when several rows are used;
            ' a single row stores my = 0 on purpose.
            ElseIf .EffetGroupe AndAlso (.ef_Gr_mx < 1 OrElse .ef_Gr_nx < 1 OrElse (Not ChkbEffetGroupe1ligne.Checked AndAlso (.ef_Gr_my < 1 OrElse .ef_Gr_ny < 1))) Then
                Return "Effet de groupe : les nombres de lignes et de pieux par ligne doivent être au moins égaux à 1."
            End If
            ' Counts from 1 so that the messages name soundings as the combo does.
            For i As Integer = 1 To SondagePenetro.Count
                ' Le calcul cherche la couche de la pointe parmi celles du sondage
                If SondagePenetro(i - 1).MesurePenetro.Count = 0 Then
                    Return "Sondage n°" & i.ToString & " : aucune mesure pénétrométrique n'a été renseignée."
                ' D is compared with the total height of the sounding computed by
                ' Caracteristique_Sondage; a tip at or past the end of the sounding is refused.
                ElseIf .D >= SondagePenetro(i - 1).Htotal Then
                    Return "Sondage n°" & i.ToString & " : la pointe du pieu doit se trouver au-dessus de la fin du sondage."
                ElseIf Not .Verif_Encastrement_Penetro(SondagePenetro(i - 1)) Then
                    Return "Sondage n°" & i.ToString & " : l'encastrement du pieu dans la couche porteuse est inférieur à 0,50 m."
                End If
            Next
        End With
        Return String.Empty
    End Function

    ''' <summary>
    ''' Le type et la géométrie du pieu montrent les choix qu'Affichage_onglet1 montre pour cette
    ''' catégorie et cette géométrie.
    ''' </summary>
    Private Sub CbPieuType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CbPieuType.SelectedIndexChanged, CbPieuGeometrie.SelectedIndexChanged
        ' This handler also fires for the geometry combo, and does nothing while no pile type is
        ' chosen.
        If CbPieuType.SelectedIndex < 0 Then Return
        Dim k As Integer = CbPieuType.SelectedIndex
        Dim Cat As Integer = CategoriesPieu(k)
        ' Items 4 and 5 are the FSR and FBR types of category 5; the third type of that category,
        ' item 6, gets no reduction option.
        Dim Abat As Boolean = Cat <= 2 OrElse k = 4 OrElse k = 5 'FS, FB, FSR, FBR
        Dim Vibro As Boolean = Cat = 13 OrElse Cat = 14 OrElse Cat = 16
        Dim Micro As Boolean = Cat = 17 OrElse Cat = 18
        ' Longueur stays False for the categories not listed, which use a single dimension.
        Dim Longueur As Boolean
        Select Case Cat
            Case 1, 2, 5, 9, 12, 13
                ' The second dimension is shown only for a non-circular geometry, i.e. any item
                ' after the first.
                Longueur = CbPieuGeometrie.SelectedIndex > 0
            Case 7, 8, 10, 14 To 16
                Longueur = True
        End Select
        ChkbAbatGrandeLongueur.Visible = Abat : BtnHlpAbbat50.Visible = Abat
        ChkbVibrofoncage.Visible = Vibro : BtnHlpVibrofoncage.Visible = Vibro
        lblCategorieMicropieux.Visible = Micro : CbPieuCat1718.Visible = Micro : BtnHlpCatEquivMicropieu.Visible = Micro
        ' Un micropieu de type I ou II a toujours une catégorie équivalente, qu'Affichage_onglet1 suppose
        If Micro AndAlso CbPieuCat1718.SelectedIndex < 0 Then CbPieuCat1718.SelectedIndex = 0
        ' The point resistance option concerns categories 17 to 20, as in Lecture_Donnees.
        ChkbResistancePointe.Visible = Cat > 16 : BtnHlpResistancePointe.Visible = Cat > 16
        TxtForageLongueur.Visible = Longueur : lblForageLongueur.Visible = Longueur : LblPieuLongueurSection.Visible = Longueur
        ' Only category 7 uses a fourth dimension.
        txtDim4.Visible = Cat = 7 : LblDim4.Visible = Cat = 7 : LblDim4Unite.Visible = Cat = 7
    End Sub

    ''' <summary>
    ''' Catégorie équivalente d'un micropieu de type I ou II : éléments 0 à 15 pour les catégories
    ''' 1 à 16, 16 et 17 pour les catégories 19 et 20.
    ''' </summary>
    Private Sub CbPieuCat1718_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CbPieuCat1718.SelectedIndexChanged
        Dim k As Integer = CbPieuCat1718.SelectedIndex
        ' Items 0 to 15 give categories 1 to 16, and items 16 and 17 give 19 and 20, e.g. k = 16
        ' gives 19. A cleared selection, k = -1, stores 0.
        Pieux.CategorieAssimil = If(k < 16, k + 1, k + 3)
    End Sub

    ''' <summary>
    ''' La cote du terrain naturel n'est demandée qu'en cotes NGF.
    ''' </summary>
    Private Sub RbtnCoteNGF_CheckedChanged(sender As Object, e As EventArgs) Handles RbtnCoteNGF.CheckedChanged, RbtnCoteRelative.CheckedChanged, RbtnCoteRelative.Enter
        ' Both radio buttons call this handler, so the ground level box follows the NGF choice
        ' whichever button changes.
        TxtCoteTerrainNaturel.Visible = RbtnCoteNGF.Checked
        LblTerrainNaturel.Visible = RbtnCoteNGF.Checked
        lblTN_unite.Visible = RbtnCoteNGF.Checked
    End Sub

    Private Sub Pb1_DoubleClick(sender As Object, e As EventArgs) Handles Pb1.DoubleClick
        ' Agrandissement de l'image dans la fenêtre d'affichage du profil
        Dim F As New frmAffichageProfil
        F.Pb1.Image = Pb1.Image
        ' The window is not modal, so each double-click opens another window.
        F.Show()
    End Sub

    Private Sub RbtnNappeEauabsente_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbtnNappeEauabsente.CheckedChanged
        ' Acting only on the button being checked keeps the unchecked event of the other button
        ' from undoing the display.
        If RbtnNappeEauabsente.Checked = True Then
            lblNappeEauAltimetrie.Visible = False
            TxtZeauModTerrain.Visible = False
            lblNappeEau_m.Visible = False
        End If
    End Sub

    Private Sub RbtnNappeEauReconnue_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbtnNappeEauReconnue.CheckedChanged
        If RbtnNappeEauReconnue.Checked = True Then
            lblNappeEauAltimetrie.Visible = True
            lblNappeEau_m.Visible = True
            TxtZeauModTerrain.Visible = True
            ' Focus goes to the level box so the water level can be typed at once.
            TxtZeauModTerrain.Focus()
        End If
    End Sub

    Private Sub RbtnNappeEauabsentePM_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbtnNappeEauabsentePM.CheckedChanged
        ' Same display rule as on the ground model tab, for the pile model controls.
        If RbtnNappeEauabsentePM.Checked = True Then
            lblNappeEauAltimetriePM.Visible = False
            txtZeauModPieuModele.Visible = False
            lblNappeEau_mPM.Visible = False
        End If
    End Sub

    Private Sub RbtnNappeEauReconnuePM_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbtnNappeEauReconnuePM.CheckedChanged
        If RbtnNappeEauReconnuePM.Checked = True Then
            lblNappeEauAltimetriePM.Visible = True
            lblNappeEau_mPM.Visible = True
            txtZeauModPieuModele.Visible = True
            ' Focus goes to the level box of the pile model tab.
            txtZeauModPieuModele.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Writes the index file as a heading line followed by three names. Each name is a prefix plus
    ''' the formatted current time. It then writes one XML file per model under those names.
    ''' </summary>
    Private Sub SerializeData()
        Dim NameSerializedPieux As String = String.Empty
        Dim NameSerializedSondagePenetro As String = String.Empty
        Dim NameSerializedAffaire As String = String.Empty
        Dim sw As StreamWriter = Nothing

        Try
            'if fileName exist, above messgbox has been validated
            sw = File.CreateText(Aff.FileName)
            sw.WriteLine("Pieux par la méthode Pressiométrique - Fichiers de sauvegarde de l'affaire")
            'the name of the different object to serialize into .xml files 
            'should be the same as the record of recordset object
            NameSerializedPieux = "Fichier_Pieux_" & General.Mise_en_Forme_date(CStr(Date.Now))
            sw.WriteLine(NameSerializedPieux)
            NameSerializedSondagePenetro = "Fichier_SondagePenetro_" & General.Mise_en_Forme_date(CStr(Date.Now))
            sw.WriteLine(NameSerializedSondagePenetro)
            NameSerializedAffaire = "Fichier_Affaire_" & General.Mise_en_Forme_date(CStr(Date.Now))
            sw.WriteLine(NameSerializedAffaire)
            ' The names are flushed before the XML files are written, and the stream is closed in
            ' Finally.
            sw.Flush()
        Catch ex As Exception
            MessageBox.Show("Le fichier de sauvegarde ne peut être crée." & Environment.NewLine & _
                            "SVP, verifiez que le nom du fichier est correct, et que vouz avez la permission de lire ou d'écrire dans le répertoire indiqué." & Environment.NewLine & Environment.NewLine & _
                            "Erreur: " & ex.Message, "Sauvegarde des données", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' The save then stops, and the caller reports it as failed.
            Throw
        Finally
            ' The writer is closed even when writing failed, so the index file is not left open.
            If sw IsNot Nothing Then
                sw.Close()
            End If
        End Try

        ' The XML files go to Aff.msgData, not beside the index file. The load path repairs
        ' msgData for this reason. These three writes run only when the index file above was
        ' written.
        SerializeSysKeys(Aff.msgData & "\" & NameSerializedPieux & ".xml", Pieux)
        ' The whole list of soundings is saved as one file.
        SerializeSysKeys(Aff.msgData & "\" & NameSerializedSondagePenetro & ".xml", SondagePenetro)
        SerializeSysKeys(Aff.msgData & "\" & NameSerializedAffaire & ".xml", Aff)

    End Sub

    ''' <summary>
    ''' Each file has its own Try, so one failing file does not stop the others. The error is only
    ''' shown and not rethrown, so the caller sees no failure.
    ''' </summary>
    Private Sub SerializeSysKeys(ByVal Path As String, ByVal Objet As Object)
        Try
            SaveXmlData(Path, Objet)

        Catch ex As Exception
            MessageBox.Show("Problème de sérialisation!" & Environment.NewLine & _
                                    "Erreur: " & ex.Message, "Sauvegarde des données", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

    End Sub

    Private Sub SaveXmlData(ByVal Path As String, ByVal Objet As Object)
        ' The serializer is built from the runtime type of the object, so one method serves the
        ' three models.
        Dim objType As Type = Objet.GetType()
        Dim serializer As XmlSerializer = New XmlSerializer(objType)
        Dim fi As System.IO.FileInfo = New FileInfo(Path)

        ' A missing target folder is created first, e.g. a default data folder not yet present.
        If Not fi.Directory.Exists Then
            System.IO.Directory.CreateDirectory(fi.DirectoryName)
        End If
        ' FileMode.Create overwrites a file of the same name.
        Using writer As FileStream = New FileStream(Path, FileMode.Create, FileAccess.Write)
            serializer.Serialize(writer, Objet)
            writer.Close()
        End Using
    End Sub

End Class
