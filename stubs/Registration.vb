' STAND-IN for the maker's licence service (registration-key decoding and checking), which is
' not available here. The licence check stays in force: no key is decoded and every key is
' refused, so the program always runs unregistered.
Namespace LibLorbetoWin
    Public Class clsDecrypt
        ''' <summary>
        ''' Decodes nothing: every stored value gives "".
        ''' </summary>
        Public Function DecryptWithUnwrapW(ByVal Encrypted As String) As String
            Return ""
        End Function
    End Class

    Public Class clsReg
        ''' <summary>
        ''' Always refuses.
        ''' </summary>
        Public Function PassedReg(ByVal ProgramCode As String, ByVal RegName As String, ByVal RegSerial As String) As Boolean
            Return False
        End Function
    End Class
End Namespace
