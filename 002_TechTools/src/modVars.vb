''' <summary>
''' Builds a table of shared paths when the module is first used: special-folder roots first, then
''' install folders, config files and INI locations built by concatenation, and finally four paths
''' read from pointer INI files. Module fields are initialized in declaration order, so each field
''' must stay below the fields it concatenates. If a root moved below its users, it would still be
''' Nothing when they are built, and their paths would lose that leading segment. Several settings
''' have two candidate locations, told apart by a numeric or "old" suffix.
''' </summary>
Module modVars
    Public path_windir As String = Environment.GetFolderPath(Environment.SpecialFolder.Windows)
    ''' <summary>
    ''' On 64-bit Windows SystemX86 is the SysWOW64 folder and System is System32; on 32-bit Windows
    ''' both are System32.
    ''' </summary>
    Public path_sys32 As String = Environment.GetFolderPath(Environment.SpecialFolder.SystemX86)
    Public path_sys64 As String = Environment.GetFolderPath(Environment.SpecialFolder.System)
    Public path_progfiles As String = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)
    Public path_progfiles86 As String = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86)
    Public path_progdata As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
    Public path_userdata As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
    Public path_mydocs As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
    Public path_locdata As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)

    ''' <summary>
    ''' For a 32-bit process, ProgramFiles also resolves to the x86 folder, so path_spec and
    ''' path_spec_old can be the same path.
    ''' </summary>
    Public path_spec As String = path_progfiles86 & "\LanleVel\ProjectSpec"
    Public path_spec_old As String = path_progfiles & "\LanleVel\ProjectSpec"
    Public path_sym As String = path_progfiles & "\LanleVel\ProjectSymbols"
    Public path_ren As String = path_progfiles86 & "\LanleVel\ProjectRender"
    Public path_notify As String = path_progfiles86 & "\LanleVel\ProjectNotify"
    Public path_bin As String = path_progfiles86 & "\LanleVel\bin"
    Public path_folder86 As String = path_progfiles86 & "\LanleVel"
    Public path_folder As String = path_progfiles & "\LanleVel"
    ''' <summary>
    ''' Windows file virtualization redirects a legacy program's writes to protected folders into
    ''' this per-user folder.
    ''' </summary>
    Public path_virtstore As String = path_locdata & "\VirtualStore"

    ''' <summary>
    ''' Ends with a backslash so file names can be appended directly, unlike the roots above, where
    ''' each suffix supplies its own leading backslash.
    ''' </summary>
    Public path_code As String = path_progdata & "\LanleVel\"
    Public path_spec_code As String = path_code & "pswin32.cfg"
    Public path_sym_code As String = path_code & "psplacea.cfg"
    Public path_hon_code As String = path_code & "valrarextp.cfg"
    Public path_tek_code As String = path_code & "selriliatp.cfg"
    Public path_ws_code As String = path_code & "workspace.cfg"
    Public path_ais_code As String = path_code & "ppnlais.cfg"
    Public path_u2_code As String = path_code & "ppnlu2.cfg"
    Public path_tc_code As String = path_code & "ppnltc.cfg"
    Public path_team_code As String = path_code & "teampick.cfg"
    Public path_hn26_code As String = path_code & "ppnlhn26.cfg"
    Public path_hn_code As String = path_code & "ppnlhn.cfg"
    Public path_aa_code As String = path_code & "ppnlaa.cfg"
    Public path_hc_code As String = path_code & "ppnlhc.cfg"
    Public path_hw_code As String = path_code & "ppnlhw.cfg"

    Public path_pswin4 As String = path_progdata & "\LanleVel\pswin4.ini"
    ''' <summary>
    ''' The same INI name appears both in the Windows folder and under per-user application data, so
    ''' callers must choose which copy to use.
    ''' </summary>
    Public path_psplacea As String = path_windir & "\psplacea.ini"
    Public path_psplacea2 As String = path_userdata & "\LanleVel\psplacea.ini"
    Public path_catact As String = path_userdata & "\LanleVel\PSCatalogsActive.ini"
    Public path_symact As String = path_userdata & "\LanleVel\PSSymbolsActive.ini"
    Public path_catact2 As String = path_windir & "\PSCatalogsActive.ini"
    Public path_symact2 As String = path_windir & "\PSSymbolsActive.ini"

    Public path_recent As String = path_windir & "\ProjectSpec.INI"
    Public path_recent2 As String = path_userdata & "\LanleVel\ProjectSpec.INI"

    Public path_print As String = path_progdata & "\LanleVel\SpecPrint.exe.settings"
    Public path_pmver As String = path_progdata & "\LanleVel\pmversions.ini"

    ''' <summary>
    ''' Per-user folder where Windows CryptoAPI stores RSA key containers.
    ''' </summary>
    Public path_rsa As String = path_userdata & "\Microsoft\Crypto\RSA"

    Public path_sympointer1 As String = path_progdata & "\LanleVel\PSSymbolsPointer.ini"
    Public path_catpointer1 As String = path_progdata & "\LanleVel\PSInstalledPointer.ini"
    Public path_sympointer2 As String = path_windir & "\PSSymbolsPointer.ini"
    Public path_catpointer2 As String = path_windir & "\PSInstalledPointer.ini"

    ''' <summary>
    ''' Read once, at module initialization; a missing pointer file or key gives an empty string
    ''' rather than Nothing, and later edits to the pointer file are not seen until the program
    ''' restarts.
    ''' </summary>
    Public path_cat As String = ReadINI(path_catpointer1, "PSCatalogsInstalledINI", "Path", "")
    ''' <summary>
    ''' Reads the same section and key name as path_cat, but from the symbols pointer file.
    ''' </summary>
    Public path_cadcat As String = ReadINI(path_sympointer1, "PSCatalogsInstalledINI", "Path", "")
    Public path_mfgsup As String = ReadINI(path_sympointer1, "MfgSupportFiles", "Path", "")
    Public path_syms As String = ReadINI(path_sympointer1, "SyladsSymbols", "Path", "")

End Module
