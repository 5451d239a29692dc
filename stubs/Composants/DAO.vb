' Stand-in for the DAO COM engine (no COM, no Access engine here). CompactDatabase writes the destination
' database from the source one; without the Access engine the file is copied as it is, not compacted.
Namespace DAO

    Public Class DBEngine

        Public Sub CompactDatabase(ByVal SrcName As String, ByVal DstName As String, Optional ByVal DstLocale As Object = Nothing, Optional ByVal Options As Object = Nothing, Optional ByVal SrcLocale As Object = Nothing)
            IO.File.Copy(SrcName, DstName, False)
        End Sub

    End Class

End Namespace
