' Windows form that collects pile and soil data on tabs, runs a pressiometric bearing-capacity
' calculation and saves the calculation report as an RTF file. The calculate button runs the steps
' in order: read the data, check it, write the hypotheses, then run the calculation for the model
' chosen in Aff.ModeleCalcul, all into one RTF writer. The text is then saved to a time-stamped
' file in the Aff.msgResult folder and opened with the editor chosen in Aff.Editeur. The
' Fichier_NotedeCalcul path is state shared by the calculate and reopen buttons, so a report can
' be reopened only after a run has set it.
Partial Public Class frmPieu_Terrain_Pressio
    Inherits System.Windows.Forms.Form

    ' Codes de l'éditeur de la note de calcul, tels que frmConfig les range dans Aff.Editeur.
    Enum TEXTEDITOR
        Jalreza = 1
        Wordpad = 2
        Word = 3
    End Enum

    ' A l'ouverture, les deux onglets montrent les données du modèle de calcul Aff.ModeleCalcul.
    Private Sub frmPieu_Terrain_Pressio_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Affichage_onglet1()
        Affichage_onglet2()
    End Sub

    ''' <summary>
    ''' Tab 0 puts focus on the pile name box. Tab 1 acts only for model 3, and only to make sure
    ''' the soundings combo shows an entry at index 0.
    ''' </summary>
    Private Sub Tc1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TC1.SelectedIndexChanged
        Select Case TC1.SelectedIndex
            Case 0
                TxtPieuNom.Focus()
            Case 1
                Select Case Aff.ModeleCalcul
                    Case 1 'Modele terrain
                    Case 2 'Pieu modele
                    Case 3 'Modèle terrain et essai pressiometrique
                        ' With no pressiometric soundings, the list is rebuilt with a single
                        ' default entry, so Items(0) exists for the text to show.
                        If SondagesPressio.Count = 0 Then
                            CbSondages.Items.Clear()
                            CbSondages.Items.Insert(0, "Sondage n°1")
                            CbSondages.Text = CbSondages.Items(0).ToString
                        Else
                            ' This branch reads Items(0) without checking, so it expects the combo
                            ' to have been filled already whenever soundings exist.
                            CbSondages.Text = CbSondages.Items(0).ToString
                        End If
                        CbSondages.Focus()
                End Select
        End Select
    End Sub
    ''' <summary>
    ''' Runs whenever the tab control gets focus, whatever tab is showing.
    ''' </summary>
    Private Sub TC1_Enter(sender As Object, e As EventArgs) Handles TC1.Enter
        TxtPieuNom.Focus()
    End Sub

    Private Sub Tc1_Deselecting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles TC1.Deselecting
        Select Case e.TabPageIndex
            Case 0

            Case 1

            Case 2

        End Select
    End Sub

    ' Base font of every report, made once rather than on each run.
    Private Shared ReadOnly PoliceNote As New Font(FontFamily.GenericSerif, 12.0F, FontStyle.Regular)

    ''' <summary>
    ''' Runs four stages, each in its own Try block. A failure or exception in any stage ends the
    ''' handler there, so later stages never run on partial results.
    ''' </summary>
    Private Sub BtnCalcul_Click(sender As Object, e As EventArgs) Handles BtnCalcul.Click
        Dim Erreur As Boolean = True
        Dim str As String = String.Empty
        Dim writer As New IO.StringWriter
        ' The hypotheses and the results are written into this one writer, using the shared report
        ' font. The text ends up in the StringWriter beneath it.
        Dim rtfWriter As New To_Rtf.RtfAnsiTextWriter(writer, PoliceNote)

        ' The path is reset and the reopen button hidden on every run. The path is set again just
        ' before the report file is written.
        Fichier_NotedeCalcul = String.Empty
        BtnNotedeCalcul.Visible = False
        Try
            ' The code treats Erreur coming back False as bad data. It starts as True, so a
            ' routine that leaves it untouched counts as success.
            Call Lecture_Donnees(Erreur)
            If Erreur = False Then
                MessageBox.Show("Erreur dans les données. La séquence de calcul ne peut être lancée." & Environment.NewLine & "Merci de bien vouloir apporter les corrections nécessaires.", Me.Text, MessageBoxButtons.OK,
                           MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Exit Sub
            End If
        Catch ex As Exception
            MessageBox.Show("Erreur inattendue lors de la lecture des données de calcul " & Environment.NewLine & ex.Message & Environment.NewLine & ex.StackTrace, Me.Text, MessageBoxButtons.OK,
                           MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Exit Sub
        End Try

        Try
            ' The same flag is reused for the consistency check. On False the handler leaves
            ' without showing a message of its own.
            Call Coherence_donnees(Erreur)
            If Erreur = False Then
                Exit Sub
            End If

            ' The hypotheses are written before the calculation, so they come first in the report.
            Call Pieux_Ecriture_Hypothese_Note_de_calcul(rtfWriter)

            ' Models 1 and 2 share one routine and model 3 uses the other. Any other value runs no
            ' calculation, leaves Erreur True, and still writes a report that holds only the
            ' hypotheses.
            Select Case Aff.ModeleCalcul
                Case 1, 2 'Modele Terrain et Pieu modele
                    Call Calcul_Pieu_Portance_ModeleTerrain_Pressiometrique(rtfWriter, Erreur)
                Case 3  'Modèle terrain et essai pressiometrique
                    Call Calcul_Pieu_Portance_PieuModele_Pressiometrique(rtfWriter, Erreur)
            End Select
            If Erreur = False Then
                Exit Sub
            End If
        Catch ex As Exception
            MessageBox.Show("Erreur inattendue lors du calcul de la portance par le modèle de terrain et essais pressiométrique" & Environment.NewLine & ex.Message & Environment.NewLine & ex.StackTrace, Me.Text, MessageBoxButtons.OK,
                           MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Exit Sub
        End Try

        Try
            ' The file name is "Pieux_" plus the current time as formatted by Mise_en_Forme_date,
            ' plus ".rtf". It goes in the Aff.msgResult folder.
            str = "Pieux_" & Mise_en_Forme_date(Date.Now) & ".rtf"
            Fichier_NotedeCalcul = Aff.msgResult & "\" & str

            ' Generate is called on the RTF writer before the StringWriter's text is read, so the
            ' saved file holds the generated document.
            rtfWriter.Generate()
            IO.File.WriteAllText(Fichier_NotedeCalcul, writer.ToString())
            ' The icon and wording depend only on whether Aff.msg_Avertiss holds any warnings when
            ' the run ends.
            If Aff.msg_Avertiss.Count = 0 Then
                MessageBox.Show("Calcul terminé !", "Logiciel Jalreza : Calcul de portance de pieux par la méthode pressiométrique", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show("Calcul terminé !" & Environment.NewLine & "Attention: voir les avertissements.", "Logiciel Jalreza : Calcul de portance de pieux par la méthode pressiométrique", MessageBoxButtons.OK, MessageBoxIcon.Warning)

            End If
        Catch ex As Exception
            MessageBox.Show("Erreur inattendue lors de l'édition de la note de calcul " & Environment.NewLine & ex.Message & Environment.NewLine & ex.StackTrace, Me.Text, MessageBoxButtons.OK,
                           MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Exit Sub
        End Try

        Try
            Select Case Aff.Editeur
                Case TEXTEDITOR.Jalreza
                    ' The built-in editor form gets the report path directly.
                    Dim FrmEditeurNotedeCalcul As New Editeur.frmEdit
                    FrmEditeurNotedeCalcul.Affichage_frmEdit(Fichier_NotedeCalcul)

                Case TEXTEDITOR.Wordpad
                    Dim startInfo As System.Diagnostics.ProcessStartInfo

                    startInfo = New System.Diagnostics.ProcessStartInfo("wordpad.exe")
                    startInfo.WindowStyle = ProcessWindowStyle.Normal
                    startInfo.Arguments = Fichier_NotedeCalcul
                    System.Diagnostics.Process.Start(startInfo.Arguments)
                Case TEXTEDITOR.Word
                    Dim startInfo As System.Diagnostics.ProcessStartInfo

                    startInfo = New System.Diagnostics.ProcessStartInfo("word.exe")
                    startInfo.WindowStyle = ProcessWindowStyle.Normal
                    startInfo.Arguments = Fichier_NotedeCalcul
                    System.Diagnostics.Process.Start(startInfo.Arguments)
            End Select
            ' The reopen button is shown only when the display block finishes without an
            ' exception. A report that was saved but could not be shown cannot be reopened from
            ' here.
            BtnNotedeCalcul.Visible = True

        Catch ex As Exception
            MessageBox.Show("Impossible d'afficher la note de calcul" & Environment.NewLine & "Exception: " & ex.Message & ex.StackTrace, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the report saved by the last run, using the same editor choice as the calculate
    ''' button. The button is hidden at the start of each run, so this never sees the empty path set
    ''' then.
    ''' </summary>
    Private Sub BtnNotedeCalcul_Click(sender As Object, e As EventArgs) Handles BtnNotedeCalcul.Click
        Try
            Select Case Aff.Editeur
                Case TEXTEDITOR.Jalreza
                    Dim FrmEditeurNotedeCalcul As New Editeur.frmEdit
                    FrmEditeurNotedeCalcul.Affichage_frmEdit(Fichier_NotedeCalcul)

                Case TEXTEDITOR.Wordpad
                    Dim startInfo As System.Diagnostics.ProcessStartInfo

                    startInfo = New System.Diagnostics.ProcessStartInfo("wordpad.exe")
                    startInfo.WindowStyle = ProcessWindowStyle.Normal
                    startInfo.Arguments = Fichier_NotedeCalcul
                    System.Diagnostics.Process.Start(startInfo.Arguments)
                Case TEXTEDITOR.Word
                    Dim startInfo As System.Diagnostics.ProcessStartInfo

                    startInfo = New System.Diagnostics.ProcessStartInfo("word.exe")
                    startInfo.WindowStyle = ProcessWindowStyle.Normal
                    startInfo.Arguments = Fichier_NotedeCalcul
                    System.Diagnostics.Process.Start(startInfo.Arguments)
            End Select

        Catch ex As Exception
            MessageBox.Show("Impossible d'afficher la note de calcul" & Environment.NewLine & "Exception: " & ex.Message & ex.StackTrace, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub
End Class
