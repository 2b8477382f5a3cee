Imports Jalreza

''' <summary>
''' Each test starts as Commun leaves it: a new empty temporary directory is the current directory,
''' Aff is a new clsAffaire, and Demarrage.Initialisation has already run. The asserts therefore
''' read only what that start-up produced.
''' </summary>
Public Class DemarrageTests
    Inherits Commun

    <Fact>
    Public Sub Demarrage_sans_fichier_ini_prend_les_valeurs_par_defaut_les_ecrit_et_cree_les_repertoires()
        Assert.Equal("Bureau_Etudes", Aff.Redacteur)
        ' The ini path is built by appending a backslash and the file name to the current
        ' directory, so the check expects a Windows-style path.
        Assert.True(File.Exists(Directory.GetCurrentDirectory() & "\cfg_CalculetteJalreZa.ini"))
        Assert.True(Directory.Exists(Aff.msgData))
        Assert.True(Directory.Exists(Aff.msgResult))
        ' With the current culture, "1.5" parses to 1.5 only if the point is the decimal
        ' separator, so this assert checks the culture that start-up leaves in place.
        Assert.Equal(1.5, Double.Parse("1.5"))
    End Sub

    <Fact>
    Public Sub Demarrage_relit_la_configuration_sauvegardee()
        Aff.Chantier = "Pont de la Gare"
        Aff.Redacteur = "Louis Martin"
        Aff.Editeur = 2
        Aff.i_data = 2
        Aff.msgData = Path.Combine(Repertoire, "Perso")
        Dim Verif As Boolean = True
        ' The configuration is written to the same path that start-up reads. Verif is passed by
        ' reference and must stay True.
        Ecriture_fichier_Cfg_Ini(Directory.GetCurrentDirectory() & "\cfg_CalculetteJalreZa.ini", Verif)
        Assert.True(Verif)

        ' A new clsAffaire followed by Initialisation behaves like a restart. Each value below can
        ' only come back from the ini file.
        Aff = New clsAffaire
        Demarrage.Initialisation()
        Assert.Equal("Pont de la Gare", Aff.Chantier)
        Assert.Equal("Louis Martin", Aff.Redacteur)
        Assert.Equal(2, Aff.Editeur)
        Assert.Equal(2, Aff.i_data)
        ' The test never creates the Perso folder, so it exists only if start-up creates the saved
        ' data folder.
        Assert.True(Directory.Exists(Path.Combine(Repertoire, "Perso")))
    End Sub

    <Fact>
    Public Sub Lecture_chaine_Racine_coupe_au_dernier_separateur()
        For Each Chemin In {"C:\dir\sub\projet.txt", "/home/u/sub/projet.txt"}
            Dim Racine As String = String.Empty, Nom As String = String.Empty, Verif As Boolean = True
            Lecture_chaine_Racine(Chemin, Racine, Nom, Verif)
            Assert.True(Verif)
            ' Both paths end with a separator followed by the 10-character "projet.txt". For
            ' "C:\dir\sub\projet.txt", Racine is "C:\dir\sub" and Nom is "\projet.txt", so the
            ' last separator goes with the name, whether it is "\" or "/".
            Assert.Equal(Chemin.Substring(0, Chemin.Length - 11), Racine)
            Assert.Equal(Chemin.Substring(Chemin.Length - 11), Nom)
        Next
    End Sub

    <Fact>
    Public Sub Le_menu_ouvre_la_configuration_et_la_retrouve_apres_OK_Quitter_ou_la_fermeture()
        Dim Menu = Jalreza.My.MyProject.Forms.frmMenu
        Menu.Show()
        ' The three passes close the configuration window with BtnOK, with BtnQuit, and with Close
        ' when the entry is empty. Each pass must hide the menu while the window is open and show
        ' it again afterwards.
        For Each Bouton In {"BtnOK", "BtnQuit", ""}
            Menu.MnuConfiguration.PerformClick()
            Assert.False(Menu.Visible)
            ' Single fails if an earlier pass left a frmConfig open, so each pass also checks that
            ' the previous window really closed.
            Dim Config = Application.OpenForms.OfType(Of frmConfig)().Single()
            Assert.Equal("Bureau_Etudes", Config.TxtRedacteur.Text)
            If Bouton = "" Then Config.Close() Else CType(Config.Controls.Find(Bouton, True).Single(), Button).PerformClick()
            Assert.True(Menu.Visible)
        Next
        Menu.Close()
    End Sub

End Class
