Imports Jalreza

''' <summary>
''' La fenêtre de calcul pressiométrique (modèles 1, 2 et 3). Le bouton Calcul finit toujours sur
''' le message « Calcul terminé ! » : les tests enchaînent les étapes qu'il appelle, dans son ordre.
''' </summary>
Public Class PressioTests
    Inherits Commun

    ''' <summary>
    ''' Calls a non-public instance method of the form by name through reflection and returns the
    ''' same argument array. MethodInfo.Invoke writes ByRef results back into that array, so callers
    ''' read a flag at index 0 or 1. The method's own return value is dropped. An overloaded name
    ''' makes GetMethod throw, and an unknown name leaves Nothing, which fails on Invoke.
    ''' </summary>
    Private Shared Function Appel(F As Object, Nom As String, ParamArray Args() As Object) As Object()
        F.GetType().GetMethod(Nom, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(F, Args)
        Return Args
    End Function

    ' La fenêtre ouverte pour un modèle, avec un pieu foré simple de 60 cm, tête 0 m, pointe 10 m.
    Private Shared Function Fenetre(Modele As Integer) As frmPieu_Terrain_Pressio
        ' The shared model is replaced before the form is built, so each test starts with a fresh
        ' pile, a fresh reference sounding and an empty sounding list, not with what an earlier
        ' test left behind.
        Aff.ModeleCalcul = Modele
        Pieux = New clsPieux : SondageModele = New clsSondagePressio : SondagesPressio = New List(Of clsSondagePressio)
        Dim F As New frmPieu_Terrain_Pressio
        ' The form is shown before its boxes are filled, so the values below land in controls that
        ' already exist on a live window.
        F.Show()
        F.TxtPieuNom.Text = "P1"
        F.txtCotePointe.Text = "10"
        F.CbPieuType.SelectedIndex = 0
        F.CbPieuGeometrie.SelectedIndex = 0
        F.TxtPieuDiam.Text = "60"
        Return F
    End Function

    ' Les deux formats de profil, comme les exemples de ../shared/examples.
    Private Function Profil(ParamArray Lignes() As String) As String
        ' Every call writes the same profil.txt under Repertoire. A later profile overwrites an
        ' earlier one, which is harmless once the earlier file has been read.
        Dim Fichier = Path.Combine(Repertoire, "profil.txt")
        File.WriteAllLines(Fichier, Lignes)
        Return Fichier
    End Function

    ''' <summary>
    ''' Five pressiometer tests at 2, 5, 8, 11 and 14 m and two lithology layers. Five measures plus
    ''' the grid's new-entry row give the six rows asserted later. Only the water level changes
    ''' between calls.
    ''' </summary>
    Private Function Profil_Sondage(Optional Nappe As String = "3.50") As String
        Return Profil("Date: 2024-03-15", "Sondage: SP1", "Nappe: " & Nappe, "pressio Z Em Pf* Pl*",
                                     "2.00 5.5 0.35 0.55", "5.00 12.0 0.80 1.30", "8.00 16.0 1.05 1.80", "11.00 35.0 1.90 3.10",
                                     "14.00 42.0 2.30 3.60", "lithologie", "0.00 4.00 argile limoneuse 1", "4.00 15.00 sables et graves 4")
    End Function

    ' Les étapes de BtnCalcul_Click : lecture, cohérence, hypothèses, calcul, note.
    Private Shared Function Note(F As frmPieu_Terrain_Pressio) As String
        ' The reading and the consistency check report success through their first ByRef argument.
        ' Both must pass before the hypotheses and the bearing calculation run on the model they
        ' fill.
        Assert.True(CBool(Appel(F, "Lecture_Donnees", True)(0)))
        Assert.True(CBool(Appel(F, "Coherence_donnees", True)(0)))
        Dim Texte As New StringWriter
        ' The note is produced as RTF text, so accented letters appear as escapes. That is why the
        ' assertions look for fragments such as proc\'e9dure.
        Dim Rtf As New To_Rtf.RtfAnsiTextWriter(Texte, New Font(FontFamily.GenericSerif, 12.0F))
        ' Verif starts True and is handed to the calculation routine, which can lower it. A False
        ' value fails the test after the note is written.
        Dim Verif As Boolean = True
        Pieux_Ecriture_Hypothese_Note_de_calcul(Rtf)
        ' Model 3 goes through the pile-model calculation; models 1 and 2 share the terrain-model
        ' one.
        If Aff.ModeleCalcul = 3 Then
            Calcul_Pieu_Portance_PieuModele_Pressiometrique(Rtf, Verif)
        Else
            Calcul_Pieu_Portance_ModeleTerrain_Pressiometrique(Rtf, Verif)
        End If
        Assert.True(Verif)
        ' The text is taken only after Generate, which writes the accumulated RTF into the
        ' StringWriter.
        Rtf.Generate()
        Return Texte.ToString()
    End Function

    ' Les messages qu'Action affiche, chacun fermé dès qu'il s'ouvre : MessageBox est modal.
    Friend Shared Function Messages(Action As Action) As List(Of String)
        ' A WinForms timer ticks on the UI thread. A modal MessageBox runs its own message loop,
        ' so ticks fire while the box is open. Each tick reads the box's private text and closes
        ' it, and Action can then return.
        Dim Textes As New List(Of String)
        ' Disposing the timer after Action stops further ticks. The texts come back in the order
        ' the boxes were seen.
        Using Minuterie As New Timer With {.Interval = 20}
            AddHandler Minuterie.Tick, Sub()
                                           ' Boxes are found by the internal type name of the
                                           ' WinForms implementation in use. If no form has that
                                           ' name, nothing is closed and Action stays blocked.
                                           ' ToList copies the set because Close changes OpenForms
                                           ' during the loop.
                                           For Each Boite In Application.OpenForms.OfType(Of Form)().Where(Function(B) B.GetType().Name = "MessageBoxForm").ToList()
                                               Textes.Add(CStr(Boite.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Boite)))
                                               Boite.Close()
                                           Next
                                       End Sub
            Minuterie.Start()
            Action()
        End Using
        Return Textes
    End Function

    ' Le profil pressio_valcar4 des exemples, chargé comme le bouton Charger le charge.
    Private Shared Sub Valcar4(F As frmPieu_Terrain_Pressio)
        ' The path climbs five folders from the test output directory to reach shared/examples, so
        ' it depends on how deep the build output sits.
        Appel(F, "Lecture_DataPressioLithoValCar", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "shared", "examples", "pressio_valcar4.txt"), True)
        ' Reading fills the model only. The tests repaint the second tab after each read so that
        ' its grids and water level show what was loaded.
        Appel(F, "Affichage_onglet2")
    End Sub

    ' Chaque couche compte une fois entre D-hD et D : Ø 60 cm à 12 m, 0.70 x 0.5 + 1.40 x 4.5 + 2.60 x 1 = 9.25,
    ' Def = 3.56 m ; à 5 m, 0.25 x 2 + 0.70 x 3 = 2.60 ; Ø 20 cm à 14 m, D-hD dans la couche de la pointe, 2.60 x 2.
    <Fact>
    Public Sub Modele_1_Def_compte_chaque_couche_une_fois_entre_D_moins_hD_et_D()
        ' Each case packs four pipe-separated fields: tip depth in m, diameter in cm, the integral
        ' fragment and the Def fragment expected in the note. Both fragments are matched as plain
        ' substrings of the RTF.
        For Each Cas In {"12|60|P*l(z)dz = 9.25 MPa.m.|P94.262) = 3.56 m.", "5|60|P*l(z)dz = 2.60 MPa.m.|P94.262) = 3.71 m.", "14|20|P*l(z)dz = 5.20 MPa.m.|P94.262) = 2.00 m."}
            Dim V = Cas.Split("|"c)
            ' A new window per case also resets the shared model through Fenetre, so one case
            ' cannot carry into the next.
            Using F = Fenetre(1)
                Valcar4(F)
                ' These values replace the 10 m and 60 cm set by Fenetre. They are read from the
                ' boxes only when Note calls Lecture_Donnees.
                F.txtCotePointe.Text = V(0) : F.TxtPieuDiam.Text = V(1)
                Dim Texte = Note(F)
                Assert.Contains(V(2), Texte)
                Assert.Contains(V(3), Texte)
            End Using
        Next
    End Sub

    ' Bloc de 3 x 2 pieux (B = 2.10 m) : les couches au-dessus de celle de la pointe comptent une fois, entières.
    ' Ø 60 cm à 12 m : 12.55 / 2.60 = 4.83 m, De/B 2.30, semi-profonde ; Ø 20 cm à 14 m : 17.75 / 2.60 = 6.83 m.
    <Fact>
    Public Sub Modele_1_De_du_bloc_integre_de_la_surface_a_D()
        ' Same field layout as the Def cases. In the second case B falls by the 0.40 m diameter
        ' difference to 1.70 m, and 6.83 / 1.70 gives the 4.02 ratio. The double space after De is
        ' part of the note's text.
        For Each Cas In {"12|60|De  = 4.83 m|5 > De/B > 1.5 (= 2.30)", "14|20|De  = 6.83 m|5 > De/B > 1.5 (= 4.02)"}
            Dim V = Cas.Split("|"c)
            Using F = Fenetre(1)
                Valcar4(F)
                F.txtCotePointe.Text = V(0) : F.TxtPieuDiam.Text = V(1)
                F.RbtnEffetGroupeAvec.Checked = True
                ' Three rows and two columns at 1.5 m along x, and two rows and three columns at
                ' 1.8 m along y.
                F.TxtEffetGroupemx.Text = "3" : F.TxtEffetGroupenx.Text = "2" : F.TxtEffetGroupeDx.Text = "1.5"
                F.TxtEffetGroupemy.Text = "2" : F.TxtEffetGroupeny.Text = "3" : F.TxtEffetGroupedy.Text = "1.8"
                Dim Texte = Note(F)
                Assert.Contains(V(2), Texte)
                Assert.Contains(V(3), Texte)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub Le_menu_ouvre_le_modele_de_terrain_et_le_retrouve_a_la_fermeture()
        ' Uses the project's default menu instance. The menu item hides the menu, opens the
        ' terrain window and sets model 1; closing that window shows the menu again.
        Dim Menu = Jalreza.My.MyProject.Forms.frmMenu
        Menu.Show()
        Menu.MnuPressioModeleTerrain.PerformClick()
        Assert.False(Menu.Visible)
        ' Single fails if the menu opened no window or more than one.
        Dim F = Application.OpenForms.OfType(Of frmPieu_Terrain_Pressio)().Single()
        Assert.Equal(1, Aff.ModeleCalcul)
        Assert.Equal(5, F.DgvLithologieModTerrain.ColumnCount)
        F.Close()
        Assert.True(Menu.Visible)
        Menu.Close()
    End Sub

    <Fact>
    Public Sub Modele_1_un_sol_saisi_donne_la_note()
        Using F = Fenetre(1)
            ' Columns follow the file header Ztoit Zbase Pl* Lithologie Classe; the lithology name
            ' sits in column 3.
            F.DgvLithologieModTerrain.Rows.Add(0.0, 4.0, 0.6, "argile", "Argiles et limons")
            F.DgvLithologieModTerrain.Rows.Add(4.0, 15.0, 1.8, "sable", "Sables et graves")
            Dim Texte = Note(F)
            Assert.Contains("proc\'e9dure mod\'e8le de terrain", Texte)
            Assert.Contains("Avertissements", Texte)
            ' The tip at 10 m lies in the layer starting at 4 m, so the embedment is 10 - 4 = 6 m.
            Assert.Equal(6.0, Pieux.Hencastr, 6)
        End Using
    End Sub

    <Fact>
    Public Sub Les_profils_se_chargent_et_le_modele_2_donne_la_note()
        Using F = Fenetre(1)
            ' Une cellule du tableau est sélectionnée, comme après un clic dans l'onglet.
            F.DgvLithologieModTerrain.CurrentCell = F.DgvLithologieModTerrain.Item(0, 0)
            Appel(F, "Lecture_DataPressioLithoValCar", Profil("Date: 2024-03-15", "Nappe: 3.50", "Ztoit Zbase Pl* Lithologie Classe",
                                                             "0.00 4.00 0.60 argile limoneuse 1", "4.00 15.00 1.80 sables et graves 4"), True)
            Appel(F, "Affichage_onglet2")
            ' Two layers plus the grid's new-entry row. The lithology keeps the trailing space
            ' left after the class number is taken off the line.
            Assert.Equal(3, F.DgvLithologieModTerrain.RowCount)
            Assert.Equal("argile limoneuse ", F.DgvLithologieModTerrain.Item(3, 0).Value)
            Assert.Equal("3.50", F.TxtZeauModTerrain.Text)

            ' Checking the 5 m option switches the window to model 2. The sounding reader reports
            ' success through its second argument.
            F.RbtnModelTerrain5m.Checked = True
            Assert.Equal(2, Aff.ModeleCalcul)
            Assert.True(CBool(Appel(F, "Lecture_DataPressioLitho", Profil_Sondage(), True)(1)))
            Appel(F, "Affichage_onglet2")
            ' Five measures plus the new-entry row.
            Assert.Equal(6, F.DgvCoucheModTerrain.RowCount)
            Assert.Contains("moins de 5 m", Note(F))
        End Using
    End Sub

    <Fact>
    Public Sub Modele_3_les_sondages_s_ajoutent_se_montrent_se_suppriment_et_donnent_la_note()
        Using F = Fenetre(3)
            ' The sounding controls of model 3 work on the second tab.
            F.TC1.SelectedIndex = 1
            Appel(F, "Lecture_DataPressioLitho", Profil_Sondage(), True)
            Appel(F, "Affichage_onglet2")
            ' A new sounding starts empty, so its layer grid shows only the new-entry row until a
            ' profile is read into it.
            F.BtnSondageAjout.PerformClick()
            Assert.Equal("Sondage n°2", F.CbSondages.Text)
            Assert.Equal(1, F.DgvCouches.RowCount)
            Appel(F, "Lecture_DataPressioLitho", Profil_Sondage("2.00"), True)
            Appel(F, "Affichage_onglet2")
            Assert.Equal(2, SondagesPressio.Count)
            ' Going back to sounding 2 shows its six rows and its own 2.00 m water level, not the
            ' 3.50 m of sounding 1.
            F.CbSondages.SelectedIndex = 1
            Assert.Equal(6, F.DgvCouches.RowCount)
            ' Chaque sondage montre sa nappe, que la lecture garde.
            Assert.Equal("2.00", F.txtZeauModPieuModele.Text)

            ' The homogeneous-zone length and width are filled before the note for model 3 is
            ' built.
            F.TxtZhomoLongueur.Text = "20"
            F.TxtZhomoLargeur.Text = "10"
            Assert.Contains("Pieu Mod\'e8le", Note(F))
            Assert.Equal(2.0, SondagesPressio(1).Zeau)

            ' Deletion removes the selected second sounding, leaving one in the list and in the
            ' counter label.
            F.BtnSondageSuppression.PerformClick()
            Assert.Equal(1, SondagesPressio.Count)
            Assert.Equal("1", F.LblSondagesNB.Text)
        End Using
    End Sub

    ' Un profil refusé en cours de lecture laisse le modèle tel qu'il était : couche sans nom ni classe (Pl* 2 n'est pas
    ' la classe), classe non entière à la deuxième couche, Pf* non numérique au troisième essai du modèle 2.
    <Fact>
    Public Sub Un_profil_refuse_laisse_le_modele_tel_qu_il_etait()
        Using F = Fenetre(1)
            Valcar4(F)
            Dim Verif As Boolean = True
            ' The only data line has three fields, so the reader reports two missing values, shows
            ' exactly one message and returns False.
            Dim Textes = Messages(Sub() Verif = CBool(Appel(F, "Lecture_DataPressioLithoValCar", Profil("Date: 2024-03-15", "Nappe: 3.50", "Ztoit Zbase Pl* Lithologie Classe", "0.00 4.00 2"), True)(1)))
            Assert.False(Verif)
            Assert.Contains("Il manque 2 données", Assert.Single(Textes))
            Assert.Single(Messages(Sub() Appel(F, "Lecture_DataPressioLithoValCar", Profil("Date: 2024-03-15", "Nappe: 3.50", "Ztoit Zbase Pl* Lithologie Classe",
                                                                                               "0.00 4.00 0.60 argile 1", "4.00 15.00 1.80 sable x"), True)))
            ' Layer tops, date and water level are still those of the example profile loaded
            ' above. Neither refused file replaced any of them.
            Assert.Equal({0.0, 2.0, 6.5, 11.0}, SondageModele.Lithologie.Select(Function(C) C.Ztoit))
            Assert.Equal(New Date(2025, 6, 2), SondageModele.DateSondage)
            Assert.Equal(2.0, SondageModele.Zeau)
            Assert.Equal("2.00", F.TxtZeauModTerrain.Text)

            F.RbtnModelTerrain5m.Checked = True
            Appel(F, "Lecture_DataPressioLitho", Profil_Sondage(), True)
            ' The good profile just read gives five measures and a 3.50 m water level. The refused
            ' one fails on its third test, and the model keeps 5 measures and 3.50, not 1.00.
            Textes = Messages(Sub() Verif = CBool(Appel(F, "Lecture_DataPressioLitho", Profil("Date: 2024-03-15", "Sondage: SP2", "Nappe: 1.00", "pressio Z Em Pf* Pl*",
                                                                                                  "2.00 5.5 0.35 0.55", "5.00 12.0 0.80 1.30", "8.00 16.0 abc 1.80"), True)(1)))
            Assert.False(Verif)
            Assert.Single(Textes)
            Assert.Equal(5, SondageModele.MesurePressio.Count)
            Assert.Equal(3.5, SondageModele.Zeau)
            Assert.Equal("3.50", F.TxtZeauModTerrain.Text)
        End Using
    End Sub

    ' Modèle 3 : le sondage 1, déjà lu, se recharge pendant que le sondage 2 attend le sien.
    <Fact>
    Public Sub Modele_3_un_sondage_deja_lu_se_recharge_avant_que_le_suivant_soit_lu()
        Using F = Fenetre(3)
            F.TC1.SelectedIndex = 1
            Appel(F, "Lecture_DataPressioLitho", Profil_Sondage(), True)
            F.BtnSondageAjout.PerformClick()
            F.CbSondages.SelectedIndex = 0
            ' Re-reading into sounding 1, after an empty sounding 2 was added, replaces sounding 1
            ' in place. The list still holds a single sounding, now with Zeau 2.0.
            Assert.True(CBool(Appel(F, "Lecture_DataPressioLitho", Profil_Sondage("2.00"), True)(1)))
            Assert.Equal(2.0, Assert.Single(SondagesPressio).Zeau)
        End Using
    End Sub

    <Fact>
    Public Sub Sauvegarder_puis_charger_rend_le_meme_ecran_et_reinitialiser_l_efface()
        Using F = Fenetre(1)
            F.CbPieuType.SelectedIndex = 3
            F.DgvLithologieModTerrain.Rows.Add(0.0, 15.0, 1.2, "sable", "Sables et graves")
            ' Lecture_Donnees must succeed before saving so that the model holds the screen values
            ' SerializeData writes. The load below reads the file from Repertoire\Data, so
            ' Aff.msgData is expected to point there.
            Aff.FileName = Path.Combine(Aff.msgData, "essai.txt")
            Assert.True(CBool(Appel(F, "Lecture_Donnees", True)(0)))
            Appel(F, "SerializeData")

            ' The model, including the project object, is replaced before loading, so the restored
            ' values can only come from the file.
            Pieux = New clsPieux : SondageModele = New clsSondagePressio : Aff = New clsAffaire
            F.DeSerializeData(Path.Combine(Repertoire, "Data", "essai.txt"), Path.Combine(Repertoire, "Data"), True)
            Appel(F, "Affichage_onglet1")
            Appel(F, "Affichage_onglet2")
            Assert.Equal(3, F.CbPieuType.SelectedIndex)
            Assert.Equal("60", F.TxtPieuDiam.Text)
            Assert.Equal("sable", F.DgvLithologieModTerrain.Item(3, 0).Value)

            ' Reset leaves the lithology grid with its new-entry row alone and the reference
            ' sounding with no layer.
            F.BtnReinitialiser.PerformClick()
            Assert.Equal(1, F.DgvLithologieModTerrain.RowCount)
            Assert.Equal(0, SondageModele.Lithologie.Count)
        End Using
    End Sub

    <Fact>
    Public Sub Le_profil_s_affiche_et_chaque_bouton_d_aide_ouvre_son_sujet()
        Using F = Fenetre(1)
            F.DgvLithologieModTerrain.Rows.Add(0.0, 15.0, 1.2, "sable", "Sables et graves")
            Appel(F, "Lecture_Donnees", True)
            ' The profile button is pressed with the third tab selected, after the layer has been
            ' read into the model.
            F.TC1.SelectedIndex = 2
            F.BtnAffichageProfilModelTerrain.PerformClick()
            Dim Profils = Application.OpenForms.OfType(Of frmAffichageProfil)().ToList()
            Assert.Single(Profils)
            Assert.NotNull(Profils(0).Pb1.Image)
            Profils(0).Close()

            Dim Boutons = {F.BtnHlpCategoriePieu, F.BtnHlpDimForage, F.BtnHlpCote, F.BtnHlpCatEquivMicropieu, F.BtnHlpNiveauEauModTerrain,
                           F.BtnHlpModelTerrainValCaracteristique, F.BtnHlpTassementModTerrain, F.BtnHlpAbbat50, F.BtnHlpEffetdeGroupe,
                           F.BtnHlpVibrofoncage, F.BtnHlpResistancePointe}
            ' Paired by index with the buttons above: each click must set Aff.FichierAide to the
            ' matching topic. Topics 7 and 8 are not reached from this window.
            Dim Sujets = {1, 2, 3, 4, 5, 6, 9, 10, 11, 12, 13}
            For i = 0 To Boutons.Length - 1
                ' OnClick is raised directly, so the Click does not depend on the button being
                ' selectable on the current tab.
                GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Boutons(i), {EventArgs.Empty})
                Assert.Equal(Sujets(i), Aff.FichierAide)
            Next
            Dim Aides = Application.OpenForms.OfType(Of frmAide)().ToList()
            ' Each button opens its own help window, so as many are open as there are buttons.
            Assert.Equal(Boutons.Length, Aides.Count)
            Aides.ForEach(Sub(A) A.Close())
        End Using
    End Sub

    <Fact>
    Public Sub Regles_de_saisie_touches_choix_du_pieu_et_suppression_d_une_ligne()
        Using F = Fenetre(2)
            For Each Txt In {F.TxtCoteTerrainNaturel, F.txtCoteTete, F.txtCotePointe, F.TxtPieuDiam, F.TxtForageLongueur, F.txtDim3}
                Dim Touche As New KeyPressEventArgs("a"c)
                ' A letter typed into any of these numeric boxes is marked Handled, so it is
                ' rejected.
                GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Txt, {Touche})
                Assert.True(Touche.Handled)
            Next

            F.RbtnCoteNGF.Checked = True
            Assert.True(F.TxtCoteTerrainNaturel.Visible)
            F.CbPieuType.SelectedIndex = 20
            ' Pile type index 20 shows the category 17/18 choice and the tip-resistance option.
            ' Choice index 16 there gives assimilated category 19.
            Assert.True(F.CbPieuCat1718.Visible And F.ChkbResistancePointe.Visible)
            F.CbPieuCat1718.SelectedIndex = 16
            Assert.Equal(19, Pieux.CategorieAssimil)
            F.CbPieuType.SelectedIndex = 1
            F.CbPieuGeometrie.SelectedIndex = 1
            ' Type index 1 with geometry index 1 shows the drilling length and the long-length
            ' option.
            Assert.True(F.TxtForageLongueur.Visible And F.ChkbAbatGrandeLongueur.Visible)

            F.TC1.SelectedIndex = 2
            F.DgvCoucheModTerrain.Rows.Add(1.0, 3.0, 0.2, 0.3)
            F.DgvCoucheModTerrain.Rows(0).Selected = True
            ' A double-click on the grid removes the selected row, leaving only the new-entry row.
            GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(F.DgvCoucheModTerrain, {EventArgs.Empty})
            Assert.Equal(1, F.DgvCoucheModTerrain.RowCount)
        End Using
    End Sub

    <Fact>
    Public Sub Lecture_Donnees_categorie_classe_unites_groupe_nappe_et_zone_vide()
        Using F = Fenetre(1)
            F.DgvLithologieModTerrain.Rows.Add(0.0, 15.0, 1.2, "sable", "Sables et graves")
            F.CbPieuType.SelectedIndex = 16
            F.CbPieuGeometrie.SelectedIndex = 0
            F.RbtnEffetGroupeAvec.Checked = True
            F.TxtEffetGroupemx.Text = "2" : F.TxtEffetGroupenx.Text = "3" : F.TxtEffetGroupeDx.Text = "1.5"
            F.ChkbEffetGroupe1ligne.Checked = True
            Aff.msg_Avertiss.Add("ancien avertissement")
            ' Reading starts by clearing earlier warnings. It converts the 60 cm diameter to 0.6
            ' m, and with one line of piles checked it sets the y count to 0.
            Assert.True(CBool(Appel(F, "Lecture_Donnees", True)(0)))
            Assert.Equal({13, 5}, {Pieux.Categorie, Pieux.Classe})
            Assert.Equal("BAO", Pieux.Abreviation)
            Assert.Equal(0.6, Pieux.Ø, 6)
            Assert.Equal(0.6, Pieux.Bmin, 6)
            Assert.Equal({2, 3, 0}, {Pieux.ef_Gr_mx, Pieux.ef_Gr_nx, Pieux.ef_Gr_my})
            ' With no water level entered, the reading stores 1001. The total height is the 15 m
            ' base of the only layer.
            Assert.Equal(1001.0, SondageModele.Zeau)
            Assert.Equal(15.0, SondageModele.Htotal)
            Assert.Empty(Aff.msg_Avertiss)

            F.txtCotePointe.Text = ""
            ' An empty tip level makes the reading fail and puts an error on that box.
            Assert.False(CBool(Appel(F, "Lecture_Donnees", True)(0)))
            Assert.NotEqual("", F.EP1.GetError(F.txtCotePointe))
        End Using
    End Sub

    <Fact>
    Public Sub Coherence_donnees_donne_l_encastrement_et_l_ancrage()
        Using F = Fenetre(1)
            F.DgvLithologieModTerrain.Rows.Add(0.0, 9.0, 0.6, "argile", "Argiles et limons")
            F.DgvLithologieModTerrain.Rows.Add(9.0, 15.0, 2.0, "marne", "Marnes et calcaires marneux")
            Assert.True(CBool(Appel(F, "Lecture_Donnees", True)(0)))
            Assert.True(CBool(Appel(F, "Coherence_donnees", True)(0)))
            ' The tip at 10 m sits in the marl starting at 9 m, so the embedment is 10 - 9 = 1 m.
            Assert.Equal(1.0, Pieux.Hencastr, 6)
            Assert.Equal(6, Pieux.AncragePressio)
        End Using
    End Sub

End Class
