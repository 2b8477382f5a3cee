''' <summary>
''' Fenêtre principale. Chaque entrée masque le menu et ouvre sa fenêtre, qui montre le menu à
''' nouveau en se fermant.
''' </summary>
Public Class frmMenu

    ' Pressiomètre : le modèle de terrain (1, les boutons radio de la fenêtre passent au 2) ou le
    ' pieu modèle (3).
    Private Sub MnuPressioModeleTerrain_Click(sender As Object, e As EventArgs) Handles MnuPressioModeleTerrain.Click
        Aff.ModeleCalcul = 1
        Me.Visible = False
        Dim FrmPressio As New frmPieu_Terrain_Pressio
        FrmPressio.Show()
    End Sub

    Private Sub MnuPressioPieuModele_Click(sender As Object, e As EventArgs) Handles MnuPressioPieuModele.Click
        Aff.ModeleCalcul = 3
        Me.Visible = False
        Dim FrmPressio As New frmPieu_Terrain_Pressio
        FrmPressio.Show()
    End Sub

    Private Sub MnuPenetroModeleTerrain_Click(sender As Object, e As EventArgs) Handles MnuPenetroModeleTerrain.Click
        Aff.ModeleCalcul = 4
        Me.Visible = False
        Dim FrmPenetro As New frmPieu_Terrain_Penetro
        FrmPenetro.Show()
    End Sub

    Private Sub MnuPenetroPieuModele_Click(sender As Object, e As EventArgs) Handles MnuPenetroPieuModele.Click
        Aff.ModeleCalcul = 5
        Me.Visible = False
        Dim FrmPenetro As New frmPieu_Terrain_Penetro
        FrmPenetro.Show()
    End Sub

    Private Sub MnuConfiguration_Click(sender As Object, e As EventArgs) Handles MnuConfiguration.Click
        Me.Visible = False
        Dim FrmConfiguration As New frmConfig
        FrmConfiguration.Show()
    End Sub

    Private Sub MnuQuitter_Click(sender As Object, e As EventArgs) Handles MnuQuitter.Click
        Me.Close()
    End Sub

End Class
