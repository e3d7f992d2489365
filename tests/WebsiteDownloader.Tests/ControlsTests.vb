Imports WebsiteDownloader

Public Class ControlsTests
    <Fact>
    Public Sub ThreadsBoxLimitsPageThreads()
        Using site As New TestSite, f As New Form1
            f.TextBox2.Text = site.Folder & "\"
            f.TextBox3.Text = "2"
            f.TextBox3.Text = "x"
            Field(f, "scraped_url_list").Add(site.Root)
            SetField(f, "cur_threads", 2)
            Fire(f, "Timer_threadstarter_Tick")
            Assert.Equal("Threads: 2/2 | Queue: 1", f.Text)

            SetField(f, "cur_threads", 1)
            Fire(f, "Timer_threadstarter_Tick")
            Assert.Equal(0, Field(f, "scraped_url_list").Count)
            WaitFor(Function() CInt(Field(f, "cur_threads")) = 1)
        End Using
    End Sub

    <Fact>
    Public Sub PauseStopsAndResumeRestartsPageThreads()
        Using f As New Form1
            f.Button1.Text = "Pause"
            Fire(f, "Button1_Click")
            Assert.Equal("Resume", f.Button1.Text)
            Assert.False(f.Timer_threadstarter.Enabled)
            Fire(f, "Button1_Click")
            Assert.True(f.Timer_threadstarter.Enabled)
            f.Timer_threadstarter.Stop()
        End Using
    End Sub

    <Fact>
    Public Sub StatsShowTotalsAndRatesOverFiveSeconds()
        Using f As New Form1
            SetField(f, "total_Kbytes", 600)
            SetField(f, "total_URLs", 10)
            Fire(f, "Timer_stats_Tick")
            Assert.Equal({"600KB", "120.00KB/sec", "10", "2URL/sec"}, {f.Label18.Text, f.Label15.Text, f.Label19.Text, f.Label22.Text})
            Fire(f, "Timer_stats_Tick")
            Assert.Equal("0.00KB/sec", f.Label15.Text)
        End Using
    End Sub
End Class
