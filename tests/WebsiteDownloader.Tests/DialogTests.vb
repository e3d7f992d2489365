Imports WebsiteDownloader

''' <summary>
''' The jobs that pass a message box or a dialog, answered by <see cref="Answers"/>.
''' </summary>
Public Class DialogTests
    <Fact>
    Public Sub StartShowsLicenceMessageThenPanelAndPaneCaptions()
        Using answers As New Answers("OK"), f As New Form1
            f.Show()
            Flush(f)
            Assert.Equal({"Error: No Saved License"}, answers.Shown)
            Assert.True(f.Panel1.Visible)
            Assert.Equal(New Drawing.Point(0, 0), f.Panel1.Location)
            Assert.Equal({"Scraper...", "Saved files...", "Ignored / Errors..."}, {f.RichTextBox1.Text.Trim, f.RichTextBox2.Text.Trim, f.RichTextBox3.Text.Trim})
        End Using
    End Sub

    <Fact>
    Public Sub RegisterShowsRefusalAndPanelStays()
        Using answers As New Answers("OK", "OK"), f As New Form1
            f.Show()
            f.TextBox_submit.Text = "someone@example.org"
            Fire(f, "Button_submit_Click")
            Assert.Equal("Error: License not found", answers.Shown(1))
            Assert.True(f.Panel1.Visible)
            Assert.Equal("Not registered", f.Label10.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ClearLicenceClosesWindowOnlyOnYes()
        Using answers As New Answers("OK", "No", "Yes"), f As New Form1
            f.Show()
            Fire(f, "Label10_Click")
            Assert.True(f.Visible)
            Fire(f, "Label10_Click")
            Assert.Equal("Clear License File for this Application?", answers.Shown(2))
            Assert.False(f.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub ChooseFolderFillsBoxAndEnablesDownload()
        Using site As New TestSite, answers As New Answers("OK"), f As New Form1
            f.FolderBrowserDialog1.SelectedPath = site.Folder
            Fire(f, "Button3_Click")
            Assert.Equal(site.Folder & "\", f.TextBox2.Text)
            Assert.True(f.Button1.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub LoadProxiesReplacesOnYesAndAddsOnNo()
        Using site As New TestSite, answers As New Answers("OK", "Open", "Yes", "OK", "Open", "No"), f As New Form1
            Field(f, "listof_proxies").Add("old.test:1")
            For Each name In {"a.txt", "b.txt"}
                f.OpenFileDialog1.FileName = Path.Combine(site.Folder, name)
                File.WriteAllText(f.OpenFileDialog1.FileName, name.Replace(".txt", ".test:8080"))
                Fire(f, "Button2_Click")
            Next
            Assert.Equal({"a.test:8080", "b.test:8080"}, Field(f, "listof_proxies"))
            Assert.Equal("Proxies Loaded: 2", f.Label14.Text)
            Assert.Contains("Please be respectful", answers.Shown(3))
            Assert.Equal("Clear proxies first?", answers.Shown(5))
        End Using
    End Sub

    <Fact>
    Public Sub JavascriptLinkInSavedPaneOnlyWarns()
        Using answers As New Answers("OK"), f As New Form1
            Run(f.RichTextBox2, "OnLinkClicked", New LinkClickedEventArgs("file:///tmp/site/app.js"))
            Assert.Equal({"Woah! This will run the javascript!"}, answers.Shown)
        End Using
    End Sub
End Class
