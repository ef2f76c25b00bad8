Imports System.IO

''' <summary>
''' Where the program keeps its files: the drawings and workbooks shipped in the Modeles folder
''' beside the program, and the user folder (settings file, first-use marker, blank drawing).
''' </summary>
Public Class Class_Logiciel_DRANERO_Brasanix

    Public Function Path_Dossier_Modeles() As String
        Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Modeles")
    End Function

    Public Function Path_Dossier_User() As String
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "ZenneLin")
    End Function

    Private Function Path_Fichier_Install() As String
        Return Path.Combine(Path_Dossier_User(), "Installation.ok")
    End Function

    ''' <summary>True until the licence agreement has been accepted once on this account.</summary>
    Public Function Verification_1ere_utilisation_Fichier_Install() As Boolean
        Return Not File.Exists(Path_Fichier_Install())
    End Function

    Public Sub Fichier_Install_modification_fichier_ok()
        Verification_Dossier_User()
        File.WriteAllText(Path_Fichier_Install(), Date.Now.ToString("s"))
    End Sub

    ''' <summary>Tells the user when the CAD library is not beside the program.</summary>
    Public Sub Verification_Reference_logiciel_teigha()
        If Not File.Exists(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Teigha.dll")) Then
            MsgBox("La bibliothèque CAO (Teigha.dll) est introuvable à côté du logiciel.", MsgBoxStyle.Critical, "DRANERO-BrasaNix")
        End If
    End Sub

    Public Sub Verification_Dossier_User()
        Directory.CreateDirectory(Path_Dossier_User())
    End Sub

    ''' <summary>The calculation-note workbook template.</summary>
    Public Function Path_ATTRIBUTS_EXCEL() As String
        Return Path.Combine(Path_Dossier_Modeles(), "Note_de_calcul.xlsx")
    End Function

    ''' <summary>The blank drawing shown when no schematic is open; it is made in the user folder.</summary>
    Public Function Path_fichier_vide_dwg() As String
        Return Path.Combine(Path_Dossier_User(), "Vide.dwg")
    End Function

    ''' <summary>The workbook model for a schematic made from Excel.</summary>
    Public Function Path_Model_excel_schema_elec() As String
        Return Path.Combine(Path_Dossier_Modeles(), "Schema_Excel.xlsx")
    End Function

    ''' <summary>The model drawing: the block library and the new-schematic model in one file.</summary>
    Public Function Path_Schema_Elec_Modele_Dwg() As String
        Return Path.Combine(Path_Dossier_Modeles(), "Schema_Elec_Modele.dwg")
    End Function

    ''' <summary>The drawing holding the cable-label blocks.</summary>
    Public Function Path_Model_bloc_repere_cable_dwg() As String
        Return Path.Combine(Path_Dossier_Modeles(), "Repere_Cable.dwg")
    End Function

End Class
