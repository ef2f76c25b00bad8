<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Licence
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
        Me.Label_Titre = New System.Windows.Forms.Label()
        Me.RichTextBox_Contrat = New System.Windows.Forms.RichTextBox()
        Me.Button_Accepter = New System.Windows.Forms.Button()
        Me.Button_Refuser = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label_Titre
        '
        Me.Label_Titre.AutoSize = True
        Me.Label_Titre.Location = New System.Drawing.Point(12, 12)
        Me.Label_Titre.Name = "Label_Titre"
        Me.Label_Titre.TabIndex = 0
        Me.Label_Titre.Text = "Lisez le contrat de licence ci-dessous avant la première utilisation du logiciel."
        '
        'RichTextBox_Contrat
        '
        Me.RichTextBox_Contrat.Location = New System.Drawing.Point(12, 35)
        Me.RichTextBox_Contrat.Name = "RichTextBox_Contrat"
        Me.RichTextBox_Contrat.ReadOnly = True
        Me.RichTextBox_Contrat.Size = New System.Drawing.Size(536, 300)
        Me.RichTextBox_Contrat.TabIndex = 1
        Me.RichTextBox_Contrat.Text = "CONTRAT DE LICENCE D'UTILISATION" & vbLf & vbLf &
            "1. Objet. Le présent contrat accorde à l'utilisateur un droit personnel et non exclusif d'utiliser le logiciel " &
            "DRANERO-BrasaNix, pour la durée de la licence attachée à son compte ou à sa clé." & vbLf & vbLf &
            "2. Licence. L'utilisation du logiciel est soumise à la vérification de la licence par le serveur de l'éditeur " &
            "à chaque démarrage. Sans licence accordée, le logiciel ne peut pas être utilisé." & vbLf & vbLf &
            "3. Restrictions. L'utilisateur s'interdit de copier, de modifier, de décompiler ou de céder le logiciel, " &
            "sauf dans les cas prévus par la loi." & vbLf & vbLf &
            "4. Données. Les schémas créés avec le logiciel appartiennent à l'utilisateur. Les avis que l'utilisateur " &
            "choisit d'envoyer sont transmis à l'éditeur avec l'adresse e-mail du compte." & vbLf & vbLf &
            "5. Responsabilité. Le logiciel est fourni en l'état. L'utilisateur vérifie les schémas qu'il produit ; " &
            "l'éditeur ne répond pas des dommages indirects liés à leur utilisation." & vbLf & vbLf &
            "En cliquant sur « J'accepte », vous acceptez les termes de ce contrat. " &
            "En cliquant sur « Je refuse », le logiciel se ferme."
        '
        'Button_Accepter
        '
        Me.Button_Accepter.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button_Accepter.Location = New System.Drawing.Point(352, 347)
        Me.Button_Accepter.Name = "Button_Accepter"
        Me.Button_Accepter.Size = New System.Drawing.Size(95, 27)
        Me.Button_Accepter.TabIndex = 2
        Me.Button_Accepter.Text = "J'accepte"
        '
        'Button_Refuser
        '
        Me.Button_Refuser.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button_Refuser.Location = New System.Drawing.Point(453, 347)
        Me.Button_Refuser.Name = "Button_Refuser"
        Me.Button_Refuser.Size = New System.Drawing.Size(95, 27)
        Me.Button_Refuser.TabIndex = 3
        Me.Button_Refuser.Text = "Je refuse"
        '
        'Form_Licence
        '
        Me.CancelButton = Me.Button_Refuser
        Me.ClientSize = New System.Drawing.Size(560, 386)
        Me.Controls.Add(Me.Label_Titre)
        Me.Controls.Add(Me.RichTextBox_Contrat)
        Me.Controls.Add(Me.Button_Accepter)
        Me.Controls.Add(Me.Button_Refuser)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_Licence"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "DRANERO-BrasaNix - Contrat de licence"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label_Titre As System.Windows.Forms.Label
    Friend WithEvents RichTextBox_Contrat As System.Windows.Forms.RichTextBox
    Friend WithEvents Button_Accepter As System.Windows.Forms.Button
    Friend WithEvents Button_Refuser As System.Windows.Forms.Button
End Class
