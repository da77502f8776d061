Option Explicit On
Option Strict On
Option Compare Text
Namespace NarTipsterGOLD
''' <summary>
''' Installs a certificate check that accepts a server only when the TLS handshake reports no policy
''' errors. It then runs the HTTPS GET in cls01HttpSSL.WebClientGet2.Main and returns that result.
''' </summary>
Module Module39
    ''' <summary>
    ''' ServerCertificateValidationCallback is process-wide, so after this runs the same check
    ''' applies to every later request handled by ServicePointManager.
    ''' </summary>
    Public Function GetHttpSSL(ByVal sUrl As String) As Boolean

        'サーバー証明書の検証コールバックの登録
        System.Net.ServicePointManager.ServerCertificateValidationCallback =
                New System.Net.Security.RemoteCertificateValidationCallback(AddressOf OnRemoteCertificateValidationCallback)

        'HTTP GETのテスト(SSL通信)
        Return cls01HttpSSL.WebClientGet2.Main(sUrl)

    End Function
    'サーバー証明書を検証するコールバック
    Private Function OnRemoteCertificateValidationCallback(ByVal sender As Object,
            ByVal certificate As System.Security.Cryptography.X509Certificates.X509Certificate,
            ByVal chain As System.Security.Cryptography.X509Certificates.X509Chain,
            ByVal sslPolicyErrors As System.Net.Security.SslPolicyErrors) As Boolean
        Return sslPolicyErrors = System.Net.Security.SslPolicyErrors.None
    End Function
End Module
End Namespace
