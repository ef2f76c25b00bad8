Public Class Form_Import_Depuis_Plan_Dimplantations
    Inherits Form

    Public Function Creation_Carnet_Cables_Plan_dimplantations_pour_schema_elec(DataGridView_Departs As DataGridView) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Sub Verification_départ_importe(DataGridView_Departs As DataGridView)
        Throw New NotImplementedException()
    End Sub
End Class
