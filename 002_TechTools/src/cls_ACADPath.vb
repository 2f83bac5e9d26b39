' Writes search-path and loader settings into the per-user registry profiles of each release key
' listed by getreglist. Each public method first calls getreglist to fill the shared acadlist. It
' then acts on each listed key that exists both under the machine hive and as a Profiles key under
' the user hive, walking each profile's General subkey. AddPanelPath appends install folders found
' under the LanleVel Program Files trees to the ACAD value, AddSearchPath appends folders read
' from an INI file, extends TRUSTEDPATHS and registers a loader, and Detect only records which
' releases have a usable profile. Processor picks the 32- or 64-bit registry view throughout, and
' each method returns 0 on success or 1 after showing the exception.
Imports Microsoft.Win32
Public Class cls_ACADPath
    ''' <summary>
    ''' Filled by getreglist with registry key paths relative to the machine and user hives; each
    ''' public method reads it right after calling getreglist.
    ''' </summary>
    Public Shared Property acadlist As New ArrayList
    ''' <summary>
    ''' Set by Detect when a key path containing "R20." has at least one profile with a General
    ''' subkey; R18 and R19 follow the same rule for their own release prefixes.
    ''' </summary>
    Public Shared Property R20 As Boolean
    Public Shared Property R18 As Boolean
    Public Shared Property R19 As Boolean
    ''' <summary>
    ''' Read once from the machine environment; the value "x86" selects the 32-bit registry view and
    ''' a single Program Files tree, and any other value selects the 64-bit view and both trees.
    ''' </summary>
    Public Shared Property Processor As String = Environment.GetEnvironmentVariable("PROCESSOR_ARCHITECTURE", EnvironmentVariableTarget.Machine)

    ''' <summary>
    ''' Adds install folders to the ACAD value of every profile of every listed release, returning 0
    ''' on success or 1 after showing any exception in a message box.
    ''' </summary>
    Public Shared Function AddPanelPath() As Integer
        Dim IniPath As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\LanleVel\PSSymbolsPointer.ini"
        Try

            getreglist()
            ' Each subfolder of the LanleVel folder is a candidate install; a missing folder
            ' yields an empty array, so the loops below do nothing for it.
            Dim dirs1 = If(System.IO.Directory.Exists("C:\Program Files\LanleVel"), System.IO.Directory.GetDirectories("C:\Program Files\LanleVel"), New String() {})
            '_______________________________________________________
            Dim dirs3 As String()
            ' On 64-bit Windows both Program Files trees are scanned, since installs may sit in
            ' either; a tree that is missing adds no folders.
            If Processor = "x86" Then
                dirs3 = dirs1
            Else
                Dim dirs2 = If(System.IO.Directory.Exists("C:\Program Files (x86)\LanleVel"), System.IO.Directory.GetDirectories("C:\Program Files (x86)\LanleVel"), New String() {})
                ' An upper bound of the summed lengths minus one gives an array that holds both
                ' lists exactly, dirs1 first; with 3 and 2 entries the bound is 4, which gives
                ' five slots.
                dirs3 = New String(dirs1.Length + dirs2.Length - 1) {}
                dirs1.CopyTo(dirs3, 0)
                dirs2.CopyTo(dirs3, dirs1.Length)
            End If
            ' Every candidate folder is paired with every listed key, so one folder can be written
            ' into the profiles of several releases.
            For Each instDir In dirs3

                For Each Cprof In acadlist
                    Dim subpaths As String() = New String() {"ProjectSpec", "ProjectSymbols", "ProjectRender", "Bin", "ProjectNotify", "ProjectWorkspace", "TeamPick"}
                    For Each subpath In subpaths
                        ' A folder whose path contains one of these names is passed over: the jump
                        ' to NextProfile moves to the next key, so the same test skips that folder
                        ' for every key without opening any registry key.
                        If (instDir.Contains(subpath)) Then
                            GoTo NextProfile
                        End If
                    Next
                    Dim reglocation As String = Cprof
                    ' VB does not treat the backslash as an escape, so "\\" is two literal
                    ' backslashes, matching the doubled separators in every acadlist entry.
                    Dim reglocationusr As String = reglocation + "\\Profiles"
                    Dim regkeylocal As RegistryKey = Nothing
                    Dim regkeyuser As RegistryKey = Nothing
                    Dim x64 As String = ""
                    Dim ACAD As String = ""
                    If Processor = "x86" Then
                        regkeylocal = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry32).OpenSubKey(reglocation)
                        regkeyuser = RegistryKey.OpenBaseKey(RegistryHive.CurrentUser, RegistryView.Registry32).OpenSubKey(reglocationusr)
                    Else
                        regkeylocal = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64).OpenSubKey(reglocation)
                        regkeyuser = RegistryKey.OpenBaseKey(RegistryHive.CurrentUser, RegistryView.Registry64).OpenSubKey(reglocationusr)
                        x64 = "x64"
                    End If

                    ' Work happens only when the release key exists in the machine hive and a
                    ' Profiles key exists for the current user; otherwise this folder is not
                    ' written for this key.
                    If Not IsNothing(regkeylocal) AndAlso Not IsNothing(regkeyuser) Then
                        ' The folder itself is the default; the loop below replaces it with the
                        ' first subfolder whose last three characters match the key's release, so
                        ' key "...\\R19.0\\..." with subfolder "...\Suite\R19" uses
                        ' "...\Suite\R19".
                        ACAD = instDir.TrimEnd("\")
                        Dim reglocationkey As String = reglocation.ToString
                        Dim subdirs As String() = System.IO.Directory.GetDirectories(instDir)
                        For Each subdir As String In subdirs
                            ' The doubled backslash before the release tag makes the test match
                            ' only the release segment of the key path; Exit For keeps the first
                            ' matching subfolder.
                            If (reglocationkey.Contains("\\R20.")) Then
                                If subdir.Substring(subdir.Count - 3, 3) = "R20" Then
                                    ACAD = subdir.TrimEnd("\")
                                    Exit For
                                End If
                            End If
                            If (reglocationkey.Contains("\\R18.")) Then
                                If subdir.Substring(subdir.Count - 3, 3) = "R18" Then
                                    ACAD = subdir.TrimEnd("\")
                                    Exit For
                                End If
                            End If
                            If (reglocationkey.Contains("\\R19.")) Then
                                If subdir.Substring(subdir.Count - 3, 3) = "R19" Then
                                    ACAD = subdir.TrimEnd("\")
                                    Exit For
                                End If
                            End If
                        Next

                        ' GetSubKeyNames is evaluated once before the loop starts, so closing and
                        ' reopening regkeyuser inside it does not disturb the enumeration; each
                        ' profile's General key is opened writable.
                        For Each subkey In regkeyuser.GetSubKeyNames()
                            regkeyuser?.Close()
                            If Processor = "x86" Then
                                regkeyuser = RegistryKey.OpenBaseKey(RegistryHive.CurrentUser, RegistryView.Registry32).OpenSubKey(reglocationusr + "\\" + subkey + "\\General", True)
                            Else
                                regkeyuser = RegistryKey.OpenBaseKey(RegistryHive.CurrentUser, RegistryView.Registry64).OpenSubKey(reglocationusr + "\\" + subkey + "\\General", True)
                            End If
                            ' A profile without a General key is skipped, as Detect skips it.
                            If IsNothing(regkeyuser) Then Continue For
                            Dim currentACAD As String = regkeyuser.GetValue("ACAD", "")
                            ' The comparison ignores case and includes the trailing semicolon, so
                            ' a folder already present is not added again; "C:\A;" plus folder
                            ' "C:\B" becomes "C:\A;C:\B;".
                            If Not currentACAD.ToUpper.Contains(ACAD.ToUpper + ";") Then
                                Dim newACAD = currentACAD + ACAD + ";"
                                regkeyuser.SetValue("ACAD", newACAD)
                            End If
                        Next
                    End If
                    ' Either key can be Nothing here, and is then passed over; the empty Catch lets the
                    ' loop carry on.
                    Try
                        regkeylocal?.Close()
                        regkeyuser?.Close()
                    Catch
                    End Try
NextProfile:
                Next
            Next
            Return 0
        Catch ex As Exception
            MsgBox(ex.ToString)
            Return 1
        End Try
    End Function

    ''' <summary>
    ''' Appends INI-configured folders to each profile's ACAD value, adds two trusted paths for some
    ''' releases and registers the PSPlace loader; returns 0, or 1 after showing any exception.
    ''' </summary>
    Public Shared Function AddSearchPath() As Integer
        Dim IniPath As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\LanleVel\PSSymbolsPointer.ini"
        ' Each release family takes its folder from its own INI section: keys with R20. use
        ' ProgramFiles2015, R18. use ProgramFiles2010 and R19. use ProgramFiles2013.
        Dim ACAD_new As String = ModCommon.ReadINI(IniPath, "ProgramFiles2015", "PATH", "")
        Dim ACAD_new10 As String = ModCommon.ReadINI(IniPath, "ProgramFiles2010", "PATH", "")
        Dim ACAD_new13 As String = ModCommon.ReadINI(IniPath, "ProgramFiles2013", "PATH", "")

        ' Two levels above PATH, with a leading separator: "C:\X\Suite\R19\Bin" gives
        ' ";C:\X\Suite\...". An empty PATH makes GetDirectoryName throw, and the Catch below
        ' reports it.
        Try
            Dim TrustPath13 As String = ";" & IO.Path.GetDirectoryName(IO.Path.GetDirectoryName(ModCommon.ReadINI(IniPath, "ProgramFiles2013", "PATH", ""))) & "\..."
            Dim TrustPath15 As String = ";" & IO.Path.GetDirectoryName(IO.Path.GetDirectoryName(ModCommon.ReadINI(IniPath, "ProgramFiles2015", "PATH", ""))) & "\..."
            getreglist()
            For Each Cprof In acadlist
                Dim reglocation As String = Cprof
                Dim fldr As String = reglocation
                Dim reglocationusr As String = fldr + "\\Profiles"
                Dim pathpath As String = fldr + "\\Applications\\PSPlace"
                Dim regkeylocal As RegistryKey = Nothing
                Dim regkeyuser As RegistryKey = Nothing
                Dim regkeyuservar As RegistryKey = Nothing
                Dim regkeyuserPATH As RegistryKey = Nothing
                Dim x64 As String = ""
                Dim PSPlaceNAME As String = ""
                Dim ACAD As String = ""

                If Processor = "x86" Then
                    regkeylocal = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry32).OpenSubKey(fldr)
                    regkeyuser = RegistryKey.OpenBaseKey(RegistryHive.CurrentUser, RegistryView.Registry32).OpenSubKey(reglocationusr)
                Else
                    regkeylocal = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64).OpenSubKey(fldr)
                    regkeyuser = RegistryKey.OpenBaseKey(RegistryHive.CurrentUser, RegistryView.Registry64).OpenSubKey(reglocationusr)
                    x64 = "x64"
                End If

                If Not IsNothing(regkeylocal) AndAlso Not IsNothing(regkeyuser) Then
                    ' Every listed key matches exactly one of these three tests; for example, an
                    ' R19.1 key on 64-bit Windows gives PSPlace19x64.arx and the ProgramFiles2013
                    ' folder.
                    If (fldr.Contains("R20.")) Then
                        PSPlaceNAME = "PSPlace20" + x64 + ".arx"
                        ACAD = ACAD_new.TrimEnd("\")
                    End If
                    If (fldr.Contains("R18.")) Then
                        PSPlaceNAME = "PSPlace18" + x64 + ".arx"
                        ACAD = ACAD_new10.TrimEnd("\")
                    End If
                    If (fldr.Contains("R19.")) Then
                        PSPlaceNAME = "PSPlace19" + x64 + ".arx"
                        ACAD = ACAD_new13.TrimEnd("\")
                    End If


                    For Each subkey In regkeyuser.GetSubKeyNames()
                        ' Closes the previous profile's keys (on the first pass, the Profiles key)
                        ' before reopening; the list of profile names was fixed when the loop
                        ' began.
                        regkeyuser?.Close()
                        regkeyuservar?.Close()
                        If Processor = "x86" Then
                            regkeyuser = RegistryKey.OpenBaseKey(RegistryHive.CurrentUser, RegistryView.Registry32).OpenSubKey(reglocationusr + "\\" + subkey + "\\General", True)
                            regkeyuservar = RegistryKey.OpenBaseKey(RegistryHive.CurrentUser, RegistryView.Registry32).OpenSubKey(reglocationusr + "\\" + subkey + "\\Variables", True)
                        Else
                            regkeyuser = RegistryKey.OpenBaseKey(RegistryHive.CurrentUser, RegistryView.Registry64).OpenSubKey(reglocationusr + "\\" + subkey + "\\General", True)
                            regkeyuservar = RegistryKey.OpenBaseKey(RegistryHive.CurrentUser, RegistryView.Registry32).OpenSubKey(reglocationusr + "\\" + subkey + "\\Variables", True)
                        End If
                        ' A profile without a General key is skipped, and its Variables key stays
                        ' open until the next pass or the final close.
                        If IsNothing(regkeyuser) Then Continue For
                        Dim currentACAD As String = regkeyuser.GetValue("ACAD", "")
                        If Not currentACAD.ToUpper.Contains(ACAD.ToUpper + ";") Then
                            Dim newACAD = currentACAD + ACAD + ";"
                            regkeyuser.SetValue("ACAD", newACAD)
                        End If
                        ' Trusted paths are extended only for keys under R19.1, R19.2 or R20.0;
                        ' other releases get only the ACAD and loader changes.
                        If (fldr.Contains("\\R19.1\\") Or fldr.Contains("\\R19.2\\") Or fldr.Contains("\\R20.0\\")) Then
                            Dim currentTrusted As String = regkeyuservar.GetValue("TRUSTEDPATHS", "")
                            ' Both trust values begin with ";", so each append keeps the list
                            ' separated; the second check sees the first append, so neither value
                            ' is added twice.
                            If Not currentTrusted.ToUpper.Contains(TrustPath13.ToUpper) Then
                                currentTrusted = currentTrusted + TrustPath13
                                regkeyuservar.SetValue("TRUSTEDPATHS", currentTrusted)
                            End If
                            If Not currentTrusted.ToUpper.Contains(TrustPath15.ToUpper) Then
                                currentTrusted = currentTrusted + TrustPath15
                                regkeyuservar.SetValue("TRUSTEDPATHS", currentTrusted)
                            End If
                        End If
                    Next
                    If Processor = "x86" Then
                        ' CreateSubKey opens the key writable, creating it if absent, under the
                        ' release key in the user hive.
                        regkeyuserPATH = RegistryKey.OpenBaseKey(RegistryHive.CurrentUser, RegistryView.Registry32).CreateSubKey(pathpath)
                    Else
                        regkeyuserPATH = RegistryKey.OpenBaseKey(RegistryHive.CurrentUser, RegistryView.Registry64).CreateSubKey(pathpath)
                        x64 = "x64"
                    End If
                    regkeyuserPATH.SetValue("DESCRIPTION", "PSPLACE", RegistryValueKind.String)
                    ' The string "2" is stored as a DWord with the value 2.
                    regkeyuserPATH.SetValue("LOADCTRLS", "2", RegistryValueKind.DWord)
                    ' The loader is the release's INI folder joined to the arx name, so folder
                    ' "C:\X\Suite\R19\Bin" with "PSPlace19x64.arx" gives
                    ' "C:\X\Suite\R19\Bin\PSPlace19x64.arx".
                    regkeyuserPATH.SetValue("LOADER", ACAD + "\" + PSPlaceNAME, RegistryValueKind.String)
                End If
                Try
                    regkeyuserPATH?.Close()
                    regkeylocal?.Close()
                    regkeyuser?.Close()
                    regkeyuservar?.Close()
                Catch
                End Try

            Next
            Return 0
        Catch ex As Exception
            MsgBox(ex.ToString)
            Return 1
        End Try
    End Function

    ''' <summary>
    ''' Recomputes R20, R18 and R19 without writing to the registry; the flags are cleared first, so
    ''' a release that is no longer found reads False after the call.
    ''' </summary>
    Public Shared Function Detect() As Integer
        Try
            R20 = False
            R18 = False
            R19 = False
            getreglist()
            For Each Cprof In acadlist
                Dim reglocation As String = Cprof
                Dim fldr As String = reglocation
                Dim reglocationusr As String = fldr + "\\Profiles"
                Dim regkeylocal As RegistryKey = Nothing
                Dim regkeyuser As RegistryKey = Nothing
                If Processor = "x86" Then
                    regkeylocal = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry32).OpenSubKey(fldr)
                    regkeyuser = RegistryKey.OpenBaseKey(RegistryHive.CurrentUser, RegistryView.Registry32).OpenSubKey(reglocationusr)
                Else
                    regkeylocal = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64).OpenSubKey(fldr)
                    regkeyuser = RegistryKey.OpenBaseKey(RegistryHive.CurrentUser, RegistryView.Registry64).OpenSubKey(reglocationusr)
                End If
                If Not IsNothing(regkeylocal) AndAlso Not IsNothing(regkeyuser) Then
                    For Each subkey In regkeyuser.GetSubKeyNames()
                        If Processor = "x86" Then
                            regkeyuser = RegistryKey.OpenBaseKey(RegistryHive.CurrentUser, RegistryView.Registry32).OpenSubKey(reglocationusr + "\\" + subkey + "\\General")
                        Else
                            regkeyuser = RegistryKey.OpenBaseKey(RegistryHive.CurrentUser, RegistryView.Registry64).OpenSubKey(reglocationusr + "\\" + subkey + "\\General")
                        End If
                        If Not IsNothing(regkeyuser) Then
                            ' The flag comes from the key path, not from the profile, so any
                            ' single profile with a General key is enough to set it.
                            If (reglocationusr.Contains("R20.")) Then R20 = True
                            If (reglocationusr.Contains("R18.")) Then R18 = True
                            If (reglocationusr.Contains("R19.")) Then R19 = True
                        End If
                    Next
                End If
            Next
            Return 0
        Catch ex As Exception
            MsgBox(ex.ToString)
            Return 1
        End Try
    End Function

    ''' <summary>
    ''' Appends thirty key paths, five for each of R20.0, R19.1, R19.0, R18.2, R18.1 and R18.0. The
    ''' list is not cleared, so each call appends them again and later loops visit repeats; the
    ''' containment checks before each write keep those repeats from adding the same text twice.
    ''' </summary>
    Public Shared Sub getreglist()
        With acadlist
            .Add("SOFTWARE\\Autodesk\\AutoCAD\\R20.0\\ACAD-E001:409")
            .Add("SOFTWARE\\Autodesk\\AutoCAD\\R20.0\\ACAD-E004:409")
            .Add("SOFTWARE\\Autodesk\\AutoCAD\\R20.0\\ACAD-E002:409")
            .Add("SOFTWARE\\Autodesk\\AutoCAD\\R20.0\\ACAD-E005:409")
            .Add("SOFTWARE\\Autodesk\\AutoCAD\\R20.0\\ACAD-E006:409")
            .Add("SOFTWARE\\Autodesk\\AutoCAD\\R19.1\\ACAD-D001:409")
            .Add("SOFTWARE\\Autodesk\\AutoCAD\\R19.1\\ACAD-D004:409")
            .Add("SOFTWARE\\Autodesk\\AutoCAD\\R19.1\\ACAD-D002:409")
            .Add("SOFTWARE\\Autodesk\\AutoCAD\\R19.1\\ACAD-D005:409")
            .Add("SOFTWARE\\Autodesk\\AutoCAD\\R19.1\\ACAD-D006:409")
            .Add("SOFTWARE\\Autodesk\\AutoCAD\\R19.0\\ACAD-B001:409")
            .Add("SOFTWARE\\Autodesk\\AutoCAD\\R19.0\\ACAD-B004:409")
            .Add("SOFTWARE\\Autodesk\\AutoCAD\\R19.0\\ACAD-B002:409")
            .Add("SOFTWARE\\Autodesk\\AutoCAD\\R19.0\\ACAD-B005:409")
            .Add("SOFTWARE\\Autodesk\\AutoCAD\\R19.0\\ACAD-B006:409")
            .Add("SOFTWARE\\Autodesk\\AutoCAD\\R18.2\\ACAD-A001:409")
            .Add("SOFTWARE\\Autodesk\\AutoCAD\\R18.2\\ACAD-A004:409")
            .Add("SOFTWARE\\Autodesk\\AutoCAD\\R18.2\\ACAD-A002:409")
            .Add("SOFTWARE\\Autodesk\\AutoCAD\\R18.2\\ACAD-A005:409")
            .Add("SOFTWARE\\Autodesk\\AutoCAD\\R18.2\\ACAD-A006:409")
            .Add("SOFTWARE\\Autodesk\\AutoCAD\\R18.1\\ACAD-9001:409")
            .Add("SOFTWARE\\Autodesk\\AutoCAD\\R18.1\\ACAD-9004:409")
            .Add("SOFTWARE\\Autodesk\\AutoCAD\\R18.1\\ACAD-9002:409")
            .Add("SOFTWARE\\Autodesk\\AutoCAD\\R18.1\\ACAD-9005:409")
            .Add("SOFTWARE\\Autodesk\\AutoCAD\\R18.1\\ACAD-9006:409")

            .Add("SOFTWARE\\Autodesk\\AutoCAD\\R18.0\\ACAD-8001:409")
            .Add("SOFTWARE\\Autodesk\\AutoCAD\\R18.0\\ACAD-8004:409")
            .Add("SOFTWARE\\Autodesk\\AutoCAD\\R18.0\\ACAD-8002:409")
            .Add("SOFTWARE\\Autodesk\\AutoCAD\\R18.0\\ACAD-8005:409")
            .Add("SOFTWARE\\Autodesk\\AutoCAD\\R18.0\\ACAD-8006:409")

        End With
    End Sub

End Class
