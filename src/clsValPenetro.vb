''' <summary>
''' Holds one segment of a cone penetration profile: top and bottom elevations Zh and Zb, and the
''' coefficients a and b of the line qc = a.z + b named in the error messages. Elevations must be
''' numeric and not negative; a and b need only be numeric, so a negative slope or offset is
''' accepted.
''' </summary>
Public Class clsValPenetro

 
    Private _a As Double
    Private _b As Double

    Private _Zh As Double
    Private _Zb As Double


    Public Property Zh As Double
        Get
            Return _Zh
        End Get
        Set(value As Double)
            If Not IsNumeric(value) Then
                Throw New ArgumentException("La valeur de la Cote altimétrique Z de la couche de sol n'est pas numérique.")
            End If
            If value < 0 Then
                Throw New ArgumentException("La valeur de la Cote altimétrique Z de la couche de sol doit être positive.")
            End If
            _Zh = value
        End Set
    End Property

    ''' <summary>
    ''' Zh and Zb are validated independently with identical messages, so nothing checks their order
    ''' and an exception does not say which of the two failed.
    ''' </summary>
    Public Property Zb As Double
        Get
            Return _Zb
        End Get
        Set(value As Double)
            If Not IsNumeric(value) Then
                Throw New ArgumentException("La valeur de la Cote altimétrique Z de la couche de sol n'est pas numérique.")
            End If
            If value < 0 Then
                Throw New ArgumentException("La valeur de la Cote altimétrique Z de la couche de sol doit être positive.")
            End If
            _Zb = value
        End Set
    End Property

    ''' <summary>
    ''' For example a = 0.5 and b = 2 give qc = 4 at z = 4; the class only stores the coefficients
    ''' and evaluates nothing.
    ''' </summary>
    Public Property a As Double
        Get
            Return _a
        End Get
        Set(value As Double)
            If Not IsNumeric(value) Then
                Throw New ArgumentException("La valeur du Coefficient directeur de la droite qc=a.z+b n'est pas numérique.")
            End If
            _a = value
        End Set
    End Property
    Public Property b As Double
        Get
            Return _b
        End Get
        Set(value As Double)
            If Not IsNumeric(value) Then
                Throw New ArgumentException("La valeur du Coefficient correctif de la droite qc=a.z+b n'est pas numérique.")
            End If
            _b = value
        End Set
    End Property

    Private Function IsNumeric(ByVal Expression As Object) As Boolean
        Dim isNum As Boolean
        Dim retNum As Double

        isNum = Double.TryParse(Convert.ToString(Expression), System.Globalization.NumberStyles.Any, System.Globalization.NumberFormatInfo.InvariantInfo, retNum)
        Return isNum
    End Function

End Class
