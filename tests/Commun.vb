<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Chaque test travaille dans un répertoire courant vide, comme le logiciel lancé depuis un
''' nouveau répertoire, et démarre comme lui.
''' </summary>
Public MustInherit Class Commun
    Implements IDisposable

    Private ReadOnly Ancien As String = Directory.GetCurrentDirectory()
    Protected ReadOnly Repertoire As String = Path.Combine(Path.GetTempPath(), "jalreza_" & Guid.NewGuid().ToString("N"))

    Protected Sub New()
        Directory.CreateDirectory(Repertoire)
        Directory.SetCurrentDirectory(Repertoire)
        Jalreza.General.Aff = New Jalreza.clsAffaire
        Jalreza.Demarrage.Initialisation()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.SetCurrentDirectory(Ancien)
        Directory.Delete(Repertoire, True)
    End Sub

End Class
