''' <summary>
''' The départ grid's link to the drawing (every value written into a départ row replaces or
''' updates its blocks) and the grids' copy and paste commands.
''' </summary>
Partial Public Class Form_Schema_Elec
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Carries a value written into a départ row (typed, pasted, duplicated, cleared, imported or
    ''' dropped) into the drawing. Nothing is done while the grid is filled from the drawing, on a
    ''' folio row or in a HANDLE_* column, which the block replacements write themselves. Each
    ''' handle is read just before the call that replaces its block.
    ''' </summary>
    Private Sub DataGridView_Départs_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView_Départs.CellValueChanged
        If bool_modif_Datagridview = False Or bool_open_dwg = False Or e.RowIndex < 0 Then Exit Sub
        If DataGridView_Départs.Item("NOM_DEPART", e.RowIndex).Style.BackColor = Color.Gray Then Exit Sub
        Dim Str_Champ_name As String = DataGridView_Départs.Columns(e.ColumnIndex).Name
        If Str_Champ_name.StartsWith("HANDLE_") Then Exit Sub
        Dim G As DataGridView = DataGridView_Départs
        Dim r As Integer = e.RowIndex
        Dim T As Class_Read_Save_Schema.Type_modif_Protection = Class_Read_Save_Schema.Type_modif_Protection.Depart

        Using rs As New Class_Read_Save_Schema
            Select Case Str_Champ_name
                Case "NOM_DEPART", "DESCRIPTION", "TYPE_CABLE", "CABLE", "PUISSANCE", "LONGUEUR", "COMMENTAIRE", "Column_Reference"
                    rs.Bloc_Depart_Save_Attribut(db, G, r, G.Item("HANDLE_DEPART", r).Value)
            End Select
            ' With another model only the départ block is the program's; its other columns are hidden.
            If My_Form_Parametre.RadioButton_Autre_model.Checked = False Then
                Select Case Str_Champ_name
                    Case "TYPE_PROTECTION"
                        ' Every block name of the départ ends with the digit of the protection type.
                        rs.Bloc_PROTECTION_Modification(db, G, r, G.Item("HANDLE_PROTECTION", r).Value, T)
                        rs.Bloc_ACCESSOIRE_PROTECTION_Modification(db, G, r, G.Item("HANDLE_ACCESSOIRE_PROTECTION", r).Value, T)
                        rs.Bloc_APRES_PROTECTION_Modification(db, G, r, G.Item("HANDLE_APRES_PROT", r).Value)
                        rs.Bloc_Raccordement_Modification(db, G, r, G.Item("HANDLE_RACCORDEMENT", r).Value)
                        rs.Bloc_RAC_AMONT_Modification(db, G, r, G.Item("HANDLE_AMONT_RAC", r).Value, T)
                    Case "PROTECTION", "DIFFERENTIEL"
                        rs.Bloc_PROTECTION_Modification(db, G, r, G.Item("HANDLE_PROTECTION", r).Value, T)
                    Case "REPERE", "INTENSITE", "TYPE"
                        rs.Bloc_PROTECTION_Save_Attribut(db, G, r, G.Item("HANDLE_PROTECTION", r).Value)
                    Case "AMONT_RAC"
                        rs.Bloc_RAC_AMONT_Modification(db, G, r, G.Item("HANDLE_AMONT_RAC", r).Value, T)
                    Case "APRES_PROT"
                        rs.Bloc_APRES_PROTECTION_Modification(db, G, r, G.Item("HANDLE_APRES_PROT", r).Value)
                    Case "REPERE_APRES_PROT"
                        rs.Bloc_APRES_PROT_Save_Attribut(db, G, r, G.Item("HANDLE_APRES_PROT", r).Value)
                    Case "ACCESSOIRE_PROTECTION"
                        rs.Bloc_ACCESSOIRE_PROTECTION_Modification(db, G, r, G.Item("HANDLE_ACCESSOIRE_PROTECTION", r).Value, T)
                    Case "REPERE_ACCESSOIRE_PROTECTION"
                        rs.Bloc_ACCESSOIRE_PROTECTION_Save_Attribut(db, G, r, G.Item("HANDLE_ACCESSOIRE_PROTECTION", r).Value)
                    Case "RACCORDEMENT"
                        rs.Bloc_Raccordement_Modification(db, G, r, G.Item("HANDLE_RACCORDEMENT", r).Value)
                    Case "REPERE_RACCORDEMENT"
                        rs.Bloc_RACCORDEMENT_Save_Attribut(db, G, r, G.Item("HANDLE_RACCORDEMENT", r).Value)
                End Select
            End If
        End Using
        Bool_modification_du_dwg = True

        ' A line being cleared is redrawn once, by its command, when all its cells are done.
        If bool_effacer_ligne = False Then
            hDevice.OnSize(panel1.Bounds)
            hDevice.Update()
        End If
    End Sub

    ''' <summary>A choice made in a list cell is committed at once, so that it reaches the drawing.</summary>
    Private Sub DataGridView_Départs_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles DataGridView_Départs.CurrentCellDirtyStateChanged
        If TypeOf DataGridView_Départs.CurrentCell Is DataGridViewComboBoxCell And DataGridView_Départs.IsCurrentCellDirty Then
            DataGridView_Départs.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub

    Private Sub CopierToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopierToolStripMenuItem.Click
        Dim outils As New Class_Outils()
        outils.Copier_Datagridview(DataGridView_Départs, nbre_de_copie, liste_copier)
    End Sub

    Private Sub CollerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CollerToolStripMenuItem.Click
        Dim outils As New Class_Outils()
        outils.Coller_Datagridview(DataGridView_Départs, nbre_de_copie, liste_copier)
    End Sub

    ''' <summary>Ctrl+C, Ctrl+V and Ctrl+X on the revision grid, with its own copy buffer.</summary>
    Private Sub DataGridView_Indice_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DataGridView_Indice.KeyPress
        Dim outils As New Class_Outils()
        If e.KeyChar = Chr(3) Then
            outils.Copier_Datagridview(DataGridView_Indice, nbre_de_copie_Indice, liste_copier_Indice)
        End If
        If e.KeyChar = Chr(22) Then
            outils.Coller_Datagridview(DataGridView_Indice, nbre_de_copie_Indice, liste_copier_Indice)
        End If
        If e.KeyChar = Chr(24) Then
            outils.Copier_Datagridview(DataGridView_Indice, nbre_de_copie_Indice, liste_copier_Indice)
            outils.Suppresion_valeur_cellule_Datagridview(DataGridView_Indice)
        End If
    End Sub

End Class
