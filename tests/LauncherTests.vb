Imports System.IO
Imports Just_Business_Launcher

' One test a job of the launcher, then the rules they rest on; all against the stand-in server.
Public Class LauncherTests
    ''' <summary>
    ''' Every expectation compares against this version, which is also the Latest that
    ''' WriteLatestXml writes, so a test that rewrites LatestVersion.xml still expects 1.2.0.
    ''' </summary>
    Const Served As String = "1.2.0"

    <Fact>
    Sub StartShowsTheLatestVersionAndTheNews()
        ' Nothing as installed makes Run delete the JustBusiness folder and lay out no version, so
        ' the form starts with nothing installed.
        Run(Nothing,
            Sub(form)
                Assert.Equal("Latest: " & Served, form.LatestVersionText.Text)
                Assert.Equal("Current: not installed", form.CurrentVersionText.Text)
                Assert.Equal("Game not installed.", form.UpToDate.Text)
                Assert.StartsWith("Just Business 1.2.0 is out!", form.NewsBox.Text)
                Assert.Equal("Download " & Served, form.DownloadButton.Text)
            End Sub)
    End Sub

    <Theory>
    <InlineData(Nothing)>
    <InlineData("1.1.0")>
    Sub DownloadInstallsOrUpdatesToTheLatestVersion(installed As String)
        ' Runs once with nothing installed and once with 1.1.0 laid out by Install; both must end
        ' in the same installed state.
        Run(installed,
            Sub(form)
                Download(form)
                Assert.Equal("Done downloading!", form.Status.Text)
                Assert.Equal(100, form.ProgressBar.Value)
                ' The backreference \1 makes both figures equal, so downloaded must match total,
                ' and [1-9] rules out a zero or empty figure; "512 KB / 512 KB" passes, "0 KB /
                ' 512 KB" does not.
                Assert.Matches("^([1-9][0-9.]* KB) / \1$", form.downloadedLabel.Text)
                Assert.Equal("Current: " & Served, form.CurrentVersionText.Text)
                Assert.Equal("Up to date.", form.UpToDate.Text)
                Assert.Equal("Start game", form.DownloadButton.Text)
                ' The game file lands inside the folder that VersionFolder names, with the same
                ' version in its own file name.
                Assert.True(File.Exists(Path.Combine(VersionFolder(Served), "Just Business 1.2.0.exe")))
            End Sub)
    End Sub

    ' A server may send the zip with no length: what came still shows while it downloads.
    <Fact>
    Sub ADownloadOfUnknownSizeShowsWhatCame()
        Run(Nothing,
            Sub(form)
                ' Written after the form is Ready; the click below is expected to take its Url
                ' from this rewritten file.
                WriteLatestXml("https://downloads.example/unsized/JustBusiness/Just%20Business%201.2.0.zip")
                form.DownloadButton.PerformClick()
                ' Ends when a KB figure shows or the download already ended; if it ended first,
                ' the Status check below fails, so this asserts that bytes are shown while the
                ' download still runs.
                Assert.True(WaitFor(Function() form.downloadedLabel.Text.Contains(" KB / ") OrElse form.DownloadButton.Enabled))
                Assert.Equal("Downloading game, please wait...", form.Status.Text)
                Assert.True(WaitFor(Function() form.DownloadButton.Enabled))
                Assert.Equal("Done downloading!", form.Status.Text)
            End Sub)
    End Sub

    ' A game download that can't start (the version file has no Url) or that fails installs nothing
    ' and leaves the launcher usable.
    <Theory>
    <InlineData(Nothing)>
    <InlineData("https://downloads.example/JustBusiness/missing.zip")>
    Sub AFailedDownloadInstallsNothing(url As String)
        Run(Nothing,
            Sub(form)
                ' Nothing leaves out the Url element, so the download can't start; the other case
                ' names a file the server lacks, so the download starts and fails.
                WriteLatestXml(url)
                Download(form)
                Assert.Equal("Download failed.", form.Status.Text)
                Assert.Equal("Game not installed.", form.UpToDate.Text)
                Assert.Equal("Download 1.2.0", form.DownloadButton.Text)
                Assert.False(form.DownloadTimer.Enabled)
                ' After a failure the launcher is back at rest: Broken and Quit usable, Cancel
                ' off.
                Assert.True(form.BrokenButton.Enabled AndAlso form.QuitButton.Enabled AndAlso Not form.cancelButton.Enabled)
            End Sub)
    End Sub

    <Fact>
    Sub CancelStopsTheDownloadAndALaterOneInstalls()
        Run(Nothing,
            Sub(form)
                form.DownloadButton.PerformClick()
                ' Waits for some progress so the cancel hits a download already under way, not one
                ' yet to start.
                Assert.True(WaitFor(Function() form.ProgressBar.Value > 0))
                form.cancelButton.PerformClick()
                Assert.True(WaitFor(Function() form.DownloadButton.Enabled))
                Assert.Equal("Download cancelled.", form.Status.Text)
                Assert.Equal(0, form.ProgressBar.Value)
                ' A relative path, so it is looked up in the test process's current directory.
                Assert.False(File.Exists("tempDownload.donotdeletethis"))
                Assert.Equal("Game not installed.", form.UpToDate.Text)

                ' A second download after the cancel must complete, showing that the cancel left
                ' nothing that blocks it.
                Download(form)
                Assert.Equal("Done downloading!", form.Status.Text)
                Assert.Equal("Up to date.", form.UpToDate.Text)
            End Sub)
    End Sub

    <Fact>
    Sub StartGameRunsTheInstalledGame()
        Run(Nothing,
            Sub(form)
                Download(form)
                form.LeaveOpenCheckBox.Checked = True
                Dim ran As String = Path.Combine(VersionFolder(Served), "ran.txt")
                ' A box from the click would be modal and keep PerformClick from returning, so the
                ' timer gets to tick; False therefore means the game was started with no box.
                Assert.False(Answering("OK", Sub() form.DownloadButton.PerformClick()))
                ' The game writes ran.txt beside itself, holding its own file name, so the next
                ' line shows which exe ran.
                Assert.True(WaitFor(Function() File.Exists(ran)), "the game never ran")
                Assert.Equal("Just Business 1.2.0.exe", File.ReadAllText(ran))
                Assert.True(form.Visible)
            End Sub)
    End Sub

    <Fact>
    Sub OpenNewsShowsTheNewsAndCloseClosesIt()
        Run(Nothing,
            Sub(form)
                form.OpenNews.PerformClick()
                ' Single fails if the click opened no NewsForm or more than one.
                Dim news As NewsForm = Application.OpenForms.OfType(Of NewsForm)().Single()
                Assert.Equal(form.NewsBox.Text, news.News.Text)
                news.CloseButton.PerformClick()
                Assert.True(WaitFor(Function() news.IsDisposed))
            End Sub)
    End Sub

    <Fact>
    Sub RefreshFetchesTheVersionFileAgain()
        Run(Nothing,
            Sub(form)
                ' Deleting the file and blanking both fields means whatever shows afterwards came
                ' from the refresh.
                File.Delete(LatestXml())
                form.LatestVersionText.Text = ""
                form.NewsBox.Text = ""
                form.RefreshNews.PerformClick()
                Assert.True(WaitFor(Function() form.Status.Text = "Ready"))
                Assert.True(File.Exists(LatestXml()))
                Assert.Equal("Latest: " & Served, form.LatestVersionText.Text)
                Assert.StartsWith("Just Business 1.2.0 is out!", form.NewsBox.Text)
            End Sub)
    End Sub

    <Fact>
    Sub AVersionFileThatCannotBeFetchedLeavesTheLauncherRunning()
        Run(Nothing,
            Sub(form)
                ' Moving this file out of the served folder named by SERVED_FOLDER is what makes
                ' the fetch fail.
                Dim served As String = Path.Combine(Environment.GetEnvironmentVariable("SERVED_FOLDER"), "JustBusinessVersionL1.1.0.xml")
                File.Move(served, served & ".away")
                Try
                    form.RefreshNews.PerformClick()
                    Assert.True(WaitFor(Function() Not form.Status.Text.StartsWith("Downloading")))
                Finally
                    ' Moved back in Finally so that a failed wait can't leave later tests without
                    ' the file; the assertions come only after the restore.
                    File.Move(served & ".away", served)
                End Try
                Assert.Equal("Couldn't download LatestVersion.xml", form.Status.Text)
                Assert.False(form.LatestXmlTimer.Enabled)
                Assert.Equal("Latest: ", form.LatestVersionText.Text)
            End Sub)
    End Sub

    <Fact>
    Sub SomethingsBrokenAnsweredNoLeavesAllAsItIs()
        ' 1.1.0 installed against 1.2.0 latest shows "Update found!"; answering No must keep that
        ' state, LatestVersion.xml and the 1.1.0 folder.
        Run("1.1.0",
            Sub(form)
                Assert.True(Answering("No", Sub() form.BrokenButton.PerformClick()))
                Assert.True(File.Exists(LatestXml()))
                Assert.True(Directory.Exists(VersionFolder("1.1.0")))
                Assert.Equal("Update found!", form.UpToDate.Text)
            End Sub)
    End Sub

    <Fact>
    Sub QuitClosesTheLauncher()
        Run(Nothing,
            Sub(form)
                form.QuitButton.PerformClick()
                Assert.True(WaitFor(Function() Not form.Visible))
            End Sub)
    End Sub

    ' The state that SetInitText shows from CurrentVersion.xml, the installed folder and the latest version.
    <Theory>
    <InlineData("1.1.0", True, "Update found!", "Download 1.2.0")>
    <InlineData("1.2.0", False, "Update found!", "Download 1.2.0")>
    <InlineData("1.2.0", True, "Up to date.", "Start game")>
    Sub InstalledFilesGiveTheState(installed As String, folder As Boolean, state As String, button As String)
        ' With 1.1.0 the form is behind; with 1.2.0 and no folder it still shows "Update found!"
        ' despite CurrentVersion.xml; only 1.2.0 with its folder is up to date.
        Run(installed,
            Sub(form)
                If Not folder Then
                    Directory.Delete(VersionFolder(installed))
                    ' The form read the state when it started, before the folder was deleted, so
                    ' Refresh is clicked and awaited to make it read the state again.
                    form.RefreshNews.PerformClick()
                    Assert.True(WaitFor(Function() form.Status.Text = "Ready"))
                End If
                Assert.Equal("Current: " & installed, form.CurrentVersionText.Text)
                Assert.Equal(state, form.UpToDate.Text)
                Assert.Equal(button, form.DownloadButton.Text)
            End Sub)
    End Sub

    <Fact>
    Sub AMissingGameFileCannotBeStarted()
        Run(Served,
            Sub(form)
                Assert.Equal("Start game", form.DownloadButton.Text)
                ' Install makes only the folder and CurrentVersion.xml, so no game exe exists; the
                ' click must bring a message box, answered OK, and leave the form open.
                Assert.True(Answering("OK", Sub() form.DownloadButton.PerformClick()))
                Assert.True(form.Visible)
            End Sub)
    End Sub
End Class
