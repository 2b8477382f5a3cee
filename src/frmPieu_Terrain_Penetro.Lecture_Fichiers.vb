' Loads a penetrometer survey and its soil profile from a text file into the form, and saves the
' current case. The click handler picks the file and hands it to Lecture_DataPenetroLitho. That
' routine reads four fixed header lines and then "p" and "l" sections into a local
' clsSondagePenetrometrique. As it goes, it updates the water level and skirt controls of the
' active model. It stores the survey in SondagePenetro only when every line passed, and it puts
' the controls back on any rejection. The save handler makes sure Aff.FileName holds a path, then
' runs Lecture_Donnees, Coherence_donnees and SerializeData in that order, stopping at the first
' failure. Aff.ModeleCalcul decides at each step which set of controls and which storage rule
' applies.
Imports System.IO
Imports System.IO.StreamReader
Imports System.Math
Partial Public Class frmPieu_Terrain_Penetro
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Both buttons share this handler and the sender is not used: Aff.ModeleCalcul alone decides
    ''' which model's controls the reading updates.
    ''' </summary>
    Private Sub BtnProfilPenetroSol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnProfilPenetroModTerrain.Click, BtnProfilPenetroPieuModele.Click

        Dim FicCaract As New OpenFileDialog
        Try
            With FicCaract
                ' Aff.msgData is used as the starting folder when it is set, and the user's
                ' Documents folder when it is empty.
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
                .FilterIndex = 1 ' fichiers txt
                .Filter = "Fichiers textes (*.txt)|*.txt|Tous les fichiers (*.*)|*.*"
                .Multiselect = False
                ' RestoreDirectory puts the process current directory back after the dialog
                ' closes, so the GetCurrentDirectory fallback in BtnSauvegarder_Click is not moved
                ' to the folder browsed here.
                .RestoreDirectory = True
                .ShowHelp = True
                .ShowReadOnly = False
                .ReadOnlyChecked = False
                ' On Cancel nothing is read and the window title keeps its previous text.
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    If .FileName <> "" Then
                        Dim Verif As Boolean = True
                        Dim Racine As String = String.Empty
                        Dim NomEtendu As String = String.Empty
                        ' Lecture_chaine_Racine supplies NomEtendu, which is shown in the title on
                        ' success, and the Verif value the file reading starts from.
                        Lecture_chaine_Racine(.FileName, Racine, NomEtendu, Verif)
                        ' Both models use the same reader, which branches on the model itself; for
                        ' any other model value no file is read and Verif keeps what
                        ' Lecture_chaine_Racine left in it.
                        Select Case Aff.ModeleCalcul
                            Case ModeleCalcul_PieuTerrain_Penetro.TerrainModele_Penetrometre
                                Lecture_DataPenetroLitho(.FileName, Verif)
                            Case ModeleCalcul_PieuTerrain_Penetro.PieuModele_Penetrometre
                                Lecture_DataPenetroLitho(.FileName, Verif)
                        End Select
                        ' Only a fully accepted file refreshes the second tab and the title; on
                        ' rejection the reader has already shown its own message.
                        If Verif Then
                            Affichage_onglet2()
                            Me.Text = "Calcul de pieux suivant essais " + "pénétroométriques : " & "[ " & NomEtendu & " ]"
                        End If
                    Else
                        Me.Text = "Calcul de pieux suivant essais pénétrométriques : [ aucun fichier de données ]"
                        MessageBox.Show("Aucun nom de fichier Data n'a été indiqué.", "Ouverture du fichier data: ", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                End If
            End With
        Catch ex As Exception
            ' Lecture_DataPenetroLitho catches its own exceptions, so this branch handles errors
            ' raised by the dialog, by Lecture_chaine_Racine or by Affichage_onglet2.
            Me.Text = "Calcul de pieux suivant essais pénétrométrique : [ aucun fichier de données ]"
            MessageBox.Show("Erreur lors de la lecture du fichier: " & System.Environment.NewLine & ex.Message & ex.StackTrace, "Ouverture de fichier data: " & Aff.FileName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' The dialog is disposed on every path, including after an exception.
            FicCaract.Dispose()
        End Try
    End Sub

    Private Sub Lecture_DataPenetroLitho(ByVal FileName As String, ByRef Verif As Boolean)
        Dim TableData() As String
        Dim Message As String
        Dim LgMotsCle As String = String.Empty
        Dim Section As Integer
        Dim cpt As Integer = 0
        Dim LigneDeDonnees As Boolean = False
        ' The survey is built here and handed to SondagePenetro only after the whole file has
        ' passed, so a rejected file leaves the stored surveys as they were.
        Dim SondPenetro As New clsSondagePenetrometrique
        ' SsChamp is the highest index TableData gets for the next line; each case sets it for the
        ' line that follows.
        Dim SsChamp As Integer
        ' The water level and skirt controls as they stand: Finally puts them back when the file
        ' is refused.
        Dim NappeAffichee As Boolean = RbtnNappeEauReconnue.Checked, ZeauAffichee As String = TxtZeauModTerrain.Text
        Dim NappeAfficheePM As Boolean = RbtnNappeEauReconnuePM.Checked, ZeauAfficheePM As String = txtZeauModPieuModele.Text
        Dim JupeAffichee As Boolean = ChkbPeneAvecJupeModTerrain.Checked, JupeAfficheePM As Boolean = ChkbPeneAvecJupePieuModele.Checked

        Dim objReader As StreamReader = Nothing
        Try
            ' File.OpenText reads the file as UTF-8 text.
            objReader = File.OpenText(FileName) ' Read from the source file.

            Dim sLine As String

            cpt = 0 ' valeur positive ou nulle quand c'est le nom des champs de reconaissance qui est traité
            ' The header lines need slots up to index 2, where their value is read.
            SsChamp = 2

            ' The first line is read before the loop and the next one at the end of the body, so
            ' the loop stops as soon as ReadLine returns Nothing.
            sLine = objReader.ReadLine()

            Do ' Read in lines

                ' ReDim drops the previous line's values and gives SsChamp + 1 slots; index 0 is
                ' never read by the parsing below.
                ReDim TableData(SsChamp)

                ' LectureGen fills TableData from the line and reports through Verif; a False
                ' result closes the reader and leaves the method, and the Finally block still puts
                ' the controls back.
                LectureGen(sLine, TableData, Verif, SsChamp)

                If Not Verif = True Then
                    objReader.Close()
                    Exit Sub
                End If

                Message = String.Empty
                cpt += 1 ' numéro de la cellule de contenu de sLine
                Select Case cpt
                    Case = 1 ' Date 
                        If TableData(2) Is Nothing Then
                            ' il manque une donnée, l'optimisation CPT ne peut se calculer
                            Message = "Erreur de conversion de la donnée date sondage, lors de la lecture du fichier des données pénétrométriques."
                            MessageBox.Show(Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Verif = False
                            Exit Do
                        Else
                            ' TryParse only checks the text; the value kept is the one assigned by
                            ' the CType just after, which reads the same text with the current
                            ' culture.
                            If Date.TryParse(TableData(2), SondPenetro.DateSondage) Then
                            Else
                                Message = "La valeur date sondage figurant dans le fichier des données pénétrométriques ne correspond pas à une valeur de date."
                                MessageBox.Show(Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Verif = False
                                Exit Do
                            End If
                            SondPenetro.DateSondage = CType(TableData(2), Date)
                        End If
                        ' The next header line again needs its value at index 2.
                        SsChamp = 2
                    Case = 2 ' Référence du sondage
                        If TableData(2) Is Nothing Then
                            Message = "La référence du sondage n'est pas correctement indiquée dans le fichier des données pénétrométriques."
                            MessageBox.Show(Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Verif = False
                            Exit Do
                        Else
                            SondPenetro.NomSondage = TableData(2)
                        End If
                        SsChamp = 2
                    Case = 3
                        If TableData(2) Is Nothing Then
                            ' il manque une donnée, l'optimisation CPT ne peut se calculer
                            Message = "Erreur de conversion de la donnée valeur altimétrique du niveau d'eau, lors de la lecture du fichier des données pénétrométriques."
                            MessageBox.Show(Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Verif = False
                            Exit Do
                        Else
                            ' Gestion_CelluleDbl clears Verif when the cell is rejected; the Exit
                            ' Do below relies on that cleared Verif for the Exit Sub after the
                            ' loop and for the control restore in Finally.
                            Call Gestion_CelluleDbl(TableData(2), Verif)
                            If Not Verif Then
                                Message = "Problème de conversion de la donnée valeur altimétrique du niveau d'eau, lors de la lecture du fichier des données pénétrométriques."
                                MessageBox.Show(Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Exit Do
                            Else
                                If Double.TryParse(TableData(2), SondPenetro.Zeau) Then
                                Else
                                    Message = "La donnée valeur altimétrique du niveau d'eau figurant dans le fichier des données pressiométriques n'est pas numérique."
                                    MessageBox.Show(Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    Verif = False
                                    Exit Do
                                End If
                                SondPenetro.Zeau = CType(TableData(2), Double)
                                ' Only the controls of the active model are changed; the other
                                ' model's water level controls keep their state.
                                If SondPenetro.Zeau = 1001 Then ' Correspond à l'absence de nappe d'eau
                                    Select Case Aff.ModeleCalcul
                                        Case ModeleCalcul_PieuTerrain_Penetro.TerrainModele_Penetrometre
                                            Me.RbtnNappeEauabsente.Checked = True
                                            Me.lblNappeEauAltimetrie.Visible = False
                                            Me.TxtZeauModTerrain.Visible = False
                                            Me.lblNappeEau_m.Visible = False
                                        Case ModeleCalcul_PieuTerrain_Penetro.PieuModele_Penetrometre
                                            Me.RbtnNappeEauabsentePM.Checked = True
                                            Me.lblNappeEauAltimetriePM.Visible = False
                                            Me.txtZeauModPieuModele.Visible = False
                                            Me.lblNappeEau_mPM.Visible = False

                                    End Select
                                    SondPenetro.NappeEau = False
                                Else
                                    Select Case Aff.ModeleCalcul
                                        Case ModeleCalcul_PieuTerrain_Penetro.TerrainModele_Penetrometre
                                            Me.RbtnNappeEauReconnue.Checked = True
                                            Me.lblNappeEauAltimetrie.Visible = True
                                            Me.TxtZeauModTerrain.Visible = True
                                            Me.lblNappeEau_m.Visible = True
                                            ' The "#0.00" format keeps two decimals, for example
                                            ' 12.3456 is shown as "12.35" and 0.5 as "0.50", with
                                            ' the current culture's decimal separator.
                                            Me.TxtZeauModTerrain.Text = SondPenetro.Zeau.ToString("#0.00")
                                        Case ModeleCalcul_PieuTerrain_Penetro.PieuModele_Penetrometre
                                            Me.RbtnNappeEauReconnuePM.Checked = True
                                            Me.lblNappeEauAltimetriePM.Visible = True
                                            Me.txtZeauModPieuModele.Visible = True
                                            Me.lblNappeEau_mPM.Visible = True
                                            Me.txtZeauModPieuModele.Text = SondPenetro.Zeau.ToString("#0.00")
                                    End Select
                                    ' Any value other than 1001, including 0 or a negative
                                    ' altitude, counts as a known water table.
                                    SondPenetro.NappeEau = True
                                End If
                            End If
                        End If
                        SsChamp = 2
                    Case = 4 ' Présence d'une jupe
                        ' il faut vérifier que la variable ne contient uniquement qu'un caractère, normalement " Jupe o/n " 
                        If TableData(2) Is Nothing Then
                            ' il manque une donnée, l'optimisation CPT ne peut se calculer
                            Message = "Aucune donnée n'a été renseignée pour indiquer si le cône du pénétromètre comportait ou pas une jupe"
                            MessageBox.Show(Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Verif = False
                            Exit Do
                        Else
                            ' Only the first character decides: "oui" becomes "o" and means a
                            ' skirt, while "n", "O" or any other text means no skirt. An empty
                            ' field makes Substring throw, which ends in the Catch with Verif
                            ' False.
                            TableData(2) = TableData(2).Substring(0, 1)
                            Select Case Aff.ModeleCalcul
                                Case ModeleCalcul_PieuTerrain_Penetro.TerrainModele_Penetrometre
                                    If TableData(2) = "o" Then
                                        SondPenetro.Jupe = True
                                        Me.ChkbPeneAvecJupeModTerrain.Checked = True
                                    Else
                                        SondPenetro.Jupe = False
                                        Me.ChkbPeneAvecJupeModTerrain.Checked = False
                                    End If
                                Case ModeleCalcul_PieuTerrain_Penetro.PieuModele_Penetrometre
                                    If TableData(2) = "o" Then
                                        SondPenetro.Jupe = True
                                        Me.ChkbPeneAvecJupePieuModele.Checked = True
                                    Else
                                        SondPenetro.Jupe = False
                                        Me.ChkbPeneAvecJupePieuModele.Checked = False
                                    End If
                            End Select
                        End If
                        ' The next line is a section header whose keyword sits at index 1, so two
                        ' slots are enough.
                        SsChamp = 1

                    Case Else

                        ' Field 1 of a line must hold text: when it is empty or missing, Substring
                        ' throws and the Catch rejects the file. Any data line whose first value
                        ' begins with "p" or "l" is taken as a section header.
                        LgMotsCle = TableData(1).Substring(0, 1)
                        If LgMotsCle = "p" Then
                            Section = 1

                            LigneDeDonnees = False
                            ' Penetrometer lines carry four values at indices 1 to 4.
                            SsChamp = 4

                        Else
                            If LgMotsCle = "l" Then
                                Section = 2
                                LigneDeDonnees = False
                                ' Lithology lines may carry up to index 15: two levels, then the
                                ' lithology name in one or more words, then the category.
                                SsChamp = 15
                            Else
                                LigneDeDonnees = True
                            End If
                        End If

                        ' Donnée valeur pénétromètrique
                        If LigneDeDonnees Then
                            ' Section keeps the last section seen until the next header. Before
                            ' any "p" or "l" line it is 0, so data lines placed there match no
                            ' case and are ignored.
                            Select Case Section
                                Case 1 ' Valeur du pénétromètre
                                    ' Length counts the unused index 0 too, so the message chosen
                                    ' below follows the array size LectureGen leaves, not the
                                    ' number of values on the line.
                                    If TableData.Length < 4 Then
                                        Select Case TableData.Length
                                            Case 0 '  donnée "vide", il doit remplir uniquement le nom du sondage, et sauter la ligne suivante
                                                Message = "Aucune donnée dans le fichier pénétrométrique"
                                            Case 1
                                                Message = "Il manque 3 données parmi Zhaut, Zbas, a, b dans le fichier pénétrométrique"
                                            Case 2
                                                Message = "Il manque 2 données parmi Zhaut, Zbas, a, b dans le fichier pénétrométrique"
                                            Case 3
                                                Message = "Il manque 1 donnée parmi Zhaut, Zbas, a, b dans le fichier pénétrométrique"
                                        End Select
                                        MessageBox.Show("Erreur lors de la lecture du fichier des données pénétrométriques " & System.Environment.NewLine & Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                        Verif = False

                                        Exit Do
                                    Else

                                        ' Each accepted line becomes one clsValPenetro, appended
                                        ' in file order; layers are neither sorted nor checked for
                                        ' overlap here.
                                        Dim Mesure As New clsValPenetro

                                        With Mesure
                                            ' Zh
                                            Call Gestion_CelluleDbl(TableData(1), Verif)
                                            ' Verif is already False here, set by
                                            ' Gestion_CelluleDbl, so leaving the loop is enough to
                                            ' reject the file.
                                            If Not Verif Then
                                                ' il manque une donnée, l'optimisation CPT ne peut se calculer
                                                Message = "Problème de conversion de la donnée côte altimétrique Zh du sondage, lors de la lecture du fichier des données pénétrométriques."
                                                MessageBox.Show(Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                                Exit Do
                                            End If
                                            ' Same pattern as the header values: the parse only
                                            ' validates, and the CType that follows keeps the
                                            ' value.
                                            If Double.TryParse(TableData(1), .Zh) Then
                                            Else
                                                Message = "La donnée côte altimétrique Zh du sondage figurant dans le fichier des données des valeurs pénétrométriques n'est pas numérique."
                                                MessageBox.Show(Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                                Verif = False
                                                Exit Do
                                            End If
                                            .Zh = CType(TableData(1), Double)
                                            Call Gestion_CelluleDbl(TableData(2), Verif)
                                            If Not Verif Then
                                                ' il manque une donnée, l'optimisation CPT ne peut se calculer
                                                Message = "Problème de conversion de la donnée côte altimétrique Zb du sondage, lors de la lecture du fichier des données pénétrométriques."
                                                MessageBox.Show(Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                                Exit Do
                                            End If
                                            If Double.TryParse(TableData(2), .Zb) Then
                                            Else
                                                Message = "La donnée côte altimétrique Zb du sondage figurant dans le fichier des données des valeurs pénétrométriques n'est pas numérique."
                                                MessageBox.Show(Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                                Verif = False
                                                Exit Do
                                            End If
                                            .Zb = CType(TableData(2), Double)
                                            Call Gestion_CelluleDbl(TableData(3), Verif)
                                            If Not Verif Then
                                                ' il manque une donnée, l'optimisation CPT ne peut se calculer
                                                Message = "Problème de conversion de la donnée coefficient directeur a du sondage, lors de la lecture du fichier des données pénétrométriques."
                                                MessageBox.Show(Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                                Exit Do
                                            End If
                                            If Double.TryParse(TableData(3), .a) Then
                                            Else
                                                Message = "La donnée coefficient directeur a figurant dans le fichier des données des valeurs pénétrométriques n'est pas numérique."
                                                MessageBox.Show(Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                                Verif = False
                                                Exit Do
                                            End If
                                            .a = CType(TableData(3), Double)
                                            Call Gestion_CelluleDbl(TableData(4), Verif)
                                            If Not Verif Then
                                                ' il manque une donnée, l'optimisation CPT ne peut se calculer
                                                Message = "Problème de conversion de la donnée coefficient correctif b du sondage, lors de la lecture du fichier des données pénétrométriques."
                                                MessageBox.Show(Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                                Exit Do
                                            End If
                                            If Double.TryParse(TableData(4), .b) Then
                                            Else
                                                Message = "La donnée coefficient correctif b figurant dans le fichier des données des valeurs pénétrométriques n'est pas numérique."
                                                MessageBox.Show(Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                                Verif = False
                                                Exit Do
                                            End If
                                            .b = CType(TableData(4), Double)
                                        End With
                                        ' The layer is added only after all four values passed, so
                                        ' no half-filled layer reaches the survey.
                                        SondPenetro.MesurePenetro.Add(Mesure)
                                    End If
                                    ' SsChamp stays at 4 so the next penetrometer line gets its
                                    ' four slots.
                                    SsChamp = 4
                                Case 2
                                    If TableData.Length < 4 Then
                                        Select Case TableData.Length
                                            Case 0 '  donnée "vide", il doit remplir uniquement le nom du sondage, et sauter la ligne suivante
                                                Message = "Aucune donnée dans le fichier profil lithologique"
                                            Case 1
                                                Message = "Il manque 3 données parmi Ztoit, Zbase, lithologie et classe de sol dans le fichier profil lithologique"
                                            Case 2
                                                Message = "Il manque 2 données parmi Ztoit, Zbase, lithologie et classe de sol dans le fichier profil lithologique"
                                            Case 3
                                                Message = "Il manque 1 donnée parmi Ztoit, Zbase, lithologie et classe de sol dans le fichier profil lithologique"
                                        End Select
                                        MessageBox.Show("Erreur lors de la lecture du fichier des données profil lithologique" & System.Environment.NewLine & Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                        Verif = False
                                        Exit Do
                                    Else

                                        ' One clsLithologie per accepted line, appended in file
                                        ' order like the penetrometer layers.
                                        Dim CoucheLitho As New clsLithologie

                                        With CoucheLitho
                                            ' Ztoit
                                            Call Gestion_CelluleDbl(TableData(1), Verif)
                                            If Not Verif Then
                                                ' il manque une donnée, l'optimisation CPT ne peut se calculer
                                                Message = "Problème de conversion de la donnée valeur altimétrique du niveau haut de la couche de sol du sondage, lors de la lecture du fichier des données pénétrométriques."
                                                MessageBox.Show(Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                                Exit Do
                                            End If
                                            If Double.TryParse(TableData(1), .Ztoit) Then
                                            Else
                                                Message = "La donnée valeur altimétrique du niveau haut de la couche de sol figurant dans le fichier des données des valeurs lithologiques n'est pas numérique."
                                                MessageBox.Show(Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                                Verif = False
                                                Exit Do
                                            End If
                                            .Ztoit = CType(TableData(1), Double)
                                            Call Gestion_CelluleDbl(TableData(2), Verif)
                                            If Not Verif Then
                                                ' il manque une donnée, l'optimisation CPT ne peut se calculer
                                                Message = "Problème de conversion de la donnée valeur altimétrique du niveau bas de la couche de sol du sondage, lors de la lecture du fichier des données pénétrométriques."
                                                MessageBox.Show(Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                                Exit Do
                                            End If
                                            If Double.TryParse(TableData(2), .Zbase) Then
                                            Else
                                                Message = "La donnée valeur altimétrique du niveau bas de la couche de sol figurant dans le fichier des données des valeurs lithologiques n'est pas numérique."
                                                MessageBox.Show(Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                                Verif = False
                                                Exit Do
                                            End If
                                            .Zbase = CType(TableData(2), Double)

                                            ' The loop counts fields from index 3 until an empty
                                            ' or Nothing one. For "12.5 10.0 Argile sableuse 2",
                                            ' fields 3, 4 and 5 are filled, so the loop stops at
                                            ' index 6 with NbrMot = 4.
                                            Dim IndexMot As Integer = 2
                                            Dim NbrMot = 0
                                            Dim Mot As String = String.Empty
                                            Do
                                                IndexMot += 1
                                                ' Stops at index 16, one past the last slot given by
                                                ' SsChamp = 15, so reading never goes past the
                                                ' array.
                                                If IndexMot = SsChamp + 1 Then
                                                    Exit Do
                                                End If
                                                NbrMot += 1
                                            Loop While Not TableData(IndexMot) = Nothing

                                            ' With NbrMot = 4 this joins fields 3 and 4, giving
                                            ' "Argile sableuse " with a trailing space; every word
                                            ' but the last filled field goes into the name.
                                            For IndexMot = 3 To 3 + NbrMot - 3
                                                Mot &= TableData(IndexMot) & " "
                                            Next
                                            .NomLithologie = Mot
                                            ' Index 3 + NbrMot - 2 is the last filled field, field
                                            ' 5 ("2") in the example, read as the integer soil
                                            ' category.
                                            If Integer.TryParse(TableData(3 + NbrMot - 2), .Categorie) Then
                                            Else
                                                Message = "La donnée Categorie de la couche de sol figurant dans le fichier des données des valeurs lithologiques n'est pas valeur entière."
                                                MessageBox.Show(Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                                Verif = False
                                                Exit Do
                                            End If
                                            .Categorie = CType(TableData(3 + NbrMot - 2), Integer)
                                        End With
                                        SondPenetro.Lithologie.Add(CoucheLitho)
                                    End If
                                    ' SsChamp stays at 15 so the next lithology line gets all its
                                    ' slots.
                                    SsChamp = 15
                            End Select
                        End If
                End Select

                ' Blank lines are read too and go through LectureGen like any other line.
                sLine = objReader.ReadLine() ' Lecture ligne suivante  
            Loop Until sLine Is Nothing
            ' A failed check left the loop by Exit Do: the partial survey is not stored.
            If Not Verif Then Exit Sub

            ' The terrain model keeps exactly one survey: the list is cleared, then the survey
            ' just read is added.
            Select Case Aff.ModeleCalcul
                Case ModeleCalcul_PieuTerrain_Penetro.TerrainModele_Penetrometre
                    SondagePenetro.Clear()
                    SondagePenetro.Add(SondPenetro)
                Case ModeleCalcul_PieuTerrain_Penetro.PieuModele_Penetrometre
                    ' The announced number of surveys comes from the label text; text that is not
                    ' an integer makes CType throw and the Catch rejects the file.
                    Dim NbreSondages As Integer = CType(LblSondagesNB.Text, Integer)
                    Dim NumCbSond As Integer = CbSondages.SelectedIndex + 1
                    ' The survey selected in CbSondages is 1-based here. With 3 announced surveys,
                    ' 2 already stored and the third one selected, it is appended; with the first one
                    ' selected, it replaces the first. If none of the branches matches, the survey
                    ' just read is not stored.
                    If SondagePenetro.Count < NbreSondages And NbreSondages = NumCbSond Then
                        SondagePenetro.Add(SondPenetro)
                    ElseIf SondagePenetro.Count < NbreSondages And NumCbSond < NbreSondages And SondagePenetro.Count >= NumCbSond Then
                        SondagePenetro.RemoveAt(NumCbSond - 1)
                        SondagePenetro.Insert(NumCbSond - 1, SondPenetro)
                    ElseIf NbreSondages >= NumCbSond And SondagePenetro.Count = NbreSondages Then
                        SondagePenetro.RemoveAt(NumCbSond - 1)
                        SondagePenetro.Insert(NumCbSond - 1, SondPenetro)
                    End If
            End Select
        Catch ex As System.Exception
            ' Any exception while reading is turned into a message and a False Verif, so the
            ' caller does not see it and the Finally block restores the controls.
            MessageBox.Show("Erreur lors de la lecture du fichier des données pénétrométriques et lithologiques" + System.Environment.NewLine & "Exception: " & ex.Message + ex.StackTrace, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Verif = False
        Finally
            ' The reader is closed on every path, including the early Exit Sub after LectureGen;
            ' closing it a second time has no effect.
            If Not objReader Is Nothing Then
                objReader.Close()
            End If
            ' The controls are restored only on rejection; on success they keep the values taken
            ' from the file.
            If Not Verif Then
                If NappeAffichee Then RbtnNappeEauReconnue.Checked = True Else RbtnNappeEauabsente.Checked = True
                If NappeAfficheePM Then RbtnNappeEauReconnuePM.Checked = True Else RbtnNappeEauabsentePM.Checked = True
                TxtZeauModTerrain.Text = ZeauAffichee : txtZeauModPieuModele.Text = ZeauAfficheePM
                ChkbPeneAvecJupeModTerrain.Checked = JupeAffichee : ChkbPeneAvecJupePieuModele.Checked = JupeAfficheePM
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Saves the case: gets a file name when none is set, checks the form data in two steps, then
    ''' serializes it.
    ''' </summary>
    Private Sub BtnSauvegarder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSauvegarder.Click

        Try
            ' An empty Aff.FileName means the case has never been saved, so a name is asked for
            ' first; otherwise the existing path is reused.
            If Aff.FileName = String.Empty Then
                Dim Msg1 As String = "Validez le nom de l'affaire"
                Dim Msg2 As String = "Calcul de la portance de pieux par la méthode pénétrométrique"
                Dim Demande As New InputBox
                Demande.Text = Msg2
                Demande.Lbl.Text = Msg1
                Demande.ShowDialog()
                Demande.Txt.Focus()
                Dim NvFile As String = String.Empty
                NvFile = Demande.Txt.Text
                ' An empty name confirmed with OK is refused with a message; Cancel leaves
                ' quietly. In both cases the dialog is disposed and Aff.FileName stays empty.
                If String.IsNullOrEmpty(NvFile) And Demande.DialogResult = Windows.Forms.DialogResult.OK Then
                    MessageBox.Show("Erreur:" + System.Environment.NewLine + "Aucun nom de répertoire de sauvegarde n'a été indiqué. Aucune sauvegarde n'a été effectuée.", Msg2, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                    Demande.Dispose()
                    Exit Sub
                ElseIf Demande.DialogResult = Windows.Forms.DialogResult.Cancel Then
                    Demande.Dispose()
                    Exit Sub
                End If
                ' Only leading and trailing spaces, commas, semicolons, underscores and colons are
                ' removed, for example "_Affaire 12;" becomes "Affaire 12".
                NvFile = NvFile.Trim(New Char() {" "c, ","c, ";"c, "_"c, ":"c})
                Aff.FileName = NvFile
                ' The folder fallbacks run before the path is built, so the file lands in an
                ' existing folder or in the current directory.
                If Not My.Computer.FileSystem.DirectoryExists(Aff.msgData) Then Aff.msgData = System.IO.Directory.GetCurrentDirectory()
                If Not My.Computer.FileSystem.DirectoryExists(Aff.msgResult) Then Aff.msgResult = System.IO.Directory.GetCurrentDirectory()
                ' With msgData "D:\Etudes" and the name "Affaire12", the path becomes
                ' "D:\Etudes\Affaire12.txt".
                Aff.FileName = Aff.msgData + "\" + Aff.FileName + ".txt"
                Demande.Dispose()
            End If
            Dim Verif As Boolean = True
            ' Lecture_Donnees reads the form into the case data; Aff.FileName is already set at
            ' this point, so a later save does not ask for a name again even if this one stops.
            Lecture_Donnees(Verif)

            If Not Verif Then
                MessageBox.Show("Erreur dans les données. La séquence de calcul ne peut être lancée." + System.Environment.NewLine + _
                                "Merci de bien vouloir apporter les corrections nécessaires.", _
                                Me.Text, _
                                MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Exit Sub
            End If
            ' When the consistency check fails, the method returns without a message of its own
            ' here.
            Coherence_donnees(Verif)
            If Not Verif Then
                Exit Sub
            End If

            ' The confirmation is shown only when SerializeData returns without an exception;
            ' otherwise the Catch below reports the error.
            Call SerializeData()
            MessageBox.Show("Sauvegarde réalisée ", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)

        Catch ex As Exception
            ' Any unexpected error during naming, checking or writing ends here with its message
            ' and stack trace shown.
            MessageBox.Show("Erreur inattendue lors de la sauvegarde des données de calcul " + System.Environment.NewLine + ex.Message + System.Environment.NewLine + ex.StackTrace, _
                    Me.Text, _
                    MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)

        End Try

    End Sub

End Class ' End of Form
