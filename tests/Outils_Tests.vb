Imports System.Reflection

''' <summary>
''' Test helpers. The tests begin behind the login, as the program itself runs after a successful
''' login: they use the default instance of Form_Schema_Elec (the one the program's classes read),
''' call its handlers by name, and answer its modal windows from a timer, since nobody is there to
''' click.
''' </summary>
Public Module Outils_Tests

    ''' <summary>The main window: the default instance that the program's classes read.</summary>
    Public Function Fenetre() As ZenneLin.Form_Schema_Elec
        Return ZenneLin.My.MyProject.Forms.Form_Schema_Elec
    End Function

    ''' <summary>Calls a method of the object by name, whatever its access, and returns its result.</summary>
    Public Function Appeler(Objet As Object, Str_Nom As String, ParamArray Arguments() As Object) As Object
        Dim Methode = Objet.GetType.GetMethod(Str_Nom, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)
        Try
            Return Methode.Invoke(Objet, Arguments)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Function

    ''' <summary>Reads a field of the object by name, whatever its access, declared on its class or a base class.</summary>
    Public Function Champ(Objet As Object, Str_Nom As String) As Object
        Dim Type_objet = Objet.GetType
        Do While Type_objet.GetField(Str_Nom, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic) Is Nothing
            Type_objet = Type_objet.BaseType
        Loop
        Return Type_objet.GetField(Str_Nom, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic).GetValue(Objet)
    End Function

    ''' <summary>Calls an event handler of the main window with empty arguments.</summary>
    Public Sub Cliquer(Str_Handler As String)
        Appeler(Fenetre, Str_Handler, Nothing, EventArgs.Empty)
    End Sub

    Private ReadOnly Reponses As New Queue(Of Object)
    Private WithEvents Minuterie As Timer
    Private Fenetre_traitee As Form

    ''' <summary>
    ''' Queues the answers to the next modal windows, in order. A String answers a message box
    ''' (the caption of the button to press: "Yes", "No", "OK", "Cancel"), a file dialog (the
    ''' path to choose, or "Cancel") or an input box (the text to type, or "Cancel"). An
    ''' Action(Of Form) is run on the window itself.
    ''' </summary>
    Public Sub Repondre(ParamArray Liste() As Object)
        ' A file dialog shown again is the same window as before, and is answered again.
        Fenetre_traitee = Nothing
        For Each Reponse In Liste
            Reponses.Enqueue(Reponse)
        Next
        If Minuterie Is Nothing Then
            ' Mono's file dialogs may start on the desktop folder, and stop on a warning when it
            ' does not exist.
            Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory))
            Minuterie = New Timer With {.Interval = 50}
            Minuterie.Start()
        End If
    End Sub

    ''' <summary>The answers queued and not used yet.</summary>
    Public Function Reponses_restantes() As Integer
        Return Reponses.Count
    End Function

    Public Sub Oublier_reponses()
        Reponses.Clear()
    End Sub

    Private Sub Minuterie_Tick(sender As Object, e As EventArgs) Handles Minuterie.Tick
        Dim Modale As Form = Nothing
        For Each F As Form In Application.OpenForms
            If F.Modal AndAlso F.Visible Then Modale = F
        Next
        If Modale Is Nothing Then Exit Sub
        If Modale.GetType.Name = "MessageBoxForm" AndAlso Application.OpenForms.Cast(Of Form).Any(Function(F) F.GetType.Name = "DialogForm" AndAlso F.Visible) Then
            ' Mono's file dialog warns, with an OK button only, when the folder it starts on does
            ' not exist (the last folder used by any run, kept in ~/.mono): that window is not the
            ' program's and takes no answer.
            Dim Boutons_avertissement As New List(Of Button)
            Chercher(Modale, Boutons_avertissement, New List(Of TextBox))
            If Boutons_avertissement.Count = 1 Then
                Boutons_avertissement(0).PerformClick()
                Exit Sub
            End If
        End If
        If Modale Is Fenetre_traitee OrElse Reponses.Count = 0 Then Exit Sub
        ' A window answered is left alone while it closes. A file dialog shows the same window
        ' again at its next use, which is then a new one to answer.
        Fenetre_traitee = Modale
        RemoveHandler Modale.VisibleChanged, AddressOf Fenetre_cachee
        AddHandler Modale.VisibleChanged, AddressOf Fenetre_cachee
        Dim Reponse = Reponses.Dequeue()
        ' The answer is given once this tick is over: a window it opens (a warning of the file
        ' dialog) is then answered by the next ticks.
        Modale.BeginInvoke(New Action(Sub() Appliquer(Modale, Reponse)))
    End Sub

    Private Sub Appliquer(Modale As Form, Reponse As Object)
        If TypeOf Reponse Is Action(Of Form) Then
            DirectCast(Reponse, Action(Of Form))(Modale)
            Exit Sub
        End If
        Dim Texte As String = Reponse
        If Modale.GetType.Name = "DialogForm" Then
            Dim Dialogue = Champ(Modale, "owner")
            If Texte = "Cancel" Then
                Modale.DialogResult = DialogResult.Cancel
            Else
                DirectCast(Champ(Dialogue, "fileNameComboBox"), ComboBox).Text = Texte
                DirectCast(Champ(Dialogue, "openSaveButton"), Button).PerformClick()
            End If
            Exit Sub
        End If
        Dim Boutons As New List(Of Button)
        Dim Zones As New List(Of TextBox)
        Chercher(Modale, Boutons, Zones)
        If Modale.GetType.Name <> "MessageBoxForm" AndAlso Zones.Count = 1 AndAlso Texte <> "Cancel" Then
            Zones(0).Text = Texte
            Texte = "OK"
        End If
        For Each B In Boutons
            If B.Text.Replace("&", "") = Texte Then
                B.PerformClick()
                Exit Sub
            End If
        Next
        Modale.DialogResult = If(Texte = "Cancel", DialogResult.Cancel, DialogResult.OK)
    End Sub

    Private Sub Fenetre_cachee(sender As Object, e As EventArgs)
        If sender Is Fenetre_traitee AndAlso Not DirectCast(sender, Form).Visible Then Fenetre_traitee = Nothing
    End Sub

    Private Sub Chercher(Parent As Control, Boutons As List(Of Button), Zones As List(Of TextBox))
        For Each C As Control In Parent.Controls
            If TypeOf C Is Button Then Boutons.Add(C)
            If TypeOf C Is TextBox Then Zones.Add(C)
            Chercher(C, Boutons, Zones)
        Next
    End Sub

End Module
