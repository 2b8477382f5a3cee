' Provides the shared helpers for the pile bearing-capacity forms. Module-level objects hold the
' current pile, the soundings and the project settings. Around them sit keystroke filtering and
' numeric checks for text boxes, a line-based configuration file reader and writer, small string
' parsers, and the writer of the opening hypotheses section of the RTF calculation note.
' Ecriture_fichier_Cfg_Ini and Lecture_fichier_Ini must keep the same line order, and
' Variables_generales fills those same Aff fields with defaults. Every ByRef Verif flag here is
' only ever cleared, never set True, so callers must set it True before the call. The note writer
' reads Aff, Pieux, SondageModele, SondagePenetro and SondagesPressio, so these must be filled
' before it runs.
Imports System.IO
Module General

    ''' <summary>
    ''' These instances are created when the module is first used and shared by every routine here.
    ''' The routines read and write these objects directly instead of taking them as parameters, so
    ''' the code that fills them and the note writer see the same objects.
    ''' </summary>
    Public Pieux As New clsPieux
    ''' <summary>
    ''' Penetrometer soundings. For procedures 4 and 5 the note writer reads the Jupe flag of the
    ''' first item, and for procedure 5 it also reads the count, so the list needs at least one
    ''' entry in those cases.
    ''' </summary>
    Public SondagePenetro As New List(Of clsSondagePenetrometrique)
    ''' <summary>
    ''' Pressuremeter soundings. The note reports only their count, and only for procedure 3.
    ''' </summary>
    Public SondagesPressio As New List(Of clsSondagePressio)
    ''' <summary>
    ''' Single sounding used by procedures 1, 2 and 4. Its NappeEau and Zeau give the water-table
    ''' sentence. For procedures 1 and 2, its last Lithologie entry gives the depth at which the
    ''' survey stopped.
    ''' </summary>
    Public SondageModele As New clsSondagePressio
    ''' <summary>
    ''' Project settings. Variables_generales sets their defaults, and the configuration routines
    ''' save and reload Redacteur, Chantier, both folder paths, i_result, i_data and Editeur. The
    ''' note writer also reads ModeleCalcul and the investigation zone length and width.
    ''' </summary>
    Public Aff As New clsAffaire

    ''' <summary>
    ''' Index de CbPieuType des deux fenêtres de calcul, dans l'ordre des libellés de la note :
    ''' catégorie et abréviation du pieu. Classe de chaque catégorie 1 à 20 suivant le tableau A.1
    ''' de la NF P94-262.
    ''' </summary>
    Public ReadOnly CategoriesPieu() As Integer = {1, 2, 3, 4, 5, 5, 5, 6, 6, 7, 8, 9, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 19, 19, 20, 20}
    ''' <summary>
    ''' Runs in parallel with CategoriesPieu, one abbreviation per list index, and both arrays have
    ''' 26 entries. For example, index 8 gives "FTCD" here and category 6 there. The abbreviations
    ''' that the note writer tests inside categories 5, 6, 9, 19 and 20 are exactly the ones that
    ''' share those categories in these two arrays.
    ''' </summary>
    Public ReadOnly AbreviationsPieu() As String = {"FS", "FB", "FTP", "FTR", "FSR", "FBR", "PU", "FTC", "FTCD", "VM", "VT", "BPF", "BPR", "BE", "BM", "BAF", "BAO", "HB", "HBi", "PP", "M1", "M2", "PIGU", "MIGU", "PIRS", "MIRS"}
    ''' <summary>
    ''' Holds twenty entries, one per category in order. Read at index n - 1, category n gives its
    ''' class: category 6 sits at index 5 and gives 2, and category 13 sits at index 12 and gives 5.
    ''' </summary>
    Public ReadOnly ClassesPieu() As Integer = {1, 1, 1, 1, 1, 2, 3, 3, 4, 4, 4, 4, 5, 6, 6, 7, 8, 8, 8, 8}

    ''' <summary>
    ''' Makes a date-time text usable inside a file name by turning each slash, space and colon into
    ''' an underscore. Dots, hyphens and every other character pass through unchanged.
    ''' </summary>
    Public Function Mise_en_Forme_date(ByVal TexteDate As String) As String
        TexteDate = TexteDate.Replace("/", "_")
        TexteDate = TexteDate.Replace(" ", "_")
        TexteDate = TexteDate.Replace(":", "_")
        Return TexteDate
    End Function

    '***************************************************************************************************************************
    '								              Gestion_Keypress()
    '		Gere les entrees clavier au niveau du Keypress sur les textbox
    '		cette fonction effectue un test sur la touche utilisée pour saisir.
    '****************************************************************************************************************************
    ''' <summary>
    ''' Fonction statique destinée à modifier les champs lors d'un appui sur une touche.
    ''' </summary>
    ''' <param name="ee">evenement key press.</param>
    ''' <param name="text1">La cellule de saisie qui a créé l'appel de cette fonction.</param>
    ''' <param name="positif">true fonction retourne des valeurs positives, false autorise également les valeurs négatives.</param>
    ''' <param name="entier">true si la valeur retournée doit être un entier, False si des virgules sont autorisées.</param>
    ''' <remarks>La fonction checkunicode est associé à cette fonction.</remarks>
    Public Sub Gestion_Keypress(ByRef ee As System.Windows.Forms.KeyPressEventArgs, ByVal text1 As System.Windows.Forms.TextBox, ByVal positif As Boolean, ByVal entier As Boolean)
        Dim test As String
        Dim del As Boolean = False
        ' A fully selected text is about to be replaced, so the box is emptied first and del
        ' records that. An empty box also counts, since a zero-length selection equals a zero
        ' length. So on an empty box, a comma or point pressed as the first key is refused.
        If text1.SelectionLength = text1.Text.Length Then
            text1.Clear()
            del = True
        End If
        ' A comma is never inserted as typed. When decimals are allowed and the text has no
        ' separator yet, a point is appended instead, so keyed decimals end up with '.' as the
        ' separator.
        If ee.KeyChar = "," Then
            If (del = False And entier = False) Then
                test = text1.Text
                If test.Contains(".") Or test.Contains(",") Then
                    ee.Handled = True
                    Exit Sub
                End If
                text1.Text = text1.Text & "."
                ' Setting SelectionStart past the end leaves the caret after the appended point,
                ' so the next key lands at the end of the text.
                text1.SelectionStart = text1.TextLength + 1
            End If
            ' Marking the event handled stops the comma itself from being inserted, whichever
            ' branch ran above.
            ee.Handled = True
        Else
            ' A point is refused after a full-selection clear, in integer fields, or when a
            ' separator already exists. Otherwise it falls through the mapping chain below to
            ' checkUnicode, which accepts it, and the control then inserts it normally.
            If ee.KeyChar = "." Then
                If del = True Then
                    ee.Handled = True
                    Exit Sub
                End If
                If entier = True Then
                    ee.Handled = True
                    Exit Sub
                End If
                test = text1.Text
                If test.Contains(".") Or test.Contains(",") Then
                    ee.Handled = True
                    Exit Sub
                End If
            End If
            ' The chain maps the characters of the unshifted number row of a French AZERTY
            ' keyboard to digits: & 1, é 2, " 3, ' 4, ( 5, - 6, è 7, _ 8, ç 9, à 0. This lets
            ' digits be typed without Shift. Each mapped digit is appended at the end of the text,
            ' not at the caret, and the original character is suppressed.
            If ee.KeyChar = "&" Then
                text1.Text = text1.Text & "1"
                text1.SelectionStart = text1.TextLength + 1
                ee.Handled = True
            Else
                If ee.KeyChar = "é" Then
                    text1.Text = text1.Text & "2"
                    text1.SelectionStart = text1.TextLength + 1
                    ee.Handled = True
                Else
                    ' Chr(34) is the double-quote character, which the chain treats as the 3 key.
                    If ee.KeyChar = Chr(34) Then
                        text1.Text = text1.Text & "3"
                        text1.SelectionStart = text1.TextLength + 1
                        ee.Handled = True
                    Else
                        If ee.KeyChar = "'" Then
                            text1.Text = text1.Text & "4"
                            text1.SelectionStart = text1.TextLength + 1
                            ee.Handled = True
                        Else
                            If ee.KeyChar = "(" Then
                                text1.Text = text1.Text & "5"
                                text1.SelectionStart = text1.TextLength + 1
                                ee.Handled = True
                            Else
                                ' The minus key has two meanings. In positive-only fields it
                                ' stands for the 6 key. In signed fields it replaces the whole
                                ' text with a lone '-', so the sign can only come first and any
                                ' earlier content is lost.
                                If positif = True Then
                                    If ee.KeyChar = "-" Then
                                        text1.Text = text1.Text & "6"
                                        text1.SelectionStart = text1.TextLength + 1
                                        ee.Handled = True
                                        Exit Sub
                                    End If
                                Else
                                    If ee.KeyChar = "-" Then
                                        text1.Text = "-"
                                        text1.SelectionStart = text1.TextLength + 1
                                        ee.Handled = True
                                        Exit Sub
                                    End If
                                End If
                                If ee.KeyChar = "è" Then
                                    text1.Text = text1.Text & "7"
                                    text1.SelectionStart = text1.TextLength + 1
                                    ee.Handled = True
                                Else
                                    If ee.KeyChar = "_" Then
                                        text1.Text = text1.Text & "8"
                                        text1.SelectionStart = text1.TextLength + 1
                                        ee.Handled = True
                                    Else
                                        If ee.KeyChar = "ç" Then
                                            text1.Text = text1.Text & "9"
                                            text1.SelectionStart = text1.TextLength + 1
                                            ee.Handled = True
                                        Else
                                            If ee.KeyChar = "à" Then
                                                text1.Text = text1.Text & "0"
                                                text1.SelectionStart = text1.TextLength + 1
                                                ee.Handled = True
                                            Else
                                                ' Every character not mapped above goes to
                                                ' checkUnicode, and a 0 result suppresses it.
                                                ' Letters and other symbols therefore never reach
                                                ' the text, while digits, the point and backspace
                                                ' are left for the control to insert.
                                                If checkUnicode(ee) = 0 Then
                                                    ee.Handled = True
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns 1 for backspace (Chr(8)), the point and the ten ASCII digits, and 0 for any other
    ''' character. The empty branches are the accepted cases; only the final Else clears flag.
    ''' </summary>
    Private Function checkUnicode(ByVal ee As System.Windows.Forms.KeyPressEventArgs) As Integer
        Dim flag As Integer
        flag = 1
        If ee.KeyChar = Chr(8) Then
        Else
            If ee.KeyChar = "." Then
            ElseIf ee.KeyChar = "0" Then
            ElseIf ee.KeyChar = "1" Then
            ElseIf ee.KeyChar = "2" Then
            ElseIf ee.KeyChar = "3" Then
            ElseIf ee.KeyChar = "4" Then
            ElseIf ee.KeyChar = "5" Then
            ElseIf ee.KeyChar = "6" Then
            ElseIf ee.KeyChar = "7" Then
            ElseIf ee.KeyChar = "8" Then
            ElseIf ee.KeyChar = "9" Then
            Else
                flag = 0
            End If
        End If
        Return (flag)
    End Function
    '****************************************************************************************************************************
    '								              gestionderreur()
    '		Gere les erreurs de saisie au niveau des textbox.
    '
    '		cette fonction effectue un test sur les cellules renseignées pour signaler que les valeurs y sont bien des valeurs numériques.
    '		elle autorise les valeurs signées.
    '		si l'une des cellules est invalidée une variable booléenne flag est désactivée.
    '	
    '****************************************************************************************************************************
    ''' <summary>
    ''' Contrôle la validité des saisies (valeurs numériques) dans les cellules spécifiques à l'aide d'un ErrorProvider
    ''' </summary>
    ''' <param name="e">identifie la texbox dont la saisie doit être contrôlée.</param>
    ''' <param name="ep1">identifie l'errorprovider qui doit être activé ou levé.</param>
    ''' <returns>le booléen Flag est activé ou non (cela permet de déterminer si tous les champs sont remplis).</returns>
    Public Function gestionderreur(ByVal e As TextBox, ByRef ep1 As System.Windows.Forms.ErrorProvider) As Boolean
        Dim strValue As String
        Dim blnResult As Boolean
        Dim flag As Boolean
        Try
            flag = True
            ' An empty box is reported as not filled in. Only this case, a failed parse or an
            ' exception return False, so True means the box holds a number.
            If e.Text = "" Then
                ep1.SetError(e, "le champ n'a pas été renseigné!!")
                flag = False
            ElseIf e.Text <> "" Then
                strValue = e.Text
                ' Only spaces are trimmed. A tab or other white space stays in the text and makes
                ' the parse below fail, since no white-space style is allowed.
                strValue = strValue.Trim(" "c)

                ' The two styles, combined by addition as bit flags, allow one leading sign and
                ' one decimal point. They allow no thousands separator, no exponent and no
                ' surrounding white space. The decimal character is the current culture's, and the
                ' parsed value is discarded; only success counts. For example, "1e3" never passes,
                ' and "-12.5" passes where '.' is the culture's decimal mark.
                blnResult = Double.TryParse(strValue, Globalization.NumberStyles.AllowLeadingSign + Globalization.NumberStyles.AllowDecimalPoint, System.Globalization.NumberFormatInfo.CurrentInfo, 0)
                If blnResult = False Then
                    ep1.SetError(e, "le champ n'est pas une valeur numérique !!")
                    flag = False
                Else
                    ' Setting an empty message removes any error icon left on this box by an
                    ' earlier failed check.
                    ep1.SetError(e, "")
                    flag = True
                End If
            End If
        Catch ex As Exception
            ' Any unexpected exception is shown as this box's error message and counts as invalid
            ' input.
            ep1.SetError(e, ex.Message)
            flag = False
        End Try
        Return (flag)
    End Function
    '****************************************************************************************************************************
    '	procedure de lecture du fichier de config ini
    ' ouverture du fichier par stream reader a l'aide du filename
    ' attention! il y a 2 lignes de commentaires au premier top, ne pas les lire.
    ' les champs numériques sont convertis avant d'etre mis dans leur variable.
    '***************************************************************************************************************************
    ''' <summary>
    ''' Lecture du fichier ini de stockage des variables des options de saisie des données.
    ''' </summary>
    ''' <param name="filename">Argument indiquant le chemin d'accès du fichier ini</param>
    ''' <param name="Verif">Indique si la procédure a pu être menée à son terme.</param>
    Public Sub Lecture_fichier_Ini(ByVal filename As String, ByRef Verif As Boolean)
        Dim objReader As StreamReader = Nothing
        Dim strLine As String
        Dim Champs(2) As String
        Try
            objReader = System.IO.File.OpenText(filename)
            ' The file layout is the one Ecriture_fichier_Cfg_Ini writes: two heading lines, then
            ' Redacteur, Chantier, the result folder, the data folder, the line "i_result i_data",
            ' a heading line, and finally Editeur. The first two reads skip the headings, and the
            ' third read holds Redacteur.
            strLine = objReader.ReadLine()
            strLine = objReader.ReadLine()
            strLine = objReader.ReadLine()

            ' Redacteur and Chantier, then the two folder paths, are taken as read, without
            ' LectureGen, so their case and spaces are kept as Ecriture_fichier_Cfg_Ini wrote them.
            ' An empty or missing line makes the setter throw, which lands in the Catch.
            Aff.Redacteur = strLine
            strLine = objReader.ReadLine()
            Aff.Chantier = strLine

            strLine = objReader.ReadLine()
            Aff.msgResult = strLine
            strLine = objReader.ReadLine()
            Aff.msgData = strLine

            strLine = objReader.ReadLine()
            ' A line "1 1" gives Champs(1) = "1" and Champs(2) = "1". A value that is not an integer
            ' makes CType throw, which lands in the Catch with Verif False.
            LectureGen(strLine, Champs, Verif, 2)
            ' LectureGen shows its own error message. The reader stops at its first failure and
            ' leaves the Aff fields already assigned as they were read.
            If Verif = False Then
                objReader.Close()
                Exit Sub
            End If
            Aff.i_result = CType(Champs(1), Integer)
            Aff.i_data = CType(Champs(2), Integer)

            ' The first of these two reads skips the Editeur heading line, and the second holds
            ' the Editeur value.
            strLine = objReader.ReadLine()
            strLine = objReader.ReadLine()
            ' With Limite 1 a single number is expected. If this line is empty, LectureGen stores
            ' nothing and Champs(1) still holds the i_result text, so Editeur takes that value. If
            ' the line is missing, LectureGen throws on Nothing and control lands in the Catch.
            LectureGen(strLine, Champs, Verif, 1)
            If Verif = False Then
                objReader.Close()
                Exit Sub
            End If
            Aff.Editeur = CType(Champs(1), Integer)

        Catch Ex As Exception
            MessageBox.Show("Erreur lors de la lecture du fichier: " & _
                Environment.NewLine & "Exception: " & Ex.Message & Ex.StackTrace, _
                "General: Module lecture fichier ini", MessageBoxButtons.OK, _
                MessageBoxIcon.Information)

            ' Verif is cleared after any exception here, including failures from the Aff setters,
            ' from CType and from LectureGen.
            Verif = False
        Finally
            ' Closing in Finally covers every exit. On the two early exits Close has already run,
            ' and closing a StreamReader a second time is harmless.
            If objReader Is Nothing = False Then
                objReader.Close()
            End If
        End Try
    End Sub
    '******************************************************************************************************************
    '
    '						Ecriture du fichier ini
    '
    '*******************************************************************************************************************
    ''' <summary>
    ''' Ecriture du fichier ini de stockage des variables des options de saisie des données.
    ''' </summary>
    ''' <param name="filename">Argument indiquant le chemin d'accès du fichier ini</param>
    ''' <param name="Verif">Indique si la procédure a pu être menée à son terme.</param>
    Public Sub Ecriture_fichier_Cfg_Ini(ByVal filename As String, ByRef Verif As Boolean)
        Dim objwriter As StreamWriter = Nothing
        Try
            ' CreateText replaces any existing file, so the whole configuration is rewritten on
            ' each call. The order of the WriteLine calls must stay in step with the reads in
            ' Lecture_fichier_Ini.
            objwriter = System.IO.File.CreateText(filename)
            ' The reader skips these two heading lines without checking them, so their wording can
            ' change but their number cannot.
            objwriter.WriteLine("Fichier des valeurs par défauts Calculette MécaSol")
            objwriter.WriteLine("formulaire configuration Onglet Général")
            objwriter.WriteLine(Aff.Redacteur)
            objwriter.WriteLine(Aff.Chantier)
            objwriter.WriteLine(Aff.msgResult)
            objwriter.WriteLine(Aff.msgData)
            ' The two index values share one line separated by a single space, result first. That
            ' is the order in which the reader assigns Champs(1) and Champs(2) after LectureGen
            ' splits the line with Limite 2.
            objwriter.WriteLine(Aff.i_result & " " & Aff.i_data)

            ' This is the heading line that the reader skips just before Editeur.
            objwriter.WriteLine("formulaire configuration Onglet Editeur ")
            objwriter.WriteLine(Aff.Editeur)

            objwriter.Flush()
        Catch ex As Exception
            MessageBox.Show("Le fichier n'a pas pu être ouvert ou écrit. Vérifiez que le nom du fichier et son chemin d'accès soient exact." & _
                    Environment.NewLine & "Exception: " & ex.Message, "Module écriture fichier de configuration", MessageBoxButtons.OK, _
                    MessageBoxIcon.Warning)
            ' Only a failure clears Verif; after a successful write Verif keeps whatever value the
            ' caller gave it.
            Verif = False
        Finally
            If objwriter Is Nothing = False Then
                objwriter.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Lowercases and trims the line, splits it on single spaces and stores the non-empty pieces in
    ''' Champs from index 1 upward, with commas turned into points. Champs must have at least Limite + 1
    ''' slots. On an error it shows a message and sets Verif False; it never sets Verif True.
    ''' </summary>
    Public Sub LectureGen(ByVal Ligne As String, ByRef Champs() As String, ByRef Verif As Boolean, Optional ByVal Limite As Integer = 2)
        ' Lowercasing lets an uppercase first letter such as 'P' or 'L' pass the first-letter test
        ' below. Digits and points are not affected.
        Ligne = Ligne.ToLower
        ' The trim strips spaces, commas, semicolons, underscores and colons from both ends only,
        ' so "1,5;" becomes "1,5" before splitting. Separators inside the text are kept.
        Ligne = Ligne.Trim(" "c, ","c, ";"c, "_"c, ":"c)
        Dim i, j As Integer
        Dim Morceaux() As String
        Dim typesol As String
        Morceaux = Ligne.Split(" "c)
        ' Pieces are counted before empty ones are dropped, so a doubled space counts as an extra
        ' piece. With Limite 1, extra words are accepted only when the first word starts with p or
        ' l, and then only that first word is stored. Any other overflow is an error. Trim has
        ' removed leading spaces, so Morceaux(0) is never empty here.
        If Morceaux.Length > Limite Then
            If Limite = 1 Then
                typesol = String.Empty
                ' Substring(0, 1) takes the first character. Thanks to the lowercasing, both
                ' "Pressio" and "p" pass. Only that first word is stored, without comma
                ' replacement, and the remaining words are dropped.
                typesol = Morceaux(0).Substring(0, 1)
                If typesol <> "p" And typesol <> "l" Then
                    MessageBox.Show("Erreur lors de la lecture du fichier: " & _
                                Environment.NewLine & "Le mot-clé Pressiométrique ou lithologique n'a pas été indiqué.", _
                                "Sous-Module de lecture fichier texte LectureGen()", MessageBoxButtons.OK, _
                                MessageBoxIcon.Information)
                    Verif = False
                    Exit Sub
                Else
                    'Le premier mot-clé est bien "p" ou "l".
                    Champs(1) = Morceaux(0)
                End If

            Else
                ' When Limite is above 1, more pieces than Limite is always rejected. Champs is
                ' left untouched and the offending line is quoted in the message.
                MessageBox.Show("Erreur lors de la lecture du fichier sur la ligne " & Ligne.ToString & " : " & _
                                Environment.NewLine & "Le nombre de chaines de caractères excède la limite indiquée.", _
                                "Sous-Module de lecture fichier texte LectureGen()", MessageBoxButtons.OK, _
                                MessageBoxIcon.Information)
                Verif = False
                Exit Sub
            End If
        Else
            j = 0
            ' j advances only on non-empty pieces, so stored fields stay contiguous from index 1.
            ' An empty line gives one empty piece, so nothing is written and Champs keeps what the
            ' previous call stored.
            For i = 1 To Morceaux.Length
                ' Worked case: "0,8  4" with Limite 3 splits into "0,8", "" and "4". The loop
                ' stores Champs(1) = "0.8" and Champs(2) = "4", and any higher slots keep their
                ' older values.
                j = j + 1
                If Morceaux(i - 1) = "" Then
                    j = j - 1
                Else
                    Champs(j) = Morceaux(i - 1)
                    Champs(j) = Champs(j).Replace(",", ".")
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Splits a path at its last backslash or slash (Mono's file dialogs return "/"). Racine gets
    ''' the part before it, and NomFichier gets the rest including the separator: "dir\sub\f.txt"
    ''' gives Racine "dir\sub" and NomFichier "\f.txt". With no separator, LastIndexOfAny returns -1,
    ''' Substring throws and Verif is set False. Verif is never set True.
    ''' </summary>
    Public Sub Lecture_chaine_Racine(ByRef Chemin As String, ByRef Racine As String, ByRef NomFichier As String, ByRef Verif As Boolean)
        Try
            Chemin.Trim(" "c, ","c, ";"c, "_"c, ":"c)
            ' Both Substring calls use the same index, that of the last separator. When a
            ' separator exists, Racine followed by NomFichier rebuilds Chemin exactly.
            Racine = Chemin.Substring(0, Chemin.LastIndexOfAny("\/".ToCharArray))
            NomFichier = Chemin.Substring(Chemin.LastIndexOfAny("\/".ToCharArray))
        Catch ex As Exception
            MessageBox.Show("Erreur lors de la lecture de la chaine " & Chemin.ToString() & _
                           Environment.NewLine & ex.Message & ex.StackTrace, "Module Lecture_Chaine", MessageBoxButtons.OK, _
                           MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            Verif = False
        End Try
    End Sub
    ''' <summary>
    ''' Fills Aff with default settings that Ecriture_fichier_Cfg_Ini can then save. Both folders
    ''' are placed under the current working directory, which depends on how the program was
    ''' started, and the two index fields and Editeur are set to 1.
    ''' </summary>
    Public Sub Variables_generales()
        With (Aff)
            ' The folder names are joined with a literal backslash, not with Path.Combine, so
            ' these default paths always use the Windows separator.
            .msgData = Directory.GetCurrentDirectory.ToString & "\Data"
            .msgResult = Directory.GetCurrentDirectory.ToString & "\Note_de_calcul"
            .i_data = 1
            .i_result = 1
            .Redacteur = "Bureau_Etudes"
            .Chantier = "A_définir"
            .Editeur = 1
        End With
    End Sub
    ''' <summary>
    ''' Normalises Saisie in place: lowercased, trimmed, commas turned into points. Verif is set False
    ''' if the result does not parse as a Double under the current culture. Verif is never set True,
    ''' and the parsed value is not returned.
    ''' </summary>
    Public Sub Gestion_CelluleDbl(ByRef Saisie As String, ByRef Verif As Boolean)
        Saisie = Saisie.ToLower

        ' Uses the same trim set as LectureGen, so a stray trailing ';', ':' or '_' typed in a
        ' cell does not by itself make the check fail.
        Saisie = Saisie.Trim(" "c, ","c, ";"c, "_"c, ":"c)

        ' Commas become points before the check, so "2,5;" is tested as "2.5".
        Saisie = Saisie.Replace(",", ".")
        Dim valeur_double As Double
        Dim blnResult As Boolean
        blnResult = Double.TryParse(Saisie, valeur_double)
        If blnResult = False Then
            Verif = False
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Writes the note's title block and section 1 (calculation hypotheses) into rtf as one group.
    ''' The texts are chosen from Aff.ModeleCalcul (1 to 5) and from Pieux's category, abbreviation
    ''' and geometry code. It reads only the module's shared objects. Lengths stored in metres are
    ''' printed in centimetres or metres as each line requires.
    ''' </summary>
    Public Sub Pieux_Ecriture_Hypothese_Note_de_calcul(ByRef rtf As To_Rtf.RtfAnsiTextWriter)
        'déclaration des variables
        Dim flag As Boolean = True
        Dim Texte As String 'procédure technique de mise en oeuvre
        ' In RTF a group scopes character formatting. The bold, size and underline changes made
        ' below stay inside the group that WriteEndGroup closes at the end.
        rtf.WriteStartGroup()
        rtf.NewParagraph(To_Rtf.RtfAnsiTextWriter.Align.Centre)
        rtf.Bold = True
        rtf.FontSize = 18
        rtf.Underline = True
        ' Procedures 1 and 2 share the pressuremeter terrain-model title. A ModeleCalcul outside 1
        ' to 5 writes no title text, only the line break that follows.
        Select Case Aff.ModeleCalcul
            Case Is = 1, 2 'demande de calcul et pressio modèle ou pressio en zone d'études
                rtf.WriteString("Calcul de portance d'un pieu par les essais pressiométriques suivant la procédure modèle de terrain")
            Case Is = 3 'demande de calcul Pieu Modèle et pressiométrique
                rtf.WriteString("Calcul de portance d'un pieu suivant la procédure pieu modèle et essais pressiométriques")
            Case Is = 4 'demande de calcul et pénétro modèle ou pénétro en zone d'études
                rtf.WriteString("Calcul de portance d'un pieu suivant la procédure modèle de terrain et essais pénétrométriques")
            Case Is = 5 ' demande de calcul Pieu Modèle et pénétrométrique
                rtf.WriteString("Calcul de portance d'un pieu suivant la procédure pieu modèle et essais pénétrométriques")
        End Select
        rtf.NewLine()
        rtf.Bold = False
        rtf.FontSize = 9
        rtf.Underline = False
        rtf.NewParagraph(To_Rtf.RtfAnsiTextWriter.Align.Gauche)
        rtf.WriteString("Note de calcul du : ")
        ' The current date-time is converted to text implicitly, using the current culture.
        ' Mise_en_Forme_date then turns its slashes, spaces and colons into underscores. Texte is
        ' reused for later sentences.
        Texte = Mise_en_Forme_date(System.DateTime.Now)
        rtf.WriteString(Texte)
        rtf.NewLine()
        rtf.WriteString("Rédacteur : " & Aff.Redacteur)
        rtf.NewLine()
        rtf.WriteString("Chantier : " & Aff.Chantier)
        rtf.NewLine()
        ' The version number comes from the assembly information and the end year from the clock,
        ' so both follow the build and the run date without any code change.
        rtf.WriteString("Logiciel : JalreZa -  version " & My.Application.Info.Version.ToString & "   2025 - " & Date.Now.Year.ToString)
        rtf.NewLine()
        rtf.NewLine()
        rtf.FontSize = 12
        rtf.Bold = True
        rtf.Underline = True
        rtf.WriteString("1 - Rappel des hypothèses")
        rtf.Bold = False
        rtf.Underline = False
        rtf.NewLine()
        rtf.FontSize = 9
        rtf.NewLine()
        rtf.FontSize = 10
        rtf.Underline = True
        rtf.WriteString("1 - 1 Codes de calcul")
        rtf.Underline = False
        rtf.FontSize = 9
        rtf.NewLine()
        rtf.WriteString("-  EN 1997-1 de juin 2005 et annexe nationale ")
        rtf.NewLine()
        rtf.WriteString("-  NF P94.262 de juillet 2013 et son amendement A1")
        rtf.NewLine()
        ' The terrain-model procedures are 1, 2 and 4, and the pile-model procedures are 3 and 5.
        ' This sentence follows that split; the title above and section 1-3 below still treat 1, 2
        ' and 4 as separate cases.
        Select Case Aff.ModeleCalcul
            Case Is = 1,
                        2,
                        4
                Texte = "Modèle de terrain."
            Case Is = 3,
                        5 ' demande de calcul Pieu Modèle et pénétrométrique
                Texte = "Pieu Modèle."
        End Select
        rtf.WriteString("La capacité portante des fondations profondes est déterminée selon la Procédure " & Texte)
        rtf.NewLine()
        ' Each case adds a blank line, then sets the sourcing sentence that is written just after
        ' the Select. Procedures 4 and 5 share the penetrometer sentence.
        Select Case Aff.ModeleCalcul
            Case Is = 1 'demande de calcul et pressio modèle
                Texte = "Le Modèle géologique de terrain pour la détermination des valeurs pressiométriques et lithologiques caractéristiques a été déterminé par le Géotechnicien et figure dans son rapport."
                rtf.NewLine()
            Case Is = 2
                Texte = "Les valeurs pressiométriques et lithologiques du sondage situé à moins de 5 m du point d'implantation du pieu figurent dans le rapport du Géotechnicien et font valeurs caractéristiques au sens de la norme."
                rtf.NewLine()
            Case Is = 3 ' demande de calcul Pieu Modèle et pressiométrique
                Texte = "Les valeurs pressiométriques et lithologiques des sondages figurent dans le rapport du Géotechnicien."
                rtf.NewLine()
            Case Is = 4,
                        5 ' demande de calcul Pieu Modèle et pénétrométrique
                Texte = "Les valeurs pénétrométriques et lithologiques des sondages figurent dans le rapport du Géotechnicien."
                rtf.NewLine()
        End Select
        rtf.WriteString(Texte)
        rtf.NewLine()
        rtf.WriteString("Selon l'annexe nationale à l'EC7-1, l'approche de calcul 2 a été adoptée dans le cadre de cette note de calcul.")
        rtf.NewLine()
        rtf.WriteString("Elle utilise la combinaison des facteurs partiels suivants pour les situations permanentes et transitoires : A1 + M1 + R2")
        rtf.NewLine()
        rtf.NewLine()
        rtf.FontSize = 10
        rtf.Underline = True
        rtf.WriteString("1 - 2 Caractéristiques technologiques du pieu")
        rtf.Underline = False
        rtf.FontSize = 9
        rtf.NewLine()
        rtf.WriteString("Nom du pieu: " & Pieux.Nom)
        rtf.NewLine()
        rtf.WriteString("Technique de mise en oeuvre :")
        rtf.NewLine()
        With Pieux
            ' Categories that group several techniques (5, 6, 9, 19 and 20) also test the
            ' abbreviation. An abbreviation not listed under its category writes no technique
            ' line, but the class and category lines below are still printed.
            Select Case .Categorie
                Case Is = 1
                    rtf.WriteString("   ► Foré simple - Abréviation: " & .Abreviation.ToString)
                    rtf.NewLine()
                Case Is = 2
                    rtf.WriteString("   ► Foré boue - Abréviation: " & .Abreviation.ToString)
                    rtf.NewLine()
                Case Is = 3
                    rtf.WriteString("   ► Foré tubé(virole perdue) - Abréviation: " & .Abreviation.ToString)
                    rtf.NewLine()
                Case Is = 4
                    rtf.WriteString("   ► Foré tubé(virole récupérée) - Abréviation: " & .Abreviation.ToString)
                    rtf.NewLine()
                Case Is = 5
                    Select Case .Abreviation
                        Case Is = "FSR"
                            rtf.WriteString("   ► Foré simple avec rainurage - Abréviation: " & .Abreviation.ToString)
                            rtf.NewLine()
                        Case Is = "FBR"
                            rtf.WriteString("   ► Foré boue avec rainurage - Abréviation: " & .Abreviation.ToString)
                            rtf.NewLine()
                        Case Is = "PU"
                            rtf.WriteString("   ► Puit - Abréviation: " & .Abreviation.ToString)
                            rtf.NewLine()
                        Case Else
                    End Select
                Case Is = 6
                    Select Case .Abreviation
                        Case Is = "FTC"
                            rtf.WriteString("   ► Foré tarière creuse simple rotation - Abréviation: " & .Abreviation.ToString)
                            rtf.NewLine()
                        Case Is = "FTCD"
                            rtf.WriteString("   ► Foré tarière creuse double rotation - Abréviation: " & .Abreviation.ToString)
                            rtf.NewLine()
                        Case Else
                    End Select
                Case Is = 7
                    rtf.WriteString("   ► Vissé moulé - Abréviation: " & .Abreviation.ToString)
                    rtf.NewLine()
                Case Is = 8
                    rtf.WriteString("   ► Vissé tubé - Abréviation: " & .Abreviation.ToString)
                    rtf.NewLine()
                Case Is = 9
                    Select Case .Abreviation
                        Case Is = "BPF"
                            rtf.WriteString("   ► Battu béton préfabriqué - Abréviation: " & .Abreviation.ToString)
                            rtf.NewLine()
                        Case Is = "BPR"
                            rtf.WriteString("   ► Battu béton précontraint - Abréviation: " & .Abreviation.ToString)
                            rtf.NewLine()
                        Case Else
                    End Select
                Case Is = 10
                    rtf.WriteString("   ► métallique Battu enrobé (béton - mortier - coulis) - Abréviation: " & .Abreviation.ToString)
                    rtf.NewLine()
                Case Is = 11
                    rtf.WriteString("   ► métallique Battu moulé - Abréviation: " & .Abreviation.ToString)
                    rtf.NewLine()
                Case Is = 12
                    rtf.WriteString("   ► Battu caisson acier fermé - Abréviation: " & .Abreviation.ToString)
                    rtf.NewLine()
                Case Is = 13
                    rtf.WriteString("   ► Battu acier ouvert - Abréviation: " & .Abreviation.ToString)
                    rtf.NewLine()
                Case Is = 14
                    rtf.WriteString("   ► Profilé H battu - Abréviation: " & .Abreviation.ToString)
                    rtf.NewLine()
                Case Is = 15
                    rtf.WriteString("   ► Profilé H battu injecté - Abréviation: " & .Abreviation.ToString)
                    rtf.NewLine()
                Case Is = 16
                    rtf.WriteString("   ► Palplanche battues - Abréviation: " & .Abreviation.ToString)
                    rtf.NewLine()
                Case Is = 17
                    rtf.WriteString("   ► Micropieu Type I - Abréviation: " & .Abreviation.ToString)
                    rtf.NewLine()
                Case Is = 18
                    rtf.WriteString("   ► Micropieu Type II - Abréviation: " & .Abreviation.ToString)
                    rtf.NewLine()
                ' Unlike the other categories, the injected piles of categories 19 and 20 are
                ' written without their abbreviation.
                Case Is = 19
                    Select Case .Abreviation
                        Case Is = "PIGU"
                            rtf.WriteString("   ► Pieu injecté mode IGU (type III)")
                            rtf.NewLine()
                        Case Is = "MIGU"
                            rtf.WriteString("   ► Micropieu injecté mode IGU (type III)")
                            rtf.NewLine()
                        Case Else
                    End Select
                Case Is = 20
                    Select Case .Abreviation
                        Case Is = "PIRS"
                            rtf.WriteString("   ► Pieu injecté mode IRS (type IV)")
                            rtf.NewLine()
                        Case Is = "MIRS"
                            rtf.WriteString("   ► Micropieu injecté mode IRS (type IV)")
                            rtf.NewLine()
                        Case Else
                    End Select
            End Select
            ' The "#0" format prints a whole number with at least one digit, for example class 3
            ' as "3".
            rtf.WriteString("   ► Classe : " & .Classe.ToString("#0"))
            rtf.NewLine()
            rtf.WriteString("   ► Catégorie : " & .Categorie.ToString("#0"))
            rtf.NewLine()
            rtf.WriteString("Géométrie du pieu: " & Pieux.Nom)
            rtf.NewLine()
            ' Geometry output is grouped by category. The first two groups test Geom: 1 is
            ' circular, and 2 (rectangular) and 3 (rounded rectangular) exist only in the first
            ' group. Categories 7, 8, 14 and 15 each print a fixed shape. Categories 10 and 16,
            ' and Geom 4, print nothing.
            Select Case .Categorie
                Case Is = 1,
                             2,
                             5,
                             9 'foré
                    Select Case .Geom
                        Case Is = 1
                            rtf.WriteString("   ► Circulaire : ")
                            rtf.NewLine()
                            ' Lengths are held in metres and areas in square metres. Multiplying
                            ' by 100 gives centimetres and by 10000 square centimetres, rounded to
                            ' whole numbers by "#0". A 0.6 m diameter prints as 60 cm, and an area
                            ' of 0.2827 m² prints as 2827 cm².
                            rtf.WriteString("      → Diamètre : " & (.Ø * 100).ToString("#0") & " cm.")
                            rtf.NewLine()
                            rtf.WriteString("      → Aire : " & (.Ab * 10000).ToString("#0") & " cm².")
                            rtf.NewLine()
                            rtf.WriteString("   ► Dimension transversale minimale Bmin : " & (.Bmin * 100).ToString("#0") & " cm.")
                            rtf.NewLine()
                        Case Is = 2
                            rtf.WriteString("   ► Rectangulaire : ")
                            rtf.NewLine()
                            rtf.WriteString("      →  Largeur : " & (.W * 100).ToString("#0") & " cm x " & (.L * 100).ToString("#0") & " cm.")
                            rtf.NewLine()
                            rtf.WriteString("      → Aire : " & (.Ab * 10000).ToString("#0") & " cm².")
                            rtf.NewLine()
                            rtf.WriteString("   ► Dimension transversale minimale Bmin : " & (.Bmin * 100).ToString("#0") & " cm.")
                            rtf.NewLine()
                        Case Is = 3
                            rtf.WriteString("   ► Rectangulaire arrondi : ")
                            rtf.NewLine()
                            rtf.WriteString("      →  Largeur : " & (.W * 100).ToString("#0") & " cm x " & (.L * 100).ToString("#0") & " cm.")
                            rtf.NewLine()
                            rtf.WriteString("      → Aire : " & (.Ab * 10000).ToString("#0") & " cm².")
                            rtf.NewLine()
                            rtf.WriteString("   ► Dimension transversale minimale Bmin : " & (.Bmin * 100).ToString("#0") & " cm.")
                            rtf.NewLine()
                    End Select
                Case Is = 3,
                             4,
                             6,
                             11,
                             17 To 20
                    Select Case .Geom
                        Case Is = 1
                            rtf.WriteString("   ► Circulaire : ")
                            rtf.NewLine()
                            rtf.WriteString("      → Diamètre : " & (.Ø * 100).ToString("#0") & " cm.")
                            rtf.NewLine()
                            rtf.WriteString("      → Aire : " & (.Ab * 10000).ToString("#0") & " cm².")
                            rtf.NewLine()
                            rtf.WriteString("   ► Dimension transversale minimale Bmin : " & (.Bmin * 100).ToString("#0") & " cm.")
                            rtf.NewLine()
                            ' Within this group only categories 17 to 20 pass the test. The zero
                            ' tip-resistance sentence is therefore limited to those categories, to
                            ' circular geometry, and to piles whose AucuneResistancedePointe is
                            ' set.
                            If .Categorie > 16 Then
                                If .AucuneResistancedePointe = True Then
                                    rtf.WriteString("   ► Résistance de pointe : la résistance de pointe Rb des micropieux n'est pas évaluée. Rb = 0 MN.")
                                    rtf.NewLine()
                                End If
                            End If
                        Case Is = 4
                            'pour l'instant il n'y a ps de conditions particulieres... les palplanchesd  battues ne sont pas gérées actuellement
                    End Select
                Case Is = 7
                    rtf.WriteString("   ► Circulaire - hélice ordinaire ou hélice épaisse : ")
                    rtf.NewLine()
                    ' The helix values R, Df and Bc use the same metre-to-centimetre conversion as
                    ' the diameters. A value of 0.35 m prints as 35 cm.
                    rtf.WriteString("      → R : " & (.R * 100).ToString("#0") & " cm.")
                    rtf.NewLine()
                    rtf.WriteString("      → Df : " & (.Df * 100).ToString("#0") & " cm.")
                    rtf.NewLine()
                    rtf.WriteString("      → Bc : " & (.Bc * 100).ToString("#0") & " cm.")
                    rtf.NewLine()
                    rtf.WriteString("      → Diamètre : " & (.Ø * 100).ToString("#0") & " cm.")
                    rtf.NewLine()
                    rtf.WriteString("      → Aire : " & (.Ab * 10000).ToString("#0") & " cm².")
                    rtf.NewLine()
                    rtf.WriteString("   ► Dimension transversale minimale Bmin : " & (.Bmin * 100).ToString("#0") & " cm.")
                    rtf.NewLine()
                Case Is = 8
                    rtf.WriteString("   ► Circulaire - hélice ordinaire ou hélice épaisse : ")
                    rtf.NewLine()
                    rtf.WriteString("      → Diamètre outil : " & (.Øoutil * 100).ToString("#0") & " cm.")
                    rtf.NewLine()
                    rtf.WriteString("      → Diamètre fût : " & (.Øfut * 100).ToString("#0") & " cm.")
                    rtf.NewLine()
                    rtf.WriteString("      → Aire : " & (.Ab * 10000).ToString("#0") & " cm².")
                    rtf.NewLine()
                    rtf.WriteString("   ► Dimension transversale minimale Bmin : " & (.Bmin * 100).ToString("#0") & " cm.")
                    rtf.NewLine()
                Case Is = 10
                Case Is = 12,
                             13
                    Select Case .Geom
                        Case Is = 1
                            rtf.WriteString("   ► Circulaire : ")
                            rtf.NewLine()
                            rtf.WriteString("      → Diamètre : " & (.Ø * 100).ToString("#0") & " cm.")
                            rtf.NewLine()
                            rtf.WriteString("      → Aire : " & (.Ab * 10000).ToString("#0") & " cm².")
                            rtf.NewLine()
                            rtf.WriteString("   ► Dimension transversale minimale Bmin : " & (.Bmin * 100).ToString("#0") & " cm.")
                            rtf.NewLine()
                        Case Is = 4
                            'pour l'instant il n'y a ps de conditions particulieres... les palplanchesd  battues ne sont pas gérées actuellement
                    End Select
                Case Is = 14,
                             15
                    rtf.WriteString("   ► H : ")
                    rtf.NewLine()
                    rtf.WriteString("      →  Largeur x hauteur : " & (.b * 100).ToString("#0") & " cm x " & (.h * 100).ToString("#0") & " cm.")
                    rtf.NewLine()
                    rtf.WriteString("      → Aire : " & (.Ab * 10000).ToString("#0") & " cm².")
                    rtf.NewLine()
                    rtf.WriteString("   ► Dimension transversale minimale Bmin : " & (.Bmin * 100).ToString("#0") & " cm.")
                    rtf.NewLine()
                Case Is = 16 'palplanches
            End Select
            ' D and Hencastr are printed in metres with two decimals. For example, 12.5 prints as
            ' 12.50, with the decimal mark of the current culture.
            rtf.WriteString("Fiche du pieu D : " & .D.ToString("#0.00") & " m (= longueur enterrée du pieu).")
            rtf.NewLine()
            rtf.WriteString("Longueur d'ancrage du pieu dans la couche porteuse : " & .Hencastr.ToString("#0.00") & " m.")
            rtf.NewLine()
            rtf.WriteString("Effet de groupe : ")
            ' When EffetGroupe is False, the note adds a warning about axis spacing below three
            ' diameters. When it is True, the note refers the reader to a later section.
            Select Case .EffetGroupe
                Case Is = False
                    rtf.WriteString("aucun effet de groupe n'a été validé.")
                    rtf.NewLine()
                    rtf.WriteString("Dans le cas où la distance minimale entre axe de fondation est inférieure à 3 diamètres, l'effet de groupe doit être considéré. Un coefficient de réduction Ce devra alors être pris en compte dans le dimensionnement des pieux concernés.")
                    rtf.NewLine()
                Case Is = flag
                    rtf.WriteString("un effet de groupe a été validé. Voir § correspondant en fin de note de calcul.")
                    rtf.NewLine()
            End Select

            '****************************************************************************************************************************************
            '****************************************************************************************************************************************
            ' 															GEOTECHNIQUE
            '****************************************************************************************************************************************
            '****************************************************************************************************************************************
            Select Case Aff.ModeleCalcul
                Case Is = 1 'demande de calcul et pressio modèle
                    rtf.NewLine()
                    rtf.FontSize = 10
                    rtf.Underline = True
                    rtf.WriteString("1 - 3 Données sur le terrain dans le cadre de la procédure Modèle de terrain")
                    rtf.Underline = False
                    rtf.FontSize = 9
                    rtf.NewLine()
                    rtf.WriteString("Les valeurs affichées sur les courbes pressiométriques ci-dessous sont les valeurs caractéristiques du modèle géologique validé par le Géotechnicien.")
                    rtf.NewLine()
                    With SondageModele
                        Select Case .NappeEau
                            Case Is = 0
                                rtf.WriteString("Aucune nappe d'eau n'a été rencontrée à la profondeur.")
                                rtf.NewLine()
                            Case Is = flag
                                rtf.WriteString("La nappe d'eau a été rencontrée à la profondeur " & SondageModele.Zeau.ToString("#0.00") & " m.")
                                rtf.NewLine()
                        End Select
                    End With
                    If Pieux.Tassement = True Then
                        rtf.WriteString("Tassement : un calcul de tassement a été demandé. Voir § correspondant en fin de note de calcul.")
                        rtf.NewLine()
                    Else
                        rtf.WriteString("Tassement : aucun calcul de tassement n'a été demandé.")
                        rtf.NewLine()
                    End If
                    ' The reported depth is the Zbase of the last Lithologie entry, so
                    ' SondageModele needs at least one layer. With an empty list the index is -1,
                    ' and the resulting exception is raised outside the Try below, so it leaves
                    ' this method.
                    rtf.WriteString("La reconnaissance de sol a été arrêtée à la profondeur " & SondageModele.Lithologie(SondageModele.Lithologie.Count - 1).Zbase.ToString("#0.00") & " m.")
                    rtf.NewLine()
                    Try
                        ' Each read of the resource gives a new bitmap; both are released on any path.
                        Using memory_image As System.Drawing.Image = My.Resources.Sol_675x900,
                              grp As Graphics = Graphics.FromImage(memory_image)
                            ' The background image from the resources is drawn on in place by
                            ' Dessin.Dessin_Litho_Pressio. It is then saved as test1.bmp in the
                            ' working directory, inserted into the note, and the file is deleted.
                            Call Dessin.Dessin_Litho_Pressio(grp, 2, 675, 900, True)
                            memory_image.Save(Path.Combine(Directory.GetCurrentDirectory, "test1.bmp"))
                            ' grp is disposed before the image is inserted. The end of the Using
                            ' block disposes it a second time, which Graphics tolerates.
                            grp.Dispose()
                            rtf.InsertImage(memory_image)
                            My.Computer.FileSystem.DeleteFile(Path.Combine(Directory.GetCurrentDirectory, "test1.bmp"))
                        End Using
                    Catch ex As Exception
                        Texte = String.Empty
                        Texte = "Le logiciel n'a pas pu charger l'image des diagrammes des sondages pressiométriques." & _
                            Environment.NewLine & "Erreur: " & ex.Message & ex.StackTrace & Environment.NewLine & _
                            "Note de calcul sans image"
                        MessageBox.Show(Texte, "Jalreza: Affichage_Sol_ModeleTerrain_Pressiometrique", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        rtf.WriteString("La note de calcul n'a pas pu afficher les courbes des sondages pressiométriques du relevé Modèle de terrain.")
                        rtf.NewLine()
                    End Try
                ' Same output as procedure 1, except for the sentence saying the values come from
                ' the sounding within 5 m of the support.
                Case Is = 2 'demande de calcul et pressio en zone d'études
                    rtf.NewLine()
                    rtf.FontSize = 10
                    rtf.Underline = True
                    rtf.WriteString("1 - 3 Données sur le terrain dans le cadre de la procédure Modèle de terrain")
                    rtf.Underline = False
                    rtf.FontSize = 9
                    rtf.NewLine()
                    rtf.WriteString("Les valeurs affichées sur les courbes pressiométriques ci-dessous sont les valeurs relevées sur le sondage réalisé à moins de 5 m de l'appui (cf. note 2 Art. 8.5.2(3)  NF P94-262).")
                    rtf.NewLine()
                    With SondageModele
                        Select Case .NappeEau
                            Case Is = 0
                                rtf.WriteString("Aucune nappe d'eau n'a été rencontrée à la profondeur.")
                                rtf.NewLine()
                            Case Is = flag
                                rtf.WriteString("La nappe d'eau a été rencontrée à la profondeur " & SondageModele.Zeau.ToString("#0.00") & " m.")
                                rtf.NewLine()
                        End Select
                    End With
                    If Pieux.Tassement = True Then
                        rtf.WriteString("Tassement : un calcul de tassement a été demandé. Voir § correspondant en fin de note de calcul.")
                        rtf.NewLine()
                    Else
                        rtf.WriteString("Tassement : aucun calcul de tassement n'a été demandé.")
                        rtf.NewLine()
                    End If
                    rtf.WriteString("La reconnaissance de sol a été arrêtée à la profondeur " & SondageModele.Lithologie(SondageModele.Lithologie.Count - 1).Zbase.ToString("#0.00") & " m.")
                    rtf.NewLine()
                    Try
                        ' Each read of the resource gives a new bitmap; both are released on any path.
                        Using memory_image As System.Drawing.Image = My.Resources.Sol_675x900,
                              grp As Graphics = Graphics.FromImage(memory_image)
                            Call Dessin.Dessin_Litho_Pressio(grp, 2, 675, 900, True)
                            memory_image.Save(Path.Combine(Directory.GetCurrentDirectory, "test1.bmp"))
                            grp.Dispose()
                            rtf.InsertImage(memory_image)
                            My.Computer.FileSystem.DeleteFile(Path.Combine(Directory.GetCurrentDirectory, "test1.bmp"))
                        End Using
                    Catch ex As Exception
                        Texte = String.Empty
                        Texte = "Le logiciel n'a pas pu charger l'image des diagrammes des sondages pressiométriques." & _
                            Environment.NewLine & "Erreur: " & ex.Message & ex.StackTrace & Environment.NewLine & _
                            "Note de calcul sans image"
                        MessageBox.Show(Texte, "Jalreza: Affichage_Sol_ModeleTerrain_Pressiometrique", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        rtf.WriteString("La note de calcul n'a pas pu afficher les courbes des sondages pressiométriques du relevé Modèle de terrain.")
                        rtf.NewLine()
                    End Try

                Case Is = 3 ' demande de calcul Pieu Modèle et pressiométrique
                    rtf.NewLine()
                    rtf.FontSize = 10
                    rtf.Underline = True
                    rtf.WriteString("1 - 3 Données sur les terrains dans le cadre de la procédure Pieu Modèle")
                    rtf.Underline = False
                    rtf.FontSize = 9
                    rtf.NewLine()
                    ' Reports how many pressuremeter soundings are loaded. Only this count is
                    ' used; the soundings themselves are not drawn.
                    rtf.WriteString("Nombre de sondages : " & SondagesPressio.Count.ToString("#0.00"))
                    rtf.NewLine()
                    rtf.WriteString("Dans cette version logicielle, les sondages ne sont pas représentés.")
                    rtf.NewLine()
                    With Aff
                        rtf.WriteString("Zone d'investigation géotechnique :  Longueur = " & Aff.SurfInvestGeotechLongueur.ToString("#0.00") & " m x Largeur = " & Aff.SurfInvestGeotechLargeur.ToString("#0.00") & " m")
                        rtf.NewLine()
                    End With
                    If Pieux.Tassement = True Then
                        rtf.WriteString("Tassement : un calcul de tassement a été demandé. Voir § correspondant en fin de note de calcul.")
                        rtf.NewLine()
                    Else
                        rtf.WriteString("Tassement : aucun calcul de tassement n'a été demandé.")
                        rtf.NewLine()
                    End If

                Case Is = 4 'demande de calcul et pénétro modèle ou pénétro en zone d'études
                    rtf.NewLine()
                    rtf.FontSize = 10
                    rtf.Underline = True
                    rtf.WriteString("1 - 3 Données sur le terrain dans le cadre de la procédure Modèle de terrain")
                    rtf.Underline = False
                    rtf.FontSize = 9
                    rtf.NewLine()
                    ' SondagePenetro must hold at least one sounding, because Item(0) is read
                    ' outside any Try. The first sounding's Jupe flag alone decides the cone
                    ' sentence for the whole survey.
                    If SondagePenetro.Item(0).Jupe = True Then
                        rtf.WriteString("Les sondages ont été réalisés avec un pénétromètre statique comportant un cône avec jupe. Les valeurs de résistance à la pénétration mécanique ont été corrigées par un coefficient correcteur pris égal à 1,3 ")
                        rtf.WriteString("conformément à l'article G.1(2)")
                        rtf.NewLine()
                    Else
                        rtf.WriteString("Les sondages ont été réalisés avec un pénétromètre statique comportant un cône sans jupe.")
                        rtf.NewLine()
                    End If
                    rtf.WriteString("Dans cette version logicielle, les sondages ne sont pas représentés.")
                    rtf.NewLine()
                    ' The water table still comes from SondageModele, not from the penetrometer
                    ' soundings.
                    With SondageModele
                        Select Case .NappeEau
                            Case Is = 0
                                rtf.WriteString("Aucune nappe d'eau n'a été rencontrée sur la profondeur de réalisation des essais.")
                                rtf.NewLine()
                            Case Is = flag
                                rtf.WriteString("La nappe d'eau a été rencontrée à la profondeur " & SondageModele.Zeau.ToString("#0.00") & " m.")
                                rtf.NewLine()
                        End Select
                    End With
                    If Pieux.Tassement = True Then
                        rtf.WriteString("Tassement : un calcul de tassement a été demandé. Voir § correspondant en fin de note de calcul.")
                        rtf.NewLine()
                    Else
                        rtf.WriteString("Tassement : aucun calcul de tassement n'a été demandé.")
                        rtf.NewLine()
                    End If

                Case Is = 5 ' demande de calcul Pieu Modèle et pénétrométrique
                    rtf.NewLine()
                    rtf.FontSize = 10
                    rtf.Underline = True
                    rtf.WriteString("1 - 3 Données sur les terrains dans le cadre de la procédure Pieu Modèle")
                    rtf.Underline = False
                    rtf.FontSize = 9
                    rtf.NewLine()
                    ' As in procedure 4, the first penetrometer sounding decides the cone
                    ' sentence, so the list must not be empty.
                    If SondagePenetro.Item(0).Jupe = True Then
                        rtf.WriteString("Les sondages ont été réalisés avec un pénétromètre statique comportant un cône avec jupe. Les valeurs de résistance à la pénétration mécanique ont été corrigées par un coefficient correcteur pris égal à 1,3 ")
                        rtf.WriteString("conformément à l'article G.1(2)")
                        rtf.NewLine()
                    Else
                        rtf.WriteString("Les sondages ont été réalisés avec un pénétromètre statique comportant un cône sans jupe.")
                        rtf.NewLine()
                    End If
                    rtf.WriteString("Nombre de sondages : " & SondagePenetro.Count.ToString("#0.00"))
                    rtf.NewLine()
                    rtf.WriteString("Dans cette version logicielle, les sondages ne sont pas représentés.")
                    rtf.NewLine()
                    With Aff
                        rtf.WriteString("Zone d'investigation géotechnique :  Longueur = " & Aff.SurfInvestGeotechLongueur.ToString("#0.00") & " m x Largeur = " & Aff.SurfInvestGeotechLargeur.ToString("#0.00") & " m")
                        rtf.NewLine()
                    End With
                    If Pieux.Tassement = True Then
                        rtf.WriteString("Tassement : un calcul de tassement a été demandé. Voir § correspondant en fin de note de calcul.")
                        rtf.NewLine()
                    Else
                        rtf.WriteString("Tassement : aucun calcul de tassement n'a été demandé.")
                        rtf.NewLine()
                    End If
            End Select
        End With

        ' Closes the group opened at the start. Every path through the Select blocks reaches this
        ' line unless an exception escapes, for example from an empty Lithologie or
        ' SondagePenetro.
        rtf.WriteEndGroup()
    End Sub
End Module
