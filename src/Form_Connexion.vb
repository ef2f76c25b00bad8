Public Class Form_Connexion
    Inherits Form
End Class
