' Stand-in for the CAD library Teigha, written for this project (namespace Teigha.Runtime).
' It does not do: licence activation (odActivate checks nothing), real DWG files, rendering.
'
' Public surface in this file:
'   Services            New(), Shared odActivate(String, String), Dispose() (IDisposable, added so
'                       that the program can release it when it shuts the library down)
'   Exception           Inherits System.Exception; New(message). Every error of this stand-in is
'                       raised as this type.
Namespace Teigha.Runtime

    ''' <summary>The library's start-up object. Here it holds nothing and checks nothing.</summary>
    Public Class Services
        Implements IDisposable

        ''' <summary>Accepts any user information and key.</summary>
        Public Shared Sub odActivate(userInfo As String, key As String)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>The error raised by every member of the library.</summary>
    Public Class Exception
        Inherits System.Exception

        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

End Namespace
