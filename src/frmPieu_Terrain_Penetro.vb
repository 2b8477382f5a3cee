Option Explicit On
Imports To_Rtf

Partial Public Class frmPieu_Terrain_Penetro
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Select Case blocks in Visual Basic do not fall through, so on tab 1 only
    ''' PieuModele_Penetrometre does anything. The other listed models, TerrainModele_Penetrometre
    ''' included, leave the sounding combo untouched.
    ''' </summary>
    Private Sub Tc1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TC1.SelectedIndexChanged

        Select Case TC1.SelectedIndex
            Case 0
                TxtPieuNom.Focus()
            Case 1
                Select Case Aff.ModeleCalcul
                    Case ModeleCalcul_PieuTerrain_Penetro.PieuModele_PressiometreMenard
                    Case ModeleCalcul_PieuTerrain_Penetro.PieuPressiometreMenard
                    Case ModeleCalcul_PieuTerrain_Penetro.TerrainModele_Penetrometre
                    Case ModeleCalcul_PieuTerrain_Penetro.PieuModele_Penetrometre
                        ' With no soundings yet, the list is reset to one default entry so that
                        ' Items(0) exists. The Else branch reads Items(0) on the assumption that
                        ' the combo already holds at least one item.
                        If SondagePenetro.Count = 0 Then
                            CbSondages.Items.Clear()
                            CbSondages.Items.Insert(0, "Sondage n°1")
                            CbSondages.Text = CbSondages.Items(0).ToString
                        Else
                            CbSondages.Text = CbSondages.Items(0).ToString
                        End If
                        CbSondages.Focus()
                    Case ModeleCalcul_PieuTerrain_Penetro.PieuPenetrometreStatique
                End Select
            Case 2

        End Select

    End Sub
    ''' <summary>
    ''' Entering the tab control by keyboard or click always puts focus on the pile name, whichever
    ''' tab is selected.
    ''' </summary>
    Private Sub TC1_Enter(sender As Object, e As EventArgs) Handles TC1.Enter
        TxtPieuNom.Focus()
    End Sub
    ''' <summary>
    ''' e.Cancel is never set here, so leaving any tab is never blocked.
    ''' </summary>
    Private Sub Tc1_Deselecting(sender As Object, e As TabControlCancelEventArgs) Handles TC1.Deselecting

        Select Case e.TabPageIndex
            Case 0
            Case 1
            Case 2
        End Select

    End Sub
    ' The report's base font, a 12 pt regular serif, made once rather than on each run.
    Private Shared ReadOnly PoliceNote As New Font(FontFamily.GenericSerif, 12, FontStyle.Regular)

    ''' <summary>
    ''' Calcul de la portance du pieu par les essais au pénétromètre statique
    ''' </summary>
    Private Sub BtnCalcul_Click(sender As Object, e As EventArgs) Handles BtnCalcul.Click

        ' Erreur starts True, and every helper sets it to False on failure. Each check below
        ' therefore tests for False, not True.
        Dim Erreur As Boolean = True

        Dim NomFichierNote As String = String.Empty
        ' Création d'un RtfTextWriter qui va produire le rtf dans un StringWriter
        ' (un RtfTextWriter nécessite un TextWriter et non pas directement un StringBuilder, d'où l'intérêt d'avoir un StringWriter
        ' qui implémente TextWriter et qui utilise un StringBuilder en interne)
        Dim Sw As New IO.StringWriter()
        ' The report's base font is PoliceNote. All text written by the calculation routines goes
        ' through MyRtf into Sw.
        Dim MyRtf As New RtfAnsiTextWriter(Sw, PoliceNote)

        ' Cleared at the start of every run, with the reopen button, so neither names the report
        ' of an earlier run while this one is under way.
        Fichier_NotedeCalcul = String.Empty
        BtnNotedeCalcul.Visible = False

        ' Lecture des données de calcul
        Try
            Lecture_Donnees(Erreur)
            If Erreur = False Then
                MessageBox.Show("Erreur dans les données. La séquence de calcul ne peut être lancée." & Environment.NewLine _
                                & "Merci de bien vouloir apporter les corrections nécessaires.", Me.Text,
                                MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Exit Sub
            End If
        Catch ex As Exception
            MessageBox.Show("Erreur inattendue lors de la lecture des données de calcul " & Environment.NewLine _
                            & ex.Message & Environment.NewLine & ex.StackTrace, Me.Text,
                            MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Exit Sub
        End Try
        Try
            ' Vérification de la cohérence des données
            Coherence_donnees(Erreur)
            ' Leaving here writes no file and leaves BtnNotedeCalcul hidden.
            If Erreur = False Then Exit Sub

            ' Ecriture des hypothèses de calcul dans la note
            Pieux_Ecriture_Hypothese_Note_de_calcul(MyRtf)

            ' Only the two penetrometric models run a calculation. For any other model the report
            ' still holds the hypotheses and is saved.
            Select Case Aff.ModeleCalcul

                Case ModeleCalcul_PieuTerrain_Penetro.TerrainModele_Penetrometre

                    Calcul_Pieu_Portance_ModeleTerrain_Penetrometrique(MyRtf, Erreur)

                Case ModeleCalcul_PieuTerrain_Penetro.PieuModele_Penetrometre

                    Calcul_Pieu_Portance_PieuModele_Penetrometrique(MyRtf, Erreur)

            End Select

            ' A failed calculation stops before the file is written, so no partial report reaches
            ' disk.
            If Erreur = False Then Exit Sub

        Catch ex As Exception
            MessageBox.Show("Erreur inattendue lors du calcul de la portance par les essais pénétrométriques statiques." & Environment.NewLine _
                            & ex.Message & Environment.NewLine & ex.StackTrace, Me.Text,
                            MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Exit Sub
        End Try

        Try
            ' Ecriture de la note de calcul
            NomFichierNote = "Pieux_" & Mise_en_Forme_date(Date.Now) & ".rtf"
            ' Aff.msgResult is used as the output folder. The file is created there, not in the
            ' application folder.
            Fichier_NotedeCalcul = Aff.msgResult & "\" & NomFichierNote

            ' on génère la note dans le StringWriter
            MyRtf.Generate()
            ' le document rtf est maintenant dans SW (de type StringWriter)
            ' et donc sous la forme d'un StringBuilder contenu dans l'objet Sw de type StringWriter
            ' Là où on le récupère en le convertissant en chaine de caractère avec la méthode .ToString()
            Dim RTF = Sw.ToString()
            ' Maintenant, la chaîne de caractère RTF contient le document RTF entier,
            ' il suffit de l'enregistrer dans un fichier texte
            ' cette ligne d'instruction ci-dessous, crée le fichier, l'ouvre, écrit dedans et le referme
            System.IO.File.WriteAllText(Fichier_NotedeCalcul, RTF)
            ' Affichage de la fin des calculs
            If Aff.msg_Avertiss.Count = 0 Then
                ' The run counts as finished either way. A non-empty Aff.msg_Avertiss only changes
                ' the message and the icon to a warning.
                MessageBox.Show("Calcul terminé !", "Logiciel Jalreza : Calcul de portance de pieux par les essais au pénétrométre statique", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show("Calcul terminé !" & Environment.NewLine _
                            & "Attention: voir les avertissements.", "Logiciel Jalreza : Calcul de portance de pieux par les essais au pénétrométre statique", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Catch ex As Exception
            MessageBox.Show("Erreur inattendue lors de l'édition de la note de calcul " & Environment.NewLine _
                            & ex.Message & Environment.NewLine & ex.StackTrace, Me.Text,
                            MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Exit Sub
        End Try

        ' Affichage de la note de calcul
        Try
            ' An Aff.Editeur value not listed here opens nothing, yet the button below still
            ' becomes visible.
            Select Case Aff.Editeur
                Case Editeur.Mon_Editeur

                    Dim FrmEdit As New Global.Editeur.frmEdit

                    FrmEdit.Affichage_frmEdit(Fichier_NotedeCalcul)

                Case Editeur.Wordpad

                    Dim startInfo As New System.Diagnostics.ProcessStartInfo("wordpad.exe")

                    startInfo.WindowStyle = ProcessWindowStyle.Normal

                    startInfo.Arguments = Fichier_NotedeCalcul

                    System.Diagnostics.Process.Start(startInfo.Arguments)
                Case Editeur.Word

                    Dim startInfo As New System.Diagnostics.ProcessStartInfo("word.exe")

                    startInfo.WindowStyle = ProcessWindowStyle.Normal

                    startInfo.Arguments = Fichier_NotedeCalcul

                    System.Diagnostics.Process.Start(startInfo.Arguments)
            End Select
            ' The button is shown only when the display step raised no exception.
            ' Fichier_NotedeCalcul then keeps the path used for reopening.
            BtnNotedeCalcul.Visible = True
        Catch exception As Exception
            ' The stack trace is shown to the user along with the message, so the cause of the
            ' failure can be reported.
            Dim msg As String = "Impossible d'afficher la note de calcul" & Environment.NewLine & "Exception: " & exception.Message & exception.StackTrace
            MessageBox.Show(msg, Me.Text,
                                   MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

    End Sub
    ''' <summary>
    ''' Reopens the last report using Fichier_NotedeCalcul as set by the latest run. The editor is
    ''' chosen from Aff.Editeur at click time, so changing the setting between runs changes how the
    ''' same file is opened.
    ''' </summary>
    Private Sub BtnNotedeCalcul_Click(sender As Object, e As EventArgs) Handles BtnNotedeCalcul.Click

        Try
            Select Case Aff.Editeur
                Case Editeur.Mon_Editeur

                    Dim FrmEdit As New Global.Editeur.frmEdit

                    FrmEdit.Affichage_frmEdit(Fichier_NotedeCalcul)

                Case Editeur.Wordpad

                    Dim startInfo As New System.Diagnostics.ProcessStartInfo("wordpad.exe")

                    startInfo.WindowStyle = ProcessWindowStyle.Normal

                    startInfo.Arguments = Fichier_NotedeCalcul

                    System.Diagnostics.Process.Start(startInfo.Arguments)
                Case Editeur.Word

                    Dim startInfo As New System.Diagnostics.ProcessStartInfo("word.exe")

                    startInfo.WindowStyle = ProcessWindowStyle.Normal

                    startInfo.Arguments = Fichier_NotedeCalcul

                    System.Diagnostics.Process.Start(startInfo.Arguments)
            End Select
        Catch exception As Exception
            Dim msg As String = "Impossible d'afficher la note de calcul" & Environment.NewLine & "Exception: " & exception.Message & exception.StackTrace
            MessageBox.Show(msg, Me.Text,
                                   MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

    End Sub

    ''' <summary>
    ''' Editeur de la note de calcul, codes que frmConfig range dans Aff.Editeur. Déclaré dans la
    ''' fenêtre, d'où Global.Editeur.frmEdit pour la visionneuse.
    ''' </summary>
    Private Enum Editeur
        Mon_Editeur = 1
        Wordpad = 2
        Word = 3
    End Enum

    ''' <summary>
    ''' Modèles de calcul, numérotés comme Aff.ModeleCalcul (General.vb) ; le pieu au pénétromètre
    ''' statique n'a pas de modèle propre dans cette version.
    ''' </summary>
    Private Enum ModeleCalcul_PieuTerrain_Penetro
        PieuPenetrometreStatique = 0
        PieuPressiometreMenard = 2
        PieuModele_PressiometreMenard = 3
        TerrainModele_Penetrometre = 4
        PieuModele_Penetrometre = 5
    End Enum

End Class
