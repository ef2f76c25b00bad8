Imports System.IO
Imports Teigha
Imports Teigha.Geometry
Imports Teigha.DatabaseServices
Imports Teigha.GraphicsSystem
Public Class Class_Outils_Schema
    Implements IDisposable
    '============================variable===============================
    Dim disposed As Boolean = False
    ''' <summary>
    ''' The only resource released by Dispose; it wraps a zero pointer. Instances are used in Using
    ''' blocks, for example the fresh instance in Mise_a_jour_nom_folio.
    ''' </summary>
    Dim handle As System.Runtime.InteropServices.SafeHandle = New Microsoft.Win32.SafeHandles.SafeFileHandle(IntPtr.Zero, True)
    ''' <summary>
    ''' Name of the layout kept as a template while sheet layouts are built.
    ''' Creation_modele_presentation renames an existing layout to it, Création_une_presentation
    ''' copies from it, and Suppresion_modele_presentation deletes it, so all three depend on this
    ''' single value.
    ''' </summary>
    Dim Str_nom_presentation_modele As String = "DRANERO_MODELE"

    ''' <summary>
    ''' Prot_Sous_JDB is turned into Protections before use. Sommaire_0, Sommaire_50 and
    ''' Carnet_cables have no label in Equivalent_DRANERO_Element_a_reperer.
    ''' </summary>
    Public Enum Type_element_a_reperer
        Contacteur
        Telerupteur
        Bornes
        Bobine_MX
        Protections
        Folios
        PDG
        Nbre_folios
        Indice_Folio
        Prot_Sous_JDB
        Bornes_Type_2
        Sommaire_0
        Sommaire_50
        Carnet_cables
    End Enum
    ''' <summary>
    ''' Exports the cable grid to a new drawing. The user confirms the export form and picks an
    ''' output path; a template drawing is copied there, a block from a user-chosen drawing is
    ''' optionally brought in, one block reference is inserted per usable grid row, and the copy is
    ''' saved. Cancelling either dialog ends the method with nothing written.
    ''' </summary>
    Public Sub Création_dwg_carnet_cable(ByRef db As Database, MyDatagridview As DataGridView)
        Dim formCarnetCable As New Form_Export_Carnet_cable

        ' Everything below depends on choices made in this form (block name, source drawing, image
        ' index), so it runs only when the form closes with OK.
        If formCarnetCable.ShowDialog() = Windows.Forms.DialogResult.OK Then

            ' The filter text comes from the resources, so the dialog offers drawing files by that
            ' resource's pattern.
            Dim saveFileDialg As New SaveFileDialog
            saveFileDialg.Filter = My.Resources.Fichiers_DWG_dwg_dwg
            If saveFileDialg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                '=======> copy fichier type dans adressedwg<===========
                Dim my_DRANEROCad_Application As New Class_Logiciel_DRANERO_Brasanix
                Try
                    ' Overwrite is True, so an existing file at the chosen path is replaced by the
                    ' template. If the copy fails, the user is told and the export stops before
                    ' any drawing is opened.
                    My.Computer.FileSystem.CopyFile(my_DRANEROCad_Application.Path_Model_bloc_repere_cable_dwg, saveFileDialg.FileName, True)
                Catch ex2 As Exception
                    MsgBox(My.Resources.Erreur_restauration_Merci_de_f, MsgBoxStyle.Information, "DRANERO-BrasaNix")
                    Exit Sub
                End Try

                ''==============> ouverture du ficher DWG<<<=============
                Using db2 = New Database(False, False)

                    'Read the DWG file.
                    db2.ReadDwgFile(saveFileDialg.FileName, System.IO.FileShare.ReadWrite, False, Nothing)
                    ' A block is imported only when the user both chose a source drawing and gave
                    ' a block name; otherwise the block to insert is taken from the form's image
                    ' list below.
                    If formCarnetCable.OpenFileDialog_DWG.FileName <> "" Then
                        If formCarnetCable.str_Nom_bloc <> "" Then
                            'Import du bloc de la société dans le dwg
                            Importatiion_BLoc(db2, formCarnetCable.OpenFileDialog_DWG.FileName, formCarnetCable.str_Nom_bloc)
                        End If
                    End If
                    '===============Lecture pour import des elements
                    Dim Str_Nom_bloc As String = ""
                    ' The typed block name wins; otherwise the key of the image at int_image in
                    ' ImageList_exporter is used as the block name for every inserted reference.
                    If formCarnetCable.str_Nom_bloc <> "" Then
                        Str_Nom_bloc = formCarnetCable.str_Nom_bloc
                    Else
                        Str_Nom_bloc = formCarnetCable.ImageList_exporter.Images.Keys.Item(formCarnetCable.int_image).ToString
                    End If

                    ' Rows are handled in grid order. The row index i, not a count of inserted
                    ' rows, sets the X position, so skipped rows leave gaps: rows 0 and 2 exported
                    ' with row 1 grey give X = 0 and X = 200.
                    For i = 0 To MyDatagridview.RowCount - 1
                        ' A grey NOM_DEPART cell marks a row that is never exported. The same grey
                        ' test excludes rows in Mise_a_jour_carnet_cables and is stepped over in
                        ' Importation_depart_depuis_paln.
                        If MyDatagridview.Item("NOM_DEPART", i).Style.BackColor <> Color.Gray Then
                            ' A row is exported when at least one of these seven cells holds text.
                            ' An unset cell compares equal to the empty string here, so a row
                            ' whose seven cells are all empty or unset is skipped.
                            If Not MyDatagridview.Item("NOM_DEPART", i).Value = "" Or Not MyDatagridview.Item("DESCRIPTION", i).Value = "" Or Not MyDatagridview.Item("TYPE_CABLE", i).Value = "" Or Not MyDatagridview.Item("CABLE", i).Value = "" Or Not MyDatagridview.Item("LONGUEUR", i).Value = "" Or Not MyDatagridview.Item("REPERE", i).Value = "" Or Not MyDatagridview.Item("REPERE_RACCORDEMENT", i).Value = "" Then
                                ' A new helper is created for each exported row and disposed as
                                ' soon as that row's block reference has been inserted.
                                Using myTr As New Class_DRANERO_Teigha
                                    ' The row's values, under the names of their columns.
                                    Dim Str_Colonnes As New List(Of String), Str_Valeurs As New List(Of String)
                                    ' Names and values are collected for every column, not only
                                    ' the seven tested above, in column order, so entry k of the
                                    ' names array pairs with entry k of the values array.
                                    For Each Colonne As DataGridViewColumn In MyDatagridview.Columns
                                        Str_Colonnes.Add(Colonne.Name) : Str_Valeurs.Add(CStr(MyDatagridview.Item(Colonne.Index, i).Value))
                                    Next

                                    ' Each reference goes at Y = 0 and X = 100 times the row
                                    ' index; row 5 lands at X = 500.
                                    myTr.Insertion_Bloc_Model_Space(db2, Str_Nom_bloc, i * 100, 0, Str_Colonnes.ToArray, Str_Valeurs.ToArray)
                                End Using
                            End If
                        End If
                    Next

                    'save database dwg sortie carnet cable
                    db2.Save()
                End Using

            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens the drawing at str_adresse_dwg in a separate in-memory database and inserts the block
    ''' called Str_nom_bloc into db under the same name. The source database is disposed when the
    ''' Using ends. db itself is not saved here; Création_dwg_carnet_cable saves it after the rows
    ''' are inserted.
    ''' </summary>
    Public Sub Importatiion_BLoc(ByVal db As Database, str_adresse_dwg As String, ByVal Str_nom_bloc As String)
        Dim my_DRANEROCad_Application As New Class_Logiciel_DRANERO_Brasanix
        '==============Importation bloc social<<<=============
        Using db2 = New Database(False, False)

            'Read the DWG file.
            db2.ReadDwgFile(str_adresse_dwg, System.IO.FileShare.ReadWrite, False, Nothing)
            db.Insert(Str_nom_bloc, Str_nom_bloc, db2, True)
        End Using
    End Sub

    ''' <summary>
    ''' Public entry of the dispose pattern: the work is done by Dispose(True), then finalization is
    ''' suppressed for this instance.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Disposing...
        Dispose(True)
        ' Tell the GC -- Not necessary
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' Runs its body at most once because of the disposed flag. The handle is released only when
    ''' disposing is True, and the flag is set in both cases.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Me.disposed Then Return
        If disposing Then
            ' Dispose managed resources.
            Me.handle.Dispose()
        End If
        ' Dispose unmanaged resources here, whether disposing is true or false.

        Me.disposed = True
    End Sub
    ''' <summary>
    ''' Replaces the logo file next to the drawing. The width and height of the first raster image
    ''' found in a title-block definition are read, then the picture at str_path_image is resized to
    ''' that size and written as Logo.jpg in the folder of Str_adresse_DWG. db is only read.
    ''' </summary>
    Public Sub Mise_a_jour_Logo_depuis_fichier(ByVal db As Database, ByVal str_path_image As String, Str_adresse_DWG As String)
        '====================Insertion logo image avec cartouche de la socites
        '========
        Dim My_Form_Parametre As New Form_Parametre_Schema
        Dim My_class_Function_DRANERO As New Class_Fichier_Ini
        ' The parameter form's grid is filled from the title-block section of the settings file
        ' and then given the company rows. Its Column_Name values decide which block definitions
        ' are searched for an image.
        My_class_Function_DRANERO.Function_Open_DATAGRDIVEIW_Fichier_INI_XML("SHEMA-ELEC-CARTOUCHE", My_Form_Parametre.DataGridView_Cartouche)
        Ajouter_datagridview_varible_bloc_DRANERO_Societe(My_Form_Parametre.DataGridView_Cartouche)
        ' Receives a two-element array, width first and height second; zero in both means no image
        ' was found.
        Dim Double_imageSize_logo_societe = Recherche_Image_Raster(db, My_Form_Parametre.DataGridView_Cartouche)
        ' Both sizes must be non-zero, so an image reporting zero width or zero height is treated
        ' as missing and the user is told.
        If Double_imageSize_logo_societe(0) <> 0 And Double_imageSize_logo_societe(1) <> 0 Then
            Try
                Using My_class_Outils As New Class_Outils
                    ' The output is always Logo.jpg in the folder of Str_adresse_DWG, whatever the
                    ' source picture is called. Any exception is shown to the user and ends the
                    ' method.
                    My_class_Outils.resizeImage(str_path_image, Path.GetDirectoryName(Str_adresse_DWG) & "\Logo.jpg", Double_imageSize_logo_societe(0), Double_imageSize_logo_societe(1))
                End Using
            Catch ex As Runtime.Exception
                MsgBox(My.Resources.Erreur & ex.Message, vbInformation, "DRANERO-BrasaNix")
                Exit Sub
            End Try
        Else
            MsgBox(My.Resources.Aucun_logo_trouvé_dans_votre_p, vbInformation, "DRANERO-BrasaNix")
        End If
    End Sub
    ''' <summary>
    ''' Same steps as Mise_a_jour_Logo_depuis_fichier, except that the source picture path is read
    ''' from the INFO-LOGO key of the SOCIETE section of the settings file instead of being passed
    ''' in.
    ''' </summary>
    Public Sub Mise_a_jour_Logo(ByVal db As Database, Str_adresse_DWG As String)
        '====================Insertion logo image avec cartouche de la socites
        '========
        'Logo image from xml file
        '========
        Dim My_Class_Fichier_INI As New Class_Fichier_Ini
        Dim Str_image_Logo_societe = My_Class_Fichier_INI.Function_Read_Valeur_Fichier_INI_XML("SOCIETE", "INFO-LOGO")
        Dim My_Form_Parametre As New Form_Parametre_Schema
        Dim My_class_Function_DRANERO As New Class_Fichier_Ini
        My_class_Function_DRANERO.Function_Open_DATAGRDIVEIW_Fichier_INI_XML("SHEMA-ELEC-CARTOUCHE", My_Form_Parametre.DataGridView_Cartouche)
        Ajouter_datagridview_varible_bloc_DRANERO_Societe(My_Form_Parametre.DataGridView_Cartouche)
        Dim Double_imageSize_logo_societe = Recherche_Image_Raster(db, My_Form_Parametre.DataGridView_Cartouche)
        If Double_imageSize_logo_societe(0) <> 0 And Double_imageSize_logo_societe(1) <> 0 Then
            Try
                Dim My_class_Outils As New Class_Outils
                My_class_Outils.resizeImage(Str_image_Logo_societe, Path.GetDirectoryName(Str_adresse_DWG) & "\Logo.jpg", Double_imageSize_logo_societe(0), Double_imageSize_logo_societe(1))
            Catch ex As Runtime.Exception
                MsgBox("Erreur : " & ex.Message, vbInformation, "DRANERO-BrasaNix")
                Exit Sub
            End Try
        Else
            MsgBox(My.Resources.Aucun_logo_trouvé_dans_votre_p, vbInformation, "DRANERO-BrasaNix")
        End If
    End Sub
    ''' <summary>
    ''' True when at least one row's Column_Name equals Str_name_block exactly. Unlike the attribute
    ''' matching elsewhere in this class, which uses InStr, a partial name does not count. Every row
    ''' is checked even after a match.
    ''' </summary>
    Private Function Verifier_si_block_pdg_ou_folio(ByRef MyDatagridview As DataGridView, Str_name_block As String) As Boolean
        Verifier_si_block_pdg_ou_folio = False
        For i = 0 To MyDatagridview.RowCount - 1
            If MyDatagridview.Item("Column_Name", i).Value = Str_name_block Then
                Verifier_si_block_pdg_ou_folio = True
            End If
        Next
    End Function
    ''' <summary>
    ''' Walks every record of the block table. For each record whose name exactly matches a
    ''' Column_Name row, it looks for the first RasterImage and returns that image's width and
    ''' height. The declared return type is Object, but the value is always a two-element Double
    ''' array; it holds zero and zero when no image is found.
    ''' </summary>
    Private Function Recherche_Image_Raster(db As Database, ByRef MyDatagridview As DataGridView)
        Dim ok As Boolean
        Dim Double_imageSize(1) As Double
        Using myTr As Transaction = db.TransactionManager.StartTransaction
            Using bt As BlockTable = myTr.GetObject(db.BlockTableId, OpenMode.ForRead)
                For Each btrId As ObjectId In bt


                    Using btr As BlockTableRecord = myTr.GetObject(btrId, OpenMode.ForRead)
                        ' Exact-name filter: a definition named FDP_PDG_A3 would not be searched
                        ' for a row holding FDP_PDG.
                        ok = Verifier_si_block_pdg_ou_folio(MyDatagridview, btr.Name)
                        If ok Then
                            Using btr_bloc As BlockTableRecord = myTr.GetObject(btrId, OpenMode.ForRead)
                                For Each ObjId As ObjectId In btr_bloc
                                    Try
                                        ' An object that cannot be opened or inspected is skipped
                                        ' by the empty Catch below, so one bad entity does not end
                                        ' the search.
                                        Using obj As DBObject = myTr.GetObject(ObjId, OpenMode.ForRead, False, True)
                                            Dim Str_Type_objet As String = ""
                                            '====Modif 31-10-2013 ===
                                            Try
                                                ' The runtime class name is compared as text, and
                                                ' GetType().Name gives the exact class, so only
                                                ' objects whose class is exactly RasterImage are
                                                ' recognised.
                                                Str_Type_objet = obj.GetType().Name
                                            Catch ex As Exception

                                            End Try
                                            '====Fin Modif 31-10-2013 ===
                                            If Str_Type_objet = "RasterImage" Then
                                                Using myRaster As RasterImage = obj
                                                    Double_imageSize(0) = myRaster.ImageWidth
                                                    Double_imageSize(1) = myRaster.ImageHeight
                                                    ' Returns at the first image found, leaving the
                                                    ' transaction uncommitted; nothing was opened for
                                                    ' write, so no change is lost.
                                                    Return Double_imageSize
                                                End Using
                                            End If
                                        End Using
                                    Catch
                                    End Try
                                Next
                            End Using
                        End If
                    End Using
                Next
            End Using

            ' Committe la transaction
            myTr.Commit()
        End Using

        '==========Reinistialisation tableau=======
        Double_imageSize(0) = 0.0
        Double_imageSize(1) = 0.0
        ' Reached only when no matching image exists. Callers read index 0 as width and index 1 as
        ' height, and treat zero in either as no logo.
        Return Double_imageSize
    End Function
    ''' <summary>
    ''' Writes the numbers computed by the Reperer_* methods back into the drawing. Each model-space
    ''' block reference whose hex handle appears in Column_HANDEL of the element list is passed,
    ''' with that row's index, to Save_Attribut_SCHEMA_depuis_datagridview. Failures on single
    ''' entities are swallowed, and a failing Commit is only shown in a message box.
    ''' </summary>
    Public Sub Save_description_bloc_attributs_carnet_cable(ByRef db As Database, ByRef DataGridView_Liste_Element As DataGridView, ByRef DataGridView_Liste_Variable As DataGridView, Type_element As Type_element_a_reperer)
        Using myTr As Transaction = db.TransactionManager.StartTransaction
            ' Disposed in the Finally below, whether the scan and the commit succeed or not.
            Dim myBT As BlockTable = db.BlockTableId.GetObject(OpenMode.ForRead)
            Try
                'ouverture de la table record pour y lire ce qui s'y trouve
                Using myBtr As BlockTableRecord = myTr.GetObject(myBT(BlockTableRecord.ModelSpace), OpenMode.ForRead, False, True)
                    '=====TRaitement des elements de la table de records===
                    ' Récupere le handle de l'élément ( dans le format Hexadecimal).
                    Try
                        ' Only model space is scanned; block references inside layouts or inside
                        ' other block definitions are never numbered by this method.
                        For Each ObjId As ObjectId In myBtr
                            Try
                                Using obj As DBObject = myTr.GetObject(ObjId, OpenMode.ForRead, False, True)
                                    '====Modif 31-10-2013 ===
                                    Dim Str_Type_objet As String = ""
                                    Try
                                        Str_Type_objet = obj.GetType().Name
                                    Catch ex As Exception

                                    End Try
                                    If Str_Type_objet = "BlockReference" Then
                                        ' Handle.ToString gives the same hex text that
                                        ' Importer_Attribut_dans_datagridview stored, so finding
                                        ' the list row is a plain string comparison.
                                        Dim Str_Handle_bloc As String = obj.Handle.ToString()
                                        ' Linear search for every block reference, so the cost
                                        ' grows with the number of entities times the number of
                                        ' list rows; the first matching row is used.
                                        For i = 0 To DataGridView_Liste_Element.RowCount - 1
                                            Dim Str_Handle_bloc_DataGrid As String = DataGridView_Liste_Element.Item("Column_HANDEL", i).Value
                                            If Str_Handle_bloc_DataGrid = Str_Handle_bloc Then
                                                ' i selects the list row whose Column_Repere is
                                                ' written into this block's attributes.
                                                Save_Attribut_SCHEMA_depuis_datagridview(myTr, ObjId, DataGridView_Liste_Element, DataGridView_Liste_Variable, i, Type_element)
                                                Exit For
                                            End If
                                        Next
                                    End If

                                End Using
                            Catch
                            End Try
                        Next
                    Catch
                    End Try
                End Using
                Try
                    ' Commit makes all attribute writes from the scan above permanent together. If
                    ' it throws, the user sees the message and the transaction is then disposed by
                    ' the Using.
                    myTr.Commit()
                Catch ex As Runtime.Exception
                    MsgBox(ex.Message)
                End Try
            Finally
                If myBT IsNot Nothing Then
                    myBT.Dispose()
                End If
            End Try
        End Using
    End Sub
    ''' <summary>
    ''' For one block reference, sets attributes from row Int_row's Column_Repere, with every #
    ''' turned into a line break. An attribute is set when some variable row's Column_Attribut
    ''' equals its tag, that row's Column_Name occurs in the block's name, and the row's label
    ''' equals the label of Type_element. Attributes matched only by rows of another label keep
    ''' their text.
    ''' </summary>
    Private Sub Save_Attribut_SCHEMA_depuis_datagridview(ByRef ta As Transaction, ByRef id As ObjectId, ByRef DataGridView_Liste_Element As DataGridView,
                                                        ByRef DataGridView_Liste_variable As DataGridView, Int_row As Integer, Type_element As Type_element_a_reperer)
        '=== Récupération du nom du bloc dont le handle est recherché
        Dim Str_equivalent As String = Equivalent_DRANERO_Element_a_reperer(Type_element)
        Using obj_Blockreference As BlockReference = id.GetObject(OpenMode.ForWrite, False, True)
            '***Si c'est un bloc dynamique
            Dim Str_name As String = ""
            ' Dynamic block references are named through Str_True_Name_Bloc_Dynamique and static
            ' ones by Name. This is the same naming used when the list was built in
            ' Teigha_Creation_datagriview_liste_bloc, so a block listed there is recognised here.
            If obj_Blockreference.IsDynamicBlock Then
                '****Recupère vrai nom du bloc depuis une blockreference
                Using class_Teigha As New Class_DRANERO_Teigha
                    Str_name = class_Teigha.Str_True_Name_Bloc_Dynamique(ta, obj_Blockreference)
                End Using
            Else
                '****Sinon récupère top nom
                Str_name = obj_Blockreference.Name
            End If
            Dim Class_Fichier_Ini As New Class_Fichier_Ini

            'Insertion des attribut(valeurs) SCHEMA dans le tableau
            For Int_Attribut_bloc = 0 To obj_Blockreference.AttributeCollection.Count - 1
                ' Opened for write because its TextString may be replaced below.
                Using obj_Attributeref As AttributeReference = obj_Blockreference.AttributeCollection.Item(Int_Attribut_bloc).GetObject(OpenMode.ForWrite, False, True)
                    For row = 0 To DataGridView_Liste_variable.RowCount - 1
                        '=== Recuperation des valeurs dans le datagridview ====
                        Dim Str_Name_bloc_impot As String = DataGridView_Liste_variable.Item("Column_Name", row).Value
                        Dim Str_Attribut_Import As String = DataGridView_Liste_variable.Item("Column_Attribut", row).Value
                        Dim Str_Type_element As String = DataGridView_Liste_variable.Item("Column_Liste", row).Value
                        '=== Verif bloc ====
                        Dim Int_equivalence As Integer = InStr(Str_name, Str_Name_bloc_impot)

                        ' InStr returns the 1-based position of the row's name inside the block's
                        ' name, or 0 when it is absent, so a row AP_DISJ_0 also fits a block named
                        ' AP_DISJ_0_DIFF. The tag, by contrast, must be equal.
                        If obj_Attributeref.Tag = Str_Attribut_Import And Int_equivalence > 0 Then
                            If Str_Type_element = Str_equivalent Then
                                ' Column_Repere may hold # separators set by Reperer_Par_Numero;
                                ' each becomes a line break, so 4#5#6 shows as three lines. Exit
                                ' For keeps the first fitting row for this attribute.
                                obj_Attributeref.TextString = Replace(DataGridView_Liste_Element.Item("Column_Repere", Int_row).Value, "#", vbCrLf)
                                Exit For
                            End If

                        End If
                    Next
                End Using
            Next
        End Using
    End Sub
    ''' <summary>
    ''' Maps a type to the label stored in Column_Liste of variable rows and in Column_Equivalence
    ''' of list rows. These strings must match, character for character, those written in
    ''' Ajouter_datagridview_varible_bloc_DRANERO_Elements. Reperer_Nombre_folio and
    ''' Reperer_Par_Numero repeat part of this mapping locally, so a change here must be repeated
    ''' there. Types without a branch get the empty string.
    ''' </summary>
    Private Function Equivalent_DRANERO_Element_a_reperer(ByVal Type_element As Type_element_a_reperer) As String
        Dim Str_equivalent As String = ""
        If Type_element = Type_element_a_reperer.Protections Then
            Str_equivalent = "Repère - Protections"
        ElseIf Type_element = Type_element_a_reperer.Bornes Then
            Str_equivalent = "Repère - Bornes"
        ElseIf Type_element = Type_element_a_reperer.Bobine_MX Then
            Str_equivalent = "Repère - Bobine MX"
        ElseIf Type_element = Type_element_a_reperer.Contacteur Then
            Str_equivalent = "Repère - Contacteurs"
        ElseIf Type_element = Type_element_a_reperer.Telerupteur Then
            Str_equivalent = "Repère - Telerupteurs"
        ElseIf Type_element = Type_element_a_reperer.Folios Then
            Str_equivalent = "Repère - Folios"
        ElseIf Type_element = Type_element_a_reperer.PDG Then
            Str_equivalent = "Repère - Page de garde"
        ElseIf Type_element = Type_element_a_reperer.Nbre_folios Then
            Str_equivalent = "Repère - Nombre Folio"
        ElseIf Type_element = Type_element_a_reperer.Indice_Folio Then
            Str_equivalent = "Repère - Indice Folio"
        ElseIf Type_element = Type_element_a_reperer.Bornes_Type_2 Then
            Str_equivalent = "Repère - Bornes Type 2"
        End If
        Return Str_equivalent
    End Function
    ''' <summary>
    ''' Fills the element list with one row per model-space block reference whose name contains the
    ''' Column_Name of a variable row labelled with Type_element's label or with the folio label.
    ''' The folio sheets are therefore collected along with the elements. The list is then sorted on
    ''' Column_X and Column_Y, and the numbering methods that run afterwards assign values in that
    ''' row order.
    ''' </summary>
    Private Sub Teigha_Creation_datagriview_liste_bloc(ByVal database As Database, ByRef DataGridView_Liste_variable As DataGridView, ByRef DataGridView_Liste_Element As DataGridView, Type_element As Type_element_a_reperer)
        Dim Str_equivalent As String = Equivalent_DRANERO_Element_a_reperer(Type_element)

        Using ta As Transaction = database.TransactionManager.StartTransaction
            ' Opened read-only: this pass only collects handles, positions and names.
            Using myBt = DirectCast(database.BlockTableId.GetObject(OpenMode.ForRead), BlockTable)
                Using myBtr = DirectCast(ta.GetObject(myBt(BlockTableRecord.ModelSpace), OpenMode.ForRead), BlockTableRecord)
                    ' Récupération des informations du calque courant ( dans le format DXF)
                    For Each ObjId As ObjectId In myBtr
                        ' A block reference that throws while being read is left out of the list
                        ' silently.
                        Try
                            Using ent As DBObject = ta.GetObject(ObjId, OpenMode.ForRead, False, True)
                                Dim Str_Type_objet As String = ""
                                '====Modif 31-10-2013 ===
                                Try
                                    Str_Type_objet = ent.GetType().Name
                                Catch ex As Exception

                                End Try
                                ' Récupération de l'entite
                                If Str_Type_objet = "BlockReference" Then
                                    Using Blockreference As BlockReference = ent
                                        '***Definition du vrai nom
                                        Dim Str_name As String = ""
                                        ' Same naming as in
                                        ' Save_Attribut_SCHEMA_depuis_datagridview, which later
                                        ' matches these same blocks by handle and name.
                                        If Blockreference.IsDynamicBlock Then
                                            Using my_class_block_Schema_Teigha As New Class_DRANERO_Teigha
                                                Str_name = my_class_block_Schema_Teigha.Str_True_Name_Bloc_Dynamique(ta, Blockreference)
                                            End Using
                                        Else
                                            Str_name = Blockreference.Name
                                        End If
                                        '***Test si bloc present dans datagridview variable
                                        For row = 0 To DataGridView_Liste_variable.RowCount - 1
                                            Dim Str_Name_bloc_impot As String = DataGridView_Liste_variable.Item("Column_Name", row).Value
                                            Dim Int_equivalence As Integer = InStr(Str_name, Str_Name_bloc_impot)
                                            ' The first variable row whose name fits and whose
                                            ' label is accepted adds the block and ends the
                                            ' search, so a block is listed at most once even when
                                            ' several rows fit it. A row whose name fits but whose
                                            ' label belongs to another type does not stop the
                                            ' search.
                                            If Int_equivalence > 0 Then
                                                '*** Test si c'est un bloc de la table
                                                If DataGridView_Liste_variable.Item("Column_Liste", row).Value = Str_equivalent Or DataGridView_Liste_variable.Item("Column_Liste", row).Value = "Repère - Folios" Then
                                                    '*** Importation (x/y/repere/nom bloc) dans le datagriview
                                                    Importer_Attribut_dans_datagridview(ObjId, DataGridView_Liste_Element, DataGridView_Liste_variable, Str_name, DataGridView_Liste_variable.Item("Column_Liste", row).Value)
                                                    Exit For
                                                End If
                                            End If
                                        Next
                                    End Using
                                End If
                            End Using
                        Catch
                        End Try
                    Next
                End Using
            End Using
            '==== on trie le filtre dans l'ordre de raccordement ====
            ta.Commit()
        End Using
        Dim my_Class_Outils As New Class_Outils
        ' The sort runs after the transaction is closed and works on the grid alone; later
        ' numbering depends on the resulting order, for example folio rows acting as separators in
        ' Reperer_Elements.
        my_Class_Outils.Trier_Datagridview_Deux_Colonnes(DataGridView_Liste_Element, "Column_X", "Column_Y")
    End Sub
    ''' <summary>
    ''' Appends one list row: hex handle, insertion X and Y rounded to four decimals, resolved block
    ''' name, and the matched label. Column_Repere stays empty until a Reperer_* method fills it.
    ''' </summary>
    Private Sub Importer_Attribut_dans_datagridview(ByRef id As ObjectId, ByRef DataGridView_Element_a_reperer As DataGridView, ByRef DataGridView_Liste_variable As DataGridView, Str_Name_bloc As String, Str_equivalent As String)
        '=== Récupération du nom du bloc dont le handle est recherché
        Using obj_Blockreference As BlockReference = id.GetObject(OpenMode.ForRead, False, True)
            'Initialisation du datagridview des attributes du dwg
            Dim Class_Fichier_Ini As New Class_Fichier_Ini
            'Insertion des attribut(valeurs) SCHEMA dans le tableau
            Dim i As Integer = DataGridView_Element_a_reperer.Rows.Add()
            ' This handle is what Save_description_bloc_attributs_carnet_cable,
            ' Position_X_Bloc_Handle and the tree nodes built in Insere_les_elements_dans_treeview
            ' later use to find the block again.
            DataGridView_Element_a_reperer.Item("Column_HANDEL", i).Value = id.Handle.ToString
            DataGridView_Element_a_reperer.Item("Column_X", i).Value = Math.Round(obj_Blockreference.Position.X, 4)
            DataGridView_Element_a_reperer.Item("Column_Y", i).Value = Math.Round(obj_Blockreference.Position.Y, 4)
            DataGridView_Element_a_reperer.Item("Column_Nom", i).Value = Str_Name_bloc
            DataGridView_Element_a_reperer.Item("Column_Equivalence", i).Value = Str_equivalent
        End Using
    End Sub
    ''' <summary>
    ''' Writes Column_Description of the variable rows into the attributes of model-space block
    ''' references whose name contains a row's Column_Name. With no handle, every such block is
    ''' updated. With Str_Handle_bloc, only the block whose hex handle equals it is updated; this is
    ''' how a single folio sheet is renamed.
    ''' </summary>
    Private Sub Teigha_Mise_a_jour_info(ByRef database As Database, ByRef DataGridView_Liste_variable As DataGridView, Optional Str_Handle_bloc As String = "")
        Using ta As Transaction = database.TransactionManager.StartTransaction
            Using myBt = DirectCast(database.BlockTableId.GetObject(OpenMode.ForWrite), BlockTable)
                Using myBtr = DirectCast(ta.GetObject(myBt(BlockTableRecord.ModelSpace), OpenMode.ForWrite), BlockTableRecord)
                    ' Récupération des informations du calque courant ( dans le format DXF)
                    For Each ObjId As ObjectId In myBtr
                        Try
                            Using ent As DBObject = ta.GetObject(ObjId, OpenMode.ForWrite, False, True)
                                Dim Str_Type_objet As String = ""
                                '====Modif 31-10-2013 ===
                                Try
                                    Str_Type_objet = ent.GetType().Name
                                Catch ex As Exception

                                End Try
                                ' Récupération de l'entite
                                If Str_Type_objet = "BlockReference" Then
                                    Using Blockreference As BlockReference = ent
                                        '***Definition du vrai nom
                                        Dim Str_name As String = ""
                                        If Blockreference.IsDynamicBlock Then
                                            Using my_class_block_Schema_Teigha As New Class_DRANERO_Teigha
                                                Str_name = my_class_block_Schema_Teigha.Str_True_Name_Bloc_Dynamique(ta, Blockreference)
                                            End Using
                                        Else
                                            Str_name = Blockreference.Name
                                        End If
                                        '***Test si bloc present dans datagridview variable
                                        For row = 0 To DataGridView_Liste_variable.RowCount - 1
                                            Dim Str_Name_bloc_impot As String = DataGridView_Liste_variable.Item("Column_Name", row).Value
                                            Dim Int_equivalence As Integer = InStr(Str_name, Str_Name_bloc_impot)
                                            ' Only the first fitting row triggers an update.
                                            ' Modification_attribut_en_fonction_datagridview_liste_variable
                                            ' then searches all rows again for each attribute, so
                                            ' this one call covers every tag of the block.
                                            If Int_equivalence > 0 Then
                                                '*** Modification des attributs en fonction des info du datagridviex
                                                If Str_Handle_bloc <> "" Then
                                                    ' With a handle given, a block with another handle
                                                    ' is left alone, and the row loop runs to its end
                                                    ' without writing anything.
                                                    If Str_Handle_bloc = ent.Handle.ToString Then
                                                        Modification_attribut_en_fonction_datagridview_liste_variable(ObjId, DataGridView_Liste_variable, Str_name)
                                                        Exit For
                                                    End If

                                                Else
                                                    Modification_attribut_en_fonction_datagridview_liste_variable(ObjId, DataGridView_Liste_variable, Str_name)
                                                    Exit For
                                                End If
                                            End If
                                        Next
                                    End Using
                                End If
                            End Using
                        Catch
                        End Try
                    Next
                End Using
            End Using

            ' All attribute writes made during this scan become permanent only at this Commit.
            ta.Commit()
        End Using
    End Sub
    ''' <summary>
    ''' Mirror of Teigha_Mise_a_jour_info: it copies attribute text from matching model-space blocks
    ''' into Column_Description. When several blocks fit the same row, the block met last in model
    ''' space decides the value. A handle limits the read to one block.
    ''' </summary>
    Private Sub Teigha_Importation_info(ByVal database As Database, ByRef DataGridView_Liste_variable As DataGridView, Optional Str_handle_bloc As String = "")
        Using ta As Transaction = database.TransactionManager.StartTransaction
            Using myBt = DirectCast(database.BlockTableId.GetObject(OpenMode.ForRead), BlockTable)
                Using myBtr = DirectCast(ta.GetObject(myBt(BlockTableRecord.ModelSpace), OpenMode.ForRead), BlockTableRecord)
                    ' Récupération des informations du calque courant ( dans le format DXF)
                    For Each ObjId As ObjectId In myBtr
                        Try
                            Using ent As DBObject = ta.GetObject(ObjId, OpenMode.ForRead, False, True)
                                Dim Str_Type_objet As String = ""
                                '====Modif 31-10-2013 ===
                                Try
                                    Str_Type_objet = ent.GetType().Name
                                Catch ex As Exception

                                End Try
                                ' Récupération de l'entite
                                If Str_Type_objet = "BlockReference" Then
                                    Using Blockreference As BlockReference = ent
                                        '***Definition du vrai nom
                                        Dim Str_name As String = ""
                                        If Blockreference.IsDynamicBlock Then
                                            Using my_class_block_Schema_Teigha As New Class_DRANERO_Teigha
                                                Str_name = my_class_block_Schema_Teigha.Str_True_Name_Bloc_Dynamique(ta, Blockreference)
                                            End Using
                                        Else
                                            Str_name = Blockreference.Name
                                        End If
                                        '***Test si bloc present dans datagridview variable
                                        For row = 0 To DataGridView_Liste_variable.RowCount - 1
                                            Dim Str_Name_bloc_impot As String = DataGridView_Liste_variable.Item("Column_Name", row).Value
                                            Dim Int_equivalence As Integer = InStr(Str_name, Str_Name_bloc_impot)
                                            If Int_equivalence > 0 Then
                                                '*** Modification des attributs en fonction des info du datagridviex
                                                If Str_handle_bloc = "" Then
                                                    Importation_attribut_en_fonction_datagridview_liste_variable(ObjId, DataGridView_Liste_variable, Str_name)
                                                    Exit For
                                                Else
                                                    If Str_handle_bloc = ent.Handle.ToString Then
                                                        Importation_attribut_en_fonction_datagridview_liste_variable(ObjId, DataGridView_Liste_variable, Str_name)
                                                        Exit For
                                                    End If
                                                End If

                                            End If
                                        Next
                                    End Using
                                End If
                            End Using
                        Catch
                        End Try
                    Next
                End Using
            End Using

            ta.Commit()
        End Using
    End Sub
    ''' <summary>
    ''' For each attribute of one block, finds the first variable row whose Column_Attribut equals
    ''' the tag and whose Column_Name occurs in Str_Name_bloc, and copies the attribute's TextString
    ''' into that row's Column_Description. Rows that fit no attribute keep the Column_Description
    ''' they already had.
    ''' </summary>
    Private Sub Importation_attribut_en_fonction_datagridview_liste_variable(ByRef id As ObjectId, ByRef DataGridView_Liste_variable As DataGridView, Str_Name_bloc As String)
        '=== Récupération du nom du bloc dont le handle est recherché
        Using obj_Blockreference As BlockReference = id.GetObject(OpenMode.ForWrite, False, True)
            'Initialisation du datagridview des attributes du dwg

            Dim Class_Fichier_Ini As New Class_Fichier_Ini

            'Insertion des attribut(valeurs) SCHEMA dans le tableau
            For Int_Attribut_bloc = 0 To obj_Blockreference.AttributeCollection.Count - 1
                Using obj_Attributeref As AttributeReference = obj_Blockreference.AttributeCollection.Item(Int_Attribut_bloc).GetObject(OpenMode.ForWrite, False, True)
                    For row = 0 To DataGridView_Liste_variable.RowCount - 1
                        Dim Str_Name_bloc_impot As String = DataGridView_Liste_variable.Item("Column_Name", row).Value
                        Dim Str_Attribut_Import As String = DataGridView_Liste_variable.Item("Column_Attribut", row).Value
                        Dim Int_equivalence As Integer = InStr(Str_Name_bloc, Str_Name_bloc_impot)
                        ' Example: a block FDP_FOLIO_A3 with attribute NOMCLIENT fills the row
                        ' FDP_FOLIO / NOMCLIENT. The row FDP_PDG / NOMCLIENT is not touched,
                        ' because FDP_PDG does not occur in that block's name.
                        If obj_Attributeref.Tag = Str_Attribut_Import And Int_equivalence > 0 Then
                            DataGridView_Liste_variable.Item("Column_Description", row).Value = obj_Attributeref.TextString
                            Exit For
                        End If
                    Next
                End Using
            Next
        End Using
    End Sub
    ''' <summary>
    ''' Reverse of Importation_attribut_en_fonction_datagridview_liste_variable: for each attribute,
    ''' the first row whose tag equals the attribute's tag and whose name fragment fits the block
    ''' supplies the attribute's new TextString. An attribute with no fitting row keeps its text.
    ''' </summary>
    Private Sub Modification_attribut_en_fonction_datagridview_liste_variable(ByRef id As ObjectId, DataGridView_Liste_variable As DataGridView, Str_Name_bloc As String)
        '=== Récupération du nom du bloc dont le handle est recherché
        Using obj_Blockreference As BlockReference = id.GetObject(OpenMode.ForWrite, False, True)
            'Initialisation du datagridview des attributes du dwg
            Dim Class_Fichier_Ini As New Class_Fichier_Ini
            'Insertion des attribut(valeurs) SCHEMA dans le tableau
            For Int_Attribut_bloc = 0 To obj_Blockreference.AttributeCollection.Count - 1
                Using obj_Attributeref As AttributeReference = obj_Blockreference.AttributeCollection.Item(Int_Attribut_bloc).GetObject(OpenMode.ForWrite, False, True)
                    For row = 0 To DataGridView_Liste_variable.RowCount - 1
                        Dim Str_Name_bloc_impot As String = DataGridView_Liste_variable.Item("Column_Name", row).Value
                        Dim Str_Attribut_import As String = DataGridView_Liste_variable.Item("Column_Attribut", row).Value
                        Dim Int_equivalence As Integer = InStr(Str_Name_bloc, Str_Name_bloc_impot)
                        If obj_Attributeref.Tag = Str_Attribut_import And Int_equivalence > 0 Then
                            ' Rows loaded from the settings file come before the rows appended by
                            ' the Ajouter_* helpers. So when both carry the same block fragment
                            ' and tag, the settings row is the one written.
                            obj_Attributeref.TextString = DataGridView_Liste_variable.Item("Column_Description", row).Value
                            Exit For
                        End If
                    Next
                End Using
            Next
        End Using
    End Sub
    ''' <summary>
    ''' Appends a variable row pairing a block-name fragment, an attribute tag and a label.
    ''' Column_Description stays empty until it is filled by label or by reading the drawing. The
    ''' grid must already have columns named Column_Name, Column_Attribut and Column_Liste.
    ''' </summary>
    Private Sub Ajouter_datagridview_varible_Cartouche(ByRef MyDatagridview As DataGridView, Str_nom_bloc As String, Str_nom_attribut As String, Str_correspondance As String)
        Dim Int_index As Integer
        Int_index = MyDatagridview.Rows.Add()
        MyDatagridview.Item("Column_Attribut", Int_index).Value = Str_nom_attribut
        MyDatagridview.Item("Column_Name", Int_index).Value = Str_nom_bloc
        MyDatagridview.Item("Column_Liste", Int_index).Value = Str_correspondance
    End Sub
    ''' <summary>
    ''' Adds the same three cells as Ajouter_datagridview_varible_Cartouche; used only for the
    ''' revision-index rows.
    ''' </summary>
    Private Sub Ajouter_datagridview_varible_Indice_de_revision(ByRef MyDatagridview As DataGridView, Str_nom_bloc As String, Str_nom_attribut As String, Str_correspondance As String)
        Dim Int_index As Integer
        Int_index = MyDatagridview.Rows.Add()
        MyDatagridview.Item("Column_Attribut", Int_index).Value = Str_nom_attribut
        MyDatagridview.Item("Column_Name", Int_index).Value = Str_nom_bloc
        MyDatagridview.Item("Column_Liste", Int_index).Value = Str_correspondance
    End Sub
    ''' <summary>
    ''' Reads the company values from the drawing. The title-block settings rows plus the company
    ''' rows are filled from the matching blocks, passed through Delete_row_vide on
    ''' Column_Description, and then searched by label. An output argument whose label is not found
    ''' keeps the value it had on entry.
    ''' </summary>
    Public Sub Importations_informations_societe(db As Database, ByRef Str_nom_societe As String, ByRef Str_rue_societe As String, ByRef Str_ville_societe As String, ByRef Str_contact_societe As String)
        Dim My_Form_Parametre As New Form_Parametre_Schema
        Dim My_class_Function_DRANERO As New Class_Fichier_Ini
        '=========== SCHEMA SOCIETE
        My_class_Function_DRANERO.Function_Open_DATAGRDIVEIW_Fichier_INI_XML("SHEMA-ELEC-CARTOUCHE", My_Form_Parametre.DataGridView_Cartouche)
        Ajouter_datagridview_varible_bloc_DRANERO_Societe(My_Form_Parametre.DataGridView_Cartouche)
        ' No handle is given, so every fitting block is read, and the one met last in model space
        ' decides each value.
        Teigha_Importation_info(db, My_Form_Parametre.DataGridView_Cartouche)
        Dim My_Class_Outils As New Class_Outils
        My_Class_Outils.Delete_row_vide(My_Form_Parametre.DataGridView_Cartouche, "Column_Description")
        Importation_Valeur_SOCIETE_dans_datagridview_cartouche(My_Form_Parametre.DataGridView_Cartouche, Str_nom_societe, Str_rue_societe, Str_ville_societe, Str_contact_societe)
    End Sub
    ''' <summary>
    ''' Same read path as Importations_informations_societe, but for the job rows and the ICC rows
    ''' (IK1, IK2, REGIME, INFORMATIONS_ARMOIRE) instead of the company rows. All twelve values are
    ''' taken from one grid in one pass.
    ''' </summary>
    Public Sub Importations_informations_affaire(db As Database, ByRef Str_numero_affaire As String, ByRef Str_nom_client As String, ByRef Str_service_client As String, ByRef Str_titre_affaire As String, ByRef Str_ss_titre_affaire As String, ByRef Str_titre_plan As String, ByRef Str_ss_titre_plan As String, ByRef Str_numero_plan As String, ByRef Str_IK1 As String, ByRef Str_IK2 As String, ByRef Str_regime As String, ByRef Str_description As String)
        '=========== SCHEMA SOCIETE
        Dim My_Form_Parametre As New Form_Parametre_Schema
        Dim My_class_Function_DRANERO As New Class_Fichier_Ini
        My_class_Function_DRANERO.Function_Open_DATAGRDIVEIW_Fichier_INI_XML("SHEMA-ELEC-CARTOUCHE", My_Form_Parametre.DataGridView_Cartouche)
        '=========== SCHEMA AFFAIRE
        Ajouter_datagridview_varible_bloc_DRANERO_CARTOUCHE(My_Form_Parametre.DataGridView_Cartouche)
        '=========== SCHEMA ICC
        Ajouter_datagridview_varible_bloc_DRANERO_ICC(My_Form_Parametre.DataGridView_Cartouche)
        Teigha_Importation_info(db, My_Form_Parametre.DataGridView_Cartouche)
        Dim My_Class_Outils As New Class_Outils
        My_Class_Outils.Delete_row_vide(My_Form_Parametre.DataGridView_Cartouche, "Column_Description")
        ' The ByRef arguments are passed straight through, so the values land in the caller's own
        ' variables.
        Importation_Valeur_AFFAIRE_dans_datagridview_cartouche(My_Form_Parametre.DataGridView_Cartouche, Str_numero_affaire, Str_nom_client, Str_service_client, Str_titre_affaire, Str_ss_titre_affaire, Str_titre_plan, Str_ss_titre_plan, Str_numero_plan, Str_IK1, Str_IK2, Str_regime, Str_description)
    End Sub
    ''' <summary>
    ''' Reads the sheet name and number of one folio block only, the one whose handle is
    ''' Str_Handle_folio. A private four-column grid is built here instead of the parameter form's
    ''' grid. It holds the revision-index settings rows plus two FDP_FOLIO rows for the NOMFOLIO and
    ''' FOLIO tags.
    ''' </summary>
    Public Sub Importations_informations_nom_folio(db As Database, Str_Handle_folio As String, ByRef Str_nom_du_folio As String, ByRef Str_numero_du_folio As String)
        Dim MyDataGridview As New DataGridView
        ' With AllowUserToAddRows off, RowCount counts only real rows, so loops over this grid
        ' never meet the empty new-row line; every hand-built grid in this class sets it the same
        ' way.
        MyDataGridview.AllowUserToAddRows = False
        MyDataGridview.Columns.Add("Column_Name", "Column_Name")
        MyDataGridview.Columns.Add("Column_Attribut", "Column_Attribut")
        MyDataGridview.Columns.Add("Column_Description", "Column_Description")
        MyDataGridview.Columns.Add("Column_Liste", "Column_Liste")

        Dim my_class_Function_DRANERO As New Class_Fichier_Ini
        my_class_Function_DRANERO.Function_Open_DATAGRDIVEIW_Fichier_INI_XML("SHEMA-ELEC-INDICE", MyDataGridview)
        Ajouter_datagridview_varible_Cartouche(MyDataGridview, "FDP_FOLIO", "NOMFOLIO", "Nom du Folio")
        Ajouter_datagridview_varible_Cartouche(MyDataGridview, "FDP_FOLIO", "FOLIO", "Repère - Folios")
        ' Limited to the given handle, so another sheet's attributes cannot overwrite these two
        ' values.
        Teigha_Importation_info(db, MyDataGridview, Str_Handle_folio)
        Dim My_class As New Class_Fichier_Ini
        ' If a label appears twice, the lower row wins. If it is absent, the ByRef argument keeps
        ' its previous value, which is why Insere_les_elements_dans_treeview passes empty strings.
        For i = 0 To MyDataGridview.RowCount - 1
            If MyDataGridview.Item("Column_Liste", i).Value = "Nom du Folio" Then
                Str_nom_du_folio = MyDataGridview.Item("Column_Description", i).Value
            ElseIf MyDataGridview.Item("Column_Liste", i).Value = "Repère - Folios" Then
                Str_numero_du_folio = MyDataGridview.Item("Column_Description", i).Value
            End If
        Next
    End Sub
    ''' <summary>
    ''' Writes the eight job values into every fitting title block. The order matters: label rows
    ''' are appended first, then the values are placed in Column_Description by label, and only then
    ''' is the drawing updated; values set before the rows exist would have nowhere to go.
    ''' </summary>
    Public Sub Mise_a_jour_informations_affaire(db As Database, Str_numero_affaire As String, Str_nom_client As String, Str_service_client As String, Str_titre_affaire As String, Str_ss_titre_affaire As String, Str_titre_plan As String, Str_ss_titre_plan As String, Str_numero_plan As String)


        '====================MISE A JOUR DU CARTOUCHE....TITREPLAN = NOM PDF
        Dim My_Form_Parametre As New Form_Parametre_Schema
        Dim My_class_Function_DRANERO As New Class_Fichier_Ini
        My_class_Function_DRANERO.Function_Open_DATAGRDIVEIW_Fichier_INI_XML("SHEMA-ELEC-CARTOUCHE", My_Form_Parametre.DataGridView_Cartouche)
        Ajouter_datagridview_varible_bloc_DRANERO_CARTOUCHE(My_Form_Parametre.DataGridView_Cartouche)
        ' Each value goes to both the FDP_PDG and the FDP_FOLIO row of the same label, so the
        ' cover block and every folio block receive it.
        Ajouter_Valeur_AFFAIRE_dans_datagridview_cartouche(My_Form_Parametre.DataGridView_Cartouche, Str_numero_affaire, Str_nom_client, Str_service_client, Str_titre_affaire, Str_ss_titre_affaire, Str_titre_plan, Str_ss_titre_plan, Str_numero_plan)
        Teigha_Mise_a_jour_info(db, My_Form_Parametre.DataGridView_Cartouche)
    End Sub
    ''' <summary>
    ''' Same flow for the four ICC values. Their rows exist only for FDP_PDG, so these rows change
    ''' no folio block.
    ''' </summary>
    Public Sub Mise_a_jour_informations_ICC(db As Database, Str_IK1 As String, Str_IK23 As String, Str_Regime_de_neutre As String, Str_Description_armoire As String)
        '====================MISE A JOUR DU CARTOUCHE
        Dim My_Form_Parametre As New Form_Parametre_Schema
        Dim My_class_Function_DRANERO As New Class_Fichier_Ini
        My_class_Function_DRANERO.Function_Open_DATAGRDIVEIW_Fichier_INI_XML("SHEMA-ELEC-CARTOUCHE", My_Form_Parametre.DataGridView_Cartouche)
        Ajouter_datagridview_varible_bloc_DRANERO_ICC(My_Form_Parametre.DataGridView_Cartouche)
        Ajouter_Valeur_ICC_dans_datagridview_cartouche(My_Form_Parametre.DataGridView_Cartouche, Str_IK1, Str_IK23, Str_Regime_de_neutre, Str_Description_armoire)
        Teigha_Mise_a_jour_info(db, My_Form_Parametre.DataGridView_Cartouche)
    End Sub
    ''' <summary>
    ''' Sixteen rows: the same eight tags with the same labels, once for FDP_PDG and once for
    ''' FDP_FOLIO, so a value set by label reaches both kinds of block.
    ''' </summary>
    Private Sub Ajouter_datagridview_varible_bloc_DRANERO_CARTOUCHE(ByRef MyDatagridview As DataGridView)
        'SCHEMA AFFAIRE
        Ajouter_datagridview_varible_Cartouche(MyDatagridview, "FDP_PDG", "NOMCLIENT", "Nom du Client")
        Ajouter_datagridview_varible_Cartouche(MyDatagridview, "FDP_PDG", "NOMSERVICE", "Nom du Service Client")
        Ajouter_datagridview_varible_Cartouche(MyDatagridview, "FDP_PDG", "TITREAFFAIRE", "Titre de l'affaire")
        Ajouter_datagridview_varible_Cartouche(MyDatagridview, "FDP_PDG", "STITREAFFAIRE", "Sous-titre de l'affaire")
        Ajouter_datagridview_varible_Cartouche(MyDatagridview, "FDP_PDG", "TITREPLAN", "Titre du Plan")
        Ajouter_datagridview_varible_Cartouche(MyDatagridview, "FDP_PDG", "STITREPLAN", "Sous-titre du Plan")
        Ajouter_datagridview_varible_Cartouche(MyDatagridview, "FDP_PDG", "NUMPLAN", "N° de Plan")
        Ajouter_datagridview_varible_Cartouche(MyDatagridview, "FDP_PDG", "NUMAFF", "N° d' Affaire")
        Ajouter_datagridview_varible_Cartouche(MyDatagridview, "FDP_FOLIO", "NOMCLIENT", "Nom du Client")
        Ajouter_datagridview_varible_Cartouche(MyDatagridview, "FDP_FOLIO", "NOMSERVICE", "Nom du Service Client")
        Ajouter_datagridview_varible_Cartouche(MyDatagridview, "FDP_FOLIO", "TITREAFFAIRE", "Titre de l'affaire")
        Ajouter_datagridview_varible_Cartouche(MyDatagridview, "FDP_FOLIO", "STITREAFFAIRE", "Sous-titre de l'affaire")
        Ajouter_datagridview_varible_Cartouche(MyDatagridview, "FDP_FOLIO", "TITREPLAN", "Titre du Plan")
        Ajouter_datagridview_varible_Cartouche(MyDatagridview, "FDP_FOLIO", "STITREPLAN", "Sous-titre du Plan")
        Ajouter_datagridview_varible_Cartouche(MyDatagridview, "FDP_FOLIO", "NUMPLAN", "N° de Plan")
        Ajouter_datagridview_varible_Cartouche(MyDatagridview, "FDP_FOLIO", "NUMAFF", "N° d' Affaire")
    End Sub
    ''' <summary>
    ''' Four rows, all for FDP_PDG; folio blocks carry no ICC rows from here.
    ''' </summary>
    Private Sub Ajouter_datagridview_varible_bloc_DRANERO_ICC(ByRef MyDatagridview As DataGridView)
        'SCHEMA ICC
        Ajouter_datagridview_varible_Cartouche(MyDatagridview, "FDP_PDG", "IK1", "IK1 Max")
        Ajouter_datagridview_varible_Cartouche(MyDatagridview, "FDP_PDG", "IK2", "IK2/3 Max")
        Ajouter_datagridview_varible_Cartouche(MyDatagridview, "FDP_PDG", "REGIME", "Régime de neutre")
        Ajouter_datagridview_varible_Cartouche(MyDatagridview, "FDP_PDG", "INFORMATIONS_ARMOIRE", "Decription armoire")
    End Sub
    ''' <summary>
    ''' Sets Column_Description on every row whose label matches one of the four; all other rows
    ''' keep their value.
    ''' </summary>
    Private Sub Ajouter_Valeur_ICC_dans_datagridview_cartouche(ByRef MyDatagridview As DataGridView, Str_IK1 As String, Str_IK2 As String, Str_regime_de_neutre As String, Str_Description_armoire As String)
        Dim my_class As New Class_Fichier_Ini
        For i = 0 To MyDatagridview.RowCount - 1
            If MyDatagridview.Item("Column_Liste", i).Value = "IK1 Max" Then
                MyDatagridview.Item("Column_Description", i).Value = Str_IK1
            ElseIf MyDatagridview.Item("Column_Liste", i).Value = "IK2/3 Max" Then
                MyDatagridview.Item("Column_Description", i).Value = Str_IK2
            ElseIf MyDatagridview.Item("Column_Liste", i).Value = "Régime de neutre" Then
                MyDatagridview.Item("Column_Description", i).Value = Str_regime_de_neutre
            ElseIf MyDatagridview.Item("Column_Liste", i).Value = "Decription armoire" Then
                MyDatagridview.Item("Column_Description", i).Value = Str_Description_armoire
            End If
        Next
    End Sub
    ''' <summary>
    ''' Every row carrying the sheet-name label receives Str_nom_du_folio.
    ''' </summary>
    Private Sub Ajouter_Valeur_NOM_du_folio_dans_datagridview_cartouche(ByRef MyDatagridview As DataGridView, Str_nom_du_folio As String)
        Dim my_class As New Class_Fichier_Ini
        For i = 0 To MyDatagridview.RowCount - 1
            If MyDatagridview.Item("Column_Liste", i).Value = "Nom du Folio" Then
                MyDatagridview.Item("Column_Description", i).Value = Str_nom_du_folio
            End If
        Next
    End Sub
    ''' <summary>
    ''' Places each job value in every row with its label; with the rows of
    ''' Ajouter_datagridview_varible_bloc_DRANERO_CARTOUCHE that means two rows per value.
    ''' </summary>
    Private Sub Ajouter_Valeur_AFFAIRE_dans_datagridview_cartouche(ByRef MyDatagridview As DataGridView, Str_numero_affaire As String, Str_nom_client As String, Str_service_client As String, Str_titre_affaire As String, Str_ss_titre_affaire As String, Str_titre_plan As String, Str_ss_titre_plan As String, Str_numero_plan As String)
        Dim my_class As New Class_Fichier_Ini
        For i = 0 To MyDatagridview.RowCount - 1
            If MyDatagridview.Item("Column_Liste", i).Value = "N° d' Affaire" Then
                MyDatagridview.Item("Column_Description", i).Value = Str_numero_affaire
            ElseIf MyDatagridview.Item("Column_Liste", i).Value = "Nom du Client" Then
                MyDatagridview.Item("Column_Description", i).Value = Str_nom_client
            ElseIf MyDatagridview.Item("Column_Liste", i).Value = "Nom du Service Client" Then
                MyDatagridview.Item("Column_Description", i).Value = Str_service_client
            ElseIf MyDatagridview.Item("Column_Liste", i).Value = "Titre de l'affaire" Then
                MyDatagridview.Item("Column_Description", i).Value = Str_titre_affaire
            ElseIf MyDatagridview.Item("Column_Liste", i).Value = "Sous-titre de l'affaire" Then
                MyDatagridview.Item("Column_Description", i).Value = Str_ss_titre_affaire
            ElseIf MyDatagridview.Item("Column_Liste", i).Value = "Titre du Plan" Then
                MyDatagridview.Item("Column_Description", i).Value = Str_titre_plan
            ElseIf MyDatagridview.Item("Column_Liste", i).Value = "Sous-titre du Plan" Then
                MyDatagridview.Item("Column_Description", i).Value = Str_ss_titre_plan
            ElseIf MyDatagridview.Item("Column_Liste", i).Value = "N° de Plan" Then
                MyDatagridview.Item("Column_Description", i).Value = Str_numero_plan
            Else
            End If
        Next
    End Sub
    ''' <summary>
    ''' Reverse of the Ajouter_Valeur_* helpers: values are copied out by label. Where a label is
    ''' duplicated (FDP_PDG and FDP_FOLIO rows), the lower row is read last and overwrites the upper
    ''' one.
    ''' </summary>
    Private Sub Importation_Valeur_AFFAIRE_dans_datagridview_cartouche(ByRef MyDatagridview As DataGridView, ByRef Str_numero_affaire As String, ByRef Str_nom_client As String, ByRef Str_service_client As String, ByRef Str_titre_affaire As String, ByRef Str_ss_titre_affaire As String, ByRef Str_titre_plan As String, ByRef Str_ss_titre_plan As String, ByRef Str_numero_plan As String, ByRef Str_IK1 As String, ByRef Str_IK2 As String, ByRef Str_regime As String, ByRef Str_description As String)
        Dim my_class As New Class_Fichier_Ini
        For i = 0 To MyDatagridview.RowCount - 1
            If MyDatagridview.Item("Column_Liste", i).Value = "N° d' Affaire" Then
                Str_numero_affaire = MyDatagridview.Item("Column_Description", i).Value
            ElseIf MyDatagridview.Item("Column_Liste", i).Value = "Nom du Client" Then
                Str_nom_client = MyDatagridview.Item("Column_Description", i).Value
            ElseIf MyDatagridview.Item("Column_Liste", i).Value = "Nom du Service Client" Then
                Str_service_client = MyDatagridview.Item("Column_Description", i).Value
            ElseIf MyDatagridview.Item("Column_Liste", i).Value = "Titre de l'affaire" Then
                Str_titre_affaire = MyDatagridview.Item("Column_Description", i).Value
            ElseIf MyDatagridview.Item("Column_Liste", i).Value = "Sous-titre de l'affaire" Then
                Str_ss_titre_affaire = MyDatagridview.Item("Column_Description", i).Value
            ElseIf MyDatagridview.Item("Column_Liste", i).Value = "Titre du Plan" Then
                Str_titre_plan = MyDatagridview.Item("Column_Description", i).Value
            ElseIf MyDatagridview.Item("Column_Liste", i).Value = "Sous-titre du Plan" Then
                Str_ss_titre_plan = MyDatagridview.Item("Column_Description", i).Value
            ElseIf MyDatagridview.Item("Column_Liste", i).Value = "N° de Plan" Then
                Str_numero_plan = MyDatagridview.Item("Column_Description", i).Value
            ElseIf MyDatagridview.Item("Column_Liste", i).Value = "IK1 Max" Then
                Str_IK1 = MyDatagridview.Item("Column_Description", i).Value
            ElseIf MyDatagridview.Item("Column_Liste", i).Value = "IK2/3 Max" Then
                Str_IK2 = MyDatagridview.Item("Column_Description", i).Value
            ElseIf MyDatagridview.Item("Column_Liste", i).Value = "Régime de neutre" Then
                Str_regime = MyDatagridview.Item("Column_Description", i).Value
            ElseIf MyDatagridview.Item("Column_Liste", i).Value = "Decription armoire" Then
                ' Only the cabinet description has the two-character sequence \P turned into a
                ' line break on its way out.
                Str_description = Replace(MyDatagridview.Item("Column_Description", i).Value, "\P", vbCrLf)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Copies the four company values out by label; the lower of two rows with the same label wins,
    ''' and missing labels leave the ByRef argument unchanged.
    ''' </summary>
    Private Sub Importation_Valeur_SOCIETE_dans_datagridview_cartouche(ByRef MyDatagridview As DataGridView, ByRef Str_nom_societe As String, ByRef Str_rue_societe As String, ByRef Str_ville_societe As String, ByRef Str_contact_societe As String)
        Dim my_class As New Class_Fichier_Ini
        For i = 0 To MyDatagridview.RowCount - 1
            If MyDatagridview.Item("Column_Liste", i).Value = "Nom de votre société" Then
                Str_nom_societe = MyDatagridview.Item("Column_Description", i).Value
            ElseIf MyDatagridview.Item("Column_Liste", i).Value = "Adresse" Then
                Str_rue_societe = MyDatagridview.Item("Column_Description", i).Value
            ElseIf MyDatagridview.Item("Column_Liste", i).Value = "Code postal et ville" Then
                Str_ville_societe = MyDatagridview.Item("Column_Description", i).Value
            ElseIf MyDatagridview.Item("Column_Liste", i).Value = "Contact" Then
                Str_contact_societe = MyDatagridview.Item("Column_Description", i).Value
            Else
            End If
        Next
    End Sub
    ''' <summary>
    ''' Writes the four company values into the FDP_PDG and FDP_FOLIO blocks, in the same order of
    ''' steps as Mise_a_jour_informations_affaire: append rows, set values, write the drawing.
    ''' </summary>
    Public Sub Mise_a_jour_informations_societe(db As Database, Str_Nom_societe As String, Str_Adresse As String, Str_code_postal As String, Str_contact As String)
        Dim My_Form_Parametre As New Form_Parametre_Schema
        Dim My_class_Function_DRANERO As New Class_Fichier_Ini
        '=========== SCHEMA SOCIETE
        My_class_Function_DRANERO.Function_Open_DATAGRDIVEIW_Fichier_INI_XML("SHEMA-ELEC-CARTOUCHE", My_Form_Parametre.DataGridView_Cartouche)
        Ajouter_datagridview_varible_bloc_DRANERO_Societe(My_Form_Parametre.DataGridView_Cartouche)
        Ajouter_Valeur_SOCIETE_dans_datagridview_cartouche(My_Form_Parametre.DataGridView_Cartouche, Str_Nom_societe, Str_Adresse, Str_code_postal, Str_contact)
        Teigha_Mise_a_jour_info(db, My_Form_Parametre.DataGridView_Cartouche)
    End Sub
    ''' <summary>
    ''' Sets Column_Description on both the FDP_PDG and FDP_FOLIO company rows by label.
    ''' </summary>
    Private Sub Ajouter_Valeur_SOCIETE_dans_datagridview_cartouche(ByRef MyDatagridview As DataGridView, Str_Nom_societe As String, Str_Adresse As String, Str_code_postal As String, Str_contact As String)
        For i = 0 To MyDatagridview.RowCount - 1
            If MyDatagridview.Item("Column_Liste", i).Value = "Nom de votre société" Then
                MyDatagridview.Item("Column_Description", i).Value = Str_Nom_societe
            ElseIf MyDatagridview.Item("Column_Liste", i).Value = "Adresse" Then
                MyDatagridview.Item("Column_Description", i).Value = Str_Adresse
            ElseIf MyDatagridview.Item("Column_Liste", i).Value = "Code postal et ville" Then
                MyDatagridview.Item("Column_Description", i).Value = Str_code_postal
            ElseIf MyDatagridview.Item("Column_Liste", i).Value = "Contact" Then
                MyDatagridview.Item("Column_Description", i).Value = Str_contact
            Else
            End If
        Next
    End Sub
    ''' <summary>
    ''' Eight rows: four company tags for FDP_PDG and the same four for FDP_FOLIO.
    ''' Recherche_Image_Raster also uses these names, through the logo methods, to pick which
    ''' definitions to search.
    ''' </summary>
    Private Sub Ajouter_datagridview_varible_bloc_DRANERO_Societe(ByRef MyDatagridview As DataGridView)
        Ajouter_datagridview_varible_Cartouche(MyDatagridview, "FDP_PDG", "NOM_SOCIETE", "Nom de votre société")
        Ajouter_datagridview_varible_Cartouche(MyDatagridview, "FDP_PDG", "ADRESSE", "Adresse")
        Ajouter_datagridview_varible_Cartouche(MyDatagridview, "FDP_PDG", "VILLE", "Code postal et ville")
        Ajouter_datagridview_varible_Cartouche(MyDatagridview, "FDP_PDG", "NUMERO_TELEPHONE", "Contact")
        Ajouter_datagridview_varible_Cartouche(MyDatagridview, "FDP_FOLIO", "NOM_SOCIETE", "Nom de votre société")
        Ajouter_datagridview_varible_Cartouche(MyDatagridview, "FDP_FOLIO", "ADRESSE", "Adresse")
        Ajouter_datagridview_varible_Cartouche(MyDatagridview, "FDP_FOLIO", "VILLE", "Code postal et ville")
        Ajouter_datagridview_varible_Cartouche(MyDatagridview, "FDP_FOLIO", "NUMERO_TELEPHONE", "Contact")
    End Sub
    ''' <summary>
    ''' Reads the revision table from the drawing into MyDatagridview_Indice_de_revision. A private
    ''' variable grid gets the revision settings rows plus the 110 revision rows, is filled from the
    ''' title blocks and passed through Delete_row_vide. Its values are then copied, letter by
    ''' letter, into the caller's rows.
    ''' </summary>
    Public Sub Importations_informations_Indice_de_revision(db As Database, ByRef MyDatagridview_Indice_de_revision As DataGridView)
        Dim MyDatagridview_Variable As New DataGridView
        MyDatagridview_Variable.AllowUserToAddRows = False
        MyDatagridview_Variable.Columns.Add("Column_Name", "Column_Name")
        MyDatagridview_Variable.Columns.Add("Column_Attribut", "Column_Attribut")
        MyDatagridview_Variable.Columns.Add("Column_Description", "Column_Description")
        MyDatagridview_Variable.Columns.Add("Column_Liste", "Column_Liste")
        '=========== SCHEMA INDICE
        Dim My_class_Function_DRANERO As New Class_Fichier_Ini
        My_class_Function_DRANERO.Function_Open_DATAGRDIVEIW_Fichier_INI_XML("SHEMA-ELEC-INDICE", MyDatagridview_Variable)
        Ajouter_datagridview_varible_bloc_DRANERO_Indice_de_revision(MyDatagridview_Variable)
        Teigha_Importation_info(db, MyDatagridview_Variable)
        Dim My_class_Outils As New Class_Outils
        My_class_Outils.Delete_row_vide(MyDatagridview_Variable, "Column_Description")
        Importation_Valeur_INDICE_DE_REVISION_dans_datagridview_cartouche(MyDatagridview_Indice_de_revision, MyDatagridview_Variable)
    End Sub
    ''' <summary>
    ''' Opposite direction: the caller's revision rows are spread into the variable grid by letter,
    ''' then every fitting FDP_PDG and FDP_FOLIO block is updated.
    ''' </summary>
    Public Sub Mise_a_jour_informations_Indice_de_revision(db As Database, MyDatagridview_Indice_de_revision As DataGridView)
        Dim MyDatagridview_Variable As New DataGridView
        MyDatagridview_Variable.AllowUserToAddRows = False
        MyDatagridview_Variable.Columns.Add("Column_Name", "Column_Name")
        MyDatagridview_Variable.Columns.Add("Column_Attribut", "Column_Attribut")
        MyDatagridview_Variable.Columns.Add("Column_Description", "Column_Description")
        MyDatagridview_Variable.Columns.Add("Column_Liste", "Column_Liste")
        '========================================
        'SCHEMA INDICE
        '========================================
        Dim My_class_Function_DRANERO As New Class_Fichier_Ini
        My_class_Function_DRANERO.Function_Open_DATAGRDIVEIW_Fichier_INI_XML("SHEMA-ELEC-INDICE", MyDatagridview_Variable)
        Ajouter_datagridview_varible_bloc_DRANERO_Indice_de_revision(MyDatagridview_Variable)
        Ajouter_Valeur_INDICE_DE_REVISION_dans_datagridview_cartouche(MyDatagridview_Indice_de_revision, MyDatagridview_Variable)
        Teigha_Mise_a_jour_info(db, MyDatagridview_Variable)
    End Sub
    ''' <summary>
    ''' Renames one sheet: the name row is added and filled, and only the block whose handle is
    ''' Handle_folio is written.
    ''' </summary>
    Public Sub Mise_a_jour_informations_nom_du_folio(db As Database, Str_nom_folio As String, Handle_folio As String)
        Dim MyDatagridview_Variable As New DataGridView
        MyDatagridview_Variable.AllowUserToAddRows = False
        MyDatagridview_Variable.Columns.Add("Column_Name", "Column_Name")
        MyDatagridview_Variable.Columns.Add("Column_Attribut", "Column_Attribut")
        MyDatagridview_Variable.Columns.Add("Column_Description", "Column_Description")
        MyDatagridview_Variable.Columns.Add("Column_Liste", "Column_Liste")
        '========================================
        'Ajouter valeur du tableau
        '========================================
        Dim My_class_Function_DRANERO As New Class_Fichier_Ini
        My_class_Function_DRANERO.Function_Open_DATAGRDIVEIW_Fichier_INI_XML("SHEMA-ELEC-INDICE", MyDatagridview_Variable)
        Ajouter_datagridview_varible_Cartouche(MyDatagridview_Variable, "FDP_FOLIO", "NOMFOLIO", "Nom du Folio")
        Ajouter_Valeur_NOM_du_folio_dans_datagridview_cartouche(MyDatagridview_Variable, Str_nom_folio)
        Teigha_Mise_a_jour_info(db, MyDatagridview_Variable, Handle_folio)
    End Sub
    ''' <summary>
    ''' Builds 110 rows: for FDP_PDG and then FDP_FOLIO, letters A to K (11 letters), and five rows
    ''' per letter with the tags MODIF, DATE, NOMDESS, NOMVERIF and NOMAPR followed by the letter.
    ''' Labels read like Indice C - Date, the exact text the revision copy helpers rebuild to find a
    ''' row.
    ''' </summary>
    Private Sub Ajouter_datagridview_varible_bloc_DRANERO_Indice_de_revision(ByRef MyDatagridview As DataGridView)
        Dim lettre As String = "A"
        Dim str_block As String = "FDP_PDG"
        For b = 0 To 1 'carnet cable
            For i = 0 To 10 'Indice de révision
                Ajouter_datagridview_varible_Indice_de_revision(MyDatagridview, str_block, "MODIF" & lettre, "Indice " & lettre & " - Modification")
                Ajouter_datagridview_varible_Indice_de_revision(MyDatagridview, str_block, "DATE" & lettre, "Indice " & lettre & " - Date")
                Ajouter_datagridview_varible_Indice_de_revision(MyDatagridview, str_block, "NOMDESS" & lettre, "Indice " & lettre & " - Dessiné par")
                Ajouter_datagridview_varible_Indice_de_revision(MyDatagridview, str_block, "NOMVERIF" & lettre, "Indice " & lettre & " - Vérifié par")
                Ajouter_datagridview_varible_Indice_de_revision(MyDatagridview, str_block, "NOMAPR" & lettre, "Indice " & lettre & " - Approuvé par")
                Dim IntAsc As Integer
                IntAsc = (Asc(lettre))
                ' Chr(Asc + 1) steps the letter A, B, ... up to K on the eleventh pass; it is
                ' reset to A for the second block.
                lettre = Chr(Asc(lettre) + 1)
            Next
            str_block = "FDP_FOLIO"
            lettre = "A"
        Next
    End Sub
    ''' <summary>
    ''' Row r of the revision grid stands for letter A plus r: row 0 is A, row 3 is D. Its five
    ''' cells go into the rows labelled with that letter, for both blocks. Rows past the eleventh
    ''' find no labelled rows and change nothing. The revision grid needs columns
    ''' Column_Description, Column_Date, Column_Dessiné, Column_Verifié and Column_Approuvé.
    ''' </summary>
    Private Sub Ajouter_Valeur_INDICE_DE_REVISION_dans_datagridview_cartouche(MyDatagridview_Indice_de_revision As DataGridView, ByRef MyDatagridview_Variable As DataGridView)
        Dim my_class As New Class_Fichier_Ini
        Dim Lettre As String = "A"
        For row = 0 To MyDatagridview_Indice_de_revision.RowCount - 1
            Dim Str_MODIF As String = MyDatagridview_Indice_de_revision.Item("Column_Description", row).Value
            Dim Str_date As String = MyDatagridview_Indice_de_revision.Item("Column_Date", row).Value
            Dim Str_dessine As String = MyDatagridview_Indice_de_revision.Item("Column_Dessiné", row).Value
            Dim Str_verifie As String = MyDatagridview_Indice_de_revision.Item("Column_Verifié", row).Value
            Dim Str_approuve As String = MyDatagridview_Indice_de_revision.Item("Column_Approuvé", row).Value

            For i = 0 To MyDatagridview_Variable.RowCount - 1
                If MyDatagridview_Variable.Item("Column_Liste", i).Value = "Indice " & Lettre & " - Modification" Then
                    MyDatagridview_Variable.Item("Column_Description", i).Value = Str_MODIF
                ElseIf MyDatagridview_Variable.Item("Column_Liste", i).Value = "Indice " & Lettre & " - Date" Then
                    MyDatagridview_Variable.Item("Column_Description", i).Value = Str_date
                ElseIf MyDatagridview_Variable.Item("Column_Liste", i).Value = "Indice " & Lettre & " - Dessiné par" Then
                    MyDatagridview_Variable.Item("Column_Description", i).Value = Str_dessine
                ElseIf MyDatagridview_Variable.Item("Column_Liste", i).Value = "Indice " & Lettre & " - Vérifié par" Then
                    MyDatagridview_Variable.Item("Column_Description", i).Value = Str_verifie
                ElseIf MyDatagridview_Variable.Item("Column_Liste", i).Value = "Indice " & Lettre & " - Approuvé par" Then
                    MyDatagridview_Variable.Item("Column_Description", i).Value = Str_approuve
                End If
            Next
            Dim IntAsc As Integer
            IntAsc = (Asc(Lettre))
            ' Advance to the next letter after each revision row, keeping row and letter in step.
            Lettre = Chr(Asc(Lettre) + 1)
        Next
    End Sub
    ''' <summary>
    ''' Same letter-per-row mapping in reverse. Only existing rows of the revision grid are filled,
    ''' so it must already hold one row per revision to read. When both blocks carry a value for a
    ''' letter, the row lower in the variable grid is copied last and wins.
    ''' </summary>
    Private Sub Importation_Valeur_INDICE_DE_REVISION_dans_datagridview_cartouche(MyDatagridview_Indice_de_revision As DataGridView, ByRef MyDatagridview_Variable As DataGridView)
        Dim my_class As New Class_Fichier_Ini
        Dim Lettre As String = "A"
        For row = 0 To MyDatagridview_Indice_de_revision.RowCount - 1
            Dim IntAsc As Integer
            For i = 0 To MyDatagridview_Variable.RowCount - 1
                If MyDatagridview_Variable.Item("Column_Liste", i).Value = "Indice " & Lettre & " - Modification" Then
                    MyDatagridview_Indice_de_revision.Item("Column_Description", row).Value = MyDatagridview_Variable.Item("Column_Description", i).Value
                ElseIf MyDatagridview_Variable.Item("Column_Liste", i).Value = "Indice " & Lettre & " - Date" Then
                    MyDatagridview_Indice_de_revision.Item("Column_Date", row).Value = MyDatagridview_Variable.Item("Column_Description", i).Value
                ElseIf MyDatagridview_Variable.Item("Column_Liste", i).Value = "Indice " & Lettre & " - Dessiné par" Then
                    MyDatagridview_Indice_de_revision.Item("Column_Dessiné", row).Value = MyDatagridview_Variable.Item("Column_Description", i).Value
                ElseIf MyDatagridview_Variable.Item("Column_Liste", i).Value = "Indice " & Lettre & " - Vérifié par" Then
                    MyDatagridview_Indice_de_revision.Item("Column_Verifié", row).Value = MyDatagridview_Variable.Item("Column_Description", i).Value
                ElseIf MyDatagridview_Variable.Item("Column_Liste", i).Value = "Indice " & Lettre & " - Approuvé par" Then
                    MyDatagridview_Indice_de_revision.Item("Column_Approuvé", row).Value = MyDatagridview_Variable.Item("Column_Description", i).Value
                Else
                End If
            Next
            IntAsc = (Asc(Lettre))
            Lettre = Chr(Asc(Lettre) + 1)
        Next
    End Sub
    ''' <summary>
    ''' Fills the summary blocks. Every attribute of each summary reference is cleared first. Then,
    ''' for each sheet node of the tree, FOLIO_nnn receives the sheet name and INDICE_nnn the
    ''' current revision index. Sheets whose tags were found in no summary block are listed to the
    ''' user at the end.
    ''' </summary>
    Public Sub Mise_a_jour_sommaire(ByRef db As Database, ByRef Treeview_folios As TreeView)
        Dim Str_message As String = ""
        'récréation du datagridviex pour mise a jour des information
        For t = 0 To Treeview_folios.Nodes.Count - 1
            For i = 0 To Treeview_folios.Nodes(t).Nodes.Count - 1
                ' Starts with every sheet node listed; a node is removed when one of its tags is
                ' written, so what remains at the end is reported.
                Str_message = Str_message & vbCrLf & Treeview_folios.Nodes(t).Nodes(i).Text
            Next
        Next
        ' Current index: the Column_Indice of the row just above the first undated row of the main
        ' form's revision grid. It stays 0 when the first row is undated or when every row is
        ' dated.
        Dim indice As String = "0"
        For i = 0 To Form_Schema_Elec.DataGridView_Indice.RowCount - 1
            ' An unset date cell compares equal to the empty string and counts as undated.
            If Form_Schema_Elec.DataGridView_Indice.Item("Column_Date", i).Value = "" Then
                If i - 1 >= 0 Then
                    indice = Form_Schema_Elec.DataGridView_Indice.Item("Column_Indice", i - 1).Value
                End If

                Exit For
            End If
        Next
        '=================RECUPERATION DES DONNEES TREETAGS SUIVANT HANDEL<<=========
        'récupération des données sommaire et folios
        Using myTr As Transaction = db.TransactionManager.StartTransaction
            '=====================mise a jour valeur dans attributes  bloc donné=<<=============
            Using bt As BlockTable = db.BlockTableId.GetObject(OpenMode.ForWrite)
                '========================MODELESPACE======
                Using btr As BlockTableRecord = myTr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                    For Each ObjId As ObjectId In btr
                        Try
                            Using obj As DBObject = myTr.GetObject(ObjId, OpenMode.ForWrite, False, True)
                                '====Modif 31-10-2013 ===
                                Dim Str_Type_objet As String = ""
                                Try
                                    Str_Type_objet = obj.GetType().Name
                                Catch ex As Exception

                                End Try
                                If Str_Type_objet = "BlockReference" Then
                                    Using Ref As BlockReference = obj
                                        Dim Str_namebloc As String = ""
                                        '***Recup vrai nom depuis bloc dynamique
                                        If Ref.IsDynamicBlock Then
                                            Using my_Class_Schema As New Class_DRANERO_Teigha
                                                Str_namebloc = my_Class_Schema.Str_True_Name_Bloc_Dynamique(myTr, Ref)
                                            End Using
                                        Else
                                            Str_namebloc = Ref.Name
                                        End If
                                        '***traitement (sommaire + trnasformateur<<==========
                                        If Str_namebloc = "DRANERO_SOMMAIRE" Or Str_namebloc = "DRANERO_SOMMAIRE_50" Then
                                            ' The reference is opened again for write through its
                                            ' id. Each summary block is emptied first, so sheets
                                            ' no longer in the tree leave no old text behind.
                                            Using bloc_Id As BlockReference = ObjId.GetObject(OpenMode.ForWrite, False, True)
                                                'Initialisation du datagridview des attributes du dwg
                                                'Effacement des attribut vide si no trouvé dans la liste des variables
                                                For Int_Attribut_bloc = 0 To bloc_Id.AttributeCollection.Count - 1
                                                    Using obj_Attributeref As AttributeReference = bloc_Id.AttributeCollection.Item(Int_Attribut_bloc).GetObject(OpenMode.ForWrite, False, True)
                                                        obj_Attributeref.TextString = ""
                                                    End Using
                                                Next
                                                '==============Lecture datagridview choix<<========
                                                For i = 0 To Treeview_folios.Nodes.Count - 1
                                                    For t = 0 To Treeview_folios.Nodes(i).Nodes.Count - 1
                                                        '=======Numero folio=========<<
                                                        Dim Str_numero_folio_valeur As String = Treeview_folios.Nodes(i).Nodes(t).Text
                                                        '==============try=========
                                                        Str_numero_folio_valeur = Str_numero_folio_valeur.Remove(0, 6)
                                                        ' Node text is built as Folio nnn - name by
                                                        ' Insere_les_elements_dans_treeview. Dropping 6
                                                        ' characters removes the word and its space, and
                                                        ' keeping 3 leaves the number: Folio 012 - Pompes
                                                        ' gives 012. Text shorter than nine characters
                                                        ' throws, and the Catch around this entity then ends
                                                        ' the work on this summary block.
                                                        Str_numero_folio_valeur = Str_numero_folio_valeur.Remove(3, Str_numero_folio_valeur.Length - 3)
                                                        ' Dropping 12 characters (the word, the
                                                        ' three-character number and the dash with its
                                                        ' spaces) leaves the name: Pompes in the example
                                                        ' above.
                                                        Dim Str_nom_folio_valeur As String = Treeview_folios.Nodes(i).Nodes(t).Text
                                                        '==============try=========
                                                        Str_nom_folio_valeur = Str_nom_folio_valeur.Remove(0, 12)

                                                        '==========récupération des données sommaire et folios
                                                        Dim my_class_Function_DRANERO As New Class_Fichier_Ini
                                                        '=======Numero folio=========
                                                        '==========INSERTION DES ATTRIBUTES SUIVANT DATAGRIDVIEW CHOIX
                                                        For Int_Attribut_bloc = 0 To bloc_Id.AttributeCollection.Count - 1
                                                            '=============< ATTRIBUT DESSINABLE + MARQUE POINT
                                                            Using obj_Attributeref As AttributeReference = bloc_Id.AttributeCollection.Item(Int_Attribut_bloc).GetObject(OpenMode.ForWrite, False, True)
                                                                ' Tags are FOLIO_ and INDICE_ followed by the same
                                                                ' three characters, so the sheet number must appear
                                                                ' literally in the summary block's tag names.
                                                                If obj_Attributeref.Tag = "FOLIO_" + Str_numero_folio_valeur Then
                                                                    obj_Attributeref.TextString = Str_nom_folio_valeur
                                                                    ' Either tag removes the node from the report;
                                                                    ' removing it a second time changes nothing.
                                                                    Str_message = Str_message.Replace(vbCrLf & Treeview_folios.Nodes(i).Nodes(t).Text, "")
                                                                ElseIf obj_Attributeref.Tag = "INDICE_" + Str_numero_folio_valeur Then
                                                                    obj_Attributeref.TextString = indice
                                                                    Str_message = Str_message.Replace(vbCrLf & Treeview_folios.Nodes(i).Nodes(t).Text, "")
                                                                End If
                                                            End Using
                                                        Next
                                                    Next
                                                Next
                                            End Using
                                        End If
                                    End Using
                                End If
                            End Using
                        Catch
                        End Try
                    Next
                End Using
            End Using
            myTr.Commit()
        End Using
        ' The report lists nodes that no summary block accepted, and it is shown once, after the
        ' transaction has been closed.
        If Str_message <> "" Then
            MsgBox("Pour information impossible de mettre à jour le sommaire pour les folios suivant : " & vbCrLf & Str_message, MsgBoxStyle.Information, "DRANERO-BrasaNix")
        End If
    End Sub
    ''' <summary>
    ''' Writes the cable grid into the cable-book blocks of the drawing. The grid is sorted by
    ''' NOM_DEPART, all cable-book attributes are cleared, and each non-grey row with a CABLE value
    ''' gets a slot. There are 30 slots per page: the page chooses which cable-book block receives
    ''' the row and the slot chooses the attribute tags. Rows that wrote nothing are reported at the
    ''' end.
    ''' </summary>
    Public Sub Mise_a_jour_carnet_cables(ByRef db As Database, ByRef Treeview_folios As TreeView, MyDatagridview As DataGridView)
        Try
            ' Sorting first means the row numbers in the report refer to the sorted order. A sort
            ' failure is ignored and the current order is kept.
            MyDatagridview.Sort(MyDatagridview.Columns("NOM_DEPART"), System.ComponentModel.ListSortDirection.Ascending)
        Catch
        End Try

        'récréation du datagridviex pour mise a jour des information
        Dim Str_message As String = ""
        For i = 0 To MyDatagridview.RowCount - 1
            If MyDatagridview.Item("NOM_DEPART", i).Style.BackColor <> Color.Gray Then
                ' A row counts only when CABLE holds text: for an unset or empty cell both
                ' comparisons are true, so both negations are false.
                If Not MyDatagridview.Item("CABLE", i).Value = "" Or Not MyDatagridview.Item("CABLE", i).Value = Nothing Then
                    ' This line's format must stay identical to the text rebuilt in
                    ' Modifier_str_message_fin_traitement, because that method removes a row from
                    ' the report by matching this exact text.
                    Str_message = Str_message & vbCrLf & "Ligne " & i & " - " & MyDatagridview.Item("NOM_DEPART", i).Value & " - " & MyDatagridview.Item("DESCRIPTION", i).Value & " - " & MyDatagridview.Item("REPERE", i).Value
                End If
            End If
        Next
        ' Clearing first means that slots and pages not reached by the current grid end up empty.
        efface_all_valeur_carnet_cables(db)
        '=================RECUPERATION DES DONNEES TREETAGS SUIVANT HANDEL<<=========
        'récupération des données sommaire et folios
        Dim Int_No_page As Integer = 0
        ' Counts qualifying rows from 0; page = floor(count / 30) and slot = count - page * 30.
        ' The 30th qualifying row has count 29, page 0, slot 29; the 31st has count 30, page 1,
        ' slot 0.
        Dim Int_No_bloc As Integer = -1
        For i = 0 To MyDatagridview.RowCount - 1
            If MyDatagridview.Item("NOM_DEPART", i).Style.BackColor <> Color.Gray Then
                If Not MyDatagridview.Item("CABLE", i).Value = "" Or Not MyDatagridview.Item("CABLE", i).Value = Nothing Then
                    Int_No_bloc = Int_No_bloc + 1
                    ' Below 30 the page stays 0, which is what the formula would give anyway.
                    If Int_No_bloc > 29 Then
                        Int_No_page = Math.Floor(Int_No_bloc / 30)
                    End If
                    ' Slot number 0 to 29, held as text and padded to three digits (7 becomes 007,
                    ' 29 becomes 029); it is the suffix of every tag built below.
                    Dim str_attribut_no As String = Int_No_bloc - Int_No_page * 30
                    '=================< On ajoute 000 devant le nombre>
                    If str_attribut_no < 10 Then
                        str_attribut_no = "00" & str_attribut_no
                    ElseIf str_attribut_no < 100 Then
                        str_attribut_no = "0" & str_attribut_no
                    End If
                    '=================<></>
                    Dim rep As String = "REP_" & str_attribut_no
                    Dim designation As String = "DESIGNATION_" & str_attribut_no
                    Dim type As String = "TYPE_" & str_attribut_no
                    Dim cable As String = "CABLE_" & str_attribut_no
                    Dim longueur As String = "LONG_" & str_attribut_no
                    Dim repere_cable As String = "PROT_" & str_attribut_no
                    ' Seven tags per slot. REP takes NOM_DEPART, DESIGNATION takes DESCRIPTION,
                    ' TYPE takes TYPE_CABLE, CABLE takes CABLE, LONG takes LONGUEUR, PROT takes
                    ' REPERE and BORNES takes REPERE_RACCORDEMENT.
                    Dim bornes As String = "BORNES_" & str_attribut_no
                    '==================<<
                    '==============test si le bloc contient des valeurs vide
                    Dim nom_departstr As String = MyDatagridview.Item("NOM_DEPART", i).Value
                    Dim descriptionstr As String = MyDatagridview.Item("DESCRIPTION", i).Value
                    Dim typestr As String = MyDatagridview.Item("TYPE_CABLE", i).Value
                    Dim cablestr As String = MyDatagridview.Item("CABLE", i).Value
                    Dim longueurstr As String = MyDatagridview.Item("LONGUEUR", i).Value
                    Dim repere_cablestr As String = MyDatagridview.Item("REPERE", i).Value
                    Dim bornesstr As String = MyDatagridview.Item("REPERE_RACCORDEMENT", i).Value
                    '==============================================<<

                    If descriptionstr <> Nothing Then descriptionstr = descriptionstr.Replace("#", "")
                    ' Unset cells become empty text so the length checks below never run on
                    ' Nothing. bornesstr is used as read, neither defaulted nor shortened.
                    If nom_departstr = Nothing Then nom_departstr = ""
                    If descriptionstr = Nothing Then descriptionstr = ""
                    If typestr = Nothing Then typestr = ""
                    If cablestr = Nothing Then cablestr = ""
                    If longueurstr = Nothing Then longueurstr = ""
                    If repere_cablestr = Nothing Then repere_cablestr = ""
                    ' Values are cut to fit: over 19 characters keeps 17 and adds two dots, 19 in
                    ' all. The description keeps 103 plus two dots, 105 in all; it has already
                    ' lost every #.
                    If nom_departstr.Length > 19 Then nom_departstr = nom_departstr.Substring(0, 17) & ".."
                    If descriptionstr.Length > 105 Then descriptionstr = descriptionstr.Substring(0, 103) & ".."
                    If typestr.Length > 19 Then typestr = typestr.Substring(0, 17) & ".."
                    If cablestr.Length > 19 Then cablestr = cablestr.Substring(0, 17) & ".."
                    If longueurstr.Length > 19 Then longueurstr = longueurstr.Substring(0, 17) & ".."
                    If repere_cablestr.Length > 19 Then repere_cablestr = repere_cablestr.Substring(0, 17) & ".."
                    ' Reset for each grid row, so each row rescans model space from the first
                    ' cable-book block.
                    Dim Int_index As Integer = -1
                    '=====================mise a jour valeur dans attributes carnetcable donné=<<=============
                    Using myTr As Transaction = db.TransactionManager.StartTransaction
                        Using bt As BlockTable = db.BlockTableId.GetObject(OpenMode.ForWrite)
                            '========================MODELESPACE======
                            Using btr As BlockTableRecord = myTr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                                For Each ObjId As ObjectId In btr
                                    Try
                                        Using obj As DBObject = myTr.GetObject(ObjId, OpenMode.ForWrite, False, True)
                                            '====Modif 31-10-2013 ===
                                            Dim Str_Type_objet As String = ""
                                            Try
                                                Str_Type_objet = obj.GetType().Name
                                            Catch ex As Exception

                                            End Try
                                            If Str_Type_objet = "BlockReference" Then
                                                Using Ref As BlockReference = obj
                                                    Dim Str_namebloc As String = ""
                                                    '***Recup vrai nom depuis bloc dynamique
                                                    If Ref.IsDynamicBlock Then
                                                        Using my_Class_Schema As New Class_DRANERO_Teigha
                                                            Str_namebloc = my_Class_Schema.Str_True_Name_Bloc_Dynamique(myTr, Ref)
                                                        End Using
                                                    Else
                                                        Str_namebloc = Ref.Name
                                                    End If
                                                    '=====Traitement  pdg_carnet_cables<<<
                                                    If Str_namebloc = "DRANERO_CARNET_CABLES" Then
                                                        ' Int_index counts only DRANERO_CARNET_CABLES
                                                        ' references, in the order model space returns them,
                                                        ' not by where they sit on the drawing. Page n is
                                                        ' written into the (n+1)th such block met. A row
                                                        ' whose page has no matching block writes nothing
                                                        ' and stays in the final report.
                                                        Int_index = Int_index + 1
                                                        If Int_index = Int_No_page Then
                                                            Using bloc_Id As BlockReference = ObjId.GetObject(OpenMode.ForWrite, False, True)
                                                                '=====mise a jour datagridview des attributes des carnet cables
                                                                For Int_Attribut_bloc = 0 To bloc_Id.AttributeCollection.Count - 1
                                                                    Using obj_Attributeref As AttributeReference = bloc_Id.AttributeCollection.Item(Int_Attribut_bloc).GetObject(OpenMode.ForWrite, False, True)
                                                                        If obj_Attributeref.Tag = rep Then
                                                                            ' An empty value equals Nothing in this comparison,
                                                                            ' so it is not written. The attribute keeps the
                                                                            ' empty text from the clearing pass, and the row
                                                                            ' stays in the report unless another of its fields
                                                                            ' is written.
                                                                            If nom_departstr <> Nothing Then obj_Attributeref.TextString = nom_departstr : Modifier_str_message_fin_traitement(MyDatagridview, Str_message, i)
                                                                        ElseIf obj_Attributeref.Tag = designation Then
                                                                            If descriptionstr <> Nothing Then obj_Attributeref.TextString = descriptionstr : Modifier_str_message_fin_traitement(MyDatagridview, Str_message, i)
                                                                        ElseIf obj_Attributeref.Tag = type Then
                                                                            If typestr <> Nothing Then obj_Attributeref.TextString = typestr : Modifier_str_message_fin_traitement(MyDatagridview, Str_message, i)
                                                                        ElseIf obj_Attributeref.Tag = cable Then
                                                                            If cablestr <> Nothing Then obj_Attributeref.TextString = cablestr : Modifier_str_message_fin_traitement(MyDatagridview, Str_message, i)
                                                                        ElseIf obj_Attributeref.Tag = longueur Then
                                                                            If longueurstr <> Nothing Then obj_Attributeref.TextString = longueurstr : Modifier_str_message_fin_traitement(MyDatagridview, Str_message, i)
                                                                        ElseIf obj_Attributeref.Tag = repere_cable Then
                                                                            If repere_cablestr <> Nothing Then obj_Attributeref.TextString = repere_cablestr : Modifier_str_message_fin_traitement(MyDatagridview, Str_message, i)
                                                                        ElseIf obj_Attributeref.Tag = bornes Then
                                                                            ' bornesstr is written whenever the cell was set,
                                                                            ' whatever its length.
                                                                            If bornesstr <> Nothing Then obj_Attributeref.TextString = bornesstr : Modifier_str_message_fin_traitement(MyDatagridview, Str_message, i)
                                                                        End If
                                                                    End Using
                                                                Next
                                                            End Using
                                                        End If
                                                    End If
                                                End Using
                                            End If
                                        End Using
                                    Catch
                                    End Try
                                Next
                            End Using
                        End Using
                        myTr.Commit()
                    End Using
                End If
            End If
        Next
        If Str_message <> "" Then
            MsgBox("Pour information impossible de mettre à jour le carnet de câbles pour les lignes suivantes : " & vbCrLf & Str_message, MsgBoxStyle.Information, "DRANERO-BrasaNix")
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds row i's report line from its current cells and deletes it from the report. The text
    ''' must match the one built in Mise_a_jour_carnet_cables, or the row stays listed.
    ''' </summary>
    Private Sub Modifier_str_message_fin_traitement(MyDatagridview As DataGridView, ByRef str_message_fin_traitement As String, i As Integer)
        str_message_fin_traitement = str_message_fin_traitement.Replace(vbCrLf & "Ligne " & i & " - " & MyDatagridview.Item("NOM_DEPART", i).Value & " - " & MyDatagridview.Item("DESCRIPTION", i).Value & " - " & MyDatagridview.Item("REPERE", i).Value, "")
    End Sub
    ''' <summary>
    ''' Sets every attribute of every model-space cable-book block to empty text in one transaction,
    ''' so the fill that follows starts from blank slots.
    ''' </summary>
    Private Sub efface_all_valeur_carnet_cables(ByVal db As Database)
        Using myTr As Transaction = db.TransactionManager.StartTransaction
            Using myBt = DirectCast(db.BlockTableId.GetObject(OpenMode.ForWrite), BlockTable)
                Using myBtr = DirectCast(myTr.GetObject(myBt(BlockTableRecord.ModelSpace), OpenMode.ForWrite), BlockTableRecord)
                    ' Récupération des informations du calque courant ( dans le format DXF)
                    For Each ObjId As ObjectId In myBtr
                        Try
                            Using ent As DBObject = myTr.GetObject(ObjId, OpenMode.ForWrite, False, True)
                                '====Modif 31-10-2013 ===
                                Dim Str_Type_objet As String = ""
                                Try
                                    Str_Type_objet = ent.GetType().Name
                                Catch ex As Exception

                                End Try
                                ' Récupération de l'entite
                                If Str_Type_objet = "BlockReference" Then
                                    Using Blockreference As BlockReference = ent
                                        '***Definition du vrai nom
                                        Dim Str_name As String = ""
                                        If Blockreference.IsDynamicBlock Then
                                            Using my_class_block_Schema_Teigha As New Class_DRANERO_Teigha
                                                Str_name = my_class_block_Schema_Teigha.Str_True_Name_Bloc_Dynamique(myTr, Blockreference)
                                            End Using
                                        Else
                                            Str_name = Blockreference.Name
                                        End If
                                        ''=======================FDP carnet cable======<<
                                        If Str_name = "DRANERO_CARNET_CABLES" Then
                                            Using bloc_Id As BlockReference = ObjId.GetObject(OpenMode.ForWrite, False, True)
                                                '=====mise a jour datagridview des attributes des carnet cables
                                                For Int_Attribut_bloc = 0 To bloc_Id.AttributeCollection.Count - 1
                                                    Using obj_Attributeref As AttributeReference = bloc_Id.AttributeCollection.Item(Int_Attribut_bloc).GetObject(OpenMode.ForWrite, False, True)
                                                        obj_Attributeref.TextString = ""
                                                    End Using
                                                Next
                                            End Using
                                        End If
                                    End Using
                                End If
                            End Using
                        Catch
                        End Try
                    Next
                End Using
            End Using

            'Commit the changes and dispose of the transaction
            myTr.Commit()
        End Using
    End Sub
    ''' <summary>
    ''' Names each sheet node and writes that name into the sheet's block. The node key is the block
    ''' handle, and the number is parsed from the node text. The name comes from
    ''' TextBox_JDB_Aval_Nom_JDB, or from TextBox_Amont_Reperer_JDB when that is empty, as filled by
    ''' Read_Schema_pour_remplir_datagridview_JDB for this handle.
    ''' </summary>
    Public Sub Mise_a_jour_nom_folio(ByRef db As Database, ByRef Treeview_folios As TreeView)
        For i = 0 To Treeview_folios.Nodes.Count - 1
            For t = 0 To Treeview_folios.Nodes(i).Nodes.Count - 1
                ' Nodes.Add(key, text) in Insere_les_elements_dans_treeview stored the block
                ' handle as the node's Name.
                Dim Handel_folio As String = Treeview_folios.Nodes(i).Nodes(t).Name.ToString
                '=======Numero folio=========<<
                Dim Str_numero_folio_valeur As String = Treeview_folios.Nodes(i).Nodes(t).Text
                '==============try=========
                Str_numero_folio_valeur = Str_numero_folio_valeur.Remove(0, 6)
                ' Same parsing as in Mise_a_jour_sommaire: Folio 012 - Pompes yields 012.
                Str_numero_folio_valeur = Str_numero_folio_valeur.Remove(3, Str_numero_folio_valeur.Length - 3)
                '=========================<<
                Dim Str_nom_folio As String = ""
                ' A new form that is never shown is created for each sheet; it only holds the
                ' values read for that handle.
                Dim my_form_jdb As New Form_JDB_Schema_Elec
                Dim my_cass_Read_save_schema As New Class_Read_Save_Schema
                my_cass_Read_save_schema.Read_Schema_pour_remplir_datagridview_JDB(db, Handel_folio, my_form_jdb, Nothing)
                If my_form_jdb.TextBox_JDB_Aval_Nom_JDB.Text = "" Then
                    Str_nom_folio = my_form_jdb.TextBox_Amont_Reperer_JDB.Text
                Else
                    Str_nom_folio = my_form_jdb.TextBox_JDB_Aval_Nom_JDB.Text
                End If
                ' Fallback name Folio followed by the number, e.g. Folio 012; sheets 000 and 001
                ' get no fallback.
                If Str_nom_folio = "" Then
                    If Str_numero_folio_valeur <> "000" Then
                        If Str_numero_folio_valeur <> "001" Then
                            Str_nom_folio = "Folio " + Str_numero_folio_valeur
                        End If
                    End If

                End If
                Using my_class_Outils_Schema As New Class_Outils_Schema
                    ' Sheets 000 and 001 are never renamed; every other sheet has a name by now,
                    ' at least the fallback.
                    If Str_numero_folio_valeur <> "000" Then
                        If Str_numero_folio_valeur <> "001" Then
                            my_class_Outils_Schema.Mise_a_jour_informations_nom_du_folio(db, Str_nom_folio, Handel_folio)
                        End If
                    End If
                End Using
            Next
        Next
    End Sub
    ''' <summary>
    ''' Numbers one kind of element in the drawing. Variable rows for Type_element are built, the
    ''' matching blocks and folio sheets are collected and sorted, one Reperer_* method fills
    ''' Column_Repere, and Save_description_bloc_attributs_carnet_cable writes the numbers back. The
    ''' four optional controls are read only on the lettering path and must be supplied for types
    ''' that take it.
    ''' </summary>
    Public Sub Reperer_Elements(ByRef db As Database, Type_element As Type_element_a_reperer, Optional RadioButton_lettre As RadioButton = Nothing, Optional CheckBox_folio As CheckBox = Nothing, Optional TextBox_Texte As TextBox = Nothing, Optional RadioButton_numero As RadioButton = Nothing)
        Dim Reperage_en_fonction_JDB As Boolean = False
        ' Prot_Sous_JDB reuses the Protections rows and labels; only the numbering rule differs,
        ' selected below through Reperage_en_fonction_JDB.
        If Type_element = Type_element_a_reperer.Prot_Sous_JDB Then
            Type_element = Type_element_a_reperer.Protections
            Reperage_en_fonction_JDB = True
        End If
        '====== recup variables====
        Dim MyDatagridview As New DataGridView
        MyDatagridview.AllowUserToAddRows = False
        MyDatagridview.Columns.Add("Column_Name", "Column_Name")
        MyDatagridview.Columns.Add("Column_Attribut", "Column_Attribut")
        MyDatagridview.Columns.Add("Column_Description", "Column_Description")
        MyDatagridview.Columns.Add("Column_Liste", "Column_Liste")
        Dim my_class_Function_DRANERO As New Class_Fichier_Ini
        ' The settings section is loaded first, so its rows precede the rows appended for the type
        ' and are met first in every row search.
        my_class_Function_DRANERO.Function_Open_DATAGRDIVEIW_Fichier_INI_XML("SHEMA-ELEC-REPERE-ELEMENTS", MyDatagridview)
        Ajouter_datagridview_varible_bloc_DRANERO_Elements(MyDatagridview, Type_element)

        '==========================creation liste Bloc
        Dim Liste_Bloc As New DataGridView
        Liste_Bloc.AllowUserToAddRows = False
        ' The key is Column_HANDEL while the header text differs; every lookup in this class goes
        ' through the key.
        Liste_Bloc.Columns.Add("Column_HANDEL", "Column_HANDLE")
        Liste_Bloc.Columns.Add("Column_X", "Column_X")
        Liste_Bloc.Columns.Add("Column_Y", "Column_Y")
        Liste_Bloc.Columns.Add("Column_Repere", "Column_Repere")
        Liste_Bloc.Columns.Add("Column_Nom", "Column_Nom")
        Liste_Bloc.Columns.Add("Column_Equivalence", "Column_Equivalence")
        '=========================
        Teigha_Creation_datagriview_liste_bloc(db, MyDatagridview, Liste_Bloc, Type_element)
        ' The rule depends on the type: Prot_Sous_JDB numbers by height bands, Indice_Folio sets
        ' the current index, Nbre_folios the sheet count, terminals and folios count upwards, and
        ' every other type gets a prefix plus a number or letters.
        If Reperage_en_fonction_JDB = True Then
            Reperer_Protections_en_fonction_JDB(Liste_Bloc)
        Else
            If Type_element = Type_element_a_reperer.Indice_Folio Then
                Reperer_Indice_folio(Liste_Bloc, Type_element)
            ElseIf Type_element = Type_element_a_reperer.Nbre_folios Then
                Reperer_Nombre_folio(Liste_Bloc, Type_element)
            ElseIf Type_element = Type_element_a_reperer.Bornes Or Type_element = Type_element_a_reperer.Folios Or Type_element = Type_element_a_reperer.Bornes_Type_2 Then
                Reperer_Par_Numero(Liste_Bloc, Type_element)
            Else
                Reperer_Elements(Liste_Bloc, RadioButton_lettre, CheckBox_folio, TextBox_Texte, RadioButton_numero)
            End If
        End If
        ' Attributes are matched only through variable rows carrying Type_element's label, so a
        ' folio row in the list receives a value only when one of those rows names a fragment of
        ' its block.
        Save_description_bloc_attributs_carnet_cable(db, Liste_Bloc, MyDatagridview, Type_element)
    End Sub
    ''' <summary>
    ''' Copies the six list columns, in list order, into a DataTable whose columns are named 0 to 5,
    ''' and binds that table as the grid's data source.
    ''' </summary>
    Private Sub Trie_Colonne_X_et_Y_Liste_Element(ByRef My_DataGridView_Liste_Element As DataGridView)
        Dim Datable As Object = New DataTable
        Try
            ' Declaring the Datatype of the Datatable Columns;
            Datable.Columns.Add("0", GetType(Char))
            Datable.Columns.Add("1", GetType(Double))
        Catch ex As Runtime.Exception
            MsgBox(ex.Message)
        End Try
        Datable.Columns.Add("2", GetType(Double))
        Datable.Columns.Add("3", GetType(String))
        Datable.Columns.Add("4", GetType(String))
        Datable.Columns.Add("5", GetType(String))

        For i = 0 To My_DataGridView_Liste_Element.RowCount - 1
            Datable.Rows.Add(My_DataGridView_Liste_Element.Item("Column_HANDEL", i).Value, My_DataGridView_Liste_Element.Item("Column_X", i).Value, My_DataGridView_Liste_Element.Item("Column_Y", i).Value,
                             My_DataGridView_Liste_Element.Item("Column_Repere", i).Value, My_DataGridView_Liste_Element.Item("Column_Nom", i).Value, My_DataGridView_Liste_Element.Item("Column_Equivalence", i).Value)

        Next

        Datable.DefaultView.Sort = "Column_X, Column_Y"

        My_DataGridView_Liste_Element.DataSource = (Datable)
    End Sub
    ''' <summary>
    ''' Gives the sheet-count label rows and the folio rows the same number: the child count of the
    ''' Noeud_Folios node of the main form's tree minus one, so six child nodes give 5. The tree
    ''' must be filled before this runs.
    ''' </summary>
    Private Sub Reperer_Nombre_folio(My_DataGridView_Liste_Element As DataGridView, Type_element As Type_element_a_reperer)
        Dim Str_equivalent As String = ""
        If Type_element = Type_element_a_reperer.Nbre_folios Then
            Str_equivalent = "Repère - Nombre Folio"
        End If
        Dim Int_nombre_folio As Integer = Form_Schema_Elec.TreeView_Folio.Nodes("Noeud_Folios").Nodes.Count - 1
        For i = 0 To My_DataGridView_Liste_Element.Rows.Count - 1
            ' Rows under either label take the count; at save time only attributes whose variable
            ' row carries the sheet-count label receive it.
            If My_DataGridView_Liste_Element.Item("Column_Equivalence", i).Value = Str_equivalent Or My_DataGridView_Liste_Element.Item("Column_Equivalence", i).Value = "Repère - Folios" Then
                My_DataGridView_Liste_Element.Item("Column_Repere", i).Value = Int_nombre_folio
            End If
        Next
    End Sub
    ''' <summary>
    ''' Gives every row of the index label or the folio label the current revision index. It is
    ''' found as in Mise_a_jour_sommaire, except that the default here is empty text instead of 0.
    ''' </summary>
    Private Sub Reperer_Indice_folio(My_DataGridView_Liste_Element As DataGridView, Type_element As Type_element_a_reperer)
        Dim Str_equivalent As String = Equivalent_DRANERO_Element_a_reperer(Type_element)
        Dim indice As String = ""
        For i = 0 To Form_Schema_Elec.DataGridView_Indice.RowCount - 1
            If Form_Schema_Elec.DataGridView_Indice.Item("Column_Date", i).Value = "" Then
                If i - 1 >= 0 Then
                    indice = Form_Schema_Elec.DataGridView_Indice.Item("Column_Indice", i - 1).Value
                End If
                Exit For
            End If
        Next
        For i = 0 To My_DataGridView_Liste_Element.Rows.Count - 1
            If My_DataGridView_Liste_Element.Item("Column_Equivalence", i).Value = Str_equivalent Or My_DataGridView_Liste_Element.Item("Column_Equivalence", i).Value = "Repère - Folios" Then
                My_DataGridView_Liste_Element.Item("Column_Repere", i).Value = indice
            End If
        Next
    End Sub
    ''' <summary>
    ''' Numbers the rows of one label consecutively from 1, in list order. A terminal block can take
    ''' several numbers: the last character of its name, when it is a digit, sets the count, and
    ''' BAES or TENSION in the name add two each. The numbers are then joined by the chosen
    ''' delimiter.
    ''' </summary>
    Private Sub Reperer_Par_Numero(My_DataGridView_Liste_Element As DataGridView, Type_element As Type_element_a_reperer)
        Dim Str_equivalent As String = ""
        If Type_element = Type_element_a_reperer.Bornes Then
            Str_equivalent = "Repère - Bornes"
        ElseIf Type_element = Type_element_a_reperer.Bornes_Type_2 Then
            Str_equivalent = "Repère - Bornes Type 2"
        ElseIf Type_element = Type_element_a_reperer.Folios Then
            Str_equivalent = "Repère - Folios"
        End If
        ' The delimiter is # when each number should sit on its own line, because
        ' Save_Attribut_SCHEMA_depuis_datagridview turns # into a line break. Otherwise it is a
        ' bare dash or a dash with spaces, as set on the parameter form.
        Dim my_delimiteur As String = ""
        If Form_Schema_Elec.My_Form_Parametre.CheckBox_Separer_borne_par_mise_a_la_linge.Checked Then
            my_delimiteur = "#"
        Else
            If Form_Schema_Elec.My_Form_Parametre.CheckBox_Supprimer_espace_borne.Checked Then
                my_delimiteur = "-"
            Else
                my_delimiteur = " - "
            End If
        End If
        Dim Int_repere As Integer = 1
        For i = 0 To My_DataGridView_Liste_Element.Rows.Count - 1
            ' Rows of other labels, including folio rows, keep their empty Column_Repere and do
            ' not move the counter.
            If My_DataGridView_Liste_Element.Item("Column_Equivalence", i).Value = Str_equivalent Then
                Dim Int_Nombre_reperes_supplementaires As Integer = 0 'repere vaut valeur de Int_Nombre_reperes_supplementaires -1 soit repere "1"" vaut 0
                '========Si borne verifie par exemple si borne avec bae..
                If Str_equivalent = "Repère - Bornes" Or Str_equivalent = "Repère - Bornes Type 2" Then
                    Dim str_bloc As String = My_DataGridView_Liste_Element.Item("Column_Nom", i).Value
                    ' The Char is stored as a one-character String, and Convert.ToInt32 parses it
                    ' as text: 3 gives 3, while a letter throws and falls back to 0.
                    Dim dernier_charactere As String = str_bloc.Chars(str_bloc.Length - 1)
                    Try
                        Int_Nombre_reperes_supplementaires = Convert.ToInt32(dernier_charactere)
                    Catch
                        Int_Nombre_reperes_supplementaires = 0
                    End Try
                    ' After these steps the extra count is the digit minus one, except that 1
                    ' behaves like 2. So suffix 1 or 2 gives 1, 3 gives 2, 4 gives 3, and no digit
                    ' gives -1.
                    If Int_Nombre_reperes_supplementaires = 1 Then
                        Int_Nombre_reperes_supplementaires = Int_Nombre_reperes_supplementaires + 1
                    End If
                    Int_Nombre_reperes_supplementaires = Int_Nombre_reperes_supplementaires - 1
                    ' Example: RAC_BORNES_+_BAES_+_P._TENSION_1 gives 1 + 2 + 2 = 5 extra, so the
                    ' block takes six numbers.
                    If InStr(str_bloc, "BAES") > 0 Then
                        Int_Nombre_reperes_supplementaires = Int_Nombre_reperes_supplementaires + 2
                    End If
                    If InStr(str_bloc, "TENSION") > 0 Then
                        Int_Nombre_reperes_supplementaires = Int_Nombre_reperes_supplementaires + 2
                    End If
                End If
                ' Below 1 the row takes a single number; otherwise it takes extra plus one
                ' numbers. With the counter at 5, extra 2 and the spaced dash, the row shows 5 - 6
                ' - 7 and the counter moves on to 8.
                If Int_Nombre_reperes_supplementaires < 1 Then
                    My_DataGridView_Liste_Element.Item("Column_Repere", i).Value = Int_repere
                    Int_repere = Int_repere + 1
                Else
                    My_DataGridView_Liste_Element.Item("Column_Repere", i).Value = ""
                    For l = 0 To Int_Nombre_reperes_supplementaires
                        ' The delimiter goes between numbers only, never after the last one.
                        If l <> Int_Nombre_reperes_supplementaires Then
                            My_DataGridView_Liste_Element.Item("Column_Repere", i).Value = My_DataGridView_Liste_Element.Item("Column_Repere", i).Value & Int_repere & my_delimiteur
                        Else
                            My_DataGridView_Liste_Element.Item("Column_Repere", i).Value = My_DataGridView_Liste_Element.Item("Column_Repere", i).Value & Int_repere
                        End If
                        Int_repere = Int_repere + 1
                    Next
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns the next string in the sequence a, b, ..., z, aa, ab, and so on. The rightmost
    ''' character is raised by one code point; each z met from the right becomes a and carries to
    ''' the left, and when every character was z an a is prefixed. Empty gives a, az gives ba, zz
    ''' gives aaa. Only a lowercase z wraps, so callers keep the stored value lowercase and
    ''' uppercase only the displayed copy.
    ''' </summary>
    Public Function IncrementString(ByVal strString As String) As String
        Dim strLen As Long
        Dim strChar As String
        Dim i As Long

        strLen = Len(strString)
        ' i = 0 is reached only after every character has carried, which is exactly when the extra
        ' a is prefixed.
        For i = strLen To 0 Step -1
            If i = 0 Then
                strString = "a" & strString
            Else
                strChar = Mid(strString, i, 1)
                If strChar = "z" Then
                    strString = Left(strString, i - 1) & "a" _
                    & Mid(strString, i + 1, strLen)
                Else
                    strString = Left(strString, i - 1) & Chr(Asc(strChar) + 1) _
                    & Mid(strString, i + 1, strLen)
                    Exit For
                End If
            End If
        Next i
        IncrementString = strString
    End Function
    ''' <summary>
    ''' Labels every non-folio row, in list order, with TextBox_Texte plus either letters (a, b,
    ''' ..., shown in upper case) or a number starting at NumericUpDown_debut_Reperage. With
    ''' CheckBox_folio checked, each label starts with the count of folio rows met so far, and both
    ''' sequences restart at each folio row. Example with text Q and numbers from 1: rows before the
    ''' first folio row get 0Q1, 0Q2, rows after it 1Q1, 1Q2.
    ''' </summary>
    Private Sub Reperer_Elements(My_DataGridView_Liste_Element As DataGridView, RadioButton_lettre As RadioButton, CheckBox_folio As CheckBox, TextBox_Texte As TextBox, RadioButton_numero As RadioButton)
        Try
            Dim Int_valeur_numero As Integer
            Dim str_Lettre_value As String = ""
            ' Read once here, and again at each folio row when restarting per folio is enabled.
            Int_valeur_numero = Form_Schema_Elec.My_Form_Parametre.NumericUpDown_debut_Reperage.Value
            Dim Int_numero_folio As Integer = 0
            For i = 0 To My_DataGridView_Liste_Element.Rows.Count - 1


                ' Folio rows are never labelled; they only separate the groups.
                If My_DataGridView_Liste_Element.Item("Column_Equivalence", i).Value <> "Repère - Folios" Then
                    If RadioButton_lettre.Checked Then
                        If CheckBox_folio.Checked Then
                            Dim new_str As String = IncrementString(str_Lettre_value)
                            My_DataGridView_Liste_Element.Item("Column_Repere", i).Value = Int_numero_folio & TextBox_Texte.Text & new_str.ToUpper
                            str_Lettre_value = new_str
                        Else
                            Dim new_str As String = IncrementString(str_Lettre_value)
                            My_DataGridView_Liste_Element.Item("Column_Repere", i).Value = TextBox_Texte.Text & new_str.ToUpper
                            str_Lettre_value = new_str
                        End If

                    Else
                        If CheckBox_folio.Checked Then
                            My_DataGridView_Liste_Element.Item("Column_Repere", i).Value = Int_numero_folio & TextBox_Texte.Text & Int_valeur_numero
                            Int_valeur_numero = Int_valeur_numero + 1
                        Else
                            My_DataGridView_Liste_Element.Item("Column_Repere", i).Value = TextBox_Texte.Text & Int_valeur_numero
                            Int_valeur_numero = Int_valeur_numero + 1
                        End If
                    End If
                Else
                    ' The folio count advances on every folio row, but it shows in labels only
                    ' when CheckBox_folio is checked.
                    Int_numero_folio = Int_numero_folio + 1
                    If CheckBox_folio.Checked Then
                        Int_valeur_numero = Form_Schema_Elec.My_Form_Parametre.NumericUpDown_debut_Reperage.Value
                        str_Lettre_value = ""
                    End If
                End If
            Next
        Catch ex As Runtime.Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Names protections in groups by height. A row at or above the Y limit from
    ''' NumericUpDown_Position_Y_JDB starts a new group and is named Q plus the group number. Each
    ''' row below the limit is named Q, group, dot and a count from 1 within the group. With limit
    ''' 100, Y values 150, 40, 30, 200 give Q1, Q1.1, Q1.2, Q2; rows below the limit before any
    ''' group get Q0.1, Q0.2. Folio rows are skipped and do not reset anything.
    ''' </summary>
    Private Sub Reperer_Protections_en_fonction_JDB(My_DataGridView_Liste_Element As DataGridView)
        Try
            Dim Int_Numero_Folio As Integer = 0
            Dim Int_Incrementation_valeur As Integer = 1
            Dim Double_limiteur As Double = Form_Schema_Elec.My_Form_Parametre.NumericUpDown_Position_Y_JDB.Value
            For i = 0 To My_DataGridView_Liste_Element.Rows.Count - 1
                If My_DataGridView_Liste_Element.Item("Column_Equivalence", i).Value <> "Repère - Folios" Then
                    ' Compares the limit with the stored Y value, which
                    ' Importer_Attribut_dans_datagridview rounded to four decimals.
                    If Double_limiteur > My_DataGridView_Liste_Element.Item("Column_Y", i).Value Then
                        My_DataGridView_Liste_Element.Item("Column_Repere", i).Value = "Q" & Int_Numero_Folio & "." & Int_Incrementation_valeur
                        Int_Incrementation_valeur = Int_Incrementation_valeur + 1
                    Else
                        Int_Incrementation_valeur = 1
                        Int_Numero_Folio = Int_Numero_Folio + 1
                        My_DataGridView_Liste_Element.Item("Column_Repere", i).Value = "Q" & Int_Numero_Folio
                    End If
                End If
            Next
        Catch ex As Runtime.Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Appends the variable rows for one type. The first four types are tested with separate Ifs
    ''' and the rest by one If/ElseIf chain starting at Protections, so each call adds exactly one
    ''' group; PDG and Folios add the same two rows. Most groups also add the FDP_FOLIO folio row,
    ''' which lets Teigha_Creation_datagriview_liste_bloc collect the sheet blocks that the
    ''' numbering methods treat as separators.
    ''' </summary>
    Private Sub Ajouter_datagridview_varible_bloc_DRANERO_Elements(ByRef MyDatagridview As DataGridView, Type_element As Type_element_a_reperer)
        If Type_element = Type_element_a_reperer.Nbre_folios Then
            'Repere nombre de folio
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "FDP_FOLIO", "NBRF", "Repère - Nombre Folio")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "FDP_PDG", "NBRF", "Repère - Nombre Folio")
        End If
        If Type_element = Type_element_a_reperer.Indice_Folio Then
            'repere indice folio
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "FDP_FOLIO", "INDICE", "Repère - Indice Folio")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "FDP_PDG", "INDICE", "Repère - Indice Folio")
        End If
        If Type_element = Type_element_a_reperer.PDG Then
            ' Liste_Folios_Dans_TreeView calls this for both Folios and PDG, which adds these two
            ' rows twice. The block scan stops at the first fitting row, so the list it builds is
            ' the same.
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "FDP_FOLIO", "FOLIO", "Repère - Folios")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "FDP_PDG", "FOLIO", "Repère - Page de garde")
        End If
        If Type_element = Type_element_a_reperer.Folios Then
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "FDP_FOLIO", "FOLIO", "Repère - Folios")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "FDP_PDG", "FOLIO", "Repère - Page de garde")
        End If
        If Type_element = Type_element_a_reperer.Protections Then
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "FDP_FOLIO", "FOLIO", "Repère - Folios")
            'disjoncteur genre DIDF16AC2T
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_DISJ_0", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_DISJ_0_DIFF", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_DISJ_1", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_DISJ_1_DIFF", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_DISJ_2", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_DISJ_2_DIFF", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_DISJ_3", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_DISJ_3_DIFF", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_DISJ_4", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_DISJ_4_DIFF", "REPERE", "Repère - Protections")
            'idem avec debrochable
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_DISJ_0_DEBRO", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_DISJ_0_DIFF_DEBRO", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_DISJ_1_DEBRO", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_DISJ_1_DIFF_DEBRO", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_DISJ_2_DEBRO", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_DISJ_2_DIFF_DEBRO", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_DISJ_3_DEBRO", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_DISJ_3_DIFF_DEBRO", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_DISJ_4_DEBRO", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_DISJ_4_DIFF_DEBRO", "REPERE", "Repère - Protections")
            'pare sous
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_DISJ_4_PEN_DEBRO", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_DISJ_4_DIFF_PEN_DEBRO", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_DISJ_4_PEN", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_DISJ_4_DIFF_PEN", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_DISJ_5_DIFF", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_DISJ_5", "REPERE", "Repère - Protections")
            'DIDF15HM1X5NQ
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_INT_0", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_INT_0_DIFF", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_INT_1", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_INT_1_DIFF", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_INT_2", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_INT_2_DIFF", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_INT_3", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_INT_3_DIFF", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_INT_4", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_INT_4_DIFF", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_INT_0_DEBRO", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_INT_0_DIFF_DEBRO", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_INT_1_DEBRO", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_INT_1_DIFF_DEBRO", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_INT_2_DEBRO", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_INT_2_DIFF_DEBRO", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_INT_3_DEBRO", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_INT_3_DIFF_DEBRO", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_INT_4_DEBRO", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_INT_4_DIFF_DEBRO", "REPERE", "Repère - Protections")
            'pare sous
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_INT_4_PEN_DEBRO", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_INT_4_DIFF_PEN_DEBRO", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_INT_4_PEN", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_INT_4_DIFF_PEN", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_INT_5", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_INT_5_DIFF", "REPERE", "Repère - Protections")
            'sectionneurs
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_SECT_0", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_SECT_0_DIFF", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_SECT_1", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_SECT_1_DIFF", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_SECT_2", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_SECT_2_DIFF", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_SECT_3", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_SECT_3_DIFF", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_SECT_4", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_SECT_4_DIFF", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_SECT_0_DEBRO", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_SECT_0_DIFF_DEBRO", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_SECT_1_DEBRO", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_SECT_1_DIFF_DEBRO", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_SECT_2_DEBRO", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_SECT_2_DIFF_DEBRO", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_SECT_3_DEBRO", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_SECT_3_DIFF_DEBRO", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_SECT_4_DEBRO", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_SECT_4_DIFF_DEBRO", "REPERE", "Repère - Protections")
            'pare sous
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_SECT_4_PEN_DEBRO", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_SECT_4_DIFF_PEN_DEBRO", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_SECT_4_PEN", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_SECT_4_DIFF_PEN", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_SECT_5", "REPERE", "Repère - Protections")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "AP_SECT_5_DIFF", "REPERE", "Repère - Protections")


        ElseIf Type_element = Type_element_a_reperer.Bornes_Type_2 Then
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "FDP_FOLIO", "FOLIO", "Repère - Folios")
            ' Every terminal row uses the tag NUMERO. How many numbers a block receives is decided
            ' from its name in Reperer_Par_Numero, not by these rows.
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "RAC_BORNES_+_BAES_+_P._TENSION_TYPE_2_1", "NUMERO", "Repère - Bornes Type 2")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "RAC_BORNES_+_BAES_TYPE_2_1", "NUMERO", "Repère - Bornes Type 2")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "RAC_BORNES_TYPE_2_1", "NUMERO", "Repère - Bornes Type 2")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "RAC_BORNES_+_BAES_+_P._TENSION_TYPE_2_2", "NUMERO", "Repère - Bornes Type 2")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "RAC_BORNES_+_BAES_TYPE_2_2", "NUMERO", "Repère - Bornes Type 2")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "RAC_BORNES_TYPE_2_2", "NUMERO", "Repère - Bornes Type 2")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "RAC_BORNES_+_BAES_+_P._TENSION_TYPE_2_3", "NUMERO", "Repère - Bornes Type 2")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "RAC_BORNES_+_BAES_TYPE_2_3", "NUMERO", "Repère - Bornes Type 2")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "RAC_BORNES_TYPE_2_3", "NUMERO", "Repère - Bornes Type 2")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "RAC_BORNES_+_BAES_+_P._TENSION_TYPE_2_4", "NUMERO", "Repère - Bornes Type 2")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "RAC_BORNES_+_BAES_TYPE_2_4", "NUMERO", "Repère - Bornes Type 2")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "RAC_BORNES_TYPE_2_4", "NUMERO", "Repère - Bornes Type 2")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "ELEM_TYPE_2_BORNE", "NUMERO", "Repère - Bornes Type 2")
        ElseIf Type_element = Type_element_a_reperer.Bornes Then
            '=======================
            'REPERE DES BORNES"
            '=======================
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "FDP_FOLIO", "FOLIO", "Repère - Folios")
            'bornier seul
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "RAC_AUCUN_1", "NUMERO", "Repère - Bornes")
            'la premiere liste ou se trouve l'attribut
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "RAC_BORNES_+_BAES_+_P._TENSION_1", "NUMERO", "Repère - Bornes")
            '2em liste ou se trouve l'attribut
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "RAC_BORNES_+_BAES_1", "NUMERO", "Repère - Bornes")
            'la 3em liste ou se trouve l'attribut
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "RAC_BORNES_1", "NUMERO", "Repère - Bornes")
            'seconde borne
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "RAC_AUCUN_2", "NUMERO", "Repère - Bornes")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "RAC_BORNES_+_BAES_+_P._TENSION_2", "NUMERO", "Repère - Bornes")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "RAC_BORNES_+_BAES_2", "NUMERO", "Repère - Bornes")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "RAC_BORNES_2", "NUMERO", "Repère - Bornes")
            'trois borne
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "RAC_AUCUN_3", "NUMERO", "Repère - Bornes")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "RAC_BORNES_+_BAES_+_P._TENSION_3", "NUMERO", "Repère - Bornes")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "RAC_BORNES_+_BAES_3", "NUMERO", "Repère - Bornes")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "RAC_BORNES_3", "NUMERO", "Repère - Bornes")
            'quatre borne
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "RAC_AUCUN_4", "NUMERO", "Repère - Bornes")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "RAC_BORNES_+_BAES_+_P._TENSION_4", "NUMERO", "Repère - Bornes")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "RAC_BORNES_+_BAES_4", "NUMERO", "Repère - Bornes")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "RAC_BORNES_4", "NUMERO", "Repère - Bornes")
            'reaperage vrai borne
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "ELEM_BORNE", "NUMERO", "Repère - Bornes")

        ElseIf Type_element = Type_element_a_reperer.Bobine_MX Then
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "FDP_FOLIO", "FOLIO", "Repère - Folios")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "ADD_BOBINE_MX_0", "REPERE", "Repère - Bobine MX")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "ADD_BOBINE_MX_1", "REPERE", "Repère - Bobine MX")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "ADD_BOBINE_MX_4", "REPERE", "Repère - Bobine MX")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "ADD_BOBINE_MX_3", "REPERE", "Repère - Bobine MX")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "ADD_BOBINE_MX_2", "REPERE", "Repère - Bobine MX")

        ElseIf Type_element = Type_element_a_reperer.Telerupteur Then
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "FDP_FOLIO", "FOLIO", "Repère - Folios")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "ELEM_TELERUPTEUR_0", "REPERE", "Repère - Telerupteurs")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "ELEM_TELERUPTEUR_1", "REPERE", "Repère - Telerupteurs")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "ELEM_TELERUPTEUR_2", "REPERE", "Repère - Telerupteurs")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "ELEM_TELERUPTEUR_3", "REPERE", "Repère - Telerupteurs")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "ELEM_TELERUPTEUR_4", "REPERE", "Repère - Telerupteurs")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "ELEMGEN_TELERUPTEUR_2", "REPERE", "Repère - Telerupteurs")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "ELEMGEN_TELERUPTEUR_3", "REPERE", "Repère - Telerupteurs")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "ELEMGEN_TELERUPTEUR_4", "REPERE", "Repère - Telerupteurs")
        ElseIf Type_element = Type_element_a_reperer.Contacteur Then
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "FDP_FOLIO", "FOLIO", "Repère - Folios")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "ELEM_CONTACTEUR_0", "REPERE", "Repère - Contacteurs")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "ELEM_CONTACTEUR_1", "REPERE", "Repère - Contacteurs")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "ELEM_CONTACTEUR_2", "REPERE", "Repère - Contacteurs")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "ELEM_CONTACTEUR_3", "REPERE", "Repère - Contacteurs")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "ELEM_CONTACTEUR_4", "REPERE", "Repère - Contacteurs")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "ELEMGEN_CONTACTEUR_2", "REPERE", "Repère - Contacteurs")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "ELEMGEN_CONTACTEUR_3", "REPERE", "Repère - Contacteurs")
            Ajouter_datagridview_varible_Cartouche(MyDatagridview, "ELEMGEN_CONTACTEUR_4", "REPERE", "Repère - Contacteurs")
        Else

        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the sheet nodes under Noeud_Folios. Existing children are cleared, the cover and
    ''' folio sheet blocks are collected and sorted, and Insere_les_elements_dans_treeview adds one
    ''' node per sheet. Nothing happens when db is Nothing.
    ''' </summary>
    Public Sub Liste_Folios_Dans_TreeView(ByRef db As Database, ByRef My_treeview As TreeView)
        '=====================ETUDE DES PROTECTIONS=<<=========================
        If Not db = Nothing Then
            ' Clearing first means repeated calls never duplicate nodes.
            My_treeview.Nodes("Noeud_Folios").Nodes.Clear()
            '====================ETUDE DES FOLIO=<<=========================
            'creation du fichier de variables
            Dim MyDatagridview As New DataGridView
            MyDatagridview.AllowUserToAddRows = False
            MyDatagridview.Columns.Add("Column_Name", "Column_Name")
            MyDatagridview.Columns.Add("Column_Attribut", "Column_Attribut")
            MyDatagridview.Columns.Add("Column_Description", "Column_Description")
            MyDatagridview.Columns.Add("Column_Liste", "Column_Liste")
            Dim my_class_Function_DRANERO As New Class_Fichier_Ini
            my_class_Function_DRANERO.Function_Open_DATAGRDIVEIW_Fichier_INI_XML("SHEMA-ELEC-REPERE-ELEMENTS", MyDatagridview)
            Ajouter_datagridview_varible_bloc_DRANERO_Elements(MyDatagridview, Type_element_a_reperer.Folios)
            Ajouter_datagridview_varible_bloc_DRANERO_Elements(MyDatagridview, Type_element_a_reperer.PDG)
            '==========================creation liste FOLIo
            Dim Liste_Bloc As New DataGridView
            Liste_Bloc.AllowUserToAddRows = False
            Liste_Bloc.Columns.Add("Column_HANDEL", "Column_HANDLE")
            Liste_Bloc.Columns.Add("Column_X", "Column_X")
            Liste_Bloc.Columns.Add("Column_Y", "Column_Y")
            Liste_Bloc.Columns.Add("Column_Repere", "Column_Repere")
            Liste_Bloc.Columns.Add("Column_Nom", "Column_Nom")
            Liste_Bloc.Columns.Add("Column_Equivalence", "Column_Equivalence")
            ' Passing PDG as the type makes the cover label acceptable, and the folio label is
            ' accepted for every type, so both kinds of sheet are collected.
            Teigha_Creation_datagriview_liste_bloc(db, MyDatagridview, Liste_Bloc, Type_element_a_reperer.PDG)
            'mise a jour du treeview
            Insere_les_elements_dans_treeview(db, Liste_Bloc, My_treeview)
        End If
        '====================FIN ETUDE DES FOLIO=>>=========================
    End Sub
    ''' <summary>
    ''' Adds one node per listed sheet, keyed by its block handle. A folio node reads Folio nnn -
    ''' name, with the number read from its own block and padded to three digits: 7 gives 007, empty
    ''' gives xxx, four digits stay as read. The cover node reads Folio 000 - Page de garde.
    ''' Mise_a_jour_sommaire and Mise_a_jour_nom_folio parse this exact text, so the format cannot
    ''' change on its own.
    ''' </summary>
    Public Sub Insere_les_elements_dans_treeview(ByRef db As Database, ByRef DataGridView_Liste_Element As DataGridView, ByRef My_treeview As TreeView)
        For i = 0 To DataGridView_Liste_Element.RowCount - 1
            Dim Str_handle As String = DataGridView_Liste_Element.Item("Column_HANDEL", i).Value
            Dim Str_equivalent As String = DataGridView_Liste_Element.Item("Column_Equivalence", i).Value
            ' Rows without a handle are skipped, and rows with any other label add no node.
            If Str_handle <> "" Then
                If Str_equivalent = "Repère - Folios" Then
                    Dim Str_nom_folio As String = ""
                    Dim Str_numero_folio As String = ""
                    ' One model-space scan per folio, limited to this handle.
                    Importations_informations_nom_folio(db, Str_handle, Str_nom_folio, Str_numero_folio)
                    If Str_numero_folio = "" Then
                        Str_numero_folio = "xxx"
                    Else
                        If Str_numero_folio.Length = 2 Then
                            Str_numero_folio = "0" & Str_numero_folio
                        ElseIf Str_numero_folio.Length = 1 Then
                            Str_numero_folio = "00" & Str_numero_folio
                        End If
                    End If
                    My_treeview.Nodes("Noeud_Folios").Nodes.Add(Str_handle, "Folio " & Str_numero_folio & " - " & Str_nom_folio)
                ElseIf Str_equivalent = "Repère - Page de garde" Then
                    My_treeview.Nodes("Noeud_Folios").Nodes.Add(Str_handle, "Folio 000 - Page de garde")
                End If
            End If
        Next
        My_treeview.ExpandAll()
    End Sub
    ''' <summary>
    ''' Recreates one layout per sheet block. The sheets are collected as for the tree; with at
    ''' least two found, Création_des_presentations_en_fonction_block_modele_space builds the
    ''' layouts. With one or none the user is told and the existing layouts are left as they are.
    ''' </summary>
    Public Sub Mise_a_jour_all_presentation(db As Database, ByRef lm As LayoutManager, ByRef hDevice As LayoutHelperDevice, ByRef MyCombobox As ToolStripComboBox)
        '====================== RECUP VARIABLE================================
        Dim MyDatagridview As New DataGridView
        MyDatagridview.AllowUserToAddRows = False
        MyDatagridview.Columns.Add("Column_Name", "Column_Name")
        MyDatagridview.Columns.Add("Column_Attribut", "Column_Attribut")
        MyDatagridview.Columns.Add("Column_Description", "Column_Description")
        MyDatagridview.Columns.Add("Column_Liste", "Column_Liste")
        Dim my_class_Function_DRANERO As New Class_Fichier_Ini
        my_class_Function_DRANERO.Function_Open_DATAGRDIVEIW_Fichier_INI_XML("SHEMA-ELEC-REPERE-ELEMENTS", MyDatagridview)
        Ajouter_datagridview_varible_bloc_DRANERO_Elements(MyDatagridview, Type_element_a_reperer.Folios)
        Ajouter_datagridview_varible_bloc_DRANERO_Elements(MyDatagridview, Type_element_a_reperer.PDG)
        '========================================
        Dim Liste_Bloc As New DataGridView
        Liste_Bloc.AllowUserToAddRows = False
        Liste_Bloc.Columns.Add("Column_HANDEL", "Column_HANDLE")
        Liste_Bloc.Columns.Add("Column_X", "Column_X")
        Liste_Bloc.Columns.Add("Column_Y", "Column_Y")
        Liste_Bloc.Columns.Add("Column_Repere", "Column_Repere")
        Liste_Bloc.Columns.Add("Column_Nom", "Column_Nom")
        Liste_Bloc.Columns.Add("Column_Equivalence", "Column_Equivalence")
        Teigha_Creation_datagriview_liste_bloc(db, MyDatagridview, Liste_Bloc, Type_element_a_reperer.PDG)
        ' At least two sheet blocks must have been found.
        If Liste_Bloc.RowCount > 1 Then
            Création_des_presentations_en_fonction_block_modele_space(db, hDevice, lm, MyCombobox, Liste_Bloc)
        Else
            MsgBox(My.Resources.Aucune_présentations_trouvées_, vbInformation, "DRANERO-BRASANIX")
        End If
    End Sub
    ''' <summary>
    ''' Turns an existing layout into the template, copies it once per sheet row into a new layout
    ''' centred and scaled on that sheet's block extents, then deletes the template. Copying starts
    ''' at the second row when the portrait option is set. Layouts are named Folio 0, Folio 1, and
    ''' so on, in list order, counting only the sheets actually given a layout.
    ''' </summary>
    Private Sub Création_des_presentations_en_fonction_block_modele_space(db As Database, ByRef hDevice As LayoutHelperDevice, ByRef lm As LayoutManager, ByRef MyCombobox As ToolStripComboBox, ByRef DataGridView_Liste_Element As DataGridView)
        Creation_modele_presentation(MyCombobox, lm)
        Dim Int_increment_presentation As Integer = 0
        Dim i As Integer = 0
        ' Same checkbox as in Creation_modele_presentation: the first sheet row is skipped exactly
        ' when the first existing layout is kept there.
        If Form_Schema_Elec.My_Form_Parametre.CheckBox_PDG_Portrait.Checked Then
            i = 1
        End If
        For t = i To DataGridView_Liste_Element.RowCount - 1
            Dim Str_Handle As String = DataGridView_Liste_Element.Item("Column_HANDEL", t).Value
            '===================Calcul de l'extend du bloc=====================
            Dim Double_BlockBounding() As Double
            Using my_class_Teigha As New Class_DRANERO_Teigha
                ' The four values are used as minimum X, minimum Y, maximum X and maximum Y, which
                ' is how Création_une_presentation reads them.
                Double_BlockBounding = my_class_Teigha.Boundig_bloc_Handle(db, Str_Handle)
            End Using
            Dim Str_equivalence As String = DataGridView_Liste_Element.Item("Column_Equivalence", t).Value
            ' A sum of zero is taken as no extents, and that sheet gets no layout.
            If Double_BlockBounding(0) + Double_BlockBounding(1) + Double_BlockBounding(2) + Double_BlockBounding(3) <> 0 Then
                If Str_Handle <> "" Then
                    If Str_equivalence = "Repère - Folios" Or Str_equivalence = "Repère - Page de garde" Then
                        '=============Creation de la presentation=====
                        Création_une_presentation(db, hDevice, lm, MyCombobox, "Folio " & Int_increment_presentation, Double_BlockBounding)
                        ' The counter advances only when a layout is created, so the names stay
                        ' consecutive.
                        Int_increment_presentation = Int_increment_presentation + 1
                    End If
                End If
            End If
        Next
        '=============suppresion de la presentation modele
        Suppresion_modele_presentation(db, hDevice, lm, MyCombobox)
    End Sub
    '=================Function ajout 18-03-2014
    Private Sub Creation_modele_presentation(ByRef MyCombobox As ToolStripComboBox, ByRef lm As LayoutManager)
        ' Picks the layout that becomes the template from the combobox list, skipping Model: the
        ' first one, or the second when the portrait option is set. With Model, L1, L2, L3 listed,
        ' L1 is picked normally and L2 in portrait.
        Dim Bool_alternatif As Boolean = False
        Dim inentifiant As Integer = 0
        If Form_Schema_Elec.My_Form_Parametre.CheckBox_PDG_Portrait.Checked Then
            inentifiant = 1
            Bool_alternatif = True
        End If
        Dim Str_nom_presentation_folio_a_renommer As String = ""
        For i = inentifiant To MyCombobox.Items.Count - 1
            If Not MyCombobox.Items(i) = "Model" Then
                If Bool_alternatif = False Then
                    Str_nom_presentation_folio_a_renommer = MyCombobox.Items(i)
                    Exit For
                Else
                    Bool_alternatif = False
                End If
            End If
        Next
        Try
            ' If nothing was picked, the name is empty and the rename failure is shown in a
            ' message box; the deletions below still run.
            lm.RenameLayout(Str_nom_presentation_folio_a_renommer, Str_nom_presentation_modele)
        Catch ex As Runtime.Exception
            MsgBox(ex.Message)
        End Try
        ' The second pass deletes every other layout except the first non-Model entry, the renamed
        ' one and any already bearing the template name. In portrait, L1 is kept, L2 renamed and
        ' L3 deleted; otherwise L1 is renamed and L2 and L3 are deleted. The list still shows the
        ' names from before the rename, which is why the old name is compared.
        inentifiant = 0
        For i = 0 To MyCombobox.Items.Count - 1
            If Not MyCombobox.Items(i) = "Model" Then
                If inentifiant <> 0 Then
                    If Not MyCombobox.Items(i) = Str_nom_presentation_folio_a_renommer Then
                        If Not MyCombobox.Items(i) = Str_nom_presentation_modele Then
                            Try
                                lm.DeleteLayout(MyCombobox.Items(i))
                            Catch ex As Runtime.Exception
                                MsgBox(ex.Message)
                            End Try
                        End If
                    End If
                Else
                    inentifiant = 1
                End If
            End If
        Next
    End Sub
    '=====================Fin Ajout =============================
    Private Sub Suppresion_modele_presentation(db As Database, ByRef hDevice As LayoutHelperDevice, ByRef lm As LayoutManager, ByRef MyCombobox As ToolStripComboBox)
        Try
            ' Deletes the template once every sheet layout exists; the combobox is then reloaded
            ' from db and set back to Model.
            lm.DeleteLayout(Str_nom_presentation_modele)
        Catch ex As Runtime.Exception
            MsgBox(ex.Message)
        End Try
        Using my_DRANERO_Teigha As New Class_DRANERO_Teigha
            my_DRANERO_Teigha.Liste_Layout_dans_ToolStripcombobox(MyCombobox, db)
            MyCombobox.Text = "Model"
        End Using
    End Sub
    ''' <summary>
    ''' Copies the template layout to Str_Nom_Folio, then makes two passes over the new layout's
    ''' entities: the first centres every viewport on the middle of the block extents, the second
    ''' sets its scale. Afterwards the combobox is reloaded, the new layout selected, and
    ''' Modification_View_Extents_et_save_localisation_view called with hDevice.
    ''' </summary>
    Private Sub Création_une_presentation(db As Database, ByRef hDevice As LayoutHelperDevice, ByRef lm As LayoutManager, ByRef MyCombobox As ToolStripComboBox, Str_Nom_Folio As String, Bounding_bloc As Double())
        Try
            '============creationd la presentation à partir de la presenation modele
            lm.CopyLayout(Str_nom_presentation_modele, Str_Nom_Folio)
        Catch ex As Runtime.Exception
            ' If the copy fails, the name is not found in the layout dictionary below and both
            ' passes do nothing; the combobox steps at the end still run.
            MsgBox(ex.Message)
        End Try
        '===================recup nom presentation ajoutée=========
        'Recup nom du layout vierge ajouté
        Using myLayoutDic As DBDictionary = db.LayoutDictionaryId.GetObject(OpenMode.ForRead)
            For Each myLayoutDicEntry As DBDictionaryEntry In myLayoutDic
                ' The layout dictionary is searched by name to get the new layout's id; Exit For
                ' ends the search at the first match.
                If myLayoutDicEntry.Key = Str_Nom_Folio Then
                    Dim LayoutID As ObjectId = myLayoutDicEntry.Value

                    '====================centrage de la vue=<<================
                    Using tr As TransactionManager = db.TransactionManager
                        Using myT As Transaction = tr.StartTransaction()

                            '***lecture des blocks = readdepuis PSA
                            Using layout As Layout = myT.GetObject(LayoutID, OpenMode.ForWrite, False, True)
                                Using myBlockTableRec As BlockTableRecord = myT.GetObject(layout.BlockTableRecordId, OpenMode.ForWrite)
                                    '==========Ajout 10-11-2014 deplacement des view================
                                    For Each ObjId As ObjectId In myBlockTableRec
                                        Using obj As DBObject = myT.GetObject(ObjId, OpenMode.ForWrite, False, True)
                                            Dim Str_Type_objet As String = ""
                                            Try
                                                Str_Type_objet = obj.GetType().Name
                                            Catch ex As Exception

                                            End Try
                                            '******MAJ boundig des view*****
                                            Dim double_Xmin As Double = Bounding_bloc(0)
                                            Dim double_Ymin As Double = Bounding_bloc(1)
                                            Dim double_Xmax As Double = Bounding_bloc(2)
                                            Dim double_Ymax As Double = Bounding_bloc(3)
                                            '*****Modification données 30-01
                                            If Str_Type_objet = "Viewport" Then
                                                Using Monview As Viewport = obj
                                                    Try
                                                        ' Unlocked first so that the view centre can be
                                                        ' changed.
                                                        Monview.Locked = False
                                                        ' Middle of the extents: X from 0 to 420 and Y from
                                                        ' 0 to 297 give (210, 148.5).
                                                        Dim double_Xcenter As Double = (double_Xmin + double_Xmax) / 2.0
                                                        Dim double_ycenter As Double = (double_Ymin + double_Ymax) / 2.0
                                                        Dim My_point_center As New Point2d(double_Xcenter, double_ycenter)
                                                        Monview.ViewCenter = My_point_center
                                                    Catch ex3 As Runtime.Exception
                                                        MsgBox(ex3.Message)
                                                    End Try
                                                End Using
                                            End If

                                        End Using

                                    Next
                                    '===========fin changement positionde la view=======================
                                End Using
                            End Using

                            myT.Commit()
                        End Using

                    End Using
                    '====================centrage de la vue=>>================
                    Exit For
                End If

            Next
        End Using
        '====================Calibrage de la vue=<<================
        Using myLayoutDic As DBDictionary = db.LayoutDictionaryId.GetObject(OpenMode.ForRead)
            ' A second, separate pass with its own transaction over the same layout, this time
            ' setting the scale.
            For Each myLayoutDicEntry As DBDictionaryEntry In myLayoutDic
                If myLayoutDicEntry.Key = Str_Nom_Folio Then
                    Dim LayoutID As ObjectId = myLayoutDicEntry.Value

                    '====================centrage de la vue=<<================
                    Using tr As TransactionManager = db.TransactionManager
                        Using myT As Transaction = tr.StartTransaction()

                            '***lecture des blocks = readdepuis PSA
                            Using layout As Layout = myT.GetObject(LayoutID, OpenMode.ForWrite, False, True)
                                Using myBlockTableRec As BlockTableRecord = myT.GetObject(layout.BlockTableRecordId, OpenMode.ForWrite)
                                    '==========Ajout 10-11-2014 deplacement des view================
                                    For Each ObjId As ObjectId In myBlockTableRec
                                        Using obj As DBObject = myT.GetObject(ObjId, OpenMode.ForWrite, False, True)
                                            Dim Str_Type_objet As String = ""
                                            Try
                                                Str_Type_objet = obj.GetType().Name
                                            Catch ex As Exception

                                            End Try
                                            '******MAJ boundig des view*****
                                            Dim double_Xmin As Double = Bounding_bloc(0)
                                            Dim double_Ymin As Double = Bounding_bloc(1)
                                            Dim double_Xmax As Double = Bounding_bloc(2)
                                            Dim double_Ymax As Double = Bounding_bloc(3)
                                            '*****Modification données 30-01
                                            If Str_Type_objet = "Viewport" Then
                                                Using Monview As Viewport = obj
                                                    Try
                                                        Monview.Locked = False
                                                        Dim double_Height_Viewport As Double = Monview.Height
                                                        Dim double_Width_Viewport As Double = Monview.Width
                                                        Dim double_Width_Bloc As Double = double_Xmax - double_Xmin
                                                        Dim double_Height_Bloc As Double = double_Ymax - double_Ymin
                                                        ' Each ratio fits one direction, and the smaller one
                                                        ' fits both. A viewport 400 by 280 and a block 800
                                                        ' by 400 give 0.5 and 0.7, so 0.5 is kept, then
                                                        ' multiplied by the margin factor: 95 gives 0.475.
                                                        Dim double_Ratio_x_calcul As Double = double_Width_Viewport / double_Width_Bloc
                                                        Dim double_Ratio_y_calcul As Double = double_Height_Viewport / double_Height_Bloc
                                                        ' Percentage from the parameter form turned into a
                                                        ' factor, so 95 becomes 0.95.
                                                        Dim double_Pourcentage_form As Double = Form_Schema_Elec.My_Form_Parametre.NumericUpDown_Pourcentage_Fenetres.Value / 100
                                                        If double_Ratio_x_calcul < double_Ratio_y_calcul Then
                                                            Monview.CustomScale = double_Ratio_x_calcul * double_Pourcentage_form
                                                        Else
                                                            Monview.CustomScale = double_Ratio_y_calcul * double_Pourcentage_form
                                                        End If

                                                    Catch ex3 As Runtime.Exception
                                                        MsgBox(ex3.Message)
                                                    End Try
                                                End Using
                                            End If

                                        End Using

                                    Next
                                    '===========fin changement positionde la view=======================
                                End Using
                            End Using

                            myT.Commit()
                        End Using

                    End Using
                    '====================centrage de la vue=>>================
                    Exit For
                End If

            Next
        End Using
        '====================Calibrage de la vue=>>================

        Using my_DRANERO_Teigha As New Class_DRANERO_Teigha
            ' Reloaded from db so the new layout is in the list before it is selected.
            my_DRANERO_Teigha.Liste_Layout_dans_ToolStripcombobox(MyCombobox, db)
            MyCombobox.Text = Str_Nom_Folio
            my_DRANERO_Teigha.Modification_View_Extents_et_save_localisation_view(db, hDevice)
        End Using
    End Sub
    ''' <summary>
    ''' Returns the largest insertion X among the cover and folio sheet blocks, or -1 when there are
    ''' none. The maximum starts at 0, so if every sheet lies at negative X the result is 0.
    ''' </summary>
    Public Function Position_X_Bloc_last_presentation(ByVal db As Database) As Double
        '=====================ETUDE DES PROTECTIONS=<<=========================

        'creation du fichier de variables
        '==========================creation liste FOLIo
        '====================================================================
        Dim Position_X As Double = 0
        '==============================<<<<<<<============
        '====================ETUDE DES FOLIO=<<=========================
        'creation du fichier de variables
        Dim MyDatagridview As New DataGridView
        MyDatagridview.AllowUserToAddRows = False
        MyDatagridview.Columns.Add("Column_Name", "Column_Name")
        MyDatagridview.Columns.Add("Column_Attribut", "Column_Attribut")
        MyDatagridview.Columns.Add("Column_Description", "Column_Description")
        MyDatagridview.Columns.Add("Column_Liste", "Column_Liste")
        Dim my_class_Function_DRANERO As New Class_Fichier_Ini
        my_class_Function_DRANERO.Function_Open_DATAGRDIVEIW_Fichier_INI_XML("SHEMA-ELEC-REPERE-ELEMENTS", MyDatagridview)
        Ajouter_datagridview_varible_bloc_DRANERO_Elements(MyDatagridview, Type_element_a_reperer.Folios)
        Ajouter_datagridview_varible_bloc_DRANERO_Elements(MyDatagridview, Type_element_a_reperer.PDG)
        '==========================creation liste FOLIo
        Dim Liste_Bloc As New DataGridView
        Liste_Bloc.AllowUserToAddRows = False
        Liste_Bloc.Columns.Add("Column_HANDEL", "Column_HANDLE")
        Liste_Bloc.Columns.Add("Column_X", "Column_X")
        Liste_Bloc.Columns.Add("Column_Y", "Column_Y")
        Liste_Bloc.Columns.Add("Column_Repere", "Column_Repere")
        Liste_Bloc.Columns.Add("Column_Nom", "Column_Nom")
        Liste_Bloc.Columns.Add("Column_Equivalence", "Column_Equivalence")
        Teigha_Creation_datagriview_liste_bloc(db, MyDatagridview, Liste_Bloc, Type_element_a_reperer.PDG)
        If Liste_Bloc.RowCount = 0 Then
            Position_X = -1
        Else
            For i = 0 To Liste_Bloc.RowCount - 1
                Dim double_position_X_bloc As Double = Liste_Bloc.Item("Column_X", i).Value
                If Position_X < double_position_X_bloc Then
                    Position_X = double_position_X_bloc
                End If
            Next
        End If

        '============================================Récurison on recupere le plus proche
        Return Position_X
    End Function
    ''' <summary>
    ''' Returns the insertion X of the model-space entity whose hex handle is Str_Handle, or -1 when
    ''' none matches. A matching entity that is not a block reference throws on the cast; the Catch
    ''' swallows it and the result stays -1.
    ''' </summary>
    Public Function Position_X_Bloc_Handle(ByVal db As Database, Str_Handle As String) As Double
        '=====================ETUDE DES PROTECTIONS=<<=========================

        'creation du fichier de variables
        '==========================creation liste FOLIo
        '====================================================================
        Dim Position_X As Double = -1
        '==============================<<<<<<<============
        '====================ETUDE DES FOLIO=<<=========================
        'On recupere le 1er folio xmax
        Using myTr As Transaction = db.TransactionManager.StartTransaction

            Using myBt = DirectCast(db.BlockTableId.GetObject(OpenMode.ForRead), BlockTable)
                Using myBtr = DirectCast(myTr.GetObject(myBt(BlockTableRecord.ModelSpace), OpenMode.ForRead), BlockTableRecord)
                    ' Récupération des informations du calque courant ( dans le format DXF)
                    For Each ObjId As ObjectId In myBtr
                        Try
                            Using ent As DBObject = myTr.GetObject(ObjId, OpenMode.ForRead, False, True)
                                ' Récupération de l'entite
                                If ent.Handle.ToString = Str_Handle Then
                                    Using Blockreference As BlockReference = ent
                                        Position_X = Blockreference.Position.X
                                        ' Handles are unique within a drawing, so the scan stops
                                        ' at the first match.
                                        Exit For
                                    End Using



                                End If
                            End Using
                        Catch
                        End Try
                    Next
                End Using
            End Using
        End Using
        Return Position_X

    End Function
    ''' <summary>
    ''' Marks NOM_DEPART cells whose text appears in another row and returns the number of ordered
    ''' pairs found: two rows sharing a name give 2, three give 6. When the menu item is unchecked,
    ''' it returns 0 without touching the grid.
    ''' </summary>
    Public Function Verifier_Doublon_Schema_Elec_Depart(ByRef MyDatagridview As DataGridView, ToolStripMenuItem_Verife_doublon As ToolStripMenuItem) As Integer
        Verifier_Doublon_Schema_Elec_Depart = 0
        If ToolStripMenuItem_Verife_doublon.Checked = True Then
            ' Earlier marks are undone first by copying back the DESCRIPTION cell's colour, so a
            ' name that is no longer repeated loses its mark.
            For i = 0 To MyDatagridview.RowCount - 1
                If MyDatagridview.Item("NOM_DEPART", i).Style.BackColor = Color.LightCoral Then
                    MyDatagridview.Item("NOM_DEPART", i).Style.BackColor = MyDatagridview.Item("DESCRIPTION", i).Style.BackColor
                End If
            Next
            For i = 0 To MyDatagridview.RowCount - 1
                Dim Str_nom_depart As String = ""
                ' Unset and empty names are never compared, so blank rows are never reported as
                ' repeats.
                If Not MyDatagridview.Item("NOM_DEPART", i).Value = Nothing Then
                    Str_nom_depart = MyDatagridview.Item("NOM_DEPART", i).Value
                End If
                If Str_nom_depart <> "" Then
                    For t = 0 To MyDatagridview.RowCount - 1
                        Dim Str_nom_depart_compare As String = ""
                        If Not MyDatagridview.Item("NOM_DEPART", t).Value = Nothing Then
                            Str_nom_depart_compare = MyDatagridview.Item("NOM_DEPART", t).Value
                        End If
                        ' Every other row with the same name adds one to the count, and the row is
                        ' marked as soon as one is found.
                        If Str_nom_depart_compare = Str_nom_depart And i <> t Then
                            MyDatagridview.Item("NOM_DEPART", i).Style.BackColor = Color.LightCoral
                            MyDatagridview.Item("NOM_DEPART", i).ToolTipText = "Doublon"
                            Verifier_Doublon_Schema_Elec_Depart = Verifier_Doublon_Schema_Elec_Depart + 1
                        End If
                    Next
                End If

            Next
        End If
    End Function
    ''' <summary>
    ''' Copies the checked rows of the plan grid, in order, into consecutive rows of the start grid,
    ''' beginning at the row of the first selected cell. Column_Reperer goes to NOM_DEPART,
    ''' Column_Section to CABLE, Column_Type to TYPE_CABLE and Column_Description to DESCRIPTION. At
    ''' least one cell must be selected before the call.
    ''' </summary>
    Public Sub Importation_depart_depuis_paln(ByRef Mydatagridview_Depart As DataGridView, Mydatagridview_plan As DataGridView)
        Dim Int_index_select As Integer = Mydatagridview_Depart.SelectedCells(0).RowIndex
        Dim Int_incrementation As Integer = 0
        For i = 0 To Mydatagridview_plan.RowCount - 1
            ' Rows whose checkbox cell is unchecked or unset are skipped and do not move the
            ' target row.
            If Mydatagridview_plan.Item("Column_CheckBox", i).Value = True Then
                Try
                    ' Each imported line steps over at most one grey target row. The Try absorbs
                    ' an index past the end, which the bound check below then handles.
                    If Mydatagridview_Depart.Item("NOM_DEPART", Int_index_select + Int_incrementation).Style.BackColor = Color.Gray Then
                        Int_incrementation = Int_incrementation + 1
                    End If
                Catch
                End Try

                ' When the target row passes the end of the grid, the user is told and the
                ' remaining checked rows are dropped.
                If Int_index_select + Int_incrementation <= Mydatagridview_Depart.RowCount - 1 Then
                    Mydatagridview_Depart.Item("NOM_DEPART", Int_index_select + Int_incrementation).Value = Mydatagridview_plan.Item("Column_Reperer", i).Value
                    Mydatagridview_Depart.Item("CABLE", Int_index_select + Int_incrementation).Value = Mydatagridview_plan.Item("Column_Section", i).Value
                    Mydatagridview_Depart.Item("TYPE_CABLE", Int_index_select + Int_incrementation).Value = Mydatagridview_plan.Item("Column_Type", i).Value
                    Mydatagridview_Depart.Item("DESCRIPTION", Int_index_select + Int_incrementation).Value = Mydatagridview_plan.Item("Column_Description", i).Value
                    Int_incrementation = Int_incrementation + 1
                Else
                    MsgBox(My.Resources.Impossible_d_importer_tous_les, MsgBoxStyle.Information, "DRANERO-BRASANIX")
                    Exit For
                End If
            End If
        Next

    End Sub

End Class
