' Stand-in for a Windows workstation with the suite and AutoCAD installed, as TechTools inspects it:
' lays out in Mono's registry files and folders what is missing, and leaves what is there alone.
' Run it in the folder TechTools is started in: Mono takes "C:\Program Files\LanleVel" as the name
' of a folder there.
Imports System.IO
Imports Microsoft.Win32

Module Workstation

    Private Sub Seed(key As RegistryKey, name As String, value As Object)
        If key.GetValue(name) Is Nothing Then key.SetValue(name, value)
    End Sub

    Private Sub SeedFile(file As String, text As String)
        If Not IO.File.Exists(file) Then IO.File.WriteAllText(file, text)
    End Sub

    Sub Main()
        Seed(Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Policies\System"), "EnableLUA", 1)
        For Each release In {"R20.0\ACAD-E001:409", "R19.1\ACAD-D001:409"}
            Dim product = "SOFTWARE\Autodesk\AutoCAD\" & release
            Registry.LocalMachine.CreateSubKey(product)
            Dim profile = product & "\Profiles\<<Unnamed Profile>>"
            Seed(Registry.CurrentUser.CreateSubKey(profile & "\General"), "ACAD", "")
            Seed(Registry.CurrentUser.CreateSubKey(profile & "\Variables"), "TRUSTEDPATHS", "")
        Next

        ' Mono's Directory calls take a backslash path as one name, its File calls map backslashes to
        ' folders: each folder is made in the form that the code's calls on it will find.
        For Each release In {"R19", "R20"}
            Directory.CreateDirectory(Path.Combine("C:\Program Files\LanleVel", "Teknion Toolpak", release))
            Directory.CreateDirectory(Path.Combine("C:\Program Files (x86)\LanleVel", "ProjectSymbols", release))
        Next
        Dim programData = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "/LanleVel"
        Directory.CreateDirectory("/LanleVel/ProjectNotify")
        Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\VirtualStore")
        Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Microsoft\Crypto\RSA")

        ' The data the pointer files name: one catalog, MfgSupport and symbol files.
        Dim data = programData & "/Data"
        Directory.CreateDirectory(data & "/Catalogs/TEK")
        Directory.CreateDirectory(data & "/MfgSupportFiles")
        Directory.CreateDirectory(data & "/Symbols")
        SeedFile(data & "/Catalogs/TEK/CATSETUP.INI", "[Manufacturers]" & vbCrLf & "1=TEKNION UNIVERSAL" & vbCrLf &
                 "[TEKNION UNIVERSAL SETUP INFO]" & vbCrLf & "Date=2026-12-01" & vbCrLf &
                 "[TEKNION UNIVERSAL UPDATE CATALOGS]" & vbCrLf & "NUMENTRIES=1" & vbCrLf & "1=TEK Panels" & vbCrLf)
        SeedFile(data & "/MfgSupportFiles/TEK.dat", "")
        SeedFile(data & "/Symbols/TEK.dwg", "")

        Dim install = Path.GetFullPath("C:\Program Files (x86)\LanleVel") & "/ProjectSymbols/"
        SeedFile(programData & "/PSInstalledPointer.ini", "[PSCatalogsInstalledINI]" & vbCrLf & "Path=" & data & "/Catalogs" & vbCrLf)
        SeedFile(programData & "/PSSymbolsPointer.ini", "[PSCatalogsInstalledINI]" & vbCrLf & "Path=" & data & "/Catalogs" & vbCrLf &
                 "[MfgSupportFiles]" & vbCrLf & "Path=" & data & "/MfgSupportFiles" & vbCrLf &
                 "[SyladsSymbols]" & vbCrLf & "Path=" & data & "/Symbols" & vbCrLf &
                 "[ProgramFiles2015]" & vbCrLf & "Path=" & install & "R20" & vbCrLf &
                 "[ProgramFiles2013]" & vbCrLf & "Path=" & install & "R19" & vbCrLf)
    End Sub

End Module
