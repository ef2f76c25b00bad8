Imports Teigha.DatabaseServices

''' <summary>
''' The workbooks of the program, read and written through the Excel application driven
''' late-bound: the Excel model of a schematic (read), the cable book and the calculation note
''' (filled from the départ grid into a copy of their template).
''' </summary>
Public Class Class_DRANERO_Excel
    Implements IDisposable

    Private oExcel As Object
    Private oBook As Object
    Public oSheet As Object

    ''' <summary>Opens the workbook and its first sheet; on failure says why and leaves oSheet Nothing.</summary>
    Public Sub Open_excel_schema(Str_Path As String)
        Try
            Ouvrir_classeur(Str_Path)
        Catch ex As Exception
            Close_excel_schema()
            MsgBox(My.Resources.Erreur & ex.Message, MsgBoxStyle.Information, My.Resources.DRANERO_BrasaNix_Erreur)
        End Try
    End Sub

    ''' <summary>Closes the workbook without saving and quits Excel; does nothing when already closed.</summary>
    Public Sub Close_excel_schema()
        If oBook IsNot Nothing Then oBook.Close(False)
        If oExcel IsNot Nothing Then oExcel.Quit()
        oSheet = Nothing
        oBook = Nothing
        oExcel = Nothing
    End Sub

    ''' <summary>
    ''' Fills the cable book: the drawing's name in B2, then from line 5 one line per départ with
    ''' a cable, as the cable-book folio lists them: mark, description, cable type, cable, length,
    ''' protection mark, terminals.
    ''' </summary>
    Public Sub Schema_Carnet_cables_dans_excel(MyDatagridview As DataGridView, Str_Path_Excel As String, Str_Nom_DWG As String)
        Try
            Ouvrir_classeur(Str_Path_Excel)
            oSheet.Cells(2, 2).Value = Str_Nom_DWG
            Dim Int_ligne As Integer = 5
            For i = 0 To MyDatagridview.RowCount - 1
                If Depart_avec_cable(MyDatagridview, i) Then
                    oSheet.Cells(Int_ligne, 1).Value = MyDatagridview.Item("NOM_DEPART", i).Value
                    oSheet.Cells(Int_ligne, 2).Value = Replace(MyDatagridview.Item("DESCRIPTION", i).Value, "#", "")
                    oSheet.Cells(Int_ligne, 3).Value = MyDatagridview.Item("TYPE_CABLE", i).Value
                    oSheet.Cells(Int_ligne, 4).Value = MyDatagridview.Item("CABLE", i).Value
                    oSheet.Cells(Int_ligne, 5).Value = MyDatagridview.Item("LONGUEUR", i).Value
                    oSheet.Cells(Int_ligne, 6).Value = MyDatagridview.Item("REPERE", i).Value
                    oSheet.Cells(Int_ligne, 7).Value = MyDatagridview.Item("REPERE_RACCORDEMENT", i).Value
                    Int_ligne = Int_ligne + 1
                End If
            Next
            oBook.Save()
        Catch ex As Exception
            MsgBox(My.Resources.Erreur_lors_de_la_création_du_0 & vbNewLine & ex.Message, vbInformation, My.Resources.DRANERO_AppliCAD_Erreur)
        End Try
        Close_excel_schema()
    End Sub

    ''' <summary>
    ''' Fills the calculation note: the drawing's name, the job number, client and title, the
    ''' earthing system and short-circuit currents read from the drawing, then from line 8 one
    ''' line per départ with a cable: mark, description, protection, its type, rating,
    ''' differential, curve, cable, cable type, length, power.
    ''' </summary>
    Public Sub Schema_excel_note_de_calcul(MyDatagridview As DataGridView, Str_Path_Excel As String, Str_Nom_DWG As String, db As Database)
        Try
            Dim Str_numero_affaire As String = "", Str_nom_client As String = "", Str_service_client As String = ""
            Dim Str_titre_affaire As String = "", Str_ss_titre_affaire As String = "", Str_titre_plan As String = ""
            Dim Str_ss_titre_plan As String = "", Str_numero_plan As String = "", Str_IK1 As String = ""
            Dim Str_IK2 As String = "", Str_regime As String = "", Str_description As String = ""
            Using Outils_Schema As New Class_Outils_Schema
                Outils_Schema.Importations_informations_affaire(db, Str_numero_affaire, Str_nom_client, Str_service_client, Str_titre_affaire, Str_ss_titre_affaire, Str_titre_plan, Str_ss_titre_plan, Str_numero_plan, Str_IK1, Str_IK2, Str_regime, Str_description)
            End Using

            Ouvrir_classeur(Str_Path_Excel)
            oSheet.Cells(2, 2).Value = Str_Nom_DWG
            oSheet.Cells(3, 2).Value = Str_numero_affaire
            oSheet.Cells(4, 2).Value = Str_nom_client
            oSheet.Cells(5, 2).Value = Str_titre_affaire
            oSheet.Cells(3, 5).Value = Str_regime
            oSheet.Cells(4, 5).Value = Str_IK1
            oSheet.Cells(5, 5).Value = Str_IK2
            Dim Int_ligne As Integer = 8
            For i = 0 To MyDatagridview.RowCount - 1
                If Depart_avec_cable(MyDatagridview, i) Then
                    oSheet.Cells(Int_ligne, 1).Value = MyDatagridview.Item("NOM_DEPART", i).Value
                    oSheet.Cells(Int_ligne, 2).Value = Replace(MyDatagridview.Item("DESCRIPTION", i).Value, "#", "")
                    oSheet.Cells(Int_ligne, 3).Value = MyDatagridview.Item("PROTECTION", i).Value
                    oSheet.Cells(Int_ligne, 4).Value = MyDatagridview.Item("TYPE_PROTECTION", i).Value
                    oSheet.Cells(Int_ligne, 5).Value = MyDatagridview.Item("INTENSITE", i).Value
                    oSheet.Cells(Int_ligne, 6).Value = MyDatagridview.Item("DIFFERENTIEL", i).Value
                    oSheet.Cells(Int_ligne, 7).Value = MyDatagridview.Item("TYPE", i).Value
                    oSheet.Cells(Int_ligne, 8).Value = MyDatagridview.Item("CABLE", i).Value
                    oSheet.Cells(Int_ligne, 9).Value = MyDatagridview.Item("TYPE_CABLE", i).Value
                    oSheet.Cells(Int_ligne, 10).Value = MyDatagridview.Item("LONGUEUR", i).Value
                    oSheet.Cells(Int_ligne, 11).Value = MyDatagridview.Item("PUISSANCE", i).Value
                    Int_ligne = Int_ligne + 1
                End If
            Next
            oBook.Save()
        Catch ex As Exception
            MsgBox(My.Resources.Erreur_lors_de_la_création_du_ & vbNewLine & ex.Message, MsgBoxStyle.Information, My.Resources.DRANERO_BrasaNix_Erreur)
        End Try
        Close_excel_schema()
    End Sub

    Private Sub Ouvrir_classeur(Str_Path As String)
        oExcel = CreateObject("Excel.Application")
        oBook = oExcel.Workbooks.Open(Str_Path)
        oSheet = oBook.Worksheets(1)
    End Sub

    ''' <summary>The lines both workbooks list: départ lines (not the gray folio lines) with a cable.</summary>
    Private Function Depart_avec_cable(MyDatagridview As DataGridView, i As Integer) As Boolean
        Return MyDatagridview.Item("NOM_DEPART", i).Style.BackColor <> Color.Gray And CStr(MyDatagridview.Item("CABLE", i).Value) <> ""
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Close_excel_schema()
    End Sub
End Class
