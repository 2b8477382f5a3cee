' Writes the RTF report section for pile bearing capacity from pressuremeter tests, then adds
' group-effect and settlement sections when the flags in General.Pieux ask for them, and ends with
' a numbered warnings section. The counter i starts at 2 and is passed to each helper call, and
' the warnings heading is numbered from its value afterwards.
Imports System.Reflection
Imports Editeur
Imports To_Rtf

Partial Module CalculJalreZa

    Public Sub Calcul_Pieu_Portance_ModeleTerrain_Pressiometrique(ByRef rtf As RtfAnsiTextWriter, ByRef Verif As Boolean)
        Dim Rb As Double, ple As Double, Rs As Double, Def As Double, i As Integer

        ' ************************************
        ' *        DETERMINATION PORTANCE    *
        ' ************************************
        i = 2
        ' Rb, Rs, ple and Def start at zero here and go through this call before the group-effect
        ' steps reuse them.
        Call Pieu_Portance_EssaisPressiometriques(Rb, Rs, ple, Def, i, rtf, Verif)

        ' ***************************************
        ' *      PORTANCE DU MODELE DE TERRAIN  *
        ' ***************************************
        Dim Rbk As Double, Rsk As Double
        Call Portance_Modele_de_Terrain(i, 1, Rb, Rs, Rbk, Rsk, rtf)

        ' *******************************
        ' *       EFFET DE GROUPE       *
        ' *******************************
        If General.Pieux.EffetGroupe = True Then
            Call Effet_de_Groupe(i, Rbk, Rsk, rtf)

            '*** BLOC ***
            Call Effet_de_Groupe_Bloc(i, rtf, Def, ple, Nothing, Nothing)
        End If

        ' ************************
        ' *     TASSEMENT        *
        ' ************************
        If General.Pieux.Tassement = True Then Call Evaluation_tassement(i, rtf)

        ' *************************************
        ' *    AVERTISSEMENTS ET REFERENCES   *
        ' *************************************
        rtf.WriteStartGroup()
        rtf.NewParagraph()
        rtf.FontSize = 12
        rtf.Bold = True
        ' The heading number is one past i, so if i is still 2 it prints "3 - Avertissements".
        i = i + 1
        rtf.Underline = True
        rtf.WriteString(i.ToString("#") + " - Avertissements")
        rtf.Bold = False
        rtf.Underline = False
        ' Body text returns to size 9 after the bold, underlined 12-point heading.
        rtf.FontSize = 9
        rtf.NewLine()
        rtf.NewLine()
        If General.Aff.msg_Avertiss.Count > 0 Then
            ' i is reused as the loop index because its section number is no longer needed after
            ' the heading.
            For i = 0 To General.Aff.msg_Avertiss.Count - 1
                rtf.WriteString(General.Aff.msg_Avertiss.Item(i))
                rtf.NewLine()
            Next
        Else
            ' An empty warning list still gets a fixed sentence, so the section is never blank.
            rtf.WriteString("Aucun avertissement.")
            rtf.NewLine()
        End If
        ' Closing the group started above keeps these font changes from spreading into later text.
        rtf.WriteEndGroup()
    End Sub

End Module
