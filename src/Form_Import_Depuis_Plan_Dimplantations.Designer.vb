<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Import_Depuis_Plan_Dimplantations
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
        Me.DataGridView_Plan = New System.Windows.Forms.DataGridView()
        Me.Column_CheckBox = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Column_Reperer = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column_Section = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column_Type = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column_Description = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column_Puissance = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column_Longueur = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column_Commentaire = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel_Bas = New System.Windows.Forms.Panel()
        Me.Label_Aide = New System.Windows.Forms.Label()
        Me.Button_Importer = New System.Windows.Forms.Button()
        Me.OpenFileDialog_DWG = New System.Windows.Forms.OpenFileDialog()
        CType(Me.DataGridView_Plan, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_Bas.SuspendLayout()
        Me.SuspendLayout()
        '
        'DataGridView_Plan
        '
        Me.DataGridView_Plan.AllowUserToAddRows = False
        Me.DataGridView_Plan.AllowUserToDeleteRows = False
        Me.DataGridView_Plan.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.DataGridView_Plan.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column_CheckBox, Me.Column_Reperer, Me.Column_Section, Me.Column_Type, Me.Column_Description, Me.Column_Puissance, Me.Column_Longueur, Me.Column_Commentaire})
        Me.DataGridView_Plan.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView_Plan.Name = "DataGridView_Plan"
        Me.DataGridView_Plan.RowHeadersVisible = False
        '
        'Column_CheckBox
        '
        Me.Column_CheckBox.HeaderText = "Importer"
        Me.Column_CheckBox.Name = "Column_CheckBox"
        '
        'Column_Reperer
        '
        Me.Column_Reperer.HeaderText = "Repère"
        Me.Column_Reperer.Name = "Column_Reperer"
        Me.Column_Reperer.ReadOnly = True
        '
        'Column_Section
        '
        Me.Column_Section.HeaderText = "Section"
        Me.Column_Section.Name = "Column_Section"
        Me.Column_Section.ReadOnly = True
        '
        'Column_Type
        '
        Me.Column_Type.HeaderText = "Type de câble"
        Me.Column_Type.Name = "Column_Type"
        Me.Column_Type.ReadOnly = True
        '
        'Column_Description
        '
        Me.Column_Description.HeaderText = "Description"
        Me.Column_Description.Name = "Column_Description"
        Me.Column_Description.ReadOnly = True
        '
        'Column_Puissance
        '
        Me.Column_Puissance.HeaderText = "Puissance"
        Me.Column_Puissance.Name = "Column_Puissance"
        Me.Column_Puissance.ReadOnly = True
        '
        'Column_Longueur
        '
        Me.Column_Longueur.HeaderText = "Longueur"
        Me.Column_Longueur.Name = "Column_Longueur"
        Me.Column_Longueur.ReadOnly = True
        '
        'Column_Commentaire
        '
        Me.Column_Commentaire.HeaderText = "Commentaire"
        Me.Column_Commentaire.Name = "Column_Commentaire"
        Me.Column_Commentaire.ReadOnly = True
        '
        'Panel_Bas
        '
        Me.Panel_Bas.Controls.Add(Me.Label_Aide)
        Me.Panel_Bas.Controls.Add(Me.Button_Importer)
        Me.Panel_Bas.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel_Bas.Name = "Panel_Bas"
        Me.Panel_Bas.Padding = New System.Windows.Forms.Padding(6)
        Me.Panel_Bas.Size = New System.Drawing.Size(760, 48)
        '
        'Label_Aide
        '
        Me.Label_Aide.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label_Aide.Name = "Label_Aide"
        Me.Label_Aide.Text = "Glissez un câble sur une ligne des départs, ou cochez des câbles puis importez-les à partir de la ligne sélectionnée dans les départs. Les câbles déjà dans les départs sont en vert."
        Me.Label_Aide.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button_Importer
        '
        Me.Button_Importer.Dock = System.Windows.Forms.DockStyle.Right
        Me.Button_Importer.Name = "Button_Importer"
        Me.Button_Importer.Size = New System.Drawing.Size(200, 36)
        Me.Button_Importer.Text = "Importer les câbles cochés"
        Me.Button_Importer.UseVisualStyleBackColor = True
        '
        'OpenFileDialog_DWG
        '
        Me.OpenFileDialog_DWG.Filter = My.Resources.Fichiers_DWG_dwg_dwg
        Me.OpenFileDialog_DWG.Title = "Plan d'implantations"
        '
        'Form_Import_Depuis_Plan_Dimplantations
        '
        Me.ClientSize = New System.Drawing.Size(760, 400)
        Me.Controls.Add(Me.DataGridView_Plan)
        Me.Controls.Add(Me.Panel_Bas)
        Me.Name = "Form_Import_Depuis_Plan_Dimplantations"
        Me.ShowInTaskbar = False
        Me.Text = "DRANERO-BrasaNix - Câbles du plan d'implantations"
        CType(Me.DataGridView_Plan, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_Bas.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents DataGridView_Plan As System.Windows.Forms.DataGridView
    Friend WithEvents Column_CheckBox As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Column_Reperer As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column_Section As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column_Type As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column_Description As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column_Puissance As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column_Longueur As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column_Commentaire As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Panel_Bas As System.Windows.Forms.Panel
    Friend WithEvents Label_Aide As System.Windows.Forms.Label
    Friend WithEvents Button_Importer As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog_DWG As System.Windows.Forms.OpenFileDialog
End Class
