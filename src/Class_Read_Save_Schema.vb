' Reads the electrical schema's block references into the departures grid and the busbar form, and
' writes values back into block attributes or replaces one block with another.
' Création_datagridview_liste_bloc turns each block reference it can open into a row holding its
' handle, X, Y and true name, sorted by X then Y. Both Read_Schema methods walk that order and
' attach later blocks to the folio or departure row that precedes them. Each attribute reader and
' writer finds its single block by comparing handle strings across model space, inside its own
' transaction. Each *_Modification method deletes a block and inserts the replacement at the old
' point or at a computed one.
Imports Teigha.Runtime
Imports Teigha.DatabaseServices
Imports Teigha.ApplicationServices
Imports Teigha.Geometry
Imports Teigha.Colors
Imports System.Runtime.InteropServices
Imports Microsoft.Win32.SafeHandles
Imports ZenneLin.Class_Insertion_Modification_Schema
''' <summary>
''' Implements IDisposable only for the handle field below. Every method opens its own transaction
''' on the Database passed to it, so an instance keeps no drawing state between calls and can be
''' created in a short Using block, as the methods here do with their helper classes.
''' </summary>
Public Class Class_Read_Save_Schema : Implements IDisposable
    ''' <summary>
    ''' Set by the first Dispose(Boolean) call, so any later Dispose returns at once instead of
    ''' disposing the handle a second time.
    ''' </summary>
    Private disposed As Boolean = False
    ''' <summary>
    ''' Wraps IntPtr.Zero, which SafeFileHandle treats as an invalid handle, so disposing it
    ''' releases no operating-system resource; only Dispose(Boolean) ever touches it.
    ''' </summary>
    Private handle As SafeHandle = New SafeFileHandle(IntPtr.Zero, True)
    ''' <summary>
    ''' Tells the busbar fillers whether a block goes into the upstream (Amont) or the downstream
    ''' (Aval) controls of Form_JDB_Schema_Elec. The reader chooses it from the block's Y compared
    ''' with the JDB protection height.
    ''' </summary>
    Public Enum Type_JDB
        Amont = 0
        Aval = 1
    End Enum
    ''' <summary>
    ''' Chooses which fallback insertion point Bloc_JDB_Modification and
    ''' Bloc_JDB_Element_Apres_Protection_Modification compute from the folio handle when the
    ''' deleted block returned no usable position.
    ''' </summary>
    Public Enum Type_modif_JDB
        Amont = 0
        Aval = 1
    End Enum
    ''' <summary>
    ''' Chooses between the departure-based and the busbar-based fallback insertion point in the
    ''' protection, accessory and upstream connection modifications; in both cases the point is
    ''' computed from the row's HANDLE_DEPART.
    ''' </summary>
    Public Enum Type_modif_Protection
        Depart = 0
        JDB = 1
    End Enum

    ''' <summary>
    ''' Public entry of the standard Dispose pattern. The class declares no finalizer, so all the
    ''' work is done by Dispose(True); SuppressFinalize keeps the pattern complete for derived
    ''' classes.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' Overridable so a derived class can release its own resources and then call this one. The
    ''' disposed check turns a second call into a no-op, which matters because the handle must not
    ''' be disposed twice.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If disposed Then
            Return
        End If
        If disposing Then
            ' The handle is released only on the managed path; a call with disposing False skips
            ' it and only marks the instance as disposed.
            handle.Dispose()
            ' Free any other managed objects here.
        End If
        ' Free any unmanaged objects here.
        disposed = True
    End Sub
    ''' <summary>
    ''' Fills the busbar form for one folio. Rows of the sorted block list are skipped until the
    ''' folio block whose handle equals Str_HANDLE_Folio_a_modifier is reached; from there, every
    ''' row up to the next folio block is dispatched by name and height into the Amont or Aval
    ''' busbar controls or into the last row of DataGridView_Protection. If the handle never
    ''' matches, no protection row is added and no control is touched. Passing an already built list
    ''' avoids scanning model space a second time.
    ''' </summary>
    Public Sub Read_Schema_pour_remplir_datagridview_JDB(ByVal db As Database, ByVal Str_HANDLE_Folio_a_modifier As String, ByRef My_Form_JDB_Schema_Elec As Form_JDB_Schema_Elec, Optional ByVal My_DataGridView_Liste_Element As DataGridView = Nothing)
        Using MyClass_Schema As New Class_BD_Schema
            'récupere l'ensemble des blocs se trouvant dans la fenêtre liste schéma électrique, triés par X puis par Y croissants
            If My_DataGridView_Liste_Element Is Nothing Then
                ' The list is built here only when the caller gave none. A list passed in must
                ' keep the X-then-Y order, because the walk assumes that a folio's blocks come
                ' right after its folio row and before the next folio row.
                My_DataGridView_Liste_Element = Création_datagridview_liste_bloc(db)
            End If
            Dim Bool_JDB_Actuellement_en_cours_de_modif As Boolean = False 'le JDB en cours de modif est trouvé, on peut ainsi ajouter les blocs se trouvant en dessous
            ' RowCount counts only real blocks, because the list is created with
            ' AllowUserToAddRows False and so has no empty new-row placeholder at its end.
            For i = 0 To My_DataGridView_Liste_Element.RowCount - 1
                Dim Str_Nom_bloc As String = My_DataGridView_Liste_Element.Item("Column_Nom", i).Value
                Dim Str_HANDEL_bloc As String = My_DataGridView_Liste_Element.Item("Column_HANDEL", i).Value
                ' Column_Y holds the Double rounded to 4 decimals.
                Dim Dbl_Y_Bloc As Double = My_DataGridView_Liste_Element.Item("Column_Y", i).Value

                ' Only the schema's folio block name counts as a folio here, while the departures
                ' reader also accepts the client folio name from the parameters form; a block
                ' carrying only the client name therefore does not end this walk.
                If Str_Nom_bloc = MyClass_Schema.Str_Bloc_Folios Then 'Bloc JDB
                    ' Handles are compared as text, in the hexadecimal form produced by
                    ' Handle.ToString when the list was built, so the caller must pass the handle
                    ' in that same form for the match to succeed.
                    If Str_HANDEL_bloc = Str_HANDLE_Folio_a_modifier Then
                        ' The protection, connection and accessory inserts below write into the
                        ' last row of DataGridView_Protection, and they return without doing
                        ' anything when that grid has no row.
                        My_Form_JDB_Schema_Elec.DataGridView_Protection.Rows.Add()
                        Bool_JDB_Actuellement_en_cours_de_modif = True 'le JDB en cours de modif est trouvé, on peut ainsi ajouter les blocs se trouvant en dessous
                    Else
                        ' A second folio block after the one being edited marks the end of its
                        ' blocks in the sorted list, so the walk stops here rather than reading
                        ' the next folio's busbars into the form.
                        If Bool_JDB_Actuellement_en_cours_de_modif Then Exit For 'fin modification JDB on sort
                    End If
                End If
                ' The folio row that set the flag also reaches this test on the same pass; it is
                ' only used if its name passes one of the tests below.
                If Bool_JDB_Actuellement_en_cours_de_modif Then 'si le JDB a été trouvé, on sait que les prochains blocs non JDB sont sur le JDB on les insere dans la FORM_JDB
                    'si en dessous du JDB aval
                    If Dbl_Y_Bloc > MyClass_Schema.Int_export_hauteur_insertion_Raccordement_Depart_sur_JDB Then
                        If MyClass_Schema.Bool_test_bloc_JDB(Str_Nom_bloc) Then 'Si le bloc est un JDB
                            ' The JDB protection height splits the busbars into two groups. For
                            ' example, with a height of 100, a busbar at Y 120 fills the Amont
                            ' controls and one at Y 80 fills the Aval controls. A Y exactly equal
                            ' to the height goes to Aval, because the test is strict.
                            If Dbl_Y_Bloc > MyClass_Schema.Int_export_hauteur_insertion_Protection_JDB Then 'on regarde si c'est au niveau du jdb mais apres protection ou directement sur le JDB
                                Insere_dans_FORM_JDB_BLOC_JDB(db, My_Form_JDB_Schema_Elec, My_DataGridView_Liste_Element, i, Class_Read_Save_Schema.Type_JDB.Amont)
                            Else
                                Insere_dans_FORM_JDB_BLOC_JDB(db, My_Form_JDB_Schema_Elec, My_DataGridView_Liste_Element, i, Class_Read_Save_Schema.Type_JDB.Aval)
                            End If
                        Else 'si c'est bien un element sur barre
                            ' Elements placed after a busbar protection use the same height split
                            ' as the busbars, so an element above the protection height fills the
                            ' Amont element combo and text box, and one at or below it fills the
                            ' Aval ones.
                            If MyClass_Schema.Bool_test_bloc_Element_sur_JDB(Str_Nom_bloc) Then 'si c'est un element apres protection JDB
                                If Dbl_Y_Bloc > MyClass_Schema.Int_export_hauteur_insertion_Protection_JDB Then 'on regarde si c'est au niveau du jdb mais apres protection ou directement sur le JDB
                                    Insere_dans_FORM_JDB_BLOC_ELEMENT_SUR_JDB(db, My_Form_JDB_Schema_Elec, My_DataGridView_Liste_Element, i, Class_Read_Save_Schema.Type_JDB.Amont)
                                Else
                                    Insere_dans_FORM_JDB_BLOC_ELEMENT_SUR_JDB(db, My_Form_JDB_Schema_Elec, My_DataGridView_Liste_Element, i, Class_Read_Save_Schema.Type_JDB.Aval)
                                End If
                            Else 'si c'est un autre type de bloc que JDB, bloc JDB elem
                                ' Any other block is tried as a protection, then as an upstream
                                ' connection, then as an accessory; the first test that accepts
                                ' the name decides the columns written, and a name that matches
                                ' none of them is skipped without error.
                                If MyClass_Schema.Bool_test_bloc_protection(Str_Nom_bloc) Then
                                    Insere_dans_datagridview_departs_BLOC_PROTECTION(db, My_Form_JDB_Schema_Elec.DataGridView_Protection, My_DataGridView_Liste_Element, i)
                                ElseIf MyClass_Schema.Bool_test_bloc_RACCORDEMENT_AMONT(Str_Nom_bloc) Then
                                    Insere_dans_datagridview_departs_BLOC_AMONT_RAC(db, My_Form_JDB_Schema_Elec.DataGridView_Protection, My_DataGridView_Liste_Element, i)
                                ElseIf MyClass_Schema.Bool_test_bloc_Accessoire_Protection(Str_Nom_bloc) Then
                                    Insere_dans_datagridview_departs_BLOC_ACCESSOIRE_PROTECTION(db, My_Form_JDB_Schema_Elec.DataGridView_Protection, My_DataGridView_Liste_Element, i)
                                End If

                            End If

                        End If
                    End If
                End If
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Rebuilds the departures grid from the whole drawing. Each folio block adds a grey numbered
    ''' row, each departure block adds a plain row, and every other block lower than the downstream
    ''' busbar height is written into whichever row was added last. Correctness therefore rests on
    ''' the X-then-Y order of the block list: a block must come after its own departure row and
    ''' before the next departure or folio block.
    ''' </summary>
    Public Sub Read_Schema_pour_remplir_datagridview_départ(ByVal db As Database, ByRef DataGridView_Departs As DataGridView)
        ' Clearing first means each call yields exactly one row per folio or departure block
        ' found, with no rows left over from an earlier run.
        DataGridView_Departs.Rows.Clear()
        ' Automatic sizing is switched off while the rows are written, so the columns are not
        ' measured again after every cell change; the loop at the end turns AllCells sizing back
        ' on once all rows are in place.
        For j = 0 To DataGridView_Departs.Columns.Count - 1
            DataGridView_Departs.Columns(j).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        Next
        Using MyClass_Schema As New Class_BD_Schema
            'récupere l'ensemble des blocs se trouvant dans la fenêtre, triés par X puis par Y croissants
            Dim My_DataGridView_Liste_Element As DataGridView = Création_datagridview_liste_bloc(db)
            ' Folio rows are numbered from 1 in list order. The counter is passed ByRef and
            ' advanced by Insere_dans_datagridview_departs_BLOC_FOLIO, so the numbers follow the
            ' sorted order of the folio blocks.
            Dim Int_Numero_Folio As Integer = 1
            ' Read from the parameters form at call time, so a folio block inserted under the
            ' client's own block name is still recognised as a folio row.
            Dim Str_Nom_folio_client As String = Form_Schema_Elec.My_Form_Parametre.TextBox_Nom_folio_client.Text
            For i = 0 To My_DataGridView_Liste_Element.RowCount - 1
                Dim Str_Nom_bloc As String = My_DataGridView_Liste_Element.Item("Column_Nom", i).Value
                ' Assigning the rounded Double to an Integer rounds it to the nearest whole
                ' number, with halves going to the even one: 12.5 becomes 12 and 13.5 becomes 14.
                ' That whole number is what is compared with the downstream busbar height below.
                Dim Int_Y_Bloc As Integer = My_DataGridView_Liste_Element.Item("Column_Y", i).Value
                If Str_Nom_bloc = MyClass_Schema.Str_Bloc_Folios Or Str_Nom_bloc = Str_Nom_folio_client Then 'Bloc folio
                    Insere_dans_datagridview_departs_BLOC_FOLIO(DataGridView_Departs, My_DataGridView_Liste_Element, i, Int_Numero_Folio)
                ElseIf Str_Nom_bloc = MyClass_Schema.Str_Bloc_Départ Then 'Bloc départ
                    Insere_dans_datagridview_departs_BLOC_DEPART(db, DataGridView_Departs, My_DataGridView_Liste_Element, i)
                Else
                    'si en dessous du JDB aval
                    If Int_Y_Bloc < MyClass_Schema.Int_export_hauteur_insertion_JDB_AVAL Then
                        If MyClass_Schema.Bool_test_bloc_apres_disjoncteur(Str_Nom_bloc) Then
                            Insere_dans_datagridview_departs_BLOC_APRES_PROTECTION(db, DataGridView_Departs, My_DataGridView_Liste_Element, i)
                        ElseIf MyClass_Schema.Bool_test_bloc_RACCORDEMENT(Str_Nom_bloc) Then
                            Insere_dans_datagridview_departs_BLOC_RACCORDEMENT(db, DataGridView_Departs, My_DataGridView_Liste_Element, i)
                        ElseIf MyClass_Schema.Bool_test_bloc_Accessoire_Protection(Str_Nom_bloc) Then
                            Insere_dans_datagridview_departs_BLOC_ACCESSOIRE_PROTECTION(db, DataGridView_Departs, My_DataGridView_Liste_Element, i)
                        ElseIf MyClass_Schema.Bool_test_bloc_RACCORDEMENT_AMONT(Str_Nom_bloc) Then
                            Insere_dans_datagridview_departs_BLOC_AMONT_RAC(db, DataGridView_Departs, My_DataGridView_Liste_Element, i)
                        ElseIf MyClass_Schema.Bool_test_bloc_protection(Str_Nom_bloc) Then
                            Insere_dans_datagridview_departs_BLOC_PROTECTION(db, DataGridView_Departs, My_DataGridView_Liste_Element, i)
                        End If
                    End If
                End If
            Next
        End Using
        For j = 0 To DataGridView_Departs.Columns.Count - 1
            DataGridView_Departs.Columns(j).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        Next
    End Sub

    ''' <summary>
    ''' Copies one busbar block into the Amont or the Aval group of the form. The handle is given to
    ''' the form, the symbol and type combos are set from the block name, and the three text
    ''' attributes are read into the text boxes. Each step has its own empty Catch, so a name the
    ''' schema cannot map leaves that control unchanged without stopping the steps after it.
    ''' </summary>
    Private Sub Insere_dans_FORM_JDB_BLOC_JDB(ByVal db As Database, ByRef My_FORM_JDB As Form_JDB_Schema_Elec, ByRef My_DataGridView_Liste_Element As DataGridView, ByVal i As Integer, ByVal My_Type_JDB As Type_JDB)
        Using MyClass_Schema As New Class_BD_Schema
            If My_Type_JDB = Type_JDB.Amont Then 'bloc amont
                ' The handle is stored before any step that can fail, so the form keeps a
                ' reference to the block even when the combos below cannot be filled.
                My_FORM_JDB.Ecriture_STR_Handle_JDB_AMONT(My_DataGridView_Liste_Element.Item("Column_HANDEL", i).Value)
                ' The combo is passed along with the block name, so the symbol lookup has access
                ' to that combo box as well; an exception from it leaves the displayed text
                ' unchanged.
                Try
                    My_FORM_JDB.ComboBox_JDB_Amont_Symbole.Text = MyClass_Schema.Str_Retourne_Symbole_JDB(My_DataGridView_Liste_Element.Item("Column_Nom", i).Value, My_FORM_JDB.ComboBox_JDB_Amont_Symbole)
                Catch

                End Try
                Try
                    My_FORM_JDB.ComboBox_JDB_Amont_Type.Text = MyClass_Schema.Str_Retourne_type_JDB(My_DataGridView_Liste_Element.Item("Column_Nom", i).Value)
                Catch

                End Try

                Try
                    ' The Text properties are passed to ByRef parameters, so Visual Basic copies
                    ' the values found back into the text boxes after the call. A tag missing from
                    ' the block leaves its text box as it was. The order is left, right, then
                    ' name, following the reader's signature.
                    Bloc_JDB_Read_Attribut(db, My_FORM_JDB.TextBox_JDB_AMONT_Reperer_Arrivée_Folio.Text, My_FORM_JDB.TextBox_JDB_Amont_Repere_Depart_Folio.Text, My_FORM_JDB.TextBox_Amont_Reperer_JDB.Text, My_DataGridView_Liste_Element.Item("Column_HANDEL", i).Value)
                Catch

                End Try
            End If
            ' Amont and Aval are two separate If blocks, but the enum value matches only one of
            ' them, so a single call fills only one group.
            If My_Type_JDB = Type_JDB.Aval Then 'bloc aval
                My_FORM_JDB.Ecriture_STR_Handle_JDB_AVAL(My_DataGridView_Liste_Element.Item("Column_HANDEL", i).Value)
                Try
                    My_FORM_JDB.ComboBox_JDB_Aval_Symbole_JDB.Text = MyClass_Schema.Str_Retourne_Symbole_JDB(My_DataGridView_Liste_Element.Item("Column_Nom", i).Value, My_FORM_JDB.ComboBox_JDB_Aval_Symbole_JDB)
                Catch

                End Try
                Try
                    My_FORM_JDB.ComboBox_JDB_AVAL_Type.Text = MyClass_Schema.Str_Retourne_type_JDB(My_DataGridView_Liste_Element.Item("Column_Nom", i).Value)
                Catch

                End Try
                Try
                    ' Same ByRef copy-back as the Amont branch, aimed at the Aval text boxes; here
                    ' the third argument is the Aval busbar name box.
                    Bloc_JDB_Read_Attribut(db, My_FORM_JDB.TextBox_JDB_Aval_Repere_Arrivée_Folio.Text, My_FORM_JDB.TextBox_JDB_Aval_Repere_Depart_Folio.Text, My_FORM_JDB.TextBox_JDB_Aval_Nom_JDB.Text, My_DataGridView_Liste_Element.Item("Column_HANDEL", i).Value)
                Catch

                End Try
            End If
        End Using
    End Sub
    ''' <summary>
    ''' Handles an element placed on a busbar after its protection. The handle goes to the form, the
    ''' element combo is set from the block name, and the block's protection REPERE attribute is
    ''' copied into the matching text box through a ByRef Text argument.
    ''' </summary>
    Private Sub Insere_dans_FORM_JDB_BLOC_ELEMENT_SUR_JDB(ByVal db As Database, ByRef My_FORM_JDB As Form_JDB_Schema_Elec, ByRef My_DataGridView_Liste_Element As DataGridView, ByVal i As Integer, ByVal My_Type_JDB As Type_JDB)
        Using MyClass_Schema As New Class_BD_Schema
            If My_Type_JDB = Type_JDB.Amont Then 'bloc amont
                ' Stored first for the same reason as in the busbar filler: the form keeps the
                ' element's handle even if the combo or the attribute read below fails.
                My_FORM_JDB.Ecriture_STR_Handle_ELEMENT_SUR_JDB_AMONT(My_DataGridView_Liste_Element.Item("Column_HANDEL", i).Value)
                Try
                    My_FORM_JDB.ComboBox_JDB_Amont_Element_Apres_prot.Text = MyClass_Schema.Str_Retourne_Symbole_ELEMENT_SUR_JDB(My_DataGridView_Liste_Element.Item("Column_Nom", i).Value, My_FORM_JDB.ComboBox_JDB_Amont_Element_Apres_prot)
                Catch

                End Try
                Try
                    ' The Text property is written back to the text box when the call returns;
                    ' when the block has no REPERE tag, the box keeps the text it had before.
                    Bloc_ELEMENT_SUR_JDB_Read_Attribut(db, My_FORM_JDB.TextBox_JDB_Amont_Element_Apres_Prot.Text, My_DataGridView_Liste_Element.Item("Column_HANDEL", i).Value)
                Catch

                End Try
            End If
            If My_Type_JDB = Type_JDB.Aval Then 'bloc aval
                My_FORM_JDB.Ecriture_STR_Handle_ELEMENT_SUR_JDB_AVAL(My_DataGridView_Liste_Element.Item("Column_HANDEL", i).Value)
                Try
                    My_FORM_JDB.ComboBox_JDB_Aval_Element_Apres_Prot.Text = MyClass_Schema.Str_Retourne_Symbole_ELEMENT_SUR_JDB(My_DataGridView_Liste_Element.Item("Column_Nom", i).Value, My_FORM_JDB.ComboBox_JDB_Aval_Element_Apres_Prot)
                Catch

                End Try
                Try
                    ' The Aval element's REPERE goes to TextBox_JDB_Aval_Repere_Apres_Prot, copied
                    ' back the same way as in the Amont branch.
                    Bloc_ELEMENT_SUR_JDB_Read_Attribut(db, My_FORM_JDB.TextBox_JDB_Aval_Repere_Apres_Prot.Text, My_DataGridView_Liste_Element.Item("Column_HANDEL", i).Value)
                Catch

                End Try
            End If
        End Using
    End Sub


    ''' <summary>
    ''' Attaches a protection block to the last grid row. It writes the handle, then the protection
    ''' name and protection type mapped from the block name, then reads the REPERE, INTENSITE,
    ''' DIFFERENTIEL and TYPE attributes. The attribute read is keyed on the handle just stored in
    ''' HANDLE_PROTECTION, so that cell is written first.
    ''' </summary>
    Private Sub Insere_dans_datagridview_departs_BLOC_PROTECTION(ByVal db As Database, ByRef DataGridView_Departs As DataGridView, ByRef My_DataGridView_Liste_Element As DataGridView, ByVal i As Integer)
        Using MyClass_Schema As New Class_BD_Schema
            Dim Int_Derniere_ligne As Integer = DataGridView_Departs.RowCount - 1
            ' With no row yet, for instance a protection block met before any departure or folio
            ' block in the list, the block is ignored instead of creating a row.
            If Int_Derniere_ligne < 0 Then Exit Sub
            DataGridView_Departs.Item("HANDLE_PROTECTION", Int_Derniere_ligne).Value = My_DataGridView_Liste_Element.Item("Column_HANDEL", i).Value
            ' Both the name and the type come from the block name alone, through the schema class;
            ' no attribute is needed for these two columns.
            DataGridView_Departs.Item("PROTECTION", Int_Derniere_ligne).Value = MyClass_Schema.Str_Retourne_protection(My_DataGridView_Liste_Element.Item("Column_Nom", i).Value)
            DataGridView_Departs.Item("TYPE_PROTECTION", Int_Derniere_ligne).Value = MyClass_Schema.Str_Retourne_type_protection(My_DataGridView_Liste_Element.Item("Column_Nom", i).Value)
            ' A second protection block reaching the same row overwrites every protection column,
            ' so the last one in list order is the one kept.
            Bloc_PROTECTION_Read_Attribut(db, DataGridView_Departs, Int_Derniere_ligne, DataGridView_Departs.Item("HANDLE_PROTECTION", Int_Derniere_ligne).Value)
        End Using
    End Sub
    ''' <summary>
    ''' Finds the block reference whose handle text equals Str_Handle by scanning all of model
    ''' space, then copies the four protection attributes into row Int_Row. Each call opens every
    ''' model-space object until the match is reached, so its cost grows with the drawing. If no
    ''' block matches, the row is left as it was.
    ''' </summary>
    Private Sub Bloc_PROTECTION_Read_Attribut(ByVal db As Database, ByRef DataGridView_Departs As DataGridView, ByVal Int_Row As Integer, ByVal Str_Handle As String)
        'recupere les attributs du bloc à partir du handle
        Using acTrans As Transaction = db.TransactionManager.StartTransaction
            Using acBlkTbl As BlockTable = db.BlockTableId.GetObject(OpenMode.ForRead)
                ' Model space is taken from the block table by its standard record name, so only
                ' blocks placed in model space are ever found, never those in paper-space layouts.
                Using acblkTblRec As BlockTableRecord = acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace), OpenMode.ForRead)
                    For Each objID As ObjectId In acblkTblRec
                        Try
                            ' The last two arguments are openErased False and
                            ' forceOpenOnLockedLayer True: an erased object throws and ends up in
                            ' the Catch below, while a block on a locked layer is still opened.
                            Using acEnt As DBObject = acTrans.GetObject(objID, OpenMode.ForRead, False, True)
                                Dim Str_Type_objet As String = ""
                                Try
                                    ' The runtime type name is compared as text, so only objects
                                    ' whose exact type is BlockReference go on; a class derived
                                    ' from it reports another name and is skipped.
                                    Str_Type_objet = acEnt.GetType.Name
                                Catch

                                End Try

                                If Str_Type_objet = "BlockReference" Then
                                    Using objBlRef As BlockReference = acEnt
                                        ' Both sides come from Handle.ToString, the same
                                        ' hexadecimal text written into Column_HANDEL by
                                        ' Création_datagridview_liste_bloc, so a handle taken from
                                        ' the list matches here.
                                        If objBlRef.Handle.ToString = Str_Handle Then
                                            'GET TRUENAME DE BLOC SI DYNAMIQUE
                                            Dim Str_Nom_vrai_Bloc As String = ""
                                            If objBlRef.IsDynamicBlock = False Then
                                                Str_Nom_vrai_Bloc = objBlRef.Name
                                            Else 'GET TRUENAME DE BLOC SI DYNAMIQUE
                                                Using MyClass_BD_Teigha As New Class_DRANERO_Teigha
                                                    Str_Nom_vrai_Bloc = MyClass_BD_Teigha.Str_True_Name_Bloc_Dynamique(acTrans, objBlRef)
                                                End Using
                                            End If
                                            ' The attributes are read through a second opening of
                                            ' the same id; AttributeCollection holds object ids,
                                            ' and each one is opened in turn below.
                                            Using ObjBlRef2 As BlockReference = objID.GetObject(OpenMode.ForRead, False, True)
                                                Dim acBlkRefAttCol As AttributeCollection = ObjBlRef2.AttributeCollection
                                                Dim MyClass_Fichier_Ini As New Class_Fichier_Ini
                                                For i = 0 To acBlkRefAttCol.Count - 1
                                                    Using acAttRef As AttributeReference = acBlkRefAttCol(i).GetObject(OpenMode.ForRead, False, True)
                                                        Using MyClass_Schema As New Class_BD_Schema
                                                            ' Tags are compared exactly with the names held by
                                                            ' Class_BD_Schema, case included. An attribute with
                                                            ' any other tag is ignored, and if a tag occurs
                                                            ' twice the later attribute's text is what stays in
                                                            ' the cell.
                                                            If acAttRef.Tag = MyClass_Schema.Str_Attributs_BLOC_PROTECTION_REPERE Then
                                                                DataGridView_Departs.Item("REPERE", Int_Row).Value = acAttRef.TextString
                                                            ElseIf acAttRef.Tag = MyClass_Schema.Str_Attributs_BLOC_PROTECTION_INTENSITE Then
                                                                DataGridView_Departs.Item("INTENSITE", Int_Row).Value = acAttRef.TextString
                                                            ElseIf acAttRef.Tag = MyClass_Schema.Str_Attributs_BLOC_PROTECTION_DIFFERENTIEL Then
                                                                DataGridView_Departs.Item("DIFFERENTIEL", Int_Row).Value = acAttRef.TextString
                                                            ElseIf acAttRef.Tag = MyClass_Schema.Str_Attributs_BLOC_PROTECTION_TYPE Then
                                                                DataGridView_Departs.Item("TYPE", Int_Row).Value = acAttRef.TextString
                                                            End If
                                                        End Using
                                                    End Using
                                                Next
                                            End Using
                                            ' Leaves at the first match, which skips the Commit
                                            ' below; the Using blocks still dispose the opened
                                            ' objects and the transaction, and nothing was opened
                                            ' for write.
                                            Exit Sub
                                        End If
                                    End Using
                                End If
                            End Using
                        Catch

                        End Try
                    Next
                End Using
            End Using
            ' Reached only when no block carries the handle; committing a read-only transaction
            ' changes nothing in the drawing.
            acTrans.Commit()
        End Using
    End Sub


    ''' <summary>
    ''' Attaches a connection block to the last row. The connection name is mapped from the block
    ''' name, with the grid passed along, and the connection attribute is then read by handle. On
    ''' Error Resume Next makes every failing statement fall through to the next one, so for example
    ''' a missing column still lets the remaining writes and the attribute read run.
    ''' </summary>
    Private Sub Insere_dans_datagridview_departs_BLOC_RACCORDEMENT(ByVal db As Database, ByRef DataGridView_Departs As DataGridView, ByRef My_DataGridView_Liste_Element As DataGridView, ByVal i As Integer)
        On Error Resume Next
        Using MyClass_Schema As New Class_BD_Schema
            Dim Int_Derniere_ligne As Integer = DataGridView_Departs.RowCount - 1
            ' Returns when the grid has no row yet, the same rule as in the other inserters, so
            ' the block is dropped instead of being written to row -1.
            If Int_Derniere_ligne < 0 Then Exit Sub
            DataGridView_Departs.Item("HANDLE_RACCORDEMENT", Int_Derniere_ligne).Value = My_DataGridView_Liste_Element.Item("Column_HANDEL", i).Value
            DataGridView_Departs.Item("RACCORDEMENT", Int_Derniere_ligne).Value = MyClass_Schema.Str_Retourne_RACCORDEMENT(My_DataGridView_Liste_Element.Item("Column_Nom", i).Value, DataGridView_Departs)
            ' The handle is read back from the cell written above; if that write failed under On
            ' Error Resume Next, the lookup uses whatever the cell held.
            Bloc_RACCORDEMENT_Read_Attribut(db, DataGridView_Departs, Int_Derniere_ligne, DataGridView_Departs.Item("HANDLE_RACCORDEMENT", Int_Derniere_ligne).Value)
        End Using
    End Sub
    ''' <summary>
    ''' Same flow as the connection inserter, for an accessory of a protection: handle, accessory
    ''' name mapped from the block name, then its REPERE into REPERE_ACCESSOIRE_PROTECTION. The
    ''' busbar reader also calls it with DataGridView_Protection, which is written through the same
    ''' column names; under On Error Resume Next a missing column is simply skipped.
    ''' </summary>
    Private Sub Insere_dans_datagridview_departs_BLOC_ACCESSOIRE_PROTECTION(ByVal db As Database, ByRef DataGridView_Departs As DataGridView, ByRef My_DataGridView_Liste_Element As DataGridView, ByVal i As Integer)
        On Error Resume Next
        Using MyClass_Schema As New Class_BD_Schema
            Dim Int_Derniere_ligne As Integer = DataGridView_Departs.RowCount - 1
            If Int_Derniere_ligne < 0 Then Exit Sub
            DataGridView_Departs.Item("HANDLE_ACCESSOIRE_PROTECTION", Int_Derniere_ligne).Value = My_DataGridView_Liste_Element.Item("Column_HANDEL", i).Value
            ' The grid itself is passed to the name lookup along with the block name.
            DataGridView_Departs.Item("ACCESSOIRE_PROTECTION", Int_Derniere_ligne).Value = MyClass_Schema.Str_Retourne_ACCESSOIRE_PROTECTION(My_DataGridView_Liste_Element.Item("Column_Nom", i).Value, DataGridView_Departs)
            Bloc_ACCESSOIRE_PROTECTION_Read_Attribut(db, DataGridView_Departs, Int_Derniere_ligne, DataGridView_Departs.Item("HANDLE_ACCESSOIRE_PROTECTION", Int_Derniere_ligne).Value)
        End Using
    End Sub

    ''' <summary>
    ''' Records an upstream connection block in the last row: only its handle and the name mapped
    ''' from the block. No attribute is read for it, in line with Bloc_RAC_AMONT_Modification, which
    ''' saves none after inserting one.
    ''' </summary>
    Private Sub Insere_dans_datagridview_departs_BLOC_AMONT_RAC(ByVal db As Database, ByRef DataGridView_Departs As DataGridView, ByRef My_DataGridView_Liste_Element As DataGridView, ByVal i As Integer)
        On Error Resume Next
        Using MyClass_Schema As New Class_BD_Schema
            Dim Int_Derniere_ligne As Integer = DataGridView_Departs.RowCount - 1
            If Int_Derniere_ligne < 0 Then Exit Sub
            DataGridView_Departs.Item("HANDLE_AMONT_RAC", Int_Derniere_ligne).Value = My_DataGridView_Liste_Element.Item("Column_HANDEL", i).Value
            DataGridView_Departs.Item("AMONT_RAC", Int_Derniere_ligne).Value = MyClass_Schema.Str_Retourne_RAC_AMONT(My_DataGridView_Liste_Element.Item("Column_Nom", i).Value, DataGridView_Departs)
        End Using
    End Sub

    ''' <summary>
    ''' Records the block placed after the protection in the last row and reads its REPERE into
    ''' REPERE_APRES_PROT. Unlike three of the other inserters, it has no On Error Resume Next, so
    ''' an exception here leaves this method.
    ''' </summary>
    Private Sub Insere_dans_datagridview_departs_BLOC_APRES_PROTECTION(ByVal db As Database, ByRef DataGridView_Departs As DataGridView, ByRef My_DataGridView_Liste_Element As DataGridView, ByVal i As Integer)
        Using MyClass_Schema As New Class_BD_Schema
            Dim Int_Derniere_ligne As Integer = DataGridView_Departs.RowCount - 1
            If Int_Derniere_ligne < 0 Then Exit Sub
            DataGridView_Departs.Item("HANDLE_APRES_PROT", Int_Derniere_ligne).Value = My_DataGridView_Liste_Element.Item("Column_HANDEL", i).Value
            DataGridView_Departs.Item("APRES_PROT", Int_Derniere_ligne).Value = MyClass_Schema.Str_Retourne_APRES_protection(My_DataGridView_Liste_Element.Item("Column_Nom", i).Value, DataGridView_Departs)
            ' An unset TYPE_PROTECTION cell is filled from this block's name. Under Visual Basic
            ' comparison an empty string also equals Nothing, so an empty cell is filled too,
            ' while a type already written by a protection block earlier in the list is kept.
            If DataGridView_Departs.Item("TYPE_PROTECTION", Int_Derniere_ligne).Value = Nothing Then 'on cherche le type dans le nom du bloc
                DataGridView_Departs.Item("TYPE_PROTECTION", Int_Derniere_ligne).Value = MyClass_Schema.Str_Retourne_type_protection_derniere_lettre(My_DataGridView_Liste_Element.Item("Column_Nom", i).Value)
            End If
            ' The REPERE lookup uses the handle just stored in HANDLE_APRES_PROT, so a later
            ' after-protection block for the same row replaces both the handle and the REPERE.
            Bloc_APRES_PROTECTION_Read_Attribut(db, DataGridView_Departs, Int_Derniere_ligne, DataGridView_Departs.Item("HANDLE_APRES_PROT", Int_Derniere_ligne).Value)
        End Using
    End Sub

    ''' <summary>
    ''' Starts a new departure row. Rows.Add returns the new row's index, the block's handle goes
    ''' into HANDLE_DEPART, and the departure attributes are read into that row. Each later block in
    ''' the list is attached to this row until the next departure or folio block adds another one.
    ''' </summary>
    Private Sub Insere_dans_datagridview_departs_BLOC_DEPART(ByVal db As Database, ByRef DataGridView_Departs As DataGridView, ByRef My_DataGridView_Liste_Element As DataGridView, ByVal i As Integer)

        Dim Int_Derniere_ligne As Integer = DataGridView_Departs.Rows.Add
        DataGridView_Departs.Item("HANDLE_DEPART", Int_Derniere_ligne).Value = My_DataGridView_Liste_Element.Item("Column_HANDEL", i).Value
        ' The handle is read back from the cell just written, so HANDLE_DEPART always names the
        ' block whose attributes fill the row.
        Bloc_Depart_Read_Attribut(db, DataGridView_Departs, Int_Derniere_ligne, DataGridView_Departs.Item("HANDLE_DEPART", Int_Derniere_ligne).Value)
    End Sub
    ''' <summary>
    ''' Writes a row's departure columns back into the attributes of the block whose handle is
    ''' Str_Handle. Plain columns are copied as they are; DESCRIPTION, COMMENTAIRE and
    ''' Column_Reference are split by Class_Outils into the parts held by the numbered attributes.
    ''' Everything happens in one transaction, committed after the first matching block has been
    ''' updated.
    ''' </summary>
    Sub Bloc_Depart_Save_Attribut(ByVal db As Database, ByRef DataGridView_Departs As DataGridView, ByVal Int_Row As Integer, ByVal Str_Handle As String)
        Using acTrans As Transaction = db.TransactionManager.StartTransaction
            Using acBlkTbl As BlockTable = db.BlockTableId.GetObject(OpenMode.ForWrite)
                Using acblkTblRec As BlockTableRecord = acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                    ' Every model-space object is visited in turn until the handle matches;
                    ' objects that fail to open are skipped by the Catch around each one.
                    For Each objID As ObjectId In acblkTblRec
                        Try
                            ' Each object is opened for write while scanning, with
                            ' forceOpenOnLockedLayer True, so a departure block on a locked layer
                            ' can still be changed.
                            Using acEnt As DBObject = acTrans.GetObject(objID, OpenMode.ForWrite, False, True)
                                Dim Str_Type_objet As String = ""
                                Try
                                    Str_Type_objet = acEnt.GetType.Name
                                Catch

                                End Try

                                If Str_Type_objet = "BlockReference" Then
                                    Using objBlRef As BlockReference = acEnt
                                        ' The same hexadecimal handle text as the readers use, so
                                        ' a handle stored in the grid by the departures reader
                                        ' finds the same block here.
                                        If objBlRef.Handle.ToString = Str_Handle Then
                                            'GET TRUENAME DE BLOC SI DYNAMIQUE
                                            Dim Str_Nom_vrai_Bloc As String = ""
                                            If objBlRef.IsDynamicBlock = False Then
                                                Str_Nom_vrai_Bloc = objBlRef.Name
                                            Else 'GET TRUENAME DE BLOC SI DYNAMIQUE
                                                Using MyClass_BD_Teigha As New Class_DRANERO_Teigha
                                                    Str_Nom_vrai_Bloc = MyClass_BD_Teigha.Str_True_Name_Bloc_Dynamique(acTrans, objBlRef)
                                                End Using
                                            End If
                                            ' The block is opened for write, and each attribute
                                            ' below is as well, because their TextString values
                                            ' are changed in place.
                                            Using ObjBlRef2 As BlockReference = objID.GetObject(OpenMode.ForWrite, False, True)
                                                Dim acBlkRefAttCol As AttributeCollection = ObjBlRef2.AttributeCollection
                                                Dim MyClass_Fichier_Ini As New Class_Fichier_Ini
                                                For i = 0 To acBlkRefAttCol.Count - 1
                                                    Using acAttRef As AttributeReference = acBlkRefAttCol(i).GetObject(OpenMode.ForWrite, False, True)
                                                        Using MyClass_Schema As New Class_BD_Schema

                                                            If acAttRef.Tag = MyClass_Schema.Str_Attributs_BLOC_DEPART_NOM_DEPART Then
                                                                ' A plain column is copied as it is; an attribute
                                                                ' whose tag matches none of the branches keeps its
                                                                ' current text.
                                                                acAttRef.TextString = DataGridView_Departs.Item("NOM_DEPART", Int_Row).Value
                                                            ElseIf acAttRef.Tag = MyClass_Schema.Str_Attributs_BLOC_DEPART_TYPE_CABLE Then
                                                                acAttRef.TextString = DataGridView_Departs.Item("TYPE_CABLE", Int_Row).Value
                                                            ElseIf acAttRef.Tag = MyClass_Schema.Str_Attributs_BLOC_DEPART_CABLE Then
                                                                acAttRef.TextString = DataGridView_Departs.Item("CABLE", Int_Row).Value
                                                            ElseIf acAttRef.Tag = MyClass_Schema.Str_Attributs_BLOC_DEPART_PUISSANCE Then
                                                                acAttRef.TextString = DataGridView_Departs.Item("PUISSANCE", Int_Row).Value
                                                            ElseIf acAttRef.Tag = MyClass_Schema.Str_Attributs_BLOC_DEPART_LONGUEUR Then
                                                                acAttRef.TextString = DataGridView_Departs.Item("LONGUEUR", Int_Row).Value
                                                            ElseIf acAttRef.Tag = MyClass_Schema.Str_Attributs_BLOC_DEPART_DESCRIPTION1 Then
                                                                Dim MyClass_outils As New Class_Outils
                                                                ' Reading builds DESCRIPTION as part 1 followed by '
                                                                ' # ' and parts 2 and 3 (see
                                                                ' Bloc_Depart_Read_Attribut), so this split must
                                                                ' return those parts by number for a read followed
                                                                ' by a save to leave the three attributes unchanged.
                                                                acAttRef.TextString = MyClass_outils.Couper_Texte_en_3_en_fonction_hastag(DataGridView_Departs.Item("DESCRIPTION", Int_Row).Value, 1)
                                                            ElseIf acAttRef.Tag = MyClass_Schema.Str_Attributs_BLOC_DEPART_DESCRIPTION2 Then
                                                                Dim MyClass_outils As New Class_Outils
                                                                acAttRef.TextString = MyClass_outils.Couper_Texte_en_3_en_fonction_hastag(DataGridView_Departs.Item("DESCRIPTION", Int_Row).Value, 2)
                                                            ElseIf acAttRef.Tag = MyClass_Schema.Str_Attributs_BLOC_DEPART_DESCRIPTION3 Then
                                                                Dim MyClass_outils As New Class_Outils
                                                                acAttRef.TextString = MyClass_outils.Couper_Texte_en_3_en_fonction_hastag(DataGridView_Departs.Item("DESCRIPTION", Int_Row).Value, 3)
                                                            ElseIf acAttRef.Tag = MyClass_Schema.Str_Attributs_BLOC_DEPART_COMMENTAIRE1 Then
                                                                Dim MyClass_outils As New Class_Outils
                                                                ' COMMENTAIRE follows the same three-part rule as
                                                                ' DESCRIPTION, with part numbers 1 to 3 matching the
                                                                ' three comment attributes.
                                                                acAttRef.TextString = MyClass_outils.Couper_Texte_en_3_en_fonction_hastag(DataGridView_Departs.Item("COMMENTAIRE", Int_Row).Value, 1)
                                                            ElseIf acAttRef.Tag = MyClass_Schema.Str_Attributs_BLOC_DEPART_COMMENTAIRE2 Then
                                                                Dim MyClass_outils As New Class_Outils
                                                                acAttRef.TextString = MyClass_outils.Couper_Texte_en_3_en_fonction_hastag(DataGridView_Departs.Item("COMMENTAIRE", Int_Row).Value, 2)
                                                            ElseIf acAttRef.Tag = MyClass_Schema.Str_Attributs_BLOC_DEPART_COMMENTAIRE3 Then
                                                                Dim MyClass_outils As New Class_Outils
                                                                acAttRef.TextString = MyClass_outils.Couper_Texte_en_3_en_fonction_hastag(DataGridView_Departs.Item("COMMENTAIRE", Int_Row).Value, 3)
                                                            ElseIf acAttRef.Tag = MyClass_Schema.Str_Attributs_BLOC_DEPART_REFERENCE2 Then
                                                                Dim MyClass_outils As New Class_Outils
                                                                ' Only parts 2 and 3 of Column_Reference are
                                                                ' written, matching the reader, which builds that
                                                                ' cell from REFERENCE2 and REFERENCE3 alone.
                                                                acAttRef.TextString = MyClass_outils.Couper_Texte_en_3_en_fonction_hastag(DataGridView_Departs.Item("Column_Reference", Int_Row).Value, 2)
                                                            ElseIf acAttRef.Tag = MyClass_Schema.Str_Attributs_BLOC_DEPART_REFERENCE3 Then
                                                                Dim MyClass_outils As New Class_Outils
                                                                acAttRef.TextString = MyClass_outils.Couper_Texte_en_3_en_fonction_hastag(DataGridView_Departs.Item("Column_Reference", Int_Row).Value, 3)
                                                            End If
                                                            ' Runs for every attribute, matched or not, so text
                                                            ' that is not left-justified is placed again after
                                                            ' its TextString changes; it requires the attribute
                                                            ' to be open for write, as it is here.
                                                            acAttRef.AdjustAlignment(db)
                                                        End Using
                                                    End Using
                                                Next
                                            End Using
                                            ' Exit For ends the scan after the first match but
                                            ' still reaches Commit, unlike the readers' Exit Sub;
                                            ' disposing the transaction without committing would
                                            ' roll the new texts back.
                                            Exit For
                                        End If
                                    End Using
                                End If
                            End Using
                        Catch

                        End Try
                    Next
                End Using
            End Using
            acTrans.Commit()
        End Using
    End Sub
    ''' <summary>
    ''' Fills one departure row from the block's attributes. Attributes with empty text are skipped,
    ''' so they never overwrite a cell or add a separator. The split texts are assembled correctly
    ''' in any order: parts A, B and C met as 2, 1, 3 give ' # B', then 'A # B', then 'A # B # C',
    ''' the same result as the order 1, 2, 3.
    ''' </summary>
    Private Sub Bloc_Depart_Read_Attribut(ByVal db As Database, ByRef DataGridView_Departs As DataGridView, ByVal Int_Row As Integer, ByVal Str_Handle As String) 'lit les valeurs (y compris le contenu dynamique, n'a pas été traité et il faut le traiter séparemment)
        Using acTrans As Transaction = db.TransactionManager.StartTransaction
            Using acBlkTbl As BlockTable = db.BlockTableId.GetObject(OpenMode.ForRead)

                Using acblkTblRec As BlockTableRecord = acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace), OpenMode.ForRead)
                    For Each objID As ObjectId In acblkTblRec
                        Try
                            Using acEnt As DBObject = acTrans.GetObject(objID, OpenMode.ForRead, False, True)
                                Dim Str_Type_objet As String = ""
                                Try
                                    Str_Type_objet = acEnt.GetType.Name
                                Catch

                                End Try

                                If Str_Type_objet = "BlockReference" Then
                                    Using objBlRef As BlockReference = acEnt
                                        If objBlRef.Handle.ToString = Str_Handle Then
                                            'GET TRUENAME DE BLOC SI DYNAMIQUE
                                            Dim Str_Nom_vrai_Bloc As String = ""
                                            If objBlRef.IsDynamicBlock = False Then
                                                Str_Nom_vrai_Bloc = objBlRef.Name
                                            Else 'GET TRUENAME DE BLOC SI DYNAMIQUE
                                                Using MyClass_BD_Teigha As New Class_DRANERO_Teigha
                                                    Str_Nom_vrai_Bloc = MyClass_BD_Teigha.Str_True_Name_Bloc_Dynamique(acTrans, objBlRef)
                                                End Using
                                            End If
                                            Using ObjBlRef2 As BlockReference = objID.GetObject(OpenMode.ForRead, False, True)
                                                Dim acBlkRefAttCol As AttributeCollection = ObjBlRef2.AttributeCollection
                                                Dim MyClass_Fichier_Ini As New Class_Fichier_Ini
                                                For i = 0 To acBlkRefAttCol.Count - 1
                                                    Using acAttRef As AttributeReference = acBlkRefAttCol(i).GetObject(OpenMode.ForRead, False, True)
                                                        ' An empty attribute leaves the cell untouched. For
                                                        ' the split fields this means a missing part adds no
                                                        ' ' # ': parts A and C with an empty part 2 read
                                                        ' back as 'A # C'.
                                                        If acAttRef.TextString <> "" Then
                                                            Using MyClass_Schema As New Class_BD_Schema
                                                                ' Each attribute is tested against the departure
                                                                ' tags in turn; a tag matching none of them is
                                                                ' ignored.
                                                                If acAttRef.Tag = MyClass_Schema.Str_Attributs_BLOC_DEPART_NOM_DEPART Then
                                                                    DataGridView_Departs.Item("NOM_DEPART", Int_Row).Value = acAttRef.TextString
                                                                ElseIf acAttRef.Tag = MyClass_Schema.Str_Attributs_BLOC_DEPART_TYPE_CABLE Then
                                                                    ' An unknown cable type read from the drawing is
                                                                    ' first added to the Items of
                                                                    ' Form_Schema_Elec.TYPE_CABLE, so the value can be
                                                                    ' shown and picked like the other cable types.
                                                                    If Form_Schema_Elec.TYPE_CABLE.Items.Contains(acAttRef.TextString) = False Then
                                                                        Form_Schema_Elec.TYPE_CABLE.Items.Add(acAttRef.TextString)
                                                                    End If
                                                                    DataGridView_Departs.Item("TYPE_CABLE", Int_Row).Value = acAttRef.TextString
                                                                ElseIf acAttRef.Tag = MyClass_Schema.Str_Attributs_BLOC_DEPART_CABLE Then
                                                                    DataGridView_Departs.Item("CABLE", Int_Row).Value = acAttRef.TextString
                                                                ElseIf acAttRef.Tag = MyClass_Schema.Str_Attributs_BLOC_DEPART_PUISSANCE Then
                                                                    DataGridView_Departs.Item("PUISSANCE", Int_Row).Value = acAttRef.TextString
                                                                ElseIf acAttRef.Tag = MyClass_Schema.Str_Attributs_BLOC_DEPART_REFERENCE2 OrElse acAttRef.Tag = MyClass_Schema.Str_Attributs_BLOC_DEPART_REFERENCE3 Then
                                                                    ' REFERENCE2 and REFERENCE3 are read as parts 2 and 3,
                                                                    ' each appended after " # ", so a fresh row holding X
                                                                    ' and Y shows " # X # Y".
                                                                    If DataGridView_Departs.Item("Column_Reference", Int_Row).Value = "" Then
                                                                        DataGridView_Departs.Item("Column_Reference", Int_Row).Value = " # " & acAttRef.TextString
                                                                    Else
                                                                        DataGridView_Departs.Item("Column_Reference", Int_Row).Value = DataGridView_Departs.Item("Column_Reference", Int_Row).Value & " # " & acAttRef.TextString
                                                                    End If
                                                                ElseIf acAttRef.Tag = MyClass_Schema.Str_Attributs_BLOC_DEPART_DESCRIPTION1 Then
                                                                    ' Part 1 is put in front of whatever the cell
                                                                    ' already holds, so it ends up first even when part
                                                                    ' 2 or 3 was read before it.
                                                                    DataGridView_Departs.Item("DESCRIPTION", Int_Row).Value = acAttRef.TextString & DataGridView_Departs.Item("DESCRIPTION", Int_Row).Value
                                                                ElseIf acAttRef.Tag = MyClass_Schema.Str_Attributs_BLOC_DEPART_DESCRIPTION2 Then
                                                                    ' A fresh cell holds Nothing, which compares equal
                                                                    ' to an empty string, so the first of parts 2 or 3
                                                                    ' gets a leading ' # '; the later prepend of part 1
                                                                    ' then yields 'A # B'.
                                                                    If DataGridView_Departs.Item("DESCRIPTION", Int_Row).Value = "" Then
                                                                        DataGridView_Departs.Item("DESCRIPTION", Int_Row).Value = " # " & acAttRef.TextString
                                                                    Else
                                                                        DataGridView_Departs.Item("DESCRIPTION", Int_Row).Value = DataGridView_Departs.Item("DESCRIPTION", Int_Row).Value & " # " & acAttRef.TextString
                                                                    End If
                                                                ElseIf acAttRef.Tag = MyClass_Schema.Str_Attributs_BLOC_DEPART_DESCRIPTION3 Then
                                                                    If DataGridView_Departs.Item("DESCRIPTION", Int_Row).Value = "" Then
                                                                        DataGridView_Departs.Item("DESCRIPTION", Int_Row).Value = " # " & acAttRef.TextString
                                                                    Else
                                                                        DataGridView_Departs.Item("DESCRIPTION", Int_Row).Value = DataGridView_Departs.Item("DESCRIPTION", Int_Row).Value & " # " & acAttRef.TextString
                                                                    End If
                                                                ElseIf acAttRef.Tag = MyClass_Schema.Str_Attributs_BLOC_DEPART_COMMENTAIRE1 Then
                                                                    ' Same prepend rule as DESCRIPTION1, applied to the
                                                                    ' comment text.
                                                                    DataGridView_Departs.Item("COMMENTAIRE", Int_Row).Value = acAttRef.TextString & DataGridView_Departs.Item("COMMENTAIRE", Int_Row).Value
                                                                ElseIf acAttRef.Tag = MyClass_Schema.Str_Attributs_BLOC_DEPART_COMMENTAIRE2 Then
                                                                    If DataGridView_Departs.Item("COMMENTAIRE", Int_Row).Value = "" Then
                                                                        DataGridView_Departs.Item("COMMENTAIRE", Int_Row).Value = " # " & acAttRef.TextString
                                                                    Else
                                                                        DataGridView_Departs.Item("COMMENTAIRE", Int_Row).Value = DataGridView_Departs.Item("COMMENTAIRE", Int_Row).Value & " # " & acAttRef.TextString
                                                                    End If
                                                                ElseIf acAttRef.Tag = MyClass_Schema.Str_Attributs_BLOC_DEPART_COMMENTAIRE3 Then
                                                                    If DataGridView_Departs.Item("COMMENTAIRE", Int_Row).Value = "" Then
                                                                        DataGridView_Departs.Item("COMMENTAIRE", Int_Row).Value = " # " & acAttRef.TextString
                                                                    Else
                                                                        DataGridView_Departs.Item("COMMENTAIRE", Int_Row).Value = DataGridView_Departs.Item("COMMENTAIRE", Int_Row).Value & " # " & acAttRef.TextString
                                                                    End If
                                                                ElseIf acAttRef.Tag = MyClass_Schema.Str_Attributs_BLOC_DEPART_LONGUEUR Then
                                                                    ' LONGUEUR is copied as it is, like NOM_DEPART,
                                                                    ' CABLE and PUISSANCE.
                                                                    DataGridView_Departs.Item("LONGUEUR", Int_Row).Value = acAttRef.TextString
                                                                End If

                                                            End Using
                                                        End If
                                                    End Using
                                                Next
                                            End Using
                                            ' Stops after the first block with the handle,
                                            ' skipping the Commit; everything in this transaction
                                            ' was opened for read only.
                                            Exit Sub
                                        End If
                                    End Using
                                End If
                            End Using
                        Catch

                        End Try
                    Next
                End Using
            End Using
            acTrans.Commit()
        End Using
    End Sub
    ''' <summary>
    ''' Reads only the REPERE attribute of the after-protection block into REPERE_APRES_PROT. The
    ''' Exit For in the attribute loop leaves only that inner loop, so the flag is what ends the
    ''' scan of model space once the value has been found.
    ''' </summary>
    Private Sub Bloc_APRES_PROTECTION_Read_Attribut(ByVal db As Database, ByRef DataGridView_Departs As DataGridView, ByVal Int_Row As Integer, ByVal Str_Handle As String)
        'recupere les attributs du bloc à partir du handle
        Using acTrans As Transaction = db.TransactionManager.StartTransaction
            Using acBlkTbl As BlockTable = db.BlockTableId.GetObject(OpenMode.ForRead)
                Using acblkTblRec As BlockTableRecord = acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace), OpenMode.ForRead)
                    ' Declared outside the scan so that it survives from the inner attribute loop
                    ' to the outer model-space loop.
                    Dim Bool_Repere_Trouve As Boolean = False
                    For Each objID As ObjectId In acblkTblRec
                        Try
                            Using acEnt As DBObject = acTrans.GetObject(objID, OpenMode.ForRead, False, True)
                                Dim Str_Type_objet As String = ""
                                Try
                                    Str_Type_objet = acEnt.GetType.Name
                                Catch

                                End Try

                                If Str_Type_objet = "BlockReference" Then
                                    Using objBlRef As BlockReference = acEnt
                                        If objBlRef.Handle.ToString = Str_Handle Then
                                            'GET TRUENAME DE BLOC SI DYNAMIQUE
                                            Dim Str_Nom_vrai_Bloc As String = ""
                                            If objBlRef.IsDynamicBlock = False Then
                                                Str_Nom_vrai_Bloc = objBlRef.Name
                                            Else 'GET TRUENAME DE BLOC SI DYNAMIQUE
                                                Using MyClass_BD_Teigha As New Class_DRANERO_Teigha
                                                    Str_Nom_vrai_Bloc = MyClass_BD_Teigha.Str_True_Name_Bloc_Dynamique(acTrans, objBlRef)
                                                End Using
                                            End If
                                            Using ObjBlRef2 As BlockReference = objID.GetObject(OpenMode.ForRead, False, True)
                                                Dim acBlkRefAttCol As AttributeCollection = ObjBlRef2.AttributeCollection
                                                Dim MyClass_Fichier_Ini As New Class_Fichier_Ini
                                                For i = 0 To acBlkRefAttCol.Count - 1
                                                    Using acAttRef As AttributeReference = acBlkRefAttCol(i).GetObject(OpenMode.ForRead, False, True)
                                                        Using MyClass_Schema As New Class_BD_Schema
                                                            ' Only the first attribute with the REPERE tag is
                                                            ' read; a later attribute with the same tag is not
                                                            ' reached.
                                                            If acAttRef.Tag = MyClass_Schema.Str_Attributs_BLOC_PROTECTION_REPERE Then
                                                                DataGridView_Departs.Item("REPERE_APRES_PROT", Int_Row).Value = acAttRef.TextString
                                                                Bool_Repere_Trouve = True
                                                                Exit For
                                                            End If
                                                        End Using
                                                    End Using
                                                Next
                                            End Using
                                            ' Leaves the model-space loop so that Commit is
                                            ' reached. A matching block without that tag leaves
                                            ' the flag False, and the scan runs on through the
                                            ' rest of model space without another match.
                                            If Bool_Repere_Trouve Then Exit For
                                        End If
                                    End Using
                                End If
                            End Using
                        Catch

                        End Try
                    Next
                End Using
            End Using
            acTrans.Commit()
        End Using
    End Sub
    ''' <summary>
    ''' Same pattern for a connection block: its connection attribute is copied into
    ''' REPERE_RACCORDEMENT, and Bool_Repere_Trouve ends the scan once it has been found.
    ''' </summary>
    Private Sub Bloc_RACCORDEMENT_Read_Attribut(ByVal db As Database, ByRef DataGridView_Departs As DataGridView, ByVal Int_Row As Integer, ByVal Str_Handle As String)
        'recupere les attributs du bloc à partir du handle
        Using acTrans As Transaction = db.TransactionManager.StartTransaction
            Using acBlkTbl As BlockTable = db.BlockTableId.GetObject(OpenMode.ForRead)
                Using acblkTblRec As BlockTableRecord = acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace), OpenMode.ForRead)
                    Dim Bool_Repere_Trouve As Boolean = False
                    For Each objID As ObjectId In acblkTblRec
                        Try
                            Using acEnt As DBObject = acTrans.GetObject(objID, OpenMode.ForRead, False, True)
                                Dim Str_Type_objet As String = ""
                                Try
                                    Str_Type_objet = acEnt.GetType.Name
                                Catch

                                End Try

                                If Str_Type_objet = "BlockReference" Then
                                    Using objBlRef As BlockReference = acEnt
                                        If objBlRef.Handle.ToString = Str_Handle Then
                                            'GET TRUENAME DE BLOC SI DYNAMIQUE
                                            Dim Str_Nom_vrai_Bloc As String = ""
                                            If objBlRef.IsDynamicBlock = False Then
                                                Str_Nom_vrai_Bloc = objBlRef.Name
                                            Else 'GET TRUENAME DE BLOC SI DYNAMIQUE
                                                Using MyClass_BD_Teigha As New Class_DRANERO_Teigha
                                                    Str_Nom_vrai_Bloc = MyClass_BD_Teigha.Str_True_Name_Bloc_Dynamique(acTrans, objBlRef)
                                                End Using
                                            End If
                                            Using ObjBlRef2 As BlockReference = objID.GetObject(OpenMode.ForRead, False, True)
                                                Dim acBlkRefAttCol As AttributeCollection = ObjBlRef2.AttributeCollection
                                                Dim MyClass_Fichier_Ini As New Class_Fichier_Ini
                                                For i = 0 To acBlkRefAttCol.Count - 1
                                                    Using acAttRef As AttributeReference = acBlkRefAttCol(i).GetObject(OpenMode.ForRead, False, True)
                                                        Using MyClass_Schema As New Class_BD_Schema
                                                            ' The connection tag is a single schema name,
                                                            ' distinct from the protection REPERE tag that the
                                                            ' other element readers look for.
                                                            If acAttRef.Tag = MyClass_Schema.Str_Attributs_BLOC_RACCORDEMENT Then
                                                                DataGridView_Departs.Item("REPERE_RACCORDEMENT", Int_Row).Value = acAttRef.TextString
                                                                Bool_Repere_Trouve = True
                                                                Exit For
                                                            End If
                                                        End Using
                                                    End Using
                                                Next
                                            End Using
                                            ' Same two-step exit as in the after-protection
                                            ' reader: the inner Exit For sets the flag, and this
                                            ' test leaves the outer scan.
                                            If Bool_Repere_Trouve Then Exit For
                                        End If
                                    End Using
                                End If
                            End Using
                        Catch

                        End Try
                    Next
                End Using
            End Using
            acTrans.Commit()
        End Using
    End Sub
    ''' <summary>
    ''' Returns the block's REPERE through the ByRef string. Callers pass a text box's Text
    ''' property, which Visual Basic writes back after the call. When no attribute matches, the
    ''' string keeps the value passed in.
    ''' </summary>
    Private Sub Bloc_ELEMENT_SUR_JDB_Read_Attribut(ByVal db As Database, ByRef Str_Repere As String, ByVal Str_Handle As String)
        'recupere les attributs du bloc à partir du handle
        Using acTrans As Transaction = db.TransactionManager.StartTransaction
            Using acBlkTbl As BlockTable = db.BlockTableId.GetObject(OpenMode.ForRead)
                Using acblkTblRec As BlockTableRecord = acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace), OpenMode.ForRead)
                    For Each objID As ObjectId In acblkTblRec
                        Try
                            Using acEnt As DBObject = acTrans.GetObject(objID, OpenMode.ForRead, False, True)
                                Dim Str_Type_objet As String = ""
                                Try
                                    Str_Type_objet = acEnt.GetType.Name
                                Catch

                                End Try
                                If Str_Type_objet = "BlockReference" Then
                                    Using objBlRef As BlockReference = acEnt
                                        If objBlRef.Handle.ToString = Str_Handle Then
                                            'GET TRUENAME DE BLOC SI DYNAMIQUE
                                            Dim Str_Nom_vrai_Bloc As String = ""
                                            If objBlRef.IsDynamicBlock = False Then
                                                Str_Nom_vrai_Bloc = objBlRef.Name
                                            Else 'GET TRUENAME DE BLOC SI DYNAMIQUE
                                                Using MyClass_BD_Teigha As New Class_DRANERO_Teigha
                                                    Str_Nom_vrai_Bloc = MyClass_BD_Teigha.Str_True_Name_Bloc_Dynamique(acTrans, objBlRef)
                                                End Using
                                            End If
                                            Using ObjBlRef2 As BlockReference = objID.GetObject(OpenMode.ForRead, False, True)
                                                Dim acBlkRefAttCol As AttributeCollection = ObjBlRef2.AttributeCollection
                                                Dim MyClass_Fichier_Ini As New Class_Fichier_Ini
                                                For i = 0 To acBlkRefAttCol.Count - 1
                                                    Using acAttRef As AttributeReference = acBlkRefAttCol(i).GetObject(OpenMode.ForRead, False, True)
                                                        Using MyClass_Schema As New Class_BD_Schema
                                                            ' Unlike the after-protection reader, it does not
                                                            ' stop at the first REPERE, so if the tag appears
                                                            ' twice, the last attribute wins.
                                                            If acAttRef.Tag = MyClass_Schema.Str_Attributs_BLOC_PROTECTION_REPERE Then
                                                                Str_Repere = acAttRef.TextString
                                                            End If
                                                        End Using
                                                    End Using
                                                Next
                                            End Using
                                            ' Exit Sub at the first block with the handle; the
                                            ' ByRef value has already been set, and it is copied
                                            ' back to the caller on return.
                                            Exit Sub
                                        End If
                                    End Using
                                End If
                            End Using
                        Catch

                        End Try
                    Next
                End Using
            End Using
            acTrans.Commit()
        End Using
    End Sub
    ''' <summary>
    ''' The ByRef order here is left, right, name, while Bloc_JDB_Save_Attribut takes left, name,
    ''' right, so each call site must follow its own signature. An argument whose tag is not found on
    ''' the block keeps the value passed in.
    ''' </summary>
    Private Sub Bloc_JDB_Read_Attribut(ByVal db As Database, ByRef Str_Repere_Gauche As String, ByRef Str_Repere_Droit As String, ByRef Str_Nom_JDB As String, ByVal Str_Handle As String)
        'recupere les attributs du bloc à partir du handle
        Using acTrans As Transaction = db.TransactionManager.StartTransaction
            ' Reads the left, right and name attributes of one busbar block into three ByRef
            ' strings, each set only when its own tag is found.
            Using acBlkTbl As BlockTable = db.BlockTableId.GetObject(OpenMode.ForRead)
                Using acblkTblRec As BlockTableRecord = acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace), OpenMode.ForRead)
                    For Each objID As ObjectId In acblkTblRec
                        Try
                            Using acEnt As DBObject = acTrans.GetObject(objID, OpenMode.ForRead, False, True)
                                Dim Str_Type_objet As String = ""
                                Try
                                    Str_Type_objet = acEnt.GetType.Name
                                Catch

                                End Try

                                If Str_Type_objet = "BlockReference" Then
                                    Using objBlRef As BlockReference = acEnt
                                        If objBlRef.Handle.ToString = Str_Handle Then
                                            'GET TRUENAME DE BLOC SI DYNAMIQUE
                                            Dim Str_Nom_vrai_Bloc As String = ""
                                            If objBlRef.IsDynamicBlock = False Then
                                                Str_Nom_vrai_Bloc = objBlRef.Name
                                            Else 'GET TRUENAME DE BLOC SI DYNAMIQUE
                                                Using MyClass_BD_Teigha As New Class_DRANERO_Teigha
                                                    Str_Nom_vrai_Bloc = MyClass_BD_Teigha.Str_True_Name_Bloc_Dynamique(acTrans, objBlRef)
                                                End Using
                                            End If
                                            Using ObjBlRef2 As BlockReference = objID.GetObject(OpenMode.ForRead, False, True)
                                                Dim acBlkRefAttCol As AttributeCollection = ObjBlRef2.AttributeCollection
                                                Dim MyClass_Fichier_Ini As New Class_Fichier_Ini
                                                For i = 0 To acBlkRefAttCol.Count - 1
                                                    Using acAttRef As AttributeReference = acBlkRefAttCol(i).GetObject(OpenMode.ForRead, False, True)
                                                        Using MyClass_Schema As New Class_BD_Schema
                                                            ' Tags are tested in the order right, left, name; an
                                                            ' attribute matching none of them is skipped, and
                                                            ' with a duplicated tag the last attribute wins.
                                                            If acAttRef.Tag = MyClass_Schema.Str_Attributs_BLOC_JDB_Nom_Droit Then
                                                                Str_Repere_Droit = acAttRef.TextString
                                                            ElseIf acAttRef.Tag = MyClass_Schema.Str_Attributs_BLOC_JDB_Nom_Gauche Then
                                                                Str_Repere_Gauche = acAttRef.TextString
                                                            ElseIf acAttRef.Tag = MyClass_Schema.Str_Attributs_BLOC_JDB_Nom Then
                                                                Str_Nom_JDB = acAttRef.TextString
                                                            End If
                                                        End Using
                                                    End Using
                                                Next
                                            End Using
                                            ' Leaves at the first block carrying the handle, so
                                            ' the three ByRef values come from that block alone.
                                            Exit Sub
                                        End If
                                    End Using
                                End If
                            End Using
                        Catch

                        End Try
                    Next
                End Using
            End Using
            acTrans.Commit()
        End Using
    End Sub
    ''' <summary>
    ''' Copies the accessory's REPERE into REPERE_ACCESSOIRE_PROTECTION of Int_Row; with no matching
    ''' block the cell keeps its value.
    ''' </summary>
    Private Sub Bloc_ACCESSOIRE_PROTECTION_Read_Attribut(ByVal db As Database, ByRef DataGridView_Departs As DataGridView, ByVal Int_Row As Integer, ByVal Str_Handle As String)
        'recupere les attributs du bloc à partir du handle
        Using acTrans As Transaction = db.TransactionManager.StartTransaction
            Using acBlkTbl As BlockTable = db.BlockTableId.GetObject(OpenMode.ForRead)
                Using acblkTblRec As BlockTableRecord = acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace), OpenMode.ForRead)
                    For Each objID As ObjectId In acblkTblRec
                        Try
                            Using acEnt As DBObject = acTrans.GetObject(objID, OpenMode.ForRead, False, True)
                                Dim Str_Type_objet As String = ""
                                Try
                                    Str_Type_objet = acEnt.GetType.Name
                                Catch

                                End Try

                                If Str_Type_objet = "BlockReference" Then
                                    Using objBlRef As BlockReference = acEnt
                                        If objBlRef.Handle.ToString = Str_Handle Then
                                            'GET TRUENAME DE BLOC SI DYNAMIQUE
                                            Dim Str_Nom_vrai_Bloc As String = ""
                                            If objBlRef.IsDynamicBlock = False Then
                                                Str_Nom_vrai_Bloc = objBlRef.Name
                                            Else 'GET TRUENAME DE BLOC SI DYNAMIQUE
                                                Using MyClass_BD_Teigha As New Class_DRANERO_Teigha
                                                    Str_Nom_vrai_Bloc = MyClass_BD_Teigha.Str_True_Name_Bloc_Dynamique(acTrans, objBlRef)
                                                End Using
                                            End If
                                            Using ObjBlRef2 As BlockReference = objID.GetObject(OpenMode.ForRead, False, True)
                                                Dim acBlkRefAttCol As AttributeCollection = ObjBlRef2.AttributeCollection
                                                Dim MyClass_Fichier_Ini As New Class_Fichier_Ini
                                                For i = 0 To acBlkRefAttCol.Count - 1
                                                    Using acAttRef As AttributeReference = acBlkRefAttCol(i).GetObject(OpenMode.ForRead, False, True)
                                                        Using MyClass_Schema As New Class_BD_Schema
                                                            ' The accessory uses the protection REPERE tag, like
                                                            ' the after-protection and on-busbar elements, not a
                                                            ' tag of its own.
                                                            If acAttRef.Tag = MyClass_Schema.Str_Attributs_BLOC_PROTECTION_REPERE Then
                                                                DataGridView_Departs.Item("REPERE_ACCESSOIRE_PROTECTION", Int_Row).Value = acAttRef.TextString
                                                            End If
                                                        End Using
                                                    End Using
                                                Next
                                            End Using
                                            Exit Sub
                                        End If
                                    End Using
                                End If
                            End Using
                        Catch

                        End Try
                    Next
                End Using
            End Using
            acTrans.Commit()
        End Using
    End Sub
    ''' <summary>
    ''' Adds the grey row that stands for a folio. The row gets the folio block's handle, a numbered
    ''' title and a button in DESCRIPTION, and every other cell is made read-only. Int_Numero_Folio
    ''' is ByRef so the next folio gets the following number.
    ''' </summary>
    Private Sub Insere_dans_datagridview_departs_BLOC_FOLIO(ByRef DataGridView_Departs As DataGridView, ByRef My_DataGridView_Liste_Element As DataGridView, ByVal i As Integer, ByRef Int_Numero_Folio As Integer)

        ' Rows.Add returns the index of the new row, so later writes target this row even if the
        ' grid gets sorted.
        Dim Int_Derniere_ligne As Integer = DataGridView_Departs.Rows.Add
        ' The folio block's handle is kept in HANDLE_DEPART, so code reading that column on a grey
        ' row receives the folio's handle, not a departure's.
        DataGridView_Departs.Item("HANDLE_DEPART", Int_Derniere_ligne).Value = My_DataGridView_Liste_Element.Item("Column_HANDEL", i).Value
        DataGridView_Departs.Item("NOM_DEPART", Int_Derniere_ligne).Value = "Jeux de barres : Folio " & Int_Numero_Folio
        ' With three folio blocks the rows read 'Jeux de barres : Folio 1', then 2, then 3,
        ' numbered in list order, that is by X and then by Y.
        Int_Numero_Folio = Int_Numero_Folio + 1 'incremente le numero du dossier pour le bloc suivant
        'Modifie le champ description pour faire un edit JDB
        Dim buttonCell As New DataGridViewButtonCell
        buttonCell.FlatStyle = FlatStyle.Flat
        ' Replacing the DESCRIPTION cell with a flat button cell turns that cell into a clickable
        ' control for busbar editing instead of a text field.
        DataGridView_Departs.Item("DESCRIPTION", Int_Derniere_ligne) = buttonCell
        ' The button caption comes from the project resources, so it can be translated without
        ' changing this code.
        DataGridView_Departs.Item("DESCRIPTION", Int_Derniere_ligne).Value = My.Resources.Modifier_les_jeux_de_barres
        'colore les cellules
        For j = 0 To DataGridView_Departs.ColumnCount - 1
            ' Each cell of the row is coloured grey with white text, so folio rows stand apart
            ' from the departure rows below them.
            DataGridView_Departs.Item(j, Int_Derniere_ligne).Style.BackColor = Color.Gray
            DataGridView_Departs.Item(j, Int_Derniere_ligne).Style.ForeColor = Color.White
            ' Every cell except DESCRIPTION becomes read-only, so the button stays usable while
            ' the title and handle cannot be edited.
            If DataGridView_Departs.Columns.Item("DESCRIPTION").Index <> j Then
                DataGridView_Departs.Item(j, Int_Derniere_ligne).ReadOnly = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' Builds a DataGridView that is never shown, used as a table of the model-space block
    ''' references: handle text, X and Y rounded to 4 decimals, and the block's true name. The two
    ''' Read_Schema methods and the busbar reader walk it by index and rely on its X-then-Y order.
    ''' </summary>
    Public Function Création_datagridview_liste_bloc(ByVal database As Database) As DataGridView
        'créé un datagridview temporaire contenant l'ensemble des blocs se trouvant dans la fenêtre, trié par X puis par Y croissants
        Création_datagridview_liste_bloc = New DataGridView
        ' Without this, the grid would hold an empty new-row placeholder, and the callers' loops
        ' up to RowCount - 1 would include it as a block with no values.
        Création_datagridview_liste_bloc.AllowUserToAddRows = False
        ' Columns are added by name and header text; every lookup uses the name Column_HANDEL, not
        ' the header text shown here.
        Création_datagridview_liste_bloc.Columns.Add("Column_HANDEL", "Column_HANDLE")
        Création_datagridview_liste_bloc.Columns.Add("Column_X", "Column_X")
        Création_datagridview_liste_bloc.Columns.Add("Column_Y", "Column_Y")
        Création_datagridview_liste_bloc.Columns.Add("Column_Repere", "Column_Repere")
        Création_datagridview_liste_bloc.Columns.Add("Column_Nom", "Column_Nom")
        Création_datagridview_liste_bloc.Columns.Add("Column_Equivalence", "Column_Equivalence")

        ' A single read-only transaction covers the whole scan, and it is committed once after the
        ' last object.
        Using acTrans As Transaction = database.TransactionManager.StartTransaction() 'lancement transaction

            Using acBlkTbl As BlockTable = database.BlockTableId.GetObject(OpenMode.ForRead)
                Using acblkTblRec As BlockTableRecord = acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace), OpenMode.ForRead)
                    ' Each object is opened inside its own Try, so one that fails to open, such as
                    ' an erased one, is left out of the list without ending the scan.
                    For Each objID As ObjectId In acblkTblRec
                        Try
                            Using acEnt As DBObject = acTrans.GetObject(objID, OpenMode.ForRead, False, True)
                                Dim Str_Type_objet As String = ""
                                Try
                                    Str_Type_objet = acEnt.GetType.Name
                                Catch

                                End Try
                                ' Only exact BlockReference objects become rows; lines, texts and
                                ' other entities are never listed.
                                If Str_Type_objet = "BlockReference" Then
                                    Using objBlRef As BlockReference = acEnt
                                        'GET TRUENAME DE BLOC SI DYNAMIQUE
                                        Dim Str_Nom_vrai_Bloc As String = ""
                                        ' A dynamic block reference points to an anonymous block
                                        ' definition, so its Name is not the symbol's name. The
                                        ' true name is resolved through Class_DRANERO_Teigha so
                                        ' that the schema name tests can recognise the block.
                                        If objBlRef.IsDynamicBlock = False Then
                                            ' A plain block's own Name is taken as its true name.
                                            Str_Nom_vrai_Bloc = objBlRef.Name
                                        Else 'GET TRUENAME DE BLOC SI DYNAMIQUE
                                            Using MyClass_BD_Teigha As New Class_DRANERO_Teigha
                                                Str_Nom_vrai_Bloc = MyClass_BD_Teigha.Str_True_Name_Bloc_Dynamique(acTrans, objBlRef)
                                            End Using
                                        End If
                                        Using ObjBlRef2 As BlockReference = objID.GetObject(OpenMode.ForRead, False, True)
                                            ' Rows.Add returns the index of the new row, so the
                                            ' five values written below always go to the same row.
                                            Dim Int_new_row As Integer = Création_datagridview_liste_bloc.Rows.Add
                                            ' The handle is taken from the ObjectId; it gives the
                                            ' same text as the BlockReference's own handle
                                            ' compared by the readers.
                                            Création_datagridview_liste_bloc.Item("Column_HANDEL", Int_new_row).Value = objID.Handle.ToString
                                            ' Rounding to 4 decimals lets positions that differ
                                            ' only by tiny floating noise compare equal:
                                            ' 10.00000001 and 9.99999999 both become 10, so those
                                            ' blocks fall into the same X and are then ordered by
                                            ' Y.
                                            Création_datagridview_liste_bloc.Item("Column_X", Int_new_row).Value = Math.Round(ObjBlRef2.Position.Coordinate(0), 4)
                                            Création_datagridview_liste_bloc.Item("Column_Y", Int_new_row).Value = Math.Round(ObjBlRef2.Position.Coordinate(1), 4)
                                            ' The true name is what the schema tests in the
                                            ' readers compare with the names held by
                                            ' Class_BD_Schema.
                                            Création_datagridview_liste_bloc.Item("Column_Nom", Int_new_row).Value = Str_Nom_vrai_Bloc
                                        End Using
                                    End Using
                                End If
                            End Using
                        Catch

                        End Try
                    Next

                End Using
            End Using
            ' Nothing was changed, so this commit only ends the read transaction after the scan.
            acTrans.Commit()
        End Using
        'tri datagridview
        Dim MyClass_outils As New Class_Outils
        ' The sort runs after the transaction, on the grid alone; Class_Outils orders the rows by
        ' Column_X and then by Column_Y, as every caller needs.
        MyClass_outils.Trier_Datagridview_Deux_Colonnes(Création_datagridview_liste_bloc, "Column_X", "Column_Y")
    End Function
    ''' <summary>
    ''' The parameter order is left, name, right, which differs from Bloc_JDB_Read_Attribut.
    ''' Attributes whose tag matches none of the three busbar tags are left untouched.
    ''' </summary>
    Public Sub Bloc_JDB_Save_Attribut(ByVal db As Database, ByVal Str_Repere_Gauche As String, ByVal Str_Nom_JDB As String, ByVal Str_Repere_Droit As String, ByVal Str_Handle As String)
        'écrint attributs pour un JDB
        Using acTrans As Transaction = db.TransactionManager.StartTransaction
            ' Writes the three busbar texts into the block whose handle is Str_Handle and commits.
            ' Bloc_JDB_Modification calls it with the handle of the block it has just inserted.
            Using acBlkTbl As BlockTable = db.BlockTableId.GetObject(OpenMode.ForWrite)
                Using acblkTblRec As BlockTableRecord = acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                    For Each objID As ObjectId In acblkTblRec
                        Try
                            ' Each object is opened for write while scanning, with locked layers
                            ' forced open, so a busbar on a locked layer is still updated.
                            Using acEnt As DBObject = acTrans.GetObject(objID, OpenMode.ForWrite, False, True)
                                Dim Str_Type_objet As String = ""
                                Try
                                    Str_Type_objet = acEnt.GetType.Name
                                Catch

                                End Try

                                If Str_Type_objet = "BlockReference" Then
                                    Using objBlRef As BlockReference = acEnt
                                        ' Compared as hexadecimal handle text, so the handle
                                        ' returned by the insertion must use the same format.
                                        If objBlRef.Handle.ToString = Str_Handle Then
                                            'GET TRUENAME DE BLOC SI DYNAMIQUE
                                            Dim Str_Nom_vrai_Bloc As String = ""
                                            If objBlRef.IsDynamicBlock = False Then
                                                Str_Nom_vrai_Bloc = objBlRef.Name
                                            Else 'GET TRUENAME DE BLOC SI DYNAMIQUE
                                                Using MyClass_BD_Teigha As New Class_DRANERO_Teigha
                                                    Str_Nom_vrai_Bloc = MyClass_BD_Teigha.Str_True_Name_Bloc_Dynamique(acTrans, objBlRef)
                                                End Using
                                            End If
                                            Using ObjBlRef2 As BlockReference = objID.GetObject(OpenMode.ForWrite, False, True)
                                                Dim acBlkRefAttCol As AttributeCollection = ObjBlRef2.AttributeCollection
                                                Dim MyClass_Fichier_Ini As New Class_Fichier_Ini
                                                For i = 0 To acBlkRefAttCol.Count - 1
                                                    Using acAttRef As AttributeReference = acBlkRefAttCol(i).GetObject(OpenMode.ForWrite, False, True)
                                                        Using MyClass_Schema As New Class_BD_Schema
                                                            ' The strings are written even when empty, so a
                                                            ' cleared text box also clears the matching
                                                            ' attribute.
                                                            If acAttRef.Tag = MyClass_Schema.Str_Attributs_BLOC_JDB_Nom_Gauche Then
                                                                acAttRef.TextString = Str_Repere_Gauche
                                                            ElseIf acAttRef.Tag = MyClass_Schema.Str_Attributs_BLOC_JDB_Nom_Droit Then
                                                                acAttRef.TextString = Str_Repere_Droit
                                                            ElseIf acAttRef.Tag = MyClass_Schema.Str_Attributs_BLOC_JDB_Nom Then
                                                                acAttRef.TextString = Str_Nom_JDB
                                                            End If
                                                        End Using
                                                    End Using
                                                Next
                                            End Using
                                            ' Exit For stops after the first match but still
                                            ' reaches the Commit, which keeps the new texts.
                                            Exit For
                                        End If
                                    End Using
                                End If
                            End Using
                        Catch

                        End Try
                    Next
                End Using
            End Using
            acTrans.Commit()
        End Using
    End Sub
    ''' <summary>
    ''' Writes Str_Repere into the protection REPERE attribute of an element placed after a busbar
    ''' protection. Bloc_JDB_Element_Apres_Protection_Modification calls it right after inserting
    ''' the replacement block.
    ''' </summary>
    Public Sub Bloc_JDB_Element_Apres_Protection_JDB_Save_Attribut(ByVal db As Database, ByVal Str_Repere As String, ByVal Str_Handle As String)
        'écrint attributs pour un element sur post protection JDB si c'est un elemtn sur JDB apres protection
        Using acTrans As Transaction = db.TransactionManager.StartTransaction
            Using acBlkTbl As BlockTable = db.BlockTableId.GetObject(OpenMode.ForWrite)
                Using acblkTblRec As BlockTableRecord = acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                    For Each objID As ObjectId In acblkTblRec
                        Try
                            Using acEnt As DBObject = acTrans.GetObject(objID, OpenMode.ForWrite, False, True)
                                Dim Str_Type_objet As String = ""
                                Try
                                    Str_Type_objet = acEnt.GetType.Name
                                Catch

                                End Try

                                If Str_Type_objet = "BlockReference" Then
                                    Using objBlRef As BlockReference = acEnt
                                        If objBlRef.Handle.ToString = Str_Handle Then
                                            'GET TRUENAME DE BLOC SI DYNAMIQUE
                                            Dim Str_Nom_vrai_Bloc As String = ""
                                            If objBlRef.IsDynamicBlock = False Then
                                                Str_Nom_vrai_Bloc = objBlRef.Name
                                            Else 'GET TRUENAME DE BLOC SI DYNAMIQUE
                                                Using MyClass_BD_Teigha As New Class_DRANERO_Teigha
                                                    Str_Nom_vrai_Bloc = MyClass_BD_Teigha.Str_True_Name_Bloc_Dynamique(acTrans, objBlRef)
                                                End Using
                                            End If
                                            Using ObjBlRef2 As BlockReference = objID.GetObject(OpenMode.ForWrite, False, True)
                                                Dim acBlkRefAttCol As AttributeCollection = ObjBlRef2.AttributeCollection
                                                Dim MyClass_Fichier_Ini As New Class_Fichier_Ini
                                                For i = 0 To acBlkRefAttCol.Count - 1
                                                    Using acAttRef As AttributeReference = acBlkRefAttCol(i).GetObject(OpenMode.ForWrite, False, True)
                                                        Using MyClass_Schema As New Class_BD_Schema
                                                            ' Only attributes with the REPERE tag change; all
                                                            ' other attributes keep their current text.
                                                            If acAttRef.Tag = MyClass_Schema.Str_Attributs_BLOC_PROTECTION_REPERE Then
                                                                acAttRef.TextString = Str_Repere
                                                            End If
                                                        End Using
                                                    End Using
                                                Next
                                            End Using
                                            ' Leaves the scan after the first matching block, and
                                            ' Commit below keeps the change.
                                            Exit For
                                        End If
                                    End Using
                                End If
                            End Using
                        Catch

                        End Try
                    Next
                End Using
            End Using
            acTrans.Commit()
        End Using
    End Sub

    ''' <summary>
    ''' Writes REPERE, INTENSITE, DIFFERENTIEL and TYPE of row Int_Row into the protection block,
    ''' the reverse of Bloc_PROTECTION_Read_Attribut; attributes with any other tag are left
    ''' untouched.
    ''' </summary>
    Public Sub Bloc_PROTECTION_Save_Attribut(ByVal db As Database, ByRef DataGridView_Departs As DataGridView, ByVal Int_Row As Integer, ByVal Str_Handle As String)
        Using acTrans As Transaction = db.TransactionManager.StartTransaction
            Using acBlkTbl As BlockTable = db.BlockTableId.GetObject(OpenMode.ForWrite)
                Using acblkTblRec As BlockTableRecord = acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                    For Each objID As ObjectId In acblkTblRec
                        Try
                            Using acEnt As DBObject = acTrans.GetObject(objID, OpenMode.ForWrite, False, True)
                                Dim Str_Type_objet As String = ""
                                Try
                                    Str_Type_objet = acEnt.GetType.Name
                                Catch

                                End Try

                                If Str_Type_objet = "BlockReference" Then
                                    Using objBlRef As BlockReference = acEnt
                                        If objBlRef.Handle.ToString = Str_Handle Then
                                            'GET TRUENAME DE BLOC SI DYNAMIQUE
                                            Dim Str_Nom_vrai_Bloc As String = ""
                                            If objBlRef.IsDynamicBlock = False Then
                                                Str_Nom_vrai_Bloc = objBlRef.Name
                                            Else 'GET TRUENAME DE BLOC SI DYNAMIQUE
                                                Using MyClass_BD_Teigha As New Class_DRANERO_Teigha
                                                    Str_Nom_vrai_Bloc = MyClass_BD_Teigha.Str_True_Name_Bloc_Dynamique(acTrans, objBlRef)
                                                End Using
                                            End If
                                            Using ObjBlRef2 As BlockReference = objID.GetObject(OpenMode.ForWrite, False, True)
                                                Dim acBlkRefAttCol As AttributeCollection = ObjBlRef2.AttributeCollection
                                                Dim MyClass_Fichier_Ini As New Class_Fichier_Ini
                                                For i = 0 To acBlkRefAttCol.Count - 1
                                                    Using acAttRef As AttributeReference = acBlkRefAttCol(i).GetObject(OpenMode.ForWrite, False, True)
                                                        Using MyClass_Schema As New Class_BD_Schema
                                                            ' The same four columns that the reader fills are
                                                            ' written back here, each matched by the tag names
                                                            ' from Class_BD_Schema.
                                                            If acAttRef.Tag = MyClass_Schema.Str_Attributs_BLOC_PROTECTION_REPERE Then
                                                                acAttRef.TextString = DataGridView_Departs.Item("REPERE", Int_Row).Value
                                                            ElseIf acAttRef.Tag = MyClass_Schema.Str_Attributs_BLOC_PROTECTION_INTENSITE Then
                                                                acAttRef.TextString = DataGridView_Departs.Item("INTENSITE", Int_Row).Value
                                                            ElseIf acAttRef.Tag = MyClass_Schema.Str_Attributs_BLOC_PROTECTION_DIFFERENTIEL Then
                                                                acAttRef.TextString = DataGridView_Departs.Item("DIFFERENTIEL", Int_Row).Value
                                                            ElseIf acAttRef.Tag = MyClass_Schema.Str_Attributs_BLOC_PROTECTION_TYPE Then
                                                                acAttRef.TextString = DataGridView_Departs.Item("TYPE", Int_Row).Value
                                                            End If
                                                        End Using
                                                    End Using
                                                Next

                                            End Using
                                            ' Exit For still reaches Commit, so the four values
                                            ' are kept in the drawing.
                                            Exit For
                                        End If
                                    End Using
                                End If
                            End Using
                        Catch

                        End Try
                    Next
                End Using
            End Using
            ' Reached both after a match and when no block carries the handle; in the latter case
            ' nothing has been changed.
            acTrans.Commit()
        End Using
    End Sub

    ''' <summary>
    ''' Writes REPERE_RACCORDEMENT of row Int_Row into the connection attribute of the block, the
    ''' reverse of Bloc_RACCORDEMENT_Read_Attribut; Bloc_Raccordement_Modification calls it after
    ''' inserting a new connection block.
    ''' </summary>
    Public Sub Bloc_RACCORDEMENT_Save_Attribut(ByVal db As Database, ByRef DataGridView_Departs As DataGridView, ByVal Int_Row As Integer, ByVal Str_Handle As String)
        'écrit attributs pour un bloc de raccordement
        Using acTrans As Transaction = db.TransactionManager.StartTransaction
            Using acBlkTbl As BlockTable = db.BlockTableId.GetObject(OpenMode.ForWrite)
                Using acblkTblRec As BlockTableRecord = acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                    For Each objID As ObjectId In acblkTblRec
                        Try
                            Using acEnt As DBObject = acTrans.GetObject(objID, OpenMode.ForWrite, False, True)
                                Dim Str_Type_objet As String = ""
                                Try
                                    Str_Type_objet = acEnt.GetType.Name
                                Catch

                                End Try

                                If Str_Type_objet = "BlockReference" Then
                                    Using objBlRef As BlockReference = acEnt
                                        If objBlRef.Handle.ToString = Str_Handle Then
                                            'GET TRUENAME DE BLOC SI DYNAMIQUE
                                            Dim Str_Nom_vrai_Bloc As String = ""
                                            If objBlRef.IsDynamicBlock = False Then
                                                Str_Nom_vrai_Bloc = objBlRef.Name
                                            Else 'GET TRUENAME DE BLOC SI DYNAMIQUE
                                                Using MyClass_BD_Teigha As New Class_DRANERO_Teigha
                                                    Str_Nom_vrai_Bloc = MyClass_BD_Teigha.Str_True_Name_Bloc_Dynamique(acTrans, objBlRef)
                                                End Using
                                            End If
                                            Using ObjBlRef2 As BlockReference = objID.GetObject(OpenMode.ForWrite, False, True)
                                                Dim acBlkRefAttCol As AttributeCollection = ObjBlRef2.AttributeCollection
                                                Dim MyClass_Fichier_Ini As New Class_Fichier_Ini
                                                For i = 0 To acBlkRefAttCol.Count - 1
                                                    Using acAttRef As AttributeReference = acBlkRefAttCol(i).GetObject(OpenMode.ForWrite, False, True)
                                                        Using MyClass_Schema As New Class_BD_Schema
                                                            ' Only the connection tag is written; the block's
                                                            ' other attributes are left as they are.
                                                            If acAttRef.Tag = MyClass_Schema.Str_Attributs_BLOC_RACCORDEMENT Then
                                                                acAttRef.TextString = DataGridView_Departs.Item("REPERE_RACCORDEMENT", Int_Row).Value
                                                            End If
                                                        End Using
                                                    End Using
                                                Next
                                            End Using
                                            Exit For
                                        End If
                                    End Using
                                End If
                            End Using
                        Catch

                        End Try
                    Next
                End Using
            End Using
            ' Commits after the first match, or after a full scan that found nothing to change.
            acTrans.Commit()
        End Using
    End Sub

    ''' <summary>
    ''' Writes REPERE_APRES_PROT of row Int_Row into the REPERE attribute of the after-protection
    ''' block, the reverse of Bloc_APRES_PROTECTION_Read_Attribut.
    ''' </summary>
    Public Sub Bloc_APRES_PROT_Save_Attribut(ByVal db As Database, ByRef DataGridView_Departs As DataGridView, ByVal Int_Row As Integer, ByVal Str_Handle As String)
        'écrit attributs pour un bloc apres protection
        Using acTrans As Transaction = db.TransactionManager.StartTransaction
            Using acBlkTbl As BlockTable = db.BlockTableId.GetObject(OpenMode.ForWrite)
                Using acblkTblRec As BlockTableRecord = acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                    For Each objID As ObjectId In acblkTblRec
                        Try
                            Using acEnt As DBObject = acTrans.GetObject(objID, OpenMode.ForWrite, False, True)
                                Dim Str_Type_objet As String = ""
                                Try
                                    Str_Type_objet = acEnt.GetType.Name
                                Catch

                                End Try

                                If Str_Type_objet = "BlockReference" Then
                                    Using objBlRef As BlockReference = acEnt
                                        If objBlRef.Handle.ToString = Str_Handle Then
                                            'GET TRUENAME DE BLOC SI DYNAMIQUE
                                            Dim Str_Nom_vrai_Bloc As String = ""
                                            If objBlRef.IsDynamicBlock = False Then
                                                Str_Nom_vrai_Bloc = objBlRef.Name
                                            Else 'GET TRUENAME DE BLOC SI DYNAMIQUE
                                                Using MyClass_BD_Teigha As New Class_DRANERO_Teigha
                                                    Str_Nom_vrai_Bloc = MyClass_BD_Teigha.Str_True_Name_Bloc_Dynamique(acTrans, objBlRef)
                                                End Using
                                            End If
                                            Using ObjBlRef2 As BlockReference = objID.GetObject(OpenMode.ForWrite, False, True)
                                                Dim acBlkRefAttCol As AttributeCollection = ObjBlRef2.AttributeCollection
                                                Dim MyClass_Fichier_Ini As New Class_Fichier_Ini
                                                For i = 0 To acBlkRefAttCol.Count - 1
                                                    Using acAttRef As AttributeReference = acBlkRefAttCol(i).GetObject(OpenMode.ForWrite, False, True)
                                                        Using MyClass_Schema As New Class_BD_Schema
                                                            ' The after-protection block uses the protection
                                                            ' REPERE tag, which is why the same tag name is
                                                            ' tested here.
                                                            If acAttRef.Tag = MyClass_Schema.Str_Attributs_BLOC_PROTECTION_REPERE Then
                                                                acAttRef.TextString = DataGridView_Departs.Item("REPERE_APRES_PROT", Int_Row).Value
                                                            End If
                                                        End Using
                                                    End Using
                                                Next
                                            End Using
                                            Exit For
                                        End If
                                    End Using
                                End If
                            End Using
                        Catch

                        End Try
                    Next
                End Using
            End Using
            acTrans.Commit()
        End Using
    End Sub

    ''' <summary>
    ''' Writes REPERE_ACCESSOIRE_PROTECTION of row Int_Row into the accessory's REPERE attribute,
    ''' the reverse of Bloc_ACCESSOIRE_PROTECTION_Read_Attribut.
    ''' </summary>
    Public Sub Bloc_ACCESSOIRE_PROTECTION_Save_Attribut(ByVal db As Database, ByRef DataGridView_Departs As DataGridView, ByVal Int_Row As Integer, ByVal Str_Handle As String)
        Using acTrans As Transaction = db.TransactionManager.StartTransaction
            Using acBlkTbl As BlockTable = db.BlockTableId.GetObject(OpenMode.ForWrite)
                Using acblkTblRec As BlockTableRecord = acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                    For Each objID As ObjectId In acblkTblRec
                        Try
                            Using acEnt As DBObject = acTrans.GetObject(objID, OpenMode.ForWrite, False, True)
                                Dim Str_Type_objet As String = ""
                                Try
                                    Str_Type_objet = acEnt.GetType.Name
                                Catch

                                End Try

                                If Str_Type_objet = "BlockReference" Then
                                    Using objBlRef As BlockReference = acEnt
                                        If objBlRef.Handle.ToString = Str_Handle Then
                                            'GET TRUENAME DE BLOC SI DYNAMIQUE
                                            Dim Str_Nom_vrai_Bloc As String = ""
                                            If objBlRef.IsDynamicBlock = False Then
                                                Str_Nom_vrai_Bloc = objBlRef.Name
                                            Else 'GET TRUENAME DE BLOC SI DYNAMIQUE
                                                Using MyClass_BD_Teigha As New Class_DRANERO_Teigha
                                                    Str_Nom_vrai_Bloc = MyClass_BD_Teigha.Str_True_Name_Bloc_Dynamique(acTrans, objBlRef)
                                                End Using
                                            End If
                                            Using ObjBlRef2 As BlockReference = objID.GetObject(OpenMode.ForWrite, False, True)
                                                Dim acBlkRefAttCol As AttributeCollection = ObjBlRef2.AttributeCollection
                                                Dim MyClass_Fichier_Ini As New Class_Fichier_Ini
                                                For i = 0 To acBlkRefAttCol.Count - 1
                                                    Using acAttRef As AttributeReference = acBlkRefAttCol(i).GetObject(OpenMode.ForWrite, False, True)
                                                        Using MyClass_Schema As New Class_BD_Schema
                                                            ' Only the REPERE tag is written, as for the other
                                                            ' single-attribute elements.
                                                            If acAttRef.Tag = MyClass_Schema.Str_Attributs_BLOC_PROTECTION_REPERE Then
                                                                acAttRef.TextString = DataGridView_Departs.Item("REPERE_ACCESSOIRE_PROTECTION", Int_Row).Value
                                                            End If
                                                        End Using
                                                    End Using
                                                Next
                                            End Using
                                            Exit For
                                        End If
                                    End Using
                                End If
                            End Using
                        Catch

                        End Try
                    Next
                End Using
            End Using
            acTrans.Commit()
        End Using
    End Sub

    ''' <summary>
    ''' Replaces the connection block of one row. The old block is deleted first and its position
    ''' captured; the new block name is chosen from RACCORDEMENT and TYPE_PROTECTION; the new block
    ''' is inserted at that point, its handle stored in HANDLE_RACCORDEMENT, and REPERE_RACCORDEMENT
    ''' is saved into it.
    ''' </summary>
    Public Sub Bloc_Raccordement_Modification(ByVal db As Database, ByRef DataGridView_Departs As DataGridView, ByVal Int_Row As Integer, ByVal Str_Handle As String)
        'ajout du bloc
        Dim Point_3d_insertion As New Point3d(0, 0, 0)
        'on recupere le point d'insertion du bloc à créer, puis on supprime l'ancien, puis on place le nouveau
        Using MyClass_Insertion_Modification As New Class_Insertion_Modification_Schema
            ' Point_3d_insertion is passed so the deletion can hand back the old block's position,
            ' as the remark on the call states; it starts at the origin.
            MyClass_Insertion_Modification.Suppresion_Schema_Elec_Bloc(db, Str_Handle, Point_3d_insertion) 'renvoi le point3d du bloc à supprimer
        End Using

        ' An X of exactly 0 after the deletion is taken to mean that no position came back, and
        ' the point is then computed from the departure block in HANDLE_DEPART. Only X is tested,
        ' so any point with X 0 takes this path.
        If Point_3d_insertion.Coordinate(0) = 0 Then
            Using MyClass_Schema As New Class_BD_Schema
                Point_3d_insertion = MyClass_Schema.Point_3D_Insertion_RACCORDEMENT(db, DataGridView_Departs.Item("HANDLE_DEPART", Int_Row).Value)
            End Using
        End If

        'on insere le bloc que l'on vient de supprimer, avec les nouvelles valeurs
        Using MyClass_Schema As New Class_BD_Schema
            Dim Str_Nom_Raccordement = DataGridView_Departs.Item("RACCORDEMENT", Int_Row).Value
            Dim Str_Type_protection = DataGridView_Departs.Item("TYPE_PROTECTION", Int_Row).Value
            ' The block name depends on both the connection name and the protection type, so
            ' changing either column gives a different block.
            Dim Str_bloc_a_inserer = MyClass_Schema.Str_Nom_bloc_RACCORDEMENT(Str_Nom_Raccordement, Str_Type_protection)
            ' An empty name means the row's values map to no block: nothing is inserted, and
            ' HANDLE_RACCORDEMENT keeps its previous handle.
            If Str_bloc_a_inserer <> "" Then
                Dim Str_handle_bloc_insere As String = ""
                Using MyClass_Insertion_Modification As New Class_Insertion_Modification_Schema
                    MyClass_Insertion_Modification.Insertion_Bloc_Model_Space(db, Str_bloc_a_inserer, Point_3d_insertion, Str_handle_bloc_insere)
                    ' The new handle is stored before the save, because the save finds the block
                    ' by the handle read back from this cell.
                    DataGridView_Departs.Item("HANDLE_RACCORDEMENT", Int_Row).Value = Str_handle_bloc_insere
                End Using

                'Mise à jour de cet ajout dans le fichier schema elec
                'stocker ici attribut à partir du tableau DataGridView_Departs
                Bloc_RACCORDEMENT_Save_Attribut(db, DataGridView_Departs, Int_Row, DataGridView_Departs.Item("HANDLE_RACCORDEMENT", Int_Row).Value)
            End If
        End Using
    End Sub
    ''' <summary>
    ''' Replaces the after-protection block of one row in the same order: delete and capture the
    ''' point, fall back to a point computed from HANDLE_DEPART, choose the block from APRES_PROT
    ''' and TYPE_PROTECTION, insert it, then save REPERE_APRES_PROT into it.
    ''' </summary>
    Public Sub Bloc_APRES_PROTECTION_Modification(ByVal db As Database, ByRef DataGridView_Departs As DataGridView, ByVal Int_Row As Integer, ByVal Str_Handle As String)
        'ajout du bloc
        Dim Point_3d_insertion As New Point3d(0, 0, 0)
        'on recupere le point d'insertion du bloc à créer, puis on supprime l'ancien, puis on place le nouveau
        Using MyClass_Insertion_Modification As New Class_Insertion_Modification_Schema
            MyClass_Insertion_Modification.Suppresion_Schema_Elec_Bloc(db, Str_Handle, Point_3d_insertion) 'renvoi le point3d du bloc à supprimer
        End Using
        ' Same X-equals-0 test as for connections; the fallback point here is the after-protection
        ' position of the row's departure.
        If Point_3d_insertion.Coordinate(0) = 0 Then
            Using MyClass_Schema As New Class_BD_Schema
                Point_3d_insertion = MyClass_Schema.Point_3D_Insertion_APRES_PROTECTION(db, DataGridView_Departs.Item("HANDLE_DEPART", Int_Row).Value)
            End Using
        End If
        'on insere le bloc que l'on vient de supprimer, avec les nouvelles valeurs
        Using MyClass_Schema As New Class_BD_Schema
            Dim Str_Nom_apres_prot = DataGridView_Departs.Item("APRES_PROT", Int_Row).Value
            Dim Str_Type_protection = DataGridView_Departs.Item("TYPE_PROTECTION", Int_Row).Value
            ' The after-protection name and the protection type together select the block; a
            ' combination with no block yields an empty name.
            Dim Str_bloc_a_inserer = MyClass_Schema.Str_Nom_bloc_APRES_PROT(Str_Nom_apres_prot, Str_Type_protection)
            If Str_bloc_a_inserer <> "" Then
                Dim Str_handle_bloc_insere As String = ""
                Using MyClass_Insertion_Modification As New Class_Insertion_Modification_Schema
                    MyClass_Insertion_Modification.Insertion_Bloc_Model_Space(db, Str_bloc_a_inserer, Point_3d_insertion, Str_handle_bloc_insere)
                    ' Stored before the save below, which looks the new block up through this
                    ' cell.
                    DataGridView_Departs.Item("HANDLE_APRES_PROT", Int_Row).Value = Str_handle_bloc_insere
                End Using

                'Mise à jour de cet ajout dans le fichier schema elec
                'stocker ici attribut à partir du tableau DataGridView_Departs
                Bloc_APRES_PROT_Save_Attribut(db, DataGridView_Departs, Int_Row, DataGridView_Departs.Item("HANDLE_APRES_PROT", Int_Row).Value)
            End If
        End Using
    End Sub




    ''' <summary>
    ''' Replaces an accessory of a protection. After the deletion, Type_de_modif decides whether a
    ''' missing position is computed as the departure's protection point or as the busbar protection
    ''' point. The block is chosen from ACCESSOIRE_PROTECTION and TYPE_PROTECTION, inserted, and its
    ''' REPERE saved from the row.
    ''' </summary>
    Public Sub Bloc_ACCESSOIRE_PROTECTION_Modification(ByVal db As Database, ByRef DataGridView_Departs As DataGridView, ByVal Int_Row As Integer, ByVal Str_Handle As String, ByVal Type_de_modif As Type_modif_Protection)
        'ajout du bloc
        Dim Point_3d_insertion As New Point3d(0, 0, 0)
        'on recupere le point d'insertion du bloc à créer, puis on supprime l'ancien, puis on place le nouveau
        Using MyClass_Insertion_Modification As New Class_Insertion_Modification_Schema
            MyClass_Insertion_Modification.Suppresion_Schema_Elec_Bloc(db, Str_Handle, Point_3d_insertion) 'renvoi le point3d du bloc à supprimer
        End Using

        ' The fallback is computed only when the deletion gave X 0, and from the row's
        ' HANDLE_DEPART in both cases.
        If Point_3d_insertion.Coordinate(0) = 0 Then
            ' Accessories reuse the protection insertion points, so an accessory lands where the
            ' protection it belongs to would be placed.
            If Type_de_modif = Type_modif_Protection.Depart Then
                Using MyClass_Schema As New Class_BD_Schema
                    Point_3d_insertion = MyClass_Schema.Point_3D_Insertion_Protection_Depart(db, DataGridView_Departs.Item("HANDLE_DEPART", Int_Row).Value)
                End Using
            End If
            If Type_de_modif = Type_modif_Protection.JDB Then
                Using MyClass_Schema As New Class_BD_Schema
                    Point_3d_insertion = MyClass_Schema.Point_3D_Insertion_Protection_JDB(db, DataGridView_Departs.Item("HANDLE_DEPART", Int_Row).Value)
                End Using
            End If

        End If

        'on insere le bloc que l'on vient de supprimer, avec les nouvelles valeurs
        Using MyClass_Schema As New Class_BD_Schema
            Dim Str_Nom_accessoire_protec = DataGridView_Departs.Item("ACCESSOIRE_PROTECTION", Int_Row).Value
            Dim Str_Type_protection = DataGridView_Departs.Item("TYPE_PROTECTION", Int_Row).Value
            Dim Str_bloc_a_inserer = MyClass_Schema.Str_Nom_bloc_ACCESSOIRE_PROTECTION(Str_Nom_accessoire_protec, Str_Type_protection)
            ' With an empty block name nothing is inserted, and HANDLE_ACCESSOIRE_PROTECTION keeps
            ' its previous handle.
            If Str_bloc_a_inserer <> "" Then
                Dim Str_handle_bloc_insere As String = ""
                Using MyClass_Insertion_Modification As New Class_Insertion_Modification_Schema
                    MyClass_Insertion_Modification.Insertion_Bloc_Model_Space(db, Str_bloc_a_inserer, Point_3d_insertion, Str_handle_bloc_insere)
                    ' Kept in the grid so the save below, and any later edit of this row, find the
                    ' new accessory block.
                    DataGridView_Departs.Item("HANDLE_ACCESSOIRE_PROTECTION", Int_Row).Value = Str_handle_bloc_insere
                End Using

                'Mise à jour de cet ajout dans le fichier schema elec
                'stocker ici attribut à partir du tableau DataGridView_Departs
                Bloc_ACCESSOIRE_PROTECTION_Save_Attribut(db, DataGridView_Departs, Int_Row, DataGridView_Departs.Item("HANDLE_ACCESSOIRE_PROTECTION", Int_Row).Value)
            End If
        End Using
    End Sub
    ''' <summary>
    ''' Replaces the upstream connection block of one row. The fallback point comes from the
    ''' departure or from the busbar, depending on Type_de_modif. Unlike the other replacements, no
    ''' attribute is saved after insertion; only HANDLE_AMONT_RAC is updated.
    ''' </summary>
    Public Sub Bloc_RAC_AMONT_Modification(ByVal db As Database, ByRef DataGridView_Departs As DataGridView, ByVal Int_Row As Integer, ByVal Str_Handle As String, ByVal Type_de_modif As Type_modif_Protection)
        'ajout du bloc
        Dim Point_3d_insertion As New Point3d(0, 0, 0)
        'on recupere le point d'insertion du bloc à créer, puis on supprime l'ancien, puis on place le nouveau
        Using MyClass_Insertion_Modification As New Class_Insertion_Modification_Schema
            MyClass_Insertion_Modification.Suppresion_Schema_Elec_Bloc(db, Str_Handle, Point_3d_insertion) 'renvoi le point3d du bloc à supprimer
        End Using

        ' Same X-equals-0 rule as the other replacements; either fallback is computed from the
        ' row's HANDLE_DEPART.
        If Point_3d_insertion.Coordinate(0) = 0 Then
            If Type_de_modif = Type_modif_Protection.Depart Then
                Using MyClass_Schema As New Class_BD_Schema
                    Point_3d_insertion = MyClass_Schema.Point_3D_Insertion_Raccordement_AMONT_DEPART(db, DataGridView_Departs.Item("HANDLE_DEPART", Int_Row).Value)
                End Using
            End If
            If Type_de_modif = Type_modif_Protection.JDB Then
                Using MyClass_Schema As New Class_BD_Schema
                    Point_3d_insertion = MyClass_Schema.Point_3D_Insertion_Raccordement_AMONT_JDB(db, DataGridView_Departs.Item("HANDLE_DEPART", Int_Row).Value)
                End Using
            End If
        End If

        'on insere le bloc que l'on vient de supprimer, avec les nouvelles valeurs
        Using MyClass_Schema As New Class_BD_Schema
            Dim Str_Type_protection = DataGridView_Departs.Item("TYPE_PROTECTION", Int_Row).Value
            Dim Str_Amont_RAC = DataGridView_Departs.Item("AMONT_RAC", Int_Row).Value
            ' Here the protection type comes first and the upstream connection name second, the
            ' reverse of the argument order used by the other block-name lookups.
            Dim Str_bloc_a_inserer = MyClass_Schema.Str_Nom_bloc_RAC_AMONT(Str_Type_protection, Str_Amont_RAC)
            ' An empty name means no block is inserted, and HANDLE_AMONT_RAC keeps its old value.
            If Str_bloc_a_inserer <> "" Then
                Dim Str_handle_bloc_insere As String = ""
                Using MyClass_Insertion_Modification As New Class_Insertion_Modification_Schema
                    MyClass_Insertion_Modification.Insertion_Bloc_Model_Space(db, Str_bloc_a_inserer, Point_3d_insertion, Str_handle_bloc_insere)
                    DataGridView_Departs.Item("HANDLE_AMONT_RAC", Int_Row).Value = Str_handle_bloc_insere
                End Using
            End If
        End Using

    End Sub
    ''' <summary>
    ''' Replaces the protection block of one row. The fallback point depends on Type_de_modif; the
    ''' block is chosen from DIFFERENTIEL, TYPE_PROTECTION and PROTECTION; after insertion, REPERE,
    ''' INTENSITE, DIFFERENTIEL and TYPE are written from the row into the new block.
    ''' </summary>
    Public Sub Bloc_PROTECTION_Modification(ByVal db As Database, ByRef DataGridView_Departs As DataGridView, ByVal Int_Row As Integer, ByVal Str_Handle As String, ByVal Type_de_modif As Type_modif_Protection)
        'ajout du bloc
        Dim Point_3d_insertion As New Point3d(0, 0, 0)
        'on recupere le point d'insertion du bloc à créer, puis on supprime l'ancien, puis on place le nouveau
        Using MyClass_Insertion_Modification As New Class_Insertion_Modification_Schema
            MyClass_Insertion_Modification.Suppresion_Schema_Elec_Bloc(db, Str_Handle, Point_3d_insertion) 'renvoi le point3d du bloc à supprimer
        End Using

        ' When the deletion gave X 0, the point is computed either as the departure protection
        ' position or as the busbar protection position.
        If Point_3d_insertion.Coordinate(0) = 0 Then
            If Type_de_modif = Type_modif_Protection.Depart Then
                Using MyClass_Schema As New Class_BD_Schema
                    Point_3d_insertion = MyClass_Schema.Point_3D_Insertion_Protection_Depart(db, DataGridView_Departs.Item("HANDLE_DEPART", Int_Row).Value)
                End Using
            End If
            If Type_de_modif = Type_modif_Protection.JDB Then
                Using MyClass_Schema As New Class_BD_Schema
                    Point_3d_insertion = MyClass_Schema.Point_3D_Insertion_Protection_JDB(db, DataGridView_Departs.Item("HANDLE_DEPART", Int_Row).Value)
                End Using
            End If
        End If

        'on insere le bloc que l'on vient de supprimer, avec les nouvelles valeurs
        Using MyClass_Schema As New Class_BD_Schema
            Dim Str_Type_protection = DataGridView_Departs.Item("TYPE_PROTECTION", Int_Row).Value
            Dim Str_Nom_protection As String = DataGridView_Departs.Item("PROTECTION", Int_Row).Value
            Dim Str_Differentiel = DataGridView_Departs.Item("DIFFERENTIEL", Int_Row).Value
            ' The block depends on three columns, so changing the differential, the type or the
            ' protection name can each select a different block.
            Dim Str_bloc_a_inserer = MyClass_Schema.Str_Nom_bloc_Protection(Str_Differentiel, Str_Type_protection, Str_Nom_protection)
            ' An empty block name stops here: nothing is inserted and HANDLE_PROTECTION is not
            ' changed.
            If Str_bloc_a_inserer <> "" Then
                Dim Str_handle_bloc_insere As String = ""
                Using MyClass_Insertion_Modification As New Class_Insertion_Modification_Schema
                    MyClass_Insertion_Modification.Insertion_Bloc_Model_Space(db, Str_bloc_a_inserer, Point_3d_insertion, Str_handle_bloc_insere)
                    ' Stored before the save below, which finds the new block through this cell.
                    DataGridView_Departs.Item("HANDLE_PROTECTION", Int_Row).Value = Str_handle_bloc_insere
                End Using

                'Mise à jour de cet ajout dans le fichier schema elec
                'stocker ici attribut à partir du tableau DataGridView_Departs
                Bloc_PROTECTION_Save_Attribut(db, DataGridView_Departs, Int_Row, DataGridView_Departs.Item("HANDLE_PROTECTION", Int_Row).Value)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Replaces a busbar block using values from the form instead of a grid row. Str_Handle_FOLIO
    ''' anchors the fallback point, Type_de_modif chooses between the Amont and the Aval position,
    ''' and the left, name and right texts are saved into the new block.
    ''' </summary>
    Public Sub Bloc_JDB_Modification(ByVal db As Database, ByVal Str_Type_JDB As String, ByVal Str_Symbole_JDB As String, ByVal Str_Handle_JDB As String, ByVal Str_Handle_FOLIO As String, ByVal Type_de_modif As Type_modif_JDB, ByVal Str_Repere_Gauche As String, ByVal Str_Nom_JDB As String, ByVal Str_Repere_Droit As String)
        'Cette modification s'applique tres certainement au bloc JDB
        'ajout du bloc
        Dim Point_3d_insertion As New Point3d(0, 0, 0)
        'on recupere le point d'insertion du bloc à créer, puis on le supprime puis on le place
        Using MyClass_Insertion_Modification As New Class_Insertion_Modification_Schema
            ' The old busbar is deleted first, and its position is captured into
            ' Point_3d_insertion.
            MyClass_Insertion_Modification.Suppresion_Schema_Elec_Bloc(db, Str_Handle_JDB, Point_3d_insertion) 'renvoi le point3d du bloc à supprimer
        End Using

        ' For busbars, the fallback point is computed from the folio block's handle, not from a
        ' departure, since a busbar belongs to a folio.
        If Point_3d_insertion.Coordinate(0) = 0 Then
            If Type_de_modif = Type_modif_JDB.Amont Then
                'déplacement par rapport au bloc du dessous 
                Using MyClass_Schema As New Class_BD_Schema
                    Point_3d_insertion = MyClass_Schema.Point_3D_Insertion_JDB_Amont(db, Str_Handle_FOLIO)
                End Using
            End If
            If Type_de_modif = Type_modif_JDB.Aval Then
                'déplacement par rapport 
                Using MyClass_Schema As New Class_BD_Schema
                    Point_3d_insertion = MyClass_Schema.Point_3D_Insertion_JDB_AVAL(db, Str_Handle_FOLIO)
                End Using
            End If
        End If

        'on insere le bloc que l'on vient de supprimer, avec les nouvelles valeurs
        Using MyClass_Schema As New Class_BD_Schema
            ' Symbol first, type second; a pair that maps to no block gives an empty name.
            Dim Str_bloc_a_inserer = MyClass_Schema.Str_Nom_bloc_JDB(Str_Symbole_JDB, Str_Type_JDB)
            ' With an empty name nothing is inserted and no attributes are saved.
            If Str_bloc_a_inserer <> "" Then
                Dim Str_handle_bloc_insere As String = ""
                Using MyClass_Insertion_Modification As New Class_Insertion_Modification_Schema
                    ' The save runs with the handle returned by this insertion, in the order left,
                    ' name, right that Bloc_JDB_Save_Attribut expects, not the reader's order.
                    MyClass_Insertion_Modification.Insertion_Bloc_Model_Space(db, Str_bloc_a_inserer, Point_3d_insertion, Str_handle_bloc_insere)
                    'Mise à jour de cet ajout dans le fichier schema elec (ajouter ici les attributs)
                    Bloc_JDB_Save_Attribut(db, Str_Repere_Gauche, Str_Nom_JDB, Str_Repere_Droit, Str_handle_bloc_insere)
                End Using

            End If
        End Using
    End Sub
    ''' <summary>
    ''' Replaces an element placed after a busbar protection, using values from the form. The
    ''' fallback point comes from the folio handle for the Amont or Aval side, the block is chosen
    ''' from the element name and busbar type, and Str_Repere_Element is saved into the new block.
    ''' </summary>
    Public Sub Bloc_JDB_Element_Apres_Protection_Modification(ByVal db As Database, ByVal Str_Type_JDB As String, ByVal Str_Element_apres_portection_JDB As String, ByVal Str_Handle_Element_Apres_Prot As String, ByVal Str_Handle_FOLIO As String, ByVal Type_de_modif As Type_modif_JDB, ByVal Str_Repere_Element As String)
        'Cette modification s'applique tres certainement au bloc d'élement sur JDB apres protection 
        'ajout du bloc
        Dim Point_3d_insertion As New Point3d(0, 0, 0)
        'on recupere le point d'insertion du bloc à créer, puis on le supprime puis on le place
        Using MyClass_Insertion_Modification As New Class_Insertion_Modification_Schema
            MyClass_Insertion_Modification.Suppresion_Schema_Elec_Bloc(db, Str_Handle_Element_Apres_Prot, Point_3d_insertion) 'renvoi le point3d du bloc à supprimer
        End Using

        ' Same X-equals-0 rule; the fallback positions are those of an element after the Amont or
        ' the Aval busbar protection of the folio.
        If Point_3d_insertion.Coordinate(0) = 0 Then
            If Type_de_modif = Type_modif_JDB.Amont Then
                'déplacement par rapport au bloc du dessous 
                Using MyClass_Schema As New Class_BD_Schema
                    Point_3d_insertion = MyClass_Schema.Point_3D_Insertion_Element_JDB_apres_protection_JDB_Amont(db, Str_Handle_FOLIO)
                End Using
            End If
            If Type_de_modif = Type_modif_JDB.Aval Then
                'déplacement par rapport 
                Using MyClass_Schema As New Class_BD_Schema
                    Point_3d_insertion = MyClass_Schema.Point_3D_Insertion_Element_JDB_apres_protection_JDB_Aval(db, Str_Handle_FOLIO)
                End Using
            End If
        End If

        'on insere le bloc que l'on vient de supprimer, avec les nouvelles valeurs
        Using MyClass_Schema As New Class_BD_Schema
            ' The element name comes first and the busbar type second, so the same element can map
            ' to different blocks for different busbar types.
            Dim Str_bloc_a_inserer = MyClass_Schema.Str_Nom_bloc_JDB_Element_Apres_protection_JDB(Str_Element_apres_portection_JDB, Str_Type_JDB)
            ' An empty name means nothing is inserted and no REPERE is saved.
            If Str_bloc_a_inserer <> "" Then
                Dim Str_handle_bloc_insere As String = ""
                Using MyClass_Insertion_Modification As New Class_Insertion_Modification_Schema
                    ' The REPERE is saved with the handle just returned, so it goes into the new
                    ' block rather than the deleted one.
                    MyClass_Insertion_Modification.Insertion_Bloc_Model_Space(db, Str_bloc_a_inserer, Point_3d_insertion, Str_handle_bloc_insere)
                    'Mise à jour de cet ajout dans le fichier schema elec (ajouter ici les attributs)
                    Bloc_JDB_Element_Apres_Protection_JDB_Save_Attribut(db, Str_Repere_Element, Str_handle_bloc_insere)
                End Using
            End If
        End Using
    End Sub

End Class
