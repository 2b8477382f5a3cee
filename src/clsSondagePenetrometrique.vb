''' <summary>
''' Stores one penetrometer survey: its measurements, its soil layers and the water-table settings.
''' Caracteristique_Sondage must run before Htotal is read, because Htotal is only set there. That
''' call makes each layer work out its own thickness and sums those thicknesses into Htotal.
''' clsPieux.Verif_Encastrement_Penetro later works through the layers from the last one upward,
''' subtracting thicknesses from Htotal, so Htotal has to be current first.
''' </summary>
Public Class clsSondagePenetrometrique
    Private x_K As Double 'Coefficient de rigidité pour le calcul de la pile qd pour les micro-pieux
    Private x_Ksout As Double
    Private x_Kinst As Double
    Private _hTotal As Double
    Private _Zeau As Double = 1001.0 'cote du niveau d'eau mesuré lors du sondage

    ''' <summary>
    ''' Both lists start empty, so Caracteristique_Sondage throws until at least one layer has been
    ''' added.
    ''' </summary>
    Public Sub New()
        _MesurePenetro = New List(Of clsValPenetro)()
        _Lithologie = New List(Of clsLithologie)()
        NappeEau = False
        Jupe = False
    End Sub

    <Xml.Serialization.XmlArray(ElementName:="MesurePenetro"), Xml.Serialization.XmlArrayItem("MesurePenetro", GetType(clsValPenetro))>
    Public Property MesurePenetro As List(Of clsValPenetro)
    <Xml.Serialization.XmlArray(ElementName:="Lithologie"), Xml.Serialization.XmlArrayItem("Lithologie", GetType(clsLithologie))>
    Public Property Lithologie As List(Of clsLithologie)
    Public Property NomSondage As String
    Public Property DateSondage As Date
    Public Property NappeEau As Boolean
    Public Property Zeau As Double
        Get
            Return _Zeau
        End Get
        Set(value As Double)
            If IsNumeric(value) = False Then Throw New System.ArgumentException("La valeur de l'Altimétrie du niveau d'eau rencontré n'est pas numérique.")
            If value < 0 Then Throw New System.ArgumentException("La valeur de l'Altimétrie du niveau d'eau rencontré doit être positive.")
            _Zeau = value
        End Set
    End Property


    Public Property Jupe As Boolean

    <Xml.Serialization.XmlIgnore()>
    Public ReadOnly Property Htotal As Double
        Get
            Return _hTotal
        End Get
    End Property

    ''' <summary>
    ''' Cette fonction calcul tous les caractéristiques du sondage
    ''' </summary>
    Public Sub Caracteristique_Sondage()
        Dim i As Integer


        ' The total is reset before summing, so calling this again does not add onto the old
        ' total.
        _hTotal = 0
        If Lithologie.Count = 0 Then Throw New System.ArgumentException("Aucune couche de terrain n'a été renseignée.")

        ' Example: layers with Ztoit 0 and Zbase 2, then Ztoit 2 and Zbase 5, give 2 + 3, so
        ' Htotal is 5. If a layer throws, the total stays partly summed.
        For i = 1 To Lithologie.Count
            Lithologie(i - 1).Caracteristique_Lithologie()
            _hTotal += Lithologie(i - 1).hcouche
        Next
    End Sub

    Private Function IsNumeric(ByVal Expression As Object) As Boolean
        Dim isNum As Boolean
        Dim retNum As Double

        isNum = Double.TryParse(Convert.ToString(Expression), Globalization.NumberStyles.Any, System.Globalization.NumberFormatInfo.InvariantInfo, retNum)
        Return isNum
    End Function

End Class
