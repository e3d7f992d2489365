' A Windows Forms tool that copies a website, or its archived Wayback Machine snapshots, into a
' local folder tree and rewrites links so the copy can be browsed offline. Button1 starts
' GetListofURLS on a background thread, which looks for sitemap URLs in robots.txt or
' sitemap.xml(.gz) and queues them in listof_xml. Timer1 passes each sitemap to sitemap_thread,
' which puts nested sitemaps back into listof_xml and page URLs into scraped_url_list.
' Timer_threadstarter passes each page to scrape_thread, which saves it and queues same-domain
' links through FixURL and ReSubmitURL. Both timers share cur_threads under [lock], and the URL
' lists are guarded by listLock. Worker threads log through WriteLine into listof_Debug, which
' Timer_debug drains on the UI thread.
Imports System.IO
Imports System.Text
Imports System.Net
Imports HtmlAgilityPack
Imports System.Text.RegularExpressions
Imports System.Threading
Imports System.IO.Compression

Public Class Form1
    ''' <summary>
    ''' Running worker count for sitemap and page threads together. The timers increment it before
    ''' starting a thread, and each worker decrements it as its last step.
    ''' </summary>
    Dim cur_threads As Integer = 0
    ''' <summary>
    ''' Upper bound on cur_threads, taken from TextBox3.
    ''' </summary>
    Dim max_threads As Integer = 1
    ''' <summary>
    ''' Guards cur_threads and total_Kbytes, which worker threads and timer ticks both change.
    ''' </summary>
    Private [lock] As New Object()
    ''' <summary>
    ''' FIFO queue of page URLs still to fetch. Items are taken from index 0 and added at the end.
    ''' </summary>
    Private scraped_url_list As New List(Of String)
    ''' <summary>
    ''' Every page URL ever queued. It is checked before adding so the same page is not queued
    ''' twice.
    ''' </summary>
    Private listof_all_pages As New List(Of String)
    Private listof_doneURLS As New List(Of String)
    ''' <summary>
    ''' Guards scraped_url_list, listof_all_pages, listof_xml and listof_all_xml across threads.
    ''' </summary>
    Private listLock As New Object()
    ''' <summary>
    ''' Put between reg.Response and the clicked URL when a link in log box 1 or 3 is opened.
    ''' </summary>
    Dim StartYear As Integer = 2015
    ''' <summary>
    ''' Pending log messages. The list also serves as its own SyncLock object.
    ''' </summary>
    Dim listof_Debug As New List(Of debug_details)
    ''' <summary>
    ''' Set by GetListofURLS on a worker thread. Write_toTextbox reads it on the UI thread and
    ''' starts Timer_threadstarter there.
    ''' </summary>
    Dim startThreads As Boolean = False
    Dim reg As New RegHandler
    Dim listof_proxies As New List(Of String)
    ''' <summary>
    ''' Round-robin index into listof_proxies. It wraps to 0 when it reaches Count, just before use.
    ''' </summary>
    Dim proxy_num As Integer = 0
    ''' <summary>
    ''' Sum of each fetched page's character count integer-divided by 1024.
    ''' </summary>
    Dim total_Kbytes As Integer = 0
    Dim total_URLs As Integer = 0
    ''' <summary>
    ''' Values at the previous Timer_stats tick, used to compute rates.
    ''' </summary>
    Dim lasttotal_Kbytes As Integer = 0
    Dim lasttotal_URLs As Integer = 0
    ''' <summary>
    ''' Queue of sitemap URLs waiting for sitemap_thread.
    ''' </summary>
    Dim listof_xml As New List(Of String)
    ''' <summary>
    ''' Every nested sitemap URL seen, so a sitemap listed twice is fetched once.
    ''' </summary>
    Dim listof_all_xml As New List(Of String)

    ''' <summary>
    ''' The button text selects the mode. "Pause" stops the page timer, "Resume" restarts it, and
    ''' any other text starts a new run.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        If Button1.Text = "Pause" Then
            Timer_threadstarter.Stop()
            Button1.Text = "Resume"
        ElseIf Button1.Text = "Resume" Then
            Timer_threadstarter.Start()
        Else
            If TextBox1.Text.ToLower.IndexOf("http") <> 0 And TextBox1.Text.IndexOf("://") = -1 Then
                TextBox1.Text = "http://" & TextBox1.Text
            End If
            ' The trailing slash is required because "robots.txt", "sitemap.xml" and page paths
            ' are appended to Domain with no separator.
            If TextBox1.Text.EndsWith("/") = False Then TextBox1.AppendText("/")

            Dim Domain As String = TextBox1.Text
            Dim proxy As String = ""
            If listof_proxies.Count > 0 Then
                If proxy_num = listof_proxies.Count Then proxy_num = 0
                proxy = listof_proxies.Item(proxy_num)
                proxy_num += 1
            End If

            ' Discovery runs off the UI thread so network waits don't freeze the form. Any dialog
            ' it needs goes through Me.Invoke.
            Dim siteThread As New Thread(Sub() GetListofURLS(Domain, proxy)) 'pass your parameter
            siteThread.IsBackground = True
            siteThread.Start()

            ' Start and folder selection are locked for the run. The page timer re-enables Button1
            ' as "Pause" once URLs are queued.
            Button1.Enabled = False
            Button3.Enabled = False
            Timer_threadstarter.Start()
        End If


    End Sub

    ''' <summary>
    ''' Finds sitemap URLs for the domain, or on request falls back to crawling from the home page,
    ''' then sets startThreads.
    ''' </summary>
    Private Sub GetListofURLS(Domain As String, proxy As String)
        WriteLine("Looking for robots.txt", 1)
        Dim sitemaps As Integer = 0
        ' The result is -1 when robots.txt gave no body, 0 when it named no sitemaps, otherwise
        ' the number of sitemap URLs queued.
        sitemaps = Try_Robots_file(Domain)

        If sitemaps = -1 Then
            WriteLine("Could not load robots.txt", 3)
        ElseIf sitemaps = 0 Then
            WriteLine("robots.txt contained no sitemaps", 3)
        Else
            WriteLine(sitemaps.ToString & " sitemaps found in robots.txt", 1)
        End If


        If sitemaps < 1 Then
            WriteLine("Looking for sitemap.xml or sitemap.xml.gz", 1)
            sitemaps = 0
            Dim c As New httpcontainer
            c.url = Domain & "sitemap.xml"
            c = c.do_GET(c, "", "", False, False)
            ' The plain sitemap counts as found if its body contains "xml" anywhere,
            ' case-insensitively. The gzip one needs "<urlset".
            If c.html.ToLower.IndexOf("xml") > -1 Then
                listof_xml.Add(c.url)
                WriteLine("Found: " & c.url, 1)
                sitemaps += 1
            Else
                WriteLine("Could not load: " & c.url, 3)
                c.url = Domain & "sitemap.xml.gz"
                c = c.do_GET(c, "", "", False, False)
                If c.html.ToLower.IndexOf("<urlset") > -1 Then
                    listof_xml.Add(c.url)
                    WriteLine("Found: " & c.url, 1)
                    sitemaps += 1
                Else
                    WriteLine("Could not load: " & c.url, 3)
                End If
            End If
        End If



        'Start the thread to scrape sitemaps if available
        If sitemaps < 1 Then
            ' MsgBox must run on the UI thread, so it is invoked, and the Function returns the
            ' user's choice to this thread.
            If Me.Invoke(Function() MsgBox("Could not determine any sitemap links" & vbNewLine & _
                      "Try Crawling from the index?", MsgBoxStyle.YesNo)) = MsgBoxResult.Yes Then
                ' The home page is marked as seen and queued. Links found on it then grow the
                ' queue through FixURL.
                listof_all_pages.Add(Domain)
                scraped_url_list.Add(Domain)
                ' A flag is used instead of starting the timer here because a Forms timer has to
                ' be started from the UI thread.
                startThreads = True
            End If
        Else
            startThreads = True
        End If


    End Sub
    ''' <summary>
    ''' Fetches one page, mirrors its URL path as folders under setfolder\domain, strips archive
    ''' additions, rewrites links, then writes the page or downloads the asset. The final SyncLock
    ''' always runs, so a failed page still frees its thread slot.
    ''' </summary>
    Private Sub scrape_thread(ByVal url_for_scraping As String, Domain As String, proxy As String, setfolder As String)
        '---------------------------------THREAD TO SAVE FILE---------------------------------------------
        Dim c As New httpcontainer
        c.url = url_for_scraping
        If proxy <> "" Then c.proxy = proxy
        ' do_GET runs at most four times and stops at the first non-empty body.
        Dim retry As Integer = 4
        WriteLine("Fetching: " & url_for_scraping, 1)
        Do
            c = c.do_GET(c, "", "", True, False)
            retry -= 1
        Loop Until c.html <> "" Or retry = 0

        Dim RootFolder As New StringBuilder
        RootFolder.Append(setfolder)
        Dim domainfolder As String = URLtoFolderName(Domain)
        Dim AbsoluteUrlFolder As String = domainfolder & "\"
        If Directory.Exists(RootFolder.ToString & domainfolder) = False Then Directory.CreateDirectory(RootFolder.ToString & domainfolder)
        RootFolder.Append(domainfolder & "\")

        ' The fixed containment root for every IsInsideFolder check. RootFolder keeps growing as
        ' subfolders are added.
        Dim folder As String = RootFolder.ToString

        Dim pageLength As Integer = 0
        If c.html <> "" Then
            pageLength = c.html.Length
            ' Archived captures that recorded a redirect are skipped and nothing is saved.
            If c.html.IndexOf("<p class=""code shift red"">Got an HTTP 302 response at crawl time</p>") > -1 Or c.html.IndexOf("<p class=""code shift red"">Got an HTTP 301 response at crawl time</p>") > -1 Then
                WriteLine("Ignored Redirect: " & url_for_scraping, 3)

            Else

                'FOLDER OPERATTIONS
                'Create any root folders needed
                Dim path As String = Cleanpath(removeDomain(url_for_scraping))
                ' Set when any path segment would resolve outside folder. After that, nothing for
                ' this URL is written.
                Dim outside As Boolean = False
                If path.Substring(0, 1) = "/" Then path = path.Substring(1, path.Length - 1)
                ' Each pass takes one slash-ended segment as a subfolder. The last segment becomes
                ' a folder only when it is neither a page nor an asset. For example,
                ' "/blog/post-1" gives blog\post-1\index.html, while "/blog/a.html" gives
                ' blog\a.html.
                Do Until path = ""
                    If path.Substring(0, 1) = "/" Then path = path.Substring(1, path.Length - 1)
                    Dim i As Integer = path.IndexOf("/")
                    If i > 0 Then
                        Dim rootfd As String = path.Substring(0, i)
                        ' Checked before creating, so a ".." segment cannot create folders above
                        ' the root.
                        If IsInsideFolder(folder, RootFolder.ToString & rootfd & "\") = False Then
                            outside = True
                            Exit Do
                        End If
                        If Directory.Exists(rootfd) = False Then
                            Try
                                ' A creation failure pauses for one second and continues, and the
                                ' segment is still appended to RootFolder.
                                Directory.CreateDirectory(RootFolder.ToString & rootfd)
                            Catch ex As Exception
                                Thread.Sleep(1000)
                            End Try
                        End If
                        ' RootFolder and AbsoluteUrlFolder advance in step, one segment at a time.
                        RootFolder.Append(rootfd & "\")
                        AbsoluteUrlFolder &= rootfd & "\"
                        path = path.Substring(i + 1, path.Length - (i + 1))
                    Else
                        If IsAFile(path) = False And IsGFX(path) = False Then
                            Dim fd As String = URLtoFolderName(path)
                            ' Cuts the segment so RootFolder plus segment is 260 characters. For
                            ' example, RootFolder at 250 and a 20-character fd leaves fd at 10.
                            If RootFolder.ToString.Length + fd.Length > 260 Then
                                fd = fd.Substring(0, 260 - RootFolder.ToString.Length)
                            End If
                            If IsInsideFolder(folder, RootFolder.ToString & fd & "\") = False Then
                                outside = True
                                Exit Do
                            End If
                            Try
                                If Directory.Exists(fd) = False Then Directory.CreateDirectory(RootFolder.ToString & fd)
                                RootFolder.Append(fd & "\")
                                AbsoluteUrlFolder &= fd & "\"
                            Catch ex As Exception
                                Me.Invoke(Sub() MsgBox("Unable to create folder:" & vbNewLine & RootFolder.ToString & fd & "\"))
                            End Try
                            path = ""
                        End If
                        ' Clearing path ends the loop. A last segment with an extension is left
                        ' for the file-name step below.
                        path = ""
                    End If
                Loop

                'ROOT FOLDER IS NOW SORTED OUT
                Dim FileName As String = ""
                Dim AddMEtaFile As Boolean = False
                ' Takes the text after the last slash. For "/a.html" the only slash is at 0, so
                ' furl stays "/a.html", and ChangeFileTypeToHTML later cuts it to "a.html".
                Dim furl As String = removeDomain(url_for_scraping)
                Dim fn As Integer = furl.LastIndexOf("/") 'Catch urls ending ?param=1
                If fn > 0 Then furl = furl.Substring(fn + 1, furl.Length - (fn + 1))

                ' Pages keep their own lower-cased name, with .php changed to .html. Folder-style
                ' URLs become index.html in the folder made above. Assets lose their query and are
                ' downloaded raw.
                If IsAFile(furl) Then
                    FileName = ChangeFileTypeToHTML(furl)
                ElseIf IsGFX(furl) = False Then
                    FileName = "index.html"
                Else
                    If furl.IndexOf("?") > -1 Then
                        furl = furl.Substring(0, furl.IndexOf("?"))
                    End If
                    FileName = furl
                    AddMEtaFile = True
                End If


                c.html = StripArchiveORGhtml(c.html)


                ' Only non-asset bodies are parsed. Each FixURL call also queues same-domain links
                ' it finds.
                If IsGFX(furl) = False Then
                    Dim doc2 As New HtmlAgilityPack.HtmlDocument()
                    doc2.LoadHtml(c.html)
                    FixURL(doc2, "a", "href", url_for_scraping, folder)
                    FixURL(doc2, "img", "src", url_for_scraping, folder)
                    FixURL(doc2, "script", "src", url_for_scraping, folder)
                    FixURL(doc2, "link", "href", url_for_scraping, folder)
                    FixURL(doc2, "iframe", "src", url_for_scraping, folder)


                    c.html = doc2.DocumentNode.OuterHtml
                End If


                ' Checked again after stripping and rewriting, on the final text.
                If c.html.IndexOf("<p class=""code shift red"">Got an HTTP 302 response at crawl time</p>") > -1 Then
                    WriteLine("Ignored 302: " & url_for_scraping, 3)
                Else
                    If AddMEtaFile = False Then
                        ' "?" is not allowed in Windows file names. "-" matches the replacement
                        ' FixURL and makerelative use in links.
                        FileName = FileName.Replace("?", "-")
                        If outside = False AndAlso IsInsideFolder(folder, RootFolder.ToString & FileName) Then
                            File.WriteAllText(RootFolder.ToString & FileName, c.html)
                            WriteLine("Saved file://" & RootFolder.ToString & FileName, 2)
                        Else
                            WriteLine("Ignored path: " & url_for_scraping, 3)
                        End If
                    Else
                        If outside OrElse IsInsideFolder(folder, RootFolder.ToString & FileName.Replace("/", "")) = False Then
                            WriteLine("Ignored path: " & url_for_scraping, 3)
                        ElseIf download_from_url(c.url, RootFolder.ToString & FileName.Replace("/", "")) Then
                            WriteLine("Saved file://" & RootFolder.ToString & FileName.Replace("/", ""), 2)
                        Else
                            WriteLine("Failed: " & url_for_scraping, 3)
                        End If

                    End If

                End If
            End If
        Else
            ' Reached after all four attempts returned an empty body.
            If proxy <> "" Then
                WriteLine("Failed with proxy(" & proxy & "): " & url_for_scraping, 3)
            Else
                WriteLine("Failed: " & url_for_scraping, 3)
            End If
        End If
        '-------------------------------------------------------------------------------------------------
        SyncLock [lock]
            ' Only pages with a body count. A body under 1024 characters adds 0.
            total_Kbytes += pageLength \ 1024
            cur_threads -= 1
        End SyncLock
    End Sub
    ''' <summary>
    ''' Rewrites one attribute on every matching tag. Empty values, fragments, feed:, mailto: and
    ''' javascript: values are left alone. Root-relative values become absolute local file paths.
    ''' Other values not containing "://" are appended to page_url's folder. Links to other domains
    ''' keep their absolute URL. Same-domain links are queued and made relative.
    ''' </summary>
    Private Sub FixURL(ByRef doc2 As HtmlAgilityPack.HtmlDocument, TagName As String, ParamName As String, page_url As String, rootFolder As String)
        ' The count is only used for the log message at the end.
        Dim CaptureNewURLS As Integer = 0


        'IDENTIFY ALL URLS IN HTML
        Dim nodes As HtmlNodeCollection
        ' The XPath "//tag" matches that element anywhere in the document. SelectNodes returns
        ' Nothing when none match, which the next line tests.
        nodes = doc2.DocumentNode.SelectNodes("//" & TagName)
        If nodes Is Nothing = False Then
            For Each node As HtmlNode In nodes
                Dim url As String = node.GetAttributeValue(ParamName, "")

                'REMOVE URL?
                If url = "" Or url.IndexOf("#") = 0 Or url.IndexOf("feed:") = 0 Or url.ToLower.IndexOf("mailto:") = 0 Or url.ToLower.IndexOf("javascript:") = 0 Then
                Else
                    'FIX UP RELATIVE URLS
                    If url.IndexOf("/") = 0 Then
                        ' For example, rootFolder "C:\out\example.org\" and "/css/a.css?v=2" give
                        ' "C:\out\example.org\css\a.css-v=2".
                        url = rootFolder & url.Substring(1, url.Length - 1)
                        url = url.Replace("/", "\")
                        url = url.Replace("?", "-")
                        node.SetAttributeValue(ParamName, url)
                    Else
                        If url.ToLower.IndexOf("://") = -1 Then
                            url = page_url.Substring(0, page_url.LastIndexOf("/") + 1) & url
                        End If

                        'IS IT EXTERNAL
                        If SameDomain(url, page_url) = False Then
                            node.SetAttributeValue(ParamName, url)
                        Else
                            ' ReSubmitURL always returns False, so the count rises by one
                            ' per same-domain link.
                            If ReSubmitURL(url) = True Then
                                CaptureNewURLS += 1
                            End If
                            CaptureNewURLS += 1
                            'GET RELATIVE URL
                            Dim url_path As String = removeDomain(url)
                            Dim pagepath As String = removeDomain(page_url)
                            ' Paths with no page or asset extension are saved as a folder holding
                            ' index.html.
                            If IsAFile(pagepath) = False And IsGFX(pagepath) = False And pagepath.EndsWith("/") = False Then pagepath &= "/"
                            If IsAFile(url_path) = False And IsGFX(url_path) = False And url_path.EndsWith("/") = False Then url_path &= "/"
                            ' Both paths have forbidden characters removed before being compared
                            ' segment by segment.
                            Dim newurl As String = makerelative(Cleanpath(pagepath), Cleanpath(url_path))
                            node.SetAttributeValue(ParamName, newurl)
                        End If
                    End If


                End If
            Next
        End If
        ' Iframe sources are rewritten and queued but get no log line.
        If CaptureNewURLS > 0 Then
            If TagName = "img" Then WriteLine("Found " & CaptureNewURLS & " new images.", 1)
            If TagName = "a" Then WriteLine("Found " & CaptureNewURLS & " new internal links.", 1)
            If TagName = "link" Then WriteLine("Found " & CaptureNewURLS & " new linked documents.", 1)
            If TagName = "script" Then WriteLine("Found " & CaptureNewURLS & " new javascript links", 1)
        End If

    End Sub
    ''' <summary>
    ''' Both paths are made absolute before comparing, so ".." segments are resolved first. The
    ''' trailing separator ("\" on Windows) on root keeps "C:\out\site2\x" from matching root
    ''' "C:\out\site". Any exception from GetFullPath (bad characters, too long) returns False, and
    ''' the caller then treats the path as outside.
    ''' </summary>
    Private Function IsInsideFolder(ByVal baseFolder As String, ByVal target As String) As Boolean
        Try
            Dim root As String = System.IO.Path.GetFullPath(baseFolder)
            If root.EndsWith(System.IO.Path.DirectorySeparatorChar) = False Then root &= System.IO.Path.DirectorySeparatorChar
            Dim full As String = System.IO.Path.GetFullPath(target)
            Return full.StartsWith(root, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Builds a link from the folder of the saved base page to the saved target. Shared leading
    ''' folders are skipped, "../" is added for each remaining base folder, then the target's
    ''' remaining folders and file name follow.
    ''' </summary>
    Private Function makerelative(ByVal baseURL As String, ByVal TargetURL As String) As String
        Dim tempbase() As String = baseURL.Split("/")
        Dim tempbaseList As New List(Of String)
        For Each item As String In tempbase
            tempbaseList.Add(item)
        Next

        Dim tempTarget() As String = TargetURL.Split("/")
        Dim tempTargetList As New List(Of String)
        For Each item As String In tempTarget
            tempTargetList.Add(item)
        Next

        ' Removes the empty entry produced by a leading "/" that removeDomain leaves on both
        ' paths.
        If tempTargetList(0) = "" Or tempbaseList(0) = "" Then
            tempTargetList.RemoveAt(0)
            tempbaseList.RemoveAt(0)
        End If

        Dim FirstUrlFileName As String = ""
        ' The base's last entry is its file name, or "" for a folder, and is dropped so only
        ' folders are compared.
        If tempbaseList(tempbaseList.Count - 1) <> "" Then FirstUrlFileName = tempbaseList(tempbaseList.Count - 1)
        tempbaseList.RemoveAt(tempbaseList.Count - 1)
        Dim SecondUrlFileName As String = ""
        ' A target ending in "/" links to "index.html", the same name scrape_thread saves
        ' folder-style pages under. Page file names change as scrape_thread saves them.
        If tempTargetList(tempTargetList.Count - 1) <> "" Then
            SecondUrlFileName = tempTargetList(tempTargetList.Count - 1)
            If IsAFile(SecondUrlFileName) Then SecondUrlFileName = ChangeFileTypeToHTML(SecondUrlFileName).Replace("?", "-")
        Else
            SecondUrlFileName = "index.html"
        End If
        tempTargetList.RemoveAt(tempTargetList.Count - 1)

        Dim z As Integer = 0


        ' z ends as the number of leading folders the two paths share. The loop stops at the first
        ' difference or when either list runs out.
        If tempTargetList.Count > 0 And tempbaseList.Count > 0 Then
            Do Until tempbaseList(z) <> tempTargetList(z)
                z += 1
                If z = tempbaseList.Count Or z = tempTargetList.Count Then Exit Do
            Loop
        End If
        'a/b/c
        'a/e/f/d.html
        'starts at 2
        'remove this many ../
        Dim levelsup As Integer = tempbaseList.Count - z
        'add z+1
        'add z+1 filename
        Dim sb As New StringBuilder
        If levelsup > 0 Then
            For i = 1 To levelsup
                sb.Append("../")
            Next
        End If
        For a = z To tempTargetList.Count - 1
            sb.Append(tempTargetList(a) & "/")
        Next
        sb.Append(SecondUrlFileName)
        Return sb.ToString()
    End Function
    Private Function removeDomain(ByVal url As String) As String
        Dim i As Integer = url.IndexOf("://")

        If i > -1 Then
            Dim U As String = url.Substring(i + 3, url.Length - (i + 3))
            i = U.IndexOf("/")
            If i > -1 Then
                U = U.Substring(i, U.Length - i)
                url = U
            Else
                url = "/"
            End If
        End If
        Return url
    End Function
    Private Function SameDomain(ByVal url1 As String, ByVal url2 As String) As Boolean
        Dim d1 As String = GetDomain(url1)
        Dim d2 As String = GetDomain(url2)
        Return CompareDomains(d1, d2)
    End Function
    Private Function CompareDomains(ByVal domain1 As String, ByVal domain2 As String) As Boolean
        If domain1 = domain2 Then
            Return True
        Else
            If domain1.IndexOf("www.") = 0 Or domain2.IndexOf("www.") = 0 Then
                domain1 = domain1.Replace("www.", "")
                domain2 = domain2.Replace("www.", "")
                If domain1 = domain2 Then Return True
            End If
        End If
        Return False
    End Function
    Private Function GetDomain(ByVal url As String) As String
        Dim D As String = ""
        Dim i As Integer = url.IndexOf("://")
        If i > -1 Then
            Dim url2 As String = url.Substring(i + 3, url.Length - (i + 3))
            i = url2.IndexOf("/")
            If i > -1 Then
                url2 = url2.Substring(0, i)
            End If
            i = url2.IndexOf(":")
            If i > 0 Then
                url2 = url2.Substring(0, i)
            End If
            D = url2
        End If
        Return D
    End Function
    ''' <summary>
    ''' Lower-cases the name, changes a final ".php" to ".html", and drops everything up to the
    ''' first slash. "Page.PHP?id=1" does not end in ".php", so it becomes "page.php?id=1", and the
    ''' "?" is replaced later.
    ''' </summary>
    Private Function ChangeFileTypeToHTML(ByVal path As String) As String
        path = path.ToLower
        If path.EndsWith(".php") Then
            path = path.Substring(0, path.Length - 4) & ".html"
        End If
        Dim slash As Integer = path.IndexOf("/")
        If slash > -1 Then path = path.Substring(slash + 1, path.Length - (slash + 1))
        Return path
    End Function
    ''' <summary>
    ''' Order matters here. The toolbar block is cut first, then everything after the first
    ''' "&lt;/html&gt;" is cut while keeping the 7-character tag, then the appended-script comment
    ''' is cut back to the "&lt;!--" that opens it.
    ''' </summary>
    Private Function StripArchiveORGhtml(ByVal html As String) As String
        'REMOVE WAYBACK
        html = RemoveBetween(html, "<!-- BEGIN WAYBACK TOOLBAR INSERT -->", "<!-- END WAYBACK TOOLBAR INSERT -->")

        'REMOVE IFRAME
        Dim i As Integer = html.ToLower.IndexOf("</html>")
        If i > -1 Then
            html = html.Substring(0, i + 7)
        End If

        'REMOVE JAVASCRIPT INSERTED AT FOOTER
        i = html.IndexOf("JAVASCRIPT APPENDED BY WAYBACK MACHINE")
        If i > -1 Then
            ' Walks backwards from the marker to the start of its enclosing comment, stopping at
            ' index 2 at the earliest.
            Do Until html.Substring(i, 4) = "<!--" Or i <= 2
                i -= 1
            Loop
            html = html.Substring(0, i)
        End If


        Return html
    End Function
    ''' <summary>
    ''' Removes the first start marker, both markers and the text between them. If the end marker is
    ''' missing, html is returned unchanged.
    ''' </summary>
    Private Function RemoveBetween(ByVal html As String, ByVal starttext As String, ByVal endtext As String) As String
        Dim start As Integer = html.IndexOf(starttext)
        If start > -1 Then
            Dim final As String = html.Substring(0, start)
            Dim final_part2 As String = html.Substring(start + starttext.Length, html.Length - (start + starttext.Length))
            start = final_part2.IndexOf(endtext)
            If start > -1 Then
                final_part2 = final_part2.Substring(start + endtext.Length, final_part2.Length - (start + endtext.Length))
                html = final & final_part2
            End If
        End If
        Return html
    End Function
    Private Function URLtoFolderName(ByVal url As String) As String
        url = removeTrailingSpace(url)
        Dim name As String = ""

        'Remove HTTP://
        Dim i As Integer = url.IndexOf("//")
        If i > -1 Then url = url.Substring(i + 2, url.Length - (i + 2))

        'Check for trailing / and remove
        If url.LastIndexOf("/") = url.Length - 1 Then
            url = url.Substring(0, url.Length - 1)
        End If
        name = url.Replace("/", "-")
        name = Cleanpath(name)
        Return name
    End Function
    ''' <summary>
    ''' Removes five characters that Windows forbids in names. "/" and "?" are left for callers to
    ''' handle.
    ''' </summary>
    Private Function Cleanpath(ByVal str As String) As String
        str = str.Replace(":", "")
        str = str.Replace("<", "")
        str = str.Replace(">", "")
        str = str.Replace("|", "")
        str = str.Replace("*", "")
        Return str
    End Function
    ''' <summary>
    ''' The query is removed first, so "a.php?x=1" counts as a page.
    ''' </summary>
    Private Function IsAFile(ByVal url As String) As Boolean
        Dim i As Integer = url.IndexOf("?") 'remove any parameters
        If i > -1 Then url = url.Substring(0, i)
        url = url.ToLower
        If url.EndsWith(".php") Or url.EndsWith(".htm") Or url.EndsWith(".txt") Or url.EndsWith(".html") Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Extensions listed here are treated as assets: they are downloaded as bytes and their links
    ''' are not rewritten inside them.
    ''' </summary>
    Private Function IsGFX(ByVal url As String) As Boolean
        url = url.ToLower
        Dim query As Integer = url.IndexOf("?")
        If query > -1 Then url = url.Substring(0, query)
        If url.EndsWith(".jpg") Or url.EndsWith(".png") Or url.EndsWith(".pdf") Or url.EndsWith(".ico") Or url.EndsWith(".css") Or url.EndsWith(".tar.gz") Or url.EndsWith(".css") Or url.EndsWith(".js") Or url.EndsWith(".gif") Then
            Return True
        Else
            Return False
        End If
    End Function

    'Remove spaces from end of filename
    Private Function removeTrailingSpace(ByVal str As String) As String
        Do While str.EndsWith(" ")
            str = str.Substring(0, str.Length - 1)
        Loop
        Return str
    End Function

    ''' <summary>
    ''' Starts at most one page worker per tick and shows the running count and queue length in the
    ''' title bar.
    ''' </summary>
    Private Sub Timer_threadstarter_Tick(sender As Object, e As EventArgs) Handles Timer_threadstarter.Tick
        Me.Text = "Threads: " & cur_threads & "/" & max_threads & " | Queue: " & scraped_url_list.Count
        If scraped_url_list.Count > 0 Then
            Button1.Text = "Pause"
            Button1.Enabled = True
            ' The slot is taken on the UI thread before the thread starts, so the next tick
            ' already sees it in use.
            If cur_threads < max_threads Then
                SyncLock [lock]
                    cur_threads = cur_threads + 1
                End SyncLock
                Dim url_for_scraping As String
                SyncLock listLock
                    url_for_scraping = scraped_url_list.Item(0) 'Get url from queue
                    scraped_url_list.RemoveAt(0)
                End SyncLock

                url_for_scraping = removeTrailingSpace(url_for_scraping) 'remove trailing spaces

                ' TextBox1, TextBox2 and the proxy are read here on the UI thread and passed to
                ' the worker as plain values.
                Dim Domain As String = TextBox1.Text
                ' Counts dispatched pages, which Timer_stats turns into a rate.
                total_URLs += 1
                listof_doneURLS.Add(url_for_scraping)

                Dim proxy As String = ""
                If listof_proxies.Count > 0 Then
                    ' Proxies are used in turn. The index wraps before use, as in Button1_Click and
                    ' Timer1_Tick.
                    If proxy_num = listof_proxies.Count Then proxy_num = 0
                    proxy = listof_proxies.Item(proxy_num)
                    proxy_num += 1
                End If

                Dim setfolder As String = TextBox2.Text

                'Create new thread
                Dim pageThread As New Thread(Sub() scrape_thread(url_for_scraping, Domain, proxy, setfolder))
                pageThread.IsBackground = True
                pageThread.Start()
            End If

        Else
            Button1.Enabled = False

        End If
    End Sub
    ''' <summary>
    ''' Queues an absolute http(s) URL unless it was queued before. Asset queries are stripped
    ''' first, so "a.css?v=1" and "a.css?v=2" share one entry.
    ''' </summary>
    Private Function ReSubmitURL(ByVal url As String) As Boolean
        Dim submitted As Boolean = False
        If url.ToLower.IndexOf("http") = 0 And url.IndexOf("://") > 2 Then
            SyncLock listLock 'LOCK LIST SO THREADS CANT USE LISTS SIMULTANEOUSLY
                'ADD TO LISTS
                If IsGFX(url) = True Then
                    If url.IndexOf("?") > -1 Then url = url.Substring(0, url.IndexOf("?"))
                End If
                If listof_all_pages.Contains(url) = False Then
                    If url.Contains("http") = True Then
                        listof_all_pages.Add(url)
                        scraped_url_list.Add(url)
                    End If
                End If
            End SyncLock
        End If
        Return submitted
    End Function
    ''' <summary>
    ''' Screen 1 is the scraper log, 2 the saved-files log and any other value the errors log, as
    ''' chosen in Write_toTextbox. It can be called from any thread.
    ''' </summary>
    Private Sub WriteLine(ByVal line As String, ByVal screen As Integer, Optional ByVal newline As Boolean = True)
        Dim d As New debug_details
        d.line = line
        d.newline = newline
        d.screen = screen
        SyncLock listof_Debug
            listof_Debug.Add(d)
        End SyncLock
    End Sub
    Private Sub Timer_debug_Tick(sender As Object, e As EventArgs) Handles Timer_debug.Tick
        output_debug_text()
    End Sub
    ''' <summary>
    ''' Writes at most one message per debug tick, so bursts from many workers queue up and appear
    ''' gradually.
    ''' </summary>
    Private Sub output_debug_text()
        SyncLock listof_Debug
            If listof_Debug.Count > 0 Then
                Dim message As debug_details = listof_Debug.Item(0)
                listof_Debug.RemoveAt(0)
                Write_toTextbox(message)
            End If
        End SyncLock
    End Sub
    ''' <summary>
    ''' Appends one message to its box. A tab followed by R, G, B or D sets the colour, by S toggles
    ''' bold, and by a second tab writes a literal tab. Any other character after a tab is dropped.
    ''' </summary>
    Private Sub Write_toTextbox(ByVal newdebug As debug_details)

        If startThreads = True Then
            startThreads = False
            Timer_threadstarter.Start()
        End If

        Dim b As RichTextBox = RichTextBox2
        If newdebug.screen = 1 Then b = RichTextBox1
        If newdebug.screen = 3 Then b = RichTextBox3

        Dim newtext As String = newdebug.line
        Dim newline As Boolean = newdebug.newline
        Dim rgblen As Integer = newtext.Length
        ' The loop runs to rgblen inclusive, so the padding space is also written. It also keeps
        ' the look-ahead after a final tab within range.
        newtext = newtext & " " 'Used to add 1 extra loop

        For i = 0 To rgblen

            Dim letter As Char = newtext.Substring(i, 1)
            If letter = vbTab Then
                i += 1
                Dim command As Char = newtext.Substring(i, 1)
                If command = "R" Then b.SelectionColor = System.Drawing.Color.Red
                If command = "G" Then b.SelectionColor = System.Drawing.Color.Green
                If command = "B" Then b.SelectionColor = System.Drawing.Color.Blue
                If command = "D" Then b.SelectionColor = System.Drawing.Color.Black
                If command = "S" Then ToggleBold(b)
                If command = vbTab Then
                    b.SelectedText = vbTab
                End If
            Else
                b.SelectedText = letter
            End If
        Next i
        If newline = True Then
            b.SelectedText = vbCrLf
        End If
    End Sub
    ''' <summary>
    ''' Late-bound on Object. SelectionFont is Nothing when the selection mixes fonts, and then
    ''' nothing changes.
    ''' </summary>
    Private Sub ToggleBold(ByVal box As Object)
        If box.SelectionFont Is Nothing = False Then
            Dim fo As Font = box.SelectionFont
            Dim fs As System.Drawing.FontStyle
            If box.SelectionFont.Bold = True Then
                fs = FontStyle.Regular
            Else
                fs = FontStyle.Bold
            End If
            box.SelectionFont = New Font(fo.FontFamily, fo.Size, fs)
        End If
    End Sub

    ''' <summary>
    ''' Runs the license check before anything else can start. Listed license errors show Panel1 for
    ''' entering a license, and any other error closes the form.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles Me.Load
        reg.AppID = "FD"
        reg.initstats()

        Timer_stats.Start()
        Timer1.Start()
        If reg.init = False Then

            If reg.Response = "Error: Trial Period Expired" Or reg.Response = "Error: Trial Period Expired" Or reg.Response = "Error: Expired" Or reg.Response = "Error: Bad Hash" Or reg.Response = "Error: License not found" Or reg.Response = "Error: No Saved License" Then
                MsgBox(reg.Response)

                Panel1.Location = New Point(0, 0)
                Panel1.Visible = True
                If reg.RegEmail <> "" Then
                    TextBox_submit.Text = reg.RegEmail
                End If
            Else
                MsgBox(reg.Response)
                Me.Close()
            End If

        Else
            okLicense()

        End If


        ' One header line per log box, in the order the debug timer will print them.
        WriteLine("Scraper...", 1)
        WriteLine("Saved files...", 2)
        WriteLine("Ignored / Errors...", 3)
        Timer_debug.Start()

    End Sub
    ''' <summary>
    ''' Downloads url to filename, replacing any existing file. A 404 ends without asking. Other
    ''' errors ask whether to retry, and Yes repeats the loop. Returns whether the file was saved.
    ''' </summary>
    Private Function download_from_url(ByVal url As String, ByVal filename As String) As Boolean
        Dim saved As Boolean = False
        Dim retry As Boolean = False
        Do
            Try
                If File.Exists(filename) = True Then System.IO.File.Delete(filename)
                Dim webclient As New System.Net.WebClient

                Try
                    webclient.DownloadFile(url, filename)
                    saved = True
                Catch ex As Exception
                    Dim s As String = ex.ToString
                    If s.IndexOf("error: (404) Not Found") > -1 Then
                        ' Shortening s to one character skips the dialog below, which needs more
                        ' than 3 characters.
                        s = "*"
                        saved = False
                        retry = False
                    End If
                    If s.Length > 3 Then
                        If Me.Invoke(Function() MsgBox("Cant save from: " & url & vbNewLine & "To: " & filename & vbNewLine & vbNewLine & ex.ToString, MsgBoxStyle.YesNo, "Retry saving file?")) = MsgBoxResult.Yes Then
                            retry = True
                        Else
                            retry = False
                            saved = False
                        End If
                    End If
                End Try
            Catch ex As Exception
                'Delete File first or access denied will block re-saving
                Me.Invoke(Sub() MsgBox("Access Denied Saving from: " & url & vbNewLine & "To: " & filename & vbNewLine & vbNewLine & ex.ToString))
            End Try
        Loop Until retry = False
        Return saved
    End Function

    ''' <summary>
    ''' Links starting with "http" open as reg.Response, then the year and "/", then the clicked
    ''' link.
    ''' </summary>
    Private Sub RichTextBox1_LinkClicked(sender As Object, e As System.Windows.Forms.LinkClickedEventArgs) Handles RichTextBox1.LinkClicked

        If e.LinkText.ToLower.IndexOf("http") = 0 Then
            Dim year As Integer = StartYear
            Dim url As String = reg.Response & year & "/" & e.LinkText
            System.Diagnostics.Process.Start(url)
        End If

    End Sub
    Private Sub RichTextBox2_LinkClicked(sender As Object, e As System.Windows.Forms.LinkClickedEventArgs) Handles RichTextBox2.LinkClicked
        ' Saved files open through the shell. Script files are refused, and open errors are
        ' ignored.
        If e.LinkText.ToLower.EndsWith(".js") Then
            MsgBox("Woah! This will run the javascript!")
        Else
            Try
                System.Diagnostics.Process.Start(e.LinkText)
            Catch ex As Exception

            End Try
        End If
    End Sub
    Private Sub RichTextBox3_LinkClicked(sender As Object, e As System.Windows.Forms.LinkClickedEventArgs) Handles RichTextBox3.LinkClicked

        If e.LinkText.ToLower.IndexOf("http") = 0 Then
            Dim year As Integer = StartYear
            Dim url As String = reg.Response & year & "/" & e.LinkText
            System.Diagnostics.Process.Start(url)
        End If

    End Sub
    Private Sub TextBox3_TextChanged(sender As Object, e As EventArgs) Handles TextBox3.TextChanged
        Try
            ' Non-numeric input is ignored and the previous limit is kept.
            max_threads = CInt(TextBox3.Text)
        Catch

        End Try

    End Sub
    Private Sub RichTextBox1_TextChanged(sender As Object, e As EventArgs)

    End Sub
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        System.Diagnostics.Process.Start("http://www.site-tools.example/")
    End Sub

    Private Sub Button_submit_Click(sender As Object, e As EventArgs) Handles Button_submit.Click

        If reg.check(TextBox_submit.Text) = True Then
            okLicense()
        Else
            MsgBox(reg.Response)
        End If

    End Sub
    Private Sub okLicense()
        Panel1.Visible = False
        Label10.Text = reg.RegEmail
        MsgBox(reg.DaysLeft & " days left")
    End Sub
    Private Sub Label12_Click(sender As Object, e As EventArgs) Handles Label12.Click
        System.Diagnostics.Process.Start("http://www.site-tools.example/index.php/buy/")
    End Sub
    Private Sub Label13_Click(sender As Object, e As EventArgs)
        System.Diagnostics.Process.Start("http://www.squidproxies.com/")
    End Sub
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        MsgBox("By using proxies to agree to use a sensible amount of threads on a website" & vbNewLine & _
               "              Please be respectful...too many requests could DOS a server!")
        If OpenFileDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            If System.IO.File.Exists(OpenFileDialog1.FileName) Then
                If MsgBox("Clear proxies first?", MsgBoxStyle.YesNo, "Clear Proxies first?") = MsgBoxResult.Yes Then
                    listof_proxies.Clear()
                End If
                loadproxies(OpenFileDialog1.FileName)
            End If
        End If
    End Sub
    Private Sub loadproxies(filename As String)
        If File.Exists(filename) Then
            Dim objReader As New System.IO.StreamReader(filename)
            Dim line_of_text As String = ""
            Do While objReader.Peek() <> -1
                line_of_text = objReader.ReadLine()
                If line_of_text.Contains(":") Then
                    If listof_proxies.Contains(line_of_text) = False Then
                        listof_proxies.Add(line_of_text)
                    End If
                End If
            Loop
            objReader.Close()
        End If
        Label14.Text = "Proxies Loaded: " & listof_proxies.Count.ToString
    End Sub
    Private Sub Label13_Click_1(sender As Object, e As EventArgs) Handles Label13.Click
        System.Diagnostics.Process.Start("http://www.squidproxies.com/billing/aff.php?aff=AFFILIATE_ID")
    End Sub
    Private Sub Timer_stats_Tick(sender As Object, e As EventArgs) Handles Timer_stats.Tick
        Label18.Text = total_Kbytes.ToString("N0") & "KB"

        ' Timer_stats fires every 5000 ms, so the change is divided by 5. Example: 600 KB gained
        ' since the last tick shows as 120.00 KB/sec.
        Dim KperSec As Double = ((total_Kbytes - lasttotal_Kbytes) / 5)
        Dim URLSperSec As Double = ((total_URLs - lasttotal_URLs) / 5)

        Label15.Text = KperSec.ToString("N2") & "KB/sec"
        Label19.Text = total_URLs.ToString("N0")
        ' Whole URLs per second, because N0 rounds to an integer.
        Label22.Text = URLSperSec.ToString("N0") & "URL/sec"
        lasttotal_Kbytes = total_Kbytes
        lasttotal_URLs = total_URLs
    End Sub

    Private Sub Label10_Click(sender As Object, e As EventArgs) Handles Label10.Click
        If MsgBox("Clear License File for this Application?", MsgBoxStyle.YesNo,) = MsgBoxResult.Yes Then
            reg.ClearLicense()
            Me.Close()
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The trailing backslash lets scrape_thread append the domain folder directly.
            TextBox2.Text = FolderBrowserDialog1.SelectedPath & "\"
            Button1.Enabled = True
        End If

    End Sub

    Private Function Try_Robots_file(domain As String) As Integer
        Dim sitemaps As Integer = 0
        Dim c As New httpcontainer
        c.url = domain & "robots.txt"
        c.do_GET(c, "", "", False, False)
        If c.html <> "" Then
            SyncLock listLock
                Dim xml_from_robots_file As List(Of String) = extract_links(c.html, "(?<=Sitemap:\ )\S*?\.xml\.gz")
                For Each item As String In xml_from_robots_file
                    listof_xml.Add(item)
                    sitemaps += 1
                Next
                Dim xml_from_robots_file2 As List(Of String) = extract_links(c.html, "(?<=Sitemap:\ )\S*?\.xml")
                For Each item As String In xml_from_robots_file2
                    If listof_xml.Contains(item & ".gz") = False Then
                        listof_xml.Add(item)
                        sitemaps += 1
                    End If
                Next
            End SyncLock
        Else
            ' -1 tells GetListofURLS that robots.txt gave no body.
            sitemaps = -1
        End If
        Return sitemaps
    End Function
    ''' <summary>
    ''' Returns every match of the pattern with CR, LF and spaces removed.
    ''' </summary>
    Private Function extract_links(ByVal source As String, ByVal reg As String) As List(Of String)
        Dim listoflinks As New List(Of String)
        Dim Matches As MatchCollection = Regex.Matches(source, reg)
        For Each m As Match In Matches
            Dim link As String = m.Value
            link = link.Replace(vbLf, "")
            link = link.Replace(vbCr, "")
            link = link.Replace(" ", "")
            listoflinks.Add(link)
        Next
        Return listoflinks
    End Function

    ''' <summary>
    ''' Dispatches one sitemap per tick. It shares cur_threads with page workers, so both kinds
    ''' count against max_threads.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        If listof_xml.Count > 0 Then
            If cur_threads < max_threads Then
                SyncLock [lock]
                    cur_threads = cur_threads + 1
                End SyncLock
                Dim url As String
                SyncLock listLock
                    url = listof_xml.Item(0) 'Get url from queue
                    listof_xml.RemoveAt(0)
                End SyncLock
                Dim proxy As String = ""
                If listof_proxies.Count > 0 Then
                    If proxy_num = listof_proxies.Count Then proxy_num = 0
                    proxy = listof_proxies.Item(proxy_num)
                    proxy_num += 1
                End If
                Dim siteThread As New Thread(Sub() sitemap_thread(url, proxy)) 'pass your parameter
                siteThread.IsBackground = True
                siteThread.Start()

            End If
        End If

    End Sub

    ''' <summary>
    ''' Fetches one sitemap and sorts each &lt;loc&gt; entry: entries ending in .xml or .gz go back
    ''' into listof_xml as nested sitemaps, other entries are queued as pages. Like scrape_thread,
    ''' it frees its slot at the end on every path.
    ''' </summary>
    Private Sub sitemap_thread(ByVal url As String, proxy As String)

        Dim c As New httpcontainer
        Dim GZ As Boolean = False
        If url.ToLower.EndsWith(".xml.gz") Then GZ = True
        c.url = url
        c.proxy = proxy
        c.useragent = "Mozilla/5.0 (compatible; Googlebot/2.1; +http://www.google.com/bot.html)"
        If GZ = True Then
            ' ".xml.gz" files go through GetUrlGZ, which always gunzips the body.
            c = GetUrlGZ(c.url, "", True, c.proxy)
        Else
            c = c.do_GET(c, "", "", False, GZ)
        End If


        If c.html <> "" Then
            ' [\w\W] also matches newlines, so entries spread over several lines are still
            ' captured.
            Dim locs As List(Of String) = extract_links(c.html, "(?<=<loc>)[\w\W]*?(?=</loc>)")
            SyncLock listLock
                For Each item As String In locs
                    If item.ToLower.EndsWith(".xml") Or item.ToLower.EndsWith(".gz") Then
                        If listof_all_xml.Contains(item) = False Then
                            listof_all_xml.Add(item)
                            listof_xml.Add(item)
                            WriteLine("XML found: " & item, 1)
                        End If
                    Else
                        If listof_all_pages.Contains(item) = False Then
                            If item.Contains("http") = True Then
                                listof_all_pages.Add(item)
                                scraped_url_list.Add(item)
                            End If
                        End If
                    End If
                Next
            End SyncLock

        Else
            ' 404 and -100 are the codes GetUrlGZ sets for not-found and time-out.
            If c.response = 404 Then
                WriteLine("404 Error: " & c.url, 3)
            ElseIf c.response = -100 Then
                WriteLine("Time Out:" & c.url, 3)
            Else
                WriteLine("Uncaught Error: " & c.url, 3)
            End If
        End If

        SyncLock [lock]
            cur_threads = cur_threads - 1
        End SyncLock

    End Sub
    ''' <summary>
    ''' Requests Url through an optional host:port proxy, posts PostData when it is non-empty, and
    ''' decompresses the reply as gzip whatever the GZip flag is. On failure html stays "", so
    ''' callers test for an empty body.
    ''' </summary>
    Public Function GetUrlGZ(ByVal Url As String, _
                                ByVal PostData As String, _
                                ByVal GZip As Boolean, ByVal proxy As String) As httpcontainer

        Dim request As HttpWebRequest
        request = HttpWebRequest.Create(Url)
        Dim webproxy As New WebProxy

        If proxy <> "" Then
            Dim neWuri As New Uri("http://" & proxy)
            webproxy.Address = neWuri
            request.Proxy = webproxy
        End If


        ' GZip only adds the Accept-Encoding header.
        If GZip Then
            request.Headers.Add(HttpRequestHeader.AcceptEncoding, "gzip,deflate")
        End If

        If Not String.IsNullOrEmpty(PostData) Then
            request.Method = "POST"
            Dim PostBytes As Byte() = Encoding.Default.GetBytes(PostData)
            request.ContentLength = PostBytes.Length
            Dim RequestStream As Stream = request.GetRequestStream
            RequestStream.Write(PostBytes, 0, PostBytes.Length)
            RequestStream.Close()
        End If

        Dim html As String = ""
        Dim c As New httpcontainer
        Try


            Dim response As HttpWebResponse = request.GetResponse()
            Dim stream As Stream = response.GetResponseStream
            stream = New GZipStream(stream, CompressionMode.Decompress)
            Dim sr As New StreamReader(stream, Encoding.Default)
            html = sr.ReadToEnd
            response.Close()
            stream.Close()

        Catch ex As Exception
            ' Not-found and time-out are recognised from the exception text and reported in
            ' response. Any other failure is shown in a dialog on the UI thread.
            If ex.ToString.Contains("(404)") Then
                c.response = 404
            Else
                If ex.ToString.Contains("The operation has timed out") Then
                    c.response = -100
                Else
                    Me.Invoke(Sub() MsgBox(ex.ToString))
                End If

            End If


        End Try
        c.html = html
        Return c
    End Function

    Private Sub RichTextBox2_TextChanged(sender As Object, e As EventArgs) Handles RichTextBox2.TextChanged

    End Sub
End Class
