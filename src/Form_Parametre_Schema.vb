Imports System.Globalization

''' <summary>
''' The schematic settings. One instance lives as long as the main form (My_Form_Parametre) and
''' the other classes read their settings from its controls; it hides instead of closing. Other
''' instances, never shown, only lend their empty DataGridView_Cartouche as a scratch table, so
''' the constructor reads nothing. Each setting control names its key of the section
''' SHEMA-ELEC-PARAMETRES of the settings file in its Tag.
''' </summary>
Public Class Form_Parametre_Schema

    Private Const Str_Section As String = "SHEMA-ELEC-PARAMETRES"

    ''' <summary>Loads the stored settings into the controls; a check box or a number with no stored value keeps its own.</summary>
    Public Sub Intialiser_informations()
        Dim My_Fichier_Ini As New Class_Fichier_Ini
        For Each Controle As Control In Controles_Parametres(Me)
            Dim Str_Valeur As String = My_Fichier_Ini.Function_Read_Valeur_Fichier_INI_XML(Str_Section, Controle.Tag)
            If TypeOf Controle Is TextBox Then
                Controle.Text = Str_Valeur
            ElseIf Str_Valeur = "" Then
            ElseIf TypeOf Controle Is NumericUpDown Then
                DirectCast(Controle, NumericUpDown).Value = Decimal.Parse(Str_Valeur, CultureInfo.InvariantCulture)
            ElseIf TypeOf Controle Is CheckBox Then
                DirectCast(Controle, CheckBox).Checked = (Str_Valeur = "1")
            ElseIf TypeOf Controle Is RadioButton Then
                DirectCast(Controle, RadioButton).Checked = (Str_Valeur = "1")
            End If
        Next
        ' Only the other-model choice is stored; its partner is the standard model.
        RadioButton_Model_DRANERO.Checked = Not RadioButton_Autre_model.Checked
    End Sub

    Private Sub Enregistrer_informations()
        Dim My_Fichier_Ini As New Class_Fichier_Ini
        For Each Controle As Control In Controles_Parametres(Me)
            Dim Str_Valeur As String = Controle.Text
            If TypeOf Controle Is NumericUpDown Then
                Str_Valeur = DirectCast(Controle, NumericUpDown).Value.ToString(CultureInfo.InvariantCulture)
            ElseIf TypeOf Controle Is CheckBox Then
                Str_Valeur = If(DirectCast(Controle, CheckBox).Checked, "1", "0")
            ElseIf TypeOf Controle Is RadioButton Then
                Str_Valeur = If(DirectCast(Controle, RadioButton).Checked, "1", "0")
            End If
            My_Fichier_Ini.Function_Write_Valeur_Fichier_INI_XML(Str_Section, Controle.Tag, Str_Valeur)
        Next
    End Sub

    ''' <summary>The controls holding a setting: those whose Tag names a key.</summary>
    Private Function Controles_Parametres(Parent As Control) As List(Of Control)
        Dim Liste As New List(Of Control)
        For Each Controle As Control In Parent.Controls
            If TypeOf Controle.Tag Is String Then Liste.Add(Controle)
            Liste.AddRange(Controles_Parametres(Controle))
        Next
        Return Liste
    End Function

    Private Sub Form_Parametre_Schema_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Intialiser_informations()
    End Sub

    Private Sub Button_OK_Click(sender As Object, e As EventArgs) Handles Button_OK.Click
        Enregistrer_informations()
        Me.Hide()
    End Sub

    Private Sub Button_Annuler_Click(sender As Object, e As EventArgs) Handles Button_Annuler.Click
        Intialiser_informations()
        Me.Hide()
    End Sub

    Private Sub Form_Parametre_Schema_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The main form and the other classes keep reading this instance, so closing it only hides it.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Intialiser_informations()
            Me.Hide()
        End If
    End Sub

End Class
