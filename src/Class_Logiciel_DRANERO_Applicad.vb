Imports System.IO

''' <summary>The files read under the AppliCAD name; they lie in the same Modeles folder.</summary>
Public Class Class_Logiciel_DRANERO_Applicad

    Public Function Path_Schema_Elec_Modele_Dwg() As String
        Return New Class_Logiciel_DRANERO_Brasanix().Path_Schema_Elec_Modele_Dwg()
    End Function

    ''' <summary>The cable-book workbook template.</summary>
    Public Function Path_Schema_Modele_Excel() As String
        Return Path.Combine(New Class_Logiciel_DRANERO_Brasanix().Path_Dossier_Modeles(), "Carnet_Cables.xlsx")
    End Function

End Class
