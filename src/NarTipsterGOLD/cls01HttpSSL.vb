Namespace NarTipsterGOLD
''' <summary>
''' The HTTPS reader that Module39.GetHttpSSL hands each page to.
''' </summary>
Public Class cls01HttpSSL
    Public Class WebClientGet2
        ''' <summary>
        ''' Reads the page into strHtml the way FunWebReadHtml does, in one try; False when it
        ''' cannot be read.
        ''' </summary>
        Public Shared Function Main(ByVal sUrl As String) As Boolean
            Return FunWebReadHtml(sUrl, 0)
        End Function
    End Class
End Class
End Namespace
