' Stand-in for Proxy.ClassProxy, the program's proxy detection component (outside this commit): Internet.DetectionProxy
' makes it the default proxy of every later request. It gives the system proxy (under Mono: http_proxy / no_proxy)
' with the session's credentials; with TestProxy, a proxy that would not be used for the address tried gives Nothing
' (direct connection).
Namespace Proxy

    Public Class ClassProxy

        Public Sub New(ByVal FormPP As Form)
        End Sub

        Public Function Detection(ByVal TestProxy As Boolean) As System.Net.IWebProxy
            Dim pxy As System.Net.IWebProxy = System.Net.WebRequest.GetSystemWebProxy()
            pxy.Credentials = System.Net.CredentialCache.DefaultCredentials
            If TestProxy AndAlso pxy.IsBypassed(New Uri("http://www.example.com/")) Then Return Nothing
            Return pxy
        End Function

    End Class

End Namespace
