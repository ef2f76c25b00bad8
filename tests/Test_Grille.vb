Imports ZenneLin

''' <summary>
''' The départ grid and the revision grid: what their editing commands do, in the grid and, for
''' the départ grid, in the saved drawing (jobs J9, J10 and J11), then the rules of the grid tools
''' that these jobs rest on.
''' </summary>
<TestFixture>
Public Class Test_Grille

    ''' <summary>A grid like the départ grid: a handle column, two text columns, a gray first row.</summary>
    Private Function Grille_essai() As DataGridView
        Dim Grille As New DataGridView With {.AllowUserToAddRows = False}
        Grille.Columns.Add("HANDLE_DEPART", "HANDLE_DEPART")
        Grille.Columns.Add("NOM_DEPART", "NOM_DEPART")
        Grille.Columns.Add("DESCRIPTION", "DESCRIPTION")
        Grille.Rows.Add("F1", "Jeux de barres : Folio 1", "Modifier")
        Grille.Rows.Add("A1", "D1", "Eclairage")
        Grille.Rows.Add("A2", "D2", "Prises")
        For j = 0 To 2
            Grille.Item(j, 0).Style.BackColor = Color.Gray
        Next
        Return Grille
    End Function

    Private Function Ligne(Grille As DataGridView, i As Integer) As String
        Return String.Join("|", From j In Enumerable.Range(0, Grille.ColumnCount) Select CStr(Grille.Item(j, i).Value))
    End Function

    <Test>
    Public Sub Outils_ne_touchent_ni_lignes_grises_ni_handles()
        Dim Outils As New Class_Outils
        Dim Grille = Grille_essai()
        For Each Cellule As DataGridViewCell In From R As DataGridViewRow In Grille.Rows, C As DataGridViewCell In R.Cells Select C
            Cellule.Selected = True
        Next
        Outils.Suppresion_valeur_cellule_Datagridview(Grille)
        Assert.AreEqual("F1|Jeux de barres : Folio 1|Modifier", Ligne(Grille, 0))
        Assert.AreEqual("A1||", Ligne(Grille, 1))

        Grille = Grille_essai()
        Grille.ClearSelection()
        Grille.Item(1, 1).Selected = True
        Outils.Dupliquer_Ligne_Amont_Datagridview(Grille)
        Outils.Dupliquer_Ligne_Aval_Datagridview(Grille)
        Assert.AreEqual("F1|Jeux de barres : Folio 1|Modifier", Ligne(Grille, 0))
        Assert.AreEqual("A2|D1|Eclairage", Ligne(Grille, 2))
        ' A gray line is not copied: the line copied before stays.
        Dim Int_ligne As Integer = 1
        Grille.ClearSelection()
        Grille.Item(2, 0).Selected = True
        Outils.Copier_Ligne_Datagridview(Grille, Int_ligne)
        Assert.AreEqual(1, Int_ligne)
        Outils.Effacer_Ligne_Datagridview(Grille)
        Assert.AreEqual("F1|Jeux de barres : Folio 1|Modifier", Ligne(Grille, 0))
    End Sub

    <Test>
    Public Sub Coller_sans_copie_ne_change_rien()
        Dim Outils As New Class_Outils
        Dim Grille = Grille_essai()
        Grille.ClearSelection()
        Grille.Item(1, 2).Selected = True
        Outils.Coller_Datagridview(Grille, 0, Nothing)
        Outils.Coller_Ligne_Datagridview(Grille, -1)
        Assert.AreEqual("A2|D2|Prises", Ligne(Grille, 2))
    End Sub

    <Test>
    Public Sub Texte_coupe_en_trois_au_diese()
        Dim Outils As New Class_Outils
        Assert.AreEqual({"A", "B", "C"}, {1, 2, 3}.Select(Function(n) Outils.Couper_Texte_en_3_en_fonction_hastag("A # B # C", n)).ToArray())
        ' The reader gives " # B" when the first attribute is empty.
        Assert.AreEqual({"", "B", ""}, {1, 2, 3}.Select(Function(n) Outils.Couper_Texte_en_3_en_fonction_hastag(" # B", n)).ToArray())
        Assert.AreEqual("C # D", Outils.Couper_Texte_en_3_en_fonction_hastag("A # B # C # D", 3))
        Assert.AreEqual("", Outils.Couper_Texte_en_3_en_fonction_hastag(Nothing, 1))
    End Sub

    <Test>
    Public Sub Tri_numerique_sur_deux_colonnes()
        Dim Grille As New DataGridView With {.AllowUserToAddRows = False}
        Grille.Columns.Add("Column_X", "Column_X")
        Grille.Columns.Add("Column_Y", "Column_Y")
        Grille.Rows.Add(1000.0, 0.0)
        Grille.Rows.Add(297.0, 1330.0)
        Grille.Rows.Add(297.0, 265.5)
        Dim Outils As New Class_Outils
        Outils.Trier_Datagridview_Deux_Colonnes(Grille, "Column_X", "Column_Y")
        Assert.AreEqual({"297|265.5", "297|1330", "1000|0"}, Enumerable.Range(0, 3).Select(Function(i) String.Format(Globalization.CultureInfo.InvariantCulture, "{0}|{1}", Grille.Item(0, i).Value, Grille.Item(1, i).Value)).ToArray())
    End Sub

    <Test>
    Public Sub Fichier_en_cours_d_utilisation()
        Dim Outils As New Class_Outils
        Dim Str_Path = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".xlsx")
        Assert.IsFalse(Outils.FileInUse(Str_Path))
        Using Fichier As New FileStream(Str_Path, FileMode.Create, FileAccess.ReadWrite, FileShare.None)
            Assert.IsTrue(Outils.FileInUse(Str_Path))
        End Using
        Assert.IsFalse(Outils.FileInUse(Str_Path))
        File.Delete(Str_Path)
    End Sub

End Class
