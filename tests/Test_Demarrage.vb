Imports System.Diagnostics
Imports System.Globalization
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading
Imports ZenneLin

''' <summary>
''' The start of the program and its settings: first use, the login refused by the
''' editor's server, the feedback sent on close, the schematic settings form and the language.
''' The server stand-in (stubs/Serveur) runs on a free port for the whole fixture; the tests that
''' start the program from its beginning each get a fresh user folder, pointed at that port. No
''' test passes the login: the stand-in refuses every licence.
''' </summary>
<TestFixture>
Public Class Test_Demarrage

    ''' <summary>
    ''' Process of the server, started once for the whole fixture and killed at its end, so every
    ''' test talks to the same one.
    ''' </summary>
    Private Serveur As Process
    ''' <summary>
    ''' Loopback port the server listens on, picked at setup and written into each user folder that
    ''' Utilisation_suivante builds.
    ''' </summary>
    Private Int_Port As Integer
    ''' <summary>
    ''' Path passed to the server as its second argument; tests count its lines before and after a
    ''' close to see whether feedback arrived.
    ''' </summary>
    Private Str_Fichier_Avis As String
    ''' <summary>
    ''' Value of XDG_CONFIG_HOME before any test changed it; TearDown puts it back after each test.
    ''' </summary>
    Private Str_XDG_origine As String

    <OneTimeSetUp>
    Public Sub Demarrer_serveur()
        ' Binding to port 0 lets the system pick a free port; the listener is stopped at once so
        ' the server can bind the same number.
        Dim Ecoute As New TcpListener(IPAddress.Loopback, 0)
        Ecoute.Start()
        Int_Port = DirectCast(Ecoute.LocalEndpoint, IPEndPoint).Port
        Ecoute.Stop()
        ' Named after the port, and deleted first so that lines left by an earlier run on the same
        ' port are not counted; File.Delete does not throw when the file is absent.
        Str_Fichier_Avis = Path.Combine(Path.GetTempPath(), "avis_" & Int_Port & ".txt")
        File.Delete(Str_Fichier_Avis)
        ' Resolved two folders above the test output folder, then made absolute for the process
        ' start.
        Dim Str_Exe As String = Path.GetFullPath(Path.Combine(TestContext.CurrentContext.TestDirectory, "..", "..", "stubs", "Serveur", "bin", "Debug", "Serveur.exe"))
        ' The port and the feedback path go in as arguments; the quotes keep paths that contain
        ' spaces as single arguments.
        Serveur = Process.Start(New ProcessStartInfo("mono", """" & Str_Exe & """ " & Int_Port & " """ & Str_Fichier_Avis & """") With {.UseShellExecute = False})
        Dim Chrono = Stopwatch.StartNew()
        ' Polls until a connection succeeds: each refused attempt throws SocketException, and
        ' after 15 s the exception is rethrown so the whole fixture fails instead of hanging; at
        ' 100 ms per try that is about 150 tries.
        Do
            Try
                Using Client As New TcpClient("127.0.0.1", Int_Port)
                End Using
                Exit Do
            Catch ex As SocketException
                If Chrono.ElapsedMilliseconds > 15000 Then Throw
                Thread.Sleep(100)
            End Try
        Loop
        ' Read only once, before any test sets the variable, so the restored value is the
        ' machine's own.
        Str_XDG_origine = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
    End Sub

    <OneTimeTearDown>
    Public Sub Arreter_serveur()
        ' Kill only a process that is still running; one that already stopped is left alone.
        If Serveur IsNot Nothing AndAlso Not Serveur.HasExited Then Serveur.Kill()
    End Sub

    <TearDown>
    Public Sub Rendre_dossier_utilisateur()
        ' When the variable was unset, passing Nothing removes it again rather than leaving the
        ' last test's folder in place.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Str_XDG_origine)
        ' Answers a test did not consume are dropped so they cannot reach a window in the next
        ' test.
        Oublier_reponses()
    End Sub

    ''' <summary>A user folder of its own, empty: the program sees its first use.</summary>
    Private Sub Dossier_utilisateur_neuf()
        ' The GUID in "N" format gives 32 hex digits without hyphens, so each call gets a
        ' distinct, empty folder.
        Dim Str_Dossier As String = Path.Combine(Path.GetTempPath(), "demarrage_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Str_Dossier)
        ' The program's settings for the rest of the test are kept in this folder, not in the real
        ' one.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Str_Dossier)
    End Sub

    ''' <summary>A fresh user folder after a first use already made, with the server at the given port.</summary>
    Private Sub Utilisation_suivante(Int_Port_Serveur As Integer)
        ' Starts from an empty folder and then writes the settings a first use would have left.
        Dossier_utilisateur_neuf()
        Dim My_Fichier_Ini As New Class_Fichier_Ini
        ' The port chosen here decides which server the login and the feedback reach; Port_libre
        ' gives one where nothing listens.
        My_Fichier_Ini.Function_Write_Valeur_Fichier_INI_XML("SERVEUR", "PORT", Int_Port_Serveur.ToString())
        My_Fichier_Ini.Function_Write_Valeur_Fichier_INI_XML("SOCIETE", "ACCOUNT-EMAIL", "jean@acme.fr")
        ' Marks the first use as done, so that the start skips the licence and goes to the login.
        Call New Class_Logiciel_DRANERO_Brasanix().Fichier_Install_modification_fichier_ok()
    End Sub

    Private Function Lignes_avis() As String()
        ' No file means the server has written nothing yet; an empty array keeps the count at 0.
        If Not File.Exists(Str_Fichier_Avis) Then Return New String() {}
        Return File.ReadAllLines(Str_Fichier_Avis)
    End Function

    Private Function Port_libre() As Integer
        Dim Ecoute As New TcpListener(IPAddress.Loopback, 0)
        Ecoute.Start()
        ' Same free-port trick as the setup; nothing is started on it, so connections to it are
        ' refused.
        Port_libre = DirectCast(Ecoute.LocalEndpoint, IPEndPoint).Port
        Ecoute.Stop()
    End Function

    <Test>
    Public Sub Premiere_utilisation_licence_acceptee_et_configuration()
        Dossier_utilisateur_neuf()
        ' The form is built but not shown; its load handler is run directly through Appeler.
        Dim Forme As New Form_Schema_Elec
        ' Answers are taken in order: the licence choice, then the filled configuration dialog,
        ' then Annuler for the login.
        Repondre("J'accepte",
                 New Action(Of Form)(Sub(F)
                                         Dim Dialogue = DirectCast(F, Dialog_Configurer)
                                         Dialogue.TextBox_Nom_societe.Text = "ACME Électricité"
                                         Dialogue.TextBox_Adresse.Text = "1 rue Haute"
                                         Dialogue.TextBox_Ville.Text = "75001 Paris"
                                         Dialogue.TextBox_Contact.Text = "Jean Martin"
                                         Dialogue.TextBox_Email.Text = "jean@acme.fr"
                                         Dialogue.OK_Button.PerformClick()
                                     End Sub),
                 "Annuler")
        Appeler(Forme, "Form_Reperer_Schema_Elec_Load", Nothing, EventArgs.Empty)

        ' The login, left with Annuler, has closed the window.
        Assert.AreEqual(0, Reponses_restantes())
        ' The window is disposed because the login was cancelled.
        Assert.IsTrue(Forme.IsDisposed)
        Dim My_Logiciel As New Class_Logiciel_DRANERO_Brasanix
        ' After the licence is accepted, the first-use check no longer holds.
        Assert.IsFalse(My_Logiciel.Verification_1ere_utilisation_Fichier_Install)
        Assert.IsTrue(File.Exists(Path.Combine(My_Logiciel.Path_Dossier_User(), "Parametres.xml")))

        ' A new schematic takes the company data from the settings file.
        Dim Fenetre_principale = Fenetre()
        ' The private db field is reached by reflection and replaced by an empty default drawing,
        ' so the method writes there; Finally puts the window's own drawing back.
        Dim Champ_db As FieldInfo = GetType(Form_Schema_Elec).GetField("db", BindingFlags.Instance Or BindingFlags.NonPublic)
        Dim db_origine = Champ_db.GetValue(Fenetre_principale)
        Try
            Champ_db.SetValue(Fenetre_principale, New Teigha.DatabaseServices.Database(True, True))
            Appeler(Fenetre_principale, "Indique_renseigne_sur_nouveau_fichier_info_societe")
            Assert.AreEqual("ACME Électricité", Fenetre_principale.TextBox_nom_societe.Text)
            Assert.AreEqual("1 rue Haute", Fenetre_principale.TextBox_Adresse.Text)
            Assert.AreEqual("75001 Paris", Fenetre_principale.TextBox_Code_postal_et_ville.Text)
            Assert.AreEqual("Jean Martin", Fenetre_principale.TextBox_Contact.Text)
        Finally
            Champ_db.SetValue(Fenetre_principale, db_origine)
        End Try
        ' The email typed in the dialog is stored under SOCIETE / ACCOUNT-EMAIL.
        Assert.AreEqual("jean@acme.fr", New Class_Fichier_Ini().Function_Read_Valeur_Fichier_INI_XML("SOCIETE", "ACCOUNT-EMAIL"))
    End Sub

    <Test>
    Public Sub Licence_refusee_ferme_le_programme()
        Dossier_utilisateur_neuf()
        Dim Forme As New Form_Schema_Elec
        ' The two answers after the refusal would close a configuration dialog or a login shown by mistake.
        Repondre("Je refuse", "Annuler", "Annuler")
        Appeler(Forme, "Form_Reperer_Schema_Elec_Load", Nothing, EventArgs.Empty)

        ' Of the three queued answers only the refusal is taken: 3 − 1 = 2 remain, showing that no
        ' dialog followed.
        Assert.AreEqual(2, Reponses_restantes())
        Assert.IsTrue(Forme.IsDisposed)
        ' A refused licence leaves the first use still to be made.
        Assert.IsTrue(New Class_Logiciel_DRANERO_Brasanix().Verification_1ere_utilisation_Fichier_Install)
    End Sub

    <Test>
    Public Sub Connexion_refusee_par_le_serveur()
        Utilisation_suivante(Int_Port)
        ' The server's refusal is checked through the validation class alone before the window is
        ' involved.
        Assert.AreEqual(Class_Validation.Etat_Licence.Key_Bloqué, New Class_Validation().Verification_Logiciel("jean@acme.fr", "ABC-123"))

        Dim Forme As New Form_Schema_Elec
        ' Stays None unless the third answer reads a result from the login form.
        Dim Resultat_connexion As DialogResult = DialogResult.None
        Dim Str_Email_affiche As String = ""
        ' The click is posted, so that the answers go on while its message box is shown.
        Repondre(New Action(Of Form)(Sub(F)
                                         Dim Connexion = DirectCast(F, Form_Connexion)
                                         Str_Email_affiche = Connexion.TextBox_Email.Text
                                         Connexion.TextBox_Key.Text = "ABC-123"
                                         Connexion.BeginInvoke(New MethodInvoker(AddressOf Connexion.Button_Connexion.PerformClick))
                                     End Sub),
                 "OK",
                 New Action(Of Form)(Sub(F)
                                         Resultat_connexion = F.DialogResult
                                         DirectCast(F, Form_Connexion).Button_Annuler.PerformClick()
                                     End Sub))
        Appeler(Forme, "Form_Reperer_Schema_Elec_Load", Nothing, EventArgs.Empty)

        Assert.AreEqual(0, Reponses_restantes())
        Assert.AreEqual("jean@acme.fr", Str_Email_affiche)
        ' None shows that the refused connection did not close the login with a result.
        Assert.AreEqual(DialogResult.None, Resultat_connexion)
        Assert.IsTrue(Forme.IsDisposed)
        ' The main window got no licence flag from the refused login.
        Assert.IsFalse(Fenetre().bool_KEY_USB)

        ' The periodic check of a running program closes it too when the server blocks the key.
        Dim Forme_en_cours As New Form_Schema_Elec
        ' The timer handler is called directly instead of waiting for the timer to fire.
        Appeler(Forme_en_cours, "Timer_USB_Tick", Nothing, EventArgs.Empty)
        Assert.IsTrue(Forme_en_cours.IsDisposed)
    End Sub

    <Test>
    Public Sub Avis_envoye_au_serveur_a_la_fermeture()
        Utilisation_suivante(Int_Port)
        ' The file is shared by the whole fixture, so only the growth from this count is checked.
        Dim Int_Lignes As Integer = Lignes_avis().Length
        Dim Forme As New Form_Schema_Elec
        ' The close sends this address, a tab, then the answer, as one line.
        Forme.TextBox_Email.Text = "jean@acme.fr"
        Repondre("Très bien, 9/10")
        Appeler(Forme, "Form_Schema_Elec_FormClosed", Nothing, Nothing)

        Assert.AreEqual(0, Reponses_restantes())
        Dim Lignes = Lignes_avis()
        ' Exactly one line was added by the close.
        Assert.AreEqual(Int_Lignes + 1, Lignes.Length)
        Assert.AreEqual("jean@acme.fr" & vbTab & "Très bien, 9/10", Lignes.Last())
    End Sub

    <Test>
    Public Sub Reponse_vide_ou_serveur_arrete()
        ' An empty answer sends nothing.
        Utilisation_suivante(Int_Port)
        Dim Int_Lignes As Integer = Lignes_avis().Length
        ' An empty answer to the feedback question.
        Repondre("")
        Appeler(New Form_Schema_Elec, "Form_Schema_Elec_FormClosed", Nothing, Nothing)
        Assert.AreEqual(0, Reponses_restantes())
        ' The count is unchanged: nothing reached the server.
        Assert.AreEqual(Int_Lignes, Lignes_avis().Length)

        ' With no server listening, the close completes at once, and the login grants nothing.
        Utilisation_suivante(Port_libre())
        Dim Chrono = Stopwatch.StartNew()
        Repondre("Très bien, 9/10")
        Appeler(New Form_Schema_Elec, "Form_Schema_Elec_FormClosed", Nothing, Nothing)
        Assert.AreEqual(0, Reponses_restantes())
        ' A refused connection must not hold the close for 5 s or more.
        Assert.Less(Chrono.ElapsedMilliseconds, 5000)
        ' With no server reached, the result is Erreur_Connexion, not Key_Bloqué as when the
        ' server refuses.
        Assert.AreEqual(Class_Validation.Etat_Licence.Erreur_Connexion, New Class_Validation().Verification_Logiciel("jean@acme.fr", "ABC-123"))
    End Sub

    <Test>
    Public Sub Parametres_du_schema_autre_modele()
        ' The same settings form instance is reused by every menu click below.
        Dim Parametres As Form_Parametre_Schema = Fenetre().My_Form_Parametre
        Try
            ' Cliquer runs the menu handler by name on the main window.
            Cliquer("SchémaElectriqueToolStripMenuItem_Click")
            Assert.IsTrue(Parametres.Visible)
            Parametres.RadioButton_Autre_model.Checked = True
            Parametres.TextBox_My_Bloc_Cable.Text = "MON_DEPART"
            Parametres.TextBox_My_Att_Repere.Text = "REPERE"
            Parametres.NumericUpDown_debut_Reperage.Value = 5
            Parametres.Button_OK.PerformClick()
            Assert.IsFalse(Parametres.Visible)

            ' Closed by the user, it hides and can be shown again.
            Cliquer("SchémaElectriqueToolStripMenuItem_Click")
            Parametres.Close()
            ' Closing hides the form instead of disposing it, so the same instance can be shown
            ' again.
            Assert.IsFalse(Parametres.IsDisposed)
            Cliquer("SchémaElectriqueToolStripMenuItem_Click")
            Assert.IsTrue(Parametres.Visible)
            Parametres.Button_Annuler.PerformClick()

            ' Opening a drawing reloads the stored settings, which the départ blocks then follow.
            Parametres.RadioButton_Model_DRANERO.Checked = True
            Parametres.NumericUpDown_debut_Reperage.Value = 1
            ' The controls were changed without OK, so reloading must bring back the stored
            ' values, 5 and the other model.
            Parametres.Intialiser_informations()
            Assert.IsTrue(Parametres.RadioButton_Autre_model.Checked)
            Assert.AreEqual(5, Parametres.NumericUpDown_debut_Reperage.Value)
            ' A new Class_BD_Schema takes its block and attribute names from the stored settings.
            Using BD As New Class_BD_Schema
                Assert.AreEqual("MON_DEPART", BD.Str_Bloc_Départ)
                Assert.AreEqual("REPERE", BD.Str_Attributs_BLOC_DEPART_NOM_DEPART)
            End Using
        Finally
            ' Puts back the default model and names, through OK, so later tests see ELEM_DEPART
            ' again.
            Parametres.Show()
            Parametres.RadioButton_Model_DRANERO.Checked = True
            Parametres.TextBox_My_Bloc_Cable.Text = "ELEM_DEPART"
            Parametres.TextBox_My_Att_Repere.Text = "NOM_DEPART"
            Parametres.NumericUpDown_debut_Reperage.Value = 1
            Parametres.Button_OK.PerformClick()
        End Try
        Using BD As New Class_BD_Schema
            Assert.AreEqual("ELEM_DEPART", BD.Str_Bloc_Départ)
        End Using
    End Sub

    <Test>
    Public Sub Langue_enregistree_et_appliquee_au_demarrage()
        ' Collects the culture names the language dialog offers.
        Dim Langues As New List(Of String)
        Repondre(New Action(Of Form)(Sub(F)
                                         Dim Choix = DirectCast(F, SelectLanguage)
                                         For Each Culture As CultureInfo In Choix.ComboBox_Langue.Items
                                             Langues.Add(Culture.Name)
                                         Next
                                         ' IndexOf gives −1 when "fr" is missing; the Contains
                                         ' check below then fails.
                                         Choix.ComboBox_Langue.SelectedIndex = Langues.IndexOf("fr")
                                         Choix.OK_Button.PerformClick()
                                     End Sub))
        Cliquer("LangueToolStripMenuItem_Click_1")
        Assert.AreEqual(0, Reponses_restantes())
        CollectionAssert.Contains(Langues, "fr")
        ' The choice is stored under LOGICIEL / LANGUE.
        Assert.AreEqual("fr", New Class_Fichier_Ini().Function_Read_Valeur_Fichier_INI_XML("LOGICIEL", "LANGUE"))

        ' The next start applies it before the main form is built.
        Dim Culture_origine = Thread.CurrentThread.CurrentUICulture
        Try
            ' Invariant culture first, so that a change to "fr" can only come from the startup
            ' handler.
            Thread.CurrentThread.CurrentUICulture = CultureInfo.InvariantCulture
            ' The startup handler of a new application object is run directly by reflection.
            Appeler(New ZenneLin.My.MyApplication, "MyApplication_Startup", Nothing, Nothing)
            Assert.AreEqual("fr", Thread.CurrentThread.CurrentUICulture.Name)
        Finally
            ' The thread's culture is restored for the other tests.
            Thread.CurrentThread.CurrentUICulture = Culture_origine
        End Try
    End Sub

End Class
