Namespace My

    Partial Friend Class MyApplication

        ''' <summary>The language chosen in SelectLanguage is applied before the main form is built.</summary>
        Private Sub MyApplication_Startup(sender As Object, e As ApplicationServices.StartupEventArgs) Handles Me.Startup
            SelectLanguage.Appliquer_langue_enregistree()
        End Sub

    End Class
End Namespace
