<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAide
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TxtAide = New System.Windows.Forms.TextBox()
        Me.BtnFermer = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'TxtAide
        '
        Me.TxtAide.Location = New System.Drawing.Point(12, 12)
        Me.TxtAide.Multiline = True
        Me.TxtAide.Name = "TxtAide"
        Me.TxtAide.ReadOnly = True
        Me.TxtAide.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtAide.Size = New System.Drawing.Size(460, 250)
        Me.TxtAide.TabIndex = 0
        '
        'BtnFermer
        '
        Me.BtnFermer.Location = New System.Drawing.Point(397, 270)
        Me.BtnFermer.Name = "BtnFermer"
        Me.BtnFermer.Size = New System.Drawing.Size(75, 23)
        Me.BtnFermer.TabIndex = 1
        Me.BtnFermer.Text = "Fermer"
        Me.BtnFermer.UseVisualStyleBackColor = True
        '
        'frmAide
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtnFermer
        Me.ClientSize = New System.Drawing.Size(484, 305)
        Me.Controls.Add(Me.BtnFermer)
        Me.Controls.Add(Me.TxtAide)
        Me.Name = "frmAide"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Aide"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TxtAide As System.Windows.Forms.TextBox
    Friend WithEvents BtnFermer As System.Windows.Forms.Button
End Class
