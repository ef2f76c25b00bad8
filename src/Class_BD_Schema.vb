' Supplies the block names, attribute tags and insertion points used to lay out an electrical
' schematic in a Teigha drawing database, and converts between the choices shown in the user
' interface and block names. Each block name is built as a prefix, then the upper-cased choice
' with spaces turned to underscores, then a digit for the phase type. The Bool_test_* and
' Str_Retourne_* functions read these names back by list lookup, by substring search or by
' dropping that digit. Insertion points add fixed column and row offsets to an X coordinate read
' through Class_Outils_Schema, which is created and disposed inside each call. The departure block
' and attribute names depend on the parameter form's radio button at the moment of each call, so
' they follow any change the user makes between calls.
Imports Teigha.DatabaseServices
Imports Teigha.Geometry

Public Class Class_BD_Schema
    Implements IDisposable
    ''' <summary>
    ''' Width of one folio in drawing units. A new folio is placed this width plus
    ''' int_decallage_folios to the right of the last one, for example X + 2970 + 400 = X + 3370.
    ''' </summary>
    Private int_Largeur_folios As Integer = 2970
    Private int_decallage_folios As Integer = 400
    ''' <summary>
    ''' Returned by Int_Nombre_départ_par_folio. With columns of 297, departures numbered 1 to 9
    ''' would sit at offsets 297 to 2673 from the folio X, so the ninth column would end at 2970,
    ''' the folio width.
    ''' </summary>
    Private int_nombre_de_départ As Integer = 9
    ''' <summary>
    ''' Y shared by the departure blocks and the departure legend.
    ''' </summary>
    Private int_hauteur_insertion_départ As Integer = 265
    ''' <summary>
    ''' Column width for one departure. Point methods add half of it, 297 / 2 = 148.5 (the /
    ''' operator gives a Double), to centre an element in the column of the departure block whose X
    ''' they read.
    ''' </summary>
    Private int_largeur_repere_départ As Integer = 297

    ''' <summary>
    ''' Row heights (Y) at which each element type is inserted within a departure column; every
    ''' point method uses Z = 0.
    ''' </summary>
    Private int_hauteur_insertion_protection As Integer = 1330
    Private int_hauteur_insertion_AMONT_RACCORDEMENT As Integer = 1460
    Private int_hauteur_insertion_RACCORDEMENT As Integer = 900
    Private int_hauteur_insertion_APRES_PROTECTION As Integer = 1100
    Private int_hauteur_insertion_JDB_AVAL As Integer = 1700
    Private int_hauteur_insertion_JDB_AMONT As Integer = 2100
    ''' <summary>
    ''' Kept as a Double because this row height is not a whole number; it is the Y of
    ''' Point_3D_Insertion_Element_JDB_apres_protection_JDB_Amont.
    ''' </summary>
    Private double_hauteur_insertion_Element_JDB_AMONT As Double = 2027.7999 '2030 au départ
    ''' <summary>
    ''' Also exported through Int_export_hauteur_insertion_Protection_JDB so callers can reuse the
    ''' same row.
    ''' </summary>
    Private int_hauteur_insertion_Protection_JDB As Integer = 1750 '2000 au départ
    ''' <summary>
    ''' No point method in this class reads it; it is exposed through
    ''' Int_export_hauteur_insertion_Raccordement_Depart_sur_JDB.
    ''' </summary>
    Private int_hauteur_insertion_raccordement_depart_sur_jdb As Integer = 1600
    ''' <summary>
    ''' Y of the upstream connection on a busbar, used together with a column shifted one width to
    ''' the right.
    ''' </summary>
    Private int_hauteur_insertion_AMONT_RACCORDEMENT_JDB As Integer = 1885

    ' Flag: Has Dispose already been called?
    Dim disposed As Boolean = False
    ' Instantiate a SafeHandle instance.
    Dim handle As System.Runtime.InteropServices.SafeHandle =
        New Microsoft.Win32.SafeHandles.SafeFileHandle(IntPtr.Zero, True)

    ' Public implementation of Dispose pattern callable by consumers.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Releases managed resources, then tells the garbage collector not to run finalization for
        ' this instance, since cleanup is already done.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ' Protected implementation of Dispose pattern.
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Makes a second Dispose call a no-op, so a Using block and an explicit call can both
        ' dispose the same instance.
        If disposed Then
            Return
        End If
        ' The handle is released only on the path called from Dispose(); disposed is set in both
        ' cases.
        If disposing Then
            handle.Dispose()
        End If

        disposed = True
    End Sub
    'PDG'
    Public Function Str_Bloc_PDG() As String
        ' Fixed block names for the cover page and the folio frame; they do not depend on the
        ' parameter form.
        Str_Bloc_PDG = "FDP_PDG"
    End Function
    'FOLIO'
    Public Function Str_Bloc_Folios() As String
        Str_Bloc_Folios = "FDP_FOLIO"
    End Function
    'départ'
    Public Function Str_Bloc_Départ() As String
        ' When the other-model radio button is checked, the block name is whatever the user typed
        ' in the text box, used as is; otherwise the default ELEM_DEPART is returned. The form is
        ' read again on each call.
        If Form_Schema_Elec.My_Form_Parametre.RadioButton_Autre_model.Checked = True Then
            Str_Bloc_Départ = Form_Schema_Elec.My_Form_Parametre.TextBox_My_Bloc_Cable.Text
        Else
            Str_Bloc_Départ = "ELEM_DEPART"
        End If
    End Function
    'SOMMAIRE 0'
    Public Function Str_Bloc_Sommaire_0() As String
        ' Summary, cable log and legend blocks use fixed names whatever the form settings.
        Str_Bloc_Sommaire_0 = "DRANERO_SOMMAIRE"
    End Function
    'SOMMAIRE 50'
    Public Function Str_Bloc_Sommaire_50() As String
        Str_Bloc_Sommaire_50 = "DRANERO_SOMMAIRE_50"
    End Function
    'CARNET_CABLES'
    Public Function Str_Bloc_Carnet_cables() As String
        Str_Bloc_Carnet_cables = "DRANERO_CARNET_CABLES"
    End Function
    'LEGENDE'
    Public Function Str_Bloc_Départ_Legende() As String
        Str_Bloc_Départ_Legende = "ELEM_DEPART_LEGENDE"
    End Function
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''''''''''''''''''''''''    ATTRIBUT BLOC départ   ''''''''''''''''''''''''''''''''''''''''
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function Str_Attributs_BLOC_DEPART_NOM_DEPART() As String
        ' Each departure attribute tag below follows the same rule: the matching text box of the
        ' parameter form when the other-model option is checked, else a default tag equal to the
        ' function's label, so tag lookups on a custom block use the typed names.
        If Form_Schema_Elec.My_Form_Parametre.RadioButton_Autre_model.Checked = True Then
            Str_Attributs_BLOC_DEPART_NOM_DEPART = Form_Schema_Elec.My_Form_Parametre.TextBox_My_Att_Repere.Text
        Else
            Str_Attributs_BLOC_DEPART_NOM_DEPART = "NOM_DEPART"
        End If
    End Function
    Public Function Str_Attributs_BLOC_DEPART_DESCRIPTION1() As String
        If Form_Schema_Elec.My_Form_Parametre.RadioButton_Autre_model.Checked = True Then
            Str_Attributs_BLOC_DEPART_DESCRIPTION1 = Form_Schema_Elec.My_Form_Parametre.TextBox_My_Att_Description_1.Text
        Else
            Str_Attributs_BLOC_DEPART_DESCRIPTION1 = "DESCRIPTION1"
        End If
    End Function
    Public Function Str_Attributs_BLOC_DEPART_DESCRIPTION2() As String
        If Form_Schema_Elec.My_Form_Parametre.RadioButton_Autre_model.Checked = True Then
            Str_Attributs_BLOC_DEPART_DESCRIPTION2 = Form_Schema_Elec.My_Form_Parametre.TextBox_My_Att_Description_2.Text
        Else
            Str_Attributs_BLOC_DEPART_DESCRIPTION2 = "DESCRIPTION2"
        End If
    End Function
    Public Function Str_Attributs_BLOC_DEPART_DESCRIPTION3() As String
        If Form_Schema_Elec.My_Form_Parametre.RadioButton_Autre_model.Checked = True Then
            Str_Attributs_BLOC_DEPART_DESCRIPTION3 = Form_Schema_Elec.My_Form_Parametre.TextBox_My_Att_Description_3.Text
        Else
            Str_Attributs_BLOC_DEPART_DESCRIPTION3 = "DESCRIPTION3"
        End If
    End Function
    Public Function Str_Attributs_BLOC_DEPART_REFERENCE1() As String
        If Form_Schema_Elec.My_Form_Parametre.RadioButton_Autre_model.Checked = True Then
            Str_Attributs_BLOC_DEPART_REFERENCE1 = Form_Schema_Elec.My_Form_Parametre.TextBox_My_Att_Reference_1.Text
        Else
            Str_Attributs_BLOC_DEPART_REFERENCE1 = "REFERENCE1"
        End If
    End Function
    Public Function Str_Attributs_BLOC_DEPART_REFERENCE2() As String
        If Form_Schema_Elec.My_Form_Parametre.RadioButton_Autre_model.Checked = True Then
            Str_Attributs_BLOC_DEPART_REFERENCE2 = Form_Schema_Elec.My_Form_Parametre.TextBox_My_Att_Reference_2.Text
        Else
            Str_Attributs_BLOC_DEPART_REFERENCE2 = "REFERENCE2"
        End If
    End Function
    Public Function Str_Attributs_BLOC_DEPART_REFERENCE3() As String
        If Form_Schema_Elec.My_Form_Parametre.RadioButton_Autre_model.Checked = True Then
            Str_Attributs_BLOC_DEPART_REFERENCE3 = Form_Schema_Elec.My_Form_Parametre.TextBox_My_Att_Reference_3.Text
        Else
            Str_Attributs_BLOC_DEPART_REFERENCE3 = "REFERENCE3"
        End If
    End Function
    Public Function Str_Attributs_BLOC_DEPART_TYPE_CABLE() As String
        If Form_Schema_Elec.My_Form_Parametre.RadioButton_Autre_model.Checked = True Then
            Str_Attributs_BLOC_DEPART_TYPE_CABLE = Form_Schema_Elec.My_Form_Parametre.TextBox_My_Att_Type_cable.Text
        Else
            Str_Attributs_BLOC_DEPART_TYPE_CABLE = "TYPE_CABLE"
        End If
    End Function
    Public Function Str_Attributs_BLOC_DEPART_CABLE() As String
        If Form_Schema_Elec.My_Form_Parametre.RadioButton_Autre_model.Checked = True Then
            Str_Attributs_BLOC_DEPART_CABLE = Form_Schema_Elec.My_Form_Parametre.TextBox_My_Att_Cable.Text
        Else
            Str_Attributs_BLOC_DEPART_CABLE = "CABLE"
        End If
    End Function
    Public Function Str_Attributs_BLOC_DEPART_LONGUEUR() As String
        If Form_Schema_Elec.My_Form_Parametre.RadioButton_Autre_model.Checked = True Then
            Str_Attributs_BLOC_DEPART_LONGUEUR = Form_Schema_Elec.My_Form_Parametre.TextBox_My_Att_Long.Text
        Else
            Str_Attributs_BLOC_DEPART_LONGUEUR = "LONGUEUR"
        End If
    End Function
    Public Function Str_Attributs_BLOC_DEPART_PUISSANCE() As String
        If Form_Schema_Elec.My_Form_Parametre.RadioButton_Autre_model.Checked = True Then
            Str_Attributs_BLOC_DEPART_PUISSANCE = Form_Schema_Elec.My_Form_Parametre.TextBox_My_Att_Puiss.Text
        Else
            Str_Attributs_BLOC_DEPART_PUISSANCE = "PUISSANCE"
        End If
    End Function
    Public Function Str_Attributs_BLOC_DEPART_TYPE_PROTECTION() As String
        If Form_Schema_Elec.My_Form_Parametre.RadioButton_Autre_model.Checked = True Then
            Str_Attributs_BLOC_DEPART_TYPE_PROTECTION = Form_Schema_Elec.My_Form_Parametre.TextBox_My_Att_Prot.Text
        Else
            Str_Attributs_BLOC_DEPART_TYPE_PROTECTION = "TYPE_PROTECTION"
        End If
    End Function
    Public Function Str_Attributs_BLOC_DEPART_CALIBRE() As String
        If Form_Schema_Elec.My_Form_Parametre.RadioButton_Autre_model.Checked = True Then
            Str_Attributs_BLOC_DEPART_CALIBRE = Form_Schema_Elec.My_Form_Parametre.TextBox_My_Att_Calibre.Text
        Else
            Str_Attributs_BLOC_DEPART_CALIBRE = "CALIBRE"
        End If
    End Function
    Public Function Str_Attributs_BLOC_DEPART_COMMENTAIRE1() As String
        If Form_Schema_Elec.My_Form_Parametre.RadioButton_Autre_model.Checked = True Then
            Str_Attributs_BLOC_DEPART_COMMENTAIRE1 = Form_Schema_Elec.My_Form_Parametre.TextBox_My_Att_Commentaire_1.Text
        Else
            Str_Attributs_BLOC_DEPART_COMMENTAIRE1 = "COMMENTAIRE1"
        End If
    End Function
    Public Function Str_Attributs_BLOC_DEPART_COMMENTAIRE2() As String
        If Form_Schema_Elec.My_Form_Parametre.RadioButton_Autre_model.Checked = True Then
            Str_Attributs_BLOC_DEPART_COMMENTAIRE2 = Form_Schema_Elec.My_Form_Parametre.TextBox_My_Att_Commentaire_2.Text
        Else
            Str_Attributs_BLOC_DEPART_COMMENTAIRE2 = "COMMENTAIRE2"
        End If
    End Function
    Public Function Str_Attributs_BLOC_DEPART_COMMENTAIRE3() As String
        If Form_Schema_Elec.My_Form_Parametre.RadioButton_Autre_model.Checked = True Then
            Str_Attributs_BLOC_DEPART_COMMENTAIRE3 = Form_Schema_Elec.My_Form_Parametre.TextBox_My_Att_Commentaire_3.Text
        Else
            Str_Attributs_BLOC_DEPART_COMMENTAIRE3 = "COMMENTAIRE3"
        End If
    End Function
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''''''''''''''''''''    ATTRIBUT BLOC   protection   '''''''''''''''''''''''''''''''''''''''''
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function Str_Attributs_BLOC_PROTECTION_REPERE() As String
        ' Tags for protection, connection and busbar blocks are fixed and ignore the other-model
        ' option, unlike the departure tags above. Connection blocks are read through the tag
        ' NUMERO.
        Str_Attributs_BLOC_PROTECTION_REPERE = "REPERE"
    End Function
    Public Function Str_Attributs_BLOC_RACCORDEMENT() As String
        Str_Attributs_BLOC_RACCORDEMENT = "NUMERO"
    End Function
    Public Function Str_Attributs_BLOC_PROTECTION_INTENSITE() As String
        Str_Attributs_BLOC_PROTECTION_INTENSITE = "INTENSITE"
    End Function
    Public Function Str_Attributs_BLOC_PROTECTION_DIFFERENTIEL() As String
        Str_Attributs_BLOC_PROTECTION_DIFFERENTIEL = "DIFFERENTIEL"
    End Function
    Public Function Str_Attributs_BLOC_PROTECTION_TYPE() As String
        Str_Attributs_BLOC_PROTECTION_TYPE = "TYPE"
    End Function
    ''' <summary>
    ''' Busbar blocks carry separate left, right and overall label tags.
    ''' </summary>
    Public Function Str_Attributs_BLOC_JDB_Nom_Gauche() As String
        Str_Attributs_BLOC_JDB_Nom_Gauche = "REPERE-GAUCHE"
    End Function
    Public Function Str_Attributs_BLOC_JDB_Nom_Droit() As String
        Str_Attributs_BLOC_JDB_Nom_Droit = "REPERE-DROIT"
    End Function
    Public Function Str_Attributs_BLOC_JDB_Nom() As String
        Str_Attributs_BLOC_JDB_Nom = "REPERE-JDB"
    End Function
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''''''''''''''''''''    POINT 3D DE L'INSERTION '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function Point_3D_Insertion_RACCORDEMENT(ByVal db As Teigha.DatabaseServices.Database, ByVal Str_handle_bloc_depart As String) As Point3d
        ' X comes from Position_X_Bloc_Handle for the departure block named by the handle string;
        ' the helper is created and disposed for this single lookup.
        Dim X As Double
        Using classe_outils As New Class_Outils_Schema
            X = classe_outils.Position_X_Bloc_Handle(db, Str_handle_bloc_depart)
        End Using
        ' Centres the connection in the departure column: with the departure at X = 1000, the
        ' point is (1148.5, 900, 0).
        Return New Point3d(X + int_largeur_repere_départ / 2, int_hauteur_insertion_RACCORDEMENT, 0)
    End Function
    Public Function Point_3D_Insertion_APRES_PROTECTION(ByVal db As Teigha.DatabaseServices.Database, ByVal Str_handle_bloc_depart As String) As Point3d
        Dim X As Double
        Using classe_outils As New Class_Outils_Schema
            X = classe_outils.Position_X_Bloc_Handle(db, Str_handle_bloc_depart)
        End Using
        ' Same column centre as the connection, one row higher at Y = 1100.
        Return New Point3d(X + int_largeur_repere_départ / 2, int_hauteur_insertion_APRES_PROTECTION, 0)
    End Function
    Public Function Point_3D_Insertion_Element_JDB_apres_protection_JDB_Amont(ByVal db As Teigha.DatabaseServices.Database, ByVal Str_handle_bloc_depart As String) As Point3d
        Dim X As Double
        Using classe_outils As New Class_Outils_Schema
            X = classe_outils.Position_X_Bloc_Handle(db, Str_handle_bloc_depart)
        End Using
        ' Uses the non-integer row 2027.7999, just below the upstream busbar row of 2100.
        Return New Point3d(X + int_largeur_repere_départ / 2, double_hauteur_insertion_Element_JDB_AMONT, 0)
    End Function
    Public Function Point_3D_Insertion_Element_JDB_apres_protection_JDB_Aval(ByVal db As Teigha.DatabaseServices.Database, ByVal Str_handle_bloc_depart As String) As Point3d
        Dim X As Double
        Using classe_outils As New Class_Outils_Schema
            X = classe_outils.Position_X_Bloc_Handle(db, Str_handle_bloc_depart)
        End Using
        ' Shares Y = 1700 with Point_3D_Insertion_JDB_AVAL, so both return the same point for the
        ' same handle.
        Return New Point3d(X + int_largeur_repere_départ / 2, int_hauteur_insertion_JDB_AVAL, 0)
    End Function
    Public Function Point_3D_Insertion_JDB_Amont(ByVal db As Teigha.DatabaseServices.Database, ByVal Str_handle_bloc_depart As String) As Point3d
        Dim X As Double
        Using classe_outils As New Class_Outils_Schema
            X = classe_outils.Position_X_Bloc_Handle(db, Str_handle_bloc_depart)
        End Using
        ' Upstream busbar row at Y = 2100, centred in the departure's column.
        Return New Point3d(X + int_largeur_repere_départ / 2, int_hauteur_insertion_JDB_AMONT, 0)
    End Function
    Public Function Point_3D_Insertion_JDB_AVAL(ByVal db As Teigha.DatabaseServices.Database, ByVal Str_handle_bloc_depart As String) As Point3d
        Dim X As Double
        Using classe_outils As New Class_Outils_Schema
            X = classe_outils.Position_X_Bloc_Handle(db, Str_handle_bloc_depart)
        End Using
        ' Downstream busbar row at Y = 1700.
        Return New Point3d(X + int_largeur_repere_départ / 2, int_hauteur_insertion_JDB_AVAL, 0)
    End Function
    'raccordement'
    Public Function Point_3D_Insertion_Raccordement_AMONT_DEPART(ByVal db As Teigha.DatabaseServices.Database, ByVal Str_handle_bloc_depart As String) As Point3d
        Dim X As Double
        Using classe_outils As New Class_Outils_Schema
            X = classe_outils.Position_X_Bloc_Handle(db, Str_handle_bloc_depart)
        End Using
        ' Upstream connection of a departure at Y = 1460, above the protection row of 1330.
        Return New Point3d(X + int_largeur_repere_départ / 2, int_hauteur_insertion_AMONT_RACCORDEMENT, 0)
    End Function
    Public Function Point_3D_Insertion_Raccordement_AMONT_JDB(ByVal db As Teigha.DatabaseServices.Database, ByVal Str_handle_bloc_depart As String) As Point3d
        Dim X As Double
        Using classe_outils As New Class_Outils_Schema
            X = classe_outils.Position_X_Bloc_Handle(db, Str_handle_bloc_depart)
        End Using

        ' Shifted one full column right of the departure: with X = 1000 the point is (1000 + 297 +
        ' 148.5, 1885, 0) = (1445.5, 1885, 0), the centre of the next column.
        Return New Point3d(X + int_largeur_repere_départ + int_largeur_repere_départ / 2, int_hauteur_insertion_AMONT_RACCORDEMENT_JDB, 0)
    End Function
    'PROTECTION'
    Public Function Point_3D_Insertion_Protection_Depart(ByVal db As Teigha.DatabaseServices.Database, ByVal Str_handle_bloc_depart As String) As Point3d
        Dim X As Double
        Using classe_outils As New Class_Outils_Schema
            X = classe_outils.Position_X_Bloc_Handle(db, Str_handle_bloc_depart)
        End Using
        ' Protection of a departure at Y = 1330, a row between the connection (900) and its
        ' upstream connection (1460).
        Return New Point3d(X + int_largeur_repere_départ / 2, int_hauteur_insertion_protection, 0)
    End Function
    Public Function Point_3D_Insertion_Protection_JDB(ByVal db As Teigha.DatabaseServices.Database, ByVal Str_handle_bloc_depart As String) As Point3d
        Dim X As Double
        Using classe_outils As New Class_Outils_Schema
            X = classe_outils.Position_X_Bloc_Handle(db, Str_handle_bloc_depart)
        End Using
        ' Uses the same one-column shift as the upstream busbar connection (X + 445.5) at height
        ' 1750. X is read from the départ block whose handle is passed in.
        Return New Point3d(X + int_largeur_repere_départ + int_largeur_repere_départ / 2, int_hauteur_insertion_Protection_JDB, 0)
    End Function
    'folio'
    Public Function Point_3D_Insertion_Nouveau_Folio(ByVal db As Teigha.DatabaseServices.Database) As Point3d
        Dim X As Double
        Using classe_outils As New Class_Outils_Schema
            ' X is taken from Position_X_Bloc_last_presentation for the whole database, not from a
            ' given block.
            X = classe_outils.Position_X_Bloc_last_presentation(db)
        End Using
        ' A result of -1 places the folio at the origin; otherwise it starts 3370 to the right, so
        ' X = 3370 gives 6740.
        If X = -1 Then
            Return New Point3d(0, 0, 0)
        Else
            Return New Point3d(X + int_Largeur_folios + int_decallage_folios, 0, 0)
        End If

    End Function
    'départ'
    Public Function Point_3D_Insertion_Départ(ByVal db As Teigha.DatabaseServices.Database, ByVal Int_numero_depart As Integer) As Point3d
        Dim X As Double
        Using classe_outils As New Class_Outils_Schema
            X = classe_outils.Position_X_Bloc_last_presentation(db)
        End Using
        ' Departure number n goes n columns right of that X on the row Y = 265: with X = 3370 and
        ' n = 3, the point is (3370 + 891, 265, 0) = (4261, 265, 0).
        Return New Point3d(X + int_largeur_repere_départ * Int_numero_depart, int_hauteur_insertion_départ, 0)
    End Function
    Public Function Point_3D_Insertion_Départ_Legende(ByVal db As Teigha.DatabaseServices.Database) As Point3d
        Dim X As Double
        Using classe_outils As New Class_Outils_Schema
            X = classe_outils.Position_X_Bloc_last_presentation(db)
        End Using
        ' The legend sits at that X itself, offset 0, on the departure row.
        Return New Point3d(X, int_hauteur_insertion_départ, 0)
    End Function
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''''''''''''''''''''    LES PROPRIETES '''''''''''''''''''''''''''''''''''''''''''''''''''
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    ''''''''''''''''''''''''''''''
    '''''''''''''''''''''''''''''
    ''NUMERIQUE Intéger''''’''''''
    '''''''''''''''''''''''''''''
    Public Function Int_Nombre_départ_par_folio() As Integer
        ' Getters that expose the layout constants so callers reuse the same values.
        Int_Nombre_départ_par_folio = int_nombre_de_départ
    End Function
    Public Function Int_export_hauteur_insertion_Raccordement_Depart_sur_JDB() As Double
        ' Returns Double although the field is an Integer; the widening conversion is implicit, as
        ' in the next getter.
        Int_export_hauteur_insertion_Raccordement_Depart_sur_JDB = int_hauteur_insertion_raccordement_depart_sur_jdb
    End Function
    Public Function Int_export_hauteur_insertion_JDB_AVAL() As Double
        Int_export_hauteur_insertion_JDB_AVAL = int_hauteur_insertion_JDB_AVAL
    End Function
    Public Function Int_export_Largeur_folios() As Integer
        Int_export_Largeur_folios = int_Largeur_folios
    End Function
    Public Function Int_export_hauteur_insertion_Protection_JDB() As Integer
        Int_export_hauteur_insertion_Protection_JDB = int_hauteur_insertion_Protection_JDB
    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''''''''''''''''''''    LES FONCTIONS '''''''''''''''''''''''''''''''''''''''''''''''''''
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''''''''''''''''''''''''''''''''''''''''''''''''''
    '''''''''''''''''''''''''''''''''''''''''RACCORDEMENT''''''''''''''''''''''''''
    ''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function Bool_test_bloc_RACCORDEMENT(ByVal Str_Nom_bloc As String) As Boolean
        ' The list is rebuilt as a DataTable on every call. It holds 40 connection names, each
        ' ending in a phase digit 0 to 4, the digits Str_Nom_bloc_RACCORDEMENT can append.
        Dim table_comparaison As New Data.DataTable
        With table_comparaison
            .Columns.Add("Element")
            .Rows.Add("RAC_BORNES_0")
            .Rows.Add("RAC_BORNES_1")
            .Rows.Add("RAC_BORNES_2")
            .Rows.Add("RAC_BORNES_3")
            .Rows.Add("RAC_BORNES_4")
            .Rows.Add("RAC_BORNES_+_BAES_0")
            .Rows.Add("RAC_BORNES_+_BAES_1")
            .Rows.Add("RAC_BORNES_+_BAES_2")
            .Rows.Add("RAC_BORNES_+_BAES_3")
            .Rows.Add("RAC_BORNES_+_BAES_4")
            .Rows.Add("RAC_RENVOIS_0")
            .Rows.Add("RAC_RENVOIS_1")
            .Rows.Add("RAC_RENVOIS_2")
            .Rows.Add("RAC_RENVOIS_3")
            .Rows.Add("RAC_RENVOIS_4")
            .Rows.Add("RAC_AUCUN_0")
            .Rows.Add("RAC_AUCUN_1")
            .Rows.Add("RAC_AUCUN_2")
            .Rows.Add("RAC_AUCUN_3")
            .Rows.Add("RAC_AUCUN_4")
            .Rows.Add("RAC_BORNES_+_BAES_+_P._TENSION_0")
            .Rows.Add("RAC_BORNES_+_BAES_+_P._TENSION_1")
            .Rows.Add("RAC_BORNES_+_BAES_+_P._TENSION_2")
            .Rows.Add("RAC_BORNES_+_BAES_+_P._TENSION_3")
            .Rows.Add("RAC_BORNES_+_BAES_+_P._TENSION_4")
            .Rows.Add("RAC_BORNES_+_BAES_+_P._TENSION_TYPE_2_0")
            .Rows.Add("RAC_BORNES_+_BAES_+_P._TENSION_TYPE_2_1")
            .Rows.Add("RAC_BORNES_+_BAES_+_P._TENSION_TYPE_2_2")
            .Rows.Add("RAC_BORNES_+_BAES_+_P._TENSION_TYPE_2_3")
            .Rows.Add("RAC_BORNES_+_BAES_+_P._TENSION_TYPE_2_4")
            .Rows.Add("RAC_BORNES_TYPE_2_0")
            .Rows.Add("RAC_BORNES_TYPE_2_1")
            .Rows.Add("RAC_BORNES_TYPE_2_2")
            .Rows.Add("RAC_BORNES_TYPE_2_3")
            .Rows.Add("RAC_BORNES_TYPE_2_4")
            .Rows.Add("RAC_BORNES_+_BAES_TYPE_2_0")
            .Rows.Add("RAC_BORNES_+_BAES_TYPE_2_1")
            .Rows.Add("RAC_BORNES_+_BAES_TYPE_2_2")
            .Rows.Add("RAC_BORNES_+_BAES_TYPE_2_3")
            .Rows.Add("RAC_BORNES_+_BAES_TYPE_2_4")
        End With
        Dim I As Integer
        Dim Bool_retour As Boolean = False
        Dim Str_compare As String
        ' Stops at the first equal entry: "rac_bornes_2" returns True, while "RAC_BORNES_5" or
        ' "RAC_BORNES_2_X" returns False because equality is exact.
        For I = 0 To table_comparaison.Rows.Count - 1
            Str_compare = table_comparaison.Rows(I).Item("Element").ToString
            Str_compare = Str_compare.ToUpper
            ' Both sides are upper-cased, so the match ignores case; the input name must not be
            ' Nothing, since ToUpper is called on it.
            If Str_Nom_bloc.ToUpper = Str_compare Then
                Bool_retour = True
                Exit For
            End If
        Next
        Return Bool_retour
    End Function
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''''''''''''''''''''''''''''''''''''''''''ACCESSOIRE_protection''''''''''
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function Bool_test_bloc_Accessoire_Protection(ByVal Str_Nom_bloc As String) As Boolean
        ' Accessory stems carry no phase digit: matching below is by substring, so any name
        ' containing one of them, such as "ADD_CONTACT_NO_3", is accepted.
        Dim table_comparaison As New Data.DataTable
        With table_comparaison
            .Columns.Add("Element")
            .Rows.Add("ADD_Bobine_MX")
            .Rows.Add("ADD_Contact_NO")
            .Rows.Add("ADD_Contact_NF")
            .Rows.Add("ADD_Contact_SD")
        End With
        Dim I As Integer
        Dim Bool_retour As Boolean = False
        Dim Str_compare As String
        For I = 0 To table_comparaison.Rows.Count - 1
            Str_compare = table_comparaison.Rows(I).Item("Element").ToString
            Str_compare = Str_compare.ToUpper
            ' InStr returns 0 when the upper-cased name does not contain the entry and a 1-based
            ' position otherwise.
            If InStr(Str_Nom_bloc.ToUpper, Str_compare) <> 0 Then
                Bool_retour = True
                Exit For
            End If
        Next
        Return Bool_retour
    End Function
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''''''''''''''''''''''''''''''''''''''''''après disjoncteur'''''''''''''''
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function Bool_test_bloc_apres_disjoncteur(ByVal Str_Nom_bloc As String) As Boolean
        ' Stems of elements inserted after the protection, without phase digit; the test is a
        ' substring search on the upper-cased name, so "ELEM_1_PRISE_2" matches "ELEM_1_PRISE".
        Dim table_comparaison As New Data.DataTable
        With table_comparaison
            .Columns.Add("Element")
            .Rows.Add("Elem_Telerupteur")
            .Rows.Add("Elem_Horloge")
            .Rows.Add("Elem_Contacteur")
            .Rows.Add("Elem_Telecommande_BAES")
            .Rows.Add("Elem_Symbole_Horloge")
            .Rows.Add("Elem_Inter_crepusculaire")
            .Rows.Add("Elem_Cpi")
            .Rows.Add("Elem_Parafoudre")
            .Rows.Add("Elem_Raccord_sous_protection")
            .Rows.Add("Elem_1_Prise")
            .Rows.Add("Elem_2_Prises")
            .Rows.Add("Elem_3_Prises")
            .Rows.Add("Elem_Aucun")
            .Rows.Add("Elem_Renvoi")
            .Rows.Add("Elem_Voyant")
            .Rows.Add("Elem_Centrale_de_mesure")
            .Rows.Add("Elem_Transformateur")
            .Rows.Add("Elem_Alimentation")
            .Rows.Add("Elem_Compteur_Direct")
            .Rows.Add("Elem_Compteur_avec_renvois")
            .Rows.Add("ELEM_RACCORDEMENT_GAUCHE")
            .Rows.Add("ELEM_RACCORDEMENT_DROIT")
        End With
        Dim I As Integer
        Dim Bool_retour As Boolean = False
        Dim Str_compare As String
        For I = 0 To table_comparaison.Rows.Count - 1
            Str_compare = table_comparaison.Rows(I).Item("Element").ToString
            Str_compare = Str_compare.ToUpper
            ' The first entry found ends the loop; since only True or False is returned, the list
            ' order does not change the result.
            If InStr(Str_Nom_bloc.ToUpper, Str_compare) <> 0 Then
                Bool_retour = True
                Exit For
            End If
        Next
        Return Bool_retour
    End Function
    Public Function Bool_test_bloc_JDB(ByVal Str_Nom_bloc As String) As Boolean
        Dim Bool_JDB As Boolean = False
        Try
            ' Case-sensitive prefix test: "JDB_X_3" gives True, "jdb_x_3" gives False. Any
            ' exception raised during the test yields False.
            If Microsoft.VisualBasic.Left(Str_Nom_bloc, 4) = "JDB_" Then
                Bool_JDB = True
            End If
        Catch
            Bool_JDB = False
        End Try
        Return Bool_JDB
    End Function
    Public Function Bool_test_bloc_Element_sur_JDB(ByVal Str_Nom_bloc As String) As Boolean
        Dim Bool_retour As Boolean = False
        ' Case-sensitive substring search, so ELEMGEN_ anywhere in the name, not only at its
        ' start, gives True.
        If InStr(Str_Nom_bloc, "ELEMGEN_") <> 0 Then Bool_retour = True
        Return Bool_retour
    End Function
    Public Function Bool_test_bloc_RACCORDEMENT_AMONT(ByVal Str_Nom_bloc As String) As Boolean
        ' Upstream connection names, compared for exact case-insensitive equality as in the
        ' connection list. The Amont and Aval variants end in 0 to 4, the GENERAL variants end in
        ' 1 to 5, while Str_Nom_bloc_RAC_AMONT appends digits 0 to 4.
        Dim table_comparaison As New Data.DataTable
        With table_comparaison
            .Columns.Add("Element")
            .Rows.Add("RACAMONT_Sur_JDB_Aval_0")
            .Rows.Add("RACAMONT_Sur_JDB_Aval_1")
            .Rows.Add("RACAMONT_Sur_JDB_Aval_2")
            .Rows.Add("RACAMONT_Sur_JDB_Aval_3")
            .Rows.Add("RACAMONT_Sur_JDB_Aval_4")
            .Rows.Add("RACAMONT_Sur_JDB_Aval_-_Phase_2_0")
            .Rows.Add("RACAMONT_Sur_JDB_Aval_-_Phase_2_1")
            .Rows.Add("RACAMONT_Sur_JDB_Aval_-_Phase_2_2")
            .Rows.Add("RACAMONT_Sur_JDB_Aval_-_Phase_2_3")
            .Rows.Add("RACAMONT_Sur_JDB_Aval_-_Phase_2_4")
            .Rows.Add("RACAMONT_Sur_JDB_Aval_-_Phase_3_0")
            .Rows.Add("RACAMONT_Sur_JDB_Aval_-_Phase_3_1")
            .Rows.Add("RACAMONT_Sur_JDB_Aval_-_Phase_3_2")
            .Rows.Add("RACAMONT_Sur_JDB_Aval_-_Phase_3_3")
            .Rows.Add("RACAMONT_Sur_JDB_Aval_-_Phase_3_4")
            .Rows.Add("RACAMONT_Sur_JDB_Amont_0")
            .Rows.Add("RACAMONT_Sur_JDB_Amont_1")
            .Rows.Add("RACAMONT_Sur_JDB_Amont_2")
            .Rows.Add("RACAMONT_Sur_JDB_Amont_3")
            .Rows.Add("RACAMONT_Sur_JDB_Amont_4")
            .Rows.Add("RACAMONT_Sur_JDB_Amont_-_Phase_2_0")
            .Rows.Add("RACAMONT_Sur_JDB_Amont_-_Phase_2_1")
            .Rows.Add("RACAMONT_Sur_JDB_Amont_-_Phase_2_2")
            .Rows.Add("RACAMONT_Sur_JDB_Amont_-_Phase_2_3")
            .Rows.Add("RACAMONT_Sur_JDB_Amont_-_Phase_2_4")
            .Rows.Add("RACAMONT_Sur_JDB_Amont_-_Phase_3_0")
            .Rows.Add("RACAMONT_Sur_JDB_Amont_-_Phase_3_1")
            .Rows.Add("RACAMONT_Sur_JDB_Amont_-_Phase_3_2")
            .Rows.Add("RACAMONT_Sur_JDB_Amont_-_Phase_3_3")
            .Rows.Add("RACAMONT_Sur_JDB_Amont_-_Phase_3_4")
            .Rows.Add("RACAMONT_GENERAL_SUR_JDB_-_PHASE_2_1")
            .Rows.Add("RACAMONT_GENERAL_SUR_JDB_-_PHASE_2_2")
            .Rows.Add("RACAMONT_GENERAL_SUR_JDB_-_PHASE_2_3")
            .Rows.Add("RACAMONT_GENERAL_SUR_JDB_-_PHASE_2_4")
            .Rows.Add("RACAMONT_GENERAL_SUR_JDB_-_PHASE_2_5")
            .Rows.Add("RACAMONT_GENERAL_SUR_JDB_-_PHASE_3_1")
            .Rows.Add("RACAMONT_GENERAL_SUR_JDB_-_PHASE_3_2")
            .Rows.Add("RACAMONT_GENERAL_SUR_JDB_-_PHASE_3_3")
            .Rows.Add("RACAMONT_GENERAL_SUR_JDB_-_PHASE_3_4")
            .Rows.Add("RACAMONT_GENERAL_SUR_JDB_-_PHASE_3_5")
            .Rows.Add("RACAMONT_GENERAL_SUR_JDB_1")
            .Rows.Add("RACAMONT_GENERAL_SUR_JDB_2")
            .Rows.Add("RACAMONT_GENERAL_SUR_JDB_3")
            .Rows.Add("RACAMONT_GENERAL_SUR_JDB_4")
            .Rows.Add("RACAMONT_GENERAL_SUR_JDB_5")
        End With
        Dim I As Integer
        Dim Bool_retour As Boolean = False
        Dim Str_compare As String
        For I = 0 To table_comparaison.Rows.Count - 1
            Str_compare = table_comparaison.Rows(I).Item("Element").ToString
            Str_compare = Str_compare.ToUpper
            ' Mixed-case entries are upper-cased before comparison, so the casing in the list does
            ' not matter.
            If Str_Nom_bloc.ToUpper = Str_compare Then
                Bool_retour = True
                Exit For
            End If
        Next
        Return Bool_retour
    End Function
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''''''''''''''''''''''''''''''''protection'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function Bool_test_bloc_protection(ByVal Str_Nom_bloc As String) As Boolean
        Dim Bool_retour As Boolean = False
        ' Case-sensitive substring tests in the order DISJ_, INT_, SECT_, AUC_; any hit returns
        ' True. Names built by Str_Nom_bloc_Protection, such as "AP_SECT_5" or "AP_DISJ_3_DIFF",
        ' all pass.
        If InStr(Str_Nom_bloc, "DISJ_") <> 0 Then
            Bool_retour = True
        Else
            If InStr(Str_Nom_bloc, "INT_") <> 0 Then
                Bool_retour = True
            Else
                If InStr(Str_Nom_bloc, "SECT_") <> 0 Then
                    Bool_retour = True
                Else
                    If InStr(Str_Nom_bloc, "AUC_") <> 0 Then
                        Bool_retour = True
                    End If
                End If
            End If
        End If
        Return Bool_retour
    End Function
    ''''''''''''''''''''
    ''''''''''''''''''''''''''''''''''''''''''''''''''
    '''''''''''''''''''''''''''''''''''''''''RETOURNE '''''''''''''''''''''''''''
    ''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function Str_Retourne_type_protection_derniere_lettre(ByVal Str_Nom_bloc As String) As String
        Dim Str_retour As String = ""
        Dim Str_chaine As String
        ' Reads the phase type from the last character: "AP_INT_2" gives "Mono". A name ending in
        ' another character, such as "AP_DISJ_3_DIFF" with its final "F", gives "".
        Str_chaine = Microsoft.VisualBasic.Right(Str_Nom_bloc, 1)
        ' Each digit maps to the label the Str_Nom_bloc_* builders accept; 5 stands for Tri
        ' TNC-TNS, following Str_Nom_bloc_Protection.
        If Str_chaine = "0" Then Str_retour = "Unifilaire" : GoTo Fin_de_fonction
        If Str_chaine = "1" Then Str_retour = "Uni+Neutre" : GoTo Fin_de_fonction
        If Str_chaine = "2" Then Str_retour = "Mono" : GoTo Fin_de_fonction
        If Str_chaine = "3" Then Str_retour = "Tri" : GoTo Fin_de_fonction
        If Str_chaine = "5" Then Str_retour = "Tri TNC-TNS" : GoTo Fin_de_fonction
        If Str_chaine = "4" Then Str_retour = "Tétra" : GoTo Fin_de_fonction
Fin_de_fonction:
        Return Str_retour
    End Function
    Public Function Str_Retourne_type_protection(ByVal Str_Nom_bloc As String) As String
        Dim Str_retour As String = ""
        Dim Str_chaine_originale As String = Str_Nom_bloc
        ' Removing the known protection prefixes leaves the phase digit first, which also works
        ' for differential names: "AP_DISJ_3_DIFF" becomes "3_DIFF" and gives "Tri". Replace is
        ' case-sensitive by default, so a lower-case prefix stays in place.
        Str_chaine_originale = Microsoft.VisualBasic.Replace(Str_chaine_originale, "AP_DISJ_", "")
        Str_chaine_originale = Microsoft.VisualBasic.Replace(Str_chaine_originale, "AP_INT_", "")
        Str_chaine_originale = Microsoft.VisualBasic.Replace(Str_chaine_originale, "AP_SECT_", "")
        Str_chaine_originale = Microsoft.VisualBasic.Replace(Str_chaine_originale, "AP_AUC_", "")
        ' A name whose first remaining character is not 0 to 5 gives "", as happens when none of
        ' the four prefixes was present and the name starts with a letter.
        Dim Str_chaine As String = Microsoft.VisualBasic.Left(Str_chaine_originale, 1)
        If Str_chaine = "0" Then Str_retour = "Unifilaire" : GoTo Fin_de_fonction
        If Str_chaine = "1" Then Str_retour = "Uni+Neutre" : GoTo Fin_de_fonction
        If Str_chaine = "2" Then Str_retour = "Mono" : GoTo Fin_de_fonction
        If Str_chaine = "3" Then Str_retour = "Tri" : GoTo Fin_de_fonction
        If Str_chaine = "5" Then Str_retour = "Tri TNC-TNS" : GoTo Fin_de_fonction
        If Str_chaine = "4" Then Str_retour = "Tétra" : GoTo Fin_de_fonction
Fin_de_fonction:
        Return Str_retour
    End Function
    Public Function Str_Retourne_type_JDB(ByVal Str_Nom_bloc As String) As String
        Dim Str_retour As String = ""
        Dim Str_chaine As String
        ' Busbar names end in a single phase digit; unlike the protection readers there is no 5,
        ' so a name ending in 5 gives "".
        Str_chaine = Microsoft.VisualBasic.Right(Str_Nom_bloc, 1)
        If Str_chaine = "0" Then Str_retour = "Unifilaire" : GoTo Fin_de_fonction
        If Str_chaine = "1" Then Str_retour = "Uni+Neutre" : GoTo Fin_de_fonction
        If Str_chaine = "2" Then Str_retour = "Mono" : GoTo Fin_de_fonction
        If Str_chaine = "3" Then Str_retour = "Tri" : GoTo Fin_de_fonction
        If Str_chaine = "4" Then Str_retour = "Tétra" : GoTo Fin_de_fonction
Fin_de_fonction:
        Return Str_retour
    End Function
    Public Function Str_Retourne_Symbole_ELEMENT_SUR_JDB(ByVal Str_Nom_bloc As String, ByRef Combobox_liste_Symbole As Windows.Forms.ComboBox) As String
        Dim I As Integer
        Dim Str_retour As String = ""
        ' Walks the combo box items in order and returns the first non-empty item whose formatted
        ' name occurs in the block name, as the item's original text rather than its formatted
        ' form; no match returns "".
        For I = 0 To Combobox_liste_Symbole.Items.Count - 1
            If Not Combobox_liste_Symbole.Items(I) = "" Then
                Dim Str_comparaison As String
                ' Formatting builds "ELEMGEN_" plus the upper-cased item with spaces as
                ' underscores, the same prefix Str_Nom_bloc_JDB_Element_Apres_protection_JDB
                ' writes, so item "Voyant" gives "ELEMGEN_VOYANT", found in "ELEMGEN_VOYANT_2".
                Str_comparaison = Str_Mise_en_forme_Symbole_ELEMENT_SUR_JDB(Combobox_liste_Symbole.Items(I))
                ' Because this is a substring test, an item whose formatted name is the start of
                ' another item's can also match that other block; the item listed first wins.
                If InStr(Str_Nom_bloc.ToUpper, Str_comparaison) <> 0 Then
                    Str_retour = Combobox_liste_Symbole.Items(I)
                    Exit For
                End If
            End If
        Next
        Return Str_retour
    End Function
    Public Function Str_Retourne_Symbole_JDB(ByVal Str_Nom_bloc As String, ByRef Combobox_liste_Symbole As Windows.Forms.ComboBox) As String
        Dim I As Integer
        Dim Str_retour As String = ""
        For I = 0 To Combobox_liste_Symbole.Items.Count - 1
            ' Empty items are skipped, so a blank entry in the list never matches.
            If Not Combobox_liste_Symbole.Items(I) = "" Then
                Dim Str_comparaison As String
                Str_comparaison = Str_Mise_en_forme_Symbole_JDB(Combobox_liste_Symbole.Items(I))
                ' Drops the last two characters, the underscore and phase digit, then requires
                ' exact equality: "JDB_SYMBOLE_A_3" becomes "JDB_SYMBOLE_A", matched by item
                ' "Symbole A". A name shorter than two characters makes Mid raise an
                ' ArgumentException.
                Dim Str_chaine_debut_comparaison As String = Microsoft.VisualBasic.Mid(Str_Nom_bloc.ToUpper(), 1, Str_Nom_bloc.Length - 2)
                If Str_chaine_debut_comparaison = Str_comparaison Then
                    Str_retour = Combobox_liste_Symbole.Items(I)
                    Exit For
                End If
            End If
        Next
        Return Str_retour
    End Function
    Public Function Str_Retourne_protection(ByVal Str_Nom_bloc As String) As String
        Dim Str_retour As String = ""
        ' Case-sensitive substring tests where the first hit wins, so the order DISJ, INT, SEC,
        ' AUC decides. "SEC" also matches the SECT code written by Str_Nom_bloc_Protection; no hit
        ' returns "".
        If InStr(Str_Nom_bloc, "DISJ") <> 0 Then Str_retour = "Disjoncteur" : GoTo Fin_de_fonction
        If InStr(Str_Nom_bloc, "INT") <> 0 Then Str_retour = "Interrupteur" : GoTo Fin_de_fonction
        If InStr(Str_Nom_bloc, "SEC") <> 0 Then Str_retour = "Sectionneur" : GoTo Fin_de_fonction
        If InStr(Str_Nom_bloc, "AUC") <> 0 Then Str_retour = "Aucune" : GoTo Fin_de_fonction
Fin_de_fonction:
        Return Str_retour
    End Function
    Public Function Str_Mise_en_forme_element_RACCORDEMENT(ByVal Str_Element As String) As String
        ' Each Str_Mise_en_forme_* function returns its prefix plus the upper-cased text with
        ' every space replaced by an underscore: "Bornes + BAES" gives "RAC_BORNES_+_BAES".
        ' Builders and readers share them, so both sides always agree on the format.
        Dim Str_retour As String = "RAC_" & Str_Element.ToUpper
        Str_retour = Replace(Str_retour, " ", "_")
        Return Str_retour
    End Function
    Public Function Str_Mise_en_forme_element_apres_protection(ByVal Str_Element As String) As String
        ' "1 Prise" gives "ELEM_1_PRISE", a stem listed in Bool_test_bloc_apres_disjoncteur.
        Dim Str_retour As String = "ELEM_" & Str_Element.ToUpper
        Str_retour = Replace(Str_retour, " ", "_")
        Return Str_retour
    End Function
    Public Function Str_Mise_en_forme_element_ACCESSOIRE_protection(ByVal Str_Element As String) As String
        ' "Contact NO" gives "ADD_CONTACT_NO", a stem listed in
        ' Bool_test_bloc_Accessoire_Protection.
        Dim Str_retour As String = "ADD_" & Str_Element.ToUpper
        Str_retour = Replace(Str_retour, " ", "_")
        Return Str_retour
    End Function
    Public Function Str_Mise_en_forme_element_RAC_AMONT(ByVal Str_Element As String) As String
        ' "Sur JDB Aval - Phase 2" gives "RACAMONT_SUR_JDB_AVAL_-_PHASE_2"; the spaced hyphen
        ' becomes "_-_", as in the upstream connection list.
        Dim Str_retour As String = "RACAMONT_" & Str_Element.ToUpper
        Str_retour = Replace(Str_retour, " ", "_")
        Return Str_retour
    End Function
    Public Function Str_Mise_en_forme_Symbole_ELEMENT_SUR_JDB(ByVal Str_Element As String) As String
        Dim Str_retour As String = "ELEMGEN_" & Str_Element.ToUpper
        Str_retour = Replace(Str_retour, " ", "_")
        Return Str_retour
    End Function
    Public Function Str_Mise_en_forme_Symbole_JDB(ByVal Str_Element As String) As String
        ' Busbar names start with "JDB_", the prefix Bool_test_bloc_JDB checks.
        Dim Str_retour As String = "JDB_" & Str_Element.ToUpper
        Str_retour = Replace(Str_retour, " ", "_")
        Return Str_retour
    End Function
    Public Function Str_Retourne_APRES_protection(ByVal Str_Nom_bloc As String, ByRef DataGridView_Departs As Windows.Forms.DataGridView) As String
        Dim Str_retour As String = ""
        ' Requires a DataGridView column named APRES_PROT that is a combo box column; its item
        ' list supplies the candidate values.
        Dim Combo_Apres_prot As Windows.Forms.DataGridViewComboBoxColumn = DataGridView_Departs.Columns("APRES_PROT")
        Dim I As Integer
        For I = 0 To Combo_Apres_prot.Items.Count - 1
            If Not Combo_Apres_prot.Items.Item(I) = "" Then
                Dim Str_comparaison As String
                Str_comparaison = Str_Mise_en_forme_element_apres_protection(Combo_Apres_prot.Items.Item(I))
                ' Substring test on the upper-cased block name: "ELEM_CONTACTEUR_3" returns item
                ' "Contacteur". The first matching non-empty item in list order is returned, else
                ' "".
                If InStr(Str_Nom_bloc.ToUpper, Str_comparaison) <> 0 Then
                    Str_retour = Combo_Apres_prot.Items.Item(I)
                    Exit For
                End If
            End If
        Next
        Return Str_retour
    End Function
    Public Function Str_Retourne_ACCESSOIRE_PROTECTION(ByVal Str_Nom_bloc As String, ByRef DataGridView_Departs As Windows.Forms.DataGridView) As String
        Dim Str_retour As String = ""
        ' Same lookup against the ACCESSOIRE_PROTECTION column with the ADD_ prefix:
        ' "ADD_BOBINE_MX_2" returns item "Bobine MX".
        Dim Combo_Accessoire_prot As Windows.Forms.DataGridViewComboBoxColumn = DataGridView_Departs.Columns("ACCESSOIRE_PROTECTION")
        Dim I As Integer
        For I = 0 To Combo_Accessoire_prot.Items.Count - 1
            If Not Combo_Accessoire_prot.Items.Item(I) = "" Then
                Dim Str_comparaison As String
                Str_comparaison = Str_Mise_en_forme_element_ACCESSOIRE_protection(Combo_Accessoire_prot.Items.Item(I))
                If InStr(Str_Nom_bloc.ToUpper, Str_comparaison) <> 0 Then
                    Str_retour = Combo_Accessoire_prot.Items.Item(I)
                    Exit For
                End If
            End If
        Next
        Return Str_retour
    End Function
    Public Function Str_Retourne_RAC_AMONT(ByVal Str_Nom_bloc As String, ByRef DataGridView_Departs As Windows.Forms.DataGridView) As String
        Dim Str_retour As String = ""
        Dim Combo_Raccordement As Windows.Forms.DataGridViewComboBoxColumn = DataGridView_Departs.Columns("AMONT_RAC")
        ' Drops the last two characters, the underscore and phase digit, before an exact
        ' comparison: "RACAMONT_SUR_JDB_AVAL_-_PHASE_2_3" becomes
        ' "RACAMONT_SUR_JDB_AVAL_-_PHASE_2", matched by item "Sur JDB Aval - Phase 2". Exact
        ' equality keeps item "Sur JDB Aval" from matching that block, which a substring search
        ' would allow. A name shorter than two characters makes Left raise an ArgumentException.
        Dim Str_chaine_debut_comparaison As String = Microsoft.VisualBasic.Left(Str_Nom_bloc.ToUpper(), Str_Nom_bloc.Length - 2)
        Dim I As Integer
        For I = 0 To Combo_Raccordement.Items.Count - 1
            If Not Combo_Raccordement.Items.Item(I) = "" Then
                Dim Str_comparaison As String
                Str_comparaison = Str_Mise_en_forme_element_RAC_AMONT(Combo_Raccordement.Items.Item(I))
                If Str_chaine_debut_comparaison = Str_comparaison Then
                    Str_retour = Combo_Raccordement.Items.Item(I)
                    Exit For
                End If
            End If
        Next
        Return Str_retour
    End Function
    Public Function Str_Retourne_RACCORDEMENT(ByVal Str_Nom_bloc As String, ByRef DataGridView_Departs As Windows.Forms.DataGridView) As String
        Dim Str_retour As String = ""
        Dim Combo_Raccordement As Windows.Forms.DataGridViewComboBoxColumn = DataGridView_Departs.Columns("RACCORDEMENT")
        ' Same trimming against the RACCORDEMENT column: "RAC_BORNES_+_BAES_4" becomes
        ' "RAC_BORNES_+_BAES" and returns item "Bornes + BAES", not "Bornes + BAES + P. Tension".
        Dim Str_chaine_debut_comparaison As String = Microsoft.VisualBasic.Left(Str_Nom_bloc.ToUpper(), Str_Nom_bloc.Length - 2)
        Dim I As Integer
        For I = 0 To Combo_Raccordement.Items.Count - 1
            If Not Combo_Raccordement.Items.Item(I) = "" Then
                Dim Str_comparaison As String
                Str_comparaison = Str_Mise_en_forme_element_RACCORDEMENT(Combo_Raccordement.Items.Item(I))
                If Str_chaine_debut_comparaison = Str_comparaison Then
                    Str_retour = Combo_Raccordement.Items.Item(I)
                    Exit For
                End If
            End If
        Next
        Return Str_retour
    End Function
    Public Function Str_Nom_bloc_RACCORDEMENT(ByVal Str_Datagridivew_valeur_raccordement As String, ByVal type_protection As String) As String
        ' An empty choice means no connection block; the function returns "" through the label, as
        ' it does for an unknown phase type.
        If Str_Datagridivew_valeur_raccordement = "" Then
            Str_Nom_bloc_RACCORDEMENT = ""
            GoTo Fin_de_fonction
        End If
        Dim Str_Nom_racccord As String = Str_Mise_en_forme_element_RACCORDEMENT(Str_Datagridivew_valeur_raccordement)
        Dim Str_chiffre As String = ""
        '29-07-2020
        ' Modif pour permettre l'insertion d'élément en triphasé entre deux phases
        ' en modifiant le choix de chiffre en fonction du type de protection
        If type_protection = "Mono" Then Str_chiffre = "2"
        If type_protection = "Tétra" Then Str_chiffre = "4"
        If type_protection = "Tri" Then Str_chiffre = "3"
        If type_protection = "Uni+Neutre" Then Str_chiffre = "1"
        ' Tri TNC-TNS maps to 4, as for accessories and upstream connections:
        ' Bool_test_bloc_RACCORDEMENT lists suffixes 0 to 4. Example: ("Bornes + BAES", "Tri")
        ' gives "RAC_BORNES_+_BAES_3".
        If type_protection = "Tri TNC-TNS" Then Str_chiffre = "4"
        If type_protection = "Unifilaire" Then Str_chiffre = "0"
        ' An unrecognised or empty phase type yields "" rather than a name without a digit.
        If Str_chiffre = "" Then
            Str_Nom_bloc_RACCORDEMENT = ""
            GoTo Fin_de_fonction
        End If
        Dim Str_Nom_bloc_troncon As String = ""
        ' Example: ("Renvois", "Mono") gives "RAC_RENVOIS_2", a name Bool_test_bloc_RACCORDEMENT
        ' accepts.
        If Not Str_chiffre = "" Then Str_Nom_bloc_troncon = Str_Nom_racccord & "_" & Str_chiffre
        Str_Nom_bloc_RACCORDEMENT = Str_Nom_bloc_troncon
Fin_de_fonction:
    End Function
    Public Function Str_Nom_bloc_APRES_PROT(ByVal Str_Datagridivew_valeur_Apres_prot As String, ByVal type_protection As String) As String
        ' After-protection element names are built the same way with the ELEM_ prefix; "Tri
        ' TNC-TNS" has no digit here, so that type returns "".
        If Str_Datagridivew_valeur_Apres_prot = "" Then
            Str_Nom_bloc_APRES_PROT = ""
            GoTo Fin_de_fonction
        End If
        Dim Str_Nom_Apres_prot As String = Str_Mise_en_forme_element_apres_protection(Str_Datagridivew_valeur_Apres_prot)
        Dim Str_chiffre As String = ""
        If type_protection = "Mono" Then Str_chiffre = "2"
        If type_protection = "Tétra" Then Str_chiffre = "4"
        If type_protection = "Tri" Then Str_chiffre = "3"
        If type_protection = "Uni+Neutre" Then Str_chiffre = "1"
        If type_protection = "Unifilaire" Then Str_chiffre = "0"
        If Str_chiffre = "" Then
            Str_Nom_bloc_APRES_PROT = ""
            GoTo Fin_de_fonction
        End If
        Dim Str_Nom_bloc_troncon As String = ""
        ' Example: ("1 Prise", "Tri") gives "ELEM_1_PRISE_3".
        If Not Str_chiffre = "" Then Str_Nom_bloc_troncon = Str_Nom_Apres_prot & "_" & Str_chiffre
        Str_Nom_bloc_APRES_PROT = Str_Nom_bloc_troncon
Fin_de_fonction:
    End Function
    Public Function Str_Nom_bloc_ACCESSOIRE_PROTECTION(ByVal Str_Datagridivew_valeur_Accessoire_prot As String, ByVal type_protection As String) As String
        ' Accessory names follow the same scheme with the ADD_ prefix; an empty choice returns "".
        If Str_Datagridivew_valeur_Accessoire_prot = "" Then
            Str_Nom_bloc_ACCESSOIRE_PROTECTION = ""
            GoTo Fin_de_fonction
        End If
        Dim Str_Nom_Accessoire_prot As String = Str_Mise_en_forme_element_ACCESSOIRE_protection(Str_Datagridivew_valeur_Accessoire_prot)
        Dim Str_chiffre As String = ""
        If type_protection = "Mono" Then Str_chiffre = "2"
        If type_protection = "Tétra" Then Str_chiffre = "4"
        If type_protection = "Tri" Then Str_chiffre = "3"
        If type_protection = "Uni+Neutre" Then Str_chiffre = "1"
        ' Tri TNC-TNS maps to 4 here, while the protection builder uses 5.
        ' Accessory names for that type therefore end in _4.
        If type_protection = "Tri TNC-TNS" Then Str_chiffre = "4"
        If type_protection = "Unifilaire" Then Str_chiffre = "0"
        If Str_chiffre = "" Then
            Str_Nom_bloc_ACCESSOIRE_PROTECTION = ""
            GoTo Fin_de_fonction
        End If
        Dim Str_Nom_bloc_troncon As String = ""
        ' Example: ("Contact SD", "Tétra") gives "ADD_CONTACT_SD_4".
        If Not Str_chiffre = "" Then Str_Nom_bloc_troncon = Str_Nom_Accessoire_prot & "_" & Str_chiffre
        Str_Nom_bloc_ACCESSOIRE_PROTECTION = Str_Nom_bloc_troncon
Fin_de_fonction:
    End Function

    Public Function Str_Nom_bloc_Protection(ByVal Differentiel As String, ByVal type_protection As String, ByVal protection As String) As String
        Dim Str_Nom_Protection As String = ""
        ' Maps the protection label to its block code, and an unknown label returns "".
        ' Sectionneur and Aucune also clear Differentiel, so those blocks never get the _DIFF
        ' suffix.
        If protection = "Disjoncteur" Then Str_Nom_Protection = "DISJ"
        If protection = "Interrupteur" Then Str_Nom_Protection = "INT"
        If protection = "Sectionneur" Then Str_Nom_Protection = "SECT" : Differentiel = ""
        If protection = "Aucune" Then Str_Nom_Protection = "AUC" : Differentiel = ""
        If Str_Nom_Protection = "" Then
            Str_Nom_bloc_Protection = ""
            GoTo Fin_de_fonction
        End If
        Dim Str_chiffre As String = ""
        If type_protection = "Mono" Then Str_chiffre = "2"
        If type_protection = "Tétra" Then Str_chiffre = "4"
        If type_protection = "Tri" Then Str_chiffre = "3"
        If type_protection = "Uni+Neutre" Then Str_chiffre = "1"
        ' Tri TNC-TNS gets the digit 5 only for protections; Str_Retourne_type_protection and
        ' Str_Retourne_type_protection_derniere_lettre read it back.
        If type_protection = "Tri TNC-TNS" Then Str_chiffre = "5"
        If type_protection = "Unifilaire" Then Str_chiffre = "0"
        If Str_chiffre = "" Then
            Str_Nom_bloc_Protection = ""
            GoTo Fin_de_fonction
        End If

        Dim Str_Nom_bloc_troncon As String = ""
        If Not Str_Nom_Protection = "" AndAlso Not Str_chiffre = "" Then
            ' 22-08-2022
            ' Ajout de la condition
            ' If Not Differentiel = nothing, sinon cela provoque une erreur à l'insertion.
            If Not Differentiel = "" Or Not Differentiel = Nothing Then
                Str_Nom_bloc_troncon = "AP_" & Str_Nom_Protection & "_" & Str_chiffre & "_DIFF"
            Else
                Str_Nom_bloc_troncon = "AP_" & Str_Nom_Protection & "_" & Str_chiffre
            End If
        End If
        Str_Nom_bloc_Protection = Str_Nom_bloc_troncon
Fin_de_fonction:
    End Function
    Public Function Str_Nom_bloc_RAC_AMONT(ByVal type_protection As String, ByVal Type_raccordement As String) As String
        ' The argument order differs from the other builders: phase type first, then the
        ' connection choice. An empty choice returns "".
        If Type_raccordement = "" Then
            Str_Nom_bloc_RAC_AMONT = ""
            GoTo Fin_de_fonction
        End If
        Dim Str_Nom_Raccordement_Amont As String = Str_Mise_en_forme_element_RAC_AMONT(Type_raccordement)
        Dim Str_chiffre As String = ""
        If type_protection = "Mono" Then Str_chiffre = "2"
        If type_protection = "Tétra" Then Str_chiffre = "4"
        If type_protection = "Tri" Then Str_chiffre = "3"
        ' Tri TNC-TNS shares digit 4 with Tétra: ("Tri TNC-TNS", "General sur JDB") gives
        ' "RACAMONT_GENERAL_SUR_JDB_4", an entry of the upstream connection list.
        If type_protection = "Tri TNC-TNS" Then Str_chiffre = "4"
        If type_protection = "Uni+Neutre" Then Str_chiffre = "1"
        If type_protection = "Unifilaire" Then Str_chiffre = "0"
        If Str_chiffre = "" Then
            Str_Nom_bloc_RAC_AMONT = ""
            GoTo Fin_de_fonction
        End If
        Dim Str_Nom_bloc_troncon As String = ""
        If Not Str_chiffre = "" Then Str_Nom_bloc_troncon = Str_Nom_Raccordement_Amont & "_" & Str_chiffre
        Str_Nom_bloc_RAC_AMONT = Str_Nom_bloc_troncon
Fin_de_fonction:
    End Function
    Public Function Str_Nom_bloc_JDB(ByVal Str_Symbole As String, ByVal type_protection As String) As String
        ' Busbar names: ("Symbole A", "Tri") gives "JDB_SYMBOLE_A_3". No digit is defined for Tri
        ' TNC-TNS, so that type returns "".
        If Str_Symbole = "" Then
            Str_Nom_bloc_JDB = ""
            GoTo Fin_de_fonction
        End If
        Dim Str_Nom_Symbole As String = Str_Mise_en_forme_Symbole_JDB(Str_Symbole)
        Dim Str_chiffre As String = ""
        If type_protection = "Mono" Then Str_chiffre = "2"
        If type_protection = "Tétra" Then Str_chiffre = "4"
        If type_protection = "Tri" Then Str_chiffre = "3"
        If type_protection = "Uni+Neutre" Then Str_chiffre = "1"
        If type_protection = "Unifilaire" Then Str_chiffre = "0"
        If Str_chiffre = "" Then
            Str_Nom_bloc_JDB = ""
            GoTo Fin_de_fonction
        End If
        Dim Str_Nom_bloc_troncon As String = ""
        If Not Str_chiffre = "" Then Str_Nom_bloc_troncon = Str_Nom_Symbole & "_" & Str_chiffre
        Str_Nom_bloc_JDB = Str_Nom_bloc_troncon
Fin_de_fonction:
    End Function
    Public Function Str_Nom_bloc_JDB_Element_Apres_protection_JDB(ByVal Str_Symbole As String, ByVal type_protection As String) As String
        If Str_Symbole = "" Then
            Str_Nom_bloc_JDB_Element_Apres_protection_JDB = ""
            GoTo Fin_de_fonction
        End If
        ' Elements on a busbar get the ELEMGEN_ prefix that Bool_test_bloc_Element_sur_JDB and
        ' Str_Retourne_Symbole_ELEMENT_SUR_JDB search for: ("Voyant", "Mono") gives
        ' "ELEMGEN_VOYANT_2". As for busbars, Tri TNC-TNS returns "".
        Dim Str_Nom_Symbole As String = Str_Mise_en_forme_Symbole_ELEMENT_SUR_JDB(Str_Symbole)
        Dim Str_chiffre As String = ""
        If type_protection = "Mono" Then Str_chiffre = "2"
        If type_protection = "Tétra" Then Str_chiffre = "4"
        If type_protection = "Tri" Then Str_chiffre = "3"
        If type_protection = "Uni+Neutre" Then Str_chiffre = "1"
        If type_protection = "Unifilaire" Then Str_chiffre = "0"
        If Str_chiffre = "" Then
            Str_Nom_bloc_JDB_Element_Apres_protection_JDB = ""
            GoTo Fin_de_fonction
        End If
        Dim Str_Nom_bloc_troncon As String = ""
        If Not Str_chiffre = "" Then Str_Nom_bloc_troncon = Str_Nom_Symbole & "_" & Str_chiffre
        Str_Nom_bloc_JDB_Element_Apres_protection_JDB = Str_Nom_bloc_troncon
Fin_de_fonction:
    End Function
End Class
