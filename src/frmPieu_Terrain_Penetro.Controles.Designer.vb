<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmPieu_Terrain_Penetro
    Inherits System.Windows.Forms.Form

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents DataGridViewTextBoxColumn8 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn9 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewComboBoxColumn2 As DataGridViewComboBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As DataGridViewTextBoxColumn
    Friend WithEvents c22 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewComboBoxColumn1 As DataGridViewComboBoxColumn
    Friend WithEvents BtnHlpTassementModTerrain As Button
    Friend WithEvents ChkbTassementModTerrain As CheckBox
    Friend WithEvents BtnHlpTassementModPieuModele As Button
    Friend WithEvents ChkbTassementModPieuModele As CheckBox
    Friend WithEvents BtnHlpAbbat50 As Button
    Friend WithEvents BtnHlpEffetdeGroupe As Button
    Friend WithEvents TxtEffetGroupemy As TextBox
    Friend WithEvents TxtEffetGroupeny As TextBox
    Friend WithEvents TxtEffetGroupenx As TextBox
    Friend WithEvents TxtEffetGroupemx As TextBox
    Friend WithEvents lbldy As Label
    Friend WithEvents lbldx As Label
    Friend WithEvents lblny As Label
    Friend WithEvents lblnx As Label
    Friend WithEvents lblmy As Label
    Friend WithEvents lblmx As Label
    Friend WithEvents TxtEffetGroupedy As TextBox
    Friend WithEvents LblEffetGroupeligneYm As Label
    Friend WithEvents ChkbEffetGroupe1ligne As CheckBox
    Friend WithEvents BtnHlpVibrofoncage As Button
    Friend WithEvents ChkbVibrofoncage As CheckBox
    Friend WithEvents BtnHlpResistancePointe As Button
    Friend WithEvents ChkbResistancePointe As CheckBox
    Friend WithEvents BtnConfig As Button

    ''' <summary>
    ''' This field is plain Private and not WithEvents, so the designer neither creates nor disposes
    ''' it. It starts as Nothing rather than an empty string until code assigns it. Any read before
    ''' the report path is set must allow for Nothing.
    ''' </summary>
    Private Fichier_NotedeCalcul As String
End Class
