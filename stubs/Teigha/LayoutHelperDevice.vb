' Stand-in for the CAD library Teigha, written for this project (namespace Teigha.GraphicsSystem).
' The display device keeps the view (centre and height in drawing units) and the panel rectangle,
' so that zooming, panning and showing a block change numbers that can be read back. It does not
' render: Update draws nothing.
'
' Public surface in this file:
'   LayoutHelperDevice  OnSize(Rectangle), Update().
'                       Added: New(database As Database) (starts on the view saved in the
'                         drawing), Bounds As Rectangle (the last rectangle given to OnSize),
'                         ViewCenter As Point2d and ViewHeight As Double (settable: the view
'                         shown), Dispose() (IDisposable)
Imports System.Drawing
Imports Teigha.DatabaseServices
Imports Teigha.Geometry

Namespace Teigha.GraphicsSystem

    ''' <summary>The view onto a drawing shown in a window.</summary>
    Public Class LayoutHelperDevice
        Implements IDisposable

        Private _bounds As Rectangle
        Private _viewCenter As Point2d
        Private _viewHeight As Double

        ''' <summary>A device showing the view saved in the drawing.</summary>
        Public Sub New(database As Database)
            _viewCenter = database.ViewCenter
            _viewHeight = database.ViewHeight
        End Sub

        ''' <summary>The window area in pixels; the view keeps its centre and height.</summary>
        Public Sub OnSize(bounds As Rectangle)
            _bounds = bounds
        End Sub

        Public ReadOnly Property Bounds As Rectangle
            Get
                Return _bounds
            End Get
        End Property

        ''' <summary>The drawing point at the centre of the window.</summary>
        Public Property ViewCenter As Point2d
            Get
                Return _viewCenter
            End Get
            Set(value As Point2d)
                _viewCenter = value
            End Set
        End Property

        ''' <summary>The drawing height shown by the window.</summary>
        Public Property ViewHeight As Double
            Get
                Return _viewHeight
            End Get
            Set(value As Double)
                _viewHeight = value
            End Set
        End Property

        ''' <summary>Would redraw the window; the stand-in does not render.</summary>
        Public Sub Update()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
