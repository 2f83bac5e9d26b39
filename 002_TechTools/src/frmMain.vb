' Holds the main form of a support tool for a catalog and symbol software suite. It lists which
' license code files exist and lets the user add or remove them, toggles machine-wide debug
' environment variables and beta flag files, and checks whether three hosts can be reached. It
' also edits the folder paths kept in two pointer INI files, writing both the Windows-folder and
' the ProgramData copies. A BackgroundWorker scans the catalog, manufacturer-support and symbol
' folders into the allfiles table, which is bound to a grid only when the worker completes.
' BuildINI regenerates the installed-catalogs or installed-symbols INI from the CATSETUP.INI found
' in each catalog folder, and all locations come from path_* members defined outside this class.
Imports System.Security.AccessControl
Imports System.IO
Imports System.Security.Principal
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.ComponentModel
Imports System.Net.Sockets

Public Class frmMain

#Region "Folder Permissions"

    ''' <summary>
    ''' Windows access-mask bits for files; only FILE_GENERIC_WRITE is used here, passed to
    ''' CheckPerm in chkfilewrite. Several names share one value, which a VB enum allows:
    ''' STANDARD_RIGHTS_READ, _WRITE and _EXECUTE all equal READ_CONTROL, 0x20000.
    ''' </summary>
    Public Enum FileAccessType As Integer
        DELETE = &H10000
        READ_CONTROL = &H20000
        WRITE_DAC = &H40000
        WRITE_OWNER = &H80000
        SYNCHRONIZE = &H100000

        ''' <summary>
        ''' STANDARD_RIGHTS_REQUIRED is DELETE, READ_CONTROL, WRITE_DAC and WRITE_OWNER together:
        ''' 0x10000+0x20000+0x40000+0x80000 = 0xF0000; STANDARD_RIGHTS_ALL below adds SYNCHRONIZE
        ''' 0x100000 to give 0x1F0000.
        ''' </summary>
        STANDARD_RIGHTS_REQUIRED = &HF0000

        STANDARD_RIGHTS_READ = &H20000
        STANDARD_RIGHTS_WRITE = &H20000
        STANDARD_RIGHTS_EXECUTE = &H20000

        STANDARD_RIGHTS_ALL = &H1F0000
        SPECIFIC_RIGHTS_ALL = &HFFFF


        ACCESS_SYSTEM_SECURITY = &H1000000

        MAXIMUM_ALLOWED = &H2000000

        FILE_READ_DATA = &H1
        FILE_WRITE_DATA = &H2
        FILE_APPEND_DATA = &H4
        FILE_READ_EA = &H8
        FILE_WRITE_EA = &H10
        FILE_EXECUTE = &H20

        FILE_READ_ATTRIBUTES = &H80
        FILE_WRITE_ATTRIBUTES = &H100

        ''' <summary>
        ''' FILE_ALL_ACCESS is STANDARD_RIGHTS_ALL 0x1F0000 plus the nine low specific bits 0x1FF.
        ''' </summary>
        FILE_ALL_ACCESS = &H1F01FF
        ''' <summary>
        ''' FILE_GENERIC_READ = SYNCHRONIZE 0x100000 + READ_CONTROL 0x20000 + FILE_READ_ATTRIBUTES
        ''' 0x80 + FILE_READ_EA 0x8 + FILE_READ_DATA 0x1 = 0x120089; the execute mask is built the
        ''' same way from 0x100000, 0x20000, 0x80 and 0x20.
        ''' </summary>
        FILE_GENERIC_READ = &H120089
        ''' <summary>
        ''' FILE_GENERIC_WRITE = SYNCHRONIZE 0x100000 + READ_CONTROL 0x20000 + FILE_WRITE_ATTRIBUTES
        ''' 0x100 + FILE_WRITE_EA 0x10 + FILE_APPEND_DATA 0x4 + FILE_WRITE_DATA 0x2 = 0x120116.
        ''' </summary>
        FILE_GENERIC_WRITE = &H120116
        FILE_GENERIC_EXECUTE = &H1200A0


    End Enum


#End Region

#Region "File Properties"
#Region "SHELLEXECUTEINFO"

    ' Set up interop struct
    Public Structure SHELLEXECUTEINFO
        ''' <summary>
        ''' The fields must keep this order and these types, because the structure is passed by
        ''' reference to ShellExecuteEx and VB structures lay out sequentially; cbSize tells the
        ''' shell the size of the layout it receives.
        ''' </summary>
        Public cbSize As Integer
        Public fMask As Integer
        Public hwnd As IntPtr
        ''' <summary>
        ''' LPTStr marshals as wide strings on NT-family Windows, matching the Auto character set
        ''' declared on the ShellExecuteEx import.
        ''' </summary>
        <MarshalAs(UnmanagedType.LPTStr)> _
        Public lpVerb As String
        <MarshalAs(UnmanagedType.LPTStr)> _
        Public lpFile As String
        <MarshalAs(UnmanagedType.LPTStr)> _
        Public lpParameters As String
        <MarshalAs(UnmanagedType.LPTStr)> _
        Public lpDirectory As String
        Public nShow As Integer
        Public hInstApp As IntPtr
        Public lpIDList As IntPtr
        <MarshalAs(UnmanagedType.LPTStr)> _
        Public lpClass As String
        Public hkeyClass As IntPtr
        Public dwHotKey As Integer
        Public hIcon As IntPtr
        Public hProcess As IntPtr
    End Structure

    ' Interop constants
    Const SEE_MASK_INVOKEIDLIST As Integer = 12
    Const SEE_MASK_NOCLOSEPROCESS As Integer = &H40
    ''' <summary>
    ''' FLAG_NO_UI keeps the shell from showing its own error dialogs.
    ''' </summary>
    Const SEE_MASK_FLAG_NO_UI As Integer = &H400
    Const SEE_MASK As UInt32 = &HC

    ' Interop functions
    <DllImport("Shell32", _
    CharSet:=CharSet.Auto, SetLastError:=True)> _
    Private Shared Function ShellExecuteEx( _
    ByRef lpExecInfo As SHELLEXECUTEINFO _
    ) As Boolean
    End Function

