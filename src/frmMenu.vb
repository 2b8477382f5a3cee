''' <summary>
''' Fenêtre principale. Chaque entrée masque le menu et ouvre sa fenêtre, qui montre le menu à
''' nouveau en se fermant.
''' </summary>
Public Class frmMenu

    ' Pressiomètre : le modèle de terrain (1, les boutons radio de la fenêtre passent au 2) ou le
    ' pieu modèle (3).
    Private Sub MnuPressio_Click(sender As Object, e As EventArgs) Handles MnuPressioModeleTerrain.Click, MnuPressioPieuModele.Click
        Aff.ModeleCalcul = If(sender Is MnuPressioModeleTerrain, 1, 3)
        Me.Visible = False
        Dim FrmPressio As New frmPieu_Terrain_Pressio
        FrmPressio.Show()
    End Sub

    ' Pénétromètre : le modèle de terrain (4) ou le pieu modèle (5).
    Private Sub MnuPenetro_Click(sender As Object, e As EventArgs) Handles MnuPenetroModeleTerrain.Click, MnuPenetroPieuModele.Click
        Aff.ModeleCalcul = If(sender Is MnuPenetroModeleTerrain, 4, 5)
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
