<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectLanguage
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
        Me.Label_Langue = New System.Windows.Forms.Label()
        Me.ComboBox_Langue = New System.Windows.Forms.ComboBox()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label_Langue
        '
        Me.Label_Langue.AutoSize = True
        Me.Label_Langue.Location = New System.Drawing.Point(12, 15)
        Me.Label_Langue.Name = "Label_Langue"
        Me.Label_Langue.TabIndex = 0
        Me.Label_Langue.Text = "Langue (appliquée au prochain démarrage) :"
        '
        'ComboBox_Langue
        '
        Me.ComboBox_Langue.DisplayMember = "NativeName"
        Me.ComboBox_Langue.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Langue.Location = New System.Drawing.Point(12, 35)
        Me.ComboBox_Langue.Name = "ComboBox_Langue"
        Me.ComboBox_Langue.Size = New System.Drawing.Size(296, 21)
        Me.ComboBox_Langue.TabIndex = 1
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(112, 72)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(95, 27)
        Me.OK_Button.TabIndex = 2
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(213, 72)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(95, 27)
        Me.Cancel_Button.TabIndex = 3
        Me.Cancel_Button.Text = "Annuler"
        '
        'SelectLanguage
        '
        Me.AcceptButton = Me.OK_Button
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(320, 111)
        Me.Controls.Add(Me.Label_Langue)
        Me.Controls.Add(Me.ComboBox_Langue)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Cancel_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SelectLanguage"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "DRANERO-BrasaNix - Langue"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label_Langue As System.Windows.Forms.Label
    Friend WithEvents ComboBox_Langue As System.Windows.Forms.ComboBox
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
End Class
