Imports System.IO
Imports System.Net
Imports System.Xml
Imports System.IO.Compression

''' <summary>
''' The launcher window: it fetches a version XML, compares its Latest value with the Current value
''' in the installed CurrentVersion.xml, and then either starts the installed executable or
''' downloads, moves and extracts the game zip. SetInitText rebuilds most paths each time InitText
''' runs, so fields without an initializer stay empty until it has run.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' Roaming application data folder; every local path below is rooted in a JustBusiness folder
    ''' under it.
    ''' </summary>
    Dim appdata As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
    Dim url As String = "https://downloads.example/JustBusiness/JustBusinessVersionL1.1.0.xml"
    Dim jbLocation As String = appdata & "\JustBusiness"
    ''' <summary>
    ''' A relative name, so the async download lands in the process's working directory until UnZip
    ''' moves it to zipLocation.
    ''' </summary>
    Dim tempFileLocation As String = "tempDownload.donotdeletethis"
    Dim zipFileName As String
    Dim latestLocation As String = jbLocation & "\Version\LatestVersion.xml"
    Dim currentLocation As String
    Dim zipLocation As String
    Dim unzipLocation As String = jbLocation & "\GameFiles\Versions\"
    Dim gameLocation As String
    Dim gameUrl As String
    ''' <summary>
    ''' These hold "error" only until SetInitText first runs. After that they take whatever GetXml
    ''' returns, which is Nothing when the file or element is absent.
    ''' </summary>
    Dim latestVersion As String = "error"
    Dim currentVersion As String = "error"
    Public newsText As String = "error fetching LatestVersion.xml"
    Dim gameIsDownloaded As Boolean = False
    Dim playText As String = "Start game"
    Dim client As New WebClient
    ''' <summary>
    ''' Set by cancelButton_Click, then read and reset to False by client_DownloadCompleted, so a
    ''' user cancel can be told apart from a failed download.
    ''' </summary>
    Dim cancelled As Boolean

    Dim settings As New XmlWriterSettings
    Dim XmlWrt As XmlWriter

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If My.Computer.Network.IsAvailable = False Then
            MessageBox.Show("Looks like you don't have an internet connection. Sorry bud, you need it to play the game.")
            Application.Exit()
        Else
            ' DownloadLatestXml deletes the old XML and defers the fetch to a timer, so this
            ' InitText call reads no file and shows empty versions. The labels are refilled when
            ' DownloadXml finishes.
            DownloadLatestXml()
            InitText()
        End If
    End Sub

    ''' <summary>
    ''' The old copy is deleted first so a failed download can't leave a stale file to be read. The
    ''' fetch runs on the LatestXmlTimer tick, after Load returns, so the status text is set before
    ''' the blocking download starts.
    ''' </summary>
    Sub DownloadLatestXml()
        If My.Computer.FileSystem.FileExists(latestLocation) = True Then
            My.Computer.FileSystem.DeleteFile(latestLocation)
        End If
        Status.Text = "Downloading LatestVersion.xml"
        LatestXmlTimer.Start()
    End Sub

    ''' <summary>
    ''' Synchronous download on the UI thread. Any exception is caught and only shown in Status, and
    ''' InitText runs either way.
    ''' </summary>
    Function DownloadXml()
        Try
            My.Computer.Network.DownloadFile(url, latestLocation)
            Status.Text = "Ready"
        Catch ex As Exception
            Status.Text = "Couldn't download LatestVersion.xml"
        End Try
        InitText()
    End Function

    ''' <summary>
    ''' Returns the inner XML of the first element, in document order, whose name equals name; for
    ''' example, &lt;Latest&gt;1.2&lt;/Latest&gt; with name "Latest" gives "1.2". If the file is
    ''' missing or no element matches, the result is never assigned and the function returns
    ''' Nothing. XmlResolver is cleared so external resources are not resolved.
    ''' </summary>
    Function GetXml(ByVal file As String, ByVal name As String) As String
        'Loads Xml file.
        If System.IO.File.Exists(file) Then
            'Move through it in a xmlTextReader with a while-loop.
            Using XmlReader As XmlReader = New XmlTextReader(file) With {.XmlResolver = Nothing}
                With XmlReader
                    While .Read()
                        If .NodeType = XmlNodeType.Element Then
                            'Find elements called name-parameter.
                            If XmlReader.Name = name Then
                                'Read contents.
                                GetXml = XmlReader.ReadInnerXml()
                                ' Exit Function leaves the Using block, which disposes the reader.
                                Exit Function
                            End If
                        End If
                    End While
                    .Close()
                    .Dispose()
                End With
            End Using
        End If
    End Function

    ''' <summary>
    ''' Only removes an earlier zip at zipLocation and updates the button text; the transfer itself
    ''' is the DownloadFileAsync call started in DownloadButton_Click.
    ''' </summary>
    Private Sub DownloadLatest()
        If My.Computer.FileSystem.FileExists(zipLocation) = True Then
            My.Computer.FileSystem.DeleteFile(zipLocation)
        End If
        DownloadButton.Text = "Downloading " & latestVersion & "..."
    End Sub

    ''' <summary>
    ''' Runs for each progress report from client. Percentage falls back to 0 when the total size is
    ''' not positive. Example: 3670016 of 7340032 bytes gives 50 and "3.50 MB / 7.00 MB".
    ''' </summary>
    Private Sub client_ProgressChanged(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs)
        'Change the label to show downloading progress
        Dim Received As Double = e.BytesReceived
        Dim TotalSize As Double = e.TotalBytesToReceive
        Dim Current As String
        Dim Total As String

        'Downloaded
        Dim Percentage As Double = If(TotalSize > 0, (Received / TotalSize) * 100, 0)
        ' Units switch at 1048576 (1024 × 1024) and at 1024 bytes, so 1536 bytes shows as "1.50
        ' KB".
        If Received >= 1048576 Then
            Current = (Received / 1048576).ToString("n2") & " MB"
        ElseIf Received >= 1024 Then
            Current = (Received / 1024).ToString("n2") & " KB"
        Else
            Current = Received & " bytes"
        End If

        'Total download start
        If TotalSize >= 1048576 Then
            Total = (TotalSize / 1048576).ToString("n2") & " MB"
        ElseIf TotalSize >= 1024 Then
            Total = (TotalSize / 1024).ToString("n2") & " KB"
        Else
            Total = TotalSize & " bytes"
        End If

        ' Truncation, not rounding, so 99.9 shows as 99.
        ProgressBar.Value = CInt(Math.Truncate(Percentage))
        downloadedLabel.Text = Current & " / " & Total
    End Sub

    ''' <summary>
    ''' Handles three outcomes: success extracts the zip, a failure stops the timer and resets
    ''' progress, and a cancel deletes the partial temp file. In every case cancelled is reset, the
    ''' buttons disabled during the download are re-enabled, and InitText rebuilds state from the
    ''' files now on disk.
    ''' </summary>
    Private Sub client_DownloadCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
        'This event will be raised when the download is completed, be it Successful or Unsuccessful
        If Me.cancelled = False And e.Error Is Nothing Then
            UnZip()
            Status.Text = "Done downloading!"
            ' Uses currentVersion from before extraction; the InitText call at the end rereads it
            ' from the newly moved CurrentVersion.xml.
            gameLocation = jbLocation & "\GameFiles\Versions\Just Business " & currentVersion & "\Just Business " & currentVersion & ".exe"
            ProgressBar.Value = 100
        ElseIf Me.cancelled = False Then
            DownloadTimer.Stop()
            Status.Text = "Download failed."
            ProgressBar.Value = 0
            downloadedLabel.Text = "0 bytes"
        Else
            Status.Text = "Download cancelled."
            ProgressBar.Value = 0
            downloadedLabel.Text = "0 bytes"
            My.Computer.FileSystem.DeleteFile(tempFileLocation)
        End If
        Me.cancelled = False

        DownloadButton.Enabled = True
        cancelButton.Enabled = False
        BrokenButton.Enabled = True
        QuitButton.Enabled = True

        InitText()
    End Sub

    Function DoDownload()
        DownloadLatest()
    End Function

    ''' <summary>
    ''' Renames the temp file to its versioned zip, then extracts only if that version's folder does
    ''' not exist yet. The zip must hold CurrentVersion.xml at its root, which is moved to
    ''' currentLocation to record the installed version. The existing file is deleted first because
    ''' MoveFile does not overwrite by default.
    ''' </summary>
    Function UnZip()
        ' MoveFile fails if zipLocation exists. DownloadLatest, run from DownloadTimer_Tick while
        ' the download proceeds, removes any earlier zip beforehand.
        My.Computer.FileSystem.MoveFile(tempFileLocation, zipLocation)
        If My.Computer.FileSystem.DirectoryExists(unzipLocation) = False Then ' Om mappen inte existerar 
            ZipFile.ExtractToDirectory(zipLocation, unzipLocation) ' Unzippa filen 'Just Business .zip to 'unzipLocation'
            Dim pathCurVer = unzipLocation & "\CurrentVersion.xml"
            If My.Computer.FileSystem.FileExists(currentLocation) = True Then
                My.Computer.FileSystem.DeleteFile(currentLocation)
            End If
            My.Computer.FileSystem.MoveFile(pathCurVer, currentLocation)
        End If
    End Function

    Private Sub SetDownloadButtonText()
        ' When called off the UI thread, this re-invokes itself on the UI thread through Invoke.
        ' DoneDownloading and InitText use the same pattern.
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf SetDownloadButtonText))
        Else
            DownloadButton.Text = "Downloading " & latestVersion & "..."
        End If
    End Sub

    Private Sub DoneDownloading()
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf DoneDownloading))
        Else
            Status.Text = "Done downloading!"
            InitText()
        End If
    End Sub

    Private Sub InitText()
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf InitText))
        Else
            SetInitText()
        End If
    End Sub

    ''' <summary>
    ''' Recomputes every version-dependent path from the two XML files, then picks the button mode.
    ''' Example: Latest "1.2", Current "1.2" and folder "Just Business 1.2" present gives play mode;
    ''' Current "1.1" gives "Download 1.2" and "Update found!"; no CurrentVersion.xml gives "Game
    ''' not installed."
    ''' </summary>
    Function SetInitText()
        latestVersion = GetXml(latestLocation, "Latest")
        currentLocation = jbLocation & "\GameFiles\Versions\CurrentVersion.xml"
        currentVersion = GetXml(currentLocation, "Current")
        newsText = GetXml(latestLocation, "News")
        zipFileName = "Just Business " & latestVersion & ".zip"
        zipLocation = jbLocation & "\GameFiles\Zip files\" & zipFileName
        unzipLocation = jbLocation & "\GameFiles\Versions\Just Business " & latestVersion
        gameUrl = GetXml(latestLocation, "Url")
        gameLocation = jbLocation & "\GameFiles\Versions\Just Business " & currentVersion & "\Just Business " & currentVersion & ".exe"
        NewsBox.Text = newsText
        ' Both conditions are needed: matching version text is not enough if the extracted folder
        ' was removed.
        If currentVersion = latestVersion And My.Computer.FileSystem.DirectoryExists(unzipLocation) = True Then
            gameIsDownloaded = True
            DownloadButton.Text = playText
            UpToDate.Text = "Up to date."
        Else
            gameIsDownloaded = False
            DownloadButton.Text = "Download " & latestVersion
            If My.Computer.FileSystem.FileExists(currentLocation) = True Then
                UpToDate.Text = "Update found!"
            Else
                UpToDate.Text = "Game not installed."
            End If
        End If
        If My.Computer.FileSystem.FileExists(currentLocation) = True Then
            CurrentVersionText.Text = "Current: " & currentVersion
        Else
            CurrentVersionText.Text = "Current: not installed"
        End If
        LatestVersionText.Text = "Latest: " & latestVersion
    End Function

    Private Sub DownloadButton_Click(sender As Object, e As EventArgs) Handles DownloadButton.Click
        ' Refreshes state from disk first, so the play-or-download choice uses current files.
        InitText()
        If gameIsDownloaded = True Then
            Try
                Process.Start(gameLocation)
                If LeaveOpenCheckBox.Checked = False Then
                    Application.Exit()
                End If
            Catch ex As Exception
                MessageBox.Show("Couldn't start the game, something might be broken. It might be time to click... the button.")
            End Try
        Else
            If gameIsDownloaded = True Then
                Dim answer As Integer = MessageBox.Show("Looks like you already have the game downloaded and this launcher wants to download it again. Try once, if it still doesn't work something might be broken. Proceed?", "", MessageBoxButtons.OKCancel)
                If answer = DialogResult.Cancel Then
                    Exit Sub
                End If
            End If
            Status.Text = "Downloading game, please wait..."
            ' The timer's first tick runs DoDownload, which deletes any old zip and sets the
            ' button text while the transfer runs.
            DownloadTimer.Start()

            ' Each download gets a fresh WebClient with only these two handlers. The field is
            ' replaced so cancelButton_Click cancels this transfer.
            client = New System.Net.WebClient
            'Add a handler to handle the DownloadProgressChanged event
            AddHandler client.DownloadProgressChanged, AddressOf client_ProgressChanged
            'Add a handler to handle the DownloadFileCompleted event
            AddHandler client.DownloadFileCompleted, AddressOf client_DownloadCompleted

            ' This only catches errors raised before the transfer starts, such as a gameUrl that
            ' is Nothing or not a valid URI. Transfer errors arrive later in
            ' client_DownloadCompleted through e.Error.
            Try
                'Set the URI of the item to download, and the Name and Path of the local file (i.e. Where to store it, and what to call it)
                client.DownloadFileAsync(New Uri(gameUrl), tempFileLocation)
            Catch ex As Exception
                Console.WriteLine("client.DownloadFile(): " & ex.Message)
                DownloadTimer.Stop()
                Status.Text = "Download failed."
                Exit Sub
            End Try
            ' The buttons are disabled only once the download has started;
            ' client_DownloadCompleted enables them again.
            DownloadButton.Enabled = False
            cancelButton.Enabled = True
            BrokenButton.Enabled = False
            QuitButton.Enabled = False
        End If
    End Sub

    Private Sub OpenNews_Click(sender As Object, e As EventArgs) Handles OpenNews.Click
        Dim formu As NewsForm = New NewsForm()
        formu.Show()
        formu = Nothing
    End Sub

    Private Sub BrokenButton_Click(sender As Object, e As EventArgs) Handles BrokenButton.Click
        Dim answer As Integer = MessageBox.Show("If something went wrong, there might be an issue with the game folder. Do you want to delete the game folder? (deletes all downloaded versions of the game, doesn't delete save files)", "Something's broken!", MessageBoxButtons.YesNo)
        If answer = DialogResult.Yes Then
            Try
                ' Removes the whole JustBusiness folder, including both version XML files, so the
                ' restarted launcher fetches everything again. The restart happens even if the
                ' deletion throws.
                My.Computer.FileSystem.DeleteDirectory(jbLocation, FileIO.DeleteDirectoryOption.DeleteAllContents)
                Application.Restart()
            Catch ex As Exception
                Application.Restart()
            End Try
        Else
            Exit Sub
        End If
    End Sub

    Private Sub BgWrkr_DoWork() Handles BgWrkr.DoWork
        DoDownload()
    End Sub

    Private Sub DownloadTimer_Tick(sender As Object, e As EventArgs) Handles DownloadTimer.Tick
        ' Stopping first makes the timer fire once per download start.
        DownloadTimer.Stop()
        DoDownload()
    End Sub

    Private Sub QuitButton_Click(sender As Object, e As EventArgs) Handles QuitButton.Click
        Application.Exit()
    End Sub

    Private Sub RefreshNews_Click(sender As Object, e As EventArgs) Handles RefreshNews.Click
        Status.Text = "Downloading LatestVersion.xml..."
        DownloadLatestXml()
    End Sub

    Private Sub LatestXmlTimer_Tick(sender As Object, e As EventArgs) Handles LatestXmlTimer.Tick
        DownloadXml()
        ' The timer is stopped after the download, so it runs once per DownloadLatestXml call.
        LatestXmlTimer.Stop()
    End Sub

    Private Sub cancelButton_Click(sender As Object, e As EventArgs) Handles cancelButton.Click
        ' The flag is set before CancelAsync so that the completion handler, which CancelAsync
        ' triggers, takes the cancel branch and deletes the temp file.
        Me.cancelled = True
        Me.client.CancelAsync()
    End Sub
End Class
