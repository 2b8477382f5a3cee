Imports System.IO

''' <summary>
''' Settings dialog. It reads and writes the shared Aff fields and keeps no settings of its own.
''' </summary>
Public Class frmConfig

    Private Sub frmConfig_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Closing always shows frmMenu again, whichever button or path closed the form.
        frmMenu.Visible = True
    End Sub

    ''' <summary>
    ''' Settings come from the INI file in the current directory when no project is open, otherwise
    ''' from the project file name. Both folders are then checked before the controls are filled.
    ''' </summary>
    Private Sub frmConfig_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim VerifAcces As Boolean = True
        Try
            If Aff.FileName = String.Empty Then

                Dim FileCfg As String = Directory.GetCurrentDirectory().ToString & "\cfg_CalculetteJalreZa.ini"
                Me.Text = "Configuration du logiciel : [ Aucun projet en cours ]"

                Lecture_fichier_Ini(FileCfg, VerifAcces)

                ' If the INI file cannot be read, the folder checks and Affichage are skipped, so
                ' the controls keep their designer values.
                If VerifAcces = False Then

                    Exit Sub

                End If

            Else

                Dim racine As String = String.Empty
                Dim AffaireEnCours As String = String.Empty

                Lecture_chaine_Racine(Aff.FileName, racine, AffaireEnCours, VerifAcces)

                Me.Text = "Configuration du logiciel : [ " & AffaireEnCours.ToString & " ]"

            End If

            'Le chemin d'acces du repertoire par défaut DATA n'a pas été modifié
            If Aff.i_data = 1 And Aff.msgData <> Directory.GetCurrentDirectory().ToString & "\Data" Then

                ' With i_data = 1 the data path must be the current directory plus \Data. A stored
                ' default path that differs is rebuilt and the user is told.
                Aff.msgData = Directory.GetCurrentDirectory().ToString & "\Data"

                MessageBox.Show("L'adresse du répertoire par défaut du fichier de données a été modifiée." & Environment.NewLine & _
                                "Voir ci-dessous la nouvelle adresse.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)

                'Le chemin d'acces du repertoire personnel DATA n'est plus accessible ou n'existe plus
            ElseIf Not My.Computer.FileSystem.DirectoryExists(Aff.msgData) Then

                ' A missing custom folder falls back to default mode, so i_data is reset along
                ' with the path. Nothing is written to the INI file here.
                Aff.i_data = 1
                Aff.msgData = Directory.GetCurrentDirectory().ToString & "\Data"

                MessageBox.Show("L'adresse du répertoire du fichier de données n'est pas accessible ou n'existe pas." & Environment.NewLine & _
                                 "Provisoirement, le fichier de données sera sauvegardé dans le répertoire suivant :" & Environment.NewLine & _
                                Aff.msgData.ToString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)

            End If

            ' The same two checks apply to the report folder, with Note_de_calcul as the default
            ' subfolder.
            If Aff.i_result = 1 And Aff.msgResult <> Directory.GetCurrentDirectory().ToString & "\Note_de_calcul" Then

                Aff.msgResult = Directory.GetCurrentDirectory().ToString & "\Note_de_calcul"

                MessageBox.Show("L'adresse du répertoire par défaut des notes de calcul a été modifiée." & Environment.NewLine & _
                               "Voir ci-dessous la nouvelle adresse.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)

            ElseIf Not My.Computer.FileSystem.DirectoryExists(Aff.msgResult) Then

                Aff.i_result = 1
                Aff.msgResult = Directory.GetCurrentDirectory().ToString & "\Note_de_calcul"

                MessageBox.Show("L'adresse du répertoire de la note de calcul n'est pas accessible ou n'existe pas." & Environment.NewLine & _
                                "Provisoirement, la note de calcul sera sauvegardé dans le répertoire suivant :" & Environment.NewLine & _
                               Aff.msgResult.ToString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)

            End If

            ' Affichage runs last so the controls show the corrected paths.
            Affichage()

        Catch ex As Exception

            ' Any exception while loading is shown with its stack trace and the form stays open.
            MessageBox.Show("Erreur lors de la lecture du fichier de configuration: " & Environment.NewLine & _
                            ex.Message & ex.StackTrace, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End Try
    End Sub

    ''' <summary>
    ''' Leaves without reading the controls, so Aff keeps the values it had after Load, including
    ''' any folder corrections.
    ''' </summary>
    Private Sub BtnQuit_Click(sender As Object, e As EventArgs) Handles BtnQuit.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Copies the controls into Aff without writing the INI file. It returns before closing if the
    ''' copy fails.
    ''' </summary>
    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click

        Dim Verification As Boolean = True

        'Verification de la lecture du fichier
        Lecture(Verification)

        If Verification = False Then

            Exit Sub

        End If

        'Quitter le formulaire avec verification du bon fonctionnement du logiciel
        Me.Close()

    End Sub

    ''' <summary>
    ''' Copies the controls into Aff, then writes the INI file in the current directory. A failure
    ''' at either step stops before the success message.
    ''' </summary>
    Private Sub BtnSauvegarde_Click(sender As Object, e As EventArgs) Handles BtnSauvegarde.Click

        Dim Verification As Boolean = True
        Dim FileCfg As String = Directory.GetCurrentDirectory().ToString & "\cfg_CalculetteJalreZa.ini"

        'Vérification de la lecture des données renseignées dans le formulaire
        Lecture(Verification)
        If Verification = False Then

            Exit Sub

        End If

        'Vérifcation de l'écriture dans le fichier INI des données renseignés dans le formulaire
        Ecriture_fichier_Cfg_Ini(FileCfg, Verification)

        If Verification = False Then

            Exit Sub

        End If

        MessageBox.Show("Fichier de configuration modifié avec succés.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub

    ''' <summary>
    ''' Replaces the Aff values with Variables_generales and redraws. Nothing reaches the INI file
    ''' until Save is used.
    ''' </summary>
    Private Sub BtnReinit_Click(sender As Object, e As EventArgs) Handles BtnReinit.Click

        Dim Messagereponse As DialogResult

        Messagereponse = MessageBox.Show("Attention, vous allez modifier vos préférences !!!!" & Environment.NewLine & _
                                         "Voulez-vous continuer?", "Calculette Géotechnique", MessageBoxButtons.YesNo, _
                                          MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)

        If Messagereponse = Windows.Forms.DialogResult.Yes Then

            'Modification de la configuration
            Variables_generales()

            'Affichage
            Affichage()

        End If

    End Sub

    ''' <summary>
    ''' Copies the controls into Aff. Verif is only ever set to False here, so the caller must start
    ''' it at True.
    ''' </summary>
    Private Sub Lecture(ByRef Verif As Boolean)

        Try

            'Traitement suivant l'option sélectionnée
            If RbtnDatadefaut.Checked = True Then

                'Chemin du répertoire de sauvegarde par défaut
                Aff.msgData = Directory.GetCurrentDirectory().ToString & "\Data"
                ' Mode 1 is the default folder and 2 a custom one; Load and Affichage test the
                ' same values. In default mode the path is rebuilt here, whatever the label shows.
                Aff.i_data = 1

            Else

                'Modification de l'adresse de sauvegarde des fichiers de données
                Aff.msgData = LblData.Text
                Aff.i_data = 2

            End If


            'Traitement suivant l'option sélectionnée
            If RbtnResultDefaut.Checked = True Then

                'Chemin du répertoire de sauvegarde par défaut
                Aff.msgResult = Directory.GetCurrentDirectory().ToString & "\Note_de_calcul"
                Aff.i_result = 1

            Else

                'Modification de l'adresse de sauvegarde des notes de calculs
                Aff.msgResult = LblResult.Text
                Aff.i_result = 2

            End If


            'Récuperation du chantier en cours
            Aff.Chantier = TxtChantier.Text
            Aff.Redacteur = TxtRedacteur.Text

            'Envoi de l'option editeur
            If RbtnEditeurInterne.Checked = True Then Aff.Editeur = 1
            If RbtnWordPad.Checked = True Then Aff.Editeur = 2
            If RbtnWord.Checked = True Then Aff.Editeur = 3

        Catch ex As Exception

            Verif = False
            MessageBox.Show("Erreur lors de lecture des données renseignées: " & Environment.NewLine & _
                            ex.Message & ex.StackTrace, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End Try
    End Sub

    Private Sub Affichage()

        'Chantier et Redacteur
        TxtChantier.Text = Aff.Chantier
        TxtRedacteur.Text = Aff.Redacteur

        'Repertoire de sauvegarde des notes de calcul
        If Aff.i_result = 1 Then

            RbtnResultDefaut.Checked = True

        Else

            RbtnResultPerso.Checked = True

        End If

        'Repertoire de sauvegarde des fichiers de données
        If Aff.i_data = 1 Then

            RbtnDatadefaut.Checked = True

        Else

            RbtndataPerso.Checked = True

        End If

        ' The labels are set after the radio buttons, because checking a default button makes its
        ' CheckedChanged handler overwrite the label.
        LblData.Text = Aff.msgData
        LblResult.Text = Aff.msgResult

        ' Editeur codes match Lecture: 1 internal editor, 2 WordPad, 3 Word. Any other value
        ' leaves the radio buttons as they were.
        Select Case Aff.Editeur
            Case 1 : RbtnEditeurInterne.Checked = True
            Case 2 : RbtnWordPad.Checked = True
            Case 3 : RbtnWord.Checked = True
        End Select

    End Sub

    Private Sub BtnResultModif_Click(sender As Object, e As EventArgs) Handles BtnResultModif.Click

        Try

            With FolderBrowserDialog1

                'Root est sur "le bureau"
                .RootFolder = Environment.SpecialFolder.Desktop

                'Le texte affiché au-dessus de la boîte de dialogue
                .Description = "Selectionnez le répertoire ..."

                'Permet à l'utilisateur de créer un dossier
                .ShowNewFolderButton = True

                ' An empty SelectedPath after OK keeps the previous folder in the label.
                If .ShowDialog() = DialogResult.OK Then

                    If .SelectedPath = String.Empty Then

                        MessageBox.Show("Aucune sélection", "Modification de répertoire ...", MessageBoxButtons.OK, MessageBoxIcon.Warning)

                    Else

                        LblResult.Text = .SelectedPath

                    End If
                End If
            End With

        Catch ex As Exception

            MessageBox.Show(ex.Message, "Modification de répertoire ...", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub

        End Try
    End Sub

    Private Sub RbtnResultDefaut_CheckedChanged(sender As Object, e As EventArgs) Handles RbtnResultDefaut.CheckedChanged

        'Répertoire par défaut
        If RbtnResultDefaut.Checked = True Then

            'Masquage du bouton modifier
            BtnResultModif.Visible = False

            'Affectation du repertoire de sauvegarde par defaut, le répertoire de l'application
            LblResult.Text = Directory.GetCurrentDirectory().ToString

        End If

    End Sub

    ''' <summary>
    ''' The Modify button is the only way to pick a custom folder. LblResult keeps its current text
    ''' until a folder is chosen.
    ''' </summary>
    Private Sub RbtnResultPerso_CheckedChanged(sender As Object, e As EventArgs) Handles RbtnResultPerso.CheckedChanged

        'Répertoire personnalisé
        If RbtnResultPerso.Checked = True Then

            'Affichage et focus sur le bouton modifier
            BtnResultModif.Visible = True
            BtnResultModif.Focus()

        End If

    End Sub

    Private Sub RbtnDatadefaut_CheckedChanged(sender As Object, e As EventArgs) Handles RbtnDatadefaut.CheckedChanged

        'Répertoire par défaut
        If RbtnDatadefaut.Checked = True Then

            'Masquage du bouton modifier
            BtnDataModif.Visible = False

            'Affectation du repertoire de sauvegarde par defaut, le répertoire de l'application
            LblData.Text = Directory.GetCurrentDirectory().ToString

        End If

    End Sub

    ''' <summary>
    ''' The Modify button is the only way to pick a custom folder. LblData keeps its current text
    ''' until a folder is chosen.
    ''' </summary>
    Private Sub RbtndataPerso_CheckedChanged(sender As Object, e As EventArgs) Handles RbtndataPerso.CheckedChanged

        'Répertoire personnalisé
        If RbtndataPerso.Checked = True Then

            'Affichage et focus sur le bouton modifier
            BtnDataModif.Visible = True
            BtnDataModif.Focus()

        End If

    End Sub

    Private Sub BtnDataModif_Click(sender As Object, e As EventArgs) Handles BtnDataModif.Click

        Try

            With FolderBrowserDialog1

                'Root est sur "le bureau"
                .RootFolder = Environment.SpecialFolder.Desktop

                'Le texte affiché au-dessus de la boîte de dialogue
                .Description = "Selectionnez le répertoire ..."

                'Permet à l'utilisateur de créer un dossier
                .ShowNewFolderButton = True

                If .ShowDialog() = DialogResult.OK Then

                    If .SelectedPath = String.Empty Then

                        MessageBox.Show("Aucune sélection", "Modification de répertoire ...", MessageBoxButtons.OK, MessageBoxIcon.Warning)

                    Else

                        LblData.Text = .SelectedPath

                    End If
                End If
            End With

        Catch ex As Exception

            MessageBox.Show(ex.Message, "Modification de répertoire ...", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub

        End Try

    End Sub
End Class
