Imports System.IO
''' <summary>
''' Démarrage du logiciel : culture, configuration, répertoires, puis la fenêtre principale.
''' </summary>
Module Demarrage

    <STAThread()>
    Public Sub Main()
        Initialisation()
        Application.EnableVisualStyles()
        ' L'instance par défaut, celle que les autres fenêtres montrent à nouveau en se fermant.
        Application.Run(frmMenu)
    End Sub

    ''' <summary>
    ''' Le point est le séparateur décimal : les zones de saisie changent ',' en '.' et les
    ''' lectures suivent la culture courante. La configuration vient du fichier ini du
    ''' répertoire courant s'il existe, sinon des valeurs par défaut, qui y sont alors écrites ;
    ''' les répertoires des données et des notes de calcul sont créés.
    ''' </summary>
    Public Sub Initialisation()
        Dim Culture As Globalization.CultureInfo = CType(Globalization.CultureInfo.GetCultureInfo("fr-FR").Clone(), Globalization.CultureInfo)
        Culture.NumberFormat.NumberDecimalSeparator = "."
        Threading.Thread.CurrentThread.CurrentCulture = Culture

        Dim FileCfg As String = Directory.GetCurrentDirectory().ToString & "\cfg_CalculetteJalreZa.ini"
        Dim Verif As Boolean = True
        If File.Exists(FileCfg) Then
            Lecture_fichier_Ini(FileCfg, Verif)
        Else
            Variables_generales()
            Ecriture_fichier_Cfg_Ini(FileCfg, Verif)
        End If
        Directory.CreateDirectory(Aff.msgData)
        Directory.CreateDirectory(Aff.msgResult)
    End Sub

End Module
