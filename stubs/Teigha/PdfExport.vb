' Stand-in for the CAD library Teigha, written for this project (namespace Teigha.GraphicsSystem).
' PDF export: one page per layout asked for, at the page size given. It does not render: the
' pages are blank.
'
' Public surface in this file (added for the program's Class_PDF):
'   PdfExport  Shared Export(database As Database, layoutNames As IEnumerable(Of String),
'              path As String, widthMillimetres As Double, heightMillimetres As Double)
'              Throws Teigha.Runtime.Exception for a layout the drawing lacks or a file that cannot
'              be written.
Imports System.Globalization
Imports System.Text
Imports Teigha.DatabaseServices

Namespace Teigha.GraphicsSystem

    Public NotInheritable Class PdfExport

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Writes a PDF file with one blank page per layout, in the order given, each
        ''' widthMillimetres by heightMillimetres.
        ''' </summary>
        Public Shared Sub Export(database As Database, layoutNames As IEnumerable(Of String), path As String, widthMillimetres As Double, heightMillimetres As Double)
            Dim names As New List(Of String)(layoutNames)
            For Each name As String In names
                If Not HasLayout(database, name) Then
                    Throw New Teigha.Runtime.Exception("The drawing has no layout named """ & name & """.")
                End If
            Next
            Dim width As String = Points(widthMillimetres)
            Dim height As String = Points(heightMillimetres)

            ' Objects: 1 catalog, 2 page tree, then one page per layout.
            Dim objects As New List(Of String)
            objects.Add("<< /Type /Catalog /Pages 2 0 R >>")
            Dim kids As New StringBuilder()
            For index As Integer = 0 To names.Count - 1
                kids.Append(" ").Append(index + 3).Append(" 0 R")
            Next
            objects.Add("<< /Type /Pages /Kids [" & kids.ToString() & " ] /Count " & names.Count & " /Resources << >> >>")
            For index As Integer = 0 To names.Count - 1
                objects.Add("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 " & width & " " & height & "] >>")
            Next

            Dim file As New StringBuilder()
            file.Append("%PDF-1.4" & vbLf)
            Dim offsets As New List(Of Integer)
            For index As Integer = 0 To objects.Count - 1
                offsets.Add(file.Length)
                file.Append(index + 1).Append(" 0 obj" & vbLf).Append(objects(index)).Append(vbLf & "endobj" & vbLf)
            Next
            Dim crossReferenceOffset As Integer = file.Length
            file.Append("xref" & vbLf).Append("0 ").Append(objects.Count + 1).Append(vbLf)
            file.Append("0000000000 65535 f" & vbCrLf)
            For Each offset As Integer In offsets
                file.Append(offset.ToString("D10", CultureInfo.InvariantCulture)).Append(" 00000 n" & vbCrLf)
            Next
            file.Append("trailer" & vbLf).Append("<< /Size ").Append(objects.Count + 1).Append(" /Root 1 0 R >>" & vbLf)
            file.Append("startxref" & vbLf).Append(crossReferenceOffset).Append(vbLf & "%%EOF" & vbLf)

            Try
                System.IO.File.WriteAllBytes(path, Encoding.ASCII.GetBytes(file.ToString()))
            Catch ex As System.Exception
                Throw New Teigha.Runtime.Exception("Cannot write " & path & ": " & ex.Message)
            End Try
        End Sub

        Private Shared Function HasLayout(database As Database, name As String) As Boolean
            For Each entry As DBDictionaryEntry In DirectCast(database.LayoutDictionaryId.GetObject(OpenMode.ForRead), DBDictionary)
                If entry.Key = name Then
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>Millimetres as PDF points (1/72 inch).</summary>
        Private Shared Function Points(millimetres As Double) As String
            Return (millimetres * 72 / 25.4).ToString("0.###", CultureInfo.InvariantCulture)
        End Function
    End Class

End Namespace
