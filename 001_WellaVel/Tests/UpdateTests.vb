Imports System.IO
Imports WellaVel

''' <summary>
''' Starts the update server stand-in on the port that http_proxy names, as the README's test
''' command sets it, so that both update host names reach it.
''' </summary>
Public Class UpdateServerFixture
    Implements IDisposable

    ''' <summary>
    ''' The running server process; Dispose kills it and Start replaces it with a new one, so a test
    ''' that stops the server has to call Start again.
    ''' </summary>
    Public Server As Process

    Public Sub New()
        Start()
    End Sub

    Public Sub Start()
        ' The form's requests go through http_proxy, so the server listens on that proxy's port;
        ' if the variable is unset, the Uri constructor throws and the fixture cannot be built.
        Dim port = New Uri(Environment.GetEnvironmentVariable("http_proxy")).Port
        Dim stubs = Path.Combine(RepositoryRoot, "stubs")
        ' The port and the installer's path are passed as arguments, each path quoted because it
        ' may hold spaces; UseShellExecute False starts mono directly as a program.
        Server = Process.Start(New ProcessStartInfo("mono", String.Format("""{0}"" {1} ""{2}""",
            Path.Combine(stubs, "UpdateServer/bin/Debug/net48/UpdateServer.exe"), port,
            Path.Combine(stubs, "Installer/bin/Debug/net48/Installer.exe"))) With {.UseShellExecute = False})
        ' Start returns once a TCP connect succeeds or after 10 seconds; WaitFor's result is not
        ' checked, so a server that never comes up shows up as failing tests.
        WaitFor(Function()
                    Try
                        Using client As New Net.Sockets.TcpClient("127.0.0.1", port)
                            Return True
                        End Using
                    Catch
                        Return False
                    End Try
                End Function, 10)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' A test stops the server itself, so the process may already have exited when Dispose
        ' runs.
        If Not Server.HasExited Then Server.Kill()
    End Sub
End Class

Public Class UpdateTests
    Implements IClassFixture(Of UpdateServerFixture)

    Private ReadOnly server As UpdateServerFixture
    ''' <summary>
    ''' Downloads land here; the tests check that it is absent to show that nothing was downloaded.
    ''' </summary>
    Private ReadOnly installs As String = Path.GetTempPath & "LanleVel Installs"

    Public Sub New(server As UpdateServerFixture)
        Me.server = server
        ' A new instance is built for each test, so every test starts with no installs folder left
        ' by another.
        If Directory.Exists(installs) Then Directory.Delete(installs, True)
    End Sub

    ''' <summary>
    ''' Sets the shared product code before the form is built and returns the text of the message
    ''' box it shows, or Nothing if none appears.
    ''' </summary>
    Private Function Update(code As String) As String
        Form1.progcode = code
        Return Capture(Sub() Call New Form1().Show())
    End Function

    <Fact>
    Public Sub DownloadsTheProductAndStartsItsInstallerSilently()
        Dim form As Form1 = Nothing
        Form1.progcode = "250"
        ' The asserts run inside Capture so that its timer can close any box; WaitFor pumps
        ' messages while the download finishes.
        Capture(Sub()
                    form = New Form1()
                    form.Show()
                    Assert.Equal("Downloading ProjectSymbols for AutoCAD", form.Text)
                    WaitFor(Function() File.Exists(installs & "/ProjectSymbolsSetup.exe.args"), 30)
                End Sub)
        Assert.Equal("Updating ProjectSymbols for AutoCAD", form.Text)
        ' The quotes of /v"/qb" are taken off when the command line is split into arguments.
        Assert.Equal("/s /v/qb", File.ReadAllText(installs & "/ProjectSymbolsSetup.exe.args"))
    End Sub

    <Fact>
    Public Sub WithoutAProductCodeNothingIsAskedOfTheServer()
        Assert.Equal("Product code has not been entered. Example: WellaVel.exe /301", Update(""))
        Assert.False(Directory.Exists(installs))
    End Sub

    <Fact>
    Public Sub AnUnknownCodeOrAStoppedServerIsADatabaseError()
        ' An unknown code gets an empty answer; a stopped server gets no answer at all, and both
        ' give the same error.
        Assert.Equal("Error reading LanleVel software database.", Update("999"))
        server.Dispose()
        server.Server.WaitForExit()
        Try
            Assert.Equal("Error reading LanleVel software database.", Update("301"))
        Finally
            ' Restarting in Finally keeps the server up for later tests even if the assert fails.
            server.Start()
        End Try
        Assert.False(Directory.Exists(installs))
    End Sub

    <Fact>
    Public Sub AnInstallerThatCannotBeStartedIsReported()
        Form1.progname = "ProjectSpec"
        ' The shared fields are set directly and the completion handler is called without a
        ' download, so the installer path names no file.
        Form1.progfile = "/ProjectSpec/Missing.exe"
        Assert.Equal("Error installing ProjectSpec.", Capture(Sub() Call New Form1().client_DownloadFileCompleted(Nothing, New ComponentModel.AsyncCompletedEventArgs(Nothing, False, Nothing))))
    End Sub
End Class
