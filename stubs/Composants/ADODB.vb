' Stand-in for the ADODB COM library (no COM here): the connection modes that the program passes as Mode= in
' its Access connection strings, with the values of the ADO type library.
Namespace ADODB

    Public Enum ConnectModeEnum
        adModeUnknown = 0
        adModeRead = 1
        adModeWrite = 2
        adModeReadWrite = 3
        adModeShareDenyRead = 4
        adModeShareDenyWrite = 8
        adModeShareExclusive = 12
        adModeShareDenyNone = 16
        adModeRecursive = 4194304
    End Enum

End Namespace
