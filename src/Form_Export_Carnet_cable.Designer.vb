<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Export_Carnet_cable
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
        Me.components = New System.ComponentModel.Container()
        Me.Label_Repere = New System.Windows.Forms.Label()
        Me.ListView_Reperes = New System.Windows.Forms.ListView()
        Me.ImageList_exporter = New System.Windows.Forms.ImageList(Me.components)
        Me.Label_Bloc_Societe = New System.Windows.Forms.Label()
        Me.TextBox_Nom_bloc = New System.Windows.Forms.TextBox()
        Me.Button_Parcourir = New System.Windows.Forms.Button()
        Me.Label_Fichier_DWG = New System.Windows.Forms.Label()
        Me.Button_OK = New System.Windows.Forms.Button()
        Me.Button_Annuler = New System.Windows.Forms.Button()
        Me.OpenFileDialog_DWG = New System.Windows.Forms.OpenFileDialog()
        Me.SuspendLayout()
        '
        'Label_Repere
        '
        Me.Label_Repere.AutoSize = True
        Me.Label_Repere.Location = New System.Drawing.Point(12, 12)
        Me.Label_Repere.Name = "Label_Repere"
        Me.Label_Repere.Text = "Repère de câble placé pour chaque départ :"
        '
        'ImageList_exporter
        '
        ' One blank picture per cable-label block of the Repere_Cable model; each key is the
        ' block's name.
        Me.ImageList_exporter.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        Me.ImageList_exporter.ImageSize = New System.Drawing.Size(48, 48)
        Me.ImageList_exporter.Images.Add("REPERE_CABLE", New System.Drawing.Bitmap(48, 48))
        '
        'ListView_Reperes
        '
        Me.ListView_Reperes.HideSelection = False
        Me.ListView_Reperes.LargeImageList = Me.ImageList_exporter
        Me.ListView_Reperes.Location = New System.Drawing.Point(12, 32)
        Me.ListView_Reperes.MultiSelect = False
        Me.ListView_Reperes.Name = "ListView_Reperes"
        Me.ListView_Reperes.Size = New System.Drawing.Size(396, 130)
        '
        'Label_Bloc_Societe
        '
        Me.Label_Bloc_Societe.AutoSize = True
        Me.Label_Bloc_Societe.Location = New System.Drawing.Point(12, 175)
        Me.Label_Bloc_Societe.Name = "Label_Bloc_Societe"
        Me.Label_Bloc_Societe.Text = "Ou le bloc de votre société (son nom, et le dessin qui le contient) :"
        '
        'TextBox_Nom_bloc
        '
        Me.TextBox_Nom_bloc.Location = New System.Drawing.Point(12, 195)
        Me.TextBox_Nom_bloc.Name = "TextBox_Nom_bloc"
        Me.TextBox_Nom_bloc.Size = New System.Drawing.Size(250, 20)
        '
        'Button_Parcourir
        '
        Me.Button_Parcourir.Location = New System.Drawing.Point(270, 193)
        Me.Button_Parcourir.Name = "Button_Parcourir"
        Me.Button_Parcourir.Size = New System.Drawing.Size(138, 24)
        Me.Button_Parcourir.Text = "Dessin du bloc..."
        Me.Button_Parcourir.UseVisualStyleBackColor = True
        '
        'Label_Fichier_DWG
        '
        Me.Label_Fichier_DWG.AutoEllipsis = True
        Me.Label_Fichier_DWG.Location = New System.Drawing.Point(12, 224)
        Me.Label_Fichier_DWG.Name = "Label_Fichier_DWG"
        Me.Label_Fichier_DWG.Size = New System.Drawing.Size(396, 20)
        '
        'Button_OK
        '
        Me.Button_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button_OK.Location = New System.Drawing.Point(252, 258)
        Me.Button_OK.Name = "Button_OK"
        Me.Button_OK.Size = New System.Drawing.Size(75, 26)
        Me.Button_OK.Text = "OK"
        Me.Button_OK.UseVisualStyleBackColor = True
        '
        'Button_Annuler
        '
        Me.Button_Annuler.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button_Annuler.Location = New System.Drawing.Point(333, 258)
        Me.Button_Annuler.Name = "Button_Annuler"
        Me.Button_Annuler.Size = New System.Drawing.Size(75, 26)
        Me.Button_Annuler.Text = "Annuler"
        Me.Button_Annuler.UseVisualStyleBackColor = True
        '
        'OpenFileDialog_DWG
        '
        Me.OpenFileDialog_DWG.Filter = My.Resources.Fichiers_DWG_dwg_dwg
        '
        'Form_Export_Carnet_cable
        '
        Me.AcceptButton = Me.Button_OK
        Me.CancelButton = Me.Button_Annuler
        Me.ClientSize = New System.Drawing.Size(420, 296)
        Me.Controls.Add(Me.Label_Repere)
        Me.Controls.Add(Me.ListView_Reperes)
        Me.Controls.Add(Me.Label_Bloc_Societe)
        Me.Controls.Add(Me.TextBox_Nom_bloc)
        Me.Controls.Add(Me.Button_Parcourir)
        Me.Controls.Add(Me.Label_Fichier_DWG)
        Me.Controls.Add(Me.Button_OK)
        Me.Controls.Add(Me.Button_Annuler)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_Export_Carnet_cable"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "DRANERO-BrasaNix - Repères de câbles"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label_Repere As System.Windows.Forms.Label
    Friend WithEvents ListView_Reperes As System.Windows.Forms.ListView
    Friend WithEvents ImageList_exporter As System.Windows.Forms.ImageList
    Friend WithEvents Label_Bloc_Societe As System.Windows.Forms.Label
    Friend WithEvents TextBox_Nom_bloc As System.Windows.Forms.TextBox
    Friend WithEvents Button_Parcourir As System.Windows.Forms.Button
    Friend WithEvents Label_Fichier_DWG As System.Windows.Forms.Label
    Friend WithEvents Button_OK As System.Windows.Forms.Button
    Friend WithEvents Button_Annuler As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog_DWG As System.Windows.Forms.OpenFileDialog
End Class
