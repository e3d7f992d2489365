Imports WebsiteDownloader

Public Class DiscoveryTests
    <Fact>
    Public Sub RobotsFileNamesXmlAndGzSitemaps()
        Using site As New TestSite, f As New Form1
            site("/robots.txt") = "User-agent: *" & vbCrLf & "Sitemap: {root}pages.xml" & vbCrLf & "Disallow: /private/" & vbCrLf & "Sitemap: {root}news.xml.gz" & vbCrLf
            Assert.Equal(2, CInt(Run(f, "Try_Robots_file", site.Root)))
            Assert.Equal({site.Root & "news.xml.gz", site.Root & "pages.xml"}, Field(f, "listof_xml"))
        End Using
    End Sub

    <Fact>
    Public Sub FetchGivesStatusOnFailureAndTextOfGzipBody()
        Using site As New TestSite
            site.Pages("/sitemap.xml.gz") = TestSite.Gzip("<urlset><url><loc>x</loc></url></urlset>")
            Dim c As New httpcontainer
            c.url = site.Root & "missing.html"
            Assert.Same(c, c.do_GET(c, "", "", True, False))
            Assert.Equal("", c.html)
            Assert.Equal(404, c.response)
            c.url = site.Root & "sitemap.xml.gz"
            c.do_GET(c, "", "", False, False)
            Assert.Contains("<urlset>", c.html)
            Assert.Equal(200, c.response)
        End Using
    End Sub

    <Fact>
    Public Sub WithoutRobotsFileSitemapXmlThenGzIsUsed()
        Using site As New TestSite, gzsite As New TestSite, f As New Form1
            site("/sitemap.xml") = "<?xml version=""1.0""?><urlset></urlset>"
            gzsite.Pages("/sitemap.xml.gz") = TestSite.Gzip("<urlset></urlset>")
            Run(f, "GetListofURLS", site.Root, "")
            Run(f, "GetListofURLS", gzsite.Root, "")
            Flush(f)
            Assert.Equal({site.Root & "sitemap.xml", gzsite.Root & "sitemap.xml.gz"}, Field(f, "listof_xml"))
            Assert.Contains("Could not load robots.txt", f.RichTextBox3.Text)
            Assert.True(f.Timer_threadstarter.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub WithoutSitemapsCrawlFromHomePageOnlyOnYes()
        Using site As New TestSite, answers As New Answers("OK", "No", "Yes"), f As New Form1
            site("/") = "<html><body>Home</body></html>"
            f.Show()
            f.TextBox1.Text = site.Root
            f.TextBox2.Text = site.Folder & "\"
            Run(f, "GetListofURLS", site.Root, "")
            Assert.Equal(0, Field(f, "scraped_url_list").Count)
            Run(f, "GetListofURLS", site.Root, "")
            Flush(f)
            Assert.Contains("Try Crawling from the index?", answers.Shown(2))
            Assert.True(f.Timer_threadstarter.Enabled)
            Fire(f, "Timer_threadstarter_Tick")
            WaitFor(Function() File.Exists(site.Saved("index.html")))
        End Using
    End Sub
End Class
