Imports Jalreza

Public Class PenetroTests
    Inherits Commun

    Public Sub New()
        Pieux = New clsPieux
        SondagePenetro = New List(Of clsSondagePenetrometrique)
    End Sub

    ' La fenêtre ouverte depuis le menu, dans le modèle 4 ou 5.
    Private Function Ouvrir(Modele As Integer) As frmPieu_Terrain_Penetro
        Dim Menu = Jalreza.My.MyProject.Forms.frmMenu
        Menu.Show()
        If Modele = 4 Then Menu.MnuPenetroModeleTerrain.PerformClick() Else Menu.MnuPenetroPieuModele.PerformClick()
        Assert.False(Menu.Visible)
        Return Application.OpenForms.OfType(Of frmPieu_Terrain_Penetro)().Last()
    End Function

    ' Membre privé du logiciel, appelé comme il l'appelle (clic, fichier choisi dans un dialogue).
    Private Shared Function Appel(Objet As Object, Nom As String, ParamArray Args() As Object) As Object
        Return Objet.GetType().GetMethod(Nom, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Objet, Args)
    End Function

    ' Pieu foré simple de 60 cm, tête au terrain naturel.
    Private Shared Sub Pieu(F As frmPieu_Terrain_Penetro, Pointe As String)
        F.TxtPieuNom.Text = "P1"
        F.txtCoteTete.Text = "0"
        F.txtCotePointe.Text = Pointe
        F.CbPieuType.SelectedIndex = 0
        F.CbPieuGeometrie.SelectedIndex = 0
        F.TxtPieuDiam.Text = "60"
    End Sub

    ' Un sondage saisi : deux droites qc = a.z + b et deux couches.
    Private Shared Sub Sondage(Mesures As DataGridView, Couches As DataGridView, a As Double)
        Mesures.Rows.Add(0, 4, a, 0.8)
        Mesures.Rows.Add(4, 8, a, 1.0)
        Couches.Rows.Add(0, 3, "limon", "Argiles et limons")
        Couches.Rows.Add(3, 8, "sable", "Sables et graves")
    End Sub

    ' La note comme BtnCalcul_Click l'écrit, après la lecture et la vérification des données.
    Private Shared Function Note(F As frmPieu_Terrain_Penetro) As String
        Dim Verif As Boolean = True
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
        Return Sw.ToString()
    End Function

    <Fact>
    Public Sub Modele_de_terrain_saisi_donne_la_note_puis_la_fermeture_rend_le_menu()
        Dim F = Ouvrir(4)
        Pieu(F, "6")
        Sondage(F.DgvCoucheModTerrain, F.DgvLithologieModTerrain, 1.2)
        F.RbtnNappeEauReconnue.Checked = True
        F.TxtZeauModTerrain.Text = "2.5"
        Dim N = Note(F)
        Assert.Contains("mod\'e8le de terrain et essais p\'e9n\'e9trom\'e9triques", N)
        Assert.Contains("profondeur 2.50 m", N)
        Assert.Contains("Classe : 1", N)
        F.Close()
        Assert.True(Jalreza.My.MyProject.Forms.frmMenu.Visible)
        Jalreza.My.MyProject.Forms.frmMenu.Close()
    End Sub

End Class
