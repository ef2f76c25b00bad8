Imports System.Xml.XPath
Imports Teigha.Runtime
Imports Teigha.Colors
Imports Teigha.DatabaseServices
Imports Teigha.GraphicsInterface
Imports Teigha.Geometry
Imports Teigha.GraphicsSystem
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Interop.Office

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form_Schema_Elec
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Components created with this container, such as Timer_USB and the image list, are disposed
    ''' along with it. Anything created outside it has to be disposed separately.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

   ''' <summary>
   ''' All Teigha objects depend on this runtime. It must exist before any Database is created or
   ''' read, and it must be disposed only after db, hDevice and every other Teigha object have been
   ''' disposed.
   ''' </summary>
   Dim services As Teigha.Runtime.Services
   Dim lm As LayoutManager

   ''' <summary>
   ''' Point2d is a structure, so this field is never Nothing and starts at (0,0). Whether a point
   ''' has really been recorded cannot be read from this field alone.
   ''' </summary>
   Dim startSelPoint As Point2d

   ''' <summary>
   ''' This is declared without a type, so it is an Object that starts as Nothing, and every member
   ''' access on it is late-bound. That only compiles with Option Strict Off, and a wrong member
   ''' name fails at run time rather than at compile time.
   ''' </summary>
   Dim liste_copier_Indice
   ''' <summary>
   ''' Starts at 0, the same as an Integer that was never assigned.
   ''' </summary>
   Dim nbre_de_copie_Indice As Integer

   ''' <summary>
   ''' Like liste_copier_Indice, these two are untyped Object fields. They start as Nothing and are
   ''' used late-bound.
   ''' </summary>
   Dim liste_copier
   Dim colonne_copier
   ''' <summary>
   ''' Starts at 0, so a stored 0 cannot be told apart from "never set" by this field alone.
   ''' </summary>
   Dim nbre_de_copie As Integer

End Class
