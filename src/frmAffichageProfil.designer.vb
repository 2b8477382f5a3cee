<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAffichageProfil
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Pb1 = New System.Windows.Forms.PictureBox()
        Me.BtnAperçuAvantImpression = New System.Windows.Forms.Button()
        Me.BtnImprimer = New System.Windows.Forms.Button()
        CType(Me.Pb1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Pb1
        '
        Me.Pb1.BackColor = System.Drawing.Color.White
        Me.Pb1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Pb1.Location = New System.Drawing.Point(12, 12)
        Me.Pb1.Name = "Pb1"
        Me.Pb1.Size = New System.Drawing.Size(675, 900)
        Me.Pb1.TabIndex = 0
        Me.Pb1.TabStop = False
        '
        'BtnAperçuAvantImpression
        '
        Me.BtnAperçuAvantImpression.Location = New System.Drawing.Point(311, 918)
        Me.BtnAperçuAvantImpression.Name = "BtnAperçuAvantImpression"
        Me.BtnAperçuAvantImpression.Size = New System.Drawing.Size(155, 23)
        Me.BtnAperçuAvantImpression.TabIndex = 1
        Me.BtnAperçuAvantImpression.Text = "Aperçu avant impression"
        Me.BtnAperçuAvantImpression.UseVisualStyleBackColor = True
        '
        'BtnImprimer
        '
        Me.BtnImprimer.Location = New System.Drawing.Point(531, 918)
        Me.BtnImprimer.Name = "BtnImprimer"
        Me.BtnImprimer.Size = New System.Drawing.Size(155, 23)
        Me.BtnImprimer.TabIndex = 2
        Me.BtnImprimer.Text = "Imprimer"
        Me.BtnImprimer.UseVisualStyleBackColor = True
        '
        'frmAffichageProfil
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(698, 951)
        Me.Controls.Add(Me.BtnImprimer)
        Me.Controls.Add(Me.BtnAperçuAvantImpression)
        Me.Controls.Add(Me.Pb1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAffichageProfil"
        Me.Text = "frmAffichageProfil"
        CType(Me.Pb1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Pb1 As PictureBox
    Friend WithEvents BtnAperçuAvantImpression As Button
    Friend WithEvents BtnImprimer As Button
    Friend WithEvents PrintPreviewDialog1 As PrintPreviewDialog
End Class
