Namespace My

    ''' <summary>
    ''' The application framework starts the program with the default instance of Form_Schema_Elec,
    ''' the one that the other classes read through Form_Schema_Elec.X.
    ''' </summary>
    Partial Friend Class MyApplication

        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.ZenneLin.Form_Schema_Elec
        End Sub
    End Class
End Namespace
