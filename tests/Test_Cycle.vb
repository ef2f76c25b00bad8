Imports System.Text.RegularExpressions
Imports System.Xml.Linq
Imports Teigha.DatabaseServices
Imports Teigha.Geometry
Imports Teigha.GraphicsSystem
Imports ZenneLin

''' <summary>
''' The life of a drawing in the main window: new, open, save, save as, the save
''' prompt, close, print to PDF, layouts per folio and moving about the drawing.
''' </summary>
<TestFixture>
Public Class Test_Cycle

    ''' <summary>
    ''' Each test gets its own temporary folder, created in Preparer and deleted with its contents
    ''' in Verifier_reponses.
    ''' </summary>
    Private Str_Dossier As String

    <SetUp>
    Public Sub Preparer()
        ' The "N" format gives the GUID as 32 hex digits without hyphens, so every run and every
        ' test writes to a fresh folder and no file from another test can be picked up.
        Str_Dossier = Path.Combine(Path.GetTempPath(), "Test_Cycle_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Str_Dossier)
        ' Answers still queued by a test that failed before its windows opened would otherwise be
        ' taken by the next test's windows.
        Oublier_reponses()
        ' Each test starts with no unsaved change, whatever the test before it left.
        Fenetre.Bool_modification_du_dwg = False
    End Sub

    <TearDown>
    Public Sub Verifier_reponses()
        ' The count is read before Oublier_reponses clears it. The assertion comes last so that
        ' the folder is deleted even when answers were left unused.
        Dim Int_restantes As Integer = Reponses_restantes()
        Oublier_reponses()
        Directory.Delete(Str_Dossier, True)
        Assert.AreEqual(0, Int_restantes, "a window that was expected did not open")
    End Sub

    ''' <summary>
    ''' A schematic: cover page, two folios with one départ each, and the layouts named (each with
    ''' one viewport).
    ''' </summary>
    Private Function Dessin(Str_Nom As String, ParamArray Presentations() As String) As String
        Dim Str_Path As String = Path.Combine(Str_Dossier, Str_Nom)
        ' The cover page sits at the origin and the folio frames follow every 3370 units along X.
        ' Each frame is 2970 by 2100, so folio 1 covers 3370 to 6340. Each départ block sits at Y
        ' 265 inside its folio's frame, and the tests work their expected view centres out from
        ' these sizes.
        Dim Blocs = <Blocks>
                        <Block name="*Model_Space">
                            <BlockReference name="FDP_PDG" x="0" y="0">
                                <Attribute tag="NUMAFF" text="AFF-42"/>
                                <Attribute tag="NOMCLIENT" text="Client Nord"/>
                                <Attribute tag="NOM_SOCIETE" text="Elec Sud"/>
                                <Attribute tag="MODIFA" text="Création"/>
                            </BlockReference>
                            <BlockReference name="FDP_FOLIO" x="3370" y="0">
                                <Attribute tag="FOLIO" text="1"/>
                                <Attribute tag="NOMFOLIO" text="Eclairage"/>
                            </BlockReference>
                            <BlockReference name="ELEM_DEPART" x="3370" y="265">
                                <Attribute tag="NOM_DEPART" text="D1"/>
                            </BlockReference>
                            <BlockReference name="FDP_FOLIO" x="6740" y="0">
                                <Attribute tag="FOLIO" text="2"/>
                                <Attribute tag="NOMFOLIO" text="Prises"/>
                            </BlockReference>
                            <BlockReference name="ELEM_DEPART" x="6740" y="265">
                                <Attribute tag="NOM_DEPART" text="D2"/>
                            </BlockReference>
                        </Block>
                        <Block name="FDP_PDG" maxX="2970" maxY="2100"/>
                        <Block name="FDP_FOLIO" maxX="2970" maxY="2100"/>
                        <Block name="ELEM_DEPART" maxX="297" maxY="800"/>
                    </Blocks>
        ' The model layout always takes tab 0, so the requested layouts are numbered from 1 in the
        ' order given.
        Dim Liste = <Layouts><Layout name="Model" tabOrder="0" block="*Model_Space"/></Layouts>
        For i = 0 To Presentations.Length - 1
            ' Each requested layout gets its own paper-space block, numbered from 0, holding a
            ' single locked 400 by 280 viewport.
            Blocs.Add(<Block name=<%= "*Paper_Space" & i %>>
                          <Viewport locked="true" centerX="0" centerY="0" width="400" height="280"/>
                      </Block>)
            Liste.Add(<Layout name=<%= Presentations(i) %> tabOrder=<%= i + 1 %> block=<%= "*Paper_Space" & i %>/>)
        Next
        ' The drawing is written as XML under the given name, and the tests read the saved files
        ' back as text or XML in the same way.
        Dim Document = <Drawing version="1"><%= Blocs %><%= Liste %></Drawing>
        Document.Save(Str_Path)
        Return Str_Path
    End Function

    ''' <summary>Opens the drawing through the toolbar, as the user does.</summary>
    Private Sub Ouvrir(Str_Path As String)
        ' The path is queued before the click so that the file dialog the button opens finds it.
        Repondre(Str_Path)
        Cliquer("OuvrirToolStripButton_Click")
        ' A drawing that fails to open stops the test here rather than in a later, less clear
        ' assertion.
        Assert.IsTrue(Fenetre.bool_open_dwg, "the drawing did not open")
    End Sub

    Private Function Textes_arbre() As String()
        ' Only the children of the "Noeud_Folios" node are read, in tree order.
        Return Fenetre.TreeView_Folio.Nodes("Noeud_Folios").Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray()
    End Function

    Private Function Noms_departs() As String()
        ' Folio rows carry their own text in NOM_DEPART ("Jeux de barres : Folio n"), so they come
        ' back mixed in with the départ names, in grid order.
        Return Fenetre.DataGridView_Départs.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("NOM_DEPART").Value)).ToArray()
    End Function

    Private Function Vue() As LayoutHelperDevice
        ' The device is read from the window's private "hDevice" field.
        Return Champ(Fenetre, "hDevice")
    End Function

    ''' <summary>The centre of the view shown in the panel, as "X ; Y".</summary>
    Private Function Centre_vue() As String
        Return String.Format(Globalization.CultureInfo.InvariantCulture, "{0} ; {1}", Vue.ViewCenter.X, Vue.ViewCenter.Y)
    End Function

    Private Function Presentation_courante() As String
        ' The current layout is read from the database held in the window's private "db" field,
        ' not from the combo box, so the two can be checked against each other.
        Return New LayoutManager(Champ(Fenetre, "db")).CurrentLayout
    End Function

    ''' <summary>The drawing point shown at this pixel of the panel.</summary>
    Private Function Point_sous_pixel(X As Integer, Y As Integer) As Point2d
        ' Echelle is drawing units per pixel. For example, a view 2100 units high in a panel 700
        ' pixels high gives 3.
        Dim Echelle As Double = Vue.ViewHeight / Vue.Bounds.Height
        ' Y is flipped because screen rows grow downward. With Echelle 3, a 1000 by 700 panel and
        ' its centre at (5000, 1000), pixel (0, 0) gives (5000 - 1500, 1000 + 1050) = (3500,
        ' 2050).
        Return New Point2d(Vue.ViewCenter.X + (X - Vue.Bounds.Width / 2) * Echelle, Vue.ViewCenter.Y + (Vue.Bounds.Height / 2 - Y) * Echelle)
    End Function

    <Test>
    Public Sub Nouveau_schema_depuis_le_modele()
        Dim My_Fichier_Ini As New Class_Fichier_Ini
        ' The company name is kept so that the shared settings file can be put back whatever
        ' happens.
        Dim Str_Societe As String = My_Fichier_Ini.Function_Read_Valeur_Fichier_INI_XML("SOCIETE", "INFO-SOCIETE-NOM")
        My_Fichier_Ini.Function_Write_Valeur_Fichier_INI_XML("SOCIETE", "INFO-SOCIETE-NOM", "Elec Test")
        Dim Str_Path As String = Path.Combine(Str_Dossier, "Nouveau.dwg")
        Try
            Repondre(Str_Path)
            Cliquer("NouveauToolStripButton_Click")
        Finally
            ' The settings file lives outside the temporary folder, so it is restored in Finally
            ' even when the click throws.
            My_Fichier_Ini.Function_Write_Valeur_Fichier_INI_XML("SOCIETE", "INFO-SOCIETE-NOM", Str_Societe)
        End Try

        Dim Forme = Fenetre()
        Assert.IsTrue(Forme.bool_open_dwg)
        Assert.IsTrue(Forme.Bool_modification_du_dwg)
        Assert.IsTrue(File.Exists(Str_Path))
        ' The title is a fixed prefix followed by the full path of the drawing.
        Assert.AreEqual("DRANERO-BrasaNix - " & Str_Path, Forme.Text)
        Assert.AreEqual("Folio 000 - Page de garde", Textes_arbre()(0))
        StringAssert.StartsWith("Folio 001", Textes_arbre()(1))
        Assert.AreEqual("Jeux de barres : Folio 1", Noms_departs()(0))
        ' Ten rows means one folio row plus the nine départs the model holds.
        Assert.AreEqual(10, Noms_departs().Length, "a folio row and its 9 départs")
        ' The company comes from the settings.
        Assert.AreEqual("Elec Test", Forme.TextBox_nom_societe.Text)

        ' Without the model, New says so and the drawing open stays as it was.
        Dim Str_Modele As String = New Class_Logiciel_DRANERO_Applicad().Path_Schema_Elec_Modele_Dwg()
        ' The model file is moved aside and restored in Finally, so a failing test still leaves it
        ' for the other tests.
        File.Move(Str_Modele, Str_Modele & ".cache")
        Try
            ' The flag is cleared so that New raises no save prompt, and only the path and the
            ' "OK" on the message are queued.
            Forme.Bool_modification_du_dwg = False
            Repondre(Path.Combine(Str_Dossier, "Sans modele.dwg"), "OK")
            Cliquer("NouveauToolStripButton_Click")
        Finally
            File.Move(Str_Modele & ".cache", Str_Modele)
        End Try
        ' No file is created, and the title and status line still show the first drawing.
        Assert.IsFalse(File.Exists(Path.Combine(Str_Dossier, "Sans modele.dwg")))
        Assert.AreEqual("DRANERO-BrasaNix - " & Str_Path, Forme.Text)
        Assert.AreEqual("", Forme.ToolStripStatusLabel_En_cours.Text)
    End Sub

    <Test>
    Public Sub Ouvrir_lit_arbre_grille_et_cartouche()
        Ouvrir(Dessin("Ouvrir.dwg", "Presentation1"))
        Dim Forme = Fenetre()
        Assert.AreEqual("DRANERO-BrasaNix - " & Path.Combine(Str_Dossier, "Ouvrir.dwg"), Forme.Text)
        CollectionAssert.AreEqual({"Folio 000 - Page de garde", "Folio 001 - Eclairage", "Folio 002 - Prises"}, Textes_arbre())
        CollectionAssert.AreEqual({"Jeux de barres : Folio 1", "D1", "Jeux de barres : Folio 2", "D2"}, Noms_departs())
        Assert.AreEqual("AFF-42", Forme.TextBox_numero_affaire.Text)
        Assert.AreEqual("Client Nord", Forme.TextBox_nom_client.Text)
        Assert.AreEqual("Elec Sud", Forme.TextBox_nom_societe.Text)
        Assert.AreEqual("Création", Forme.DataGridView_Indice.Item("Column_Description", 0).Value)
        ' The combo lists the model first, then the layouts from the file.
        CollectionAssert.AreEqual({"Model", "Presentation1"}, Forme.ToolStripComboBox_Liste_presentation.Items)
    End Sub

    <Test>
    Public Sub Enregistrer_puis_enregistrer_sous()
        Dim Str_Path As String = Dessin("Enregistrer.dwg", "Presentation1")
        Ouvrir(Str_Path)
        Dim Forme = Fenetre()
        Forme.TextBox_nom_societe.Text = "Nouvelle Société"
        ' The "OK" answers the window the update button opens after changing the company.
        Repondre("OK")
        Cliquer("Button_Maj_Info_Societe_Click_1")
        Assert.IsTrue(Forme.Bool_modification_du_dwg)

        Repondre("OK")
        Cliquer("EnregistrerToolStripButton_Click")
        Assert.IsFalse(Forme.Bool_modification_du_dwg)
        ' The saved file holds the new name as plain text, so a text search is enough.
        StringAssert.Contains("Nouvelle Société", File.ReadAllText(Str_Path))

        Dim Str_Copie As String = Path.Combine(Str_Dossier, "Copie.dwg")
        ' The copy's path goes to the save dialog, and the "OK" to the window that follows the
        ' save.
        Repondre(Str_Copie, "OK")
        Cliquer("EnregistrerSousToolStripMenuItem_Click")
        Assert.AreEqual("DRANERO-BrasaNix - " & Str_Copie, Forme.Text)
        ' The field is emptied so that the value checked after reopening can only come from the
        ' copy.
        Forme.TextBox_nom_societe.Text = ""
        Ouvrir(Str_Copie)
        Assert.AreEqual("Nouvelle Société", Forme.TextBox_nom_societe.Text)
        ' Index 3 follows the grid order checked when opening: folio 1, D1, folio 2, D2.
        Assert.AreEqual("D2", Noms_departs()(3))
    End Sub

    <Test>
    Public Sub Enregistrer_sous_annule_garde_le_nom_et_la_modification()
        Dim Str_Path As String = Dessin("Garde.dwg", "Presentation1")
        Ouvrir(Str_Path)
        Dim Forme = Fenetre()
        ' The flag is set directly so that a cancelled Save As can be seen to leave it set.
        Forme.Bool_modification_du_dwg = True

        Repondre("Cancel")
        Cliquer("EnregistrerSousToolStripMenuItem_Click")

        Assert.AreEqual("DRANERO-BrasaNix - " & Str_Path, Forme.Text)
        ' The open dialog still names the original file, so a later Save writes to it.
        Assert.AreEqual(Str_Path, Forme.OpenFileDialog_DWG.FileName)
        Assert.IsTrue(Forme.Bool_modification_du_dwg)
        ' Cancelling must not write any file next to the original.
        CollectionAssert.AreEqual({"Garde.dwg"}, Directory.GetFiles(Str_Dossier).Select(Function(f) Path.GetFileName(f)))
    End Sub

    <Test>
    Public Sub Proposition_d_enregistrement_annuler_garde_oui_enregistre()
        Dim Str_Path As String = Dessin("Proposer.dwg", "Presentation1")
        Ouvrir(Str_Path)
        Dim Forme = Fenetre()
        Forme.TextBox_nom_client.Text = "Client Ouest"
        Repondre("OK")
        Cliquer("Button_Valider_Info_Affaire_Click")
        Assert.IsTrue(Forme.Bool_modification_du_dwg)

        ' Quitting: Cancel keeps the window open.
        Dim Fermeture As New FormClosingEventArgs(CloseReason.UserClosing, False)
        Repondre("Cancel")
        Appeler(Forme, "Form_Schema_Elec_FormClosing", Nothing, Fermeture)
        Assert.IsTrue(Fermeture.Cancel)

        ' Opening another drawing: Cancel keeps this one.
        Repondre("Cancel")
        Cliquer("OuvrirToolStripButton_Click")
        Assert.AreEqual("DRANERO-BrasaNix - " & Str_Path, Forme.Text)
        Assert.AreEqual("Client Ouest", Forme.TextBox_nom_client.Text)

        ' Closing the drawing: Yes saves it first.
        Repondre("Yes", "OK")
        Cliquer("ToolStripButton_close_dwg_Click")
        Assert.IsFalse(Forme.bool_open_dwg)
        StringAssert.Contains("Client Ouest", File.ReadAllText(Str_Path))
    End Sub

    <Test>
    Public Sub Quitter_quand_l_enregistrement_echoue_garde_la_fenetre()
        Dim Str_Path As String = Dessin("Echec.dwg", "Presentation1")
        Ouvrir(Str_Path)
        Dim Forme = Fenetre()
        Forme.Bool_modification_du_dwg = True
        ' The file can no longer be written: a folder has taken its name.
        File.Delete(Str_Path)
        Directory.CreateDirectory(Str_Path)

        Dim Fermeture As New FormClosingEventArgs(CloseReason.UserClosing, False)
        Repondre("Yes", "OK")
        Appeler(Forme, "Form_Schema_Elec_FormClosing", Nothing, Fermeture)

        ' Closing is cancelled and the drawing still counts as modified, so no change is lost.
        Assert.IsTrue(Fermeture.Cancel)
        Assert.IsTrue(Forme.Bool_modification_du_dwg)
    End Sub

    <Test>
    Public Sub Fermer_le_dessin_montre_le_dessin_vide()
        Ouvrir(Dessin("Fermer.dwg", "Presentation1"))
        Dim Forme = Fenetre()

        Cliquer("ToolStripButton_close_dwg_Click")

        Assert.IsFalse(Forme.bool_open_dwg)
        Assert.AreEqual("DRANERO-BrasaNix - Schéma Electrique", Forme.Text)
        ' After closing, the window shows an empty drawing, whose file must exist.
        Assert.IsTrue(File.Exists(New Class_Logiciel_DRANERO_Brasanix().Path_fichier_vide_dwg()))
        Assert.AreEqual(0, Textes_arbre().Length)
        Assert.AreEqual(0, Noms_departs().Length)
        Assert.AreEqual("", Forme.TextBox_numero_affaire.Text)
        CollectionAssert.AreEqual({"Model"}, Forme.ToolStripComboBox_Liste_presentation.Items)
    End Sub

    <Test>
    Public Sub Imprimer_chaque_presentation_de_folio_dans_un_PDF()
        Ouvrir(Dessin("Imprimer.dwg", "Folio 0", "Folio 1"))
        Dim Str_PDF As String = Path.Combine(Str_Dossier, "Imprimer.pdf")

        ' The PDF path goes to the save dialog, and "No" answers the second window the print
        ' opens.
        Repondre(Str_PDF, "No")
        Cliquer("ImprimerToolStripButton_Click")

        Dim Str_Contenu As String = File.ReadAllText(Str_PDF)
        StringAssert.StartsWith("%PDF", Str_Contenu)
        ' The space and slash after "/Page" keep the "/Type /Pages" tree node out of the count, so
        ' 2 means one page per folio layout.
        Assert.AreEqual(2, Regex.Matches(Str_Contenu, "/Type /Page /").Count)
        ' A MediaBox of 595.276 by 841.89 points is an A4 sheet in portrait.
        StringAssert.Contains("/MediaBox [0 0 595.276 841.89]", Str_Contenu)
    End Sub

    <Test>
    Public Sub Une_presentation_par_folio_et_changement_de_presentation()
        Dim Str_Path As String = Dessin("Presentations.dwg", "Presentation1")
        Ouvrir(Str_Path)
        Dim Forme = Fenetre()
        Dim Combo = Forme.ToolStripComboBox_Liste_presentation
        ' The model's view is taken before the layouts are made, to check that making them leaves
        ' it alone.
        Dim Centre_modele As String = Centre_vue()

        Repondre("OK")
        Cliquer("Button_creation_presentation_Click")

        ' One layout is made per folio, including the cover page as Folio 0, and the
        ' "Presentation1" layout from the file is no longer listed.
        CollectionAssert.AreEqual({"Model", "Folio 0", "Folio 1", "Folio 2"}, Combo.Items)
        Assert.AreEqual("Model", Combo.Text)
        Assert.AreEqual("Model", Presentation_courante())
        Assert.AreEqual(Centre_modele, Centre_vue())

        ' Each folio's viewport shows its own frame: read back from the saved file.
        Repondre("OK")
        Cliquer("EnregistrerToolStripButton_Click")
        Dim Document = XDocument.Load(Str_Path)
        ' The layout entry gives the name of its paper-space block. Single fails if that block
        ' does not hold exactly one viewport.
        Dim Bloc_folio_1 As String = Document...<Layout>.First(Function(l) l.@name = "Folio 1").@block
        Dim Fenetre_folio_1 = Document...<Block>.First(Function(b) b.@name = Bloc_folio_1).<Viewport>.Single()
        ' Folio 1's frame starts at X 3370 and is 2970 wide, so its centre is 3370 + 1485 = 4855.
        ' Half of its 2100 height gives 1050.
        Assert.AreEqual(3370 + 1485, CDbl(Fenetre_folio_1.@centerX))
        Assert.AreEqual(1050, CDbl(Fenetre_folio_1.@centerY))
        ' No layout under this name is left in the saved file.
        Assert.IsNull(Document...<Layout>.FirstOrDefault(Function(l) l.@name = "DRANERO_MODELE"))

        ' Choosing a layout makes it current and shows its whole sheet; the model comes back
        ' with its view.
        Combo.Text = "Folio 1"
        Assert.AreEqual("Folio 1", Presentation_courante())
        ' The expected 200 ; 140 is half of 400 by 280, the size Dessin gives each viewport.
        Assert.AreEqual("200 ; 140", Centre_vue())
        Combo.Text = "Model"
        Assert.AreEqual("Model", Presentation_courante())
        Assert.AreEqual(Centre_modele, Centre_vue())
    End Sub

    <Test>
    Public Sub Voir_un_folio_un_bloc_deplacer_et_zoomer()
        Ouvrir(Dessin("Vues.dwg", "Presentation1"))
        Dim Forme = Fenetre()

        ' A folio from the tree: the view is centred on its frame.
        Dim Noeud As TreeNode = Forme.TreeView_Folio.Nodes("Noeud_Folios").Nodes(2)
        ' Node 2 is folio 2, framed at X 6740, so its centre is 6740 + 1485 = 8225 and 2100 / 2 =
        ' 1050. The click count of 2 marks a double click.
        Appeler(Forme, "TreeView_Folio_NodeMouseDoubleClick", Nothing, New TreeNodeMouseClickEventArgs(Noeud, MouseButtons.Left, 2, 0, 0))
        Assert.AreEqual("8225 ; 1050", Centre_vue())

        ' A départ from the grid: the view is centred on its block.
        Dim Colonne As Integer = Forme.DataGridView_Départs.Columns("NOM_DEPART").Index
        ' Row 1 is D1, whose block at (3370, 265) measures 297 by 800, giving a centre of 3370 +
        ' 148.5 = 3518.5 and 265 + 400 = 665.
        Appeler(Forme, "DataGridView_Départs_CellDoubleClick", Nothing, New DataGridViewCellEventArgs(Colonne, 1))
        Assert.AreEqual("3518.5 ; 665", Centre_vue())
        Dim Hauteur As Double = Vue.ViewHeight

        ' Pan: the drawing follows the mouse while the left button is down.
        Dim Point_saisi As Point2d = Point_sous_pixel(100, 100)
        Appeler(Forme, "panel1_MouseDown", Nothing, New MouseEventArgs(MouseButtons.Left, 1, 100, 100, 0))
        Appeler(Forme, "panel1_MouseMove", Nothing, New MouseEventArgs(MouseButtons.Left, 0, 150, 120, 0))
        Appeler(Forme, "panel1_MouseUp", Nothing, New MouseEventArgs(MouseButtons.Left, 1, 150, 120, 0))
        ' A move with no button down after the release must not pan any further.
        Appeler(Forme, "panel1_MouseMove", Nothing, New MouseEventArgs(MouseButtons.None, 0, 300, 300, 0))
        Assert.AreEqual(Point_saisi.X, Point_sous_pixel(150, 120).X, 0.000001)
        Assert.AreEqual(Point_saisi.Y, Point_sous_pixel(150, 120).Y, 0.000001)
        ' Panning must keep the same height, so it does not zoom.
        Assert.AreEqual(Hauteur, Vue.ViewHeight)

        ' Zoom: one notch forward shows less of the drawing, around the point under the cursor.
        Dim Panneau As Panel = Champ(Forme, "_panel1")
        ' A pixel a quarter of the way in is off centre, so a zoom around the centre of the panel
        ' would fail the checks below.
        Dim Pixel As New Point(Panneau.Width \ 4, Panneau.Height \ 4)
        Dim Point_vise As Point2d = Point_sous_pixel(Pixel.X, Pixel.Y)
        ' The wheel is handled by the form, so the pixel is turned from panel coordinates into
        ' form coordinates through the screen.
        Dim Position_forme As Point = Forme.PointToClient(Panneau.PointToScreen(Pixel))
        Appeler(Forme, "Form_Reperer_Schema_Elec_MouseWheel", Nothing, New MouseEventArgs(MouseButtons.None, 0, Position_forme.X, Position_forme.Y, 120))
        ' A delta of 120 is one notch, and it divides the view height by 1.25.
        Assert.AreEqual(Hauteur / 1.25, Vue.ViewHeight, 0.000001)
        Assert.AreEqual(Point_vise.X, Point_sous_pixel(Pixel.X, Pixel.Y).X, 0.000001)
        Assert.AreEqual(Point_vise.Y, Point_sous_pixel(Pixel.X, Pixel.Y).Y, 0.000001)
    End Sub

    <Test>
    Public Sub Ouvrir_un_fichier_qui_n_est_pas_un_dessin_signale_l_erreur()
        Dim Str_Path As String = Path.Combine(Str_Dossier, "Texte.dwg")
        ' A text file with a .dwg name makes the open fail.
        File.WriteAllText(Str_Path, "pas un dessin")
        Dim Forme = Fenetre()
        ' The window exists, as in the program, so that closing it runs its closing events.
        Dim Fenetre_creee As IntPtr = Forme.Handle

        ' The error is shown, then the program closes its window, as it does for any failed
        ' launch: no save prompt (nothing was changed), the feedback box, left empty.
        Repondre(Str_Path, "OK", "Cancel")
        Cliquer("OuvrirToolStripButton_Click")

        Assert.IsFalse(Forme.bool_open_dwg)
        ' After the failed open, the window has been closed and disposed.
        Assert.IsTrue(Forme.IsDisposed)
    End Sub

End Class
