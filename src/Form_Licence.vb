''' <summary>
''' The licence agreement shown on first use: « J'accepte » returns OK (accepted), « Je refuse »
''' or closing the window returns Cancel.
''' </summary>
Public Class Form_Licence

End Class
