Imports Teigha.DatabaseServices

''' <summary>
''' The cables of a layout-plan drawing: its cable-label blocks (the blocks of the cable-label
''' export, named by Form_Export_Carnet_cable.ImageList_exporter) with their attributes, one row
''' each. A row dragged onto the départ grid hands over its values; the checked rows are imported
''' from the selected départ on. One instance lives with the main window: closing only hides it.
''' </summary>
Public Class Form_Import_Depuis_Plan_Dimplantations

    ''' <summary>Asks for the layout plan and lists its cables. False when cancelled or none found.</summary>
    Public Function Creation_Carnet_Cables_Plan_dimplantations_pour_schema_elec(DataGridView_Departs As DataGridView) As Boolean
        If OpenFileDialog_DWG.ShowDialog() <> DialogResult.OK Then
            Return False
        End If
        Dim Liste_blocs As New List(Of String)
        Using Form_Export As New Form_Export_Carnet_cable
            For Each Str_Nom_bloc As String In Form_Export.ImageList_exporter.Images.Keys
                Liste_blocs.Add(Str_Nom_bloc)
            Next
        End Using
        DataGridView_Plan.Rows.Clear()
        Try
            Using db_plan As New Database(False, False)
                db_plan.ReadDwgFile(OpenFileDialog_DWG.FileName, FileOpenMode.OpenForReadAndAllShare, False, Nothing)
                Using ta As Transaction = db_plan.TransactionManager.StartTransaction()
                    Using btr As BlockTableRecord = ta.GetObject(DirectCast(db_plan.BlockTableId.GetObject(OpenMode.ForRead), BlockTable)(BlockTableRecord.ModelSpace), OpenMode.ForRead)
                        For Each ObjId As ObjectId In btr
                            Using obj As DBObject = ta.GetObject(ObjId, OpenMode.ForRead)
                                If TypeOf obj Is BlockReference Then
                                    Dim Repere As BlockReference = obj
                                    If Liste_blocs.Contains(Repere.Name) Then
                                        Dim Int_ligne As Integer = DataGridView_Plan.Rows.Add()
                                        DataGridView_Plan.Item("Column_CheckBox", Int_ligne).Value = False
                                        For i = 0 To Repere.AttributeCollection.Count - 1
                                            Using Attribut As AttributeReference = ta.GetObject(Repere.AttributeCollection.Item(i), OpenMode.ForRead)
                                                Dim Str_colonne As String = Colonne_attribut(Attribut.Tag)
                                                If Str_colonne <> "" Then
                                                    DataGridView_Plan.Item(Str_colonne, Int_ligne).Value = Attribut.TextString
                                                End If
                                            End Using
                                        Next
                                    End If
                                End If
                            End Using
                        Next
                    End Using
                End Using
            End Using
        Catch ex As Teigha.Runtime.Exception
            MsgBox(My.Resources.Erreur & ex.Message, MsgBoxStyle.Critical, "DRANERO-BrasaNix")
            Return False
        End Try
        If DataGridView_Plan.RowCount = 0 Then
            MsgBox("Aucun repère de câble trouvé dans ce plan.", MsgBoxStyle.Information, "DRANERO-BrasaNix")
            Return False
        End If
        Verification_départ_importe(DataGridView_Departs)
        Return True
    End Function

    ''' <summary>
    ''' The column of the list that a cable-label attribute fills, "" for the others. The tags are
    ''' those of the départ block.
    ''' </summary>
    Private Function Colonne_attribut(Str_Tag As String) As String
        Select Case Str_Tag
            Case "NOM_DEPART" : Return "Column_Reperer"
            Case "CABLE" : Return "Column_Section"
            Case "TYPE_CABLE" : Return "Column_Type"
            Case "DESCRIPTION" : Return "Column_Description"
            Case "PUISSANCE" : Return "Column_Puissance"
            Case "LONGUEUR" : Return "Column_Longueur"
            Case "COMMENTAIRE" : Return "Column_Commentaire"
        End Select
        Return ""
    End Function

    ''' <summary>Greens the cables whose repère is already the name of a départ.</summary>
    Public Sub Verification_départ_importe(DataGridView_Departs As DataGridView)
        For Each Ligne As DataGridViewRow In DataGridView_Plan.Rows
            Dim Str_repere As String = CStr(Ligne.Cells("Column_Reperer").Value)
            Dim Bool_importe As Boolean = False
            For i = 0 To DataGridView_Departs.RowCount - 1
                If Str_repere <> "" And CStr(DataGridView_Departs.Item("NOM_DEPART", i).Value) = Str_repere Then
                    Bool_importe = True
                End If
            Next
            Ligne.DefaultCellStyle.BackColor = If(Bool_importe, Color.LightGreen, Color.White)
        Next
    End Sub

    ''' <summary>
    ''' What a dragged row hands to the départ grid's drop: the seven values in the order it reads
    ''' them (name, section, cable type, description, power, length, comment).
    ''' </summary>
    Public Function Donnees_cable(Int_ligne As Integer) As DataObject
        Dim Valeurs(6) As String
        Dim Colonnes As String() = {"Column_Reperer", "Column_Section", "Column_Type", "Column_Description", "Column_Puissance", "Column_Longueur", "Column_Commentaire"}
        For i = 0 To 6
            Valeurs(i) = CStr(DataGridView_Plan.Item(Colonnes(i), Int_ligne).Value)
        Next
        Return New DataObject(DataFormats.FileDrop, Valeurs)
    End Function

    Private Sub DataGridView_Plan_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridView_Plan.CellMouseDown
        ' The check box column stays clickable; any other cell of a row starts the drag.
        If e.Button = MouseButtons.Left And e.RowIndex >= 0 And e.ColumnIndex <> DataGridView_Plan.Columns("Column_CheckBox").Index Then
            DataGridView_Plan.DoDragDrop(Donnees_cable(e.RowIndex), DragDropEffects.Copy)
        End If
    End Sub

    Private Sub Button_Importer_Click(sender As Object, e As EventArgs) Handles Button_Importer.Click
        DataGridView_Plan.EndEdit()
        ' The import starts at the selected départ: with none selected, nothing is imported.
        If Form_Schema_Elec.DataGridView_Départs.SelectedCells.Count > 0 Then
            Using Class_Outils_Schema As New Class_Outils_Schema
                Class_Outils_Schema.Importation_depart_depuis_paln(Form_Schema_Elec.DataGridView_Départs, DataGridView_Plan)
            End Using
        End If
        Verification_départ_importe(Form_Schema_Elec.DataGridView_Départs)
    End Sub

    Private Sub Form_Import_Depuis_Plan_Dimplantations_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        End If
    End Sub
End Class
