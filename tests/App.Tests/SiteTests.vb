''' <summary>
''' Checks that GetHttpSSL returns False for a page the site lacks, and True for a page it serves.
''' </summary>
Public Class SiteTests
    <Fact>
    Public Sub APageTheSiteDoesNotHaveIsNotRead()
        Ui.Run(Sub()
                   Assert.False(GetHttpSSL("https://www2.keiba.go.jp/KeibaWeb/TodayRaceInfo/DebaTable?k_raceNo=99"))
                   Assert.True(GetHttpSSL("http://www.version-site.example/version.html"))
                   ' After a successful read, strHtml holds the page body.
                   Assert.Equal("1.0.0", strHtml)
               End Sub)
    End Sub
End Class
