Imports Teigha.DatabaseServices
Imports Teigha.GraphicsSystem

Public Class Class_DRANERO_Teigha
    Implements IDisposable

    Public Function Str_True_Name_Bloc_Dynamique(ta As Transaction, Blockreference As BlockReference) As String
        Throw New NotImplementedException()
    End Function

    Public Sub Afficher_bloc_Handle(hDevice As LayoutHelperDevice, db As Database, panel As Panel, Str_Handle As String)
        Throw New NotImplementedException()
    End Sub

    Public Sub Open_DWG(ByRef db As Database, ByRef hDevice As LayoutHelperDevice, ByRef lm As LayoutManager, MyCombobox As ToolStripComboBox, panel As Panel, Str_Path_DWG As String, MyCombobox_presentation As ToolStripComboBox, Bool_affichage As Boolean, ByRef Bool_error As Boolean)
        Throw New NotImplementedException()
    End Sub

    Public Sub Save_DB(db As Database, ByRef Bool_ok As Boolean, MyOpenFileDialog As OpenFileDialog)
        Throw New NotImplementedException()
    End Sub

    Public Sub Save_AS_DB(db As Database, ByRef Bool_ok As Boolean, MyOpenFileDialog As OpenFileDialog, Version As DwgVersion)
        Throw New NotImplementedException()
    End Sub

    Public Sub Save_localisation_view(db As Database, hDevice As LayoutHelperDevice)
        Throw New NotImplementedException()
    End Sub

    Public Sub Modification_View_Extents_et_save_localisation_view(db As Database, hDevice As LayoutHelperDevice)
        Throw New NotImplementedException()
    End Sub

    Public Sub Liste_Layout_dans_ToolStripcombobox(MyCombobox As ToolStripComboBox, db As Database)
        Throw New NotImplementedException()
    End Sub

    Public Function Boundig_bloc_Handle(db As Database, Str_Handle As String) As Double()
        Throw New NotImplementedException()
    End Function

    Public Sub Creation_Bac_DRANERO_File_DWG(Str_Path_DWG As String)
        Throw New NotImplementedException()
    End Sub

    Public Sub Arret_Teigha(hDevice As LayoutHelperDevice, db As Database, services As Teigha.Runtime.Services)
        Throw New NotImplementedException()
    End Sub

    Public Sub Actualisation_attribut(Id As ObjectId)
        Throw New NotImplementedException()
    End Sub

    Public Sub Insertion_Bloc_Model_Space(db As Database, Str_Nom_bloc As String, X As Double, Y As Double, Str_Attributs As Object, Str_Valeurs As Object)
        Throw New NotImplementedException()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class
