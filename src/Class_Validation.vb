Imports System.IO
Imports System.Net
Imports System.Text
Imports Unikey
Imports Unikey.Net

''' <summary>
''' The licence: the number of the USB key, the check of an account and key by the editor's
''' server, and the user's feedback sent to that server. The server's address is in the settings
''' file (section SERVEUR, keys ADRESSE and PORT). A request gives up after a few seconds, and a
''' server that cannot be reached grants nothing.
''' </summary>
Public Class Class_Validation

    Public Enum Etat_Licence
        Key_Valide
        Key_Bloqué
        Erreur_Connexion
    End Enum

    Private Const Int_Delai_serveur_ms As Integer = 3000

    ''' <summary>True when a USB key is plugged in.</summary>
    Public Function Bool_Key_USB() As Boolean
        Dim Int_Numero As UInteger
        Return New UnikeyNet().Find(Int_Numero) = ErrorCode.Success
    End Function

    ''' <summary>The number of the USB key plugged in, or "" when there is none.</summary>
    Public Function Function_Str_Numero_Logiciel() As String
        Dim Int_Numero As UInteger
        If New UnikeyNet().Find(Int_Numero) = ErrorCode.Success Then Return Int_Numero.ToString()
        Return ""
    End Function

    ''' <summary>Sends the user's feedback with the account's e-mail; an unreachable server loses it.</summary>
    Public Sub Function_donner_avis(Str_Avis As String, Str_Email As String)
        Requete_Serveur("avis", "email=" & Uri.EscapeDataString(Str_Email) & "&avis=" & Uri.EscapeDataString(Str_Avis))
    End Sub

    ''' <summary>Asks the server whether the account and key hold a licence: only its answer "VALIDE" grants one.</summary>
    Public Function Verification_Logiciel(Str_Email As String, Str_Key As String) As Etat_Licence
        Dim Str_Reponse As String = Requete_Serveur("licence", "email=" & Uri.EscapeDataString(Str_Email) & "&cle=" & Uri.EscapeDataString(Str_Key))
        If Str_Reponse Is Nothing Then Return Etat_Licence.Erreur_Connexion
        If Str_Reponse = "VALIDE" Then Return Etat_Licence.Key_Valide
        Return Etat_Licence.Key_Bloqué
    End Function

    ''' <summary>Posts the form-encoded fields to the server and returns its answer, or Nothing when it cannot be reached in time.</summary>
    Private Function Requete_Serveur(Str_Chemin As String, Str_Champs As String) As String
        Dim My_Fichier_Ini As New Class_Fichier_Ini
        Dim Str_Adresse As String = "http://" & My_Fichier_Ini.Function_Read_Valeur_Fichier_INI_XML("SERVEUR", "ADRESSE") & ":" & My_Fichier_Ini.Function_Read_Valeur_Fichier_INI_XML("SERVEUR", "PORT") & "/" & Str_Chemin
        Try
            Dim Requete As HttpWebRequest = WebRequest.Create(Str_Adresse)
            Requete.Method = "POST"
            Requete.ContentType = "application/x-www-form-urlencoded"
            Requete.Timeout = Int_Delai_serveur_ms
            Requete.ReadWriteTimeout = Int_Delai_serveur_ms
            Dim Octets As Byte() = Encoding.UTF8.GetBytes(Str_Champs)
            Requete.ContentLength = Octets.Length
            Using Flux As Stream = Requete.GetRequestStream()
                Flux.Write(Octets, 0, Octets.Length)
            End Using
            Using Reponse As WebResponse = Requete.GetResponse()
                Using Lecteur As New StreamReader(Reponse.GetResponseStream(), Encoding.UTF8)
                    Return Lecteur.ReadToEnd().Trim()
                End Using
            End Using
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

End Class