#End Region
#End Region

    ''' <summary>
    ''' List of paths that SWFileChkrGrid replaces with a fresh ArrayList on each call and then
    ''' walks to fill DataGridView2.
    ''' </summary>
    Public myfilearray As ArrayList

    Private Sub frmMain_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

    End Sub

    Public mycodes As DataTable

    ''' <summary>
    ''' Startup order is refreshbtn, inipaths, then chkweb; each chkweb connection runs on the UI
    ''' thread, so the form waits until every host has connected or failed before it finishes
    ''' loading.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Control.CheckForIllegalCrossThreadCalls = False
        ' Mono gives every TextBox a ContextMenu of its own and shows it instead of a
        ' ContextMenuStrip: without it the path boxes show Save. On Windows it is Nothing already.
        For Each box As TextBox In {txtCats, txtSymCats, txtSyms, txtMFGSupport, txtR20, txtR19, txtR18}
            box.ContextMenu = Nothing
        Next
        refreshbtn()
        inipaths()
        chkweb()
    End Sub

    ''' <summary>
    ''' Loads the seven path boxes from two pointer INI files. Each pointer file is taken from the
    ''' ProgramData subfolder when it exists there, otherwise from the Windows folder, the same two
    ''' places inisave writes. Boxes map to sections as R20 to ProgramFiles2015, R19 to
    ''' ProgramFiles2013 and R18 to ProgramFiles2010; the fourth ReadINI argument is the default
    ''' offered for a missing key, empty for the three R boxes.
    ''' </summary>
    Public Sub inipaths()
        Dim myvirt2015, myvirt2013, myvirt2010, myshpointer, myipath, myinstcats, mysympath, myspath As String
        myshpointer = path_progdata + "\LanleVel\PSInstalledPointer.ini"
        myipath = path_progdata + "\LanleVel\PSSymbolsPointer.ini"
        If Not File.Exists(myshpointer) Then
            myshpointer = path_windir + "\PSInstalledPointer.ini"
        End If
        If Not File.Exists(myipath) Then
            myipath = path_windir + "\PSSymbolsPointer.ini"
        End If
        ' myinstcats and mysympath ask for the same section name, PSCatalogsInstalledINI, but from
        ' different files: the installed pointer and the symbols pointer.
        myinstcats = ReadINI(myshpointer, "PSCatalogsInstalledINI", "PATH", path_progdata + "\LanleVel\Data\Catalogs")
        mysympath = ReadINI(myipath, "PSCatalogsInstalledINI", "PATH", path_progdata + "\LanleVel\Data\Catalogs")
        myspath = ReadINI(myipath, "MfgSupportFiles", "PATH", path_progdata + "\LanleVel\Data\MfgSupportFiles")
        Dim mysympath2 As String = ReadINI(myipath, "SyladsSymbols", "PATH", path_progdata + "\LanleVel\Data\Symbols")
        myvirt2015 = ReadINI(myipath, "ProgramFiles2015", "PATH", "")
        myvirt2010 = ReadINI(myipath, "ProgramFiles2010", "PATH", "")
        myvirt2013 = ReadINI(myipath, "ProgramFiles2013", "PATH", "")
        txtCats.Text = myinstcats
        txtSymCats.Text = mysympath
        txtMFGSupport.Text = myspath
        txtSyms.Text = mysympath2
        txtR20.Text = myvirt2015
        txtR18.Text = myvirt2010
        txtR19.Text = myvirt2013
    End Sub

    ''' <summary>
    ''' Only failures change the labels; a reachable host leaves Label11 to Label13 with their
    ''' designer text, and nothing here ever turns a FAILED label back.
    ''' </summary>
    Public Sub chkweb()
        If CheckInternet("www.vendor.example", 80) = False Then
            Label11.ForeColor = Color.Maroon
            Label11.Text = "FAILED"
        End If
        If CheckInternet("remote.vendor.example", 80) = False Then
            Label12.ForeColor = Color.Maroon
            Label12.Text = "FAILED"
        End If
        If CheckInternet("s3.amazonaws.com", 443) = False Then
            Label13.ForeColor = Color.Maroon
            Label13.Text = "FAILED"
        End If
    End Sub

    ''' <summary>
    ''' Reachability means only that a TCP connection to the host and port completes; no request is
    ''' sent. A name that does not resolve, a refused connection or a timeout all surface as
    ''' exceptions and give False. The url parameter is handed to Connect as a host name.
    ''' </summary>
    Public Function CheckInternet(ByVal url As String, port As Integer) As Boolean
        Try
            Using Tcp As New TcpClient
                Tcp.Connect(url, port)
                Tcp.Close()
                Return True
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Sub RefreshToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefreshToolStripMenuItem.Click
        refreshbtn()
    End Sub

    ''' <summary>
    ''' Re-reads machine state into the controls: the three debug check boxes, the license grid, two
    ''' folder buttons, the beta radio buttons and the UAC button. It runs at load and from the
    ''' Refresh menu.
    ''' </summary>
    Public Sub refreshbtn()
        Try
            ' Machine variables come back as text; "1", as the debug handlers write it, converts
            ' to True. An unset variable makes CBool throw, and the empty Catch leaves the box
            ' unchanged. Assigning Checked raises CheckStateChanged when the state actually
            ' changes, so the handlers below write the variable back as "1".
            chkSpecDebug.Checked = CBool(Environment.GetEnvironmentVariable("PROJECTSPEC_DEBUG_MODE", EnvironmentVariableTarget.Machine))
        Catch
        End Try
        Try
            chkPMAccessDebug.Checked = CBool(Environment.GetEnvironmentVariable("PMACCESS_DEBUG_MODE", EnvironmentVariableTarget.Machine))
        Catch
        End Try
        Try
            chkCatReaderDebug.Checked = CBool(Environment.GetEnvironmentVariable("CATALOGREADER_DEBUG_MODE", EnvironmentVariableTarget.Machine))
        Catch
        End Try
        ChkLic()
        ' The buttons that act on path_rsa and path_virtstore are enabled only while those folders
        ' exist.
        btnDelRSA.Enabled = Directory.Exists(path_rsa)
        btnVirtStore.Enabled = Directory.Exists(path_virtstore)
        ' beta.test is tested first, so when both flag files exist the Beta option is shown.
        If File.Exists(path_notify + "\beta.test") Then
            rdoBeta.Checked = True
        ElseIf File.Exists(path_notify + "\betalocal.test") Then
            rdoBetaLocal.Checked = True
        Else
            rdoNormal.Checked = True
        End If
        btnUAC.Enabled = CheckUAC()
    End Sub

    ''' <summary>
    ''' Rebuilds the license grid from three arrays that are parallel by index, 14 entries each:
    ''' index 0 pairs code "301", the first name and path_spec_code. Column 3 reads "Remove" when
    ''' the code file exists and "Add" otherwise, and DataGridView1_CellContentClick acts on exactly
    ''' that text.
    ''' </summary>
    Public Sub ChkLic()
        Dim softname As String()
        Dim softcodes As String()
        Dim codepaths As String()
        softname = {"ProjectSpec", "ProjectSymbols for AutoCAD", "ProjectWorkspace", "Haworth Enhanced Premise Toolpak", "Haworth Unigroup Too Toolpak", "Haworth Compose Toolpak", "Teknion Toolpak", "AIS Matrix Toolpak", "Allsteel Align Toolpak", "Allsteel Terrace 2.6 Toolpak", "Allsteel Terrace 3.4 Toolpak", "TeamPick for TeamDesign", "Trendway Contrada Toolpak", "HON Abound Toolpak"}
        softcodes = {"301", "250", "402", "401", "404", "406", "425", "413", "407", "412", "411", "311", "405", "415"}
        codepaths = {path_spec_code, path_sym_code, path_ws_code, path_hw_code, path_u2_code, path_hc_code, path_tek_code, path_ais_code, path_aa_code, path_hn26_code, path_hn_code, path_team_code, path_tc_code, path_hon_code}
        ' Clearing first keeps repeated calls from stacking duplicate rows.
        DataGridView1.Rows.Clear()
        For z = 0 To softname.Count - 1
            If File.Exists(codepaths(z)) = True Then
                DataGridView1.Rows.Add(softcodes(z), softname(z), codepaths(z), "Remove")
            Else
                DataGridView1.Rows.Add(softcodes(z), softname(z), codepaths(z), "Add")
            End If
        Next
        Return
    End Sub

    ''' <summary>
    ''' Only clicks in column 3 act. "Remove" passes the column-2 path to Delfile; "Add" passes the
    ''' name and the code converted with CInt, for example "301" to 301, to
    ''' pmAccess.CheckAccessCodeVB. The grid is rebuilt only when that call returns True, so a
    ''' failed call leaves the row as it was.
    ''' </summary>
    Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
        Dim mycode As String
        Dim mysoft As String
        Dim mypath As String
        Dim mytype As String
        mycode = DataGridView1.Rows(e.RowIndex).Cells(0).Value
        mysoft = DataGridView1.Rows(e.RowIndex).Cells(1).Value
        mypath = DataGridView1.Rows(e.RowIndex).Cells(2).Value
        mytype = DataGridView1.Rows(e.RowIndex).Cells(3).Value
        If e.ColumnIndex = 3 Then
            If mytype = "Remove" Then
                If Delfile(mypath) Then
                    ChkLic()
                End If
            Else
                If pmAccess.CheckAccessCodeVB(mysoft, CInt(mycode)) Then
                    ChkLic()
                End If
            End If
        End If

    End Sub

    Private Sub btnUAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUAC.Click
        System.Diagnostics.Process.Start("UserAccountControlSettings.exe")
    End Sub

    ''' <summary>
    ''' EnableLUA is read with a default of 1, so a missing value counts as UAC on and returns True.
    ''' If the Policies\System key is missing, OpenSubKey gives Nothing and GetValue throws; that,
    ''' like any other error, shows the exception text and returns False, which disables btnUAC.
    ''' </summary>
    Public Function CheckUAC() As Boolean
        Try
            Dim oLUA As Boolean : Dim LUAKey As Microsoft.Win32.RegistryKey : LUAKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Policies\System", False) : oLUA = CBool(LUAKey.GetValue("EnableLUA", 1)) : LUAKey.Close()
            If oLUA Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Checked writes "1" to the machine-level variable and unchecked passes Nothing, which removes
    ''' it; both need administrative rights. The two handlers below follow the same pattern for
    ''' their own variables.
    ''' </summary>
    Private Sub chkSpecDebug_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSpecDebug.CheckStateChanged
        If chkSpecDebug.CheckState = CheckState.Checked Then
            Environment.SetEnvironmentVariable("PROJECTSPEC_DEBUG_MODE", "1", EnvironmentVariableTarget.Machine)
        Else
            Environment.SetEnvironmentVariable("PROJECTSPEC_DEBUG_MODE", Nothing, EnvironmentVariableTarget.Machine)
        End If
    End Sub

    Private Sub chkPMAccessDebug_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPMAccessDebug.CheckStateChanged
        If chkPMAccessDebug.CheckState = CheckState.Checked Then
            Environment.SetEnvironmentVariable("PMACCESS_DEBUG_MODE", "1", EnvironmentVariableTarget.Machine)
        Else
            Environment.SetEnvironmentVariable("PMACCESS_DEBUG_MODE", Nothing, EnvironmentVariableTarget.Machine)
        End If
    End Sub

    Private Sub chkCatReaderDebug_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCatReaderDebug.CheckStateChanged
        If chkCatReaderDebug.CheckState = CheckState.Checked Then
            Environment.SetEnvironmentVariable("CATALOGREADER_DEBUG_MODE", "1", EnvironmentVariableTarget.Machine)
        Else
            Environment.SetEnvironmentVariable("CATALOGREADER_DEBUG_MODE", Nothing, EnvironmentVariableTarget.Machine)
        End If
    End Sub

    Private Sub btnDelRSA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelRSA.Click
        Delfolder(path_rsa)
    End Sub

    Private Sub btnDelAllCodes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If MsgBox("Are you sure you want to delete ALL codes?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.Critical) = MsgBoxResult.Yes Then
            Dim di As New IO.DirectoryInfo(path_progdata + "\LanleVel")
            Dim aryFi As IO.FileInfo() = di.GetFiles("*.cfg")
            Dim fi As IO.FileInfo
            For Each fi In aryFi
                Delfile(fi.FullName)
            Next fi
        End If
    End Sub

    ''' <summary>
    ''' The wait cursor covers the synchronous cls_ACADPath call, and the message appears only after
    ''' that call returns.
    ''' </summary>
    Private Sub btnAddPaths_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddPaths.Click
        Me.Cursor = Cursors.WaitCursor
        cls_ACADPath.AddSearchPath()
        Me.Cursor = Cursors.Default
        MsgBox("You may now open AutoCAD.", MsgBoxStyle.Information, "Finished")
    End Sub

    Private Sub btnAddPanel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddPanel.Click
        Me.Cursor = Cursors.WaitCursor
        cls_ACADPath.AddPanelPath()
        Me.Cursor = Cursors.Default
        MsgBox("You may now open AutoCAD.", MsgBoxStyle.Information, "Finished")
    End Sub

    ''' <summary>
    ''' Rebuilds DataGridView2 from 31 fixed paths (pointer files, code files, installed INIs and
    ''' other program files), one row each with the path, whether it exists and whether chkfilewrite
    ''' judges it writable.
    ''' </summary>
    Public Sub SWFileChkrGrid()
        myfilearray = New ArrayList
        With myfilearray
            .Add(path_catpointer1)
            .Add(path_catpointer2)
            .Add(path_sympointer1)
            .Add(path_sympointer2)
            .Add(path_spec_code)
            .Add(path_sym_code)
            .Add(path_ws_code)
            .Add(path_hw_code)
            .Add(path_u2_code)
            .Add(path_hc_code)
            .Add(path_tek_code)
            .Add(path_ais_code)
            .Add(path_aa_code)
            .Add(path_hn26_code)
            .Add(path_hn_code)
            .Add(path_team_code)
            .Add(path_tc_code)
            .Add(path_hon_code)
            .Add(path_cat + "\PSCatalogsInstalled.ini")
            .Add(path_cat + "\PSSymbolsInstalled.ini")
            .Add(path_pswin4)
            .Add(path_psplacea)
            .Add(path_psplacea2)
            .Add(path_recent)
            .Add(path_recent2)
            .Add(path_catact)
            .Add(path_symact)
            .Add(path_catact2)
            .Add(path_symact2)
            .Add(path_print)
            .Add(path_pmver)
        End With
        Dim row As DataGridViewRow
        Dim myfile, mywrite, myexists As String
        DataGridView2.Rows.Clear()
        For Each myfile In myfilearray
            myexists = False
            mywrite = False
            Try
                If File.Exists(myfile) Then
                    myexists = True
                End If
            Catch
            End Try
            mywrite = chkfilewrite(myfile)
            row = New DataGridViewRow
            row.CreateCells(DataGridView2)
            row.SetValues(myfile, myexists, mywrite)
            row.Resizable = DataGridViewTriState.False
            ' A row turns maroon with white text when the file is missing or not writable. Rows
            ' are built off-grid with CreateCells so the three values line up with DataGridView2's
            ' columns before the row is added.
            If mywrite = False Or myexists = False Then
                row.DefaultCellStyle.BackColor = Color.Maroon
                row.DefaultCellStyle.ForeColor = Color.White
            End If
            DataGridView2.Rows.Add(row)
        Next
    End Sub

    Public Function chkfilewrite(myfile As String) As Boolean
        Try
            Dim myinfp As New System.IO.FileInfo(myfile)
            If myinfp.IsReadOnly = True Then Return False
            Dim permissions As New CheckPerm
            With permissions
                .UserName = Environment.UserDomainName + "\" + Environment.UserName
                .AccessMask = FileAccessType.FILE_GENERIC_WRITE
                .Path = myfile
            End With
            If permissions.HasAccess = False Then Return False
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Reads explicit and inherited rules as NTAccount identities and returns True at the first
    ''' Allow rule, whatever its identity or rights. Deny rules are passed over by the loop. An
    ''' error reading the ACL, including access denied, gives False.
    ''' </summary>
    Public Function chkfolderwrite(myfolder As String) As Boolean
        Dim isWriteAccess = False

        Try

            Dim ds As AuthorizationRuleCollection = Directory.GetAccessControl(myfolder).GetAccessRules(True, True, GetType(Security.Principal.NTAccount))
            For Each rule As FileSystemAccessRule In ds
                If rule.AccessControlType = AccessControlType.Allow Then
                    isWriteAccess = True
                    Exit For
                End If
            Next rule

        Catch UnauthorizedAccessException As UnauthorizedAccessException
            isWriteAccess = False
            Return isWriteAccess
        Catch ex As Exception
            isWriteAccess = False
            Return isWriteAccess
        End Try
        Return isWriteAccess
    End Function

    ''' <summary>
    ''' Opens the path in the first selected row with its associated program; no selected row or a
    ''' missing file surfaces as an exception shown in a message box.
    ''' </summary>
    Private Sub DataGridView2_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView2.CellDoubleClick
        Try
            Dim tablename As String = CStr(DataGridView2.SelectedRows(0).Cells(0).Value)
            Process.Start(tablename)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the shell Properties dialog for FileName, owned by the window whose handle is
    ''' OwnerhWnd. It returns True whatever ShellExecuteEx reports.
    ''' </summary>
    Public Function ShowProperties(ByVal FileName As String, ByVal OwnerhWnd As Long) As Boolean
        Dim SHInfo As New SHELLEXECUTEINFO()

        ' cbSize must be filled before the call; Marshal.SizeOf measures the marshaled layout
        ' rather than the managed one.
        SHInfo.cbSize = Marshal.SizeOf(SHInfo)
        SHInfo.fMask = SEE_MASK_INVOKEIDLIST Or SEE_MASK_NOCLOSEPROCESS _
            Or SEE_MASK_FLAG_NO_UI
        SHInfo.lpVerb = "properties"
        SHInfo.lpFile = FileName
        SHInfo.hwnd = New IntPtr(OwnerhWnd)

        ShellExecuteEx(SHInfo)

        Return True
    End Function

    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        If TabControl1.SelectedTab Is TabPage4 Then
            ' Each confirmed visit to this tab rescans the folders and replaces allfiles; while a
            ' scan still runs, that scan fills the table and no second one starts.
            If MsgBox("Are you sure you want to run the data permission checker?", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                ToolStripProgressBar1.Visible = True
                ToolStripStatusLabel1.Visible = True
                If Not BackgroundWorker1.IsBusy Then BackgroundWorker1.RunWorkerAsync()
            Else
                Return
            End If
        End If
        ' TabPage3 rebuilds the fixed-file grid synchronously on every selection of that tab.
        If TabControl1.SelectedTab Is TabPage3 Then
            SWFileChkrGrid()
        End If
    End Sub

    ''' <summary>
    ''' Written only by DoWork, replaced at the start of each scan, and bound to DataGridView3 in
    ''' RunWorkerCompleted.
    ''' </summary>
    Dim allfiles As DataTable

    ''' <summary>
    ''' Scans three sets of files. Catalogs are read only one level inside each subfolder of
    ''' path_cadcat, so files lying directly in path_cadcat are not listed; manufacturer-support and
    ''' symbol folders are read at top level only. Columns added without a type are String, so
    ''' Writable holds "True" or "False", the text DataGridView3_CellPainting matches.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        allfiles = New DataTable
        allfiles.Columns.Add("Location")
        allfiles.Columns.Add("Writable")
        Dim mycatdirs As String() = Directory.GetDirectories(path_cadcat)
        Dim mymfgfiles As String() = Directory.GetFiles(path_mfgsup)
        Dim mysymfiles As String() = Directory.GetFiles(path_syms)
        Dim filename, mywrite, filename2, filename3 As String
        For Each mydir As String In mycatdirs
            Dim myfiles = Directory.GetFiles(mydir)
            For Each myfile As String In myfiles
                filename = myfile
                mywrite = False
                mywrite = chkfilewrite(filename)
                allfiles.Rows.Add(filename, mywrite)
            Next
            ' The first ReportProgress argument carries the phase's item count, not a percentage;
            ' ProgressChanged makes it the bar's Maximum and steps by one. For example, 40 catalog
            ' folders give 40 reports, each setting Maximum to 40, so the bar fills as the last
            ' folder finishes. Catalogs report once per folder, the other two phases once per
            ' file.
            BackgroundWorker1.ReportProgress(mycatdirs.Length, "Scanning Catalogs...")
        Next
        ToolStripProgressBar1.Value = 0
        For Each myfile2 As String In mymfgfiles
            filename2 = myfile2
            mywrite = False
            mywrite = chkfilewrite(filename2)
            allfiles.Rows.Add(filename2, mywrite)
            BackgroundWorker1.ReportProgress(mymfgfiles.Length, "Scanning MFGSupport...")
        Next
        ToolStripProgressBar1.Value = 0
        For Each myfile3 As String In mysymfiles
            filename3 = myfile3
            mywrite = False
            mywrite = chkfilewrite(filename3)
            allfiles.Rows.Add(filename3, mywrite)
            BackgroundWorker1.ReportProgress(mysymfiles.Length, "Scanning Symbols...")
        Next
        ToolStripProgressBar1.Value = 0
    End Sub

    ''' <summary>
    ''' BackgroundWorker raises this on the thread that started the worker, so the status label and
    ''' bar are updated from the UI thread.
    ''' </summary>
    Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        ToolStripStatusLabel1.Text = CStr(e.UserState)
        ToolStripProgressBar1.Step = 1
        ToolStripProgressBar1.Maximum = e.ProgressPercentage
        ToolStripProgressBar1.PerformStep()
    End Sub

    ''' <summary>
    ''' Hides the progress controls and shows the scan result. Column sizing comes after binding
    ''' because DataGridView3 generates its columns from allfiles only when DataSource is set.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) _
        Handles BackgroundWorker1.RunWorkerCompleted

        ToolStripProgressBar1.Visible = False
        ToolStripStatusLabel1.Visible = False
        DataGridView3.Rows.Clear()
        ' A scan that failed, for example on a missing folder, shows its error, not its partial table.
        If e.Error IsNot Nothing Then
            MsgBox(e.Error.ToString)
            Return
        End If
        DataGridView3.DataSource = allfiles
        DataGridView3.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        DataGridView3.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells

    End Sub

    ''' <summary>
    ''' Paints the whole row maroon when any cell's value is the text "False"; only the Writable
    ''' column can hold it. The style is set again on each paint of such a cell.
    ''' </summary>
    Private Sub DataGridView3_CellPainting(ByVal sender As Object, ByVal e As DataGridViewCellPaintingEventArgs) Handles DataGridView3.CellPainting
        If e.Value = "False" Then
            DataGridView3.Rows(e.RowIndex).DefaultCellStyle.BackColor = Color.Maroon
            DataGridView3.Rows(e.RowIndex).DefaultCellStyle.ForeColor = Color.White
        End If
    End Sub

    ''' <summary>
    ''' Each Default button sets one box and calls inisave, which writes every box, so unsaved edits
    ''' in the other boxes are saved at the same time.
    ''' </summary>
    Private Sub btnCatDefault_Click(sender As Object, e As EventArgs) Handles btnCatDefault.Click
        txtCats.Text = path_progdata + "\LanleVel\Data\Catalogs"
        inisave()
    End Sub

    Private Sub btnSymDefault_Click(sender As Object, e As EventArgs) Handles btnSymDefault.Click
        txtSyms.Text = path_progdata + "\LanleVel\Data\Symbols"
        inisave()
    End Sub

    Private Sub btnMFGDefault_Click(sender As Object, e As EventArgs) Handles btnMFGDefault.Click
        txtMFGSupport.Text = path_progdata + "\LanleVel\Data\MfgSupportFiles"
        inisave()
    End Sub

    ''' <summary>
    ''' The symbols' catalog path defaults to the same Catalogs folder as txtCats.
    ''' </summary>
    Private Sub btnSymCatDefault_Click(sender As Object, e As EventArgs) Handles btnSymCatDefault.Click
        txtSymCats.Text = path_progdata + "\LanleVel\Data\Catalogs"
        inisave()
    End Sub
    ''' <summary>
    ''' Cancel leaves the box and both INI files untouched. FolderBrowserDialog1 is shared by all
    ''' browse buttons, so it opens at the folder last chosen with any of them.
    ''' </summary>
    Private Sub btnCatBrowse_Click(sender As Object, e As EventArgs) Handles btnCatBrowse.Click
        If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtCats.Text = FolderBrowserDialog1.SelectedPath
            inisave()
        Else
            Return
        End If
    End Sub

    Private Sub btnSymBrowse_Click(sender As Object, e As EventArgs) Handles btnSymBrowse.Click
        If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtSyms.Text = FolderBrowserDialog1.SelectedPath
            inisave()
        Else
            Return
        End If
    End Sub

    Private Sub btnSymCatBrowse_Click(sender As Object, e As EventArgs) Handles btnSymCatBrowse.Click
        If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtSymCats.Text = FolderBrowserDialog1.SelectedPath
            inisave()
        Else
            Return
        End If
    End Sub

    Private Sub btnMFGBrowse_Click(sender As Object, e As EventArgs) Handles btnMFGBrowse.Click
        If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtMFGSupport.Text = FolderBrowserDialog1.SelectedPath
            inisave()
        Else
            Return
        End If
    End Sub

    ''' <summary>
    ''' Each path box hands its text to OpenFile unchanged on double-click, an empty box included.
    ''' </summary>
    Private Sub txtCats_MouseDoubleClick(sender As Object, e As EventArgs) Handles txtCats.MouseDoubleClick
        OpenFile(txtCats.Text)
    End Sub

    Private Sub txtSymCats_MouseDoubleClick(sender As Object, e As EventArgs) Handles txtSymCats.MouseDoubleClick
        OpenFile(txtSymCats.Text)
    End Sub

    Private Sub txtSyms_MouseDoubleClick(sender As Object, e As EventArgs) Handles txtSyms.MouseDoubleClick
        OpenFile(txtSyms.Text)
    End Sub

    Private Sub txtMFGSupport_MouseDoubleClick(sender As Object, e As EventArgs) Handles txtMFGSupport.MouseDoubleClick
        OpenFile(txtMFGSupport.Text)
    End Sub

    Private Sub txtR20_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtR20.MouseDoubleClick
        OpenFile(txtR20.Text)
    End Sub

    Private Sub txtR19_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtR19.MouseDoubleClick
        OpenFile(txtR19.Text)
    End Sub

    Private Sub txtR18_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtR18.MouseDoubleClick
        OpenFile(txtR18.Text)
    End Sub

    ''' <summary>
    ''' Writes every path box to both pointer files, the Windows-folder copy first and then the
    ''' ProgramData copy, the one inipaths prefers when it exists.
    ''' </summary>
    Public Sub inisave()
        Try
            Dim R20, R18, R19 As String
            R20 = ""
            R18 = ""
            R19 = ""
            ' An empty R box has its whole section removed from both files by passing Nothing as
            ' key and value, and its value becomes Nothing, so the later "Path" writes delete the
            ' key instead of storing an empty string.
            If txtR20.Text = "" Then

                WritePrivateProfileString("ProgramFiles2015", Nothing, Nothing, path_windir + "\PSSymbolsPointer.ini")
                WritePrivateProfileString("ProgramFiles2015", Nothing, Nothing, path_progdata + "\LanleVel\PSSymbolsPointer.ini")
                R20 = Nothing
            Else
                R20 = txtR20.Text
            End If
            If txtR18.Text = "" Then
                WritePrivateProfileString("ProgramFiles2010", Nothing, Nothing, path_windir + "\PSSymbolsPointer.ini")
                WritePrivateProfileString("ProgramFiles2010", Nothing, Nothing, path_progdata + "\LanleVel\PSSymbolsPointer.ini")
                R18 = Nothing
            Else
                R18 = txtR18.Text
            End If
            If txtR19.Text = "" Then
                WritePrivateProfileString("ProgramFiles2013", Nothing, Nothing, path_windir + "\PSSymbolsPointer.ini")
                WritePrivateProfileString("ProgramFiles2013", Nothing, Nothing, path_progdata + "\LanleVel\PSSymbolsPointer.ini")
                R19 = Nothing
            Else
                R19 = txtR19.Text
            End If

            WritePrivateProfileString("PSCatalogsInstalledINI", "Path", txtCats.Text, path_windir + "\PSInstalledPointer.ini")
            WritePrivateProfileString("PSCatalogsInstalledINI", "Path", txtSymCats.Text, path_windir + "\PSSymbolsPointer.ini")
            WritePrivateProfileString("MfgSupportFiles", "Path", txtMFGSupport.Text, path_windir + "\PSSymbolsPointer.ini")
            WritePrivateProfileString("SyladsSymbols", "Path", txtSyms.Text, path_windir + "\PSSymbolsPointer.ini")
            ' The Windows-folder file receives ProgramFiles2010 and ProgramFiles2013 but not
            ' ProgramFiles2015, which is written only to the ProgramData file.
            WritePrivateProfileString("ProgramFiles2010", "Path", R18, path_windir + "\PSSymbolsPointer.ini")
            WritePrivateProfileString("ProgramFiles2013", "Path", R19, path_windir + "\PSSymbolsPointer.ini")

            WritePrivateProfileString("PSCatalogsInstalledINI", "Path", txtCats.Text, path_progdata + "\LanleVel\PSInstalledPointer.ini")
            WritePrivateProfileString("PSCatalogsInstalledINI", "Path", txtSymCats.Text, path_progdata + "\LanleVel\PSSymbolsPointer.ini")
            WritePrivateProfileString("MfgSupportFiles", "Path", txtMFGSupport.Text, path_progdata + "\LanleVel\PSSymbolsPointer.ini")
            WritePrivateProfileString("SyladsSymbols", "Path", txtSyms.Text, path_progdata + "\LanleVel\PSSymbolsPointer.ini")
            WritePrivateProfileString("ProgramFiles2015", "Path", R20, path_progdata + "\LanleVel\PSSymbolsPointer.ini")
            WritePrivateProfileString("ProgramFiles2010", "Path", R18, path_progdata + "\LanleVel\PSSymbolsPointer.ini")
            WritePrivateProfileString("ProgramFiles2013", "Path", R19, path_progdata + "\LanleVel\PSSymbolsPointer.ini")
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub SaveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveToolStripMenuItem.Click
        inisave()
    End Sub

    ''' <summary>
    ''' The R20, R19 and R18 defaults are folders of those names under path_progfiles86; each button
    ''' saves immediately through inisave.
    ''' </summary>
    Private Sub btnR20Default_Click(sender As Object, e As EventArgs) Handles btnR20Default.Click
        txtR20.Text = path_progfiles86 + "\LanleVel\ProjectSymbols\R20"
        inisave()
    End Sub

    Private Sub btnR19Default_Click(sender As Object, e As EventArgs) Handles btnR19Default.Click
        txtR19.Text = path_progfiles86 + "\LanleVel\ProjectSymbols\R19"
        inisave()
    End Sub

    Private Sub btnR18Default_Click(sender As Object, e As EventArgs) Handles btnR18Default.Click
        txtR18.Text = path_progfiles86 + "\LanleVel\ProjectSymbols\R18"
        inisave()
    End Sub

    Private Sub btnR20Browse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnR20Browse.Click
        If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtR20.Text = FolderBrowserDialog1.SelectedPath
            inisave()
        Else
            Return
        End If
    End Sub

    Private Sub btnR18Browse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnR18Browse.Click
        If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtR18.Text = FolderBrowserDialog1.SelectedPath
            inisave()
        Else
            Return
        End If
    End Sub

    Private Sub btnR19Browse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnR19Browse.Click
        If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtR19.Text = FolderBrowserDialog1.SelectedPath
            inisave()
        Else
            Return
        End If
    End Sub

    Private Sub btnVirtStore_Click(sender As Object, e As EventArgs) Handles btnVirtStore.Click
        OpenFile(path_virtstore)
    End Sub

    ''' <summary>
    ''' beta.test is created only when Delfile reports success removing betalocal.test. refreshbtn
    ''' reads these flag files to choose which radio button to check.
    ''' </summary>
    Private Sub rdoBeta_Click(sender As Object, e As EventArgs) Handles rdoBeta.Click
        If Delfile(path_notify + "\betalocal.test") Then
            CreateFile(path_notify + "\beta.test")
        End If
    End Sub

    Private Sub rdoBetaLocal_Click(sender As Object, e As EventArgs) Handles rdoBetaLocal.Click
        If Delfile(path_notify + "\beta.test") Then
            CreateFile(path_notify + "\betalocal.test")
        End If
    End Sub

    ''' <summary>
    ''' Normal removes both flag files and ignores the results.
    ''' </summary>
    Private Sub rdoNormal_Click(sender As Object, e As EventArgs) Handles rdoNormal.Click
        Delfile(path_notify + "\betalocal.test")
        Delfile(path_notify + "\beta.test")
    End Sub

    ''' <summary>
    ''' Button1 builds the catalogs INI (issym False) and Button2 the symbols INI; both files sit in
    ''' path_cat.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        BuildINI(path_cat + "\PSCatalogsInstalled.ini", False)
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        BuildINI(path_cat + "\PSSymbolsInstalled.ini", True)
    End Sub

    ''' <summary>
    ''' Regenerates inipath from the CATSETUP.INI in each subfolder of path_cat, listing one
    ''' manufacturer entry per folder and one section per update catalog. In symbols mode,
    ''' seven-character folders are skipped and manufacturer names are shortened.
    ''' </summary>
    Public Sub BuildINI(ByVal inipath As String, ByVal issym As Boolean)
        Try
            ' The file starts empty with NUMENTRIES 0; the entry count is read back from this file
            ' for every folder, so the file itself serves as the counter.
            Delfile(inipath)
            WritePrivateProfileString("Installed Manufacturers", "NUMENTRIES", "0", inipath)
            Dim mymfgpath, myinitemp, mymfgname, mymanu, mymanu2, mydate, myinststring As String
            Dim myinstnum, NUM, myinstnum1 As Integer
            Dim myinstarray(), instupdate, manarray1(), manarray2() As String
            'START FOR EACH
            myinstarray = Directory.GetDirectories(path_cat)
            For Each myfolder As String In myinstarray
                mymfgpath = Path.GetFileName(myfolder)
                myinitemp = myfolder + "\CATSETUP.INI"
                myinststring = ""
                ' Subfolders without CATSETUP.INI are skipped and add no entry.
                If Not File.Exists(myinitemp) Then Continue For
                ' For a seven-character folder name in catalogs mode, the last four characters
                ' become a suffix: "ABC1503" gives Substring(3, 4) = "1503", then " 2015_03".
                ' Folders of any other length get an empty suffix.
                If mymfgpath.Count = 7 Then
                    If issym = True Then Continue For
                    myinststring = mymfgpath.Substring(3, mymfgpath.Count - 3)
                    myinststring = " 20" + myinststring.Substring(0, 2) + "_" + myinststring.Substring(2, 2)
                End If
                ' The first listed manufacturer is taken; mymanu2 keeps the unmapped name because
                ' the sections inside CATSETUP.INI use it.
                mymanu = ReadINI(myinitemp, "Manufacturers", "1", "")
                mymanu2 = mymanu
                mymfgname = mymfgpath
                mydate = ReadINI(myinitemp, mymanu + " SETUP INFO", "Date", "")
                myinstnum1 = CInt(ReadINI(inipath, "Installed Manufacturers", "NUMENTRIES", "0"))

                ' In symbols mode, eight long names are replaced by the short form at the same
                ' index of manarray2; names not in the list are kept.
                If issym = True Then
                    manarray1 = {"ALLSTEEL INC.", "AMERICAN SEATING USA", "GROUPE LACASSE", "INWOOD OFFICE ENVIRONMENTS", "KIMBALL OFFICE", "NATIONAL OFFICE FURNITURE", "STEELCASE USA", "TEKNION UNIVERSAL"}
                    manarray2 = {"ALLSTEEL", "AMERICAN SEATING", "GROUPE LACASSE US", "INWOOD", "KIMBALL", "NATIONAL", "STEELCASE", "TEKNION"}
                    For AA = 0 To manarray1.Count - 1
                        If mymanu = manarray1(AA) Then mymanu = manarray2(AA)
                    Next
                End If
                ' The counter is raised before the entry is written: for the third listed folder,
                ' NUMENTRIES becomes 3 and key "3" holds the name plus suffix.
                WritePrivateProfileString("Installed Manufacturers", "NUMENTRIES", CStr(myinstnum1 + 1), inipath)
                WritePrivateProfileString("Installed Manufacturers", CStr(myinstnum1 + 1), mymanu + myinststring, inipath)
                ' A non-numeric NUMENTRIES makes CInt throw; the Catch shows it and the file keeps
                ' whatever was written up to that point.
                myinstnum = CInt(ReadINI(myinitemp, mymanu2 + " UPDATE CATALOGS", "NUMENTRIES", "0"))
                ' Two folders that yield the same name plus suffix share this section, so the
                ' later folder's MFG, Date and NUMENTRIES overwrite the earlier's while the
                ' manufacturer list counts both.
                WritePrivateProfileString(mymanu + myinststring, "MFG", mymfgname, inipath)
                WritePrivateProfileString(mymanu + myinststring, "PASSWORD", "0", inipath)
                WritePrivateProfileString(mymanu + myinststring, "Date", mydate, inipath)
                WritePrivateProfileString(mymanu + myinststring, "NUMENTRIES", CStr(myinstnum), inipath)
                ' For each update catalog N, the manufacturer's key N names it, and it gets its
                ' own section with MFG pointing back to the manufacturer, PATH set to the folder
                ' and CATALOG set to the same fixed value for every catalog. A count of 0 skips
                ' the loop.
                For NUM = 1 To myinstnum
                    instupdate = ReadINI(myinitemp, mymanu2 + " UPDATE CATALOGS", CStr(NUM), "0")
                    WritePrivateProfileString(mymanu + myinststring, CStr(NUM), instupdate + myinststring, inipath)
                    WritePrivateProfileString(instupdate + myinststring, "MFG", mymanu + myinststring, inipath)
                    WritePrivateProfileString(instupdate + myinststring, "PATH", myfolder, inipath)
                    WritePrivateProfileString(instupdate + myinststring, "CATALOG", "15844", inipath)
                Next
            Next
            If issym = True Then
                MsgBox("Finished Building Symbols INI")
                Exit Sub
            Else
                MsgBox("Finished Building Catalogs INI")
            End If
            Exit Sub
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub



End Class
