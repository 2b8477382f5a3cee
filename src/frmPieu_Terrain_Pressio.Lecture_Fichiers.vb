' Two readers load a borehole from a text file into the form's pressuremeter survey data and keep
' the groundwater controls in step with it. Each reads the file line by line and asks LectureGen
' to split every line into tSplit, using a field count Nbcol that the previous line chose. The
' position of the line, or a section marker line, then decides how the fields are parsed.
' Lecture_DataPressioLithoValCar writes straight into SondageModele and snapshots the earlier
' lists, date, level and controls so Finally can restore them. Lecture_DataPressioLitho builds a
' separate clsSondagePressio and stores it only after the whole file passes. Both report problems
' in a message box and return the outcome in the ByRef Verif flag, where False means the file was
' refused.
Imports System.IO
Partial Public Class frmPieu_Terrain_Pressio
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads a characteristic-values file. The first line holds the survey date, the second the
    ''' water level, and the third is passed over. Each later line is a soil layer: top level, base
    ''' level, Pl*, a lithology name of one or more words, then an integer class, read from
    ''' tSplit(1) upward. Verif is False when a line is refused, and the Finally block then puts the
    ''' earlier model and water controls back. The layers replace SondageModele.Lithologie.
    ''' MesurePressio is left as a new empty list after a successful read, because this file
    ''' supplies no measurements.
    ''' </summary>
    Private Sub Lecture_DataPressioLithoValCar(ByVal FileName As String, ByRef Verif As Boolean)

        Dim Reader As StreamReader = Nothing
        Dim OneLine As String
        Dim tSplit() As String
        Dim MessError As String
        Dim idt As String = String.Empty
        Dim NumLigne As Integer
        Dim Nbcol As Integer = 0
        ' References to the lists currently held by the model, kept so Finally can reattach them
        ' when the file is refused.
        Dim Mesures As List(Of clsValPressio) = SondageModele.MesurePressio
        Dim Couches As List(Of clsLithologie) = SondageModele.Lithologie
        ' Snapshots of the model's scalar values. Date.TryParse and Double.TryParse below write
        ' straight into the model, so these are the values Finally restores.
        Dim DateAvant As Date = SondageModele.DateSondage, ZeauAvant As Double = SondageModele.Zeau, NappeAvant As Boolean = SondageModele.NappeEau
        ' The displayed groundwater state. Finally restores it because the water level line
        ' changes the radio buttons and text box before the rest of the file has been checked.
        Dim NappeAffichee As Boolean = RbtnNappeEauReconnue.Checked, ZeauAffichee As String = TxtZeauModTerrain.Text

        Try
            Reader = File.OpenText(FileName)
            NumLigne = 0
            ' The two header lines are split with Nbcol = 2, and their value is read from
            ' tSplit(2).
            Nbcol = 2
            ' The model gets new empty lists before reading; Finally puts the former lists, date,
            ' water level and water level controls back when the read fails, so a failure part way
            ' through keeps the previous model.
            SondageModele.MesurePressio = New List(Of clsValPressio)
            SondageModele.Lithologie = New List(Of clsLithologie)

            ' With an empty file LectureGen is never called, so Verif keeps the caller's value,
            ' and that value alone decides whether Finally restores the old model.
            Do
                OneLine = Reader.ReadLine
                If OneLine Is Nothing Then Exit Do

                ' tSplit is sized afresh for each line to Nbcol + 1 slots (0 to Nbcol), so fields
                ' missing from a short line stay Nothing, which the checks below rely on.
                ReDim tSplit(Nbcol)
                LectureGen(OneLine, tSplit, Verif, Nbcol)
                ' LectureGen reports a split failure through Verif. Exit Sub still runs Finally,
                ' which closes the reader again and restores the model.
                If Not Verif Then
                    Reader.Close()
                    Exit Sub
                End If
                MessError = String.Empty
                NumLigne += 1
                Select Case NumLigne
                    Case 1  'Date du sondage

                        ' A date line with no second field is refused before any parsing.
                        If tSplit(2) Is Nothing Then
                            MessError = "Erreur de conversion de la donnée date sondage, lors de la lecture du fichier Valeurs Caractéristiques."
                            MessageBox.Show(MessError, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Verif = False
                            Exit Sub
                        End If

                        ' Date.TryParse writes through the ByRef property even when it fails.
                        ' Since Verif is then False, Finally undoes whatever value it left.
                        If Not Date.TryParse(tSplit(2), SondageModele.DateSondage) Then
                            MessError = "La valeur date sondage figurant dans le fichier Valeurs Caractéristiques ne correspond pas à une valeur de date."
                            MessageBox.Show(MessError, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Verif = False
                            Exit Sub
                        End If

                        ' CDate, like Date.TryParse, reads the text with the current culture, so
                        ' the order of day and month follows the machine's regional settings.
                        SondageModele.DateSondage = CDate(tSplit(2))
                        Nbcol = 2

                    Case 2  'Valeur du niveau d'eau ?

                        If tSplit(2) Is Nothing Then
                            MessError = "Erreur de conversion de la donnée valeur altimétrique du niveau d'eau, lors de la lecture du fichier Valeurs Caractéristiques."
                            MessageBox.Show(MessError, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Verif = False
                            Exit Sub
                        End If

                        ' Gestion_CelluleDbl checks the field and sets Verif itself, so only the
                        ' message is needed here when it fails.
                        Call Gestion_CelluleDbl(tSplit(2), Verif)

                        If Not Verif Then
                            MessError = "Problème de conversion de la donnée valeur altimétrique du niveau d'eau, lors de la lecture du fichier Valeurs Caractéristiques."
                            MessageBox.Show(MessError, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        End If

                        ' Every number in both readers follows the same steps: Gestion_CelluleDbl,
                        ' then Double.TryParse into the target, then CDbl of the same text.
                        If Not Double.TryParse(tSplit(2), SondageModele.Zeau) Then
                            MessError = "La donnée valeur altimétrique du niveau d'eau figurant dans le fichier Valeurs Caractéristiques n'est pas numérique."
                            MessageBox.Show(MessError, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)

                            Verif = False

                            Exit Sub
                        End If

                        ' TryParse and CDbl both use the current culture's number format, so the
                        ' decimal separator in the file must match the machine's settings.
                        SondageModele.Zeau = CDbl(tSplit(2))
                        ' 1001 in the file means no groundwater. The comparison is exact, so
                        ' 1001.00 matches but 1000.99 does not. The controls are set as soon as
                        ' this line is read, and put back by Finally if the file is refused.
                        If SondageModele.Zeau = 1001 Then

                            'Mise à jour de l'item RadioButton

                            RbtnNappeEauabsente.Checked = True
                            lblNappeEauAltimetrie.Visible = False
                            TxtZeauModTerrain.Visible = False
                            lblNappeEau_m.Visible = False

                            'Mise à jour de la donnée de modélisation

                            SondageModele.NappeEau = False
                        Else

                            'Mise à jour de l'item RadioButton

                            RbtnNappeEauReconnue.Checked = True
                            lblNappeEauAltimetrie.Visible = True
                            TxtZeauModTerrain.Visible = True
                            lblNappeEau_m.Visible = True
                            ' The format #0.00 gives two decimals and at least one integer digit,
                            ' so a level of 7.1 shows as 7.10 and 0.5 as 0.50.
                            TxtZeauModTerrain.Text = SondageModele.Zeau.ToString("#0.00")

                            'Mise à jour de la donnée de modélisation

                            SondageModele.NappeEau = True

                        End If

                        ' From here on, lines are split into up to 15 fields, room for Ztoit,
                        ' Zbase, Pl*, a name of several words and the class.
                        Nbcol = 15

                    ' The third line is still split and checked by LectureGen, but its content is
                    ' not used.
                    Case 3
                        Exit Select
                    Case Else

                        ' tSplit always has Nbcol + 1 slots, so the fields are counted.
                        Dim NbChamps As Integer = tSplit.Count(Function(Champ) Champ IsNot Nothing)
                        ' Five fields is the minimum for a layer: top, base, Pl*, at least one
                        ' name word and the class.
                        If NbChamps < 5 Then
                            Select Case NbChamps
                                Case 0
                                    MessError = "Aucune donnée dans le fichier profil Valeurs Caractéristiques"
                                Case 1
                                    MessError = "Il manque 4 données parmi Ztoit, Zbase, pl*, lithologie et classe de sol dans le fichier Valeurs Caractéristiques"
                                Case 2
                                    MessError = "Il manque 3 données parmi Ztoit, Zbase, pl*, lithologie et classe de sol dans le fichier Valeurs Caractéristiques"
                                Case 3
                                    MessError = "Il manque 2 données parmi Ztoit, Zbase, pl*, lithologie et classe de sol dans le fichier Valeurs Caractéristiques"
                                Case 4
                                    MessError = "Il manque 1 donnée parmi Ztoit, Zbase, pl*, lithologie et classe de sol dans le fichier Valeurs Caractéristiques"
                            End Select

                            MessageBox.Show("Erreur lors de la lecture du fichier des données Valeurs Caractéristiques" & Environment.NewLine & MessError, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)

                            Verif = False

                            Exit Sub

                        End If

                        Dim Litho As New clsLithologie

                        With Litho
                            ' Field 1 is the layer's top level, field 2 its base and field 3 Pl*.
                            ' Each goes through the same two-step check before its value is kept.
                            Call Gestion_CelluleDbl(tSplit(1), Verif)
                            If Not Verif Then
                                MessError = "Problème de conversion de la donnée valeur altimétrique du niveau haut de la couche de sol du sondage, lors de la lecture du fichier des données pressiométriques."
                                MessageBox.Show(MessError, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Exit Sub
                            End If

                            ' A failed TryParse still writes 0 into .Ztoit, but the layer is then
                            ' dropped along with the rest of the read.
                            If Not Double.TryParse(tSplit(1), .Ztoit) Then
                                MessError = "La donnée valeur altimétrique du niveau haut de la couche de sol figurant dans le fichier des données des valeurs caractéristiques n'est pas numérique."
                                MessageBox.Show(MessError, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)

                                Verif = False

                                Exit Sub
                            End If

                            .Ztoit = CDbl(tSplit(1))
                            Call Gestion_CelluleDbl(tSplit(2), Verif)
                            If Not Verif Then
                                MessError = "Problème de conversion de la donnée valeur altimétrique du niveau bas de la couche de sol du sondage, lors de la lecture du fichier des données pressiométriques."
                                MessageBox.Show(MessError, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Exit Sub
                            End If

                            If Not Double.TryParse(tSplit(2), .Zbase) Then
                                MessError = "La donnée valeur altimétrique du niveau bas de la couche de sol figurant dans le fichier des données des valeurs caractéristiques n'est pas numérique."
                                MessageBox.Show(MessError, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)

                                Verif = False

                                Exit Sub
                            End If
                            .Zbase = CDbl(tSplit(2))
                            Call Gestion_CelluleDbl(tSplit(3), Verif)
                            If Not Verif Then
                                MessError = "Problème de conversion de la donnée Pl* du sondage, lors de la lecture du fichier des données pressiométriques."
                                MessageBox.Show(MessError, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Exit Sub
                            End If

                            If Not Double.TryParse(tSplit(3), .Pl) Then
                                MessError = "La donnée Pression limite nette de la couche de sol figurant dans le fichier des données des valeurs caractéristiques n'est pas numérique."
                                MessageBox.Show(MessError, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)

                                Verif = False

                                Exit Sub
                            End If

                            .Pl = CDbl(tSplit(3))
                            ' k walks from field 4 until it meets a field equal to Nothing or
                            ' reaches slot Nbcol + 1. In VB, comparing a string with Nothing also
                            ' matches an empty string, so an empty field also stops the scan.
                            ' iDesc ends one above the number of filled fields from field 4; for
                            ' example, fields 4 to 6 filled gives iDesc = 4.
                            Dim k = 3
                            Dim iDesc As Integer = 0
                            Dim NomLitho As String = String.Empty

                            Do
                                k += 1
                                If k = Nbcol + 1 Then Exit Do
                                iDesc += 1
                            Loop While tSplit(k) <> Nothing

                            ' The name takes fields 4 to 4 + iDesc - 3, every filled field but the
                            ' last, each followed by a space. With fields 1 to 6 reading 12.0,
                            ' 9.5, 1.8, Argile, sableuse, 2, iDesc is 4, the name is "Argile
                            ' sableuse " with its trailing space, and the class is read from field
                            ' 6.
                            For k = 4 To 4 + iDesc - 3 Step 1

                                NomLitho += tSplit(k) & " "

                            Next

                            .NomLithologie = NomLitho

                            ' Slot 4+iDesc-2 is the last filled field. A line with only Ztoit,
                            ' Zbase and Pl* is refused above, so this slot is never the Pl* field.
                            If Not Integer.TryParse(tSplit(4 + iDesc - 2), .Categorie) Then
                                MessError = tSplit(4 + iDesc - 2).ToString & " : La donnée Categorie de la couche de sol figurant dans le fichier des données des valeurs caractéristiques n'est pas valeur entière."
                                MessageBox.Show(MessError, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)

                                Verif = False

                                Exit Sub
                            End If
                            ' As with the numbers, TryParse validates the class and CInt stores
                            ' it.
                            .Categorie = CInt(tSplit(4 + iDesc - 2))
                        End With

                        ' Only a fully parsed layer is added. A refused line leaves the layers
                        ' read so far in the new list, and Finally discards that list by putting
                        ' the old one back.
                        SondageModele.Lithologie.Add(Litho)

                End Select

            Loop While Not OneLine Is Nothing

        Catch ex As Exception
            ' Any exception, such as one from opening the file, is shown with its stack trace and
            ' becomes a refusal, so Finally restores the model.
            MessageBox.Show("Erreur lors de la lecture du fichier des données pressiométriques et lithologiques" & Environment.NewLine & "Exception: " & ex.Message & ex.StackTrace, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)

            Verif = False

        Finally
            ' The reader is closed here on every path, including each early Exit Sub.
            If Reader IsNot Nothing Then Reader.Close()
            If Not Verif Then
                SondageModele.MesurePressio = Mesures : SondageModele.Lithologie = Couches
                SondageModele.DateSondage = DateAvant : SondageModele.Zeau = ZeauAvant : SondageModele.NappeEau = NappeAvant
                ' Restores which groundwater button is checked and the level text as they were on
                ' entry.
                If NappeAffichee Then RbtnNappeEauReconnue.Checked = True Else RbtnNappeEauabsente.Checked = True
                TxtZeauModTerrain.Text = ZeauAffichee
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Reads a pressuremeter file. The first line is the date, the second the borehole reference
    ''' and the third the water level. Sections follow, each opened by a marker line whose first
    ''' field starts with p (measurements: Z, Em, Pf*, Pl*) or l (layers: top, base, name words,
    ''' class). Everything goes into a fresh clsSondagePressio. On success it replaces SondageModele
    ''' when Aff.ModeleCalcul is 2, or goes into SondagesPressio when it is 3. On refusal nothing is
    ''' stored, and Finally restores both sets of groundwater controls.
    ''' </summary>
    Private Sub Lecture_DataPressioLitho(ByVal FileName As String, ByRef Verif As Boolean)

        Dim Reader As StreamReader = Nothing
        Dim OneLine As String
        Dim tSplit() As String
        Dim MessError As String
        Dim idt As String = String.Empty
        Dim NumLigne As Integer
        Dim Nbcol As Integer = 0
        Dim LigneDonnees As Boolean = False
        Dim iEssai As Integer
        ' All parsed data goes into this object, which is discarded if any line is refused, so the
        ' stored boreholes are never half-updated.
        Dim SondageLecturePressio As New clsSondagePressio
        ' The water level controls as they stand: Finally puts them back when the file is refused.
        Dim NappeAffichee As Boolean = RbtnNappeEauReconnue.Checked, ZeauAffichee As String = TxtZeauModTerrain.Text
        ' The pile-model groundwater controls are snapshotted as well, because mode 3 changes
        ' those instead of the terrain ones.
        Dim NappeAfficheePM As Boolean = RbtnNappeEauReconnuePM.Checked, ZeauAfficheePM As String = txtZeauModPieuModele.Text

        Try
            Reader = File.OpenText(FileName)
            NumLigne = 0
            Nbcol = 2
            ' The first line is read before the loop and each following line at the loop's end, so
            ' the loop condition tests the line that is about to be parsed.
            OneLine = Reader.ReadLine


            Do
                ReDim tSplit(Nbcol)
                LectureGen(OneLine, tSplit, Verif, Nbcol)
                ' A split failure returns at once; Finally still runs, closing the reader and
                ' restoring the controls.
                If Not Verif Then
                    Reader.Close()
                    Exit Sub
                End If
                MessError = String.Empty
                NumLigne += 1
                Select Case NumLigne
                    Case 1  'Date du sondage

                        If tSplit(2) Is Nothing Then
                            MessError = "Erreur de conversion de la donnée date sondage, lors de la lecture du fichier des données pressiométriques."
                            MessageBox.Show(MessError, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Verif = False
                            ' Exit Do leaves the loop with Verif False; the check after the loop
                            ' then returns, and Finally restores the controls.
                            Exit Do
                        End If

                        If Not Date.TryParse(tSplit(2), SondageLecturePressio.DateSondage) Then
                            MessError = "La valeur date sondage figurant dans le fichier des données pressiométriques ne correspond pas à une valeur de date."
                            MessageBox.Show(MessError, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Verif = False
                            Exit Do
                        End If

                        SondageLecturePressio.DateSondage = CDate(tSplit(2))
                        Nbcol = 2

                    Case 2 'Nom du sondage

                        If tSplit(2) Is Nothing Then
                            MessError = "La référence du sondage n'est pas correctement indiquée dans le fichier des données pressiométriques."
                            MessageBox.Show(MessError, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Verif = False
                            Exit Do
                        End If

                        ' The borehole reference is stored exactly as read, with no further check.
                        SondageLecturePressio.NomSondage = tSplit(2)
                        Nbcol = 2

                    Case 3   'Valeur du niveau d'eau ?
                        If tSplit(2) Is Nothing Then
                            MessError = "Erreur de conversion de la donnée valeur altimétrique du niveau d'eau, lors de la lecture du fichier des données pressiométriques."
                            MessageBox.Show(MessError, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Verif = False
                            Exit Do
                        End If
                        Call Gestion_CelluleDbl(tSplit(2), Verif)
                        If Not Verif Then
                            MessError = "Problème de conversion de la donnée valeur altimétrique du niveau d'eau, lors de la lecture du fichier des données pressiométriques."
                            MessageBox.Show(MessError, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Do
                        End If

                        If Not Double.TryParse(tSplit(2), SondageLecturePressio.Zeau) Then
                            MessError = "La donnée valeur altimétrique du niveau d'eau figurant dans le fichier des données pressiométriques n'est pas numérique."
                            MessageBox.Show(MessError, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)

                            Verif = False

                            Exit Do
                        End If

                        SondageLecturePressio.Zeau = CDbl(tSplit(2))
                        ' Uses the same 1001 no-water sentinel as the characteristic-values
                        ' reader. Mode 2 updates the terrain controls and mode 3 the pile-model
                        ' ones. Any other mode changes no controls but still sets NappeEau.
                        If SondageLecturePressio.Zeau = 1001 Then

                            'Mise à jour de l'item RadioButton

                            Select Case Aff.ModeleCalcul
                                Case = 2
                                    RbtnNappeEauabsente.Checked = True
                                    lblNappeEauAltimetrie.Visible = False
                                    TxtZeauModTerrain.Visible = False
                                    lblNappeEau_m.Visible = False
                                Case = 3
                                    RbtnNappeEauabsentePM.Checked = True
                                    lblNappeEauAltimetriePM.Visible = False
                                    txtZeauModPieuModele.Visible = False
                                    lblNappeEau_mPM.Visible = False
                            End Select


                            'Mise à jour de la donnée de modélisation

                            SondageLecturePressio.NappeEau = False
                        Else

                            'Mise à jour de l'item RadioButton
                            Select Case Aff.ModeleCalcul
                                Case = 2
                                    RbtnNappeEauReconnue.Checked = True
                                    lblNappeEauAltimetrie.Visible = True
                                    TxtZeauModTerrain.Visible = True
                                    lblNappeEau_m.Visible = True
                                    TxtZeauModTerrain.Text = SondageLecturePressio.Zeau.ToString("#0.00")
                                Case = 3
                                    RbtnNappeEauReconnuePM.Checked = True
                                    lblNappeEauAltimetriePM.Visible = True
                                    txtZeauModPieuModele.Visible = True
                                    lblNappeEau_mPM.Visible = True
                                    txtZeauModPieuModele.Text = SondageLecturePressio.Zeau.ToString("#0.00")
                            End Select

                            'Mise à jour de la donnée de modélisation

                            SondageLecturePressio.NappeEau = True

                        End If

                        ' Nbcol = 1 splits the next line into a single field, enough to read a
                        ' section marker from tSplit(1).
                        Nbcol = 1

                    Case Else
                        ' The first character of field 1 picks the section: p opens the
                        ' measurement section and l the layer section, while anything else is a
                        ' data line for the current section. An empty or missing field 1 makes
                        ' Substring throw, and the Catch turns that into a refusal.
                        idt = tSplit(1).Substring(0, 1)
                        If idt = "p" Then
                            iEssai = 1
                            LigneDonnees = False
                            ' The marker sets Nbcol for the lines that follow, since each line is
                            ' split with the Nbcol left by the line before it.
                            Nbcol = 4
                        ElseIf idt = "l" Then
                            iEssai = 2
                            LigneDonnees = False
                            Nbcol = 15
                        Else
                            LigneDonnees = True
                        End If
                        ' Data lines met before any marker have iEssai at 0 and match no case, so
                        ' they are skipped.
                        If LigneDonnees Then
                            ' iEssai keeps the section of the last marker across lines until
                            ' another marker appears.
                            Select Case iEssai
                                Case 1  ' Lecture du profil pressiométriques

                                    If tSplit.Length < 4 Then
                                        Select Case tSplit.Length
                                            Case 0
                                                MessError = "Aucune donnée dans le fichier pressiométrique"
                                            Case 1
                                                MessError = "Il manque 3 données parmi Z, pl*, pf* et EM dans le fichier pressiométrique"
                                            Case 2
                                                MessError = "Il manque 2 données parmi Z, pl*, pf* et EM dans le fichier pressiométrique"
                                            Case 3
                                                MessError = "Il manque 1 donnée parmi Z, pl*, pf* et EM dans le fichier pressiométrique"
                                        End Select

                                        MessageBox.Show("Erreur lors de la lecture du fichier des données pressiométriques " & Environment.NewLine & MessError, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)

                                        Verif = False

                                        Exit Do

                                    End If

                                    Dim MesPressio As New clsValPressio

                                    With MesPressio
                                        ' Z is field 1, Em field 2, Pf* field 3 and Pl* field 4.
                                        ' Each is checked by Gestion_CelluleDbl and
                                        ' Double.TryParse before CDbl keeps it.
                                        Call Gestion_CelluleDbl(tSplit(1), Verif)
                                        If Not Verif Then
                                            MessError = "Problème de conversion de la donnée côte altimétrique du sondage, lors de la lecture du fichier des données pressiométriques."
                                            MessageBox.Show(MessError, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                            Exit Do
                                        End If

                                        If Not Double.TryParse(tSplit(1), .Z) Then
                                            MessError = "La donnée côte altimétrique du sondage figurant dans le fichier des données des valeurs pressiométriques n'est pas numérique."
                                            MessageBox.Show(MessError, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)

                                            Verif = False

                                            Exit Do
                                        End If
                                        .Z = CDbl(tSplit(1))

                                        Call Gestion_CelluleDbl(tSplit(2), Verif)
                                        If Not Verif Then
                                            MessError = "Problème de conversion de la donnée Em du sondage, lors de la lecture du fichier des données pressiométriques."
                                            MessageBox.Show(MessError, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                            Exit Do
                                        End If

                                        If Not Double.TryParse(tSplit(2), .Em) Then
                                            MessError = "La donnée  Em figurant dans le fichier des données des valeurs pressiométriques n'est pas numérique."
                                            MessageBox.Show(MessError, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)

                                            Verif = False

                                            Exit Do
                                        End If

                                        .Em = CDbl(tSplit(2))
                                        Call Gestion_CelluleDbl(tSplit(3), Verif)
                                        If Not Verif Then
                                            MessError = "Problème de conversion de la donnée Pf* du sondage, lors de la lecture du fichier des données pressiométriques."
                                            MessageBox.Show(MessError, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                            Exit Do
                                        End If

                                        If Not Double.TryParse(tSplit(3), .Pf) Then
                                            MessError = "La donnée Pf* figurant dans le fichier des données des valeurs pressiométriques n'est pas numérique."
                                            MessageBox.Show(MessError, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)

                                            Verif = False

                                            Exit Do
                                        End If

                                        .Pf = CDbl(tSplit(3))
                                        Call Gestion_CelluleDbl(tSplit(4), Verif)
                                        If Not Verif Then
                                            MessError = "Problème de conversion de la donnée Pl* du sondage, lors de la lecture du fichier des données pressiométriques."
                                            MessageBox.Show(MessError, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                            Exit Do
                                        End If

                                        If Not Double.TryParse(tSplit(4), .Pl) Then
                                            MessError = "La donnée Pl* figurant dans le fichier des données des valeurs pressiométriques n'est pas numérique."
                                            MessageBox.Show(MessError, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)

                                            Verif = False

                                            Exit Do
                                        End If

                                        .Pl = CDbl(tSplit(4))
                                    End With

                                    ' Measurements are appended in file order; no sorting by Z is
                                    ' done here.
                                    SondageLecturePressio.MesurePressio.Add(MesPressio)
                                    Nbcol = 4

                                Case 2  ' Lecture du profil lithologique


                                    ' As in the characteristic-values reader, the filled fields are counted.
                                    Dim NbChamps As Integer = tSplit.Count(Function(Champ) Champ IsNot Nothing)
                                    ' Four fields is the minimum for a layer in this format: top,
                                    ' base, one name word and the class, since there is no Pl*
                                    ' column.
                                    If NbChamps < 4 Then
                                        Select Case NbChamps
                                            Case 0
                                                MessError = "Aucune donnée dans le fichier profil lithologique"
                                            Case 1
                                                MessError = "Il manque 3 données parmi Ztoit, Zbase, lithologie et classe de sol dans le fichier profil lithologique"
                                            Case 2
                                                MessError = "Il manque 2 données parmi Ztoit, Zbase, lithologie et classe de sol dans le fichier profil lithologique"
                                            Case 3
                                                MessError = "Il manque 1 donnée parmi Ztoit, Zbase, lithologie et classe de sol dans le fichier profil lithologique"
                                        End Select

                                        MessageBox.Show("Erreur lors de la lecture du fichier des données profil lithologique" & Environment.NewLine & MessError, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)

                                        Verif = False

                                        Exit Do

                                    End If

                                    Dim Litho As New clsLithologie

                                    With Litho
                                        Call Gestion_CelluleDbl(tSplit(1), Verif)
                                        If Not Verif Then
                                            MessError = "Problème de conversion de la donnée valeur altimétrique du niveau haut de la couche de sol du sondage, lors de la lecture du fichier des données pressiométriques."
                                            MessageBox.Show(MessError, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                            Exit Do
                                        End If

                                        If Not Double.TryParse(tSplit(1), .Ztoit) Then
                                            MessError = "La donnée valeur altimétrique du niveau haut de la couche de sol figurant dans le fichier des données des valeurs lithologiques n'est pas numérique."
                                            MessageBox.Show(MessError, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)

                                            Verif = False

                                            Exit Do
                                        End If

                                        .Ztoit = CDbl(tSplit(1))
                                        Call Gestion_CelluleDbl(tSplit(2), Verif)
                                        If Not Verif Then
                                            MessError = "Problème de conversion de la donnée valeur altimétrique du niveau bas de la couche de sol du sondage, lors de la lecture du fichier des données pressiométriques."
                                            MessageBox.Show(MessError, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                            Exit Do
                                        End If

                                        If Not Double.TryParse(tSplit(2), .Zbase) Then
                                            MessError = "La donnée valeur altimétrique du niveau bas de la couche de sol figurant dans le fichier des données des valeurs lithologiques n'est pas numérique."
                                            MessageBox.Show(MessError, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)

                                            Verif = False

                                            Exit Do
                                        End If
                                        .Zbase = CDbl(tSplit(2))

                                        'Te-t-on dans le cas d'une classe de sol multiple ?

                                        Dim i = 2
                                        ' i scans from field 3 here, as k does from field 4 in the
                                        ' other reader. With fields 1 to 4 reading 10.0, 7.5,
                                        ' Argile, 3 and field 5 Nothing, iDesc ends at 3, the name
                                        ' is field 3 alone ("Argile "), and the class is read from
                                        ' field 3 + 3 - 2 = 4.
                                        Dim iDesc As Integer = 0
                                        Dim NomLitho As String = String.Empty

                                        Do
                                            i += 1
                                            If i = Nbcol + 1 Then Exit Do
                                            iDesc += 1
                                        Loop While tSplit(i) <> Nothing

                                        For i = 3 To 3 + iDesc - 3 Step 1

                                            NomLitho += tSplit(i) & " "

                                        Next

                                        .NomLithologie = NomLitho

                                        If Not Integer.TryParse(tSplit(3 + iDesc - 2), .Categorie) Then
                                            MessError = "La donnée Categorie de la couche de sol figurant dans le fichier des données des valeurs lithologiques n'est pas valeur entière."
                                            MessageBox.Show(MessError, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)

                                            Verif = False

                                            Exit Do
                                        End If
                                        .Categorie = CInt(tSplit(3 + iDesc - 2))
                                    End With

                                    ' Layers are appended in file order to the borehole being
                                    ' built.
                                    SondageLecturePressio.Lithologie.Add(Litho)
                                    ' Nbcol stays at 15 so the next layer line is split the same
                                    ' way.
                                    Nbcol = 15


                            End Select

                        End If

                End Select

                OneLine = Reader.ReadLine
            Loop While Not OneLine Is Nothing
            ' A failed check left the loop by Exit Do: the partial borehole is not stored.
            If Not Verif Then Exit Sub

            ' Mode 1 stores nothing and halts at Stop; mode 2 makes the new borehole the model;
            ' mode 3 files it in the borehole list.
            Select Case Aff.ModeleCalcul
                Case 1
                    Stop
                Case 2

                    ' The whole model object is replaced, so its date, name, water level,
                    ' measurements and layers all come from this file.
                    SondageModele = SondageLecturePressio
                Case 3
                    ' CInt throws if the label text is not a number, and the Catch then refuses
                    ' the file and restores the controls.
                    Dim NbreSondages As Integer = CInt(LblSondagesNB.Text)
                    Dim NumCbSond As Integer = CbSondages.SelectedIndex + 1

                    ' NbreSondages is the borehole count shown on the form and NumCbSond is the 1-based
                    ' selected borehole. When the list is full, the selected slot is replaced.
                    ' When it is not yet full, the borehole is appended if the last borehole is
                    ' selected and replaces the selected one if that one is already stored. Any
                    ' other case stores nothing.
                    If SondagesPressio.Count < NbreSondages And NbreSondages = NumCbSond Then
                        ' For example, with 3 boreholes shown and 2 stored, selecting the third
                        ' appends it as the third, and selecting the first replaces index 0. With
                        ' 1 stored and the second selected, no branch matches and nothing is
                        ' stored.
                        SondagesPressio.Add(SondageLecturePressio)
                    ElseIf SondagesPressio.Count < NbreSondages And NumCbSond < NbreSondages And SondagesPressio.Count >= NumCbSond Then
                        ' RemoveAt followed by Insert at the same index replaces the entry in
                        ' place and keeps the order of the others.
                        SondagesPressio.RemoveAt(NumCbSond - 1)
                        SondagesPressio.Insert(NumCbSond - 1, SondageLecturePressio)
                    ElseIf NbreSondages >= NumCbSond And SondagesPressio.Count = NbreSondages Then
                        ' The list is full, so the selected slot is overwritten: with 3 stored and
                        ' the second selected, index 1 receives the new borehole.
                        SondagesPressio.RemoveAt(NumCbSond - 1)
                        SondagesPressio.Insert(NumCbSond - 1, SondageLecturePressio)
                    End If
            End Select


        Catch ex As Exception
            ' Exceptions from parsing, from the label conversion or from file access all end here
            ' and make the read a refusal.
            MessageBox.Show("Erreur lors de la lecture du fichier des données pressiométriques et lithologiques" & Environment.NewLine & "Exception: " & ex.Message & ex.StackTrace, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)

            Verif = False

        Finally
            If Reader IsNot Nothing Then Reader.Close()
            If Not Verif Then
                ' Both radio button pairs and both level texts are put back whatever the mode,
                ' since either set may have changed before the refusal.
                If NappeAffichee Then RbtnNappeEauReconnue.Checked = True Else RbtnNappeEauabsente.Checked = True
                If NappeAfficheePM Then RbtnNappeEauReconnuePM.Checked = True Else RbtnNappeEauabsentePM.Checked = True
                TxtZeauModTerrain.Text = ZeauAffichee : txtZeauModPieuModele.Text = ZeauAfficheePM
            End If
        End Try

    End Sub


End Class
