''' <summary>
''' Demande d'un nom (nom de l'affaire) : OK ou Annuler donne le DialogResult.
''' </summary>
Public Class InputBox

End Class
