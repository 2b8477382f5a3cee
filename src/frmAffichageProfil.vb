' Shows a profile drawing and sends it either straight to the printer or to a print preview, both
' through the one shared PrintDocument, pdoc. Either button ends up raising pdoc's PrintPage
' event, where the page is drawn in millimetres on a fixed portrait A4 sheet by
' Dessin_Litho_Pressio, so preview and paper get the same output.
Imports Semdev.General

Public Class frmAffichageProfil

    ''' <summary>
    ''' WithEvents lets pdoc_PrintPage handle this document's PrintPage event for both the preview
    ''' and the direct print.
    ''' </summary>
    Public WithEvents pdoc As New Printing.PrintDocument

#Region "Proprietes"

#End Region

    Private Sub frmAffichageProfil_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Places the form at screen point 100,10 in pixels each time it loads.
        Me.Location = New Point(100, 10)

    End Sub

    Private Sub BtnImprimer_Click(sender As Object, e As EventArgs) Handles BtnImprimer.Click
        Dim k = 1
        Try
            If k <> 1 Then Return
            ' Prints to the document's default printer without a dialog, raising PrintPage; any
            ' exception ends in the message below.
            pdoc.Print()
        Catch ex As Exception
            MessageBox.Show("Erreur lors de l'impression:" & Environment.NewLine & ex.Message & Environment.NewLine &
                             ex.StackTrace, "Impression ...",
                         MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)

        End Try
    End Sub

    Private Sub BtnAperçuAvantImpression_Click(sender As Object, e As EventArgs) Handles BtnAperçuAvantImpression.Click
        Dim ppi As PrintPreviewDialog
        Dim k = 1

        Try
            If k <> 1 Then Return
            ppi = New PrintPreviewDialog()
            ppi.Document = pdoc
            ' Portrait is set on the shared document itself, so it also stays in force for a later
            ' direct print.
            ppi.Document.DefaultPageSettings.Landscape = False
            ' The modal preview renders pdoc through PrintPage and is disposed once the user
            ' closes it.
            ppi.ShowDialog()
            ppi.Dispose()
        Catch ex As Exception
            MessageBox.Show("Erreur lors de la visualisation avant impression:" & Environment.NewLine & ex.Message & Environment.NewLine &
                            ex.StackTrace, "Impression ...",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)

        End Try
    End Sub

    Sub pdoc_PrintPage(sender As Object, e As Printing.PrintPageEventArgs) Handles pdoc.PrintPage
        Dim g As Graphics = e.Graphics
        ' Every coordinate passed on below is in millimetres, so 210 by 297 is the full A4
        ' portrait sheet.
        g.PageUnit = GraphicsUnit.Millimeter
        Dim Largeurfeuille As Integer
        Dim Hauteurfeuille As Integer

        pdoc.DefaultPageSettings.Landscape = False
        Hauteurfeuille = 297
        Largeurfeuille = 210
        ' e.HasMorePages is never set, so each print or preview yields a single page.
        Dessin_Litho_Pressio(g, 3, Largeurfeuille, Hauteurfeuille, True)
    End Sub

End Class
