' Stand-in for the API of the USB licence key (dongle), written for this project. A device cannot
' be had here: this stand-in always reports that no key is plugged in.
'
' Public surface in this file:
'   Unikey.ErrorCode        Success, KeyNotFound: the result of a call to the key.
'   Unikey.Net.UnikeyNet    Find(ByRef hardwareId As UInteger) As ErrorCode: looks for a key and
'                           gives its hardware number.
Namespace Unikey

    Public Enum ErrorCode
        Success = 0
        KeyNotFound = 3
    End Enum

End Namespace

Namespace Unikey.Net

    ''' <summary>The USB keys plugged into this machine.</summary>
    Public Class UnikeyNet

        ''' <summary>Looks for a key; on Success, hardwareId holds its number. No key is ever plugged in here.</summary>
        Public Function Find(ByRef hardwareId As UInteger) As ErrorCode
            hardwareId = 0
            Return ErrorCode.KeyNotFound
        End Function

    End Class

End Namespace
