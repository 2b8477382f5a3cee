''' <summary>
''' Holds one pressuremeter reading at elevation Z: the Menard modulus Em, net limit pressure Pl and
''' creep pressure Pf, as named in the messages. Each setter checks only its own value, so the four
''' can be set in any order and no relation between Pf and Pl is enforced. Instances are the items
''' of the serialized MesurePressio list, so XmlSerializer runs these setters while loading.
''' </summary>
Public Class clsValPressio
    Private x_Em As Double
    Private x_Pf As Double
    Private x_Pl As Double
    Private x_Z As Double

    Public Property Z As Double
        Get
            Return x_Z
        End Get
        Set(value As Double)
            If Not IsNumeric(value) Then
                Throw New ArgumentException("La valeur de la Cote altimétrique Z de la couche de sol n'est pas numérique.")
            End If
            ' Zero passes and only strictly negative values throw; during XML loading the
            ' ArgumentException reaches the caller wrapped by XmlSerializer in an
            ' InvalidOperationException.
            If value < 0 Then
                Throw New ArgumentException("La valeur de la Cote altimétrique Z de la couche de sol doit être positive.")
            End If
            x_Z = value
        End Set
    End Property

    Public Property Em As Double
        Get
            Return x_Em
        End Get
        Set(value As Double)
            If Not IsNumeric(value) Then
                Throw New ArgumentException("La valeur du Module pressiométrique Menard (Em) de la couche de sol n'est pas numérique.")
            End If
            If value < 0 Then
                Throw New ArgumentException("La valeur du Module pressiométrique Menard (Em) de la couche de sol doit être positive.")
            End If
            x_Em = value
        End Set
    End Property

    Public Property Pl As Double
        Get
            Return x_Pl
        End Get
        Set(value As Double)
            If Not IsNumeric(value) Then
                Throw New ArgumentException("La valeur de la Pression limite nette (pl*) de la couche de sol n'est pas numérique.")
            End If
            If value < 0 Then
                Throw New ArgumentException("La valeur de la Pression limite nette (pl*) de la couche de sol doit être positive.")
            End If
            x_Pl = value
        End Set
    End Property

    Public Property Pf As Double
        Get
            Return x_Pf
        End Get
        Set(value As Double)
            If Not IsNumeric(value) Then
                Throw New ArgumentException("La valeur de la Pression de fluage totale (pf*) de la couche de sol n'est pas numérique.")
            End If
            If value < 0 Then
                Throw New ArgumentException("La valeur de la Pression de fluage totale (pf*) de la couche de sol doit être positive.")
            End If
            x_Pf = value
        End Set
    End Property

    ''' <summary>
    ''' Same check as in the other two classes: the Double is turned into text and re-parsed with
    ''' invariant format and NumberStyles.Any, keeping only the success flag.
    ''' </summary>
    Private Function IsNumeric(ByVal Expression As Object) As Boolean
        Dim isNum As Boolean
        Dim retNum As Double

        isNum = Double.TryParse(Convert.ToString(Expression), System.Globalization.NumberStyles.Any, System.Globalization.NumberFormatInfo.InvariantInfo, retNum)
        Return isNum
    End Function

End Class
