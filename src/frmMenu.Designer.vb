<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMenu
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
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.MnuPressioModeleTerrain = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuPressioPieuModele = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuPenetroModeleTerrain = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuPenetroPieuModele = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuConfiguration = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuQuitter = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuPressioModeleTerrain, Me.MnuPressioPieuModele, Me.MnuPenetroModeleTerrain, Me.MnuPenetroPieuModele, Me.MnuConfiguration, Me.MnuQuitter})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1100, 24)
        Me.MenuStrip1.TabIndex = 0
        '
        'MnuPressioModeleTerrain
        '
        Me.MnuPressioModeleTerrain.Name = "MnuPressioModeleTerrain"
        Me.MnuPressioModeleTerrain.Size = New System.Drawing.Size(200, 20)
        Me.MnuPressioModeleTerrain.Text = "Pressiomètre – Modèle de terrain"
        '
        'MnuPressioPieuModele
        '
        Me.MnuPressioPieuModele.Name = "MnuPressioPieuModele"
        Me.MnuPressioPieuModele.Size = New System.Drawing.Size(170, 20)
        Me.MnuPressioPieuModele.Text = "Pressiomètre – Pieu modèle"
        '
        'MnuPenetroModeleTerrain
        '
        Me.MnuPenetroModeleTerrain.Name = "MnuPenetroModeleTerrain"
        Me.MnuPenetroModeleTerrain.Size = New System.Drawing.Size(200, 20)
        Me.MnuPenetroModeleTerrain.Text = "Pénétromètre – Modèle de terrain"
        '
        'MnuPenetroPieuModele
        '
        Me.MnuPenetroPieuModele.Name = "MnuPenetroPieuModele"
        Me.MnuPenetroPieuModele.Size = New System.Drawing.Size(170, 20)
        Me.MnuPenetroPieuModele.Text = "Pénétromètre – Pieu modèle"
        '
        'MnuConfiguration
        '
        Me.MnuConfiguration.Name = "MnuConfiguration"
        Me.MnuConfiguration.Size = New System.Drawing.Size(93, 20)
        Me.MnuConfiguration.Text = "Configuration"
        '
        'MnuQuitter
        '
        Me.MnuQuitter.Name = "MnuQuitter"
        Me.MnuQuitter.Size = New System.Drawing.Size(56, 20)
        Me.MnuQuitter.Text = "Quitter"
        '
        'frmMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1100, 261)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmMenu"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Jalreza : portance des pieux selon la NF P94-262"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents MnuPressioModeleTerrain As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuPressioPieuModele As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuPenetroModeleTerrain As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuPenetroPieuModele As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuConfiguration As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuQuitter As System.Windows.Forms.ToolStripMenuItem
End Class
