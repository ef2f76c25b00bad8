Public Class SelectLanguage
    Inherits Form

    Public Sub LoadSettingsAndShow(Bool_afficher As Boolean)
        Throw New NotImplementedException()
    End Sub
End Class
