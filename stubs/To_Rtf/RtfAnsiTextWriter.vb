'***************************************************************************************************************************
'   Remplaçant de la bibliothèque extérieure To_Rtf (RtfAnsiTextWriter), introuvable ici.
'   Ecrit d'après ses appelants dans src/ : seuls les membres qu'ils appellent. Le document est
'   gardé en mémoire et écrit en RTF (ASCII) dans le TextWriter par Generate().
'***************************************************************************************************************************
Public Class RtfAnsiTextWriter

    Public Enum Align
        Gauche
        Centre
    End Enum

    Public Enum VerticalAlign
        Inherit
        Top
        Center
    End Enum

    ' Largeur utile d'une page A4 avec des marges de 2 cm, en twips.
    Private Const LargeurPage As Integer = 11906 - 2 * 1134

    Private ReadOnly Sortie As TextWriter
    Private ReadOnly Police As Font
    Private ReadOnly Corps As New StringBuilder
    Private ReadOnly Couleurs As New List(Of Integer)
    Private Groupes As Integer
    ' Ligne de tableau en cours : définition des cellules et contenu, écrits ensemble par EndRow.
    Private DefinitionLigne As StringBuilder
    Private ContenuLigne As StringBuilder
    Private BordDroit As Integer

    Public Sub New(ByVal writer As TextWriter, ByVal font As Font)
        Sortie = writer
        Police = font
    End Sub

    Private ReadOnly Property Cible As StringBuilder
        Get
            If ContenuLigne IsNot Nothing Then Return ContenuLigne
            Return Corps
        End Get
    End Property

    Public WriteOnly Property FontSize As Integer
        Set(ByVal value As Integer)
            Cible.Append("\fs" & (value * 2) & " ")
        End Set
    End Property

    Public WriteOnly Property Bold As Boolean
        Set(ByVal value As Boolean)
            Cible.Append(If(value, "\b ", "\b0 "))
        End Set
    End Property

    Public WriteOnly Property Underline As Boolean
        Set(ByVal value As Boolean)
            Cible.Append(If(value, "\ul ", "\ulnone "))
        End Set
    End Property

    Public WriteOnly Property Subscript As Boolean
        Set(ByVal value As Boolean)
            Cible.Append(If(value, "\sub ", "\nosupersub "))
        End Set
    End Property

    ' Echappe \ { }, les sauts de ligne deviennent \line, les lettres accentuées \'xx et les
    ' autres caractères \uN?.
    Public Sub WriteString(ByVal s As String)
        Dim sb = Cible
        For Each c As Char In s.Replace(vbCrLf, vbLf)
            Dim code = AscW(c)
            Select Case c
                Case "\"c, "{"c, "}"c
                    sb.Append("\"c).Append(c)
                Case ControlChars.Lf
                    sb.Append("\line ")
                Case Else
                    If code < 128 Then
                        sb.Append(c)
                    ElseIf code < 256 Then
                        sb.Append("\'" & code.ToString("x2"))
                    Else
                        sb.Append("\u" & CShort(If(code > 32767, code - 65536, code)) & "?")
                    End If
            End Select
        Next
    End Sub

    Public Sub NewLine()
        Cible.Append("\line ")
    End Sub

    Public Sub NewParagraph(Optional ByVal alignement As Align = Align.Gauche)
        Cible.Append(If(alignement = Align.Centre, "\par\pard\qc ", "\par\pard\ql "))
    End Sub

    Public Sub WriteStartGroup()
        Cible.Append("{")
        Groupes += 1
    End Sub

    Public Sub WriteEndGroup()
        Cible.Append("}")
        Groupes -= 1
    End Sub

    Public Sub BeginRow(ByVal Gap As Integer, ByVal PaddingLeft As Integer, ByVal PaddingTop As Integer, ByVal PaddingRight As Integer, ByVal PaddingBottom As Integer)
        DefinitionLigne = New StringBuilder("\trowd\trgaph" & Gap & "\trpaddl" & PaddingLeft & "\trpaddt" & PaddingTop &
                                            "\trpaddr" & PaddingRight & "\trpaddb" & PaddingBottom & "\trpaddfl3\trpaddft3\trpaddfr3\trpaddfb3")
        ContenuLigne = New StringBuilder
        BordDroit = 0
    End Sub

    Public Sub DeclareCell(ByVal WidthTwips As Integer, Optional ByVal BorderColor As Integer = -16777216, Optional ByVal Mode As VerticalAlign = VerticalAlign.Inherit,
                           Optional ByVal LeftPaddingTwips As Integer = 0, Optional ByVal RightPaddingTwips As Integer = 0,
                           Optional ByVal BottomPaddingTwips As Integer = 0, Optional ByVal TopPaddingTwips As Integer = 0)
        If Not Couleurs.Contains(BorderColor) Then Couleurs.Add(BorderColor)
        Dim bord = "\brdrs\brdrw10\brdrcf" & (Couleurs.IndexOf(BorderColor) + 1)
        With DefinitionLigne
            If Mode = VerticalAlign.Top Then .Append("\clvertalt")
            If Mode = VerticalAlign.Center Then .Append("\clvertalc")
            .Append("\clbrdrt" & bord & "\clbrdrl" & bord & "\clbrdrb" & bord & "\clbrdrr" & bord)
            .Append("\clpadl" & LeftPaddingTwips & "\clpadfl3\clpadr" & RightPaddingTwips & "\clpadfr3")
            .Append("\clpadb" & BottomPaddingTwips & "\clpadfb3\clpadt" & TopPaddingTwips & "\clpadft3")
            BordDroit += WidthTwips
            .Append("\cellx" & BordDroit)
        End With
    End Sub

    Public Sub BeginCell(Optional ByVal centred As Boolean = False)
        ContenuLigne.Append(If(centred, "\pard\intbl\qc ", "\pard\intbl\ql "))
    End Sub

    Public Sub EndCell()
        ContenuLigne.Append("\cell ")
    End Sub

    Public Sub EndRow()
        If ContenuLigne Is Nothing Then Exit Sub
        Corps.Append(DefinitionLigne).Append(" ").Append(ContenuLigne).Append("\row\pard ")
        DefinitionLigne = Nothing
        ContenuLigne = Nothing
    End Sub

    ' L'image est intégrée en PNG, à la largeur de la page.
    Public Sub InsertImage(ByVal image As Image)
        Dim octets As Byte()
        Using flux As New MemoryStream
            image.Save(flux, Imaging.ImageFormat.Png)
            octets = flux.ToArray()
        End Using
        Dim sb = Cible
        sb.Append("{\pict\pngblip\picw" & image.Width & "\pich" & image.Height)
        sb.Append("\picwgoal" & LargeurPage & "\pichgoal" & CInt(LargeurPage * CDbl(image.Height) / image.Width) & vbCrLf)
        For i = 0 To octets.Length - 1
            sb.Append(octets(i).ToString("x2"))
            If i Mod 64 = 63 Then sb.Append(vbCrLf)
        Next
        sb.Append("}")
    End Sub

    ' Ecrit le document entier, en fermant la ligne et les groupes laissés ouverts.
    Public Sub Generate()
        EndRow()
        While Groupes > 0
            WriteEndGroup()
        End While
        Sortie.Write("{\rtf1\ansi\ansicpg1252\deff0{\fonttbl{\f0\froman\fcharset0 " & Police.Name & ";}}")
        Sortie.Write("{\colortbl;")
        For Each argb In Couleurs
            Dim c = Color.FromArgb(argb)
            Sortie.Write("\red" & c.R & "\green" & c.G & "\blue" & c.B & ";")
        Next
        Sortie.Write("}" & vbCrLf & "\paperw11906\paperh16838\margl1134\margr1134\margt1134\margb1134")
        Sortie.Write("\pard\plain\f0\fs" & CInt(Police.SizeInPoints * 2) & " ")
        Sortie.Write(Corps.ToString())
        Sortie.Write("}")
        Sortie.Flush()
    End Sub

End Class
