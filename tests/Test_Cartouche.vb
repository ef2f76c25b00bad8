Imports System.Drawing.Imaging
Imports System.Xml.Linq
Imports ZenneLin

''' <summary>
''' Title blocks: the job, company, revision and short-circuit buttons write their fields
''' into the title blocks of every folio, read back on opening; the logo is resized beside the
''' drawing to the title block's image.
''' </summary>
<TestFixture>
Public Class Test_Cartouche

    ''' <summary>Answers the next message box with OK, keeping its text.</summary>
    Private Shared Function Message_lu(Messages As List(Of String)) As Action(Of Form)
        Return Sub(Boite As Form)
                   Messages.Add(Champ(Boite, "msgbox_text"))
                   Boite.DialogResult = DialogResult.OK
               End Sub
    End Function

    <Test>
    Public Sub Chaque_bouton_du_cartouche_ecrit_ses_champs_dans_tous_les_folios()
        Dim Str_Fichier = Schema_deux_folios()
        Ouvrir(Str_Fichier)
        Dim Forme = Fenetre()
        Dim Affaire = {Forme.TextBox_numero_affaire, Forme.TextBox_nom_client, Forme.TextBox_service_client, Forme.TextBox_titre_affaire,
                       Forme.TextBox_ss_titre_affaire, Forme.TextBox_titre_plan, Forme.TextBox_ss_titre_plan, Forme.TextBox_numero_plan}
        Dim Societe = {Forme.TextBox_nom_societe, Forme.TextBox_Adresse, Forme.TextBox_Code_postal_et_ville, Forme.TextBox_Contact}
        Dim ICC = {Forme.TextBox_IK1, Forme.TextBox_IK2, Forme.TextBox_Régime_de_neutre}
        For Each Zone In Affaire.Concat(Societe).Concat(ICC)
            Zone.Text = Zone.Name & " saisi"
        Next
        Forme.RichTextBox_descirption_armoire.Text = "Armoire TGBT" & vbLf & "IP55"
        Dim Indice = {"Création", "01/02/2026", "JD", "PM", "LB"}
        Dim Colonnes = {"Column_Description", "Column_Date", "Column_Dessiné", "Column_Verifié", "Column_Approuvé"}
        For c = 0 To 4
            Forme.DataGridView_Indice.Item(Colonnes(c), 0).Value = Indice(c)
        Next
        For Each Str_Bouton In {"Button_Valider_Info_Affaire_Click", "Button_Maj_Info_Societe_Click_1", "Button_Valid_Cartouche_Click", "Button_valider_maj_icc_Click"}
            Repondre("OK")
            Cliquer(Str_Bouton)
        Next
        Enregistrer()

        ' Every title block holds the fields: the cover page and the four folios.
        Dim Cartouches = Blocs(Str_Fichier).Where(Function(b) b.Nom = "FDP_PDG" Or b.Nom = "FDP_FOLIO").ToList()
        Assert.AreEqual(5, Cartouches.Count)
        For Each Cartouche In Cartouches
            Assert.AreEqual("TextBox_numero_affaire saisi", Cartouche.Attributs("NUMAFF"))
            Assert.AreEqual("TextBox_titre_plan saisi", Cartouche.Attributs("TITREPLAN"))
            Assert.AreEqual("TextBox_Contact saisi", Cartouche.Attributs("NUMERO_TELEPHONE"))
            Assert.AreEqual("01/02/2026", Cartouche.Attributs("DATEA"))
            Assert.AreEqual("LB", Cartouche.Attributs("NOMAPRA"))
        Next
        ' The short-circuit data belong to the cover page, the only title block with those tags.
        Dim Page_de_garde = Cartouches.Single(Function(b) b.Nom = "FDP_PDG").Attributs
        Assert.AreEqual("TextBox_IK2 saisi", Page_de_garde("IK2"))
        Assert.AreEqual("Armoire TGBT\PIP55", Page_de_garde("INFORMATIONS_ARMOIRE"))

        ' Opening the drawing again reads every field back into the form.
        For Each Zone In Affaire.Concat(Societe).Concat(ICC)
            Zone.Text = ""
        Next
        Ouvrir(Str_Fichier)
        For Each Zone In Affaire.Concat(Societe).Concat(ICC)
            Assert.AreEqual(Zone.Name & " saisi", Zone.Text)
        Next
        CollectionAssert.AreEqual({"Armoire TGBT", "IP55"}, Forme.RichTextBox_descirption_armoire.Lines)
        For c = 0 To 4
            Assert.AreEqual(Indice(c), Forme.DataGridView_Indice.Item(Colonnes(c), 0).Value)
        Next
    End Sub

    ''' <summary>An image of that size and colour, saved as PNG in the temp folder.</summary>
    Private Shared Function Image_png(Largeur As Integer, Hauteur As Integer, Couleur As Color) As String
        Dim Str_Image = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".png")
        Using Image As New Bitmap(Largeur, Hauteur)
            Using Dessin = Graphics.FromImage(Image)
                Dessin.Clear(Couleur)
            End Using
            Image.Save(Str_Image, ImageFormat.Png)
        End Using
        Return Str_Image
    End Function

    ''' <summary>Size and centre colour of the logo beside the drawing.</summary>
    Private Shared Function Logo(Str_Fichier As String) As String
        Using Image As New Bitmap(Path.Combine(Path.GetDirectoryName(Str_Fichier), "Logo.jpg"))
            Dim Centre = Image.GetPixel(Image.Width \ 2, Image.Height \ 2)
            Return Image.Width & "x" & Image.Height & If(Centre.R > 200 And Centre.B < 50, " rouge", If(Centre.B > 200 And Centre.R < 50, " bleu", " ?"))
        End Using
    End Function

    <Test>
    Public Sub Le_logo_prend_la_taille_de_l_image_du_cartouche()
        Dim Str_Fichier = Copie_du_modele()
        Ouvrir(Str_Fichier)
        Dim Messages As New List(Of String)
        ' From the logo named in the settings.
        Call New Class_Fichier_Ini().Function_Write_Valeur_Fichier_INI_XML("SOCIETE", "INFO-LOGO", Image_png(50, 30, Color.Red))
        Repondre(Message_lu(Messages))
        Cliquer("Button_save_info_logo_Click")
        Assert.AreEqual("400x200 rouge", Logo(Str_Fichier))
        ' From a chosen file, as the Excel import does.
        Appeler(Fenetre, "Mise_a_jour_logo_suivant_path", Image_png(40, 40, Color.Blue))
        Assert.AreEqual("400x200 bleu", Logo(Str_Fichier))
        CollectionAssert.AreEqual({ZenneLin.My.Resources.Resources.Traitement_terminé_Image_crée_}, Messages)
    End Sub

    <Test>
    Public Sub Sans_image_dans_le_cartouche_l_utilisateur_est_prevenu()
        Dim Str_Fichier = Copie_du_modele()
        Dim Dessin = XDocument.Load(Str_Fichier)
        Dessin.Descendants("RasterImage").Remove()
        Dessin.Save(Str_Fichier)
        Ouvrir(Str_Fichier)
        Dim Messages As New List(Of String)
        Call New Class_Fichier_Ini().Function_Write_Valeur_Fichier_INI_XML("SOCIETE", "INFO-LOGO", Image_png(50, 30, Color.Red))
        Repondre(Message_lu(Messages), Message_lu(Messages))
        Cliquer("Button_save_info_logo_Click")
        Assert.AreEqual(ZenneLin.My.Resources.Resources.Aucun_logo_trouvé_dans_votre_p, Messages(0))
        Assert.IsFalse(File.Exists(Path.Combine(Path.GetDirectoryName(Str_Fichier), "Logo.jpg")))
    End Sub

End Class
