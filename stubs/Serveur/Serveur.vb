' Stand-in for the editor's server (licence check and user feedback), written for this project.
' It listens on 127.0.0.1 at the port it is given, ALWAYS refuses a licence, and appends each
' feedback message, with its e-mail, to the file it is given.
'
' Start:  mono Serveur.exe <port> <feedback file>       (stop it by ending the process)
'
' Protocol: HTTP POST on http://127.0.0.1:<port>/, body application/x-www-form-urlencoded in UTF-8,
' answer text/plain in UTF-8.
'   /licence   email=...&cle=...    answer "BLOQUE" (always; a granted licence would be "VALIDE")
'   /avis      email=...&avis=...   answer "OK"; appends the line  <email> TAB <avis>  to the file
'                                   (line breaks inside the message become spaces)
'   any other path                  status 404
Imports System.IO
Imports System.Net
Imports System.Text

Module Serveur

    Sub Main(Arguments As String())
        Dim Str_Port As String = Arguments(0)
        Dim Str_Fichier_Avis As String = Arguments(1)
        Using Ecoute As New HttpListener
            Ecoute.Prefixes.Add("http://127.0.0.1:" & Str_Port & "/")
            Ecoute.Start()
            Console.WriteLine("Serveur à l'écoute sur 127.0.0.1:" & Str_Port & ", avis dans " & Str_Fichier_Avis)
            Do
                Dim Contexte As HttpListenerContext = Ecoute.GetContext()
                Dim Champs As Dictionary(Of String, String)
                Using Lecteur As New StreamReader(Contexte.Request.InputStream, Encoding.UTF8)
                    Champs = Lire_Champs(Lecteur.ReadToEnd())
                End Using
                Dim Str_Reponse As String = ""
                Select Case Contexte.Request.Url.AbsolutePath
                    Case "/licence"
                        Str_Reponse = "BLOQUE"
                    Case "/avis"
                        Dim Str_Avis As String = Valeur(Champs, "avis").Replace(vbCr, " ").Replace(vbLf, " ")
                        File.AppendAllText(Str_Fichier_Avis, Valeur(Champs, "email") & vbTab & Str_Avis & Environment.NewLine, New UTF8Encoding(False))
                        Str_Reponse = "OK"
                    Case Else
                        Contexte.Response.StatusCode = 404
                End Select
                Dim Octets As Byte() = Encoding.UTF8.GetBytes(Str_Reponse)
                Contexte.Response.ContentType = "text/plain; charset=utf-8"
                Contexte.Response.ContentLength64 = Octets.Length
                Contexte.Response.OutputStream.Write(Octets, 0, Octets.Length)
                Contexte.Response.Close()
            Loop
        End Using
    End Sub

    ''' <summary>Reads the fields of a form-encoded body: name=value pairs joined by "&amp;".</summary>
    Private Function Lire_Champs(Str_Corps As String) As Dictionary(Of String, String)
        Dim Champs As New Dictionary(Of String, String)
        For Each Str_Paire In Str_Corps.Split("&"c)
            Dim Parties As String() = Str_Paire.Split("="c)
            If Parties.Length = 2 Then Champs(Decoder(Parties(0))) = Decoder(Parties(1))
        Next
        Return Champs
    End Function

    Private Function Decoder(Str_Texte As String) As String
        Return Uri.UnescapeDataString(Str_Texte.Replace("+", " "))
    End Function

    Private Function Valeur(Champs As Dictionary(Of String, String), Str_Nom As String) As String
        Dim Str_Valeur As String = ""
        Champs.TryGetValue(Str_Nom, Str_Valeur)
        Return Str_Valeur
    End Function

End Module
