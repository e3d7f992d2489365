Imports WebsiteDownloader

Public Class DownloadTests
    ''' <summary>
    ''' Download Website as the window runs it: the button starts discovery, Timer1 fetches the
    ''' sitemaps and the thread starter fetches and saves each page once.
    ''' </summary>
    <Fact>
    Public Sub DownloadWebsiteSavesEveryPageOfNestedSitemaps()
        Using site As New TestSite, f As New Form1
            site("/robots.txt") = "Sitemap: {root}sitemap_index.xml"
            site("/sitemap_index.xml") = "<sitemapindex><sitemap><loc>{root}pages.xml.gz</loc></sitemap></sitemapindex>"
            site.Pages("/pages.xml.gz") = TestSite.Gzip(("<urlset><url><loc>{root}</loc></url><url><loc>{root}about/</loc></url>" &
                "<url><loc>{root}about/</loc></url><url><loc>{root}logo.png</loc></url></urlset>").Replace("{root}", site.Root))
            site("/") = "<html><body><a href=""about/"">About</a></body></html>"
            site("/about/") = "<html><body>About us</body></html>"
            site.Pages("/logo.png") = {137, 80, 78, 71, 0, 1, 2}
            f.TextBox1.Text = site.Root.Substring(7, site.Root.Length - 8)
            f.TextBox2.Text = site.Folder & "\"
            f.Button1.Enabled = True
            Fire(f, "Button1_Click")

            WaitFor(Function()
                        Fire(f, "Timer1_Tick")
                        Fire(f, "Timer_threadstarter_Tick")
                        Flush(f)
                        Return File.Exists(site.Saved("logo.png"))
                    End Function)
            WaitFor(Function() CInt(Field(f, "cur_threads")) = 0)

            Assert.Equal(site.Root, f.TextBox1.Text)
            Assert.Contains("About us", File.ReadAllText(site.Saved("about", "index.html")))
            Assert.Contains("href=""about/index.html""", File.ReadAllText(site.Saved("index.html")))
            Assert.Equal(site.Pages("/logo.png"), File.ReadAllBytes(site.Saved("logo.png")))
            Assert.Equal({site.Root, site.Root & "about/", site.Root & "logo.png"}, Field(f, "listof_doneURLS"))
            Assert.Equal("Pause", f.Button1.Text)
        End Using
    End Sub

    ''' <summary>
    ''' One page thread each: where a page is saved, how its links are rewritten and queued, and
    ''' what is left unsaved.
    ''' </summary>
    <Fact>
    Public Sub PageThreadSavesPagesAndRewritesLinks()
        Using site As New TestSite, f As New Form1
            site("/") = "<html><body><a href=""docs/"">Docs</a><a href=""{root}docs/"">Docs</a>" &
                "<img src=""/img/logo.png?v=1""><a href=""http://example.org/x"">Out</a><a name=""top""></a><script>go()</script></body></html>"
            site("/shop/item.php") = "<html><body><a href=""cart.php"">Cart</a></body></html>"
            site("/guide") = "<html><body><a href=""faq.html"">FAQ</a><a href=""news"">News</a></body></html>"
            site("/old/") = "<p class=""code shift red"">Got an HTTP 302 response at crawl time</p>"
            site("/evil/") = "<html>outside</html>"
            Dim setfolder As String = site.Folder & "\"
            For Each page In {"", "shop/item.php", "guide", "old/", "docs/../../../evil/"}
                Run(f, "scrape_thread", site.Root & page, site.Root, "", setfolder)
            Next
            Flush(f)

            Dim index As String = File.ReadAllText(site.Saved("index.html"))
            Assert.Contains("href=""docs/index.html""", index)
            Assert.Contains("src=""" & (setfolder & site.DomainName & "\img\logo.png-v=1").Replace("/", "\") & """", index)
            Assert.Contains("href=""http://example.org/x""", index)
            Assert.Contains("<a name=""top""></a><script>go()</script>", index)
            Assert.Contains("href=""cart.html""", File.ReadAllText(site.Saved("shop", "item.html")))
            ' A page saved as guide/index.html links one folder up, and to news/index.html.
            Dim guide As String = File.ReadAllText(site.Saved("guide", "index.html"))
            Assert.Contains("href=""../faq.html""", guide)
            Assert.Contains("href=""../news/index.html""", guide)
            Assert.Equal({site.Root & "docs/", site.Root & "shop/cart.php", site.Root & "faq.html", site.Root & "news"}, Field(f, "scraped_url_list"))

            Assert.False(Directory.Exists(site.Saved("old")))
            Assert.Contains("Ignored Redirect: " & site.Root & "old/", f.RichTextBox3.Text)
            Assert.False(Directory.Exists(Path.Combine(site.Folder, "evil")))
            Assert.Contains("Ignored path: " & site.Root & "docs/../../../evil/", f.RichTextBox3.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ProxiesAreLoadedOnceAndUsedInTurn()
        Using site As New TestSite(proxies:=2), f As New Form1
            Dim list As String = Path.Combine(site.Folder, "proxies.txt")
            File.WriteAllLines(list, {"127.0.0.1:" & site.ProxyPorts(0), "127.0.0.1:" & site.ProxyPorts(0), "no proxy here", "127.0.0.1:" & site.ProxyPorts(1)})
            Run(f, "loadproxies", list)
            Assert.Equal("Proxies Loaded: 2", f.Label14.Text)

            ' Requests for 127.0.0.1 bypass any proxy, so the pages stand at a name only the proxies know.
            site("/one.html") = "<html>one</html>"
            site("/two.html") = "<html>two</html>"
            f.TextBox1.Text = "http://proxied.test/"
            f.TextBox2.Text = site.Folder & "\"
            f.TextBox3.Text = "2"
            Field(f, "scraped_url_list").AddRange({"http://proxied.test/one.html", "http://proxied.test/two.html"})
            Fire(f, "Timer_threadstarter_Tick")
            Fire(f, "Timer_threadstarter_Tick")
            WaitFor(Function() CInt(Field(f, "cur_threads")) = 0)

            Assert.Equal(2, site.Requests.Count)
            Assert.Contains(site.ProxyPorts(0) & " http://proxied.test/one.html", site.Requests)
            Assert.Contains(site.ProxyPorts(1) & " http://proxied.test/two.html", site.Requests)
            Assert.True(File.Exists(Path.Combine(site.Folder, "proxied.test", "two.html")))
        End Using
    End Sub

    <Fact>
    Public Sub PageInOneLetterFolderIsSavedWhereItsLinkPoints()
        Using site As New TestSite, f As New Form1
            site("/") = "<html><body><a href=""p/1.html"">One</a></body></html>"
            site("/p/1.html") = "<html>one</html>"
            For Each page In {"", "p/1.html"}
                Run(f, "scrape_thread", site.Root & page, site.Root, "", site.Folder & "\")
            Next
            Dim link As String = Text.RegularExpressions.Regex.Match(File.ReadAllText(site.Saved("index.html")), "href=""([^""]*)""").Groups(1).Value
            Assert.Contains("one", File.ReadAllText(Path.Combine(site.Saved(), link)))
        End Using
    End Sub

    <Fact>
    Public Sub OnlyProxyTakenByDownloadWebsiteFetchesTheSitemap()
        Using site As New TestSite(proxies:=1), f As New Form1
            Field(f, "listof_proxies").Add("127.0.0.1:" & site.ProxyPorts(0))
            ' As above, the sitemap stands at a name only the proxy knows.
            site("/robots.txt") = "Sitemap: http://proxied.test/sitemap.xml"
            site("/sitemap.xml") = "<urlset></urlset>"
            f.TextBox1.Text = site.Root
            Fire(f, "Button1_Click")
            WaitFor(Function() Field(f, "listof_xml").Count = 1)
            Fire(f, "Timer1_Tick")
            WaitFor(Function() CInt(Field(f, "cur_threads")) = 0)
            Assert.Contains(site.ProxyPorts(0) & " http://proxied.test/sitemap.xml", site.Requests)
        End Using
    End Sub
End Class
