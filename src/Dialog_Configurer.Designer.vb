<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Dialog_Configurer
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label_Nom_societe = New System.Windows.Forms.Label()
        Me.TextBox_Nom_societe = New System.Windows.Forms.TextBox()
        Me.Label_Adresse = New System.Windows.Forms.Label()
        Me.TextBox_Adresse = New System.Windows.Forms.TextBox()
        Me.Label_Ville = New System.Windows.Forms.Label()
        Me.TextBox_Ville = New System.Windows.Forms.TextBox()
        Me.Label_Contact = New System.Windows.Forms.Label()
        Me.TextBox_Contact = New System.Windows.Forms.TextBox()
        Me.Label_Logo = New System.Windows.Forms.Label()
        Me.TextBox_Logo = New System.Windows.Forms.TextBox()
        Me.Button_Logo = New System.Windows.Forms.Button()
        Me.Label_Email = New System.Windows.Forms.Label()
        Me.TextBox_Email = New System.Windows.Forms.TextBox()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.OpenFileDialog_Logo = New System.Windows.Forms.OpenFileDialog()
        Me.SuspendLayout()
        '
        'Label_Nom_societe
        '
        Me.Label_Nom_societe.AutoSize = True
        Me.Label_Nom_societe.Location = New System.Drawing.Point(12, 18)
        Me.Label_Nom_societe.Name = "Label_Nom_societe"
        Me.Label_Nom_societe.TabIndex = 0
        Me.Label_Nom_societe.Text = "Nom de votre société :"
        '
        'TextBox_Nom_societe
        '
        Me.TextBox_Nom_societe.Location = New System.Drawing.Point(170, 15)
        Me.TextBox_Nom_societe.Name = "TextBox_Nom_societe"
        Me.TextBox_Nom_societe.Size = New System.Drawing.Size(300, 20)
        Me.TextBox_Nom_societe.TabIndex = 1
        '
        'Label_Adresse
        '
        Me.Label_Adresse.AutoSize = True
        Me.Label_Adresse.Location = New System.Drawing.Point(12, 48)
        Me.Label_Adresse.Name = "Label_Adresse"
        Me.Label_Adresse.TabIndex = 2
        Me.Label_Adresse.Text = "Adresse :"
        '
        'TextBox_Adresse
        '
        Me.TextBox_Adresse.Location = New System.Drawing.Point(170, 45)
        Me.TextBox_Adresse.Name = "TextBox_Adresse"
        Me.TextBox_Adresse.Size = New System.Drawing.Size(300, 20)
        Me.TextBox_Adresse.TabIndex = 3
        '
        'Label_Ville
        '
        Me.Label_Ville.AutoSize = True
        Me.Label_Ville.Location = New System.Drawing.Point(12, 78)
        Me.Label_Ville.Name = "Label_Ville"
        Me.Label_Ville.TabIndex = 4
        Me.Label_Ville.Text = "Code postal et ville :"
        '
        'TextBox_Ville
        '
        Me.TextBox_Ville.Location = New System.Drawing.Point(170, 75)
        Me.TextBox_Ville.Name = "TextBox_Ville"
        Me.TextBox_Ville.Size = New System.Drawing.Size(300, 20)
        Me.TextBox_Ville.TabIndex = 5
        '
        'Label_Contact
        '
        Me.Label_Contact.AutoSize = True
        Me.Label_Contact.Location = New System.Drawing.Point(12, 108)
        Me.Label_Contact.Name = "Label_Contact"
        Me.Label_Contact.TabIndex = 6
        Me.Label_Contact.Text = "Contact :"
        '
        'TextBox_Contact
        '
        Me.TextBox_Contact.Location = New System.Drawing.Point(170, 105)
        Me.TextBox_Contact.Name = "TextBox_Contact"
        Me.TextBox_Contact.Size = New System.Drawing.Size(300, 20)
        Me.TextBox_Contact.TabIndex = 7
        '
        'Label_Logo
        '
        Me.Label_Logo.AutoSize = True
        Me.Label_Logo.Location = New System.Drawing.Point(12, 138)
        Me.Label_Logo.Name = "Label_Logo"
        Me.Label_Logo.TabIndex = 8
        Me.Label_Logo.Text = "Logo (fichier image) :"
        '
        'TextBox_Logo
        '
        Me.TextBox_Logo.Location = New System.Drawing.Point(170, 135)
        Me.TextBox_Logo.Name = "TextBox_Logo"
        Me.TextBox_Logo.Size = New System.Drawing.Size(270, 20)
        Me.TextBox_Logo.TabIndex = 9
        '
        'Button_Logo
        '
        Me.Button_Logo.Location = New System.Drawing.Point(442, 134)
        Me.Button_Logo.Name = "Button_Logo"
        Me.Button_Logo.Size = New System.Drawing.Size(28, 22)
        Me.Button_Logo.TabIndex = 10
        Me.Button_Logo.Text = "..."
        '
        'Label_Email
        '
        Me.Label_Email.AutoSize = True
        Me.Label_Email.Location = New System.Drawing.Point(12, 168)
        Me.Label_Email.Name = "Label_Email"
        Me.Label_Email.TabIndex = 11
        Me.Label_Email.Text = "Adresse e-mail du compte :"
        '
        'TextBox_Email
        '
        Me.TextBox_Email.Location = New System.Drawing.Point(170, 165)
        Me.TextBox_Email.Name = "TextBox_Email"
        Me.TextBox_Email.Size = New System.Drawing.Size(300, 20)
        Me.TextBox_Email.TabIndex = 12
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(274, 207)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(95, 27)
        Me.OK_Button.TabIndex = 13
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(375, 207)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(95, 27)
        Me.Cancel_Button.TabIndex = 14
        Me.Cancel_Button.Text = "Annuler"
        '
        'OpenFileDialog_Logo
        '
        Me.OpenFileDialog_Logo.Filter = "Images|*.bmp;*.jpg;*.jpeg;*.png;*.gif|Tous les fichiers|*.*"
        Me.OpenFileDialog_Logo.Title = "Logo de la société"
        '
        'Dialog_Configurer
        '
        Me.AcceptButton = Me.OK_Button
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(482, 246)
        Me.Controls.Add(Me.Label_Nom_societe)
        Me.Controls.Add(Me.TextBox_Nom_societe)
        Me.Controls.Add(Me.Label_Adresse)
        Me.Controls.Add(Me.TextBox_Adresse)
        Me.Controls.Add(Me.Label_Ville)
        Me.Controls.Add(Me.TextBox_Ville)
        Me.Controls.Add(Me.Label_Contact)
        Me.Controls.Add(Me.TextBox_Contact)
        Me.Controls.Add(Me.Label_Logo)
        Me.Controls.Add(Me.TextBox_Logo)
        Me.Controls.Add(Me.Button_Logo)
        Me.Controls.Add(Me.Label_Email)
        Me.Controls.Add(Me.TextBox_Email)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Cancel_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Dialog_Configurer"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "DRANERO-BrasaNix - Configuration"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label_Nom_societe As System.Windows.Forms.Label
    Friend WithEvents TextBox_Nom_societe As System.Windows.Forms.TextBox
    Friend WithEvents Label_Adresse As System.Windows.Forms.Label
    Friend WithEvents TextBox_Adresse As System.Windows.Forms.TextBox
    Friend WithEvents Label_Ville As System.Windows.Forms.Label
    Friend WithEvents TextBox_Ville As System.Windows.Forms.TextBox
    Friend WithEvents Label_Contact As System.Windows.Forms.Label
    Friend WithEvents TextBox_Contact As System.Windows.Forms.TextBox
    Friend WithEvents Label_Logo As System.Windows.Forms.Label
    Friend WithEvents TextBox_Logo As System.Windows.Forms.TextBox
    Friend WithEvents Button_Logo As System.Windows.Forms.Button
    Friend WithEvents Label_Email As System.Windows.Forms.Label
    Friend WithEvents TextBox_Email As System.Windows.Forms.TextBox
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog_Logo As System.Windows.Forms.OpenFileDialog
End Class
