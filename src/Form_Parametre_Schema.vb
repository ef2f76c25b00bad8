Public Class Form_Parametre_Schema
    Inherits Form

    Friend WithEvents RadioButton_Autre_model As New RadioButton
    Friend WithEvents DataGridView_Cartouche As New DataGridView
    Friend WithEvents TextBox_My_Bloc_Cable As New TextBox
    Friend WithEvents TextBox_My_Att_Repere As New TextBox
    Friend WithEvents TextBox_My_Att_Description_1 As New TextBox
    Friend WithEvents TextBox_My_Att_Description_2 As New TextBox
    Friend WithEvents TextBox_My_Att_Description_3 As New TextBox
    Friend WithEvents TextBox_My_Att_Reference_1 As New TextBox
    Friend WithEvents TextBox_My_Att_Reference_2 As New TextBox
    Friend WithEvents TextBox_My_Att_Reference_3 As New TextBox
    Friend WithEvents TextBox_My_Att_Type_cable As New TextBox
    Friend WithEvents TextBox_My_Att_Cable As New TextBox
    Friend WithEvents TextBox_My_Att_Long As New TextBox
    Friend WithEvents TextBox_My_Att_Puiss As New TextBox
    Friend WithEvents TextBox_My_Att_Prot As New TextBox
    Friend WithEvents TextBox_My_Att_Calibre As New TextBox
    Friend WithEvents TextBox_My_Att_Commentaire_1 As New TextBox
    Friend WithEvents TextBox_My_Att_Commentaire_2 As New TextBox
    Friend WithEvents TextBox_My_Att_Commentaire_3 As New TextBox
    Friend WithEvents TextBox_Nom_folio_client As New TextBox
    Friend WithEvents CheckBox_Separer_borne_par_mise_a_la_linge As New CheckBox
    Friend WithEvents CheckBox_Supprimer_espace_borne As New CheckBox
    Friend WithEvents CheckBox_PDG_Portrait As New CheckBox
    Friend WithEvents NumericUpDown_debut_Reperage As New NumericUpDown
    Friend WithEvents NumericUpDown_Position_Y_JDB As New NumericUpDown
    Friend WithEvents NumericUpDown_Pourcentage_Fenetres As New NumericUpDown

    Public Sub Intialiser_informations()
        Throw New NotImplementedException()
    End Sub
End Class
