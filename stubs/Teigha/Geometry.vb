' Stand-in for the CAD library Teigha, written for this project (namespace Teigha.Geometry).
' It does not do: vectors, matrices or any geometry beyond holding coordinates.
'
' Public surface in this file:
'   Point3d   New(x, y, z), X, Y, Coordinate(index), default Item(index)
'   Point2d   New(), New(x, y), X, Y
Namespace Teigha.Geometry

    ''' <summary>A point in drawing space.</summary>
    Public Structure Point3d
        Private ReadOnly _x As Double
        Private ReadOnly _y As Double
        Private ReadOnly _z As Double

        Public Sub New(x As Double, y As Double, z As Double)
            _x = x
            _y = y
            _z = z
        End Sub

        Public ReadOnly Property X As Double
            Get
                Return _x
            End Get
        End Property

        Public ReadOnly Property Y As Double
            Get
                Return _y
            End Get
        End Property

        Friend ReadOnly Property Z As Double
            Get
                Return _z
            End Get
        End Property

        ''' <summary>The coordinate of index 0 (X), 1 (Y) or 2 (Z).</summary>
        Public Function Coordinate(index As Integer) As Double
            Select Case index
                Case 0
                    Return _x
                Case 1
                    Return _y
                Case 2
                    Return _z
                Case Else
                    Throw New Teigha.Runtime.Exception("A point has no coordinate of index " & index & ".")
            End Select
        End Function

        ''' <summary>Same as Coordinate; lets late-bound code write Position(0).</summary>
        Default Public ReadOnly Property Item(index As Integer) As Double
            Get
                Return Coordinate(index)
            End Get
        End Property
    End Structure

    ''' <summary>A point in a plane (a view centre, a mouse position in drawing units).</summary>
    Public Structure Point2d
        Private ReadOnly _x As Double
        Private ReadOnly _y As Double

        Public Sub New(x As Double, y As Double)
            _x = x
            _y = y
        End Sub

        Public ReadOnly Property X As Double
            Get
                Return _x
            End Get
        End Property

        Public ReadOnly Property Y As Double
            Get
                Return _y
            End Get
        End Property
    End Structure

End Namespace
