' Stand-in for the Excel application driven by automation, written for this project (namespace
' Excel). The program creates it late-bound with CreateObject("Excel.Application"): the Visual
' Basic runtime finds a class by its ProgId in the assemblies beside the program, so this one
' answers where Excel itself cannot be had. It reads and writes .xlsx workbooks through ClosedXML;
' it shows no window, computes no formula of its own and runs no macro.
'
' Public surface (only what the program calls):
'   Application            ProgId "Excel.Application"; Workbooks; Quit()
'   Workbooks              Open(Filename) As Workbook
'   Workbook               Worksheets(Index) As Worksheet (1-based); Save(); Close(SaveChanges)
'   Worksheet              Cells(RowIndex, ColumnIndex) As Range (1-based)
'   Range                  Value: get gives Nothing for an empty cell, else a String, Double,
'                          Boolean or Date as Excel does; set with Nothing empties the cell.
Imports System.IO
Imports System.Runtime.InteropServices
Imports ClosedXML.Excel

Namespace Excel

    <ProgId("Excel.Application")>
    Public Class Application

        Public ReadOnly Property Workbooks As New Workbooks

        ''' <summary>Ends the application: every workbook still open is closed without saving.</summary>
        Public Sub Quit()
            Workbooks.Fermer_tout()
        End Sub

    End Class

    Public Class Workbooks

        Private ReadOnly Liste As New List(Of Workbook)

        ''' <summary>Reads the workbook at that path. The file is read whole and not kept open.</summary>
        Public Function Open(Filename As String) As Workbook
            Dim Classeur As New Workbook(Filename, Me)
            Liste.Add(Classeur)
            Return Classeur
        End Function

        Friend Sub Retirer(Classeur As Workbook)
            Liste.Remove(Classeur)
        End Sub

        Friend Sub Fermer_tout()
            For Each Classeur In Liste.ToArray()
                Classeur.Close(False)
            Next
        End Sub

    End Class

    Public Class Workbook

        Private ReadOnly Str_Chemin As String
        Private ReadOnly Parent As Workbooks
        Private Classeur As XLWorkbook

        Friend Sub New(Str_Path As String, Liste As Workbooks)
            Str_Chemin = Path.GetFullPath(Str_Path)
            Parent = Liste
            ' Read through a stream, as Excel reads a file whatever its extension, and with
            ' sharing allowed, as Excel opens a file that another program holds.
            Using Flux As New FileStream(Str_Chemin, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                Dim Memoire As New MemoryStream
                Flux.CopyTo(Memoire)
                Memoire.Position = 0
                Classeur = New XLWorkbook(Memoire)
            End Using
        End Sub

        Public ReadOnly Property Worksheets(Index As Integer) As Worksheet
            Get
                Return New Worksheet(Classeur.Worksheet(Index))
            End Get
        End Property

        ''' <summary>Writes the workbook over the file it was opened from.</summary>
        Public Sub Save()
            Using Flux As New FileStream(Str_Chemin, FileMode.Create, FileAccess.ReadWrite, FileShare.None)
                Classeur.SaveAs(Flux)
            End Using
        End Sub

        Public Sub Close(Optional SaveChanges As Boolean = False)
            If Classeur Is Nothing Then Exit Sub
            If SaveChanges Then Save()
            Classeur.Dispose()
            Classeur = Nothing
            Parent.Retirer(Me)
        End Sub

    End Class

    Public Class Worksheet

        Private ReadOnly Feuille As IXLWorksheet

        Friend Sub New(Feuille_ClosedXML As IXLWorksheet)
            Feuille = Feuille_ClosedXML
        End Sub

        Public ReadOnly Property Cells(RowIndex As Integer, ColumnIndex As Integer) As Range
            Get
                Return New Range(Feuille.Cell(RowIndex, ColumnIndex))
            End Get
        End Property

    End Class

    Public Class Range

        Private ReadOnly Cellule As IXLCell

        Friend Sub New(Cellule_ClosedXML As IXLCell)
            Cellule = Cellule_ClosedXML
        End Sub

        Public Property Value As Object
            Get
                Dim Valeur As XLCellValue = Cellule.Value
                If Valeur.IsBlank Then Return Nothing
                If Valeur.IsNumber Then Return Valeur.GetNumber()
                If Valeur.IsBoolean Then Return Valeur.GetBoolean()
                If Valeur.IsDateTime Then Return Valeur.GetDateTime()
                Return Valeur.ToString()
            End Get
            Set(Valeur As Object)
                Cellule.Value = XLCellValue.FromObject(Valeur)
            End Set
        End Property

    End Class

End Namespace
