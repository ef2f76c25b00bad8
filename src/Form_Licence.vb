Public Class Form_Licence
    Inherits Form
End Class
