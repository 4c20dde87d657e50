Imports System.Collections.Concurrent
Imports System.IO
Imports System.Runtime.ExceptionServices
Imports System.Threading
Imports Just_Business_Launcher

' Drives the launcher as the program joins it: its default Form1 shown, its message loop pumped.
Module Launcher
    ReadOnly JustBusiness As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "JustBusiness")
    ReadOnly Versions As String = Path.Combine(JustBusiness, "GameFiles", "Versions")

    ' The one UI thread of the tests: Mono's WindowsFormsSynchronizationContext hands every
    ' download event to the thread that made the first one.
    ReadOnly work As New BlockingCollection(Of Action)

    Sub New()
        Dim thread As New Thread(
            Sub()
                ' As Application.Run does, so that the download's events come to this thread.
                SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
                For Each job As Action In work.GetConsumingEnumerable()
                    job()
                Next
            End Sub) With {.IsBackground = True}
        thread.SetApartmentState(ApartmentState.STA)
        thread.Start()
    End Sub

    ' Runs a test on the UI thread with a new default Form1, started with no JustBusiness folder but
    ' the installed version given; the test begins at Status "Ready".
    Sub Run(installed As String, test As Action(Of Form1))
        Dim failure As Exception = Nothing
        Using done As New ManualResetEventSlim
            work.Add(
                Sub()
                    Try
                        If Directory.Exists(JustBusiness) Then Directory.Delete(JustBusiness, True)
                        If installed IsNot Nothing Then Install(installed)
                        Dim form As Form1 = Global.Just_Business_Launcher.My.Forms.Form1
                        form.Show()
                        Try
                            Assert.True(WaitFor(Function() form.Status.Text = "Ready"), "never Ready: " & form.Status.Text)
                            test(form)
                        Finally
                            form.Dispose()
                        End Try
                    Catch ex As Exception
                        failure = ex
                    Finally
                        done.Set()
                    End Try
                End Sub)
            done.Wait()
        End Using
        If failure IsNot Nothing Then ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    ' Lays out the files that an installed version leaves: its folder and CurrentVersion.xml.
    Sub Install(version As String)
        Directory.CreateDirectory(VersionFolder(version))
        File.WriteAllText(Path.Combine(Versions, "CurrentVersion.xml"), "<Version><Current>" & version & "</Current></Version>")
    End Sub

    Function VersionFolder(version As String) As String
        Return Path.Combine(Versions, "Just Business " & version)
    End Function

    Function LatestXml() As String
        Return Path.Combine(JustBusiness, "Version", "LatestVersion.xml")
    End Function

    ' Writes the version file as the server sends it, with the game's Url given (none if Nothing).
    Sub WriteLatestXml(url As String)
        File.WriteAllText(LatestXml(), "<Version><Latest>1.2.0</Latest><News>News</News>" & If(url Is Nothing, "", "<Url>" & url & "</Url>") & "</Version>")
    End Sub

    Function WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 30) As Boolean
        Dim deadline As Date = Now.AddSeconds(seconds)
        Do Until condition() OrElse Now > deadline
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
        Return condition()
    End Function

    ' Clicks the big button to download the latest version and waits until the download ends.
    Sub Download(form As Form1)
        form.DownloadButton.PerformClick()
        Assert.True(WaitFor(Function() form.DownloadButton.Enabled), "download never ended: " & form.Status.Text)
    End Sub

    ' Does action while a timer answers the first message box with the button of that text, as a
    ' user would; returns whether a message box came.
    Function Answering(button As String, action As Action) As Boolean
        Dim answered As Boolean = False
        Using timer As New Windows.Forms.Timer With {.Interval = 200}
            AddHandler timer.Tick,
                Sub()
                    Dim box As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
                    If box IsNot Nothing Then
                        timer.Stop()
                        answered = True
                        box.Controls.OfType(Of Button)().First(Function(b) b.Text = button).PerformClick()
                    End If
                End Sub
            timer.Start()
            action()
        End Using
        Return answered
    End Function
End Module
