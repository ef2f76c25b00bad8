<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Parametre_Schema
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
        Me.GroupBox_Modele = New System.Windows.Forms.GroupBox()
        Me.GroupBox_Reperage = New System.Windows.Forms.GroupBox()
        Me.GroupBox_Presentations = New System.Windows.Forms.GroupBox()
        Me.RadioButton_Model_DRANERO = New System.Windows.Forms.RadioButton()
        Me.RadioButton_Autre_model = New System.Windows.Forms.RadioButton()
        Me.Label_My_Bloc_Cable = New System.Windows.Forms.Label()
        Me.TextBox_My_Bloc_Cable = New System.Windows.Forms.TextBox()
        Me.Label_Nom_folio_client = New System.Windows.Forms.Label()
        Me.TextBox_Nom_folio_client = New System.Windows.Forms.TextBox()
        Me.Label_My_Att_Repere = New System.Windows.Forms.Label()
        Me.TextBox_My_Att_Repere = New System.Windows.Forms.TextBox()
        Me.Label_My_Att_Cable = New System.Windows.Forms.Label()
        Me.TextBox_My_Att_Cable = New System.Windows.Forms.TextBox()
        Me.Label_My_Att_Description_1 = New System.Windows.Forms.Label()
        Me.TextBox_My_Att_Description_1 = New System.Windows.Forms.TextBox()
        Me.Label_My_Att_Long = New System.Windows.Forms.Label()
        Me.TextBox_My_Att_Long = New System.Windows.Forms.TextBox()
        Me.Label_My_Att_Description_2 = New System.Windows.Forms.Label()
        Me.TextBox_My_Att_Description_2 = New System.Windows.Forms.TextBox()
        Me.Label_My_Att_Puiss = New System.Windows.Forms.Label()
        Me.TextBox_My_Att_Puiss = New System.Windows.Forms.TextBox()
        Me.Label_My_Att_Description_3 = New System.Windows.Forms.Label()
        Me.TextBox_My_Att_Description_3 = New System.Windows.Forms.TextBox()
        Me.Label_My_Att_Prot = New System.Windows.Forms.Label()
        Me.TextBox_My_Att_Prot = New System.Windows.Forms.TextBox()
        Me.Label_My_Att_Reference_1 = New System.Windows.Forms.Label()
        Me.TextBox_My_Att_Reference_1 = New System.Windows.Forms.TextBox()
        Me.Label_My_Att_Calibre = New System.Windows.Forms.Label()
        Me.TextBox_My_Att_Calibre = New System.Windows.Forms.TextBox()
        Me.Label_My_Att_Reference_2 = New System.Windows.Forms.Label()
        Me.TextBox_My_Att_Reference_2 = New System.Windows.Forms.TextBox()
        Me.Label_My_Att_Commentaire_1 = New System.Windows.Forms.Label()
        Me.TextBox_My_Att_Commentaire_1 = New System.Windows.Forms.TextBox()
        Me.Label_My_Att_Reference_3 = New System.Windows.Forms.Label()
        Me.TextBox_My_Att_Reference_3 = New System.Windows.Forms.TextBox()
        Me.Label_My_Att_Commentaire_2 = New System.Windows.Forms.Label()
        Me.TextBox_My_Att_Commentaire_2 = New System.Windows.Forms.TextBox()
        Me.Label_My_Att_Type_cable = New System.Windows.Forms.Label()
        Me.TextBox_My_Att_Type_cable = New System.Windows.Forms.TextBox()
        Me.Label_My_Att_Commentaire_3 = New System.Windows.Forms.Label()
        Me.TextBox_My_Att_Commentaire_3 = New System.Windows.Forms.TextBox()
        Me.Label_debut_Reperage = New System.Windows.Forms.Label()
        Me.NumericUpDown_debut_Reperage = New System.Windows.Forms.NumericUpDown()
        Me.CheckBox_Separer_borne_par_mise_a_la_linge = New System.Windows.Forms.CheckBox()
        Me.CheckBox_Supprimer_espace_borne = New System.Windows.Forms.CheckBox()
        Me.Label_Position_Y_JDB = New System.Windows.Forms.Label()
        Me.NumericUpDown_Position_Y_JDB = New System.Windows.Forms.NumericUpDown()
        Me.CheckBox_PDG_Portrait = New System.Windows.Forms.CheckBox()
        Me.Label_Pourcentage_Fenetres = New System.Windows.Forms.Label()
        Me.NumericUpDown_Pourcentage_Fenetres = New System.Windows.Forms.NumericUpDown()
        Me.DataGridView_Cartouche = New System.Windows.Forms.DataGridView()
        Me.Column_Name = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column_Attribut = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column_Description = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column_Liste = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Button_OK = New System.Windows.Forms.Button()
        Me.Button_Annuler = New System.Windows.Forms.Button()
        Me.GroupBox_Modele.SuspendLayout()
        Me.GroupBox_Reperage.SuspendLayout()
        Me.GroupBox_Presentations.SuspendLayout()
        CType(Me.NumericUpDown_debut_Reperage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown_Position_Y_JDB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown_Pourcentage_Fenetres, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView_Cartouche, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox_Modele
        '
        Me.GroupBox_Modele.Controls.Add(Me.RadioButton_Model_DRANERO)
        Me.GroupBox_Modele.Controls.Add(Me.RadioButton_Autre_model)
        Me.GroupBox_Modele.Controls.Add(Me.Label_My_Bloc_Cable)
        Me.GroupBox_Modele.Controls.Add(Me.TextBox_My_Bloc_Cable)
        Me.GroupBox_Modele.Controls.Add(Me.Label_Nom_folio_client)
        Me.GroupBox_Modele.Controls.Add(Me.TextBox_Nom_folio_client)
        Me.GroupBox_Modele.Controls.Add(Me.Label_My_Att_Repere)
        Me.GroupBox_Modele.Controls.Add(Me.TextBox_My_Att_Repere)
        Me.GroupBox_Modele.Controls.Add(Me.Label_My_Att_Cable)
        Me.GroupBox_Modele.Controls.Add(Me.TextBox_My_Att_Cable)
        Me.GroupBox_Modele.Controls.Add(Me.Label_My_Att_Description_1)
        Me.GroupBox_Modele.Controls.Add(Me.TextBox_My_Att_Description_1)
        Me.GroupBox_Modele.Controls.Add(Me.Label_My_Att_Long)
        Me.GroupBox_Modele.Controls.Add(Me.TextBox_My_Att_Long)
        Me.GroupBox_Modele.Controls.Add(Me.Label_My_Att_Description_2)
        Me.GroupBox_Modele.Controls.Add(Me.TextBox_My_Att_Description_2)
        Me.GroupBox_Modele.Controls.Add(Me.Label_My_Att_Puiss)
        Me.GroupBox_Modele.Controls.Add(Me.TextBox_My_Att_Puiss)
        Me.GroupBox_Modele.Controls.Add(Me.Label_My_Att_Description_3)
        Me.GroupBox_Modele.Controls.Add(Me.TextBox_My_Att_Description_3)
        Me.GroupBox_Modele.Controls.Add(Me.Label_My_Att_Prot)
        Me.GroupBox_Modele.Controls.Add(Me.TextBox_My_Att_Prot)
        Me.GroupBox_Modele.Controls.Add(Me.Label_My_Att_Reference_1)
        Me.GroupBox_Modele.Controls.Add(Me.TextBox_My_Att_Reference_1)
        Me.GroupBox_Modele.Controls.Add(Me.Label_My_Att_Calibre)
        Me.GroupBox_Modele.Controls.Add(Me.TextBox_My_Att_Calibre)
        Me.GroupBox_Modele.Controls.Add(Me.Label_My_Att_Reference_2)
        Me.GroupBox_Modele.Controls.Add(Me.TextBox_My_Att_Reference_2)
        Me.GroupBox_Modele.Controls.Add(Me.Label_My_Att_Commentaire_1)
        Me.GroupBox_Modele.Controls.Add(Me.TextBox_My_Att_Commentaire_1)
        Me.GroupBox_Modele.Controls.Add(Me.Label_My_Att_Reference_3)
        Me.GroupBox_Modele.Controls.Add(Me.TextBox_My_Att_Reference_3)
        Me.GroupBox_Modele.Controls.Add(Me.Label_My_Att_Commentaire_2)
        Me.GroupBox_Modele.Controls.Add(Me.TextBox_My_Att_Commentaire_2)
        Me.GroupBox_Modele.Controls.Add(Me.Label_My_Att_Type_cable)
        Me.GroupBox_Modele.Controls.Add(Me.TextBox_My_Att_Type_cable)
        Me.GroupBox_Modele.Controls.Add(Me.Label_My_Att_Commentaire_3)
        Me.GroupBox_Modele.Controls.Add(Me.TextBox_My_Att_Commentaire_3)
        Me.GroupBox_Modele.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox_Modele.Name = "GroupBox_Modele"
        Me.GroupBox_Modele.Size = New System.Drawing.Size(616, 326)
        Me.GroupBox_Modele.TabIndex = 47
        Me.GroupBox_Modele.TabStop = False
        Me.GroupBox_Modele.Text = "Modèle de départ"
        '
        'GroupBox_Reperage
        '
        Me.GroupBox_Reperage.Controls.Add(Me.Label_debut_Reperage)
        Me.GroupBox_Reperage.Controls.Add(Me.NumericUpDown_debut_Reperage)
        Me.GroupBox_Reperage.Controls.Add(Me.CheckBox_Separer_borne_par_mise_a_la_linge)
        Me.GroupBox_Reperage.Controls.Add(Me.CheckBox_Supprimer_espace_borne)
        Me.GroupBox_Reperage.Controls.Add(Me.Label_Position_Y_JDB)
        Me.GroupBox_Reperage.Controls.Add(Me.NumericUpDown_Position_Y_JDB)
        Me.GroupBox_Reperage.Location = New System.Drawing.Point(12, 346)
        Me.GroupBox_Reperage.Name = "GroupBox_Reperage"
        Me.GroupBox_Reperage.Size = New System.Drawing.Size(300, 136)
        Me.GroupBox_Reperage.TabIndex = 48
        Me.GroupBox_Reperage.TabStop = False
        Me.GroupBox_Reperage.Text = "Repérage"
        '
        'GroupBox_Presentations
        '
        Me.GroupBox_Presentations.Controls.Add(Me.CheckBox_PDG_Portrait)
        Me.GroupBox_Presentations.Controls.Add(Me.Label_Pourcentage_Fenetres)
        Me.GroupBox_Presentations.Controls.Add(Me.NumericUpDown_Pourcentage_Fenetres)
        Me.GroupBox_Presentations.Location = New System.Drawing.Point(328, 346)
        Me.GroupBox_Presentations.Name = "GroupBox_Presentations"
        Me.GroupBox_Presentations.Size = New System.Drawing.Size(300, 136)
        Me.GroupBox_Presentations.TabIndex = 49
        Me.GroupBox_Presentations.TabStop = False
        Me.GroupBox_Presentations.Text = "Présentations"
        '
        'RadioButton_Model_DRANERO
        '
        Me.RadioButton_Model_DRANERO.AutoSize = True
        Me.RadioButton_Model_DRANERO.Checked = True
        Me.RadioButton_Model_DRANERO.Location = New System.Drawing.Point(15, 22)
        Me.RadioButton_Model_DRANERO.Name = "RadioButton_Model_DRANERO"
        Me.RadioButton_Model_DRANERO.TabIndex = 0
        Me.RadioButton_Model_DRANERO.Text = "Modèle DRANERO (blocs et attributs standards)"
        '
        'RadioButton_Autre_model
        '
        Me.RadioButton_Autre_model.AutoSize = True
        Me.RadioButton_Autre_model.Location = New System.Drawing.Point(15, 45)
        Me.RadioButton_Autre_model.Name = "RadioButton_Autre_model"
        Me.RadioButton_Autre_model.TabIndex = 1
        Me.RadioButton_Autre_model.Tag = "AUTRE-MODELE"
        Me.RadioButton_Autre_model.Text = "Autre modèle (votre bloc départ et vos attributs) :"
        '
        'Label_My_Bloc_Cable
        '
        Me.Label_My_Bloc_Cable.AutoSize = True
        Me.Label_My_Bloc_Cable.Location = New System.Drawing.Point(15, 81)
        Me.Label_My_Bloc_Cable.Name = "Label_My_Bloc_Cable"
        Me.Label_My_Bloc_Cable.TabIndex = 2
        Me.Label_My_Bloc_Cable.Text = "Bloc départ :"
        '
        'TextBox_My_Bloc_Cable
        '
        Me.TextBox_My_Bloc_Cable.Location = New System.Drawing.Point(160, 78)
        Me.TextBox_My_Bloc_Cable.Name = "TextBox_My_Bloc_Cable"
        Me.TextBox_My_Bloc_Cable.Size = New System.Drawing.Size(140, 20)
        Me.TextBox_My_Bloc_Cable.TabIndex = 3
        Me.TextBox_My_Bloc_Cable.Tag = "BLOC-DEPART"
        '
        'Label_Nom_folio_client
        '
        Me.Label_Nom_folio_client.AutoSize = True
        Me.Label_Nom_folio_client.Location = New System.Drawing.Point(320, 81)
        Me.Label_Nom_folio_client.Name = "Label_Nom_folio_client"
        Me.Label_Nom_folio_client.TabIndex = 4
        Me.Label_Nom_folio_client.Text = "Bloc folio client :"
        '
        'TextBox_Nom_folio_client
        '
        Me.TextBox_Nom_folio_client.Location = New System.Drawing.Point(460, 78)
        Me.TextBox_Nom_folio_client.Name = "TextBox_Nom_folio_client"
        Me.TextBox_Nom_folio_client.Size = New System.Drawing.Size(140, 20)
        Me.TextBox_Nom_folio_client.TabIndex = 5
        Me.TextBox_Nom_folio_client.Tag = "BLOC-FOLIO-CLIENT"
        '
        'Label_My_Att_Repere
        '
        Me.Label_My_Att_Repere.AutoSize = True
        Me.Label_My_Att_Repere.Location = New System.Drawing.Point(15, 115)
        Me.Label_My_Att_Repere.Name = "Label_My_Att_Repere"
        Me.Label_My_Att_Repere.TabIndex = 6
        Me.Label_My_Att_Repere.Text = "Repère (NOM_DEPART) :"
        '
        'TextBox_My_Att_Repere
        '
        Me.TextBox_My_Att_Repere.Location = New System.Drawing.Point(160, 112)
        Me.TextBox_My_Att_Repere.Name = "TextBox_My_Att_Repere"
        Me.TextBox_My_Att_Repere.Size = New System.Drawing.Size(140, 20)
        Me.TextBox_My_Att_Repere.TabIndex = 7
        Me.TextBox_My_Att_Repere.Tag = "ATT-REPERE"
        '
        'Label_My_Att_Cable
        '
        Me.Label_My_Att_Cable.AutoSize = True
        Me.Label_My_Att_Cable.Location = New System.Drawing.Point(320, 115)
        Me.Label_My_Att_Cable.Name = "Label_My_Att_Cable"
        Me.Label_My_Att_Cable.TabIndex = 8
        Me.Label_My_Att_Cable.Text = "Câble :"
        '
        'TextBox_My_Att_Cable
        '
        Me.TextBox_My_Att_Cable.Location = New System.Drawing.Point(460, 112)
        Me.TextBox_My_Att_Cable.Name = "TextBox_My_Att_Cable"
        Me.TextBox_My_Att_Cable.Size = New System.Drawing.Size(140, 20)
        Me.TextBox_My_Att_Cable.TabIndex = 9
        Me.TextBox_My_Att_Cable.Tag = "ATT-CABLE"
        '
        'Label_My_Att_Description_1
        '
        Me.Label_My_Att_Description_1.AutoSize = True
        Me.Label_My_Att_Description_1.Location = New System.Drawing.Point(15, 141)
        Me.Label_My_Att_Description_1.Name = "Label_My_Att_Description_1"
        Me.Label_My_Att_Description_1.TabIndex = 10
        Me.Label_My_Att_Description_1.Text = "Description 1 :"
        '
        'TextBox_My_Att_Description_1
        '
        Me.TextBox_My_Att_Description_1.Location = New System.Drawing.Point(160, 138)
        Me.TextBox_My_Att_Description_1.Name = "TextBox_My_Att_Description_1"
        Me.TextBox_My_Att_Description_1.Size = New System.Drawing.Size(140, 20)
        Me.TextBox_My_Att_Description_1.TabIndex = 11
        Me.TextBox_My_Att_Description_1.Tag = "ATT-DESCRIPTION-1"
        '
        'Label_My_Att_Long
        '
        Me.Label_My_Att_Long.AutoSize = True
        Me.Label_My_Att_Long.Location = New System.Drawing.Point(320, 141)
        Me.Label_My_Att_Long.Name = "Label_My_Att_Long"
        Me.Label_My_Att_Long.TabIndex = 12
        Me.Label_My_Att_Long.Text = "Longueur :"
        '
        'TextBox_My_Att_Long
        '
        Me.TextBox_My_Att_Long.Location = New System.Drawing.Point(460, 138)
        Me.TextBox_My_Att_Long.Name = "TextBox_My_Att_Long"
        Me.TextBox_My_Att_Long.Size = New System.Drawing.Size(140, 20)
        Me.TextBox_My_Att_Long.TabIndex = 13
        Me.TextBox_My_Att_Long.Tag = "ATT-LONGUEUR"
        '
        'Label_My_Att_Description_2
        '
        Me.Label_My_Att_Description_2.AutoSize = True
        Me.Label_My_Att_Description_2.Location = New System.Drawing.Point(15, 167)
        Me.Label_My_Att_Description_2.Name = "Label_My_Att_Description_2"
        Me.Label_My_Att_Description_2.TabIndex = 14
        Me.Label_My_Att_Description_2.Text = "Description 2 :"
        '
        'TextBox_My_Att_Description_2
        '
        Me.TextBox_My_Att_Description_2.Location = New System.Drawing.Point(160, 164)
        Me.TextBox_My_Att_Description_2.Name = "TextBox_My_Att_Description_2"
        Me.TextBox_My_Att_Description_2.Size = New System.Drawing.Size(140, 20)
        Me.TextBox_My_Att_Description_2.TabIndex = 15
        Me.TextBox_My_Att_Description_2.Tag = "ATT-DESCRIPTION-2"
        '
        'Label_My_Att_Puiss
        '
        Me.Label_My_Att_Puiss.AutoSize = True
        Me.Label_My_Att_Puiss.Location = New System.Drawing.Point(320, 167)
        Me.Label_My_Att_Puiss.Name = "Label_My_Att_Puiss"
        Me.Label_My_Att_Puiss.TabIndex = 16
        Me.Label_My_Att_Puiss.Text = "Puissance :"
        '
        'TextBox_My_Att_Puiss
        '
        Me.TextBox_My_Att_Puiss.Location = New System.Drawing.Point(460, 164)
        Me.TextBox_My_Att_Puiss.Name = "TextBox_My_Att_Puiss"
        Me.TextBox_My_Att_Puiss.Size = New System.Drawing.Size(140, 20)
        Me.TextBox_My_Att_Puiss.TabIndex = 17
        Me.TextBox_My_Att_Puiss.Tag = "ATT-PUISSANCE"
        '
        'Label_My_Att_Description_3
        '
        Me.Label_My_Att_Description_3.AutoSize = True
        Me.Label_My_Att_Description_3.Location = New System.Drawing.Point(15, 193)
        Me.Label_My_Att_Description_3.Name = "Label_My_Att_Description_3"
        Me.Label_My_Att_Description_3.TabIndex = 18
        Me.Label_My_Att_Description_3.Text = "Description 3 :"
        '
        'TextBox_My_Att_Description_3
        '
        Me.TextBox_My_Att_Description_3.Location = New System.Drawing.Point(160, 190)
        Me.TextBox_My_Att_Description_3.Name = "TextBox_My_Att_Description_3"
        Me.TextBox_My_Att_Description_3.Size = New System.Drawing.Size(140, 20)
        Me.TextBox_My_Att_Description_3.TabIndex = 19
        Me.TextBox_My_Att_Description_3.Tag = "ATT-DESCRIPTION-3"
        '
        'Label_My_Att_Prot
        '
        Me.Label_My_Att_Prot.AutoSize = True
        Me.Label_My_Att_Prot.Location = New System.Drawing.Point(320, 193)
        Me.Label_My_Att_Prot.Name = "Label_My_Att_Prot"
        Me.Label_My_Att_Prot.TabIndex = 20
        Me.Label_My_Att_Prot.Text = "Type de protection :"
        '
        'TextBox_My_Att_Prot
        '
        Me.TextBox_My_Att_Prot.Location = New System.Drawing.Point(460, 190)
        Me.TextBox_My_Att_Prot.Name = "TextBox_My_Att_Prot"
        Me.TextBox_My_Att_Prot.Size = New System.Drawing.Size(140, 20)
        Me.TextBox_My_Att_Prot.TabIndex = 21
        Me.TextBox_My_Att_Prot.Tag = "ATT-PROTECTION"
        '
        'Label_My_Att_Reference_1
        '
        Me.Label_My_Att_Reference_1.AutoSize = True
        Me.Label_My_Att_Reference_1.Location = New System.Drawing.Point(15, 219)
        Me.Label_My_Att_Reference_1.Name = "Label_My_Att_Reference_1"
        Me.Label_My_Att_Reference_1.TabIndex = 22
        Me.Label_My_Att_Reference_1.Text = "Référence 1 :"
        '
        'TextBox_My_Att_Reference_1
        '
        Me.TextBox_My_Att_Reference_1.Location = New System.Drawing.Point(160, 216)
        Me.TextBox_My_Att_Reference_1.Name = "TextBox_My_Att_Reference_1"
        Me.TextBox_My_Att_Reference_1.Size = New System.Drawing.Size(140, 20)
        Me.TextBox_My_Att_Reference_1.TabIndex = 23
        Me.TextBox_My_Att_Reference_1.Tag = "ATT-REFERENCE-1"
        '
        'Label_My_Att_Calibre
        '
        Me.Label_My_Att_Calibre.AutoSize = True
        Me.Label_My_Att_Calibre.Location = New System.Drawing.Point(320, 219)
        Me.Label_My_Att_Calibre.Name = "Label_My_Att_Calibre"
        Me.Label_My_Att_Calibre.TabIndex = 24
        Me.Label_My_Att_Calibre.Text = "Calibre :"
        '
        'TextBox_My_Att_Calibre
        '
        Me.TextBox_My_Att_Calibre.Location = New System.Drawing.Point(460, 216)
        Me.TextBox_My_Att_Calibre.Name = "TextBox_My_Att_Calibre"
        Me.TextBox_My_Att_Calibre.Size = New System.Drawing.Size(140, 20)
        Me.TextBox_My_Att_Calibre.TabIndex = 25
        Me.TextBox_My_Att_Calibre.Tag = "ATT-CALIBRE"
        '
        'Label_My_Att_Reference_2
        '
        Me.Label_My_Att_Reference_2.AutoSize = True
        Me.Label_My_Att_Reference_2.Location = New System.Drawing.Point(15, 245)
        Me.Label_My_Att_Reference_2.Name = "Label_My_Att_Reference_2"
        Me.Label_My_Att_Reference_2.TabIndex = 26
        Me.Label_My_Att_Reference_2.Text = "Référence 2 :"
        '
        'TextBox_My_Att_Reference_2
        '
        Me.TextBox_My_Att_Reference_2.Location = New System.Drawing.Point(160, 242)
        Me.TextBox_My_Att_Reference_2.Name = "TextBox_My_Att_Reference_2"
        Me.TextBox_My_Att_Reference_2.Size = New System.Drawing.Size(140, 20)
        Me.TextBox_My_Att_Reference_2.TabIndex = 27
        Me.TextBox_My_Att_Reference_2.Tag = "ATT-REFERENCE-2"
        '
        'Label_My_Att_Commentaire_1
        '
        Me.Label_My_Att_Commentaire_1.AutoSize = True
        Me.Label_My_Att_Commentaire_1.Location = New System.Drawing.Point(320, 245)
        Me.Label_My_Att_Commentaire_1.Name = "Label_My_Att_Commentaire_1"
        Me.Label_My_Att_Commentaire_1.TabIndex = 28
        Me.Label_My_Att_Commentaire_1.Text = "Commentaire 1 :"
        '
        'TextBox_My_Att_Commentaire_1
        '
        Me.TextBox_My_Att_Commentaire_1.Location = New System.Drawing.Point(460, 242)
        Me.TextBox_My_Att_Commentaire_1.Name = "TextBox_My_Att_Commentaire_1"
        Me.TextBox_My_Att_Commentaire_1.Size = New System.Drawing.Size(140, 20)
        Me.TextBox_My_Att_Commentaire_1.TabIndex = 29
        Me.TextBox_My_Att_Commentaire_1.Tag = "ATT-COMMENTAIRE-1"
        '
        'Label_My_Att_Reference_3
        '
        Me.Label_My_Att_Reference_3.AutoSize = True
        Me.Label_My_Att_Reference_3.Location = New System.Drawing.Point(15, 271)
        Me.Label_My_Att_Reference_3.Name = "Label_My_Att_Reference_3"
        Me.Label_My_Att_Reference_3.TabIndex = 30
        Me.Label_My_Att_Reference_3.Text = "Référence 3 :"
        '
        'TextBox_My_Att_Reference_3
        '
        Me.TextBox_My_Att_Reference_3.Location = New System.Drawing.Point(160, 268)
        Me.TextBox_My_Att_Reference_3.Name = "TextBox_My_Att_Reference_3"
        Me.TextBox_My_Att_Reference_3.Size = New System.Drawing.Size(140, 20)
        Me.TextBox_My_Att_Reference_3.TabIndex = 31
        Me.TextBox_My_Att_Reference_3.Tag = "ATT-REFERENCE-3"
        '
        'Label_My_Att_Commentaire_2
        '
        Me.Label_My_Att_Commentaire_2.AutoSize = True
        Me.Label_My_Att_Commentaire_2.Location = New System.Drawing.Point(320, 271)
        Me.Label_My_Att_Commentaire_2.Name = "Label_My_Att_Commentaire_2"
        Me.Label_My_Att_Commentaire_2.TabIndex = 32
        Me.Label_My_Att_Commentaire_2.Text = "Commentaire 2 :"
        '
        'TextBox_My_Att_Commentaire_2
        '
        Me.TextBox_My_Att_Commentaire_2.Location = New System.Drawing.Point(460, 268)
        Me.TextBox_My_Att_Commentaire_2.Name = "TextBox_My_Att_Commentaire_2"
        Me.TextBox_My_Att_Commentaire_2.Size = New System.Drawing.Size(140, 20)
        Me.TextBox_My_Att_Commentaire_2.TabIndex = 33
        Me.TextBox_My_Att_Commentaire_2.Tag = "ATT-COMMENTAIRE-2"
        '
        'Label_My_Att_Type_cable
        '
        Me.Label_My_Att_Type_cable.AutoSize = True
        Me.Label_My_Att_Type_cable.Location = New System.Drawing.Point(15, 297)
        Me.Label_My_Att_Type_cable.Name = "Label_My_Att_Type_cable"
        Me.Label_My_Att_Type_cable.TabIndex = 34
        Me.Label_My_Att_Type_cable.Text = "Type de câble :"
        '
        'TextBox_My_Att_Type_cable
        '
        Me.TextBox_My_Att_Type_cable.Location = New System.Drawing.Point(160, 294)
        Me.TextBox_My_Att_Type_cable.Name = "TextBox_My_Att_Type_cable"
        Me.TextBox_My_Att_Type_cable.Size = New System.Drawing.Size(140, 20)
        Me.TextBox_My_Att_Type_cable.TabIndex = 35
        Me.TextBox_My_Att_Type_cable.Tag = "ATT-TYPE-CABLE"
        '
        'Label_My_Att_Commentaire_3
        '
        Me.Label_My_Att_Commentaire_3.AutoSize = True
        Me.Label_My_Att_Commentaire_3.Location = New System.Drawing.Point(320, 297)
        Me.Label_My_Att_Commentaire_3.Name = "Label_My_Att_Commentaire_3"
        Me.Label_My_Att_Commentaire_3.TabIndex = 36
        Me.Label_My_Att_Commentaire_3.Text = "Commentaire 3 :"
        '
        'TextBox_My_Att_Commentaire_3
        '
        Me.TextBox_My_Att_Commentaire_3.Location = New System.Drawing.Point(460, 294)
        Me.TextBox_My_Att_Commentaire_3.Name = "TextBox_My_Att_Commentaire_3"
        Me.TextBox_My_Att_Commentaire_3.Size = New System.Drawing.Size(140, 20)
        Me.TextBox_My_Att_Commentaire_3.TabIndex = 37
        Me.TextBox_My_Att_Commentaire_3.Tag = "ATT-COMMENTAIRE-3"
        '
        'Label_debut_Reperage
        '
        Me.Label_debut_Reperage.AutoSize = True
        Me.Label_debut_Reperage.Location = New System.Drawing.Point(15, 26)
        Me.Label_debut_Reperage.Name = "Label_debut_Reperage"
        Me.Label_debut_Reperage.TabIndex = 38
        Me.Label_debut_Reperage.Text = "Premier numéro :"
        '
        'NumericUpDown_debut_Reperage
        '
        Me.NumericUpDown_debut_Reperage.Location = New System.Drawing.Point(200, 24)
        Me.NumericUpDown_debut_Reperage.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.NumericUpDown_debut_Reperage.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.NumericUpDown_debut_Reperage.Name = "NumericUpDown_debut_Reperage"
        Me.NumericUpDown_debut_Reperage.Size = New System.Drawing.Size(80, 20)
        Me.NumericUpDown_debut_Reperage.TabIndex = 39
        Me.NumericUpDown_debut_Reperage.Tag = "DEBUT-REPERAGE"
        Me.NumericUpDown_debut_Reperage.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'CheckBox_Separer_borne_par_mise_a_la_linge
        '
        Me.CheckBox_Separer_borne_par_mise_a_la_linge.AutoSize = True
        Me.CheckBox_Separer_borne_par_mise_a_la_linge.Location = New System.Drawing.Point(15, 52)
        Me.CheckBox_Separer_borne_par_mise_a_la_linge.Name = "CheckBox_Separer_borne_par_mise_a_la_linge"
        Me.CheckBox_Separer_borne_par_mise_a_la_linge.TabIndex = 40
        Me.CheckBox_Separer_borne_par_mise_a_la_linge.Tag = "BORNES-PAR-LIGNE"
        Me.CheckBox_Separer_borne_par_mise_a_la_linge.Text = "Bornes : un numéro par ligne"
        '
        'CheckBox_Supprimer_espace_borne
        '
        Me.CheckBox_Supprimer_espace_borne.AutoSize = True
        Me.CheckBox_Supprimer_espace_borne.Location = New System.Drawing.Point(15, 76)
        Me.CheckBox_Supprimer_espace_borne.Name = "CheckBox_Supprimer_espace_borne"
        Me.CheckBox_Supprimer_espace_borne.TabIndex = 41
        Me.CheckBox_Supprimer_espace_borne.Tag = "BORNES-SANS-ESPACE"
        Me.CheckBox_Supprimer_espace_borne.Text = "Bornes : séparateur sans espaces"
        '
        'Label_Position_Y_JDB
        '
        Me.Label_Position_Y_JDB.AutoSize = True
        Me.Label_Position_Y_JDB.Location = New System.Drawing.Point(15, 104)
        Me.Label_Position_Y_JDB.Name = "Label_Position_Y_JDB"
        Me.Label_Position_Y_JDB.TabIndex = 42
        Me.Label_Position_Y_JDB.Text = "Hauteur (Y) limite des JDB :"
        '
        'NumericUpDown_Position_Y_JDB
        '
        Me.NumericUpDown_Position_Y_JDB.DecimalPlaces = 2
        Me.NumericUpDown_Position_Y_JDB.Location = New System.Drawing.Point(200, 102)
        Me.NumericUpDown_Position_Y_JDB.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.NumericUpDown_Position_Y_JDB.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.NumericUpDown_Position_Y_JDB.Name = "NumericUpDown_Position_Y_JDB"
        Me.NumericUpDown_Position_Y_JDB.Size = New System.Drawing.Size(80, 20)
        Me.NumericUpDown_Position_Y_JDB.TabIndex = 43
        Me.NumericUpDown_Position_Y_JDB.Tag = "POSITION-Y-JDB"
        Me.NumericUpDown_Position_Y_JDB.Value = New Decimal(New Integer() {1700, 0, 0, 0})
        '
        'CheckBox_PDG_Portrait
        '
        Me.CheckBox_PDG_Portrait.AutoSize = True
        Me.CheckBox_PDG_Portrait.Location = New System.Drawing.Point(15, 26)
        Me.CheckBox_PDG_Portrait.Name = "CheckBox_PDG_Portrait"
        Me.CheckBox_PDG_Portrait.TabIndex = 44
        Me.CheckBox_PDG_Portrait.Tag = "PDG-PORTRAIT"
        Me.CheckBox_PDG_Portrait.Text = "Page de garde en portrait"
        '
        'Label_Pourcentage_Fenetres
        '
        Me.Label_Pourcentage_Fenetres.AutoSize = True
        Me.Label_Pourcentage_Fenetres.Location = New System.Drawing.Point(15, 56)
        Me.Label_Pourcentage_Fenetres.Name = "Label_Pourcentage_Fenetres"
        Me.Label_Pourcentage_Fenetres.TabIndex = 45
        Me.Label_Pourcentage_Fenetres.Text = "Remplissage des fenêtres (%) :"
        '
        'NumericUpDown_Pourcentage_Fenetres
        '
        Me.NumericUpDown_Pourcentage_Fenetres.Location = New System.Drawing.Point(200, 54)
        Me.NumericUpDown_Pourcentage_Fenetres.Maximum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.NumericUpDown_Pourcentage_Fenetres.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown_Pourcentage_Fenetres.Name = "NumericUpDown_Pourcentage_Fenetres"
        Me.NumericUpDown_Pourcentage_Fenetres.Size = New System.Drawing.Size(80, 20)
        Me.NumericUpDown_Pourcentage_Fenetres.TabIndex = 46
        Me.NumericUpDown_Pourcentage_Fenetres.Tag = "POURCENTAGE-FENETRES"
        Me.NumericUpDown_Pourcentage_Fenetres.Value = New Decimal(New Integer() {95, 0, 0, 0})
        '
        'DataGridView_Cartouche
        '
        Me.DataGridView_Cartouche.AllowUserToAddRows = False
        Me.DataGridView_Cartouche.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column_Name, Me.Column_Attribut, Me.Column_Description, Me.Column_Liste})
        Me.DataGridView_Cartouche.Location = New System.Drawing.Point(12, 490)
        Me.DataGridView_Cartouche.Name = "DataGridView_Cartouche"
        Me.DataGridView_Cartouche.Size = New System.Drawing.Size(100, 30)
        Me.DataGridView_Cartouche.TabIndex = 50
        Me.DataGridView_Cartouche.Visible = False
        '
        'Column_Name
        '
        Me.Column_Name.HeaderText = "Bloc"
        Me.Column_Name.Name = "Column_Name"
        '
        'Column_Attribut
        '
        Me.Column_Attribut.HeaderText = "Attribut"
        Me.Column_Attribut.Name = "Column_Attribut"
        '
        'Column_Description
        '
        Me.Column_Description.HeaderText = "Description"
        Me.Column_Description.Name = "Column_Description"
        '
        'Column_Liste
        '
        Me.Column_Liste.HeaderText = "Liste"
        Me.Column_Liste.Name = "Column_Liste"
        '
        'Button_OK
        '
        Me.Button_OK.Location = New System.Drawing.Point(432, 494)
        Me.Button_OK.Name = "Button_OK"
        Me.Button_OK.Size = New System.Drawing.Size(95, 27)
        Me.Button_OK.TabIndex = 51
        Me.Button_OK.Text = "OK"
        '
        'Button_Annuler
        '
        Me.Button_Annuler.Location = New System.Drawing.Point(533, 494)
        Me.Button_Annuler.Name = "Button_Annuler"
        Me.Button_Annuler.Size = New System.Drawing.Size(95, 27)
        Me.Button_Annuler.TabIndex = 52
        Me.Button_Annuler.Text = "Annuler"
        '
        'Form_Parametre_Schema
        '
        Me.AcceptButton = Me.Button_OK
        Me.CancelButton = Me.Button_Annuler
        Me.ClientSize = New System.Drawing.Size(640, 533)
        Me.Controls.Add(Me.GroupBox_Modele)
        Me.Controls.Add(Me.GroupBox_Reperage)
        Me.Controls.Add(Me.GroupBox_Presentations)
        Me.Controls.Add(Me.DataGridView_Cartouche)
        Me.Controls.Add(Me.Button_OK)
        Me.Controls.Add(Me.Button_Annuler)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_Parametre_Schema"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "DRANERO-BrasaNix - Paramètres du schéma électrique"
        Me.GroupBox_Modele.ResumeLayout(False)
        Me.GroupBox_Modele.PerformLayout()
        Me.GroupBox_Reperage.ResumeLayout(False)
        Me.GroupBox_Reperage.PerformLayout()
        Me.GroupBox_Presentations.ResumeLayout(False)
        Me.GroupBox_Presentations.PerformLayout()
        CType(Me.NumericUpDown_debut_Reperage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown_Position_Y_JDB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown_Pourcentage_Fenetres, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView_Cartouche, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox_Modele As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox_Reperage As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox_Presentations As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton_Model_DRANERO As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_Autre_model As System.Windows.Forms.RadioButton
    Friend WithEvents Label_My_Bloc_Cable As System.Windows.Forms.Label
    Friend WithEvents TextBox_My_Bloc_Cable As System.Windows.Forms.TextBox
    Friend WithEvents Label_Nom_folio_client As System.Windows.Forms.Label
    Friend WithEvents TextBox_Nom_folio_client As System.Windows.Forms.TextBox
    Friend WithEvents Label_My_Att_Repere As System.Windows.Forms.Label
    Friend WithEvents TextBox_My_Att_Repere As System.Windows.Forms.TextBox
    Friend WithEvents Label_My_Att_Cable As System.Windows.Forms.Label
    Friend WithEvents TextBox_My_Att_Cable As System.Windows.Forms.TextBox
    Friend WithEvents Label_My_Att_Description_1 As System.Windows.Forms.Label
    Friend WithEvents TextBox_My_Att_Description_1 As System.Windows.Forms.TextBox
    Friend WithEvents Label_My_Att_Long As System.Windows.Forms.Label
    Friend WithEvents TextBox_My_Att_Long As System.Windows.Forms.TextBox
    Friend WithEvents Label_My_Att_Description_2 As System.Windows.Forms.Label
    Friend WithEvents TextBox_My_Att_Description_2 As System.Windows.Forms.TextBox
    Friend WithEvents Label_My_Att_Puiss As System.Windows.Forms.Label
    Friend WithEvents TextBox_My_Att_Puiss As System.Windows.Forms.TextBox
    Friend WithEvents Label_My_Att_Description_3 As System.Windows.Forms.Label
    Friend WithEvents TextBox_My_Att_Description_3 As System.Windows.Forms.TextBox
    Friend WithEvents Label_My_Att_Prot As System.Windows.Forms.Label
    Friend WithEvents TextBox_My_Att_Prot As System.Windows.Forms.TextBox
    Friend WithEvents Label_My_Att_Reference_1 As System.Windows.Forms.Label
    Friend WithEvents TextBox_My_Att_Reference_1 As System.Windows.Forms.TextBox
    Friend WithEvents Label_My_Att_Calibre As System.Windows.Forms.Label
    Friend WithEvents TextBox_My_Att_Calibre As System.Windows.Forms.TextBox
    Friend WithEvents Label_My_Att_Reference_2 As System.Windows.Forms.Label
    Friend WithEvents TextBox_My_Att_Reference_2 As System.Windows.Forms.TextBox
    Friend WithEvents Label_My_Att_Commentaire_1 As System.Windows.Forms.Label
    Friend WithEvents TextBox_My_Att_Commentaire_1 As System.Windows.Forms.TextBox
    Friend WithEvents Label_My_Att_Reference_3 As System.Windows.Forms.Label
    Friend WithEvents TextBox_My_Att_Reference_3 As System.Windows.Forms.TextBox
    Friend WithEvents Label_My_Att_Commentaire_2 As System.Windows.Forms.Label
    Friend WithEvents TextBox_My_Att_Commentaire_2 As System.Windows.Forms.TextBox
    Friend WithEvents Label_My_Att_Type_cable As System.Windows.Forms.Label
    Friend WithEvents TextBox_My_Att_Type_cable As System.Windows.Forms.TextBox
    Friend WithEvents Label_My_Att_Commentaire_3 As System.Windows.Forms.Label
    Friend WithEvents TextBox_My_Att_Commentaire_3 As System.Windows.Forms.TextBox
    Friend WithEvents Label_debut_Reperage As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown_debut_Reperage As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBox_Separer_borne_par_mise_a_la_linge As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_Supprimer_espace_borne As System.Windows.Forms.CheckBox
    Friend WithEvents Label_Position_Y_JDB As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown_Position_Y_JDB As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBox_PDG_Portrait As System.Windows.Forms.CheckBox
    Friend WithEvents Label_Pourcentage_Fenetres As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown_Pourcentage_Fenetres As System.Windows.Forms.NumericUpDown
    Friend WithEvents DataGridView_Cartouche As System.Windows.Forms.DataGridView
    Friend WithEvents Column_Name As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column_Attribut As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column_Description As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column_Liste As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Button_OK As System.Windows.Forms.Button
    Friend WithEvents Button_Annuler As System.Windows.Forms.Button
End Class
