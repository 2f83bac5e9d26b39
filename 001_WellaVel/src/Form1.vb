''' <summary>
''' Updater form that looks up a product record by code on a web script and takes the product name
''' and installer path from the comma-separated reply. It then downloads that installer
''' asynchronously into a temp folder, showing progress, and on completion runs it with silent
''' switches and exits. The three shared fields carry state from the startup handler through Load to
''' the download callbacks, so progcode must be set before the form loads.
''' </summary>
Public Class Form1
    Public Shared progcode As String
    Public Shared progfile As String
    Public Shared progname As String

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A missing or unmatched command-line switch leaves progcode Nothing, which VB's = treats
        ' as equal to an empty string, so the form stops here.
        If progcode = "" Then
            MsgBox("Product code has not been entered. Example: WellaVel.exe /301", MsgBoxStyle.Critical)
            Application.Exit()
            Exit Sub
        End If

        'Check if there is a connection
        Try

            Dim request As System.Net.WebRequest = System.Net.WebRequest.Create("http://updates.example/scripts/SoftwareDate.php?code=" & progcode)
            System.Windows.Forms.Application.DoEvents()
            request.Credentials = System.Net.CredentialCache.DefaultCredentials
            Dim response As System.Net.WebResponse = request.GetResponse()
            Dim stream As System.IO.Stream = response.GetResponseStream()
            Dim reader As System.IO.StreamReader = New System.IO.StreamReader(stream)
            Dim responseFromServer As String = reader.ReadToEnd
            reader.Close()
            response.Close()
            ' Field 0 is the name and field 3 the installer path; for a reply "A,B,C,D" progname
            ' is "A" and progfile "D". A reply with fewer than four fields throws and is reported
            ' as a database error below.
            Dim inputStrings() As String = responseFromServer.Split(","c)
            progname = inputStrings(0)
            progfile = inputStrings(3)
            Me.Text = "Downloading " & progname
            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception
            'No connection
            MsgBox("Error reading LanleVel software database.")
            Application.Exit()
            Exit Sub
        End Try

        ' Runs only after both progname and progfile are set, since the download and install steps
        ' read them.
        DownLoadFileInBackground()

    End Sub

    Sub DownLoadFileInBackground()
        Dim client As System.Net.WebClient
        ' The file we want to download
        Dim downloadFileName As String
        downloadFileName = System.IO.Path.GetFileName(progfile)
        Dim url As String
        ' progfile is appended with no separator, so it is expected to begin with one, e.g.
        ' "/x/setup.exe" gives ".../downloads/x/setup.exe".
        url = "http://www.updates.example/downloads" & progfile

        Dim setuppath As String
        ' The completion handler rebuilds this same folder path to start the installer, so both
        ' must stay in step.
        setuppath = System.IO.Path.GetTempPath & "LanleVel Installs"

        ' Where we want the file downloaded to:
        Dim folder As String = setuppath
        Dim fileName As String = folder & "\" & downloadFileName


        ' Create the folder if it doesn't already exist:
        If Not System.IO.Directory.Exists(folder) Then
            System.IO.Directory.CreateDirectory(folder)
        End If

        'Delete file if allready exsists
        Try
            ' Removes a stale copy; if deletion fails, only a message is shown and the download
            ' still proceeds.
            If System.IO.File.Exists(fileName) = True Then
                System.IO.File.Delete(fileName)
                System.Windows.Forms.Application.DoEvents()
            End If
        Catch ex As Exception
            MsgBox("Error deleting " & fileName & ".")
        End Try

        client = New System.Net.WebClient
        AddHandler client.DownloadFileCompleted, AddressOf client_DownloadFileCompleted
        AddHandler client.DownloadProgressChanged, AddressOf client_ProgressChanged

        Dim uri As New System.Uri(url)

        ' Returns at once; progress and the outcome arrive through the two handlers attached
        ' above.
        client.DownloadFileAsync(uri, fileName)
    End Sub

    Public Sub client_ProgressChanged(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs)
        Dim BytesIn As Double
        Dim TotalBytes As Double
        Dim percentage As Double
        Try
            BytesIn = e.BytesReceived
            TotalBytes = e.TotalBytesToReceive
            ' 512 of 2048 bytes gives 25. If the total size is unknown it is reported as -1, the
            ' percentage goes negative, and the out-of-range Value assignment is swallowed by the
            ' empty Catch.
            percentage = BytesIn / TotalBytes * 100

            Me.ProgressBar1.Value = CInt(Math.Truncate(percentage))
            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception

        End Try

    End Sub

    Public Sub client_DownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
        ' Switches to an indeterminate bar because the install step has no measurable progress.
        Me.ProgressBar1.Style = ProgressBarStyle.Marquee
        Me.ProgressBar1.MarqueeAnimationSpeed = 50
        Try
            ' A failed download leaves no whole installer to start.
            If e.Error IsNot Nothing Then Throw e.Error
            Me.Text = "Updating " & progname
            System.Windows.Forms.Application.DoEvents()
            Dim filename As String
            filename = System.IO.Path.GetFileName(progfile)
            Dim p As New Process()
            p.StartInfo.FileName = System.IO.Path.GetTempPath & "LanleVel Installs\" & filename
            p.StartInfo.Arguments = "/s /v""/qb"""
            p.Start()
            ' Releases the process handle without waiting, so the installer keeps running after
            ' this program exits.
            p.Close()
        Catch ex As Exception
            MsgBox("Error installing " & progname & ".")
            Application.Exit()
        End Try

        Application.Exit()
    End Sub
End Class
