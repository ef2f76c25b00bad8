Imports System.Globalization
Imports System.IO
Imports System.Threading

''' <summary>
''' The language of the program: French, the language of its own resources, and each language
''' whose satellite resources lie beside the program (a culture folder holding
''' ZenneLin.resources.dll). The choice is stored in the settings file (LOGICIEL, LANGUE) and
''' applied at the next start, before the main form is built.
''' </summary>
Public Class SelectLanguage

    ''' <summary>Shows the dialog modally, on the stored language, when asked to or when none is stored; OK stores the choice.</summary>
    Public Sub LoadSettingsAndShow(Bool_afficher As Boolean)
        Dim My_Fichier_Ini As New Class_Fichier_Ini
        Dim Str_Langue As String = My_Fichier_Ini.Function_Read_Valeur_Fichier_INI_XML("LOGICIEL", "LANGUE")
        If Bool_afficher = False And Str_Langue <> "" Then Exit Sub

        ComboBox_Langue.Items.Clear()
        ComboBox_Langue.Items.Add(New CultureInfo("fr"))
        For Each Str_Dossier In Directory.GetDirectories(AppDomain.CurrentDomain.BaseDirectory)
            If File.Exists(Path.Combine(Str_Dossier, "ZenneLin.resources.dll")) Then ComboBox_Langue.Items.Add(New CultureInfo(Path.GetFileName(Str_Dossier)))
        Next
        ComboBox_Langue.SelectedIndex = 0
        For i = 0 To ComboBox_Langue.Items.Count - 1
            If ComboBox_Langue.Items(i).Name = Str_Langue Then ComboBox_Langue.SelectedIndex = i
        Next

        If Me.ShowDialog() = DialogResult.OK Then
            My_Fichier_Ini.Function_Write_Valeur_Fichier_INI_XML("LOGICIEL", "LANGUE", ComboBox_Langue.SelectedItem.Name)
        End If
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        Me.DialogResult = DialogResult.OK
    End Sub

    ''' <summary>Applies the stored language to the resources read from now on.</summary>
    Public Shared Sub Appliquer_langue_enregistree()
        Dim My_Fichier_Ini As New Class_Fichier_Ini
        Dim Str_Langue As String = My_Fichier_Ini.Function_Read_Valeur_Fichier_INI_XML("LOGICIEL", "LANGUE")
        If Str_Langue <> "" Then Thread.CurrentThread.CurrentUICulture = New CultureInfo(Str_Langue)
    End Sub

End Class
