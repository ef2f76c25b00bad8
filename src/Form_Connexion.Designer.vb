<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Connexion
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
        Me.Label_Email = New System.Windows.Forms.Label()
        Me.TextBox_Email = New System.Windows.Forms.TextBox()
        Me.Label_Key = New System.Windows.Forms.Label()
        Me.TextBox_Key = New System.Windows.Forms.TextBox()
        Me.Button_Connexion = New System.Windows.Forms.Button()
        Me.Button_Annuler = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label_Email
        '
        Me.Label_Email.AutoSize = True
        Me.Label_Email.Location = New System.Drawing.Point(12, 15)
        Me.Label_Email.Name = "Label_Email"
        Me.Label_Email.TabIndex = 0
        Me.Label_Email.Text = "Adresse e-mail du compte :"
        '
        'TextBox_Email
        '
        Me.TextBox_Email.Location = New System.Drawing.Point(12, 33)
        Me.TextBox_Email.Name = "TextBox_Email"
        Me.TextBox_Email.Size = New System.Drawing.Size(396, 20)
        Me.TextBox_Email.TabIndex = 1
        '
        'Label_Key
        '
        Me.Label_Key.AutoSize = True
        Me.Label_Key.Location = New System.Drawing.Point(12, 65)
        Me.Label_Key.Name = "Label_Key"
        Me.Label_Key.TabIndex = 2
        Me.Label_Key.Text = "Clé de licence :"
        '
        'TextBox_Key
        '
        Me.TextBox_Key.Location = New System.Drawing.Point(12, 83)
        Me.TextBox_Key.Name = "TextBox_Key"
        Me.TextBox_Key.Size = New System.Drawing.Size(396, 20)
        Me.TextBox_Key.TabIndex = 3
        '
        'Button_Connexion
        '
        Me.Button_Connexion.Location = New System.Drawing.Point(212, 125)
        Me.Button_Connexion.Name = "Button_Connexion"
        Me.Button_Connexion.Size = New System.Drawing.Size(95, 27)
        Me.Button_Connexion.TabIndex = 4
        Me.Button_Connexion.Text = "Se connecter"
        '
        'Button_Annuler
        '
        Me.Button_Annuler.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button_Annuler.Location = New System.Drawing.Point(313, 125)
        Me.Button_Annuler.Name = "Button_Annuler"
        Me.Button_Annuler.Size = New System.Drawing.Size(95, 27)
        Me.Button_Annuler.TabIndex = 5
        Me.Button_Annuler.Text = "Annuler"
        '
        'Form_Connexion
        '
        Me.AcceptButton = Me.Button_Connexion
        Me.CancelButton = Me.Button_Annuler
        Me.ClientSize = New System.Drawing.Size(420, 164)
        Me.Controls.Add(Me.Label_Email)
        Me.Controls.Add(Me.TextBox_Email)
        Me.Controls.Add(Me.Label_Key)
        Me.Controls.Add(Me.TextBox_Key)
        Me.Controls.Add(Me.Button_Connexion)
        Me.Controls.Add(Me.Button_Annuler)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_Connexion"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "DRANERO-BrasaNix - Connexion"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label_Email As System.Windows.Forms.Label
    Friend WithEvents TextBox_Email As System.Windows.Forms.TextBox
    Friend WithEvents Label_Key As System.Windows.Forms.Label
    Friend WithEvents TextBox_Key As System.Windows.Forms.TextBox
    Friend WithEvents Button_Connexion As System.Windows.Forms.Button
    Friend WithEvents Button_Annuler As System.Windows.Forms.Button
End Class
