<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_JDB_Schema_Elec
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

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_JDB_Schema_Elec))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.SplitContainer_Titre = New System.Windows.Forms.SplitContainer()
        Me.Label_Titre = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TextBox_Amont_Reperer_JDB = New System.Windows.Forms.TextBox()
        Me.TextBox_JDB_Aval_Nom_JDB = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.DataGridView_Protection = New System.Windows.Forms.DataGridView()
        Me.HANDLE_DEPART = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.HANDLE_PROTECTION = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.HANDLE_ACCESSOIRE_PROTECTION = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.HANDLE_AMONT_RAC = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TYPE_PROTECTION = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.PROTECTION = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.REPERE = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.INTENSITE = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DIFFERENTIEL = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TYPE = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ACCESSOIRE_PROTECTION = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.REPERE_ACCESSOIRE_PROTECTION = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.AMONT_RAC = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.TextBox_JDB_Amont_Element_Apres_Prot = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.ComboBox_JDB_Amont_Element_Apres_prot = New System.Windows.Forms.ComboBox()
        Me.ComboBox_JDB_Aval_Symbole_JDB = New System.Windows.Forms.ComboBox()
        Me.ComboBox_JDB_AVAL_Type = New System.Windows.Forms.ComboBox()
        Me.Button_Cancel = New System.Windows.Forms.Button()
        Me.Button_OK = New System.Windows.Forms.Button()
        Me.TextBox_JDB_Aval_Repere_Apres_Prot = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.ComboBox_JDB_Aval_Element_Apres_Prot = New System.Windows.Forms.ComboBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.TextBox_JDB_Aval_Repere_Depart_Folio = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.TextBox_JDB_Aval_Repere_Arrivée_Folio = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TextBox_JDB_Amont_Repere_Depart_Folio = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBox_JDB_AMONT_Reperer_Arrivée_Folio = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ComboBox_JDB_Amont_Symbole = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ComboBox_JDB_Amont_Type = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.OpenFileDialog_JPG = New System.Windows.Forms.OpenFileDialog()
        Me.OpenFileDialog_DWG = New System.Windows.Forms.OpenFileDialog()
        CType(Me.SplitContainer_Titre, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer_Titre.Panel1.SuspendLayout()
        Me.SplitContainer_Titre.Panel2.SuspendLayout()
        Me.SplitContainer_Titre.SuspendLayout()
        CType(Me.DataGridView_Protection, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer_Titre
        '
        resources.ApplyResources(Me.SplitContainer_Titre, "SplitContainer_Titre")
        Me.SplitContainer_Titre.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer_Titre.Name = "SplitContainer_Titre"
        '
        'SplitContainer_Titre.Panel1
        '
        resources.ApplyResources(Me.SplitContainer_Titre.Panel1, "SplitContainer_Titre.Panel1")
        Me.SplitContainer_Titre.Panel1.AccessibleRole = System.Windows.Forms.AccessibleRole.TitleBar
        Me.SplitContainer_Titre.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(80, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.SplitContainer_Titre.Panel1.Controls.Add(Me.Label_Titre)
        Me.SplitContainer_Titre.Panel1.Tag = "fggf"
        '
        'SplitContainer_Titre.Panel2
        '
        Me.SplitContainer_Titre.Panel2.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.SplitContainer_Titre.Panel2.Controls.Add(Me.Label6)
        Me.SplitContainer_Titre.Panel2.Controls.Add(Me.TextBox_Amont_Reperer_JDB)
        Me.SplitContainer_Titre.Panel2.Controls.Add(Me.TextBox_JDB_Aval_Nom_JDB)
        Me.SplitContainer_Titre.Panel2.Controls.Add(Me.Label5)
        Me.SplitContainer_Titre.Panel2.Controls.Add(Me.DataGridView_Protection)
        Me.SplitContainer_Titre.Panel2.Controls.Add(Me.Label35)
        Me.SplitContainer_Titre.Panel2.Controls.Add(Me.TextBox_JDB_Amont_Element_Apres_Prot)
        Me.SplitContainer_Titre.Panel2.Controls.Add(Me.Label37)
        Me.SplitContainer_Titre.Panel2.Controls.Add(Me.ComboBox_JDB_Amont_Element_Apres_prot)
        Me.SplitContainer_Titre.Panel2.Controls.Add(Me.ComboBox_JDB_Aval_Symbole_JDB)
        Me.SplitContainer_Titre.Panel2.Controls.Add(Me.ComboBox_JDB_AVAL_Type)
        Me.SplitContainer_Titre.Panel2.Controls.Add(Me.Button_Cancel)
        Me.SplitContainer_Titre.Panel2.Controls.Add(Me.Button_OK)
        Me.SplitContainer_Titre.Panel2.Controls.Add(Me.TextBox_JDB_Aval_Repere_Apres_Prot)
        Me.SplitContainer_Titre.Panel2.Controls.Add(Me.Label33)
        Me.SplitContainer_Titre.Panel2.Controls.Add(Me.Label34)
        Me.SplitContainer_Titre.Panel2.Controls.Add(Me.Label20)
        Me.SplitContainer_Titre.Panel2.Controls.Add(Me.ComboBox_JDB_Aval_Element_Apres_Prot)
        Me.SplitContainer_Titre.Panel2.Controls.Add(Me.Label32)
        Me.SplitContainer_Titre.Panel2.Controls.Add(Me.TextBox_JDB_Aval_Repere_Depart_Folio)
        Me.SplitContainer_Titre.Panel2.Controls.Add(Me.Label22)
        Me.SplitContainer_Titre.Panel2.Controls.Add(Me.TextBox_JDB_Aval_Repere_Arrivée_Folio)
        Me.SplitContainer_Titre.Panel2.Controls.Add(Me.Label23)
        Me.SplitContainer_Titre.Panel2.Controls.Add(Me.Label25)
        Me.SplitContainer_Titre.Panel2.Controls.Add(Me.Label28)
        Me.SplitContainer_Titre.Panel2.Controls.Add(Me.Label29)
        Me.SplitContainer_Titre.Panel2.Controls.Add(Me.Label9)
        Me.SplitContainer_Titre.Panel2.Controls.Add(Me.TextBox_JDB_Amont_Repere_Depart_Folio)
        Me.SplitContainer_Titre.Panel2.Controls.Add(Me.Label4)
        Me.SplitContainer_Titre.Panel2.Controls.Add(Me.TextBox_JDB_AMONT_Reperer_Arrivée_Folio)
        Me.SplitContainer_Titre.Panel2.Controls.Add(Me.Label3)
        Me.SplitContainer_Titre.Panel2.Controls.Add(Me.Label2)
        Me.SplitContainer_Titre.Panel2.Controls.Add(Me.ComboBox_JDB_Amont_Symbole)
        Me.SplitContainer_Titre.Panel2.Controls.Add(Me.Label1)
        Me.SplitContainer_Titre.Panel2.Controls.Add(Me.ComboBox_JDB_Amont_Type)
        Me.SplitContainer_Titre.Panel2.Controls.Add(Me.Label10)
        Me.SplitContainer_Titre.Panel2.Controls.Add(Me.Label13)
        Me.SplitContainer_Titre.Panel2.Controls.Add(Me.Label14)
        Me.SplitContainer_Titre.Panel2.Controls.Add(Me.Label15)
        Me.SplitContainer_Titre.Panel2.Controls.Add(Me.Label16)
        Me.SplitContainer_Titre.Panel2.Controls.Add(Me.Label17)
        Me.SplitContainer_Titre.Panel2.Controls.Add(Me.Label18)
        Me.SplitContainer_Titre.Panel2.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        '
        'Label_Titre
        '
        resources.ApplyResources(Me.Label_Titre, "Label_Titre")
        Me.Label_Titre.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label_Titre.Name = "Label_Titre"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'TextBox_Amont_Reperer_JDB
        '
        resources.ApplyResources(Me.TextBox_Amont_Reperer_JDB, "TextBox_Amont_Reperer_JDB")
        Me.TextBox_Amont_Reperer_JDB.Name = "TextBox_Amont_Reperer_JDB"
        '
        'TextBox_JDB_Aval_Nom_JDB
        '
        resources.ApplyResources(Me.TextBox_JDB_Aval_Nom_JDB, "TextBox_JDB_Aval_Nom_JDB")
        Me.TextBox_JDB_Aval_Nom_JDB.Name = "TextBox_JDB_Aval_Nom_JDB"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'DataGridView_Protection
        '
        Me.DataGridView_Protection.AllowUserToAddRows = False
        Me.DataGridView_Protection.AllowUserToDeleteRows = False
        Me.DataGridView_Protection.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.LightSkyBlue
        Me.DataGridView_Protection.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView_Protection.BackgroundColor = System.Drawing.SystemColors.ControlLightLight
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView_Protection.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridView_Protection.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView_Protection.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.HANDLE_DEPART, Me.HANDLE_PROTECTION, Me.HANDLE_ACCESSOIRE_PROTECTION, Me.HANDLE_AMONT_RAC, Me.TYPE_PROTECTION, Me.PROTECTION, Me.REPERE, Me.INTENSITE, Me.DIFFERENTIEL, Me.TYPE, Me.ACCESSOIRE_PROTECTION, Me.REPERE_ACCESSOIRE_PROTECTION, Me.AMONT_RAC})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView_Protection.DefaultCellStyle = DataGridViewCellStyle3
        resources.ApplyResources(Me.DataGridView_Protection, "DataGridView_Protection")
        Me.DataGridView_Protection.Name = "DataGridView_Protection"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView_Protection.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.DataGridView_Protection.RowHeadersVisible = False
        '
        'HANDLE_DEPART
        '
        resources.ApplyResources(Me.HANDLE_DEPART, "HANDLE_DEPART")
        Me.HANDLE_DEPART.Name = "HANDLE_DEPART"
        '
        'HANDLE_PROTECTION
        '
        resources.ApplyResources(Me.HANDLE_PROTECTION, "HANDLE_PROTECTION")
        Me.HANDLE_PROTECTION.Name = "HANDLE_PROTECTION"
        '
        'HANDLE_ACCESSOIRE_PROTECTION
        '
        resources.ApplyResources(Me.HANDLE_ACCESSOIRE_PROTECTION, "HANDLE_ACCESSOIRE_PROTECTION")
        Me.HANDLE_ACCESSOIRE_PROTECTION.Name = "HANDLE_ACCESSOIRE_PROTECTION"
        '
        'HANDLE_AMONT_RAC
        '
        resources.ApplyResources(Me.HANDLE_AMONT_RAC, "HANDLE_AMONT_RAC")
        Me.HANDLE_AMONT_RAC.Name = "HANDLE_AMONT_RAC"
        '
        'TYPE_PROTECTION
        '
        Me.TYPE_PROTECTION.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.TYPE_PROTECTION.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.ComboBox
        Me.TYPE_PROTECTION.DisplayStyleForCurrentCellOnly = True
        Me.TYPE_PROTECTION.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.TYPE_PROTECTION, "TYPE_PROTECTION")
        Me.TYPE_PROTECTION.Items.AddRange(New Object() {"", "Mono", "Tétra", "Tri", "Tri TNC-TNS", "Uni+Neutre"})
        Me.TYPE_PROTECTION.Name = "TYPE_PROTECTION"
        Me.TYPE_PROTECTION.Sorted = True
        '
        'PROTECTION
        '
        Me.PROTECTION.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.PROTECTION.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.ComboBox
        Me.PROTECTION.DisplayStyleForCurrentCellOnly = True
        Me.PROTECTION.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.PROTECTION, "PROTECTION")
        Me.PROTECTION.Items.AddRange(New Object() {"", "Aucune", "Disjoncteur", "Interrupteur", "Sectionneur"})
        Me.PROTECTION.Name = "PROTECTION"
        Me.PROTECTION.Sorted = True
        '
        'REPERE
        '
        Me.REPERE.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        resources.ApplyResources(Me.REPERE, "REPERE")
        Me.REPERE.MaxInputLength = 100
        Me.REPERE.Name = "REPERE"
        Me.REPERE.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'INTENSITE
        '
        Me.INTENSITE.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        resources.ApplyResources(Me.INTENSITE, "INTENSITE")
        Me.INTENSITE.MaxInputLength = 100
        Me.INTENSITE.Name = "INTENSITE"
        Me.INTENSITE.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DIFFERENTIEL
        '
        Me.DIFFERENTIEL.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        resources.ApplyResources(Me.DIFFERENTIEL, "DIFFERENTIEL")
        Me.DIFFERENTIEL.MaxInputLength = 100
        Me.DIFFERENTIEL.Name = "DIFFERENTIEL"
        Me.DIFFERENTIEL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'TYPE
        '
        Me.TYPE.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        resources.ApplyResources(Me.TYPE, "TYPE")
        Me.TYPE.MaxInputLength = 100
        Me.TYPE.Name = "TYPE"
        Me.TYPE.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'ACCESSOIRE_PROTECTION
        '
        Me.ACCESSOIRE_PROTECTION.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.ACCESSOIRE_PROTECTION.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.ComboBox
        Me.ACCESSOIRE_PROTECTION.DisplayStyleForCurrentCellOnly = True
        resources.ApplyResources(Me.ACCESSOIRE_PROTECTION, "ACCESSOIRE_PROTECTION")
        Me.ACCESSOIRE_PROTECTION.Items.AddRange(New Object() {"", "Bobine MX", "Contact NO", "Contact NF", "Contact SD"})
        Me.ACCESSOIRE_PROTECTION.Name = "ACCESSOIRE_PROTECTION"
        Me.ACCESSOIRE_PROTECTION.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'REPERE_ACCESSOIRE_PROTECTION
        '
        Me.REPERE_ACCESSOIRE_PROTECTION.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        resources.ApplyResources(Me.REPERE_ACCESSOIRE_PROTECTION, "REPERE_ACCESSOIRE_PROTECTION")
        Me.REPERE_ACCESSOIRE_PROTECTION.Name = "REPERE_ACCESSOIRE_PROTECTION"
        '
        'AMONT_RAC
        '
        Me.AMONT_RAC.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.AMONT_RAC.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.ComboBox
        Me.AMONT_RAC.DisplayStyleForCurrentCellOnly = True
        resources.ApplyResources(Me.AMONT_RAC, "AMONT_RAC")
        Me.AMONT_RAC.Items.AddRange(New Object() {"", "General Sur JDB", "General Sur JDB - Phase 2", "General Sur JDB - Phase 3"})
        Me.AMONT_RAC.Name = "AMONT_RAC"
        '
        'Label35
        '
        resources.ApplyResources(Me.Label35, "Label35")
        Me.Label35.Name = "Label35"
        '
        'TextBox_JDB_Amont_Element_Apres_Prot
        '
        resources.ApplyResources(Me.TextBox_JDB_Amont_Element_Apres_Prot, "TextBox_JDB_Amont_Element_Apres_Prot")
        Me.TextBox_JDB_Amont_Element_Apres_Prot.Name = "TextBox_JDB_Amont_Element_Apres_Prot"
        '
        'Label37
        '
        resources.ApplyResources(Me.Label37, "Label37")
        Me.Label37.Name = "Label37"
        '
        'ComboBox_JDB_Amont_Element_Apres_prot
        '
        Me.ComboBox_JDB_Amont_Element_Apres_prot.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_JDB_Amont_Element_Apres_prot.FormattingEnabled = True
        Me.ComboBox_JDB_Amont_Element_Apres_prot.Items.AddRange(New Object() {resources.GetString("ComboBox_JDB_Amont_Element_Apres_prot.Items"), resources.GetString("ComboBox_JDB_Amont_Element_Apres_prot.Items1"), resources.GetString("ComboBox_JDB_Amont_Element_Apres_prot.Items2"), resources.GetString("ComboBox_JDB_Amont_Element_Apres_prot.Items3"), resources.GetString("ComboBox_JDB_Amont_Element_Apres_prot.Items4"), resources.GetString("ComboBox_JDB_Amont_Element_Apres_prot.Items5"), resources.GetString("ComboBox_JDB_Amont_Element_Apres_prot.Items6")})
        resources.ApplyResources(Me.ComboBox_JDB_Amont_Element_Apres_prot, "ComboBox_JDB_Amont_Element_Apres_prot")
        Me.ComboBox_JDB_Amont_Element_Apres_prot.Name = "ComboBox_JDB_Amont_Element_Apres_prot"
        '
        'ComboBox_JDB_Aval_Symbole_JDB
        '
        Me.ComboBox_JDB_Aval_Symbole_JDB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_JDB_Aval_Symbole_JDB.FormattingEnabled = True
        Me.ComboBox_JDB_Aval_Symbole_JDB.Items.AddRange(New Object() {resources.GetString("ComboBox_JDB_Aval_Symbole_JDB.Items"), resources.GetString("ComboBox_JDB_Aval_Symbole_JDB.Items1"), resources.GetString("ComboBox_JDB_Aval_Symbole_JDB.Items2"), resources.GetString("ComboBox_JDB_Aval_Symbole_JDB.Items3"), resources.GetString("ComboBox_JDB_Aval_Symbole_JDB.Items4"), resources.GetString("ComboBox_JDB_Aval_Symbole_JDB.Items5"), resources.GetString("ComboBox_JDB_Aval_Symbole_JDB.Items6"), resources.GetString("ComboBox_JDB_Aval_Symbole_JDB.Items7")})
        resources.ApplyResources(Me.ComboBox_JDB_Aval_Symbole_JDB, "ComboBox_JDB_Aval_Symbole_JDB")
        Me.ComboBox_JDB_Aval_Symbole_JDB.Name = "ComboBox_JDB_Aval_Symbole_JDB"
        '
        'ComboBox_JDB_AVAL_Type
        '
        Me.ComboBox_JDB_AVAL_Type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBox_JDB_AVAL_Type, "ComboBox_JDB_AVAL_Type")
        Me.ComboBox_JDB_AVAL_Type.FormattingEnabled = True
        Me.ComboBox_JDB_AVAL_Type.Items.AddRange(New Object() {resources.GetString("ComboBox_JDB_AVAL_Type.Items"), resources.GetString("ComboBox_JDB_AVAL_Type.Items1"), resources.GetString("ComboBox_JDB_AVAL_Type.Items2"), resources.GetString("ComboBox_JDB_AVAL_Type.Items3")})
        Me.ComboBox_JDB_AVAL_Type.Name = "ComboBox_JDB_AVAL_Type"
        '
        'Button_Cancel
        '
        resources.ApplyResources(Me.Button_Cancel, "Button_Cancel")
        Me.Button_Cancel.Name = "Button_Cancel"
        Me.Button_Cancel.UseVisualStyleBackColor = True
        '
        'Button_OK
        '
        resources.ApplyResources(Me.Button_OK, "Button_OK")
        Me.Button_OK.Name = "Button_OK"
        Me.Button_OK.UseVisualStyleBackColor = True
        '
        'TextBox_JDB_Aval_Repere_Apres_Prot
        '
        resources.ApplyResources(Me.TextBox_JDB_Aval_Repere_Apres_Prot, "TextBox_JDB_Aval_Repere_Apres_Prot")
        Me.TextBox_JDB_Aval_Repere_Apres_Prot.Name = "TextBox_JDB_Aval_Repere_Apres_Prot"
        '
        'Label33
        '
        resources.ApplyResources(Me.Label33, "Label33")
        Me.Label33.Name = "Label33"
        '
        'Label34
        '
        resources.ApplyResources(Me.Label34, "Label34")
        Me.Label34.Name = "Label34"
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        '
        'ComboBox_JDB_Aval_Element_Apres_Prot
        '
        Me.ComboBox_JDB_Aval_Element_Apres_Prot.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_JDB_Aval_Element_Apres_Prot.FormattingEnabled = True
        Me.ComboBox_JDB_Aval_Element_Apres_Prot.Items.AddRange(New Object() {resources.GetString("ComboBox_JDB_Aval_Element_Apres_Prot.Items"), resources.GetString("ComboBox_JDB_Aval_Element_Apres_Prot.Items1"), resources.GetString("ComboBox_JDB_Aval_Element_Apres_Prot.Items2"), resources.GetString("ComboBox_JDB_Aval_Element_Apres_Prot.Items3"), resources.GetString("ComboBox_JDB_Aval_Element_Apres_Prot.Items4"), resources.GetString("ComboBox_JDB_Aval_Element_Apres_Prot.Items5"), resources.GetString("ComboBox_JDB_Aval_Element_Apres_Prot.Items6")})
        resources.ApplyResources(Me.ComboBox_JDB_Aval_Element_Apres_Prot, "ComboBox_JDB_Aval_Element_Apres_Prot")
        Me.ComboBox_JDB_Aval_Element_Apres_Prot.Name = "ComboBox_JDB_Aval_Element_Apres_Prot"
        '
        'Label32
        '
        resources.ApplyResources(Me.Label32, "Label32")
        Me.Label32.Name = "Label32"
        '
        'TextBox_JDB_Aval_Repere_Depart_Folio
        '
        resources.ApplyResources(Me.TextBox_JDB_Aval_Repere_Depart_Folio, "TextBox_JDB_Aval_Repere_Depart_Folio")
        Me.TextBox_JDB_Aval_Repere_Depart_Folio.Name = "TextBox_JDB_Aval_Repere_Depart_Folio"
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.Name = "Label22"
        '
        'TextBox_JDB_Aval_Repere_Arrivée_Folio
        '
        resources.ApplyResources(Me.TextBox_JDB_Aval_Repere_Arrivée_Folio, "TextBox_JDB_Aval_Repere_Arrivée_Folio")
        Me.TextBox_JDB_Aval_Repere_Arrivée_Folio.Name = "TextBox_JDB_Aval_Repere_Arrivée_Folio"
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Name = "Label23"
        '
        'Label25
        '
        resources.ApplyResources(Me.Label25, "Label25")
        Me.Label25.Name = "Label25"
        '
        'Label28
        '
        resources.ApplyResources(Me.Label28, "Label28")
        Me.Label28.Name = "Label28"
        '
        'Label29
        '
        resources.ApplyResources(Me.Label29, "Label29")
        Me.Label29.Name = "Label29"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label9.Name = "Label9"
        '
        'TextBox_JDB_Amont_Repere_Depart_Folio
        '
        resources.ApplyResources(Me.TextBox_JDB_Amont_Repere_Depart_Folio, "TextBox_JDB_Amont_Repere_Depart_Folio")
        Me.TextBox_JDB_Amont_Repere_Depart_Folio.Name = "TextBox_JDB_Amont_Repere_Depart_Folio"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'TextBox_JDB_AMONT_Reperer_Arrivée_Folio
        '
        resources.ApplyResources(Me.TextBox_JDB_AMONT_Reperer_Arrivée_Folio, "TextBox_JDB_AMONT_Reperer_Arrivée_Folio")
        Me.TextBox_JDB_AMONT_Reperer_Arrivée_Folio.Name = "TextBox_JDB_AMONT_Reperer_Arrivée_Folio"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'ComboBox_JDB_Amont_Symbole
        '
        Me.ComboBox_JDB_Amont_Symbole.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_JDB_Amont_Symbole.FormattingEnabled = True
        Me.ComboBox_JDB_Amont_Symbole.Items.AddRange(New Object() {resources.GetString("ComboBox_JDB_Amont_Symbole.Items"), resources.GetString("ComboBox_JDB_Amont_Symbole.Items1"), resources.GetString("ComboBox_JDB_Amont_Symbole.Items2"), resources.GetString("ComboBox_JDB_Amont_Symbole.Items3"), resources.GetString("ComboBox_JDB_Amont_Symbole.Items4"), resources.GetString("ComboBox_JDB_Amont_Symbole.Items5")})
        resources.ApplyResources(Me.ComboBox_JDB_Amont_Symbole, "ComboBox_JDB_Amont_Symbole")
        Me.ComboBox_JDB_Amont_Symbole.Name = "ComboBox_JDB_Amont_Symbole"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'ComboBox_JDB_Amont_Type
        '
        Me.ComboBox_JDB_Amont_Type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_JDB_Amont_Type.FormattingEnabled = True
        Me.ComboBox_JDB_Amont_Type.Items.AddRange(New Object() {resources.GetString("ComboBox_JDB_Amont_Type.Items"), resources.GetString("ComboBox_JDB_Amont_Type.Items1"), resources.GetString("ComboBox_JDB_Amont_Type.Items2"), resources.GetString("ComboBox_JDB_Amont_Type.Items3")})
        resources.ApplyResources(Me.ComboBox_JDB_Amont_Type, "ComboBox_JDB_Amont_Type")
        Me.ComboBox_JDB_Amont_Type.Name = "ComboBox_JDB_Amont_Type"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label10.Name = "Label10"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label13.Name = "Label13"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label18.Name = "Label18"
        '
        'OpenFileDialog_JPG
        '
        resources.ApplyResources(Me.OpenFileDialog_JPG, "OpenFileDialog_JPG")
        '
        'OpenFileDialog_DWG
        '
        resources.ApplyResources(Me.OpenFileDialog_DWG, "OpenFileDialog_DWG")
        '
        'Form_JDB_Schema_Elec
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer_Titre)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_JDB_Schema_Elec"
        Me.SplitContainer_Titre.Panel1.ResumeLayout(False)
        Me.SplitContainer_Titre.Panel1.PerformLayout()
        Me.SplitContainer_Titre.Panel2.ResumeLayout(False)
        Me.SplitContainer_Titre.Panel2.PerformLayout()
        CType(Me.SplitContainer_Titre, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer_Titre.ResumeLayout(False)
        CType(Me.DataGridView_Protection, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer_Titre As System.Windows.Forms.SplitContainer
    Friend WithEvents Label_Titre As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog_JPG As System.Windows.Forms.OpenFileDialog
    Friend WithEvents OpenFileDialog_DWG As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TextBox_JDB_Amont_Repere_Depart_Folio As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBox_JDB_AMONT_Reperer_Arrivée_Folio As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents ComboBox_JDB_Aval_Element_Apres_Prot As System.Windows.Forms.ComboBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents TextBox_JDB_Aval_Repere_Depart_Folio As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents TextBox_JDB_Aval_Repere_Arrivée_Folio As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Button_Cancel As System.Windows.Forms.Button
    Friend WithEvents Button_OK As System.Windows.Forms.Button
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents TextBox_JDB_Amont_Element_Apres_Prot As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox_JDB_Aval_Symbole_JDB As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox_JDB_AVAL_Type As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox_JDB_Amont_Symbole As System.Windows.Forms.ComboBox
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents ComboBox_JDB_Amont_Element_Apres_prot As System.Windows.Forms.ComboBox
    Friend WithEvents DataGridView_Protection As System.Windows.Forms.DataGridView
    Friend WithEvents ComboBox_JDB_Amont_Type As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TextBox_Amont_Reperer_JDB As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_JDB_Aval_Nom_JDB As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TextBox_JDB_Aval_Repere_Apres_Prot As System.Windows.Forms.TextBox
    Friend WithEvents HANDLE_DEPART As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents HANDLE_PROTECTION As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents HANDLE_ACCESSOIRE_PROTECTION As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents HANDLE_AMONT_RAC As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TYPE_PROTECTION As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents PROTECTION As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents REPERE As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents INTENSITE As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DIFFERENTIEL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TYPE As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ACCESSOIRE_PROTECTION As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents REPERE_ACCESSOIRE_PROTECTION As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents AMONT_RAC As System.Windows.Forms.DataGridViewComboBoxColumn
End Class
