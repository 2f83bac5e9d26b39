Imports System.IO
Imports Microsoft.Win32
Imports Tech_Tools

''' <summary>
''' Runs in the stand-in workstation that the README's test command lays out and starts in.
''' </summary>
Public Class TechToolsTests
    ' Mono's registry caches each key under the name it was opened by: these are cls_ACADPath's names.
    Private Const Profile As String = "SOFTWARE\\Autodesk\\AutoCAD\\R20.0\\ACAD-E001:409\\Profiles\\<<Unnamed Profile>>"
    ''' <summary>
    ''' The program-folder paths are read from this file; each test that changes it saves its text
    ''' first and writes it back in Finally.
    ''' </summary>
    Private ReadOnly pointer As String = path_progdata & "\LanleVel\PSSymbolsPointer.ini"

    Public Sub New()
        ' The runner starts in the test assembly's folder; the workstation holds Mono's registry.
        Environment.CurrentDirectory = Path.GetDirectoryName(Environment.GetEnvironmentVariable("MONO_REGISTRY_PATH"))
    End Sub

    ''' <summary>
    ''' Calls a non-public instance handler by name, as a click would, with the form as sender and
    ''' EventArgs.Empty unless other args are given; a misspelt name makes GetMethod return Nothing,
    ''' so Invoke throws.
    ''' </summary>
    Private Shared Sub Click(form As frmMain, handler As String, Optional e As EventArgs = Nothing)
        GetType(frmMain).GetMethod(handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form, {form, If(e, EventArgs.Empty)})
    End Sub

    ''' <summary>
    ''' VB strings have no escapes, so "\\" is two backslashes; the key names are built this way to
    ''' match the form under which the code opens them.
    ''' </summary>
    Private Shared Function Acad(profile As String) As String
        Return CStr(Registry.CurrentUser.OpenSubKey(profile & "\\General").GetValue("ACAD"))
    End Function

    <Fact>
    Public Sub TheWindowOpensWithItsTabsAndLoadFillsTheBoxes()
        Dim form As New frmMain
        ' Capture returns Nothing when no message box appeared, so loading the window showed no
        ' error.
        Assert.Null(Capture(Sub() form.Show()))
        Assert.Equal("Tech Tools", form.Text)
        Assert.Equal({"General", "License Manager", "Software File Checker", "Data Permission Checker"},
                     form.TabControl1.TabPages.Cast(Of TabPage).Select(Function(page) page.Text))
        Assert.NotNull(form.Icon)
        Assert.EndsWith("Catalogs", form.txtCats.Text)
        Assert.EndsWith("R20", form.txtR20.Text)
        ' Mono keeps a TextBox's own menu, shown before the Save strip, in a private field.
        Assert.Null(GetType(Control).GetField("context_menu", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(form.txtR20))
        Assert.Equal(14, form.DataGridView1.Rows.Count)
        ' The expected text comes from the same connection check, so the test passes both online
        ' and offline.
        Assert.Equal(If(form.CheckInternet("s3.amazonaws.com", 443), "Successful", "FAILED"), form.Label13.Text)
        form.Close()
    End Sub

    <Fact>
    Public Sub CheckInternetIsATcpConnect()
        ' Port 0 lets the system pick a free port; once the listener stops, the same connect is
        ' refused, and CheckInternet returns False.
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        listener.Start()
        Dim port = CType(listener.LocalEndpoint, Net.IPEndPoint).Port
        Assert.True(New frmMain().CheckInternet("127.0.0.1", port))
        listener.Stop()
        Assert.False(New frmMain().CheckInternet("127.0.0.1", port))
    End Sub

    <Fact>
    Public Sub DebugModeBoxesRunTheirCodeAndRefreshReadsTheStoredState()
        Dim form As New frmMain
        ' Setting Checked runs each box's handler; refreshbtn then reloads the boxes from what
        ' those handlers stored.
        form.chkSpecDebug.Checked = True
        form.chkPMAccessDebug.Checked = True
        form.chkPMAccessDebug.Checked = False
        form.refreshbtn()
        ' Mono keeps no machine environment variables on Linux: with nothing to read, the boxes stay.
        Assert.Equal(Environment.GetEnvironmentVariable("PROJECTSPEC_DEBUG_MODE", EnvironmentVariableTarget.Machine) Is Nothing, form.chkSpecDebug.Checked)
        Assert.False(form.chkPMAccessDebug.Checked)
    End Sub

    <Fact>
    Public Sub RefreshAndDeleteTheRsaFolder()
        ' Refresh enables the delete button only while the folder exists; it is made again at the
        ' end so that later tests find it.
        Directory.CreateDirectory(path_rsa)
        Dim form As New frmMain
        form.refreshbtn()
        Assert.True(form.btnDelRSA.Enabled)
        Assert.True(form.btnVirtStore.Enabled)
        Click(form, "btnDelRSA_Click")
        Assert.False(Directory.Exists(path_rsa))
        Click(form, "RefreshToolStripMenuItem_Click")
        Assert.False(form.btnDelRSA.Enabled)
        Directory.CreateDirectory(path_rsa)
    End Sub

    <Fact>
    Public Sub AddSearchPathWritesAcadTrustedPathsAndTheLoaderOnce()
        ' Both calls return 0, and the counts below show that the second call adds no second copy
        ' of any entry.
        Assert.Equal(0, cls_ACADPath.AddSearchPath())
        Assert.Equal(0, cls_ACADPath.AddSearchPath())
        Dim r20 = ReadINI(pointer, "ProgramFiles2015", "PATH", "")
        Assert.Equal(1, Acad(Profile).Split(";"c).Count(Function(entry) entry = r20))
        Dim trusted = CStr(Registry.CurrentUser.OpenSubKey(Profile & "\\Variables").GetValue("TRUSTEDPATHS"))
        ' The trusted entry is two folders above the release folder plus "\...": for r20 "A/B/R20"
        ' it must be "A\...".
        Assert.Equal(1, trusted.Split(";"c).Count(Function(entry) entry = Path.GetDirectoryName(Path.GetDirectoryName(r20)) & "\..."))
        Dim loader = Registry.CurrentUser.OpenSubKey("SOFTWARE\\Autodesk\\AutoCAD\\R20.0\\ACAD-E001:409\\Applications\\PSPlace")
        Assert.Equal(r20 & "\PSPlace20x64.arx", loader.GetValue("LOADER"))

        ' With only R20 installed the pointer names no 2013 folder: the error is shown and 1 returned.
        Dim saved = File.ReadAllText(pointer)
        Dim result = 0
        Try
            ' Writing with no key deletes the whole ProgramFiles2013 section, so the 2013 folder
            ' can no longer be looked up.
            WritePrivateProfileString("ProgramFiles2013", Nothing, Nothing, pointer)
            ' The error shown names the exception type, and the method still returns 1 to its
            ' caller.
            Assert.Contains("ArgumentException", Capture(Sub() result = cls_ACADPath.AddSearchPath()))
            Assert.Equal(1, result)
        Finally
            File.WriteAllText(pointer, saved)
        End Try
    End Sub

    <Fact>
    Public Sub AddPanelPathAddsTheReleaseFolderOfEachToolpakAndDetectFindsTheReleases()
        ' The release folder goes into each profile's ACAD value; [\\/] accepts either separator,
        ' and the trailing ";" shows that the entry was closed off.
        Assert.Equal(0, cls_ACADPath.AddPanelPath())
        Assert.Matches("Teknion Toolpak[\\/]R20;", Acad(Profile))
        Assert.Matches("Teknion Toolpak[\\/]R19;", Acad(Profile.Replace("R20.0\\ACAD-E001", "R19.1\\ACAD-D001")))
        ' Detect sets one flag per release found; no R18 product key exists, so R18 stays False.
        cls_ACADPath.Detect()
        Assert.True(cls_ACADPath.R20 And cls_ACADPath.R19)
        Assert.False(cls_ACADPath.R18)

        ' Installed in one Program Files tree only: the other adds no folders.
        Dim x86 = "C:\Program Files (x86)\LanleVel", result = 1
        ' Clearing ACAD makes any entry found afterward one that this call wrote.
        Registry.CurrentUser.OpenSubKey(Profile & "\\General", True).SetValue("ACAD", "")
        ' The folder name holds backslashes, and Mono takes it as one folder in the working
        ' folder, so a Move hides the whole tree.
        Directory.Move(x86, x86 & " away")
        Try
            Assert.Null(Capture(Sub() result = cls_ACADPath.AddPanelPath()))
        Finally
            Directory.Move(x86 & " away", x86)
        End Try
        Assert.Equal(0, result)
        ' The R20 folder is still added from the other Program Files tree.
        Assert.Matches("Teknion Toolpak[\\/]R20;", Acad(Profile))
    End Sub

    <Fact>
    Public Sub ReleasesAndProfilesWithoutTheirUserKeysArePassedOver()
        ' R20.0's second product was never started, so it has no profiles; a second R19.1 profile has
        ' no General key; R20.0's profile has no ACAD value yet.
        Dim product = "SOFTWARE\\Autodesk\\AutoCAD\\R20.0\\ACAD-E004:409"
        Dim bare = Profile.Replace("R20.0\\ACAD-E001", "R19.1\\ACAD-D001").Replace("<<Unnamed Profile>>", "Bare")
        ' A product key under LocalMachine with no matching user profiles.
        Registry.LocalMachine.CreateSubKey(product).Close()
        Registry.CurrentUser.CreateSubKey(bare & "\\Variables").Close()
        ' False lets DeleteValue pass silently if the value is already gone.
        Registry.CurrentUser.OpenSubKey(Profile & "\\General", True).DeleteValue("ACAD", False)
        Dim results As Integer() = Nothing
        Try
            ' The array runs the three calls in order; Capture returning Nothing shows that none
            ' of them put up an error box.
            Assert.Null(Capture(Sub() results = {cls_ACADPath.AddPanelPath(), cls_ACADPath.AddSearchPath(), cls_ACADPath.Detect()}))
            Assert.Equal({0, 0, 0}, results)
            Assert.True(cls_ACADPath.R20 And cls_ACADPath.R19)
            Assert.Matches("Teknion Toolpak[\\/]R20;", Acad(Profile))
        Finally
            ' Removing the extra keys keeps later tests from finding them.
            Registry.LocalMachine.DeleteSubKeyTree(product)
            Registry.CurrentUser.DeleteSubKeyTree(bare)
        End Try
    End Sub

    <Fact>
    Public Sub TurnOffUacFollowsEnableLuaAndStartsTheSettings()
        Dim policies = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Policies\System", True)
        Dim form As New frmMain
        ' CheckUAC follows EnableLUA: 0 gives False and 1 gives True.
        policies.SetValue("EnableLUA", 0)
        Assert.False(form.CheckUAC())
        policies.SetValue("EnableLUA", 1)
        Assert.True(form.CheckUAC())
        ' Deleting the log first means a log found afterward was written after this click.
        File.Delete("started.log")
        Click(form, "btnUAC_Click")
        Assert.True(WaitFor(Function() File.Exists("started.log"), 10))
        Assert.StartsWith("UserAccountControlSettings.exe", File.ReadAllText("started.log"))
    End Sub

    <Fact>
    Public Sub BuildIniNumbersTheManufacturersAndTheirCatalogs()
        ' A unique folder per run keeps runs from sharing catalogs.
        Dim catalogs = Path.Combine(Path.GetTempPath(), "catalogs-" & Guid.NewGuid().ToString("N"))
        ' EMPTY has no CATSETUP.INI, and the count of 2 below shows that it is not listed.
        For Each folder In {"ABC", "XYZ1503", "EMPTY"}
            Directory.CreateDirectory(Path.Combine(catalogs, folder))
        Next
        For Each mfg In {"ABC|ALLSTEEL INC.", "XYZ1503|XYZ"}
            Dim parts = mfg.Split("|"c)
            File.WriteAllText(Path.Combine(catalogs, parts(0), "CATSETUP.INI"), String.Format(
                "[Manufacturers]{0}1={1}{0}[{1} SETUP INFO]{0}Date=2026{0}[{1} UPDATE CATALOGS]{0}NUMENTRIES=1{0}1={1} Chairs{0}", vbCrLf, parts(1)))
        Next
        ' path_cat is shared state, so it is swapped in here and put back in Finally.
        Dim saved = path_cat
        path_cat = catalogs
        Dim form As New frmMain
        Try
            Dim ini = catalogs & "\PSCatalogsInstalled.ini"
            Assert.Equal("Finished Building Catalogs INI", Capture(Sub() Click(form, "Button1_Click")))
            Assert.Equal("2", ReadINI(ini, "Installed Manufacturers", "NUMENTRIES", ""))
            ' The numbering order is not fixed, so the names are sorted; the folder suffix 1503
            ' turns "XYZ" into "XYZ 2015_03".
            Assert.Equal({"ALLSTEEL INC.", "XYZ 2015_03"}, {"1", "2"}.Select(Function(n) ReadINI(ini, "Installed Manufacturers", n, "")).OrderBy(Function(name) name))
            Assert.Equal("XYZ Chairs 2015_03", ReadINI(ini, "XYZ 2015_03", "1", ""))
            ' A catalog's section points back to the folder that holds it.
            Assert.Equal(Path.Combine(catalogs, "XYZ1503"), ReadINI(ini, "XYZ Chairs 2015_03", "PATH", ""))

            ini = catalogs & "\PSSymbolsInstalled.ini"
            Assert.Equal("Finished Building Symbols INI", Capture(Sub() Click(form, "Button2_Click")))
            ' The symbols file lists only the ABC folder's manufacturer, as ALLSTEEL rather than
            ' ALLSTEEL INC., with MFG naming its folder.
            Assert.Equal("1", ReadINI(ini, "Installed Manufacturers", "NUMENTRIES", ""))
            Assert.Equal("ALLSTEEL", ReadINI(ini, "Installed Manufacturers", "1", ""))
            Assert.Equal("ABC", ReadINI(ini, "ALLSTEEL", "MFG", ""))
            Assert.Equal("ALLSTEEL INC. Chairs", ReadINI(ini, "ALLSTEEL", "1", ""))
            Assert.Equal("ALLSTEEL", ReadINI(ini, "ALLSTEEL INC. Chairs", "MFG", ""))
        Finally
            path_cat = saved
            Directory.Delete(catalogs, True)
        End Try
    End Sub

    <Fact>
    Public Sub PointersAreSavedToBothFilesAndAnEmptyR20RemovesItsSection()
        Dim saved = File.ReadAllText(pointer)
        Try
            ' With its section removed, MfgSupportFiles can only come back through the save, which
            ' writes its default path.
            WritePrivateProfileString("MfgSupportFiles", Nothing, Nothing, pointer)
            Dim form As New frmMain
            form.inipaths()
            ' An empty R20 box removes the ProgramFiles2015 section, so ReadINI falls back to
            ' "none".
            form.txtR20.Text = ""
            form.txtR19.Text = "/opt/R19"
            Click(form, "btnSymDefault_Click")
            ' A second form reads the saved files back from scratch.
            Dim again As New frmMain
            again.inipaths()
            Assert.Equal(path_progdata & "\LanleVel\Data\Symbols", again.txtSyms.Text)
            Assert.Equal("/opt/R19", again.txtR19.Text)
            Assert.Equal(path_progdata & "\LanleVel\Data\MfgSupportFiles", again.txtMFGSupport.Text)
            Assert.Equal("", again.txtR20.Text)
            Assert.Equal("none", ReadINI(pointer, "ProgramFiles2015", "PATH", "none"))
            ' The save also writes the pointer copies under path_windir.
            Assert.Equal(form.txtCats.Text, ReadINI(path_windir & "\PSInstalledPointer.ini", "PSCatalogsInstalledINI", "Path", ""))
            Assert.Equal("/opt/R19", ReadINI(path_windir & "\PSSymbolsPointer.ini", "ProgramFiles2013", "Path", ""))
        Finally
            File.WriteAllText(pointer, saved)
        End Try
    End Sub

    <Fact>
    Public Sub BetaChoicesSwapTheMarkerFiles()
        Dim form As New frmMain
        Dim beta = path_notify & "\beta.test", local = path_notify & "\betalocal.test"
        ' Each choice leaves at most one marker file, and refreshbtn picks the button from the
        ' marker it finds.
        Click(form, "rdoBeta_Click")
        Assert.Equal({True, False}, {File.Exists(beta), File.Exists(local)})
        Click(form, "rdoBetaLocal_Click")
        Assert.Equal({False, True}, {File.Exists(beta), File.Exists(local)})
        form.refreshbtn()
        Assert.True(form.rdoBetaLocal.Checked)
        Click(form, "rdoNormal_Click")
        Assert.Equal({False, False}, {File.Exists(beta), File.Exists(local)})
    End Sub

    <Fact>
    Public Sub LicenceRemoveDeletesTheCodeAndAddIsRefusedByTheLicenceCheck()
        ' Once the code file exists, row 0 offers Remove.
        File.WriteAllText(path_spec_code, "code")
        Dim form As New frmMain
        form.ChkLic()
        Assert.Equal("Remove", form.DataGridView1.Rows(0).Cells(3).Value)
        Click(form, "DataGridView1_CellContentClick", New DataGridViewCellEventArgs(3, 0))
        Assert.False(File.Exists(path_spec_code))
        Assert.Equal("Add", form.DataGridView1.Rows(0).Cells(3).Value)
        ' Clicking Add again leaves the row at Add, since the licence check refuses the code.
        Click(form, "DataGridView1_CellContentClick", New DataGridViewCellEventArgs(3, 0))
        Assert.Equal("Add", form.DataGridView1.Rows(0).Cells(3).Value)
        Assert.False(pmAccess.CheckAccessCodeVB("ProjectSpec", 301))
    End Sub

    <Fact>
    Public Sub FileCheckerMarksMissingReadOnlyAndUnwritableFiles()
        ' Three failing cases are set up: a read-only file, a file with every permission bit
        ' cleared and a missing file.
        File.WriteAllText(path_pswin4, "")
        File.SetAttributes(path_pswin4, FileAttributes.ReadOnly)
        File.WriteAllText(path_print, "")
        ' Mono's File calls map backslashes to folders, so chmod gets the same path with forward
        ' slashes.
        Process.Start("chmod", "000 """ & path_print.Replace("\", "/") & """").WaitForExit()
        File.Delete(path_pmver)
        Dim form As New frmMain
        Try
            form.SWFileChkrGrid()
            ' Rows are keyed by the path in column 0; columns 1 and 2 hold "True" or "False" for
            ' exists and writable, and any False colours the row maroon.
            Dim rows = form.DataGridView2.Rows.Cast(Of DataGridViewRow).ToDictionary(Function(row) CStr(row.Cells(0).Value))
            Assert.Equal(31, rows.Count)
            Assert.Equal({"True", "True"}, {rows(path_catpointer1).Cells(1).Value, rows(path_catpointer1).Cells(2).Value})
            Assert.NotEqual(Color.Maroon, rows(path_catpointer1).DefaultCellStyle.BackColor)
            Assert.Equal({"True", "False"}, {rows(path_pswin4).Cells(1).Value, rows(path_pswin4).Cells(2).Value})
            Assert.Equal(Color.Maroon, rows(path_pswin4).DefaultCellStyle.BackColor)
            Assert.Equal({"False", "False"}, {rows(path_pmver).Cells(1).Value, rows(path_pmver).Cells(2).Value})
            Assert.Equal(Color.Maroon, rows(path_pmver).DefaultCellStyle.BackColor)
            Assert.Equal({"True", "False"}, {rows(path_print).Cells(1).Value, rows(path_print).Cells(2).Value})
            Assert.Equal(Color.Maroon, rows(path_print).DefaultCellStyle.BackColor)
        Finally
            ' Restoring the attribute and deleting the chmod-ed file leave the workstation as it
            ' was.
            File.SetAttributes(path_pswin4, FileAttributes.Normal)
            File.Delete(path_print)
        End Try
    End Sub

    <Fact>
    Public Sub DataPermissionCheckerScansCatalogsMfgSupportAndSymbols()
        Dim readOnlyFile = Directory.GetFiles(path_mfgsup)(0)
        File.SetAttributes(readOnlyFile, FileAttributes.ReadOnly)
        Dim form As New frmMain
        Try
            ' The scan runs on the worker; its table only reaches the grid once the completion has
            ' run on the UI thread, which WaitFor's message pumping allows.
            form.BackgroundWorker1.RunWorkerAsync()
            Assert.True(WaitFor(Function() TypeOf form.DataGridView3.DataSource Is DataTable, 30))
            ' Each row maps a file path to its writable flag as text.
            Dim rows = CType(form.DataGridView3.DataSource, DataTable).Rows.Cast(Of DataRow).ToDictionary(Function(row) CStr(row(0)), Function(row) CStr(row(1)))
            Assert.Equal("False", rows(readOnlyFile))
            Assert.Equal("True", rows(Directory.GetFiles(path_syms)(0)))
            Assert.Contains(Directory.GetFiles(Directory.GetDirectories(path_cadcat)(0))(0), rows.Keys)
        Finally
            File.SetAttributes(readOnlyFile, FileAttributes.Normal)
        End Try

        ' A scan that fails on a missing folder shows its error, not its partial table.
        Dim saved = path_syms
        ' path_syms is shared; pointing it at a missing folder makes the scan fail, and it is put
        ' back in Finally.
        path_syms &= " missing"
        Dim failed As New frmMain
        Try
            Dim shown = Capture(Sub()
                                    failed.BackgroundWorker1.RunWorkerAsync()
                                    ' Capture collects the error box raised when the worker ends;
                                    ' the grid keeps no DataSource.
                                    WaitFor(Function() Not failed.BackgroundWorker1.IsBusy, 30)
                                End Sub)
            Assert.Contains(path_syms, shown)
            Assert.Null(failed.DataGridView3.DataSource)
        Finally
            path_syms = saved
        End Try
    End Sub
End Class
