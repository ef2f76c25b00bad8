Partial Public Class Form_Schema_Elec
    Inherits System.Windows.Forms.Form

    Public Sub Création_folios_ou_pdg_ou_sommaire_ou_carnet_cables(Type_element As Class_Outils_Schema.Type_element_a_reperer, Int_nombre As Integer)
        Throw New NotImplementedException()
    End Sub
End Class
