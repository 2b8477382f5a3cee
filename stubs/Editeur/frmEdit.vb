'***************************************************************************************************************************
'   Remplaçant de la bibliothèque extérieure Editeur (frmEdit), introuvable ici : la fenêtre qui
'   affiche la note de calcul. Seuls les membres appelés par src/ : New et Affichage_frmEdit.
'***************************************************************************************************************************
Public Class frmEdit
    Inherits Form

    Private ReadOnly Note As New RichTextBox With {.Dock = DockStyle.Fill, .ReadOnly = True}

    Public Sub New()
        Controls.Add(Note)
        Size = New Drawing.Size(800, 900)
    End Sub

    ''' <summary>
    ''' Affiche la note lue dans le fichier .rtf, la fenêtre titrée du nom du fichier.
    ''' </summary>
    Public Sub Affichage_frmEdit(ByVal Fichier As String)
        Note.LoadFile(Fichier, RichTextBoxStreamType.RichText)
        Text = IO.Path.GetFileName(Fichier)
        Show()
    End Sub

End Class
