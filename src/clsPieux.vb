Imports System.Math
Imports System.Xml.Serialization

''' <summary>
''' Pile data: section dimensions, levels, category and group layout. Geometrie derives the area,
''' perimeter and minimum width, and the Verif_Encastrement functions find the bearing layer and the
''' embedment length.
''' </summary>
Public Class clsPieux
    Private x_aire As Double 'section du pieu
    Private x_coteSup As Double
    Private x_coteInf As Double
    Private x_CoteTN As Double  'Cote du terrain naturel par rapport au NGF
    Private x_CoteTete As Double  'Cote du terrain de la tête du pieu par rapport au NGF 
    Private x_CotePointe As Double  'Cote de la pointe du pieu par rapport au NGF 
    Private x_D_effetGroupe As Double 'Distance entre pieux (ouvrage réel)
    Private x_LongPieu As Double 'Longueur du pieu 
    Private x_Incl As Double 'Inclinaison du pieu
    Private x_Ø As Double 'diamètre du pieu
    Private x_W As Double 'largeur de la section transversale du pieu
    Private x_L As Double 'Longueur de la section transversale du pieu
    Private x_D As Double 'profondeur du pieu, mesurée à partir de la surface du terrain naturel
    Private x_Inert As Double 'Moment d'inertie des pieux de section circulaire (mm4)- pour le calcul du flambement
    Private x_EIsout, x_EIinst As Double 'Produit du module d'élasticité E par le moment d'inertie de l'élément de pieu de section circulaire prosentant des défauts alignés (EIsout) ou isolés (Eiinst)
    Private x_hsol As Double ' hauteur de sol à mobiliser pour les ouvrages de soutènement (Essai PENETRO) 
    Private x_perimetre As Double 'périmètre de la section du pieu
    Private x_Bc As Double 'diamètre ou épaisseur du fût d’un pieu vissé imposé
    Private x_Bf As Double ' diamètre de l’outil de forage d’un pieu vissé imposé
    Private x_R As Double 'pas du vissage pour les pieux vissés
    Private x_Df As Double 'épaisseur de la même tôle du fût tubulaire
    Private x_Øoutil As Double  'diamètre de l’outil perdu des pieux vissés tubés
    Private x_Øfut As Double 'diamètre du tube métallique perdu faisant office de fût
    Private x_b, x_h As Double 'Dimensions pour les profilés métalliques H
    Private x_Bmin As Double 'dimension transversale minimale du pieu 


    Private _ef_Gr_dx, _ef_Gr_dy As Double 'distance (en m) suivant X et Y entre les pieux (ouvrage real)
    Private _Hencastr As Double
    'Variables de calcul
    Private x_Geom As Integer 'Géométrie du pieu
    Private x_Classe As Integer 'Classe du pieu
    Private x_Categorie As Integer 'Categorie du pieu (JO 19 mars 2006 (12.4))
    Private x_CategorieAssimil As Integer 'categorie assimilüe s pieu non traditionnel
    Private _Ancrage As Integer 'categorie dans laquelle est ancré le pieu
    Private x_EffetGroupe As Boolean = False 'Tient compte de l'effet de groupe (pour pieux sollicités à l'arrachement)
    Private _ef_Gr_mx, _ef_Gr_my As Integer 'nombre de ligne de pieux
    Private _ef_Gr_nx, _ef_Gr_ny As Integer 'nombre de pieux par ligne
    Private x_AbattementGrandeLongueur As Boolean = True 'Tient compte de l'abattement pour les pieux (section circulaire) de grande longueur
    Private x_Vibrofoncage As Boolean = False 'Réalisation des pieux par vibrofoncage (section circulaire)
    Private x_Tassement As Boolean = False 'Exécution de la méthode complémentaire de calcul du tassement
    Private x_AucuneResistancedePointe As Boolean = True 'Pieux sans résistance de pointe
    Public Property Nom As String
    Public Property CotesNGF As Boolean = False 'True-> coté existant par rapport au terrain, False-> coté déterminée par rapport au NGF

    Public Property Geom As Integer
        Get
            Return x_Geom
        End Get
        Set(value As Integer)
            If IsNumeric(value) = False Then Throw New System.ArgumentException("La valeur de la catégorie de géométrie n'est pas numérique.")
            If value < 0 Then Throw New System.ArgumentException("La valeur de la catégorie de géométrie doit être positive.")
            x_Geom = value
        End Set
    End Property

    Public Property Ø As Double
        Get
            Return x_Ø
        End Get
        Set(value As Double)
            If IsNumeric(value) = False Then Throw New System.ArgumentException("La valeur du diamètre n'est pas numérique.")
            If value < 0 Then Throw New System.ArgumentException("La valeur du diamètre doit être positive.")
            x_Ø = value
        End Set
    End Property

    Public Property W As Double
        Get
            Return x_W
        End Get
        Set(value As Double)
            If IsNumeric(value) = False Then Throw New System.ArgumentException("La dimension W de la section du pieu ou barrette n'est pas numérique.")
            If value < 0 Then Throw New System.ArgumentException("La dimension W de la section du pieu ou barrette doit être positive.")
            x_W = value
        End Set
    End Property

    Public Property L As Double
        Get
            Return x_L
        End Get
        Set(value As Double)
            If IsNumeric(value) = False Then Throw New System.ArgumentException("La dimension L de la section du pieu ou barrette n'est pas numérique.")
            If value < 0 Then Throw New System.ArgumentException("La dimension L de la section du pieu ou barrette doit être positive.")
            x_L = value
        End Set
    End Property

    Public Property Bc As Double
        Get
            Return x_Bc
        End Get
        Set(value As Double)
            If IsNumeric(value) = False Then Throw New System.ArgumentException("La dimension de Bc n'est pas numérique.")
            If value < 0 Then Throw New System.ArgumentException("La dimension de Bc doit être positive.")
            x_Bc = value
        End Set
    End Property

    Public Property Bf As Double
        Get
            Return x_Bf
        End Get
        Set(value As Double)
            If IsNumeric(value) = False Then Throw New System.ArgumentException("La dimension de Bf n'est pas numérique.")
            If value < 0 Then Throw New System.ArgumentException("La dimension de Bf doit être positive.")
            x_Bf = value
        End Set
    End Property

    Public Property R As Double
        Get
            Return x_R
        End Get
        Set(value As Double)
            If IsNumeric(value) = False Then Throw New System.ArgumentException("La dimension du pas R n'est pas numérique.")
            If value < 0 Then Throw New System.ArgumentException("La dimension du pas R doit être positive.")
            x_R = value
        End Set
    End Property

    Public Property Df As Double
        Get
            Return x_Df
        End Get
        Set(value As Double)
            If IsNumeric(value) = False Then Throw New System.ArgumentException("La dimension Df n'est pas numérique.")
            If value < 0 Then Throw New System.ArgumentException("La dimension Df doit être positive.")
            x_Df = value
        End Set
    End Property

    Public Property Øoutil As Double
        Get
            Return x_Øoutil
        End Get
        Set(value As Double)
            If IsNumeric(value) = False Then Throw New System.ArgumentException("La valeur du diamètre de l'outil perdu pour les pieux vissés tubés n'est pas numérique.")
            If value < 0 Then Throw New System.ArgumentException("La valeur du iamètre de l'outil perdu pour les pieux vissés tubés  doit être positive.")
            x_Øoutil = value
        End Set
    End Property

    Public Property Øfut As Double
        Get
            Return x_Øfut
        End Get
        Set(value As Double)
            If IsNumeric(value) = False Then Throw New System.ArgumentException("La valeur du diamètre du tube métallique perdu faisant office de fût n'est pas numérique.")
            If value < 0 Then Throw New System.ArgumentException("La valeur du diamètre du tube métallique perdu faisant office de fût doit être positive.")
            x_Øfut = value
        End Set
    End Property

    Public Property h As Double
        Get
            Return x_h
        End Get
        Set(value As Double)
            If IsNumeric(value) = False Then Throw New System.ArgumentException("La dimension h hauteur de la section d'un profilé métallique H n'est pas numérique.")
            If value < 0 Then Throw New System.ArgumentException("La dimension h hauteur de la section d'un profilé métallique H doit être positive.")
            x_h = value
        End Set
    End Property

    Public Property b As Double
        Get
            Return x_b
        End Get
        Set(value As Double)
            If IsNumeric(value) = False Then Throw New System.ArgumentException("La dimension b largeur de la section d'un profilé métallique H n'est pas numérique.")
            If value < 0 Then Throw New System.ArgumentException("La dimension b largeur de la section d'un profilé métallique H doit être positive.")
            x_b = value
        End Set
    End Property

    ''' <summary>
    ''' Ab, Ps and Bmin can be set directly, but Geometrie overwrites them for the categories and
    ''' shapes it handles.
    ''' </summary>
    Public Property Ab As Double
        Get
            Return x_aire
        End Get
        Set(value As Double)
            If IsNumeric(value) = False Then Throw New System.ArgumentException("La valeur de l'Aire n'est pas numérique.")
            If value < 0 Then Throw New System.ArgumentException("La valeur de l'Aire doit être positive.")
            x_aire = value
        End Set
    End Property

    Public Property Ps As Double
        Get
            Return x_perimetre
        End Get
        Set(value As Double)
            If IsNumeric(value) = False Then Throw New System.ArgumentException("La valeur du périmètre n'est pas numérique.")
            If value < 0 Then Throw New System.ArgumentException("La valeur du périmètre doit être positive.")
            x_perimetre = value
        End Set
    End Property

    Public Property Bmin As Double
        Get
            Return x_Bmin
        End Get
        Set(value As Double)
            If IsNumeric(value) = False Then Throw New System.ArgumentException("La valeur de la dimension transversale minimale du pieu n'est pas numérique.")
            If value < 0 Then Throw New System.ArgumentException("La valeur de la dimension transversale minimale du pieu doit être positive.")
            x_Bmin = value
        End Set
    End Property

    ''' <summary>
    ''' Only the Verif_Encastrement functions set this, and it is not saved. It keeps the last
    ''' computed value and is 0 on a new instance.
    ''' </summary>
    <XmlIgnore()>
    Public ReadOnly Property Hencastr As Double
        Get
            Return _Hencastr
        End Get
    End Property

    Public Property CoteTN As Double
        Get
            Return x_CoteTN
        End Get
        Set(value As Double)
            If IsNumeric(value) = False Then Throw New System.ArgumentException("La valeur de la Côte du terrain naturel en NGF n'est pas numérique.")
            If value < 0 Then Throw New System.ArgumentException("La valeur de la Côte du terrain naturel en NGF doit être positive.")
            x_CoteTN = value
        End Set
    End Property

    Public Property CoteTete As Double
        Get
            Return x_CoteTete
        End Get
        Set(value As Double)
            If IsNumeric(value) = False Then Throw New System.ArgumentException("La valeur de la Côte de la tête de pieu n'est pas numérique.")
            If value < 0 Then Throw New System.ArgumentException("La valeur de la Côte de la tête de pieu doit être positive.")
            x_CoteTete = value
        End Set
    End Property

    Public Property CotePointe As Double
        Get
            Return x_CotePointe
        End Get
        Set(value As Double)
            If IsNumeric(value) = False Then Throw New System.ArgumentException("La valeur de la Côte de la pointe du pieu n'est pas numérique.")
            If value < 0 Then Throw New System.ArgumentException("La valeur de la Côte de la pointe du pieu doit être positive.")
            x_CotePointe = value
        End Set
    End Property

    Public Property D As Double
        Get
            Return x_D
        End Get
        Set(value As Double)
            If IsNumeric(value) = False Then Throw New System.ArgumentException("La valeur de la profondeur du pieu n'est pas numérique.")
            If value < 0 Then Throw New System.ArgumentException("La valeur de la profondeur du pieu doit être positive.")
            x_D = value
        End Set
    End Property

    Public Property LongPieu As Double
        Get
            Return x_LongPieu
        End Get
        Set(value As Double)
            If IsNumeric(value) = False Then Throw New System.ArgumentException("La valeur de la longueur du pieu n'est pas numérique.")
            If value < 0 Then Throw New System.ArgumentException("La valeur de la longueur du pieu doit être positive.")
            x_LongPieu = value
        End Set
    End Property

    Public Property Classe As Integer
        Get
            Return x_Classe
        End Get
        Set(value As Integer)
            If IsNumeric(value) = False Then Throw New System.ArgumentException("La valeur de la classe du pieu n'est pas numérique.")
            If value < 0 Then Throw New System.ArgumentException("La valeur de la classe du pieu doit être positive.")
            If value > 8 Then Throw New System.ArgumentException("La valeur de la classe du pieu doit être inférieure à 9.")
            x_Classe = value
        End Set
    End Property

    Public Property Categorie As Integer
        Get
            Return x_Categorie
        End Get
        Set(value As Integer)
            If IsNumeric(value) = False Then Throw New System.ArgumentException("La valeur de la Categorie du pieu n'est pas numérique.")
            If value < 0 Then Throw New System.ArgumentException("La valeur de la Categorie du pieu doit être positive.")
            If value > 20 Then Throw New System.ArgumentException("La valeur de la Categorie du pieu doit être inférieure à 21.") 'codage des modèles de sols avec une initiale et un numéro
            x_Categorie = value
        End Set
    End Property

    Public Property CategorieAssimil As Integer
        Get
            Return x_CategorieAssimil
        End Get
        Set(value As Integer)
            If IsNumeric(value) = False Then Throw New System.ArgumentException("La valeur de la Categorie du pieu n'est pas numérique.")
            If value < 0 Then Throw New System.ArgumentException("La valeur de la Categorie du pieu doit être positive.")
            ' An assimilated category cannot be 17 or 18, which the messages label as
            ' hard-to-classify and non-traditional piles.
            If value = 17 Then Throw New System.ArgumentException("La valeur de la Categorie du pieu ne peu pas être égale à 17.") 'pieux difficiles à classer dans une catégorie
            If value = 18 Then Throw New System.ArgumentException("La valeur de la Categorie du pieu ne peu pas être égale à 18.") 'Pieux non traditionnels
            If value > 20 Then Throw New System.ArgumentException("La valeur de la Categorie du pieu doit être inférieure à 21.") 'codage des modèles de sols avec une initiale et un numéro
            x_CategorieAssimil = value
        End Set
    End Property

    Public Property Abreviation As String

    Public Property AbattementGrandeLongueur As Boolean
        Get
            Return x_AbattementGrandeLongueur
        End Get
        Set(value As Boolean)
            If IsBoolean(value) = False Then Throw New System.ArgumentException("La valeur de la variable AbattementGrandeLongueur doit être booléenne.")
            x_AbattementGrandeLongueur = value
        End Set
    End Property

    Public Property AucuneResistancedePointe As Boolean
        Get
            Return x_AucuneResistancedePointe
        End Get
        Set(value As Boolean)
            If IsBoolean(value) = False Then Throw New System.ArgumentException("La valeur de la variable AucuneResistancedePointe doit être booléenne.")
            x_AucuneResistancedePointe = value
        End Set
    End Property

    Public Property Vibrofoncage As Boolean
        Get
            Return x_Vibrofoncage
        End Get
        Set(value As Boolean)
            If IsBoolean(value) = False Then Throw New System.ArgumentException("La valeur de la variable Vibrofoncage doit être booléenne.")
            x_Vibrofoncage = value
        End Set
    End Property

    ''' <summary>
    ''' Both Ancrage properties return the same field. It is filled by whichever Verif_Encastrement
    ''' function ran last, so the number follows that survey's layer numbering.
    ''' </summary>
    <XmlIgnore()>
    Public ReadOnly Property AncragePressio As Integer
        Get
            Return _Ancrage
        End Get
    End Property

    <XmlIgnore()>
    Public ReadOnly Property AncragePenetro As Integer
        Get
            Return _Ancrage
        End Get
    End Property

    Public Property EffetGroupe As Boolean
        Get
            Return x_EffetGroupe
        End Get
        Set(value As Boolean)
            If IsBoolean(value) = False Then Throw New System.ArgumentException("La valeur de la variable Effet de groupe doit être booléenne.")
            x_EffetGroupe = value
        End Set
    End Property

    Public Property ef_Gr_dx As Double 'distance (en m) suivant X entre les pieux (ouvrage réel)
        Get
            Return _ef_Gr_dx
        End Get
        Set(value As Double)
            If IsNumeric(value) = False Then Throw New System.ArgumentException("La valeur de la distance entre pieux n'est pas numérique.")
            If value < 0 Then Throw New System.ArgumentException("La valeur de la distance entre pieux doit être positive.")
            _ef_Gr_dx = value
        End Set
    End Property

    Public Property ef_Gr_dy As Double 'distance (en m) suivant Y entre les pieux (ouvrage réel)
        Get
            Return _ef_Gr_dy
        End Get
        Set(value As Double)
            If IsNumeric(value) = False Then Throw New System.ArgumentException("La valeur de la distance entre pieux n'est pas numérique.")
            If value < 0 Then Throw New System.ArgumentException("La valeur de la distance entre pieux doit être positive.")
            _ef_Gr_dy = value
        End Set
    End Property

    Public Property ef_Gr_mx As Integer 'nombre de ligne de pieux suivant X
        Get
            Return _ef_Gr_mx
        End Get
        Set(value As Integer)
            If IsNumeric(value) = False Then Throw New System.ArgumentException("Le nombre de ligne de pieux n'est pas numérique.")
            If value < 0 Then Throw New System.ArgumentException("Le nombre de ligne de pieux doit être positif.")
            _ef_Gr_mx = value
        End Set
    End Property

    Public Property ef_Gr_my As Integer 'nombre de ligne de pieux suivant Y
        Get
            Return _ef_Gr_my
        End Get
        Set(value As Integer)
            If IsNumeric(value) = False Then Throw New System.ArgumentException("Le nombre de ligne de pieux n'est pas numérique.")
            If value < 0 Then Throw New System.ArgumentException("Le nombre de ligne de pieux doit être positif.")
            _ef_Gr_my = value
        End Set
    End Property

    Public Property ef_Gr_nx As Integer 'nombre de pieux par ligne suivant X
        Get
            Return _ef_Gr_nx
        End Get
        Set(value As Integer)
            If IsNumeric(value) = False Then Throw New System.ArgumentException("Le nombre de pieux par ligne suivant X n'est pas numérique.")
            If value < 0 Then Throw New System.ArgumentException("Le nombre de pieux par ligne suivant X doit être positif.")
            _ef_Gr_nx = value
        End Set
    End Property

    Public Property ef_Gr_ny As Integer 'nombre de pieux par ligne suivant Y
        Get
            Return _ef_Gr_ny
        End Get
        Set(value As Integer)
            If IsNumeric(value) = False Then Throw New System.ArgumentException("Le nombre de pieux par ligne suivant Y n'est pas numérique.")
            If value < 0 Then Throw New System.ArgumentException("Le nombre de pieux par ligne suivant Y doit être positif.")
            _ef_Gr_ny = value
        End Set
    End Property

    Public Property Tassement As Boolean
        Get
            Return x_Tassement
        End Get
        Set(value As Boolean)
            If IsBoolean(value) = False Then Throw New System.ArgumentException("La valeur de la variable pour l'évaluation du tassement doit être booléenne.")
            x_Tassement = value
        End Set
    End Property

    ''' <summary>
    ''' Each branch assigns only some outputs. Anything a branch does not assign keeps its previous
    ''' value, including values set through Ab, Ps and Bmin. Call this before the Verif_Encastrement
    ''' functions, because they read D.
    ''' </summary>
    Public Sub Geometrie()
        'Cette sub calcule les valeurs de pieux en fonction de la catégorie et de la géométrie
        '//Pieux ou micropieux battus ou moulés Pieux ou micropieux battus ou moulés CESM CHLCM CFLM CFTM CESMD CHLCMD
        '//CFLMD CFTMD foncés ou fichés composites Pieux pré-fabriqués mis en place par battage ou vibrofonçage ou vissés ou fichés( pieux rotatifs et micropieux de faible  diamètre injectés )
        Dim verif As Boolean
        Dim i As Integer

        verif = True
        'Pieux Types A (pieux en section standard), E ou F (pieux métalliques)
        Select Case Categorie
            Case 1, 2, 5, 9 ' Pieux Types A (pieux en section standard), E ou F (pieux métalliques)
                Select Case Geom
                    Case 1 'geom=1 Pieux de section circulaire
                        ' Example with Ø = 0.6: area 0.2827, perimeter 1.885, inertia 0.00636.
                        x_Inert = PI * x_Ø ^ 4 / 64
                        x_aire = PI * x_Ø ^ 2 / 4
                        x_perimetre = PI * x_Ø
                        x_Bmin = x_Ø
                    Case 2 'geom=2 Pieux de section rectangulaire
                        ' Example with W 0.5 and L 1.2: area 0.60, perimeter 3.40, Bmin 0.5.
                        x_aire = x_W * x_L
                        x_perimetre = 2 * (x_W + x_L)
                        If x_W < x_L Then x_Bmin = x_W Else x_Bmin = x_L
                    Case 3 'geom=3 Pieux de section cruciforme (géométrie H)
                        ' The section is a disc of diameter W plus a W by (L − W) strip, so L
                        ' below W makes that strip negative. Example with W 0.4 and L 1.0: area
                        ' 0.3657, perimeter 2.457.
                        x_aire = PI * x_W ^ 2 / 4 + x_W * (x_L - x_W)
                        x_perimetre = PI * x_W + 2 * (x_L - x_W)
                        If x_W < x_L Then x_Bmin = x_W Else x_Bmin = x_L
                End Select
            ' Only circular sections get values in this branch, and other shapes leave the outputs
            ' unchanged.
            Case 3, 4, 6, 11, 17 To 20 'Pieux Types B si circulaires else, ideme precedent.
                Select Case Geom
                    Case 1 'geom=1 Pieux de section circulaire
                        x_Inert = PI * x_Ø ^ 4 / 64
                        x_aire = PI * x_Ø ^ 2 / 4
                        x_perimetre = PI * x_Ø
                        x_Bmin = x_Ø
                    Case Else 'Traités dans les cas ci-dessous
                End Select
            ' Or does not short-circuit, so R/Df is always computed. With Df = 0 it gives Infinity
            ' or NaN without an exception, and Df < 0.05 already selects the reduced-diameter
            ' branch. Example with Bc 0.4, Bf 0.6, Df 0.04: the diameter is max(0.4, 0.54) = 0.54,
            ' giving perimeter 1.696 and area 0.2290. With Df 0.1 and R 0.5 (ratio 5), the
            ' perimeter comes from Bf alone (1.885) while the area uses max(Bc, Bf).
            Case 7 'Pieux Types C
                'Calcul de la section pour le frottement latéral
                If x_Df < 0.05 Or x_R / x_Df > 6 Then
                    'TERZAGHI correction pour tenir comPte de la Portion du fût non réellement coniqu.
                    x_perimetre = PI * Math.Max(x_Bc, 0.9 * x_Bf)
                    x_Bmin = Math.Max(x_Bc, 0.9 * x_Bf)
                Else
                    x_perimetre = PI * x_Bf
                    x_Bmin = x_Bf
                End If
                'Calcul de la section réduite pour le calcul de la portance en pointe
                If x_Df < 0.05 Or x_R / x_Df > 6 Then
                    'TERZAGHI correction pour tenir comPte de la Portion du fût non réellement coniqu.
                    x_aire = PI * Math.Max(x_Bc, 0.9 * x_Bf) ^ 2 / 4
                Else
                    x_aire = PI * (Math.Max(x_Bc, x_Bf)) ^ 2 / 4
                End If
            ' The shaft perimeter comes from the lost tube and the tip area from the lost tool.
            ' Example with Øfut 0.3 and Øoutil 0.45: perimeter 0.942, area 0.1590.
            Case 8 'Pieux vissés à fût tubulaire perdu
                x_perimetre = PI * x_Øfut
                x_aire = PI * x_Øoutil ^ 2 / 4
                x_Bmin = x_Øfut
            Case 10 'Micropieux en site karstique non marneux tel qu’en Franche Comté 
                'augmenter la section de calcul du fût de 50% par rapPort à la section initiale de la tige,
                'mais sans pouvoir dépasser un doublement de section
            Case 12, 13 'pieux de section circulaire des catégories Type  E ou F (pieux métalliques) Pieux vissés ou fichés sans refoulement (en acier) en section circulaire
                Select Case Geom
                    Case 1 'geom=1 Pieux de section circulaire
                        x_Inert = PI * x_Ø ^ 4 / 64
                        x_aire = PI * x_Ø ^ 2 / 4
                        x_perimetre = PI * x_Ø
                        x_Bmin = x_Ø
                    Case 4 'geom=4 Pieux de section H
                    Case Else
                End Select
            ' This uses b and h whatever Geom holds, treating the H section as its enclosing b by
            ' h rectangle. For example, b 0.3 and h 0.3 give area 0.09 and perimeter 1.2.
            Case 14, 15  'pieux de section H des catégories Type E ou F (pieux métalliques) Pieux vissés ou fichés sans refoulement (en acier en section H)
                x_aire = b * h
                x_perimetre = 2 * (b + h)
                If b < h Then x_Bmin = b Else x_Bmin = h
            Case 16  'Pieux Types A (pré-fabriqués en béton ou en bois ou métalliques
            Case Else 'Non traites encore
        End Select

        'Cote det lapointe
        Select Case CotesNGF
            ' With CotesNGF False, CotePointe is taken directly as the depth D. Example with
            ' CoteTete 1.0 and CotePointe 12.0: LongPieu 13.0, D 12.0.
            Case False '//si les cotes NGF sont inconnues
                x_LongPieu = x_CoteTete + x_CotePointe ' Longueur du pieu du terrain naturel à la pointe

                x_D = x_CotePointe
            ' With CotesNGF True, the levels are subtracted. Example with CoteTN 100.0, CoteTete
            ' 99.0 and CotePointe 85.0: LongPieu 14.0, D 15.0. The setters reject negative levels,
            ' so levels below zero cannot be entered.
            Case True ' //Cotes NGF connues
                x_LongPieu = x_CoteTete - x_CotePointe 'Longueur du pieu du terrain naturel à la pointe

                x_D = x_CoteTN - x_CotePointe
        End Select
    End Sub

    ''' <summary>
    ''' The loop walks the layers from the deepest up. After the thickness of layer i is subtracted,
    ''' hEncastrement is the depth of that layer's top below the first layer's top, when Htotal is
    ''' the sum of the thicknesses. D is compared with it directly, so both depths must share that
    ''' origin. The first layer whose top lies above D is the bearing layer.
    ''' </summary>
    Public Function Verif_Encastrement_Pressio(Sondage As clsSondagePressio) As Boolean
        'cette fonction vérifie si l'encastrement du pieu est valide (enocastrement > 0.5m)
        Dim hEncastrement As Double
        Dim bEncastrement As Boolean

        bEncastrement = True

        'Vérification condition encastrement du pieu > 0.5m si pieu ancré dans une couche de GR
        hEncastrement = Sondage.Htotal
        For i As Integer = Sondage.Lithologie.Count To 1 Step -1
            hEncastrement = hEncastrement - Sondage.Lithologie(i - 1).hcouche
            ' Example with layers of 3, 4 and 5 m (Htotal 12): D 8.2 gives 1.2 m in the third
            ' layer, and D 6.0 gives 3.0 m in the second. D 7.3 gives 0.3 m and fails the check. A
            ' D beyond Htotal still counts entirely in the deepest layer.
            If D - hEncastrement > 0 Then
                _Hencastr = D - hEncastrement
                _Ancrage = Sondage.Lithologie(i - 1).Categorie
                Exit For
            End If
        Next
        ' When no layer matches (an empty list, or D of 0), _Hencastr and _Ancrage keep their
        ' previous values, so the result depends on an earlier call. On a new instance the result
        ' is False. Exactly 0.5 m passes.
        If _Hencastr < 0.5 Then  'pieu ancré < 0.5m
            bEncastrement = False
        End If

        Return bEncastrement
    End Function

    ''' <summary>
    ''' This uses the same walk as Verif_Encastrement_Pressio. Caracteristique_Sondage must run
    ''' first, because Htotal and hcouche are not saved. With both at 0, any positive D counts
    ''' entirely as embedment in the deepest layer.
    ''' </summary>
    Public Function Verif_Encastrement_Penetro(Sondage As clsSondagePenetrometrique) As Boolean
        'cette fonction vérifie si l'encastrement du pieu est valide (enocastrement > 0.5m)
        Dim hEncastrement As Double
        Dim bEncastrement As Boolean

        bEncastrement = True

        'Vérification condition encastrement du pieu > 0.5m si pieu ancré dans une couche de GR
        hEncastrement = Sondage.Htotal
        For i As Integer = Sondage.Lithologie.Count To 1 Step -1
            hEncastrement = hEncastrement - Sondage.Lithologie(i - 1).hcouche
            If D - hEncastrement > 0 Then
                _Hencastr = D - hEncastrement
                _Ancrage = Sondage.Lithologie(i - 1).Categorie
                Exit For
            End If
        Next
        If _Hencastr < 0.5 Then  'pieu ancré < 0.5m
            bEncastrement = False
        End If

        Return bEncastrement
    End Function

    ''' <summary>
    ''' This is the same invariant-culture check as in the other classes.
    ''' </summary>
    Private Function IsNumeric(ByVal Expression As Object) As Boolean
        Dim isNum As Boolean
        Dim retNum As Double

        isNum = Double.TryParse(Convert.ToString(Expression), Globalization.NumberStyles.Any, System.Globalization.NumberFormatInfo.InvariantInfo, retNum)
        Return isNum
    End Function

    ''' <summary>
    ''' The value is turned into text and parsed as True or False.
    ''' </summary>
    Private Function IsBoolean(ByVal Expression As Object) As Boolean
        Dim isBool As Boolean
        Dim retBool As Boolean

        isBool = Boolean.TryParse(Convert.ToString(Expression), retBool)
        Return isBool
    End Function

End Class
