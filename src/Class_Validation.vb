Public Class Class_Validation

    Public Enum Etat_Licence
        Key_Valide
        Key_Bloqué
    End Enum

    Public Function Function_Str_Numero_Logiciel() As String
        Throw New NotImplementedException()
    End Function

    Public Sub Function_donner_avis(Str_Avis As String, Str_Email As String)
        Throw New NotImplementedException()
    End Sub

    Public Function Verification_Logiciel(Str_Email As String, Str_Key As String) As Etat_Licence
        Throw New NotImplementedException()
    End Function

End Class
