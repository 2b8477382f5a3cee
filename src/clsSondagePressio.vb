''' <summary>
''' Describes one pressuremeter borehole: a name, a date, a soil reaction modulus K, a water-table
''' elevation with two flags, and two XML-serialized lists, one of clsValPressio readings and one of
''' clsLithologie layers. Setters throw ArgumentException for non-numeric or negative input. Htotal
''' is not written to XML and stays 0 until Caracteristique_Sondage walks the layers.
''' </summary>
Public Class clsSondagePressio

    Private x_K As Double
    Private x_Ksout As Double
    Private x_Kinst As Double


    ''' <summary>
    ''' Array and item share one element name, so the XML nests MesurePressio elements inside a
    ''' MesurePressio element; the list starts empty rather than Nothing.
    ''' </summary>
    <Xml.Serialization.XmlArray(ElementName:="MesurePressio")>
    <Xml.Serialization.XmlArrayItem("MesurePressio", Type:=GetType(clsValPressio))>
    Public Property MesurePressio As New List(Of clsValPressio)
    <Xml.Serialization.XmlArray(ElementName:="Lithologie")>
    <Xml.Serialization.XmlArrayItem("Lithologie", Type:=GetType(clsLithologie))>
    Public Property Lithologie As New List(Of clsLithologie)

    Private _hTotal As Double
   
    Private _Zeau As Double = 1001

    Public Property NomSondage As String
    Public Property DateSondage As Date

    Public Property K As Double
        Get
            Return x_K
        End Get
        Set(value As Double)
            If Not IsNumeric(value) Then
                Throw New ArgumentException("La valeur du Module de réaction de la couche de sol n'est pas numérique.")
            End If
            If value < 0 Then
                Throw New ArgumentException("La valeur du Module de réaction de la couche de sol doit être positive.")
            End If
            x_K = value
        End Set
    End Property

    <Xml.Serialization.XmlIgnore()> Public ReadOnly Property Htotal As Double
        Get
            Return _hTotal
        End Get
    End Property

    Public Property NappeEau As Boolean = False
    Public Property Plmoyen As Boolean = False

    Public Property Zeau As Double
        Get
            Return _Zeau
        End Get
        Set(value As Double)
            If Not IsNumeric(value) Then
                Throw New ArgumentException("La valeur de l'Altimétrie du niveau d'eau rencontré n'est pas numérique.")
            End If
            If value < 0 Then
                Throw New ArgumentException("La valeur de l'Altimétrie du niveau d'eau rencontré doit être positive.")
            End If
            _Zeau = value
        End Set
    End Property
    ''' <summary>
    ''' Resets the total first so repeated calls do not accumulate, then for each layer runs its
    ''' Caracteristique_Lithologie before adding its hcouche; layers of 2.5 and 4 give Htotal 6.5.
    ''' An empty list throws after the reset, leaving Htotal at 0.
    ''' </summary>
    Public Sub Caracteristique_Sondage()
         Dim i As Integer

        _hTotal = 0
        If Lithologie.Count = 0 Then
            Throw New ArgumentException("Aucune couche de terrain n'a été renseignée.")
        End If
        For i = 1 To Lithologie.Count
            Call Lithologie(i - 1).Caracteristique_Lithologie()
            _hTotal += Lithologie(i - 1).hcouche

        Next
        
    End Sub

    ''' <summary>
    ''' Formats the value with Convert.ToString and reports only whether Double.TryParse accepts
    ''' that text under invariant format with NumberStyles.Any; the parsed number is discarded.
    ''' </summary>
    Private Function IsNumeric(ByVal Expression As Object) As Boolean
        Dim isNum As Boolean
        Dim retNum As Double

        isNum = Double.TryParse(Convert.ToString(Expression), System.Globalization.NumberStyles.Any, System.Globalization.NumberFormatInfo.InvariantInfo, retNum)
        Return isNum
    End Function

End Class
