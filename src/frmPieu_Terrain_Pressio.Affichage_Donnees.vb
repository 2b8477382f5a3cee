' Moves project data between the form's two tabs and the in-memory model (Pieux, SondageModele or
' SondagesPressio, and Aff), and saves or loads it. Saving reads both tabs through Lecture_Donnees
' and checks them with Coherence_donnees, and calls SerializeData only if both succeed. Loading
' builds fresh model objects and fills them through DeSerializeData. It then resets the data and
' result folders where needed and redraws the tabs with Affichage_onglet1 and Affichage_onglet2.
' Aff.ModeleCalcul selects the ground model shown and read on the second tab: 1 and 2 use
' SondageModele, and 3 uses the SondagesPressio list, one sounding at a time. Pile dimensions are
' held in metres but shown in centimetres (cm² for Ab), so display and reading scale by 100 or
' 10000 in matching places.
Imports System.Text.Encoding
Imports System.IO
Imports System.Xml.Serialization

Partial Public Class frmPieu_Terrain_Pressio
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Save sequence: ask for a file name if none is known yet, read the tabs into the model, check
    ''' coherence, then serialize. Each step runs only if the one before it succeeded.
    ''' </summary>
    Private Sub BtnSauvegarder_Click(sender As Object, e As EventArgs) Handles BtnSauvegarder.Click
        Try
            ' Enregistrement des données dans un fichier.
            If Aff.FileName = String.Empty Then
                Dim title As String = "Validez le nom de l'affaire"
                Dim Caption As String = "Calcul de la portance de pieux par la méthode pressiométrique"
                Dim DefaultText As String = "Exemple 1"
                Dim InBxFileName As New InputBox() With {.Text = Caption}
                InBxFileName.Lbl.Text = title
                InBxFileName.ShowDialog()
                InBxFileName.Txt.Focus()
                Dim userInput As String = String.Empty
                userInput = InBxFileName.Txt.Text
                ' Empty text with OK stops with an error, and Cancel stops silently. Any other
                ' dialog result continues with the typed name.
                If String.IsNullOrEmpty(userInput) And InBxFileName.DialogResult = Windows.Forms.DialogResult.OK Then
                    MessageBox.Show("Erreur:" & Environment.NewLine & "Aucun nom de répertoire de sauvegarde n'a été indiqué. Aucune sauvegarde n'a été effectuée.", Caption, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                    InBxFileName.Dispose()
                    Exit Sub
                ElseIf InBxFileName.DialogResult = Windows.Forms.DialogResult.Cancel Then
                    InBxFileName.Dispose()
                    Exit Sub
                End If

                ' Only leading and trailing spaces, commas, semicolons, underscores and colons are
                ' removed. For example " _Essai; " becomes "Essai", while inner characters stay
                ' unchanged.
                userInput = userInput.Trim(New Char() {" ", ",", ";", "_", ":"})
                Aff.FileName = userInput
                ' If a stored data or result folder no longer exists, the process's current
                ' directory is used instead, so the path built below points to an existing folder.
                If Not My.Computer.FileSystem.DirectoryExists(Aff.msgData) Then Aff.msgData = Directory.GetCurrentDirectory
                If Not My.Computer.FileSystem.DirectoryExists(Aff.msgResult) Then Aff.msgResult = Directory.GetCurrentDirectory
                ' Builds the full path as msgData & "\" & name & ".txt". For example the name
                ' "Essai" becomes msgData\Essai.txt.
                Aff.FileName = Aff.msgData + "\" + Aff.FileName + ".txt"

                InBxFileName.Dispose()
            End If

            ' Entrer les données dans le modèle de terrain et/ou ailleurs
            Dim bln As Boolean = True
            ' Lecture_Donnees must run first: it copies the tab contents into Pieux and the
            ' soundings, which Coherence_donnees then inspects. bln comes back False on any
            ' unreadable field.
            Lecture_Donnees(bln)
            If Not bln Then
                MessageBox.Show("Erreur dans les données. La séquence de calcul ne peut être lancée." & Environment.NewLine & "Merci de bien vouloir apporter les corrections nécessaires.", Text, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Exit Sub
            End If
            Coherence_donnees(bln)
            ' Coherence_donnees shows its own message for the first fault it finds, so nothing
            ' more is shown here.
            If Not bln Then Exit Sub
            ' Reached only when reading and coherence both passed, so only validated data are
            ' written.
            SerializeData()

            MessageBox.Show("Sauvegarde réalisée ", Text, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)

        Catch ex As Exception
            ' Any exception from reading, checking or serializing ends here, and the message
            ' includes the stack trace.
            MessageBox.Show("Erreur inattendue lors de la sauvegarde des données de calcul " & Environment.NewLine & ex.Message & Environment.NewLine & ex.StackTrace, Text, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    ''' <summary>
    ''' Opens a saved project: choose a .txt file, rebuild the model objects from it, make sure the
    ''' data and result folders exist, then redraw both tabs.
    ''' </summary>
    Private Sub BtnCharger_Click(sender As Object, e As EventArgs) Handles BtnCharger.Click
        Dim dlgOpen As New OpenFileDialog()

        Try
            With dlgOpen
                ' Starts browsing in the project's data folder when one is set, otherwise in My
                ' Documents.
                If Aff.msgData <> String.Empty Then
                    .InitialDirectory = Aff.msgData
                Else
                    .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
                End If
                .FileName = ""
                .CheckFileExists = True
                .CheckPathExists = True
                .DefaultExt = "txt"
                .DereferenceLinks = True
                .Title = "Ouvrir le projet"
                .FilterIndex = 1
                .Filter = "Fichiers textes (*.txt)|*.txt|Tous les fichiers (*.*)|*.*"
                .Multiselect = False
                .RestoreDirectory = True
                .ShowHelp = True
                .ShowReadOnly = False
                .ReadOnlyChecked = False
                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    If .FileName <> "" Then
                        ' Fresh instances are created before reading, so nothing from the previous
                        ' project survives. If the load fails, these objects stay in their newly
                        ' created state.
                        Pieux = New clsPieux
                        SondageModele = New clsSondagePressio
                        Aff = New clsAffaire
                        Dim Racine As String = String.Empty
                        Dim fn As String = String.Empty
                        Dim bln As Boolean = True
                        ' This fills Racine, fn and bln. fn is the name shown in the window title.
                        Lecture_chaine_Racine(.FileName, Racine, fn, bln)
                        If bln Then
                            ' DeSerializeData runs only if Lecture_chaine_Racine succeeded, and it
                            ' receives the Racine string produced there. Its own success comes
                            ' back in bln.
                            DeSerializeData(.FileName, Racine, bln)
                            If bln Then
                                ' Keeps the path that was actually opened, so a later save
                                ' overwrites this file even if it was moved since it was written.
                                If Aff.FileName <> .FileName Then Aff.FileName = .FileName
                                ' When i_data is 1, msgData is forced to the Data subfolder of the
                                ' current directory and the user is told. Otherwise a missing
                                ' stored folder sets i_data to 1 and falls back to the same Data
                                ' subfolder.
                                If (Aff.i_data = 1) AndAlso Aff.msgData <> Directory.GetCurrentDirectory & "\Data" Then
                                    Aff.msgData = Directory.GetCurrentDirectory & "\Data"
                                    MessageBox.Show("L'adresse du répertoire par défaut du fichier de données a été modifiée." & Environment.NewLine & "Voir dans le formulaire Configuration, la nouvelle adresse.", Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Else
                                    If Not My.Computer.FileSystem.DirectoryExists(Aff.msgData) Then
                                        Aff.i_data = 1
                                        Aff.msgData = Directory.GetCurrentDirectory & "\Data"
                                        MessageBox.Show("L'adresse du répertoire du fichier de données n'est pas accessible ou n'existe pas." & Environment.NewLine & "Provisoirement, le fichier de données sera sauvegardé dans le répertoire suivant :" & Environment.NewLine & Aff.msgData, Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    End If
                                End If
                                ' Same rule for the calculation notes: i_result equal to 1 forces
                                ' the Note_de_calcul subfolder, and a missing folder sets i_result
                                ' to 1 and uses that subfolder.
                                If (Aff.i_result = 1) AndAlso Aff.msgResult <> Directory.GetCurrentDirectory & "\Note_de_calcul" Then
                                    Aff.msgResult = Directory.GetCurrentDirectory & "\Note_de_calcul"
                                    MessageBox.Show("L'adresse du répertoire par défaut des notes de calcul a été modifiée." & Environment.NewLine & "Voir ci-dessous la nouvelle adresse.", Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Else
                                    If Not My.Computer.FileSystem.DirectoryExists(Aff.msgResult) Then
                                        Aff.i_result = 1
                                        Aff.msgResult = Directory.GetCurrentDirectory & "\Note_de_calcul"
                                        MessageBox.Show("L'adresse du répertoire de la note de calcul n'est pas accessible ou n'existe pas." & Environment.NewLine & "Provisoirement, la note de calcul sera sauvegardée dans le répertoire suivant :" & Environment.NewLine & Aff.msgResult, Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    End If
                                End If
                                ' Affichage_onglet2, called just below, writes its own title for
                                ' ModeleCalcul 1, 2 and 3, so this title remains only for any
                                ' other value.
                                Text = "Portance de pieu par mesures pressiométriques : [ " & fn.ToString() & " ]"

                                ' The pile tab is drawn first, then the ground tab, which depends
                                ' on Aff.ModeleCalcul as read from the file.
                                Affichage_onglet1()
                                Affichage_onglet2()
                            Else
                                Text = "Portance de pieu par mesures pressiométriques : [ aucun fichier de données ]"
                                MessageBox.Show("Pb sur la deserialization du fichier Data", "Ouverture du fichier data: ", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        Else
                            Text &= ": [ aucun fichier de données ]"
                        End If
                    Else
                        Text = "Portance de pieu par mesures pressiométriques : [ aucun fichier de données ]"
                        MessageBox.Show("Aucun nom de fichier Data n'a été indiqué.", "Ouverture du fichier data: ", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                End If
            End With

        Catch ex As Exception
            Text &= ": [ aucun fichier de données ]"
            MessageBox.Show("Erreur lors de la lecture du fichier: " & Environment.NewLine & ex.Message & ex.StackTrace, "Ouverture de fichier data: " & Aff.FileName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' The dialog is disposed whether loading succeeds or throws.
            dlgOpen.Dispose()
        End Try
    End Sub

    ' Evènement clic pour redéfinir les valeurs par défaut pour la note de calcul
    Private Sub BtnReinitialiser_Click(sender As Object, e As EventArgs) Handles BtnReinitialiser.Click
        ' FileName and ModeleCalcul in Aff are kept, so the next save targets the same file and
        ' the ground tab is redrawn in the same mode. The pile tab is not redrawn here. The pile
        ' model starts again from sounding n°1.
        Pieux = New clsPieux
        SondageModele = New clsSondagePressio
        ' The sounding list is emptied and the selector shows a single entry again. In model 3,
        ' Affichage_onglet2 then finds Count = 0 and keeps this single entry.
        SondagesPressio = New List(Of clsSondagePressio)
        LblSondagesNB.Text = "1"
        CbSondages.Items.Clear()
        CbSondages.Items.Add("Sondage n°1")
        CbSondages.SelectedIndex = 0

        With Aff
            ' Clears the accumulated warnings and the two investigated-area dimensions shown in
            ' model 3.
            .msg_Avertiss.Clear()
            .SurfInvestGeotechLargeur = 0.0
            .SurfInvestGeotechLongueur = 0.0
        End With

        ' Redraws only the ground tab, in the current ModeleCalcul.
        Affichage_onglet2()
    End Sub

    ' Fonction commune pour l'affichage des informations de l'onglet1.
    Private Sub Affichage_onglet1()
        ' bln stays True and serves as the second Case value below, so that branch covers CotesNGF
        ' = True.
        Dim bln As Boolean = True
        ' Rendre invisible les choix spécifiques lorsqu'on change le type de pieu
        lblCategorieMicropieux.Visible = False
        CbPieuCat1718.Visible = False
        BtnHlpCatEquivMicropieu.Visible = False
        ChkbAbatGrandeLongueur.Visible = False
        BtnHlpAbbat50.Visible = False
        ChkbVibrofoncage.Visible = False
        BtnHlpVibrofoncage.Visible = False
        ChkbResistancePointe.Visible = False
        BtnHlpResistancePointe.Visible = False

        With Pieux
            ' Caractéristique du terrain
            TxtPieuNom.Text = .Nom
            ' With relative levels the natural ground is shown as 0.00. With levels in the NGF
            ' reference datum, CoteTN is shown with two decimals.
            Select Case .CotesNGF
                Case Is = False
                    RbtnCoteRelative.Checked = True
                    TxtCoteTerrainNaturel.Text = "0.00"
                Case Is = bln
                    RbtnCoteNGF.Checked = True
                    TxtCoteTerrainNaturel.Text = .CoteTN.ToString("#0.00")
            End Select
            txtCoteTete.Text = .CoteTete.ToString("#0.00")
            txtCotePointe.Text = .CotePointe.ToString("#0.00")

            ' Type et Caractéristique du pieu
            Select Case .Categorie
                ' Categorie 1 to 20 maps to fixed CbPieuType item indices, so the combo must hold
                ' at least 26 items. Where the case branches on Abreviation, an unlisted
                ' abbreviation leaves the combo text unchanged.
                Case Is = 1 ' Pieu foré tubé. Tubage récupéré
                    ' For categories 1, 2 and 5 (FSR and FBR), the long-pile reduction option is
                    ' shown and mirrors AbattementGrandeLongueur.
                    CbPieuType.Text = CbPieuType.Items(0).ToString
                    ChkbAbatGrandeLongueur.Visible = True
                    BtnHlpAbbat50.Visible = True
                    If .AbattementGrandeLongueur Then ChkbAbatGrandeLongueur.Checked = True Else ChkbAbatGrandeLongueur.Checked = False
                Case Is = 2 ' Pieu foré tubé. Tubage perdu
                    CbPieuType.Text = CbPieuType.Items(1).ToString
                    ChkbAbatGrandeLongueur.Visible = True
                    BtnHlpAbbat50.Visible = True
                    If .AbattementGrandeLongueur Then ChkbAbatGrandeLongueur.Checked = True Else ChkbAbatGrandeLongueur.Checked = False
                Case Is = 3 ' Pieu battu préfabriqué en béton
                    CbPieuType.Text = CbPieuType.Items(2).ToString
                Case Is = 4 ' Pieu vissé moulé en béton
                    CbPieuType.Text = CbPieuType.Items(3).ToString
                Case Is = 5 ' Pieu foré simple tube ou foré tube récupéré
                    ' Categories 5, 6, 9, 19 and 20 hold several combo entries, and Abreviation
                    ' selects which one.
                    Select Case .Abreviation
                        Case Is = "FSR"
                            CbPieuType.Text = CbPieuType.Items(4).ToString
                            ChkbAbatGrandeLongueur.Visible = True
                            BtnHlpAbbat50.Visible = True
                            If .AbattementGrandeLongueur Then ChkbAbatGrandeLongueur.Checked = True Else ChkbAbatGrandeLongueur.Checked = False
                        Case Is = "FBR"
                            CbPieuType.Text = CbPieuType.Items(5).ToString
                            ChkbAbatGrandeLongueur.Visible = True
                            BtnHlpAbbat50.Visible = True
                            If .AbattementGrandeLongueur Then ChkbAbatGrandeLongueur.Checked = True Else ChkbAbatGrandeLongueur.Checked = False
                        Case Is = "PU"
                            CbPieuType.Text = CbPieuType.Items(6).ToString
                    End Select
                Case Is = 6 ' Pieu foré tube de faible diamètre ou foré tube de faible diamètre tubage récupéré
                    Select Case .Abreviation
                        Case Is = "FTC"
                            CbPieuType.Text = CbPieuType.Items(7).ToString
                        Case Is = "FTCD"
                            CbPieuType.Text = CbPieuType.Items(8).ToString
                    End Select
                Case Is = 7 ' Pieu parallélipipédique
                    CbPieuType.Text = CbPieuType.Items(9).ToString
                Case Is = 8 ' Pieu injecté Terra
                    CbPieuType.Text = CbPieuType.Items(10).ToString
                Case Is = 9 ' Pieu battu ou vissé en béton armé
                    Select Case .Abreviation
                        Case Is = "BPF"
                            CbPieuType.Text = CbPieuType.Items(11).ToString
                        Case Is = "BPR"
                            CbPieuType.Text = CbPieuType.Items(12).ToString
                    End Select
                Case Is = 10 ' Pieu métallique tubé ou non
                    CbPieuType.Text = CbPieuType.Items(13).ToString
                Case Is = 11 ' Pieu injecté par bulbe
                    CbPieuType.Text = CbPieuType.Items(14).ToString
                Case Is = 12 ' Pieu tarière
                    CbPieuType.Text = CbPieuType.Items(15).ToString
                Case Is = 13 ' Pieu vissé moulé à la tarière creuse
                    CbPieuType.Text = CbPieuType.Items(16).ToString
                    ' Categories 13, 14 and 16 show the vibro-driving option, which mirrors
                    ' Vibrofoncage.
                    ChkbVibrofoncage.Visible = True
                    BtnHlpVibrofoncage.Visible = True
                    If .Vibrofoncage Then ChkbVibrofoncage.Checked = True Else ChkbVibrofoncage.Checked = False
                Case Is = 14 ' Pieu foré tube de moins de 35 cm ou battu (Tubé) avec bulbe
                    CbPieuType.Text = CbPieuType.Items(17).ToString
                    ChkbVibrofoncage.Visible = True
                    BtnHlpVibrofoncage.Visible = True
                    If .Vibrofoncage Then ChkbVibrofoncage.Checked = True Else ChkbVibrofoncage.Checked = False
                Case Is = 15 ' Pieu préfabriqué battu précontraint
                    CbPieuType.Text = CbPieuType.Items(18).ToString
                Case Is = 16 ' Pieu battu tube en béton ou Pieu métallique tubé
                    CbPieuType.Text = CbPieuType.Items(19).ToString
                    ChkbVibrofoncage.Visible = True
                    BtnHlpVibrofoncage.Visible = True
                    If .Vibrofoncage Then ChkbVibrofoncage.Checked = True Else ChkbVibrofoncage.Checked = False
                Case Is = 17 ' Pieu Injecté Sol et Injecté Racine
                    CbPieuType.Text = CbPieuType.Items(20).ToString
                    lblCategorieMicropieux.Visible = True
                    CbPieuCat1718.Visible = True
                    BtnHlpCatEquivMicropieu.Visible = True
                    ' Maps CategorieAssimil to an item of CbPieuCat1718: values 1 to 16 go to item
                    ' n−1, 19 goes to item 16, 20 to item 17, and any other value to item 0. For
                    ' example, 19 shows item 16. Lecture_Donnees applies the reverse mapping.
                    If .CategorieAssimil < 17 Then
                        CbPieuCat1718.Text = CbPieuCat1718.Items(.CategorieAssimil - 1).ToString
                    ElseIf .CategorieAssimil = 19 Then
                        CbPieuCat1718.Text = CbPieuCat1718.Items(16).ToString
                    ElseIf .CategorieAssimil = 20 Then
                        CbPieuCat1718.Text = CbPieuCat1718.Items(17).ToString
                    Else
                        CbPieuCat1718.Text = CbPieuCat1718.Items(0).ToString
                    End If
                    ChkbResistancePointe.Visible = True
                    BtnHlpResistancePointe.Visible = True
                    ' The checkbox has the opposite sense of the field: it is checked when
                    ' AucuneResistancedePointe is False, meaning point resistance is counted.
                    If Not .AucuneResistancedePointe Then ChkbResistancePointe.Checked = True Else ChkbResistancePointe.Checked = False
                Case Is = 18 ' Pieu moulé tube Starsol ou injecté Starsol
                    CbPieuType.Text = CbPieuType.Items(21).ToString
                    lblCategorieMicropieux.Visible = True
                    CbPieuCat1718.Visible = True
                    BtnHlpCatEquivMicropieu.Visible = True
                    ' Same CategorieAssimil mapping as for category 17.
                    If .CategorieAssimil < 17 Then
                        CbPieuCat1718.Text = CbPieuCat1718.Items(.CategorieAssimil - 1).ToString
                    ElseIf .CategorieAssimil = 19 Then
                        CbPieuCat1718.Text = CbPieuCat1718.Items(16).ToString
                    ElseIf .CategorieAssimil = 20 Then
                        CbPieuCat1718.Text = CbPieuCat1718.Items(17).ToString
                    Else
                        CbPieuCat1718.Text = CbPieuCat1718.Items(0).ToString
                    End If
                    ChkbResistancePointe.Visible = True
                    BtnHlpResistancePointe.Visible = True
                    If Not .AucuneResistancedePointe Then ChkbResistancePointe.Checked = True Else ChkbResistancePointe.Checked = False
                Case Is = 19 ' Pieu Injecté Terra par Rotation Sens
                    Select Case .Abreviation
                        Case Is = "PIGU"
                            CbPieuType.Text = CbPieuType.Items(22).ToString
                        Case Is = "MIGU"
                            CbPieuType.Text = CbPieuType.Items(23).ToString
                    End Select
                    ' Categories 19 and 20 show the point-resistance option but not the
                    ' equivalent-category list.
                    ChkbResistancePointe.Visible = True
                    BtnHlpResistancePointe.Visible = True
                    If Not .AucuneResistancedePointe Then ChkbResistancePointe.Checked = True Else ChkbResistancePointe.Checked = False
                Case Is = 20 ' Pieu Injecté Terra par Rotation Inverse
                    Select Case .Abreviation
                        Case Is = "PIRS"
                            CbPieuType.Text = CbPieuType.Items(24).ToString
                        Case Is = "MIRS"
                            CbPieuType.Text = CbPieuType.Items(25).ToString
                    End Select
                    ChkbResistancePointe.Visible = True
                    BtnHlpResistancePointe.Visible = True
                    If Not .AucuneResistancedePointe Then ChkbResistancePointe.Checked = True Else ChkbResistancePointe.Checked = False

            End Select
            ' Suite de l'affichage concernant le pieu
            Select Case .Categorie
                ' The model stores dimensions in metres and the form shows centimetres. For
                ' example Ø = 0.60 is displayed as "60".
                Case Is = 1, 2, 5 'Forés tubés
                    Select Case .Geom
                        Case Is = 1 'Cylindrique
                            CbPieuGeometrie.Text = CbPieuGeometrie.Items(0).ToString
                            TxtPieuDiam.Text = (.Ø * 100).ToString("#0")
                        Case Is = 2 'Parallélépipédique
                            CbPieuGeometrie.Text = CbPieuGeometrie.Items(1).ToString
                            TxtPieuDiam.Text = (.W * 100).ToString("#0")
                            TxtForageLongueur.Text = (.L * 100).ToString("#0")
                        ' Geometry 3 is shown with the same width and length fields as geometry 2.
                        Case Is = 3
                            CbPieuGeometrie.Text = CbPieuGeometrie.Items(2).ToString
                            TxtPieuDiam.Text = (.W * 100).ToString("#0")
                            TxtForageLongueur.Text = (.L * 100).ToString("#0")
                    End Select
                Case Is = 3, 4, 6, 11
                    CbPieuGeometrie.Text = CbPieuGeometrie.Items(0).ToString
                    TxtPieuDiam.Text = (.Ø * 100).ToString("#0")
                Case 17 To 20
                    CbPieuGeometrie.Text = CbPieuGeometrie.Items(0).ToString
                    TxtPieuDiam.Text = (.Ø * 100).ToString("#0")
                ' Category 7 uses four dimensions, spread over TxtPieuDiam, TxtForageLongueur,
                ' txtDim3 and txtDim4.
                Case Is = 7 ' Préfabriqués
                    Select Case .Geom
                        Case Is = 1
                            CbPieuGeometrie.Text = CbPieuGeometrie.Items(0).ToString
                        Case Is = 2
                            CbPieuGeometrie.Text = CbPieuGeometrie.Items(1).ToString
                    End Select
                    TxtPieuDiam.Text = (.Bc * 100).ToString("#0")
                    TxtForageLongueur.Text = (.Bf * 100).ToString("#0")
                    txtDim3.Text = (.R * 100).ToString("#0")
                    txtDim4.Text = (.Df * 100).ToString("#0")
                ' Category 8 shows the tool diameter in the first field and the shaft diameter in
                ' the second.
                Case Is = 8 ' Injecté Terra
                    CbPieuGeometrie.Text = CbPieuGeometrie.Items(0).ToString
                    TxtPieuDiam.Text = (.Øoutil * 100).ToString("#0")
                    TxtForageLongueur.Text = (.Øfut * 100).ToString("#0")
                Case Is = 9 ' Pieu battu ou vissé en béton armé
                    Select Case .Geom
                        Case Is = 1 'Cylindrique
                            CbPieuGeometrie.Text = CbPieuGeometrie.Items(0).ToString
                            TxtPieuDiam.Text = (.Ø * 100).ToString("#0")
                        Case Is = 2 'Parallélépipédique
                            CbPieuGeometrie.Text = CbPieuGeometrie.Items(1).ToString
                            TxtPieuDiam.Text = (.W * 100).ToString("#0")
                            TxtForageLongueur.Text = (.L * 100).ToString("#0")
                    End Select
                Case Is = 10 'Pieu métallique tubé ou non
                    CbPieuGeometrie.Text = CbPieuGeometrie.Items(0).ToString
                    ' Ab is an area and is multiplied by 10000 (m² to cm²), while Ps and Bmin are
                    ' multiplied by 100.
                    TxtPieuDiam.Text = (.Ab * 10000).ToString("#0")
                    TxtForageLongueur.Text = (.Ps * 100).ToString("#0")
                    txtDim3.Text = (.Bmin * 100).ToString("#0")
                Case Is = 12, 13 'Tarières
                    Select Case .Geom
                        Case Is = 1
                            CbPieuGeometrie.Text = CbPieuGeometrie.Items(0).ToString
                            TxtPieuDiam.Text = (.Ø * 100).ToString("#0")
                        Case Is = 4
                            CbPieuGeometrie.Text = CbPieuGeometrie.Items(1).ToString
                            ' Ab is shown in cm², for example Ab = 0.0314 shows as 314.
                            TxtPieuDiam.Text = (.Ab * 10000).ToString("#0")
                            TxtForageLongueur.Text = (.Ps * 100).ToString("#0")
                            txtDim3.Text = (.Bmin * 100).ToString("#0")
                    End Select
                ' Categories 14 and 15 show their two sides b and h in centimetres.
                Case Is = 14, 15
                    CbPieuGeometrie.Text = CbPieuGeometrie.Items(0).ToString
                    TxtPieuDiam.Text = (.b * 100).ToString("#0")
                    TxtForageLongueur.Text = (.h * 100).ToString("#0")
                Case Is = 16
                    CbPieuGeometrie.Text = CbPieuGeometrie.Items(0).ToString
                    TxtPieuDiam.Text = (.Ab * 10000).ToString("#0")
                    TxtForageLongueur.Text = (.Ps * 100).ToString("#0")
                    txtDim3.Text = (.Bmin * 100).ToString("#0")
            End Select

            ' Effet groupe
            If Not .EffetGroupe Then
                RbtnEffetGroupeSansObjet.Checked = True
            Else
                RbtnEffetGroupeAvec.Checked = True
                TxtEffetGroupemx.Text = .ef_Gr_mx.ToString("#0")
                TxtEffetGroupenx.Text = .ef_Gr_nx.ToString("#0")
                TxtEffetGroupeDx.Text = .ef_Gr_dx.ToString("#0.00")
                ' A second direction is recognised when ef_Gr_my exceeds 0.1. Lecture_Donnees
                ' stores 0 for a single row, which ticks the single-row box here.
                If .ef_Gr_my > 0.1 Then
                    ChkbEffetGroupe1ligne.Checked = False
                    TxtEffetGroupemy.Text = .ef_Gr_my.ToString("#0")
                    TxtEffetGroupeny.Text = .ef_Gr_ny.ToString("#0")
                    TxtEffetGroupedy.Text = .ef_Gr_dy.ToString("#0.00")
                Else
                    ChkbEffetGroupe1ligne.Checked = True
                End If
            End If
        End With
    End Sub

    ' Fonction commune pour l'affichage des informations de l'onglet2.
    Private Sub Affichage_onglet2()
        ' Each ModeleCalcul value sets the window title and fills its own set of controls. Any
        ' other value leaves the tab unchanged.
        Select Case Aff.ModeleCalcul
            Case Is = 1     ' Modele de terrain avec valeurs caractèristiques
                ' The title shows the part of the path after the last backslash, for example
                ' "...\Essai.txt" gives "Essai.txt". A path with no backslash is shown whole,
                ' because LastIndexOf returns −1 and the substring starts at 0.
                Text = "Portance pieu - Modèle de terrain - Valeurs caractéristiques: [" &
                    Aff.FileName.Substring(Aff.FileName.LastIndexOf("\") + 1) & " ]"

                ' Model 1 has no layer grid of measurements: only the lithology grid is shown,
                ' filled with characteristic values.
                DgvCoucheModTerrain.Visible = False
                DgvLithologieModTerrain.Visible = True
                Affichage_DgvLithologieModTerrain_ValCar()
                With SondageModele
                    If .Plmoyen Then ChkbPlmoyen.Visible = True Else ChkbPlmoyen.Visible = False
                    Affichage_Valeurs_Pressiometriques_Lithologiques_ModeleTerrain_ValCar()
                    RbtnModelTerrainValCar.Checked = True
                    ChkbPlmoyen.Visible = True
                    If .Plmoyen Then ChkbPlmoyen.Checked = True Else ChkbPlmoyen.Checked = False
                    If .NappeEau Then
                        RbtnNappeEauReconnue.Checked = True
                        TxtZeauModTerrain.Visible = True
                        TxtZeauModTerrain.Text = .Zeau.ToString("#0.00")
                        lblNappeEau_m.Visible = True
                    Else
                        RbtnNappeEauabsente.Checked = True
                        TxtZeauModTerrain.Visible = False
                        lblNappeEau_m.Visible = False
                    End If
                End With
                If Pieux.Tassement Then
                    ChkbTassementModTerrain.Checked = True
                Else
                    ChkbTassementModTerrain.Checked = False
                End If

            Case Is = 2     ' Modele de terrain avec sondage < 5 m
                Text = "Portance pieu - Modèle de terrain - Sondage moins de 5m: [" &
                    Aff.FileName.Substring(Aff.FileName.LastIndexOf("\") + 1) & " ]"

                ChkbPlmoyen.Visible = False
                With DgvCoucheModTerrain
                    .Visible = True
                    ' The measurement grid is redefined with four columns (depth, Em, Pf*, Pl*) on
                    ' every call.
                    .ColumnCount = 4
                    .Columns(0).HeaderText = "Z" & Environment.NewLine & "(m)"
                    .Columns(1).HeaderText = "Em" & Environment.NewLine & "(MPa)"
                    .Columns(2).HeaderText = "Pf*" & Environment.NewLine & "(MPa)"
                    .Columns(3).HeaderText = "Pl*" & Environment.NewLine & "(MPa)"
                End With
                DgvLithologieModTerrain.Visible = True
                Affichage_DgvLithologieModTerrain_Sondage()

                With SondageModele
                    Affichage_Valeurs_Pressiometriques_ModeleTerrain_Sondage5m()
                    Affichage_Valeurs_Lithologiques_ModeleTerrain_Sondage5m
                    RbtnModelTerrain5m.Checked = True
                    If .NappeEau Then
                        RbtnNappeEauReconnue.Checked = True
                        TxtZeauModTerrain.Visible = True
                        TxtZeauModTerrain.Text = .Zeau.ToString("#0.00")
                        lblNappeEau_m.Visible = True
                    Else
                        RbtnNappeEauabsente.Checked = True
                        TxtZeauModTerrain.Visible = False
                        lblNappeEau_m.Visible = False
                    End If
                End With
                If Pieux.Tassement Then
                    ChkbTassementModTerrain.Checked = True
                Else
                    ChkbTassementModTerrain.Checked = False
                End If

            Case Is = 3     ' Pieu Modèle
                Text = "Portance pieu - Pieu Modèle: [" &
                Aff.FileName.Substring(Aff.FileName.LastIndexOf("\") + 1) & " ]"

                TxtZhomoLongueur.Text = Aff.SurfInvestGeotechLongueur.ToString("#0.00")
                TxtZhomoLargeur.Text = Aff.SurfInvestGeotechLargeur.ToString("#0.00")
                ' The current selection is replaced by 1 whenever soundings exist, so this view
                ' always opens on the first sounding.
                Dim INdxSondage As Integer = CbSondages.SelectedIndex + 1
                With SondagesPressio
                    ' With an empty list, the sounding count and the selector keep their previous
                    ' contents.
                    If SondagesPressio.Count > 0 Then
                        LblSondagesNB.Text = SondagesPressio.Count.ToString
                        CbSondages.Items.Clear()

                        ' The selector is rebuilt with one entry per sounding, numbered from 1 to
                        ' Count.
                        For i As Integer = 1 To SondagesPressio.Count
                            CbSondages.Items.Add("Sondage n°" & i.ToString("#0"))
                        Next
                        INdxSondage = 1
                        CbSondages.Text = "Sondage n°" & INdxSondage.ToString("#0")
                        Affichage_Sondage_PieuModele(INdxSondage)
                    End If
                End With
                If Pieux.Tassement Then
                    ChkbTassementModPieuModele.Checked = True
                Else
                    ChkbTassementModPieuModele.Checked = False
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Affichage du sondage n (numéroté à partir de 1) du modèle 3 : ses mesures, sa lithologie et
    ''' sa nappe.
    ''' </summary>
    Private Sub Affichage_Sondage_PieuModele(ByVal n As Integer)
        ' n is numbered from 1 and SondagesPressio is indexed from 0, so n must lie between 1 and
        ' SondagesPressio.Count.
        Affichage_Valeurs_Pressiometriques_PieuModele(n)
        Affichage_Valeurs_Lithologiques_PieuModele(n)
        ' With a recognised water table, Zeau is shown with two decimals. Otherwise the level box
        ' and its unit label are hidden.
        If SondagesPressio(n - 1).NappeEau Then
            RbtnNappeEauReconnuePM.Checked = True
            txtZeauModPieuModele.Visible = True
            txtZeauModPieuModele.Text = SondagesPressio(n - 1).Zeau.ToString("#0.00")
            lblNappeEau_mPM.Visible = True
        Else
            RbtnNappeEauabsentePM.Checked = True
            txtZeauModPieuModele.Visible = False
            lblNappeEau_mPM.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Lecture des deux onglets (l'inverse de Affichage_onglet1 et Affichage_onglet2) dans Pieux,
    ''' SondageModele ou SondagesPressio et Aff. Une zone vide ou non numérique est signalée par EP1,
    ''' une valeur refusée par les classes par un message ; Verif passe alors à False.
    ''' </summary>
    Private Sub Lecture_Donnees(ByRef Verif As Boolean)
        ' Saisie records whether every field could be read. Reading continues after a bad field,
        ' so each faulty field gets its own error mark in the same pass.
        Dim Saisie As Boolean = True
        ' Valeur converts a text box with CDbl only when gestionderreur(Txt, EP1) returns True.
        ' Otherwise it sets Saisie to False and returns 0.
        Dim Valeur = Function(Txt As TextBox) As Double
                         If gestionderreur(Txt, EP1) Then Return CDbl(Txt.Text)
                         Saisie = False
                         Return 0
                     End Function
        Try
            '-- Onglet 1 : le pieu
            Dim Listes As New List(Of ComboBox) From {CbPieuType, CbPieuGeometrie}
            If CbPieuType.SelectedIndex = 20 Or CbPieuType.SelectedIndex = 21 Then Listes.Add(CbPieuCat1718)
            For Each Cb In Listes
                ' An empty text in SetError removes a previous error mark from a combo that is now
                ' filled.
                If Cb.SelectedIndex < 0 Then EP1.SetError(Cb, "le champ n'a pas été renseigné!!") : Saisie = False Else EP1.SetError(Cb, "")
            Next
            ' Stops before anything is written into Pieux when a required choice is missing.
            If Not Saisie Then Verif = False : Exit Sub

            With Pieux
                .Nom = TxtPieuNom.Text
                .CotesNGF = RbtnCoteNGF.Checked
                ' Matches the display rule: relative levels give CoteTN = 0.
                If .CotesNGF Then .CoteTN = Valeur(TxtCoteTerrainNaturel) Else .CoteTN = 0
                .CoteTete = Valeur(txtCoteTete)
                .CotePointe = Valeur(txtCotePointe)
                ' Category, abbreviation and class are looked up from the combo index, and the
                ' class from the category (Categorie − 1).
                .Categorie = CategoriesPieu(CbPieuType.SelectedIndex)
                .Abreviation = AbreviationsPieu(CbPieuType.SelectedIndex)
                .Classe = ClassesPieu(.Categorie - 1)
                ' Dimensions lues comme Affichage_onglet1 les montre : cm à l'écran (Ab en cm²), m dans le modèle
                .Geom = 1
                Select Case .Categorie
                    Case 1, 2, 5, 9
                        .Geom = CbPieuGeometrie.SelectedIndex + 1
                        ' Reverses the display scaling: 60 typed in TxtPieuDiam gives Ø = 0.60.
                        ' Any geometry other than 1 stores width and length.
                        If .Geom = 1 Then .Ø = Valeur(TxtPieuDiam) / 100 Else .W = Valeur(TxtPieuDiam) / 100 : .L = Valeur(TxtForageLongueur) / 100
                    Case 3, 4, 6, 11, 17 To 20
                        .Ø = Valeur(TxtPieuDiam) / 100
                    Case 7
                        .Geom = CbPieuGeometrie.SelectedIndex + 1
                        .Bc = Valeur(TxtPieuDiam) / 100
                        .Bf = Valeur(TxtForageLongueur) / 100
                        .R = Valeur(txtDim3) / 100
                        .Df = Valeur(txtDim4) / 100
                    Case 8
                        .Øoutil = Valeur(TxtPieuDiam) / 100
                        .Øfut = Valeur(TxtForageLongueur) / 100
                    Case 10, 12, 13, 16
                        ' For categories 12 and 13, the first geometry item means a circular
                        ' section read as a diameter. The other item sets Geom to 4 and reads Ab,
                        ' Ps and Bmin, as for categories 10 and 16.
                        If (.Categorie = 12 Or .Categorie = 13) And CbPieuGeometrie.SelectedIndex = 0 Then
                            .Ø = Valeur(TxtPieuDiam) / 100
                        Else
                            If .Categorie = 12 Or .Categorie = 13 Then .Geom = 4
                            ' Ab is entered in cm²: 314 gives 0.0314.
                            .Ab = Valeur(TxtPieuDiam) / 10000
                            .Ps = Valeur(TxtForageLongueur) / 100
                            .Bmin = Valeur(txtDim3) / 100
                        End If
                    Case 14, 15
                        .b = Valeur(TxtPieuDiam) / 100
                        .h = Valeur(TxtForageLongueur) / 100
                End Select
                .AbattementGrandeLongueur = ChkbAbatGrandeLongueur.Checked
                .Vibrofoncage = ChkbVibrofoncage.Checked
                ' Only categories 17 and above can have AucuneResistancedePointe True, and only
                ' when the box is unchecked. This reverses the display in Affichage_onglet1.
                .AucuneResistancedePointe = .Categorie >= 17 AndAlso Not ChkbResistancePointe.Checked
                ' Reverses the display mapping: indices 0 to 15 give 1 to 16, index 16 gives 19
                ' and index 17 gives 20.
                .CategorieAssimil = If(CbPieuCat1718.SelectedIndex < 16, CbPieuCat1718.SelectedIndex + 1, CbPieuCat1718.SelectedIndex + 3)
                .EffetGroupe = RbtnEffetGroupeAvec.Checked
                If .EffetGroupe Then
                    .ef_Gr_mx = Valeur(TxtEffetGroupemx)
                    .ef_Gr_nx = Valeur(TxtEffetGroupenx)
                    .ef_Gr_dx = Valeur(TxtEffetGroupeDx)
                    ' Une seule ligne de pieux : ef_Gr_my = 0
                    If ChkbEffetGroupe1ligne.Checked Then
                        .ef_Gr_my = 0
                    Else
                        .ef_Gr_my = Valeur(TxtEffetGroupemy)
                        .ef_Gr_ny = Valeur(TxtEffetGroupeny)
                        .ef_Gr_dy = Valeur(TxtEffetGroupedy)
                    End If
                End If
                ' Geometrie is called only after every dimension and option of the pile has been
                ' assigned.
                .Geometrie()
            End With

            '-- Onglet 2 : le sol suivant le modèle de calcul
            Select Case Aff.ModeleCalcul
                Case 1, 2
                    If Aff.ModeleCalcul = 2 Then
                        ' The measurement list is emptied before
                        ' Lecture_ValeurPressiometriqueModTerrain reads the grid again. Model 1
                        ' has no measurement grid and keeps its list.
                        SondageModele.MesurePressio.Clear()
                        Lecture_ValeurPressiometriqueModTerrain(Verif)
                    End If
                    Lecture_LithologieModTerrain(Verif)
                    ' The mean Pl option applies only in model 1. In model 2 it is always False.
                    SondageModele.Plmoyen = Aff.ModeleCalcul = 1 AndAlso ChkbPlmoyen.Checked
                    SondageModele.NappeEau = RbtnNappeEauReconnue.Checked
                    ' Sans nappe, Zeau = 1001 comme dans les fichiers de profil
                    If SondageModele.NappeEau Then SondageModele.Zeau = Valeur(TxtZeauModTerrain) Else SondageModele.Zeau = 1001
                    ' The settlement option is read from the ground-model tab in models 1 and 2,
                    ' and from the pile-model tab in model 3.
                    Pieux.Tassement = ChkbTassementModTerrain.Checked
                Case 3
                    ' Only the sounding currently shown in the selector is read. The other
                    ' soundings keep their stored values.
                    Dim numSond As Integer = CbSondages.SelectedIndex + 1
                    Lecture_ValeurPressiometriquePieuModele(numSond, Verif)
                    Lecture_LithologiePieuModele(numSond, Verif)
                    ' Leaves before indexing SondagesPressio when either read helper has reported
                    ' a fault.
                    If Not Verif Then Exit Sub
                    With SondagesPressio(numSond - 1)
                        .NappeEau = RbtnNappeEauReconnuePM.Checked
                        If .NappeEau Then .Zeau = Valeur(txtZeauModPieuModele) Else .Zeau = 1001
                    End With
                    Aff.SurfInvestGeotechLongueur = Valeur(TxtZhomoLongueur)
                    Aff.SurfInvestGeotechLargeur = Valeur(TxtZhomoLargeur)
                    Pieux.Tassement = ChkbTassementModPieuModele.Checked
            End Select
            ' Fails if a helper cleared Verif or a text box could not be converted, before the
            ' soundings are recomputed.
            If Not (Verif And Saisie) Then Verif = False : Exit Sub

            ' Epaisseur des couches et hauteur des sondages, lues par le calcul
            If Aff.ModeleCalcul = 3 Then
                For Each Sondage In SondagesPressio
                    Sondage.Caracteristique_Sondage()
                Next
            Else
                SondageModele.Caracteristique_Sondage()
            End If
            ' Warnings are cleared only after a complete, successful read.
            Aff.msg_Avertiss.Clear()
        Catch ex As Exception
            MessageBox.Show("Erreur lors de la lecture des données :" & Environment.NewLine & ex.Message, "Module Lecture_Donnees", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Verif = False
        End Try
    End Sub

    ''' <summary>
    ''' Contrôle de cohérence des données lues par Lecture_Donnees. Le premier défaut trouvé est
    ''' affiché et Verif passe à False. Verif_Encastrement_Pressio donne aussi au pieu la hauteur
    ''' d'encastrement et la couche d'ancrage que le calcul lit.
    ''' </summary>
    Private Sub Coherence_donnees(ByRef Verif As Boolean)
        ' msg stays empty while no fault has been found. The first non-empty message ends the
        ' checks.
        Dim msg As String = String.Empty
        Dim Sondages As New List(Of clsSondagePressio)
        ' The same checks apply to all soundings in model 3 and to the single ground model
        ' otherwise.
        If Aff.ModeleCalcul = 3 Then Sondages.AddRange(SondagesPressio) Else Sondages.Add(SondageModele)

        With Pieux
            ' The checks run in order: soundings present, pile point below its head and the
            ' ground, then group-effect counts, then per-sounding checks.
            If Sondages.Count = 0 Then
                msg = "Aucun sondage n'a été renseigné."
            ElseIf .LongPieu <= 0 Or .D <= 0 Then
                msg = "La pointe du pieu doit se trouver sous sa tête et sous le terrain naturel."
            ' When the single-row box is ticked, the counts in the second direction are not
            ' checked.
            ElseIf .EffetGroupe AndAlso (.ef_Gr_mx < 1 Or .ef_Gr_nx < 1 Or (Not ChkbEffetGroupe1ligne.Checked And (.ef_Gr_my < 1 Or .ef_Gr_ny < 1))) Then
                msg = "Effet de groupe : les nombres de lignes et de pieux par ligne doivent être au moins égaux à 1."
            Else
                For k As Integer = 1 To Sondages.Count
                    ' Models 2 and 3 require at least one measurement deeper than Pieux.D. Model 1
                    ' skips this check.
                    If Aff.ModeleCalcul > 1 AndAlso Not Sondages(k - 1).MesurePressio.Exists(Function(m) m.Z > Pieux.D) Then
                        msg = "Sondage n°" & k.ToString & " : aucune mesure pressiométrique sous la pointe du pieu."
                    ElseIf Not .Verif_Encastrement_Pressio(Sondages(k - 1)) Then
                        msg = "Sondage n°" & k.ToString & " : l'encastrement du pieu dans la couche porteuse est inférieur à 0.50 m."
                    End If
                    ' Stops at the first sounding with a fault. Sounding numbers in messages start
                    ' at 1.
                    If msg <> String.Empty Then Exit For
                Next
            End If
        End With

        If msg <> String.Empty Then
            MessageBox.Show(msg, "Module Coherence_donnees", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Verif = False
        End If
    End Sub

    Private Sub RbtnModelTerrain5m_CheckedChanged(sender As Object, e As EventArgs) Handles RbtnModelTerrain5m.CheckedChanged
        ' CheckedChanged is raised both for the button being unchecked and for the one being
        ' checked. Only the button that became checked acts.
        If RbtnModelTerrain5m.Checked Then
            LblPressio.Text = "Profil pressiométrique"
            LblLithologie.Visible = True
            ' ModeleCalcul is set before the redraw because Affichage_onglet2 branches on it.
            ' Setting Checked on a button that is already checked raises no new event, so the
            ' redraw does not loop back here.
            Aff.ModeleCalcul = 2 ' Modele de terrain avec sondage < 5 m
            Affichage_onglet2()
        End If
    End Sub

    Private Sub RbtnModelTerrainValCar_CheckedChanged(sender As Object, e As EventArgs) Handles RbtnModelTerrainValCar.CheckedChanged
        ' Same pattern for model 1. The lithology label is hidden because the lithology is part of
        ' the characteristic-value grid.
        If RbtnModelTerrainValCar.Checked Then
            LblPressio.Text = "Profil pressiométrique et lithologique"
            LblLithologie.Visible = False
            Aff.ModeleCalcul = 1  ' Modele de terrain avec valeurs caractèristiques
            Affichage_onglet2()
        End If
    End Sub

End Class
