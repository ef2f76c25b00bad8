''' <summary>
''' The login shown at each start: the account's e-mail and its licence key, checked by the
''' editor's server through Class_Validation. OK only for a licence the server grants; Annuler
''' closes it, and with it the program.
''' </summary>
Public Class Form_Connexion

    Private Bool_Key_USB As Boolean = False

    Private Sub Form_Connexion_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim My_Fichier_Ini As New Class_Fichier_Ini
        Dim My_Validation As New Class_Validation
        TextBox_Email.Text = My_Fichier_Ini.Function_Read_Valeur_Fichier_INI_XML("SOCIETE", "ACCOUNT-EMAIL")
        ' A USB key gives the key number itself; otherwise the user types the key.
        Bool_Key_USB = My_Validation.Bool_Key_USB()
        If Bool_Key_USB = True Then
            TextBox_Key.Text = My_Validation.Function_Str_Numero_Logiciel()
            TextBox_Key.ReadOnly = True
        End If
    End Sub

    Private Sub Button_Connexion_Click(sender As Object, e As EventArgs) Handles Button_Connexion.Click
        Dim My_Validation As New Class_Validation
        Select Case My_Validation.Verification_Logiciel(TextBox_Email.Text, TextBox_Key.Text)
            Case Class_Validation.Etat_Licence.Key_Valide
                ' The main form reads the account's e-mail from the settings file after the login.
                Dim My_Fichier_Ini As New Class_Fichier_Ini
                My_Fichier_Ini.Function_Write_Valeur_Fichier_INI_XML("SOCIETE", "ACCOUNT-EMAIL", TextBox_Email.Text)
                ' With a USB key the main form re-checks the licence from time to time (Timer_USB).
                If Bool_Key_USB = True Then Form_Schema_Elec.bool_KEY_USB = True
                Me.DialogResult = DialogResult.OK
            Case Class_Validation.Etat_Licence.Erreur_Connexion
                MsgBox("Le serveur de licences est injoignable. Vérifiez votre connexion puis réessayez.", MsgBoxStyle.Exclamation, "DRANERO-BrasaNix - Connexion")
            Case Else
                MsgBox("Licence refusée pour ce compte et cette clé.", MsgBoxStyle.Critical, "DRANERO-BrasaNix - Connexion")
        End Select
    End Sub

End Class
