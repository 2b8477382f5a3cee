Imports System.IO
''' <summary>
''' Fenêtre d'aide : affiche le texte du sujet Aff.FichierAide (1 à 13), lu dans le fichier
''' Aide\Aide_NN.txt livré avec le logiciel.
''' </summary>
Public Class frmAide

    Private Sub frmAide_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim Fichier As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Aide", "Aide_" & Aff.FichierAide.ToString("00") & ".txt")
        Dim Lignes() As String = File.ReadAllLines(Fichier)
        ' La première ligne du fichier est le titre du sujet.
        Me.Text = "Aide : " & Lignes(0)
        TxtAide.Text = String.Join(Environment.NewLine, Lignes)
        TxtAide.SelectionLength = 0
    End Sub

    Private Sub BtnFermer_Click(sender As Object, e As EventArgs) Handles BtnFermer.Click
        Me.Close()
    End Sub

End Class
