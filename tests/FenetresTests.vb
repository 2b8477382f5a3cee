Imports Jalreza

Public Class FenetresTests
    Inherits Commun

    <Fact>
    Public Sub Chaque_sujet_d_aide_ouvre_son_texte()
        Dim Sujets() As String = {"mise en oeuvre", "outil de forage", "NGF", "équivalente", "nappe", "valeurs caractéristiques",
                                  "jupe", "pénétrométrique", "Tassement", "grande longueur", "groupe", "Vibrofonçage", "micropieux"}
        ' FichierAide runs from 1 to 13, one per entry of Sujets. The title of each window must
        ' contain its word, and the text must have more than one line.
        For i = 0 To 12
            Aff.FichierAide = i + 1
            Using Aide As New frmAide
                Aide.Show()
                Assert.Contains(Sujets(i), Aide.Text)
                Assert.True(Aide.TxtAide.Lines.Length > 1)
            End Using
        Next
    End Sub

End Class
