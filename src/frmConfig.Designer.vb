<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfig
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConfig))
        Me.BtnReinit = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.BtnSauvegarde = New System.Windows.Forms.Button()
        Me.BtnQuit = New System.Windows.Forms.Button()
        Me.BtnOK = New System.Windows.Forms.Button()
        Me.EP1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.TbEdit = New System.Windows.Forms.TabPage()
        Me.RbtnWordPad = New System.Windows.Forms.RadioButton()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.RbtnWord = New System.Windows.Forms.RadioButton()
        Me.RbtnEditeurInterne = New System.Windows.Forms.RadioButton()
        Me.TbGeneral = New System.Windows.Forms.TabPage()
        Me.TxtChantier = New System.Windows.Forms.TextBox()
        Me.TxtRedacteur = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.LblRedacteur = New System.Windows.Forms.Label()
        Me.GbDonnees = New System.Windows.Forms.GroupBox()
        Me.BtnDataModif = New System.Windows.Forms.Button()
        Me.LblData = New System.Windows.Forms.Label()
        Me.RbtndataPerso = New System.Windows.Forms.RadioButton()
        Me.RbtnDatadefaut = New System.Windows.Forms.RadioButton()
        Me.GbResult = New System.Windows.Forms.GroupBox()
        Me.BtnResultModif = New System.Windows.Forms.Button()
        Me.LblResult = New System.Windows.Forms.Label()
        Me.RbtnResultPerso = New System.Windows.Forms.RadioButton()
        Me.RbtnResultDefaut = New System.Windows.Forms.RadioButton()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        CType(Me.EP1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TbEdit.SuspendLayout()
        Me.TbGeneral.SuspendLayout()
        Me.GbDonnees.SuspendLayout()
        Me.GbResult.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnReinit
        '
        Me.BtnReinit.Image = My.Resources.Resources.data
        Me.BtnReinit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnReinit.Location = New System.Drawing.Point(195, 441)
        Me.BtnReinit.Name = "BtnReinit"
        Me.BtnReinit.Size = New System.Drawing.Size(183, 23)
        Me.BtnReinit.TabIndex = 1
        Me.BtnReinit.Text = "Configuration par défaut"
        Me.ToolTip1.SetToolTip(Me.BtnReinit, "Attention !!!!  En cliquant sur ce bouton vous rétablissez les valeurs par défaut." &
        "")
        Me.BtnReinit.UseVisualStyleBackColor = True
        '
        'BtnSauvegarde
        '
        Me.BtnSauvegarde.Image = My.Resources.Resources.cd
        Me.BtnSauvegarde.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnSauvegarde.Location = New System.Drawing.Point(12, 439)
        Me.BtnSauvegarde.Name = "BtnSauvegarde"
        Me.BtnSauvegarde.Size = New System.Drawing.Size(110, 25)
        Me.BtnSauvegarde.TabIndex = 216
        Me.BtnSauvegarde.Text = "Sauvegarder"
        Me.ToolTip1.SetToolTip(Me.BtnSauvegarde, "Sauvegarder les données dans le fichier ""cfg_CalculetteJalreZa.ini""")
        Me.BtnSauvegarde.UseVisualStyleBackColor = True
        '
        'BtnQuit
        '
        Me.BtnQuit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnQuit.Location = New System.Drawing.Point(815, 439)
        Me.BtnQuit.Name = "BtnQuit"
        Me.BtnQuit.Size = New System.Drawing.Size(75, 25)
        Me.BtnQuit.TabIndex = 218
        Me.BtnQuit.Text = "Quitter"
        Me.ToolTip1.SetToolTip(Me.BtnQuit, "Quitter le formulaire")
        Me.BtnQuit.UseVisualStyleBackColor = True
        '
        'BtnOK
        '
        Me.BtnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.BtnOK.Image = My.Resources.Resources.croixVerte17x17
        Me.BtnOK.Location = New System.Drawing.Point(717, 439)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(85, 24)
        Me.BtnOK.TabIndex = 219
        Me.BtnOK.Text = "   OK"
        Me.BtnOK.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.BtnOK, "Pour quitter le formulaire en conservant les valeurs renseignées")
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'EP1
        '
        Me.EP1.ContainerControl = Me
        '
        'TbEdit
        '
        Me.TbEdit.Controls.Add(Me.RbtnWordPad)
        Me.TbEdit.Controls.Add(Me.Label13)
        Me.TbEdit.Controls.Add(Me.RbtnWord)
        Me.TbEdit.Controls.Add(Me.RbtnEditeurInterne)
        Me.TbEdit.Location = New System.Drawing.Point(4, 22)
        Me.TbEdit.Name = "TbEdit"
        Me.TbEdit.Size = New System.Drawing.Size(870, 386)
        Me.TbEdit.TabIndex = 4
        Me.TbEdit.Text = "Editeur"
        Me.TbEdit.UseVisualStyleBackColor = True
        '
        'RbtnWordPad
        '
        Me.RbtnWordPad.AutoSize = True
        Me.RbtnWordPad.Location = New System.Drawing.Point(22, 126)
        Me.RbtnWordPad.Name = "RbtnWordPad"
        Me.RbtnWordPad.Size = New System.Drawing.Size(233, 17)
        Me.RbtnWordPad.TabIndex = 37
        Me.RbtnWordPad.Text = "WordPad - implanté de base avec Windows"
        Me.RbtnWordPad.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(19, 32)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(362, 15)
        Me.Label13.TabIndex = 36
        Me.Label13.Text = "Choix de l'éditeur pour l'affichage de la note de calcul :"
        '
        'RbtnWord
        '
        Me.RbtnWord.AutoSize = True
        Me.RbtnWord.Location = New System.Drawing.Point(22, 173)
        Me.RbtnWord.Name = "RbtnWord"
        Me.RbtnWord.Size = New System.Drawing.Size(215, 17)
        Me.RbtnWord.TabIndex = 35
        Me.RbtnWord.Text = "Word de Microsoft - Version quelconque"
        Me.RbtnWord.UseVisualStyleBackColor = True
        '
        'RbtnEditeurInterne
        '
        Me.RbtnEditeurInterne.AutoSize = True
        Me.RbtnEditeurInterne.Checked = True
        Me.RbtnEditeurInterne.Location = New System.Drawing.Point(22, 84)
        Me.RbtnEditeurInterne.Name = "RbtnEditeurInterne"
        Me.RbtnEditeurInterne.Size = New System.Drawing.Size(143, 17)
        Me.RbtnEditeurInterne.TabIndex = 34
        Me.RbtnEditeurInterne.TabStop = True
        Me.RbtnEditeurInterne.Text = "Editeur interne au logiciel"
        Me.RbtnEditeurInterne.UseVisualStyleBackColor = True
        '
        'TbGeneral
        '
        Me.TbGeneral.Controls.Add(Me.TxtChantier)
        Me.TbGeneral.Controls.Add(Me.TxtRedacteur)
        Me.TbGeneral.Controls.Add(Me.Label22)
        Me.TbGeneral.Controls.Add(Me.LblRedacteur)
        Me.TbGeneral.Controls.Add(Me.GbDonnees)
        Me.TbGeneral.Controls.Add(Me.GbResult)
        Me.TbGeneral.Location = New System.Drawing.Point(4, 22)
        Me.TbGeneral.Name = "TbGeneral"
        Me.TbGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.TbGeneral.Size = New System.Drawing.Size(870, 386)
        Me.TbGeneral.TabIndex = 1
        Me.TbGeneral.Text = "Général"
        Me.TbGeneral.UseVisualStyleBackColor = True
        '
        'TxtChantier
        '
        Me.TxtChantier.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TxtChantier.Location = New System.Drawing.Point(26, 340)
        Me.TxtChantier.Name = "TxtChantier"
        Me.TxtChantier.Size = New System.Drawing.Size(510, 20)
        Me.TxtChantier.TabIndex = 33
        '
        'TxtRedacteur
        '
        Me.TxtRedacteur.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TxtRedacteur.Location = New System.Drawing.Point(26, 281)
        Me.TxtRedacteur.Name = "TxtRedacteur"
        Me.TxtRedacteur.Size = New System.Drawing.Size(510, 20)
        Me.TxtRedacteur.TabIndex = 32
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(23, 322)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(62, 13)
        Me.Label22.TabIndex = 31
        Me.Label22.Text = "Chantier :"
        '
        'LblRedacteur
        '
        Me.LblRedacteur.AutoSize = True
        Me.LblRedacteur.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblRedacteur.Location = New System.Drawing.Point(23, 265)
        Me.LblRedacteur.Name = "LblRedacteur"
        Me.LblRedacteur.Size = New System.Drawing.Size(74, 13)
        Me.LblRedacteur.TabIndex = 30
        Me.LblRedacteur.Text = "Rédacteur :"
        '
        'GbDonnees
        '
        Me.GbDonnees.Controls.Add(Me.BtnDataModif)
        Me.GbDonnees.Controls.Add(Me.LblData)
        Me.GbDonnees.Controls.Add(Me.RbtndataPerso)
        Me.GbDonnees.Controls.Add(Me.RbtnDatadefaut)
        Me.GbDonnees.Location = New System.Drawing.Point(26, 140)
        Me.GbDonnees.Name = "GbDonnees"
        Me.GbDonnees.Size = New System.Drawing.Size(516, 100)
        Me.GbDonnees.TabIndex = 24
        Me.GbDonnees.TabStop = False
        Me.GbDonnees.Text = "Répertoire de sauvegarde des fichiers de données:"
        '
        'BtnDataModif
        '
        Me.BtnDataModif.Location = New System.Drawing.Point(179, 42)
        Me.BtnDataModif.Name = "BtnDataModif"
        Me.BtnDataModif.Size = New System.Drawing.Size(75, 23)
        Me.BtnDataModif.TabIndex = 12
        Me.BtnDataModif.Text = "Modifier"
        Me.BtnDataModif.UseVisualStyleBackColor = True
        '
        'LblData
        '
        Me.LblData.BackColor = System.Drawing.Color.WhiteSmoke
        Me.LblData.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblData.Location = New System.Drawing.Point(6, 72)
        Me.LblData.Name = "LblData"
        Me.LblData.Size = New System.Drawing.Size(504, 20)
        Me.LblData.TabIndex = 11
        Me.LblData.Text = "C:\users\documents\"
        '
        'RbtndataPerso
        '
        Me.RbtndataPerso.AutoSize = True
        Me.RbtndataPerso.Location = New System.Drawing.Point(6, 45)
        Me.RbtndataPerso.Name = "RbtndataPerso"
        Me.RbtndataPerso.Size = New System.Drawing.Size(136, 17)
        Me.RbtndataPerso.TabIndex = 1
        Me.RbtndataPerso.TabStop = True
        Me.RbtndataPerso.Text = "Répertoire personnalisé"
        Me.RbtndataPerso.UseVisualStyleBackColor = True
        '
        'RbtnDatadefaut
        '
        Me.RbtnDatadefaut.AutoSize = True
        Me.RbtnDatadefaut.Location = New System.Drawing.Point(6, 19)
        Me.RbtnDatadefaut.Name = "RbtnDatadefaut"
        Me.RbtnDatadefaut.Size = New System.Drawing.Size(233, 17)
        Me.RbtnDatadefaut.TabIndex = 0
        Me.RbtnDatadefaut.TabStop = True
        Me.RbtnDatadefaut.Text = "Répertoire par défaut - Répertoire du logiciel"
        Me.RbtnDatadefaut.UseVisualStyleBackColor = True
        '
        'GbResult
        '
        Me.GbResult.Controls.Add(Me.BtnResultModif)
        Me.GbResult.Controls.Add(Me.LblResult)
        Me.GbResult.Controls.Add(Me.RbtnResultPerso)
        Me.GbResult.Controls.Add(Me.RbtnResultDefaut)
        Me.GbResult.Location = New System.Drawing.Point(26, 20)
        Me.GbResult.Name = "GbResult"
        Me.GbResult.Size = New System.Drawing.Size(516, 100)
        Me.GbResult.TabIndex = 23
        Me.GbResult.TabStop = False
        Me.GbResult.Text = "Répertoire de sauvegarde des notes de calcul:"
        '
        'BtnResultModif
        '
        Me.BtnResultModif.Location = New System.Drawing.Point(179, 42)
        Me.BtnResultModif.Name = "BtnResultModif"
        Me.BtnResultModif.Size = New System.Drawing.Size(75, 23)
        Me.BtnResultModif.TabIndex = 12
        Me.BtnResultModif.Text = "Modifier"
        Me.BtnResultModif.UseVisualStyleBackColor = True
        '
        'LblResult
        '
        Me.LblResult.BackColor = System.Drawing.Color.WhiteSmoke
        Me.LblResult.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblResult.Location = New System.Drawing.Point(6, 72)
        Me.LblResult.Name = "LblResult"
        Me.LblResult.Size = New System.Drawing.Size(504, 20)
        Me.LblResult.TabIndex = 11
        Me.LblResult.Text = "C:\users\documents\"
        '
        'RbtnResultPerso
        '
        Me.RbtnResultPerso.AutoSize = True
        Me.RbtnResultPerso.Location = New System.Drawing.Point(6, 45)
        Me.RbtnResultPerso.Name = "RbtnResultPerso"
        Me.RbtnResultPerso.Size = New System.Drawing.Size(136, 17)
        Me.RbtnResultPerso.TabIndex = 1
        Me.RbtnResultPerso.TabStop = True
        Me.RbtnResultPerso.Text = "Répertoire personnalisé"
        Me.RbtnResultPerso.UseVisualStyleBackColor = True
        '
        'RbtnResultDefaut
        '
        Me.RbtnResultDefaut.AutoSize = True
        Me.RbtnResultDefaut.Location = New System.Drawing.Point(6, 19)
        Me.RbtnResultDefaut.Name = "RbtnResultDefaut"
        Me.RbtnResultDefaut.Size = New System.Drawing.Size(233, 17)
        Me.RbtnResultDefaut.TabIndex = 0
        Me.RbtnResultDefaut.TabStop = True
        Me.RbtnResultDefaut.Text = "Répertoire par défaut - Répertoire du logiciel"
        Me.RbtnResultDefaut.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TbGeneral)
        Me.TabControl1.Controls.Add(Me.TbEdit)
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(878, 412)
        Me.TabControl1.TabIndex = 0
        '
        'frmConfig
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtnQuit
        Me.ClientSize = New System.Drawing.Size(902, 474)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.BtnQuit)
        Me.Controls.Add(Me.BtnSauvegarde)
        Me.Controls.Add(Me.BtnReinit)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmConfig"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Configuration du logiciel"
        CType(Me.EP1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TbEdit.ResumeLayout(False)
        Me.TbEdit.PerformLayout()
        Me.TbGeneral.ResumeLayout(False)
        Me.TbGeneral.PerformLayout()
        Me.GbDonnees.ResumeLayout(False)
        Me.GbDonnees.PerformLayout()
        Me.GbResult.ResumeLayout(False)
        Me.GbResult.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents BtnReinit As Button
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents EP1 As ErrorProvider
    Friend WithEvents BtnSauvegarde As Button
    Friend WithEvents FolderBrowserDialog1 As FolderBrowserDialog
    Friend WithEvents BtnQuit As Button
    Friend WithEvents BtnOK As Button
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TbGeneral As TabPage
    Friend WithEvents TxtChantier As TextBox
    Friend WithEvents TxtRedacteur As TextBox
    Friend WithEvents Label22 As Label
    Friend WithEvents LblRedacteur As Label
    Friend WithEvents GbDonnees As GroupBox
    Friend WithEvents BtnDataModif As Button
    Friend WithEvents LblData As Label
    Friend WithEvents RbtndataPerso As RadioButton
    Friend WithEvents RbtnDatadefaut As RadioButton
    Friend WithEvents GbResult As GroupBox
    Friend WithEvents BtnResultModif As Button
    Friend WithEvents LblResult As Label
    Friend WithEvents RbtnResultPerso As RadioButton
    Friend WithEvents RbtnResultDefaut As RadioButton
    Friend WithEvents TbEdit As TabPage
    Friend WithEvents RbtnWordPad As RadioButton
    Friend WithEvents Label13 As Label
    Friend WithEvents RbtnWord As RadioButton
    Friend WithEvents RbtnEditeurInterne As RadioButton
End Class
