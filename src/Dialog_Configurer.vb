Public Class Dialog_Configurer
    Inherits Form
End Class
