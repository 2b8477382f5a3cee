Imports Jalreza

''' <summary>
''' These tests drive frmPieu_Terrain_Penetro the way a user does: through the menu, the buttons,
''' the grids and private handlers reached by reflection. They then check the shared Pieux,
''' SondagePenetro, SondageModele and Aff, and the raw RTF of the note.
''' </summary>
Public Class PenetroTests
    Inherits Commun

    ''' <summary>
    ''' Pieux and SondagePenetro are reset here because Commun rebuilds only Aff. Without this, a
    ''' pile or soundings left by an earlier test would carry over.
    ''' </summary>
    Public Sub New()
        Pieux = New clsPieux
        SondagePenetro = New List(Of clsSondagePenetrometrique)
    End Sub

    ' La fenêtre ouverte depuis le menu, dans le modèle 4 ou 5.
    Private Function Ouvrir(Modele As Integer) As frmPieu_Terrain_Penetro
        Dim Menu = Jalreza.My.MyProject.Forms.frmMenu
        Menu.Show()
        ' The menu is the default instance from My.Forms, so every test uses the same object. The
        ' click must hide the menu and open the pile window for model 4 or 5.
        If Modele = 4 Then Menu.MnuPenetroModeleTerrain.PerformClick() Else Menu.MnuPenetroPieuModele.PerformClick()
        Assert.False(Menu.Visible)
        ' Last takes the most recently opened window of this type.
        Return Application.OpenForms.OfType(Of frmPieu_Terrain_Penetro)().Last()
    End Function

    ' Membre privé du logiciel, appelé comme il l'appelle (clic, fichier choisi dans un dialogue).
    Private Shared Function Appel(Objet As Object, Nom As String, ParamArray Args() As Object) As Object
        ' Only non-public instance methods are searched. The array passed to Invoke receives the
        ' values written to ByRef parameters, which is how the tests read back Verif (see Args
        ' below).
        Return Objet.GetType().GetMethod(Nom, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Objet, Args)
    End Function

    ' Pieu foré simple de 60 cm, tête au terrain naturel.
    Private Shared Sub Pieu(F As frmPieu_Terrain_Penetro, Pointe As String)
        F.TxtPieuNom.Text = "P1"
        F.txtCoteTete.Text = "0"
        F.txtCotePointe.Text = Pointe
        F.CbPieuType.SelectedIndex = 0
        F.CbPieuGeometrie.SelectedIndex = 0
        ' The diameter is typed in centimetres: "60" becomes Bmin = 0.6 in the reading test.
        F.TxtPieuDiam.Text = "60"
    End Sub

    ' Un sondage saisi : deux droites qc = a.z + b et deux couches.
    Private Shared Sub Sondage(Mesures As DataGridView, Couches As DataGridView, a As Double)
        ' Grid columns are Zh, Zb, a and b, so qc = a.z + b on each line. With a = 1.2, qc at 4 m
        ' is 5.6 on the first line and 5.8 on the second. The measures end at 8 m, and the two
        ' layers cover 0–3 m and 3–8 m.
        Mesures.Rows.Add(0, 4, a, 0.8)
        Mesures.Rows.Add(4, 8, a, 1.0)
        Couches.Rows.Add(0, 3, "limon", "Argiles et limons")
        Couches.Rows.Add(3, 8, "sable", "Sables et graves")
    End Sub

    ' La note comme BtnCalcul_Click l'écrit, après la lecture et la vérification des données.
    Private Shared Function Note(F As frmPieu_Terrain_Penetro) As String
        Dim Verif As Boolean = True
        ' This is the same order as the calculate button: read the form into the shared data, then
        ' check coherence. Both must leave Verif True before the note is built.
        F.Lecture_Donnees(Verif)
        F.Coherence_donnees(Verif)
        Assert.True(Verif)
        Dim Sw As New StringWriter()
        Dim MyRtf As New To_Rtf.RtfAnsiTextWriter(Sw, New Drawing.Font(Drawing.FontFamily.GenericSerif, 12))
        Pieux_Ecriture_Hypothese_Note_de_calcul(MyRtf)
        If Aff.ModeleCalcul = 4 Then
            Calcul_Pieu_Portance_ModeleTerrain_Penetrometrique(MyRtf, Verif)
        Else
            Calcul_Pieu_Portance_PieuModele_Penetrometrique(MyRtf, Verif)
        End If
        Assert.True(Verif)
        MyRtf.Generate()
        ' The RTF comes back unconverted, so asserts on it must use escapes such as \'e8 for an
        ' accented letter and control words such as \cell.
        Return Sw.ToString()
    End Function

    <Fact>
    Public Sub Modele_de_terrain_saisi_donne_la_note_puis_la_fermeture_rend_le_menu()
        Dim F = Ouvrir(4)
        Pieu(F, "6")
        Sondage(F.DgvCoucheModTerrain, F.DgvLithologieModTerrain, 1.2)
        ' Checking the recognised water table lets the typed depth 2.5 reach the note, where it
        ' prints with two decimals as 2.50 m.
        F.RbtnNappeEauReconnue.Checked = True
        F.TxtZeauModTerrain.Text = "2.5"
        Dim N = Note(F)
        Assert.Contains("mod\'e8le de terrain et essais p\'e9n\'e9trom\'e9triques", N)
        Assert.Contains("profondeur 2.50 m", N)
        Assert.Contains("Classe : 1", N)
        F.Close()
        ' Closing the pile window must show the menu again. The menu is then closed because its
        ' default instance outlives the test.
        Assert.True(Jalreza.My.MyProject.Forms.frmMenu.Visible)
        Jalreza.My.MyProject.Forms.frmMenu.Close()
    End Sub

    ' Le fichier index ne peut être créé (répertoire absent) : la sauvegarde n'écrit aucun fichier XML et ne se dit pas
    ' réalisée.
    <Fact>
    Public Sub Une_sauvegarde_impossible_n_ecrit_rien_et_ne_se_dit_pas_realisee()
        Dim F = Ouvrir(4)
        Pieu(F, "6")
        Sondage(F.DgvCoucheModTerrain, F.DgvLithologieModTerrain, 1.2)
        ' The folder "absent" is never created, so the index file next to FileName cannot be
        ' written.
        Aff.FileName = Path.Combine(Repertoire, "absent", "affaire.txt")
        ' PressioTests.Messages runs the click and returns the message texts it collected, which
        ' the two asserts search.
        Dim Textes = PressioTests.Messages(AddressOf F.BtnSauvegarder.PerformClick)
        Assert.Contains(Textes, Function(t) t.Contains("Le fichier de sauvegarde ne peut être crée."))
        Assert.DoesNotContain(Textes, Function(t) t.Contains("Sauvegarde réalisée"))
        ' The search is recursive over the whole temporary directory, so an XML file written
        ' anywhere below it would fail the test.
        Assert.Empty(Directory.GetFiles(Repertoire, "*.xml", SearchOption.AllDirectories))
        F.Close()
    End Sub

    <Fact>
    Public Sub Pieu_modele_deux_sondages_ajoutes_montres_calcules_puis_un_supprime()
        Dim F = Ouvrir(5)
        F.TC1.SelectedIndex = 1
        Pieu(F, "6")
        F.TxtZhomoLongueur.Text = "20" : F.TxtZhomoLargeur.Text = "10"
        Sondage(F.DgvCouches, F.DgvLithologie, 1.2)
        Dim Verif As Boolean = True
        ' Reading first stores the typed data in sounding 1. Adding then lists two soundings and
        ' empties the measure grid down to one row.
        F.Lecture_Donnees(Verif)
        F.BtnSondageAjout.PerformClick()
        Assert.Equal(2, F.CbSondages.Items.Count)
        Assert.Equal(1, F.DgvCouches.Rows.Count)
        Sondage(F.DgvCouches, F.DgvLithologie, 2.5)
        ' The note reads the grids into sounding 2 before computing, and prints the count of
        ' soundings with two decimals.
        Assert.Contains("Nombre de sondages : 2.00", Note(F))
        F.CbSondages.SelectedIndex = 0
        ' Changing the selection reloads that sounding's own lines: column 2 of row 0 is a, 1.2
        ' for the first sounding and 2.5 for the second.
        Assert.Equal(1.2, CDbl(F.DgvCouches.Item(2, 0).Value))
        F.CbSondages.SelectedIndex = 1
        Assert.Equal(2.5, CDbl(F.DgvCouches.Item(2, 0).Value))
        ' The selected second sounding is removed. The label and the combo go back to sounding 1,
        ' and the next note counts one sounding.
        F.BtnSondageSuppression.PerformClick()
        Assert.Equal(1, SondagePenetro.Count)
        Assert.Equal({"1", "Sondage n°1"}, {F.LblSondagesNB.Text, F.CbSondages.Text})
        Assert.Contains("Nombre de sondages : 1.00", Note(F))
        F.Close()
    End Sub

    ' penetro_cpt7 (nappe 3.10, sans jupe) puis penetro_cpt8 (2.80, avec jupe) : chaque sondage sélectionné montre et
    ' garde les siens ; pointe à 8.6 m, le sondage 2 donne qce = 8.062 MPa et Rb = 0.684 MN.
    <Fact>
    Public Sub Pieu_modele_chaque_sondage_montre_et_garde_sa_nappe_et_sa_jupe()
        Dim F = Ouvrir(5)
        F.TC1.SelectedIndex = 1
        Pieu(F, "8.6")
        F.TxtZhomoLongueur.Text = "20" : F.TxtZhomoLargeur.Text = "10"
        For Each Nom In {"penetro_cpt7.txt", "penetro_cpt8.txt"}
            ' A sounding is added before the second file is read, so each file fills its own
            ' entry. The True argument is the ByRef Verif.
            If Nom = "penetro_cpt8.txt" Then F.BtnSondageAjout.PerformClick()
            ' From the test output folder, five ".." steps lead to the directory that holds
            ' shared/examples.
            Appel(F, "Lecture_DataPenetroLitho", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "shared", "examples", Nom), True)
            Appel(F, "Affichage_onglet2")
        Next
        F.CbSondages.SelectedIndex = 1
        ' With sounding 2 selected, the screen shows the water level and skirt from penetro_cpt8.
        Assert.Equal({"2.80", "True"}, {F.txtZeauModPieuModele.Text, F.ChkbPeneAvecJupePieuModele.Checked.ToString})
        ' Cells started with BeginCell(False) open with \ql, so this matches a left-aligned cell
        ' holding qce. Each call to Note reads and computes again.
        Assert.Contains("\ql 8.062\cell", Note(F))
        Assert.Contains("\ql 0.684\cell \row", Note(F))
        ' Jupe is turned into 1.0 or 0.0 so that the water level and the skirt can be compared in
        ' one Double array.
        Assert.Equal({2.8, 1.0}, {SondagePenetro(1).Zeau, If(SondagePenetro(1).Jupe, 1.0, 0.0)})
        F.CbSondages.SelectedIndex = 0
        Assert.Equal({"3.10", "False"}, {F.txtZeauModPieuModele.Text, F.ChkbPeneAvecJupePieuModele.Checked.ToString})
        F.Close()
    End Sub

    <Fact>
    Public Sub Le_profil_exemple_se_charge_et_donne_la_note()
        Dim F = Ouvrir(4)
        Dim Verif As Boolean = True
        Appel(F, "Lecture_DataPenetroLitho", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "shared", "examples", "penetro.txt"), Verif)
        Assert.True(Verif)
        Appel(F, "Affichage_onglet2")
        ' The row count and the trailing space in "sable limoneux " both come from the example
        ' file as read; the water level 2.40 comes from it too.
        Assert.Equal(17, F.DgvCoucheModTerrain.Rows.Count)
        Assert.Equal("sable limoneux ", F.DgvLithologieModTerrain.Item(2, 1).Value)
        Assert.Equal("2.40", F.TxtZeauModTerrain.Text)
        Pieu(F, "6")
        Assert.Contains("profondeur 2.40 m", Note(F))
        F.Close()
    End Sub

    ' Profil penetro_cpt7, D = 9 m : le frottement part de la mesure qui contient D, de 1.40 m (sous le remblai) à 9 m,
    ' ʃqs = 0.366 MN/m, Rs = π x 0.60 x 0.366 = 0.690 MN ; battu préfabriqué 35 x 45 cm à 11.5 m, 0.586 x 1.60 = 0.938 MN.
    <Fact>
    Public Sub Le_frottement_commence_a_la_mesure_qui_contient_D()
        ' Each case packs, separated by "|": tip depth, type index, geometry index, first
        ' dimension in cm, second dimension (empty for the 60 cm pile), expected ʃqs and expected
        ' Rs. In the second case, 1.60 m is the perimeter 2 x (0.35 + 0.45).
        For Each Cas In {"9|0|0|60||0.366|0.690", "11.5|11|1|35|45|0.586|0.938"}
            Dim V = Cas.Split("|"c)
            Dim F = Ouvrir(4)
            Dim Verif As Boolean = True
            Appel(F, "Lecture_DataPenetroLitho", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "shared", "examples", "penetro_cpt7.txt"), Verif)
            Appel(F, "Affichage_onglet2")
            Pieu(F, V(0))
            F.CbPieuType.SelectedIndex = CInt(V(1)) : F.CbPieuGeometrie.SelectedIndex = CInt(V(2))
            F.TxtPieuDiam.Text = V(3) : F.TxtForageLongueur.Text = V(4)
            ' This table centres its cells (\qc), so the pile name, ʃqs and Rs must follow one
            ' another in the row.
            Assert.Contains("P1\cell \pard\intbl\qc " & V(5) & "\cell \pard\intbl\qc " & V(6) & "\cell", Note(F))
            F.Close()
        Next
    End Sub

    <Fact>
    Public Sub Sauvegarder_puis_charger_rend_le_meme_ecran()
        Dim F = Ouvrir(4)
        Pieu(F, "6.5")
        ' Type index 12 must come back as "Battu béton précontraint" once the file is reloaded.
        F.CbPieuType.SelectedIndex = 12
        F.CbPieuGeometrie.SelectedIndex = 1
        F.TxtForageLongueur.Text = "120"
        F.RbtnEffetGroupeAvec.Checked = True
        F.TxtEffetGroupemx.Text = "2" : F.TxtEffetGroupenx.Text = "3" : F.TxtEffetGroupedx.Text = "1.5"
        F.ChkbEffetGroupe1ligne.Checked = True
        Sondage(F.DgvCoucheModTerrain, F.DgvLithologieModTerrain, 1.2)
        Dim Verif As Boolean = True
        F.Lecture_Donnees(Verif)
        F.Coherence_donnees(Verif)
        ' msgData is the Data folder that start-up created under the temporary directory, which is
        ' the folder read back below.
        Aff.FileName = Aff.msgData & "\affaire.txt"
        Appel(F, "SerializeData")
        F.Close()

        F = Ouvrir(5)
        ' Opening the window for model 5 and clearing the shared data means that the model, the
        ' fields and the grid rows can only come from the saved file; the model must come back as
        ' 4.
        Pieux = New clsPieux : SondagePenetro = New List(Of clsSondagePenetrometrique) : Aff = New clsAffaire
        Dim Racine As String = String.Empty, Projet As String = String.Empty
        ' Racine is the folder part without its final separator, as the splitting test shows. It
        ' is the value passed to DeSerializeData.
        Lecture_chaine_Racine(Path.Combine(Repertoire, "Data", "affaire.txt"), Racine, Projet, Verif)
        F.DeSerializeData(Path.Combine(Repertoire, "Data", "affaire.txt"), Racine, Verif)
        Assert.True(Verif)
        Appel(F, "Affichage_onglet1")
        Appel(F, "Affichage_onglet2")
        Assert.Equal(4, Aff.ModeleCalcul)
        Assert.Equal("Battu béton précontraint", F.CbPieuType.Text)
        Assert.Equal(1, F.CbPieuGeometrie.SelectedIndex)
        Assert.Equal({"60", "120", "6.50", "3"}, {F.TxtPieuDiam.Text, F.TxtForageLongueur.Text, F.txtCotePointe.Text, F.TxtEffetGroupenx.Text})
        Assert.True(F.ChkbEffetGroupe1ligne.Checked)
        ' This is three rows: the two saved measures plus the one row the grid keeps even when it
        ' is empty, as the reset and add tests show.
        Assert.Equal(3, F.DgvCoucheModTerrain.Rows.Count)
        F.Close()
    End Sub

    <Fact>
    Public Sub Reinitialiser_vide_les_sondages_dans_les_deux_modeles()
        For Each Modele In {4, 5}
            Dim F = Ouvrir(Modele)
            F.TC1.SelectedIndex = 1
            Pieu(F, "6")
            F.TxtZhomoLongueur.Text = "20" : F.TxtZhomoLargeur.Text = "10"
            Dim Mesures = If(Modele = 4, F.DgvCoucheModTerrain, F.DgvCouches)
            Sondage(Mesures, If(Modele = 4, F.DgvLithologieModTerrain, F.DgvLithologie), 1.2)
            Dim Verif As Boolean = True
            F.Lecture_Donnees(Verif)
            F.BtnSondageAjout.PerformClick()
            F.BtnReinitialiser.PerformClick()
            ' After a reset, model 4 keeps one sounding and model 5 keeps none. In both models the
            ' measure grid goes back to one row and the combo to one item.
            Assert.Equal(If(Modele = 4, 1, 0), SondagePenetro.Count)
            Assert.Equal(1, Mesures.Rows.Count)
            Assert.Equal(1, F.CbSondages.Items.Count)
            F.Close()
        Next
    End Sub

    <Fact>
    Public Sub Un_double_clic_supprime_la_ligne_et_sa_mesure()
        Dim F = Ouvrir(4)
        Pieu(F, "6")
        Sondage(F.DgvCoucheModTerrain, F.DgvLithologieModTerrain, 1.2)
        Dim Verif As Boolean = True
        F.Lecture_Donnees(Verif)
        F.DgvCoucheModTerrain.Rows(0).Selected = True
        ' The handler is called directly with the grid as sender. It removes selected row 0 (0 to
        ' 4 m) from the grid and from the sounding, leaving only the measure that starts at 4 m.
        Appel(F, "DgvCoucheModTerrain_DoubleClick", F.DgvCoucheModTerrain, EventArgs.Empty)
        Assert.Equal(2, F.DgvCoucheModTerrain.Rows.Count)
        Assert.Equal(4.0, SondagePenetro(0).MesurePenetro.Single().Zh)
        F.Close()
    End Sub

    ' Une ligne de mesures refusée est nommée dans le message, qui n'est plus vide.
    <Fact>
    Public Sub Une_mesure_refusee_donne_un_message_qui_nomme_sa_ligne()
        Dim F = Ouvrir(4)
        Pieu(F, "6")
        Sondage(F.DgvCoucheModTerrain, F.DgvLithologieModTerrain, 1.2)
        ' Column 0 of row index 1 is Zh of the second measure. The message counts rows from 1, so
        ' it names "ligne n°2".
        F.DgvCoucheModTerrain.Item(0, 1).Value = "x"
        Dim Verif As Boolean = True
        Dim Textes = PressioTests.Messages(Sub() F.Lecture_Donnees(Verif))
        Assert.False(Verif)
        Assert.Contains("ligne n°2 : La valeur n'est pas numérique", Assert.Single(Textes))
        F.Close()
    End Sub

    ' Modèle 5 : le sondage 1, déjà lu, se recharge (penetro_cpt8, nappe 2.80) pendant que le sondage 2 attend le sien.
    <Fact>
    Public Sub Pieu_modele_un_sondage_deja_lu_se_recharge_avant_que_le_suivant_soit_lu()
        Dim F = Ouvrir(5)
        F.TC1.SelectedIndex = 1
        Dim Exemples = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "shared", "examples")
        Appel(F, "Lecture_DataPenetroLitho", Path.Combine(Exemples, "penetro_cpt7.txt"), True)
        F.BtnSondageAjout.PerformClick()
        F.CbSondages.SelectedIndex = 0
        Dim Args As Object() = {Path.Combine(Exemples, "penetro_cpt8.txt"), True}
        ' The Args array is kept so that the ByRef Verif written back by the call can be read from
        ' Args(1).
        Appel(F, "Lecture_DataPenetroLitho", Args)
        Assert.True(CBool(Args(1)))
        ' The added sounding 2 is not in SondagePenetro until its data is read, so the list holds
        ' one entry, now with the 2.80 water level of cpt8.
        Assert.Equal(2.8, Assert.Single(SondagePenetro).Zeau)
        F.Close()
    End Sub

    ' Modèle 4 : un profil refusé (catégorie non entière à la deuxième couche) laisse le sondage lu avant.
    <Fact>
    Public Sub Un_profil_refuse_laisse_le_sondage_tel_qu_il_etait()
        Dim F = Ouvrir(4)
        Dim Exemples = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "shared", "examples")
        Appel(F, "Lecture_DataPenetroLitho", Path.Combine(Exemples, "penetro_cpt7.txt"), True)
        Dim Fichier = Path.Combine(Repertoire, "refuse.txt")
        ' The file has the layout the loader reads: header lines, a "penetrometre" section of Zh
        ' Zb a b lines and a "lithologie" section whose last field is the category. The second
        ' layer's category "x" is not an integer.
        File.WriteAllLines(Fichier, {"date 2024-05-21", "sondage CPT9", "zeau 1.00", "jupe o", "penetrometre", "0.00 4.00 0.500 1.000",
                                     "lithologie", "0.00 2.00 limon 1", "2.00 4.00 sable x"})
        Dim Args As Object() = {Fichier, True}
        ' A refused file shows exactly one message, sets Verif to False, and leaves both the
        ' stored sounding and the screen with the cpt7 values read before.
        Assert.Single(PressioTests.Messages(Sub() Appel(F, "Lecture_DataPenetroLitho", Args)))
        Assert.False(CBool(Args(1)))
        Assert.Equal(3.1, Assert.Single(SondagePenetro).Zeau)
        Assert.Equal("3.10", F.TxtZeauModTerrain.Text)
        Assert.False(F.ChkbPeneAvecJupeModTerrain.Checked)
        F.Close()
    End Sub

    <Fact>
    Public Sub Chaque_bouton_d_aide_ouvre_son_sujet()
        Dim F = Ouvrir(4)
        Dim Boutons() As Button = {F.BtnHlpCategoriePieu, F.BtnHlpDimForage, F.BtnHlpCote, F.BtnHlpCatEquivMicropieu, F.BtnHlpNiveauEauModPieuModel,
            F.BtnHlpConeJupeModTerrain, F.BtnHlpProfilPenetroModPieuModel, F.BtnHlpTassementModTerrain, F.BtnHlpAbbat50, F.BtnHlpEffetdeGroupe,
            F.BtnHlpVibrofoncage, F.BtnHlpResistancePointe}
        ' The twelve buttons map in order to help topics 1 to 13, with 6 skipped. OnClick is
        ' protected, which is why it is called by reflection.
        Dim Sujets() As Integer = {1, 2, 3, 4, 5, 7, 8, 9, 10, 11, 12, 13}
        For i = 0 To 11
            Appel(Boutons(i), "OnClick", EventArgs.Empty)
            Assert.Equal(Sujets(i), Aff.FichierAide)
            ' Each help window is closed before the next click, so Single finds exactly one
            ' frmAide each time.
            Application.OpenForms.OfType(Of frmAide)().Single().Close()
        Next
        F.Close()
    End Sub

    <Fact>
    Public Sub Lecture_Donnees_lit_categorie_classe_dimensions_groupe_et_nappe()
        Dim F = Ouvrir(4)
        Pieu(F, "6")
        Sondage(F.DgvCoucheModTerrain, F.DgvLithologieModTerrain, 1.2)
        F.CbPieuType.SelectedIndex = 21
        ' Changing the type combo already writes CategorieAssimil into Pieux, before
        ' Lecture_Donnees runs.
        Assert.Equal(1, Pieux.CategorieAssimil)
        F.CbPieuCat1718.SelectedIndex = 16
        F.ChkbResistancePointe.Checked = False
        F.RbtnEffetGroupeAvec.Checked = True
        F.TxtEffetGroupemx.Text = "2" : F.TxtEffetGroupenx.Text = "3" : F.TxtEffetGroupedx.Text = "1.5"
        F.ChkbEffetGroupe1ligne.Checked = True
        Dim Verif As Boolean = True
        F.Lecture_Donnees(Verif)
        Assert.True(Verif)
        ' After the read, type 21 with index 16 of CbPieuCat1718 gives abbreviation M2, category
        ' 18, class 8 and assimilated category 19. No water-level option is checked, and the
        ' stored level reads 1001.
        Assert.Equal({"M2", "18", "8", "19", "1001"}, {Pieux.Abreviation, Pieux.Categorie.ToString, Pieux.Classe.ToString, Pieux.CategorieAssimil.ToString, SondageModele.Zeau.ToString})
        Assert.True(Pieux.AucuneResistancedePointe)
        ' Bmin is the 60 cm diameter converted to metres.
        Assert.Equal(0.6, Pieux.Bmin, 6)
        Assert.Equal(0, Pieux.ef_Gr_my)
        ' Htotal is the base of the last measure line, Zb = 8 m.
        Assert.Equal(8.0, SondagePenetro(0).Htotal)

        F.CbPieuType.SelectedIndex = 13
        ' Type 13 needs txtDim3. When it is empty, the read must fail and the ErrorProvider EP1
        ' must hold a message on that box.
        F.txtDim3.Text = ""
        Verif = True
        F.Lecture_Donnees(Verif)
        Assert.False(Verif)
        Assert.NotEqual("", F.EP1.GetError(F.txtDim3))
        F.Close()
    End Sub

    <Fact>
    Public Sub Defaut_Donnees_refuse_ce_que_le_calcul_ne_supporte_pas()
        Dim F = Ouvrir(4)
        Pieu(F, "6")
        Sondage(F.DgvCoucheModTerrain, F.DgvLithologieModTerrain, 1.2)
        Dim Verif As Boolean = True
        F.Lecture_Donnees(Verif)
        ' An empty string means Defaut_Donnees found no defect; otherwise it returns the text of
        ' each defect.
        Assert.Equal("", F.Defaut_Donnees())
        Assert.Equal(3.0, Pieux.Hencastr, 6)
        Assert.Equal(3, Pieux.AncragePenetro)
        ' Each case moves the tip and calls Geometrie so that the derived values follow. At 8 m
        ' the tip reaches the end of the measures. At 3.2 m it is only 0.2 m into the sand layer
        ' that starts at 3 m. At 0 m it is at the pile head.
        For Each Cas In {"8|fin du sondage", "3.2|encastrement", "0|sous sa tête"}
            Pieux.CotePointe = CDbl(Cas.Split("|"c)(0))
            Pieux.Geometrie()
            Assert.Contains(Cas.Split("|"c)(1), F.Defaut_Donnees())
        Next
        ' The tip is put back at 6 m so that each later message comes only from the change that
        ' follows.
        Pieux.CotePointe = 6 : Pieux.Geometrie()
        Pieux.EffetGroupe = True
        Assert.Contains("Effet de groupe", F.Defaut_Donnees())
        Pieux.EffetGroupe = False
        ' With the only sounding emptied of measures, the check reports it. Adding a second
        ' sounding then brings a message about having one sounding.
        SondagePenetro(0).MesurePenetro.Clear()
        Assert.Contains("aucune mesure", F.Defaut_Donnees())
        SondagePenetro.Add(New clsSondagePenetrometrique)
        Assert.Contains("un sondage", F.Defaut_Donnees())
        F.Close()
    End Sub

End Class
