''' <summary>
''' The configuration asked on first use: the company data written into the title blocks of new
''' schematics, its logo, and the account's e-mail used at the login. OK stores them in the
''' settings file (section SOCIETE).
''' </summary>
Public Class Dialog_Configurer

    ''' <summary>
    ''' Load reads each box from the same SOCIETE key that OK_Button_Click writes, so reopening the
    ''' dialog shows the values last stored; a key renamed in one method must be renamed in the
    ''' other.
    ''' </summary>
    Private Sub Dialog_Configurer_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim My_Fichier_Ini As New Class_Fichier_Ini
        TextBox_Nom_societe.Text = My_Fichier_Ini.Function_Read_Valeur_Fichier_INI_XML("SOCIETE", "INFO-SOCIETE-NOM")
        TextBox_Adresse.Text = My_Fichier_Ini.Function_Read_Valeur_Fichier_INI_XML("SOCIETE", "INFO-SOCIETE-ADRESSE")
        TextBox_Ville.Text = My_Fichier_Ini.Function_Read_Valeur_Fichier_INI_XML("SOCIETE", "INFO-SOCIETE-VILLE")
        TextBox_Contact.Text = My_Fichier_Ini.Function_Read_Valeur_Fichier_INI_XML("SOCIETE", "INFO-SOCIETE-CONTACT")
        TextBox_Logo.Text = My_Fichier_Ini.Function_Read_Valeur_Fichier_INI_XML("SOCIETE", "INFO-LOGO")
        TextBox_Email.Text = My_Fichier_Ini.Function_Read_Valeur_Fichier_INI_XML("SOCIETE", "ACCOUNT-EMAIL")
    End Sub

    Private Sub Button_Logo_Click(sender As Object, e As EventArgs) Handles Button_Logo.Click
        ' Only a confirmed choice replaces the logo path; cancelling the file dialog keeps the
        ' text already there.
        If OpenFileDialog_Logo.ShowDialog() = DialogResult.OK Then TextBox_Logo.Text = OpenFileDialog_Logo.FileName
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        Dim My_Fichier_Ini As New Class_Fichier_Ini
        ' Each box goes back under the key Load read it from; the ACCOUNT-EMAIL value written here
        ' is the e-mail Form_Connexion shows at login.
        My_Fichier_Ini.Function_Write_Valeur_Fichier_INI_XML("SOCIETE", "INFO-SOCIETE-NOM", TextBox_Nom_societe.Text)
        My_Fichier_Ini.Function_Write_Valeur_Fichier_INI_XML("SOCIETE", "INFO-SOCIETE-ADRESSE", TextBox_Adresse.Text)
        My_Fichier_Ini.Function_Write_Valeur_Fichier_INI_XML("SOCIETE", "INFO-SOCIETE-VILLE", TextBox_Ville.Text)
        My_Fichier_Ini.Function_Write_Valeur_Fichier_INI_XML("SOCIETE", "INFO-SOCIETE-CONTACT", TextBox_Contact.Text)
        My_Fichier_Ini.Function_Write_Valeur_Fichier_INI_XML("SOCIETE", "INFO-LOGO", TextBox_Logo.Text)
        My_Fichier_Ini.Function_Write_Valeur_Fichier_INI_XML("SOCIETE", "ACCOUNT-EMAIL", TextBox_Email.Text)
        ' Set only after every value is written, so the caller sees OK only once the settings file
        ' holds all six.
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
