Imports System.IO
Imports System.Xml.Linq

''' <summary>
''' The settings file: an XML file in the user folder, made on first use from the default shipped
''' in the Modeles folder. A section holds either keys (&lt;Cle Nom="..." Valeur="..."/&gt;) or the
''' rows of a settings grid (&lt;Ligne Bloc="..." Attribut="..." Description="..." Liste="..."/&gt;).
''' The file is read once and kept until it changes on disk, since this class is created inside
''' loops over the drawing.
''' </summary>
Public Class Class_Fichier_Ini

    Private Shared Document_cache As XDocument
    Private Shared Str_Path_cache As String = ""
    Private Shared Date_cache As Date

    ''' <summary>The user's settings file, or the shipped default while the user has none.</summary>
    Private Function Document_INI() As XDocument
        Dim Str_Path As String = Path_Fichier_INI()
        If Not File.Exists(Str_Path) Then Str_Path = Path_Fichier_INI_defaut()
        If Document_cache Is Nothing OrElse Str_Path <> Str_Path_cache OrElse File.GetLastWriteTimeUtc(Str_Path) <> Date_cache Then
            Document_cache = XDocument.Load(Str_Path)
            Str_Path_cache = Str_Path
            Date_cache = File.GetLastWriteTimeUtc(Str_Path)
        End If
        Return Document_cache
    End Function

    Public Function Path_Fichier_INI() As String
        Return Path.Combine(New Class_Logiciel_DRANERO_Brasanix().Path_Dossier_User(), "Parametres.xml")
    End Function

    Private Function Path_Fichier_INI_defaut() As String
        Return Path.Combine(New Class_Logiciel_DRANERO_Brasanix().Path_Dossier_Modeles(), "Parametres.xml")
    End Function

    Private Function Section(Str_Section As String) As XElement
        Return Document_INI().Root.Elements("Section").FirstOrDefault(Function(s) s.@Nom = Str_Section)
    End Function

    ''' <summary>Returns the value of the key, or "" when the section or the key is absent.</summary>
    Public Function Function_Read_Valeur_Fichier_INI_XML(Str_Section As String, Str_Cle As String) As String
        Dim Element_Section As XElement = Section(Str_Section)
        If Element_Section Is Nothing Then Return ""
        Dim Element_Cle = Element_Section.Elements("Cle").FirstOrDefault(Function(c) c.@Nom = Str_Cle)
        If Element_Cle Is Nothing Then Return ""
        Return If(Element_Cle.@Valeur, "")
    End Function

    ''' <summary>
    ''' Appends one row per line of the section into the grid's four columns Column_Name,
    ''' Column_Attribut, Column_Description and Column_Liste.
    ''' </summary>
    Public Sub Function_Open_DATAGRDIVEIW_Fichier_INI_XML(Str_Section As String, MyDatagridview As DataGridView)
        Dim Element_Section As XElement = Section(Str_Section)
        If Element_Section Is Nothing Then Exit Sub
        For Each Ligne In Element_Section.Elements("Ligne")
            Dim Int_index As Integer = MyDatagridview.Rows.Add()
            MyDatagridview.Item("Column_Name", Int_index).Value = If(Ligne.@Bloc, "")
            MyDatagridview.Item("Column_Attribut", Int_index).Value = If(Ligne.@Attribut, "")
            MyDatagridview.Item("Column_Description", Int_index).Value = If(Ligne.@Description, "")
            MyDatagridview.Item("Column_Liste", Int_index).Value = If(Ligne.@Liste, "")
        Next
    End Sub

    ''' <summary>Stores the value of the key in the user's settings file, adding the section or the key when absent.</summary>
    Public Sub Function_Write_Valeur_Fichier_INI_XML(Str_Section As String, Str_Cle As String, Str_Valeur As String)
        Verification_Fichier_INI()
        Dim Document As XDocument = Document_INI()
        Dim Element_Section As XElement = Section(Str_Section)
        If Element_Section Is Nothing Then
            Element_Section = <Section Nom=<%= Str_Section %>/>
            Document.Root.Add(Element_Section)
        End If
        Dim Element_Cle = Element_Section.Elements("Cle").FirstOrDefault(Function(c) c.@Nom = Str_Cle)
        If Element_Cle Is Nothing Then
            Element_Cle = <Cle Nom=<%= Str_Cle %>/>
            Element_Section.Add(Element_Cle)
        End If
        Element_Cle.@Valeur = Str_Valeur
        Document.Save(Path_Fichier_INI())
        Date_cache = File.GetLastWriteTimeUtc(Path_Fichier_INI())
    End Sub

    ''' <summary>Creates the user's settings file from the shipped default when it is missing.</summary>
    Public Sub Verification_Fichier_INI()
        If Not File.Exists(Path_Fichier_INI()) Then
            Directory.CreateDirectory(Path.GetDirectoryName(Path_Fichier_INI()))
            File.Copy(Path_Fichier_INI_defaut(), Path_Fichier_INI())
        End If
    End Sub

End Class
