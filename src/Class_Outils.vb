Imports System.IO
Imports System.Drawing.Imaging

''' <summary>
''' General tools: whether a file is locked, the editing commands of the grids (clear, duplicate,
''' copy and paste cells or lines), the split of a " # " joined cell, the numeric sort of a block
''' list, and the resizing of the logo. The grid commands never write into a read-only or gray
''' cell (the folio rows of the départ grid) nor into a HANDLE_* column; every value they write
''' raises CellValueChanged, which carries the change into the drawing.
''' </summary>
Public Class Class_Outils
    Implements IDisposable

    ' Flag: Has Dispose already been called?
    Dim disposed As Boolean = False
    ' Instantiate a SafeHandle instance.
    Dim handle As System.Runtime.InteropServices.SafeHandle =
        New Microsoft.Win32.SafeHandles.SafeFileHandle(IntPtr.Zero, True)

    ' Public implementation of Dispose pattern callable by consumers.
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ' Protected implementation of Dispose pattern.
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If disposed Then
            Return
        End If
        If disposing Then
            handle.Dispose()
        End If
        disposed = True
    End Sub

    ''' <summary>
    ''' True when another program holds the file open (a workbook open in Excel, a drawing open in
    ''' a CAD program). A file that does not exist yet is not in use.
    ''' </summary>
    Public Function FileInUse(Str_Path As String) As Boolean
        If Not File.Exists(Str_Path) Then Return False
        Try
            Using Fichier As New FileStream(Str_Path, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
            End Using
        Catch ex As IOException
            Return True
        Catch ex As UnauthorizedAccessException
            Return True
        End Try
        Return False
    End Function

    ''' <summary>A cell the grid commands may write: not read-only, not gray, not a handle.</summary>
    Private Function Bool_cellule_modifiable(MyCellule As DataGridViewCell) As Boolean
        If MyCellule.ReadOnly Then Return False
        If MyCellule.Style.BackColor = Color.Gray Then Return False
        Return Not MyCellule.OwningColumn.Name.StartsWith("HANDLE_")
    End Function

    ''' <summary>The rows holding a selected cell, top to bottom.</summary>
    Private Function Liste_lignes_selectionnees(MyDatagridview As DataGridView) As List(Of Integer)
        Dim Liste As New List(Of Integer)
        For Each MyCellule As DataGridViewCell In MyDatagridview.SelectedCells
            If Not Liste.Contains(MyCellule.RowIndex) Then Liste.Add(MyCellule.RowIndex)
        Next
        Liste.Sort()
        Return Liste
    End Function

    ''' <summary>
    ''' Writes row Int_source into row Int_cible, cell by cell, where both cells may be written (a
    ''' gray row is neither copied nor overwritten).
    ''' </summary>
    Private Sub Copier_valeurs_ligne(MyDatagridview As DataGridView, Int_source As Integer, Int_cible As Integer)
        If Int_cible < 0 Or Int_cible >= MyDatagridview.RowCount Or Int_cible = Int_source Then Exit Sub
        For j = 0 To MyDatagridview.ColumnCount - 1
            If Bool_cellule_modifiable(MyDatagridview.Item(j, Int_source)) And Bool_cellule_modifiable(MyDatagridview.Item(j, Int_cible)) Then
                MyDatagridview.Item(j, Int_cible).Value = MyDatagridview.Item(j, Int_source).Value
            End If
        Next
    End Sub

    ''' <summary>Empties the selected cells.</summary>
    Public Sub Suppresion_valeur_cellule_Datagridview(MyDatagridview As DataGridView)
        For Each MyCellule As DataGridViewCell In MyDatagridview.SelectedCells
            If Bool_cellule_modifiable(MyCellule) Then MyCellule.Value = ""
        Next
        ' The cell being edited takes the new value, as in Coller_Datagridview.
        MyDatagridview.RefreshEdit()
    End Sub

    ''' <summary>
    ''' Empties the rows of the selected cells. The rows stay: each départ row stands for a départ
    ''' block of the folio, which keeps its place.
    ''' </summary>
    Public Sub Effacer_Ligne_Datagridview(MyDatagridview As DataGridView)
        For Each Int_ligne In Liste_lignes_selectionnees(MyDatagridview)
            For j = 0 To MyDatagridview.ColumnCount - 1
                If Bool_cellule_modifiable(MyDatagridview.Item(j, Int_ligne)) Then
                    MyDatagridview.Item(j, Int_ligne).Value = ""
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Copies each selected row into the row below it. The rows are taken from the bottom up, so
    ''' that each one is copied before it is overwritten.
    ''' </summary>
    Public Sub Dupliquer_Ligne_Aval_Datagridview(MyDatagridview As DataGridView)
        Dim Liste = Liste_lignes_selectionnees(MyDatagridview)
        Liste.Reverse()
        For Each Int_ligne In Liste
            Copier_valeurs_ligne(MyDatagridview, Int_ligne, Int_ligne + 1)
        Next
    End Sub

    ''' <summary>Copies each selected row into the row above it, from the top down.</summary>
    Public Sub Dupliquer_Ligne_Amont_Datagridview(MyDatagridview As DataGridView)
        For Each Int_ligne In Liste_lignes_selectionnees(MyDatagridview)
            Copier_valeurs_ligne(MyDatagridview, Int_ligne, Int_ligne - 1)
        Next
    End Sub

    ''' <summary>
    ''' Keeps the row of the selected cell in Int_row for a later Coller_Ligne_Datagridview. A
    ''' gray row is not copied, and Int_row keeps the line copied before.
    ''' </summary>
    Public Sub Copier_Ligne_Datagridview(MyDatagridview As DataGridView, ByRef Int_row As Integer)
        If MyDatagridview.SelectedCells.Count = 0 Then Exit Sub
        Dim Int_ligne As Integer = MyDatagridview.SelectedCells(0).RowIndex
        If MyDatagridview.Item(MyDatagridview.SelectedCells(0).ColumnIndex, Int_ligne).Style.BackColor = Color.Gray Then Exit Sub
        Int_row = Int_ligne
    End Sub

    ''' <summary>Writes the line copied (row Int_row; -1 when none) into each selected row.</summary>
    Public Sub Coller_Ligne_Datagridview(MyDatagridview As DataGridView, Int_row As Integer)
        If Int_row < 0 Or Int_row >= MyDatagridview.RowCount Then Exit Sub
        For Each Int_ligne In Liste_lignes_selectionnees(MyDatagridview)
            Copier_valeurs_ligne(MyDatagridview, Int_row, Int_ligne)
        Next
    End Sub

    ''' <summary>
    ''' Copies the selected cells into Liste, one row per cell: its row and column offsets from the
    ''' top-left selected cell, then its value. Int_nbre is the number of cells copied.
    ''' </summary>
    Public Sub Copier_Datagridview(MyDatagridview As DataGridView, ByRef Int_nbre As Integer, ByRef Liste As Object)
        Dim Int_nombre As Integer = MyDatagridview.SelectedCells.Count
        If Int_nombre = 0 Then Exit Sub
        Dim Int_ligne_min As Integer = Integer.MaxValue
        Dim Int_colonne_min As Integer = Integer.MaxValue
        For Each MyCellule As DataGridViewCell In MyDatagridview.SelectedCells
            Int_ligne_min = Math.Min(Int_ligne_min, MyCellule.RowIndex)
            Int_colonne_min = Math.Min(Int_colonne_min, MyCellule.ColumnIndex)
        Next
        Dim Tableau(Int_nombre - 1, 2) As Object
        Dim k As Integer = 0
        For Each MyCellule As DataGridViewCell In MyDatagridview.SelectedCells
            Tableau(k, 0) = MyCellule.RowIndex - Int_ligne_min
            Tableau(k, 1) = MyCellule.ColumnIndex - Int_colonne_min
            Tableau(k, 2) = MyCellule.Value
            k = k + 1
        Next
        Liste = Tableau
        Int_nbre = Int_nombre
    End Sub

    ''' <summary>
    ''' Pastes the cells copied by Copier_Datagridview from the top-left selected cell, in the same
    ''' shape. Cells that fall outside the grid, in a hidden column or in a cell that may not be
    ''' written are left out. With nothing copied, nothing changes.
    ''' </summary>
    Public Sub Coller_Datagridview(MyDatagridview As DataGridView, Int_nbre As Integer, Liste As Object)
        If Int_nbre = 0 Or Liste Is Nothing Or MyDatagridview.SelectedCells.Count = 0 Then Exit Sub
        Dim Int_ligne_min As Integer = Integer.MaxValue
        Dim Int_colonne_min As Integer = Integer.MaxValue
        For Each MyCellule As DataGridViewCell In MyDatagridview.SelectedCells
            Int_ligne_min = Math.Min(Int_ligne_min, MyCellule.RowIndex)
            Int_colonne_min = Math.Min(Int_colonne_min, MyCellule.ColumnIndex)
        Next
        For k = 0 To Int_nbre - 1
            Dim Int_ligne As Integer = Int_ligne_min + Liste(k, 0)
            Dim Int_colonne As Integer = Int_colonne_min + Liste(k, 1)
            If Int_ligne < MyDatagridview.RowCount And Int_colonne < MyDatagridview.ColumnCount Then
                If MyDatagridview.Columns(Int_colonne).Visible And Bool_cellule_modifiable(MyDatagridview.Item(Int_colonne, Int_ligne)) Then
                    MyDatagridview.Item(Int_colonne, Int_ligne).Value = Liste(k, 2)
                End If
            End If
        Next
        ' A current cell in edit mode (Mono opens one on the keystroke) takes the new value, so
        ' ending the edit does not write the old text back.
        MyDatagridview.RefreshEdit()
    End Sub

    ''' <summary>
    ''' Part Int_partie (1, 2 or 3) of a cell that the reader joined with " # ": "A # B # C" gives
    ''' "A", "B" and "C"; " # B" gives "" and "B". A part that is not there, or an empty cell,
    ''' gives "". A "#" after the second one stays in part 3.
    ''' </summary>
    Public Function Couper_Texte_en_3_en_fonction_hastag(Str_texte As Object, Int_partie As Integer) As String
        If Str_texte Is Nothing OrElse IsDBNull(Str_texte) Then Return ""
        Dim Parties() As String = CStr(Str_texte).Split(New Char() {"#"c}, 3)
        If Int_partie < 1 Or Int_partie > Parties.Length Then Return ""
        Return Parties(Int_partie - 1).Trim()
    End Function

    ''' <summary>
    ''' Sorts the rows by the first column, then by the second, both ascending and compared as
    ''' numbers (297 comes before 1000).
    ''' </summary>
    Public Sub Trier_Datagridview_Deux_Colonnes(MyDatagridview As DataGridView, Str_colonne_1 As String, Str_colonne_2 As String)
        MyDatagridview.Sort(New Comparateur_Deux_Colonnes(Str_colonne_1, Str_colonne_2))
    End Sub

    Private Class Comparateur_Deux_Colonnes
        Implements IComparer

        Private Str_colonne_1 As String
        Private Str_colonne_2 As String

        Public Sub New(Str_colonne_1 As String, Str_colonne_2 As String)
            Me.Str_colonne_1 = Str_colonne_1
            Me.Str_colonne_2 = Str_colonne_2
        End Sub

        Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
            Dim Ligne_x As DataGridViewRow = x
            Dim Ligne_y As DataGridViewRow = y
            Dim Int_resultat As Integer = Convert.ToDouble(Ligne_x.Cells(Str_colonne_1).Value).CompareTo(Convert.ToDouble(Ligne_y.Cells(Str_colonne_1).Value))
            If Int_resultat = 0 Then
                Int_resultat = Convert.ToDouble(Ligne_x.Cells(Str_colonne_2).Value).CompareTo(Convert.ToDouble(Ligne_y.Cells(Str_colonne_2).Value))
            End If
            Return Int_resultat
        End Function
    End Class

    ''' <summary>Removes the rows whose cell in column Str_colonne is empty.</summary>
    Public Sub Delete_row_vide(MyDatagridview As DataGridView, Str_colonne As String)
        For i = MyDatagridview.RowCount - 1 To 0 Step -1
            If MyDatagridview.Rows(i).IsNewRow = False Then
                If CStr(MyDatagridview.Item(Str_colonne, i).Value) = "" Then
                    MyDatagridview.Rows.RemoveAt(i)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Saves the image Str_source as a JPEG of Dbl_largeur × Dbl_hauteur pixels at
    ''' Str_destination (the logo beside the drawing, which the title block shows). A file that
    ''' cannot be read or written is reported to the user.
    ''' </summary>
    Public Sub resizeImage(Str_source As String, Str_destination As String, Dbl_largeur As Double, Dbl_hauteur As Double)
        Try
            Using Image_source As Image = Image.FromFile(Str_source)
                ' Saved through a file stream, whose path goes through the framework's file
                ' handling like every other path of the program.
                Using Image_finale As New Bitmap(Image_source, CInt(Dbl_largeur), CInt(Dbl_hauteur)), Flux As New FileStream(Str_destination, FileMode.Create)
                    Image_finale.Save(Flux, ImageFormat.Jpeg)
                End Using
            End Using
        Catch ex As Exception
            MsgBox(My.Resources.Erreur & ex.Message, vbInformation, "DRANERO-BrasaNix")
        End Try
    End Sub
End Class
