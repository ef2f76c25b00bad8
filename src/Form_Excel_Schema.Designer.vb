<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Excel_Schema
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

    'REMARRQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Excel_Schema))
        Me.SplitContainer_Titre = New System.Windows.Forms.SplitContainer()
        Me.Label_Titre = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.FlowLayoutPanel_wait2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.Button_Ouvrir_image = New System.Windows.Forms.Button()
        Me.TextBox_Logo = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TextBox_fil_excel = New System.Windows.Forms.TextBox()
        Me.Button_creer = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button_fichier = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.OpenFileDialog_JPG = New System.Windows.Forms.OpenFileDialog()
        Me.OpenFileDialog_DWG = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog_Excel = New System.Windows.Forms.SaveFileDialog()
        Me.OpenFileDialog_Excel = New System.Windows.Forms.OpenFileDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        CType(Me.SplitContainer_Titre, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer_Titre.Panel1.SuspendLayout()
        Me.SplitContainer_Titre.Panel2.SuspendLayout()
        Me.SplitContainer_Titre.SuspendLayout()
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
        Me.SplitContainer_Titre.Panel2.Controls.Add(Me.Label2)
        Me.SplitContainer_Titre.Panel2.Controls.Add(Me.FlowLayoutPanel_wait2)
        Me.SplitContainer_Titre.Panel2.Controls.Add(Me.Button_Ouvrir_image)
        Me.SplitContainer_Titre.Panel2.Controls.Add(Me.TextBox_Logo)
        Me.SplitContainer_Titre.Panel2.Controls.Add(Me.Button1)
        Me.SplitContainer_Titre.Panel2.Controls.Add(Me.TextBox_fil_excel)
        Me.SplitContainer_Titre.Panel2.Controls.Add(Me.Button_creer)
        Me.SplitContainer_Titre.Panel2.Controls.Add(Me.Label1)
        Me.SplitContainer_Titre.Panel2.Controls.Add(Me.Button_fichier)
        Me.SplitContainer_Titre.Panel2.Controls.Add(Me.Label10)
        Me.SplitContainer_Titre.Panel2.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        '
        'Label_Titre
        '
        resources.ApplyResources(Me.Label_Titre, "Label_Titre")
        Me.Label_Titre.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label_Titre.Name = "Label_Titre"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'FlowLayoutPanel_wait2
        '
        resources.ApplyResources(Me.FlowLayoutPanel_wait2, "FlowLayoutPanel_wait2")
        Me.FlowLayoutPanel_wait2.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.FlowLayoutPanel_wait2.BackgroundImage = My.Resources.Traitement2
        Me.FlowLayoutPanel_wait2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FlowLayoutPanel_wait2.Name = "FlowLayoutPanel_wait2"
        '
        'Button_Ouvrir_image
        '
        resources.ApplyResources(Me.Button_Ouvrir_image, "Button_Ouvrir_image")
        Me.Button_Ouvrir_image.Name = "Button_Ouvrir_image"
        Me.Button_Ouvrir_image.UseVisualStyleBackColor = True
        '
        'TextBox_Logo
        '
        resources.ApplyResources(Me.TextBox_Logo, "TextBox_Logo")
        Me.TextBox_Logo.Name = "TextBox_Logo"
        Me.TextBox_Logo.ReadOnly = True
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'TextBox_fil_excel
        '
        resources.ApplyResources(Me.TextBox_fil_excel, "TextBox_fil_excel")
        Me.TextBox_fil_excel.Name = "TextBox_fil_excel"
        Me.TextBox_fil_excel.ReadOnly = True
        '
        'Button_creer
        '
        resources.ApplyResources(Me.Button_creer, "Button_creer")
        Me.Button_creer.Name = "Button_creer"
        Me.Button_creer.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label1.Name = "Label1"
        '
        'Button_fichier
        '
        resources.ApplyResources(Me.Button_fichier, "Button_fichier")
        Me.Button_fichier.Name = "Button_fichier"
        Me.Button_fichier.UseVisualStyleBackColor = True
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label10.Name = "Label10"
        '
        'OpenFileDialog_JPG
        '
        resources.ApplyResources(Me.OpenFileDialog_JPG, "OpenFileDialog_JPG")
        '
        'OpenFileDialog_DWG
        '
        resources.ApplyResources(Me.OpenFileDialog_DWG, "OpenFileDialog_DWG")
        '
        'SaveFileDialog_Excel
        '
        resources.ApplyResources(Me.SaveFileDialog_Excel, "SaveFileDialog_Excel")
        '
        'OpenFileDialog_Excel
        '
        resources.ApplyResources(Me.OpenFileDialog_Excel, "OpenFileDialog_Excel")
        '
        'OpenFileDialog1
        '
        resources.ApplyResources(Me.OpenFileDialog1, "OpenFileDialog1")
        '
        'Form_Excel_Schema
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer_Titre)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_Excel_Schema"
        Me.SplitContainer_Titre.Panel1.ResumeLayout(False)
        Me.SplitContainer_Titre.Panel1.PerformLayout()
        Me.SplitContainer_Titre.Panel2.ResumeLayout(False)
        Me.SplitContainer_Titre.Panel2.PerformLayout()
        CType(Me.SplitContainer_Titre, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer_Titre.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OpenFileDialog_JPG As System.Windows.Forms.OpenFileDialog
    Friend WithEvents OpenFileDialog_DWG As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label_Titre As System.Windows.Forms.Label
    Friend WithEvents SplitContainer_Titre As System.Windows.Forms.SplitContainer
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Button_creer As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button_fichier As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog_Excel As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFileDialog_Excel As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TextBox_fil_excel As System.Windows.Forms.TextBox
    Friend WithEvents Button_Ouvrir_image As System.Windows.Forms.Button
    Friend WithEvents TextBox_Logo As System.Windows.Forms.TextBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FlowLayoutPanel_wait2 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
