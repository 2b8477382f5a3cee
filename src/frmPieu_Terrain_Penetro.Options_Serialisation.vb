' Loads a saved calculation from disk and drives the option controls of the pile and soil form.
' DeSerializeData reads an index file naming three XML files, then DeSerializeSysKeys and
' LoadXmlData deserialize each into the shared Aff, Pieux and SondagePenetro objects, with the
' case object loaded first. The group-effect handlers show or hide the X and Y row inputs. The
' load handler normalises the sounding list before filling both tabs, and the help buttons set
' Aff.FichierAide before opening a help window.
Imports System.IO
Imports System.Xml.Serialization
Imports Semdev.Alphanumeric
Imports Semdev.General
Imports Semdev.Solver.CalculPieuxBA
Imports Semdev.Units
Imports Semdev.Units.Accel
Imports Semdev.Units.Force

Partial Public Class frmPieu_Terrain_Penetro
    Inherits System.Windows.Forms.Form

#Region "DeSerialisation des donnees venant du solver"
    ''' <summary>
    ''' When Verif comes back False, the method returns before any XML is loaded, so Aff, Pieux and
    ''' SondagePenetro are left unchanged; exceptions from the XML loading itself are not caught
    ''' here and reach the caller.
    ''' </summary>
    Sub DeSerializeData(PathFileData As String, Racine As String, ByRef Verif As Boolean)
        Dim Myline As String
        ' Two slots, indices 0 and 1; Champs(1) is read as the file name after each LectureGen
        ' call.
        Dim Champs(1) As String
        Dim FichierPieux As String = String.Empty, FichierSondages As String = String.Empty, FichierAffaire As String = String.Empty ' les nom des fichiers debute apres le mot cle
        Dim Lecteur As StreamReader = Nothing


        Try
            Lecteur = File.OpenText(PathFileData)
            ' The first line is skipped. Each of the next three lines holds a file name (without
            ' .xml) in its second field, Champs(1), in the order piles, soundings, case.
            Myline = Lecteur.ReadLine
            Myline = Lecteur.ReadLine
            LectureGen(Myline, Champs, Verif, 2)
            ' A Return inside Try still runs Finally, so the reader is closed on every exit path.
            If Not Verif Then Return
            FichierPieux = Champs(1)
            Myline = Lecteur.ReadLine
            LectureGen(Myline, Champs, Verif, 2)
            If Not Verif Then Return
            FichierSondages = Champs(1)
            Myline = Lecteur.ReadLine
            LectureGen(Myline, Champs, Verif, 2)
            If Not Verif Then Return
            FichierAffaire = Champs(1)
        Catch ex As Exception
            MessageBox.Show("Le fichier de sauvegarde ne peut être lu." & Environment.NewLine &
                            "SVP, verifiez que le nom du fichier est correct, et que vouz avez la permission de lire ou d'écrire dans le répertoire indiqué." & Environment.NewLine & Environment.NewLine _
                            & "Erreur: " & ex.Message, "Lecture des données", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' Marks the failure so that the check after Finally skips all deserialization.
            Verif = False
        Finally
            If Not IsNothing(Lecteur) Then Lecteur.Close()
        End Try
        If Not Verif Then Return
        If Racine <> Aff.msgData Then
            ' Each path is the folder, a backslash, the bare name and .xml; for example, Racine
            ' Data and name Projet give Data\Projet.xml.
            DeSerializeSysKeys(Racine & "\" & FichierAffaire & ".xml", Aff, 1) 'Affaires
            DeSerializeSysKeys(Racine & "\" & FichierPieux & ".xml", Pieux, 2) 'Pieux
            DeSerializeSysKeys(Racine & "\" & FichierSondages & ".xml", SondagePenetro, 3) 'Sondages
        Else
            ' Aff is replaced by this call, so the next two paths read msgData from the
            ' just-loaded case object rather than from the one compared above.
            DeSerializeSysKeys(Aff.msgData & "\" & FichierAffaire & ".xml", Aff, 1) 'Affaires
            DeSerializeSysKeys(Aff.msgData & "\" & FichierPieux & ".xml", Pieux, 2) 'Pieux
            DeSerializeSysKeys(Aff.msgData & "\" & FichierSondages & ".xml", SondagePenetro, 3) 'Sondages
        End If

    End Sub

    ''' <summary>
    ''' i picks which shared variable receives the result: 1 for Aff, 2 for Pieux, 3 for
    ''' SondagePenetro; any other value loads the file and then discards the object.
    ''' </summary>
    Private Sub DeSerializeSysKeys(Path As String, Objet As Object, i As Integer)
        ' Objet is passed ByRef, so after this call it holds the newly deserialized instance, not
        ' the one passed in.
        LoadXmlData(Path, Objet)

        Select Case i
            Case 1
                Aff = DirectCast(Objet, clsAffaire)
            Case 2
                Pieux = DirectCast(Objet, clsPieux)
            Case 3
                SondagePenetro = DirectCast(Objet, List(Of clsSondagePenetrometrique))
        End Select
    End Sub

    ''' <summary>
    ''' Objet must be a non-null instance, because its runtime type chooses the XmlSerializer; a
    ''' Nothing argument throws before any file is touched.
    ''' </summary>
    Private Sub LoadXmlData(Path As String, ByRef Objet As Object)
        Dim aType As Type = Objet.GetType()


        Dim s As New XmlSerializer(aType)
        Dim InfoFichier As New FileInfo(Path)
        ' A missing folder is created, but FileMode.Open still needs the file itself, so a missing
        ' file throws FileNotFoundException to the caller.
        If Not InfoFichier.Directory.Exists Then
            Directory.CreateDirectory(InfoFichier.DirectoryName)
        End If
        Using fs As New FileStream(Path, FileMode.Open, FileAccess.Read)
            Objet = s.Deserialize(fs)
            fs.Close()
        End Using
    End Sub


#End Region

#Region "Effet de groupe"

    Private Sub RbtnEffetGroupeSansObjet_CheckedChanged(sender As Object, e As EventArgs) Handles RbtnEffetGroupeSansObjet.CheckedChanged
        If RbtnEffetGroupeSansObjet.Checked Then
            ' Both radio buttons raise CheckedChanged, but only the newly checked one acts; this
            ' one hides both rows and the one-row checkbox.
            lblnx.Visible = False : TxtEffetGroupenx.Visible = False : lblmx.Visible = False : TxtEffetGroupemx.Visible = False : lbldx.Visible = False : TxtEffetGroupedx.Visible = False : LblEffetGroupem.Visible = False
            lblny.Visible = False : TxtEffetGroupeny.Visible = False : lblmy.Visible = False : TxtEffetGroupemy.Visible = False : lbldy.Visible = False : TxtEffetGroupedy.Visible = False : LblEffetGroupeligneYm.Visible = False : ChkbEffetGroupe1ligne.Visible = False
        End If
    End Sub


    Private Sub RbtnEffetGroupeAvec_CheckedChanged(sender As Object, e As EventArgs) Handles RbtnEffetGroupeAvec.CheckedChanged
        If RbtnEffetGroupeAvec.Checked Then
            lblnx.Visible = True : TxtEffetGroupenx.Visible = True : lblmx.Visible = True : TxtEffetGroupemx.Visible = True : lbldx.Visible = True : TxtEffetGroupedx.Visible = True
            LblEffetGroupem.Visible = True : TxtEffetGroupemx.Focus()
            ' Clearing the checkbox fires its handler only if it was checked before, and that
            ' handler then re-shows the Y row already made visible here.
            lblny.Visible = True : TxtEffetGroupeny.Visible = True : lblmy.Visible = True : TxtEffetGroupemy.Visible = True : lbldy.Visible = True : TxtEffetGroupedy.Visible = True : LblEffetGroupeligneYm.Visible = True : ChkbEffetGroupe1ligne.Visible = True : ChkbEffetGroupe1ligne.Checked = False
        End If
    End Sub


    Private Sub ChkbEffetGroupe1ligne_CheckedChanged(sender As Object, e As EventArgs) Handles ChkbEffetGroupe1ligne.CheckedChanged
        If ChkbEffetGroupe1ligne.Checked Then
            ' One row only: the Y-direction inputs are hidden, while the X row stays visible.
            lblny.Visible = False : TxtEffetGroupeny.Visible = False : lblmy.Visible = False : TxtEffetGroupemy.Visible = False : lbldy.Visible = False : TxtEffetGroupedy.Visible = False : LblEffetGroupeligneYm.Visible = False

        Else
            lblny.Visible = True : TxtEffetGroupeny.Visible = True : lblmy.Visible = True : TxtEffetGroupemy.Visible = True : lbldy.Visible = True : TxtEffetGroupedy.Visible = True : LblEffetGroupeligneYm.Visible = True
        End If
    End Sub

#End Region

#Region "A propos de"
    Private Sub frmPieu_Terrain_Penetro_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Brings the menu form back whenever this form closes, whatever the close reason.
        frmMenu.Visible = True
    End Sub

    ''' <summary>
    ''' A l'ouverture, les deux onglets montrent les données en mémoire. Le modèle de terrain
    ''' travaille sur un sondage unique, SondagePenetro(0), que Affichage_onglet2 suppose présent.
    ''' </summary>
    Private Sub frmPieu_Terrain_Penetro_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Any other count, for example 0 or 3 soundings, is replaced by a single new empty
        ' sounding, which discards the existing ones before the tabs are filled.
        If Aff.ModeleCalcul = ModeleCalcul_PieuTerrain_Penetro.TerrainModele_Penetrometre AndAlso SondagePenetro.Count <> 1 Then
            SondagePenetro = New List(Of clsSondagePenetrometrique) From {New clsSondagePenetrometrique}
        End If
        Affichage_onglet1()
        Affichage_onglet2()
    End Sub

#End Region

#Region "Aide"

    ''' <summary>
    ''' Each help handler serves the matching button on both tabs and stores a topic number in
    ''' Aff.FichierAide before opening frmAide; Show is modeless, so repeated clicks open several
    ''' help windows.
    ''' </summary>
    Private Sub BtnHlpNiveauEauTerrain_Click_1(sender As Object, e As EventArgs) Handles BtnHlpNiveauEauModTerrain.Click, BtnHlpNiveauEauModPieuModel.Click

        Dim F As New frmAide
        Aff.FichierAide = 5
        F.Show()
    End Sub

    Private Sub BtnHlpConeJupe_Click(sender As Object, e As EventArgs) Handles BtnHlpConeJupeModTerrain.Click, BtnHlpConeJupeModPieuModel.Click
        Dim F As New frmAide
        Aff.FichierAide = 7
        F.Show()
    End Sub

    Private Sub BtnHlpProfilPenetro_Click(sender As Object, e As EventArgs) Handles BtnHlpProfilPenetroModTerrain.Click, BtnHlpProfilPenetroModPieuModel.Click
        Dim F As New frmAide
        Aff.FichierAide = 8
        F.Show()
    End Sub

    Private Sub BtnHlpTassementModPieuModele_Click(sender As Object, e As EventArgs) Handles BtnHlpTassementModTerrain.Click, BtnHlpTassementModPieuModele.Click
        Dim F As New frmAide
        Aff.FichierAide = 9
        F.Show()
    End Sub

    ''' <summary>
    ''' Same pattern for topic numbers 10 to 13, each of which has a single button.
    ''' </summary>
    Private Sub BtnHlpAbbat50_Click(sender As Object, e As EventArgs) Handles BtnHlpAbbat50.Click
        Dim F As New frmAide
        Aff.FichierAide = 10
        F.Show()
    End Sub

    Private Sub BtnHlpEffetdeGroupe_Click(sender As Object, e As EventArgs) Handles BtnHlpEffetdeGroupe.Click
        Dim F As New frmAide
        Aff.FichierAide = 11
        F.Show()
    End Sub

    Private Sub BtnHlpVibrofoncage_Click(sender As Object, e As EventArgs) Handles BtnHlpVibrofoncage.Click
        Dim F As New frmAide
        Aff.FichierAide = 12
        F.Show()
    End Sub

    Private Sub BtnHlpResistancePointe_Click(sender As Object, e As EventArgs) Handles BtnHlpResistancePointe.Click
        Dim F As New frmAide
        Aff.FichierAide = 13
        F.Show()
    End Sub

    Private Sub BtnConfig_Click(sender As Object, e As EventArgs) Handles BtnConfig.Click
        ' Opened modeless, like the help windows, so the form stays usable while the configuration
        ' window is open.
        Dim F As New frmConfig
        F.Show()
    End Sub

#End Region

End Class
