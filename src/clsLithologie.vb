''' <summary>
''' One soil layer of a survey, with top and base levels and a category with its label. The layer
''' thickness is derived from the levels.
''' </summary>
Public Class clsLithologie
    Inherits clsValPressio

    Private x_hcouche As Double
    Private x_Ztoit As Double 'Cote de la couche de terrain en NGF
    Private x_Zbase As Double 'Cote de la base de la couche de terrain en NGF
    Private x_Zeau As Double 'Côte du niveau d'eau mesuré lors du sondage
    Private x_Categorie As Integer 'Catégorie de terrain du Guide technique de conception et de vérification des fondations CFMS-DNS-CFG
    Private x_CategorieNom As String
    Public NomLithologie As String 'Type usuel de la Lithologie

    ''' <summary>
    ''' This is left out of the XML, so it reads 0 after loading until Caracteristique_Lithologie
    ''' runs.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()>
    Public ReadOnly Property hcouche As Double
        Get
            Return x_hcouche
        End Get
    End Property

    Public Property Ztoit As Double
        Get
            Return x_Ztoit
        End Get
        Set(value As Double)
            If IsNumeric(value) = False Then Throw New System.ArgumentException("La valeur de l'Altimétrie supérieure de la couche de sol n'est pas numérique.")
            If value < 0 Then Throw New System.ArgumentException("La valeur de l'Altimétrie supérieure de la couche de sol doit être positive.")
            x_Ztoit = value
        End Set
    End Property

    Public Property Zbase As Double
        Get
            Return x_Zbase
        End Get
        Set(value As Double)
            If IsNumeric(value) = False Then Throw New System.ArgumentException("La valeur de l'Altimétrie inférieure de la couche de sol n'est pas numérique.")
            If value < 0 Then Throw New System.ArgumentException("La valeur de l'Altimétrie inférieure de la couche de sol doit être positive.")
            x_Zbase = value
        End Set
    End Property

    Public ReadOnly Property CategorieNom As String
        Get
            Return x_CategorieNom
        End Get
    End Property

    Public Property Categorie As Integer
        Get
            Return x_Categorie
        End Get
        Set(value As Integer)
            If IsNumeric(value) = False Then Throw New System.ArgumentException("La valeur de la catégorie de la couche de sol n'est pas numérique.")
            If value < 0 Or value > 7 Then Throw New System.ArgumentException("La valeur de la catégorie de la couche de sol doit être comprise entre 0 et 7.")
            ' The label follows the calculation model in force when the setter runs, which
            ' includes XML loading. Changing the model later does not refresh it, and models
            ' outside 1 to 5 leave the previous label in place.
            Select Case General.Aff.ModeleCalcul
                Case 1, 2, 3
                    x_CategorieNom = CategorieSolPressio(value)
                Case 4, 5 '4:Codes de calcul indépendants à 3 méthodes de Terzaghi modifiée , 5: Codes de calcul indépendants à 3 méthodes de NF P 94-262
                    x_CategorieNom = CategorieSolPenetro(value)
            End Select
            ' x_Categorie is stored after the label lookup, so a lookup that throws (7 under
            ' models 4 and 5) keeps both the previous number and its label.
            x_Categorie = value
        End Set
    End Property

    Public Sub Caracteristique_Lithologie()
        Dim hcouche_2 As Double
        'Calcul de la hauteur de la couche de terrain en m
        hcouche_2 = Zbase - Ztoit
        ' Zbase must be greater than Ztoit. For example, Ztoit 2.0 and Zbase 5.5 give 3.5 m. When
        ' this throws, the previous thickness is kept.
        If hcouche_2 <= 0 Then Throw New System.ArgumentException("La valeur de la hauteur de la couche de sol doit être positive.")
        x_hcouche = hcouche_2
    End Sub

    Private Function CategorieSolPressio(ByVal iSol As Integer) As String
        'type de sol selon la categorie du guide LPC CFMS-DNS-CFG (11.4) et NF P 94-261 Method D3.2 (5.4)
        Dim strCategorieSol As String = "Non déterminée"

        If iSol < 0 Or iSol > 7 Then Throw New System.ArgumentException("La valeur de la catégorie de la couche de sol doit être comprise entre 0 et 7.")

        ' In this pressiometric numbering 2 and 3 share one label, so rock is 7 here but 6 in the
        ' penetrometric list.
        Select Case iSol
            Case 0 : strCategorieSol = "Classe Remblai"
            Case 1 : strCategorieSol = "Classe argiles et limons "
            Case 2, 3 : strCategorieSol = "Classe Sols intermédiaires (sables limoneux, sable argileux, argile sableuse) "
            Case 4 : strCategorieSol = "Classe sables et graves "
            Case 5 : strCategorieSol = "Classe Craie"
            Case 6 : strCategorieSol = "Classe Marne et calcaire marneux "
            Case 7 : strCategorieSol = "Classe Rocher."
        End Select

        Return strCategorieSol
    End Function

    Private Function CategorieSolPenetro(ByVal iSol As Integer) As String
        'type de sol selon la categorie du guide LPC CFMS-DNS-CFG (11.4) et NF P 94-262 (7.3.1)
        Dim strCategorieSol As String = "Non déterminée"

        If iSol < 0 Or iSol > 6 Then Throw New System.ArgumentException("La valeur de la catégorie de la couche de sol doit être comprise entre 0 et 6.")

        Select Case iSol
            Case 0 : strCategorieSol = "Classe Remblai"
            Case 1 : strCategorieSol = "Classe argiles et limons "
            Case 2 : strCategorieSol = "Classe Sols intermédiaires (sables limoneux, sable argileux, argile sableuse) "
            Case 3 : strCategorieSol = "Classe sables et graves "
            Case 4 : strCategorieSol = "Classe Craie"
            Case 5 : strCategorieSol = "Classe Marne et calcaire marneux "
            Case 6 : strCategorieSol = "Classe Rocher."
        End Select

        Return strCategorieSol
    End Function


    ''' <summary>
    ''' This hides the Visual Basic IsNumeric within the class. The value is turned into text and
    ''' then parsed with invariant number rules.
    ''' </summary>
    Private Function IsNumeric(ByVal Expression As Object) As Boolean
        Dim isNum As Boolean
        Dim retNum As Double

        isNum = Double.TryParse(Convert.ToString(Expression), Globalization.NumberStyles.Any, System.Globalization.NumberFormatInfo.InvariantInfo, retNum)
        Return isNum
    End Function

End Class
